' Computes the flat development of a sheet part from nine entered sizes (widths A, V, B, W, shifts
' X, Y, height H, division count S, thickness t), then writes a text report and a restore file and
' exports the result to DXF. The calculation button lays out two flat panels as triangles and two
' corner strips by triangulating between two divided circles. It joins each strip to its panel by
' translating and rotating it, adds every triangle's Ans4 to Area, and stores segment endpoints in
' the shared X1/Y1/X2/Y2 arrays in three groups. Only after it sets CC to 1 will Button3 turn
' those segments into DXF lines and intersection polylines. Label clicks and the Activated event
' pass values to and from Calc through Index and Cald; the picture click draws a side-view sketch
' and resets CC.
Imports System.Math

Public Class FEnen15
    ''' <summary>
    ''' Loads the help picture from the shared Path folder and fills S and T with the defaults TxtSg
    ''' and TxtTg; TxtS_LostFocus falls back to the same TxtSg.
    ''' </summary>
    Private Sub Enen12_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Image = System.Drawing.Image.FromFile(Path & "manual/Enen15.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click '終了
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the whole development: it validates widths, builds panel and corner coordinates,
    ''' accumulates Area, lays out the segments for drawing and writes BANKIN.TMP and SAVE.TMP.
    ''' Runtime errors, including a CShort overflow when S is above 32767, end at ErrorTrap.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click '計算

        '/////////////////////////////////////////////////////////////////////////////////////////////
        On Error GoTo ErrorTrap
        '/////////////////////////////////////////////////////////////////////////////////////////////

        Dim O As Double
        Dim Z1 As Int16
        Dim Z As Int16
        Dim AnsY As Double
        Dim ANG2, ANG3, MMP, RANG As Double
        Dim Arad(3) As Double

        Dim LE1 As Double
        Dim XXZZ As Double
        Dim XXIDO As Double
        Dim yyc As Double
        Dim LL(2, 4) As Double

        ' Sepa is the number of divisions of each circle and sizes nearly every array below, so it
        ' is read before any ReDim; a non-numeric S gives 0 through Val.
        Sepa = CShort(Val(TxtS.Text))          '口径分割数
        ReDim Xza(1, Sepa)
        ReDim Yza(1, Sepa)

        '初期化
        Dim O2, O1, XXX, Rad1, Rad2, ANG11, ANGG As Double
        ' LG(side, k) holds one corner's ridge lengths: even k = 2·Z joins point Z of both
        ' circles, odd k is the diagonal to point Z+1 of the LE1 circle; indices 0 to 2·Sepa are
        ' filled.
        Dim LG(1, Sepa * 2 + 1) As Double
        ReDim Ac(1, Sepa + 3)
        ReDim Bc(1, Sepa + 3)
        XXIDO = Val(TxtX.Text)
        yyc = Val(TxtY.Text)
        ' O2 and O1 are the flat widths V − A and W − B; the checks below reject zero or negative
        ' values. Example: V = 500 and A = 200 give O2 = 300.
        O2 = Val(TxtV.Text) - Val(TxtA.Text)           '横寸法
        O1 = Val(TxtW.Text) - Val(TxtB.Text)           '横寸法
        ' Area starts at 0 on every run and collects each Ans4 below; a total of exactly 0 is
        ' later treated as an error.
        Area = 0
        Thick = Val(TxtT.Text)                 '厚さ

        Hight = Val(TxtH.Text)      '深さ

        ' RadioButton1 moves A and B inward by one plate thickness to centre-line sizes, the other
        ' option outward; A = 200 with t = 2 gives LE1 = 198 or 202.
        If RadioButton1.Checked = True Then
            LE1 = Val(TxtA.Text) - Thick '管中心
            XXZZ = Val(TxtB.Text) - Thick '管中心
        Else
            LE1 = Val(TxtA.Text) + Thick   '曲,中心
            XXZZ = Val(TxtB.Text) + Thick   '曲,中心
        End If
        ' Rad1 and Rad2 are the arc lengths of one division on the LE1 and XXZZ circles, used as
        ' one side of each strip triangle; LE1 = 198 and Sepa = 8 give about 77.75.
        Rad1 = LE1 * PI / Sepa
        Rad2 = XXZZ * PI / Sepa
        MMP = Sepa + 4
        ' XXR/YYR hold one corner strip per row with Sepa+5 points; the strip fills indices 0 to
        ' Sepa+2 and the later loops walk up to Sepa+4.
        ReDim XXR(1, Sepa + 5)
        ReDim YYR(1, Sepa + 5)
        ReDim XX(1, 5)
        ReDim YY(1, 5)
        ReDim HXX(1, Sepa + 3)
        ReDim HYY(1, Sepa + 3)
        ' One placeholder arc of size 10 with zero sweep is kept in the shared arc arrays;
        ' ArcCount is set to 0 for this drawing further down.
        ReDim Xa(0)
        ReDim Ya(0)
        ReDim W(0)
        ReDim H(0)
        ReDim Startangle(0)
        ReDim Sweepangle(0)

        Xa(0) = 0
        Ya(0) = 0
        W(0) = 10
        H(0) = 10
        Startangle(0) = 0
        Sweepangle(0) = 0

        '幅　ＱＣ
        If O2 <= 0 Then
            Beep()
            Temp_Del() : MsgBox("幅Vは幅Aより大きくしてください。！！！　再入力して下さい。")
            TxtV.Text = ""
            TxtV.Focus()
            Exit Sub
        End If

        '幅　ＱＣ
        If O1 <= 0 Then
            Beep()
            Temp_Del() : MsgBox("幅Wは幅Bより大きくしてください。！！！　再入力して下さい。")
            TxtW.Text = ""
            TxtW.Focus()
            Exit Sub
        End If

        '長さの点
        LL(1, 1) = Sqrt(((O1 / 2 + XXIDO - O2 / 2) ^ 2) + (((XXZZ - LE1) / 2 - yyc) ^ 2) + (Hight ^ 2))
        LL(1, 2) = Sqrt(((O1 / 2 + XXIDO + O2 / 2) ^ 2) + (((XXZZ - LE1) / 2 - yyc) ^ 2) + (Hight ^ 2))
        LL(1, 3) = Sqrt(((O1 / 2 - XXIDO - O2 / 2) ^ 2) + (((XXZZ - LE1) / 2 - yyc) ^ 2) + (Hight ^ 2))
        LL(1, 4) = Sqrt(((O1 / 2 - XXIDO + O2 / 2) ^ 2) + (((XXZZ - LE1) / 2 - yyc) ^ 2) + (Hight ^ 2))
        LL(2, 1) = Sqrt(((O1 / 2 - XXIDO - O2 / 2) ^ 2) + (((XXZZ - LE1) / 2 + yyc) ^ 2) + (Hight ^ 2))
        LL(2, 2) = Sqrt(((O1 / 2 - XXIDO + O2 / 2) ^ 2) + (((XXZZ - LE1) / 2 + yyc) ^ 2) + (Hight ^ 2))
        LL(2, 3) = Sqrt(((O1 / 2 + XXIDO - O2 / 2) ^ 2) + (((XXZZ - LE1) / 2 + yyc) ^ 2) + (Hight ^ 2))
        LL(2, 4) = Sqrt(((O1 / 2 + XXIDO + O2 / 2) ^ 2) + (((XXZZ - LE1) / 2 + yyc) ^ 2) + (Hight ^ 2))

        '１．平面部
        XX(0, 0) = 0.0#
        YY(0, 0) = 0.0#
        XX(0, 1) = O1
        YY(0, 1) = 0.0#

        Call Zahyou_Keisan2(O1, LL(2, 2), LL(2, 3), 0, 0, 0)  '(１－２)部
        XXX = Ans3
        Area = Area + Ans4
        XX(0, 2) = O1 - Ans1
        YY(0, 2) = Ans2
        Call Zahyou_Keisan2(LL(2, 2), LL(2, 1), O2, -XXX, 0, 0)         '(２－３)部
        Area = Area + Ans4
        XX(0, 3) = O1 - Ans1
        YY(0, 3) = Ans2

        XX(1, 0) = 0.0#
        YY(1, 0) = 0.0#
        XX(1, 1) = O1
        YY(1, 1) = 0.0#

        Call Zahyou_Keisan2(O1, LL(1, 2), LL(1, 3), 0, 0, 0)          '(１－２)部
        XXX = Ans3
        Area = Area + Ans4
        XX(1, 2) = O1 - Ans1
        YY(1, 2) = Ans2
        Call Zahyou_Keisan2(LL(1, 2), LL(1, 1), O2, -XXX, 0, 0)         '(２－３)部
        Area = Area + Ans4
        XX(1, 3) = O1 - Ans1
        YY(1, 3) = Ans2
        '
        '
        '２．曲面部
        For Z1 = 0 To 1
            O = (2 * PI) / Sepa                   	'中心角
            Select Case Z1
                Case 0
                    For Z = 0 To Sepa               'コーナーＲ部
                        Xza(0, Z) = ((XXZZ / 2)) * (Math.Sin(Z * O)) + O1
                        Yza(0, Z) = (XXZZ / 2) * (Math.Cos(Z * O))
                        Xza(1, Z) = ((LE1 / 2)) * (Math.Sin(Z * O)) + O1 / 2 + XXIDO + O2 / 2
                        Yza(1, Z) = (LE1 / 2) * (Math.Cos(Z * O)) + yyc
                    Next Z
                Case 1
                    For Z = 0 To Sepa               'コーナーＲ部
                        Xza(0, Z) = -((XXZZ / 2)) * (Math.Sin(Z * O))
                        Yza(0, Z) = -(XXZZ / 2) * (Math.Cos(Z * O))
                        Xza(1, Z) = -((LE1 / 2)) * (Math.Sin(Z * O)) + O1 / 2 + XXIDO - O2 / 2
                        Yza(1, Z) = -(LE1 / 2) * (Math.Cos(Z * O)) + yyc
                    Next Z
            End Select
            ' Plan lengths: even slots join point Z of both circles, and odd slots join point Z of
            ' the XXZZ circle to point Z+1 of the LE1 circle; the last point has no odd partner.
            For Z = 0 To Sepa
                LG(Z1, Z * 2) = Sqrt((Xza(1, Z) - Xza(0, Z)) ^ 2 + (Yza(1, Z) - Yza(0, Z)) ^ 2)
                If Z < Sepa Then
                    LG(Z1, Z * 2 + 1) = Sqrt((Xza(1, Z + 1) - Xza(0, Z)) ^ 2 + (Yza(1, Z + 1) - Yza(0, Z)) ^ 2)
                End If
            Next Z
            ' Adds the height in quadrature to get the true length; for example, a plan length of
            ' 30 with H = 40 gives 50.
            For Z = 0 To Sepa * 2
                LG(Z1, Z) = Sqrt(LG(Z1, Z) ^ 2 + Hight ^ 2) '稜線長さ
            Next Z
        Next Z1
        ' Develops each corner as a strip of triangles. Points 0 and 1 lie on the X axis LG(·,0)
        ' apart, and point 2 repeats the origin. Each step then adds one point from two true
        ' lengths and one arc length, alternating Rad2 through Zahyou_Keisan1 (which also gets the
        ' previous Ans3 and a base point) and Rad1 through Zahyou_Keisan2. Only LG(·,0..Sepa) are
        ' used, that is, the lines to points 0 to Sepa/2, half of each circle.
        For Z1 = 0 To 1                           'コーナーR 展開部
            XXR(Z1, 0) = 0.0#
            YYR(Z1, 0) = 0.0#
            XXR(Z1, 1) = LG(Z1, 0)
            YYR(Z1, 1) = 0.0#
            Call Zahyou_Keisan2(LG(Z1, 0), LG(Z1, 1), Rad1, 0, 0, 0)
            XXX = Ans3
            Area = Area + Ans4
            XXR(Z1, 2) = 0.0#
            YYR(Z1, 2) = 0.0#
            XXR(Z1, 3) = Ans1
            YYR(Z1, 3) = Ans2
            ' With Sepa = 8, Z runs 1, 3, 5, 7 and fills points 4 to 10 after the first triangle's
            ' point 3.
            For Z = 1 To Sepa Step 2
                Call Zahyou_Keisan1(LG(Z1, Z), LG(Z1, Z + 1), Rad2, XXX, XXR(Z1, Z + 2), YYR(Z1, Z + 2))
                XXX = Ans3
                Area = Area + Ans4
                XXR(Z1, Z + 3) = Ans1
                YYR(Z1, Z + 3) = Ans2
                ' The last odd step stops after its Zahyou_Keisan1 point, so with an even Sepa the
                ' strip ends at index Sepa+2.
                If Z < Sepa - 1 Then
                    Call Zahyou_Keisan2(LG(Z1, Z + 1), LG(Z1, Z + 2), Rad1, XXX, XXR(Z1, Z + 3), YYR(Z1, Z + 3))
                    XXX = Ans3
                    Area = Area + Ans4
                    XXR(Z1, Z + 4) = Ans1
                    YYR(Z1, Z + 4) = Ans2
                End If
            Next Z
        Next Z1

        '重量計算
        Call WeigthCalc()

        '
        '    '中心点座標置換　（Ｘ軸中心+ＸＩＤＯ Ｙ軸中心－ｙｙｃ）より（原点から）
        For Z1 = 0 To 1
            For Z = 0 To Sepa + 4              'コーナーR 展開部
                XXR(Z1, Z) = XXR(Z1, Z) - XXR(Z1, Sepa + 2)
                YYR(Z1, Z) = YYR(Z1, Z) - YYR(Z1, Sepa + 2)
            Next Z
        Next Z1

        For Z1 = 0 To 1
            ' Arad is the slope angle of the strip edge from the new origin to point Sepa+1; both
            ' branches equal Atan(dy/dx) with its sign, so (10, −10) gives −π/4.
            ANG11 = (YYR(Z1, Sepa + 1) - YYR(Z1, Sepa + 2))      '平行二辺形の傾き角５－６辺
            If ANG11 >= 0 Then
                Arad(Z1) = System.Math.Atan(ANG11 / (XXR(Z1, Sepa + 1) - XXR(Z1, Sepa + 2))) '必要な部分で座標変換した	
            Else
                Arad(Z1) = -System.Math.Atan(System.Math.Abs(ANG11) / (XXR(Z1, Sepa + 1) - XXR(Z1, Sepa + 2))) '必要な部分で座標変換した	
            End If
        Next Z1

        For Z1 = 0 To 1
            ' AnsY is the sine of the panel edge against LL(2 − Z1, 1); Atan(x/√(1 − x²)) is the
            ' arcsine, and 1.5708 approximates π/2. AnsY = 0.5 gives ANG11 ≈ π + 0.5236 + 1.5708 ≈
            ' 5.236 rad, and the negative branch gives the same signed result.
            AnsY = (XX(Z1, 1) - XX(Z1, 3)) / LL((2 - Z1), 1)       '基準座標に対する角度
            If AnsY >= 0 Then
                ANG11 = PI + System.Math.Atan(AnsY / Sqrt(-AnsY * AnsY + 1)) + 1.5708
            Else
                AnsY = System.Math.Abs(AnsY)
                ANG11 = PI - System.Math.Atan(AnsY / Sqrt(-AnsY * AnsY + 1)) + 1.5708
            End If
            ' Each point is turned into a radius ANGG and an angle ANG2, rotated by ANG11 − Arad
            ' and turned back. Off the axes, ANG2 is arcsin(x/r) + π/2, mirrored to 2π − ANG2 when
            ' y > 0; (3, 4) gives r = 5 and ANG2 ≈ 2π − 2.214 ≈ 4.069. Points within 1e-5 of an
            ' axis get a signed radius and a fixed angle, and the origin stays at zero.
            For Z = 0 To Sepa + 4              'コーナーR 展開部

                If (Math.Abs(XXR(Z1, Z))) > 0.00001 And (Math.Abs(YYR(Z1, Z))) > 0.00001 Then

                    ANGG = Sqrt(XXR(Z1, Z) ^ 2 + YYR(Z1, Z) ^ 2)            ' 横それぞれに２点の座標による直線の傾き
                    AnsY = XXR(Z1, Z) / ANGG
                    ANG2 = System.Math.Atan(AnsY / Sqrt(-AnsY * AnsY + 1)) + 1.5708
                    If YYR(Z1, Z) > 0 Then   '角度の判断
                        ANG2 = PI * 2 - ANG2
                    End If

                ElseIf (Math.Abs(XXR(Z1, Z))) < 0.00001 And (Math.Abs(YYR(Z1, Z))) > 0.00001 Then
                    ANGG = YYR(Z1, Z)
                    ANG2 = PI / 2
                ElseIf (Math.Abs(YYR(Z1, Z))) < 0.00001 And (Math.Abs(XXR(Z1, Z))) > 0.00001 Then
                    ANGG = XXR(Z1, Z)
                    ANG2 = PI
                Else
                    ANGG = 0
                    ANG2 = 0
                End If

                ANG3 = ANG11 + ANG2 - Arad(Z1)         ' ＝ ang3最終的な角度になった
                XXR(Z1, Z) = (ANGG * Math.Cos(ANG3))       ' 必要な部分で座標変換した
                YYR(Z1, Z) = (ANGG * Math.Sin(ANG3))       ' 必要な部分で座標変換した

            Next Z
        Next Z1

        ' Places each rotated strip so that its origin (the former point Sepa+2) lands on panel
        ' point 1, which is (O1, 0).
        For Z1 = 0 To 1                           'コーナーR 展開部
            For Z = 0 To Sepa + 4                 'コーナーR 展開座標置換
                XXR(Z1, Z) = XXR(Z1, Z) + XX(Z1, 1)
                YYR(Z1, Z) = YYR(Z1, Z) + YY(Z1, 1)
            Next Z
        Next Z1

        '図形表示
        ReDim X1(2, Sepa * 2 + 3)
        ReDim Y1(2, Sepa * 2 + 3)
        ReDim X2(2, Sepa * 2 + 3)
        ReDim Y2(2, Sepa * 2 + 3)
        II = 0
        ' Slots 0 to 3 are the first panel's edges 0–1, 0–2, 2–3 and 1–3; the second panel takes
        ' slots 4 to 7 after rotation.
        Z = 0                                 '１．平面部
        X1(II, Z) = XX(0, 0)
        Y1(II, Z) = YY(0, 0)
        X2(II, Z) = XX(0, 1)
        Y2(II, Z) = YY(0, 1)
        Z = 1                                 '１．平面部
        X1(II, Z) = XX(0, 0)
        Y1(II, Z) = YY(0, 0)
        X2(II, Z) = XX(0, 2)
        Y2(II, Z) = YY(0, 2)
        Z = 2                                 '１．平面部
        X1(II, Z) = XX(0, 2)
        Y1(II, Z) = YY(0, 2)
        X2(II, Z) = XX(0, 3)
        Y2(II, Z) = YY(0, 3)
        Z = 3                                 '１．平面部
        X1(II, Z) = XX(0, 1)
        Y1(II, Z) = YY(0, 1)
        X2(II, Z) = XX(0, 3)
        Y2(II, Z) = YY(0, 3)
        II = 1
        Z = 0                                 '２．曲面部
        X1(II, Z) = XXR(0, 0)
        Y1(II, Z) = YYR(0, 0)
        X2(II, Z) = XXR(0, 1)
        Y2(II, Z) = YYR(0, 1)
        Z = 1                                 '２．曲面部
        X1(II, Z) = XXR(0, 2)
        Y1(II, Z) = YYR(0, 2)
        X2(II, Z) = XXR(0, 3)
        Y2(II, Z) = YYR(0, 3)
        Z = 2                                 '２．曲面部
        X1(II, Z) = XXR(0, 1)
        Y1(II, Z) = YYR(0, 1)
        X2(II, Z) = XXR(0, 3)
        Y2(II, Z) = YYR(0, 3)
        ' Each step stores two edges of its first new point in slots Z+2 and Z+3 and two edges of
        ' the second in Sepa+Z+2 and Sepa+Z+3, so Sepa = 8 fills slots 3 to 10 and 11 to 16.
        For Z = 1 To Sepa Step 2
            X1(II, Z + 2) = XXR(0, Z + 2)
            Y1(II, Z + 2) = YYR(0, Z + 2)
            X2(II, Z + 2) = XXR(0, Z + 3)
            Y2(II, Z + 2) = YYR(0, Z + 3)
            X1(II, Z + 3) = XXR(0, Z + 1)
            Y1(II, Z + 3) = YYR(0, Z + 1)
            X2(II, Z + 3) = XXR(0, Z + 3)
            Y2(II, Z + 3) = YYR(0, Z + 3)
            If Z < Sepa - 1 Then
                X1(II, Sepa + Z + 2) = XXR(0, Z + 3)
                Y1(II, Sepa + Z + 2) = YYR(0, Z + 3)
                X2(II, Sepa + Z + 2) = XXR(0, Z + 4)
                Y2(II, Sepa + Z + 2) = YYR(0, Z + 4)
                X1(II, Sepa + Z + 3) = XXR(0, Z + 2)
                Y1(II, Sepa + Z + 3) = YYR(0, Z + 2)
                X2(II, Sepa + Z + 3) = XXR(0, Z + 4)
                Y2(II, Sepa + Z + 3) = YYR(0, Z + 4)
            End If
        Next Z
        '見出し点
        XNe = X1(II, 0)
        YNe = Y1(II, 0)


        ' '中心点座標置換　（Ｘ軸中心+ＸＩＤＯ Ｙ軸中心－ｙｙｃ）より（原点から）
        Xa11 = X1(II, 0)
        Ya11 = Y1(II, 0)
        Xa21 = X2(II, 0)
        Ya21 = Y2(II, 0)
        Call RotationAng()                 '角度（鉛直角）
        RANG = CNe
        Xa11 = XX(II, 0)
        Ya11 = YY(II, 0)
        Xa21 = XX(II, 2)
        Ya21 = YY(II, 2)
        Call RotationAng()                 '角度（鉛直角）
        CNe = RANG - CNe

        ' Rotation works on the shared Xa11..Ya21 in place, so for every segment the four values
        ' are loaded, rotated, read back and offset by XNe/YNe; the second panel fills group 0
        ' slots 4 to 7.
        II = 0
        Z = 4
        Xa11 = XX(1, 0)
        Ya11 = YY(1, 0)
        Xa21 = XX(1, 1)
        Ya21 = YY(1, 1)
        Call Rotation()
        X1(II, Z) = Xa11 + XNe
        Y1(II, Z) = Ya11 + YNe
        X2(II, Z) = Xa21 + XNe
        Y2(II, Z) = Ya21 + YNe
        Z = 5
        Xa11 = XX(1, 0)
        Ya11 = YY(1, 0)
        Xa21 = XX(1, 2)
        Ya21 = YY(1, 2)
        Call Rotation()
        X1(II, Z) = Xa11 + XNe
        Y1(II, Z) = Ya11 + YNe
        X2(II, Z) = Xa21 + XNe
        Y2(II, Z) = Ya21 + YNe
        Z = 6
        Xa11 = XX(1, 2)
        Ya11 = YY(1, 2)
        Xa21 = XX(1, 3)
        Ya21 = YY(1, 3)
        Call Rotation()
        X1(II, Z) = Xa11 + XNe
        Y1(II, Z) = Ya11 + YNe
        X2(II, Z) = Xa21 + XNe
        Y2(II, Z) = Ya21 + YNe
        Z = 7
        Xa11 = XX(1, 1)
        Ya11 = YY(1, 1)
        Xa21 = XX(1, 3)
        Ya21 = YY(1, 3)
        Call Rotation()
        X1(II, Z) = Xa11 + XNe
        Y1(II, Z) = Ya11 + YNe
        X2(II, Z) = Xa21 + XNe
        Y2(II, Z) = Ya21 + YNe
        ' The second corner strip is rotated the same way into group 2, using the same slot layout
        ' as group 1.
        II = 2
        Z = 0
        Xa11 = XXR(1, 0)
        Ya11 = YYR(1, 0)
        Xa21 = XXR(1, 1)
        Ya21 = YYR(1, 1)
        Call Rotation()
        X1(II, Z) = Xa11 + XNe
        Y1(II, Z) = Ya11 + YNe
        X2(II, Z) = Xa21 + XNe
        Y2(II, Z) = Ya21 + YNe
        Z = 1
        Xa11 = XXR(1, 2)
        Ya11 = YYR(1, 2)
        Xa21 = XXR(1, 3)
        Ya21 = YYR(1, 3)
        Call Rotation()
        X1(II, Z) = Xa11 + XNe
        Y1(II, Z) = Ya11 + YNe
        X2(II, Z) = Xa21 + XNe
        Y2(II, Z) = Ya21 + YNe
        Z = 2
        Xa11 = XXR(1, 1)
        Ya11 = YYR(1, 1)
        Xa21 = XXR(1, 3)
        Ya21 = YYR(1, 3)
        Call Rotation()
        X1(II, Z) = Xa11 + XNe
        Y1(II, Z) = Ya11 + YNe
        X2(II, Z) = Xa21 + XNe
        Y2(II, Z) = Ya21 + YNe
        For Z = 1 To Sepa Step 2
            Xa11 = XXR(1, Z + 2)
            Ya11 = YYR(1, Z + 2)
            Xa21 = XXR(1, Z + 3)
            Ya21 = YYR(1, Z + 3)
            Call Rotation()
            X1(II, Z + 2) = Xa11 + XNe
            Y1(II, Z + 2) = Ya11 + YNe
            X2(II, Z + 2) = Xa21 + XNe
            Y2(II, Z + 2) = Ya21 + YNe
            Xa11 = XXR(1, Z + 1)
            Ya11 = YYR(1, Z + 1)
            Xa21 = XXR(1, Z + 3)
            Ya21 = YYR(1, Z + 3)
            Call Rotation()
            X1(II, Z + 3) = Xa11 + XNe
            Y1(II, Z + 3) = Ya11 + YNe
            X2(II, Z + 3) = Xa21 + XNe
            Y2(II, Z + 3) = Ya21 + YNe
            If Z < Sepa - 1 Then
                Xa11 = XXR(1, Z + 3)
                Ya11 = YYR(1, Z + 3)
                Xa21 = XXR(1, Z + 4)
                Ya21 = YYR(1, Z + 4)
                Call Rotation()
                X1(II, Sepa + Z + 2) = Xa11 + XNe
                Y1(II, Sepa + Z + 2) = Ya11 + YNe
                X2(II, Sepa + Z + 2) = Xa21 + XNe
                Y2(II, Sepa + Z + 2) = Ya21 + YNe
                Xa11 = XXR(1, Z + 2)
                Ya11 = YYR(1, Z + 2)
                Xa21 = XXR(1, Z + 4)
                Ya21 = YYR(1, Z + 4)
                Call Rotation()
                X1(II, Sepa + Z + 3) = Xa11 + XNe
                Y1(II, Sepa + Z + 3) = Ya11 + YNe
                X2(II, Sepa + Z + 3) = Xa21 + XNe
                Y2(II, Sepa + Z + 3) = Ya21 + YNe
            End If
        Next Z
        ' Runs after all three groups are filled and before the extent is measured, so any change
        ' it makes to the segment arrays is included in the bounding box.
        Call SetuzokuhoseiB2()        '接続部分の補正

        ' The extent starts from fixed seeds and scans both ends of every slot in all three
        ' groups, including slots that no step above filled, which still hold 0.
        XMAX = 0
        YMAX = 0
        XMIN = 2000
        YMIN = 1000
        For Z1 = 0 To 2
            For Z = 0 To Sepa * 2 + 3
                If X1(Z1, Z) > XMAX Then
                    XMAX = X1(Z1, Z)
                End If
                If Y1(Z1, Z) > YMAX Then
                    YMAX = Y1(Z1, Z)
                End If
                If X1(Z1, Z) < XMIN Then
                    XMIN = X1(Z1, Z)
                End If
                If Y1(Z1, Z) < YMIN Then
                    YMIN = Y1(Z1, Z)
                End If
                If X2(Z1, Z) > XMAX Then
                    XMAX = X2(Z1, Z)
                End If
                If Y2(Z1, Z) > YMAX Then
                    YMAX = Y2(Z1, Z)
                End If
                If X2(Z1, Z) < XMIN Then
                    XMIN = X2(Z1, Z)
                End If
                If Y2(Z1, Z) < YMIN Then
                    YMIN = Y2(Z1, Z)
                End If
            Next Z
        Next Z1
        ' Shifts every segment so that the smallest X and Y become 0.
        For Z1 = 0 To 2
            For Z = 0 To Sepa * 2 + 3
                X1(Z1, Z) = X1(Z1, Z) - XMIN
                Y1(Z1, Z) = Y1(Z1, Z) - YMIN
                X2(Z1, Z) = X2(Z1, Z) - XMIN
                Y2(Z1, Z) = Y2(Z1, Z) - YMIN
            Next Z
        Next Z1
        ' A margin of 4 is added, and Red is the larger size divided by 100; a 396 × 196 extent
        ' gives Red = 3.96.
        LENGXX = XMAX - XMIN
        WIDEXX = YMAX - YMIN
        LENGXX = LENGXX + 4.0#
        WIDEXX = WIDEXX + 4.0#
        '縮小率１／イクツ
        If LENGXX > WIDEXX Then
            Red = LENGXX / 100
        Else
            Red = WIDEXX / 100
        End If
        ' Counts for the shared drawing: no arcs, groups 0 to 2, and the last segment slot.
        ArcCount = 0
        PicCount = 2
        LineCount = Sepa * 2 + 3
        'ＱＣ
        '
        '//////////////////////////////////////////////////////////////
        If Area = 0 Then
            Err.Number = 6
            GoTo ErrorTrap
        Else
            '//////////////////////////////////////////////////////////////
            FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)  '出力データ
            PrintLine(1, TAB(20), "＊＊＊　ベルマウス_2 展開データ　＊＊＊")
            PrintLine(1)
            PrintLine(1, TAB(20), "1.幅　　mm                  A= " & TxtA.Text)
            PrintLine(1, TAB(20), "2.幅　  mm                  V= " & TxtV.Text)
            PrintLine(1, TAB(20), "3.幅　  mm                  B= " & TxtB.Text)
            PrintLine(1, TAB(20), "4.幅　  mm                  W= " & TxtW.Text)
            PrintLine(1, TAB(20), "5.ズレ  mm                  X= " & TxtX.Text)
            PrintLine(1, TAB(20), "6.ズレ  mm                  Y= " & TxtY.Text)
            PrintLine(1, TAB(20), "7.高さ　mm                  H= " & TxtH.Text)
            PrintLine(1, TAB(20), "8.口径分割数  　　          S= " & TxtS.Text)
            ' Print leaves the line open, so the (外径)/(内径) marker for the radio choice lands on
            ' the same line as t.
            Print(1, TAB(20), "9.板厚 mm                   t= " & TxtT.Text)
            If RadioButton1.Checked = True Then
                PrintLine(1, "(外径)")
            Else
                PrintLine(1, "(内径)")
            End If
            ' Dividing by 100 turns the mm² total into the cm² of the label; Weigth is printed
            ' divided by 1000, followed by the material name MateN.
            PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))
            PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
            PrintLine(1)
            PrintLine(1, TAB(20), "　　　－－－　平板データ　－－－")
            PrintLine(1, TAB(20), "・展開幅                    L1= " & Format(O2, "####0.0"))
            PrintLine(1, TAB(20), "・展開幅                    L2= " & Format(O1, "####0.0"))
            PrintLine(1)
            PrintLine(1, TAB(30), "稜線長さ 折曲線長さ")
            PrintLine(1, TAB(20), " No.", TAB(30), "Rx (mm) Ry (mm)")
            ' Only the first two LL values of each row are printed.
            For Z = 1 To 2
                Print(1, TAB(20), Format(Z, "##0"))
                Print(1, TAB(30), Format(LL(Z, 1), "####0.0"))
                PrintLine(1, TAB(50), Format(LL(Z, 2), "####0.0"))
            Next Z
            PrintLine(1)
            PrintLine(1, TAB(20), "　－－－　コーナーＲ部データ　－－－")
            ' The corner division count is printed as S/2, matching the half circle that each
            ' strip covers.
            PrintLine(1, TAB(20), "・ｺｰﾅｰ分割数  　　          s= " & Val(TxtS.Text) / 2)
            PrintLine(1, TAB(20), "・分割円弧長さ mm          L1= " & Format(Rad1, "####0.0"))
            PrintLine(1, TAB(20), "・分割円弧長さ mm          L2= " & Format(Rad2, "####0.0"))
            PrintLine(1)
            PrintLine(1, TAB(20), " No. X (mm)")
            ' Lists LG(side, 0..Sepa), the same lengths that the strips consumed.
            For Z1 = 0 To 1
                For Z = 0 To Sepa
                    Print(1, TAB(20), Format(Z1, "##0") & "-" & Format(Z, "##0"))
                    PrintLine(1, TAB(50), Format(LG(Z1, Z), "####0.0"))
                Next Z
            Next Z1
            '
            FileClose(1)
            Call Print_C()
            ' CC = 1 lets Button3 export; the picture click sets it back to 0.
            CC = 1
            'データ保存
            FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)  '出力データ
            PrintLine(1, "FEnen15")
            PrintLine(1, 1)
            PrintLine(1, 9)
            If RadioButton1.Checked = True Then
                PrintLine(1, 1)
                PrintLine(1, 0)
            Else
                PrintLine(1, 0)
                PrintLine(1, 1)
            End If
            PrintLine(1, 0)
            PrintLine(1, TxtA.Text)
            PrintLine(1, 1)
            PrintLine(1, TxtV.Text)
            PrintLine(1, 2)
            PrintLine(1, TxtB.Text)
            PrintLine(1, 3)
            PrintLine(1, TxtW.Text)
            PrintLine(1, 4)
            PrintLine(1, TxtX.Text)
            PrintLine(1, 5)
            PrintLine(1, TxtY.Text)
            PrintLine(1, 6)
            PrintLine(1, TxtH.Text)
            PrintLine(1, 7)
            PrintLine(1, TxtS.Text)
            PrintLine(1, 8)
            PrintLine(1, TxtT.Text)

            FileClose(1)
            ' File_S is set only on success, and Exit Sub keeps the normal path out of ErrorTrap.
            File_S = 1             ''コントロール・データの出力 中・小箱
            Exit Sub
        End If

