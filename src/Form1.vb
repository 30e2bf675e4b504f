Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the component container throws,
        ' so the form's window handle and child controls are still released.
        Try
            ' disposing is False on the finalizer path, where managed objects must not be touched.
            ' InitializeComponent never assigns components, so it stays Nothing unless other code
            ' sets it, and this check keeps Dispose from throwing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.ListBox4 = New System.Windows.Forms.ListBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ComboBox8 = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.ComboBox9 = New System.Windows.Forms.ComboBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(730, 120)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(198, 36)
        Me.Button1.Text = "Run search"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(182, 32)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(160, 26)
        Me.Button2.Text = "Update sequences"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(12, 32)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(160, 26)
        Me.Button3.Text = "Load sequences..."
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(730, 32)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(198, 28)
        Me.Button4.Text = "Load DX mass list..."
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(730, 66)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(198, 28)
        Me.Button5.Text = "Load MGF file..."
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(730, 170)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(198, 36)
        Me.Button6.Text = "Show MS/MS spectrum"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(360, 460)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Text = "First partner: dead-end entries only"
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(360, 488)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Text = "First partner: intra-link entry only"
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(656, 236)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Text = "up to"
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(360, 516)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Text = "Also write the results to a file beside the DX list"
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(360, 264)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Text = "A site may be the last residue"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(560, 12)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(90, 21)
        '
        'ComboBox2
        '
        Me.ComboBox2.Location = New System.Drawing.Point(560, 180)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(90, 21)
        '
        'ComboBox3
        '
        Me.ComboBox3.Location = New System.Drawing.Point(560, 208)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(90, 21)
        '
        'ComboBox4
        '
        Me.ComboBox4.Location = New System.Drawing.Point(560, 236)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(90, 21)
        '
        'ComboBox5
        '
        Me.ComboBox5.Location = New System.Drawing.Point(560, 320)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(90, 21)
        '
        'ComboBox6
        '
        Me.ComboBox6.Location = New System.Drawing.Point(560, 348)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(90, 21)
        '
        'ComboBox7
        '
        Me.ComboBox7.Location = New System.Drawing.Point(560, 376)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(90, 21)
        '
        'ComboBox8
        '
        Me.ComboBox8.Location = New System.Drawing.Point(560, 404)
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.Size = New System.Drawing.Size(90, 21)
        '
        'ComboBox9
        '
        Me.ComboBox9.Location = New System.Drawing.Point(560, 432)
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.Size = New System.Drawing.Size(90, 21)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Sequences"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(656, 379)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "ppm"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(360, 407)
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "Retention time tolerance"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(656, 407)
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "s"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(14, 576)
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "No."
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(360, 15)
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "Cross-linker"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(360, 183)
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "Digestion sites"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(35, 576)
        Me.Label16.Name = "Label16"
        Me.Label16.Text = "DX mass"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(98, 576)
        Me.Label17.Name = "Label17"
        Me.Label17.Text = "Hits"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(360, 239)
        Me.Label18.Name = "Label18"
        Me.Label18.Text = "Missed cleavages"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(126, 576)
        Me.Label19.Name = "Label19"
        Me.Label19.Text = "Calc. mass"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(360, 295)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Systematic error"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(210, 576)
        Me.Label20.Name = "Label20"
        Me.Label20.Text = "Error"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(12, 556)
        Me.Label21.Name = "Label21"
        Me.Label21.Text = "Results (select a row, then Show MS/MS spectrum)"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(360, 71)
        Me.Label22.Name = "Label22"
        Me.Label22.Text = "Cleavage piece 1 mass"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(360, 99)
        Me.Label23.Name = "Label23"
        Me.Label23.Text = "Cleavage piece 2 mass"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(360, 211)
        Me.Label24.Name = "Label24"
        Me.Label24.Text = "Cross-link sites"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(12, 384)
        Me.Label25.Name = "Label25"
        Me.Label25.Text = "No."
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(140, 384)
        Me.Label26.Name = "Label26"
        Me.Label26.Text = "Residues"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(12, 364)
        Me.Label27.Name = "Label27"
        Me.Label27.Text = "Proteins"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(656, 71)
        Me.Label28.Name = "Label28"
        Me.Label28.Text = "Da"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(360, 43)
        Me.Label29.Name = "Label29"
        Me.Label29.Text = "Cross-linker mass"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(656, 295)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "ppm"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(656, 99)
        Me.Label30.Name = "Label30"
        Me.Label30.Text = "Da"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(656, 127)
        Me.Label31.Name = "Label31"
        Me.Label31.Text = "Da"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(656, 155)
        Me.Label32.Name = "Label32"
        Me.Label32.Text = "Da"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(656, 43)
        Me.Label33.Name = "Label33"
        Me.Label33.Text = "Da"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(360, 127)
        Me.Label34.Name = "Label34"
        Me.Label34.Text = "Dead-end mass"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(360, 155)
        Me.Label35.Name = "Label35"
        Me.Label35.Text = "Intra-link mass"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(360, 435)
        Me.Label36.Name = "Label36"
        Me.Label36.Text = "Least cross-linker cleavage ions"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(266, 576)
        Me.Label37.Name = "Label37"
        Me.Label37.Text = "Peptides 1, 2, 3: (flank) sequence (flank)  protein  start-end;  % fragments  % intensity  cleavage ions"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(360, 323)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "DX mass tolerance"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(656, 323)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "ppm"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(360, 351)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Precursor tolerance (MGF)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(656, 351)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "ppm"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(360, 379)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Fragment tolerance"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(730, 12)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Input files"
        '
        'ListBox1
        '
        Me.ListBox1.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.ListBox1.HorizontalScrollbar = True
        Me.ListBox1.Location = New System.Drawing.Point(12, 596)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(916, 192)
        '
        'ListBox4
        '
        Me.ListBox4.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.ListBox4.Location = New System.Drawing.Point(12, 404)
        Me.ListBox4.Name = "ListBox4"
        Me.ListBox4.Size = New System.Drawing.Size(330, 140)
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(560, 292)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(90, 20)
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(560, 40)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(90, 20)
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(560, 68)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(90, 20)
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(560, 96)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(90, 20)
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(560, 124)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(90, 20)
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(560, 152)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(90, 20)
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(12, 64)
        Me.TextBox9.Multiline = True
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox9.Size = New System.Drawing.Size(330, 290)
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(940, 800)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.ComboBox9)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.ComboBox8)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.ComboBox7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.ComboBox6)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ComboBox5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CheckBox5)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.ComboBox4)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.TextBox12)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.ListBox4)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.TextBox9)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Label1)
        Me.Name = "Form1"
        Me.Text = "DX MS/MS Match ESI Sorting"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    ''' <summary>
    ''' WithEvents lets methods in this class attach to these controls' events with Handles clauses.
    ''' Replacing a field with another instance moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    ''' <summary>
    ''' Sits under the Proteins caption with the No. and Residues headers, and uses Courier New so
    ''' the two columns line up.
    ''' </summary>
    Friend WithEvents ListBox4 As System.Windows.Forms.ListBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    ''' <summary>
    ''' Fixed-width Courier New text with a horizontal scrollbar, so each row lines up under the
    ''' header labels at x positions 14, 35, 98, 126, 210 and 266 along the top of the list.
    ''' </summary>
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    ''' <summary>
    ''' Multiline with both scrollbars, so a user can paste or edit long sequence text directly in
    ''' the box.
    ''' </summary>
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents ComboBox8 As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    ''' <summary>
    ''' Captioned "up to" and placed right of ComboBox4, which sits on the Missed cleavages row.
    ''' </summary>
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    ''' <summary>
    ''' The only combo box set to DropDownList, so the user can pick only listed items. The other
    ''' combo boxes keep the default DropDown style and also accept typed text.
    ''' </summary>
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents ComboBox9 As System.Windows.Forms.ComboBox
    Friend WithEvents Label37 As System.Windows.Forms.Label

    ''' <summary>
    ''' Dim at class level declares Private instance fields, so any method of this form shares these
    ''' values between events. Arrays declared without bounds stay Nothing until assigned or
    ''' ReDim'd.
    ''' </summary>
    Dim mdx(), rtdx(), pml() As Double
    Dim nr() As Integer
    ''' <summary>
    ''' VB bounds are upper indexes: a(300) holds 301 values (0 to 300), and each CL array holds
    ''' 101.
    ''' </summary>
    Dim a(300), CLM(100), CLcl1(100), CLcl2(100), CLcli(100), CLde(100), CLi(100) As Double
    Dim clsa(), dsa(), prsa(), upsa() As Char
    Dim clprs(), pns(), ldx(), sl(), frmms() As String
    Dim frm(), fri(), frmt() As Double
    Dim npr, n, nmax, maxL, nm, nmm, ncls, nds, nprs, nups, nfr, ndxfr, nclpr, npep, ndx, np, nl, pn, fmc As Integer
    Dim nclcl, nclclmin, i, ii, i1, i2, i3, i4, i5, i6, i8, j, k, p, q, r, rs, re, clp1, clp2, pp, clclmsum As Integer
    Dim i5start, i5end, p2, q2, r2 As Integer
    Dim c, cls, ds, prs, ups, s, s4, ppms As String
    Dim mass, cmass, cmassh, cmassmax, cmasshmax, masst, rtt, mt, frt, pt, dxfrt, clprt, se, maxfri, tfri, fic, m1clcl1, m1clcl2, m2clcl1, m2clcl2 As Double
    Dim MSMS_L_Found As Boolean
    ''' <summary>
    ''' clclm(4) holds five flags, indexes 0 to 4.
    ''' </summary>
    Dim frmm(), clclm(4) As Boolean

    ''' <summary>
    ''' Declared without As, so the type comes from Option Infer: Double when it is On, late-bound
    ''' Object when it is Off.
    ''' </summary>
    Dim H = 1.00783
    Dim H2O = 18.01057
    Dim H3O = 19.01839
    ''' <summary>
    ''' Holds Date.MinValue until assigned.
    ''' </summary>
    Dim start As Date

    ''' <summary>
    ''' Each (5) array holds six values, indexes 0 to 5.
    ''' </summary>
    Dim DXU(5), DXCde(5), DXCi(5), MLde(5), MLip(5), MLi(5), cDXU, cDXCde, cDXCi, cMLde, cMLip, cMLi As Double
    Dim CL As Integer
    Dim CLN As String
    Dim d, dd, ddd, res As Double
    Dim filename1, filename2, filename3, MGF_filename As String

    Dim nfu, nfc, ndu, ndcde, ndci, nde, ni, nip, nmds, nnmds As Integer
    Dim line, sn, csn As String
    Dim mu(), mc(), du(), dcde(), dci(), pm(), pi(), p1() As Double
    Dim fsn, lsn, nmdss As String
    Dim nmu(), nmc(), pc(), rt(), sc(), ps() As Integer

    Dim y1(), y2(), b1(), b2(), b1cl(), b2cl(), y1cl(), y2cl() As Double
    Dim y1c(), y2c(), b1c(), b2c(), b1clc(), b2clc(), y1clc(), y2clc() As Double
    Dim y3(), b3(), b31cl(), y31cl(), b32cl(), y32cl() As Double
    ''' <summary>
    ''' Instance initializers run in declaration order before the constructor body, while p2 is
    ''' still 0. Each of these four arrays therefore starts with one element, and any index above 0
    ''' throws IndexOutOfRangeException until the array is ReDim'd.
    ''' </summary>
    Dim b312cl() As Double = New Double(p2) {}
    Dim y312cl() As Double = New Double(p2) {}
    Dim y3c(), b3c(), b31clc(), y31clc(), b32clc(), y32clc(), mcl, m31clcl1, m31clcl2, m32clcl1, m32clcl2 As Double
    Dim b312clc() As Double = New Double(p2) {}
    Dim y312clc() As Double = New Double(p2) {}

    Dim pr() As protein
    Dim pepi(), pepj(), pepk() As Integer

    ''' <summary>
    ''' Every control field is Nothing until InitializeComponent runs, so code that touches controls
    ''' must run after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
