' The functions that the admin pages share, and their database (SQLite, connection string "db" in web.config)
Public Module AspNetMaker9_Travel_System_Centralized

    Public Function ew_Empty(value As Object) As Boolean
        Return Convert.ToString(value) = ""
    End Function

    ' Escapes a value for a JavaScript string in double quotes
    Public Function ew_JsEncode2(value As Object) As String
        Return Convert.ToString(value).Replace("\", "\\").Replace("""", "\""").Replace(vbCr, "\r").Replace(vbLf, "\n")
    End Function

    Public Function ew_IsArrayList(value As Object) As Boolean
        Return TypeOf value Is ArrayList
    End Function

    Public Function ew_SameStr(value1 As Object, value2 As Object) As Boolean
        Return Convert.ToString(value1).Trim() = Convert.ToString(value2).Trim()
    End Function

    Public Function ew_HtmlEncode(value As Object) As String
        Return HttpUtility.HtmlEncode(Convert.ToString(value))
    End Function

    Public Function ew_UrlEncode(value As Object) As String
        Return HttpUtility.UrlEncode(Convert.ToString(value))
    End Function

    ' A button caption, for a value attribute
    Public Function ew_BtnCaption(caption As String) As String
        Return ew_HtmlEncode(caption)
    End Function

    ' Lays out item index of 0 to lastIndex in a table of the given columns: part 1 goes before the item, part 2 after it
    Public Function ew_RepeatColumnTable(lastIndex As Integer, index As Integer, columns As Integer, part As Integer) As String
        If part = 1 Then Return IIf(index = 0, "<table class=""ewItemTable"">", "") & IIf(index Mod columns = 0, "<tr>", "") & "<td>"
        Return "</td>" & IIf(index Mod columns = columns - 1 OrElse index = lastIndex, "</tr>", "") & IIf(index = lastIndex, "</table>", "")
    End Function

    ' Opens the database; an empty one gets the schema and seed rows of App_Data/schema.sql
    Public Function ew_Connect() As SqliteConnection
        Dim conn As New SqliteConnection(System.Configuration.ConfigurationManager.ConnectionStrings("db").ConnectionString)
        conn.Open()
        If CLng(ew_Command(conn, "SELECT COUNT(*) FROM sqlite_master").ExecuteScalar()) = 0 Then
            ew_Command(conn, IO.File.ReadAllText(HttpContext.Current.Server.MapPath("~/App_Data/schema.sql"))).ExecuteNonQuery()
        End If
        Return conn
    End Function

    ' A command whose values are the parameters @p0, @p1, ...
    Public Function ew_Command(conn As SqliteConnection, sql As String, ParamArray values() As Object) As SqliteCommand
        Dim cmd As New SqliteCommand(sql, conn)
        For i = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Return cmd
    End Function

    Public Function ew_ExecuteScalar(sql As String, ParamArray values() As Object) As Object
        Using conn = ew_Connect()
            Return ew_Command(conn, sql, values).ExecuteScalar()
        End Using
    End Function

    Public Function ew_Table(sql As String, ParamArray values() As Object) As DataTable
        Using conn = ew_Connect()
            Dim dt As New DataTable
            dt.Load(ew_Command(conn, sql, values).ExecuteReader())
            Return dt
        End Using
    End Function

    ' The rows of a lookup table, each an array of its value and its display text
    Public Function ew_Lookup(sql As String) As ArrayList
        Dim rows As New ArrayList
        For Each row As DataRow In ew_Table(sql).Rows
            rows.Add(row.ItemArray)
        Next
        Return rows
    End Function
End Module
