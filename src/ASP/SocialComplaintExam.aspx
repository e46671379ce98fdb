<%@ Page Language="VB"  AutoEventWireup="false"
    CodeFile="SocialComplaintExam.aspx.vb" Inherits="EMR_SocialComplaintExam" %>

<%@ Import Namespace="CylazaFx40.Mediware.CAS.Domain.INFRA" %>
<%@ Import Namespace="CylazaFx40.Mediware.CAS.Domain.EMR" %>
<%@ Import Namespace="CylazaFx40.Mediware.CAS.Core" %>
<%@ Import Namespace="CylazaFx40.Mediware.CAS.ApplicationService.Infra" %>
<%@ Import Namespace="CylazaFx40.Mediware.CAS.Domain.MRD" %>

<html lang="en-US">
<head>
    <meta http-equiv="Content-Type" content="charset=utf-8" />
    <meta http-equiv="X-UA-Compatible" content="IE=9" />
    <meta http-equiv="X-UA-Compatible" content="IE=10" />
    <meta http-equiv="X-UA-Compatible" content="IE=11" />
    <title>Cylaza - Social/Complaint</title>
    <script type="text/javascript" src="../Scripts/jquery-1.10.2.min.js"></script>
    <script type="text/javascript" src="../Scripts/SocialComplaintExam.js"></script>
    
    <script type="text/javascript">
        var ScreenType = '<%= HttpUtility.JavaScriptStringEncode(Request("Type")) %>';
        var IsPopup = '<%= HttpUtility.JavaScriptStringEncode(Request("Popup")) %>';
    </script>

