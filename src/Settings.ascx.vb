' Lets an editor configure a contact form module: field labels and visibility, mail server and
' message text, map details, button images and an HTML page layout. LoadSettings first reads the
' layout template file into tmpLayout1. On the first request it copies each stored module setting
' into its control and puts the template into the layout box. UpdateSettings writes the controls
' back under the same keys, then overwrites the template file, then calls SynchronizeModule. The
' map script is registered on every load and again on preview. Image uploads save files to a fixed
' folder and record their names as settings at once, separately from UpdateSettings.
Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Script.Serialization
Imports DotNetNuke
Imports DotNetNuke.Common
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Entities
Imports DotNetNuke.Security
Imports DotNetNuke.Services
Imports DotNetNuke.Services.Exceptions
Imports DotNetNuke.Services.Localization
Imports System.Net.Mail
Imports System.IO
Imports System.Web.Mail
Imports DotNetNuke.UI

''' <summary>
''' Because it inherits ModuleSettingsBase, the framework calls LoadSettings to fill the form and
''' UpdateSettings to save it, and ModuleId selects which module's settings are read and written.
''' </summary>
Public Class Settings
    Inherits Entities.Modules.ModuleSettingsBase
#Region "Declarations"
    ''' <summary>
    ''' One controller is shared by the load, update and upload code for reading and writing this
    ''' module's settings.
    ''' </summary>
    Dim objModules As New DotNetNuke.Entities.Modules.ModuleController
    ''' <summary>
    ''' Filled by readfile on every load, but copied into txtpagelayout only on the first request,
    ''' so text typed into the box survives postbacks.
    ''' </summary>
    Dim tmpLayout1 As String
#End Region

