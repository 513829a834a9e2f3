' Checks a request to send goods into a tank and marks it accepted. Load checks the public fields
' in a fixed order, then calls three lookup helpers that all read the same fields. TankCheck turns
' the 36 per-pump tank fields into a list of pump labels aimed at one tank. DevreCheck uses
' RenkBul to find the target tank's group, then calls TankCheck on that group's other tanks to
' find one already in use. FlwMtCheck compares the chosen counter with the pump number held in
' YRD_25. Callers fill the fields first; Load's only results are YRD_30 and the message boxes it
' shows.
Imports System

Public Class MainClass
    ''' <summary>
    ''' Each of the 36 fields holds the tank number of one pump; TankCheck gives each field its pump
    ''' label. The default 0 matches no accepted target, because Load rejects tank 0 before any
    ''' lookup.
    ''' </summary>
    Public TANK_NO_P1 As UInt16
    Public TANK_NO_P2 As UInt16
    Public TANK_NO_P3 As UInt16
    Public TANK_NO_P4 As UInt16
    Public TANK_NO_P5 As UInt16
    Public TANK_NO_P6 As UInt16
    Public TANK_NO_P7 As UInt16
    Public TANK_NO_P8 As UInt16
    Public TANK_NO_P9 As UInt16
    Public TANK_NO_P10 As UInt16
    Public TANK_NO_P11 As UInt16
    Public TANK_NO_P12 As UInt16
    Public TANK_NO_P13 As UInt16
    Public TANK_NO_P14 As UInt16
    Public TANK_NO_P15 As UInt16
    Public TANK_NO_P16 As UInt16
    Public TANK_NO_P17 As UInt16
    Public TANK_NO_P18 As UInt16
    Public TANK_NO_P19 As UInt16
    Public TANK_NO_P20 As UInt16
    Public TANK_NO_P21 As UInt16
    Public TANK_NO_P22 As UInt16
    Public TANK_NO_P23 As UInt16
    Public TANK_NO_P24 As UInt16
    Public TANK_NO_P25 As UInt16
    Public TANK_NO_P26 As UInt16
    Public TANK_NO_P27 As UInt16
    Public TANK_NO_P28 As UInt16
    Public TANK_NO_P29 As UInt16
    Public TANK_NO_P30 As UInt16
    Public TANK_NO_P31 As UInt16
    Public TANK_NO_P32 As UInt16
    Public TANK_NO_P33 As UInt16
    Public TANK_NO_P34 As UInt16
    Public TANK_NO_P35 As UInt16
    Public TANK_NO_P36 As UInt16

    ''' <summary>
    ''' FlwMtCheck drops the first character and compares the rest with pump numbers, so "P401" is
    ''' read as "401".
    ''' </summary>
    Public YRD_25 As String
    Public YRD_27 As String
    ''' <summary>
    ''' VB converts this string to a number when comparing it with 0 and to Byte when passing it to
    ''' FlwMtCheck. Text that cannot be converted throws, and Load's Catch reports it.
    ''' </summary>
    Public YRD_28 As String
    ''' <summary>
    ''' Target tank number, converted to Byte for DevreCheck and TankCheck. The same conversion rule
    ''' applies as for YRD_28.
    ''' </summary>
    Public YRD_29 As String
    Public YRD_30 As String
    Public YRD_37 As UInt16


    ''' <summary>
    ''' The checks run in order and the first failure stops with a message. The busy-circuit check
    ''' exits with no choice, and it comes before the two OK/Cancel warnings, so a busy circuit can
    ''' never be overridden. YRD_30 is set only when every check passes or each warning is accepted.
    ''' </summary>
    Sub Load()
        Try
            If YRD_27 = "" Then
                MessageBox.Show("Harman Numarasını Girmediniz.", "Harman No Hatalı") : Exit Sub
            End If

            If YRD_37 = 0 Then
                MessageBox.Show("Alınacak Mal Miktarını Girmediniz.", "Set Değeri Hatalı") : Exit Sub
            End If

            If YRD_28 = 0 Then
                MessageBox.Show("Sayacı seçmediniz.", "Sayaç Seçimi Hatalı") : Exit Sub
            End If

            If YRD_29 = 0 Then
                MessageBox.Show("Mal Alınacak Tank'ı Seçmediniz.", "Tank Seçimi Hatalı") : Exit Sub
            End If

            ' A non-empty result names another tank in the target's group that some pump already
            ' points at. Sending to a second tank of that group is refused outright.
            Dim devre As String = DevreCheck(YRD_29)
            If devre <> "" Then
                MessageBox.Show("Bu Devreden " + devre + " Tankına Mal Alınıyor. Aynı Devreden Diğer Bir Tank'a Mal Alamazsınız.", "Devre Meşgul") : Exit Sub
            End If


            ' The result is a boxed Boolean because the function declares no return type. Only
            ' counters 1 to 24 can produce False.
            If FlwMtCheck(YRD_28) = False Then
                If MsgBox("Pompa Numarası ile Sayaç Numarası Eşleşmiyor. Devam Etmek İçin 'Tamam' Vazgeçmek için 'İptal' Butonuna Basın.", MsgBoxStyle.OkCancel, "Sayaç Seçimi Hatalı Olabilir.") <> MsgBoxResult.Ok Then Exit Sub
            End If


            'Tank Seçim Check>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
            Dim isim As String = TankCheck(YRD_29)
            ' Warns, and lets the user continue, when pumps are already set to this very tank.
            ' isim lists their labels, each followed by a space.
            If isim <> "" Then
                If MsgBox("Bu Tank'a " & isim & "Pompalarından Mal çekilmektedir. Devam etmek için 'Tamam' Vazgeçmek için 'İptal' Butonuna Basın.", MsgBoxStyle.OkCancel, "Tank Seçimi Hatalı Olabilir.") <> MsgBoxResult.Ok Then Exit Sub
            End If


            ' Reached only after every earlier check has passed or been confirmed. Nothing in this
            ' class sets any other value.
            YRD_30 = "1"
        Catch ex As Exception
            ' Conversion failures in the checks above also end here, and YRD_30 is then left
            ' unchanged.
            MessageBox.Show(ex.ToString, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each counter 1 to 24 expects one pump number. Any other counter number falls through every
    ''' branch and returns True. Example: YRD_25 = "P401" gives PompaNo "401". Counter 1 returns
    ''' True, while counter 2 sees "401" &lt;&gt; "402" and returns False.
    ''' </summary>
    Function FlwMtCheck(ByVal FlowNo As Byte)
        ' Mid is 1-based, so start 2 with length Length - 1 keeps everything after the first
        ' character. A Nothing YRD_25 throws on .Length.
        Dim PompaNo As String = Mid(YRD_25, 2, YRD_25.Length - 1)

        ' And evaluates both sides here, so PompaNo is compared on each branch that is tested.
        ' Only the branch whose counter matches can return False.
        If FlowNo = 1 And PompaNo <> "401" Then
            Return False
        ElseIf FlowNo = 2 And PompaNo <> "402" Then
            Return False
        ElseIf FlowNo = 3 And PompaNo <> "403" Then
            Return False
        ElseIf FlowNo = 4 And PompaNo <> "404" Then
            Return False
        ElseIf FlowNo = 5 And PompaNo <> "405" Then
            Return False
        ElseIf FlowNo = 6 And PompaNo <> "406" Then
            Return False
        ElseIf FlowNo = 7 And PompaNo <> "424" Then
            Return False
        ElseIf FlowNo = 8 And PompaNo <> "429" Then
            Return False
        ElseIf FlowNo = 9 And PompaNo <> "430" Then
            Return False
        ElseIf FlowNo = 10 And PompaNo <> "434" Then
            Return False
        ElseIf FlowNo = 11 And PompaNo <> "438P" Then
            Return False
        ElseIf FlowNo = 12 And PompaNo <> "407" Then
            Return False
        ElseIf FlowNo = 13 And PompaNo <> "408" Then
            Return False
        ElseIf FlowNo = 14 And PompaNo <> "418" Then
            Return False
        ElseIf FlowNo = 15 And PompaNo <> "419" Then
            Return False
        ElseIf FlowNo = 16 And PompaNo <> "422" Then
            Return False
        ElseIf FlowNo = 17 And PompaNo <> "423" Then
            Return False
        ElseIf FlowNo = 18 And PompaNo <> "431" Then
            Return False
        ElseIf FlowNo = 19 And PompaNo <> "435" Then
            Return False
        ElseIf FlowNo = 20 And PompaNo <> "436" Then
            Return False
        ElseIf FlowNo = 21 And PompaNo <> "Y1" Then
            Return False
        ElseIf FlowNo = 22 And PompaNo <> "Y2" Then
            Return False
        ElseIf FlowNo = 23 And PompaNo <> "Y3" Then
            Return False
        ElseIf FlowNo = 24 And PompaNo <> "Y4" Then
            Return False
        Else : Return True
        End If

    End Function

    ''' <summary>
    ''' The exclusion tests compare against the field YRD_29, not TankNo, so the tank skipped is
    ''' always YRD_29 whatever is passed in. Tanks are scanned in the listed order, and the label of
    ''' the first busy one is returned.
    ''' </summary>
    Function DevreCheck(ByVal TankNo As Byte)
        Select Case RenkBul(TankNo)

            'Harman Tank Direkt Check>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
            Case "Sarı"
                ' Example: YRD_29 = 5 and TANK_NO_P3 = 7. RenkBul(5) is "Sarı", the tests for
                ' tanks 2 to 6 fail, and TankCheck(7) = "P402 " returns "B7".
                If TankCheck(2) <> "" And YRD_29 <> 2 Then Return "B2"
                If TankCheck(3) <> "" And YRD_29 <> 3 Then Return "B3"
                If TankCheck(4) <> "" And YRD_29 <> 4 Then Return "B4"
                If TankCheck(5) <> "" And YRD_29 <> 5 Then Return "B5"
                If TankCheck(6) <> "" And YRD_29 <> 6 Then Return "B6"
                If TankCheck(7) <> "" And YRD_29 <> 7 Then Return "B7"
                If TankCheck(8) <> "" And YRD_29 <> 8 Then Return "B8"
                If TankCheck(9) <> "" And YRD_29 <> 9 Then Return "B9"
                If TankCheck(10) <> "" And YRD_29 <> 10 Then Return "B10"
                If TankCheck(11) <> "" And YRD_29 <> 11 Then Return "B11"
                If TankCheck(12) <> "" And YRD_29 <> 12 Then Return "B12"
                If TankCheck(13) <> "" And YRD_29 <> 13 Then Return "B14"


                If TankCheck(15) <> "" And YRD_29 <> 15 Then Return "D1"
                If TankCheck(16) <> "" And YRD_29 <> 16 Then Return "D2"
                If TankCheck(17) <> "" And YRD_29 <> 17 Then Return "D3"
                If TankCheck(18) <> "" And YRD_29 <> 18 Then Return "D4"
                If TankCheck(19) <> "" And YRD_29 <> 19 Then Return "D5"
                If TankCheck(20) <> "" And YRD_29 <> 20 Then Return "D6"
                If TankCheck(21) <> "" And YRD_29 <> 21 Then Return "D7"
                If TankCheck(22) <> "" And YRD_29 <> 22 Then Return "D8"
                If TankCheck(23) <> "" And YRD_29 <> 23 Then Return "D9"
                If TankCheck(24) <> "" And YRD_29 <> 24 Then Return "B17"
                If TankCheck(25) <> "" And YRD_29 <> 25 Then Return "B18"
                If TankCheck(26) <> "" And YRD_29 <> 26 Then Return "B19"
                If TankCheck(27) <> "" And YRD_29 <> 27 Then Return "B20"
                If TankCheck(28) <> "" And YRD_29 <> 28 Then Return "B21"
                If TankCheck(29) <> "" And YRD_29 <> 29 Then Return "B23"


                'Harman Tank Jopari Check>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
            Case "Kırmızı"
                ' Only the tanks that RenkBul marks "Kırmızı" are scanned here. A tank from
                ' another group never makes this group busy.
                If TankCheck(33) <> "" And YRD_29 <> 33 Then Return "JB4"
                If TankCheck(35) <> "" And YRD_29 <> 35 Then Return "JB6"
                If TankCheck(36) <> "" And YRD_29 <> 36 Then Return "JB7"
                If TankCheck(37) <> "" And YRD_29 <> 37 Then Return "JB8"
                If TankCheck(39) <> "" And YRD_29 <> 39 Then Return "B15"

                If TankCheck(42) <> "" And YRD_29 <> 42 Then Return "T501"
                If TankCheck(43) <> "" And YRD_29 <> 43 Then Return "T502"

            Case "Yeşil"
                If TankCheck(32) <> "" And YRD_29 <> 32 Then Return "JB3"
                If TankCheck(34) <> "" And YRD_29 <> 34 Then Return "JB5"

                If TankCheck(38) <> "" And YRD_29 <> 38 Then Return "JB9"
                If TankCheck(40) <> "" And YRD_29 <> 40 Then Return "B16"

                If TankCheck(44) <> "" And YRD_29 <> 44 Then Return "T504"
                If TankCheck(45) <> "" And YRD_29 <> 45 Then Return "T???"

        End Select

        ' Reached when no other tank in the group is in use. It is also reached when RenkBul
        ' returns "" and no Case matches, for example for tanks 1, 14, 30, 31, 41 or anything
        ' above 45.
        Return ""
    End Function

    ''' <summary>
    ''' Puts tanks into three groups by number. Tanks 2–13 and 15–29 are "Sarı"; 33, 35–37, 39, 42
    ''' and 43 are "Kırmızı"; 32, 34, 38, 40, 44 and 45 are "Yeşil". Every other number returns "".
    ''' </summary>
    Function RenkBul(ByVal TankNo As Byte)
        If TankNo >= 2 And TankNo <= 13 Then
            Return "Sarı"
        ElseIf TankNo >= 15 And TankNo <= 29 Then
            Return "Sarı"
        ElseIf TankNo = 32 Then
            Return "Yeşil"
        ElseIf TankNo = 33 Then
            Return "Kırmızı"
        ElseIf TankNo = 34 Then
            Return "Yeşil"
        ElseIf TankNo >= 35 And TankNo <= 37 Then
            Return "Kırmızı"
        ElseIf TankNo = 38 Then
            Return "Yeşil"
        ElseIf TankNo = 39 Then
            Return "Kırmızı"
        ElseIf TankNo = 40 Then
            Return "Yeşil"
        ElseIf TankNo = 42 Then
            Return "Kırmızı"
        ElseIf TankNo = 43 Then
            Return "Kırmızı"
        ElseIf TankNo = 44 Then
            Return "Yeşil"
        ElseIf TankNo = 45 Then
            Return "Yeşil"
        Else : Return ""
        End If
    End Function

    ''' <summary>
    ''' Every matching pump is added, not just the first, in field order P1 to P36. Example:
    ''' TANK_NO_P2 = 5 and TANK_NO_P27 = 5 give "P401 P407 " for tank 5.
    ''' </summary>
    Function TankCheck(ByVal TankNo As Byte)
        Dim isim As String = ""
        ' Fields left at the default 0 would all match TankNo 0. No caller shown here passes 0:
        ' Load stops earlier, and DevreCheck uses fixed tank numbers from 2 upward.
        If TANK_NO_P1 = TankNo Then isim = isim & "P113 "
        If TANK_NO_P2 = TankNo Then isim = isim & "P401 "
        If TANK_NO_P3 = TankNo Then isim = isim & "P402 "
        If TANK_NO_P4 = TankNo Then isim = isim & "P403 "
        If TANK_NO_P5 = TankNo Then isim = isim & "P404 "
        If TANK_NO_P6 = TankNo Then isim = isim & "P405 "
        If TANK_NO_P7 = TankNo Then isim = isim & "P406 "
        If TANK_NO_P8 = TankNo Then isim = isim & "P416 "
        If TANK_NO_P9 = TankNo Then isim = isim & "P424 "
        If TANK_NO_P10 = TankNo Then isim = isim & "P425 "
        If TANK_NO_P11 = TankNo Then isim = isim & "P426 "
        If TANK_NO_P12 = TankNo Then isim = isim & "P429 "
        If TANK_NO_P13 = TankNo Then isim = isim & "P430 "
        If TANK_NO_P14 = TankNo Then isim = isim & "P434 "
        If TANK_NO_P15 = TankNo Then isim = isim & "P437 "
        If TANK_NO_P16 = TankNo Then isim = isim & "P438P "
        If TANK_NO_P17 = TankNo Then isim = isim & "P439 "
        If TANK_NO_P18 = TankNo Then isim = isim & "P440 "
        If TANK_NO_P19 = TankNo Then isim = isim & "P441 "
        If TANK_NO_P20 = TankNo Then isim = isim & "P442 "
        If TANK_NO_P21 = TankNo Then isim = isim & "P461 "
        If TANK_NO_P22 = TankNo Then isim = isim & "P503 "
        If TANK_NO_P23 = TankNo Then isim = isim & "P618 "
        If TANK_NO_P24 = TankNo Then isim = isim & "P619 "
        If TANK_NO_P25 = TankNo Then isim = isim & "P620 "
        If TANK_NO_P26 = TankNo Then isim = isim & "P621 "
        If TANK_NO_P27 = TankNo Then isim = isim & "P407 "
        If TANK_NO_P28 = TankNo Then isim = isim & "P408 "
        If TANK_NO_P29 = TankNo Then isim = isim & "P418 "
        If TANK_NO_P30 = TankNo Then isim = isim & "P419 "
        If TANK_NO_P31 = TankNo Then isim = isim & "P422 "
        If TANK_NO_P32 = TankNo Then isim = isim & "P423 "
        If TANK_NO_P33 = TankNo Then isim = isim & "P431 "
        If TANK_NO_P34 = TankNo Then isim = isim & "P435 "
        If TANK_NO_P35 = TankNo Then isim = isim & "P436 "
        If TANK_NO_P36 = TankNo Then isim = isim & "PB1 "

        ' An empty string means no pump is set to this tank. Both callers test for exactly that.
        Return isim
    End Function


End Class
