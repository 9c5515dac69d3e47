''' <summary>
''' One stored contact form: the visitor's fields, the module it was posted to and ItemId, the row's key.
''' </summary>
Public Class ContactFormInfo
    Public Property ItemId As Integer
    Public Property ModuleId As Integer
    Public Property Name As String
    Public Property CompanyName As String
    Public Property CompanyWebsite As String
    Public Property Email As String
    Public Property Phone As String
    Public Property Address As String
    Public Property City As String
    Public Property State As String
    Public Property Zipcode As String
    Public Property Country As String
    Public Property Remarks As String
End Class
