Public Class MainClass

    Public START_P31 As Boolean            'PANO MODÜLÜ ÇALIŞIYOR
    Public ENABLE_P31 As Boolean           'YAPILACAK İŞLEM VAR
    Public MFM_NO_P31 As System.UInt16
    Public TANK_NO_P31 As System.UInt16
    Public GECEN_MIK_P31 As System.UInt16
    Public SET_P31 As System.UInt16
    Public YRD_13 As String 'DEPO DOLMA MAKROSUNU KONTROL EDER
    Public YRD_31 As String 'DEPO DOLMA MAKROSUNU KONTROL EDER
    Public SAYFA_NO As System.UInt16                       'SAYFA NO

#Region "NOTLAR"
    'IMPORTS GEREKLİ DEĞİL
#End Region

    Public Sub Load()
        If START_P31 Then
            Exit Sub
        End If

        Dim conn As New SqlClient.SqlConnection       'SQL BAĞLANTI İSMİ
        Try

            conn.ConnectionString = "Server=(local)\DralaLio;uid=sa;pwd=<password>;database=Sayac_Database"              'BAĞLANTI PARAMETRELERİ BELİRLENİR.
            conn.Open()                                     'VERİ TABANI BAĞLANTISI AÇILIR.
            Dim command2 As SqlClient.SqlCommand
            Dim Komut2 As String
            Dim LastValue As String

            ' Picks the highest LastValue among this pump's records that have no end time yet.
            Komut2 = "SELECT  max(LastValue) FROM Table1 " _
            & "WHERE [DateTime_Son] is Null and [Pompa_No] = 'P422'"
            command2 = New SqlClient.SqlCommand(Komut2, conn)
            Try
                ' A failed lookup closes the connection and jumps past the update, but the batch
                ' state below is still reset.
                LastValue = CStr(command2.ExecuteScalar())
            Catch ex As Exception
                conn.Close()
                GoTo 1
            End Try

            Komut2 = "UPDATE Table1 SET [Transfer_Kg] = @TransferKg"
            Komut2 = Komut2 & ",[DateTime_Son] = @DateTimeSon"
            ' Only the open record of this pump is matched, with the same conditions as above.
            Komut2 = Komut2 & "  WHERE [Lastvalue] = @LastValue and [DateTime_Son] is Null and [Pompa_No] = 'P422'"

            command2 = New SqlClient.SqlCommand(Komut2, conn)
            command2.Parameters.AddWithValue("@TransferKg", CStr(GECEN_MIK_P31))
            ' The end time is sent as a date, so the server reads it whatever the current culture.
            command2.Parameters.AddWithValue("@DateTimeSon", Now)
            command2.Parameters.AddWithValue("@LastValue", LastValue)
            command2.ExecuteNonQuery()

            conn.Close()
        Catch ex As Exception
            MessageBox.Show(ex.ToString, ex.Message)
        Finally
            conn.Close()
        End Try
1:
        ' Reached after success and after any error alike.
        MFM_NO_P31 = 0
        TANK_NO_P31 = 0
        SET_P31 = 0
        ENABLE_P31 = True
        ' Tank-filling flags are cleared only when page 2 is shown.
        If (SAYFA_NO = 2) Then
            YRD_13 = "YOK"
            YRD_31 = "YOK"
        End If

    End Sub

End Class
