''' <summary>
''' Turns the inputs of a screw blade whose outer and shaft diameters change linearly (D1 to D2, d1
''' to d2), with pitch P, N pitches and S divisions per pitch, into flat development data. Button1
''' fills the shared Asc and Bsc arrays with developed diameters per step, sums the area, fills the
''' preview line arrays, writes BANKIN.TMP and SAVE.TMP and sets CC to 1. Button3 requires CC and
''' reuses Asc, Bsc, C, Bunkatu and N to export one DXF layer per turn. The picture click runs
''' KEIJYOU, a side view that overwrites the same shared X1/Y1/X2/Y2 arrays before showing Fk. Label
''' clicks pass a field to the calculator through Index and Cald, and Activated copies the result
''' back.
''' </summary>
Public Class FSukurr

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub FSukurr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Path must end with a separator, since "manual/" is appended directly. Image.FromFile
        ' keeps the file locked while the image is in use.
        PictureBox1.Image = System.Drawing.Image.FromFile(Path & "manual/" & "sukurr.gif")
        ' Thickness and division count start from the shared values TxtTg and TxtSg rather than
        ' from the form's own last entry.
        TxtT.Text = TxtTg
        TxtS.Text = TxtSg
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error GoTo Err
        Const PI As Double = 3.14159265358979
        Dim PPPP, DDDD, PP, DO1, DO2, DI1, DI2 As Double
        Dim Sweepang As Double
        Dim d1, d2 As Double
        Dim J As Short

        ' CShort rounds S to a whole number, and a value above 32767 raises an overflow that the
        ' handler reports; text that Val cannot read becomes 0.
        PPPP = CShort(Val(TxtS.Text))
        DO1 = Val(TxtDo1.Text)
        DO2 = Val(TxtDo2.Text)
        DI1 = Val(TxtDi1.Text)
        DI2 = Val(TxtDi2.Text)
        PP = Val(TxtP.Text)
        N = Val(TxtN.Text)
        Thick = Val(TxtT.Text)

        ' Bunkatu is the total number of steps, for example N = 3 and S = 12 give 36 steps with C
        ' = 2π/12, or 30 degrees per step.
        Bunkatu = N * PPPP
        C = (2 * PI) / PPPP

        ' The diameters shrink or grow by the same amount every step, so step J uses DI1 - d2·J
        ' and DO1 - d1·J and reaches DI2 and DO2 at J = Bunkatu.
        d2 = (DI1 - DI2) / Bunkatu
        d1 = (DO1 - DO2) / Bunkatu

        ' Each segment J joins index J to J + 1, so Bunkatu steps need Bunkatu + 1 diameters.
        ReDim Asc(0 To Bunkatu)
        ReDim Bsc(0 To Bunkatu)

        ' Both angles are atan(P / (π·d)) in degrees, for example P = 100 and d = 50 give
        ' atan(0.637), about 32.5 degrees.
        Sweepang = Math.Atan(PP / (DI1 * PI)) * 180 / PI
        DDDD = Math.Atan(PP / (DI2 * PI)) * 180 / PI

        ReDim Ac(0 To 0, 0 To Bunkatu + PPPP + 1)
        ReDim Bc(0 To 0, 0 To Bunkatu + PPPP + 1)
        ReDim HXX(0 To 0, 0 To Bunkatu + PPPP + 1)
        ReDim HYY(0 To 0, 0 To Bunkatu + PPPP + 1)
        ' Row 0 of these arrays holds the outer edge and row 1 the shaft edge, and row 1 also
        ' needs the slots Bunkatu and Bunkatu + 1 for the two centre lines.
        ReDim X1(0 To 1, 0 To Bunkatu + 1)
        ReDim Y1(0 To 1, 0 To Bunkatu + 1)
        ReDim X2(0 To 1, 0 To Bunkatu + 1)
        ReDim Y2(0 To 1, 0 To Bunkatu + 1)

        Area = 0.0#
        ReDim Xa(0)
        ReDim Ya(0)
        ReDim W(0)
        ReDim H(0)
        ReDim Startangle(0)
        ReDim Sweepangle(0)
        Xa(0) = 0.0#
        Ya(0) = 0.0#
        W(0) = 10.0#
        H(0) = 10.0#
        Startangle(0) = 0.0#
        Sweepangle(0) = 0.0#

        For J = 0 To Bunkatu
            ' One turn of the helix at the shaft is sqrt((π·d)² + P²) long, and dividing by π
            ' gives the diameter of a flat circle with that circumference; d = 50 and P = 100 give
            ' 186.2 / π ≈ 59.3.
            Bsc(J) = Math.Sqrt(((DI1 - d2 * J) * PI) ^ 2 + PP ^ 2) / PI
            ' The outer developed diameter keeps the full blade height Do - Di on top of the shaft
            ' diameter, so Do = 150 with the example above gives 59.3 + 100 = 159.3.
            Asc(J) = Bsc(J) + (DO1 - d1 * J - (DI1 - d2 * J))
        Next J

        For J = 0 To Bunkatu - 1
            ' Each step adds 1/S of the ring between the two diameters at the start of the step,
            ' so the last entry Bunkatu never adds to the area.
            Area = Area + PI / 4 * (Asc(J) ^ 2 - Bsc(J) ^ 2) / PPPP
        Next J

        Call WeigthCalc()

        LENGXX = Asc(0)
        WIDEXX = Asc(0)
        REDY = LENGXX / 100.0#
        Red = REDY

        ' The centre sits one unit past the largest radius Asc(0)/2, which keeps the whole drawing
        ' at coordinates of at least 1.
        X = Asc(0) / 2 + 1
        Y = Asc(0) / 2 + 1

        II = 0
        For J = 0 To Bunkatu - 1
            X1(II, J) = X + Asc(J) / 2 * Math.Cos(C * J)
            ' The preview subtracts the sine term, while the DXF export in Button3 adds it, so the
            ' two figures are mirror images about the horizontal axis.
            Y1(II, J) = Y - Asc(J) / 2 * Math.Sin(C * J)
            X2(II, J) = X + Asc(J + 1) / 2 * Math.Cos(C * (J + 1))
            Y2(II, J) = Y - Asc(J + 1) / 2 * Math.Sin(C * (J + 1))
        Next J

        II = 1
        For J = 0 To Bunkatu - 1
            X1(II, J) = X + Bsc(J) / 2 * Math.Cos(C * J)
            Y1(II, J) = Y - Bsc(J) / 2 * Math.Sin(C * J)
            X2(II, J) = X + Bsc(J + 1) / 2 * Math.Cos(C * (J + 1))
            Y2(II, J) = Y - Bsc(J + 1) / 2 * Math.Sin(C * (J + 1))
        Next J

        ' The two extra shaft-row slots hold a horizontal and a vertical line through the centre
        ' (X, Y).
        X1(II, Bunkatu) = X + Asc(0) / 2 + 1
        Y1(II, Bunkatu) = Y
        X2(II, Bunkatu) = 1
        Y2(II, Bunkatu) = Y

        X1(II, Bunkatu + 1) = X
        Y1(II, Bunkatu + 1) = 1
        X2(II, Bunkatu + 1) = X
        Y2(II, Bunkatu + 1) = Asc(0) + 11

        ArcCount = 0
        PicCount = 1
        ' LineCount is the last index filled in row 1, not a count of lines.
        LineCount = Bunkatu + 1

        ' The check runs before either file is opened, so bad input leaves BANKIN.TMP, SAVE.TMP,
        ' CC and File_S as they were, while the preview arrays are already overwritten.
        If Double.IsNaN(Area) Then
            Err.Number = 6
            GoTo Err
        End If

        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)

        PrintLine(1, TAB(20), "＊＊　ｽｸﾘｭｰ羽根(ﾚｼﾞｭｰｽ)展開データ　＊＊")
        PrintLine(1)

        PrintLine(1, TAB(20), "1.外　　形 mm              D1= " & TxtDo1.Text)
        PrintLine(1, TAB(20), "2.                         D2= " & TxtDo2.Text)
        PrintLine(1, TAB(20), "3.軸　　径 mm 　           d1= " & TxtDi1.Text)
        PrintLine(1, TAB(20), "4.            　           d2= " & TxtDi2.Text)
        PrintLine(1, TAB(20), "5.ピッチ　 mm               P= " & TxtP.Text)
        PrintLine(1, TAB(20), "6.ピッチ数                  N= " & TxtN.Text)
        PrintLine(1, TAB(20), "7.展開分割数                S= " & TxtS.Text)

        ' Area is in square millimetres, and dividing by 100 gives the square centimetres named in
        ' the heading.
        PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100.0#, "#######0"))
        PrintLine(1, TAB(20), "・始点の巻き付け角 deg     CS= " & Format(Sweepang, "#######0"))
        PrintLine(1, TAB(20), "・終点の巻き付け角 deg     CE= " & Format(DDDD, "#######0"))

        PrintLine(1)
        PrintLine(1, TAB(20), "No.     半径1 mm          半径2 mm")

        For J = 0 To Bunkatu
            ' Print keeps the row open, so the index, the outer radius and the shaft radius share
            ' one line that PrintLine ends.
            Print(1, TAB(20), Format(J, "#0"))
            Print(1, TAB(28), Format(Asc(J) / 2, "###0.0"))
            PrintLine(1, TAB(46), Format(Bsc(J) / 2, "###0.0"))
        Next J
        FileClose(1)

        ' Print_C is called after FileClose, so BANKIN.TMP is complete on disk by then.
        Call Print_C()

        '新しい計算のawとbwの計算をする
        CC = 1

        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FSukurr")
        ' The 6 matches the six index/value pairs that follow, whose indices 0 to 5 are the same
        ' numbers Activated uses to pick a text box.
        PrintLine(1, 0)
        PrintLine(1, 6)
        PrintLine(1, 0)
        PrintLine(1, TxtDo1.Text)
        PrintLine(1, 1)
        PrintLine(1, TxtDo2.Text)
        PrintLine(1, 2)
        PrintLine(1, TxtDi1.Text)
        PrintLine(1, 3)
        PrintLine(1, TxtDi2.Text)
        PrintLine(1, 4)
        PrintLine(1, TxtP.Text)
        PrintLine(1, 5)
        PrintLine(1, TxtN.Text)
        FileClose(1)

        File_S = 1
        Exit Sub
