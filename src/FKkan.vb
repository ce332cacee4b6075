''' <summary>
''' Turns six typed inputs and two radio choices into the flat development of a joint between a main
''' pipe (D1) and an inclined branch pipe (D2). Button1 fills the shared LENG/WIDE point tables, the
''' areas, the weights and the drawing-line arrays. It then writes a text report and a SAVE.TMP
''' record of the inputs, and sets CC to 1. Button3 calls CalCheck and stops while CC is 0;
''' otherwise it turns the same LENG/WIDE tables into DXF outlines plus tool-offset paths. Label
''' clicks and the Activated handler pass a field's text through the shared Index/Cald pair to Calc
''' and back, and lost-focus handlers pass field text through Go_Calc. Clicking the picture builds a
''' scaled side sketch of the joint into the shared line arrays and shows Fk.
''' </summary>
Public Class FKkan

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Computes every developed outline from the text boxes. All results go to shared fields (LENG,
    ''' WIDE, areas, line arrays, LD1, DD1, Red) that Button3 and the drawing code read afterward.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Cdd, Ddd, Giri, Ddd2, Kando, DD2Giri As Double
        ' Any runtime error, and the NaN case raised further down, jumps to the handler at the
        ' end. The handler shows the message for Err.Number and returns focus to TxtD1 without
        ' writing either file.
        On Error GoTo Err_Renamed
        ' Area1 and Area2 are accumulated by the trapezoid loops below, so they must start at zero
        ' on each run.
        ReDim LENGXmax(1), WIDEXmax(1) : Area1 = 0.0# : Area2 = 0.0#

        Dim TL As Double
        TL = Val(TxtL.Text) : Sepa = Val(TxtS.Text) : Thick = Val(TxtT.Text)

        ' Row 0 of LENG/WIDE holds the main-pipe opening, row 1 the branch pattern and row 2 a
        ' curve that caps row 1. Each row has Sepa + 1 points, the last at angle 2π, which is the
        ' same angle as the first. The line arrays get Sepa + 5 to fit the frame lines appended
        ' after the outline segments.
        ReDim LENG(2, Sepa), WIDE(2, Sepa)
        ReDim Ac(1, Sepa), Bc(1, Sepa)
        ReDim X1(1, Sepa + 5), Y1(1, Sepa + 5), X2(1, Sepa + 5), Y2(1, Sepa + 5)
        ReDim Xa(0), Ya(0), W(0), H(0)
        ReDim Startangle(0), Sweepangle(0)

        Xa(0) = 0.0# : Ya(0) = 0.0# : W(0) = 10.0# : H(0) = 10.0#
        Startangle(0) = 0.0# : Sweepangle(0) = 0.0#

        ' With outer diameters given, thickness is subtracted to reach mid-wall diameters; with
        ' inner diameters it is added. Example, D1 = 100, D2 = 50, t = 4: outer gives Cdd 96, Ddd
        ' 100, Ddd2 46, DD2Giri 42, Kando 50; inner gives Cdd 104, Ddd 108, Ddd2 54, DD2Giri 50,
        ' Kando 58. Giri is D1 either way.
        If RadioButton1.Checked = True Then  '[外径指定の場合]
            Cdd = Val(TxtD1.Text) - Thick
            Giri = Val(TxtD1.Text)
            Ddd = Val(TxtD1.Text)
            Ddd2 = Val(TxtD2.Text) - Thick
            DD2Giri = Val(TxtD2.Text) - Thick * 2
            Kando = Val(TxtD2.Text)
        Else
            Cdd = Val(TxtD1.Text) + Thick
            Giri = Val(TxtD1.Text)
            Ddd = Val(TxtD1.Text) + Thick * 2
            Ddd2 = Val(TxtD2.Text) + Thick
            DD2Giri = Val(TxtD2.Text)
            Kando = Val(TxtD2.Text) + Thick * 2
        End If

        Dim Kaku, CR1, CR2 As Double
        ' Kaku is the angle C in radians and the shared CR is half its supplement, so C = 90 gives
        ' Kaku = π/2 and CR = π/4. A C of 0 or 180 makes tan(CR) or sin(CR) zero in the divisions
        ' below.
        Kaku = Val(TxtC.Text) * 3.14159265358979 / 180
        CR = (180 - Val(TxtC.Text)) / 2 * 3.14159265358979 / 180

        Dim NRZ1, NRZ2, CPA, TP, WMSHT As Double
        Dim Sepa2, L1, TC, TC2 As Double
        Dim L, m As Short
        Dim LD2, WW, LL, TEMP, MWeigth, SWeigth As Double

        ' TL is shortened by the part of the branch radius that the inclination uses up. When that
        ' leaves TL negative, the shortfall moves into WMSHT and TL is clamped to zero. Example: C
        ' = 90 (tan CR = 1), Kando = 50, L = 20 gives TL = −5, so WMSHT gains 5 and TL becomes 0.
        NRZ1 = Cdd / 2 / Math.Cos(Kaku / 2) : NRZ2 = Ddd2 / 2 / Math.Tan(Kaku / 2) : TL = TL - Kando / 2 / Math.Tan(CR)
        If TL < 0 Then WMSHT = NRZ1 - NRZ2 - TL : TL = 0 Else WMSHT = NRZ1 - NRZ2

        ' Sepa2 is the angle step per division (π/8 for S = 16). DD1, DD2 and DD are
        ' circumferences, and TC here is one division's arc length on the Ddd2 circle.
        Sepa2 = 3.14159265358979 * 2 / Sepa : DD1 = Cdd * 3.14159265358979 : DD2 = Ddd2 * 3.14159265358979 : DD = Ddd * 3.14159265358979 : Sepa2 = 3.14159265358979 * 2 / Sepa : TC = DD2 / Sepa : TC2 = 0.0#
        ' Since TC2 is zero, A reduces to 1/tan(C/2), which is 1 for C = 90.
        A = (Ddd2 / Math.Tan(Val(TxtC.Text) / 2 * 3.14159265358979 / 180) * 2 - TC2) / 2 / Ddd2 : CPA = Ddd / 2 * (1 - Math.Cos(Sepa2))

        ' Row 2 spaces points evenly by TC. At each angle it keeps the smaller of the
        ' outer-surface (Kando) and inner-surface (DD2Giri) heights.
        For m = 0 To Sepa
            If m = 0 Then
                LENG(2, m) = 0.0#
            Else
                LENG(2, m) = LENG(2, m - 1) + TC : End If

            L1 = A * (Kando / 2) * (1 - Math.Cos(m * Sepa2)) + Val(TxtL.Text) + WMSHT
            TP = A * (Kando / 2 - DD2Giri / 2 * Math.Cos(m * Sepa2)) + Val(TxtL.Text) + WMSHT
            If L1 > TP Then WIDE(2, m) = TP Else WIDE(2, m) = L1
        Next

        ' Exchanging the halves shifts row 2 by S/2 indices before it caps row 1 point by point.
        ' The last point is then copied from the first to close the curve.
        For m = 0 To Sepa / 2 - 1
            TEMP = WIDE(2, m)
            WIDE(2, m) = WIDE(2, m + Sepa / 2)
            WIDE(2, Sepa / 2 + m) = TEMP
        Next

        WIDE(2, Sepa) = WIDE(2, 0)
        ' Row 1 is the branch pattern. Its length is the arc on the mid-wall circle Ddd2 when
        ' RadioButton3 (reported as flat plate) is checked, otherwise the arc on the Kando circle
        ' (reported as cylinder).
        For m = 0 To Sepa
            If RadioButton3.Checked = True Then
                LENG(1, m) = Ddd2 / 2 * m * Sepa2
            Else
                LENG(1, m) = Kando / 2 * m * Sepa2
            End If
            ' LD2 is how far the branch's outer point at angle θ sinks into the main circle of
            ' diameter Giri, taken along the branch by dividing by sin(CR). Example: Giri 100,
            ' Kando 50, C 90, θ 90°: sqrt(50² − 25²) = 43.30, so LD2 = 6.70/0.7071 ≈ 9.47; at θ =
            ' 0 it is 0. If Kando exceeds Giri the square root yields NaN.
            LD2 = (Giri - (Giri / 2 + Math.Sqrt((Giri / 2) ^ 2 - (Kando / 2 * Math.Sin(m * Sepa2)) ^ 2))) / Math.Sin(CR)
            ' TC is the axial shift from the inclination, running from 0 at θ = 0 to Kando/tan(CR)
            ' at θ = 180°.
            TC = Kando / 2 * (1 - Math.Cos(m * Sepa2)) / Math.Tan(CR)
            L1 = LD2 + TC + TL
            WIDE(1, m) = L1

            ' The same two terms are repeated for the inner circle DD2Giri, plus Thick/tan(CR),
            ' giving TP. The pattern keeps the shorter of the two surfaces and never exceeds row 2
            ' at that index.
            LD2 = (Giri - (Giri / 2 + Math.Sqrt((Giri / 2) ^ 2 - (DD2Giri / 2 * Math.Sin(m * Sepa2)) ^ 2))) / Math.Sin(CR)

            TC = DD2Giri / 2 * (1 - Math.Cos(m * Sepa2)) / Math.Tan(CR) + Thick / Math.Tan(CR)
            TP = LD2 + TC + TL

            If L1 > TP Then WIDE(1, m) = TP Else WIDE(1, m) = L1
            If WIDE(1, m) > WIDE(2, m) Then WIDE(1, m) = WIDE(2, m)
            ' LD2 is reused for the main-pipe opening height: the branch point projected onto the
            ' main pipe with sin and cos of CR.
            LD2 = Kando / 2 * (1 - Math.Cos(m * Sepa2)) * Math.Sin(CR) + L1 * Math.Cos(CR)

            ' TC is the arc length on the mid-wall main circle for arcsine of s = (DD2Giri/2·sin
            ' θ)/(Giri/2), written as atan(s/sqrt(1 − s²)). At |s| = 1 that form divides by zero,
            ' so π/2·s is used instead. Example: s = 0.5 with Cdd = 96 gives 48·π/6 ≈ 25.1.
            If Math.Abs(DD2Giri / 2 * Math.Sin(m * Sepa2) / (Giri / 2)) = 1.0# Then
                TC = Cdd / 2 * 3.14159265358979 / 2 * (DD2Giri / 2 * Math.Sin(m * Sepa2) / (Giri / 2))
            Else
                TC = Cdd / 2 * Math.Atan(DD2Giri / 2 * Math.Sin(m * Sepa2) / (Giri / 2) / Math.Sqrt(-(DD2Giri / 2 * Math.Sin(m * Sepa2) / (Giri / 2)) * (DD2Giri / 2 * Math.Sin(m * Sepa2) / (Giri / 2)) + 1))
            End If
            ' LENG(0, m) is positive over the first half turn and negative over the second, since
            ' sin θ changes sign; the clipping and area steps below rely on this.
            LENG(0, m) = TC

            ' TP is rebuilt from the inner-surface branch length of the row 1 step, projected with
            ' cos(CR), plus a thickness term. The shorter of LD2 and TP becomes WIDE(0, m).
            L1 = DD2Giri / 2 * (1 - Math.Cos(m * Sepa2)) * Math.Sin(CR) + Thick / Math.Sin(CR)
            TP = L1 + TP * Math.Cos(CR)
            If LD2 > TP Then WIDE(0, m) = TP Else WIDE(0, m) = LD2
        Next

        ' LD1 is the height of the main-pipe sheet rectangle; the report frame and the DXF
        ' rectangle both use it as the top edge.
        LD1 = Giri / 2 * Math.Tan(Kaku / 2) + Kando / 2 / Math.Cos(Kaku / 2) + WIDE(0, 0)

        ' At the first point above LD1, the length is interpolated back to where the outline meets
        ' LD1. The mirrored point Sepa − m gets the negated length, and every point between them
        ' is flattened to LD1. Example: heights 40→60, LD1 50, lengths 20→30 give LENG 25. For
        ' positive diameters and C below 180, LD1 exceeds WIDE(0, 0), so m − 1 is valid.
        For m = 0 To Sepa
            If WIDE(0, m) > LD1 Then
                WW = WIDE(0, m) - WIDE(0, m - 1)
                LL = (LENG(0, m) - LENG(0, m - 1)) / WW
                LENG(0, m) = LENG(0, m - 1) + LL * (LD1 - WIDE(0, m - 1))
                LENG(0, Sepa - m) = -LENG(0, m)
                WIDE(0, m) = LD1 : WIDE(0, Sepa - m) = LD1

                For L = m + 1 To Sepa - m - 1
                    WIDE(0, L) = LD1
                Next L
                Exit For
            End If
        Next

        ' Over the first half the lengths rise and fall back, so the sum runs out along the lower
        ' edge and back along the upper and comes out negative. Multiplying by −2 makes it
        ' positive and covers the mirrored half.
        For m = 0 To Sepa / 2 - 1
            Area1 = Area1 + (LENG(0, m + 1) - LENG(0, m)) * (WIDE(0, m) + (WIDE(0, m + 1) - WIDE(0, m)) / 2)
        Next m
        ' WeigthCalc reads the shared Area and leaves its result in the shared Weigth, so Area
        ' must be set before each call and Weigth copied straight after.
        Area1 = Area1 * -2 : Area = Area1 : Call WeigthCalc() : MWeigth = Weigth

        ' Area2 is the plain trapezoid area under the whole branch outline, from the base up to
        ' WIDE(1, m).
        For m = 0 To Sepa - 1
            Area2 = Area2 + (LENG(1, m + 1) - LENG(1, m)) * (WIDE(1, m) + (WIDE(1, m + 1) - WIDE(1, m)) / 2)
        Next m
        Area = Area2 : Call WeigthCalc() : SWeigth = Weigth

        For L = 0 To 1
            LENGXmax(L) = LENG(L, 0) : WIDEXmax(L) = WIDE(L, 0)
            For m = 0 To Sepa
                If LENG(L, m) > LENGXmax(L) Then LENGXmax(L) = LENG(L, m)
                If WIDE(L, m) > WIDEXmax(L) Then WIDEXmax(L) = WIDE(L, m)
            Next
        Next

        ' The drawing scale Red is the larger of the greater circumference and the greater row 0/1
        ' height, each divided by 100. Example: DD1 = 314.2 and top height 150 give REDX 3.142 and
        ' REDY 1.5, so Red = 3.142.
        If DD1 > DD2 Then LENGXX = DD1 : REDX = DD1 / 100 Else LENGXX = DD2 : REDX = DD2 / 100
        If WIDEXmax(0) > WIDEXmax(1) Then WIDEXX = WIDEXmax(0) : REDY = WIDEXmax(0) / 100 Else WIDEXX = WIDEXmax(1) : REDY = WIDEXmax(1) / 100
        If REDX > REDY Then Red = REDX Else Red = REDY 'ｽｹｰﾙ

        ' Main-pipe segments are shifted by DD1/2 + 1 so the signed lengths centre on the sheet,
        ' and heights get +1. Button3 uses the same offsets in the DXF.
        II = 0
        For m = 0 To Sepa - 1
            X1(II, m) = LENG(II, m) + DD1 / 2 + 1 : Y1(II, m) = WIDE(II, m) + 1
            X2(II, m) = LENG(II, m + 1) + DD1 / 2 + 1 : Y2(II, m) = WIDE(II, m + 1) + 1
        Next m

        ' After the loop m equals Sepa, so frame lines fill indices Sepa to Sepa + 5: centre line,
        ' bottom, top at the tallest height, left, right and the LD1 line.
        X1(II, m) = DD1 / 2 + 1 : Y1(II, m) = 1
        X2(II, m) = DD1 / 2 + 1 : Y2(II, m) = WIDEXmax(II) + 1
        X1(II, m + 1) = 1 : Y1(II, m + 1) = 1
        X2(II, m + 1) = DD1 + 1 : Y2(II, m + 1) = 1
        X1(II, m + 2) = 1 : Y1(II, m + 2) = WIDEXmax(II) + 1
        X2(II, m + 2) = DD1 + 1 : Y2(II, m + 2) = WIDEXmax(II) + 1
        X1(II, m + 3) = 1 : Y1(II, m + 3) = 1
        X2(II, m + 3) = 1 : Y2(II, m + 3) = WIDEXmax(II) + 1
        X1(II, m + 4) = DD1 + 1 : Y1(II, m + 4) = 1
        X2(II, m + 4) = DD1 + 1 : Y2(II, m + 4) = WIDEXmax(II) + 1
        X1(II, m + 5) = 1 : Y1(II, m + 5) = LD1 + 1
        X2(II, m + 5) = DD1 + 1 : Y2(II, m + 5) = LD1 + 1

        ' Branch segments use lengths as they are. After the loop m is again Sepa, and four lines
        ' follow: start edge, end edge, the middle line up to WIDE at Sepa \ 2, and the base.
        II = 1
        For m = 0 To Sepa - 1
            X1(II, m) = LENG(II, m) + 1 : Y1(II, m) = WIDE(II, m) + 1
            X2(II, m) = LENG(II, m + 1) + 1 : Y2(II, m) = WIDE(II, m + 1) + 1
        Next m

        X1(II, m) = LENG(II, 0) + 1 : Y1(II, m) = 1
        X2(II, m) = LENG(II, 0) + 1 : Y2(II, m) = WIDE(II, 0) + 1
        X1(II, m + 1) = LENG(II, Sepa) + 1 : Y1(II, m + 1) = 1
        X2(II, m + 1) = LENG(II, Sepa) + 1 : Y2(II, m + 1) = WIDE(II, Sepa) + 1
        X1(II, m + 2) = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1 : Y1(II, m + 2) = 1
        X2(II, m + 2) = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1 : Y2(II, m + 2) = WIDE(II, Sepa \ 2) + 1
        X1(II, m + 3) = LENG(II, 0) + 1 : Y1(II, m + 3) = 1
        X2(II, m + 3) = LENG(II, Sepa) + 1 : Y2(II, m + 3) = 1

        ' LineCount = Sepa + 5 matches the highest index the main-pipe block filled.
        ArcCount = 0 : PicCount = 1 : LineCount = Sepa + 5
        ' Math.Sqrt of a negative number returns NaN rather than throwing. A NaN Area1 is
        ' therefore raised as error 6, sending control to the handler before either file is
        ' written.
        If Double.IsNaN(Area1) Then Err.Number = 6 : GoTo Err_Renamed

        ' The report lists the inputs, areas in cm² (mm² divided by 100), weights divided by 1000,
        ' then the S + 1 length/height pairs of rows 0 and 1.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊＊　Ｋ管展開データ　＊＊＊")
        PrintLine(1)

        Print(1, TAB(20), "1.口径1（主管）mm          D1= " & TxtD1.Text)
        If RadioButton1.Checked Then PrintLine(1, "(外径)") Else PrintLine(1, "(内径)")
        Print(1, TAB(20), "2.口径2（枝管）mm          D2= " & TxtD2.Text)
        If RadioButton1.Checked Then PrintLine(1, "(外径)") Else PrintLine(1, "(内径)")
        PrintLine(1, TAB(20), "3.枝管長さ mm               L= " & TxtL.Text)
        PrintLine(1, TAB(20), "4.枝管角度 ゜               C= " & TxtC.Text)

        PrintLine(1, TAB(20), "5.口径分割数                S= " & TxtS.Text)
        PrintLine(1, TAB(20), "6.板厚 mm                   t= " & TxtT.Text)

        Print(1, TAB(20), "7.型紙用途                  ")
        If RadioButton3.Checked Then PrintLine(1, "[平板]") Else PrintLine(1, "[円筒]")

        PrintLine(1, TAB(20), "・D1開口展開面積 cm2　  Area1= " & Format(Area1 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth1= " & Format(MWeigth / 1000, "####0.##") & "(" & MateN & ")")

        PrintLine(1, TAB(20), "・D2展開面積 cm2        Area2= " & Format(Area2 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth2= " & Format(SWeigth / 1000, "####0.##") & "(" & MateN & ")")

        PrintLine(1)
        PrintLine(1, TAB(20), " No.", TAB(30), "X (mm) Y (mm)")

        For L = 0 To 1
            PrintLine(1)

            If L = 0 Then
                PrintLine(1, TAB(20), "＊＊　主管データ　＊＊")
                PrintLine(1, TAB(20), "・円周長 (mm)         " & Format(DD1, "####0.0"))
            End If

            If L = 1 Then PrintLine(1, TAB(20), "＊＊　枝管データ　＊＊")
            PrintLine(1)

            For m = 0 To Sepa
                Print(1, TAB(20), Str(m))
                PrintLine(1, TAB(30), Format(LENG(L, m), "####0.0"), TAB(50), Format(WIDE(L, m), "####0.0"))
            Next m
        Next L

        FileClose(1)
        ' Print_C runs after the report closes, and CC = 1 is the flag Button3 checks. SAVE.TMP
        ' holds the form name, then 2 and 6, matching the two radio pairs and six index/value
        ' pairs written after them; each radio pair is written as 1/0 by which button is checked.
        Print_C() : CC = 1 : FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FKkan") : PrintLine(1, 2) : PrintLine(1, 6)
        If RadioButton1.Checked = True Then PrintLine(1, 1) : PrintLine(1, 0) Else PrintLine(1, 0) : PrintLine(1, 1)
        If RadioButton3.Checked = True Then PrintLine(1, 1) : PrintLine(1, 0) Else PrintLine(1, 0) : PrintLine(1, 1)
        PrintLine(1, 0) : PrintLine(1, TxtD1.Text) : PrintLine(1, 1) : PrintLine(1, TxtD2.Text)
        PrintLine(1, 2) : PrintLine(1, TxtL.Text) : PrintLine(1, 3) : PrintLine(1, TxtC.Text)
        PrintLine(1, 4) : PrintLine(1, TxtS.Text) : PrintLine(1, 5) : PrintLine(1, TxtT.Text)
        FileClose(1) : File_S = 1
        Exit Sub

Err_Renamed:
        Err_Message(Err.Number) : TxtD1.Focus()
    End Sub

    ''' <summary>
    ''' Exports the developed outlines as DXF from Button1's shared results. It stops when
    ''' DOut_Check leaves Flagp at 0, and calls CalCheck and stops while CC is 0.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim m As Short
        On Error GoTo Err_Renamed : Call DOut_Check() : If Flagp = 0 Then Exit Sub
        If CC = 0 Then Call CalCheck() : Exit Sub

        ReDim HLENG(1, Sepa), HWIDE(1, Sepa)
        Start() : II = 0 : DXF_Kaishi() : Layer = "0-0"

        For m = 0 To Sepa - 1
            X1t = LENG(II, m) + DD1 / 2 + 1 : Y1t = WIDE(II, m) + 1
            X2t = LENG(II, m + 1) + DD1 / 2 + 1 : Y2t = WIDE(II, m + 1) + 1
            ' Each segment's Aconst and Bconst are stored as the line y = Ac·x + Bc, which the
            ' vertex step below intersects.
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t) : Call DXF_Katamuki_1(LENG(II, m), WIDE(II, m), LENG(II, m + 1), WIDE(II, m + 1))
            Ac(II, m) = Aconst : Bc(II, m) = Bconst
        Next m

        X1t = DD1 / 2 + 1 : Y1t = 1 : X2t = DD1 / 2 + 1 : Y2t = LD1 + 1 : Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 1 : Y1t = 1 : X2t = DD1 + 1 : Y2t = 1 : Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 1 : Y1t = 1 : X2t = 1 : Y2t = LD1 + 1 : Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = DD1 + 1 : Y1t = 1 : X2t = DD1 + 1 : Y2t = LD1 + 1 : Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 1 : Y1t = LD1 + 1 : X2t = DD1 + 1 : Y2t = LD1 + 1 : Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        ' True converts to −1, so ToolPass * (II = 1) is 0 for the main pipe and −ToolPass for the
        ' branch. With ToolPass 2, the branch path runs from x = −2 to LENG(1, Sepa) + 2, while
        ' the main path keeps its end positions.
        HLENG(II, 0) = ToolPass * (II = 1) : HWIDE(II, 0) = Ac(II, 0) * HLENG(II, 0) + Bc(II, 0)

        ' Each interior tool-path vertex is where the lines of the two segments meeting there
        ' cross, x = (Bc2 − Bc1)/(Ac1 − Ac2). Equal slopes have no crossing, so the outline vertex
        ' is reused.
        For m = 0 To Sepa - 2
            If Ac(II, m) <> Ac(II, m + 1) Then
                HLENG(II, m + 1) = (Bc(II, m + 1) - Bc(II, m)) / (Ac(II, m) - Ac(II, m + 1))
            Else
                HLENG(II, m + 1) = LENG(II, m + 1)
            End If
            HWIDE(II, m + 1) = Ac(II, m) * HLENG(II, m + 1) + Bc(II, m)
        Next

        HLENG(II, Sepa) = LENG(II, Sepa) - ToolPass * (II = 1) : HWIDE(II, Sepa) = Ac(II, Sepa - 1) * HLENG(II, Sepa) + Bc(II, Sepa - 1)

        For m = 0 To Sepa - 1
            X1t = HLENG(II, m) + DD1 / 2 + 1 : Y1t = HWIDE(II, m) + 1
            X2t = HLENG(II, m + 1) + DD1 / 2 + 1 : Y2t = HWIDE(II, m + 1) + 1
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next

        ' The main sheet rectangle is traced again as tool path, grown by ToolPass on every side.
        X1t = 1 - ToolPass : Y1t = 1 - ToolPass : X2t = DD1 + 1 + ToolPass : Y2t = 1 - ToolPass : Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 1 - ToolPass : Y1t = LD1 + 1 + ToolPass : X2t = DD1 + 1 + ToolPass : Y2t = LD1 + 1 + ToolPass : Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 1 - ToolPass : Y1t = 1 - ToolPass : X2t = 1 - ToolPass : Y2t = LD1 + 1 + ToolPass : Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = DD1 + 1 + ToolPass : Y1t = 1 - ToolPass : X2t = DD1 + 1 + ToolPass : Y2t = LD1 + 1 + ToolPass : Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        ' With Outp at 0, the main-pipe drawing is closed and a separate DXF is begun for the
        ' branch. Otherwise both share one drawing on layers 0-0 and 0-1.
        If Outp = 0 Then DXF_End() : II = 1 : DXF_Kaishi()
        II = 1 : Layer = "0-1"

        For m = 0 To Sepa - 1
            X1t = LENG(II, m) + 1 : Y1t = WIDE(II, m) + 1
            X2t = LENG(II, m + 1) + 1 : Y2t = WIDE(II, m + 1) + 1
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t) : Call DXF_Katamuki_1(LENG(II, m), WIDE(II, m), LENG(II, m + 1), WIDE(II, m + 1))
            Ac(II, m) = Aconst : Bc(II, m) = Bconst
        Next m

        X1t = LENG(II, 0) + 1 : Y1t = 1 : X2t = LENG(II, 0) + 1 : Y2t = WIDE(II, 0) + 1 : Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = LENG(II, Sepa) + 1 : Y1t = 1 : X2t = LENG(II, Sepa) + 1 : Y2t = WIDE(II, Sepa) + 1 : Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        ' The branch's middle line is drawn with DXF_Line_d, as the main pipe's centre line is.
        X1t = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1 : Y1t = 1 : X2t = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1 : Y2t = WIDE(II, Sepa \ 2) + 1
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t) : X1t = LENG(II, 0) + 1 : Y1t = 1 : X2t = LENG(II, Sepa) + 1 : Y2t = 1 : Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        HLENG(II, 0) = ToolPass * (II = 1) : HWIDE(II, 0) = Ac(II, 0) * HLENG(II, 0) + Bc(II, 0)

        For m = 0 To Sepa - 2
            If Ac(II, m) <> Ac(II, m + 1) Then
                HLENG(II, m + 1) = (Bc(II, m + 1) - Bc(II, m)) / (Ac(II, m) - Ac(II, m + 1))
            Else
                HLENG(II, m + 1) = LENG(II, m + 1)
            End If
            HWIDE(II, m + 1) = Ac(II, m) * HLENG(II, m + 1) + Bc(II, m)
        Next

        HLENG(II, Sepa) = LENG(II, Sepa) - ToolPass * (II = 1) : HWIDE(II, Sepa) = Ac(II, Sepa - 1) * HLENG(II, Sepa) + Bc(II, Sepa - 1)

        For m = 0 To Sepa - 1
            X1t = HLENG(II, m) + 1 : Y1t = HWIDE(II, m) + 1
            X2t = HLENG(II, m + 1) + 1 : Y2t = HWIDE(II, m + 1) + 1
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next

        ' Branch tool-path sides and base sit at y = 1 − ToolPass, below the base line, at the
        ' extended end positions.
        X1t = HLENG(II, 0) + 1 : Y1t = 1 - ToolPass : X2t = HLENG(II, 0) + 1 : Y2t = HWIDE(II, 0) + 1 : Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = HLENG(II, Sepa) + 1 : Y1t = 1 - ToolPass : X2t = HLENG(II, Sepa) + 1 : Y2t = HWIDE(II, Sepa) + 1 : Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = HLENG(II, 0) + 1 : Y1t = 1 - ToolPass : X2t = HLENG(II, Sepa) + 1 : Y2t = 1 - ToolPass : Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        DXF_End() : DXFKakidashi() : Exit Sub

