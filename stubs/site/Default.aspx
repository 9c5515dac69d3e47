<%@ Page Inherits="DotNetNuke.Framework.DefaultPage" AutoEventWireup="false" ValidateRequest="false" %>
<%-- Stand-in DNN host page: DefaultPage loads the module control named by mid and ctl into ContentPane. --%>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Contact form</title>
    <script src="js/googlemaps.js"></script>
</head>
<body>
    <form id="Form" runat="server" enctype="multipart/form-data">
        <asp:ScriptManager ID="ScriptManager" runat="server" />
        <asp:PlaceHolder ID="ContentPane" runat="server" />
        <asp:Button ID="cmdUpdate" runat="server" Text="Update" />
    </form>
</body>
</html>
