Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the form's defaults and keeps the class fields in step with the controls, so the search
    ''' routines read plain fields rather than controls. The change handlers copy each control's
    ''' parsed value into its field, and the linker handlers write into the slot of the currently
    ''' selected linker index CL. Update_sequences turns the sequence box into per-protein residue
    ''' arrays in pr. Load_DX_MassList fills mdx and rtdx, and Load_MGF_File records each spectrum's
    ''' header values and file position. Find_MSMS_L needs both loads done first: it matches mdx and
    ''' rtdx against p1 and rt, then seeks to ps in the same MGF file.
    ''' </summary>
    Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        TextBox9.AppendText("TRTESTDIKRASSREADYLINKER")

        ComboBox1.Items.Add("DSS")
        ComboBox1.Items.Add("DTSP")
        ComboBox1.Items.Add("EGS")
        ComboBox1.Items.Add("BiPS")
        ComboBox1.Items.Add("DNBDPS")
        ComboBox1.Items.Add("TEABS")
        ComboBox1.Items.Add("DTTDPS")
        ComboBox1.Items.Add("EDC")
        ComboBox1.Items.Add("CBDPS")
        ComboBox1.Items.Add("Cys-Cys")
        ComboBox1.Items.Add("User")
        ' Setting SelectedIndex raises SelectedIndexChanged, so CL_Change also runs here. It runs
        ' before the linker arrays below are filled, which is why the text boxes are filled again
        ' at the end of this method.
        ComboBox1.SelectedIndex = 9
        CL = 9

        ComboBox2.Items.Add("KR")
        ComboBox2.Items.Add("DE")
        ComboBox2.Items.Add("WYFL")
        ComboBox2.Items.Add("WYFLMNQ")
        ComboBox2.Items.Add("KRWYFLMNQ")
        ComboBox2.Items.Add("all")
        ComboBox2.SelectedIndex = 5
        ds = ComboBox2.Text
        nds = Len(ds)
        ' Index 5 is the "all" entry, which is replaced by the 20 residue letters. Without this,
        ' dsa would hold the letters of the word itself.
        If ComboBox2.SelectedIndex = 5 Then
            ComboBox2.Text = "all"
            nds = 20
            ds = "ACDEFGHIKLMNPQRSTVWY"
        End If
        ' dsa is 1-based with one letter per element, and index 0 stays unused.
        ReDim dsa(nds)
        For ii = 1 To nds
            dsa(ii) = Mid(ds, ii, 1)
        Next ii

        ComboBox3.Items.Add("C")
        ComboBox3.Items.Add("K")
        ComboBox3.Items.Add("KY")
        ComboBox3.Items.Add("KYST")
        ComboBox3.Items.Add("all")
        ComboBox3.SelectedIndex = 0
        cls = ComboBox3.Text
        ncls = Len(cls)
        ReDim clsa(ncls)
        For ii = 1 To ncls
            clsa(ii) = Mid(cls, ii, 1)
        Next ii

        ComboBox4.Items.Add("0")
        ComboBox4.Items.Add("1")
        ComboBox4.Items.Add("2")
        ComboBox4.Items.Add("3")
        ComboBox4.Items.Add("4")
        ComboBox4.Items.Add("all")
        ComboBox4.SelectedIndex = 5
        nmds = 1

        If ComboBox2.SelectedIndex = 5 Then
            nds = 20
            ds = "ACDEFGHIKLMNPQRSTVWY"

        End If

        ComboBox5.Items.Add("2")
        ComboBox5.Items.Add("10")
        ComboBox5.Items.Add("50")
        ComboBox5.Items.Add("100")
        ComboBox5.Items.Add("1000")
        ComboBox5.Text = Str(ComboBox5.Items(0))
        mt = Val(ComboBox5.Text)

        ComboBox6.Items.Add("1")
        ComboBox6.Items.Add("5")
        ComboBox6.Items.Add("10")
        ComboBox6.Items.Add("100")
        ComboBox6.Text = "2"
        ' pt is in ppm of the precursor mass. For example, Find_MSMS_L turns mass 1000 with pt 2
        ' into a window of 0.002.
        pt = Val(ComboBox6.Text)

        ComboBox7.Items.Add("10")
        ComboBox7.Items.Add("50")
        ComboBox7.Items.Add("100")
        ComboBox7.Items.Add("500")
        ComboBox7.Items.Add("1000")
        ComboBox7.Text = "10"
        ' frt is in ppm of each fragment peak: a peak at 1000 with frt 10 gets frmt = 0.01 in
        ' Find_MSMS_L.
        frt = Val(ComboBox7.Text)

        ComboBox8.Items.Add("1")
        ComboBox8.Items.Add("2")
        ComboBox8.Items.Add("5")
        ComboBox8.Items.Add("10")
        ComboBox8.Text = Str(ComboBox8.Items(0))
        ' rtt is compared in Find_MSMS_L with the difference between rtdx, which Load_DX_MassList
        ' has already scaled by 60, and rt from the MGF file.
        rtt = Val(ComboBox8.Text)

        ComboBox9.Items.Add("0")
        ComboBox9.Items.Add("1")
        ComboBox9.Items.Add("2")
        ComboBox9.Items.Add("3")
        ComboBox9.Items.Add("4")
        ComboBox9.Items.Add("5")
        ComboBox9.Items.Add("6")
        ComboBox9.Items.Add("7")
        ComboBox9.Items.Add("8")
        ComboBox9.Text = Str(ComboBox9.Items(0))
        nclclmin = Val(ComboBox9.Text)

        CheckBox1.CheckState = CheckState.Unchecked
        CheckBox2.CheckState = CheckState.Unchecked
        CheckBox3.CheckState = CheckState.Checked
        CheckBox4.CheckState = CheckState.Unchecked
        CheckBox5.CheckState = CheckState.Checked

        ' monoisotopic masses of amino acids
        a(Asc("A")) = 71.037114
        ' The array is indexed by character code, so a residue letter c is looked up as a(Asc(c)).
        a(Asc("C")) = 103.00919
        a(Asc("D")) = 115.02694
        a(Asc("E")) = 129.04259
        a(Asc("F")) = 147.06841
        a(Asc("G")) = 57.021464
        a(Asc("H")) = 137.05891
        a(Asc("I")) = 113.08406
        a(Asc("K")) = 128.09496
        a(Asc("L")) = 113.08406
        a(Asc("M")) = 131.04049
        a(Asc("N")) = 114.04293
        a(Asc("P")) = 97.052764
        a(Asc("Q")) = 128.05858
        a(Asc("R")) = 156.10111
        a(Asc("S")) = 87.032029
        a(Asc("T")) = 101.04768
        a(Asc("V")) = 99.068414
        a(Asc("W")) = 186.07931
        a(Asc("Y")) = 163.06333

        'initial values for CL's
        CLM(0) = 137.06025
        CLM(1) = 172.9731
        CLM(2) = 225.03991
        CLM(3) = 363.04732
        CLM(4) = 338.97455
        CLM(5) = 652.22885
        CLM(6) = 264.04845
        CLM(7) = -H3O
        CLM(8) = 508.08899
        CLM(9) = -3.02158

        CLde(0) = 0
        CLde(1) = 0
        CLde(2) = 0
        CLde(3) = 0
        CLde(4) = 0
        CLde(5) = 0
        CLde(6) = 0
        CLde(7) = 0
        CLde(8) = 0
        CLde(9) = -15.99492

        CLi(0) = -H2O
        CLi(1) = -H2O
        CLi(2) = -H2O
        CLi(3) = -H2O
        CLi(4) = -H2O
        CLi(5) = -H2O
        CLi(6) = -H2O
        CLi(7) = -H2O
        CLi(8) = -H2O
        CLi(9) = -H2O

        CLcl1(0) = 0
        CLcl1(1) = 87.99829
        CLcl1(2) = 82.00548
        CLcl1(3) = 87.99829
        CLcl1(4) = 87.99829
        CLcl1(5) = 82.00548
        CLcl1(6) = 132.02395
        CLcl1(7) = 0
        CLcl1(8) = 54.01002
        CLcl1(9) = -33.98772

        CLcl2(0) = 0
        CLcl2(1) = 0
        CLcl2(2) = 144.04226
        CLcl2(3) = 278.07251
        CLcl2(4) = 0
        CLcl2(5) = 571
        CLcl2(6) = 0
        CLcl2(7) = 0
        CLcl2(8) = 455.08625
        CLcl2(9) = 31.97207


        ' Each assignment raises TextChanged, and the handlers below then store Val of the
        ' formatted text back into the arrays at index CL.
        TextBox12.Text = Str(CLM(CL))
        TextBox2.Text = Str(CLcl1(CL))
        TextBox3.Text = Str(CLcl2(CL))
        TextBox4.Text = Str(CLde(CL))
        TextBox5.Text = Str(CLi(CL))

        TextBox1.Text = "0"

    End Sub


    Sub CL_Change() Handles ComboBox1.SelectedIndexChanged
        ' The combo index is the array index, so the item order in Form1_Load must match the order
        ' of CLM, CLcl1, CLcl2, CLde and CLi.
        CL = ComboBox1.SelectedIndex
        CLN = ComboBox1.Text
        TextBox12.Text = Str(CLM(CL))
        TextBox2.Text = Str(CLcl1(CL))
        TextBox3.Text = Str(CLcl2(CL))
        TextBox4.Text = Str(CLde(CL))
        TextBox5.Text = Str(CLi(CL))

        ' The arrays are read back through Val, so each slot holds the value as parsed from its
        ' text box.
        CLM(CL) = Val(TextBox12.Text)
        CLde(CL) = Val(TextBox4.Text)
        CLi(CL) = Val(TextBox5.Text)
        CLcl1(CL) = Val(TextBox2.Text)
        CLcl2(CL) = Val(TextBox3.Text)
    End Sub

    ''' <summary>
    ''' An edit only changes the slot of the linker selected at that moment, so values typed for one
    ''' linker stay with it after switching to another.
    ''' </summary>
    Sub Mip_Change() Handles TextBox12.TextChanged
        CLM(CL) = Val(TextBox12.Text)
    End Sub
    Sub Mde_Change() Handles TextBox4.TextChanged
        CLde(CL) = Val(TextBox4.Text)
    End Sub
    Sub Mi_Change() Handles TextBox5.TextChanged
        CLi(CL) = Val(TextBox5.Text)
    End Sub
    Sub Mcl1_Change() Handles TextBox2.TextChanged
        CLcl1(CL) = Val(TextBox2.Text)
    End Sub
    Sub Mcl2_Change() Handles TextBox3.TextChanged
        CLcl2(CL) = Val(TextBox3.Text)
    End Sub


    Sub Digest_Sites_Change() Handles ComboBox2.SelectedIndexChanged
        ds = ComboBox2.Text
        nds = Len(ds)
        If ComboBox2.SelectedIndex = 5 Then
            nds = 20
            ds = "ACDEFGHIKLMNPQRSTVWY"

        End If

        ReDim dsa(nds)
        For ii = 1 To nds
            dsa(ii) = Mid(ds, ii, 1)
        Next ii
    End Sub
    Sub Digest_Sites_Text_Change() Handles ComboBox2.Leave

        ' Typed sites are uppercased and trimmed, and each remaining character becomes one element
        ' of dsa.
        ComboBox2.Text = UCase(ComboBox2.Text)
        ds = ComboBox2.Text
        ds = Trim(ds)
        nds = Len(ds)

        ReDim dsa(nds)
        For ii = 1 To nds
            dsa(ii) = Mid(ds, ii, 1)
        Next ii
    End Sub

    Sub CLSites_Change() Handles ComboBox3.SelectedIndexChanged
        cls = ComboBox3.Text
        ncls = Len(cls)
        ReDim clsa(ncls)
        For ii = 1 To ncls
            clsa(ii) = Mid(cls, ii, 1)
        Next ii
    End Sub
    Sub CLSites_Text_Change() Handles ComboBox3.Leave

        ComboBox3.Text = UCase(ComboBox3.Text)
        cls = ComboBox3.Text
        cls = Trim(cls)
        ncls = Len(cls)

        ReDim clsa(ncls)
        For ii = 1 To ncls
            clsa(ii) = Mid(cls, ii, 1)
        Next ii
    End Sub

    Sub NMDS_Change() Handles ComboBox4.SelectedIndexChanged
        ' Items 0 to 4 hold the texts "0" to "4", so the index equals the number chosen. Index 5
        ' is "all" and is marked in nmdss.
        nmds = ComboBox4.SelectedIndex
        nmdss = ""
        If ComboBox4.SelectedIndex = 5 Then nmdss = "all"
    End Sub
    Sub NMDS_Text_Change() Handles ComboBox4.TextChanged
        nmds = Val(ComboBox4.Text)
    End Sub
    Sub Systematic_Error_Change() Handles TextBox1.TextChanged
        se = Val(TextBox1.Text)
    End Sub

    Sub Mass_Tolerance_Change() Handles ComboBox5.TextChanged
        mt = Val(ComboBox5.Text)
    End Sub
    Sub Mass_Tolerance_Choice_Change() Handles ComboBox5.SelectedIndexChanged
        mt = Val(ComboBox5.Text)
    End Sub
    Sub Precursor_Mass_Tolerance_Change() Handles ComboBox6.TextChanged
        pt = Val(ComboBox6.Text)
    End Sub
    Sub Precursor_Mass_Tolerance_Choice_Change() Handles ComboBox6.SelectedIndexChanged
        pt = Val(ComboBox6.Text)
    End Sub
    Sub Fragments_Mass_Tolerance_Change() Handles ComboBox7.TextChanged
        frt = Val(ComboBox7.Text)
    End Sub
    Sub Fragments_Mass_Tolerance_Choice_Change() Handles ComboBox7.SelectedIndexChanged
        frt = Val(ComboBox7.Text)
    End Sub
    Sub RT_Tolerance_Change() Handles ComboBox8.TextChanged
        rtt = Val(ComboBox8.Text)
    End Sub
    Sub RT_Tolerance_Choice_Change() Handles ComboBox8.SelectedIndexChanged
        rtt = Val(ComboBox8.Text)
    End Sub

    Sub Number_CLCL_for_output_Change() Handles ComboBox9.TextChanged
        nclclmin = Val(ComboBox9.Text)
    End Sub
    Sub Number_CLCL_for_output_Choice_Change() Handles ComboBox9.SelectedIndexChanged
        nclclmin = Val(ComboBox9.Text)
    End Sub

    ''' <summary>
    ''' Rewrites the sequence text in a FASTA-like form. Each header line starting with "&gt;" is
    ''' kept up to its line feed. Outside headers, only the 20 residue letters are kept, so digits,
    ''' spaces and line breaks are dropped. The result is then parsed into pr(k).prseq and nr(k).
    ''' </summary>
    Sub Update_sequences() Handles Button2.Click
        Dim Sequences, Sequencesd As String
        Dim aa As String

        TextBox9.Text = UCase(TextBox9.Text)
        aa = "ACDEFGHIKLMNPQRSTVWY"

        Sequences = TextBox9.Text
        Sequencesd = ""
        i1 = 1
        ' Text with no leading header gets an empty one. For example, "peptide" becomes ">", a new
        ' line, then "PEPTIDE".
        If Mid(Sequences, 1, 1) <> ">" Then
            Sequencesd = ">" + Environment.NewLine
        Else
            Sequencesd = ">"
            For ii = i1 + 1 To Len(Sequences)
                If Mid(Sequences, ii, 1) <> Chr(10) Then
                    Sequencesd = Sequencesd + Mid(Sequences, ii, 1)
                Else
                    Sequencesd = Sequencesd + Environment.NewLine
                    i1 = ii
                    Exit For
                End If
            Next
        End If

        ' i1 is 1 when a header was added, or the line feed ending the first header. Starting from
        ' there skips that header's text, so its letters are not taken as residues.
        For i = i1 To Len(Sequences)
            c = Mid(Sequences, i, 1)
            If InStr(aa, c) > 0 Then
                Sequencesd = Sequencesd + c
            End If
            If c = ">" Then
                i1 = i
                Sequencesd = Sequencesd + Environment.NewLine + ">"
                For ii = i1 + 1 To Len(Sequences)
                    If Mid(Sequences, ii, 1) <> Chr(10) Then
                        Sequencesd = Sequencesd + Mid(Sequences, ii, 1)
                    Else
                        Sequencesd = Sequencesd + Environment.NewLine
                        Exit For
                    End If
                Next
                ' Moving the loop variable to the header's line feed makes Next resume just after
                ' it. If no line feed follows, ii is past the end and the loop stops.
                i = ii
            End If

        Next

        TextBox9.Text = Sequencesd
        TextBox9.SelectionStart = Len(Sequencesd)

        i1 = 1
        npr = 0
        ' Element 0 counts residues before the first ">". The rewritten text always starts with
        ' ">", so it stays 0 and npr is at least 1.
        ReDim nr(npr)
        ReDim pns(npr)
        nr(npr) = 0
        For i = 1 To Len(Sequencesd)
            c = Mid(Sequencesd, i, 1)
            If c = ">" Then
                npr = npr + 1
                ReDim Preserve nr(npr)
                ReDim Preserve pns(npr)
                i1 = i
                For ii = i1 + 1 To Len(Sequencesd)
                    If Mid(Sequencesd, ii, 1) = Chr(10) Then Exit For
                Next
                i = ii
            End If
            If InStr(aa, c) > 0 Then
                nr(npr) = nr(npr) + 1
            End If
        Next

        ListBox4.Items.Clear()
        maxL = nr(1)
        For i = 1 To npr
            If nr(i) > maxL Then maxL = nr(i)
            ' Right-aligns the entry number in 4 characters and the residue count in 20. For
            ' example, entry 3 with 150 residues gives "   3", 17 spaces, then "150".
            ListBox4.Items.Add(Space(4 - Len(Format(i, "###"))) + Format(i, "####") + Space(20 - Len(Format(nr(i), "#####"))) + Format(nr(i), "#####"))
        Next

        ReDim pr(npr + 3)
        For k = 1 To npr
            ' Each prseq has room for residues 1 to nr(k) plus one slot at each end for the
            ' terminus markers set below.
            ReDim pr(k).prseq(nr(k) + 1)
        Next

        j = 0

        k = 0
        For i = 1 To Len(Sequencesd)
            c = Mid(Sequencesd, i, 1)
            If c = ">" Then
                k = k + 1
                i1 = i

                For ii = i1 + 1 To Len(Sequencesd)
                    If Mid(Sequencesd, ii, 1) <> Chr(10) Then
                        ' pns(k) takes the header text after ">" up to, but not including, the
                        ' line feed.
                        pns(k) = pns(k) + Mid(Sequencesd, ii, 1)
                    Else
                        Exit For

                    End If
                Next

                i = ii
                j = 0
            End If
            If InStr(aa, c) > 0 Then
                j = j + 1
                ' Residues are stored 1-based in reading order, and j restarts at 0 for each
                ' header.
                pr(k).prseq(j) = c
            End If
        Next

        For k = 1 To npr

            ' "-" at index 0 and at nr(k) + 1 marks the two ends of each sequence.
            pr(k).prseq(0) = "-"
            pr(k).prseq(nr(k) + 1) = "-"
        Next


    End Sub
    ''' <summary>
    ''' Only copies the file into the text box line by line. pr and nr change only when
    ''' Update_sequences runs afterwards.
    ''' </summary>
    Sub Load_Sequences(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        'Load a sequences from a file to textbox


        TextBox9.Clear()

        Dim ofd As OpenFileDialog = New OpenFileDialog()

        ofd.InitialDirectory = CurDir()
        ofd.Multiselect = False
        ofd.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
        If ofd.ShowDialog() <> DialogResult.OK Then Exit Sub

        filename1 = ofd.FileName

        FileOpen(1, filename1, OpenMode.Input)

        Do Until EOF(1)
            line = LineInput(1) + Environment.NewLine

            TextBox9.AppendText(line)


        Loop

        FileClose(1)


    End Sub
    Sub Load_DX_MassList(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click


        ' load the list of DX precursor masses

        Dim ofd As OpenFileDialog = New OpenFileDialog()

        ofd.InitialDirectory = CurDir()
        ofd.Multiselect = False
        ofd.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
        If ofd.ShowDialog() <> DialogResult.OK Then Exit Sub

        filename2 = ofd.FileName

        FileOpen(1, filename2, OpenMode.Input)
        ' The first pass only counts lines. Seek(1, 1) then rewinds to the first byte, so the
        ' second pass can read into arrays sized once.
        ndx = 0
        Do Until EOF(1)

            LineInput(1)
            ndx = ndx + 1
        Loop
        Seek(1, 1)

        ReDim mdx(ndx), rtdx(ndx), ldx(ndx)

        For i = 1 To ndx
            ldx(i) = LineInput(1)
            ' Fields are tab-separated: column 0 is the mass and column 2 a retention time. The
            ' time is multiplied by 60 before being stored in rtdx.
            sl = Split(ldx(i), Chr(9))
            mdx(i) = Val(sl(0))
            rtdx(i) = Val(sl(2)) * 60.0
        Next i

        FileClose(1)
    End Sub

    Sub Load_MGF_File(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        Dim ofd As OpenFileDialog = New OpenFileDialog()

        ofd.InitialDirectory = CurDir()
        ofd.Multiselect = False
        ofd.Filter = "mgf files (*.mgf)|*.mgf|All files (*.*)|*.*"
        If ofd.ShowDialog() <> DialogResult.OK Then Exit Sub

        MGF_filename = ofd.FileName


        FileOpen(1, MGF_filename, OpenMode.Input)

        'count peaks
        np = 0
        nl = 0
        Do Until EOF(1)
            line = LineInput(1)
            nl = nl + 1
            ' Only the exact line "BEGIN IONS" starts a record. The five lines after it are read
            ' by position, and the peak lines after them are left for Find_MSMS_L.
            If line = "BEGIN IONS" Then
                np = np + 1
                ' These arrays grow one slot per spectrum and are 1-based, so np is the number of
                ' spectra found.
                ReDim Preserve pm(np), pi(np), pc(np), rt(np), sc(np), ps(np), p1(np)

                ' This is the position just after "BEGIN IONS". Find_MSMS_L seeks here and skips
                ' the five header lines read below to reach the peaks.
                ps(np) = Seek(1)

                LineInput(1)
                nl = nl + 1

                line = LineInput(1)
                nl = nl + 1
                ' The mass is taken from the first token after an eight-character key such as
                ' "PEPMASS=". pi is whatever follows the line's first space: "PEPMASS=500.25 1200"
                ' gives pm 500.25 and pi 1200.
                pm(np) = Val(Split(Mid(line, 9))(0))
                pi(np) = Val(Mid(line, InStr(line, " ") + 1))

                line = LineInput(1)
                nl = nl + 1
                ' Only the single character at column 8 is read, so the charge must be one digit
                ' directly after a seven-character key. "CHARGE=2+" gives 2.
                pc(np) = Val(Mid(line, 8, 1))

                line = LineInput(1)
                nl = nl + 1
                rt(np) = Val(Mid(line, 13))

                line = LineInput(1)
                nl = nl + 1
                sc(np) = Val(Mid(line, 7))
                ' Converts m/z to singly charged mass, which is what Find_MSMS_L compares with
                ' mdx. Example with H = 1.0: pm 501.0 at charge 2 gives 1002 - 1 = 1001.0.
                p1(np) = pm(np) * pc(np) - H * (pc(np) - 1)


            End If

        Loop

        FileClose(1)

    End Sub

End Class
