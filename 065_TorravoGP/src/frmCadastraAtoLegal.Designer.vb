<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCadastraAtoLegal
    Inherits frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SbbButtonBar_Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbButtonBar_Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbButtonBar_Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCadastraAtoLegal))
        Dim TgrTabela_Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim TgrTabela_Column1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Me.chkPadraoINSS = New SUControls.SUCheckBox()
        Me.fraPessoa = New SUControls.SUFrame()
        Me.cmdConsultaTipoMovEspec2 = New SUControls.SUFocusButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.LabelMatricula_000 = New SUControls.SULabel()
        Me.LabelPessoa_053 = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmdDocumentoLegal = New SUControls.SUFocusButton()
        Me.mskCdFundamentacao = New SUControls.SUMask()
        Me.txtDsDocumento = New SUControls.SUMask()
        Me.mskcdAtoPessoal = New SUControls.SUMask()
        Me.mskcdTipoEfetividade = New SUControls.SUMask()
        Me.mskCdVerba = New SUControls.SUMask()
        Me.msknrOcor = New SUControls.SUMask()
        Me.mskDtFinalValidade = New SUControls.SUMask()
        Me.msknrDias = New SUControls.SUMask()
        Me.txtPercent = New SUControls.SUMask()
        Me.txtValor = New SUControls.SUMask()
        Me.fraTabela = New SUControls.SUFrame()
        Me.cmdConsultaTipoMovEspecTab = New SUControls.SUFocusButton()
        Me.tgrTabela = New SUControls.SUGrid()
        Me.mskcdTabela = New SUControls.SUMask()
        Me.lbldsTabela = New SUControls.SULabel()
        Me.FraChave = New SUControls.SUFrame()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.cmdConsultaTipoMovEspec = New SUControls.SUFocusButton()
        Me.txtNrDocto = New SUControls.SUMask()
        Me.txtcdLotacao = New SUControls.SUMask()
        Me.mskDtInicioValidade = New SUControls.SUMask()
        Me.mskDtAnoDoctoLegal = New SUControls.SUMask()
        Me.mskcdTipoDoctoLegal = New SUControls.SUMask()
        Me.mskcdTipoMovimentoAto = New SUControls.SUMask()
        Me.txtdsTipoAtoLegal = New SUControls.SUMask()
        Me.msknrSequencia = New SUControls.SUMask()
        Me.lblDsTipoDocumentoLegal = New SUControls.SULabel()
        Me.lblnmLotacao = New SUControls.SULabel()
        Me.mskcdCargo = New SUControls.SUMask()
        Me.lblApuracao = New SUControls.SULabel()
        Me.lblDataFim = New SUControls.SULabel()
        Me.fraPessoa.SuspendLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFundamentacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAtoPessoal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoEfetividade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrOcor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFinalValidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrDias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPercent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTabela.SuspendLayout()
        CType(Me.tgrTabela, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTabela, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraChave.SuspendLayout()
        CType(Me.txtNrDocto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtInicioValidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAnoDoctoLegal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoDoctoLegal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoMovimentoAto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsTipoAtoLegal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrSequencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkPadraoINSS
        '
        Me.chkPadraoINSS.BackColor = System.Drawing.SystemColors.Control
        Me.chkPadraoINSS.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPadraoINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPadraoINSS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPadraoINSS.Location = New System.Drawing.Point(440, 272)
        Me.chkPadraoINSS.Name = "chkPadraoINSS"
        Me.chkPadraoINSS.Size = New System.Drawing.Size(145, 19)
        Me.chkPadraoINSS.TabIndex = 17
        Me.chkPadraoINSS.Text = "&Apuração Padrão INSS:"
        Me.chkPadraoINSS.UseVisualStyleBackColor = False
        '
        'fraPessoa
        '
        Me.fraPessoa.BackColor = System.Drawing.SystemColors.Control
        Me.fraPessoa.Controls.Add(Me.cmdConsultaTipoMovEspec2)
        Me.fraPessoa.Controls.Add(Me.mskSqContrato)
        Me.fraPessoa.Controls.Add(Me.txtNmFuncionario)
        Me.fraPessoa.Controls.Add(Me.txtCdMatricula)
        Me.fraPessoa.Controls.Add(Me.LabelMatricula_000)
        Me.fraPessoa.Controls.Add(Me.LabelPessoa_053)
        Me.fraPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPessoa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPessoa.Location = New System.Drawing.Point(324, 68)
        Me.fraPessoa.Name = "fraPessoa"
        Me.fraPessoa.Size = New System.Drawing.Size(735, 73)
        Me.fraPessoa.TabIndex = 0
        Me.fraPessoa.TabStop = False
        Me.fraPessoa.Visible = False
        '
        'cmdConsultaTipoMovEspec2
        '
        Me.cmdConsultaTipoMovEspec2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaTipoMovEspec2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaTipoMovEspec2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaTipoMovEspec2.Location = New System.Drawing.Point(312, 39)
        Me.cmdConsultaTipoMovEspec2.Name = "cmdConsultaTipoMovEspec2"
        Me.cmdConsultaTipoMovEspec2.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaTipoMovEspec2.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaTipoMovEspec2.TabIndex = 44
        Me.cmdConsultaTipoMovEspec2.TabStop = False
        Me.cmdConsultaTipoMovEspec2.Text = "?"
        Me.cmdConsultaTipoMovEspec2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaTipoMovEspec2.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(232, 39)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskSqContrato.Size = New System.Drawing.Size(74, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(84, 18)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(132, 39)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(82, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'LabelMatricula_000
        '
        Me.LabelMatricula_000.AutoSize = True
        Me.LabelMatricula_000.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMatricula_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelMatricula_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMatricula_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMatricula_000.Location = New System.Drawing.Point(75, 42)
        Me.LabelMatricula_000.Name = "LabelMatricula_000"
        Me.LabelMatricula_000.Size = New System.Drawing.Size(55, 13)
        Me.LabelMatricula_000.TabIndex = 36
        Me.LabelMatricula_000.Text = "Matrícula:"
        Me.LabelMatricula_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelPessoa_053
        '
        Me.LabelPessoa_053.AutoSize = True
        Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_053.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_053.Location = New System.Drawing.Point(85, 20)
        Me.LabelPessoa_053.Name = "LabelPessoa_053"
        Me.LabelPessoa_053.Size = New System.Drawing.Size(45, 13)
        Me.LabelPessoa_053.TabIndex = 37
        Me.LabelPessoa_053.Text = "Pessoa:"
        Me.LabelPessoa_053.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SbbButtonBar_Button1.AccessKey = "G"
        SbbButtonBar_Button1.Default = True
        SbbButtonBar_Button1.Enabled = False
        SbbButtonBar_Button1.Text = "Grava"
        SbbButtonBar_Button2.AccessKey = "E"
        SbbButtonBar_Button2.CausesValidation = False
        SbbButtonBar_Button2.Default = True
        SbbButtonBar_Button2.Enabled = False
        SbbButtonBar_Button2.Text = "Exclui"
        SbbButtonBar_Button3.AccessKey = "L"
        SbbButtonBar_Button3.CausesValidation = False
        SbbButtonBar_Button3.Default = True
        SbbButtonBar_Button3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SbbButtonBar_Button1)
        Me.sbbButtonBar.Buttons.Add(SbbButtonBar_Button2)
        Me.sbbButtonBar.Buttons.Add(SbbButtonBar_Button3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(752, 39)
        Me.sbbButtonBar.TabIndex = 24
        '
        'cmdDocumentoLegal
        '
        Me.cmdDocumentoLegal.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDocumentoLegal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDocumentoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDocumentoLegal.Image = CType(resources.GetObject("cmdDocumentoLegal.Image"), System.Drawing.Image)
        Me.cmdDocumentoLegal.Location = New System.Drawing.Point(628, 224)
        Me.cmdDocumentoLegal.Name = "cmdDocumentoLegal"
        Me.cmdDocumentoLegal.Picture = CType(resources.GetObject("cmdDocumentoLegal.Picture"), System.Drawing.Image)
        Me.cmdDocumentoLegal.Size = New System.Drawing.Size(117, 23)
        Me.cmdDocumentoLegal.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdDocumentoLegal.TabIndex = 46
        Me.cmdDocumentoLegal.TabStop = False
        Me.cmdDocumentoLegal.Text = "Doc&umento Legal"
        Me.cmdDocumentoLegal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDocumentoLegal.UseVisualStyleBackColor = False
        Me.cmdDocumentoLegal.Visible = False
        '
        'mskCdFundamentacao
        '
        Me.mskCdFundamentacao.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.mskCdFundamentacao.Caption = "Fundamentação Legal:"
        Me.mskCdFundamentacao.ConsiderNullAsZero = False
        Me.mskCdFundamentacao.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskCdFundamentacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFundamentacao.HelpButton = True
        Me.mskCdFundamentacao.KeyPreview = True
        Me.mskCdFundamentacao.Location = New System.Drawing.Point(19, 308)
        Me.mskCdFundamentacao.Mask = "#####0"
        Me.mskCdFundamentacao.Name = "mskCdFundamentacao"
        Me.mskCdFundamentacao.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskCdFundamentacao.Size = New System.Drawing.Size(190, 20)
        Me.mskCdFundamentacao.TabIndex = 18
        '
        'txtDsDocumento
        '
        Me.txtDsDocumento.ConsiderNullAsZero = False
        Me.txtDsDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsDocumento.KeyPreview = True
        Me.txtDsDocumento.Location = New System.Drawing.Point(209, 306)
        Me.txtDsDocumento.MaxLength = 1000
        Me.txtDsDocumento.MultiLine = True
        Me.txtDsDocumento.Name = "txtDsDocumento"
        Me.txtDsDocumento.SelectionMode = SUControls.SUMaskSelectionMode.suWord
        Me.txtDsDocumento.Size = New System.Drawing.Size(528, 49)
        Me.txtDsDocumento.TabIndex = 19
        Me.txtDsDocumento.TabStop = False
        '
        'mskcdAtoPessoal
        '
        Me.mskcdAtoPessoal.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.mskcdAtoPessoal.Caption = "Tipo do Ato:"
        Me.mskcdAtoPessoal.ConsiderNullAsZero = False
        Me.mskcdAtoPessoal.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskcdAtoPessoal.DescriptionLength = 30
        Me.mskcdAtoPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAtoPessoal.HelpButton = True
        Me.mskcdAtoPessoal.KeyPreview = True
        Me.mskcdAtoPessoal.Location = New System.Drawing.Point(71, 360)
        Me.mskcdAtoPessoal.Mask = "####"
        Me.mskcdAtoPessoal.Name = "mskcdAtoPessoal"
        Me.mskcdAtoPessoal.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskcdAtoPessoal.Size = New System.Drawing.Size(465, 20)
        Me.mskcdAtoPessoal.TabIndex = 20
        '
        'mskcdTipoEfetividade
        '
        Me.mskcdTipoEfetividade.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.mskcdTipoEfetividade.Caption = "Tipo de Efetividade:"
        Me.mskcdTipoEfetividade.ConsiderNullAsZero = False
        Me.mskcdTipoEfetividade.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskcdTipoEfetividade.DescriptionLength = 35
        Me.mskcdTipoEfetividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoEfetividade.HelpButton = True
        Me.mskcdTipoEfetividade.KeyPreview = True
        Me.mskcdTipoEfetividade.Location = New System.Drawing.Point(35, 224)
        Me.mskcdTipoEfetividade.Mask = "####"
        Me.mskcdTipoEfetividade.Name = "mskcdTipoEfetividade"
        Me.mskcdTipoEfetividade.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskcdTipoEfetividade.Size = New System.Drawing.Size(556, 20)
        Me.mskcdTipoEfetividade.TabIndex = 12
        '
        'mskCdVerba
        '
        Me.mskCdVerba.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.mskCdVerba.Caption = "Verba Vantagem do Cargo:"
        Me.mskCdVerba.ConsiderNullAsZero = False
        Me.mskCdVerba.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskCdVerba.DescriptionLength = 30
        Me.mskCdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba.HelpButton = True
        Me.mskCdVerba.KeyPreview = True
        Me.mskCdVerba.Location = New System.Drawing.Point(3, 383)
        Me.mskCdVerba.Mask = "####"
        Me.mskCdVerba.Name = "mskCdVerba"
        Me.mskCdVerba.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskCdVerba.Size = New System.Drawing.Size(533, 20)
        Me.mskCdVerba.TabIndex = 21
        '
        'msknrOcor
        '
        Me.msknrOcor.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.msknrOcor.Caption = "Nr.Ocor.(Meses,Dias):"
        Me.msknrOcor.ConsiderNullAsZero = False
        Me.msknrOcor.DataType = SUControls.SUMaskDataType.suNumeric
        Me.msknrOcor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrOcor.KeyPreview = True
        Me.msknrOcor.Location = New System.Drawing.Point(136, 272)
        Me.msknrOcor.Mask = "##0"
        Me.msknrOcor.Name = "msknrOcor"
        Me.msknrOcor.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.msknrOcor.Size = New System.Drawing.Size(141, 20)
        Me.msknrOcor.TabIndex = 14
        '
        'mskDtFinalValidade
        '
        Me.mskDtFinalValidade.Caption = "Fim:"
        Me.mskDtFinalValidade.ConsiderNullAsZero = False
        Me.mskDtFinalValidade.DataType = SUControls.SUMaskDataType.suDate
        Me.mskDtFinalValidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFinalValidade.KeyPreview = True
        Me.mskDtFinalValidade.Location = New System.Drawing.Point(324, 272)
        Me.mskDtFinalValidade.Mask = "DD/MM/YYYY"
        Me.mskDtFinalValidade.Name = "mskDtFinalValidade"
        Me.mskDtFinalValidade.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskDtFinalValidade.Size = New System.Drawing.Size(109, 20)
        Me.mskDtFinalValidade.TabIndex = 16
        '
        'msknrDias
        '
        Me.msknrDias.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.msknrDias.ConsiderNullAsZero = False
        Me.msknrDias.DataType = SUControls.SUMaskDataType.suNumeric
        Me.msknrDias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrDias.KeyPreview = True
        Me.msknrDias.Location = New System.Drawing.Point(282, 272)
        Me.msknrDias.Mask = "####0"
        Me.msknrDias.Name = "msknrDias"
        Me.msknrDias.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.msknrDias.Size = New System.Drawing.Size(40, 20)
        Me.msknrDias.TabIndex = 15
        '
        'txtPercent
        '
        Me.txtPercent.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.txtPercent.Caption = "% de Reajuste do Subsídio do Cargo:"
        Me.txtPercent.ConsiderNullAsZero = False
        Me.txtPercent.DataType = SUControls.SUMaskDataType.suNumeric
        Me.txtPercent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPercent.KeyPreview = True
        Me.txtPercent.Location = New System.Drawing.Point(5, 408)
        Me.txtPercent.Mask = "###0,0000"
        Me.txtPercent.Name = "txtPercent"
        Me.txtPercent.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.txtPercent.Size = New System.Drawing.Size(253, 20)
        Me.txtPercent.TabIndex = 22
        '
        'txtValor
        '
        Me.txtValor.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.txtValor.Caption = "Valor Atual do Subsídio do Cargo:"
        Me.txtValor.ConsiderNullAsZero = False
        Me.txtValor.DataType = SUControls.SUMaskDataType.suNumeric
        Me.txtValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValor.KeyPreview = True
        Me.txtValor.Location = New System.Drawing.Point(267, 408)
        Me.txtValor.Mask = "#######0,00"
        Me.txtValor.Name = "txtValor"
        Me.txtValor.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.txtValor.Size = New System.Drawing.Size(249, 20)
        Me.txtValor.TabIndex = 23
        '
        'fraTabela
        '
        Me.fraTabela.BackColor = System.Drawing.SystemColors.Control
        Me.fraTabela.Controls.Add(Me.cmdConsultaTipoMovEspecTab)
        Me.fraTabela.Controls.Add(Me.tgrTabela)
        Me.fraTabela.Controls.Add(Me.mskcdTabela)
        Me.fraTabela.Controls.Add(Me.lbldsTabela)
        Me.fraTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTabela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTabela.Location = New System.Drawing.Point(12, 32)
        Me.fraTabela.Name = "fraTabela"
        Me.fraTabela.Size = New System.Drawing.Size(733, 73)
        Me.fraTabela.TabIndex = 3
        Me.fraTabela.TabStop = False
        Me.fraTabela.Visible = False
        '
        'cmdConsultaTipoMovEspecTab
        '
        Me.cmdConsultaTipoMovEspecTab.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaTipoMovEspecTab.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaTipoMovEspecTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaTipoMovEspecTab.Location = New System.Drawing.Point(196, 8)
        Me.cmdConsultaTipoMovEspecTab.Name = "cmdConsultaTipoMovEspecTab"
        Me.cmdConsultaTipoMovEspecTab.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaTipoMovEspecTab.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaTipoMovEspecTab.TabIndex = 45
        Me.cmdConsultaTipoMovEspecTab.TabStop = False
        Me.cmdConsultaTipoMovEspecTab.Text = "?"
        Me.cmdConsultaTipoMovEspecTab.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaTipoMovEspecTab.UseVisualStyleBackColor = False
        Me.cmdConsultaTipoMovEspecTab.Visible = False
        '
        'tgrTabela
        '
        Me.tgrTabela.AutoRedraw = True
        Me.tgrTabela.Editable = True
        Me.tgrTabela.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrTabela.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.suCenter
        SUGridColumn1.Length = 30
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suHorizontal
        SUGridVListItem1.Data = "A"
        SUGridVListItem1.Text = "N"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 30
        SUGridColumn1.ZeroIsValid = False
        TgrTabela_Column1.Alignment = SUControls.SUGridAlignment.suCenter
        TgrTabela_Column1.Editable = True
        TgrTabela_Column1.Header = "Conteúdo"
        TgrTabela_Column1.Length = 28
        TgrTabela_Column1.Required = True
        TgrTabela_Column1.Scrollbar = SUControls.SUGridScrollBar.suHorizontal
        SUGridVListItem2.Data = "A"
        SUGridVListItem2.Text = "N"
        SUGridVListItem3.Data = "O"
        SUGridVListItem3.Text = "O"
        TgrTabela_Column1.VList.Add(SUGridVListItem2)
        TgrTabela_Column1.VList.Add(SUGridVListItem3)
        TgrTabela_Column1.VListDefault = 1
        TgrTabela_Column1.VListStyle = 0
        TgrTabela_Column1.Width = 30
        TgrTabela_Column1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.suLeft
        SUGridColumn2.Header = "Nome"
        SUGridColumn2.Length = 30
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suHorizontal
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "A"
        SUGridVListItem5.Data = ""
        SUGridVListItem5.Text = "S"
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VList.Add(SUGridVListItem5)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 30
        SUGridColumn2.ZeroIsValid = False
        TgrTabela_Layout1.Columns.Add(SUGridColumn1)
        TgrTabela_Layout1.Columns.Add(TgrTabela_Column1)
        TgrTabela_Layout1.Columns.Add(SUGridColumn2)
        Me.tgrTabela.Layouts.Add(TgrTabela_Layout1)
        Me.tgrTabela.LineInsertType = SUControls.SUGridLineInsertType.suBottom
        Me.tgrTabela.Location = New System.Drawing.Point(5, 32)
        Me.tgrTabela.Name = "tgrTabela"
        Me.tgrTabela.RemoveEmptyRowOnExit = True
        Me.tgrTabela.Size = New System.Drawing.Size(640, 34)
        Me.tgrTabela.TabIndex = 4
        Me.tgrTabela.Tag = "0"
        '
        'mskcdTabela
        '
        Me.mskcdTabela.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.mskcdTabela.Caption = "Tabela:"
        Me.mskcdTabela.ConsiderNullAsZero = False
        Me.mskcdTabela.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskcdTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTabela.HelpButton = True
        Me.mskcdTabela.KeyPreview = True
        Me.mskcdTabela.Location = New System.Drawing.Point(89, 8)
        Me.mskcdTabela.Mask = "####"
        Me.mskcdTabela.Name = "mskcdTabela"
        Me.mskcdTabela.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskcdTabela.Size = New System.Drawing.Size(102, 20)
        Me.mskcdTabela.TabIndex = 3
        '
        'lbldsTabela
        '
        Me.lbldsTabela.BackColor = System.Drawing.Color.White
        Me.lbldsTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsTabela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsTabela.Location = New System.Drawing.Point(219, 9)
        Me.lbldsTabela.Name = "lbldsTabela"
        Me.lbldsTabela.Size = New System.Drawing.Size(387, 17)
        Me.lbldsTabela.TabIndex = 26
        '
        'FraChave
        '
        Me.FraChave.BackColor = System.Drawing.SystemColors.Control
        Me.FraChave.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.FraChave.Controls.Add(Me.cmdConsultaTipoMovEspec)
        Me.FraChave.Controls.Add(Me.txtNrDocto)
        Me.FraChave.Controls.Add(Me.txtcdLotacao)
        Me.FraChave.Controls.Add(Me.mskDtInicioValidade)
        Me.FraChave.Controls.Add(Me.mskDtAnoDoctoLegal)
        Me.FraChave.Controls.Add(Me.mskcdTipoDoctoLegal)
        Me.FraChave.Controls.Add(Me.mskcdTipoMovimentoAto)
        Me.FraChave.Controls.Add(Me.txtdsTipoAtoLegal)
        Me.FraChave.Controls.Add(Me.msknrSequencia)
        Me.FraChave.Controls.Add(Me.lblDsTipoDocumentoLegal)
        Me.FraChave.Controls.Add(Me.lblnmLotacao)
        Me.FraChave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraChave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraChave.Location = New System.Drawing.Point(6, 100)
        Me.FraChave.Name = "FraChave"
        Me.FraChave.Size = New System.Drawing.Size(735, 122)
        Me.FraChave.TabIndex = 5
        Me.FraChave.TabStop = False
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(194, 60)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 40
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'cmdConsultaTipoMovEspec
        '
        Me.cmdConsultaTipoMovEspec.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaTipoMovEspec.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaTipoMovEspec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaTipoMovEspec.Location = New System.Drawing.Point(189, 13)
        Me.cmdConsultaTipoMovEspec.Name = "cmdConsultaTipoMovEspec"
        Me.cmdConsultaTipoMovEspec.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaTipoMovEspec.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaTipoMovEspec.TabIndex = 39
        Me.cmdConsultaTipoMovEspec.TabStop = False
        Me.cmdConsultaTipoMovEspec.Text = "?"
        Me.cmdConsultaTipoMovEspec.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaTipoMovEspec.UseVisualStyleBackColor = False
        '
        'txtNrDocto
        '
        Me.txtNrDocto.ConsiderNullAsZero = False
        Me.txtNrDocto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrDocto.HelpButton = True
        Me.txtNrDocto.KeyPreview = True
        Me.txtNrDocto.Location = New System.Drawing.Point(176, 84)
        Me.txtNrDocto.MaxLength = 11
        Me.txtNrDocto.Name = "txtNrDocto"
        Me.txtNrDocto.Size = New System.Drawing.Size(125, 20)
        Me.txtNrDocto.TabIndex = 9
        '
        'txtcdLotacao
        '
        Me.txtcdLotacao.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.txtcdLotacao.Caption = "Lotação:"
        Me.txtcdLotacao.ConsiderNullAsZero = False
        Me.txtcdLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdLotacao.HelpButton = True
        Me.txtcdLotacao.KeyPreview = True
        Me.txtcdLotacao.Location = New System.Drawing.Point(312, 85)
        Me.txtcdLotacao.MaxLength = 4
        Me.txtcdLotacao.Name = "txtcdLotacao"
        Me.txtcdLotacao.Size = New System.Drawing.Size(138, 20)
        Me.txtcdLotacao.TabIndex = 10
        '
        'mskDtInicioValidade
        '
        Me.mskDtInicioValidade.Caption = "Data do Movto do Ato:"
        Me.mskDtInicioValidade.ConsiderNullAsZero = False
        Me.mskDtInicioValidade.DataType = SUControls.SUMaskDataType.suDate
        Me.mskDtInicioValidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicioValidade.KeyPreview = True
        Me.mskDtInicioValidade.Location = New System.Drawing.Point(17, 36)
        Me.mskDtInicioValidade.Mask = "DD/MM/YYYY"
        Me.mskDtInicioValidade.Name = "mskDtInicioValidade"
        Me.mskDtInicioValidade.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskDtInicioValidade.Size = New System.Drawing.Size(187, 20)
        Me.mskDtInicioValidade.TabIndex = 6
        '
        'mskDtAnoDoctoLegal
        '
        Me.mskDtAnoDoctoLegal.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.mskDtAnoDoctoLegal.Caption = "Ano/Número:"
        Me.mskDtAnoDoctoLegal.ConsiderNullAsZero = False
        Me.mskDtAnoDoctoLegal.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskDtAnoDoctoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAnoDoctoLegal.KeyPreview = True
        Me.mskDtAnoDoctoLegal.Location = New System.Drawing.Point(61, 84)
        Me.mskDtAnoDoctoLegal.Mask = "####"
        Me.mskDtAnoDoctoLegal.Name = "mskDtAnoDoctoLegal"
        Me.mskDtAnoDoctoLegal.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskDtAnoDoctoLegal.Size = New System.Drawing.Size(113, 20)
        Me.mskDtAnoDoctoLegal.TabIndex = 8
        '
        'mskcdTipoDoctoLegal
        '
        Me.mskcdTipoDoctoLegal.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.mskcdTipoDoctoLegal.Caption = "Tipo do Documento:"
        Me.mskcdTipoDoctoLegal.ConsiderNullAsZero = False
        Me.mskcdTipoDoctoLegal.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskcdTipoDoctoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoDoctoLegal.HelpButton = True
        Me.mskcdTipoDoctoLegal.KeyPreview = True
        Me.mskcdTipoDoctoLegal.Location = New System.Drawing.Point(25, 60)
        Me.mskcdTipoDoctoLegal.Mask = "####"
        Me.mskcdTipoDoctoLegal.Name = "mskcdTipoDoctoLegal"
        Me.mskcdTipoDoctoLegal.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskcdTipoDoctoLegal.Size = New System.Drawing.Size(168, 20)
        Me.mskcdTipoDoctoLegal.TabIndex = 7
        '
        'mskcdTipoMovimentoAto
        '
        Me.mskcdTipoMovimentoAto.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.mskcdTipoMovimentoAto.Caption = "Tipo de Movimento:"
        Me.mskcdTipoMovimentoAto.ConsiderNullAsZero = False
        Me.mskcdTipoMovimentoAto.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskcdTipoMovimentoAto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoMovimentoAto.HelpButton = True
        Me.mskcdTipoMovimentoAto.KeyPreview = True
        Me.mskcdTipoMovimentoAto.Location = New System.Drawing.Point(29, 13)
        Me.mskcdTipoMovimentoAto.Mask = "####"
        Me.mskcdTipoMovimentoAto.Name = "mskcdTipoMovimentoAto"
        Me.mskcdTipoMovimentoAto.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskcdTipoMovimentoAto.Size = New System.Drawing.Size(158, 20)
        Me.mskcdTipoMovimentoAto.TabIndex = 5
        '
        'txtdsTipoAtoLegal
        '
        Me.txtdsTipoAtoLegal.BackColor = System.Drawing.SystemColors.Control
        Me.txtdsTipoAtoLegal.ConsiderNullAsZero = False
        Me.txtdsTipoAtoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsTipoAtoLegal.KeyPreview = True
        Me.txtdsTipoAtoLegal.Location = New System.Drawing.Point(210, 13)
        Me.txtdsTipoAtoLegal.Locked6 = True
        Me.txtdsTipoAtoLegal.MaxLength = 50
        Me.txtdsTipoAtoLegal.Name = "txtdsTipoAtoLegal"
        Me.txtdsTipoAtoLegal.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.txtdsTipoAtoLegal.Size = New System.Drawing.Size(399, 20)
        Me.txtdsTipoAtoLegal.TabIndex = 41
        Me.txtdsTipoAtoLegal.TabStop = False
        '
        'msknrSequencia
        '
        Me.msknrSequencia.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.msknrSequencia.Caption = "Nr.Sequência:"
        Me.msknrSequencia.ConsiderNullAsZero = False
        Me.msknrSequencia.DataType = SUControls.SUMaskDataType.suNumeric
        Me.msknrSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrSequencia.KeyPreview = True
        Me.msknrSequencia.Location = New System.Drawing.Point(57, 109)
        Me.msknrSequencia.Mask = "####"
        Me.msknrSequencia.Name = "msknrSequencia"
        Me.msknrSequencia.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.msknrSequencia.Size = New System.Drawing.Size(115, 20)
        Me.msknrSequencia.TabIndex = 11
        Me.msknrSequencia.Visible = False
        '
        'lblDsTipoDocumentoLegal
        '
        Me.lblDsTipoDocumentoLegal.BackColor = System.Drawing.Color.White
        Me.lblDsTipoDocumentoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsTipoDocumentoLegal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsTipoDocumentoLegal.Location = New System.Drawing.Point(216, 61)
        Me.lblDsTipoDocumentoLegal.Name = "lblDsTipoDocumentoLegal"
        Me.lblDsTipoDocumentoLegal.Size = New System.Drawing.Size(401, 17)
        Me.lblDsTipoDocumentoLegal.TabIndex = 43
        '
        'lblnmLotacao
        '
        Me.lblnmLotacao.BackColor = System.Drawing.Color.White
        Me.lblnmLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmLotacao.Location = New System.Drawing.Point(455, 85)
        Me.lblnmLotacao.Name = "lblnmLotacao"
        Me.lblnmLotacao.Size = New System.Drawing.Size(217, 25)
        Me.lblnmLotacao.TabIndex = 42
        '
        'mskcdCargo
        '
        Me.mskcdCargo.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.mskcdCargo.Caption = "Cargo:"
        Me.mskcdCargo.ConsiderNullAsZero = False
        Me.mskcdCargo.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskcdCargo.DescriptionLength = 40
        Me.mskcdCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCargo.HelpButton = True
        Me.mskcdCargo.KeyPreview = True
        Me.mskcdCargo.Location = New System.Drawing.Point(99, 248)
        Me.mskcdCargo.Mask = "####"
        Me.mskcdCargo.Name = "mskcdCargo"
        Me.mskcdCargo.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskcdCargo.Size = New System.Drawing.Size(547, 20)
        Me.mskcdCargo.TabIndex = 13
        '
        'lblApuracao
        '
        Me.lblApuracao.BackColor = System.Drawing.Color.White
        Me.lblApuracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblApuracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblApuracao.Location = New System.Drawing.Point(580, 275)
        Me.lblApuracao.Name = "lblApuracao"
        Me.lblApuracao.Size = New System.Drawing.Size(165, 33)
        Me.lblApuracao.TabIndex = 48
        '
        'lblDataFim
        '
        Me.lblDataFim.AutoSize = True
        Me.lblDataFim.BackColor = System.Drawing.SystemColors.Control
        Me.lblDataFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataFim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataFim.Location = New System.Drawing.Point(4, 275)
        Me.lblDataFim.Name = "lblDataFim"
        Me.lblDataFim.Size = New System.Drawing.Size(134, 13)
        Me.lblDataFim.TabIndex = 47
        Me.lblDataFim.Text = "Data Fim do Movto do Ato:"
        Me.lblDataFim.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmCadastraAtoLegal
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(752, 445)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkPadraoINSS)
        Me.Controls.Add(Me.fraPessoa)
        Me.Controls.Add(Me.cmdDocumentoLegal)
        Me.Controls.Add(Me.mskCdFundamentacao)
        Me.Controls.Add(Me.txtDsDocumento)
        Me.Controls.Add(Me.mskcdAtoPessoal)
        Me.Controls.Add(Me.mskcdTipoEfetividade)
        Me.Controls.Add(Me.mskCdVerba)
        Me.Controls.Add(Me.msknrOcor)
        Me.Controls.Add(Me.mskDtFinalValidade)
        Me.Controls.Add(Me.msknrDias)
        Me.Controls.Add(Me.txtPercent)
        Me.Controls.Add(Me.txtValor)
        Me.Controls.Add(Me.fraTabela)
        Me.Controls.Add(Me.FraChave)
        Me.Controls.Add(Me.mskcdCargo)
        Me.Controls.Add(Me.lblApuracao)
        Me.Controls.Add(Me.lblDataFim)
        Me.HelpContextID = 394000
        Me.HelpFile = frmBase.HelpFiles.Modulo_Opcionais_AtoLegal
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(217, 84)
        Me.MaxButton = False
        Me.Name = "frmCadastraAtoLegal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Ato Legal Individual"
        Me.fraPessoa.ResumeLayout(False)
        Me.fraPessoa.PerformLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFundamentacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAtoPessoal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoEfetividade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrOcor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFinalValidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrDias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPercent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTabela.ResumeLayout(False)
        CType(Me.tgrTabela, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTabela, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraChave.ResumeLayout(False)
        CType(Me.txtNrDocto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdLotacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtInicioValidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAnoDoctoLegal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoDoctoLegal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoMovimentoAto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsTipoAtoLegal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrSequencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCargo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkPadraoINSS As SUControls.SUCheckBox
    Public WithEvents fraPessoa As SUControls.SUFrame
    Public WithEvents cmdConsultaTipoMovEspec2 As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents LabelMatricula_000 As SUControls.SULabel
    Public WithEvents LabelPessoa_053 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmdDocumentoLegal As SUControls.SUFocusButton
    Public WithEvents mskCdFundamentacao As SUControls.SUMask
    Public WithEvents txtDsDocumento As SUControls.SUMask
    Public WithEvents mskcdAtoPessoal As SUControls.SUMask
    Public WithEvents mskcdTipoEfetividade As SUControls.SUMask
    Public WithEvents mskCdVerba As SUControls.SUMask
    Public WithEvents msknrOcor As SUControls.SUMask
    Public WithEvents mskDtFinalValidade As SUControls.SUMask
    Public WithEvents msknrDias As SUControls.SUMask
    Public WithEvents txtPercent As SUControls.SUMask
    Public WithEvents txtValor As SUControls.SUMask
    Public WithEvents fraTabela As SUControls.SUFrame
    Public WithEvents cmdConsultaTipoMovEspecTab As SUControls.SUFocusButton
    Public WithEvents tgrTabela As SUControls.SUGrid
    Public WithEvents mskcdTabela As SUControls.SUMask
    Public WithEvents lbldsTabela As SUControls.SULabel
    Public WithEvents FraChave As SUControls.SUFrame
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents cmdConsultaTipoMovEspec As SUControls.SUFocusButton
    Public WithEvents txtNrDocto As SUControls.SUMask
    Public WithEvents txtcdLotacao As SUControls.SUMask
    Public WithEvents mskDtInicioValidade As SUControls.SUMask
    Public WithEvents mskDtAnoDoctoLegal As SUControls.SUMask
    Public WithEvents mskcdTipoDoctoLegal As SUControls.SUMask
    Public WithEvents mskcdTipoMovimentoAto As SUControls.SUMask
    Public WithEvents txtdsTipoAtoLegal As SUControls.SUMask
    Public WithEvents msknrSequencia As SUControls.SUMask
    Public WithEvents lblDsTipoDocumentoLegal As SUControls.SULabel
    Public WithEvents lblnmLotacao As SUControls.SULabel
    Public WithEvents mskcdCargo As SUControls.SUMask
    Public WithEvents lblApuracao As SUControls.SULabel
    Public WithEvents lblDataFim As SUControls.SULabel
End Class