' Reached through On Error or the zero-area check; it shows the message for Err.Number and returns
' focus to A.
ErrorTrap:
        '/////////////////////////////////////////////////////////////////////////////////////////////
        Call Err_Message(Err.Number)
        TxtA.Focus()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Writes the computed segments to DXF. It stops unless DOut_Check leaves Flagp non-zero, and
    ''' it stops after calling CalCheck when no finished calculation exists (CC = 0). Each solid
    ''' line's Aconst/Bconst from DXF_Katamuki_1 or _2 is kept in Ac/Bc, and layer 0-1 is built from
    ''' intersections of those lines.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click  'ボタン１６
        Dim Z1 As Byte
        Dim Z As Int16

        Call DOut_Check()

        If Flagp = 0 Then Exit Sub

        '////////////////////////////////////////////////////////////////////
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If
        '////////////////////////////////////////////////////////////////////

        ReDim Ac(2, Sepa * 2 + 2)
        ReDim Bc(2, Sepa * 2 + 2)
        ReDim HXX(2, Sepa * 2 + 2)
        ReDim HYY(2, Sepa * 2 + 2)
        Call Start()
        II = 0
        Call DXF_Kaishi()				'ＤＸＦ ヘッダー
        Layer = "0-0"

        Z1 = 0
        ' Draws group 0 slots 0 to 8; slot 1 uses DXF_Katamuki_1 unless it is vertical, and the
        ' other slots use DXF_Katamuki_2.
        For Z = 0 To 8 'コーナーR部分以外
            X1t = X1(Z1, Z)
            Y1t = Y1(Z1, Z)
            X2t = X2(Z1, Z)
            Y2t = Y2(Z1, Z)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            If Z = 1 And Not (X1t - X2t = 0) Then
                Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)    '一軸型 前後左右　
            Else
                Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)    '一軸型 前後左右　
            End If
            Ac(Z1, Z) = Aconst
            Bc(Z1, Z) = Bconst
        Next Z
        ' After the loop Z is 9, so this draws group 0 slot 9 and stores its coefficients.
        X1t = X1(Z1, Z)
        Y1t = Y1(Z1, Z)
        X2t = X2(Z1, Z)
        Y2t = Y2(Z1, Z)

        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)    '一軸型 前後左右　
        Ac(Z1, Z) = Aconst
        Bc(Z1, Z) = Bconst

        'コーナーＲ部分
        For Z1 = 1 To 2 '１.２.３面 展開部
            For Z = 0 To Sepa * 2 + 2 'コーナーR部分
                X1t = X1(Z1, Z)
                Y1t = Y1(Z1, Z)
                X2t = X2(Z1, Z)
                Y2t = Y2(Z1, Z)
                ' In the corner groups, only even slots other than 0 are drawn with DXF_Line and
                ' given coefficients; slot 0 and odd slots go through DXF_Line_d. Even slots 4 to
                ' Sepa+2 use DXF_Katamuki_1.
                If Z Mod 2 = 0 And Z <> 0 Then
                    Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

                    If Z > 2 And Z < Sepa + 3 Then '一軸型 隅ＲＢ
                        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
                    Else
                        Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
                    End If
                    Ac(Z1, Z) = Aconst
                    Bc(Z1, Z) = Bconst
                Else
                    Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
                End If
            Next Z
        Next Z1
        '接続部分居間
        X1t = X1(2, 0)
        Y1t = Y1(2, 0)
        X2t = X2(2, 0)
        Y2t = Y2(2, 0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        'コーナーＲ部分+1(1/n分割 展開)
        Layer = "0-1"
        '１部曲面
        For Z1 = 1 To 2
            ' HXX/HYY are intersections: treating each line as y = A·x + B, two lines cross at x =
            ' (B2 − B1)/(A1 − A2) and y = A·x + B. Corner group Z1 is paired with group 0 slots
            ' 5·(Z1 − 1) to 5·(Z1 − 1) + 4, so group 1 uses slots 0 to 4 and group 2 slots 5 to 9.
            HXX(Z1, 0) = (Bc(0, 1 + 5 * (Z1 - 1)) - Bc(0, 0 + 5 * (Z1 - 1))) / (Ac(0, 0 + 5 * (Z1 - 1)) - Ac(0, 1 + 5 * (Z1 - 1)))
            HYY(Z1, 0) = (Ac(0, 1 + 5 * (Z1 - 1))) * HXX(Z1, 0) + Bc(0, 1 + 5 * (Z1 - 1))

            HXX(Z1, 1) = (Bc(Z1, 2) - Bc(0, 1 + 5 * (Z1 - 1))) / (Ac(0, 1 + 5 * (Z1 - 1)) - Ac(Z1, 2))
            HYY(Z1, 1) = (Ac(Z1, 2)) * HXX(Z1, 1) + Bc(Z1, 2)
            '
            HXX(Z1, 2) = (Bc(Z1, Sepa * 2 - 2 * (Sepa / 2 - 2)) - Bc(Z1, 2)) / (Ac(Z1, 2) - Ac(Z1, Sepa * 2 - 2 * (Sepa / 2 - 2)))
            HYY(Z1, 2) = (Ac(Z1, Sepa * 2 - 2 * (Sepa / 2 - 2))) * HXX(Z1, 2) + Bc(Z1, Sepa * 2 - 2 * (Sepa / 2 - 2))
            ' With Sepa = 8, Z runs 1 to 2 and leaves Z = 3 for the intersection after the loop.
            For Z = 1 To Sepa / 2 - 2
                ' When the two slopes are equal, the comparison is True, which VB converts to −1,
                ' so the denominator becomes 1e-8 instead of 0; otherwise the term adds 0.
                HXX(Z1, 2 + Z) = (Bc(Z1, Sepa + 4 + 2 * Z) - Bc(Z1, Sepa + 2 + 2 * Z)) / (Ac(Z1, Sepa + 2 + 2 * Z) - Ac(Z1, Sepa + 4 + 2 * Z) - ((Ac(Z1, Sepa + 2 + 2 * Z) - Ac(Z1, Sepa + 4 + 2 * Z)) = 0) * 0.00000001)
                HYY(Z1, 2 + Z) = (Ac(Z1, Sepa + 4 + 2 * Z)) * HXX(Z1, 2 + Z) + Bc(Z1, Sepa + 4 + 2 * Z)
            Next Z
            HXX(Z1, 2 + Z) = (Bc(0, 4 + 5 * (Z1 - 1)) - Bc(Z1, Sepa * 2)) / (Ac(Z1, Sepa * 2) - Ac(0, 4 + 5 * (Z1 - 1)))
            HYY(Z1, 2 + Z) = (Ac(0, 4 + 5 * (Z1 - 1))) * HXX(Z1, 2 + Z) + Bc(0, 4 + 5 * (Z1 - 1))

            HXX(Z1, 3 + Z) = (Bc(0, 3 + 5 * (Z1 - 1)) - Bc(0, 4 + 5 * (Z1 - 1))) / (Ac(0, 4 + 5 * (Z1 - 1)) - Ac(0, 3 + 5 * (Z1 - 1)))
            HYY(Z1, 3 + Z) = (Ac(0, 3 + 5 * (Z1 - 1))) * HXX(Z1, 3 + Z) + Bc(0, 3 + 5 * (Z1 - 1))

            HXX(Z1, 4 + Z) = (Bc(Z1, Sepa + 2) - Bc(0, 3 + 5 * (Z1 - 1))) / (Ac(0, 3 + 5 * (Z1 - 1)) - Ac(Z1, Sepa + 2))
            HYY(Z1, 4 + Z) = (Ac(Z1, Sepa + 2)) * HXX(Z1, 4 + Z) + Bc(Z1, Sepa + 2)
            ' Walks back from Sepa/2 to 2; for Sepa = 8 it fills points 8, 9 and 10 and leaves Z =
            ' 1, so the closing intersection goes to index Sepa + 3.
            For Z = Sepa / 2 To 2 Step -1
                HXX(Z1, 4 + Sepa - Z) = (Bc(Z1, Sepa - 2 * (Sepa / 2 - Z)) - Bc(Z1, Sepa + 2 - 2 * (Sepa / 2 - Z))) / (Ac(Z1, Sepa + 2 - 2 * (Sepa / 2 - Z)) - Ac(Z1, Sepa - 2 * (Sepa / 2 - Z)) - ((Ac(Z1, Sepa + 2 - 2 * (Sepa / 2 - Z)) - Ac(Z1, Sepa - 2 * (Sepa / 2 - Z))) = 0) * 0.00000001)
                HYY(Z1, 4 + Sepa - Z) = (Ac(Z1, Sepa - 2 * (Sepa / 2 - Z))) * HXX(Z1, 4 + Sepa - Z) + Bc(Z1, Sepa - 2 * (Sepa / 2 - Z))
            Next Z
            HXX(Z1, 4 + Sepa - Z) = (Bc(0, 5 * (Z1 - 1)) - Bc(Z1, Sepa + 2 - 2 * (Sepa / 2 - Z))) / (Ac(Z1, Sepa + 2 - 2 * (Sepa / 2 - Z)) - Ac(0, 5 * (Z1 - 1)))
            HYY(Z1, 4 + Sepa - Z) = (Ac(0, 5 * (Z1 - 1))) * HXX(Z1, 4 + Sepa - Z) + Bc(0, 5 * (Z1 - 1))
            '
        Next Z1
        ''
        For Z1 = 1 To 2
            X1t = X1(0, 2)
            Y1t = Y1(0, 2)
            X2t = X2(0, 2)
            Y2t = Y2(0, 2)
            Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)    '一軸型 前後左右　
            Ac(0, 2) = Aconst
            Bc(0, 2) = Bconst
            X1t = X1(0, 4)
            Y1t = Y1(0, 4)
            X2t = X2(0, 4)
            Y2t = Y2(0, 4)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)    '一軸型 前後左右　
            Ac(0, 4) = Aconst
            Bc(0, 4) = Bconst
            X1t = X1(0, 6)
            Y1t = Y1(0, 6)
            X2t = X2(0, 6)
            Y2t = Y2(0, 6)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            If X1t - X2t <> 0 Then
                Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)    '一軸型 前後左右　
            Else
                Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)    '一軸型 前後左右　
            End If
            Ac(0, 6) = Aconst
            Bc(0, 6) = Bconst
            X1t = X1(2, 0)
            Y1t = Y1(2, 0)
            X2t = X2(2, 0)
            Y2t = Y2(2, 0)
            Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)    '一軸型 前後左右　
            Ac(2, 0) = Aconst
            Bc(2, 0) = Bconst

            ' HXX(0,0) and HXX(0,1) are the crossings of group 0 slots 0/1 and 1/2; they are
            ' joined at the end as the long edge.
            HXX(0, 0) = (Bc(0, 0) - Bc(0, 1)) / (Ac(0, 1) - Ac(0, 0))
            HYY(0, 0) = (Ac(0, 0)) * HXX(0, 0) + Bc(0, 0)
            HXX(0, 1) = (Bc(0, 1) - Bc(0, 2)) / (Ac(0, 2) - Ac(0, 1))
            HYY(0, 1) = (Ac(0, 1)) * HXX(0, 1) + Bc(0, 1)

            HXX(1, 1) = (Bc(1, 2) - Bc(0, 6)) / (Ac(0, 6) - Ac(1, 2))
            HYY(1, 1) = (Ac(1, 2)) * HXX(1, 1) + Bc(1, 2)
            HXX(1, Sepa / 2 + 1) = (Bc(1, Sepa * 2) - Bc(0, 2)) / (Ac(0, 2) - Ac(1, Sepa * 2))
            HYY(1, Sepa / 2 + 1) = (Ac(1, Sepa * 2)) * HXX(1, Sepa / 2 + 1) + Bc(1, Sepa * 2)
            HXX(1, Sepa + 3) = (Bc(1, 4) - Bc(0, 4)) / (Ac(0, 4) - Ac(1, 4))
            HYY(1, Sepa + 3) = (Ac(1, 4)) * HXX(1, Sepa + 3) + Bc(1, 4)

            HXX(2, 1) = (Bc(2, 2) - Bc(2, 0)) / (Ac(2, 0) - Ac(2, 2))
            HYY(2, 1) = (Ac(2, 2)) * HXX(2, 1) + Bc(2, 2)
            HXX(2, Sepa / 2 + 1) = (Bc(2, Sepa * 2) - Bc(0, 6)) / (Ac(0, 6) - Ac(2, Sepa * 2))
            HYY(2, Sepa / 2 + 1) = (Ac(2, Sepa * 2)) * HXX(2, Sepa / 2 + 1) + Bc(2, Sepa * 2)
            HXX(2, Sepa / 2 + 3) = (Bc(2, Sepa + 2) - Bc(0, 4)) / (Ac(0, 4) - Ac(2, Sepa + 2))
            HYY(2, Sepa / 2 + 3) = (Ac(2, Sepa + 2)) * HXX(2, Sepa / 2 + 3) + Bc(2, Sepa + 2)
            HXX(2, Sepa + 3) = (Bc(2, 4) - Bc(2, 0)) / (Ac(2, 0) - Ac(2, 4))
            HYY(2, Sepa + 3) = (Ac(2, 4)) * HXX(2, Sepa + 3) + Bc(2, 4)
            For Z = 1 To Sepa / 2
                Call DXF_Line_p(Layer, HXX(Z1, Z), HYY(Z1, Z), HXX(Z1, Z + 1), HYY(Z1, Z + 1))
            Next Z
            For Z = Sepa / 2 + 3 To Sepa + 2
                Call DXF_Line_p(Layer, HXX(Z1, Z), HYY(Z1, Z), HXX(Z1, Z + 1), HYY(Z1, Z + 1))
            Next Z
        Next Z1
        '接続部分１(1/n分割 展開)
        Call DXF_Line_p(Layer, HXX(1, Sepa + 3), HYY(1, Sepa + 3), HXX(2, CInt(4 + Sepa / 2 - 1)), HYY(2, CInt(4 + Sepa / 2 - 1)))
        '接続部分１(1/n分割 展開)
        Call DXF_Line_p(Layer, HXX(2, 1), HYY(2, 1), HXX(2, Sepa + 3), HYY(2, Sepa + 3))
        '接続部分２(1/n分割 展開)
        Call DXF_Line_p(Layer, HXX(1, 1), HYY(1, 1), HXX(2, CInt(Sepa / 2 + 1)), HYY(2, CInt(Sepa / 2 + 1)))
        ''接続部分３(1/n分割 展開)
        Call DXF_Line_p(Layer, HXX(0, 0), HYY(0, 0), HXX(1, CInt(Sepa / 2 + 3)), HYY(1, CInt(Sepa / 2 + 3)))
        ''接続部分４(1/n分割 展開)
        Call DXF_Line_p(Layer, HXX(0, 1), HYY(0, 1), HXX(1, CInt(Sepa / 2 + 1)), HYY(1, CInt(Sepa / 2 + 1)))
        '長辺（上辺下辺）
        Call DXF_Line_p(Layer, HXX(0, 0), HYY(0, 0), HXX(0, 1), HYY(0, 1))
        ' Called last, after every line routine, and followed by the file write.
        Call DXF_End()                            'ＤＸＥ ＤＡＴＡ　エンド
        Call DXFKakidashi()                       'ＤＸＦ ファイル書き出し


    End Sub

    ''' <summary>
    ''' Each label click records its box's TabIndex in Index and the box text in Cald before Calc;
    ''' FEnen15_Activated uses the same two values to put Cald back into that box.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = TxtA.TabIndex
        Cald = TxtA.Text
        Call Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtW.TabIndex
        Cald = TxtW.Text
        Call Calc()
    End Sub

    ''' <summary>
    ''' Bound to Label10, and it works on B.
    ''' </summary>
    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click
        Index = TxtB.TabIndex
        Cald = TxtB.Text
        Call Calc()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtH.TabIndex
        Cald = TxtH.Text
        Call Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Call Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Call Calc()
    End Sub

    ''' <summary>
    ''' Index selects which box receives Cald, so each box's TabIndex must equal its case number
    ''' here (A 0, V 1, B 2, W 3, X 4, Y 5, H 6, S 7, T 8). Case 9 sets both radio buttons from Cald
    ''' and Caldr. Index 99 matches no case, so later activations leave the boxes alone.
    ''' </summary>
    Private Sub FEnen15_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Select Case Index
            Case 0
                TxtA.Text = Cald
                TxtA.Focus()
            Case 1
                TxtV.Text = Cald
                TxtV.Focus()
            Case 2
                TxtB.Text = Cald
                TxtB.Focus()
            Case 3
                TxtW.Text = Cald
                TxtW.Focus()
            Case 4
                TxtX.Text = Cald
                TxtX.Focus()
            Case 5
                TxtY.Text = Cald
                TxtY.Focus()
            Case 6
                TxtH.Text = Cald
                TxtH.Focus()
            Case 7
                TxtS.Text = Cald
                TxtS.Focus()
            Case 8
                TxtT.Text = Cald
                TxtT.Focus()
            Case 9
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
        End Select
        Cald = "0"
        Index = 99
    End Sub

    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        ' Every LostFocus handler passes the box text through the shared Atai and Go_Calc, and
        ' then writes back whatever Atai holds.
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        ' An S, empty or not, that leaves Scheck at 0 after TxtS_Check is replaced with the default
        ' TxtSg, and focus stays in the box.
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If
    End Sub

    ''' <summary>
    ''' Bound to TxtA.
    ''' </summary>
    Private Sub TxtD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtA.LostFocus
        Atai = TxtA.Text
        Call Go_Calc()
        TxtA.Text = Atai
    End Sub

    Private Sub TxtW_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtW.LostFocus
        Atai = TxtW.Text
        Call Go_Calc()
        TxtW.Text = Atai
    End Sub

    Private Sub TxtB_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtB.LostFocus
        Atai = TxtB.Text
        Call Go_Calc()
        TxtB.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai
    End Sub

    Private Sub TxtH_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus
        Atai = TxtH.Text
        Call Go_Calc()
        TxtH.Text = Atai
    End Sub

    ''' <summary>
    ''' Mouse-over handlers set MFlag and show the Massage text read after Go_Massage: 9 over the
    ''' form, 1 over labels, 2 over input boxes and 5 over the picture.
    ''' </summary>
    Private Sub FEnen15_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Bound to TxtA.
    ''' </summary>
    Private Sub TxtD_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtA.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtW_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtW.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtB.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseMove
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

    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub


    Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click
        Index = TxtX.TabIndex
        Cald = TxtX.Text
        Call Calc()
    End Sub

    Private Sub Label8_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label8.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtX_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX.LostFocus
        Atai = TxtX.Text
        Call Go_Calc()
        TxtX.Text = Atai
    End Sub

    Private Sub TxtX_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click
        Index = TxtY.TabIndex
        Cald = TxtY.Text
        Call Calc()
    End Sub

    Private Sub Label12_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label12.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtY_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtY.LostFocus
        Atai = TxtY.Text
        Call Go_Calc()
        TxtY.Text = Atai
    End Sub

    Private Sub TxtY_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtY.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Builds a side-view sketch in group 0 of X1..Y2, hiding Fk first and calling Fk.Show at the
    ''' end. It repeats the width checks and sizes the sketch from the larger of the offset half
    ''' widths and the height. It then lays out seven segments: the top edge W, the bottom edge V
    ''' moved by X and H lower, two side lines and three inner lines. Here O2 and O1 hold A and B,
    ''' not the widths used in Button1_Click.
    ''' </summary>
    Private Sub KEIJYOU()

        Dim ｗｍ As Double
        Dim O2, O1, XXIDO As Double
        Dim XXXX, XXAA As Double
        Dim xxbb As Double
        Dim XXCC As Double
        Dim LenX As Double
        Dim WIDE As Double
        Dim XX10, YYDD As Double

        If Val(TxtW.Text) - Val(TxtB.Text) <= 0 Then
            Beep()
            MsgBox("幅Wは幅Bより大きくしてください。！！！　再入力して下さい。")
            TxtW.Text = ""
            TxtW.Focus()
            Exit Sub
        End If
        If Val(TxtV.Text) - Val(TxtA.Text) <= 0 Then
            Beep()
            MsgBox("幅Vは幅Aより大きくしてください。！！！　再入力して下さい。")
            TxtV.Text = ""
            TxtV.Focus()
            Exit Sub
        End If
        Call Fk.Hide()
        Hight = Val(TxtH.Text)		'深さ
        O2 = Val(TxtA.Text)				'横寸法
        O1 = Val(TxtB.Text)				'横寸法
        xxbb = Val(TxtV.Text)			'横寸法
        ｗｍ = Val(TxtW.Text)			'横寸法
        XXIDO = Val(TxtX.Text)		'Ⅹ軸ズレ横幅(Ａ)
        '
        XXXX = (O2 / 2) - XXIDO			'横寸法
        XXAA = ｗｍ / 2	'横寸法
        XXCC = (O2 / 2) + XXIDO			'横寸法
        WIDE = ｗｍ / 2	'横寸法
        If XXXX > XXAA Then                           'スぺイス１
            LenX = XXXX
        Else
            LenX = XXAA
        End If
        If XXCC > WIDE Then                            'スぺイス１
            LenX = LenX + XXCC
        Else
            LenX = LenX + WIDE
        End If
        '
        ReDim X1(0, 6)
        ReDim X2(0, 6)
        ReDim Y1(0, 6)
        ReDim Y2(0, 6)
        ReDim Xa(0)
        ReDim Ya(0)
        ReDim W(0)
        ReDim H(0)
        ReDim Startangle(0)
        ReDim Sweepangle(0)

        Xa(0) = 0
        Ya(0) = 0
        W(0) = 100
        H(0) = 100
        Startangle(0) = 0
        Sweepangle(0) = 0
        '
        '**************属性を決定する************
        If Hight <> 0 Then
            If LenX > Hight Then
                Red = LenX / 200
            Else
                Red = Hight / 200
            End If
        End If
        ' YYDD = 125·Red puts the top edge at 2·YYDD; LenX = 300 and H = 100 give Red = 1.5, with
        ' the top at 375 and the bottom at 275.
        YYDD = 125 * Red							'スぺイス１
        If XXIDO = 0 Then
            XX10 = LenX / 2
        Else
            ' Comparisons are −1 when true, so X > 0 gives XX10 = XXAA and X < 0 gives LenX −
            ' XXAA; LenX = 300 and XXAA = 120 give 120 or 180.
            XX10 = LenX / 2 + (XXIDO > 0) * (LenX / 2 - XXAA) - (XXIDO < 0) * (LenX / 2 - XXAA)
        End If
        ''
        X1(0, 0) = XX10 - ｗｍ / 2           'スぺイス１
        X2(0, 0) = XX10 + ｗｍ / 2           'スぺイス１
        Y1(0, 0) = 2 * YYDD
        Y2(0, 0) = 2 * YYDD
        X1(0, 1) = XX10 - xxbb / 2 + XXIDO
        X2(0, 1) = XX10 + xxbb / 2 + XXIDO
        Y1(0, 1) = 2 * YYDD - Hight
        Y2(0, 1) = 2 * YYDD - Hight
        X1(0, 2) = X1(0, 0)           'スぺイス
        Y1(0, 2) = Y1(0, 0)          'スぺイス
        X2(0, 2) = X1(0, 1)
        Y2(0, 2) = Y1(0, 1)             'スぺイス
        '
        X1(0, 3) = X2(0, 0)
        Y1(0, 3) = Y2(0, 0)             'スぺイス
        X2(0, 3) = X2(0, 1)
        Y2(0, 3) = Y2(0, 1)             'スぺイス
        ' Inner lines run from B/2 inside each top corner down to points (V − A)/2 on either side
        ' of the shifted centre, and a centre line runs from XX10 to XX10 + X.
        X1(0, 4) = X1(0, 0) + O1 / 2
        Y1(0, 4) = Y1(0, 0)
        X2(0, 4) = (XX10 + XXIDO - (xxbb - O2) / 2)
        Y2(0, 4) = Y1(0, 1)
        X1(0, 5) = X2(0, 0) - O1 / 2
        Y1(0, 5) = Y1(0, 0)
        X2(0, 5) = XX10 + XXIDO + (xxbb - O2) / 2
        Y2(0, 5) = Y1(0, 1)
        X1(0, 6) = XX10
        Y1(0, 6) = Y1(0, 0)
        X2(0, 6) = XX10 + XXIDO
        Y2(0, 6) = Y1(0, 1)
        '
        '***************************************
        ArcCount = 0 '★							'ﾈｸｽﾄ 円弧
        DotCountr = 0							'ﾈｸｽﾄ 左上から
        PicCount = 0 '♯							'ﾈｸｽﾄ 次のｽﾃｯﾌﾟ
        LineCount = 5 '■						'ﾈｸｽﾄ 直線
        DotCounts = 6 '*							'ﾈｸｽﾄ 左上から
        '
        Call Fk.Show()
    End Sub

    ''' <summary>
    ''' Clicking the picture draws the sketch from KEIJYOU.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
        CC = 0  ' The preview has taken the pattern's arrays: ﾃﾞｰﾀ出力 waits for the next 計算.
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
End Class
