<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CalibrationForm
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
        Me.components = New System.ComponentModel.Container()
        Me.CalBoxEP = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DPour = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.APourEP = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DoneButt = New System.Windows.Forms.Button()
        Me.CalcButtEP = New System.Windows.Forms.Button()
        Me.Butt_Burp = New System.Windows.Forms.Button()
        Me.LB_SpoutNumber = New System.Windows.Forms.Label()
        Me.CalibrateTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'CalBoxEP
        '
        Me.CalBoxEP.BackColor = System.Drawing.SystemColors.Window
        Me.CalBoxEP.Location = New System.Drawing.Point(15, 56)
        Me.CalBoxEP.Name = "CalBoxEP"
        Me.CalBoxEP.ReadOnly = True
        Me.CalBoxEP.Size = New System.Drawing.Size(100, 20)
        Me.CalBoxEP.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Calibration Factor"
        '
        'DPour
        '
        Me.DPour.Location = New System.Drawing.Point(15, 95)
        Me.DPour.Name = "DPour"
        Me.DPour.ReadOnly = True
        Me.DPour.Size = New System.Drawing.Size(100, 20)
        Me.DPour.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 79)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Desired Pour [ml]"
        '
        'APourEP
        '
        Me.APourEP.Location = New System.Drawing.Point(135, 95)
        Me.APourEP.Name = "APourEP"
        Me.APourEP.Size = New System.Drawing.Size(100, 20)
        Me.APourEP.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(132, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(81, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Actual Pour [ml]"
        '
        'DoneButt
        '
        Me.DoneButt.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.DoneButt.Location = New System.Drawing.Point(160, 121)
        Me.DoneButt.Name = "DoneButt"
        Me.DoneButt.Size = New System.Drawing.Size(75, 23)
        Me.DoneButt.TabIndex = 6
        Me.DoneButt.Text = "DONE"
        Me.DoneButt.UseVisualStyleBackColor = True
        '
        'CalcButtEP
        '
        Me.CalcButtEP.Location = New System.Drawing.Point(135, 53)
        Me.CalcButtEP.Name = "CalcButtEP"
        Me.CalcButtEP.Size = New System.Drawing.Size(75, 23)
        Me.CalcButtEP.TabIndex = 7
        Me.CalcButtEP.Text = "Calculate"
        Me.CalcButtEP.UseVisualStyleBackColor = True
        '
        'Butt_Burp
        '
        Me.Butt_Burp.Location = New System.Drawing.Point(15, 121)
        Me.Butt_Burp.Name = "Butt_Burp"
        Me.Butt_Burp.Size = New System.Drawing.Size(75, 23)
        Me.Butt_Burp.TabIndex = 18
        Me.Butt_Burp.Text = "Burp"
        Me.Butt_Burp.UseVisualStyleBackColor = True
        '
        'LB_SpoutNumber
        '
        Me.LB_SpoutNumber.AutoSize = True
        Me.LB_SpoutNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB_SpoutNumber.Location = New System.Drawing.Point(12, 9)
        Me.LB_SpoutNumber.Name = "LB_SpoutNumber"
        Me.LB_SpoutNumber.Size = New System.Drawing.Size(191, 20)
        Me.LB_SpoutNumber.TabIndex = 19
        Me.LB_SpoutNumber.Text = "POUR TO CALIBRATE"
        '
        'CalibrationForm
        '
        Me.AcceptButton = Me.DoneButt
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.DoneButt
        Me.ClientSize = New System.Drawing.Size(246, 157)
        Me.ControlBox = False
        Me.Controls.Add(Me.LB_SpoutNumber)
        Me.Controls.Add(Me.Butt_Burp)
        Me.Controls.Add(Me.CalcButtEP)
        Me.Controls.Add(Me.DoneButt)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.APourEP)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DPour)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CalBoxEP)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CalibrationForm"
        Me.Text = "Brand Calibration"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CalBoxEP As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DPour As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents APourEP As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DoneButt As System.Windows.Forms.Button
    Friend WithEvents CalcButtEP As System.Windows.Forms.Button
    Friend WithEvents Butt_Burp As System.Windows.Forms.Button
    Friend WithEvents LB_SpoutNumber As System.Windows.Forms.Label
    Friend WithEvents CalibrateTimer As System.Windows.Forms.Timer
End Class
