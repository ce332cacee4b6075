''' <summary>
''' Turns a cone frustum with a round nozzle opening into flat cutting data: the body sector with
''' its hole, and the unrolled nozzle band. Button1 reads the text boxes and computes the
''' development radii and sector angle. It traces the hole and nozzle edges point by point into the
''' shared LENG and WIDE arrays, then derives areas, weights and the line and arc buffers, and
''' writes BANKIN.TMP and SAVE.TMP. Button3 reuses those arrays and values to emit DXF lines, arcs
''' and tool-offset paths, and only proceeds once Button1 has set CC to 1. The remaining handlers
''' pass field values through Calc and Go_Calc, show help text via MFlag and Go_Massage, and fill
''' the line buffers with a sketch before showing Fk.
''' </summary>
Public Class FEnen8

#Region "コマンド１ 計算"
    ''' <summary>
    ''' Closes the form without writing any file.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The steps cannot be reordered: the arrays must be resized from SEPA before any index is
    ''' written, and each block reads values set by the blocks above it (Ryousen1/2, Tenkaku, Lha,
    ''' Lla, WaA). Any runtime error jumps to Err_Button1_Click.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error GoTo Err_Button1_Click

        ' The angle input is held as the string "0" and read through Val, both for CR and for
        ' printed item 5.
        Dim NozKaku As String = CStr(0)
        Dim Wflag As Double
        Dim Hankei1 As Double
        Dim Hankei2 As Double
        Dim D1 As Double
        Dim D2 As Double
        Dim Uchi As Double
        Dim Soto As Double
        Dim Nos As String
        Dim Nod As Double

        ' The arrays below are sized by SEPA, so it is read first.
        SEPA = Val(TxtS.Text)
        'ｼｮｷ ｶ
        ReDim LENG(1, SEPA)
        ' Row 0 of each two-row array holds the body side and row 1 the nozzle side; columns 0 to
        ' SEPA give one point per division, SEPA + 1 points in all.
        ReDim WIDE(1, SEPA)
        ReDim Ac(1, SEPA)
        ReDim Bc(1, SEPA)
        ReDim HLENG(1, SEPA)
        ReDim HWIDE(1, SEPA)
        ReDim Xa(1)
        ReDim Ya(1)
        ReDim W(1)
        ReDim H(1)
        ReDim Startangle(1)
        ReDim Sweepangle(1)
        ' The line buffers take SEPA + 4 columns because the neck drawing below writes indices up
        ' to SEPA + 4 after its loop ends.
        ReDim X1(1, SEPA + 4)
        ReDim Y1(1, SEPA + 4)
        ReDim X2(1, SEPA + 4)
        ReDim Y2(1, SEPA + 4)
        ReDim LENGXmax(1)
        ReDim WIDEXmax(1)

        AREA1 = 0
        AREA2 = 0

        ' Nozzle diameter; below it is moved by the thickness in the same direction as the cone
        ' diameters.
        Nod = Val(TxtD.Text)

        'ﾃﾞｰﾀ ﾊﾝｶｸ
        'ﾀｲｶｸ
        THICK = Val(TxtT.Text)
        'ｺｳ
        Hight = Val(TxtH.Text)
        D1 = Val(TxtD1.Text)
        D2 = Val(TxtD2.Text)

        ' Kaku is the half apex angle from the entered diameters: for D1 = 100, D2 = 200 and H =
        ' 100 it is atan(50 / 100), about 26.6°.
        Kaku = Math.Atan((D2 / 2 - D1 / 2) / Hight)
        'ｾﾂﾍﾟﾂｶｽｳ
        SEPA = Val(TxtS.Text)

        'ﾍｲｷﾝ CR=RAD
        CR = Val(NozKaku) * PAI / 180

        ' Shifts each diameter by the plate thickness, in the direction the report labels (外径) for
        ' this branch and (内径) for the other. With Kaku = 0 and THICK = 6 this branch gives D1 − 6
        ' and D2 − 12 + 6 = D2 − 6, and the Else branch gives D1 + 6 and D2 + 6. The nozzle
        ' diameter moves by the full thickness, and the height shrinks by THICK·sin(Kaku).
        If RadioButton1.Checked = True Then
            Hankei1 = D1 - THICK * Math.Cos(Kaku)
            Hankei2 = D2 - THICK * 2 + THICK * Math.Cos(Kaku)
            Nod = Nod - THICK
            Hight = Hight - THICK * Math.Sin(Kaku)

        Else
            Hankei1 = D1 + THICK * 2 - THICK * Math.Cos(Kaku)
            Hankei2 = D2 + THICK * Math.Cos(Kaku)
            Nod = Nod + (THICK)
            Hight = Hight - THICK * Math.Sin(Kaku)

        End If
        ' Nos scales the nozzle diameter by Hight over the diameter change. It is printed as the
        ' nozzle position X and used as a height above the small end in YYY and Lla.
        Nos = CStr(Hight * Nod / (Hankei2 - Hankei1))

        ' Soto is the large-end circumference. Uchi is the height from the apex to the large end,
        ' by similar triangles: with THICK = 0, Hankei1 = 100, Hankei2 = 200 and Hight = 100, Uchi
        ' = 100 / 100 × 200 = 200.
        Soto = Hankei2 * PAI
        Uchi = (Hight / (Hankei2 - Hankei1)) * Hankei2
        ' Ryousen2 is the slant length from the apex to the large rim, the outer radius of the
        ' flat sector, and Tenkaku is the sector angle in radians (arc length over radius): √(200²
        ' + 100²) ≈ 223.6, and 200π / 223.6 ≈ 2.81 rad, about 161°.
        Ryousen2 = Math.Sqrt((Uchi ^ 2) + (Hankei2 / 2) ^ 2)
        'Soto外径側
        Tenkaku = Soto / Ryousen2
        Dim Rhirake2 As Double
        Dim Lhirake2 As Double
        ' Chord and arc length of the sector's outer edge; the inner pair below use the same
        ' Tenkaku with Ryousen1.
        Rhirake2 = Ryousen2 * Math.Sin(Tenkaku / 2) * 2
        Lhirake2 = Ryousen2 * Tenkaku
        'Uchi内径側
        Ryousen1 = Math.Sqrt(((Hankei1 / 2) ^ 2) + (Uchi - Hight) ^ 2)

        ' Ryousen1, just above, is the slant length from the apex to the small rim and the
        ' sector's inner radius: √(50² + 100²) ≈ 111.8 in the example.
        Dim Rhirake1 As Double
        Dim Lhirake1 As Double
        Rhirake1 = Ryousen1 * Math.Sin(Tenkaku / 2) * 2
        Lhirake1 = Ryousen1 * Tenkaku

        Dim TenkaXXX As Double
        Dim YYY As Double
        ' TenkaXXX is the X of the sector's far corner on the outer radius. YYY turns the
        ' apex-to-nozzle height (Uchi − Hight + Nos) into a slant distance through the ratio
        ' Ryousen2 / Uchi, and is later reused as a search variable.
        TenkaXXX = Ryousen2 * Math.Cos(Tenkaku)
        YYY = ((Uchi - Hight) + Val(Nos)) * Ryousen2 / Uchi

        '面積計算
        Dim K As Double
        Dim WaA As Double
        ' K is the angular step around the nozzle, 2π / SEPA; for example, 16 divisions give
        ' 22.5°.
        K = 2 * PAI / SEPA


        ' angle is the half apex angle of the thickness-corrected cone, atan(50 / 100) ≈ 26.6° in
        ' the example.
        Dim angle As Double
        'ｵｳｲﾝﾔｸｶｸ  (すそあて)角度
        angle = Math.Atan((Hankei2 - Hankei1) / 2 / Hight)

        Dim YAXX As Double
        Dim ZV As Double
        Dim Lha As Double
        Dim Lla As Double

        ' YAXX adds the nozzle angle CR to the cone angle. ZV = Nod / sin(YAXX), written here as a
        ' cosine of the complement, is the length the nozzle bore takes up along the slant.
        YAXX = angle + CR
        ZV = Nod / Math.Cos(PAI / 2 - YAXX)
        ' Lha is the change in diameter per unit of height (1.0 in the example). Lla is the cone
        ' diameter half of ZV·cos(angle) below the nozzle height Nos, toward the small end.
        Lha = (Hankei2 - Hankei1) / Hight
        Lla = Hankei1 + (Val(Nos) - ZV * Math.Cos(angle) / 2) * Lha

        Dim YAxt As Double
        Dim KI3 As Double
        Dim KI4 As Double
        Dim Wa As Double


        ' WaA is the slant distance from the apex to the start of the hole; the hole then spans
        ' WaA to WaA + ZV.
        WaA = YYY - ZV / 2

        ' Rejects a hole that would start inside Ryousen1 or end beyond Ryousen2, so the opening
        ' must lie wholly within the frustum's slant. Temp_Del runs before the message, and focus
        ' returns to D1.
        If WaA < Ryousen1 Or WaA + ZV > Ryousen2 Then

            Temp_Del() : MsgBox("計算エラー。正しいデータを入力して下さい。", MsgBoxStyle.Exclamation)
            Me.TxtD1.Focus()
            Exit Sub
        End If

        Dim KI As Short
        Dim KI1 As Double
        Dim KI2 As Double

        'ﾏｲ  ｻﾞｲｶｲ
        For KI = 0 To Sepa
            ' KI1 is the arc length around the nozzle up to division KI, on diameter Nod when
            ' RadioButton3 is set (printed as [平板]) and on Nod + THICK otherwise. With Nod = 50
            ' and 16 divisions, KI = 4 gives 25 × 4 × 0.3927 ≈ 39.3.
            If RadioButton3.Checked = True Then
                KI1 = Nod / 2 * KI * K

            Else
                KI1 = (Nod + THICK) / 2 * KI * K

            End If

            ' A is the sideways offset of the rim point: 0 at KI = 0 and at SEPA/2, and largest at
            ' a quarter turn.
            A = Nod / 2 * Math.Sin(KI * K)

            YYY = 0
            ''ｹｲｾﾝ   (切線)
            If Val(NozKaku) = 90 Then
                KI2 = Nod / 2 * (1 - Math.Cos(KI * K)) / Math.Tan(YAXX)
                KI3 = Nod / 2 * (1 - Math.Cos(KI * K)) * Math.Cos(angle + PAI / 2 - YAXX)
                KI4 = Lla + KI3 * Lha
                YAxt = KI4 / 2 - Math.Sqrt((KI4 / 2) ^ 2 - A ^ 2)
            Else
                ' KI2 and KI3 place the rim point along the nozzle direction and along the cone
                ' slant, using Nod/2·(1 − cos), which is 0 at KI = 0 and Nod at the half turn. KI4
                ' is the cone diameter at that point.
                KI2 = Nod / 2 * (1 - Math.Cos(KI * K)) / Math.Tan(YAXX)
                KI3 = Nod / 2 * (1 - Math.Cos(KI * K)) * Math.Cos(angle + PAI / 2 - YAXX) + KI2 * Math.Cos(CR)
                KI4 = Lla + KI3 * Lha
                ' A NaN KI4, from equal diameters or zero height, goes to the handler as error 6.
                If Not Double.IsNaN(KI4) Then
                    If Val(NozKaku) < 90 Then
                        Wflag = 1.0#
                    Else
                        Wflag = -1.0#
                    End If
                    ' Steps YYY by 0.01 until the cone circle of diameter KI4 + Lha·YYY, cut at
                    ' sideways offset A, comes within 0.01 of KI4/2. The result is only as fine as
                    ' that step, and the Do … Loop Until form always takes at least one step, so
                    ' YYY is nonzero when the loop ends.
                    Do
                        YYY = YYY + 0.01 * Wflag

                    Loop Until KI4 / 2 - YYY * Math.Tan(CR) - Math.Sqrt(((KI4 + Lha * YYY) / 2) ^ 2 - A ^ 2) < 0.01#
                    ' Dividing by cos(CR) turns the found YYY into a length along the tilted
                    ' direction.
                    YAxt = YYY / Math.Cos(CR)
                Else
                    Err.Number = 6
                    GoTo Err_Button1_Click
                End If
            End If
            ' The nozzle-side point takes the unrolled rim length as X and, as Y, the axial offset
            ' KI2 plus the found depth YAxt.
            Wa = KI2 + YAxt

            LENG(1, KI) = KI1
            WIDE(1, KI) = Wa

            '※右側
            KI1 = WaA + (KI3 + YYY) / Math.Cos(angle)
            ' The body-side point takes the slant distance from the apex as X. Its Y is the arc
            ' length r·asin(A / r) around the cone circle of radius r = (KI4 + Lha·YYY)/2, since
            ' atan(A / √(r² − A²)) equals asin(A / r); for r = 100 and A = 50 that is 100 × 0.5236
            ' ≈ 52.4.
            Wa = (KI4 + Lha * YYY) / 2 * Math.Atan(A / Math.Sqrt(((KI4 + Lha * YYY) / 2) ^ 2 - A ^ 2))

            LENG(0, KI) = KI1
            WIDE(0, KI) = Wa
        Next KI

        Dim Gentai_A1 As Double
        Dim I As Short
        ' Trapezoid rule over the first half of the body points, which the code doubles for the
        ' whole hole. Each step adds width × mean height: points (0, 0) and (10, 4) add 10 × 2 =
        ' 20.
        For I = 0 To Sepa / 2 - 1
            Gentai_A1 = Gentai_A1 + (LENG(0, I + 1) - LENG(0, I)) * (WIDE(0, I) + (WIDE(0, I + 1) - WIDE(0, I)) / 2)
        Next

        '本体展開面積
        AREA1 = (Ryousen2 ^ 2 - Ryousen1 ^ 2) * Tenkaku / 2 - Gentai_A1 * 2

        ' Area of the annular sector between Ryousen1 and Ryousen2 minus the hole: in the example
        ' (223.6² − 111.8²) × 2.81 / 2 ≈ 52 700 mm², the same as the frustum's side area π × 150 ×
        ' 111.8. WeigthCalc reads AREA and leaves its result in Weigth, so SW1 must be copied
        ' before the second call overwrites it.
        AREA = AREA1
        Call WeigthCalc()
        Dim SW1 As Double
        SW1 = Weigth

        ''ネック
        Dim nexk_A2 As Double
        ' The nozzle band area is the same half-trapezoid sum over row 1, doubled, and it goes
        ' through WeigthCalc the same way into SW2.
        For I = 0 To Sepa / 2 - 1
            nexk_A2 = nexk_A2 + (LENG(1, I + 1) - LENG(1, I)) * (WIDE(1, I) + (WIDE(1, I + 1) - WIDE(1, I)) / 2)
        Next
        AREA2 = nexk_A2 * 2

        AREA = AREA2
        Call WeigthCalc()
        Dim SW2 As Double
        SW2 = Weigth

        'MAX,MIN
        Dim J As Short
        ' Largest X and Y of each row, seeded from point 0 so the result is right even when every
        ' value is zero or negative.
        For J = 0 To 1
            LENGXmax(J) = LENG(J, 0)
            WIDEXmax(J) = WIDE(J, 0)
            For I = 0 To Sepa
                If LENG(J, I) > LENGXmax(J) Then LENGXmax(J) = LENG(J, I)
                If WIDE(J, I) > WIDEXmax(J) Then WIDEXmax(J) = WIDE(J, I)
            Next
        Next

        ''ZU-DATA
        Red = Ryousen2 * 2 / 100
        ' Red scales the picture to the sector's full width of 2·Ryousen2, about 447 in the
        ' example. Every point below is shifted by Ryousen2 so the apex sits at the centre of a
        ' 2·Ryousen2 square.
        LENGXX = Ryousen2 * 2
        WIDEXX = Ryousen2 * 2

        ' Xa, Ya, W and H hold each circle's bounding box. The outer box sits at the origin with
        ' side 2·Ryousen2, and the inner box is offset by Ryousen2 − Ryousen1, so both share the
        ' centre (Ryousen2, Ryousen2).
        Xa(0) = 0
        Ya(0) = 0
        W(0) = Ryousen2 * 2
        H(0) = Ryousen2 * 2

        ''ｴﾝﾎﾟｳKIｶｲﾃﾝ1
        Startangle(0) = 360 - Tenkaku * 180 / PAI
        ' Start angle is 360 minus Tenkaku in degrees (about 199° in the example), with a full 360
        ' sweep.
        Sweepangle(0) = 360
        ''ｴﾝﾎﾟｳKIｶｲﾃﾝ2

        Xa(1) = Ryousen2 - Ryousen1
        Ya(1) = Ryousen2 - Ryousen1
        W(1) = Ryousen1 * 2
        H(1) = Ryousen1 * 2

        Startangle(1) = 360 - Tenkaku * 180 / PAI
        Sweepangle(1) = 360
        X1(0, 0) = Ryousen2
        Y1(0, 0) = Ryousen2
        X2(0, 0) = Ryousen2 * 2
        Y2(0, 0) = Ryousen2
        X1(0, 1) = Ryousen2
        Y1(0, 1) = Ryousen2
        X2(0, 1) = Ryousen2 + Ryousen2 * Math.Cos(Tenkaku)
        Y2(0, 1) = Ryousen2 - Ryousen2 * Math.Sin(Tenkaku)

        ' Columns 2 to SEPA/2 + 1 hold the hole outline as computed. From SEPA/2 + 3 on, they hold
        ' the outline returned in Ans1 to Ans4 by Zahyou_Kaiten, called with origin 0, 0 and angle
        ' Tenkaku.
        For I = 0 To Sepa / 2 - 1

            X1(0, I + 2) = LENG(0, I) + Ryousen2
            Y1(0, I + 2) = Ryousen2 - WIDE(0, I)
            X2(0, I + 2) = LENG(0, I + 1) + Ryousen2
            Y2(0, I + 2) = Ryousen2 - WIDE(0, I + 1)

            Zahyou_Kaiten(LENG(0, I), WIDE(0, I), LENG(0, I + 1), WIDE(0, I + 1), 0, 0, Tenkaku)

            X1(0, Sepa / 2 + I + 3) = Ans1 + Ryousen2

            Y1(0, Sepa / 2 + I + 3) = Ryousen2 - Ans2
            X2(0, Sepa / 2 + I + 3) = Ans3 + Ryousen2
            Y2(0, Sepa / 2 + I + 3) = Ryousen2 - Ans4

        Next

        ''ﾈｯｸ ｵﾘｶﾞﾐU
        For I = 0 To Sepa - 1

            X1(1, I) = LENG(1, I) + Ryousen2
            Y1(1, I) = Ryousen2 - WIDE(1, I)
            X2(1, I) = LENG(1, I + 1) + Ryousen2
            Y2(1, I) = Ryousen2 - WIDE(1, I + 1)

        Next
        X1(1, I) = LENG(1, I) + Ryousen2
        Y1(1, I) = WIDE(1, I) + Ryousen2
        X2(1, I) = LENG(1, I) + Ryousen2
        Y2(1, I) = Ryousen2 - WIDE(1, I)

        X1(1, I + 1) = ((LENG(1, Sepa) - LENG(1, 0)) / 2) + Ryousen2
        Y1(1, I + 1) = Ryousen2 + 21
        X2(1, I + 1) = ((LENG(1, Sepa) - LENG(1, 0)) / 2) + Ryousen2
        Y2(1, I + 1) = Ryousen2 - WIDE(1, Int(Sepa / 2))

        X1(1, I + 2) = Ryousen2
        Y1(1, I + 2) = Ryousen2 + 21
        X2(1, I + 2) = Ryousen2
        Y2(1, I + 2) = Ryousen2


        X1(1, I + 3) = LENG(1, Sepa) + Ryousen2
        Y1(1, I + 3) = Ryousen2 + 21
        X2(1, I + 3) = LENG(1, Sepa) + Ryousen2
        Y2(1, I + 3) = Ryousen2


        X1(1, I + 4) = Ryousen2
        Y1(1, I + 4) = Ryousen2 + 21
        X2(1, I + 4) = LENG(1, Sepa) + Ryousen2
        Y2(1, I + 4) = Ryousen2 + 21


        ' ArcCount and LineCount equal the highest arc and line index filled above.
        ArcCount = 1
        PicCount = 1
        LineCount = Sepa + 4


        ' A NaN area is sent to the handler as error 6 before any file is written.
        If Double.IsNaN(Area1) Then
            Err.Number = 6
            GoTo Err_Button1_Click
        End If

        ' The report goes to file number 1. Print leaves the line open, so the following PrintLine
        ' adds (外径) or (内径) on the same row as D1.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)

        PrintLine(1, TAB(20), "＊＊　ﾉｽﾞﾙ付円錐_2展開データ（同芯）　＊＊")
        PrintLine(1)
        Print(1, TAB(20), "1.口径     mm              D1= " & TxtD1.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If

        PrintLine(1, TAB(20), "2.口径     mm              D2= " & TxtD2.Text)
        PrintLine(1, TAB(20), "3.高さ     mm               H= " & TxtH.Text)
        PrintLine(1, TAB(20), "4.ﾉｽﾞﾙ位置 mm               X= " & Format(Val(Nos), "####0.0"))
        PrintLine(1, TAB(20), "5.ﾉｽﾞﾙ角度 °               C= " & NozKaku)
        PrintLine(1, TAB(20), "6.ﾉｽﾞﾙ口径 mm               d= " & TxtD.Text)
        PrintLine(1, TAB(20), "7.板厚     mm               t= " & TxtT.Text)

        Print(1, TAB(20), "8.型紙用途                  ")
        If RadioButton3.Checked Then
            PrintLine(1, "[平板]")
        Else
            PrintLine(1, "[円筒]")
        End If

        ' Areas are in mm², so dividing by 100 prints cm²; SW1 and SW2 are divided by 1000 for the
        ' kg column.
        PrintLine(1, TAB(20), "・本体展開面積 cm2      Area1= " & Format((Area1 / 100), "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth1= " & Format(SW1 / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・ﾉｽﾞﾙ展開面積 cm2      Area2= " & Format((Area2 / 100), "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth2= " & Format(SW2 / 1000, "####0.##") & "(" & MateN & ")")

        PrintLine(1, TAB(20), "・半径     mm　            R1= " & Format(Ryousen1, "####0.0"))
        PrintLine(1, TAB(20), "・半径     mm　            R2= " & Format(Ryousen2, "####0.0"))
        PrintLine(1, TAB(20), "・展開角　°               EC= " & Format(Tenkaku * 180 / PAI, "####0.0"))
        PrintLine(1, TAB(20), "・展開端点_X座標 mm        Xz= " & Format(TenkaXXX, "####0.0"))

        PrintLine(1, TAB(20), "・弦長さ   mm              L1= " & Format(Rhirake1, "####0.0"))
        PrintLine(1, TAB(20), "・弦長さ   mm              L2= " & Format(Rhirake2, "####0.0"))
        PrintLine(1, TAB(20), "・円弧長さ mm             LR1= " & Format(Lhirake1, "####0.0"))
        PrintLine(1, TAB(20), "・円弧長さ mm             LR2= " & Format(Lhirake2, "####0.0"))

        ' The body lists points 0 to SEPA/2, the half it computed; the nozzle lists all points 0
        ' to SEPA.
        For J = 0 To 1
            If J = 0 Then
                PrintLine(1, TAB(20), "・本体側展開図Ｘ，Ｙ座標 mm")

                For I = 0 To SEPA / 2
                    Print(1, TAB(20), Str(I))
                    PrintLine(1, TAB(30), Format(LENG(J, I), "####0.0"), TAB(50), Format(WIDE(J, I), "####0.0"))
                Next
            Else
                PrintLine(1, TAB(20), "・ﾉｽﾞﾙ側展開図Ｘ，Ｙ座標 mm")

                For I = 0 To SEPA
                    Print(1, TAB(20), Str(I))
                    PrintLine(1, TAB(30), Format(LENG(J, I), "####0.0"), TAB(50), Format(WIDE(J, I), "####0.0"))
                Next
            End If

        Next
        FileClose(1)

        ' Print_C runs after the report file is closed; CC = 1 then lets Button3 proceed.
        Call Print_C()
        CC = 1

        '保存データ
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)

        ' SAVE.TMP holds the form name and two counts, then each radio pair as 1 and 0, then six
        ' pairs, each an index 0 to 5 followed by the matching text box. The line order is the
        ' file's only structure.
        PrintLine(1, "FEnen8")
        PrintLine(1, 2)  'コマンドボタン数
        PrintLine(1, 6)  'ラベル数
        If RadioButton1.Checked = True Then
            PrintLine(1, 1)  'オプションボタン数１
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)  'オプションボタン数１
            PrintLine(1, 1)
        End If
        If RadioButton3.Checked = True Then
            PrintLine(1, 1)  'オプションボタン数２
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)  'オプションボタン数２
            PrintLine(1, 1)
        End If
        PrintLine(1, 0)  'ラベルの数ではないので表示無視
        PrintLine(1, TxtD1.Text)
        PrintLine(1, 1)  'ラベルの数ではないので表示無視
        PrintLine(1, TxtD2.Text)
        PrintLine(1, 2)  'ラベルの数ではないので表示無視
        PrintLine(1, TxtH.Text)
        PrintLine(1, 3)  'ラベルの数ではないので表示無視
        PrintLine(1, TxtD.Text)
        PrintLine(1, 4)  'ラベルの数ではないので表示無視
        PrintLine(1, TxtS.Text)
        PrintLine(1, 5)  'ラベルの数ではないので表示無視
        PrintLine(1, TxtT.Text)
        FileClose(1)
        File_S = 1


        Exit Sub

' Reached from any runtime error and from the two NaN checks. Err_Message receives the error
' number, then focus returns to D1.
Err_Button1_Click:
        Call Err_Message(Err.Number)
        TxtD1.Focus()
        Exit Sub

    End Sub
#End Region

#Region "コマンド３ DXF出力"
    ''' <summary>
    ''' DXF output from the arrays and values Button1 left. DOut_Check must leave Flagp nonzero, and
    ''' CC must be nonzero, or CalCheck runs instead.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        On Error GoTo Err_Button3_Click

        Call DOut_Check()
        If Flagp = 0 Then Exit Sub
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If

        Dim ANGLE1 As Double
        Dim ANGLE2 As Double
        Dim angle2secu As Double
        Dim angle3secu As Double


        Dim I As Short
        Dim J As Short
        '------------    ＤＸＦデータ作成
        ReDim Xa(Sepa / 2) '展開図座
        ' Xa and Ya now hold the body hole outline, and Xb and Yb its Zahyou_Kaiten copy, one
        ' point per division up to SEPA/2. ReDim without Preserve drops the arc boxes Button1
        ' stored in Xa and Ya.
        ReDim Xb(Sepa / 2) '
        ReDim Ya(Sepa / 2) '
        ReDim Yb(Sepa / 2) '

        'スタート
        Call Start()
        ''面割り
        II = 0
        ''ファイル開き
        Call DXF_Kaishi()

        ''本体 展開図
        Layer = "0-0"
        ' Each hole segment is drawn, its ends are kept, and the Aconst and Bconst left by
        ' DXF_Katamuki_2 are stored at slot I + 1. Below they are used as slope and intercept of y
        ' = A·x + B. The segment's Zahyou_Kaiten copy is drawn and stored in row 1 the same way.
        For I = 0 To Sepa / 2 - 1
            X1t = LENG(0, I)
            Y1t = WIDE(0, I)
            X2t = LENG(0, I + 1)
            Y2t = WIDE(0, I + 1)
            Xa(I) = X1t
            Ya(I) = Y1t
            Xa(I + 1) = X2t
            Ya(I + 1) = Y2t
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
            Ac(0, I + 1) = Aconst
            Bc(0, I + 1) = Bconst
            Call Zahyou_Kaiten(LENG(0, I), WIDE(0, I), LENG(0, I + 1), WIDE(0, I + 1), 0, 0, Tenkaku)

            ''型紙 展開図
            Call DXF_Line(Layer, Ans1, Ans2, Ans3, Ans4)
            Xb(I) = Ans1
            Yb(I) = Ans2
            Xb(I + 1) = Ans3
            Yb(I + 1) = Ans4
            Call DXF_Katamuki_1(Ans1, Ans2, Ans3, Ans4)
            Ac(1, I + 1) = Aconst
            Bc(1, I + 1) = Bconst
        Next I
        '----------------------------------

        '本体内側型紙なし
        Call DXF_Katamuki_2(Ryousen1, 0, Xa(0), Ya(0))
        ' Slots 0 and SEPA/2 + 1 close the chain with the lines from the inner radius to the first
        ' hole point and from the last hole point to the outer radius, so neighbouring lines can
        ' be intersected.
        Ac(0, 0) = Aconst
        Bc(0, 0) = Bconst
        Call DXF_Katamuki_2(Xa(Sepa / 2), Ya(Sepa / 2), Ryousen2, 0)
        Ac(0, Sepa / 2 + 1) = Aconst
        Bc(0, Sepa / 2 + 1) = Bconst

        '本体内側
        HLENG(0, 0) = Math.Sqrt((Ryousen1 - ToolPass) ^ 2 - ToolPass ^ 2)
        ' The offset path starts where a circle of radius Ryousen1 − ToolPass reaches height
        ' ToolPass, at X = √((R1 − t)² − t²).
        HWIDE(0, 0) = Ac(0, 0) * HLENG(0, 0) + Bc(0, 0)
        ' Each corner is where neighbouring lines meet: a0·x + b0 = a1·x + b1 gives x = (b1 − b0)
        ' / (a0 − a1). For example, y = 2x + 1 and y = −x + 7 meet at x = 2, y = 5. Parallel
        ' neighbours would divide by zero.
        For I = 0 To Sepa / 2

            HLENG(0, I + 1) = (Bc(0, I + 1) - Bc(0, I)) / (Ac(0, I) - Ac(0, I + 1))
            HWIDE(0, I + 1) = Ac(0, I) * HLENG(0, I + 1) + Bc(0, I)
        Next I
        ' The path ends the same way on a circle of radius Ryousen2 + ToolPass.
        HLENG(0, Sepa / 2 + 2) = Math.Sqrt((Ryousen2 + ToolPass) ^ 2 - ToolPass ^ 2)
        HWIDE(0, Sepa / 2 + 2) = Ac(0, Sepa / 2 + 1) * HLENG(0, Sepa / 2 + 2) + Bc(0, Sepa / 2 + 1)

        '本体外側型紙なし
        Call DXF_Katamuki_1(Ryousen1 * Math.Cos(Tenkaku), Ryousen1 * Math.Sin(Tenkaku), Xb(0), Yb(0))
        Ac(1, 0) = Aconst
        Bc(1, 0) = Bconst

        Call DXF_Katamuki_1(Xb(Sepa / 2), Yb(Sepa / 2), Ryousen2 * Math.Cos(Tenkaku), Ryousen2 * Math.Sin(Tenkaku))
        Ac(1, Sepa / 2 + 1) = Aconst
        Bc(1, Sepa / 2 + 1) = Bconst

        'ﾈｯｸｶﾞﾜ、最初と最後
        Acc = Math.Tan(Tenkaku)
        ' Acc and Bcc describe the sector's second edge, at angle Tenkaku, shifted sideways by
        ' ToolPass; a parallel line at distance t has intercept t / cos θ.
        Bcc = ToolPass / Math.Cos(Tenkaku)

        ' Intersecting that line with a circle of radius r solves (1 + a²)x² + 2abx + b² − r² = 0.
        ' For Tenkaku between 90° and 270° the cosine is negative, so the negative root is taken,
        ' otherwise the positive one; the end point below uses the same rule with radius Ryousen2
        ' + ToolPass.
        If Tenkaku > PAI / 2 And Tenkaku < PAI * 1.5 Then
            HLENG(1, 0) = (-2 * Acc * Bcc - Math.Sqrt((2 * Acc * Bcc) ^ 2 - 4 * (1 + Acc ^ 2) * (Bcc ^ 2 - (Ryousen1 - ToolPass) ^ 2))) / (2 * (1 + Acc ^ 2))
        Else
            HLENG(1, 0) = (-2 * Acc * Bcc + Math.Sqrt((2 * Acc * Bcc) ^ 2 - 4 * (1 + Acc ^ 2) * (Bcc ^ 2 - (Ryousen1 - ToolPass) ^ 2))) / (2 * (1 + Acc ^ 2))
        End If
        HWIDE(1, 0) = Acc * HLENG(1, 0) + Bcc
        For I = 0 To Sepa / 2

            HLENG(1, I + 1) = (Bc(1, I + 1) - Bc(1, I)) / (Ac(1, I) - Ac(1, I + 1))
            HWIDE(1, I + 1) = Ac(1, I) * HLENG(1, I + 1) + Bc(1, I)
        Next I
        If Tenkaku > PAI / 2 And Tenkaku < PAI * 1.5 Then
            HLENG(1, Sepa / 2 + 2) = (-2 * Acc * Bcc - Math.Sqrt((2 * Acc * Bcc) ^ 2 - 4 * (1 + Acc ^ 2) * (Bcc ^ 2 - (Ryousen2 + ToolPass) ^ 2))) / (2 * (1 + Acc ^ 2))
        Else
            HLENG(1, Sepa / 2 + 2) = (-2 * Acc * Bcc + Math.Sqrt((2 * Acc * Bcc) ^ 2 - 4 * (1 + Acc ^ 2) * (Bcc ^ 2 - (Ryousen2 + ToolPass) ^ 2))) / (2 * (1 + Acc ^ 2))
        End If
        HWIDE(1, Sepa / 2 + 2) = Acc * HLENG(1, Sepa / 2 + 2) + Bcc

        '↑カーブ
        For J = 0 To 1

            ' Both offset chains run from slot 0 to SEPA/2 + 2, so each has SEPA/2 + 2 segments.
            For I = 0 To Sepa / 2 + 1
                X1t = HLENG(J, I)
                Y1t = HWIDE(J, I)
                X2t = HLENG(J, I + 1)
                Y2t = HWIDE(J, I + 1)
                Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
            Next I
        Next J

        ''円弧を使ってガイド
        X = 0
        ' Guide geometry: arcs of radius Ryousen1 and Ryousen2 about the origin from 0 to Tenkaku
        ' degrees, then both straight edges, each split at the hole's end points and drawn
        ' alternately with DXF_Line_d and DXF_Line.
        Y = 0
        r = Ryousen1
        S = 0
        A = Tenkaku * 180 / PAI
        Call DXF_Arc(Layer, X, Y, r, S, A)
        X = 0
        Y = 0
        r = Ryousen2
        S = 0
        A = Tenkaku * 180 / PAI
        Call DXF_Arc(Layer, X, Y, r, S, A)
        X1t = 0
        Y1t = 0
        X2t = X1t + Ryousen1
        Y2t = Y1t
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X2t
        Y1t = Y2t
        X2t = Xa(0)
        Y2t = Ya(0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X2t
        Y1t = Y2t
        X2t = Xa(Sepa / 2)
        Y2t = Y1t
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X2t
        Y1t = Y2t
        X2t = Ryousen2
        Y2t = 0
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 0
        Y1t = 0
        X2t = Ryousen1 * Math.Cos(Tenkaku)
        Y2t = Ryousen1 * Math.Sin(Tenkaku)
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X2t
        Y1t = Y2t
        X2t = Xb(0)
        Y2t = Yb(0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X2t
        Y1t = Y2t
        X2t = Xb(Sepa / 2)
        Y2t = Yb(Sepa / 2)
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X2t
        Y1t = Y2t
        X2t = Ryousen2 * Math.Cos(Tenkaku)
        Y2t = Ryousen2 * Math.Sin(Tenkaku)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        ' 右側カーブ工具径補正
        ANGLE1 = -Math.Atan(ToolPass / HLENG(0, 0)) * 180 / PAI
        ' Start angles of the two offset arcs, below zero by atan(ToolPass / x) of the path's
        ' first and last points.
        ANGLE2 = -Math.Atan(ToolPass / HLENG(0, Sepa / 2 + 2)) * 180 / PAI
        X = 0
        Y = 0
        r = Ryousen1 - ToolPass

        angle2secu = 0
        ' Math.Atan returns only −90° to 90°, so 180 is added for end points in the second or
        ' third quadrant and 360 beyond 270°. For Tenkaku = 161°, the end point gives about −19°,
        ' corrected to 161°.
        If Tenkaku > PAI / 2 And Tenkaku < PAI * 1.5 Then
            angle2secu = 1
        End If
        angle3secu = 0
        If Tenkaku > PAI * 1.5 Then
            angle3secu = 1
        End If
        A = Math.Atan(HWIDE(1, 0) / HLENG(1, 0)) * 180 / PAI + angle2secu * 180 + angle3secu * 360
        Call DXF_Arc_p(Layer, X, Y, r, ANGLE1, A)

        X = 0
        Y = 0
        r = Ryousen2 + ToolPass

        angle2secu = 0.0#
        If Tenkaku > PAI / 2 And Tenkaku < PAI * 1.5 Then
            angle2secu = 1
        End If
        angle3secu = 0.0#
        If Tenkaku > PAI * 1.5 Then
            angle3secu = 1
        End If
        A = Math.Atan(HWIDE(1, Sepa / 2 + 2) / HLENG(1, Sepa / 2 + 2)) * 180 / PAI + angle2secu * 180 + angle3secu * 360
        Call DXF_Arc_p(Layer, X, Y, r, ANGLE2, A)

        ' With Outp = 0, the current file is closed and another is opened before the nozzle band
        ' is written; otherwise both parts go to one file.
        If Outp = 0 Then
            Call DXF_End() 'ファイル閉じ
            II = 1
            Call DXF_Kaishi2() 'ファイル開き

        End If

        '----------------------------------

        ''型紙 ネック側
        II = 1
        Layer = "0-1"
        ' The nozzle band is drawn raised by WIDE(1, SEPA) + 20, while its line constants come
        ' from the unshifted points and overwrite row 1 from slot 0.
        For I = 0 To Sepa - 1

            X1t = LENG(1, I)
            Y1t = WIDE(1, I) + WIDE(1, Sepa) + 20
            X2t = LENG(1, I + 1)
            Y2t = WIDE(1, I + 1) + WIDE(1, Sepa) + 20
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki_1(LENG(1, I), WIDE(1, I), LENG(1, I + 1), WIDE(1, I + 1))
            Ac(1, I) = Aconst
            Bc(1, I) = Bconst
        Next I
        ' Fold line at the band's middle X, the two end ticks 20 high, and the base line.
        X1t = (LENG(1, Sepa) - LENG(1, 0)) / 2
        Y1t = 0
        X2t = (LENG(1, Sepa) - LENG(1, 0)) / 2
        Y2t = WIDE(1, Int(Sepa / 2)) + 20 '型紙 折り目も
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 0
        Y1t = 0
        X2t = 0
        Y2t = 20 + 0
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = LENG(1, Sepa)
        Y1t = 0
        X2t = LENG(1, Sepa)
        Y2t = 20 + 0
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 0
        Y1t = 0
        X2t = LENG(1, Sepa)
        Y2t = 0
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        ''型紙  Ｋ
        HLENG(1, 0) = 0 - ToolPass
        HWIDE(1, 0) = Ac(1, 0) * HLENG(1, 0) + Bc(1, 0)
        For I = 0 To Sepa - 2

            HLENG(1, I + 1) = (Bc(1, I + 1) - Bc(1, I)) / (Ac(1, I) - Ac(1, I + 1))
            HWIDE(1, I + 1) = Ac(1, I) * HLENG(1, I + 1) + Bc(1, I)
        Next I
        HLENG(1, Sepa) = LENG(1, Sepa) + ToolPass
        HWIDE(1, Sepa) = Ac(1, Sepa - 1) * HLENG(1, Sepa) + Bc(1, Sepa - 1)

        For I = 0 To Sepa - 1

            X1t = HLENG(1, I)
            Y1t = HWIDE(1, I) + 20
            X2t = HLENG(1, I + 1)
            Y2t = HWIDE(1, I + 1) + 20
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next I
        X1t = -ToolPass
        Y1t = -ToolPass
        X2t = -ToolPass
        Y2t = HWIDE(1, 0) + 20
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = HLENG(1, Sepa)
        Y1t = -ToolPass
        X2t = HLENG(1, Sepa)
        Y2t = HWIDE(1, Sepa) + 20
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = -ToolPass
        Y1t = -ToolPass
        X2t = HLENG(1, Sepa)
        Y2t = -ToolPass
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        ' DXF_End closes the file before DXFKakidashi runs.
        Call DXF_End() 'ファイル閉じ
        Call DXFKakidashi()

        Exit Sub

Err_Button3_Click:
        Call Err_Message(Err.Number)
    End Sub
#End Region

#Region "ロード＆戻り"
    ''' <summary>
    ''' Shows the help image and fills the division count and thickness from TxtSg and TxtTg.
    ''' </summary>
    Private Sub FEnen8_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PictureBox1.Image = Image.FromFile(Path & "manual/" & "Enen8.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub
    ''' <summary>
    ''' Each label click saves the matching box's TabIndex in Index and its text in Cald before
    ''' calling Calc; FEnen8_Activated later writes Cald back into that box.
    ''' </summary>
    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        Index = TxtD1.TabIndex
        Cald = TxtD1.Text
        Call Calc()
    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click
        Index = TxtD2.TabIndex
        Cald = TxtD2.Text
        Call Calc()
    End Sub

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click
        Index = TxtH.TabIndex
        Cald = TxtH.Text
        Call Calc()
    End Sub

    Private Sub Label12_Click(sender As Object, e As EventArgs) Handles Label12.Click
        Index = TxtD.TabIndex
        Cald = TxtD.Text
        Call Calc()
    End Sub

    Private Sub Label7_Click(sender As Object, e As EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Call Calc()
    End Sub

    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Call Calc()
    End Sub


    ''' <summary>
    ''' Index picks the target field by the literals 0 to 7, so the boxes' TabIndex values must be 0
    ''' to 5 in this order for label clicks to land. Cases 6 and 7 set the radio buttons from Cald
    ''' and Caldr converted to Boolean.
    ''' </summary>
    Private Sub FEnen8_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        Select Case Index
            Case 0
                TxtD1.Text = Cald
                TxtD1.Focus()

            Case 1
                TxtD2.Text = Cald
                TxtD2.Focus()
            Case 2
                TxtH.Text = Cald
                TxtH.Focus()

            Case 3
                TxtD.Text = Cald
                TxtD.Focus()

            Case 4
                TxtS.Text = Cald
                TxtS.Focus()

            Case 5
                TxtT.Text = Cald
                TxtT.Focus()
            Case 6
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
            Case 7
                RadioButton3.Checked = Cald
                RadioButton4.Checked = Caldr
        End Select
        ' Resetting Index to 99 makes later activations leave the fields alone until a label is
        ' clicked again.
        Cald = "0"
        Index = 99
    End Sub
#End Region

#Region "テキストボックスチェック"
    ''' <summary>
    ''' The text passes through Go_Calc via Atai and is written back, then its value goes into
    ''' Scheck for TxtS_Check.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai

        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        ' A count that reads as zero, an empty box too, is refused and the default restored. Zero
        ' would make K = 2π/SEPA divide by zero.
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If
    End Sub
    ''' <summary>
    ''' Same round trip through Atai and Go_Calc, with no further check.
    ''' </summary>
    Private Sub TxtD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD.LostFocus
        Atai = TxtD.Text
        Call Go_Calc()
        TxtD.Text = Atai
    End Sub
    Private Sub TxtD1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus
        Atai = TxtD1.Text
        Call Go_Calc()
        TxtD1.Text = Atai
    End Sub
    Private Sub TxtD2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus
        Atai = TxtD2.Text
        Call Go_Calc()
        TxtD2.Text = Atai
    End Sub
    Private Sub TxtH_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus
        Atai = TxtH.Text
        Call Go_Calc()
        TxtH.Text = Atai
    End Sub
    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai
    End Sub

#End Region

#Region "マニュアル"
    ''' <summary>
    ''' Each mouse move sets MFlag (9 for the form, 2 for text boxes, 1 for labels, 5 for the
    ''' picture) and shows the Massage text that Go_Massage leaves.
    ''' </summary>
    Private Sub FEnen8_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtD1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtD2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label12_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label12.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub


#End Region

#Region "形状 クリック＆マニュアル"
    ''' <summary>
    ''' Fills the X1 to Y2 buffers with a sketch of the entered frustum and nozzle, plus one
    ''' placeholder arc entry. Fk is hidden while the buffers change and shown afterwards.
    ''' </summary>
    Private Sub KEIJYOU()
        Dim BB As Double
        Dim BC As Double
        Dim Menber As Double
        Dim BK As Double

        Fk.Hide()

        Hight = Val(TxtH.Text)
        BB = Val(TxtD1.Text)
        BC = Val(TxtD2.Text)
        Menber = Val(TxtD.Text)
        ReDim X1(0, 8)
        ReDim X2(0, 8)
        ReDim Y1(0, 8)
        ReDim Y2(0, 8)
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
        Red = 1
        ' Red scales the sketch by the larger of D2 and H over 200, staying 1 when H is 0. BK =
        ' 125·Red is the centre X, and 2·BK is the top Y.
        If Hight <> 0 Then
            If BC > Hight Then
                Red = BC / 200
            Else
                Red = Hight / 200
            End If
        End If

        BK = 125 * Red
        X1(0, 0) = BK - BC / 2
        Y1(0, 0) = 2 * BK
        X2(0, 0) = BK + BC / 2
        Y2(0, 0) = 2 * BK
        X1(0, 1) = BK - BB / 2
        Y1(0, 1) = 2 * BK - Hight
        X2(0, 1) = BK + BB / 2
        Y2(0, 1) = 2 * BK - Hight
        X1(0, 2) = BK - BC / 2
        Y1(0, 2) = 2 * BK
        X2(0, 2) = BK - BB / 2
        Y2(0, 2) = 2 * BK - Hight
        X1(0, 3) = BK + BC / 2
        Y1(0, 3) = 2 * BK
        X2(0, 3) = BK + BB / 2
        Y2(0, 3) = 2 * BK - Hight
        X1(0, 4) = X2(0, 1)
        Y1(0, 4) = Y2(0, 1)
        X2(0, 4) = X2(0, 1)
        Y2(0, 4) = Y2(0, 1)
        X1(0, 5) = X1(0, 4) + Menber
        Y1(0, 5) = Y1(0, 4)
        X2(0, 5) = X1(0, 5)
        ' This is the Y where the cone side is crossed Menber to the right of the bottom corner.
        ' With D1 = 100, D2 = 200, H = 100, Menber = 20, Red = 1 and BK = 125, it is 250 − 100 ×
        ' 30 / 50 = 190, which is 40 above the bottom at 150.
        Y2(0, 5) = 2 * BK - Hight * ((BC - BB) / 2 - Menber) / ((BC - BB) / 2)
        X1(0, 6) = X1(0, 4)
        Y1(0, 6) = Y1(0, 4)
        X2(0, 6) = X1(0, 5)
        Y2(0, 6) = Y1(0, 5)
        X1(0, 7) = BK
        Y1(0, 7) = 2 * BK
        X2(0, 7) = BK
        Y2(0, 7) = 2 * BK - Hight
        X1(0, 8) = (X1(0, 6) + X2(0, 6)) / 2
        Y1(0, 8) = (Y1(0, 6) + Y2(0, 6)) / 2
        X2(0, 8) = (X1(0, 4) + X1(0, 5)) / 2
        Y2(0, 8) = (Y1(0, 4) + Y2(0, 5)) / 2

        ArcCount = 0
        DotCountr = 0
        PicCount = 0

        LineCount = 6
        DotCounts = 8
        Fk.Show()

    End Sub
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
    End Sub
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

#End Region


End Class
