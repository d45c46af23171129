Namespace Cylaza.Sysatro.CAS.Core
    Public Class InsuranceBLL
        ''<summary>
        '': The receipt lines of a bill and module with the bill's header, SLNO numbering them from 1.
        ''</summary>
        Public Function GetRecieptsbyBillNo(ByVal billSlNo As String, ByVal moduleName As String) As DataTable
            Return Query("SELECT ROW_NUMBER() OVER (ORDER BY l.RCC_SLNO, l.RCN_SL) AS SLNO, r.RC_NO, r.RCD_DATE, r.CUC_NAME," &
                         " l.RCN_AMOUNT, l.RCN_DISPUT, l.RCC_REMARKS, l.RCC_SLNO, l.RCN_SL, b.PTC_NAME, b.BILLNO, b.BILLDATE, b.MODULES, b.PT_NO" &
                         " FROM RECEIPT_LINE l JOIN RECEIPT r ON r.RCC_SLNO = l.RCC_SLNO" &
                         " JOIN BILL b ON b.BILL_SLNO = l.BILL_SLNO AND b.MODULES = l.MODULES" &
                         " WHERE l.BILL_SLNO = ? AND l.MODULES = ? ORDER BY SLNO", billSlNo, moduleName)
        End Function

        ''<summary>
        '': Stores a receipt line's paid and rejected amounts and remarks; True when a line was updated.
        ''</summary>
        Public Function UpdateRecieptDetails(ByVal objReceipt As ReceiptDetailsDto) As Boolean
            Return Execute("UPDATE RECEIPT_LINE SET RCN_AMOUNT = ?, RCN_DISPUT = ?, RCC_REMARKS = ? WHERE RCC_SLNO = ? AND RCN_SL = ?",
                           objReceipt.NetAmount, objReceipt.RejectedAmount, objReceipt.Remarks, objReceipt.RecieptSlno, objReceipt.Order) > 0
        End Function
    End Class
End Namespace
