<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="issuetopatientpatientselect.aspx.vb" Inherits="IssueToPatientPatientSelect" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Issue to Patient - Select Patient</title>
    <script src="node_modules/jquery/dist/jquery.min.js"></script>
    <script>
        function ShowError(title, message) { alert(title + ': ' + message); }
        function SwitchtoRequestEntryPage(ptNo, ipNo, admDate, admDoctor, module) {
            window.location = 'IssueToPatientRequestEntry.aspx?PtNo=' + encodeURIComponent(ptNo) + '&IpNo=' + encodeURIComponent(ipNo) +
                '&AdmDate=' + encodeURIComponent(admDate) + '&AdmDoctor=' + encodeURIComponent(admDoctor) + '&Module=' + encodeURIComponent(module);
        }
        // As many grid rows as fit below the search form.
        $(function () { $('#hidHeight').val(Math.floor(($(window).height() - 300) / 30)); });
    </script>
</head>
<body>
    <form id="PatientSelect" runat="server">
        <div id="divPatientTitle" runat="server"><h2>Issue to Patient - Select Patient</h2></div>
        <asp:ScriptManager ID="ScriptManager2" runat="server" />
        <asp:UpdateProgress ID="divLoadMessage" runat="server"><ProgressTemplate>Loading...</ProgressTemplate></asp:UpdateProgress>
        <div id="divMessage" style="display: none"></div>
        <div id="AppSearch" runat="server">
            <asp:UpdatePanel ID="UpdatePanel1" runat="server">
                <ContentTemplate>
                    Patient No. <input type="text" id="txtSearchPatientID" runat="server" />
                    Mobile <input type="text" id="txtSearchMobile" runat="server" />
                    Full Name <input type="text" id="txtSearchFullName" runat="server" />
                    Gender <input type="text" id="txtSearchGender" runat="server" />
                    Date of Birth (dd/MM/yyyy) <input type="text" id="txtSearchDOB" runat="server" />
                    E-mail <input type="text" id="txtSearchEmail" runat="server" />
                    Nationality <input type="text" id="txtSearchNationality" runat="server" />
                    <button type="button" id="btnSearch" runat="server">Search</button>
                    <button type="button" id="btnClear" runat="server">Clear</button>
                </ContentTemplate>
            </asp:UpdatePanel>
        </div>
        <div id="SummaryDiv" runat="server">
            <asp:UpdatePanel ID="UpdatePanel2" runat="server">
                <ContentTemplate>
                    <div id="SearchListDiv" runat="server" visible="false">
                        <asp:GridView ID="grdPatients" runat="server" AutoGenerateColumns="false" AllowPaging="true" PageSize="10">
                            <Columns>
                                <asp:TemplateField HeaderText="Patient No.">
                                    <ItemTemplate>
                                        <input type="hidden" id="hidPtNo" runat="server" value='<%# Eval("PtNo") %>' />
                                        <asp:Label ID="lblPtNo" runat="server" Text='<%# Eval("PtNo") %>' BackColor='<%# SetRowColor(Eval("PtType", "{0}")) %>' />
                                    </ItemTemplate>
                                </asp:TemplateField>
                                <asp:BoundField DataField="PtFullName" HeaderText="Full Name" />
                                <asp:BoundField DataField="PtGender" HeaderText="Gender" />
                                <asp:BoundField DataField="PtDOB" HeaderText="Date of Birth" DataFormatString="{0:dd/MM/yyyy}" />
                                <asp:BoundField DataField="PtMobile" HeaderText="Mobile" />
                                <asp:BoundField DataField="PtEmail" HeaderText="E-mail" />
                                <asp:BoundField DataField="PtNationality" HeaderText="Nationality" />
                                <asp:ButtonField CommandName="SelectItem" Text="Select" />
                            </Columns>
                        </asp:GridView>
                    </div>
                </ContentTemplate>
            </asp:UpdatePanel>
        </div>
        <asp:UpdateProgress ID="UpdateProgress1" runat="server"><ProgressTemplate>Loading...</ProgressTemplate></asp:UpdateProgress>
        <div id="DivSurgeryList" runat="server" style="display: none">
            <asp:UpdatePanel ID="UpdatePanel4" runat="server">
                <ContentTemplate>
                    <input type="text" id="txtDate" runat="server" />
                    <input type="text" id="txtPatientNo" runat="server" />
                    <input type="text" id="txtPatientName" runat="server" />
                    <input type="text" id="txtSearchSurgery" runat="server" />
                    <input type="button" id="btnCancelSurgeryList" runat="server" value="Cancel" />
                    <input type="button" id="btnSurgerySearch" runat="server" value="Search" />
                    <input type="hidden" id="hidHeight" runat="server" />
                </ContentTemplate>
            </asp:UpdatePanel>
        </div>
    </form>
</body>
</html>
