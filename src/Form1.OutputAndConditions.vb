' Formats and filters candidate matches in which a measured mass is compared with the sum of three
' sequence segments taken from pr plus cross-link and hydronium terms. Output reads form-level
' state set elsewhere (k, j, i, r, q, p, r2, q2, p2, CL, ii, mass). It adds a space-separated row
' to ListBox1 and, when CheckBox4 is checked, writes a tab-separated row to file number 1. It also
' sets clp1 and clp2. The condition functions test the segment of pr(k) that starts at j and is i
' characters long against the clsa and dsa lists.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Output()
        Dim e, o As String
        Dim al As String = ""
        al = al & Format(ii, "#####") & "  " & Format(mass, "######.00  ")
        ' The theoretical value is the three prpm lookups plus 2*CLM(CL) plus 3*H3O. The error is
        ' (theoretical - mass) / mass * 1000000, so 1000.001 against a mass of 1000 prints 1.0
        ' ppm.
        al = al & Format(nm, "####") & "  " & Format(pr(k).prpm(i, j) + pr(r).prpm(p, q) + pr(r2).prpm(p2, q2) + 2 * CLM(CL) + 3 * H3O, "######.00000") & "  " & Format(((pr(k).prpm(i, j) + pr(r).prpm(p, q) + pr(r2).prpm(p2, q2) + 2 * CLM(CL) + 3 * H3O - mass) / mass) * 1000000, "#####.0") & " ppm "
        e = ""
        ' The segment is the i characters from j onward, and the characters at j-1 and j+i are
        ' shown in parentheses as neighbours. This means prseq must be indexable one place before
        ' and one place after the segment.
        For m As Integer = 1 To i
            e = e & pr(k).prseq(j - 1 + m)
        Next
        al = al & "(" & pr(k).prseq(j - 1) & ")" & e & "(" & pr(k).prseq(j + i) & ")  "
        ' The printed range is inclusive: j=5 and i=3 gives "5-7".
        al = al & Format(k, "###") & "  " & Format(j, "###") & "-" & Format(j + i - 1, "###") & "  "
        o = ""
        For m As Integer = 1 To p
            o = o & pr(r).prseq(q - 1 + m)
        Next
        al = al & "(" & pr(r).prseq(q - 1) & ")" & o & "(" & pr(r).prseq(q + p) & ")  "
        al = al & Format(r, "###") & "  " & Format(q, "###") & "-" & Format(q + p - 1, "###") & "  "

        s4 = ""
        For s As Integer = 1 To p2
            s4 = s4 & pr(r2).prseq(q2 - 1 + s)
        Next
        al = al & "(" & pr(r2).prseq(q2 - 1) & ")" & s4 & "(" & pr(r2).prseq(q2 + p2) & ")  "
        al = al & Format(r2, "###") & "  " & Format(q2, "###") & "-" & Format(q2 + p2 - 1, "###")

        ' The first percentage divides fmc by 2*(i-1)+2*(p-1) and then by pc(pn). For example,
        ' i=5, p=4 and fmc=7 gives 50 before that second division.
        If MSMS_L_Found = True Then al = al & "  " & Format(fmc / (2 * (i - 1) + 2 * (p - 1)) * 100 / pc(pn), "###") & "  " & Format(fic / tfri * 100, "###") & " "
        If MSMS_L_Found = True Then
            If CLcl1(CL) <> 0 Then
                ' Eight clclm flags are appended as '1' or '.', but only when CLcl1(CL) is
                ' nonzero.
                For i1 = 1 To 8
                    If clclm(i1) Then al = al & "1" Else al = al & "."
                Next
            End If
        End If
        ListBox1.Items.Add(al)
        ' clp1 holds the 1-based position of the first clsa(1) inside the first segment, or 0 if
        ' there is none. clp2 does the same for the second segment.
        clp1 = 0
        For n As Integer = 1 To i
            If pr(k).prseq(j - 1 + n) = clsa(1) Then
                clp1 = n : Exit For
            End If
        Next
        clp2 = 0
        For n As Integer = 1 To p
            If pr(r).prseq(q - 1 + n) = clsa(1) Then
                clp2 = n : Exit For
            End If
        Next

        If CheckBox4.CheckState = CheckState.Checked Then
            al = ldx(ii) & vbTab
            al = al & Format(ii, "#####") & vbTab & Format(mass, "######.00" & vbTab)
            al = al & Format(nm, "####") & vbTab & Format(pr(k).prpm(i, j) + pr(r).prpm(p, q) + pr(r2).prpm(p2, q2) + 2 * CLM(CL) + 3 * H3O, "######.00000") & vbTab & Format(((pr(k).prpm(i, j) + pr(r).prpm(p, q) + pr(r2).prpm(p2, q2) + 2 * CLM(CL) + 3 * H3O - mass) / mass) * 1000000, "#####.0") & vbTab
            e = ""
            For m As Integer = 1 To i
                e = e & pr(k).prseq(j - 1 + m)
            Next
            al = al & vbTab & pr(k).prseq(j - 1) & vbTab & e & vbTab & pr(k).prseq(j + i) & vbTab
            al = al & Format(k, "###") & vbTab & Format(j, "###") & vbTab & Format(j + i - 1, "###") & vbTab
            o = ""
            For m As Integer = 1 To p
                o = o & pr(r).prseq(q - 1 + m)
            Next
            al = al & vbTab & pr(r).prseq(q - 1) & vbTab & o & vbTab & pr(r).prseq(q + p) & vbTab
            al = al & Format(r, "###") & vbTab & Format(q, "###") & vbTab & Format(q + p - 1, "###") & vbTab
            s4 = ""
            For s As Integer = 1 To p2
                s4 = s4 & pr(r2).prseq(q2 - 1 + s)
            Next
            al = al & vbTab & pr(r2).prseq(q2 - 1) & vbTab & s4 & vbTab & pr(r2).prseq(q2 + p2) & vbTab
            al = al & Format(r2, "###") & vbTab & Format(q2, "###") & vbTab & Format(q2 + p2 - 1, "###") & vbTab
            If MSMS_L_Found = True Then
                ' Unlike the list row, this percentage is not divided by pc(pn).
                al = al & Format(fmc / (2 * (i - 1) + 2 * (p - 1)) * 100, "###") & vbTab & Format(fic / tfri * 100, "###") & vbTab
                If CLcl1(CL) <> 0 Then
                    ' clclmsum counts the set flags and is appended as the last column.
                    clclmsum = 0
                    For i1 = 1 To 8
                        If clclm(i1) Then
                            al = al & "1" & vbTab
                            clclmsum = clclmsum + 1
                        Else
                            al = al & "0" & vbTab
                        End If
                    Next
                    al = al & Format(clclmsum, "")
                End If
            End If
            ' File number 1 must already be open for output.
            PrintLine(1, al)
        End If
    End Sub

    Private Function CLS_Condition() As Boolean
        ' Passes at once when cls is "all", when the preceding character is "-", or when k >
        ' npr-3. Otherwise it looks for any clsa entry in the first i-1 positions, or in all i
        ' positions when CheckBox5 is checked. With i=4 that means j..j+2, or j..j+3.
        CLS_Condition = False
        Dim a3, a4 As Integer
        If cls = "all" Then
            CLS_Condition = True : Exit Function
        End If
        If pr(k).prseq(j - 1) = "-" Then
            CLS_Condition = True : Exit Function
        End If
        If k > npr - 3 Then
            CLS_Condition = True : Exit Function
        End If
        If CheckBox5.CheckState = CheckState.Checked Then a3 = 1 Else a3 = 0
        For i1 = 1 To ncls
            For a4 = 1 To i - 1 + a3
                If pr(k).prseq(j - 1 + a4) = clsa(i1) Then CLS_Condition = True : Exit Function
            Next
        Next
    End Function

    Private Function CLSN_Condition() As Boolean
        CLSN_Condition = False
        Dim n1 As Integer
        If CheckBox5.CheckState = CheckState.Checked Then n1 = 1 Else n1 = 0
        Dim a7 As Integer
        Dim C_C As Integer = 0
        ' Every match from every clsa entry is counted, including duplicate entries. The result is
        ' True only when the total is exactly 2.
        For i1 = 1 To ncls
            For a7 = 1 To i - 1 + n1
                If pr(k).prseq(j - 1 + a7) = clsa(i1) Then C_C += 1
            Next
        Next
        If C_C = 2 Then CLSN_Condition = True
    End Function

    Private Function DS_Condition() As Boolean
        DS_Condition = False
        Dim NTERM As Boolean = False
        Dim CTERM As Boolean = False
        If ds = "all" Then DS_Condition = True : Exit Function
        If k > npr - 3 Then DS_Condition = True : Exit Function
        ' The N side passes on a preceding "-" or a preceding dsa character. The C side passes on
        ' a following "-" or on the segment's own last character j+i-1 being in dsa. Both sides
        ' must pass.
        If pr(k).prseq(j - 1) = "-" Then NTERM = True
        If pr(k).prseq(j + i) = "-" Then CTERM = True
        For i1 = 1 To nds
            If pr(k).prseq(j - 1) = dsa(i1) Then NTERM = True
            If pr(k).prseq(j + i - 1) = dsa(i1) Then CTERM = True
        Next
        If NTERM And CTERM Then DS_Condition = True
    End Function

    Private Function NMDS_Condition() As Boolean
        NMDS_Condition = True
        ' Selection index 5 or nmdss "all" bypasses the count.
        If ComboBox4.SelectedIndex = 5 Then NMDS_Condition = True : Exit Function
        If nmdss = "all" Then NMDS_Condition = True : Exit Function
        ' nnmds is a shared field, so the count remains visible after the call.
        nnmds = 0
        Dim a3 As Integer
        For i1 = 1 To nds
            For a3 = 1 To i - 1
                If pr(k).prseq(j - 1 + a3) = dsa(i1) Then nnmds += 1
            Next
        Next
        ' CheckBox3 makes nmds an upper limit; otherwise the count must equal it. With nmds=1, a
        ' count of 0 passes only when the box is checked.
        If CheckBox3.CheckState = CheckState.Checked Then
            If nnmds > nmds Then NMDS_Condition = False
        Else
            If nnmds <> nmds Then NMDS_Condition = False
        End If
    End Function

End Class
