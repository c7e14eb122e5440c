Partial Class frmEntidadeExternaPagto
    Inherits frmBase

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEntidadeExternaPagto))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.cmdUltimoForma = New SUControls.SUFocusButton
        Me.cmdPrimeiroForma = New SUControls.SUFocusButton
        Me.cmdFormaAnterior = New SUControls.SUFocusButton
        Me.cmdProximoForma = New SUControls.SUFocusButton
        Me.mskDtPagamento = New SUControls.SUMask
        Me.cmdConsultaDataPagamento = New SUControls.SUFocusButton
        Me.cmdConsultaSequencia = New SUControls.SUFocusButton
        Me.msksqPagamento = New SUControls.SUMask
        Me.mskcdEntidade = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.picTabs = New SUControls.SUTab
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage
        Me.picCadastro = New SUControls.SUPictureBox
        Me.ocxTabAssist1 = New SUControls.SUTabAssist
        Me.txtAliquotaDescRAT = New SUControls.SUMask
        Me.txtVlDescontoRAT = New SUControls.SUMask
        Me.txtVlDescontoContrib = New SUControls.SUMask
        Me.txtvlBaseOutrasEmp = New SUControls.SUMask
        Me.txtAliquotaDescContrib = New SUControls.SUMask
        Me.txtdsServico = New SUControls.SUMask
        Me.txtVlBruto = New SUControls.SUMask
        Me.mskcdFilialPagamento = New SUControls.SUMask
        Me.txtvlINSSEmpresa = New SUControls.SUMask
        Me.txtvlIRRF = New SUControls.SUMask
        Me.txtvlLiquido = New SUControls.SUMask
        Me.txtvlAdiantamento = New SUControls.SUMask
        Me.txtAliquotaIRRF = New SUControls.SUMask
        Me.txtAliquotaINSSEmpresa = New SUControls.SUMask
        Me.mskcdFormaPagamento = New SUControls.SUMask
        Me.mskcdLocal = New SUControls.SUMask
        Me.mskvlBrutoINSS = New SUControls.SUMask
        Me.mskvlBrutoIRRF = New SUControls.SUMask
        Me.mskNumRPA = New SUControls.SUMask
        Me.mskNrContrato = New SUControls.SUMask
        Me.lbldsFilialPagamento = New SUControls.SULabel
        Me.lbldsFormaPagamento = New SUControls.SULabel
        Me.lbldsLocal = New SUControls.SULabel
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage
        Me.PicDescriminacaoValores = New SUControls.SUPictureBox
        Me.tgrDescricaoValores = New SUControls.SUGrid
        Me.lbltotal = New SUControls.SULabel
        Me.ocxTabAssist2 = New SUControls.SUTabAssist
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage
        Me.picIRRF = New SUControls.SUPictureBox
        Me.txtvlPensao = New SUControls.SUMask
        Me.txtnrDependentes = New SUControls.SUMask
        Me.txtvlDependente = New SUControls.SUMask
        Me.txtvlBaseIRRFAtual = New SUControls.SUMask
        Me.txtvlOutrasDeducoes = New SUControls.SUMask
        Me.txtvlContribuicaoIndividual = New SUControls.SUMask
        Me.txtvlBaseIRRFOutros = New SUControls.SUMask
        Me.txtvlIRRFOutrosPagtos = New SUControls.SUMask
        Me.ocxTabAssist3 = New SUControls.SUTabAssist
        Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage
        Me.PicINSS = New SUControls.SUPictureBox
        Me.mskvlDespesasMateriais = New SUControls.SUMask
        Me.ocxTabAssist4 = New SUControls.SUTabAssist
        Me.picTabs_TabPage4 = New System.Windows.Forms.TabPage
        Me.picOutrosImpostos = New SUControls.SUPictureBox
        Me.mskVlTxExpediente = New SUControls.SUMask
        Me.txtVlrCSLL = New SUControls.SUMask
        Me.txtPercCSLL = New SUControls.SUMask
        Me.txtVlrCofins = New SUControls.SUMask
        Me.txtPercCofins = New SUControls.SUMask
        Me.txtPercIRPJ = New SUControls.SUMask
        Me.txtVlrIRPJ = New SUControls.SUMask
        Me.txtPercPIS = New SUControls.SUMask
        Me.txtVlrPIS = New SUControls.SUMask
        Me.txtVlrISS = New SUControls.SUMask
        Me.txtPercISS = New SUControls.SUMask
        Me.mskvlOutrasEntidades = New SUControls.SUMask
        Me.mskvlAliquotaOutrasEntidades = New SUControls.SUMask
        Me.picTabs_TabPage5 = New System.Windows.Forms.TabPage
        Me.picFrete = New SUControls.SUPictureBox
        Me.txtvlLiqCalculo = New SUControls.SUMask
        Me.txtvlDeducoesMateriais = New SUControls.SUMask
        Me.txtvlDeducoesFrete = New SUControls.SUMask
        Me.lblnmEntidade = New SUControls.SULabel
        CType(Me.mskDtPagamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msksqPagamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picCadastro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picCadastro.SuspendLayout()
        CType(Me.txtAliquotaDescRAT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDescontoRAT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDescontoContrib, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlBaseOutrasEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAliquotaDescContrib, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsServico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlBruto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFilialPagamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlINSSEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlIRRF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlLiquido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlAdiantamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAliquotaIRRF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAliquotaINSSEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFormaPagamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlBrutoINSS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlBrutoIRRF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNumRPA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.PicDescriminacaoValores, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicDescriminacaoValores.SuspendLayout()
        CType(Me.tgrDescricaoValores, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.picIRRF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picIRRF.SuspendLayout()
        CType(Me.txtvlPensao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrDependentes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlDependente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlBaseIRRFAtual, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlOutrasDeducoes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlContribuicaoIndividual, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlBaseIRRFOutros, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlIRRFOutrosPagtos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage3.SuspendLayout()
        CType(Me.PicINSS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicINSS.SuspendLayout()
        CType(Me.mskvlDespesasMateriais, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage4.SuspendLayout()
        CType(Me.picOutrosImpostos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picOutrosImpostos.SuspendLayout()
        CType(Me.mskVlTxExpediente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlrCSLL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPercCSLL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlrCofins, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPercCofins, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPercIRPJ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlrIRPJ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPercPIS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlrPIS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlrISS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPercISS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlOutrasEntidades, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlAliquotaOutrasEntidades, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage5.SuspendLayout()
        CType(Me.picFrete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picFrete.SuspendLayout()
        CType(Me.txtvlLiqCalculo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlDeducoesMateriais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlDeducoesFrete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdUltimoForma
        '
        Me.cmdUltimoForma.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoForma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoForma.HelpContextID = 99103
        Me.cmdUltimoForma.Image = CType(resources.GetObject("cmdUltimoForma.Image"), System.Drawing.Image)
        Me.cmdUltimoForma.Location = New System.Drawing.Point(432, 66)
        Me.cmdUltimoForma.Name = "cmdUltimoForma"
        Me.cmdUltimoForma.Picture = CType(resources.GetObject("cmdUltimoForma.Picture"), System.Drawing.Image)
        Me.cmdUltimoForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoForma.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoForma.TabIndex = 37
        Me.cmdUltimoForma.TabStop = False
        Me.cmdUltimoForma.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoForma.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroForma
        '
        Me.cmdPrimeiroForma.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroForma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroForma.HelpContextID = 99103
        Me.cmdPrimeiroForma.Image = CType(resources.GetObject("cmdPrimeiroForma.Image"), System.Drawing.Image)
        Me.cmdPrimeiroForma.Location = New System.Drawing.Point(381, 66)
        Me.cmdPrimeiroForma.Name = "cmdPrimeiroForma"
        Me.cmdPrimeiroForma.Picture = CType(resources.GetObject("cmdPrimeiroForma.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroForma.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroForma.TabIndex = 38
        Me.cmdPrimeiroForma.TabStop = False
        Me.cmdPrimeiroForma.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroForma.UseVisualStyleBackColor = False
        '
        'cmdFormaAnterior
        '
        Me.cmdFormaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFormaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFormaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFormaAnterior.HelpContextID = 99103
        Me.cmdFormaAnterior.Image = CType(resources.GetObject("cmdFormaAnterior.Image"), System.Drawing.Image)
        Me.cmdFormaAnterior.Location = New System.Drawing.Point(398, 66)
        Me.cmdFormaAnterior.Name = "cmdFormaAnterior"
        Me.cmdFormaAnterior.Picture = CType(resources.GetObject("cmdFormaAnterior.Picture"), System.Drawing.Image)
        Me.cmdFormaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFormaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFormaAnterior.TabIndex = 40
        Me.cmdFormaAnterior.TabStop = False
        Me.cmdFormaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFormaAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximoForma
        '
        Me.cmdProximoForma.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoForma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoForma.HelpContextID = 99103
        Me.cmdProximoForma.Image = CType(resources.GetObject("cmdProximoForma.Image"), System.Drawing.Image)
        Me.cmdProximoForma.Location = New System.Drawing.Point(415, 66)
        Me.cmdProximoForma.Name = "cmdProximoForma"
        Me.cmdProximoForma.Picture = CType(resources.GetObject("cmdProximoForma.Picture"), System.Drawing.Image)
        Me.cmdProximoForma.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoForma.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoForma.TabIndex = 41
        Me.cmdProximoForma.TabStop = False
        Me.cmdProximoForma.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoForma.UseVisualStyleBackColor = False
        '
        'mskDtPagamento
        '
        Me.mskDtPagamento.Caption = "Data de Pagamento:"
        Me.mskDtPagamento.ConsiderNullAsZero = False
        Me.mskDtPagamento.DataType = SUControls.SUMaskDataType.Date_DDMMYYYY
        Me.mskDtPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPagamento.HelpButton = True
        Me.mskDtPagamento.HelpContextID = 223002
        Me.mskDtPagamento.KeyPreview = True
        Me.mskDtPagamento.Location = New System.Drawing.Point(26, 66)
        Me.mskDtPagamento.Mask = "DD/MM/YYYY"
        Me.mskDtPagamento.Name = "mskDtPagamento"
        Me.mskDtPagamento.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.mskDtPagamento.Size = New System.Drawing.Size(206, 20)
        Me.mskDtPagamento.TabIndex = 2
        Me.mskDtPagamento.Version = SUControls.SUMaskButton.MDI
        '
        'cmdConsultaDataPagamento
        '
        Me.cmdConsultaDataPagamento.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataPagamento.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataPagamento.HelpContextID = 99290
        Me.cmdConsultaDataPagamento.Location = New System.Drawing.Point(240, 66)
        Me.cmdConsultaDataPagamento.Name = "cmdConsultaDataPagamento"
        Me.cmdConsultaDataPagamento.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataPagamento.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataPagamento.TabIndex = 42
        Me.cmdConsultaDataPagamento.TabStop = False
        Me.cmdConsultaDataPagamento.Text = "?"
        Me.cmdConsultaDataPagamento.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataPagamento.UseVisualStyleBackColor = False
        '
        'cmdConsultaSequencia
        '
        Me.cmdConsultaSequencia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaSequencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaSequencia.HelpContextID = 99103
        Me.cmdConsultaSequencia.Image = CType(resources.GetObject("cmdConsultaSequencia.Image"), System.Drawing.Image)
        Me.cmdConsultaSequencia.Location = New System.Drawing.Point(363, 66)
        Me.cmdConsultaSequencia.Name = "cmdConsultaSequencia"
        Me.cmdConsultaSequencia.Picture = CType(resources.GetObject("cmdConsultaSequencia.Picture"), System.Drawing.Image)
        Me.cmdConsultaSequencia.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaSequencia.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaSequencia.TabIndex = 4
        Me.cmdConsultaSequencia.TabStop = False
        Me.cmdConsultaSequencia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaSequencia.UseVisualStyleBackColor = False
        '
        'msksqPagamento
        '
        Me.msksqPagamento.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.msksqPagamento.Caption = "Sequência:"
        Me.msksqPagamento.ConsiderNullAsZero = False
        Me.msksqPagamento.DataType = SUControls.SUMaskDataType.[Integer]
        Me.msksqPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msksqPagamento.HelpContextID = 223003
        Me.msksqPagamento.KeyPreview = True
        Me.msksqPagamento.Location = New System.Drawing.Point(266, 66)
        Me.msksqPagamento.Mask = "###0"
        Me.msksqPagamento.Name = "msksqPagamento"
        Me.msksqPagamento.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.msksqPagamento.Size = New System.Drawing.Size(97, 20)
        Me.msksqPagamento.TabIndex = 3
        '
        'mskcdEntidade
        '
        Me.mskcdEntidade.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.mskcdEntidade.Caption = "Entidade:"
        Me.mskcdEntidade.ConsiderNullAsZero = False
        Me.mskcdEntidade.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskcdEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEntidade.HelpButton = True
        Me.mskcdEntidade.HelpContextID = 223001
        Me.mskcdEntidade.KeyPreview = True
        Me.mskcdEntidade.Location = New System.Drawing.Point(78, 39)
        Me.mskcdEntidade.Mask = "#####"
        Me.mskcdEntidade.Name = "mskcdEntidade"
        Me.mskcdEntidade.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.mskcdEntidade.Size = New System.Drawing.Size(120, 20)
        Me.mskcdEntidade.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(675, 39)
        Me.sbbButtonBar.TabIndex = 69
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage3)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage4)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage5)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(4, 91)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(668, 291)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 67
        Me.picTabs.TabMaxWidth = 0.0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.picCadastro)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(660, 263)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Cadastro"
        '
        'picCadastro
        '
        Me.picCadastro.BackColor = System.Drawing.Color.Lime
        Me.picCadastro.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picCadastro.Controls.Add(Me.ocxTabAssist1)
        Me.picCadastro.Controls.Add(Me.txtAliquotaDescRAT)
        Me.picCadastro.Controls.Add(Me.txtVlDescontoRAT)
        Me.picCadastro.Controls.Add(Me.txtVlDescontoContrib)
        Me.picCadastro.Controls.Add(Me.txtvlBaseOutrasEmp)
        Me.picCadastro.Controls.Add(Me.txtAliquotaDescContrib)
        Me.picCadastro.Controls.Add(Me.txtdsServico)
        Me.picCadastro.Controls.Add(Me.txtVlBruto)
        Me.picCadastro.Controls.Add(Me.mskcdFilialPagamento)
        Me.picCadastro.Controls.Add(Me.txtvlINSSEmpresa)
        Me.picCadastro.Controls.Add(Me.txtvlIRRF)
        Me.picCadastro.Controls.Add(Me.txtvlLiquido)
        Me.picCadastro.Controls.Add(Me.txtvlAdiantamento)
        Me.picCadastro.Controls.Add(Me.txtAliquotaIRRF)
        Me.picCadastro.Controls.Add(Me.txtAliquotaINSSEmpresa)
        Me.picCadastro.Controls.Add(Me.mskcdFormaPagamento)
        Me.picCadastro.Controls.Add(Me.mskcdLocal)
        Me.picCadastro.Controls.Add(Me.mskvlBrutoINSS)
        Me.picCadastro.Controls.Add(Me.mskvlBrutoIRRF)
        Me.picCadastro.Controls.Add(Me.mskNumRPA)
        Me.picCadastro.Controls.Add(Me.mskNrContrato)
        Me.picCadastro.Controls.Add(Me.lbldsFilialPagamento)
        Me.picCadastro.Controls.Add(Me.lbldsFormaPagamento)
        Me.picCadastro.Controls.Add(Me.lbldsLocal)
        Me.picCadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picCadastro.ForeColor = System.Drawing.SystemColors.Control
        Me.picCadastro.Location = New System.Drawing.Point(4, 4)
        Me.picCadastro.Name = "picCadastro"
        Me.picCadastro.ScaleHeight = 3831.903!
        Me.picCadastro.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picCadastro.ScaleWidth = 9363.479!
        Me.picCadastro.Size = New System.Drawing.Size(626, 259)
        Me.picCadastro.TabIndex = 5
        Me.picCadastro.TabStop = False
        '
        'ocxTabAssist1
        '
        Me.ocxTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist1.Location = New System.Drawing.Point(400, 228)
        Me.ocxTabAssist1.Name = "ocxTabAssist1"
        Me.ocxTabAssist1.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist1.TabIndex = 24
        Me.ocxTabAssist1.TabObject = "picTabs"
        Me.ocxTabAssist1.TabPage = CType(0, Short)
        '
        'txtAliquotaDescRAT
        '
        Me.txtAliquotaDescRAT.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtAliquotaDescRAT.Caption = "(%):"
        Me.txtAliquotaDescRAT.ConsiderNullAsZero = False
        Me.txtAliquotaDescRAT.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtAliquotaDescRAT.Enabled = False
        Me.txtAliquotaDescRAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAliquotaDescRAT.HelpContextID = 223010
        Me.txtAliquotaDescRAT.KeyPreview = True
        Me.txtAliquotaDescRAT.Location = New System.Drawing.Point(541, 120)
        Me.txtAliquotaDescRAT.Mask = "##0,00"
        Me.txtAliquotaDescRAT.Name = "txtAliquotaDescRAT"
        Me.txtAliquotaDescRAT.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtAliquotaDescRAT.Size = New System.Drawing.Size(79, 20)
        Me.txtAliquotaDescRAT.TabIndex = 17
        '
        'txtVlDescontoRAT
        '
        Me.txtVlDescontoRAT.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtVlDescontoRAT.Caption = "Valor de Desconto do RAT:"
        Me.txtVlDescontoRAT.ConsiderNullAsZero = False
        Me.txtVlDescontoRAT.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtVlDescontoRAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDescontoRAT.HelpContextID = 223007
        Me.txtVlDescontoRAT.KeyPreview = True
        Me.txtVlDescontoRAT.Location = New System.Drawing.Point(314, 120)
        Me.txtVlDescontoRAT.Mask = "########0,00"
        Me.txtVlDescontoRAT.Name = "txtVlDescontoRAT"
        Me.txtVlDescontoRAT.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtVlDescontoRAT.Size = New System.Drawing.Size(226, 20)
        Me.txtVlDescontoRAT.TabIndex = 16
        '
        'txtVlDescontoContrib
        '
        Me.txtVlDescontoContrib.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtVlDescontoContrib.Caption = "Valor de Desconto da Contribuição:"
        Me.txtVlDescontoContrib.ConsiderNullAsZero = False
        Me.txtVlDescontoContrib.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtVlDescontoContrib.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDescontoContrib.HelpContextID = 223007
        Me.txtVlDescontoContrib.KeyPreview = True
        Me.txtVlDescontoContrib.Location = New System.Drawing.Point(278, 142)
        Me.txtVlDescontoContrib.Mask = "########0,00"
        Me.txtVlDescontoContrib.Name = "txtVlDescontoContrib"
        Me.txtVlDescontoContrib.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtVlDescontoContrib.Size = New System.Drawing.Size(262, 20)
        Me.txtVlDescontoContrib.TabIndex = 18
        '
        'txtvlBaseOutrasEmp
        '
        Me.txtvlBaseOutrasEmp.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtvlBaseOutrasEmp.Caption = "Valor Base de Outras Empresas:"
        Me.txtvlBaseOutrasEmp.ConsiderNullAsZero = False
        Me.txtvlBaseOutrasEmp.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtvlBaseOutrasEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlBaseOutrasEmp.HelpContextID = 223007
        Me.txtvlBaseOutrasEmp.KeyPreview = True
        Me.txtvlBaseOutrasEmp.Location = New System.Drawing.Point(30, 186)
        Me.txtvlBaseOutrasEmp.Mask = "########0,00"
        Me.txtvlBaseOutrasEmp.Name = "txtvlBaseOutrasEmp"
        Me.txtvlBaseOutrasEmp.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtvlBaseOutrasEmp.Size = New System.Drawing.Size(246, 20)
        Me.txtvlBaseOutrasEmp.TabIndex = 13
        '
        'txtAliquotaDescContrib
        '
        Me.txtAliquotaDescContrib.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtAliquotaDescContrib.Caption = "(%):"
        Me.txtAliquotaDescContrib.ConsiderNullAsZero = False
        Me.txtAliquotaDescContrib.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtAliquotaDescContrib.Enabled = False
        Me.txtAliquotaDescContrib.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAliquotaDescContrib.HelpContextID = 223010
        Me.txtAliquotaDescContrib.KeyPreview = True
        Me.txtAliquotaDescContrib.Location = New System.Drawing.Point(541, 142)
        Me.txtAliquotaDescContrib.Mask = "##0,00"
        Me.txtAliquotaDescContrib.Name = "txtAliquotaDescContrib"
        Me.txtAliquotaDescContrib.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtAliquotaDescContrib.Size = New System.Drawing.Size(79, 20)
        Me.txtAliquotaDescContrib.TabIndex = 19
        '
        'txtdsServico
        '
        Me.txtdsServico.Caption = "Descrição:"
        Me.txtdsServico.ConsiderNullAsZero = False
        Me.txtdsServico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsServico.HelpContextID = 223004
        Me.txtdsServico.KeyPreview = True
        Me.txtdsServico.Location = New System.Drawing.Point(130, 9)
        Me.txtdsServico.MaxLength = 50
        Me.txtdsServico.Name = "txtdsServico"
        Me.txtdsServico.Size = New System.Drawing.Size(481, 20)
        Me.txtdsServico.TabIndex = 5
        '
        'txtVlBruto
        '
        Me.txtVlBruto.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtVlBruto.Caption = "Valor Total:"
        Me.txtVlBruto.ConsiderNullAsZero = False
        Me.txtVlBruto.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtVlBruto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlBruto.HelpContextID = 223007
        Me.txtVlBruto.KeyPreview = True
        Me.txtVlBruto.Location = New System.Drawing.Point(126, 119)
        Me.txtVlBruto.Mask = "########0,00"
        Me.txtVlBruto.Name = "txtVlBruto"
        Me.txtVlBruto.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtVlBruto.Size = New System.Drawing.Size(150, 20)
        Me.txtVlBruto.TabIndex = 11
        Me.txtVlBruto.TabStop = False
        '
        'mskcdFilialPagamento
        '
        Me.mskcdFilialPagamento.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.mskcdFilialPagamento.Caption = "Filial de Pagamento:"
        Me.mskcdFilialPagamento.ConsiderNullAsZero = False
        Me.mskcdFilialPagamento.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskcdFilialPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFilialPagamento.HelpButton = True
        Me.mskcdFilialPagamento.HelpContextID = 223005
        Me.mskcdFilialPagamento.KeyPreview = True
        Me.mskcdFilialPagamento.Location = New System.Drawing.Point(86, 54)
        Me.mskcdFilialPagamento.Mask = "##0"
        Me.mskcdFilialPagamento.Name = "mskcdFilialPagamento"
        Me.mskcdFilialPagamento.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.mskcdFilialPagamento.Size = New System.Drawing.Size(160, 20)
        Me.mskcdFilialPagamento.TabIndex = 8
        '
        'txtvlINSSEmpresa
        '
        Me.txtvlINSSEmpresa.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtvlINSSEmpresa.Caption = "Valor de INSS Empresa:"
        Me.txtvlINSSEmpresa.ConsiderNullAsZero = False
        Me.txtvlINSSEmpresa.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtvlINSSEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlINSSEmpresa.HelpContextID = 223010
        Me.txtvlINSSEmpresa.KeyPreview = True
        Me.txtvlINSSEmpresa.Location = New System.Drawing.Point(330, 188)
        Me.txtvlINSSEmpresa.Mask = "########0,00"
        Me.txtvlINSSEmpresa.Name = "txtvlINSSEmpresa"
        Me.txtvlINSSEmpresa.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtvlINSSEmpresa.Size = New System.Drawing.Size(210, 20)
        Me.txtvlINSSEmpresa.TabIndex = 22
        '
        'txtvlIRRF
        '
        Me.txtvlIRRF.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtvlIRRF.Caption = "Valor de Desconto do IRRF:"
        Me.txtvlIRRF.ConsiderNullAsZero = False
        Me.txtvlIRRF.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtvlIRRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlIRRF.HelpContextID = 2230009
        Me.txtvlIRRF.KeyPreview = True
        Me.txtvlIRRF.Location = New System.Drawing.Point(310, 165)
        Me.txtvlIRRF.Mask = "########0,00"
        Me.txtvlIRRF.Name = "txtvlIRRF"
        Me.txtvlIRRF.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtvlIRRF.Size = New System.Drawing.Size(230, 20)
        Me.txtvlIRRF.TabIndex = 20
        '
        'txtvlLiquido
        '
        Me.txtvlLiquido.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtvlLiquido.Caption = "Valor Líquido:"
        Me.txtvlLiquido.ConsiderNullAsZero = False
        Me.txtvlLiquido.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtvlLiquido.Enabled = False
        Me.txtvlLiquido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlLiquido.HelpContextID = 223011
        Me.txtvlLiquido.KeyPreview = True
        Me.txtvlLiquido.Location = New System.Drawing.Point(114, 232)
        Me.txtvlLiquido.Mask = "########0,00"
        Me.txtvlLiquido.Name = "txtvlLiquido"
        Me.txtvlLiquido.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtvlLiquido.Size = New System.Drawing.Size(163, 20)
        Me.txtvlLiquido.TabIndex = 15
        '
        'txtvlAdiantamento
        '
        Me.txtvlAdiantamento.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtvlAdiantamento.Caption = "Valor de Desconto do Adiantamento:"
        Me.txtvlAdiantamento.ConsiderNullAsZero = False
        Me.txtvlAdiantamento.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtvlAdiantamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlAdiantamento.HelpContextID = 2230008
        Me.txtvlAdiantamento.KeyPreview = True
        Me.txtvlAdiantamento.Location = New System.Drawing.Point(6, 209)
        Me.txtvlAdiantamento.Mask = "########0,00"
        Me.txtvlAdiantamento.Name = "txtvlAdiantamento"
        Me.txtvlAdiantamento.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtvlAdiantamento.Size = New System.Drawing.Size(271, 20)
        Me.txtvlAdiantamento.TabIndex = 14
        '
        'txtAliquotaIRRF
        '
        Me.txtAliquotaIRRF.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtAliquotaIRRF.Caption = "(%):"
        Me.txtAliquotaIRRF.ConsiderNullAsZero = False
        Me.txtAliquotaIRRF.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtAliquotaIRRF.Enabled = False
        Me.txtAliquotaIRRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAliquotaIRRF.HelpContextID = 223010
        Me.txtAliquotaIRRF.KeyPreview = True
        Me.txtAliquotaIRRF.Location = New System.Drawing.Point(541, 166)
        Me.txtAliquotaIRRF.Mask = "##0,00"
        Me.txtAliquotaIRRF.Name = "txtAliquotaIRRF"
        Me.txtAliquotaIRRF.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtAliquotaIRRF.Size = New System.Drawing.Size(79, 20)
        Me.txtAliquotaIRRF.TabIndex = 21
        '
        'txtAliquotaINSSEmpresa
        '
        Me.txtAliquotaINSSEmpresa.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtAliquotaINSSEmpresa.Caption = "(%):"
        Me.txtAliquotaINSSEmpresa.ConsiderNullAsZero = False
        Me.txtAliquotaINSSEmpresa.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtAliquotaINSSEmpresa.Enabled = False
        Me.txtAliquotaINSSEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAliquotaINSSEmpresa.HelpContextID = 223010
        Me.txtAliquotaINSSEmpresa.KeyPreview = True
        Me.txtAliquotaINSSEmpresa.Location = New System.Drawing.Point(541, 188)
        Me.txtAliquotaINSSEmpresa.Mask = "##0,00"
        Me.txtAliquotaINSSEmpresa.Name = "txtAliquotaINSSEmpresa"
        Me.txtAliquotaINSSEmpresa.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtAliquotaINSSEmpresa.Size = New System.Drawing.Size(79, 20)
        Me.txtAliquotaINSSEmpresa.TabIndex = 23
        '
        'mskcdFormaPagamento
        '
        Me.mskcdFormaPagamento.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.mskcdFormaPagamento.Caption = "Forma de Pagamento:"
        Me.mskcdFormaPagamento.ConsiderNullAsZero = False
        Me.mskcdFormaPagamento.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskcdFormaPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFormaPagamento.HelpButton = True
        Me.mskcdFormaPagamento.HelpContextID = 223006
        Me.mskcdFormaPagamento.KeyPreview = True
        Me.mskcdFormaPagamento.Location = New System.Drawing.Point(78, 98)
        Me.mskcdFormaPagamento.Mask = "###0"
        Me.mskcdFormaPagamento.Name = "mskcdFormaPagamento"
        Me.mskcdFormaPagamento.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.mskcdFormaPagamento.Size = New System.Drawing.Size(169, 20)
        Me.mskcdFormaPagamento.TabIndex = 10
        '
        'mskcdLocal
        '
        Me.mskcdLocal.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.mskcdLocal.Caption = "Local:"
        Me.mskcdLocal.ConsiderNullAsZero = False
        Me.mskcdLocal.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskcdLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdLocal.HelpButton = True
        Me.mskcdLocal.HelpContextID = 223019
        Me.mskcdLocal.KeyPreview = True
        Me.mskcdLocal.Location = New System.Drawing.Point(150, 76)
        Me.mskcdLocal.Mask = "###0"
        Me.mskcdLocal.Name = "mskcdLocal"
        Me.mskcdLocal.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.mskcdLocal.Size = New System.Drawing.Size(96, 20)
        Me.mskcdLocal.TabIndex = 9
        '
        'mskvlBrutoINSS
        '
        Me.mskvlBrutoINSS.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.mskvlBrutoINSS.Caption = "Base de Cálculo do INSS:"
        Me.mskvlBrutoINSS.ConsiderNullAsZero = False
        Me.mskvlBrutoINSS.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskvlBrutoINSS.Enabled = False
        Me.mskvlBrutoINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlBrutoINSS.HelpContextID = 223007
        Me.mskvlBrutoINSS.KeyPreview = True
        Me.mskvlBrutoINSS.Location = New System.Drawing.Point(58, 140)
        Me.mskvlBrutoINSS.Mask = "########0,00"
        Me.mskvlBrutoINSS.Name = "mskvlBrutoINSS"
        Me.mskvlBrutoINSS.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.mskvlBrutoINSS.Size = New System.Drawing.Size(218, 20)
        Me.mskvlBrutoINSS.TabIndex = 12
        Me.mskvlBrutoINSS.TabStop = False
        '
        'mskvlBrutoIRRF
        '
        Me.mskvlBrutoIRRF.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.mskvlBrutoIRRF.Caption = "Base de Cálculo do IRRF:"
        Me.mskvlBrutoIRRF.ConsiderNullAsZero = False
        Me.mskvlBrutoIRRF.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskvlBrutoIRRF.Enabled = False
        Me.mskvlBrutoIRRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlBrutoIRRF.HelpContextID = 223007
        Me.mskvlBrutoIRRF.KeyPreview = True
        Me.mskvlBrutoIRRF.Location = New System.Drawing.Point(58, 164)
        Me.mskvlBrutoIRRF.Mask = "########0,00"
        Me.mskvlBrutoIRRF.Name = "mskvlBrutoIRRF"
        Me.mskvlBrutoIRRF.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.mskvlBrutoIRRF.Size = New System.Drawing.Size(218, 20)
        Me.mskvlBrutoIRRF.TabIndex = 1
        Me.mskvlBrutoIRRF.TabStop = False
        '
        'mskNumRPA
        '
        Me.mskNumRPA.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.mskNumRPA.Caption = "Número do RPA:"
        Me.mskNumRPA.ConsiderNullAsZero = False
        Me.mskNumRPA.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskNumRPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumRPA.HelpContextID = 223005
        Me.mskNumRPA.KeyPreview = True
        Me.mskNumRPA.Location = New System.Drawing.Point(102, 31)
        Me.mskNumRPA.Mask = "#####0"
        Me.mskNumRPA.Name = "mskNumRPA"
        Me.mskNumRPA.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.mskNumRPA.Size = New System.Drawing.Size(144, 20)
        Me.mskNumRPA.TabIndex = 6
        '
        'mskNrContrato
        '
        Me.mskNrContrato.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.mskNrContrato.Caption = "Contrato:"
        Me.mskNrContrato.ConsiderNullAsZero = False
        Me.mskNrContrato.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskNrContrato.DescriptionLength = 18
        Me.mskNrContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrContrato.HelpButton = True
        Me.mskNrContrato.HelpContextID = 223005
        Me.mskNrContrato.KeyPreview = True
        Me.mskNrContrato.Location = New System.Drawing.Point(256, 32)
        Me.mskNrContrato.Mask = "#########0"
        Me.mskNrContrato.Name = "mskNrContrato"
        Me.mskNrContrato.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.mskNrContrato.Size = New System.Drawing.Size(356, 20)
        Me.mskNrContrato.TabIndex = 7
        '
        'lbldsFilialPagamento
        '
        Me.lbldsFilialPagamento.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsFilialPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsFilialPagamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsFilialPagamento.Location = New System.Drawing.Point(249, 55)
        Me.lbldsFilialPagamento.Name = "lbldsFilialPagamento"
        Me.lbldsFilialPagamento.Size = New System.Drawing.Size(397, 15)
        Me.lbldsFilialPagamento.TabIndex = 53
        '
        'lbldsFormaPagamento
        '
        Me.lbldsFormaPagamento.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsFormaPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsFormaPagamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsFormaPagamento.Location = New System.Drawing.Point(249, 99)
        Me.lbldsFormaPagamento.Name = "lbldsFormaPagamento"
        Me.lbldsFormaPagamento.Size = New System.Drawing.Size(386, 15)
        Me.lbldsFormaPagamento.TabIndex = 64
        '
        'lbldsLocal
        '
        Me.lbldsLocal.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsLocal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsLocal.Location = New System.Drawing.Point(249, 79)
        Me.lbldsLocal.Name = "lbldsLocal"
        Me.lbldsLocal.Size = New System.Drawing.Size(400, 15)
        Me.lbldsLocal.TabIndex = 66
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.PicDescriminacaoValores)
        Me.picTabs_TabPage1.Controls.Add(Me.ocxTabAssist2)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(660, 263)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Discriminação de Valores"
        '
        'PicDescriminacaoValores
        '
        Me.PicDescriminacaoValores.BackColor = System.Drawing.SystemColors.Control
        Me.PicDescriminacaoValores.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.PicDescriminacaoValores.Controls.Add(Me.tgrDescricaoValores)
        Me.PicDescriminacaoValores.Controls.Add(Me.lbltotal)
        Me.PicDescriminacaoValores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicDescriminacaoValores.ForeColor = System.Drawing.SystemColors.Control
        Me.PicDescriminacaoValores.Location = New System.Drawing.Point(4, 4)
        Me.PicDescriminacaoValores.Name = "PicDescriminacaoValores"
        Me.PicDescriminacaoValores.ScaleHeight = 3337.27!
        Me.PicDescriminacaoValores.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.PicDescriminacaoValores.ScaleWidth = 9136.947!
        Me.PicDescriminacaoValores.Size = New System.Drawing.Size(611, 214)
        Me.PicDescriminacaoValores.TabIndex = 20
        '
        'tgrDescricaoValores
        '
        Me.tgrDescricaoValores.AutoRedraw = True
        Me.tgrDescricaoValores.Editable = True
        Me.tgrDescricaoValores.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrDescricaoValores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrDescricaoValores.InsertEmptyRowOnEnter = True
        Me.tgrDescricaoValores.KeyPreview = True
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Left_Justify
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Descrição"
        SuGridColumn5.HelpContextID = 223020
        SuGridColumn5.LeaveIfEmpty = True
        SuGridColumn5.LeaveIfZero = True
        SuGridColumn5.Length = 50
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.gbNone
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 80
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Right_Justify
        SuGridColumn6.DataType = SUControls.SUGridColumnDataType.[Double]
        SuGridColumn6.Editable = True
        SuGridColumn6.Header = "Qtde"
        SuGridColumn6.LeaveIfZero = True
        SuGridColumn6.Length = 0
        SuGridColumn6.Mask = "#,###,##0.00"
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.gbNone
        SuGridColumn6.Visible = False
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Right_Justify
        SuGridColumn7.DataType = SUControls.SUGridColumnDataType.[Double]
        SuGridColumn7.Editable = True
        SuGridColumn7.Header = "Valor"
        SuGridColumn7.HelpContextID = 223021
        SuGridColumn7.LeaveIfZero = True
        SuGridColumn7.Length = 0
        SuGridColumn7.Mask = "#,###,##0.00"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.gbNone
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        Me.tgrDescricaoValores.Layouts.Add(SuGridLayout1)
        Me.tgrDescricaoValores.LineInsertType = SUControls.SUGridLineInsertType.Lines
        Me.tgrDescricaoValores.Location = New System.Drawing.Point(8, 8)
        Me.tgrDescricaoValores.Name = "tgrDescricaoValores"
        Me.tgrDescricaoValores.RemoveEmptyRowOnExit = True
        Me.tgrDescricaoValores.Size = New System.Drawing.Size(601, 178)
        Me.tgrDescricaoValores.TabIndex = 20
        '
        'lbltotal
        '
        Me.lbltotal.BackColor = System.Drawing.SystemColors.Control
        Me.lbltotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbltotal.Location = New System.Drawing.Point(320, 194)
        Me.lbltotal.Name = "lbltotal"
        Me.lbltotal.Size = New System.Drawing.Size(279, 12)
        Me.lbltotal.TabIndex = 71
        Me.lbltotal.Text = "Valor Total-->  0,00"
        Me.lbltotal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ocxTabAssist2
        '
        Me.ocxTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist2.Location = New System.Drawing.Point(512, 244)
        Me.ocxTabAssist2.Name = "ocxTabAssist2"
        Me.ocxTabAssist2.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist2.TabIndex = 21
        Me.ocxTabAssist2.TabObject = "picTabs"
        Me.ocxTabAssist2.TabPage = CType(1, Short)
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.picIRRF)
        Me.picTabs_TabPage2.Controls.Add(Me.ocxTabAssist3)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(660, 263)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Deduções IRRF"
        '
        'picIRRF
        '
        Me.picIRRF.BackColor = System.Drawing.Color.Blue
        Me.picIRRF.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picIRRF.Controls.Add(Me.txtvlPensao)
        Me.picIRRF.Controls.Add(Me.txtnrDependentes)
        Me.picIRRF.Controls.Add(Me.txtvlDependente)
        Me.picIRRF.Controls.Add(Me.txtvlBaseIRRFAtual)
        Me.picIRRF.Controls.Add(Me.txtvlOutrasDeducoes)
        Me.picIRRF.Controls.Add(Me.txtvlContribuicaoIndividual)
        Me.picIRRF.Controls.Add(Me.txtvlBaseIRRFOutros)
        Me.picIRRF.Controls.Add(Me.txtvlIRRFOutrosPagtos)
        Me.picIRRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picIRRF.ForeColor = System.Drawing.SystemColors.Control
        Me.picIRRF.Location = New System.Drawing.Point(4, 4)
        Me.picIRRF.Name = "picIRRF"
        Me.picIRRF.ScaleHeight = 3208.937!
        Me.picIRRF.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picIRRF.ScaleWidth = 9136.947!
        Me.picIRRF.Size = New System.Drawing.Size(611, 206)
        Me.picIRRF.TabIndex = 22
        '
        'txtvlPensao
        '
        Me.txtvlPensao.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtvlPensao.Caption = "Valor de Pensão Judicial:"
        Me.txtvlPensao.ConsiderNullAsZero = False
        Me.txtvlPensao.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtvlPensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlPensao.HelpContextID = 223014
        Me.txtvlPensao.KeyPreview = True
        Me.txtvlPensao.Location = New System.Drawing.Point(388, 57)
        Me.txtvlPensao.Mask = "#######0,00"
        Me.txtvlPensao.Name = "txtvlPensao"
        Me.txtvlPensao.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtvlPensao.Size = New System.Drawing.Size(215, 20)
        Me.txtvlPensao.TabIndex = 25
        '
        'txtnrDependentes
        '
        Me.txtnrDependentes.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtnrDependentes.Caption = "Número de  Dependentes de IRRF:"
        Me.txtnrDependentes.ConsiderNullAsZero = False
        Me.txtnrDependentes.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtnrDependentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrDependentes.HelpContextID = 223012
        Me.txtnrDependentes.KeyPreview = True
        Me.txtnrDependentes.Location = New System.Drawing.Point(37, 24)
        Me.txtnrDependentes.Mask = "#0"
        Me.txtnrDependentes.Name = "txtnrDependentes"
        Me.txtnrDependentes.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtnrDependentes.Size = New System.Drawing.Size(226, 20)
        Me.txtnrDependentes.TabIndex = 22
        '
        'txtvlDependente
        '
        Me.txtvlDependente.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtvlDependente.Caption = "Valor de Dependentes de IRRF:"
        Me.txtvlDependente.ConsiderNullAsZero = False
        Me.txtvlDependente.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtvlDependente.Enabled = False
        Me.txtvlDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlDependente.HelpContextID = 223013
        Me.txtvlDependente.KeyPreview = True
        Me.txtvlDependente.Location = New System.Drawing.Point(356, 25)
        Me.txtvlDependente.Mask = "#######0,00"
        Me.txtvlDependente.Name = "txtvlDependente"
        Me.txtvlDependente.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtvlDependente.Size = New System.Drawing.Size(247, 20)
        Me.txtvlDependente.TabIndex = 23
        '
        'txtvlBaseIRRFAtual
        '
        Me.txtvlBaseIRRFAtual.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtvlBaseIRRFAtual.Caption = "Valor Base de IRRF Atual:"
        Me.txtvlBaseIRRFAtual.ConsiderNullAsZero = False
        Me.txtvlBaseIRRFAtual.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtvlBaseIRRFAtual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlBaseIRRFAtual.HelpContextID = 223015
        Me.txtvlBaseIRRFAtual.KeyPreview = True
        Me.txtvlBaseIRRFAtual.Location = New System.Drawing.Point(384, 94)
        Me.txtvlBaseIRRFAtual.Mask = "#######0,00"
        Me.txtvlBaseIRRFAtual.Name = "txtvlBaseIRRFAtual"
        Me.txtvlBaseIRRFAtual.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtvlBaseIRRFAtual.Size = New System.Drawing.Size(219, 20)
        Me.txtvlBaseIRRFAtual.TabIndex = 27
        '
        'txtvlOutrasDeducoes
        '
        Me.txtvlOutrasDeducoes.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtvlOutrasDeducoes.Caption = "Valor de Outras Deduções do IRRF:"
        Me.txtvlOutrasDeducoes.ConsiderNullAsZero = False
        Me.txtvlOutrasDeducoes.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtvlOutrasDeducoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlOutrasDeducoes.HelpContextID = 223017
        Me.txtvlOutrasDeducoes.KeyPreview = True
        Me.txtvlOutrasDeducoes.Location = New System.Drawing.Point(32, 94)
        Me.txtvlOutrasDeducoes.Mask = "#######0,00"
        Me.txtvlOutrasDeducoes.Name = "txtvlOutrasDeducoes"
        Me.txtvlOutrasDeducoes.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtvlOutrasDeducoes.Size = New System.Drawing.Size(267, 20)
        Me.txtvlOutrasDeducoes.TabIndex = 26
        '
        'txtvlContribuicaoIndividual
        '
        Me.txtvlContribuicaoIndividual.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtvlContribuicaoIndividual.Caption = "Valor de INSS da Contribuição Individual:"
        Me.txtvlContribuicaoIndividual.ConsiderNullAsZero = False
        Me.txtvlContribuicaoIndividual.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtvlContribuicaoIndividual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlContribuicaoIndividual.HelpContextID = 223016
        Me.txtvlContribuicaoIndividual.KeyPreview = True
        Me.txtvlContribuicaoIndividual.Location = New System.Drawing.Point(8, 55)
        Me.txtvlContribuicaoIndividual.Mask = "#######0,00"
        Me.txtvlContribuicaoIndividual.Name = "txtvlContribuicaoIndividual"
        Me.txtvlContribuicaoIndividual.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtvlContribuicaoIndividual.Size = New System.Drawing.Size(291, 20)
        Me.txtvlContribuicaoIndividual.TabIndex = 24
        '
        'txtvlBaseIRRFOutros
        '
        Me.txtvlBaseIRRFOutros.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtvlBaseIRRFOutros.Caption = "Valor Base de IRRF de Outros Pagtos:"
        Me.txtvlBaseIRRFOutros.ConsiderNullAsZero = False
        Me.txtvlBaseIRRFOutros.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtvlBaseIRRFOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlBaseIRRFOutros.HelpContextID = 223018
        Me.txtvlBaseIRRFOutros.KeyPreview = True
        Me.txtvlBaseIRRFOutros.Location = New System.Drawing.Point(324, 136)
        Me.txtvlBaseIRRFOutros.Mask = "#######0,00"
        Me.txtvlBaseIRRFOutros.Name = "txtvlBaseIRRFOutros"
        Me.txtvlBaseIRRFOutros.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtvlBaseIRRFOutros.Size = New System.Drawing.Size(279, 20)
        Me.txtvlBaseIRRFOutros.TabIndex = 29
        '
        'txtvlIRRFOutrosPagtos
        '
        Me.txtvlIRRFOutrosPagtos.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtvlIRRFOutrosPagtos.Caption = "Valor de IRRF de Outros Pagamentos:"
        Me.txtvlIRRFOutrosPagtos.ConsiderNullAsZero = False
        Me.txtvlIRRFOutrosPagtos.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtvlIRRFOutrosPagtos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlIRRFOutrosPagtos.HelpContextID = 223018
        Me.txtvlIRRFOutrosPagtos.KeyPreview = True
        Me.txtvlIRRFOutrosPagtos.Location = New System.Drawing.Point(20, 136)
        Me.txtvlIRRFOutrosPagtos.Mask = "#######0,00"
        Me.txtvlIRRFOutrosPagtos.Name = "txtvlIRRFOutrosPagtos"
        Me.txtvlIRRFOutrosPagtos.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtvlIRRFOutrosPagtos.Size = New System.Drawing.Size(279, 20)
        Me.txtvlIRRFOutrosPagtos.TabIndex = 28
        '
        'ocxTabAssist3
        '
        Me.ocxTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist3.Location = New System.Drawing.Point(524, 224)
        Me.ocxTabAssist3.Name = "ocxTabAssist3"
        Me.ocxTabAssist3.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist3.TabIndex = 30
        Me.ocxTabAssist3.TabObject = "picTabs"
        Me.ocxTabAssist3.TabPage = CType(2, Short)
        '
        'picTabs_TabPage3
        '
        Me.picTabs_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage3.Controls.Add(Me.PicINSS)
        Me.picTabs_TabPage3.Controls.Add(Me.ocxTabAssist4)
        Me.picTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
        Me.picTabs_TabPage3.Size = New System.Drawing.Size(660, 263)
        Me.picTabs_TabPage3.TabIndex = 3
        Me.picTabs_TabPage3.Text = "Deduções INSS"
        '
        'PicINSS
        '
        Me.PicINSS.BackColor = System.Drawing.Color.Cyan
        Me.PicINSS.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.PicINSS.Controls.Add(Me.mskvlDespesasMateriais)
        Me.PicINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicINSS.ForeColor = System.Drawing.SystemColors.Control
        Me.PicINSS.Location = New System.Drawing.Point(4, 4)
        Me.PicINSS.Name = "PicINSS"
        Me.PicINSS.ScaleHeight = 3208.937!
        Me.PicINSS.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.PicINSS.ScaleWidth = 9136.947!
        Me.PicINSS.Size = New System.Drawing.Size(611, 206)
        Me.PicINSS.TabIndex = 31
        '
        'mskvlDespesasMateriais
        '
        Me.mskvlDespesasMateriais.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.mskvlDespesasMateriais.Caption = "Despesas Materiais (Abastecimento e Manutenção de Veículos):"
        Me.mskvlDespesasMateriais.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskvlDespesasMateriais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlDespesasMateriais.HelpContextID = 568001
        Me.mskvlDespesasMateriais.KeyPreview = True
        Me.mskvlDespesasMateriais.Location = New System.Drawing.Point(16, 32)
        Me.mskvlDespesasMateriais.Mask = "########0,00"
        Me.mskvlDespesasMateriais.Name = "mskvlDespesasMateriais"
        Me.mskvlDespesasMateriais.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.mskvlDespesasMateriais.Size = New System.Drawing.Size(402, 20)
        Me.mskvlDespesasMateriais.TabIndex = 31
        '
        'ocxTabAssist4
        '
        Me.ocxTabAssist4.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist4.Location = New System.Drawing.Point(508, 236)
        Me.ocxTabAssist4.Name = "ocxTabAssist4"
        Me.ocxTabAssist4.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist4.TabIndex = 32
        Me.ocxTabAssist4.TabObject = "picTabs"
        Me.ocxTabAssist4.TabPage = CType(3, Short)
        '
        'picTabs_TabPage4
        '
        Me.picTabs_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage4.Controls.Add(Me.picOutrosImpostos)
        Me.picTabs_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage4.Name = "picTabs_TabPage4"
        Me.picTabs_TabPage4.Size = New System.Drawing.Size(660, 263)
        Me.picTabs_TabPage4.TabIndex = 4
        Me.picTabs_TabPage4.Text = "Outros Impostos"
        '
        'picOutrosImpostos
        '
        Me.picOutrosImpostos.BackColor = System.Drawing.Color.Red
        Me.picOutrosImpostos.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picOutrosImpostos.Controls.Add(Me.mskVlTxExpediente)
        Me.picOutrosImpostos.Controls.Add(Me.txtVlrCSLL)
        Me.picOutrosImpostos.Controls.Add(Me.txtPercCSLL)
        Me.picOutrosImpostos.Controls.Add(Me.txtVlrCofins)
        Me.picOutrosImpostos.Controls.Add(Me.txtPercCofins)
        Me.picOutrosImpostos.Controls.Add(Me.txtPercIRPJ)
        Me.picOutrosImpostos.Controls.Add(Me.txtVlrIRPJ)
        Me.picOutrosImpostos.Controls.Add(Me.txtPercPIS)
        Me.picOutrosImpostos.Controls.Add(Me.txtVlrPIS)
        Me.picOutrosImpostos.Controls.Add(Me.txtVlrISS)
        Me.picOutrosImpostos.Controls.Add(Me.txtPercISS)
        Me.picOutrosImpostos.Controls.Add(Me.mskvlOutrasEntidades)
        Me.picOutrosImpostos.Controls.Add(Me.mskvlAliquotaOutrasEntidades)
        Me.picOutrosImpostos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picOutrosImpostos.ForeColor = System.Drawing.SystemColors.Control
        Me.picOutrosImpostos.Location = New System.Drawing.Point(4, 4)
        Me.picOutrosImpostos.Name = "picOutrosImpostos"
        Me.picOutrosImpostos.ScaleHeight = 3208.937!
        Me.picOutrosImpostos.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picOutrosImpostos.ScaleWidth = 9136.947!
        Me.picOutrosImpostos.Size = New System.Drawing.Size(611, 206)
        Me.picOutrosImpostos.TabIndex = 47
        Me.picOutrosImpostos.TabStop = False
        '
        'mskVlTxExpediente
        '
        Me.mskVlTxExpediente.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.mskVlTxExpediente.Caption = "Taxa de Expediente:"
        Me.mskVlTxExpediente.ConsiderNullAsZero = False
        Me.mskVlTxExpediente.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskVlTxExpediente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVlTxExpediente.KeyPreview = True
        Me.mskVlTxExpediente.Location = New System.Drawing.Point(39, 171)
        Me.mskVlTxExpediente.Mask = "####0,00"
        Me.mskVlTxExpediente.Name = "mskVlTxExpediente"
        Me.mskVlTxExpediente.Size = New System.Drawing.Size(165, 20)
        Me.mskVlTxExpediente.TabIndex = 63
        Me.mskVlTxExpediente.ThousandDelimiter = True
        '
        'txtVlrCSLL
        '
        Me.txtVlrCSLL.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtVlrCSLL.Caption = "Valor de CSLL:"
        Me.txtVlrCSLL.ConsiderNullAsZero = False
        Me.txtVlrCSLL.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtVlrCSLL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlrCSLL.HelpContextID = 2230009
        Me.txtVlrCSLL.KeyPreview = True
        Me.txtVlrCSLL.Location = New System.Drawing.Point(68, 124)
        Me.txtVlrCSLL.Mask = "########0,00"
        Me.txtVlrCSLL.Name = "txtVlrCSLL"
        Me.txtVlrCSLL.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtVlrCSLL.Size = New System.Drawing.Size(191, 20)
        Me.txtVlrCSLL.TabIndex = 60
        '
        'txtPercCSLL
        '
        Me.txtPercCSLL.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtPercCSLL.Caption = "(%):"
        Me.txtPercCSLL.ConsiderNullAsZero = False
        Me.txtPercCSLL.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtPercCSLL.Enabled = False
        Me.txtPercCSLL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPercCSLL.HelpContextID = 223010
        Me.txtPercCSLL.KeyPreview = True
        Me.txtPercCSLL.Location = New System.Drawing.Point(260, 125)
        Me.txtPercCSLL.Mask = "#0,00"
        Me.txtPercCSLL.Name = "txtPercCSLL"
        Me.txtPercCSLL.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtPercCSLL.Size = New System.Drawing.Size(79, 20)
        Me.txtPercCSLL.TabIndex = 47
        '
        'txtVlrCofins
        '
        Me.txtVlrCofins.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtVlrCofins.Caption = "Valor de Cofins:"
        Me.txtVlrCofins.ConsiderNullAsZero = False
        Me.txtVlrCofins.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtVlrCofins.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlrCofins.HelpContextID = 2230009
        Me.txtVlrCofins.KeyPreview = True
        Me.txtVlrCofins.Location = New System.Drawing.Point(64, 101)
        Me.txtVlrCofins.Mask = "########0,00"
        Me.txtVlrCofins.Name = "txtVlrCofins"
        Me.txtVlrCofins.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtVlrCofins.Size = New System.Drawing.Size(195, 20)
        Me.txtVlrCofins.TabIndex = 58
        '
        'txtPercCofins
        '
        Me.txtPercCofins.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtPercCofins.Caption = "(%):"
        Me.txtPercCofins.ConsiderNullAsZero = False
        Me.txtPercCofins.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtPercCofins.Enabled = False
        Me.txtPercCofins.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPercCofins.HelpContextID = 223010
        Me.txtPercCofins.KeyPreview = True
        Me.txtPercCofins.Location = New System.Drawing.Point(260, 101)
        Me.txtPercCofins.Mask = "#0,00"
        Me.txtPercCofins.Name = "txtPercCofins"
        Me.txtPercCofins.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtPercCofins.Size = New System.Drawing.Size(79, 20)
        Me.txtPercCofins.TabIndex = 50
        '
        'txtPercIRPJ
        '
        Me.txtPercIRPJ.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtPercIRPJ.Caption = "(%):"
        Me.txtPercIRPJ.ConsiderNullAsZero = False
        Me.txtPercIRPJ.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtPercIRPJ.Enabled = False
        Me.txtPercIRPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPercIRPJ.HelpContextID = 223010
        Me.txtPercIRPJ.KeyPreview = True
        Me.txtPercIRPJ.Location = New System.Drawing.Point(260, 78)
        Me.txtPercIRPJ.Mask = "#0,00"
        Me.txtPercIRPJ.Name = "txtPercIRPJ"
        Me.txtPercIRPJ.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtPercIRPJ.Size = New System.Drawing.Size(79, 20)
        Me.txtPercIRPJ.TabIndex = 51
        '
        'txtVlrIRPJ
        '
        Me.txtVlrIRPJ.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtVlrIRPJ.Caption = "Valor de IRPJ:"
        Me.txtVlrIRPJ.ConsiderNullAsZero = False
        Me.txtVlrIRPJ.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtVlrIRPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlrIRPJ.HelpContextID = 2230009
        Me.txtVlrIRPJ.KeyPreview = True
        Me.txtVlrIRPJ.Location = New System.Drawing.Point(72, 77)
        Me.txtVlrIRPJ.Mask = "########0,00"
        Me.txtVlrIRPJ.Name = "txtVlrIRPJ"
        Me.txtVlrIRPJ.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtVlrIRPJ.Size = New System.Drawing.Size(187, 20)
        Me.txtVlrIRPJ.TabIndex = 57
        '
        'txtPercPIS
        '
        Me.txtPercPIS.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtPercPIS.Caption = "(%):"
        Me.txtPercPIS.ConsiderNullAsZero = False
        Me.txtPercPIS.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtPercPIS.Enabled = False
        Me.txtPercPIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPercPIS.HelpContextID = 223010
        Me.txtPercPIS.KeyPreview = True
        Me.txtPercPIS.Location = New System.Drawing.Point(260, 55)
        Me.txtPercPIS.Mask = "#0,00"
        Me.txtPercPIS.Name = "txtPercPIS"
        Me.txtPercPIS.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtPercPIS.Size = New System.Drawing.Size(79, 20)
        Me.txtPercPIS.TabIndex = 52
        '
        'txtVlrPIS
        '
        Me.txtVlrPIS.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtVlrPIS.Caption = "Valor de PIS:"
        Me.txtVlrPIS.ConsiderNullAsZero = False
        Me.txtVlrPIS.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtVlrPIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlrPIS.HelpContextID = 223007
        Me.txtVlrPIS.KeyPreview = True
        Me.txtVlrPIS.Location = New System.Drawing.Point(76, 54)
        Me.txtVlrPIS.Mask = "########0,00"
        Me.txtVlrPIS.Name = "txtVlrPIS"
        Me.txtVlrPIS.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtVlrPIS.Size = New System.Drawing.Size(182, 20)
        Me.txtVlrPIS.TabIndex = 55
        '
        'txtVlrISS
        '
        Me.txtVlrISS.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtVlrISS.Caption = "Valor de ISS:"
        Me.txtVlrISS.ConsiderNullAsZero = False
        Me.txtVlrISS.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtVlrISS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlrISS.HelpContextID = 223007
        Me.txtVlrISS.KeyPreview = True
        Me.txtVlrISS.Location = New System.Drawing.Point(76, 32)
        Me.txtVlrISS.Mask = "########0,00"
        Me.txtVlrISS.Name = "txtVlrISS"
        Me.txtVlrISS.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtVlrISS.Size = New System.Drawing.Size(182, 20)
        Me.txtVlrISS.TabIndex = 54
        '
        'txtPercISS
        '
        Me.txtPercISS.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtPercISS.Caption = "(%):"
        Me.txtPercISS.ConsiderNullAsZero = False
        Me.txtPercISS.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtPercISS.Enabled = False
        Me.txtPercISS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPercISS.HelpContextID = 223010
        Me.txtPercISS.KeyPreview = True
        Me.txtPercISS.Location = New System.Drawing.Point(260, 32)
        Me.txtPercISS.Mask = "#0,00"
        Me.txtPercISS.Name = "txtPercISS"
        Me.txtPercISS.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtPercISS.Size = New System.Drawing.Size(79, 20)
        Me.txtPercISS.TabIndex = 56
        '
        'mskvlOutrasEntidades
        '
        Me.mskvlOutrasEntidades.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.mskvlOutrasEntidades.Caption = "Valor de Outras Entidades:"
        Me.mskvlOutrasEntidades.ConsiderNullAsZero = False
        Me.mskvlOutrasEntidades.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskvlOutrasEntidades.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlOutrasEntidades.HelpContextID = 2230009
        Me.mskvlOutrasEntidades.KeyPreview = True
        Me.mskvlOutrasEntidades.Location = New System.Drawing.Point(12, 148)
        Me.mskvlOutrasEntidades.Mask = "########0,00"
        Me.mskvlOutrasEntidades.Name = "mskvlOutrasEntidades"
        Me.mskvlOutrasEntidades.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.mskvlOutrasEntidades.Size = New System.Drawing.Size(247, 20)
        Me.mskvlOutrasEntidades.TabIndex = 62
        '
        'mskvlAliquotaOutrasEntidades
        '
        Me.mskvlAliquotaOutrasEntidades.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.mskvlAliquotaOutrasEntidades.Caption = "(%):"
        Me.mskvlAliquotaOutrasEntidades.ConsiderNullAsZero = False
        Me.mskvlAliquotaOutrasEntidades.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskvlAliquotaOutrasEntidades.Enabled = False
        Me.mskvlAliquotaOutrasEntidades.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlAliquotaOutrasEntidades.HelpContextID = 223010
        Me.mskvlAliquotaOutrasEntidades.KeyPreview = True
        Me.mskvlAliquotaOutrasEntidades.Location = New System.Drawing.Point(260, 148)
        Me.mskvlAliquotaOutrasEntidades.Mask = "#0,00"
        Me.mskvlAliquotaOutrasEntidades.Name = "mskvlAliquotaOutrasEntidades"
        Me.mskvlAliquotaOutrasEntidades.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.mskvlAliquotaOutrasEntidades.Size = New System.Drawing.Size(79, 20)
        Me.mskvlAliquotaOutrasEntidades.TabIndex = 70
        '
        'picTabs_TabPage5
        '
        Me.picTabs_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage5.Controls.Add(Me.picFrete)
        Me.picTabs_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage5.Name = "picTabs_TabPage5"
        Me.picTabs_TabPage5.Size = New System.Drawing.Size(660, 263)
        Me.picTabs_TabPage5.TabIndex = 5
        Me.picTabs_TabPage5.Text = "Frete"
        '
        'picFrete
        '
        Me.picFrete.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.picFrete.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picFrete.Controls.Add(Me.txtvlLiqCalculo)
        Me.picFrete.Controls.Add(Me.txtvlDeducoesMateriais)
        Me.picFrete.Controls.Add(Me.txtvlDeducoesFrete)
        Me.picFrete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFrete.ForeColor = System.Drawing.SystemColors.Control
        Me.picFrete.Location = New System.Drawing.Point(4, 4)
        Me.picFrete.Name = "picFrete"
        Me.picFrete.ScaleHeight = 3208.937!
        Me.picFrete.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picFrete.ScaleWidth = 9136.947!
        Me.picFrete.Size = New System.Drawing.Size(611, 206)
        Me.picFrete.TabIndex = 59
        Me.picFrete.TabStop = False
        Me.picFrete.Visible = False
        '
        'txtvlLiqCalculo
        '
        Me.txtvlLiqCalculo.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtvlLiqCalculo.Caption = "Valor Líquido do Cálculo:"
        Me.txtvlLiqCalculo.ConsiderNullAsZero = False
        Me.txtvlLiqCalculo.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtvlLiqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlLiqCalculo.HelpContextID = 223017
        Me.txtvlLiqCalculo.KeyPreview = True
        Me.txtvlLiqCalculo.Location = New System.Drawing.Point(47, 64)
        Me.txtvlLiqCalculo.Mask = "#######0,00"
        Me.txtvlLiqCalculo.Name = "txtvlLiqCalculo"
        Me.txtvlLiqCalculo.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtvlLiqCalculo.Size = New System.Drawing.Size(215, 20)
        Me.txtvlLiqCalculo.TabIndex = 59
        '
        'txtvlDeducoesMateriais
        '
        Me.txtvlDeducoesMateriais.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtvlDeducoesMateriais.Caption = "Valor de Deduções Materiais:"
        Me.txtvlDeducoesMateriais.ConsiderNullAsZero = False
        Me.txtvlDeducoesMateriais.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtvlDeducoesMateriais.Enabled = False
        Me.txtvlDeducoesMateriais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlDeducoesMateriais.HelpContextID = 223017
        Me.txtvlDeducoesMateriais.KeyPreview = True
        Me.txtvlDeducoesMateriais.Location = New System.Drawing.Point(27, 96)
        Me.txtvlDeducoesMateriais.Mask = "#######0,00"
        Me.txtvlDeducoesMateriais.Name = "txtvlDeducoesMateriais"
        Me.txtvlDeducoesMateriais.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtvlDeducoesMateriais.Size = New System.Drawing.Size(235, 20)
        Me.txtvlDeducoesMateriais.TabIndex = 61
        '
        'txtvlDeducoesFrete
        '
        Me.txtvlDeducoesFrete.Alignment = SUControls.SUMaskAlignment.Right_Justify
        Me.txtvlDeducoesFrete.Caption = "Valor de Deduções de Frete:"
        Me.txtvlDeducoesFrete.ConsiderNullAsZero = False
        Me.txtvlDeducoesFrete.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtvlDeducoesFrete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlDeducoesFrete.HelpContextID = 223017
        Me.txtvlDeducoesFrete.KeyPreview = True
        Me.txtvlDeducoesFrete.Location = New System.Drawing.Point(31, 32)
        Me.txtvlDeducoesFrete.Mask = "#######0,00"
        Me.txtvlDeducoesFrete.Name = "txtvlDeducoesFrete"
        Me.txtvlDeducoesFrete.Scrollbars = SUControls.SUMaskScrollbars.sbCenter
        Me.txtvlDeducoesFrete.Size = New System.Drawing.Size(231, 20)
        Me.txtvlDeducoesFrete.TabIndex = 65
        '
        'lblnmEntidade
        '
        Me.lblnmEntidade.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmEntidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmEntidade.Location = New System.Drawing.Point(200, 42)
        Me.lblnmEntidade.Name = "lblnmEntidade"
        Me.lblnmEntidade.Size = New System.Drawing.Size(458, 15)
        Me.lblnmEntidade.TabIndex = 39
        '
        'frmEntidadeExternaPagto
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(675, 389)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdUltimoForma)
        Me.Controls.Add(Me.cmdPrimeiroForma)
        Me.Controls.Add(Me.cmdFormaAnterior)
        Me.Controls.Add(Me.cmdProximoForma)
        Me.Controls.Add(Me.mskDtPagamento)
        Me.Controls.Add(Me.cmdConsultaDataPagamento)
        Me.Controls.Add(Me.cmdConsultaSequencia)
        Me.Controls.Add(Me.msksqPagamento)
        Me.Controls.Add(Me.mskcdEntidade)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.lblnmEntidade)
        Me.HelpContextID = 223000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(216, 158)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEntidadeExternaPagto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Pagamentos"
        CType(Me.mskDtPagamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msksqPagamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picCadastro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picCadastro.ResumeLayout(False)
        CType(Me.txtAliquotaDescRAT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDescontoRAT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDescontoContrib, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlBaseOutrasEmp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAliquotaDescContrib, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsServico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlBruto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFilialPagamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlINSSEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlIRRF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlLiquido, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlAdiantamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAliquotaIRRF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAliquotaINSSEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFormaPagamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdLocal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlBrutoINSS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlBrutoIRRF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNumRPA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrContrato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.PicDescriminacaoValores, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicDescriminacaoValores.ResumeLayout(False)
        CType(Me.tgrDescricaoValores, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.picIRRF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picIRRF.ResumeLayout(False)
        CType(Me.txtvlPensao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrDependentes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlDependente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlBaseIRRFAtual, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlOutrasDeducoes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlContribuicaoIndividual, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlBaseIRRFOutros, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlIRRFOutrosPagtos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage3.ResumeLayout(False)
        CType(Me.PicINSS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicINSS.ResumeLayout(False)
        CType(Me.mskvlDespesasMateriais, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage4.ResumeLayout(False)
        CType(Me.picOutrosImpostos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picOutrosImpostos.ResumeLayout(False)
        CType(Me.mskVlTxExpediente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlrCSLL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPercCSLL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlrCofins, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPercCofins, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPercIRPJ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlrIRPJ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPercPIS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlrPIS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlrISS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPercISS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlOutrasEntidades, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlAliquotaOutrasEntidades, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage5.ResumeLayout(False)
        CType(Me.picFrete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picFrete.ResumeLayout(False)
        CType(Me.txtvlLiqCalculo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlDeducoesMateriais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlDeducoesFrete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
