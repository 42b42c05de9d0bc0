<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.StatusBar = New System.Windows.Forms.StatusStrip
        Me.MdiStatus_BPS = New System.Windows.Forms.ToolStripDropDownButton
        Me.MdiStatus_Message = New System.Windows.Forms.ToolStripDropDownButton
        Me.MdiStatus_Ctr = New System.Windows.Forms.ToolStripDropDownButton
        Me.MdiStatus_UserName = New System.Windows.Forms.ToolStripDropDownButton
        Me.MdiStatus_ServerName = New System.Windows.Forms.ToolStripDropDownButton
        Me.MdiStatus_ServerStatus = New System.Windows.Forms.ToolStripDropDownButton
        Me.MdiStatus_Version = New System.Windows.Forms.ToolStripDropDownButton
        Me.MdiStatus_RecentlyUsed = New System.Windows.Forms.ToolStripDropDownButton
        Me.StatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.BackColor = System.Drawing.Color.White
        Me.StatusBar.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusBar.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MdiStatus_BPS, Me.MdiStatus_Message, Me.MdiStatus_Ctr, Me.MdiStatus_UserName, Me.MdiStatus_ServerName, Me.MdiStatus_ServerStatus, Me.MdiStatus_Version, Me.MdiStatus_RecentlyUsed})
        Me.StatusBar.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.StatusBar.Location = New System.Drawing.Point(-548, 120)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(1579, 22)
        Me.StatusBar.TabIndex = 50
        Me.StatusBar.Text = "StatusStrip1"
        Me.StatusBar.Visible = False
        '
        'MdiStatus_BPS
        '
        Me.MdiStatus_BPS.AutoSize = False
        Me.MdiStatus_BPS.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MdiStatus_BPS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MdiStatus_BPS.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.MdiStatus_BPS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MdiStatus_BPS.Name = "MdiStatus_BPS"
        Me.MdiStatus_BPS.ShowDropDownArrow = False
        Me.MdiStatus_BPS.Size = New System.Drawing.Size(120, 20)
        Me.MdiStatus_BPS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MdiStatus_Message
        '
        Me.MdiStatus_Message.AutoSize = False
        Me.MdiStatus_Message.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MdiStatus_Message.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.MdiStatus_Message.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MdiStatus_Message.Name = "MdiStatus_Message"
        Me.MdiStatus_Message.ShowDropDownArrow = False
        Me.MdiStatus_Message.Size = New System.Drawing.Size(130, 20)
        Me.MdiStatus_Message.Text = "Message"
        Me.MdiStatus_Message.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MdiStatus_Ctr
        '
        Me.MdiStatus_Ctr.AutoSize = False
        Me.MdiStatus_Ctr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MdiStatus_Ctr.Image = CType(resources.GetObject("MdiStatus_Ctr.Image"), System.Drawing.Image)
        Me.MdiStatus_Ctr.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MdiStatus_Ctr.Name = "MdiStatus_Ctr"
        Me.MdiStatus_Ctr.ShowDropDownArrow = False
        Me.MdiStatus_Ctr.Size = New System.Drawing.Size(200, 20)
        Me.MdiStatus_Ctr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MdiStatus_UserName
        '
        Me.MdiStatus_UserName.AutoSize = False
        Me.MdiStatus_UserName.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.MdiStatus_UserName.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MdiStatus_UserName.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MdiStatus_UserName.Name = "MdiStatus_UserName"
        Me.MdiStatus_UserName.ShowDropDownArrow = False
        Me.MdiStatus_UserName.Size = New System.Drawing.Size(250, 20)
        Me.MdiStatus_UserName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MdiStatus_ServerName
        '
        Me.MdiStatus_ServerName.AutoSize = False
        Me.MdiStatus_ServerName.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MdiStatus_ServerName.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MdiStatus_ServerName.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MdiStatus_ServerName.Name = "MdiStatus_ServerName"
        Me.MdiStatus_ServerName.ShowDropDownArrow = False
        Me.MdiStatus_ServerName.Size = New System.Drawing.Size(183, 19)
        Me.MdiStatus_ServerName.Text = "Server :"
        Me.MdiStatus_ServerName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MdiStatus_ServerStatus
        '
        Me.MdiStatus_ServerStatus.AutoSize = False
        Me.MdiStatus_ServerStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MdiStatus_ServerStatus.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.MdiStatus_ServerStatus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MdiStatus_ServerStatus.Name = "MdiStatus_ServerStatus"
        Me.MdiStatus_ServerStatus.ShowDropDownArrow = False
        Me.MdiStatus_ServerStatus.Size = New System.Drawing.Size(200, 20)
        Me.MdiStatus_ServerStatus.Text = "Online"
        Me.MdiStatus_ServerStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MdiStatus_Version
        '
        Me.MdiStatus_Version.AutoSize = False
        Me.MdiStatus_Version.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MdiStatus_Version.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.MdiStatus_Version.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MdiStatus_Version.Name = "MdiStatus_Version"
        Me.MdiStatus_Version.ShowDropDownArrow = False
        Me.MdiStatus_Version.Size = New System.Drawing.Size(200, 20)
        Me.MdiStatus_Version.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MdiStatus_Version.ToolTipText = "Version"
        '
        'MdiStatus_RecentlyUsed
        '
        Me.MdiStatus_RecentlyUsed.AutoSize = False
        Me.MdiStatus_RecentlyUsed.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MdiStatus_RecentlyUsed.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MdiStatus_RecentlyUsed.Name = "MdiStatus_RecentlyUsed"
        Me.MdiStatus_RecentlyUsed.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.MdiStatus_RecentlyUsed.Size = New System.Drawing.Size(250, 20)
        Me.MdiStatus_RecentlyUsed.Text = "Recently Used"
        Me.MdiStatus_RecentlyUsed.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MdiStatus_RecentlyUsed.ToolTipText = "Recently Used"
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.StatusBar)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "FrmMain"
        Me.Text = "FrmMain"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents MdiStatus_Message As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents MdiStatus_Ctr As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents MdiStatus_UserName As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents MdiStatus_ServerName As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents MdiStatus_ServerStatus As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents MdiStatus_Version As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents MdiStatus_RecentlyUsed As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents MdiStatus_BPS As System.Windows.Forms.ToolStripDropDownButton
End Class
