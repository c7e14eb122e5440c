<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeradorRelatorio
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeradorRelatorio))
    Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.chkAcumularValoresPorPessoa = New SUControls.SUCheckBox()
    Me.chkAgrupaTipoCalculoRescisaoNaoTransita = New SUControls.SUCheckBox()
    Me.chkAgrupaTipoCalculo13NaoTransita = New SUControls.SUCheckBox()
    Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
    Me.pnlAviso = New SUControls.SUSSPanel()
    Me.trgCondicao = New SUControls.SUGrid()
    Me.chkSemEnter = New SUControls.SUCheckBox()
    Me.chkUmOitavo = New SUControls.SUCheckBox()
    Me.cboTipoCalculo = New SUControls.SUComboBox()
    Me.cboSqHabilitacao = New SUControls.SUComboBox()
    Me.mskDtRef = New SUControls.SUMask()
    Me.txtdsArquivo = New SUControls.SUMask()
    Me.mskDtAte = New SUControls.SUMask()
    Me.mskCdFormatacao = New SUControls.SUMask()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.Label13 = New SUControls.SULabel()
    Me.Label4 = New SUControls.SULabel()
    Me.cbFormatoSaida = New SUControls.SUComboBox()
    Me.SuLabel1 = New SUControls.SULabel()
    CType(Me.trgCondicao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskDtRef, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtdsArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskCdFormatacao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'chkAcumularValoresPorPessoa
    '
    Me.chkAcumularValoresPorPessoa.BackColor = System.Drawing.SystemColors.Control
    Me.chkAcumularValoresPorPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkAcumularValoresPorPessoa.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkAcumularValoresPorPessoa.Location = New System.Drawing.Point(208, 160)
    Me.chkAcumularValoresPorPessoa.Name = "chkAcumularValoresPorPessoa"
    Me.chkAcumularValoresPorPessoa.Size = New System.Drawing.Size(169, 18)
    Me.chkAcumularValoresPorPessoa.TabIndex = 7
    Me.chkAcumularValoresPorPessoa.Text = "Acumular Valores Por &Pessoa"
    Me.chkAcumularValoresPorPessoa.UseVisualStyleBackColor = False
    '
    'chkAgrupaTipoCalculoRescisaoNaoTransita
    '
    Me.chkAgrupaTipoCalculoRescisaoNaoTransita.BackColor = System.Drawing.SystemColors.Control
    Me.chkAgrupaTipoCalculoRescisaoNaoTransita.Enabled = False
    Me.chkAgrupaTipoCalculoRescisaoNaoTransita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkAgrupaTipoCalculoRescisaoNaoTransita.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkAgrupaTipoCalculoRescisaoNaoTransita.Location = New System.Drawing.Point(208, 144)
    Me.chkAgrupaTipoCalculoRescisaoNaoTransita.Name = "chkAgrupaTipoCalculoRescisaoNaoTransita"
    Me.chkAgrupaTipoCalculoRescisaoNaoTransita.Size = New System.Drawing.Size(318, 18)
    Me.chkAgrupaTipoCalculoRescisaoNaoTransita.TabIndex = 6
    Me.chkAgrupaTipoCalculoRescisaoNaoTransita.Text = "Agrupar tipo de cálculo &Rescisão que não transita na Folha"
    Me.chkAgrupaTipoCalculoRescisaoNaoTransita.UseVisualStyleBackColor = False
    '
    'chkAgrupaTipoCalculo13NaoTransita
    '
    Me.chkAgrupaTipoCalculo13NaoTransita.BackColor = System.Drawing.SystemColors.Control
    Me.chkAgrupaTipoCalculo13NaoTransita.Enabled = False
    Me.chkAgrupaTipoCalculo13NaoTransita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkAgrupaTipoCalculo13NaoTransita.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkAgrupaTipoCalculo13NaoTransita.Location = New System.Drawing.Point(208, 128)
    Me.chkAgrupaTipoCalculo13NaoTransita.Name = "chkAgrupaTipoCalculo13NaoTransita"
    Me.chkAgrupaTipoCalculo13NaoTransita.Size = New System.Drawing.Size(294, 18)
    Me.chkAgrupaTipoCalculo13NaoTransita.TabIndex = 5
    Me.chkAgrupaTipoCalculo13NaoTransita.Text = "Agrupar tipo de cálculo 13º &que não transita na Folha"
    Me.chkAgrupaTipoCalculo13NaoTransita.UseVisualStyleBackColor = False
    '
    'cmdCancelaProcesso
    '
    Me.cmdCancelaProcesso.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
    Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdCancelaProcesso.HelpContextID = 195007
    Me.cmdCancelaProcesso.Location = New System.Drawing.Point(561, 328)
    Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
    Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
    Me.cmdCancelaProcesso.TabIndex = 11
    Me.cmdCancelaProcesso.Text = "Cancela"
    Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
    Me.cmdCancelaProcesso.Visible = False
    '
    'pnlAviso
    '
    Me.pnlAviso.Alignment = 7
    Me.pnlAviso.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6BorderFixedSingle
    Me.pnlAviso.FloodType = 0
    Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
    Me.pnlAviso.Location = New System.Drawing.Point(6, 329)
    Me.pnlAviso.Name = "pnlAviso"
    Me.pnlAviso.PictureBackgroundStyle = 2
    Me.pnlAviso.Size = New System.Drawing.Size(555, 21)
    Me.pnlAviso.TabIndex = 12
    Me.pnlAviso.Text = "Aguarde... Gerando Relatório."
    Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.pnlAviso.Visible = False
    '
    'trgCondicao
    '
    Me.trgCondicao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.trgCondicao.AutoRedraw = True
    Me.trgCondicao.Editable = True
    Me.trgCondicao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
    Me.trgCondicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.trgCondicao.KeyPreview = True
    SUGridColumn1.Alignment = SUControls.SUGridAlignment.Right
    SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
    SUGridColumn1.Header = "Código"
    SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Right
    SUGridColumn1.LeaveIfEmpty = True
    SUGridColumn1.LeaveIfZero = True
    SUGridColumn1.Length = 0
    SUGridColumn1.Mask = "##########"
    SUGridColumn1.Required = True
    SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn1.VListStyle = CType(0, Short)
    SUGridColumn1.Width = 6
    SUGridColumn1.ZeroIsValid = False
    SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn2.Header = "Descrição"
    SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
    SUGridColumn2.Length = 0
    SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn2.VListStyle = CType(0, Short)
    SUGridColumn2.Width = 40
    SUGridColumn2.ZeroIsValid = False
    SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn3.Editable = True
    SUGridColumn3.Header = "Operador"
    SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
    SUGridColumn3.Length = 10
    SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridVListItem1.Data = ">"
    SUGridVListItem1.Text = " >"
    SUGridVListItem2.Data = "<"
    SUGridVListItem2.Text = "< "
    SUGridVListItem3.Data = "="
    SUGridVListItem3.Text = "= "
    SUGridVListItem4.Data = "<>"
    SUGridVListItem4.Text = "<> "
    SUGridVListItem5.Data = ">="
    SUGridVListItem5.Text = ">= "
    SUGridVListItem6.Data = "<="
    SUGridVListItem6.Text = "<= "
    SUGridColumn3.VList.Add(SUGridVListItem1)
    SUGridColumn3.VList.Add(SUGridVListItem2)
    SUGridColumn3.VList.Add(SUGridVListItem3)
    SUGridColumn3.VList.Add(SUGridVListItem4)
    SUGridColumn3.VList.Add(SUGridVListItem5)
    SUGridColumn3.VList.Add(SUGridVListItem6)
    SUGridColumn3.VListStyle = CType(17, Short)
    SUGridColumn3.VListTranslate = True
    SUGridColumn3.VListType = SUControls.SUGridVListType.LimitToList
    SUGridColumn3.Width = 9
    SUGridColumn3.ZeroIsValid = False
    SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn4.Editable = True
    SUGridColumn4.Header = "Argumento"
    SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
    SUGridColumn4.Length = 30
    SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn4.VListStyle = CType(0, Short)
    SUGridColumn4.Width = 41
    SUGridColumn4.ZeroIsValid = False
    SUGridLayout1.Columns.Add(SUGridColumn1)
    SUGridLayout1.Columns.Add(SUGridColumn2)
    SUGridLayout1.Columns.Add(SUGridColumn3)
    SUGridLayout1.Columns.Add(SUGridColumn4)
    Me.trgCondicao.Layouts.Add(SUGridLayout1)
    Me.trgCondicao.LineInsertType = SUControls.SUGridLineInsertType.AppendLine
    Me.trgCondicao.Location = New System.Drawing.Point(4, 275)
    Me.trgCondicao.Name = "trgCondicao"
    Me.trgCondicao.RemoveEmptyRowOnExit = True
    Me.trgCondicao.Size = New System.Drawing.Size(618, 160)
    Me.trgCondicao.TabIndex = 13
    Me.trgCondicao.Visible = False
    '
    'chkSemEnter
    '
    Me.chkSemEnter.BackColor = System.Drawing.SystemColors.Control
    Me.chkSemEnter.Enabled = False
    Me.chkSemEnter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkSemEnter.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkSemEnter.Location = New System.Drawing.Point(157, 226)
    Me.chkSemEnter.Name = "chkSemEnter"
    Me.chkSemEnter.Size = New System.Drawing.Size(156, 18)
    Me.chkSemEnter.TabIndex = 11
    Me.chkSemEnter.Text = "Sem caracter &final de linha"
    Me.chkSemEnter.UseVisualStyleBackColor = False
    '
    'chkUmOitavo
    '
    Me.chkUmOitavo.BackColor = System.Drawing.SystemColors.Control
    Me.chkUmOitavo.Enabled = False
    Me.chkUmOitavo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkUmOitavo.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkUmOitavo.Location = New System.Drawing.Point(157, 207)
    Me.chkUmOitavo.Name = "chkUmOitavo"
    Me.chkUmOitavo.Size = New System.Drawing.Size(118, 20)
    Me.chkUmOitavo.TabIndex = 10
    Me.chkUmOitavo.Text = "I&mpressão 1/8"
    Me.chkUmOitavo.UseVisualStyleBackColor = False
    '
    'cboTipoCalculo
    '
    Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cboTipoCalculo.Location = New System.Drawing.Point(157, 100)
    Me.cboTipoCalculo.Name = "cboTipoCalculo"
    Me.cboTipoCalculo.Size = New System.Drawing.Size(161, 21)
    Me.cboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
    Me.cboTipoCalculo.TabIndex = 3
    '
    'cboSqHabilitacao
    '
    Me.cboSqHabilitacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboSqHabilitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cboSqHabilitacao.Location = New System.Drawing.Point(157, 128)
    Me.cboSqHabilitacao.Name = "cboSqHabilitacao"
    Me.cboSqHabilitacao.Size = New System.Drawing.Size(38, 21)
    Me.cboSqHabilitacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
    Me.cboSqHabilitacao.TabIndex = 4
    '
    'mskDtRef
    '
    Me.mskDtRef.Caption = "Data de Referência:"
    Me.mskDtRef.ConsiderNullAsZero = False
    Me.mskDtRef.DataType = SUControls.SUMaskDataType.DateTime
    Me.mskDtRef.Enabled = False
    Me.mskDtRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDtRef.KeyPreview = True
    Me.mskDtRef.Location = New System.Drawing.Point(53, 73)
    Me.mskDtRef.Mask = "MM/YYYY"
    Me.mskDtRef.Name = "mskDtRef"
    Me.mskDtRef.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskDtRef.Size = New System.Drawing.Size(164, 20)
    Me.mskDtRef.TabIndex = 1
    '
    'txtdsArquivo
    '
    Me.txtdsArquivo.Caption = "Arquivo de Saída:"
    Me.txtdsArquivo.ConsiderNullAsZero = False
    Me.txtdsArquivo.Enabled = False
    Me.txtdsArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtdsArquivo.KeyPreview = True
    Me.txtdsArquivo.Location = New System.Drawing.Point(60, 248)
    Me.txtdsArquivo.MaxLength = 30
    Me.txtdsArquivo.Name = "txtdsArquivo"
    Me.txtdsArquivo.Size = New System.Drawing.Size(298, 20)
    Me.txtdsArquivo.TabIndex = 12
    '
    'mskDtAte
    '
    Me.mskDtAte.Caption = "à:"
    Me.mskDtAte.ConsiderNullAsZero = False
    Me.mskDtAte.DataType = SUControls.SUMaskDataType.DateTime
    Me.mskDtAte.Enabled = False
    Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDtAte.KeyPreview = True
    Me.mskDtAte.Location = New System.Drawing.Point(235, 73)
    Me.mskDtAte.Mask = "MM/YYYY"
    Me.mskDtAte.Name = "mskDtAte"
    Me.mskDtAte.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskDtAte.Size = New System.Drawing.Size(80, 20)
    Me.mskDtAte.TabIndex = 2
    '
    'mskCdFormatacao
    '
    Me.mskCdFormatacao.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskCdFormatacao.Caption = "Código do Formato:"
    Me.mskCdFormatacao.ConsiderNullAsZero = False
    Me.mskCdFormatacao.DataType = SUControls.SUMaskDataType.Numeric
    Me.mskCdFormatacao.DescriptionLength = 35
    Me.mskCdFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCdFormatacao.HelpButton = True
    Me.mskCdFormatacao.KeyPreview = True
    Me.mskCdFormatacao.Location = New System.Drawing.Point(57, 42)
    Me.mskCdFormatacao.Mask = "###0"
    Me.mskCdFormatacao.Name = "mskCdFormatacao"
    Me.mskCdFormatacao.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskCdFormatacao.Size = New System.Drawing.Size(546, 20)
    Me.mskCdFormatacao.TabIndex = 0
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SuButtonBarButton1.AccessKey = "G"
    SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
    SuButtonBarButton1.Text = "Gera"
    SuButtonBarButton2.AccessKey = "S"
    SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
    SuButtonBarButton2.Text = "Seleciona"
    SuButtonBarButton3.AccessKey = "L"
    SuButtonBarButton3.CausesValidation = False
    SuButtonBarButton3.Default = True
    SuButtonBarButton3.Text = "Limpa"
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
    Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.KeyPreview = True
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(625, 39)
    Me.sbbButtonBar.TabIndex = 16
    '
    'Label13
    '
    Me.Label13.BackColor = System.Drawing.SystemColors.Control
    Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
    Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label13.Location = New System.Drawing.Point(16, 131)
    Me.Label13.Name = "Label13"
    Me.Label13.Size = New System.Drawing.Size(140, 17)
    Me.Label13.TabIndex = 15
    Me.Label13.Text = "Sequência de Habilitação:"
    Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'Label4
    '
    Me.Label4.BackColor = System.Drawing.SystemColors.Control
    Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
    Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label4.Location = New System.Drawing.Point(60, 104)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(96, 17)
    Me.Label4.TabIndex = 14
    Me.Label4.Text = "Tipo de Cálculo:"
    Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'cbFormatoSaida
    '
    Me.cbFormatoSaida.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cbFormatoSaida.Enabled = False
    Me.cbFormatoSaida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cbFormatoSaida.Location = New System.Drawing.Point(157, 185)
    Me.cbFormatoSaida.Name = "cbFormatoSaida"
    Me.cbFormatoSaida.Size = New System.Drawing.Size(201, 21)
    Me.cbFormatoSaida.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
    Me.cbFormatoSaida.TabIndex = 9
    '
    'SuLabel1
    '
    Me.SuLabel1.BackColor = System.Drawing.SystemColors.Control
    Me.SuLabel1.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
    Me.SuLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SuLabel1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.SuLabel1.Location = New System.Drawing.Point(60, 189)
    Me.SuLabel1.Name = "SuLabel1"
    Me.SuLabel1.Size = New System.Drawing.Size(96, 17)
    Me.SuLabel1.TabIndex = 18
    Me.SuLabel1.Text = "Formato de saída:"
    Me.SuLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'frmGeradorRelatorio
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(625, 438)
    Me.Controls.Add(Me.cmdCancelaProcesso)
    Me.Controls.Add(Me.cbFormatoSaida)
    Me.Controls.Add(Me.SuLabel1)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.chkAcumularValoresPorPessoa)
    Me.Controls.Add(Me.chkAgrupaTipoCalculoRescisaoNaoTransita)
    Me.Controls.Add(Me.chkAgrupaTipoCalculo13NaoTransita)
    Me.Controls.Add(Me.pnlAviso)
    Me.Controls.Add(Me.chkSemEnter)
    Me.Controls.Add(Me.chkUmOitavo)
    Me.Controls.Add(Me.cboTipoCalculo)
    Me.Controls.Add(Me.cboSqHabilitacao)
    Me.Controls.Add(Me.mskDtRef)
    Me.Controls.Add(Me.txtdsArquivo)
    Me.Controls.Add(Me.mskDtAte)
    Me.Controls.Add(Me.mskCdFormatacao)
    Me.Controls.Add(Me.Label13)
    Me.Controls.Add(Me.Label4)
    Me.Controls.Add(Me.trgCondicao)
    Me.HelpContextID = 195000
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(263, 295)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.Name = "frmGeradorRelatorio"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Impressão"
    CType(Me.trgCondicao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskDtRef, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtdsArquivo, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskCdFormatacao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Public WithEvents chkAcumularValoresPorPessoa As SUControls.SUCheckBox
  Public WithEvents chkAgrupaTipoCalculoRescisaoNaoTransita As SUControls.SUCheckBox
  Public WithEvents chkAgrupaTipoCalculo13NaoTransita As SUControls.SUCheckBox
  Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
  Public WithEvents pnlAviso As SUControls.SUSSPanel
  Public WithEvents trgCondicao As SUControls.SUGrid
  Public WithEvents chkSemEnter As SUControls.SUCheckBox
  Public WithEvents chkUmOitavo As SUControls.SUCheckBox
  Public WithEvents cboTipoCalculo As SUControls.SUComboBox
  Public WithEvents cboSqHabilitacao As SUControls.SUComboBox
  Public WithEvents mskDtRef As SUControls.SUMask
  Public WithEvents txtdsArquivo As SUControls.SUMask
  Public WithEvents mskDtAte As SUControls.SUMask
  Public WithEvents mskCdFormatacao As SUControls.SUMask
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
  Public WithEvents Label13 As SUControls.SULabel
  Public WithEvents Label4 As SUControls.SULabel
  Public WithEvents cbFormatoSaida As SUControls.SUComboBox
  Public WithEvents SuLabel1 As SUControls.SULabel
End Class
