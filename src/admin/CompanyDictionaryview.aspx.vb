' Code-behind of ~/admin/CompanyDictionaryview.aspx: one Company Dictionary record, or its export
Public Class CompanyDictionaryview
    Inherits Page
    Implements SessionState.IRequiresSessionState

    Public CompanyDictionary As New cCompanyDictionary
    Public CompanyDictionary_view As New cCompanyDictionary_view
    Public Security As cSecurity

    Protected Sub Page_Load(sender As Object, e As EventArgs)
        ' The rights are read from TableRights for this table name.
        Security = New cSecurity(CompanyDictionary.TableName)
        CompanyDictionary.Export = Request.QueryString("export")
        ' The DictionaryID from the query string goes in as parameter @p0, not into the SQL text.
        Dim dt = ew_Table("SELECT * FROM CompanyDictionary WHERE DictionaryID = @p0", Request.QueryString("DictionaryID"))
        ' With no row, the message is kept in the session and Page_Terminate redirects, which ends
        ' the response. So dt.Rows(0) below is reached only when a row exists.
        If dt.Rows.Count = 0 Then
            CompanyDictionary_view.Message = Language.Phrase("NoRecord")
            CompanyDictionary_view.Page_Terminate(CompanyDictionary.ReturnUrl)
        End If
        CompanyDictionary.LoadRow(dt.Rows(0))
        CompanyDictionary.RenderRow()
        ' The key is URL-encoded, so DictionaryID 12 gives "?DictionaryID=12". It is shared by the
        ' edit and delete links.
        Dim key = "?DictionaryID=" & ew_UrlEncode(CompanyDictionary.DictionaryID.CurrentValue)
        With CompanyDictionary_view
            .ListUrl = CompanyDictionary.ReturnUrl
            .AddUrl = "CompanyDictionaryadd.aspx"
            .EditUrl = "CompanyDictionaryedit.aspx" & key
            .DeleteUrl = "CompanyDictionarydelete.aspx" & key
            .ExportOptions.Table = CompanyDictionary
        End With
        ' For "excel" and "word", the content type and attachment header make the browser save the
        ' rendered page as a file. Any other value, "print" included, is served as a normal page.
        Select Case CompanyDictionary.Export
            Case "excel"
                Response.ContentType = "application/vnd.ms-excel"
                Response.AppendHeader("Content-Disposition", "attachment; filename=CompanyDictionary.xls")
            Case "word"
                Response.ContentType = "application/msword"
                Response.AppendHeader("Content-Disposition", "attachment; filename=CompanyDictionary.doc")
        End Select
    End Sub
End Class

Public Class cCompanyDictionary_view
    Inherits cPage
    Public ListUrl, AddUrl, EditUrl, DeleteUrl As String
    Public ExportOptions As New cExportOptions
End Class

' The links to the formats that a view exports to: printer-friendly, Excel and Word
Public Class cExportOptions
    Public Table As cTable

    Public Sub Render(part As String)
        ' Links are written only while no export is active, so exported output carries none of
        ' them.
        If Not ew_Empty(Table.Export) Then Return
        For Each exportType In {"print", "excel", "word"}
            ' RawUrl "CompanyDictionaryview.aspx?DictionaryID=12" gives "...&export=excel". The
            ' whole href is HTML-encoded, so & is written as &amp;.
            HttpContext.Current.Response.Write("<a href=""" & ew_HtmlEncode(HttpContext.Current.Request.RawUrl & "&export=" & exportType) & """>" & Language.Phrase("Export_" & exportType) & "</a>&nbsp;")
        Next
    End Sub
End Class
