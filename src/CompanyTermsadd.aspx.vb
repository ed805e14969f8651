Imports System.Web
Imports System.Web.UI

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class CompanyTermsadd
        Inherits Global.CompanyTermsadd

        ''' <summary>
        ''' Shared across all instances of the page, so the string resource and dependency list are
        ''' built once by the first constructor call and reused by later requests.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Sets the page's virtual path on every instance, but loads the string resource and wraps
        ''' the dependency list only while __initialized is still False.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Sub New()
            AppRelativeVirtualPath = "~/admin/CompanyTermsadd.aspx"
            If Not __initialized Then
                __stringResource = ReadStringResource()
                ' Upper bound 5 gives six slots, indices 0 through 5, one per file listed below.
                Dim dependencies(5) As String
                dependencies(0) = "~/admin/CompanyTermsadd.aspx"
                dependencies(1) = "~/admin/ewmenu.ascx"
                dependencies(2) = "~/admin/ewmenu.ascx.vb"
                dependencies(3) = "~/admin/masterpage.master"
                dependencies(4) = "~/admin/masterpage.master.vb"
                dependencies(5) = "~/admin/CompanyTermsadd.aspx.vb"
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is in seconds, so this gives each request a very long execution limit.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Used as the build method of the "Content" template; it replaces normal child rendering
        ''' with __RenderContent.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent(__ctrl As Control)
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderContent))
        End Sub

        ''' <summary>
        ''' Writes the whole add form into the content placeholder: the client validation script,
        ''' heading and back link, one row per visible field, an optional detail grid, then the
        ''' submit button.
        ''' </summary>
        Private Sub __RenderContent(__w As HtmlTextWriter, parameterContainer As Control)
            ' Writes a fixed block of markup from the string resource set in FrameworkInitialize;
            ' the slices are contiguous, e.g. 14418 + 827 = 15245, where the next slice starts.
            WriteUTF8ResourceString(__w, 14418, 827, True)
            ' The caption is JavaScript-encoded because it lands inside a string literal in the
            ' emitted validation script.
            __w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(CompanyTerms.CompanyID.FldCaption))
            ' Closes the previous error call and emits the required-field check for Name_Unused,
            ' ending mid-string so the next write can append that field's caption.
            __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_Name_Unused""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
            __w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(CompanyTerms.Name_Unused.FldCaption))
            __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_ApplicationIDs""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
            __w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(CompanyTerms.ApplicationIDs.FldCaption))
            WriteUTF8ResourceString(__w, 15245, 1112, True)
            ' Emitted as a script statement that sets the client-side flag turning on the
            ' required-field checks above.
            __w.Write(vbCrLf & "CompanyTerms_add.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
            WriteUTF8ResourceString(__w, 16357, 457, True)
            ' Heading text is built from the "Add" phrase, a non-breaking space, the table-type
            ' phrase, then the table caption.
            __w.Write(Language.Phrase("Add"))
            __w.Write("&nbsp;")
            __w.Write(Language.Phrase("TblTypeTABLE"))
            __w.Write(CompanyTerms.TableCaption)
            __w.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
            __w.Write(CompanyTerms.ReturnUrl)
            __w.Write(""">")
            __w.Write(Language.Phrase("GoBack"))
            __w.Write("</a></p>" & vbCrLf)
            ' Header and message are written by the page object between the back link and the form
            ' table, so their position depends on this order.
            CompanyTerms_add.ShowPageHeader()
            CompanyTerms_add.ShowMessage()
            WriteUTF8ResourceString(__w, 16814, 427, True)
            ' Loop counters for the company select options, the application list, and the inner
            ' match against selected values.
            Dim rowIndex, appIndex, checkIndex As Integer
            Dim detailParms As String
            ' Each field row is written only when the field is Visible; all three rows share the
            ' same RowAttributes.
            If CompanyTerms.CompanyID.Visible Then
                __w.Write(vbCrLf & vbTab & "<tr id=""r_CompanyID""")
                __w.Write(CompanyTerms.RowAttributes)
                __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                __w.Write(CompanyTerms.CompanyID.FldCaption)
                ' Each caption gets the required indicator, matching the required checks in the
                ' emitted script.
                __w.Write(Language.Phrase("FieldRequiredIndicator"))
                __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(CompanyTerms.CompanyID.CellAttributes)
                __w.Write("><span id=""el_CompanyID"">" & vbCrLf & "<select id=""x_CompanyID"" name=""x_CompanyID""")
                __w.Write(CompanyTerms.CompanyID.EditAttributes)
                __w.Write(">" & vbCrLf)
                ' Starts True and is cleared once any option matches the current value.
                emptywrk = True
                ' Options are written only when EditValue is an ArrayList; otherwise the select is
                ' emitted empty.
                If AspNetMaker9_Travel_System_Centralized.ew_IsArrayList(CompanyTerms.CompanyID.EditValue) Then
                    alwrk = CompanyTerms.CompanyID.EditValue
                    For rowIndex = 0 To alwrk.Count - 1
                        odwrk = alwrk(rowIndex)
                        ' Element 0 of each option is its key, element 1 its display text; e.g.
                        ' keys "1" and "2" with a current value of 2 marks only the second option
                        ' selected.
                        If AspNetMaker9_Travel_System_Centralized.ew_SameStr(odwrk(0), CompanyTerms.CompanyID.CurrentValue) Then
                            selwrk = " selected=""selected"""
                            emptywrk = False
                        Else
                            selwrk = ""
                        End If
                        __w.Write(vbCrLf & "<option value=""")
                        ' The option key is HTML-encoded since it is placed inside an attribute
                        ' value.
                        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(odwrk(0)))
                        __w.Write("""")
                        __w.Write(selwrk)
                        __w.Write(">" & vbCrLf)
                        __w.Write(odwrk(1))
                        __w.Write(vbCrLf & "</option>" & vbCrLf)
                    Next
                End If
                __w.Write(vbCrLf & "</select>" & vbCrLf & "</span>")
                __w.Write(CompanyTerms.CompanyID.CustomMsg)
                __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If CompanyTerms.Name_Unused.Visible Then
                __w.Write(vbCrLf & vbTab & "<tr id=""r_Name_Unused""")
                __w.Write(CompanyTerms.RowAttributes)
                __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                __w.Write(CompanyTerms.Name_Unused.FldCaption)
                __w.Write(Language.Phrase("FieldRequiredIndicator"))
                __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(CompanyTerms.Name_Unused.CellAttributes)
                ' Plain text box whose value is the HTML-encoded EditValue, so a posted-back value
                ' is shown again.
                __w.Write("><span id=""el_Name_Unused"">" & vbCrLf & "<input type=""text"" name=""x_Name_Unused"" id=""x_Name_Unused"" value=""")
                __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(CompanyTerms.Name_Unused.EditValue))
                __w.Write("""")
                __w.Write(CompanyTerms.Name_Unused.EditAttributes)
                __w.Write(" />" & vbCrLf & "</span>")
                __w.Write(CompanyTerms.Name_Unused.CustomMsg)
                __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If CompanyTerms.ApplicationIDs.Visible Then
                __w.Write(vbCrLf & vbTab & "<tr id=""r_ApplicationIDs""")
                __w.Write(CompanyTerms.RowAttributes)
                __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                __w.Write(CompanyTerms.ApplicationIDs.FldCaption)
                __w.Write(Language.Phrase("FieldRequiredIndicator"))
                __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(CompanyTerms.ApplicationIDs.CellAttributes)
                __w.Write("><span id=""el_ApplicationIDs"">" & vbCrLf & "<div id=""tp_x_ApplicationIDs"" class=""")
                __w.Write("ewTemplate")
                ' A single template checkbox with a literal {value} placeholder, kept in the
                ' ewTemplate div apart from the real option list below.
                __w.Write("""><input type=""checkbox"" name=""x_ApplicationIDs"" id=""x_ApplicationIDs"" value=""{value}""")
                __w.Write(CompanyTerms.ApplicationIDs.EditAttributes)
                __w.Write(" /></div>" & vbCrLf & "<div id=""dsl_x_ApplicationIDs"" data-repeatcolumn=""8"" class=""ewItemList"">" & vbCrLf)
                emptywrk = True
                If AspNetMaker9_Travel_System_Centralized.ew_IsArrayList(CompanyTerms.ApplicationIDs.EditValue) Then
                    alwrk = CompanyTerms.ApplicationIDs.EditValue
                    ' The current value is a comma-separated list; e.g. "3,7" becomes {"3","7"}. A
                    ' null value converts to an empty string, giving one empty element.
                    armultiwrk = Convert.ToString(CompanyTerms.ApplicationIDs.CurrentValue).Split(New Char() {","c})
                    For appIndex = 0 To alwrk.Count - 1
                        odwrk = alwrk(appIndex)
                        selwrk = ""
                        ' Stops at the first selected key that equals this option's key, so each
                        ' option is checked at most once.
                        For checkIndex = 0 To armultiwrk.GetUpperBound(0)
                            If AspNetMaker9_Travel_System_Centralized.ew_SameStr(odwrk(0), armultiwrk(checkIndex)) Then
                                selwrk = " checked=""checked"""
                                emptywrk = False
                                Exit For
                            End If
                        Next
                        ' Called with 1 before and 2 after each item, using the last index and the
                        ' same column count of 8 as data-repeatcolumn on the list div.
                        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_RepeatColumnTable(alwrk.Count - 1, appIndex, 8, 1))
                        __w.Write(vbCrLf & "<label><input type=""checkbox"" name=""x_ApplicationIDs"" id=""x_ApplicationIDs"" value=""")
                        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(odwrk(0)))
                        __w.Write("""")
                        __w.Write(selwrk)
                        ' Every generated checkbox shares the name x_ApplicationIDs, so all
                        ' checked keys post back under one field.
                        __w.Write(CompanyTerms.ApplicationIDs.EditAttributes)
                        __w.Write(" />")
                        __w.Write(odwrk(1))
                        __w.Write("</label>" & vbCrLf)
                        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_RepeatColumnTable(alwrk.Count - 1, appIndex, 8, 2))
                        __w.Write(vbCrLf)
                    Next
                End If
                __w.Write(vbCrLf & "</div>" & vbCrLf & "</span>")
                __w.Write(CompanyTerms.ApplicationIDs.CustomMsg)
                __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            __w.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf)
            ' The detail grid appears only when CompanyTermsDictionary is the current detail table
            ' and adding detail rows is allowed.
            If CompanyTerms.CurrentDetailTable = "CompanyTermsDictionary" AndAlso CompanyTermsDictionary.DetailAdd Then
                __w.Write(vbCrLf & "<br />" & vbCrLf)
                detailParms = CompanyTermsDictionary.DetailParms
                ' Adds the master key and the master's cancelled state to the detail grid's query;
                ' e.g. DetailParms "a=b", ID 5, EventCancelled False gives
                ' "a=b&CompanyTermsID=5&mastereventcancelled=0".
                detailParms = detailParms & "&CompanyTermsID=" & AspNetMaker9_Travel_System_Centralized.ew_UrlEncode(CompanyTermsDictionary.CompanyTermsID.CurrentValue)
                detailParms = detailParms & ("&mastereventcancelled=" & IIf(CompanyTerms.EventCancelled, "1", "0"))
                ' Runs the grid page within this request so its output appears inline between the
                ' two break tags.
                Server.Execute("CompanyTermsDictionarygrid.aspx?" & detailParms)
                __w.Write(vbCrLf & "<br />" & vbCrLf)
            End If
            __w.Write(vbCrLf & "<input type=""submit"" name=""btnAction"" id=""btnAction"" value=""")
            ' Button caption comes from the "AddBtn" phrase passed through ew_BtnCaption.
            __w.Write(AspNetMaker9_Travel_System_Centralized.ew_BtnCaption(Language.Phrase("AddBtn")))
            __w.Write(""" />" & vbCrLf & "</form>" & vbCrLf)
            ' Footer is written after the form has been closed.
            CompanyTerms_add.ShowPageFooter()
            ' Emits an empty startup script block for table-specific code.
            __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(__ctrl As CompanyTermsadd)
            ' Code page 65001 is UTF-8, matching the UTF-8 resource writes in __RenderContent.
            __ctrl.CodePage = 65001
            __ctrl.MasterPageFile = "masterpage.master"
            InitializeCulture()
            ' Binds the "Content" placeholder of the master page to __BuildControlContent, which
            ' in turn routes rendering to __RenderContent.
            AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent)))
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' Must precede building the control tree, since every WriteUTF8ResourceString call
            ' reads from this resource pointer.
            SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            ' Registers the wrapped file list prepared in the constructor as dependencies of this
            ' page.
            AddWrappedFileDependencies(__fileDependencies)
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -180999734
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As HttpContext)
            ' Delegates directly to the base page handler.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
