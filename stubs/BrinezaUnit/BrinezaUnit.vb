' Stand-in for the Brineza-7 pour unit, not part of the program. It answers, on its end of a
' pseudo-terminal pair, the serial commands that src/SerialFunctions.vb and src/CalibrationForm.vb
' send, with the reply lengths and byte layouts they read, and keeps what is written in memory.
' Writes are acknowledged with byte 06; a command it does not know is dropped.
' Pours are typed on its console, one a line: a spout 1-7 and a pour size 1-4, such as "3 1".
' Usage: mono BrinezaUnit.exe <port> [hardware version, 1.21 when left out]
Imports System.IO.Ports
Imports System.Threading

Module BrinezaUnit
    Const ACK As Byte = 6
    Dim Port As SerialPort
    Dim HardwareVersion As String = "1.21"
    ReadOnly UnitLock As New Object

    'What the unit keeps. Spout 1 to 7: cal factor, then the four PLUs; the tallies are counts per pour size.
    Dim UnitName As Byte() = Text.Encoding.ASCII.GetBytes("BRINEZA-7 ")
    Dim SerialNumber(9) As Byte
    Dim POScode As Byte
    Dim PrinterSettings As Byte() = {2, &H18}
    Dim PourSizes As Byte() = {40, 1, 80, 2, 148, 0, 74, 0}
    Dim Spouts(7, 4) As Integer
    Dim Tallies(7, 3) As Integer
    Dim PourDelay As Byte() = {0, 0}
    Dim TeachMode As Byte
    Dim Calibrating As Boolean

    Sub Main(ByVal args() As String)
        If args.Length > 1 Then HardwareVersion = args(1).PadRight(4, "0"c)
        For spout = 1 To 7
            Spouts(spout, 0) = 1500
        Next
        Port = New SerialPort(args(0), 115200)
        Port.ReadTimeout = 1000
        Port.Open()
        Dim server As New Thread(AddressOf Serve)
        server.IsBackground = True
        server.Start()
        Console.WriteLine("Brineza-7 unit stand-in on " & args(0) & ", hardware " & HardwareVersion)
        Console.WriteLine("Type a pour as: spout (1-7) pour size (1-4), such as 3 1")
        Do
            Dim line As String = Console.ReadLine()
            If line Is Nothing Then Thread.Sleep(Timeout.Infinite)
            If line.Trim() <> "" Then Pour(line)
        Loop
    End Sub

    Private Sub Pour(ByVal line As String)
        Dim parts() As String = line.Split(New Char() {" "c, ","c}, StringSplitOptions.RemoveEmptyEntries)
        Dim spout, size As Integer
        If parts.Length <> 2 OrElse Not Integer.TryParse(parts(0), spout) OrElse Not Integer.TryParse(parts(1), size) _
            OrElse spout < 1 OrElse spout > 7 OrElse size < 1 OrElse size > 4 Then
            Console.WriteLine("Not a pour: type a spout 1-7 and a pour size 1-4")
            Return
        End If
        SyncLock UnitLock
            Tallies(spout, size - 1) += 1
            'In calibration mode the unit names the poured spout twice.
            If Calibrating Then Port.Write(New Byte() {CByte(spout), CByte(spout)}, 0, 2)
            Console.WriteLine("Spout " & spout & " PS" & size & ": " & Tallies(spout, size - 1) & " pours")
        End SyncLock
    End Sub

    Private Sub Serve()
        Do
            Try
                Dim first As Integer = Port.ReadByte()
                If first = Asc(">") OrElse first = Asc("@") OrElse first = Asc("%") Then
                    Dim command As String = Chr(first) & Chr(Port.ReadByte())
                    SyncLock UnitLock
                        Answer(command)
                    End SyncLock
                End If
            Catch ex As TimeoutException
                'A command cut short is dropped.
            Catch ex As IndexOutOfRangeException
                'So is one for a spout the unit does not have.
            End Try
        Loop
    End Sub

    Private Sub Answer(ByVal command As String)
        Dim args() As Byte
        Select Case command
            Case ">V"
                Send(Text.Encoding.ASCII.GetBytes("7-Brand Alone V" & HardwareVersion))
            Case "@n"
                Send(WithCheckSum(UnitName))
            Case "@N"
                UnitName = Take(10)
                Send(ACK)
            Case "@e"
                Send(WithCheckSum(SerialNumber))
            Case "@E"
                SerialNumber = Take(10)
                Send(ACK)
            Case ">P"
                POScode = Take(1)(0)
                Send(ACK)
            Case ">R"
                PrinterSettings = Take(2)
                Send(ACK)
            Case ">Q"
                'The option byte holds the data bits in bits 0-3, the stop bits in 4-5, odd parity in 6 and even in 7.
                Dim opt As Byte = PrinterSettings(1)
                Dim parity As Char = If((opt And &H80) <> 0, "E"c, If((opt And &H40) <> 0, "O"c, "N"c))
                Send(POScode, PrinterSettings(0), Asc(parity), opt And &HF, (opt >> 4) And 3)
            Case "@p"
                Send(PourSizes)
            Case "@P"
                PourSizes = Take(8)
                Send(ACK)
            Case "@s"
                Dim spout As Integer = Take(1)(0)
                Send(Words(Spouts, spout, 5))
            Case "@S"
                args = Take(11)
                For i = 0 To 4
                    Spouts(args(0), i) = args(1 + 2 * i) + args(2 + 2 * i) * 256
                Next
                Send(ACK)
            Case "@d"
                Send(PourDelay)
            Case "@D"
                PourDelay = Take(2)
                Send(ACK)
            Case "@t"
                Send(TeachMode)
            Case "@T"
                TeachMode = Take(2)(0)
                Send(ACK)
            Case ">a"
                Calibrating = Take(1)(0) = 1
                Send(ACK)
            Case "%P"
                Console.WriteLine("Burp")
                Send(ACK)
            Case "@r"
                Dim spout As Integer = Take(1)(0)
                Send(Words(Tallies, spout, 4))
            Case "@C"
                Array.Clear(Tallies, 0, Tallies.Length)
                Console.WriteLine("Tallies cleared")
                Send(ACK)
        End Select
    End Sub

    Private Function Take(ByVal count As Integer) As Byte()
        Dim bytes(count - 1) As Byte
        For i = 0 To count - 1
            bytes(i) = CByte(Port.ReadByte())
        Next
        Return bytes
    End Function

    Private Sub Send(ByVal ParamArray bytes() As Byte)
        Port.Write(bytes, 0, bytes.Length)
    End Sub

    Private Function WithCheckSum(ByVal bytes() As Byte) As Byte()
        Dim sum As Byte = 0
        For Each b In bytes
            sum = sum Xor b
        Next
        Return bytes.Concat({sum}).ToArray()
    End Function

    'Values of one spout as 16-bit words, low byte first.
    Private Function Words(ByVal table(,) As Integer, ByVal spout As Integer, ByVal count As Integer) As Byte()
        Dim bytes(2 * count - 1) As Byte
        For i = 0 To count - 1
            bytes(2 * i) = CByte(table(spout, i) Mod 256)
            bytes(2 * i + 1) = CByte(table(spout, i) \ 256)
        Next
        Return bytes
    End Function
End Module
