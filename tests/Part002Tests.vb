Imports Xunit

''' <summary>
''' Checks part 2's meter flags YRD_n: "1" where the selected pump may use meter n, "0" where
''' another slot holds that meter.
''' </summary>
Public Class Part002Tests

    <Fact>
    Sub TheSelectedPumpMayUseItsOwnMeterAndFreeMetersButNotAnotherPumps()
        Dim meters As Object = Part(2)
        meters.YRD_25 = "P401"
        ' P401 runs in slot 2, as part 5 shows, so meter 5 is its own and stays allowed, while
        ' slot 3's meter 6 is blocked. Load also clears the request fields.
        meters.MFM_NO_P2 = 5
        meters.MFM_NO_P3 = 6
        meters.YRD_27 = "H7"
        meters.YRD_28 = "5"
        meters.YRD_29 = "5"
        meters.YRD_30 = "1"
        meters.YRD_37 = 1000
        Assert.Empty(Load(meters))
        Assert.Equal("1", meters.YRD_5)
        Assert.Equal("0", meters.YRD_6)
        Assert.Equal("1", meters.YRD_7)
        Assert.Equal({"", "0", "0", "0"}, {meters.YRD_27, meters.YRD_28, meters.YRD_29, meters.YRD_30})
        Assert.Equal(0, CInt(meters.YRD_37))
    End Sub

    <Fact>
    Sub WithNoPumpSelectedEveryHeldMeterIsBlocked()
        Dim meters As Object = Part(2)
        meters.MFM_NO_P2 = 5
        meters.MFM_NO_P36 = 24
        Assert.Empty(Load(meters))
        Assert.Equal("0", meters.YRD_5)
        Assert.Equal("0", meters.YRD_24)
        Assert.Equal("1", meters.YRD_1)
    End Sub

End Class
