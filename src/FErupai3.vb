' Computes the flat development of a cylinder meeting an elbow at an inclined angle, writes it as
' a text report and a save file, and exports it to DXF. Button1 reads the text boxes, fills
' LENG/WIDE with one point per division plus the frame-line arrays, writes BANKIN.TMP and
' SAVE.TMP, and sets CC to 1. Button3 exports only once CC is nonzero, drawing LENG/WIDE on layer
' 0-0 and a ToolPass-offset template on layer 0-1. Label clicks and Activated pass one field's
' text out through Cald/Index and back, and LostFocus handlers round-trip text through Atai and
' Go_Calc. Clicking PictureBox1 rebuilds the side-view arrays and shows them on Fk through
' KEIJYOU.
Imports System.Math

Public Class FErupai3

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds the development: the first half-turn is computed, shifted to a zero minimum and
    ''' mirrored, then Area, the report and the save file are produced from the LENG/WIDE rows.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim B2f As Double, D3f As Double, X0f As Double, XDf As Double

        ' Any runtime error from here on, including the forced error for a zero or NaN Area, ends
        ' at Err1 with no files written past that point.
        On Error GoTo Err1

        Area = 0
        Sepa = Val(TxtS.Text)
        Thick = Val(TxtT.Text)

        C = Val(TxtC.Text)
        ' The clamp keeps Cos(C) away from zero, because both generator intercepts below are
        ' divided by Cos(C).
        If C > 89.9999 Then C = 89.9999
        C = 3.14159265358979 * C / 180
        '-----

        '2.展開計算2------------------------------------------------------

        Dim A0 As Double, A1 As Double, A2 As Double, Theta As Double, S As Double
        Dim R0 As Double, R2 As Double, R3 As Double
        Dim B0 As Double, B2 As Double
        Dim D1 As Double, D3 As Double
        Dim T As Double, I As Short
        Dim S1 As Double, S2 As Double, L0 As Double
        ' L8 and L9 hold the signed generator lengths for the outer (R0) and inner (R2) pipe
        ' surface, indexed 0 to Sepa like LENG and WIDE.
        Dim L8(Sepa) As Double, L9(Sepa) As Double
        ReDim LENG(0, Sepa), WIDE(0, Sepa)
        ReDim Ac(0, Sepa), Bc(0, Sepa)
        ReDim HLENG(0, Sepa), HWIDE(0, Sepa)
        ' Three extra slots beyond Sepa hold the centre line and the three frame lines appended
        ' after the profile segments.
        ReDim X1(0, Sepa + 3), Y1(0, Sepa + 3)
        ReDim X2(0, Sepa + 3), Y2(0, Sepa + 3)
        Dim X0 As Double
        Dim X As Double, E1 As Double, E2 As Double, E0 As Double, E4 As Double
        X = Val(TxtX.Text)
        '3．描画プロシージャ-------------------
        ReDim Xa(0)
        ReDim Ya(0)
        ReDim W(0)
        ReDim H(0)
        ReDim Startangle(0)
        ReDim Sweepangle(0)

        ' A single zero-sweep arc is left in the arc arrays, and ArcCount is set to 0 further
        ' down.
        Xa(0) = 0 : Ya(0) = 0
        W(0) = 10 : H(0) = 10
        Startangle(0) = 0 : Sweepangle(0) = 0


        Thick = Val(TxtT.Text)
        r = Val(TxtR.Text)
        ' With RadioButton1 the diameters are taken as outer sizes and the thickness goes inward;
        ' otherwise it goes outward. R3 is always the mid-thickness radius, e.g. D2=100, t=2 with
        ' RadioButton1 gives R0=50, R2=48, R3=49.
        If RadioButton1.Checked = True Then
            R1 = Val(TxtD1.Text) / 2
            R2 = Val(TxtD2.Text) / 2 - Thick
            R3 = Val(TxtD2.Text) / 2 - Thick / 2
            R0 = Val(TxtD2.Text) / 2
        Else
            R1 = Val(TxtD1.Text) / 2 + Thick
            R2 = Val(TxtD2.Text) / 2
            R3 = Val(TxtD2.Text) / 2 + Thick / 2
            R0 = Val(TxtD2.Text) / 2 + Thick
        End If
        ' L0 is the spacing along the unrolled mid-thickness circumference, e.g. R3=49 and Sepa=12
        ' give 2π·49/12 ≈ 25.66.
        L0 = R3 * 2 * 3.14159265358979 / Sepa

        S = Sepa / 2

        Dim Sg As Double, XD As Double, Yc1 As Double, Xc1 As Double, Yc2 As Double, Xc2 As Double

        For I = 0 To Sepa / 2
            Theta = 3.14159265358979 * I / S
            B2 = R0 * Sin(Theta) : D3 = R2 * Sin(Theta)
            ' B0 and D1 are the elbow section radius at the height of the outer and inner
            ' generators: r plus the half-chord of the R1 circle at that height. A height above R1
            ' makes Sqrt return NaN, which later reaches Area.
            B0 = Sqrt(R1 ^ 2 - B2 ^ 2) + r
            D1 = Sqrt(R1 ^ 2 - D3 ^ 2) + r
            A = -Tan(C)
            T = r - X
            ' E1 and E2 are the same value; T folds the offset X into the intercept of the
            ' generator line.
            E1 = Sqrt((r + R1) ^ 2 - T ^ 2)
            E2 = Sqrt((r + R1) ^ 2 - T ^ 2)
            E0 = -T - E1 * A
            E4 = -T - E2 * A


            ' Each generator lies on the line y = A·x + E with slope -Tan(C); its intercept is
            ' moved by the surface point's position R·Cos(Theta) measured along that slope.
            E0 = E0 + R0 * Cos(Theta) / Cos(C)
            E4 = E4 + R2 * Cos(Theta) / Cos(C)

            A0 = 1 + A ^ 2
            A1 = 2 * A * E0
            A2 = E0 ^ 2 - B0 ^ 2
            Sg = -1
            ' The quadratic solves x² + (A·x + E)² = B0², the line meeting a circle of radius B0
            ' about the origin. With Sg = -1 the larger root is taken, and B2 is then reused as
            ' the matching y value.
            X0 = (-A1 - Sg * Sqrt(A1 ^ 2 - 4 * A0 * A2)) / (2 * A0)
            B2 = A * X0 + E0
            A0 = 1 + A ^ 2
            A1 = 2 * A * E4
            A2 = E4 ^ 2 - D1 ^ 2
            Sg = -1
            XD = (-A1 - Sg * Sqrt(A1 ^ 2 - 4 * A0 * A2)) / (2 * A0)
            D3 = A * XD + E4

            ' The I = 0 intersection is the datum, and each later reference point (Xc, Yc) steps
            ' back from it by R·(1 - Cos(Theta)) along the pipe axis direction.
            If I = 0 Then B2f = B2 : X0f = X0
            Yc1 = B2f - R0 * (1 - Cos(Theta)) * Cos(C)
            Xc1 = X0f - R0 * (1 - Cos(Theta)) * Sin(C)
            If I = 0 Then D3f = D3 : XDf = XD
            Yc2 = D3f - R2 * (1 - Cos(Theta)) * Cos(C)
            Xc2 = XDf - R2 * (1 - Cos(Theta)) * Sin(C)

            ' The distance gets a sign from whether the reference lies beyond the intersection in
            ' x, so the minimum search below can find the most negative value.
            If Xc1 > X0 Then
                L8(I) = Sqrt((Xc1 - X0) ^ 2 + (Yc1 - B2) ^ 2)
            Else
                L8(I) = -Sqrt((Xc1 - X0) ^ 2 + (Yc1 - B2) ^ 2)
            End If


            If Xc2 > XD Then
                L9(I) = Sqrt((Xc2 - XD) ^ 2 + (Yc2 - D3) ^ 2)
            Else
                L9(I) = -Sqrt((Xc2 - XD) ^ 2 + (Yc2 - D3) ^ 2)
            End If

            LENG(0, I) = L0 * I

        Next


        S1 = 0
        S2 = 0

        ' S1 and S2 start at 0, so they end as the most negative length, or 0 if none is negative.
        For I = 0 To Sepa / 2
            If S1 > L8(I) Then S1 = L8(I)


            If S2 > L9(I) Then S2 = L9(I)

        Next

        ' Shifts the whole curve so its lowest point is 0, e.g. {-3, 0, 2} becomes {0, 3, 5}.
        If S1 < 0 Then
            For I = 0 To (Sepa / 2)
                L8(I) = L8(I) + Abs(S1)
            Next

        End If


        If S2 < 0 Then
            For I = 0 To (Sepa / 2)
                L9(I) = L9(I) + Abs(S2)
            Next

        End If

        ' Mirror fill: with Sepa=12, I=7 copies L8(5) and I=12 copies L8(0), so WIDE is symmetric
        ' about Sepa/2.
        For I = (Sepa \ 2) + 1 To Sepa
            L8(I) = L8((Sepa - I))
            L9(I) = L9((Sepa - I))
            LENG(0, I) = L0 * I
        Next



        ' Each station keeps the shorter of the outer and inner surface lengths.
        For I = 0 To Sepa
            If L8(I) > L9(I) Then
                WIDE(0, I) = L9(I)
            Else
                WIDE(0, I) = L8(I)
            End If
        Next
        '----------------------------
        'ループ

        For I = 0 To (Sepa - 1)
            ' Trapezoid rule, L0·(W(i)+W(i+1))/2, e.g. L0=25.66 with widths 10 and 14 adds
            ' 25.66·12 ≈ 307.9 mm².
            Area = Area + L0 * (WIDE(0, I) + (WIDE(0, I + 1) - WIDE(0, I)) / 2)
        Next
        ' Weigth, printed in the report, is read after this call.
        Call WeigthCalc()

        '図　形

        '==== 最大値を求める ====
        LENGXX = LENG(0, 0) : WIDEXX = WIDE(0, 0)
        For I = 0 To Sepa
            If LENG(0, I) > LENGXX Then LENGXX = LENG(0, I)

            If WIDE(0, I) > WIDEXX Then WIDEXX = WIDE(0, I)
        Next


        '    '==== 拡大率を求める ====
        REDX = LENGXX / 100 : REDY = WIDEXX / 100
        ' Red is the larger of the two extents divided by 100. LENGXX is L0·Sepa, the full
        ' mid-thickness circumference.
        If REDX > REDY Then
            Red = REDX
        Else
            Red = REDY
        End If

        For I = 0 To Sepa - 1
            X1(0, I) = LENG(0, I) + 1 : Y1(0, I) = WIDE(0, I) + 21
            X2(0, I) = LENG(0, I + 1) + 1 : Y2(0, I) = WIDE(0, I + 1) + 21
        Next
        X1(0, I) = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1 : Y1(0, I) = 1
        X2(0, I) = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1 : Y2(0, I) = WIDE(0, Int(Sepa / 2)) + 21
        X1(0, I + 1) = 1 : Y1(0, I + 1) = 1
        X2(0, I + 1) = 1 : Y2(0, I + 1) = WIDE(0, 0) + 21
        X1(0, I + 2) = LENG(0, Sepa) + 1 : Y1(0, I + 2) = 1
        X2(0, I + 2) = LENG(0, Sepa) + 1 : Y2(0, I + 2) = WIDE(0, Sepa) + 21
        X1(0, I + 3) = 1 : Y1(0, I + 3) = 1
        X2(0, I + 3) = LENG(0, Sepa) + 1 : Y2(0, I + 3) = 1
        ArcCount = 0
        PicCount = 0
        ' LineCount is the last filled line index, Sepa+3, not the number of lines.
        LineCount = Sepa + 3

        ' Sqrt of a negative argument yields NaN rather than an exception, so bad geometry shows
        ' up here as a NaN Area and is routed to Err1 as error 6.
        If Area = 0 Or Double.IsNaN(Area) = True Then
            Err.Number = 6
            GoTo Err1
        End If

        '**  テキストファイル出力  **
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
        '******データ転送****************************************************
        '**  テキストファイル出力  **

        PrintLine(1, TAB(20), "＊＊　エルボに交わる円筒の展開データ（傾斜）　＊＊")

        PrintLine(1)
        PrintLine(1, TAB(20), "1.ｴﾙﾎﾞ半径 mm               R= " & TxtR.Text)
        Print(1, TAB(20), "2.ｴﾙﾎﾞ口径 mm              D1= " & TxtD1.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径）")
        Else
            PrintLine(1, "(内径)")
        End If
        Print(1, TAB(20), "3.ﾊﾟｲﾌﾟ直径 mm             D2= " & TxtD2.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径）")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "4.ズ　　レ　                X= " & TxtX.Text)
        PrintLine(1, TAB(20), "5.傾　　き　                C= " & TxtC.Text)
        PrintLine(1, TAB(20), "6.口径分割数                S= " & TxtS.Text)
        PrintLine(1, TAB(20), "7.板厚 mm                   t= " & TxtT.Text)
        ' Area is in mm², so dividing by 100 prints cm², e.g. 30790 mm² prints 308; Weigth is
        ' divided by 1000 for the kg figure.
        PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1)
        PrintLine(1, TAB(20), " No.", TAB(30), "X (mm) Y (mm)")
        For I = 0 To Sepa
            Print(1, TAB(20), Format(I, "##0"))
            PrintLine(1, TAB(30), Format(LENG(0, I), "####0.0"), TAB(50), Format(WIDE(0, I), "####0.0"))
        Next I

        FileClose(1)

        Call Print_C()

        ' CC = 1 marks a finished calculation; Button3 calls CalCheck instead of exporting while
        ' CC is 0.
        CC = 1

        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        ' Layout: form name, box index, text count 7, the two radio states as 1/0, then each field
        ' preceded by its number 0 to 6. That order R, D1, D2, X, C, S, T matches the cases in
        ' FErupai3_Activated.
        PrintLine(1, "FErupai3")  'フォーム名
        PrintLine(1, 1)            'box index名
        PrintLine(1, 7)        'テキスト数
        If RadioButton1.Checked = True Then
            PrintLine(1, 1)
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)
            PrintLine(1, 1)
        End If
        PrintLine(1, 0) '計算
        PrintLine(1, TxtR.Text) 'テキストデータ
        PrintLine(1, 1)
        PrintLine(1, TxtD1.Text)
        PrintLine(1, 2)
        PrintLine(1, TxtD2.Text)
        PrintLine(1, 3)
        PrintLine(1, TxtX.Text)
        PrintLine(1, 4)
        PrintLine(1, TxtC.Text)
        PrintLine(1, 5)
        PrintLine(1, TxtS.Text)
        PrintLine(1, 6)
        PrintLine(1, TxtT.Text)


        FileClose(1)



        File_S = 1


        Exit Sub
Err1:
        ' Every failure shows Err_Message for the error number and returns focus to the first
        ' field, TxtR.
        Call Err_Message(Err.Number)
        TxtR.Focus()
        Exit Sub

    End Sub
    ''' <summary>
    ''' Exports the LENG/WIDE rows from the last Button1 run, so the order is Button1 first, then
    ''' Button3.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo Err1
        Call DOut_Check() '出力するデータをチェックする。

        If Flagp = 0 Then Exit Sub '座標データが出力までにないとき

        If CC = 0 Then '計算が、戻される時
            Call CalCheck()
            Exit Sub
        End If

        Start()

        II = 0
        DXF_Kaishi()

        Layer = "0-0"
        Dim I As Short
        '図　形
        For I = 0 To Sepa - 1
            X1t = LENG(0, I) + 1 : Y1t = WIDE(0, I) + 21
            X2t = LENG(0, I + 1) + 1 : Y2t = WIDE(0, I + 1) + 21
            DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            ' DXF_Katamuki_1 leaves Aconst and Bconst for each segment; they are used below as
            ' slope and intercept in y = Ac·x + Bc.
            Call DXF_Katamuki_1(LENG(0, I), WIDE(0, I), LENG(0, I + 1), WIDE(0, I + 1))
            Ac(0, I) = Aconst
            Bc(0, I) = Bconst
        Next
        X1t = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1 : Y1t = 1
        X2t = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1 : Y2t = WIDE(0, Int(Sepa / 2)) + 21
        DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 1 : Y1t = 1
        X2t = 1 : Y2t = WIDE(0, 0) + 21
        DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = LENG(0, Sepa) + 1 : Y1t = 1
        X2t = LENG(0, Sepa) + 1 : Y2t = WIDE(0, Sepa) + 21
        DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 1 : Y1t = 1
        X2t = LENG(0, Sepa) + 1 : Y2t = 1
        DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        ' ****** 型紙 ******

        ' 計算
        Layer = "0-1"
        ' The template starts ToolPass before x = 0 on the first segment's line and ends ToolPass
        ' past the last station on the last segment's line.
        HLENG(0, 0) = -ToolPass : HWIDE(0, 0) = Ac(0, 0) * HLENG(0, 0) + Bc(0, 0)
        For I = 0 To Sepa - 2
            If Ac(0, I) = 0 And Ac(0, I + 1) = 0 Then
                HLENG(0, I + 1) = LENG(0, I + 1)
            Else
                ' Interior template vertices are where consecutive segment lines cross, e.g.
                ' Ac=0.5, Bc=10 and Ac=-0.5, Bc=30 meet at x=20/1=20, y=20. Two flat segments have
                ' no crossing, so the station's own LENG is used.
                HLENG(0, I + 1) = (Bc(0, I + 1) - Bc(0, I)) / (Ac(0, I) - Ac(0, I + 1))
            End If
            HWIDE(0, I + 1) = Ac(0, I) * HLENG(0, I + 1) + Bc(0, I)
        Next
        HLENG(0, Sepa) = LENG(0, Sepa) + ToolPass : HWIDE(0, Sepa) = Ac(0, Sepa - 1) * HLENG(0, Sepa) + Bc(0, Sepa - 1)

        ' ----- 型紙じた -----
        For I = 0 To Sepa - 1
            X1t = HLENG(0, I) + 1 : Y1t = HWIDE(0, I) + 21
            X2t = HLENG(0, I + 1) + 1 : Y2t = HWIDE(0, I + 1) + 21
            DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next


        ' ----- 型紙じた１ -----
        X1t = 1 - ToolPass : Y1t = 1 - ToolPass
        X2t = 1 - ToolPass : Y2t = 21 + HWIDE(0, 0)
        ' The template's left edge, right edge and baseline sit at 1 - ToolPass, outside the
        ' profile frame drawn at 1.
        DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)


        ' ----- 型紙じた２ -----
        X1t = HLENG(0, Sepa) + 1 : Y1t = 1 - ToolPass
        X2t = HLENG(0, Sepa) + 1 : Y2t = HWIDE(0, Sepa) + 21
        DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)


        ' ----- 型紙じた3 -----
        X1t = 1 - ToolPass : Y1t = 1 - ToolPass
        X2t = HLENG(0, Sepa) + 1 : Y2t = 1 - ToolPass
        DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        ' DXF_End closes the entity data before DXFKakidashi writes the drawing.
        DXF_End()

        DXFKakidashi()

        Exit Sub
