' Finds the spectrum whose precursor m/z lies within a ppm tolerance of mdx(ii) and whose
' retention time lies within rtt of rtdx(ii), then reads its peak list from the MGF file into frm,
' fri and frmt, and sets nfr, maxfri and tfri.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Function Find_MSMS_L() As Boolean
        MSMS_L_Found = False
        nclcl = 0
        ReDim clclm(4)
        pn = 0
        Dim ptm As Double
        ' The tolerance scales with mass, e.g. mdx(ii)=500 and pt=10 give ptm=0.005.
        ptm = mdx(ii) * pt / 1000000.0
        ' Every spectrum is tested, so when several match, pn keeps the last one.
        For i2 = 1 To np
            If Math.Abs(mdx(ii) - p1(i2)) < ptm Then
                If Math.Abs(rtdx(ii) - rt(i2)) < rtt Then
                    pn = i2 : MSMS_L_Found = True
                End If
            End If
        Next
        If MSMS_L_Found Then
            FileOpen(4, MGF_filename, OpenMode.Input)
            ' Reading starts at the saved offset ps(pn), and the next five lines are skipped.
            Seek(4, ps(pn))
            For i2 = 1 To 5
                LineInput(4)
            Next
            nl = 0
            ReDim frm(nl), fri(nl), frmt(nl)
            Do Until EOF(4)
                line = LineInput(4)
                nl += 1
                ' A line starting with "E" ends the peaks; nl is undone so nfr counts peaks only.
                If Mid(line, 1, 1) = "E" Then nl -= 1 : Exit Do
                ReDim Preserve frm(nl), fri(nl), frmt(nl)
                sl = Split(line, " ")
                frm(nl) = Val(sl(0))
                fri(nl) = Val(sl(1))
                frmt(nl) = frm(nl) * frt / 1000000.0
            Loop
            nfr = nl
            FileClose(4)
            maxfri = 0
            tfri = 0
            For i1 = 1 To nfr
                If fri(i1) > maxfri Then maxfri = fri(i1)
                tfri += fri(i1)
            Next
        End If
        Return MSMS_L_Found
    End Function

End Class
