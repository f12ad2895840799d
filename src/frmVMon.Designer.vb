Partial Class frmVMon
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region " Windows フォーム デザイナで生成されたコード "

    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblNat As System.Windows.Forms.Label
    Friend WithEvents lblSend As System.Windows.Forms.Label
    Friend WithEvents lblReceive As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblUtil As System.Windows.Forms.Label
    Friend WithEvents tckReflash As System.Windows.Forms.TrackBar
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblRate As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents lblModify As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents imgLst As System.Windows.Forms.ImageList
    Friend WithEvents toolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents picExpand As System.Windows.Forms.PictureBox

    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    '変更するには Windows フォーム デザイナを使ってください。
    Friend WithEvents notifyMnu As System.Windows.Forms.ContextMenu
    Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmVMon))
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.notifyMnu = New System.Windows.Forms.ContextMenu
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblUtil = New System.Windows.Forms.Label
        Me.lblNat = New System.Windows.Forms.Label
        Me.lblSend = New System.Windows.Forms.Label
        Me.lblReceive = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.tckReflash = New System.Windows.Forms.TrackBar
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblRate = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.lblModify = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.imgLst = New System.Windows.Forms.ImageList(Me.components)
        Me.picExpand = New System.Windows.Forms.PictureBox
        Me.toolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        CType(Me.tckReflash, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenu = Me.notifyMnu
        Me.NotifyIcon1.Text = "VMon监控程序"
        Me.NotifyIcon1.Visible = True
        '
        'notifyMnu
        '
        Me.notifyMnu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem6, Me.MenuItem5, Me.MenuItem1, Me.MenuItem2, Me.MenuItem3})
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 0
        Me.MenuItem6.Text = "关于VMon监控"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.Text = "-"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 2
        Me.MenuItem1.Text = "显示主窗口"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 3
        Me.MenuItem2.Text = "隐藏主窗口"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 4
        Me.MenuItem3.Text = "退出监控程序"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "CPU占用率(10分钟)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "已建立NAT连接数"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "总发送字节数(KB)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 16)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "总接收字节数(KB)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUtil
        '
        Me.lblUtil.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUtil.Location = New System.Drawing.Point(120, 40)
        Me.lblUtil.Name = "lblUtil"
        Me.lblUtil.Size = New System.Drawing.Size(128, 16)
        Me.lblUtil.TabIndex = 1
        Me.lblUtil.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNat
        '
        Me.lblNat.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNat.Location = New System.Drawing.Point(120, 64)
        Me.lblNat.Name = "lblNat"
        Me.lblNat.Size = New System.Drawing.Size(128, 16)
        Me.lblNat.TabIndex = 1
        Me.lblNat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSend
        '
        Me.lblSend.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSend.Location = New System.Drawing.Point(120, 112)
        Me.lblSend.Name = "lblSend"
        Me.lblSend.Size = New System.Drawing.Size(128, 16)
        Me.lblSend.TabIndex = 1
        Me.lblSend.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblReceive
        '
        Me.lblReceive.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblReceive.Location = New System.Drawing.Point(120, 88)
        Me.lblReceive.Name = "lblReceive"
        Me.lblReceive.Size = New System.Drawing.Size(128, 16)
        Me.lblReceive.TabIndex = 1
        Me.lblReceive.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 16)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "固件版本"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(72, 16)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(176, 16)
        Me.lblVersion.TabIndex = 1
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tckReflash
        '
        Me.tckReflash.Location = New System.Drawing.Point(8, 40)
        Me.tckReflash.Maximum = 60
        Me.tckReflash.Minimum = 2
        Me.tckReflash.Name = "tckReflash"
        Me.tckReflash.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.tckReflash.Size = New System.Drawing.Size(45, 112)
        Me.tckReflash.SmallChange = 6
        Me.tckReflash.TabIndex = 2
        Me.tckReflash.TickFrequency = 6
        Me.tckReflash.Value = 2
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(0, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 16)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "更新间隔"
        '
        'lblRate
        '
        Me.lblRate.Location = New System.Drawing.Point(0, 24)
        Me.lblRate.Name = "lblRate"
        Me.lblRate.Size = New System.Drawing.Size(56, 16)
        Me.lblRate.TabIndex = 1
        Me.lblRate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Location = New System.Drawing.Point(8, 136)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(152, 16)
        Me.LinkLabel1.TabIndex = 3
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "演示社区 - 示例网站"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblModify
        '
        Me.lblModify.BackColor = System.Drawing.SystemColors.Control
        Me.lblModify.Location = New System.Drawing.Point(168, 136)
        Me.lblModify.Name = "lblModify"
        Me.lblModify.Size = New System.Drawing.Size(56, 16)
        Me.lblModify.TabIndex = 1
        Me.lblModify.Text = "修改设置"
        Me.lblModify.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Location = New System.Drawing.Point(240, 136)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 16)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "关于"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'imgLst
        '
        Me.imgLst.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgLst.ImageSize = New System.Drawing.Size(22, 21)
        Me.imgLst.ImageStream = CType(resources.GetObject("imgLst.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLst.TransparentColor = System.Drawing.Color.Empty
        '
        'picExpand
        '
        Me.picExpand.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picExpand.Location = New System.Drawing.Point(256, 64)
        Me.picExpand.Name = "picExpand"
        Me.picExpand.Size = New System.Drawing.Size(22, 21)
        Me.picExpand.TabIndex = 4
        Me.picExpand.TabStop = False
        Me.toolTip.SetToolTip(Me.picExpand, "修改更新间隔")
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.tckReflash)
        Me.Panel1.Controls.Add(Me.lblRate)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Location = New System.Drawing.Point(280, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(56, 152)
        Me.Panel1.TabIndex = 5
        '
        'frmVMon
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(282, 158)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.picExpand)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.lblUtil)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblNat)
        Me.Controls.Add(Me.lblSend)
        Me.Controls.Add(Me.lblReceive)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblModify)
        Me.Controls.Add(Me.Label7)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmVMon"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "VMon监控程序 v1.2"
        CType(Me.tckReflash, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
