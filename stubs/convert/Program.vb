''' <summary>
''' Stand-in for convert.exe, the outside converter that bankin starts after a data output when
''' Outp_d is set (DXFKakidashi), with the DXF file and the plate thickness. It reads the DXF and
''' reports the entities of its ENTITIES section and the thickness, on the console and in a
''' .txt file beside the DXF; it exits 1 when the file is missing.
''' </summary>
Module Program
    Function Main(ByVal Args() As String) As Integer
        If Args.Length = 0 OrElse Not IO.File.Exists(Args(0)) Then
            Console.Error.WriteLine("convert: no such file: " & String.Join(" ", Args))
            Return 1
        End If
        Dim Lines() As String = IO.File.ReadAllLines(Args(0))
        Dim Counts As New SortedDictionary(Of String, Integer)
        Dim InEntities As Boolean = False
        ' A DXF is a list of pairs: a group code line, then its value line.
        For I As Integer = 0 To Lines.Length - 2 Step 2
            Dim Code As String = Lines(I).Trim(), Value As String = Lines(I + 1).Trim()
            If Code = "2" Then InEntities = (Value = "ENTITIES")
            If Code = "0" And Value = "ENDSEC" Then InEntities = False
            If InEntities And Code = "0" Then
                If Not Counts.ContainsKey(Value) Then Counts(Value) = 0
                Counts(Value) += 1
            End If
        Next
        Dim Report As New Text.StringBuilder
        Report.AppendLine("file: " & Args(0))
        Report.AppendLine("thickness: " & If(Args.Length > 1, Args(1), ""))
        For Each Entity In Counts
            Report.AppendLine(Entity.Key & ": " & Entity.Value)
        Next
        Console.Write(Report)
        IO.File.WriteAllText(IO.Path.ChangeExtension(Args(0), ".txt"), Report.ToString())
        Return 0
    End Function
End Module