Err1:
        Call Err_Message(Err.Number)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Loads the help image from Path and fills the division count and thickness from TxtSg and
    ''' TxtTg.
    ''' </summary>
    Private Sub FErupai3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        PictureBox1.Image = System.Drawing.Image.FromFile(Path & "manual/erupai3.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg

    End Sub
    ''' <summary>
    ''' Each label click hands its field to Calc through Index (the field's TabIndex) and Cald.
    ''' FErupai3_Activated writes the result back, so the case numbers there rely on these TabIndex
    ''' values being 0 to 6 in that order.
    ''' </summary>
    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtR.TabIndex
        Cald = TxtR.Text
        Call Calc()
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = TxtD1.TabIndex
        Cald = TxtD1.Text
        Call Calc()
    End Sub
    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtD2.TabIndex
        Cald = TxtD2.Text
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
    ''' Index and Cald are reset after use, and 99 matches no case, so later activations leave the
    ''' fields untouched.
    ''' </summary>
    Private Sub FErupai3_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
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
                TxtX.Text = Cald
                TxtX.Focus()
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
                ' Case 7 restores the radio pair from Cald and Caldr, which are converted from
                ' their text to Boolean.
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
        End Select
        Cald = "0"
        Index = 99
    End Sub

    ''' <summary>
    ''' Each LostFocus handler passes the text through Go_Calc via Atai and puts the result back.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        ' An entry, empty or not, leaving Scheck at 0 is reset to TxtSg, since Sepa divides L0 and sizes
        ' every array.
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If

    End Sub

    ''' <summary>
    ''' Same Atai round-trip as TxtS, with no further check.
    ''' </summary>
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
    Private Sub TxtR_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtR.LostFocus
        Atai = TxtR.Text
        Call Go_Calc()
        TxtR.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai
    End Sub

    ''' <summary>
    ''' Every handler of this kind sets an MFlag code, has Go_Massage fill Massage and shows it in
    ''' TxtMassage; the form uses 9, text boxes 2, labels 1 and the picture 5.
    ''' </summary>
    Private Sub FErupai3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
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
    Private Sub TxtR_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtR.MouseMove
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

    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    ''' <summary>
    ''' Builds a side view into the shared drawing arrays: three quarter arcs for the elbow and six
    ''' lines for its ends and the pipe, then shows Fk. Fk is hidden while the arrays are rebuilt.
    ''' </summary>
    Private Sub KEIJYOU()

        Fk.Hide()
        Dim Rz As Double, Rd1 As Double, Rd2 As Double, C1 As Double


        Rd1 = Val(TxtD1.Text)
        Rd2 = Val(TxtD2.Text)
        r = Val(TxtR.Text)
        C1 = Val(TxtC.Text)
        ' The lower clamp keeps Tan(C1) nonzero, since B1 divides by it.
        If C1 < 0.001 Then C1 = 0.001
        If C1 > 89.999 Then C1 = 89.999

        C1 = 3.14159265358979 * C1 / 180

        '----------------

        C = 3.14159265358979 / 2
        X = Val(TxtX.Text)
        '---------------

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


        ' Red scales the view from the overall size r + D1/2 + D2/2, and Rz = 125·Red places the
        ' shared arc centre.
        Red = (r + Rd1 / 2 + Rd2 / 2) * 1.5 / 200
        Rz = 125 * Red

        Kaiten = 0

        ' All three bounding boxes centre on (Rz, 2·Rz - r - Rd1/2). Arc 0 has radius r + D1/2,
        ' arc 1 has radius r - D1/2 and arc 2 has radius r, each sweeping 90° because C is π/2
        ' here.
        Xa(0) = (Rz - r - Rd1 / 2) : Ya(0) = Rz * 2 - 2 * (r + Rd1 / 2)
        W(0) = 2 * (r + Rd1 / 2) : H(0) = 2 * (r + Rd1 / 2)
        Startangle(0) = 0 : Sweepangle(0) = C * 180 / 3.14159265358979
        Xa(1) = Rz - r + Rd1 / 2 : Ya(1) = Rz * 2 - 2 * r
        W(1) = 2 * r - Rd1 : H(1) = 2 * r - Rd1
        Startangle(1) = 0 : Sweepangle(1) = C * 180 / 3.14159265358979


        Xa(2) = (Rz - r) : Ya(2) = Rz * 2 - 2 * r - Rd1 / 2
        W(2) = 2 * (r) : H(2) = 2 * (r)
        Startangle(2) = 0 : Sweepangle(2) = C * 180 / 3.14159265358979

        X1(0, 0) = Rz + r - Rd1 / 2 : Y1(0, 0) = Rz * 2 - r - Rd1 / 2
        X2(0, 0) = Rz + r + Rd1 / 2 : Y2(0, 0) = Y1(0, 0)
        X1(0, 1) = Rz : Y1(0, 1) = Rz * 2
        X2(0, 1) = X1(0, 1) : Y2(0, 1) = Rz * 2 - Rd1

        Dim T As Double, E1 As Double
        Dim A0 As Double, Q1 As Double, A2 As Double, S As Double

        A = -Tan(C1)
        T = r - X
        E1 = Sqrt((r + Rd1 / 2) ^ 2 - T ^ 2)
        B = -T - E1 * A + Rd2 / 2 / Cos(C1)
        A0 = 1 + A ^ 2
        Q1 = 2 * A * B
        A2 = B ^ 2 - (r + Rd1 / 2) ^ 2
        S = -1
        X1(0, 2) = (-Q1 - S * Sqrt(Q1 ^ 2 - 4 * A0 * A2)) / (2 * A0)
        Y1(0, 2) = A * X1(0, 2) + B

        ' Local coordinates map to screen by adding Rz to x and flipping y about the arc centre,
        ' so the local origin lands on that centre.
        X1(0, 2) = Rz + X1(0, 2) : Y1(0, 2) = Rz * 2 - (r + Rd1 / 2 + Y1(0, 2))

        ' A1 and B1 define the pipe's end line, perpendicular to its edges; each edge ends where
        ' it crosses this line.
        A1 = Tan(3.14159265358979 / 2 - C1)
        B1 = -T - A1 * E1 - Rd1 / 2 * (1 + 1 / Tan(C1))

        X2(0, 2) = (B1 - B) / (A - A1)
        Y2(0, 2) = A * X2(0, 2) + B
        X2(0, 2) = Rz + X2(0, 2) : Y2(0, 2) = Rz * 2 - (r + Rd1 / 2 + Y2(0, 2))

        A = -Tan(C1)
        T = r - X
        E1 = Sqrt((r + Rd1 / 2) ^ 2 - T ^ 2)
        B = -T - E1 * A - Rd2 / 2 / Cos(C1)
        A0 = 1 + A ^ 2
        Q1 = 2 * A * B
        A2 = B ^ 2 - (r + Rd1 / 2) ^ 2
        S = -1
        X1(0, 3) = (-Q1 - S * Sqrt(Q1 ^ 2 - 4 * A0 * A2)) / (2 * A0)
        Y1(0, 3) = A * X1(0, 3) + B

        X1(0, 3) = Rz + X1(0, 3) : Y1(0, 3) = Rz * 2 - (r + Rd1 / 2 + Y1(0, 3))

        X2(0, 3) = (B1 - B) / (A - A1)
        Y2(0, 3) = A * X2(0, 3) + B
        X2(0, 3) = Rz + X2(0, 3) : Y2(0, 3) = Rz * 2 - (r + Rd1 / 2 + Y2(0, 3))

        X1(0, 4) = X2(0, 2) : Y1(0, 4) = Y2(0, 2)
        X2(0, 4) = X2(0, 3) : Y2(0, 4) = Y2(0, 3)

        A = -Tan(C1)
        T = r - X
        E1 = Sqrt((r + Rd1 / 2) ^ 2 - T ^ 2)
        B = -T - E1 * A
        A0 = 1 + A ^ 2
        Q1 = 2 * A * B
        A2 = B ^ 2 - (r + Rd1 / 2) ^ 2
        S = -1
        X1(0, 5) = (-Q1 - S * Sqrt(Q1 ^ 2 - 4 * A0 * A2)) / (2 * A0)
        Y1(0, 5) = A * X1(0, 5) + B

        X1(0, 5) = Rz + X1(0, 5) : Y1(0, 5) = Rz * 2 - (r + Rd1 / 2 + Y1(0, 5))

        X2(0, 5) = (B1 - B) / (A - A1)
        Y2(0, 5) = A * X2(0, 5) + B
        X2(0, 5) = Rz + X2(0, 5) : Y2(0, 5) = Rz * 2 - (r + Rd1 / 2 + Y2(0, 5))

        ' As in Button1, the counts are last indices: lines stop at 4 and arcs at 1, while
        ' DotCounts = 5 and DotCountr = 2 reach the centre line and the centre arc.
        ArcCount = 1

        DotCountr = 2

        PicCount = 0

        LineCount = 4

        DotCounts = 5

        Fk.Show()

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        KEIJYOU()
    End Sub


    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtX_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX.LostFocus
        Atai = TxtX.Text
        Call Go_Calc()
        TxtX.Text = Atai
    End Sub

    Private Sub TxtX_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtX.TabIndex
        Cald = TxtX.Text
        Call Calc()
    End Sub
    Private Sub Label6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label9.Click
        Index = TxtC.TabIndex
        Cald = TxtC.Text
        Call Calc()
    End Sub

    ''' <summary>
    ''' Same Atai round-trip, then TxtC_Check runs on Scheck.
    ''' </summary>
    Private Sub TxtC_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC.LostFocus
        Atai = TxtC.Text
        Call Go_Calc()
        TxtC.Text = Atai
        Scheck = Val(TxtC.Text)
        Call TxtC_Check()
        ' A Scheck of 361 with a non-empty field puts 0 in the angle and returns focus to it.
        If TxtC.Text <> "" And Scheck = 361 Then
            TxtC.Focus()
            TxtC.Text = 0

        End If
    End Sub

    Private Sub TxtC_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label9_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

End Class
