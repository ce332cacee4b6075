''' <summary>
''' Draws the same shared arcs and segments as FTenkaizu1 at four times that scale, over a frame
''' from WakuSakuzu_C, and hides itself to show F1 when clicked.
''' </summary>
Public Class FTenkaizu2

    Private Sub FTenkaizu2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Me.Hide()
        F1.Show()

    End Sub

    Private Sub FTenkaizu2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        ' The frame is drawn first so the arcs and lines paint over it, and only when LENGXX is
        ' below 10000.
        If LENGXX < 10000 Then
            WakuSakuzu_C(LENGXX, WIDEXX, Red, e)
        End If

        Dim PenBlue As New Pen(System.Drawing.Color.Blue)

        Dim I, J As Short
        Dim X_A, Y_A, W_A, H_A, X_1, Y_1, X_2, Y_2 As Single

        '弧
        For J = 0 To ArcCount
            ' Dividing by Red and then multiplying by 4 gives four times the FTenkaizu1 size: Xa
            ' of 200 with Red of 10 lands at 80.
            X_A = Xa(J) / Red * 4
            Y_A = Ya(J) / Red * 4
            W_A = W(J) / Red * 4
            H_A = H(J) / Red * 4
            e.Graphics.DrawArc(PenBlue, X_A, Y_A, W_A, H_A, Startangle(J), Sweepangle(J) - Startangle(J))
        Next

        '扉
        For I = 0 To PicCount
            For J = 0 To LineCount
                ' This is the same skip rule as FTenkaizu1: on piece 0 the segments at Flag1 + 1
                ' and Flag2 + 1 are left out.
                If Not ((J = Flag1 + 1 Or J = Flag2 + 1) And I = 0) Then '各部ワーク
                    X_1 = X1(I, J) / Red * 4
                    Y_1 = Y1(I, J) / Red * 4
                    X_2 = X2(I, J) / Red * 4
                    Y_2 = Y2(I, J) / Red * 4
                    e.Graphics.DrawLine(PenBlue, X_1, Y_1, X_2, Y_2) ' ベクトル描画
                End If
            Next J
        Next I
        ' A new pen is created on every paint, so it is disposed here to release its GDI+ handle.
        PenBlue.Dispose()


    End Sub

    Private Sub FTenkaizu2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

End Class
