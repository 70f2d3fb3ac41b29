<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Online_POS
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CB_ParityBox = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CB_StopBitsBox = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CB_DataBitsBox = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CB_BaudBox = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CB_POSbox = New System.Windows.Forms.ComboBox()
        Me.BUTT_RestoreDefault = New System.Windows.Forms.Button()
        Me.BUTT_Done = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 89)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(33, 13)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "Parity"
        '
        'CB_ParityBox
        '
        Me.CB_ParityBox.FormattingEnabled = True
        Me.CB_ParityBox.Items.AddRange(New Object() {"None", "Odd", "Even"})
        Me.CB_ParityBox.Location = New System.Drawing.Point(12, 105)
        Me.CB_ParityBox.Name = "CB_ParityBox"
        Me.CB_ParityBox.Size = New System.Drawing.Size(77, 21)
        Me.CB_ParityBox.TabIndex = 26
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 169)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(49, 13)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "Stop Bits"
        '
        'CB_StopBitsBox
        '
        Me.CB_StopBitsBox.FormattingEnabled = True
        Me.CB_StopBitsBox.Items.AddRange(New Object() {"1", "2"})
        Me.CB_StopBitsBox.Location = New System.Drawing.Point(12, 185)
        Me.CB_StopBitsBox.Name = "CB_StopBitsBox"
        Me.CB_StopBitsBox.Size = New System.Drawing.Size(77, 21)
        Me.CB_StopBitsBox.TabIndex = 24
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 129)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 13)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Data Bits"
        '
        'CB_DataBitsBox
        '
        Me.CB_DataBitsBox.FormattingEnabled = True
        Me.CB_DataBitsBox.Items.AddRange(New Object() {"8", "7", "6", "5"})
        Me.CB_DataBitsBox.Location = New System.Drawing.Point(12, 145)
        Me.CB_DataBitsBox.Name = "CB_DataBitsBox"
        Me.CB_DataBitsBox.Size = New System.Drawing.Size(77, 21)
        Me.CB_DataBitsBox.TabIndex = 22
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 49)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 13)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "Baud Rate"
        '
        'CB_BaudBox
        '
        Me.CB_BaudBox.FormattingEnabled = True
        Me.CB_BaudBox.Items.AddRange(New Object() {"2400", "4800", "9600", "14400", "19200", "28800", "38400", "57600", "115200"})
        Me.CB_BaudBox.Location = New System.Drawing.Point(12, 65)
        Me.CB_BaudBox.Name = "CB_BaudBox"
        Me.CB_BaudBox.Size = New System.Drawing.Size(77, 21)
        Me.CB_BaudBox.TabIndex = 20
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 13)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "POS System"
        '
        'CB_POSbox
        '
        Me.CB_POSbox.FormattingEnabled = True
        Me.CB_POSbox.Items.AddRange(New Object() {"**NONE**", "INFOGENESIS", "MICROS", "SAMSUNG-US", "SCANNER", "SOFTTOUCH"})
        Me.CB_POSbox.Location = New System.Drawing.Point(12, 25)
        Me.CB_POSbox.Name = "CB_POSbox"
        Me.CB_POSbox.Size = New System.Drawing.Size(121, 21)
        Me.CB_POSbox.TabIndex = 18
        '
        'BUTT_RestoreDefault
        '
        Me.BUTT_RestoreDefault.Enabled = False
        Me.BUTT_RestoreDefault.Location = New System.Drawing.Point(95, 63)
        Me.BUTT_RestoreDefault.Name = "BUTT_RestoreDefault"
        Me.BUTT_RestoreDefault.Size = New System.Drawing.Size(92, 23)
        Me.BUTT_RestoreDefault.TabIndex = 28
        Me.BUTT_RestoreDefault.Text = "Restore Default"
        Me.BUTT_RestoreDefault.UseVisualStyleBackColor = True
        '
        'BUTT_Done
        '
        Me.BUTT_Done.Location = New System.Drawing.Point(61, 225)
        Me.BUTT_Done.Name = "BUTT_Done"
        Me.BUTT_Done.Size = New System.Drawing.Size(75, 23)
        Me.BUTT_Done.TabIndex = 29
        Me.BUTT_Done.Text = "Done"
        Me.BUTT_Done.UseVisualStyleBackColor = True
        '
        'Online_POS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(196, 260)
        Me.ControlBox = False
        Me.Controls.Add(Me.BUTT_Done)
        Me.Controls.Add(Me.BUTT_RestoreDefault)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.CB_ParityBox)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.CB_StopBitsBox)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.CB_DataBitsBox)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.CB_BaudBox)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CB_POSbox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Online_POS"
        Me.Text = "POS Setup"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CB_ParityBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CB_StopBitsBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CB_DataBitsBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CB_BaudBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CB_POSbox As System.Windows.Forms.ComboBox
    Friend WithEvents BUTT_RestoreDefault As System.Windows.Forms.Button
    Friend WithEvents BUTT_Done As System.Windows.Forms.Button
End Class
