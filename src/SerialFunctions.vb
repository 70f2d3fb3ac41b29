Imports System.IO.Ports
Imports System.Threading

''' <summary>
''' Every routine here talks to the unit through the shared TopForm.SerialPort1 and reports trouble
''' through TopForm.SerialError, so calls must not overlap. Most exchanges start with
''' ReadySerialPort, send a short command that begins with '&gt;', '@' or '%', and then wait either
''' for an ACK byte through SerialCheckSuccess or for a fixed-length reply through Ser_WaitForBytes.
''' </summary>
Module SerialFunctions
    Const NameAddress = 10
    Const SerialAddress = 0

    Const MAX16 = 65535

    ''' <summary>
    ''' Width of the unit name field: GetUnitName keeps the first 10 characters of the reply, and
    ''' WriteUnitName pads shorter names to this length.
    ''' </summary>
    Const NameLength = 10

    ''' <summary>
    ''' XORs every byte from start to the end of the array. For example, {&amp;H01, &amp;H02,
    ''' &amp;H03} gives 1 Xor 2 = 3, then 3 Xor 3 = 0. An empty array, or a start past the end,
    ''' skips the loop and returns 0.
    ''' </summary>
    Friend Function CreateXORCheckSum(ByVal bytearr() As Byte,
                                      Optional ByVal start As Integer = 0) As Byte
        Dim chksum As Byte
        chksum = 0
        For X = start To UBound(bytearr)
            chksum = chksum Xor bytearr(X)
        Next
        Return chksum
    End Function
    ''' <summary>
    ''' Treats the last byte as the checksum and compares it with the XOR of the bytes from start up
    ''' to the one before it. An array built by appending CreateXORCheckSum's result, with the same
    ''' start, therefore checks True. The array needs at least one element, because the last element
    ''' is always indexed.
    ''' </summary>
    Friend Function CheckXORCheckSum(ByVal bytearrwsum() As Byte,
                                     Optional ByVal start As Integer = 0) As Boolean
        Dim chksum As Byte
        chksum = 0
        For X = start To UBound(bytearrwsum) - 1
            chksum = chksum Xor bytearrwsum(X)
        Next

        If chksum = bytearrwsum(UBound(bytearrwsum)) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Sends each byte as a one-character string and pauses TopForm.SerSendPause after every byte,
    ''' including the last. A frame of n bytes therefore takes at least n times that pause.
    ''' </summary>
    Friend Sub WriteByteArraytoSerialPort(ByVal ByteArray() As Byte)
        For X = 0 To UBound(ByteArray)

            TopForm.SerialPort1.Write(Chr(ByteArray(X)))
            Threading.Thread.Sleep(TopForm.SerSendPause)

        Next
    End Sub

    ''' <summary>
    ''' Prepares the shared port for a new exchange. With no argument it uses TopForm.COMport. Any
    ''' exception from closing, renaming or opening the port is caught and turned into SerialError =
    ''' True with a False result.
    ''' </summary>
    Friend Function ReadySerialPort(Optional ByVal COMport As String = Nothing) As Boolean
        ' Each exchange starts by clearing the flag, so SerialError describes only what went wrong
        ' since the latest call to this function.
        TopForm.SerialError = False
        If COMport Is Nothing Then COMport = TopForm.COMport
        With TopForm.SerialPort1

            Try
                ' SerialPort does not allow PortName to change while the port is open, so the port
                ' is closed before it is renamed.
                If .PortName <> COMport Then
                    If .IsOpen Then .Close()
                    .PortName = COMport
                End If

                If Not .IsOpen Then .Open()
                ' Bytes left over from an earlier reply are discarded so they cannot be taken as
                ' the answer to the next command; the SerDelay pause gives straggling bytes time
                ' to arrive.
                If .BytesToRead > 0 Then
                    .ReadExisting()
                    Thread.Sleep(TopForm.SerDelay)
                End If
            Catch
                TopForm.SerialError = True
                Return False
            End Try
        End With
        Return True
    End Function

    ''' <summary>
    ''' Polls every 10 ms and returns True as soon as at least the given number of bytes is
    ''' buffered. It does not read them. With ms_timeout 350 the loop runs for i = 0 to 35, which is
    ''' 36 polls or about 360 ms; with 250 it makes 26 polls.
    ''' </summary>
    Friend Function Ser_WaitForBytes(ByVal bytes As Integer, ByVal ms_timeout As Integer)
        ' wait ms_timeout for bytes to arrive in buffer
        Dim i As Integer
        For i = 0 To ms_timeout / 10
            Thread.Sleep(10)
            If TopForm.SerialPort1.BytesToRead >= bytes Then
                Return True
            End If
        Next
        Return False
    End Function
    Friend Function SerialCheckSuccess(Optional ByVal WaitinMS As Integer = 350)
        'Wait for ACK byte 06
        If Ser_WaitForBytes(1, WaitinMS) Then
            ' ReadByte removes the byte from the buffer, so a byte that is not an ACK is consumed
            ' too.
            If TopForm.SerialPort1.ReadByte = &H6 Then
                TopForm.SerialError = False
                Return True
            End If
            ' The rest of a non-ACK reply is flushed, so a retry by the caller starts with an
            ' empty input buffer.
            If (TopForm.SerialPort1.BytesToRead > 0) Then
                TopForm.SerialPort1.ReadExisting()
                Thread.Sleep(100)
            End If

        End If
        ' On failure TopForm.SerialError is set, and the 50 ms pause spaces out the caller's next
        ' attempt.
        TopForm.SerialError = True
        Thread.Sleep(50)
        Return False
    End Function

    ''' <summary>
    ''' Probes every port the system lists. For each port it opens the port, sends "&gt;V", and
    ''' accepts the port when the reply starts with one of the two expected 13-character prefixes.
    ''' The last port tried stays selected on SerialPort1, even when nothing matched.
    ''' </summary>
    Friend Function FindUnit() As String
        Dim CheckPort As String
        For Each CheckPort In SerialPort.GetPortNames()
            If ReadySerialPort(CheckPort) Then

                TopForm.SerialPort1.Write(">V")

                ' Waiting for 19 bytes before reading keeps the string long enough for both
                ' Substring(0, 13) and Substring(15).
                If Ser_WaitForBytes(19, 250) Then
                    Dim receivedstr As String = TopForm.SerialPort1.ReadExisting()
                    If receivedstr.Substring(0, 13) = "7-Brand Proto" Or receivedstr.Substring(0, 13) = "7-Brand Alone" Then
                        ' Whatever follows the first 15 characters of the reply becomes
                        ' TopForm.HardWareVersion.
                        TopForm.HardWareVersion = receivedstr.Substring(15)
                        Return CheckPort
                    End If
                End If
            End If
        Next
        'Didn't find any units, return null
        Return Nothing

    End Function

    ''' <summary>
    ''' The frame is '&gt;' 'P' address &amp;HFF value, which is 5 bytes. It is sent up to 10 times,
    ''' and each try waits the default 350 ms for an ACK. The message box also appears when the port
    ''' could not be opened.
    ''' </summary>
    Friend Function EEPROM_WriteByte(ByVal Address As Byte, ByVal Value As Byte)
        'Try to write a byte to EEPROM at a given address
        'Allow 10 attempts. Return True if success, else return false
        Dim SendArr() As Byte
        If ReadySerialPort(TopForm.COMport) Then
            With TopForm.SerialPort1

                ReDim SendArr(4)
                SendArr(0) = Asc(">")
                SendArr(1) = Asc("P")
                SendArr(2) = Address
                SendArr(3) = &HFF 'UPPDATE
                SendArr(4) = Value

                For K = 1 To 10
                    WriteByteArraytoSerialPort(SendArr)
                    If SerialCheckSuccess() Then
                        'Break If success
                        Return True

                    End If

                Next
            End With
        End If
        TopForm.SerialError = True
        MessageBox.Show("Serial error. Check that unit is on and cable connected")
        Return False


    End Function

    ''' <summary>
    ''' Sends the 4-byte frame '&gt;' 'G' address &amp;HFF up to 10 times. Each try waits about 260
    ''' ms for at least one byte, and the first buffered byte is taken as the stored value.
    ''' </summary>
    Friend Function EEPROM_ReadByte(ByVal Address As Byte) As Byte

        Dim BufferArray() As Byte
        If ReadySerialPort(TopForm.COMport) Then
            With TopForm.SerialPort1


                ReDim BufferArray(3)
                BufferArray(0) = Asc(">")
                BufferArray(1) = Asc("G")
                BufferArray(2) = Address
                BufferArray(3) = &HFF ' Update

                For R = 1 To 10
                    WriteByteArraytoSerialPort(BufferArray)
                    If Ser_WaitForBytes(1, 250) Then

                        Dim EEPROMByte As Byte()
                        ReDim EEPROMByte(0)
                        .Read(EEPROMByte, 0, EEPROMByte.Length)
                        Return EEPROMByte(0)
                    End If

                Next
            End With
        End If
        ' After 10 unanswered reads this returns 0, the same as a stored 0, so callers must check
        ' TopForm.SerialError.
        TopForm.SerialError = True
        MessageBox.Show("Serial error. Check that unit is on and cable connected")

        Return 0
    End Function

    Friend Function SetSerialNumber(Optional ByVal COMport As String = Nothing) As String
        If ReadySerialPort(COMport) Then
            ' The time is captured once before the retry loop, so every attempt sends the same
            ' timestamp.
            Dim now As DateTime = DateTime.Now

            Dim snAttempt As Integer

            For snAttempt = 1 To 10
                TopForm.SerialPort1.Write("@" + "E")
                Thread.Sleep(TopForm.SerSendPause)
                TopForm.SerialPort1.Write(Chr(now.Second))
                Thread.Sleep(TopForm.SerSendPause)
                TopForm.SerialPort1.Write(Chr(now.Minute))
                Thread.Sleep(TopForm.SerSendPause)
                TopForm.SerialPort1.Write(Chr(now.Hour))
                Thread.Sleep(TopForm.SerSendPause)
                ' DayOfWeek is an enum, so it is sent as its integer value: 0 for Sunday through 6
                ' for Saturday.
                TopForm.SerialPort1.Write(Chr(now.DayOfWeek))
                Thread.Sleep(TopForm.SerSendPause)
                TopForm.SerialPort1.Write(Chr(now.Day))
                Thread.Sleep(TopForm.SerSendPause)
                TopForm.SerialPort1.Write(Chr(now.Month))
                Thread.Sleep(TopForm.SerSendPause)
                ' The year is sent as its offset from 2000 so that it fits in one byte.
                TopForm.SerialPort1.Write(Chr(now.Year - 2000))
                Thread.Sleep(TopForm.SerSendPause)
                TopForm.SerialPort1.Write(Chr(0))
                Thread.Sleep(TopForm.SerSendPause)
                TopForm.SerialPort1.Write(Chr(0))
                Thread.Sleep(TopForm.SerSendPause)
                TopForm.SerialPort1.Write(Chr(2))

                If SerialCheckSuccess() Then
                    Return GetSerialNumber(COMport)
                End If
                ' A 45 ms pause separates failed attempts, in addition to the pause inside
                ' SerialCheckSuccess.
                Threading.Thread.Sleep(45)
            Next
        End If

        MessageBox.Show("Serial Write Error. Check Cable.")
        TopForm.SerialError = True
        Return "**NONE**"
    End Function

    Friend Function GetSerialNumber(Optional ByVal COMport As String = Nothing) As String
        Dim snbuf(10) As Byte
        Dim msgattempt As Integer
        Dim snbufattempt As Integer

        Dim shortarr() As Byte

        With TopForm.SerialPort1
            If ReadySerialPort(COMport) Then

                For msgattempt = 1 To 3
                    ' Flushes before each request, which also removes an oversized reply left by
                    ' the previous attempt.
                    .ReadExisting()
                    Threading.Thread.Sleep(TopForm.SerDelay)

                    .Write("@" & "e")

                    For snbufattempt = 1 To 5

                        Threading.Thread.Sleep(45)
                        ' The byte count must be exactly 11. A longer reply is not accepted in
                        ' this attempt, and the next outer attempt discards it.
                        If .BytesToRead = 11 Then
                            TopForm.SerialPort1.Read(snbuf, 0, 11)
                            ' Only the first 10 of the 11 bytes form the number. Each byte becomes
                            ' two uppercase hex digits with the dashes removed, so 10 bytes
                            ' starting &H0A, &HFF give a 20-character string starting "0AFF".
                            ReDim shortarr(9)
                            For i = 0 To 9
                                shortarr(i) = snbuf(i)
                            Next
                            Return BitConverter.ToString(shortarr).Replace("-", "")
                        End If

                    Next
                Next
            End If
        End With
        Return "**ERROR**"
    End Function

    ''' <summary>
    ''' Only fields 0 to 4 of the space-separated string are used. First it sends "&gt;P" with the
    ''' POS type code; for any type other than "**NONE**" it then sends "&gt;R" with a baud index
    ''' and an option byte. Each command gets up to 3 tries with an ACK wait.
    ''' </summary>
    Friend Function SetPOS(ByVal COMport As String, ByVal POSstring As String)
        Dim resultarr() As String
        'items in posstring separated by spaces:
        '  POStype baudrate parity stopbits datalen flowctrl rtrycnt newpreamble

        resultarr = POSstring.Split(" ")
        Dim PP_POScode As Byte

        ' A name not in this list leaves PP_POScode at its default of 0, so it is sent exactly
        ' like "**NONE**".
        Select Case resultarr(0)
            Case "**NONE**"
                PP_POScode = 0
            Case "SAMSUNG-US"
                PP_POScode = 1
            Case "INFOGENESIS"
                PP_POScode = 2
            Case "SOFTTOUCH"
                PP_POScode = 4
            Case "MICROS"
                PP_POScode = 5
            Case "SCANNER"
                PP_POScode = 6
        End Select

        Dim POSsent As Boolean = False
        If ReadySerialPort(COMport) Then
            Dim ll_Try As Integer
            For ll_Try = 1 To 3
                TopForm.SerialPort1.Write(">P")
                TopForm.SerialPort1.Write(Chr(PP_POScode))
                If SerialCheckSuccess() Then
                    POSsent = True
                    Exit For
                End If
            Next

            ' From here on the string must have at least five fields; otherwise indexing
            ' resultarr(1) to resultarr(4) throws.
            If resultarr(0) <> "**NONE**" Then
                Dim PP_baudind As Byte
                ' A rate not in the list leaves PP_baudind at 0, the same index as 2400.
                Select Case resultarr(1)
                    Case "2400"
                        PP_baudind = 0
                    Case "4800"
                        PP_baudind = 1
                    Case "9600"
                        PP_baudind = 2
                    Case "14400"
                        PP_baudind = 3
                    Case "19200"
                        PP_baudind = 4
                    Case "28800"
                        PP_baudind = 5
                    Case "38400"
                        PP_baudind = 6
                    Case "57600"
                        PP_baudind = 7
                    Case "76800"
                        PP_baudind = 8
                    Case "115200"
                        PP_baudind = 9
                End Select
                Dim PP_optbyte As Byte
                PP_optbyte = Val(resultarr(3)) '7bits1stop noflow
                ' Parity "O" sets bit 6 and "E" sets bit 7; any other text leaves both bits clear.
                If resultarr(2) = "O" Then PP_optbyte = PP_optbyte Or &H40
                If resultarr(2) = "E" Then PP_optbyte = PP_optbyte Or &H80
                ' The data length goes into bits 4 and up, so it must be below 16 or the result
                ' overflows the Byte. For example, "E 1 7" gives 1 Or &H80 Or &H70 = &HF1.
                PP_optbyte = PP_optbyte Or (CInt(Val(resultarr(4))) << 4)
                For ll_Try = 1 To 3
                    ' SET PRINTER
                    TopForm.SerialPort1.Write(">R")
                    TopForm.SerialPort1.Write(Chr(PP_baudind))
                    TopForm.SerialPort1.Write(Chr(PP_optbyte))
                    If SerialCheckSuccess() Then
                        POSsent = True
                        Exit For
                    End If
                Next
            End If
        End If
        ' POSsent becomes True when either the ">P" or the ">R" exchange is acknowledged. The
        ' message box appears only when neither was.
        If Not POSsent Then
            MessageBox.Show("Serial Write Error. Check Cable.")
            TopForm.SerialError = True
        End If

        Return POSsent

    End Function

    ''' <summary>
    ''' Sends "&gt;Q" up to 10 times and waits about 360 ms each time for a 5-byte reply. The bytes
    ''' are: a POS type code, a baud index, a byte turned into one character, and two bytes given as
    ''' decimal text.
    ''' </summary>
    Friend Function ReadPOS() As String
        Dim dummyarray(4) As Byte
        Dim PoS As String = "FAIL"
        Dim PS_baud As String = Nothing, PS_dl As String = Nothing, PS_sb As String = Nothing, PS_rc As String = Nothing
        Dim gotPrinterStatus As Boolean = False
        Dim snAttempt As Integer = 0
        With TopForm.SerialPort1
            If ReadySerialPort(Nothing) Then
                While Not gotPrinterStatus And snAttempt < 10
                    .Write(">Q")
                    If Ser_WaitForBytes(5, 350) Then
                        .Read(dummyarray, 0, 5)
                        gotPrinterStatus = True
                        ' A type code not listed leaves PoS as "FAIL".
                        Select Case (dummyarray(0))
                            Case 0
                                PoS = "**NONE**"
                            Case 1
                                PoS = "SAMSUNG-US"
                            Case 2
                                PoS = "INFOGENESIS"
                            Case 4
                                PoS = "SOFTTOUCH"
                            Case 5
                                PoS = "MICROS"
                            Case 6
                                PoS = "SCANNER"
                        End Select

                        Select Case dummyarray(1)
                            Case 0
                                PS_baud = "2400"
                            Case 1
                                PS_baud = "4800"
                            Case 2
                                PS_baud = "9600"
                            Case 3
                                PS_baud = "14400"
                            Case 4
                                PS_baud = "19200"
                            Case 5
                                PS_baud = "28800"
                            Case 6
                                PS_baud = "38400"
                            Case 7
                                PS_baud = "57600"
                            Case 8
                                PS_baud = "76800"
                            Case 9
                                PS_baud = "115200"
                        End Select
                        ' The third byte is used as a character code, not as a number.
                        PS_dl = Chr(dummyarray(2))
                        PS_sb = CStr(dummyarray(3))
                        PS_rc = CStr(dummyarray(4))
                    End If
                    snAttempt += 1
                End While
            End If
            If Not gotPrinterStatus Then
                MessageBox.Show("Serial Read Error. Check Cable")
                TopForm.SerialError = True
            End If
        End With
        ' A full reply gives text such as "MICROS 9600 E 1 3". After a failed read the Nothing
        ' fields join as empty strings, so the result is "FAIL" followed by four spaces.
        If Not PoS = "**NONE**" Then
            Return PoS & " " & PS_baud & " " & PS_dl & " " & PS_sb & " " & PS_rc
        Else
            Return PoS
        End If

    End Function

    Friend Function WritePStoUnit(ByVal PS1 As Decimal, ByVal PS2 As Decimal, ByVal PS3 As Decimal, ByVal PS4 As Decimal)
        If ReadySerialPort() Then
            Dim normPS1 As Decimal, normPS2 As Decimal, normPS3 As Decimal, normPS4 As Decimal
            'normalize ps
            normPS1 = (PS1 * TopForm.OunceCal)
            normPS2 = (PS2 * TopForm.OunceCal)
            normPS3 = (PS3 * TopForm.OunceCal)
            normPS4 = (PS4 * TopForm.OunceCal)
            Dim sendArray(9) As Byte
            sendArray(0) = Asc("@")
            sendArray(1) = Asc("P")
            ' For example, a scaled value of 300 is sent as 300 Mod 256 = 44 and then 300 \ 256 =
            ' 1.
            sendArray(2) = Convert.ToByte(normPS1 Mod 256)
            sendArray(3) = Convert.ToInt64(normPS1) \ 256
            sendArray(4) = Convert.ToByte(normPS2 Mod 256)
            sendArray(5) = Convert.ToInt64(normPS2) \ 256
            sendArray(6) = Convert.ToByte(normPS3 Mod 256)
            sendArray(7) = Convert.ToInt64(normPS3) \ 256
            sendArray(8) = Convert.ToByte(normPS4 Mod 256)
            sendArray(9) = Convert.ToInt64(normPS4) \ 256
            For iAttempt = 1 To 15
                With TopForm.SerialPort1
                    WriteByteArraytoSerialPort(sendArray)
                    If SerialCheckSuccess() Then Return True
                End With
            Next
        End If
        MessageBox.Show("Serial Read Error. Check Cable")
        TopForm.SerialError = True
        Return False

    End Function

    Friend Function ReadPSfromUnit() As Decimal()
        Dim PStoReturn(3) As Decimal
        With TopForm.SerialPort1
            Dim gotPSstring As Boolean = False
            Dim snAttempt As Integer = 0
            Dim dummyarray(7) As Byte

            While (Not gotPSstring) And (snAttempt < 5)
                ' The port is readied again on every pass, which also flushes anything left from a
                ' timed-out attempt.
                ReadySerialPort()
                .Write("@p")

                If Ser_WaitForBytes(8, 350) Then
                    .Read(dummyarray, 0, 8)
                    gotPSstring = True
                    PStoReturn(0) = (dummyarray(0) + dummyarray(1) * 256) / TopForm.OunceCal
                    PStoReturn(1) = (dummyarray(2) + dummyarray(3) * 256) / TopForm.OunceCal
                    PStoReturn(2) = (dummyarray(4) + dummyarray(5) * 256) / TopForm.OunceCal
                    PStoReturn(3) = (dummyarray(6) + dummyarray(7) * 256) / TopForm.OunceCal
                Else
                    snAttempt += 1
                    Thread.Sleep(TopForm.SerDelay)
                End If
            End While
            If Not gotPSstring Then
                MessageBox.Show("Serial Read Error. Check Cable")
                TopForm.SerialError = True
            End If
        End With
        Return PStoReturn
    End Function

    Friend Function WriteSpouttoUnit(ByVal spout As Byte, ByVal cal As Integer,
                                     ByVal PLU1 As Integer, ByVal PLU2 As Integer,
                                     ByVal PLU3 As Integer, ByVal PLU4 As Integer)

        If ReadySerialPort() Then
            Dim sendarr(12) As Byte
            sendarr(0) = Asc("@")
            sendarr(1) = Asc("S")
            sendarr(2) = spout
            sendarr(3) = cal Mod 256
            sendarr(4) = cal \ 256
            sendarr(5) = PLU1 Mod 256
            sendarr(6) = PLU1 \ 256
            sendarr(7) = PLU2 Mod 256
            sendarr(8) = PLU2 \ 256
            sendarr(9) = PLU3 Mod 256
            sendarr(10) = PLU3 \ 256
            sendarr(11) = PLU4 Mod 256
            sendarr(12) = PLU4 \ 256
            For iAttempt = 1 To 5
                With TopForm.SerialPort1
                    WriteByteArraytoSerialPort(sendarr)

                    If SerialCheckSuccess() Then Return True
                End With
            Next

        End If
        MessageBox.Show("Serial Read Error. Check Cable")
        TopForm.SerialError = True
        Return False

    End Function

    Friend Function ReadSpoutfromUnit(ByVal SpoutNum As Byte)
        Dim SpoutFromUnit As New objSpout
        With TopForm.SerialPort1
            Dim SerialStr As String = "@s" & Chr(SpoutNum)
            Dim gotPLU As Boolean = False
            Dim snAttempt As Integer = 0
            Dim dummyarray(10) As Byte

            While (Not gotPLU) And (snAttempt < 5)
                ReadySerialPort()
                .Write(SerialStr)
                If Ser_WaitForBytes(10, 350) Then

                    .Read(dummyarray, 0, 10)
                    gotPLU = True
                    SpoutFromUnit.CalFactor = dummyarray(0) + (dummyarray(1) * 256)
                    SpoutFromUnit.PLU1 = dummyarray(2) + (dummyarray(3) * 256)
                    SpoutFromUnit.PLU2 = dummyarray(4) + (dummyarray(5) * 256)
                    SpoutFromUnit.PLU3 = dummyarray(6) + (dummyarray(7) * 256)
                    SpoutFromUnit.PLU4 = dummyarray(8) + (dummyarray(9) * 256)
                Else
                    snAttempt += 1
                    Thread.Sleep(TopForm.SerDelay)
                End If
            End While
            If Not gotPLU Then
                MessageBox.Show("Serial Read Error. Check Cable")
                TopForm.SerialError = True

            End If
        End With
        Return SpoutFromUnit

    End Function

    ''' <summary>
    ''' Sends "&gt;a" followed by 1 when Direction is True and 0 otherwise, with up to 4 tries.
    ''' SerialError is set by the helpers, not here.
    ''' </summary>
    Friend Function SendCalRequest(ByVal Direction As Boolean)
        If ReadySerialPort() Then
            With TopForm.SerialPort1
                For iAttempts = 1 To 4

                    .Write(">a")
                    If Direction Then
                        .Write(Chr(1))
                    Else
                        .Write(Chr(0))
                    End If


                    If SerialCheckSuccess() Then Return True
                Next iAttempts
            End With

        End If

        ' The message ends with the number of unread bytes still in the buffer.
        MessageBox.Show("Serial Write Error. Check Cable." & TopForm.SerialPort1.BytesToRead)
        Return False
    End Function

    ''' <summary>
    ''' Sends "%P" up to 3 times and waits for an ACK. There is no message box; failure shows only
    ''' in the result and in SerialError.
    ''' </summary>
    Friend Function Burp(Optional ByVal COMport As String = Nothing)
        If ReadySerialPort(COMport) Then
            For iFor = 1 To 3
                TopForm.SerialPort1.Write("%P")
                If SerialCheckSuccess() Then Return True

            Next

        End If
        Return False
    End Function

    Friend Function ClearMemory(Optional ByVal COMport As String = Nothing)
        If ReadySerialPort(COMport) Then
            For iFor = 1 To 3
                TopForm.SerialPort1.Write("@C")
                If SerialCheckSuccess() Then Return True
            Next

        End If
        Return False
    End Function

    Friend Function ReadSpoutPourRecord(ByVal SpoutNum As Byte) As objPourRecord
        Dim pr As New objPourRecord
        With TopForm.SerialPort1
            Dim SerialStr As String = "@r" & Chr(SpoutNum)
            Dim gotPR As Boolean = False
            Dim snAttempt As Integer = 0
            Dim dummyarray(7) As Byte

            While (Not gotPR) And (snAttempt < 5)
                ReadySerialPort()
                .Write(SerialStr)

                If Ser_WaitForBytes(dummyarray.Length, 350) Then

                    .Read(dummyarray, 0, dummyarray.Length)
                    gotPR = True
                    pr.Spout = SpoutNum
                    pr.PS1 = dummyarray(0) + (dummyarray(1) * 256)
                    pr.PS2 = dummyarray(2) + (dummyarray(3) * 256)
                    pr.PS3 = dummyarray(4) + (dummyarray(5) * 256)
                    pr.PS4 = dummyarray(6) + (dummyarray(7) * 256)

                Else
                    snAttempt += 1
                    Thread.Sleep(TopForm.SerDelay)
                End If

            End While

            If Not gotPR Then

                TopForm.SerialError = True
            End If
        End With
        Return pr


    End Function

    Friend Function WritePourDelaytoUnit(ByVal PourDelay As Decimal) As Boolean
        ' Seconds become milliseconds. For example, 1.5 becomes 1500 and is sent as 1500 Mod 256 =
        ' 220 and 1500 \ 256 = 5. The largest value that fits is 65.535 seconds.
        Dim ms_pourdelay = PourDelay * 1000
        If ReadySerialPort() Then
            Dim sendarr(3) As Byte
            sendarr(0) = Asc("@")
            sendarr(1) = Asc("D")
            sendarr(2) = Convert.ToByte(ms_pourdelay Mod 256)
            sendarr(3) = Convert.ToInt64(ms_pourdelay) \ 256

            For iAttempt = 1 To 5
                With TopForm.SerialPort1
                    WriteByteArraytoSerialPort(sendarr)

                    If SerialCheckSuccess() Then Return True
                End With
            Next
        End If
        MessageBox.Show("Serial Read Error. Check Cable")
        TopForm.SerialError = True
        Return False
    End Function

    Friend Function ReadPourDelayfromUnit() As Decimal
        With TopForm.SerialPort1
            Dim SerialStr As String = "@d"
            Dim gotPourDelay As Boolean = False
            Dim snAttempt As Integer = 0
            Dim dummyarray(8) As Byte

            While (Not gotPourDelay) And (snAttempt < 5)
                ReadySerialPort()
                .Write(SerialStr)
                If Ser_WaitForBytes(2, 350) Then
                    .Read(dummyarray, 0, 2)
                    gotPourDelay = True
                    ' The unit reports milliseconds. A result of 0 is also what comes back after 5
                    ' failed attempts, and TopForm.SerialError is not set then.
                    Return (dummyarray(0) + (dummyarray(1) * 256)) / 1000
                Else
                    snAttempt += 1
                    Thread.Sleep(TopForm.SerDelay)
                End If
            End While

        End With
        Return 0
    End Function

    Friend Function GetUnitName(Optional ByVal COMport As String = Nothing) As String
        'Attempt to read unit name string via serial port
        With TopForm.SerialPort1
            If ReadySerialPort(COMport) Then
                For iAttempt = 1 To 3
                    .ReadExisting()
                    Threading.Thread.Sleep(TopForm.SerDelay)
                    .Write("@" & "n")
                    For iResponse = 1 To 4
                        If Ser_WaitForBytes(11, 350) Then
                            ' Because at least 11 bytes have arrived, Substring(0, NameLength)
                            ' always has enough characters.
                            Return Trim(.ReadExisting().Substring(0, NameLength))
                        End If
                    Next
                Next
            End If
        End With
        Return "**NONE**"

    End Function

    Friend Function WriteUnitName(ByVal name As String, Optional ByVal COMport As String = Nothing)
        'Attempt to write unit name string over serial port
        ' {"@","N",UnitNameC1,..UnitNameC10}
        ' then wait for ack
        With TopForm.SerialPort1
            Dim writesuccess As Boolean = False
            ReadySerialPort(COMport)
            ' The text comes from TopForm.TB_UnitName, not from the name argument. Short names are
            ' padded to 10 characters, and longer names are sent whole.
            name = TopForm.TB_UnitName.Text.PadRight(NameLength)
            Dim cArray() As Char = name.ToArray()

            ' Each retry sends "@N" and every character again, with SerSendPause before each
            ' character, then waits for the ACK. Retries are 50 ms apart, up to 5 of them.
            For ll_retry As Integer = 1 To 5
                .Write("@" & "N")
                For iChar As Integer = 0 To UBound(cArray)
                    Threading.Thread.Sleep(TopForm.SerSendPause)
                    .Write(cArray(iChar))
                Next
                ' No message box is shown here; a failure shows only in the result and in
                ' TopForm.SerialError.
                If SerialCheckSuccess() Then
                    writesuccess = True
                    Exit For
                End If
                Threading.Thread.Sleep(50)
            Next
            Return writesuccess

        End With
    End Function
    Friend Function WriteTeachMode(ByVal ModeOn As Boolean) As Boolean
        If ReadySerialPort() Then
            ' The frame has 4 bytes: '@', 'T', the flag, and a final byte left at 0.
            Dim sendarr(3) As Byte
            sendarr(0) = Asc("@")
            sendarr(1) = Asc("T")

            If ModeOn Then
                sendarr(2) = 1
            Else
                sendarr(2) = 0
            End If
            For iAttempt = 1 To 5
                With TopForm.SerialPort1
                    WriteByteArraytoSerialPort(sendarr)
                    If SerialCheckSuccess() Then Return True
                End With
            Next
        End If
        MessageBox.Show("Serial Read Error. Check Cable")
        TopForm.SerialError = True
        Return False

    End Function

    Friend Function ReadTeachMode() As Boolean
        Dim GotResponse As Boolean = False
        Dim SerialAttempt As Integer = 0
        Dim dummyarray(0) As Byte

        With TopForm.SerialPort1
            While (Not GotResponse) And (SerialAttempt < 5)
                ReadySerialPort()
                .Write("@t")
                If Ser_WaitForBytes(1, 350) Then

                    .Read(dummyarray, 0, 1)
                    GotResponse = True
                    If dummyarray(0) = 1 Then
                        TopForm.CB_TeachMode.Checked = True
                    Else
                        TopForm.CB_TeachMode.Checked = False
                    End If
                Else
                    SerialAttempt += 1
                    Threading.Thread.Sleep(TopForm.SerDelay)
                End If
            End While

            If Not GotResponse Then
                TopForm.SerialError = True
                Return False
            End If
            Return True
        End With
    End Function


End Module
