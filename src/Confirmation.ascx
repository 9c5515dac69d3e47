<%@ Control Inherits="SYBEVAN.Modules.ContactForm.Confirmation" AutoEventWireup="false" %>
<p><asp:Label ID="label1" runat="server" /></p>
<asp:LinkButton ID="LinkButton1" runat="server">Back</asp:LinkButton>
