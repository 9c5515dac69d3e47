' Stand-in for the DNN host: URLs, the host's lists and the data helpers that src/ uses.
Imports System.Reflection

Namespace Common

    Public Module Globals
        ''' <summary>The host page showing the current module's view.</summary>
        Public Function NavigateURL() As String
            Return VirtualPathUtility.ToAbsolute("~/Default.aspx") & "?mid=" & HttpContext.Current.Request.QueryString("mid")
        End Function
    End Module

End Namespace

Namespace Common.Lists

    Public Class ListEntryInfo
        Public Property Value As String
        Public Property Text As String
    End Class

    Public Class ListEntryInfoCollection
        Inherits CollectionBase

        ''' <summary>Appends the entry; entries are read back by position.</summary>
        Public Sub Add(ByVal key As String, ByVal value As Object)
            List.Add(value)
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As ListEntryInfo
            Get
                Return CType(List(index), ListEntryInfo)
            End Get
        End Property
    End Class

    ''' <summary>Reads the host's lists (such as "country") from the Lists table.</summary>
    Public Class ListController
        Public Function GetListEntryInfoCollection(ByVal listName As String, ByVal parentKey As String) As ListEntryInfoCollection
            Dim entries As New ListEntryInfoCollection
            Using cn As New MySqlConnection(Utilities.Config.GetConnectionString())
                cn.Open()
                Dim cmd As New MySqlCommand("SELECT Value, Text FROM Lists WHERE ListName = @ListName AND ParentKey = @ParentKey ORDER BY Text", cn)
                cmd.Parameters.AddWithValue("@ListName", listName)
                cmd.Parameters.AddWithValue("@ParentKey", parentKey)
                Using dr = cmd.ExecuteReader()
                    While dr.Read()
                        entries.Add(dr.GetString(0), New ListEntryInfo With {.Value = dr.GetString(0), .Text = dr.GetString(1)})
                    End While
                End Using
            End Using
            Return entries
        End Function
    End Class

End Namespace

Namespace Common.Utilities

    Public Class Config
        Public Shared Function GetConnectionString() As String
            Return ConfigurationManager.ConnectionStrings("SiteSqlServer").ConnectionString
        End Function
    End Class

    Public Class Null
        ''' <summary>Gives objDBNull for a missing value, else the value itself.</summary>
        Public Shared Function GetNull(ByVal objField As Object, ByVal objDBNull As Object) As Object
            If objField Is Nothing Then Return objDBNull
            Return objField
        End Function
    End Class

    ''' <summary>Fills objects from a data reader: each column goes to the property of the same name. The reader is closed.</summary>
    Public Class CBO
        Public Shared Function FillCollection(Of T As New)(ByVal dr As IDataReader) As List(Of T)
            Dim items As New List(Of T)
            Try
                While dr.Read()
                    items.Add(CType(CreateObject(GetType(T), dr), T))
                End While
            Finally
                dr.Close()
            End Try
            Return items
        End Function

        ''' <summary>The first row as an object of objType, or Nothing when there is no row.</summary>
        Public Shared Function FillObject(ByVal dr As IDataReader, ByVal objType As Type) As Object
            Try
                If dr.Read() Then Return CreateObject(objType, dr)
                Return Nothing
            Finally
                dr.Close()
            End Try
        End Function

        Private Shared Function CreateObject(ByVal objType As Type, ByVal dr As IDataReader) As Object
            Dim obj As Object = Activator.CreateInstance(objType)
            For i As Integer = 0 To dr.FieldCount - 1
                Dim prop As PropertyInfo = objType.GetProperty(dr.GetName(i), BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
                If prop IsNot Nothing AndAlso prop.CanWrite AndAlso Not dr.IsDBNull(i) Then
                    prop.SetValue(obj, Convert.ChangeType(dr.GetValue(i), prop.PropertyType), Nothing)
                End If
            Next
            Return obj
        End Function
    End Class

End Namespace