Err_Renamed:
        Call Err_Message(Err.Number) : Exit Sub
    End Sub

    Private Sub FKkan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The sketch image loads from manual/kkan.gif under Path, while the report files go under
        ' Pathf.
        Me.PictureBox1.Image = Image.FromFile(Path & "manual/kkan.gif")
        ' S and T start from the shared defaults TxtSg and TxtTg.
        TxtS.Text = TxtSg : TxtT.Text = TxtTg
    End Sub

#Region "                                 EXPRESSION"
    ''' <summary>
    ''' Each label click hands its text box to Calc: Index carries the box's TabIndex and Cald its
    ''' text. FKkan_Activated writes the result back when the form regains focus.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = Me.TxtD1.TabIndex : Cald = Me.TxtD1.Text : Call Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = Me.TxtD2.TabIndex : Cald = Me.TxtD2.Text : Call Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = Me.TxtL.TabIndex : Cald = Me.TxtL.Text : Call Calc()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = Me.TxtC.TabIndex : Cald = Me.TxtC.Text : Call Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = Me.TxtS.TabIndex : Cald = Me.TxtS.Text : Call Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = Me.TxtT.TabIndex : Cald = Me.TxtT.Text : Call Calc()
    End Sub

    ''' <summary>
    ''' The Select relies on the six text boxes having TabIndex 0 to 5, while 6 and 7 set radio
    ''' pairs from Cald and Caldr. Index is reset to 99 so later activations leave the fields alone.
    ''' </summary>
    Private Sub FKkan_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Select Case Index
            Case 0 : Me.TxtD1.Text = Cald : Me.TxtD1.Focus()
            Case 1 : Me.TxtD2.Text = Cald : Me.TxtD2.Focus()
            Case 2 : Me.TxtL.Text = Cald : Me.TxtL.Focus()
            Case 3 : Me.TxtC.Text = Cald : Me.TxtC.Focus()
            Case 4 : Me.TxtS.Text = Cald : Me.TxtS.Focus()
            Case 5 : Me.TxtT.Text = Cald : Me.TxtT.Focus()
            Case 6 : Me.RadioButton1.Checked = Cald : Me.RadioButton2.Checked = Caldr
            Case 7 : Me.RadioButton3.Checked = Cald : Me.RadioButton4.Checked = Caldr
        End Select
        Cald = "0" : Index = 99
    End Sub
#End Region

#Region "                                      ATAI_CALC"

    ''' <summary>
    ''' Each field's text goes through Go_Calc via the shared Atai, and the result replaces the
    ''' text.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = Me.TxtS.Text : Call Go_Calc() : Me.TxtS.Text = Atai
        ' A zero S, an empty box too, is replaced by the default TxtSg and focus is returned to
        ' it.
        Scheck = Val(Me.TxtS.Text) : Call TxtS_Check() : If Scheck = 0.0# Then Me.TxtS.Focus() : Me.TxtS.Text = TxtSg
    End Sub
    Private Sub TxtC_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtC.LostFocus
        Atai = Me.TxtC.Text : Call Go_Calc() : Me.TxtC.Text = Atai
    End Sub
    Private Sub TxtD1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus
        Atai = Me.TxtD1.Text : Call Go_Calc() : Me.TxtD1.Text = Atai
    End Sub
    Private Sub TxtD2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus
        Atai = Me.TxtD2.Text : Call Go_Calc() : Me.TxtD2.Text = Atai
    End Sub
    Private Sub TxtL_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtL.LostFocus
        Atai = Me.TxtL.Text : Call Go_Calc() : Me.TxtL.Text = Atai
    End Sub
    Private Sub TxtT_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = Me.TxtT.Text : Call Go_Calc() : Me.TxtT.Text = Atai
    End Sub

    ''' <summary>
    ''' Mouse moves set MFlag (9 form, 2 text boxes, 1 labels, 5 picture) and show the Go_Massage
    ''' text in TxtMassage.
    ''' </summary>
    Private Sub FKkan_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        MFlag = 9 : Call Go_Massage() : Me.TxtMassage.Text = Massage
    End Sub
    Private Sub TxtC_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC.MouseMove
        MFlag = 2 : Call Go_Massage() : Me.TxtMassage.Text = Massage
    End Sub
    Private Sub TxtD1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
        MFlag = 2 : Call Go_Massage() : Me.TxtMassage.Text = Massage
    End Sub
    Private Sub TxtD2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove
        MFlag = 2 : Call Go_Massage() : Me.TxtMassage.Text = Massage
    End Sub
    Private Sub TxtL_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtL.MouseMove
        MFlag = 2 : Call Go_Massage() : Me.TxtMassage.Text = Massage
    End Sub
    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2 : Call Go_Massage() : Me.TxtMassage.Text = Massage
    End Sub
    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2 : Call Go_Massage() : Me.TxtMassage.Text = Massage
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1 : Call Go_Massage() : Me.TxtMassage.Text = Massage
    End Sub
    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1 : Call Go_Massage() : Me.TxtMassage.Text = Massage
    End Sub
    Private Sub Label3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1 : Call Go_Massage() : Me.TxtMassage.Text = Massage
    End Sub
    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1 : Call Go_Massage() : Me.TxtMassage.Text = Massage
    End Sub
    Private Sub Label6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        MFlag = 1 : Call Go_Massage() : Me.TxtMassage.Text = Massage
    End Sub
    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1 : Call Go_Massage() : Me.TxtMassage.Text = Massage
    End Sub
