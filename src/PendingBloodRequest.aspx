<%@ Page Language="vb" AutoEventWireup="false"
    CodeBehind="PendingBloodRequest.aspx.vb" Inherits="BloodBank_PendingBloodRequest" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title>Blood Bank :: Donor Registration. </title>
    <link rel="shortcut icon" href="../Img/favicon.ico" />
    <link href="../css/EMRStyle.css" rel="stylesheet" type="text/css" />
    <link href="../CSS/EMRPatientRecord.css" rel="stylesheet" type="text/css" />
    <link href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" rel="stylesheet" />
    <script src="node_modules/jquery/dist/jquery.min.js" type="text/javascript"></script>
    <script type="text/javascript">
        function ChnageStatus(code, status) {
            $.ajax({ type: "POST", url: "PendingBloodRequest.aspx/ChnageStatus", contentType: "application/json; charset=utf-8", dataType: "json",
                data: JSON.stringify({ Subdt: { reqno: code, status: status} }),
                success: function (r) { if (r.d == "Success") $('#btnRefresh').click(); else alert("Status of request " + code + " was not changed."); }
            });
        }
        function processCrossMatch(code) { ChnageStatus(code, "Y"); }
        function EditItem(img) {
            var code = $(img).attr('data-reqno');
            var status = $(img).closest('tr').find('input[name$=hidunderprocess]').val() == "Y" ? "N" : "Y";
            if (confirm("Change the status of request " + code + " to " + (status == "Y" ? "Under Process" : "Pending") + "?")) ChnageStatus(code, status);
        }
        function DeleteItem(img) {
            var code = $(img).attr('data-reqno');
            if (!confirm("Delete request " + code + "?")) return;
            $.ajax({ type: "POST", url: "PendingBloodRequest.aspx/DeleteItem", contentType: "application/json; charset=utf-8", dataType: "json",
                data: JSON.stringify({ paramData: { reqno: code} }),
                success: function (r) { if (r.d == 1) $('#btnRefresh').click(); else alert("Request " + code + " was not deleted."); }
            });
        }
        function processPrinting(code) {
            var row = $('input[name$=hidRequestCode][value="' + code + '"]').closest('tr');
            var win = window.open('', '_blank');
            win.document.write('<html><head><title>Request ' + code + '</title></head><body><table border="1" style="border-collapse: collapse;">'
                + $('#tblBloodRequests tr:first').prop('outerHTML') + row.prop('outerHTML') + '</table></body></html>');
            win.document.close();
            win.print();
        }
        $(document).keydown(function (e) { if (e.altKey && e.which == 79) { $('#btnRegClose').click(); return false; } });
    </script>
