Public Class CalibrationForm
    Dim CalSpout As Byte
    Dim tempread(1) As Byte
    Public Sub CalibrationInfo(ByVal PS As Decimal)
        Me.Text = "Calibrate Spouts"
        ' Scales the PS argument by 29.6 into the millilitre box; for example, PS 1.5 shows 44.4.
        DPour.Text = PS * 29.6
        CalBoxEP.Text = ""
        APourEP.Text = ""
        ' The timer starts only when the unit accepts calibration mode; on failure the form closes
        ' and nothing is polled.
        If Not SendCalRequest(True) Then
            System.Windows.Forms.MessageBox.Show("Unable to enter calibration mode. Check connection.")
            Me.Close()
        Else : CalibrateTimer.Enabled = True
        End If
        CalcButtEP.Enabled = False
        ' Discards bytes already buffered, so the first pair the timer reads comes from a pour.
        TopForm.SerialPort1.ReadExisting()
    End Sub

    Private Sub CalibrationForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CalcButtEP.Enabled = False
    End Sub

    ''' <summary>
    ''' Disables and disposes of the calibration timer
    ''' </summary>
    Private Sub CalibrationForm_Close() Handles Me.FormClosed
        CalibrateTimer.Enabled = False
        CalibrateTimer.Dispose()
    End Sub


    ''' <summary>
    ''' Closes the calibration form when the done button is clicked and returns the unit to the read/pour state.
    ''' </summary>
    Private Sub DoneButt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DoneButt.Click
        LB_SpoutNumber.Text = "POUR TO CALIBRATE"
        CalBoxEP.Text = ""
        APourEP.Text = ""
        CalcButtEP.Enabled = False
        SendCalRequest(False)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Adjusts the calibration factor based on the actual and desired pour amount.
    ''' </summary>
    Private Sub CalcButtEP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalcButtEP.Click
        If IsNumeric(APourEP.Text) AndAlso APourEP.Text > 0 Then
            ' The new factor is old * desired / actual, rounded to an Integer; for example, 100 *
            ' 44.4 / 40 gives 111. An over-pour lowers the factor.
            CalBoxEP.Text = CInt(CalBoxEP.Text * DPour.Text / APourEP.Text)

            With TopForm.DGV_Spouts
                ' Spout numbers start at 1 and grid rows start at 0. The unit is written before
                ' the grid's Cal cell changes.
                WriteSpouttoUnit(.Item("Spout", CalSpout - 1).Value, CInt(CalBoxEP.Text), CInt(.Item("PLU_PS1", CalSpout - 1).Value), CInt(.Item("PLU_PS2", CalSpout - 1).Value), CInt(.Item("PLU_PS3", CalSpout - 1).Value), CInt(.Item("PLU_PS4", CalSpout - 1).Value))
                .Item("Cal", CalSpout - 1).Value = CalBoxEP.Text
            End With
        End If
    End Sub


    ''' <summary>
    ''' Calls Burp Function
    ''' </summary>
    Private Sub Butt_Burp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butt_Burp.Click
        Burp(Nothing)
    End Sub


    ''' <summary>
    ''' On Poured the Interrupt indicate which spout is being poured and automatically fill the calibration factor from the data grid.
    ''' </summary>
    Private Sub CalibrateTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalibrateTimer.Tick
        ' A message is a byte pair, so nothing is read until both bytes have arrived.
        If TopForm.SerialPort1.BytesToRead >= 2 Then
            TopForm.SerialPort1.Read(tempread, 0, 2) 'Read incoming info into the Read array.
            'Check the two values coming in.
            If tempread(0) = tempread(1) And tempread(0) >= 1 And tempread(0) <= 7 Then
                CalSpout = tempread(0)
                CalcButtEP.Enabled = True
                LB_SpoutNumber.Text = "SPOUT: " & CalSpout
                With TopForm.DGV_Spouts
                    CalBoxEP.Text = .Item("Cal", CalSpout - 1).Value
                End With
            End If
            TopForm.SerialPort1.ReadExisting() 'Clean out extraneous info
        End If
    End Sub
End Class
