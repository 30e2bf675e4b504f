''' <summary>
''' Checks what Form1 shows on opening, before any file is loaded: Cys-Cys in ComboBox1, five preset
''' masses and the 24-residue sample sequence.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub WindowOpensWithCysCysAndTheSampleSequence()
        Using d As New FormDriver()
            Assert.Equal("Cys-Cys", d.Find(Of ComboBox)("ComboBox1").Text)
            Dim boxes() As String = {"TextBox12", "TextBox2", "TextBox3", "TextBox4", "TextBox5"}
            Dim masses() As String = {"-3.02158", "-33.98772", "31.97207", "-15.99492", "-18.01057"}
            For n As Integer = 0 To 4
                ' Each box is trimmed before it is compared, so padding around the value does not
                ' matter.
                Assert.Equal(masses(n), Trim(d.Find(Of TextBox)(boxes(n)).Text))
            Next
            Assert.Equal("TRTESTDIKRASSREADYLINKER", d.Find(Of TextBox)("TextBox9").Text)
        End Using
    End Sub

End Class
