<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.JV = New AxJVDTLabLib.AxJVLink()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.LbSts = New System.Windows.Forms.Label()
        Me.dgOz = New System.Windows.Forms.DataGridView()
        Me.Sub1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UrJun = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.WB = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UB = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BaName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UrOdds = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TOdds = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TNinki = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FkOdds1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FkOdds2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FkNinki = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SortKey = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RID_U = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IjoCd = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.WebB = New System.Windows.Forms.WebBrowser()
        Me.tmrJVStatus = New System.Windows.Forms.Timer(Me.components)
        CType(Me.JV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgOz, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'JV
        '
        Me.JV.Enabled = True
        Me.JV.Location = New System.Drawing.Point(320, 16)
        Me.JV.Name = "JV"
        Me.JV.OcxState = CType(resources.GetObject("JV.OcxState"), System.Windows.Forms.AxHost.State)
        Me.JV.Size = New System.Drawing.Size(22, 34)
        Me.JV.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(332, 240)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(40, 31)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'LbSts
        '
        Me.LbSts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LbSts.Location = New System.Drawing.Point(1, -1)
        Me.LbSts.Name = "LbSts"
        Me.LbSts.Size = New System.Drawing.Size(255, 78)
        Me.LbSts.TabIndex = 3
        '
        'dgOz
        '
        Me.dgOz.AllowUserToAddRows = False
        Me.dgOz.AllowUserToDeleteRows = False
        Me.dgOz.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgOz.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Sub1, Me.UrJun, Me.WB, Me.UB, Me.BaName, Me.UrOdds, Me.TOdds, Me.TNinki, Me.FkOdds1, Me.FkOdds2, Me.FkNinki, Me.SortKey, Me.RID_U, Me.IjoCd})
        Me.dgOz.Location = New System.Drawing.Point(12, 42)
        Me.dgOz.Name = "dgOz"
        Me.dgOz.ReadOnly = True
        Me.dgOz.RowTemplate.Height = 21
        Me.dgOz.Size = New System.Drawing.Size(447, 192)
        Me.dgOz.TabIndex = 4
        Me.dgOz.Visible = False
        '
        'Sub1
        '
        Me.Sub1.HeaderText = "Sub1"
        Me.Sub1.Name = "Sub1"
        Me.Sub1.ReadOnly = True
        '
        'UrJun
        '
        Me.UrJun.HeaderText = "UrJun"
        Me.UrJun.Name = "UrJun"
        Me.UrJun.ReadOnly = True
        '
        'WB
        '
        Me.WB.HeaderText = "WB"
        Me.WB.Name = "WB"
        Me.WB.ReadOnly = True
        '
        'UB
        '
        Me.UB.HeaderText = "UB"
        Me.UB.Name = "UB"
        Me.UB.ReadOnly = True
        '
        'BaName
        '
        Me.BaName.HeaderText = "BaName"
        Me.BaName.Name = "BaName"
        Me.BaName.ReadOnly = True
        '
        'UrOdds
        '
        Me.UrOdds.HeaderText = "UrOdds"
        Me.UrOdds.Name = "UrOdds"
        Me.UrOdds.ReadOnly = True
        '
        'TOdds
        '
        Me.TOdds.HeaderText = "TOdds"
        Me.TOdds.Name = "TOdds"
        Me.TOdds.ReadOnly = True
        '
        'TNinki
        '
        Me.TNinki.HeaderText = "TNinki"
        Me.TNinki.Name = "TNinki"
        Me.TNinki.ReadOnly = True
        '
        'FkOdds1
        '
        Me.FkOdds1.HeaderText = "FkOdds1"
        Me.FkOdds1.Name = "FkOdds1"
        Me.FkOdds1.ReadOnly = True
        '
        'FkOdds2
        '
        Me.FkOdds2.HeaderText = "FkOdds2"
        Me.FkOdds2.Name = "FkOdds2"
        Me.FkOdds2.ReadOnly = True
        '
        'FkNinki
        '
        Me.FkNinki.HeaderText = "FkNinki"
        Me.FkNinki.Name = "FkNinki"
        Me.FkNinki.ReadOnly = True
        '
        'SortKey
        '
        Me.SortKey.HeaderText = "SortKey"
        Me.SortKey.Name = "SortKey"
        Me.SortKey.ReadOnly = True
        '
        'RID_U
        '
        Me.RID_U.HeaderText = "RID_U"
        Me.RID_U.Name = "RID_U"
        Me.RID_U.ReadOnly = True
        '
        'IjoCd
        '
        Me.IjoCd.HeaderText = "IjoCd"
        Me.IjoCd.Name = "IjoCd"
        Me.IjoCd.ReadOnly = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(4, 246)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(43, 24)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Location = New System.Drawing.Point(255, 6)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(87, 28)
        Me.Button3.TabIndex = 6
        Me.Button3.Text = "中止"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'WebB
        '
        Me.WebB.Location = New System.Drawing.Point(340, 40)
        Me.WebB.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebB.Name = "WebB"
        Me.WebB.ScriptErrorsSuppressed = True
        Me.WebB.Size = New System.Drawing.Size(32, 49)
        Me.WebB.TabIndex = 7
        Me.WebB.Visible = False
        '
        'tmrJVStatus
        '
        Me.tmrJVStatus.Interval = 300
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(344, 82)
        Me.Controls.Add(Me.WebB)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.dgOz)
        Me.Controls.Add(Me.LbSts)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.JV)
        Me.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "JV取得"
        CType(Me.JV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgOz, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents JV As AxJVDTLabLib.AxJVLink
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents LbSts As System.Windows.Forms.Label
    Friend WithEvents dgOz As System.Windows.Forms.DataGridView
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Sub1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UrJun As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents WB As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UB As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BaName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UrOdds As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TOdds As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TNinki As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FkOdds1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FkOdds2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FkNinki As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SortKey As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RID_U As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IjoCd As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents WebB As System.Windows.Forms.WebBrowser
    Friend WithEvents tmrJVStatus As System.Windows.Forms.Timer

End Class
