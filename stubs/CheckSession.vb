' Stand-in for the hospital system's sign-in check, which is not part of this page: it lets every request through.
Namespace Cylaza.Sysatro.CAS.Core
    Partial Public Class GenFunction
        Public Sub CheckSession()
        End Sub
    End Class
End Namespace
