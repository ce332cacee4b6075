''' <summary>
''' A calculator form for the flat pattern of a pipe that meets an elbow off its centre line by the
''' offset X. Button1 reads the bend radius, both diameters, offset, division count and plate
''' thickness, and samples the intersection curve into the shared LENG/WIDE arrays. It also fills
''' the shared X1/Y1/X2/Y2 line tables for on-screen drawing, writes a printable report to
''' BANKIN.TMP and the inputs to SAVE.TMP, and sets CC to 1. Button3 reads those same shared arrays
''' to write a DXF with the profile on layer "0-0" and a ToolPass-offset outline on layer "0-1", so
''' it depends on a prior successful Button1. The label clicks and the Activated handler pass one
''' field's value out to Calc and back through the shared Index and Cald.
''' </summary>
Public Class FErupai1
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Computes the development: half the curve is sampled on angles from 0 to pi, rebased to the
    ''' first point, mirrored for the other half, and then reduced to the lower of the outer-surface
    ''' and inner-surface heights.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error GoTo Err_Renamed
        Dim i As Short
        Dim d1, d2 As Double
        Dim dh1, dh2, cr2, cr3, cr9, D, Dc, dTheta, ista, Ang As Double
        Dim EE(), A() As Double
        Dim Hline, Hhline As Double
        Area = 0
        Sepa = Val(TxtS.Text)
        Thick = Val(TxtT.Text)
        X = Val(TxtX.Text)
        ' Both height arrays have Sepa+1 entries, one per division point including both ends.
        ReDim EE(Sepa), A(Sepa)
        ReDim LENG(0, Sepa), WIDE(0, Sepa), Ac(0, Sepa), Bc(0, Sepa), HLENG(0, Sepa), HWIDE(0, Sepa)
        ' The extra three slots hold the centre line and the frame lines added after the profile
        ' segments.
        ReDim X1(0, Sepa + 3), Y1(0, Sepa + 3), X2(0, Sepa + 3), Y2(0, Sepa + 3)
        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        ' A single zero-sweep arc, presumably so the arc arrays are never empty while ArcCount is
        ' 0.
        Xa(0) = 0 : Ya(0) = 0 : W(0) = 10 : H(0) = 10 : Startangle(0) = 0 : Sweepangle(0) = 0

        Thick = Val(TxtT.Text)
        r = Val(TxtR.Text)
        ' With outside-diameter input (RadioButton1), D1/2 is the elbow's outer radius and the
        ' pipe radii step inward by Thick; with inside-diameter input, everything steps outward.
        ' cr2, cr3 and cr9 are the pipe's inner, mean and outer radii.
        If RadioButton1.Checked = True Then
            R1 = Val(TxtD1.Text) / 2
            cr2 = (Val(TxtD2.Text) / 2) - Thick
            cr3 = (Val(TxtD2.Text) / 2) - (Thick / 2)
            cr9 = Val(TxtD2.Text) / 2
        Else
            R1 = Val(TxtD1.Text) / 2 + Thick
            cr2 = Val(TxtD2.Text) / 2
            cr3 = (Val(TxtD2.Text) / 2) + (Thick / 2)
            cr9 = (Val(TxtD2.Text) / 2) + Thick
        End If


        ' Arc length per division along the pipe's mean circumference, so LENG is the true
        ' unrolled length. Example: mean radius 20 and Sepa 12 give 2*pi*20/12 ≈ 10.47 per step.
        dTheta = cr3 * 2 * 3.14159265358979 / Sepa
        ista = (Sepa / 2)
        ' Ang runs from 0 to pi over the first half. For Sepa = 12, ista is 6, so i = 0..6 gives
        ' 0°, 30°, …, 180°.
        For i = 0 To Int(Sepa / 2)
            Ang = (3.14159265358979 * i) / ista
            d1 = cr9 * Math.Sin(Ang)
            d2 = cr2 * Math.Sin(Ang)
            ' D and Dc are the signed distances of the surface generator from the bend centre in
            ' the offset direction, measured on the pipe's outer and inner radius.
            D = r - X - (cr9 * Math.Cos(Ang))
            Dc = r - X - (cr2 * Math.Cos(Ang))
            dh1 = Math.Sqrt(R1 ^ 2 - d1 ^ 2) + r
            dh2 = Math.Sqrt(R1 ^ 2 - d2 ^ 2) + r
            ' Height of the generator's meeting point with the elbow wall: dh1 is the distance
            ' from the bend axis to the elbow surface at the lateral offset d1, and the
            ' Pythagorean step removes the in-plane component D.
            EE(i) = Math.Sqrt(dh1 ^ 2 - D ^ 2)
            A(i) = Math.Sqrt(dh2 ^ 2 - Dc ^ 2)
            LENG(0, i) = dTheta * i

        Next i

        ' Heights are rebased so point 0 is zero and the others count from it.
        Hline = EE(0)
        Hhline = A(0)
        For i = 0 To Int(Sepa / 2)
            ' Rebasing also makes each value EE(0) minus the original height, so heights grow as
            ' the original ones fall.
            EE(i) = Hline - EE(i)
            A(i) = Hhline - A(i)
        Next i

        ' The curve is symmetric about Ang = pi, so the second half copies the first in reverse.
        ' With Sepa = 12, point 7 takes point 5, …, point 12 takes point 0.
        For i = Int(Sepa / 2) + 1 To Sepa
            EE(i) = EE((Sepa - i))
            A(i) = A((Sepa - i))
            LENG(0, i) = dTheta * i
        Next i

        ' The pattern keeps the lower of the outer-wall and inner-wall heights at each point.
        For i = 0 To Sepa
            If (EE(i) > A(i)) Then
                WIDE(0, i) = A(i)
            Else
                WIDE(0, i) = EE(i)
            End If
        Next i
        ' Trapezoid rule: dTheta*(w_i + (w_{i+1}-w_i)/2) equals dTheta*(w_i + w_{i+1})/2. Area is
        ' in mm².
        For i = 0 To Sepa - 1
            Area = Area + dTheta * (WIDE(0, i) + (WIDE(0, i + 1) - WIDE(0, i)) / 2)
        Next

        ' Runs only after Area has its final value.
        Call WeigthCalc()

        LENGXX = LENG(0, 0) : WIDEXX = WIDE(0, 0)
        For i = 0 To Sepa
            If LENG(0, i) > LENGXX Then LENGXX = LENG(0, i)
            If WIDE(0, i) > WIDEXX Then WIDEXX = WIDE(0, i)
        Next i
        ' Red is the larger extent divided by 100. Example: length 125.6 and height 40 give Red =
        ' 1.256.
        REDX = LENGXX / 100 : REDY = WIDEXX / 100
        If REDX > REDY Then Red = REDX Else Red = REDY

        '線・円描画用変数代入

        For i = 0 To Sepa - 1
            ' Profile segments are shifted by (+1, +21), which leaves a 20-unit band above the
            ' baseline at y = 1.
            X1(0, i) = LENG(0, i) + 1
            Y1(0, i) = WIDE(0, i) + 21
            X2(0, i) = LENG(0, i + 1) + 1
            Y2(0, i) = WIDE(0, i + 1) + 21
        Next
        ' After the loop, i equals Sepa, so slots Sepa..Sepa+3 are the dashed centre line, the
        ' left edge, the right edge and the baseline.
        X1(0, i) = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1
        Y1(0, i) = 1
        X2(0, i) = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1
        Y2(0, i) = WIDE(0, Int(Sepa / 2)) + 21
        X1(0, i + 1) = 1
        Y1(0, i + 1) = 1
        X2(0, i + 1) = 1
        Y2(0, i + 1) = WIDE(0, 0) + 21
        X1(0, i + 2) = LENG(0, Sepa) + 1
        Y1(0, i + 2) = 1
        X2(0, i + 2) = LENG(0, Sepa) + 1
        Y2(0, i + 2) = WIDE(0, Sepa) + 21
        X1(0, i + 3) = 1
        Y1(0, i + 3) = 1
        X2(0, i + 3) = LENG(0, Sepa) + 1
        Y2(0, i + 3) = 1
        ArcCount = 0
        PicCount = 0
        ' LineCount is the highest filled line index, not a count.
        LineCount = Sepa + 3

        ' A zero area is routed to the error handler as error 6 instead of producing output.
        If Area = 0 Then
            Err.Number = 6
            GoTo Err_Renamed
        Else
            ' The report lists the inputs with their diameter basis, the area and mass, and then
            ' one row per point: LENG as X and WIDE as Y.
            FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
            PrintLine(1, TAB(20), "＊＊　エルボに交わる円筒の展開データ（芯ズレ）　＊＊")
            PrintLine(1)
            PrintLine(1, TAB(20), "1.ｴﾙﾎﾞ半径 mm               R= " & TxtR.Text)
            Print(1, TAB(20), "2.ｴﾙﾎﾞ口径 mm              D1= " & TxtD1.Text)
            If RadioButton1.Checked = True Then PrintLine(1, "(外径）") Else PrintLine(1, "(内径)")
            Print(1, TAB(20), "3.ﾊﾟｲﾌﾟ直径 mm             D2= " & TxtD2.Text)
            If RadioButton1.Checked = True Then PrintLine(1, "(外径）") Else PrintLine(1, "(内径)")
            PrintLine(1, TAB(20), "4.ズ　　レ      　          X= " & TxtX.Text)
            PrintLine(1, TAB(20), "5.口径分割数                S= " & TxtS.Text)
            PrintLine(1, TAB(20), "6.板厚 mm                   t= " & TxtT.Text)
            ' Area/100 converts mm² to cm², and Weigth/1000 is shown as kg.
            PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))
            PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")

            PrintLine(1)
            PrintLine(1, TAB(20), " No.", TAB(30), "X (mm) Y (mm)")
            For i = 0 To Sepa
                Print(1, TAB(20), Format(i, "##0"))
                PrintLine(1, TAB(30), Format(LENG(0, i), "####0.0"), TAB(50), Format(WIDE(0, i), "####0.0"))
            Next i
            FileClose(1)

            '図形グラフ出力   
            Print_C()


            ' CC = 1 is what lets Button3 export; it stays 0 until a calculation succeeds.
            CC = 1
            ' The layout is: the form name, 1, the item count 6, the two radio flags, a 0, and
            ' then index/value pairs 0..5 for R, D1, D2, X, S and t.
            FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
            PrintLine(1, "FErupai1") 'フォーム番号
            PrintLine(1, 1) '基準径内径 外径
            PrintLine(1, 6) '項目の数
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
            PrintLine(1, TxtX.Text)
            PrintLine(1, 4)
            PrintLine(1, TxtS.Text)
            PrintLine(1, 5)
            PrintLine(1, TxtT.Text)
            FileClose(1)
            File_S = 1

            Exit Sub
