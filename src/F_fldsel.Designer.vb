<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_fldsel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_fldsel))
        Me.TRV_folder = New System.Windows.Forms.TreeView()
        Me.L_foldernm = New System.Windows.Forms.Label()
        Me.B_ok = New System.Windows.Forms.Button()
        Me.B_cancel = New System.Windows.Forms.Button()
        Me.L_infomsg = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TRV_folder
        '
        Me.TRV_folder.BackColor = System.Drawing.Color.White
        Me.TRV_folder.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TRV_folder.Location = New System.Drawing.Point(28, 58)
        Me.TRV_folder.Name = "TRV_folder"
        Me.TRV_folder.Size = New System.Drawing.Size(725, 209)
        Me.TRV_folder.TabIndex = 0
        '
        'L_foldernm
        '
        Me.L_foldernm.BackColor = System.Drawing.Color.White
        Me.L_foldernm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L_foldernm.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.L_foldernm.Location = New System.Drawing.Point(0, 267)
        Me.L_foldernm.Name = "L_foldernm"
        Me.L_foldernm.Size = New System.Drawing.Size(456, 92)
        Me.L_foldernm.TabIndex = 1
        Me.L_foldernm.Visible = False
        '
        'B_ok
        '
        Me.B_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_ok.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.B_ok.Location = New System.Drawing.Point(486, 297)
        Me.B_ok.Name = "B_ok"
        Me.B_ok.Size = New System.Drawing.Size(120, 40)
        Me.B_ok.TabIndex = 2
        Me.B_ok.Text = "OK"
        Me.B_ok.UseVisualStyleBackColor = True
        '
        'B_cancel
        '
        Me.B_cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_cancel.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.B_cancel.Location = New System.Drawing.Point(633, 297)
        Me.B_cancel.Name = "B_cancel"
        Me.B_cancel.Size = New System.Drawing.Size(120, 40)
        Me.B_cancel.TabIndex = 3
        Me.B_cancel.Text = "キャンセル"
        Me.B_cancel.UseVisualStyleBackColor = True
        '
        'L_infomsg
        '
        Me.L_infomsg.AutoSize = True
        Me.L_infomsg.CausesValidation = False
        Me.L_infomsg.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.L_infomsg.Location = New System.Drawing.Point(31, 17)
        Me.L_infomsg.Name = "L_infomsg"
        Me.L_infomsg.Size = New System.Drawing.Size(447, 24)
        Me.L_infomsg.TabIndex = 4
        Me.L_infomsg.Text = "FLACファイルのあるフォルダを指定してください。"
        '
        'F_fldsel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(784, 361)
        Me.Controls.Add(Me.L_infomsg)
        Me.Controls.Add(Me.B_cancel)
        Me.Controls.Add(Me.B_ok)
        Me.Controls.Add(Me.L_foldernm)
        Me.Controls.Add(Me.TRV_folder)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "F_fldsel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FOLDER SELECT"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TRV_folder As TreeView
    Friend WithEvents L_foldernm As Label
    Friend WithEvents B_ok As Button
    Friend WithEvents B_cancel As Button
    Friend WithEvents L_infomsg As Label
End Class
