' Computes the flat development of a concentric cone frustum made from plate of thickness t, then
' writes a text report and restore data, sketches the cone, and exports a DXF outline with a
' tool-offset path. Button1 reads D1, D2, H, t and a division count and derives the two
' development radii Ryousen1 and Ryousen2 and the sector angle Tenkaku. These results stay in
' shared variables, which Button3 later turns into DXF arcs and lines. Button3 refuses to export
' while CC is 0, and CC is set to 1 here only at the end of a Button1 run. Label clicks pass a
' field's text to Calc through Index and Cald, and the Activated handler writes the result back
' into that field. LostFocus handlers pass each entry through Go_Calc and reject a D1 that is not
' smaller than D2.
Imports System.Math

Public Class FEnen1
    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Index records the clicked field by its TabIndex, and FEnen1_Activated writes Cald back
        ' to the field whose case number equals that value. The TabIndex of TxtD1, TxtD2, TxtH,
        ' TxtT and TxtS must therefore stay 0, 1, 2, 3 and 6.
        Index = TxtD1.TabIndex : Cald = TxtD1.Text : Calc()
    End Sub

    Private Sub Enen1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'コントロールの配置
        PictureBox1.Image = Image.FromFile(Path & "manual/Enen1.gif")
        ' TxtS starts hidden but holds the default TxtSg, so Button1 still gets a division count
        ' when the R report is chosen.
        TxtS.Text = TxtSg : TxtT.Text = TxtTg : Label7.Visible = False : TxtS.Visible = False
    End Sub
    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Sg As Byte
        On Error GoTo er1
        Dim D1, D2, Rs1, Rs2, Sx1, Sx2, X, Y, Ra, kakuA, Za, Ka, Kb, Wr1, Wr2, Llr1, Llr2 As Double
        Dim I As Byte

        ' Sg is a Byte, so an entry above 255 or below 0 raises an overflow that On Error sends to
        ' er1. Val turns non-numeric text into 0.
        Sg = Val(TxtS.Text)
        ' Row 0 holds the D1 arc and row 1 the D2 arc. Sg / 2 is a Double that is rounded to even
        ' when used as a bound, so Sg = 5 gives 2 and Sg = 7 gives 4. The loops below round Sg / 2
        ' the same way and stay inside these arrays.
        ReDim Xza(1, Sg / 2), Yza(1, Sg / 2)
        Area = 0 : Thick = Val(TxtT.Text) : Hight = Val(TxtH.Text)

        D1 = Val(TxtD1.Text) : D2 = Val(TxtD2.Text)
        ' Kaku is the cone's half-angle from its axis and is kept in a shared variable; nothing
        ' below in this method reads it.
        Kaku = Atan((D2 / 2 - D1 / 2) / Hight)
        ' When RadioButton1 is checked, D1 and D2 are outer diameters and the slope uses D2/2 - t
        ' - D1/2. Otherwise they are inner diameters and Rs1 is pushed out by 2t. In both cases
        ' Rs1 and Rs2 are D1 and D2 moved by thickness terms toward the other face.
        If RadioButton1.Checked = True Then
            Ra = Atan(Hight / (D2 / 2 - Thick - D1 / 2))
            Sx2 = Hight / Sin(Ra) : Sx1 = Sqrt(Sx2 ^ 2 - Thick ^ 2)

            ' Example, outer case with D1 = 100, D2 = 200, H = 100 and t = 0: Ra = Atan(2) ≈
            ' 1.107, X = Ra, Rs1 = 100 and Rs2 = 200.
            X = Ra - Sin(Thick / Sx2) : Rs1 = D1 - Thick * Sin(X) : Rs2 = D2 - (2 * Thick) + Thick * Sin(X)

        Else
            Ra = Atan(Hight / (D2 / 2 - (D1 / 2 + Thick)))
            Sx2 = Hight / Sin(Ra) : Sx1 = Sqrt(Sx2 ^ 2 - Thick ^ 2)

            X = Ra - Sin(Thick / Sx2) : Rs1 = D1 + (2 * Thick) - Thick * Sin(X) : Rs2 = D2 + Thick * Sin(X)

        End If

        ' kakuA is the complement of X. A rim radius divided by its sine is the slant distance
        ' from the apex to that rim, which is the radius of the flattened arc.
        kakuA = 3.14159265358979 / 2 - X
        ' Tenkaku is the large rim's circumference divided by its flattened radius, and the small
        ' rim uses the same angle. In the example Ryousen2 ≈ 100 / 0.447 ≈ 223.6, Y ≈ 628.3,
        ' Tenkaku ≈ 2.810 rad (about 161°) and Ryousen1 ≈ 111.8.
        Y = Rs2 * 3.14159265358979 : Ryousen2 = Rs2 / 2 / Sin(kakuA) : Tenkaku = Y / Ryousen2
        ' Wr2 is the chord 2R·sin(θ/2) across the sector and Llr2 is the arc length R·θ; the D1
        ' values use the same formulas.
        Wr2 = Ryousen2 * Sin(Tenkaku / 2) * 2 : Llr2 = Ryousen2 * Tenkaku

        Ryousen1 = Rs1 / 2 / Sin(kakuA) : Wr1 = Ryousen1 * Sin(Tenkaku / 2) * 2 : Llr1 = Ryousen1 * Tenkaku

        ' Za is the X coordinate of the large arc's far end when the first edge lies on the X
        ' axis. Ka and Kb split each chord into Sg equal steps.
        Za = Ryousen2 * Cos(Tenkaku) : Ka = Wr1 / Sg : Kb = Wr2 / Sg

        ' Only half of each chord is tabulated, from its middle out to Wr/2. Y is how far the arc
        ' falls below its tangent at the midpoint, R - √(R² - X²). At the last point this equals
        ' the sagitta R(1 - cos(θ/2)).
        For I = 0 To Sg / 2
            Xza(0, I) = Ka * I : Xza(1, I) = Kb * I
            Yza(0, I) = Ryousen1 - Sqrt(Ryousen1 ^ 2 - (Ka * I) ^ 2)
            Yza(1, I) = Ryousen2 - Sqrt(Ryousen2 ^ 2 - (Kb * I) ^ 2)
        Next I

        ' Area is the annular sector between the two radii. In the example (49997 - 12499) × 1.405
        ' ≈ 52,690 mm², which is printed as 527 cm².
        Area = (Ryousen2 ^ 2 - Ryousen1 ^ 2) * (Tenkaku / 2)

        '重量計算
        WeigthCalc()

        '作図準備(ＡＸ１のは常に表示用)
        ReDim X1(0, 1), Y1(0, 1), X2(0, 1), Y2(0, 1), Xa(1), Ya(1), W(1), H(1), Startangle(1), Sweepangle(1)

        Red = Ryousen2 * 2 / 100 : LENGXX = Ryousen2 * 2 : WIDEXX = Ryousen2 * 2
        Xa(0) = Ryousen2 - Ryousen1 : Ya(0) = Ryousen2 - Ryousen1 : W(0) = Ryousen1 * 2
        H(0) = Ryousen1 * 2 : Startangle(0) = 360 - (Tenkaku * 180 / 3.14159265358979)
        Sweepangle(0) = 360
        Xa(1) = 0 : Ya(1) = 0 : W(1) = LENGXX : H(1) = WIDEXX
        Startangle(1) = 360 - (Tenkaku * 180 / 3.14159265358979) : Sweepangle(1) = 360
        X1(0, 0) = Ryousen2 : Y1(0, 0) = Ryousen2
        X2(0, 0) = Ryousen2 * 2 : Y2(0, 0) = Ryousen2
        X1(0, 1) = Ryousen2 : Y1(0, 1) = Ryousen2
        X2(0, 1) = Ryousen2 + (Ryousen2 * Cos(Tenkaku))
        Y2(0, 1) = Ryousen2 - (Ryousen2 * Sin(Tenkaku))
        ' Each count equals the top index of the arrays just sized.
        ArcCount = 1 : PicCount = 0 : LineCount = 1


        'ファイルへの書き出し
        If Double.IsNaN(Area) Then
            ' A NaN area is reported through er1 as error 6 before any file is opened, so
            ' BANKIN.TMP is left as the previous run wrote it.
            Err.Number = 6 : GoTo er1
        End If
        ' The report uses file number 1 and must be closed before SAVE.TMP reuses that number.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)

        ''表題出力

        If RadioButton3.Checked = True Then
            PrintLine(1, TAB(20), "＊＊＊  円円錐_１板金展開（同芯）  ＊＊＊") : PrintLine(1, TAB(20), "             作図方法_R") : PrintLine(1)

            ' Print leaves the line open, so the next PrintLine appends the outer or inner note to
            ' the D1 line.
            Print(1, TAB(20), "1.口径 mm                  D1= " & TxtD1.Text)
            If RadioButton1.Checked = True Then
                PrintLine(1, "(外径)")
            Else
                PrintLine(1, "(内径)")
            End If
            PrintLine(1, TAB(20), "2.口径 mm                  D2= " & TxtD2.Text)
            PrintLine(1, TAB(20), "3.高さ mm                   H= " & TxtH.Text)
            PrintLine(1, TAB(20), "4.板厚 mm        　         t= " & TxtT.Text) : PrintLine(1)

            ' Area is in mm², so dividing by 100 gives cm²; Weigth is divided by 1000 for the kg
            ' column.
            PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))
            PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
            PrintLine(1, TAB(20), "・半径 mm                  R1= " & Format(Ryousen1, "####0.0"))
            PrintLine(1, TAB(20), "・半径 mm                  R2= " & Format(Ryousen2, "####0.0"))
            PrintLine(1, TAB(20), "・展開角  °               EC= " & Format(Tenkaku * 180 / 3.14159265358979, "####0.0"))
            PrintLine(1, TAB(20), "・展開端点_X座標 mm        Xz= " & Format(Za, "####0.0"))
            PrintLine(1, TAB(20), "・弦長さ mm                L1= " & Format(Wr1, "####0.0"))
            PrintLine(1, TAB(20), "・弦長さ mm                L2= " & Format(Wr2, "####0.0"))
            PrintLine(1, TAB(20), "・円弧長さ mm             LR1= " & Format(Llr1, "####0.0"))
            PrintLine(1, TAB(20), "・円弧長さ mm             LR2= " & Format(Llr2, "####0.0"))

        Else
            ' The XY report drops the radii and angle. It prints the arc gap R2 - R1 and two
            ' coordinate tables from Xza and Yza, with one row per division point from 0 to Sg/2.
            PrintLine(1, TAB(20), "＊＊  円円錐_１展開データ（同芯）  ＊＊") : PrintLine(1, TAB(20), "             作図方法_XY") : PrintLine(1)

            Print(1, TAB(20), "1.口径 mm                  D1= " & TxtD1.Text)
            If RadioButton1.Checked = True Then
                PrintLine(1, "(外径)")
            Else
                PrintLine(1, "(内径)")
            End If
            PrintLine(1, TAB(20), "2.口径 mm                  D2= " & TxtD2.Text)
            PrintLine(1, TAB(20), "3.高さ mm                   H= " & TxtH.Text)
            PrintLine(1, TAB(20), "4.板厚 mm                   t= " & TxtT.Text) : PrintLine(1)
            PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))
            PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "#####.##"))
            PrintLine(1, TAB(20), "・円弧間距離 mm             L= " & Format(Ryousen2 - Ryousen1, "####0.0"))

            PrintLine(1, TAB(20), "・口径D1 X,Y mm")
            PrintLine(1, TAB(20), "No.       X                   Y")
            For I = 0 To Sg / 2
                PrintLine(1, TAB(20), I, TAB(30), Format(Xza(0, I), "####0.0"), TAB(50), Format(Yza(0, I), "####0.0"))
            Next I
            PrintLine(1, TAB(20), "・口径D2 X,Y mm")
            PrintLine(1, TAB(20), "No.       X                   Y")
            For I = 0 To Sg / 2
                PrintLine(1, TAB(20), I, TAB(30), Format(Xza(1, I), "####0.0"), TAB(50), Format(Yza(1, I), "####0.0"))
            Next I

        End If
        FileClose(1)
        ''データ退避
        Print_C() : CC = 1
        ' SAVE.TMP holds the form name, two fixed numbers and a 1/0 pair for each radio group.
        ' Then comes each text box's field index followed by its text. Indexes 0 to 3 are the ones
        ' FEnen1_Activated dispatches on, and TxtS is not stored.
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FEnen1") : PrintLine(1, 2) : PrintLine(1, 4)
        If RadioButton1.Checked = True Then
            PrintLine(1, 1) : PrintLine(1, 0)
        Else
            PrintLine(1, 0) : PrintLine(1, 1)
        End If
        If RadioButton3.Checked = True Then
            PrintLine(1, 1) : PrintLine(1, 0)
        Else
            PrintLine(1, 0) : PrintLine(1, 1)
        End If
        PrintLine(1, 0) : PrintLine(1, TxtD1.Text) : PrintLine(1, 1) : PrintLine(1, TxtD2.Text)
        PrintLine(1, 2) : PrintLine(1, TxtH.Text) : PrintLine(1, 3) : PrintLine(1, TxtT.Text)
        FileClose(1) : File_S = 1
        Exit Sub
