Imports System.IO
Imports Xunit

''' <summary>The view, its template layout, a visitor's post and the confirmation, through the running site.</summary>
Public Class ViewTests

    <Fact>
    Public Sub BuiltInLayoutShowsTheVisibleFieldsCountriesCaptchaButtonsAndMap()
        Dim moduleId = NewModuleId()
        ' Zoom "7 (city)" must become initialize(7); phone is set to "False" and remarks are not
        ' set at all, and neither may appear.
        SetSettings(moduleId, "field_namevisible", "True", "field_emailvisible", "True", "field_countryvisible", "True",
                    "field_captchavisible", "True", "field_phonevisible", "False", "field_mapzoomlevel", "7 (city)",
                    "field_mapuserinfo", "Head office", "field_mapaddress", "1 King's Rd")
        Dim page = GetPage(PageUrl(moduleId))

        Assert.Contains("id='txtname'", page)
        Assert.Contains("id='txtemail'", page)
        Assert.DoesNotContain("txtphone", page)
        Assert.DoesNotContain("txtremarks", page)
        ' The country drop-down is filled from the host's country list.
        Assert.Contains("<option value=""India"">India</option>", page)
        Assert.Contains("id='txtCaptcha'", page)
        Assert.Contains("Images/submit.jpg", page)
        Assert.Contains("Images/cancel.jpg", page)
        Assert.Contains("Images/refresh8.jpg", page)
        Assert.Contains("id='map_canvas'", page)
        Assert.Contains("initialize(7);showAddress('Head office','1 King\u0027s Rd');", page)
        Assert.Contains("DrawCaptcha();", page)
    End Sub

    <Fact>
    Public Sub TemplateLayoutFillsTokensAndDropsHiddenFields()
        Dim moduleId = NewModuleId()
        SetSettings(moduleId, "field_namevisible", "True", "field_lblname", "Your name", "field_phonevisible", "False",
                    "field_captchavisible", "False")
        File.WriteAllText(TemplateFile, "<p>[title_name]:[txt_name]</p><p>[title_phone][txt_phone]</p>[captcha][submit][cancel][map]")
        Try
            Dim page = GetPage(PageUrl(moduleId))
            ' The hidden phone field drops both its tokens, leaving an empty paragraph, while the
            ' name label comes from field_lblname.
            Assert.Contains("<p>Your name:<input type='text' name='txtname' id='txtname' /></p><p></p>", page)
            ' Every token in the template must have been replaced, even those for hidden parts.
            Assert.DoesNotMatch("\[(title_\w+|txt_\w+|captcha|submit|cancel|map)\]", page)
            Assert.DoesNotContain("txtCaptcha", page)
            Assert.Contains("id='submit' name='btnsubmit'", page)
            Assert.Contains("id='cancel' name='btncancel'", page)
            Assert.Contains("id='map_canvas'", page)
            ' The view must have closed the template file after reading it.
            Assert.Equal(0, OpenHandles(TemplateFile))
        Finally
            File.WriteAllText(TemplateFile, "")
        End Try
    End Sub

    <Fact>
    Public Sub SubmitStoresTheFormMailsTheVisitorAndGoesToTheConfirmation()
        Dim moduleId = NewModuleId()
        Dim email = "visitor" & moduleId & "@example.org"
        SetSettings(moduleId, "field_namevisible", "True", "field_emailvisible", "True", "field_sendmail", "True",
                    "field_smtpserver", "localhost", "field_portnumber", "2525", "field_adminmailaddress", "office@example.org",
                    "field_adminmailpassword", "secret", "field_mailsubject", "Thanks " & moduleId, "field_mailbody", "We will answer soon.")
        Dim url = PageUrl(moduleId)
        Dim controller As New ContactFormController

        ' Empty name and email are refused: the page comes back (200) and no row is stored.
        Dim empty = PostBack(url, GetPage(url), New Dictionary(Of String, String) From {{"txtname", ""}, {"txtemail", ""}})
        Assert.Equal(200, CInt(empty.StatusCode))
        Assert.Empty(controller.GetContactForms(moduleId))

        Dim response = PostBack(url, GetPage(url), New Dictionary(Of String, String) From {{"txtname", "Ann"}, {"txtemail", email}})
        Assert.Equal(302, CInt(response.StatusCode))
        ' A stored form redirects to the confirmation control of the same module.
        Assert.EndsWith("Default.aspx?mid=" & moduleId & "&ctl=confirm", response.Headers.Location.ToString())
        Dim stored = Assert.Single(controller.GetContactForms(moduleId))
        Assert.Equal("Ann", stored.Name)
        Assert.Equal(email, stored.Email)

        ' The mail log also holds earlier mails, so the body is looked for only after this
        ' visitor's To line.
        Dim mail = File.ReadAllText(SmtpLog)
        Assert.Contains("To: " & email, mail)
        Assert.Contains("Subject: Thanks " & moduleId, mail)
        Assert.Contains("We will answer soon.", mail.Substring(mail.IndexOf("To: " & email)))
    End Sub

    <Fact>
    Public Sub ConfirmationShowsTheTextAndLinksBackToTheView()
        Dim moduleId = NewModuleId()
        SetSettings(moduleId, "field_confirmationtext", "We got your message.")
        Dim url = PageUrl(moduleId, "confirm")
        Dim page = GetPage(url)
        Assert.Contains("We got your message.", page)

        ' The back link is a postback; the event target is cut from the page just after
        ' "__doPostBack(&#39;", whose 13 plus 5 characters give the offset 18, up to the next "&".
        Dim response = PostBack(url, page, New Dictionary(Of String, String) From {{"__EVENTTARGET", page.Substring(page.IndexOf("__doPostBack(&#39;") + 18).Split("&"c)(0)}})
        Assert.Equal(302, CInt(response.StatusCode))
        ' The postback returns the visitor to the view without a ctl.
        Assert.EndsWith("Default.aspx?mid=" & moduleId, response.Headers.Location.ToString())
    End Sub

End Class
