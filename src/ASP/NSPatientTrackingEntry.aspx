<%@ Page Language="VB" AutoEventWireup="false" CodeFile="NSPatientTrackingEntry.aspx.vb" Inherits="NS_NSPatientTrackingEntry" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <meta http-equiv="Content-Type" content="text/html; charset=utf-8"/>
    <title>Patient Tracking Entry</title>
    <link href="../css/EMRStyle.css" rel="stylesheet" type="text/css" />
    <link href="../css/EMRPatientRecord.css" rel="stylesheet" type="text/css" />
    <link href="../css/NSStyle.css" rel="stylesheet" type="text/css" />
    <link href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" rel="stylesheet" type="text/css" />
    <link href="../CSS/jquery.datetimepicker.css" rel="stylesheet" type="text/css" />
    <script type="text/javascript" src="../JScript/Jquery/jquery-1.9.1.js"></script>
            <script type="text/javascript" src="../JScript/Jquery/jquery-migrate-1.1.1.js"></script>
    <script type="text/javascript" src="../JScript/CommonValidation.js"></script>
    <script type="text/javascript" src="../js/jquery.table-editor.js"></script>
    <script type="text/javascript" src="../jqueryui/js/jquery-ui-1.10.0.custom.js"></script>
    <script type="text/javascript" src="../JScript/jquery.datetimepicker.js"></script>
  
    <script src="../JScript/NS/NSPatientTrackingEntry.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
             <asp:ScriptManager ID="ScriptManager1" runat="server"> 
       </asp:ScriptManager> 

       <asp:UpdateProgress ID="divLoadMessage" runat="server">
            <ProgressTemplate>
            <div class="divLoadStatus" style="margin-top:40px;">
                Processing.. Please Wait...</div>
        </ProgressTemplate>
        </asp:UpdateProgress>
    <div id="divMessage" style="display:none;"></div>
           
    <div>
    <div style="width: 90%; float: left; margin-left:20px; margin-top:10px;">
            <table style="width: 100%">
                <tr>
                    <td>
                        Pt. Id
                    </td>
                    <td>
                          <div id="divLbl_pId" style="font-weight:bold;" runat="server">
                </div>
                    </td>
                    <td>
                        Patient Name
                    </td>
                    <td>
                             <div id="divLbl_PatientName" style="font-weight:bold;" runat="server"></div>
                    </td>
                    <td>
                        Doctor
                    </td>
                    <td>
                        <div id="div_DoctorName" style="font-weight:bold;" runat="server">
                </div>
                    </td>
                </tr>
           <tr>
               <td>
                       Ip #
               </td>
               <td>
                    <div id="divLbl_IpNo" style="font-weight:bold;" runat="server">
                </div>
               </td>
               <td>
                    Admission Date
               </td>
               <td>
                   <div id="divLbl_AdmitDate" style="font-weight:bold;" runat="server">
                </div>
               </td>
               <td>
                    Nursing Station
               
               </td>
               <td>
                    <div id="divLbl_NursingStation" style="font-weight:bold;" runat="server">
                </div>
               </td>
           </tr>
          <tr>
              <td>
                     Room Type
              </td>
              <td>
                    <div id="divLbl_RoomType" style="font-weight:bold;" runat="server">
                    </div>
              </td>
              <td>
                  Room
              </td>
              <td>
                   <div id="Div_Room" style="font-weight:bold;" runat="server">
                    </div>
              </td>
              <td>
                  Bed
              </td>
              <td>
                   <div id="divLbl_BedNo" style="font-weight:bold;" runat="server">
                </div>
              </td>
          </tr>
            </table>
            </div>
       
        <asp:UpdatePanel runat="server" ID="UpdatePanel1">
        <ContentTemplate>
                <div>
                    <input id="hdnInpatNo" type="hidden" runat="server" />
                    <input id="hdnBedCode" type="hidden" runat="server" />
                    <input id="hdnDocNo" type="hidden" runat="server" />
                    <input id="hdnPatInOut" type="hidden" runat="server" value="O" />
                    <input id="hdnSMSlNo" type="hidden" runat="server" />
                </div>

                <div id="div_trackingEntry" style="margin-top: 3px; height: 100%; box-sizing: border-box; width: 100%; padding: 10px;" class="LGBorder"
                    runat="server">
                    <div>
                        <a id="hrefOut" href="#">PATIENT OUT</a>
                        <a id="hrefIn" href="#">PATIENT IN</a>
                    </div>
                    <div>
                    <div style="width: 100%; height: 100%;  box-sizing: border-box; float: left;
                        padding: 10px; color: black;">
                        <div class="bedshift_popup_txt1">
                            Date Time Patient Out
                        </div>
                        <div class="bedshift_popup_txt2" style="border-style: none; width: 64%" runat="server">
                                <input id="txtDateTimePatientOut" type="text" style="width: 80%" class="Mandatory" runat="server"/>
                                <input type="hidden" id="hdnDateTimePatientOut" runat="server" />
                            </div>
                            <div class="bedshift_popup_txt1" style="margin-left: 5px;">
                                Reason Out
                            </div>
                             <div id="Div2" class="bedshift_popup_txt2" style="border-style: none; width: 64%" runat="server">
                                <textarea id="txtReasonOut" style="width: 100%;" class="Mandatory" runat="server" maxlength="450"></textarea>
                            </div>
                             <div class="bedshift_popup_txt1" style="margin-left: 5px;">
                                Location
                            </div>
                             <div id="Div3" class="bedshift_popup_txt2" style="height: 50%; width: 65%; padding: 5px;" runat="server">
                               <div>
                               <asp:CheckBoxList ID="ChkBxLstLocation" runat="server" ></asp:CheckBoxList>
                                </div>
                            </div>
                            <div class="bedshift_popup_txt1" style="margin-left:5px;">
                                Date Time Patient In
                            </div>
                            <div id="Div1" class="bedshift_popup_txt2" style="border-style: none; width: 64%" runat="server">
                                <input id="txtDateTimePatientIn" type="text" style="width: 80%" class="Mandatory" runat="server"/>
                            </div>
                            <div class="bedshift_popup_txt1" style="margin-left: 5px;">
                                Reason
                            </div>
                            <div id="Div4" class="bedshift_popup_txt2" style="border-style: none; width: 64%" runat="server">
                                <textarea id="txtReasonIn" style="width: 100%;" class="Mandatory" runat="server" maxlength="450"></textarea>
                            </div>
                        </div>

                    </div>

                      <div id="div_patOut" style="width: 100%; color: Red;margin-top:5px; text-align: center" runat="server">
                     </div>
                </div>
              
              
             
                <div id="div_TrackingList" style="display: none; height: 100%;margin-top: 3px;width: 100%;box-sizing: border-box;padding:10px;" 
                    class="LGBorder" runat="server">
                    <asp:Repeater ID="rptrPatTrackingList" runat="server">
                        <HeaderTemplate>
                            <table id="tblPatTracking_Chart" style="BORDER-COLLAPSE: collapse;" border="1" frame="box" 
                                        rules="all" cellspacing="0" bordercolor="#dcdddd" cellpadding="2" rowspan="0" colspan="0" align="Left">
                            <tr>
                                <td style="width:10%;">
                                    S.No
                                </td>
                                <td style="width:12%">
                                    Date Out
                                </td>
                                <td style="white-space:normal;width:22%;word-break: break-word;">
                                    Reason Out
                                </td>
                                <td style="width:4%">
                                    Status
                                </td>
                                <td style="width:11%">
                                    Date In
                                </td>
                            </tr>
                        </HeaderTemplate>
                        <ItemTemplate>
                            <tr>
                                <td style="width:3%;">
                                    <%# Container.ItemIndex + 1 %>
                                </td>
                                <td style="width:12%;">
                                    <%# HttpUtility.HtmlEncode(Convert.ToString(Container.DataItem("SMOutDate"))) %>
                                </td>
                                <td style="white-space:normal;width:70%;word-break: break-word;">
                                    <%# HttpUtility.HtmlEncode(Convert.ToString(Container.DataItem("SMOutReason"))) %>
                                </td>
                                <td style="width:4%">
                                    <%# IIf(Container.DataItem("SMInOutStatus") = "P", "<img src='../img/pending.png' style='width:16px;height:16px' title='Pending'>", "<img src='../img/Approved.png' style='width:16px;height:16px' title='Approved'>") %>
                                </td>
                                <td style="width:11%">
                                    <%# HttpUtility.HtmlEncode(Convert.ToString(Container.DataItem("SMIndate"))) %>
                                </td>
                            </tr>
                        </ItemTemplate>
                        <FooterTemplate>
                            </table>
                        </FooterTemplate>
                    </asp:Repeater>
                </div>
                    <table>
                        <tr>
                            <td>
                      <input type="button" id="ViewButton" runat="server" value="View Previous" class="NewButton"
                                onclick="DisplayPreviousEntryView()"  style="height: 30px; width: 100px;"/>
                            </td>
                             <td>
                                 <input type="button" id="btnBack" runat="server" value="Back" class="NewButton"
                                onclick="DisplayBack()"  style="height: 30px; width: 100px;display:none;"/>
                                    <asp:Button ID="btnClearBack" runat="server" Text="Clear"  Style="height: 30px; width: 100px;display:none;"
                                        class="NewButton" />
                            </td>
                            <td>
                                  <asp:Button runat="server" name="SaveButton" CssClass="NewButton" ID="btSave" Text="Save[Alt+S]"
                                        Style=" height: 30px; width: 100px;"  />                                                    
                            </td>
                        </tr>
                    </table>

        </ContentTemplate>
        </asp:UpdatePanel>

    </div>
    </form>
</body>
</html>
