' Renders a read-only detail view of one CompanyDictionary record as the "Content" section of the
' admin master page. The constructor fills the shared string resource and file-dependency list
' once, the first time any instance is built. FrameworkInitialize, which depends on those shared
' values, then sets the code page and master page and registers BuildControlContent as the builder
' for the "Content" template. That builder attaches RenderContent, which writes the page HTML: a
' title, action links filtered by Security permissions, messages, a table of the visible fields
' and a footer. Validation script, action links and the startup script are written only when
' CompanyDictionary.Export is empty.
Imports System.Web
Imports System.Web.UI

Namespace ASP
    Public Class CompanyDictionaryview
        Inherits Global.CompanyDictionaryview

        ''' <summary>
        ''' Shared, so the one-time setup in the constructor runs only for the first instance in
        ''' each application domain; later instances reuse stringResource and fileDependencies.
        ''' </summary>
        Private Shared initialized As Boolean
        Private Shared stringResource As Object
        Private Shared fileDependencies As Object

        ''' <summary>
        ''' Sets the virtual path on every instance. The resource and dependency reads are guarded
        ''' by the shared initialized flag.
        ''' </summary>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/admin/CompanyDictionaryview.aspx"
            If Not initialized Then
                stringResource = Me.ReadStringResource()
                ' Declaring dependencies(5) in Visual Basic gives six slots, 0 through 5, one for
                ' each path assigned below: the page, the menu control, the master page and their
                ' code files.
                Dim dependencies(5) As String
                dependencies(0) = "~/admin/CompanyDictionaryview.aspx"
                dependencies(1) = "~/admin/ewmenu.ascx"
                dependencies(2) = "~/admin/ewmenu.ascx.vb"
                dependencies(3) = "~/admin/masterpage.master"
                dependencies(4) = "~/admin/masterpage.master.vb"
                dependencies(5) = "~/admin/CompanyDictionaryview.aspx.vb"
                fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                ' Set only after both shared values are filled, so a later instance never sees
                ' initialized True with them still unset.
                initialized = True
            End If
            ' ScriptTimeout is in seconds, so this very large value lets a request on this page
            ' run far longer than the default limit; it is applied on each construction, not just
            ' the first.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Used as the build method of the "Content" template. Instead of adding child controls, it
        ''' gives the container a render delegate, so the whole section is written directly by
        ''' RenderContent.
        ''' </summary>
        Private Sub BuildControlContent(ByVal ctrl As Control)
            ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderContent))
        End Sub

        ''' <summary>
        ''' Writes the HTML in a fixed order: script, title, links, header and message, field table,
        ''' footer and closing script. Reordering the writes reorders the page.
        ''' </summary>
        Private Sub RenderContent(ByVal writer As HtmlTextWriter, ByVal parameterContainer As Control)
            writer.Write(vbCrLf)
            ' An empty Export means the page is shown normally rather than exported. Only then are
            ' the stored script blocks and the ValidateRequired line written around each other.
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(CompanyDictionary.Export) Then
                ' Writes a stored block of markup taken from the shared string resource that
                ' FrameworkInitialize pointed to.
                Me.WriteUTF8ResourceString(writer, 17241, 586, True)
                writer.Write(vbCrLf & "CompanyDictionary_view.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
                Me.WriteUTF8ResourceString(writer, 17827, 354, True)
            End If
            writer.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"">")
            writer.Write(Language.Phrase("View"))
            writer.Write("&nbsp;")
            writer.Write(Language.Phrase("TblTypeTABLE"))
            ' The title is the "View" phrase, a non-breaking space, the table-type phrase, and
            ' then the table caption.
            writer.Write(CompanyDictionary.TableCaption)
            writer.Write(vbCrLf & "&nbsp;&nbsp;")
            CompanyDictionary_view.ExportOptions.Render("body")
            writer.Write(vbCrLf & "</p>" & vbCrLf)
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(CompanyDictionary.Export) Then
                writer.Write(vbCrLf & "<p class=""aspnetmaker"">" & vbCrLf & "<a href=""")
                writer.Write(CompanyDictionary_view.ListUrl)
                writer.Write(""">")
                writer.Write(Language.Phrase("BackToList"))
                writer.Write("</a>&nbsp;" & vbCrLf)
                ' Each action link is written only if the matching Security permission is true, so
                ' a user with no add, edit or delete rights sees only the back link.
                If Security.CanAdd Then
                    writer.Write(vbCrLf & "<a href=""")
                    writer.Write(CompanyDictionary_view.AddUrl)
                    writer.Write(""">")
                    writer.Write(Language.Phrase("ViewPageAddLink"))
                    writer.Write("</a>&nbsp;" & vbCrLf)
                End If
                If Security.CanEdit Then
                    writer.Write(vbCrLf & "<a href=""")
                    writer.Write(CompanyDictionary_view.EditUrl)
                    writer.Write(""">")
                    writer.Write(Language.Phrase("ViewPageEditLink"))
                    writer.Write("</a>&nbsp;" & vbCrLf)
                End If
                If Security.CanDelete Then
                    writer.Write(vbCrLf & "<a href=""")
                    writer.Write(CompanyDictionary_view.DeleteUrl)
                    writer.Write(""">")
                    writer.Write(Language.Phrase("ViewPageDeleteLink"))
                    writer.Write("</a>&nbsp;" & vbCrLf)
                End If
            End If
            writer.Write(vbCrLf & "</p>" & vbCrLf)
            ' Header and message output come after the links and before the grid, so any status
            ' message sits directly above the record.
            CompanyDictionary_view.ShowPageHeader()
            CompanyDictionary_view.ShowMessage()
            ' Opens the nested grid layout; the matching closing tags are written after the last
            ' field row.
            writer.Write(vbCrLf & "<p />" & vbCrLf & "<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf & "<div class=""ewGridMiddlePanel"">" & vbCrLf & "<table cellspacing=""0"" class=""ewTable"">" & vbCrLf)
            ' Every field row follows the same pattern: a header cell with the caption, then a
            ' cell with the view value wrapped in a div that carries the view attributes. A field
            ' whose Visible is False has its whole row left out, and if none are visible the inner
            ' table is empty.
            If CompanyDictionary.LanguageID.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_LanguageID""")
                ' Each row uses the same table-level RowAttributes, so attributes set there apply
                ' equally to every field row.
                writer.Write(CompanyDictionary.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(CompanyDictionary.LanguageID.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(CompanyDictionary.LanguageID.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(CompanyDictionary.LanguageID.ViewAttributes)
                writer.Write(">")
                writer.Write(CompanyDictionary.LanguageID.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If CompanyDictionary.zName.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_zName""")
                writer.Write(CompanyDictionary.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(CompanyDictionary.zName.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(CompanyDictionary.zName.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(CompanyDictionary.zName.ViewAttributes)
                writer.Write(">")
                writer.Write(CompanyDictionary.zName.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If CompanyDictionary.Address.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_Address""")
                writer.Write(CompanyDictionary.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(CompanyDictionary.Address.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(CompanyDictionary.Address.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(CompanyDictionary.Address.ViewAttributes)
                writer.Write(">")
                writer.Write(CompanyDictionary.Address.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If CompanyDictionary.UserID_Add.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_UserID_Add""")
                writer.Write(CompanyDictionary.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(CompanyDictionary.UserID_Add.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(CompanyDictionary.UserID_Add.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(CompanyDictionary.UserID_Add.ViewAttributes)
                writer.Write(">")
                writer.Write(CompanyDictionary.UserID_Add.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If CompanyDictionary.Date_Add.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_Date_Add""")
                writer.Write(CompanyDictionary.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(CompanyDictionary.Date_Add.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(CompanyDictionary.Date_Add.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(CompanyDictionary.Date_Add.ViewAttributes)
                writer.Write(">")
                writer.Write(CompanyDictionary.Date_Add.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If CompanyDictionary.UserID_Edit.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_UserID_Edit""")
                writer.Write(CompanyDictionary.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(CompanyDictionary.UserID_Edit.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(CompanyDictionary.UserID_Edit.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(CompanyDictionary.UserID_Edit.ViewAttributes)
                writer.Write(">")
                writer.Write(CompanyDictionary.UserID_Edit.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If CompanyDictionary.Date_Edit.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_Date_Edit""")
                writer.Write(CompanyDictionary.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(CompanyDictionary.Date_Edit.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(CompanyDictionary.Date_Edit.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(CompanyDictionary.Date_Edit.ViewAttributes)
                writer.Write(">")
                writer.Write(CompanyDictionary.Date_Edit.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            writer.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf)
            ' The footer is written after the grid is closed, whether or not the page is being
            ' exported.
            CompanyDictionary_view.ShowPageFooter()
            ' Only in normal, non-export display does the page get the placeholder startup script
            ' block.
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(CompanyDictionary.Export) Then writer.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
        End Sub

        ''' <summary>
        ''' Sets UTF-8 output (code page 65001) and the master page file. These are set here, during
        ''' framework initialization, because ASP.NET only accepts a MasterPageFile before the
        ''' PreInit stage ends. It then binds the "Content" template to BuildControlContent and adds
        ''' a line-break literal.
        ''' </summary>
        Private Sub BuildControlTree(ByVal ctrl As CompanyDictionaryview)
            ctrl.CodePage = 65001
            ctrl.MasterPageFile = "masterpage.master"
            Me.InitializeCulture()
            Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildControlContent)))
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        ''' <summary>
        ''' Runs before any control is built. The string resource pointer must be set first so
        ''' RenderContent's resource writes can find it. The wrapped dependencies are then
        ''' registered.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(stringResource, 0)
            BuildControlTree(Me)
            Me.AddWrappedFileDependencies(fileDependencies)
        End Sub

        ''' <summary>
        ''' Returns a fixed constant as the type hash code rather than computing one.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 651841549
        End Function

        ''' <summary>
        ''' Passes the request straight to the base page; no extra per-request work is done here.
        ''' </summary>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
