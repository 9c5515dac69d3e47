Imports System.IO
Imports Xunit

''' <summary>The settings page as an administrator uses it, through the running site.</summary>
Public Class SettingsTests

    <Fact>
    Public Sub LoadFillsTheControlsTheLayoutEditorAndTheMapScript()
        Dim moduleId = NewModuleId()
        SetSettings(moduleId, "field_lblname", "Full name", "field_namevisible", "True", "field_emailvisible", "False",
                    "field_smtpserver", "mail.example.org", "field_mapzoomlevel", "5 (city)", "field_mapuserinfo", "Shop", "field_mapaddress", "2 High St")
        File.WriteAllText(TemplateFile, "<p>[txt_name]</p>")
        Try
            Dim page = GetPage(PageUrl(moduleId, "Settings"))
            ' Each stored setting must reach its control: field_lblname fills txtname's value, the
            ' SMTP server fills its box, and the visible flags check chkname but leave chkemail
            ' unchecked.
            Assert.Contains("value=""Full name"" name=""ctl02$txtname""", page)
            Assert.Contains("value=""mail.example.org""", page)
            Assert.Matches("id=""ctl02_chkname"" type=""checkbox"" name=""ctl02\$chkname"" checked", page)
            Assert.Matches("id=""ctl02_chkemail"" type=""checkbox"" name=""ctl02\$chkemail"" />", page)
            ' The template file's text appears HTML-encoded inside the editor's textarea.
            Assert.Contains("&lt;p&gt;[txt_name]&lt;/p&gt;</textarea>", page)
            ' A zoom setting of "5 (city)" reaches the script as initialize(5), so only its
            ' leading number is kept.
            Assert.Contains("initialize(5);showAddress('Shop','2 High St');", page)
        Finally
            ' Emptying the template again returns it to the content the other tests start from.
            File.WriteAllText(TemplateFile, "")
        End Try
    End Sub

    <Fact>
    Public Sub LoadWithoutTheTemplateFileShowsTheErrorInTheModuleAndLoadsNoSetting()
        Dim moduleId = NewModuleId()
        SetSettings(moduleId, "field_lblname", "Full name")
        ' With the template file gone, loading the settings page fails.
        File.Move(TemplateFile, TemplateFile & ".away")
        Try
            Dim page = GetPage(PageUrl(moduleId, "Settings"))
            ' The error shown after "Error:" names the missing template file.
            Assert.Contains("TemplateLayout.html", page.Substring(page.IndexOf("Error:")))
            ' The label box still shows "Name", not the stored "Full name", so the failure came
            ' before the stored settings were put into the controls.
            Assert.Contains("value=""Name"" name=""ctl02$txtname""", page)
        Finally
            File.Move(TemplateFile & ".away", TemplateFile)
        End Try
    End Sub

    <Fact>
    Public Sub UpdateStoresEverySettingWritesTheTemplateAndTheViewFollows()
        Dim moduleId = NewModuleId()
        SetSettings(moduleId, "field_namevisible", "True", "field_emailvisible", "True")
        Dim url = PageUrl(moduleId, "Settings")
        Try
            ' Keys are control IDs that PostBack turns into the form's full names; chkemail set to
            ' Nothing leaves the box out of the post, which is what unchecks it.
            Dim response = PostBack(url, GetPage(url), New Dictionary(Of String, String) From {
                {"txtname", "Who are you"}, {"chkemail", Nothing}, {"Chkcapcha", "on"}, {"txtsmtp", "localhost"},
                {"txtportnumber", "2525"}, {"chksendmail", "on"}, {"txtmapzoomlevel", "3"}, {"txtmapaddress", "3 Low St"},
                {"txtpagelayout$txtEditor", "<div>[title_name] [txt_name] [title_email][txt_email] [captcha]</div>"},
                {"cmdUpdate", "Update"}})
            Assert.Equal(302, CInt(response.StatusCode))
            ' Update ends in a redirect to the view, with no ctl in the URL.
            Assert.EndsWith("Default.aspx?mid=" & moduleId, response.Headers.Location.ToString())

            Dim settings = New DotNetNuke.Entities.Modules.ModuleController().GetModuleSettings(moduleId)
            Assert.Equal("Who are you", settings("field_lblname"))
            Assert.Equal("False", settings("field_emailvisible"))
            Assert.Equal("True", settings("field_sendmail"))
            Assert.Equal("2525", settings("field_portnumber"))
            ' The country label was not in the posted dictionary; the form still sent its default
            ' "Country", because PostBack carries over every value the page held.
            Assert.Equal("Country", settings("field_lblcountry"))
            ' Update must store exactly 35 settings for this module.
            Assert.Equal(35, settings.Count)
            Assert.StartsWith("<div>[title_name]", File.ReadAllText(TemplateFile))

            Dim view = GetPage(PageUrl(moduleId))
            ' The new template drives the view: [title_name] becomes the posted label, [txt_name]
            ' the input, the email tokens vanish because email was unchecked, and the captcha was
            ' switched on.
            Assert.Contains("<div>Who are you <input type='text' name='txtname' id='txtname' />  <input type='text' id='txtCaptcha'", view)
            Assert.DoesNotContain("txtemail", view)
            ' No map info was stored or posted, so showAddress gets an empty first argument.
            Assert.Contains("initialize(3);showAddress('','3 Low St');", view)
        Finally
            File.WriteAllText(TemplateFile, "")
        End Try
    End Sub

    <Fact>
    Public Sub PreviewDrawsTheMapFromTheUnsavedValues()
        Dim moduleId = NewModuleId()
        SetSettings(moduleId, "field_mapzoomlevel", "4", "field_mapuserinfo", "Old", "field_mapaddress", "Old St")
        Dim url = PageUrl(moduleId, "Settings")
        Dim response = PostBack(url, GetPage(url), New Dictionary(Of String, String) From {
            {"txtmapzoomlevel", "15"}, {"txtmapuserinfo", "Ann's shop"}, {"txtmapaddress", "9 New St"}, {"btnpreview", "Preview map"}})
        ' Preview answers with the page itself (200) rather than a redirect.
        Assert.Equal(200, CInt(response.StatusCode))
        Assert.Contains("initialize(15);showAddress('Ann\u0027s shop','9 New St');", response.Content.ReadAsStringAsync().Result)
        ' The stored address is still "Old St", so preview saves nothing.
        Assert.Equal("Old St", New DotNetNuke.Entities.Modules.ModuleController().GetModuleSettings(moduleId)("field_mapaddress"))
    End Sub

    <Fact>
    Public Sub UploadSavesAnAllowedImageAndTheViewUsesIt()
        Dim moduleId = NewModuleId()
        Dim url = PageUrl(moduleId, "Settings")
        Dim image = Path.Combine(ModuleDir, "Images", "button" & moduleId & ".png")
        Try
            ' Only the Upload button and a small file named button<id>.png are posted to the
            ' uploadsubmitimage field.
            Dim response = PostBack(url, GetPage(url), New Dictionary(Of String, String) From {{"btnupload", "Upload"}}, "uploadsubmitimage", Path.GetFileName(image))
            Assert.Equal(200, CInt(response.StatusCode))
            Assert.True(File.Exists(image))
            ' The view then uses the uploaded image as its submit button, which runs validateForm
            ' on click.
            Assert.Contains("Images/button" & moduleId & ".png' onclick='return validateForm()'", GetPage(PageUrl(moduleId)))
        Finally
            File.Delete(image)
        End Try
    End Sub

    <Fact>
    Public Sub UploadRefusesAnExtensionThatTheHostDoesNotAllow()
        Dim moduleId = NewModuleId()
        Dim url = PageUrl(moduleId, "Settings")
        ' The .exe name is expected to fall outside the host's FileExtensions list.
        Dim response = PostBack(url, GetPage(url), New Dictionary(Of String, String) From {{"btnupload", "Upload"}}, "uploadsubmitimage", "button" & moduleId & ".exe")
        Assert.Equal(200, CInt(response.StatusCode))
        Assert.False(File.Exists(Path.Combine(ModuleDir, "Images", "button" & moduleId & ".exe")))
        ' A refused upload saves no file and stores no field_subbuttonimage setting.
        Assert.Null(New DotNetNuke.Entities.Modules.ModuleController().GetModuleSettings(moduleId)("field_subbuttonimage"))
    End Sub

End Class
