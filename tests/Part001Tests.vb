Imports Xunit

Public Class Part001Tests

    <Fact>
    Sub ClosesTheRowThat005OpenedForP422AndFreesTheSlot()
        Dim batch As String = "T1-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim start As Object = Part(5)
        start.YRD_25 = "P422"
        start.YRD_27 = batch
        start.YRD_28 = "16"
        start.YRD_29 = "5"
        start.YRD_37 = 1000
        Assert.Empty(Load(start))
        Dim close As Object = Part(1)
        close.MFM_NO_P31 = start.MFM_NO_P31
        close.TANK_NO_P31 = start.TANK_NO_P31
        close.SET_P31 = start.SET_P31
        close.GECEN_MIK_P31 = 980
        close.SAYFA_NO = 2
        Assert.Empty(Load(close))
        Dim row As Object() = Sql("SELECT [Transfer_Kg], [DateTime_Son] FROM Table1 WHERE [Harman_No] = @p0", batch)
        Assert.Equal(980, row(0))
        Assert.IsType(Of Date)(row(1))
        Assert.True(close.ENABLE_P31)
        Assert.Equal({0, 0, 0}, {CInt(close.MFM_NO_P31), CInt(close.TANK_NO_P31), CInt(close.SET_P31)})
        Assert.Equal({"YOK", "YOK"}, {close.YRD_13, close.YRD_31})
    End Sub

    <Fact>
    Sub WithNoOpenRowTheSlotIsStillFreedAndOnlyPage2ClearsTheTankFlags()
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
