''' <summary>
''' The cone and cylinder forms (円錐 and 円筒 menus), each opened as its menu item does. With
''' t = 0 the patterns are those of the sizes themselves, which the tests work out on their own.
''' </summary>
Public Class ConeFormsTests
    <Fact>
    Public Sub FEnen1_FrustumRing()
        Dim F As FEnen1 = Hiraku("FEnen1")
        F.TxtD1.Text = "200" : F.TxtD2.Text = "400" : F.TxtH.Text = "300" : F.TxtT.Text = "0"
        Keisan(F)
        ' A frustum of slant L develops into a ring of radii R1 and R2 = r2 L / (r2 - r1).
        Dim L As Double = Slant(100, 300)
        Assert.Equal(100 * L / 100, Suuchi("R1"), 1)
        Assert.Equal(200 * L / 100, Suuchi("R2"), 1)
        Assert.Equal(Math.PI * (100 + 200) * L / 100, Suuchi("Area"), 0)
        Dim Dxf As String = Shutsuryoku(F)
        ' Two arcs and two radial edges, each drawn dashed to the centre and solid across the ring.
        Assert.Equal(2, Kazu(Dxf, "ARC"))
        Assert.Equal(2, Kazu(Dxf, "LINE", "CONTINUOUS"))
        Assert.Equal(2, Kazu(Dxf, "LINE", "DASHED"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FEnen2_OffsetCone()
        Dim F As FEnen2 = Hiraku("FEnen2")
        F.TxtD1.Text = "200" : F.TxtD2.Text = "400" : F.TxtH.Text = "300" : F.TxtX.Text = "50" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' The generators at 0° and 180° join the two rims across r2 - r1 -+ X.
        Assert.Equal(Slant(200 - 100 - 50, 300), Gyou("No.", 0)(0), 1)
        Assert.Equal(Slant(200 - 100 + 50, 300), Gyou("No.", 16)(0), 1)
        Assert.Equal(Math.PI * 200 / 16, Suuchi("L1"), 1)
        Dim Dxf As String = Shutsuryoku(F)
        ' Triangulated: two seams and S chords on each rim, 2S - 1 folds between.
        Assert.Equal(2 * 16 + 2, Kazu(Dxf, "LINE", "CONTINUOUS"))
        Assert.Equal(2 * 16 - 1, Kazu(Dxf, "LINE", "DASHED"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FEnen3_TiltedTop()
        Dim F As FEnen3 = Hiraku("FEnen3")
        F.TxtD1.Text = "200" : F.TxtD2.Text = "400" : F.TxtH.Text = "300" : F.TxtX.Text = "50" : F.TxtC.Text = "30" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' The top rim, centred X off the axis at height H, is tilted by C.
        Dim C As Double = 30 * Math.PI / 180
        Assert.Equal(Slant(50 + 100 * Math.Cos(C) - 200, 300 - 100 * Math.Sin(C)), Gyou("No.", 0)(0), 1)
        Assert.Equal(Slant(50 - 100 * Math.Cos(C) + 200, 300 + 100 * Math.Sin(C)), Gyou("No.", 16)(0), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(2 * 16 + 2, Kazu(Dxf, "LINE", "CONTINUOUS"))
        Assert.Equal(2 * 16 - 1, Kazu(Dxf, "LINE", "DASHED"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FEnen4_ConeCutAlongItsAxis()
        Dim F As FEnen4 = Hiraku("FEnen4")
        F.TxtD1.Text = "200" : F.TxtD2.Text = "400" : F.TxtH.Text = "300" : F.TxtL.Text = "350" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' The ring opens 360 r2 / R2 degrees, R2 the slant from the apex, 600 above the base.
        Assert.Equal(360 * 200 / Slant(600, 200), Suuchi("EC"), 1)
        ' The plane lies L - r2 = 150 from the axis: the flat face is a hyperbola that rises
        ' (r2 - 150) H / (r2 - r1) and is Sqrt(r2² - 150²) wide on each side at the base.
        Dim Plate() As Double = Gyou("破断面平板", 16)
        Assert.Equal(-50 * 300 / 100, Plate(0), 1)
        Assert.Equal(Math.Sqrt(200 ^ 2 - 150 ^ 2), Plate(1), 1)
        ' Its area: twice the integral of the half width over the height.
        Dim Face As Double = 0
        For I As Integer = 0 To 999
            Dim R As Double = 150 + 50 * (I + 0.5) / 1000
            Face += 2 * Math.Sqrt(R ^ 2 - 150 ^ 2) * 0.05 * 300 / 100
        Next
        Assert.Equal(Face / 100, Suuchi("Area2"), 1.0)
        Dim Dxf As String = Shutsuryoku(F)
        ' Both rims of the ring: solid where the cone stays, dashed across the cut.
        Assert.Equal(2, Kazu(Dxf, "ARC", "CONTINUOUS"))
        Assert.Equal(2, Kazu(Dxf, "ARC", "DASHED"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FEnen5_ConeWithOuterPlate()
        Dim F As FEnen5 = Hiraku("FEnen5")
        F.TxtA.Text = "120" : F.TxtB.Text = "240" : F.TxtR1.Text = "100" : F.TxtR2.Text = "200" : F.TxtR3.Text = "160" : F.TxtH.Text = "300" : F.TxtT.Text = "0"
        Keisan(F)
        ' The cone's sector radii, and the rim arc that chord A cuts off circle R1.
        Dim L As Double = Slant(100, 300)
        Assert.Equal(100 * L / 100, Suuchi("R11"), 1)
        Assert.Equal(200 * L / 100, Suuchi("R12"), 1)
        Assert.Equal(100 * 2 * Math.Asin(60 / 100), Suuchi("LR11"), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(4, Kazu(Dxf, "ARC"))
        Assert.Equal(8, Kazu(Dxf, "LINE"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FEnen6_ObliqueCut()
        Dim F As FEnen6 = Hiraku("FEnen6")
        F.TxtD1.Text = "300" : F.TxtH1.Text = "100" : F.TxtH2.Text = "150" : F.TxtH3.Text = "125" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' A cone of radius 150 and height H1 + H2 + H3 = 375, cut from H2 + H3 above the apex on
        ' one side to H3 on the other: the pattern radii are those heights along the slant.
        Dim Along As Double = Slant(150, 375) / 375
        Assert.Equal(Slant(150, 375), Suuchi("R"), 1)
        Assert.Equal(275 * Along, Gyou("展開半径", 0)(1), 1)
        Assert.Equal(125 * Along, Gyou("展開半径", 8)(1), 1)
        Dim Dxf As String = Shutsuryoku(F)
        ' The sector's arc, its two edges and the S chords of the cut.
        Assert.Equal(1, Kazu(Dxf, "ARC"))
        Assert.Equal(16 + 2, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FEnen7_NozzleOnACone()
        Dim F As FEnen7 = Hiraku("FEnen7")
        F.TxtD1.Text = "100" : F.TxtD2.Text = "200" : F.TxtH.Text = "150" : F.TxtX.Text = "75" : F.TxtC.Text = "90"
        F.TxtD.Text = "30" : F.TxtL.Text = "50" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' The cone's radius at height z is 100 - z / 3; the level nozzle ends L beyond the wall at
        ' its axis (radius 75), so its top and bottom lines meet the wall at z = 90 and 60.
        Assert.Equal(125 - 70, Gyou("ﾉｽﾞﾙ側展開図", 0)(1), 1)
        Assert.Equal(125 - 80, Gyou("ﾉｽﾞﾙ側展開図", 8)(1), 1)
        Assert.Equal(Math.PI * 30, Gyou("ﾉｽﾞﾙ側展開図", 16)(0), 1)
        Dim Dxf As String = Shutsuryoku(F)
        ' The ring's two arcs and four edge pieces, the hole's S chords and the nozzle's S + 3 lines.
        Assert.Equal(2, Kazu(Dxf, "ARC"))
        Assert.Equal(4 + 16 + 19, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FEnen8_UprightNozzle()
        Dim F As FEnen8 = Hiraku("FEnen8")
        F.TxtD1.Text = "100" : F.TxtD2.Text = "200" : F.TxtH.Text = "150" : F.TxtD.Text = "50" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' The upright nozzle spans the wall from rim to rim (axis 75 from the cone's); each of its
        ' lines runs down from the top to where the wall, 3 (radius - 50) below it, is met.
        Assert.Equal(75, Suuchi("X"), 1)
        Assert.Equal(3 * (Slant(75, 25) - 50), Gyou("ﾉｽﾞﾙ側展開図", 4)(1), 0.5)
        Assert.Equal(150, Gyou("ﾉｽﾞﾙ側展開図", 8)(1), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(2, Kazu(Dxf, "ARC"))
        Assert.Equal(4 + 16 + 19, Kazu(Dxf, "LINE", "CONTINUOUS"))
        ' Equal diameters make no cone to search the nozzle's edge on: refused, not searched for
        ' ever. An emptied count is a zero one and comes back as the default.
        F.TxtD2.Text = "100"
        Keisan(F)
        Assert.Contains("計算エラー！　正しいデータを入力して下さい。", Messages)
        F.TxtS.Text = ""
        Hanareru(F.TxtS)
        Assert.Equal(TxtSg, F.TxtS.Text)
        F.Close()
    End Sub

    <Fact>
    Public Sub FEnen9_NozzleOnAnOffsetCone()
        Dim F As FEnen9 = Hiraku("FEnen9")
        F.TxtD1.Text = "200" : F.TxtD2.Text = "400" : F.TxtH.Text = "300" : F.TxtX.Text = "50" : F.TxtHn.Text = "150" : F.TxtC.Text = "90"
        F.TxtD.Text = "50" : F.TxtL.Text = "100" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        Assert.Equal(Slant(200 - 100 - 50, 300), Gyou("No.", 0)(0), 1)
        Assert.Equal(Slant(200 - 100 + 50, 300), Gyou("No.", 16)(0), 1)
        ' The nozzle stands on the long side, whose wall runs x = -200 + z / 2.
        Assert.Equal(100 + 12.5, Gyou("ﾉｽﾞﾙ側展開データ", 0)(1), 1)
        Assert.Equal(100 - 12.5, Gyou("ﾉｽﾞﾙ側展開データ", 8)(1), 1)
        Dim Dxf As String = Shutsuryoku(F)
        ' The triangulated cone (2S + 2 outline, 2S - 1 folds), the hole's S chords, the nozzle.
        Assert.Equal(34 + 16 + 19, Kazu(Dxf, "LINE", "CONTINUOUS"))
        Assert.Equal(31 + 1, Kazu(Dxf, "LINE", "DASHED"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FEnen10_NozzleOnAnOffsetConeAtX2()
        Dim F As FEnen10 = Hiraku("FEnen10")
        F.TxtD1.Text = "200" : F.TxtD2.Text = "400" : F.TxtH.Text = "300" : F.TxtX1.Text = "50" : F.TxtHn.Text = "150" : F.TxtX2.Text = "0"
        F.TxtC.Text = "90" : F.TxtD.Text = "50" : F.TxtL.Text = "100" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        Assert.Equal(Slant(200 - 100 - 50, 300), Gyou("No.", 0)(0), 1)
        Assert.Equal(100 + 12.5, Gyou("ﾉｽﾞﾙ側展開データ", 0)(1), 1)
        Assert.Equal(100 - 12.5, Gyou("ﾉｽﾞﾙ側展開データ", 8)(1), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(34 + 16 + 19, Kazu(Dxf, "LINE", "CONTINUOUS"))
        ' Set 140 aside at a tilt, the nozzle's side passes the wall: refused.
        F.TxtX2.Text = "140" : F.TxtC.Text = "60"
        Keisan(F)
        Assert.Contains("計算エラー！　正しいデータを入力して下さい。", Messages)
        F.Close()
    End Sub

    <Fact>
    Public Sub FEnen11_CylinderThroughACone()
        Dim F As FEnen11 = Hiraku("FEnen11")
        F.TxtD1.Text = "120" : F.TxtD2.Text = "440" : F.TxtH.Text = "220" : F.TxtX.Text = "40" : F.TxtY.Text = "30" : F.TxtS.Text = "16" : F.TxtT.Text = "2"
        Keisan(F)
        ' Outer sizes less t: a cone of radius 219 and height 220.
        Assert.Equal(Slant(219, 220), Suuchi("R"), 1)
        Assert.Equal(360 * 219 / Slant(219, 220), Suuchi("EC"), 1)
        ' The cylinder crosses the sector's seam: its hole ends on both edges, at 0° and at EC.
        Dim Edge() As Double = Gyou("本体側展開図", 17), Seam() As Double = Gyou("本体側展開図", 18)
        Assert.Equal(0, Seam(1), 1)
        Assert.Equal(Seam(0), Slant(Edge(0), Edge(1)), 1)
        Assert.Equal(Suuchi("EC"), 360 + Math.Atan2(Edge(1), Edge(0)) * 180 / Math.PI, 1)
        Dim Dxf As String = Shutsuryoku(F)
        ' The sector's arc and two edges; the hole's and the cylinder's 20 steps less the two
        ' that the doubled crossings leave empty or lead across the seam; the cylinder's frame.
        Assert.Equal(1, Kazu(Dxf, "ARC"))
        Assert.Equal(2 + 18 + 18 + 3, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FEnen12_BellMouthRoundToObround()
        Dim F As FEnen12 = Hiraku("FEnen12")
        F.TxtD.Text = "100" : F.TxtW.Text = "250" : F.TxtX.Text = "0" : F.TxtY.Text = "0" : F.TxtB.Text = "200" : F.TxtH.Text = "150" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' Circle D above an obround W by B: half circles of radius 100 centred 25 off the axis.
        Assert.Equal(50, Suuchi("L"), 1)
        Assert.Equal(Math.Sqrt(25 ^ 2 + 50 ^ 2 + 150 ^ 2), Gyou("コーナーＲ部データ", "0-0")(0), 1)
        Assert.Equal(Slant(125 - 50, 150), Gyou("コーナーＲ部データ", "0-8")(0), 1)
        ' Two such corners and two flat triangles 50 wide, Slant(50, 150) high.
        Assert.Equal((2 * HalfCone(100, 25, 50, 0, 150) + 50 * Slant(50, 150)) / 100, Suuchi("Area"), 4.0)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(44, Kazu(Dxf, "LINE", "CONTINUOUS"))
        Assert.Equal(36, Kazu(Dxf, "LINE", "DASHED"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FEnen13_SquareNozzle()
        Dim F As FEnen13 = Hiraku("FEnen13")
        F.TxtD1.Text = "100" : F.TxtD2.Text = "200" : F.TxtH.Text = "150" : F.TxtX.Text = "75" : F.TxtC.Text = "90"
        F.TxtA.Text = "40" : F.TxtB.Text = "30" : F.TxtL.Text = "50" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' The A by B nozzle ends 125 from the axis; its top edge meets the wall (radius 70) at
        ' z = 90, its corner 20 aside, its bottom edge (radius 80) at z = 60.
        Assert.Equal(125 - 70, Gyou("ﾉｽﾞﾙ側展開図", 0)(1), 1)
        Assert.Equal(125 - Math.Sqrt(70 ^ 2 - 20 ^ 2), Gyou("ﾉｽﾞﾙ側展開図", 2)(1), 1)
        Assert.Equal(125 - 80, Gyou("ﾉｽﾞﾙ側展開図", 8)(1), 1)
        Assert.Equal(2 * (40 + 30), Gyou("ﾉｽﾞﾙ側展開図", 16)(0), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(2, Kazu(Dxf, "ARC"))
        Assert.Equal(39, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FEnen14_SquareNozzleWithRoundCorners()
        Dim F As FEnen14 = Hiraku("FEnen14")
        F.TxtD1.Text = "100" : F.TxtD2.Text = "200" : F.TxtH.Text = "150" : F.TxtX.Text = "75" : F.TxtC.Text = "90"
        F.TxtA.Text = "40" : F.TxtB.Text = "30" : F.TxtR.Text = "5" : F.TxtL.Text = "50" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        Assert.Equal(125 - 70, Gyou("ﾉｽﾞﾙ側展開図", 0)(1), 1)
        ' Round corners shorten the girth to 2 (A + B) - 8 R + 2 pi R.
        Dim Girth As Double = 2 * (40 + 30) - 8 * 5 + 2 * Math.PI * 5
        Dim Last As String = Report().Split(CChar(vbLf)).Last(Function(L) L.Trim() <> "").Trim().Split(" "c)(0)
        Assert.Equal(Girth, Gyou("ﾉｽﾞﾙ側展開図", Last)(0), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(2, Kazu(Dxf, "ARC"))
        Assert.Equal(71, Kazu(Dxf, "LINE", "CONTINUOUS"))
        ' At t 0 a cylinder template is the flat one.
        Dim Flat = LENG.Clone()
        F.RadioButton4.Checked = True
        Keisan(F)
        Assert.Equal(Flat, LENG)
        F.Close()
    End Sub

    <Fact>
    Public Sub FEnen15_BellMouthObroundToObround()
        Dim F As FEnen15 = Hiraku("FEnen15")
        F.TxtA.Text = "100" : F.TxtV.Text = "150" : F.TxtB.Text = "200" : F.TxtW.Text = "250" : F.TxtX.Text = "0" : F.TxtY.Text = "0" : F.TxtH.Text = "150" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' Obround V by A above obround W by B: flat widths V - A and W - B, corner lines across
        ' the radii 50 and 100.
        Assert.Equal(50, Suuchi("L1"), 1)
        Assert.Equal(50, Suuchi("L2"), 1)
        Assert.Equal(Slant(100 - 50, 150), Gyou("コーナーＲ部データ", "0-0")(0), 1)
        ' Two half cones round one axis, radii 100 and 50, and two flat sides 50 wide at both
        ' ends: all Slant(50, 150) along their sides.
        Assert.Equal((Math.PI * 150 + 100) * Slant(50, 150) / 100, Suuchi("Area"), 4.0)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(49, Kazu(Dxf, "LINE", "CONTINUOUS"))
        Assert.Equal(36, Kazu(Dxf, "LINE", "DASHED"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FEnhei1_CylinderOnASlopingPlate()
        Dim F As FEnhei1 = Hiraku("FEnhei1")
        F.TxtD.Text = "200" : F.TxtC.Text = "45" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' Cut at C the cylinder rises r tan C (1 - cos a); the hole is an ellipse r / cos C long.
        Assert.Equal(200 * Math.Tan(Math.PI / 4), Gyou("円筒部データ", 8)(1), 1)
        Assert.Equal(2 * Math.PI * 100 ^ 2 * Math.Tan(Math.PI / 4) / 100, Suuchi("Area1"), 0)
        Assert.Equal(100 / Math.Cos(Math.PI / 4), Gyou("平板部データ", 4)(0), 1)
        Dim Dxf As String = Shutsuryoku(F)
        ' The cylinder's S + 3 lines and the hole's S chords.
        Assert.Equal(19 + 16, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FEnhei2_CylinderOnAPlateSlopingTwoWays()
        Dim F As FEnhei2 = Hiraku("FEnhei2")
        F.TxtD.Text = "200" : F.TxtC1.Text = "45" : F.TxtC2.Text = "30" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' The plate meets the axis at asin(sin C1 sin C2); the cut then spans D / tan of it.
        Dim AC As Double = Math.Asin(Math.Sin(Math.PI / 4) * Math.Sin(Math.PI / 6))
        Assert.Equal(AC * 180 / Math.PI, Suuchi("AC"), 1)
        Assert.Equal(200 / Math.Tan(AC), Gyou("円筒部データ", 8)(1), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(19 + 16, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FEnkaku_CylinderOnAPyramid()
        Dim F As FEnkaku = Hiraku("FEnkaku")
        F.TxtX1.Text = "400" : F.TxtX2.Text = "" : F.TxtY1.Text = "300" : F.TxtY2.Text = "" : F.TxtD.Text = "200" : F.TxtH.Text = "300" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' One width given for a side is halved into both halves.
        Assert.Equal({"200", "200", "150", "150"}, {F.TxtX1.Text, F.TxtX2.Text, F.TxtY1.Text, F.TxtY2.Text})
        Assert.Equal(400, Suuchi("X"), 1)
        Assert.Equal(300, Suuchi("Y"), 1)
        Assert.Equal(Math.PI * 200, Gyou("円筒部データ", 16)(0), 1)
        ' The cylinder's area is that of its pattern, the listed rim stations and heights.
        Dim Rim As Double = 0
        For I As Integer = 0 To 15
            Rim += (Gyou("円筒部データ", I + 1)(0) - Gyou("円筒部データ", I)(0)) * (Gyou("円筒部データ", I)(1) + Gyou("円筒部データ", I + 1)(1)) / 2
        Next
        Assert.Equal(Rim / 100, Suuchi("Area1"), 1.0)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(44, Kazu(Dxf, "LINE", "CONTINUOUS"))
        ' With a tool path, the pyramid's closes in one line a corner (4 + 1 + 16 + 1), the
        ' cylinder's in 16 + 3.
        ToolPass = 5
        Try
            Keisan(F)
            Assert.Equal(22 + 19, Kazu(Shutsuryoku(F), "LINE", "PHANTOM"))
        Finally
            ToolPass = 0
        End Try
        F.Close()
    End Sub

    <Fact>
    Public Sub FEntoni1_TwoPieceElbow()
        Dim F As FEntoni1 = Hiraku("FEntoni1")
        F.TxtD.Text = "200" : F.TxtC.Text = "45" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' Pipes crossing at C are mitred: the cut spans D / tan (C / 2).
        Assert.Equal(200 / Math.Tan(Math.PI / 8), Gyou("No.", 8)(1), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(16 + 3, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FEntoni2_TwoPieceElbowTurnedTwoWays()
        Dim F As FEntoni2 = Hiraku("FEntoni2")
        F.TxtD.Text = "200" : F.TxtC1.Text = "45" : F.TxtC2.Text = "30" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' The true crossing angle: cos C = cos C1 cos C2.
        Dim C As Double = Math.Acos(Math.Cos(Math.PI / 4) * Math.Cos(Math.PI / 6))
        Assert.Equal(Math.Round(C * 180 / Math.PI), Suuchi("C"))
        Assert.Equal(200 / Math.Tan(C / 2), Gyou("No.", 8)(1), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(16 + 3, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub InputChecksRefuseWrongSizes()
        ' D1 must be less than D2: both boxes are cleared.
        Dim F1 As FEnen1 = Hiraku("FEnen1")
        F1.TxtD1.Text = "400" : F1.TxtD2.Text = "200"
        Hanareru(F1.TxtD2)
        Assert.Contains("D2よりD1が大きくなっています。！！！　再入力して下さい。", Messages)
        Assert.Equal({"", ""}, {F1.TxtD1.Text, F1.TxtD2.Text})
        F1.Close()
        ' S must be a multiple of 4, and of 8 where square nozzles are divided: else TxtSg.
        Dim F2 As FEnen2 = Hiraku("FEnen2")
        F2.TxtS.Text = "10"
        Hanareru(F2.TxtS)
        Assert.Contains("４の倍数ではありません。！！！　再入力して下さい。", Messages)
        Assert.Equal(TxtSg, F2.TxtS.Text)
        F2.Close()
        Dim F13 As FEnen13 = Hiraku("FEnen13")
        F13.TxtS.Text = "12"
        Hanareru(F13.TxtS)
        Assert.Contains("８の倍数ではありません。！！！　再入力して下さい。", Messages)
        Assert.Equal(TxtSg, F13.TxtS.Text)
        F13.Close()
        ' A bell mouth needs W wider than B; a nozzle must lie on the cone.
        IO.File.Delete(Pathf & "BANKIN.TMP")
        Dim F12 As FEnen12 = Hiraku("FEnen12")
        F12.TxtD.Text = "100" : F12.TxtW.Text = "200" : F12.TxtB.Text = "200" : F12.TxtH.Text = "150"
        Keisan(F12)
        Assert.Contains("幅Wは幅Bより大きくしてください。！！！　再入力して下さい。", Messages)
        F12.Close()
        Dim F7 As FEnen7 = Hiraku("FEnen7")
        F7.TxtD1.Text = "100" : F7.TxtD2.Text = "200" : F7.TxtH.Text = "150" : F7.TxtX.Text = "75" : F7.TxtC.Text = "90" : F7.TxtD.Text = "30" : F7.TxtL.Text = "50"
        Keisan(F7)
        F7.TxtX.Text = "145"
        Keisan(F7)
        Assert.Contains("計算エラー。正しいデータを入力して下さい。", Messages)
        Assert.False(IO.File.Exists(Pathf & "BANKIN.TMP"))
        ' The refused calculation took the last one's arrays: no output until the next.
        Kotowarareru(F7)
        F7.Close()
        ' A formula typed into a box is worked out when the focus leaves it.
        Dim F15 As FEnen15 = Hiraku("FEnen15"), FK As FKagami = Hiraku("FKagami"), F13L As FEnen13 = Hiraku("FEnen13")
        F15.TxtB.Text = "600/2" : FK.TxtX.Text = "600/2" : F13L.TxtL.Text = "600/2"
        Hanareru(F15.TxtB) : Hanareru(FK.TxtX) : Hanareru(F13L.TxtL)
        Assert.Equal({"300", "300", "300"}, {F15.TxtB.Text, FK.TxtX.Text, F13L.TxtL.Text})
        F15.Close() : FK.Close() : F13L.Close()
    End Sub
End Class
