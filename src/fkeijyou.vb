Public Class FKeijyou

    Private Sub FKeijyou_Click(sender As Object, e As EventArgs) Handles Me.Click

        Fk.Hide()
    End Sub

    Private Sub FKeijyou_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus

        Fk.Hide()
    End Sub

    Private Sub FKeijyou_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' An error anywhere in the handler jumps to L0, where Resume Next continues with the
        ' statement after the one that failed.
        On Error GoTo L0

        Dim MyPen As System.Drawing.Pen ' ペンオブジェクトの作成
        Dim PicNum As Short
        Dim LineNum As Short
        Dim ArcNum As Short
        Dim arcX, arcY, arcW, arcH As Single
        Dim x3, y3, x4, y4 As Single


        MyPen = New System.Drawing.Pen(System.Drawing.Color.Blue)

        For ArcNum = 0 To ArcCount
            arcX = Xa(ArcNum) / Red
            arcY = Ya(ArcNum) / Red
            arcW = W(ArcNum) / Red
            arcH = H(ArcNum) / Red

            ' Translating and then rotating by Kaiten turns each arc about its bounding-box
            ' corner; ResetTransform afterwards keeps the next arc from inheriting the transform.
            e.Graphics.TranslateTransform(arcX, arcY)
            e.Graphics.RotateTransform(Kaiten)
            ' Sweepangle holds an end angle, so start 30 and stored 120 draw a 90-degree sweep.
            e.Graphics.DrawArc(MyPen, 0, 0, arcW, arcH, Startangle(ArcNum), Sweepangle(ArcNum) - Startangle(ArcNum))
            e.Graphics.ResetTransform()
        Next

        'Kabe
        MyPen.DashStyle = System.Drawing.Drawing2D.DashStyle.DashDot
        ' ArcNum is now ArcCount + 1, so the dash-dot arcs start right after the solid ones.
        For ArcNum = ArcNum To DotCountr

            arcX = Xa(ArcNum) / Red
            arcY = Ya(ArcNum) / Red
            arcW = W(ArcNum) / Red
            arcH = H(ArcNum) / Red

            e.Graphics.TranslateTransform(arcX, arcY)
            e.Graphics.RotateTransform(Kaiten)
            e.Graphics.DrawArc(MyPen, 0, 0, arcW, arcH, Startangle(ArcNum), Sweepangle(ArcNum) - Startangle(ArcNum))
            e.Graphics.ResetTransform()
        Next

        MyPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid

        For PicNum = 0 To PicCount  'ＰｉｃｔｕｒｅＢｏｘ表示ループ

            ' The previous picture ended in dash-dot, so each picture resets to solid.
            MyPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid

            For LineNum = 0 To LineCount

                If (LineNum = Flag1 + 1 Or LineNum = Flag2 + 1) And PicNum = 0 Then Continue For
                '傾き
                x3 = X1(PicNum, LineNum) / Red
                y3 = Y1(PicNum, LineNum) / Red
                x4 = X2(PicNum, LineNum) / Red
                y4 = Y2(PicNum, LineNum) / Red
                e.Graphics.DrawLine(MyPen, x3, y3, x4, y4)
            Next

            'Kabe
            MyPen.DashStyle = System.Drawing.Drawing2D.DashStyle.DashDot

            ' LineNum resumes at LineCount + 1.
            For LineNum = LineNum To DotCounts

                If (LineNum = Flag1 + 1 Or LineNum = Flag2 + 1) And PicNum = 0 Then Continue For
                '傾き
                x3 = X1(PicNum, LineNum) / Red
                y3 = Y1(PicNum, LineNum) / Red
                x4 = X2(PicNum, LineNum) / Red
                y4 = Y2(PicNum, LineNum) / Red
                e.Graphics.DrawLine(MyPen, x3, y3, x4, y4)

            Next

        Next

        MyPen.Dispose()

L0:
        Resume Next
    End Sub

End Class
