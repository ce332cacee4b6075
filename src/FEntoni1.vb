' Turns a pipe diameter, a crossing angle, a division count, a plate thickness and two option
' choices into the unrolled outline of a cylinder cut along a curve, which the report header calls
' a two-piece elbow. Button1 fills the shared LENG/WIDE arrays, the preview line arrays and Ac/Bc,
' writes BANKIN.TMP and SAVE.TMP, and sets CC to 1. Button3 refuses to run while CC is 0. It then
' reuses LENG, WIDE and Sepa to write a DXF outline plus a second outline spaced by ToolPass.
' Label clicks and the Activated event pass values to and from the calculator through Index and
' Cald, and the picture box draws a fixed sample sketch.
Imports System.Math

Public Class FEntoni1

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the whole calculation and fills every array that Button3 and the preview read later.
    ''' Any runtime error, or a NaN area, jumps to Err_.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error GoTo Err_ 'エラー処理開始
        '-------  展開寸法の計算を行う
        Dim L As Double 'レデュサの大径
        Dim M As Double 'レデュサの小径
        Dim Ht As Double 'レデュサの高さ
        Dim Sfi As Double '交差部Ｓ分割素角度
        Dim ZX As Double '分割素円周展開長
        Dim HJ As Double '分割素平板状の中間部傾斜高さ
        Dim i As Short 'For...Nextカウンター

        Area = 0 '合計面積の初期化
        Sepa = Val(TxtS.Text) '分割数
        Thick = Val(TxtT.Text) '板厚

        ' Both arrays run from 0 to Sepa, so they hold Sepa+1 points. Point Sepa sits at angle 2π
        ' and so gets the same width as point 0.
        ReDim LENG(0, Sepa) '展開長を格納する配列を再定義
        ReDim WIDE(0, Sepa) '展開幅を格納する配列を再定義

        'ローカル宣言
        Dim xm(Sepa) As Double '交差部中間部高さを格納する配列
        Dim ym(Sepa) As Double '交差部中間部展開長を格納する配列
        ReDim Ac(0, Sepa) '交差部中間部傾斜勾配を格納する配列
        ReDim Bc(0, Sepa) '交差部中間部縦軸切片を格納する配列

        '計算値用の配列を再定義
        ReDim HLENG(0, Sepa)
        ReDim HWIDE(0, Sepa)

        'プレビュー用始点・終点
        ReDim X1(0, Sepa + 3)
        ' Preview line slots: 0 to Sepa-1 are the outline segments, Sepa is the centre line,
        ' Sepa+1 the left edge, Sepa+2 the right edge and Sepa+3 the bottom line.
        ReDim Y1(0, Sepa + 3)
        ReDim X2(0, Sepa + 3)
        ReDim Y2(0, Sepa + 3)

        'プレビュー配列を解放
        ReDim Xa(0)
        ' A single arc entry with zero sweep is kept; ArcCount is set to 0 further down.
        ReDim Ya(0)
        ReDim W(0)
        ReDim H(0)
        ReDim Startangle(0)
        ReDim Sweepangle(0)

        'プレビュー用配列に値を代入
        Xa(0) = 0 '隅Ｒ中心のX座標
        Ya(0) = 0 '隅Ｒ中心のY座標
        W(0) = 10 '隅Ｒ円の横径（プレビューにて内部処理で使用）
        H(0) = 10 '隅Ｒ円の縦径（プレビューにて内部処理で使用）
        Startangle(0) = 0 '隅Rの始点
        Sweepangle(0) = 0 '隅Rの掃引角

        ' The outer-diameter basis gives L = D - t, M = D and Ht = D - 2t. The inner basis shifts
        ' all three up by 2t. For D = 100 and t = 2 with the outer basis: L = 98, M = 100, Ht =
        ' 96.
        If RadioButton1.Checked = True Then
            L = Val(TxtD.Text) - Thick '寸法基準が外径を指示の場合
            M = Val(TxtD.Text)
            Ht = Val(TxtD.Text) - Thick * 2
        Else
            L = Val(TxtD.Text) + Thick '寸法基準が内径を指示の場合
            M = Val(TxtD.Text) + Thick * 2
            Ht = Val(TxtD.Text)
        End If

        If RadioButton3.Checked = True Then '型紙用途が平板の場合
            ' The development length is a full circumference. A flat template uses L and a
            ' cylinder template uses M, so for the example the flat length is 98π ≈ 307.9.
            DD = L * 3.14159265358979
        Else '型紙用途が円筒の場合
            DD = M * 3.14159265358979
        End If

        ' With Sepa = 12, each step is 30°, and ZX ≈ 307.9 / 12 ≈ 25.66 mm along the length.
        Sfi = 2 * 3.14159265358979 / (Sepa) '分割素角度
        ZX = DD / (Sepa) '分割素円周展開長
        HJ = 0 '中間部傾斜高さ

        ' With HJ at 0, A reduces to 1 / Tan(C/2), where C is in degrees. For C = 90, Tan(45°) =
        ' 1, so A = 1.
        A = ((L / Tan(Val(TxtC.Text) / 2 * 3.14159265358979 / 180) * 2 - HJ) / 2) / L

        For i = 0 To Sepa
            If i = 0 Then
                LENG(0, i) = 0
            Else
                LENG(0, i) = LENG(0, i - 1) + ZX
            End If
            ' Example with A = 1, M = 100, Ht = 96: at i = 0, xm = 0 and ym = 50 - 48 = 2. At i =
            ' 6 (180°), xm = 100 and ym = 98.
            xm(i) = A * (M / 2) * (1 - Cos(i * Sfi))
            ym(i) = A * (M / 2 - Ht / 2 * Cos(i * Sfi))

        Next i

        For i = 0 To Sepa
            ' Each width is the smaller of the two curves at that point. In the example that is 0
            ' at i = 0 and 98 at i = 6.
            If xm(i) > ym(i) Then
                WIDE(0, i) = ym(i) '素点の展開幅=素点の中間部展開位相基準長の内、小径レデュサの展開位相基準長を採用
            Else
                WIDE(0, i) = xm(i) '素点の展開幅=素点の中間部展開位相基準長の内、大径レデュサの展開位相基準長を採用
            End If
        Next i

        '合計面積の計算
        For i = 0 To Sepa - 1
            ' Trapezoid rule: each strip of width ZX adds ZX·(w_i + w_{i+1})/2, giving an area in
            ' mm².
            Area = Area + ZX * (WIDE(0, i) + (WIDE(0, i + 1) - WIDE(0, i)) / 2)
        Next i

        ' WeigthCalc is called only after Area holds the full sum.
        WeigthCalc()

        LENGXX = LENG(0, 0) '展開長の初期値を代入
        WIDEXX = WIDE(0, 0) '展開幅の初期値を代入

        '-------  展開長の最大値と展開幅の最大値を求める
        For i = 0 To Sepa
            ' LENG only grows, so LENGXX ends as LENG(0, Sepa). WIDEXX is the largest width
            ' anywhere.
            If LENG(0, i) > LENGXX Then
                LENGXX = LENG(0, i)
            End If
            If WIDE(0, i) > WIDEXX Then
                WIDEXX = WIDE(0, i)
            End If
        Next i

        '-------  描画時の倍率を求める
        '<<X方向の縮小比１この場合、ｍｍに対し１％=0.01>>
        REDX = LENGXX / 100
        '<<Y方向の縮小比１この場合、ｍｍに対し１％=0.01>>
        REDY = WIDEXX / 100

        ' 描画時の比例縮小率を求める
        If REDX > REDY Then
            ' Red is the larger of the two extents divided by 100. In the example REDX ≈ 3.08 and
            ' REDY = 0.98, so the length decides the scale.
            Red = REDX
        Else
            Red = REDY
        End If

        ' Every outline point is shifted by +1 in x and by +21 in y, which lifts the curve 20
        ' above a baseline at y = 1. When this loop exits, i equals Sepa, and the four fixed lines
        ' below are indexed from there.
        For i = 0 To Sepa - 1

            X1(0, i) = CSng(LENG(0, i) + 1)
            Y1(0, i) = CSng(WIDE(0, i) + 20 + 1)
            X2(0, i) = CSng(LENG(0, i + 1) + 1)
            Y2(0, i) = CSng(WIDE(0, i + 1) + 20 + 1)
        Next i

        ' The centre line runs at half the development length, from the baseline up to the width
        ' at point Int(Sepa/2).
        X1(0, i) = CSng((LENG(0, Sepa) - LENG(0, 0)) / 2 + 1)
        Y1(0, i) = 1
        X2(0, i) = CSng((LENG(0, Sepa) - LENG(0, 0)) / 2 + 1)
        Y2(0, i) = CSng(WIDE(0, Int(Sepa / 2)) + 21)

        ' The left edge runs from the baseline at y = 1 up to y = 21, where the outline starts.
        X1(0, i + 1) = 1
        Y1(0, i + 1) = 1
        X2(0, i + 1) = 1
        Y2(0, i + 1) = 21

        ' The right edge is drawn the same way at the far end of the length.
        X1(0, i + 2) = CSng(LENG(0, Sepa) + 1)
        Y1(0, i + 2) = 1
        X2(0, i + 2) = CSng(LENG(0, Sepa) + 1)
        Y2(0, i + 2) = 21

        ' The bottom line joins the feet of both edges along y = 1.
        X1(0, i + 3) = 1
        Y1(0, i + 3) = 1
        X2(0, i + 3) = CSng(LENG(0, Sepa) + 1)
        Y2(0, i + 3) = 1

        ArcCount = 0
        PicCount = 0
        ' Sepa outline segments plus four fixed lines give Sepa + 4 entries, indexed 0 to Sepa +
        ' 3.
        LineCount = Sepa + 3

        '-------  面積のエラー処理
        If Double.IsNaN(Area) Then
            ' A NaN area is treated as error 6 and goes through the same handler as a runtime
            ' error.
            Err.Number = 6
            GoTo Err_
        End If

        '-------  数値計算結果をファイル出力
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
        ' The text report echoes the raw text-box entries, then the area, the weight and one X/Y
        ' row for each point 0 to Sepa.
        PrintLine(1, TAB(20), "＊＊　円筒の二片エルボ_1展開データ　＊＊")
        PrintLine(1)
        Print(1, TAB(20), "1.配管口径 mm               D= " & TxtD.Text)
        If RadioButton1.Checked = True Then '外径寸法の場合
            PrintLine(1, "(外径）")
        Else '内径寸法の場合
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "2.交差角度 ゜               C= " & TxtC.Text)
        PrintLine(1, TAB(20), "3.口径分割数                S= " & TxtS.Text)
        PrintLine(1, TAB(20), "4.板厚 mm                   t= " & TxtT.Text)
        Print(1, TAB(20), "5.型紙用途                  ")
        If RadioButton3.Checked = True Then
            PrintLine(1, "[平板]")
        Else
            PrintLine(1, "[円筒]")
        End If
        ' Dividing by 100 turns mm² into cm², printed with no decimals.
        PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1)
        PrintLine(1, TAB(20), " No.", TAB(30), "X (mm) Y (mm)") '見出し印字

        For i = 0 To Sepa
            Print(1, TAB(20), Format(i, "##0"))
            PrintLine(1, TAB(30), Format(LENG(0, i), "####0.0"), TAB(50), Format(WIDE(0, i), "####0.0"))
        Next i

        FileClose(1)

        '-------  円筒二片_1のデータ印字
        Print_C()

        '-------  図面を作成するため、ダイヤログ上の書き込みを行う。
        CC = 1

        '-------  ファイルのオープンと、書き込み
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        ' SAVE.TMP holds the form name and two fixed numbers. Next come the two radio-button pairs
        ' as 1/0 lines. Last come the D, C, S and T entries, each preceded by 0 to 3, the same
        ' order as the cases in FEntoni1_Activated.
        PrintLine(1, "FEntoni1")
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
        PrintLine(1, TxtD.Text)
        PrintLine(1, 1)
        PrintLine(1, TxtC.Text)
        PrintLine(1, 2)
        PrintLine(1, TxtS.Text)
        PrintLine(1, 3)
        PrintLine(1, TxtT.Text)

        FileClose(1)

        File_S = 1

        Exit Sub
        '-------  以下エラー処理
Err_:   Call Err_Message(Err.Number)
        ' On error, Err_Message reports the code and focus goes back to the diameter box. CC is
        ' not set in this case.
        TxtD.Focus()
    End Sub


    ''' <summary>
    ''' Writes the DXF drawing from the arrays left by Button1. It uses the same +1/+21 offsets as
    ''' the preview lines.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        'エラー処理開始
        On Error GoTo Err_

        Call DOut_Check()
        If Flagp = 0 Then
            Exit Sub
        End If

        ' CC is 0 until Button1 has reached its file output. Until then, CalCheck is called
        ' instead and nothing is drawn.
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If
        '-------  ＤＸＦ出力をする。

        '-------  ＤＸＦ出力処理開始
        Call Start()

        II = 0
        Dim i As Short

        Call DXF_Kaishi() 'ＤＸＦ開始コードの書き込み

        Layer = "0-0"

        ' Each outline segment is drawn on layer "0-0". The slope and intercept that
        ' DXF_Katamuki_1 returns for the segment from point i to point i+1 are kept in Ac/Bc for
        ' the second outline.
        For i = 0 To Sepa - 1

            X1t = LENG(0, i) + 1
            Y1t = WIDE(0, i) + 20 + 1 '外形線の描画
            X2t = LENG(0, i + 1) + 1
            Y2t = WIDE(0, i + 1) + 20 + 1
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

            Call DXF_Katamuki_1(LENG(0, i), WIDE(0, i), LENG(0, i + 1), WIDE(0, i + 1)) 'メインデータのi,i+1点と交差する直線の展開データを計算
            Ac(0, i) = Aconst '展開データの各直線の傾斜勾配
            Bc(0, i) = Bconst '展開データの各直線の縦軸切片

        Next i

        X1t = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1
        Y1t = 1
        X2t = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1
        Y2t = WIDE(0, Int(Sepa / 2)) + 21 '中心線の描画
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        X1t = 1
        Y1t = 1
        X2t = 1
        Y2t = 21    '左端線の描画
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = LENG(0, Sepa) + 1
        Y1t = 1
        X2t = LENG(0, Sepa) + 1
        Y2t = 21
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t) '右端線の描画

        X1t = 1
        Y1t = 1
        X2t = LENG(0, Sepa) + 1
        Y2t = 1
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t) '下部線の描画

        ' The second outline goes on layer "0-1" and is drawn with DXF_Line_p.
        Layer = "0-1"

        '-------  隅Ｒに添って移動する金型を算出

        '先ずは座標計算位相基点０の座標を求めて落とす
        HLENG(0, 0) = -ToolPass
        ' The first point is placed ToolPass to the left of x = 0, on segment 0's line.
        HWIDE(0, 0) = Ac(0, 0) * HLENG(0, 0) + Bc(0, 0)

        '他の座標計算位相基点２～座標計算位相基点Ｎの座標を作る
        For i = 0 To Sepa - 2
            ' Each inner point is where the lines of segments i and i+1 cross: x = (b2 − b1)/(a1 −
            ' a2). For y = x and y = −x + 10 this gives x = 10/2 = 5 and y = 5.
            HLENG(0, i + 1) = (Bc(0, i + 1) - Bc(0, i)) / (Ac(0, i) - Ac(0, i + 1))
            HWIDE(0, i + 1) = (Ac(0, i) * HLENG(0, i + 1)) + Bc(0, i)
        Next i

        '先ずは座標計算位相基点Ｎの座標を求めて落とす
        HLENG(0, Sepa) = LENG(0, Sepa) + ToolPass
        ' The last point is placed ToolPass past the end of the length, on the last segment's
        ' line.
        HWIDE(0, Sepa) = Ac(0, Sepa - 1) * HLENG(0, Sepa) + Bc(0, Sepa - 1)

        For i = 0 To Sepa - 1
            X1t = HLENG(0, i) + 1
            Y1t = HWIDE(0, i) + 20 + 1 '外形線の描画
            X2t = HLENG(0, i + 1) + 1
            Y2t = HWIDE(0, i + 1) + 20 + 1
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next i

        ' The edges and bottom of this outline are moved out by ToolPass, left and down. The left
        ' edge rises to the first point's height.
        X1t = 1 - ToolPass
        Y1t = 1 - ToolPass
        X2t = 1 - ToolPass
        Y2t = 20 + 1 + HWIDE(0, 0)    '左端線の描画
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        X1t = HLENG(0, Sepa) + 1
        Y1t = 1 - ToolPass
        X2t = HLENG(0, Sepa) + 1
        Y2t = HWIDE(0, Sepa) + 20 + 1
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t) '右端線の描画

        X1t = 1 - ToolPass
        Y1t = 1 - ToolPass
        X2t = HLENG(0, Sepa) + 1
        Y2t = 1 - ToolPass
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t) '下部線の描画

        ' DXF_End closes the entity data before DXFKakidashi is called.
        Call DXF_End()
        Call DXFKakidashi()

        Exit Sub
