''' <summary>
''' Drives the cone form FEnen1 through the main window that Hiraku creates on first use. It checks
''' that the menu opens the form with a picture, that 計算 shows the report, drawing and preview
''' windows, and that ﾃﾞｰﾀ出力 is refused while Kigen is empty.
''' </summary>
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
        ' Shutsuryoku is not used here because it sets Kigen; clearing Kigen makes the licence
        ' check refuse.
        Kigen = Nothing
        ' Deletes the .TMP files from the calculation just made, so the check below sees only what
        ' the refused press writes.
        Kill(Pathf & "BANKIN*.TMP")
        Osu(F.Button3)
        Assert.Contains("ユーザー登録されていないため、データ出力はできません。", Messages)
        Assert.False(IO.File.Exists(Pathf & "BANKIN0.TMP"))
        F.Close()
    End Sub

    <Fact>
    Public Sub CalculationShowsTheReportTheDrawingsAndThePreview()
        Dim F As FEnen1 = Hiraku("FEnen1")
        F.TxtD1.Text = "100" : F.TxtD2.Text = "200" : F.TxtH.Text = "150"
        Osu(F.Button1)
        ' The result window shows BANKIN.TMP; the first drawing window shows the pattern, and a
        ' click on it swaps in the second, scaled one, and back.
        Assert.True(Fa.Visible)
        ' Carriage returns and trailing blanks are stripped from both sides, so only the lines'
        ' words are compared.
        Assert.Equal(Report().Replace(vbCr, "").TrimEnd(), CType(Fa, FANSWER).TextBox1.Text.Replace(vbCr, "").TrimEnd())
        Assert.True(F1.Visible)
        Dim Click = GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Click.Invoke(F1, {EventArgs.Empty})
        Assert.True(F2.Visible And Not F1.Visible)
        Click.Invoke(F2, {EventArgs.Empty})
        Assert.True(F1.Visible And Not F2.Visible)
        ' The picture previews the shape entered.
        Click.Invoke(F.PictureBox1, {EventArgs.Empty})
        Assert.True(Fk.Visible)
        Fk.Hide()
        F.Close()
    End Sub
End Class
