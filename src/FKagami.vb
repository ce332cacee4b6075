''' <summary>
''' Computes a flat development pattern for a nozzle on a dished head from the text boxes (radius,
''' position, angle, diameter, length, division count, thickness), then shares the results with the
''' rest of the program through global arrays and variables. Button1 must run first: it fills
''' LENG/WIDE and the line arrays, computes area and weight, writes BANKIN.TMP and SAVE.TMP, and
''' sets CC to 1. Button3 refuses to run while CC is 0; otherwise it turns LENG/WIDE into DXF lines
''' plus an outline offset by ToolPass. Label clicks pass a field's text to Calc through Index/Cald,
''' and the Activated handler writes the result back. CheckBox1 keeps TxtC derived from X and R, and
''' Flag stops that automatic write from unchecking the box.
''' </summary>
Public Class FKagami
    ''' <summary>
    ''' Set to 1 just before code writes TxtC, so that TxtC_TextChanged leaves CheckBox1 checked.
    ''' That handler then clears it to 0, so any later edit by the user unchecks the box.
    ''' </summary>
    Friend Flag As Byte

    Private Sub FKagami_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Image = Image.FromFile(Path + "manual/kagami.gif")

        TxtS.Text = TxtSg
        TxtT.Text = TxtTg

        Massage = "ﾉｽﾞﾙは鏡板の天板部のみに配置"
        TxtMassage.Text = Massage

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Any runtime error jumps to Err_, which reports Err.Number and puts focus back on TxtR.
        On Error GoTo Err_

        Flag = 0
        Dim l, i, k As Double
        Dim M, N1 As Double
        Dim n As Short
        Area = 0
        ' Sepa is the number of angular divisions. Row 1 of every array holds points 0..Sepa, so
        ' point Sepa falls on the full turn and closes the loop.
        Sepa = Val(TxtS.Text)
        Dim L1 As Double
        L1 = Val(TxtL.Text)
        r = Val(TxtR.Text)

        ReDim LENG(1, Sepa)
        ReDim WIDE(1, Sepa)
        ReDim Ac(1, Sepa)
        ReDim Bc(1, Sepa)
        ReDim HLENG(1, Sepa)
        ReDim HWIDE(1, Sepa)
        ReDim Xa(1), Ya(1) : ReDim W(1), H(1) : ReDim Startangle(1), Sweepangle(1)
        ' Holds Sepa pattern segments plus the extra edges stored at indexes Sepa to Sepa+4
        ' further down.
        ReDim X1(1, Sepa + 4), Y1(1, Sepa + 4), X2(1, Sepa + 4), Y2(1, Sepa + 4)
        ReDim LENGXmax(1), WIDEXmax(1)

        ReDim Xa(0), Ya(0) : ReDim W(0), H(0) : ReDim Startangle(0), Sweepangle(0)
        Xa(0) = 0 : Ya(0) = 0 : W(0) = 10 : H(0) = 10 : Startangle(0) = 0 : Sweepangle(0) = 0

        Thick = Val(TxtT.Text)
        l = Val(TxtX.Text)
        CR = Val(TxtC.Text) * 3.14159265358979 / 180 'Angle
        Dim R1 As Double
        ' Angular step around the nozzle. For example, Sepa = 24 gives 2π/24 ≈ 0.2618 rad, or 15°.
        R1 = 2 * 3.14159265358979 / Sepa
        ' k is the working diameter. The report labels RadioButton1 as outer diameter, so D = 100
        ' and t = 6 give k = 94 with RadioButton1 checked and 106 otherwise.
        If RadioButton1. _
            Checked = True Then k = Val(TxtD.Text) - Thick Else k = Val(TxtD.Text) + Thick

        If Val(TxtC.Text) = 90 Then
            CR = 1.5706217938696954
        End If

        Dim a0, b0, c0, d0, e0, l0, M0, y0, h0, N0, j0, z0 As Double

        For n = 0 To Sepa
            'Circle
            b0 = Math.Tan(CR)
            ' The generator at angle n·R1 is taken as the line y = b0·x + c0 with slope tan(CR).
            ' Substituting it into x² + y² = r² gives d0·x² + e0·x + l0 = 0. With M0 = −1 the
            ' formula takes the +sqrt root, the larger x. A negative discriminant yields NaN,
            ' which ends up in Area and is caught before any file is written.
            c0 = Math.Sqrt(r ^ 2 - l ^ 2) - l * Math.Tan(CR) + k / 2 * Math.Cos(n * R1) / Math.Cos(CR)
            d0 = 1 + b0 ^ 2
            e0 = 2 * b0 * c0
            l0 = c0 ^ 2 - r ^ 2
            M0 = -1
            a0 = (-e0 - M0 * Math.Sqrt(e0 * e0 - 4 * d0 * l0)) / (2 * d0)
            y0 = b0 * a0 + c0

            If RadioButton3.Checked = True Then
                ' Unrolled arc length up to point n. It uses radius k/2 for the flat-plate option
                ' (RadioButton3) and (k+Thick)/2 otherwise. For example, k = 94, Sepa = 24, n = 6
                ' gives 47·6·0.2618 ≈ 73.8.
                M = k / 2 * n * R1 'Circle Expansion width
            Else
                M = (k + Thick) / 2 * n * R1 'Circle Expansion width
            End If
            A = k / 2 * Math.Sin(n * R1)

            ' (h0, N0) is the far end of the same generator, L1 along the nozzle axis. j0 below is
            ' the distance from that end to the intersection (a0, y0).
            h0 = l + L1 * Math.Cos(CR) - k / 2 * Math.Cos(n * R1) * Math.Sin(CR)
            N0 = Math.Sqrt(r ^ 2 - l ^ 2) + L1 * Math.Sin(CR) + k / 2 * Math.Cos(n * R1) * Math.Cos(CR)
            i = 0       'Hankei Spuse
            j0 = Math.Sqrt((h0 - a0) ^ 2 + (N0 - y0) ^ 2)

            If TxtC.Text = "" Then GoTo Err_
            ' l0 is reused here as the step multiplier for i, so each pass of the search adds
            ' 0.01.
            l0 = 1
Exit0:
            ' Lengthens i in steps of 0.01 until the point a distance i back along the axis
            ' direction comes within 0.01 of the circle height at horizontal radius z0. If z0
            ' grows past r, the search aborts to Err_.
            i = i + 0.01 * l0
            z0 = Math.Sqrt((a0 - i * Math.Cos(CR)) ^ 2 + (k / 2 * Math.Sin(n * R1)) ^ 2)
            If Not (z0 <= r) Then GoTo Err_

            If y0 - Math.Sqrt(r ^ 2 - z0 ^ 2) - i * Math.Sin(CR) < 0.01 Then GoTo Exit1 Else GoTo Exit0
Exit1:

            ' Pattern width at this division is the generator length j0 plus the extra length i
            ' found by the search.
            N1 = j0 + i 'Wide
            LENG(1, n) = M  'Leng
            WIDE(1, n) = N1  'Wide

        Next
        ' Exchanges the first and second halves of WIDE, so the width sequence starts half a turn
        ' later. For Sepa = 24, entry 0 swaps with entry 12, entry 1 with entry 13, and so on.
        For n = 0 To Sepa / 2
            M0 = WIDE(1, n)
            WIDE(1, n) = WIDE(1, Sepa / 2 + n)
            WIDE(1, Sepa / 2 + n) = M0
        Next
        ' Forces the last width to equal the first so the pattern outline closes.
        WIDE(1, Sepa) = WIDE(1, 0)

        'Area Counter
        For n = 0 To Sepa / 2 - 1
            ' Trapezoid rule over the first half of the points, doubled on the next line because
            ' the two halves mirror each other. For example, a length step of 12.3 with widths 50
            ' and 52 adds 12.3·51 = 627.3 mm².
            Area = Area + (LENG(1, n + 1) - LENG(1, n)) * _
                    (WIDE(1, n) + (WIDE(1, n + 1) - WIDE(1, n)) / 2)
        Next
        Area = Area * 2

        'Weigth Counter
        Call WeigthCalc() 'Weigth Counter

        'LENGXmax=HIdensunHANi
        LENGXmax(1) = LENG(1, 0) : WIDEXmax(1) = WIDE(1, 0)
        For n = 0 To Sepa
            If LENG(1, n) > LENGXmax(1) Then LENGXmax(1) = LENG(1, n)
            If WIDE(1, n) > WIDEXmax(1) Then WIDEXmax(1) = WIDE(1, n)
        Next
        ' Red is the drawing scale, taken as the largest unrolled length divided by 100.
        Red = LENGXmax(1) / 100
        LENGXX = LENGXmax(1)
        WIDEXX = WIDEXmax(1)

        ' Copies each pair of neighbouring points into segment n of the shared line arrays.
        For n = 0 To Sepa - 1
            X1(0, n) = LENG(1, n) : Y1(0, n) = WIDE(1, n)
            X2(0, n) = LENG(1, n + 1) : Y2(0, n) = WIDE(1, n + 1)
        Next
        X1(0, n) = LENG(1, Sepa) : Y1(0, Sepa) = 0
        X2(0, n) = LENG(1, Sepa) : Y2(0, Sepa) = WIDE(1, n)

        ' Adds a vertical line at half the pattern length, a left edge at x = 0 and a baseline
        ' along y = 0 to the drawing arrays. LineCount = Sepa + 4 tells the drawing code how far
        ' to read.
        X1(0, n + 1) = (LENG(1, Sepa) - LENG(1, 0)) / 2 : Y1(0, n + 1) = 0
        X2(0, n + 1) = (LENG(1, Sepa) - LENG(1, 0)) / 2 : Y2(0, n + 1) = WIDE(1, Int(Sepa / 2))
        X1(0, n + 2) = 0 : Y1(0, n + 2) = 0
        X2(0, n + 2) = 0 : Y2(0, n + 2) = WIDE(1, 0)
        X1(0, n + 4) = 0 : Y1(0, n + 4) = 0
        X2(0, n + 4) = LENG(1, Sepa) : Y2(0, n + 4) = 0

        ArcCount = 0 : PicCount = 0
        LineCount = Sepa + 4

        ' A Sqrt of a negative number leaves Area as NaN. This test sends it to
        ' Err_.
        If Double.IsNaN(Area) Then GoTo Err_ 'Chechk

        ' Channel 1 is opened in Output mode, so each run replaces the previous report.
        FileOpen(1, Pathf + "BANKIN.TMP", OpenMode.Output)

        PrintLine(1, TAB(20), "＊＊　ﾉｽﾞﾙ付鏡板　＊＊") : PrintLine(1)
        ' Print leaves the line open, so the outer (外径) or inner (内径) tag that follows lands on
        ' the same report line.
        Print(1, TAB(20), "1.半径     mm               R= " + TxtR.Text)
        If RadioButton1. _
            Checked = True Then PrintLine(1, "(外径)") _
        Else PrintLine(1, "(内径)")
        PrintLine(1, TAB(20), "2.ﾉｽﾞﾙ位置 mm               X= " + TxtX.Text)
        PrintLine(1, TAB(20), "3.ﾉｽﾞﾙ角度 °               C= " + TxtC.Text)
        PrintLine(1, TAB(20), "4.ﾉｽﾞﾙ口径 mm               d= " + TxtD.Text)
        PrintLine(1, TAB(20), "5.ﾉｽﾞﾙ長さ mm               L= " + TxtL.Text)
        PrintLine(1, TAB(20), "6.板厚     mm               t= " + TxtT.Text)
        Print(1, TAB(20), "7.型紙用途                  ")
        If RadioButton3.Checked = True Then PrintLine(1, "[平板]") Else PrintLine(1, "[円筒]")

        ' Area is in mm², so dividing by 100 prints cm². Weigth is divided by 1000 to print kg.
        PrintLine(1, TAB(20), "・ﾉｽﾞﾙ展開面積 cm2       Area= " + Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " + Format(Weigth / 1000, "####0.##") + "(" + MateN + ")")
        PrintLine(1, TAB(20), "・ﾉｽﾞﾙ側展開図Ｘ，Ｙ座標 mm")
        For n = 0 To Sepa
            Print(1, TAB(20), Str(n))
            PrintLine(1, TAB(30), Format(LENG(1, n), "####0.0"), TAB(50), Format(WIDE(1, n), "####0.0"))
        Next
        FileClose(1)

        ' CC = 1 is the flag Button3 checks before it will produce DXF output.
        Call Print_C() : CC = 1

        ' SAVE.TMP holds the form name, then 2 and 7, which match the two radio pairs and seven
        ' index/text pairs written after them. The indexes 0..6 match the Index cases used by the
        ' Activated handler.
        FileOpen(1, Pathf + "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FKagami")
        PrintLine(1, 2)
        PrintLine(1, 7)
        If RadioButton1.Checked = True Then PrintLine(1, 1) : PrintLine(1, 0) Else PrintLine(1, 0) : PrintLine(1, 1)
        If RadioButton3.Checked = True Then PrintLine(1, 1) : PrintLine(1, 0) Else PrintLine(1, 0) : PrintLine(1, 1)
        PrintLine(1, 0) : PrintLine(1, TxtR.Text)
        PrintLine(1, 1) : PrintLine(1, TxtX.Text)
        PrintLine(1, 2) : PrintLine(1, TxtC.Text)
        PrintLine(1, 3) : PrintLine(1, TxtD.Text)
        PrintLine(1, 4) : PrintLine(1, TxtL.Text)
        PrintLine(1, 5) : PrintLine(1, TxtS.Text)
        PrintLine(1, 6) : PrintLine(1, TxtT.Text)
        FileClose(1)
        File_S = 1
        Exit Sub
Err_:
        Call Err_Message(Err.Number)
        TxtR.Focus()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo Err_

        ' DOut_Check sets Flagp, and 0 stops the export. Both statements after Then on the next
        ' line run only when CC is 0.
        Call DOut_Check() : If Flagp = 0 Then Exit Sub
        If CC = 0 Then Call CalCheck() : Exit Sub

        ReDim Xa(Sepa / 2), Xb(Sepa / 2) : ReDim Ya(Sepa / 2), Yb(Sepa / 2)  'DXF

        Start()
        II = 0
        DXF_Kaishi()
        Dim n As Short
        'layer.FG
        Layer = "0-0"

        'FG
        For n = 0 To Sepa - 1
            X1t = LENG(1, n) : Y1t = WIDE(1, n)
            X2t = LENG(1, n + 1) : Y2t = WIDE(1, n + 1)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            ' DXF_Katamuki_1 returns Aconst and Bconst for each segment. The ToolPass code below
            ' uses them as the slope A and intercept B of a line y = A·x + B.
            Call DXF_Katamuki_1(LENG(1, n), WIDE(1, n), LENG(1, n + 1), WIDE(1, n + 1))
            Ac(1, n) = Aconst : Bc(1, n) = Bconst
        Next

        ' Repeats the centre line, the two end edges and the baseline from Button1. The centre
        ' line goes through DXF_Line_d instead of DXF_Line.
        X1t = (LENG(1, Sepa) - LENG(1, 0)) / 2 : Y1t = 0
        X2t = (LENG(1, Sepa) - LENG(1, 0)) / 2 : Y2t = WIDE(1, Int(Sepa / 2))
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 0 : Y1t = 0
        X2t = 0 : Y2t = WIDE(1, 0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = LENG(1, Sepa) : Y1t = 0
        X2t = LENG(1, Sepa) : Y2t = WIDE(1, Sepa)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 0 : Y1t = 0
        X2t = LENG(1, Sepa) : Y2t = 0
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        'HNOZZL-----------
        HLENG(1, 0) = -ToolPass
        ' The offset outline starts at x = −ToolPass, on the first segment's line.
        HWIDE(1, 0) = Ac(1, 0) * HLENG(1, 0) + Bc(1, 0)
        For n = 0 To Sepa - 2
            ' Each inner corner is where the lines of segments n and n+1 cross: x = (B2 − B1)/(A1
            ' − A2). For example, lines with A = 0.5, B = 10 and A = −0.5, B = 20 meet at x = 10,
            ' y = 15.
            HLENG(1, n + 1) = (Bc(1, n + 1) - Bc(1, n)) / (Ac(1, n) - Ac(1, n + 1))
            HWIDE(1, n + 1) = Ac(1, n) * HLENG(1, n + 1) + Bc(1, n)
        Next
        ' The outline ends ToolPass beyond the last point, on the last segment's line.
        HLENG(1, Sepa) = LENG(1, Sepa) + ToolPass : HWIDE(1, Sepa) = Ac(1, Sepa - 1) * HLENG(1, Sepa) + Bc(1, Sepa - 1)
        For n = 0 To Sepa - 1
            X1t = HLENG(1, n) : Y1t = HWIDE(1, n)
            X2t = HLENG(1, n + 1) : Y2t = HWIDE(1, n + 1)
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next

        'HFG
        X1t = -ToolPass : Y1t = -ToolPass
        X2t = -ToolPass : Y2t = HWIDE(1, 0)
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = HLENG(1, Sepa) : Y1t = -ToolPass
        X2t = HLENG(1, Sepa) : Y2t = HWIDE(1, Sepa)
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = -ToolPass : Y1t = -ToolPass
        X2t = HLENG(1, Sepa) : Y2t = -ToolPass
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        DXF_End()
        DXFKakidashi()

        Exit Sub

Err_:
        Call Err_Message(Err.Number)
    End Sub

#Region "Label"

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Each label click records the field's TabIndex and text in Index and Cald before Calc
        ' opens. The Activated handler uses Index to write Cald back.
        Index = TxtR.TabIndex : Cald = TxtR.Text
        Call Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtX.TabIndex : Cald = TxtX.Text
        Call Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtC.TabIndex : Cald = TxtC.Text
        Call Calc()
    End Sub

    Private Sub Label14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label14.Click
        Index = TxtD.TabIndex : Cald = TxtD.Text
        Call Calc()
    End Sub

    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click
        Index = TxtS.TabIndex : Cald = TxtS.Text
        Call Calc()
    End Sub

    Private Sub Label13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label13.Click
        Index = TxtT.TabIndex : Cald = TxtT.Text
        Call Calc()
    End Sub

    Private Sub FEnen7_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Cases 0..6 depend on the TabIndex values of TxtR, TxtX, TxtC, TxtD, TxtL, TxtS and TxtT.
        ' Cases 7 and 8 set the radio pairs from Cald and Caldr.
        Select Case Index
            Case 0
                TxtR.Text = Cald : TxtR.Focus()
            Case 1
                TxtX.Text = Cald : TxtX.Focus()
            Case 2
                TxtC.Text = Cald : TxtC.Focus()
            Case 3
                TxtD.Text = Cald : TxtD.Focus()
            Case 4
                TxtL.Text = Cald : TxtL.Focus()
            Case 5
                TxtS.Text = Cald : TxtS.Focus()
            Case 6
                TxtT.Text = Cald : TxtT.Focus()
            Case 7
                RadioButton1.Checked = Cald : RadioButton2.Checked = Caldr
            Case 8
                RadioButton3.Checked = Cald : RadioButton4.Checked = Caldr
        End Select
        ' Index = 99 matches no case, so later activations leave the fields alone until another
        ' label is clicked.
        Cald = "0" : Index = 99
    End Sub

    Private Sub CheckBox1_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckStateChanged
        On Error GoTo Err_
        If CheckBox1.Checked = False Then Exit Sub
        Flag = 1
        ' Derives C as 90 − asin(X/R) in degrees, truncated by Int. For example, X = 300 and R =
        ' 600 give asin(0.5) = 30°, so C = 60. Flag = 1 just before keeps the box checked through
        ' TxtC_TextChanged.
        TxtC.Text = Int(90 - Math.Asin(Val(TxtX.Text) / Val(TxtR.Text)) / 3.14159265358979 * 180)
        Exit Sub
Err_:
        Beep()
        MsgBox("数値を入力してからチェックしてください。", MsgBoxStyle.Exclamation)
        ' On error the box is unchecked and focus moves to TxtR.
        CheckBox1.Checked = False
        TxtR.Focus()
    End Sub

    Private Sub TxtC_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC.GotFocus
        If Index = TxtC.TabIndex Then Index = TxtC.TabIndex
    End Sub

    Private Sub TxtC_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC.LostFocus
        ' Go_Calc works on the shared Atai, and its result replaces the field text. Every
        ' LostFocus handler below follows the same pattern.
        Atai = TxtC.Text : Call Go_Calc() : TxtC.Text = Atai
    End Sub

    Private Sub TxtC_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC.MouseMove
        ' MFlag chooses what Go_Massage puts in Massage: 2 for text boxes, 1 for labels, 4 for the
        ' checkbox and 5 for the picture.
        MFlag = 2 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtC_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC.TextChanged
        If Flag = 0 Then CheckBox1.Checked = False
        Flag = 0
    End Sub

    Private Sub Label15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label15.Click
        Index = TxtL.TabIndex : Cald = TxtL.Text
        Call Calc()
    End Sub

    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text : Call Go_Calc() : TxtS.Text = Atai
        ' TxtS_Check can set Scheck to 0. In that case the field is refilled with TxtSg.
        Scheck = Val(TxtS.Text) : Call TxtS_Check()
        ' An entry, empty or not, that leaves Scheck at 0 after TxtS_Check is replaced by TxtSg. This
        ' includes text that Val reads as 0.
        If Scheck = 0 Then TxtS.Focus() : TxtS.Text = TxtSg
    End Sub

    Private Sub TxtD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD.LostFocus
        Atai = TxtD.Text : Call Go_Calc() : TxtD.Text = Atai
    End Sub

    Private Sub TxtL_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtL.LostFocus
        Atai = TxtL.Text : Call Go_Calc() : TxtL.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text : Call Go_Calc() : TxtT.Text = Atai
    End Sub

    Private Sub TxtX_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX.LostFocus
        Atai = TxtX.Text : Call Go_Calc() : TxtX.Text = Atai
    End Sub

#End Region

    Private Sub FEnen7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' Moving over the bare form restores the default message set at load.
        Massage = "ﾉｽﾞﾙは鏡板の天板部のみに配置"
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD.MouseMove
        MFlag = 2 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtL_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtL.MouseMove
        MFlag = 2 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtX_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX.MouseMove
        MFlag = 2 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

#Region "Label2"

    Private Sub Label1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MFlag = 1 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label3_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label4_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MFlag = 1 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label7_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label12_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label12.MouseMove
        MFlag = 1 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label13_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label13.MouseMove
        MFlag = 1 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label14_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label14.MouseMove
        MFlag = 1 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label15_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label15.MouseMove
        MFlag = 1 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

#End Region

    Private Sub CheckBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CheckBox1.MouseMove
        MFlag = 4 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub KEIJYOU()
        ' The shared drawing arrays are rebuilt between this Hide call and the Show call at the
        ' end.
        Fk.Hide()
        Dim R, X, C, L, D, L1, A0, B0, st As Double

        R = Val(TxtR.Text)
        X = Val(TxtX.Text)
        C = Val(TxtC.Text)
        ' Angles within 0.1 of 90 or of 0 get fixed radian values in place of the plain
        ' conversion. The code below uses Tan(C), divides by Cos(C) and divides by Tan(C).
        If C > 89.9 And C < 90.1 Then
            C = 1.5690509975429008
        ElseIf C > -0.1 And C < 0.1 Then '0
            C = 0.001745329251994328
        Else : C = C * 3.14159265358979 / 180
        End If

        L = Val(TxtL.Text)
        D = Val(TxtD.Text)
        ReDim X1(0, 5), X2(0, 5), Y1(0, 5), Y2(0, 5)
        ReDim Xa(0), Ya(0) : ReDim W(0), H(0) : ReDim Startangle(0), Sweepangle(0)

        ' st is the horizontal reach of the nozzle end plus 10%. Red is the larger of st and the
        ' vertical expression, divided by 200.
        st = (X + L * Math.Cos(C) + D / 2 * Math.Sin(C)) * 1.1

        If st >= 100 - (R - Math.Sqrt(R ^ 2 - X ^ 2)) + L * Math.Sin(C) + D / 2 * Math.Cos(C) _
        Then Red = st / 200 Else Red = (100 - (R - Math.Sqrt(R ^ 2 - X ^ 2)) + L * Math.Sin(C) + D / 2 * Math.Cos(C)) / 200

        L1 = R + L * Math.Sin(C) + D / 2 * Math.Cos(C)

        ' The arc's bounding box centres the head circle at (50, L1). Points computed below map
        ' the same way: x becomes 50 + x, and y is flipped to L1 − y.
        Xa(0) = -R + 50 : Ya(0) = L1 - R
        W(0) = 2 * R : H(0) = 2 * R
        Startangle(0) = 260 : Sweepangle(0) = (4.712388980384685 + Math.Asin(st / R)) * 180 / 3.14159265358979

        A1 = Math.Tan(C)
        ' The two side generators sit at cos 0 = 1 and cos π = −1, i.e. ±D/2 from the axis. The
        ' line A0/B0 is perpendicular to them through the nozzle end.
        B1 = Math.Sqrt(R ^ 2 - X ^ 2) - X * Math.Tan(C) + D / 2 * Math.Cos(0) / Math.Cos(C)
        A2 = Math.Tan(C)
        B2 = Math.Sqrt(R ^ 2 - X ^ 2) - X * Math.Tan(C) + D / 2 * Math.Cos(3.14159265358979) / Math.Cos(C)
        A0 = -Math.Tan(1.570796326794895 - C)
        B0 = Math.Sqrt(R ^ 2 - X ^ 2) + L * Math.Sin(C) + (X + L * Math.Cos(C)) / Math.Tan(C)

        Dim A00, B00, l00, M00 As Double

        A00 = 1 + A1 ^ 2
        B00 = 2 * A1 * B1
        l00 = B1 ^ 2 - R ^ 2
        M00 = -1
        X1(0, 0) = (-B00 - M00 * Math.Sqrt(B00 * B00 - 4 * A00 * l00)) / (2 * A00)
        Y1(0, 0) = A1 * X1(0, 0) + B1
        X2(0, 0) = (B0 - B1) / (A1 - A0)
        Y2(0, 0) = A0 * X2(0, 0) + B0
        X1(0, 0) = 50 + X1(0, 0)
        Y1(0, 0) = L1 - Y1(0, 0)
        X2(0, 0) = 50 + X2(0, 0)
        Y2(0, 0) = L1 - Y2(0, 0)
        A00 = 1 + A2 ^ 2 : B00 = 2 * A2 * B2 : l00 = B2 ^ 2 - R ^ 2 : M00 = -1
        X1(0, 1) = (-B00 - M00 * Math.Sqrt(B00 * B00 - 4 * A00 * l00)) / (2 * A00)
        Y1(0, 1) = A2 * X1(0, 1) + B2
        X2(0, 1) = (B0 - B2) / (A2 - A0)
        Y2(0, 1) = A0 * X2(0, 1) + B0
        X1(0, 1) = 50 + X1(0, 1)
        Y1(0, 1) = L1 - Y1(0, 1)

        X2(0, 1) = 50 + X2(0, 1)
        Y2(0, 1) = L1 - Y2(0, 1)

        ' Segment 2 joins the two end points found above.
        X1(0, 2) = X2(0, 0) : Y1(0, 2) = Y2(0, 0)
        X2(0, 2) = X2(0, 1) : Y2(0, 2) = Y2(0, 1)

        Hight = L1 - R * Math.Cos((Sweepangle(0) - 270) * 3.14159265358979 / 180)
        X1(0, 3) = 0 : Y1(0, 3) = Hight + 100
        X2(0, 3) = 50 + Math.Sin((Sweepangle(0) - 270) * 3.14159265358979 / 180) * R : Y2(0, 3) = Y1(0, 3)
        X1(0, 4) = X2(0, 3) : Y1(0, 4) = Y2(0, 3)
        X2(0, 4) = X1(0, 4) : Y2(0, 4) = Hight
        X1(0, 5) = 50 : Y1(0, 5) = Y1(0, 3) + 100
        X2(0, 5) = 50 : Y2(0, 5) = L1 - R - 100

        ArcCount = 0 : DotCountr = 0
        PicCount = 0 : LineCount = 4 : DotCounts = 5

        Fk.Show()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtX_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtX.TextChanged
        ' While CheckBox1 is checked, any change to X recomputes C the same way as the checkbox
        ' handler. Flag = 1 keeps that write from unchecking the box.
        If CheckBox1.Checked = False Then Exit Sub
        Flag = 1
        TxtC.Text = Int(90 - Math.Asin(Val(TxtX.Text) / Val(TxtR.Text)) / 3.14159265358979 * 180)
    End Sub
End Class