#End Region

#Region "                         PictureBox"

    ''' <summary>
    ''' Draws a side sketch while Fk is hidden, then shows it. Local CR and CC hide the shared CR
    ''' and the CC flag, but the shared line arrays, Xa/Ya/W/H, Red and counters that Button1 filled
    ''' are overwritten.
    ''' </summary>
    Private Sub KEIJYOU()
        Fk.Hide()

        Dim CR, TP, C, D, E, F As Double
        Dim Giri, Kando, TL, CC, CRC As Double

        ' Here Kando is D1 and Giri is D2, the reverse of Button1, and CC is half the supplement
        ' of C in radians.
        Kando = Val(TxtD1.Text) : Giri = Val(TxtD2.Text)
        CC = Val(TxtC.Text) * 3.14159265358979 / 180 : CC = (3.14159265358979 - CC) / 2
        TL = Val(TxtL.Text)

        Dim Was As Double
        ' Was is the drawn length of the main-pipe lines, centred at CR. Red maps the larger of
        ' Was and Kando + TL·sin(CC) to 200 units, or stays 1 when TL is 0. Example: C 90, TL 100,
        ' D2 50, D1 100 give 276.8 vs 170.7, so Red ≈ 1.384 and CR ≈ 173.0.
        Was = 2 * (TL * Math.Cos(CC) + Giri / 2 * Math.Sin(CC) + (Kando / 2) / Math.Tan(CC))

        ReDim X1(0, 13), X2(0, 13), Y1(0, 13), Y2(0, 13)
        ReDim Xa(0), Ya(0), W(0), H(0)
        ReDim Startangle(0), Sweepangle(0)

        Xa(0) = 0.0# : Ya(0) = 0.0# : W(0) = 100.0# : H(0) = 100.0#
        Startangle(0) = 0.0# : Sweepangle(0) = 0.0#
        Red = 1.0#

        If TL <> 0.0# Then
            If 2 * (TL * Math.Cos(CC) + Giri / 2 * Math.Sin(CC) + (Kando / 2) / Math.Tan(CC)) > Kando + TL * Math.Sin(CC) Then
                Red = 2 * (TL * Math.Cos(CC) + Giri / 2 * Math.Sin(CC) + (Kando / 2) / Math.Tan(CC)) / 200
            Else
                Red = (Kando + TL * Math.Sin(CC)) / 200
            End If
        End If

        CR = 125 * Red

        ' Lines are held as slope/intercept: A/B is the horizontal at Kando, A1/B1 and A2/B2 the
        ' branch edges offset by ±Giri/2/cos(CC), C/D the axis, and E/F the perpendicular end cap.
        ' Endpoints are intersections (B' − B)/(A − A'), shifted by CR + CRC and flipped as 2·CR −
        ' y.
        C = Math.Tan(CC) : D = Kando
        A1 = Math.Tan(CC) : B1 = Kando + Giri / 2 / Math.Cos(CC)
        A2 = Math.Tan(CC) : B2 = Kando - Giri / 2 / Math.Cos(CC)
        E = -Math.Tan(3.14159265358979 / 2 - CC) : F = Kando + TL / Math.Sin(CC)
        A = 0.0# : B = Kando

        TP = Kando
        CRC = TP / 2 / Math.Tan(CC)

        X1(0, 10) = CR : Y1(0, 10) = CR * 2 - TP / 2 - Giri / 2 / Math.Sin(3.14159265358979 / 2 - CC) : X2(0, 10) = CR : Y2(0, 10) = CR * 2 - TP / 2   '中心線

        X1(0, 0) = CR - Was / 2 : Y1(0, 0) = CR * 2 : X2(0, 0) = CR + Was / 2 : Y2(0, 0) = CR * 2
        X1(0, 1) = X1(0, 0) : Y1(0, 1) = CR * 2 - TP : X2(0, 1) = X2(0, 0) : Y2(0, 1) = Y1(0, 1)  '上下直線
        X1(0, 2) = X1(0, 0) : Y1(0, 2) = Y1(0, 0) : X2(0, 2) = X1(0, 1) : Y2(0, 2) = Y1(0, 1)    '左直線
        X1(0, 3) = X2(0, 0) : Y1(0, 3) = Y2(0, 0) : X2(0, 3) = X2(0, 1) : Y2(0, 3) = Y2(0, 1)    '右直線

        X1(0, 4) = (B1 - B) / (A - A1) : Y1(0, 4) = A * X1(0, 4) + B
        X2(0, 4) = (F - B1) / (A1 - E) : Y2(0, 4) = E * X2(0, 4) + F
        ' Edge 4's first end is replaced by the centre line's lower point, so that edge starts on
        ' the centre line.
        X1(0, 4) = X1(0, 10) : Y1(0, 4) = Y1(0, 10)
        X2(0, 4) = CR + CRC + X2(0, 4) : Y2(0, 4) = CR * 2 - Y2(0, 4)

        X1(0, 5) = (B2 - B) / (A - A2) : Y1(0, 5) = A * X1(0, 5) + B
        X2(0, 5) = (F - B2) / (A2 - E) : Y2(0, 5) = E * X2(0, 5) + F
        X1(0, 5) = CR + CRC + X1(0, 5) : Y1(0, 5) = CR * 2 - Y1(0, 5)
        X2(0, 5) = CR + CRC + X2(0, 5) : Y2(0, 5) = CR * 2 - Y2(0, 5)

        X1(0, 6) = X2(0, 4) : Y1(0, 6) = Y2(0, 4) : X2(0, 6) = X2(0, 5) : Y2(0, 6) = Y2(0, 5)

        X1(0, 11) = (D - TP / 2) / (A - C) : Y1(0, 11) = A * X1(0, 11) + TP / 2
        X2(0, 11) = (F - D) / (C - E) : Y2(0, 11) = E * X2(0, 11) + F
        X1(0, 11) = CR + CRC + X1(0, 11) : Y1(0, 11) = CR * 2 - Y1(0, 11)
        X2(0, 11) = CR + CRC + X2(0, 11) : Y2(0, 11) = CR * 2 - Y2(0, 11)

        X1(0, 12) = X1(0, 0) : Y1(0, 12) = CR * 2 - TP / 2
        X2(0, 12) = X2(0, 0) : Y2(0, 12) = Y1(0, 12)

        ' Indices 7, 8, 9 and 13 mirror 4, 5, 6 and 11 about x = CR to draw the other side.
        X1(0, 7) = CR - (X1(0, 4) - CR)
        Y1(0, 7) = Y1(0, 4) : X2(0, 7) = CR - (X2(0, 4) - CR) : Y2(0, 7) = Y2(0, 4)
        X1(0, 8) = CR - (X1(0, 5) - CR) : Y1(0, 8) = Y1(0, 5)
        X2(0, 8) = CR - (X2(0, 5) - CR) : Y2(0, 8) = Y2(0, 5)
        X1(0, 9) = X2(0, 7) : Y1(0, 9) = Y2(0, 7) : X2(0, 9) = X2(0, 8) : Y2(0, 9) = Y2(0, 8)
        X1(0, 13) = CR - (X1(0, 11) - CR) : Y1(0, 13) = Y1(0, 11)
        X2(0, 13) = CR - (X2(0, 11) - CR) : Y2(0, 13) = Y2(0, 11)

        ' The counters are set before Fk.Show; the line arrays hold indices 0 to 13.
        ArcCount = 0 : DotCountr = 0 : PicCount = 0 : LineCount = 10 : DotCounts = 13
        Fk.Show()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5 : Call Go_Massage() : Me.TxtMassage.Text = Massage
    End Sub

#End Region

End Class
