<%@ Control Inherits="SYBEVAN.Modules.ContactForm.ViewContactForm" AutoEventWireup="false" %>
<script type="text/javascript" src="DesktopModules/ContactForm/ContactForm.js"></script>
<asp:Literal ID="ltlLayout" runat="server" />
<asp:Panel ID="pnkCopyright" runat="server" />
<asp:Literal ID="ltlmap" runat="server" />
