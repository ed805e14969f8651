' Code-behind of ~/admin/CompanyTermsadd.aspx: adds a Company Terms record, and its dictionary rows when the request shows that detail
Public Class CompanyTermsadd
    Inherits Page
    Implements SessionState.IRequiresSessionState

    ''' <summary>
    ''' CompanyTermsDictionary serves only as the detail: its CompanyTermsID field carries the new
    ''' master key into the detail inserts.
    ''' </summary>
    Public CompanyTerms As New cCompanyTerms, CompanyTermsDictionary As New cCompanyTermsDictionary
    Public CompanyTerms_add As New cPage
    ' The page's work variables for its lookup lists
    Public emptywrk As Boolean, alwrk As ArrayList, odwrk As Object, selwrk As String, armultiwrk As String()

    Protected Sub Page_Load(sender As Object, e As EventArgs)
        ' AddRow inserts detail rows only when showdetail equals "CompanyTermsDictionary".
        CompanyTerms.CurrentDetailTable = Request.QueryString("showdetail")
        If Request.Form("a_add") = "A" Then
            ' Each field is read from the form value x_<column name>. Every empty field adds its
            ' own line to the session message and cancels the add, so two empty fields give two
            ' lines and nothing is inserted.
            For Each fld In CompanyTerms.Fields()
                fld.CurrentValue = Request.Form("x_" & fld.FldName)
                If ew_Empty(fld.CurrentValue) Then
                    CompanyTerms_add.Message &= Language.Phrase("EnterRequiredField") & " - " & fld.FldCaption & "<br />"
                    CompanyTerms.EventCancelled = True
                End If
            Next
            If Not CompanyTerms.EventCancelled Then AddRow()
        End If
        ' These lookups run on every request, including after a cancelled post, so the form can be
        ' filled again. The "PleaseSelect" entry has an empty value, which ew_Empty treats as
        ' missing.
        With CompanyTerms
            .CompanyID.EditValue = ew_Lookup("SELECT CompanyID, Name FROM Company ORDER BY Name")
            .CompanyID.EditValue.Insert(0, New Object() {"", Language.Phrase("PleaseSelect")})
            .Name_Unused.EditValue = .Name_Unused.CurrentValue
            .ApplicationIDs.EditValue = ew_Lookup("SELECT ApplicationID, Name FROM Application ORDER BY ApplicationID")
        End With
    End Sub

    ' Inserts the master row, then each filled row of the detail grid linked to it, and goes back
    Private Sub AddRow()
        With CompanyTerms
            ' The INSERT and last_insert_rowid() run in one command on one connection, so the
            ' scalar is the new row's id.
            CompanyTermsDictionary.CompanyTermsID.CurrentValue = ew_ExecuteScalar("INSERT INTO CompanyTerms (CompanyID, Name_Unused, ApplicationIDs) VALUES (@p0, @p1, @p2); SELECT last_insert_rowid()",
                .CompanyID.CurrentValue, .Name_Unused.CurrentValue, .ApplicationIDs.CurrentValue)
        End With
        If CompanyTerms.CurrentDetailTable = CompanyTermsDictionary.TableName AndAlso CompanyTermsDictionary.DetailAdd Then
            ' key_count comes from the grid's hidden field. Val of a missing value is 0, so the
            ' loop then does not run.
            For i = 1 To CInt(Val(Request.Form("key_count")))
                Dim languageID = Request.Form("x" & i & "_LanguageID"), name = Request.Form("x" & i & "_Name")
                ' Only rows with both values empty are skipped; a row with just one filled is
                ' still inserted.
                If languageID & name <> "" Then ew_ExecuteScalar("INSERT INTO CompanyTermsDictionary (CompanyTermsID, LanguageID, Name) VALUES (@p0, @p1, @p2)",
                    CompanyTermsDictionary.CompanyTermsID.CurrentValue, languageID, name)
            Next
        End If
        ' The message is set before the redirect because it survives in the session until the list
        ' page shows it.
        CompanyTerms_add.Message = Language.Phrase("AddSuccess")
        CompanyTerms_add.Page_Terminate(CompanyTerms.ReturnUrl)
    End Sub
End Class
