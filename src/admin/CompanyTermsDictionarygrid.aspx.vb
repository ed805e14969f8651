' Code-behind of ~/admin/CompanyTermsDictionarygrid.aspx: blank rows for new Company Terms Dictionary records,
' run by the add page into its form; with mastereventcancelled=1 it shows the posted rows again
Public Class CompanyTermsDictionarygrid
    Inherits Page

    Public CompanyTermsDictionary As New cCompanyTermsDictionary

    Protected Overrides Sub Render(writer As HtmlTextWriter)
        Dim posted = Request.QueryString("mastereventcancelled") = "1"
        writer.Write("<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent""><div class=""ewGridMiddlePanel""><table cellspacing=""0"" class=""ewTable"">" & vbCrLf &
            "<tr class=""ewTableHeader""><td>" & CompanyTermsDictionary.LanguageID.FldCaption & "</td><td>" & CompanyTermsDictionary.zName.FldCaption & "</td></tr>" & vbCrLf)
        For i = 1 To 3
            writer.Write("<tr>")
            For Each fld In {CompanyTermsDictionary.LanguageID, CompanyTermsDictionary.zName}
                Dim name = "x" & i & "_" & fld.FldName
                writer.Write("<td><input type=""text"" name=""" & name & """ id=""" & name & """ value=""" & ew_HtmlEncode(IIf(posted, Request.Form(name), "")) & """ /></td>")
            Next
            writer.Write("</tr>" & vbCrLf)
        Next
        writer.Write("</table></div></td></tr></table>" & vbCrLf & "<input type=""hidden"" name=""key_count"" id=""key_count"" value=""3"" />" & vbCrLf)
    End Sub
End Class
