''' <summary>
''' Draws, at a scale of one over Red, the arcs and line segments held in shared arrays, and hides
''' itself to show F2 when clicked, so the arrays must be filled before painting.
''' </summary>
Public Class FTenkaizu1

    Private Sub FTenkaizu1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Me.Hide()
        F2.Show()
    End Sub

    Private Sub FTenkaizu1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        Dim PenBlue As New Pen(System.Drawing.Color.Blue)

        Dim I, J As Short
        Dim X_A, Y_A, W_A, H_A, X_1, Y_1, X_2, Y_2 As Single

        '弧
        For J = 0 To ArcCount
            ' Each coordinate is divided by Red, so Xa of 200 with Red of 10 draws at 20 pixels;
            ' ArcCount is the last index and is included in the loop.
            X_A = Xa(J) / Red
            Y_A = Ya(J) / Red
            W_A = W(J) / Red
            H_A = H(J) / Red
            ' The last argument is the sweep, so Sweepangle holds an end angle: start 30 and end
            ' 120 give a 90 degree arc.
            e.Graphics.DrawArc(PenBlue, X_A, Y_A, W_A, H_A, Startangle(J), Sweepangle(J) - Startangle(J))
        Next

        '扉
        For I = 0 To PicCount
            For J = 0 To LineCount
                ' On piece 0 only, the segments at Flag1 + 1 and Flag2 + 1 are skipped; every
                ' other piece draws all its segments.
                If Not ((J = Flag1 + 1 Or J = Flag2 + 1) And I = 0) Then '各部ワーク
                    X_1 = X1(I, J) / Red
                    Y_1 = Y1(I, J) / Red
                    X_2 = X2(I, J) / Red
                    Y_2 = Y2(I, J) / Red
                    e.Graphics.DrawLine(PenBlue, X_1, Y_1, X_2, Y_2) ' ベクトル描画
                End If
            Next J
        Next I

        PenBlue.Dispose()
    End Sub

    Private Sub FTenkaizu1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

End Class
