<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_plists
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_plists))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.B_add = New System.Windows.Forms.ToolStripButton()
        Me.B_reload = New System.Windows.Forms.ToolStripButton()
        Me.B_select = New System.Windows.Forms.ToolStripButton()
        Me.B_reset = New System.Windows.Forms.ToolStripButton()
        Me.B_exit = New System.Windows.Forms.ToolStripButton()
        Me.DGV_pls = New System.Windows.Forms.DataGridView()
        Me.C_NO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C_PATH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataSet1 = New System.Data.DataSet()
        Me.TB_PLS = New System.Data.DataTable()
        Me.DC_NO = New System.Data.DataColumn()
        Me.DC_NAME = New System.Data.DataColumn()
        Me.DC_PATH = New System.Data.DataColumn()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.DGV_pls, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataSet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TB_PLS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.B_add, Me.B_reload, Me.B_select, Me.B_reset, Me.B_exit})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(463, 30)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'B_add
        '
        Me.B_add.AutoSize = False
        Me.B_add.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.B_add.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.B_add.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.B_add.Name = "B_add"
        Me.B_add.Size = New System.Drawing.Size(88, 30)
        Me.B_add.Text = "追加"
        '
        'B_reload
        '
        Me.B_reload.AutoSize = False
        Me.B_reload.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.B_reload.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.B_reload.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.B_reload.Name = "B_reload"
        Me.B_reload.Size = New System.Drawing.Size(88, 30)
        Me.B_reload.Text = "再作成"
        '
        'B_select
        '
        Me.B_select.AutoSize = False
        Me.B_select.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.B_select.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.B_select.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.B_select.Name = "B_select"
        Me.B_select.Size = New System.Drawing.Size(88, 30)
        Me.B_select.Text = "選択"
        '
        'B_reset
        '
        Me.B_reset.AutoSize = False
        Me.B_reset.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.B_reset.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.B_reset.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.B_reset.Name = "B_reset"
        Me.B_reset.Size = New System.Drawing.Size(88, 30)
        Me.B_reset.Text = "リセット"
        '
        'B_exit
        '
        Me.B_exit.AutoSize = False
        Me.B_exit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.B_exit.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.B_exit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.B_exit.Name = "B_exit"
        Me.B_exit.Size = New System.Drawing.Size(88, 30)
        Me.B_exit.Text = "戻る"
        '
        'DGV_pls
        '
        Me.DGV_pls.AllowUserToAddRows = False
        Me.DGV_pls.AllowUserToDeleteRows = False
        Me.DGV_pls.BackgroundColor = System.Drawing.Color.Black
        Me.DGV_pls.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_pls.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV_pls.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_pls.ColumnHeadersVisible = False
        Me.DGV_pls.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.C_NO, Me.C_NAME, Me.C_PATH})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Silver
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_pls.DefaultCellStyle = DataGridViewCellStyle2
        Me.DGV_pls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_pls.Location = New System.Drawing.Point(0, 30)
        Me.DGV_pls.MultiSelect = False
        Me.DGV_pls.Name = "DGV_pls"
        Me.DGV_pls.ReadOnly = True
        Me.DGV_pls.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_pls.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV_pls.RowHeadersVisible = False
        Me.DGV_pls.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle4.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DGV_pls.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.DGV_pls.RowTemplate.Height = 30
        Me.DGV_pls.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_pls.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DGV_pls.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_pls.Size = New System.Drawing.Size(463, 243)
        Me.DGV_pls.TabIndex = 1
        '
        'C_NO
        '
        Me.C_NO.DataPropertyName = "DC_NO"
        Me.C_NO.HeaderText = "No"
        Me.C_NO.MinimumWidth = 50
        Me.C_NO.Name = "C_NO"
        Me.C_NO.ReadOnly = True
        Me.C_NO.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.C_NO.Width = 50
        '
        'C_NAME
        '
        Me.C_NAME.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.C_NAME.DataPropertyName = "DC_NAME"
        Me.C_NAME.HeaderText = "対象フォルダ"
        Me.C_NAME.MinimumWidth = 300
        Me.C_NAME.Name = "C_NAME"
        Me.C_NAME.ReadOnly = True
        '
        'C_PATH
        '
        Me.C_PATH.DataPropertyName = "DC_PATH"
        Me.C_PATH.HeaderText = "PATH"
        Me.C_PATH.Name = "C_PATH"
        Me.C_PATH.ReadOnly = True
        Me.C_PATH.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.C_PATH.Visible = False
        '
        'DataSet1
        '
        Me.DataSet1.DataSetName = "NewDataSet"
        Me.DataSet1.Tables.AddRange(New System.Data.DataTable() {Me.TB_PLS})
        '
        'TB_PLS
        '
        Me.TB_PLS.Columns.AddRange(New System.Data.DataColumn() {Me.DC_NO, Me.DC_NAME, Me.DC_PATH})
        Me.TB_PLS.TableName = "TB_PLS"
        '
        'DC_NO
        '
        Me.DC_NO.ColumnName = "DC_NO"
        '
        'DC_NAME
        '
        Me.DC_NAME.ColumnName = "DC_NAME"
        '
        'DC_PATH
        '
        Me.DC_PATH.ColumnName = "DC_PATH"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBar1.ForeColor = System.Drawing.Color.Blue
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 258)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(463, 15)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 2
        '
        'F_plists
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(463, 273)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.DGV_pls)
        Me.Controls.Add(Me.ToolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "F_plists"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SELECT PLAY LIST"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.DGV_pls, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataSet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TB_PLS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents DGV_pls As DataGridView
    Friend WithEvents B_add As ToolStripButton
    Friend WithEvents B_reload As ToolStripButton
    Friend WithEvents B_select As ToolStripButton
    Friend WithEvents DataSet1 As DataSet
    Friend WithEvents TB_PLS As DataTable
    Friend WithEvents DC_NO As DataColumn
    Friend WithEvents DC_NAME As DataColumn
    Friend WithEvents DC_PATH As DataColumn
    Friend WithEvents B_exit As ToolStripButton
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents B_reset As ToolStripButton
    Friend WithEvents C_NO As DataGridViewTextBoxColumn
    Friend WithEvents C_NAME As DataGridViewTextBoxColumn
    Friend WithEvents C_PATH As DataGridViewTextBoxColumn
End Class
