' Stand-in for the CRM host's database engine: one XML file holds the contact fields, the contacts
' (users among them), the custom tables with their records, and the histories. Every change is
' written back to that file at once. Names of tables and fields compare without regard to case,
' as the CRM's database does.
Imports System.Xml

Friend Class CrmStore
    Friend ReadOnly Path As String
    Friend ReadOnly Root As XElement
    Friend Event Saved()

    Friend Sub New(ByVal pPath As String)
        Path = pPath
        Root = XDocument.Load(pPath).Root
    End Sub

    Friend Sub Save()
        Root.Document.Save(Path)
        RaiseEvent Saved()
    End Sub

    Friend Shared Function Same(ByVal a As String, ByVal b As String) As Boolean
        Return String.Equals(a, b, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>A table by its name or its alias, or Nothing.</summary>
    Friend Function Table(ByVal name As String) As XElement
        Return Root.Elements("table").FirstOrDefault(Function(t) Same(t.@name, name) OrElse Same(t.@alias, name))
    End Function

    Friend ReadOnly Property Contacts As XElement
        Get
            Return Table("TBL_CONTACT")
        End Get
    End Property

    ''' <summary>
    ''' Resolves "Table.Field" (table name or alias) to a column. With byColumnName the field part must
    ''' be the column name, otherwise the display name or the column name.
    ''' </summary>
    Friend Function Column(ByVal name As String, ByVal byColumnName As Boolean) As XElement
        Dim dot As Integer = name.IndexOf("."c)
        If dot < 0 Then Throw New ArgumentException("Field name without a table: " & name)
        Dim t As XElement = Table(name.Substring(0, dot))
        If t Is Nothing Then Throw New ArgumentException("No such table: " & name)
        Return FindColumn(t, name.Substring(dot + 1), byColumnName)
    End Function

    Friend Shared Function FindColumn(ByVal t As XElement, ByVal field As String, ByVal byColumnName As Boolean) As XElement
        Dim c As XElement = t.Elements("column").FirstOrDefault(
            Function(x) Same(x.@name, field) OrElse (Not byColumnName AndAlso Same(x.@display, field)))
        If c Is Nothing Then Throw New ArgumentException("No such field: " & t.@name & "." & field)
        Return c
    End Function

    ''' <summary>A record's value of a column, typed by the column's type.</summary>
    Friend Shared Function Read(ByVal row As XElement, ByVal c As XElement) As Object
        Dim text As String = If(row.Attribute(XmlConvert.EncodeLocalName(c.@name))?.Value, "")
        If c.@type = "Boolean" Then Return text = "True"
        Return text
    End Function

    Friend Shared Sub Write(ByVal row As XElement, ByVal c As XElement, ByVal value As Object)
        row.SetAttributeValue(XmlConvert.EncodeLocalName(c.@name), If(value Is Nothing, "", CStr(value)))
    End Sub

    Friend Shared Function Text(ByVal row As XElement, ByVal c As XElement) As String
        Return CStr(Read(row, c))
    End Function
End Class
