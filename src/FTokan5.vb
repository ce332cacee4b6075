''' <summary>
''' Windows form that turns seven typed dimensions into flat development patterns for a branch pipe
''' joining a main pipe: the opening cut in the main pipe and the two sides of the branch.
''' Button1_Click fills the shared LENG and WIDE tables, where rows 0 and 1 are the opening outlines
''' and rows 2 and 3 the branch outlines. It also works out areas and masses through WeigthCalc,
''' builds preview segments, writes a text report to BANKIN.TMP and the inputs to SAVE.TMP, then
''' sets CC to 1. Button3_Click does nothing useful while CC is 0; otherwise it turns the same
''' tables into DXF outlines plus offset paths. Label clicks with the Activated handler pass a box's
''' text through Calc and back via Index and Cald, LostFocus handlers pass text through Go_Calc, and
''' clicking the picture draws a schematic from the raw inputs.
''' </summary>
Public Class FTokan5
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads D, A, B, L, C, S and t and fills LENG and WIDE as (row, station 0..Sepa). It then
    ''' produces the areas, masses, preview segments, report and save file. Nothing is written
    ''' unless the calculation gets past the NaN check. Any runtime error jumps to Err_Renamed,
    ''' which reports it and puts focus back on TxtD.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error GoTo Err_Renamed
        Dim Leng1 As Double
        Dim Salf As Short
        Dim i As Short
        Dim KK As Short
        Dim Lengxm As Double
        Dim Wydexm As Double
        Dim D1 As Double
        Dim A1 As Double
        Dim Ang As Double
        Dim Ta As Double
        Dim Tb As Double
        Dim Sp As Double
        Dim TA1 As Double
        Dim TA2 As Double
        Dim TW1 As Double
        Dim TW2 As Double
        Dim Sn As Double
        ' One slot per outline row 0..3. After the tables are filled, these hold each row's
        ' largest LENG and WIDE.
        ReDim LENGXmax(3)
        ReDim WIDEXmax(3)
        Area1 = 0
        Area2 = 0
        Leng1 = Val(TxtL.Text)
        Sepa = Val(TxtS.Text)
        Thick = Val(TxtT.Text)
        ' Tables are sized by the division count, with stations 0..Sepa per row. X1..Y2 get
        ' 2*Sepa+7 slots per row because row 0 stores both opening outlines (2*Sepa segments) plus
        ' seven closing, centre and frame segments.
        ReDim LENG(3, Sepa)
        ReDim WIDE(3, Sepa)
        ReDim X1(3, Sepa * 2 + 6)
        ReDim Y1(3, Sepa * 2 + 6)
        ReDim X2(3, Sepa * 2 + 6)
        ReDim Y2(3, Sepa * 2 + 6)
        ' Resets the arc arrays to a single zero-sweep entry; ArcCount is set to 0 further down.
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
        ' RadioButton1 is reported as 外径. In that case the circumference diameter D1 is D - t, the
        ' A and B sizes lose 0.8*t per side, and Lengxm stays D. Otherwise (内径) D1 = D + t, Lengxm
        ' = D + 2t, and the sizes gain 0.2*t per side. Example with RadioButton1 checked, D = 500,
        ' A = 300, B = 200 and t = 10: D1 = 490, Lengxm = 500, Wydexm = 284, A1 = 184.
        If RadioButton1.Checked = True Then
            D1 = Val(TxtD.Text) - Thick
            Lengxm = Val(TxtD.Text)
            Wydexm = Val(TxtA.Text) - Thick * 2 * 0.8
            A1 = Val(TxtB.Text) - Thick * 2 * 0.8
        Else
            D1 = Val(TxtD.Text) + Thick
            Lengxm = Val(TxtD.Text)
            Lengxm = Val(TxtD.Text) + Thick * 2
            Wydexm = Val(TxtA.Text) + Thick * 2 * 0.2
            A1 = Val(TxtB.Text) + Thick * 2 * 0.2
        End If
        ' CR is the angle C in radians. L is raised to at least A1/2/tan(CR); with A1 = 184 and C
        ' = 60 the floor is 92/1.732 = 53.1.
        CR = Val(TxtC.Text) * 3.14159265358979 / 180
        If Leng1 < (A1 / 2 / Math.Tan(CR)) Then
            Leng1 = A1 / 2 / Math.Tan(CR)
        End If
        ' Leng1 becomes a height in the same frame as the cylinder height subtracted below:
        ' L*sin(CR) plus half of A1*cos(CR) plus the radius Lengxm/2. With L = 400, C = 60, A1 =
        ' 184 and Lengxm = 500 this is 346.4 + 46 + 250 = 642.4.
        Leng1 = Leng1 * Math.Sin(CR) + A1 * Math.Cos(CR) / 2 + Lengxm / 2
        ' Sp is the station spacing across Wydexm, and DD is the circumference at diameter D1,
        ' used as the width of the main-pipe pattern. In the example Sp = 284/8 = 35.5 and DD =
        ' 490*pi ≈ 1539.4.
        Sp = Wydexm / Sepa
        DD = D1 * 3.14159265358979
        ' Only the first half of the stations is computed, because each pass also writes the
        ' mirrored station Sepa - i. With an even Sepa the two halves meet at station Sepa/2. For
        ' Sepa = 8, LENG rows 2 and 3 run evenly 0, 35.5, ..., 284.
        For i = 0 To Sepa / 2
            LENG(2, i) = Sp * i
            LENG(3, i) = LENG(2, i)

            ' Sn is the signed offset of station i from the centre of the branch (142 at i = 0 in
            ' the example). The square root is the main-pipe surface height at that offset, so Ang
            ' is the remaining run: 642.4 - sqrt(250² - 142²) = 642.4 - 205.8 = 436.6.
            Sn = Wydexm / 2 - Sp * i
            Ang = Leng1 - Math.Sqrt((Lengxm / 2) ^ 2 - Sn ^ 2)
            '========== Thick時に変更
            TA1 = Ang / Math.Sin(CR) + Thick * 0.8 / Math.Tan(CR)
            TA2 = Ang / Math.Sin(CR) - Thick * 0.2 / Math.Tan(CR)
            ' Row 3 starts from Ang reduced by A1*cos(CR), 92 in the example, and applies the two
            ' thickness shifts with opposite signs.
            Ang = Ang - A1 * Math.Cos(CR)
            TW1 = Ang / Math.Sin(CR) - Thick * 0.8 / Math.Tan(CR)
            TW2 = Ang / Math.Sin(CR) + Thick * 0.2 / Math.Tan(CR)
            If TA2 > TA1 Then
                WIDE(2, i) = TA1
            Else
                WIDE(2, i) = TA2
            End If
            If TW2 > TW1 Then
                WIDE(3, i) = TW1
            Else
                WIDE(3, i) = TW2
            End If
            ' Writes the mirrored half. The upper LENG stations are offset by Wydexm/2, and WIDE
            ' at Sepa - i copies station i, so rows 2 and 3 are symmetric about the middle
            ' station.
            LENG(2, Sepa / 2 + i) = Wydexm / 2 + LENG(2, i)
            LENG(3, Sepa / 2 + i) = LENG(2, Sepa / 2 + i)
            WIDE(2, Sepa - i) = WIDE(2, i)
            WIDE(3, Sepa - i) = WIDE(3, i)
            ' Station 0 of the opening is the origin. Row 1 always sits A1/sin(CR) above row 0,
            ' which is 184/0.866 = 212.5 in the example.
            If i = 0 Then
                LENG(0, 0) = 0
                LENG(1, 0) = 0
                WIDE(0, 0) = 0
                WIDE(1, 0) = A1 / Math.Sin(CR)
            Else
                ' Atan(x / Sqrt(1 - x²)) is arcsine x. Sn + Sp restores the offset of station i -
                ' 1, so Ta and Tb are the angles around the main pipe of stations i - 1 and i.
                ' Each step adds the arc length D1/2 times their difference.
                Sn = (Sn + Sp) / (Lengxm / 2)
                Ta = Math.Atan(Sn / Math.Sqrt(-Sn * Sn + 1))

                Sn = (Wydexm / 2 - Sp * i) / (Lengxm / 2)
                Tb = Math.Atan(Sn / Math.Sqrt(-Sn * Sn + 1))
                LENG(0, i) = LENG(0, i - 1) + D1 / 2 * (Ta - Tb)
                LENG(1, i) = LENG(0, i)
                ' The opening's height at station i follows how far the row 3 outline has dropped
                ' from station 0, projected by cos(CR). Row 1 keeps the constant A1/sin(CR) gap
                ' above it.
                WIDE(0, i) = (WIDE(3, 0) - WIDE(3, i)) * Math.Cos(CR)
                WIDE(1, i) = WIDE(0, i) + A1 / Math.Sin(CR)
            End If
            ' The full opening spans D1*Ta, with Ta = asin(Wydexm/Lengxm). With 284/500 that is
            ' about 0.604 rad, so the span is 490*0.604 ≈ 296. Station Sepa - i is placed by
            ' subtracting station i's arc from that span, and the widths are copied.
            Sn = (Wydexm / 2) / (Lengxm / 2)
            Ta = Math.Atan(Sn / Math.Sqrt(-Sn * Sn + 1))
            LENG(0, Sepa - i) = D1 * Ta - LENG(0, i)
            LENG(1, Sepa - i) = LENG(0, Sepa - i)
            WIDE(0, Sepa - i) = WIDE(0, i)
            WIDE(1, Sepa - i) = WIDE(1, i)
        Next i
        ' Trapezoid rule over the first half. Each step adds the strip under row 1 and removes the
        ' strip under row 0, so the sum is the area between the two outlines. Doubling gives the
        ' whole opening because the second half mirrors the first.
        For i = 0 To Sepa / 2 - 1
            Area1 = Area1 + (LENG(1, i + 1) - LENG(1, i)) * (WIDE(1, i) + (WIDE(1, i + 1) - WIDE(1, i)) / 2)
            Area1 = Area1 - (LENG(0, i + 1) - LENG(0, i)) * (WIDE(0, i) + (WIDE(0, i + 1) - WIDE(0, i)) / 2)
        Next i
        Area1 = Area1 * 2
        Area = Area1
        ' Area must be set before each WeigthCalc call, and Weigth is read straight after it. Ta
        ' here, and TW1 below, are reused to hold the two results for the report.
        Call WeigthCalc()
        Ta = Weigth
        ' Area2 sums the trapezoids under both branch outlines over all stations. It then adds,
        ' twice, a strip A1 wide whose height is the mean of WIDE(3,0) and WIDE(2,0).
        For i = 0 To Sepa - 1
            Area2 = Area2 + (LENG(2, i + 1) - LENG(2, i)) * (WIDE(2, i) + (WIDE(2, i + 1) - WIDE(2, i)) / 2)
        Next i
        For i = 0 To Sepa - 1
            Area2 = Area2 + (LENG(3, i + 1) - LENG(3, i)) * (WIDE(3, i) + (WIDE(3, i + 1) - WIDE(3, i)) / 2)
        Next i
        Area2 = Area2 + A1 * (WIDE(3, 0) + (WIDE(2, 0) - WIDE(3, 0)) / 2) * 2
        Area = Area2
        Call WeigthCalc()
        TW1 = Weigth
        ' Records each row's largest LENG and WIDE. Rows 0 and 1 set the drawing scale, and
        ' WIDEXmax(1) is the height of the main-pipe frame.
        For Salf = 0 To 3
            LENGXmax(Salf) = LENG(Salf, 0)
            WIDEXmax(Salf) = WIDE(Salf, 0)
            For i = 0 To Sepa
                If LENG(Salf, i) > LENGXmax(Salf) Then
                    LENGXmax(Salf) = LENG(Salf, i)
                End If
                If WIDE(Salf, i) > WIDEXmax(Salf) Then
                    WIDEXmax(Salf) = WIDE(Salf, i)
                End If
                If WIDE(Salf, i) > WIDEXmax(Salf) Then
                    WIDEXmax(Salf) = WIDE(Salf, i)
                End If
            Next i
        Next Salf
        ' Red is one hundredth of the larger of DD and the taller opening row, so the bigger
        ' dimension maps to 100 units. For example, DD = 1539.4 against a height of 300 gives REDX
        ' = 15.39 and REDY = 3, so Red = 15.39.
        LENGXX = DD
        REDX = DD / 100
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
        ' Preview segments for the opening. Indices 0..Sepa-1 hold the row 0 outline and
        ' Sepa..2*Sepa-1 the row 1 outline. Each is moved right by DD/2 - LENG(row,Sepa)/2 so the
        ' opening is centred in the DD-wide pattern, and 1 is added on both axes.
        II = 0
        For i = 0 To Sepa - 1
            X1(II, i) = LENG(II, i) + DD / 2 - LENG(II, Sepa) / 2 + 1
            Y1(II, i) = WIDE(II, i) + 1
            X2(II, i) = LENG(II, i + 1) + DD / 2 - LENG(II, Sepa) / 2 + 1
            Y2(II, i) = WIDE(II, i + 1) + 1
            X1(II, Sepa + i) = LENG(II + 1, i) + DD / 2 - LENG(II + 1, Sepa) / 2 + 1
            Y1(II, Sepa + i) = WIDE(II + 1, i) + 1
            X2(II, Sepa + i) = LENG(II + 1, i + 1) + DD / 2 - LENG(II + 1, Sepa) / 2 + 1
            Y2(II, Sepa + i) = WIDE(II + 1, i + 1) + 1
        Next i
        ' After the loop i equals Sepa, so these seven segments take indices 2*Sepa to 2*Sepa+6.
        ' They are the two end closures of the opening, the centre line at DD/2, and the four
        ' sides of the DD by WIDEXmax(1) frame.
        X1(II, Sepa + i) = LENG(II, 0) + DD / 2 - LENG(II, Sepa) / 2 + 1
        Y1(II, Sepa + i) = WIDE(II, 0) + 1
        X2(II, Sepa + i) = LENG(Int(II / 2), 0) + DD / 2 - LENG(II, Sepa) / 2 + 1
        Y2(II, Sepa + i) = WIDE(II + 1, 0) + 1
        X1(II, Sepa + i + 1) = LENG(II, Sepa) + DD / 2 - LENG(II, Sepa) / 2 + 1
        Y1(II, Sepa + i + 1) = WIDE(II, Sepa) + 1
        X2(II, Sepa + i + 1) = LENG(II, Sepa) + DD / 2 - LENG(II, Sepa) / 2 + 1
        Y2(II, Sepa + i + 1) = WIDE(II + 1, Sepa) + 1
        X1(II, Sepa + i + 2) = DD / 2 + 1
        Y1(II, Sepa + i + 2) = 1
        X2(II, Sepa + i + 2) = DD / 2 + 1
        Y2(II, Sepa + i + 2) = WIDEXmax(II + 1) + 1
        X1(II, Sepa + i + 3) = 1
        Y1(II, Sepa + i + 3) = 1
        X2(II, Sepa + i + 3) = DD + 1
        Y2(II, Sepa + i + 3) = 1
        X1(II, Sepa + i + 4) = 1
        Y1(II, Sepa + i + 4) = WIDEXmax(II + 1) + 1
        X2(II, Sepa + i + 4) = DD + 1
        Y2(II, Sepa + i + 4) = WIDEXmax(II + 1) + 1
        X1(II, Sepa + i + 5) = 1
        Y1(II, Sepa + i + 5) = 1
        X2(II, Sepa + i + 5) = 1
        Y2(II, Sepa + i + 5) = WIDEXmax(II + 1) + 1
        X1(II, Sepa + i + 6) = DD + 1
        Y1(II, Sepa + i + 6) = 1
        X2(II, Sepa + i + 6) = DD + 1
        Y2(II, Sepa + i + 6) = WIDEXmax(II + 1) + 1
        ' Row 2 preview draws the outline from its own origin. Indices Sepa..Sepa+3 hold the two
        ' end verticals down to y = 1, a line at half the span up to the middle station, and the
        ' base line.
        II = 2
        For i = 0 To Sepa - 1
            X1(II, i) = LENG(II, i) + 1
            Y1(II, i) = WIDE(II, i) + 1
            X2(II, i) = LENG(II, i + 1) + 1
            Y2(II, i) = WIDE(II, i + 1) + 1
        Next i
        X1(II, i) = LENG(II, 0) + 1
        Y1(II, i) = 1
        X2(II, i) = LENG(II, 0) + 1
        Y2(II, i) = WIDE(II, 0) + 1
        X1(II, i + 1) = LENG(II, Sepa) + 1
        Y1(II, i + 1) = 1
        X2(II, i + 1) = LENG(II, Sepa) + 1
        Y2(II, i + 1) = WIDE(II, Sepa) + 1
        X1(II, i + 2) = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1
        Y1(II, i + 2) = 1
        X2(II, i + 2) = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1
        Y2(II, i + 2) = WIDE(II, Int(Sepa / 2)) + 1
        X1(II, i + 3) = LENG(II, 0) + 1
        Y1(II, i + 3) = 1
        X2(II, i + 3) = LENG(II, Sepa) + 1
        Y2(II, i + 3) = 1
        ' Row 3 is laid out the same way as row 2.
        II = 3
        For i = 0 To Sepa - 1
            X1(II, i) = LENG(II, i) + 1
            Y1(II, i) = WIDE(II, i) + 1
            X2(II, i) = LENG(II, i + 1) + 1
            Y2(II, i) = WIDE(II, i + 1) + 1
        Next i
        X1(II, i) = LENG(II, 0) + 1
        Y1(II, i) = 1
        X2(II, i) = LENG(0, 0) + 1
        Y2(II, i) = WIDE(II, 0) + 1
        X1(II, i + 1) = LENG(II, Sepa) + 1
        Y1(II, i + 1) = 1
        X2(II, i + 1) = LENG(II, Sepa) + 1
        Y2(II, i + 1) = WIDE(II, Sepa) + 1
        X1(II, i + 2) = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1
        Y1(II, i + 2) = 1
        X2(II, i + 2) = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1
        Y2(II, i + 2) = WIDE(II, Int(Sepa / 2)) + 1
        X1(II, i + 3) = LENG(II, 0) + 1
        Y1(II, i + 3) = 1
        X2(II, i + 3) = LENG(II, Sepa) + 1
        Y2(II, i + 3) = 1
        ' LineCount equals the last index written for row 0 (2*Sepa+6), and PicCount is the last
        ' row index, 3.
        ArcCount = 0
        PicCount = 3
        LineCount = Sepa * 2 + 6
        ' NaN comes, for
        ' example, from the square roots at 433 and 461 when Wydexm is larger than Lengxm. It is
        ' caught here, before BANKIN.TMP or SAVE.TMP is opened, so the previous report and save
        ' file are kept.
        If Double.IsNaN(Area1) Then
            Err.Number = 6
            GoTo Err_Renamed
        End If
        ' The report uses Print followed by PrintLine so the 外径/内径 tag lands on the same line as D
        ' and B. Areas are divided by 100 for the cm2 columns and masses by 1000 for the kg
        ' columns, with MateN printed beside each mass.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊＊　ト管角丸展開データ　＊＊＊")
        PrintLine(1)
        Print(1, TAB(20), "1.口径（主管）mm            D= " & TxtD.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "2.口径（枝管）mm            A= " & TxtA.Text)
        Print(1, TAB(20), "3.口径（枝管）mm            B= " & TxtB.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "4.枝管長さ mm               L= " & TxtL.Text)
        PrintLine(1, TAB(20), "5.角度 ゜                   C= " & TxtC.Text)
        PrintLine(1, TAB(20), "6.口径分割数                S= " & TxtS.Text)
        PrintLine(1, TAB(20), "7.板厚 mm                   t= " & TxtT.Text)
        PrintLine(1, TAB(20), "・主管開口展開面積 cm2  " & "Area1= " & Format(Area1 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth1= " & Format(Ta / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・枝管展開面積 cm2      Area2= " & Format(Area2 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth2= " & Format(TW1 / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1)
        PrintLine(1, TAB(20), " No.", TAB(30), "X (mm) ", TAB(50), "Y (mm)")
        ' One table per row 0..3, headed main pipe right/left and branch right/left. Each lists
        ' every station's LENG as X and WIDE as Y, and the two main-pipe tables also give the
        ' circumference DD.
        For KK = 0 To 3
            PrintLine(1)
            If KK = 0 Then
                PrintLine(1, TAB(20), "＊＊　主管データ（右側）　＊＊")
                PrintLine(1, TAB(20), "・円周長 (mm)                  " & Format(DD, "####0.0"))
            End If
            If KK = 1 Then
                PrintLine(1, TAB(20), "＊＊　主管データ（左側）　＊＊")
                PrintLine(1, TAB(20), "・円周長 (mm)                  " & Format(DD, "####0.0"))
            End If
            If KK = 2 Then
                PrintLine(1, TAB(20), "＊＊　枝管データ(右側）　＊＊")
            End If
            If KK = 3 Then
                PrintLine(1, TAB(20), "＊＊　枝管データ(左側）　＊＊")
            End If
            PrintLine(1)
            For i = 0 To Sepa
                Print(1, TAB(20), Str(i))
                PrintLine(1, TAB(30), Format(LENG(KK, i), "####0.0"), TAB(50), Format(WIDE(KK, i), "####0.0"))
            Next i
        Next KK
        FileClose(1)
        Call Print_C()
        ' CC = 1 marks a finished calculation; Button3_Click will not build DXF while CC is 0.
        CC = 1
        ' SAVE.TMP records the form name, then 1 and 7, then the two radio states as 1/0. After
        ' that come index/text pairs 0..6 for D, A, B, L, C, S and t, using the same indices that
        ' FTokan5_Activated maps back to the boxes. File_S is set to 1 once the file is closed.
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FTokan5")
        PrintLine(1, 1)
        PrintLine(1, 7)
        If RadioButton1.Checked = True Then
            PrintLine(1, 1)
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)
            PrintLine(1, 1)
        End If
        PrintLine(1, 0)
        PrintLine(1, TxtD.Text)
        PrintLine(1, 1)
        PrintLine(1, TxtA.Text)
        PrintLine(1, 2)
        PrintLine(1, TxtB.Text)
        PrintLine(1, 3)
        PrintLine(1, TxtL.Text)
        PrintLine(1, 4)
        PrintLine(1, TxtC.Text)
        PrintLine(1, 5)
        PrintLine(1, TxtS.Text)
        PrintLine(1, 6)
        PrintLine(1, TxtT.Text)
        FileClose(1)
        File_S = 1
        Exit Sub
' Runtime errors from any step above, and the forced error 6 from the NaN check, arrive here with
' Err.Number passed to Err_Message.
Err_Renamed:
        Call Err_Message(Err.Number)
        TxtD.Focus()
    End Sub

    ''' <summary>
    ''' Builds DXF patterns from the tables left by Button1_Click. It stops when DOut_Check leaves
    ''' Flagp at 0, and calls CalCheck and stops when CC is still 0. Each part gets its outline,
    ''' closing lines and frame, then a second set drawn with DXF_Line_p from the segments' line
    ''' constants and ToolPass.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo Err_Renamed
        Call DOut_Check()
        If Flagp = 0 Then Exit Sub
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If
        Dim i As Short
        Dim Zee As Short
        ' Ac and Bc hold, per row and segment, the Aconst and Bconst left by the DXF_Katamuki
        ' call. HLENG and HWIDE hold the path vertices derived from them.
        ReDim Ac(3, Sepa)
        ReDim Bc(3, Sepa)
        ReDim HLENG(3, Sepa)
        ReDim HWIDE(3, Sepa)
        Yay = 0
        Call Start()
        ' The main-pipe opening goes on layer 0-0. Rows 0 and 1 are centred in the DD-wide pattern
        ' as in the preview, with y raised by 10.
        II = 0
        Call DXF_Kaishi()
        Layer = "0-0"
        For i = 0 To Sepa - 1
            X1t = LENG(II, i) + DD / 2 - LENG(II, Sepa) / 2
            Y1t = WIDE(II, i)
            X2t = LENG(II, i + 1) + DD / 2 - LENG(II, Sepa) / 2
            Y2t = WIDE(II, i + 1)
            Call DXF_Line(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
            Call DXF_Katamuki_1(LENG(II, i), WIDE(II, i), LENG(II, i + 1), WIDE(II, i + 1))
            Ac(II, i) = Aconst
            Bc(II, i) = Bconst
            X1t = LENG(II + 1, i) + DD / 2 - LENG(II, Sepa) / 2
            Y1t = WIDE(II + 1, i)
            X2t = LENG(II + 1, i + 1) + DD / 2 - LENG(II, Sepa) / 2
            Y2t = WIDE(II + 1, i + 1)
            Call DXF_Line(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
            Call DXF_Katamuki_2(LENG(II + 1, i), WIDE(II + 1, i), LENG(II + 1, i + 1), WIDE(II + 1, i + 1))
            Ac(II + 1, i) = Aconst
            Bc(II + 1, i) = Bconst
        Next i
        ' Draws closing lines at both ends, the centre line at DD/2 and the frame. The frame runs
        ' from y = 1 to WIDEXmax(1) + 19, while the outlines run from y = 10 to WIDEXmax(1) + 10,
        ' leaving 9 units on each side.
        X1t = LENG(II, 0) + DD / 2 - LENG(II, Sepa) / 2
        Y1t = WIDE(II, 0)
        X2t = LENG(II, 0) + DD / 2 - LENG(II, Sepa) / 2
        Y2t = WIDE(II + 1, 0)
        Call DXF_Line(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
        X1t = LENG(II, Sepa) + DD / 2 - LENG(II, Sepa) / 2
        Y1t = WIDE(II, Sepa)
        X2t = LENG(II, Sepa) + DD / 2 - LENG(II, Sepa) / 2
        Y2t = WIDE(II + 1, Sepa)
        Call DXF_Line(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
        X1t = DD / 2
        Y1t = 0
        X2t = DD / 2
        Y2t = WIDEXmax(II + 1)
        Call DXF_Line_d(Layer, X1t + 1, Y1t + 1, X2t + 1, Y2t + 10 + 9)
        X1t = 0
        Y1t = 0
        X2t = DD
        Y2t = 0
        Call DXF_Line(Layer, X1t + 1, Y1t + 1, X2t + 1, Y2t + 1)
        X1t = 0
        Y1t = WIDEXmax(II + 1)
        X2t = DD
        Y2t = WIDEXmax(II + 1)
        Call DXF_Line(Layer, X1t + 1, Y1t + 10 + 9, X2t + 1, Y2t + 10 + 9)
        X1t = 0
        Y1t = 0
        X2t = 0
        Y2t = WIDEXmax(II + 1)
        Call DXF_Line(Layer, X1t + 1, Y1t + 1, X2t + 1, Y2t + 10 + 9)
        X1t = DD
        Y1t = 0
        X2t = DD
        Y2t = WIDEXmax(II + 1)
        Call DXF_Line(Layer, X1t + 1, Y1t + 1, X2t + 1, Y2t + 10 + 9)
        ' Each inner path vertex is where the lines of segments Zee and Zee+1 meet: x = (Bc2 -
        ' Bc1)/(Ac1 - Ac2), with y taken on the first line. The end vertices sit ToolPass inside
        ' each end of the outline, evaluated on the first and last segment lines. Neighbouring
        ' segments with equal Ac make the denominator zero. With Sepa = 1 the inner loop does not
        ' run.
        For II = 0 To 1
            HLENG(II, 0) = ToolPass
            HWIDE(II, 0) = Ac(II, 0) * HLENG(II, 0) + Bc(II, 0)
            For Zee = 0 To Sepa - 2
                HLENG(II, Zee + 1) = (Bc(II, Zee + 1) - Bc(II, Zee)) / (Ac(II, Zee) - Ac(II, Zee + 1))
                HWIDE(II, Zee + 1) = Ac(II, Zee) * HLENG(II, Zee + 1) + Bc(II, Zee)
            Next Zee
            HLENG(II, Sepa) = LENG(II, Sepa) - ToolPass
            HWIDE(II, Sepa) = Ac(II, Sepa - 1) * HLENG(II, Sepa) + Bc(II, Sepa - 1)
        Next II
        II = 0
        For i = 0 To Sepa - 1
            X1t = HLENG(II, i) + DD / 2 - LENG(II, Sepa) / 2
            Y1t = HWIDE(II, i)
            X2t = HLENG(II, i + 1) + DD / 2 - LENG(II, Sepa) / 2
            Y2t = HWIDE(II, i + 1)
            Call DXF_Line_p(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
            X1t = HLENG(II + 1, i) + DD / 2 - LENG(II + 1, Sepa) / 2
            Y1t = HWIDE(II + 1, i)
            X2t = HLENG(II + 1, i + 1) + DD / 2 - LENG(II + 1, Sepa) / 2
            Y2t = HWIDE(II + 1, i + 1)
            Call DXF_Line_p(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
        Next i
        ' The path's frame is the drawn frame grown by ToolPass on every side.
        X1t = -ToolPass
        Y1t = -ToolPass
        X2t = DD + ToolPass
        Y2t = -ToolPass
        Call DXF_Line_p(Layer, X1t + 1, Y1t + 1, X2t + 1, Y2t + 1)
        X1t = -ToolPass
        Y1t = WIDEXmax(II + 1) + ToolPass
        X2t = DD + ToolPass
        Y2t = WIDEXmax(II + 1) + ToolPass
        Call DXF_Line_p(Layer, X1t + 1, Y1t + 10 + 9, X2t + 1, Y2t + 10 + 9)
        X1t = -ToolPass
        Y1t = -ToolPass
        X2t = -ToolPass
        Y2t = WIDEXmax(II + 1) + ToolPass
        Call DXF_Line_p(Layer, X1t + 1, Y1t + 1, X2t + 1, Y2t + 10 + 9)
        X1t = DD + ToolPass
        Y1t = -ToolPass
        X2t = DD + ToolPass
        Y2t = WIDEXmax(II + 1) + ToolPass
        Call DXF_Line_p(Layer, X1t + 1, Y1t + 1, X2t + 1, Y2t + 10 + 9)
        ' End closures of the path, drawn at the pulled-in end vertices between rows 0 and 1.
        X1t = HLENG(II, 0) + DD / 2 - LENG(II, Sepa) / 2
        Y1t = HWIDE(II, 0)
        X2t = HLENG(II, 0) + DD / 2 - LENG(II, Sepa) / 2
        Y2t = HWIDE(II + 1, 0)
        Call DXF_Line_p(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
        X1t = HLENG(II, Sepa) + DD / 2 - LENG(II, Sepa) / 2
        Y1t = HWIDE(II, Sepa)
        X2t = HLENG(II, Sepa) + DD / 2 - LENG(II, Sepa) / 2
        Y2t = HWIDE(II + 1, Sepa)
        Call DXF_Line_p(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
        ' When Outp is 0, the current DXF output is ended and another is begun for the next part,
        ' with II set first. Otherwise all three parts stay in one output.
        If Outp = 0 Then
            Call DXF_End()
            II = 1
            Call DXF_Kaishi()
        End If
        ' Branch side on layer 0-1, drawn from its own origin with +1 on both axes. It gets end
        ' verticals, a DXF_Line_d line at half the span, and a base line.
        II = 2
        Layer = "0-1"
        For i = 0 To Sepa - 1
            X1t = LENG(II, i) + 1
            Y1t = WIDE(II, i) + 1
            X2t = LENG(II, i + 1) + 1
            Y2t = WIDE(II, i + 1) + 1
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki_1(LENG(II, i), WIDE(II, i), LENG(II, i + 1), WIDE(II, i + 1))
            Ac(II, i) = Aconst
            Bc(II, i) = Bconst
        Next i
        X1t = LENG(II, 0) + 1
        Y1t = 1
        X2t = LENG(II, 0) + 1
        Y2t = WIDE(II, 0) + 1
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = LENG(II, Sepa) + 1
        Y1t = 1
        X2t = LENG(II, Sepa) + 1
        Y2t = WIDE(II, Sepa) + 1
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1
        Y1t = 1
        X2t = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1
        Y2t = WIDE(II, Int(Sepa / 2)) + 1
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = LENG(II, 0) + 1
        Y1t = 1
        X2t = LENG(II, Sepa) + 1
        Y2t = 1
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        ' Unlike the opening, the branch path is pushed outward. Its ends lie ToolPass beyond each
        ' end of the outline and its base at 1 - ToolPass. Inner vertices again come from
        ' neighbouring segment lines meeting.
        HLENG(II, 0) = -ToolPass
        HWIDE(II, 0) = Ac(II, 0) * HLENG(II, 0) + Bc(II, 0)
        For Zee = 0 To Sepa - 2
            HLENG(II, Zee + 1) = (Bc(II, Zee + 1) - Bc(II, Zee)) / (Ac(II, Zee) - Ac(II, Zee + 1))
            HWIDE(II, Zee + 1) = Ac(II, Zee) * HLENG(II, Zee + 1) + Bc(II, Zee)
        Next Zee
        HLENG(II, Sepa) = LENG(II, Sepa) + ToolPass
        HWIDE(II, Sepa) = Ac(II, Sepa - 1) * HLENG(II, Sepa) + Bc(II, Sepa - 1)
        For i = 0 To Sepa - 1
            X1t = HLENG(II, i) + 1
            Y1t = HWIDE(II, i) + 1
            X2t = HLENG(II, i + 1) + 1
            Y2t = HWIDE(II, i + 1) + 1
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next i
        X1t = HLENG(II, 0) + 1
        Y1t = 1 - ToolPass
        X2t = HLENG(II, 0) + 1
        Y2t = HWIDE(II, 0) + 1
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = HLENG(II, Sepa) + 1
        Y1t = 1 - ToolPass
        X2t = HLENG(II, Sepa) + 1
        Y2t = HWIDE(II, Sepa) + 1
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = HLENG(II, 0) + 1
        Y1t = 1 - ToolPass
        X2t = HLENG(II, Sepa) + 1
        Y2t = 1 - ToolPass
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        If Outp = 0 Then
            Call DXF_End()
            II = 2
            Call DXF_Kaishi()
        End If
        ' The second branch side on layer 0-2 repeats the layer 0-1 steps for row 3.
        II = 3
        Layer = "0-2"
        For i = 0 To Sepa - 1
            X1t = LENG(II, i) + 1
            Y1t = WIDE(II, i) + 1
            X2t = LENG(II, i + 1) + 1
            Y2t = WIDE(II, i + 1) + 1
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki_1(LENG(II, i), WIDE(II, i), LENG(II, i + 1), WIDE(II, i + 1))
            Ac(II, i) = Aconst
            Bc(II, i) = Bconst
        Next i
        X1t = LENG(II, 0) + 1
        Y1t = 1
        X2t = LENG(II, 0) + 1
        Y2t = WIDE(II, 0) + 1
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = LENG(II, Sepa) + 1
        Y1t = 1
        X2t = LENG(II, Sepa) + 1
        Y2t = WIDE(II, Sepa) + 1
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1
        Y1t = 1
        X2t = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1
        Y2t = WIDE(II, Int(Sepa / 2)) + 1
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = LENG(II, 0) + 1
        Y1t = 1
        X2t = LENG(II, Sepa) + 1
        Y2t = 1
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        HLENG(II, 0) = -ToolPass
        HWIDE(II, 0) = Ac(II, 0) * HLENG(II, 0) + Bc(II, 0)
        For Zee = 0 To Sepa - 2
            HLENG(II, Zee + 1) = (Bc(II, Zee + 1) - Bc(II, Zee)) / (Ac(II, Zee) - Ac(II, Zee + 1))
            HWIDE(II, Zee + 1) = Ac(II, Zee) * HLENG(II, Zee + 1) + Bc(II, Zee)
        Next Zee
        HLENG(II, Sepa) = LENG(II, Sepa) + ToolPass
        HWIDE(II, Sepa) = Ac(II, Sepa - 1) * HLENG(II, Sepa) + Bc(II, Sepa - 1)
        For i = 0 To Sepa - 1
            X1t = HLENG(II, i) + 1
            Y1t = HWIDE(II, i) + 1
            X2t = HLENG(II, i + 1) + 1
            Y2t = HWIDE(II, i + 1) + 1
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next i
        X1t = HLENG(II, 0) + 1
        Y1t = 1 - ToolPass
        X2t = HLENG(II, 0) + 1
        Y2t = HWIDE(II, 0) + 1
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = HLENG(II, Sepa) + 1
        Y1t = 1 - ToolPass
        X2t = HLENG(II, Sepa) + 1
        Y2t = HWIDE(II, Sepa) + 1
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = HLENG(II, 0) + 1
        Y1t = 1 - ToolPass
        X2t = HLENG(II, Sepa) + 1
        Y2t = 1 - ToolPass
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        ' After the last part the output is ended, and DXFKakidashi is called last.
        II = 2
        Call DXF_End()
        Call DXFKakidashi()
Err_Renamed:
        Call Err_Message(Err.Number)
    End Sub

    ''' <summary>
    ''' Loads the form's picture from the manual folder under Path, and starts S and t from the
    ''' shared TxtSg and TxtTg.
    ''' </summary>
    Private Sub FTokan5_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Image = System.Drawing.Image.FromFile(Path & "manual/tokan5.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    ''' <summary>
    ''' Each label click hands its box to Calc, with Index set to the box's TabIndex and Cald to its
    ''' text. FTokan5_Activated later writes Cald back to the box whose case matches Index, so the
    ''' TabIndex values must run 0 to 6 in the order D, A, B, L, C, S, t.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = TxtD.TabIndex
        Cald = TxtD.Text
        Call Calc()
    End Sub
    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtA.TabIndex
        Cald = TxtA.Text
        Call Calc()
    End Sub
    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtB.TabIndex
        Cald = TxtB.Text
        Call Calc()
    End Sub
    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click
        Index = TxtL.TabIndex
        Cald = TxtL.Text
        Call Calc()
    End Sub
    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtC.TabIndex
        Cald = TxtC.Text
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
    ''' Writes Cald into the box named by Index: 0..6 as for the label clicks, and 7 for the two
    ''' radio buttons, taken from Cald and Caldr. Index is then reset to 99, which matches no case,
    ''' so later activations leave the boxes alone.
    ''' </summary>
    Private Sub FTokan5_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Select Case Index
            Case 0
                TxtD.Text = Cald
                TxtD.Focus()
            Case 1
                TxtA.Text = Cald
                TxtA.Focus()
            Case 2
                TxtB.Text = Cald
                TxtB.Focus()
            Case 3
                TxtL.Text = Cald
                TxtL.Focus()
            Case 4
                TxtC.Text = Cald
                TxtC.Focus()
            Case 5
                TxtS.Text = Cald
                TxtS.Focus()
            Case 6
                TxtT.Text = Cald
                TxtT.Focus()
            Case 7
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
        End Select
        Cald = "0"
        Index = 99
    End Sub

    ''' <summary>
    ''' Each LostFocus passes the box's text through Go_Calc via Atai and puts back whatever Atai
    ''' holds afterwards. For S, the result is also checked by TxtS_Check through Scheck.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        ' TxtS_Check may change Scheck. A zero, an empty box too, restores the default TxtSg and
        ' keeps focus on the box.
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If
    End Sub
    Private Sub TxtA_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtA.LostFocus
        Atai = TxtA.Text
        Call Go_Calc()
        TxtA.Text = Atai
    End Sub
    Private Sub TxtB_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtB.LostFocus
        Atai = TxtB.Text
        Call Go_Calc()
        TxtB.Text = Atai
    End Sub
    Private Sub TxtC_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC.LostFocus
        Atai = TxtC.Text
        Call Go_Calc()
        TxtC.Text = Atai
    End Sub
    Private Sub TxtD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD.LostFocus
        Atai = TxtD.Text
        Call Go_Calc()
        TxtD.Text = Atai
    End Sub
    Private Sub TxtL_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtL.LostFocus
        Atai = TxtL.Text
        Call Go_Calc()
        TxtL.Text = Atai
    End Sub
    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai
    End Sub
    ''' <summary>
    ''' MFlag is set before Go_Massage, and Massage is shown afterwards. The form uses 9, the text
    ''' boxes 2, the labels 1 and the picture 5.
    ''' </summary>
    Private Sub FTokan5_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtA_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtA.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtB.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtC_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtD_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtL_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtL.MouseMove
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
    Private Sub Label6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label10_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Draws a schematic from the raw D, B, C and L; thickness and the radio choice are not used.
    ''' Fk is hidden while the segment arrays are rebuilt and shown again at the end.
    ''' </summary>
    Private Sub KEIJYOU()
        Fk.Hide()
        Dim D As Double
        Dim B As Double
        Dim A0 As Double
        Dim B0 As Double
        Dim W1 As Double
        Dim W2 As Double
        Dim CR As Double
        Dim CR2 As Double
        Dim Creat As Double
        Dim D3 As Double
        D = Val(TxtD.Text)
        B = Val(TxtB.Text)
        CR = Val(TxtC.Text) * 3.14159265358979 / 180
        CR2 = Val(TxtL.Text)
        Creat = D * 3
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
        ' Red is 1 when L is 0, otherwise 1/200 of the larger of 3*D and D + L*sin(C). For D =
        ' 200, L = 300 and C = 45 that is 600 against 412.1, so Red = 3. D is then reused as a
        ' layout unit, 125*Red = 375.
        Red = 1
        If CR2 <> 0 Then
            If Creat > D + CR2 * Math.Sin(CR) Then
                Red = Creat / 200
            Else
                Red = (D + CR2 * Math.Sin(CR)) / 200
            End If
        End If
        D = 125 * Red
        ' The branch lines have slope tan(C): the axis has intercept at the diameter, and the two
        ' edges are offset by B/2/cos(C). W1 and W2 give the branch end line, with slope -tan(90°
        ' - C) and intercept diameter + L/sin(C). A = 0 with B = diameter is the horizontal line
        ' the branch lines start from.
        A0 = Math.Tan(CR)
        B0 = Val(TxtD.Text)
        A1 = Math.Tan(CR)
        B1 = Val(TxtD.Text) + Val(TxtB.Text) / 2 / Math.Cos(CR)
        A2 = Math.Tan(CR)
        B2 = Val(TxtD.Text) - Val(TxtB.Text) / 2 / Math.Cos(CR)
        W1 = -Math.Tan(1.570796326794895 - CR)
        W2 = Val(TxtD.Text) + CR2 / Math.Sin(CR)
        A = 0
        B = Val(TxtD.Text)
        ' Segments 0 to 3 are the main pipe: a rectangle 3*diameter long, centred on x = D (the
        ' layout unit), between y = 2D and 2D - diameter.
        D3 = D - Creat * 2 / 3
        X1(0, 0) = D - Creat / 2
        Y1(0, 0) = 2 * D
        X2(0, 0) = D + Creat / 2
        Y2(0, 0) = 2 * D
        X1(0, 1) = X1(0, 0)
        Y1(0, 1) = 2 * D - Val(TxtD.Text)
        X2(0, 1) = X2(0, 0)
        Y2(0, 1) = Y1(0, 1)
        X1(0, 2) = X1(0, 0)
        Y1(0, 2) = Y1(0, 0)
        X2(0, 2) = X1(0, 1)
        Y2(0, 2) = Y1(0, 1)
        X1(0, 3) = X2(0, 0)
        Y1(0, 3) = Y2(0, 0)
        X2(0, 3) = X2(0, 1)
        Y2(0, 3) = Y2(0, 1)
        ' Segments 4 and 5 run each branch edge from where it meets y = diameter to where it meets
        ' the end line. x is shifted by D + D3, and y is flipped as 2D - y to match the pipe
        ' segments.
        X1(0, 4) = (B1 - B) / (A - A1)
        Y1(0, 4) = A * X1(0, 4) + B
        X2(0, 4) = (W2 - B1) / (A1 - W1)
        Y2(0, 4) = W1 * X2(0, 4) + W2
        X1(0, 4) = D + D3 + X1(0, 4)
        Y1(0, 4) = 2 * D - Y1(0, 4)
        X2(0, 4) = D + D3 + X2(0, 4)
        Y2(0, 4) = 2 * D - Y2(0, 4)
        X1(0, 5) = (B2 - B) / (A - A2)
        Y1(0, 5) = A * X1(0, 5) + B
        X2(0, 5) = (W2 - B2) / (A2 - W1)
        Y2(0, 5) = W1 * X2(0, 5) + W2
        X1(0, 5) = D + D3 + X1(0, 5)
        Y1(0, 5) = 2 * D - Y1(0, 5)
        X2(0, 5) = D + D3 + X2(0, 5)
        Y2(0, 5) = 2 * D - Y2(0, 5)
        ' Segment 6 closes the branch end. Segment 7 is the branch axis from the pipe's centre
        ' height (diameter/2) to the end line, and segment 8 is the main pipe's centre line.
        X1(0, 6) = X2(0, 4)
        Y1(0, 6) = Y2(0, 4)
        X2(0, 6) = X2(0, 5)
        Y2(0, 6) = Y2(0, 5)
        X1(0, 7) = (B0 - Val(TxtD.Text) / 2) / (A - A0)
        Y1(0, 7) = A * X1(0, 7) + Val(TxtD.Text) / 2
        X2(0, 7) = (W2 - B0) / (A0 - W1)
        Y2(0, 7) = W1 * X2(0, 7) + W2
        X1(0, 7) = D + D3 + X1(0, 7)
        Y1(0, 7) = 2 * D - Y1(0, 7)
        X2(0, 7) = D + D3 + X2(0, 7)
        Y2(0, 7) = 2 * D - Y2(0, 7)
        X1(0, 8) = X1(0, 0)
        Y1(0, 8) = 2 * D - Val(TxtD.Text) / 2
        X2(0, 8) = X2(0, 0)
        Y2(0, 8) = Y1(0, 8)
        ' LineCount 6 and DotCounts 8 match segment indices 0..6 and 0..8; the arc and picture
        ' counts are 0.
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
    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

End Class
