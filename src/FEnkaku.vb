' Computes and exports the flat layout of a sheet-metal piece that joins a round opening to a
' rectangular pyramid base whose centre may be offset; the report calls the two parts 円筒 and 角錐.
' Button1_Click turns the text boxes into shared module-level arrays: round-part stations in
' LENG/WIDE, four face outlines in LENG_D/WIDE_D and preview segments in X1..Y2. It also computes
' areas and weights and writes a BANKIN.TMP report and a SAVE.TMP record of the inputs.
' Button3_Click rebuilds DXF geometry from those arrays, so it draws only after a calculation has
' set CC to 1; the shape preview overwrites the same arrays and resets CC to 0. Label clicks and
' the LostFocus and MouseMove handlers pass field values through Calc, Go_Calc and Go_Massage.
Option Explicit On

Imports System.Math

''' <summary>
''' The class declares no fields of its own: every array and scalar it fills (Sepa, LENG, X1, Area,
''' Red and the rest) is shared module state read by the helpers it calls, so the order of calls
''' inside each handler matters.
''' </summary>
Public Class FEnkaku

#Region "ﾎﾞﾀﾝ"
    '閉じるボタン
    Private Sub Button4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button4.Click
        Me.Close()

    End Sub
    'データー出力ボタン
    Private Sub Button3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button3.Click

        ' Writes the DXF drawing from the arrays left by the last calculation. Layer 0-0 gets the
        ' four faces and an outline built from their line equations; layer 0-1 gets the round-part
        ' development and a contour offset by ToolPass. Any runtime error jumps to Err_Dxf.
        On Error GoTo Err_Dxf
        ' DOut_Check decides through Flagp whether output goes ahead; at 0 the handler returns
        ' with no message of its own.
        Call DOut_Check()
        If Flagp = 0 Then
            Exit Sub
        End If
        ' CC is 1 only after Button1_Click has finished and 0 after the shape preview replaced the
        ' arrays, so a 0 hands over to CalCheck and nothing is drawn.
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If

        Dim Scc, S, Chikei, SS As Short
        ' ReDim discards the Ac/Bc sized by Button1_Click and gives each of the four faces a row.
        ' JHX/JHY are used up to index Sepa+5, because the outline below collects 5 + Sepa + 1
        ' line equations, e.g. 22 for Sepa = 16.
        ReDim Ac(3, Sepa), Bc(3, Sepa)
        ReDim HXX(3, Sepa + 6), HYY(3, Sepa + 6)
        Dim JHX(Sepa + 6), JHY(Sepa + 6) As Double
        ' Every entity is emitted between Start/DXF_Kaishi here and DXF_End/DXFKakidashi at the
        ' end.
        Call Start()
        II = 0
        Call DXF_Kaishi()
        Layer = "0-0"

        ' For each face the preview segments from Button1_Click are drawn again, and each
        ' segment's Aconst/Bconst from DXF_Katamuki_1 is kept; further down these pairs serve as
        ' slope a and intercept b of y = a·x + b.
        For Chikei = 0 To 3
            X1t = X1(Chikei, 0) : Y1t = Y1(Chikei, 0) : X2t = X2(Chikei, 0) : Y2t = Y2(Chikei, 0)       ' 1
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
            Ac(Chikei, 0) = Aconst
            Bc(Chikei, 0) = Bconst

            X1t = X1(Chikei, 1) : Y1t = Y1(Chikei, 1) : X2t = X2(Chikei, 1) : Y2t = Y2(Chikei, 1)      ' 2
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
            Ac(Chikei, 1) = Aconst
            Bc(Chikei, 1) = Bconst

            ' Segments 2..Sepa/4+1 are the face's curve part; with Sepa = 16 that is S = 2..5.
            For S = 2 To Sepa / 4 + 1 Step 1
                X1t = X1(Chikei, S) : Y1t = Y1(Chikei, S) : X2t = X2(Chikei, S) : Y2t = Y2(Chikei, S)       ' 1
                Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
                Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
                Ac(Chikei, S) = Aconst
                Bc(Chikei, S) = Bconst

            Next S
        Next Chikei

        ' After the loop S is Sepa/4+2 (6 for Sepa = 16), the closing segment from the last
        ' section point back to the base end; only face 3's closing segment is drawn and kept
        ' here.
        X1t = X1(3, S) : Y1t = Y1(3, S) : X2t = X2(3, S) : Y2t = Y2(3, S)        ' 15 
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
        Ac(3, S) = Aconst
        Bc(3, S) = Bconst

        ' Gathers the line equations in the order they meet around the whole outline: the base
        ' segment of faces 0-3, face 3's closing segment, then the curve segments of faces 3 down
        ' to 0 taken last to first, and finally face 0's segment 1. SS ends at Sepa+5.
        JHX(0) = Ac(0, 0) : JHY(0) = Bc(0, 0)
        JHX(1) = Ac(1, 0) : JHY(1) = Bc(1, 0)
        JHX(2) = Ac(2, 0) : JHY(2) = Bc(2, 0)
        JHX(3) = Ac(3, 0) : JHY(3) = Bc(3, 0)
        JHX(4) = Ac(3, Sepa / 4 + 2) : JHY(4) = Bc(3, Sepa / 4 + 2)
        SS = 5
        For Chikei = 3 To 0 Step -1
            For S = Sepa / 4 + 1 To 2 Step -1
                JHX(SS) = Ac(Chikei, S) : JHY(SS) = Bc(Chikei, S)
                SS = SS + 1
            Next S
        Next Chikei
        JHX(SS) = Ac(0, 1) : JHY(SS) = Bc(0, 1)

        ' Each corner is where line S meets line S+1: x = (b2 − b1)/(a1 − a2), y = a2·x + b2. The
        ' added term uses VB's True = −1, so for equal slopes the divisor becomes +1e−8 instead of
        ' 0; a1 = a2 = 0.5 gives (b2 − b1)·1e8.
        For S = 0 To SS - 1
            Scc = S + 1
            HXX(0, S) = (JHY(Scc) - JHY(S)) / (JHX(S) - JHX(Scc) - (JHX(S) - JHX(Scc) = 0) * 10 ^ -8)
            HYY(0, S) = JHX(Scc) * HXX(0, S) + JHY(Scc)

        Next
        HXX(0, S) = (JHY(0) - JHY(S)) / (JHX(S) - JHX(0) - (JHX(S) - JHX(0) = 0) * 10 ^ -8)
        HYY(0, S) = JHX(0) * HXX(0, S) + JHY(0)

        ' Draws Sepa+5 edges between consecutive corners; S leaves the loop at Sepa+5, so the next
        ' call closes the ring at corner 0.
        For S = 0 To Sepa + 4
            Call DXF_Line_p(Layer, HXX(0, S), HYY(0, S), HXX(0, S + 1), HYY(0, S + 1))
        Next S
        Call DXF_Line_p(Layer, HXX(0, S), HYY(0, S), HXX(0, 0), HYY(0, 0))
        ' Layer 0-1 carries the round-part development. Its segment equations overwrite row 0 of
        ' Ac/Bc, which the outline above has already used.
        Layer = "0-1"
        For S = 0 To Sepa - 1
            X1t = LENG(0, S) : Y1t = WIDE(0, S) : X2t = LENG(0, S + 1) : Y2t = WIDE(0, S + 1)              ' 3
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
            Ac(0, S) = Aconst
            Bc(0, S) = Bconst
        Next S

        ' Straight edges of the development: the bottom on y = 0 from x = 0 to LENG(0, Sepa), then
        ' the vertical ends at x = 0 and x = LENG(0, Sepa).
        X1t = 0 : Y1t = 0 : X2t = LENG(0, Sepa) : Y2t = 0
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = 0 : Y1t = 0 : X2t = 0 : Y2t = WIDE(0, Sepa)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = LENG(0, Sepa) : Y1t = 0 : X2t = LENG(0, Sepa) : Y2t = WIDE(0, 0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
        '　　　　　　　　　基準線引き
        '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊

        HXX(0, 0) = -ToolPass
        ' The contour's first point lies on segment 0's line at x = −ToolPass, its inner points
        ' where the lines of segments S and S+1 cross, and its last point on the last segment's
        ' line at x = LENG(0, Sepa) + ToolPass.
        HYY(0, 0) = Ac(0, 0) * HXX(0, 0) + Bc(0, 0)
        ' Equal slopes on adjacent segments make this divisor zero; with Double that yields an
        ' infinity or NaN, not a runtime error.
        For S = 0 To Sepa - 2
            HXX(0, S + 1) = (Bc(0, S + 1) - Bc(0, S)) / (Ac(0, S) - Ac(0, S + 1))
            HYY(0, S + 1) = (Ac(0, S) * HXX(0, S + 1)) + Bc(0, S)
        Next S
        HXX(0, Sepa) = LENG(0, Sepa) + ToolPass
        HYY(0, Sepa) = Ac(0, Sepa - 1) * HXX(0, Sepa) + Bc(0, Sepa - 1)

        For S = 0 To Sepa - 1
            X1t = HXX(0, S) : Y1t = HYY(0, S) : X2t = HXX(0, S + 1) : Y2t = HYY(0, S + 1)    ' 9
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next S

        ' Bottom and side lines of the contour sit ToolPass outside the development's bottom and
        ' ends; the sides rise to the contour's first and last points.
        X1t = -ToolPass : Y1t = -ToolPass : X2t = LENG(0, Sepa) + ToolPass : Y2t = -ToolPass
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        X1t = -ToolPass : Y1t = -ToolPass : X2t = -ToolPass : Y2t = HYY(0, 0)            ' 10
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        X1t = LENG(0, Sepa) + ToolPass : Y1t = -ToolPass : X2t = LENG(0, Sepa) + ToolPass : Y2t = HYY(0, Sepa)        ' 11
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        Call DXF_End()              ' DXF End Section
        Call DXFKakidashi()   ' ファイルの書き込み
        Exit Sub

' Any runtime error in the handler lands here; only the error number is passed on.
Err_Dxf:
        Call Err_Message(Err.Number)

    End Sub


#End Region

#Region "始まり(ﾌｫｰﾑ)"
    Private Sub FEnkaku_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Image.FromFile throws if the file under Path is missing, and this handler has no On
        ' Error, so the exception leaves Load.
        PictureBox1.Image = Image.FromFile(Path & "manual/enkaku.gif")

        ' Division count and thickness start from the shared defaults TxtSg and TxtTg;
        ' TxtS_LostFocus puts TxtSg back when an entry is refused.
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub
#End Region

    ''' <summary>
    ''' Builds every array the preview, report and export read, in a fixed order: section points per
    ''' quarter, round-part development, face triangles, placed face outlines, areas and weights,
    ''' bounding box and scale, then the two text files. Module1.CC becomes 1 only when all of it
    ''' succeeds.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '******************************************
        '　　　　　　　　寸法の入力
        '******************************************
        Dim ZX, ZY, Zpaet As Double
        Dim Ils, Ile, j, Jlr, Jrr, Crr, Crs As Double
        Dim Jll, Jls, Jrs, Crd, Jru, Cru, Jlu, Cll As Double
        Dim Cb1, Cb2, Kai, Kai1, Ze, Ae, Ng, HD As Double
        Dim Zi, Da, Zs, Zu, Ak, Zz, Z1, Zh As Double
        Dim ZM0, ZM1 As Double
        ' This local CC shadows the shared flag that Button3_Click tests, which is why the end of
        ' the handler writes Module1.CC explicitly.
        Dim CC, cs, k As Short

        On Error GoTo Err_Keijou
        Dim Ang(4) As Double
        Dim C(4) As Double
        Dim DDD11(3) As Double
        ReDim LENGXmax(1), WIDEXmax(1)

        ' A single width in X1 with X2 blank is split evenly: 300 becomes X1 = X2 = 150, centring
        ' the opening. Y1/Y2 follow the same rule.
        If TxtX1.Text <> "" And TxtX2.Text = "" Then
            TxtX1.Text = Format(Val(TxtX1.Text) / 2)
            TxtX2.Text = TxtX1.Text
        End If
        If TxtY1.Text <> "" And TxtY2.Text = "" Then
            TxtY1.Text = Format(Val(TxtY1.Text) / 2)
            TxtY2.Text = TxtY1.Text
        End If

        ' The arc arrays shrink to one entry with zero sweep; ArcCount is set to 0 further down to
        ' match.
        ReDim Xa(0), Ya(0), W(0), H(0)
        ReDim Startangle(0), Sweepangle(0)
        Xa(0) = 0 : Ya(0) = 0 : W(0) = 10 : H(0) = 10
        Startangle(0) = 0 : Sweepangle(0) = 0
        Area1 = 0.0 : Area2 = 0.0

        ' Val turns blank or non-numeric text into 0. The quarter indices below (Sepa/4, Sepa/2,
        ' Sepa*3/4) line the four sectors up only when Sepa divides by 4.
        Sepa = Val(TxtS.Text)
        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)
        Dim Theta As Double = 0

        ' LENG rows: 0 is the round-part development x, 1 the section points for the faces, 2
        ' scratch for the mirror step. Row 1 needs Sepa+4 stations because every quarter repeats
        ' its start point, e.g. 20 (0..19) for Sepa = 16.
        ReDim LENG(2, Sepa + 4), WIDE(1, Sepa + 4)

        Dim ZZm(1, Sepa), ZZn(1, Sepa) As Double

        ReDim XX(3, 2), YY(3, 2)

        ReDim LENG_D(3, CInt(Sepa / 2 + 2)), WIDE_D(3, CInt(Sepa / 2 + 2))
        ReDim Ac(0, Sepa + 3), Bc(0, Sepa + 3)
        ReDim X1(4, Sepa + 2), Y1(4, Sepa + 2), X2(4, Sepa + 2), Y2(4, Sepa + 2)
        ReDim HXX(0, Sepa + 3), HYY(0, Sepa + 3)

        '外径、ﾌﾞﾙﾏｶﾞ径基準
        If RadioButton1.Checked = True Then
            Ils = Val(TxtD.Text) - Thick : Ile = Val(TxtD.Text)
            j = Val(TxtD.Text) - Thick * 2
            Jlr = Val(TxtX1.Text) - 0.8 * Thick : Jrr = Val(TxtX2.Text) - 0.8 * Thick
            Crr = Val(TxtY1.Text) - 0.8 * Thick : Crs = Val(TxtY2.Text) - 0.8 * Thick
        Else
            Ils = Val(TxtD.Text) + Thick : Ile = Val(TxtD.Text) + Thick * 2
            j = Val(TxtD.Text)
            Jlr = Val(TxtX1.Text) + 0.2 * Thick : Jrr = Val(TxtX2.Text) + 0.2 * Thick
            Crr = Val(TxtY1.Text) + 0.2 * Thick : Crs = Val(TxtY2.Text) + 0.2 * Thick

        End If
        ' X and Y are the full side lengths printed in the report.
        X = Jlr + Jrr : Y = Crr + Crs

        Jll = Jlr    '左下
        Jls = Crr    'ﾀﾃ
        Jrs = Jrr    '右下ﾖｺ
        Crd = Crr    '右下たて
        Jru = Jrr    '右上ﾖｺ
        Cru = Crs    '右上ﾀﾃ
        Jlu = Jlr    '左上ヨコ
        Cll = Crs    '左上ﾀﾃ

        ' Each C(k) is the straight distance from the round part's centre at height H to one base
        ' corner, √(dx² + dy² + H²); dx = 150, dy = 100, H = 300 gives 350. These become the
        ' slanted sides of the face triangles.
        C(1) = (Sqrt((Jrs ^ 2) + (Crd ^ 2) + (Hight ^ 2)))    '左下
        C(2) = Sqrt((Jll ^ 2) + (Jls ^ 2) + (Hight ^ 2))   '右下
        C(3) = Sqrt((Jlu ^ 2) + (Cll ^ 2) + (Hight ^ 2))   '右上
        C(4) = Sqrt((Jru ^ 2) + (Cru ^ 2) + (Hight ^ 2))    '左上

        ' Plan angles from the centre toward the corners; each pair sums to π/2. A zero half-width
        ' makes the ratio infinite and Atan returns π/2 instead of failing.
        Cb1 = Atan(Crd / Jrs)   '左下
        Cb2 = Atan(Jrs / Crd)
        Kai = Atan(Jll / Jls)   '右下
        Kai1 = Atan(Jls / Jll)
        Ze = Atan(Cll / Jlu)    '右上
        Ae = Atan(Jlu / Cll)
        Ng = Atan(Jru / Cru)    '左上
        HD = Atan(Cru / Jru)

        ' Ang is the face slope from vertical, π/2 − atan(H / half-width): H = 300 over 150 gives
        ' 0.464 rad. It sets A per quarter and later the apex offset Ils/sin(Ang)/2.
        Ang(1) = (3.14159265358979 / 2) - Atan(Hight / Jrs)   '左下
        Ang(2) = (3.14159265358979 / 2) - Atan(Hight / Jls)   '右下
        Ang(3) = (3.14159265358979 / 2) - Atan(Hight / Jll)   '右上
        Ang(4) = (3.14159265358979 / 2) - Atan(Hight / Cll)   '左上

        ' First quarter: Zi is the arc angle it spans, DD that arc's length on the mid-thickness
        ' circle and Da its start angle; Zi is then cut into Sepa/4 steps. With Zs = 0, A reduces
        ' to 1/tan(Theta). ZZm and ZZn are two height candidates from Ile and j.
        Zi = HD + Cb1
        DD = (Ils / 2 * Zi)
        Da = 3.14159265358979 - HD
        Zi = Zi / (Sepa / 4)
        Theta = Ang(1)
        Zs = 0
        A = (Ils / Tan(Theta) * 2 - Zs) / 2 / Ils
        DDD11(0) = DD / (Sepa / 4)
        For CC = 0 To Sepa / 4
            If CC = 0 Then
                LENG(0, CC) = 0
                LENG(1, CC) = A * (Ils / 2) * (1 - Math.Cos(Da + CC * Zi)) / Math.Cos(Theta)
            Else
                LENG(0, CC) = LENG(0, CC - 1) + DDD11(0)
                LENG(1, CC) = A * (Ils / 2) * (1 - Math.Cos(Da + CC * Zi)) / Math.Cos(Theta)
            End If
            ZZm(0, CC) = A * (Ile / 2) * (1 - Math.Cos(Da + CC * Zi))
            ZZn(0, CC) = A * (Ile / 2 - j / 2 * Math.Cos(Da + CC * Zi))
            WIDE(1, CC) = (Ils / 2) * Math.Sin(Da + CC * Zi)
        Next CC


        ' The other quarters repeat this with their own angles. Zz shifts ZZm/ZZn so each quarter
        ' starts at the previous quarter's last ZZm value, keeping the curve continuous. Row 1
        ' gains one station per quarter (offsets Sepa/4+1, Sepa/2+2, Sepa*3/4+3), while row 0 and
        ' ZZm/ZZn share the boundary station.
        Zi = Cb2 + Kai
        DD = Ils / 2 * Zi      '右上底辺2
        Da = 3.14159265358979 - Cb2
        Zi = Zi / (Sepa / 4)
        Theta = Ang(2)
        Zs = 0
        A = (Ils / Math.Tan(Theta) * 2 - Zs) / 2 / Ils
        DDD11(1) = DD / (Sepa / 4)   '右上底辺3
        ' The quarter's start point goes into row 1 separately, so each quarter has its full
        ' Sepa/4+1 section points for its face.
        LENG(1, Sepa / 4 + 1) = A * (Ils / 2) * (1 - Math.Cos(Da)) / Math.Cos(Theta)
        WIDE(1, Sepa / 4 + 1) = (Ils / 2) * Math.Sin(Da)
        Zz = (A * (Ile / 2) * (1 - Math.Cos(Da))) - ZZm(0, Sepa / 4)
        For CC = 1 To Sepa / 4
            LENG(0, Sepa / 4 + CC) = LENG(0, Sepa / 4 + CC - 1) + DDD11(1)
            LENG(1, Sepa / 4 + CC + 1) = A * (Ils / 2) * (1 - Math.Cos(Da + CC * Zi)) / Math.Cos(Theta)
            ZZm(0, Sepa / 4 + CC) = A * (Ile / 2) * (1 - Math.Cos(Da + CC * Zi)) - Zz
            ZZn(0, Sepa / 4 + CC) = A * (Ile / 2 - j / 2 * Math.Cos(Da + CC * Zi)) - Zz
            WIDE(1, Sepa / 4 + CC + 1) = (Ils / 2) * Math.Sin(Da + CC * Zi)
        Next CC

        Zi = Kai1 + Ze
        DD = Ils / 2 * Zi      '右上底辺2
        Da = 3.14159265358979 - Kai1
        Zi = Zi / (Sepa / 4)
        Theta = Ang(3)
        Zs = 0
        A = (Ils / Math.Tan(Theta) * 2 - Zs) / 2 / Ils
        DDD11(2) = DD / (Sepa / 4)   '右上底辺3
        LENG(1, Sepa / 2 + 2) = A * (Ils / 2) * (1 - Math.Cos(Da)) / Math.Cos(Theta)
        WIDE(1, Sepa / 2 + 2) = Ils / 2 * Math.Sin(Da)
        Zz = (A * (Ile / 2) * (1 - Math.Cos(Da))) - ZZm(0, Sepa / 2)
        For CC = 1 To Sepa / 4
            LENG(0, Sepa / 2 + CC) = LENG(0, Sepa / 2 + CC - 1) + DDD11(2)
            LENG(1, Sepa / 2 + CC + 2) = A * (Ils / 2) * (1 - Math.Cos(Da + CC * Zi)) / Math.Cos(Theta)
            ZZm(0, Sepa / 2 + CC) = A * (Ile / 2) * (1 - Math.Cos(Da + CC * Zi)) - Zz
            ZZn(0, Sepa / 2 + CC) = A * (Ile / 2 - j / 2 * Math.Cos(Da + CC * Zi)) - Zz
            WIDE(1, Sepa / 2 + CC + 2) = (Ils / 2) * Math.Sin(Da + CC * Zi)
        Next CC

        Zi = Ae + Ng
        DD = Ils / 2 * Zi      '右上底辺2
        Da = 3.14159265358979 - Ae
        Zi = Zi / (Sepa / 4)
        Theta = Ang(4)
        Zs = 0
        A = (Ils / Tan(Theta) * 2 - Zs) / 2 / Ils
        DDD11(3) = DD / (Sepa / 4)   '右上底辺3
        LENG(1, Sepa * 3 / 4 + 3) = A * (Ils / 2) * (1 - Math.Cos(Da)) / Math.Cos(Theta)
        WIDE(1, Sepa * 3 / 4 + 3) = Ils / 2 * Math.Sin(Da)
        Zz = (A * (Ile / 2) * (1 - Math.Cos(Da))) - ZZm(0, Sepa * 3 / 4)
        For CC = 1 To Sepa / 4
            LENG(0, Sepa * 3 / 4 + CC) = LENG(0, Sepa * 3 / 4 + CC - 1) + DDD11(3)
            LENG(1, Sepa * 3 / 4 + CC + 3) = A * (Ils / 2) * (1 - Math.Cos(Da + CC * Zi)) / Math.Cos(Theta)
            ZZm(0, Sepa * 3 / 4 + CC) = A * (Ile / 2) * (1 - Math.Cos(Da + CC * Zi)) - Zz
            ZZn(0, Sepa * 3 / 4 + CC) = A * (Ile / 2 - j / 2 * Math.Cos(Da + CC * Zi)) - Zz
            WIDE(1, Sepa * 3 / 4 + CC + 3) = (Ils / 2) * Math.Sin(Da + CC * Zi)
        Next CC

        '周長･幅比較
        For CC = 0 To Sepa
            If ZZm(0, CC) > ZZn(0, CC) Then
                WIDE(0, CC) = ZZn(0, CC)
            Else
                WIDE(0, CC) = ZZm(0, CC)
            End If
        Next CC

        '幅寸法反転(ト形穴)
        For CC = 0 To Sepa / 2
            Z1 = WIDE(0, CC)
            WIDE(0, CC) = WIDE(0, Sepa - CC)
            WIDE(0, Sepa - CC) = Z1
        Next CC

        'ひら寸法加工
        For CC = 0 To Sepa
            LENG(2, CC) = LENG(0, Sepa) - LENG(0, Sepa - CC)
        Next CC
        For CC = 0 To Sepa
            LENG(0, CC) = LENG(2, CC)
        Next CC


        ' Each face becomes a triangle with its base on the x axis from (0,0) to (side,0) and an
        ' apex that Zahyou_Keisan1 leaves in Ans1/Ans2, from the side and two corner distances.
        ' Faces 0 and 2 use side Y, faces 1 and 3 side X.
        XX(0, 0) = 0
        YY(0, 0) = 0
        XX(0, 1) = Y
        YY(0, 1) = 0
        Call Zahyou_Keisan1(Y, C(1), C(4), 0, Y, 0)
        XX(0, 2) = Ans1
        YY(0, 2) = Ans2

        XX(1, 0) = 0
        YY(1, 0) = 0
        XX(1, 1) = X
        YY(1, 1) = 0
        Call Zahyou_Keisan1(X, C(2), C(1), 0, X, 0)
        XX(1, 2) = Ans1
        YY(1, 2) = Ans2

        XX(2, 0) = 0
        YY(2, 0) = 0
        XX(2, 1) = Y
        YY(2, 1) = 0
        Call Zahyou_Keisan1(Y, C(3), C(2), 0, Y, 0)
        XX(2, 2) = Ans1
        YY(2, 2) = Ans2

        XX(3, 0) = 0
        YY(3, 0) = 0
        XX(3, 1) = X
        YY(3, 1) = 0
        Call Zahyou_Keisan1(X, C(4), C(3), 0, X, 0)
        XX(3, 2) = Ans1
        YY(3, 2) = Ans2

        ' Row 4 of the segment arrays holds the round-part outline shifted by +1 in x and y: Sepa
        ' curve segments, then the right end, the bottom and the left end. CC leaves the loop at
        ' Sepa, so those three take indices Sepa..Sepa+2.
        II = 0
        For CC = 0 To Sepa - 1
            X1(4, CC) = LENG(II, CC) + 1
            Y1(4, CC) = WIDE(II, CC) + 1
            X2(4, CC) = LENG(II, CC + 1) + 1
            Y2(4, CC) = WIDE(II, CC + 1) + 1
        Next CC
        X1(4, CC) = LENG(II, Sepa) + 1
        Y1(4, CC) = 1
        X2(4, CC) = LENG(II, Sepa) + 1
        Y2(4, CC) = WIDE(II, Sepa) + 1

        X1(4, CC + 1) = 1
        Y1(4, CC + 1) = 1
        X2(4, CC + 1) = LENG(II, Sepa) + 1
        Y2(4, CC + 1) = 1

        X1(4, CC + 2) = 1
        Y1(4, CC + 2) = 1
        X2(4, CC + 2) = 1
        Y2(4, CC + 2) = WIDE(II, Sepa) + 1

        '変心加工
        For CC = 0 To Sepa + 3
            Zu = Math.Sqrt(LENG(1, CC) ^ 2 + WIDE(1, CC) ^ 2)
            Ak = Atan(WIDE(1, CC) / LENG(1, CC)) - 3.14159265358979 / 2

            LENG(1, CC) = Zu * Math.Cos(Ak)
            WIDE(1, CC) = Zu * Math.Sin(Ak)

        Next CC
        For CC = 0 To Sepa + 3
            LENG(1, CC) = -LENG(1, CC)
        Next CC

        '変心加工後の座標
        For cs = 0 To 3
            ' Each face outline starts with its base end (side,0) and base start (0,0), then the
            ' Sepa/4+1 section points of its quarter. Zpaet is that quarter's first index in row
            ' 1, and (ZX, ZY) puts the points above the triangle's apex by Ils/sin(Ang)/2.
            Select Case cs
                Case 0
                    ZX = XX(0, 2)
                    ZY = YY(0, 2) + Ils / Math.Sin(Ang(1)) / 2
                    Zpaet = 0
                Case 1
                    ZX = XX(1, 2)
                    ZY = YY(1, 2) + Ils / Math.Sin(Ang(2)) / 2
                    Zpaet = (Sepa / 4) + 1
                Case 2
                    ZX = XX(2, 2)
                    ZY = YY(2, 2) + Ils / Math.Sin(Ang(3)) / 2
                    Zpaet = (Sepa / 2) + 2
                Case 3
                    ZX = XX(3, 2)
                    ZY = YY(3, 2) + Ils / Math.Sin(Ang(4)) / 2
                    Zpaet = (Sepa * 3 / 4) + 3
            End Select


            LENG_D(cs, 0) = XX(cs, 1)
            WIDE_D(cs, 0) = YY(cs, 1)
            LENG_D(cs, 1) = XX(cs, 0)
            WIDE_D(cs, 1) = YY(cs, 0)
            For CC = 0 To Sepa / 4
                LENG_D(cs, CC + 2) = LENG(1, CC + Zpaet) + ZX
                WIDE_D(cs, CC + 2) = WIDE(1, CC + Zpaet) + ZY
            Next CC

        Next cs


        '回転角度計算
        CNe = 0
        ' Lays the four faces side by side: each segment goes through Rotation via the shared
        ' Xa11..Ya21 and is shifted by (XNe, YNe). The extra segment after the loop closes the
        ' face from its last section point back to the base end, with CC at Sepa/4+2.
        XNe = 0
        YNe = 0
        For cs = 0 To 4 - 1
            For CC = 0 To Sepa / 4 + 1
                Xa11 = LENG_D(cs, CC)
                Ya11 = WIDE_D(cs, CC)
                Xa21 = LENG_D(cs, CC + 1)
                Ya21 = WIDE_D(cs, CC + 1)
                Call Rotation()
                X1(cs, CC) = Xa11 + XNe
                Y1(cs, CC) = Ya11 + YNe
                X2(cs, CC) = Xa21 + XNe
                Y2(cs, CC) = Ya21 + YNe
            Next
            Xa11 = LENG_D(cs, CC)
            Ya11 = WIDE_D(cs, CC)
            Xa21 = LENG_D(cs, 0)
            Ya21 = WIDE_D(cs, 0)
            Call Rotation()
            X1(cs, CC) = Xa11 + XNe
            Y1(cs, CC) = Ya11 + YNe
            X2(cs, CC) = Xa21 + XNe
            Y2(cs, CC) = Ya21 + YNe

            ' Before the next face the origin moves to this face's base end, and CNe becomes the
            ' angle of the reversed closing edge minus that of the next face's first edge, each
            ' read from RotationAng. WIDE_D(k, 1) is 0 for every face because YY(k, 0) is 0, so
            ' the row index used for Ya11 changes nothing.
            If cs < 3 Then
                XNe = X2(cs, CC)
                YNe = Y2(cs, CC)
                Xa11 = X2(cs, CC) : Ya11 = Y2(cs, CC)
                Xa21 = X1(cs, CC) : Ya21 = Y1(cs, CC)
                Call RotationAng()
                Zh = CNe   '左下
                Xa11 = LENG_D(cs + 1, 1) : Ya11 = WIDE_D(2, 1)
                Xa21 = LENG_D(cs + 1, 2) : Ya21 = WIDE_D(cs + 1, 2)
                Call RotationAng()
                CNe = Zh - CNe   '右下角度
            End If
        Next

        Area1 = 0
        For CC = 0 To Sepa - 1
            ' Trapezoid rule over the developed rim, stepping between the mirrored stations.
            Area1 = Area1 + (LENG(0, CC + 1) - LENG(0, CC)) * (WIDE(0, CC) + (WIDE(0, CC + 1) - WIDE(0, CC)) / 2)
        Next CC
        ' Area is set before each WeigthCalc call and Weigth copied out right after, so ZM1
        ' belongs to the round part and ZM0 to the faces.
        Area = Area1
        Call WeigthCalc()
        ZM1 = Weigth

        Area2 = 0.0
        For cs = 0 To 4 - 1
            ' Per face: a triangle from (0,0) to the first section point, trapezoids between
            ' section points, then a triangle-shaped end from the last section point to the base
            ' end, with CC at Sepa/4+2 after the inner loop.
            Area2 = Area2 + LENG_D(cs, 2) * WIDE_D(cs, 2) / 2
            For CC = 2 To Sepa / 4 + 1
                Area2 = Area2 + ((LENG_D(cs, CC + 1) - LENG_D(cs, CC)) * (WIDE_D(cs, CC) + (WIDE_D(cs, CC + 1) - WIDE_D(cs, CC)) / 2))
            Next CC
            Area2 = Area2 + ((LENG_D(cs, 0) - LENG_D(cs, CC)) * WIDE_D(cs, CC) / 2)
        Next
        Area = Area2
        Call WeigthCalc()
        ZM0 = Weigth

        ' Bounding box over all five rows up to index Sepa+2. Rows 0-3 are filled only up to
        ' Sepa/4+2; their other entries stay 0 from the ReDim and still count, so for any positive
        ' Sepa the box includes the origin.
        XMAX = 0 : YMAX = 0
        XMIN = 2000 : YMIN = 1000
        For cs = 0 To 4
            For CC = 0 To Sepa + 2
                If X1(cs, CC) > XMAX Then XMAX = X1(cs, CC)
                If Y1(cs, CC) > YMAX Then YMAX = Y1(cs, CC)
                If X1(cs, CC) < XMIN Then XMIN = X1(cs, CC)
                If Y1(cs, CC) < YMIN Then YMIN = Y1(cs, CC)
                If X2(cs, CC) > XMAX Then XMAX = X2(cs, CC)
                If Y2(cs, CC) > YMAX Then YMAX = Y2(cs, CC)
                If X2(cs, CC) < XMIN Then XMIN = X2(cs, CC)
                If Y2(cs, CC) < YMIN Then YMIN = Y2(cs, CC)
            Next CC
        Next cs

        ' Only the face rows move so the box corner lands at the origin; row 4 keeps its +1
        ' offset.
        For cs = 0 To 3
            For CC = 0 To Sepa / 4 + 2
                X1(cs, CC) = X1(cs, CC) - XMIN
                Y1(cs, CC) = Y1(cs, CC) - YMIN
                X2(cs, CC) = X2(cs, CC) - XMIN
                Y2(cs, CC) = Y2(cs, CC) - YMIN
            Next CC
        Next cs

        ' Red is the longer extent, with a margin of 4 added, divided by 130: a 520 × 300 box
        ' gives 524 / 130 ≈ 4.03.
        LENGXX = XMAX - XMIN
        WIDEXX = YMAX - YMIN
        LENGXX = LENGXX + 4
        WIDEXX = WIDEXX + 4
        If LENGXX > WIDEXX Then
            Red = LENGXX / 130
        Else
            Red = WIDEXX / 130
        End If
        ' Each count equals the highest filled index: arc entry 0, face rows 0..4, segments
        ' 0..Sepa+2.
        ArcCount = 0
        PicCount = 4
        LineCount = Sepa + 2

        ' A NaN area is sent to the handler as error 6.
        If Double.IsNaN(Area1) Then
            Err.Number = 6
            GoTo Err_Keijou
        End If

        ' Reached only when Area1 is a number, so a NaN result leaves any earlier BANKIN.TMP and
        ' SAVE.TMP in place. The report uses file number 1 under Pathf and is closed before
        ' Print_C.
        FileOpen(1, Pathf + "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊　円筒角錐データ（変心可）　＊＊")
        PrintLine(1)
        PrintLine(1, TAB(20), "1.角幅  mm                 X1= " + TxtX1.Text)
        PrintLine(1, TAB(20), "2.角幅  mm                 X2= " + TxtX2.Text)
        PrintLine(1, TAB(20), "3.角幅  mm                 Y1= " + TxtY1.Text)
        PrintLine(1, TAB(20), "4.角幅  mm                 Y2= " + TxtY2.Text)
        ' Print leaves the line open, so the (外径)/(内径) tag lands on the same line as D.
        Print(1, TAB(20), "5.円筒口径mm                D= " + TxtD.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "6.高さ  mm                  H= " + TxtH.Text)
        PrintLine(1, TAB(20), "7.口径分割数                S= " + TxtS.Text)
        PrintLine(1, TAB(20), "8.板厚                      T= " + TxtT.Text)

        PrintLine(1, TAB(20), "・辺の長さ　mm              X= " + Format(X, "####0.0"))
        PrintLine(1, TAB(48), "Y= " + Format(Y, "####0.0"))
        PrintLine(1)
        ' Areas are mm² divided by 100 for cm²; weights are divided by 1000 under a kg label.
        PrintLine(1, TAB(20), "・円筒展開面積 cm2      Area1= " + Format(Area1 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth1= " + Format(ZM1 / 1000, "####0.##") + "(" + MateN + ")")
        PrintLine(1, TAB(20), "・角錐展開面積 cm2      Area2= " + Format(Area2 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth2= " + Format(ZM0 / 1000, "####0.##") + "(" + MateN + ")")
        PrintLine(1)

        PrintLine(1, TAB(20), "＊円筒部データ")
        PrintLine(1, TAB(20), " No.", TAB(30), "x (mm) y (mm)")
        For CC = 0 To Sepa
            Print(1, TAB(20), Format(CC, "##0"))
            PrintLine(1, TAB(30), Format(LENG(0, CC), "####0.0"), TAB(50), Format(WIDE(0, CC), "####0.0"))
        Next CC
        PrintLine(1)
        PrintLine(1, TAB(20), "＊角錐部データ")
        PrintLine(1, TAB(20), " No.", TAB(30), "x (mm) y (mm)")
        ' Face points start at index 2, so the base corners are left out; labels read face-point,
        ' e.g. 1-1 for face 0's first section point.
        For k = 0 To 3
            For CC = 2 To Sepa / 4 + 2
                Print(1, TAB(20), Format(k + 1, "#0") & "-" & Format(CC - 1, "##0"))
                PrintLine(1, TAB(30), Format(LENG_D(k, CC), "####0.0"), TAB(50), Format(WIDE_D(k, CC), "####0.0"))
            Next CC
        Next k

        FileClose(1)
        Call Print_C()
        ' Set after the report and Print_C, so Button3_Click sees 1 only for a finished
        ' calculation.
        Module1.CC = 1

        ' Records the form name and inputs: after two header values and the two radio states come
        ' index/value pairs 0-7 for X1, X2, Y1, Y2, D, H, S and T, the same numbering
        ' FEnkaku_Activated uses.
        FileOpen(1, Pathf + "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FEnkaku")
        PrintLine(1, 1)
        PrintLine(1, 8)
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
        PrintLine(1, TxtD.Text)
        PrintLine(1, 5)
        PrintLine(1, TxtH.Text)
        PrintLine(1, 6)
        PrintLine(1, TxtS.Text)
        PrintLine(1, 7)
        PrintLine(1, TxtT.Text)
        FileClose(1)
        File_S = 1

        Exit Sub

' Any runtime error in the calculation, and the NaN case, ends here with a message and focus on
' X1; Module1.CC keeps whatever value it had.
Err_Keijou:
        Call Err_Message(Err.Number)
        TxtX1.Focus()

    End Sub

#Region "電卓"
    Private Sub Label1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label1.Click
        ' Each label hands its box to the calculator: Index takes the box's TabIndex and Cald its
        ' text, and FEnkaku_Activated writes Cald back into the box matched by Index, so the 0-7
        ' cases there rely on TabIndex 0 for X1 through 7 for T.
        Index = TxtX1.TabIndex
        Cald = TxtX1.Text
        Call Calc()
    End Sub

    Private Sub Label2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label2.Click
        Index = TxtX2.TabIndex
        Cald = TxtX2.Text
        Call Calc()
    End Sub

    Private Sub Label3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label3.Click
        Index = TxtY1.TabIndex
        Cald = TxtY1.Text
        Call Calc()

    End Sub
    Private Sub Label11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label11.Click
        Index = TxtY2.TabIndex
        Cald = TxtY2.Text
        Call Calc()

    End Sub

    Private Sub Label10_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label10.Click
        Index = TxtD.TabIndex
        Cald = TxtD.Text
        Call Calc()
    End Sub

    Private Sub Label6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label6.Click
        Index = TxtH.TabIndex
        Cald = TxtH.Text
        Call Calc()

    End Sub

    Private Sub Label7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Call Calc()

    End Sub

    Private Sub Label4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Call Calc()

    End Sub

    Private Sub FEnkaku_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        ' Runs on every activation; resetting Index to 99 at the end matches no case, so fields
        ' change only on the first activation after Index was set. Case 8 restores both radio
        ' buttons from Cald and Caldr.
        Select Case Index
            Case 0
                TxtX1.Text = Cald
                TxtX1.Focus()
            Case 1
                TxtX2.Text = Cald
                TxtX2.Focus()
            Case 2
                TxtY1.Text = Cald
                TxtY1.Focus()
            Case 3
                TxtY2.Text = Cald
                TxtY2.Focus()
            Case 4
                TxtD.Text = Cald
                TxtD.Focus()
            Case 5
                TxtH.Text = Cald
                TxtH.Focus()
            Case 6
                TxtS.Text = Cald
                TxtS.Focus()
            Case 7
                TxtT.Text = Cald
                TxtT.Focus()
            Case 8

                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
        End Select
        Cald = 0
        Index = 99
    End Sub
#End Region

#Region "計算式"
    Private Sub TxtS_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtS.LostFocus

        ' The entry goes through Go_Calc in the shared Atai and comes back as the box text before
        ' Scheck is read from it and checked by TxtS_Check.
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        ' An entry, empty or not, that leaves Scheck at 0 is refused: focus returns to TxtS and the
        ' TxtSg default is put back.
        If Scheck = 0 Then          'S
            Me.TxtS.Focus()
            TxtS.Text = TxtSg
            Exit Sub
        End If


    End Sub
    Private Sub TxtD_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtD.LostFocus

        ' Each LostFocus handler from here on passes its box through Go_Calc in the shared Atai
        ' and writes the result back; only TxtS adds a check.
        Atai = TxtD.Text
        Call Go_Calc()
        TxtD.Text = Atai

    End Sub
    Private Sub TxtH_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtH.LostFocus

        Atai = TxtH.Text
        Call Go_Calc()
        TxtH.Text = Atai
    End Sub
    Private Sub TxtT_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtT.LostFocus

        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai
    End Sub
    Private Sub TxtX1_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtX1.LostFocus

        Atai = TxtX1.Text
        Call Go_Calc()
        TxtX1.Text = Atai

    End Sub
    Private Sub TxtX2_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtX2.LostFocus

        Atai = TxtX2.Text
        Call Go_Calc()
        TxtX2.Text = Atai


    End Sub
    Private Sub TxtY1_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtY1.LostFocus

        Atai = TxtY1.Text
        Call Go_Calc()
        TxtY1.Text = Atai


    End Sub
    Private Sub TxtY2_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtY2.LostFocus

        Atai = TxtY2.Text
        Call Go_Calc()
        TxtY2.Text = Atai

    End Sub
#End Region

#Region "メッセージ表示"
    Private Sub FEnkaku_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' MFlag picks the help text Go_Massage places in Massage: 9 for the form, 2 for most
        ' boxes, 3 for X1 and Y1, 1 for labels, 5 for the picture.
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtD_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtD.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtH_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtS_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtT_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtX1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtX1.MouseMove
        MFlag = 3
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtX2_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtX2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtY1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtY1.MouseMove
        MFlag = 3
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtY2_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtY2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label1_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label1.GotFocus
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1

        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label2_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1

        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label3_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1

        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label4_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1

        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label7_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1

        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label6_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        MFlag = 1

        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label10_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseMove
        MFlag = 1

        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label11_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseMove
        MFlag = 1

        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
#End Region

#Region "形状確認"
    ''' <summary>
    ''' Builds a plan view for checking the shape: the rectangle 0..X1+X2 by 0..Y1+Y2, the opening
    ''' as circles of diameter D and D − 2T centred at (X1, Y1), and four lines from the corners
    ''' toward the circle. Fk is hidden while the shared arrays are replaced and shown again at the
    ''' end.
    ''' </summary>
    Private Sub KEIJYOU()
        '************************************
        '             サブルーチン
        '************************************
        Dim Lw, Sc, Lsr, Te, Dc As Double
        Dim Zxs_L, Zxs_R, Zxe_R, Zxe_L As Double
        Dim Zys_U, Zys_D, Zye_D, Zye_U As Double
        Dim CC As Short


        Fk.Hide()

        ReDim X1(0, 7), X2(0, 7), Y1(0, 7), Y2(0, 7)
        ReDim Xa(1), Ya(1), W(1), H(1)
        ReDim Startangle(1), Sweepangle(1)
        Te = Val(TxtT.Text)             '板圧
        Hight = Val(TxtH.Text)
        Lsr = Val(TxtX1.Text)           '冷凍側
        Sc = Val(TxtY1.Text)            '冷凍側
        Lw = Val(TxtX2.Text)            'リンド側
        Dc = Val(TxtY2.Text)            'リンド側
        D = Val(TxtD.Text)
        Red = 1
        ' Zxe_L and Zye_U become the overall width and height, adding any overhang of the circle
        ' past the left or top. X1 = 100, X2 = 150, D = 300: the circle spans −50..250, so the
        ' width is 50 + 250 = 300.
        Zxs_L = Lsr - (D / 2)
        Zxs_R = Lsr + (D / 2)
        Zxe_R = Lsr + Lw
        Zys_U = Sc - (D / 2)
        Zys_D = Sc + (D / 2)
        Zye_D = Sc + Dc
        If Zxe_R > Zxs_R Then
            If Zxs_L < 0 Then
                Zxe_L = -Zxs_L + Zxe_R
            Else
                Zxe_L = Zxe_R
            End If
        Else
            If Zxs_L < 0 Then
                Zxe_L = -Zxs_L + Zxs_R
            Else
                Zxe_L = Zxs_R
            End If
        End If
        If Zye_D > Zys_D Then
            If Zys_U < 0 Then
                Zye_U = -Zys_U + Zye_D
            Else
                Zye_U = Zye_D
            End If
        Else
            If Zys_U < 0 Then
                Zye_U = -Zys_U + Zys_D
            Else
                Zye_U = Zys_D
            End If
        End If

        ' With H = 0 Red stays 1; otherwise the larger extent over 250 sets it, e.g. 300 gives
        ' 1.2.
        If Hight <> 0 Then
            If Zxe_L > Zye_U Then
                Red = Zxe_L / 250
            Else
                Red = Zye_U / 250
            End If
        End If

        Kaiten = 0

        Xa(0) = Lsr - (D / 2)
        Ya(0) = Sc - (D / 2)
        W(0) = D
        H(0) = D
        Startangle(0) = 0
        Sweepangle(0) = 360
        Xa(1) = Lsr - (D / 2) + Te
        Ya(1) = Sc - (D / 2) + Te
        W(1) = D - (2 * Te)
        H(1) = D - (2 * Te)
        Startangle(1) = 0
        Sweepangle(1) = 360

        X1(0, 0) = 0.0
        Y1(0, 0) = Sc + Dc
        X2(0, 0) = Lsr + Lw
        Y2(0, 0) = Sc + Dc
        X1(0, 1) = X1(0, 0)
        Y1(0, 1) = 0.0
        X2(0, 1) = X2(0, 0)
        Y2(0, 1) = Y1(0, 1)
        X1(0, 2) = X1(0, 0)
        Y1(0, 2) = Y1(0, 0)
        X2(0, 2) = X1(0, 1)
        Y2(0, 2) = Y1(0, 1)
        X1(0, 3) = X2(0, 0)
        Y1(0, 3) = Y2(0, 0)
        X2(0, 3) = X2(0, 1)
        Y2(0, 3) = Y2(0, 1)
        X1(0, 4) = X1(0, 0)
        Y1(0, 4) = Y1(0, 0)
        ' Entries 4-7 run from each rectangle corner to where the line from the centre toward that
        ' corner meets the circle: for corner (0, Y1+Y2) the direction is (−X1, +Y2), hence the
        ' angle atan(Y2/X1).
        X2(0, 4) = Lsr - (D / 2 * Cos(Atan(Dc / Lsr)))
        Y2(0, 4) = Sc + (D / 2 * Sin(Atan(Dc / Lsr)))
        X1(0, 5) = X1(0, 1)
        Y1(0, 5) = Y1(0, 1)
        X2(0, 5) = Lsr - (D / 2 * Cos(Atan(Sc / Lsr)))
        Y2(0, 5) = Sc - (D / 2 * Sin(Atan(Sc / Lsr)))
        X1(0, 6) = X2(0, 0)
        Y1(0, 6) = Y2(0, 0)
        X2(0, 6) = Lsr + (D / 2 * Cos(Atan(Dc / Lw)))
        Y2(0, 6) = Sc + (D / 2 * Sin(Atan(Dc / Lw)))
        X1(0, 7) = X2(0, 1)
        Y1(0, 7) = Y2(0, 1)
        X2(0, 7) = Lsr + (D / 2 * Cos(Atan(Sc / Lw)))
        Y2(0, 7) = Sc - (D / 2 * Sin(Atan(Sc / Lw)))


        ' When the circle pokes past x = 0 or y = 0, every line and both circles shift by the
        ' overhang so the drawing starts at the origin.
        If Zxs_L < 0 Then
            For CC = 0 To 7
                X1(0, CC) = X1(0, CC) - Zxs_L
                X2(0, CC) = X2(0, CC) - Zxs_L
            Next CC
            Xa(0) = Xa(0) - Zxs_L
            Xa(1) = Xa(1) - Zxs_L
        End If
        If Zys_U < 0 Then
            For CC = 0 To 7
                Y1(0, CC) = Y1(0, CC) - Zys_U
                Y2(0, CC) = Y2(0, CC) - Zys_U
            Next CC
            Ya(0) = Ya(0) - Zys_U
            Ya(1) = Ya(1) - Zys_U

        End If

        ' As in the calculation, the counts equal the highest filled index: two circles (0..1) and
        ' eight lines (0..7).
        ArcCount = 1
        PicCount = 0
        LineCount = 7
        Fk.Show()
    End Sub


    Private Sub PictureBox1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
        CC = 0  ' The preview has taken the pattern's arrays: ﾃﾞｰﾀ出力 waits for the next 計算.
    End Sub
    Private Sub PictureBox1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5        '電卓
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub
#End Region

End Class
