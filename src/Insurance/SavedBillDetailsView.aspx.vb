' Shows the saved receipts of one bill and lets the user change each receipt's paid amount,
' rejected amount and remarks, one grid row at a time. On the first request, LoadContent reads the
' bill and module from the request, fills the header labels from the first result row and binds
' the grid. Every request then clears the message area, checks the session, re-registers the date
' picker script and moves the grid's header and pager rows into table sections. A "Save" row
' command copies that row's text boxes and data keys into a DTO and updates it. On success, client
' script locks the row again.
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.IO
Imports System.Data
Imports Cylaza.Sysatro.CAS.Domain
Imports Cylaza.Sysatro.CAS.Core
Imports System.Reflection

Public Class NS_DischargeRequest
    Inherits System.Web.UI.Page

    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager
    Protected WithEvents divLoadMessage As Global.System.Web.UI.UpdateProgress
    Protected WithEvents divLbl_BillNo As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divLbl_BillDate As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divLbl_Module As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divLbl_PatNo As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divLbl_PatName As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divLbl_Amount As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents btnSave As Global.System.Web.UI.WebControls.ImageButton
    Protected WithEvents grdBatch As Global.System.Web.UI.WebControls.GridView
    ''' <summary>
    ''' Holds the hospital's decimal setting, copied in once on the first load and carried with the
    ''' page after that.
    ''' </summary>
    Protected WithEvents hfDecimalCount As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents UpdatePanel As Global.System.Web.UI.UpdatePanel
    Protected WithEvents DischargeRequest As Global.System.Web.UI.HtmlControls.HtmlForm

    '<summary>
    '': Page Load event of the the Page
    ''</summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request, postbacks included, so a message left from an earlier response is
        ' cleared and hidden.
        ShowMessage("")
        If Not IsPostBack Then
            LoadContent()
            Dim objhosDto As New HospitalDto
            Dim objhosBll As New HospitalBLL
            ' Only the first record returned for an empty Criteria is used.
            objhosDto = objhosBll.Retrieve(New Criteria)(0)
            hfDecimalCount.Value = objhosDto.HospitalDecimal
        End If

        Dim objGenFunction As GenFunction = New GenFunction
        ' On the first request this runs after LoadContent has already bound the grid.
        objGenFunction.CheckSession()
        ' Registered on every request, partial postbacks included, so the client applies the date
        ' picker design again after each response.
        RunScript("DatePickerDesign();")

        '// Sets a table as header
        SetPager()
    End Sub
    ''<summary>
    '': Loding the Content 
    ''</summary>
    Public Sub LoadContent()

        Try
            Dim objInsuranceBLL As New InsuranceBLL
            Dim BatchTable As New DataTable
            ' Request(...) looks the name up across the query string, form, cookies and server
            ' variables. BillSlNo, Module and Amount can therefore come from any of them.
            BatchTable = objInsuranceBLL.GetRecieptsbyBillNo(Request("BillSlNo"), Request("Module"))
            ' The header labels come from row 0 only. Each label is set only when its column is
            ' not DBNull, so a null value leaves that label's markup text unchanged.
            If BatchTable.Rows.Count > 0 Then
                If Not IsDBNull(BatchTable.Rows(0)("PTC_NAME")) Then
                    divLbl_PatName.InnerText = BatchTable.Rows(0)("PTC_NAME")
                End If
                If Not IsDBNull(BatchTable.Rows(0)("BILLNO")) Then
                    divLbl_BillNo.InnerText = BatchTable.Rows(0)("BILLNO")
                End If
                If Not IsDBNull(BatchTable.Rows(0)("BILLDATE")) Then
                    divLbl_BillDate.InnerText = BatchTable.Rows(0)("BILLDATE")
                End If
                If Not IsDBNull(BatchTable.Rows(0)("MODULES")) Then
                    divLbl_Module.InnerText = BatchTable.Rows(0)("MODULES")
                End If
                If Not IsDBNull(BatchTable.Rows(0)("PT_NO")) Then
                    divLbl_PatNo.InnerText = BatchTable.Rows(0)("PT_NO")
                End If
                ' The amount comes from the request, not from the receipt table.
                divLbl_Amount.InnerText = Request("Amount")
                grdBatch.DataSource = BatchTable
                grdBatch.DataBind()
            Else
                ' With True, ShowError is wrapped so it runs once the document is ready.
                RunScript("ShowError('Warning','No data found.. ');", True)
            End If
        Catch ex As Exception
            Dim objError As GenFunction = New GenFunction
            ' Errors are logged, and the user is told that the bill could not be loaded.
            objError.AddToLogFile("Method : " & MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            RunScript("ShowError('Error','Data could not be loaded.');", True)
        End Try
    End Sub
    ''<summary>
    '': Common Client Side Java-Script Function Register For ASP.NET AJAX
    ''</summary>
    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If addScriptTag Then
            ' This flag adds only the document-ready wrapper. The script tags themselves come from
            ' the last argument to RegisterClientScriptBlock.
            Script = "$(document).ready(function() {   " & Script & "});"
        End If
        ' Blocks registered with the same type and key are dropped, so the key joins the time to
        ' the second with a Rnd value. This lets several scripts in one request each be kept.
        ScriptManager.RegisterClientScriptBlock(Me, [GetType](), DateTime.Now.ToString("yyyyMMddHHmmss") + CStr(Rnd(1500)), Script, True)
    End Sub
    '<summary>
    '': Common Client Side message div Showing Function 
    ''</summary>
    Private Sub ShowMessage(ByVal sMessage As String, Optional ByVal bAutoHide As Boolean = True)

        Dim sScript As String
        ' An empty message is the clear-and-hide case that Page_Load uses.
        If sMessage = "" Then
            sScript = "$('#divMessage').html('').hide();"
        Else
            ' sMessage is placed into the single-quoted script string exactly as given.
            sScript = "$('#divMessage').html('" & sMessage & "');$('#divMessage').show();"
            If bAutoHide Then
                ' When auto-hide is on, the message fades out after 6000 ms.
                sScript &= "$('#divMessage').delay(6000).fadeOut('slow');"
            End If
        End If

        ScriptManager.RegisterClientScriptBlock(Me, [GetType](), DateTime.Now.ToString("yyyyMMddHHmmss") + CStr(Rnd(500)), sScript, True)
    End Sub
    '<summary>
    '': Save the Edited Value
    ''</summary>
    Protected Sub grdBatch_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grdBatch.RowCommand
        Try
            Dim Index As Integer = Nothing
            Dim objInsuranceBLL As New InsuranceBLL
            Dim objRecieptDetailsDto As New ReceiptDetailsDto
            Dim PaidText As New TextBox
            Dim RejectText As New TextBox
            Dim objGenFunction As New GenFunction
            Dim TextRemarks As New TextBox
            If e.CommandName = "Save" Then
                ' CommandArgument is read as a 1-based row number. For example, "3" gives Index 2,
                ' the third row of the grid's current rows, and the same Index selects the
                ' DataKeys entry.
                Index = Int32.Parse(e.CommandArgument) - 1
                PaidText = CType(grdBatch.Rows(Index).FindControl("txtPaid"), TextBox)
                RejectText = CType(grdBatch.Rows(Index).FindControl("txtReject"), TextBox)
                TextRemarks = CType(grdBatch.Rows(Index).FindControl("txtRemarks"), TextBox)
                ' A blank box counts as zero. Text that is not a number throws, and the Catch
                ' below logs it and tells the user that nothing was saved.
                objRecieptDetailsDto.NetAmount = Double.Parse(IIf(PaidText.Text = "", 0, PaidText.Text))
                ' IIf evaluates both branches before choosing. Double.Parse follows the server's
                ' current culture when reading decimals.
                objRecieptDetailsDto.RejectedAmount = Double.Parse(IIf(RejectText.Text = "", 0, RejectText.Text))
                objRecieptDetailsDto.Remarks = TextRemarks.Text
                ' DataKeys values 0 and 1 are taken in DataKeyNames order as the receipt serial
                ' and the order number.
                objRecieptDetailsDto.RecieptSlno = grdBatch.DataKeys(Index).Values(0).ToString
                objRecieptDetailsDto.Order = Long.Parse(grdBatch.DataKeys(Index).Values(1).ToString)
                ' When UpdateRecieptDetails returns False, no message is shown and the row stays
                ' editable.
                If objInsuranceBLL.UpdateRecieptDetails(objRecieptDetailsDto) Then
                    objGenFunction.RunScript(Me, "ShowError('Info','Date saved successfully.');", False)
                    ' The jQuery row index is Index + 1 because tr:eq(0) is the header row. For
                    ' example, Index 2 targets tr:eq(3). Inputs whose class contains "disabled"
                    ' are locked, and the edit button's image is reset.
                    RunScript("$('#grdBatch tr:eq(" & (Index + 1) & ")').find('[class*=disabled]').attr('disabled', true);$('#grdBatch tr:eq(" & (Index + 1) & ")').find('[class*=btnEdit]').attr('src', '../img/Edit.png');")
                    ' Adding the Edit class marks the button as being back in its edit state.
                    RunScript("$('#grdBatch tr:eq(" & (Index + 1) & ")').find('[class*=btnEdit]').addClass('Edit');")

                End If
            End If

        Catch ex As Exception
            Dim objError As GenFunction = New GenFunction
            objError.AddToLogFile("Method : " & MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            ' Errors here, including a failed number parse, are reported through
            ' GenFunction.RunScript rather than the local RunScript.
            objError.RunScript(Me, "ShowError('Error','Data not saved.');", False)
        End Try
    End Sub
    '<summary>
    ''': Sets the header for the grid.
    ''</summary>
    Private Sub SetPager()
        '// Sets a table as header
        grdBatch.UseAccessibleHeader = True

        '// Sets grid header
        If Not (IsNothing(grdBatch.HeaderRow)) Then
            ' HeaderRow is Nothing when the grid has no rows built, hence the check. Putting it in
            ' TableHeader renders it inside thead.
            grdBatch.HeaderRow.TableSection = TableRowSection.TableHeader
        End If
        '// Sets grid pager TableRowSection.TableFooter
        If Not (IsNothing(grdBatch.TopPagerRow)) Then
            ' The top pager row goes into thead with the header.
            grdBatch.TopPagerRow.TableSection = TableRowSection.TableHeader
        End If
        If Not (IsNothing(grdBatch.BottomPagerRow)) Then
            ' The bottom pager row goes into tfoot, keeping only data rows in the table body.
            grdBatch.BottomPagerRow.TableSection = TableRowSection.TableFooter
        End If
    End Sub
End Class
