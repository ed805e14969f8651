' Build tool: lays the pages' static markup into the Win32 resource 101 (RT_RCDATA) of a .res file,
' which App.vbproj embeds in App.dll for ReadStringResource and WriteUTF8ResourceString.
' Usage: MakeRes <markup file> <.res file>. In the markup file a line "#@ offset size" starts a chunk:
' the text up to the next such line, padded with spaces at the end of its last line but one to exactly size bytes.
' Lines before the first chunk are comments; the bytes between chunks are spaces.

Module MakeRes
    Sub Main(args As String())
        Dim chunks = File.ReadAllText(args(0)).Replace(vbCrLf, vbLf).TrimEnd(ChrW(10)).Split({vbLf & "#@ "}, StringSplitOptions.None).Skip(1)
        Dim data = Enumerable.Repeat(CByte(32), chunks.Max(Function(c) CInt(c.Split(" "c, ChrW(10))(0)) + CInt(c.Split(" "c, ChrW(10))(1)))).ToArray()
        For Each chunk In chunks
            Dim head = chunk.Substring(0, chunk.IndexOf(vbLf)).Split(" "c)
            Dim body = chunk.Substring(chunk.IndexOf(vbLf) + 1)
            Dim pad = CInt(head(1)) - Encoding.UTF8.GetByteCount(body)
            If pad < 0 Then Throw New Exception("The chunk at " & head(0) & " is " & -pad & " bytes too long")
            Encoding.UTF8.GetBytes(body.Insert(Math.Max(body.LastIndexOf(vbLf), 0), New String(" "c, pad))).CopyTo(data, CInt(head(0)))
        Next
        Using w As New BinaryWriter(File.Create(args(1)))
            ' An empty entry, then the header of the data entry: type &HFFFF 10, name &HFFFF 101, memory flags &H30
            For Each value In {0, 32, &HFFFF, &HFFFF, 0, 0, 0, 0, data.Length, 32, &HAFFFF, &H65FFFF, 0, &H30, 0, 0}
                w.Write(value)
            Next
            w.Write(data)
        End Using
    End Sub
End Module
