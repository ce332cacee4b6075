''' <summary>
''' Computes the flat pattern of an elbow that meets a cylinder, from elbow radius R, elbow bore D1,
''' pipe diameter D2, division count S and plate thickness t. Button1 fills the shared LENG/WIDE
''' point table, the area and weight, and the screen line arrays. It then writes a report to
''' BANKIN.TMP and the inputs to SAVE.TMP, and sets CC to 1. Button3 reads those same shared arrays
''' to write a DXF drawing and calls CalCheck instead while CC is 0, so Button1 has to run first.
''' Label clicks pass a field to Calc through Index and Cald, and the Activated handler copies the
''' result back.
''' </summary>
Public Class FErupai2

    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()

    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Any runtime error, and the zero-area case below, jumps to Err_Button1_Click, which
        ' reports Err.Number and puts focus back on TxtR.
        On Error GoTo Err_Button1_Click
        Dim SS, S As Short
        Dim c, c2, k1 As Double
        Dim K, D2r, Rt As Double

        Area = 0
        Sepa = Val(TxtS.Text) : Thick = Val(TxtT.Text)

        ' The point arrays hold Sepa + 1 points, index 0 to Sepa. The line arrays need four more
        ' slots for the centre line and the frame that are added after the profile.
        ReDim LENG(0, Sepa)
        ReDim WIDE(0, Sepa)
        ReDim Ac(0, Sepa)
        ReDim Bc(0, Sepa)
        ReDim HLENG(0, Sepa)
        ReDim HWIDE(0, Sepa)
        ReDim X1(0, Sepa + 4)
        ReDim Y1(0, Sepa + 4)
        ReDim X2(0, Sepa + 4)
        ReDim Y2(0, Sepa + 4)
        ReDim LENGXmax(0)
        ReDim WIDEXmax(0)

        ReDim Xa(0)
        ReDim Ya(0)
        ReDim W(0)
        ReDim H(0)
        ReDim Startangle(0)
        ReDim Sweepangle(0)

        ' A single zero-sweep arc placeholder. ArcCount is set to 0 below and works as the last
        ' arc index, just as LineCount = Sepa + 4 is the last line index.
        Xa(0) = 0
        Ya(0) = 0
        W(0) = 10
        H(0) = 10
        Startangle(0) = 0
        Sweepangle(0) = 0

        Thick = Val(TxtT.Text) : r = Val(TxtR.Text)
        ' With RadioButton1 the entries are reported as outer diameters, so R1 and c2 are plain
        ' radii and k1 is the pipe radius less half the plate. Otherwise t is added. Example: D2 =
        ' 200 and t = 6 give k1 = 97 (outer) or 103 (inner).
        If Me.RadioButton1.Checked = True Then
            R1 = Val(TxtD1.Text) / 2
            D2r = Val(TxtD2.Text) / 2

            Rt = Thick
            k1 = Val(TxtD2.Text) / 2 - Thick / 2
            c2 = Val(TxtD2.Text) / 2
        Else
            R1 = Val(TxtD1.Text) / 2 + Thick
            D2r = Val(TxtD2.Text) / 2

            k1 = Val(TxtD2.Text) / 2 + Thick / 2
            c2 = Val(TxtD2.Text) / 2 + Thick
        End If

        ' DD2 is the circumference at radius k1, the full developed length across the pipe. For
        ' example, k1 = 97 gives about 609.5.
        DD2 = 2 * k1 * PI
        c = k1 * 2 * PI / Sepa

        'Ｗ，Ｌの算出
        Dim B As Double
        Dim L, A As Double
        Dim Wt, Ht As Double
        Dim W1, Sita, H1 As Double

        ' Only half the bore circle is computed, with A running from 0 to 180 degrees in Sepa/2
        ' steps. For example, Sepa = 8 gives A = 0, 45, 90, 135 and 180 degrees for S = 0 to 4.
        K = Sepa / 2
        For S = 0 To Sepa / 2
            A = PI * S / K
            Ht = R1 * Math.Sin(A)

            ' L is the arc length on pipe radius c2 at height Ht. Asin needs Ht <= c2, so the bore
            ' radius R1 must not exceed c2.
            Sita = Math.Asin(Ht / c2)
            L = c2 * Sita

            ' Wt reduces to r - R1·cos A, and W1 is r - R1 plus the sagitta H1 of the pipe at
            ' height Ht. B is the leg of a right triangle with hypotenuse Wt and side W1, and is
            ' clamped to 0 when W1 exceeds Wt. At A = 0, B is 0; at A = 180 degrees, B is
            ' 2·sqrt(r·R1).
            Wt = r - R1 + R1 * (1 - Math.Cos(A))
            'Ｗ1測定
            H1 = c2 - Math.Sqrt(c2 ^ 2 - Ht ^ 2)
            W1 = r - R1 + H1
            If Wt - W1 < 0 Then
                B = 0
            Else
                B = Math.Sqrt(Wt ^ 2 - (r - R1 + H1) ^ 2)
            End If

            WIDE(0, S) = B : LENG(0, S) = L
        Next S

        ' The second half mirrors the first: point S copies point Sepa - S with its length
        ' negated. For Sepa = 8, points 5 to 8 copy points 3 to 0, so the pattern is symmetric
        ' about LENG = 0.
        SS = Sepa / 2 + 1
        For S = SS To Sepa Step 1
            LENG(0, S) = -LENG(0, Sepa - S)
            WIDE(0, S) = WIDE(0, Sepa - S)
        Next S

        ' This is a trapezoid sum over the first half only, where each step adds ΔLENG times the
        ' mean of the two widths. L rises from 0 and falls back to 0, and the return leg (A past
        ' 90 degrees) has the larger widths, so the sum is negative. Negating and doubling gives
        ' the positive area of both halves.
        SS = Sepa / 2 - 1
        For S = 0 To SS
            Area = Area + (LENG(0, S + 1) - LENG(0, S)) * (WIDE(0, S) + (WIDE(0, S + 1) - WIDE(0, S)) / 2)
        Next S
        Area = -Area * 2
        Call WeigthCalc()

        LENGXmax(0) = LENG(0, 0) : WIDEXmax(0) = WIDE(0, 0)
        For S = 0 To Sepa
            If LENG(0, S) > LENGXmax(0) Then
                LENGXmax(0) = LENG(0, S)
            End If
            If WIDE(0, S) > WIDEXmax(0) Then
                WIDEXmax(0) = WIDE(0, S)
            End If
        Next S

        LENGXX = DD2 : REDX = DD2 / 100
        WIDEXX = WIDEXmax(0) : REDY = WIDEXmax(0) / 100
        ' Red is the larger extent divided by 100. For example, DD2 = 609.5 and WIDEXmax = 200
        ' give Red = 6.095.
        If REDX > REDY Then
            Red = REDX
        Else
            Red = REDY
        End If

        ' Screen segments join consecutive points. They are shifted by DD2/2 so that LENG = 0 sits
        ' mid-sheet, and by 1 on both axes as a margin.
        For S = 0 To Sepa - 1
            X1(0, S) = LENG(0, S) + DD2 / 2 + 1
            Y1(0, S) = WIDE(0, S) + 1
            X2(0, S) = LENG(0, S + 1) + DD2 / 2 + 1
            Y2(0, S) = WIDE(0, S + 1) + 1
        Next S

        ' After the loop S equals Sepa, so the next five slots are the centre line at DD2/2, then
        ' the bottom, top, left and right edges of the DD2 by WIDEXmax frame.
        X1(0, S) = DD2 / 2 + 1 : Y1(0, S) = 1
        X2(0, S) = DD2 / 2 + 1 : Y2(0, S) = WIDEXmax(0) + 1
        X1(0, S + 1) = 1 : Y1(0, S + 1) = 1
        X2(0, S + 1) = DD2 + 1 : Y2(0, S + 1) = 1
        X1(0, S + 2) = 1 : Y1(0, S + 2) = WIDEXmax(0) + 1
        X2(0, S + 2) = DD2 + 1 : Y2(0, S + 2) = WIDEXmax(0) + 1
        X1(0, S + 3) = 1 : Y1(0, S + 3) = 1
        X2(0, S + 3) = 1 : Y2(0, S + 3) = WIDEXmax(0) + 1
        X1(0, S + 4) = DD2 + 1 : Y1(0, S + 4) = 1
        X2(0, S + 4) = DD2 + 1 : Y2(0, S + 4) = WIDEXmax(0) + 1

        ArcCount = 0
        PicCount = 0
        LineCount = Sepa + 4

        ' A zero area raises error number 6 through the shared handler before either file is
        ' opened, so neither the report nor the save file is written.
        If Area = 0 Then
            Err.Number = 6
            GoTo Err_Button1_Click
        End If
        ' Area is in square millimetres and is divided by 100 to print square centimetres. Weigth
        ' is divided by 1000 for the kg field.
        FileOpen(1, Pathf + "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊ 円筒に交わるエルボの展開データ　＊＊")
        PrintLine(1)
        PrintLine(1, TAB(20), "1.ｴﾙﾎﾞ半径 mm               R= " & TxtR.Text)
        Print(1, TAB(20), "2.ｴﾙﾎﾞ口径 mm              D1= " & TxtD1.Text)
        If Me.RadioButton1.Checked = True Then
            PrintLine(1, "(外径）")
        Else
            PrintLine(1, "(内径)")
        End If
        Print(1, TAB(20), "3.ﾊﾟｲﾌﾟ直径 mm             D2= " & TxtD2.Text)
        If Me.RadioButton1.Checked = True Then
            PrintLine(1, "(外径）")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "4.口径分割数                S= " & TxtS.Text)
        PrintLine(1, TAB(20), "5.板厚 mm                   t= " & TxtT.Text)
        PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1)
        PrintLine(1, TAB(20), " No.", TAB(30), "X (mm) Y (mm)")
        For S = 0 To Sepa
            Print(1, TAB(20), Format(S, "##0"))
            PrintLine(1, TAB(30), Format(LENG(0, S), "####0.0"), TAB(50), Format(WIDE(0, S), "####0.0"))
        Next S
        FileClose(1)
        Call Print_C()
        ' CC = 1 marks the shared arrays as filled, which Button3 checks before writing DXF.
        CC = 1
        ' Records the form name and the settings: two radio-button flags, then index/value pairs 0
        ' to 4 for R, D1, D2, S and t. These are the same indexes that FErupai2_Activated maps
        ' back to those fields.
        FileOpen(1, Pathf + "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FErupai2")
        PrintLine(1, 1)
        PrintLine(1, 5)

        If Me.RadioButton1.Checked = True Then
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

        FileClose(1)
        File_S = 1

        Exit Sub

Err_Button1_Click:
        Err_Message(Err.Number)
        TxtR.Focus()

    End Sub

    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo Err_Btn3_Click
        Dim X1c, Y1c, X2c, Y2c As Double
        Dim S As Short

        ' DOut_Check sets Flagp, and a value of 0 stops here. CC = 0 means Button1 has not filled
        ' the arrays, so CalCheck is called instead.
        DOut_Check()
        If Flagp = 0 Then
            Exit Sub
        End If
        If CC = 0 Then
            CalCheck()
            Exit Sub
        End If

        ' Re-dimensioning clears the segment lines and corner points left from any earlier run.
        ReDim Ac(0, Sepa)
        ReDim Bc(0, Sepa)
        ReDim HLENG(0, Sepa)
        ReDim HWIDE(0, Sepa)
        Call Start()
        II = 0
        Call DXF_Kaishi()
        Layer = "0-0"
        ' DXF coordinates use the same DD2/2 shift as the screen arrays but no +1 margin.
        ' DXF_Katamuki_1 works on the unshifted points and leaves each segment's line in Aconst
        ' and Bconst, which are read below as y = Ac·x + Bc.
        For S = 0 To Sepa - 1
            X1c = LENG(0, S) + DD2 / 2 : Y1c = WIDE(0, S)
            X2c = LENG(0, S + 1) + DD2 / 2 : Y2c = WIDE(0, S + 1)
            Call DXF_Line(Layer, X1c, Y1c, X2c, Y2c)
            Call DXF_Katamuki_1(LENG(0, S), WIDE(0, S), LENG(0, S + 1), WIDE(0, S + 1))
            Ac(0, S) = Aconst
            Bc(0, S) = Bconst
        Next S

        X1c = DD2 / 2 : Y1c = 0 : X2c = DD2 / 2 : Y2c = WIDEXmax(0)
        Call DXF_Line_d(Layer, X1c, Y1c, X2c, Y2c)
        ' VB names are not case-sensitive, so x1c and dxf_line here are the same as X1c and
        ' DXF_Line.
        x1c = 0 : y1c = 0 : x2c = DD2 : y2c = 0
        Call dxf_line(Layer, x1c, y1c, x2c, y2c)
        x1c = 0 : y1c = WIDEXmax(0) : x2c = DD2 : y2c = WIDEXmax(0)
        Call dxf_line(Layer, x1c, y1c, x2c, y2c)
        x1c = 0 : y1c = 0 : x2c = 0 : y2c = WIDEXmax(0)
        Call dxf_line(Layer, x1c, y1c, x2c, y2c)
        x1c = DD2 : y1c = 0 : x2c = DD2 : y2c = WIDEXmax(0)
        Call dxf_line(Layer, x1c, y1c, x2c, y2c)
        'Ｃの加工

        HLENG(0, 0) = (Bc(0, 0) - Bc(0, Sepa - 1)) / (Ac(0, Sepa - 1) - Ac(0, 0))
        ' Corner 0 is where the lines of the last and first segments cross, found by equating Ac·x
        ' + Bc for the two lines. The loop then gives each inner corner S + 1 from segments S and
        ' S + 1.
        HWIDE(0, 0) = Ac(0, 0) * HLENG(0, 0) + Bc(0, 0)
        For S = 0 To Sepa - 2
            HLENG(0, S + 1) = (Bc(0, S + 1) - Bc(0, S)) / (Ac(0, S) - Ac(0, S + 1))
            HWIDE(0, S + 1) = Ac(0, S) * HLENG(0, S + 1) + Bc(0, S)
        Next S
        ' Corner Sepa repeats the crossing used for corner 0, taking its height from the last
        ' segment's line, so the corner path ends where it began.
        HLENG(0, Sepa) = (Bc(0, 0) - Bc(0, Sepa - 1)) / (Ac(0, Sepa - 1) - Ac(0, 0))
        HWIDE(0, Sepa) = Ac(0, Sepa - 1) * HLENG(0, Sepa) + Bc(0, Sepa - 1)

        For S = 0 To Sepa - 1
            ' The corners are in unshifted coordinates like the segment lines, so DD2/2 is added
            ' here.
            X1c = HLENG(0, S) + DD2 / 2 : Y1c = HWIDE(0, S)
            X2c = HLENG(0, S + 1) + DD2 / 2 : Y2c = HWIDE(0, S + 1)
            Call DXF_Line_p(Layer, X1c, Y1c, X2c, Y2c)
        Next S

        ' A second frame, grown by ToolPass on every side, is written with DXF_Line_p around the
        ' sheet outline.
        x1c = -ToolPass : y1c = 0 - ToolPass
        x2c = DD2 + ToolPass : y2c = 0 - ToolPass
        Call DXF_Line_p(Layer, x1c, y1c, x2c, y2c)
        x1c = -ToolPass : y1c = WIDEXmax(0) + ToolPass
        x2c = DD2 + ToolPass : y2c = WIDEXmax(0) + ToolPass
        Call DXF_Line_p(Layer, x1c, y1c, x2c, y2c)
        x1c = -ToolPass : y1c = 0 - ToolPass : x2c = -ToolPass : y2c = WIDEXmax(0) + ToolPass
        Call DXF_Line_p(Layer, x1c, y1c, x1c, y2c)
        x1c = DD2 + ToolPass : y1c = 0 - ToolPass
        x2c = DD2 + ToolPass : y2c = WIDEXmax(0) + ToolPass
        Call DXF_Line_p(Layer, x1c, y1c, x2c, y2c)


        'DXFファイル終了
        Call DXF_End()

        Call DXFKakidashi()

        Exit Sub

Err_Btn3_Click:
        Err_Message(Err.Number)

    End Sub

    Private Sub FErupai_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The image comes from Path, and Image.FromFile throws if the file is missing. Default S
        ' and t come from TxtSg and TxtTg.
        PictureBox1.Image = System.Drawing.Image.FromFile(Path + "manual/paieru.gif")
        TxtS.Text = TxtSg : TxtT.Text = TxtTg

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Each label click stores its box's TabIndex and text for Calc. FErupai2_Activated later
        ' writes Cald back into the box with that TabIndex.
        Index = TxtD1.TabIndex : Cald = TxtD1.Text
        Call Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtD2.TabIndex : Cald = TxtD2.Text
        Call Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex : Cald = TxtS.Text
        Call Calc()
    End Sub

    Private Sub Label4_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex : Cald = TxtT.Text
        Call Calc()

    End Sub

    Private Sub FErupai2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The cases assume TxtR to TxtT have TabIndex 0 to 4. Case 5 restores both radio buttons
        ' from Cald and Caldr.
        Select Case Index
            Case 0 : TxtR.Text = Cald : TxtR.Focus()
            Case 1 : TxtD1.Text = Cald : TxtD1.Focus()
            Case 2 : TxtD2.Text = Cald : TxtD2.Focus()
            Case 3 : TxtS.Text = Cald : TxtS.Focus()
            Case 4 : TxtT.Text = Cald : TxtT.Focus()
            Case 5 : Me.RadioButton1.Checked = Cald : RadioButton2.Checked = Caldr
        End Select
        ' Index 99 matches no case, so later activations leave every field alone until a label is
        ' clicked again.
        Cald = "0" : Index = 99

    End Sub

    ''' <summary>
    ''' An entry, empty or not, that is still 0 after TxtS_Check is replaced by TxtSg, since Sepa divides
    ''' angles and lengths in Button1.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        ' Atai goes through Go_Calc, and whatever it leaves is written back to the box, as in the
        ' other LostFocus handlers.
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        TxtS_Check()
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtR.TabIndex : Cald = TxtR.Text
        Call Calc()
    End Sub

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

    Private Sub FErupai2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Each MouseMove handler sets MFlag for the kind of control hovered (9 form, 2 entry box,
        ' 1 label, 5 picture) and shows the Massage text that Go_Massage builds.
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

    Private Sub KEIJYOU()
        '02/10/04
        Dim c3, c1, c2 As Double

        ' Fk is hidden while the shared sketch arrays are re-dimensioned and filled, then shown
        ' again at the end.
        Fk.Hide()
        c1 = Val(TxtD1.Text)    '管径D
        c2 = Val(TxtD2.Text)    '管径D'
        r = Val(TxtR.Text)
        C = PI / 2
        ReDim X1(0, 7)
        ReDim X2(0, 7)
        ReDim Y1(0, 7)
        ReDim Y2(0, 7)

        ReDim Xa(2)
        ReDim Ya(2)
        ReDim W(2)
        ReDim H(2)
        ReDim Startangle(2)
        ReDim Sweepangle(2)

        ' Red is the elbow's outer span 2(r + c1/2) divided by 200. For example, r = 300 and c1 =
        ' 100 give Red = 3.5 and c3 = 437.5.
        Red = 2.0# * (r + c1 / 2) / 200
        c3 = 125 * Red
        Kaiten = 0

        ' The three quarter arcs, of radius r + c1/2, r - c1/2 and r, all share the centre (c3,
        ' 2c3 - c2 - r + c1/2). Each bounding box starts one radius left of and above that point.
        Xa(0) = c3 - r - c1 / 2
        Ya(0) = 2 * c3 - c2 - 2 * r
        W(0) = 2 * (r + c1 / 2)
        H(0) = 2 * (r + c1 / 2)
        Startangle(0) = 0
        Sweepangle(0) = C * 180 / PI

        Xa(1) = c3 - r + c1 / 2
        Ya(1) = 2 * c3 - c2 - 2 * r + c1
        W(1) = 2 * r - c1
        H(1) = 2 * r - c1
        Startangle(1) = 0
        Sweepangle(1) = C * 180 / PI

        Xa(2) = c3 - r
        Ya(2) = 2 * c3 - c2 - 2 * r + c1 / 2
        W(2) = 2 * r
        H(2) = 2 * r
        Startangle(2) = 0
        Sweepangle(2) = C * 180 / PI

        ' Entry 0 spans x = c3 + r - c1/2 to c3 + r + c1/2 at the arcs' centre height. Entry 1 is
        ' vertical at x = c3 from 2c3 - c2 to 2c3 - c2 + c1. Entries 2 to 5 box the pipe band
        ' between y = 2c3 - c2 and 2c3, and entry 6 runs at its mid height.
        X1(0, 0) = c3 + r - c1 / 2
        Y1(0, 0) = 2 * c3 - c2 - (r - c1 / 2)
        X2(0, 0) = c3 + r + c1 / 2
        Y2(0, 0) = Y1(0, 0)

        X1(0, 1) = c3
        Y1(0, 1) = 2 * c3 - c2 + c1
        X2(0, 1) = X1(0, 1)
        Y2(0, 1) = 2 * c3 - c2

        X1(0, 2) = c3 - r - c1 / 2
        Y1(0, 2) = 2 * c3 - c2
        X2(0, 2) = c3 + r + c1 / 2
        Y2(0, 2) = Y1(0, 2)

        X1(0, 3) = X1(0, 2)
        Y1(0, 3) = 2 * c3
        X2(0, 3) = X2(0, 2)
        Y2(0, 3) = Y1(0, 3)

        X1(0, 4) = X2(0, 2)
        Y1(0, 4) = Y2(0, 2)
        X2(0, 4) = X2(0, 3)
        Y2(0, 4) = Y2(0, 3)

        X1(0, 5) = X1(0, 2)
        Y1(0, 5) = Y1(0, 2)
        X2(0, 5) = X1(0, 3)
        Y2(0, 5) = Y1(0, 3)

        X1(0, 6) = X1(0, 2)
        Y1(0, 6) = 2 * c3 - c2 / 2
        X2(0, 6) = X2(0, 2)
        Y2(0, 6) = Y1(0, 6)

        ArcCount = 1
        DotCountr = 2
        PicCount = 0
        LineCount = 5
        DotCounts = 6
        Fk.Show()

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

End Class
