' Lays out the flat pattern of a joint between two circles of diameters D1 and D2 that lie in
' perpendicular planes, offset by L1 and L2. The calculate button turns the six inputs into 2S+1
' three-dimensional edge lengths and unrolls them into a strip of triangles whose points go to XX
' and YY. It then sums the area, writes a report file and a saved-input file, and sets CC. The DXF
' button needs CC set and reuses XX and YY, storing each outline edge as a line y = Ac·x + Bc and
' crossing neighbouring lines to form the bend loop. Label clicks and the Activated event pass
' field text to and from a calculator through Index and Cald, lost-focus handlers route text
' through Go_Calc, and clicking the picture shows a five-line sketch of the inputs.
Option Explicit On

Imports System.Math

Public Class FIento1

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        '「閉じる」ボタンクリック時に発生するイベント

        Me.Close()   'フォーム終了

    End Sub

    ''' <summary>
    ''' Builds the flat pattern in stages: it corrects the diameters by the thickness and samples S
    ''' points on each circle. It joins those points pairwise into 3D lengths, then unrolls them
    ''' triangle by triangle through Zahyou_Keisan2 and Zahyou_Keisan1. Those routines hand back the
    ''' new point in Ans1/Ans2, a carried value in Ans3 and an area piece in Ans4.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '「計算」ボタンクリック時に発生するイベント

        Dim D1 As Double         '縮小ＰＩＰＥの大径 (D1) 
        Dim D2 As Double         '縮小ＰＩＰＥの小径 (D2) 

        Dim A As Double
        Dim RR1 As Double        '上筒分割寸法 (DL1) 
        Dim RR2 As Double        '下筒分割寸法 (DL2) 

        Dim Snh As Double

        Dim i As Short

        ' Any runtime error below jumps to Err_Rtn5, which shows the message and returns focus to
        ' the D1 field.
        On Error GoTo Err_Rtn5

        Area = 0         '展開面積      (Area)
        Sepa = Val(TxtS.Text)           '口径分割数   (Sepa)
        Thick = Val(TxtT.Text)           '板厚          (Thick)
        ' Sepa must be read before these local arrays are sized; each holds one more slot than the
        ' 2S+1 lengths (indices 0 to 2S) that are used.
        Dim DXYZl(Sepa * 2 + 1) As Double
        Dim DXYZR(Sepa * 2 + 1) As Double
        ' The shared arrays are resized to the current S on every run, dropping the previous
        ' result; XX/YY receive the 2S+3 unrolled points and X1..Y2 the line list.
        ReDim Ac(0, Sepa * 2 + 1), Bc(0, Sepa * 2 + 1)
        ReDim HXX(0, Sepa * 2 + 2), HYY(0, Sepa * 2 + 2)
        ReDim Xza(1, Sepa + 1), Yza(1, Sepa + 1), Zza(1, Sepa + 1)
        ReDim XX(0, Sepa * 2 + 4), YY(0, Sepa * 2 + 4)
        ReDim X1(0, Sepa * 4 + 5), Y1(0, Sepa * 4 + 5)
        ReDim X2(0, Sepa * 4 + 5), Y2(0, Sepa * 4 + 5)
        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        ' A single placeholder arc entry; ArcCount is set to 0 further down.
        Xa(0) = 0 : Ya(0) = 0 : W(0) = 10 : H(0) = 10 : Startangle(0) = 0 : Sweepangle(0) = 0

        '縮小ＰＩＰＥ情報計算開始
        If RadioButton1.Checked = True Then
            D1 = Val(TxtD1.Text) - Thick        '縮小ＰＩＰＥの大径 (D1) 
            D2 = Val(TxtD2.Text) - Thick        '縮小ＰＩＰＥの小径 (D2) 
        Else
            D1 = Val(TxtD1.Text) + Thick        '縮小ＰＩＰＥの大径 (D1) 
            D2 = Val(TxtD2.Text) + Thick        '縮小ＰＩＰＥの小径 (D2) 
        End If
        ' Arc length of one of the S divisions, πD/S; for D1 = 198 and S = 12 this is about 51.8.
        ' RR1 is passed to Zahyou_Keisan1 and RR2 to Zahyou_Keisan2.
        RR1 = D1 * 3.14159265358979 / Sepa        '上筒分割寸法 (DL1) 
        RR2 = D2 * 3.14159265358979 / Sepa        '下筒分割寸法 (DL2) 
        ' A is the angle step 2π/S, so i = 0 and i = S give the same point and each sampled circle
        ' closes on itself.
        A = 2 * 3.14159265358979 / Sepa
        For i = 0 To Sepa
            ' The D1 circle lies in the Y–Z plane, starting at Y = L1 and reaching L1 + D1 at i =
            ' S/2; the D2 circle in the next loop lies in the X–Z plane, starting at X = L2.
            Yza(0, i) = Val(TxtL1.Text) + D1 / 2 * (1 - Cos(A * i))
            Zza(0, i) = D1 / 2 * Sin(A * i)
        Next i
        For i = 0 To Sepa
            Xza(0, i) = Val(TxtL2.Text) + D2 / 2 * (1 - Cos(A * i))
            Zza(1, i) = D2 / 2 * Sin(A * i)
        Next i

        For i = 0 To Sepa
            ' Even slot 2i is the distance from D1 point i to D2 point i and odd slot 2i+1 from D1
            ' point i to D2 point i+1, so the lengths zigzag between the circles. This pass holds
            ' only the X and Z parts. The odd slot is skipped at i = S because there is no point
            ' S+1.
            DXYZl(i * 2) = Sqrt((Zza(0, i) - Zza(1, i)) ^ 2 + Xza(0, i) ^ 2)
            If i < Sepa Then DXYZl(i * 2 + 1) = Sqrt((Zza(0, i) - Zza(1, (i + 1))) ^ 2 + Xza(0, (i + 1)) ^ 2)
        Next i

        For i = 0 To Sepa
            ' Adds the Y of the D1 point to get the true 3D length. At i = 0 both Z values are 0,
            ' so DXYZR(0) = √(L2² + L1²), e.g. 500 for L1 = 300 and L2 = 400.
            DXYZR(i * 2) = Sqrt(DXYZl(i * 2) ^ 2 + Yza(0, i) ^ 2)
            If i < Sepa Then DXYZR(i * 2 + 1) = Sqrt(DXYZl(i * 2 + 1) ^ 2 + Yza(0, i) ^ 2)
        Next i

        '縮小ＰＩＰＥ情報計算終了
        XX(0, 0) = 0 : YY(0, 0) = 0
        ' The first length becomes a base edge on the X axis from point 0. Point 2 repeats point
        ' 0, and the outline and line list below treat 0 and 2 as the same corner.
        XX(0, 1) = DXYZR(0) : YY(0, 1) = 0
        ' The first triangle starts with 0 for the carried value Snh and for its start point, and
        ' Area starts from this triangle's Ans4.
        Zahyou_Keisan2(DXYZR(0), DXYZR(1), RR2, 0, 0, 0) : Snh = Ans3 : Area = Ans4
        XX(0, 2) = 0 : YY(0, 2) = 0
        XX(0, 3) = Ans1 : YY(0, 3) = Ans2

        ' Each pass with odd i unrolls a triangle with RR1 from point i+2, producing point i+3,
        ' then one with RR2 from point i+3, producing point i+4, feeding Snh forward each time.
        ' The RR2 step is skipped on the last pass because its second length would be index 2S+1,
        ' which is never computed. S = 12 thus gives 24 triangles and points 0 to 26.
        For i = 1 To Sepa * 2 Step 2
            Zahyou_Keisan1(DXYZR(i), DXYZR(i + 1), RR1, Snh, XX(0, i + 2), YY(0, i + 2)) : Snh = Ans3 : Area = Area + Ans4
            XX(0, i + 3) = Ans1 : YY(0, i + 3) = Ans2
            If i < Sepa * 2 - 1 Then Zahyou_Keisan2(DXYZR(i + 1), DXYZR(i + 2), RR2, Snh, XX(0, i + 3), YY(0, i + 3)) : Snh = Ans3 : Area = Area + Ans4 : XX(0, i + 4) = Ans1 : YY(0, i + 4) = Ans2
        Next i

        ' Runs once the area total is final; the report below prints Weigth / 1000 as kg.
        WeigthCalc()             '重量計算

        ' Point 0 is (0, 0) and is included in the scan, so the result does not depend on these
        ' starting values.
        XMAX = 0 : YMAX = 0 : XMIN = 2000 : YMIN = 1000
        For i = 0 To Sepa * 2 + 2
            If XX(0, i) > XMAX Then XMAX = XX(0, i)
            If YY(0, i) > YMAX Then YMAX = YY(0, i)
            If XX(0, i) < XMIN Then XMIN = XX(0, i)
            If YY(0, i) < YMIN Then YMIN = YY(0, i)
        Next i
        ' LENGXX and WIDEXX equal the largest X and Y after the shift below, which moves the
        ' smallest X and Y to 5.
        LENGXX = XMAX - XMIN + 5 : WIDEXX = YMAX - YMIN + 5

        For i = 0 To Sepa * 2 + 2
            XX(0, i) = XX(0, i) - XMIN + 5 : YY(0, i) = YY(0, i) - YMIN + 5
        Next i

        ' Red is the larger extent over 100, e.g. LENGXX = 1005 and WIDEXX = 605 give REDX =
        ' 10.05, REDY = 6.05 and Red = 10.05.
        REDX = LENGXX / 100 : REDY = WIDEXX / 100        '外形寸法の設定
        If REDX > REDY Then
            Red = REDX
        Else
            Red = REDY
        End If

        ' Entries 0–2 are the first triangle (base 0–1, edge 2–3, edge 1–3). For each odd i the
        ' loop adds i+2→i+3 and i+1→i+3, and while a later RR2 triangle exists it also adds
        ' i+3→i+4 and i+2→i+4 from entry 2S+5 on. The highest entry used is 4S+2, inside the 4S+5
        ' range.
        X1(0, 0) = XX(0, 0) : Y1(0, 0) = YY(0, 0)
        X2(0, 0) = XX(0, 1) : Y2(0, 0) = YY(0, 1)
        X1(0, 1) = XX(0, 2) : Y1(0, 1) = YY(0, 2)
        X2(0, 1) = XX(0, 3) : Y2(0, 1) = YY(0, 3)
        X1(0, 2) = XX(0, 1) : Y1(0, 2) = YY(0, 1)
        X2(0, 2) = XX(0, 3) : Y2(0, 2) = YY(0, 3)
        For i = 1 To Sepa * 2 Step 2
            X1(0, i + 2) = XX(0, i + 2) : Y1(0, i + 2) = YY(0, i + 2)
            X2(0, i + 2) = XX(0, i + 3) : Y2(0, i + 2) = YY(0, i + 3)
            X1(0, i + 3) = XX(0, i + 1) : Y1(0, i + 3) = YY(0, i + 1)
            X2(0, i + 3) = XX(0, i + 3) : Y2(0, i + 3) = YY(0, i + 3)
            If i < Sepa * 2 - 2 Then
                X1(0, Sepa * 2 + i + 4) = XX(0, i + 3) : Y1(0, Sepa * 2 + i + 4) = YY(0, i + 3)
                X2(0, Sepa * 2 + i + 4) = XX(0, i + 4) : Y2(0, Sepa * 2 + i + 4) = YY(0, i + 4)
                X1(0, Sepa * 2 + i + 5) = XX(0, i + 2) : Y1(0, Sepa * 2 + i + 5) = YY(0, i + 2)
                X2(0, Sepa * 2 + i + 5) = XX(0, i + 4) : Y2(0, Sepa * 2 + i + 5) = YY(0, i + 4)
            End If
        Next i
        ArcCount = 0 : PicCount = 0 : LineCount = 4 * Sepa + 5        '図の外形寸法設定

        ' A zero area is sent to the error routine with code 6, so neither file is written and CC
        ' stays unchanged.
        If Area = 0 Then Err.Number = 6 : GoTo Err_Rtn5

        ' The report goes to BANKIN.TMP under Pathf; Area is in mm² and is printed divided by 100
        ' as cm².
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)        '一時ファイルオープン
        PrintLine(1, TAB(20), "＊＊　異径円筒連結_１展開データ　＊＊")        '展開データ印字
        PrintLine(1)
        ' Print leaves the line open, so the outer/inner tag that follows lands on the same line
        ' as D1.
        Print(1, TAB(20), "1.口径  mm                 D1= " & TxtD1.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "2.口径  mm                 D2= " & TxtD2.Text)
        PrintLine(1, TAB(20), "3.高さ  mm                 L1= " & TxtL1.Text)
        PrintLine(1, TAB(20), "4.ズレ  mm                 L2= " & TxtL2.Text)
        PrintLine(1, TAB(20), "5.口径分割数  　　          S= " & TxtS.Text)
        PrintLine(1, TAB(20), "6.板厚 mm                   t= " & TxtT.Text)
        PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・分割円弧長さ mm         DL1= " & Format(RR1, "####0.0"))
        PrintLine(1, TAB(20), "・分割円弧長さ mm         DL2= " & Format(RR2, "####0.0"))
        PrintLine(1)
        PrintLine(1, TAB(20), " No. L (mm)")

        ' Lists all 2S+1 unrolled lengths, indices 0 to 2S.
        For i = 0 To Sepa * 2
            Print(1, TAB(20), Format(i, "##0"))
            PrintLine(1, TAB(50), Format(DXYZR(i), "####0.0"))
        Next i
        FileClose(1)
        Print_C()
        ' CC = 1 lets the DXF button proceed; it is reached only after the report and Print_C have
        ' run.
        CC = 1
        ' SAVE.TMP holds the form name, a 1 and the count 6. Two flags follow, recording
        ' RadioButton1 and then RadioButton2. Then come six pairs of field number and raw text, in
        ' the order D1, D2, L1, L2, S, t.
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)        'データ保存用ファイル作成
        PrintLine(1, "FIento1")        '保存ファイル印字
        PrintLine(1, 1)                'File_Sの内容を指す
        PrintLine(1, 6)                '繋ぎ項目数
        If RadioButton1.Checked = True Then
            PrintLine(1, 1)                '使用端末数
            PrintLine(1, 0)                '大小判定
        Else
            PrintLine(1, 0)                '使用端末数
            PrintLine(1, 1)                '大小判定
        End If
        PrintLine(1, 0)                '繋ぎＰ１
        PrintLine(1, TxtD1.Text)        'データ値１
        PrintLine(1, 1)                '繋ぎＰ２
        PrintLine(1, TxtD2.Text)        'データ値２
        PrintLine(1, 2)                '繋ぎＰ３
        PrintLine(1, TxtL1.Text)        'データ値３
        PrintLine(1, 3)                '繋ぎＰ４
        PrintLine(1, TxtL2.Text)        'データ値４
        PrintLine(1, 4)                '繋ぎＰ５
        PrintLine(1, TxtS.Text)        'データ値５
        PrintLine(1, 5)                '繋ぎＰ６
        PrintLine(1, TxtT.Text)        'データ値６
        FileClose(1)
        File_S = 1
        Exit Sub
Err_Rtn5:
        Err_Message(Err.Number)        'エラーメッセージ表示
        TxtD1.Focus()        '縮小ＰＩＰＥの大径アクティブ表示
    End Sub

    ''' <summary>
    ''' Writes the DXF from the last calculation's points. Outline edges go on layer 0-0 and are
    ''' also stored as lines y = Ac·x + Bc, while edges between the two sides are drawn with
    ''' DXF_Line_d only. Neighbouring stored lines are then crossed to give the loop on layer 0-1.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim i As Short

        '「データ出力」ボタンクリック時に発生するイベント

        On Error GoTo Err_Cmd3
        ' Flagp = 0 from DOut_Check stops here; CC = 0 means no calculation has run, so CalCheck
        ' is called instead of producing output.
        DOut_Check()        'データ出力可 OK? の確認
        If Flagp = 0 Then Exit Sub
        If CC = 0 Then CalCheck() : Exit Sub

        Start()

        '上面及び下面外形線
        II = 0 : DXF_Kaishi()        'DXF開始

        Layer = "0-0"                        '外形線      (0-0) 
        DXF_Line(Layer, XX(0, 0), YY(0, 0), XX(0, 1), YY(0, 1))
        DXF_Katamuki_2(XX(0, 0), YY(0, 0), XX(0, 1), YY(0, 1))
        Ac(0, 0) = Aconst : Bc(0, 0) = Bconst
        DXF_Line_d(Layer, XX(0, 2), YY(0, 2), XX(0, 3), YY(0, 3))
        DXF_Line(Layer, XX(0, 1), YY(0, 1), XX(0, 3), YY(0, 3))
        DXF_Katamuki_2(XX(0, 1), YY(0, 1), XX(0, 3), YY(0, 3))
        Ac(0, 1) = Aconst : Bc(0, 1) = Bconst

        ' Ac/Bc slots run around the outline in order: slot 0 is 0–1, slot 1 is 1–3 and Int(i/2+2)
        ' is edge i+2→i+4. Slot S+1 is the closing edge 2S+1→2S+2, and 2S+1−Int(i/2) is edge
        ' i+1→i+3 counted backwards. Slot 2S+1 is therefore 2–4, which meets slot 0 at point 0/2.
        For i = 1 To Sepa * 2 Step 2
            ' Edge i+2→i+3 crosses between the sides and is interior, except on the last pass
            ' where it closes the outline and takes slot S+1.
            If i <> Sepa * 2 - 1 Then DXF_Line_d(Layer, XX(0, i + 2), YY(0, i + 2), XX(0, i + 3), YY(0, i + 3))
            If i = Sepa * 2 - 1 Then DXF_Line(Layer, XX(0, i + 2), YY(0, i + 2), XX(0, i + 3), YY(0, i + 3)) : DXF_Katamuki_2(XX(0, i + 2), YY(0, i + 2), XX(0, i + 3), YY(0, i + 3)) : Ac(0, Sepa + 1) = Aconst : Bc(0, Sepa + 1) = Bconst
            DXF_Line(Layer, XX(0, i + 1), YY(0, i + 1), XX(0, i + 3), YY(0, i + 3))
            DXF_Katamuki_1(XX(0, i + 1), YY(0, i + 1), XX(0, i + 3), YY(0, i + 3))
            Ac(0, (Sepa * 2 + 1 - Int(i / 2))) = Aconst : Bc(0, (Sepa * 2 + 1 - Int(i / 2))) = Bconst
            If i < Sepa * 2 - 2 Then
                DXF_Line_d(Layer, XX(0, i + 3), YY(0, i + 3), XX(0, i + 4), YY(0, i + 4))
                DXF_Line(Layer, XX(0, i + 2), YY(0, i + 2), XX(0, i + 4), YY(0, i + 4))
                DXF_Katamuki_2(XX(0, i + 2), YY(0, i + 2), XX(0, i + 4), YY(0, i + 4))
                Ac(0, (Int(i / 2 + 2))) = Aconst : Bc(0, (Int(i / 2 + 2))) = Bconst
            End If
        Next i

        '内部曲げ線設定
        Layer = "0-1"        '内部曲げ線  (0-1) 
        ' Each corner is where two consecutive stored lines cross, x = (B1 − B2)/(A2 − A1), y =
        ' A·x + B. Corner 0 uses the first and last slots and corners 1 to 2S+1 use slots i and
        ' i+1, giving 2S+2 corners. Equal slopes make the divisor 0 and yield an infinite or NaN
        ' coordinate rather than an error.
        HXX(0, 0) = (Bc(0, 0) - Bc(0, Sepa * 2 + 1)) / (Ac(0, Sepa * 2 + 1) - Ac(0, 0)) : HYY(0, 0) = Ac(0, 0) * HXX(0, 0) + Bc(0, 0)
        For i = 0 To Sepa * 2
            HXX(0, i + 1) = (Bc(0, i + 1) - Bc(0, i)) / (Ac(0, i) - Ac(0, i + 1)) : HYY(0, i + 1) = Ac(0, i + 1) * HXX(0, i + 1) + Bc(0, i + 1)
        Next i

        ' Joins the corners in order; the single call after the loop closes the loop back to
        ' corner 0.
        For i = 0 To Sepa * 2
            DXF_Line_p(Layer, HXX(0, i), HYY(0, i), HXX(0, i + 1), HYY(0, i + 1))
        Next i
        DXF_Line_p(Layer, HXX(0, Sepa * 2 + 1), HYY(0, Sepa * 2 + 1), HXX(0, 0), HYY(0, 0))        '内部曲げ線         
        DXF_End()        'ＤＸＦシーケンスの終り

        '上面及び下面 DXFデータ書出し　終了
        DXFKakidashi()        'DXF書き出し

        Exit Sub
Err_Cmd3:
        Err_Message(Err.Number)        'エラーメッセージ表示
    End Sub

    Private Sub FIento1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The diagram is loaded from the manual folder under Path; S and t start from the shared
        ' defaults TxtSg and TxtTg.
        PictureBox1.Image = System.Drawing.Image.FromFile(Path & "manual/iento1.gif")
        TxtS.Text = TxtSg : TxtT.Text = TxtTg
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        '電卓関係
        Index = TxtD1.TabIndex
        Cald = TxtD1.Text
        Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        '電卓関係
        Index = TxtD2.TabIndex
        Cald = TxtD2.Text
        Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        '電卓関係
        Index = TxtL1.TabIndex
        Cald = TxtL1.Text
        Calc()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        '電卓関係
        Index = TxtL2.TabIndex
        Cald = TxtL2.Text
        Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        '電卓関係
        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        '電卓関係
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Calc()
    End Sub

    Private Sub FIento1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        '電卓関係
        Select Case Index
            Case 0
                TxtD1.Text = Cald
                TxtD1.Focus()

            Case 1
                TxtD2.Text = Cald
                TxtD2.Focus()

            Case 2
                TxtL1.Text = Cald
                TxtL1.Focus()

            Case 3
                TxtL2.Text = Cald
                TxtL2.Focus()

            Case 4
                TxtS.Text = Cald
                TxtS.Focus()

            Case 5
                TxtT.Text = Cald
                TxtT.Focus()

            Case 6
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr

        End Select
        Cald = "0"
        ' Index 99 matches no case, so later activations leave the fields alone until a label is
        ' clicked again.
        Index = 99
    End Sub

    Private Sub TxtS_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        'おまかせシステム関係
        Atai = TxtS.Text
        Go_Calc()        'おまかせシステム
        TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        TxtS_Check()        '分割数の条件チェック
        ' The test reads Scheck after TxtS_Check has run; a rejected entry, blank or not, gets focus
        ' back and falls back to TxtSg.
        If Scheck = 0 Then
            TxtS.Focus()        '口径分割数アクティブ表示
            TxtS.Text = TxtSg
        End If

    End Sub

    Private Sub TxtD1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus
        'おまかせシステム関係
        Atai = TxtD1.Text
        Go_Calc()        'おまかせシステム
        TxtD1.Text = Atai
    End Sub

    Private Sub TxtD2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus
        'おまかせシステム関係
        Atai = TxtD2.Text
        Go_Calc()        'おまかせシステム
        TxtD2.Text = Atai
    End Sub

    Private Sub TxtL1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtL1.LostFocus
        'おまかせシステム関係
        Atai = TxtL1.Text
        Go_Calc()        'おまかせシステム
        TxtL1.Text = Atai
    End Sub

    Private Sub TxtL2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtL2.LostFocus
        'おまかせシステム関係
        Atai = TxtL2.Text
        Go_Calc()        'おまかせシステム
        TxtL2.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        'おまかせシステム関係
        Atai = TxtT.Text
        Go_Calc()        'おまかせシステム
        TxtT.Text = Atai
    End Sub

    Private Sub FIento1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        'マウスポインタが隠れた時の処理
        MFlag = 9
        Go_Massage()        'マウスポインタ隠れメッセージ
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        'マウスポインタが隠れた時の処理
        MFlag = 1
        Go_Massage()        'マウスポインタ隠れメッセージ
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        'マウスポインタが隠れた時の処理
        MFlag = 1
        Go_Massage()        'マウスポインタ隠れメッセージ
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        'マウスポインタが隠れた時の処理
        MFlag = 1
        Go_Massage()        'マウスポインタ隠れメッセージ
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        'マウスポインタが隠れた時の処理
        MFlag = 1
        Go_Massage()        'マウスポインタ隠れメッセージ
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        'マウスポインタが隠れた時の処理
        MFlag = 1
        Go_Massage()        'マウスポインタ隠れメッセージ
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        'マウスポインタが隠れた時の処理
        MFlag = 1
        Go_Massage()        'マウスポインタ隠れメッセージ
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
        'マウスポインタが隠れた時の処理
        MFlag = 2
        Go_Massage()        'マウスポインタ隠れメッセージ
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove
        'マウスポインタが隠れた時の処理
        MFlag = 2
        Go_Massage()        'マウスポインタ隠れメッセージ
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtL1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtL1.MouseMove
        'マウスポインタが隠れた時の処理
        MFlag = 2
        Go_Massage()        'マウスポインタ隠れメッセージ
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtL2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtL2.MouseMove
        'マウスポインタが隠れた時の処理
        MFlag = 2
        Go_Massage()        'マウスポインタ隠れメッセージ
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        'マウスポインタが隠れた時の処理
        MFlag = 2
        Go_Massage()        'マウスポインタ隠れメッセージ
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        'マウスポインタが隠れた時の処理
        MFlag = 2
        Go_Massage()        'マウスポインタ隠れメッセージ
        TxtMassage.Text = Massage
    End Sub


    Private Sub KEIJYOU()
        Fk.Hide()
        Dim a, b As Double
        Dim l1, l2 As Double
        Dim BDD As Double
        a = Val(TxtD1.Text) : b = Val(TxtD2.Text)
        l1 = Val(TxtL1.Text) : l2 = Val(TxtL2.Text)
        ' ReDim discards the line list and arc entries left by a calculation.
        ReDim X1(0, 4), X2(0, 4), Y1(0, 4), Y2(0, 4), Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        Xa(0) = 0 : Ya(0) = 0 : W(0) = 100 : H(0) = 100 : Startangle(0) = 0 : Sweepangle(0) = 0
        Red = 1
        If l2 + b > l1 + a Then
            Red = (l2 + b) / 200
        Else
            Red = (l1 + a) / 200
        End If
        BDD = 125 * Red
        X1(0, 0) = 50 + l2 : Y1(0, 0) = 2 * BDD
        X2(0, 0) = 50 + l2 + b : Y2(0, 0) = 2 * BDD
        X1(0, 1) = 50 : Y1(0, 1) = 2 * BDD - l1
        X2(0, 1) = X1(0, 1) : Y2(0, 1) = 2 * BDD - l1 - a
        X1(0, 2) = X1(0, 0) : Y1(0, 2) = Y1(0, 0)
        X2(0, 2) = X1(0, 1) : Y2(0, 2) = Y1(0, 1)
        X1(0, 3) = X2(0, 0) : Y1(0, 3) = Y2(0, 0)
        X2(0, 3) = X2(0, 1) : Y2(0, 3) = Y2(0, 1)
        X1(0, 4) = X1(0, 0) + b / 2 : Y1(0, 4) = Y1(0, 0)
        X2(0, 4) = X1(0, 1) : Y2(0, 4) = Y2(0, 1) + a / 2
        ArcCount = 0 : DotCountr = 0 : PicCount = 0 : LineCount = 3 : DotCounts = 4
        Fk.Show()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        'マウスポインタが隠れた時の処理
        MFlag = 5
        Go_Massage()        'マウスポインタ隠れメッセージ
        TxtMassage.Text = Massage
    End Sub


End Class
