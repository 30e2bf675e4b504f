' Builds every sub-sequence of the loaded protein sequences with its mass and keeps those passing
' DS_Condition, NMDS_Condition and CLS_Condition in a mass-sorted table (pml, pepi, pepj, pepk).
' Each measured mass in mdx is then matched against sets of three table entries plus twice CLM(CL)
' and three H3O. Run scans all masses twice: first only counting hits, then checking each hit with
' Find_MSMS_L and Fragments_Match_L and passing results to Output. The condition and check
' routines read the form-level i, j, k, p, q, r and p2, q2, r2, so those are set before each call.
' Show_MSMS lists one stored spectrum from the MGF file and draws its peaks in a new window.
Option Strict Off
Option Explicit On
Imports System.Math

Partial Public Class Form1
	Inherits System.Windows.Forms.Form

    Private Sub Run(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Update_sequences()
        CL_Change()
        ListBox1.Items.Clear()

        ' The output name replaces the last four characters of filename2. Example: data.txt
        ' becomes data_DXMSMS.txt. File 1 stays open until the end of Run.
        If CheckBox4.CheckState = CheckState.Checked Then FileOpen(1, Mid(filename2, 1, Len(filename2) - 4) & "_DXMSMS.txt", OpenMode.Output)
        'make masses
        Dim u As Long, c1, c2, c3 As Long
        Dim a1 As Integer
        ' prpm is cleared for every protein so that the ReDim below builds a fresh table sized for
        ' the current nmax.
        For k = 1 To npr
            pr(k).prpm = Nothing
        Next k
        ' Peptide length is bounded by the last mass mdx(ndx) less CLM(CL) and H2O, divided by 57.
        ' Example: 2000 - 200 - 18 = 1782, Int(1782 / 57) + 1 = 32.
        nmax = Int((mdx(ndx) - CLM(CL) - H2O) / 57.0#) + 1
        ' cmasshmax is the upper limit that a single kept peptide's mass must stay under at the
        ' check further down.
        cmassmax = mdx(ndx) - CLM(CL) - H2O - H2O - H - H
        cmasshmax = cmassmax + H
        For k = 1 To npr
            ' Row 1 of prpm holds each residue's mass, looked up in a by the character code of the
            ' letter. Row i will hold the mass of the i residues starting at column j.
            ReDim pr(k).prpm(nmax, nr(k))
            For j = 1 To nr(k)
                pr(k).prpm(1, j) = a(Asc(pr(k).prseq(j)))
            Next j
        Next k
        ' Three one-residue entries are appended after the real proteins, each flanked by "-" at
        ' positions 0 and 2, carrying CLde(CL), -0.98402 and CLi(CL), so these masses can fill a
        ' peptide slot in the matching.
        ReDim Preserve nr(npr + 3)
        For k = 1 To 3
            nr(npr + k) = 1
            ReDim Preserve pr(npr + k).prseq(nr(npr + k) + 1)
            ReDim Preserve pr(npr + k).prpm(nmax, nr(npr + k))
            pr(npr + k).prseq(0) = "-"
            pr(npr + k).prseq(nr(npr + k) + 1) = "-"
        Next k
        pr(npr + 1).prseq(1) = "O"
        pr(npr + 2).prseq(1) = "n"
        pr(npr + 3).prseq(1) = "i"
        pr(npr + 1).prpm(1, 1) = CLde(CL)
        pr(npr + 2).prpm(1, 1) = -0.98402
        pr(npr + 3).prpm(1, 1) = CLi(CL)
        npr = npr + 3
        ' Each longer window adds one residue to the window one shorter, e.g. prpm(3, j) = prpm(2,
        ' j) + prpm(1, j + 2). For the appended entries nr is 1, so only row 1 exists.
        For k = 1 To npr
            For i = 2 To nmax
                For j = 1 To nr(k) - i + 1
                    pr(k).prpm(i, j) = pr(k).prpm(i - 1, j) + pr(k).prpm(1, j + i - 1)
                Next j
            Next i
        Next k
        npep = 0
        Dim cn As New List(Of Long)
        ' Only the real proteins are scanned. The condition functions read the form-level i, j and
        ' k, which is why the loop counters are copied into them first.
        For c3 = 1 To npr - 3
            For c2 = 1 To nmax
                For c1 = 1 To nr(c3) - c2 + 1
                    i = c2
                    j = c1
                    k = c3
                    If DS_Condition() Then
                        If NMDS_Condition() Then
                            If CLS_Condition() Then
                                If pr(c3).prpm(c2, c1) < cmasshmax Then
                                    ' The key packs mass (truncated to five decimals), length,
                                    ' start and protein into one Long. Example: 1234.56789, length
                                    ' 12, start 345, protein 7 give 1234567891203450007. Start and
                                    ' protein must stay below 10000, length below 100, and mass
                                    ' below about 92233 so the product fits in a Long.
                                    u = Int(pr(c3).prpm(c2, c1) * 100000.0#)
                                    u = u * 10000000000L
                                    u = u + c2 * 100000000
                                    u = u + c1 * 10000
                                    u = u + c3
                                    cn.Add(u)
                                    npep = npep + 1
                                End If
                            End If
                        End If
                    End If
                Next c1
            Next c2
        Next c3
        ' Sorting the keys orders candidates by truncated mass, with length, start and protein
        ' breaking ties.
        cn.Sort()

        ' Indices 0 to 2 hold the three appended entries in fixed order. Sorted candidates start
        ' at index 3, so pml rises only from there on.
        npep = npep + 3
        ReDim pml(npep), pepi(npep), pepj(npep), pepk(npep)
        pml(0) = CLi(CL)
        pepi(0) = 1
        pepj(0) = 1
        pepk(0) = npr
        pml(1) = -0.98402
        pepi(1) = 1
        pepj(1) = 1
        pepk(1) = npr - 1
        pml(2) = CLde(CL)
        pepi(2) = 1
        pepj(2) = 1
        pepk(2) = npr - 2
        For i1 = 3 To npep - 1
            ' Decoding reverses the packing by integer division and remainders: mass from the top
            ' digits, then length, start and protein.
            u = cn(i1 - 3) \ 10000000000L
            pml(i1) = u / 100000.0#
            pepi(i1) = (cn(i1 - 3) - u * 10000000000L) \ 100000000L
            u = cn(i1 - 3) \ 100000000L
            pepj(i1) = (cn(i1 - 3) - u * 100000000L) \ 10000L
            u = cn(i1 - 3) \ 10000L
            pepk(i1) = cn(i1 - 3) - u * 10000L
        Next i1
        MsgBox(Str(npep) & " satisfying conditions peptides of length up to " & Str(nmax))
        ListBox1.Items.Add(Str(npep) & " satisfying conditions peptides.")
        ListBox1.Items.Add("Start time: " & TimeString)
        start = Now
        i5start = 0
        i5end = npep - 1
        ' These boxes limit which table entries may be the first partner i5: all by default, 1 to
        ' 2, 0 only, or 0 to 2 when both are checked.
        If CheckBox1.CheckState = CheckState.Checked Then i5start = 1 : i5end = 2
        If CheckBox2.CheckState = CheckState.Checked Then i5start = 0 : i5end = 0
        If CheckBox1.CheckState = CheckState.Checked And CheckBox2.CheckState = CheckState.Checked Then i5start = 0 : i5end = 2
        Dim npm, i7, m As Integer
        Dim pepline, pepseq As String

        npm = 0
        ' Each entry passing CLSN_Condition is listed with a running number, its mass, its
        ' sequence between the flanking residues in parentheses, its protein number and its
        ' residue range.
        For i7 = 0 To npep - 1
            i = pepi(i7)
            j = pepj(i7)
            k = pepk(i7)
            If CLSN_Condition() Then
                npm = npm + 1
                pepline = Format(npm, "######") & "  " & Format(pml(i7), "######.00000") & "  "
                pepseq = ""
                For m = 1 To i
                    pepseq = pepseq & pr(k).prseq(j - 1 + m)
                Next m
                pepline = pepline & "(" & pr(k).prseq(j - 1) & ")" & pepseq & _
                "(" & pr(k).prseq(j + i) & ")  " & Format(k, "###") & "  " & Format(j, "###") & "-" & Format(j + i - 1, "###") & "  "
                ListBox1.Items.Add(pepline)
            End If
        Next i7
        MsgBox(Str(npm) & " peptides with 2 CL sites")
        Dim masse, min_mass, dmassesi As Double
        Dim b, b1, ip As Integer
        nmm = 0
        For ii = 1 To ndx
            ' The measured mass is shifted by se ppm and the tolerance masst is mt ppm of it.
            ' Example: 2000 with se 5 gives 2000.01; mt 10 then gives about 0.02.
            mass = mdx(ii) * (1.0# + se / 1000000.0#)
            n = Int((mass - CLM(CL) - H2O) / 57.0#) + 1
            masst = mass / 1000000.0# * mt
            nm = 0
            For ip = 0 To npep - 1
                i = pepi(ip)
                j = pepj(ip)
                k = pepk(ip)
                If CLSN_Condition() Then
                    p2 = pepi(ip)
                    q2 = pepj(ip)
                    r2 = pepk(ip)
                    ' cmass is what the other two partners must add up to once the ip peptide, two
                    ' CLM(CL) and three H3O are taken away.
                    cmass = mass - 2 * CLM(CL) - 3 * H3O - pml(ip)
                    ' a1 becomes the first index whose mass exceeds cmass + 20, or the last index
                    ' if none does. The downward scan starts there.
                    a1 = npep - 1
                    For i8 = 0 To npep - 1
                        If pml(i8) > cmass + 20 Then
                            a1 = i8
                            GoTo 100
                        End If
                    Next i8
100:                b1 = a1
                    For i5 = i5start To i5end
                        masse = pml(i5)
                        ' For cmass 2000, masst 0.02 and pml(i5) 500, the second partner must lie
                        ' strictly between 1499.98 and 1500.02.
                        min_mass = cmass - masst - masse
                        masse = cmass + masst - masse
                        ' The jump to 200 leaves the i5 loop for this ip, so the remaining i5
                        ' values are not tried.
                        If pml(i5) > masse Then GoTo 200
                        ' The scan runs down to index 1, so entry 0 is never the second partner.
                        For i6 = a1 To 1 Step -1
                            dmassesi = pml(i6)
                            ' Entries above the window are passed over. The first entry below
                            ' min_mass ends the scan, and a1 goes back to b1 for the next i5.
                            If dmassesi < masse Then
                                a1 = i6
                                ' b is reset just before its test, so b1 follows a1 on every hit.
                                b = 0
                                If dmassesi > min_mass Then
                                    If b = 0 Then
                                        b1 = a1
                                    End If
                                    b = b + 1
                                    nm = nm + 1
                                Else
                                    a1 = b1
                                    GoTo 300
                                End If
                            End If
                        Next i6
300:                Next i5
200:
                End If
            Next ip
            ' nmm counts measured masses with at least one hit, and nm is the hit count for this
            ' mass.
            If nm = 0 Then
            Else : nmm = nmm + 1
            End If
            ListBox1.Items.Add(Format(ii, "#####") & "" & vbTab & Format(mdx(ii), "######.00") & "" & vbTab & "Number of matches by mass: " & Str(nm))
        Next ii
        ListBox1.Items.Add("End time: " & TimeString)
        ListBox1.Items.Add("Run time: " & Now.Subtract(start).ToString("hh\:mm\:ss"))
        MsgBox("Number of masses matched: " & Str(nmm))

        ListBox1.Items.Add("Start time: " & TimeString)
        start = Now
        nmm = 0
        ' The second pass repeats the same search, adding the MS/MS checks for each hit.
        For ii = 1 To ndx
            mass = mdx(ii) * (1.0# + se / 1000000.0#)
            n = Int((mass - CLM(CL) - H2O) / 57.0#) + 1
            masst = mass / 1000000.0# * mt
            nm = 0
            For ip = 0 To npep - 1
                i = pepi(ip)
                j = pepj(ip)
                k = pepk(ip)
                If CLSN_Condition() Then
                    p2 = pepi(ip)
                    q2 = pepj(ip)
                    r2 = pepk(ip)
                    cmass = mass - 2 * CLM(CL) - 3 * H3O - pml(ip)
                    a1 = npep - 1
                    For i8 = 0 To npep - 1
                        If pml(i8) > cmass + 20 Then
                            a1 = i8
                            GoTo 1000
                        End If
                    Next i8
1000:               b1 = a1
                    For i5 = i5start To i5end
                        masse = pml(i5)
                        min_mass = cmass - masst - masse
                        masse = cmass + masst - masse
                        If pml(i5) > masse Then GoTo 1100
                        For i6 = a1 To 1 Step -1
                            dmassesi = pml(i6)
                            If dmassesi < masse Then
                                a1 = i6
                                b = 0
                                If dmassesi > min_mass Then
                                    If b = 0 Then
                                        b1 = a1
                                    End If
                                    b = b + 1
                                    nm = nm + 1
                                    ' i, j, k take the first partner (i5) and p, q, r the second
                                    ' (i6), while p2, q2, r2 still hold the ip peptide.
                                    i = pepi(i5)
                                    j = pepj(i5)
                                    k = pepk(i5)
                                    p = pepi(i6)
                                    q = pepj(i6)
                                    r = pepk(i6)
                                    If i > 0 Then
                                        If Find_MSMS_L() Then Fragments_Match_L()
                                    End If
                                    If i > 0 Then
                                        ' Output is called only when nclcl has reached nclclmin.
                                        If nclcl >= nclclmin Then Output()
                                    End If
                                Else
                                    a1 = b1
                                    GoTo 1200
                                End If
                            End If
                        Next i6
1200:               Next i5
1100:
                End If
            Next ip
            If nm = 0 Then
            Else : nmm = nmm + 1
            End If
        Next ii
        ListBox1.Items.Add("check is completed")
        ListBox1.Items.Add(Str(nmm) & " masses were matched")
        ListBox1.Items.Add("End time: " & TimeString)
        ListBox1.Items.Add("Run time: " & Now.Subtract(start).ToString("hh\:mm\:ss"))
        ' File 1 is closed and reported only when CheckBox4 opened it at the start.
        If CheckBox4.CheckState = CheckState.Checked Then FileClose(1)
        If CheckBox4.CheckState = CheckState.Checked Then MsgBox("Total list is written to file: " & Mid(filename2, 1, Len(filename2) - 4) & "_DXMSMS.txt")

    End Sub
    ''' <summary>
    ''' Opens a window with the raw spectrum text on the right and a 600 by 400 pixel stick plot on
    ''' the left; nothing is shown unless Find_MSMS_L returns True.
    ''' </summary>
    Private Sub Show_MSMS()
        Dim f1 As New Form ' Create the form
        Dim ListBox As New ListBox ' Create the ListBox

        Dim x, y As Integer
        y = 20
        x = 20 'left and upper corner coordinates

        If Find_MSMS_L() Then

            ' Add some Stuff To the form
            f1.Text = "MS/MS spectrum view"
            f1.Width = 950
            f1.Height = 800
            ' Show the form
            f1.Show()
            ' Add the ListBox to the form

            f1.Controls.Add(ListBox)
            ' Size and position the ListBox
            ListBox.Location = New Point(770, y)
            ListBox.Width = 150
            ListBox.Height = 740
            ListBox.Font = New Drawing.Font("Courier New", 8.25)
            ListBox.HorizontalScrollbar = True

            FileOpen(4, MGF_filename, OpenMode.Input)
            ' Reading starts at the stored offset ps(pn) and stops after the first line beginning
            ' with "E", which is kept in the list, or at end of file.
            Seek(4, ps(pn))
            Do While Not EOF(4)
                line = LineInput(4)
                ListBox.Items.Add(line)
                If Mid(line, 1, 1) = "E" Then Exit Do
            Loop
            FileClose(4)
            ' Draw on the form
            Dim Fnt3 As New Font("Courier New", 8.25)
            Dim Graf1 As Graphics
            Graf1 = f1.CreateGraphics()
            ' The axes meet at (20, 420): the horizontal one runs 600 pixels to the right, the
            ' vertical one up to y = 20.
            Graf1.DrawLine(Pens.Black, x, 400 + y, 600 + x, 400 + y)
            Graf1.DrawLine(Pens.Black, x, y, x, 400 + y)
            Dim s As String
            ' The y-axis label is maxfri cut at the decimal point, keeping only the whole part.
            s = Str(maxfri)
            pp = InStr(s, ".")
            If pp > 0 Then s = Mid(s, 1, pp - 1)
            Graf1.DrawString(s, Fnt3, Brushes.Black, x, y)
            Dim xx, xx1, y1, y2 As Integer
            For i1 = 1 To nfr
                ' Positions scale against frm(nfr) and heights against maxfri. Example: frm 500 of
                ' 1000 gives x = 320; intensity 50 of 200 gives a top at 420 - 100 = 320.
                xx = x + Round(frm(i1) * 600 / frm(nfr))
                xx1 = xx
                y1 = y + 400
                y2 = y + 400 - fri(i1) * 400 / maxfri
                Graf1.DrawLine(Pens.Black, xx, y1, xx1, y2)
            Next i1
            Graf1.Dispose()
            Fnt3.Dispose()

        End If
    End Sub

End Class
