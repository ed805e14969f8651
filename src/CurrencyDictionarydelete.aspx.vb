' Renders a confirmation page that lists the CurrencyDictionary records chosen for deletion and
' posts their keys back in a form. The constructor fills shared resource and dependency data once.
' FrameworkInitialize then attaches the string resource, builds a control tree whose "Content"
' template feeds the master page, and registers the file dependencies. At render time
' __RenderContent loads the recordset and writes the title, the hidden keys, one table row per
' record and the delete button. Each row goes through load, render, then output, because the
' attribute and value properties it writes come from state set by RenderRow for that row.
Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScopeAttribute()> _
    Public Class CurrencyDictionarydelete
        Inherits Global.CurrencyDictionarydelete

        ''' <summary>
        ''' These are shared by every instance of the page. They are filled on the first
        ''' construction, so the resource read and the dependency list are built once, not on every
        ''' request.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/admin/CurrencyDictionarydelete.aspx"
            ' Only the first instance fills __stringResource and __fileDependencies; later
            ' instances reuse them as they are.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' New String(5) makes six elements, indexes 0 to 5, one for each path below.
                Dim dependencies As String() = New String(5) {}
                dependencies(0) = "~/admin/CurrencyDictionarydelete.aspx"
                dependencies(1) = "~/admin/ewmenu.ascx"
                dependencies(2) = "~/admin/ewmenu.ascx.vb"
                dependencies(3) = "~/admin/masterpage.master"
                dependencies(4) = "~/admin/masterpage.master.vb"
                dependencies(5) = "~/admin/CurrencyDictionarydelete.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is in seconds. It is set on every construction, not only the first.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub __BuildControlContent(ByVal __ctrl As System.Web.UI.Control)
            ' The content container is drawn by __RenderContent instead of by child controls, so
            ' everything in the placeholder comes from that method.
            __ctrl.SetRenderMethodDelegate(AddressOf Me.__RenderContent)
        End Sub

        Private Sub __RenderContent(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
            ' Writes a slice of the shared UTF-8 string resource, given as a byte offset and a
            ' length. It depends on the resource pointer set in FrameworkInitialize.
            Me.WriteUTF8ResourceString(__w, 9414, 609, True)
            __w.Write(vbCrLf & "CurrencyDictionary_delete.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
            Me.WriteUTF8ResourceString(__w, 10023, 360, True)

            ' TotalRecs is read right after LoadRecordset and relies on that call. A value of zero
            ' or less means there is nothing to delete, so the recordset is closed if present and
            ' Page_Terminate is given the list page.
            CurrencyDictionary_delete.Recordset = CurrencyDictionary_delete.LoadRecordset()
            If CurrencyDictionary_delete.TotalRecs <= 0 Then ' No record found
                If CurrencyDictionary_delete.Recordset IsNot Nothing Then
                    CurrencyDictionary_delete.Recordset.Close()
                    CurrencyDictionary_delete.Recordset.Dispose()
                End If
                CurrencyDictionary_delete.Page_Terminate("CurrencyDictionarylist.aspx") ' Return to list
            End If

            __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"">")
            __w.Write(Language.Phrase("Delete"))
            __w.Write("&nbsp;")
            __w.Write(Language.Phrase("TblTypeVIEW"))
            ' TableCaption and ReturnUrl are written without encoding here.
            __w.Write(CurrencyDictionary.TableCaption)
            __w.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
            __w.Write(CurrencyDictionary.ReturnUrl)
            __w.Write(""">")
            __w.Write(Language.Phrase("GoBack"))
            __w.Write("</a></p>" & vbCrLf)
            CurrencyDictionary_delete.ShowPageHeader()
            CurrencyDictionary_delete.ShowMessage()
            ' The form has no action attribute, so the browser posts to the current page URL along
            ' with the hidden t and a_delete fields.
            __w.Write(vbCrLf & "<form method=""post"">" & vbCrLf & "<p />" & vbCrLf & "<input type=""hidden"" name=""t"" id=""t"" value=""CurrencyDictionary"" />" & vbCrLf & "<input type=""hidden"" name=""a_delete"" id=""a_delete"" value=""D"" />" & vbCrLf)

            Dim RecKey As Object
            Dim sKey As String
            ' Each key becomes its own hidden key_m input, so the post carries one key_m value per
            ' record. Array keys are cast to String() and joined, so {"7","2"} becomes "7,2".
            ' Scalar keys go through Convert.ToString, which gives an empty string for Nothing.
            For Each RecKey In CurrencyDictionary_delete.RecKeys
                If IsArray(RecKey) Then
                    sKey = String.Join(",", CType(RecKey, String()))
                Else
                    sKey = Convert.ToString(RecKey)
                End If
                __w.Write(vbCrLf & "<input type=""hidden"" name=""key_m"" id=""key_m"" value=""")
                ' HTML encoding keeps a quote or angle bracket in a key from breaking the value
                ' attribute.
                __w.Write(ew_HtmlEncode(sKey))
                __w.Write(""" />" & vbCrLf)
            Next

            __w.Write(vbCrLf & "<table class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf & "<div class=""ewGridMiddlePanel"">" & vbCrLf & "<table cellspacing=""0"" class=""ewTable ewTableSeparate"">" & vbCrLf)
            ' Custom inner HTML goes directly after the table's opening tag and before thead.
            __w.Write(CurrencyDictionary.TableCustomInnerHtml)
            __w.Write(vbCrLf & vbTab & "<thead>" & vbCrLf & vbTab & "<tr class=""ewTableHeader"">" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
            ' The seven header captions must stay in the same order as the seven cells written per
            ' row below, or the columns misalign.
            __w.Write(CurrencyDictionary.DictionaryID.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
            __w.Write(CurrencyDictionary.CurrencyID.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
            __w.Write(CurrencyDictionary.LanguageID.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
            __w.Write(CurrencyDictionary.UserID_Add.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
            __w.Write(CurrencyDictionary.Date_Add.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
            __w.Write(CurrencyDictionary.UserID_Edit.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
            __w.Write(CurrencyDictionary.Date_Edit.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf & vbTab & "</thead>" & vbCrLf & vbTab & "<tbody>" & vbCrLf)

            ' RecCnt counts only the rows actually read. It restarts at 0 whatever value it held
            ' before.
            CurrencyDictionary_delete.RecCnt = 0
            While CurrencyDictionary_delete.Recordset.Read()
                CurrencyDictionary_delete.RecCnt += 1

                ' Set row properties
                CurrencyDictionary.ResetAttrs()
                ' ResetAttrs clears the previous row's attributes so they do not carry over.
                ' RowType 1 puts the render step in view mode, and it must be set before
                ' LoadRowValues and RenderRow run.
                CurrencyDictionary.RowType = 1 ' View

                ' Get the field contents
                CurrencyDictionary_delete.LoadRowValues(CurrencyDictionary_delete.Recordset)

                ' Render row
                CurrencyDictionary_delete.RenderRow()

                ' RowAttributes, CellAttributes, ViewAttributes and ListViewValue are written raw.
                ' Whatever RenderRow stored for this row appears in the HTML unchanged.
                __w.Write(vbCrLf & vbTab & "<tr")
                __w.Write(CurrencyDictionary.RowAttributes)
                __w.Write(">" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(CurrencyDictionary.DictionaryID.CellAttributes)
                __w.Write(">" & vbCrLf & "<div")
                __w.Write(CurrencyDictionary.DictionaryID.ViewAttributes)
                __w.Write(">")
                __w.Write(CurrencyDictionary.DictionaryID.ListViewValue)
                __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(CurrencyDictionary.CurrencyID.CellAttributes)
                __w.Write(">" & vbCrLf & "<div")
                __w.Write(CurrencyDictionary.CurrencyID.ViewAttributes)
                __w.Write(">")
                __w.Write(CurrencyDictionary.CurrencyID.ListViewValue)
                __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(CurrencyDictionary.LanguageID.CellAttributes)
                __w.Write(">" & vbCrLf & "<div")
                __w.Write(CurrencyDictionary.LanguageID.ViewAttributes)
                __w.Write(">")
                __w.Write(CurrencyDictionary.LanguageID.ListViewValue)
                __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(CurrencyDictionary.UserID_Add.CellAttributes)
                __w.Write(">" & vbCrLf & "<div")
                __w.Write(CurrencyDictionary.UserID_Add.ViewAttributes)
                __w.Write(">")
                __w.Write(CurrencyDictionary.UserID_Add.ListViewValue)
                __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(CurrencyDictionary.Date_Add.CellAttributes)
                __w.Write(">" & vbCrLf & "<div")
                __w.Write(CurrencyDictionary.Date_Add.ViewAttributes)
                __w.Write(">")
                __w.Write(CurrencyDictionary.Date_Add.ListViewValue)
                __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(CurrencyDictionary.UserID_Edit.CellAttributes)
                __w.Write(">" & vbCrLf & "<div")
                __w.Write(CurrencyDictionary.UserID_Edit.ViewAttributes)
                __w.Write(">")
                __w.Write(CurrencyDictionary.UserID_Edit.ListViewValue)
                __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(CurrencyDictionary.Date_Edit.CellAttributes)
                __w.Write(">" & vbCrLf & "<div")
                __w.Write(CurrencyDictionary.Date_Edit.ViewAttributes)
                __w.Write(">")
                __w.Write(CurrencyDictionary.Date_Edit.ListViewValue)
                __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End While
            ' The recordset is released only after the loop ends, once Read returns False.
            CurrencyDictionary_delete.Recordset.Close()
            CurrencyDictionary_delete.Recordset.Dispose()
            __w.Write(vbCrLf & vbTab & "</tbody>" & vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf & "<input type=""submit"" name=""Action"" id=""Action"" value=""")
            ' The localized "DeleteBtn" phrase passes through ew_BtnCaption before it becomes the
            ' submit button's value.
            __w.Write(ew_BtnCaption(Language.Phrase("DeleteBtn")))
            __w.Write(""" />" & vbCrLf & "</form>" & vbCrLf)
            CurrencyDictionary_delete.ShowPageFooter()
            ' The script block holds only comments, so it runs nothing.
            __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub __BuildControlTree(ByVal __ctrl As CurrencyDictionarydelete)
            ' Code page 65001 is UTF-8, which matches the UTF-8 resource writes in
            ' __RenderContent.
            __ctrl.CodePage = 65001
            __ctrl.MasterPageFile = "masterpage.master"
            Me.InitializeCulture()
            ' The template named "Content" fills the master page's placeholder of that name. Its
            ' builder calls __BuildControlContent when the template is instantiated.
            Me.AddContentTemplate("Content", New System.Web.UI.CompiledTemplateBuilder(AddressOf Me.__BuildControlContent))
            Dim parser As System.Web.UI.IParserAccessor = __ctrl
            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' This must run before __BuildControlTree and rendering, so that the
            ' WriteUTF8ResourceString calls read from the shared resource.
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            ' A change to any of the six listed files invalidates the cached page.
            Me.AddWrappedFileDependencies(__fileDependencies)
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overrides Function GetTypeHashCode() As Integer
            ' Returns a fixed value for this page type.
            Return -2036601111
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            ' Request handling is left entirely to the base page.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
