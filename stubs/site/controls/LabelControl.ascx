<%@ Control Inherits="DotNetNuke.UI.UserControls.LabelControl" %>
