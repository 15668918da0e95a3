<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmH2482KC
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CntHP = New cntHaedPanel.cntHeadPanel()
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel()
        Me.LblDaibunruiNmTo = New System.Windows.Forms.Label()
        Me.LblDaibunruiNmFrom = New System.Windows.Forms.Label()
        Me.CboDaibunruiTo = New System.Windows.Forms.ComboBox()
        Me.TxtDaibunruiTo = New NnsTextBox.NnsTextBox()
        Me.CboDaibunruiFrom = New System.Windows.Forms.ComboBox()
        Me.TxtDaibunruiFrom = New NnsTextBox.NnsTextBox()
        Me.LblDaibunrui = New System.Windows.Forms.Label()
        Me.LblTenpoNmTo = New System.Windows.Forms.Label()
        Me.LblTenpoNmFrom = New System.Windows.Forms.Label()
        Me.CboTenpoTo = New System.Windows.Forms.ComboBox()
        Me.TxtTenpoTo = New NnsTextBox.NnsTextBox()
        Me.CboTenpoFrom = New System.Windows.Forms.ComboBox()
        Me.TxtTenpoFrom = New NnsTextBox.NnsTextBox()
        Me.LblTenpo = New System.Windows.Forms.Label()
        Me.TxtDate = New NnsTextBox.NnsTextBox()
        Me.LblDate = New System.Windows.Forms.Label()
        Me.lblMSG = New System.Windows.Forms.Label()
        Me.LblTenpoKara = New System.Windows.Forms.Label()
        Me.LblDaibunruiKara = New System.Windows.Forms.Label()
        Me.LblBumonKara = New System.Windows.Forms.Label()
        Me.LblBumonNmTo = New System.Windows.Forms.Label()
        Me.LblBumonNmFrom = New System.Windows.Forms.Label()
        Me.CboBumonTo = New System.Windows.Forms.ComboBox()
        Me.TxtBumonTo = New NnsTextBox.NnsTextBox()
        Me.CboBumonFrom = New System.Windows.Forms.ComboBox()
        Me.TxtBumonFrom = New NnsTextBox.NnsTextBox()
        Me.LblBumon = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'CntHP
        '
        Me.CntHP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CntHP.Location = New System.Drawing.Point(-1, -4)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1015, 96)
        Me.CntHP.TabIndex = 0
        Me.CntHP.TabStop = False
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(-1, 616)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1015, 100)
        Me.CntFP.TabIndex = 24
        Me.CntFP.TabStop = False
        '
        'LblDaibunruiNmTo
        '
        Me.LblDaibunruiNmTo.AutoEllipsis = True
        Me.LblDaibunruiNmTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LblDaibunruiNmTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDaibunruiNmTo.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblDaibunruiNmTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblDaibunruiNmTo.Location = New System.Drawing.Point(549, 249)
        Me.LblDaibunruiNmTo.Name = "LblDaibunruiNmTo"
        Me.LblDaibunruiNmTo.Size = New System.Drawing.Size(205, 20)
        Me.LblDaibunruiNmTo.TabIndex = 22
        Me.LblDaibunruiNmTo.Text = "　"
        Me.LblDaibunruiNmTo.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LblDaibunruiNmFrom
        '
        Me.LblDaibunruiNmFrom.AutoEllipsis = True
        Me.LblDaibunruiNmFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LblDaibunruiNmFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDaibunruiNmFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblDaibunruiNmFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblDaibunruiNmFrom.Location = New System.Drawing.Point(316, 249)
        Me.LblDaibunruiNmFrom.Name = "LblDaibunruiNmFrom"
        Me.LblDaibunruiNmFrom.Size = New System.Drawing.Size(205, 20)
        Me.LblDaibunruiNmFrom.TabIndex = 21
        Me.LblDaibunruiNmFrom.Text = "　"
        Me.LblDaibunruiNmFrom.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CboDaibunruiTo
        '
        Me.CboDaibunruiTo.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CboDaibunruiTo.FormattingEnabled = True
        Me.CboDaibunruiTo.IntegralHeight = False
        Me.CboDaibunruiTo.Location = New System.Drawing.Point(732, 221)
        Me.CboDaibunruiTo.Name = "CboDaibunruiTo"
        Me.CboDaibunruiTo.Size = New System.Drawing.Size(20, 28)
        Me.CboDaibunruiTo.TabIndex = 20
        Me.CboDaibunruiTo.TabStop = False
        '
        'TxtDaibunruiTo
        '
        Me.TxtDaibunruiTo.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtDaibunruiTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtDaibunruiTo.Location = New System.Drawing.Point(549, 221)
        Me.TxtDaibunruiTo.MaxLength = 4
        Me.TxtDaibunruiTo.Name = "TxtDaibunruiTo"
        Me.TxtDaibunruiTo.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NORMAL
        Me.TxtDaibunruiTo.NnsDecimal = CType(0, Short)
        Me.TxtDaibunruiTo.NnsDefault = ""
        Me.TxtDaibunruiTo.NnsErrValue = False
        Me.TxtDaibunruiTo.NnsExitCheck = True
        Me.TxtDaibunruiTo.NnsFormat = "#####0"
        Me.TxtDaibunruiTo.NnsMaxByte = CType(4, Short)
        Me.TxtDaibunruiTo.NnsMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.TxtDaibunruiTo.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TxtDaibunruiTo.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.NNS_NORMAL
        Me.TxtDaibunruiTo.NnsMsg = "入力は 0-9999 です。"
        Me.TxtDaibunruiTo.NnsNextFocus = True
        Me.TxtDaibunruiTo.NnsOnlyChar = ""
        Me.TxtDaibunruiTo.NnsSelAll = True
        Me.TxtDaibunruiTo.Nnsﾏｲﾅｽ = False
        Me.TxtDaibunruiTo.Size = New System.Drawing.Size(183, 28)
        Me.TxtDaibunruiTo.TabIndex = 19
        Me.TxtDaibunruiTo.Tag = "2"
        Me.TxtDaibunruiTo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CboDaibunruiFrom
        '
        Me.CboDaibunruiFrom.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CboDaibunruiFrom.FormattingEnabled = True
        Me.CboDaibunruiFrom.IntegralHeight = False
        Me.CboDaibunruiFrom.Location = New System.Drawing.Point(499, 221)
        Me.CboDaibunruiFrom.Name = "CboDaibunruiFrom"
        Me.CboDaibunruiFrom.Size = New System.Drawing.Size(20, 28)
        Me.CboDaibunruiFrom.TabIndex = 17
        Me.CboDaibunruiFrom.TabStop = False
        '
        'TxtDaibunruiFrom
        '
        Me.TxtDaibunruiFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtDaibunruiFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtDaibunruiFrom.Location = New System.Drawing.Point(316, 221)
        Me.TxtDaibunruiFrom.MaxLength = 4
        Me.TxtDaibunruiFrom.Name = "TxtDaibunruiFrom"
        Me.TxtDaibunruiFrom.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NORMAL
        Me.TxtDaibunruiFrom.NnsDecimal = CType(0, Short)
        Me.TxtDaibunruiFrom.NnsDefault = ""
        Me.TxtDaibunruiFrom.NnsErrValue = False
        Me.TxtDaibunruiFrom.NnsExitCheck = True
        Me.TxtDaibunruiFrom.NnsFormat = "#####0"
        Me.TxtDaibunruiFrom.NnsMaxByte = CType(4, Short)
        Me.TxtDaibunruiFrom.NnsMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.TxtDaibunruiFrom.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TxtDaibunruiFrom.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.NNS_NORMAL
        Me.TxtDaibunruiFrom.NnsMsg = "入力は 0-9999 です。"
        Me.TxtDaibunruiFrom.NnsNextFocus = True
        Me.TxtDaibunruiFrom.NnsOnlyChar = ""
        Me.TxtDaibunruiFrom.NnsSelAll = True
        Me.TxtDaibunruiFrom.Nnsﾏｲﾅｽ = False
        Me.TxtDaibunruiFrom.Size = New System.Drawing.Size(183, 28)
        Me.TxtDaibunruiFrom.TabIndex = 16
        Me.TxtDaibunruiFrom.Tag = "2"
        Me.TxtDaibunruiFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LblDaibunrui
        '
        Me.LblDaibunrui.BackColor = System.Drawing.Color.AliceBlue
        Me.LblDaibunrui.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDaibunrui.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblDaibunrui.Location = New System.Drawing.Point(162, 221)
        Me.LblDaibunrui.Name = "LblDaibunrui"
        Me.LblDaibunrui.Size = New System.Drawing.Size(150, 28)
        Me.LblDaibunrui.TabIndex = 15
        Me.LblDaibunrui.Text = "大分類:"
        Me.LblDaibunrui.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'LblTenpoNmTo
        '
        Me.LblTenpoNmTo.AutoEllipsis = True
        Me.LblTenpoNmTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LblTenpoNmTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblTenpoNmTo.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTenpoNmTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblTenpoNmTo.Location = New System.Drawing.Point(549, 142)
        Me.LblTenpoNmTo.Name = "LblTenpoNmTo"
        Me.LblTenpoNmTo.Size = New System.Drawing.Size(205, 20)
        Me.LblTenpoNmTo.TabIndex = 8
        Me.LblTenpoNmTo.Text = "　"
        Me.LblTenpoNmTo.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LblTenpoNmFrom
        '
        Me.LblTenpoNmFrom.AutoEllipsis = True
        Me.LblTenpoNmFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LblTenpoNmFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblTenpoNmFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTenpoNmFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblTenpoNmFrom.Location = New System.Drawing.Point(316, 142)
        Me.LblTenpoNmFrom.Name = "LblTenpoNmFrom"
        Me.LblTenpoNmFrom.Size = New System.Drawing.Size(205, 20)
        Me.LblTenpoNmFrom.TabIndex = 7
        Me.LblTenpoNmFrom.Text = "　"
        Me.LblTenpoNmFrom.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CboTenpoTo
        '
        Me.CboTenpoTo.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CboTenpoTo.FormattingEnabled = True
        Me.CboTenpoTo.IntegralHeight = False
        Me.CboTenpoTo.Location = New System.Drawing.Point(732, 114)
        Me.CboTenpoTo.Name = "CboTenpoTo"
        Me.CboTenpoTo.Size = New System.Drawing.Size(20, 28)
        Me.CboTenpoTo.TabIndex = 6
        Me.CboTenpoTo.TabStop = False
        '
        'TxtTenpoTo
        '
        Me.TxtTenpoTo.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtTenpoTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtTenpoTo.Location = New System.Drawing.Point(549, 114)
        Me.TxtTenpoTo.MaxLength = 5
        Me.TxtTenpoTo.Name = "TxtTenpoTo"
        Me.TxtTenpoTo.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NORMAL
        Me.TxtTenpoTo.NnsDecimal = CType(0, Short)
        Me.TxtTenpoTo.NnsDefault = ""
        Me.TxtTenpoTo.NnsErrValue = False
        Me.TxtTenpoTo.NnsExitCheck = True
        Me.TxtTenpoTo.NnsFormat = "####0"
        Me.TxtTenpoTo.NnsMaxByte = CType(5, Short)
        Me.TxtTenpoTo.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.TxtTenpoTo.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TxtTenpoTo.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.NNS_NORMAL
        Me.TxtTenpoTo.NnsMsg = "入力は 0-99999 です。"
        Me.TxtTenpoTo.NnsNextFocus = True
        Me.TxtTenpoTo.NnsOnlyChar = ""
        Me.TxtTenpoTo.NnsSelAll = True
        Me.TxtTenpoTo.Nnsﾏｲﾅｽ = False
        Me.TxtTenpoTo.Size = New System.Drawing.Size(183, 28)
        Me.TxtTenpoTo.TabIndex = 5
        Me.TxtTenpoTo.Tag = "2"
        Me.TxtTenpoTo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CboTenpoFrom
        '
        Me.CboTenpoFrom.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CboTenpoFrom.FormattingEnabled = True
        Me.CboTenpoFrom.IntegralHeight = False
        Me.CboTenpoFrom.Location = New System.Drawing.Point(499, 114)
        Me.CboTenpoFrom.Name = "CboTenpoFrom"
        Me.CboTenpoFrom.Size = New System.Drawing.Size(20, 28)
        Me.CboTenpoFrom.TabIndex = 3
        Me.CboTenpoFrom.TabStop = False
        '
        'TxtTenpoFrom
        '
        Me.TxtTenpoFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtTenpoFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtTenpoFrom.Location = New System.Drawing.Point(316, 114)
        Me.TxtTenpoFrom.MaxLength = 5
        Me.TxtTenpoFrom.Name = "TxtTenpoFrom"
        Me.TxtTenpoFrom.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NORMAL
        Me.TxtTenpoFrom.NnsDecimal = CType(0, Short)
        Me.TxtTenpoFrom.NnsDefault = ""
        Me.TxtTenpoFrom.NnsErrValue = False
        Me.TxtTenpoFrom.NnsExitCheck = True
        Me.TxtTenpoFrom.NnsFormat = "####0"
        Me.TxtTenpoFrom.NnsMaxByte = CType(5, Short)
        Me.TxtTenpoFrom.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.TxtTenpoFrom.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TxtTenpoFrom.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.NNS_NORMAL
        Me.TxtTenpoFrom.NnsMsg = "入力は 0-99999 です。"
        Me.TxtTenpoFrom.NnsNextFocus = True
        Me.TxtTenpoFrom.NnsOnlyChar = ""
        Me.TxtTenpoFrom.NnsSelAll = True
        Me.TxtTenpoFrom.Nnsﾏｲﾅｽ = False
        Me.TxtTenpoFrom.Size = New System.Drawing.Size(183, 28)
        Me.TxtTenpoFrom.TabIndex = 2
        Me.TxtTenpoFrom.Tag = "2"
        Me.TxtTenpoFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LblTenpo
        '
        Me.LblTenpo.BackColor = System.Drawing.Color.AliceBlue
        Me.LblTenpo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblTenpo.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTenpo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblTenpo.Location = New System.Drawing.Point(162, 114)
        Me.LblTenpo.Name = "LblTenpo"
        Me.LblTenpo.Size = New System.Drawing.Size(150, 28)
        Me.LblTenpo.TabIndex = 1
        Me.LblTenpo.Text = "店舗:"
        Me.LblTenpo.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TxtDate
        '
        Me.TxtDate.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtDate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtDate.Location = New System.Drawing.Point(316, 169)
        Me.TxtDate.MaxLength = 10
        Me.TxtDate.Name = "TxtDate"
        Me.TxtDate.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NORMAL
        Me.TxtDate.NnsDecimal = CType(0, Short)
        Me.TxtDate.NnsDefault = ""
        Me.TxtDate.NnsErrValue = False
        Me.TxtDate.NnsExitCheck = False
        Me.TxtDate.NnsFormat = "0000/00/00"
        Me.TxtDate.NnsMaxByte = CType(32767, Short)
        Me.TxtDate.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.TxtDate.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TxtDate.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.NNS_DATE
        Me.TxtDate.NnsMsg = "入力の日付が正しくありません"
        Me.TxtDate.NnsNextFocus = True
        Me.TxtDate.NnsOnlyChar = ""
        Me.TxtDate.NnsSelAll = True
        Me.TxtDate.Nnsﾏｲﾅｽ = False
        Me.TxtDate.Size = New System.Drawing.Size(205, 28)
        Me.TxtDate.TabIndex = 10
        Me.TxtDate.Tag = "4"
        Me.TxtDate.Text = "9999/99/99"
        Me.TxtDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblDate
        '
        Me.LblDate.BackColor = System.Drawing.Color.AliceBlue
        Me.LblDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDate.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblDate.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblDate.Location = New System.Drawing.Point(162, 169)
        Me.LblDate.Name = "LblDate"
        Me.LblDate.Size = New System.Drawing.Size(149, 28)
        Me.LblDate.TabIndex = 9
        Me.LblDate.Text = "対象日付:"
        Me.LblDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMSG
        '
        Me.lblMSG.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMSG.ForeColor = System.Drawing.Color.Blue
        Me.lblMSG.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblMSG.Location = New System.Drawing.Point(0, 574)
        Me.lblMSG.Name = "lblMSG"
        Me.lblMSG.Size = New System.Drawing.Size(1013, 28)
        Me.lblMSG.TabIndex = 23
        Me.lblMSG.Text = "メッセージ"
        Me.lblMSG.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTenpoKara
        '
        Me.LblTenpoKara.BackColor = System.Drawing.Color.AliceBlue
        Me.LblTenpoKara.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblTenpoKara.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTenpoKara.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblTenpoKara.Location = New System.Drawing.Point(519, 114)
        Me.LblTenpoKara.Name = "LblTenpoKara"
        Me.LblTenpoKara.Size = New System.Drawing.Size(30, 28)
        Me.LblTenpoKara.TabIndex = 4
        Me.LblTenpoKara.Text = "～"
        Me.LblTenpoKara.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblDaibunruiKara
        '
        Me.LblDaibunruiKara.BackColor = System.Drawing.Color.AliceBlue
        Me.LblDaibunruiKara.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDaibunruiKara.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblDaibunruiKara.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblDaibunruiKara.Location = New System.Drawing.Point(519, 221)
        Me.LblDaibunruiKara.Name = "LblDaibunruiKara"
        Me.LblDaibunruiKara.Size = New System.Drawing.Size(30, 28)
        Me.LblDaibunruiKara.TabIndex = 18
        Me.LblDaibunruiKara.Text = "～"
        Me.LblDaibunruiKara.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblBumonKara
        '
        Me.LblBumonKara.BackColor = System.Drawing.Color.AliceBlue
        Me.LblBumonKara.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblBumonKara.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblBumonKara.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblBumonKara.Location = New System.Drawing.Point(519, 287)
        Me.LblBumonKara.Name = "LblBumonKara"
        Me.LblBumonKara.Size = New System.Drawing.Size(30, 28)
        Me.LblBumonKara.TabIndex = 28
        Me.LblBumonKara.Text = "～"
        Me.LblBumonKara.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblBumonNmTo
        '
        Me.LblBumonNmTo.AutoEllipsis = True
        Me.LblBumonNmTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LblBumonNmTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblBumonNmTo.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblBumonNmTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblBumonNmTo.Location = New System.Drawing.Point(549, 315)
        Me.LblBumonNmTo.Name = "LblBumonNmTo"
        Me.LblBumonNmTo.Size = New System.Drawing.Size(205, 20)
        Me.LblBumonNmTo.TabIndex = 32
        Me.LblBumonNmTo.Text = "　"
        Me.LblBumonNmTo.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LblBumonNmFrom
        '
        Me.LblBumonNmFrom.AutoEllipsis = True
        Me.LblBumonNmFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LblBumonNmFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblBumonNmFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblBumonNmFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblBumonNmFrom.Location = New System.Drawing.Point(316, 315)
        Me.LblBumonNmFrom.Name = "LblBumonNmFrom"
        Me.LblBumonNmFrom.Size = New System.Drawing.Size(205, 20)
        Me.LblBumonNmFrom.TabIndex = 31
        Me.LblBumonNmFrom.Text = "　"
        Me.LblBumonNmFrom.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CboBumonTo
        '
        Me.CboBumonTo.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CboBumonTo.FormattingEnabled = True
        Me.CboBumonTo.IntegralHeight = False
        Me.CboBumonTo.Location = New System.Drawing.Point(732, 287)
        Me.CboBumonTo.Name = "CboBumonTo"
        Me.CboBumonTo.Size = New System.Drawing.Size(20, 28)
        Me.CboBumonTo.TabIndex = 30
        Me.CboBumonTo.TabStop = False
        '
        'TxtBumonTo
        '
        Me.TxtBumonTo.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtBumonTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtBumonTo.Location = New System.Drawing.Point(549, 287)
        Me.TxtBumonTo.MaxLength = 4
        Me.TxtBumonTo.Name = "TxtBumonTo"
        Me.TxtBumonTo.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NORMAL
        Me.TxtBumonTo.NnsDecimal = CType(0, Short)
        Me.TxtBumonTo.NnsDefault = ""
        Me.TxtBumonTo.NnsErrValue = False
        Me.TxtBumonTo.NnsExitCheck = True
        Me.TxtBumonTo.NnsFormat = "####0"
        Me.TxtBumonTo.NnsMaxByte = CType(4, Short)
        Me.TxtBumonTo.NnsMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.TxtBumonTo.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TxtBumonTo.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.NNS_NORMAL
        Me.TxtBumonTo.NnsMsg = "入力は 0-99999 です。"
        Me.TxtBumonTo.NnsNextFocus = True
        Me.TxtBumonTo.NnsOnlyChar = ""
        Me.TxtBumonTo.NnsSelAll = True
        Me.TxtBumonTo.Nnsﾏｲﾅｽ = False
        Me.TxtBumonTo.Size = New System.Drawing.Size(183, 28)
        Me.TxtBumonTo.TabIndex = 29
        Me.TxtBumonTo.Tag = "2"
        Me.TxtBumonTo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CboBumonFrom
        '
        Me.CboBumonFrom.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CboBumonFrom.FormattingEnabled = True
        Me.CboBumonFrom.IntegralHeight = False
        Me.CboBumonFrom.Location = New System.Drawing.Point(499, 287)
        Me.CboBumonFrom.Name = "CboBumonFrom"
        Me.CboBumonFrom.Size = New System.Drawing.Size(20, 28)
        Me.CboBumonFrom.TabIndex = 27
        Me.CboBumonFrom.TabStop = False
        '
        'TxtBumonFrom
        '
        Me.TxtBumonFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtBumonFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtBumonFrom.Location = New System.Drawing.Point(316, 287)
        Me.TxtBumonFrom.MaxLength = 4
        Me.TxtBumonFrom.Name = "TxtBumonFrom"
        Me.TxtBumonFrom.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NORMAL
        Me.TxtBumonFrom.NnsDecimal = CType(0, Short)
        Me.TxtBumonFrom.NnsDefault = ""
        Me.TxtBumonFrom.NnsErrValue = False
        Me.TxtBumonFrom.NnsExitCheck = True
        Me.TxtBumonFrom.NnsFormat = "####0"
        Me.TxtBumonFrom.NnsMaxByte = CType(4, Short)
        Me.TxtBumonFrom.NnsMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.TxtBumonFrom.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TxtBumonFrom.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.NNS_NORMAL
        Me.TxtBumonFrom.NnsMsg = "入力は 0-9999 です。"
        Me.TxtBumonFrom.NnsNextFocus = True
        Me.TxtBumonFrom.NnsOnlyChar = ""
        Me.TxtBumonFrom.NnsSelAll = True
        Me.TxtBumonFrom.Nnsﾏｲﾅｽ = False
        Me.TxtBumonFrom.Size = New System.Drawing.Size(183, 28)
        Me.TxtBumonFrom.TabIndex = 26
        Me.TxtBumonFrom.Tag = "2"
        Me.TxtBumonFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LblBumon
        '
        Me.LblBumon.BackColor = System.Drawing.Color.AliceBlue
        Me.LblBumon.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblBumon.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblBumon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblBumon.Location = New System.Drawing.Point(162, 287)
        Me.LblBumon.Name = "LblBumon"
        Me.LblBumon.Size = New System.Drawing.Size(150, 28)
        Me.LblBumon.TabIndex = 25
        Me.LblBumon.Text = "部門:"
        Me.LblBumon.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'frmH2482KC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(1013, 717)
        Me.ControlBox = False
        Me.Controls.Add(Me.LblBumonKara)
        Me.Controls.Add(Me.LblBumonNmTo)
        Me.Controls.Add(Me.LblBumonNmFrom)
        Me.Controls.Add(Me.CboBumonTo)
        Me.Controls.Add(Me.TxtBumonTo)
        Me.Controls.Add(Me.CboBumonFrom)
        Me.Controls.Add(Me.TxtBumonFrom)
        Me.Controls.Add(Me.LblBumon)
        Me.Controls.Add(Me.LblDaibunruiKara)
        Me.Controls.Add(Me.LblTenpoKara)
        Me.Controls.Add(Me.LblDaibunruiNmTo)
        Me.Controls.Add(Me.LblDaibunruiNmFrom)
        Me.Controls.Add(Me.CboDaibunruiTo)
        Me.Controls.Add(Me.TxtDaibunruiTo)
        Me.Controls.Add(Me.CboDaibunruiFrom)
        Me.Controls.Add(Me.TxtDaibunruiFrom)
        Me.Controls.Add(Me.LblDaibunrui)
        Me.Controls.Add(Me.LblTenpoNmTo)
        Me.Controls.Add(Me.LblTenpoNmFrom)
        Me.Controls.Add(Me.CboTenpoTo)
        Me.Controls.Add(Me.TxtTenpoTo)
        Me.Controls.Add(Me.CboTenpoFrom)
        Me.Controls.Add(Me.TxtTenpoFrom)
        Me.Controls.Add(Me.LblTenpo)
        Me.Controls.Add(Me.TxtDate)
        Me.Controls.Add(Me.LblDate)
        Me.Controls.Add(Me.lblMSG)
        Me.Controls.Add(Me.CntFP)
        Me.Controls.Add(Me.CntHP)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Name = "frmH2482KC"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "F0510MT 特売入力処理"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents LblDaibunruiNmTo As System.Windows.Forms.Label
    Friend WithEvents LblDaibunruiNmFrom As System.Windows.Forms.Label
    Public WithEvents CboDaibunruiTo As System.Windows.Forms.ComboBox
    Friend WithEvents TxtDaibunruiTo As NnsTextBox.NnsTextBox
    Public WithEvents CboDaibunruiFrom As System.Windows.Forms.ComboBox
    Friend WithEvents TxtDaibunruiFrom As NnsTextBox.NnsTextBox
    Friend WithEvents LblDaibunrui As System.Windows.Forms.Label
    Friend WithEvents LblTenpoNmTo As System.Windows.Forms.Label
    Friend WithEvents LblTenpoNmFrom As System.Windows.Forms.Label
    Public WithEvents CboTenpoTo As System.Windows.Forms.ComboBox
    Friend WithEvents TxtTenpoTo As NnsTextBox.NnsTextBox
    Public WithEvents CboTenpoFrom As System.Windows.Forms.ComboBox
    Friend WithEvents TxtTenpoFrom As NnsTextBox.NnsTextBox
    Friend WithEvents LblTenpo As System.Windows.Forms.Label
    Friend WithEvents TxtDate As NnsTextBox.NnsTextBox
    Friend WithEvents LblDate As System.Windows.Forms.Label
    Friend WithEvents lblMSG As System.Windows.Forms.Label
    Friend WithEvents LblTenpoKara As System.Windows.Forms.Label
    Friend WithEvents LblDaibunruiKara As System.Windows.Forms.Label
    Friend WithEvents LblBumonKara As System.Windows.Forms.Label
    Friend WithEvents LblBumonNmTo As System.Windows.Forms.Label
    Friend WithEvents LblBumonNmFrom As System.Windows.Forms.Label
    Public WithEvents CboBumonTo As System.Windows.Forms.ComboBox
    Friend WithEvents TxtBumonTo As NnsTextBox.NnsTextBox
    Public WithEvents CboBumonFrom As System.Windows.Forms.ComboBox
    Friend WithEvents TxtBumonFrom As NnsTextBox.NnsTextBox
    Friend WithEvents LblBumon As System.Windows.Forms.Label

End Class
