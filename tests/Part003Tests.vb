Imports Xunit

''' <summary>
''' Checks part 3's dashboard, which sorts running slots into the S, Y, K and O groups by tank. The
''' groups begin at YRD_1, YRD_6, YRD_11 and YRD_16, and each entry is "pump &gt; meter &gt; tank"
''' with a Dolum flag.
''' </summary>
Public Class Part003Tests

    <Fact>
    Sub EveryLoadPlacesARunningPumpInTheFirstSlotOfItsGroup()
        Dim dashboard As Object = Part(3)
        dashboard.START_P2 = True
        dashboard.MFM_NO_P2 = 3
        dashboard.TANK_NO_P2 = 5
        dashboard.SET_P2 = 1000
        dashboard.GECEN_MIK_P2 = 400
        dashboard.DEBI_P2 = 12
        ' Three passes show that a repeated Load keeps the slot in the same first entry rather
        ' than moving or duplicating it.
        For pass As Integer = 1 To 3
            Assert.Empty(Load(dashboard))
            Assert.Equal("P401 > S403 > B5", dashboard.YRD_1)
            Assert.Equal(1000, CInt(dashboard.S_SET_1))
            Assert.Equal(400, CInt(dashboard.S_AKT_1))
            Assert.Equal(12, CInt(dashboard.S_DEBI_1))
            Assert.True(dashboard.S_Dolum_1)
            Assert.False(dashboard.S_Dolum_2)
        Next
    End Sub

    ''' <summary>
    ''' The meter number equals the slot number here, so slot 27's meter has no name and shows YOK.
    ''' </summary>
    Private Shared Sub Run(dashboard As Object, pump As Integer, tank As Integer)
        CallByName(dashboard, "START_P" & pump, CallType.Let, True)
        CallByName(dashboard, "TANK_NO_P" & pump, CallType.Let, tank)
        CallByName(dashboard, "MFM_NO_P" & pump, CallType.Let, pump)
    End Sub

    <Fact>
    Sub RunningPumpsLandInTheirColourGroupsInAscendingOrder()
        Dim dashboard As Object = Part(3)
        Run(dashboard, 27, 5)
        Run(dashboard, 1, 32)
        Run(dashboard, 4, 33)
        Run(dashboard, 2, 15)
        Run(dashboard, 5, 1)
        Assert.Empty(Load(dashboard))
        Assert.Equal({"P401 > S402 > D1", "P407 > YOK > B5"}, {dashboard.YRD_1, dashboard.YRD_2})
        Assert.Equal("P113 > S401 > JB3", dashboard.YRD_6)
        Assert.Equal("P403 > S404 > JB4", dashboard.YRD_11)
        Assert.Equal("P404 > S405 > B1", dashboard.YRD_16)
        Assert.Equal({True, True, False, True, False, True, False, True, False},
                     {dashboard.S_Dolum_1, dashboard.S_Dolum_2, dashboard.S_Dolum_3, dashboard.Y_Dolum_1, dashboard.Y_Dolum_2,
                      dashboard.K_Dolum_1, dashboard.K_Dolum_2, dashboard.O_Dolum_1, dashboard.O_Dolum_2})
    End Sub

    <Fact>
    Sub ASixthPumpForOneGroupIsLeftOut()
        Dim dashboard As Object = Part(3)
        ' With tank 5 on all six slots, every slot competes for S's five entries, and slot 6 is
        ' dropped.
        For pump As Integer = 1 To 6
            Run(dashboard, pump, 5)
        Next
        Assert.Empty(Load(dashboard))
        Assert.Equal("P404 > S405 > B5", dashboard.YRD_5)
        Assert.Equal({False, False, False}, {dashboard.Y_Dolum_1, dashboard.K_Dolum_1, dashboard.O_Dolum_1})
        Assert.Null(dashboard.YRD_6)
    End Sub

    <Fact>
    Sub ATankCodeAbove255StopsTheScanWithADialog()
        Dim dashboard As Object = Part(3)
        Run(dashboard, 1, 300)
        Run(dashboard, 2, 5)
        ' Slot 1's tank 300 ends the scan with an overflow, so the valid slot 2 is not placed
        ' either.
        Assert.Equal({New OverflowException().Message}, Load(dashboard))
        Assert.False(dashboard.S_Dolum_1)
        Assert.False(dashboard.O_Dolum_1)
    End Sub

End Class
