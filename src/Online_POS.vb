''' <summary>
''' Dialog for the point-of-sale link. POSinfo loads the current setting and Done writes it back to
''' TopForm.TB_POS in the same space-separated form.
''' </summary>
Public Class Online_POS

    Dim Loading As Boolean = True
    Dim POSmatrix As Byte() = {0, 2, 5, 1, 6, 4}


    ''' <summary>
    ''' For **NONE** the serial fields are blanked and locked, along with Restore Default. Any other
    ''' system unlocks them but leaves their values alone.
    ''' </summary>
    Private Sub EnableDisableSerialVariables()
        If CB_POSbox.Text = "**NONE**" Then
            CB_BaudBox.Text = ""
            CB_ParityBox.Text = ""
            CB_DataBitsBox.Text = ""
            CB_StopBitsBox.Text = ""
            CB_BaudBox.Enabled = False
            CB_ParityBox.Enabled = False
            CB_DataBitsBox.Enabled = False
            CB_StopBitsBox.Enabled = False
            BUTT_RestoreDefault.Enabled = False
        Else
            CB_POSbox.Enabled = True
            CB_BaudBox.Enabled = True
            CB_ParityBox.Enabled = True
            CB_DataBitsBox.Enabled = True
            CB_StopBitsBox.Enabled = True
            BUTT_RestoreDefault.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Expects "NAME BAUD P DATA STOP", e.g. "MICROS 9600 E 7 1". Anything but **NONE** needs all
    ''' five fields. An unknown parity letter leaves the parity box unchanged.
    ''' </summary>
    Friend Sub POSinfo(ByVal POSstring As String)
        Loading = True
        Dim Commandlist() As String

        Commandlist = POSstring.Split(" "c)
        ' The system name is set first because selecting it triggers SelectedIndexChanged, which
        ' loads that system's defaults. The lines below then overwrite them with the stored
        ' values.
        CB_POSbox.Text = Commandlist(0)
        If Commandlist(0) <> "**NONE**" Then
            CB_BaudBox.Text = Commandlist(1)
            Select Case Commandlist(2)
                Case "E"
                    CB_ParityBox.Text = "Even"
                Case "N"
                    CB_ParityBox.Text = "None"
                Case "O"
                    CB_ParityBox.Text = "Odd"
            End Select
            CB_DataBitsBox.Text = Commandlist(3)
            CB_StopBitsBox.Text = Commandlist(4)
        End If
        EnableDisableSerialVariables()
        Loading = False
    End Sub



    Private Sub UpdatePOS()
        ReadPOS()
    End Sub
    ''' <summary>
    ''' Sends "&gt;Q" and waits for exactly five reply bytes, retrying up to 20 times. A failed try
    ''' takes about 60 ms of sleep (35 + 25), so about 1.2 s in total. Only the first reply byte is
    ''' kept, in TopForm.POStype.
    ''' </summary>
    Private Function ReadPOS()
        Dim mySerialstring As String = ">Q"
        If TopForm.SerialPort1.IsOpen = False Then
            TopForm.SerialPort1.Open()
        End If

        Dim SerialStatus As Boolean = False
        Dim loops As Integer = 0
        Do While SerialStatus = False And loops < 20
            TopForm.SerialPort1.Write(mySerialstring)
            System.Threading.Thread.Sleep(35)
            ' A reply of any other length counts as a miss, and the query is sent again.
            If TopForm.SerialPort1.BytesToRead = 5 Then
                SerialStatus = True
                Dim POSbytes(4) As Byte

                TopForm.SerialPort1.Read(POSbytes, 0, 5)


                TopForm.POStype = POSbytes(0)
            Else
                loops += 1
                System.Threading.Thread.Sleep(25)
                ' A late or partial reply is dropped, so the next query's reply is counted alone.
                TopForm.SerialPort1.ReadExisting()
            End If
        Loop
        If SerialStatus = False Then
            MessageBox.Show("Serial Read Error. Check Cable")
            TopForm.SerialError = True
        End If
        Return SerialStatus
    End Function

    ''' <summary>
    ''' Succeeds only when SerialCheckSuccess(350) passes. Otherwise it reports a write error and
    ''' sets TopForm.SerialError.
    ''' </summary>
    Private Function SetPOS(ByVal POS As Byte, ByVal Baud As Byte, ByVal DataBits As Byte, ByVal StopBits As Byte, ByVal Parity As Byte)
        Dim SerialStatus As Boolean = False
        If TopForm.SerialPort1.IsOpen = False Then
            TopForm.SerialPort1.Open()
        End If


        If SerialCheckSuccess(350) Then
            SerialStatus = True
        End If
        If SerialStatus = False Then
            MessageBox.Show("Serial Write Error. Check Cable.")
            TopForm.SerialError = True
        End If
        Return SerialStatus
    End Function

    ''' <summary>
    ''' Picking a system always replaces the serial fields with that system's defaults.
    ''' </summary>
    Private Sub POSbox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_POSbox.SelectedIndexChanged
        BUTT_RestoreDefault_Click(Nothing, Nothing)
    End Sub

    Private Sub BUTT_Done_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BUTT_Done.Click
        If CB_POSbox.Text = "**NONE**" Then
            TopForm.TB_POS.Text = CB_POSbox.Text
        Else
            ' Only the first letter of parity (N, O or E) is kept, matching what POSinfo reads; an
            ' empty parity box gives an empty field.
            TopForm.TB_POS.Text = CB_POSbox.Text & " " & CB_BaudBox.Text & " " & _
            Strings.Left(CB_ParityBox.Text, 1) & " " & CB_DataBitsBox.Text & " " & CB_StopBitsBox.Text
        End If

        Me.Close()
    End Sub

    Private Sub BUTT_RestoreDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BUTT_RestoreDefault.Click
        ' Runs first so the fields are enabled, or cleared for **NONE**, before defaults are
        ' applied.
        EnableDisableSerialVariables()
        Select Case CB_POSbox.Text
            Case "**NONE**"
                Exit Sub
            Case "INFOGENESIS"
                CB_BaudBox.Text = "2400"
                CB_ParityBox.Text = "None"
                CB_DataBitsBox.Text = "8"
                CB_StopBitsBox.Text = "1"
            Case "MICROS"
                CB_BaudBox.Text = "9600"
                CB_ParityBox.Text = "Even"
                CB_DataBitsBox.Text = "7"
                CB_StopBitsBox.Text = "1"
            Case "SAMSUNG-US"
                CB_BaudBox.Text = "9600"
                CB_ParityBox.Text = "None"
                CB_DataBitsBox.Text = "8"
                CB_StopBitsBox.Text = "1"
            Case "SCANNER"
                CB_BaudBox.Text = "2400"
                CB_ParityBox.Text = "None"
                CB_DataBitsBox.Text = "8"
                CB_StopBitsBox.Text = "1"
            Case "SOFTTOUCH"
                CB_BaudBox.Text = "2400"
                CB_ParityBox.Text = "None"
                CB_DataBitsBox.Text = "8"
                CB_StopBitsBox.Text = "1"
            ' Reached when the box holds text that is not in its list, such as typed text.
            Case Else
                MessageBox.Show("**THIS ERROR SHOULD NEVER COME UP**")
                Exit Sub
        End Select

    End Sub

End Class
