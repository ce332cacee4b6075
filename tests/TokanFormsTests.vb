''' <summary>
''' FTokan1, FTokan6 and FTokan11, opened from the 分岐 menu as the other T-pipes are.
''' </summary>
Public Class TokanFormsTests
    <Fact>
    Public Sub FTokan1_Tee()
        Dim F As FTokan1 = Hiraku("FTokan1")
        Assert.Equal("ト管_1", F.Text)
        F.TxtD1.Text = "300" : F.TxtD2.Text = "200" : F.TxtL.Text = "300" : F.TxtC.Text = "90" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' The branch (radius 100) ends L from the main's top; its side lines reach down to
        ' Sqrt(150² - 100²) from the main's axis. The hole spans 150 asin(100 / 150) each way.
        Assert.Equal(300, Gyou("枝管データ", 0)(1), 1)
        Assert.Equal(300 + 150 - Math.Sqrt(150 ^ 2 - 100 ^ 2), Gyou("枝管データ", 4)(1), 1)
        Assert.Equal(150 * Math.Asin(100 / 150), Gyou("主管データ", 4)(0), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(39, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FTokan6_RoundToSquareTee()
        Dim F As FTokan6 = Hiraku("FTokan6")
        Assert.Equal("丸角ト管", F.Text)
        F.TxtD1.Text = "500" : F.TxtD2.Text = "200" : F.TxtC.Text = "60" : F.TxtH.Text = "0" : F.TxtJ.Text = "300"
        F.TxtK.Text = "1" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' J at 60° rises J sin C; the square foot is D1 wide and, for K = 1, as deep as keeps the
        ' branch's area: Int(pi D2² / 4 / D1).
        Dim CB As Double = Int(Math.PI * 200 ^ 2 / 4 / 500)
        Assert.Equal(300 * Math.Sin(Math.PI / 3), Suuchi("H"), 1)
        Assert.Equal(CB, Suuchi("Y"), 1)
        Assert.Equal(CB / 2 + 300 * Math.Cos(Math.PI / 3), Suuchi("Y1"), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(166, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FTokan11_CornerPost()
        Dim F As FTokan11 = Hiraku("FTokan11")
        Assert.Equal("カド柱", F.Text)
        F.TxtD1.Text = "300" : F.TxtD2.Text = "200" : F.TxtL.Text = "300" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' The rail's end is mitred at 45° (r1 (1 - cos a)); the stand's lines reach down to the
        ' rail as a tee's branch does.
        Assert.Equal(150, Gyou("主管データ", 4)(1), 1)
        Assert.Equal(300 + 150 - Math.Sqrt(150 ^ 2 - 100 ^ 2), Gyou("枝管データ", 2)(1), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(38, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub
End Class
