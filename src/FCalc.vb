''' <summary>
''' The calculator that a label click opens (Calc). It shows Cald, takes a value or a formula,
''' and on OK leaves the value of Go_Calc in Cald for the calling form's Activated handler, which
''' writes it into the box whose TabIndex is Index.
''' </summary>
Public Class FCalc
    ' The form whose label was clicked: the one that holds the focus when the calculator opens.
    Private Caller As Form

    Private Sub FCalc_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        Caller = Nothing
        For Each F As Form In Application.OpenForms
            If F IsNot Me AndAlso F.ContainsFocus Then Caller = F
        Next
        TxtAtai.Text = Cald : TxtAtai.Focus()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Atai = TxtAtai.Text : Go_Calc() : Cald = Atai
        If Caller IsNot Nothing Then Kasseika(Caller) : Caller.Activate()
        Me.Hide()
    End Sub

    Private Sub FCalc_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then e.Cancel = True : Me.Hide()
    End Sub
End Class
