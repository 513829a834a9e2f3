' Reads one day's rows from Table1, optionally for a single Harman_No, and writes each row as a
' ¶-separated line to a fixed file. Callers set RAPOR_DATE and RAPOR_HARMAN_NO before calling
' Load, and an empty RAPOR_HARMAN_NO means no Harman_No filter. Each line holds a running row
' number, the eight columns, a computed difference after Transfer_Kg and a closing 0/1 flag.
Imports System.Windows.Forms

Public Class MainClass
    'Var
    Public RAPOR_DATE As Date
    Public RAPOR_HARMAN_NO As String
    Sub Load()
        Dim mySQLConnection As System.Data.SqlClient.SqlConnection
        mySQLConnection = New System.Data.SqlClient.SqlConnection
        Try

            mySQLConnection.ConnectionString = "Server=(local)\DralaLio;uid=sa;pwd=YOUR_PASSWORD;database=Sayac_Database"
            mySQLConnection.Open()


            Dim myCommand As System.Data.SqlClient.SqlCommand
            Dim myReader As System.Data.SqlClient.SqlDataReader
            Dim mySQLString As String

            ' The range runs from the day's midnight up to the next one and is sent as dates, so the
            ' server reads it whatever the current culture.
            Dim D_1 As Date = RAPOR_DATE.Date
            Dim D_2 As Date = D_1.AddDays(1)
            mySQLString = "SELECT [Harman_No],[Pompa_No],[Sayac_No],[Tank_No],[Talep_Kg],[Transfer_Kg],[DateTime],[DateTime_Son] From Table1 Where [DateTime] >= @D_1 and [DateTime] < @D_2"
            If RAPOR_HARMAN_NO <> "" Then
                mySQLString = mySQLString & " and [Harman_No] = @Harman_No"
            End If

            myCommand = New System.Data.SqlClient.SqlCommand(mySQLString, mySQLConnection)
            myCommand.Parameters.AddWithValue("@D_1", D_1)
            myCommand.Parameters.AddWithValue("@D_2", D_2)
            If RAPOR_HARMAN_NO <> "" Then
                myCommand.Parameters.AddWithValue("@Harman_No", RAPOR_HARMAN_NO)
            End If
            myReader = myCommand.ExecuteReader


            FileOpen(1, "C:\Scada\Harmanlama_Sayac\DataGridView_1.Xml", OpenMode.Output)

            Dim Sayac, N As Integer
            Dim Devam As Boolean
            While (myReader.Read())
                N += 1
                ' Only rows 1 to 1023 are written, and the 1024th read ends the loop.
                If N > 1023 Then Exit While
                Dim A As String = N & "¶"
                For Sayac = 0 To myReader.FieldCount - 1
                    A = A & myReader.Item(Sayac) & "¶"
                    ' After Transfer_Kg (index 5), Transfer_Kg minus Talep_Kg is inserted, so 98
                    ' and 100 give -2 and flag 0, while an empty Transfer_Kg with Talep_Kg 100
                    ' gives -100 and flag 1.
                    If Sayac = 5 Then
                        If myReader.Item(5).ToString <> "" Then
                            A = A & (myReader.Item(5) - myReader.Item(4)) & "¶"
                            Devam = False
                        Else
                            A = A & "-" & myReader.Item(4) & "¶"
                            Devam = True
                        End If
                    End If
                Next Sayac
                If Devam = False Then
                    A = A & 0 & "¶"
                Else
                    A = A & 1 & "¶"
                End If

                PrintLine(1, A)
            End While

            mySQLConnection.Close()

        Catch ex As Exception
            MessageBox.Show(ex.ToString, ex.Message)
        Finally
            mySQLConnection.Close()
        End Try
        Try
            ' File 1 is closed outside the query's Try, so it is released even after an error
            ' there, and any exception from closing is ignored.
            FileClose(1)
        Catch ex As Exception

        End Try
    End Sub
End Class
