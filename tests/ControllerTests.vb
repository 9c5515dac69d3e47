Imports Xunit

Public Class ControllerTests

    <Fact>
    Public Sub AddListGetDeleteThroughTheDataProvider()
        Dim moduleId As Integer = TestSite.NewModuleId()
        Dim controller As New ContactFormController
        controller.AddContactForm(New ContactFormInfo With {.ModuleId = moduleId, .Name = "Ann", .Email = "ann@example.org"})
        controller.AddContactForm(New ContactFormInfo With {.ModuleId = moduleId, .Name = "Bob", .Phone = "555", .Zipcode = "12345"})

        Dim forms = controller.GetContactForms(moduleId)
        ' The two forms must come back in the order they were added, Ann first.
        Assert.Equal({"Ann", "Bob"}, forms.Select(Function(f) f.Name))

        Dim bob = controller.GetContactForm(moduleId, forms(1).ItemId)
        Assert.Equal("555", bob.Phone)
        Assert.Equal("12345", bob.Zipcode)
        ' Lookup needs both ids: Bob's ItemId under the next module id gives Nothing.
        Assert.Null(controller.GetContactForm(moduleId + 1, bob.ItemId))

        controller.DeleteContactForm(moduleId, bob.ItemId)
        Assert.Null(controller.GetContactForm(moduleId, bob.ItemId))
        ' Deleting Bob leaves only Ann.
        Assert.Single(controller.GetContactForms(moduleId))
    End Sub

End Class
