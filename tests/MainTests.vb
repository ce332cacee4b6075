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
    Public Sub DataOutputIsRefusedWithoutRegistration()
        Dim F As FEnen1 = Hiraku("FEnen1")
        F.TxtD1.Text = "100" : F.TxtD2.Text = "200" : F.TxtH.Text = "150" : F.TxtT.Text = "2"
        Osu(F.Button1)
        Kigen = Nothing
        Kill(Pathf & "BANKIN*.TMP")
        Osu(F.Button3)
        Assert.Contains("ユーザー登録されていないため、データ出力はできません。", Messages)
        Assert.False(IO.File.Exists(Pathf & "BANKIN0.TMP"))
        F.Close()
    End Sub
End Class
