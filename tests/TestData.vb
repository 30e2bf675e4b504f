''' <summary>
''' Small input files for the tests. The linked triple is AGCR (protein 1, 10-13), SPCDEK (protein
''' 2, 20-25) and EWCFHCK (protein 1, 3-9), joined by two Cys-Cys links. Its masses are worked out
''' by hand from the residue masses that Form1_Load sets.
''' </summary>
Public Module TestData

    Public Const Sequences As String = ">P1 first test protein" & vbLf & "MKEWCFHCKAGCRLL" & vbLf &
        ">P2 second test protein" & vbLf & "GYCWNCHRPPSTVVLLDDKSPCDEK" & vbLf

    ' A + G + C + R, S + P + C + D + E + K, E + W + C + F + H + C + K
    Public Const AGCR As Double = 71.037114 + 57.021464 + 103.00919 + 156.10111
    Public Const SPCDEK As Double = 87.032029 + 97.052764 + 103.00919 + 115.02694 + 129.04259 + 128.09496
    Public Const EWCFHCK As Double = 129.04259 + 186.07931 + 103.00919 + 147.06841 + 137.05891 + 103.00919 + 128.09496

    ' Three peptides, two cross-linkers and three H3O: 2030.80192 with Cys-Cys, 2310.96558 with DSS.
    Public Const Linked As Double = AGCR + SPCDEK + EWCFHCK + 2 * -3.02158 + 3 * 19.01839
    Public Const LinkedDSS As Double = AGCR + SPCDEK + EWCFHCK + 2 * 137.06025 + 3 * 19.01839

    ''' <summary>
    ''' The DX list: a mass that fits nothing (5 min), the linked mass measured 0.9 ppm low at 20
    ''' min, where its spectrum is, and again at 30 min, where there is none.
    ''' </summary>
    Public Const DXList As String = "1000.00000" & vbTab & "1" & vbTab & "5.0" & vbLf &
        "2030.80000" & vbTab & "2" & vbTab & "20.0" & vbLf &
        "2030.80000" & vbTab & "3" & vbTab & "30.0" & vbLf

    ''' <summary>What Run lists for the linked triple against its spectrum, after its running number.</summary>
    Public Const LinkedRow As String = "  2030.80192  .9 ppm (K)AGCR(L)  1  10-13  (K)SPCDEK(-)  2  20-25  (K)EWCFHCK(A)  1  3-9"

    ''' <summary>
    ''' The scores of LinkedRow: of its four matched ions (AGCR's b2 and y2 and its cleavage ion
    ''' with CLcl1, 1clcl1, and that ion's complement, 31clcl1), at charge 2 4 / (2*3 + 2*5) * 100 /
    ''' 2 = 12.5, shown as 13; 400 of the 500 intensity; flags 1 and 5.
    ''' </summary>
    Public Const LinkedScores As String = "  13  80 1...1..."

    ''' <summary>Form1 with the sequences, the DX list and the given MGF file loaded, in that order.</summary>
    Public Function Loaded(ByVal spectra As String) As FormDriver
        Dim d As New FormDriver()
        d.Click("Button3", d.WriteFile("seq.txt", Sequences))
        d.Click("Button4", d.WriteFile("dx.txt", DXList))
        d.Click("Button5", d.WriteFile("spectra.mgf", spectra))
        Return d
    End Function

    ''' <summary>
    ''' An MGF file whose last spectrum is that of the linked triple at charge 2 and 1200 s, after
    ''' the given number of other spectra of twelve peaks each, with the given line end.
    ''' </summary>
    Public Function Mgf(ByVal others As Integer, ByVal lineEnd As String) As String
        Dim lines As New List(Of String)
        For s As Integer = 1 To others
            lines.AddRange({"BEGIN IONS", "TITLE=other" & s, "PEPMASS=" & (600 + s) & ".5 900", "CHARGE=2+", "RTINSECONDS=" & 60 * s, "SCANS=" & s})
            For n As Integer = 1 To 12
                lines.Add((100 * n + s) & ".12345 " & (10 * n))
            Next
            lines.Add("END IONS")
        Next
        ' PEPMASS is (2030.80193 + H) / 2, and the peaks: AGCR's b2 (A + G + H) and y2 (C + R + H3O),
        ' a peak that fits nothing, AGCR + CLcl1 + H2O + H, and the whole triple less that ion.
        lines.AddRange({"BEGIN IONS", "TITLE=linked", "PEPMASS=1015.90488 5000", "CHARGE=2+", "RTINSECONDS=1200", "SCANS=7",
                        "129.06641 100", "200.00000 100", "278.12869 100", "372.19956 100", "1659.61022 100", "END IONS"})
        Return String.Join(lineEnd, lines) & lineEnd
    End Function

End Module
