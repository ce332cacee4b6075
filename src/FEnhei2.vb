' Computes a flat development for a pipe meeting a cylinder or a plate at two given angles, and
' then exports it. Button1 reads the diameter, both angles, the division count S and the
' thickness. It builds two point sets in the shared LENG/WIDE arrays: index 0 is the cylinder
' profile and index 1 the plate profile. It then writes a text report and a save file, and sets
' CC. Button3 only runs once CC is set, and turns those same arrays into DXF lines plus an outline
' built from the intersections of neighbouring segment lines. Label clicks and Activated pass one
' field at a time to Calc and back through Index and Cald, and clicking the picture draws a
' side-view sketch in Fk.
Imports System.Math

Public Class FEnhei2

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Everything is computed from the current text boxes and radio buttons into module-level
    ''' arrays that Button3 reuses, so Button3 draws what the last successful run here produced.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        On Error GoTo ERR_Renamed
        Dim R_Temp As Double
        Dim R_Temp2 As Double
        Dim gousa As String
        Dim D1 As Double
        Dim Sita As Double
        Dim Tama As Double
        Dim Delta As Double
        Dim Weigth1 As Double
        Dim Weigth2 As Double
        Dim I As Short

        ReDim LENGXmax(1)
        ReDim WIDEXmax(1)

        ' Resets the single arc entry to a zero sweep, since this drawing uses lines only
        ' (ArcCount is set to 0 below).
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

        ' Atan(X / Sqrt(1 - X²)) is arcsin(X), so the true angle is asin(sin C1 · sin C2); for
        ' example, C1 = 90 and C2 = 30 give X = 0.5 and gousa = 30°. gousa is a String, so it is
        ' read back with Val.
        R_Temp = Val(TxtC1.Text) * PI / 180
        R_Temp2 = Val(TxtC2.Text) * PI / 180
        X = System.Math.Sin(R_Temp) * System.Math.Sin(R_Temp2)

        gousa = Atan(X / Sqrt(-X * X + 1)) * 180 / PI
        ' hc = atan(tan C1 · cos C2) in degrees; for example, C1 = 45 and C2 = 60 give atan(0.5) ≈
        ' 26.6°.
        hc = Atan(Tan(R_Temp) * Cos(R_Temp2)) * 180 / PI

        Area1 = 0
        Area2 = 0

        Sepa = Val(TxtS.Text)
        Thick = Val(TxtT.Text)

        ' The second index runs 0..Sepa, giving Sepa + 1 points and Sepa segments; the segment
        ' arrays get three more slots for the four frame and axis lines added after each profile.
        ReDim LENG(1, Sepa)
        ReDim WIDE(1, Sepa)
        ReDim Ac(1, Sepa)
        ReDim Bc(1, Sepa)

        ReDim HLENG(1, Sepa)
        ReDim HWIDE(1, Sepa)

        ReDim X1(1, Sepa + 3)
        ReDim Y1(1, Sepa + 3)
        ReDim X2(1, Sepa + 3)
        ReDim Y2(1, Sepa + 3)

        ' RadioButton1 (reported as 外径) subtracts the thickness and the other choice adds it; for
        ' example, D = 100 and t = 2 give D1 = 98 or 102.
        If RadioButton1.Checked = True Then
            D1 = Val(TxtD.Text) - Thick
        Else
            D1 = Val(TxtD.Text) + Thick
        End If

        ' With RadioButton3 the developed length is D1·π, otherwise (D1 + t)·π; for D1 = 98 and t
        ' = 2 that is about 307.9 or 314.2.
        If RadioButton3.Checked = True Then
            DD = D1 * PI
        Else
            DD = (D1 + Thick) * PI
        End If

        Sita = PI2 / Sepa
        CR = Val(gousa) * PI / 180
        Tama = 0
        ' With Tama = 0 this reduces to A = 1 / tan(CR); a 45° angle gives A = 1, and smaller
        ' angles stretch the profile.
        A = (D1 / Tan(CR) * 2 - Tama) / 2 / D1

        ' Each point of part 0 is Delta further along the developed length, so LENG(0, Sepa) adds
        ' up to DD; for example, 307.9 / 12 ≈ 25.66.
        Delta = DD / Sepa

        ' LENG(1, I) is WIDE(0, I) divided by cos(CR), so the plate profile is the cylinder curve
        ' stretched along X; at I = 0 every value is 0.
        For I = 0 To Sepa
            If I = 0 Then
                LENG(0, I) = 0
                LENG(1, I) = 0
            Else
                LENG(0, I) = LENG(0, I - 1) + Delta
                LENG(1, I) = A * (D1 / 2) * (1 - Cos(I * Sita)) / Cos(CR)
            End If

            WIDE(0, I) = A * (D1 / 2) * (1 - Cos(I * Sita))
            WIDE(1, I) = D1 / 2 * System.Math.Sin(I * Sita)
        Next

        ' Trapezoid rule: Delta · (w[i] + (w[i+1] − w[i]) / 2) equals Delta times the mean of both
        ' heights; for example, Delta = 10 with heights 2 and 4 adds 30.
        For I = 0 To Sepa - 1
            Area1 = Area1 + Delta * (WIDE(0, I) + (WIDE(0, I + 1) - WIDE(0, I)) / 2)
        Next
        Area = Area1
        ' Area is set before each WeigthCalc call and Weigth is read straight after it, so the two
        ' weights come from two separate calls.
        Call WeigthCalc()
        Weigth1 = Weigth

        ' Only the first half of the plate points is summed, using the real X steps of LENG(1);
        ' the total is then doubled to give the whole area.
        For I = 0 To Sepa / 2 - 1
            Area2 = Area2 + (LENG(1, I + 1) - LENG(1, I)) * (WIDE(1, I) + (WIDE(1, I + 1) - WIDE(1, I)) / 2)
        Next
        Area2 = Area2 * 2
        Area = Area2
        Call WeigthCalc()
        Weigth2 = Weigth

        For II As Short = 0 To 1
            LENGXmax(II) = LENG(II, 0)
            WIDEXmax(II) = WIDE(II, 0)

            For I = 0 To Sepa
                If LENG(II, I) > LENGXmax(II) Then LENGXmax(II) = LENG(II, I)
                If WIDE(II, I) > WIDEXmax(II) Then WIDEXmax(II) = WIDE(II, I)
            Next
        Next
        ' For the plate part the height is forced to D1, so the drawing below can shift that part
        ' up by half of D1 and still leave room for the centre axis.
        WIDEXmax(1) = D1

        'X方向の尺度
        If LENGXmax(0) > LENGXmax(1) Then
            ' Each axis keeps the larger extent of the two parts, and Red is one hundredth of the
            ' larger of the two; for example, extents of 300 and 100 give REDX = 3, REDY = 1 and
            ' Red = 3.
            LENGXX = LENGXmax(0)
            REDX = LENGXmax(0) / 100
        Else
            LENGXX = LENGXmax(1)
            REDX = LENGXmax(1) / 100
        End If
        'Y方向の尺度
        If WIDEXmax(0) > WIDEXmax(1) Then
            WIDEXX = WIDEXmax(0)
            REDY = WIDEXmax(0) / 100
        Else
            WIDEXX = WIDEXmax(1)
            REDY = WIDEXmax(1) / 100
        End If
        'X,Y方向の大きい方を尺度とする
        If REDX > REDY Then
            Red = REDX
        Else
            Red = REDY
        End If

        II = 0

        For I = 0 To Sepa - 1
            X1(II, I) = LENG(II, I) + 1
            Y1(II, I) = WIDE(II, I) + Yay + 1

            X2(II, I) = LENG(II, I + 1) + 1
            Y2(II, I) = WIDE(II, I + 1) + Yay + 1

        Next
        ' Base line along the whole developed length, then the left edge, the centre line at DD/2
        ' and the right edge.
        X1(II, I) = 1
        Y1(II, I) = 1
        X2(II, I) = DD + 1
        Y2(II, I) = 1

        X1(II, I + 1) = 1
        Y1(II, I + 1) = 1
        X2(II, I + 1) = 1
        Y2(II, I + 1) = Yay + 1

        X1(II, I + 2) = DD / 2 + 1
        Y1(II, I + 2) = 1
        X2(II, I + 2) = DD / 2 + 1
        Y2(II, I + 2) = WIDEXmax(II) + Yay + 1

        X1(II, I + 3) = DD + 1
        Y1(II, I + 3) = 1
        X2(II, I + 3) = DD + 1
        Y2(II, I + 3) = Yay + 1


        ' The plate profile is raised by half its height, so that it sits around the horizontal
        ' axis at WIDEXmax(1)/2.
        II = 1

        For I = 0 To Sepa - 1
            X1(II, I) = LENG(II, I) + 1
            Y1(II, I) = WIDE(II, I) + WIDEXmax(II) / 2 + Yay + 1

            X2(II, I) = LENG(II, I + 1) + 1
            Y2(II, I) = WIDE(II, I + 1) + WIDEXmax(II) / 2 + Yay + 1

        Next
        X1(II, I) = 1
        Y1(II, I) = WIDEXmax(II) / 2 + Yay + 1
        X2(II, I) = LENGXmax(II) + 1
        Y2(II, I) = WIDEXmax(II) / 2 + Yay + 1

        X1(II, I + 1) = LENGXmax(II) / 2 + 1
        Y1(II, I + 1) = Yay + 1
        X2(II, I + 1) = LENGXmax(II) / 2 + 1
        Y2(II, I + 1) = WIDEXmax(II) + Yay + 1

        ' A line through the plate centre at angle hc, reaching half of LENGXmax in each
        ' direction: the centre ± (cos hc, sin hc) · LENGXmax/2.
        X1(II, I + 2) = LENGXmax(II) / 2 - LENGXmax(II) / 2 * Cos(hc * PI / 180) + 1
        Y1(II, I + 2) = WIDEXmax(II) / 2 - LENGXmax(II) / 2 * System.Math.Sin(hc * PI / 180) + Yay + 1
        X2(II, I + 2) = LENGXmax(II) / 2 + LENGXmax(II) / 2 * Cos(hc * PI / 180) + 1
        Y2(II, I + 2) = WIDEXmax(II) / 2 + LENGXmax(II) / 2 * System.Math.Sin(hc * PI / 180) + Yay + 1

        ' Sepa + 3 is the highest index of the segment arrays sized above.
        ArcCount = 0
        PicCount = 1
        LineCount = Sepa + 3

        ' An angle of 0 gives CR = 0, an infinite A and WIDE(0, 0) = ∞ · 0, so Area1 is NaN. It is
        ' detected with Double.IsNaN and sent to the handler as error 6 before any file
        ' is written.
        If Double.IsNaN(Area1) Then
            Err.Number = 6
            GoTo ERR_Renamed
        End If

        ' File number 1 is also used for SAVE.TMP, so it has to be closed before that second
        ' FileOpen.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)

        PrintLine(1, TAB(20), "＊＊＊　円筒平板2の展開データ　＊＊＊")
        PrintLine(1)
        Print(1, TAB(20), "1.配管口径 mm               D= " & "" & TxtD.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "2.交差角度 ゜              C1= " & "" & TxtC1.Text)
        PrintLine(1, TAB(20), "3.交差角度 ゜              C2= " & "" & TxtC2.Text)
        PrintLine(1, TAB(20), "4.実交差角度 ゜            AC= " & "" & Format(Val(gousa), "####0.0"))
        PrintLine(1, TAB(20), "5.水平線からの角度 ゜      HC= " & "" & Format(hc, "###0.0"))
        PrintLine(1, TAB(20), "6.口径分割数                S= " & "" & TxtS.Text)
        PrintLine(1, TAB(20), "7.板厚 mm                   t= " & "" & TxtT.Text)
        Print(1, TAB(20), "8.型紙用途                  ")
        If RadioButton3.Checked = True Then
            PrintLine(1, "[平板]")
        Else
            PrintLine(1, "[円筒]")
        End If

        ' Areas are in mm², so dividing by 100 prints cm²; weights are divided by 1000 for the kg
        ' column.
        PrintLine(1, TAB(20), "・円筒展開面積 cm2      Area1= " & "" & Format(Area1 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth1= " & "" & Format(Weigth1 / 1000, "####0.##") & "(" & "" & MateN & ")")

        PrintLine(1, TAB(20), "・平板展開面積 cm2      Area2= " & "" & Format(Area2 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth2= " & "" & Format(Weigth2 / 1000, "####0.##") & "(" & "" & MateN & ")")

        PrintLine(1)
        PrintLine(1, TAB(20), " No.", TAB(30), "X (mm) Y (mm)")
        PrintLine(1)
        PrintLine(1, TAB(20), "＊円筒部データ")
        ' One row per point, 0..Sepa, with the unshifted X and Y values as computed above.
        For I = 0 To Sepa
            Print(1, TAB(20), "" & Format(I, "##0"))
            PrintLine(1, TAB(30), "" & Format(LENG(0, I), "####0.0"), TAB(50), "" & Format(WIDE(0, I), "####0.0"))
        Next

        PrintLine(1)
        PrintLine(1, TAB(20), "＊平板部データ")
        For I = 0 To Sepa
            Print(1, TAB(20), "" & Format(I, "##0"))
            PrintLine(1, TAB(30), "" & Format(LENG(1, I), "####0.0"), TAB(50), "" & Format(WIDE(1, I), "####0.0"))
        Next

        FileClose(1)

        ' Print_C is called only after BANKIN.TMP is closed, so the report file is complete by
        ' then.
        Call Print_C()

        ' Button3 checks CC and refuses to export until this point has been reached.
        CC = 1

        ' After the form name come 1/0 pairs for the two radio groups, then each text box preceded
        ' by the same number 0–4 that FEnhei2_Activated uses as Index for that box.
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FEnhei2")
        PrintLine(1, 2)
        PrintLine(1, 5)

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

        PrintLine(1, 0)
        PrintLine(1, TxtD.Text)
        PrintLine(1, 1)
        PrintLine(1, TxtC1.Text)
        PrintLine(1, 2)
        PrintLine(1, TxtC2.Text)
        PrintLine(1, 3)
        PrintLine(1, TxtS.Text)
        PrintLine(1, 4)
        PrintLine(1, TxtT.Text)
        FileClose(1)

        File_S = 1

        Exit Sub
' Any runtime error, including the forced error 6, is reported by Err_Message, and focus returns
' to the diameter box.
ERR_Renamed:
        Call Err_Message(Err.Number)
        TxtD.Focus()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Exports the arrays filled by Button1 as DXF: each profile, its frame and axes, and an
    ''' outline drawn through the corners where neighbouring segment lines meet.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim I As Short

        On Error GoTo ERR_Renamed

        Call DOut_Check() 'データ設定チェック

        ' DOut_Check leaves its result in Flagp; when CC is 0, Button1 has not completed, so
        ' CalCheck runs instead of the export.
        If Flagp = 0 Then Exit Sub
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If

        ' Yay is fixed at 20 here; the segment arrays built in Button1 used whatever value Yay had
        ' at that time.
        Yay = 20
        Call Start()
        II = 0
        Call DXF_Kaishi()
        Layer = "0-0"
        ' Besides drawing each segment, DXF_Katamuki_1 leaves Aconst and Bconst, which are stored
        ' per segment and used below as the line y = Ac·x + Bc.
        For I = 0 To Sepa - 1

            X1t = LENG(II, I) + 1
            Y1t = WIDE(II, I) + Yay + 1

            X2t = LENG(II, I + 1) + 1
            Y2t = WIDE(II, I + 1) + Yay + 1

            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t) '線分の作成

            Call DXF_Katamuki_1(LENG(II, I), WIDE(II, I), LENG(II, I + 1), WIDE(II, I + 1))
            Ac(II, I) = Aconst
            Bc(II, I) = Bconst
        Next

        ' The same base line, edges and centre line as the extra segments in Button1.
        X1t = 1
        Y1t = 1

        X2t = DD + 1
        Y2t = 1

        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t) '線分の作成

        X1t = 1
        Y1t = 1

        X2t = 1
        Y2t = Yay + 1

        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t) '線分の作成

        X1t = DD / 2 + 1
        Y1t = 1

        X2t = DD / 2 + 1
        Y2t = WIDEXmax(II) + Yay + 1

        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        X1t = DD + 1
        Y1t = 1
        X2t = DD + 1
        Y2t = Yay + 1

        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t) '線分の作成

        '-------------------------------------------------------------------------------
        HLENG(II, 0) = ToolPass * (II = 0)
        ' In the line above, (II = 0) is True, and True converts to −1, so the first corner is at
        ' x = −ToolPass; its height is taken on the line of segment 0.
        HWIDE(II, 0) = Ac(II, 0) * HLENG(II, 0) + Bc(II, 0)

        For I = 0 To Sepa - 2
            HLENG(II, I + 1) = (Bc(II, I + 1) - Bc(II, I)) / (Ac(II, I) - Ac(II, I + 1))
            HWIDE(II, I + 1) = Ac(II, I) * HLENG(II, I + 1) + Bc(II, I)
        Next

        ' Subtracting ToolPass times −1 puts the last corner ToolPass beyond the profile end, on
        ' the line of the last segment.
        HLENG(II, Sepa) = LENG(II, Sepa) - ToolPass * (II = 0)
        HWIDE(II, Sepa) = Ac(II, Sepa - 1) * HLENG(II, Sepa) + Bc(II, Sepa - 1)

        For I = 0 To Sepa - 1
            X1t = HLENG(II, I) + 1
            Y1t = HWIDE(II, I) + Yay + 1

            X2t = HLENG(II, I + 1) + 1
            Y2t = HWIDE(II, I + 1) + Yay + 1

            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next

        ' The outer frame is pushed out by ToolPass on the bottom and at both ends, and each side
        ' rises to the height of the corner next to it.
        X1t = 1 - ToolPass
        Y1t = 1 - ToolPass
        X2t = DD + 1 + ToolPass
        Y2t = 1 - ToolPass
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        X1t = 1 - ToolPass
        Y1t = 1 - ToolPass
        X2t = 1 - ToolPass
        Y2t = HWIDE(II, 0) + Yay + 1
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        X1t = DD + 1 + ToolPass
        Y1t = 1 - ToolPass
        X2t = DD + 1 + ToolPass
        Y2t = HWIDE(II, Sepa) + Yay + 1
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        ' When Outp is 0, part 0 is closed as its own DXF and part 1 starts a new one; otherwise
        ' both layers go into one file.
        If Outp = 0 Then
            Call DXF_End()
            II = 1
            Call DXF_Kaishi()
        End If

        '----------------------------------------------------------------------------
        II = 1

        ' The plate part goes on its own layer and uses DXF_Katamuki_2 for its segment lines.
        Layer = "0-1"

        For I = 0 To Sepa - 1
            X1t = LENG(II, I) + 1
            Y1t = WIDE(II, I) + WIDEXmax(II) / 2 + Yay + 1

            X2t = LENG(II, I + 1) + 1
            Y2t = WIDE(II, I + 1) + WIDEXmax(II) / 2 + Yay + 1

            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t) '線分の作成
            Call DXF_Katamuki_2(LENG(II, I), WIDE(II, I), LENG(II, I + 1), WIDE(II, I + 1))
            Ac(II, I) = Aconst
            Bc(II, I) = Bconst
        Next

        ' Horizontal axis at mid-height, vertical axis at mid-length, and the axis line at angle
        ' hc through the centre.
        X1t = 1
        Y1t = WIDEXmax(II) / 2 + Yay + 1

        X2t = LENGXmax(II) + 1
        Y2t = WIDEXmax(II) / 2 + Yay + 1

        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        X1t = LENGXmax(II) / 2 + 1
        Y1t = Yay + 1
        X2t = LENGXmax(II) / 2 + 1
        Y2t = WIDEXmax(II) + Yay + 1

        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        X1t = LENGXmax(II) / 2 - LENGXmax(II) / 2 * Cos(hc * PI / 180) + 1
        Y1t = WIDEXmax(II) / 2 + LENGXmax(II) / 2 * System.Math.Sin(hc * PI / 180) + Yay + 1
        X2t = LENGXmax(II) / 2 + LENGXmax(II) / 2 * Cos(hc * PI / 180) + 1
        Y2t = WIDEXmax(II) / 2 - LENGXmax(II) / 2 * System.Math.Sin(hc * PI / 180) + Yay + 1

        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        '-------------------------------------------------------------------

        HLENG(II, 0) = (Bc(II, 0) - Bc(II, Sepa - 1)) / (Ac(II, Sepa - 1) - Ac(II, 0))
        ' For this closed profile, the first corner in the line above is where the last segment
        ' line meets the first one.
        HWIDE(II, 0) = Ac(II, 0) * HLENG(II, 0) + Bc(II, 0)
        For I = 0 To Sepa - 2
            HLENG(II, I + 1) = (Bc(II, I + 1) - Bc(II, I)) / (Ac(II, I) - Ac(II, I + 1))
            HWIDE(II, I + 1) = Ac(II, I) * HLENG(II, I + 1) + Bc(II, I)
        Next

        ' The same last-to-first intersection is repeated as the final point, so the outline drawn
        ' below closes on itself.
        HLENG(II, Sepa) = (Bc(II, 0) - Bc(II, Sepa - 1)) / (Ac(II, Sepa - 1) - Ac(II, 0))
        HWIDE(II, Sepa) = Ac(II, Sepa - 1) * HLENG(II, Sepa) + Bc(II, Sepa - 1)

        For I = 0 To Sepa - 1
            X1t = HLENG(II, I) + 1
            Y1t = HWIDE(II, I) + WIDEXmax(II) / 2 + Yay + 1

            X2t = HLENG(II, I + 1) + 1
            Y2t = HWIDE(II, I + 1) + WIDEXmax(II) / 2 + Yay + 1

            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next
        '----------------------------------------------------------------------------

        Call DXF_End()

        ' Called after DXF_End, once both parts have been emitted.
        Call DXFKakidashi()

        Exit Sub

