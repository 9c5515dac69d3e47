Imports System.IO
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The site that ./site.sh start runs, and a client that posts its form back as a browser does.</summary>
Public Module TestSite
    Public ReadOnly SiteDir As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", ".site"))
    Public ReadOnly ModuleDir As String = Path.Combine(SiteDir, "DesktopModules", "ContactForm")
    Public ReadOnly TemplateFile As String = Path.Combine(ModuleDir, "TemplateLayout.html")
    Public ReadOnly SmtpLog As String = Path.Combine(SiteDir, "..", ".run", "smtp.log")
    Private ReadOnly _client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False})
    Private ReadOnly _random As New Random

    ''' <summary>A module id that no earlier run used, so each test starts with no rows and no settings.</summary>
    Public Function NewModuleId() As Integer
        Return CInt(DateTime.UtcNow.Ticks \ 10000000 Mod 1000000000) + _random.Next(1000) * 1000000
    End Function

    Public Function PageUrl(ByVal moduleId As Integer, Optional ByVal ctl As String = "") As String
        Return "http://localhost:8080/Default.aspx?mid=" & moduleId & If(ctl = "", "", "&ctl=" & ctl)
    End Function

    Public Sub SetSettings(ByVal moduleId As Integer, ByVal ParamArray nameValues() As String)
        Dim modules As New DotNetNuke.Entities.Modules.ModuleController
        For i As Integer = 0 To nameValues.Length - 2 Step 2
            modules.UpdateModuleSetting(moduleId, nameValues(i), nameValues(i + 1))
        Next
    End Sub

    Public Function GetPage(ByVal url As String) As String
        Dim response = _client.GetAsync(url).Result
        Assert.Equal(200, CInt(response.StatusCode))
        Return response.Content.ReadAsStringAsync().Result
    End Function

    ''' <summary>
    ''' Posts the page's form as a browser does: the values it holds (text, checked boxes, text areas, hidden
    ''' fields) with the given ones put over them, keyed by control ID; Nothing leaves a field out. The file
    ''' goes to the field whose ID is fileField.
    ''' </summary>
    Public Function PostBack(ByVal url As String, ByVal page As String, ByVal fields As Dictionary(Of String, String),
                             Optional ByVal fileField As String = Nothing, Optional ByVal fileName As String = Nothing) As HttpResponseMessage
        Dim values As New Dictionary(Of String, String), names As New List(Of String)
        For Each input As Match In Regex.Matches(page, "<input\b[^>]*>")
            Dim name = Attribute(input.Value, "name"), type = Attribute(input.Value, "type")
            names.Add(name)
            If name Is Nothing OrElse type = "image" OrElse type = "submit" OrElse type = "file" Then Continue For
            If type = "checkbox" AndAlso Not input.Value.Contains("checked") Then Continue For
            values(name) = If(type = "checkbox", "on", If(Attribute(input.Value, "value"), ""))
        Next
        For Each area As Match In Regex.Matches(page, "<textarea\b[^>]*name=""([^""]*)""[^>]*>(.*?)</textarea>", RegexOptions.Singleline)
            names.Add(area.Groups(1).Value)
            values(area.Groups(1).Value) = Net.WebUtility.HtmlDecode(area.Groups(2).Value.TrimStart(ControlChars.Cr, ControlChars.Lf))
        Next
        Dim fullName = Function(id As String) If(names.FirstOrDefault(Function(k) k IsNot Nothing AndAlso k.EndsWith("$" & id)), id)
        Dim content As New MultipartFormDataContent
        For Each field In fields
            values(fullName(field.Key)) = field.Value
        Next
        For Each value In values.Where(Function(v) v.Value IsNot Nothing)
            content.Add(New StringContent(value.Value), value.Key)
        Next
        If fileField IsNot Nothing Then
            content.Add(New ByteArrayContent({137, 80, 78, 71, 13, 10, 26, 10}), fullName(fileField), fileName)
        End If
        Return _client.PostAsync(url, content).Result
    End Function

    ''' <summary>How many open file handles of the processes on this machine point at the file.</summary>
    Public Function OpenHandles(ByVal file As String) As Integer
        Dim ls = Process.Start(New ProcessStartInfo("sh", "-c 'ls -l /proc/[0-9]*/fd 2>/dev/null'") With {.RedirectStandardOutput = True, .UseShellExecute = False})
        Return Regex.Matches(ls.StandardOutput.ReadToEnd(), Regex.Escape(file)).Count
    End Function

    Private Function Attribute(ByVal tag As String, ByVal name As String) As String
        Dim m = Regex.Match(tag, "\b" & name & "=""([^""]*)""")
        Return If(m.Success, Net.WebUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function
End Module
