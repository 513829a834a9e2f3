''' <summary>
''' Builds a snapshot of up to twenty started pumps, split into four groups of five slots, from
''' per-pump state held in the public fields. Callers write the START, MFM_NO, TANK_NO, SET,
''' GECEN_MIK and DEBI fields for pumps 1 to 36 and then call Load. Load scans the pumps in number
''' order and hands each started one to Batch_Yaz. Batch_Yaz asks RenkBul for a group based on the
''' pump's tank code and passes the pump to that group's writer. Each writer fills the slot picked
''' by the group's counter with a label from StringYap, three numbers from SetGetir, AktGetir and
''' DebiGetir, and a raised Dolum flag. The counters Sarı, Yeşil, Kırmızı and Özel are reset at the
''' top of every Load, so slot fields read before Load returns can mix data from two passes.
''' </summary>
Public Class MainClass

    ''' <summary>
    ''' Per-pump run flags, one for each pump number 1 to 36. Load reads every one on each pass, and
    ''' only a pump whose flag is True reaches Batch_Yaz. Nothing in this class sets them, so the
    ''' caller must write them before calling Load.
    ''' </summary>
    Public START_P1 As Boolean
    Public START_P2 As Boolean
    Public START_P3 As Boolean
    Public START_P4 As Boolean
    Public START_P5 As Boolean
    Public START_P6 As Boolean
    Public START_P7 As Boolean
    Public START_P8 As Boolean
    Public START_P9 As Boolean
    Public START_P10 As Boolean
    Public START_P11 As Boolean
    Public START_P12 As Boolean
    Public START_P13 As Boolean
    Public START_P14 As Boolean
    Public START_P15 As Boolean
    Public START_P16 As Boolean
    Public START_P17 As Boolean
    Public START_P18 As Boolean
    Public START_P19 As Boolean
    Public START_P20 As Boolean
    Public START_P21 As Boolean
    Public START_P22 As Boolean
    Public START_P23 As Boolean
    Public START_P24 As Boolean
    Public START_P25 As Boolean
    Public START_P26 As Boolean
    Public START_P27 As Boolean
    Public START_P28 As Boolean
    Public START_P29 As Boolean
    Public START_P30 As Boolean
    Public START_P31 As Boolean
    Public START_P32 As Boolean
    Public START_P33 As Boolean
    Public START_P34 As Boolean
    Public START_P35 As Boolean
    Public START_P36 As Boolean

    ''' <summary>
    ''' Flow meter code for each pump. StringYap passes it to FlowMt_Bul, which turns 1 to 24 into a
    ''' label and any other value, including the default 0, into "YOK".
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
    ''' Tank code for each pump. It drives two things: RenkBul uses it to pick the pump's group, and
    ''' StringYap passes it to Tank_Bul for the label. Changing the numbering therefore means
    ''' updating both maps together.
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
    ''' Per-pump values that SetGetir copies unchanged into a slot's SET field; the class does no
    ''' arithmetic on them.
    ''' </summary>
    Public SET_P1 As UInt16
    Public SET_P2 As UInt16
    Public SET_P3 As UInt16
    Public SET_P4 As UInt16
    Public SET_P5 As UInt16
    Public SET_P6 As UInt16
    Public SET_P7 As UInt16
    Public SET_P8 As UInt16
    Public SET_P9 As UInt16
    Public SET_P10 As UInt16
    Public SET_P11 As UInt16
    Public SET_P12 As UInt16
    Public SET_P13 As UInt16
    Public SET_P14 As UInt16
    Public SET_P15 As UInt16
    Public SET_P16 As UInt16
    Public SET_P17 As UInt16
    Public SET_P18 As UInt16
    Public SET_P19 As UInt16
    Public SET_P20 As UInt16
    Public SET_P21 As UInt16
    Public SET_P22 As UInt16
    Public SET_P23 As UInt16
    Public SET_P24 As UInt16
    Public SET_P25 As UInt16
    Public SET_P26 As UInt16
    Public SET_P27 As UInt16
    Public SET_P28 As UInt16
    Public SET_P29 As UInt16
    Public SET_P30 As UInt16
    Public SET_P31 As UInt16
    Public SET_P32 As UInt16
    Public SET_P33 As UInt16
    Public SET_P34 As UInt16
    Public SET_P35 As UInt16
    Public SET_P36 As UInt16

    ''' <summary>
    ''' Per-pump values that AktGetir copies into a slot's AKT field. A slot's AKT number therefore
    ''' comes from these GECEN_MIK fields, not from any field named AKT.
    ''' </summary>
    Public GECEN_MIK_P1 As UInt16
    Public GECEN_MIK_P2 As UInt16
    Public GECEN_MIK_P3 As UInt16
    Public GECEN_MIK_P4 As UInt16
    Public GECEN_MIK_P5 As UInt16
    Public GECEN_MIK_P6 As UInt16
    Public GECEN_MIK_P7 As UInt16
    Public GECEN_MIK_P8 As UInt16
    Public GECEN_MIK_P9 As UInt16
    Public GECEN_MIK_P10 As UInt16
    Public GECEN_MIK_P11 As UInt16
    Public GECEN_MIK_P12 As UInt16
    Public GECEN_MIK_P13 As UInt16
    Public GECEN_MIK_P14 As UInt16
    Public GECEN_MIK_P15 As UInt16
    Public GECEN_MIK_P16 As UInt16
    Public GECEN_MIK_P17 As UInt16
    Public GECEN_MIK_P18 As UInt16
    Public GECEN_MIK_P19 As UInt16
    Public GECEN_MIK_P20 As UInt16
    Public GECEN_MIK_P21 As UInt16
    Public GECEN_MIK_P22 As UInt16
    Public GECEN_MIK_P23 As UInt16
    Public GECEN_MIK_P24 As UInt16
    Public GECEN_MIK_P25 As UInt16
    Public GECEN_MIK_P26 As UInt16
    Public GECEN_MIK_P27 As UInt16
    Public GECEN_MIK_P28 As UInt16
    Public GECEN_MIK_P29 As UInt16
    Public GECEN_MIK_P30 As UInt16
    Public GECEN_MIK_P31 As UInt16
    Public GECEN_MIK_P32 As UInt16
    Public GECEN_MIK_P33 As UInt16
    Public GECEN_MIK_P34 As UInt16
    Public GECEN_MIK_P35 As UInt16
    Public GECEN_MIK_P36 As UInt16

    ''' <summary>
    ''' Per-pump values that DebiGetir copies unchanged into a slot's DEBI field.
    ''' </summary>
    Public DEBI_P1 As UInt16
    Public DEBI_P2 As UInt16
    Public DEBI_P3 As UInt16
    Public DEBI_P4 As UInt16
    Public DEBI_P5 As UInt16
    Public DEBI_P6 As UInt16
    Public DEBI_P7 As UInt16
    Public DEBI_P8 As UInt16
    Public DEBI_P9 As UInt16
    Public DEBI_P10 As UInt16
    Public DEBI_P11 As UInt16
    Public DEBI_P12 As UInt16
    Public DEBI_P13 As UInt16
    Public DEBI_P14 As UInt16
    Public DEBI_P15 As UInt16
    Public DEBI_P16 As UInt16
    Public DEBI_P17 As UInt16
    Public DEBI_P18 As UInt16
    Public DEBI_P19 As UInt16
    Public DEBI_P20 As UInt16
    Public DEBI_P21 As UInt16
    Public DEBI_P22 As UInt16
    Public DEBI_P23 As UInt16
    Public DEBI_P24 As UInt16
    Public DEBI_P25 As UInt16
    Public DEBI_P26 As UInt16
    Public DEBI_P27 As UInt16
    Public DEBI_P28 As UInt16
    Public DEBI_P29 As UInt16
    Public DEBI_P30 As UInt16
    Public DEBI_P31 As UInt16
    Public DEBI_P32 As UInt16
    Public DEBI_P33 As UInt16
    Public DEBI_P34 As UInt16
    Public DEBI_P35 As UInt16
    Public DEBI_P36 As UInt16


    ''' <summary>
    ''' Slot texts shared by the four groups: 1 to 5 are written by Sarı_Veri_Yaz, 6 to 10 by
    ''' Yeşil_Veri_Yaz, 11 to 15 by Kırmızı_Veri_Yaz and 16 to 20 by Özel_Veri_Yaz. Each holds "pump
    ''' &gt; flow meter &gt; tank" text from StringYap and stays Nothing until its slot is filled
    ''' for the first time.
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

    ''' <summary>
    ''' The S fields form the first group's five slots. Dolum marks a slot filled on the latest
    ''' Load, and the SET, AKT and DEBI fields with the same suffix hold the numbers of the pump
    ''' that filled it. The matching text goes in YRD_1 to YRD_5.
    ''' </summary>
    Public S_Dolum_1 As Boolean
    Public S_Dolum_2 As Boolean
    Public S_Dolum_3 As Boolean
    Public S_Dolum_4 As Boolean
    Public S_Dolum_5 As Boolean
    Public S_SET_1 As UInt16
    Public S_SET_2 As UInt16
    Public S_SET_3 As UInt16
    Public S_SET_4 As UInt16
    Public S_SET_5 As UInt16
    Public S_AKT_1 As UInt16
    Public S_AKT_2 As UInt16
    Public S_AKT_3 As UInt16
    Public S_AKT_4 As UInt16
    Public S_AKT_5 As UInt16
    Public S_DEBI_1 As UInt16
    Public S_DEBI_2 As UInt16
    Public S_DEBI_3 As UInt16
    Public S_DEBI_4 As UInt16
    Public S_DEBI_5 As UInt16
    ''' <summary>
    ''' The Y fields form the second group's slots, paired with YRD_6 to YRD_10. The same suffix
    ''' rule holds, so Y_SET_3, Y_AKT_3 and Y_DEBI_3 belong with YRD_8.
    ''' </summary>
    Public Y_Dolum_1 As Boolean
    Public Y_Dolum_2 As Boolean
    Public Y_Dolum_3 As Boolean
    Public Y_Dolum_4 As Boolean
    Public Y_Dolum_5 As Boolean
    Public Y_SET_1 As UInt16
    Public Y_SET_2 As UInt16
    Public Y_SET_3 As UInt16
    Public Y_SET_4 As UInt16
    Public Y_SET_5 As UInt16
    Public Y_AKT_1 As UInt16
    Public Y_AKT_2 As UInt16
    Public Y_AKT_3 As UInt16
    Public Y_AKT_4 As UInt16
    Public Y_AKT_5 As UInt16
    Public Y_DEBI_1 As UInt16
    Public Y_DEBI_2 As UInt16
    Public Y_DEBI_3 As UInt16
    Public Y_DEBI_4 As UInt16
    Public Y_DEBI_5 As UInt16
    ''' <summary>
    ''' The K fields form the third group's slots, paired with YRD_11 to YRD_15; for example,
    ''' K_Dolum_1 goes with YRD_11.
    ''' </summary>
    Public K_Dolum_1 As Boolean
    Public K_Dolum_2 As Boolean
    Public K_Dolum_3 As Boolean
    Public K_Dolum_4 As Boolean
    Public K_Dolum_5 As Boolean
    Public K_SET_1 As UInt16
    Public K_SET_2 As UInt16
    Public K_SET_3 As UInt16
    Public K_SET_4 As UInt16
    Public K_SET_5 As UInt16
    Public K_AKT_1 As UInt16
    Public K_AKT_2 As UInt16
    Public K_AKT_3 As UInt16
    Public K_AKT_4 As UInt16
    Public K_AKT_5 As UInt16
    Public K_DEBI_1 As UInt16
    Public K_DEBI_2 As UInt16
    Public K_DEBI_3 As UInt16
    Public K_DEBI_4 As UInt16
    Public K_DEBI_5 As UInt16
    ''' <summary>
    ''' The O fields form the fourth group's slots, paired with YRD_16 to YRD_20. This group also
    ''' receives every pump whose tank code RenkBul does not list, including a tank code left at 0.
    ''' </summary>
    Public O_Dolum_1 As Boolean
    Public O_Dolum_2 As Boolean
    Public O_Dolum_3 As Boolean
    Public O_Dolum_4 As Boolean
    Public O_Dolum_5 As Boolean
    Public O_SET_1 As UInt16
    Public O_SET_2 As UInt16
    Public O_SET_3 As UInt16
    Public O_SET_4 As UInt16
    Public O_SET_5 As UInt16
    Public O_AKT_1 As UInt16
    Public O_AKT_2 As UInt16
    Public O_AKT_3 As UInt16
    Public O_AKT_4 As UInt16
    Public O_AKT_5 As UInt16
    Public O_DEBI_1 As UInt16
    Public O_DEBI_2 As UInt16
    Public O_DEBI_3 As UInt16
    Public O_DEBI_4 As UInt16
    Public O_DEBI_5 As UInt16

    ''' <summary>
    ''' Per-group counts of slots already filled in the current pass. Sarı goes with RenkBul result
    ''' 0, Yeşil with 1, Kırmızı with 2 and Özel with 3. Each counter is both the number of filled
    ''' slots and the zero-based index of the next free one, and Batch_Yaz never lets it pass 5.
    ''' </summary>
    Dim Sarı As Byte
    Dim Kırmızı As Byte
    Dim Yeşil As Byte
    Dim Özel As Byte

    ''' <summary>
    ''' Rebuilds all four groups from the current per-pump fields. Pumps are visited from 1 to 36,
    ''' so within a group the lowest-numbered started pumps take the first slots. For example, if
    ''' pumps 3, 7 and 20 are started and all map to group 0, pump 3 fills S slot 1, pump 7 slot 2
    ''' and pump 20 slot 3.
    ''' </summary>
    Sub Load()
        ' Any exception during the scan, including one raised inside the lookup functions, ends
        ' the pass at that pump. Pumps already written keep their new slots, and later pumps are
        ' not scanned on this pass. The message box is modal, so the calling thread waits until
        ' the user closes it.
        Try

            ' Only the filled flags and the group counters are cleared, so every pass fills each
            ' group from its first slot. A slot not written on this pass keeps its old text and
            ' values, so the display must check the Dolum flag before showing a slot. The clearing
            ' has to come before the pump scan; otherwise a slot whose pump has stopped would still
            ' read as filled.
            S_Dolum_1 = False
            S_Dolum_2 = False
            S_Dolum_3 = False
            S_Dolum_4 = False
            S_Dolum_5 = False
            Y_Dolum_1 = False
            Y_Dolum_2 = False
            Y_Dolum_3 = False
            Y_Dolum_4 = False
            Y_Dolum_5 = False
            K_Dolum_1 = False
            K_Dolum_2 = False
            K_Dolum_3 = False
            K_Dolum_4 = False
            K_Dolum_5 = False
            O_Dolum_1 = False
            O_Dolum_2 = False
            O_Dolum_3 = False
            O_Dolum_4 = False
            O_Dolum_5 = False
            Sarı = 0 : Yeşil = 0 : Kırmızı = 0 : Özel = 0

            ' One test per pump, in ascending pump order. This order decides slot order within
            ' each group, and also which pumps are dropped once a group holds five.
            If START_P1 = True Then
                Batch_Yaz(1)
            End If
            If START_P2 = True Then
                Batch_Yaz(2)
            End If
            If START_P3 = True Then
                Batch_Yaz(3)
            End If
            If START_P4 = True Then
                Batch_Yaz(4)
            End If
            If START_P5 = True Then
                Batch_Yaz(5)
            End If
            If START_P6 = True Then
                Batch_Yaz(6)
            End If
            If START_P7 = True Then
                Batch_Yaz(7)
            End If
            If START_P8 = True Then
                Batch_Yaz(8)
            End If
            If START_P9 = True Then
                Batch_Yaz(9)
            End If
            If START_P10 = True Then
                Batch_Yaz(10)
            End If
            If START_P11 = True Then
                Batch_Yaz(11)
            End If
            If START_P12 = True Then
                Batch_Yaz(12)
            End If
            If START_P13 = True Then
                Batch_Yaz(13)
            End If
            If START_P14 = True Then
                Batch_Yaz(14)
            End If
            If START_P15 = True Then
                Batch_Yaz(15)
            End If
            If START_P16 = True Then
                Batch_Yaz(16)
            End If
            If START_P17 = True Then
                Batch_Yaz(17)
            End If
            If START_P18 = True Then
                Batch_Yaz(18)
            End If
            If START_P19 = True Then
                Batch_Yaz(19)
            End If
            If START_P20 = True Then
                Batch_Yaz(20)
            End If
            If START_P21 = True Then
                Batch_Yaz(21)
            End If
            If START_P22 = True Then
                Batch_Yaz(22)
            End If
            If START_P23 = True Then
                Batch_Yaz(23)
            End If
            If START_P24 = True Then
                Batch_Yaz(24)
            End If
            If START_P25 = True Then
                Batch_Yaz(25)
            End If
            If START_P26 = True Then
                Batch_Yaz(26)
            End If
            If START_P27 = True Then
                Batch_Yaz(27)
            End If
            If START_P28 = True Then
                Batch_Yaz(28)
            End If
            If START_P29 = True Then
                Batch_Yaz(29)
            End If
            If START_P30 = True Then
                Batch_Yaz(30)
            End If
            If START_P31 = True Then
                Batch_Yaz(31)
            End If
            If START_P32 = True Then
                Batch_Yaz(32)
            End If
            If START_P33 = True Then
                Batch_Yaz(33)
            End If
            If START_P34 = True Then
                Batch_Yaz(34)
            End If
            If START_P35 = True Then
                Batch_Yaz(35)
            End If
            If START_P36 = True Then
                Batch_Yaz(36)
            End If

        Catch ex As Exception
            ' ex.ToString() supplies the exception type, message and stack trace as the dialog
            ' text, with the bare message as its caption.
            Windows.Forms.MessageBox.Show(ex.ToString(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Routes one started pump to its group's writer and counts the slot it used. When the group
    ''' already holds five pumps, the call does nothing, so any further pump in that group is
    ''' silently left out of the snapshot. For instance, with seven group-0 pumps started, the two
    ''' with the highest pump numbers get no slot.
    ''' </summary>
    Private Sub Batch_Yaz(ByVal PompaNo As Byte)
        ' RenkBul returns only 0, 1, 2 or 3, so exactly one of these four branches runs.
        Select Case RenkBul(PompaNo)
            Case 0
                ' The check comes before the writer because the writer has no case for a counter
                ' of 5 or more. The increment comes after because the writer uses the counter as
                ' the slot index, so counter 0 fills slot 1.
                If Sarı < 5 Then
                    Sarı_Veri_Yaz(PompaNo)
                    Sarı = Sarı + 1
                End If
            Case 1
                If Yeşil < 5 Then
                    Yeşil_Veri_Yaz(PompaNo)
                    Yeşil = Yeşil + 1
                End If
            Case 2
                If Kırmızı < 5 Then
                    Kırmızı_Veri_Yaz(PompaNo)
                    Kırmızı = Kırmızı + 1
                End If
            Case 3
                ' Same pattern for group 3, which also collects pumps whose tank code is in none
                ' of RenkBul's lists.
                If Özel < 5 Then
                    Özel_Veri_Yaz(PompaNo)
                    Özel = Özel + 1
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Writes one pump into the first group's slot selected by the current value of Sarı: 0 to 4
    ''' map to suffixes 1 to 5 and to YRD_1 to YRD_5. It relies on Batch_Yaz having checked Sarı
    ''' &lt; 5 and on the increment coming after this call. With any other counter value it writes
    ''' nothing.
    ''' </summary>
    Private Sub Sarı_Veri_Yaz(ByVal PompaNo As Byte)
        Select Case Sarı
            Case 0
                YRD_1 = StringYap(PompaNo)
                S_SET_1 = SetGetir(PompaNo)
                S_AKT_1 = AktGetir(PompaNo)
                S_DEBI_1 = DebiGetir(PompaNo)
                ' Because this is the last assignment in the branch, the flag stays False if any
                ' lookup above throws, so a half-written slot is never marked as filled.
                S_Dolum_1 = True
            Case 1
                YRD_2 = StringYap(PompaNo)
                S_SET_2 = SetGetir(PompaNo)
                S_AKT_2 = AktGetir(PompaNo)
                S_DEBI_2 = DebiGetir(PompaNo)
                S_Dolum_2 = True
            Case 2
                YRD_3 = StringYap(PompaNo)
                S_SET_3 = SetGetir(PompaNo)
                S_AKT_3 = AktGetir(PompaNo)
                S_DEBI_3 = DebiGetir(PompaNo)
                S_Dolum_3 = True
            Case 3
                YRD_4 = StringYap(PompaNo)
                S_SET_4 = SetGetir(PompaNo)
                S_AKT_4 = AktGetir(PompaNo)
                S_DEBI_4 = DebiGetir(PompaNo)
                S_Dolum_4 = True
            ' Counter value 4 fills the group's fifth and last slot. Batch_Yaz then raises Sarı to
            ' 5 and stops calling this method for the rest of the pass.
            Case 4
                YRD_5 = StringYap(PompaNo)
                S_SET_5 = SetGetir(PompaNo)
                S_AKT_5 = AktGetir(PompaNo)
                S_DEBI_5 = DebiGetir(PompaNo)
                S_Dolum_5 = True
        End Select
    End Sub
    ''' <summary>
    ''' Second-group writer, the same shape as Sarı_Veri_Yaz but driven by the Yeşil counter. It
    ''' writes YRD_6 to YRD_10 together with the Y fields, so the text index is offset by five from
    ''' the Y field suffix.
    ''' </summary>
    Private Sub Yeşil_Veri_Yaz(ByVal PompaNo As Byte)
        Select Case Yeşil
            Case 0
                ' Counter 0 writes YRD_6 together with the Y fields of suffix 1; in general the
                ' text index is the counter plus 6.
                YRD_6 = StringYap(PompaNo)
                Y_SET_1 = SetGetir(PompaNo)
                Y_AKT_1 = AktGetir(PompaNo)
                Y_DEBI_1 = DebiGetir(PompaNo)
                Y_Dolum_1 = True
            Case 1
                YRD_7 = StringYap(PompaNo)
                Y_SET_2 = SetGetir(PompaNo)
                Y_AKT_2 = AktGetir(PompaNo)
                Y_DEBI_2 = DebiGetir(PompaNo)
                Y_Dolum_2 = True
            Case 2
                YRD_8 = StringYap(PompaNo)
                Y_SET_3 = SetGetir(PompaNo)
                Y_AKT_3 = AktGetir(PompaNo)
                Y_DEBI_3 = DebiGetir(PompaNo)
                Y_Dolum_3 = True
            Case 3
                YRD_9 = StringYap(PompaNo)
                Y_SET_4 = SetGetir(PompaNo)
                Y_AKT_4 = AktGetir(PompaNo)
                Y_DEBI_4 = DebiGetir(PompaNo)
                Y_Dolum_4 = True
            Case 4
                YRD_10 = StringYap(PompaNo)
                Y_SET_5 = SetGetir(PompaNo)
                Y_AKT_5 = AktGetir(PompaNo)
                Y_DEBI_5 = DebiGetir(PompaNo)
                Y_Dolum_5 = True
        End Select
    End Sub
    ''' <summary>
    ''' Third-group writer, driven by Kırmızı. Counter n writes YRD_(n+11) and the K fields of
    ''' suffix n+1; for example, counter 2 fills YRD_13 and K_SET_3.
    ''' </summary>
    Private Sub Kırmızı_Veri_Yaz(ByVal PompaNo As Byte)
        Select Case Kırmızı
            Case 0
                YRD_11 = StringYap(PompaNo)
                K_SET_1 = SetGetir(PompaNo)
                K_AKT_1 = AktGetir(PompaNo)
                K_DEBI_1 = DebiGetir(PompaNo)
                K_Dolum_1 = True
            Case 1
                YRD_12 = StringYap(PompaNo)
                K_SET_2 = SetGetir(PompaNo)
                K_AKT_2 = AktGetir(PompaNo)
                K_DEBI_2 = DebiGetir(PompaNo)
                K_Dolum_2 = True
            Case 2
                YRD_13 = StringYap(PompaNo)
                K_SET_3 = SetGetir(PompaNo)
                K_AKT_3 = AktGetir(PompaNo)
                K_DEBI_3 = DebiGetir(PompaNo)
                K_Dolum_3 = True
            Case 3
                YRD_14 = StringYap(PompaNo)
                K_SET_4 = SetGetir(PompaNo)
                K_AKT_4 = AktGetir(PompaNo)
                K_DEBI_4 = DebiGetir(PompaNo)
                K_Dolum_4 = True
            Case 4
                YRD_15 = StringYap(PompaNo)
                K_SET_5 = SetGetir(PompaNo)
                K_AKT_5 = AktGetir(PompaNo)
                K_DEBI_5 = DebiGetir(PompaNo)
                K_Dolum_5 = True
        End Select
    End Sub
    ''' <summary>
    ''' Fourth-group writer, driven by Özel. Counter n writes YRD_(n+16) and the O fields of suffix
    ''' n+1, so its last slot is YRD_20 with the O fields of suffix 5.
    ''' </summary>
    Private Sub Özel_Veri_Yaz(ByVal PompaNo As Byte)
        Select Case Özel
            Case 0
                YRD_16 = StringYap(PompaNo)
                O_SET_1 = SetGetir(PompaNo)
                O_AKT_1 = AktGetir(PompaNo)
                O_DEBI_1 = DebiGetir(PompaNo)
                O_Dolum_1 = True
            Case 1
                YRD_17 = StringYap(PompaNo)
                O_SET_2 = SetGetir(PompaNo)
                O_AKT_2 = AktGetir(PompaNo)
                O_DEBI_2 = DebiGetir(PompaNo)
                O_Dolum_2 = True
            Case 2
                YRD_18 = StringYap(PompaNo)
                O_SET_3 = SetGetir(PompaNo)
                O_AKT_3 = AktGetir(PompaNo)
                O_DEBI_3 = DebiGetir(PompaNo)
                O_Dolum_3 = True
            Case 3
                YRD_19 = StringYap(PompaNo)
                O_SET_4 = SetGetir(PompaNo)
                O_AKT_4 = AktGetir(PompaNo)
                O_DEBI_4 = DebiGetir(PompaNo)
                O_Dolum_4 = True
            Case 4
                YRD_20 = StringYap(PompaNo)
                O_SET_5 = SetGetir(PompaNo)
                O_AKT_5 = AktGetir(PompaNo)
                O_DEBI_5 = DebiGetir(PompaNo)
                O_Dolum_5 = True
        End Select
    End Sub

    ''' <summary>
    ''' Returns the SET field of the given pump. The function declares no return type, so the UInt16
    ''' comes back as Object and is converted again when assigned to a slot field.
    ''' </summary>
    Function SetGetir(ByVal PompaNo As Byte)
        Select Case PompaNo
            Case 1
                Return SET_P1
            Case 2
                Return SET_P2
            Case 3
                Return SET_P3
            Case 4
                Return SET_P4
            Case 5
                Return SET_P5
            Case 6
                Return SET_P6
            Case 7
                Return SET_P7
            Case 8
                Return SET_P8
            Case 9
                Return SET_P9
            Case 10
                Return SET_P10
            Case 11
                Return SET_P11
            Case 12
                Return SET_P12
            Case 13
                Return SET_P13
            Case 14
                Return SET_P14
            Case 15
                Return SET_P15
            Case 16
                Return SET_P16
            Case 17
                Return SET_P17
            Case 18
                Return SET_P18
            Case 19
                Return SET_P19
            Case 20
                Return SET_P20
            Case 21
                Return SET_P21
            Case 22
                Return SET_P22
            Case 23
                Return SET_P23
            Case 24
                Return SET_P24
            Case 25
                Return SET_P25
            Case 26
                Return SET_P26
            Case 27
                Return SET_P27
            Case 28
                Return SET_P28
            Case 29
                Return SET_P29
            Case 30
                Return SET_P30
            Case 31
                Return SET_P31
            Case 32
                Return SET_P32
            Case 33
                Return SET_P33
            Case 34
                Return SET_P34
            Case 35
                Return SET_P35
            Case 36
                Return SET_P36
            ' Pump numbers outside 1 to 36 return 0 instead of throwing. Load only ever passes 1
            ' to 36, so this branch is reached only by other callers.
            Case Else
                Return 0
        End Select

    End Function
    ''' <summary>
    ''' Returns the pump's GECEN_MIK value, which the slot writers store in the AKT fields. It uses
    ''' the same lookup shape as SetGetir and returns 0 for unknown pumps.
    ''' </summary>
    Function AktGetir(ByVal PompaNo As Byte)
        Select Case PompaNo
            Case 1
                Return GECEN_MIK_P1
            Case 2
                Return GECEN_MIK_P2
            Case 3
                Return GECEN_MIK_P3
            Case 4
                Return GECEN_MIK_P4
            Case 5
                Return GECEN_MIK_P5
            Case 6
                Return GECEN_MIK_P6
            Case 7
                Return GECEN_MIK_P7
            Case 8
                Return GECEN_MIK_P8
            Case 9
                Return GECEN_MIK_P9
            Case 10
                Return GECEN_MIK_P10
            Case 11
                Return GECEN_MIK_P11
            Case 12
                Return GECEN_MIK_P12
            Case 13
                Return GECEN_MIK_P13
            Case 14
                Return GECEN_MIK_P14
            Case 15
                Return GECEN_MIK_P15
            Case 16
                Return GECEN_MIK_P16
            Case 17
                Return GECEN_MIK_P17
            Case 18
                Return GECEN_MIK_P18
            Case 19
                Return GECEN_MIK_P19
            Case 20
                Return GECEN_MIK_P20
            Case 21
                Return GECEN_MIK_P21
            Case 22
                Return GECEN_MIK_P22
            Case 23
                Return GECEN_MIK_P23
            Case 24
                Return GECEN_MIK_P24
            Case 25
                Return GECEN_MIK_P25
            Case 26
                Return GECEN_MIK_P26
            Case 27
                Return GECEN_MIK_P27
            Case 28
                Return GECEN_MIK_P28
            Case 29
                Return GECEN_MIK_P29
            Case 30
                Return GECEN_MIK_P30
            Case 31
                Return GECEN_MIK_P31
            Case 32
                Return GECEN_MIK_P32
            Case 33
                Return GECEN_MIK_P33
            Case 34
                Return GECEN_MIK_P34
            Case 35
                Return GECEN_MIK_P35
            Case 36
                Return GECEN_MIK_P36
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Returns the pump's DEBI value for the slot DEBI fields, or 0 for a pump number outside 1 to
    ''' 36.
    ''' </summary>
    Function DebiGetir(ByVal PompaNo As Byte)
        Select Case PompaNo
            Case 1
                Return DEBI_P1
            Case 2
                Return DEBI_P2
            Case 3
                Return DEBI_P3
            Case 4
                Return DEBI_P4
            Case 5
                Return DEBI_P5
            Case 6
                Return DEBI_P6
            Case 7
                Return DEBI_P7
            Case 8
                Return DEBI_P8
            Case 9
                Return DEBI_P9
            Case 10
                Return DEBI_P10
            Case 11
                Return DEBI_P11
            Case 12
                Return DEBI_P12
            Case 13
                Return DEBI_P13
            Case 14
                Return DEBI_P14
            Case 15
                Return DEBI_P15
            Case 16
                Return DEBI_P16
            Case 17
                Return DEBI_P17
            Case 18
                Return DEBI_P18
            Case 19
                Return DEBI_P19
            Case 20
                Return DEBI_P20
            Case 21
                Return DEBI_P21
            Case 22
                Return DEBI_P22
            Case 23
                Return DEBI_P23
            Case 24
                Return DEBI_P24
            Case 25
                Return DEBI_P25
            Case 26
                Return DEBI_P26
            Case 27
                Return DEBI_P27
            Case 28
                Return DEBI_P28
            Case 29
                Return DEBI_P29
            Case 30
                Return DEBI_P30
            Case 31
                Return DEBI_P31
            Case 32
                Return DEBI_P32
            Case 33
                Return DEBI_P33
            Case 34
                Return DEBI_P34
            Case 35
                Return DEBI_P35
            Case 36
                Return DEBI_P36
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Builds a slot's display text from three parts joined by " &gt; ": a fixed pump label chosen
    ''' by pump number, the flow meter label from the pump's MFM_NO field, and the tank label from
    ''' its TANK_NO field. For example, pump 2 with MFM_NO_P2 = 2 and TANK_NO_P2 = 3 gives "P401
    ''' &gt; S402 &gt; B3". Pump 1 with both codes left at 0 gives "P113 &gt; YOK &gt; YOK".
    ''' </summary>
    Function StringYap(ByVal PompaNo As Byte)
        Select Case PompaNo
            Case 1
                ' Pump labels are not in numeric order (pump 26 is P621 but pump 27 is P407), so
                ' always look a pump's label up in this table rather than deriving it.
                Return "P113 > " & FlowMt_Bul(MFM_NO_P1) & " > " & Tank_Bul(TANK_NO_P1)
            Case 2
                Return "P401 > " & FlowMt_Bul(MFM_NO_P2) & " > " & Tank_Bul(TANK_NO_P2)
            Case 3
                Return "P402 > " & FlowMt_Bul(MFM_NO_P3) & " > " & Tank_Bul(TANK_NO_P3)
            Case 4
                Return "P403 > " & FlowMt_Bul(MFM_NO_P4) & " > " & Tank_Bul(TANK_NO_P4)
            Case 5
                Return "P404 > " & FlowMt_Bul(MFM_NO_P5) & " > " & Tank_Bul(TANK_NO_P5)
            Case 6
                Return "P405 > " & FlowMt_Bul(MFM_NO_P6) & " > " & Tank_Bul(TANK_NO_P6)
            Case 7
                Return "P406 > " & FlowMt_Bul(MFM_NO_P7) & " > " & Tank_Bul(TANK_NO_P7)
            Case 8
                Return "P416 > " & FlowMt_Bul(MFM_NO_P8) & " > " & Tank_Bul(TANK_NO_P8)
            Case 9
                Return "P424 > " & FlowMt_Bul(MFM_NO_P9) & " > " & Tank_Bul(TANK_NO_P9)
            Case 10
                Return "P425 > " & FlowMt_Bul(MFM_NO_P10) & " > " & Tank_Bul(TANK_NO_P10)
            Case 11
                Return "P426 > " & FlowMt_Bul(MFM_NO_P11) & " > " & Tank_Bul(TANK_NO_P11)
            Case 12
                Return "P429 > " & FlowMt_Bul(MFM_NO_P12) & " > " & Tank_Bul(TANK_NO_P12)
            Case 13
                Return "P430 > " & FlowMt_Bul(MFM_NO_P13) & " > " & Tank_Bul(TANK_NO_P13)
            Case 14
                Return "P434 > " & FlowMt_Bul(MFM_NO_P14) & " > " & Tank_Bul(TANK_NO_P14)
            Case 15
                Return "P437 > " & FlowMt_Bul(MFM_NO_P15) & " > " & Tank_Bul(TANK_NO_P15)
            Case 16
                Return "P438P > " & FlowMt_Bul(MFM_NO_P16) & " > " & Tank_Bul(TANK_NO_P16)
            Case 17
                Return "P439 > " & FlowMt_Bul(MFM_NO_P17) & " > " & Tank_Bul(TANK_NO_P17)
            Case 18
                Return "P440 > " & FlowMt_Bul(MFM_NO_P18) & " > " & Tank_Bul(TANK_NO_P18)
            Case 19
                Return "P441 > " & FlowMt_Bul(MFM_NO_P19) & " > " & Tank_Bul(TANK_NO_P19)
            Case 20
                Return "P442 > " & FlowMt_Bul(MFM_NO_P20) & " > " & Tank_Bul(TANK_NO_P20)
            Case 21
                Return "P461 > " & FlowMt_Bul(MFM_NO_P21) & " > " & Tank_Bul(TANK_NO_P21)
            Case 22
                Return "P503 > " & FlowMt_Bul(MFM_NO_P22) & " > " & Tank_Bul(TANK_NO_P22)
            Case 23
                Return "P618 > " & FlowMt_Bul(MFM_NO_P23) & " > " & Tank_Bul(TANK_NO_P23)
            Case 24
                Return "P619 > " & FlowMt_Bul(MFM_NO_P24) & " > " & Tank_Bul(TANK_NO_P24)
            Case 25
                Return "P620 > " & FlowMt_Bul(MFM_NO_P25) & " > " & Tank_Bul(TANK_NO_P25)
            Case 26
                Return "P621 > " & FlowMt_Bul(MFM_NO_P26) & " > " & Tank_Bul(TANK_NO_P26)
            Case 27
                Return "P407 > " & FlowMt_Bul(MFM_NO_P27) & " > " & Tank_Bul(TANK_NO_P27)
            Case 28
                Return "P408 > " & FlowMt_Bul(MFM_NO_P28) & " > " & Tank_Bul(TANK_NO_P28)
            Case 29
                Return "P418 > " & FlowMt_Bul(MFM_NO_P29) & " > " & Tank_Bul(TANK_NO_P29)
            Case 30
                Return "P419 > " & FlowMt_Bul(MFM_NO_P30) & " > " & Tank_Bul(TANK_NO_P30)
            Case 31
                Return "P422 > " & FlowMt_Bul(MFM_NO_P31) & " > " & Tank_Bul(TANK_NO_P31)
            Case 32
                Return "P423 > " & FlowMt_Bul(MFM_NO_P32) & " > " & Tank_Bul(TANK_NO_P32)
            Case 33
                Return "P431 > " & FlowMt_Bul(MFM_NO_P33) & " > " & Tank_Bul(TANK_NO_P33)
            Case 34
                Return "P435 > " & FlowMt_Bul(MFM_NO_P34) & " > " & Tank_Bul(TANK_NO_P34)
            Case 35
                Return "P436 > " & FlowMt_Bul(MFM_NO_P35) & " > " & Tank_Bul(TANK_NO_P35)
            Case 36
                Return "PB1 > " & FlowMt_Bul(MFM_NO_P36) & " > " & Tank_Bul(TANK_NO_P36)
            ' Returns an empty string for pump numbers outside 1 to 36; Load never passes such a
            ' number.
            Case Else
                Return ""
        End Select

    End Function
    ''' <summary>
    ''' Maps a pump to a group number through its tank code. Codes 2 to 13 and 15 to 29 give 0; 32,
    ''' 34, 38, 40, 44 and 45 give 1; 33, 35 to 37, 39, 42 and 43 give 2; every other code gives 3.
    ''' In Tank_Bul's labels, this puts B15 in group 2, B16 and T504 in group 1, and B1, B22, JB1,
    ''' JB2, T420 and all YT tanks in group 3.
    ''' </summary>
    Function RenkBul(ByVal PompaNo As Byte)
        ' TNo is a Byte, so the UInt16 tank code is narrowed on assignment. It starts at 0, and a
        ' pump number outside 1 to 36 leaves it there, which the final Else turns into group 3.
        Dim TNo As Byte

        Select Case PompaNo
            Case 1
                TNo = TANK_NO_P1
            Case 2
                TNo = TANK_NO_P2
            Case 3
                TNo = TANK_NO_P3
            Case 4
                TNo = TANK_NO_P4
            Case 5
                TNo = TANK_NO_P5
            Case 6
                TNo = TANK_NO_P6
            Case 7
                TNo = TANK_NO_P7
            Case 8
                TNo = TANK_NO_P8
            Case 9
                TNo = TANK_NO_P9
            Case 10
                TNo = TANK_NO_P10
            Case 11
                TNo = TANK_NO_P11
            Case 12
                TNo = TANK_NO_P12
            Case 13
                TNo = TANK_NO_P13
            Case 14
                TNo = TANK_NO_P14
            Case 15
                TNo = TANK_NO_P15
            Case 16
                TNo = TANK_NO_P16
            Case 17
                TNo = TANK_NO_P17
            Case 18
                TNo = TANK_NO_P18
            Case 19
                TNo = TANK_NO_P19
            Case 20
                TNo = TANK_NO_P20
            Case 21
                TNo = TANK_NO_P21
            Case 22
                TNo = TANK_NO_P22
            Case 23
                TNo = TANK_NO_P23
            Case 24
                TNo = TANK_NO_P24
            Case 25
                TNo = TANK_NO_P25
            Case 26
                TNo = TANK_NO_P26
            Case 27
                TNo = TANK_NO_P27
            Case 28
                TNo = TANK_NO_P28
            Case 29
                TNo = TANK_NO_P29
            Case 30
                TNo = TANK_NO_P30
            Case 31
                TNo = TANK_NO_P31
            Case 32
                TNo = TANK_NO_P32
            Case 33
                TNo = TANK_NO_P33
            Case 34
                TNo = TANK_NO_P34
            Case 35
                TNo = TANK_NO_P35
            Case 36
                TNo = TANK_NO_P36
        End Select

        ' Each code matches at most one branch, so the order of the tests does not change the
        ' result; only the ranges themselves matter.
        If TNo >= 2 And TNo <= 13 Then
            ' Tank codes 1 and 14 sit just outside these two ranges, so they fall through to group
            ' 3.
            Return 0
        ElseIf TNo >= 15 And TNo <= 29 Then
            Return 0
        ElseIf TNo = 32 Then
            ' Group 1 and group 2 codes interleave (32 is 1, 33 is 2, 34 is 1), so a code's group
            ' cannot be inferred from its neighbours.
            Return 1
        ElseIf TNo = 33 Then
            Return 2
        ElseIf TNo = 34 Then
            Return 1
        ElseIf TNo >= 35 And TNo <= 37 Then
            Return 2
        ElseIf TNo = 38 Then
            Return 1
        ElseIf TNo = 39 Then
            Return 2
        ElseIf TNo = 40 Then
            Return 1
        ElseIf TNo = 42 Then
            Return 2
        ElseIf TNo = 43 Then
            Return 2
        ElseIf TNo = 44 Then
            Return 1
        ElseIf TNo = 45 Then
            Return 1
        Else
            ' Codes 0, 1, 14, 30, 31, 41, and 46 and above all end up here, which sends their
            ' pumps to the O slots.
            Return 3
        End If

    End Function
    ''' <summary>
    ''' Maps a flow meter code to its label. Codes 1 to 24 are listed, and anything else, including
    ''' the default 0, returns "YOK". The parameter is a Byte while the MFM_NO fields are UInt16, so
    ''' the argument is narrowed at the call in StringYap.
    ''' </summary>
    Function FlowMt_Bul(ByVal FlowNo As Byte)
        ' Labels are not simply the code with a prefix: 7 gives S424 and 12 gives S407, so this
        ' chain is the only mapping.
        If FlowNo = 1 Then
            Return "S401"
        ElseIf FlowNo = 2 Then
            Return "S402"
        ElseIf FlowNo = 3 Then
            Return "S403"
        ElseIf FlowNo = 4 Then
            Return "S404"
        ElseIf FlowNo = 5 Then
            Return "S405"
        ElseIf FlowNo = 6 Then
            Return "S406"
        ElseIf FlowNo = 7 Then
            Return "S424"
        ElseIf FlowNo = 8 Then
            Return "S429"
        ElseIf FlowNo = 9 Then
            Return "S430"
        ElseIf FlowNo = 10 Then
            Return "S434"
        ElseIf FlowNo = 11 Then
            Return "S438P"
        ElseIf FlowNo = 12 Then
            Return "S407"
        ElseIf FlowNo = 13 Then
            Return "S408"
        ElseIf FlowNo = 14 Then
            Return "S418"
        ElseIf FlowNo = 15 Then
            Return "S419"
        ElseIf FlowNo = 16 Then
            Return "S422"
        ElseIf FlowNo = 17 Then
            Return "S423"
        ElseIf FlowNo = 18 Then
            Return "S431"
        ElseIf FlowNo = 19 Then
            Return "S435"
        ElseIf FlowNo = 20 Then
            Return "S436"
        ElseIf FlowNo = 21 Then
            Return "SY1"
        ElseIf FlowNo = 22 Then
            Return "SY2"
        ElseIf FlowNo = 23 Then
            Return "SY3"
        ElseIf FlowNo = 24 Then
            Return "SY4"
        Else
            Return "YOK"
        End If
    End Function
    ''' <summary>
    ''' Maps a tank code to its label for StringYap. Codes 1 to 57 are listed, and any other code,
    ''' including the default 0, returns "YOK". RenkBul groups pumps by these same codes, so a code
    ''' added here also needs a group decision there; otherwise it falls into group 3.
    ''' </summary>
    Function Tank_Bul(ByVal TankNo As Byte)
        If TankNo = 1 Then
            Return "B1"
        ElseIf TankNo = 2 Then
            Return "B2"
        ElseIf TankNo = 3 Then
            Return "B3"
        ElseIf TankNo = 4 Then
            Return "B4"
        ElseIf TankNo = 5 Then
            Return "B5"
        ElseIf TankNo = 6 Then
            Return "B6"
        ElseIf TankNo = 7 Then
            Return "B7"
        ElseIf TankNo = 8 Then
            Return "B8"
        ElseIf TankNo = 9 Then
            ' Code 9 gives TB9 rather than B9, and RenkBul still counts it in group 0 along with
            ' codes 2 to 13.
            Return "TB9"
        ElseIf TankNo = 10 Then
            Return "B10"
        ElseIf TankNo = 11 Then
            Return "B11"
        ElseIf TankNo = 12 Then
            Return "B12"
        ElseIf TankNo = 13 Then
            ' From here the label digits stop matching the code (13 gives B14 and 14 gives B22),
            ' so never derive a label from the number.
            Return "B14"
        ElseIf TankNo = 14 Then
            Return "B22"
        ElseIf TankNo = 15 Then
            Return "D1"
        ElseIf TankNo = 16 Then
            Return "D2"
        ElseIf TankNo = 17 Then
            Return "D3"
        ElseIf TankNo = 18 Then
            Return "D4"
        ElseIf TankNo = 19 Then
            Return "D5"
        ElseIf TankNo = 20 Then
            Return "D6"
        ElseIf TankNo = 21 Then
            Return "D7"
        ElseIf TankNo = 22 Then
            Return "D8"
        ElseIf TankNo = 23 Then
            Return "D9"
        ElseIf TankNo = 24 Then
            Return "B17"
        ElseIf TankNo = 25 Then
            Return "B18"
        ElseIf TankNo = 26 Then
            Return "B19"
        ElseIf TankNo = 27 Then
            Return "B20"
        ElseIf TankNo = 28 Then
            Return "B21"
        ElseIf TankNo = 29 Then
            Return "B23"
        ElseIf TankNo = 30 Then
            ' Codes 30 to 38 are the JB tanks, which RenkBul spreads across groups 1, 2 and 3
            ' rather than keeping them together.
            Return "JB1"
        ElseIf TankNo = 31 Then
            Return "JB2"
        ElseIf TankNo = 32 Then
            Return "JB3"
        ElseIf TankNo = 33 Then
            Return "JB4"
        ElseIf TankNo = 34 Then
            Return "JB5"
        ElseIf TankNo = 35 Then
            Return "JB6"
        ElseIf TankNo = 36 Then
            Return "JB7"
        ElseIf TankNo = 37 Then
            Return "JB8"
        ElseIf TankNo = 38 Then
            Return "JB9"
        ElseIf TankNo = 39 Then
            Return "B15"
        ElseIf TankNo = 40 Then
            Return "B16"
        ElseIf TankNo = 41 Then
            Return "T420"
        ElseIf TankNo = 42 Then
            Return "T501"
        ElseIf TankNo = 43 Then
            Return "T502"
        ElseIf TankNo = 44 Then
            Return "T504"
        ElseIf TankNo = 45 Then
            Return "T???"
        ElseIf TankNo = 46 Then
            ' Codes 46 to 57 are the YT tanks. RenkBul lists none of them, so pumps on these tanks
            ' always land in the O slots.
            Return "YT1"
        ElseIf TankNo = 47 Then
            Return "YT2"
        ElseIf TankNo = 48 Then
            Return "YT3"
        ElseIf TankNo = 49 Then
            Return "YT4"
        ElseIf TankNo = 50 Then
            Return "YT5"
        ElseIf TankNo = 51 Then
            Return "YT6"
        ElseIf TankNo = 52 Then
            Return "YT7"
        ElseIf TankNo = 53 Then
            Return "YT8"
        ElseIf TankNo = 54 Then
            Return "YT9"
        ElseIf TankNo = 55 Then
            Return "YT10"
        ElseIf TankNo = 56 Then
            Return "YT11"
        ElseIf TankNo = 57 Then
            Return "YT12"
        Else
            Return "YOK"
        End If
    End Function
End Class