er1:
        ' Any runtime error above, including the Byte overflow and the NaN case, is shown by
        ' number and focus returns to D1. An error raised before CC is set leaves CC unchanged.
        Err_Message(Err.Number) : TxtD1.Focus()
    End Sub


    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim NN, Angle1, Angle2 As Double
        On Error GoTo er1
        DOut_Check() : If Flagp = 0 Then Exit Sub
        ' In a single-line If, every statement after Then belongs to the condition, so Exit Sub
        ' runs only when CC is 0.
        If CC = 0 Then CalCheck() : Exit Sub
        ' All entity calls below sit between DXF_Kaishi and DXF_End, and DXFKakidashi comes last.
        Start() : II = 0 : DXF_Kaishi()

        ' Layer 0-0 holds the part: both arcs are centred on the origin and run from 0 to Tenkaku
        ' degrees. Each straight edge is split at R1: DXF_Line_d draws the piece from the centre
        ' to R1, and DXF_Line draws the piece between the arcs.
        Layer = "0-0"
        DXF_Arc(Layer, 0, 0, Ryousen1, 0, Tenkaku * 180 / 3.14159265358979)
        DXF_Arc(Layer, 0, 0, Ryousen2, 0, Tenkaku * 180 / 3.14159265358979)

        X1t = 0 : Y1t = 0 : DXF_Line_d(Layer, X1t, Y1t, X1t + Ryousen1, Y1t)
        DXF_Line(Layer, X1t + Ryousen1, Y1t, Ryousen2, Y1t)
        X2t = X1t + Ryousen1 * Cos(Tenkaku) : Y2t = Y1t + Ryousen1 * Sin(Tenkaku)
        DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        DXF_Line(Layer, X2t, Y2t, Ryousen2 * Cos(Tenkaku), Ryousen2 * Sin(Tenkaku))

        Layer = "0-1"
        ' Layer 0-1 is the outline offset by ToolPass: the inner arc shrinks to R1 - ToolPass, the
        ' outer grows to R2 + ToolPass, and the first edge moves to Y = -ToolPass. Each end X is
        ' where that line meets its offset circle, √(r² - ToolPass²).
        X1t = Sqrt((Ryousen1 - ToolPass) ^ 2 - ToolPass ^ 2) : Y1t = -ToolPass
        X2t = Sqrt((Ryousen2 + ToolPass) ^ 2 - ToolPass ^ 2) : Y2t = -ToolPass : DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        ' The offset arcs start at the small negative angles of these end points below the X axis,
        ' in degrees.
        Angle1 = (-Atan(ToolPass / X1t)) * 180 / 3.14159265358979
        Angle2 = (-Atan(ToolPass / X2t)) * 180 / 3.14159265358979
        ' The second edge is replaced by the parallel line y = x·tan θ + ToolPass / cos θ, which
        ' lies ToolPass away along its normal. Its meeting points with the two offset circles come
        ' back in Xg and Yg.
        Acc = Tan(Tenkaku) : Bcc = ToolPass / Cos(Tenkaku)
        EN_SEN_Kouten_Uti(Ryousen1, Acc, Bcc, Tenkaku, ToolPass) : X1t = Xg : Y1t = Yg
        EN_SEN_Kouten_Soto(Ryousen2, Acc, Bcc, Tenkaku, ToolPass) : X2t = Xg : Y2t = Yg
        DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        ' Atan returns only -90° to 90°, so the end angle is moved into Tenkaku's range: +180
        ' between 90° and 270°, and +360 above 270°. With Tenkaku ≈ 161°, the end point has X < 0
        ' and Y > 0, so Atan is negative (about -19°) and the sum lands near 161°.
        NN = Atan(Y1t / X1t) * 180 / 3.14159265358979
        If CBool(Tenkaku < 4.712388980384685 And Tenkaku > 1.570796326794895) Then NN = NN + 180
        If CBool(Tenkaku > 4.712388980384685) Then NN = NN + 360
        DXF_Arc_p(Layer, 0, 0, Ryousen1 - ToolPass, Angle1, NN)

        NN = Atan(Y2t / X2t) * 180 / 3.14159265358979
        If CBool(Tenkaku < 4.712388980384685 And Tenkaku > 1.570796326794895) Then NN = NN + 180
        If CBool(Tenkaku > 4.712388980384685) Then NN = NN + 360
        DXF_Arc_p(Layer, 0, 0, Ryousen2 + ToolPass, Angle2, NN)

        DXF_End()
        DXFKakidashi() '図形出力

        Exit Sub
