' Logs a pump request to a SQL Server table and then loads it into one of 36 pump slots held in
' public fields. Callers set the YRD fields first and then call Load. Load reads the highest
' LastValue and inserts a row numbered one above it, with the meter and tank numbers turned into
' codes by FlowMt_Bul and Tank_Bul. Load then calls Pompa_Start, which picks the slot whose pump
' code equals YRD_25, copies the meter number, tank number and amount into it, sets its START flag
' and clears its ENABLE flag. The two steps fail separately: an error in either is shown in a
' message box and not rethrown.
Imports System.Data.SqlClient
Imports System.Windows.Forms
''' <summary>
''' Each pump slot n, from 1 to 36, is spread over five fields ending in Pn: ENABLE_Pn, MFM_NO_Pn,
''' TANK_NO_Pn, SET_Pn and START_Pn. The slot number is not taken from the pump code: P402 uses slot
''' 3 and P407 uses slot 27.
''' </summary>
Public Class MainClass
    ''' <summary>
    ''' Cleared by Pompa_Start when its slot is loaded; nothing in this class sets any ENABLE field
    ''' to True.
    ''' </summary>
    Public ENABLE_P1 As Boolean
    Public ENABLE_P2 As Boolean
    Public ENABLE_P3 As Boolean
    Public ENABLE_P4 As Boolean
    Public ENABLE_P5 As Boolean
    Public ENABLE_P6 As Boolean
    Public ENABLE_P7 As Boolean
    Public ENABLE_P8 As Boolean
    Public ENABLE_P9 As Boolean
    Public ENABLE_P10 As Boolean
    Public ENABLE_P11 As Boolean
    Public ENABLE_P12 As Boolean
    Public ENABLE_P13 As Boolean
    Public ENABLE_P14 As Boolean
    Public ENABLE_P15 As Boolean
    Public ENABLE_P16 As Boolean
    Public ENABLE_P17 As Boolean
    Public ENABLE_P18 As Boolean
    Public ENABLE_P19 As Boolean
    Public ENABLE_P20 As Boolean
    Public ENABLE_P21 As Boolean
    Public ENABLE_P22 As Boolean
    Public ENABLE_P23 As Boolean
    Public ENABLE_P24 As Boolean
    Public ENABLE_P25 As Boolean
    Public ENABLE_P26 As Boolean
    Public ENABLE_P27 As Boolean
    Public ENABLE_P28 As Boolean
    Public ENABLE_P29 As Boolean
    Public ENABLE_P30 As Boolean
    Public ENABLE_P31 As Boolean
    Public ENABLE_P32 As Boolean
    Public ENABLE_P33 As Boolean
    Public ENABLE_P34 As Boolean
    Public ENABLE_P35 As Boolean
    Public ENABLE_P36 As Boolean
    ''' <summary>
    ''' Meter number per slot, converted from the text in YRD_28; Load logs a code from FlowMt_Bul
    ''' for the same number, while this field keeps the plain number.
    ''' </summary>
    Public MFM_NO_P1 As UShort
    Public MFM_NO_P2 As UShort
    Public MFM_NO_P3 As UShort
    Public MFM_NO_P4 As UShort
    Public MFM_NO_P5 As UShort
    Public MFM_NO_P6 As UShort
    Public MFM_NO_P7 As UShort
    Public MFM_NO_P8 As UShort
    Public MFM_NO_P9 As UShort
    Public MFM_NO_P10 As UShort
    Public MFM_NO_P11 As UShort
    Public MFM_NO_P12 As UShort
    Public MFM_NO_P13 As UShort
    Public MFM_NO_P14 As UShort
    Public MFM_NO_P15 As UShort
    Public MFM_NO_P16 As UShort
    Public MFM_NO_P17 As UShort
    Public MFM_NO_P18 As UShort
    Public MFM_NO_P19 As UShort
    Public MFM_NO_P20 As UShort
    Public MFM_NO_P21 As UShort
    Public MFM_NO_P22 As UShort
    Public MFM_NO_P23 As UShort
    Public MFM_NO_P24 As UShort
    Public MFM_NO_P25 As UShort
    Public MFM_NO_P26 As UShort
    Public MFM_NO_P27 As UShort
    Public MFM_NO_P28 As UShort
    Public MFM_NO_P29 As UShort
    Public MFM_NO_P30 As UShort
    Public MFM_NO_P31 As UShort
    Public MFM_NO_P32 As UShort
    Public MFM_NO_P33 As UShort
    Public MFM_NO_P34 As UShort
    Public MFM_NO_P35 As UShort
    Public MFM_NO_P36 As UShort
    ''' <summary>
    ''' Tank number per slot, converted from YRD_29; it keeps the number, while Load logs the code
    ''' from Tank_Bul.
    ''' </summary>
    Public TANK_NO_P1 As UShort
    Public TANK_NO_P2 As UShort
    Public TANK_NO_P3 As UShort
    Public TANK_NO_P4 As UShort
    Public TANK_NO_P5 As UShort
    Public TANK_NO_P6 As UShort
    Public TANK_NO_P7 As UShort
    Public TANK_NO_P8 As UShort
    Public TANK_NO_P9 As UShort
    Public TANK_NO_P10 As UShort
    Public TANK_NO_P11 As UShort
    Public TANK_NO_P12 As UShort
    Public TANK_NO_P13 As UShort
    Public TANK_NO_P14 As UShort
    Public TANK_NO_P15 As UShort
    Public TANK_NO_P16 As UShort
    Public TANK_NO_P17 As UShort
    Public TANK_NO_P18 As UShort
    Public TANK_NO_P19 As UShort
    Public TANK_NO_P20 As UShort
    Public TANK_NO_P21 As UShort
    Public TANK_NO_P22 As UShort
    Public TANK_NO_P23 As UShort
    Public TANK_NO_P24 As UShort
    Public TANK_NO_P25 As UShort
    Public TANK_NO_P26 As UShort
    Public TANK_NO_P27 As UShort
    Public TANK_NO_P28 As UShort
    Public TANK_NO_P29 As UShort
    Public TANK_NO_P30 As UShort
    Public TANK_NO_P31 As UShort
    Public TANK_NO_P32 As UShort
    Public TANK_NO_P33 As UShort
    Public TANK_NO_P34 As UShort
    Public TANK_NO_P35 As UShort
    Public TANK_NO_P36 As UShort
    ''' <summary>
    ''' Requested amount per slot, copied unchanged from YRD_37, the same value Load logs as
    ''' Talep_Kg.
    ''' </summary>
    Public SET_P1 As UShort
    Public SET_P2 As UShort
    Public SET_P3 As UShort
    Public SET_P4 As UShort
    Public SET_P5 As UShort
    Public SET_P6 As UShort
    Public SET_P7 As UShort
    Public SET_P8 As UShort
    Public SET_P9 As UShort
    Public SET_P10 As UShort
    Public SET_P11 As UShort
    Public SET_P12 As UShort
    Public SET_P13 As UShort
    Public SET_P14 As UShort
    Public SET_P15 As UShort
    Public SET_P16 As UShort
    Public SET_P17 As UShort
    Public SET_P18 As UShort
    Public SET_P19 As UShort
    Public SET_P20 As UShort
    Public SET_P21 As UShort
    Public SET_P22 As UShort
    Public SET_P23 As UShort
    Public SET_P24 As UShort
    Public SET_P25 As UShort
    Public SET_P26 As UShort
    Public SET_P27 As UShort
    Public SET_P28 As UShort
    Public SET_P29 As UShort
    Public SET_P30 As UShort
    Public SET_P31 As UShort
    Public SET_P32 As UShort
    Public SET_P33 As UShort
    Public SET_P34 As UShort
    Public SET_P35 As UShort
    Public SET_P36 As UShort
    ''' <summary>
    ''' Set to True by Pompa_Start for the one slot it loads; this class never sets any START field
    ''' back to False.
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
    ''' Inputs read by Load and Pompa_Start. YRD_25 is the pump code that picks the slot and is
    ''' logged as Pompa_No, and YRD_27 is logged as Harman_No. YRD_28 and YRD_29 hold the meter and
    ''' tank numbers as text, and YRD_37 is the amount.
    ''' </summary>
    Public YRD_27 As String
    Public YRD_25 As String
    Public YRD_28 As String
    Public YRD_29 As String
    Public YRD_37 As UShort
    ''' <summary>
    ''' Writes one log row, then starts the pump. Each step has its own Try block, so a failed
    ''' insert is reported but the pump is still started, unless its meter or tank code is no number.
    ''' </summary>
    Public Sub Load()
        Dim szSQLCommand As String
        Dim szValue As String
        ' Created outside the Try so that the Finally block can close it whichever step fails.
        Dim SQL As New SqlConnection
        Try

            ' A new connection is opened on every call. If it cannot connect, the Catch shows the
            ' error and no row is written, but the second Try still loads the pump.
            SQL.ConnectionString = "Server=(local)\DralaLio;uid=sa;pwd=YOUR_PASSWORD;database=Sayac_Database"
            SQL.Open()

            ' LastValue works as a running counter: the new row takes one more than the largest
            ' value already stored.
            szSQLCommand = "SELECT Max(LastValue) FROM Table1" 'Command Text
            Dim cmdMax As New SqlCommand(szSQLCommand, SQL)
            ' Val reads the leading number from the scalar's text, and the Double it returns is
            ' stored back as text, so a maximum of 41 leaves szValue as "41".
            szValue = Val(cmdMax.ExecuteScalar.ToString)
            ' Parameter names in VALUES follow the same order as the column list; a new column
            ' needs an entry in both lists and a matching AddWithValue below.
            szSQLCommand = "INSERT INTO Table1([LastValue],[DateTime],[Harman_No],[Pompa_No],[Sayac_No],[Tank_No],[Talep_Kg])" 'Command Text
            szSQLCommand += " VALUES(@LastValue,@DateTime"
            szSQLCommand += ",@Harman_No"
            szSQLCommand += ",@Pompa_No"
            szSQLCommand += ",@Sayac_No"
            szSQLCommand += ",@Tank_No"
            szSQLCommand += ",@Talep_Kg)"
            Dim cmd As New SqlCommand(szSQLCommand, SQL)
            ' Adding 1 to the String szValue converts it to a number first, so "41" gives 42,
            ' which is sent as the text "42" rather than as a numeric parameter.
            cmd.Parameters.AddWithValue("@LastValue", CStr(szValue + 1))
            ' The time is sent as a date, so the server reads it whatever the regional settings.
            cmd.Parameters.AddWithValue("@DateTime", Now)
            ' If(..., "") replaces a field left as Nothing with an empty string, so these two
            ' parameters always carry a value.
            cmd.Parameters.AddWithValue("@Harman_No", If(YRD_27, ""))
            cmd.Parameters.AddWithValue("@Pompa_No", If(YRD_25, ""))
            ' YRD_28 is converted to Byte to call FlowMt_Bul; text that is not a number, or a
            ' number outside 0 to 255, throws here and no row is inserted. A meter number such as
            ' 300 fails here but still converts to UShort in Pompa_Start, so that slot is loaded
            ' with no log row. The text "3" logs "S403".
            cmd.Parameters.AddWithValue("@Sayac_No", FlowMt_Bul(YRD_28))
            ' Same conversion for YRD_29 through Tank_Bul, which knows 1 to 57: "12" logs "B12"
            ' and "60" logs "YOK".
            cmd.Parameters.AddWithValue("@Tank_No", Tank_Bul(YRD_29))
            ' The amount is logged as the text of the whole UShort, e.g. 500 as "500".
            cmd.Parameters.AddWithValue("@Talep_Kg", CStr(YRD_37))
            cmd.ExecuteNonQuery()
            ' Closing here and again in Finally does no harm, since Close on an already closed
            ' SqlConnection does nothing; the Finally call covers the paths where an exception
            ' skipped this line.
            SQL.Close()
        Catch Ex As Exception
            ' The message box is modal, so the thread waits for the user before the pump step
            ' below runs. Its text is the full exception and its caption is the message.
            MessageBox.Show(Ex.ToString, Ex.Message)
        Finally
            SQL.Close()
        End Try
        ' Runs whether or not the insert succeeded, since the first Try handles its own errors.
        Try
            Pompa_Start()

        Catch Ex As Exception
            ' A conversion error is shown here and not rethrown, so the caller of Load cannot tell
            ' that the slot was not started.
            MessageBox.Show(Ex.ToString, Ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Turns a meter number into the code stored in the Sayac_No column. The numbers are positions
    ''' in a fixed list, not parts of the code: 7 gives "S424" and 12 gives "S407".
    ''' </summary>
    Public Function FlowMt_Bul(FlowNo As Byte) As Object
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
            ' 0 and 25 to 255 fall through to "YOK", which is logged like any other code, so an
            ' unknown meter does not stop the insert.
            Return "YOK"
        End If
    End Function
    ''' <summary>
    ''' Turns a tank number into the code stored in Tank_No, using the same kind of fixed list: 13
    ''' gives "B14", 14 gives "B22" and 39 gives "B15".
    ''' </summary>
    Public Function Tank_Bul(TankNo As Byte) As Object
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
            Return "TB9"
        ElseIf TankNo = 10 Then
            Return "B10"
        ElseIf TankNo = 11 Then
            Return "B11"
        ElseIf TankNo = 12 Then
            Return "B12"
        ElseIf TankNo = 13 Then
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
            ' 0 and 58 to 255 give "YOK"; callers get no error for an unknown tank.
            Return "YOK"
        End If
    End Function
    ''' <summary>
    ''' Compares YRD_25 by text against 36 pump codes. The codes all differ, so at most one slot
    ''' changes per call, and a code not in the list changes nothing and raises no error. Each If is
    ''' separate rather than ElseIf, so every comparison runs even after a match. For example,
    ''' YRD_25 "P402", YRD_28 "3", YRD_29 "12" and YRD_37 500 fill slot 3 with 3, 12 and 500.
    ''' </summary>
    Public Sub Pompa_Start()
        ' START is set and ENABLE cleared after the conversions below. If YRD_28 or YRD_29 is not
        ' a number from 0 to 65535, the conversion throws before either flag is set, so the slot
        ' does not start.
        If YRD_25 = "P113" Then
            ' The meter field is written before the tank number is converted. If YRD_29 throws,
            ' this slot already holds the new meter number, while its tank number and amount keep
            ' their earlier values.
            MFM_NO_P1 = YRD_28
            TANK_NO_P1 = YRD_29
            ' YRD_37 is already a UShort, so this copy cannot fail.
            SET_P1 = YRD_37
            START_P1 = True
            ENABLE_P1 = False
        End If
        If YRD_25 = "P401" Then
            MFM_NO_P2 = YRD_28
            TANK_NO_P2 = YRD_29
            SET_P2 = YRD_37
            START_P2 = True
            ENABLE_P2 = False
        End If
        If YRD_25 = "P402" Then
            MFM_NO_P3 = YRD_28
            TANK_NO_P3 = YRD_29
            SET_P3 = YRD_37
            START_P3 = True
            ENABLE_P3 = False
        End If
        If YRD_25 = "P403" Then
            MFM_NO_P4 = YRD_28
            TANK_NO_P4 = YRD_29
            SET_P4 = YRD_37
            START_P4 = True
            ENABLE_P4 = False
        End If
        If YRD_25 = "P404" Then
            MFM_NO_P5 = YRD_28
            TANK_NO_P5 = YRD_29
            SET_P5 = YRD_37
            START_P5 = True
            ENABLE_P5 = False
        End If
        If YRD_25 = "P405" Then
            MFM_NO_P6 = YRD_28
            TANK_NO_P6 = YRD_29
            SET_P6 = YRD_37
            START_P6 = True
            ENABLE_P6 = False
        End If
        If YRD_25 = "P406" Then
            MFM_NO_P7 = YRD_28
            TANK_NO_P7 = YRD_29
            SET_P7 = YRD_37
            START_P7 = True
            ENABLE_P7 = False
        End If
        If YRD_25 = "P416" Then
            MFM_NO_P8 = YRD_28
            TANK_NO_P8 = YRD_29
            SET_P8 = YRD_37
            START_P8 = True
            ENABLE_P8 = False
        End If
        If YRD_25 = "P424" Then
            MFM_NO_P9 = YRD_28
            TANK_NO_P9 = YRD_29
            SET_P9 = YRD_37
            START_P9 = True
            ENABLE_P9 = False
        End If
        If YRD_25 = "P425" Then
            MFM_NO_P10 = YRD_28
            TANK_NO_P10 = YRD_29
            SET_P10 = YRD_37
            START_P10 = True
            ENABLE_P10 = False
        End If
        If YRD_25 = "P426" Then
            MFM_NO_P11 = YRD_28
            TANK_NO_P11 = YRD_29
            SET_P11 = YRD_37
            START_P11 = True
            ENABLE_P11 = False
        End If
        If YRD_25 = "P429" Then
            MFM_NO_P12 = YRD_28
            TANK_NO_P12 = YRD_29
            SET_P12 = YRD_37
            START_P12 = True
            ENABLE_P12 = False
        End If
        If YRD_25 = "P430" Then
            MFM_NO_P13 = YRD_28
            TANK_NO_P13 = YRD_29
            SET_P13 = YRD_37
            START_P13 = True
            ENABLE_P13 = False
        End If
        If YRD_25 = "P434" Then
            MFM_NO_P14 = YRD_28
            TANK_NO_P14 = YRD_29
            SET_P14 = YRD_37
            START_P14 = True
            ENABLE_P14 = False
        End If
        If YRD_25 = "P437" Then
            MFM_NO_P15 = YRD_28
            TANK_NO_P15 = YRD_29
            SET_P15 = YRD_37
            START_P15 = True
            ENABLE_P15 = False
        End If
        ' Slots follow the order of these blocks, not the pump numbers: P438P is slot 16, and P407
        ' and P408 come later as slots 27 and 28.
        If YRD_25 = "P438P" Then
            MFM_NO_P16 = YRD_28
            TANK_NO_P16 = YRD_29
            SET_P16 = YRD_37
            START_P16 = True
            ENABLE_P16 = False
        End If
        If YRD_25 = "P439" Then
            MFM_NO_P17 = YRD_28
            TANK_NO_P17 = YRD_29
            SET_P17 = YRD_37
            START_P17 = True
            ENABLE_P17 = False
        End If
        If YRD_25 = "P440" Then
            MFM_NO_P18 = YRD_28
            TANK_NO_P18 = YRD_29
            SET_P18 = YRD_37
            START_P18 = True
            ENABLE_P18 = False
        End If
        If YRD_25 = "P441" Then
            MFM_NO_P19 = YRD_28
            TANK_NO_P19 = YRD_29
            SET_P19 = YRD_37
            START_P19 = True
            ENABLE_P19 = False
        End If

        If YRD_25 = "P442" Then
            MFM_NO_P20 = YRD_28
            TANK_NO_P20 = YRD_29
            SET_P20 = YRD_37
            START_P20 = True
            ENABLE_P20 = False
        End If

        If YRD_25 = "P461" Then
            MFM_NO_P21 = YRD_28
            TANK_NO_P21 = YRD_29
            SET_P21 = YRD_37
            START_P21 = True
            ENABLE_P21 = False
        End If
        If YRD_25 = "P503" Then
            MFM_NO_P22 = YRD_28
            TANK_NO_P22 = YRD_29
            SET_P22 = YRD_37
            START_P22 = True
            ENABLE_P22 = False
        End If
        If YRD_25 = "P618" Then
            MFM_NO_P23 = YRD_28
            TANK_NO_P23 = YRD_29
            SET_P23 = YRD_37
            START_P23 = True
            ENABLE_P23 = False
        End If
        If YRD_25 = "P619" Then
            MFM_NO_P24 = YRD_28
            TANK_NO_P24 = YRD_29
            SET_P24 = YRD_37
            START_P24 = True
            ENABLE_P24 = False
        End If
        If YRD_25 = "P620" Then
            MFM_NO_P25 = YRD_28
            TANK_NO_P25 = YRD_29
            SET_P25 = YRD_37
            START_P25 = True
            ENABLE_P25 = False
        End If
        If YRD_25 = "P621" Then
            MFM_NO_P26 = YRD_28
            TANK_NO_P26 = YRD_29
            SET_P26 = YRD_37
            START_P26 = True
            ENABLE_P26 = False
        End If
        If YRD_25 = "P407" Then
            MFM_NO_P27 = YRD_28
            TANK_NO_P27 = YRD_29
            SET_P27 = YRD_37
            START_P27 = True
            ENABLE_P27 = False
        End If

        If YRD_25 = "P408" Then
            MFM_NO_P28 = YRD_28
            TANK_NO_P28 = YRD_29
            SET_P28 = YRD_37
            START_P28 = True
            ENABLE_P28 = False
        End If
        If YRD_25 = "P418" Then
            MFM_NO_P29 = YRD_28
            TANK_NO_P29 = YRD_29
            SET_P29 = YRD_37
            START_P29 = True
            ENABLE_P29 = False
        End If
        If YRD_25 = "P419" Then
            MFM_NO_P30 = YRD_28
            TANK_NO_P30 = YRD_29
            SET_P30 = YRD_37
            START_P30 = True
            ENABLE_P30 = False
        End If
        If YRD_25 = "P422" Then
            MFM_NO_P31 = YRD_28
            TANK_NO_P31 = YRD_29
            SET_P31 = YRD_37
            START_P31 = True
            ENABLE_P31 = False
        End If
        If YRD_25 = "P423" Then
            MFM_NO_P32 = YRD_28
            TANK_NO_P32 = YRD_29
            SET_P32 = YRD_37
            START_P32 = True
            ENABLE_P32 = False
        End If
        If YRD_25 = "P431" Then
            MFM_NO_P33 = YRD_28
            TANK_NO_P33 = YRD_29
            SET_P33 = YRD_37
            START_P33 = True
            ENABLE_P33 = False
        End If
        If YRD_25 = "P435" Then
            MFM_NO_P34 = YRD_28
            TANK_NO_P34 = YRD_29
            SET_P34 = YRD_37
            START_P34 = True
            ENABLE_P34 = False
        End If
        If YRD_25 = "P436" Then
            MFM_NO_P35 = YRD_28
            TANK_NO_P35 = YRD_29
            SET_P35 = YRD_37
            START_P35 = True
            ENABLE_P35 = False
        End If
        ' Adding a pump needs a new five-field slot above and a new block here. Its code must
        ' differ from every other code, or one call would start two slots.
        If YRD_25 = "PB1" Then
            MFM_NO_P36 = YRD_28
            TANK_NO_P36 = YRD_29
            SET_P36 = YRD_37
            START_P36 = True
            ENABLE_P36 = False
        End If
    End Sub


End Class
