Public Class RuleTests

    ''' <summary>The number of peptides that Run reports, less the three entries it always adds.</summary>
    Private Shared Function Peptides(ByVal d As FormDriver) As Integer
        d.Messages.Clear()
        d.Click("Button1")
        Return CInt(Val(d.Messages(0))) - 3
    End Function

    <Fact>
    Public Sub MissedCleavagesAreCountedUpToOrExactly()
        Using d As FormDriver = Loaded(Mgf(0, vbLf))
            d.Choose("ComboBox2", "KR")
            d.Choose("ComboBox4", "0")
            Dim none As Integer = Peptides(d)
            d.Choose("ComboBox4", "1")
            Dim upToOne As Integer = Peptides(d)
            d.Ui(Sub() d.Find(Of CheckBox)("CheckBox3").Checked = False)
            Dim exactlyOne As Integer = Peptides(d)
            Assert.InRange(none, 1, upToOne - 1)
            Assert.Equal(upToOne, none + exactlyOne)
        End Using
    End Sub

    <Fact>
    Public Sub LeastCleavageIonsHideRowsWithFewer()
        Using d As FormDriver = Loaded(Mgf(0, vbLf))
            ' The linked row has two cleavage ions, flags 1 and 5; with sites KR it is the last
            ' triple scored before the DX line that has no spectrum.
            d.Choose("ComboBox2", "KR")
            d.Choose("ComboBox9", "2")
            d.Click("Button1")
            Dim rows As List(Of String) = d.Rows(d.Find(Of ListBox)("ListBox1"))
            Assert.Contains(rows, Function(r) r.EndsWith(LinkedRow & LinkedScores))
            ' The row at 30 min has no spectrum and so no cleavage ions of its own.
            Assert.DoesNotContain(rows, Function(r) r.StartsWith("3  2030.80  "))
            d.Choose("ComboBox9", "3")
            d.Click("Button1")
            Assert.DoesNotContain(d.Rows(d.Find(Of ListBox)("ListBox1")), Function(r) r.Contains(LinkedRow))
        End Using
    End Sub

    <Fact>
    Public Sub DeadEndBoxKeepsOnlyDeadEndFirstPartners()
        Using d As FormDriver = Loaded(Mgf(0, vbLf))
            d.Ui(Sub() d.Find(Of CheckBox)("CheckBox1").Checked = True)
            d.Click("Button1")
            ' The first peptide of each result row, after its ppm error.
            Dim firsts As List(Of String) = d.Rows(d.Find(Of ListBox)("ListBox1")).Where(Function(r) r.Contains(" ppm (")).
                Select(Function(r) r.Split({" ppm "}, StringSplitOptions.None)(1).Split(" "c)(0)).ToList()
            Assert.NotEmpty(firsts)
            Assert.All(firsts, Sub(f) Assert.Contains(f, {"(-)O(-)", "(-)n(-)"}))
        End Using
    End Sub

End Class
