Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Checks part 4's request check. A complete request gets YRD_30 = "1" without a dialog, each
''' refusal shows one dialog and leaves "0", and each doubt is marked only when answered OK.
''' </summary>
Public Class Part004Tests

    ''' <summary>
    ''' Pump P401 with batch H7, meter 1, tank 5 and set 1000 passes every check, and the theory
    ''' spoils one field at a time.
    ''' </summary>
    Private Shared Function Request() As Object
        Dim check As Object = Part(4)
        check.YRD_25 = "P401"
        check.YRD_27 = "H7"
        check.YRD_28 = "1"
        check.YRD_29 = "5"
        check.YRD_37 = 1000
        check.YRD_30 = "0"
        Return check
    End Function

    <Fact>
    Sub AValidRequestIsMarkedWithoutAsking()
        Dim check As Object = Request()
        Assert.Empty(Load(check))
        Assert.Equal("1", check.YRD_30)
    End Sub

    <Theory>
    <InlineData("YRD_27", "", "Harman No Hatalı", DialogResult.OK, "0")>
    <InlineData("YRD_37", 0, "Set Değeri Hatalı", DialogResult.OK, "0")>
    <InlineData("YRD_28", "0", "Sayaç Seçimi Hatalı", DialogResult.OK, "0")>
    <InlineData("YRD_29", "0", "Tank Seçimi Hatalı", DialogResult.OK, "0")>
    <InlineData("TANK_NO_P3", 6, "Devre Meşgul", DialogResult.OK, "0")>
    <InlineData("YRD_28", "2", "Sayaç Seçimi Hatalı Olabilir.", DialogResult.OK, "1")>
    <InlineData("YRD_28", "2", "Sayaç Seçimi Hatalı Olabilir.", DialogResult.Cancel, "0")>
    <InlineData("TANK_NO_P3", 5, "Tank Seçimi Hatalı Olabilir.", DialogResult.OK, "1")>
    <InlineData("TANK_NO_P3", 5, "Tank Seçimi Hatalı Olabilir.", DialogResult.Cancel, "0")>
    Sub EachRefusalShowsItsOwnDialogAndEachDoubtIsMarkedOnlyWhenConfirmed(field As String, value As Object, caption As String, answer As DialogResult, marked As String)
        Dim check As Object = Request()
        ' Slot 3 on tank 5, the requested tank, is only a doubt, while slot 3 on tank 6 is
        ' refused, like meter 0 and tank 0.
        CallByName(check, field, CallType.Let, value)
        Assert.Equal({caption}, Load(check, answer))
        Assert.Equal(marked, check.YRD_30)
    End Sub

End Class
