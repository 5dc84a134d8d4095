<%@ Page CodeBehind="ProcedureRate.aspx.vb" Inherits="FrontDesk_ProcedureRate" AutoEventWireup="false" EnableEventValidation="false" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Procedure Rate</title>
    <script src="node_modules/jquery/dist/jquery.min.js"></script>
    <script>
        function ShowError(title, message) {
            $(function () { $('#divMessage').html('<b>' + title + '</b>: ' + message).show(); });
        }
    </script>
</head>
<body>
<form id="frmDoctorSearch" runat="server">
    <asp:ScriptManager ID="ScriptManger1" runat="server" />
    <h2>Procedure Rate</h2>
    <div id="divMessage" style="display:none; color:#a00"></div>
    <asp:UpdatePanel ID="UpdatePanel1" runat="server">
        <ContentTemplate>
            <asp:UpdateProgress ID="divLoadMessage" runat="server"><ProgressTemplate>Loading...</ProgressTemplate></asp:UpdateProgress>
            <div id="PatientSearch" runat="server">
                <p>Procedure <input type="text" id="txtPocedure" runat="server" />
                    Category <select id="cmbCategory" runat="server"></select></p>
                <p><input type="radio" id="chkOP" name="IPOP" runat="server" checked="true" /><label for="chkOP">OP</label>
                    <input type="radio" id="chkIP" name="IPOP" runat="server" /><label for="chkIP">IP</label>
                    <asp:CheckBox ID="chkScheme" runat="server" Text="Scheme" AutoPostBack="true" /></p>
                <div id="divScheme" runat="server">Scheme <select id="cmbScheme" runat="server"></select></div>
                <p><input type="checkbox" id="chkDocProcedure" runat="server" /><label for="chkDocProcedure">Doctor procedure</label>
                    <input type="checkbox" id="chkOthers" runat="server" /><label for="chkOthers">Others</label>
                    <input type="checkbox" id="chkLab" runat="server" /><label for="chkLab">Lab</label>
                    <input type="checkbox" id="chkRadiology" runat="server" /><label for="chkRadiology">Radiology</label>
                    <input type="checkbox" id="chkRegANDCon" runat="server" /><label for="chkRegANDCon">Registration and consultation</label></p>
                <p><asp:Button ID="btnProcedureSearch" runat="server" Text="Search" />
                    <input type="button" id="btnClear" runat="server" value="Clear" /></p>
                <input type="hidden" id="hidHeight" runat="server" />
                <input type="hidden" id="hiddecimalcount" runat="server" />
            </div>
            <div id="SearchListDiv" style="display:none">
                <asp:GridView ID="grdProcedureSearch" runat="server" AllowPaging="true" />
            </div>
        </ContentTemplate>
    </asp:UpdatePanel>
    <div id="divdemmy" runat="server" style="display:none">
        <div id="btnDiv" runat="server">
            <input type="button" id="btnExportExcel" runat="server" value="Export to Excel" />
            <input type="button" id="btnExit" runat="server" value="Exit" />
        </div>
    </div>
</form>
</body>
</html>
