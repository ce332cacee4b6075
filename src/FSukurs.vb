''' <summary>
''' Computes the flat blank of a screw blade from outer diameter, shaft diameter and pitch, and
''' draws it on screen, in a DXF file and as a side view. The three radio buttons pick the
''' development model. Button1_Click derives A, B, C, the end-point coordinates and Area into shared
''' module variables. It fills the shared arc and line arrays, writes a report to BANKIN.TMP and the
''' inputs to SAVE.TMP, and sets CC to 1. Button3_Click refuses to draw until CC is set, and it
''' reuses those shared values rather than rereading the text boxes. Label clicks hand a field to
''' Calc through Index and Cald, and FSukurs_Activated writes the result back; PictureBox1 opens a
''' side view built by KEIJYOU.
''' </summary>
Public Class FSukurs

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Close()
    End Sub

    ''' <summary>
    ''' Val turns non-numeric text into 0, so bad input does not raise an error here. It only shows
    ''' up later as NaN in Area. The checked radio button decides how A and B (the outer and inner
    ''' blank diameters) and C (the sector angle in radians) are derived.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error GoTo Button1_Click_Error
        Dim DD As Double
        Dim DDi As Double
        Dim D1 As Double
        Dim D2 As Double
        Dim C1 As Double
        Dim PPi As Double
        Dim Dr As Double
        ' Each array is resized to two arcs and two line slots, which discards any larger shape
        ' left by KEIJYOU.
        ReDim Xa(1)
        ReDim Ya(1)
        ReDim W(1)
        ReDim H(1)
        ReDim X1(0, 1)
        ReDim Y1(0, 1)
        ReDim X2(0, 1)
        ReDim Y2(0, 1)
        ReDim Startangle(1)
        ReDim Sweepangle(1)
        Area = 0#
        DDi = Val(TxtDi.Text)
        DD = Val(TxtD.Text)
        PPi = Val(TxtP.Text)
        Thick = Val(TxtT.Text)
        ' The blank is a full ring. B is the length of one helix turn on the shaft diameter
        ' divided by pai, so a circle of diameter B has that length as its circumference. C = 0
        ' means no sector is cut, and Area is the whole annulus.
        If RadioButton2.Checked = True Then
            B = ((DDi * pai) ^ 2 + PPi ^ 2) ^ 0.5 / pai
            A = B + DD - DDi
            C = 0#
            C1 = Math.Atan(PPi / (DDi * pai))
            Area = A * A / 4 * pai - B * B / 4 * pai
            Dr = 0#
        ElseIf RadioButton3.Checked = True Then
            ' The trailing "/ 2 * 2" cancels, so B = DDi + D1² / (4·DDi). C is the shaft helix
            ' length divided by the radius B/2, so the inner arc of the sector has exactly the
            ' helix length.
            D1 = ((DDi) ^ 2 + (PPi / 2) ^ 2) ^ 0.5
            B = (DDi + D1 ^ 2 / 4 / DDi) / 2 * 2
            A = B + DD - DDi
            C = ((DDi * pai) ^ 2 + PPi ^ 2) ^ 0.5 / (B / 2)
            C1 = Math.Atan(PPi / (DDi * pai))
            ' XXD/YYD and XXDi/YYDi are the sector's closing-edge end points on the outer and
            ' inner circles, relative to the centre; Dr is the x value reported as Xz.
            XXD = A / 2 * Math.Cos(C)
            YYD = A / 2 * Math.Sin(C)
            XXDi = B / 2 * Math.Cos(C)
            YYDi = B / 2 * Math.Sin(C)
            Area = (A * A / 4 * pai - B * B / 4 * pai) * C / (2 * pai)
            Dr = A / 2 * Math.Cos(C)
        Else
            D1 = ((DDi * pai) ^ 2 + PPi ^ 2) ^ 0.5
            D2 = ((DD * pai) ^ 2 + PPi ^ 2) ^ 0.5
            ' D1 and D2 are the helix lengths of one pitch on d and D. Solving gives A/B = D2/D1
            ' and A − B = D − d, and then (A/2)·C = D2 and (B/2)·C = D1. Example: D=200, d=100,
            ' P=0 gives B=100, A=200, C=2·pai. If D equals d, this is 0/0, so B and Area become
            ' NaN.
            B = D1 * (DD - DDi) / (D2 - D1)
            A = B + DD - DDi
            C = 2 * (D2 - D1) / (DD - DDi)
            C1 = Math.Atan(PPi / (DDi * pai))
            XXD = A / 2 * Math.Cos(C)
            YYD = A / 2 * Math.Sin(C)
            XXDi = B / 2 * Math.Cos(C)
            YYDi = B / 2 * Math.Sin(C)
            Area = (A * A / 4 * pai - B * B / 4 * pai) * C / (2 * pai)
            Dr = A / 2 * Math.Cos(C)
        End If
        LENGXX = A
        WIDEXX = A
        ' Red is set to one hundredth of A, the square extent of the drawing.
        REDY = LENGXX / 100
        Red = REDY
        If RadioButton2.Checked = True Then
            ' Both circles are given by their bounding box. The outer box starts at (1,1), and the
            ' inner box is offset by (A−B)/2 so it is centred inside the outer one.
            Xa(0) = 1
            Ya(0) = 1
            W(0) = A
            H(0) = A
            Startangle(0) = 0
            Sweepangle(0) = 360
            Xa(1) = A / 2 + 1 - B / 2
            Ya(1) = A / 2 + 1 - B / 2
            W(1) = B
            H(1) = B
            Startangle(1) = 0
            Sweepangle(1) = 360
            ArcCount = 1
            PicCount = 0
            LineCount = 0
        Else
            Xa(0) = 1
            Ya(0) = 1
            W(0) = A
            H(0) = A
            Startangle(0) = 360 - C * 180 / pai
            Sweepangle(0) = 360
            ArcCount = 0
            Xa(1) = A / 2 + 1 - B / 2
            Ya(1) = A / 2 + 1 - B / 2
            W(1) = B
            H(1) = B
            Startangle(1) = 360 - C * 180 / pai
            Sweepangle(1) = 360
            X1(0, 0) = A / 2 + B / 2 + 1
            Y1(0, 0) = A / 2 + 1
            X2(0, 0) = A / 2 * 2 + 1
            Y2(0, 0) = A / 2 + 1
            X1(0, 1) = XXD + A / 2 + 1
            Y1(0, 1) = A / 2 - YYD + 1
            X2(0, 1) = XXDi + A / 2 + 1
            Y2(0, 1) = A / 2 - YYDi + 1
            ArcCount = 1
            PicCount = 0
            LineCount = 1
        End If
        ' Double division raises no error, so degenerate input leaves Area as NaN. That is
        ' caught here and sent to the handler as error 6 before any file is written.
        If Double.IsNaN(Area) Then
            Err.Number = 6
            GoTo Button1_Click_Error
        End If
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊　ｽｸﾘｭｰ羽根(ｽﾄﾚｰﾄ)展開データ　＊＊")
        PrintLine(1)
        PrintLine(1, TAB(20), "1.外　　形 mm               D= " & TxtD.Text)
        PrintLine(1, TAB(20), "2.軸　　径 mm 　            d= " & TxtDi.Text)
        PrintLine(1, TAB(20), "3.ピッチ　 mm               P= " & TxtP.Text)
        ' Print leaves the line open, so the ratio tag is appended to the same line. With
        ' RadioButton1 no tag is printed, and the Area line continues that open line.
        Print(1, TAB(20), "4.ピッチ直径比              ")
        If RadioButton2.Checked = True Then
            PrintLine(1, "[P/D が小さい]")
        End If
        If RadioButton3.Checked = True Then
            PrintLine(1, "[P/D が大きい]")
        End If
        ' Area is in mm² and is divided by 100 for the cm² line; C1 is the helix angle at the
        ' shaft diameter, converted to degrees.
        PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・展開端点_X座標 mm        Xz= " & Format(Dr, "#######0"))
        PrintLine(1, TAB(20), "・巻き付け角度 deg         Cm= " & Format((C1 * 180 / pai), "#######0"))
        PrintLine(1, TAB(20), "・展開角 deg                C= " & Format(C * 180 / pai, "#######0"))
        PrintLine(1)
        Print(1, TAB(20), "直径１     mm                  ")
        PrintLine(1, Format(A, "###0.0"))
        Print(1, TAB(20), "直径２     mm                  ")
        PrintLine(1, Format(B, "###0.0"))
        FileClose(1)
        ' Print_C runs only after the report file is closed. CC = 1 is the flag Button3_Click
        ' checks before drawing.
        Call Print_C()
        CC = 1
        ' The form name and two fixed numbers come first. Then come one 1/0 flag per radio button
        ' in the order 1, 2, 3, and then each text value preceded by 0, 1 or 2. Those are the same
        ' indices FSukurs_Activated uses for TxtD, TxtDi and TxtP.
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FSukurs")
        PrintLine(1, 1)
        PrintLine(1, 3)
        If RadioButton1.Checked = True Then
            PrintLine(1, 1)
            PrintLine(1, 0)
            PrintLine(1, 0)
        ElseIf RadioButton2.Checked = True Then
            PrintLine(1, 0)
            PrintLine(1, 1)
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)
            PrintLine(1, 0)
            PrintLine(1, 1)
        End If
        PrintLine(1, 0)
        PrintLine(1, TxtD.Text)
        PrintLine(1, 1)
        PrintLine(1, TxtDi.Text)
        PrintLine(1, 2)
        PrintLine(1, TxtP.Text)
        FileClose(1)
        File_S = 1
        On Error GoTo 0
        Exit Sub
