<%@ Control Inherits="SYBEVAN.Modules.ContactForm.Settings" AutoEventWireup="false" %>
<%@ Register TagPrefix="dnn" TagName="Label" Src="~/controls/LabelControl.ascx" %>
<%@ Register TagPrefix="dnn" TagName="TextEditor" Src="~/controls/TextEditor.ascx" %>
<script type="text/javascript" src="DesktopModules/ContactForm/ContactForm.js"></script>
<table>
    <tr><th>Field</th><th>Label</th><th>Visible</th></tr>
    <tr><td><dnn:Label ID="Label3" runat="server" Text="Name:" /></td><td><asp:TextBox ID="txtname" runat="server" Text="Name" /></td><td><asp:CheckBox ID="chkname" runat="server" /></td></tr>
    <tr><td><dnn:Label ID="Label19" runat="server" Text="Company name:" /></td><td><asp:TextBox ID="txtcompanyname" runat="server" Text="Company Name" /></td><td><asp:CheckBox ID="chkcompanyname" runat="server" /></td></tr>
    <tr><td><dnn:Label ID="Label1" runat="server" Text="Email:" /></td><td><asp:TextBox ID="txtemail" runat="server" Text="Email" /></td><td><asp:CheckBox ID="chkemail" runat="server" /></td></tr>
    <tr><td><dnn:Label ID="Label2" runat="server" Text="Phone:" /></td><td><asp:TextBox ID="txtphone" runat="server" Text="Phone" /></td><td><asp:CheckBox ID="chkphone" runat="server" /></td></tr>
    <tr><td><dnn:Label ID="Label4" runat="server" Text="Country:" /></td><td><asp:TextBox ID="txtcountry" runat="server" Text="Country" /></td><td><asp:CheckBox ID="chkcountry" runat="server" /></td></tr>
    <tr><td><dnn:Label ID="Label5" runat="server" Text="State:" /></td><td><asp:TextBox ID="txtstate" runat="server" Text="State" /></td><td><asp:CheckBox ID="chkstate" runat="server" /></td></tr>
    <tr><td><dnn:Label ID="Label6" runat="server" Text="City:" /></td><td><asp:TextBox ID="txtcity" runat="server" Text="City" /></td><td><asp:CheckBox ID="chkcity" runat="server" /></td></tr>
    <tr><td><dnn:Label ID="Label7" runat="server" Text="Zip code:" /></td><td><asp:TextBox ID="txtzipcode" runat="server" Text="ZipCode" /></td><td><asp:CheckBox ID="chkzipcode" runat="server" /></td></tr>
    <tr><td><dnn:Label ID="Label8" runat="server" Text="Address:" /></td><td><asp:TextBox ID="txtaddress" runat="server" Text="Address" /></td><td><asp:CheckBox ID="chkaddress" runat="server" /></td></tr>
    <tr><td><dnn:Label ID="Label9" runat="server" Text="Remarks:" /></td><td><asp:TextBox ID="txtremarks" runat="server" Text="Remarks" /></td><td><asp:CheckBox ID="chkremarks" runat="server" /></td></tr>
    <tr><td><dnn:Label ID="Label22" runat="server" Text="Website:" /></td><td><asp:TextBox ID="txtwebsite" runat="server" Text="Website" /></td><td><asp:CheckBox ID="chkwebsite" runat="server" /></td></tr>
    <tr><td><dnn:Label ID="Label10" runat="server" Text="Captcha:" /></td><td colspan="2"><asp:CheckBox ID="Chkcapcha" runat="server" /></td></tr>
    <tr><td><dnn:Label ID="Label11" runat="server" Text="Confirmation text:" /></td><td colspan="2"><asp:TextBox ID="txtconfirmation" runat="server" TextMode="MultiLine" Rows="3" Columns="50" /></td></tr>
    <tr><td><dnn:Label ID="Label12" runat="server" Text="Map address:" /></td><td colspan="2"><asp:TextBox ID="txtmapaddress" runat="server" /> <asp:Button ID="btnpreview" runat="server" Text="Preview map" /></td></tr>
    <tr><td><dnn:Label ID="Label13" runat="server" Text="Map info:" /></td><td colspan="2"><asp:TextBox ID="txtmapuserinfo" runat="server" /></td></tr>
    <tr><td><dnn:Label ID="Label23" runat="server" Text="Map zoom level:" /></td><td colspan="2"><asp:TextBox ID="txtmapzoomlevel" runat="server" Text="12" /></td></tr>
    <tr><td></td><td colspan="2"><div id="map_canvas" style="width: 400px; height: 350px"></div></td></tr>
    <tr><td>Layout template:</td><td colspan="2"><dnn:TextEditor ID="txtpagelayout" runat="server" /></td></tr>
    <tr><td><dnn:Label ID="Label21" runat="server" Text="Send mail to the visitor:" /></td><td colspan="2"><asp:CheckBox ID="chksendmail" runat="server" /></td></tr>
    <tr><td><dnn:Label ID="Label14" runat="server" Text="SMTP server:" /></td><td colspan="2"><asp:TextBox ID="txtsmtp" runat="server" /></td></tr>
    <tr><td><dnn:Label ID="Label15" runat="server" Text="Port:" /></td><td colspan="2"><asp:TextBox ID="txtportnumber" runat="server" Text="25" /></td></tr>
    <tr><td><dnn:Label ID="Label16" runat="server" Text="Sender address:" /></td><td colspan="2"><asp:TextBox ID="txtadminmailaddress" runat="server" /></td></tr>
    <tr><td><dnn:Label ID="Label17" runat="server" Text="Sender password:" /></td><td colspan="2"><asp:TextBox ID="txtadminmailpassword" runat="server" /></td></tr>
    <tr><td><dnn:Label ID="Label18" runat="server" Text="Mail subject:" /></td><td colspan="2"><asp:TextBox ID="txtmailsubject" runat="server" /></td></tr>
    <tr><td><dnn:Label ID="Label20" runat="server" Text="Mail body:" /></td><td colspan="2"><dnn:TextEditor ID="txtContent" runat="server" /></td></tr>
    <tr><td>Submit image:</td><td colspan="2"><asp:FileUpload ID="uploadsubmitimage" runat="server" /></td></tr>
    <tr><td>Cancel image:</td><td colspan="2"><asp:FileUpload ID="uploadcancelimage" runat="server" /></td></tr>
    <tr><td>Refresh image:</td><td colspan="2"><asp:FileUpload ID="uploadrefimg" runat="server" /> <asp:Button ID="btnupload" runat="server" Text="Upload" /></td></tr>
</table>
