' Computes the flat development of a cylindrical pipe that meets an elbow, as the report header it
' writes says, from the elbow radius R, elbow bore D1, pipe diameter D2, division count S and
' plate thickness t. Button1_Click fills the shared LENG/WIDE profile, the X1/Y1/X2/Y2 outline and
' Area, writes the BANKIN.TMP report and the SAVE.TMP record, and sets CC to 1. Button3_Click will
' not export until CC is set, and then turns LENG/WIDE into DXF profile and paper outlines. Label
' clicks pass a box's text to Calc through Index and Cald, and the Activated handler writes the
' result back. KEIJYOU reuses the same shared drawing arrays for a sketch of the elbow and pipe.
Imports System.Math

Public Class FErupai

    '**********************************************************************************
    '   Description : 閉じる
    '
    '
    '   Return      :
    '**********************************************************************************
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub
    '**********************************************************************************
    '   Description : 計算処理
    '
    '
    '   Return      :
    '**********************************************************************************
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Any runtime error below, and the zero-area case, ends in Err_Message and returns focus
        ' to TxtR.
        On Error GoTo err

        ' Area is summed by the strip loop further down, so it has to start at zero on every run.
        Area = 0
        '-----TEXTからの文字列を数値に変換-----
        Sepa = Val(TxtS.Text) '口径分割数
        Thick = Val(TxtT.Text) '板厚
        '--------------------------------------

        Dim TV, TN, KR, KR1, KV, KV1 As Double '角度X座標
        Dim TOU, KAI, X, C, X3, X4 As Double
        Dim k As Short
        ' LINE1 holds heights on the surface of radius X and LINE2 on the surface of radius TOU,
        ' one entry per division point 0..Sepa around the pipe.
        Dim LINE1(Sepa) As Double '円周上座標１
        Dim LINE2(Sepa) As Double '円周上座標２
        '------------------------------------------------------------
        '   配列のサイズ再定義 (Redimension)
        '------------------------------------------------------------
        ReDim LENG(0, Sepa) 'X軸
        ReDim WIDE(0, Sepa) 'Y軸
        ReDim Ac(0, Sepa)   '係数A
        ReDim Bc(0, Sepa)   '係数B
        ReDim HLENG(0, Sepa) 'X軸
        ReDim HWIDE(0, Sepa) 'Y軸
        '-----
        ReDim X1(0, Sepa + 3)
        ReDim Y1(0, Sepa + 3)
        ReDim X2(0, Sepa + 3)
        ReDim Y2(0, Sepa + 3)
        ReDim Xa(0)
        ReDim Ya(0)
        ReDim W(0)
        ReDim H(0)
        ReDim Startangle(0)
        ReDim Sweepangle(0)

        ' A single arc slot with zero sweep, because this outline has no arcs (ArcCount is set to
        ' 0 below).
        Xa(0) = 0
        Ya(0) = 0
        W(0) = 10
        H(0) = 10
        Startangle(0) = 0
        Sweepangle(0) = 0
        '展開計算------------------------------------------------
        Thick = Val(TxtT.Text)
        r = Val(TxtR.Text)
        ' In outer-diameter mode D1 and D2 are outside sizes, so X is the pipe's outer radius, TOU
        ' the inner radius and KAI the mid-wall radius; e.g. D2=100, t=2 gives X=50, TOU=48,
        ' KAI=49.
        If RadioButton1.Checked = True Then
            R1 = Val(TxtD1.Text) / 2
            TOU = Val(TxtD2.Text) / 2 - Thick
            KAI = Val(TxtD2.Text) / 2 - Thick / 2
            X = Val(TxtD2.Text) / 2

        Else
            ' In inner-diameter mode thickness is added instead; e.g. D2=100, t=2 gives X=52,
            ' TOU=50, KAI=51, and R1 grows by t.
            R1 = Val(TxtD1.Text) / 2 + Thick
            TOU = Val(TxtD2.Text) / 2
            KAI = Val(TxtD2.Text) / 2 + Thick / 2
            X = Val(TxtD2.Text) / 2 + Thick
        End If

        ' TV is the arc length of one division on the mid-wall circumference, which becomes the
        ' step along the unrolled axis; KAI=49 and Sepa=12 give TV ≈ 25.66.
        TV = KAI * 2 * 3.14159265358979 / Sepa
        C = Sepa / 2
        ' Only the half from angle 0 to π is computed; the remaining points are mirrored in a
        ' later loop.
        For k = 0 To Sepa / 2
            ' TN = 2πk/Sepa is the angle around the pipe; with Sepa=12, k=3 gives π/2.
            TN = 3.14159265358979 * k / C
            KR = Sin(TN)
            KR1 = Sin(TN)
            KV = X * Cos(TN) - r
            KV1 = TOU * Cos(TN) - r
            ' Because KV + r equals X·cos TN, X1 reduces to R1² − (X·sin TN)². Its root is the
            ' half-width of the elbow section at that sideways offset. These local X1, X2, Y1 and
            ' Y2 shadow the shared outline arrays of the same names only inside this loop.
            Dim X1 As Double = R1 * R1 - X * X + (KV + r) * (KV + r)
            Dim X2 As Double = R1 * R1 - TOU * TOU + (KV1 + r) * (KV1 + r)
            Dim Y1 As Double
            Dim Y2 As Double
            ' Y1 = √((r + √X1)² − KV²) is the height at which the pipe surface line at angle TN
            ' meets the elbow surface; a non-positive radicand clamps the height to 0.
            If (r + Sqrt(X1)) * (r + Sqrt(X1)) - KV * KV <= 0 Then
                Y1 = 0
            Else
                Y1 = Sqrt((r + Sqrt(X1)) * (r + Sqrt(X1)) - KV * KV)
            End If
