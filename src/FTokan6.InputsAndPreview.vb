' Collects the inputs of one roll-and-bar pattern (D1, D2, C, H, J, K, S, T) in text boxes and,
' when the picture is clicked, turns them into an eleven-segment line drawing that Fk displays.
' Each label click sends its box to the shared calculator through Index and Cald, and
' FTokan6_Activated writes the result back when this form is active again. Leaving a box passes
' its text through the shared Atai and Go_Calc, and S gets an extra check through Scheck. Hovering
' sets MFlag so that Go_Massage can place help text in TxtMassage. KEIJYOU writes the geometry
' into the shared X1, Y1, X2 and Y2 arrays and the counters while Fk is hidden.
Option Explicit On
Imports System.Drawing.Drawing2D

Partial Public Class FTokan6
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CB is set by KEIJYOU to the whole part of K times the area of a circle of diameter D2,
    ''' divided by D1, and is then used as the gap between the two slanted lines of the drawing.
    ''' </summary>
    Friend CA, CB As Double
    Friend dCount(5), dCount4, dCount5 As Short

    Friend WithEvents TxtC As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TxtS As System.Windows.Forms.TextBox
    Friend WithEvents TxtD1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtH As System.Windows.Forms.TextBox
    Friend WithEvents TxtJ As System.Windows.Forms.TextBox
    Friend WithEvents TxtD2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtK As System.Windows.Forms.TextBox
    Friend WithEvents TxtMassage As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents TxtT As System.Windows.Forms.TextBox

    ''' <summary>
    ''' The picture is loaded from a file under the shared Path. S and T start from the shared
    ''' defaults TxtSg and TxtTg, and the S check below also falls back to TxtSg.
    ''' </summary>
    Private Sub FTokan5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        PictureBox1.Image = Image.FromFile(Path & "manual/tokan6.gif")

        TxtS.Text = TxtSg
        TxtT.Text = TxtTg


    End Sub

    ''' <summary>
    ''' Image.FromFile keeps its file open until the image is disposed, so the picture is released
    ''' here when the form closes.
    ''' </summary>
    Private Sub FTokan6_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If PictureBox1.Image IsNot Nothing Then
            PictureBox1.Image.Dispose()
            PictureBox1.Image = Nothing
        End If
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Index = TxtD1.TabIndex
        Cald = TxtD1.Text
        Calc()   ''計算機呼び出し　「D1」

    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Index = TxtC.TabIndex
        Cald = TxtC.Text
        Calc()  ''計算機呼び出し　「C」

    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Calc()   ''計算機呼び出し　「S」

    End Sub

    Private Sub Label4_Click(sender As Object, e As EventArgs)

        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Calc()   ''計算機呼び出し　「T」

    End Sub


    ''' <summary>
    ''' Runs when the calculator hands control back. Index holds the TabIndex of the box that was
    ''' sent, so each Case number must equal that box's TabIndex in the designer, or the result
    ''' lands in the wrong box.
    ''' </summary>
    Private Sub FTokan6_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated

        Select Case Index

            Case 0  'D1

                TxtD1.Text = Cald
                TxtD1.Focus()

            Case 1  'D2

                TxtD2.Text = Cald
                TxtD2.Focus()

            Case 2  'C

                TxtC.Text = Cald
                TxtC.Focus()

            Case 3  'H

                TxtH.Text = Cald
                TxtH.Focus()

            Case 4  'J

                TxtJ.Text = Cald
                TxtJ.Focus()

            Case 5  'K

                TxtK.Text = Cald
                TxtK.Focus()

            Case 6  'S

                TxtS.Text = Cald
                TxtS.Focus()

            Case 7  'T

                TxtT.Text = Cald
                TxtT.Focus()

            Case 8
                ''ラジオボタン
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr

        End Select

        ' Index 99 matches no Case, so a later activation, such as switching back from another
        ' window, leaves every box alone.
        Cald = "0"
        Index = 99

    End Sub

    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Atai = TxtS.Text
        Go_Calc()
        TxtS.Text = Atai

        Scheck = Val(TxtS.Text)
        TxtS_Check()

        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If

    End Sub

    Private Sub TxtC_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Atai = TxtC.Text
        Go_Calc()
        TxtC.Text = Atai
    End Sub

    Private Sub TxtD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Atai = TxtD1.Text
        Go_Calc()
        TxtD1.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Atai = TxtT.Text
        Go_Calc()
        TxtT.Text = Atai
    End Sub

    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        '閉じる
        Me.Close()
    End Sub

    ''' <summary>
    ''' The text goes through the shared Atai into Go_Calc and back, so whatever Go_Calc leaves in
    ''' Atai replaces what was typed. The other LostFocus handlers below work the same way.
    ''' </summary>
    Private Sub TxtH_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus
        Atai = TxtH.Text
        Go_Calc()
        TxtH.Text = Atai
    End Sub

    ''' <summary>
    ''' Hover help: MFlag chooses the message that Go_Massage puts in Massage. Input boxes use 2,
    ''' labels use 1, the picture uses 5 and the form background uses 9.
    ''' </summary>
    Private Sub TxtH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' H and J exclude each other, so a positive H sets J to 0. That assignment raises
    ''' TxtJ_TextChanged, but Val("0") is not above 0, so H is not cleared in turn and the pair does
    ''' not loop.
    ''' </summary>
    Private Sub TxtH_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.TextChanged
        If Val(TxtH.Text) > 0 Then TxtJ.Text = 0
    End Sub


    Private Sub TxtJ_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtJ.LostFocus
        Atai = TxtJ.Text
        Go_Calc()
        TxtJ.Text = Atai
    End Sub

    Private Sub TxtJ_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtJ.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtJ_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtJ.TextChanged
        If Val(TxtJ.Text) > 0 Then TxtH.Text = 0
    End Sub

    Private Sub TxtD1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus
        Atai = TxtD1.Text
        Go_Calc()
        TxtD1.Text = Atai
    End Sub

    Private Sub TxtD2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus
        Atai = TxtD2.Text
        Go_Calc()
        TxtD2.Text = Atai
    End Sub

    Private Sub TxtC_LostFocus1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC.LostFocus
        Atai = TxtC.Text
        Go_Calc()
        TxtC.Text = Atai
    End Sub

    Private Sub TxtS_LostFocus1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text
        Go_Calc()
        TxtS.Text = Atai

        ' Scheck is read again after TxtS_Check. An S that ends at 0, an empty one too, keeps the focus and
        ' falls back to TxtSg.
        Scheck = Val(TxtS.Text)
        TxtS_Check()

        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If


    End Sub

    Private Sub TxtT_LostFocus1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Go_Calc()
        TxtT.Text = Atai
    End Sub

    ''' <summary>
    ''' Sends D1 to the calculator by storing the box's TabIndex in Index and its text in Cald. The
    ''' other label clicks below do the same for their own boxes.
    ''' </summary>
    Private Sub Label1_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = TxtD1.TabIndex
        Cald = TxtD1.Text
        Calc()   ''計算機呼び出し　「D1」
    End Sub

    Private Sub Label11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label11.Click
        Index = TxtD2.TabIndex
        Cald = TxtD2.Text
        Calc()   ''計算機呼び出し　「D2」
    End Sub

    Private Sub Label6_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtC.TabIndex
        Cald = TxtC.Text
        Calc()  ''計算機呼び出し　「C」
    End Sub


    Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label9.Click
        Index = TxtH.TabIndex
        Cald = TxtH.Text
        Calc()  ''計算機呼び出し　「h」
    End Sub


    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click
        Index = TxtJ.TabIndex
        Cald = TxtJ.Text
        Calc()  ''計算機呼び出し　「j」
    End Sub

    Private Sub Label7_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Calc()   ''計算機呼び出し　「S」
    End Sub

    Private Sub Label4_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label18.Click
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Calc()   ''計算機呼び出し　「T」
    End Sub

    Private Sub TxtK_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtK.LostFocus
        Atai = TxtK.Text
        Go_Calc()
        TxtK.Text = Atai
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtK.TabIndex
        Cald = TxtK.Text
        Calc()   ''計算機呼び出し　「K」
    End Sub

    Private Sub FTokan6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        MFlag = 9 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtC_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage

    End Sub

    Private Sub TxtD1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage

    End Sub

    Private Sub TxtD2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage

    End Sub

    Private Sub TxtK_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtK.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage

    End Sub


    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage

    End Sub


    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage

    End Sub

    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage

    End Sub

    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage

    End Sub

    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage

    End Sub

    Private Sub Label5_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label5.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage

    End Sub


    Private Sub Label6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage

    End Sub


    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage

    End Sub


    Private Sub Label18_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label18.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage

    End Sub

    Private Sub Label11_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage

    End Sub

    ''' <summary>
    ''' Builds the preview geometry from the current inputs. It works in local coordinates with y
    ''' pointing up and at the roll-centre height D1/2, then shifts x by CS + Cp and flips y as 2*CS
    ''' - y. The results go into the shared segment arrays.
    ''' </summary>
    Private Sub KEIJYOU()


        ' Fk stays hidden while its shared arrays are rebuilt and is shown again only after every
        ' segment and counter has been set.
        Fk.Hide()

        Dim D1 As Double, D2 As Double, B As Double, H As Double, J As Double
        Dim X As Double, T As Double, K As Double, CS As Double
        Dim A0 As Double, B0 As Double, AH As Double, Rd As Double
        Dim Cp As Double, W1 As Double
        Dim CAN As Double

        D1 = Val(TxtD1.Text)
        D2 = Val(TxtD2.Text)
        B = Val(TxtC.Text)
        ' C is read in degrees and converted to radians for Math.Sin, Math.Cos and Math.Tan.
        T = B * 3.14159265358979 / 180
        H = Val(TxtH.Text)
        J = Val(TxtJ.Text)
        K = Val(TxtK.Text)


        ' Example: with D2 = 10, K = 1 and D1 = 20, CAN = 78.54 and CAN*K/D1 = 3.927, so CB = 3.
        CAN = 0.7853981633974475 * D2 ^ 2
        CB = Int(CAN * K / D1)    ''バランスの幅

        J = Val(TxtJ.Text)
        ' H = 0 means J was entered instead, and H is taken as J*sin T. For example, J = 10 at 30
        ' degrees gives H = 5.
        If H = 0 Then
            H = J * Math.Sin(T)
        End If
        ''W1 =幅
        W1 = CB * 1.5 + D1

        ' ReDim without Preserve discards the previous drawing. Segments 0 to 10 are filled below,
        ' and the single arc entry is a 100 by 100 box at the origin with zero sweep.
        ReDim X1(0, 10), X2(0, 10), Y1(0, 10), Y2(0, 10)
        ReDim Xa(0), Ya(0), W(0), Module1.H(0), Startangle(0), Sweepangle(0)

        Xa(0) = 0
        Ya(0) = 0
        W(0) = 100
        Module1.H(0) = 100
        Startangle(0) = 0
        Sweepangle(0) = 0
        ' Red is the larger of the horizontal reach and the vertical reach, divided by 200.
        ' Example: D1 = 20, D2 = 10, CB = 3, C = 45 and H = 10 give W1 = 24.5, a horizontal reach
        ' of 22.86 and a vertical reach of 23.54, so Red = 0.1177.
        Red = 1
        ''縮小率計算
        If W1 / 2 + H * Math.Cos(T) + D2 / 2 * Math.Sin(T) > D1 / 2 + H + D2 / 2 * Math.Cos(T) Then
            Red = (W1 / 2 + H * Math.Cos(T) + D2 / 2 * Math.Sin(T)) / 200
        Else
            Red = (D1 / 2 + H + D2 / 2 * Math.Cos(T)) / 200
        End If

        ' CS = 125*Red is the drawing origin, so in the example above CS = 14.71 and the bottom
        ' edge sits at y = 29.42.
        CS = 125 * Red

        ' A C of 0 makes Math.Tan(T) zero, so the Double divisions below produce infinities or NaN
        ' rather than raising an error.
        A0 = Math.Tan(T)
        X = D1
        A1 = (H + D2 / 2 * Math.Cos(T)) / (CB / 2 + H / Math.Tan(T) - D2 / 2 * Math.Sin(T))
        B1 = (CB / 2 + D1 / 2 / Math.Tan(T)) * A1 + D1 / 2

        A2 = (H - D2 / 2 * Math.Cos(T)) / (H / Math.Tan(T) + D2 / 2 * Math.Sin(T) - CB / 2)
        B2 = D1 / 2 - (CB / 2 - D1 / 2 / Math.Tan(T)) * A2

        B0 = -Math.Tan(1.570796326794895 - T)
        AH = D1 + (H - D1 / 2) / Math.Sin(T) / Math.Sin(T)

        A = 0
        Rd = D1 / 2
        ' Cp centres the slanted part inside the rectangle. In the example it is (12.25 - 1.5)/2 =
        ' 5.375.
        Cp = (W1 / 2 - CB / 2) / 2

        '' 下部
        X1(0, 0) = CS - W1 / 2
        ' Segments 0 to 3 form a W1 by D1 rectangle centred on x = CS, with its bottom edge at y =
        ' 2*CS.
        Y1(0, 0) = 2 * CS
        X2(0, 0) = CS + W1 / 2
        Y2(0, 0) = 2 * CS

        ''ｷﾞｱｰ部
        X1(0, 1) = X1(0, 0)
        Y1(0, 1) = 2 * CS - D1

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

        '' ---- ③ ----　左下部  line-6
        X1(0, 4) = -CB / 2 - D1 / 2 / Math.Tan(T)
        Y1(0, 4) = D1 / 2

        X2(0, 4) = (AH - B1) / (A1 - B0)
        Y2(0, 4) = B0 * X2(0, 4) + AH

        X1(0, 4) = CS + Cp + X1(0, 4)
        Y1(0, 4) = 2 * CS - Y1(0, 4)
        X2(0, 4) = CS + Cp + X2(0, 4)
        Y2(0, 4) = 2 * CS - Y2(0, 4)

        '' ---- ④ ----　右下部  line-7
        X1(0, 5) = CB / 2 - D1 / 2 / Math.Tan(T)
        Y1(0, 5) = D1 / 2

        X2(0, 5) = (AH - B2) / (A2 - B0)
        Y2(0, 5) = B0 * X2(0, 5) + AH

        X1(0, 5) = CS + Cp + X1(0, 5)
        Y1(0, 5) = 2 * CS - Y1(0, 5)
        X2(0, 5) = CS + Cp + X2(0, 5)
        Y2(0, 5) = 2 * CS - Y2(0, 5)

        '' ---- ⑤ ----　中央左　line-8
        X1(0, 6) = X2(0, 4)
        Y1(0, 6) = Y2(0, 4)
        X2(0, 6) = X2(0, 5)
        Y2(0, 6) = Y2(0, 5)

        '' ---- ⑥ ----　中央右 line-9
        X1(0, 9) = (X - Rd) / (A - A0)
        Y1(0, 9) = A * X1(0, 9) + Rd

        X2(0, 9) = (AH - X) / (A0 - B0)
        Y2(0, 9) = B0 * X2(0, 9) + AH

        X1(0, 9) = CS + Cp + X1(0, 9)
        Y1(0, 9) = 2 * CS - Y1(0, 9)
        X2(0, 9) = CS + Cp + X2(0, 9)
        Y2(0, 9) = 2 * CS - Y2(0, 9)

        ''------　ライン連結線
        ' Line-11
        X1(0, 7) = X1(0, 4)

        Y1(0, 7) = Y1(0, 4)
        X2(0, 7) = X2(0, 9)
        Y2(0, 7) = Y2(0, 9)
        ' Line-12
        X1(0, 8) = X1(0, 5)

        Y1(0, 8) = Y1(0, 5)
        X2(0, 8) = X2(0, 9)
        Y2(0, 8) = Y2(0, 9)

        '' ROLL 中心マーク
        X1(0, 10) = X1(0, 0)
        ' The centre mark runs across the full rectangle width at local height D1/2.
        Y1(0, 10) = 2 * CS - D1 / 2

        X2(0, 10) = X2(0, 0)
        Y2(0, 10) = Y1(0, 10)

        ''カウント設定
        ArcCount = 0
        ' The counters are reset together with the arrays before Fk is shown again.
        DotCountr = 0
        PicCount = 0
        LineCount = 8
        DotCounts = 10

        Fk.Show()

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        KEIJYOU()
        CC = 0  ' The preview has taken the pattern's arrays: ﾃﾞｰﾀ出力 waits for the next 計算.
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5 : Go_Massage() : TxtMassage.Text = Massage
    End Sub


End Class
