' This is the module's data access layer. The abstract DataProvider declares four contact-form
' operations. Its shared constructor builds one concrete provider through DotNetNuke reflection,
' and Instance hands that object to every caller. SqlDataProvider implements the operations for
' SQL Server. Its constructor reads the connection string, object qualifier and database owner
' once. Each method then builds a stored-procedure name from those values and passes its arguments
' to SqlHelper by position.
Imports System
Imports System.Data
Imports DotNetNuke
Imports DotNetNuke.Common
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Framework.Providers
Imports Microsoft.ApplicationBlocks.Data

Public MustInherit Class DataProvider

    ''' <summary>
    ''' Holds the single provider object and is assigned by the shared constructor before any shared
    ''' member can be used.
    ''' </summary>
    Shared objProvider As DataProvider = Nothing

#Region " Constructors "

    Shared Sub New()
        CreateProvider()
    End Sub

    Private Shared Sub CreateProvider()
        ' Reflection resolves the concrete type from the configured "data" provider and this
        ' namespace. DirectCast throws if the created object is not a DataProvider, and that
        ' failure surfaces when the type is first used.
        objProvider = DirectCast(Framework.Reflection.CreateObject("data", "SYBEVAN.Modules.ContactForm", ""), DataProvider)
    End Sub

#End Region

#Region " Shared methods "
    'returns the provider
    Public Shared Shadows Function Instance() As DataProvider
        Return objProvider
    End Function


#End Region

#Region " Abstract methods "
    ''' <summary>
    ''' Implementations return an open reader, which the caller reads through and consumes.
    ''' </summary>
    Public MustOverride Function GetContactForms(ByVal ModuleId As Integer) As IDataReader
    Public MustOverride Function GetContactForm(ByVal ModuleId As Integer, ByVal ItemId As Integer) As IDataReader
    Public MustOverride Sub AddContactForm(ByVal ModuleId As Integer, ByVal Name As String, ByVal Email As String, ByVal Phone As String, ByVal Address As String, ByVal Remarks As String, ByVal City As String, ByVal State As String, ByVal ZipCode As String, ByVal Country As String, ByVal CompanyName As String, ByVal CompanyWebsite As String)
    Public MustOverride Sub DeleteContactForm(ByVal ModuleId As Integer, ByVal ItemId As Integer)

#End Region

End Class

Public Class SqlDataProvider
    Inherits DataProvider

#Region " Private Members "

    Private Const ProviderType As String = "data"
    ''' <summary>
    ''' Placed between the object qualifier and the procedure name, so all of this module's
    ''' procedures share one prefix.
    ''' </summary>
    Private Const ModuleQualifier As String = "SYBEVAN_"

    ''' <summary>
    ''' Field initializers run before the constructor body, so this configuration is ready inside
    ''' New.
    ''' </summary>
    Private _providerConfiguration As ProviderConfiguration = _
      ProviderConfiguration.GetProviderConfiguration(ProviderType)
    Private _connectionString As String
    Private _providerPath As String
    Private _objectQualifier As String
    Private _databaseOwner As String

#End Region

#Region " Constructors "

    Public Sub New()

        ' Read the configuration specific information for this provider
        Dim objProvider As Provider = CType(_providerConfiguration.Providers(_providerConfiguration.DefaultProvider), Provider)

        ' Read the attributes for this provider

        'Get Connection string from web.config
        _connectionString = Config.GetConnectionString()

        ' In VB, a Nothing string also equals "", so a missing web.config value falls back as
        ' well.
        If _connectionString = "" Then
            ' Use connection string specified in provider
            _connectionString = objProvider.Attributes("connectionString")
        End If

        _providerPath = objProvider.Attributes("providerPath")

        _objectQualifier = objProvider.Attributes("objectQualifier")
        ' For example, "dnn" becomes "dnn_", "dnn_" is left unchanged, and an empty value stays
        ' empty so no stray underscore appears.
        If _objectQualifier <> "" And _objectQualifier.EndsWith("_") = False Then
            _objectQualifier += "_"
        End If

        _databaseOwner = objProvider.Attributes("databaseOwner")
        ' For example, "dbo" becomes "dbo.", which makes the owner a valid prefix for the
        ' procedure name.
        If _databaseOwner <> "" And _databaseOwner.EndsWith(".") = False Then
            _databaseOwner += "."
        End If


    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property ConnectionString() As String
        Get
            Return _connectionString
        End Get
    End Property

    Public ReadOnly Property ProviderPath() As String
        Get
            Return _providerPath
        End Get
    End Property

    Public ReadOnly Property ObjectQualifier() As String
        Get
            Return _objectQualifier
        End Get
    End Property

    Public ReadOnly Property DatabaseOwner() As String
        Get
            Return _databaseOwner
        End Get
    End Property

#End Region

#Region " Private Methods "

    Private Function GetFullyQualifiedName(ByVal name As String) As String
        ' With owner "dbo." and qualifier "dnn_", "GetContactForms" becomes
        ' "dbo.dnn_SYBEVAN_GetContactForms"; with both empty it is "SYBEVAN_GetContactForms".
        Return DatabaseOwner & ObjectQualifier & ModuleQualifier & name
    End Function

    Private Function GetNull(ByVal Field As Object) As Object
        Return DotNetNuke.Common.Utilities.Null.GetNull(Field, DBNull.Value)
    End Function

#End Region

#Region " Methods "
    Public Overrides Function GetContactForms(ByVal ModuleId As Integer) As IDataReader

        ' SqlHelper looks up the procedure's parameters and assigns the values in the order they
        ' are given.
        Return SqlHelper.ExecuteReader(ConnectionString, GetFullyQualifiedName("GetContactForms"), ModuleId)

    End Function
    Public Overrides Function GetContactForm(ByVal ModuleId As Integer, ByVal ItemId As Integer) As IDataReader

        Return SqlHelper.ExecuteReader(ConnectionString, GetFullyQualifiedName("GetContactForm"), ModuleId, ItemId)

    End Function
    Public Overrides Sub AddContactForm(ByVal ModuleId As Integer, ByVal Name As String, ByVal Email As String, ByVal Phone As String, ByVal Address As String, ByVal Remarks As String, ByVal City As String, ByVal State As String, ByVal ZipCode As String, ByVal Country As String, ByVal CompanyName As String, ByVal CompanyWebsite As String)

        ' The procedure is named "Contact_Insert", unlike the Get and Delete pattern, and its
        ' parameters must be in exactly this order.
        SqlHelper.ExecuteNonQuery(ConnectionString, GetFullyQualifiedName("Contact_Insert"), ModuleId, Name, Email, Phone, Address, Remarks, City, State, ZipCode, Country, CompanyName, CompanyWebsite)


    End Sub
    Public Overrides Sub DeleteContactForm(ByVal ModuleId As Integer, ByVal ItemId As Integer)

        ' Both ModuleId and ItemId are passed to the procedure.
        SqlHelper.ExecuteNonQuery(ConnectionString, GetFullyQualifiedName("DeleteContactForm"), ModuleId, ItemId)

    End Sub
#End Region

End Class
