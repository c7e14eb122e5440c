Partial Class frmMovimentacaoPessoal
    Inherits frmBase

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton11 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton12 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMovimentacaoPessoal))
        Dim SuButtonBarButton13 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton
        Me.fraClassifica = New SUControls.SUFrame
        Me.chkSaltaPagina = New SUControls.SUCheckBox
        Me.chkClassificaOcorrencia = New SUControls.SUCheckBox
        Me.optClassificaData = New SUControls.SUOptionButton
        Me.optClassificaCodigo = New SUControls.SUOptionButton
        Me.mskDtAte = New SUControls.SUMask
        Me.mskDtDe = New SUControls.SUMask
        Me.fraTipoMovimento = New SUControls.SUFrame
        Me.chkMvtoVariavel = New SUControls.SUCheckBox
        Me.chkMvtoFixo = New SUControls.SUCheckBox
        Me.chkCargo = New SUControls.SUCheckBox
        Me.chkCedenciaLocal = New SUControls.SUCheckBox
        Me.chkFaltas = New SUControls.SUCheckBox
        Me.chkVinculo = New SUControls.SUCheckBox
        Me.chkMvtoFuncao = New SUControls.SUCheckBox
        Me.chkTransferencia = New SUControls.SUCheckBox
        Me.chkMvtoFxaTempo = New SUControls.SUCheckBox
        Me.chkEscala = New SUControls.SUCheckBox
        Me.chkFerias = New SUControls.SUCheckBox
        Me.chkAfastamento = New SUControls.SUCheckBox
        Me.chkCedenciaEntidade = New SUControls.SUCheckBox
        Me.chkDemitidos = New SUControls.SUCheckBox
        Me.chk13Slr = New SUControls.SUCheckBox
        Me.chkAgenteNocivo = New SUControls.SUCheckBox
        Me.chkSalario = New SUControls.SUCheckBox
        Me.chkAdmissao = New SUControls.SUCheckBox
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.pnlAviso = New SUControls.SUSSPanel
        Me.fraVerbas = New SUControls.SUFrame
        Me.chkMovFInicio = New SUControls.SUCheckBox
        Me.Frame2 = New SUControls.SUFrame
        Me.optSeleciona = New SUControls.SUOptionButton
        Me.optTodas = New SUControls.SUOptionButton
        Me.Frame1 = New SUControls.SUFrame
        Me.optTodas1 = New SUControls.SUOptionButton
        Me.optSeleciona1 = New SUControls.SUOptionButton
        Me.trgVerbas = New SUControls.SUGrid
        Me.trgVerbas1 = New SUControls.SUGrid
        Me.fraAdmitidos = New SUControls.SUFrame
        Me.lstMotivoAdmissao = New SUControls.SUListBox
        Me.fraDemitidos = New SUControls.SUFrame
        Me.lstMotivoDemissao = New SUControls.SUListBox
        Me.fraFaltas = New SUControls.SUFrame
        Me.lstFaltas = New SUControls.SUListBox
        Me.fraCedencia = New SUControls.SUFrame
        Me.fraOpcoes = New SUControls.SUFrame
        Me.chkImpObs = New SUControls.SUCheckBox
        Me.lstMotivoCedencia = New SUControls.SUListBox
        Me.lstEntidades = New SUControls.SUListBox
        Me.fraPagto = New SUControls.SUFrame
        Me.chkOnusEmpresa = New SUControls.SUCheckBox
        Me.chkOnusEntidade = New SUControls.SUCheckBox
        Me.fraCedenciaRecebido = New SUControls.SUFrame
        Me.chkCedido = New SUControls.SUCheckBox
        Me.chkRecebido = New SUControls.SUCheckBox
        Me.lblMotivoCedencia = New SUControls.SULabel
        Me.lblEntidade = New SUControls.SULabel
        Me.fraAfastamento = New SUControls.SUFrame
        Me.chkImprimeAfastamentoCID = New SUControls.SUCheckBox
        Me.chkImpSalBase = New SUControls.SUCheckBox
        Me.optDtLancamento = New SUControls.SUOptionButton
        Me.optDtAfastamento = New SUControls.SUOptionButton
        Me.chkAfastInicio = New SUControls.SUCheckBox
        Me.chkSemRetorno = New SUControls.SUCheckBox
        Me.lstAfastamento = New SUControls.SUListBox
        Me.trgCID = New SUControls.SUGrid
        Me.fraFaixaTempo = New SUControls.SUFrame
        Me.cboPeriodosFaixa = New SUControls.SUComboBox
        Me.chkImprimePeriodos = New SUControls.SUCheckBox
        Me.mskdtAteSuspenso = New SUControls.SUMask
        Me.mskdtDeSuspenso = New SUControls.SUMask
        Me.mskdtAteAberto = New SUControls.SUMask
        Me.mskdtDeAberto = New SUControls.SUMask
        Me.mskdtDeFechado = New SUControls.SUMask
        Me.mskdtAteFechado = New SUControls.SUMask
        Me.mskdtDePagtoLiberado = New SUControls.SUMask
        Me.mskdtAtePagtoLiberado = New SUControls.SUMask
        Me.chkFechadoSemPort = New SUControls.SUCheckBox
        Me.chkPerdido = New SUControls.SUCheckBox
        Me.chkAberto = New SUControls.SUCheckBox
        Me.chkLiberadoPgto = New SUControls.SUCheckBox
        Me.lstFaixaTempo = New SUControls.SUListBox
        Me.lblComum_005 = New SUControls.SULabel
        Me.Label2 = New SUControls.SULabel
        Me.fraAltSalarial = New SUControls.SUFrame
        Me.chkAtual = New SUControls.SUCheckBox
        Me.chkRetroativo = New SUControls.SUCheckBox
        Me.lblMensagem = New SUControls.SULabel
        Me.fraClassifica.SuspendLayout()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTipoMovimento.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraVerbas.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgVerbas1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraAdmitidos.SuspendLayout()
        Me.fraDemitidos.SuspendLayout()
        Me.fraFaltas.SuspendLayout()
        Me.fraCedencia.SuspendLayout()
        Me.fraOpcoes.SuspendLayout()
        Me.fraPagto.SuspendLayout()
        Me.fraCedenciaRecebido.SuspendLayout()
        Me.fraAfastamento.SuspendLayout()
        CType(Me.trgCID, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFaixaTempo.SuspendLayout()
        CType(Me.mskdtAteSuspenso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtDeSuspenso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAteAberto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtDeAberto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtDeFechado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAteFechado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtDePagtoLiberado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAtePagtoLiberado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraAltSalarial.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(400, 464)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 73
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'fraClassifica
        '
        Me.fraClassifica.BackColor = System.Drawing.SystemColors.Control
        Me.fraClassifica.Controls.Add(Me.chkSaltaPagina)
        Me.fraClassifica.Controls.Add(Me.chkClassificaOcorrencia)
        Me.fraClassifica.Controls.Add(Me.optClassificaData)
        Me.fraClassifica.Controls.Add(Me.optClassificaCodigo)
        Me.fraClassifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraClassifica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraClassifica.Location = New System.Drawing.Point(8, 175)
        Me.fraClassifica.Name = "fraClassifica"
        Me.fraClassifica.Size = New System.Drawing.Size(536, 40)
        Me.fraClassifica.TabIndex = 18
        Me.fraClassifica.TabStop = False
        Me.fraClassifica.Text = "Classificação das Ocorrências do Movimento"
        '
        'chkSaltaPagina
        '
        Me.chkSaltaPagina.BackColor = System.Drawing.SystemColors.Control
        Me.chkSaltaPagina.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSaltaPagina.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSaltaPagina.Location = New System.Drawing.Point(354, 16)
        Me.chkSaltaPagina.Name = "chkSaltaPagina"
        Me.chkSaltaPagina.Size = New System.Drawing.Size(184, 18)
        Me.chkSaltaPagina.TabIndex = 22
        Me.chkSaltaPagina.Text = "Salta Página por Funcionário (&H)"
        Me.chkSaltaPagina.UseVisualStyleBackColor = False
        '
        'chkClassificaOcorrencia
        '
        Me.chkClassificaOcorrencia.BackColor = System.Drawing.SystemColors.Control
        Me.chkClassificaOcorrencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClassificaOcorrencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkClassificaOcorrencia.Location = New System.Drawing.Point(145, 14)
        Me.chkClassificaOcorrencia.Name = "chkClassificaOcorrencia"
        Me.chkClassificaOcorrencia.Size = New System.Drawing.Size(214, 23)
        Me.chkClassificaOcorrencia.TabIndex = 21
        Me.chkClassificaOcorrencia.Text = "Agrupar os Tipos de Movimentação (&J)"
        Me.chkClassificaOcorrencia.UseVisualStyleBackColor = False
        '
        'optClassificaData
        '
        Me.optClassificaData.BackColor = System.Drawing.SystemColors.Control
        Me.optClassificaData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optClassificaData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClassificaData.Location = New System.Drawing.Point(77, 16)
        Me.optClassificaData.Name = "optClassificaData"
        Me.optClassificaData.Size = New System.Drawing.Size(81, 19)
        Me.optClassificaData.TabIndex = 20
        Me.optClassificaData.TabStop = True
        Me.optClassificaData.Text = "Data (&2)"
        Me.optClassificaData.UseVisualStyleBackColor = False
        '
        'optClassificaCodigo
        '
        Me.optClassificaCodigo.BackColor = System.Drawing.SystemColors.Control
        Me.optClassificaCodigo.Checked = True
        Me.optClassificaCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optClassificaCodigo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClassificaCodigo.Location = New System.Drawing.Point(4, 15)
        Me.optClassificaCodigo.Name = "optClassificaCodigo"
        Me.optClassificaCodigo.Size = New System.Drawing.Size(78, 20)
        Me.optClassificaCodigo.TabIndex = 19
        Me.optClassificaCodigo.TabStop = True
        Me.optClassificaCodigo.Text = "Código (&1)"
        Me.optClassificaCodigo.UseVisualStyleBackColor = False
        '
        'mskDtAte
        '
        Me.mskDtAte.Caption = "Até:"
        Me.mskDtAte.ConsiderNullAsZero = False
        Me.mskDtAte.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskDtAte.Enabled = False
        Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAte.KeyPreview = True
        Me.mskDtAte.Location = New System.Drawing.Point(116, 151)
        Me.mskDtAte.Mask = "DD/MM/YYYY"
        Me.mskDtAte.Name = "mskDtAte"
        Me.mskDtAte.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskDtAte.Size = New System.Drawing.Size(111, 20)
        Me.mskDtAte.TabIndex = 40
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(1, 151)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskDtDe.Size = New System.Drawing.Size(111, 20)
        Me.mskDtDe.TabIndex = 39
        '
        'fraTipoMovimento
        '
        Me.fraTipoMovimento.BackColor = System.Drawing.SystemColors.Control
        Me.fraTipoMovimento.Controls.Add(Me.chkMvtoVariavel)
        Me.fraTipoMovimento.Controls.Add(Me.chkMvtoFixo)
        Me.fraTipoMovimento.Controls.Add(Me.chkCargo)
        Me.fraTipoMovimento.Controls.Add(Me.chkCedenciaLocal)
        Me.fraTipoMovimento.Controls.Add(Me.chkFaltas)
        Me.fraTipoMovimento.Controls.Add(Me.chkVinculo)
        Me.fraTipoMovimento.Controls.Add(Me.chkMvtoFuncao)
        Me.fraTipoMovimento.Controls.Add(Me.chkTransferencia)
        Me.fraTipoMovimento.Controls.Add(Me.chkMvtoFxaTempo)
        Me.fraTipoMovimento.Controls.Add(Me.chkEscala)
        Me.fraTipoMovimento.Controls.Add(Me.chkFerias)
        Me.fraTipoMovimento.Controls.Add(Me.chkAfastamento)
        Me.fraTipoMovimento.Controls.Add(Me.chkCedenciaEntidade)
        Me.fraTipoMovimento.Controls.Add(Me.chkDemitidos)
        Me.fraTipoMovimento.Controls.Add(Me.chk13Slr)
        Me.fraTipoMovimento.Controls.Add(Me.chkAgenteNocivo)
        Me.fraTipoMovimento.Controls.Add(Me.chkSalario)
        Me.fraTipoMovimento.Controls.Add(Me.chkAdmissao)
        Me.fraTipoMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTipoMovimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTipoMovimento.Location = New System.Drawing.Point(8, 40)
        Me.fraTipoMovimento.Name = "fraTipoMovimento"
        Me.fraTipoMovimento.Size = New System.Drawing.Size(536, 109)
        Me.fraTipoMovimento.TabIndex = 0
        Me.fraTipoMovimento.TabStop = False
        Me.fraTipoMovimento.Text = "Tipo de Movimentação"
        '
        'chkMvtoVariavel
        '
        Me.chkMvtoVariavel.BackColor = System.Drawing.SystemColors.Control
        Me.chkMvtoVariavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMvtoVariavel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMvtoVariavel.Location = New System.Drawing.Point(300, 90)
        Me.chkMvtoVariavel.Name = "chkMvtoVariavel"
        Me.chkMvtoVariavel.Size = New System.Drawing.Size(125, 18)
        Me.chkMvtoVariavel.TabIndex = 13
        Me.chkMvtoVariavel.Text = "Mvto Variável (&Q)"
        Me.chkMvtoVariavel.UseVisualStyleBackColor = False
        '
        'chkMvtoFixo
        '
        Me.chkMvtoFixo.BackColor = System.Drawing.SystemColors.Control
        Me.chkMvtoFixo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMvtoFixo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMvtoFixo.Location = New System.Drawing.Point(300, 72)
        Me.chkMvtoFixo.Name = "chkMvtoFixo"
        Me.chkMvtoFixo.Size = New System.Drawing.Size(117, 18)
        Me.chkMvtoFixo.TabIndex = 12
        Me.chkMvtoFixo.Text = "Mvto Fi&xo"
        Me.chkMvtoFixo.UseVisualStyleBackColor = False
        '
        'chkCargo
        '
        Me.chkCargo.BackColor = System.Drawing.SystemColors.Control
        Me.chkCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCargo.Location = New System.Drawing.Point(6, 52)
        Me.chkCargo.Name = "chkCargo"
        Me.chkCargo.Size = New System.Drawing.Size(89, 18)
        Me.chkCargo.TabIndex = 2
        Me.chkCargo.Text = "&Cargo"
        Me.chkCargo.UseVisualStyleBackColor = False
        '
        'chkCedenciaLocal
        '
        Me.chkCedenciaLocal.BackColor = System.Drawing.SystemColors.Control
        Me.chkCedenciaLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCedenciaLocal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCedenciaLocal.Location = New System.Drawing.Point(124, 32)
        Me.chkCedenciaLocal.Name = "chkCedenciaLocal"
        Me.chkCedenciaLocal.Size = New System.Drawing.Size(131, 18)
        Me.chkCedenciaLocal.TabIndex = 6
        Me.chkCedenciaLocal.Text = "Cedê&ncia Local"
        Me.chkCedenciaLocal.UseVisualStyleBackColor = False
        '
        'chkFaltas
        '
        Me.chkFaltas.BackColor = System.Drawing.SystemColors.Control
        Me.chkFaltas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFaltas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFaltas.Location = New System.Drawing.Point(300, 32)
        Me.chkFaltas.Name = "chkFaltas"
        Me.chkFaltas.Size = New System.Drawing.Size(117, 18)
        Me.chkFaltas.TabIndex = 10
        Me.chkFaltas.Text = "&Faltas"
        Me.chkFaltas.UseVisualStyleBackColor = False
        '
        'chkVinculo
        '
        Me.chkVinculo.BackColor = System.Drawing.SystemColors.Control
        Me.chkVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVinculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVinculo.Location = New System.Drawing.Point(424, 52)
        Me.chkVinculo.Name = "chkVinculo"
        Me.chkVinculo.Size = New System.Drawing.Size(89, 18)
        Me.chkVinculo.TabIndex = 16
        Me.chkVinculo.Text = "Vínc&ulo"
        Me.chkVinculo.UseVisualStyleBackColor = False
        '
        'chkMvtoFuncao
        '
        Me.chkMvtoFuncao.BackColor = System.Drawing.SystemColors.Control
        Me.chkMvtoFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMvtoFuncao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMvtoFuncao.Location = New System.Drawing.Point(6, 72)
        Me.chkMvtoFuncao.Name = "chkMvtoFuncao"
        Me.chkMvtoFuncao.Size = New System.Drawing.Size(105, 18)
        Me.chkMvtoFuncao.TabIndex = 3
        Me.chkMvtoFuncao.Text = "&Mvto Função"
        Me.chkMvtoFuncao.UseVisualStyleBackColor = False
        '
        'chkTransferencia
        '
        Me.chkTransferencia.BackColor = System.Drawing.SystemColors.Control
        Me.chkTransferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTransferencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTransferencia.Location = New System.Drawing.Point(124, 52)
        Me.chkTransferencia.Name = "chkTransferencia"
        Me.chkTransferencia.Size = New System.Drawing.Size(167, 18)
        Me.chkTransferencia.TabIndex = 7
        Me.chkTransferencia.Text = "T&ransf. Empresa/Filial/Local"
        Me.chkTransferencia.UseVisualStyleBackColor = False
        '
        'chkMvtoFxaTempo
        '
        Me.chkMvtoFxaTempo.BackColor = System.Drawing.SystemColors.Control
        Me.chkMvtoFxaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMvtoFxaTempo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMvtoFxaTempo.Location = New System.Drawing.Point(300, 52)
        Me.chkMvtoFxaTempo.Name = "chkMvtoFxaTempo"
        Me.chkMvtoFxaTempo.Size = New System.Drawing.Size(133, 18)
        Me.chkMvtoFxaTempo.TabIndex = 11
        Me.chkMvtoFxaTempo.Text = "M&vto Tempo Serviço"
        Me.chkMvtoFxaTempo.UseVisualStyleBackColor = False
        '
        'chkEscala
        '
        Me.chkEscala.BackColor = System.Drawing.SystemColors.Control
        Me.chkEscala.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEscala.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEscala.Location = New System.Drawing.Point(424, 72)
        Me.chkEscala.Name = "chkEscala"
        Me.chkEscala.Size = New System.Drawing.Size(109, 18)
        Me.chkEscala.TabIndex = 17
        Me.chkEscala.Text = "Mvto Escala (&W)"
        Me.chkEscala.UseVisualStyleBackColor = False
        '
        'chkFerias
        '
        Me.chkFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFerias.Location = New System.Drawing.Point(424, 32)
        Me.chkFerias.Name = "chkFerias"
        Me.chkFerias.Size = New System.Drawing.Size(109, 18)
        Me.chkFerias.TabIndex = 15
        Me.chkFerias.Text = "&Progr. Férias"
        Me.chkFerias.UseVisualStyleBackColor = False
        '
        'chkAfastamento
        '
        Me.chkAfastamento.BackColor = System.Drawing.SystemColors.Control
        Me.chkAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAfastamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAfastamento.Location = New System.Drawing.Point(300, 14)
        Me.chkAfastamento.Name = "chkAfastamento"
        Me.chkAfastamento.Size = New System.Drawing.Size(117, 18)
        Me.chkAfastamento.TabIndex = 9
        Me.chkAfastamento.Text = "Afastament&o"
        Me.chkAfastamento.UseVisualStyleBackColor = False
        '
        'chkCedenciaEntidade
        '
        Me.chkCedenciaEntidade.BackColor = System.Drawing.SystemColors.Control
        Me.chkCedenciaEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCedenciaEntidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCedenciaEntidade.Location = New System.Drawing.Point(124, 14)
        Me.chkCedenciaEntidade.Name = "chkCedenciaEntidade"
        Me.chkCedenciaEntidade.Size = New System.Drawing.Size(139, 18)
        Me.chkCedenciaEntidade.TabIndex = 5
        Me.chkCedenciaEntidade.Text = "Cedência &Entidade"
        Me.chkCedenciaEntidade.UseVisualStyleBackColor = False
        '
        'chkDemitidos
        '
        Me.chkDemitidos.BackColor = System.Drawing.SystemColors.Control
        Me.chkDemitidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDemitidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDemitidos.Location = New System.Drawing.Point(6, 32)
        Me.chkDemitidos.Name = "chkDemitidos"
        Me.chkDemitidos.Size = New System.Drawing.Size(89, 18)
        Me.chkDemitidos.TabIndex = 1
        Me.chkDemitidos.Text = "&Demissão"
        Me.chkDemitidos.UseVisualStyleBackColor = False
        '
        'chk13Slr
        '
        Me.chk13Slr.BackColor = System.Drawing.SystemColors.Control
        Me.chk13Slr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk13Slr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk13Slr.Location = New System.Drawing.Point(424, 14)
        Me.chk13Slr.Name = "chk13Slr"
        Me.chk13Slr.Size = New System.Drawing.Size(105, 18)
        Me.chk13Slr.TabIndex = 14
        Me.chk13Slr.Text = "Progr. 1&3ºSlr"
        Me.chk13Slr.UseVisualStyleBackColor = False
        '
        'chkAgenteNocivo
        '
        Me.chkAgenteNocivo.BackColor = System.Drawing.SystemColors.Control
        Me.chkAgenteNocivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAgenteNocivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAgenteNocivo.Location = New System.Drawing.Point(124, 72)
        Me.chkAgenteNocivo.Name = "chkAgenteNocivo"
        Me.chkAgenteNocivo.Size = New System.Drawing.Size(117, 18)
        Me.chkAgenteNocivo.TabIndex = 8
        Me.chkAgenteNocivo.Text = "A&gente Nocivo"
        Me.chkAgenteNocivo.UseVisualStyleBackColor = False
        '
        'chkSalario
        '
        Me.chkSalario.BackColor = System.Drawing.SystemColors.Control
        Me.chkSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSalario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSalario.Location = New System.Drawing.Point(6, 90)
        Me.chkSalario.Name = "chkSalario"
        Me.chkSalario.Size = New System.Drawing.Size(169, 18)
        Me.chkSalario.TabIndex = 4
        Me.chkSalario.Text = "Al&t. Salarial Atual/Retroativo"
        Me.chkSalario.UseVisualStyleBackColor = False
        '
        'chkAdmissao
        '
        Me.chkAdmissao.BackColor = System.Drawing.SystemColors.Control
        Me.chkAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAdmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAdmissao.Location = New System.Drawing.Point(6, 14)
        Me.chkAdmissao.Name = "chkAdmissao"
        Me.chkAdmissao.Size = New System.Drawing.Size(89, 18)
        Me.chkAdmissao.TabIndex = 0
        Me.chkAdmissao.Text = "&Admissão"
        Me.chkAdmissao.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton11.AccessKey = "I"
        SuButtonBarButton11.Default = True
        SuButtonBarButton11.Text = "Imprime"
        SuButtonBarButton12.AccessKey = "S"
        SuButtonBarButton12.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton12.Text = "Seleciona"
        SuButtonBarButton13.AccessKey = "L"
        SuButtonBarButton13.CausesValidation = False
        SuButtonBarButton13.Default = True
        SuButtonBarButton13.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton11)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton12)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton13)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(551, 39)
        Me.sbbButtonBar.TabIndex = 32
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.ssNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(108, 464)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssPictureBackgroundCentered
        Me.pnlAviso.Size = New System.Drawing.Size(291, 21)
        Me.pnlAviso.TabIndex = 74
        Me.pnlAviso.Text = "Aguarde... Processando a consulta."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'fraVerbas
        '
        Me.fraVerbas.BackColor = System.Drawing.SystemColors.Control
        Me.fraVerbas.Controls.Add(Me.chkMovFInicio)
        Me.fraVerbas.Controls.Add(Me.Frame2)
        Me.fraVerbas.Controls.Add(Me.Frame1)
        Me.fraVerbas.Controls.Add(Me.trgVerbas)
        Me.fraVerbas.Controls.Add(Me.trgVerbas1)
        Me.fraVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVerbas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVerbas.Location = New System.Drawing.Point(72, 328)
        Me.fraVerbas.Name = "fraVerbas"
        Me.fraVerbas.Size = New System.Drawing.Size(529, 179)
        Me.fraVerbas.TabIndex = 25
        Me.fraVerbas.TabStop = False
        Me.fraVerbas.Visible = False
        '
        'chkMovFInicio
        '
        Me.chkMovFInicio.BackColor = System.Drawing.SystemColors.Control
        Me.chkMovFInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMovFInicio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMovFInicio.Location = New System.Drawing.Point(4, 160)
        Me.chkMovFInicio.Name = "chkMovFInicio"
        Me.chkMovFInicio.Size = New System.Drawing.Size(161, 18)
        Me.chkMovFInicio.TabIndex = 26
        Me.chkMovFInicio.Text = "Somente Iniciados no Mês"
        Me.chkMovFInicio.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.optSeleciona)
        Me.Frame2.Controls.Add(Me.optTodas)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(4, 8)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(261, 33)
        Me.Frame2.TabIndex = 45
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Movimento Fixo:"
        '
        'optSeleciona
        '
        Me.optSeleciona.BackColor = System.Drawing.SystemColors.Control
        Me.optSeleciona.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSeleciona.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSeleciona.Location = New System.Drawing.Point(130, 16)
        Me.optSeleciona.Name = "optSeleciona"
        Me.optSeleciona.Size = New System.Drawing.Size(133, 18)
        Me.optSeleciona.TabIndex = 24
        Me.optSeleciona.Text = "Selecionar Verbas"
        Me.optSeleciona.UseVisualStyleBackColor = False
        '
        'optTodas
        '
        Me.optTodas.BackColor = System.Drawing.SystemColors.Control
        Me.optTodas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTodas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTodas.Location = New System.Drawing.Point(4, 16)
        Me.optTodas.Name = "optTodas"
        Me.optTodas.Size = New System.Drawing.Size(127, 18)
        Me.optTodas.TabIndex = 23
        Me.optTodas.Text = "Todas as Verbas"
        Me.optTodas.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.optTodas1)
        Me.Frame1.Controls.Add(Me.optSeleciona1)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(268, 10)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(257, 33)
        Me.Frame1.TabIndex = 27
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Movimento Variável:"
        '
        'optTodas1
        '
        Me.optTodas1.BackColor = System.Drawing.SystemColors.Control
        Me.optTodas1.Checked = True
        Me.optTodas1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTodas1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTodas1.Location = New System.Drawing.Point(4, 16)
        Me.optTodas1.Name = "optTodas1"
        Me.optTodas1.Size = New System.Drawing.Size(127, 18)
        Me.optTodas1.TabIndex = 27
        Me.optTodas1.TabStop = True
        Me.optTodas1.Text = "Todas as Verbas"
        Me.optTodas1.UseVisualStyleBackColor = False
        '
        'optSeleciona1
        '
        Me.optSeleciona1.BackColor = System.Drawing.SystemColors.Control
        Me.optSeleciona1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSeleciona1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSeleciona1.Location = New System.Drawing.Point(130, 16)
        Me.optSeleciona1.Name = "optSeleciona1"
        Me.optSeleciona1.Size = New System.Drawing.Size(133, 18)
        Me.optSeleciona1.TabIndex = 28
        Me.optSeleciona1.Text = "Selecionar Verbas"
        Me.optSeleciona1.UseVisualStyleBackColor = False
        '
        'trgVerbas
        '
        Me.trgVerbas.AutoRedraw = True
        Me.trgVerbas.Editable = True
        Me.trgVerbas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas.KeyPreview = True
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.numeric
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Verba"
        SuGridColumn2.LeaveIfEmpty = True
        SuGridColumn2.LeaveIfZero = True
        SuGridColumn2.Length = 4
        SuGridColumn2.Mask = "####"
        SuGridColumn2.Required = True
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Never
        SuGridVListItem4.Data = "N"
        SuGridVListItem4.Text = "N 4"
        SuGridVListItem5.Data = "O"
        SuGridVListItem5.Text = "O"
        SuGridVListItem6.Data = "S"
        SuGridVListItem6.Text = "S"
        SuGridColumn2.VList.Add(SuGridVListItem4)
        SuGridColumn2.VList.Add(SuGridVListItem5)
        SuGridColumn2.VList.Add(SuGridVListItem6)
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 8
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn3.Header = "Descrição"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn3.Length = 25
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Never
        SuGridVListItem7.Data = "A"
        SuGridVListItem7.Text = "A"
        SuGridColumn3.VList.Add(SuGridVListItem7)
        SuGridColumn3.VListDefault = 1
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 24
        SuGridColumn3.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn2)
        SuGridLayout2.Columns.Add(SuGridColumn3)
        Me.trgVerbas.Layouts.Add(SuGridLayout2)
        Me.trgVerbas.LineInsertType = SUControls.SUGridLineInsertType.Allow
        Me.trgVerbas.Location = New System.Drawing.Point(4, 46)
        Me.trgVerbas.Name = "trgVerbas"
        Me.trgVerbas.RemoveEmptyRowOnExit = True
        Me.trgVerbas.Size = New System.Drawing.Size(261, 106)
        Me.trgVerbas.TabIndex = 25
        '
        'trgVerbas1
        '
        Me.trgVerbas1.AutoRedraw = True
        Me.trgVerbas1.Editable = True
        Me.trgVerbas1.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerbas1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas1.KeyPreview = True
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.numeric
        SuGridColumn4.Editable = True
        SuGridColumn4.Header = "Verba"
        SuGridColumn4.LeaveIfEmpty = True
        SuGridColumn4.LeaveIfZero = True
        SuGridColumn4.Length = 4
        SuGridColumn4.Mask = "####"
        SuGridColumn4.Required = True
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.Never
        SuGridVListItem8.Data = "N"
        SuGridVListItem8.Text = "N 4"
        SuGridVListItem9.Data = "O"
        SuGridVListItem9.Text = "O"
        SuGridVListItem10.Data = "S"
        SuGridVListItem10.Text = "S"
        SuGridColumn4.VList.Add(SuGridVListItem8)
        SuGridColumn4.VList.Add(SuGridVListItem9)
        SuGridColumn4.VList.Add(SuGridVListItem10)
        SuGridColumn4.VListDefault = 1
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 8
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn5.Header = "Descrição"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn5.Length = 25
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.Never
        SuGridVListItem11.Data = "A"
        SuGridVListItem11.Text = "A"
        SuGridColumn5.VList.Add(SuGridVListItem11)
        SuGridColumn5.VListDefault = 1
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 24
        SuGridColumn5.ZeroIsValid = False
        SuGridLayout3.Columns.Add(SuGridColumn4)
        SuGridLayout3.Columns.Add(SuGridColumn5)
        Me.trgVerbas1.Layouts.Add(SuGridLayout3)
        Me.trgVerbas1.LineInsertType = SUControls.SUGridLineInsertType.Allow
        Me.trgVerbas1.Location = New System.Drawing.Point(268, 46)
        Me.trgVerbas1.Name = "trgVerbas1"
        Me.trgVerbas1.RemoveEmptyRowOnExit = True
        Me.trgVerbas1.Size = New System.Drawing.Size(257, 106)
        Me.trgVerbas1.TabIndex = 75
        '
        'fraAdmitidos
        '
        Me.fraAdmitidos.BackColor = System.Drawing.SystemColors.Control
        Me.fraAdmitidos.Controls.Add(Me.lstMotivoAdmissao)
        Me.fraAdmitidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAdmitidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAdmitidos.Location = New System.Drawing.Point(48, 288)
        Me.fraAdmitidos.Name = "fraAdmitidos"
        Me.fraAdmitidos.Size = New System.Drawing.Size(529, 184)
        Me.fraAdmitidos.TabIndex = 35
        Me.fraAdmitidos.TabStop = False
        Me.fraAdmitidos.Text = "Tipo de Admissão"
        '
        'lstMotivoAdmissao
        '
        Me.lstMotivoAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstMotivoAdmissao.Location = New System.Drawing.Point(77, 40)
        Me.lstMotivoAdmissao.Name = "lstMotivoAdmissao"
        Me.lstMotivoAdmissao.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstMotivoAdmissao.Size = New System.Drawing.Size(341, 121)
        Me.lstMotivoAdmissao.TabIndex = 36
        '
        'fraDemitidos
        '
        Me.fraDemitidos.BackColor = System.Drawing.SystemColors.Control
        Me.fraDemitidos.Controls.Add(Me.lstMotivoDemissao)
        Me.fraDemitidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDemitidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDemitidos.Location = New System.Drawing.Point(32, 272)
        Me.fraDemitidos.Name = "fraDemitidos"
        Me.fraDemitidos.Size = New System.Drawing.Size(529, 170)
        Me.fraDemitidos.TabIndex = 37
        Me.fraDemitidos.TabStop = False
        Me.fraDemitidos.Text = "Tipo de Desligamento"
        '
        'lstMotivoDemissao
        '
        Me.lstMotivoDemissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstMotivoDemissao.Location = New System.Drawing.Point(76, 34)
        Me.lstMotivoDemissao.Name = "lstMotivoDemissao"
        Me.lstMotivoDemissao.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstMotivoDemissao.Size = New System.Drawing.Size(341, 121)
        Me.lstMotivoDemissao.TabIndex = 38
        '
        'fraFaltas
        '
        Me.fraFaltas.BackColor = System.Drawing.SystemColors.Control
        Me.fraFaltas.Controls.Add(Me.lstFaltas)
        Me.fraFaltas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFaltas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFaltas.Location = New System.Drawing.Point(18, 248)
        Me.fraFaltas.Name = "fraFaltas"
        Me.fraFaltas.Size = New System.Drawing.Size(529, 176)
        Me.fraFaltas.TabIndex = 48
        Me.fraFaltas.TabStop = False
        Me.fraFaltas.Text = "Tipo de Falta"
        Me.fraFaltas.Visible = False
        '
        'lstFaltas
        '
        Me.lstFaltas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstFaltas.Location = New System.Drawing.Point(80, 18)
        Me.lstFaltas.Name = "lstFaltas"
        Me.lstFaltas.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstFaltas.Size = New System.Drawing.Size(341, 121)
        Me.lstFaltas.TabIndex = 49
        '
        'fraCedencia
        '
        Me.fraCedencia.BackColor = System.Drawing.SystemColors.Control
        Me.fraCedencia.Controls.Add(Me.fraOpcoes)
        Me.fraCedencia.Controls.Add(Me.lstMotivoCedencia)
        Me.fraCedencia.Controls.Add(Me.lstEntidades)
        Me.fraCedencia.Controls.Add(Me.fraPagto)
        Me.fraCedencia.Controls.Add(Me.fraCedenciaRecebido)
        Me.fraCedencia.Controls.Add(Me.lblMotivoCedencia)
        Me.fraCedencia.Controls.Add(Me.lblEntidade)
        Me.fraCedencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCedencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCedencia.Location = New System.Drawing.Point(8, 232)
        Me.fraCedencia.Name = "fraCedencia"
        Me.fraCedencia.Size = New System.Drawing.Size(529, 213)
        Me.fraCedencia.TabIndex = 76
        Me.fraCedencia.TabStop = False
        '
        'fraOpcoes
        '
        Me.fraOpcoes.BackColor = System.Drawing.SystemColors.Control
        Me.fraOpcoes.Controls.Add(Me.chkImpObs)
        Me.fraOpcoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOpcoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOpcoes.Location = New System.Drawing.Point(10, 160)
        Me.fraOpcoes.Name = "fraOpcoes"
        Me.fraOpcoes.Size = New System.Drawing.Size(225, 45)
        Me.fraOpcoes.TabIndex = 85
        Me.fraOpcoes.TabStop = False
        Me.fraOpcoes.Text = "Opções"
        '
        'chkImpObs
        '
        Me.chkImpObs.BackColor = System.Drawing.SystemColors.Control
        Me.chkImpObs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImpObs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImpObs.Location = New System.Drawing.Point(14, 20)
        Me.chkImpObs.Name = "chkImpObs"
        Me.chkImpObs.Size = New System.Drawing.Size(131, 18)
        Me.chkImpObs.TabIndex = 86
        Me.chkImpObs.Text = "Imprimir observação"
        Me.chkImpObs.UseVisualStyleBackColor = False
        '
        'lstMotivoCedencia
        '
        Me.lstMotivoCedencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstMotivoCedencia.Location = New System.Drawing.Point(244, 98)
        Me.lstMotivoCedencia.Name = "lstMotivoCedencia"
        Me.lstMotivoCedencia.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstMotivoCedencia.Size = New System.Drawing.Size(249, 56)
        Me.lstMotivoCedencia.TabIndex = 84
        '
        'lstEntidades
        '
        Me.lstEntidades.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstEntidades.Location = New System.Drawing.Point(244, 22)
        Me.lstEntidades.Name = "lstEntidades"
        Me.lstEntidades.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstEntidades.Size = New System.Drawing.Size(249, 56)
        Me.lstEntidades.TabIndex = 83
        '
        'fraPagto
        '
        Me.fraPagto.BackColor = System.Drawing.SystemColors.Control
        Me.fraPagto.Controls.Add(Me.chkOnusEmpresa)
        Me.fraPagto.Controls.Add(Me.chkOnusEntidade)
        Me.fraPagto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPagto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPagto.Location = New System.Drawing.Point(10, 92)
        Me.fraPagto.Name = "fraPagto"
        Me.fraPagto.Size = New System.Drawing.Size(225, 61)
        Me.fraPagto.TabIndex = 80
        Me.fraPagto.TabStop = False
        Me.fraPagto.Text = "Ônus"
        '
        'chkOnusEmpresa
        '
        Me.chkOnusEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.chkOnusEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOnusEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOnusEmpresa.Location = New System.Drawing.Point(112, 20)
        Me.chkOnusEmpresa.Name = "chkOnusEmpresa"
        Me.chkOnusEmpresa.Size = New System.Drawing.Size(79, 18)
        Me.chkOnusEmpresa.TabIndex = 82
        Me.chkOnusEmpresa.Text = "Empresa"
        Me.chkOnusEmpresa.UseVisualStyleBackColor = False
        '
        'chkOnusEntidade
        '
        Me.chkOnusEntidade.BackColor = System.Drawing.SystemColors.Control
        Me.chkOnusEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOnusEntidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOnusEntidade.Location = New System.Drawing.Point(14, 20)
        Me.chkOnusEntidade.Name = "chkOnusEntidade"
        Me.chkOnusEntidade.Size = New System.Drawing.Size(77, 18)
        Me.chkOnusEntidade.TabIndex = 81
        Me.chkOnusEntidade.Text = "Entidade"
        Me.chkOnusEntidade.UseVisualStyleBackColor = False
        '
        'fraCedenciaRecebido
        '
        Me.fraCedenciaRecebido.BackColor = System.Drawing.SystemColors.Control
        Me.fraCedenciaRecebido.Controls.Add(Me.chkCedido)
        Me.fraCedenciaRecebido.Controls.Add(Me.chkRecebido)
        Me.fraCedenciaRecebido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCedenciaRecebido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCedenciaRecebido.Location = New System.Drawing.Point(10, 16)
        Me.fraCedenciaRecebido.Name = "fraCedenciaRecebido"
        Me.fraCedenciaRecebido.Size = New System.Drawing.Size(225, 61)
        Me.fraCedenciaRecebido.TabIndex = 77
        Me.fraCedenciaRecebido.TabStop = False
        Me.fraCedenciaRecebido.Text = "Cedência"
        '
        'chkCedido
        '
        Me.chkCedido.BackColor = System.Drawing.SystemColors.Control
        Me.chkCedido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCedido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCedido.Location = New System.Drawing.Point(14, 20)
        Me.chkCedido.Name = "chkCedido"
        Me.chkCedido.Size = New System.Drawing.Size(75, 18)
        Me.chkCedido.TabIndex = 79
        Me.chkCedido.Text = "Cedido"
        Me.chkCedido.UseVisualStyleBackColor = False
        '
        'chkRecebido
        '
        Me.chkRecebido.BackColor = System.Drawing.SystemColors.Control
        Me.chkRecebido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRecebido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRecebido.Location = New System.Drawing.Point(114, 20)
        Me.chkRecebido.Name = "chkRecebido"
        Me.chkRecebido.Size = New System.Drawing.Size(77, 18)
        Me.chkRecebido.TabIndex = 78
        Me.chkRecebido.Text = "Recebido"
        Me.chkRecebido.UseVisualStyleBackColor = False
        '
        'lblMotivoCedencia
        '
        Me.lblMotivoCedencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblMotivoCedencia.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblMotivoCedencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMotivoCedencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMotivoCedencia.Location = New System.Drawing.Point(244, 82)
        Me.lblMotivoCedencia.Name = "lblMotivoCedencia"
        Me.lblMotivoCedencia.Size = New System.Drawing.Size(61, 13)
        Me.lblMotivoCedencia.TabIndex = 88
        Me.lblMotivoCedencia.Text = "Motivos"
        '
        'lblEntidade
        '
        Me.lblEntidade.BackColor = System.Drawing.SystemColors.Control
        Me.lblEntidade.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEntidade.Location = New System.Drawing.Point(244, 4)
        Me.lblEntidade.Name = "lblEntidade"
        Me.lblEntidade.Size = New System.Drawing.Size(61, 13)
        Me.lblEntidade.TabIndex = 87
        Me.lblEntidade.Text = "Entidades"
        '
        'fraAfastamento
        '
        Me.fraAfastamento.BackColor = System.Drawing.SystemColors.Control
        Me.fraAfastamento.Controls.Add(Me.chkImprimeAfastamentoCID)
        Me.fraAfastamento.Controls.Add(Me.chkImpSalBase)
        Me.fraAfastamento.Controls.Add(Me.optDtLancamento)
        Me.fraAfastamento.Controls.Add(Me.optDtAfastamento)
        Me.fraAfastamento.Controls.Add(Me.chkAfastInicio)
        Me.fraAfastamento.Controls.Add(Me.chkSemRetorno)
        Me.fraAfastamento.Controls.Add(Me.lstAfastamento)
        Me.fraAfastamento.Controls.Add(Me.trgCID)
        Me.fraAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAfastamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAfastamento.Location = New System.Drawing.Point(0, 216)
        Me.fraAfastamento.Name = "fraAfastamento"
        Me.fraAfastamento.Size = New System.Drawing.Size(529, 261)
        Me.fraAfastamento.TabIndex = 31
        Me.fraAfastamento.TabStop = False
        Me.fraAfastamento.Text = "Tipo de Afastamento"
        Me.fraAfastamento.Visible = False
        '
        'chkImprimeAfastamentoCID
        '
        Me.chkImprimeAfastamentoCID.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeAfastamentoCID.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkImprimeAfastamentoCID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeAfastamentoCID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeAfastamentoCID.Location = New System.Drawing.Point(13, 176)
        Me.chkImprimeAfastamentoCID.Name = "chkImprimeAfastamentoCID"
        Me.chkImprimeAfastamentoCID.Size = New System.Drawing.Size(169, 18)
        Me.chkImprimeAfastamentoCID.TabIndex = 70
        Me.chkImprimeAfastamentoCID.Text = "Imprimir Afastamento CID (&Z)"
        Me.chkImprimeAfastamentoCID.UseVisualStyleBackColor = False
        '
        'chkImpSalBase
        '
        Me.chkImpSalBase.BackColor = System.Drawing.SystemColors.Control
        Me.chkImpSalBase.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkImpSalBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImpSalBase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImpSalBase.Location = New System.Drawing.Point(13, 157)
        Me.chkImpSalBase.Name = "chkImpSalBase"
        Me.chkImpSalBase.Size = New System.Drawing.Size(169, 18)
        Me.chkImpSalBase.TabIndex = 31
        Me.chkImpSalBase.Text = "Imprimir Salário Base"
        Me.chkImpSalBase.UseVisualStyleBackColor = False
        '
        'optDtLancamento
        '
        Me.optDtLancamento.BackColor = System.Drawing.SystemColors.Control
        Me.optDtLancamento.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optDtLancamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDtLancamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDtLancamento.Location = New System.Drawing.Point(32, 70)
        Me.optDtLancamento.Name = "optDtLancamento"
        Me.optDtLancamento.Size = New System.Drawing.Size(143, 18)
        Me.optDtLancamento.TabIndex = 65
        Me.optDtLancamento.Text = "Data de Lançamento"
        Me.optDtLancamento.UseVisualStyleBackColor = False
        '
        'optDtAfastamento
        '
        Me.optDtAfastamento.BackColor = System.Drawing.SystemColors.Control
        Me.optDtAfastamento.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optDtAfastamento.Checked = True
        Me.optDtAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDtAfastamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDtAfastamento.Location = New System.Drawing.Point(32, 48)
        Me.optDtAfastamento.Name = "optDtAfastamento"
        Me.optDtAfastamento.Size = New System.Drawing.Size(143, 18)
        Me.optDtAfastamento.TabIndex = 64
        Me.optDtAfastamento.TabStop = True
        Me.optDtAfastamento.Text = "Data de Afastamento"
        Me.optDtAfastamento.UseVisualStyleBackColor = False
        '
        'chkAfastInicio
        '
        Me.chkAfastInicio.BackColor = System.Drawing.SystemColors.Control
        Me.chkAfastInicio.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAfastInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAfastInicio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAfastInicio.Location = New System.Drawing.Point(13, 137)
        Me.chkAfastInicio.Name = "chkAfastInicio"
        Me.chkAfastInicio.Size = New System.Drawing.Size(169, 18)
        Me.chkAfastInicio.TabIndex = 67
        Me.chkAfastInicio.Text = "Somente iniciados no mês"
        Me.chkAfastInicio.UseVisualStyleBackColor = False
        '
        'chkSemRetorno
        '
        Me.chkSemRetorno.BackColor = System.Drawing.SystemColors.Control
        Me.chkSemRetorno.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSemRetorno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSemRetorno.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSemRetorno.Location = New System.Drawing.Point(13, 119)
        Me.chkSemRetorno.Name = "chkSemRetorno"
        Me.chkSemRetorno.Size = New System.Drawing.Size(169, 18)
        Me.chkSemRetorno.TabIndex = 66
        Me.chkSemRetorno.Text = "Somente sem retorno"
        Me.chkSemRetorno.UseVisualStyleBackColor = False
        '
        'lstAfastamento
        '
        Me.lstAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstAfastamento.Location = New System.Drawing.Point(208, 40)
        Me.lstAfastamento.Name = "lstAfastamento"
        Me.lstAfastamento.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstAfastamento.Size = New System.Drawing.Size(313, 108)
        Me.lstAfastamento.TabIndex = 69
        '
        'trgCID
        '
        Me.trgCID.AutoRedraw = True
        Me.trgCID.Editable = True
        Me.trgCID.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgCID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgCID.KeyPreview = True
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn6.Editable = True
        SuGridColumn6.Header = "CID"
        SuGridColumn6.HelpButton = True
        SuGridColumn6.LeaveIfEmpty = True
        SuGridColumn6.Length = 10
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.Never
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 8
        SuGridColumn6.ZeroIsValid = False
        SuGridLayout4.Columns.Add(SuGridColumn6)
        Me.trgCID.Layouts.Add(SuGridLayout4)
        Me.trgCID.LineInsertType = SUControls.SUGridLineInsertType.Allow
        Me.trgCID.Location = New System.Drawing.Point(208, 152)
        Me.trgCID.Name = "trgCID"
        Me.trgCID.RemoveEmptyRowOnExit = True
        Me.trgCID.Size = New System.Drawing.Size(99, 70)
        Me.trgCID.TabIndex = 71
        Me.trgCID.Tag = "0"
        '
        'fraFaixaTempo
        '
        Me.fraFaixaTempo.BackColor = System.Drawing.SystemColors.Control
        Me.fraFaixaTempo.Controls.Add(Me.cboPeriodosFaixa)
        Me.fraFaixaTempo.Controls.Add(Me.chkImprimePeriodos)
        Me.fraFaixaTempo.Controls.Add(Me.mskdtAteSuspenso)
        Me.fraFaixaTempo.Controls.Add(Me.mskdtDeSuspenso)
        Me.fraFaixaTempo.Controls.Add(Me.mskdtAteAberto)
        Me.fraFaixaTempo.Controls.Add(Me.mskdtDeAberto)
        Me.fraFaixaTempo.Controls.Add(Me.mskdtDeFechado)
        Me.fraFaixaTempo.Controls.Add(Me.mskdtAteFechado)
        Me.fraFaixaTempo.Controls.Add(Me.mskdtDePagtoLiberado)
        Me.fraFaixaTempo.Controls.Add(Me.mskdtAtePagtoLiberado)
        Me.fraFaixaTempo.Controls.Add(Me.chkFechadoSemPort)
        Me.fraFaixaTempo.Controls.Add(Me.chkPerdido)
        Me.fraFaixaTempo.Controls.Add(Me.chkAberto)
        Me.fraFaixaTempo.Controls.Add(Me.chkLiberadoPgto)
        Me.fraFaixaTempo.Controls.Add(Me.lstFaixaTempo)
        Me.fraFaixaTempo.Controls.Add(Me.lblComum_005)
        Me.fraFaixaTempo.Controls.Add(Me.Label2)
        Me.fraFaixaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFaixaTempo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFaixaTempo.Location = New System.Drawing.Point(0, 224)
        Me.fraFaixaTempo.Name = "fraFaixaTempo"
        Me.fraFaixaTempo.Size = New System.Drawing.Size(529, 186)
        Me.fraFaixaTempo.TabIndex = 29
        Me.fraFaixaTempo.TabStop = False
        Me.fraFaixaTempo.Text = "Faixa de Tempo"
        Me.fraFaixaTempo.Visible = False
        '
        'cboPeriodosFaixa
        '
        Me.cboPeriodosFaixa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPeriodosFaixa.Enabled = False
        Me.cboPeriodosFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPeriodosFaixa.Location = New System.Drawing.Point(402, 92)
        Me.cboPeriodosFaixa.Name = "cboPeriodosFaixa"
        Me.cboPeriodosFaixa.Size = New System.Drawing.Size(123, 21)
        Me.cboPeriodosFaixa.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboPeriodosFaixa.TabIndex = 54
        '
        'chkImprimePeriodos
        '
        Me.chkImprimePeriodos.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimePeriodos.Checked = True
        Me.chkImprimePeriodos.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkImprimePeriodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimePeriodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimePeriodos.Location = New System.Drawing.Point(326, 20)
        Me.chkImprimePeriodos.Name = "chkImprimePeriodos"
        Me.chkImprimePeriodos.Size = New System.Drawing.Size(125, 18)
        Me.chkImprimePeriodos.TabIndex = 29
        Me.chkImprimePeriodos.Text = "Imprime Períodos"
        Me.chkImprimePeriodos.UseVisualStyleBackColor = False
        '
        'mskdtAteSuspenso
        '
        Me.mskdtAteSuspenso.Caption = "Até:"
        Me.mskdtAteSuspenso.ConsiderNullAsZero = False
        Me.mskdtAteSuspenso.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskdtAteSuspenso.Enabled = False
        Me.mskdtAteSuspenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAteSuspenso.KeyPreview = True
        Me.mskdtAteSuspenso.Location = New System.Drawing.Point(307, 158)
        Me.mskdtAteSuspenso.Mask = "MM/YYYY"
        Me.mskdtAteSuspenso.Name = "mskdtAteSuspenso"
        Me.mskdtAteSuspenso.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskdtAteSuspenso.Size = New System.Drawing.Size(88, 20)
        Me.mskdtAteSuspenso.TabIndex = 63
        '
        'mskdtDeSuspenso
        '
        Me.mskdtDeSuspenso.Caption = "Suspensão  De:"
        Me.mskdtDeSuspenso.ConsiderNullAsZero = False
        Me.mskdtDeSuspenso.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskdtDeSuspenso.Enabled = False
        Me.mskdtDeSuspenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtDeSuspenso.KeyPreview = True
        Me.mskdtDeSuspenso.Location = New System.Drawing.Point(153, 158)
        Me.mskdtDeSuspenso.Mask = "MM/YYYY"
        Me.mskdtDeSuspenso.Name = "mskdtDeSuspenso"
        Me.mskdtDeSuspenso.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskdtDeSuspenso.Size = New System.Drawing.Size(144, 20)
        Me.mskdtDeSuspenso.TabIndex = 62
        '
        'mskdtAteAberto
        '
        Me.mskdtAteAberto.Caption = "Até:"
        Me.mskdtAteAberto.ConsiderNullAsZero = False
        Me.mskdtAteAberto.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskdtAteAberto.Enabled = False
        Me.mskdtAteAberto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAteAberto.KeyPreview = True
        Me.mskdtAteAberto.Location = New System.Drawing.Point(307, 136)
        Me.mskdtAteAberto.Mask = "MM/YYYY"
        Me.mskdtAteAberto.Name = "mskdtAteAberto"
        Me.mskdtAteAberto.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskdtAteAberto.Size = New System.Drawing.Size(88, 20)
        Me.mskdtAteAberto.TabIndex = 60
        '
        'mskdtDeAberto
        '
        Me.mskdtDeAberto.Caption = "Fechamento  De:"
        Me.mskdtDeAberto.ConsiderNullAsZero = False
        Me.mskdtDeAberto.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskdtDeAberto.Enabled = False
        Me.mskdtDeAberto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtDeAberto.KeyPreview = True
        Me.mskdtDeAberto.Location = New System.Drawing.Point(145, 136)
        Me.mskdtDeAberto.Mask = "MM/YYYY"
        Me.mskdtDeAberto.Name = "mskdtDeAberto"
        Me.mskdtDeAberto.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskdtDeAberto.Size = New System.Drawing.Size(152, 20)
        Me.mskdtDeAberto.TabIndex = 59
        '
        'mskdtDeFechado
        '
        Me.mskdtDeFechado.Caption = "Fechamento  De:"
        Me.mskdtDeFechado.ConsiderNullAsZero = False
        Me.mskdtDeFechado.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskdtDeFechado.Enabled = False
        Me.mskdtDeFechado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtDeFechado.KeyPreview = True
        Me.mskdtDeFechado.Location = New System.Drawing.Point(145, 114)
        Me.mskdtDeFechado.Mask = "MM/YYYY"
        Me.mskdtDeFechado.Name = "mskdtDeFechado"
        Me.mskdtDeFechado.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskdtDeFechado.Size = New System.Drawing.Size(152, 20)
        Me.mskdtDeFechado.TabIndex = 56
        '
        'mskdtAteFechado
        '
        Me.mskdtAteFechado.Caption = "Até:"
        Me.mskdtAteFechado.ConsiderNullAsZero = False
        Me.mskdtAteFechado.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskdtAteFechado.Enabled = False
        Me.mskdtAteFechado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAteFechado.KeyPreview = True
        Me.mskdtAteFechado.Location = New System.Drawing.Point(307, 114)
        Me.mskdtAteFechado.Mask = "MM/YYYY"
        Me.mskdtAteFechado.Name = "mskdtAteFechado"
        Me.mskdtAteFechado.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskdtAteFechado.Size = New System.Drawing.Size(88, 20)
        Me.mskdtAteFechado.TabIndex = 57
        '
        'mskdtDePagtoLiberado
        '
        Me.mskdtDePagtoLiberado.Caption = "Pagamento  De:"
        Me.mskdtDePagtoLiberado.ConsiderNullAsZero = False
        Me.mskdtDePagtoLiberado.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskdtDePagtoLiberado.Enabled = False
        Me.mskdtDePagtoLiberado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtDePagtoLiberado.KeyPreview = True
        Me.mskdtDePagtoLiberado.Location = New System.Drawing.Point(149, 92)
        Me.mskdtDePagtoLiberado.Mask = "MM/YYYY"
        Me.mskdtDePagtoLiberado.Name = "mskdtDePagtoLiberado"
        Me.mskdtDePagtoLiberado.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskdtDePagtoLiberado.Size = New System.Drawing.Size(147, 20)
        Me.mskdtDePagtoLiberado.TabIndex = 52
        '
        'mskdtAtePagtoLiberado
        '
        Me.mskdtAtePagtoLiberado.Caption = "Até:"
        Me.mskdtAtePagtoLiberado.ConsiderNullAsZero = False
        Me.mskdtAtePagtoLiberado.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskdtAtePagtoLiberado.Enabled = False
        Me.mskdtAtePagtoLiberado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAtePagtoLiberado.KeyPreview = True
        Me.mskdtAtePagtoLiberado.Location = New System.Drawing.Point(307, 92)
        Me.mskdtAtePagtoLiberado.Mask = "MM/YYYY"
        Me.mskdtAtePagtoLiberado.Name = "mskdtAtePagtoLiberado"
        Me.mskdtAtePagtoLiberado.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskdtAtePagtoLiberado.Size = New System.Drawing.Size(88, 20)
        Me.mskdtAtePagtoLiberado.TabIndex = 53
        '
        'chkFechadoSemPort
        '
        Me.chkFechadoSemPort.BackColor = System.Drawing.SystemColors.Control
        Me.chkFechadoSemPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFechadoSemPort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFechadoSemPort.Location = New System.Drawing.Point(6, 116)
        Me.chkFechadoSemPort.Name = "chkFechadoSemPort"
        Me.chkFechadoSemPort.Size = New System.Drawing.Size(147, 18)
        Me.chkFechadoSemPort.TabIndex = 55
        Me.chkFechadoSemPort.Text = "Fechado Sem Portaria"
        Me.chkFechadoSemPort.UseVisualStyleBackColor = False
        '
        'chkPerdido
        '
        Me.chkPerdido.BackColor = System.Drawing.SystemColors.Control
        Me.chkPerdido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPerdido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPerdido.Location = New System.Drawing.Point(6, 160)
        Me.chkPerdido.Name = "chkPerdido"
        Me.chkPerdido.Size = New System.Drawing.Size(131, 18)
        Me.chkPerdido.TabIndex = 61
        Me.chkPerdido.Text = "Perdido/Suspenso"
        Me.chkPerdido.UseVisualStyleBackColor = False
        '
        'chkAberto
        '
        Me.chkAberto.BackColor = System.Drawing.SystemColors.Control
        Me.chkAberto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAberto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAberto.Location = New System.Drawing.Point(6, 138)
        Me.chkAberto.Name = "chkAberto"
        Me.chkAberto.Size = New System.Drawing.Size(131, 18)
        Me.chkAberto.TabIndex = 58
        Me.chkAberto.Text = "Aberto"
        Me.chkAberto.UseVisualStyleBackColor = False
        '
        'chkLiberadoPgto
        '
        Me.chkLiberadoPgto.BackColor = System.Drawing.SystemColors.Control
        Me.chkLiberadoPgto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLiberadoPgto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLiberadoPgto.Location = New System.Drawing.Point(6, 92)
        Me.chkLiberadoPgto.Name = "chkLiberadoPgto"
        Me.chkLiberadoPgto.Size = New System.Drawing.Size(155, 18)
        Me.chkLiberadoPgto.TabIndex = 51
        Me.chkLiberadoPgto.Text = "Liberado para Pagamento"
        Me.chkLiberadoPgto.UseVisualStyleBackColor = False
        '
        'lstFaixaTempo
        '
        Me.lstFaixaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstFaixaTempo.Location = New System.Drawing.Point(6, 22)
        Me.lstFaixaTempo.Name = "lstFaixaTempo"
        Me.lstFaixaTempo.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstFaixaTempo.Size = New System.Drawing.Size(309, 56)
        Me.lstFaixaTempo.TabIndex = 50
        '
        'lblComum_005
        '
        Me.lblComum_005.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_005.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_005.Location = New System.Drawing.Point(402, 74)
        Me.lblComum_005.Name = "lblComum_005"
        Me.lblComum_005.Size = New System.Drawing.Size(105, 17)
        Me.lblComum_005.TabIndex = 30
        Me.lblComum_005.Text = "Períodos Adquiridos:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(324, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(197, 29)
        Me.Label2.TabIndex = 72
        Me.Label2.Text = "OBS: Para selecionar todos os períodos da opção, não informe data (De/Até) :"
        '
        'fraAltSalarial
        '
        Me.fraAltSalarial.BackColor = System.Drawing.SystemColors.Control
        Me.fraAltSalarial.Controls.Add(Me.chkAtual)
        Me.fraAltSalarial.Controls.Add(Me.chkRetroativo)
        Me.fraAltSalarial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAltSalarial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAltSalarial.Location = New System.Drawing.Point(64, 312)
        Me.fraAltSalarial.Name = "fraAltSalarial"
        Me.fraAltSalarial.Size = New System.Drawing.Size(529, 161)
        Me.fraAltSalarial.TabIndex = 41
        Me.fraAltSalarial.TabStop = False
        Me.fraAltSalarial.Text = "Opções"
        Me.fraAltSalarial.Visible = False
        '
        'chkAtual
        '
        Me.chkAtual.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtual.Location = New System.Drawing.Point(32, 34)
        Me.chkAtual.Name = "chkAtual"
        Me.chkAtual.Size = New System.Drawing.Size(69, 18)
        Me.chkAtual.TabIndex = 43
        Me.chkAtual.Text = "Atual"
        Me.chkAtual.UseVisualStyleBackColor = False
        '
        'chkRetroativo
        '
        Me.chkRetroativo.BackColor = System.Drawing.SystemColors.Control
        Me.chkRetroativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRetroativo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRetroativo.Location = New System.Drawing.Point(32, 52)
        Me.chkRetroativo.Name = "chkRetroativo"
        Me.chkRetroativo.Size = New System.Drawing.Size(127, 18)
        Me.chkRetroativo.TabIndex = 42
        Me.chkRetroativo.Text = "Retroativo"
        Me.chkRetroativo.UseVisualStyleBackColor = False
        '
        'lblMensagem
        '
        Me.lblMensagem.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.lblMensagem.BackColor = System.Drawing.SystemColors.Control
        Me.lblMensagem.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblMensagem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMensagem.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblMensagem.Location = New System.Drawing.Point(240, 151)
        Me.lblMensagem.Name = "lblMensagem"
        Me.lblMensagem.Size = New System.Drawing.Size(295, 19)
        Me.lblMensagem.TabIndex = 33
        Me.lblMensagem.Text = "Para Selecionar todos da lista de um Duplo Click"
        Me.lblMensagem.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmMovimentacaoPessoal
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(551, 494)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.fraClassifica)
        Me.Controls.Add(Me.mskDtAte)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.fraTipoMovimento)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.fraVerbas)
        Me.Controls.Add(Me.fraAdmitidos)
        Me.Controls.Add(Me.fraDemitidos)
        Me.Controls.Add(Me.fraFaltas)
        Me.Controls.Add(Me.fraCedencia)
        Me.Controls.Add(Me.fraAfastamento)
        Me.Controls.Add(Me.fraFaixaTempo)
        Me.Controls.Add(Me.fraAltSalarial)
        Me.Controls.Add(Me.lblMensagem)
        Me.HelpContextID = 143000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(419, 121)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMovimentacaoPessoal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuContratosC"
        Me.Text = "Relatório"
        Me.fraClassifica.ResumeLayout(False)
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTipoMovimento.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraVerbas.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgVerbas1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraAdmitidos.ResumeLayout(False)
        Me.fraDemitidos.ResumeLayout(False)
        Me.fraFaltas.ResumeLayout(False)
        Me.fraCedencia.ResumeLayout(False)
        Me.fraOpcoes.ResumeLayout(False)
        Me.fraPagto.ResumeLayout(False)
        Me.fraCedenciaRecebido.ResumeLayout(False)
        Me.fraAfastamento.ResumeLayout(False)
        CType(Me.trgCID, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraFaixaTempo.ResumeLayout(False)
        CType(Me.mskdtAteSuspenso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtDeSuspenso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAteAberto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtDeAberto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtDeFechado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAteFechado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtDePagtoLiberado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAtePagtoLiberado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraAltSalarial.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
