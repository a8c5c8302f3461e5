<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBeforeBeginSetup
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
        Me.lstConnectedDevices = New System.Windows.Forms.ListBox()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.picStatus = New System.Windows.Forms.PictureBox()
        CType(Me.picStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstConnectedDevices
        '
        Me.lstConnectedDevices.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lstConnectedDevices.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstConnectedDevices.FormattingEnabled = True
        Me.lstConnectedDevices.Location = New System.Drawing.Point(142, 99)
        Me.lstConnectedDevices.Name = "lstConnectedDevices"
        Me.lstConnectedDevices.Size = New System.Drawing.Size(144, 91)
        Me.lstConnectedDevices.TabIndex = 0
        '
        'lblMsg
        '
        Me.lblMsg.AutoSize = True
        Me.lblMsg.BackColor = System.Drawing.Color.Transparent
        Me.lblMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsg.Location = New System.Drawing.Point(21, 7)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(323, 18)
        Me.lblMsg.TabIndex = 1
        Me.lblMsg.Text = "Setup is now detecting the connected devices...."
        '
        'picStatus
        '
        Me.picStatus.BackColor = System.Drawing.Color.Transparent
        Me.picStatus.BackgroundImage = Global.MELVORIA.My.Resources.Resources.Connectdevice
        Me.picStatus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picStatus.Location = New System.Drawing.Point(187, 107)
        Me.picStatus.Name = "picStatus"
        Me.picStatus.Size = New System.Drawing.Size(220, 97)
        Me.picStatus.TabIndex = 2
        Me.picStatus.TabStop = False
        '
        'frmBeforeBeginSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.MELVORIA.My.Resources.Resources.Background
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(440, 214)
        Me.Controls.Add(Me.picStatus)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.lstConnectedDevices)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmBeforeBeginSetup"
        Me.Text = "frmFirmwareUpdate"
        CType(Me.picStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstConnectedDevices As System.Windows.Forms.ListBox
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents picStatus As System.Windows.Forms.PictureBox
End Class
