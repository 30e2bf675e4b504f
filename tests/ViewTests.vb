Public Class ViewTests

    <Fact>
    Public Sub SpectrumViewShowsTheRowsPeptidesSpectrumAndPlot()
        Using d As FormDriver = Loaded(Mgf(0, vbLf))
            d.Click("Button1")
            ' Run's last step was on protein 2, which holds the heaviest peptide with two sites.
            Assert.Equal(2, d.Field("r2"))
            Dim list As ListBox = d.Find(Of ListBox)("ListBox1")
            Dim rows As List(Of String) = d.Rows(list)
            ' With no row selected there is nothing to show.
            d.Click("Button6")
            Assert.Empty(d.OtherWindows())
            d.Ui(Sub() list.SelectedIndex = rows.FindIndex(Function(r) r.StartsWith("2  2030.80  ") AndAlso r.EndsWith(LinkedRow & LinkedScores)))
            d.Click("Button6")

            Dim view As Form = d.OtherWindows().Single()
            Assert.Equal("MS/MS spectrum view", view.Text)
            Dim table() As String = d.Ui(Function() view.Controls.OfType(Of RichTextBox)().Single().Lines)
            ' The third peptide with its four cleavage-ion complements, and its b3 and y4 ions at charge 1.
            Assert.Contains("(K)EWCFHCK(A)  1  3-9  1659.61  1593.65  1387.52  1321.56", table)
            Assert.Contains("b3  C   419.14   822.30  1094.39  1497.56  y4  F   387.18   790.35  1062.44  1465.60", table)
            Assert.Equal("TITLE=linked", d.Rows(view.Controls.OfType(Of ListBox)().Single()).First())
            ' The peak at 129.07 matched and is drawn red at x = 20 + 129.07 * 600 / 1659.61; the one at
            ' 200 did not, and is black.
            Dim plot As Bitmap = d.Ui(Function() CType(view.BackgroundImage.Clone(), Bitmap))
            Assert.Equal(Color.Red.ToArgb(), plot.GetPixel(67, 300).ToArgb())
            Assert.Equal(Color.Black.ToArgb(), plot.GetPixel(92, 300).ToArgb())

            d.Ui(Sub() list.SelectedIndex = rows.FindIndex(Function(r) r.StartsWith("3  2030.80  ")))
            d.Click("Button6")
            Assert.Equal("MSMS spectrum is not found.", d.Messages.Last())
            ' A row that is not a result, such as a mass's count of matches.
            d.Ui(Sub() list.SelectedIndex = rows.FindIndex(Function(r) r.StartsWith("2" & vbTab)))
            d.Click("Button6")
            Assert.Equal(2, d.Messages.Where(Function(m) m = "MSMS spectrum is not found.").Count())
        End Using
    End Sub

    <Fact>
    Public Sub TableRowsPastTheShorterPeptideMatchNoPeaks()
        ' The peak that fits nothing becomes AGCR's b3 at charge 1, A + G + C + H.
        Using d As FormDriver = Loaded(Mgf(0, vbLf).Replace("200.00000 100", "232.07560 100"))
            d.Click("Button1")
            Dim list As ListBox = d.Find(Of ListBox)("ListBox1")
            d.Ui(Sub() list.SelectedIndex = d.Rows(list).FindIndex(Function(r) r.StartsWith("2  2030.80  ") AndAlso r.Contains(LinkedRow)))
            d.Click("Button6")
            ' AGCR has fragments up to b3; the table's rows 4 and 5 are SPCDEK's alone.
            Assert.Equal("1b3+1", CType(d.Field("frmms"), String())(2))
        End Using
    End Sub

End Class
