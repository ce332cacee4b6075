''' <summary>
''' The square-to-round, pyramid and T-pipe forms (角 and 分岐 menus), each opened as its menu
''' item does, with t = 0 where the sizes are the pattern's own. One width X1 (Y1) with X2 (Y2)
''' left empty is the whole side.
''' </summary>
Public Class SquareFormsTests
    Private Shared Sub Kakumaru(ByVal F As Form, ByVal Extra As String)
        For Each Pair In ("TxtX1=400;TxtX2=;TxtY1=300;TxtY2=;TxtH=300;TxtT=0;" & Extra).Split(";"c)
            If Pair <> "" Then F.Controls.Find(Pair.Split("="c)(0), True)(0).Text = Pair.Split("="c)(1)
        Next
    End Sub

    ' The area in cm² inside the hole's outline, row 0 of LENG and WIDE.
    Private Shared Function Menseki() As Double
        Dim Sum As Double
        For M = 0 To Sepa - 1
            Sum += LENG(0, M) * WIDE(0, M + 1) - LENG(0, M + 1) * WIDE(0, M)
        Next
        Return Math.Round(Sum / 2 / 100)
    End Function

    ' The ridge from a corner of the 400 by 300 base to a point of the round top (radius 100).
    Private Shared Function Ridge(ByVal Dx As Double, ByVal Dy As Double) As Double
        Return Math.Sqrt(Dx ^ 2 + Dy ^ 2 + 300 ^ 2)
    End Function

    <Fact>
    Public Sub FKakuma1_SquareToRound()
        Dim F As FKakuma1 = Hiraku("FKakuma1")
        Kakumaru(F, "TxtD=200;TxtS=16")
        Keisan(F)
        ' From the corner (200, 150) to the top's points (100, 0) and (0, 100).
        Assert.Equal(Ridge(100, 150), Gyou("稜線長さ", 0)(0), 1)
        Assert.Equal(Ridge(200, 50), Gyou("稜線長さ", 4)(0), 1)
        Assert.Equal(Math.PI * 200 / 16, Suuchi("L"), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(32, Kazu(Dxf, "LINE", "CONTINUOUS"))
        Assert.Equal(20, Kazu(Dxf, "LINE", "DASHED"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FKakuma2_SquareToTiltedRound()
        Dim F As FKakuma2 = Hiraku("FKakuma2")
        Kakumaru(F, "TxtD=200;TxtS=16;TxtC=30")
        Keisan(F)
        Assert.Equal(400, Suuchi("X"), 1)
        Assert.Equal(300, Suuchi("Y"), 1)
        Assert.Equal(Math.PI * 200 / 16, Suuchi("L"), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(32, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FKakuma3_SquareToRoundTiltedTwoWays()
        Dim F As FKakuma3 = Hiraku("FKakuma3")
        Kakumaru(F, "TxtD=200;TxtS=16;TxtC1=20;TxtC2=20")
        Keisan(F)
        Assert.Equal(Math.PI * 200 / 16, Suuchi("L"), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(32, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FKakuma4_RoundedSquareToRound()
        Dim F As FKakuma4 = Hiraku("FKakuma4")
        Kakumaru(F, "TxtD=200;TxtR=30;TxtS=20")
        Keisan(F)
        ' Corners of radius R leave straight sides X - 2R and Y - 2R.
        Assert.Equal(340, Suuchi("LX"), 1)
        Assert.Equal(240, Suuchi("LY"), 1)
        Assert.Equal(Math.PI * 200 / 20, Suuchi("L1"), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(64, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FKakuma5_SquareToRound5()
        Dim F As FKakuma5 = Hiraku("FKakuma5")
        Kakumaru(F, "TxtD=200;TxtS=16;TxtC1=20;TxtC2=20")
        Keisan(F)
        Assert.Equal(Math.PI * 200 / 16, Suuchi("L"), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(32, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FKakuma6_SquareToRoundOnAnAxis()
        Dim F As FKakuma6 = Hiraku("FKakuma6")
        Kakumaru(F, "TxtD=200;TxtS=16;TxtJ=0")
        Keisan(F)
        ' Given H alone, the upright axis is H long and the ridges are those of FKakuma1.
        Assert.Equal(300, Suuchi("J"), 1)
        Assert.Equal(Ridge(100, 150), Gyou("稜線長さ", 0)(0), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(32, Kazu(Dxf, "LINE", "CONTINUOUS"))
        ' Off centre the first fan runs past point 0, and the second fan still begins on the
        ' circle point where the first ends.
        F.TxtX1.Text = "260" : F.TxtX2.Text = "180" : F.TxtY1.Text = "150" : F.TxtY2.Text = "210" : F.TxtD.Text = "220" : F.TxtH.Text = "" : F.TxtJ.Text = "320" : F.TxtS.Text = "24" : F.TxtT.Text = "2"
        Keisan(F)
        Assert.True(Kaishi_1 > Owari_1)
        Assert.Equal(X2(1, 3), X1(1, 4), 1)
        Assert.Equal(Y2(1, 3), Y1(1, 4), 1)
        F.Close()
    End Sub

    <Fact>
    Public Sub FKakusu1_PyramidFrustum()
        Dim F As FKakusu1 = Hiraku("FKakusu1")
        Kakumaru(F, "TxtA=200;TxtB=150")
        Keisan(F)
        ' The edges join the base corners to the top's (100, 75).
        Assert.Equal(Ridge(100, 75), Gyou("稜線長さ", 1)(0), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(13, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FKakusu2_RoundedPyramidFrustum()
        Dim F As FKakusu2 = Hiraku("FKakusu2")
        Kakumaru(F, "TxtR1=30;TxtR2=20;TxtA=200;TxtB=150;TxtS=12")
        Keisan(F)
        ' Corner radii R1 below and R2 above leave sides 400 - 60, 300 - 60, 200 - 40, 150 - 40,
        ' and the corners' quarter arcs are cut in S / 4.
        Assert.Equal({340, 240, 160, 110}, {Suuchi("X"), Suuchi("Y"), Suuchi("DA"), Suuchi("DB")})
        Assert.Equal(20 * Math.PI / 2 / 3, Suuchi("L1"), 1)
        Assert.Equal(30 * Math.PI / 2 / 3, Suuchi("L2"), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(45, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FKakusu3_PyramidFrustumCutAslant()
        Dim F As FKakusu3 = Hiraku("FKakusu3")
        Kakumaru(F, "TxtA=200;TxtB=150;TxtC=20")
        Keisan(F)
        Assert.Equal(400, Suuchi("X"), 1)
        Assert.Equal(200, Suuchi("DA"), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(13, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FKakusu4_TwistedPyramidFrustum()
        Dim F As FKakusu4 = Hiraku("FKakusu4")
        Kakumaru(F, "TxtA=200;TxtB=150;TxtC1=20;TxtC2=20")
        Keisan(F)
        Assert.Equal(400, Suuchi("X"), 1)
        Assert.Equal(200, Suuchi("DA"), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(13, Kazu(Dxf, "LINE", "CONTINUOUS"))
        ' An outlet wider than the base shifts the faces right; each face's fold still starts at
        ' the end of its base.
        F.TxtA.Text = "700"
        Keisan(F)
        Assert.Equal({X2(0, 0), Y2(0, 0)}, {X1(0, 4), Y1(0, 4)})
        F.Close()
    End Sub

    <Fact>
    Public Sub FKkan_BranchAt45()
        Dim F As FKkan = Hiraku("FKkan")
        F.TxtD1.Text = "300" : F.TxtD2.Text = "200" : F.TxtL.Text = "300" : F.TxtC.Text = "45" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' The hole in the main (radius 150) reaches 150 asin(100 / 150) round it either side.
        Assert.Equal(150 * Math.Asin(100 / 150), Gyou("主管データ", 4)(0), 1)
        Assert.Equal(Menseki(), Ato("Area1"), 0)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(39, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FTokan2_TeeWithPad()
        Dim F As FTokan2 = Hiraku("FTokan2")
        F.TxtD1.Text = "300" : F.TxtD2.Text = "200" : F.TxtL.Text = "300" : F.TxtC.Text = "90" : F.TxtX.Text = "50" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        Assert.Equal(150 * Math.Asin(100 / 150), Gyou("主管データ", 4)(0), 1)
        Assert.Equal(150 * Math.Asin(100 * Math.Sin(Math.PI / 4) / 150), Gyou("主管データ", 2)(0), 1)
        ' The pad is the triangles between its ridges K and K + 1 and a contact line, with the
        ' branch for K odd, with the main for K even.
        Dim Pad As Double = 0
        For K As Integer = 1 To 14
            Dim A As Double = Gyou("補強板稜線長さ", K)(0), B As Double = Gyou("補強板稜線長さ", K + 1)(0)
            Dim C As Double = If(K Mod 2 = 1, Gyou("補強板枝管接触線長さ", (K + 1) \ 2)(0), Gyou("補強板主管接触線長さ", K \ 2 + 1)(0))
            Dim S As Double = (A + B + C) / 2
            Pad += Math.Sqrt(S * (S - A) * (S - B) * (S - C))
        Next
        Assert.Equal(Pad / 100, Suuchi("Area3"), 1.0)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(55, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FTokan3_OffsetTee()
        Dim F As FTokan3 = Hiraku("FTokan3")
        F.TxtD1.Text = "300" : F.TxtD2.Text = "200" : F.TxtL.Text = "300" : F.TxtC.Text = "90" : F.TxtX.Text = "30" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' The branch stands X off the main's axis: its lines at X and X + r2 round the main.
        Assert.Equal(150 * Math.Asin(30 / 150), Gyou("主管データ", 0)(0), 1)
        Assert.Equal(150 * Math.Asin(130 / 150), Gyou("主管データ", 4)(0), 1)
        Assert.Equal(100, Gyou("主管データ", 4)(1), 1)
        Assert.Equal(Menseki(), Ato("Area1"), 0)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(39, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FTokan4_ConicalTee()
        Dim F As FTokan4 = Hiraku("FTokan4")
        F.TxtD1.Text = "300" : F.TxtD2.Text = "200" : F.TxtD3.Text = "250" : F.TxtH.Text = "300" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        Assert.Equal(Math.PI * 300, Ato("円周長 (mm)"), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(1, Kazu(Dxf, "ARC"))
        Assert.Equal(38, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FTokan5_SquareBranchTee()
        Dim F As FTokan5 = Hiraku("FTokan5")
        F.TxtD.Text = "300" : F.TxtA.Text = "150" : F.TxtB.Text = "100" : F.TxtL.Text = "300" : F.TxtC.Text = "90" : F.TxtS.Text = "16" : F.TxtT.Text = "3.2"
        Keisan(F)
        Assert.Equal(Math.PI * (300 - 3.2), Ato("円周長 (mm)"), 1)
        ' Square to the main, the branch is L long at its middle, and at its edges, 150 - 1.6 t
        ' apart, longer by what the main falls away there.
        Assert.Equal(300, Gyou("枝管データ(右側", 8)(1), 1)
        Assert.Equal(300 + 150 - Math.Sqrt(150 ^ 2 - ((150 - 1.6 * 3.2) / 2) ^ 2), Gyou("枝管データ(右側", 0)(1), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(76, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FYkan_YPiece()
        Dim F As FYkan = Hiraku("FYkan")
        F.TxtD.Text = "200" : F.TxtL.Text = "400" : F.TxtC1.Text = "30" : F.TxtC2.Text = "30" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' The girth of the pipe and its side line, L long.
        Assert.Equal(Math.PI * 200 / 4, Gyou("展開図_     1", 4)(0), 1)
        Assert.Equal(400, Gyou("展開図_     1", 4)(1), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(57, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub InputChecksRefuseWrongCornersAndOutlets()
        ' A rounded corner needs S a multiple of 4 and at least 20.
        Dim F4 As FKakuma4 = Hiraku("FKakuma4")
        F4.TxtS.Text = "16"
        Hanareru(F4.TxtS)
        Assert.Contains("２０以上の４の倍数で指定してください。！！！　再入力して下さい。", Messages)
        F4.Close()
        ' The outlet's corner radius R2 must stay under half its side, and the outlet inside the base.
        Dim F As FKakusu2 = Hiraku("FKakusu2")
        Kakumaru(F, "TxtR1=30;TxtR2=80;TxtA=200;TxtB=150;TxtS=16")
        Keisan(F)
        Assert.Contains("半径Ｒ２は口径の1/2未満としてください。！！！　再入力して下さい。", Messages)
        Assert.Equal("", F.TxtR2.Text)
        Kakumaru(F, "TxtY1=100;TxtR1=30;TxtR2=20;TxtA=200;TxtB=150;TxtS=16")
        Keisan(F)
        Assert.Contains("排出口Bは四角形の内側とします。！！！　再入力して下さい。", Messages)
        F.Close()
    End Sub
End Class
