''' <summary>
''' Holds a copy of the report in RichTextBox1; Keijyou_C and Print_C show and hide it at once.
''' </summary>
Public Class FANSOUT
End Class
