' Computes the flat development of a branch pipe that meets a main pipe at an angle, for both the
' opening cut in the main pipe and the branch pipe itself. Button1_Click turns the six inputs into
' the shared LENG and WIDE tables (row 0 is the main-pipe opening, row 1 is the branch). From
' those it works out both areas, weights and on-screen segment coordinates, writes the BANKIN.TMP
' report and the SAVE.TMP input snapshot, and sets CC. Button3_Click needs CC set first; it reuses
' the same tables to emit DXF contours. The label, LostFocus and MouseMove handlers pass values
' through the shared Index, Cald, Atai and MFlag variables.
Option Strict Off
Option Explicit On
Public Class FTokan1
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub
    '計算ボタン
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim IA, IB, IC As Short
        Dim AC, CA, CB, CD As Double
        Dim CG As Double
        Dim LENGX, YOKO, TAKASA, ATAMA, WIDEX, CAX, CBX, FKAKUDO As Double
        Dim Weigth1, Weigth2 As Double

        ' Any runtime error below jumps to HELP1, including file errors. A NaN area from
        ' impossible geometry is also sent there on purpose, further down.
        On Error GoTo HELP1

        ReDim LENGXmax(1)
        ReDim WIDEXmax(1)
        Area1 = 0
        Area2 = 0
        '記号の記憶
        'AC-------面取り左
        Dim Length As Double
        Length = Val(TxtL.Text)
        '記号の記憶
        '枝管長さ
        Sepa = Val(TxtS.Text)
        '板厚
        Thick = Val(TxtT.Text)
        ' Columns 0..Sepa hold Sepa+1 points, from angle 0 to a full turn. The segment arrays need
        ' Sepa+4 because row 0 adds five frame lines after its Sepa contour segments.
        ReDim LENG(1, Sepa)
        ReDim WIDE(1, Sepa)
        ReDim X1(1, Sepa + 4)
        ReDim Y1(1, Sepa + 4)
        ReDim X2(1, Sepa + 4)
        ReDim Y2(1, Sepa + 4)
        ' A single dummy arc entry is kept; ArcCount is set to 0 further down.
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
        ' With outer-diameter input, AC and CB are mid-wall diameters, CA and CG are outer
        ' diameters and CD is the branch inner diameter; inner input shifts each by the thickness.
        ' Example: D1=200, t=3, outer gives AC=197 and CA=200; inner gives AC=203 and CA=206.
        If RadioButton1.Checked = True Then
            '外径の計算
            AC = Val(TxtD1.Text) - Thick
            CA = Val(TxtD1.Text)
            CB = Val(TxtD2.Text) - Thick
            CD = Val(TxtD2.Text) - (Thick * 2)
            CG = Val(TxtD2.Text)
        Else
            '内径の計算
            AC = Val(TxtD1.Text) + Thick
            CA = Val(TxtD1.Text) + (Thick * 2)
            CB = Val(TxtD2.Text) + Thick
            CD = Val(TxtD2.Text)
            CG = Val(TxtD2.Text) + (Thick * 2)
        End If

        '角度
        CR = Val(TxtC.Text) * 3.14159265358979 / 180
        ' Shortens the branch length by the part hidden inside the main pipe. Example: L=300,
        ' CG=100, C=45° gives 300-50/1=250. At 90° the tangent is huge, so almost nothing is
        ' removed.
        Length = Length - (CG / 2 / Math.Tan(CR))
        If Length < 0 Then
            Length = 0
        End If
        ' Angular step between division points; Sepa=12 gives π/6 (30°).
        FKAKUDO = (3.14159265358979 * 2) / Sepa
        ' The main-pipe pattern width uses the mid-wall diameter for a flat plate ([平板]) and the
        ' outer diameter for a cylinder ([円筒]). Example: AC=197 gives DD1≈618.9.
        If RadioButton3.Checked = True Then
            DD1 = AC * 3.14159265358979
        Else
            DD1 = CA * 3.14159265358979
        End If

        DD2 = CB * 3.14159265358979

        For IA = 0 To Sepa
            '製造部分の緩み代

            If RadioButton3.Checked = True Then
                ' Arc length along the branch circumference to point IA. Example: CB=97, Sepa=12,
                ' IA=3 gives 48.5·3·π/6≈76.2.
                LENGX = (CB / 2) * IA * FKAKUDO
            Else
                LENGX = (CG / 2) * IA * FKAKUDO
            End If


            ' Finds where the branch's outer generator at this angle meets the main pipe, measured
            ' down from its top and converted to a length along the branch by dividing by sin(CR).
            ' At IA=0 the sine term is 0, so YOKO=CA/2 and TAKASA=0. Abs keeps Sqrt real when the
            ' branch is wider than the main pipe.
            ATAMA = ((CA / 2)) ^ 2
            YOKO = ((CG / 2) * Math.Sin(IA * FKAKUDO)) ^ 2
            YOKO = Math.Sqrt(Math.Abs(ATAMA - YOKO))
            TAKASA = (CA - ((CA / 2) + YOKO)) / Math.Sin(CR)

            ' Extra length along the branch caused by the inclination, growing from 0 at IA=0 to
            ' its largest value at half a turn.
            YOKO = ((CG / 2) * (1 - Math.Cos(IA * FKAKUDO))) / Math.Tan(CR)
            WIDEX = TAKASA + YOKO + Length

            LENG(1, IA) = LENGX
            CAX = WIDEX

            ATAMA = ((CA / 2)) ^ 2
            YOKO = ((CD / 2) * Math.Sin(IA * FKAKUDO)) ^ 2
            YOKO = Math.Sqrt(Math.Abs(ATAMA - YOKO))
            TAKASA = (CA - ((CA / 2) + YOKO)) / Math.Sin(CR)

            ' Same as the outer generator but for the inner surface, plus the run of the wall
            ' thickness along the incline.
            YOKO = (((CD / 2) * (1 - Math.Cos(IA * FKAKUDO))) / Math.Tan(CR)) + (Thick / Math.Tan(CR))
            CBX = TAKASA + YOKO + Length

            ' The branch pattern keeps the shorter of the outer and inner generator lengths at
            ' each point.
            If CAX > CBX Then
                WIDE(1, IA) = CBX
            Else
                WIDE(1, IA) = CAX
            End If
            '上辺                                                                     CHANGE 17/07/10（内径での謝りひとまず回避）
            TAKASA = (((CG / 2) * (1 - Math.Cos(IA * FKAKUDO))) * Math.Sin(CR)) + (CAX * Math.Cos(CR))
            ' YOKO is a sine ratio. Atan(x/Sqrt(1-x²)) is arcsin(x), but it divides by zero at
            ' |x|=1, so that case uses ±π/2 directly. A ratio above 1 gives NaN, which the Area1
            ' check later turns into an error.
            YOKO = (CD / 2) * (Math.Sin(IA * FKAKUDO)) / (CA / 2)
            If Math.Abs(YOKO) = 1 Then
                YOKO = ((AC / 2) * 3.14159265358979 / 2) * YOKO
            Else
                YOKO = (AC / 2) * Math.Atan(YOKO / Math.Sqrt(-YOKO * YOKO + 1))
            End If

            ' The main-opening coordinate is signed: it goes negative for angles past half a turn,
            ' where the sine is negative.
            LENG(0, IA) = YOKO
            CAX = TAKASA

            TAKASA = ((CD / 2) * (1 - Math.Cos(IA * FKAKUDO)) * Math.Sin(CR)) + (Thick * Math.Sin(CR))
            YOKO = (CBX * Math.Cos(CR))
            CBX = TAKASA + YOKO

            ' At exactly 90° the outer value is taken without comparing it to the inner one.
            If Val(TxtC.Text) = 90# Then
                WIDE(0, IA) = CAX
            ElseIf CAX > CBX Then
                WIDE(0, IA) = CBX
            Else
                WIDE(0, IA) = CAX
            End If
        Next IA
        '面積１の計算
        For IA = 0 To (Sepa / 2) - 1
            ' Trapezoid rule: the step in LENG times the mean of the two WIDE values. Over the
            ' first half, LENG(0,·) rises from 0 and returns to 0 while WIDE grows, so the sum is
            ' the negative of the enclosed area.
            Area1 = Area1 + (((LENG(0, IA + 1) - LENG(0, IA)) * (WIDE(0, IA) + (((WIDE(0, IA + 1) - WIDE(0, IA)) / 2)))))
        Next IA
        ' Negated to make the half-area positive, then doubled for the mirrored half.
        Area1 = -(Area1) * 2
        Area = Area1
        ' WeigthCalc reads the shared Area and leaves its result in Weigth, so Area must be set
        ' before each call and Weigth read right after.
        WeigthCalc()
        Weigth1 = Weigth
        '面積２の計算
        For IB = 0 To Sepa - 1
            Area2 = Area2 + (((LENG(1, IB + 1) - LENG(1, IB)) * (WIDE(1, IB) + (((WIDE(1, IB + 1) - WIDE(1, IB)) / 2)))))
        Next IB
        Area = Area2
        WeigthCalc()
        Weigth2 = Weigth
        '作図座標計算
        For IC = 0 To 1
            ' Per-row extents, used below for the scale and for the frame heights in both output
            ' paths.
            LENGXmax(IC) = LENG(IC, 0)
            WIDEXmax(IC) = WIDE(IC, 0)

            For IA = 0 To Sepa
                If LENG(IC, IA) > LENGXmax(IC) Then
                    LENGXmax(IC) = LENG(IC, IA)
                End If
                If WIDE(IC, IA) > WIDEXmax(IC) Then
                    WIDEXmax(IC) = WIDE(IC, IA)
                End If
            Next IA
        Next IC
        '縮小率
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

        '座標計算
        II = 0
        For IA = 0 To Sepa - 1
            ' Main-row segments: adding DD1/2 moves the signed LENG values into 0..DD1; the +1 is
            ' a margin on both axes.
            X1(II, IA) = LENG(II, IA) + (DD1 / 2) + 1
            Y1(II, IA) = WIDE(II, IA) + Yay + 1
            X2(II, IA) = LENG(II, IA + 1) + (DD1 / 2) + 1
            Y2(II, IA) = WIDE(II, IA + 1) + Yay + 1
        Next IA
        ' After the loop, IA equals Sepa. The five segments from here are the centre line, bottom
        ' edge, top edge, left edge and right edge of a DD1-wide frame.
        X1(II, IA) = (DD1 / 2) + 1
        Y1(II, IA) = 1
        X2(II, IA) = (DD1 / 2) + 1
        Y2(II, IA) = WIDEXmax(II) + Yay * 2 + 1
        X1(II, IA + 1) = 1
        Y1(II, IA + 1) = 1
        X2(II, IA + 1) = DD1 + 1
        Y2(II, IA + 1) = 1
        X1(II, IA + 2) = 1
        Y1(II, IA + 2) = WIDEXmax(II) + Yay * 2 + 1
        X2(II, IA + 2) = DD1 + 1
        Y2(II, IA + 2) = WIDEXmax(II) + Yay * 2 + 1
        X1(II, IA + 3) = 1
        Y1(II, IA + 3) = 1
        X2(II, IA + 3) = 1
        Y2(II, IA + 3) = WIDEXmax(II) + Yay * 2 + 1
        X1(II, IA + 4) = DD1 + 1
        Y1(II, IA + 4) = 1
        X2(II, IA + 4) = DD1 + 1
        Y2(II, IA + 4) = WIDEXmax(II) + Yay * 2 + 1

        '座標計算
        II = 1
        For IA = 0 To Sepa - 1
            ' Branch-row segments start at LENG(1,0)=0, so no centring shift is needed.
            X1(II, IA) = LENG(II, IA) + 1
            Y1(II, IA) = WIDE(II, IA) + Yay + 1
            X2(II, IA) = LENG(II, IA + 1) + 1
            Y2(II, IA) = WIDE(II, IA + 1) + Yay + 1
        Next IA
        ' Extra branch lines: the left and right verticals, a middle vertical reaching the height
        ' at point Int(Sepa/2), and the baseline.
        X1(II, IA) = LENG(II, 0) + 1
        Y1(II, IA) = 1
        X2(II, IA) = LENG(II, 0) + 1
        Y2(II, IA) = WIDE(II, 0) + Yay + 1
        X1(II, IA + 1) = LENG(II, IA) + 1
        Y1(II, IA + 1) = 1
        X2(II, IA + 1) = LENG(II, IA) + 1
        Y2(II, IA + 1) = WIDE(II, IA) + Yay + 1
        X1(II, IA + 2) = (LENG(II, IA) - LENG(II, 0)) / 2 + 1
        Y1(II, IA + 2) = 1
        X2(II, IA + 2) = (LENG(II, IA) - LENG(II, 0)) / 2 + 1
        Y2(II, IA + 2) = WIDE(II, Int(Sepa / 2)) + Yay + 1
        X1(II, IA + 3) = LENG(II, 0) + 1
        Y1(II, IA + 3) = 1
        X2(II, IA + 3) = LENG(II, IA) + 1
        Y2(II, IA + 3) = 1
        ' Drawing counts for the segment arrays just filled: no arcs, one picture, and LineCount
        ' segments.
        ArcCount = 0
        PicCount = 1
        LineCount = Sepa + 4
        ' Error number 6 is raised by hand and the handler is entered before any file is opened,
        ' so a NaN run writes nothing and leaves CC unchanged.
        If Double.IsNaN(Area1) Then
            Err.Number = 6
            GoTo HELP1
        End If

        'データのファイルオープン
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
        '2つの口径、枝管の出力
        PrintLine(1, TAB(20), "＊＊＊　ト管_1展開データ　＊＊＊")
        PrintLine(1)
        Print(1, TAB(20), "1.口径1（主管）mm          D1= " & TxtD1.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        Print(1, TAB(20), "2.口径2（枝管）mm          D2= " & TxtD2.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "3.枝管長さ mm               L= " & TxtL.Text)
        PrintLine(1, TAB(20), "4.角度 ゜                   C= " & TxtC.Text)
        PrintLine(1, TAB(20), "5.口径分割数                S= " & TxtS.Text)
        PrintLine(1, TAB(20), "6.板厚 mm                   t= " & TxtT.Text)
        Print(1, TAB(20), "7.型紙用途                  ")
        If RadioButton3.Checked = True Then
            PrintLine(1, "[平板]")
        Else
            PrintLine(1, "[円筒]")
        End If
        ' Areas are in mm² from mm inputs; dividing by 100 gives the cm² shown in the label.
        PrintLine(1, TAB(20), "・D1開口展開面積 cm2　 " & " Area1= " & Format(Area1 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         " & "Weigth1= " & Format(Weigth1 / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・D2展開面積 cm2        " & "Area2= " & Format(Area2 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         " & "Weigth2= " & Format(Weigth2 / 1000, "####0.##") & "(" & MateN & ")")

        PrintLine(1)
        PrintLine(1, TAB(20), " No.", TAB(30), "X (mm) Y (mm)")
        For IC = 0 To 1
            PrintLine(1)
            If IC = 0 Then
                PrintLine(1, TAB(20), "＊＊　主管データ　＊＊")
                PrintLine(1, TAB(20), "・円周長 (mm)                  " & Format(DD1, "####0.0"))
            End If
            If IC = 1 Then
                PrintLine(1, TAB(20), "＊＊　枝管データ　＊＊")
            End If
            PrintLine(1)
            For IA = 0 To Sepa
                Print(1, TAB(20), Str(IA))
                PrintLine(1, TAB(30), Format(LENG(IC, IA), "####0.0"), TAB(50), Format(WIDE(IC, IA), "####0.0"))
            Next IA
        Next IC
        FileClose(1)
        ' The file is closed before Print_C so that every written line has been flushed.
        Print_C()

        ' Button3_Click refuses to draw until CC is nonzero.
        CC = 1
        '画面データの出力
        'データのファイルオープン

        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)

        '画面データの出力
        PrintLine(1, "FTokan1")
        ' The 2 and 6 match what follows: two radio pairs written as 1/0 flags, then six
        ' index/text pairs. The indices 0..5 match the Index cases in FTokan1_Activated.
        PrintLine(1, 2)
        PrintLine(1, 6)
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
        PrintLine(1, TxtC.Text)
        PrintLine(1, 4)
        PrintLine(1, TxtS.Text)
        PrintLine(1, 5)
        PrintLine(1, TxtT.Text)
        FileClose(1)
    ' Set only after both files are written.
    File_S = 1
    Exit Sub
    ' Shared error exit for the whole method; it reports Err.Number and returns focus to the first
    ' input.
    HELP1: Err_Message(Err.Number)
        TxtD1.Focus()

    End Sub
    '配置、展開図
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' DOut_Check sets Flagp and the method quits when it is 0; then CC must show a finished
        ' calculation. The DXF uses LENG, WIDE and Sepa from the last Button1 run, not the current
        ' text boxes.
        On Error GoTo ERR1
        '出力範囲チェック

        Call DOut_Check()
        If Flagp = 0 Then Exit Sub

        '計算済みチェック
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If

        ' Ac and Bc hold each segment's line coefficients; HLENG and HWIDE hold the points where
        ' neighbouring lines intersect.
        ReDim Ac(1, Sepa)
        ReDim Bc(1, Sepa)
        ReDim HLENG(1, Sepa)
        ReDim HWIDE(1, Sepa)

        ' Yay is zeroed here, so the DXF geometry has no vertical offset.
        Yay = 0
        Call Start()
        II = 0
        Call DXF_Kaishi()
        Layer = "0-0"
        ' These locals hide the form-level X1, Y1, X2 and Y2 arrays inside this method.
        Dim X, Y, X1, X2, Y1, Y2 As Double
        Dim IA As Short

        '平面図
        '主管寸法線
        For IA = 0 To Sepa - 1
            X = LENG(II, IA) + DD1 / 2
            Y = WIDE(II, IA) + Yay
            X1 = LENG(II, IA + 1) + DD1 / 2
            Y1 = WIDE(II, IA + 1) + Yay
            Call DXF_Line(Layer, X, Y, X1, Y1)
            ' DXF_Katamuki_1 leaves Aconst and Bconst, used below as y = A·x + B in unshifted LENG
            ' coordinates. They must be copied before the next call overwrites them.
            Call DXF_Katamuki_1(LENG(II, IA), WIDE(II, IA), LENG(II, IA + 1), WIDE(II, IA + 1))
            Ac(II, IA) = Aconst
            Bc(II, IA) = Bconst
        Next IA

        X = DD1 / 2
        Y = 0
        X1 = DD1 / 2
        Y1 = WIDEXmax(II) + Yay * 2
        Call DXF_Line_d(Layer, X, Y, X1, Y1)

        X = 0
        Y = 0
        X1 = DD1
        Y1 = 0
        Call DXF_Line(Layer, X, Y, X1, Y1)

        X = 0
        Y = WIDEXmax(II) + Yay * 2
        X1 = DD1
        Y1 = WIDEXmax(II) + Yay * 2
        Call DXF_Line(Layer, X, Y, X1, Y1)

        X = 0
        Y = 0
        X1 = 0
        Y1 = WIDEXmax(II) + Yay * 2
        Call DXF_Line(Layer, X, Y, X1, Y1)

        X = DD1
        Y = 0
        X1 = DD1
        Y1 = WIDEXmax(II) + Yay * 2
        Call DXF_Line(Layer, X, Y, X1, Y1)
        '展開図
        '交線算出
        HLENG(II, 0) = (Bc(II, 0) - Bc(II, Sepa - 1)) / (Ac(II, Sepa - 1) - Ac(II, 0))
        HWIDE(II, 0) = (Ac(II, 0) * HLENG(II, 0)) + Bc(II, 0)
        For IA = 0 To Sepa - 2
            ' Each interior point is where segment IA's line meets segment IA+1's line: x =
            ' (B₂-B₁)/(A₁-A₂).
            HLENG(II, IA + 1) = (Bc(II, IA + 1) - Bc(II, IA)) / (Ac(II, IA) - Ac(II, IA + 1))
            HWIDE(II, IA + 1) = (Ac(II, IA) * HLENG(II, IA + 1)) + Bc(II, IA)
        Next IA
        HLENG(II, Sepa) = (Bc(II, 0) - Bc(II, Sepa - 1)) / (Ac(II, Sepa - 1) - Ac(II, 0))
        HWIDE(II, Sepa) = (Ac(II, Sepa - 1) * HLENG(II, Sepa)) + Bc(II, Sepa - 1)
        '線の描画
        For IA = 0 To Sepa - 1
            X = HLENG(II, IA) + DD1 / 2
            Y = HWIDE(II, IA) + Yay
            X1 = HLENG(II, IA + 1) + DD1 / 2
            Y1 = HWIDE(II, IA + 1) + Yay
            Call DXF_Line_p(Layer, X, Y, X1, Y1)
        Next IA

        ' Frame enlarged by ToolPass on every side, drawn with the _p line routine like the
        ' contour.
        X = -ToolPass
        Y = -ToolPass
        X1 = DD1 + ToolPass
        Y1 = -ToolPass
        Call DXF_Line_p(Layer, X, Y, X1, Y1)
        X = -ToolPass
        Y = WIDEXmax(II) + Yay * 2 + ToolPass
        X1 = DD1 + ToolPass
        Y1 = WIDEXmax(II) + Yay * 2 + ToolPass
        Call DXF_Line_p(Layer, X, Y, X1, Y1)
        X = -ToolPass
        Y = -ToolPass
        X1 = -ToolPass
        Y1 = WIDEXmax(II) + Yay * 2 + ToolPass
        Call DXF_Line_p(Layer, X, Y, X1, Y1)
        X = DD1 + ToolPass
        Y = -ToolPass
        X1 = DD1 + ToolPass
        Y1 = WIDEXmax(II) + Yay * 2 + ToolPass
        Call DXF_Line_p(Layer, X, Y, X1, Y1)

        ' With Outp 0 the main and branch drawings go to separate outputs; otherwise both are
        ' written to one.
        If Outp = 0 Then
            Call DXF_End()
            II = 1
            Call DXF_Kaishi()
        End If
        II = 1

        Layer = "0-1"

        '平面図
        '枝管寸法線
        For IA = 0 To Sepa - 1
            X = LENG(II, IA)
            Y = WIDE(II, IA) + Yay
            X1 = LENG(II, IA + 1)
            Y1 = WIDE(II, IA + 1) + Yay
            Call DXF_Line(Layer, X, Y, X1, Y1)
            Call DXF_Katamuki_1(LENG(II, IA), WIDE(II, IA), LENG(II, IA + 1), WIDE(II, IA + 1))
            Ac(II, IA) = Aconst
            Bc(II, IA) = Bconst
        Next IA

        X = LENG(II, 0)
        Y = 0
        X1 = LENG(II, 0)
        Y1 = WIDE(II, 0) + Yay
        Call DXF_Line(Layer, X, Y, X1, Y1)

        X = LENG(II, Sepa)
        Y = 0
        X1 = LENG(II, Sepa)
        Y1 = WIDE(II, Sepa) + Yay
        Call DXF_Line(Layer, X, Y, X1, Y1)

        X = (LENG(II, Sepa) - LENG(II, 0)) / 2
        Y = 0
        X1 = (LENG(II, Sepa) - LENG(II, 0)) / 2
        Y1 = WIDE(II, Int(Sepa / 2)) + Yay
        Call DXF_Line_d(Layer, X, Y, X1, Y1)

        X = LENG(II, 0)
        Y = 0
        X1 = LENG(II, Sepa)
        Y1 = 0
        Call DXF_Line(Layer, X, Y, X1, Y1)

        '展開図
        '交線算出
        HLENG(II, 0) = (ToolPass * (II = 1))
        HWIDE(II, 0) = (Ac(II, 0) * HLENG(II, 0)) + Bc(II, 0)
        For IA = 0 To Sepa - 2
            HLENG(II, IA + 1) = (Bc(II, IA + 1) - Bc(II, IA)) / (Ac(II, IA) - Ac(II, IA + 1))
            HWIDE(II, IA + 1) = (Ac(II, IA) * HLENG(II, IA + 1)) + Bc(II, IA)
        Next IA
        ' Likewise LENG(1,Sepa)+ToolPass, so the contour extends ToolPass past both ends.
        HLENG(II, Sepa) = LENG(II, Sepa) - (ToolPass * (II = 1))
        HWIDE(II, Sepa) = (Ac(II, Sepa - 1) * HLENG(II, Sepa)) + Bc(II, Sepa - 1)
        '線の描画
        For IA = 0 To Sepa - 1
            X = HLENG(II, IA)
            Y = HWIDE(II, IA) + Yay
            X1 = HLENG(II, IA + 1)
            Y1 = HWIDE(II, IA + 1) + Yay
            Call DXF_Line_p(Layer, X, Y, X1, Y1)
        Next IA

        ' Side lines run from -ToolPass up to the contour's end heights.
        X = HLENG(II, 0)
        Y = -ToolPass
        X1 = HLENG(II, 0)
        Y1 = HWIDE(II, 0) + Yay
        Call DXF_Line_p(Layer, X, Y, X1, Y1)

        X = HLENG(II, Sepa)
        Y = -ToolPass
        X1 = HLENG(II, Sepa)
        Y1 = HWIDE(II, Sepa) + Yay
        Call DXF_Line_p(Layer, X, Y, X1, Y1)

        X = HLENG(II, 0)
        Y = 0
        X1 = HLENG(II, Sepa)
        Y1 = 0

        ' Baseline moved down by ToolPass to meet the side lines.
        Call DXF_Line_p(Layer, X, Y - ToolPass, X1, Y1 - ToolPass)

        Call DXF_End()
        '作成完了通知前面表示
        Call DXFKakidashi()
        Exit Sub

ERR1:   Err_Message(Err.Number)

    End Sub

    Private Sub FTokan1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' TxtSg and TxtTg are the same defaults that TxtS_LostFocus falls back to.
        PictureBox1.Image = Image.FromFile(Path & "manual/tokan1.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    '***************************電卓関係*********************
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

        ' Every calculator label sends its box's TabIndex and text through Index and Cald.
        ' FTokan1_Activated writes the result back, which relies on the boxes' TabIndex values
        ' matching its cases 0..5.
        Index = TxtD1.TabIndex
        Cald = TxtD1.Text
        Calc()
    End Sub

    Private Sub FTokan1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Cases 6 and 7 restore radio pairs from the Cald and Caldr strings, using implicit
        ' Boolean conversion.
        Select Case Index
            Case 0
                TxtD1.Text = Cald
                TxtD1.Focus()
            Case 1
                TxtD2.Text = Cald
                TxtD2.Focus()
            Case 2
                TxtL.Text = Cald
                TxtL.Focus()
            Case 3
                TxtC.Text = Cald
                TxtC.Focus()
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
        ' Index 99 matches no case, so activations that do not come from a calculator label leave
        ' the boxes unchanged.
        Cald = "0"
        Index = 99
    End Sub


    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtD2.TabIndex
        Cald = TxtD2.Text
        Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtL.TabIndex
        Cald = TxtL.Text
        Calc()
    End Sub

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click
        Index = TxtC.TabIndex
        Cald = TxtC.Text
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

    '***************************小数点ロストフォーカス関係*********************


    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        ' Like the other LostFocus handlers, this one sends the text through Atai and Go_Calc and
        ' writes it back. The division count is then checked again by TxtS_Check through Scheck.
        Atai = TxtS.Text
        Go_Calc()
        TxtS.Text = Atai

        '  枝管数が左右対称の奇数の場合

        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        ' If TxtS_Check sets Scheck to 0 for an entry, empty or not, the box is reset to the default
        ' TxtSg.
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If

    End Sub

    Private Sub TxtC_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC.LostFocus
        Atai = TxtC.Text
        Go_Calc()
        TxtC.Text = Atai

    End Sub

    Private Sub TxtD1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus

        Atai = TxtD1.Text
        Go_Calc()
        TxtD1.Text = Atai

    End Sub

    Private Sub TxtD2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus

        Atai = TxtD2.Text
        Go_Calc()
        TxtD2.Text = Atai

    End Sub

    Private Sub TxtL_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtL.LostFocus

        Atai = TxtL.Text
        Go_Calc()
        TxtL.Text = Atai

    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus

        Atai = TxtT.Text
        Go_Calc()
        TxtT.Text = Atai

    End Sub
    '***************************マウスムーブ*********************

    Private Sub FTokan1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Every MouseMove handler sets MFlag (9 for the form, 2 for text boxes, 1 for labels, 5
        ' for the picture) and then shows the Massage text that Go_Massage produces.
        MFlag = 9
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    '入力メッセージマウスムーブ
    Private Sub TxtD1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtC_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtL_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtL.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    '電卓関係のラベルマウスムーブ
    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label10_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub


    Private Sub KEIJYOU()
        ' Builds nine preview segments in row 0 of the form-level arrays from D1, D2, the angle
        ' and the length. The thickness and division count are not used.
        Fk.Hide()
        Dim DDA, DDB, CR, DDC As Double
        Dim DDD, DDE, DDM, DDI, DDJ, DDX, DDY As Double
        DDA = Val(TxtD1.Text)
        DDB = Val(TxtD2.Text)
        CR = Val(TxtC.Text) * 3.14159265358979 / 180
        DDC = Val(TxtL.Text)
        DDX = DDA * 3


        '図面配置座標計算
        ReDim X1(0, 8)
        ReDim X2(0, 8)
        ReDim Y1(0, 8)
        ReDim Y2(0, 8)
        '作図座標計算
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
        ' Scale from the larger of three main-pipe diameters and D1 plus the branch rise. Example:
        ' D1=200, L=300, C=45° gives 600 vs 412, so Red=3. With L=0, Red stays 1.
        If DDC <> 0 Then
            If DDX > DDA + DDC * Math.Sin(CR) Then
                Red = DDX / 200
            Else
                Red = (DDA + DDC * Math.Sin(CR)) / 200
            End If
        End If
        '作図座標計算
        DDM = 125 * Red
        DDD = Math.Tan(CR)
        DDE = DDA
        A1 = Math.Tan(CR)
        ' The two branch edge lines share slope tan(CR) and are offset by half of D2 measured
        ' across the incline.
        B1 = DDA + DDB / 2 / Math.Cos(CR)
        A2 = Math.Tan(CR)
        B2 = DDA - DDB / 2 / Math.Cos(CR)

        ' DDI is the slope perpendicular to the branch, and DDJ places that line at the branch
        ' end.
        DDI = -Math.Tan((3.14159265358979 / 2) - CR)
        DDJ = DDA + (DDC / Math.Sin(CR))
        A = 0
        B = DDA

        DDY = DDM - ((DDX * 2) / 3)
        '座標計算
        X1(0, 0) = DDM - (DDX / 2)
        Y1(0, 0) = DDM * 2
        X2(0, 0) = DDM + (DDX / 2)
        Y2(0, 0) = DDM * 2
        X1(0, 1) = X1(0, 0)
        Y1(0, 1) = DDM * 2 - DDA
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
        ' Edge start is where it crosses y=D1 (A=0, B=D1); its end is where it crosses the
        ' perpendicular end line.
        X1(0, 4) = (B1 - B) / (A - A1)
        Y1(0, 4) = A * X1(0, 4) + B
        X2(0, 4) = (DDJ - B1) / (A1 - DDI)
        Y2(0, 4) = DDI * X2(0, 4) + DDJ
        ' Model y increases upward, so each point is shifted right by DDM+DDY and flipped with
        ' DDM·2-y.
        X1(0, 4) = DDM + DDY + X1(0, 4)
        Y1(0, 4) = DDM * 2 - Y1(0, 4)
        X2(0, 4) = DDM + DDY + X2(0, 4)
        Y2(0, 4) = DDM * 2 - Y2(0, 4)
        X1(0, 5) = (B2 - B) / (A - A2)
        Y1(0, 5) = A * X1(0, 5) + B
        X2(0, 5) = (DDJ - B2) / (A2 - DDI)
        Y2(0, 5) = DDI * X2(0, 5) + DDJ
        X1(0, 5) = DDM + DDY + X1(0, 5)
        Y1(0, 5) = DDM * 2 - Y1(0, 5)
        X2(0, 5) = DDM + DDY + X2(0, 5)
        Y2(0, 5) = DDM * 2 - Y2(0, 5)
        X1(0, 6) = X2(0, 4)
        Y1(0, 6) = Y2(0, 4)
        X2(0, 6) = X2(0, 5)
        Y2(0, 6) = Y2(0, 5)
        ' Branch axis: runs from the main centre line at D1/2 to the end line.
        X1(0, 7) = ((DDE - (DDA / 2)) / (A - DDD))
        Y1(0, 7) = A * X1(0, 7) + (DDA / 2)
        X2(0, 7) = (DDJ - DDE) / (DDD - DDI)
        Y2(0, 7) = DDI * X2(0, 7) + DDJ
        X1(0, 7) = DDM + DDY + X1(0, 7)
        Y1(0, 7) = DDM * 2 - Y1(0, 7)
        X2(0, 7) = DDM + DDY + X2(0, 7)
        Y2(0, 7) = DDM * 2 - Y2(0, 7)
        X1(0, 8) = X1(0, 0)
        Y1(0, 8) = DDM * 2 - (DDA / 2)
        X2(0, 8) = X2(0, 0)
        Y2(0, 8) = Y1(0, 8)


        ' Preview counts for the Fk display.
        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 6
        DotCounts = 8
        Fk.Show()

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

        ' Clicking the picture redraws the preview from the current text boxes, without needing a
        ' calculation first.
        Call KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub


End Class
