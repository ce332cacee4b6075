' Computes the flat development of a sheet part between two circles: an upper circle (diameter
' from D1) centred at height H, tilted square to the line towards a flat lower circle (diameter
' from D2) offset by X/2, with the surface between them split into triangles. Button1_Click builds
' the triangle strip, area, cut points and segment list in shared arrays, writes a report and a
' save file, and sets CC to 1. Button3_Click will not export while CC is 0; otherwise it writes
' the same points as DXF lines. Label clicks, the Activated event, LostFocus and MouseMove
' handlers exchange values with shared helpers through Index, Cald, Atai and MFlag. Clicking the
' picture draws a separate line sketch in the Fk form.
Imports System.Math

Public Class FFutama2

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Call Close()
    End Sub

    ''' <summary>
    ''' Builds the whole development from the six input boxes. Data flows from the two end circles
    ''' to element lengths (Aczz), to a flat triangle strip in XX/YY, then to cut points, area and
    ''' segments, and finally to the report and save files. Button3 later reads the XX, YY and Sepa
    ''' left here.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Any runtime error below jumps to L0, which shows a message for Err.Number and returns
        ' focus to TxtD1; the run then never reaches the line that sets CC to 1.
        On Error GoTo L0
        ' Area is a running total built up by the strip and cut-out steps, so it must start at
        ' zero on every run.
        Area = 0
        ' Sepa is read with Val, so non-numeric text gives 0. It sets every array size and loop
        ' bound below, and the index formulas use Sepa/2 and Sepa/4; the worked examples here take
        ' Sepa = 8.
        Sepa = Val(TxtS.Text)   'X- -Z- 分割数
        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)
        Dim Radius, Cos30z, Wzz As Double
        Dim Radiusx, Xxxx, Zzzzz As Double
        Dim Xxx As Double
        Dim XzzzzA, XzzzzB, WzzzzA, WzzzzB, XxxxxxA, XxxxxxB, XxxxxxxA, XxxxxxxB, XxxxxxxxA, XxxxxxxxB, XxxxxxxxC As Double
        Dim Aczz(Sepa * 2), XzzA(Sepa * 2 + 1), Ziz(Sepa / 2) As Double
        ' For Sepa = 8, the strip and cut points occupy XX/YY slots 0 to 24 (2.5*Sepa+4), and the
        ' segment list X1..Y2 uses slots 0 to 44 (4*Sepa+Sepa/2+8), the same value later given to
        ' LineCount.
        ReDim Ac(0, Sepa * 2 + 1), Bc(0, Sepa * 2 + 1), HXX(0, Sepa * 2 + 1), HYY(0, Sepa * 2 + 1), Xza(1, Sepa + 1), Yza(1, Sepa + 1), Zza(1, Sepa + 1), XX(0, 2.5 * Sepa + 4), YY(0, 2.5 * Sepa + 4), X1(0, Sepa * 4 + Sepa / 2 + 8), Y1(0, Sepa * 4 + Sepa / 2 + 8), X2(0, Sepa * 4 + Sepa / 2 + 8), Y2(0, Sepa * 4 + Sepa / 2 + 8)
        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        Xa(0) = 0
        Ya(0) = 0
        W(0) = 10
        H(0) = 10
        Startangle(0) = 0
        Sweepangle(0) = 0
        ' With RadioButton1 checked, Thick is subtracted from both entered diameters; otherwise it
        ' is added. Radius and Radiusx act as diameters, since every use below halves them.
        If RadioButton1.Checked = True Then
            Radius = Val(TxtD1.Text) - Thick
            Radiusx = Val(TxtD2.Text) - Thick
        Else
            Radius = Val(TxtD1.Text) + Thick
            Radiusx = Val(TxtD2.Text) + Thick
        End If
        ' Xxx and Xxxx are the arc length of one of Sepa equal divisions on each circle: Radius =
        ' 200 and Sepa = 8 give 200 * 3.14159 / 8 = 78.5.
        Xxx = Radius * 3.14159265358979 / Sepa
        Xxxx = Radiusx * 3.14159265358979 / Sepa
        ' Zzzzz, half the entered X, is the x offset of the lower circle's centre and also the x
        ' position at which the Ziz lengths are measured.
        Zzzzz = Val(TxtX.Text) / 2
        ' Cos30z is the angular step 2π/Sepa; Sepa = 12 gives 0.5236 rad, i.e. 30 degrees.
        Cos30z = 3.14159265358979 * 2 / Sepa
        Dim i As Short
        ' Sepa+1 points on the upper circle, the last repeating the first at angle 2π. The circle
        ' is centred at (0, 0, Hight) and tilted in the x-z plane square to the line towards the
        ' lower centre: Hight = 300 and Zzzzz = 400 give factors 0.6 and 0.8, so the angle-0 point
        ' of a circle with Radius 100 lands at x = 30, z = 340.
        For i = 0 To Sepa
            Xza(0, i) = Radius / 2 * Cos(Cos30z * i) * (Hight / Sqrt(Hight ^ 2 + (Zzzzz) ^ 2))
            Yza(0, i) = Radius / 2 * Sin(Cos30z * i)
            Zza(0, i) = Hight + Radius / 2 * Cos(Cos30z * i) * ((Zzzzz) / Sqrt(Hight ^ 2 + (Zzzzz) ^ 2))
        Next i
        ' The lower circle lies flat at z = 0, centred at x = Zzzzz.
        For i = 0 To Sepa
            Xza(1, i) = Radiusx / 2 * Cos(Cos30z * i) + Zzzzz
            Yza(1, i) = Radiusx / 2 * Sin(Cos30z * i)
            Zza(1, i) = 0
        Next i
        ' XzzA holds plan (x-y) distances between the circles. Even slot 2i joins upper point i to
        ' lower point i, and odd slot 2i+1 joins upper point i to lower point i+1, giving the
        ' zig-zag of a triangulation.
        For i = 0 To Sepa
            XzzA(i * 2) = Sqrt((Xza(1, i) - Xza(0, i)) ^ 2 + (Yza(1, i) - Yza(0, i)) ^ 2)        '斜め辺斜面積(ABC/2)
            If i < Sepa Then
                XzzA(i * 2 + 1) = Sqrt((Xza(1, i + 1) - Xza(0, i)) ^ 2 + (Yza(1, i + 1) - Yza(0, i)) ^ 2)        '斜め辺斜面積(ABC/2)
            End If
        Next i
        ' Each plan distance becomes a true 3-D length by adding the upper point's height Zza(0,
        ' i) as the vertical leg, since the lower circle is at z = 0. These are the L values in
        ' the report.
        For i = 0 To Sepa
            Aczz(i * 2) = Sqrt((XzzA(i * 2)) ^ 2 + (Zza(0, i)) ^ 2)
            If i < Sepa Then Aczz(i * 2 + 1) = Sqrt((XzzA(i * 2 + 1)) ^ 2 + (Zza(0, i)) ^ 2)
        Next i
        ' Only even slots 0, 2, ..., Sepa/2 are filled, covering elements 0 to Sepa/4. Each takes
        ' the fraction of the element's x run from its upper point to x = Zzzzz: upper x 0, lower
        ' x 500 and Zzzzz 400 give 0.8, and with XzzA = 500 a plan length of 400.
        For i = 0 To Sepa / 2 Step 2
            Ziz(i) = XzzA(i) / (Xza(1, i / 2) - Xza(0, i / 2)) * (Zzzzz - Xza(0, i / 2))
        Next i
        ' Rescales that plan length to a true length at the same fraction: 400 / 500 * 600 = 480
        ' when Aczz is 600. The XzzA factor cancels, leaving fraction times Aczz.
        For i = 0 To Sepa / 2 Step 2
            Ziz(i) = Ziz(i) / XzzA(i) * Aczz(i)
        Next i
        ' Element 0 is laid along the x axis from the origin. Slot 2 repeats the origin and starts
        ' the even-numbered chain of points used by the area and drawing steps.
        XX(0, 0) = 0
        YY(0, 0) = 0
        XX(0, 1) = Aczz(0)
        YY(0, 1) = 0
        ' Zahyou_Keisan1 and Zahyou_Keisan2 return through the shared Ans1..Ans4. Ans1/Ans2 are
        ' stored as the new point, Ans3 is carried into the next call as Wzz, and Ans4 is added to
        ' Area. Keisan2 is given the lower arc length Xxxx and Keisan1 the upper one Xxx.
        Call Zahyou_Keisan2(Aczz(0), Aczz(1), Xxxx, 0, 0, 0)
        Wzz = Ans3
        Area = Ans4
        XX(0, 2) = 0
        YY(0, 2) = 0
        XX(0, 3) = Ans1
        YY(0, 3) = Ans2
        ' Each call starts from the point and Wzz produced by the call before it, so the order
        ' cannot change. The last pass (i = 2*Sepa-1) adds only slot 2*Sepa+2, because Aczz ends
        ' at slot 2*Sepa.
        For i = 1 To Sepa * 2 Step 2
            Call Zahyou_Keisan1(Aczz(i), Aczz(i + 1), Xxx, Wzz, XX(0, i + 2), YY(0, i + 2))     '(A-B / A-C / √(A-B ^2))
            Wzz = Ans3
            Area = Area + Ans4
            XX(0, i + 3) = Ans1
            YY(0, i + 3) = Ans2
            If i < Sepa * 2 - 1 Then
                Call Zahyou_Keisan2(Aczz(i + 1), Aczz(i + 2), Xxxx, Wzz, XX(0, i + 3), YY(0, i + 3))
                Wzz = Ans3
                Area = Area + Ans4
                XX(0, i + 4) = Ans1
                YY(0, i + 4) = Ans2
            End If
        Next i
        ' Cut points: slot 2*Sepa+3 lies on edge 0-1 at distance Ziz(0) from the origin. Each
        ' later slot lies on edge (2i+2)-(2i+1) at distance Ziz(2i) from point 2i+2, found by
        ' scaling the edge vector by Ziz over its length Aczz(2i). For Sepa = 8 these are slots 19
        ' to 21.
        XX(0, 0 + Sepa * 2 + 3) = XX(0, 0) + Ziz(0)
        YY(0, 0 + Sepa * 2 + 3) = 0
        For i = 1 To 1 * Sepa / 4
            XX(0, i + Sepa * 2 + 3) = XX(0, i * 2 + 2) + (XX(0, i * 2 + 1) - XX(0, i * 2 + 2)) / Aczz(i * 2) * Ziz(i * 2)
            YY(0, i + Sepa * 2 + 3) = YY(0, i * 2 + 2) + (YY(0, i * 2 + 1) - YY(0, i * 2 + 2)) / Aczz(i * 2) * Ziz(i * 2)
        Next i
        ' CC serves as a counter here. After this block it stays 0 until the save file is written,
        ' so a failure in between leaves Button3 refusing to export.
        CC = 0
        ' The far end of the strip reuses the same Ziz values in mirrored order: element Sepa
        ' takes Ziz(0), Sepa-1 takes Ziz(2), and so on. For Sepa = 8 these fill slots 22 to 24.
        For i = Sepa To Sepa / 4 * 3 Step -1
            XX(0, Sepa * 2 + Sepa / 4 + 4 + CC) = XX(0, i * 2 + 2) + (XX(0, i * 2 + 1) - XX(0, i * 2 + 2)) / Aczz(i * 2) * Ziz(CC * 2)
            YY(0, Sepa * 2 + Sepa / 4 + 4 + CC) = YY(0, i * 2 + 2) + (YY(0, i * 2 + 1) - YY(0, i * 2 + 2)) / Aczz(i * 2) * Ziz(CC * 2)
            CC = CC + 1
        Next i
        ' Removes from Area the pieces cut off near the start of the strip. For each even i,
        ' points on neighbouring edges at distances Ziz(i) and Ziz(i-2) are found as above. Two
        ' triangles built from them and points i-1 and i+1 are measured by Heron's formula, and
        ' each result is doubled.
        CC = 0
        For i = 2 To Sepa / 2 Step 2
            XzzzzA = XX(0, i + 1) - XX(0, i + 2)
            XzzzzB = YY(0, i + 1) - YY(0, i + 2)
            WzzzzA = XX(0, i - 1) - XX(0, i)
            WzzzzB = YY(0, i - 1) - YY(0, i)
            XxxxxxA = XX(0, i + 2) + Ziz(i) * XzzzzA / Aczz(i)
            XxxxxxB = YY(0, i + 2) + Ziz(i) * XzzzzB / Aczz(i)
            XxxxxxxA = XX(0, i) + Ziz(i - 2) * WzzzzA / Aczz(i - 2)
            XxxxxxxB = YY(0, i) + Ziz(i - 2) * WzzzzB / Aczz(i - 2)
            XxxxxxxxA = Sqrt((XX(0, i - 1) - XxxxxxxA) ^ 2 + (YY(0, i - 1) - XxxxxxxB) ^ 2)
            XxxxxxxxB = Sqrt((XxxxxxA - XxxxxxxA) ^ 2 + (XxxxxxB - XxxxxxxB) ^ 2)
            XxxxxxxxC = Sqrt((XX(0, i - 1) - XxxxxxA) ^ 2 + (YY(0, i - 1) - XxxxxxB) ^ 2)
            ' Heron's formula: sides 3, 4 and 5 give S = 6 and an area of √(6·3·2·1) = 6, so 12 is
            ' subtracted.
            S = (XxxxxxxxA + XxxxxxxxB + XxxxxxxxC) / 2
            Area = Area - Sqrt((S * (S - XxxxxxxxA) * (S - XxxxxxxxB) * (S - XxxxxxxxC))) * 2
            XxxxxxxxA = Sqrt((XX(0, i + 1) - XxxxxxA) ^ 2 + (YY(0, i + 1) - XxxxxxB) ^ 2)
            XxxxxxxxB = Sqrt((XX(0, i + 1) - XX(0, i - 1)) ^ 2 + (YY(0, i + 1) - YY(0, i - 1)) ^ 2)
            XxxxxxxxC = Sqrt((XX(0, i - 1) - XxxxxxA) ^ 2 + (YY(0, i - 1) - XxxxxxB) ^ 2)
            S = (XxxxxxxxA + XxxxxxxxB + XxxxxxxxC) / 2
            Area = Area - Sqrt((S * (S - XxxxxxxxA) * (S - XxxxxxxxB) * (S - XxxxxxxxC))) * 2
        Next i
        ' Called only after the last change to Area; Weigth is printed in the report below.
        Call WeigthCalc()
        ' The bounding box covers strip points 0 to 2*Sepa+2 only; the cut points lie on segments
        ' between those points.
        XMAX = 0
        YMAX = 0
        XMIN = 2000
        YMIN = 1000
        For i = 0 To Sepa * 2 + 2
            If XX(0, i) > XMAX Then XMAX = XX(0, i)
            If YY(0, i) > YMAX Then YMAX = YY(0, i)
            If XX(0, i) < XMIN Then XMIN = XX(0, i)
            If YY(0, i) < YMIN Then YMIN = YY(0, i)
        Next i
        LENGXX = XMAX - XMIN + 5
        WIDEXX = YMAX - YMIN + 5
        ' Shifts every point, cut points included, so the smallest x and y become 5. LENGXX and
        ' WIDEXX already include that margin.
        For i = 0 To Sepa * 2 + Sepa / 2 + 4
            XX(0, i) = XX(0, i) - XMIN + 5
            YY(0, i) = YY(0, i) - YMIN + 5
        Next i
        ' Red is the larger extent divided by 100: extents of 800 by 300 give LENGXX 805 and
        ' WIDEXX 305, so Red = 8.05.
        REDX = LENGXX / 100
        REDY = WIDEXX / 100
        If REDX > REDY Then
            Red = REDX
        Else
            Red = REDY
        End If
        ' Segment list: slot 0 is edge 0-1, slot 1 is edge 2-3 and slot 2 is edge 1-3. Each loop
        ' pass then fills slots i+2 and i+3 and, except on the last pass, slots 2*Sepa+i+4 and
        ' 2*Sepa+i+5.
        X1(0, 0) = XX(0, 0)
        Y1(0, 0) = YY(0, 0)
        X2(0, 0) = XX(0, 1)
        Y2(0, 0) = YY(0, 1)
        X1(0, 1) = XX(0, 2)
        Y1(0, 1) = YY(0, 2)
        X2(0, 1) = XX(0, 3)
        Y2(0, 1) = YY(0, 3)
        X1(0, 2) = XX(0, 1)
        Y1(0, 2) = YY(0, 1)
        X2(0, 2) = XX(0, 3)
        Y2(0, 2) = YY(0, 3)
        For i = 1 To Sepa * 2 Step 2
            X1(0, i + 2) = XX(0, i + 2)
            Y1(0, i + 2) = YY(0, i + 2)
            X2(0, i + 2) = XX(0, i + 3)
            Y2(0, i + 2) = YY(0, i + 3)
            X1(0, i + 3) = XX(0, i + 1)
            Y1(0, i + 3) = YY(0, i + 1)
            X2(0, i + 3) = XX(0, i + 3)
            Y2(0, i + 3) = YY(0, i + 3)
            If i < Sepa * 2 - 1 Then
                X1(0, Sepa * 2 + i + 4) = XX(0, i + 3)
                Y1(0, Sepa * 2 + i + 4) = YY(0, i + 3)
                X2(0, Sepa * 2 + i + 4) = XX(0, i + 4)
                Y2(0, Sepa * 2 + i + 4) = YY(0, i + 4)
                X1(0, Sepa * 2 + i + 5) = XX(0, i + 2)
                Y1(0, Sepa * 2 + i + 5) = YY(0, i + 2)
                X2(0, Sepa * 2 + i + 5) = XX(0, i + 4)
                Y2(0, Sepa * 2 + i + 5) = YY(0, i + 4)
            End If
        Next i
        ' Cut polylines go into slots 2*Sepa+i+5: for Sepa = 8, segments 19-20 and 20-21 land in
        ' slots 40 and 41, and segments 22-23 and 23-24 in slots 43 and 44.
        For i = Sepa * 2 + 3 To Sepa * 2 + Sepa / 4 + 2
            X1(0, Sepa * 2 + i + 5) = XX(0, i)
            Y1(0, Sepa * 2 + i + 5) = YY(0, i)
            X2(0, Sepa * 2 + i + 5) = XX(0, i + 1)
            Y2(0, Sepa * 2 + i + 5) = YY(0, i + 1)
        Next i
        For i = Sepa * 2 + Sepa / 4 + 4 To Sepa * 2 + Sepa / 2 + 3
            X1(0, Sepa * 2 + i + 5) = XX(0, i)
            Y1(0, Sepa * 2 + i + 5) = YY(0, i)
            X2(0, Sepa * 2 + i + 5) = XX(0, i + 1)
            Y2(0, Sepa * 2 + i + 5) = YY(0, i + 1)
        Next i
        ArcCount = 0
        PicCount = 0
        ' LineCount equals the highest segment slot, 44 for Sepa = 8.
        LineCount = Sepa * 4 + Sepa / 2 + 8
        ' An Area that is not a number counts as failed. It is reported as
        ' error 6 through the handler below, before any file is written.
        If Double.IsNaN(Area) Then Err.Number = 6 : GoTo L0
        ' The report is written as fixed text in TAB columns to BANKIN.TMP in folder Pathf, then
        ' handed to Print_C.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊＊　二又管_2 展開データ　＊＊＊")
        PrintLine(1)
        Print(1, TAB(20), "1.口径  mm                 D1= " & TxtD1.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "2.口径  mm                 D2= " & TxtD2.Text)
        PrintLine(1, TAB(20), "3.高さ  mm                  H= " & TxtH.Text)
        PrintLine(1, TAB(20), "4.中心距離  mm              X= " & TxtX.Text)
        PrintLine(1, TAB(20), "5.口径分割数  　　          S= " & TxtS.Text)
        PrintLine(1, TAB(20), "6.板厚 mm                   t= " & TxtT.Text)
        ' Area in mm² is divided by 100 to print cm², and Weigth is divided by 1000 to print kg.
        PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・分割円弧長さ mm          L1= " & Format(Xxx, "####0.0"))
        PrintLine(1, TAB(20), "・分割円弧長さ mm          L2= " & Format(Xxxx, "####0.0"))
        PrintLine(1)
        PrintLine(1, TAB(20), " No. L (mm)")
        ' One row per element length, 2*Sepa+1 rows. The Ziz table below numbers its even slots
        ' i/2, i.e. 0 to Sepa/4.
        For i = 0 To Sepa * 2
            Print(1, TAB(20), Format(i, "##0"))
            PrintLine(1, TAB(50), Format(Aczz(i), "####0.0"))
        Next i
        PrintLine(1)
        PrintLine(1, TAB(20), " No.", TAB(40), "LL (mm)")
        For i = 0 To Sepa / 2 Step 2
            Print(1, TAB(20), Format(i / 2, "##0"))
            PrintLine(1, TAB(50), Format(Ziz(i), "####0.0"))
        Next i
        FileClose(1)
        Call Print_C()
        ' CC = 1 marks a finished calculation; Button3 checks it before exporting.
        CC = 1
        ' Save file layout: the form name, then 1 and 6, then the two radio states as 1/0. Each
        ' box's text follows, preceded by the code 0 to 5 that FFutama2_Activated uses to pick
        ' that box (0 for TxtD1 through 5 for TxtT).
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FFutama2")
        PrintLine(1, CInt(1))
        PrintLine(1, CInt(6))
        If RadioButton1.Checked = True Then
            PrintLine(1, CInt(1))
            PrintLine(1, CInt(0))
        Else
            PrintLine(1, CInt(0))
            PrintLine(1, CInt(1))
        End If
        PrintLine(1, CInt(0))
        PrintLine(1, TxtD1.Text)
        PrintLine(1, CInt(1))
        PrintLine(1, TxtD2.Text)
        PrintLine(1, CInt(2))
        PrintLine(1, TxtH.Text)
        PrintLine(1, CInt(3))
        PrintLine(1, TxtX.Text)
        PrintLine(1, CInt(4))
        PrintLine(1, TxtS.Text)
        PrintLine(1, CInt(5))
        PrintLine(1, TxtT.Text)
        FileClose(1)
        File_S = 1
        Exit Sub
L0:     Call Err_Message(Err.Number)
        TxtD1.Focus()
    End Sub

    ''' <summary>
    ''' Exports the last computed development as DXF, using the XX, YY and Sepa left by Button1. It
    ''' stops when DOut_Check leaves Flagp at 0, or when CC is 0, in which case it calls CalCheck.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo L0
        Call DOut_Check()
        If Flagp = 0 Then Exit Sub
        If CC = 0 Then Call CalCheck() : Exit Sub
        Call Start()
        II = 0
        Call DXF_Kaishi()
        Dim i, ii1 As Short
        Layer = "0-0"
        ' The plain DXF_Line calls draw exactly the edges that the angle section below lists as a
        ' cyclic sequence of lines. All other strip edges use DXF_Line_d.
        Call DXF_Line(Layer, XX(0, 0), YY(0, 0), XX(0, Sepa * 2 + 3), YY(0, Sepa * 2 + 3))
        Call DXF_Line_d(Layer, XX(0, Sepa * 2 + 3), YY(0, Sepa * 2 + 3), XX(0, 1), YY(0, 1))
        Call DXF_Line_d(Layer, XX(0, 2), YY(0, 2), XX(0, 3), YY(0, 3))
        Call DXF_Line_d(Layer, XX(0, 1), YY(0, 1), XX(0, 3), YY(0, 3)) 'New 1
        For i = 1 To Sepa * 2 Step 2
            If i <> Sepa * 2 - 1 Then
                Call DXF_Line_d(Layer, XX(0, i + 2), YY(0, i + 2), XX(0, i + 3), YY(0, i + 3)) 'New 2
            Else
                ' On the last pass, edge (2*Sepa+1)-(2*Sepa+2) is split at cut point
                ' 2*Sepa+Sepa/4+4, which lies on it. The part up to the cut uses DXF_Line_d, and
                ' the rest uses DXF_Line.
                X1t = XX(0, i + 2)
                Y1t = YY(0, i + 2)
                X2t = XX(0, Sepa * 2 + Sepa / 4 + 4)
                Y2t = YY(0, Sepa * 2 + Sepa / 4 + 4)
                Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t) 'New 2
                X1t = X2t
                Y1t = Y2t
                X2t = XX(0, i + 3)
                Y2t = YY(0, i + 3)
                Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            End If
            Call DXF_Line(Layer, XX(0, i + 1), YY(0, i + 1), XX(0, i + 3), YY(0, i + 3))
            If i < Sepa * 2 - 1 Then
                Call DXF_Line_d(Layer, XX(0, i + 3), YY(0, i + 3), XX(0, i + 4), YY(0, i + 4))
                ' Only odd-chain edges with Sepa/2-1 <= i < 1.5*Sepa-1 are drawn plain: for Sepa =
                ' 8 that is i = 3, 5, 7, 9, edges 5-7 through 11-13.
                If i < Sepa / 2 - 1 Or i >= (Sepa * 1.5 - 1) Then
                    Call DXF_Line_d(Layer, XX(0, i + 2), YY(0, i + 2), XX(0, i + 4), YY(0, i + 4)) 'New 3
                Else
                    Call DXF_Line(Layer, XX(0, i + 2), YY(0, i + 2), XX(0, i + 4), YY(0, i + 4)) 'New 3
                End If
            End If
        Next i
        For i = Sepa * 2 + 3 To Sepa * 2 + Sepa / 4 + 2
            Call DXF_Line(Layer, XX(0, i), YY(0, i), XX(0, i + 1), YY(0, i + 1))
        Next i
        For i = Sepa * 2 + Sepa / 4 + 4 To Sepa * 2 + Sepa / 2 + 3
            Call DXF_Line(Layer, XX(0, i), YY(0, i), XX(0, i + 1), YY(0, i + 1))  'new 4
        Next i
        '角度---
        ii1 = 0
        ' Lists 2*Sepa+2 lines, slots 0 to 17 for Sepa = 8, in this order: origin to first cut
        ' point, the first cut polyline, the middle odd chain, the second cut polyline reversed,
        ' the last cut point to point 2*Sepa+2, and the even chain back to point 2. Aconst and
        ' Bconst from DXF_Katamuki_2 are used below as slope and intercept of y = A·x + B.
        Call DXF_Katamuki_2(XX(0, 0), YY(0, 0), XX(0, Sepa * 2 + 3), YY(0, Sepa * 2 + 3))
        Ac(0, ii1) = Aconst
        Bc(0, ii1) = Bconst
        For i = Sepa * 2 + 3 To Sepa * 2 + Sepa / 4 + 2
            ii1 = ii1 + 1
            Call DXF_Katamuki_2(XX(0, i), YY(0, i), XX(0, i + 1), YY(0, i + 1))
            Ac(0, ii1) = Aconst
            Bc(0, ii1) = Bconst
        Next i
        For i = 1 To Sepa * 2 Step 2
            ' This is the same test as the drawing loop, so it picks exactly the odd-chain edges
            ' drawn with DXF_Line.
            If i < Sepa * 2 - 1 AndAlso Not (i < Sepa / 2 - 1 Or i >= (Sepa * 1.5 - 1)) Then
                ii1 = ii1 + 1
                Call DXF_Katamuki_2(XX(0, i + 2), YY(0, i + 2), XX(0, i + 4), YY(0, i + 4))
                Ac(0, ii1) = Aconst
                Bc(0, ii1) = Bconst
            End If
        Next i
        ' Walked backwards with each line's start and end swapped, so every line follows the
        ' direction of the sequence.
        For i = Sepa * 2 + Sepa / 2 + 3 To Sepa * 2 + Sepa / 4 + 4 Step -1
            ii1 = ii1 + 1
            Call DXF_Katamuki_2(XX(0, i + 1), YY(0, i + 1), XX(0, i), YY(0, i))
            Ac(0, ii1) = Aconst
            Bc(0, ii1) = Bconst
        Next i
        ii1 = ii1 + 1
        i = Sepa * 2 - 1
        Call DXF_Katamuki_2(XX(0, Sepa * 2 + Sepa / 4 + 4), YY(0, Sepa * 2 + Sepa / 4 + 4), XX(0, i + 3), YY(0, i + 3))
        Ac(0, ii1) = Aconst
        Bc(0, ii1) = Bconst
        ' The even chain from point 2*Sepa+2 down to point 2, one line per pass, giving Sepa
        ' lines.
        For i = Sepa * 2 - 1 To 0 Step -2
            ii1 = ii1 + 1
            Call DXF_Katamuki_2(XX(0, i + 3), YY(0, i + 3), XX(0, i + 1), YY(0, i + 1))
            Ac(0, ii1) = Aconst
            Bc(0, ii1) = Bconst
        Next i
        Layer = "0-1"
        ' Each corner is where a line meets the one before it, at x = (B2 − B1)/(A1 − A2): y = x
        ' and y = −x + 4 meet at x = 2, y = 2. Corner 0 pairs the first line with the last. Equal
        ' slopes give a zero denominator, which Double division turns into infinity or NaN.
        HXX(0, 0) = (Bc(0, (Sepa * 2 + 1)) - Bc(0, 0)) / (Ac(0, 0) - Ac(0, Sepa * 2 + 1))
        HYY(0, 0) = Ac(0, 0) * HXX(0, 0) + Bc(0, 0)
        For i = 0 To Sepa * 2
            HXX(0, i + 1) = (Bc(0, i + 1) - Bc(0, i)) / (Ac(0, i) - Ac(0, i + 1))
            HYY(0, i + 1) = Ac(0, i + 1) * HXX(0, i + 1) + Bc(0, i + 1)
        Next i
        ' Layer 0-1 receives a closed polygon through those corners; the call after the loop joins
        ' the last corner back to corner 0.
        For i = 0 To Sepa * 2     '1-2m   New 1
            Call DXF_Line_p(Layer, HXX(0, i), HYY(0, i), HXX(0, i + 1), HYY(0, i + 1))
        Next i
        Call DXF_Line_p(Layer, HXX(0, Sepa * 2 + 1), HYY(0, Sepa * 2 + 1), HXX(0, 0), HYY(0, 0))
        Call DXF_End()
        Call DXFKakidashi()
        Exit Sub
