<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDeba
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
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lbRNm = New System.Windows.Forms.Label()
        Me.dg = New System.Windows.Forms.DataGridView()
        Me.sRID_U = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sWBan = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sUBan = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sBaName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sJocky = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sTNinki = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sOz = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sMk1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sMk2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sMk3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sN1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sN1R = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sN2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sN2R = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sN3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sN3R = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sN4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sN4R = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sN5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sN5R = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.sChaku = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbRNm
        '
        Me.lbRNm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbRNm.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbRNm.Location = New System.Drawing.Point(5, 8)
        Me.lbRNm.Name = "lbRNm"
        Me.lbRNm.Size = New System.Drawing.Size(834, 41)
        Me.lbRNm.TabIndex = 0
        '
        'dg
        '
        Me.dg.AllowUserToAddRows = False
        Me.dg.AllowUserToDeleteRows = False
        Me.dg.AllowUserToResizeRows = False
        Me.dg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dg.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.sRID_U, Me.sWBan, Me.sUBan, Me.sBaName, Me.sJocky, Me.sTNinki, Me.sOz, Me.sMk1, Me.sMk2, Me.sMk3, Me.sN1, Me.sN1R, Me.sN2, Me.sN2R, Me.sN3, Me.sN3R, Me.sN4, Me.sN4R, Me.sN5, Me.sN5R, Me.sChaku})
        Me.dg.Location = New System.Drawing.Point(2, 62)
        Me.dg.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.dg.Name = "dg"
        Me.dg.ReadOnly = True
        Me.dg.RowHeadersVisible = False
        Me.dg.RowTemplate.Height = 21
        Me.dg.Size = New System.Drawing.Size(832, 440)
        Me.dg.TabIndex = 1
        '
        'sRID_U
        '
        Me.sRID_U.HeaderText = "RID_U"
        Me.sRID_U.Name = "sRID_U"
        Me.sRID_U.ReadOnly = True
        Me.sRID_U.Visible = False
        '
        'sWBan
        '
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.sWBan.DefaultCellStyle = DataGridViewCellStyle25
        Me.sWBan.HeaderText = "枠"
        Me.sWBan.Name = "sWBan"
        Me.sWBan.ReadOnly = True
        Me.sWBan.Width = 30
        '
        'sUBan
        '
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.sUBan.DefaultCellStyle = DataGridViewCellStyle20
        Me.sUBan.HeaderText = "番"
        Me.sUBan.Name = "sUBan"
        Me.sUBan.ReadOnly = True
        Me.sUBan.Width = 30
        '
        'sBaName
        '
        Me.sBaName.HeaderText = "馬名"
        Me.sBaName.Name = "sBaName"
        Me.sBaName.ReadOnly = True
        Me.sBaName.Width = 110
        '
        'sJocky
        '
        Me.sJocky.HeaderText = "騎手"
        Me.sJocky.Name = "sJocky"
        Me.sJocky.ReadOnly = True
        Me.sJocky.Width = 80
        '
        'sTNinki
        '
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle21.Format = "N0"
        Me.sTNinki.DefaultCellStyle = DataGridViewCellStyle21
        Me.sTNinki.HeaderText = "人気"
        Me.sTNinki.Name = "sTNinki"
        Me.sTNinki.ReadOnly = True
        Me.sTNinki.Width = 40
        '
        'sOz
        '
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle22.Format = "N1"
        Me.sOz.DefaultCellStyle = DataGridViewCellStyle22
        Me.sOz.HeaderText = "単ｵｯｽﾞ"
        Me.sOz.Name = "sOz"
        Me.sOz.ReadOnly = True
        Me.sOz.Width = 40
        '
        'sMk1
        '
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle23.Format = "N0"
        Me.sMk1.DefaultCellStyle = DataGridViewCellStyle23
        Me.sMk1.HeaderText = "的"
        Me.sMk1.Name = "sMk1"
        Me.sMk1.ReadOnly = True
        Me.sMk1.Width = 25
        '
        'sMk2
        '
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle24.Format = "N0"
        Me.sMk2.DefaultCellStyle = DataGridViewCellStyle24
        Me.sMk2.HeaderText = "バ"
        Me.sMk2.Name = "sMk2"
        Me.sMk2.ReadOnly = True
        Me.sMk2.Width = 25
        '
        'sMk3
        '
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle26.Format = "N0"
        Me.sMk3.DefaultCellStyle = DataGridViewCellStyle26
        Me.sMk3.HeaderText = "回"
        Me.sMk3.Name = "sMk3"
        Me.sMk3.ReadOnly = True
        Me.sMk3.Width = 25
        '
        'sN1
        '
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle27.Format = "N1"
        Me.sN1.DefaultCellStyle = DataGridViewCellStyle27
        Me.sN1.HeaderText = "N1"
        Me.sN1.Name = "sN1"
        Me.sN1.ReadOnly = True
        Me.sN1.Width = 40
        '
        'sN1R
        '
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle28.Format = "N0"
        Me.sN1R.DefaultCellStyle = DataGridViewCellStyle28
        Me.sN1R.HeaderText = "N1順"
        Me.sN1R.Name = "sN1R"
        Me.sN1R.ReadOnly = True
        Me.sN1R.Width = 30
        '
        'sN2
        '
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle29.Format = "N0"
        Me.sN2.DefaultCellStyle = DataGridViewCellStyle29
        Me.sN2.HeaderText = "N2"
        Me.sN2.Name = "sN2"
        Me.sN2.ReadOnly = True
        Me.sN2.Width = 40
        '
        'sN2R
        '
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle30.Format = "N0"
        Me.sN2R.DefaultCellStyle = DataGridViewCellStyle30
        Me.sN2R.HeaderText = "N2順"
        Me.sN2R.Name = "sN2R"
        Me.sN2R.ReadOnly = True
        Me.sN2R.Width = 30
        '
        'sN3
        '
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle31.Format = "N0"
        Me.sN3.DefaultCellStyle = DataGridViewCellStyle31
        Me.sN3.HeaderText = "N3"
        Me.sN3.Name = "sN3"
        Me.sN3.ReadOnly = True
        Me.sN3.Width = 40
        '
        'sN3R
        '
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle32.Format = "N0"
        Me.sN3R.DefaultCellStyle = DataGridViewCellStyle32
        Me.sN3R.HeaderText = "N3順"
        Me.sN3R.Name = "sN3R"
        Me.sN3R.ReadOnly = True
        Me.sN3R.Width = 30
        '
        'sN4
        '
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle33.Format = "N0"
        Me.sN4.DefaultCellStyle = DataGridViewCellStyle33
        Me.sN4.HeaderText = "N4"
        Me.sN4.Name = "sN4"
        Me.sN4.ReadOnly = True
        Me.sN4.Width = 40
        '
        'sN4R
        '
        DataGridViewCellStyle34.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle34.Format = "N0"
        Me.sN4R.DefaultCellStyle = DataGridViewCellStyle34
        Me.sN4R.HeaderText = "N4順"
        Me.sN4R.Name = "sN4R"
        Me.sN4R.ReadOnly = True
        Me.sN4R.Width = 30
        '
        'sN5
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.Format = "N1"
        Me.sN5.DefaultCellStyle = DataGridViewCellStyle2
        Me.sN5.HeaderText = "N5"
        Me.sN5.Name = "sN5"
        Me.sN5.ReadOnly = True
        Me.sN5.Width = 40
        '
        'sN5R
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.Format = "N0"
        Me.sN5R.DefaultCellStyle = DataGridViewCellStyle3
        Me.sN5R.HeaderText = "N5順"
        Me.sN5R.Name = "sN5R"
        Me.sN5R.ReadOnly = True
        Me.sN5R.Width = 30
        '
        'sChaku
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.Format = "N0"
        Me.sChaku.DefaultCellStyle = DataGridViewCellStyle4
        Me.sChaku.HeaderText = "着"
        Me.sChaku.Name = "sChaku"
        Me.sChaku.ReadOnly = True
        Me.sChaku.Width = 45
        '
        'FrmDeba
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(838, 608)
        Me.Controls.Add(Me.dg)
        Me.Controls.Add(Me.lbRNm)
        Me.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "FrmDeba"
        Me.Text = "出馬表"
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbRNm As System.Windows.Forms.Label
    Friend WithEvents dg As System.Windows.Forms.DataGridView
    Friend WithEvents sRID_U As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sWBan As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sUBan As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sBaName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sJocky As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sTNinki As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sOz As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sMk1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sMk2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sMk3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sN1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sN1R As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sN2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sN2R As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sN3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sN3R As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sN4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sN4R As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sN5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sN5R As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents sChaku As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
