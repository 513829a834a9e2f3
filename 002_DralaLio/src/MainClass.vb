' Computes a "1" or "0" flag for each of flow numbers 1 to 24 against a single code string held in
' YRD_25. Thirty-six public UInt16 fields (MFM_NO_P1 to MFM_NO_P36) each pair a flow number with
' one fixed code literal inside FlowMt_Bul. Callers must fill those fields and YRD_25 before
' calling Load. Load then resets a few result fields and stores one flag per flow in YRD_1 to
' YRD_24.
Imports System.Windows.Forms
Public Class MainClass

    ''' <summary>
    ''' Each MFM_NO_Pn is tied to the nth code literal in FlowMt_Bul. These fields default to 0, and
    ''' Load only asks about flows 1 to 24, so a slot left unset never matches and never clears a
    ''' flag.
    ''' </summary>
    Public MFM_NO_P1 As UInt16
    Public MFM_NO_P2 As UInt16
    Public MFM_NO_P3 As UInt16
    Public MFM_NO_P4 As UInt16
    Public MFM_NO_P5 As UInt16
    Public MFM_NO_P6 As UInt16
    Public MFM_NO_P7 As UInt16
    Public MFM_NO_P8 As UInt16
    Public MFM_NO_P9 As UInt16
    Public MFM_NO_P10 As UInt16
    Public MFM_NO_P11 As UInt16
    Public MFM_NO_P12 As UInt16
    Public MFM_NO_P13 As UInt16
    Public MFM_NO_P14 As UInt16
    Public MFM_NO_P15 As UInt16
    Public MFM_NO_P16 As UInt16
    Public MFM_NO_P17 As UInt16
    Public MFM_NO_P18 As UInt16
    Public MFM_NO_P19 As UInt16
    Public MFM_NO_P20 As UInt16
    Public MFM_NO_P21 As UInt16
    Public MFM_NO_P22 As UInt16
    Public MFM_NO_P23 As UInt16
    Public MFM_NO_P24 As UInt16
    Public MFM_NO_P25 As UInt16
    Public MFM_NO_P26 As UInt16
    Public MFM_NO_P27 As UInt16
    Public MFM_NO_P28 As UInt16
    Public MFM_NO_P29 As UInt16
    Public MFM_NO_P30 As UInt16
    Public MFM_NO_P31 As UInt16
    Public MFM_NO_P32 As UInt16
    Public MFM_NO_P33 As UInt16
    Public MFM_NO_P34 As UInt16
    Public MFM_NO_P35 As UInt16
    Public MFM_NO_P36 As UInt16



    ''' <summary>
    ''' YRD_1 to YRD_24 hold the "1"/"0" results from Load. YRD_25 is read by FlowMt_Bul as the code
    ''' to compare against.
    ''' </summary>
    Public YRD_1 As String
    Public YRD_2 As String
    Public YRD_3 As String
    Public YRD_4 As String
    Public YRD_5 As String
    Public YRD_6 As String
    Public YRD_7 As String
    Public YRD_8 As String
    Public YRD_9 As String
    Public YRD_10 As String
    Public YRD_11 As String
    Public YRD_12 As String
    Public YRD_13 As String
    Public YRD_14 As String
    Public YRD_15 As String
    Public YRD_16 As String
    Public YRD_17 As String
    Public YRD_18 As String
    Public YRD_19 As String
    Public YRD_20 As String
    Public YRD_21 As String
    Public YRD_22 As String
    Public YRD_23 As String
    Public YRD_24 As String
    Public YRD_25 As String
    Public YRD_27 As String
    Public YRD_28 As String
    Public YRD_29 As String
    Public YRD_30 As String
    ''' <summary>
    ''' YRD_37 is numeric, unlike the other YRD fields, and Load resets it to 0.
    ''' </summary>
    Public YRD_37 As UInt16

    ''' <summary>
    ''' Results depend on the MFM_NO_P fields and YRD_25 as they stand when Load is called. Changing
    ''' either afterwards leaves the YRD_1 to YRD_24 flags stale until Load runs again.
    ''' </summary>
    Public Sub Load()
        Try
            ' YRD_27 is cleared and YRD_28 to YRD_30 and YRD_37 are zeroed on every call, before
            ' any flag is computed.
            YRD_27 = ""
            YRD_28 = "0"
            YRD_29 = "0"
            YRD_30 = "0"
            YRD_37 = 0

            ' Only flows 1 to 24 are queried here, so the pairs in slots P25 to P36 affect a
            ' result only if one of those fields holds a number from 1 to 24.
            YRD_1 = FlowMt_Bul(1)
            YRD_2 = FlowMt_Bul(2)
            YRD_3 = FlowMt_Bul(3)
            YRD_4 = FlowMt_Bul(4)
            YRD_5 = FlowMt_Bul(5)
            YRD_6 = FlowMt_Bul(6)
            YRD_7 = FlowMt_Bul(7)
            YRD_8 = FlowMt_Bul(8)
            YRD_9 = FlowMt_Bul(9)
            YRD_10 = FlowMt_Bul(10)
            YRD_11 = FlowMt_Bul(11)
            YRD_12 = FlowMt_Bul(12)
            YRD_13 = FlowMt_Bul(13)
            YRD_14 = FlowMt_Bul(14)
            YRD_15 = FlowMt_Bul(15)
            YRD_16 = FlowMt_Bul(16)
            YRD_17 = FlowMt_Bul(17)
            YRD_18 = FlowMt_Bul(18)
            YRD_19 = FlowMt_Bul(19)
            YRD_20 = FlowMt_Bul(20)
            YRD_21 = FlowMt_Bul(21)
            YRD_22 = FlowMt_Bul(22)
            YRD_23 = FlowMt_Bul(23)
            YRD_24 = FlowMt_Bul(24)

        Catch ex As Exception
            ' Any exception is shown in a dialog, with its full text as the body and its message
            ' as the caption. The flags set before the failure are kept.
            MessageBox.Show(ex.ToString, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a string: "0" if FlowNo is claimed by a slot whose code differs from YRD_25,
    ''' otherwise "1". Example: if MFM_NO_P2 = 5 and YRD_25 = "P401", flow 5 gives "1". With YRD_25
    ''' = "P113", the same flow gives "0". The codes are all distinct, so if two slots hold the same
    ''' flow number, that flow always gets "0".
    ''' </summary>
    Function FlowMt_Bul(ByVal FlowNo As Byte)
        ' In VB, a YRD_25 left as Nothing compares like an empty string. It then differs from
        ' every literal, so any flow claimed by a slot returns "0".
        If FlowNo = MFM_NO_P1 And YRD_25 <> "P113" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P2 And YRD_25 <> "P401" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P3 And YRD_25 <> "P402" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P4 And YRD_25 <> "P403" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P5 And YRD_25 <> "P404" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P6 And YRD_25 <> "P405" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P7 And YRD_25 <> "P406" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P8 And YRD_25 <> "P416" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P9 And YRD_25 <> "P424" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P10 And YRD_25 <> "P425" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P11 And YRD_25 <> "P426" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P12 And YRD_25 <> "P429" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P13 And YRD_25 <> "P430" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P14 And YRD_25 <> "P434" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P15 And YRD_25 <> "P437" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P16 And YRD_25 <> "P438P" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P17 And YRD_25 <> "P439" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P18 And YRD_25 <> "P440" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P19 And YRD_25 <> "P441" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P20 And YRD_25 <> "P442" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P21 And YRD_25 <> "P461" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P22 And YRD_25 <> "P503" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P23 And YRD_25 <> "P618" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P24 And YRD_25 <> "P619" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P25 And YRD_25 <> "P620" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P26 And YRD_25 <> "P621" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P27 And YRD_25 <> "P407" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P28 And YRD_25 <> "P408" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P29 And YRD_25 <> "P418" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P30 And YRD_25 <> "P419" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P31 And YRD_25 <> "P422" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P32 And YRD_25 <> "P423" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P33 And YRD_25 <> "P431" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P34 And YRD_25 <> "P435" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P35 And YRD_25 <> "P436" Then
            FlowMt_Bul = "0"
        ElseIf FlowNo = MFM_NO_P36 And YRD_25 <> "PB1" Then
            FlowMt_Bul = "0"
        Else
            ' This branch is reached only when every slot holding FlowNo has a code equal to
            ' YRD_25. It is also reached when no slot holds FlowNo at all.
            FlowMt_Bul = "1"
        End If

    End Function

End Class
