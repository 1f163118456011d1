<%@ Page Language="vb" AutoEventWireup="false" Inherits="AddInsPreRequest" CodeBehind="AddInsPreRequest.aspx.vb" %>

<!DOCTYPE html>
<html>
<head>
    <title></title>
    <!-- CSS Files -->
    <link href="../css/Grid.css" rel="stylesheet" />
    <link href="../css/VellalioInsurance.css" rel="stylesheet" />
    <link href="../Theme/mediSmartStyle.css" rel="stylesheet" />

    <!-- JS Files -->
    <script src="../Scripts/jquery-1.9.1.min.js"></script>
    <script src="../Scripts/Insurance/insMain.js?v=23.01.18.1"></script>
    <script src="../Scripts/Insurance/InsAddPreReq.js?v=23.01.18.1"></script>
</head>
<body oncontextmenu="return false">
    <form id="DailyVisitEntry" method="get" runat="server">
        <asp:ScriptManager runat="server" ID="ScriptManager1">
        </asp:ScriptManager>

        <div id="SummaryDiv" class="LGBorder SummaryInfo">
            <asp:UpdateProgress ID="UpdateProgress1" runat="server">
                <ProgressTemplate>
                    <div class="divLoadStatus">
                        Processing.. Please Wait...
                    </div>
                </ProgressTemplate>
            </asp:UpdateProgress>
            <div>
            <asp:UpdatePanel runat="server" ID="UpdatePanel3">
                <ContentTemplate>
                    <div>
                        <table class="w98" style="width: 100%">
                            <tr>
                                <td style="text-align: right; padding-right: 10px; padding-top: 10px;">

                                    <asp:RadioButtonList runat="server" ID="rblSeach" CssClass="SelectAll" AutoPostBack="true" RepeatDirection="Horizontal" TabIndex="1">
                                        <asp:ListItem Text="Patient ID"></asp:ListItem>
                                        <asp:ListItem Value="Assessment No"></asp:ListItem>
                                    </asp:RadioButtonList>
                                </td>                                

                                <td width="50%" style="text-align: right">
                                    <asp:Label runat="server" ID="lblPatientId" Text="Patient ID"></asp:Label>
                                    <asp:Label runat="server" ID="lblAssNo" Text="Assessment No"></asp:Label>
                                </td>

                                <td width="10%">
                                    <input type="text" id="txt_AssessId" runat="server" name="txt_patientId" placeholder="Assessment No" style="width: 85%;" tabindex="2" title="Assessment Number" maxlength="10" />

                                    <input type="text" id="txt_patientId" runat="server" name="txt_patientId" placeholder="Patient ID" style="width: 85%;" tabindex="2" title="Patient ID" maxlength="10" />
                                </td>

                                <td width="10%">
                                    <asp:Button ID="btnAssSearch" runat="server" CssClass="NewButton" Text=" Search" TabIndex="6" Style="width: 65px; margin-left: 5px; font-size: 12px; margin: 0px; top: 0px; left: 1px;" Visible="false" />

                                    <asp:Button ID="btnSearch" runat="server" CssClass="NewButton" Text="Search[Alt+R]" AccessKey="R" TabIndex="3" Style="width: 100px;height:30px;     margin-left: 5px; font-size: 12px; margin: 0px; top: -1px; left: 0px;" ToolTip="Search" />

                                    <div style="display: none;">
                                        <asp:Button ID="hdn_button" runat="server" CssClass="NewButton" Text=" Search" TabIndex="3" Style="width: 65px; margin-left: 5px; font-size: 12px; margin: 0px; top: -1px; left: 0px;" />
                                    </div>
                                </td>
                            </tr>
                        </table>
                    </div>
                </ContentTemplate>
            </asp:UpdatePanel>
            </div>
            <div id="PolicyDiv"><div id="divSelectPolicy" tabindex="3" title="Select policy">Select Policy</div></div>

            <div id="divContent" class="LGBorder SummaryInfo ContentDiv ">
                <asp:UpdatePanel runat="server">
                    <ContentTemplate>
                        <div id="divLbl_pId" class="bedshift_popup_txt2" style="width: 45%" runat="server">
                        </div>
                        <input type="hidden" id="hdnPatientNo" runat="server" />

                        <div id="divLbl_GenderAge" class="bedshift_popup_txt2 clr" style="width: 45%" runat="server">
                        </div>
                        <div class="Clear">
                            <div id="divSelect1" class="bedshift_popup_txt2" style="width: 610px; margin-top: 5px; height: 42px; display: none" runat="server">
                                Please click the patient from the list, and the details will be moved. &nbsp
                                <asp:Button ID="btnClick" runat="server" Style="display: none" Text="Button"></asp:Button>
                            </div>

                            <div id="divLbl_PatientName" class="bedshift_popup_txt2" style="width: 45%" runat="server">
                                &nbsp; <span>&nbsp; &nbsp; </span>
                            </div>
                            <div id="divLbl_AdmitDate" class="bedshift_popup_txt2" style="width: 45%" runat="server">
                            </div>
                            <div class="Clear">
                            </div>
                        </div>
                    </ContentTemplate>
                </asp:UpdatePanel>

                <input type="hidden" id="hdnInsSlNo" runat="server" />
                <asp:UpdatePanel runat="server" ID="UpdatePanel2">
                    <ContentTemplate>
                        <div id="divViewVisitDate" style="margin-left: 60px;width: 70%;max-height: 220px;padding:2px; margin-top: -10px !important;position:absolute; display: none"
                            class="LGShadow LGBorder" runat="server">
                        </div>
                    </ContentTemplate>
                </asp:UpdatePanel>
                <asp:UpdateProgress ID="divLoadMessage" runat="server">
                    <ProgressTemplate>
                    </ProgressTemplate>
                </asp:UpdateProgress>

                <asp:UpdatePanel ID="UpdatePanel1" runat="server">
                    <ContentTemplate>
                        <div id="div_VisitEntryBlock" style="margin-left: 5%;" runat="server">
                            <div id="Div_VisitType" class="bedshift_popup_txt5" runat="server">
                                <input id="Div_TPAName" runat="server" class="Mandatory" type="text" autocomplete="off"
                                    tabindex="4" style="width: 250px;" title="TPA name" />
                                <input type="hidden" id="hidTPACode" runat="server" />
                            </div>

                            <div id="Div_VisitDoctor" class="bedshift_popup_txt5" runat="server">
                                <input id="txtInsurance" runat="server" class="Mandatory" type="text" autocomplete="off"
                                    tabindex="5" style="width: 250px;" title="Insurance" />
                                <input type="hidden" id="hidInsCode" runat="server" />
                            </div>

                            <div class="bedshift_popup_txt5">
                                <input type="text" runat="server" id="txtPolicyName" class="Mandatory" tabindex="6"
                                    style="width: 250px;" maxlength="7" title="Policy name" />
                                <input type="hidden" runat="server" id="hdnPolicyCode" />
                                <input type="hidden" runat="server" id="hdnPolicyType" />
                            </div>

                            <div class="bedshift_popup_txt5">
                                <select id="cmbType" runat="server" class="input_allocate bedshift_popup_txt2" name="D1" style="width: 71%" tabindex="4" title="Patient type">
                                    <option value="I">IP</option>
                                    <option value="O">OP</option>
                                </select>
                            </div>

                            <div class="bedshift_popup_txt5">
                                <input type="text" id="txtPolicyNo" runat="server" class="Mandatory" name="name"
                                    maxlength="25" value="" tabindex="7" title="Policy/ Card number" />
                            </div>
                            <div class="bedshift_popup_txt5">
                                <input type="text" id="txtBedNo" runat="server" name="name" value="" tabindex="4" title="Bed number" />
                                <input type="hidden" id="hiddenBedNo" runat="server" />
                            </div>
                            <input type="hidden" id="IfInsured" runat="server" value="false" />
                            <div class="bedshift_popup_txt5">
                                <input type="text" id="txtAmount" runat="server" class="Mandatory" name="name" value="" tabindex="4"
                                    onkeypress='return numDotOnly(event)' style="text-align: right;" title="Amount" />
                                <input type="text" id="txtNoOfDyas" runat="server" class="Mandatory" name="name" maxlength="3" value="" tabindex="4"
                                    onkeypress='return numDotOnly(event)' title="Number of days" />
                            </div>
                            <input type="hidden" id="hdnDoCode" runat="server" value="false" />
                            <div class="bedshift_popup_txt5">
                                <input type="text" id="txtReqDate" runat="server" class="Mandatory" name="name" value="" tabindex="4" title="Request date" />
                            </div>
                            <div class="bedshift_popup_txt5">
                                <input type="text" id="txtDoctor" runat="server" name="name0" value="" tabindex="4" title="Doctor" />
                                <input type="hidden" id="hidSelectedDate" runat="server" title="Doctor name" />
                            </div>
                            <div class="bedshift_popup_txt5">
                                <asp:TextBox ID="txtReason" runat="server" Style="resize: none;" TabIndex="4" MaxLength="1000" ToolTip="Reason"
                                    Height="25px"
                                    Width="100%"
                                    TextMode="MultiLine"></asp:TextBox>
                                <input type="hidden" id="Hidden1" runat="server" />
                            </div>
                            <div class="bedshift_popup_txt5">
                                <asp:TextBox ID="txtRemarks" runat="server" Style="resize: none;" TabIndex="4" MaxLength="1000" ToolTip="Remarks"
                                    Width="100%"
                                    Height="25px"
                                    TextMode="MultiLine"></asp:TextBox>
                            </div>
                        </div>
                    </ContentTemplate>
                </asp:UpdatePanel>
            </div>
        </div>
        <!--SummaryDiv\"-->

        <div id="VisitListHolder" runat="server" style="height: 176.5px; width: 99%; margin-top: -10px; display: none;">
        </div>

        <div class="ToolDiv LGBorder LGShadow FooterTools" style="text-align:right;">
            <asp:UpdatePanel runat="server">
                <ContentTemplate>
                    <asp:Button ID="btSave" runat="server" AccessKey="S" CssClass="NewButton btnstyle  " Width="100px" Height="30px" TabIndex="8" Text="Save[Alt+S]" ToolTip="Save" />

                    <asp:Button ID="btnClear" runat="server" CssClass="NewButton  btnstyle" Width="100px" Height="30px" Text="Clear[Alt+C]" TabIndex="10" AccessKey="C" ToolTip="Clear" />

                    <input type="button" id="SaveButton" style="display: none;" runat="server" />

                    <asp:Button ID="MsgButton" runat="server" Text="" class="NewButton" Style=" height: 30px; width: 100px; 
                        top: 0px; left: 0px; display: none" />

                </ContentTemplate>
            </asp:UpdatePanel>

            <input type="hidden" id="hidDecimal" runat="server" />
        </div>
    </form>
</body>
</html>
