<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAfterFnishSetup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAfterFnishSetup))
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.picStatus = New System.Windows.Forms.PictureBox()
        CType(Me.picStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.Transparent
        Me.lblMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsg.Location = New System.Drawing.Point(26, 7)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(434, 188)
        Me.lblMsg.TabIndex = 20
        Me.lblMsg.Text = resources.GetString("lblMsg.Text")
        '
        'picStatus
        '
        Me.picStatus.BackColor = System.Drawing.Color.Transparent
        Me.picStatus.BackgroundImage = Global.MELVORIA.My.Resources.Resources.Success
        Me.picStatus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picStatus.Location = New System.Drawing.Point(196, 80)
        Me.picStatus.Name = "picStatus"
        Me.picStatus.Size = New System.Drawing.Size(51, 42)
        Me.picStatus.TabIndex = 21
        Me.picStatus.TabStop = False
        '
        'frmAfterFnishSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.MELVORIA.My.Resources.Resources.Background
        Me.ClientSize = New System.Drawing.Size(474, 204)
        Me.Controls.Add(Me.picStatus)
        Me.Controls.Add(Me.lblMsg)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmAfterFnishSetup"
        Me.Text = "frmAfterFnishSetup"
        CType(Me.picStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents picStatus As System.Windows.Forms.PictureBox
End Class
