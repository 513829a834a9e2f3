Imports System.IO
Imports System.Text
Imports Xunit

''' <summary>
''' Checks part 6's daily report, which writes one line per Table1 row started on RAPOR_DATE,
''' optionally for one batch only. The test reads the file back as ¶-separated fields.
''' </summary>
Public Class Part006Tests

    Private Shared ReadOnly Day As New Date(2001, 2, 3)

    ''' <summary>
    ''' xUnit builds the class anew for each test, so every test starts from these four rows.
    ''' </summary>
    Sub New()
        Sql("DELETE FROM Table1 WHERE [DateTime] >= @p0 AND [DateTime] <= @p1", "2/2/2001 0:0:0", "2/4/2001 23:59:59")
        Dim insert As String = "INSERT INTO Table1([Harman_No],[Pompa_No],[Sayac_No],[Tank_No],[Talep_Kg],[Transfer_Kg],[DateTime],[DateTime_Son]) VALUES(@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7)"
        Sql(insert, "T6-A", "P401", "S403", "B5", "1000", "1050", "2/3/2001 10:00:00", "2/3/2001 11:00:00")
        ' The rows at 23:59:59 the day before and 00:00 the day after bound the day and must not
        ' appear.
        Sql(insert, "T6-A", "P401", "S403", "B5", "900", "900", "2/2/2001 23:59:59", "2/3/2001 01:00:00")
        Sql(insert, "T6-A", "P401", "S403", "B5", "800", "800", "2/4/2001 00:00:00", "2/4/2001 01:00:00")
        Sql("INSERT INTO Table1([Harman_No],[Pompa_No],[Sayac_No],[Tank_No],[Talep_Kg],[DateTime]) VALUES(@p0,@p1,@p2,@p3,@p4,@p5)", "T6-B", "P402", "S402", "B6", "500", "2/3/2001 23:59:59")
    End Sub

    Private Shared Function Report(batch As String) As String()
        Dim daily As Object = Part(6)
        daily.RAPOR_DATE = Day
        daily.RAPOR_HARMAN_NO = batch
        Assert.Empty(Load(daily))
        Return File.ReadAllLines("C:\Scada\Harmanlama_Sayac\DataGridView_1.Xml", Encoding.Default)
    End Function

    <Fact>
    Sub ReportsEachRowOfTheDayWithItsDifferenceAndOpenFlag()
        ' Turkish regional settings write the day as 03.02.2001, which the server would not read as text.
        InCulture("tr-TR", Sub()
                               ' The difference is Transfer_Kg minus Talep_Kg: 1050 − 1000 = 50,
                               ' and a missing transfer counts as 0, giving −500. The last field
                               ' is 1 while DateTime_Son is empty.
                               Assert.Equal({
                                   "1¶T6-A¶P401¶S403¶B5¶1000¶1050¶50¶" & CStr(Day.AddHours(10)) & "¶" & CStr(Day.AddHours(11)) & "¶0¶",
                                   "2¶T6-B¶P402¶S402¶B6¶500¶¶-500¶" & CStr(Day.AddSeconds(86399)) & "¶¶1¶"}, Report(""))
                           End Sub)
    End Sub

    <Fact>
    Sub ABatchNumberLimitsTheReportToThatBatch()
        Assert.Equal({"1¶T6-B¶P402¶S402¶B6¶500¶¶-500¶" & CStr(Day.AddSeconds(86399)) & "¶¶1¶"}, Report("T6-B"))
    End Sub

End Class
