' Stand-in for the file functions of Visual Basic's run-time library (Microsoft.VisualBasic.FileSystem)
' that the program calls by file number. Under Mono the library's Seek, after LineInput, counts two
' bytes for every line end, so a position taken in a file with LF line ends lies one byte further
' on for each line read before it. Here positions are true byte offsets counted from 1, for LF and
' CR LF files alike. As a module of the root namespace, its members are found before the library's
' by the program's own unqualified calls. Only the members that the program calls are here.
Module FileSystem

    Private ReadOnly files As New Dictionary(Of Integer, IO.FileStream)

    Sub FileOpen(ByVal FileNumber As Integer, ByVal FileName As String, ByVal Mode As OpenMode)
        If Mode = OpenMode.Output Then
            files(FileNumber) = New IO.FileStream(FileName, IO.FileMode.Create, IO.FileAccess.Write)
        Else
            files(FileNumber) = New IO.FileStream(FileName, IO.FileMode.Open, IO.FileAccess.Read)
        End If
    End Sub

    Sub FileClose(ByVal FileNumber As Integer)
        files(FileNumber).Dispose()
        files.Remove(FileNumber)
    End Sub

    Function EOF(ByVal FileNumber As Integer) As Boolean
        Return files(FileNumber).Position >= files(FileNumber).Length
    End Function

    ' Reads to the next line feed, and returns the line without it and without a carriage return
    ' before it.
    Function LineInput(ByVal FileNumber As Integer) As String
        Dim file As IO.FileStream = files(FileNumber)
        If file.Position >= file.Length Then Throw New IO.EndOfStreamException()
        Dim bytes As New List(Of Byte)
        Dim b As Integer = file.ReadByte()
        Do Until b = -1 OrElse b = 10
            bytes.Add(CByte(b))
            b = file.ReadByte()
        Loop
        If bytes.Count > 0 AndAlso bytes(bytes.Count - 1) = 13 Then bytes.RemoveAt(bytes.Count - 1)
        Return System.Text.Encoding.Default.GetString(bytes.ToArray())
    End Function

    ' The position of the next byte to be read, counted from 1.
    Function Seek(ByVal FileNumber As Integer) As Long
        Return files(FileNumber).Position + 1
    End Function

    Sub Seek(ByVal FileNumber As Integer, ByVal Position As Long)
        files(FileNumber).Position = Position - 1
    End Sub

    ' Writes the text and a CR LF line end, as the library does.
    Sub PrintLine(ByVal FileNumber As Integer, ByVal Output As String)
        Dim bytes() As Byte = System.Text.Encoding.Default.GetBytes(Output & vbCrLf)
        files(FileNumber).Write(bytes, 0, bytes.Length)
    End Sub

End Module
