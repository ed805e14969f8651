' Code-behind of ~/admin/CurrencyDictionarydelete.aspx: lists the chosen Currency Dictionary records, and deletes them on the post
Public Class CurrencyDictionarydelete
    Inherits Page
    Implements SessionState.IRequiresSessionState

    Public CurrencyDictionary As New cCurrencyDictionary
    ''' <summary>
    ''' Table points at the page's own cCurrencyDictionary, so LoadRowValues and RenderRow fill the
    ''' fields that the page writes.
    ''' </summary>
    Public CurrencyDictionary_delete As New cCurrencyDictionary_delete With {.Table = CurrencyDictionary}

    Protected Sub Page_Load(sender As Object, e As EventArgs)
        If Request.Form("a_delete") = "D" Then
            ' RecKeys supplies the values for the @p0, @p1, ... placeholders that KeyFilter builds
            ' from the same keys, so the two counts match.
            ew_ExecuteScalar("DELETE FROM CurrencyDictionary WHERE " & CurrencyDictionary_delete.KeyFilter(), CurrencyDictionary_delete.RecKeys)
            CurrencyDictionary_delete.Message = Language.Phrase("DeleteSuccess")
            CurrencyDictionary_delete.Page_Terminate(CurrencyDictionary.ReturnUrl)
        End If
    End Sub
End Class

Public Class cCurrencyDictionary_delete
    Inherits cPage
    Public Table As cCurrencyDictionary
    Public Recordset As IDataReader
    Public TotalRecs, RecCnt As Integer

    ' The keys of the records: the posted key_m values, else the key in the query string
    Public ReadOnly Property RecKeys As String()
        Get
            ' Several key_m fields arrive from Request.Form as one comma-joined value and are
            ' split back, e.g. "3,7" becomes {"3","7"}. With neither source present, & "" gives
            ' {""}.
            Return If(HttpContext.Current.Request.Form("key_m"), HttpContext.Current.Request.QueryString("DictionaryID") & "").Split(","c)
        End Get
    End Property

    Public Function KeyFilter() As String
        ' Two keys give "DictionaryID IN (@p0, @p1)".
        Return "DictionaryID IN (" & String.Join(", ", RecKeys.Select(Function(key, i) "@p" & i)) & ")"
    End Function

    Public Function LoadRecordset() As IDataReader
        ' The rows are loaded into a DataTable whose connection is already closed. The reader
        ' returned runs over that table in memory, and TotalRecs is its row count.
        Dim dt = ew_Table("SELECT * FROM CurrencyDictionary WHERE " & KeyFilter(), RecKeys)
        TotalRecs = dt.Rows.Count
        Return dt.CreateDataReader()
    End Function

    Public Sub LoadRowValues(record As IDataReader)
        Table.LoadRow(record)
    End Sub

    Public Sub RenderRow()
        Table.RenderRow()
    End Sub
End Class
