<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="SavedBillDetailsView.aspx.vb" Inherits="NS_DischargeRequest" %>

<html>
<head>
   
    <script type="text/javascript" src="/javascript/jquery/jquery.min.js"></script>
    <script type="text/javascript" src="../js/SavedBillDetailsView.js"></script>
</head>

<body>
   
    <form id="DischargeRequest" runat="server">
    <asp:ScriptManager ID="ScriptManager1" runat="server">
    </asp:ScriptManager>
    <div id="divMessage"></div>
        <asp:UpdateProgress ID="divLoadMessage" runat="server">
            <ProgressTemplate>
                <div class="divLoadStatus">
                    Processing.. Please Wait...</div>
            </ProgressTemplate>
        </asp:UpdateProgress>

   <div id="SummaryDiv" style="height: 537px;width:100%;box-sizing:border-box; padding:3px;margin-top: 2px" >
        <asp:UpdatePanel ID="UpdatePanel" runat="server">
                   <ContentTemplate>
                           
                            <div class="bedshift_popup_div"  >
                    <div class="bedshift_popup_twocontent_left">
                        <div runat="server" id="divLbl_BillNo" class="bedshift_popup_txt2">
                        </div>
                    </div>
                    <div class="bedshift_popup_twocontent_left">
                        <div runat="server" id="divLbl_BillDate" class="bedshift_popup_txt2">
                        </div>
                    </div>
                    <div class="bedshift_popup_twocontent_left">
                        <div runat="server" id="divLbl_Module" class="bedshift_popup_txt2">
                        </div>
                    </div>
                    
                    <table border="1" >
                    <tr>
                    <td>
                        <div runat="server" id="divLbl_PatNo" class="bedshift_popup_txt2">
                        </div>
                    </td>
                    <td>
                        <div class="bedshift_popup_txt1">
                            Patient Name</div>
                    </td>
                    <td>
                        <div runat="server" id="divLbl_PatName" class="bedshift_popup_txt2">
                        </div>
                    </td>
                    <td>
                        <div class="bedshift_popup_txt1">
                            Net Amount</div>
                    </td>
                    <td>
                        <div runat="server" id="divLbl_Amount" class="bedshift_popup_txt2" style="text-align: right">
                        </div>
                    </td>
                    </tr>
                    </table>
                    
                </div>
                <div style="width: 100%; height: 360px; overflow-y: scroll; overflow-x:hidden"  >
                    <asp:GridView ID="grdBatch" runat="server" Style="border-collapse: inherit" AutoGenerateColumns="False" BorderStyle="None" CellPadding="10"
                        CssClass="grdDetails" DataKeyNames="RCC_SLNO,RCN_SL" GridLines="None" Width="100%">
                        <RowStyle Height="30px" />
                        <AlternatingRowStyle Height="30px" />
                        <HeaderStyle Height="30px" />
                        <Columns>
                            <asp:BoundField DataField="SLNO" HeaderText="Sl#">
                                <HeaderStyle CssClass="HDRLEFT" HorizontalAlign="Center" />
                                <ItemStyle CssClass="HDRLEFT" HorizontalAlign="Center" />
                            </asp:BoundField>
                            <asp:BoundField DataField="RC_NO" HeaderText="Receipt #">
                                <HeaderStyle CssClass="HDRLEFT" HorizontalAlign="Left" />
                                <ItemStyle CssClass="HDRLEFT" HorizontalAlign="Left" />
                            </asp:BoundField>
                            <asp:BoundField DataField="RCD_DATE" HeaderText="Receipt Date">
                                <HeaderStyle CssClass="HDRLEFT" HorizontalAlign="Left" />
                                <ItemStyle CssClass="HDRLEFT" HorizontalAlign="Left" />
                            </asp:BoundField>
                            <asp:TemplateField HeaderText="Customer">
                                <ItemTemplate>
                            <asp:TextBox ID="CUC_NAME" runat="server" CssClass="Cusname" ReadOnly="true" BorderStyle="None" Width="80%"
                                        Text='<%# Bind("CUC_NAME") %>'></asp:TextBox>
                        </ItemTemplate>
                                <HeaderStyle CssClass="HDRLEFT" HorizontalAlign="Right" />
                                <ItemStyle CssClass="HDRLEFT" HorizontalAlign="Right" />
                            </asp:TemplateField>
                            <asp:TemplateField HeaderText="Paid Amount">
                                <ItemTemplate>
                            <asp:TextBox runat="server" CssClass="disabled Mandatory AmntAlign decimal" onkeypress="return numDotOnly(event)" ID="txtPaid" MaxLength="10" Width="80px"
                                        Text='<%# Bind("RCN_AMOUNT") %>'></asp:TextBox>
                        </ItemTemplate>
                                <HeaderStyle CssClass="HDRRIHT" HorizontalAlign="Right" />
                                <ItemStyle CssClass="HDRRIHT" HorizontalAlign="Right" />
                            </asp:TemplateField>
                            <asp:TemplateField HeaderText="Rejection Amount">
                                <ItemTemplate>
                            <asp:TextBox ID="txtReject" runat="server" onkeypress="return numDotOnly(event)" CssClass="disabled AmntAlign decimal" MaxLength="10" Width="80px"
                                        Text='<%# Bind("RCN_DISPUT") %>'></asp:TextBox>
                        </ItemTemplate>
                                 <HeaderStyle CssClass="HDRRIHT" HorizontalAlign="Center" />
                                <ItemStyle CssClass="HDRRIHT" HorizontalAlign="Right" />
                            </asp:TemplateField>
                            <asp:TemplateField HeaderText="Remarks">
                                <ItemTemplate>
                            <asp:TextBox ID="txtRemarks" runat="server" Style="resize: none" Width="90%" TextMode="MultiLine" Height="16px"
                                        CssClass="disabled" MaxLength="100" Text='<%# Bind("RCC_REMARKS") %>'></asp:TextBox>
                        </ItemTemplate>
                                  <HeaderStyle CssClass="HDRLEFT" HorizontalAlign="Left" />
                                <ItemStyle CssClass="HDRLEFT" HorizontalAlign="Left" />
                            </asp:TemplateField>
                           
                           <asp:TemplateField>
                               
                             <ItemTemplate>
                            
                            <img src="../img/Edit.png" id="btnEdit" title="Edit"  class="NewButton btnEdit Edit" style="top: 3px;
                                padding: 2px;" />
                        </ItemTemplate>

                                <HeaderStyle CssClass="HDRRIHT" HorizontalAlign="Left" />
                                <ItemStyle CssClass="HDRRIHT" HorizontalAlign="Left" />
                           
                           </asp:TemplateField>

                           
                           <asp:TemplateField>
                               
                             <ItemTemplate>
                   
                            <asp:UpdatePanel ID="UpdatePanel1" runat="server">
                                <ContentTemplate>
                                    <asp:ImageButton runat="server" title="Save" Style="top: 4px; padding: 2px;"
                        CssClass="NewButton disabled" ImageUrl="~/img/Save.png" CommandName="Save" ID="btnSave" CommandArgument='<%# Bind("SLNO") %>' />
                                </ContentTemplate>
                            </asp:UpdatePanel>
                        </ItemTemplate>

                                <HeaderStyle CssClass="HDRRIHT" HorizontalAlign="Left" />
                                <ItemStyle CssClass="HDRRIHT" HorizontalAlign="Left" />
                           
                           </asp:TemplateField>

                        </Columns>
                    </asp:GridView>
        </div>
          <input type="hidden" id="hfDecimalCount" runat="server" value="" />
       
        
        <!--SummaryDiv"-->
                </ContentTemplate>
        </asp:UpdatePanel>
       </div>
    </form>
</body>
</html>
