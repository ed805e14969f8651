' The classes that the admin pages share: phrases, rights, fields, tables and page objects

' The phrases of lang/english.xml
Public Class Language
    Private Shared Phrases As Xml.XmlDocument

    Public Shared Function Phrase(id As String) As String
        If Phrases Is Nothing Then
            Dim doc As New Xml.XmlDocument
            doc.Load(HttpContext.Current.Server.MapPath("~/lang/english.xml"))
            Phrases = doc
        End If
        Dim node = Phrases.SelectSingleNode("//phrase[@id='" & id & "']/@value")
        Return If(node Is Nothing, id, node.Value)
    End Function
End Class

' The rights on a table, from the table TableRights (there is no login: they are those of whoever visits)
Public Class cSecurity
    Public CanAdd, CanEdit, CanDelete As Boolean

    Public Sub New(tableName As String)
        For Each row As DataRow In ew_Table("SELECT CanAdd, CanEdit, CanDelete FROM TableRights WHERE TableName = @p0", tableName).Rows
            CanAdd = CBool(row(0)) : CanEdit = CBool(row(1)) : CanDelete = CBool(row(2))
        Next
    End Sub
End Class

Public Class cField
    Public FldName, FldCaption, CellAttributes, ViewAttributes, EditAttributes, CustomMsg As String
    Public Visible As Boolean = True
    Public CurrentValue, ViewValue, ListViewValue, EditValue As Object

    Public Sub New(name As String, Optional caption As String = Nothing)
        FldName = name
        FldCaption = If(caption, name)
    End Sub
End Class

' A table: its cField members are its columns
Public Class cTable
    Public TableName, TableCaption, Export, CurrentDetailTable, TableCustomInnerHtml, RowAttributes As String
    Public RowType As Integer
    Public EventCancelled As Boolean

    Public Sub New(name As String, caption As String)
        TableName = name
        TableCaption = caption
    End Sub

    Public ReadOnly Property ReturnUrl As String
        Get
            Return TableName & "list.aspx"
        End Get
    End Property

    Public Function Fields() As IEnumerable(Of cField)
        Return From f In Me.GetType().GetFields() Where f.FieldType Is GetType(cField) Select CType(f.GetValue(Me), cField)
    End Function

    Public Sub ResetAttrs()
        RowAttributes = ""
        For Each fld In Fields()
            fld.CellAttributes = "" : fld.ViewAttributes = "" : fld.EditAttributes = ""
        Next
    End Sub

    Public Sub LoadRow(record As Object)
        For Each fld In Fields()
            fld.CurrentValue = record(fld.FldName)
        Next
    End Sub

    ' The view values of the current values: dates formatted, nulls empty
    Public Sub RenderRow()
        For Each fld In Fields()
            fld.ViewValue = ew_HtmlEncode(If(TypeOf fld.CurrentValue Is Date, Format(fld.CurrentValue, "yyyy/MM/dd HH:mm"), fld.CurrentValue))
            fld.ListViewValue = fld.ViewValue
        Next
    End Sub
End Class

' A page object: its message (kept in the session until shown), header, footer and end
Public Class cPage
    Public PageHeader, PageFooter As String

    Public Property Message As String
        Get
            Return HttpContext.Current.Session("ew_Message")
        End Get
        Set(value As String)
            HttpContext.Current.Session("ew_Message") = value
        End Set
    End Property

    Public Sub ShowPageHeader()
        If PageHeader <> "" Then HttpContext.Current.Response.Write("<p class=""aspnetmaker"">" & PageHeader & "</p>")
    End Sub

    Public Sub ShowMessage()
        If Message <> "" Then HttpContext.Current.Response.Write("<p class=""ewMessage"">" & Message & "</p>")
        Message = ""
    End Sub

    Public Sub ShowPageFooter()
        If PageFooter <> "" Then HttpContext.Current.Response.Write("<p class=""aspnetmaker"">" & PageFooter & "</p>")
    End Sub

    ' Goes to url, ending the response
    Public Sub Page_Terminate(url As String)
        HttpContext.Current.Response.Redirect(url)
    End Sub
End Class