</head>
<body>
    <form id="MedicalHistory" runat="server">
        <div id="divFavDefaultDiv" align="center" style="display: none; position: absolute; background-color: #fff; border: 1px solid transparent; z-index: 10; width: 60%;" class="ShadowBox">
            <div style="width: 100%; height: 25px; text-align: left; border-bottom: 1px solid #E9F3FC;" class="Gradientbar">
                <img src="../Img/close.gif" id="imgFav_Del_Close" title="Close" style="margin: 1px" class="hCpointer" align="right" onclick="Fav_CloseDiv()" />
            </div>
            <table>
                <tr>
                    <td colspan="2">An error occured. Please go back and try again<input type="button" id="btnFavClose" runat="server" class="NewButton" value="Done" style="" /></td>
                </tr>
            </table>
        </div>
        <div id="divFavoriteMandatorylbl" style="display: none">
            <table style="width: 100%">
                <tr>
                    <td style='width: 20%; text-align: right;'>
                        <input type="checkbox" id="chkManFld" runat="server" />
                        </td>
                        <td style='width:80%; text-align:left;'>
                            <label id="lblManFld" runat="server" for="chkManFld">Mandatory</label>
                        
                    </td>
                </tr>
                <tr>
                    <td style='width: 20%; text-align: right;'>
                        <input type="hidden" id="hdnDoCodeFav" runat="server" />
                        </td>
                        <td style='width:80%; text-align:left;'>
                            &nbsp;
                            <input type="hidden" id="hdnEdnSlNoFav" runat="server" />
                    </td>
                </tr>
            </table>
            <div id="divMessageOnDeleteOK" style="display: none; text-align: center">
                <div>Are you sure you want to delete?</div>
                <div>
                    <input type="button" value="Yes" onclick="" class="NewButton" />
                    <input type="button" value="Cancel" onclick="HideFavCancelDiv()" class="NewButton" />
                </div>
            </div>
            <div id="divMessage" style="display: none; text-align: center"></div>
            <div id="divFavLoadingMsg" style="display: none; text-align: center">Please Wait Processing....</div>

        </div>
        <asp:ScriptManager ID="ScriptManager1" runat="server">
        </asp:ScriptManager>
            <div class="TitleDisplay">
                <label id="lblTitle" runat="server">Past Medical History</label>
            <label id="lblFavMessage" runat="server" class="infoTip"></label>
                <div style="float: right; margin-top: -8px">
                    <input type="button" id="btnMangeFav" runat="server" class="NewButton" style="font-weight: normal; font-size: 11px; margin-top: -5px;" value="Manage Favourites" />
                </div>
                <input type="hidden" id="txtScreenType" runat="server" value="0" />
                <input type="hidden" id="txtNextUrl" runat="server" value="" />
                <input type="hidden" id="txtPrevUrl" runat="server" value="" />
            </div>
            
            <asp:UpdatePanel ID="UpdPanel" runat="server">
                <ContentTemplate>
                    <input type="hidden" runat="server" id="hdnChanged" />
                    <div id="divChkBoxes" style="width: 100%; box-sizing: border-box; max-height: 130px; overflow: auto;">
                        <asp:CheckBoxList ID="chkItems" runat="server" CssClass="TableData FS11 nowrap LGBorder" Width="100%"
                            AutoPostBack="true" RepeatDirection="Horizontal" RepeatLayout="Table">
                        </asp:CheckBoxList>
                    </div>
                    <div id="divRpt" style="margin-top: 3px; width: 100%;box-sizing:border-box;" class="LGBorder">
                        <asp:Repeater ID="rptComplaintExam" runat="server">
                            <HeaderTemplate>
                                <table class="TableData FS12 LGBorder nowrap" style="width: 100%">
                                    <tbody>
                                        <tr>
                                            <td class='Mandatory' style="width: 3%;"></td>
                                            <td class='Mandatory' style="width: 37%;">
                                                <asp:Label ID="lblDescriptionTitle" runat="server" Text="Medical History"></asp:Label></td>
                                            <td class='Mandatory' style="width: 8%;">No</td>
                                            <td class='Mandatory' style="width: 8%;">Yes</td>
                                            <td class='Mandatory' style="width: 10%;" colspan="2">Period</td>
                                            <td class='Mandatory' style="width: 5%;">Actions</td>
                                        </tr>
                            </HeaderTemplate>
                            <ItemTemplate>
                                <tr>
                                    <td><%# Container.DataItem("Slno") %></td>
                                    <td>
                                        <asp:Label ID="lblItem" runat="server" Text='<%# Container.DataItem("Desc") %>'></asp:Label></td>
                                    <td style="text-align:center;">
                                        <input type="hidden" id="hdnNo" runat="server" value='<%# Container.DataItem("UseNo") %>' /><input id="chkNo" name="chkNo" type="checkbox" runat="server" /><label class="lblForchkNo" for="chkNo">No</label></td>
                                    <td style="text-align:center;">
                                        <input type="hidden" id="HdnYes" runat="server" value='<%# Container.DataItem("UseYes") %>' /><input id="chkYes" name="chkYes" type="checkbox" runat="server" /><label class="lblForchkYes" for="chkYes">Yes</label></td>
                                    <td style="">
                                        <input type="text" style="width: 25px; text-align: center;" id="txtPeriod" runat="server" maxlength="4" onkeypress=" return NumbersOnly(event)" value='<%# Container.DataItem("Period") %>' disabled='<%# IIf(Convert.ToString(Container.DataItem("UseNo")) = "1", True, False) %>' /></td>
                                    <td style="">
                                        <select id="cmbPeriodType" runat="server" disabled='<%# IIf(Convert.ToString(Container.DataItem("UseNo")) = "1", True, False) %>'>
                                            <option value="0" selected="selected">--Select--</option>
                                            <option value="1">Hour(s)</option>
                                            <option value="2">Day(s)</option>
                                            <option value="3">Week(s)</option>
                                            <option value="4">Month(s)</option>
                                            <option value="5">Year(s)</option>
                                        </select>
                                    </td>
                                    <td>
                                        <textarea rows="1" class="Dictionary" spellcheck="false" id="txtDetails" runat="server" maxlength="998" style="width: 94%"><%# Container.DataItem("Details") %></textarea>
                                        <input type="hidden" id="txtItemSlno" runat="server" value='<%# Container.DataItem("ItemSlno") %>' />
                                        <input type="hidden" id="txtSlno" runat="server" value='<%# Container.DataItem("Slno") %>' />
                                        <input type="hidden" id="txtPeriodType" runat="server" value='<%# Container.DataItem("PeriodType") %>' />
                                    </td>
                                    <td style="text-align: center;">
                                        <asp:ImageButton ID="imgDelete" runat="server" Style="padding: 0px; margin-top: 0px; margin-right: 2px;" CssClass="NewButton" ImageUrl="../Img/boxclose.png" ToolTip="Delete Row" CommandName="DeleteRow"
                                            CommandArgument='<%# Container.DataItem("SlNo") %>' />
                                    </td>
                                </tr>
                            </ItemTemplate>
                            <FooterTemplate>
                                <tr>
                                    <td></td>
                                    <td>
                                        <input type="text" name="txtFootDesc" placeholder="" id="txtFootDesc" runat="server" style="width: 94%" class="Mandatory" />
                                    </td>
                                    <td style="text-align:center;">
                                        <input id="chkNo" type="checkbox" runat="server" /><label class="lblForchkNo" for="chkNo">No</label></td>
                                    <td style="text-align:center;">
                                        <input id="chkYes" type="checkbox" runat="server" /><label class="lblForchkYes" for="chkYes">Yes</label></td>
                                    <td style="">
                                        <input type="text" style="width: 25px; text-align: center;" id="txtFootPeriod" runat="server" value="" onkeypress=" return NumbersOnly(event)" maxlength="4" /></td>
                                    <td style="">
                                        <select id="cmbPeriodType" runat="server">
                                            <option value="0" selected="selected">--Select--</option>
                                            <option value="1">Hour(s)</option>
                                            <option value="2">Day(s)</option>
                                            <option value="3">Week(s)</option>
                                            <option value="4">Month(s)</option>
                                            <option value="5">Year(s)</option>
                                        </select></td>
                                    <td>
                                        <textarea rows="1" spellcheck="false" class="Dictionary" runat="server" id="txtFootItemDesc" maxlength="998" style="width: 94%"></textarea>
                                        <input type="hidden" id="txtFootItemSerial" runat="server" />
                                        <input type="hidden" id="hidFootDesc" runat="server" value="" />
                                    </td>

                                    <td style="text-align: center;">
                                        <asp:ImageButton ID="imgAdd" ImageUrl="../Img/OK.png" Style="padding: 2px; margin-top: 0px; margin-right: 2px;" runat="server" CommandName="AddRow" CssClass="NewButton" ToolTip="Add Item" />
                                    </td>
                                </tr>
                                </tbody>
                        </table>
                            </FooterTemplate>
                        </asp:Repeater>

                    </div>
                    <div id="divPrevious_Entries" runat="server" class="LGShadow" visible="false" style="width: 100%;box-sizing: border-box;margin-top:3px;">


                            <asp:Repeater ID="rptPreviousComplaints" runat="server">
                                <HeaderTemplate>
                                    <table class="TableData FS12 LGBorder nowrap" style="width: 100%">
                                        <tbody>
                                            <tr>
                                                <td class='Mandatory' style="width: 37%;">
                                                    <asp:Label ID="lblDescriptionTitle" runat="server" Text="Medical History"></asp:Label></td>
                                                <td class='Mandatory' style="width: 4%;" colspan="2">No</td>
                                                <td class='Mandatory' style="width: 4%;" colspan="2">Yes</td>
                                                <td class='Mandatory' style="width: 4%;">Remarks</td>
                                            </tr>
                                </HeaderTemplate>
                                <ItemTemplate>
                                    <tr>
                                        <td><%# Container.DataItem("rowno") %></td>
                                        <td><%# Container.DataItem("DESCRIPTION") %></td>
                                        <td><%# IIf(Container.DataItem("USEYES") = "1", "Yes", "No") %></td>
                                        <td><%# IIf(Container.DataItem("PERIOD") <> "0", Container.DataItem("PERIOD"), "") %>
                                            <asp:Label ID="lblItem" runat="server"></asp:Label>
                                            <input type="hidden" id="txtPeriodType" runat="server" value='<%# Container.DataItem("PeriodType") %>' />
                                        </td>
                                        <td><%# Container.DataItem("REMARKS") %></td>

                                    </tr>
                                </ItemTemplate>
                                <FooterTemplate>
                                    </tbody>
                        </table>
                                </FooterTemplate>
                            </asp:Repeater>
                        </div>
                    </ContentTemplate>
                <Triggers>
                    <asp:AsyncPostBackTrigger ControlID="chkItems" EventName="SelectedIndexChanged" />
                    <asp:AsyncPostBackTrigger ControlID="btnFavClose" EventName="ServerClick" />
                    <asp:AsyncPostBackTrigger ControlID="btSave" EventName="Click" />
                </Triggers>
            </asp:UpdatePanel>
            <input type="hidden" id="hidRptRowCount" runat="server" />
            <asp:Button ID="btSave" runat="server" CssClass="NewButton" Text="Save & Continue [Alt+S]"
                Style="height: 30px; width: 150px;" UseSubmitBehavior="false" />
            <input type="checkbox" style="display:none;" id="chkViewPrevious" runat="server" />
    </form>
</body>
</html>