#Region "Loadsettings"

    ''' <summary>
    ''' readfile runs before the postback check, so a missing or unreadable template file throws on
    ''' every load. The handler below then reports it, and the rest of this method, including the
    ''' map script, is skipped.
    ''' </summary>
    Public Overrides Sub LoadSettings()
        Try
            readfile()
            ' On postbacks the controls already hold the posted values, and reloading here would
            ' replace the editor's unsaved changes.
            If Not Page.IsPostBack Then
                ' Each key is tested for Nothing, so a setting that was never saved leaves its
                ' control at the default from the markup.
                Dim obj_Hashtable = objModules.GetModuleSettings(ModuleId)
                If Not obj_Hashtable.Item("field_lblname") Is Nothing Then
                    txtname.Text = obj_Hashtable.Item("field_lblname")
                End If
                If Not obj_Hashtable.Item("field_lblemail") Is Nothing Then
                    txtemail.Text = obj_Hashtable.Item("field_lblemail")
                End If
                If Not obj_Hashtable.Item("field_lblphone") Is Nothing Then
                    txtphone.Text = obj_Hashtable.Item("field_lblphone")
                End If
                If Not obj_Hashtable.Item("field_lbladdress") Is Nothing Then
                    txtaddress.Text = obj_Hashtable.Item("field_lbladdress")
                End If
                If Not obj_Hashtable.Item("field_lblremarks") Is Nothing Then
                    txtremarks.Text = obj_Hashtable.Item("field_lblremarks")
                End If
                If Not obj_Hashtable.Item("field_mailbody") Is Nothing Then
                    txtContent.Text = obj_Hashtable.Item("field_mailbody")
                End If

                If Not obj_Hashtable.Item("field_adminmailaddress") Is Nothing Then
                    txtadminmailaddress.Text = obj_Hashtable.Item("field_adminmailaddress")
                End If
                If Not obj_Hashtable.Item("field_adminmailpassword") Is Nothing Then
                    txtadminmailpassword.Text = obj_Hashtable.Item("field_adminmailpassword")
                End If

                If Not obj_Hashtable.Item("field_mailsubject") Is Nothing Then
                    txtmailsubject.Text = obj_Hashtable.Item("field_mailsubject")
                End If

                If Not obj_Hashtable.Item("field_addressvisible") Is Nothing Then
                    ' Check box settings are saved from Boolean values as the text True or False.
                    ' They are converted back when assigned to Checked, and other text makes the
                    ' conversion throw, which the outer handler catches.
                    chkaddress.Checked = obj_Hashtable.Item("field_addressvisible")
                End If
                If Not obj_Hashtable.Item("field_namevisible") Is Nothing Then
                    chkname.Checked = obj_Hashtable.Item("field_namevisible")
                End If
                If Not obj_Hashtable.Item("field_emailvisible") Is Nothing Then
                    chkemail.Checked = obj_Hashtable.Item("field_emailvisible")
                End If
                If Not obj_Hashtable.Item("field_phonevisible") Is Nothing Then
                    chkphone.Checked = obj_Hashtable.Item("field_phonevisible")
                End If
                If Not obj_Hashtable.Item("field_remarksvisible") Is Nothing Then
                    chkremarks.Checked = obj_Hashtable.Item("field_remarksvisible")
                End If

                If Not obj_Hashtable.Item("field_captchavisible") Is Nothing Then
                    Chkcapcha.Checked = obj_Hashtable.Item("field_captchavisible")
                End If
                If Not obj_Hashtable.Item("field_lblstate") Is Nothing Then
                    txtstate.Text = obj_Hashtable.Item("field_lblstate")
                End If
                If Not obj_Hashtable.Item("field_lblcity") Is Nothing Then
                    txtcity.Text = obj_Hashtable.Item("field_lblcity")
                End If
                If Not obj_Hashtable.Item("field_lblzipcode") Is Nothing Then
                    txtzipcode.Text = obj_Hashtable.Item("field_lblzipcode")
                End If

                If Not obj_Hashtable.Item("field_statevisible") Is Nothing Then
                    chkstate.Checked = obj_Hashtable.Item("field_statevisible")
                End If
                If Not obj_Hashtable.Item("field_cityvisible") Is Nothing Then
                    chkcity.Checked = obj_Hashtable.Item("field_cityvisible")
                End If

                If Not obj_Hashtable.Item("field_zipcodevisible") Is Nothing Then
                    chkzipcode.Checked = obj_Hashtable.Item("field_zipcodevisible")
                End If

                If Not obj_Hashtable.Item("field_smtpserver") Is Nothing Then
                    txtsmtp.Text = obj_Hashtable.Item("field_smtpserver")
                End If
                If Not obj_Hashtable.Item("field_portnumber") Is Nothing Then
                    ' The port is kept as plain text, and nothing here checks that it is a number.
                    txtportnumber.Text = obj_Hashtable.Item("field_portnumber")
                End If

                If Not obj_Hashtable.Item("field_confirmationtext") Is Nothing Then
                    txtconfirmation.Text = obj_Hashtable.Item("field_confirmationtext")
                End If

                If Not obj_Hashtable.Item("field_lblcountry") Is Nothing Then
                    txtcountry.Text = obj_Hashtable.Item("field_lblcountry")
                End If

                If Not obj_Hashtable.Item("field_countryvisible") Is Nothing Then
                    chkcountry.Checked = obj_Hashtable.Item("field_countryvisible")
                End If

                If Not obj_Hashtable.Item("field_mapaddress") Is Nothing Then
                    txtmapaddress.Text = obj_Hashtable.Item("field_mapaddress")
                End If
                If Not obj_Hashtable.Item("field_mapuserinfo") Is Nothing Then
                    txtmapuserinfo.Text = obj_Hashtable.Item("field_mapuserinfo")
                End If
                If Not obj_Hashtable.Item("field_sendmail") Is Nothing Then
                    chksendmail.Checked = obj_Hashtable.Item("field_sendmail")
                End If

                If Not obj_Hashtable.Item("field_companyname") Is Nothing Then
                    txtcompanyname.Text = obj_Hashtable.Item("field_companyname")
                End If

                If Not obj_Hashtable.Item("field_website") Is Nothing Then
                    txtwebsite.Text = obj_Hashtable.Item("field_website")
                End If

                If Not obj_Hashtable.Item("field_companynamevisible") Is Nothing Then
                    chkcompanyname.Checked = obj_Hashtable.Item("field_companynamevisible")
                End If

                If Not obj_Hashtable.Item("field_websitevisible") Is Nothing Then
                    chkwebsite.Checked = obj_Hashtable.Item("field_websitevisible")
                End If

                If Not obj_Hashtable.Item("field_mapzoomlevel") Is Nothing Then
                    ' The zoom is kept as text and turned into a number only when the map script
                    ' is built below.
                    txtmapzoomlevel.Text = obj_Hashtable.Item("field_mapzoomlevel")
                End If

                ' The layout comes from the template file, not from the field_pagelayout setting,
                ' even though UpdateSettings writes both.
                txtpagelayout.Text = tmpLayout1

            End If
            ' This runs on every load, so the map is drawn again after each postback. The zoom
            ' text goes into the script as the number it starts with, while the two text values are encoded
            ' for single-quoted strings. For example, zoom "12", info "Head office" and address "1
            ' Main St" give initialize(12);showAddress('Head office','1 Main St');.
            ScriptManager.RegisterStartupScript(Page, Page.GetType, "page-load", "initialize(" & Val(txtmapzoomlevel.Text) & ");showAddress('" + HttpUtility.JavaScriptStringEncode(txtmapuserinfo.Text) + "','" + HttpUtility.JavaScriptStringEncode(txtmapaddress.Text) + "');", True)

        Catch exc As Exception
            ' The error is shown inside the module instead of failing the whole page.
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub

#End Region

#Region "Updatesettings"

    ''' <summary>
    ''' Settings are written one by one, so a failure part way leaves the earlier keys saved. An
    ''' exception from writefile comes after all the settings are stored and skips
    ''' SynchronizeModule.
    ''' </summary>
    Public Overrides Sub UpdateSettings()
        Try
            objModules.UpdateModuleSetting(ModuleId, "field_lblname", txtname.Text)
            objModules.UpdateModuleSetting(ModuleId, "field_lblemail", txtemail.Text)
            objModules.UpdateModuleSetting(ModuleId, "field_lblphone", txtphone.Text)
            objModules.UpdateModuleSetting(ModuleId, "field_lbladdress", txtaddress.Text)
            objModules.UpdateModuleSetting(ModuleId, "field_lblremarks", txtremarks.Text)
            objModules.UpdateModuleSetting(ModuleId, "field_mailbody", txtContent.Text)
            objModules.UpdateModuleSetting(ModuleId, "field_adminmailaddress", txtadminmailaddress.Text)
            objModules.UpdateModuleSetting(ModuleId, "field_adminmailpassword", txtadminmailpassword.Text)
            objModules.UpdateModuleSetting(ModuleId, "field_mailsubject", txtmailsubject.Text)
            ' Booleans passed here are stored as the text True or False, which is what
            ' LoadSettings converts back.
            objModules.UpdateModuleSetting(ModuleId, "field_addressvisible", chkaddress.Checked)
            objModules.UpdateModuleSetting(ModuleId, "field_namevisible", chkname.Checked)
            objModules.UpdateModuleSetting(ModuleId, "field_emailvisible", chkemail.Checked)
            objModules.UpdateModuleSetting(ModuleId, "field_phonevisible", chkphone.Checked)
            objModules.UpdateModuleSetting(ModuleId, "field_remarksvisible", chkremarks.Checked)
            objModules.UpdateModuleSetting(ModuleId, "field_captchavisible", Chkcapcha.Checked)
            ' This copy goes to the module settings, and writefile below stores the same text in
            ' the template file that LoadSettings reads.
            objModules.UpdateModuleSetting(ModuleId, "field_pagelayout", txtpagelayout.Text)
            objModules.UpdateModuleSetting(ModuleId, "field_lblstate", txtstate.Text)
            objModules.UpdateModuleSetting(ModuleId, "field_lblcity", txtcity.Text)
            objModules.UpdateModuleSetting(ModuleId, "field_lblzipcode", txtzipcode.Text)
            objModules.UpdateModuleSetting(ModuleId, "field_statevisible", chkstate.Checked)
            objModules.UpdateModuleSetting(ModuleId, "field_cityvisible", chkcity.Checked)
            objModules.UpdateModuleSetting(ModuleId, "field_zipcodevisible", chkzipcode.Checked)
            objModules.UpdateModuleSetting(ModuleId, "field_smtpserver", txtsmtp.Text)
            objModules.UpdateModuleSetting(ModuleId, "field_portnumber", txtportnumber.Text)
            objModules.UpdateModuleSetting(ModuleId, "field_confirmationtext", txtconfirmation.Text)
            objModules.UpdateModuleSetting(ModuleId, "field_lblcountry", txtcountry.Text)
            objModules.UpdateModuleSetting(ModuleId, "field_countryvisible", chkcountry.Checked)
            objModules.UpdateModuleSetting(ModuleId, "field_mapaddress", txtmapaddress.Text)
            objModules.UpdateModuleSetting(ModuleId, "field_mapuserinfo", txtmapuserinfo.Text)
            objModules.UpdateModuleSetting(ModuleId, "field_sendmail", chksendmail.Checked)
            objModules.UpdateModuleSetting(ModuleId, "field_companyname", txtcompanyname.Text)
            objModules.UpdateModuleSetting(ModuleId, "field_website", txtwebsite.Text)
            objModules.UpdateModuleSetting(ModuleId, "field_companynamevisible", chkcompanyname.Checked)
            objModules.UpdateModuleSetting(ModuleId, "field_websitevisible", chkwebsite.Checked)
            ' Stored as typed. A value that does not start with a number gives zoom 0 in the map
            ' script.
            objModules.UpdateModuleSetting(ModuleId, "field_mapzoomlevel", txtmapzoomlevel.Text)

            ' Runs only after every setting call has succeeded.
            writefile()
            SynchronizeModule()
        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub

