''' <summary>
''' Drives Form1 through FormDriver as a user would: files are loaded with Button3, Button4 and
''' Button5, Button1 runs the match, and the tests read ListBox1, the messages and the written file.
''' Most tests start from Loaded, which loads sequences, DX list and MGF in that order. One test
''' loads the MGF file first instead, and another places the linked spectrum after six others, with
''' either line end.
''' </summary>
Public Class RunTests

    <Fact>
    Public Sub ProteinsAreListedWithTheirResidueCounts()
        Using d As New FormDriver()
            ' With no sequence file loaded, the list holds one protein of 24 residues, the length
            ' of the sample sequence in TextBox9.
            d.Click("Button2")
            Assert.Equal({"   1" & Space(18) & "24"}, d.Rows(d.Find(Of ListBox)("ListBox4")))
            d.Click("Button3", d.WriteFile("seq.txt", Sequences))
            d.Click("Button2")
            ' MKEWCFHCKAGCRLL has 15 residues and GYCWNCHRPPSTVVLLDDKSPCDEK has 25; each count
            ' follows the padded protein number and 18 spaces.
            Assert.Equal({"   1" & Space(18) & "15", "   2" & Space(18) & "25"}, d.Rows(d.Find(Of ListBox)("ListBox4")))
        End Using
    End Sub

    <Fact>
    Public Sub RunListsTheLinkedTripleAndWritesItToAFile()
        Using d As FormDriver = Loaded(Mgf(0, vbLf))
            ' With CheckBox4 checked, Run also writes its list to a file in d.Folder, as the last
            ' message reports.
            d.Ui(Sub() d.Find(Of CheckBox)("CheckBox4").Checked = True)
            d.Click("Button1")
            Dim rows As List(Of String) = d.Rows(d.Find(Of ListBox)("ListBox1"))
            ' The 1000.00 DX line fits no peptide mass, so its row is tab-separated and reports
            ' zero matches.
            Assert.Contains("1" & vbTab & "1000.00" & vbTab & "Number of matches by mass:  0", rows)
            Assert.Contains(rows, Function(r) r.StartsWith("2  2030.80  ") AndAlso r.EndsWith(LinkedRow & LinkedScores))
            ' At 30 min there is no spectrum, so the row has no scores.
            Assert.Contains(rows, Function(r) r.StartsWith("3  2030.80  ") AndAlso r.EndsWith(LinkedRow))
            ' Two DX masses, lines 2 and 3, have matches: each is counted once.
            Assert.Contains("Number of masses matched:  2", d.Messages)
            ' The same count appears both as a message and as a row of ListBox1.
            Assert.Contains(" 2 masses were matched", rows)
            Assert.Equal("Total list is written to file: " & d.Folder & "/dx_DXMSMS.txt", d.Messages.Last())
            ' The file row starts with the DX line, and gives the fragment score without the division by
            ' the charge, 4 / 16 * 100 = 25, each flag, and their count.
            Dim fields As String = String.Join(vbTab, {"", "2030.80192", ".9", "", "K", "AGCR", "L", "1", "10", "13", "", "K", "SPCDEK", "-", "2", "20", "25",
                                                       "", "K", "EWCFHCK", "A", "1", "3", "9", "25", "80", "1", "0", "0", "0", "1", "0", "0", "0", "2"})
            ' The file row starts with the DX line's three fields as read, then 2 and 2030.80, and
            ' ends with the fields built above.
            Assert.Contains(IO.File.ReadAllLines(IO.Path.Combine(d.Folder, "dx_DXMSMS.txt")),
                            Function(l) l.StartsWith("2030.80000" & vbTab & "2" & vbTab & "20.0" & vbTab & "2" & vbTab & "2030.80" & vbTab) AndAlso l.EndsWith(fields))
        End Using
    End Sub

    <Fact>
    Public Sub MgfFileLoadsBeforeTheOtherFiles()
        Using d As New FormDriver()
            ' PEPMASS with one decimal, 3.9 ppm off at charge 2, and its intensity after a space.
            d.Choose("ComboBox6", "10")
            ' Only PEPMASS is rounded here. The linked row must still get its scores, so the
            ' spectrum must still pair with the DX mass when ComboBox6 is 10.
            d.Click("Button5", d.WriteFile("spectra.mgf", Mgf(0, vbLf).Replace("PEPMASS=1015.90488", "PEPMASS=1015.9")))
            d.Click("Button3", d.WriteFile("seq.txt", Sequences))
            d.Click("Button4", d.WriteFile("dx.txt", DXList))
            d.Click("Button1")
            Assert.Contains(d.Rows(d.Find(Of ListBox)("ListBox1")), Function(r) r.StartsWith("2  2030.80  ") AndAlso r.EndsWith(LinkedRow & LinkedScores))
        End Using
    End Sub

    <Theory>
    <InlineData(vbLf)>
    <InlineData(vbCrLf)>
    Public Sub SpectraAreReadFromTheirOwnLines(ByVal lineEnd As String)
        ' Six spectra of other masses come first, so the linked block must be found by its own
        ' lines, not by its place in the file.
        Using d As FormDriver = Loaded(Mgf(6, lineEnd))
            d.Click("Button1")
            Dim list As ListBox = d.Find(Of ListBox)("ListBox1")
            Dim row As Integer = d.Rows(list).FindIndex(Function(r) r.StartsWith("2  2030.80  ") AndAlso r.EndsWith(LinkedRow & LinkedScores))
            Assert.True(row >= 0)
            d.Ui(Sub() list.SelectedIndex = row)
            d.Click("Button6")
            Dim block As List(Of String) = d.Rows(d.OtherWindows().Single().Controls.OfType(Of ListBox)().Single())
            ' The block runs from TITLE to END IONS: five header lines, five peaks and END IONS
            ' make 11, so a BEGIN IONS line or a line from a neighbouring spectrum would change
            ' the count.
            Assert.Equal("TITLE=linked", block.First())
            Assert.Equal("END IONS", block.Last())
            Assert.Equal(11, block.Count)
        End Using
    End Sub

End Class
