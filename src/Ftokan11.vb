''' <summary>
''' Computes flat development patterns for a main pipe (row 0 of the shared LENG/WIDE arrays) and a
''' branch pipe meeting it at a right angle (row 1), from two diameters, a branch length, a division
''' count Sepa and a plate thickness. Button1_Click fills those arrays along with areas, weights and
''' preview segment tables. It writes the BANKIN.TMP report and SAVE.TMP, then sets CC to 1.
''' Button3_Click only proceeds once CC is 1 and turns the same arrays into DXF outlines plus a tool
''' path offset by ToolPass, so it depends on Button1_Click having run first. Label clicks and
''' FTokan11_Activated pass values to and from Calc through Index and Cald, and the LostFocus
''' handlers pass each entry through Go_Calc via Atai. MouseMove handlers set MFlag for help text,
''' and clicking the picture draws a sketch into Fk through KEIJYOU.
''' </summary>
Public Class FTokan11
    ''' <summary>
    ''' Closes the form without saving or clearing anything.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds both pattern rows and everything derived from them; Button3_Click later reads LENG,
    ''' WIDE, Sepa and CC as they are left here.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Any run-time error, including the error 6 set by hand for a NaN area, lands at
        ' Err_Renamed, which reports the number and returns focus to TxtD1.
        On Error GoTo Err_Renamed

        Dim RR1 As Double
        Dim RR2 As Double

        ' Index 0 is the main pipe and 1 the branch, the same split as the first index of LENG and
        ' WIDE.
        ReDim LENGXmax(1)
        ReDim WIDEXmax(1)
        Area1 = 0
        Area2 = 0

        Dim YY1 As Short
        Dim K As Short
        Dim length As Double
        Dim RS As Double

        Dim clx As Double
        Dim RL As Double
        Dim RI As Double
        Dim KR As Double
        Dim RR As Double
        Dim RP As Double
        Dim CPY As Double
        Dim LI As Double
        Dim weigth1 As Double
        Dim weigth2 As Double

        length = Val(Me.TxtL.Text)
        Sepa = Val(Me.TxtS.Text)
        Thick = Val(Me.TxtT.Text)

        ' Points run 0..Sepa, so Sepa divisions give Sepa+1 points; the segment tables also have
        ' room for the edge, centre and base lines placed in slots Sepa..Sepa+3 further down.
        ReDim LENG(1, Sepa)
        ReDim WIDE(1, Sepa)
        ReDim X1(1, Sepa + 4)
        ReDim Y1(1, Sepa + 4)
        ReDim X2(1, Sepa + 4)
        ReDim Y2(1, Sepa + 4)

        Dim R As Double
        Dim P1 As Double
        Dim P2 As Double
        Dim w1 As Double
        Dim w2 As Double
        Dim W3 As Double
        Dim W4 As Double
        Dim length1 As Double

        Dim ss(Sepa) As Double
        Dim tate(Sepa) As Double
        ' A single placeholder arc with zero sweep; ArcCount is set to 0 further down.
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

        ' RadioButton1 means D1 and D2 are outside diameters: P is the mid-wall diameter D-t, w
        ' the inside D-2t and W3/W4 the outside D. Otherwise the entry is the inside diameter and
        ' the other two grow by t and 2t. Example: D1=100, t=2 gives P1=98, w1=96, W3=100, or
        ' P1=102, w1=100, W3=104.
        If RadioButton1.Checked = True Then
            P1 = Val(Me.TxtD1.Text) - Thick
            w1 = Val(Me.TxtD1.Text) - Thick * 2
            W3 = Val(Me.TxtD1.Text)
            P2 = Val(Me.TxtD2.Text) - Thick
            w2 = Val(Me.TxtD2.Text) - Thick * 2
            W4 = Val(Me.TxtD2.Text)
        Else
            P1 = Val(Me.TxtD1.Text) + Thick
            w1 = Val(Me.TxtD1.Text)
            W3 = Val(Me.TxtD1.Text) + Thick * 2
            P2 = Val(Me.TxtD2.Text) + Thick
            w2 = Val(Me.TxtD2.Text)
            W4 = Val(Me.TxtD2.Text) + Thick * 2
        End If

        ' The pieces meet at a right angle. Tan of this angle is very large in Double, so every
        ' term divided by Tan(CR) below is negligible, and Sin(CR) is 1.
        KR = 3.14159265358979 / 2
        CR = KR

        ' Shortens L by half the branch outer diameter over Tan(CR), which is essentially zero at
        ' a right angle; a negative result is clamped to 0.
        length = length - (W4 / 2) / System.Math.Tan(CR)
        If length < 0 Then length = 0

        'Ｐ分割角度
        RS = 6.28318530717958 / Sepa

        ' The flat-plate pattern (RadioButton3) uses the mid-wall circumference and the cylinder
        ' pattern the outside one. DD1 and DD2 are compared later to pick the scale.
        If RadioButton3.Checked = True Then
            DD1 = P1 * 3.14159265358979
        Else
            DD1 = W3 * 3.14159265358979
        End If

        DD2 = P2 * 3.14159265358979
        ' Branch row: point K sits at arc length radius*K*RS along the unrolled branch circle. Its
        ' height is the smaller of the heights cut by the branch's outer and inner surfaces
        ' against the main pipe's outer radius W3/2, plus L.
        For K = 0 To Sepa

            If RadioButton3.Checked = True Then
                CPY = P2 / 2 * K * RS                ' 弧長さ
            Else
                CPY = W4 / 2 * K * RS                ' 弧長さ

            End If

            RI = (W3 / 2) ^ 2


            ' The angle is shifted by Sepa/8 steps, and since RS is 2*pi/Sepa this is always K*RS
            ' + pi/4, an eighth of a turn.
            RL = (W4 / 2) * System.Math.Sin((K + Sepa / 8) * RS)
            RP = (RL) ^ 2

            ' R is the half-chord of the main pipe circle at sideways offset RL, so W3/2-R is how
            ' far the cut falls below the pipe top. Example: W3=100, W4=60, Sepa=8, K=0 gives
            ' RL=21.21, R=sqrt(2500-450)=45.28, RR=4.72 and RR1=4.72+L. Abs keeps the root real
            ' when RL exceeds W3/2.
            R = System.Math.Sqrt(System.Math.Abs(RI - RP))                        'Ｒ　求める
            RR = (W3 - (W3 / 2 + R)) / System.Math.Sin(CR)

            clx = (W4 / 2) * (1 - System.Math.Cos((K + Sepa / 8) * RS)) / System.Math.Tan(CR)

            RR1 = RR + clx + length

            LENG(1, K) = CPY

            RI = (W3 / 2) ^ 2


            ' The same cut is repeated for the branch's inner diameter w2; its extra Thick/Tan(CR)
            ' term is negligible at a right angle.
            RL = (w2 / 2) * System.Math.Sin((K + Sepa / 8) * RS)
            RP = (RL) ^ 2

            R = System.Math.Sqrt(System.Math.Abs(RI - RP))

            RR = (W3 - (W3 / 2 + R)) / System.Math.Sin(CR)

            clx = (w2 / 2) * (1 - System.Math.Cos((K + Sepa / 8) * RS)) / System.Math.Tan(CR) + Thick / System.Math.Tan(CR)

            RR2 = RR + clx + length

            If RR1 > RR2 Then
                WIDE(1, K) = RR2
            Else
                WIDE(1, K) = RR1
            End If

            ' Points past halfway copy the height of point Sepa-K, making the row symmetric about
            ' Sepa/2. With Sepa=7, K=4..7 take the heights of 3..0.
            If K > (Sepa / 2) Then
                WIDE(1, K) = WIDE(1, (Sepa - K))
            End If
        Next K

        ' Main pipe row: points are spaced evenly by LI, the circumference over Sepa, using the
        ' same circumference choice as DD1.
        If RadioButton3.Checked = True Then
            DD = P1 * 3.14159265358979
        Else
            DD = W3 * 3.14159265358979
        End If
        RS = 6.28318530717958 / Sepa
        LI = DD / Sepa
        length1 = 0
        ' With length1=0 and Tan(pi/4) about 1, A works out to (2*P1)/2/P1, which is about 1. A P1
        ' of 0 gives 0/0 and NaN, which reaches Area1 and is caught by the IsNaN test.
        A = ((P1 / System.Math.Tan(3.14159265358979 / 4)) * 2 - length1) / 2 / P1
        For K = 0 To Sepa
            If K <> 0 Then
                LENG(0, K) = LENG(0, K - 1) + LI
            Else
                LENG(0, K) = 0
            End If

            ' ss rises from 0 at K=0 to W3 at K=Sepa/2. tate runs from (W3-w1)/2 to (W3+w1)/2.
            ' Example: W3=100, w1=96 gives a height of 0 at K=0 and min(100, 98)=98 at the middle.
            ss(K) = A * (W3 / 2) * (1.0# - System.Math.Cos(K * RS))
            tate(K) = A * (W3 / 2 - w1 / 2 * System.Math.Cos(K * RS))
        Next K

        For K = 0 To Sepa
            If ss(K) > tate(K) Then
                WIDE(0, K) = tate(K)
            Else
                WIDE(0, K) = ss(K)
            End If
        Next K

        For K = 0 To Sepa - 1
            ' Trapezoid rule: W_K+(W_K+1-W_K)/2 equals the mean of the two end heights, so each
            ' step adds LI times that mean. Example: LI=10 with heights 0 and 4 adds 20.
            Area1 = Area1 + (LI) * (WIDE(0, K) + (WIDE(0, K + 1) - WIDE(0, K)) / 2)
        Next K
        ' Area is set before each WeigthCalc call and Weigth is copied right after, so Area2 must
        ' be assigned between the two calls.
        Area = Area1
        WeigthCalc()
        weigth1 = Weigth

        LENGXX = LENG(0, 0)
        WIDEXX = WIDE(0, 0)

        For K = 0 To Sepa
            If LENG(0, K) > LENGXX Then
                LENGXX = LENG(0, K)
            End If
            If WIDE(0, K) > WIDEXX Then
                WIDEXX = WIDE(0, K)
            End If
        Next K

        For K = 0 To Sepa - 1
            ' The branch area uses the actual differences in LENG row 1 as step widths instead of
            ' LI.
            Area2 = Area2 + (LENG(1, K + 1) - LENG(1, K)) * (WIDE(1, K) + (WIDE(1, K + 1) - WIDE(1, K)) / 2)
        Next K
        Area = Area2
        WeigthCalc()
        weigth2 = Weigth

        ' Per-row maxima start from point 0, so a row of equal values still yields a maximum.
        For YY1 = 0 To 1
            LENGXmax(YY1) = LENG(YY1, 0)
            WIDEXmax(YY1) = WIDE(YY1, 0)

            For K = 0 To Sepa
                If LENG(YY1, K) > LENGXmax(YY1) Then
                    LENGXmax(YY1) = LENG(YY1, K)
                End If
                If WIDE(YY1, K) > WIDEXmax(YY1) Then
                    WIDEXmax(YY1) = WIDE(YY1, K)
                End If
            Next K
        Next YY1

        ' Red is one hundredth of the larger of the wider circumference and the tallest height of
        ' either row. Example: DD1=314.2, DD2=157.1 and a tallest height of 98 give REDX=3.142,
        ' REDY=0.98 and Red=3.142.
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
        ' Preview segment tables: row 0 points are shifted by (1, 21), and each pair of
        ' neighbouring points K, K+1 becomes one segment.
        II = 0
        For K = 0 To Sepa - 1
            X1(0, K) = LENG(0, K) + 1.0#
            Y1(0, K) = WIDE(0, K) + 21.0#
            X2(0, K) = LENG(0, K + 1) + 1.0#
            Y2(0, K) = WIDE(0, K + 1) + 21.0#
        Next K
        ' After Next, K equals Sepa, so slots Sepa..Sepa+3 hold the centre line at half the row
        ' length, the left edge, the right edge and the base. Int(Sepa/2) rounds down for an odd
        ' Sepa.
        X1(0, K) = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1.0#
        Y1(0, K) = 0.0# + 1.0#
        X2(0, K) = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1.0#
        Y2(0, K) = WIDE(0, Int(Sepa / 2)) + 21.0#

        X1(0, K + 1) = 0.0# + 1.0#
        Y1(0, K + 1) = 0.0# + 1.0#
        X2(0, K + 1) = 0.0# + 1.0#
        Y2(0, K + 1) = 21.0#

        X1(0, K + 2) = LENG(0, Sepa) + 1.0#
        Y1(0, K + 2) = 0.0# + 1.0#
        X2(0, K + 2) = LENG(0, Sepa) + 1.0#
        Y2(0, K + 2) = 21.0#

        X1(0, K + 3) = 0.0# + 1.0#
        Y1(0, K + 3) = 0.0# + 1.0#
        X2(0, K + 3) = LENG(0, Sepa) + 1.0#
        Y2(0, K + 3) = 0.0# + 1.0#

        II = 1
        For K = 0 To Sepa - 1
            X1(II, K) = LENG(II, K) + 1.0#
            ' Row 1 uses the shared Yay plus 1 as its vertical shift in place of the fixed 21 of
            ' row 0.
            Y1(II, K) = WIDE(II, K) + Yay + 1.0#
            X2(II, K) = LENG(II, K + 1) + 1.0#
            Y2(II, K) = WIDE(II, K + 1) + Yay + 1.0#
        Next K
        ' Row 1 fills slots Sepa..Sepa+3 in a different order from row 0: left edge, right edge,
        ' centre line, then base.
        X1(II, Sepa) = LENG(II, 0) + 1.0#
        Y1(II, Sepa) = 0.0# + 1.0#
        X2(II, Sepa) = LENG(II, 0) + 1.0#
        Y2(II, Sepa) = WIDE(II, 0) + Yay + 1.0#

        X1(II, Sepa + 1) = LENG(II, Sepa) + 1.0#
        Y1(II, Sepa + 1) = 0.0# + 1.0#
        X2(II, Sepa + 1) = LENG(II, Sepa) + 1.0#
        Y2(II, Sepa + 1) = WIDE(II, Sepa) + Yay + 1.0#

        X1(II, Sepa + 2) = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1.0#
        Y1(II, Sepa + 2) = 0.0# + 1.0#
        X2(II, Sepa + 2) = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1.0#
        Y2(II, Sepa + 2) = WIDE(II, Int(Sepa / 2)) + Yay + 1.0#

        X1(II, Sepa + 3) = LENG(II, 0) + 1.0#
        Y1(II, Sepa + 3) = 0.0# + 1.0#
        X2(II, Sepa + 3) = LENG(II, Sepa) + 1.0#
        Y2(II, Sepa + 3) = 0.0# + 1.0#

        ' LineCount Sepa+4 matches the filled slots 0..Sepa+3 in each row.
        ArcCount = 0
        PicCount = 1
        LineCount = Sepa + 4

        ' Err.Number is set to 6 by hand and control jumps to the handler, which reads that
        ' number, so no file is written for a NaN area.
        If Double.IsNaN(Area1) Then
            Err.Number = 6
            GoTo Err_Renamed
        Else
            ' The report lists the inputs, the areas divided by 100 and the weights divided by
            ' 1000 to match their cm2 and kg labels, then every point of both rows. Print_C runs
            ' only after the file is closed.
            FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
            PrintLine(1, TAB(20), "＊＊＊　カド柱展開データ　＊＊＊")
            PrintLine(1)
            Print(1, TAB(20), "1.口径1（レール）mm         D1= " & Me.TxtD1.Text)
            If RadioButton1.Checked = True Then
                PrintLine(1, "(外径)")
            Else
                PrintLine(1, "(内径)")
            End If
            Print(1, TAB(20), "2.口径2（スタンド）mm       D2= " & Me.TxtD2.Text)
            If RadioButton1.Checked = True Then
                PrintLine(1, "(外径)")
            Else
                PrintLine(1, "(内径)")
            End If
            PrintLine(1, TAB(20), "3.枝管長さ mm               L= " & Me.TxtL.Text)
            PrintLine(1, TAB(20), "4.口径分割数                S= " & Me.TxtS.Text)
            PrintLine(1, TAB(20), "5.板厚 mm                   t= " & Me.TxtT.Text)
            Print(1, TAB(20), "6.型紙用途                  ")
            If RadioButton3.Checked = True Then
                PrintLine(1, "[平板]")
            Else
                PrintLine(1, "[円筒]")
            End If
            PrintLine(1, TAB(20), "・D1展開面積 cm2　      Area1= " & Format(Area1 / 100, "#######0"))
            PrintLine(1, TAB(20), "・部材質量 kg         Weigth1= " & Format(weigth1 / 1000, "####0.##") & "(" & MateN & ")")
            PrintLine(1, TAB(20), "・D2展開面積 cm2        Area2= " & Format(Area2 / 100, "#######0"))
            PrintLine(1, TAB(20), "・部材質量 kg         Weigth2= " & Format(weigth2 / 1000, "####0.##") & "(" & MateN & ")")
            PrintLine(1)
            PrintLine(1, TAB(20), " No.", TAB(30), "X (mm) Y (mm)")
            For YY1 = 0 To 1
                PrintLine(1)
                If YY1 = 0 Then
                    PrintLine(1, TAB(20), "＊＊　主管データ　＊＊")
                    PrintLine(1, TAB(20), "・円周長 (mm)                  " & Format(DD1, "####0.0"))
                End If
                If YY1 = 1 Then
                    PrintLine(1, TAB(20), "＊＊　枝管データ　＊＊")
                End If
                PrintLine(1)
                For K = 0 To Sepa
                    Print(1, TAB(20), Str$(K))
                    PrintLine(1, TAB(30), Format(LENG(YY1, K), "####0.0"), TAB(50), Format(WIDE(YY1, K), "####0.0"))
                Next K
            Next YY1
            FileClose(1)
            Call Print_C()


            ' CC = 1 is what lets Button3_Click go on to DXF output.
            CC = 1                 'Cal_Check=1
            ' SAVE.TMP holds the form name, two fixed numbers and each radio pair as two 1/0
            ' lines. It then holds index/text pairs 0..4 for the five boxes, the same numbering
            ' FTokan11_Activated uses for them.
            FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
            PrintLine(1, "FTokan11")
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
            PrintLine(1, TxtD1.Text)
            PrintLine(1, 1)
            PrintLine(1, TxtD2.Text)
            PrintLine(1, 2)
            PrintLine(1, TxtL.Text)
            PrintLine(1, 3)
            PrintLine(1, TxtS.Text)
            PrintLine(1, 4)
            PrintLine(1, TxtT.Text)

            FileClose(1)
            ' File_S is set only after both files are closed.
            File_S = 1
        End If
        Exit Sub
Err_Renamed:
        Call Err_Message(Err.Number)
        Me.TxtD1.Focus()
    End Sub
    ''' <summary>
    ''' Writes DXF outlines of both rows left by Button1_Click. Flagp from DOut_Check decides
    ''' whether to go on, and CC=0, meaning no calculation yet, sends control to CalCheck instead.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo Err_Renamed

        ' These locals shadow the shared segment tables of the same names, so the branch part
        ' below draws from them and leaves the tables filled by Button1_Click untouched.
        Dim KT As Short
        Dim X1 As Double
        Dim Y1 As Double
        Dim X2 As Double
        Dim Y2 As Double


        DOut_Check()            'データ出力チェック
        If Flagp = 0 Then Exit Sub

        If CC = 0 Then          'Cal_Check = 0 then
            Call CalCheck()
            Exit Sub
        End If

        ' Ac and Bc hold the slope and intercept of each profile segment (y = Ac*x + Bc), and
        ' HLENG/HWIDE the tool-path vertices; all are rebuilt on each run.
        ReDim Ac(1, Sepa)
        ReDim Bc(1, Sepa)
        ReDim HLENG(1, Sepa)
        ReDim HWIDE(1, Sepa)

        Yay = 0.0#
        Start()
        II = 0
        DXF_Kaishi()
        'METHODE展開図
        Layer = "0-0"
        ' Main outline on layer 0-0, drawn 21 above the base. DXF_Katamuki_1 receives the
        ' unshifted points, so Ac/Bc describe the unshifted line and 21 is added again when the
        ' path is drawn.
        For KT = 0 To Sepa - 1
            X1t = LENG(II, KT)
            Y1t = WIDE(II, KT) + 21.0#
            X2t = LENG(II, KT + 1)
            Y2t = WIDE(II, KT + 1) + 21.0#
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki_1(LENG(II, KT), WIDE(II, KT), LENG(II, KT + 1), WIDE(II, KT + 1))
            Ac(II, KT) = Aconst
            Bc(II, KT) = Bconst
        Next KT

        ' The centre line goes through DXF_Line_d, while the edges and base go through DXF_Line.
        X1t = (LENG(II, Sepa) - LENG(II, 0)) / 2
        Y1t = 0.0#
        X2t = (LENG(II, Sepa) - LENG(II, 0)) / 2
        Y2t = WIDE(II, Int(Sepa / 2)) + 21.0#
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        X1t = 0.0#
        Y1t = 0.0#
        X2t = 0.0#
        Y2t = 21.0#
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = LENG(II, Sepa)
        Y1t = 0.0#
        X2t = LENG(II, Sepa)
        Y2t = 21.0#
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = 0.0#
        Y1t = 0.0#
        X2t = LENG(II, Sepa)
        Y2t = 0.0#
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)


        ' The first and last path vertices move ToolPass outward in x along the end segments'
        ' lines. Each inner vertex is the intersection of neighbouring lines, and since both pass
        ' through the shared profile point, it lands on that point. Example: y=2x and y=-x+6 give
        ' x=(6-0)/(2+1)=2 and y=4.
        HLENG(II, 0) = 0 - ToolPass
        HWIDE(II, 0) = Ac(II, 0) * HLENG(II, 0) + Bc(II, 0)
        For KT = 0 To Sepa - 2
            HLENG(II, KT + 1) = (Bc(II, KT + 1) - Bc(II, KT)) / (Ac(II, KT) - Ac(II, KT + 1))
            HWIDE(II, KT + 1) = Ac(II, KT) * HLENG(II, KT + 1) + Bc(II, KT)
        Next KT

        HLENG(II, Sepa) = LENG(II, Sepa) + ToolPass
        HWIDE(II, Sepa) = Ac(II, Sepa - 1) * HLENG(II, Sepa) + Bc(II, Sepa - 1)


        For KT = 0 To Sepa - 1
            X1t = HLENG(II, KT)
            Y1t = HWIDE(II, KT) + 21.0#
            X2t = HLENG(II, KT + 1)
            Y2t = HWIDE(II, KT + 1) + 21.0#
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next KT

        ' The rectangle around the path is pushed outward by ToolPass on its left, right and
        ' bottom sides.
        X1t = (-ToolPass)
        Y1t = (-ToolPass)
        X2t = (-ToolPass)
        Y2t = HWIDE(II, 0) + 21.0#
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        X1t = HLENG(II, Sepa)
        Y1t = (-ToolPass)
        X2t = HLENG(II, Sepa)
        Y2t = HWIDE(II, Sepa) + 21.0#
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        X1t = (-ToolPass)
        Y1t = (-ToolPass)
        X2t = HLENG(II, Sepa)
        Y2t = (-ToolPass)
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        ' With Outp = 0 the main pipe is closed into its own DXF and a new one is opened for the
        ' branch; otherwise both go into one drawing.
        If Outp = 0 Then
            DXF_End()
            II = 1
            DXF_Kaishi()
        End If

        II = 1
        Layer = "0-1"

        ' Branch outline on layer 0-1 with no vertical offset, drawn through the local
        ' coordinates.
        For KT = 0 To Sepa - 1
            X1 = LENG(II, KT)
            Y1 = WIDE(II, KT)
            X2 = LENG(II, KT + 1)
            Y2 = WIDE(II, KT + 1)
            Call DXF_Line(Layer, X1, Y1, X2, Y2)
            Call DXF_Katamuki_1(LENG(II, KT), WIDE(II, KT), LENG(II, KT + 1), WIDE(II, KT + 1))
            Ac(II, KT) = Aconst
            Bc(II, KT) = Bconst
        Next KT


        X1 = LENG(II, 0)
        Y1 = 0.0#
        X2 = LENG(II, 0)
        Y2 = WIDE(II, 0)
        Call DXF_Line(Layer, X1, Y1, X2, Y2)

        X1 = LENG(II, Sepa)
        Y1 = 0.0#
        X2 = LENG(II, Sepa)
        Y2 = WIDE(II, Sepa)
        Call DXF_Line(Layer, X1, Y1, X2, Y2)

        X1 = (LENG(II, Sepa) - LENG(II, 0)) / 2
        Y1 = 0.0#
        X2 = (LENG(II, Sepa) - LENG(II, 0)) / 2
        Y2 = WIDE(II, Int(Sepa / 2))
        Call DXF_Line_d(Layer, X1, Y1, X2, Y2)

        X1 = LENG(II, 0)
        Y1 = 0.0#
        X2 = LENG(II, Sepa)
        Y2 = 0.0#
        Call DXF_Line(Layer, X1, Y1, X2, Y2)

        ' II = 1 is True, which VB converts to -1, so the path starts at -ToolPass and ends at
        ' LENG+ToolPass, the same outward extension as the main pipe.
        HLENG(II, 0) = ToolPass * (II = 1)
        HWIDE(II, 0) = Ac(II, 0) * HLENG(II, 0) + Bc(II, 0)

        For KT = 0 To Sepa - 2
            HLENG(II, KT + 1) = (Bc(II, KT + 1) - Bc(II, KT)) / (Ac(II, KT) - Ac(II, KT + 1))
            HWIDE(II, KT + 1) = Ac(II, KT) * HLENG(II, KT + 1) + Bc(II, KT)
        Next KT
        HLENG(II, Sepa) = LENG(II, Sepa) - ToolPass * (II = 1)
        HWIDE(II, Sepa) = Ac(II, Sepa - 1) * HLENG(II, Sepa) + Bc(II, Sepa - 1)


        For KT = 0 To Sepa - 1
            X1 = HLENG(II, KT)
            Y1 = HWIDE(II, KT)
            X2 = HLENG(II, KT + 1)
            Y2 = HWIDE(II, KT + 1)
            Call DXF_Line_p(Layer, X1, Y1, X2, Y2)
        Next KT


        ' Both verticals rise from -ToolPass to the end vertices, and the base is drawn at 0 moved
        ' down by ToolPass.
        X1 = HLENG(II, 0)
        Y1 = -ToolPass
        X2 = HLENG(II, 0)
        Y2 = HWIDE(II, 0)
        Call DXF_Line_p(Layer, X1, Y1, X2, Y2)

        X1 = HLENG(II, Sepa)
        Y1 = -ToolPass
        X2 = HLENG(II, Sepa)
        Y2 = HWIDE(II, Sepa)
        Call DXF_Line_p(Layer, X1, Y1, X2, Y2)

        X1 = HLENG(II, 0)
        Y1 = 0.0#
        X2 = HLENG(II, Sepa)
        Y2 = 0.0#
        Call DXF_Line_p(Layer, X1, Y1 - ToolPass, X2, Y2 - ToolPass)

        ' DXF_End closes the current drawing before DXFKakidashi is called; the error path skips
        ' both.
        DXF_End()
        DXFKakidashi()
        Exit Sub

Err_Renamed:
        Call Err_Message(Err.Number)
    End Sub
    ''' <summary>
    ''' Loads the guide picture from the manual folder under Path and seeds the division count and
    ''' thickness from TxtSg and TxtTg.
    ''' </summary>
    Private Sub FTokan11_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.PictureBox1.Image = System.Drawing.Bitmap.FromFile(Path & "manual/tokan11.gif")
        Me.TxtS.Text = TxtSg
        Me.TxtT.Text = TxtTg
    End Sub
    ''' <summary>
    ''' Index records the asking box by its TabIndex, Cald carries its text into Calc, and
    ''' FTokan11_Activated writes the result back.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = TxtD1.TabIndex
        Cald = Me.TxtD1.Text
        Call Calc()
    End Sub

    ''' <summary>
    ''' Runs whenever the form becomes active. Cases 0..4 must match the TabIndex values of the five
    ''' boxes, while 5 and 6 set a radio pair from Cald and Caldr. Index 99 matches no Case, so
    ''' later activations change nothing until a label is clicked again.
    ''' </summary>
    Private Sub FTokan11_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Select Case Index
            Case 0
                Me.TxtD1.Text = Cald
                TxtD1.Focus()
            Case 1
                Me.TxtD2.Text = Cald
                TxtD2.Focus()
            Case 2
                Me.TxtL.Text = Cald
                TxtL.Focus()
            Case 3
                Me.TxtS.Text = Cald
                TxtS.Focus()
            Case 4
                Me.TxtT.Text = Cald
                TxtT.Focus()
            Case 5
                Me.RadioButton1.Checked = Cald
                Me.RadioButton2.Checked = Caldr
            Case 6
                Me.RadioButton3.Checked = Cald
                Me.RadioButton4.Checked = Caldr
        End Select
        Cald = 0
        Index = 99
    End Sub
    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtD2.TabIndex
        Cald = Me.TxtD2.Text
        Call Calc()
    End Sub
    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtL.TabIndex
        Cald = Me.TxtL.Text
        Call Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex
        Cald = Me.TxtS.Text
        Call Calc()
    End Sub
    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex
        Cald = Me.TxtT.Text
        Call Calc()
    End Sub
    ''' <summary>
    ''' The text goes through Go_Calc via the shared Atai, and the box then takes whatever Atai
    ''' holds.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = Me.TxtS.Text     'データ端末
        Call Go_Calc()                 'スイッチ発生＊＊
        Me.TxtS.Text = Atai     'データターミナル
        ' Scheck is taken from the text before TxtS_Check runs and is tested after it returns.
        Scheck = Val(Me.TxtS.Text)
        Call TxtS_Check()
        ' An entry, empty or not, that leaves Scheck at 0 is replaced with TxtSg, because RS divides by
        ' Sepa. Val gives 0 for "0" or "abc".
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Same Atai round trip through Go_Calc as TxtS, without the zero check.
    ''' </summary>
    Private Sub TxtD1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus
        Atai = Me.TxtD1.Text     'データ端末
        Call Go_Calc()                 'スイッチ発生＊＊
        Me.TxtD1.Text = Atai     'データターミナル

    End Sub
    Private Sub TxtD2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus
        Atai = Me.TxtD2.Text     'データ端末
        Call Go_Calc()                 'スイッチ発生＊＊
        Me.TxtD2.Text = Atai     'データターミナル
    End Sub
    Private Sub TxtL_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtL.LostFocus
        Atai = Me.TxtL.Text     'データ端末
        Call Go_Calc()                 'スイッチ発生＊＊
        Me.TxtL.Text = Atai     'データターミナル
    End Sub
    Private Sub TxtT_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = Me.TxtT.Text     'データ端末
        Call Go_Calc()                 'スイッチ発生＊＊
        Me.TxtT.Text = Atai     'データターミナル
    End Sub
    ''' <summary>
    ''' Each MouseMove handler picks a help message through MFlag (9 for the form, 2 for input
    ''' boxes, 1 for labels, 5 for the picture) and shows the Massage left by Go_Massage.
    ''' </summary>
    Private Sub Ftokan11_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        MFlag = 9
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub
    Private Sub TxtD1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
        MFlag = 2
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub
    Private Sub TxtC_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MFlag = 2
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub
    Private Sub TxtD2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove
        MFlag = 2
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub
    Private Sub TxtL_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtL.MouseMove
        MFlag = 2
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub
    Private Sub TxtS_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub
    Private Sub TxtT_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub
    Private Sub Label1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub
    Private Sub Label2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub
    Private Sub Label3_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub
    Private Sub Label4_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub
    Private Sub Label7_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub
    Private Sub Label10_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MFlag = 1
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Builds a side sketch for Fk. The main pipe is one full-circle arc of diameter d1, and ten
    ''' entries in row 0 of the shared segment tables draw the branch sides, its top and the
    ''' reference lines. Fk is hidden while the tables are rebuilt and shown again at the end.
    ''' </summary>
    Private Sub KEIJYOU()
        Dim d1 As Double
        Dim d2 As Double
        Dim AA As Double
        Dim BB As Double
        Dim A3 As Double
        Dim Ratio As Double
        Dim Kakudo As Double
        Dim length As Double
        Dim mincd As Double

        Fk.Hide()

        d1 = Val(Me.TxtD1.Text)
        d2 = Val(Me.TxtD2.Text)

        Kakudo = 3.14159265358979 / 2
        length = Val(Me.TxtL.Text)
        mincd = d1 * 3
        ReDim X1(0, 9)
        ReDim X2(0, 9)
        ReDim Y1(0, 9)
        ReDim Y2(0, 9)
        ReDim Xa(0)
        ReDim Ya(0)
        ReDim W(0)
        ReDim H(0)
        ReDim Startangle(0)
        ReDim Sweepangle(0)

        ' Red stays 1 when L is 0. Otherwise it is the larger of 3*d1 and d1+L over 200, since Sin
        ' of the right angle is 1. Example: d1=100, L=200 gives 300 either way, so Red=1.5 and the
        ' margin A3=120.
        Red = 1

        If length <> 0 Then
            If mincd > d1 + length * Math.Sin(Kakudo) Then
                Red = mincd / 200
            Else
                Red = (d1 + length * System.Math.Sin(Kakudo)) / 200
            End If
        End If

        A3 = 80 * Red

        ' The arc box has its left at A3-d1/2, its top at A3-d1 and side d1, so the circle's
        ' centre is (A3, A3-d1/2).
        Xa(0) = A3 - d1 / 2
        Ya(0) = A3 - d1
        W(0) = d1
        H(0) = d1
        Startangle(0) = 0
        Sweepangle(0) = 360

        A1 = System.Math.Tan(Kakudo)
        B1 = d1 + d2 / 2 / System.Math.Cos(Kakudo)

        A2 = System.Math.Tan(Kakudo)
        B2 = d1 - d2 / 2 / System.Math.Cos(Kakudo)

        AA = -System.Math.Tan(3.14159265358979 / 2 - Kakudo)
        BB = d1 + length / System.Math.Sin(Kakudo)

        A = 0
        B = d1

        X1(0, 0) = A3 + d2 / 2
        Y1(0, 0) = A3 + 0
        X2(0, 0) = A3 + mincd / 2
        Y2(0, 0) = A3 + 0

        X1(0, 1) = A3 + 0
        Y1(0, 1) = A3 - d1
        X2(0, 1) = X2(0, 0)
        Y2(0, 1) = Y1(0, 1)

        X1(0, 2) = X2(0, 0)
        Y1(0, 2) = Y2(0, 0)
        X2(0, 2) = X2(0, 1)
        Y2(0, 2) = Y2(0, 1)

        X1(0, 3) = (B1 - B) / (A - A1)
        Y1(0, 3) = A * X1(0, 4) + B
        X2(0, 3) = (BB - B1) / (A1 - AA)
        Y2(0, 3) = AA * X2(0, 4) + BB

        X1(0, 4) = A3 - d2 / 2
        ' This is where the branch side x=A3-d2/2 meets the circle: the centre height plus the
        ' root of r² minus the offset squared. Example: d1=100, d2=60 gives A3-50+40. A d2 larger
        ' than d1 makes the root NaN.
        Y1(0, 4) = A3 - d1 / 2 + System.Math.Sqrt(System.Math.Pow(d1 / 2, 2) - System.Math.Pow(d2 / 2, 2))
        X2(0, 4) = A3 - d2 / 2
        Y2(0, 4) = A3 + length

        X1(0, 5) = A3 + d2 / 2
        Y1(0, 5) = A3 + 0
        X2(0, 5) = A3 + d2 / 2
        Y2(0, 5) = A3 + length

        X1(0, 6) = A3 - d2 / 2
        Y1(0, 6) = A3 + length
        X2(0, 6) = A3 + d2 / 2
        Y2(0, 6) = A3 + length

        ' Ratio scales the vector (d2/2, d1/2) to length d1/2, so entry 7 starts on the circle in
        ' that direction. Example: d1=100, d2=60 gives Ratio=0.857 and the point (A3+25.7,
        ' A3-50+42.9).
        Ratio = d1 / 2 / System.Math.Sqrt(System.Math.Pow(d1 / 2, 2) + System.Math.Pow(d2 / 2, 2))
        X1(0, 7) = A3 + d2 / 2 * Ratio
        Y1(0, 7) = A3 - d1 / 2 + d1 / 2 * Ratio
        X2(0, 7) = X1(0, 0)
        Y2(0, 7) = A3 + 0

        X1(0, 8) = A3 + 0
        Y1(0, 8) = A3 - d1
        X2(0, 8) = A3 + 0
        Y2(0, 8) = A3 + length

        X1(0, 9) = A3 - d1 / 2
        Y1(0, 9) = A3 - d1 / 2
        X2(0, 9) = A3 + mincd / 2
        Y2(0, 9) = A3 - d1 / 2

        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 7
        DotCounts = 9

        Fk.Show()

    End Sub
    ''' <summary>
    ''' Clicking the picture rebuilds and shows the sketch.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()

    End Sub
    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub


End Class
