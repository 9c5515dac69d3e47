Imports OpenQA.Selenium
Imports OpenQA.Selenium.Chrome
Imports Xunit

''' <summary>The module's script in headless Chromium: the captcha and the map.</summary>
Public Class BrowserTests

    <Fact>
    Public Sub CaptchaIsDrawnOnLoadAndAWrongCodeStopsTheSubmit()
        Dim moduleId = NewModuleId()
        ' Name and captcha are visible and the map gets a zoom level, info text and address, so
        ' the script has both a captcha and a map to draw.
        SetSettings(moduleId, "field_namevisible", "True", "field_captchavisible", "True", "field_mapzoomlevel", "9",
                    "field_mapuserinfo", "Head office", "field_mapaddress", "1 Main St")
        Dim options As New ChromeOptions With {.BinaryLocation = "/usr/bin/chromium"}
        options.AddArguments("--headless", "--no-sandbox", "--disable-gpu", "--disable-background-networking", "--disable-component-update", "--no-first-run")
        Using driver As New ChromeDriver(ChromeDriverService.CreateDefaultService("/usr/bin", "chromedriver"), options)
            driver.Navigate().GoToUrl(PageUrl(moduleId))
            ' The code is drawn by the page's script on load, so it is read from the field's value
            ' attribute rather than from the server's markup.
            Dim code = driver.FindElement(By.Id("txtCaptcha")).GetAttribute("value")
            Assert.Matches("^[A-Z0-9]{6}$", code)
            Assert.Equal("Head office", driver.FindElement(By.ClassName("map-info")).Text)

            driver.FindElement(By.Id("txtname")).SendKeys("Ann")
            driver.FindElement(By.Id("txtInput")).SendKeys("wrong")
            driver.FindElement(By.Id("submit")).Click()
            ' The wrong code raises an alert that must be accepted before the driver can go on;
            ' afterwards no row may exist and a new code must have replaced the old one.
            driver.SwitchTo().Alert().Accept()
            Assert.Empty(New ContactFormController().GetContactForms(moduleId))
            Assert.NotEqual(code, driver.FindElement(By.Id("txtCaptcha")).GetAttribute("value"))
        End Using
    End Sub

End Class
