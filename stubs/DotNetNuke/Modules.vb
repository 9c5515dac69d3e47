' Stand-in for the DNN host: the module base classes and the module settings store that src/ uses.
Namespace Entities.Modules

    ''' <summary>Base of every module control; the host page sets ModuleId from the request.</summary>
    Public Class PortalModuleBase
        Inherits UserControl

        Public Property ModuleId As Integer

        ''' <summary>The virtual folder of the control's file, with a trailing slash.</summary>
        Public ReadOnly Property ControlPath As String
            Get
                Return TemplateSourceDirectory & "/"
            End Get
        End Property

        Public Function EditUrl(ByVal ControlKey As String) As String
            Return Common.Globals.NavigateURL() & "&ctl=" & ControlKey
        End Function

        ''' <summary>DNN drops its cached copy of the module here; this host caches nothing.</summary>
        Public Sub SynchronizeModule()
        End Sub
    End Class

    Public Class ModuleSettingsBase
        Inherits PortalModuleBase

        Public Overridable Sub LoadSettings()
        End Sub

        Public Overridable Sub UpdateSettings()
        End Sub
    End Class

    Public Interface IActionable
        ReadOnly Property ModuleActions As Actions.ModuleActionCollection
    End Interface

    ''' <summary>Keeps module settings in the ModuleSettings table of the site's database.</summary>
    Public Class ModuleController

        Public Function GetModuleSettings(ByVal ModuleId As Integer) As Hashtable
            Dim settings As New Hashtable
            Using cn As New MySqlConnection(Common.Utilities.Config.GetConnectionString())
                cn.Open()
                Dim cmd As New MySqlCommand("SELECT SettingName, SettingValue FROM ModuleSettings WHERE ModuleID = @ModuleID", cn)
                cmd.Parameters.AddWithValue("@ModuleID", ModuleId)
                Using dr = cmd.ExecuteReader()
                    While dr.Read()
                        settings(dr.GetString(0)) = dr.GetString(1)
                    End While
                End Using
            End Using
            Return settings
        End Function

        Public Sub UpdateModuleSetting(ByVal ModuleId As Integer, ByVal SettingName As String, ByVal SettingValue As String)
            Using cn As New MySqlConnection(Common.Utilities.Config.GetConnectionString())
                cn.Open()
                Dim cmd As New MySqlCommand("INSERT INTO ModuleSettings (ModuleID, SettingName, SettingValue) VALUES (@ModuleID, @SettingName, @SettingValue) ON DUPLICATE KEY UPDATE SettingValue = @SettingValue", cn)
                cmd.Parameters.AddWithValue("@ModuleID", ModuleId)
                cmd.Parameters.AddWithValue("@SettingName", SettingName)
                cmd.Parameters.AddWithValue("@SettingValue", SettingValue)
                cmd.ExecuteNonQuery()
            End Using
        End Sub
    End Class

End Namespace

Namespace Entities.Modules.Actions
    ''' <summary>The entries of a module's action menu; this host shows no menu.</summary>
    Public Class ModuleActionCollection
        Inherits CollectionBase
    End Class
End Namespace

Namespace Entities.Host
    Public Class Host
        ''' <summary>Comma-separated extensions that uploads may have, from the site's appSettings.</summary>
        Public Shared ReadOnly Property FileExtensions As String
            Get
                Return ConfigurationManager.AppSettings("FileExtensions")
            End Get
        End Property
    End Class
End Namespace