#End Region

#Region "pagelayout-templatechange"
    ''' <summary>
    ''' Puts TemplateLayout.html in the folder mapped from ControlPath, which is the same path
    ''' readfile uses. The StreamWriter creates the file or replaces its contents. WriteLine adds a
    ''' line break after the text, and readfile returns that break as part of the text. So each load
    ''' and save cycle ends the template with one more line break.
    ''' </summary>
    Sub writefile()
        Dim dir As String = Me.ControlPath
        Dim mapresult As String = Me.Server.MapPath(dir) + "TemplateLayout.html"
        Dim outfile As New StreamWriter(mapresult)
        outfile.WriteLine(txtpagelayout.Text)
        outfile.Close()
    End Sub
    ''' <summary>
    ''' File.OpenText throws when the file is absent. The exception reaches LoadSettings' handler,
    ''' so the template file must exist for the form to load.
    ''' </summary>
    Sub readfile()
        Dim dir As String = Me.ControlPath
        Dim mapresult As String = Me.Server.MapPath(dir) + "TemplateLayout.html"
        Dim inputfile As StreamReader = File.OpenText(mapresult)
        tmpLayout1 = inputfile.ReadToEnd
        inputfile.Close()
    End Sub
#End Region

#Region "Generate Map"
    ''' <summary>
    ''' Uses the same script key as LoadSettings. If that script is already registered in this
    ''' request, registering it again adds nothing, so only one copy is sent. Val turns an empty
    ''' zoom box into 0.
    ''' </summary>
    Protected Sub btnpreview_Click(sender As Object, e As EventArgs) Handles btnpreview.Click
        ScriptManager.RegisterStartupScript(Page, Page.GetType, "page-load", "initialize(" & Val(txtmapzoomlevel.Text) & ");showAddress('" + HttpUtility.JavaScriptStringEncode(txtmapuserinfo.Text) + "','" + HttpUtility.JavaScriptStringEncode(txtmapaddress.Text) + "');", True)
    End Sub
#End Region

#Region "fileuploader"
    ''' <summary>
    ''' Each image is saved under its uploaded file name, and a file of the same name in the folder
    ''' is replaced. The name is stored as a setting at once, without waiting for UpdateSettings.
    ''' </summary>
    Protected Sub btnupload_Click(sender As Object, e As EventArgs) Handles btnupload.Click
        ' The three uploads are handled one after another. A failure shows the error in the module
        ' and skips the ones that follow, and the files saved before it stay saved.
        Try
            ' Both checks must pass. A file with an extension the host does not allow is skipped
            ' without any message.
            If uploadsubmitimage.HasFile = True AndAlso IsAllowedUploadFile(uploadsubmitimage.FileName) Then
                uploadsubmitimage.SaveAs(Server.MapPath("~/DesktopModules/ContactForm/Images/" & uploadsubmitimage.FileName))
                objModules.UpdateModuleSetting(ModuleId, "field_subbuttonimage", uploadsubmitimage.FileName)
            End If

            If uploadcancelimage.HasFile = True AndAlso IsAllowedUploadFile(uploadcancelimage.FileName) Then
                uploadcancelimage.SaveAs(Server.MapPath("~/DesktopModules/ContactForm/Images/" & uploadcancelimage.FileName))
                objModules.UpdateModuleSetting(ModuleId, "field_cancelbuttonimage", uploadcancelimage.FileName)
            End If

            If uploadrefimg.HasFile = True AndAlso IsAllowedUploadFile(uploadrefimg.FileName) Then
                uploadrefimg.SaveAs(Server.MapPath("~/DesktopModules/ContactForm/Images/" & uploadrefimg.FileName))
                objModules.UpdateModuleSetting(ModuleId, "field_refbuttonimage", uploadrefimg.FileName)
            End If

        Catch ex As Exception
            ProcessModuleLoadException(Me, ex)
        End Try


    End Sub

    ''' <summary>
    ''' Matches the file's extension, without its dot, against the host's comma-separated list of
    ''' allowed extensions. For example, "logo.PNG" gives "PNG", and with the host list "jpg, png,
    ''' gif" the trimmed entry "png" matches ignoring case, so it returns True. A name with no
    ''' extension, such as "README", returns False. If the host list is empty, every name returns
    ''' False.
    ''' </summary>
    Private Function IsAllowedUploadFile(fileName As String) As Boolean
        Dim extension As String = Path.GetExtension(fileName)
        If String.IsNullOrEmpty(extension) Then Return False
        extension = extension.TrimStart("."c)
        Dim allowed As String = DotNetNuke.Entities.Host.Host.FileExtensions
        If String.IsNullOrEmpty(allowed) Then Return False
        ' Entries are trimmed so spaces after commas do not block a match. An entry written with a
        ' leading dot, such as ".png", never matches, because only the file's dot is removed.
        For Each entry As String In allowed.Split(","c)
            If String.Equals(entry.Trim(), extension, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function
#End Region
End Class
