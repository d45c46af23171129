Namespace Cylaza.Sysatro.CAS.Core
    Public Class HospitalBLL
        ''<summary>
        '': Reads the hospital records; the criteria set no filter.
        ''</summary>
        Public Function Retrieve(ByVal objCriteria As Criteria) As List(Of HospitalDto)
            Dim lstHospital As New List(Of HospitalDto)
            For Each row As DataRow In Query("SELECT HOSPITAL_DECIMAL FROM HOSPITAL").Rows
                lstHospital.Add(New HospitalDto With {.HospitalDecimal = row("HOSPITAL_DECIMAL")})
            Next
            Return lstHospital
        End Function
    End Class
End Namespace
