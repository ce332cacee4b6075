''' <summary>
''' Form that turns the dimensions of a four-sided sheet-metal piece into a flat pattern: a
''' rectangular outline with side widths X1, X2, Y1 and Y2, an A×B opening, a height H, a tilt C1, a
''' twist C2 and a plate thickness T. Button1 computes each side panel as two triangles, chains the
''' four panels into one drawing held in the shared X1/Y1/X2/Y2 segment arrays, writes a text report
''' to BANKIN.TMP and the inputs to SAVE.TMP, and sets CC to 1. Button3 runs only when CC is not 0
''' and turns those same arrays into DXF outline, seam and fold lines. Clicking the picture runs
''' KEIJYOU, which overwrites the arrays with a plan-view sketch and resets CC, so a new calculation
''' is needed before DXF output. The label clicks pass a field to Calc through Index and Cald, and
''' Activated writes the returned value back into the matching box.
''' </summary>
Public Class FKakusu4

#Region "ボタン処理"
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Main calculation. The steps run in a fixed order: read the inputs, build the 3D edge lengths
    ''' XR, unfold the four panels into XX/YY, rotate and chain them into X1..Y2, normalise the
    ''' drawing and its scale, then write the report and the save file. Button3 depends on this
    ''' ordering through the arrays it leaves behind and the CC flag.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Any runtime error jumps to the handler at the end. It shows the message, moves focus to
        ' TxtX1 and leaves the sub, so a failure never sets CC or File_S.
        On Error GoTo Err_gaido2
        ' Shrinks the DXF helper arrays and resizes the segment arrays to 4 panels × 5 segments.
        ' Values from an earlier run or from the KEIJYOU preview are discarded here.
        ReDim Ac(0, 3), Bc(0, 3), HXX(0, 3), HYY(0, 3), X1(3, 4), Y1(3, 4), X2(3, 4), Y2(3, 4)
        Area = 0

        Dim i As Short
        Dim XANS As Double
        Dim Cp As Double

        ' Val returns 0 for empty or non-numeric text, so a blank field becomes 0 and is not
        ' rejected.
        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)
        Dim CCS As Double
        ' Degrees to radians, e.g. 30 → 0.5236. CCS is the twist applied to the outline corners,
        ' and CR is the tilt of the opening.
        CCS = Val(TxtC2.Text) * 3.14159265358979 / 180
        CR = Val(TxtC1.Text) * 3.14159265358979 / 180
        ReDim XX(3, 3), YY(3, 3)

        Dim Lx As Double, LY As Double
        Dim Lx1 As Double, Lx2 As Double, LY1 As Double, LY2 As Double
        Dim H11 As Double, H21 As Double
        Dim Px1 As Double, Py1 As Double, Px2 As Double, Py2 As Double
        Dim Px3 As Double, Py3 As Double, Px4 As Double, Py4 As Double
        Dim J As Short
        Dim XR(4, 4) As Double

        '①数値チェック
        If TxtX1.Text <> "" And TxtX2.Text = "" Then
            ' When only X1 is filled, it is treated as the total width and split evenly. For
            ' example, X1 = 300 becomes X1 = X2 = 150. The Y pair below follows the same rule.
            TxtX1.Text = Format(Val(TxtX1.Text) / 2, "")
            TxtX2.Text = TxtX1.Text
        End If

        If TxtY1.Text <> "" And TxtY2.Text = "" Then
            TxtY1.Text = Format(Val(TxtY1.Text) / 2, "")
            TxtY2.Text = TxtY1.Text
        End If
        '②データセット
        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        ' Fills one-element arc arrays with fixed values. ArcCount is set to 0 further down.
        Xa(0) = 0 : Ya(0) = 0 : W(0) = 10 : H(0) = 10 : Startangle(0) = 0 : Sweepangle(0) = 0

        '②表面のK1～K4の座標をつくる
        If RadioButton3.Checked = True Then
            ' RadioButton3 (reported as 外径) shrinks the opening by 0.8·T on each side, and the
            ' other choice grows it by 0.2·T. With T = 2 and A = 300, Lx becomes 296.8 in the
            ' first case and 300.8 in the second. The half-widths X1..Y2 get the same single-side
            ' offset.
            Lx = Val(TxtA.Text) - 0.8 * Thick * 2
            LY = Val(TxtB.Text) - 0.8 * Thick * 2
            Lx1 = Val(TxtX1.Text) - 0.8 * Thick
            Lx2 = Val(TxtX2.Text) - 0.8 * Thick
            LY1 = Val(TxtY1.Text) - 0.8 * Thick
            LY2 = Val(TxtY2.Text) - 0.8 * Thick
        Else
            Lx = Val(TxtA.Text) + 0.2 * Thick * 2
            LY = Val(TxtB.Text) + 0.2 * Thick * 2
            Lx1 = Val(TxtX1.Text) + 0.2 * Thick
            Lx2 = Val(TxtX2.Text) + 0.2 * Thick
            LY1 = Val(TxtY1.Text) + 0.2 * Thick
            LY2 = Val(TxtY2.Text) + 0.2 * Thick
        End If
        ' X and Y are the outline side lengths after the offset. They set the base length of each
        ' unfolded panel and are printed in the report.
        X = Lx1 + Lx2
        Y = LY1 + LY2
        ' The tilt raises one end of the opening and lowers the other by half of Lx·sin(CR). With
        ' Hight = 500, Lx = 200 and CR = 30°, H11 = 550 and H21 = 450.
        H11 = Hight + (Lx * Math.Sin(CR)) / 2
        H21 = Hight - (Lx * Math.Sin(CR)) / 2
        ' Each outline corner (±Lx1 or Lx2, ±LY1 or LY2 from the centre) is turned by the twist
        ' CCS in polar form. The sign of CCS alternates so the rotation acts in the same sense for
        ' every corner. With CCS = 0 and Lx1 = LY1 = 100, Px1 = Py1 = 100. A zero half-width gives
        ' a division by zero inside Atan, and a 0/0 yields NaN, which the Area check below
        ' catches.
        Px1 = Math.Sqrt(Lx1 ^ 2 + LY1 ^ 2) * Math.Cos(Math.Atan(LY1 / Lx1) + CCS)
        Py1 = Math.Sqrt(Lx1 ^ 2 + LY1 ^ 2) * Math.Sin(Math.Atan(LY1 / Lx1) + CCS)
        Px3 = Math.Sqrt(Lx2 ^ 2 + LY1 ^ 2) * Math.Cos(Math.Atan(LY1 / Lx2) - CCS)
        Py3 = Math.Sqrt(Lx2 ^ 2 + LY1 ^ 2) * Math.Sin(Math.Atan(LY1 / Lx2) - CCS)
        Px4 = Math.Sqrt(Lx2 ^ 2 + LY2 ^ 2) * Math.Cos(Math.Atan(LY2 / Lx2) + CCS)
        Py4 = Math.Sqrt(Lx2 ^ 2 + LY2 ^ 2) * Math.Sin(Math.Atan(LY2 / Lx2) + CCS)
        Px2 = Math.Sqrt(Lx1 ^ 2 + LY2 ^ 2) * Math.Cos(Math.Atan(LY2 / Lx1) - CCS)
        Py2 = Math.Sqrt(Lx1 ^ 2 + LY2 ^ 2) * Math.Sin(Math.Atan(LY2 / Lx1) - CCS)

        ' XR(k, m) is the 3D distance from twisted outline corner k (1 = P1, 2 = P3, 3 = P4, 4 =
        ' P2) to opening corner m. The opening corner sits at ±Lx·cos(CR)/2 and ±LY/2, at height
        ' H11 or H21. These lengths are the triangle sides used to unfold each panel. Only the
        ' index pairs set here are used later.
        XR(1, 1) = Math.Sqrt((Px1 - Lx * Math.Cos(CR) / 2) ^ 2 + (Py1 - LY / 2) ^ 2 + H11 ^ 2)
        XR(1, 2) = Math.Sqrt((Px1 + Lx * Math.Cos(CR) / 2) ^ 2 + (Py1 - LY / 2) ^ 2 + H21 ^ 2)
        XR(1, 4) = Math.Sqrt((Px1 - Lx * Math.Cos(CR) / 2) ^ 2 + (Py1 + LY / 2) ^ 2 + H11 ^ 2)

        XR(2, 2) = Math.Sqrt((Px3 - Lx * Math.Cos(CR) / 2) ^ 2 + (Py3 - LY / 2) ^ 2 + H21 ^ 2)
        XR(2, 1) = Math.Sqrt((Px3 + Lx * Math.Cos(CR) / 2) ^ 2 + (Py3 - LY / 2) ^ 2 + H11 ^ 2)
        XR(2, 3) = Math.Sqrt((Px3 - Lx * Math.Cos(CR) / 2) ^ 2 + (Py3 + LY / 2) ^ 2 + H21 ^ 2)

        XR(3, 3) = Math.Sqrt((Px4 - Lx * Math.Cos(CR) / 2) ^ 2 + (Py4 - LY / 2) ^ 2 + H21 ^ 2)
        XR(3, 2) = Math.Sqrt((Px4 - Lx * Math.Cos(CR) / 2) ^ 2 + (Py4 + LY / 2) ^ 2 + H21 ^ 2)
        XR(3, 4) = Math.Sqrt((Px4 + Lx * Math.Cos(CR) / 2) ^ 2 + (Py4 - LY / 2) ^ 2 + H11 ^ 2)

        XR(4, 4) = Math.Sqrt((Px2 - Lx * Math.Cos(CR) / 2) ^ 2 + (Py2 - LY / 2) ^ 2 + H11 ^ 2)
        XR(4, 3) = Math.Sqrt((Px2 + Lx * Math.Cos(CR) / 2) ^ 2 + (Py2 - LY / 2) ^ 2 + H21 ^ 2)
        XR(4, 1) = Math.Sqrt((Px2 - Lx * Math.Cos(CR) / 2) ^ 2 + (Py2 + LY / 2) ^ 2 + H11 ^ 2)

        If RadioButton2.Checked = True Then
            '⑥左下を原点に移動（折曲線ｂ）
            XX(0, 0) = 0 : YY(0, 0) = 0
            ' Zahyou_Keisan2 returns its results through Ans1..Ans4. Ans1/Ans2 are the new point,
            ' Ans3 is kept as XANS to offset the next triangle, and Ans4 is this triangle's area,
            ' which is summed into Area. Panel 0 is built on a base from (0,0) to (X,0), and its
            ' third point is stored as point 3.
            XX(0, 1) = X : YY(0, 1) = 0 : Call Zahyou_Keisan2(X, XR(1, 2), XR(2, 2), 0, 0, 0) : XANS = Ans3 : Area = Ans4
            XX(0, 3) = Ans1 : YY(0, 3) = Ans2
            ' The second triangle of the same panel reuses the point just found, shifted by −XANS,
            ' and gives point 2. XANS is then zeroed so the next panel starts fresh.
            Call Zahyou_Keisan2(XR(1, 2), XR(1, 1), Lx, -XANS, 0, 0) : Area = Area + Ans4
            XX(0, 2) = Ans1 : YY(0, 2) = Ans2 : XANS = 0
            XX(1, 0) = 0 : YY(1, 0) = 0
            ' The other three panels repeat the same two-triangle pattern, alternating base
            ' lengths Y, X, Y and stepping round the XR corner indices.
            XX(1, 1) = Y : YY(1, 1) = 0 : Call Zahyou_Keisan2(Y, XR(2, 3), XR(3, 3), 0, 0, 0) : XANS = Ans3 : Area = Area + Ans4
            XX(1, 3) = Ans1 : YY(1, 3) = Ans2
            Call Zahyou_Keisan2(XR(2, 3), XR(2, 2), LY, -XANS, 0, 0) : Area = Area + Ans4
            XX(1, 2) = Ans1 : YY(1, 2) = Ans2 : XANS = 0
            XX(2, 0) = 0 : YY(2, 0) = 0
            XX(2, 1) = X : YY(2, 1) = 0 : Call Zahyou_Keisan2(X, XR(3, 4), XR(4, 4), 0, 0, 0) : XANS = Ans3 : Area = Area + Ans4
            XX(2, 3) = Ans1 : YY(2, 3) = Ans2
            Call Zahyou_Keisan2(XR(3, 4), XR(3, 3), Lx, -XANS, 0, 0) : Area = Area + Ans4
            XX(2, 2) = Ans1 : YY(2, 2) = Ans2 : XANS = 0

            XX(3, 0) = 0 : YY(3, 0) = 0
            XX(3, 1) = Y : YY(3, 1) = 0 : Call Zahyou_Keisan2(Y, XR(4, 1), XR(1, 1), 0, 0, 0) : XANS = Ans3 : Area = Area + Ans4
            XX(3, 3) = Ans1 : YY(3, 3) = Ans2
            Call Zahyou_Keisan2(XR(4, 1), XR(4, 4), LY, -XANS, 0, 0) : Area = Area + Ans4
            XX(3, 2) = Ans1 : YY(3, 2) = Ans2
        Else
            '⑥左下を原点に移動（折曲線ａ）
            XX(0, 0) = 0 : YY(0, 0) = 0
            ' Fold line a uses Zahyou_Keisan1, which takes the base length as an extra argument.
            ' Here the first triangle gives point 2 and the second gives point 3, the reverse of
            ' fold line b. Area accumulates the same way.
            XX(0, 1) = X : YY(0, 1) = 0 : Call Zahyou_Keisan1(X, XR(2, 1), XR(1, 1), 0, X, 0) : XANS = Ans3 : Area = Ans4
            XX(0, 2) = Ans1 : YY(0, 2) = Ans2
            Call Zahyou_Keisan1(XR(2, 1), XR(2, 2), Lx, -XANS, X, 0) : Area = Area + Ans4
            XX(0, 3) = Ans1 : YY(0, 3) = Ans2
            XANS = 0
            XX(1, 0) = 0 : YY(1, 0) = 0
            XX(1, 1) = Y : YY(1, 1) = 0 : Call Zahyou_Keisan1(Y, XR(3, 2), XR(2, 2), 0, Y, 0) : XANS = Ans3 : Area = Area + Ans4
            XX(1, 2) = Ans1 : YY(1, 2) = Ans2
            Call Zahyou_Keisan1(XR(3, 2), XR(3, 3), LY, -XANS, Y, 0) : Area = Area + Ans4
            XX(1, 3) = Ans1 : YY(1, 3) = Ans2
            XANS = 0
            XX(2, 0) = 0 : YY(2, 0) = 0
            XX(2, 1) = X : YY(2, 1) = 0 : Call Zahyou_Keisan1(X, XR(4, 3), XR(3, 3), 0, X, 0) : XANS = Ans3 : Area = Area + Ans4
            XX(2, 2) = Ans1 : YY(2, 2) = Ans2
            Call Zahyou_Keisan1(XR(4, 3), XR(4, 4), Lx, -XANS, X, 0) : Area = Area + Ans4
            XX(2, 3) = Ans1 : YY(2, 3) = Ans2
            XANS = 0
            XX(3, 0) = 0 : YY(3, 0) = 0
            XX(3, 1) = Y : YY(3, 1) = 0 : Call Zahyou_Keisan1(Y, XR(1, 4), XR(4, 4), 0, Y, 0) : XANS = Ans3 : Area = Area + Ans4
            XX(3, 2) = Ans1 : YY(3, 2) = Ans2
            Call Zahyou_Keisan1(XR(1, 4), XR(1, 1), LY, -XANS, Y, 0) : Area = Area + Ans4
            XX(3, 3) = Ans1 : YY(3, 3) = Ans2
        End If


        ' Runs once Area holds the total of all eight triangles. Weigth, printed below, is read
        ' after this call.
        Call WeigthCalc()
        '⑦展開図を回転及び移動
        CNe = 0 : XNe = 0 : YNe = 0
        For i = 0 To 3
            ' Each panel yields five segments: 0 = p0–p1 (base), 1 = p0–p2, 2 = p2–p3, 3 = p1–p3,
            ' and 4 = the fold diagonal. Rotation reads Xa11..Ya21 and returns the rotated pair in
            ' the same variables.
            Xa11 = XX(i, 0) : Ya11 = YY(i, 0) : Xa21 = XX(i, 1) : Ya21 = YY(i, 1) : Call Rotation() : X1(i, 0) = Xa11 + XNe : Y1(i, 0) = Ya11 + YNe : X2(i, 0) = Xa21 + XNe : Y2(i, 0) = Ya21 + YNe
            Xa11 = XX(i, 0) : Ya11 = YY(i, 0) : Xa21 = XX(i, 2) : Ya21 = YY(i, 2) : Call Rotation() : X1(i, 1) = Xa11 + XNe : Y1(i, 1) = Ya11 + YNe : X2(i, 1) = Xa21 + XNe : Y2(i, 1) = Ya21 + YNe
            Xa11 = XX(i, 2) : Ya11 = YY(i, 2) : Xa21 = XX(i, 3) : Ya21 = YY(i, 3) : Call Rotation() : X1(i, 2) = Xa11 + XNe : Y1(i, 2) = Ya11 + YNe : X2(i, 2) = Xa21 + XNe : Y2(i, 2) = Ya21 + YNe
            Xa11 = XX(i, 1) : Ya11 = YY(i, 1) : Xa21 = XX(i, 3) : Ya21 = YY(i, 3) : Call Rotation() : X1(i, 3) = Xa11 + XNe : Y1(i, 3) = Ya11 + YNe : X2(i, 3) = Xa21 + XNe : Y2(i, 3) = Ya21 + YNe
            ' The fold diagonal is p0–p3 for fold line b and p1–p2 for fold line a, matching the
            ' points each variant computed.
            If RadioButton2.Checked = True Then
                Xa11 = XX(i, 0) : Ya11 = YY(i, 0) : Xa21 = XX(i, 3) : Ya21 = YY(i, 3) : Call Rotation() : X1(i, 4) = Xa11 + XNe : Y1(i, 4) = Ya11 + YNe : X2(i, 4) = Xa21 + XNe : Y2(i, 4) = Ya21 + YNe
            Else
                Xa11 = XX(i, 1) : Ya11 = YY(i, 1) : Xa21 = XX(i, 2) : Ya21 = YY(i, 2) : Call Rotation() : X1(i, 4) = Xa11 + XNe : Y1(i, 4) = Ya11 + YNe : X2(i, 4) = Xa21 + XNe : Y2(i, 4) = Ya21 + YNe
            End If
            ' Chains the next panel onto this one. Its origin moves to the rotated end of this
            ' panel's base, and its rotation becomes the angle of this panel's segment 3 minus the
            ' angle of the next panel's unrotated p0–p2 edge. As a result, the next panel's edge
            ' starts at that point and runs in the direction of segment 3.
            If i < 3 Then
                XNe = X2(i, 0) : YNe = Y2(i, 0) : Xa11 = X1(i, 3) : Ya11 = Y1(i, 3) : Xa21 = X2(i, 3) : Ya21 = Y2(i, 3) : Call RotationAng() : Cp = CNe
                Xa11 = XX(i + 1, 0) : Ya11 = YY(2, 0) : Xa21 = XX(i + 1, 2) : Ya21 = YY(i + 1, 2) : Call RotationAng() : CNe = Cp - CNe
            End If
        Next
        ' Bounding box over segments 0–3 of all panels. The start values 2000 and 1000 are
        ' replaced by any smaller coordinate.
        XMAX = 0 : YMAX = 0 : XMIN = 2000 : YMIN = 1000
        For i = 0 To 3
            For J = 0 To 3
                If X1(i, J) > XMAX Then XMAX = X1(i, J)
                If Y1(i, J) > YMAX Then YMAX = Y1(i, J)
                If X1(i, J) < XMIN Then XMIN = X1(i, J)
                If Y1(i, J) < YMIN Then YMIN = Y1(i, J)
                If X2(i, J) > XMAX Then XMAX = X2(i, J)
                If Y2(i, J) > YMAX Then YMAX = Y2(i, J)
                If X2(i, J) < XMIN Then XMIN = X2(i, J)
                If Y2(i, J) < YMIN Then YMIN = Y2(i, J)

            Next
        Next
        ' Shifts every segment, including the fold lines, so the box's lower-left corner sits at
        ' (0,0).
        For i = 0 To 3
            For J = 0 To 4
                X1(i, J) = X1(i, J) - XMIN
                Y1(i, J) = Y1(i, J) - YMIN
                X2(i, J) = X2(i, J) - XMIN
                Y2(i, J) = Y2(i, J) - YMIN
            Next
        Next
        ' Adds 4 to each extent, then scales by the larger one. For example, an 850 × 400 box
        ' gives 854 × 404 and Red = 8.54.
        LENGXX = XMAX - XMIN : WIDEXX = YMAX - YMIN : LENGXX = LENGXX + 4 : WIDEXX = WIDEXX + 4
        If LENGXX > WIDEXX Then Red = LENGXX / 100 Else Red = WIDEXX / 100

        ' Element counts for the drawing routines: no arcs and four line segments per panel.
        ArcCount = 0
        PicCount = 3
        LineCount = 4

        ' A NaN area, for example from 0/0 with zero-width sides, is reported as error 6 through
        ' the same handler, and no file is written.
        If Double.IsNaN(Area) Then
            Err.Number = 6
            GoTo Err_gaido2
        End If
        '⑨出力
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊　台形台斜断ﾋﾈﾘ展開データ（変心可）　＊＊")
        PrintLine(1)
        PrintLine(1, TAB(20), "1.角幅  mm                 X1= " & TxtX1.Text)
        PrintLine(1, TAB(20), "2.角幅  mm                 X2= " & TxtX2.Text)
        PrintLine(1, TAB(20), "3.角幅  mm                 Y1= " & TxtY1.Text)
        PrintLine(1, TAB(20), "4.角幅  mm                 Y2= " & TxtY2.Text)
        ' Print without a line break, so the 外径/内径 note ends up on the same line as A.
        Print(1, TAB(20), "5.排出口mm                  A= " & TxtA.Text)
        If RadioButton3.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "                            B= " & TxtB.Text)
        PrintLine(1, TAB(20), "6.高さ  mm                  H= " & TxtH.Text)
        PrintLine(1, TAB(20), "7.角度  °                 C1= " & TxtC1.Text)
        PrintLine(1, TAB(20), "8.ﾋﾈﾘ角度  °              C2= " & TxtC2.Text)
        PrintLine(1, TAB(20), "9.板厚                      T= " & TxtT.Text)
        If RadioButton2.Checked = True Then
            PrintLine(1, TAB(20), "10.折曲線位置                : b")

        Else
            PrintLine(1, TAB(20), "10.折曲線位置                : a")

        End If
        ' Area is in mm², so it is divided by 100 for cm². Weigth is divided by 1000 for the kg
        ' column.
        PrintLine(1, TAB(20), "・展開面積  cm2          Area= " & Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・辺の長さ　mm              X= " & X)
        PrintLine(1, TAB(20), "                            Y= " & Y)
        ' DA/DB are the thickness-adjusted opening sizes actually used in the geometry, not the
        ' entered A and B.
        PrintLine(1, TAB(20), "・作図時の排出口mm         DA= " & Lx)
        PrintLine(1, TAB(20), "                           DB= " & LY)
        PrintLine(1)
        PrintLine(1, TAB(30), " 稜線長さ 折曲線長さ")
        PrintLine(1, TAB(20), " No.", TAB(30), "Rx (mm) Ry (mm)")
        ' One row per panel: the first column is the corner edge length and the second the fold
        ' line length, both taken from XR. For fold line b, row 1 prints XR(2,2) and XR(1,2), and
        ' row 4 wraps round to XR(1,1) and XR(4,1).
        If RadioButton2.Checked = True Then
            For i = 0 To 3
                If i < 3 Then
                    Print(1, TAB(20), Format(i + 1, "##0"))
                    Print(1, TAB(30), Format(XR(i + 2, i + 2), "####0.0"))
                    PrintLine(1, TAB(50), Format(XR(i + 1, i + 2), "####0.0"))
                Else
                    Print(1, TAB(20), Format(i + 1, "##0"))
                    Print(1, TAB(30), Format(XR(1, 1), "####0.0"))
                    PrintLine(1, TAB(50), Format(XR(i + 1, 1), "####0.0"))
                End If
            Next
        Else
            ' For fold line a, row 1 prints XR(1,1) and XR(2,1), and row 4 prints XR(4,4) and
            ' XR(1,4).
            For i = 0 To 3
                If i < 3 Then
                    Print(1, TAB(20), Format(i + 1, "##0"))
                    Print(1, TAB(30), Format(XR(i + 1, i + 1), "####0.0"))
                    PrintLine(1, TAB(50), Format(XR(i + 2, i + 1), "####0.0"))
                Else
                    Print(1, TAB(20), Format(i + 1, "##0"))
                    Print(1, TAB(30), Format(XR(i + 1, i + 1), "####0.0"))
                    PrintLine(1, TAB(50), Format(XR(1, i + 1), "####0.0"))
                End If
            Next
        End If

        FileClose(1)
        ' CC = 1 is what lets Button3 produce DXF output.
        Call Print_C()
        CC = 1

        ' Save file: the form name, two fixed values, the two radio-button pairs as 1/0, then each
        ' field as an index line followed by its text.
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FKakusu4")
        PrintLine(1, 2)
        PrintLine(1, 10)


        ' Each pair is written as two lines, the first button's state and then the second's.
        If RadioButton1.Checked = True Then
            PrintLine(1, 1)
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)
            PrintLine(1, 1)
        End If
        If RadioButton3.Checked = True Then
            PrintLine(1, 1)
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)
            PrintLine(1, 1)
        End If

        ' x1
        PrintLine(1, 0)
        ' The indexes 0–9 follow the same numbering as the Select Case in FKakusu4_Activated.
        PrintLine(1, TxtX1.Text)

        'x2
        PrintLine(1, 1)
        PrintLine(1, TxtX2.Text)

        'y1
        PrintLine(1, 2)
        PrintLine(1, TxtY1.Text)

        'y2
        PrintLine(1, 3)
        PrintLine(1, TxtY2.Text)

        ' A
        PrintLine(1, 4)
        PrintLine(1, TxtA.Text)
        'B
        PrintLine(1, 5)
        PrintLine(1, TxtB.Text)
        'H
        PrintLine(1, 6)
        PrintLine(1, TxtH.Text)
        ' C1
        PrintLine(1, 7)
        PrintLine(1, TxtC1.Text)
        'C2
        PrintLine(1, 8)
        PrintLine(1, TxtC2.Text)
        ' t
        PrintLine(1, 9)
        PrintLine(1, TxtT.Text)
        FileClose(1)
        ' File_S = 1 records that a save file has been written.
        File_S = 1

