''' <summary>
''' The elbow, branch, duct, tangent-entry and screw-flight forms, each opened as its menu item
''' does, with t = 0 where the sizes are the pattern's own.
''' </summary>
Public Class ElbowFormsTests
    <Fact>
    Public Sub FEbi1_LobsterBackElbow()
        Dim F As FEbi1 = Hiraku("FEbi1")
        F.TxtD.Text = "200" : F.TxtR.Text = "400" : F.TxtC.Text = "90" : F.TxtN.Text = "4" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' N pieces turn C; an end piece turns half a piece, C / 2N, at R - r inside and R + r out.
        Dim Half As Double = Math.Tan(Math.PI / 2 / 8)
        Assert.Equal(300 * Half, Gyou("No.", 0)(1), 1)
        Assert.Equal(500 * Half, Gyou("No.", 8)(1), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(4 * 17, Kazu(Dxf, "LINE", "CONTINUOUS"))
        ' One piece with a tool path: at the quarter points two segments run in line, and their
        ' corner is their shared end.
        F.RadioButton6.Checked = True : ToolPass = 5
        Try
            Keisan(F)
            Assert.DoesNotContain("NaN", Shutsuryoku(F))
        Finally
            ToolPass = 0
        End Try
        F.Close()
    End Sub

    <Fact>
    Public Sub FEbi2_ReducingLobsterBackElbow()
        Dim F As FEbi2 = Hiraku("FEbi2")
        F.TxtD1.Text = "200" : F.TxtD2.Text = "300" : F.TxtR.Text = "400" : F.TxtC.Text = "90" : F.TxtN.Text = "4" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' The diameter steps by (D2 - D1) / N from piece to piece; the first piece runs 275 to 300.
        Assert.Equal(Math.PI * 275 / 16, Suuchi("L1"), 1)
        Assert.Equal(Math.PI * 300 / 16, Suuchi("L2"), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(136, Kazu(Dxf, "LINE", "CONTINUOUS"))
        Assert.Equal(124, Kazu(Dxf, "LINE", "DASHED"))
        ' The shape preview takes N from its box; the output keeps the calculated pieces.
        F.TxtN.Text = "6"
        Mieru(F.PictureBox1)
        Assert.Equal(136, Kazu(Shutsuryoku(F), "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FErupai_PipeMeetingAnElbow()
        Dim F As FErupai = Hiraku("FErupai")
        F.TxtR.Text = "400" : F.TxtD1.Text = "300" : F.TxtD2.Text = "150" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' The pipe runs along the elbow's tangent at its crown, where the elbow reaches R + D1/2;
        ' its lines 75 out and 75 in from the crown differ by the depth between them.
        Dim Crown As Double = 400 + 150
        Assert.Equal(Math.Sqrt(Crown ^ 2 - 325 ^ 2) - Math.Sqrt(Crown ^ 2 - 475 ^ 2), Gyou("No.", 8)(1), 1)
        Assert.Equal(Math.PI * 150, Gyou("No.", 16)(0), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(16 + 3, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FErupai1_OffsetPipeMeetingAnElbow()
        Dim F As FErupai1 = Hiraku("FErupai1")
        F.TxtR.Text = "400" : F.TxtD1.Text = "300" : F.TxtD2.Text = "150" : F.TxtX.Text = "30" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' As FErupai with the pipe moved X towards the elbow's centre.
        Dim Crown As Double = 400 + 150
        Assert.Equal(Math.Sqrt(Crown ^ 2 - 295 ^ 2) - Math.Sqrt(Crown ^ 2 - 445 ^ 2), Gyou("No.", 8)(1), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(16 + 3, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FErupai2_ElbowMeetingAPipe()
        Dim F As FErupai2 = Hiraku("FErupai2")
        F.TxtR.Text = "400" : F.TxtD1.Text = "150" : F.TxtD2.Text = "300" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' Across the pipe the elbow's side reaches 2 Sqrt(R r1) deep; around it, 150 asin(75 / 150).
        Assert.Equal(2 * Math.Sqrt(400 * 75), Gyou("No.", 8)(1), 1)
        Assert.Equal(150 * Math.Asin(75 / 150), Gyou("No.", 4)(0), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(20, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FErupai3_TiltedPipeMeetingAnElbow()
        Dim F As FErupai3 = Hiraku("FErupai3")
        F.TxtR.Text = "400" : F.TxtD1.Text = "300" : F.TxtD2.Text = "150" : F.TxtX.Text = "30" : F.TxtC.Text = "30" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        Assert.Equal(Math.PI * 150, Gyou("No.", 16)(0), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(16 + 3, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FFutama1_RoundBreeches()
        Dim F As FFutama1 = Hiraku("FFutama1")
        F.TxtD1.Text = "300" : F.TxtD2.Text = "200" : F.TxtH.Text = "400" : F.TxtX.Text = "300" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' The branch of radius 100 stands X / 2 = 150 off the trunk's axis (radius 150).
        Assert.Equal(Slant(150 + 100 - 150, 400), Gyou("No. L", 0)(0), 1)
        Assert.Equal(Slant(150 - 100 + 150, 400), Gyou("No. L", 16)(0), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(34, Kazu(Dxf, "LINE", "CONTINUOUS"))
        Assert.Equal(41, Kazu(Dxf, "LINE", "DASHED"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FFutama2_RoundBreeches2()
        Dim F As FFutama2 = Hiraku("FFutama2")
        F.TxtD1.Text = "300" : F.TxtD2.Text = "200" : F.TxtH.Text = "400" : F.TxtX.Text = "300" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        Assert.Equal(Math.PI * 300 / 16, Suuchi("L1"), 1)
        Assert.Equal(Math.PI * 200 / 16, Suuchi("L2"), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(34, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FFutama3_SquareToRoundBreeches()
        Dim F As FFutama3 = Hiraku("FFutama3")
        F.TxtA.Text = "400" : F.TxtB.Text = "300" : F.TxtD.Text = "150" : F.TxtH.Text = "400" : F.TxtX.Text = "200" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' Ridges from the corners of A by B to the branch circle (radius 75, X / 2 = 100 aside).
        Assert.Equal(Math.Sqrt((200 + 100 - 75) ^ 2 + 150 ^ 2 + 400 ^ 2), Gyou("稜線長さ", 0)(0), 1)
        Assert.Equal(Math.Sqrt((200 - 100) ^ 2 + (150 - 75) ^ 2 + 400 ^ 2), Gyou("稜線長さ", 5)(0), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(32, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FFutama4_SquareToRoundBreeches2()
        Dim F As FFutama4 = Hiraku("FFutama4")
        F.TxtA.Text = "260" : F.TxtB.Text = "180" : F.TxtD.Text = "380" : F.TxtH.Text = "420" : F.TxtX.Text = "560" : F.TxtS.Text = "24" : F.TxtT.Text = "0"
        Keisan(F)
        Assert.Equal(Math.PI * 380 / 24, Gyou("分割円弧長さ", 1)(0), 1)
        ' The circle round A by B is square to the axis from (0, 0, H) to the branch's centre
        ' (280, 0, 0). The cut-side ridge from the corner (130, 90) ends where the line from the
        ' circle's point at 0° to the branch's meets the plane x = 280.
        Dim N As Double = Slant(420, 280), R As Double = Slant(260, 180) / 2
        Dim Z As Double = (420 + R * 280 / N) * 190 / (190 + 280 - R * 420 / N)
        Assert.Equal(Math.Sqrt((280 - 130 * 420 / N) ^ 2 + 90 ^ 2 + (420 + 130 * 280 / N - Z) ^ 2), Gyou("稜線長さ", 13)(0), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(40, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FIento1_OffsetReducer()
        Dim F As FIento1 = Hiraku("FIento1")
        F.TxtD1.Text = "300" : F.TxtD2.Text = "200" : F.TxtL1.Text = "300" : F.TxtL2.Text = "80" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' The seam rises L1 while it moves L2 aside.
        Assert.Equal(Slant(80, 300), Gyou("No. L", 0)(0), 1)
        Assert.Equal(Math.PI * 300 / 16, Suuchi("DL1"), 1)
        Assert.Equal(Math.PI * 200 / 16, Suuchi("DL2"), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(2 * 16 + 2, Kazu(Dxf, "LINE", "CONTINUOUS"))
        Assert.Equal(2 * 16 - 1, Kazu(Dxf, "LINE", "DASHED"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FIento2_OffsetReducer2()
        Dim F As FIento2 = Hiraku("FIento2")
        F.TxtD1.Text = "300" : F.TxtD2.Text = "200" : F.TxtL1.Text = "300" : F.TxtL2.Text = "50" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        Assert.Equal(Math.PI * 300 / 16, Suuchi("DL1"), 1)
        Assert.Equal(Math.PI * 200 / 16, Suuchi("DL2"), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(2 * 16 + 2, Kazu(Dxf, "LINE", "CONTINUOUS"))
        Assert.Equal(2 * 16 - 1, Kazu(Dxf, "LINE", "DASHED"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FKagami_NozzleOnADishedHead()
        Dim F As FKagami = Hiraku("FKagami")
        F.TxtR.Text = "1000" : F.TxtX.Text = "200" : F.TxtC.Text = "90" : F.TxtD.Text = "100" : F.TxtL.Text = "150" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' The upright nozzle ends L above the head (radius R) at its axis, 200 from the centre;
        ' its outer and inner lines meet the head 250 and 150 from the centre.
        Dim Top As Double = Math.Sqrt(1000 ^ 2 - 200 ^ 2) + 150
        Assert.Equal(Top - Math.Sqrt(1000 ^ 2 - 250 ^ 2), Gyou("ﾉｽﾞﾙ側展開図", 0)(1), 1)
        Assert.Equal(Top - Math.Sqrt(1000 ^ 2 - 150 ^ 2), Gyou("ﾉｽﾞﾙ側展開図", 8)(1), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(16 + 3, Kazu(Dxf, "LINE", "CONTINUOUS"))
        ' Tilted out past the rim, the nozzle's lines miss the head: no report.
        IO.File.Delete(Pathf & "BANKIN.TMP")
        F.TxtX.Text = "900" : F.TxtC.Text = "100"
        Keisan(F)
        Assert.False(IO.File.Exists(Pathf & "BANKIN.TMP"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FKakuda_DuctBend()
        Dim F As FKakuda = Hiraku("FKakuda")
        F.TxtA1.Text = "200" : F.TxtB1.Text = "300" : F.TxtA2.Text = "200" : F.TxtB2.Text = "300" : F.TxtC.Text = "400" : F.TxtD.Text = "300" : F.TxtS.Text = "8"
        Keisan(F)
        ' Inner radius D with a straight run C - D, outer radius A2 + D with a run C + A1 - R2:
        ' the cheek is a quarter ring and a 100 by 200 strip.
        Assert.Equal((300 * Math.PI / 2 + 100) / 8, Suuchi("DL1"), 1)
        Assert.Equal((500 * Math.PI / 2 + 100) / 8, Suuchi("DL2"), 1)
        Assert.Equal((Math.PI / 4 * (500 ^ 2 - 300 ^ 2) + 100 * 200) / 100, Suuchi("Area"), 15.0)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(2, Kazu(Dxf, "ARC"))
        Assert.Equal(31, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FKakuensui_RoundOnSquare()
        Dim F As FKakuensui = Hiraku("FKakuensui")
        F.TxtD.Text = "200" : F.TxtH.Text = "200" : F.TxtX.Text = "0" : F.TxtA.Text = "400" : F.TxtB.Text = "300" : F.TxtH1.Text = "100" : F.TxtY.Text = "0" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' The divisions of the round end add up to its girth.
        Dim Girth As Double = 0
        For I As Integer = 0 To 15
            Girth += Ato("L2(" & I & ")")
        Next
        Assert.Equal(Math.PI * 200, Girth, 1.0)
        ' The same sizes again give the same areas.
        Dim Kakutou As Double = Ato("角筒部")
        Keisan(F)
        Assert.Equal(Kakutou, Ato("角筒部"))
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(57, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FKakuer_SquareElbow()
        Dim F As FKakuer = Hiraku("FKakuer")
        F.TxtA.Text = "200" : F.TxtB.Text = "150" : F.TxtC.Text = "150" : F.TxtD.Text = "100" : F.TxtH.Text = "300" : F.TxtM.Text = "0" : F.TxtN.Text = "0" : F.TxtT.Text = "0"
        Keisan(F)
        ' A by B over C by D, one corner in line: that edge is H, the far one crosses A - C and B - D.
        Assert.Equal(300, Gyou("稜線長さ", 6)(0), 1)
        Assert.Equal(Math.Sqrt(50 ^ 2 + 50 ^ 2 + 300 ^ 2), Gyou("稜線長さ", 2)(0), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(10, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FSessen1_TangentialRoundEntry()
        Dim F As FSessen1 = Hiraku("FSessen1")
        F.TxtD1.Text = "600" : F.TxtD2.Text = "200" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' The branch (radius 100) touches the main's wall (radius 300): a line y from the main's
        ' axis ends r1 - Sqrt(r1² - y²) short of the tangent plane.
        Assert.Equal(300 - Math.Sqrt(300 ^ 2 - 100 ^ 2), Gyou("枝管データ", 4)(1), 1)
        Assert.Equal(300, Gyou("枝管データ", 12)(1), 1)
        Assert.Equal(Math.PI * 600, Ato("円周長 (mm)"), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(39, Kazu(Dxf, "LINE", "CONTINUOUS"))
        ' A branch wider than the main meets no wall: refused, and the output waits for a
        ' calculation.
        F.TxtD2.Text = "700"
        Keisan(F)
        Assert.Contains("計算エラー！　正しいデータを入力して下さい。", Messages)
        Kotowarareru(F)
        F.Close()
    End Sub

    <Fact>
    Public Sub FSessen2_TangentialSquareEntry()
        Dim F As FSessen2 = Hiraku("FSessen2")
        F.TxtD.Text = "600" : F.TxtA.Text = "200" : F.TxtB.Text = "150" : F.TxtS.Text = "16" : F.TxtT.Text = "0"
        Keisan(F)
        ' The branch reaches A = 200 into the main (radius 300) from the tangent plane.
        Assert.Equal(300 * Math.Acos(100 / 300), Ato("開口部円弧長さ (mm)"), 1)
        Assert.Equal(Math.Sqrt(300 ^ 2 - 100 ^ 2), Gyou("枝管データ", 0)(1) - Gyou("枝管データ", 16)(1), 1)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(27, Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FSukurr_ReducingScrewFlight()
        Dim F As FSukurr = Hiraku("FSukurr")
        F.TxtDo1.Text = "400" : F.TxtDo2.Text = "300" : F.TxtDi1.Text = "100" : F.TxtDi2.Text = "100" : F.TxtP.Text = "300" : F.TxtN.Text = "3" : F.TxtS.Text = "24" : F.TxtT.Text = "4.5"
        Keisan(F)
        Assert.Equal(7.85 * Area * 4.5 / 1000, Weigth, 3)
        ' The flight leaves the shaft at the helix angle atan(P / pi d).
        Assert.Equal(Math.Round(Math.Atan(300 / (Math.PI * 100)) * 180 / Math.PI), Suuchi("CS"))
        Dim Dxf As String = Shutsuryoku(F)
        ' A piece a turn: S outer and S shaft steps and its radial edge, written twice.
        Assert.Equal(3 * (24 + 24 + 2), Kazu(Dxf, "LINE", "CONTINUOUS"))
        F.Close()
    End Sub

    <Fact>
    Public Sub FSukurs_ScrewFlight()
        Dim F As FSukurs = Hiraku("FSukurs")
        F.TxtD.Text = "400" : F.TxtDi.Text = "100" : F.TxtP.Text = "300" : F.TxtT.Text = "6"
        Keisan(F)
        ' One pitch of flight is a ring: its edges are the helices Lo and Li, its width (D - d) / 2,
        ' so its inner radius is b Li / (Lo - Li) and it spans 360 Lo / (2 pi R) degrees.
        Dim Lo As Double = Slant(Math.PI * 400, 300), Li As Double = Slant(Math.PI * 100, 300)
        Dim R As Double = 150 * Li / (Lo - Li) + 150
        Assert.Equal(360 * Lo / (2 * Math.PI * R), Suuchi("C"), 1.0)
        Dim Dxf As String = Shutsuryoku(F)
        Assert.Equal(2, Kazu(Dxf, "ARC"))
        Assert.Equal(2, Kazu(Dxf, "LINE"))
        F.Close()
    End Sub

    <Fact>
    Public Sub InputChecksRefuseWrongAnglesAndOutputBeforeCalculation()
        ' Data output needs the form's own calculation: a form just opened from the menu has none,
        ' though another form was calculated, and the shape preview replaces the pattern.
        Dim K As FKakuma6 = Hiraku("FKakuma6")
        K.TxtX1.Text = "260" : K.TxtX2.Text = "180" : K.TxtY1.Text = "150" : K.TxtY2.Text = "210" : K.TxtD.Text = "220" : K.TxtJ.Text = "320" : K.TxtS.Text = "24" : K.TxtT.Text = "2"
        Keisan(K)
        Dim F As FErupai3 = Hiraku("FErupai3")
        Kotowarareru(F)
        Keisan(K)
        Mieru(K.PictureBox1)
        ' The preview draws the round tilted by the calculated angle, D cos CR high.
        Assert.Equal(217.3, H(0), 1)
        Kotowarareru(K)
        K.Close()
        ' A tilt outside 0° to 90° is refused and set to 0.
        F.TxtC.Text = "120"
        Hanareru(F.TxtC)
        Assert.Contains("0°～90°の範囲で入力。！！！", Messages)
        Assert.Equal("0", F.TxtC.Text)
        F.Close()
        ' Where the runs are split at S / 8, S must be a multiple of 8.
        Dim E As FKakuensui = Hiraku("FKakuensui")
        E.TxtS.Text = "12"
        Hanareru(E.TxtS)
        Assert.Contains("８の倍数ではありません。！！！　再入力して下さい。", Messages)
        E.Close()
    End Sub
End Class
