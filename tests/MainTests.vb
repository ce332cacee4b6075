Public Class MainTests
    <Fact>
    Public Sub MenuOpensACalculationForm()
        Dim F = Hiraku("FEnen1")
        Assert.IsType(Of FEnen1)(F)
        Assert.True(F.Visible)
        Assert.NotNull(CType(F, FEnen1).PictureBox1.Image)
        F.Close()
    End Sub

    <Fact>
    Public Sub FEnen1ReportMatchesTheCone()
        Dim F As FEnen1 = Hiraku("FEnen1")
        F.TxtD1.Text = "200" : F.TxtD2.Text = "400" : F.TxtH.Text = "300" : F.TxtT.Text = "0"
        Osu(F.Button1)
        ' A frustum of slant L develops into a ring of radii R1 and R2 = r2 L / (r2 - r1).
        Dim L As Double = Math.Sqrt(300 ^ 2 + 100 ^ 2)
        Dim R2 As Double = 200 * L / 100, R1 As Double = 100 * L / 100
        Assert.Equal(R1, Suuchi("R1"), 1)
        Assert.Equal(R2, Suuchi("R2"), 1)
        Assert.Equal(Math.PI * (100 + 200) * L / 100, Suuchi("Area"), 0)
        F.Close()
    End Sub

    <Fact>
    Public Sub DataOutputIsRefusedWithoutRegistration()
        Dim F As FEnen1 = Hiraku("FEnen1")
        F.TxtD1.Text = "200" : F.TxtD2.Text = "400" : F.TxtH.Text = "300" : F.TxtT.Text = "2"
        Osu(F.Button1)
        Kill(Pathf & "BANKIN*.TMP")
        Osu(F.Button3)
        Assert.Contains("ユーザー登録されていないため、データ出力はできません。", Messages)
        Assert.False(IO.File.Exists(Pathf & "BANKIN0.TMP"))
        F.Close()
    End Sub
End Class
