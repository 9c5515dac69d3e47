Imports DotNetNuke
Imports DotNetNuke.Common
Imports DotNetNuke.Services
Imports DotNetNuke.Services.Exceptions
Imports DotNetNuke.Services.Localization
Imports DotNetNuke.Entities
Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports DotNetNuke.Entities.Modules.Actions
Imports DotNetNuke.Framework
Imports System.IO
Imports System.Net
Imports System.Net.Mail
''' <summary>
''' Contact-form module view that builds the form from a template and saves and optionally emails
''' each submission. On first load, Page_Load builds the form markup into ltlLayout and the map
''' container into ltlmap. On every request it reads the posted fields, stores them through
''' ContactFormController and may send a mail through SendEmail. Module settings, read by ModuleId,
''' drive labels, field visibility, button images, map and mail.
''' </summary>
Public Class ViewContactForm
    Inherits Entities.Modules.PortalModuleBase
    Implements Entities.Modules.IActionable
    ''' <summary>
    ''' Receives the whole generated form markup, including the credit footer, on the first
    ''' non-postback load.
    ''' </summary>
    Protected WithEvents ltlLayout As System.Web.UI.WebControls.Literal
    ''' <summary>
    ''' Receives the map container div, which the showAddress startup script presumably draws into.
    ''' </summary>
    Protected WithEvents ltlmap As System.Web.UI.WebControls.Literal
    Protected WithEvents pnkCopyright As System.Web.UI.WebControls.Panel
    ''' <summary>
    ''' Shared by Page_Load and SendEmail, which each fetch the settings Hashtable for this ModuleId
    ''' separately.
    ''' </summary>
    Dim objModules As New Entities.Modules.ModuleController
    Protected defaulttemp As System.Web.UI.HtmlControls.HtmlGenericControl
    Dim strTemplate As String
    ''' <summary>
    ''' Runs on every request: the layout is built only when not a postback, but the submission
    ''' handling below runs unconditionally. On a first GET the form values are empty, so nothing is
    ''' saved.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any exception from template reading, settings conversion or saving falls through to the
        ' single Catch at the end.
        Try


            'Map Script Call

            Dim objLists As New Common.Lists.ListController
            ' The country dropdown is built on every request because both the default layout and
            ' the [txt_country] token use it.
            Dim collcCountry As New Common.Lists.ListEntryInfoCollection
            Dim objCountry As New Common.Lists.ListEntryInfo
            ' The first entry is a synthetic "All" choice with value "-1", added before the
            ' portal's country list entries.
            objCountry.Text = "All"
            objCountry.Value = "-1"
            collcCountry.Add("all", objCountry)
            ' Copies each entry of the "country" list after the "All" entry, keyed by its integer
            ' index, so the dropdown order is All then the list order.
            For i = 0 To objLists.GetListEntryInfoCollection("country", "").Count - 1
                objCountry = objLists.GetListEntryInfoCollection("country", "").Item(i)
                collcCountry.Add(i, objCountry)
            Next
            Dim lstcountry As String = ""
            ' The select's name CountryList is what Request.Form reads back later as the submitted
            ' country.
            lstcountry = "<select id='CountryList' name='CountryList'>"
            For K = 0 To collcCountry.Count - 1
                ' Both the option value and the caption use the entry's Text, so the posted
                ' country is the display name, e.g. "All" for the first option rather than "-1".
                lstcountry = lstcountry & "<option value=""" & collcCountry.Item(K).Text & """>" & collcCountry.Item(K).Text & "</option>"
            Next
            lstcountry = lstcountry & "</select>"


            ' Settings come back as loosely typed values; later comparisons such as
            ' ht("field_namevisible") = True rely on late-bound conversion of the stored value.
            Dim ht As Hashtable
            ht = objModules.GetModuleSettings(ModuleId)

            ' These three settings feed only the map startup script below.
            Dim userinfo As String = ht("field_mapuserinfo")
            Dim address As String = ht("field_mapaddress")
            Dim zoomlevel As String = ht("field_mapzoomlevel")

            ' The guard tests the "page-load" key, while the map script is registered under
            ' "page-load1" and the captcha script under "page-load", so the two startup scripts
            ' use distinct keys.
            If (Not (Me.Page.ClientScript.IsClientScriptBlockRegistered("page-load"))) Then

                ' Val turns the zoom setting into a number, e.g. "14" gives initialize(14); text
                ' with no leading digits gives initialize(0). The two strings are
                ' JavaScript-encoded so quotes in the address cannot break the generated call.
                ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType, "page-load1", "initialize(" & Val(zoomlevel) & ");" & "showAddress('" & HttpUtility.JavaScriptStringEncode(userinfo) & "','" & HttpUtility.JavaScriptStringEncode(address) & "');", True)


            End If

            ' Markup is built only on the initial GET; postbacks do not rebuild it here.
            If (Not Page.IsPostBack) Then
                ' The template is read from TemplateLayout.html in the module's control folder on
                ' disk; File.OpenText throws if it is absent, which lands in the Catch.
                Dim strPath As String = Server.MapPath(ControlPath) & "TemplateLayout.html"

                Dim strTemplate As String = ""
                Dim objstreamreader As StreamReader
                objstreamreader = File.OpenText(strPath)

                strTemplate = objstreamreader.ReadToEnd()


                Dim strdjtemplate As String = ""


                strdjtemplate = strTemplate
                Dim subbuttonimage As String = ""
                Dim cancelbuttonimage As String = ""
                Dim refbuttonimage As String = ""
                ' Built-in image file names are used unless a button image setting exists; each
                ' name is later prefixed with ControlPath & "Images/".
                subbuttonimage = "submit.jpg"
                cancelbuttonimage = "cancel.jpg"
                refbuttonimage = "refresh8.jpg"

                'Submit Image
                If (Not (ht("field_subbuttonimage") Is Nothing)) Then
                    subbuttonimage = ht("field_subbuttonimage")
                End If
                If (Not (ht("field_cancelbuttonimage") Is Nothing)) Then
                    cancelbuttonimage = ht("field_cancelbuttonimage")
                End If
                If (Not (ht("field_refbuttonimage") Is Nothing)) Then
                    refbuttonimage = ht("field_refbuttonimage")
                End If

                ' A template of two bytes or fewer is treated as no template, and a fixed table
                ' layout is generated from the visibility settings instead.
                If (objstreamreader.BaseStream.Length <= 2) Then

                    Dim varlayout As String = ""


                    ' Each visible field adds one table row. The input names here (txtname,
                    ' txtemail and so on) must match the Request.Form keys read below, or
                    ' submissions lose that field.
                    varlayout = "<table>"
                    ' The default layout uses fixed English captions; the label settings apply
                    ' only to the template branch.
                    If (ht("field_namevisible") = True) Then
                        varlayout = varlayout & "<tr><td>Name:</td><td><input type='text' name='txtname' id='txtname' /></td></tr>"
                    End If


                    If (ht("field_companynamevisible") = True) Then
                        varlayout = varlayout & "<tr><td>Company Name:</td><td><input type='text' name='txtcompanyname' id='txtcompanyname' /></td></tr>"
                    End If

                    If (ht("field_emailvisible") = True) Then

                        varlayout = varlayout & "<tr><td>Email:</td><td><input type='text' name='txtemail' id='txtemail' /></td></tr>"
                    End If
                    If (ht("field_phonevisible") = True) Then

                        varlayout = varlayout & "<tr><td>Phone:</td><td><input type='text' name='txtphone' id='txtphone'/></td></tr>"
                    End If

                    If (ht("field_websitevisible") = True) Then

                        varlayout = varlayout & "<tr><td>Website:</td><td><input type='text' name='txtwebsite' id='txtwebsite' /></td></tr>"
                    End If

                    If (ht("field_statevisible") = True) Then
                        varlayout = varlayout & "<tr><td>State:</td><td><input type='text' name='txtstate' id='txtstate'/></td></tr>"
                    End If

                    If (ht("field_cityvisible") = True) Then
                        varlayout = varlayout & "<tr><td>City:</td><td><input type='text' name='txtcity' id='txtcity'/></td></tr>"
                    End If
                    If (ht("field_countryvisible") = True) Then
                        varlayout = varlayout & "<tr><td>Country:</td><td>" & lstcountry & "</td></tr>"
                    End If
                    If (ht("field_zipcodevisible") = True) Then

                        varlayout = varlayout & "<tr><td>ZipCode:</td><td><input type='text' name='txtzipcode' id='txtzipcode'/></td></tr>"
                    End If
                    If (ht("field_addressvisible") = True) Then
                        varlayout = varlayout & "<tr><td>Address:</td><td><textarea name='txtaddress' id='txtaddress'></textarea></td></tr>"
                    End If

                    If (ht("field_remarksvisible") = True) Then
                        varlayout = varlayout & "<tr><td>Remarks:</td><td><textarea name='txtremarks' id='txtremarks'></textarea></td></tr>"
                    End If

                    ' When the captcha is visible, DrawCaptcha() is queued as a startup script so
                    ' the code is drawn once the page loads.
                    If (ht("field_captchavisible") = True) Then


                        ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType, "page-load", "DrawCaptcha();", True)


                        ' txtCaptcha shows the drawn code over the 1.jpg background, txtInput
                        ' takes the visitor's entry, and the refresh image redraws the code
                        ' client-side.
                        varlayout = varlayout & "<tr><td></td><td><input type='text' id='txtCaptcha' Style = 'background-image:url(" & ControlPath & "Images/1.jpg); text-align:center; border:none;font-weight:bold;color:blue; font-family:Modern;'><br><input type='text' id='txtInput'/>&nbsp<input type='image' src='" & ControlPath & "Images/" & refbuttonimage & "' id='btnrefresh' value='Refresh' onclick='DrawCaptcha();' /></td></tr>"

                    End If

                    ' The submit image's onclick returns validateForm(), so a false result stops
                    ' the image button from submitting the form.
                    varlayout = varlayout & "<tr><td></td><td><input type='image' src='" & ControlPath & "Images/" & subbuttonimage & "' onclick='return validateForm()' name='submit' id='submit' /><input type='image' src='" & ControlPath & "Images/" & cancelbuttonimage & "' name='cancel' id='cancel'/></td></tr></table>"


                    ' In the default layout the map container is always emitted, whatever the map
                    ' settings say.
                    ltlmap.Text = "<div id='map_canvas' style='width: 400px; height: 350px'>"

                    ltlLayout.Text = varlayout

                    ' A credit footer is appended after the form in both layout branches.
                    ltlLayout.Text = ltlLayout.Text & "<br/><div class='gcopyright'><a href='http://www.vendor.example' >Powered By Vendor</a></div>"

                Else
                    Dim strHTML As String

                    ' The template file is HTML-decoded first, so entity-encoded markup such as
                    ' &lt;table&gt; becomes real tags before token replacement.
                    strdjtemplate = HttpUtility.HtmlDecode(strTemplate)

                    strHTML = ""

                    ' Each field follows the same two-step pattern. If the title token exists and
                    ' the field is hidden, both tokens are removed; otherwise the title becomes
                    ' the label setting, and any remaining input token then becomes the input
                    ' element.
                    If (strdjtemplate.Contains("[title_name]")) Then

                        ' Visibility is checked only when the title token is present, so a
                        ' template holding [txt_name] without [title_name] always renders the name
                        ' input.
                        If (ht("field_namevisible") = False) Then

                            strdjtemplate = strdjtemplate.Replace("[title_name]", "")
                            strdjtemplate = strdjtemplate.Replace("[txt_name]", "")
                        Else

                            strdjtemplate = strdjtemplate.Replace("[title_name]", ht("field_lblname"))
                        End If
                    End If
                    ' Runs after the hide step, so a hidden field's input token is already gone
                    ' and this Contains check fails.
                    If (strdjtemplate.Contains("[txt_name]")) Then
                        strdjtemplate = strdjtemplate.Replace("[txt_name]", "<input type='text' name='txtname' id='txtname' />")
                    End If
                    '----------------------------------------Company Name-----------------------------------------------------
                    If (strdjtemplate.Contains("[title_companyname]")) Then
                        ' The company title uses the field_companyname setting, not a field_lbl
                        ' key as most other fields do; website below follows the same pattern.
                        If (ht("field_companynamevisible") = False) Then
                            strdjtemplate = strdjtemplate.Replace("[title_companyname]", "")
                            strdjtemplate = strdjtemplate.Replace("[txt_companyname]", "")
                        Else
                            strdjtemplate = strdjtemplate.Replace("[title_companyname]", ht("field_companyname"))
                        End If

                    End If
                    If (strdjtemplate.Contains("[txt_companyname]")) Then
                        strdjtemplate = strdjtemplate.Replace("[txt_companyname]", "<input type='text' name='txtcompanyname' id='txtcompanyname' />")
                    End If
                    ' ------------------------------------------------Website------------------------------------
                    If (strdjtemplate.Contains("[title_website]")) Then
                        If (ht("field_websitevisible") = False) Then
                            strdjtemplate = strdjtemplate.Replace("[title_website]", "")
                            strdjtemplate = strdjtemplate.Replace("[txt_website]", "")
                        Else
                            strdjtemplate = strdjtemplate.Replace("[title_website]", ht("field_website"))
                        End If
                    End If
                    If (strdjtemplate.Contains("[txt_website]")) Then
                        strdjtemplate = strdjtemplate.Replace("[txt_website]", "<input type='text' name='txtwebsite' id='txtwebsite' />")
                    End If
                    '-------------------------------------------------------Email-------------------------------------------
                    If (strdjtemplate.Contains("[title_email]")) Then
                        If (ht("field_emailvisible") = False) Then
                            strdjtemplate = strdjtemplate.Replace("[title_email]", "")
                            strdjtemplate = strdjtemplate.Replace("[txt_email]", "")
                        Else
                            strdjtemplate = strdjtemplate.Replace("[title_email]", ht("field_lblemail"))
                        End If
                    End If
                    If (strdjtemplate.Contains("[txt_email]")) Then
                        strdjtemplate = strdjtemplate.Replace("[txt_email]", "<input type='text' name='txtemail' id='txtemail' />")
                    End If
                    '-----------------------------------------------------Phone-----------------------------------------------
                    If (strdjtemplate.Contains("[title_phone]")) Then
                        If (ht("field_phonevisible") = False) Then
                            strdjtemplate = strdjtemplate.Replace("[title_phone]", "")
                            strdjtemplate = strdjtemplate.Replace("[txt_phone]", "")
                        Else
                            strdjtemplate = strdjtemplate.Replace("[title_phone]", ht("field_lblphone"))
                        End If
                    End If
                    If (strdjtemplate.Contains("[txt_phone]")) Then
                        ' The input name txtphone must match the Request.Form("txtphone") read
                        ' below for the value to be saved.
                        strdjtemplate = strdjtemplate.Replace("[txt_phone]", "<input type='text'name='txtphone' id='txtphone' />")
                    End If
                    '-----------------------------------------------------Country-----------------------------------------------
                    If (strdjtemplate.Contains("[title_country]")) Then
                        If (ht("field_countryvisible") = False) Then
                            strdjtemplate = strdjtemplate.Replace("[title_country]", "")
                            strdjtemplate = strdjtemplate.Replace("[txt_country]", "")
                        Else
                            strdjtemplate = strdjtemplate.Replace("[title_country]", ht("field_lblcountry"))
                        End If
                    End If
                    If (strdjtemplate.Contains("[txt_country]")) Then
                        ' Country uses the shared dropdown built at the top rather than a text
                        ' input.
                        strdjtemplate = strdjtemplate.Replace("[txt_country]", lstcountry)
                    End If
                    '-------------------------------------------------------------State------------------------------------
                    If (strdjtemplate.Contains("[title_state]")) Then
                        If (ht("field_statevisible") = False) Then
                            strdjtemplate = strdjtemplate.Replace("[title_state]", "")
                            strdjtemplate = strdjtemplate.Replace("[txt_state]", "")
                        Else
                            strdjtemplate = strdjtemplate.Replace("[title_state]", ht("field_lblstate"))
                        End If
                    End If
                    If (strdjtemplate.Contains("[txt_state]")) Then
                        strdjtemplate = strdjtemplate.Replace("[txt_state]", "<input type='text'name='txtstate' id='txtstate' />")
                    End If

                    '-----------------------------------------------------------City------------------------------------------
                    If (strdjtemplate.Contains("[title_city]")) Then
                        If (ht("field_cityvisible") = False) Then
                            strdjtemplate = strdjtemplate.Replace("[title_city]", "")
                            strdjtemplate = strdjtemplate.Replace("[txt_city]", "")
                        Else
                            strdjtemplate = strdjtemplate.Replace("[title_city]", ht("field_lblcity"))
                        End If
                    End If
                    If (strdjtemplate.Contains("[txt_city]")) Then
                        strdjtemplate = strdjtemplate.Replace("[txt_city]", "<input type='text'name='txtcity' id='txtcity' />")
                    End If

                    '-----------------------------------------------------------------------zipcode-----------------------------------------------
                    If (strdjtemplate.Contains("[title_zipcode]")) Then
                        If (ht("field_zipcodevisible") = False) Then
                            strdjtemplate = strdjtemplate.Replace("[title_zipcode]", "")
                            strdjtemplate = strdjtemplate.Replace("[txt_zipcode]", "")
                        Else
                            strdjtemplate = strdjtemplate.Replace("[title_zipcode]", ht("field_lblzipcode"))
                        End If
                    End If
                    If (strdjtemplate.Contains("[txt_zipcode]")) Then
                        strdjtemplate = strdjtemplate.Replace("[txt_zipcode]", "<input type='text'name='txtzipcode' id='txtzipcode' />")
                    End If

                    '----------------------------------------------------------------------Address-------------------------------------
                    If (strdjtemplate.Contains("[title_address]")) Then
                        If (ht("field_addressvisible") = False) Then
                            strdjtemplate = strdjtemplate.Replace("[title_address]", "")
                            strdjtemplate = strdjtemplate.Replace("[txt_address]", "")
                        Else
                            strdjtemplate = strdjtemplate.Replace("[title_address]", ht("field_lbladdress"))
                        End If
                    End If
                    If (strdjtemplate.Contains("[txt_address]")) Then
                        strdjtemplate = strdjtemplate.Replace("[txt_address]", "<textarea name='txtaddress' id='txtaddress'></textarea>")
                    End If

                    '-----------------------------------------------------------Remarks---------------------------------------------------------------------
                    If (strdjtemplate.Contains("[title_remarks]")) Then
                        If (ht("field_remarksvisible") = False) Then
                            strdjtemplate = strdjtemplate.Replace("[title_remarks]", "")
                            strdjtemplate = strdjtemplate.Replace("[txt_remarks]", "")
                        Else
                            strdjtemplate = strdjtemplate.Replace("[title_remarks]", ht("field_lblremarks"))
                        End If
                    End If
                    If (strdjtemplate.Contains("[txt_remarks]")) Then
                        strdjtemplate = strdjtemplate.Replace("[txt_remarks]", "<textarea id='txtremarks' name='txtremarks' cols='20' rows='2'></textarea>")
                    End If

                    ' Removing [captcha] first when hidden makes the following Contains check
                    ' fail, so no DrawCaptcha script is registered.
                    If (ht("field_captchavisible") = False) Then
                        strdjtemplate = strdjtemplate.Replace("[captcha]", "")
                    End If
                    '---------------------------------------------------------------Captcha------------------------------------------------------------------
                    If (strdjtemplate.Contains("[captcha]")) Then

                        ' Same startup key as the default layout's captcha script, so only one
                        ' DrawCaptcha call is queued per page.
                        ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType, "page-load", "DrawCaptcha();", True)
                        strdjtemplate = strdjtemplate.Replace("[captcha]", "<input type='text' id='txtCaptcha' Style = 'background-image:url(" & ControlPath & "Images/1.jpg); text-align:center; border:none;color:blue;font-weight:bold; font-family:Modern' disabled><br><input type='text' id='txtInput'/>&nbsp<input type='image' src='" & ControlPath & "Images/" & refbuttonimage & "' id='btnrefresh' value='Refresh' onclick='DrawCaptcha();' /> ")

                    End If

                    '----------------------------------------------------------SubmitButton-----------------------------------------------------------------
                    If (strdjtemplate.Contains("[submit]")) Then
                        ' The submit image here is named btnsubmit, while the default layout uses
                        ' submit; anything reading the button by name must handle both.
                        strdjtemplate = strdjtemplate.Replace("[submit]", "<input type='image' onclick='return validateForm();' src='" & ControlPath & "Images/" & subbuttonimage & "' id='submit' name='btnsubmit'>")
                    End If

                    '-----------------------------------------------------------Cancel--------------------------------------------------
                    If (strdjtemplate.Contains("[cancel]")) Then
                        strdjtemplate = strdjtemplate.Replace("[cancel]", "<input type='image' src='" & ControlPath & "Images/" & cancelbuttonimage & "' id='cancel' name='btncancel'>")
                    End If

                    'Map
                    If (strdjtemplate.Contains("[map]")) Then
                        ' The [map] token itself renders nothing; its presence only decides
                        ' whether ltlmap receives the map container.
                        strdjtemplate = strdjtemplate.Replace("[map]", "")
                        ltlmap.Text = "<div id='map_canvas' style='width: 400px; height: 350px'>"
                    End If

                    ' Any tokens not handled above are left in the output as literal text.
                    ltlLayout.Text = strdjtemplate
                    ltlLayout.Text = ltlLayout.Text & "<br/><div class='gcopyright'><a href='http://www.vendor.example' >Powered By Vendor</a></div>"
                End If
                ' The reader is closed only after a successful build; an exception before this
                ' line skips the Close.
                objstreamreader.Close()
            End If


        ' On a GET these form values are Nothing. VB's <> treats Nothing as equal to "", so the
        ' submission test below is false.
        Dim country As String = (Request.Form("CountryList"))

        Dim name As String = Request.Form("txtname")

        Dim companyname As String = Request.Form("txtcompanyname")


        Dim website As String = Request.Form("txtwebsite")

        Dim email As String = Request.Form("txtemail")

        Dim phone As String = Request.Form("txtphone")

        Dim state As String = Request.Form("txtstate")

        Dim city As String = Request.Form("txtcity")

        Dim zipcode As String = Request.Form("txtzipcode")

        Dim address1 As String = Request.Form("txtaddress")


        Dim remark As String = Request.Form("txtremarks")


        ' Subject and body come from module settings and are the same for every submitter.
        Dim subject As String = ht("field_mailsubject")


        Dim strbody As String = ht("field_mailbody")

        Dim obj As New ContactFormController
        Dim info As New ContactFormInfo

        ' A submission is saved when any one of name, email, phone or remarks is non-empty. For
        ' example, only an email posted still saves a record with the other fields blank or
        ' Nothing.
        If (name <> "" Or email <> "" Or phone <> "" Or remark <> "") Then


            info.Country = country
            info.Name = name
            info.CompanyName = companyname
            info.CompanyWebsite = website
            info.Email = email
            info.Phone = phone
            info.State = state
            info.City = city
            info.Zipcode = zipcode
            info.Address = address1
            info.Remarks = remark
            info.ModuleId = ModuleId

            ' The record is persisted before any mail attempt, so a mail failure cannot prevent
            ' the save.
            obj.AddContactForm(info)

            ' Mail goes to the address the visitor typed, and only when the field_sendmail setting
            ' converts to True.
            If (email <> "") Then
                If (ht("field_sendmail") = True) Then

                    ' The True/False result is ignored; SendEmail swallows its own errors, so the
                    ' redirect below still happens.
                    SendEmail(email, subject, strbody)

                End If
            End If
            ' Sends the browser to the module's "confirm" control, so a refresh does not repost
            ' the form.
            Response.Redirect(EditUrl("confirm"))
        End If


        Catch exc As Exception

            ' Passes the exception to DotNetNuke's module exception handling instead of letting it
            ' escape Page_Load.
            DotNetNuke.Services.Exceptions.Exceptions.ProcessModuleLoadException(Me, exc)

        End Try
    End Sub

    ''' <summary>
    ''' Returns an empty collection, so the module adds no custom entries to its action menu.
    ''' </summary>
    Public ReadOnly Property ModuleActions() As DotNetNuke.Entities.Modules.Actions.ModuleActionCollection Implements DotNetNuke.Entities.Modules.IActionable.ModuleActions
        Get
            Dim Actions As New DotNetNuke.Entities.Modules.Actions.ModuleActionCollection

            Return Actions

        End Get
    End Property


    ''' <summary>
    ''' Has no declared return type, so it returns Object: True after a successful send, False on
    ''' any exception. Settings are reread here instead of being passed in from Page_Load.
    ''' </summary>
    Public Function SendEmail(ByVal reciever As String, ByVal Subject As String, ByVal message As String)
        Try

            Dim ht As Hashtable
            Dim sender_id As String
            ' The sender address doubles as the SMTP user name, with the password from
            ' field_adminmailpassword.
            ht = objModules.GetModuleSettings(ModuleId)
            sender_id = ht("field_adminmailaddress")
            Dim sender_password As String = ht("field_adminmailpassword")
            Dim smtp_server As String = ht("field_smtpserver")
            ' The port setting is converted to Integer, e.g. "25" gives 25; a missing or
            ' non-numeric value throws and the function returns False.
            Dim port As Integer = ht("field_portnumber")


            ' The MailMessage constructor parses both addresses; a malformed visitor email throws
            ' here, and the method returns False without sending.
            Dim message_layout As New MailMessage(sender_id, reciever)
            message_layout.Subject = Subject
            ' The stored body is HTML-decoded and sent as HTML, so entity-encoded markup in the
            ' setting arrives as real tags.
            message_layout.Body = HttpUtility.HtmlDecode(message)
            message_layout.IsBodyHtml = True

            ' The credentials are attached to a client built for the configured server and port
            ' only.
            Dim netCredential As NetworkCredential = New NetworkCredential(sender_id, sender_password)
            Dim smtpobject As New SmtpClient(smtp_server, port)
            smtpobject.Credentials = netCredential


            ' Dispose runs only after a successful Send; when Send throws, control jumps to the
            ' Catch before disposal.
            smtpobject.Send(message_layout)
            smtpobject.Dispose()
            message_layout.Dispose()

            ' Reached only when Send completes without throwing.
            Return True
        Catch ex As Exception
            ' Every failure, from settings conversion to SMTP errors, collapses into False with no
            ' detail kept.
            Return False
        End Try
    End Function
End Class
