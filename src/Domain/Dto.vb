Namespace Cylaza.Sysatro.CAS.Domain
    ''<summary>
    '': A hospital record: the number of decimals its amounts are shown with.
    ''</summary>
    Public Class HospitalDto
        Public Property HospitalDecimal As Integer
    End Class

    ''<summary>
    '': Criteria handed to a Retrieve; an empty one retrieves every record.
    ''</summary>
    Public Class Criteria
    End Class

    ''<summary>
    '': The edited values of one receipt line, keyed by its receipt serial number and order.
    ''</summary>
    Public Class ReceiptDetailsDto
        Public Property NetAmount As Double
        Public Property RejectedAmount As Double
        Public Property Remarks As String
        Public Property RecieptSlno As String
        Public Property Order As Long
    End Class
End Namespace
