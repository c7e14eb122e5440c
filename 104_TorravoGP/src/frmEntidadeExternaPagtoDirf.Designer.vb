<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmEntidadeExternaPagtoDirf
    Inherits frmBase

    <Global.System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <Global.System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.picTabs = New SUControls.SUSSTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage()
        Me.picCadastro = New SUControls.SUPictureBox()
        Me.PicINSS = New SUControls.SUPictureBox()
        Me.picIRRF = New SUControls.SUPictureBox()
        Me.picOutrosImpostos = New SUControls.SUPictureBox()
        Me.PicDescriminacaoValores = New SUControls.SUPictureBox()
        Me.picFrete = New SUControls.SUPictureBox()
        Me.tgrDescricaoValores = New SUControls.SUGrid()
        Me.lbltotal = New SUControls.SULabel()
        Me.mskcdEntidade = New SUControls.SUMask()
        Me.mskDtPagamento = New SUControls.SUMask()
        Me.cmdConsultaDataPagamento = New SUControls.SUCommandButton()
        Me.msksqPagamento = New SUControls.SUMask()
        Me.cmdConsultaSequencia = New SUControls.SUCommandButton()
        Me.cmdPrimeiroForma = New SUControls.SUCommandButton()
        Me.cmdFormaAnterior = New SUControls.SUCommandButton()
        Me.cmdProximoForma = New SUControls.SUCommandButton()
        Me.cmdUltimoForma = New SUControls.SUCommandButton()
        Me.mskcdFormaPagamento = New SUControls.SUMask()
        Me.mskNrContrato = New SUControls.SUMask()
        Me.mskNumRPA = New SUControls.SUMask()
        Me.mskcdFilialPagamento = New SUControls.SUMask()
        Me.mskcdLocal = New SUControls.SUMask()
        Me.txtVlBruto = New SUControls.SUMask()
        Me.txtdsServico = New SUControls.SUMask()
        Me.mskVlTxExpediente = New SUControls.SUMask()
        Me.txtvlAdiantamento = New SUControls.SUMask()
        Me.txtvlLiquido = New SUControls.SUMask()
        Me.mskvlBrutoINSS = New SUControls.SUMask()
        Me.txtvlContribuicaoIndividual = New SUControls.SUMask()
        Me.txtAliquotaINSSEmpresa = New SUControls.SUMask()
        Me.txtvlINSSEmpresa = New SUControls.SUMask()
        Me.txtAliquotaDescContrib = New SUControls.SUMask()
        Me.txtVlDescontoContrib = New SUControls.SUMask()
        Me.txtAliquotaDescRAT = New SUControls.SUMask()
        Me.txtVlDescontoRAT = New SUControls.SUMask()
        Me.mskvlAliquotaOutrasEntidades = New SUControls.SUMask()
        Me.mskvlOutrasEntidades = New SUControls.SUMask()
        Me.txtvlBaseOutrasEmp = New SUControls.SUMask()
        Me.mskvlBrutoIRRF = New SUControls.SUMask()
        Me.txtAliquotaIRRF = New SUControls.SUMask()
        Me.txtnrDependentes = New SUControls.SUMask()
        Me.txtvlDependente = New SUControls.SUMask()
        Me.txtvlPensao = New SUControls.SUMask()
        Me.txtvlOutrasDeducoes = New SUControls.SUMask()
        Me.txtvlBaseIRRFAtual = New SUControls.SUMask()
        Me.txtvlBaseIRRFOutros = New SUControls.SUMask()
        Me.txtvlIRRFOutrosPagtos = New SUControls.SUMask()
        Me.txtvlIRRF = New SUControls.SUMask()
        Me.txtPercISS = New SUControls.SUMask()
        Me.txtVlrISS = New SUControls.SUMask()
        Me.txtPercPIS = New SUControls.SUMask()
        Me.txtVlrPIS = New SUControls.SUMask()
        Me.txtPercIRPJ = New SUControls.SUMask()
        Me.txtVlrIRPJ = New SUControls.SUMask()
        Me.txtPercCofins = New SUControls.SUMask()
        Me.txtVlrCofins = New SUControls.SUMask()
        Me.txtPercCSLL = New SUControls.SUMask()
        Me.txtVlrCSLL = New SUControls.SUMask()
        Me.mskvlDespesasMateriais = New SUControls.SUMask()
        Me.txtvlDeducoesMateriais = New SUControls.SUMask()
        Me.txtvlLiqCalculo = New SUControls.SUMask()
        Me.txtvlDeducoesFrete = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrDescricaoValores, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPagamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msksqPagamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFormaPagamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNumRPA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFilialPagamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlBruto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsServico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskVlTxExpediente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlAdiantamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlLiquido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlBrutoINSS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlContribuicaoIndividual, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAliquotaINSSEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlINSSEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAliquotaDescContrib, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDescontoContrib, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAliquotaDescRAT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDescontoRAT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlAliquotaOutrasEntidades, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlOutrasEntidades, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlBaseOutrasEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlBrutoIRRF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAliquotaIRRF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrDependentes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlDependente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlPensao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlOutrasDeducoes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlBaseIRRFAtual, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlBaseIRRFOutros, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlIRRFOutrosPagtos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlIRRF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPercISS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlrISS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPercPIS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlrPIS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPercIRPJ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlrIRPJ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPercCofins, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlrCofins, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPercCSLL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlrCSLL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlDespesasMateriais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlDeducoesMateriais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlLiqCalculo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlDeducoesFrete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        Me.picTabs_TabPage1.SuspendLayout()
        Me.picTabs_TabPage2.SuspendLayout()
        Me.picTabs_TabPage3.SuspendLayout()
        Me.picCadastro.SuspendLayout()
        Me.PicINSS.SuspendLayout()
        Me.picIRRF.SuspendLayout()
        Me.picOutrosImpostos.SuspendLayout()
        Me.PicDescriminacaoValores.SuspendLayout()
        Me.picFrete.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.AlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(640, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'mskcdEntidade
        '
        Me.mskcdEntidade.Caption = "Entidade:"
        Me.mskcdEntidade.ConsiderNullAsZero = False
        Me.mskcdEntidade.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskcdEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEntidade.HelpButton = True
        Me.mskcdEntidade.KeyPreview = True
        Me.mskcdEntidade.Mask = "####"
        Me.mskcdEntidade.Location = New System.Drawing.Point(8, 45)
        Me.mskcdEntidade.Name = "mskcdEntidade"
        Me.mskcdEntidade.Size = New System.Drawing.Size(620, 20)
        Me.mskcdEntidade.TabIndex = 1
        '
        'mskDtPagamento
        '
        Me.mskDtPagamento.Caption = "Data do Pagamento:"
        Me.mskDtPagamento.ConsiderNullAsZero = False
        Me.mskDtPagamento.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskDtPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPagamento.HelpButton = True
        Me.mskDtPagamento.KeyPreview = True
        Me.mskDtPagamento.Mask = "##/##/####"
        Me.mskDtPagamento.Location = New System.Drawing.Point(8, 69)
        Me.mskDtPagamento.Name = "mskDtPagamento"
        Me.mskDtPagamento.Size = New System.Drawing.Size(220, 20)
        Me.mskDtPagamento.TabIndex = 2
        '
        'cmdConsultaDataPagamento
        '
        Me.cmdConsultaDataPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataPagamento.Text = "..."
        Me.cmdConsultaDataPagamento.Location = New System.Drawing.Point(230, 69)
        Me.cmdConsultaDataPagamento.Name = "cmdConsultaDataPagamento"
        Me.cmdConsultaDataPagamento.Size = New System.Drawing.Size(24, 20)
        Me.cmdConsultaDataPagamento.TabIndex = 3
        '
        'msksqPagamento
        '
        Me.msksqPagamento.Caption = "Sequência:"
        Me.msksqPagamento.ConsiderNullAsZero = False
        Me.msksqPagamento.DataType = SUControls.SUMaskDataType.[Integer]
        Me.msksqPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msksqPagamento.KeyPreview = True
        Me.msksqPagamento.Mask = "####"
        Me.msksqPagamento.Location = New System.Drawing.Point(262, 69)
        Me.msksqPagamento.Name = "msksqPagamento"
        Me.msksqPagamento.Size = New System.Drawing.Size(160, 20)
        Me.msksqPagamento.TabIndex = 4
        '
        'cmdConsultaSequencia
        '
        Me.cmdConsultaSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaSequencia.Text = "..."
        Me.cmdConsultaSequencia.Location = New System.Drawing.Point(424, 69)
        Me.cmdConsultaSequencia.Name = "cmdConsultaSequencia"
        Me.cmdConsultaSequencia.Size = New System.Drawing.Size(24, 20)
        Me.cmdConsultaSequencia.TabIndex = 5
        '
        'cmdPrimeiroForma
        '
        Me.cmdPrimeiroForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroForma.Text = "|<"
        Me.cmdPrimeiroForma.Location = New System.Drawing.Point(470, 69)
        Me.cmdPrimeiroForma.Name = "cmdPrimeiroForma"
        Me.cmdPrimeiroForma.Size = New System.Drawing.Size(36, 20)
        Me.cmdPrimeiroForma.TabIndex = 6
        '
        'cmdFormaAnterior
        '
        Me.cmdFormaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFormaAnterior.Text = "<"
        Me.cmdFormaAnterior.Location = New System.Drawing.Point(508, 69)
        Me.cmdFormaAnterior.Name = "cmdFormaAnterior"
        Me.cmdFormaAnterior.Size = New System.Drawing.Size(36, 20)
        Me.cmdFormaAnterior.TabIndex = 7
        '
        'cmdProximoForma
        '
        Me.cmdProximoForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoForma.Text = ">"
        Me.cmdProximoForma.Location = New System.Drawing.Point(546, 69)
        Me.cmdProximoForma.Name = "cmdProximoForma"
        Me.cmdProximoForma.Size = New System.Drawing.Size(36, 20)
        Me.cmdProximoForma.TabIndex = 8
        '
        'cmdUltimoForma
        '
        Me.cmdUltimoForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoForma.Text = ">|"
        Me.cmdUltimoForma.Location = New System.Drawing.Point(584, 69)
        Me.cmdUltimoForma.Name = "cmdUltimoForma"
        Me.cmdUltimoForma.Size = New System.Drawing.Size(36, 20)
        Me.cmdUltimoForma.TabIndex = 9
        '
        'mskcdFormaPagamento
        '
        Me.mskcdFormaPagamento.Caption = "Forma de Pagamento:"
        Me.mskcdFormaPagamento.ConsiderNullAsZero = False
        Me.mskcdFormaPagamento.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskcdFormaPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFormaPagamento.HelpButton = True
        Me.mskcdFormaPagamento.KeyPreview = True
        Me.mskcdFormaPagamento.Mask = "###"
        Me.mskcdFormaPagamento.Location = New System.Drawing.Point(6, 6)
        Me.mskcdFormaPagamento.Name = "mskcdFormaPagamento"
        Me.mskcdFormaPagamento.Size = New System.Drawing.Size(292, 20)
        Me.mskcdFormaPagamento.TabIndex = 1
        '
        'mskNrContrato
        '
        Me.mskNrContrato.Caption = "Contrato:"
        Me.mskNrContrato.ConsiderNullAsZero = False
        Me.mskNrContrato.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskNrContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrContrato.HelpButton = True
        Me.mskNrContrato.KeyPreview = True
        Me.mskNrContrato.Mask = "####"
        Me.mskNrContrato.Location = New System.Drawing.Point(304, 6)
        Me.mskNrContrato.Name = "mskNrContrato"
        Me.mskNrContrato.Size = New System.Drawing.Size(292, 20)
        Me.mskNrContrato.TabIndex = 2
        '
        'mskNumRPA
        '
        Me.mskNumRPA.Caption = "Número do RPA:"
        Me.mskNumRPA.ConsiderNullAsZero = False
        Me.mskNumRPA.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskNumRPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumRPA.KeyPreview = True
        Me.mskNumRPA.Mask = "#########"
        Me.mskNumRPA.Location = New System.Drawing.Point(6, 30)
        Me.mskNumRPA.Name = "mskNumRPA"
        Me.mskNumRPA.Size = New System.Drawing.Size(292, 20)
        Me.mskNumRPA.TabIndex = 3
        '
        'mskcdFilialPagamento
        '
        Me.mskcdFilialPagamento.Caption = "Filial:"
        Me.mskcdFilialPagamento.ConsiderNullAsZero = False
        Me.mskcdFilialPagamento.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskcdFilialPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFilialPagamento.HelpButton = True
        Me.mskcdFilialPagamento.KeyPreview = True
        Me.mskcdFilialPagamento.Mask = "####"
        Me.mskcdFilialPagamento.Location = New System.Drawing.Point(304, 30)
        Me.mskcdFilialPagamento.Name = "mskcdFilialPagamento"
        Me.mskcdFilialPagamento.Size = New System.Drawing.Size(292, 20)
        Me.mskcdFilialPagamento.TabIndex = 4
        '
        'mskcdLocal
        '
        Me.mskcdLocal.Caption = "Local:"
        Me.mskcdLocal.ConsiderNullAsZero = False
        Me.mskcdLocal.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskcdLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdLocal.HelpButton = True
        Me.mskcdLocal.KeyPreview = True
        Me.mskcdLocal.Mask = "####"
        Me.mskcdLocal.Location = New System.Drawing.Point(6, 54)
        Me.mskcdLocal.Name = "mskcdLocal"
        Me.mskcdLocal.Size = New System.Drawing.Size(292, 20)
        Me.mskcdLocal.TabIndex = 5
        '
        'txtVlBruto
        '
        Me.txtVlBruto.Caption = "Valor Bruto:"
        Me.txtVlBruto.ConsiderNullAsZero = False
        Me.txtVlBruto.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtVlBruto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlBruto.KeyPreview = True
        Me.txtVlBruto.Mask = "########0,00"
        Me.txtVlBruto.Location = New System.Drawing.Point(304, 54)
        Me.txtVlBruto.Name = "txtVlBruto"
        Me.txtVlBruto.Size = New System.Drawing.Size(292, 20)
        Me.txtVlBruto.TabIndex = 6
        '
        'txtdsServico
        '
        Me.txtdsServico.Caption = "Serviço:"
        Me.txtdsServico.ConsiderNullAsZero = False
        Me.txtdsServico.DataType = SUControls.SUMaskDataType.uscAlphanumeric
        Me.txtdsServico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsServico.KeyPreview = True
        Me.txtdsServico.Mask = ""
        Me.txtdsServico.Location = New System.Drawing.Point(6, 78)
        Me.txtdsServico.Name = "txtdsServico"
        Me.txtdsServico.Size = New System.Drawing.Size(292, 20)
        Me.txtdsServico.TabIndex = 7
        '
        'mskVlTxExpediente
        '
        Me.mskVlTxExpediente.Caption = "Taxa de Expediente:"
        Me.mskVlTxExpediente.ConsiderNullAsZero = False
        Me.mskVlTxExpediente.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskVlTxExpediente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVlTxExpediente.KeyPreview = True
        Me.mskVlTxExpediente.Mask = "########0,00"
        Me.mskVlTxExpediente.Location = New System.Drawing.Point(304, 78)
        Me.mskVlTxExpediente.Name = "mskVlTxExpediente"
        Me.mskVlTxExpediente.Size = New System.Drawing.Size(292, 20)
        Me.mskVlTxExpediente.TabIndex = 8
        '
        'txtvlAdiantamento
        '
        Me.txtvlAdiantamento.Caption = "Adiantamento:"
        Me.txtvlAdiantamento.ConsiderNullAsZero = False
        Me.txtvlAdiantamento.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtvlAdiantamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlAdiantamento.KeyPreview = True
        Me.txtvlAdiantamento.Mask = "########0,00"
        Me.txtvlAdiantamento.Location = New System.Drawing.Point(6, 102)
        Me.txtvlAdiantamento.Name = "txtvlAdiantamento"
        Me.txtvlAdiantamento.Size = New System.Drawing.Size(292, 20)
        Me.txtvlAdiantamento.TabIndex = 9
        '
        'txtvlLiquido
        '
        Me.txtvlLiquido.Caption = "Valor Líquido:"
        Me.txtvlLiquido.ConsiderNullAsZero = False
        Me.txtvlLiquido.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtvlLiquido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlLiquido.KeyPreview = True
        Me.txtvlLiquido.Mask = "########0,00"
        Me.txtvlLiquido.Location = New System.Drawing.Point(304, 102)
        Me.txtvlLiquido.Name = "txtvlLiquido"
        Me.txtvlLiquido.Size = New System.Drawing.Size(292, 20)
        Me.txtvlLiquido.TabIndex = 10
        '
        'mskvlBrutoINSS
        '
        Me.mskvlBrutoINSS.Caption = "Base do INSS:"
        Me.mskvlBrutoINSS.ConsiderNullAsZero = False
        Me.mskvlBrutoINSS.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskvlBrutoINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlBrutoINSS.KeyPreview = True
        Me.mskvlBrutoINSS.Mask = "########0,00"
        Me.mskvlBrutoINSS.Location = New System.Drawing.Point(6, 6)
        Me.mskvlBrutoINSS.Name = "mskvlBrutoINSS"
        Me.mskvlBrutoINSS.Size = New System.Drawing.Size(292, 20)
        Me.mskvlBrutoINSS.TabIndex = 1
        '
        'txtvlContribuicaoIndividual
        '
        Me.txtvlContribuicaoIndividual.Caption = "Contribuição Individual:"
        Me.txtvlContribuicaoIndividual.ConsiderNullAsZero = False
        Me.txtvlContribuicaoIndividual.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtvlContribuicaoIndividual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlContribuicaoIndividual.KeyPreview = True
        Me.txtvlContribuicaoIndividual.Mask = "########0,00"
        Me.txtvlContribuicaoIndividual.Location = New System.Drawing.Point(304, 6)
        Me.txtvlContribuicaoIndividual.Name = "txtvlContribuicaoIndividual"
        Me.txtvlContribuicaoIndividual.Size = New System.Drawing.Size(292, 20)
        Me.txtvlContribuicaoIndividual.TabIndex = 2
        '
        'txtAliquotaINSSEmpresa
        '
        Me.txtAliquotaINSSEmpresa.Caption = "Alíquota INSS Empresa:"
        Me.txtAliquotaINSSEmpresa.ConsiderNullAsZero = False
        Me.txtAliquotaINSSEmpresa.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtAliquotaINSSEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAliquotaINSSEmpresa.KeyPreview = True
        Me.txtAliquotaINSSEmpresa.Mask = "##0,00"
        Me.txtAliquotaINSSEmpresa.Location = New System.Drawing.Point(6, 30)
        Me.txtAliquotaINSSEmpresa.Name = "txtAliquotaINSSEmpresa"
        Me.txtAliquotaINSSEmpresa.Size = New System.Drawing.Size(292, 20)
        Me.txtAliquotaINSSEmpresa.TabIndex = 3
        '
        'txtvlINSSEmpresa
        '
        Me.txtvlINSSEmpresa.Caption = "INSS Empresa:"
        Me.txtvlINSSEmpresa.ConsiderNullAsZero = False
        Me.txtvlINSSEmpresa.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtvlINSSEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlINSSEmpresa.KeyPreview = True
        Me.txtvlINSSEmpresa.Mask = "########0,00"
        Me.txtvlINSSEmpresa.Location = New System.Drawing.Point(304, 30)
        Me.txtvlINSSEmpresa.Name = "txtvlINSSEmpresa"
        Me.txtvlINSSEmpresa.Size = New System.Drawing.Size(292, 20)
        Me.txtvlINSSEmpresa.TabIndex = 4
        '
        'txtAliquotaDescContrib
        '
        Me.txtAliquotaDescContrib.Caption = "Alíquota Desc. Contribuição:"
        Me.txtAliquotaDescContrib.ConsiderNullAsZero = False
        Me.txtAliquotaDescContrib.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtAliquotaDescContrib.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAliquotaDescContrib.KeyPreview = True
        Me.txtAliquotaDescContrib.Mask = "##0,00"
        Me.txtAliquotaDescContrib.Location = New System.Drawing.Point(6, 54)
        Me.txtAliquotaDescContrib.Name = "txtAliquotaDescContrib"
        Me.txtAliquotaDescContrib.Size = New System.Drawing.Size(292, 20)
        Me.txtAliquotaDescContrib.TabIndex = 5
        '
        'txtVlDescontoContrib
        '
        Me.txtVlDescontoContrib.Caption = "Desconto Contribuição:"
        Me.txtVlDescontoContrib.ConsiderNullAsZero = False
        Me.txtVlDescontoContrib.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtVlDescontoContrib.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDescontoContrib.KeyPreview = True
        Me.txtVlDescontoContrib.Mask = "########0,00"
        Me.txtVlDescontoContrib.Location = New System.Drawing.Point(304, 54)
        Me.txtVlDescontoContrib.Name = "txtVlDescontoContrib"
        Me.txtVlDescontoContrib.Size = New System.Drawing.Size(292, 20)
        Me.txtVlDescontoContrib.TabIndex = 6
        '
        'txtAliquotaDescRAT
        '
        Me.txtAliquotaDescRAT.Caption = "Alíquota RAT:"
        Me.txtAliquotaDescRAT.ConsiderNullAsZero = False
        Me.txtAliquotaDescRAT.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtAliquotaDescRAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAliquotaDescRAT.KeyPreview = True
        Me.txtAliquotaDescRAT.Mask = "##0,00"
        Me.txtAliquotaDescRAT.Location = New System.Drawing.Point(6, 78)
        Me.txtAliquotaDescRAT.Name = "txtAliquotaDescRAT"
        Me.txtAliquotaDescRAT.Size = New System.Drawing.Size(292, 20)
        Me.txtAliquotaDescRAT.TabIndex = 7
        '
        'txtVlDescontoRAT
        '
        Me.txtVlDescontoRAT.Caption = "Desconto RAT:"
        Me.txtVlDescontoRAT.ConsiderNullAsZero = False
        Me.txtVlDescontoRAT.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtVlDescontoRAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDescontoRAT.KeyPreview = True
        Me.txtVlDescontoRAT.Mask = "########0,00"
        Me.txtVlDescontoRAT.Location = New System.Drawing.Point(304, 78)
        Me.txtVlDescontoRAT.Name = "txtVlDescontoRAT"
        Me.txtVlDescontoRAT.Size = New System.Drawing.Size(292, 20)
        Me.txtVlDescontoRAT.TabIndex = 8
        '
        'mskvlAliquotaOutrasEntidades
        '
        Me.mskvlAliquotaOutrasEntidades.Caption = "Alíquota Outras Entidades:"
        Me.mskvlAliquotaOutrasEntidades.ConsiderNullAsZero = False
        Me.mskvlAliquotaOutrasEntidades.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskvlAliquotaOutrasEntidades.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlAliquotaOutrasEntidades.KeyPreview = True
        Me.mskvlAliquotaOutrasEntidades.Mask = "##0,00"
        Me.mskvlAliquotaOutrasEntidades.Location = New System.Drawing.Point(6, 102)
        Me.mskvlAliquotaOutrasEntidades.Name = "mskvlAliquotaOutrasEntidades"
        Me.mskvlAliquotaOutrasEntidades.Size = New System.Drawing.Size(292, 20)
        Me.mskvlAliquotaOutrasEntidades.TabIndex = 9
        '
        'mskvlOutrasEntidades
        '
        Me.mskvlOutrasEntidades.Caption = "Outras Entidades:"
        Me.mskvlOutrasEntidades.ConsiderNullAsZero = False
        Me.mskvlOutrasEntidades.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskvlOutrasEntidades.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlOutrasEntidades.KeyPreview = True
        Me.mskvlOutrasEntidades.Mask = "########0,00"
        Me.mskvlOutrasEntidades.Location = New System.Drawing.Point(304, 102)
        Me.mskvlOutrasEntidades.Name = "mskvlOutrasEntidades"
        Me.mskvlOutrasEntidades.Size = New System.Drawing.Size(292, 20)
        Me.mskvlOutrasEntidades.TabIndex = 10
        '
        'txtvlBaseOutrasEmp
        '
        Me.txtvlBaseOutrasEmp.Caption = "Base em Outras Empresas:"
        Me.txtvlBaseOutrasEmp.ConsiderNullAsZero = False
        Me.txtvlBaseOutrasEmp.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtvlBaseOutrasEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlBaseOutrasEmp.KeyPreview = True
        Me.txtvlBaseOutrasEmp.Mask = "########0,00"
        Me.txtvlBaseOutrasEmp.Location = New System.Drawing.Point(6, 126)
        Me.txtvlBaseOutrasEmp.Name = "txtvlBaseOutrasEmp"
        Me.txtvlBaseOutrasEmp.Size = New System.Drawing.Size(292, 20)
        Me.txtvlBaseOutrasEmp.TabIndex = 11
        '
        'mskvlBrutoIRRF
        '
        Me.mskvlBrutoIRRF.Caption = "Base do IRRF:"
        Me.mskvlBrutoIRRF.ConsiderNullAsZero = False
        Me.mskvlBrutoIRRF.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskvlBrutoIRRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlBrutoIRRF.KeyPreview = True
        Me.mskvlBrutoIRRF.Mask = "########0,00"
        Me.mskvlBrutoIRRF.Location = New System.Drawing.Point(6, 6)
        Me.mskvlBrutoIRRF.Name = "mskvlBrutoIRRF"
        Me.mskvlBrutoIRRF.Size = New System.Drawing.Size(292, 20)
        Me.mskvlBrutoIRRF.TabIndex = 1
        '
        'txtAliquotaIRRF
        '
        Me.txtAliquotaIRRF.Caption = "Alíquota IRRF:"
        Me.txtAliquotaIRRF.ConsiderNullAsZero = False
        Me.txtAliquotaIRRF.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtAliquotaIRRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAliquotaIRRF.KeyPreview = True
        Me.txtAliquotaIRRF.Mask = "##0,00"
        Me.txtAliquotaIRRF.Location = New System.Drawing.Point(304, 6)
        Me.txtAliquotaIRRF.Name = "txtAliquotaIRRF"
        Me.txtAliquotaIRRF.Size = New System.Drawing.Size(292, 20)
        Me.txtAliquotaIRRF.TabIndex = 2
        '
        'txtnrDependentes
        '
        Me.txtnrDependentes.Caption = "Dependentes:"
        Me.txtnrDependentes.ConsiderNullAsZero = False
        Me.txtnrDependentes.DataType = SUControls.SUMaskDataType.[Integer]
        Me.txtnrDependentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrDependentes.KeyPreview = True
        Me.txtnrDependentes.Mask = "##"
        Me.txtnrDependentes.Location = New System.Drawing.Point(6, 30)
        Me.txtnrDependentes.Name = "txtnrDependentes"
        Me.txtnrDependentes.Size = New System.Drawing.Size(292, 20)
        Me.txtnrDependentes.TabIndex = 3
        '
        'txtvlDependente
        '
        Me.txtvlDependente.Caption = "Dedução Dependentes:"
        Me.txtvlDependente.ConsiderNullAsZero = False
        Me.txtvlDependente.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtvlDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlDependente.KeyPreview = True
        Me.txtvlDependente.Mask = "########0,00"
        Me.txtvlDependente.Location = New System.Drawing.Point(304, 30)
        Me.txtvlDependente.Name = "txtvlDependente"
        Me.txtvlDependente.Size = New System.Drawing.Size(292, 20)
        Me.txtvlDependente.TabIndex = 4
        '
        'txtvlPensao
        '
        Me.txtvlPensao.Caption = "Pensão Alimentícia:"
        Me.txtvlPensao.ConsiderNullAsZero = False
        Me.txtvlPensao.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtvlPensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlPensao.KeyPreview = True
        Me.txtvlPensao.Mask = "########0,00"
        Me.txtvlPensao.Location = New System.Drawing.Point(6, 54)
        Me.txtvlPensao.Name = "txtvlPensao"
        Me.txtvlPensao.Size = New System.Drawing.Size(292, 20)
        Me.txtvlPensao.TabIndex = 5
        '
        'txtvlOutrasDeducoes
        '
        Me.txtvlOutrasDeducoes.Caption = "Outras Deduções:"
        Me.txtvlOutrasDeducoes.ConsiderNullAsZero = False
        Me.txtvlOutrasDeducoes.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtvlOutrasDeducoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlOutrasDeducoes.KeyPreview = True
        Me.txtvlOutrasDeducoes.Mask = "########0,00"
        Me.txtvlOutrasDeducoes.Location = New System.Drawing.Point(304, 54)
        Me.txtvlOutrasDeducoes.Name = "txtvlOutrasDeducoes"
        Me.txtvlOutrasDeducoes.Size = New System.Drawing.Size(292, 20)
        Me.txtvlOutrasDeducoes.TabIndex = 6
        '
        'txtvlBaseIRRFAtual
        '
        Me.txtvlBaseIRRFAtual.Caption = "Base IRRF Atual:"
        Me.txtvlBaseIRRFAtual.ConsiderNullAsZero = False
        Me.txtvlBaseIRRFAtual.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtvlBaseIRRFAtual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlBaseIRRFAtual.KeyPreview = True
        Me.txtvlBaseIRRFAtual.Mask = "########0,00"
        Me.txtvlBaseIRRFAtual.Location = New System.Drawing.Point(6, 78)
        Me.txtvlBaseIRRFAtual.Name = "txtvlBaseIRRFAtual"
        Me.txtvlBaseIRRFAtual.Size = New System.Drawing.Size(292, 20)
        Me.txtvlBaseIRRFAtual.TabIndex = 7
        '
        'txtvlBaseIRRFOutros
        '
        Me.txtvlBaseIRRFOutros.Caption = "Base IRRF Outros Pagtos:"
        Me.txtvlBaseIRRFOutros.ConsiderNullAsZero = False
        Me.txtvlBaseIRRFOutros.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtvlBaseIRRFOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlBaseIRRFOutros.KeyPreview = True
        Me.txtvlBaseIRRFOutros.Mask = "########0,00"
        Me.txtvlBaseIRRFOutros.Location = New System.Drawing.Point(304, 78)
        Me.txtvlBaseIRRFOutros.Name = "txtvlBaseIRRFOutros"
        Me.txtvlBaseIRRFOutros.Size = New System.Drawing.Size(292, 20)
        Me.txtvlBaseIRRFOutros.TabIndex = 8
        '
        'txtvlIRRFOutrosPagtos
        '
        Me.txtvlIRRFOutrosPagtos.Caption = "IRRF Outros Pagamentos:"
        Me.txtvlIRRFOutrosPagtos.ConsiderNullAsZero = False
        Me.txtvlIRRFOutrosPagtos.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtvlIRRFOutrosPagtos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlIRRFOutrosPagtos.KeyPreview = True
        Me.txtvlIRRFOutrosPagtos.Mask = "########0,00"
        Me.txtvlIRRFOutrosPagtos.Location = New System.Drawing.Point(6, 102)
        Me.txtvlIRRFOutrosPagtos.Name = "txtvlIRRFOutrosPagtos"
        Me.txtvlIRRFOutrosPagtos.Size = New System.Drawing.Size(292, 20)
        Me.txtvlIRRFOutrosPagtos.TabIndex = 9
        '
        'txtvlIRRF
        '
        Me.txtvlIRRF.Caption = "IRRF:"
        Me.txtvlIRRF.ConsiderNullAsZero = False
        Me.txtvlIRRF.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtvlIRRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlIRRF.KeyPreview = True
        Me.txtvlIRRF.Mask = "########0,00"
        Me.txtvlIRRF.Location = New System.Drawing.Point(304, 102)
        Me.txtvlIRRF.Name = "txtvlIRRF"
        Me.txtvlIRRF.Size = New System.Drawing.Size(292, 20)
        Me.txtvlIRRF.TabIndex = 10
        '
        'txtPercISS
        '
        Me.txtPercISS.Caption = "% ISS:"
        Me.txtPercISS.ConsiderNullAsZero = False
        Me.txtPercISS.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtPercISS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPercISS.KeyPreview = True
        Me.txtPercISS.Mask = "##0,00"
        Me.txtPercISS.Location = New System.Drawing.Point(6, 6)
        Me.txtPercISS.Name = "txtPercISS"
        Me.txtPercISS.Size = New System.Drawing.Size(292, 20)
        Me.txtPercISS.TabIndex = 1
        '
        'txtVlrISS
        '
        Me.txtVlrISS.Caption = "Valor ISS:"
        Me.txtVlrISS.ConsiderNullAsZero = False
        Me.txtVlrISS.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtVlrISS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlrISS.KeyPreview = True
        Me.txtVlrISS.Mask = "########0,00"
        Me.txtVlrISS.Location = New System.Drawing.Point(304, 6)
        Me.txtVlrISS.Name = "txtVlrISS"
        Me.txtVlrISS.Size = New System.Drawing.Size(292, 20)
        Me.txtVlrISS.TabIndex = 2
        '
        'txtPercPIS
        '
        Me.txtPercPIS.Caption = "% PIS:"
        Me.txtPercPIS.ConsiderNullAsZero = False
        Me.txtPercPIS.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtPercPIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPercPIS.KeyPreview = True
        Me.txtPercPIS.Mask = "##0,00"
        Me.txtPercPIS.Location = New System.Drawing.Point(6, 30)
        Me.txtPercPIS.Name = "txtPercPIS"
        Me.txtPercPIS.Size = New System.Drawing.Size(292, 20)
        Me.txtPercPIS.TabIndex = 3
        '
        'txtVlrPIS
        '
        Me.txtVlrPIS.Caption = "Valor PIS:"
        Me.txtVlrPIS.ConsiderNullAsZero = False
        Me.txtVlrPIS.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtVlrPIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlrPIS.KeyPreview = True
        Me.txtVlrPIS.Mask = "########0,00"
        Me.txtVlrPIS.Location = New System.Drawing.Point(304, 30)
        Me.txtVlrPIS.Name = "txtVlrPIS"
        Me.txtVlrPIS.Size = New System.Drawing.Size(292, 20)
        Me.txtVlrPIS.TabIndex = 4
        '
        'txtPercIRPJ
        '
        Me.txtPercIRPJ.Caption = "% IRPJ:"
        Me.txtPercIRPJ.ConsiderNullAsZero = False
        Me.txtPercIRPJ.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtPercIRPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPercIRPJ.KeyPreview = True
        Me.txtPercIRPJ.Mask = "##0,00"
        Me.txtPercIRPJ.Location = New System.Drawing.Point(6, 54)
        Me.txtPercIRPJ.Name = "txtPercIRPJ"
        Me.txtPercIRPJ.Size = New System.Drawing.Size(292, 20)
        Me.txtPercIRPJ.TabIndex = 5
        '
        'txtVlrIRPJ
        '
        Me.txtVlrIRPJ.Caption = "Valor IRPJ:"
        Me.txtVlrIRPJ.ConsiderNullAsZero = False
        Me.txtVlrIRPJ.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtVlrIRPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlrIRPJ.KeyPreview = True
        Me.txtVlrIRPJ.Mask = "########0,00"
        Me.txtVlrIRPJ.Location = New System.Drawing.Point(304, 54)
        Me.txtVlrIRPJ.Name = "txtVlrIRPJ"
        Me.txtVlrIRPJ.Size = New System.Drawing.Size(292, 20)
        Me.txtVlrIRPJ.TabIndex = 6
        '
        'txtPercCofins
        '
        Me.txtPercCofins.Caption = "% Cofins:"
        Me.txtPercCofins.ConsiderNullAsZero = False
        Me.txtPercCofins.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtPercCofins.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPercCofins.KeyPreview = True
        Me.txtPercCofins.Mask = "##0,00"
        Me.txtPercCofins.Location = New System.Drawing.Point(6, 78)
        Me.txtPercCofins.Name = "txtPercCofins"
        Me.txtPercCofins.Size = New System.Drawing.Size(292, 20)
        Me.txtPercCofins.TabIndex = 7
        '
        'txtVlrCofins
        '
        Me.txtVlrCofins.Caption = "Valor Cofins:"
        Me.txtVlrCofins.ConsiderNullAsZero = False
        Me.txtVlrCofins.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtVlrCofins.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlrCofins.KeyPreview = True
        Me.txtVlrCofins.Mask = "########0,00"
        Me.txtVlrCofins.Location = New System.Drawing.Point(304, 78)
        Me.txtVlrCofins.Name = "txtVlrCofins"
        Me.txtVlrCofins.Size = New System.Drawing.Size(292, 20)
        Me.txtVlrCofins.TabIndex = 8
        '
        'txtPercCSLL
        '
        Me.txtPercCSLL.Caption = "% CSLL:"
        Me.txtPercCSLL.ConsiderNullAsZero = False
        Me.txtPercCSLL.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtPercCSLL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPercCSLL.KeyPreview = True
        Me.txtPercCSLL.Mask = "##0,00"
        Me.txtPercCSLL.Location = New System.Drawing.Point(6, 102)
        Me.txtPercCSLL.Name = "txtPercCSLL"
        Me.txtPercCSLL.Size = New System.Drawing.Size(292, 20)
        Me.txtPercCSLL.TabIndex = 9
        '
        'txtVlrCSLL
        '
        Me.txtVlrCSLL.Caption = "Valor CSLL:"
        Me.txtVlrCSLL.ConsiderNullAsZero = False
        Me.txtVlrCSLL.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtVlrCSLL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlrCSLL.KeyPreview = True
        Me.txtVlrCSLL.Mask = "########0,00"
        Me.txtVlrCSLL.Location = New System.Drawing.Point(304, 102)
        Me.txtVlrCSLL.Name = "txtVlrCSLL"
        Me.txtVlrCSLL.Size = New System.Drawing.Size(292, 20)
        Me.txtVlrCSLL.TabIndex = 10
        '
        'mskvlDespesasMateriais
        '
        Me.mskvlDespesasMateriais.Caption = "Despesas de Materiais:"
        Me.mskvlDespesasMateriais.ConsiderNullAsZero = False
        Me.mskvlDespesasMateriais.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskvlDespesasMateriais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlDespesasMateriais.KeyPreview = True
        Me.mskvlDespesasMateriais.Mask = "########0,00"
        Me.mskvlDespesasMateriais.Location = New System.Drawing.Point(6, 174)
        Me.mskvlDespesasMateriais.Name = "mskvlDespesasMateriais"
        Me.mskvlDespesasMateriais.Size = New System.Drawing.Size(292, 20)
        Me.mskvlDespesasMateriais.TabIndex = 1
        '
        'txtvlDeducoesMateriais
        '
        Me.txtvlDeducoesMateriais.Caption = "Dedução de Materiais:"
        Me.txtvlDeducoesMateriais.ConsiderNullAsZero = False
        Me.txtvlDeducoesMateriais.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtvlDeducoesMateriais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlDeducoesMateriais.KeyPreview = True
        Me.txtvlDeducoesMateriais.Mask = "########0,00"
        Me.txtvlDeducoesMateriais.Location = New System.Drawing.Point(304, 174)
        Me.txtvlDeducoesMateriais.Name = "txtvlDeducoesMateriais"
        Me.txtvlDeducoesMateriais.Size = New System.Drawing.Size(292, 20)
        Me.txtvlDeducoesMateriais.TabIndex = 2
        '
        'txtvlLiqCalculo
        '
        Me.txtvlLiqCalculo.Caption = "Líquido Calculado:"
        Me.txtvlLiqCalculo.ConsiderNullAsZero = False
        Me.txtvlLiqCalculo.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtvlLiqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlLiqCalculo.KeyPreview = True
        Me.txtvlLiqCalculo.Mask = "########0,00"
        Me.txtvlLiqCalculo.Location = New System.Drawing.Point(6, 198)
        Me.txtvlLiqCalculo.Name = "txtvlLiqCalculo"
        Me.txtvlLiqCalculo.Size = New System.Drawing.Size(292, 20)
        Me.txtvlLiqCalculo.TabIndex = 3
        '
        'txtvlDeducoesFrete
        '
        Me.txtvlDeducoesFrete.Caption = "Dedução de Frete:"
        Me.txtvlDeducoesFrete.ConsiderNullAsZero = False
        Me.txtvlDeducoesFrete.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtvlDeducoesFrete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlDeducoesFrete.KeyPreview = True
        Me.txtvlDeducoesFrete.Mask = "########0,00"
        Me.txtvlDeducoesFrete.Location = New System.Drawing.Point(6, 6)
        Me.txtvlDeducoesFrete.Name = "txtvlDeducoesFrete"
        Me.txtvlDeducoesFrete.Size = New System.Drawing.Size(292, 20)
        Me.txtvlDeducoesFrete.TabIndex = 1
        '
        'tgrDescricaoValores
        '
        Me.tgrDescricaoValores.AutoRedraw = True
        Me.tgrDescricaoValores.BackColor = System.Drawing.Color.White
        Me.tgrDescricaoValores.Editable = True
        Me.tgrDescricaoValores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrDescricaoValores.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.AlignLeftCenter
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.sgcCharacter
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Descrição"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.AlignLeftCenter
        SUGridColumn1.Mask = ""
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 40
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.AlignRightCenter
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.sgcNumeric
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Valor"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.AlignRightCenter
        SUGridColumn2.Mask = "########0,00"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 14
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.tgrDescricaoValores.Layouts.Add(SUGridLayout1)
        Me.tgrDescricaoValores.LineInsertType = SUControls.SUGridLineInsertType.sgliBefore
        Me.tgrDescricaoValores.Location = New System.Drawing.Point(6, 6)
        Me.tgrDescricaoValores.MarqueeStyle = SUControls.SUGridMarqueeStyle.sgmqRowColumnHeading
        Me.tgrDescricaoValores.Name = "tgrDescricaoValores"
        Me.tgrDescricaoValores.Size = New System.Drawing.Size(586, 140)
        Me.tgrDescricaoValores.TabIndex = 0
        Me.tgrDescricaoValores.Tag = "0"
        '
        'lbltotal
        '
        Me.lbltotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltotal.Location = New System.Drawing.Point(300, 150)
        Me.lbltotal.Name = "lbltotal"
        Me.lbltotal.Size = New System.Drawing.Size(292, 18)
        Me.lbltotal.Text = "Valor Total --> 0,00"
        Me.lbltotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'picCadastro
        '
        Me.picCadastro.Controls.Add(Me.mskcdFormaPagamento)
        Me.picCadastro.Controls.Add(Me.mskNrContrato)
        Me.picCadastro.Controls.Add(Me.mskNumRPA)
        Me.picCadastro.Controls.Add(Me.mskcdFilialPagamento)
        Me.picCadastro.Controls.Add(Me.mskcdLocal)
        Me.picCadastro.Controls.Add(Me.txtVlBruto)
        Me.picCadastro.Controls.Add(Me.txtdsServico)
        Me.picCadastro.Controls.Add(Me.mskVlTxExpediente)
        Me.picCadastro.Controls.Add(Me.txtvlAdiantamento)
        Me.picCadastro.Controls.Add(Me.txtvlLiquido)
        Me.picCadastro.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picCadastro.Location = New System.Drawing.Point(4, 4)
        Me.picCadastro.Name = "picCadastro"
        Me.picCadastro.Size = New System.Drawing.Size(600, 150)
        Me.picCadastro.TabIndex = 1
        '
        'PicINSS
        '
        Me.PicINSS.Controls.Add(Me.mskvlBrutoINSS)
        Me.PicINSS.Controls.Add(Me.txtvlContribuicaoIndividual)
        Me.PicINSS.Controls.Add(Me.txtAliquotaINSSEmpresa)
        Me.PicINSS.Controls.Add(Me.txtvlINSSEmpresa)
        Me.PicINSS.Controls.Add(Me.txtAliquotaDescContrib)
        Me.PicINSS.Controls.Add(Me.txtVlDescontoContrib)
        Me.PicINSS.Controls.Add(Me.txtAliquotaDescRAT)
        Me.PicINSS.Controls.Add(Me.txtVlDescontoRAT)
        Me.PicINSS.Controls.Add(Me.mskvlAliquotaOutrasEntidades)
        Me.PicINSS.Controls.Add(Me.mskvlOutrasEntidades)
        Me.PicINSS.Controls.Add(Me.txtvlBaseOutrasEmp)
        Me.PicINSS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicINSS.Location = New System.Drawing.Point(4, 158)
        Me.PicINSS.Name = "PicINSS"
        Me.PicINSS.Size = New System.Drawing.Size(600, 150)
        Me.PicINSS.TabIndex = 2
        '
        'picIRRF
        '
        Me.picIRRF.Controls.Add(Me.mskvlBrutoIRRF)
        Me.picIRRF.Controls.Add(Me.txtAliquotaIRRF)
        Me.picIRRF.Controls.Add(Me.txtnrDependentes)
        Me.picIRRF.Controls.Add(Me.txtvlDependente)
        Me.picIRRF.Controls.Add(Me.txtvlPensao)
        Me.picIRRF.Controls.Add(Me.txtvlOutrasDeducoes)
        Me.picIRRF.Controls.Add(Me.txtvlBaseIRRFAtual)
        Me.picIRRF.Controls.Add(Me.txtvlBaseIRRFOutros)
        Me.picIRRF.Controls.Add(Me.txtvlIRRFOutrosPagtos)
        Me.picIRRF.Controls.Add(Me.txtvlIRRF)
        Me.picIRRF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picIRRF.Location = New System.Drawing.Point(4, 4)
        Me.picIRRF.Name = "picIRRF"
        Me.picIRRF.Size = New System.Drawing.Size(600, 150)
        Me.picIRRF.TabIndex = 1
        '
        'picOutrosImpostos
        '
        Me.picOutrosImpostos.Controls.Add(Me.txtPercISS)
        Me.picOutrosImpostos.Controls.Add(Me.txtVlrISS)
        Me.picOutrosImpostos.Controls.Add(Me.txtPercPIS)
        Me.picOutrosImpostos.Controls.Add(Me.txtVlrPIS)
        Me.picOutrosImpostos.Controls.Add(Me.txtPercIRPJ)
        Me.picOutrosImpostos.Controls.Add(Me.txtVlrIRPJ)
        Me.picOutrosImpostos.Controls.Add(Me.txtPercCofins)
        Me.picOutrosImpostos.Controls.Add(Me.txtVlrCofins)
        Me.picOutrosImpostos.Controls.Add(Me.txtPercCSLL)
        Me.picOutrosImpostos.Controls.Add(Me.txtVlrCSLL)
        Me.picOutrosImpostos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picOutrosImpostos.Location = New System.Drawing.Point(4, 4)
        Me.picOutrosImpostos.Name = "picOutrosImpostos"
        Me.picOutrosImpostos.Size = New System.Drawing.Size(600, 150)
        Me.picOutrosImpostos.TabIndex = 1
        '
        'PicDescriminacaoValores
        '
        Me.PicDescriminacaoValores.Controls.Add(Me.mskvlDespesasMateriais)
        Me.PicDescriminacaoValores.Controls.Add(Me.txtvlDeducoesMateriais)
        Me.PicDescriminacaoValores.Controls.Add(Me.txtvlLiqCalculo)
        Me.PicDescriminacaoValores.Controls.Add(Me.tgrDescricaoValores)
        Me.PicDescriminacaoValores.Controls.Add(Me.lbltotal)
        Me.PicDescriminacaoValores.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicDescriminacaoValores.Location = New System.Drawing.Point(4, 4)
        Me.PicDescriminacaoValores.Name = "PicDescriminacaoValores"
        Me.PicDescriminacaoValores.Size = New System.Drawing.Size(600, 250)
        Me.PicDescriminacaoValores.TabIndex = 1
        '
        'picFrete
        '
        Me.picFrete.Controls.Add(Me.txtvlDeducoesFrete)
        Me.picFrete.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picFrete.Location = New System.Drawing.Point(4, 258)
        Me.picFrete.Name = "picFrete"
        Me.picFrete.Size = New System.Drawing.Size(600, 50)
        Me.picFrete.TabIndex = 2
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage3)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(8, 95)
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.Size = New System.Drawing.Size(624, 370)
        Me.picTabs.Tab = 0
        Me.picTabs.TabIndex = 10
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.Controls.Add(Me.picCadastro)
        Me.picTabs_TabPage0.Controls.Add(Me.PicINSS)
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(616, 342)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Pagamento"
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.Controls.Add(Me.picIRRF)
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(616, 342)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "IRRF"
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.Controls.Add(Me.picOutrosImpostos)
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(616, 342)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Outros Impostos"
        '
        'picTabs_TabPage3
        '
        Me.picTabs_TabPage3.Controls.Add(Me.PicDescriminacaoValores)
        Me.picTabs_TabPage3.Controls.Add(Me.picFrete)
        Me.picTabs_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
        Me.picTabs_TabPage3.Size = New System.Drawing.Size(616, 342)
        Me.picTabs_TabPage3.TabIndex = 3
        Me.picTabs_TabPage3.Text = "Despesas"
        '
        'frmEntidadeExternaPagtoDirf
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(640, 472)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdEntidade)
        Me.Controls.Add(Me.mskDtPagamento)
        Me.Controls.Add(Me.cmdConsultaDataPagamento)
        Me.Controls.Add(Me.msksqPagamento)
        Me.Controls.Add(Me.cmdConsultaSequencia)
        Me.Controls.Add(Me.cmdPrimeiroForma)
        Me.Controls.Add(Me.cmdFormaAnterior)
        Me.Controls.Add(Me.cmdProximoForma)
        Me.Controls.Add(Me.cmdUltimoForma)
        Me.Controls.Add(Me.picTabs)
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEntidadeExternaPagtoDirf"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Pagamentos a Terceiros - DIRF"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrDescricaoValores, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPagamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msksqPagamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFormaPagamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNumRPA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFilialPagamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdLocal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlBruto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsServico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskVlTxExpediente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlAdiantamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlLiquido, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlBrutoINSS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlContribuicaoIndividual, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAliquotaINSSEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlINSSEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAliquotaDescContrib, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDescontoContrib, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAliquotaDescRAT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDescontoRAT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlAliquotaOutrasEntidades, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlOutrasEntidades, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlBaseOutrasEmp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlBrutoIRRF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAliquotaIRRF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrDependentes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlDependente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlPensao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlOutrasDeducoes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlBaseIRRFAtual, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlBaseIRRFOutros, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlIRRFOutrosPagtos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlIRRF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPercISS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlrISS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPercPIS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlrPIS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPercIRPJ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlrIRPJ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPercCofins, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlrCofins, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPercCSLL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlrCSLL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlDespesasMateriais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlDeducoesMateriais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlLiqCalculo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlDeducoesFrete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picCadastro.ResumeLayout(False)
        Me.PicINSS.ResumeLayout(False)
        Me.picIRRF.ResumeLayout(False)
        Me.picOutrosImpostos.ResumeLayout(False)
        Me.PicDescriminacaoValores.ResumeLayout(False)
        Me.picFrete.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        Me.picTabs_TabPage1.ResumeLayout(False)
        Me.picTabs_TabPage2.ResumeLayout(False)
        Me.picTabs_TabPage3.ResumeLayout(False)
        Me.picTabs.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents picTabs As SUControls.SUSSTab
    Friend WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Friend WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents picTabs_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents picCadastro As SUControls.SUPictureBox
    Public WithEvents PicINSS As SUControls.SUPictureBox
    Public WithEvents picIRRF As SUControls.SUPictureBox
    Public WithEvents picOutrosImpostos As SUControls.SUPictureBox
    Public WithEvents PicDescriminacaoValores As SUControls.SUPictureBox
    Public WithEvents picFrete As SUControls.SUPictureBox
    Public WithEvents tgrDescricaoValores As SUControls.SUGrid
    Public WithEvents lbltotal As SUControls.SULabel
    Public WithEvents mskcdEntidade As SUControls.SUMask
    Public WithEvents mskDtPagamento As SUControls.SUMask
    Public WithEvents cmdConsultaDataPagamento As SUControls.SUCommandButton
    Public WithEvents msksqPagamento As SUControls.SUMask
    Public WithEvents cmdConsultaSequencia As SUControls.SUCommandButton
    Public WithEvents cmdPrimeiroForma As SUControls.SUCommandButton
    Public WithEvents cmdFormaAnterior As SUControls.SUCommandButton
    Public WithEvents cmdProximoForma As SUControls.SUCommandButton
    Public WithEvents cmdUltimoForma As SUControls.SUCommandButton
    Public WithEvents mskcdFormaPagamento As SUControls.SUMask
    Public WithEvents mskNrContrato As SUControls.SUMask
    Public WithEvents mskNumRPA As SUControls.SUMask
    Public WithEvents mskcdFilialPagamento As SUControls.SUMask
    Public WithEvents mskcdLocal As SUControls.SUMask
    Public WithEvents txtVlBruto As SUControls.SUMask
    Public WithEvents txtdsServico As SUControls.SUMask
    Public WithEvents mskVlTxExpediente As SUControls.SUMask
    Public WithEvents txtvlAdiantamento As SUControls.SUMask
    Public WithEvents txtvlLiquido As SUControls.SUMask
    Public WithEvents mskvlBrutoINSS As SUControls.SUMask
    Public WithEvents txtvlContribuicaoIndividual As SUControls.SUMask
    Public WithEvents txtAliquotaINSSEmpresa As SUControls.SUMask
    Public WithEvents txtvlINSSEmpresa As SUControls.SUMask
    Public WithEvents txtAliquotaDescContrib As SUControls.SUMask
    Public WithEvents txtVlDescontoContrib As SUControls.SUMask
    Public WithEvents txtAliquotaDescRAT As SUControls.SUMask
    Public WithEvents txtVlDescontoRAT As SUControls.SUMask
    Public WithEvents mskvlAliquotaOutrasEntidades As SUControls.SUMask
    Public WithEvents mskvlOutrasEntidades As SUControls.SUMask
    Public WithEvents txtvlBaseOutrasEmp As SUControls.SUMask
    Public WithEvents mskvlBrutoIRRF As SUControls.SUMask
    Public WithEvents txtAliquotaIRRF As SUControls.SUMask
    Public WithEvents txtnrDependentes As SUControls.SUMask
    Public WithEvents txtvlDependente As SUControls.SUMask
    Public WithEvents txtvlPensao As SUControls.SUMask
    Public WithEvents txtvlOutrasDeducoes As SUControls.SUMask
    Public WithEvents txtvlBaseIRRFAtual As SUControls.SUMask
    Public WithEvents txtvlBaseIRRFOutros As SUControls.SUMask
    Public WithEvents txtvlIRRFOutrosPagtos As SUControls.SUMask
    Public WithEvents txtvlIRRF As SUControls.SUMask
    Public WithEvents txtPercISS As SUControls.SUMask
    Public WithEvents txtVlrISS As SUControls.SUMask
    Public WithEvents txtPercPIS As SUControls.SUMask
    Public WithEvents txtVlrPIS As SUControls.SUMask
    Public WithEvents txtPercIRPJ As SUControls.SUMask
    Public WithEvents txtVlrIRPJ As SUControls.SUMask
    Public WithEvents txtPercCofins As SUControls.SUMask
    Public WithEvents txtVlrCofins As SUControls.SUMask
    Public WithEvents txtPercCSLL As SUControls.SUMask
    Public WithEvents txtVlrCSLL As SUControls.SUMask
    Public WithEvents mskvlDespesasMateriais As SUControls.SUMask
    Public WithEvents txtvlDeducoesMateriais As SUControls.SUMask
    Public WithEvents txtvlLiqCalculo As SUControls.SUMask
    Public WithEvents txtvlDeducoesFrete As SUControls.SUMask

End Class
