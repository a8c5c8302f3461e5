<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFirstAssistRun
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFirstAssistRun))
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.pnlStatus = New System.Windows.Forms.Panel()
        Me.lblPathForDriver = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.picStatus = New System.Windows.Forms.PictureBox()
        Me.pnlProgress = New System.Windows.Forms.Panel()
        Me.lblProgressCaption = New System.Windows.Forms.Label()
        Me.picProgress = New System.Windows.Forms.PictureBox()
        Me.pnlStatus.SuspendLayout()
        CType(Me.picStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProgress.SuspendLayout()
        CType(Me.picProgress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMsg
        '
        Me.lblMsg.AutoSize = True
        Me.lblMsg.BackColor = System.Drawing.Color.Transparent
        Me.lblMsg.Location = New System.Drawing.Point(52, 20)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(319, 18)
        Me.lblMsg.TabIndex = 0
        Me.lblMsg.Text = "Please wait while setup is preparing for first run." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'pnlStatus
        '
        Me.pnlStatus.BackColor = System.Drawing.Color.Transparent
        Me.pnlStatus.Controls.Add(Me.lblPathForDriver)
        Me.pnlStatus.Controls.Add(Me.lblStatus)
        Me.pnlStatus.Controls.Add(Me.picStatus)
        Me.pnlStatus.Location = New System.Drawing.Point(44, 60)
        Me.pnlStatus.Name = "pnlStatus"
        Me.pnlStatus.Size = New System.Drawing.Size(370, 136)
        Me.pnlStatus.TabIndex = 5
        '
        'lblPathForDriver
        '
        Me.lblPathForDriver.AutoSize = True
        Me.lblPathForDriver.BackColor = System.Drawing.Color.Transparent
        Me.lblPathForDriver.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPathForDriver.ForeColor = System.Drawing.Color.Blue
        Me.lblPathForDriver.Location = New System.Drawing.Point(3, 49)
        Me.lblPathForDriver.Name = "lblPathForDriver"
        Me.lblPathForDriver.Size = New System.Drawing.Size(81, 18)
        Me.lblPathForDriver.TabIndex = 6
        Me.lblPathForDriver.Text = "Driver Path"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Location = New System.Drawing.Point(3, 4)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(54, 18)
        Me.lblStatus.TabIndex = 4
        Me.lblStatus.Text = "Status:"
        '
        'picStatus
        '
        Me.picStatus.BackColor = System.Drawing.Color.Transparent
        Me.picStatus.BackgroundImage = Global.MELVORIA.My.Resources.Resources.Success
        Me.picStatus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picStatus.Location = New System.Drawing.Point(140, 78)
        Me.picStatus.Name = "picStatus"
        Me.picStatus.Size = New System.Drawing.Size(68, 57)
        Me.picStatus.TabIndex = 3
        Me.picStatus.TabStop = False
        '
        'pnlProgress
        '
        Me.pnlProgress.BackColor = System.Drawing.Color.Transparent
        Me.pnlProgress.Controls.Add(Me.lblProgressCaption)
        Me.pnlProgress.Controls.Add(Me.picProgress)
        Me.pnlProgress.Location = New System.Drawing.Point(44, 61)
        Me.pnlProgress.Name = "pnlProgress"
        Me.pnlProgress.Size = New System.Drawing.Size(370, 135)
        Me.pnlProgress.TabIndex = 6
        '
        'lblProgressCaption
        '
        Me.lblProgressCaption.AutoSize = True
        Me.lblProgressCaption.BackColor = System.Drawing.Color.Transparent
        Me.lblProgressCaption.Location = New System.Drawing.Point(3, 10)
        Me.lblProgressCaption.Name = "lblProgressCaption"
        Me.lblProgressCaption.Size = New System.Drawing.Size(139, 18)
        Me.lblProgressCaption.TabIndex = 4
        Me.lblProgressCaption.Text = "Loading resources.."
        '
        'picProgress
        '
        Me.picProgress.BackColor = System.Drawing.Color.Transparent
        Me.picProgress.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picProgress.Image = CType(resources.GetObject("picProgress.Image"), System.Drawing.Image)
        Me.picProgress.Location = New System.Drawing.Point(140, 61)
        Me.picProgress.Name = "picProgress"
        Me.picProgress.Size = New System.Drawing.Size(68, 57)
        Me.picProgress.TabIndex = 3
        Me.picProgress.TabStop = False
        '
        'frmFirstAssistRun
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.MELVORIA.My.Resources.Resources.Background
        Me.ClientSize = New System.Drawing.Size(470, 205)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.pnlStatus)
        Me.Controls.Add(Me.pnlProgress)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmFirstAssistRun"
        Me.Text = "frmFirstAssistRun"
        Me.pnlStatus.ResumeLayout(False)
        Me.pnlStatus.PerformLayout()
        CType(Me.picStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProgress.ResumeLayout(False)
        Me.pnlProgress.PerformLayout()
        CType(Me.picProgress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents pnlStatus As System.Windows.Forms.Panel
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents picStatus As System.Windows.Forms.PictureBox
    Friend WithEvents pnlProgress As System.Windows.Forms.Panel
    Friend WithEvents lblProgressCaption As System.Windows.Forms.Label
    Friend WithEvents picProgress As System.Windows.Forms.PictureBox
    Friend WithEvents lblPathForDriver As System.Windows.Forms.Label
End Class
