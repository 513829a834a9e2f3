Imports Xunit

''' <summary>
''' Checks part 1, which closes slot 31's transfer while START_P31 is off. It writes the passed
''' amount and DateTime_Son into the batch's open P422 row, zeroes the slot's meter, tank and set
''' and sets ENABLE_P31. Only on page 2 does it also set YRD_13 and YRD_31 to YOK.
''' </summary>
Public Class Part001Tests

    <Fact>
    Sub ClosesTheRowThat005OpenedForP422AndFreesTheSlot()
        ' A fresh batch number keeps this test's rows apart from those other tests and earlier
        ' runs leave in the shared table.
        Dim batch As String = "T1-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim start As Object = Part(5)
        start.YRD_25 = "P422"
        start.YRD_27 = batch
        start.YRD_28 = "16"
        start.YRD_29 = "5"
        start.YRD_37 = 1000
        Dim close As Object = Part(1)
        close.GECEN_MIK_P31 = 980
        close.SAYFA_NO = 2
        ' Turkish regional settings write dates as day.month.year; 005 and 001 still log the times.
        InCulture("tr-TR", Sub()
                               Assert.Empty(Load(start))
                               ' Another pump's open row and a closed P422 row share the open row's LastValue.
                               Dim lastValue As String = Sql("SELECT [LastValue] FROM Table1 WHERE [Harman_No] = @p0", batch)(0).ToString()
                               Sql("INSERT INTO Table1([LastValue],[Harman_No],[Pompa_No]) VALUES(@p0,@p1,@p2)", lastValue, batch & "-other", "P401")
                               Sql("INSERT INTO Table1([LastValue],[Harman_No],[Pompa_No],[Transfer_Kg],[DateTime_Son]) VALUES(@p0,@p1,@p2,@p3,@p4)", lastValue, batch & "-other", "P422", "500", "1/1/2001 0:0:0")
                               ' Part 1 gets the slot fields exactly as part 5 left them after
                               ' starting the transfer.
                               close.MFM_NO_P31 = start.MFM_NO_P31
                               close.TANK_NO_P31 = start.TANK_NO_P31
                               close.SET_P31 = start.SET_P31
                               Assert.Empty(Load(close))
                           End Sub)
        ' Neither decoy row, although both share the LastValue, may take the 980 kg.
        Assert.Equal(0, Sql("SELECT count(*) FROM Table1 WHERE [Harman_No] = @p0 AND [Transfer_Kg] = @p1", batch & "-other", "980")(0))
        Dim row As Object() = Sql("SELECT [Transfer_Kg], [DateTime_Son] FROM Table1 WHERE [Harman_No] = @p0", batch)
        Assert.Equal(980, row(0))
        Assert.IsType(Of Date)(row(1))
        Assert.True(close.ENABLE_P31)
        Assert.Equal({0, 0, 0}, {CInt(close.MFM_NO_P31), CInt(close.TANK_NO_P31), CInt(close.SET_P31)})
        Assert.Equal({"YOK", "YOK"}, {close.YRD_13, close.YRD_31})
    End Sub

    <Fact>
    Sub WithNoOpenRowTheSlotIsStillFreedAndOnlyPage2ClearsTheTankFlags()
        ' Closing every open P422 row first leaves part 1 no row to update, whatever earlier tests
        ' left open.
        Sql("UPDATE Table1 SET [DateTime_Son] = @p0 WHERE [Pompa_No] = @p1 AND [DateTime_Son] IS NULL", "1/1/2001 0:0:0", "P422")
        Dim close As Object = Part(1)
        close.MFM_NO_P31 = 16
        close.SAYFA_NO = 1
        close.YRD_13 = "VAR"
        close.YRD_31 = "VAR"
        Assert.Empty(Load(close))
        Assert.True(close.ENABLE_P31)
        Assert.Equal(0, CInt(close.MFM_NO_P31))
        Assert.Equal({"VAR", "VAR"}, {close.YRD_13, close.YRD_31})
    End Sub

    <Fact>
    Sub WhileThePumpRunsNothingChanges()
        Dim close As Object = Part(1)
        close.START_P31 = True
        close.MFM_NO_P31 = 16
        close.SAYFA_NO = 2
        Assert.Empty(Load(close))
        Assert.False(close.ENABLE_P31)
        Assert.Equal(16, CInt(close.MFM_NO_P31))
        Assert.Null(close.YRD_13)
    End Sub

End Class
