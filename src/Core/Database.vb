Namespace Cylaza.Sysatro.CAS.Core
    ''<summary>
    '': Runs SQL on the database that Web.config names, binding the values to its ? marks in turn.
    ''</summary>
    Friend Module Database
        ''' <summary>
        ''' Fill opens the connection itself and closes it when done, so no Open call is needed
        ''' here; an empty result still returns an empty table rather than Nothing.
        ''' </summary>
        Function Query(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Dim table As New DataTable
            Using connection As New SqliteConnection(ConfigurationManager.ConnectionStrings("Hospital").ConnectionString)
                Call New SqliteDataAdapter(Command(connection, sql, values)).Fill(table)
            End Using
            Return table
        End Function

        ''' <summary>
        ''' The connection is opened explicitly because ExecuteNonQuery needs an open one; the count
        ''' of affected rows is returned, which UpdateRecieptDetails tests against zero.
        ''' </summary>
        Function Execute(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
            Using connection As New SqliteConnection(ConfigurationManager.ConnectionStrings("Hospital").ConnectionString)
                connection.Open()
                Return Command(connection, sql, values).ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>
        ''' Parameters are added unnamed in array order, so values must be passed in the order their
        ''' ? marks appear.
        ''' </summary>
        Private Function Command(ByVal connection As SqliteConnection, ByVal sql As String, ByVal values() As Object) As SqliteCommand
            Dim objCommand As New SqliteCommand(sql, connection)
            For Each value As Object In values
                objCommand.Parameters.Add(New SqliteParameter With {.Value = value})
            Next
            Return objCommand
        End Function
    End Module
End Namespace