Err_gaido:
        Exit Sub

' Shows the error, moves focus back to the first input and resumes at the exit label, which clears
' the error state.
Err_gaido2:
        Call Err_Message(Err.Number)
        TxtX1.Focus()
        Resume Err_gaido

    End Sub

    ''' <summary>
    ''' Writes the pattern computed by Button1 as DXF: the outline on layer 0-0, seams and dashed
    ''' fold lines, then a second closed outline on layer 0-1 built from the outline edges' line
    ''' equations.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo Err_gaido2
        ' DOut_Check decides through Flagp whether output goes ahead. Without a completed
        ' calculation (CC = 0), CalCheck is called and nothing is drawn.
        DOut_Check() : If Flagp = 0 Then Exit Sub
        If CC = 0 Then Call CalCheck() : Exit Sub

        Dim i As Short

        ' Row 0 of Ac/Bc holds one coefficient pair per outline edge, ten in all, and HXX/HYY hold
        ' their ten intersection points.
        ReDim Ac(3, 9), Bc(3, 9), HXX(3, 9), HYY(3, 9)

        ' Start and DXF_Kaishi begin the output, and DXF_End and DXFKakidashi finish it, so
        ' drawing calls must stay between them.
        Call Start()

        II = 0
        Call DXF_Kaishi()

        Layer = "0-0"

        ' The outline is drawn as a chain of ten edges: the bases of panels 0–3, panel 3's segment
        ' 3, segment 2 of panels 3, 2, 1 and 0, and panel 0's segment 1. After each line, the
        ' coefficients Aconst/Bconst are stored in that order, and the intersection loop below
        ' depends on that order.
        X1t = X1(0, 0) : Y1t = Y1(0, 0) : X2t = X2(0, 0) : Y2t = Y2(0, 0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
        Ac(0, 0) = Aconst : Bc(0, 0) = Bconst

        X1t = X1(1, 0) : Y1t = Y1(1, 0) : X2t = X2(1, 0) : Y2t = Y2(1, 0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
        Ac(0, 1) = Aconst : Bc(0, 1) = Bconst

        X1t = X1(2, 0) : Y1t = Y1(2, 0) : X2t = X2(2, 0) : Y2t = Y2(2, 0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
        Ac(0, 2) = Aconst : Bc(0, 2) = Bconst

        X1t = X1(3, 0) : Y1t = Y1(3, 0) : X2t = X2(3, 0) : Y2t = Y2(3, 0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
        Ac(0, 3) = Aconst : Bc(0, 3) = Bconst

        X1t = X1(3, 3) : Y1t = Y1(3, 3) : X2t = X2(3, 3) : Y2t = Y2(3, 3)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
        Ac(0, 4) = Aconst : Bc(0, 4) = Bconst

        X1t = X1(3, 2) : Y1t = Y1(3, 2) : X2t = X2(3, 2) : Y2t = Y2(3, 2)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
        Ac(0, 5) = Aconst : Bc(0, 5) = Bconst

        X1t = X1(2, 2) : Y1t = Y1(2, 2) : X2t = X2(2, 2) : Y2t = Y2(2, 2)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
        Ac(0, 6) = Aconst : Bc(0, 6) = Bconst

        X1t = X1(1, 2) : Y1t = Y1(1, 2) : X2t = X2(1, 2) : Y2t = Y2(1, 2)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
        Ac(0, 7) = Aconst : Bc(0, 7) = Bconst

        X1t = X1(0, 2) : Y1t = Y1(0, 2) : X2t = X2(0, 2) : Y2t = Y2(0, 2)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
        Ac(0, 8) = Aconst : Bc(0, 8) = Bconst

        X1t = X1(0, 1) : Y1t = Y1(0, 1) : X2t = X2(0, 1) : Y2t = Y2(0, 1)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
        Ac(0, 9) = Aconst : Bc(0, 9) = Bconst

        ' Segment 1 of panels 1–3 lies inside the pattern and joins adjacent panels, so it is
        ' drawn but not added to the outline chain.
        X1t = X1(1, 1) : Y1t = Y1(1, 1) : X2t = X2(1, 1) : Y2t = Y2(1, 1)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = X1(2, 1) : Y1t = Y1(2, 1) : X2t = X2(2, 1) : Y2t = Y2(2, 1)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = X1(3, 1) : Y1t = Y1(3, 1) : X2t = X2(3, 1) : Y2t = Y2(3, 1)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        ' Fold lines drawn with DXF_Line_d, using the same endpoints as segment 4: rotated p0–p3
        ' for fold line b and p1–p2 for fold line a.
        For i = 0 To 3
            If RadioButton2.Checked = True Then
                X1t = X1(i, 0) : Y1t = Y1(i, 0) : X2t = X2(i, 2) : Y2t = Y2(i, 2)
            Else
                X1t = X2(i, 0) : Y1t = Y2(i, 0) : X2t = X2(i, 1) : Y2t = Y2(i, 1)
            End If
            Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        Next
        Layer = "0-1"
        ' Intersection of y = a_k·x + b_k with y = a_k+1·x + b_k+1 gives x = (b_k+1 − b_k)/(a_k −
        ' a_k+1). CDbl(True) is −1, so for parallel edges 1e-8 is added to the zero denominator
        ' instead of dividing by zero. Example: a = 0, b = 0 and a = 1, b = −5 give x = 5, y = 0.
        For i = 0 To 8
            HXX(0, i) = (Bc(0, i + 1) - Bc(0, i)) / (Ac(0, i) - Ac(0, i + 1) - CDbl(Ac(0, i) - Ac(0, i + 1) = 0) * 0.00000001) : HYY(0, i) = Ac(0, i + 1) * HXX(0, i) + Bc(0, i + 1)
        Next
        ' After the loop, i is 9, so this closes the chain by intersecting the last edge with the
        ' first.
        HXX(0, i) = (Bc(0, 0) - Bc(0, i)) / (Ac(0, i) - Ac(0, 0) - CDbl(Ac(0, i) - Ac(0, 0) = 0) * 0.00000001) : HYY(0, i) = Ac(0, 0) * HXX(0, i) + Bc(0, 0)
        ' Joins the ten intersection points in order, and the last line back to the first, as one
        ' closed loop on layer 0-1.
        For i = 0 To 8
            X1t = HXX(0, i) : Y1t = HYY(0, i) : X2t = HXX(0, i + 1) : Y2t = HYY(0, i + 1)

            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next
        X1t = HXX(0, i) : Y1t = HYY(0, i) : X2t = HXX(0, 0) : Y2t = HYY(0, 0)
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_End() : Call DXFKakidashi()
Err_gaido:
        Exit Sub
Err_gaido2:
        Call Err_Message(Err.Number)
    End Sub

#End Region

#Region "フォーム処理"
    ''' <summary>
    ''' Loads the explanatory picture from the manual folder and pre-fills the thickness with TxtTg.
    ''' </summary>
    Private Sub FKakusu4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Image = System.Drawing.Image.FromFile(Path & "manual/kakusu4.gif")
        TxtT.Text = TxtTg
    End Sub

    ''' <summary>
    ''' Receives a value back from the calculator. Index, set from the clicked field's TabIndex,
    ''' picks the box, and Cald is its new text. This relies on the text boxes' TabIndex values
    ''' matching these case numbers.
    ''' </summary>
    Private Sub FKakusu4_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Select Case Index
            Case 0
                TxtX1.Text = Cald
                TxtX1.Focus()
            Case 1
                TxtX2.Text = Cald
                TxtX2.Focus()
            Case 2
                TxtY1.Text = Cald
                TxtY1.Focus()
            Case 3
                TxtY2.Text = Cald
                TxtY2.Focus()
            Case 4
                TxtA.Text = Cald
                TxtA.Focus()
            Case 5
                TxtB.Text = Cald
                TxtB.Focus()
            Case 6
                TxtH.Text = Cald
                TxtH.Focus()
            Case 7
                TxtC1.Text = Cald
                TxtC1.Focus()
            Case 8
                TxtC2.Text = Cald
                TxtC2.Focus()
            Case 9
                TxtT.Text = Cald
                TxtT.Focus()
            Case 10
                ' Cases 10 and 11 restore a radio pair, with Cald and Caldr holding the two states
                ' as text converted by CBool.
                RadioButton1.Checked = CBool(Cald)
                RadioButton2.Checked = CBool(Caldr)
            Case 11
                RadioButton3.Checked = CBool(Cald)
                RadioButton4.Checked = CBool(Caldr)
        End Select
        ' Index 99 matches no case, so later activations leave the fields untouched until the next
        ' label click.
        Cald = "0" : Index = 99
    End Sub

    ''' <summary>
    ''' Each label click records which field it belongs to and hands that field's text to Calc.
    ''' Label16 serves C2, and Label7 serves C1.
    ''' </summary>
    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click
        Index = TxtX1.TabIndex
        Cald = TxtX1.Text : Call Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtX2.TabIndex
        Cald = TxtX2.Text : Call Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtY1.TabIndex
        Cald = TxtY1.Text : Call Calc()
    End Sub

    Private Sub Label11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label11.Click
        Index = TxtY2.TabIndex
        Cald = TxtY2.Text : Call Calc()
    End Sub

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click
        Index = TxtA.TabIndex
        Cald = TxtA.Text : Call Calc()
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = TxtB.TabIndex
        Cald = TxtB.Text : Call Calc()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtH.TabIndex
        Cald = TxtH.Text : Call Calc()
    End Sub

    Private Sub Label16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label16.Click
        Index = TxtC2.TabIndex
        Cald = TxtC2.Text : Call Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtC1.TabIndex
        Cald = TxtC1.Text : Call Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex
        Cald = TxtT.Text : Call Calc()
    End Sub

    ''' <summary>
    ''' On leaving a box, its text goes through Go_Calc via Atai, and whatever Atai holds afterwards
    ''' replaces the text.
    ''' </summary>
    Private Sub TxtA_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtA.LostFocus
        Atai = TxtA.Text : Call Go_Calc()
        TxtA.Text = Atai
    End Sub

    Private Sub TxtB_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtB.LostFocus
        Atai = TxtB.Text : Call Go_Calc()
        TxtB.Text = Atai
    End Sub

    Private Sub TxtC1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC1.LostFocus
        Atai = TxtC1.Text : Call Go_Calc()
        TxtC1.Text = Atai

    End Sub

    Private Sub TxtC2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC2.LostFocus
        Atai = TxtC2.Text : Call Go_Calc()
        TxtC2.Text = Atai
    End Sub

    Private Sub TxtH_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus
        Atai = TxtH.Text : Call Go_Calc()
        TxtH.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text : Call Go_Calc()
        TxtT.Text = Atai
    End Sub

    Private Sub TxtX1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX1.LostFocus
        Atai = TxtX1.Text : Call Go_Calc()
        TxtX1.Text = Atai
    End Sub

    Private Sub TxtX2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX2.LostFocus
        Atai = TxtX2.Text : Call Go_Calc()
        TxtX2.Text = Atai
    End Sub

    Private Sub TxtY1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtY1.LostFocus
        Atai = TxtY1.Text : Call Go_Calc()
        TxtY1.Text = Atai
    End Sub

    Private Sub TxtY2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtY2.LostFocus
        Atai = TxtY2.Text : Call Go_Calc()
        TxtY2.Text = Atai
    End Sub
#End Region

#Region "マウス処理"
    ''' <summary>
    ''' MFlag selects the help text that Go_Massage puts into Massage: 9 for the form, 2 for most
    ''' input boxes, 1 for labels and 5 for the picture.
    ''' </summary>
    Private Sub FKakusu4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        MFlag = 9 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtA_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtA.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtB.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtC1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC1.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtC2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC2.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' The X1 and Y1 boxes use message 3 instead of 2.
    ''' </summary>
    Private Sub TxtX1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX1.MouseMove
        MFlag = 3 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtX2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX2.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtY1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtY1.MouseMove
        MFlag = 3 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtY2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtY2.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label10_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label11_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label12_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label12.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label16_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label16.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
#End Region

#Region "図表処理"
    ''' <summary>
    ''' Builds a plan-view sketch for Fk from the raw inputs, with no thickness offset. It draws the
    ''' X×Y outline, the A×B opening turned by C2 about the point (Wx1, Wy1), lines joining outline
    ''' and opening corners, two centre lines, and the opening's midline. The result overwrites row
    ''' 0 of the shared segment arrays.
    ''' </summary>
    Private Sub KEIJYOU()

        ' Fk is hidden while the arrays are rebuilt and shown again once every segment and count
        ' is set.
        Fk.Hide()

        Hight = Val(TxtH.Text)
        Dim Wx1 As Double, Wy1 As Double, Wx2 As Double, Wy2 As Double
        Wx1 = Val(TxtX1.Text)
        Wy1 = Val(TxtY1.Text)
        Wx2 = Val(TxtX2.Text)
        Wy2 = Val(TxtY2.Text)

        A = Val(TxtA.Text)
        B = Val(TxtB.Text)
        Dim CR As Double
        CR = Val(TxtC1.Text) * 3.14159265358979 / 180
        Dim CRS As Double
        CRS = Val(TxtC2.Text) * 3.14159265358979 / 180

        ' Only the horizontal projection of the tilted opening is drawn, e.g. A = 200 at C1 = 60°
        ' gives 100.
        A = A * Math.Cos(CR)

        '配列用エリアの確保
        ReDim X1(0, 15), X2(0, 15), Y1(0, 15), Y2(0, 15)

        'データセット
        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        Red = 1
        Dim r2 As Double, r3 As Double, r4 As Double, r5 As Double, r6 As Double
        Dim r7 As Double, r8 As Double, r9 As Double, r10 As Double
        Dim J As Short
        ' r is the half-diagonal of the opening. Each opening corner is placed at angle atan(B/A)
        ' plus a multiple of π, plus the twist. Y is taken with a minus sign, so the y direction
        ' is flipped.
        r = Math.Sqrt((A / 2) ^ 2 + (B / 2) ^ 2)

        ' r3, r4 and r6, r7 are x and y positions of opening corners, and r5, r8 are the outline
        ' width and height. Example with CRS = 0, A = 200, B = 100 and Wx1 = Wx2 = 100: r = 111.8,
        ' r3 = 0 and r4 = 200.
        r2 = 3.14159265358979 - Math.Atan(B / 2 / (A / 2))
        r3 = Wx1 + (r * Math.Cos(r2 + CRS))
        r2 = 2 * 3.14159265358979 - Math.Atan(B / 2 / (A / 2))
        r4 = Wx1 + (r * Math.Cos(r2 + CRS))
        r5 = Wx1 + Wx2
        r2 = Math.Atan(B / 2 / (A / 2))
        r6 = Wy1 - (r * Math.Sin(r2 + CRS))
        r2 = 3.14159265358979 + Math.Atan(B / 2 / (A / 2))
        r7 = Wy1 - (r * Math.Sin(r2 + CRS))
        r8 = Wy1 + Wy2


        ' r9 is the overall drawing width: the larger of the outline width and r4, plus the
        ' overhang −r3 when an opening corner falls left of 0. In the example, r9 = 200. r10 is
        ' the same for height.
        If r5 > r4 Then
            If r3 < 0 Then
                r9 = -r3 + r5
            Else
                r9 = r5
            End If
        Else
            If r3 < 0 Then
                r9 = -r3 + r4
            Else
                r9 = r4
            End If
        End If

        If r8 > r7 Then
            If r6 < 0 Then
                r10 = -r6 + r8
            Else
                r10 = r8
            End If
        Else
            If r6 < 0 Then
                r10 = -r6 + r7
            Else
                r10 = r7
            End If
        End If

        ' The larger extent divided by 250 sets the scale. With zero height, Red stays 1.
        If Hight <> 0 Then
            If r9 > r10 Then
                Red = r9 / 250

            Else
                Red = r10 / 250
            End If
        End If
        Kaiten = 0 : Xa(0) = 0 : Ya(0) = 0 : W(0) = 100 : H(0) = 100 : Startangle(0) = 0 : Sweepangle(0) = 0
        ' Segments 0–3 are the outline rectangle, with its lower-left corner at the origin.
        X1(0, 0) = 0 : Y1(0, 0) = 0 : X2(0, 0) = Wx1 + Wx2 : Y2(0, 0) = 0

        X1(0, 1) = 0 : Y1(0, 1) = Wy1 + Wy2 : X2(0, 1) = Wx1 + Wx2 : Y2(0, 1) = Wy1 + Wy2
        X1(0, 2) = 0 : Y1(0, 2) = 0 : X2(0, 2) = 0 : Y2(0, 2) = Wy1 + Wy2
        X1(0, 3) = Wx1 + Wx2 : Y1(0, 3) = 0 : X2(0, 3) = Wx1 + Wx2 : Y2(0, 3) = Wy1 + Wy2

        ' Segments 4 and 5 hold the four twisted opening corners. Segments 6 and 7 reuse those
        ' endpoints as the opening's other two sides.
        r2 = (Math.Atan(B / 2 / (A / 2)) + 3.14159265358979)
        X1(0, 4) = Wx1 + (r * Math.Cos(r2 + CRS)) : Y1(0, 4) = Wy1 - (r * Math.Sin(r2 + CRS))
        r2 = 2 * 3.14159265358979 - Math.Atan(B / 2 / (A / 2))
        X2(0, 4) = Wx1 + (r * Math.Cos(r2 + CRS)) : Y2(0, 4) = Wy1 - (r * Math.Sin(r2 + CRS))
        r2 = 3.14159265358979 - Math.Atan(B / 2 / (A / 2))
        X1(0, 5) = Wx1 + (r * Math.Cos(r2 + CRS)) : Y1(0, 5) = Wy1 - (r * Math.Sin(r2 + CRS))
        r2 = Math.Atan(B / 2 / (A / 2))
        X2(0, 5) = Wx1 + (r * Math.Cos(r2 + CRS)) : Y2(0, 5) = Wy1 - (r * Math.Sin(r2 + CRS))

        X1(0, 6) = X1(0, 4) : Y1(0, 6) = Y1(0, 4) : X2(0, 6) = X1(0, 5) : Y2(0, 6) = Y1(0, 5)
        X1(0, 7) = X2(0, 4) : Y1(0, 7) = Y2(0, 4) : X2(0, 7) = X2(0, 5) : Y2(0, 7) = Y2(0, 5)
        ' Segments 8–11 join each outline corner to an opening corner.
        X1(0, 8) = X1(0, 0) : Y1(0, 8) = Y1(0, 0) : X2(0, 8) = X1(0, 5) : Y2(0, 8) = Y1(0, 5)
        X1(0, 9) = X1(0, 1) : Y1(0, 9) = Y1(0, 1) : X2(0, 9) = X1(0, 4) : Y2(0, 9) = Y1(0, 4)
        X1(0, 10) = X2(0, 0) : Y1(0, 10) = Y2(0, 0) : X2(0, 10) = X2(0, 7) : Y2(0, 10) = Y2(0, 7)
        X1(0, 11) = X2(0, 1) : Y1(0, 11) = Y2(0, 1) : X2(0, 11) = X2(0, 4) : Y2(0, 11) = Y2(0, 4)

        ' Segments 12 and 13 cross at (Wx1, Wy1), the centre the opening is turned about.
        X1(0, 12) = 0 : Y1(0, 12) = Wy1 : X2(0, 12) = Wx1 + Wx2 : Y2(0, 12) = Wy1
        X1(0, 13) = Wx1 : Y1(0, 13) = 0 : X2(0, 13) = Wx1 : Y2(0, 13) = Wy1 + Wy2

        ' Segments 14 and 15 join the midpoints of opposite opening sides.
        X1(0, 14) = (X1(0, 6) + X2(0, 6)) / 2 : Y1(0, 14) = (Y1(0, 6) + Y2(0, 6)) / 2
        X2(0, 14) = (X1(0, 7) + X2(0, 7)) / 2 : Y2(0, 14) = (Y1(0, 7) + Y2(0, 7)) / 2
        X1(0, 15) = (X1(0, 4) + X2(0, 4)) / 2 : Y1(0, 15) = (Y1(0, 4) + Y2(0, 4)) / 2
        X2(0, 15) = (X1(0, 5) + X2(0, 5)) / 2 : Y2(0, 15) = (Y1(0, 5) + Y2(0, 5)) / 2

        ' A negative r3 or r6 shifts every segment so the sketch stays in positive coordinates.
        If r3 < 0 Then
            For J = 0 To 15
                X1(0, J) = X1(0, J) - r3
                X2(0, J) = X2(0, J) - r3
            Next
        End If
        If r6 < 0 Then
            For J = 0 To 15
                Y1(0, J) = Y1(0, J) - r6
                Y2(0, J) = Y2(0, J) - r6
            Next
        End If

        ' Drawing counts for Fk to go with the sixteen segments set above.
        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 11
        DotCounts = 15
        Fk.Show()

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' KEIJYOU resizes X1..Y2 to one row of sixteen segments, so the unfolded pattern from
        ' Button1 is lost.
        Call KEIJYOU()
        CC = 0  ' The preview has taken the pattern's arrays: ﾃﾞｰﾀ出力 waits for the next 計算.

    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
#End Region

End Class
