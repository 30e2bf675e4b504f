''' <summary>
''' Drives Form1 through FormDriver and checks, by reading the form's private fields, that each
''' edited control sets the value paired with it, and that Button1 runs give counts and rows that
''' follow the chosen digestion sites and cross-linker. Each test makes its own driver, whose
''' Dispose closes the open windows and deletes the temporary folder. Messages collects the text of
''' every message box in the order they close, so the tests index into it by run.
''' </summary>
Public Class ControlTests

    <Fact>
    Public Sub EachParameterControlSetsTheValueThatRunUses()
        Using d As New FormDriver()
            d.Choose("ComboBox1", "DSS")
            Assert.Equal(0, d.Field("CL"))
            Assert.Equal("137.06025", Trim(d.Find(Of TextBox)("TextBox12").Text))
            Dim masses() As String = {"TextBox12", "CLM", "TextBox2", "CLcl1", "TextBox3", "CLcl2", "TextBox4", "CLde", "TextBox5", "CLi"}
            ' Box names and field names alternate, so n steps by 2; the typed values 1, 3, 5, 7
            ' and 9 are read back as element 0 of each field's Double array.
            For n As Integer = 0 To 8 Step 2
                d.Type(masses(n), CStr(n + 1))
                Assert.Equal(CDbl(n + 1), CType(d.Field(masses(n + 1)), Double())(0))
            Next
            d.Type("TextBox1", "1.5")
            Assert.Equal(1.5, d.Field("se"))
            d.Choose("ComboBox4", "2")
            Assert.Equal(2, d.Field("nmds"))
            d.Type("ComboBox4", "3")
            Assert.Equal(3, d.Field("nmds"))
            ' Each tolerance box and the least number of cleavage ions, chosen and then typed.
            Dim boxes() As String = {"ComboBox5", "mt", "ComboBox6", "pt", "ComboBox8", "rtt", "ComboBox9", "nclclmin"}
            For n As Integer = 0 To 6 Step 2
                Dim box As ComboBox = d.Find(Of ComboBox)(boxes(n))
                ' The third item of the box's list, read on the user-interface thread that owns
                ' the box.
                Dim item As String = CStr(d.Ui(Function() box.Items(2)))
                d.Choose(boxes(n), item)
                Assert.Equal(Val(item), CDbl(d.Field(boxes(n + 1))))
                d.Type(boxes(n), "7")
                Assert.Equal(7.0, CDbl(d.Field(boxes(n + 1))))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub CrossLinkerAndDigestionSitesChangeWhatRunLists()
        Using d As New FormDriver()
            d.Click("Button3", d.WriteFile("seq.txt", Sequences))
            d.Click("Button4", d.WriteFile("dx.txt", Format(LinkedDSS, "0.00000") & vbTab & "1" & vbTab & "20.0" & vbLf))
            d.Click("Button1")
            ' Messages 0, 3 and 6 are read as the first message of the first, second and third
            ' Button1 runs, which holds only while each run closes three message boxes; Val takes
            ' the number at the start of the text.
            Dim all As Integer = CInt(Val(d.Messages(0)))
            Assert.DoesNotContain(d.Rows(d.Find(Of ListBox)("ListBox1")), Function(r) r.Contains("2310.96558"))

            d.Choose("ComboBox2", "KR")
            d.Click("Button1")
            Assert.InRange(CInt(Val(d.Messages(3))), 4, all - 1)
            d.Choose("ComboBox2", "all")
            d.Click("Button1")
            Assert.Equal(all, CInt(Val(d.Messages(6))))

            d.Choose("ComboBox1", "DSS")
            d.Click("Button1")
            Assert.Contains(d.Rows(d.Find(Of ListBox)("ListBox1")), Function(r) r.StartsWith("1  2310.97  ") AndAlso
                            r.EndsWith("  2310.96558  .0 ppm (K)AGCR(L)  1  10-13  (K)SPCDEK(-)  2  20-25  (K)EWCFHCK(A)  1  3-9"))
        End Using
    End Sub

    <Fact>
    Public Sub SitesTypedInLowerCaseEndInUpperCaseAndChosenOnesStay()
        Using d As New FormDriver()
            d.Type("ComboBox2", "de")
            Assert.Equal("DE", d.Field("ds"))
            ' Element 0 of dsa is skipped, and the site letters follow from 1.
            Assert.Equal({"D"c, "E"c}, CType(d.Field("dsa"), Char()).Skip(1))
            d.Type("ComboBox3", "ky")
            Assert.Equal("KY", d.Field("cls"))
            d.Choose("ComboBox3", "all")
            Assert.Equal("all", d.Field("cls"))
        End Using
    End Sub

End Class