' Any runtime error, including the NaN case above, ends here, reports its number and returns focus
' to the outer-diameter box.
Button1_Click_Error:
        Call Err_Message(Err.Number)
        TxtD.Focus()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo Button3_Click_Error
        ' DOut_Check sets Flagp, and zero means nothing is drawn. With CC still 0, CalCheck runs
        ' instead, so Button1_Click must have succeeded first.
        DOut_Check()
        If Flagp = 0 Then
        Else

            If CC = 0 Then
                CalCheck()
            Else

                Start()
                II = 0
                DXF_Kaishi()
                Layer = "0-0"
                Dim X As Double
                Dim Y As Double
                Dim R As Double
                ' For the ring, the part circles are written first, followed by the tool-path
                ' circles offset outward and inward by ToolPass.
                If RadioButton2.Checked = True Then
                    X = A / 2 + 1
                    Y = A / 2 + 1
                    R = A / 2
                    DXF_Circle(X, Y, R)
                    X = A / 2 + 1
                    Y = A / 2 + 1
                    R = B / 2
                    DXF_Circle(X, Y, R)
                    X = A / 2 + 1
                    Y = A / 2 + 1
                    R = A / 2 + ToolPass
                    DXF_Circle_p(X, Y, R)
                    X = A / 2 + 1
                    Y = A / 2 + 1
                    R = B / 2 - ToolPass
                    DXF_Circle_p(X, Y, R)
                Else
                    ' DXF y grows upward, so the closing edge adds YYD here, while the screen
                    ' arrays subtract it. The arcs run from 0 to C degrees.
                    X = A / 2 + 1
                    Y = A / 2 + 1
                    R = A / 2
                    DXF_Arc(Layer, X, Y, R, 0, C * 180 / pai)
                    X = A / 2 + 1
                    Y = A / 2 + 1
                    R = B / 2
                    DXF_Arc(Layer, X, Y, R, 0, C * 180 / pai)
                    DXF_Line(Layer, A / 2 + B / 2 + 1, A / 2 + 1, A / 2 * 2 + 1, A / 2 + 1)
                    DXF_Line(Layer, XXD + A / 2 + 1, A / 2 + YYD + 1, XXDi + A / 2 + 1, A / 2 + YYDi + 1)

                    Dim R0 As Double
                    Dim R1 As Double
                    Dim AR0 As Double
                    Dim AR1 As Double
                    ' The path line runs ToolPass below the radial edge. Its ends are where y =
                    ' −ToolPass meets each offset circle, found by Pythagoras. Example: B/2=50 and
                    ' ToolPass=3 give R0 = √(47²−9) ≈ 46.9.
                    R0 = ((B / 2 - ToolPass) ^ 2 - ToolPass ^ 2) ^ 0.5
                    R1 = -ToolPass
                    AR0 = ((A / 2 + ToolPass) ^ 2 - ToolPass ^ 2) ^ 0.5
                    AR1 = -ToolPass
                    DXF_Line_p(Layer, R0 + A / 2 + 1, R1 + A / 2 + 1, AR0 + A / 2 + 1, AR1 + A / 2 + 1)

                    Dim RA As Double
                    Dim AR As Double
                    Dim TAKASA As Double
                    ' These are the start angles in degrees of the offset arcs at those points,
                    ' slightly below the x axis, so they are negative.
                    RA = -Math.Atan(ToolPass / R0) * 180 / pai
                    AR = -Math.Atan(ToolPass / AR0) * 180 / pai


                    ' The closing edge's path line has slope tan C and intercept ToolPass/cos C.
                    ' Each intersection helper leaves its result in the shared Xg and Yg, so they
                    ' are read right after each call.
                    Acc = Math.Tan(C)
                    Bcc = ToolPass / Math.Cos(C)
                    Call EN_SEN_Kouten_Uti(B / 2, Acc, Bcc, C, ToolPass)
                    R0 = Xg
                    R1 = Yg
                    Call EN_SEN_Kouten_Soto(A / 2, Acc, Bcc, C, ToolPass)
                    AR0 = Xg
                    AR1 = Yg

                    DXF_Line_p(Layer, R0 + A / 2 + 1, R1 + A / 2 + 1, AR0 + A / 2 + 1, AR1 + A / 2 + 1)
                    X = 0
                    Y = 0
                    R = B / 2 - ToolPass
                    ' Atan only returns −90..90 degrees. CInt(True) is −1, so the end angle gains
                    ' 180 when C lies between π/2 and 3π/2, and 360 when C is above 3π/2. Example:
                    ' an end point at 115° has Atan −65°, and adding 180 gives 115.
                    TAKASA = Math.Atan(R1 / R0) * 180 / pai - CInt(4.712388980384685 > C And C > 1.570796326794895) * 180 - CInt(C > 4.712388980384685) * 360
                    DXF_Arc_p(Layer, X + A / 2 + 1, Y + A / 2 + 1, R, RA, TAKASA)
                    X = 0
                    Y = 0
                    R = A / 2 + ToolPass
                    TAKASA = Math.Atan(AR1 / AR0) * 180 / pai - CInt(4.712388980384685 > C And C > 1.570796326794895) * 180 - CInt(C > 4.712388980384685) * 360
                    DXF_Arc_p(Layer, X + A / 2 + 1, Y + A / 2 + 1, R, AR, TAKASA)
                End If
                ' DXF_End closes the entity list before DXFKakidashi writes the output.
                DXF_End()
                Call DXFKakidashi()
            End If
        End If
        On Error GoTo 0
        Exit Sub
