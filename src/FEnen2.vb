''' <summary>
''' Works out the flat development of the surface joining two circles of diameters D1 and D2, set a
''' height H apart with their centres offset by X, with S divisions per circle and plate thickness
''' t. Button1 computes element lengths between points on the two circles and unfolds them, triangle
''' by triangle, into the shared XX/YY arrays while summing Area. It then writes BANKIN.TMP and
''' SAVE.TMP and sets CC = 1. Button3 turns those same arrays into DXF output, so it needs a Button1
''' run first. Label clicks hand a field to Calc and the Activated handler copies the result back.
''' Clicking the picture box draws a side sketch through KEIJYOU.
''' </summary>
Public Class FEnen2
    ''' <summary>
    ''' Shows the guide image from Path and fills S and t with the defaults TxtSg and TxtTg.
    ''' </summary>
    Private Sub Enen2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '**   Enen2     画面設定    **

        PictureBox1.Image = Image.FromFile(Path & "manual/Enen2.gif")

        TxtS.Text = TxtSg
        TxtT.Text = TxtTg

    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        '**  　　閉じる 実行
        Close()
    End Sub
    ''' <summary>
    ''' The steps run in a fixed order: inputs, points on both circles, true element lengths,
    ''' unfolded points and Area, WeigthCalc, a shift to positive coordinates, the segment list, the
    ''' BANKIN.TMP report, Print_C, then SAVE.TMP. Each step reads arrays that the step before it
    ''' filled. Button3 later relies on XX, YY, Ac, Bc and Sepa as this run leaves them.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '**    計算　実行
        Dim WRk_Ball() As Double
        ' The counter is a Short, and loop limits reach Sepa * 2 + 2. A division count whose
        ' limits pass 32767 therefore raises an overflow, which lands in ErrorTxt.
        Dim WRk_BallI As Short
        ' DD1 and DD2 are the arc length of one division on the D10 and D20 circles. D10 and D20
        ' are the diameters after the thickness adjustment. KAKU carries Ans3 from each unfolding
        ' call into the next one.
        Dim DD1, DD2, SS1 As Double
        Dim D10, D20 As Double
        Dim KAKU As Double

        ' Any runtime error from here on skips the remaining steps, including the file writes, and
        ' goes to ErrorTxt.
        On Error GoTo ErrorTxt


        '******************* 口径分割数　セット **************
        Sepa = Val(TxtS.Text)
        '**************************************************************
        ReDim Xza(1, Sepa)
        ' Row 0 of Xza/Yza holds the D10 circle and row 1 the D20 circle. Columns run from 0 to
        ' Sepa, so Sepa + 1 points are stored, and point Sepa falls back on point 0 because its
        ' angle is a full turn.
        ReDim Yza(1, Sepa)
        ' WRk_Ball gets 2 * Sepa + 1 element lengths at slots 0..Sepa*2. Slot Sepa*2+1 is never
        ' written and stays 0.
        ReDim WRk_Ball(Sepa * 2 + 1)
        ' Ac and Bc get one slot per outline edge, 2 * Sepa + 2 in all. Button3 fills them.
        ReDim Ac(0, Sepa * 2 + 1)
        ReDim Bc(0, Sepa * 2 + 1)

        Area = 0
        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)

        ' RadioButton1, which the report tags as outer diameter, subtracts t from both diameters;
        ' otherwise t is added. For example, D1 = 500 with t = 6 gives 494 or 506.
        If RadioButton1.Checked = True Then
            D10 = Val(TxtD1.Text) - Thick
            D20 = Val(TxtD2.Text) - Thick
        Else
            D10 = Val(TxtD1.Text) + Thick
            D20 = Val(TxtD2.Text) + Thick
        End If

        '**************************************************************
        '                       ２２．４　Mod
        '**************************************************************
        '*************  ハ´イメンセキ    ***********

        DD1 = D10 * 3.14159265358979 / Sepa

        '******************* DD2 *********************

        DD2 = D20 * 3.14159265358979 / Sepa

        ' Only points 0..Sepa*2+2 of XX/YY are used. HXX/HYY receive the 2 * Sepa + 2 corner
        ' points that Button3 computes.
        ReDim XX(0, Sepa * 2 + 4)
        ReDim YY(0, Sepa * 2 + 4)
        ReDim HXX(0, Sepa * 2 + 2)
        ReDim HYY(0, Sepa * 2 + 2)
        ReDim Xa(0)
        ReDim Ya(0)
        ReDim W(0)
        ReDim H(0)
        ReDim Startangle(0)
        ReDim Sweepangle(0)
        ' A single arc entry with zero sweep is set here, and ArcCount is set to 0 further down.
        Xa(0) = 0
        Ya(0) = 0
        W(0) = 10
        H(0) = 10
        Startangle(0) = 0
        Sweepangle(0) = 0

        '----    ＬＤ４　セット       2008/2/21

        SS1 = (3.14159265358979 * 2) / Sepa

        '-----------   KEISAN    -------------------

        For WRk_BallI = 0 To Sepa
            ' Circle 0 is centred on the origin with radius D10 / 2, stepping by SS1 = 2π / Sepa.
            ' With Sepa = 12 that is 30° per point.
            Xza(0, WRk_BallI) = D10 / 2 * Math.Cos(WRk_BallI * SS1)
            Yza(0, WRk_BallI) = D10 / 2 * Math.Sin(WRk_BallI * SS1)
        Next WRk_BallI

        For WRk_BallI = 0 To Sepa
            ' Circle 1 uses the same angles, but its centre is moved by -X along x.
            Xza(1, WRk_BallI) = D20 / 2 * Math.Cos(WRk_BallI * SS1) - Val(TxtX.Text)
            Yza(1, WRk_BallI) = D20 / 2 * Math.Sin(WRk_BallI * SS1)
        Next WRk_BallI

        '   一段目データセット
        For WRk_BallI = 0 To Sepa
            ' Even slot 2i holds the plan distance from point i on circle 0 to point i on circle
            ' 1. For D10 = 400, D20 = 200 and X = 0, every even slot is 100.
            WRk_Ball(WRk_BallI * 2) = Math.Sqrt((Xza(1, WRk_BallI) - Xza(0, WRk_BallI)) ^ 2 + (Yza(1, WRk_BallI) - Yza(0, WRk_BallI)) ^ 2)
            '   一段目データセット
            If WRk_BallI < Sepa Then
                ' Odd slot 2i + 1 holds the diagonal from point i on circle 0 to point i + 1 on
                ' circle 1. The guard stops column i + 1 from passing Sepa.
                WRk_Ball(WRk_BallI * 2 + 1) = Math.Sqrt((Xza(1, WRk_BallI + 1) - Xza(0, WRk_BallI)) ^ 2 + (Yza(1, WRk_BallI + 1) - Yza(0, WRk_BallI)) ^ 2)
            End If
        Next WRk_BallI

        For WRk_BallI = 0 To Sepa * 2
            ' This turns each plan distance into a true length using the height. For example, 100
            ' in plan with H = 300 gives √(100² + 300²) ≈ 316.2.
            WRk_Ball(WRk_BallI) = Math.Sqrt((WRk_Ball(WRk_BallI) ^ 2 + Hight ^ 2))
        Next WRk_BallI

        ' The first element is laid along the x axis, from the origin (point 0) to (L0, 0) (point
        ' 1).
        XX(0, 0) = 0
        YY(0, 0) = 0

        XX(0, 1) = WRk_Ball(0)
        YY(0, 1) = 0

        ' The first triangle uses L0, L1, DD2, a start value of 0 and the origin as base point.
        ' Its results come back only through the shared Ans1..Ans4, so they are read at once,
        ' before the next call overwrites them.
        Zahyou_Keisan2(WRk_Ball(0), WRk_Ball(1), DD2, 0, 0, 0) '---------> 2nd-Go
        KAKU = Ans3
        Area = Ans4

        ' Point 2 repeats the origin. This lets the loop's pattern, where each call's base point
        ' sits at index i + 2, start from point 3.
        XX(0, 2) = 0
        YY(0, 2) = 0

        XX(0, 3) = Ans1
        YY(0, 3) = Ans2

        ' Each pass, with i = 1, 3, …, 2*Sepa−1, first unfolds with DD1 from point i+2 to point
        ' i+3, then with DD2 from point i+3 to point i+4, except on the last pass. With Sepa = 12
        ' that makes 1 + 12 + 11 = 24 triangles, and the last point is index 26.
        For WRk_BallI = 1 To Sepa * 2 Step 2

            Zahyou_Keisan1(WRk_Ball(WRk_BallI), WRk_Ball(WRk_BallI + 1), DD1, KAKU, XX(0, WRk_BallI + 2), YY(0, WRk_BallI + 2)) '---------> 1st-
            KAKU = Ans3
            Area = Area + Ans4

            XX(0, WRk_BallI + 3) = Ans1
            YY(0, WRk_BallI + 3) = Ans2

            ' On the last pass, the next Keisan2 would need WRk_Ball(Sepa*2+1), the slot that is
            ' never filled, so the call is skipped.
            If WRk_BallI < Sepa * 2 - 1 Then

                Zahyou_Keisan2(WRk_Ball(WRk_BallI + 1), WRk_Ball(WRk_BallI + 2), DD2, KAKU, XX(0, WRk_BallI + 3), YY(0, WRk_BallI + 3))  '---------> 2nd-Go
                KAKU = Ans3
                Area = Area + Ans4

                XX(0, WRk_BallI + 4) = Ans1
                YY(0, WRk_BallI + 4) = Ans2

            End If

        Next WRk_BallI

        ' This runs only after Area holds the sum of all 2 * Sepa triangles. The report prints the
        ' Weigth value afterwards.
        WeigthCalc()

        ' Point 0 is the origin, so XMIN and YMIN always end at 0 or below and XMAX and YMAX at 0
        ' or above. The large start values for the minimums never survive.
        XMAX = 0
        YMAX = 0
        XMIN = 2000
        YMIN = 1000

        For WRk_BallI = 0 To Sepa * 2 + 2
            If XX(0, WRk_BallI) > XMAX Then XMAX = XX(0, WRk_BallI)
            If YY(0, WRk_BallI) > YMAX Then YMAX = YY(0, WRk_BallI)
            If XX(0, WRk_BallI) < XMIN Then XMIN = XX(0, WRk_BallI)
            If YY(0, WRk_BallI) < YMIN Then YMIN = YY(0, WRk_BallI)
        Next WRk_BallI

        ' A 5 mm margin is added to each extent, matching the offset applied just below.
        LENGXX = XMAX - XMIN + 5
        WIDEXX = YMAX - YMIN + 5


        ' Every point is shifted so the smallest x and y become 5. For example, with XMIN = −120,
        ' a point at −120 moves to 5 and the origin moves to 125.
        For WRk_BallI = 0 To Sepa * 2 + 2
            XX(0, WRk_BallI) = XX(0, WRk_BallI) - XMIN + 5
            YY(0, WRk_BallI) = YY(0, WRk_BallI) - YMIN + 5
        Next WRk_BallI

        '*******************************************

        ReDim X1(0, Sepa * 4 + 3)
        ' X1/Y1 to X2/Y2 hold the start and end of each drawn segment, with Sepa * 4 + 4 slots.
        ReDim Y1(0, Sepa * 4 + 3)
        ReDim X2(0, Sepa * 4 + 3)
        ReDim Y2(0, Sepa * 4 + 3)

        ' Red is the larger extent divided by 100. For example, extents of 805 and 305 give Red =
        ' 8.05.
        REDX = LENGXX / 100
        REDY = WIDEXX / 100

        If REDX > REDY Then
            Red = REDX
        Else
            Red = REDY
        End If

        ' The three fixed segments are P0–P1, P2–P3 and P1–P3, which make up the first triangle's
        ' edges.
        X1(0, 0) = XX(0, 0)
        Y1(0, 0) = YY(0, 0)
        X2(0, 0) = XX(0, 1)
        Y2(0, 0) = YY(0, 1)

        X1(0, 1) = XX(0, 2)
        Y1(0, 1) = YY(0, 2)
        X2(0, 1) = XX(0, 3)
        Y2(0, 1) = YY(0, 3)

        X1(0, 2) = XX(0, 1)
        Y1(0, 2) = YY(0, 1)
        X2(0, 2) = XX(0, 3)
        Y2(0, 2) = YY(0, 3)

        ' For each i, segment i+2 is P(i+2)–P(i+3) and segment i+3 is P(i+1)–P(i+3). These cover
        ' segments 3 to 2*Sepa+2.
        For WRk_BallI = 1 To Sepa * 2 Step 2

            X1(0, WRk_BallI + 2) = XX(0, WRk_BallI + 2)
            Y1(0, WRk_BallI + 2) = YY(0, WRk_BallI + 2)
            X2(0, WRk_BallI + 2) = XX(0, WRk_BallI + 3)
            Y2(0, WRk_BallI + 2) = YY(0, WRk_BallI + 3)
            X1(0, WRk_BallI + 3) = XX(0, WRk_BallI + 1)
            Y1(0, WRk_BallI + 3) = YY(0, WRk_BallI + 1)
            X2(0, WRk_BallI + 3) = XX(0, WRk_BallI + 3)
            Y2(0, WRk_BallI + 3) = YY(0, WRk_BallI + 3)

            If WRk_BallI < Sepa * 2 - 1 Then
                ' The second triangle of the pair is stored from slot 2*Sepa+3 upward, as
                ' P(i+3)–P(i+4) and P(i+2)–P(i+4). The last slot filled is 4*Sepa.
                X1(0, Sepa * 2 + WRk_BallI + 2) = XX(0, WRk_BallI + 3)
                Y1(0, Sepa * 2 + WRk_BallI + 2) = YY(0, WRk_BallI + 3)
                X2(0, Sepa * 2 + WRk_BallI + 2) = XX(0, WRk_BallI + 4)
                Y2(0, Sepa * 2 + WRk_BallI + 2) = YY(0, WRk_BallI + 4)
                X1(0, Sepa * 2 + WRk_BallI + 3) = XX(0, WRk_BallI + 2)
                Y1(0, Sepa * 2 + WRk_BallI + 3) = YY(0, WRk_BallI + 2)
                X2(0, Sepa * 2 + WRk_BallI + 3) = XX(0, WRk_BallI + 4)
                Y2(0, Sepa * 2 + WRk_BallI + 3) = YY(0, WRk_BallI + 4)
            End If
        Next WRk_BallI

        ArcCount = 0
        PicCount = 0
        ' LineCount is set to Sepa * 4 + 3.
        LineCount = Sepa * 4 + 3

        ' A zero total area is sent to Err_Message as number 6. No files are written and CC is not
        ' set, so Button3 still refuses to output.
        If Area = 0 Then
            Err.Number = 6
            GoTo ErrorTxt
        End If

        '***********************************
        ' データ出力　BANKIN.TMP  作成
        '***********************************

        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)

        ' The report goes to BANKIN.TMP on file number 1, which is closed before Print_C is
        ' called.
        PrintLine(1, TAB(20), "＊＊＊　円円錐_２展開データ　＊＊＊")
        PrintLine(1)
        ' Print leaves the line open, so the outer or inner tag that follows lands on the same
        ' line as D1.
        Print(1, TAB(20), "1.口径  mm                 D1= " & TxtD1.Text)

        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If

        PrintLine(1, TAB(20), "2.口径  mm                 D2= " & TxtD2.Text)
        PrintLine(1, TAB(20), "3.高さ  mm                  H= " & TxtH.Text)
        PrintLine(1, TAB(20), "4.中心距離  mm              X= " & TxtX.Text)
        PrintLine(1, TAB(20), "5.口径分割数  　　          S= " & TxtS.Text)
        PrintLine(1, TAB(20), "6.板厚 mm                   t= " & TxtT.Text)
        ' Area in mm² divided by 100 gives cm², rounded to a whole number; for example, 123456 mm²
        ' prints as 1235. Weigth is divided by 1000 for the kg label.
        PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・分割円弧長さ mm          L1= " & Format(DD1, "####0.0"))
        PrintLine(1, TAB(20), "・分割円弧長さ mm          L2= " & Format(DD2, "####0.0"))
        PrintLine(1)
        PrintLine(1, TAB(20), " No. L (mm)")
        ' One row is written for each of the 2 * Sepa + 1 element lengths, with the index at
        ' column 20 and the length at column 50.
        For WRk_BallI = 0 To Sepa * 2
            Print(1, TAB(20), Format(WRk_BallI, "##0"))
            PrintLine(1, TAB(50), Format(WRk_Ball(WRk_BallI), "####0.0"))
        Next WRk_BallI

        FileClose(1)

        Print_C()

        '---------------------------------------

        '  *******   セーブデータ書き込み   *****

        CC = 1

        ' The save file holds the form name, the values 1 and 6, the two radio states as 1/0, then
        ' a code followed by a value for each input box.
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)

        PrintLine(1, "FEnen2")
        PrintLine(1, 1)
        PrintLine(1, 6)
        If RadioButton1.Checked = True Then
            PrintLine(1, 1)
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)
            PrintLine(1, 1)
        End If
        PrintLine(1, 0)
        ' The codes 0 to 5 written before D1, D2, H, X, S and t are the same codes
        ' FEnen2_Activated uses to pick the box to fill.
        PrintLine(1, TxtD1.Text)
        PrintLine(1, 1)
        PrintLine(1, TxtD2.Text)
        PrintLine(1, 2)
        PrintLine(1, TxtH.Text)
        PrintLine(1, 3)
        PrintLine(1, TxtX.Text)
        PrintLine(1, 4)
        PrintLine(1, TxtS.Text)
        PrintLine(1, 5)
        PrintLine(1, TxtT.Text)
        FileClose(1)
        ' File_S is set only after both files have closed without error. CC was already set to 1
        ' above, so Button3 can read this run's arrays.
        File_S = 1

        Exit Sub

' Every error in this handler, including the zero-area case, ends here and returns focus to D1.
ErrorTxt:
        Err_Message(Err.Number)
        TxtD1.Focus()

    End Sub
    ''' <summary>
    ''' Writes the unfolded strip and its outline to DXF using the XX/YY points Button1 left.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        '**    ＤＸＦファイル　データ出力　実行
        Dim WRk_BallI As Short

        On Error GoTo ErrorTxt

        ' DOut_Check must leave Flagp nonzero for output to go ahead.
        DOut_Check()

        If Flagp = 0 Then Exit Sub

        ' CC stays 0 until Button1 finishes, so without a calculation only CalCheck runs.
        If CC = 0 Then
            CalCheck()
            Exit Sub
        End If

        ' ＤＸＦファイル　データ出力

        Start()

        ' --------------------------------------
        'スカラップ　処理　開始

        II = 0

        'スカラップ開始

        DXF_Kaishi()
        ' Strip lines go on layer "0-0"; the outline built from Ac/Bc goes on "0-1".
        Layer = "0-0"

        ' 上口ライン
        DXF_Line(Layer, XX(0, 0), YY(0, 0), XX(0, 1), YY(0, 1))
        ' Each outline edge is drawn with DXF_Line, followed by a DXF_Katamuki call. The Aconst
        ' and Bconst that call leaves are copied into Ac/Bc right away, since the next call
        ' overwrites them.
        DXF_Katamuki_2(XX(0, 0), YY(0, 0), XX(0, 1), YY(0, 1))
        Ac(0, 0) = Aconst
        Bc(0, 0) = Bconst

        ' 二段目天井ライン
        DXF_Line_d(Layer, XX(0, 2), YY(0, 2), XX(0, 3), YY(0, 3))
        ' The internal edge P2–P3 goes through DXF_Line_d. The edge P1–P3 becomes outline slot 1.
        DXF_Line(Layer, XX(0, 1), YY(0, 1), XX(0, 3), YY(0, 3))
        DXF_Katamuki_2(XX(0, 1), YY(0, 1), XX(0, 3), YY(0, 3))
        Ac(0, 1) = Aconst
        Bc(0, 1) = Bconst

        ' Slots are filled so that consecutive indices are neighbouring outline edges: 0 and 1,
        ' then 2..Sepa from the Katamuki_2 edges, Sepa+1 from the last short edge, and
        ' Sepa+2..2*Sepa+1 from the Katamuki_1 edges in reverse.
        For WRk_BallI = 1 To Sepa * 2 Step 2

            If WRk_BallI <> Sepa * 2 - 1 Then
                ' 一段目天井ライン
                DXF_Line_d(Layer, XX(0, WRk_BallI + 2), YY(0, WRk_BallI + 2), XX(0, WRk_BallI + 3), YY(0, WRk_BallI + 3))
            Else
                ' 一段目天井ライン
                DXF_Line(Layer, XX(0, WRk_BallI + 2), YY(0, WRk_BallI + 2), XX(0, WRk_BallI + 3), YY(0, WRk_BallI + 3))
                DXF_Katamuki_2(XX(0, WRk_BallI + 2), YY(0, WRk_BallI + 2), XX(0, WRk_BallI + 3), YY(0, WRk_BallI + 3))
                Ac(0, Sepa + 1) = Aconst
                Bc(0, Sepa + 1) = Bconst
            End If

            ' 一段目天井ライン
            DXF_Line(Layer, XX(0, WRk_BallI + 1), YY(0, WRk_BallI + 1), XX(0, WRk_BallI + 3), YY(0, WRk_BallI + 3))
            DXF_Katamuki_1(XX(0, WRk_BallI + 1), YY(0, WRk_BallI + 1), XX(0, WRk_BallI + 3), YY(0, WRk_BallI + 3))
            ' The Katamuki_1 edges fill from the top slot downward. With Sepa = 3, i = 1, 3, 5
            ' gives slots 7, 6 and 5.
            Ac(0, Sepa * 2 + 1 - Int(WRk_BallI / 2)) = Aconst
            Bc(0, Sepa * 2 + 1 - Int(WRk_BallI / 2)) = Bconst

            If WRk_BallI < Sepa * 2 - 1 Then
                ' 天井ライン
                DXF_Line_d(Layer, XX(0, WRk_BallI + 3), YY(0, WRk_BallI + 3), XX(0, WRk_BallI + 4), YY(0, WRk_BallI + 4))
                ' 天井ライン
                DXF_Line(Layer, XX(0, WRk_BallI + 2), YY(0, WRk_BallI + 2), XX(0, WRk_BallI + 4), YY(0, WRk_BallI + 4))
                DXF_Katamuki_2(XX(0, WRk_BallI + 2), YY(0, WRk_BallI + 2), XX(0, WRk_BallI + 4), YY(0, WRk_BallI + 4))
                ' Int(i / 2 + 2) gives slots 2, 3, … up to Sepa. With Sepa = 3, i = 1 and 3 give
                ' slots 2 and 3.
                Ac(0, Int(WRk_BallI / 2 + 2)) = Aconst
                Bc(0, Int(WRk_BallI / 2 + 2)) = Bconst
            End If

        Next WRk_BallI

        Layer = "0-1"

        ' Each slot is treated as the line y = A·x + B. Two lines meet at x = (B1 − B0) / (A0 −
        ' A1). Corner 0 is where the first edge meets the last edge, slot 2*Sepa+1.
        HXX(0, 0) = (Bc(0, 0) - Bc(0, Sepa * 2 + 1)) / (Ac(0, Sepa * 2 + 1) - Ac(0, 0))
        HYY(0, 0) = Ac(0, 0) * HXX(0, 0) + Bc(0, 0)

        For WRk_BallI = 0 To Sepa * 2
            ' Corner k + 1 is where edges k and k + 1 meet. This gives corners 1 to 2*Sepa+1.
            HXX(0, WRk_BallI + 1) = (Bc(0, WRk_BallI + 1) - Bc(0, WRk_BallI)) / (Ac(0, WRk_BallI) - Ac(0, WRk_BallI + 1))
            HYY(0, WRk_BallI + 1) = Ac(0, WRk_BallI + 1) * HXX(0, WRk_BallI + 1) + Bc(0, WRk_BallI + 1)
        Next WRk_BallI

        ' These 2 * Sepa + 1 lines, plus the closing line after the loop, join the 2 * Sepa + 2
        ' corners into a closed polygon.
        For WRk_BallI = 0 To Sepa * 2
            DXF_Line_p(Layer, HXX(0, WRk_BallI), HYY(0, WRk_BallI), HXX(0, WRk_BallI + 1), HYY(0, WRk_BallI + 1))
        Next WRk_BallI
        DXF_Line_p(Layer, HXX(0, Sepa * 2 + 1), HYY(0, Sepa * 2 + 1), HXX(0, 0), HYY(0, 0))
        ' --------------------------------------

        DXF_End()

        ' DXFKakidashi is called after DXF_End has finished the output.
        DXFKakidashi()

        Exit Sub

ErrorTxt:
        Err_Message(Err.Number)

    End Sub
    ''' <summary>
    ''' The label handlers store the box's TabIndex in Index and its text in Cald before calling
    ''' Calc. FEnen2_Activated sends Cald back by that code, so the TabIndex of D1, D2, H, X, S and
    ''' t must be 0 to 5 in that order.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        '**    　D1 算出ラベルメニュー　実行

        Index = TxtD1.TabIndex
        Cald = TxtD1.Text
        Calc()

    End Sub
    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        '**    　D2 算出ラベルメニュー　実行
        Index = TxtD2.TabIndex
        Cald = TxtD2.Text
        Calc()

    End Sub
    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        '**    　H 算出ラベルメニュー　実行

        Index = TxtH.TabIndex
        Cald = TxtH.Text
        Calc()

    End Sub
    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        '**    　X 算出ラベルメニュー　実行
        Index = TxtX.TabIndex
        Cald = TxtX.Text
        Calc()

    End Sub
    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        '**    　S 算出ラベルメニュー　実行

        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Calc()

    End Sub
    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        '**    　T 算出ラベルメニュー　実行
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Calc()

    End Sub
    ''' <summary>
    ''' When the form regains focus after Calc, Index selects which box receives Cald. Code 6
    ''' restores the radio pair instead.
    ''' </summary>
    Private Sub FEnen2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        '*****************************************************************
        '     計算機からデータを取り込む
        '*****************************************************************

        Select Case Index
            Case 0
                '***     D1  でセット

                TxtD1.Text = Cald
                TxtD1.Focus()

            Case 1
                '***     D2  でセット

                TxtD2.Text = Cald
                TxtD2.Focus()

            Case 2
                '***     H  でセット

                TxtH.Text = Cald
                TxtH.Focus()

            Case 3
                '***     X  でセット

                TxtX.Text = Cald
                TxtX.Focus()

            Case 4
                '***     S  でセット

                TxtS.Text = Cald
                TxtS.Focus()

            Case 5
                '***     T  でセット

                TxtT.Text = Cald
                TxtT.Focus()

            ' Cald and Caldr are given straight to the two Checked properties.
            Case 6
                '***     外径ラジオボタン(0);内径ラジオボタン(1)  でセット

                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr

        End Select

        ' The reset to Index 99 matches no Case, so later activations leave the boxes alone until
        ' a label is clicked again.
        Cald = "0"
        Index = 99

    End Sub
    ''' <summary>
    ''' Each input box passes its text through Go_Calc using the shared Atai and writes Atai back.
    ''' This box is also checked for S afterwards.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        '*****************************************************************
        '          ＳＰテキストで　”ーー”　マイナス割り算　処理
        '          "ABC”の文字列を弾く
        '*****************************************************************

        Atai = TxtS.Text
        Go_Calc()
        TxtS.Text = Atai

        ' Scheck is set from the box text before TxtS_Check runs.
        Scheck = Val(TxtS.Text)

        TxtS_Check()

        ' Any text that Val reads as 0, an empty box too, such as "0" or "abc",
        ' is replaced with TxtSg and focus is kept.
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If

    End Sub
    Private Sub TxtD1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus
        '*****************************************************************
        '          ＳＰテキストで　”ーー”　マイナス割り算　処理
        '          "ABC”の文字列を弾く
        '*****************************************************************

        Atai = TxtD1.Text
        Go_Calc()
        TxtD1.Text = Atai

    End Sub
    Private Sub TxtD2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus
        '*****************************************************************
        '          ＳＰテキストで　”ーー”　マイナス割り算　処理
        '          "ABC”の文字列を弾く
        '*****************************************************************

        Atai = TxtD2.Text
        Go_Calc()
        TxtD2.Text = Atai

    End Sub
    Private Sub TxtH_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus
        '*****************************************************************
        '          ＳＰテキストで　”ーー”　マイナス割り算　処理
        '          "ABC”の文字列を弾く
        '*****************************************************************

        Atai = TxtH.Text
        Go_Calc()
        TxtH.Text = Atai

    End Sub
    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        '*****************************************************************
        '          ＳＰテキストで　”ーー”　マイナス割り算　処理
        '          "ABC”の文字列を弾く
        '*****************************************************************

        Atai = TxtT.Text
        Go_Calc()
        TxtT.Text = Atai

    End Sub
    Private Sub TxtX_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX.LostFocus
        '*****************************************************************
        '          ＳＰテキストで　”ーー”　マイナス割り算　処理
        '          "ABC”の文字列を弾く
        '*****************************************************************

        Atai = TxtX.Text
        Go_Calc()
        TxtX.Text = Atai

    End Sub
    ''' <summary>
    ''' MFlag picks the help text Go_Massage puts in Massage: 9 for the form, 2 for input boxes, 1
    ''' for labels and 5 for the picture box.
    ''' </summary>
    Private Sub FEnen2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        '*****************************************************************
        '          マウス移動　で　”F9:　ラジオボタンテキストボックス”値
        '           　へ　表示する
        '*****************************************************************

        '**   F9:　ラジオボタンテキストボックス　呼出し
        MFlag = 9
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub
    ''' <summary>
    ''' The handler below and those after it follow the same pattern, each with the code for its
    ''' kind of control.
    ''' </summary>
    Private Sub TxtD1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
        '*****************************************************************
        '          マウス移動　で　”F2:　計算入力データ”値
        '           　へ　表示する
        '*****************************************************************

        '**   F2:計算入力データテキストボックス　呼出し
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub
    Private Sub TxtD2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove
        '*****************************************************************
        '          マウス移動　で　”F2:　計算入力データ”値
        '           　へ　表示する
        '*****************************************************************

        '**   F2:計算入力データテキストボックス　呼出し
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub
    Private Sub TxtH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
        '*****************************************************************
        '          マウス移動　で　”F2:　計算入力データ”値
        '           　へ　表示する
        '*****************************************************************

        '**   F2:計算入力データテキストボックス　呼出し
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub
    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        '*****************************************************************
        '          マウス移動　で　”F2:　計算入力データ”値
        '           　へ　表示する
        '*****************************************************************

        '**   F2:計算入力データテキストボックス　呼出し
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub
    Private Sub TxtX_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX.MouseMove
        '*****************************************************************
        '          マウス移動　で　”F2:　計算入力データ”値
        '           　へ　表示する
        '*****************************************************************

        '**   F2:計算入力データテキストボックス　呼出し
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub
    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        '*****************************************************************
        '          マウス移動　で　”F1:　計算ラベルメニュー”値
        '           　へ　表示する
        '*****************************************************************

        '**   F1:計算ラベルメニュー　呼出し
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub
    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        '*****************************************************************
        '          マウス移動　で　”F1:　計算ラベルメニュー”値
        '           　へ　表示する
        '*****************************************************************

        '**   F1:計算ラベルメニュー　呼出し
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub
    Private Sub Label3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        '*****************************************************************
        '          マウス移動　で　”F1:　計算ラベルメニュー”値
        '           　へ　表示する
        '*****************************************************************

        '**   F1:計算ラベルメニュー　呼出し
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub
    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        '*****************************************************************
        '          マウス移動　で　”F1:　計算ラベルメニュー”値
        '           　へ　表示する
        '*****************************************************************

        '**   F1:計算ラベルメニュー　呼出し
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub
    Private Sub Label6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        '*****************************************************************
        '          マウス移動　で　”F1:　計算ラベルメニュー”値
        '           　へ　表示する
        '*****************************************************************

        '**   F1:計算ラベルメニュー　呼出し
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub
    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        '*****************************************************************
        '          マウス移動　で　”F1:　計算ラベルメニュー”値
        '           　へ　表示する
        '*****************************************************************

        '**   F1:計算ラベルメニュー　呼出し
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub
    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        '*****************************************************************
        '          マウス移動　で　”F2:　計算入力データ”値
        '           　へ　表示する
        '*****************************************************************

        '**   F2:計算入力データテキストボックス　呼出し
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub
    ''' <summary>
    ''' Builds a five-segment side sketch in X1..Y2 from the raw D1, D2, H and X, with no thickness
    ''' adjustment, and shows it through Fk. Button1 fills the same arrays and counts, so whichever
    ''' ran last decides what they hold.
    ''' </summary>
    Private Sub KEIJYOU()
        '******************
        '   形状図を描く
        '******************

        Dim End1 As Double
        Dim PCENTR As Double
        Dim LENGXX1 As Double
        Dim WIDEXX1 As Double
        Dim XMAXP As Double          'MAX 座標
        Dim XMINP As Double
        Dim D1, D2, X As Double

        Fk.Hide()

        Hight = Val(TxtH.Text)

        D1 = Val(TxtD1.Text)
        D2 = Val(TxtD2.Text)
        X = Val(TxtX.Text)
        ' XMAXP ends as max(D1/2 + X, D2/2) + max(D1/2 − X, D2/2). For example, D1 = 400, D2 = 200
        ' and X = 50 give 250 + 150 = 400.
        XMAXP = D1 / 2 + X
        LENGXX1 = D2 / 2

        XMINP = D1 / 2 - X
        WIDEXX1 = D2 / 2

        If XMAXP > LENGXX1 Then
            XMAXP = XMAXP
        Else
            XMAXP = LENGXX1
        End If

        If XMINP > WIDEXX1 Then
            XMAXP = XMAXP + XMINP
        Else
            XMAXP = XMAXP + WIDEXX1
        End If

        ReDim X1(0, 4)
        ReDim X2(0, 4)
        ReDim Y1(0, 4)
        ReDim Y2(0, 4)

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

        ' Red is set only when H is nonzero, as the larger of XMAXP and H divided by 200. For
        ' example, XMAXP = 600 and H = 300 give Red = 3 and End1 = 375, placing the top at y = 750
        ' and the bottom at y = 450.
        If Hight <> 0 Then
            If XMAXP > Hight Then
                Red = XMAXP / 200
            Else
                Red = Hight / 200
            End If
        End If

        End1 = 125 * Red

        If X = 0 Then
            PCENTR = XMAXP / 2     '外径寸法錐端面
        Else
            ' In VB arithmetic a True comparison becomes −1. So X < 0 gives PCENTR = D2/2, and X >
            ' 0 gives PCENTR = XMAXP − D2/2; for XMAXP = 400 and D2 = 200 that is 300.
            PCENTR = XMAXP / 2 + (X < 0) * (XMAXP / 2 - LENGXX1) - (X > 0) * (XMAXP / 2 - LENGXX1)
        End If

        ' The segments are: 0 is the D2 edge at the top, centred on PCENTR; 1 is the D1 edge H
        ' lower, centred on PCENTR − X; 2 and 3 are the sides; 4 joins the two centres.
        X1(0, 0) = PCENTR - D2 / 2
        Y1(0, 0) = 2 * End1
        X2(0, 0) = PCENTR + D2 / 2
        Y2(0, 0) = 2 * End1

        X1(0, 1) = PCENTR - D1 / 2 - X
        Y1(0, 1) = 2 * End1 - Hight
        X2(0, 1) = PCENTR + D1 / 2 - X
        Y2(0, 1) = 2 * End1 - Hight

        X1(0, 2) = PCENTR - D2 / 2
        Y1(0, 2) = 2 * End1
        X2(0, 2) = PCENTR - D1 / 2 - X
        Y2(0, 2) = 2 * End1 - Hight

        X1(0, 3) = PCENTR + D2 / 2
        Y1(0, 3) = 2 * End1
        X2(0, 3) = PCENTR + D1 / 2 - X
        Y2(0, 3) = 2 * End1 - Hight

        X1(0, 4) = PCENTR
        Y1(0, 4) = 2 * End1
        X2(0, 4) = PCENTR - X
        Y2(0, 4) = 2 * End1 - Hight

        ' LineCount is 3 and DotCounts is 4, and no arcs or pictures are set.
        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 3
        DotCounts = 4

        Fk.Show()

    End Sub
    ''' <summary>
    ''' Clicking the guide image redraws the sketch from the current box values.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

        KEIJYOU()

    End Sub
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        '*****************************************************************
        '          マウス移動　で　”F5:　PictureBox”値
        '           　へ　表示する
        '*****************************************************************

        '**   F5:PictureBox　呼出し
        MFlag = 5
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub
End Class