Err_:   Call Err_Message(Err.Number)
    End Sub

    ''' <summary>
    ''' Loads the help picture and fills the division and thickness boxes from TxtSg and TxtTg.
    ''' </summary>
    Private Sub FEntoni1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Image = Image.FromFile(Path & "manual/entoni1.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    ''' <summary>
    ''' Stores the box's TabIndex in Index and its text in Cald, then opens the calculator. The
    ''' result comes back in FEntoni1_Activated.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = TxtD.TabIndex
        Cald = TxtD.Text
        Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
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

    ''' <summary>
    ''' Index picks which control receives Cald when the form is active again. Cases 4 and 5 set a
    ''' radio pair from Cald and Caldr.
    ''' </summary>
    Private Sub FEntoni1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        '-------  電卓機能で求めた結果を、該当項目に返す
        Select Case Index
            Case 0
                TxtD.Text = Cald
                TxtD.Focus()
            Case 1
                TxtC.Text = Cald
                TxtC.Focus()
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

        ' Resetting Cald to "0" and Index to 99 means later activations match no case, so nothing
        ' is overwritten.
        Cald = "0" '値を戻す
        Index = 99
    End Sub

    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        '-------  TxtS.textに値が入ったら計算式に飛ぶ

        Atai = TxtS.Text
        ' Go_Calc works on Atai, and the result is written back to the box.
        Go_Calc()
        TxtS.Text = Atai
        ' TxtS_Check runs on the numeric value held in Scheck.
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        ' An entry that Val reads as 0, a blank one too, keeps the focus here and puts TxtSg back.
        If Scheck = 0 Then
            TxtS.Focus() '再フォーカスセット
            TxtS.Text = TxtSg
        End If
    End Sub

    ''' <summary>
    ''' Same Go_Calc round trip as TxtS, but without the zero check.
    ''' </summary>
    Private Sub TxtC_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC.LostFocus
        '-------  TxtC.textに値が入ったら計算式に飛ぶ
        Atai = TxtC.Text
        Go_Calc()
        TxtC.Text = Atai
    End Sub

    Private Sub TxtD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD.LostFocus
        '-------  TxtD.textに値が入ったら計算式に飛ぶ
        Atai = TxtD.Text
        Go_Calc()
        TxtD.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        '-------  TxtT.textに値が入ったら計算式に飛ぶ
        Atai = TxtT.Text
        Go_Calc()
        TxtT.Text = Atai
    End Sub

    ''' <summary>
    ''' Each hover handler sets MFlag and shows the message Go_Massage builds: 9 for the form, 2 for
    ''' text boxes, 1 for labels, 5 for the picture.
    ''' </summary>
    Private Sub FEntoni1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        '-------  マウスカーソルの位置を把握、メッセージを表示する
        MFlag = 9
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtC_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC.MouseMove
        '-------  マウスカーソルの位置を把握、メッセージを表示する
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD.MouseMove
        '-------  マウスカーソルの位置を把握、メッセージを表示する
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        '-------  マウスカーソルの位置を把握、メッセージを表示する
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        '-------  マウスカーソルの位置を把握、メッセージを表示する
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        '-------  マウスカーソルの位置を把握、メッセージを表示する
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        '-------  マウスカーソルの位置を把握、メッセージを表示する
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        '-------  マウスカーソルの位置を把握、メッセージを表示する
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        '-------  マウスカーソルの位置を把握、メッセージを表示する
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Draws a fixed sample sketch in Fk from D and C alone. Fk is hidden while X1..Y2 are rebuilt
    ''' and shown again at the end.
    ''' </summary>
    Private Sub KEIJYOU()
        Fk.Hide()

        Dim L As Double '長さ

        Dim a_c1 As Double '直線１の傾斜勾配
        Dim b_c1 As Double '直線１の縦軸切片
        Dim a_c2 As Double '直線２の傾斜勾配
        Dim b_c2 As Double '直線２の縦軸切片
        Dim a_c3 As Double '直線３の傾斜勾配
        Dim b_c3 As Double '直線３の縦軸切片
        Dim a_c4 As Double '直線４の傾斜勾配
        Dim b_c4 As Double '直線４の縦軸切片
        Dim a_c5 As Double '直線５の傾斜勾配
        Dim Al As Double '角度
        '-------  項目の計算を行う

        D = Val(TxtD.Text) '径

        ' An angle within 0.01 of 90 degrees is replaced by the fixed radian constant. This keeps
        ' Tan(Al) and 1/Cos(Al) in a_c4 and b_c4 away from the exact right angle.
        If Val(TxtC.Text) < 89.99 Or Val(TxtC.Text) > 90.01 Then
            Al = (Val(TxtC.Text)) * 3.14159265358979 / 180
        Else
            Al = 1.5706217938696954
        End If
        L = 3 * D '長さ
        a_c1 = Tan(1.570796326794895 - Al)
        b_c1 = 0
        a_c2 = a_c1
        b_c2 = D / 2 / Sin(Al)
        a_c3 = a_c1
        b_c3 = -b_c2
        a_c4 = -Tan(Al)
        b_c4 = -L / Cos(Al)
        a_c5 = Tan(1.570796326794895 - Al / 2)

        B = 0 '寸法線位相基準寸法
        '-------  展開図のプレビュー表示を行う
        Red = 2 * L / 200 '縮小比率


        ' Slots 0 to 8 are filled below.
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

        'プレビュー用配列に値を代入
        Xa(0) = 0 '隅Ｒ中心のX座標
        Ya(0) = 0 '隅Ｒ中心のY座標
        W(0) = 100 '隅Ｒ円の横径（プレビューにて内部処理で使用）
        H(0) = 100 '隅Ｒ円の縦径（プレビューにて内部処理で使用）
        Startangle(0) = 0 '隅Rの始点
        Sweepangle(0) = 0 '隅Rの掃引角

        Dim C As Double
        ' The scale is Red = 2L/200 = 6D/200 and the offset is C = 125·Red. For D = 100: L = 300,
        ' Red = 3, C = 375, so the top edge spans x 325 to 425 at y = 750.
        C = (125) * Red 'オフセット
        X1(0, 0) = CSng(C - (D / 2))
        Y1(0, 0) = CSng(2 * C)
        X2(0, 0) = CSng(C + (D / 2))
        Y2(0, 0) = CSng(2 * C)

        X1(0, 1) = CSng(X1(0, 0))
        Y1(0, 1) = CSng(Y1(0, 0))
        X2(0, 1) = CSng(X1(0, 1))
        ' The left side drops from the top by L minus D/(2·Tan(Al/2)). The right side drops by L
        ' plus that amount.
        Y2(0, 1) = CSng((2 * C) - L + (D / 2 / Tan(Al / 2)))

        X1(0, 2) = CSng(X2(0, 0))
        Y1(0, 2) = CSng(Y2(0, 0))
        X2(0, 2) = CSng(X1(0, 2))
        Y2(0, 2) = CSng((2 * C) - L - (D / 2 / Tan(Al / 2)))

        X1(0, 3) = CSng(X2(0, 1))
        Y1(0, 3) = CSng(Y2(0, 1))
        X2(0, 3) = CSng(X2(0, 2))
        Y2(0, 3) = CSng(Y2(0, 2))

        ' Crossings are worked out in local coordinates, then moved: x becomes C + x and y becomes
        ' 2C − L − y, which flips the axis.
        X1(0, 4) = CSng((b_c4 - b_c2) / (a_c2 - a_c4))
        Y1(0, 4) = CSng(a_c4 * X1(0, 4) + b_c4)
        X1(0, 4) = CSng(C + X1(0, 4))
        Y1(0, 4) = CSng((2 * C) - L - Y1(0, 4))
        X2(0, 4) = CSng(X2(0, 3))
        Y2(0, 4) = CSng(Y2(0, 3))

        X1(0, 5) = CSng((b_c4 - b_c3) / (a_c3 - a_c4))
        Y1(0, 5) = CSng(a_c4 * X1(0, 5) + b_c4)
        X1(0, 5) = CSng(C + X1(0, 5))
        Y1(0, 5) = CSng((2 * C) - L - Y1(0, 5))
        X2(0, 5) = CSng(X2(0, 1))
        Y2(0, 5) = CSng(Y2(0, 1))

        X1(0, 6) = CSng(X1(0, 4))
        Y1(0, 6) = CSng(Y1(0, 4))
        X2(0, 6) = CSng(X1(0, 5))
        Y2(0, 6) = CSng(Y1(0, 5))

        X1(0, 7) = CSng((b_c4 - b_c1) / (a_c1 - a_c4))
        Y1(0, 7) = CSng(a_c4 * X1(0, 7) + b_c4)
        ' With b_c1 and B both 0, this crossing lands at the local origin, which maps to (C, 2C −
        ' L).
        X2(0, 7) = CSng(((b_c1 - B) / (a_c5 - a_c1)))
        Y2(0, 7) = CSng(a_c1 * X2(0, 7) + b_c1)
        X1(0, 7) = CSng(C + X1(0, 7))
        Y1(0, 7) = CSng((2 * C) - L - Y1(0, 7))
        X2(0, 7) = CSng(C + X2(0, 7))
        Y2(0, 7) = CSng((2 * C) - L - Y2(0, 7))


        ' A vertical line at x = C runs from the top edge down by L.
        X1(0, 8) = CSng((C))
        Y1(0, 8) = CSng(2 * C)
        X2(0, 8) = CSng(X1(0, 8))
        Y2(0, 8) = CSng(((2 * C)) - L)
        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 6
        DotCounts = 8

        Fk.Show()

    End Sub
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        '-------  クリックでサンプルプレビュー
        KEIJYOU()

    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        '-------  マウスカーソルの位置を把握、メッセージを表示する
        MFlag = 5
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub
End Class