Button3_Click_Error:
        Call Err_Message(Err.Number)
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' The field's tab index and text go to Calc through Index and Cald. FSukurs_Activated
        ' later puts Cald back into the field that matches Index.
        Index = TxtD.TabIndex
        Cald = TxtD.Text
        Call Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtDi.TabIndex
        Cald = TxtDi.Text
        Call Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtP.TabIndex
        Cald = TxtP.Text
        Call Calc()
    End Sub

    Private Sub FSukurs_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Image = System.Drawing.Image.FromFile(Path & "manual/sukurs.gif")
        TxtT.Text = TxtTg
    End Sub

    Private Sub FSukurs_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Indices 0–2 map to the text boxes by tab order. Case 3 restores the radio buttons from
        ' Cald, Caldr and Caldrr. The reset to 99 makes later activations leave the fields alone.
        Select Case Index
            Case 0
                TxtD.Text = Cald
                TxtD.Focus()
            Case 1
                TxtDi.Text = Cald
                TxtDi.Focus()
            Case 2
                TxtP.Text = Cald
                TxtP.Focus()
            Case 3
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
                RadioButton3.Checked = Caldrr
        End Select
        Cald = "0"
        Index = 99
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Call Calc()
    End Sub

    Private Sub TxtD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD.LostFocus
        ' The text goes through Atai to Go_Calc, and whatever Go_Calc leaves in Atai replaces the
        ' box contents.
        Atai = TxtD.Text
        Call Go_Calc()
        TxtD.Text = Atai
    End Sub

    Private Sub TxtDi_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDi.LostFocus
        Atai = TxtDi.Text
        Call Go_Calc()
        TxtDi.Text = Atai
    End Sub

    Private Sub TxtP_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtP.LostFocus
        Atai = TxtP.Text
        Call Go_Calc()
        TxtP.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai
    End Sub

    Private Sub TxtD_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD.MouseMove
        ' MFlag selects the hint Go_Massage returns: 2 for text boxes, 1 for labels, 5 for the
        ' picture and 9 for the form.
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtDi_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtDi.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtP_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtP.MouseMove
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

    Private Sub Label6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub FSukurs_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Builds a side view of the blade over four pitches as straight segments. It samples the outer
    ''' radius D/2 and the shaft radius d/2 as sine curves against axial position, in 24 steps per
    ''' pitch, and then shows Fk.
    ''' </summary>
    Private Sub KEIJYOU()
        Dim I, I1, I2 As Integer
        Dim LENGXX As Double
        Dim DD As Double
        Dim DDi As Double
        Dim PP As Double
        Fk.Hide()
        PP = Val(TxtP.Text)
        DD = Val(TxtD.Text)
        DDi = Val(TxtDi.Text)
        ' This local LENGXX is four pitches. Red becomes the larger of D and four pitches divided
        ' by 200, and stays 1 when D is 0.
        LENGXX = PP * 4
        I2 = 24
        ' Slots 0–23 hold the outer curve of one pitch and 24–35 the shaft curve. Slots 36–39 hold
        ' horizontal lines at ±d/2. That block of 40 is repeated at 40, 80 and 120, and slot 160
        ' is the axis.
        ReDim X1(0, I2 * 6 + 16)
        ReDim X2(0, I2 * 6 + 16)
        ReDim Y1(0, I2 * 6 + 16)
        ReDim Y2(0, I2 * 6 + 16)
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
        Red = 1
        If DD <> 0 Then
            If DD > LENGXX Then
                Red = DD / 200
            Else
                Red = LENGXX / 200
            End If
        End If
        For I1 = 0 To I2 - 1
            X1(0, I1) = PP / I2 * I1
            Y1(0, I1) = DD / 2 * Math.Sin(pai2 / I2 * I1)
            X2(0, I1) = PP / I2 * (I1 + 1)
            Y2(0, I1) = DD / 2 * Math.Sin(pai2 / I2 * (I1 + 1))
            ' And binds tighter than Or. In the first and last quarter of the pitch, segments
            ' lying within the shaft radius are flattened to zero.
            If Math.Abs(Y2(0, I1)) <= DDi / 2 And I1 < I2 / 4 Or _
                Math.Abs(Y1(0, I1)) <= DDi / 2 And I1 > (I2 / 4) * 3 Then
                Y1(0, I1) = 0
                Y2(0, I1) = 0
            End If
            ' When the outer curve crosses the shaft radius, the segment end is clipped there by
            ' linear interpolation, and the crossing x is stored in slots 36–39. When D equals 2d,
            ' the fixed sample points 2, 10 and 14 are used instead.
            If DD <> DDi * 2 Then
                If Math.Abs(Y2(0, I1)) > DDi / 2 And Math.Abs(Y1(0, I1)) < DDi / 2 And I1 < I2 / 4 Then
                    Y1(0, I1) = DDi / 2
                    X1(0, I1) = (Y2(0, I1) - DDi / 2) / (Y2(0, I1) - Y1(0, I1)) * PP / I2 + X1(0, I1)
                    X1(0, I2 / 4 * 6) = X1(0, I1)
                    X1(0, I2 / 4 * 6 + 1) = X1(0, I1)
                    X2(0, I2 / 4 * 6 + 2) = X1(0, I1) + PP
                    X2(0, I2 / 4 * 6 + 3) = X1(0, I1) + PP
                End If
                If Math.Abs(Y2(0, I1)) < DDi / 2 And Math.Abs(Y1(0, I1)) > DDi / 2 And I1 > I2 / 4 * 3 Then
                    Y2(0, I1) = -DDi / 2
                    X2(0, I1) = X2(0, I1) - (Y1(0, I1) + DDi / 2) / (Y1(0, I1) - Y2(0, I1)) * PP / I2
                End If
                If Math.Abs(Y2(0, I1)) > DDi / 2 And Math.Abs(Y1(0, I1)) < DDi / 2 And (I2 / 2 < I1) < I2 / 4 * 3 Then
                    X2(0, I2 / 4 * 6 + 1) = X1(0, I1) + (Math.Abs(Y2(0, I1)) - DDi / 2) / Math.Abs(Y2(0, I1) - Math.Abs(Y1(0, I1))) * PP / I2
                End If
                If Math.Abs(Y2(0, I1)) < DDi / 2 And Math.Abs(Y1(0, I1)) > DDi / 2 And (I2 / 4 < I1) < I2 / 2 Then
                    X1(0, I2 / 4 * 6 + 2) = X1(0, I1) + (Math.Abs(Y1(0, I1)) - DDi / 2) / Math.Abs(Y1(0, I1) - Math.Abs(Y2(0, I1))) * PP / I2
                End If
            Else
                X1(0, I2 / 4 * 6) = X1(0, 2)
                X1(0, I2 / 4 * 6 + 1) = X1(0, 2)
                X2(0, I2 / 4 * 6 + 1) = X1(0, 14)
                X1(0, I2 / 4 * 6 + 2) = X1(0, 10)
                X2(0, I2 / 4 * 6 + 2) = X1(0, 2) + PP
                X2(0, I2 / 4 * 6 + 3) = X1(0, 2) + PP
            End If
            ' Every y is shifted by Red·150 so the axis sits at that height.
            Y1(0, I1) = Red * 150 + Y1(0, I1)
            Y2(0, I1) = Red * 150 + Y2(0, I1)
        Next I1
        ' Shaft curve for steps 6–17, stored at slots 24–35 (I1 + 18).
        For I1 = CInt(I2 / 4) To CInt((I2 / 4) * 3) - 1
            X1(0, I1 + (I2 / 4) * 3) = PP / I2 * I1
            Y1(0, I1 + (I2 / 4) * 3) = Red * 150 + DDi / 2 * Math.Sin(pai2 / I2 * I1)
            X2(0, I1 + (I2 / 4) * 3) = PP / I2 * (I1 + 1)
            Y2(0, I1 + (I2 / 4) * 3) = Red * 150 + DDi / 2 * Math.Sin(pai2 / I2 * (I1 + 1))
        Next I1
        Y1(0, I2 / 4 * 6) = Red * 150 + DDi / 2
        X2(0, I2 / 4 * 6) = X1(0, I2)
        Y2(0, I2 / 4 * 6) = Y1(0, I2 / 4 * 6)
        Y1(0, I2 / 4 * 6 + 1) = Red * 150 - DDi / 2
        Y2(0, I2 / 4 * 6 + 1) = Y1(0, I2 / 4 * 6 + 1)
        Y1(0, I2 / 4 * 6 + 2) = Red * 150 + DDi / 2
        Y2(0, I2 / 4 * 6 + 2) = Y1(0, I2 / 4 * 6 + 2)
        X1(0, I2 / 4 * 6 + 3) = X2(0, I2 / 4 * 6 - 1)
        Y1(0, I2 / 4 * 6 + 3) = Y2(0, I2 / 4 * 6 + 1)
        Y2(0, I2 / 4 * 6 + 3) = Y2(0, I2 / 4 * 6 + 1)
        ' Copies the 40 segments 0–39 one, two and three pitches to the right. The index 39·I1 + I
        ' + I1 equals 40·I1 + I, giving 40–79, 80–119 and 120–159.
        For I1 = 1 To 3
            For I = 0 To (I2 / 2 * 3) + 3
                X1(0, ((I2 / 2 * 3) + 3) * I1 + I + I1) = X1(0, I) + PP * I1
                Y1(0, ((I2 / 2 * 3) + 3) * I1 + I + I1) = Y1(0, I)
                X2(0, ((I2 / 2 * 3) + 3) * I1 + I + I1) = X2(0, I) + PP * I1
                Y2(0, ((I2 / 2 * 3) + 3) * I1 + I + I1) = Y2(0, I)
            Next I
        Next I1
        For I = 0 To I2 * 6 + 15
            ' Red·130 − Red·100 moves every segment right by Red·30.
            X1(0, I) = X1(0, I) + Red * 130 - Red * 200 / 2
            X2(0, I) = X2(0, I) + Red * 130 - Red * 200 / 2
        Next I
        ' The axis line runs from slot 36's start to slot 159's end at height Red·150. It is set
        ' after the shift, so it uses the already-shifted x values.
        X1(0, I2 * 6 + 16) = X1(0, (I2 / 2 * 3))
        Y1(0, I2 * 6 + 16) = Red * 150
        X2(0, I2 * 6 + 16) = X2(0, I2 * 6 + 15)
        Y2(0, I2 * 6 + 16) = Y1(0, I2 * 6 + 16)
        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = I2 * 6 + 15
        DotCounts = I2 * 6 + 16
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
