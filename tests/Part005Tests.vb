Imports Xunit

''' <summary>
''' Checks part 5, which logs a request as a new Table1 row with LastValue one above the highest. It
''' then loads the pump's slot with meter, tank and set, sets START and clears ENABLE.
''' </summary>
Public Class Part005Tests

    Private Shared Function Transfer(pump As String, batch As String, meter As String) As Object
        Dim start As Object = Part(5)
        start.YRD_25 = pump
        start.YRD_27 = batch
        start.YRD_28 = meter
        start.YRD_29 = "5"
        start.YRD_37 = 700
        Return start
    End Function

    <Fact>
    Sub LogsTheTransferAndStartsThePumpsSlot()
        Dim batch As String = "T5-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim highest As Integer = CInt(Val(Sql("SELECT max(LastValue) FROM Table1")(0).ToString()))
        Dim start As Object = Transfer("P401", batch, "3")
        Assert.Empty(Load(start))
        ' Meter 3 and tank 5 are stored as S403 and B5, the codes part 3 shows.
        Assert.Equal({highest + 1, "P401", "S403", "B5", 700}, Sql("SELECT [LastValue], [Pompa_No], [Sayac_No], [Tank_No], [Talep_Kg] FROM Table1 WHERE [Harman_No] = @p0", batch))
        Assert.True(start.START_P2)
        Assert.False(start.ENABLE_P2)
        Assert.Equal({3, 5, 700}, {CInt(start.MFM_NO_P2), CInt(start.TANK_NO_P2), CInt(start.SET_P2)})
    End Sub

    <Fact>
    Sub AnUnknownPumpStartsNoSlot()
        Dim start As Object = Transfer("P999", "T5-unknown", "3")
        Assert.Empty(Load(start))
        ' P999 matches none of the 36 slots, so no START may be set, and Load still reports
        ' nothing.
        For slot As Integer = 1 To 36
            Assert.False(CallByName(start, "START_P" & slot, CallType.Get))
        Next
    End Sub

    <Fact>
    Sub AMeterCodeThatIsNoNumberLeavesTheSlotStopped()
        Dim start As Object = Transfer("P401", "T5-letters", "x")
        start.ENABLE_P2 = True
        ' A meter of "x" gives two messages and leaves slot 2 as it was, with ENABLE still set.
        Assert.Equal(2, Load(start).Count)
        Assert.False(start.START_P2)
        Assert.True(start.ENABLE_P2)
    End Sub

    <Fact>
    Sub AMeterCodeAbove255WritesNoRowButStillStartsTheSlot()
        Dim batch As String = "T5-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim start As Object = Transfer("P401", batch, "300")
        ' Meter 300 makes the row fail with an overflow, yet slot 2 is still loaded with 300 and
        ' started.
        Assert.Equal({New OverflowException().Message}, Load(start))
        Assert.Null(Sql("SELECT [LastValue] FROM Table1 WHERE [Harman_No] = @p0", batch))
        Assert.True(start.START_P2)
        Assert.Equal(300, CInt(start.MFM_NO_P2))
    End Sub

End Class
