' Does the plant-control runtime's part for one script: loads a part's DralaLio.dll, creates
' DralaLio.MainClass, writes the tags given as FIELD=VALUE into its public fields, calls Load and
' prints each public field whose value Load changed.
Imports System.Globalization
Imports System.Reflection

Module Host

    Function Main(args As String()) As Integer
        If args.Length = 0 Then
            Console.Error.WriteLine("usage: Host.exe <path of a part's DralaLio.dll> [FIELD=VALUE ...]")
            Return 2
        End If
        Dim part As Object = Activator.CreateInstance(Assembly.LoadFile(IO.Path.GetFullPath(args(0))).GetType("DralaLio.MainClass", True))
        Dim fields As FieldInfo() = part.GetType().GetFields()
        For Each arg As String In args.Skip(1)
            Dim cut As Integer = arg.IndexOf("="c)
            Dim field As FieldInfo = part.GetType().GetField(arg.Substring(0, cut))
            If field Is Nothing Then
                Console.Error.WriteLine("no public field " & arg.Substring(0, cut))
                Return 2
            End If
            field.SetValue(part, Convert.ChangeType(arg.Substring(cut + 1), field.FieldType, CultureInfo.InvariantCulture))
        Next
        Dim before As Object() = fields.Select(Function(f) f.GetValue(part)).ToArray()
        part.Load()
        For i As Integer = 0 To fields.Length - 1
            Dim now As Object = fields(i).GetValue(part)
            If Not Equals(now, before(i)) Then Console.WriteLine(fields(i).Name & "=" & Convert.ToString(now))
        Next
        Return 0
    End Function

End Module