</head>
<body>
    <div class="TitleDisplay" id="divPatientTitle" runat="server">
        Pending Blood Requisitions
    </div>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="ScriptManager1" runat="server">
    </asp:ScriptManager>
    <asp:UpdatePanel ID="UPDpanel" runat="server">
        <ContentTemplate>
            <div id="divlist" runat="server" style="width: 100%; height: 100%; box-sizing:border-box;overflow:auto;">
                                        <asp:Repeater ID="rptBloodBagStock" runat="server">
                                            <HeaderTemplate>
                                                <table id="tblBloodRequests" class="TableData" style="width: 100%; border-collapse: collapse;">
                                                <tr class="TableHeader">
                                                    <th>SL No</th><th>Request Code</th><th>Patient ID</th><th>Patient Name</th><th>IP No</th>
                                                    <th>Indication</th><th>Requested Components</th><th>Blood Group</th><th>Previous Transfusion</th>
                                                    <th>Transfusion Reaction</th><th>H/O Pregnancy</th><th>Requested At</th><th>Required At</th>
                                                    <th>Doctor, Department</th><th>Test Done</th><th>Status</th><th colspan="3"></th>
                                                </tr>
                                            </HeaderTemplate>
                                            <ItemTemplate>
                                                <tr class="TableData" id=' <%#"SelectedDonorRow" & Container.DataItem("RequestCode")%>'
                                                    style="height: 30px; cursor: pointer;">
                                                    <td style=" padding: 5px; width: 2%;" align="center">
                                                        <%#Container.DataItem("SLno")%>
                                                        <input type="hidden" id="hidSLno" runat="server" value='<%#Container.DataItem("SLno")%>'
                                                            />
                                                    </td>
                                                    <td style=" padding: 5px; width: 6%;" align="center">
                                                        <%#Container.DataItem("RequestCode")%>
                                                        <input type="hidden" id="hidRequestCode" runat="server" value='<%#Container.DataItem("RequestCode")%>' />
                                                    </td>
                                                    <td style=" padding: 5px;width: 6%;" align="left">
                                                        <%#Container.DataItem("PatientID")%>
                                                        <input type="hidden" id="hidPatientID" runat="server" value='<%#Container.DataItem("PatientID")%>' />
                                                    </td>
                                                    <td style=" padding: 5px;width: 6%;" align="left">
                                                        <%#Container.DataItem("PatientName")%>
                                                        <input type="hidden" id="hidPatientName" runat="server" value='<%#Container.DataItem("PatientName")%>' />
                                                    </td>
                                                    <td style=" padding: 5px;width: 6%;" align="center">
                                                        <%#Container.DataItem("IPNO")%>
                                                        <input type="hidden" id="hidIPNO" runat="server" value='<%#Container.DataItem("IPNO")%>' />
                                                    </td>
                                                    <td id="tdIndication" runat="server" style=" padding: 5px;width: 6%;" align="left">
                                                        <%#Container.DataItem("Indication")%>
                                                        <input type="hidden" id="hidIndicationColor" runat="server" value='<%#Container.DataItem("Rsc_Color")%>' />
                                                        <input type="hidden" id="hidIndication" runat="server" value='<%#Container.DataItem("Indication")%>' />
                                                    </td>
                                                    <td style=" padding: 5px;width: 6%; white-space: normal;  " align="left">
                                                        <%#Container.DataItem("RequstedComponents").ToString().Replace("-nbsp-", "&nbsp;-&nbsp;").Replace(",", ", ")%>
                                                    </td>
                                                    <td style=" padding: 5px;width: 6%;" align="center">
                                                        <%#Container.DataItem("BloodGroup")%>
                                                        <input type="hidden" id="hidBloodGroup" runat="server" value='<%#Container.DataItem("BloodGroup")%>' />
                                                    </td>
                                                    <td style=" width: 8%; -ms-word-break: break-all; word-break: break-all;"
                                                        align="left">
                                                        <%#Container.DataItem("PreTransfuse")%>
                                                    </td>
                                                    <td style=" width: 8%; -ms-word-break: break-all; word-break: break-all;"
                                                        align="left">
                                                        <%#Container.DataItem("PreTransfuseReaction")%>
                                                    </td>
                                                    <td style=" width: 8%; -ms-word-break: break-all; word-break: break-all;"
                                                        align="left">
                                                        <%#Container.DataItem("HOpregnancy")%>
                                                    </td>
                                                    <td style=" padding: 5px;width: 6%;" align="left">
                                                        <%#New GenFunction().GetDateString(CDate(Container.DataItem("RequestedAT")), "dd/MM/yyyy hh:mm:ss tt")%>
                                                    </td>
                                                    <td style=" padding: 5px;width: 6%;" align="left">
                                                        <%#New GenFunction().GetDateString(CDate(Container.DataItem("RequiredAT")), "dd/MM/yyyy hh:mm:ss tt")%>
                                                    </td>
                                                    <td style=" padding: 5px;width: 6%; white-space: normal;" align="left">
                                                        <%#Container.DataItem("Doctor")%>,<%#Container.DataItem("DPC_DESC")%>
                                                        <input type="hidden" id="hidDoctorCode" runat="server" value='<%#Container.DataItem("DoctorCode")%>' />
                                                    </td>
                                                    <td style="padding: 5px; width: 6%;" align="left">
                                                        <%#Container.DataItem("TestDone")%>
                                                    </td>
                                                    <td style="padding: 5px;width: 6%; " align="left">
                                                    <label  id="lblStatus"><%#Container.DataItem("StatCol")%></label>
                                                     <input type="hidden" id="hidunderprocess" runat="server" value='<%#Container.DataItem("BR_UNDERPROCESS")%>' />
                                                    </td>
                                                    <td align="center" style="width: 4%;" nowrap>
                                                        <asp:ImageButton runat="server" ID="IMGCrossMatch" Style="padding: 0px"
                                                            ToolTip='<%#"Process Cross Match - Request : " & Container.DataItem("RequestCode")%>'
                                                            CommandArgument='<%#Container.DataItem("RequestCode")%>'
                                                            CommandName="CrossMatch" CssClass="NewButton" Width="17px" Height="17px" 
                                                            TabIndex="-1" ImageUrl="../Img/BloodTick2.jpg" />
                                                        <asp:ImageButton runat="server" ID="imgHistory" Style="padding: 0px; margin-left: 2px;
                                                            margin-right: 2px;" ToolTip='<%#"Print Request : " & Container.DataItem("RequestCode")%>'
                                                            CommandArgument='<%#Container.DataItem("RequestCode")%>'
                                                            CommandName="Print" CssClass="NewButton" 
                                                            TabIndex="-1" ImageUrl="../Img/print.png" />
                                     
                                                    </td>
                                                    <td align="center" style="width: 2%;" nowrap>
                                                        <img runat="server" id="imgEdit" class="NewButton editclkd" style="padding: 1px;width: 15px; height: 15px;margin-left:1px;margin-right:1px;"
                                                            data-ptno='<%#Container.DataItem("PatientID")%>'
                                                            data-reqno='<%#Container.DataItem("RequestCode")%>'
                                                            src="../Img/Edit.png" onclick="EditItem(this)"  title="Edit Row" />
                                     
                                            </td>
                                            <td style="width: 2%;"  nowrap>
                                                <img runat="server" id="imgDelete" class="NewButton deltclkd" style="padding: 1px; width:15px; height: 15px; margin-left: 1px;" src="../Img/boxclose.png"
                                                             data-reqno='<%#Container.DataItem("RequestCode")%>'
                                                             onclick="DeleteItem(this)" title="Delete Row"/>
                                               

                                            </td>
                                                </tr>
                                            </ItemTemplate>
                                            <FooterTemplate>
                                                </table>
                                            </FooterTemplate>
                                        </asp:Repeater>
                                            </div>
                                        <table id="tblRequsestition" runat="server" style="width: 100%; margin-top: 10%;">
                                            <tr runat="server">
                                                <td runat="server" style="width: 100%; text-align: center;">
                                                    <asp:Label runat="server" ID="LBLnodataApproved" Text="No Blood Requisition Found to Cross Match"
                                                        Style="font-weight: bold;" ForeColor="Red"></asp:Label>
                                                </td>
                                            </tr>
                                        </table>
                                    </div>
                                    <div class="row" style="width: 100%; height: 10%; margin-top: 10px;">
                    <input type="button" class="NewButton" value="Save" id="btnRegistration" runat="server" visible="false" style="height: 35px; width: 50px;" />
                    <input type="button" class="NewButton" title="Click to close" id="btnRegClose" runat="server" onclick="window.close();" value="Close [Alt+O]" style="height: 35px; width: 90px;" />
                     <input type="button" class="NewButton" id="btnRefresh" runat="server" value="" style="height: 35px; display:none; width: 50px;" />
                </div>
            </ContentTemplate>
    </asp:UpdatePanel>
    <input type="submit" class="NewButton" id="btnCloseImgUpload" runat="server" value="Back" style="display: none; right: 3%; position: absolute; margin-top: 6px" />
    </form>
</body>
</html>
