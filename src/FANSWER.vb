''' <summary>
''' The result window: Keijyou_C and Print_C show the report of BANKIN.TMP in TextBox1.
''' </summary>
Public Class FANSWER
End Class
