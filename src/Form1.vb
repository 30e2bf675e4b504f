Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even if disposing the component container throws.
        Try
            ' Managed components are released only on an explicit Dispose; when disposing is False
            ' the call comes from the finalizer, and those objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Controls are declared WithEvents so Handles clauses can bind their events. Renaming one here
    ''' also means updating the designer code that creates it.
    ''' </summary>
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents ListBox4 As System.Windows.Forms.ListBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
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
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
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
    ''' Arrays declared without a bound stay Nothing until they are given a size with ReDim.
    ''' </summary>
    Dim mdx(), rtdx(), pml() As Double
    Dim nr() As Integer
    ''' <summary>
    ''' VB bounds are upper indices, so a(300) has 301 elements and each CL array has 101 (0 to
    ''' 100).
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
    ''' clclm(4) holds five flags, at indices 0 to 4.
    ''' </summary>
    Dim frmm(), clclm(4) As Boolean

    ''' <summary>
    ''' Fields declared without an As clause are typed Object, because type inference applies only
    ''' to locals. These constants therefore hold boxed Doubles, and arithmetic on them is
    ''' late-bound.
    ''' </summary>
    Dim H = 1.00783
    Dim H2O = 18.01057
    ''' <summary>
    ''' H3O is about H2O + H: 18.01057 + 1.00783 = 19.01840.
    ''' </summary>
    Dim H3O = 19.01839
    Dim start As Date

    ''' <summary>
    ''' Each of these arrays has six slots, indices 0 to 5.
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
    ''' Field initializers run before the constructor, when p2 is still 0. These arrays therefore
    ''' start with one element, index 0.
    ''' </summary>
    Dim b312cl() As Double = New Double(p2) {}
    Dim y312cl() As Double = New Double(p2) {}
    Dim y3c(), b3c(), b31clc(), y31clc(), b32clc(), y32clc(), mcl, m31clcl1, m31clcl2, m32clcl1, m32clcl2 As Double
    Dim b312clc() As Double = New Double(p2) {}
    Dim y312clc() As Double = New Double(p2) {}

    Dim pr() As protein
    Dim pepi(), pepj(), pepk() As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