' Reached by any runtime error or by the zero-area case; after the message, focus goes to the
' bend-radius box.
Err_Renamed:
            Call Err_Message(Err.Number)
            TxtR.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Writes the last Button1 result as DXF, after DOut_Check has set Flagp; Flagp = 0 cancels the
    ''' export.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo Err_Renamed
        Dim i As Short
        Call DOut_Check()
        If Flagp = 0 Then Exit Sub


        ' With no calculation done (CC = 0), CalCheck runs and nothing is exported.
        If CC = 0 Then
            Call CalCheck() : Exit Sub
        Else

            Call Start()
            II = 0
            Call DXF_Kaishi()
            Layer = "0-0"
            ' The profile segments are drawn with the same +1/+21 offsets as Button1.
            ' DXF_Katamuki_1 leaves each segment's line coefficients in Aconst/Bconst, used as y =
            ' A*x + B below.
            For i = 0 To Sepa - 1
                X1t = LENG(0, i) + 1
                Y1t = WIDE(0, i) + 21
                X2t = LENG(0, i + 1) + 1
                Y2t = WIDE(0, i + 1) + 21
                Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
                Call DXF_Katamuki_1(LENG(0, i), WIDE(0, i), LENG(0, i + 1), WIDE(0, i + 1))
                Ac(0, i) = Aconst
                Bc(0, i) = Bconst
            Next
            X1t = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1
            Y1t = 1
            X2t = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1
            Y2t = WIDE(0, Int(Sepa / 2)) + 21
            ' The centre line is drawn with DXF_Line_d, and the three frame lines use plain
            ' DXF_Line.
            Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
            X1t = 1
            Y1t = 1
            X2t = 1
            Y2t = WIDE(0, 0) + 21
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            X1t = LENG(0, Sepa) + 1
            Y1t = 1
            X2t = LENG(0, Sepa) + 1
            Y2t = WIDE(0, Sepa) + 21
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            X1t = 1
            Y1t = 1
            X2t = LENG(0, Sepa) + 1
            Y2t = 1
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            ' Second layer: the outline extended by ToolPass, with corners at the intersections of
            ' successive segment lines.
            Layer = "0-1"
            ' The first corner lies ToolPass to the left of x = 0, on segment 0's line.
            HLENG(0, 0) = -ToolPass
            HWIDE(0, 0) = Ac(0, 0) * HLENG(0, 0) + Bc(0, 0)
            For i = 0 To Sepa - 2
                ' Two adjacent lines with slope 0 have no single intersection, so the shared
                ' point's x is used. Otherwise x solves A_i*x + B_i = A_{i+1}*x + B_{i+1}.
                If Ac(0, i) = 0 And Ac(0, i + 1) = 0 Then
                    HLENG(0, i + 1) = LENG(0, i + 1)
                Else
                    HLENG(0, i + 1) = (Bc(0, i + 1) - Bc(0, i)) / (Ac(0, i) - Ac(0, i + 1))
                End If
                HWIDE(0, i + 1) = Ac(0, i) * HLENG(0, i + 1) + Bc(0, i)
            Next
            ' The last corner lies ToolPass past the right end, on the last segment's line.
            HLENG(0, Sepa) = LENG(0, Sepa) + ToolPass
            HWIDE(0, Sepa) = Ac(0, Sepa - 1) * HLENG(0, Sepa) + Bc(0, Sepa - 1)
            For i = 0 To Sepa - 1
                X1t = HLENG(0, i) + 1
                Y1t = HWIDE(0, i) + 21
                X2t = HLENG(0, i + 1) + 1
                Y2t = HWIDE(0, i + 1) + 21
                Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
            Next
            ' The left edge, right edge and baseline of the outer frame move out by ToolPass, down
            ' to y = 1 - ToolPass.
            X1t = 1 - ToolPass
            Y1t = 1 - ToolPass
            X2t = 1 - ToolPass
            Y2t = 21 + HWIDE(0, 0)
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
            X1t = HLENG(0, Sepa) + 1
            Y1t = 1 - ToolPass
            X2t = HLENG(0, Sepa) + 1
            Y2t = HWIDE(0, Sepa) + 21
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
            X1t = 1 - ToolPass
            Y1t = 1 - ToolPass
            X2t = HLENG(0, Sepa) + 1
            Y2t = 1 - ToolPass
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
            ' DXF_End must follow all entities before DXFKakidashi writes the file.
            Call DXF_End()
            Call DXFKakidashi()
            Exit Sub

        End If
Err_Renamed:
        Call Err_Message(Err.Number)
    End Sub

    ''' <summary>
    ''' Loads the diagram and fills the division count and thickness from the shared defaults TxtSg
    ''' and TxtTg.
    ''' </summary>
    Private Sub FErupai1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Image = Image.FromFile(Path & "manual/erupai1.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    ''' <summary>
    ''' Each label click hands its box's TabIndex and text to Calc through the shared Index and
    ''' Cald; Activated writes the result back.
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
    ''' Runs when this form regains focus. Cases 0–5 assume the boxes' TabIndex values are R=0,
    ''' D1=1, D2=2, X=3, S=4 and T=5, matching the indices written to SAVE.TMP.
    ''' </summary>
    Private Sub FErupai1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Select Case Index
            Case 0
                TxtR.Text = Cald : TxtR.Focus()
            Case 1
                TxtD1.Text = Cald : TxtD1.Focus()
            Case 2
                TxtD2.Text = Cald : TxtD2.Focus()
            Case 3
                TxtX.Text = Cald : TxtX.Focus()
            Case 4
                TxtS.Text = Cald : TxtS.Focus()
            Case 5
                TxtT.Text = Cald : TxtT.Focus()
            Case 6
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
        End Select
        ' Index 99 matches no case, so later activations leave the boxes unchanged until the next
        ' label click.
        Cald = 0
        Index = 99
    End Sub


    ''' <summary>
    ''' The text goes through Go_Calc via the shared Atai and comes back as the box's new text; the
    ''' other LostFocus handlers do the same.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text : Call Go_Calc() : TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        ' An entry that evaluates to zero, an empty one too, is replaced by the default TxtSg, and focus
        ' returns to the box.
        If Scheck = 0 Then TxtS.Focus() : TxtS.Text = TxtSg : Exit Sub
    End Sub

    Private Sub TxtD1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus
        Atai = TxtD1.Text : Call Go_Calc() : TxtD1.Text = Atai
    End Sub

    Private Sub TxtD2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus
        Atai = TxtD2.Text : Call Go_Calc() : TxtD2.Text = Atai
    End Sub

    Private Sub TxtR_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtR.LostFocus
        Atai = TxtR.Text : Call Go_Calc() : TxtR.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text : Call Go_Calc() : TxtT.Text = Atai
    End Sub

    ''' <summary>
    ''' MFlag picks the help text Go_Massage puts in Massage: 9 for the form, 2 for input boxes, 1
    ''' for labels and 5 for the picture.
    ''' </summary>
    Private Sub FErupai1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        MFlag = 9 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub TxtD2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub TxtR_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtR.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub Label3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Draws a sketch of the elbow and the offset pipe on the Fk form, which is hidden while the
    ''' shared drawing arrays are rebuilt.
    ''' </summary>
    Private Sub KEIJYOU()

        Fk.Hide()
        Dim cr, Dia1, Dia2 As Double
        Dia1 = Val(TxtD1.Text)
        Dia2 = Val(TxtD2.Text)
        r = Val(TxtR.Text)
        C = 1.570796326794895

        X = Val(TxtX.Text)

        ReDim X1(0, 6), X2(0, 6), Y1(0, 6), Y2(0, 6)
        ReDim Xa(2), Ya(2), W(2), H(2), Startangle(2), Sweepangle(2)

        ' Scale follows the overall size. Example: r = 100, D1 = 50 and D2 = 40 give Red =
        ' 1.5*145/200 = 1.0875 and cr ≈ 135.94.
        Red = 1.5 * (r + (Dia1 / 2) + (Dia2 / 2)) / 200
        cr = 125 * Red
        Kaiten = 0
        ' Each arc is a bounding box plus angles. All three share the centre (cr, 2cr - r - D1/2),
        ' with radii r + D1/2, r - D1/2 and r, each sweeping C in degrees, which is 90°.
        Xa(0) = cr - r - (Dia1 / 2)
        Ya(0) = 2 * cr - 2 * (r + (Dia1 / 2))
        W(0) = 2 * (r + (Dia1 / 2))
        H(0) = 2 * (r + (Dia1 / 2))
        Startangle(0) = 0
        Sweepangle(0) = C * 180 / 3.14159265358979
        Xa(1) = cr - r + (Dia1 / 2)
        Ya(1) = 2 * cr - 2 * r
        W(1) = 2 * r - Dia1
        H(1) = 2 * r - Dia1
        Startangle(1) = 0
        Sweepangle(1) = C * 180 / 3.14159265358979
        Xa(2) = cr - r
        Ya(2) = 2 * cr - 2 * r - (Dia1 / 2)
        W(2) = 2 * r
        H(2) = 2 * r
        Startangle(2) = 0
        Sweepangle(2) = C * 180 / 3.14159265358979

        X1(0, 0) = cr + r - (Dia1 / 2)
        Y1(0, 0) = 2 * cr - r - (Dia1 / 2)
        X2(0, 0) = cr + r + (Dia1 / 2)
        Y2(0, 0) = Y1(0, 0)

        X1(0, 1) = cr
        Y1(0, 1) = 2 * cr
        X2(0, 1) = X1(0, 1)
        Y2(0, 1) = 2 * cr - Dia1

        ' The pipe walls lie at r - X ∓ D2/2 from the centre's level. Each starts where it meets
        ' the outer arc, x = cr + sqrt((r + D1/2)² - offset²), and ends at cr + r + D1/2 + D2/2.
        X1(0, 2) = cr + Math.Sqrt(((r + (Dia1 / 2)) ^ 2) - ((r - (Dia2 / 2) - X) ^ 2))
        Y1(0, 2) = 2 * cr - (Dia1 / 2) - (Dia2 / 2) - X
        X2(0, 2) = cr + r + (Dia1 / 2) + (Dia2 / 2)
        Y2(0, 2) = Y1(0, 2)

        X1(0, 3) = cr + Math.Sqrt(((r + (Dia1 / 2)) ^ 2) - ((r + (Dia2 / 2) - X) ^ 2))
        Y1(0, 3) = 2 * cr - (Dia1 / 2) + (Dia2 / 2) - X
        X2(0, 3) = X2(0, 2)
        Y2(0, 3) = Y1(0, 3)

        X1(0, 4) = X2(0, 2)
        Y1(0, 4) = Y2(0, 2)
        X2(0, 4) = X2(0, 3)
        Y2(0, 4) = Y2(0, 3)

        ' The pipe axis lies X away from the elbow centre line.
        X1(0, 5) = cr
        Y1(0, 5) = 2 * cr - (Dia1 / 2) - X
        X2(0, 5) = cr + r + (Dia1 / 2) + (Dia2 / 2)
        Y2(0, 5) = Y1(0, 5)

        ArcCount = 1
        DotCountr = 2
        PicCount = 0
        LineCount = 4
        DotCounts = 5
        Fk.Show()

    End Sub
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtX_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX.LostFocus
        Atai = TxtX.Text : Call Go_Calc() : TxtX.Text = Atai
    End Sub

    Private Sub TxtX_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtX.TabIndex
        Cald = TxtX.Text
        Call Calc()
    End Sub

    Private Sub Label6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
End Class
