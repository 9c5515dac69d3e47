' Stand-in for the DNN host: provider configuration, object creation, error display and the host page.
Imports System.IO
Imports System.Xml

Namespace Framework.Providers

    Public Class Provider
        Private ReadOnly _attributes As New NameValueCollection

        Public Sub New(ByVal attributes As XmlAttributeCollection)
            For Each attribute As XmlAttribute In attributes
                _attributes.Add(attribute.Name, attribute.Value)
            Next
        End Sub

        Public ReadOnly Property Attributes As NameValueCollection
            Get
                Return _attributes
            End Get
        End Property
    End Class

    ''' <summary>One section of the dotnetnuke config group: its default provider and its providers by name.</summary>
    Public Class ProviderConfiguration
        Private ReadOnly _providers As New Hashtable
        Private _defaultProvider As String

        Public Shared Function GetProviderConfiguration(ByVal strProvider As String) As ProviderConfiguration
            Return CType(ConfigurationManager.GetSection("dotnetnuke/" & strProvider), ProviderConfiguration)
        End Function

        Public ReadOnly Property DefaultProvider As String
            Get
                Return _defaultProvider
            End Get
        End Property

        Public ReadOnly Property Providers As Hashtable
            Get
                Return _providers
            End Get
        End Property

        Friend Sub LoadValuesFromConfigurationXml(ByVal node As XmlNode)
            _defaultProvider = node.Attributes("defaultProvider").Value
            For Each provider As XmlNode In node.SelectNodes("providers/add")
                _providers.Add(provider.Attributes("name").Value, New Provider(provider.Attributes))
            Next
        End Sub
    End Class

    Public Class ProviderConfigurationHandler
        Implements IConfigurationSectionHandler

        Public Function Create(ByVal parent As Object, ByVal context As Object, ByVal node As XmlNode) As Object Implements IConfigurationSectionHandler.Create
            Dim config As New ProviderConfiguration
            config.LoadValuesFromConfigurationXml(node)
            Return config
        End Function
    End Class

End Namespace

Namespace Framework

    Public Class Reflection
        ''' <summary>Creates the class named by the namespace and the default provider of the given provider type.</summary>
        Public Shared Function CreateObject(ByVal ObjectProviderType As String, ByVal ObjectNamespace As String, ByVal ObjectAssemblyName As String) As Object
            Dim typeName As String = ObjectNamespace & "." & Providers.ProviderConfiguration.GetProviderConfiguration(ObjectProviderType).DefaultProvider
            If ObjectAssemblyName <> "" Then Return Activator.CreateInstance(Type.GetType(typeName & ", " & ObjectAssemblyName, True))
            For Each asm As System.Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
                Dim objType As Type = asm.GetType(typeName, False, True)
                If objType IsNot Nothing Then Return Activator.CreateInstance(objType)
            Next
            Throw New TypeLoadException("Type not found: " & typeName)
        End Function
    End Class

    ''' <summary>
    ''' The host page: loads the control that the module manifest registers for the ctl key, sets its
    ''' ModuleId from mid, and for a settings control calls LoadSettings on each load and UpdateSettings on Update.
    ''' </summary>
    Public Class DefaultPage
        Inherits Page

        Protected ContentPane As PlaceHolder
        Protected WithEvents cmdUpdate As Button
        Private _module As Entities.Modules.PortalModuleBase

        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            MyBase.OnInit(e)
            ' Real DNN finds a module's controls in its database; this stub instead reads every
            ' .dnn manifest under DesktopModules on each request, and the first moduleControl
            ' whose controlKey matches the ctl value wins.
            _module = CType(LoadControl("~/" & ControlSrc(Request.QueryString("ctl"))), Entities.Modules.PortalModuleBase)
            _module.ModuleId = CInt(Request.QueryString("mid"))
            ContentPane.Controls.Add(_module)
            cmdUpdate.Visible = TypeOf _module Is Entities.Modules.ModuleSettingsBase
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            If cmdUpdate.Visible Then CType(_module, Entities.Modules.ModuleSettingsBase).LoadSettings()
        End Sub

        Private Sub cmdUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUpdate.Click
            CType(_module, Entities.Modules.ModuleSettingsBase).UpdateSettings()
            Response.Redirect(Common.Globals.NavigateURL(), True)
        End Sub

        ''' <summary>The controlSrc of the manifests' moduleControl whose controlKey is key (empty for the view).</summary>
        Private Function ControlSrc(ByVal key As String) As String
            For Each manifest As String In Directory.GetFiles(Server.MapPath("~/DesktopModules"), "*.dnn", SearchOption.AllDirectories)
                Dim doc As New XmlDocument
                doc.Load(manifest)
                For Each control As XmlNode In doc.SelectNodes("//moduleControl")
                    If String.Equals(control.SelectSingleNode("controlKey").InnerText, If(key, ""), StringComparison.OrdinalIgnoreCase) Then
                        Return control.SelectSingleNode("controlSrc").InnerText
                    End If
                Next
            Next
            Throw New HttpException(404, "No module control for key " & key)
        End Function
    End Class

End Namespace

Namespace Services.Exceptions
    Public Module Exceptions
        ''' <summary>Shows the error in place of the module; a redirect's ThreadAbortException passes on.</summary>
        Public Sub ProcessModuleLoadException(ByVal ctrl As Control, ByVal exc As Exception)
            ' Real DNN also logs the exception before showing its message; this stub only writes
            ' the encoded message into the control.
            If TypeOf exc Is Threading.ThreadAbortException Then Return
            ctrl.Controls.Add(New LiteralControl("<div class=""NormalRed"">Error: " & HttpUtility.HtmlEncode(exc.Message) & "</div>"))
        End Sub
    End Module
End Namespace

Namespace UI.UserControls

    ''' <summary>A field label (~/controls/LabelControl.ascx).</summary>
    Public Class LabelControl
        Inherits UserControl

        Public Property Text As String

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            ' The DNN label control also offers help text and localizes its caption; this stub
            ' writes only the encoded Text in a plain label.
            writer.Write("<label>" & HttpUtility.HtmlEncode(Text) & "</label>")
        End Sub
    End Class

    ''' <summary>A plain multi-line editor (~/controls/TextEditor.ascx) whose Text is the posted text.</summary>
    Public Class TextEditor
        Inherits UserControl

        Private ReadOnly _box As New TextBox With {.ID = "txtEditor", .TextMode = TextBoxMode.MultiLine, .Rows = 10, .Columns = 70}

        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            Controls.Add(_box)
            MyBase.OnInit(e)
        End Sub

        Public Property Text As String
            Get
                Return _box.Text
            End Get
            Set(ByVal value As String)
                _box.Text = value
            End Set
        End Property
    End Class

End Namespace
