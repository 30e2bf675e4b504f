' Computes theoretical fragment masses for three cross-linked chains and counts how many observed
' fragment peaks they explain. First it builds singly charged b and y series for each chain. It
' also builds variants that carry the cross-linker plus one or both intact partner chains. For
' each charge from 1 to pc(pn) it rescales every series, and it adds eight precursor-like masses
' when CLcl1(CL) is nonzero. It then tests every candidate against each observed mass frm(i2)
' within its tolerance frmt(i2). Matches accumulate in the shared fields fmc, fic, nclcl, frmm and
' clclm, which the caller reads afterwards.
Imports System.Math
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Everything here works on class-level fields that must already be set: the index sets (k, i,
    ''' j), (r, p, q), (r2, p2, q2), CL, pn, nfr and the observed arrays frm, frmt and fri. Nothing
    ''' is returned; the results are left in fields.
    ''' </summary>
    Private Sub Fragments_Match_L()
        '*****************************************
        ReDim y1(i), b1(i), b1cl(i), y1cl(i)
        ' Sized by p for the second chain. If p is 1, the fill loop runs zero times and the arrays
        ' stay empty apart from defaults.
        ReDim y2(p), b2(p), b2cl(p), y2cl(p)
        ' The third chain has six cross-linked variants instead of two. The 31 series attach the
        ' first chain, the 32 series attach the second chain, and the 312 series attach both,
        ' adding CLM(CL) twice.
        ReDim y3(p2), b3(p2), b31cl(p2), y31cl(p2), b32cl(p2), y32cl(p2), b312cl(p2), y312cl(p2)
        'singly charged
        ReDim y1c(i), b1c(i), b1clc(i), y1clc(i)
        ReDim y2c(p), b2c(p), b2clc(p), y2clc(p)
        ReDim y3c(p2), b3c(p2), b31clc(p2), y31clc(p2), b32clc(p2), y32clc(p2), b312clc(p2), y312clc(p2)
        'Fragments 
        '*****************************************
        '*****************************************
        For i3 = 1 To i - 1
            'The first protein has charge 1 and corresponds to peptide
            'Ion (B) Pr1= N-term., Ion (Y) Pr1= C-term.
            'Ion (b)
            b1(i3) = pr(k).prpm(i3, j) + H '+(H/1) When z = 1
            'Ion (y)
            y1(i3) = pr(k).prpm(i, j) - (pr(k).prpm(i - i3, j)) + H3O '+(H/1) When z =  1
            'bcl - fragment cross-linked to peptide 2
            b1cl(i3) = pr(k).prpm(i3, j) + H + CLM(CL) + pr(r).prpm(p, q) + H + H2O ' +(H/1) When z =  1
            'ycl 
            y1cl(i3) = pr(k).prpm(i, j) - (pr(k).prpm(i - i3, j)) + H3O + CLM(CL) + pr(r).prpm(p, q) + H3O '+(H/1) When z = 1
        Next i3
        '*******************
        For i3 = 1 To p - 1
            'Ion (B) Pr2= N-term., Ion (Y) Pr2= C-term.
            'Ion (b)
            b2(i3) = pr(r).prpm(i3, q) + H
            'Ion (y)
            y2(i3) = pr(r).prpm(p, q) - (pr(r).prpm(p - i3, q)) + H3O
            'bcl - fragment cross-linked to peptide 1
            b2cl(i3) = pr(r).prpm(i3, q) + H + CLM(CL) + pr(k).prpm(i, j) + H + H2O
            'ycl - fragment cross-linked to peptide 1
            y2cl(i3) = pr(r).prpm(p, q) - (pr(r).prpm(p - i3, q)) + H3O + CLM(CL) + pr(k).prpm(i, j) + H3O
        Next i3
        '*******************
        For i3 = 1 To p2 - 1
            'Ion (B) Pr3= N-term., Ion (Y) Pr3= C-term.
            'Ion (b3)
            b3(i3) = pr(r2).prpm(i3, q2) + H '+(H/1) When z =  1
            'Ion (y3)
            y3(i3) = pr(r2).prpm(p2, q2) - (pr(r2).prpm(p2 - i3, q2)) + H3O '+(H/1) When z = 1
            'b31cl - fragment cross-linked to peptide 1
            b31cl(i3) = pr(r2).prpm(i3, q2) + H + CLM(CL) + pr(k).prpm(i, j) + H + H2O ' +(H/1) When z =  1
            'y31cl
            y31cl(i3) = pr(r2).prpm(p2, q2) - (pr(r2).prpm(p2 - i3, q2)) + H3O + CLM(CL) + pr(k).prpm(i, j) + H3O '+(H/1) When z =  1
            '********		
            'b32cl - fragment cross-linked to peptide 2
            b32cl(i3) = pr(r2).prpm(i3, q2) + H + CLM(CL) + pr(r).prpm(p, q) + H + H2O '+(H/1) When z = 1
            'y32cl
            y32cl(i3) = pr(r2).prpm(p2, q2) - (pr(r2).prpm(p2 - i3, q2)) + H3O + CLM(CL) + pr(r).prpm(p, q) + H3O '+(H/1) When z =  1
            '*******************
            'b312cl - fragment cross-linked to peptides 1 and 2
            b312cl(i3) = pr(r2).prpm(i3, q2) + H + CLM(CL) + pr(k).prpm(i, j) + H + H2O _
                           + CLM(CL) + pr(r).prpm(p, q) + H + H2O ' +(H/1) When z = 1
            'y312cl
            y312cl(i3) = pr(r2).prpm(p2, q2) - (pr(r2).prpm(p2 - i3, q2)) + H3O + CLM(CL) + pr(k).prpm(i, j) + H3O _
                           + CLM(CL) + pr(r).prpm(p, q) + H3O ' +(H/1) When z = 1
        Next i3
        '*************************************************************************
        fmc = 0
        ' fmc, fic and nclcl are reset once, before the charge loop. Their totals therefore
        ' accumulate over every charge and every observed peak.
        fic = 0
        nclcl = 0
        ' frmm gets one flag per observed peak from 1 to nfr. clclm slots 1 to 8 record which of
        ' the eight precursor-like masses matched, and slot 0 is unused.
        ReDim frmm(nfr), frmms(nfr), clclm(8)
        ' mcl is the sum of all three chains, two linker masses, three H2O and three H. It is the
        ' base from which the complement masses m31 and m32 are derived below.
        mcl = (pr(k).prpm(i, j) + pr(r).prpm(p, q) + pr(r2).prpm(p2, q2) + CLM(CL) + CLM(CL) + H2O + H2O + H2O + H + H + H)

        ' If pc(pn) is below 1, the loop body never runs and all counters stay at zero.
        For i4 = 1 To pc(pn)
            'The multiple charge is increased
            For i3 = 1 To i - 1
                ' Each singly charged value M becomes (M + H * (i4 - 1)) / i4. At i4 = 1 the value
                ' passes through unchanged. At i4 = 2 a value of 1001 becomes (1001 + H) / 2.
                b1c(i3) = (b1(i3) + H * (i4 - 1)) / i4
                y1c(i3) = (y1(i3) + H * (i4 - 1)) / i4
                b1clc(i3) = (b1cl(i3) + H * (i4 - 1)) / i4
                y1clc(i3) = (y1cl(i3) + H * (i4 - 1)) / i4
            Next i3
            '***********************************
            For i3 = 1 To p - 1
                ' The same conversion is applied to the second chain's four series, over 1 to p -
                ' 1.
                b2c(i3) = (b2(i3) + H * (i4 - 1)) / i4
                y2c(i3) = (y2(i3) + H * (i4 - 1)) / i4
                b2clc(i3) = (b2cl(i3) + H * (i4 - 1)) / i4
                y2clc(i3) = (y2cl(i3) + H * (i4 - 1)) / i4
            Next i3
            '***********************************
            For i3 = 1 To p2 - 1
                ' All eight series of the third chain are converted so that the matching loop can
                ' compare them at the current charge.
                b3c(i3) = (b3(i3) + H * (i4 - 1)) / i4
                y3c(i3) = (y3(i3) + H * (i4 - 1)) / i4
                b31clc(i3) = (b31cl(i3) + H * (i4 - 1)) / i4
                y31clc(i3) = (y31cl(i3) + H * (i4 - 1)) / i4
                b32clc(i3) = (b32cl(i3) + H * (i4 - 1)) / i4
                y32clc(i3) = (y32cl(i3) + H * (i4 - 1)) / i4
                b312clc(i3) = (b312cl(i3) + H * (i4 - 1)) / i4
                y312clc(i3) = (y312cl(i3) + H * (i4 - 1)) / i4
            Next i3
            '*************************************************************************
            If Not CLcl1(CL) = 0 Then
                'When i4  is the total charge 
                m1clcl1 = (pr(k).prpm(i, j) + CLcl1(CL) + H2O + H + H * (i4 - 1)) / i4
                ' These masses are set only when CLcl1(CL) is nonzero. The matching block below
                ' sits behind the same test, so values left in these fields from an earlier pass
                ' are never compared when CLcl1(CL) is zero.
                m1clcl2 = (pr(k).prpm(i, j) + CLcl2(CL) + H2O + H + H * (i4 - 1)) / i4
                m2clcl1 = (pr(r).prpm(p, q) + CLcl1(CL) + H2O + H + H * (i4 - 1)) / i4
                m2clcl2 = (pr(r).prpm(p, q) + CLcl2(CL) + H2O + H + H * (i4 - 1)) / i4
                ' m1clcl1 * i4 - (i4 - 1) * H undoes the charge scaling and gives back
                ' pr(k).prpm(i, j) + CLcl1(CL) + H2O + H. That is subtracted from mcl to leave the
                ' remaining part, which is then recharged with H * i4 and divided by i4. At i4 = 1
                ' this reduces to mcl - m1clcl1 + H.
                m31clcl1 = (mcl - (m1clcl1 * i4 - (i4 - 1) * H) + H * i4) / i4
                m31clcl2 = (mcl - (m1clcl2 * i4 - (i4 - 1) * H) + H * i4) / i4
                ' Same complement as above, taken against the second chain's masses instead of the
                ' first.
                m32clcl1 = (mcl - (m2clcl1 * i4 - (i4 - 1) * H) + H * i4) / i4
                m32clcl2 = (mcl - (m2clcl2 * i4 - (i4 - 1) * H) + H * i4) / i4
            End If

            '***************************************************************
            'Matichingfragments with source observed fragment mass from DX-MS/MS file (LB-1.txt)
            '*************************************
            For i2 = 1 To nfr
                'frm() is sorted in ascending order and  clclm() (8 members) ions are considered as precurser peptide ions.
                'Here clclm(1)= pr(k).prpm(i, j) + H2O + CLcl1(CL)  clclm(2)= pr(k).prpm(i, j) +H2O +CLcl2(CL) 
                'clclm(3)= pr(r).prpm(p, q) +H2O+CLcl1(CL)  Similarly...
                '***********Condition when  only resin CLcl1 is considered******************

                If Not CLcl1(CL) = 0 Then
                    '*************************************************************
                    'In 1st if clause, any precurser ion mass m1clcl1 matched to frm() value
                    '*************************************************************
                    If Abs(m1clcl1 - frm(i2)) < frmt(i2) Then
                        ' The test uses a strict less-than, so a difference exactly equal to
                        ' frmt(i2) is not a match. Every candidate is tested separately, so one
                        ' peak can raise fmc several times and add fri(i2) to fic several times.
                        ' frmm(i2) is simply set again on each hit.
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                        clclm(1) = True
                        ' nclcl counts precursor-like hits over all charges. clclm keeps only
                        ' whether each of the eight masses matched at least once.
                        nclcl += 1
                    End If
                    If Abs(m1clcl2 - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                        clclm(2) = True
                        nclcl += 1
                    End If
                    If Abs(m2clcl1 - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                        clclm(3) = True
                        nclcl += 1
                    End If
                    If Abs(m2clcl2 - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                        clclm(4) = True
                        nclcl += 1
                    End If

                    ' Slots 5 to 8 hold the complement masses, so a hit here records the part left
                    ' after removing one chain.
                    If Abs(m31clcl1 - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                        clclm(5) = True
                        nclcl += 1
                    End If
                    If Abs(m31clcl2 - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                        clclm(6) = True
                        nclcl += 1
                    End If

                    If Abs(m32clcl1 - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                        clclm(7) = True
                        nclcl += 1
                    End If
                    If Abs(m32clcl2 - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                        clclm(8) = True
                        nclcl += 1
                    End If
                End If
                '**************************************
                '***********Condition when both Clcl1(CL) and Clcl1(CL)  are not considered******************
                For i3 = 1 To i - 1
                    ' Fragment matching is not gated by CLcl1(CL); it runs for every peak at every
                    ' charge. Both plain and cross-linked series of the first chain are tried at
                    ' each cleavage position.
                    If Abs(b1c(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                    End If
                    If Abs(y1c(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                    End If
                    If Abs(b1clc(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                    End If
                    If Abs(y1clc(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                    End If
                Next i3
                '***************************************************************
                For i3 = 1 To p - 1
                    ' The second chain's series use the bound p - 1, matching the range filled
                    ' above.
                    If Abs(b2c(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                    End If
                    If Abs(y2c(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                    End If
                    If Abs(b2clc(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                    End If
                    If Abs(y2clc(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                    End If
                Next i3
                '****************************************************************
                For i3 = 1 To p2 - 1
                    ' The third chain contributes eight comparisons per position, so it can add up
                    ' to eight hits per peak per position.
                    If Abs(b3c(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                    End If
                    If Abs(y3c(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                    End If
                    If Abs(b31clc(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                    End If
                    If Abs(y31clc(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                    End If
                    If Abs(b32clc(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                    End If
                    If Abs(y32clc(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                    End If
                    If Abs(b312clc(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                    End If
                    ' This is the last comparison for the peak. After all passes, frmm marks every
                    ' peak that matched any candidate at any charge.
                    If Abs(y312clc(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1
                        fic += fri(i2)
                        frmm(i2) = True
                    End If
                Next i3
            Next i2
        Next i4
    End Sub
End Class
