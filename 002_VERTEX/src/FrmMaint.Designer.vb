<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMaint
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMaint))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbDt2 = New System.Windows.Forms.ComboBox()
        Me.cbDt1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.pn = New System.Windows.Forms.Panel()
        Me.lbSts3 = New System.Windows.Forms.Label()
        Me.lbSts2 = New System.Windows.Forms.Label()
        Me.pn.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(156, 71)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(19, 15)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "～"
        '
        'cbDt2
        '
        Me.cbDt2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDt2.FormattingEnabled = True
        Me.cbDt2.Location = New System.Drawing.Point(188, 66)
        Me.cbDt2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cbDt2.Name = "cbDt2"
        Me.cbDt2.Size = New System.Drawing.Size(136, 23)
        Me.cbDt2.TabIndex = 5
        '
        'cbDt1
        '
        Me.cbDt1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDt1.FormattingEnabled = True
        Me.cbDt1.Location = New System.Drawing.Point(14, 66)
        Me.cbDt1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cbDt1.Name = "cbDt1"
        Me.cbDt1.Size = New System.Drawing.Size(136, 23)
        Me.cbDt1.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 15)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "日付範囲指定"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(396, 15)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "指数のダウンロードに失敗などで予想が正しく表示されない場合に実行してください。"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(452, 13)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(93, 33)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "実行"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(452, 60)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(93, 33)
        Me.Button2.TabIndex = 10
        Me.Button2.Text = "キャンセル"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'pn
        '
        Me.pn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pn.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pn.Controls.Add(Me.lbSts3)
        Me.pn.Controls.Add(Me.lbSts2)
        Me.pn.Location = New System.Drawing.Point(140, 8)
        Me.pn.Name = "pn"
        Me.pn.Size = New System.Drawing.Size(284, 100)
        Me.pn.TabIndex = 22
        Me.pn.Visible = False
        '
        'lbSts3
        '
        Me.lbSts3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbSts3.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbSts3.Location = New System.Drawing.Point(3, 39)
        Me.lbSts3.Name = "lbSts3"
        Me.lbSts3.Size = New System.Drawing.Size(278, 23)
        Me.lbSts3.TabIndex = 2
        Me.lbSts3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbSts2
        '
        Me.lbSts2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbSts2.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbSts2.Location = New System.Drawing.Point(3, 14)
        Me.lbSts2.Name = "lbSts2"
        Me.lbSts2.Size = New System.Drawing.Size(278, 23)
        Me.lbSts2.TabIndex = 0
        Me.lbSts2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrmMaint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(565, 116)
        Me.Controls.Add(Me.pn)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbDt2)
        Me.Controls.Add(Me.cbDt1)
        Me.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "FrmMaint"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "指数メンテナンス"
        Me.pn.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbDt2 As System.Windows.Forms.ComboBox
    Friend WithEvents cbDt1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents pn As System.Windows.Forms.Panel
    Friend WithEvents lbSts3 As System.Windows.Forms.Label
    Friend WithEvents lbSts2 As System.Windows.Forms.Label
End Class
