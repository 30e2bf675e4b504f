' Handles a click on Button6 by opening a new window that compares computed fragment masses for
' the row selected in ListBox1 with a stored spectrum. The row is split into space-separated
' fields, which set shared fields such as ii, k, j, i, r, q, p, r2, q2, p2 and ppms. Rows ending
' in " ." go to Show_MSMS instead. Only when Find_MSMS_L returns True, and after Fragments_Match_L
' has run, does the handler list the raw spectrum lines, build a text table of masses for each
' charge from 1 to pc(pn), and draw a peak plot. While the table is built, fragment masses are
' tested against each peak frm(i2) within frmt(i2), and labels are written to frmms and flags to
' frmm. The plot reads both, so the table must be built before the plot.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub drawR(ByVal sender As System.Object, ByVal e1 As System.EventArgs) Handles Button6.Click
        ' The window is only shown on the success path; on every early exit or failed lookup it is
        ' left unshown.
        Dim CF As New System.Windows.Forms.Form
        Dim ListBox9 As New ListBox 'MGF file spectrum
        ' A blank selection ends the handler before any parsing.
        line = ListBox1.SelectedItem
        If line = "" Then Exit Sub
        Dim xs, ys As Integer
        xs = 20
        ys = 20
        ' Runs of spaces are collapsed to one, so that Split with its default space delimiter
        ' gives exactly one element per column. For example, "12   3.4" becomes "12 3.4". Tabs are
        ' left as they are.
        While InStr(1, line, "  ") <> 0
            line = Replace(line, "  ", " ")
        End While
        sl = Split(line)
        Dim sl1() As String
        ' A row ending in " ." is a different kind of row. Only the part of the first field before
        ' a tab is used as ii, and the display is handed to Show_MSMS.
        If Mid(line, Len(line) - 1, 2) = " ." Then
            sl1 = Split(sl(0), vbTab)
            ii = Val(sl1(0))
            Call Show_MSMS()
            Exit Sub
        End If
        ' A row ending in a tab has no spectrum to show.
        If Mid(line, Len(line), 1) = vbTab Then
            MsgBox("MSMS spectrum is not found.")
            Exit Sub
        End If
        ' Rows that are not results, such as a peptide or a mass's count, have fewer fields.
        If UBound(sl) < 14 Then MsgBox("MSMS spectrum is not found.") : Exit Sub
        ' Fields are read by fixed position: 0 gives ii, 4 gives the ppm text (kept as a string
        ' for display), and 7 gives k. Field 8 is a "start-end" range, so "15-22" gives j = 15 and
        ' a count of i = 22 - 15 + 1 = 8.
        ii = Val(sl(0))
        ppms = sl(4) 'delta mass in ppm
        k = Val(sl(7)) ' pointer to protein
        sl1 = Split(sl(8), "-")
        j = Val(sl1(0)) ' start-position within protein
        i = Val(sl1(1)) - j + 1 ' length of peptide
        ' The second and third segments are read the same way: r and the range in field 11 give q
        ' and p, and r2 and the range in field 14 give q2 and p2.
        r = Val(sl(10))
        sl1 = Split(sl(11), "-")
        q = Val(sl1(0))
        p = Val(sl1(1)) - q + 1
        r2 = Val(sl(13))
        sl1 = Split(sl(14), "-")
        q2 = Val(sl1(0))
        p2 = Val(sl1(1)) - q2 + 1

        ' The table below reads frm, frmt and nfr, and the spectrum listing reads ps(pn). This
        ' handler never assigns any of these, so it relies on the state left by these two calls.
        If Find_MSMS_L() = True Then
            Fragments_Match_L()
            CF.Text = "MS/MS spectrum view"
            CF.Width = 950
            CF.Height = 800
            CF.Show()
            CF.Controls.Add(ListBox9)
            ' The list sits at x = 770, to the right of the text table, which spans x = 20 to 750.
            ListBox9.Location = New Point(770, ys) : ListBox9.Width = 150 : ListBox9.Height = 740
            ListBox9.Font = New System.Drawing.Font("Courier New", 8.25)
            ListBox9.HorizontalScrollbar = True
            ' File number 4 is opened and positioned at ps(pn). Lines are copied until the first
            ' one beginning with "E", and that line is included. The file is closed before the
            ' table is built.
            FileOpen(4, MGF_filename, OpenMode.Input)
            Seek(4, ps(pn))
            While (EOF(4) = False)
                line = LineInput(4)
                ListBox9.Items.Add(line)
                If Mid(line, 1, 1) = "E" Then
                    Exit While
                End If
            End While
            FileClose(4)

            Dim RichTextBox9 As New System.Windows.Forms.RichTextBox
            CF.Controls.Add(RichTextBox9)
            RichTextBox9.Location = New Point(xs, 450)
            RichTextBox9.Width = 730
            RichTextBox9.Height = 300
            RichTextBox9.Font = New System.Drawing.Font("Courier New", 8.25)
            RichTextBox9.Multiline = True : RichTextBox9.ReadOnly = True

            ' The b/y table has n - 1 rows, so the longer of the first two segments sets the row
            ' count and the shorter one is padded with blanks.
            Dim n As Integer = Math.Max(i, p) 'max length of peptide
            ' Every mass in the tables is right-aligned in a 9-character field. A "######.00"
            ' value such as 1234.56 is 7 characters, so it gets two leading spaces.
            Dim length_format As Integer = 9
            RichTextBox9.Clear()
            ' mcl sums the three segment terms, CLM(CL) twice, and three each of H2O and H. Each
            ' charge block below starts from this total.
            mcl = pr(k).prpm(i, j) + pr(r).prpm(p, q) + pr(r2).prpm(p2, q2) + CLM(CL) + CLM(CL) + H2O + H2O + H2O + H + H + H

            ' There is one block of lines per charge i4. Its heading value is (mcl + H*(i4-1))/i4,
            ' so for i4 = 3 it is (mcl + 2H)/3, printed with five decimals.
            For i4 = 1 To pc(pn)
                RichTextBox9.AppendText(Format((mcl + H * (i4 - 1)) / i4, "######.00000") & "  +" & Format(i4, "#") & "  " & ppms & " ppm " & vbNewLine)

                Dim PPline As String = "" 'peptides with modification and other components s
                For g As Integer = 1 To i
                    PPline = PPline & pr(k).prseq(j - 1 + g)
                Next
                ' The segment prints residues prseq(j) to prseq(j+i-1), with the residues before
                ' and after it in parentheses. For j = 15 and i = 8, residues 15 to 22 are printed
                ' between 14 and 23, followed by k and "15-22".
                PPline = "(" & pr(k).prseq(j - 1) & ")" & PPline & "(" & pr(k).prseq(j + i) & ")" & "  " & Format(k, "###") & "  " & Format(j, "###") & "-" & Format(j + i - 1, "###")
                ' When CLcl1(CL) is zero, the line gets no mass fields, and the matching at 101 is
                ' skipped as well. This keeps the end-relative offsets from pointing at text that
                ' is not there.
                If CLcl1(CL) <> 0 Then
                    ' H + H*(i4-1) equals i4*H, so each value is (sum + i4*H)/i4. At i4 = 2 this
                    ' is (sum + 2H)/2. The same form is used for the b/y masses below.
                    m1clcl1 = (pr(k).prpm(i, j) + CLcl1(CL) + H2O + H + H * (i4 - 1)) / i4
                    m1clcl2 = (pr(k).prpm(i, j) + CLcl2(CL) + H2O + H + H * (i4 - 1)) / i4
                    PPline = PPline & "  " & Format((m1clcl1), "######.00") & "  " & Format((m1clcl2), "######.00")
                End If

                RichTextBox9.AppendText(PPline & vbNewLine)
                Dim dPPx As Integer 'beginning position of text PPline, for ref below 
                ' dPPx is the text length after the line just added, so these offsets count back
                ' from its end. The trailing line break counts as one character in the
                ' RichTextBox, and each mass prints as 7 characters such as 1234.56 after two
                ' spaces. -18 and -9 select the last two fields, each with a space before it; a
                ' mass of 10000 or more shifts them.
                dPPx = RichTextBox9.TextLength
                ' A peak matches only when it lies strictly within frmt(i2). A later match
                ' overwrites frmms(i2), so across all lines and charges the label kept is the last
                ' one matched. These first two segment blocks set only the label, not frmm.
                If CLcl1(CL) <> 0 Then
                    For i2 = 1 To nfr 'for each peak
                        If Math.Abs(m1clcl1 - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx - 18, 8)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmms(i2) = "1clcl1+" & Trim(Str(i4))
                        End If
                        If Math.Abs(m1clcl2 - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx - 9, 8)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmms(i2) = "1clcl2+" & Trim(Str(i4))
                        End If
                    Next
                End If

                'Peptide 2
                PPline = "" 'peptides with modification and other components s
                For g As Integer = 1 To p
                    PPline = PPline & pr(r).prseq(q - 1 + g)
                Next
                ' The second segment line is built exactly like the first, from r, q and p, and
                ' its two masses are highlighted at the same offsets from the end.
                PPline = "(" & pr(r).prseq(q - 1) & ")" & PPline & "(" & pr(r).prseq(q + p) & ")" & "  " & Format(r, "###") & "  " & Format(q, "###") & "-" & Format(q + p - 1, "###")
                If CLcl1(CL) <> 0 Then
                    ' This uses the same (sum + i4*H)/i4 form, with the second segment's term.
                    m2clcl1 = (pr(r).prpm(p, q) + CLcl1(CL) + H2O + H + H * (i4 - 1)) / i4
                    m2clcl2 = (pr(r).prpm(p, q) + CLcl2(CL) + H2O + H + H * (i4 - 1)) / i4
                    PPline = PPline & "  " & Format((m2clcl1), "######.00") & "  " & Format((m2clcl2), "######.00")
                End If

                RichTextBox9.AppendText(PPline & vbNewLine)
                dPPx = RichTextBox9.TextLength
                If CLcl1(CL) <> 0 Then
                    For i2 = 1 To nfr 'for each peak
                        If Math.Abs(m2clcl1 - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx - 18, 8)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmms(i2) = "2clcl1+" & Trim(Str(i4))
                        End If
                        If Math.Abs(m2clcl2 - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx - 9, 8)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmms(i2) = "2clcl2+" & Trim(Str(i4))
                        End If
                    Next
                End If

                'Peptide 3
                m31clcl1 = (mcl - (m1clcl1 * i4 - (i4 - 1) * H) + H * i4) / i4
                ' m1clcl1*i4 - (i4-1)*H undoes the charge form and leaves the first segment's sum
                ' plus one H. Subtracting that from mcl and adding i4*H before dividing gives the
                ' remainder at charge i4. At i4 = 1 this reduces to mcl - m1clcl1 + H.
                m31clcl2 = (mcl - (m1clcl2 * i4 - (i4 - 1) * H) + H * i4) / i4
                m32clcl1 = (mcl - (m2clcl1 * i4 - (i4 - 1) * H) + H * i4) / i4
                m32clcl2 = (mcl - (m2clcl2 * i4 - (i4 - 1) * H) + H * i4) / i4

                PPline = "" 'peptides with modification and other components s
                For g As Integer = 1 To p2
                    PPline = PPline & pr(r2).prseq(q2 - 1 + g)
                Next
                PPline = "(" & pr(r2).prseq(q2 - 1) & ")" & PPline & "(" & pr(r2).prseq(q2 + p2) & ")" & "  " & Format(r2, "###") & "  " & Format(q2, "###") & "-" & Format(q2 + p2 - 1, "###")
                ' Four remainder masses are appended: the first two come from the first segment's
                ' values and the last two from the second segment's.
                PPline = PPline & "  " & Format((m31clcl1), "######.00") & "  " & Format((m31clcl2), "######.00")
                PPline = PPline & "  " & Format((m32clcl1), "######.00") & "  " & Format((m32clcl2), "######.00")
                RichTextBox9.AppendText(PPline & vbNewLine)
                ' The four mass fields on this line are selected at -36, -27, -18 and -9 from its
                ' end, on the same 9-character layout.
                dPPx = RichTextBox9.TextLength
                ' Unlike the two blocks above, a match here also sets frmm(i2). The plot uses frmm
                ' to colour the bar and to draw its label.
                If CLcl1(CL) <> 0 Then
                    For i2 = 1 To nfr 'for each peak
                        If Math.Abs(m31clcl1 - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx - 36, 8)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmm(i2) = True
                            frmms(i2) = "31clcl1+" & Trim(Str(i4))
                        End If
                        If Math.Abs(m31clcl2 - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx - 27, 8)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmm(i2) = True
                            frmms(i2) = "31clcl2+" & Trim(Str(i4))
                        End If
                        If Math.Abs(m32clcl1 - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx - 18, 8)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmm(i2) = True
                            frmms(i2) = "32clcl1+" & Trim(Str(i4))
                        End If
                        If Math.Abs(m32clcl2 - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx - 9, 8)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmm(i2) = True
                            frmms(i2) = "32clcl2+" & Trim(Str(i4))
                        End If
                    Next
                End If

                'y-b(c) lines
                Dim dd As String
                Dim dd1, dd2, dd5, dd6, dd7 As String
                Dim sb3, sb3c, sy3, sy3c As String
                Dim d3colb, d3coly As Double
                Dim d3c1colb, d3c1coly As Double
                Dim db1, db2, d3y1, d3y2 As Double
                Dim i5 As Integer

                ' Row i5 pairs the first i5 residues with the remaining ones. With i = 8 and i5 =
                ' 3, the row shows b3 and y5. The left half is filled while i5 < i, and the right
                ' half while i5 < p.
                For i5 = 1 To n - 1
                    If i5 < i Then
                        'Peptide 1b
                        d3colb = (pr(k).prpm(i5, j) + H + H * (i4 - 1)) / i4
                        ' The b value is the prefix term alone. The second b value also adds
                        ' CLM(CL), the other segment's full term, H2O and H. The y values take the
                        ' full term minus the prefix, in the same two forms. All of them divide by
                        ' i4.
                        d3c1colb = (pr(k).prpm(i5, j) + H + CLM(CL) + pr(r).prpm(p, q) + H2O + H + H * (i4 - 1)) / i4
                        d3coly = (pr(k).prpm(i, j) - pr(k).prpm(i5, j) + H + H2O + H * (i4 - 1)) / i4
                        d3c1coly = (pr(k).prpm(i, j) - pr(k).prpm(i5, j) + H + H2O + CLM(CL) + pr(r).prpm(p, q) + H + H2O + H * (i4 - 1)) / i4
                        ' Each index is left-justified in 3 characters, so 3 becomes "3  ". This
                        ' keeps every column at a fixed offset within the row.
                        dd1 = Format(i5, "###")
                        dd1 = dd1 & Space(3 - Len(dd1))
                        dd2 = Format(i - i5, "###")
                        dd2 = dd2 & Space(3 - Len(dd2))
                        sb3 = Format(d3colb, "######.00")
                        sb3 = Space(length_format - Len(sb3)) & sb3
                        sb3c = Format(d3c1colb, "######.00")
                        sb3c = Space(length_format - Len(sb3c)) & sb3c

                        sy3 = Format(d3coly, "######.00")
                        sy3 = Space(length_format - Len(sy3)) & sy3
                        sy3c = Format(d3c1coly, "######.00")
                        sy3c = Space(length_format - Len(sy3c)) & sy3c

                        ' The left half is 48 characters: "b", the index and a residue fill
                        ' offsets 0 to 4, the masses start at 5 and 14, "  y" with its index and
                        ' residue fills 23 to 29, and the masses start at 30 and 39.
                        dd = "b" & dd1 & pr(k).prseq(j - 1 + i5) & sb3 & sb3c & "  y" & dd2 & pr(k).prseq(j + i5) & sy3 & sy3c
                    Else
                        ' The blank left half is also 48 characters, so the right half's offsets
                        ' do not change. The masses are set to 0, which means they match only a
                        ' peak within its tolerance of 0.
                        dd = Space(16 * 3)
                        d3colb = 0 : d3c1colb = 0 : d3coly = 0 : d3c1coly = 0
                    End If
                    If i5 < p Then
                        'Peptide 2b
                        db1 = (pr(r).prpm(i5, q) + H + H * (i4 - 1)) / i4
                        db2 = (pr(r).prpm(i5, q) + H + CLM(CL) + pr(k).prpm(i, j) + H2O + H + H * (i4 - 1)) / i4
                        d3y1 = (pr(r).prpm(p, q) - pr(r).prpm(i5, q) + H + H2O + H * (i4 - 1)) / i4
                        d3y2 = (pr(r).prpm(p, q) - pr(r).prpm(i5, q) + H + H2O + CLM(CL) + pr(k).prpm(i, j) + H + H2O + H * (i4 - 1)) / i4

                        dd5 = Format(i5, "###")
                        dd5 = dd5 & Space(3 - Len(dd5))
                        dd6 = Format(p - i5, "###")
                        dd6 = dd6 & Space(3 - Len(dd6))

                        sb3 = Format(db1, "######.00")
                        sb3 = Space(length_format - Len(sb3)) & sb3
                        sb3c = Format(db2, "######.00")
                        sb3c = Space(length_format - Len(sb3c)) & sb3c

                        sy3 = Format(d3y1, "######.00")
                        sy3 = Space(length_format - Len(sy3)) & sy3
                        sy3c = Format(d3y2, "######.00")
                        sy3c = Space(length_format - Len(sy3c)) & sy3c

                        ' The right half starts at offset 48. Its five-character "    b" and the
                        ' index and residue run to 56, the masses start at 57 and 66, "  y" with
                        ' its index and residue fills 75 to 81, and the masses start at 82 and 91.
                        dd7 = "    b" & dd5 & pr(r).prseq(q - 1 + i5) & sb3 & sb3c & "  y" & dd6 & pr(r).prseq(q + i5) & sy3 & sy3c
                    Else
                        dd7 = Space(16 * 4)
                        db1 = 0 : db2 = 0 : d3y1 = 0 : d3y2 = 0
                    End If
                    PPline = dd & dd7
                    RichTextBox9.AppendText(PPline & vbNewLine)

                    ' dPPx holds the start of the row just appended, so these offsets count
                    ' forward from the start. The +15 and +40 selections begin one character into
                    ' their fields, which still covers all digits of a 7-character value.
                    For i2 = 1 To nfr 'for each peak
                        If Math.Abs(d3colb - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx + 5, 9)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmms(i2) = "1b" & Trim(Str(i5)) & "+" & Trim(Str(i4))
                        End If
                        If Math.Abs(d3c1colb - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx + 15, 9)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmms(i2) = "1bcl" & Trim(Str(i5)) & "+" & Trim(Str(i4))
                        End If

                        If Math.Abs(d3coly - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx + 30, 9)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmms(i2) = "1y" & Trim(Str(i - i5)) & "+" & Trim(Str(i4))
                        End If

                        If Math.Abs(d3c1coly - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx + 40, 9)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmms(i2) = "1ycl" & Trim(Str(i - i5)) & "+" & Trim(Str(i4))
                        End If

                        If Math.Abs(db1 - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx + 57, 9)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmms(i2) = "2b" & Trim(Str(i5)) & "+" & Trim(Str(i4))
                        End If

                        If Math.Abs(db2 - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx + 66, 9)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmms(i2) = "2bcl" & Trim(Str(i5)) & "+" & Trim(Str(i4))
                        End If

                        If Math.Abs(d3y1 - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx + 82, 9)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmms(i2) = "2y" & Trim(Str(p - i5)) & "+" & Trim(Str(i4))
                        End If

                        If Math.Abs(d3y2 - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx + 91, 9)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmms(i2) = "2ycl" & Trim(Str(p - i5)) & "+" & Trim(Str(i4))
                        End If

                    Next
                    ' dPPx moves to the end of the text, which is the start of the next row.
                    dPPx = RichTextBox9.TextLength

                Next
                'Peptide 3b 
                'Peptide 3c
                RichTextBox9.AppendText("" & vbNewLine)
                ' The blank line is appended first, so dPPx marks the start of the first
                ' third-segment row.
                dPPx = RichTextBox9.TextLength
                For i3 = 1 To p2 - 1
                    ' Only H*(i4-1) is added here, one H fewer than the (sum + i4*H)/i4 form
                    ' above. At i4 = 1 the stored b3, y3 and related values therefore pass through
                    ' unchanged.
                    b3c(i3) = (b3(i3) + H * (i4 - 1)) / i4
                    y3c(i3) = (y3(i3) + H * (i4 - 1)) / i4
                    b31clc(i3) = (b31cl(i3) + H * (i4 - 1)) / i4
                    y31clc(i3) = (y31cl(i3) + H * (i4 - 1)) / i4
                    b32clc(i3) = (b32cl(i3) + H * (i4 - 1)) / i4
                    y32clc(i3) = (y32cl(i3) + H * (i4 - 1)) / i4
                    b312clc(i3) = (b312cl(i3) + H * (i4 - 1)) / i4
                    y312clc(i3) = (y312cl(i3) + H * (i4 - 1)) / i4
                Next
                ' Each row pairs a prefix of i3 residues of the third segment with a suffix of p2
                ' - i3 residues, showing four b masses and four y masses.
                For i3 = 1 To p2 - 1

                    Dim dd4, dd8, dd9 As String
                    Dim sb3c2, sb31clc, sb32clc, sb312clc2 As String
                    Dim sy3c2, sy31clc, sy32clc, sy312clc2 As String
                    dd8 = Format(i3, "###")
                    dd8 = dd8 & Space(3 - Len(dd8))
                    dd9 = Format(p2 - i3, "###")
                    dd9 = dd9 & Space(3 - Len(dd9))
                    sb3c2 = Format(b3c(i3), "######.00")
                    sb3c2 = Space(length_format - Len(sb3c2)) & sb3c2
                    sb31clc = Format(b31clc(i3), "######.00")
                    sb31clc = Space(length_format - Len(sb31clc)) & sb31clc
                    sb32clc = Format(b32clc(i3), "######.00")
                    sb32clc = Space(length_format - Len(sb32clc)) & sb32clc
                    sb312clc2 = Format(b312clc(i3), "######.00")
                    sb312clc2 = Space(length_format - Len(sb312clc2)) & sb312clc2

                    sy3c2 = Format(y3c(i3), "######.00")
                    sy3c2 = Space(length_format - Len(sy3c2)) & sy3c2
                    sy31clc = Format(y31clc(i3), "######.00")
                    sy31clc = Space(length_format - Len(sy31clc)) & sy31clc
                    sy32clc = Format(y32clc(i3), "######.00")
                    sy32clc = Space(length_format - Len(sy32clc)) & sy32clc
                    sy312clc2 = Format(y312clc(i3), "######.00")
                    sy312clc2 = Space(length_format - Len(sy312clc2)) & sy312clc2


                    ' The b masses start at offsets 5, 14, 23 and 32. "  y" with its index and
                    ' residue fills 41 to 47, and the y masses start at 48, 57, 66 and 75.
                    dd4 = "b" & dd8 & pr(r2).prseq(q2 - 1 + i3) & sb3c2 & sb31clc & sb32clc & sb312clc2 & "  y" & dd9 & pr(r2).prseq(q2 + i3) & sy3c2 & sy31clc & sy32clc & sy312clc2

                    RichTextBox9.AppendText(dd4 & vbNewLine)
                    ' Apart from the first b mass, each selection starts one character into its
                    ' field, at 15, 24, 33, 49, 58, 67 and 76.
                    For i2 = 1 To nfr 'for each peak
                        If Math.Abs(b3c(i3) - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx + 5, 9)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmms(i2) = "3b" & Trim(Str(i3)) & "+" & Trim(Str(i4))
                        End If
                        If Math.Abs(b31clc(i3) - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx + 15, 9)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmms(i2) = "31bcl" & Trim(Str(i3)) & "+" & Trim(Str(i4))
                        End If

                        If Math.Abs(b32clc(i3) - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx + 24, 9)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmms(i2) = "32bcl" & Trim(Str(i3)) & "+" & Trim(Str(i4))
                        End If

                        If Math.Abs(b312clc(i3) - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx + 33, 9)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmms(i2) = "312bcl" & Trim(Str(i3)) & "+" & Trim(Str(i4))
                        End If

                        If Math.Abs(y3c(i3) - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx + 49, 9)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmms(i2) = "3y" & Trim(Str(p2 - i3)) & "+" & Trim(Str(i4))
                        End If
                        If Math.Abs(y31clc(i3) - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx + 58, 9)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmms(i2) = "31ycl" & Trim(Str(p2 - i3)) & "+" & Trim(Str(i4))
                        End If

                        If Math.Abs(y32clc(i3) - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx + 67, 9)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmms(i2) = "32ycl" & Trim(Str(p2 - i3)) & "+" & Trim(Str(i4))
                        End If

                        If Math.Abs(y312clc(i3) - frm(i2)) < frmt(i2) Then ' peak matched
                            RichTextBox9.Select(dPPx + 76, 9)
                            RichTextBox9.SelectionColor = System.Drawing.Color.Red
                            frmms(i2) = "312ycl" & Trim(Str(p2 - i3)) & "+" & Trim(Str(i4))
                        End If

                    Next
                    dPPx = RichTextBox9.TextLength
                Next
                ' A blank line separates this charge block from the next.
                RichTextBox9.AppendText("" & vbNewLine)
            Next

            'draw graph
            Dim Font1 As New System.Drawing.Font("Courier New", 8.25)
            ' The plot is drawn on a bitmap the size of the window and used as its background. The
            ' x axis runs from (20, 420) to (620, 420), and the y axis from (20, 20) to (20, 420).
            CF.BackgroundImage = New Bitmap(CF.Width, CF.Height)
            Dim gr As Graphics = Graphics.FromImage(CF.BackgroundImage)
            With gr
                .DrawLine(Pens.Black, xs, ys + 400, xs + 600, ys + 400)
            End With
            gr.DrawLine(Pens.Black, xs, ys, xs, ys + 400)
            Dim str3 As String
            ' Str puts a leading space before a positive number and always uses "." as the decimal
            ' separator. Cutting at the point turns " 1234.5" into " 1234" for the y-axis top
            ' label.
            str3 = Str(maxfri)
            pp = InStr(str3, ".")
            If pp > 0 Then str3 = Mid(str3, 1, pp - 1)
            gr.DrawString(str3, Font1, Brushes.Black, xs, ys)
            'display vertical lines

            For i1 = 1 To nfr
                ' The x position scales each mass by frm(nfr), which maps that peak to x = 620.
                ' For example, frm = 500 with frm(nfr) = 1000 gives 20 + 300 = 320. Heights scale
                ' fri against maxfri over 400 pixels, so half of maxfri reaches y = 220.
                Dim fx1 As Integer = xs + Math.Round(frm(i1) * 600 / frm(nfr))
                Dim fx2 As Integer = fx1
                Dim fy1 As Integer = ys + 400
                Dim fy2 As Integer = ys + 400 - fri(i1) * 400 / maxfri
                If frmm(i1) = True Then
                    gr.DrawLine(Pens.Red, fx1, fy1, fx2, fy2)
                    ' A label is drawn only when the bar top is above y = 380, that is, when fri
                    ' is more than one tenth of maxfri. This keeps short bars unlabelled.
                    If fy2 < 380 Then
                        str3 = Trim(Str(frm(i1)))
                        pp = InStr(str3, ".")
                        ' Keeping two characters after the point truncates rather than rounds, so
                        ' "1234.5678" becomes "1234.56".
                        If pp > 0 Then str3 = Mid(str3, 1, pp + 2)
                        gr.DrawString(str3, Font1, Brushes.Red, fx2, fy2 - 12)
                        str3 = frmms(i1)
                        ' The matched label from frmms is drawn 10 pixels above the mass text.
                        gr.DrawString(str3, Font1, Brushes.Red, fx2, fy2 - 22)
                    End If
                Else
                    gr.DrawLine(Pens.Black, fx1, fy1, fx2, fy2)
                End If
            Next
            ' The Graphics and Font are released here. The bitmap itself stays in use as the
            ' window background.
            gr.Dispose()
            Font1.Dispose()
        Else
            ' Find_MSMS_L returned False, so no window is shown.
            MsgBox("MSMS spectrum is not found.")
        End If
    End Sub

End Class