1:
            LINE1(k) = Y1
            ' The same calculation as for Y1, on the TOU surface.
            If ((r + Sqrt(X2)) * (r + Sqrt(X2))) - KV1 * KV1 <= 0 Then
                Y2 = 0
            Else
                Y2 = Sqrt(((r + Sqrt(X2)) * (r + Sqrt(X2))) - KV1 * KV1)
            End If
2:
            LINE2(k) = Y2
            ' The unrolled position of point k is k·TV.
            LENG(0, k) = TV * k
        Next
        ' X3 and X4 keep the heights at angle 0. Subtracting every height from them rebases each
        ' profile so that point 0 becomes 0 and the other points measure the difference from it.
        X3 = LINE1(0)
        X4 = LINE2(0)

        For k = 0 To Sepa / 2
            LINE1(k) = X3 - LINE1(k)
            LINE2(k) = X4 - LINE2(k)
        Next

        ' The second half mirrors the first using integer division; with Sepa=12, k=7 copies k=5
        ' and k=12 copies k=0.
        For k = Sepa \ 2 + 1 To Sepa
            LINE1(k) = LINE1(Sepa - k)
            LINE2(k) = LINE2(Sepa - k)
            LENG(0, k) = TV * k
        Next

        For k = 0 To Sepa
            ' WIDE keeps the smaller of the two surface profiles at each point.
            If LINE1(k) > LINE2(k) Then
                WIDE(0, k) = LINE2(k)
            Else
                WIDE(0, k) = LINE1(k)
            End If
        Next

        For k = 0 To Sepa - 1
            ' This is a trapezoid rule, TV·(Wk + Wk+1)/2 over Sepa strips; TV=25.66 with widths 10
            ' and 14 adds 307.9. The report divides Area by 100 to print cm², so the sum is in
            ' mm².
            Area = Area + TV * (WIDE(0, k) + (WIDE(0, k + 1) - WIDE(0, k)) / 2)
        Next

        '投影図の初期値を設定
        WeigthCalc()
        ' LENGXX and WIDEXX collect the largest X and Y. Red is the larger of the two divided by
        ' 100.
        LENGXX = LENG(0, 0)
        WIDEXX = WIDE(0, 0)
        For k = 0 To Sepa
            '大きい投影図の寸法設定
            If LENG(0, k) > LENGXX Then
                LENGXX = LENG(0, k)
            End If
            If WIDE(0, k) > WIDEXX Then
                WIDEXX = WIDE(0, k)
            End If
        Next k
        REDX = LENGXX / 100
        REDY = WIDEXX / 100
        If REDX > REDY Then
            Red = REDX
        Else
            Red = REDY
        End If
        '------------------------------------------------------
        For k = 0 To Sepa - 1
            ' Segment k runs from point k to point k+1, shifted +1 in X and +21 in Y;
            ' Button3_Click uses the same offsets for the DXF profile.
            X1(0, k) = LENG(0, k) + 1
            Y1(0, k) = WIDE(0, k) + 21
            X2(0, k) = LENG(0, k + 1) + 1
            Y2(0, k) = WIDE(0, k + 1) + 21
        Next

        ' After the loop k equals Sepa, so these four lines fill indices Sepa..Sepa+3. They are a
        ' vertical line at mid-run up to the height at point Sepa/2, the left edge, the right edge
        ' and the base at Y=1.
        X1(0, k) = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1
        Y1(0, k) = 1
        X2(0, k) = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1
        Y2(0, k) = WIDE(0, Int(Sepa / 2)) + 21

        X1(0, k + 1) = 1
        Y1(0, k + 1) = 1
        X2(0, k + 1) = 1
        Y2(0, k + 1) = WIDE(0, 0) + 21

        X1(0, k + 2) = LENG(0, Sepa) + 1
        Y1(0, k + 2) = 1
        X2(0, k + 2) = LENG(0, Sepa) + 1
        Y2(0, k + 2) = WIDE(0, Sepa) + 21

        X1(0, k + 3) = 1
        Y1(0, k + 3) = 1
        X2(0, k + 3) = LENG(0, Sepa) + 1
        Y2(0, k + 3) = 1

        ArcCount = 0       '円弧(FUKURO)の数
        PicCount = 0       '     (UMEDAE)の数
        ' LineCount is the last outline index filled, Sepa+3, which is one less than the number of
        ' entries.
        LineCount = Sepa + 3   'ラインの数

        ' A zero area is handled as an input error: error 6 goes through the same handler, so both
        ' files are skipped and CC is not set by this run.
        If Area = 0 Then
            Err.Number = 6
            GoTo err
        End If
        '------------------------------------------------------------
        '   データープリント
        '------------------------------------------------------------
        FileOpen(1, (Pathf & "BANKIN.TMP"), OpenMode.Output)
        PrintLine(1, Tab(20), "＊＊　エルボに交わる円筒の展開データ　＊＊")
        PrintLine(1)
        PrintLine(1, Tab(20), "1.ｴﾙﾎﾞ半径 mm               R= " & TxtR.Text)
        ' Print without a line end leaves the diameter-mode suffix on the same report line; the D2
        ' line does the same.
        Print(1, Tab(20), "2.ｴﾙﾎﾞ口径 mm              D1= " & TxtD1.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径）")
        Else
            PrintLine(1, "(内径)")
        End If
        Print(1, Tab(20), "3.ﾊﾟｲﾌﾟ直径 mm             D2= " & TxtD2.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径）")
        Else
            PrintLine(1, "(内径)")
        End If

        PrintLine(1, Tab(20), "4.口径分割数                S= " & TxtS.Text)
        PrintLine(1, Tab(20), "5.板厚 mm                   t= " & TxtT.Text)
        PrintLine(1, Tab(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))
        PrintLine(1, Tab(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1)
        PrintLine(1, Tab(20), " No.", Tab(30), "X (mm) Y (mm)")
        ' Each row lists the point number, LENG and WIDE.
        For k = 0 To Sepa
            Print(1, Tab(20), Format(k, "##0"))
            PrintLine(1, Tab(30), Format(LENG(0, k), "####0.0"), Tab(50), Format(WIDE(0, k), "####0.0"))
        Next k
        FileClose(1)                    '================1 CLOSE

        Print_C()
        '-----------------------------------
        ' SAVE ﾌｧｲﾙｵｰﾌﾟﾝ
        '-----------------------------------
        CC = 1
        FileOpen(1, (Pathf & "SAVE.TMP"), OpenMode.Output)
        ' SAVE.TMP layout: the form name, two header values, the radio state as two 1/0 flags, a 0
        ' flag, then index/value pairs 1..4 for D1, D2, S and t, after R's value.
        PrintLine(1, "FErupai")
        PrintLine(1, 1)                      '形状NO
        PrintLine(1, 4)                      '枚数
        If RadioButton1.Checked = True Then
            PrintLine(1, 1)
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)
            PrintLine(1, 1)
        End If
        PrintLine(1, 0)
        PrintLine(1, TxtR.Text)
        PrintLine(1, 1)
        PrintLine(1, TxtD1.Text)
        PrintLine(1, 2)
        PrintLine(1, TxtD2.Text)
        PrintLine(1, 3)
        PrintLine(1, TxtS.Text)
        PrintLine(1, 4)
        PrintLine(1, TxtT.Text)
        FileClose(1)                    '================1 CLOSE
        ' File_S is set only after both files are written.
        File_S = 1
        Exit Sub
err:
        Err_Message(Err.Number)
        TxtR.Focus()
    End Sub
    '**********************************************************************
    '   Description : DXF
    '
    '
    '   Return      :
    '**********************************************************************
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' The DXF export reads LENG, WIDE and Sepa as Button1_Click left them, so it reflects the
        ' last successful calculation.
        On Error GoTo err

        Dim I As Short
        '-------------------------------------------------------------------
        '---- DATA OUT Check ---------------------------------------------
        '-------------------------------------------------------------------
        DOut_Check()
        ' A Flagp of 0 from DOut_Check ends the export.
        If Flagp = 0 Then Exit Sub
        '-------------------------------------------------------------------
        '---- カタチの再計算 ---------------------------------------------
        '-------------------------------------------------------------------
        If CC = 0 Then
            ' CC = 0 means no calculation has been made; CalCheck runs and nothing is exported.
            CalCheck()
            Exit Sub
        End If
        '================================================================
        '
        '       DXF開始処理
        '
        '================================================================
        Start()
        II = 0
        '----------------------------------------------------------
        DXF_Kaishi()
        '----------------------------------------------------------
        Layer = "0-1"
        '-----
        For I = 0 To Sepa - 1
            ' The same +1/+21 offsets as the outline arrays, so the DXF profile matches the
            ' on-screen outline.
            X1t = LENG(0, I) + 1
            Y1t = WIDE(0, I) + 21
            X2t = LENG(0, I + 1) + 1
            Y2t = WIDE(0, I + 1) + 21
            DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

            ' The Aconst and Bconst left by DXF_Katamuki_1 are kept per segment and used below as
            ' the line y = A·x + B in unshifted LENG/WIDE coordinates.
            DXF_Katamuki_1(LENG(0, I), WIDE(0, I), LENG(0, I + 1), WIDE(0, I + 1))
            Ac(0, I) = Aconst
            Bc(0, I) = Bconst

        Next I
        '-----
        X1t = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1
        Y1t = 1
        X2t = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1
        Y2t = WIDE(0, Int(Sepa / 2)) + 21
        ' Only the centre line goes through DXF_Line_d; the frame edges use DXF_Line.
        DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        X1t = 1
        Y1t = 1
        X2t = 1
        Y2t = WIDE(0, 0) + 21
        DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = LENG(0, Sepa) + 1
        Y1t = 1
        X2t = LENG(0, Sepa) + 1
        Y2t = WIDE(0, Sepa) + 21
        DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = 1
        Y1t = 1
        X2t = LENG(0, Sepa) + 1
        Y2t = 1
        DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        '================================================================
        '
        '       PAPER処理
        '
        '================================================================
        Layer = "0-1"
        ' The paper outline starts ToolPass to the left of point 0, at the height of segment 0's
        ' line extended to that position.
        HLENG(0, 0) = -ToolPass
        HWIDE(0, 0) = Ac(0, 0) * HLENG(0, 0) + Bc(0, 0)
        For I = 0 To Sepa - 2
            If Ac(0, I) = 0 And Ac(0, I + 1) = 0 Then
                HLENG(0, I + 1) = LENG(0, I + 1)
            Else
                HLENG(0, I + 1) = (Bc(0, I + 1) - Bc(0, I)) / (Ac(0, I) - Ac(0, I + 1))
            End If
            HWIDE(0, I + 1) = Ac(0, I) * HLENG(0, I + 1) + Bc(0, I)
        Next I
        '-------------------------------------
        HLENG(0, Sepa) = LENG(0, Sepa) + ToolPass
        HWIDE(0, Sepa) = Ac(0, Sepa - 1) * HLENG(0, Sepa) + Bc(0, Sepa - 1)

        '<<<<<<PAPER枠描画>>>>>>
        For I = 0 To Sepa - 1
            X1t = HLENG(0, I) + 1
            Y1t = HWIDE(0, I) + 21
            X2t = HLENG(0, I + 1) + 1
            Y2t = HWIDE(0, I + 1) + 21
            DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next I
        ' The left edge at x = 1 − ToolPass, the right edge at HLENG(Sepa)+1 and the base at y = 1
        ' − ToolPass close the paper outline with a ToolPass margin on the left, right and bottom.
        X1t = 1 - ToolPass
        Y1t = 1 - ToolPass
        X2t = 1 - ToolPass
        Y2t = 21 + HWIDE(0, 0)
        DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        X1t = HLENG(0, Sepa) + 1
        Y1t = 1 - ToolPass
        X2t = HLENG(0, Sepa) + 1
        Y2t = HWIDE(0, Sepa) + 21
        DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        X1t = 1 - ToolPass
        Y1t = 1 - ToolPass
        X2t = HLENG(0, Sepa) + 1
        Y2t = 1 - ToolPass
        DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        '================================================================
        '
        '       DXF終了処理
        '
        '================================================================
        DXF_End()
        '------
        DXFKakidashi()
        Exit Sub
err:
        Err_Message(Err.Number)
    End Sub
    '**********************************************************************
    '   Description : Create Form
    '
    '
    '   Return      :
    '**********************************************************************
    Private Sub FErupai_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The picture loads from the shared Path, and the S and t boxes start from the shared
        ' defaults TxtSg and TxtTg.
        PictureBox1.Image = Image.FromFile(Path + "manual/erupai.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg

    End Sub
    '**********************************************************************
    '   Description : txtR Click
    '
    '
    '   Return      :
    '**********************************************************************
    Private Sub Label3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.Click
        ' Index records the box by its TabIndex and Cald carries its text to Calc.
        ' FErupai_Activated writes the result back, which works only while the boxes' TabIndex
        ' values match its cases 0 to 4.
        Index = TxtR.TabIndex
        Cald = TxtR.Text
        Calc()
    End Sub
    '**********************************************************************
    '   Description : txtD1 Click
    '
    '
    '   Return      :
    '**********************************************************************
    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = TxtD1.TabIndex
        Cald = TxtD1.Text
        Calc()
    End Sub
    '**********************************************************************
    '   Description : txtD2 Click
    '
    '
    '   Return      :
    '**********************************************************************
    Private Sub Label2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtD2.TabIndex
        Cald = TxtD2.Text
        Calc()
    End Sub
    '**********************************************************************
    '   Description : txtS Click
    '
    '
    '   Return      :
    '**********************************************************************
    Private Sub Label7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Calc()
    End Sub
    '**********************************************************************
    '   Description : txtT Click
    '
    '
    '   Return      :
    '**********************************************************************
    Private Sub Label4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Calc()
    End Sub
    '**********************************************************************
    '   Description : Form Activate
    '
    '
    '   Return      :
    '**********************************************************************
    Private Sub FErupai_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Index picks the box that receives Cald; case 5 loads both radio buttons from Cald and
        ' Caldr.
        Select Case Index
            Case 0
                TxtR.Text = Cald
                TxtR.Focus()
            Case 1
                TxtD1.Text = Cald
                TxtD1.Focus()
            Case 2
                TxtD2.Text = Cald
                TxtD2.Focus()
            Case 3
                TxtS.Text = Cald
                TxtS.Focus()
            Case 4
                TxtT.Text = Cald
                TxtT.Focus()
            Case 5
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
        End Select
        '----------ｸﾘｱ---------
        Cald = "0"
        Index = 99
    End Sub
    '**********************************************************************
    '   Description : TxtS LostFocus
    '
    '
    '   Return      :
    '**********************************************************************
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        ' Go_Calc works on Atai, and the box then receives Atai, whatever Go_Calc left there.
        Atai = TxtS.Text
        Go_Calc()
        TxtS.Text = Atai            'Return
        '-------3 to 15
        Scheck = Val(TxtS.Text)
        TxtS_Check()
        ' An entry, empty or not, that leaves Scheck at 0 after TxtS_Check is replaced by TxtSg, and
        ' focus stays in the box.
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
            Exit Sub
        End If
    End Sub
    '**********************************************************************
    '   Description : TxtD1 LostFocus
    '
    '
    '   Return      :
    '**********************************************************************
    Private Sub TxtD1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus
        Atai = TxtD1.Text
        Go_Calc()
        TxtD1.Text = Atai
    End Sub
    '**********************************************************************
    '   Description : TxtD2 LostFocus
    '
    '
    '   Return      :
    '**********************************************************************
    Private Sub TxtD2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus
        Atai = TxtD2.Text
        Go_Calc()
        TxtD2.Text = Atai
    End Sub
    '**********************************************************************
    '   Description : TxtR LostFocus
    '
    '
    '   Return      :
    '**********************************************************************
    Private Sub TxtR_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtR.LostFocus
        Atai = TxtR.Text
        Go_Calc()
        TxtR.Text = Atai
    End Sub
    '**********************************************************************
    '   Description : TxtT LostFocus
    '
    '
    '   Return      :
    '**********************************************************************
    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Go_Calc()
        TxtT.Text = Atai
    End Sub
    '**********************************************************************
    '   Description : Form MouseMove
    '
    '
    '   Return      : MFlag
    '**********************************************************************
    Private Sub FErupai_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' MFlag selects the message Go_Massage puts in Massage: 9 for the form, 2 for text boxes,
        ' 1 for labels and 5 for the picture.
        MFlag = 9
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    '**********************************************************************
    '   Description : TxtD1 MouseMove
    '
    '
    '   Return      :
    '**********************************************************************
    Private Sub TxtD1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    '**********************************************************************
    '   Description : TxtD2 MouseMove
    '
    '
    '   Return      :
    '**********************************************************************
    Private Sub TxtD2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    '**********************************************************************
    '   Description : TxtR MouseMove
    '
    '
    '   Return      :
    '**********************************************************************
    Private Sub TxtR_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtR.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    '**********************************************************************
    '   Description : TxtS MouseMove
    '
    '
    '   Return      :
    '**********************************************************************
    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    '**********************************************************************
    '   Description : TxtT MouseMove
    '
    '
    '   Return      :
    '**********************************************************************
    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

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
    '**********************************************************************
    '   Description : ＰｉｃｔｕｒｅBox　マニュアル図面
    '
    '
    '   Return      :
    '**********************************************************************
    Private Sub KEIJYOU()

        ' Fk is hidden while the shared drawing arrays are rewritten and shown afterwards. This
        ' replaces the outline left by Button1_Click, but the DXF export reads LENG/WIDE, so it is
        ' unaffected.
        Fk.Hide()
        Dim m, N, A, M1, N1, M2, D1, D2 As Double
        D1 = Val(TxtD1.Text)
        D2 = Val(TxtD2.Text)
        R = Val(TxtR.Text)
        ' C = π/2, so each arc's sweep C·180/π is 90 degrees. Because VB names ignore case, R here
        ' is the same variable as r in Button1_Click, and M is the local m.
        C = 3.14159265358979 / 2
        ReDim X1(0, 6)
        ReDim X2(0, 6)
        ReDim Y1(0, 6)
        ReDim Y2(0, 6)
        ReDim Xa(2)
        ReDim Ya(2)
        ReDim W(2)
        ReDim H(2)
        ReDim Startangle(2)
        ReDim Sweepangle(2)
        '------- K倍
        Red = 1.5 * (R + D1 / 2 + D2 / 2) / 200
        M = 125 * Red
        Kaiten = 0
        '------- 図形要素情報（円弧）
        '------- Arc No.-1
        Xa(0) = M - R - D1 / 2
        Ya(0) = 2 * M - 2 * (R + D1 / 2)
        W(0) = 2 * (R + D1 / 2)
        H(0) = 2 * (R + D1 / 2)
        Startangle(0) = 0
        Sweepangle(0) = C * 180 / 3.14159265358979
        '------- Arc No.-2
        Xa(1) = M - R + D1 / 2
        Ya(1) = 2 * M - 2 * R
        W(1) = 2 * R - D1
        H(1) = 2 * R - D1
        Startangle(1) = 0
        Sweepangle(1) = C * 180 / 3.14159265358979
        '------- Arc No.-3
        Xa(2) = M - R
        Ya(2) = 2 * M - 2 * R - D1 / 2
        W(2) = 2 * R
        H(2) = 2 * R
        Startangle(2) = 0
        Sweepangle(2) = C * 180 / 3.14159265358979
        '-------図形要素情報
        X1(0, 0) = M + R - D1 / 2
        Y1(0, 0) = 2 * M - R - D1 / 2
        X2(0, 0) = M + R + D1 / 2
        Y2(0, 0) = Y1(0, 0)
        '-----
        X1(0, 1) = M
        Y1(0, 1) = 2 * M
        X2(0, 1) = X1(0, 1)
        Y2(0, 1) = 2 * M - D1
        '-----
        X1(0, 2) = M + Sqrt((R + D1 / 2) ^ 2 - (R - D2 / 2) ^ 2)
        Y1(0, 2) = 2 * M - D1 / 2 - D2 / 2
        X2(0, 2) = M + R + D1 / 2 + D2 / 2
        Y2(0, 2) = Y1(0, 2)
        '-----
        X1(0, 3) = M + Sqrt((R + D1 / 2) ^ 2 - (R + D2 / 2) ^ 2)
        Y1(0, 3) = 2 * M - D1 / 2 + D2 / 2
        X2(0, 3) = X2(0, 2)
        Y2(0, 3) = Y1(0, 3)
        '-----
        X1(0, 4) = X2(0, 2)
        Y1(0, 4) = Y2(0, 2)
        X2(0, 4) = X2(0, 3)
        Y2(0, 4) = Y2(0, 3)
        '-----
        X1(0, 5) = M
        Y1(0, 5) = 2 * M - D1 / 2
        X2(0, 5) = M + R + D1 / 2 + D2 / 2
        Y2(0, 5) = Y1(0, 5)

        ArcCount = 1       '円弧(FUKURO)の数
        DotCountr = 2      '点の数
        PicCount = 0       '     (UMEDAE)の数
        LineCount = 4     'ラインの数
        DotCounts = 5      '点の数

        Fk.Show()
    End Sub
    '**********************************************************************
    '   Description : ＰｉｃｔｕｒｅBox　マニュアル図面
    '
    '
    '   Return      :
    '**********************************************************************
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        KEIJYOU()
    End Sub
    '**********************************************************************
    '   Description : ＰｉｃｔｕｒｅBox　マニュアル図面 (光を当てる)
    '
    '
    '   Return      :
    '**********************************************************************
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

End Class
