<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_main
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_main))
        Me.TRKB_music = New System.Windows.Forms.TrackBar()
        Me.DGV_plist = New System.Windows.Forms.DataGridView()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Item1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Item2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Item3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Item5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Item4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Item6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Item7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Item8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Item9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.L_song = New System.Windows.Forms.Label()
        Me.L_album = New System.Windows.Forms.Label()
        Me.L_telop1_1 = New System.Windows.Forms.Label()
        Me.L_current = New System.Windows.Forms.ToolStripLabel()
        Me.L_length = New System.Windows.Forms.ToolStripLabel()
        Me.L_sample = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.B_play = New System.Windows.Forms.ToolStripButton()
        Me.B_back = New System.Windows.Forms.ToolStripButton()
        Me.B_pause = New System.Windows.Forms.ToolStripButton()
        Me.B_next = New System.Windows.Forms.ToolStripButton()
        Me.B_rep = New System.Windows.Forms.ToolStripButton()
        Me.B_info = New System.Windows.Forms.ToolStripButton()
        Me.B_exmode = New System.Windows.Forms.ToolStripButton()
        Me.B_set = New System.Windows.Forms.ToolStripButton()
        Me.B_exit = New System.Windows.Forms.ToolStripButton()
        Me.L_vol = New System.Windows.Forms.ToolStripLabel()
        Me.PB_art = New System.Windows.Forms.PictureBox()
        CType(Me.TRKB_music, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV_plist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.PB_art, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TRKB_music
        '
        Me.TRKB_music.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.TRKB_music.AutoSize = False
        Me.TRKB_music.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TRKB_music.CausesValidation = False
        Me.TRKB_music.Dock = System.Windows.Forms.DockStyle.Top
        Me.TRKB_music.LargeChange = 0
        Me.TRKB_music.Location = New System.Drawing.Point(0, 48)
        Me.TRKB_music.Maximum = 1
        Me.TRKB_music.Name = "TRKB_music"
        Me.TRKB_music.Size = New System.Drawing.Size(1008, 25)
        Me.TRKB_music.SmallChange = 0
        Me.TRKB_music.TabIndex = 1
        Me.TRKB_music.Tag = "0"
        Me.TRKB_music.TickFrequency = 0
        Me.TRKB_music.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'DGV_plist
        '
        Me.DGV_plist.AllowDrop = True
        Me.DGV_plist.AllowUserToAddRows = False
        Me.DGV_plist.AllowUserToDeleteRows = False
        Me.DGV_plist.BackgroundColor = System.Drawing.Color.Black
        Me.DGV_plist.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_plist.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV_plist.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Silver
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_plist.DefaultCellStyle = DataGridViewCellStyle2
        Me.DGV_plist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_plist.Location = New System.Drawing.Point(0, 73)
        Me.DGV_plist.MultiSelect = False
        Me.DGV_plist.Name = "DGV_plist"
        Me.DGV_plist.ReadOnly = True
        Me.DGV_plist.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DGV_plist.RowHeadersVisible = False
        Me.DGV_plist.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_plist.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.Black
        Me.DGV_plist.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Silver
        Me.DGV_plist.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.Black
        Me.DGV_plist.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Yellow
        Me.DGV_plist.RowTemplate.Height = 30
        Me.DGV_plist.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_plist.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_plist.Size = New System.Drawing.Size(1008, 488)
        Me.DGV_plist.TabIndex = 2
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Item1, Me.Item2, Me.Item3, Me.Item5, Me.Item4, Me.Item6, Me.Item7, Me.Item8, Me.Item9})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(336, 292)
        Me.ContextMenuStrip1.Text = "SELECT"
        '
        'Item1
        '
        Me.Item1.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Item1.Name = "Item1"
        Me.Item1.Size = New System.Drawing.Size(335, 32)
        Me.Item1.Text = "ALBUM"
        '
        'Item2
        '
        Me.Item2.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Item2.Name = "Item2"
        Me.Item2.Size = New System.Drawing.Size(335, 32)
        Me.Item2.Text = "ARTIST"
        '
        'Item3
        '
        Me.Item3.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Item3.Name = "Item3"
        Me.Item3.Size = New System.Drawing.Size(335, 32)
        Me.Item3.Text = "SONG"
        '
        'Item5
        '
        Me.Item5.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Item5.Name = "Item5"
        Me.Item5.Size = New System.Drawing.Size(335, 32)
        Me.Item5.Text = "ALL CLEAR"
        '
        'Item4
        '
        Me.Item4.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Item4.Name = "Item4"
        Me.Item4.Size = New System.Drawing.Size(335, 32)
        Me.Item4.Text = "ALL SELECT"
        '
        'Item6
        '
        Me.Item6.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Item6.Name = "Item6"
        Me.Item6.Size = New System.Drawing.Size(335, 32)
        Me.Item6.Text = "PLAY VIEW"
        '
        'Item7
        '
        Me.Item7.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Item7.Name = "Item7"
        Me.Item7.Size = New System.Drawing.Size(335, 32)
        Me.Item7.Text = "ALBUM VIEW"
        '
        'Item8
        '
        Me.Item8.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Item8.Name = "Item8"
        Me.Item8.Size = New System.Drawing.Size(335, 32)
        Me.Item8.Text = "ARTIST VIEW"
        '
        'Item9
        '
        Me.Item9.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Item9.Name = "Item9"
        Me.Item9.Size = New System.Drawing.Size(335, 32)
        Me.Item9.Text = "ALBUM ART PASTE"
        '
        'L_song
        '
        Me.L_song.BackColor = System.Drawing.Color.Transparent
        Me.L_song.Font = New System.Drawing.Font("MS UI Gothic", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.L_song.ForeColor = System.Drawing.Color.White
        Me.L_song.Location = New System.Drawing.Point(0, 73)
        Me.L_song.Name = "L_song"
        Me.L_song.Size = New System.Drawing.Size(1007, 110)
        Me.L_song.TabIndex = 18
        Me.L_song.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_album
        '
        Me.L_album.BackColor = System.Drawing.Color.Transparent
        Me.L_album.Font = New System.Drawing.Font("MS UI Gothic", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.L_album.ForeColor = System.Drawing.Color.White
        Me.L_album.Location = New System.Drawing.Point(0, 396)
        Me.L_album.Name = "L_album"
        Me.L_album.Size = New System.Drawing.Size(1007, 145)
        Me.L_album.TabIndex = 19
        Me.L_album.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_telop1_1
        '
        Me.L_telop1_1.AutoSize = True
        Me.L_telop1_1.BackColor = System.Drawing.Color.Transparent
        Me.L_telop1_1.Font = New System.Drawing.Font("MS UI Gothic", 72.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.L_telop1_1.ForeColor = System.Drawing.Color.White
        Me.L_telop1_1.Location = New System.Drawing.Point(130, 244)
        Me.L_telop1_1.Name = "L_telop1_1"
        Me.L_telop1_1.Size = New System.Drawing.Size(0, 97)
        Me.L_telop1_1.TabIndex = 20
        '
        'L_current
        '
        Me.L_current.Font = New System.Drawing.Font("MS UI Gothic", 33.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.L_current.ForeColor = System.Drawing.Color.Yellow
        Me.L_current.Name = "L_current"
        Me.L_current.Size = New System.Drawing.Size(208, 45)
        Me.L_current.Text = "00:00:00.0"
        '
        'L_length
        '
        Me.L_length.Font = New System.Drawing.Font("MS UI Gothic", 33.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.L_length.ForeColor = System.Drawing.Color.Yellow
        Me.L_length.Name = "L_length"
        Me.L_length.Size = New System.Drawing.Size(208, 45)
        Me.L_length.Text = "00:00:00.0"
        '
        'L_sample
        '
        Me.L_sample.AutoSize = False
        Me.L_sample.BackColor = System.Drawing.Color.Transparent
        Me.L_sample.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.L_sample.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.L_sample.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.L_sample.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.L_sample.Name = "L_sample"
        Me.L_sample.Size = New System.Drawing.Size(90, 44)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.B_play, Me.B_back, Me.B_pause, Me.B_next, Me.B_rep, Me.B_info, Me.L_current, Me.L_length, Me.L_sample, Me.B_exmode, Me.B_set, Me.B_exit, Me.L_vol})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(1008, 48)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Tag = "0"
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'B_play
        '
        Me.B_play.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.B_play.Image = My.Resources.Resources.rs_PLAY
        Me.B_play.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.B_play.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.B_play.Name = "B_play"
        Me.B_play.Size = New System.Drawing.Size(44, 45)
        Me.B_play.Text = "PLAY/STOP"
        '
        'B_back
        '
        Me.B_back.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.B_back.Image = My.Resources.Resources.rs_BACK
        Me.B_back.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.B_back.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.B_back.Name = "B_back"
        Me.B_back.Size = New System.Drawing.Size(44, 45)
        Me.B_back.Text = "BACK"
        '
        'B_pause
        '
        Me.B_pause.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.B_pause.Image = My.Resources.Resources.rs_PAUSE_OFF
        Me.B_pause.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.B_pause.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.B_pause.Name = "B_pause"
        Me.B_pause.Size = New System.Drawing.Size(44, 45)
        Me.B_pause.Text = "PAUSE"
        '
        'B_next
        '
        Me.B_next.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.B_next.Image = My.Resources.Resources.rs_NEXT
        Me.B_next.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.B_next.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.B_next.Name = "B_next"
        Me.B_next.Size = New System.Drawing.Size(44, 45)
        Me.B_next.Text = "NEXT"
        '
        'B_rep
        '
        Me.B_rep.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.B_rep.Image = My.Resources.Resources.rs_REP_OFF
        Me.B_rep.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.B_rep.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.B_rep.Name = "B_rep"
        Me.B_rep.Size = New System.Drawing.Size(44, 45)
        Me.B_rep.Text = "REP"
        '
        'B_info
        '
        Me.B_info.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.B_info.Image = My.Resources.Resources.rs_ART
        Me.B_info.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.B_info.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.B_info.Name = "B_info"
        Me.B_info.Size = New System.Drawing.Size(44, 45)
        Me.B_info.Text = "INFO"
        '
        'B_exmode
        '
        Me.B_exmode.AutoSize = False
        Me.B_exmode.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.B_exmode.Font = New System.Drawing.Font("Arial Narrow", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_exmode.Image = My.Resources.Resources.rs_MODE
        Me.B_exmode.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.B_exmode.Name = "B_exmode"
        Me.B_exmode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.B_exmode.Size = New System.Drawing.Size(44, 45)
        Me.B_exmode.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'B_set
        '
        Me.B_set.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.B_set.Image = My.Resources.Resources.rs_SET
        Me.B_set.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.B_set.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.B_set.Name = "B_set"
        Me.B_set.Size = New System.Drawing.Size(44, 45)
        Me.B_set.Text = "SET"
        '
        'B_exit
        '
        Me.B_exit.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.B_exit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.B_exit.Image = My.Resources.Resources.rs_EXIT
        Me.B_exit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.B_exit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.B_exit.Name = "B_exit"
        Me.B_exit.Size = New System.Drawing.Size(44, 45)
        Me.B_exit.Text = "EXIT"
        '
        'L_vol
        '
        Me.L_vol.AutoSize = False
        Me.L_vol.BackColor = System.Drawing.Color.Transparent
        Me.L_vol.Font = New System.Drawing.Font("MS UI Gothic", 32.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.L_vol.ForeColor = System.Drawing.Color.White
        Me.L_vol.Margin = New System.Windows.Forms.Padding(0)
        Me.L_vol.Name = "L_vol"
        Me.L_vol.Size = New System.Drawing.Size(75, 45)
        Me.L_vol.Text = "50"
        '
        'PB_art
        '
        Me.PB_art.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.PB_art.BackColor = System.Drawing.Color.Black
        Me.PB_art.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PB_art.InitialImage = Nothing
        Me.PB_art.Location = New System.Drawing.Point(285, 203)
        Me.PB_art.Name = "PB_art"
        Me.PB_art.Size = New System.Drawing.Size(200, 200)
        Me.PB_art.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PB_art.TabIndex = 3
        Me.PB_art.TabStop = False
        Me.PB_art.Visible = False
        '
        'F_main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1008, 561)
        Me.Controls.Add(Me.DGV_plist)
        Me.Controls.Add(Me.TRKB_music)
        Me.Controls.Add(Me.L_album)
        Me.Controls.Add(Me.L_song)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.PB_art)
        Me.Controls.Add(Me.L_telop1_1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "F_main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ListenFLAC"
        CType(Me.TRKB_music, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_plist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.PB_art, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TRKB_music As TrackBar
    Friend WithEvents DGV_plist As DataGridView
    Friend WithEvents Timer1 As Timer
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents PB_art As PictureBox
    Friend WithEvents L_song As Label
    Friend WithEvents L_album As Label
    Friend WithEvents L_telop1_1 As Label
    Friend WithEvents Item1 As ToolStripMenuItem
    Friend WithEvents Item2 As ToolStripMenuItem
    Friend WithEvents Item3 As ToolStripMenuItem
    Friend WithEvents Item4 As ToolStripMenuItem
    Friend WithEvents Item5 As ToolStripMenuItem
    Friend WithEvents Item6 As ToolStripMenuItem
    Friend WithEvents Item7 As ToolStripMenuItem
    Friend WithEvents Item8 As ToolStripMenuItem
    Friend WithEvents B_play As ToolStripButton
    Friend WithEvents B_back As ToolStripButton
    Friend WithEvents B_pause As ToolStripButton
    Friend WithEvents B_next As ToolStripButton
    Friend WithEvents B_rep As ToolStripButton
    Friend WithEvents B_info As ToolStripButton
    Friend WithEvents L_current As ToolStripLabel
    Friend WithEvents L_length As ToolStripLabel
    Friend WithEvents L_sample As ToolStripLabel
    Friend WithEvents B_set As ToolStripButton
    Friend WithEvents B_exit As ToolStripButton
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents B_exmode As ToolStripButton
    Friend WithEvents L_vol As ToolStripLabel
    Friend WithEvents Item9 As ToolStripMenuItem
End Class
