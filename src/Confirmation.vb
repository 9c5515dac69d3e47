' A DotNetNuke module control that shows a confirmation message and offers a link back to the
' page. On load it reads this module's settings by ModuleId and puts the "field_confirmationtext"
' value into label1. The link button redirects away, and the control adds no entries to the
' module's action menu.
Imports System
Imports System.Web
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Imports DotNetNuke
Imports DotNetNuke.Common
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Entities
Imports DotNetNuke.Services
Imports DotNetNuke.Services.Exceptions
Imports DotNetNuke.Services.Localization
Imports DotNetNuke.Entities.Modules
Imports DotNetNuke.Entities.Modules.Actions

Partial Class Confirmation
    Inherits Entities.Modules.PortalModuleBase
    Implements Entities.Modules.IActionable

    Private objModules As New ModuleController
    Protected defaulttemp As System.Web.UI.HtmlControls.HtmlGenericControl
    Private strTemplate As String

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objModuleSettings As Hashtable = objModules.GetModuleSettings(ModuleId)
        ' If the setting has never been saved, the lookup yields Nothing and the label renders
        ' empty.
        label1.Text = CType(objModuleSettings("field_confirmationtext"), String)

    End Sub

#Region "IActionable Members"

    Public ReadOnly Property ModuleActions() As Actions.ModuleActionCollection Implements Entities.Modules.IActionable.ModuleActions
        Get
            ' An empty collection means DotNetNuke adds no custom items to this module's action
            ' menu.
            Dim Actions As New Actions.ModuleActionCollection
            Return Actions
        End Get
    End Property

#End Region

    Protected Sub LinkButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkButton1.Click
        ' NavigateURL with no arguments points at the current tab, and True ends the response so
        ' nothing after this runs.
        Response.Redirect(NavigateURL(), True)
    End Sub
End Class
