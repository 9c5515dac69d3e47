' A business layer between the module's pages and the data provider singleton. Each method
' forwards its arguments to DataProvider.Instance(). The read methods pass the returned data
' reader to CBO, which fills ContactFormInfo objects by matching column names to property names.
Imports DotNetNuke
Imports DotNetNuke.Common
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Services.Search
Imports DotNetNuke.Services.Exceptions
Imports DotNetNuke.Services.Localization

Public Class ContactFormController


    Public Function GetContactForms(ByVal ModuleId As Integer) As List(Of ContactFormInfo)

        ' Produces one ContactFormInfo per row returned for the module.
        Return CBO.FillCollection(Of ContactFormInfo)(DataProvider.Instance().GetContactForms(ModuleId))

    End Function
    Public Function GetContactForm(ByVal ModuleId As Integer, ByVal ItemId As Integer) As ContactFormInfo

        Return CType(CBO.FillObject(DataProvider.Instance().GetContactForm(ModuleId, ItemId), GetType(ContactFormInfo)), ContactFormInfo)

    End Function

    Public Sub AddContactForm(ByVal objContactForm As ContactFormInfo)

        ' Only these twelve values are sent, in the order the provider's AddContactForm declares
        ' them, so that order must be kept.
        DataProvider.Instance().AddContactForm(objContactForm.ModuleId, objContactForm.Name, objContactForm.Email, objContactForm.Phone, objContactForm.Address, objContactForm.Remarks, objContactForm.City, objContactForm.State, objContactForm.Zipcode, objContactForm.Country, objContactForm.CompanyName, objContactForm.CompanyWebsite)


    End Sub
    Public Sub DeleteContactForm(ByVal ModuleId As Integer, ByVal ItemId As Integer)

        DataProvider.Instance().DeleteContactForm(ModuleId, ItemId)

    End Sub

End Class
