<%@ Control Inherits="DotNetNuke.UI.UserControls.TextEditor" %>
