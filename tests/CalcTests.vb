''' <summary>
''' Checks the expression calculator. Clicking a label on FEnen1 opens Fc holding that box's value.
''' Button1 works out the typed formula back into the same box. Go_Calc evaluates Atai strictly left
''' to right and refuses more than three operators.
''' </summary>
Public Class CalcTests
    <Fact>
    Public Sub LabelClickBringsTheCalculatedValueIntoItsBox()
        Dim F As FEnen1 = Hiraku("FEnen1")
        F.TxtD2.Text = "400"
        ' OnClick is protected, so reflection raises the label's click the way a user's click
        ' would.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F.Label2, {EventArgs.Empty})
        Assert.True(Fc.Visible)
        Assert.Equal("400", Fc.TxtAtai.Text)
        Fc.TxtAtai.Text = "150-50/2"
        Osu(Fc.Button1)
        Assert.False(Fc.Visible)
        Assert.Equal("50", F.TxtD2.Text)
        Assert.Equal("", F.TxtD1.Text)
        F.Close()
    End Sub

    <Fact>
    Public Sub GoCalcRunsLeftToRightWithAtMostThreeOperators()
        ' 150-50 gives 100, then /2 gives 50.
        Atai = "150-50/2" : Go_Calc()
        Assert.Equal("50", Atai)
        ' Left to right: 2+3=5, ×4=20, −6=14, not the 8 that operator precedence would give.
        Atai = "2+3*4-6" : Go_Calc()
        Assert.Equal("14", Atai)
        Atai = "1+2+3+4+5" : Kotaenagara(AddressOf Go_Calc)
        ' The refused formula is left in Atai unchanged.
        Assert.Equal("1+2+3+4+5", Atai)
        Assert.Contains("演算子が多すぎます。3つ以下としてください。", Messages)
    End Sub
End Class
