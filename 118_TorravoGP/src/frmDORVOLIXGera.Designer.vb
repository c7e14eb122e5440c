Partial Class frmDORVOLIXGera
	Inherits Torravo.GP.frmBase

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim TSbbButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim TSbbButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDORVOLIXGera))
        Dim TSbbButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim TSbbButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkDesistenciaPosse = New SUControls.SUCheckBox()
        Me.chkEspecialidade = New SUControls.SUCheckBox()
        Me.chkResultadoConcurso = New SUControls.SUCheckBox()
        Me.chkConcurso = New SUControls.SUCheckBox()
        Me.FraDestino = New SUControls.SUFrame()
        Me.txtNMArquivo = New SUControls.SUMask()
        Me.FraReferencia = New SUControls.SUFrame()
        Me.mskdtCompetenciaAte = New SUControls.SUMask()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.label1_001 = New SUControls.SULabel()
        Me.label1_000 = New SUControls.SULabel()
        Me.fraArquivos = New SUControls.SUFrame()
        Me.chkCargaInicial = New SUControls.SUCheckBox()
        Me.chkMarcaTodos = New SUControls.SUCheckBox()
        Me.chkReenquadramento = New SUControls.SUCheckBox()
        Me.chkQuadroVagas = New SUControls.SUCheckBox()
        Me.chkResponsavel = New SUControls.SUCheckBox()
        Me.chkPensao = New SUControls.SUCheckBox()
        Me.chkFalecimento = New SUControls.SUCheckBox()
        Me.chkTextoJuridico = New SUControls.SUCheckBox()
        Me.chkContratacao = New SUControls.SUCheckBox()
        Me.chkRecebimentoDisposicao = New SUControls.SUCheckBox()
        Me.chkAposentadoria = New SUControls.SUCheckBox()
        Me.chkAdmissao = New SUControls.SUCheckBox()
        Me.chkServidor = New SUControls.SUCheckBox()
        Me.chkAfastamentoLicenca = New SUControls.SUCheckBox()
        Me.chkDemissaoExoneracao = New SUControls.SUCheckBox()
        Me.chkCargo = New SUControls.SUCheckBox()
        Me.chkAfastamentoDisposicao = New SUControls.SUCheckBox()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.MskDtNumerica = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.FraDestino.SuspendLayout()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraReferencia.SuspendLayout()
        CType(Me.mskdtCompetenciaAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraArquivos.SuspendLayout()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkDesistenciaPosse
        '
        Me.chkDesistenciaPosse.BackColor = System.Drawing.SystemColors.Control
        Me.chkDesistenciaPosse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDesistenciaPosse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDesistenciaPosse.Location = New System.Drawing.Point(163, 139)
        Me.chkDesistenciaPosse.Name = "chkDesistenciaPosse"
        Me.chkDesistenciaPosse.Size = New System.Drawing.Size(143, 18)
        Me.chkDesistenciaPosse.TabIndex = 11
        Me.chkDesistenciaPosse.Text = "&Desistência de Posse"
        Me.chkDesistenciaPosse.UseVisualStyleBackColor = False
        '
        'chkEspecialidade
        '
        Me.chkEspecialidade.BackColor = System.Drawing.SystemColors.Control
        Me.chkEspecialidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEspecialidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEspecialidade.Location = New System.Drawing.Point(163, 119)
        Me.chkEspecialidade.Name = "chkEspecialidade"
        Me.chkEspecialidade.Size = New System.Drawing.Size(119, 18)
        Me.chkEspecialidade.TabIndex = 10
        Me.chkEspecialidade.Text = "Es&pecialidade"
        Me.chkEspecialidade.UseVisualStyleBackColor = False
        '
        'chkResultadoConcurso
        '
        Me.chkResultadoConcurso.BackColor = System.Drawing.SystemColors.Control
        Me.chkResultadoConcurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkResultadoConcurso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkResultadoConcurso.Location = New System.Drawing.Point(12, 161)
        Me.chkResultadoConcurso.Name = "chkResultadoConcurso"
        Me.chkResultadoConcurso.Size = New System.Drawing.Size(143, 18)
        Me.chkResultadoConcurso.TabIndex = 6
        Me.chkResultadoConcurso.Text = "Resul&tado do Concurso"
        Me.chkResultadoConcurso.UseVisualStyleBackColor = False
        '
        'chkConcurso
        '
        Me.chkConcurso.BackColor = System.Drawing.SystemColors.Control
        Me.chkConcurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConcurso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConcurso.Location = New System.Drawing.Point(12, 141)
        Me.chkConcurso.Name = "chkConcurso"
        Me.chkConcurso.Size = New System.Drawing.Size(91, 18)
        Me.chkConcurso.TabIndex = 5
        Me.chkConcurso.Text = "Conc&urso"
        Me.chkConcurso.UseVisualStyleBackColor = False
        '
        'FraDestino
        '
        Me.FraDestino.BackColor = System.Drawing.SystemColors.Control
        Me.FraDestino.Controls.Add(Me.txtNMArquivo)
        Me.FraDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraDestino.Location = New System.Drawing.Point(0, 260)
        Me.FraDestino.Name = "FraDestino"
        Me.FraDestino.Size = New System.Drawing.Size(497, 41)
        Me.FraDestino.TabIndex = 18
        Me.FraDestino.TabStop = False
        Me.FraDestino.Text = "Destino do arquivo:"
        '
        'txtNMArquivo
        '
        Me.txtNMArquivo.ConsiderNullAsZero = False
        Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivo.HelpButton = True
        Me.txtNMArquivo.HelpContextID = 539000
        Me.txtNMArquivo.KeyPreview = True
        Me.txtNMArquivo.Location = New System.Drawing.Point(88, 18)
        Me.txtNMArquivo.MaxLength = 100
        Me.txtNMArquivo.Name = "txtNMArquivo"
        Me.txtNMArquivo.Size = New System.Drawing.Size(405, 20)
        Me.txtNMArquivo.TabIndex = 18
        '
        'FraReferencia
        '
        Me.FraReferencia.BackColor = System.Drawing.SystemColors.Control
        Me.FraReferencia.Controls.Add(Me.mskdtCompetenciaAte)
        Me.FraReferencia.Controls.Add(Me.mskdtCompetencia)
        Me.FraReferencia.Controls.Add(Me.label1_001)
        Me.FraReferencia.Controls.Add(Me.label1_000)
        Me.FraReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraReferencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraReferencia.Location = New System.Drawing.Point(0, 212)
        Me.FraReferencia.Name = "FraReferencia"
        Me.FraReferencia.Size = New System.Drawing.Size(497, 45)
        Me.FraReferencia.TabIndex = 16
        Me.FraReferencia.TabStop = False
        Me.FraReferencia.Text = "Referência"
        '
        'mskdtCompetenciaAte
        '
        Me.mskdtCompetenciaAte.ConsiderNullAsZero = False
        Me.mskdtCompetenciaAte.DataType = SUControls.SUMaskDataType.DateType
        Me.mskdtCompetenciaAte.Enabled = False
        Me.mskdtCompetenciaAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetenciaAte.HelpContextID = 327090
        Me.mskdtCompetenciaAte.KeyPreview = True
        Me.mskdtCompetenciaAte.Location = New System.Drawing.Point(225, 15)
        Me.mskdtCompetenciaAte.Mask = "MM/YYYY"
        Me.mskdtCompetenciaAte.Name = "mskdtCompetenciaAte"
        Me.mskdtCompetenciaAte.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskdtCompetenciaAte.Size = New System.Drawing.Size(59, 20)
        Me.mskdtCompetenciaAte.TabIndex = 17
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.DateType
        Me.mskdtCompetencia.Enabled = False
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.HelpContextID = 327090
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(124, 16)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskdtCompetencia.Size = New System.Drawing.Size(59, 20)
        Me.mskdtCompetencia.TabIndex = 16
        '
        'label1_001
        '
        Me.label1_001.BackColor = System.Drawing.SystemColors.Control
        Me.label1_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label1_001.Location = New System.Drawing.Point(190, 20)
        Me.label1_001.Name = "label1_001"
        Me.label1_001.Size = New System.Drawing.Size(26, 17)
        Me.label1_001.TabIndex = 26
        Me.label1_001.Text = "até:"
        Me.label1_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label1_000
        '
        Me.label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label1_000.Location = New System.Drawing.Point(2, 20)
        Me.label1_000.Name = "label1_000"
        Me.label1_000.Size = New System.Drawing.Size(114, 17)
        Me.label1_000.TabIndex = 31
        Me.label1_000.Text = "Data de referência de:"
        Me.label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraArquivos
        '
        Me.fraArquivos.BackColor = System.Drawing.SystemColors.Control
        Me.fraArquivos.Controls.Add(Me.chkCargaInicial)
        Me.fraArquivos.Controls.Add(Me.chkMarcaTodos)
        Me.fraArquivos.Controls.Add(Me.chkReenquadramento)
        Me.fraArquivos.Controls.Add(Me.chkQuadroVagas)
        Me.fraArquivos.Controls.Add(Me.chkResponsavel)
        Me.fraArquivos.Controls.Add(Me.chkPensao)
        Me.fraArquivos.Controls.Add(Me.chkFalecimento)
        Me.fraArquivos.Controls.Add(Me.chkTextoJuridico)
        Me.fraArquivos.Controls.Add(Me.chkContratacao)
        Me.fraArquivos.Controls.Add(Me.chkRecebimentoDisposicao)
        Me.fraArquivos.Controls.Add(Me.chkAposentadoria)
        Me.fraArquivos.Controls.Add(Me.chkAdmissao)
        Me.fraArquivos.Controls.Add(Me.chkServidor)
        Me.fraArquivos.Controls.Add(Me.chkAfastamentoLicenca)
        Me.fraArquivos.Controls.Add(Me.chkDemissaoExoneracao)
        Me.fraArquivos.Controls.Add(Me.chkCargo)
        Me.fraArquivos.Controls.Add(Me.chkAfastamentoDisposicao)
        Me.fraArquivos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraArquivos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraArquivos.Location = New System.Drawing.Point(2, 41)
        Me.fraArquivos.Name = "fraArquivos"
        Me.fraArquivos.Size = New System.Drawing.Size(497, 170)
        Me.fraArquivos.TabIndex = 1
        Me.fraArquivos.TabStop = False
        Me.fraArquivos.Text = "Arquivos"
        '
        'chkCargaInicial
        '
        Me.chkCargaInicial.BackColor = System.Drawing.SystemColors.Control
        Me.chkCargaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCargaInicial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCargaInicial.Location = New System.Drawing.Point(73, 19)
        Me.chkCargaInicial.Name = "chkCargaInicial"
        Me.chkCargaInicial.Size = New System.Drawing.Size(87, 19)
        Me.chkCargaInicial.TabIndex = 32
        Me.chkCargaInicial.Text = "Carga &inicial"
        Me.chkCargaInicial.UseVisualStyleBackColor = False
        '
        'chkMarcaTodos
        '
        Me.chkMarcaTodos.BackColor = System.Drawing.SystemColors.Control
        Me.chkMarcaTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMarcaTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMarcaTodos.HelpContextID = 539000
        Me.chkMarcaTodos.Location = New System.Drawing.Point(344, 18)
        Me.chkMarcaTodos.Name = "chkMarcaTodos"
        Me.chkMarcaTodos.Size = New System.Drawing.Size(137, 17)
        Me.chkMarcaTodos.TabIndex = 15
        Me.chkMarcaTodos.Text = "Marcar &Todos"
        Me.chkMarcaTodos.UseVisualStyleBackColor = False
        '
        'chkReenquadramento
        '
        Me.chkReenquadramento.BackColor = System.Drawing.SystemColors.Control
        Me.chkReenquadramento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReenquadramento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReenquadramento.HelpContextID = 539000
        Me.chkReenquadramento.Location = New System.Drawing.Point(10, 80)
        Me.chkReenquadramento.Name = "chkReenquadramento"
        Me.chkReenquadramento.Size = New System.Drawing.Size(155, 18)
        Me.chkReenquadramento.TabIndex = 4
        Me.chkReenquadramento.Text = "Reenquadra&mento"
        Me.chkReenquadramento.UseVisualStyleBackColor = False
        '
        'chkQuadroVagas
        '
        Me.chkQuadroVagas.BackColor = System.Drawing.SystemColors.Control
        Me.chkQuadroVagas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkQuadroVagas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkQuadroVagas.HelpContextID = 539000
        Me.chkQuadroVagas.Location = New System.Drawing.Point(161, 40)
        Me.chkQuadroVagas.Name = "chkQuadroVagas"
        Me.chkQuadroVagas.Size = New System.Drawing.Size(155, 18)
        Me.chkQuadroVagas.TabIndex = 8
        Me.chkQuadroVagas.Text = "&Quadro de Vagas"
        Me.chkQuadroVagas.UseVisualStyleBackColor = False
        '
        'chkResponsavel
        '
        Me.chkResponsavel.BackColor = System.Drawing.SystemColors.Control
        Me.chkResponsavel.Enabled = False
        Me.chkResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkResponsavel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkResponsavel.HelpContextID = 539000
        Me.chkResponsavel.Location = New System.Drawing.Point(344, 146)
        Me.chkResponsavel.Name = "chkResponsavel"
        Me.chkResponsavel.Size = New System.Drawing.Size(155, 17)
        Me.chkResponsavel.TabIndex = 14
        Me.chkResponsavel.Text = "&Responsável"
        Me.chkResponsavel.UseVisualStyleBackColor = False
        Me.chkResponsavel.Visible = False
        '
        'chkPensao
        '
        Me.chkPensao.BackColor = System.Drawing.SystemColors.Control
        Me.chkPensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPensao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPensao.HelpContextID = 539120
        Me.chkPensao.Location = New System.Drawing.Point(344, 82)
        Me.chkPensao.Name = "chkPensao"
        Me.chkPensao.Size = New System.Drawing.Size(155, 17)
        Me.chkPensao.TabIndex = 23
        Me.chkPensao.Text = "&Pensão por Morte"
        Me.chkPensao.UseVisualStyleBackColor = False
        Me.chkPensao.Visible = False
        '
        'chkFalecimento
        '
        Me.chkFalecimento.BackColor = System.Drawing.SystemColors.Control
        Me.chkFalecimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFalecimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFalecimento.HelpContextID = 539110
        Me.chkFalecimento.Location = New System.Drawing.Point(344, 66)
        Me.chkFalecimento.Name = "chkFalecimento"
        Me.chkFalecimento.Size = New System.Drawing.Size(155, 17)
        Me.chkFalecimento.TabIndex = 22
        Me.chkFalecimento.Text = "&Falecimento"
        Me.chkFalecimento.UseVisualStyleBackColor = False
        Me.chkFalecimento.Visible = False
        '
        'chkTextoJuridico
        '
        Me.chkTextoJuridico.BackColor = System.Drawing.SystemColors.Control
        Me.chkTextoJuridico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTextoJuridico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTextoJuridico.HelpContextID = 539000
        Me.chkTextoJuridico.Location = New System.Drawing.Point(161, 59)
        Me.chkTextoJuridico.Name = "chkTextoJuridico"
        Me.chkTextoJuridico.Size = New System.Drawing.Size(155, 18)
        Me.chkTextoJuridico.TabIndex = 9
        Me.chkTextoJuridico.Text = "Texto &Jurídico"
        Me.chkTextoJuridico.UseVisualStyleBackColor = False
        '
        'chkContratacao
        '
        Me.chkContratacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkContratacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContratacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkContratacao.HelpContextID = 539000
        Me.chkContratacao.Location = New System.Drawing.Point(161, 20)
        Me.chkContratacao.Name = "chkContratacao"
        Me.chkContratacao.Size = New System.Drawing.Size(170, 18)
        Me.chkContratacao.TabIndex = 7
        Me.chkContratacao.Text = "Co&ntratação"
        Me.chkContratacao.UseVisualStyleBackColor = False
        '
        'chkRecebimentoDisposicao
        '
        Me.chkRecebimentoDisposicao.BackColor = System.Drawing.SystemColors.Control
        Me.chkRecebimentoDisposicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRecebimentoDisposicao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRecebimentoDisposicao.HelpContextID = 539000
        Me.chkRecebimentoDisposicao.Location = New System.Drawing.Point(344, 34)
        Me.chkRecebimentoDisposicao.Name = "chkRecebimentoDisposicao"
        Me.chkRecebimentoDisposicao.Size = New System.Drawing.Size(152, 17)
        Me.chkRecebimentoDisposicao.TabIndex = 13
        Me.chkRecebimentoDisposicao.Text = "R&ec. por Disposição"
        Me.chkRecebimentoDisposicao.UseVisualStyleBackColor = False
        Me.chkRecebimentoDisposicao.Visible = False
        '
        'chkAposentadoria
        '
        Me.chkAposentadoria.BackColor = System.Drawing.SystemColors.Control
        Me.chkAposentadoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAposentadoria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAposentadoria.HelpContextID = 539090
        Me.chkAposentadoria.Location = New System.Drawing.Point(344, 98)
        Me.chkAposentadoria.Name = "chkAposentadoria"
        Me.chkAposentadoria.Size = New System.Drawing.Size(143, 17)
        Me.chkAposentadoria.TabIndex = 20
        Me.chkAposentadoria.Text = "Aposen&tadoria"
        Me.chkAposentadoria.UseVisualStyleBackColor = False
        Me.chkAposentadoria.Visible = False
        '
        'chkAdmissao
        '
        Me.chkAdmissao.BackColor = System.Drawing.SystemColors.Control
        Me.chkAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAdmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAdmissao.HelpContextID = 539000
        Me.chkAdmissao.Location = New System.Drawing.Point(10, 60)
        Me.chkAdmissao.Name = "chkAdmissao"
        Me.chkAdmissao.Size = New System.Drawing.Size(151, 18)
        Me.chkAdmissao.TabIndex = 3
        Me.chkAdmissao.Text = "&Admissão/Nomeação"
        Me.chkAdmissao.UseVisualStyleBackColor = False
        '
        'chkServidor
        '
        Me.chkServidor.BackColor = System.Drawing.SystemColors.Control
        Me.chkServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkServidor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkServidor.HelpContextID = 539000
        Me.chkServidor.Location = New System.Drawing.Point(10, 20)
        Me.chkServidor.Name = "chkServidor"
        Me.chkServidor.Size = New System.Drawing.Size(70, 18)
        Me.chkServidor.TabIndex = 1
        Me.chkServidor.Text = "Ser&vidor"
        Me.chkServidor.UseVisualStyleBackColor = False
        '
        'chkAfastamentoLicenca
        '
        Me.chkAfastamentoLicenca.BackColor = System.Drawing.SystemColors.Control
        Me.chkAfastamentoLicenca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAfastamentoLicenca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAfastamentoLicenca.HelpContextID = 539060
        Me.chkAfastamentoLicenca.Location = New System.Drawing.Point(344, 114)
        Me.chkAfastamentoLicenca.Name = "chkAfastamentoLicenca"
        Me.chkAfastamentoLicenca.Size = New System.Drawing.Size(188, 17)
        Me.chkAfastamentoLicenca.TabIndex = 19
        Me.chkAfastamentoLicenca.Text = "Afast. por L&icença"
        Me.chkAfastamentoLicenca.UseVisualStyleBackColor = False
        Me.chkAfastamentoLicenca.Visible = False
        '
        'chkDemissaoExoneracao
        '
        Me.chkDemissaoExoneracao.BackColor = System.Drawing.SystemColors.Control
        Me.chkDemissaoExoneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDemissaoExoneracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDemissaoExoneracao.HelpContextID = 539100
        Me.chkDemissaoExoneracao.Location = New System.Drawing.Point(344, 50)
        Me.chkDemissaoExoneracao.Name = "chkDemissaoExoneracao"
        Me.chkDemissaoExoneracao.Size = New System.Drawing.Size(159, 17)
        Me.chkDemissaoExoneracao.TabIndex = 21
        Me.chkDemissaoExoneracao.Text = "&Demissão/Exoneração"
        Me.chkDemissaoExoneracao.UseVisualStyleBackColor = False
        Me.chkDemissaoExoneracao.Visible = False
        '
        'chkCargo
        '
        Me.chkCargo.BackColor = System.Drawing.SystemColors.Control
        Me.chkCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCargo.HelpContextID = 539000
        Me.chkCargo.Location = New System.Drawing.Point(10, 40)
        Me.chkCargo.Name = "chkCargo"
        Me.chkCargo.Size = New System.Drawing.Size(143, 18)
        Me.chkCargo.TabIndex = 2
        Me.chkCargo.Text = "&Cargos"
        Me.chkCargo.UseVisualStyleBackColor = False
        '
        'chkAfastamentoDisposicao
        '
        Me.chkAfastamentoDisposicao.BackColor = System.Drawing.SystemColors.Control
        Me.chkAfastamentoDisposicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAfastamentoDisposicao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAfastamentoDisposicao.HelpContextID = 539000
        Me.chkAfastamentoDisposicao.Location = New System.Drawing.Point(344, 130)
        Me.chkAfastamentoDisposicao.Name = "chkAfastamentoDisposicao"
        Me.chkAfastamentoDisposicao.Size = New System.Drawing.Size(157, 17)
        Me.chkAfastamentoDisposicao.TabIndex = 12
        Me.chkAfastamentoDisposicao.Text = "Afast. p&or Disposição"
        Me.chkAfastamentoDisposicao.UseVisualStyleBackColor = False
        Me.chkAfastamentoDisposicao.Visible = False
        '
        'cmd
        '
        Me.cmd.ColorDialog = Nothing
        Me.cmd.FontDialog = Nothing
        Me.cmd.FontSize = CType(8.0!, Single)
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.OpenFileDialog = Nothing
        Me.cmd.ParentForm = Me
        Me.cmd.PrintDialog = Nothing
        Me.cmd.SaveFileDialog = Nothing
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.Center
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.None
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(10, 309)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Tiled
        Me.pnlAviso.Size = New System.Drawing.Size(421, 19)
        Me.pnlAviso.TabIndex = 28
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.HelpContextID = 539000
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(430, 307)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 24
        Me.cmdCancelaProcesso.Text = "&Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'MskDtNumerica
        '
        Me.MskDtNumerica.ConsiderNullAsZero = False
        Me.MskDtNumerica.DataType = SUControls.SUMaskDataType.DateType
        Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtNumerica.HelpContextID = 127150
        Me.MskDtNumerica.KeyPreview = True
        Me.MskDtNumerica.Location = New System.Drawing.Point(333, 289)
        Me.MskDtNumerica.Mask = "DD/MM/YYYY"
        Me.MskDtNumerica.Name = "MskDtNumerica"
        Me.MskDtNumerica.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.MskDtNumerica.Size = New System.Drawing.Size(81, 20)
        Me.MskDtNumerica.TabIndex = 30
        Me.MskDtNumerica.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        TSbbButton1.Default = True
        TSbbButton1.Enabled = False
        TSbbButton1.Text = "Grava"
        TSbbButton2.AccessKey = "G"
        TSbbButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        TSbbButton2.Text = "Gera"
        TSbbButton4.AccessKey = "S"
        TSbbButton4.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        TSbbButton4.Text = "Seleciona"
        TSbbButton3.AccessKey = "L"
        TSbbButton3.CausesValidation = False
        TSbbButton3.Default = True
        TSbbButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(TSbbButton1)
        Me.sbbButtonBar.Buttons.Add(TSbbButton2)
        Me.sbbButtonBar.Buttons.Add(TSbbButton4)
        Me.sbbButtonBar.Buttons.Add(TSbbButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(505, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmDORVOLIXGera
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(505, 338)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkDesistenciaPosse)
        Me.Controls.Add(Me.chkEspecialidade)
        Me.Controls.Add(Me.chkResultadoConcurso)
        Me.Controls.Add(Me.chkConcurso)
        Me.Controls.Add(Me.FraDestino)
        Me.Controls.Add(Me.FraReferencia)
        Me.Controls.Add(Me.fraArquivos)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.MskDtNumerica)
        Me.HelpContextID = 539000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(230, 150)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDORVOLIXGera"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Arquivo"
        Me.FraDestino.ResumeLayout(False)
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraReferencia.ResumeLayout(False)
        CType(Me.mskdtCompetenciaAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraArquivos.ResumeLayout(False)
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