ERR_Renamed:
        Call Err_Message(Err.Number)

    End Sub


    ''' <summary>
    ''' Loads the help picture from the manual folder under Path and puts the shared default
    ''' division count and thickness into the boxes.
    ''' </summary>
    Private Sub FEnhei2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.PictureBox1.Image = Image.FromFile(Path & "manual/enhei2.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    ''' <summary>
    ''' When the form comes back from Calc, Cald holds the value for the field chosen by Index.
    ''' Cases 0–4 match the TabIndex values that the label clicks store, so they depend on
    ''' TxtD..TxtT having TabIndex 0–4.
    ''' </summary>
    Private Sub FEnhei2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Select Case Index
            Case 0
                TxtD.Text = Cald
                TxtD.Focus()
            Case 1
                TxtC1.Text = Cald
                TxtC1.Focus()
            Case 2
                TxtC2.Text = Cald
                TxtC2.Focus()
            Case 3
                TxtS.Text = Cald
                TxtS.Focus()
            Case 4
                TxtT.Text = Cald
                TxtT.Focus()
            Case 5
                ' For the radio pairs, Cald and Caldr set the two buttons separately.
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
            Case 6
                RadioButton3.Checked = Cald
                RadioButton4.Checked = Caldr
        End Select
        ' Index 99 matches no case, so later activations leave the fields alone until a label
        ' click sets Index again.
        Cald = "0"
        Index = 99
    End Sub

    ''' <summary>
    ''' Hands this field's text and its TabIndex to Calc; the result comes back through
    ''' FEnhei2_Activated.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = TxtD.TabIndex
        Cald = TxtD.Text
        Call Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtC1.TabIndex
        Cald = TxtC1.Text
        Call Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtC2.TabIndex
        Cald = TxtC2.Text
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
    ''' Go_Calc works on the shared Atai, so the field is copied out first and then replaced with
    ''' the result.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai

        ' Scheck is set from the field and then read again after TxtS_Check; when it equals False,
        ' focus returns to the field and the default TxtSg is restored.
        Scheck = Val(TxtS.Text)

        Call TxtS_Check()  '空白チェック
        If Scheck = False Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If

    End Sub

    ''' <summary>
    ''' The same Atai round trip through Go_Calc as for TxtS, without the blank check.
    ''' </summary>
    Private Sub TxtC1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC1.LostFocus
        Atai = TxtC1.Text
        Call Go_Calc()
        TxtC1.Text = Atai
    End Sub

    Private Sub TxtC2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC2.LostFocus
        Atai = TxtC2.Text
        Call Go_Calc()
        TxtC2.Text = Atai
    End Sub

    Private Sub TxtD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD.LostFocus
        Atai = TxtD.Text
        Call Go_Calc()
        TxtD.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai
    End Sub

    ''' <summary>
    ''' MFlag selects the help text from Go_Massage: 9 for the form, 2 for text boxes, 1 for labels
    ''' and 5 for the picture.
    ''' </summary>
    Private Sub FEnhei2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtC1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC1.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtC2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD.MouseMove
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

    Private Sub Label1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label3_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label4_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label7_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Draws a side view of the pipe: two walls, an end cap, a base and a centre axis. It lays out
    ''' segments 1–5 in X1/Y1/X2/Y2 and shows them in Fk.
    ''' </summary>
    Private Sub KEIJYOU()
        Dim d1 As Double
        Dim t As Double
        Dim R_Temp As Double
        Dim R_Temp2 As Double
        Dim Sita As Double
        Dim L As Double
        Dim A0 As Double
        Dim B0 As Double
        Dim A3 As Double
        Dim B3 As Double

        Fk.Hide()

        d1 = Val(TxtD.Text)
        ' The drawn pipe length is three diameters; t is a length here, not the plate thickness.
        t = d1 * 3


        R_Temp = Val(TxtC1.Text) * PI / 180
        R_Temp2 = Val(TxtC2.Text) * PI / 180
        X = System.Math.Sin(R_Temp) * System.Math.Sin(R_Temp2)

        ' The same arcsin as gousa in Button1, kept in radians.
        Sita = Atan(X / Sqrt(-X * X + 1))

        ReDim X1(0, 5)
        ReDim X2(0, 5)
        ReDim Y1(0, 5)
        ReDim Y2(0, 5)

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

        '尺度の設定
        Red = 1
        ' Red scales the larger of the horizontal and vertical reach to 200 units; for example, d1
        ' = 100 and 30° give t = 300 and (259.8 + 100) / 200 ≈ 1.80.
        If Not t = 0 Then
            If t * System.Math.Cos(Sita) + d1 > t * System.Math.Sin(Sita) + d1 Then
                Red = (t * System.Math.Cos(Sita) + d1) / 200
            Else
                Red = (t * System.Math.Sin(Sita) + d1) / 200
            End If
        End If

        ' L is the offset that moves the sketch away from the origin; with Red = 1.80 it is about
        ' 225.
        L = 125 * Red

        R_Temp = (90 * PI / 180) - Sita


        A0 = Tan(Sita)           'A,B  F1 の値
        B0 = 0
        A1 = Tan(Sita)           'A,B  F1 の値
        B1 = d1 / 2 / Cos(Sita)
        A2 = Tan(Sita)
        B2 = -d1 / 2 / Cos(Sita)
        A3 = -Tan(R_Temp)
        B3 = t / System.Math.Sin(Sita)

        ' Segment ends are intersections with the line y = 0; at 30° and d1 = 100, the upper wall
        ' meets it at x = −57.7 / 0.577 = −100.
        A = 0
        B = 0
        X1(0, 1) = (B1 - B) / (A - A1)
        Y1(0, 1) = A * X1(0, 1) + B
        X2(0, 1) = (B3 - B1) / (A1 - A3)
        Y2(0, 1) = A3 * X2(0, 1) + B3
        ' Shifts x by L and mirrors y about L, so each point becomes (L + x, 2L − y).
        X1(0, 1) = L + X1(0, 1)
        Y1(0, 1) = 2 * L - Y1(0, 1)
        X2(0, 1) = L + X2(0, 1)
        Y2(0, 1) = 2 * L - Y2(0, 1)

        X1(0, 2) = (B2 - B) / (A - A2)
        Y1(0, 2) = A * X1(0, 2) + B
        X2(0, 2) = (B3 - B2) / (A2 - A3)
        Y2(0, 2) = A3 * X2(0, 2) + B3
        X1(0, 2) = L + X1(0, 2)
        Y1(0, 2) = 2 * L - Y1(0, 2)
        X2(0, 2) = L + X2(0, 2)
        Y2(0, 2) = 2 * L - Y2(0, 2)

        ' The end cap joins the far ends of both walls.
        X1(0, 3) = X2(0, 1)
        Y1(0, 3) = Y2(0, 1)
        X2(0, 3) = X2(0, 2)
        Y2(0, 3) = Y2(0, 2)

        ' The base joins the points where both walls meet y = 0.
        X1(0, 4) = X1(0, 1)
        Y1(0, 4) = Y1(0, 1)
        X2(0, 4) = X1(0, 2)
        Y2(0, 4) = Y1(0, 2)

        X1(0, 5) = (B0 - B) / (A - A0)
        Y1(0, 5) = A * X1(0, 5)
        X2(0, 5) = (B3 - B0) / (A0 - A3)
        Y2(0, 5) = A3 * X2(0, 5) + B3
        X1(0, 5) = L + X1(0, 5)
        Y1(0, 5) = 2 * L - Y1(0, 5)
        X2(0, 5) = L + X2(0, 5)
        Y2(0, 5) = 2 * L - Y2(0, 5)

        ' Four solid lines, with the fifth segment counted by DotCounts.
        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 4
        DotCounts = 5

        Fk.Show()

    End Sub

    ''' <summary>
    ''' Clicking the help picture opens the side-view sketch built from the current diameter and
    ''' angles.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove

        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
End Class
