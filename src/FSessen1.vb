''' <summary>
''' Calculates and exports the flat pattern of a branch pipe that meets a main pipe with one side
''' flush against the main pipe's edge. The branch centre is offset by half the diameter difference.
''' Button1 samples both intersection curves at Sepa+1 angles into LENG/WIDE (row 0 for the
''' main-pipe opening, row 1 for the branch). It integrates their areas and weights, builds a
''' segment table in X1/Y1/X2/Y2, writes a text report and a parameter file, and sets CC to 1.
''' Button3 needs CC = 1, redraws the same geometry plus toolpath outlines into DXF. Label clicks
''' and Activated exchange field values with a calculator through the shared Index/Cald pair.
''' </summary>
Public Class FSessen1

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Close()
    End Sub

    ''' <summary>
    ''' Reads all dimensions from the text boxes each time, so edits made after a previous run take
    ''' effect. Results are left in module-level arrays and scalars that Button3 and Print_C read
    ''' afterwards.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error GoTo ErrMsg
        ' Reset first so that a run that fails part-way leaves Button3 refusing to export stale
        ' geometry; only the successful path below sets it back to 1.
        CC = 0

        ReDim LENGXmax(1)
        ReDim WIDEXmax(1)
        Area1 = 0
        Area2 = 0
        Sepa = Val(TxtS.Text)
        Thick = Val(TxtT.Text)

        ' X/Y receive the main-pipe outline re-ordered to start at its lowest point, for the area
        ' sum.
        Dim X(Sepa) As Double
        Dim Y(Sepa) As Double

        ' Row 0 holds the main-pipe opening and row 1 the branch template, each with Sepa+1
        ' points. Point 0 and point Sepa both lie at angle 0 (= 2π), which closes the curve.
        ReDim LENG(1, Sepa)
        ReDim WIDE(1, Sepa)

        ' Upper bound Sepa+4 leaves room for the Sepa outline segments plus up to five frame and
        ' centre lines appended after them.
        ReDim X1(1, Sepa + 4), Y1(1, Sepa + 4)
        ReDim X2(1, Sepa + 4), Y2(1, Sepa + 4)

        ReDim Ac(1, Sepa)
        ReDim Bc(1, Sepa)

        ' One dummy arc entry is kept so the arrays exist; ArcCount is set to 0 below so it is not
        ' drawn.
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

        Dim I, J As Short
        Dim ThetaC1, VarX, VarY, VarY1, VY1, DY, DXX, YThick1, YThick2, HHO, HHS0, HHS1, HHS2, MinY As Double
        Dim VARZ, MINYI, MINYY, WeigthA, WeigthB As Double

        ' The entered D1/D2 are taken as one face of the wall and the other diameters are derived
        ' by adding or subtracting Thick. Example with D1=100, D2=50, t=2 and RadioButton1:
        ' YThick1=98, HHO=100, HHS0=46, HHS1=48, HHS2=50.
        If RadioButton1.Checked = True Then
            YThick1 = Val(TxtD1.Text) - Thick
            YThick2 = Val(TxtD1.Text)
            DXX = Thick
            HHO = Val(TxtD1.Text)
            HHS1 = Val(TxtD2.Text) - Thick
            HHS0 = Val(TxtD2.Text) - Thick * 2
            HHS2 = Val(TxtD2.Text)
        Else
            YThick1 = Val(TxtD1.Text) + Thick
            YThick2 = Val(TxtD1.Text)
            DXX = Thick
            HHO = Val(TxtD1.Text) + Thick * 2
            HHS1 = Val(TxtD2.Text) + Thick
            HHS0 = Val(TxtD2.Text)
            HHS2 = Val(TxtD2.Text) + Thick * 2
        End If

        ' Angular step per division; DD1 and DD2 are the circumferences at YThick1 and HHS1 (98π ≈
        ' 307.9 and 48π ≈ 150.8 for the example).
        ThetaC1 = (2 * 3.14159265358979) / Sepa
        DD1 = YThick1 * 3.14159265358979
        DD2 = HHS1 * 3.14159265358979
        ' Offset between pipe centres that puts the branch edge flush with the main pipe edge. It
        ' is 50 − 25 = 25 for the example.
        Module1.X = ((Val(TxtD1.Text)) / 2) - (Val(TxtD2.Text)) / 2

        ' For each angle I·ThetaC1 around the branch, computes the branch template point (row 1)
        ' and the main-pipe opening point (row 0).
        For I = 0 To Sepa
            '型紙Start
            If RadioButton3.Checked = True Then
                VarX = (HHS1 / 2) * I * ThetaC1
            Else
                VarX = (HHS2 / 2) * I * ThetaC1
            End If
            ' Depth at which the branch generator meets the main circle. Example at I·ThetaC1 =
            ' π/2: 25·1 + 25 = 50 = HHO/2, so the root is 0 and VarY = 50. At 3π/2: −25 + 25 = 0,
            ' the root is 50 and VarY = 0.
            VarY = HHO - ((HHO / 2) + Math.Sqrt((((HHO / 2) ^ 2) - (((HHS2 / 2) * Math.Sin(I * ThetaC1)) + Module1.X) ^ 2)))
            DY = 0
            LENG(1, I) = VarX
            VarY1 = VarY + DY
            'BY_MIN1
            VarY = HHO - ((HHO / 2) + Math.Sqrt((((HHO / 2) ^ 2) - (((HHS0 / 2) * Math.Sin(I * ThetaC1)) + Module1.X) ^ 2)))
            DY = 0
            VY1 = VarY + DY
            ' The branch height keeps the smaller depth of the outer and inner generator. It is
            ' stored in reverse order (Sepa − I) and re-ordered after the loop.
            If VarY1 > VY1 Then
                WIDE(1, Sepa - I) = VY1
            Else
                WIDE(1, Sepa - I) = VarY1
            End If
            '型紙End

            VarY = (HHS2 / 2) - (HHS2 / 2) * System.Math.Cos(I * ThetaC1)
            DY = 0
            VarY1 = VarY + DY

            ' Sine of the angle on the main circle reached by the branch generator. The length
            ' along the main circumference is then radius·asin, with asin written as
            ' Atan(x/√(1−x²)).
            VarX = (((HHS0 / 2) * Math.Sin(I * ThetaC1)) + Module1.X) / (HHO / 2)
            ' At ±1 the Atan form would divide by zero, so the quarter circumference is used
            ' directly. With YThick1=98 that is 49·π/2 ≈ 77.0 with the sign of VarX.
            If Math.Abs(VarX) = 1 Then
                VarX = (YThick1 / 2) * 3.14159265358979 / 2 * VarX
            Else
                VarX = (YThick1 / 2) * Math.Atan(VarX / Math.Sqrt(-VarX * VarX + 1))
            End If

            LENG(0, I) = VarX

            VarY = (HHS0 / 2) - (HHS0 / 2) * System.Math.Cos(I * ThetaC1) + Thick
            DY = 0
            VY1 = VarY + DY

            ' In the first and last quarter of the turn the lower of the two heights is kept, and
            ' in the middle half the higher one.
            If I < Sepa / 4 Or I > Sepa * 3 / 4 Then
                If VarY1 > VY1 Then
                    WIDE(0, I) = VY1
                Else
                    WIDE(0, I) = VarY1
                End If
            Else
                If VY1 > VarY1 Then
                    WIDE(0, I) = VY1
                Else
                    WIDE(0, I) = VarY1
                End If
            End If

        Next I

        'MINY
        MinY = WIDE(1, Sepa / 2)
        ' MinY takes the middle value before the swaps overwrite it. The two loops then reverse
        ' each half of row 1 separately. With Sepa=8 they swap (0,4), (1,3) and (5,7), and index 8
        ' receives the saved value. Both loops assume Sepa splits into quarters.
        For I = 0 To Sepa / 4 - 1
            VARZ = WIDE(1, I)
            WIDE(1, I) = WIDE(1, Sepa / 2 - I)
            WIDE(1, Sepa / 2 - I) = VARZ
        Next I
        For I = 1 To Sepa / 4 - 1
            VARZ = WIDE(1, Sepa / 2 + I)
            WIDE(1, Sepa / 2 + I) = WIDE(1, Sepa - I)
            WIDE(1, Sepa - I) = VARZ
        Next I
        WIDE(1, Sepa) = MinY

        ' Finds the largest length and height of each row for the frame and the scale. MINYI ends
        ' as the index of the lowest row-0 point; it is found from row 0 on both passes.
        For J = 0 To 1
            LENGXmax(J) = LENG(J, 0)
            WIDEXmax(J) = WIDE(J, 0)
            MINYI = 0
            MINYY = WIDE(0, 0)
            For I = 0 To Sepa
                If LENG(J, I) > LENGXmax(J) Then
                    LENGXmax(J) = LENG(J, I)
                End If
                If WIDE(J, I) > WIDEXmax(J) Then
                    WIDEXmax(J) = WIDE(J, I)
                End If
                If WIDE(0, I) < MINYY Then
                    MINYY = WIDE(0, I)
                    MINYI = I
                End If
            Next I
        Next J

        ' Rotates row 0 to start at MINYI, wrapping past index Sepa to index 1 because points 0
        ' and Sepa coincide. Sepa=4, MINYI=3 gives source indices 3, 4, 1, 2, 3.
        For I = 0 To Sepa
            If MINYI + I <= Sepa Then
                X(I) = LENG(0, MINYI + I)
                Y(I) = WIDE(0, MINYI + I)
            Else
                X(I) = LENG(0, I - (Sepa - MINYI))
                Y(I) = WIDE(0, I - (Sepa - MINYI))
            End If
        Next I

        ' Sums strips against Y along the rotated outline; the first branch adds
        ' (X(I)+X(I+1))/2·ΔY. The branch is chosen by whether the point is still below the row's
        ' highest height.
        For I = 0 To Sepa - 1
            If Y(I) < WIDEXmax(0) Then
                Area1 = Area1 + X(I + 1) * (Y(I + 1) - Y(I)) - (X(I + 1) - X(I)) * (Y(I + 1) - Y(I)) / 2
            Else
                Area1 = Area1 - (X(I + 1) * (Y(I) - Y(I + 1)) - (X(I) - X(I + 1)) * (Y(I) - Y(I + 1)) / 2)
            End If
        Next I
        ' WeigthCalc works through the shared Area and Weigth values, so Area must be set before
        ' each call and Weigth read right after it.
        Area = Area1
        WeigthCalc()
        WeigthA = Weigth

        ' Trapezoid rule over the branch template: ΔLENG·(WIDE(I)+WIDE(I+1))/2, giving the area
        ' under the curve down to height 0.
        For I = 0 To Sepa - 1
            Area2 = Area2 + (LENG(1, I + 1) - LENG(1, I)) * WIDE(1, I) + (WIDE(1, I + 1) - WIDE(1, I)) * (LENG(1, I + 1) - LENG(1, I)) / 2
        Next I
        Area = Area2
        WeigthCalc()
        WeigthB = Weigth

        ' The scale is the larger of (longest circumference)/100 and (highest height)/100, so the
        ' biggest extent maps to 100 units.
        If DD1 > DD2 Then
            LENGXX = DD1
            REDX = DD1 / 100
        Else
            LENGXX = DD2
            REDX = DD2 / 100
        End If
        If WIDEXmax(0) > WIDEXmax(1) Then
            WIDEXX = WIDEXmax(0)
            REDY = WIDEXmax(0) / 100
        Else
            WIDEXX = WIDEXmax(1)
            REDY = WIDEXmax(1) / 100
        End If
        If REDX > REDY Then
            Red = REDX
        Else
            Red = REDY
        End If



        ' Row 0 segment table: outline segments shifted right by DD1/2 + 1 so the opening sits
        ' centred in a frame DD1 wide, and raised by Yay + 1.
        II = 0
        For I = 0 To Sepa - 1
            X1(II, I) = LENG(II, I) + DD1 / 2 + 1
            Y1(II, I) = WIDE(II, I) + Yay + 1
            X2(II, I) = LENG(II, I + 1) + DD1 / 2 + 1
            Y2(II, I) = WIDE(II, I + 1) + Yay + 1
        Next I
        X1(II, I) = DD1 / 2 + 1
        Y1(II, I) = 1
        X2(II, I) = DD1 / 2 + 1
        Y2(II, I) = WIDEXmax(II) + Yay * 2 + 1

        X1(II, I + 1) = 1
        Y1(II, I + 1) = 1
        X2(II, I + 1) = DD1 + 1
        Y2(II, I + 1) = 1
        X1(II, I + 2) = 1
        Y1(II, I + 2) = WIDEXmax(II) + Yay * 2 + 1
        X2(II, I + 2) = DD1 + 1
        Y2(II, I + 2) = WIDEXmax(II) + Yay * 2 + 1
        X1(II, I + 3) = 1
        Y1(II, I + 3) = 1
        X2(II, I + 3) = 1
        Y2(II, I + 3) = WIDEXmax(II) + Yay * 2 + 1
        X1(II, I + 4) = DD1 + 1
        Y1(II, I + 4) = 1
        X2(II, I + 4) = DD1 + 1
        Y2(II, I + 4) = WIDEXmax(II) + Yay * 2 + 1

        ' Row 1 segment table: the template outline, vertical edges at both ends, a centre line up
        ' to the middle point, and the base line, filling indices Sepa to Sepa+3.
        II = 1
        For I = 0 To Sepa - 1
            X1(II, I) = LENG(II, I) + 1
            Y1(II, I) = WIDE(II, I) + Yay + 1
            X2(II, I) = LENG(II, I + 1) + 1
            Y2(II, I) = WIDE(II, I + 1) + Yay + 1
        Next I
        X1(II, I) = LENG(II, 0) + 1
        Y1(II, I) = 1
        X2(II, I) = LENG(II, 0) + 1
        Y2(II, I) = WIDE(II, 0) + Yay + 1
        X1(II, I + 1) = LENG(II, Sepa) + 1
        Y1(II, I + 1) = 1
        X2(II, I + 1) = LENG(II, Sepa) + 1
        Y2(II, I + 1) = WIDE(II, Sepa) + Yay + 1
        X1(II, I + 2) = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1
        Y1(II, I + 2) = 1
        X2(II, I + 2) = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1
        Y2(II, I + 2) = WIDE(II, Int(Sepa / 2)) + Yay + 1
        X1(II, I + 3) = LENG(II, 0) + 1
        Y1(II, I + 3) = 1
        X2(II, I + 3) = LENG(II, Sepa) + 1
        Y2(II, I + 3) = 1
        ' LineCount equals Sepa+4.
        ArcCount = 0
        PicCount = 1
        LineCount = Sepa + 4
        ' Sqrt and Atan return NaN instead of raising, so impossible dimensions are caught by
        ' testing Area1. Setting Err.Number raises nothing; control falls through to ErrMsg.
        If Double.IsNaN(Area1) Then
            Err.Number = 6
        Else
            ' The report lists the inputs, areas and weights, then every LENG/WIDE point of both
            ' rows; Print_C is called only after the file is closed.
            FileOpen(1, PATHF & "BANKIN.TMP", OpenMode.Output)
            PrintLine(1, TAB(20), "＊＊＊　接線投入管展開データ　＊＊＊")
            PrintLine(1)
            Print(1, TAB(20), "1.口径1（主管）mm          D1= " & TxtD1.Text)
            If RadioButton1.Checked = True Then
                PrintLine(1, "(外径)")
            Else
                PrintLine(1, "(内径)")
            End If
            PrintLine(1, TAB(20), "2.口径2（枝管）mm          D2= " & TxtD2.Text)
            PrintLine(1, TAB(20), "3.口径分割数                S= " & TxtS.Text)
            PrintLine(1, TAB(20), "4.板厚 mm                   t= " & TxtT.Text)

            Print(1, TAB(20), "5.型紙用途                  ")
            If RadioButton3.Checked = True Then
                PrintLine(1, "[平板]")
            Else
                PrintLine(1, "[円筒]")
            End If

            ' Areas are computed in mm², so dividing by 100 prints cm²; weights are divided by
            ' 1000 before printing.
            PrintLine(1, TAB(20), "・D1開口展開面積 cm2　  Area1= " & Format(Area1 / 100, "#######0"))
            PrintLine(1, TAB(20), "・部材質量 kg         Weigth1= " & Format(WeigthA / 1000, "####0.##") & "(" & MateN & ")")
            PrintLine(1, TAB(20), "・D2展開面積 cm2        Area2= " & Format(Area2 / 100, "#######0"))
            PrintLine(1, TAB(20), "・部材質量 kg         Weigth2= " & Format(WeigthB / 1000, "####0.##") & "(" & MateN & ")")
            PrintLine(1)
            PrintLine(1, TAB(20), " No.", TAB(30), "X (mm) Y (mm)")
            For J = 0 To 1
                PrintLine(1)
                '/////////////////////////////////////////////////////
                If J = 0 Then
                    PrintLine(1, TAB(20), "＊＊　主管データ　＊＊")
                    PrintLine(1, TAB(20), "・円周長 (mm)        ", Format(DD1, "####0.0"))
                End If
                If J = 1 Then
                    PrintLine(1, TAB(20), "＊＊　枝管データ　＊＊")
                End If
                PrintLine(1)
                '/////////////////////////////////////////////////////
                For I = 0 To Sepa
                    Print(1, TAB(20), Str(I))
                    PrintLine(1, TAB(30), Format(LENG(J, I), "####0.0"), TAB(50), Format(WIDE(J, I), "####0.0"))
                Next I
            Next J
            FileClose(1)
            Print_C()
            CC = 1

            ' Records the form name, the values 2 and 4, each radio pair as 1/0 lines, and then
            ' four index/text pairs for D1, D2, S and t.
            FileOpen(1, PATHF & "SAVE.TMP", OpenMode.Output)
            PrintLine(1, "FSessen1")
            PrintLine(1, 2)
            PrintLine(1, 4)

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
            PrintLine(1, TxtD1.Text)
            PrintLine(1, 1)
            PrintLine(1, TxtD2.Text)
            PrintLine(1, 2)
            PrintLine(1, TxtS.Text)
            PrintLine(1, 3)
            PrintLine(1, TxtT.Text)


            FileClose(1)
            File_S = 1
            Exit Sub
        End If
ErrMsg:
        Call Err_Message(Err.Number)
        TxtD1.Focus()
    End Sub

    ''' <summary>
    ''' Writes the row-0 and row-1 geometry as DXF lines, each outline followed by a second path
    ''' built from line intersections and widened by ToolPass. It needs a completed Button1 run,
    ''' because it reads LENG, WIDE, WIDEXmax, DD1 and Sepa from it.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo ErrMsg
        ' DOut_Check reports through Flagp; 0 stops the export before anything is opened.
        Call DOut_Check()
        If Flagp = 0 Then
            Exit Sub
        End If
        ' CC is still 0 unless Button1 reached the file-writing step, so CalCheck is shown
        ' instead.
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If

        ReDim HLENG(1, Sepa)
        ReDim HWIDE(1, Sepa)

        '//////////////////////////////////////
        Yay = 20
        ' Yay is set before Start() so the drawing and the intersection points below use the
        ' 20-unit margin.
        Start()
        '/////////////////////////////////////
        '//////////////////////////////////////////////////////////////////////
        '0_展開寸法線
        II = 0
        DXF_Kaishi()
        Layer = "0-0"
        Dim I As Short
        ' Each outline segment is drawn, and DXF_Katamuki_1 returns a line in Aconst/Bconst. That
        ' line is kept in Ac/Bc so that neighbouring segments can be intersected afterwards.
        For I = 0 To Sepa - 1
            X1t = LENG(II, I) + DD1 / 2 + 1 : Y1t = WIDE(II, I) + Yay + 1
            X2t = LENG(II, I + 1) + DD1 / 2 + 1 : Y2t = WIDE(II, I + 1) + Yay + 1
            DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

            ' The unshifted LENG/WIDE values are passed here, so the DD1/2 + 1 and Yay + 1 offsets
            ' are added only when drawing.
            DXF_Katamuki_1(LENG(II, I), WIDE(II, I), LENG(II, I + 1), WIDE(II, I + 1))
            Ac(II, I) = Aconst
            Bc(II, I) = Bconst
        Next I
        '//////////////////////////////////////////////////
        X1t = DD1 / 2 + 1 : Y1t = 1 : X2t = DD1 / 2 + 1 : Y2t = WIDEXmax(II) + Yay * 2 + 1
        DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        '//////////////////////////////////////////////////
        X1t = 1 : Y1t = 1 : X2t = DD1 + 1 : Y2t = 1
        DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 1 : Y1t = WIDEXmax(II) + Yay * 2 + 1 : X2t = DD1 + 1 : Y2t = WIDEXmax(II) + Yay * 2 + 1
        DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 1 : Y1t = 1 : X2t = 1 : Y2t = WIDEXmax(II) + Yay * 2 + 1
        DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = DD1 + 1 : Y1t = 1 : X2t = DD1 + 1 : Y2t = WIDEXmax(II) + Yay * 2 + 1
        DXF_Line(Layer, X1t, Y1t, X2t, Y2t)


        ' Row 0 is a closed curve, so the first vertex is where the last segment's line meets the
        ' first's: x = (B0 − Bn)/(An − A0), y = A0·x + B0.
        HLENG(II, 0) = (Bc(II, 0) - Bc(II, Sepa - 1)) / (Ac(II, Sepa - 1) - Ac(II, 0))
        HWIDE(II, 0) = Ac(II, 0) * HLENG(II, 0) + Bc(II, 0)
        For I = 0 To Sepa - 2
            HLENG(II, I + 1) = (Bc(II, I + 1) - Bc(II, I)) / (Ac(II, I) - Ac(II, I + 1))
            HWIDE(II, I + 1) = Ac(II, I) * HLENG(II, I + 1) + Bc(II, I)
        Next I
        ' The closing vertex repeats vertex 0 so the path ends where it starts.
        HLENG(II, Sepa) = (Bc(II, 0) - Bc(II, Sepa - 1)) / (Ac(II, Sepa - 1) - Ac(II, 0))
        HWIDE(II, Sepa) = Ac(II, Sepa - 1) * HLENG(II, Sepa) + Bc(II, Sepa - 1)

        For I = 0 To Sepa - 1
            '//////////////////////////////////////////////////
            X1t = HLENG(II, I) + DD1 / 2 + 1 : Y1t = HWIDE(II, I) + Yay + 1
            X2t = HLENG(II, I + 1) + DD1 / 2 + 1 : Y2t = HWIDE(II, I + 1) + Yay + 1
            DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
            '//////////////////////////////////////////////////
        Next I
        '//////////////////////////////////////////////////
        X1t = 1 - ToolPass : Y1t = 1 - ToolPass : X2t = DD1 + 1 + ToolPass : Y2t = 1 - ToolPass
        ' The frame is drawn again, enlarged by ToolPass on every side.
        DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 1 - ToolPass : Y1t = WIDEXmax(II) + Yay * 2 + 1 + ToolPass : X2t = DD1 + 1 + ToolPass : Y2t = WIDEXmax(II) + Yay * 2 + 1 + ToolPass
        DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 1 - ToolPass : Y1t = 1 - ToolPass : X2t = 1 - ToolPass : Y2t = WIDEXmax(II) + Yay * 2 + 1 + ToolPass
        DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = DD1 + 1 + ToolPass : Y1t = 1 - ToolPass : X2t = DD1 + 1 + ToolPass : Y2t = WIDEXmax(II) + Yay * 2 + 1 + ToolPass
        DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        '//////////////////////////////////////////////////
        If Outp = 0 Then
            ' With Outp = 0 the main-pipe drawing is closed here and the branch goes into a second
            ' DXF; otherwise both rows share one drawing.
            DXF_End()
            II = 1
            DXF_Kaishi()
        End If
        '////////////////////////////////////////////////////////////////////////////////////
        '1_展開寸法線
        II = 1
        Layer = "0-1"
        '///////////////////////////////////////////////////////
        For I = 0 To Sepa - 1
            X1t = LENG(II, I) + 1 : Y1t = WIDE(II, I) + Yay + 1
            X2t = LENG(II, I + 1) + 1 : Y2t = WIDE(II, I + 1) + Yay + 1
            DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

            DXF_Katamuki_1(LENG(II, I), WIDE(II, I), LENG(II, I + 1), WIDE(II, I + 1))
            Ac(II, I) = Aconst
            Bc(II, I) = Bconst

        Next I
        X1t = LENG(II, 0) + 1 : Y1t = 1 : X2t = LENG(II, 0) + 1 : Y2t = WIDE(II, 0) + Yay + 1
        DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = LENG(II, Sepa) + 1 : Y1t = 1 : X2t = LENG(II, Sepa) + 1 : Y2t = WIDE(II, Sepa) + Yay + 1
        DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1 : Y1t = 1 : X2t = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1
        Y2t = WIDE(II, Int(Sepa / 2)) + Yay + 1
        DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = LENG(II, 0) + 1 : Y1t = 1 : X2t = LENG(II, Sepa) + 1 : Y2t = 1
        DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        ' In VB, True converts to −1, so this is −ToolPass. The path starts ToolPass to the left
        ' of the template, at the height of the first segment's line there.
        HLENG(II, 0) = ToolPass * ((II = 1))
        HWIDE(II, 0) = Ac(II, 0) * HLENG(II, 0) + Bc(II, 0)
        For I = 0 To Sepa - 2
            HLENG(II, I + 1) = (Bc(II, I + 1) - Bc(II, I)) / (Ac(II, I) - Ac(II, I + 1))
            HWIDE(II, I + 1) = Ac(II, I) * HLENG(II, I + 1) + Bc(II, I)
        Next I
        ' Likewise LENG(1, Sepa) + ToolPass, so the path ends ToolPass beyond the right end on the
        ' last segment's line.
        HLENG(II, Sepa) = LENG(II, Sepa) - ToolPass * ((II = 1))
        HWIDE(II, Sepa) = Ac(II, Sepa - 1) * HLENG(II, Sepa) + Bc(II, Sepa - 1)
        For I = 0 To Sepa - 1
            '//////////////////////////////////////////////////
            X1t = HLENG(II, I) + 1 : Y1t = HWIDE(II, I) + Yay + 1
            X2t = HLENG(II, I + 1) + 1 : Y2t = HWIDE(II, I + 1) + Yay + 1
            DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
            '//////////////////////////////////////////////////
        Next I

        ' Closes the row-1 path with two verticals and a base line lowered by ToolPass.
        X1t = HLENG(II, 0) + 1 : Y1t = 1 - ToolPass : X2t = HLENG(II, 0) + 1 : Y2t = HWIDE(II, 0) + Yay + 1
        DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = HLENG(II, Sepa) + 1 : Y1t = 1 - ToolPass : X2t = HLENG(II, Sepa) + 1 : Y2t = HWIDE(II, Sepa) + Yay + 1
        DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = HLENG(II, 0) + 1 : Y1t = 1 - ToolPass : X2t = HLENG(II, Sepa) + 1 : Y2t = 1 - ToolPass
        DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        DXF_End()

        ' DXFKakidashi is called after DXF_End has closed the last drawing.
        DXFKakidashi()
        '//////////////////////////////////////////////////////////////////////

ErrMsg:
        Call Err_Message(Err.Number)
    End Sub

    ''' <summary>
    ''' Loads the help picture and fills S and t with the shared defaults TxtSg and TxtTg.
    ''' </summary>
    Private Sub FSessen1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Image = Image.FromFile(Path & "manual/sessen1.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    ''' <summary>
    ''' Passes the field's TabIndex and text to the calculator through Index and Cald. The result
    ''' comes back in FSessen1_Activated, which relies on the TabIndex values being 0 to 3.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = TxtD1.TabIndex
        Cald = TxtD1.Text
        Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtD2.TabIndex
        Cald = TxtD2.Text
        Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Calc()
    End Sub

    ''' <summary>
    ''' Writes Cald back into the field selected by Index. Cases 4 and 5 set the radio pairs from
    ''' Cald and Caldr.
    ''' </summary>
    Private Sub FSessen1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Select Case Index
            Case 0
                TxtD1.Text = Cald
                TxtD1.Focus()
            Case 1
                TxtD2.Text = Cald
                TxtD2.Focus()
            Case 2
                TxtS.Text = Cald
                TxtS.Focus()
            Case 3
                TxtT.Text = Cald
                TxtT.Focus()
            Case 4
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
            Case 5
                RadioButton3.Checked = Cald
                RadioButton4.Checked = Caldr
        End Select
        ' Index 99 matches no case, so later activations leave the fields untouched until another
        ' label click.
        Cald = "0"
        Index = 99
    End Sub

    ''' <summary>
    ''' Go_Calc works on the shared Atai, and its result replaces the text. S is then checked by
    ''' TxtS_Check; if that leaves Scheck at 0, focus returns to the field and the default TxtSg is
    ''' restored.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If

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

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai

    End Sub

    ''' <summary>
    ''' Each MouseMove handler sets MFlag to pick the text Go_Massage puts in Massage, which is then
    ''' shown in TxtMassage.
    ''' </summary>
    Private Sub FSessen1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        MFlag = 9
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

    ''' <summary>
    ''' Builds the shape preview in the shared X1/Y1/X2/Y2 and arc arrays: a circle of diameter D1
    ''' with its diameters drawn, plus lines marking a depth of D2 and the branch centre line.
    ''' </summary>
    Private Sub KEIJYOU()
        Fk.Hide()
        Dim YD1 As Double
        Dim YD2 As Double
        Dim YR As Double
        YD1 = Val(TxtD1.Text)
        YD2 = Val(TxtD2.Text)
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

        ' Scaled so that 1.5·D1 spans 200 units. YR = 125·Red places the circle centre at (YR,
        ' 2·YR − D1/2).
        Red = (YD1 * 3 / 2) / 200
        YR = 125 * Red
        Kaiten = 0
        Xa(0) = YR - (YD1 / 2)
        Ya(0) = YR * 2 - YD1
        W(0) = YD1
        H(0) = YD1
        Startangle(0) = 0
        Sweepangle(0) = 360
        ' This is the x where a horizontal line D2 below the top meets the circle. For D1 = 100
        ' and D2 = 50, D1/2 − D2 = 0, so x = YR + 50; D2 greater than D1 makes the root negative.
        X1(0, 0) = YR + Math.Sqrt(((YD1 / 2) ^ 2) - ((YD1 / 2 - YD2) ^ 2))
        Y1(0, 0) = YR * 2 - YD1 + YD2
        X2(0, 0) = YR + YD1
        Y2(0, 0) = Y1(0, 0)
        X1(0, 1) = YR
        Y1(0, 1) = YR * 2 - YD1
        X2(0, 1) = X2(0, 0)
        Y2(0, 1) = Y1(0, 1)
        X1(0, 2) = X2(0, 0)
        Y1(0, 2) = Y2(0, 0)
        X2(0, 2) = X2(0, 1)
        Y2(0, 2) = Y2(0, 1)
        X1(0, 3) = YR - (YD1 / 2)
        Y1(0, 3) = YR * 2 - (YD1 / 2)
        X2(0, 3) = YR + (YD1 / 2)
        Y2(0, 3) = Y1(0, 3)
        X1(0, 4) = YR
        Y1(0, 4) = YR * 2
        X2(0, 4) = X1(0, 4)
        Y2(0, 4) = YR * 2 - YD1
        X1(0, 5) = X1(0, 1)
        Y1(0, 5) = Y1(0, 0) - YD2 / 2
        X2(0, 5) = X2(0, 0)
        Y2(0, 5) = Y1(0, 5)

        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 2
        DotCounts = 5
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

End Class