Err:
        Call Err_Message(Err.Number)
        ' Focus goes to the first shaft diameter whatever the error.
        TxtDi1.Focus()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo Err
        Dim XX, YY As Double
        Dim Hx1 As Byte
        Dim Hy1 As Double
        Dim I As Short
        Dim PPPP As Short

        Call DOut_Check()
        If Flagp = 0 Then Exit Sub
        ' In a single-line If the Exit Sub belongs to the Then part, so export goes on only when
        ' CC is nonzero.
        If CC = 0 Then Call CalCheck() : Exit Sub

        Call Start()

        ' Each group exports one turn of PPPP = S steps and reads Asc and Bsc up to index
        ' II*S + S. HXX and HYY are used up to index 2S + 1, which fits as Bunkatu + S + 1 ≥ 2S + 1.
        PPPP = Bunkatu / N
        ' Button3 divides the Bunkatu left by Button1 by the shared N, which KEIJYOU also
        ' reassigns from TxtN.
        For II = 0 To N - 1
            ' With Outp = 0 each turn gets its own DXF_Kaishi and DXF_End, otherwise one section
            ' opened at II = 0 holds every turn and is closed after the loop.
            If Outp = 0 Or (Outp <> 0 And II = 0) Then
                Call DXF_Kaishi()
            End If
            Hx1 = Int(II / 8)
            Hy1 = II Mod 8
            ' Str puts a leading space before positive numbers and Right keeps only the last
            ' digit, so II = 10 gives Hx1 = 1, Hy1 = 2 and the layer "1-2".
            Layer = Strings.Right(Str(Hx1), 1) & "-" & Strings.Right(Str(Hy1), 1)

            ' Every turn uses the same centre, so the turns are drawn on top of each other and
            ' told apart only by their layer.
            X = Asc(0) / 2 + 1
            Y = Asc(0) / 2 + 1
            For I = 0 To PPPP - 1
                ' The angle uses the absolute step index, and since C·S = 2π each turn sweeps one
                ' full circle while the radius keeps following its own diameters.
                X1t = Asc(II * PPPP + I) / 2 * Math.Cos(C * (II * PPPP + I))
                Y1t = Asc(II * PPPP + I) / 2 * Math.Sin(C * (II * PPPP + I))
                X2t = Asc(II * PPPP + I + 1) / 2 * Math.Cos(C * (II * PPPP + I + 1))
                Y2t = Asc(II * PPPP + I + 1) / 2 * Math.Sin(C * (II * PPPP + I + 1))
                Call DXF_Line(Layer, X1t + X, Y1t + Y, X2t + X, Y2t + Y)
                ' The coordinates passed here are relative to the centre, so the line constants in
                ' Ac and Bc are too, and X and Y are added back only when drawing.
                Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
                ' Slots 0 to S - 1 keep the line constants of the outer edge and S to 2S - 1
                ' those of the shaft edge; the intersection code below reads them in that layout.
                Ac(0, I) = Aconst : Bc(0, I) = Bconst
            Next I
            For I = 0 To PPPP - 1
                X1t = Bsc(II * PPPP + I) / 2 * Math.Cos(C * (II * PPPP + I))
                Y1t = Bsc(II * PPPP + I) / 2 * Math.Sin(C * (II * PPPP + I))
                X2t = Bsc(II * PPPP + I + 1) / 2 * Math.Cos(C * (II * PPPP + I + 1))
                Y2t = Bsc(II * PPPP + I + 1) / 2 * Math.Sin(C * (II * PPPP + I + 1))
                Call DXF_Line(Layer, X1t + X, Y1t + Y, X2t + X, Y2t + Y)
                Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
                Ac(0, I + PPPP) = Aconst : Bc(0, I + PPPP) = Bconst
            Next I

            ' This edge lies on the horizontal through the centre, at angle 0 of the turn.
            X1t = X + Asc(II * PPPP) / 2
            Y1t = Y
            X2t = X + Bsc((II + 1) * PPPP - 1) / 2
            Y2t = Y
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

            ' The two centre lines are drawn again for every turn so that each layer carries its
            ' own axes.
            X1t = X + Asc(0) / 2 + 1 : Y1t = Y : X2t = 1 : Y2t = Y
            Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
            X1t = X : Y1t = 1 : X2t = X : Y2t = Asc(0) + 1
            Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
            XX = 0 : YY = -ToolPass
            ' A line y = a·x + b meets the horizontal y = YY at x = (b - YY) / (0 - a), so slot 0
            ' is where the first outer line crosses y = -ToolPass.
            HXX(0, 0) = (Bc(0, 0) - YY) / (XX - Ac(0, 0))
            HYY(0, 0) = Ac(0, 0) * HXX(0, 0) + Bc(0, 0)
            For I = 0 To PPPP - 2
                ' Two neighbouring lines meet at x = (b2 - b1) / (a1 - a2); when the slopes are
                ' equal the comparison is True, which converts to -1, so the denominator becomes
                ' 1E-8 instead of 0.
                HXX(0, I + 1) = (Bc(0, I + 1) - Bc(0, I)) / (Ac(0, I) - Ac(0, I + 1) - (Ac(0, I) - Ac(0, I + 1) = 0) * 0.00000001#)
                HYY(0, I + 1) = Ac(0, I + 1) * HXX(0, I + 1) + Bc(0, I + 1)
            Next I

            ' Slot S is where the last outer line returns to y = -ToolPass, so the outer chain
            ' runs from slot 0 to slot S.
            HXX(0, PPPP) = (Bc(0, PPPP - 1) - YY) / (XX - Ac(0, PPPP - 1))
            HYY(0, PPPP) = Ac(0, PPPP - 1) * HXX(0, PPPP) + Bc(0, PPPP - 1)
            XX = 0 : YY = ToolPass
            ' The shaft chain starts at slot S + 1, where the first shaft line (constants in slot
            ' S) crosses y = +ToolPass.
            HXX(0, PPPP + 1) = (Bc(0, PPPP) - YY) / (XX - Ac(0, PPPP))
            HYY(0, PPPP + 1) = Ac(0, PPPP) * HXX(0, PPPP + 1) + Bc(0, PPPP)

            For I = PPPP To 2 * PPPP - 2
                ' The target slot is I + 2 because slot S + 1 is already taken, so the shaft
                ' corners fill slots S + 2 to 2S.
                HXX(0, I + 2) = (Bc(0, I + 1) - Bc(0, I)) / (Ac(0, I) - Ac(0, I + 1) - (Ac(0, I) - Ac(0, I + 1) = 0) * 0.00000001#)
                HYY(0, I + 2) = Ac(0, I + 1) * HXX(0, I + 2) + Bc(0, I + 1)
            Next I
            HXX(0, 2 * PPPP + 1) = (Bc(0, 2 * PPPP - 1) - YY) / (XX - Ac(0, 2 * PPPP - 1))
            HYY(0, 2 * PPPP + 1) = Ac(0, 2 * PPPP - 1) * HXX(0, 2 * PPPP + 1) + Bc(0, 2 * PPPP - 1)

            For I = 0 To PPPP - 1
                Call DXF_Line_p(Layer, HXX(0, I) + X, HYY(0, I) + Y, HXX(0, I + 1) + X, HYY(0, I + 1) + Y)
            Next I
            ' Both ends of this closing line lie on y = -ToolPass, which shuts the outer chain.
            Call DXF_Line_p(Layer, (HXX(0, 0) + X), (HYY(0, 0) + Y), (HXX(0, PPPP) + X), (HYY(0, PPPP) + Y))
            For I = PPPP + 1 To 2 * PPPP
                Call DXF_Line_p(Layer, HXX(0, I) + X, HYY(0, I) + Y, HXX(0, I + 1) + X, HYY(0, I + 1) + Y)
            Next I
            ' This closes the shaft chain along y = +ToolPass between its first and last slot.
            Call DXF_Line_p(Layer, (HXX(0, PPPP + 1) + X), (HYY(0, PPPP + 1) + Y), (HXX(0, 2 * PPPP + 1) + X), (HYY(0, 2 * PPPP + 1) + Y))

            If Outp = 0 Then
                Call DXF_End()
            End If
        Next II
        If Outp <> 0 Then Call DXF_End()

        ' DXFKakidashi runs once after all turns are written, in either Outp mode.
        Call DXFKakidashi()
        Exit Sub
Err:
        Call Err_Message(Err.Number)
    End Sub

    Private Sub FSukurr_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' The cases assume TxtDo1 to TxtS have TabIndex 0 to 6, since the label handlers store
        ' TabIndex in Index.
        Select Case Index
            Case 0 : TxtDo1.Text = Cald : TxtDo1.Focus()
            Case 1 : TxtDo2.Text = Cald : TxtDo2.Focus()
            Case 2 : TxtDi1.Text = Cald : TxtDi1.Focus()
            Case 3 : TxtDi2.Text = Cald : TxtDi2.Focus()
            Case 4 : TxtP.Text = Cald : TxtP.Focus()
            Case 5 : TxtN.Text = Cald : TxtN.Focus()
            Case 6 : TxtS.Text = Cald : TxtS.Focus()
        End Select
        ' Resetting Index to 99 matches no case, so later activations leave the fields alone until
        ' a label is clicked again.
        Cald = "0"
        Index = 99
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Index and Cald tell Calc which field to edit and with what start value; the result
        ' returns through Activated when the form is activated again.
        Index = TxtDo1.TabIndex
        Cald = TxtDo1.Text
        Call Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtDo2.TabIndex
        Cald = TxtDo2.Text
        Call Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtDi1.TabIndex
        Cald = TxtDi1.Text
        Call Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtDi2.TabIndex
        Cald = TxtDi2.Text
        Call Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtP.TabIndex
        Cald = TxtP.Text
        Call Calc()
    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click
        Index = TxtN.TabIndex
        Cald = TxtN.Text
        Call Calc()
    End Sub

    Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label9.Click
        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Call Calc()
    End Sub

    Private Sub TxtDi1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDi1.LostFocus
        ' The text is written back from whatever Go_Calc leaves in Atai.
        Atai = TxtDi1.Text
        Call Go_Calc()
        TxtDi1.Text = Atai
    End Sub

    Private Sub TxtDi2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDi2.LostFocus
        Atai = TxtDi2.Text
        Call Go_Calc()
        TxtDi2.Text = Atai
    End Sub

    Private Sub TxtDo1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDo1.LostFocus
        Atai = TxtDo1.Text
        Call Go_Calc()
        TxtDo1.Text = Atai
    End Sub

    Private Sub TxtDo2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDo2.LostFocus
        Atai = TxtDo2.Text
        Call Go_Calc()
        TxtDo2.Text = Atai
    End Sub

    Private Sub TxtN_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtN.LostFocus
        Atai = TxtN.Text
        Call Go_Calc()
        TxtN.Text = Atai
    End Sub

    Private Sub TxtP_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtP.LostFocus
        Atai = TxtP.Text
        Call Go_Calc()
        TxtP.Text = Atai
    End Sub

    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai
    End Sub

    Private Sub FSukurr_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' MFlag selects the help text Go_Massage puts into Massage: 9 for the form, 2 for input
        ' boxes, 1 for labels and 5 for the picture.
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtDi1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtDi1.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtDi2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtDi2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtDo1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtDo1.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtDo2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtDo2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtN_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtN.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtP_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtP.MouseMove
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

    Private Sub Label5_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label5.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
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
        Dim J As Integer
        Dim PP, DO1, DO2, DI1, DI2, Bunkatu As Double
        Dim DDD, d1 As Double

        ' Fk is hidden while the shared arrays are rebuilt and shown again once they are complete.
        Fk.Hide()

        PP = Val(TxtP.Text)
        DO1 = Val(TxtDo1.Text)
        DO2 = Val(TxtDo2.Text)
        DI1 = Val(TxtDi1.Text)
        DI2 = Val(TxtDi2.Text)
        N = Val(TxtN.Text)
        ' Here Bunkatu is a local total length N·P in the drawing's units, not the shared step
        ' count from Button1.
        Bunkatu = N * PP

        If DO1 > DO2 Then
            D = DO1
        Else
            D = DO2
        End If

        ' The outer diameter changes by d1 per pitch, not per step as in Button1.
        d1 = (DO1 - DO2) / N

        ReDim X1(0 To 0, 0 To 4 + N)
        ReDim X2(0 To 0, 0 To 4 + N)
        ReDim Y1(0 To 0, 0 To 4 + N)
        ReDim Y2(0 To 0, 0 To 4 + N)

        ReDim Xa(0)
        ReDim Ya(0)
        ReDim W(0)
        ReDim H(0)
        ReDim Startangle(0)
        ReDim Sweepangle(0)
        Xa(0) = 0.0#
        Ya(0) = 0.0#
        W(0) = 100.0#
        H(0) = 100.0#
        Startangle(0) = 0.0#
        Sweepangle(0) = 0.0#

        Red = 1
        ' The scale follows the larger of the diameter and the length, for example D = 300 with N
        ' = 5 and P = 100 gives 500 / 200 = 2.5, and Red stays 1 when D is 0.
        If D <> 0 Then
            If D > Bunkatu Then
                Red = D / 200
            Else
                Red = Bunkatu / 200
            End If
        End If

        DDD = 125 * Red

        '　出力データ格納
        X1(0, 0) = DDD - Bunkatu / 2
        Y1(0, 0) = 2 * DDD - (D - DI1) / 2
        X2(0, 0) = DDD + Bunkatu / 2
        Y2(0, 0) = 2 * DDD - (D - DI2) / 2

        X1(0, 1) = X1(0, 0) : Y1(0, 1) = 2 * DDD - D / 2 - DI1 / 2
        X2(0, 1) = X2(0, 0) : Y2(0, 1) = 2 * DDD - D / 2 - DI2 / 2

        X1(0, 2) = X1(0, 0) : Y1(0, 2) = Y1(0, 0)
        X2(0, 2) = X1(0, 1) : Y2(0, 2) = Y1(0, 1)

        X1(0, 3) = X2(0, 0) : Y1(0, 3) = Y2(0, 0)
        X2(0, 3) = X2(0, 1) : Y2(0, 3) = Y2(0, 1)

        For J = 0 To N - 1
            X1(0, 4 + J) = DDD - Bunkatu / 2 + J * PP
            ' Each blade line runs half a pitch, from the outer radius on one side of the axis at
            ' J·P to the outer radius on the other side at (J + 0.5)·P.
            Y1(0, 4 + J) = 2 * DDD - D / 2 + (DO1 - d1 * J) / 2
            X2(0, 4 + J) = DDD - Bunkatu / 2 + (J + 0.5) * PP
            Y2(0, 4 + J) = 2 * DDD - D / 2 - (DO1 - d1 * (J + 0.5)) / 2
        Next J

        X1(0, 4 + N) = X1(0, 0) : Y1(0, 4 + N) = 2 * DDD - D / 2
        X2(0, 4 + N) = X2(0, 0) : Y2(0, 4 + N) = Y1(0, 4 + N)

        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        ' LineCount is one less than the axis index stored in DotCounts.
        LineCount = 3 + N
        DotCounts = 4 + N

        Fk.Show()

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

End Class
