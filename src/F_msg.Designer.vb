<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_msg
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_msg))
        Me.L_msgtxt = New System.Windows.Forms.Label()
        Me.B_1 = New System.Windows.Forms.Button()
        Me.B_0 = New System.Windows.Forms.Button()
        Me.CMB_credit = New System.Windows.Forms.ComboBox()
        Me.L_credit = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'L_msgtxt
        '
        Me.L_msgtxt.Dock = System.Windows.Forms.DockStyle.Top
        Me.L_msgtxt.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.L_msgtxt.Location = New System.Drawing.Point(0, 0)
        Me.L_msgtxt.Margin = New System.Windows.Forms.Padding(0)
        Me.L_msgtxt.Name = "L_msgtxt"
        Me.L_msgtxt.Padding = New System.Windows.Forms.Padding(20, 20, 20, 0)
        Me.L_msgtxt.Size = New System.Drawing.Size(694, 229)
        Me.L_msgtxt.TabIndex = 0
        '
        'B_1
        '
        Me.B_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_1.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.B_1.Location = New System.Drawing.Point(409, 189)
        Me.B_1.Name = "B_1"
        Me.B_1.Size = New System.Drawing.Size(120, 40)
        Me.B_1.TabIndex = 1
        Me.B_1.Text = "OK"
        Me.B_1.UseVisualStyleBackColor = True
        '
        'B_0
        '
        Me.B_0.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_0.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.B_0.Location = New System.Drawing.Point(548, 189)
        Me.B_0.Name = "B_0"
        Me.B_0.Size = New System.Drawing.Size(120, 40)
        Me.B_0.TabIndex = 2
        Me.B_0.Text = "キャンセル"
        Me.B_0.UseVisualStyleBackColor = True
        '
        'CMB_credit
        '
        Me.CMB_credit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CMB_credit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_credit.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CMB_credit.FormattingEnabled = True
        Me.CMB_credit.Items.AddRange(New Object() {"テロップ情報なし", "トラック番号優先で付加", "曲名優先で付加"})
        Me.CMB_credit.Location = New System.Drawing.Point(148, 196)
        Me.CMB_credit.Name = "CMB_credit"
        Me.CMB_credit.Size = New System.Drawing.Size(238, 29)
        Me.CMB_credit.TabIndex = 3
        Me.CMB_credit.Visible = False
        '
        'L_credit
        '
        Me.L_credit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.L_credit.AutoSize = True
        Me.L_credit.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.L_credit.Location = New System.Drawing.Point(21, 196)
        Me.L_credit.Name = "L_credit"
        Me.L_credit.Size = New System.Drawing.Size(121, 24)
        Me.L_credit.TabIndex = 4
        Me.L_credit.Text = "マッチング順"
        Me.L_credit.Visible = False
        '
        'F_msg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(694, 241)
        Me.Controls.Add(Me.L_credit)
        Me.Controls.Add(Me.CMB_credit)
        Me.Controls.Add(Me.B_0)
        Me.Controls.Add(Me.B_1)
        Me.Controls.Add(Me.L_msgtxt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "F_msg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MESSAGE"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents L_msgtxt As Label
    Friend WithEvents B_1 As Button
    Friend WithEvents B_0 As Button
    Friend WithEvents CMB_credit As ComboBox
    Friend WithEvents L_credit As Label
End Class
