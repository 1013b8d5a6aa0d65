Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle35 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.cbDt = New System.Windows.Forms.ComboBox()
        Me.dg = New System.Windows.Forms.DataGridView()
        Me.cRID_U = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cJo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cRNum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cSD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cEW = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cWBan = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cUBan = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cKettoNum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cBaName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cJockyNm = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cChaku = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cTNinki = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cOz = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cCP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cRank = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cTan = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cFk = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cIjoCd = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cJSok = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cS01 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cS02 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cSum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cJken = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cJOR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cSort1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cFlg = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cChg = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cJk1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cJk2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cJk3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.butDeba = New System.Windows.Forms.Button()
        Me.lbRes = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.dg2 = New System.Windows.Forms.DataGridView()
        Me.dRID_U = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dJo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dRNum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dWBan = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dUBan = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dBaName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dJcName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dJk1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dJk2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dJk3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dMei = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.dKm1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dKm2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dKm3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dNinki = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dOz = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dChaku = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dRes = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dTan = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dFk = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dCPR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cb = New System.Windows.Forms.ComboBox()
        Me.pBar = New System.Windows.Forms.ProgressBar()
        Me.lbRes2 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.lbSts = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.butPat = New System.Windows.Forms.Button()
        Me.dgNSS = New System.Windows.Forms.DataGridView()
        Me.nRIDU = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.nN4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.nN4R = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.nN5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.nN5R = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.JRAVANJToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sMenu1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.sMenu2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MMenu2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SMenu3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cbAN = New System.Windows.Forms.ComboBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lbFTeki = New System.Windows.Forms.Label()
        Me.lbTTeki = New System.Windows.Forms.Label()
        Me.lbFKai = New System.Windows.Forms.Label()
        Me.lbTKai = New System.Windows.Forms.Label()
        Me.pn = New System.Windows.Forms.Panel()
        Me.lbSts3 = New System.Windows.Forms.Label()
        Me.butStop = New System.Windows.Forms.Button()
        Me.lbSts2 = New System.Windows.Forms.Label()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dg2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgNSS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pn.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbDt
        '
        Me.cbDt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDt.FormattingEnabled = True
        Me.cbDt.Location = New System.Drawing.Point(72, 9)
        Me.cbDt.Name = "cbDt"
        Me.cbDt.Size = New System.Drawing.Size(101, 23)
        Me.cbDt.TabIndex = 0
        '
        'dg
        '
        Me.dg.AllowUserToAddRows = False
        Me.dg.AllowUserToDeleteRows = False
        Me.dg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dg.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.cRID_U, Me.cJo, Me.cRNum, Me.cSD, Me.cEW, Me.cWBan, Me.cUBan, Me.cKettoNum, Me.cBaName, Me.cJockyNm, Me.cChaku, Me.cTNinki, Me.cOz, Me.cCP, Me.cRank, Me.cTan, Me.cFk, Me.cIjoCd, Me.cJSok, Me.cS01, Me.cS02, Me.cSum, Me.cJken, Me.cJOR, Me.cSort1, Me.cFlg, Me.cChg, Me.cJk1, Me.cJk2, Me.cJk3})
        Me.dg.Location = New System.Drawing.Point(7, 218)
        Me.dg.Name = "dg"
        Me.dg.ReadOnly = True
        Me.dg.RowHeadersVisible = False
        Me.dg.RowTemplate.Height = 21
        Me.dg.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dg.Size = New System.Drawing.Size(435, 172)
        Me.dg.TabIndex = 1
        Me.dg.Visible = False
        '
        'cRID_U
        '
        Me.cRID_U.HeaderText = "RID_U"
        Me.cRID_U.Name = "cRID_U"
        Me.cRID_U.ReadOnly = True
        Me.cRID_U.Visible = False
        '
        'cJo
        '
        Me.cJo.HeaderText = "Jo"
        Me.cJo.Name = "cJo"
        Me.cJo.ReadOnly = True
        Me.cJo.Width = 50
        '
        'cRNum
        '
        Me.cRNum.HeaderText = "RNum"
        Me.cRNum.Name = "cRNum"
        Me.cRNum.ReadOnly = True
        Me.cRNum.Width = 50
        '
        'cSD
        '
        Me.cSD.HeaderText = "SD"
        Me.cSD.Name = "cSD"
        Me.cSD.ReadOnly = True
        Me.cSD.Visible = False
        Me.cSD.Width = 50
        '
        'cEW
        '
        Me.cEW.HeaderText = "EW"
        Me.cEW.Name = "cEW"
        Me.cEW.ReadOnly = True
        Me.cEW.Visible = False
        Me.cEW.Width = 50
        '
        'cWBan
        '
        Me.cWBan.HeaderText = "W"
        Me.cWBan.Name = "cWBan"
        Me.cWBan.ReadOnly = True
        Me.cWBan.Width = 50
        '
        'cUBan
        '
        Me.cUBan.HeaderText = "U"
        Me.cUBan.Name = "cUBan"
        Me.cUBan.ReadOnly = True
        Me.cUBan.Width = 50
        '
        'cKettoNum
        '
        Me.cKettoNum.HeaderText = "Ket"
        Me.cKettoNum.Name = "cKettoNum"
        Me.cKettoNum.ReadOnly = True
        Me.cKettoNum.Visible = False
        '
        'cBaName
        '
        Me.cBaName.HeaderText = "BaNm"
        Me.cBaName.Name = "cBaName"
        Me.cBaName.ReadOnly = True
        Me.cBaName.Visible = False
        '
        'cJockyNm
        '
        Me.cJockyNm.HeaderText = "Jky"
        Me.cJockyNm.Name = "cJockyNm"
        Me.cJockyNm.ReadOnly = True
        Me.cJockyNm.Visible = False
        '
        'cChaku
        '
        Me.cChaku.HeaderText = "Ck"
        Me.cChaku.Name = "cChaku"
        Me.cChaku.ReadOnly = True
        Me.cChaku.Width = 50
        '
        'cTNinki
        '
        Me.cTNinki.HeaderText = "Nk"
        Me.cTNinki.Name = "cTNinki"
        Me.cTNinki.ReadOnly = True
        Me.cTNinki.Width = 50
        '
        'cOz
        '
        Me.cOz.HeaderText = "Oz"
        Me.cOz.Name = "cOz"
        Me.cOz.ReadOnly = True
        '
        'cCP
        '
        Me.cCP.HeaderText = "CP"
        Me.cCP.Name = "cCP"
        Me.cCP.ReadOnly = True
        Me.cCP.Width = 50
        '
        'cRank
        '
        Me.cRank.HeaderText = "Rank"
        Me.cRank.Name = "cRank"
        Me.cRank.ReadOnly = True
        Me.cRank.Width = 50
        '
        'cTan
        '
        Me.cTan.HeaderText = "Tan"
        Me.cTan.Name = "cTan"
        Me.cTan.ReadOnly = True
        Me.cTan.Width = 60
        '
        'cFk
        '
        Me.cFk.HeaderText = "Fk"
        Me.cFk.Name = "cFk"
        Me.cFk.ReadOnly = True
        Me.cFk.Width = 50
        '
        'cIjoCd
        '
        Me.cIjoCd.HeaderText = "ijo"
        Me.cIjoCd.Name = "cIjoCd"
        Me.cIjoCd.ReadOnly = True
        Me.cIjoCd.Visible = False
        Me.cIjoCd.Width = 50
        '
        'cJSok
        '
        Me.cJSok.HeaderText = "JSok"
        Me.cJSok.Name = "cJSok"
        Me.cJSok.ReadOnly = True
        Me.cJSok.Visible = False
        Me.cJSok.Width = 50
        '
        'cS01
        '
        DataGridViewCellStyle22.Format = "N1"
        Me.cS01.DefaultCellStyle = DataGridViewCellStyle22
        Me.cS01.HeaderText = "S01"
        Me.cS01.Name = "cS01"
        Me.cS01.ReadOnly = True
        Me.cS01.Width = 60
        '
        'cS02
        '
        DataGridViewCellStyle23.Format = "N1"
        Me.cS02.DefaultCellStyle = DataGridViewCellStyle23
        Me.cS02.HeaderText = "S02"
        Me.cS02.Name = "cS02"
        Me.cS02.ReadOnly = True
        Me.cS02.Width = 60
        '
        'cSum
        '
        DataGridViewCellStyle3.Format = "N1"
        Me.cSum.DefaultCellStyle = DataGridViewCellStyle3
        Me.cSum.HeaderText = "Sum"
        Me.cSum.Name = "cSum"
        Me.cSum.ReadOnly = True
        Me.cSum.Width = 60
        '
        'cJken
        '
        Me.cJken.HeaderText = "Jken"
        Me.cJken.Name = "cJken"
        Me.cJken.ReadOnly = True
        Me.cJken.Visible = False
        Me.cJken.Width = 50
        '
        'cJOR
        '
        Me.cJOR.HeaderText = "JOR"
        Me.cJOR.Name = "cJOR"
        Me.cJOR.ReadOnly = True
        Me.cJOR.Width = 50
        '
        'cSort1
        '
        Me.cSort1.HeaderText = "Sort1"
        Me.cSort1.Name = "cSort1"
        Me.cSort1.ReadOnly = True
        Me.cSort1.Visible = False
        '
        'cFlg
        '
        Me.cFlg.HeaderText = "Flg"
        Me.cFlg.Name = "cFlg"
        Me.cFlg.ReadOnly = True
        '
        'cChg
        '
        Me.cChg.HeaderText = "Chg"
        Me.cChg.Name = "cChg"
        Me.cChg.ReadOnly = True
        Me.cChg.Visible = False
        Me.cChg.Width = 50
        '
        'cJk1
        '
        Me.cJk1.HeaderText = "Jk1"
        Me.cJk1.Name = "cJk1"
        Me.cJk1.ReadOnly = True
        '
        'cJk2
        '
        Me.cJk2.HeaderText = "Jk2"
        Me.cJk2.Name = "cJk2"
        Me.cJk2.ReadOnly = True
        '
        'cJk3
        '
        Me.cJk3.HeaderText = "Jk3"
        Me.cJk3.Name = "cJk3"
        Me.cJk3.ReadOnly = True
        '
        'butDeba
        '
        Me.butDeba.Location = New System.Drawing.Point(194, 7)
        Me.butDeba.Name = "butDeba"
        Me.butDeba.Size = New System.Drawing.Size(91, 25)
        Me.butDeba.TabIndex = 2
        Me.butDeba.Text = "予想"
        Me.butDeba.UseVisualStyleBackColor = True
        '
        'lbRes
        '
        Me.lbRes.Location = New System.Drawing.Point(257, 72)
        Me.lbRes.Name = "lbRes"
        Me.lbRes.Size = New System.Drawing.Size(98, 25)
        Me.lbRes.TabIndex = 3
        Me.lbRes.Text = "Label1"
        Me.lbRes.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(375, 59)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(102, 38)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "外部指数" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "一括出力"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'dg2
        '
        Me.dg2.AllowUserToAddRows = False
        Me.dg2.AllowUserToDeleteRows = False
        Me.dg2.AllowUserToResizeRows = False
        Me.dg2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dg2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dRID_U, Me.dJo, Me.dRNum, Me.dWBan, Me.dUBan, Me.dBaName, Me.dJcName, Me.dJk1, Me.dJk2, Me.dJk3, Me.dMei, Me.dKm1, Me.dKm2, Me.dKm3, Me.dNinki, Me.dOz, Me.dChaku, Me.dRes, Me.dTan, Me.dFk, Me.dCPR})
        Me.dg2.Location = New System.Drawing.Point(5, 150)
        Me.dg2.Name = "dg2"
        Me.dg2.ReadOnly = True
        Me.dg2.RowHeadersVisible = False
        Me.dg2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dg2.RowTemplate.Height = 21
        Me.dg2.Size = New System.Drawing.Size(924, 412)
        Me.dg2.TabIndex = 5
        '
        'dRID_U
        '
        Me.dRID_U.Frozen = True
        Me.dRID_U.HeaderText = "RID_U"
        Me.dRID_U.Name = "dRID_U"
        Me.dRID_U.ReadOnly = True
        Me.dRID_U.Visible = False
        '
        'dJo
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.dJo.DefaultCellStyle = DataGridViewCellStyle4
        Me.dJo.Frozen = True
        Me.dJo.HeaderText = "場"
        Me.dJo.Name = "dJo"
        Me.dJo.ReadOnly = True
        Me.dJo.Width = 50
        '
        'dRNum
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.dRNum.DefaultCellStyle = DataGridViewCellStyle5
        Me.dRNum.Frozen = True
        Me.dRNum.HeaderText = "R"
        Me.dRNum.Name = "dRNum"
        Me.dRNum.ReadOnly = True
        Me.dRNum.Width = 30
        '
        'dWBan
        '
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.dWBan.DefaultCellStyle = DataGridViewCellStyle18
        Me.dWBan.Frozen = True
        Me.dWBan.HeaderText = "枠"
        Me.dWBan.Name = "dWBan"
        Me.dWBan.ReadOnly = True
        Me.dWBan.Width = 30
        '
        'dUBan
        '
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.dUBan.DefaultCellStyle = DataGridViewCellStyle19
        Me.dUBan.Frozen = True
        Me.dUBan.HeaderText = "番"
        Me.dUBan.Name = "dUBan"
        Me.dUBan.ReadOnly = True
        Me.dUBan.Width = 30
        '
        'dBaName
        '
        Me.dBaName.Frozen = True
        Me.dBaName.HeaderText = "馬名"
        Me.dBaName.Name = "dBaName"
        Me.dBaName.ReadOnly = True
        Me.dBaName.Width = 120
        '
        'dJcName
        '
        Me.dJcName.HeaderText = "騎手"
        Me.dJcName.Name = "dJcName"
        Me.dJcName.ReadOnly = True
        '
        'dJk1
        '
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.dJk1.DefaultCellStyle = DataGridViewCellStyle16
        Me.dJk1.HeaderText = "ｽｺｱ"
        Me.dJk1.Name = "dJk1"
        Me.dJk1.ReadOnly = True
        Me.dJk1.Width = 40
        '
        'dJk2
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.dJk2.DefaultCellStyle = DataGridViewCellStyle17
        Me.dJk2.HeaderText = "ｽｺｱ"
        Me.dJk2.Name = "dJk2"
        Me.dJk2.ReadOnly = True
        Me.dJk2.Visible = False
        Me.dJk2.Width = 40
        '
        'dJk3
        '
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.dJk3.DefaultCellStyle = DataGridViewCellStyle14
        Me.dJk3.HeaderText = "ｽｺｱ"
        Me.dJk3.Name = "dJk3"
        Me.dJk3.ReadOnly = True
        Me.dJk3.Visible = False
        Me.dJk3.Width = 40
        '
        'dMei
        '
        Me.dMei.HeaderText = "出馬表"
        Me.dMei.Name = "dMei"
        Me.dMei.ReadOnly = True
        Me.dMei.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dMei.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.dMei.Text = "出馬表"
        Me.dMei.UseColumnTextForButtonValue = True
        Me.dMei.Width = 60
        '
        'dKm1
        '
        Me.dKm1.HeaderText = "相手候補"
        Me.dKm1.Name = "dKm1"
        Me.dKm1.ReadOnly = True
        Me.dKm1.Visible = False
        Me.dKm1.Width = 200
        '
        'dKm2
        '
        Me.dKm2.HeaderText = "相手候補"
        Me.dKm2.Name = "dKm2"
        Me.dKm2.ReadOnly = True
        Me.dKm2.Visible = False
        Me.dKm2.Width = 200
        '
        'dKm3
        '
        Me.dKm3.HeaderText = "相手候補"
        Me.dKm3.Name = "dKm3"
        Me.dKm3.ReadOnly = True
        Me.dKm3.Visible = False
        Me.dKm3.Width = 200
        '
        'dNinki
        '
        DataGridViewCellStyle34.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.dNinki.DefaultCellStyle = DataGridViewCellStyle34
        Me.dNinki.HeaderText = "人気"
        Me.dNinki.Name = "dNinki"
        Me.dNinki.ReadOnly = True
        Me.dNinki.Width = 30
        '
        'dOz
        '
        DataGridViewCellStyle35.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.dOz.DefaultCellStyle = DataGridViewCellStyle35
        Me.dOz.HeaderText = "単ｵｯｽﾞ"
        Me.dOz.Name = "dOz"
        Me.dOz.ReadOnly = True
        Me.dOz.Width = 40
        '
        'dChaku
        '
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.dChaku.DefaultCellStyle = DataGridViewCellStyle28
        Me.dChaku.HeaderText = "着"
        Me.dChaku.Name = "dChaku"
        Me.dChaku.ReadOnly = True
        Me.dChaku.Width = 40
        '
        'dRes
        '
        Me.dRes.HeaderText = "結果"
        Me.dRes.Name = "dRes"
        Me.dRes.ReadOnly = True
        Me.dRes.Width = 200
        '
        'dTan
        '
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.dTan.DefaultCellStyle = DataGridViewCellStyle29
        Me.dTan.HeaderText = "単勝"
        Me.dTan.Name = "dTan"
        Me.dTan.ReadOnly = True
        Me.dTan.Width = 60
        '
        'dFk
        '
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.dFk.DefaultCellStyle = DataGridViewCellStyle15
        Me.dFk.HeaderText = "複勝"
        Me.dFk.Name = "dFk"
        Me.dFk.ReadOnly = True
        Me.dFk.Width = 60
        '
        'dCPR
        '
        Me.dCPR.HeaderText = "CPR"
        Me.dCPR.Name = "dCPR"
        Me.dCPR.ReadOnly = True
        Me.dCPR.Visible = False
        '
        'cb
        '
        Me.cb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb.FormattingEnabled = True
        Me.cb.Items.AddRange(New Object() {"的中重視", "バランス", "回収重視"})
        Me.cb.Location = New System.Drawing.Point(72, 38)
        Me.cb.Name = "cb"
        Me.cb.Size = New System.Drawing.Size(101, 23)
        Me.cb.TabIndex = 6
        '
        'pBar
        '
        Me.pBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pBar.Location = New System.Drawing.Point(375, 15)
        Me.pBar.Name = "pBar"
        Me.pBar.Size = New System.Drawing.Size(537, 10)
        Me.pBar.TabIndex = 7
        '
        'lbRes2
        '
        Me.lbRes2.Location = New System.Drawing.Point(257, 97)
        Me.lbRes2.Name = "lbRes2"
        Me.lbRes2.Size = New System.Drawing.Size(98, 25)
        Me.lbRes2.TabIndex = 8
        Me.lbRes2.Text = "Label1"
        Me.lbRes2.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(297, 63)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(53, 24)
        Me.Button2.TabIndex = 9
        Me.Button2.Text = "Copy"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'lbSts
        '
        Me.lbSts.Location = New System.Drawing.Point(257, 122)
        Me.lbSts.Name = "lbSts"
        Me.lbSts.Size = New System.Drawing.Size(98, 25)
        Me.lbSts.TabIndex = 10
        Me.lbSts.Text = "Label1"
        Me.lbSts.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 71)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 15)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "フォーカス"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 15)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "ロジック"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 15)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "開催日"
        '
        'butPat
        '
        Me.butPat.Location = New System.Drawing.Point(591, 59)
        Me.butPat.Name = "butPat"
        Me.butPat.Size = New System.Drawing.Size(72, 38)
        Me.butPat.TabIndex = 15
        Me.butPat.Text = "PAT"
        Me.butPat.UseVisualStyleBackColor = True
        Me.butPat.Visible = False
        '
        'dgNSS
        '
        Me.dgNSS.AllowUserToAddRows = False
        Me.dgNSS.AllowUserToDeleteRows = False
        Me.dgNSS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgNSS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.nRIDU, Me.nN4, Me.nN4R, Me.nN5, Me.nN5R})
        Me.dgNSS.Location = New System.Drawing.Point(86, 193)
        Me.dgNSS.Name = "dgNSS"
        Me.dgNSS.ReadOnly = True
        Me.dgNSS.RowTemplate.Height = 21
        Me.dgNSS.Size = New System.Drawing.Size(128, 212)
        Me.dgNSS.TabIndex = 16
        Me.dgNSS.Visible = False
        '
        'nRIDU
        '
        Me.nRIDU.HeaderText = "RIDU"
        Me.nRIDU.Name = "nRIDU"
        Me.nRIDU.ReadOnly = True
        '
        'nN4
        '
        DataGridViewCellStyle1.Format = "N1"
        Me.nN4.DefaultCellStyle = DataGridViewCellStyle1
        Me.nN4.HeaderText = "N4"
        Me.nN4.Name = "nN4"
        Me.nN4.ReadOnly = True
        '
        'nN4R
        '
        Me.nN4R.HeaderText = "N4R"
        Me.nN4R.Name = "nN4R"
        Me.nN4R.ReadOnly = True
        '
        'nN5
        '
        DataGridViewCellStyle2.Format = "N1"
        Me.nN5.DefaultCellStyle = DataGridViewCellStyle2
        Me.nN5.HeaderText = "N5"
        Me.nN5.Name = "nN5"
        Me.nN5.ReadOnly = True
        '
        'nN5R
        '
        Me.nN5R.HeaderText = "N5R"
        Me.nN5R.Name = "nN5R"
        Me.nN5R.ReadOnly = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.JRAVANJToolStripMenuItem, Me.MMenu2})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(933, 26)
        Me.MenuStrip1.TabIndex = 17
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'JRAVANJToolStripMenuItem
        '
        Me.JRAVANJToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sMenu1, Me.sMenu2})
        Me.JRAVANJToolStripMenuItem.Name = "JRAVANJToolStripMenuItem"
        Me.JRAVANJToolStripMenuItem.Size = New System.Drawing.Size(86, 22)
        Me.JRAVANJToolStripMenuItem.Text = "JRA-VAN(&J)"
        '
        'sMenu1
        '
        Me.sMenu1.Name = "sMenu1"
        Me.sMenu1.Size = New System.Drawing.Size(155, 22)
        Me.sMenu1.Text = "データ更新(&D)"
        '
        'sMenu2
        '
        Me.sMenu2.Name = "sMenu2"
        Me.sMenu2.Size = New System.Drawing.Size(155, 22)
        Me.sMenu2.Text = "初期構築(&I)"
        '
        'MMenu2
        '
        Me.MMenu2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SMenu3})
        Me.MMenu2.Name = "MMenu2"
        Me.MMenu2.Size = New System.Drawing.Size(112, 22)
        Me.MMenu2.Text = "メンテナンス(&M)"
        '
        'SMenu3
        '
        Me.SMenu3.Name = "SMenu3"
        Me.SMenu3.Size = New System.Drawing.Size(190, 22)
        Me.SMenu3.Text = "指数メンテナンス(&S)"
        '
        'cbAN
        '
        Me.cbAN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAN.FormattingEnabled = True
        Me.cbAN.Items.AddRange(New Object() {"0", "+1", "+2", "+3", "+4", "+5", "+6"})
        Me.cbAN.Location = New System.Drawing.Point(72, 67)
        Me.cbAN.Name = "cbAN"
        Me.cbAN.Size = New System.Drawing.Size(61, 23)
        Me.cbAN.TabIndex = 18
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(483, 59)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(102, 38)
        Me.Button3.TabIndex = 19
        Me.Button3.Text = "オッズ・結果更新"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.lbFTeki)
        Me.Panel1.Controls.Add(Me.lbTTeki)
        Me.Panel1.Controls.Add(Me.lbFKai)
        Me.Panel1.Controls.Add(Me.lbTKai)
        Me.Panel1.Controls.Add(Me.cbDt)
        Me.Panel1.Controls.Add(Me.butDeba)
        Me.Panel1.Controls.Add(Me.cb)
        Me.Panel1.Controls.Add(Me.pBar)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.cbAN)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.butPat)
        Me.Panel1.Location = New System.Drawing.Point(5, 29)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(924, 118)
        Me.Panel1.TabIndex = 20
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(191, 38)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(173, 15)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "※2015年以降の予想ができます。"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 93)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(196, 15)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "※フォーカス変更後は再予想してください"
        '
        'lbFTeki
        '
        Me.lbFTeki.AutoSize = True
        Me.lbFTeki.Location = New System.Drawing.Point(764, 63)
        Me.lbFTeki.Name = "lbFTeki"
        Me.lbFTeki.Size = New System.Drawing.Size(43, 15)
        Me.lbFTeki.TabIndex = 23
        Me.lbFTeki.Text = "複的："
        '
        'lbTTeki
        '
        Me.lbTTeki.AutoSize = True
        Me.lbTTeki.Location = New System.Drawing.Point(764, 39)
        Me.lbTTeki.Name = "lbTTeki"
        Me.lbTTeki.Size = New System.Drawing.Size(43, 15)
        Me.lbTTeki.TabIndex = 22
        Me.lbTTeki.Text = "単的："
        '
        'lbFKai
        '
        Me.lbFKai.AutoSize = True
        Me.lbFKai.Location = New System.Drawing.Point(678, 63)
        Me.lbFKai.Name = "lbFKai"
        Me.lbFKai.Size = New System.Drawing.Size(43, 15)
        Me.lbFKai.TabIndex = 21
        Me.lbFKai.Text = "複回："
        '
        'lbTKai
        '
        Me.lbTKai.AutoSize = True
        Me.lbTKai.Location = New System.Drawing.Point(678, 39)
        Me.lbTKai.Name = "lbTKai"
        Me.lbTKai.Size = New System.Drawing.Size(43, 15)
        Me.lbTKai.TabIndex = 20
        Me.lbTKai.Text = "単回："
        '
        'pn
        '
        Me.pn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pn.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pn.Controls.Add(Me.lbSts3)
        Me.pn.Controls.Add(Me.butStop)
        Me.pn.Controls.Add(Me.lbSts2)
        Me.pn.Location = New System.Drawing.Point(318, 252)
        Me.pn.Name = "pn"
        Me.pn.Size = New System.Drawing.Size(284, 100)
        Me.pn.TabIndex = 21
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
        'butStop
        '
        Me.butStop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butStop.Location = New System.Drawing.Point(120, 65)
        Me.butStop.Name = "butStop"
        Me.butStop.Size = New System.Drawing.Size(42, 25)
        Me.butStop.TabIndex = 1
        Me.butStop.Text = "中止"
        Me.butStop.UseVisualStyleBackColor = True
        Me.butStop.Visible = False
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
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(933, 568)
        Me.Controls.Add(Me.pn)
        Me.Controls.Add(Me.lbSts)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lbRes2)
        Me.Controls.Add(Me.dg2)
        Me.Controls.Add(Me.lbRes)
        Me.Controls.Add(Me.dgNSS)
        Me.Controls.Add(Me.dg)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "FrmMain"
        Me.Text = "VERTEX(体験版 2018/02/28まで利用可）"
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dg2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgNSS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pn.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
