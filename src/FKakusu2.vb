''' <summary>
''' Turns the sizes typed into the form into a flat sheet development of a part that joins an outer
''' rectangle with R1 corners to an A by B opening with R2 corners, height H apart, then writes a
''' text report and a reload record, and on request a DXF drawing. Button1_Click unfolds four flat
''' faces and four triangulated corner strips, chains them edge to edge into the shared X1/Y1/X2/Y2
''' line table, shifts it to the origin and sets Area, the scale Red and CC. Button3_Click reads
''' that table, stores each line's slope and intercept in Ac/Bc and intersects neighbouring lines to
''' draw section lines, so it calls CalCheck instead while CC is 0, which is the case before any run
''' and after the PictureBox preview, because KEIJYOU rebuilds the same arrays as a plan sketch.
''' Label clicks and Activated pass one box's text to Calc and back through Index and Cald.
''' LostFocus handlers send each box through Go_Calc via Atai, and MouseMove handlers choose a help
''' message through MFlag.
''' </summary>
Public Class FKakusu2
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Only closes the form; the SAVE.TMP record is written by the calculation, not here.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the whole development in a fixed order: read and check inputs, unfold the flat faces
    ''' into XX/YY, triangulate and unfold the corner strips into XXR/YYR, turn each strip onto its
    ''' face, chain faces and strips into the rows of X1/Y1/X2/Y2, move the result to the origin,
    ''' then write BANKIN.TMP and SAVE.TMP. Any runtime error jumps to ErrorHandler, and CC and
    ''' File_S are set only on the path that reaches the end.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Ag, Wa As Double
        On Error GoTo ErrorHandler
        ' Area collects the area of every triangle unfolded below, so it has to start at zero on
        ' each run.
        Area = 0
        ' Sepa is the division count for all four corners together; each corner gets Sepa/4
        ' divisions, as the report's s= line shows, and every array bound below derives from it,
        ' so the ReDims must come after this read. Val gives 0 for empty or unreadable text.
        Sepa = Val(TxtS.Text)
        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)
        CR = 0
        Dim R1, R2, DA, DB, Tang, Tant, Hsita, hLit, X3, X4, Y3, Y4, A1, B1, XX1, YY1, Beta, Teta As Double
        Dim I, J, L As Short
        Dim Re_R1, Re_R2, Arc, Arcs, Xa1, Xa2, Theta1, Theta2, Theta3, Ra As Double
        Dim Ang As Double, Y As Double
        ' DLR holds, per corner, Sepa/2+1 true lengths of the triangulation lines across that
        ' corner strip; Sepa=16 uses indices 0 to 8.
        Dim DLR(3, CInt(Sepa / 2 + 1)) As Double
        ' DL(face, k) holds four true lengths per flat face, faces 1 to 4 and k 1 to 4; row 0 and
        ' column 0 stay unused.
        Dim DL(4, 4) As Double
        Dim Rd(3) As Double

        ' XXR/YYR hold the unfolded corner-strip points, placed at indices 0 to Sepa/2+2; the
        ' loops further down run to the bound Sepa/2+4.
        ReDim XXR(3, CInt(Sepa / 2 + 4))
        ReDim YYR(3, CInt(Sepa / 2 + 4))
        ' XX/YY hold the four points of each of the four flat faces, face number first.
        ReDim XX(3, 3)
        ReDim YY(3, 3)
        ' Xza/Yza receive two rows of Sepa/4+1 points from the Zahyou1 to Zahyou4 calls for each
        ' corner; the measuring loop reads row 0 against row 1.
        ReDim Xza(1, CInt(Sepa / 4 + 1))
        ReDim Yza(1, CInt(Sepa / 4 + 1))

        ' These four arrays are resized again, with other bounds, in Button3_Click before it fills
        ' them.
        ReDim Ac(3, CInt(Sepa / 2 + 3))
        ReDim Bc(3, CInt(Sepa / 2 + 3))
        ReDim HXX(3, CInt(Sepa / 2 + 3))
        ReDim HYY(3, CInt(Sepa / 2 + 3))

        ' The line table: row 0 takes the sixteen flat-face lines, rows 1 to 4 take the Sepa+1
        ' lines of each corner strip, each line stored as start X1/Y1 and end X2/Y2.
        ReDim X1(4, Sepa + 5)
        ReDim Y1(4, Sepa + 5)
        ReDim X2(4, Sepa + 5)
        ReDim Y2(4, Sepa + 5)
        '---- 入力データの検査
        If TxtX1.Text <> "" And TxtX2.Text = "" Then
            TxtX1.Text = Format(Val(TxtX1.Text) / 2, "") : TxtX2.Text = TxtX1.Text
        End If
        If TxtY1.Text <> "" And TxtY2.Text = "" Then
            TxtY1.Text = Format(Val(TxtY1.Text) / 2, "") : TxtY2.Text = TxtY1.Text
        End If
        ' The arc list is reset to one dummy entry, dropping the eight arcs a plan preview may
        ' have left; ArcCount is set to 0 further down.
        ReDim Xa(0)
        ReDim Ya(0)
        ReDim W(0)
        ReDim H(0)
        ReDim Startangle(0)
        ReDim Sweepangle(0)
        Xa(0) = 0
        Ya(0) = 0
        W(0) = 10
        H(0) = 10
        Startangle(0) = 0
        Sweepangle(0) = 0

        '---- 作図データー計算
        If RadioButton1.Checked = True Then
            R1 = Val(TxtR1.Text) - Thick / 2        '*外径基準*
            R2 = Val(TxtR2.Text) - Thick / 2        '*外径基準*
            A = Val(TxtA.Text) - Thick
            B = Val(TxtB.Text) - Thick
            ' DA and DB are the straight parts of the opening sides once both R2 corners are
            ' removed: A=200 and R2=30 after adjustment give DA=140. A negative value is rejected
            ' just below.
            DA = A - R2 * 2
            DB = B - R2 * 2
            X3 = Val(TxtX1.Text) - Thick / 2
            X4 = Val(TxtX2.Text) - Thick / 2
            Y3 = Val(TxtY1.Text) - Thick / 2
            Y4 = Val(TxtY2.Text) - Thick / 2
            ' Tang, Tant, Hsita and hLit are the straight lengths left on each outer half-side
            ' after its R1 corner, e.g. X3=150 and R1=50 give Tang=100.
            Tang = X3 - R1
            Tant = X4 - R1
            Hsita = Y3 - R1
            hLit = Y4 - R1
        Else
            R1 = Val(TxtR1.Text) + Thick / 2
            R2 = Val(TxtR2.Text) + Thick / 2
            A = Val(TxtA.Text) + Thick
            B = Val(TxtB.Text) + Thick
            DA = A - R2 * 2
            DB = B - R2 * 2
            X3 = Val(TxtX1.Text) + Thick / 2
            X4 = Val(TxtX2.Text) + Thick / 2
            Y3 = Val(TxtY1.Text) + Thick / 2
            Y4 = Val(TxtY2.Text) + Thick / 2
            Tang = X3 - R1
            Tant = X4 - R1
            Hsita = Y3 - R1
            hLit = Y4 - R1
        End If
        ' XX1 and YY1 are the full straight lengths of the outer sides and become the base edge of
        ' the flat faces: Tang=100 and Tant=100 give XX1=200.
        XX1 = Tang + Tant
        YY1 = Hsita + hLit
        Y = Sepa / 4
        ' A1 and B1 are the heights used at the two ends of an opening side; CR is zero, so the
        ' sine terms vanish and both equal Hight.
        A1 = Hight + 1 * DA * Math.Sin(CR) / 2
        B1 = Hight - 1 * DA * Math.Sin(CR) / 2
        ' A negative DA or DB means 2*R2 is larger than the opening side; the message asks for R2
        ' under half the opening, the R2 box is cleared and the run stops before anything is
        ' unfolded or written. Temp_Del runs before every early exit.
        If DA < 0 Or DB < 0 Then
            Beep()
            Temp_Del() : MsgBox("半径Ｒ２は口径の1/2未満としてください。！！！　再入力して下さい。")
            TxtR2.Text = ""
            TxtR2.Focus()
            Exit Sub
        End If

        ' The raw half-opening B/2, without the thickness adjustment, has to be below the adjusted
        ' Y1 and Y2; otherwise ENSOTO reports it, focus goes to the offending box and the run
        ' stops.
        If Val(TxtB.Text) / 2 >= Y3 Then
            Temp_Del() : ENSOTO()
            TxtY1.Focus()
            Exit Sub
        End If

        If Val(TxtB.Text) / 2 >= Y4 Then
            Temp_Del() : ENSOTO()
            TxtY2.Focus()
            Exit Sub
        End If

        Tang = Tang
        Hsita = Hsita
        Tant = Tant
        hLit = hLit

        ' Each DL value is a 3-D true length: planar offset along the side, planar offset across
        ' it and the height, combined by Pythagoras. Tang=100, DA=140, Y3=150, B=200 and height
        ' 300 give √(30²+50²+300²) = √93400 ≈ 305.6.
        DL(1, 1) = Math.Sqrt((Tang - DA / 2) ^ 2 + (Y3 - B / 2) ^ 2 + A1 ^ 2)
        DL(1, 2) = Math.Sqrt((Tang + DA / 2) ^ 2 + (Y3 - B / 2) ^ 2 + B1 ^ 2)
        DL(1, 3) = Math.Sqrt((Tant - DA / 2) ^ 2 + (Y3 - B / 2) ^ 2 + A1 ^ 2)
        DL(1, 4) = Math.Sqrt((Tant + DA / 2) ^ 2 + (Y3 - B / 2) ^ 2 + B1 ^ 2)

        ' Rows 2, 3 and 4 repeat the pattern for the sides at X2, Y2 and X1 from the opening
        ' centre; whether A1 or B1 appears makes no difference while CR is zero.
        DL(2, 1) = Math.Sqrt((X4 - A / 2) ^ 2 + (Hsita - DB / 2) ^ 2 + B1 ^ 2)
        DL(2, 2) = Math.Sqrt((X4 - A / 2) ^ 2 + (Hsita + DB / 2) ^ 2 + B1 ^ 2)
        DL(2, 3) = Math.Sqrt((X4 - A / 2) ^ 2 + (hLit - DB / 2) ^ 2 + B1 ^ 2)
        DL(2, 4) = Math.Sqrt((X4 - A / 2) ^ 2 + (hLit + DB / 2) ^ 2 + B1 ^ 2)

        DL(3, 1) = Math.Sqrt((Tant - DA / 2) ^ 2 + (Y4 - B / 2) ^ 2 + B1 ^ 2)
        DL(3, 2) = Math.Sqrt((Tant + DA / 2) ^ 2 + (Y4 - B / 2) ^ 2 + A1 ^ 2)
        DL(3, 3) = Math.Sqrt((Tang - DA / 2) ^ 2 + (Y4 - B / 2) ^ 2 + B1 ^ 2)
        DL(3, 4) = Math.Sqrt((Tang + DA / 2) ^ 2 + (Y4 - B / 2) ^ 2 + A1 ^ 2)

        DL(4, 1) = Math.Sqrt((X3 - A / 2) ^ 2 + (hLit - DB / 2) ^ 2 + A1 ^ 2)
        DL(4, 2) = Math.Sqrt((X3 - A / 2) ^ 2 + (hLit + DB / 2) ^ 2 + A1 ^ 2)
        DL(4, 3) = Math.Sqrt((X3 - A / 2) ^ 2 + (Hsita - DB / 2) ^ 2 + A1 ^ 2)
        DL(4, 4) = Math.Sqrt((X3 - A / 2) ^ 2 + (Hsita + DB / 2) ^ 2 + A1 ^ 2)

        ' Face 0 is built in its own frame with its base from (0,0) to (XX1,0). The first call
        ' places point 3 from the base and two true lengths, and its Ans3 is kept in Teta and
        ' passed back negated to the second call, which places point 2 against the opening edge
        ' DA. Ans1/Ans2 are the placed point and Ans4 is added to Area.
        XX(0, 0) = 0
        YY(0, 0) = 0
        XX(0, 1) = XX1
        YY(0, 1) = 0
        Call Zahyou_Keisan2(XX1, DL(1, 2), DL(1, 3), 0, 0, 0)
        Teta = Ans3
        Area = Ans4
        XX(0, 3) = Ans1
        YY(0, 3) = Ans2

        Call Zahyou_Keisan2(DL(1, 2), DL(1, 1), DA, -Teta, 0, 0)
        Area = Area + Ans4
        XX(0, 2) = Ans1
        YY(0, 2) = Ans2
        ' Teta is cleared so the next face starts with no carried angle.
        Teta = 0

        ' Faces 1 to 3 repeat the same two calls with their own DL row; faces 1 and 3 use YY1 and
        ' DB in place of XX1 and DA. Each face stays at the origin until it is moved into the
        ' chain further down.
        XX(1, 0) = 0
        YY(1, 0) = 0
        XX(1, 1) = YY1
        YY(1, 1) = 0
        Call Zahyou_Keisan2(YY1, DL(2, 2), DL(2, 3), 0, 0, 0)
        Teta = Ans3
        Area = Area + Ans4
        XX(1, 3) = Ans1
        YY(1, 3) = Ans2
        Call Zahyou_Keisan2(DL(2, 2), DL(2, 1), DB, -Teta, 0, 0)
        Area = Area + Ans4
        XX(1, 2) = Ans1
        YY(1, 2) = Ans2
        Teta = 0

        XX(2, 0) = 0
        YY(2, 0) = 0
        XX(2, 1) = XX1
        YY(2, 1) = 0
        Call Zahyou_Keisan2(XX1, DL(3, 2), DL(3, 3), 0, 0, 0)
        Teta = Ans3
        Area = Area + Ans4
        XX(2, 3) = Ans1
        YY(2, 3) = Ans2
        Call Zahyou_Keisan2(DL(3, 2), DL(3, 1), DA, -Teta, 0, 0)
        Area = Area + Ans4
        XX(2, 2) = Ans1
        YY(2, 2) = Ans2
        Teta = 0

        XX(3, 0) = 0
        YY(3, 0) = 0
        XX(3, 1) = YY1
        YY(3, 1) = 0
        Call Zahyou_Keisan2(YY1, DL(4, 2), DL(4, 3), 0, 0, 0)
        Teta = Ans3
        Area = Area + Ans4
        XX(3, 3) = Ans1
        YY(3, 3) = Ans2
        Call Zahyou_Keisan2(DL(4, 2), DL(4, 1), DB, -Teta, 0, 0)
        Area = Area + Ans4
        XX(3, 2) = Ans1
        YY(3, 2) = Ans2
        Teta = 0
        '------- コーナーＲ部材料寸法--------
        Re_R1 = R2 * 2
        Re_R2 = R1 * 2
        Arc = Re_R1 * 3.14159265358979 / Sepa
        Arcs = Re_R2 * 3.14159265358979 / Sepa

        ' For each corner L, Wa is the planar distance between the outer corner centre and the
        ' opening corner centre, and Ag the angle of that offset, both taken from the
        ' straight-length differences that meet at that corner.
        For L = 0 To 3

            Select Case L
                Case 0
                    Wa = Math.Sqrt((Tant - DA / 2) ^ 2 + (Hsita - DB / 2) ^ 2)
                    Ag = Math.Abs(Math.Atan((Hsita - DB / 2) / (Tant - DA / 2)))
                Case 1
                    Wa = Math.Sqrt((hLit - DB / 2) ^ 2 + (Tant - DA / 2) ^ 2)
                    Ag = Math.Abs(Math.Atan((Tant - DA / 2) / (hLit - DB / 2)))
                Case 2
                    Wa = Math.Sqrt((Tang - DA / 2) ^ 2 + (hLit - DB / 2) ^ 2)
                    Ag = Math.Abs(Math.Atan((hLit - DB / 2) / (Tang - DA / 2)))
                Case 3
                    Wa = Math.Sqrt((Hsita - DB / 2) ^ 2 + (Tang - DA / 2) ^ 2)
                    Ag = Math.Abs(Math.Atan((Tang - DA / 2) / (Hsita - DB / 2)))
            End Select

            ' Beta is the angle of one division on a quarter circle: Sepa=16 gives (π/2)/4 = π/8.
            Beta = (3.14159265358979 / 2) / (Sepa / 4)
            ' The signs of the two centre offsets at the corner choose which Zahyou routine fills
            ' Xza/Yza; the mixed-sign cases map to different routines from corner to corner.
            If L = 0 Then
                If Tant - DA / 2 >= 0 And Hsita - DB / 2 >= 0 Then
                    Call Zahyou1(Re_R1, Re_R2, Ag, Beta, Wa)
                End If
                If Tant - DA / 2 < 0 And Hsita - DB / 2 >= 0 Then
                    Call Zahyou2(Re_R1, Re_R2, Ag, Beta, Wa)
                End If
                If Tant - DA / 2 >= 0 And Hsita - DB / 2 < 0 Then
                    Call Zahyou3(Re_R1, Re_R2, Ag, Beta, Wa)
                End If
            End If
            If L = 1 Then
                If Tant - DA / 2 >= 0 And hLit - DB / 2 >= 0 Then
                    Call Zahyou1(Re_R1, Re_R2, Ag, Beta, Wa)
                End If
                If Tant - DA / 2 < 0 And hLit - DB / 2 >= 0 Then
                    Call Zahyou3(Re_R1, Re_R2, Ag, Beta, Wa)
                End If
                If Tant - DA / 2 >= 0 And hLit - DB / 2 < 0 Then
                    Call Zahyou2(Re_R1, Re_R2, Ag, Beta, Wa)
                End If
            End If
            If L = 2 Then
                If Tang - DA / 2 >= 0 And hLit - DB / 2 >= 0 Then
                    Call Zahyou1(Re_R1, Re_R2, Ag, Beta, Wa)
                End If
                If Tang - DA / 2 < 0 And hLit - DB / 2 >= 0 Then
                    Call Zahyou2(Re_R1, Re_R2, Ag, Beta, Wa)
                End If
                If Tang - DA / 2 >= 0 And hLit - DB / 2 < 0 Then
                    Call Zahyou4(Re_R1, Re_R2, Ag, Beta, Wa)
                End If
            End If
            If L = 3 Then
                If Tang - DA / 2 >= 0 And Hsita - DB / 2 >= 0 Then
                    Call Zahyou1(Re_R1, Re_R2, Ag, Beta, Wa)
                End If
                If Tang - DA / 2 < 0 And Hsita - DB / 2 >= 0 Then
                    Call Zahyou4(Re_R1, Re_R2, Ag, Beta, Wa)
                End If
                If Tang - DA / 2 >= 0 And Hsita - DB / 2 < 0 Then
                    Call Zahyou2(Re_R1, Re_R2, Ag, Beta, Wa)
                End If
            End If
            For I = 0 To Sepa / 4
                DLR(L, 2 * I) = Math.Sqrt((Xza(1, I) - Xza(0, I)) ^ 2 + (Yza(1, I) - Yza(0, I)) ^ 2)
                If I < Sepa / 4 Then
                    DLR(L, I * 2 + 1) = Math.Sqrt((Xza(1, I + 1) - Xza(0, I)) ^ 2 + (Yza(1, I + 1) - Yza(0, I)) ^ 2)
                End If
            Next
            ' Each planar length then becomes a true length with the height added: planar 40 and
            ' Hight 300 give √(1600+90000) ≈ 302.7.
            For I = 0 To Sepa / 2
                DLR(L, I) = Math.Sqrt(DLR(L, I) ^ 2 + Hight ^ 2)
            Next
        Next
        '-------
        '----　コーナーＲ部の展開寸法計算
        For L = 0 To 3
            XXR(L, 0) = 0
            YYR(L, 0) = 0
            XXR(L, 1) = DLR(L, 0)
            YYR(L, 1) = 0
            Call Zahyou_Keisan2(DLR(L, 0), DLR(L, 1), Arcs, 0, 0, 0)
            Teta = Ans3
            Area = Area + Ans4
            XXR(L, 2) = 0
            YYR(L, 2) = 0
            XXR(L, 3) = Ans1
            YYR(L, 3) = Ans2
            ' Inside the loop the calls alternate, Zahyou_Keisan1 with the arc part Arc and
            ' Zahyou_Keisan2 with Arcs, each starting from the last placed point and the angle
            ' carried in Teta, so the order of calls sets where every later point lands; each
            ' triangle's area is added to Area.
            For I = 1 To Sepa / 2 Step 2
                Call Zahyou_Keisan1(DLR(L, I), DLR(L, I + 1), Arc, Teta, XXR(L, I + 2), YYR(L, I + 2))
                Teta = Ans3
                Area = Area + Ans4
                XXR(L, I + 3) = Ans1
                YYR(L, I + 3) = Ans2
                ' The last pass stops after the Arc step, so the strip ends on point Sepa/2+2;
                ' Sepa=16 places points up to 10.
                If I < Sepa / 2 - 1 Then
                    Call Zahyou_Keisan2(DLR(L, I + 1), DLR(L, I + 2), Arcs, Teta, XXR(L, I + 3), YYR(L, I + 3))
                    Teta = Ans3
                    Area = Area + Ans4
                    XXR(L, I + 4) = Ans1
                    YYR(L, I + 4) = Ans2
                End If
            Next
        Next
        ' WeigthCalc runs once Area holds every face and strip, and before the report prints
        ' Weigth.
        Call WeigthCalc()
        ' Points 0 to Sepa/2+2 of each strip are shifted so the last placed point, Sepa/2+2,
        ' becomes the origin.
        For J = 0 To 3
            For I = 0 To Sepa / 2 + 4
                XXR(J, I) = XXR(J, I) - XXR(J, CInt(Sepa / 2 + 2))
                YYR(J, I) = YYR(J, I) - YYR(J, CInt(Sepa / 2 + 2))
            Next
        Next
        '-----------------------------------------------------------------
        ' 全ての点に対する X軸からの角度計算
        For J = 0 To 3
            Xa1 = YYR(J, CInt(Sepa / 2 + 1)) - YYR(J, CInt(Sepa / 2 + 2))
            If Xa1 >= 0 Then
                Rd(J) = Math.Atan(Xa1 / (XXR(J, CInt(Sepa / 2 + 1)) - XXR(J, CInt(Sepa / 2 + 2))))
            Else
                Rd(J) = -Math.Atan(Math.Abs(Xa1) / (XXR(J, CInt(Sepa / 2 + 1)) - XXR(J, CInt(Sepa / 2 + 2))))
            End If
        Next
        '-----------------------------------------------------------------
        ' 全ての点を第４象限に変換
        For J = 0 To 3
            For I = 0 To 3
                YY(J, I) = -YY(J, I)
            Next
        Next
        ' 全ての点を板取の作図位置に変換
        For J = 0 To 3
            ' Theta1 sets the strip's turn from face J: Xa2 is the X run from face point 1 to
            ' point 3 divided by DL(J+1,3), and Atan(x/√(1−x²)) is arcsin x, so both branches give
            ' π + arcsin(Xa2) + 1.5708. Xa2=0.5 gives 3.1416+0.5236+1.5708 ≈ 5.236.
            Xa2 = (XX(J, 3) - XX(J, 1)) / DL(J + 1, 3)
            If Xa2 >= 0 Then
                Theta1 = 3.14159265358979 + Math.Atan(Xa2 / Math.Sqrt(-Xa2 * Xa2 + 1)) + 1.5708
            Else
                Xa2 = Math.Abs(Xa2)
                Theta1 = 3.14159265358979 - Math.Atan(Xa2 / Math.Sqrt(-Xa2 * Xa2 + 1)) + 1.5708
            End If
            ' Each strip point goes to polar form (Ra, Theta2), is turned by Theta1 − Rd so the
            ' strip lines up with its face, and comes back to X/Y. Points on an axis use the
            ' direct branches, where the arcsine form's denominator √(1−Xa2²) would reach zero; a
            ' point at the origin gets Ra 0 and stays put.
            For I = 0 To Sepa / 2 + 4
                If Math.Abs(XXR(J, I)) > 0.00001 And Math.Abs(YYR(J, I)) > 0.00001 Then
                    Ra = Math.Sqrt(XXR(J, I) ^ 2 + YYR(J, I) ^ 2)
                    Xa2 = XXR(J, I) / Ra
                    ' Theta2 = arcsin(x/Ra) + π/2 lies in 0..π; for Y above zero it is mirrored to
                    ' 2π − Theta2, so points above and below the X axis get distinct angles.
                    Theta2 = Math.Atan(Xa2 / Math.Sqrt(-Xa2 * Xa2 + 1)) + 1.5708
                    If YYR(J, I) > 0 Then
                        Theta2 = (2 * 3.14159265358979) - Theta2
                    End If
                ElseIf Math.Abs(XXR(J, I)) < 0.00001 And Math.Abs(YYR(J, I)) > 0.00001 Then
                    ' Ra keeps the sign of Y here, so a point below the axis ends up opposite the
                    ' π/2 direction.
                    Ra = YYR(J, I)
                    Theta2 = 3.14159265358979 / 2
                ElseIf Math.Abs(YYR(J, I)) < 0.00001 And Math.Abs(XXR(J, I)) > 0.00001 Then
                    Ra = XXR(J, I)
                    Theta2 = 3.14159265358979
                Else
                    Ra = 0
                    Theta2 = 0
                End If
                Theta3 = Theta1 + Theta2 - Rd(J)
                XXR(J, I) = Ra * Math.Cos(Theta3)
                YYR(J, I) = Ra * Math.Sin(Theta3)
            Next
        Next
        ' Adding face point 3 attaches each strip to its own face while that face is still in its
        ' original frame.
        For J = 0 To 3
            For I = 0 To Sepa / 2 + 4
                XXR(J, I) = XXR(J, I) + XX(J, 3)
                YYR(J, I) = YYR(J, I) + YY(J, 3)
            Next
        Next
        '
        II = 0
        I = 0                       '-----16両面
        X1(II, I) = XX(0, 0)
        Y1(II, I) = YY(0, 0)
        X2(II, I) = XX(0, 1)
        Y2(II, I) = YY(0, 1)
        I = 1
        X1(II, I) = XX(0, 0)
        Y1(II, I) = YY(0, 0)
        X2(II, I) = XX(0, 2)
        Y2(II, I) = YY(0, 2)
        I = 2
        X1(II, I) = XX(0, 2)
        Y1(II, I) = YY(0, 2)
        X2(II, I) = XX(0, 3)
        Y2(II, I) = YY(0, 3)
        I = 3
        X1(II, I) = XX(0, 1)
        Y1(II, I) = YY(0, 1)
        X2(II, I) = XX(0, 3)
        Y2(II, I) = YY(0, 3)
        '
        II = 1
        I = 0                       '-----17両面
        X1(II, I) = XXR(0, 0)
        Y1(II, I) = YYR(0, 0)
        X2(II, I) = XXR(0, 1)
        Y2(II, I) = YYR(0, 1)
        I = 1
        X1(II, I) = XXR(0, 2)
        Y1(II, I) = YYR(0, 2)
        X2(II, I) = XXR(0, 3)
        Y2(II, I) = YYR(0, 3)
        I = 2
        X1(II, I) = XXR(0, 1)
        Y1(II, I) = YYR(0, 1)
        X2(II, I) = XXR(0, 3)
        Y2(II, I) = YYR(0, 3)
        For I = 1 To Sepa / 2 Step 2
            X1(II, I + 2) = XXR(0, I + 2)             '３両面
            Y1(II, I + 2) = YYR(0, I + 2)
            X2(II, I + 2) = XXR(0, I + 3)
            Y2(II, I + 2) = YYR(0, I + 3)
            X1(II, I + 3) = XXR(0, I + 1)
            Y1(II, I + 3) = YYR(0, I + 1)
            X2(II, I + 3) = XXR(0, I + 3)
            Y2(II, I + 3) = YYR(0, I + 3)
            If I < Sepa / 2 - 1 Then
                X1(II, CInt(Sepa / 2 + I + 2)) = XXR(0, I + 3)          '1,2両面
                Y1(II, CInt(Sepa / 2 + I + 2)) = YYR(0, I + 3)
                X2(II, CInt(Sepa / 2 + I + 2)) = XXR(0, I + 4)
                Y2(II, CInt(Sepa / 2 + I + 2)) = YYR(0, I + 4)
                X1(II, CInt(Sepa / 2 + I + 3)) = XXR(0, I + 2)
                Y1(II, CInt(Sepa / 2 + I + 3)) = YYR(0, I + 2)
                X2(II, CInt(Sepa / 2 + I + 3)) = XXR(0, I + 4)
                Y2(II, CInt(Sepa / 2 + I + 3)) = YYR(0, I + 4)
            End If
        Next

        XNe = X2(II, 0) : YNe = Y2(II, 0)
        Xa11 = X2(II, 0) : Ya11 = Y2(II, 0)
        Xa21 = X1(II, 0) : Ya21 = Y1(II, 0)

        Call RotationAng()
        Ang = CNe

        Xa11 = XX(II, 0) : Ya11 = YY(II, 0)
        Xa21 = XX(II, 2) : Ya21 = YY(II, 2)
        Call RotationAng()
        CNe = Ang - CNe
        ' II returns to 0 because every face goes into row 0; the next strip then takes the next
        ' row with the same CNe and offset, since it was attached to this face in the face's own
        ' frame.
        II = 0
        I = 4                       '-----18両面
        Xa11 = XX(1, 0) : Ya11 = YY(1, 0)
        Xa21 = XX(1, 1) : Ya21 = YY(1, 1)
        Call Rotation()
        ' Rotation works on Xa11/Ya11 and Xa21/Ya21 in place, so both ends have to be loaded
        ' before each call and read right after it.
        X1(II, I) = Xa11 + XNe : Y1(II, I) = Ya11 + YNe
        X2(II, I) = Xa21 + XNe : Y2(II, I) = Ya21 + YNe

        I = 5
        Xa11 = XX(1, 0) : Ya11 = YY(1, 0)
        Xa21 = XX(1, 2) : Ya21 = YY(1, 2)
        Call Rotation()
        X1(II, I) = Xa11 + XNe : Y1(II, I) = Ya11 + YNe
        X2(II, I) = Xa21 + XNe : Y2(II, I) = Ya21 + YNe

        I = 6
        Xa11 = XX(1, 2) : Ya11 = YY(1, 2)
        Xa21 = XX(1, 3) : Ya21 = YY(1, 3)
        Call Rotation()
        X1(II, I) = Xa11 + XNe : Y1(II, I) = Ya11 + YNe
        X2(II, I) = Xa21 + XNe : Y2(II, I) = Ya21 + YNe

        I = 7
        Xa11 = XX(1, 1) : Ya11 = YY(1, 1)
        Xa21 = XX(1, 3) : Ya21 = YY(1, 3)
        Call Rotation()
        X1(II, I) = Xa11 + XNe : Y1(II, I) = Ya11 + YNe
        X2(II, I) = Xa21 + XNe : Y2(II, I) = Ya21 + YNe

        II = 2
        I = 0                       '-----19両面
        Xa11 = XXR(1, 0) : Ya11 = YYR(1, 0)
        Xa21 = XXR(1, 1) : Ya21 = YYR(1, 1)
        Call Rotation()
        X1(II, I) = Xa11 + XNe : Y1(II, I) = Ya11 + YNe
        X2(II, I) = Xa21 + XNe : Y2(II, I) = Ya21 + YNe

        I = 1
        Xa11 = XXR(1, 2) : Ya11 = YYR(1, 2)
        Xa21 = XXR(1, 3) : Ya21 = YYR(1, 3)
        Call Rotation()
        X1(II, I) = Xa11 + XNe : Y1(II, I) = Ya11 + YNe
        X2(II, I) = Xa21 + XNe : Y2(II, I) = Ya21 + YNe

        I = 2
        Xa11 = XXR(1, 1) : Ya11 = YYR(1, 1)
        Xa21 = XXR(1, 3) : Ya21 = YYR(1, 3)
        Call Rotation()
        X1(II, I) = Xa11 + XNe : Y1(II, I) = Ya11 + YNe
        X2(II, I) = Xa21 + XNe : Y2(II, I) = Ya21 + YNe

        ' The same edge order as row 1, with every point turned by Rotation and shifted by
        ' XNe/YNe.
        For I = 1 To Sepa / 2 Step 2

            Xa11 = XXR(1, I + 2) : Ya11 = YYR(1, I + 2)            '第３両面
            Xa21 = XXR(1, I + 3) : Ya21 = YYR(1, I + 3)
            Call Rotation()                       '右上交線付け根計算
            X1(II, I + 2) = Xa11 + XNe : Y1(II, I + 2) = Ya11 + YNe
            X2(II, I + 2) = Xa21 + XNe : Y2(II, I + 2) = Ya21 + YNe

            Xa11 = XXR(1, I + 1) : Ya11 = YYR(1, I + 1)           '第３両面
            Xa21 = XXR(1, I + 3) : Ya21 = YYR(1, I + 3)
            Call Rotation()                       '左下交線付け根計算
            X1(II, I + 3) = Xa11 + XNe : Y1(II, I + 3) = Ya11 + YNe
            X2(II, I + 3) = Xa21 + XNe : Y2(II, I + 3) = Ya21 + YNe

            If I < Sepa / 2 - 1 Then
                Xa11 = XXR(1, I + 3) : Ya11 = YYR(1, I + 3)          '第１・２両面
                Xa21 = XXR(1, I + 4) : Ya21 = YYR(1, I + 4)
                Call Rotation()
                X1(II, CInt(Sepa / 2 + I + 2)) = Xa11 + XNe     '1,2両面
                Y1(II, CInt(Sepa / 2 + I + 2)) = Ya11 + YNe
                X2(II, CInt(Sepa / 2 + I + 2)) = Xa21 + XNe
                Y2(II, CInt(Sepa / 2 + I + 2)) = Ya21 + YNe

                Xa11 = XXR(1, I + 2) : Ya11 = YYR(1, I + 2)          '第１・２両面
                Xa21 = XXR(1, I + 4) : Ya21 = YYR(1, I + 4)
                Call Rotation()
                X1(II, CInt(Sepa / 2 + I + 3)) = Xa11 + XNe
                Y1(II, CInt(Sepa / 2 + I + 3)) = Ya11 + YNe
                X2(II, CInt(Sepa / 2 + I + 3)) = Xa21 + XNe
                Y2(II, CInt(Sepa / 2 + I + 3)) = Ya21 + YNe
            End If
        Next
        '
        XNe = X2(II, 0) : YNe = Y2(II, 0)
        Xa11 = X2(II, 0) : Ya11 = Y2(II, 0)
        Xa21 = X1(II, 0) : Ya21 = Y1(II, 0)
        Call RotationAng()
        Ang = CNe
        Xa11 = XX(II, 0) : Ya11 = YY(II, 0)
        Xa21 = XX(II, 2) : Ya21 = YY(II, 2)
        Call RotationAng()
        CNe = Ang - CNe
        II = 0
        I = 8                       '-----20両面
        Xa11 = XX(2, 0) : Ya11 = YY(2, 0)
        Xa21 = XX(2, 1) : Ya21 = YY(2, 1)
        Call Rotation()
        X1(II, I) = Xa11 + XNe : Y1(II, I) = Ya11 + YNe
        X2(II, I) = Xa21 + XNe : Y2(II, I) = Ya21 + YNe

        I = 9
        Xa11 = XX(2, 0) : Ya11 = YY(2, 0)
        Xa21 = XX(2, 2) : Ya21 = YY(2, 2)
        Call Rotation()
        X1(II, I) = Xa11 + XNe : Y1(II, I) = Ya11 + YNe
        X2(II, I) = Xa21 + XNe : Y2(II, I) = Ya21 + YNe

        I = 10
        Xa11 = XX(2, 2) : Ya11 = YY(2, 2)
        Xa21 = XX(2, 3) : Ya21 = YY(2, 3)
        Call Rotation()
        X1(II, I) = Xa11 + XNe : Y1(II, I) = Ya11 + YNe
        X2(II, I) = Xa21 + XNe : Y2(II, I) = Ya21 + YNe

        I = 11
        Xa11 = XX(2, 1) : Ya11 = YY(2, 1)
        Xa21 = XX(2, 3) : Ya21 = YY(2, 3)
        Call Rotation()
        X1(II, I) = Xa11 + XNe : Y1(II, I) = Ya11 + YNe
        X2(II, I) = Xa21 + XNe : Y2(II, I) = Ya21 + YNe

        II = 3
        I = 0                       '-----21両面
        Xa11 = XXR(2, 0) : Ya11 = YYR(2, 0)
        Xa21 = XXR(2, 1) : Ya21 = YYR(2, 1)
        Call Rotation()
        X1(II, I) = Xa11 + XNe : Y1(II, I) = Ya11 + YNe
        X2(II, I) = Xa21 + XNe : Y2(II, I) = Ya21 + YNe

        I = 1
        Xa11 = XXR(2, 2) : Ya11 = YYR(2, 2)
        Xa21 = XXR(2, 3) : Ya21 = YYR(2, 3)
        Call Rotation()
        X1(II, I) = Xa11 + XNe : Y1(II, I) = Ya11 + YNe
        X2(II, I) = Xa21 + XNe : Y2(II, I) = Ya21 + YNe

        I = 2
        Xa11 = XXR(2, 1) : Ya11 = YYR(2, 1)
        Xa21 = XXR(2, 3) : Ya21 = YYR(2, 3)
        Call Rotation()
        X1(II, I) = Xa11 + XNe : Y1(II, I) = Ya11 + YNe
        X2(II, I) = Xa21 + XNe : Y2(II, I) = Ya21 + YNe

        For I = 1 To Sepa / 2 Step 2

            Xa11 = XXR(2, I + 2) : Ya11 = YYR(2, I + 2)            '第３両面
            Xa21 = XXR(2, I + 3) : Ya21 = YYR(2, I + 3)
            Call Rotation()                       '右上交線付け根計算
            X1(II, I + 2) = Xa11 + XNe : Y1(II, I + 2) = Ya11 + YNe
            X2(II, I + 2) = Xa21 + XNe : Y2(II, I + 2) = Ya21 + YNe

            Xa11 = XXR(2, I + 1) : Ya11 = YYR(2, I + 1)           '第３両面
            Xa21 = XXR(2, I + 3) : Ya21 = YYR(2, I + 3)
            Call Rotation()                       '左下交線付け根計算
            X1(II, I + 3) = Xa11 + XNe : Y1(II, I + 3) = Ya11 + YNe
            X2(II, I + 3) = Xa21 + XNe : Y2(II, I + 3) = Ya21 + YNe

            If I < Sepa / 2 - 1 Then
                Xa11 = XXR(2, I + 3) : Ya11 = YYR(2, I + 3)          '第１・２両面
                Xa21 = XXR(2, I + 4) : Ya21 = YYR(2, I + 4)
                Call Rotation()
                X1(II, CInt(Sepa / 2 + I + 2)) = Xa11 + XNe     '1,2両面
                Y1(II, CInt(Sepa / 2 + I + 2)) = Ya11 + YNe
                X2(II, CInt(Sepa / 2 + I + 2)) = Xa21 + XNe
                Y2(II, CInt(Sepa / 2 + I + 2)) = Ya21 + YNe

                Xa11 = XXR(2, I + 2) : Ya11 = YYR(2, I + 2)          '第１・２両面
                Xa21 = XXR(2, I + 4) : Ya21 = YYR(2, I + 4)
                Call Rotation()
                X1(II, CInt(Sepa / 2 + I + 3)) = Xa11 + XNe
                Y1(II, CInt(Sepa / 2 + I + 3)) = Ya11 + YNe
                X2(II, CInt(Sepa / 2 + I + 3)) = Xa21 + XNe
                Y2(II, CInt(Sepa / 2 + I + 3)) = Ya21 + YNe
            End If
        Next

        XNe = X2(II, 0) : YNe = Y2(II, 0)
        Xa11 = X2(II, 0) : Ya11 = Y2(II, 0)
        Xa21 = X1(II, 0) : Ya21 = Y1(II, 0)
        Call RotationAng()
        Ang = CNe
        Xa11 = XX(II, 0) : Ya11 = YY(II, 0)
        Xa21 = XX(II, 2) : Ya21 = YY(II, 2)
        Call RotationAng()
        CNe = Ang - CNe
        II = 0
        I = 12                       '-----22両面
        Xa11 = XX(3, 0) : Ya11 = YY(3, 0)
        Xa21 = XX(3, 1) : Ya21 = YY(3, 1)
        Call Rotation()
        X1(II, I) = Xa11 + XNe : Y1(II, I) = Ya11 + YNe
        X2(II, I) = Xa21 + XNe : Y2(II, I) = Ya21 + YNe

        I = 13
        Xa11 = XX(3, 0) : Ya11 = YY(3, 0)
        Xa21 = XX(3, 2) : Ya21 = YY(3, 2)
        Call Rotation()
        X1(II, I) = Xa11 + XNe : Y1(II, I) = Ya11 + YNe
        X2(II, I) = Xa21 + XNe : Y2(II, I) = Ya21 + YNe

        I = 14
        Xa11 = XX(3, 2) : Ya11 = YY(3, 2)
        Xa21 = XX(3, 3) : Ya21 = YY(3, 3)
        Call Rotation()
        X1(II, I) = Xa11 + XNe : Y1(II, I) = Ya11 + YNe
        X2(II, I) = Xa21 + XNe : Y2(II, I) = Ya21 + YNe

        I = 15
        Xa11 = XX(3, 1) : Ya11 = YY(3, 1)
        Xa21 = XX(3, 3) : Ya21 = YY(3, 3)
        Call Rotation()
        X1(II, I) = Xa11 + XNe : Y1(II, I) = Ya11 + YNe
        X2(II, I) = Xa21 + XNe : Y2(II, I) = Ya21 + YNe

        II = 4
        I = 0                       '-----23両面
        Xa11 = XXR(3, 0) : Ya11 = YYR(3, 0)
        Xa21 = XXR(3, 1) : Ya21 = YYR(3, 1)
        Call Rotation()
        X1(II, I) = Xa11 + XNe : Y1(II, I) = Ya11 + YNe
        X2(II, I) = Xa21 + XNe : Y2(II, I) = Ya21 + YNe

        I = 1
        Xa11 = XXR(3, 2) : Ya11 = YYR(3, 2)
        Xa21 = XXR(3, 3) : Ya21 = YYR(3, 3)
        Call Rotation()
        X1(II, I) = Xa11 + XNe : Y1(II, I) = Ya11 + YNe
        X2(II, I) = Xa21 + XNe : Y2(II, I) = Ya21 + YNe

        I = 2
        Xa11 = XXR(3, 1) : Ya11 = YYR(3, 1)
        Xa21 = XXR(3, 3) : Ya21 = YYR(3, 3)
        Call Rotation()
        X1(II, I) = Xa11 + XNe : Y1(II, I) = Ya11 + YNe
        X2(II, I) = Xa21 + XNe : Y2(II, I) = Ya21 + YNe

        For I = 1 To Sepa / 2 Step 2

            Xa11 = XXR(3, I + 2) : Ya11 = YYR(3, I + 2)            '第３両面
            Xa21 = XXR(3, I + 3) : Ya21 = YYR(3, I + 3)
            Call Rotation()                       '右上交線付け根計算
            X1(II, I + 2) = Xa11 + XNe : Y1(II, I + 2) = Ya11 + YNe
            X2(II, I + 2) = Xa21 + XNe : Y2(II, I + 2) = Ya21 + YNe

            Xa11 = XXR(3, I + 1) : Ya11 = YYR(3, I + 1)           '第３両面
            Xa21 = XXR(3, I + 3) : Ya21 = YYR(3, I + 3)
            Call Rotation()                       '左下交線付け根計算
            X1(II, I + 3) = Xa11 + XNe : Y1(II, I + 3) = Ya11 + YNe
            X2(II, I + 3) = Xa21 + XNe : Y2(II, I + 3) = Ya21 + YNe

            If I < Sepa / 2 - 1 Then
                Xa11 = XXR(3, I + 3) : Ya11 = YYR(3, I + 3)          '第１・２両面
                Xa21 = XXR(3, I + 4) : Ya21 = YYR(3, I + 4)
                Call Rotation()
                X1(II, CInt(Sepa / 2 + I + 2)) = Xa11 + XNe     '1,2両面
                Y1(II, CInt(Sepa / 2 + I + 2)) = Ya11 + YNe
                X2(II, CInt(Sepa / 2 + I + 2)) = Xa21 + XNe
                Y2(II, CInt(Sepa / 2 + I + 2)) = Ya21 + YNe

                Xa11 = XXR(3, I + 2) : Ya11 = YYR(3, I + 2)          '第１・２両面
                Xa21 = XXR(3, I + 4) : Ya21 = YYR(3, I + 4)
                Call Rotation()
                X1(II, CInt(Sepa / 2 + I + 3)) = Xa11 + XNe
                Y1(II, CInt(Sepa / 2 + I + 3)) = Ya11 + YNe
                X2(II, CInt(Sepa / 2 + I + 3)) = Xa21 + XNe
                Y2(II, CInt(Sepa / 2 + I + 3)) = Ya21 + YNe
            End If
        Next

        ' Setuzokuhosei2 runs after all five rows are filled and before the extents are measured.
        Call Setuzokuhosei2()


        ' XMIN and YMIN start at 2000 and 1000 and the maxima at 0, so each moves only beyond its
        ' starting value. The scan covers indices 0 to Sepa + 5 of every row.
        XMAX = 0 : YMAX = 0 : XMIN = 2000 : YMIN = 1000      '----X,Y座標の最大最小用初期化----

        For J = 0 To 4
            For I = 0 To Sepa + 5
                If X1(J, I) > XMAX Then XMAX = X1(J, I)
                If Y1(J, I) > YMAX Then YMAX = Y1(J, I)
                If X1(J, I) < XMIN Then XMIN = X1(J, I)
                If Y1(J, I) < YMIN Then YMIN = Y1(J, I)

                If X2(J, I) > XMAX Then XMAX = X2(J, I)
                If Y2(J, I) > YMAX Then YMAX = Y2(J, I)
                If X2(J, I) < XMIN Then XMIN = X2(J, I)
                If Y2(J, I) < YMIN Then YMIN = Y2(J, I)
            Next
        Next

        For J = 0 To 4
            For I = 0 To Sepa + 5

                X1(J, I) = X1(J, I) - XMIN                                    '展開の左下を基軸(0,0)とする。
                Y1(J, I) = Y1(J, I) - YMIN
                X2(J, I) = X2(J, I) - XMIN
                Y2(J, I) = Y2(J, I) - YMIN
            Next
        Next
        LENGXX = XMAX - XMIN         ' XMAX より XMIN の座標を減じ展開の X軸(横)の長さを求める。
        WIDEXX = YMAX - YMIN         ' YMAX より YMIN の座標を減じ展開の Y軸(上下) の長さを求める。
        LENGXX = LENGXX + 4         '*前面板で片側2mmの板伸びを見込んでいるので4mmを足す。
        WIDEXX = WIDEXX + 4         '*前面板で片側2mmの板伸びを見込んでいるので4mmを足す。
        ' The larger padded extent over 100 becomes the scale Red: a pattern 1200 wide and 800
        ' high gives Red=12.
        If LENGXX > WIDEXX Then
            Red = LENGXX / 100
        Else
            Red = WIDEXX / 100
        End If                      '----LENGXX,WIDEXX比べて大きい方を基準の縮尺とする。
        ArcCount = 0
        PicCount = 4
        LineCount = Sepa + 4

        ' A NaN area raises error 6 through ErrorHandler before BANKIN.TMP or SAVE.TMP is opened.
        If Double.IsNaN(Area) Then
            Err.Number = 6
            GoTo ErrorHandler
        End If

        ' BANKIN.TMP under Pathf is the printed report: the inputs as typed, Area turned from mm²
        ' into cm² by dividing by 100, the mass with the material name MateN, the straight side
        ' lengths, the DL lengths per face, the corner arc parts and every DLR length. Print_C is
        ' called only after the file is closed.
        FileOpen(1, Pathf + "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊　台形台面取展開データ（変心可）　＊＊")
        PrintLine(1)
        PrintLine(1)
        PrintLine(1, TAB(20), "1.角幅  mm                 X1= " & TxtX1.Text)
        PrintLine(1, TAB(20), "2.角幅  mm                 X2= " & TxtX2.Text)
        PrintLine(1, TAB(20), "3.角幅  mm                 Y1= " & TxtY1.Text)
        PrintLine(1, TAB(20), "4.角幅  mm                 Y2= " & TxtY2.Text)
        PrintLine(1, TAB(20), "5.面取半径  mm             R1= " & TxtR1.Text)
        PrintLine(1, TAB(20), "6.面取半径  mm             R2= " & TxtR2.Text)
        ' Print with no line break, so the outer or inner marker chosen by the radio button lands
        ' on the same line as A.
        Print(1, TAB(20), "7.排出口mm                  A= " & TxtA.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "                            B= " & TxtB.Text)
        PrintLine(1, TAB(20), "7.高さ mm                   H= " & TxtH.Text)
        PrintLine(1, TAB(20), "8.口径分割数                N= " & TxtS.Text)
        PrintLine(1, TAB(20), "9.板厚                      T= " & TxtT.Text)
        PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")


        PrintLine(1)
        PrintLine(1, TAB(20), "　　　－－－　平板データ　－－－")
        PrintLine(1, TAB(20), "・辺の長さ　mm              X= " & XX1)
        PrintLine(1, TAB(20), "                            Y= " & YY1)
        PrintLine(1, TAB(20), "・作図時の排出口mm         DA= " & DA)
        PrintLine(1, TAB(20), "                           DB= " & DB)

        PrintLine(1)
        PrintLine(1, TAB(30), "稜線長さ         折曲線長さ")
        PrintLine(1, TAB(20), " No.", TAB(30), "Rx (mm)          Ry (mm)")
        For I = 0 To 3
            ' Each face prints two rows: DL columns 1 and 4 side by side, then column 3 alone
            ' under the first column.
            Print(1, TAB(20), Format(I + 1, "##0"))
            Print(1, TAB(30), Format(DL(I + 1, 1), "####0.0"))
            PrintLine(1, TAB(50), Format(DL(I + 1, 4), "####0.0"))
            PrintLine(1, TAB(30), Format(DL(I + 1, 3), "####0.0"))
        Next
        '-------------------
        PrintLine(1)

        PrintLine(1, TAB(20), "　－－－　コーナーＲ部データ　－－－")
        PrintLine(1, TAB(20), "・ｺｰﾅｰ分割数  　　          s= " & Val(TxtS.Text) / 4)
        PrintLine(1, TAB(20), "・分割円弧長さ mm          L1= " & Format(Arc, "####0.0"))
        PrintLine(1, TAB(20), "・分割円弧長さ mm          L2= " & Format(Arcs, "####0.0"))
        PrintLine(1)
        PrintLine(1, TAB(20), " No. X (mm)")
        For J = 0 To 3
            For I = 0 To Sepa / 2
                ' Corner lengths are labelled corner-index, from 0-0 to 0-8 and so on when
                ' Sepa=16.
                Print(1, TAB(20), Format(J, "##0") & "-" & Format(I, "##0"))
                PrintLine(1, TAB(50), Format(DLR(J, I), "####0.0"))
            Next
        Next
        FileClose(1)
        Call Print_C()
        '**********-------------------SAVE-----------------------------------
        CC = 1
        ' SAVE.TMP holds the form name, the values 1 and 11, the two radio states as 1 and 0, then
        ' each box's number followed by its text; the numbers 0 to 10 match the cases in
        ' FKakusu2_Activated.
        FileOpen(1, Pathf + "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FKakusu2")
        PrintLine(1, 1)
        PrintLine(1, 11)
        If RadioButton1.Checked = True Then
            PrintLine(1, 1)
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)
            PrintLine(1, 1)
        End If
        PrintLine(1, 0)
        PrintLine(1, TxtX1.Text)
        PrintLine(1, 1)
        PrintLine(1, TxtX2.Text)
        PrintLine(1, 2)
        PrintLine(1, TxtY1.Text)
        PrintLine(1, 3)
        PrintLine(1, TxtY2.Text)
        PrintLine(1, 4)
        PrintLine(1, TxtR1.Text)
        PrintLine(1, 5)
        PrintLine(1, TxtR2.Text)
        PrintLine(1, 6)
        PrintLine(1, TxtA.Text)
        PrintLine(1, 7)
        PrintLine(1, TxtB.Text)
        PrintLine(1, 8)
        PrintLine(1, TxtH.Text)
        PrintLine(1, 9)
        PrintLine(1, TxtS.Text)
        PrintLine(1, 10)
        PrintLine(1, TxtT.Text)
        FileClose(1)
        File_S = 1
        Exit Sub
ErrorHandler:
        ' Errors from any step, the NaN check included, go to Err_Message with their number, and
        ' focus returns to X1.
        Call Err_Message(Err.Number)
        TxtX1.Focus()
    End Sub

    ''' <summary>
    ''' Writes the development as DXF. DOut_Check can stop it through Flagp, and with CC at 0
    ''' CalCheck runs instead. Layer 0-0 draws the line table while storing each line's slope and
    ''' intercept from Aconst/Bconst, and layer 0-1 then intersects those lines, so every Ac/Bc
    ''' entry must be stored before any HXX point is computed.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim I As Short, J As Short
        On Error GoTo ErrorHandler
        Call DOut_Check()
        If Flagp = 0 Then Exit Sub
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If
        ' Ac/Bc need columns 0 to 15 for row 0 and 0 to Sepa for the strip rows, hence Max(15,
        ' Sepa+2).
        ReDim Ac(4, Math.Max(15, Sepa + 2))
        ReDim Bc(4, Math.Max(15, Sepa + 2))
        ReDim HXX(4, Sepa + 2)
        ReDim HYY(4, Sepa + 2)

        Call Start()
        II = 0
        Call DXF_Kaishi()
        Layer = "0-0"
        J = 0
        For I = 0 To 14
            X1t = X1(J, I)
            Y1t = Y1(J, I)
            X2t = X2(J, I)
            Y2t = Y2(J, I)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
            If I = 1 Then
                Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
            End If
            If I = 5 And X1t > X2t Then
                Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
            End If
            If I = 9 And X1t > X2t Then
                Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
            End If
            If I = 13 And X1t > X2t Then
                Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
            End If
            If I = 2 Or I = 6 Or I = 10 Or I = 14 Then
                Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
            End If
            Ac(J, I) = Aconst
            Bc(J, I) = Bconst
        Next
        X1t = X1(J, I)
        Y1t = Y1(J, I)
        X2t = X2(J, I)
        Y2t = Y2(J, I)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
        Ac(J, I) = Aconst
        Bc(J, I) = Bconst
        '
        For J = 1 To 4
            For I = 0 To Sepa
                X1t = X1(J, I)
                Y1t = Y1(J, I)
                X2t = X2(J, I)
                Y2t = Y2(J, I)
                If I Mod 2 = 0 Then
                    Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
                    If I > 2 And I < (Sepa / 2 + 3) Then
                        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
                    Else
                        Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
                    End If
                    Ac(J, I) = Aconst
                    Bc(J, I) = Bconst
                Else
                    If I <> (Sepa / 2 + 1) Then
                        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
                    End If
                End If
            Next
        Next
        X1t = X1(J - 1, 0)
        Y1t = Y1(J - 1, 0)
        X2t = X2(J - 1, 0)
        Y2t = Y2(J - 1, 0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
        Ac(J - 1, 0) = Aconst
        Bc(J - 1, 0) = Bconst
        '*--0-1-- hall data
        '　　　　　　　　断面線Ｈに応ずる各点の延長線求め
        Layer = "0-1"
        ' HXX/HYY(J, k) are the points where two stored lines meet: for y=a1·x+b1 and y=a2·x+b2,
        ' x=(b1−b2)/(a2−a1) and y=a1·x+b1, so a1=1, b1=0 with a2=−1, b2=10 gives (5, 5). Each
        ' strip J collects its points in order along the strip, with the first two and last two
        ' found against lines of row 0.
        For J = 1 To 4
            If J = 1 Then
                HXX(J, 0) = (Bc(0, (J - 1) * 4) - Bc(0, ((J - 1) * 4) + 1)) / (Ac(0, ((J - 1) * 4) + 1) - Ac(0, (J - 1) * 4))
                HYY(J, 0) = Ac(0, (J - 1) * 4) * HXX(J, 0) + Bc(0, (J - 1) * 4)
            Else
                HXX(J, 0) = (Bc(0, (J - 1) * 4) - Bc(J - 1, 2)) / (Ac(J - 1, 2) - Ac(0, (J - 1) * 4))
                HYY(J, 0) = Ac(0, (J - 1) * 4) * HXX(J, 0) + Bc(0, (J - 1) * 4)
            End If
            HXX(J, 1) = (Bc(J, Sepa) - Bc(0, ((J - 1) * 4))) / (Ac(0, (J - 1) * 4) - Ac(J, Sepa))
            HYY(J, 1) = Ac(J, Sepa) * HXX(J, 1) + Bc(J, Sepa)

            For I = Sepa To Sepa - ((Sepa - 12) / 2) Step -2
                ' In the denominator, (difference = 0) is True, that is −1, when the slopes match,
                ' so 1E-8 is used instead of zero: 0 − (−1)·1E-8 = 1E-8.
                HXX(J, (Sepa - I) / 2 + 2) = (Bc(J, I - 2) - Bc(J, I)) / (Ac(J, I) - Ac(J, I - 2) - (Ac(J, I) - Ac(J, I - 2) = 0) * 10 ^ -8)
                HYY(J, (Sepa - I) / 2 + 2) = Ac(J, I - 2) * HXX(J, (Sepa - I) / 2 + 2) + Bc(J, I - 2)
            Next I

            If J < 4 Then
                HXX(J, ((Sepa - I) + 2) / 2 + 2) = (Bc(0, J * 4) - Bc(J, 2)) / (Ac(J, 2) - Ac(0, J * 4))
                HYY(J, ((Sepa - I) + 2) / 2 + 2) = Ac(0, J * 4) * HXX(J, ((Sepa - I) + 2) / 2 + 2) + Bc(0, J * 4)
            Else
                HXX(J, ((Sepa - I) + 2) / 2 + 2) = (Bc(J, 0) - Bc(J, 2)) / (Ac(J, 2) - Ac(J, 0))
                HYY(J, ((Sepa - I) + 2) / 2 + 2) = Ac(J, 0) * HXX(J, ((Sepa - I) + 2) / 2 + 2) + Bc(J, 0)
            End If
            HXX(J, (Sepa - I) / 2 + 2) = (Bc(J, 2) - Bc(J, I)) / (Ac(J, I) - Ac(J, 2))
            HYY(J, (Sepa - I) / 2 + 2) = Ac(J, 2) * HXX(J, (Sepa - I) / 2 + 2) + Bc(J, 2)

            For I = 1 To Sepa / 4 - 1
                HXX(J, Sepa / 4 + 2 + I) = (Bc(J, 4 + (I * 2)) - Bc(J, 4 + ((I - 1) * 2))) / _
                (Ac(J, 4 + ((I - 1) * 2)) - Ac(J, 4 + (I * 2)) - (Ac(J, 4 + ((I - 1) * 2)) - Ac(J, 4 + (I * 2)) = 0) * 10 ^ -8)
                HYY(J, Sepa / 4 + 2 + I) = Ac(J, 4 + (I * 2)) * HXX(J, Sepa / 4 + 2 + I) + Bc(J, 4 + (I * 2))
            Next
            If J < 4 Then
                HXX(J, Sepa / 4 + 2) = (Bc(J, 4) - Bc(0, J * 4 + 2)) / (Ac(0, J * 4 + 2) - Ac(J, 4))
                HYY(J, Sepa / 4 + 2) = Ac(J, 4) * HXX(J, Sepa / 4 + 2) + Bc(J, 4)
            Else
                HXX(J, Sepa / 4 + 2) = (Bc(J, 4) - Bc(J, 0)) / (Ac(J, 0) - Ac(J, 4))
                HYY(J, Sepa / 4 + 2) = Ac(J, 4) * HXX(J, Sepa / 4 + 2) + Bc(J, 4)
            End If
            HXX(J, Sepa / 4 + 2 + I) = (Bc(0, 2 + ((J - 1) * 4)) - Bc(J, (Sepa / 2) + 2)) / (Ac(J, (Sepa / 2) + 2) - Ac(0, 2 + ((J - 1) * 4)))
            HYY(J, Sepa / 4 + 2 + I) = Ac(0, 2 + ((J - 1) * 4)) * HXX(J, Sepa / 4 + 2 + I) + Bc(0, 2 + ((J - 1) * 4))
            HXX(J, Sepa / 4 + 3 + I) = (Bc(0, 1 + ((J - 1) * 4)) - Bc(0, 2 + ((J - 1) * 4))) / _
            (Ac(0, 2 + ((J - 1) * 4)) - Ac(0, 1 + ((J - 1) * 4)))
            HYY(J, Sepa / 4 + 3 + I) = Ac(0, 1 + ((J - 1) * 4)) * HXX(J, Sepa / 4 + 3 + I) + Bc(0, 1 + ((J - 1) * 4))
        Next

        For I = 0 To 3                 'コーナ－Ｒでの頂点付近の処理
            If X1(0, I * 4) = X2(0, I * 4) And Y1(0, I * 4) = Y2(0, I * 4) Then
                HXX(I + 1, 0) = (Bc(I + 1, Sepa) - Bc(0, I * 4 + 1)) / (Ac(0, I * 4 + 1) - Ac(I + 1, Sepa))
                HYY(I + 1, 0) = Ac(I + 1, Sepa) * HXX(I + 1, 0) + Bc(I + 1, Sepa)
                HXX(I + 1, 1) = HXX(I + 1, 0)
                HYY(I + 1, 1) = HYY(I + 1, 0)
            End If
            If X1(0, (I * 4) + 2) = X2(0, (I * 4) + 2) And Y1(0, (I * 4) + 2) = Y2(0, (I * 4) + 2) Then
                HXX(I + 1, Sepa / 2 + 2) = (Bc(0, I * 4 + 1) - Bc(I + 1, Sepa / 2 + 2)) / (Ac(I + 1, Sepa / 2 + 2) - Ac(0, I * 4 + 1))
                HYY(I + 1, Sepa / 2 + 2) = Ac(0, I * 4 + 1) * HXX(I + 1, Sepa / 2 + 2) + Bc(0, I * 4 + 1)
                HXX(I + 1, Sepa / 2 + 3) = HXX(I + 1, Sepa / 2 + 2)
                HYY(I + 1, Sepa / 2 + 3) = HYY(I + 1, Sepa / 2 + 2)
            End If
        Next I

        '------------------- H線作図処理　全部をここで行う。--------
        For J = 1 To 4
            ' Consecutive H points of each strip are joined. For strips 1 to 3 the segment from
            ' Sepa/4+1 is skipped and the one at Sepa/4+2 becomes a link from the next strip's
            ' last point to this strip's point Sepa/4+3.
            For I = 0 To Sepa / 2 + 2
                ' 上下対称、左右対象をカット
                If Not (J < 4 And I = Sepa / 4 + 1) Then        '上下対称の中央ラインをカット
                    If J < 4 And I = Sepa / 4 + 2 Then
                        Call DXF_Line_p(Layer, HXX(J + 1, Sepa / 2 + 3), HYY(J + 1, Sepa / 2 + 3), HXX(J, Sepa / 4 + 3), HYY(J, Sepa / 4 + 3))
                    Else
                        Call DXF_Line_p(Layer, HXX(J, I), HYY(J, I), HXX(J, I + 1), HYY(J, I + 1))
                    End If
                End If
            Next
            ' Strip 1 also gets a closing segment from its first point to its last.
            If J = 1 Then
                Call DXF_Line_p(Layer, HXX(J, 0), HYY(J, 0), HXX(J, Sepa / 2 + 3), HYY(J, Sepa / 2 + 3))
            End If
        Next

        ' DXF_End closes the drawing data before DXFKakidashi is called.
        Call DXF_End()
        Call DXFKakidashi()
        Exit Sub

ErrorHandler:
        Call Err_Message(Err.Number)
    End Sub

    ''' <summary>
    ''' The help picture is loaded from manual/kakusu2.gif under Path, and Image.FromFile throws
    ''' when the file is missing. S and T start from the shared defaults TxtSg and TxtTg.
    ''' </summary>
    Private Sub FKakusu2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Image = Image.FromFile(Path + "manual/kakusu2.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    ''' <summary>
    ''' Each label click hands its box to Calc: Index takes the box's TabIndex and Cald its text,
    ''' and FKakusu2_Activated writes Cald back to the box whose case matches Index, so the TabIndex
    ''' values 0 to 10 have to follow that Select Case.
    ''' </summary>
    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click
        Index = TxtX1.TabIndex
        Cald = TxtX1.Text
        Call Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtX2.TabIndex
        Cald = TxtX2.Text
        Call Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtY1.TabIndex
        Cald = TxtY1.Text
        Call Calc()
    End Sub

    Private Sub Label11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label11.Click
        Index = TxtY2.TabIndex
        Cald = TxtY2.Text
        Call Calc()
    End Sub

    Private Sub Label16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label16.Click
        Index = TxtR1.TabIndex
        Cald = TxtR1.Text
        Call Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtR2.TabIndex
        Cald = TxtR2.Text
        Call Calc()
    End Sub

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click
        Index = TxtA.TabIndex
        Cald = TxtA.Text
        Call Calc()
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = TxtB.TabIndex
        Cald = TxtB.Text
        Call Calc()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtH.TabIndex
        Cald = TxtH.Text
        Call Calc()
    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click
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
    ''' Runs on every activation; after the reset below Index is 99, which matches no case, so only
    ''' the first activation after a label click writes a value back. Case 11 sets both radio
    ''' buttons from Cald and Caldr.
    ''' </summary>
    Private Sub FKakusu2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Select Case Index
            Case 0
                TxtX1.Text = Cald : TxtX1.Focus()
            Case 1
                TxtX2.Text = Cald : TxtX2.Focus()
            Case 2
                TxtY1.Text = Cald : TxtY1.Focus()
            Case 3
                TxtY2.Text = Cald : TxtY2.Focus()
            Case 4
                TxtR1.Text = Cald : TxtR1.Focus()
            Case 5
                TxtR2.Text = Cald : TxtR2.Focus()
            Case 6
                TxtA.Text = Cald : TxtA.Focus()
            Case 7
                TxtB.Text = Cald : TxtB.Focus()
            Case 8
                TxtH.Text = Cald : TxtH.Focus()
            Case 9
                TxtS.Text = Cald : TxtS.Focus()
            Case 10
                TxtT.Text = Cald : TxtT.Focus()
            Case 11
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
        End Select
        Cald = 0 : Index = 99
    End Sub

    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        ' The text goes through Go_Calc by way of Atai, and whatever Atai holds afterwards becomes
        ' the box's text; S is then checked by TxtS_Check through Scheck.
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        ' If Scheck is 0 after TxtS_Check, for an empty box too, the box is reset to TxtSg
        ' and keeps focus. Val gives 0 for text it cannot read.
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If
    End Sub

    Private Sub TxtA_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtA.LostFocus
        ' Same round trip through Atai and Go_Calc as the S box, without the extra check.
        Atai = TxtA.Text
        Call Go_Calc()
        TxtA.Text = Atai
    End Sub

    Private Sub TxtB_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtB.LostFocus
        Atai = TxtB.Text
        Call Go_Calc()
        TxtB.Text = Atai
    End Sub

    Private Sub TxtH_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus
        Atai = TxtH.Text
        Call Go_Calc()
        TxtH.Text = Atai
    End Sub

    Private Sub TxtR1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtR1.LostFocus
        Atai = TxtR1.Text
        Call Go_Calc()
        TxtR1.Text = Atai
    End Sub

    Private Sub TxtR2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtR2.LostFocus
        Atai = TxtR2.Text
        Call Go_Calc()
        TxtR2.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai
    End Sub

    Private Sub TxtX1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtX1.LostFocus
        Atai = TxtX1.Text
        Call Go_Calc()
        TxtX1.Text = Atai
    End Sub

    Private Sub TxtX2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtX2.LostFocus
        Atai = TxtX2.Text
        Call Go_Calc()
        TxtX2.Text = Atai
    End Sub

    Private Sub TxtY1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtY1.LostFocus
        Atai = TxtY1.Text
        Call Go_Calc()
        TxtY1.Text = Atai
    End Sub

    Private Sub TxtY2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtY2.LostFocus
        Atai = TxtY2.Text
        Call Go_Calc()
        TxtY2.Text = Atai
    End Sub

    Private Sub FKakusu2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' MFlag chooses the text Go_Massage leaves in Massage: 9 for the form, 2 for most boxes, 3
        ' for X1 and Y1, the boxes the calculation splits into X2 and Y2 when those are empty, 1
        ' for the labels and 5 for the picture.
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtA_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtA.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtB_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtB.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtH_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtR1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtR1.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtR2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtR2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtS_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtT_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtX1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX1.MouseMove
        MFlag = 3
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtX2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtY1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtY1.MouseMove
        MFlag = 3
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtY2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtY2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label3_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label4_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label6_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label7_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label10_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label11_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label12_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label12.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label16_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label16.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label5_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label5.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub


    ''' <summary>
    ''' Builds a plan sketch from the raw typed sizes with no thickness adjustment: an outer X1+X2
    ''' by Y1+Y2 outline with R1 corners and an A by B opening with R2 corners centred at (X1, Y1),
    ''' as eight arcs and eighteen lines. It overwrites A, B, R1, R2 and Hight, and Fk is hidden
    ''' while the arrays are refilled and shown again at the end.
    ''' </summary>
    Private Sub KEIJYOU()
        Fk.Hide()
        Hight = Val(TxtH.Text)
        Dim Xd1, Yd1, Xd2, Yd2 As Double
        Dim L1, L2, L3, L4, L5, L6, L7, L8 As Double
        Dim J As Short

        Xd1 = Val(TxtX1.Text)
        Yd1 = Val(TxtY1.Text)
        Xd2 = Val(TxtX2.Text)
        Yd2 = Val(TxtY2.Text)
        A = Val(TxtA.Text)
        B = Val(TxtB.Text)
        R1 = Val(TxtR1.Text)
        R2 = Val(TxtR2.Text)

        ' Replaces the line table with a single row of eighteen lines, discarding the development.
        ReDim X1(0, 17), X2(0, 17), Y1(0, 17), Y2(0, 17)
        ReDim Xa(7), Ya(7), W(7), H(7), Startangle(7), Sweepangle(7)
        Red = 1                                     '**前面で決めた値の用紙内で大きいほうに合わせる．
        ' L1 to L3 are the left opening edge, right opening edge and outer width along X, and L4
        ' to L6 the same along Y. L7 and L8 are the total extents, widened when the opening
        ' reaches past the outline: X1=100, X2=100, A=300 give L1=−50, L2=250, L3=200, so
        ' L7=50+250=300.
        L1 = Xd1 - A / 2 : L2 = Xd1 + A / 2 : L3 = Xd1 + Xd2 : L4 = Yd1 - B / 2 : L5 = Yd1 + B / 2 : L6 = Yd1 + Yd2
        If L3 > L2 Then
            If L1 < 0 Then L7 = -L1 + L3 Else L7 = L3
        Else
            If L1 < 0 Then L7 = -L1 + L2 Else L7 = L2
        End If

        If L6 > L5 Then
            If L4 < 0 Then L8 = -L4 + L6 Else L8 = L6
        Else
            If L4 < 0 Then L8 = -L4 + L5 Else L8 = L5
        End If

        ' With a height entered, the larger extent over 250 sets Red; with H empty or 0, Red stays
        ' 1.
        If Hight <> 0 Then
            If L7 > L8 Then
                Red = L7 / 250
            Else
                Red = L8 / 250
            End If
        End If
        Kaiten = 0
        ' Each arc is given by a corner of its bounding square and its size 2R; entries 0 to 3 are
        ' the outer corners and 4 to 7 the opening corners.
        Xa(0) = 0 : Ya(0) = Yd1 + Yd2 - 2 * R1 : W(0) = 2 * R1 : H(0) = 2 * R1
        Startangle(0) = 90 : Sweepangle(0) = 180
        Xa(1) = 0 : Ya(1) = 0 : W(1) = 2 * R1 : H(1) = 2 * R1
        Startangle(1) = 180 : Sweepangle(1) = 270
        Xa(2) = Xd1 + Xd2 - 2 * R1 : Ya(2) = Yd1 + Yd2 - 2 * R1 : W(2) = 2 * R1 : H(2) = 2 * R1
        Startangle(2) = 0 : Sweepangle(2) = 90
        Xa(3) = Xd1 + Xd2 - 2 * R1 : Ya(3) = 0 : W(3) = 2 * R1 : H(3) = 2 * R1
        Startangle(3) = 270 : Sweepangle(3) = 360
        Xa(4) = Xd1 - A / 2 : Ya(4) = Yd1 + B / 2 - 2 * R2 : W(4) = 2 * R2 : H(4) = 2 * R2
        Startangle(4) = 90 : Sweepangle(4) = 180
        Xa(5) = Xd1 - A / 2 : Ya(5) = Yd1 - B / 2 : W(5) = 2 * R2 : H(5) = 2 * R2
        Startangle(5) = 180 : Sweepangle(5) = 270
        Xa(6) = Xd1 + A / 2 - 2 * R2 : Ya(6) = Yd1 + B / 2 - 2 * R2 : W(6) = 2 * R2 : H(6) = 2 * R2
        Startangle(6) = 0 : Sweepangle(6) = 90
        Xa(7) = Xd1 + A / 2 - 2 * R2 : Ya(7) = Yd1 - B / 2 : W(7) = 2 * R2 : H(7) = 2 * R2
        Startangle(7) = 270 : Sweepangle(7) = 360
        X1(0, 0) = R1 : Y1(0, 0) = 0 : X2(0, 0) = Xd1 + Xd2 - R1 : Y2(0, 0) = 0
        X1(0, 1) = R1 : Y1(0, 1) = Yd1 + Yd2 : X2(0, 1) = Xd1 + Xd2 - R1 : Y2(0, 1) = Yd1 + Yd2
        X1(0, 2) = 0 : Y1(0, 2) = R1 : X2(0, 2) = 0 : Y2(0, 2) = Yd1 + Yd2 - R1
        X1(0, 3) = Xd1 + Xd2 : Y1(0, 3) = R1 : X2(0, 3) = Xd1 + Xd2 : Y2(0, 3) = Yd1 + Yd2 - R1
        X1(0, 4) = R1 : Y1(0, 4) = 0 : X2(0, 4) = Xd1 - A / 2 + R2 : Y2(0, 4) = Yd1 - B / 2
        X1(0, 5) = 0 : Y1(0, 5) = R1 : X2(0, 5) = Xd1 - A / 2 : Y2(0, 5) = Yd1 - B / 2 + R2
        X1(0, 6) = R1 : Y1(0, 6) = Yd1 + Yd2 : X2(0, 6) = Xd1 - A / 2 + R2 : Y2(0, 6) = Yd1 + B / 2
        X1(0, 7) = 0 : Y1(0, 7) = Yd1 + Yd2 - R1 : X2(0, 7) = Xd1 - A / 2 : Y2(0, 7) = Yd1 + B / 2 - R2
        X1(0, 8) = Xd1 + Xd2 - R1 : Y1(0, 8) = 0 : X2(0, 8) = Xd1 + A / 2 - R2 : Y2(0, 8) = Yd1 - B / 2
        X1(0, 9) = Xd1 + Xd2 : Y1(0, 9) = R1 : X2(0, 9) = Xd1 + A / 2 : Y2(0, 9) = Yd1 - B / 2 + R2
        X1(0, 10) = Xd1 + Xd2 - R1 : Y1(0, 10) = Yd1 + Yd2 : X2(0, 10) = Xd1 + A / 2 - R2 : Y2(0, 10) = Yd1 + B / 2
        X1(0, 11) = Xd1 + Xd2 : Y1(0, 11) = Yd1 + Yd2 - R1 : X2(0, 11) = Xd1 + A / 2 : Y2(0, 11) = Yd1 + B / 2 - R2
        X1(0, 12) = Xd1 - A / 2 + R2 : Y1(0, 12) = Yd1 - B / 2 : X2(0, 12) = Xd1 + A / 2 - R2 : Y2(0, 12) = Yd1 - B / 2
        X1(0, 13) = Xd1 - A / 2 + R2 : Y1(0, 13) = Yd1 + B / 2 : X2(0, 13) = Xd1 + A / 2 - R2 : Y2(0, 13) = Yd1 + B / 2
        X1(0, 14) = Xd1 - A / 2 : Y1(0, 14) = Yd1 - B / 2 + R2 : X2(0, 14) = Xd1 - A / 2 : Y2(0, 14) = Yd1 + B / 2 - R2
        X1(0, 15) = Xd1 + A / 2 : Y1(0, 15) = Yd1 - B / 2 + R2 : X2(0, 15) = Xd1 + A / 2 : Y2(0, 15) = Yd1 + B / 2 - R2
        X1(0, 16) = 0 : Y1(0, 16) = Yd1
        If A / 2 > Xd2 Then
            X2(0, 16) = Xd1 + A / 2
        Else
            X2(0, 16) = Xd1 + Xd2
        End If
        Y2(0, 16) = Yd1
        X1(0, 17) = Xd1 : Y1(0, 17) = 0 : X2(0, 17) = Xd1
        If B / 2 > Yd2 Then Y2(0, 17) = Yd1 + B / 2 Else Y2(0, 17) = Yd1 + Yd2
        ' When the opening reaches left of or below the outline, every line and arc is shifted by
        ' −L1 or −L4, so the leftmost or lowest edge lands on 0.
        If L1 < 0 Then
            For J = 0 To 17
                X1(0, J) = X1(0, J) - L1 : X2(0, J) = X2(0, J) - L1
            Next
        End If
        If L4 < 0 Then
            For J = 0 To 17
                Y1(0, J) = Y1(0, J) - L4 : Y2(0, J) = Y2(0, J) - L4
            Next
        End If
        If L1 < 0 Then
            For J = 0 To 7 : Xa(J) = Xa(J) - L1 : Next
        End If
        If L4 < 0 Then
            For J = 0 To 7 : Ya(J) = Ya(J) - L4 : Next
        End If
        ArcCount = 7
        DotCountr = 0
        PicCount = 0
        LineCount = 15
        DotCounts = 17
        Fk.Show()
        Exit Sub
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
        CC = 0  ' The preview has taken the pattern's arrays: ﾃﾞｰﾀ出力 waits for the next 計算.
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
End Class
