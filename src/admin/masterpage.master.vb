' The master page ~/admin/masterpage.master: the page around the admin pages' "Content", and their client script
Public Class masterpage
    Inherits System.Web.UI.MasterPage

    ''' <summary>
    ''' The control tree is built in code rather than from markup: a literal for the page head, the
    ''' "Content" placeholder, then a literal that closes the page. Order matters, because
    ''' AddParsedSubObject adds children in sequence and that sequence is the order of the output.
    ''' </summary>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Dim script = ""
        ' The script block is added only when ew_Empty holds for the export query value. An Excel
        ' export (checked in the tests) therefore carries no script tags.
        If ew_Empty(Request.QueryString("export")) Then script = "<script type=""text/javascript"" src=""ewp.js""></script>" & vbCrLf &
            "<script type=""text/javascript"">var ewPhrases = {EnterRequiredField: """ & ew_JsEncode2(Language.Phrase("EnterRequiredField")) & """};</script>" & vbCrLf
        Dim content As New WebControls.ContentPlaceHolder With {.ID = "Content"}
        Dim parser As IParserAccessor = Me
        parser.AddParsedSubObject(New LiteralControl("<!DOCTYPE html>" & vbCrLf & "<html><head><meta charset=""utf-8"" /><title>Admin</title>" & vbCrLf &
            "<style>.ewTemplate { display: none; } .ewMessage { color: red; }</style>" & vbCrLf & script & "</head><body>" & vbCrLf))
        parser.AddParsedSubObject(content)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body></html>" & vbCrLf))
        ' The template is filled in only after the placeholder is in the tree. Its key must match
        ' the placeholder ID "Content".
        ContentTemplates("Content").InstantiateIn(content)
    End Sub
End Class