L0:     Call Err_Message(Err.Number)
    End Sub

    ''' <summary>
    ''' Loads the help picture from the manual folder under Path, and fills the division count and
    ''' thickness from the shared defaults TxtSg and TxtTg.
    ''' </summary>
    Private Sub FFutama2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Image = System.Drawing.Image.FromFile(Path & "manual/futama2.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    ''' <summary>
    ''' Each label click stores its box's TabIndex in Index and the box's text in Cald before
    ''' calling Calc. FFutama2_Activated later writes Cald back to the box whose Case value equals
    ''' Index, so the boxes' TabIndex values must follow that Select Case from 0 to 5.
    ''' </summary>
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

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtH.TabIndex
        Cald = TxtH.Text
        Call Calc()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtX.TabIndex
        Cald = TxtX.Text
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
    ''' After Cald is copied into the chosen box, Index becomes 99, which matches no Case, so later
    ''' activations change nothing until a label is clicked again.
    ''' </summary>
    Private Sub FFutama2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Select Case Index
            Case 0
                TxtD1.Text = Cald
                TxtD1.Focus()
            Case 1
                TxtD2.Text = Cald
                TxtD2.Focus()
            Case 2
                TxtH.Text = Cald
                TxtH.Focus()
            Case 3
                TxtX.Text = Cald
                TxtX.Focus()
            Case 4
                TxtS.Text = Cald
                TxtS.Focus()
            Case 5
                TxtT.Text = Cald
                TxtT.Focus()
            Case 6
                ' Cald and Caldr are strings converted to Boolean here.
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
        End Select
        Cald = "0"
        Index = 99
    End Sub

    ''' <summary>
    ''' Goes through the same Atai and Go_Calc round trip as the other boxes; Scheck and TxtS_Check
    ''' then check the division count.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        ' A text that still reads as 0, an empty one too, after TxtS_Check is replaced by the default
        ' TxtSg.
        If Scheck = 0 Then TxtS.Focus() : TxtS.Text = TxtSg
    End Sub

    ''' <summary>
    ''' The text passes through Atai and Go_Calc, and whatever Go_Calc leaves in Atai replaces it.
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

    Private Sub TxtH_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus
        Atai = TxtH.Text
        Call Go_Calc()
        TxtH.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai
    End Sub

    Private Sub TxtX_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX.LostFocus
        Atai = TxtX.Text
        Call Go_Calc()
        TxtX.Text = Atai
    End Sub

    ''' <summary>
    ''' MouseMove handlers choose a help text by MFlag: 2 for input boxes, 1 for labels, 5 for the
    ''' picture and 9 for the form. Go_Massage puts the text in Massage, which is shown in
    ''' TxtMassage.
    ''' </summary>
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

    Private Sub TxtH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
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

    Private Sub TxtX_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub FFutama2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        MFlag = 9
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
    ''' Builds a line sketch from D1, D2, H and X in the shared line arrays and shows it in Fk,
    ''' which stays hidden while the arrays are rebuilt. Each end point is the intersection of two
    ''' lines y = a·x + b, mapped to screen by x' = X3 + x and y' = 2·X3 − y.
    ''' </summary>
    Private Sub KEIJYOU()
        Fk.Hide()
        Dim HABA, OD1, CONST11, HEIGHT, Distanse As Double
        HABA = CType(Val(TxtD2.Text), Double)
        OD1 = CType(Val(TxtD1.Text), Double)
        HEIGHT = CType(Val(TxtH.Text), Double)
        Distanse = CType(Val(TxtX.Text), Double)
        ' π/2 − CONST11 equals Atan(X / (2H)), the angle used for every cos and sin below: H = 100
        ' and X = 200 give π/4.
        CONST11 = Atan(Distanse / 2 / HEIGHT)
        CONST11 = 3.14159265358979 / 2 - CONST11
        ReDim X1(0, 10), X2(0, 10), Y1(0, 10), Y2(0, 10), Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        Xa(0) = 0
        Ya(0) = 0
        W(0) = 100
        H(0) = 100
        Startangle(0) = 0
        Sweepangle(0) = 0
        Red = 1
        ' Red scales the sketch to fit 200 units. H = 100, X = 200 and D1 = 50 give a width of
        ' 2·(100 + 25·0.707) = 235.4 against a height of 117.7, so Red = 1.18. With X = 0, Red
        ' stays 1.
        If Distanse <> 0 Then
            If 2 * ((Distanse / 2) + OD1 / 2 * Cos(3.14159265358979 / 2 - CONST11)) > HEIGHT + OD1 / 2 * Sin(3.14159265358979 / 2 - CONST11) Then
                Red = 2 * ((Distanse / 2) + OD1 / 2 * Cos(3.14159265358979 / 2 - CONST11)) / 200
            Else
                Red = (HEIGHT + OD1 / 2 * Sin(3.14159265358979 / 2 - CONST11)) / 200
            End If
        End If

        Dim X3, X4, Y4, X5, Y5, X6, Y6, X7, Y7, X8, Y8, X9, Y9 As Double
        ' X3 = 125·Red is the screen offset: with Red = 1, point (0, 0) maps to (125, 250).
        X3 = 125 * Red
        X4 = HEIGHT / (Distanse / 2)
        Y4 = 0
        ' A1/B1 is the side line through (−D2/2, 0), and A2/B2 the side line through (D2/2, 0).
        ' Each reaches an edge of the upper end at height H ± D1/2·sin. X7/Y7 to X9/Y9 mirror
        ' these about the vertical axis by negating the slope.
        A1 = (HEIGHT + OD1 / 2 * Sin(3.14159265358979 / 2 - CONST11)) / (HABA / 2 + Distanse / 2 - OD1 / 2 * Cos(3.14159265358979 / 2 - CONST11))
        B1 = HABA / 2 * A1
        A2 = (HEIGHT - OD1 / 2 * Sin(3.14159265358979 / 2 - CONST11)) / (Distanse / 2 - HABA / 2 + OD1 / 2 * Cos(3.14159265358979 / 2 - CONST11))
        B2 = -HABA / 2 * A2
        ' X5/Y5 is the upper end line, slope −tan of the angle, through (X/2, H): for π/4, H = 100
        ' and X = 200 it is y = −x + 200. X4 is the centre line through the origin and (X/2, H).
        X5 = -Tan(3.14159265358979 / 2 - CONST11)
        Y5 = HEIGHT - Distanse / 2 * X5
        X6 = -X4
        Y6 = Y4
        X7 = -A1
        Y7 = B1
        X8 = -A2
        Y8 = B2
        X9 = -X5
        Y9 = Y5
        ' A line meeting its mirror, (A1, B1) with (−A1, B1), gives x = 0, so this point lies on
        ' the axis at height B1 before y is flipped.
        X1(0, 1) = (Y7 - B1) / (A1 - X7)
        Y1(0, 1) = X7 * X1(0, 1) + Y7
        X2(0, 1) = (Y5 - B1) / (A1 - X5)
        Y2(0, 1) = X5 * X2(0, 1) + Y5
        X1(0, 1) = X3 + X1(0, 1)
        Y1(0, 1) = 2 * X3 - Y1(0, 1)
        X2(0, 1) = X3 + X2(0, 1)
        Y2(0, 1) = 2 * X3 - Y2(0, 1)
        X1(0, 2) = X3 + HABA / 2
        Y1(0, 2) = 2 * X3
        X2(0, 2) = (Y5 - B2) / (A2 - X5)
        Y2(0, 2) = X5 * X2(0, 2) + Y5
        X2(0, 2) = X3 + X2(0, 2)
        Y2(0, 2) = 2 * X3 - Y2(0, 2)
        X1(0, 3) = X2(0, 1)
        Y1(0, 3) = Y2(0, 1)
        X2(0, 3) = X2(0, 2)
        Y2(0, 3) = Y2(0, 2)
        X1(0, 4) = X3 - HABA / 2
        Y1(0, 4) = 2 * X3
        X2(0, 4) = X3 + HABA / 2
        Y2(0, 4) = 2 * X3
        X1(0, 5) = (Y7 - B1) / (A1 - X7)
        Y1(0, 5) = X7 * X1(0, 5) + Y7
        X2(0, 5) = (Y9 - Y7) / (X7 - X9)
        Y2(0, 5) = X9 * X2(0, 5) + Y9
        X1(0, 5) = X3 + X1(0, 5)
        Y1(0, 5) = 2 * X3 - Y1(0, 5)
        X2(0, 5) = X3 + X2(0, 5)
        Y2(0, 5) = 2 * X3 - Y2(0, 5)
        X1(0, 6) = X3 - HABA / 2
        Y1(0, 6) = 2 * X3
        X2(0, 6) = (Y9 - Y8) / (X8 - X9)
        Y2(0, 6) = X9 * X2(0, 6) + Y9
        X2(0, 6) = X3 + X2(0, 6)
        Y2(0, 6) = 2 * X3 - Y2(0, 6)
        X1(0, 7) = X2(0, 5)
        Y1(0, 7) = Y2(0, 5)
        X2(0, 7) = X2(0, 6)
        Y2(0, 7) = Y2(0, 6)
        X1(0, 8) = (B1 - Y7) / (X7 - A1)
        Y1(0, 8) = A1 * X2(0, 8) + B1
        X1(0, 8) = X3 + X1(0, 8)
        Y1(0, 8) = 2 * X3 - Y1(0, 8)
        X2(0, 8) = X3
        Y2(0, 8) = 2 * X3
        X1(0, 9) = X3
        Y1(0, 9) = 2 * X3
        X2(0, 9) = (Y5 - Y4) / (X4 - X5)
        Y2(0, 9) = X5 * X2(0, 9) + Y5
        X2(0, 9) = X3 + X2(0, 9)
        Y2(0, 9) = 2 * X3 - Y2(0, 9)
        X1(0, 10) = X3
        Y1(0, 10) = 2 * X3
        X2(0, 10) = (Y9 - Y6) / (X6 - X9)
        Y2(0, 10) = X9 * X2(0, 10) + Y9
        X2(0, 10) = X3 + X2(0, 10)
        Y2(0, 10) = 2 * X3 - Y2(0, 10)
        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 8
        DotCounts = 10
        Fk.Show()
    End Sub

    ''' <summary>
    ''' Redraws the sketch from the current box values.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

End Class
