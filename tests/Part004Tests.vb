Imports System.Windows.Forms
Imports Xunit

Public Class Part004Tests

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
    <InlineData("YRD_27", "", "Harman No Hatalı")>
    <InlineData("YRD_37", 0, "Set Değeri Hatalı")>
    <InlineData("YRD_28", "0", "Sayaç Seçimi Hatalı")>
    <InlineData("YRD_29", "0", "Tank Seçimi Hatalı")>
    <InlineData("TANK_NO_P3", 6, "Devre Meşgul")>
    Sub EachRefusalShowsItsOwnDialogAndMarksNothing(field As String, value As Object, caption As String)
        Dim check As Object = Request()
        CallByName(check, field, CallType.Let, value)
        Assert.Equal({caption}, Load(check))
        Assert.Equal("0", check.YRD_30)
    End Sub

    <Theory>
    <InlineData(DialogResult.OK, "1")>
    <InlineData(DialogResult.Cancel, "0")>
    Sub AMeterOfAnotherPumpIsMarkedOnlyWhenConfirmed(answer As DialogResult, marked As String)
        Dim check As Object = Request()
        check.YRD_28 = "2"
        Assert.Equal({"Sayaç Seçimi Hatalı Olabilir."}, Load(check, answer))
        Assert.Equal(marked, check.YRD_30)
    End Sub

    <Theory>
    <InlineData(DialogResult.OK, "1")>
    <InlineData(DialogResult.Cancel, "0")>
    Sub ATankThatOtherPumpsFeedIsMarkedOnlyWhenConfirmed(answer As DialogResult, marked As String)
        Dim check As Object = Request()
        check.TANK_NO_P3 = 5
        Assert.Equal({"Tank Seçimi Hatalı Olabilir."}, Load(check, answer))
        Assert.Equal(marked, check.YRD_30)
    End Sub

End Class
