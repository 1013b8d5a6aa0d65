<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBat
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
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBat))
        Me.cbDt1 = New System.Windows.Forms.ComboBox()
        Me.cbDt2 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.butGo = New System.Windows.Forms.Button()
        Me.butCan = New System.Windows.Forms.Button()
        Me.dgS = New System.Windows.Forms.DataGridView()
        Me.Chk = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Foc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbDt1
        '
        Me.cbDt1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDt1.FormattingEnabled = True
        Me.cbDt1.Location = New System.Drawing.Point(14, 15)
        Me.cbDt1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cbDt1.Name = "cbDt1"
        Me.cbDt1.Size = New System.Drawing.Size(117, 23)
        Me.cbDt1.TabIndex = 1
        '
        'cbDt2
        '
        Me.cbDt2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDt2.FormattingEnabled = True
        Me.cbDt2.Location = New System.Drawing.Point(163, 15)
        Me.cbDt2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cbDt2.Name = "cbDt2"
        Me.cbDt2.Size = New System.Drawing.Size(117, 23)
        Me.cbDt2.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(136, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(19, 15)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "～"
        '
        'butGo
        '
        Me.butGo.Location = New System.Drawing.Point(314, 19)
        Me.butGo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.butGo.Name = "butGo"
        Me.butGo.Size = New System.Drawing.Size(76, 36)
        Me.butGo.TabIndex = 4
        Me.butGo.Text = "出力"
        Me.butGo.UseVisualStyleBackColor = True
        '
        'butCan
        '
        Me.butCan.Location = New System.Drawing.Point(314, 62)
        Me.butCan.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.butCan.Name = "butCan"
        Me.butCan.Size = New System.Drawing.Size(76, 36)
        Me.butCan.TabIndex = 5
        Me.butCan.Text = "キャンセル"
        Me.butCan.UseVisualStyleBackColor = True
        '
        'dgS
        '
        Me.dgS.AllowUserToAddRows = False
        Me.dgS.AllowUserToDeleteRows = False
        Me.dgS.AllowUserToResizeRows = False
        Me.dgS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Chk, Me.Foc})
        Me.dgS.Location = New System.Drawing.Point(14, 55)
        Me.dgS.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.dgS.Name = "dgS"
        Me.dgS.RowHeadersVisible = False
        Me.dgS.RowTemplate.Height = 21
        Me.dgS.Size = New System.Drawing.Size(175, 222)
        Me.dgS.TabIndex = 6
        '
        'Chk
        '
        Me.Chk.HeaderText = "選択"
        Me.Chk.Name = "Chk"
        Me.Chk.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Chk.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Chk.Width = 50
        '
        'Foc
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Foc.DefaultCellStyle = DataGridViewCellStyle9
        Me.Foc.HeaderText = "フォーカス"
        Me.Foc.Name = "Foc"
        Me.Foc.ReadOnly = True
        Me.Foc.Width = 80
        '
        'FrmBat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(404, 285)
        Me.Controls.Add(Me.dgS)
        Me.Controls.Add(Me.butCan)
        Me.Controls.Add(Me.butGo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbDt2)
        Me.Controls.Add(Me.cbDt1)
        Me.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "FrmBat"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "外部指数一括出力"
        CType(Me.dgS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbDt1 As System.Windows.Forms.ComboBox
    Friend WithEvents cbDt2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents butGo As System.Windows.Forms.Button
    Friend WithEvents butCan As System.Windows.Forms.Button
    Friend WithEvents dgS As System.Windows.Forms.DataGridView
    Friend WithEvents Chk As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Foc As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
