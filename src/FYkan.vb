' Lays out the flat patterns of a three-branch pipe junction from a pipe diameter, branch length,
' two crossing angles, a division count and plate thickness, then reports and exports them.
' Button1_Click fills the shared LENG and WIDE arrays with three profiles. It also gets their
' areas and weights through WeigthCalc, writes a text report and a reload file, and sets CC to 1.
' Button3_Click will not export until CC is 1; it then turns the same arrays into DXF outlines
' plus an offset tool path. A label click hands its field to Calc through Index and Cald, and
' FYkan_Activated writes the returned value back. Each LostFocus passes the entry through Go_Calc
' by way of Atai, and clicking the picture draws a junction sketch through KEIJYOU.
Imports VB = Microsoft.VisualBasic

Public Class FYkan
    'CALC ＝＝＝＝＝
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Call Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Any runtime error, and the NaN check further down, lands in ErrorHandle, which clears CC
        ' so Button3 cannot export this run.
        On Error GoTo ErrorHandle
        Dim Cntl As Short
        Dim Cntll As Short
        Dim DD As Double
        Dim D0 As Double
        Dim D1 As Double
        Dim CITA1 As Double
        Dim CITA2 As Double
        Dim LL As Double
        Dim L0 As Double
        Dim RR As Double
        Dim H0 As Double
        Dim HK As Double
        Dim Y As Double
        Dim Y0 As Double
        Dim KES As Double
        Dim HENA As Double
        Dim HENB As Double
        Dim Rg As Double
        ' The areas are shared and built up with +=, so they must start at zero on every run.
        Area = 0
        Area1 = 0
        Area2 = 0
        Area3 = 0
        LL = Val(TxtL.Text)
        Sepa = Val(TxtS.Text)
        Thick = Val(TxtT.Text)
        ' R and RA are scratch curves indexed 0..Sepa, refilled for each profile. Row 0, 1 or 2 of
        ' LENG and WIDE holds one profile. X1..Y2 get extra columns for the four closing segments
        ' added after each profile's curve.
        Dim R(Sepa) As Double
        Dim RA(Sepa) As Double
        ReDim LENG(2, Sepa)
        ReDim WIDE(2, Sepa)
        ReDim X1(2, Sepa + 4)
        ReDim Y1(2, Sepa + 4)
        ReDim X2(2, Sepa + 4)
        ReDim Y2(2, Sepa + 4)
        ReDim Xa(0)
        ReDim Ya(0)
        ReDim W(0)
        ReDim H(0)
        ReDim Startangle(0)
        ReDim Sweepangle(0)
        ' A single placeholder arc entry is kept, and ArcCount is set to 0 below.
        Xa(0) = 0
        Ya(0) = 0
        W(0) = 10
        H(0) = 10
        Startangle(0) = 0
        Sweepangle(0) = 0
        ' DD is the mid-wall diameter, D0 the outer and D1 the inner. With D=100 and t=2 given as
        ' outer, DD=98, D0=100, D1=96; given as inner, DD=102, D0=104, D1=100.
        If RadioButton1.Checked = True Then
            DD = Val(TxtD.Text) - Thick
            D0 = Val(TxtD.Text)
            D1 = Val(TxtD.Text) - Thick * 2
        Else
            DD = Val(TxtD.Text) + Thick
            D0 = Val(TxtD.Text) + Thick * 2
            D1 = Val(TxtD.Text)
        End If
        CITA1 = Val(TxtC1.Text) * 3.14159265358979 / 180
        CITA2 = Val(TxtC2.Text) * 3.14159265358979 / 180
        ' H0 is the developed length along X: the mid-wall circumference for a flat plate, the
        ' outer one for a cylinder. Y splits it into Sepa steps and HK is the matching angle step.
        ' For example, DD=98 with Sepa=12 gives H0≈307.9, Y≈25.66 and HK=30°.
        If RadioButton3.Checked = True Then
            H0 = DD * 3.14159265358979
        Else
            H0 = D0 * 3.14159265358979
        End If
        Y = H0 / Sepa
        HK = 6.28318530717958 / Sepa
        ' L0 is the largest of DD/2/tan(θ/2) over C1, C2 and the third angle 360°−C1−C2, and any
        ' shorter branch length L is raised to it. With DD=98 and all three angles at 120°, tan
        ' 60°≈1.732 gives L0≈28.3.
        If (DD / 2 / Math.Tan(CITA1 / 2)) > (DD / 2 / Math.Tan(CITA2 / 2)) Then
            L0 = DD / 2 / Math.Tan(CITA1 / 2)
        Else
            L0 = DD / 2 / Math.Tan(CITA2 / 2)
        End If
        If L0 < (DD / 2 / Math.Tan((6.28318530717958 - CITA2 - CITA1) / 2)) Then L0 = DD / 2 / Math.Tan((6.28318530717958 - CITA2 - CITA1) / 2)
        If L0 > LL Then LL = L0
        Y0 = 0
        ' Because Y0 is 0, KES reduces to 1/tan(CITA1/2); for 90° it is 1. It scales the cosine
        ' part of the profile.
        KES = ((DD / Math.Tan(CITA1 / 2)) * 2 - Y0) / 2 / DD
        ' Profile 0 is built in three pieces over one turn. When Sepa is a multiple of 4 the
        ' quarter points fall on whole indices: Sepa=12 gives 0–3, 3–9 and 9–12. Every step adds
        ' Y, so LENG(0,Sepa) ends at Sepa*Y = H0.
        For Cntl = 0 To Sepa / 4
            If Cntl = 0 Then
                LENG(0, Cntl) = 0
                ' R uses only the outer diameter. RA mixes outer and inner, so at index 0 it
                ' equals KES*(D0−D1)/2 = KES*t. At the quarter point cos is 0, and both become
                ' KES*D0/2.
                R(Cntl) = KES * (D0 / 2) * (1 - Math.Cos(Cntl * HK))
                RA(Cntl) = KES * (D0 / 2 - D1 / 2 * Math.Cos(Cntl * HK))
            Else
                LENG(0, Cntl) = LENG(0, Cntl - 1) + Y
                R(Cntl) = KES * (D0 / 2) * (1 - Math.Cos(Cntl * HK))
                RA(Cntl) = KES * (D0 / 2 - D1 / 2 * Math.Cos(Cntl * HK))
            End If
        Next Cntl
        Y0 = 0
        HENA = ((DD / Math.Tan(CITA2 / 2)) * 2 - Y0) / 2 / DD
        ' The middle half follows a sine over 0..π scaled by HENA, taken here from CITA2. At its
        ' first index sin 0 = 0, so R keeps the value from the first piece and LENG is recomputed
        ' to the same sum, joining the pieces without a step.
        For Cntl = Sepa / 4 To Sepa * 3 / 4
            LENG(0, Cntl) = LENG(0, Cntl - 1) + Y
            R(Cntl) = R(Sepa / 4) - HENA * (D0 / 2) * Math.Sin((Cntl - Sepa / 4) * HK)
            RA(Cntl) = R(Sepa / 4) - HENA * (D1 / 2) * Math.Sin((Cntl - Sepa / 4) * HK)
        Next Cntl
        ' The last quarter repeats the first piece's cosine law. Its first index, 3·Sepa/4, is
        ' overwritten with the cosine value.
        For Cntl = Sepa * 3 / 4 To Sepa
            LENG(0, Cntl) = LENG(0, Cntl - 1) + Y
            R(Cntl) = KES * (D0 / 2) * (1 - Math.Cos(Cntl * HK))
            RA(Cntl) = KES * (D0 / 2 - D1 / 2 * Math.Cos(Cntl * HK))
        Next Cntl
        ' WIDE takes the lower of R and RA at each point. It is shifted so that the chosen curve's
        ' quarter-point value lands at height LL.
        For Cntl = 0 To Sepa
            If R(Cntl) > RA(Cntl) Then
                WIDE(0, Cntl) = RA(Cntl) + LL - RA(Sepa / 4)
            Else
                WIDE(0, Cntl) = R(Cntl) + LL - R(Sepa / 4)
            End If
        Next Cntl
        ' Profile 1 uses CITA1 for the outer quarters and the third angle 360°−C1−C2 for the
        ' middle half.
        Y0 = 0
        KES = ((DD / Math.Tan(CITA1 / 2)) * 2 - Y0) / 2 / DD
        For Cntl = 0 To Sepa / 4
            If Cntl = 0 Then
                LENG(1, Cntl) = 0
            Else
                LENG(1, Cntl) = LENG(1, Cntl - 1) + Y
            End If
            R(Cntl) = KES * (D0 / 2) * (1 - Math.Cos(Cntl * HK))
            RA(Cntl) = KES * (D0 / 2 - D1 / 2 * Math.Cos(Cntl * HK))
        Next Cntl
        Y0 = 0
        HENA = ((DD / Math.Tan((6.28318530717958 - CITA1 - CITA2) / 2)) * 2 - Y0) / 2 / DD
        For Cntl = Sepa / 4 To Sepa * 3 / 4
            LENG(1, Cntl) = LENG(1, Cntl - 1) + Y
            R(Cntl) = R(Sepa / 4) - HENA * (D0 / 2) * Math.Sin((Cntl - Sepa / 4) * HK)
            RA(Cntl) = R(Sepa / 4) - HENA * (D1 / 2) * Math.Sin((Cntl - Sepa / 4) * HK)
        Next Cntl
        For Cntl = Sepa * 3 / 4 To Sepa
            LENG(1, Cntl) = LENG(1, Cntl - 1) + Y
            R(Cntl) = KES * (D0 / 2) * (1 - Math.Cos(Cntl * HK))
            RA(Cntl) = KES * (D0 / 2 - D1 / 2 * Math.Cos(Cntl * HK))
        Next Cntl
        For Cntl = 0 To Sepa
            If R(Cntl) > RA(Cntl) Then
                WIDE(1, Cntl) = RA(Cntl) + LL - RA(Sepa / 4)
            Else
                WIDE(1, Cntl) = R(Cntl) + LL - R(Sepa / 4)
            End If
        Next Cntl
        ' Profile 2 uses CITA2 for the outer quarters and the third angle for the middle half. R
        ' and RA are fully rewritten before WIDE reads them.
        Y0 = 0
        KES = ((DD / Math.Tan(CITA2 / 2)) * 2 - Y0) / 2 / DD
        For Cntl = 0 To Sepa / 4
            If Cntl = 0 Then
                LENG(2, Cntl) = 0
            Else
                LENG(2, Cntl) = LENG(2, Cntl - 1) + Y
            End If
            R(Cntl) = KES * (D0 / 2) * (1 - Math.Cos(Cntl * HK))
            RA(Cntl) = KES * (D0 / 2 - D1 / 2 * Math.Cos(Cntl * HK))
        Next Cntl
        Y0 = 0
        HENA = ((DD / Math.Tan((6.28318530717958 - CITA1 - CITA2) / 2)) * 2 - Y0) / 2 / DD
        For Cntl = Sepa / 4 To Sepa * 3 / 4
            LENG(2, Cntl) = LENG(2, Cntl - 1) + Y
            R(Cntl) = R(Sepa / 4) - HENA * (D0 / 2) * Math.Sin((Cntl - Sepa / 4) * HK)
            RA(Cntl) = R(Sepa / 4) - HENA * (D1 / 2) * Math.Sin((Cntl - Sepa / 4) * HK)
        Next Cntl
        For Cntl = Sepa * 3 / 4 To Sepa
            LENG(2, Cntl) = LENG(2, Cntl - 1) + Y
            R(Cntl) = KES * (D0 / 2) * (1 - Math.Cos(Cntl * HK))
            RA(Cntl) = KES * (D0 / 2 - D1 / 2 * Math.Cos(Cntl * HK))
        Next Cntl
        For Cntl = 0 To Sepa
            If R(Cntl) > RA(Cntl) Then
                WIDE(2, Cntl) = RA(Cntl) + LL - RA(Sepa / 4)
            Else
                WIDE(2, Cntl) = R(Cntl) + LL - R(Sepa / 4)
            End If
        Next Cntl
        ' Trapezoid rule: Y*(W_i + (W_i+1 − W_i)/2) equals Y*(W_i + W_i+1)/2. Widths 100 and 110
        ' with Y=25 add 2625 mm².
        For Cntl = 0 To Sepa - 1
            Area1 = Area1 + Y * (WIDE(0, Cntl) + (WIDE(0, Cntl + 1) - WIDE(0, Cntl)) / 2)
        Next Cntl
        For Cntl = 0 To Sepa - 1
            Area2 = Area2 + Y * (WIDE(1, Cntl) + (WIDE(1, Cntl + 1) - WIDE(1, Cntl)) / 2)
        Next Cntl
        For Cntl = 0 To Sepa - 1
            Area3 = Area3 + Y * (WIDE(2, Cntl) + (WIDE(2, Cntl + 1) - WIDE(2, Cntl)) / 2)
        Next Cntl
        ' WeigthCalc reads the shared Area and leaves its result in Weigth, so Area must be set
        ' before each of the three calls. The weights for profiles 1–3 end up in Rg, RR and HENB.
        Area = Area1
        Call WeigthCalc() '面積→重量計算
        Rg = Weigth
        Area = Area2
        Call WeigthCalc() '面積→重量計算
        RR = Weigth
        Area = Area3
        Call WeigthCalc() '面積→重量計算
        HENB = Weigth
        ' Red is the larger of the maximum X and Y extents over all profiles, divided by 100. For
        ' example, 314 and 200 give 3.14.
        LENGXX = LENG(0, 0)
        WIDEXX = WIDE(0, 0)
        For Cntll = 0 To 2
            For Cntl = 0 To Sepa
                If LENG(Cntll, Cntl) > LENGXX Then LENGXX = LENG(Cntll, Cntl)
                If WIDE(Cntll, Cntl) > WIDEXX Then WIDEXX = WIDE(Cntll, Cntl)
            Next Cntl
        Next Cntll
        REDX = LENGXX / 100
        REDY = WIDEXX / 100
        If REDX > REDY Then
            Red = REDX
        Else
            Red = REDY
        End If
        ' Drawing segments are offset by +1 on both axes. When the inner loop ends, Cntl equals
        ' Sepa, so the entries at Sepa..Sepa+3 are the centre line, the left edge, the right edge
        ' and the base.
        For Cntll = 0 To 2
            For Cntl = 0 To Sepa - 1
                X1(Cntll, Cntl) = LENG(Cntll, Cntl) + 1
                Y1(Cntll, Cntl) = WIDE(Cntll, Cntl) + 1
                X2(Cntll, Cntl) = LENG(Cntll, Cntl + 1) + 1
                Y2(Cntll, Cntl) = WIDE(Cntll, Cntl + 1) + 1
            Next Cntl
            X1(Cntll, Cntl) = (LENG(Cntll, Sepa) - LENG(Cntll, 0)) / 2 + 1
            Y1(Cntll, Cntl) = 1
            X2(Cntll, Cntl) = (LENG(Cntll, Sepa) - LENG(Cntll, 0)) / 2 + 1
            Y2(Cntll, Cntl) = WIDE(Cntll, Int(Sepa / 2)) + 1
            X1(Cntll, Cntl + 1) = 1
            Y1(Cntll, Cntl + 1) = 1
            X2(Cntll, Cntl + 1) = 1
            Y2(Cntll, Cntl + 1) = WIDE(Cntll, 0) + 1
            X1(Cntll, Cntl + 2) = LENG(Cntll, Sepa) + 1
            Y1(Cntll, Cntl + 2) = 1
            X2(Cntll, Cntl + 2) = LENG(Cntll, Sepa) + 1
            Y2(Cntll, Cntl + 2) = WIDE(Cntll, Sepa) + 1
            X1(Cntll, Cntl + 3) = 1
            Y1(Cntll, Cntl + 3) = 1
            X2(Cntll, Cntl + 3) = LENG(Cntll, Sepa) + 1
            Y2(Cntll, Cntl + 3) = 1
        Next Cntll
        ArcCount = 0
        PicCount = 2
        LineCount = Sepa + 3
        ' A NaN in Area1 is sent to the handler as error 6, so no files are written and CC stays
        ' 0.
        If Double.IsNaN(Area1) Then
            Err.Number = 6
            GoTo ErrorHandle
        End If
        ' The report repeats the inputs and the pipe type. Areas are divided by 100 and shown as
        ' cm², weights divided by 1000 and shown as kg, followed by the Sepa+1 coordinates of each
        ' profile.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊＊　Ｙ管展開データ　＊＊＊")
        PrintLine(1)
        Print(1, TAB(20), "1.配管口径 mm               D= " & TxtD.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径）")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "2.配管長さ mm               L= " & TxtL.Text)
        PrintLine(1, TAB(20), "3.交差角度 ゜              C1= " & TxtC1.Text)
        PrintLine(1, TAB(20), "4.交差角度 ゜              C2= " & TxtC2.Text)
        PrintLine(1, TAB(20), "5.口径分割数                S= " & TxtS.Text)
        PrintLine(1, TAB(20), "6.板厚 mm                   t= " & TxtT.Text)
        Print(1, TAB(20), "7.型紙用途                  ")
        If RadioButton3.Checked = True Then
            PrintLine(1, "[平板]")
        Else
            PrintLine(1, "[円筒]")
        End If
        'データ出力
        PrintLine(1, TAB(20), "・展開面積 cm2          Area1= " & Format(Area1 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth1= " & Format(Rg / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・展開面積 cm2          Area2= " & Format(Area2 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth2= " & Format(RR / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・展開面積 cm2          Area3= " & Format(Area3 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth3= " & Format(HENB / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1)
        For Cntll = 0 To 2
            PrintLine(1, TAB(20), "・展開図_", Cntll + 1)
            PrintLine(1, TAB(20), " No.", TAB(30), "X (mm) Y (mm)")
            For Cntl = 0 To Sepa
                Print(1, TAB(20), Format(Cntl, "##0"))
                PrintLine(1, TAB(30), Format(LENG(Cntll, Cntl), "####0.0"), _
                TAB(50), Format(WIDE(Cntll, Cntl), "####0.0"))
            Next Cntl
        Next Cntll
        FileClose(1)
        ' CC = 1 marks a finished calculation; Button3_Click checks it before any DXF output.
        Call Print_C()
        CC = 1
        ' SAVE.TMP holds, one per line: the form name, 2 and 6, the radio pairs 1/2 and 3/4 as 1/0
        ' values, then index/text pairs 0–5 for D, L, C1, C2, S and t.
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FYkan")
        PrintLine(1, 2)
        PrintLine(1, 6)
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
        PrintLine(1, TxtL.Text)
        PrintLine(1, 2)
        PrintLine(1, TxtC1.Text)
        PrintLine(1, 3)
        PrintLine(1, TxtC2.Text)
        PrintLine(1, 4)
        PrintLine(1, TxtS.Text)
        PrintLine(1, 5)
        PrintLine(1, TxtT.Text)
        FileClose(1)
        File_S = 1
        Exit Sub
ErrorHandle:
        ' Clearing CC here makes Button3_Click call CalCheck instead of exporting arrays from a
        ' failed run.
        CC = 0
        Err_Message(Err.Number)
        TxtD.Focus()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim Cntl As Short
        Dim I As Byte
        Dim J As Byte
        On Error GoTo ErrorHandle
        ' DOut_Check sets Flagp, and 0 stops the output. If CC is 0, no calculation has succeeded
        ' yet, so only CalCheck runs.
        Call DOut_Check()
        If Flagp = 0 Then Exit Sub
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If
        ' Ac and Bc keep each segment's line for the tool-path step. HLENG and HWIDE get the
        ' Sepa+1 path points of each profile.
        ReDim Ac(2, Sepa)
        ReDim Bc(2, Sepa)
        ReDim HLENG(2, Sepa)
        ReDim HWIDE(2, Sepa)
        Call Start()
        'DXF start
        For II = 0 To 2
            ' With Outp 0, each profile gets its own DXF_Kaishi/DXF_End pair. Otherwise one block
            ' is opened at profile 0 and closed after the loop.
            If Outp = 0 Or (Outp <> 0 And II = 0) Then
                Call DXF_Kaishi()
            End If
            ' Layer comes from II/8 and II mod 8. Str gives a leading space and Right keeps one
            ' digit, so profiles 0–2 get layers "0-0", "0-1" and "0-2".
            I = Int(II / 8) : J = II Mod 8
            Layer = VB.Right(Str(I), 1) & "-" & VB.Right(Str(J), 1)
            'CADDATA Sepa個の直線組み合わせ
            '-------------------------------
            For Cntl = 0 To Sepa - 1
                X1t = LENG(II, Cntl)
                Y1t = WIDE(II, Cntl)
                X2t = LENG(II, Cntl + 1)
                Y2t = WIDE(II, Cntl + 1)
                Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
                ' DXF_Katamuki_1 leaves Aconst and Bconst. The path code below uses them as the
                ' slope and intercept of the line y = Ac*x + Bc for this segment.
                Call DXF_Katamuki_1(LENG(II, Cntl), WIDE(II, Cntl), LENG(II, Cntl + 1), WIDE(II, Cntl + 1))
                '定規ボタン用に計算結果を保管
                'data→Ac(*),Bc(*)
                '----------------------------
                Ac(II, Cntl) = Aconst
                Bc(II, Cntl) = Bconst
            Next Cntl
            '自分の中心線
            '-------------
            X1t = (LENG(II, Sepa) - LENG(II, 0)) / 2
            Y1t = 0
            X2t = (LENG(II, Sepa) - LENG(II, 0)) / 2
            Y2t = WIDE(II, Int(Sepa / 2))
            Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
            '基点(0,0)と(0,yy)
            '----------------
            X1t = 0
            Y1t = 0
            X2t = 0
            Y2t = WIDE(II, 0)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            '基点(0,0)と(yy,0)
            '----------------
            X1t = 0
            Y1t = 0
            X2t = LENG(II, Sepa)
            Y2t = 0
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            '基点(xx,0)と(xx,yy)
            '------------------
            X1t = LENG(II, Sepa)
            Y1t = 0
            X2t = LENG(II, Sepa)
            Y2t = WIDE(II, Sepa)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            'PATH用データは裏から出力
            'Start Point
            '-------------
            HLENG(II, 0) = -ToolPass
            HWIDE(II, 0) = (Ac(II, 0) * HLENG(II, 0)) + (Bc(II, 0))
            'Ac,Bcを使ってHLENG,HWIDEを求める
            'Interrupt Point
            '-----------------
            For Cntl = 0 To Sepa - 2
                HLENG(II, Cntl + 1) = (Bc(II, Cntl + 1) - Bc(II, Cntl)) / (Ac(II, Cntl) - Ac(II, Cntl + 1))
                HWIDE(II, Cntl + 1) = Ac(II, Cntl) * HLENG(II, Cntl + 1) + Bc(II, Cntl)
            Next Cntl
            'End Point
            '-----------
            HLENG(II, Sepa) = LENG(II, Sepa) + ToolPass
            HWIDE(II, Sepa) = Ac(II, Sepa - 1) * HLENG(II, Sepa) + Bc(II, Sepa - 1)
            For Cntl = 0 To Sepa - 1
                X1t = HLENG(II, Cntl)
                Y1t = HWIDE(II, Cntl)
                X2t = HLENG(II, Cntl + 1)
                Y2t = HWIDE(II, Cntl + 1)
                Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
            Next Cntl
            ' 1 − ToolPass − 1 is −ToolPass. The three lines close the path with a left side, a
            ' right side and a base at y = −ToolPass.
            X1t = 1 - ToolPass - 1
            Y1t = -ToolPass
            X2t = 1 - ToolPass - 1
            Y2t = HWIDE(II, 0)
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
            X1t = HLENG(II, Sepa)
            Y1t = -ToolPass
            X2t = HLENG(II, Sepa)
            Y2t = HWIDE(II, Sepa)
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
            X1t = 1 - ToolPass - 1
            Y1t = -ToolPass
            X2t = HLENG(II, Sepa)
            Y2t = -ToolPass
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
            If Outp = 0 Then
                DXF_End()
            End If
        Next II
        If Outp <> 0 Then
            DXF_End()
        End If
        ' DXFKakidashi runs once, after every profile's block is closed.
        Call DXFKakidashi()
        Exit Sub
ErrorHandle:
        Err_Message(Err.Number)
    End Sub

    ''' <summary>
    ''' The diagram is loaded from the manual folder under Path. S and t start from the shared
    ''' defaults TxtSg and TxtTg.
    ''' </summary>
    Private Sub FYkan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Image = System.Drawing.Image.FromFile(Path & "manual/ykan.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Index stores the field's TabIndex, so FYkan_Activated knows where to write Calc's result
        ' held in Cald.
        Index = TxtD.TabIndex
        Cald = TxtD.Text
        Call Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtL.TabIndex
        Cald = TxtL.Text
        Call Calc()
    End Sub
    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtC1.TabIndex
        Cald = TxtC1.Text
        Call Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtC2.TabIndex
        Cald = TxtC2.Text
        Call Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Call Calc()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Call Calc()
    End Sub

    ''' <summary>
    ''' Cases 0–5 match the TabIndex values of D, L, C1, C2, S and t, so those tab orders must stay
    ''' 0–5 in that order. Cases 6 and 7 restore the radio pairs from Cald and Caldr. Index 99
    ''' matches no case, so later activations leave the fields alone.
    ''' </summary>
    Private Sub FYkan_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        '割込み時の処理
        Select Case Index
            Case 0
                TxtD.Text = Cald
                TxtD.Focus()
            Case 1
                TxtL.Text = Cald
                TxtL.Focus()
            Case 2
                TxtC1.Text = Cald
                TxtC1.Focus()
            Case 3
                TxtC2.Text = Cald
                TxtC2.Focus()
            Case 4
                TxtS.Text = Cald
                TxtS.Focus()
            Case 5
                TxtT.Text = Cald
                TxtT.Focus()
            Case 6
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
            Case 7
                RadioButton3.Checked = Cald
                RadioButton4.Checked = Caldr
        End Select
        Cald = "0"
        Index = 99
    End Sub

    Private Sub TxtC1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC1.LostFocus
        ' Atai carries the text into Go_Calc, and whatever Go_Calc leaves in it replaces the
        ' entry.
        Atai = TxtC1.Text
        Call Go_Calc()
        TxtC1.Text = Atai
    End Sub

    Private Sub TxtC1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC1.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtC1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtC1.TextChanged
        ' C2 follows C1 as (360−C1)/2: 120 gives 120, 90 gives 135. The third angle, 360−C1−C2,
        ' then always equals C2, and a hand-typed C2 is replaced whenever C1 changes.
        TxtC2.Text = CStr((360 - Val(TxtC1.Text)) / 2)
    End Sub

    ''' <summary>
    ''' After Go_Calc, an entry, empty or not, that TxtS_Check leaves with Scheck = 0 is replaced by TxtSg
    ''' and focus returns to TxtS.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
        'SUUTI────────
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If
    End Sub
    Private Sub TxtC2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC2.LostFocus
        Atai = TxtC2.Text
        Call Go_Calc()
        TxtC2.Text = Atai
    End Sub

    Private Sub TxtD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD.LostFocus
        Atai = TxtD.Text
        Call Go_Calc()
        TxtD.Text = Atai
    End Sub

    Private Sub TxtL_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtL.LostFocus
        Atai = TxtL.Text
        Call Go_Calc()
        TxtL.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai
    End Sub
    Private Sub FYkan_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' MFlag picks the help text that Go_Massage puts into Massage: 9 for the form, 2 for text
        ' boxes, 1 for labels, 5 for the picture.
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtC2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtL_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtL.MouseMove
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

    ''' <summary>
    ''' Draws a schematic of the junction into the shared segment arrays and shows it on Fk; the
    ''' form is hidden while the arrays are rewritten.
    ''' </summary>
    Private Sub KEIJYOU()
        Dim A0 As Double
        Dim A1 As Double
        Dim A2 As Double
        Dim A3 As Double
        Dim A4 As Double
        Dim A5 As Double
        Dim A6 As Double
        Dim A7 As Double
        Dim A8 As Double
        Dim A9 As Double
        Dim A11 As Double
        Dim A12 As Double
        Dim A13 As Double
        Dim A14 As Double
        Dim A15 As Double
        Dim A16 As Double
        Dim A17 As Double
        Dim A18 As Double
        Dim A19 As Double
        Dim A20 As Double
        Dim K1 As Double
        Dim H1 As Double
        Dim H2 As Double
        Call Fk.Hide()
        D = Val(TxtD.Text)
        ' Angles within 0.01° of 90 are replaced by a radian value just below π/2, so cos(H2) in
        ' A7 is not zero. A C2 near 180° gets a value just below π, so sin(H2) in A3 is not zero.
        If Val(TxtC1.Text) < 89.99 Or Val(TxtC1.Text) > 90.01 Then
            H1 = Val(TxtC1.Text) * 3.14159265358979 / 180
        Else
            H1 = 1.5706217938696954
        End If
        If Val(TxtC2.Text) < 89.99 Or Val(TxtC2.Text) > 90.01 Then
            H2 = Val(TxtC2.Text) * 3.14159265358979 / 180
        Else
            H2 = 1.5706217938696954
        End If
        If Val(TxtC2.Text) > 179.99 And Val(TxtC2.Text) < 180.01 Then H2 = 3.141418120664591
        Dim L As Double
        L = Val(TxtL.Text)
        ReDim X1(0, 18)
        ReDim X2(0, 18)
        ReDim Y1(0, 18)
        ReDim Y2(0, 18)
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
        ' Red is L/100 and K1 is 1.25·L. With L=200, Red=2 and K1=250: the straight branch top
        ' sits at y=500 and the junction at (250, 300).
        Red = 2 * L / 200 '縮小
        K1 = 125 * Red
        ' The A values are slope/intercept pairs of lines y = a*x + b around the junction. A2/A3
        ' and A4/A5 are the two walls of the branch at H2, offset ±D/2/sin(H2). A6/A7 is the end
        ' line, perpendicular to them at distance L. A8 is the bisector slope. A11–A20 repeat this
        ' for H1+H2.
        A0 = Math.Tan(1.570796326794895 - H2)
        A1 = 0
        A2 = Math.Tan(1.570796326794895 - H2)
        A3 = D / 2 / Math.Sin(H2)
        A4 = Math.Tan(1.570796326794895 - H2)
        A5 = -A3
        A6 = -Math.Tan(H2)
        A7 = -L / Math.Cos(H2)
        A8 = Math.Tan(1.570796326794895 - H2 / 2)
        A9 = 0
        A11 = Math.Tan(1.570796326794895 - (H1 + H2))
        A12 = 0
        A13 = Math.Tan(1.570796326794895 - (H1 + H2))
        A14 = D / 2 / Math.Sin(H1 + H2)
        A15 = Math.Tan(1.570796326794895 - (H1 + H2))
        A16 = -A14
        A17 = -Math.Tan(H1 + H2)
        A18 = -L / Math.Cos(H1 + H2)
        A19 = Math.Tan(1.570796326794895 - (H1 + H2) / 2)
        A20 = 0
        'Dot
        '上
        X1(0, 0) = K1 - D / 2
        Y1(0, 0) = 2 * K1
        X2(0, 0) = K1 + D / 2
        Y2(0, 0) = 2 * K1
        'Line
        '上　左
        X1(0, 1) = X1(0, 0)
        Y1(0, 1) = Y1(0, 0)
        X2(0, 1) = X1(0, 1)
        Y2(0, 1) = 2 * K1 - L + D / 2 / Math.Tan(H2 / 2)
        '上　右
        X1(0, 2) = X2(0, 0)
        Y1(0, 2) = Y2(0, 0)
        X2(0, 2) = X1(0, 2)
        Y2(0, 2) = 2 * K1 - L - D / 2 / Math.Tan(H2 / 2)
        '上　横
        X1(0, 3) = X2(0, 1)
        Y1(0, 3) = Y2(0, 1)
        X2(0, 3) = X2(0, 2)
        Y2(0, 3) = Y2(0, 2)
        'Arc
        '左　下
        X1(0, 4) = ((A7 - A3) / (A2 - A6))
        Y1(0, 4) = A6 * X1(0, 4) + A7
        X1(0, 4) = K1 + X1(0, 4)
        Y1(0, 4) = 2 * K1 - L - Y1(0, 4)
        X2(0, 4) = X2(0, 3)
        Y2(0, 4) = Y2(0, 3)
        '右　下
        X1(0, 5) = ((A7 - A5) / (A4 - A6))
        Y1(0, 5) = A6 * X1(0, 5) + A7
        X1(0, 5) = K1 + X1(0, 5)
        Y1(0, 5) = 2 * K1 - L - Y1(0, 5)
        X2(0, 5) = X2(0, 1)
        Y2(0, 5) = Y2(0, 1)
        '中
        X1(0, 6) = X1(0, 4)
        Y1(0, 6) = Y1(0, 4)
        X2(0, 6) = X1(0, 5)
        Y2(0, 6) = Y1(0, 5)
        '下
        'Dot
        '下
        X1(0, 7) = K1 - D / 2
        Y1(0, 7) = 2 * K1
        X2(0, 7) = K1 + D / 2
        Y2(0, 7) = 2 * K1
        'Line
        '下　左
        X1(0, 8) = X1(0, 7)
        Y1(0, 8) = Y1(0, 7)
        X2(0, 8) = X1(0, 8)
        Y2(0, 8) = 2 * K1 - L + D / 2 / Math.Tan((H1 + H2) / 2)
        '下　右
        X1(0, 9) = X2(0, 7)
        Y1(0, 9) = Y2(0, 7)
        X2(0, 9) = X1(0, 9)
        Y2(0, 9) = 2 * K1 - L - D / 2 / Math.Tan((H1 + H2) / 2)
        '下　横
        X1(0, 10) = X2(0, 7)
        Y1(0, 10) = Y2(0, 7)
        X2(0, 10) = X2(0, 9)
        Y2(0, 10) = Y2(0, 9)
        'Arc
        '左　上
        X1(0, 11) = ((A18 - A16) / (A15 - A17))
        Y1(0, 11) = A17 * X1(0, 11) + A18
        X1(0, 11) = K1 + X1(0, 11)
        Y1(0, 11) = 2 * K1 - L - Y1(0, 11)
        X2(0, 11) = X2(0, 7)
        Y2(0, 11) = Y2(0, 7)
        '右　上
        X1(0, 12) = ((A18 - A14) / (A13 - A17))
        Y1(0, 12) = A17 * X1(0, 12) + A18
        X1(0, 12) = K1 + X1(0, 12)
        Y1(0, 12) = 2 * K1 - L - Y1(0, 12)
        X2(0, 12) = X2(0, 9)
        Y2(0, 12) = Y2(0, 9)
        '中
        X1(0, 13) = X1(0, 11)
        Y1(0, 13) = Y1(0, 11)
        X2(0, 13) = X1(0, 12)
        Y2(0, 13) = Y1(0, 12)
        '中心線上　縦
        X2(0, 3) = K1
        Y2(0, 3) = 2 * K1 - L
        '中心線下　横
        X1(0, 10) = K1
        Y1(0, 10) = 2 * K1 - L
        '中心線上　右
        X2(0, 2) = X2(0, 9)
        Y2(0, 2) = Y2(0, 9)
        '中心線下　左
        X2(0, 8) = X2(0, 1)
        Y2(0, 8) = Y2(0, 1)
        '中心線縦　下
        X1(0, 14) = K1
        Y1(0, 14) = 2 * K1 - L
        X2(0, 14) = ((A16 - A3) / (A2 - A15))
        Y2(0, 14) = A15 * X2(0, 14) + A16
        X2(0, 14) = K1 + X2(0, 14)
        Y2(0, 14) = 2 * K1 - L - Y2(0, 14)
        X2(0, 4) = X2(0, 14)
        Y2(0, 4) = Y2(0, 14)
        X2(0, 11) = X2(0, 14)
        Y2(0, 11) = Y2(0, 14)
        X1(0, 15) = ((A7 - A1) / (A2 - A6))
        Y1(0, 15) = A6 * X1(0, 15) + A7
        X2(0, 15) = ((A1 - A9) / (A8 - A2))
        Y2(0, 15) = A2 * X2(0, 15) + A1
        X1(0, 15) = K1 + X1(0, 15)
        Y1(0, 15) = 2 * K1 - L - Y1(0, 15)
        X2(0, 15) = K1 + X2(0, 15)
        Y2(0, 15) = 2 * K1 - L - Y2(0, 15)
        X1(0, 16) = ((A18 - A12) / (A11 - A17))
        Y1(0, 16) = A17 * X1(0, 16) + A18
        X2(0, 16) = ((A12 - A20) / (A19 - A11))
        Y2(0, 16) = A11 * X2(0, 16) + A12
        X1(0, 16) = K1 + X1(0, 16)
        Y1(0, 16) = 2 * K1 - L - Y1(0, 16)
        X2(0, 16) = K1 + X2(0, 16)
        Y2(0, 16) = 2 * K1 - L - Y2(0, 16)
        '半径表示
        X1(0, 17) = K1
        Y1(0, 17) = 2 * K1
        X2(0, 17) = X1(0, 17)
        Y2(0, 17) = 2 * K1 - L
        ' LineCount, DotCounts and the other counts tell the drawing form how many of the entries
        ' just filled to draw.
        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 14
        DotCounts = 17
        '----------------------'
        Call Fk.Show()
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