er1:
        ' An error stops the export at that step, so DXF_End and DXFKakidashi do not run.
        Err_Message(Err.Number)
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        ' The division count matters only for the XY tables, so TxtS and its label appear only
        ' while RadioButton3 is off.
        If RadioButton3.Checked = True Then
            Label7.Visible = False : TxtS.Visible = False
        Else
            Label7.Visible = True : TxtS.Visible = True
        End If

    End Sub

    Private Sub Label2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtD2.TabIndex : Cald = TxtD2.Text : Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtH.TabIndex : Cald = TxtH.Text : Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex : Cald = TxtT.Text : Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex : Cald = TxtS.Text : Calc()
    End Sub

    Private Sub FEnen1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Index is reset to 99 at the end, which matches no case, so an activation that does not
        ' follow a Calc call leaves the fields alone. Cases 4 and 5 set a radio pair from Cald and
        ' Caldr instead of a text box.
        Select Case Index

            Case 0 : TxtD1.Text = Cald : TxtD1.Focus()
            Case 1 : TxtD2.Text = Cald : TxtD2.Focus()
            Case 2 : TxtH.Text = Cald : TxtH.Focus()
            Case 3 : TxtT.Text = Cald : TxtT.Focus()
            Case 4 : RadioButton1.Checked = Cald : RadioButton2.Checked = Caldr
            Case 5 : RadioButton3.Checked = Cald : RadioButton4.Checked = Caldr
            Case 6 : TxtS.Text = Cald : TxtS.Focus()

        End Select
        Cald = "0" : Index = 99
    End Sub

    ''' <summary>
    ''' If Scheck is 0 after TxtS_Check, an entry, empty or not, is replaced by the default TxtSg.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        ' Go_Calc works on the shared Atai, and whatever it leaves there replaces the entry.
        Atai = TxtS.Text : Go_Calc() : TxtS.Text = Atai

        ' The entry goes to TxtS_Check through Scheck, and the result is read back from the same
        ' variable.
        Scheck = Val(TxtS.Text) : TxtS_Check()
        If Scheck = 0 Then TxtS.Focus() : TxtS.Text = TxtSg

    End Sub
    Private Sub TxtD1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus
        Atai = TxtD1.Text : Go_Calc() : TxtD1.Text = Atai
        If TxtD1.Text <> "" And TxtD2.Text <> "" Then
            ' D1 must be strictly smaller than D2: equal or reversed values beep, clear both
            ' fields and refocus D1. The check waits until both fields hold text.
            If Val(TxtD1.Text) >= Val(TxtD2.Text) Then
                Beep() : MsgBox("D2よりD1が大きくなっています。！！！　再入力して下さい。") : TxtD1.Text = "" : TxtD2.Text = "" : TxtD1.Focus()
            End If
        End If
    End Sub

    Private Sub TxtD2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus
        Atai = TxtD2.Text : Go_Calc() : TxtD2.Text = Atai
        If TxtD1.Text <> "" And TxtD2.Text <> "" Then
            ' This is the same rule as in TxtD1_LostFocus, so leaving either field triggers it.
            If Val(TxtD1.Text) >= Val(TxtD2.Text) Then
                Beep() : MsgBox("D2よりD1が大きくなっています。！！！　再入力して下さい。") : TxtD1.Text = "" : TxtD2.Text = "" : TxtD1.Focus()
            End If
        End If

    End Sub

    Private Sub TxtH_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus
        Atai = TxtH.Text : Go_Calc() : TxtH.Text = Atai

    End Sub
    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text : Go_Calc() : TxtT.Text = Atai

    End Sub
    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        ' MFlag selects the help text that Go_Massage puts into Massage: 1 for field labels, 2 for
        ' entry boxes, 5 for the picture and 9 for the form itself.
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub FEnen1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        MFlag = 9 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Builds a side view of the entered cone for form Fk and shows it. Fk is hidden while the
    ''' shared line arrays are refilled and shown again once they hold the new shape.
    ''' </summary>
    Private Sub KEIJYOU()
        Dim Dt1, Dt2, maxx, maxy As Double
        Dim A As Short
        Fk.Hide()

        Hight = Val(TxtH.Text)
        Dt1 = Val(TxtD1.Text) : Dt2 = Val(TxtD2.Text)

        ReDim X1(0, 4), X2(0, 4), Y1(0, 4), Y2(0, 4), Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)

        maxx = Abs(Dt2 / 2 - Dt1 / 2) : maxy = Abs(Dt2 / 2 - Dt1 / 2)

        Dim DD1, DD2, Xmax As Double
        Dim DDD1, DDD2, Ymax As Double

        DD1 = Dt2 : DD2 = Dt2 / 2 + Dt1 / 2
        DDD1 = Dt2 : DDD2 = Dt2 / 2 + Dt1 / 2

        If DD1 > DD2 Then
            If maxx < 0 Then
                Xmax = -maxx + DD1
            Else
                Xmax = DD1
            End If
        Else
            If maxx < 0 Then
                Xmax = -maxx + DD2
            Else
                Xmax = DD2
            End If
        End If

        If DDD1 > DDD2 Then
            If maxy < 0 Then
                Ymax = -maxy + DDD1
            Else
                Ymax = DDD1
            End If
        Else
            If maxy < 0 Then
                Ymax = -maxy + DDD2
            Else
                Ymax = DDD2
            End If
        End If

        If Hight <> 0 Then
            If Xmax > Ymax Then Red = Xmax / 250 Else Red = Ymax / 250
        End If

        '/// \\\ 図形作図部分
        Kaiten = 0 : Xa(0) = 0 : Ya(0) = 0 : W(0) = 100 : H(0) = 100 : Startangle(0) = 0 : Sweepangle(0) = 0

        ' Red becomes the larger of D2 and Hight divided by 200, and stays 1 when Hight is 0. For
        ' example, D2 = 200 and H = 100 give 1.
        Red = 1
        If Hight <> 0 Then
            If Dt2 > Hight Then Red = Dt2 / 200 Else Red = Hight / 200
        End If

        '0の図形サイズ

        Xa(0) = 0 : Ya(0) = 0 : W(0) = 100 : H(0) = 100 : Startangle(0) = 0 : Sweepangle(0) = 0

        X1(0, 0) = 0 : Y1(0, 0) = Hight : X2(0, 0) = Dt2 : Y2(0, 0) = Hight

        X1(0, 1) = Dt2 / 2 - Dt1 / 2 : Y1(0, 1) = 0 : X2(0, 1) = Dt2 / 2 + Dt1 / 2 : Y2(0, 1) = 0

        X1(0, 2) = 0 : Y1(0, 2) = Hight : X2(0, 2) = Dt2 / 2 - Dt1 / 2 : Y2(0, 2) = 0

        X1(0, 3) = Dt2 : Y1(0, 3) = Hight : X2(0, 3) = Dt2 / 2 + Dt1 / 2 : Y2(0, 3) = 0

        X1(0, 4) = Dt2 / 2 : Y1(0, 4) = Hight : X2(0, 4) = Dt2 / 2 : Y2(0, 4) = 0

        If maxx < 0 Then
            For A = 0 To 13
                X1(0, A) = X1(0, A) - maxx : X2(0, A) = X2(0, A) - maxx
            Next
            Xa(0) = Xa(0) - maxx
        End If

        If maxy < 0 Then
            For A = 0 To 13
                Y1(0, A) = Y1(0, A) - maxy : Y2(0, A) = Y2(0, A) - maxy
            Next
            Ya(0) = Ya(0) - maxy
        End If

        ArcCount = 0 : DotCountr = 0 : PicCount = 0 : LineCount = 3 : DotCounts = 4
        Fk.Show()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub FEnen1_Invalidated(ByVal sender As Object, ByVal e As System.Windows.Forms.InvalidateEventArgs) Handles MyBase.Invalidated

    End Sub
End Class
