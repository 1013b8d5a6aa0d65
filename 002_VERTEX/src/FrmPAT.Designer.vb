<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPAT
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
        Me.txINET = New System.Windows.Forms.TextBox()
        Me.TxPSW = New System.Windows.Forms.TextBox()
        Me.txKANYU = New System.Windows.Forms.TextBox()
        Me.TxPARS = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txTan = New System.Windows.Forms.TextBox()
        Me.TxUT = New System.Windows.Forms.TextBox()
        Me.butGO = New System.Windows.Forms.Button()
        Me.butCan = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txINET
        '
        Me.txINET.Location = New System.Drawing.Point(78, 9)
        Me.txINET.Name = "txINET"
        Me.txINET.Size = New System.Drawing.Size(176, 19)
        Me.txINET.TabIndex = 0
        '
        'TxPSW
        '
        Me.TxPSW.Location = New System.Drawing.Point(78, 59)
        Me.TxPSW.Name = "TxPSW"
        Me.TxPSW.Size = New System.Drawing.Size(176, 19)
        Me.TxPSW.TabIndex = 1
        '
        'txKANYU
        '
        Me.txKANYU.Location = New System.Drawing.Point(78, 34)
        Me.txKANYU.Name = "txKANYU"
        Me.txKANYU.Size = New System.Drawing.Size(176, 19)
        Me.txKANYU.TabIndex = 2
        '
        'TxPARS
        '
        Me.TxPARS.Location = New System.Drawing.Point(78, 84)
        Me.TxPARS.Name = "TxPARS"
        Me.TxPARS.Size = New System.Drawing.Size(176, 19)
        Me.TxPARS.TabIndex = 3
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(279, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(59, 25)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "INET"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "KANYU"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 12)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "PASS"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 12)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "PARS"
        '
        'txTan
        '
        Me.txTan.Location = New System.Drawing.Point(12, 124)
        Me.txTan.Name = "txTan"
        Me.txTan.Size = New System.Drawing.Size(96, 19)
        Me.txTan.TabIndex = 9
        '
        'TxUT
        '
        Me.TxUT.Location = New System.Drawing.Point(12, 149)
        Me.TxUT.Name = "TxUT"
        Me.TxUT.Size = New System.Drawing.Size(96, 19)
        Me.TxUT.TabIndex = 10
        '
        'butGO
        '
        Me.butGO.Location = New System.Drawing.Point(279, 118)
        Me.butGO.Name = "butGO"
        Me.butGO.Size = New System.Drawing.Size(59, 25)
        Me.butGO.TabIndex = 11
        Me.butGO.Text = "Button2"
        Me.butGO.UseVisualStyleBackColor = True
        '
        'butCan
        '
        Me.butCan.Location = New System.Drawing.Point(279, 146)
        Me.butCan.Name = "butCan"
        Me.butCan.Size = New System.Drawing.Size(59, 25)
        Me.butCan.TabIndex = 12
        Me.butCan.Text = "Button3"
        Me.butCan.UseVisualStyleBackColor = True
        '
        'FrmPAT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(350, 213)
        Me.Controls.Add(Me.butCan)
        Me.Controls.Add(Me.butGO)
        Me.Controls.Add(Me.TxUT)
        Me.Controls.Add(Me.txTan)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TxPARS)
        Me.Controls.Add(Me.txKANYU)
        Me.Controls.Add(Me.TxPSW)
        Me.Controls.Add(Me.txINET)
        Me.Name = "FrmPAT"
        Me.Text = "FrmPAT"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txINET As System.Windows.Forms.TextBox
    Friend WithEvents TxPSW As System.Windows.Forms.TextBox
    Friend WithEvents txKANYU As System.Windows.Forms.TextBox
    Friend WithEvents TxPARS As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txTan As System.Windows.Forms.TextBox
    Friend WithEvents TxUT As System.Windows.Forms.TextBox
    Friend WithEvents butGO As System.Windows.Forms.Button
    Friend WithEvents butCan As System.Windows.Forms.Button
End Class
