Imports System.Data.SqlClient
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Does the plant-control runtime's part for the tests: creates a part's DralaLio.MainClass from
''' its own DralaLio.dll, and calls Load while it answers each dialog that Load shows.
''' </summary>
Module Runtime

    Public Const Connection As String = "Server=(local)\DralaLio;uid=sa;pwd=YOUR_PASSWORD;database=Sayac_Database"

    Function Part(number As Integer) As Object
        Dim output As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Dim root As DirectoryInfo = output.Parent.Parent.Parent.Parent
        Dim dll As String = Path.Combine(root.FullName, $"00{number}_DralaLio", "src", "bin", output.Parent.Name, output.Name, "DralaLio.dll")
        Return Activator.CreateInstance(Assembly.LoadFile(dll).GetType("DralaLio.MainClass", True))
    End Function

    ''' <summary>Calls Load, answers every dialog with the given button and returns their captions.</summary>
    Function Load(part As Object, Optional answer As DialogResult = DialogResult.OK) As List(Of String)
        Dim captions As New List(Of String)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           captions.Add(dialog.Text)
                                           dialog.DialogResult = answer
                                       Next
                                   End Sub
            timer.Start()
            part.Load()
        End Using
        Return captions
    End Function

    ''' <summary>Runs the given steps under another culture, as on a plant computer set up for that region.</summary>
    Sub InCulture(name As String, steps As Action)
        Dim was As CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo(name)
        Try
            steps()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = was
        End Try
    End Sub

    ''' <summary>Runs SQL with @p0, @p1 … against the stand-in and returns the first row, if any.</summary>
    Function Sql(text As String, ParamArray values As Object()) As Object()
        Using db As New SqlConnection(Connection)
            db.Open()
            Dim command As New SqlCommand(text, db)
            For i As Integer = 0 To values.Length - 1
                command.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Using reader As SqlDataReader = command.ExecuteReader()
                If Not reader.Read() Then Return Nothing
                Dim row(reader.FieldCount - 1) As Object
                reader.GetValues(row)
                Return row
            End Using
        End Using
    End Function

End Module
