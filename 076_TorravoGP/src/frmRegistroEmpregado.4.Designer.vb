Partial Class frmRegistroEmpregado
    Inherits Global.Torravo.GP.frmBase

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistroEmpregado))
        Me.txtnrConcurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrConcurso.KeyPreview = True
        Me.txtnrConcurso.Location = New System.Drawing.Point(434, 153)
        Me.txtnrConcurso.Mask = "###########0"
        Me.txtnrConcurso.Name = "txtnrConcurso"
        Me.txtnrConcurso.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtnrConcurso.Size = New System.Drawing.Size(207, 20)
        Me.txtnrConcurso.TabIndex = 52
        '
        'mskDtConcurso
        '
        Me.mskDtConcurso.Caption = "Data:"
        Me.mskDtConcurso.ConsiderNullAsZero = False
        Me.mskDtConcurso.DataType = SUControls.SUMaskDataType.DateType
        Me.mskDtConcurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtConcurso.KeyPreview = True
        Me.mskDtConcurso.Location = New System.Drawing.Point(271, 153)
        Me.mskDtConcurso.Mask = "DD/MM/YYYY"
        Me.mskDtConcurso.Name = "mskDtConcurso"
        Me.mskDtConcurso.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtConcurso.Size = New System.Drawing.Size(119, 20)
        Me.mskDtConcurso.TabIndex = 51
        '
        'mskCdMotivoAlteracao
        '
        Me.mskCdMotivoAlteracao.Alignment = SUControls.SUMaskAlignment.Top
        Me.mskCdMotivoAlteracao.Caption = "Motivo Evolução Salarial:"
        Me.mskCdMotivoAlteracao.ConsiderNullAsZero = False
        Me.mskCdMotivoAlteracao.DataType = SUControls.SUMaskDataType.NumericType
        Me.mskCdMotivoAlteracao.DescriptionLength = 24
        Me.mskCdMotivoAlteracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdMotivoAlteracao.HelpButton = True
        Me.mskCdMotivoAlteracao.KeyPreview = True
        Me.mskCdMotivoAlteracao.Location = New System.Drawing.Point(38, 352)
        Me.mskCdMotivoAlteracao.Mask = "###0"
        Me.mskCdMotivoAlteracao.Name = "mskCdMotivoAlteracao"
        Me.mskCdMotivoAlteracao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdMotivoAlteracao.Size = New System.Drawing.Size(459, 20)
        Me.mskCdMotivoAlteracao.TabIndex = 62
        '
        'mskDataHistorico
        '
        Me.mskDataHistorico.Caption = "Salário:"
        Me.mskDataHistorico.ConsiderNullAsZero = False
        Me.mskDataHistorico.DataType = SUControls.SUMaskDataType.DateType
        Me.mskDataHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataHistorico.KeyPreview = True
        Me.mskDataHistorico.Location = New System.Drawing.Point(649, 375)
        Me.mskDataHistorico.Mask = "DD/MM/YYYY"
        Me.mskDataHistorico.Name = "mskDataHistorico"
        Me.mskDataHistorico.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDataHistorico.Size = New System.Drawing.Size(127, 20)
        Me.mskDataHistorico.TabIndex = 68
        '
        'mskDataFimFuncao
        '
        Me.mskDataFimFuncao.Caption = "até:"
        Me.mskDataFimFuncao.ConsiderNullAsZero = False
        Me.mskDataFimFuncao.DataType = SUControls.SUMaskDataType.DateType
        Me.mskDataFimFuncao.Enabled = False
        Me.mskDataFimFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataFimFuncao.KeyPreview = True
        Me.mskDataFimFuncao.Location = New System.Drawing.Point(516, 175)
        Me.mskDataFimFuncao.Mask = "DD/MM/YYYY"
        Me.mskDataFimFuncao.Name = "mskDataFimFuncao"
        Me.mskDataFimFuncao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDataFimFuncao.Size = New System.Drawing.Size(124, 20)
        Me.mskDataFimFuncao.TabIndex = 55
        '
        'mskDataInicioFuncao
        '
        Me.mskDataInicioFuncao.Caption = "Movimento de Contrato - De:"
        Me.mskDataInicioFuncao.ConsiderNullAsZero = False
        Me.mskDataInicioFuncao.DataType = SUControls.SUMaskDataType.DateType
        Me.mskDataInicioFuncao.Enabled = False
        Me.mskDataInicioFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataInicioFuncao.KeyPreview = True
        Me.mskDataInicioFuncao.Location = New System.Drawing.Point(273, 175)
        Me.mskDataInicioFuncao.Mask = "DD/MM/YYYY"
        Me.mskDataInicioFuncao.Name = "mskDataInicioFuncao"
        Me.mskDataInicioFuncao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDataInicioFuncao.Size = New System.Drawing.Size(239, 20)
        Me.mskDataInicioFuncao.TabIndex = 54
        '
        'mskCdCargo
        '
        Me.mskCdCargo.Alignment = SUControls.SUMaskAlignment.Top
        Me.mskCdCargo.Caption = "Cargo:"
        Me.mskCdCargo.ConsiderNullAsZero = False
        Me.mskCdCargo.DataType = SUControls.SUMaskDataType.NumericType
        Me.mskCdCargo.DescriptionLength = 31
        Me.mskCdCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCargo.HelpButton = True
        Me.mskCdCargo.KeyPreview = True
        Me.mskCdCargo.Location = New System.Drawing.Point(129, 10)
        Me.mskCdCargo.Mask = "###0"
        Me.mskCdCargo.Name = "mskCdCargo"
        Me.mskCdCargo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdCargo.Size = New System.Drawing.Size(473, 20)
        Me.mskCdCargo.TabIndex = 44
        '
        'mskcdGrupoFaixaSalarial
        '
        Me.mskcdGrupoFaixaSalarial.Alignment = SUControls.SUMaskAlignment.Top
        Me.mskcdGrupoFaixaSalarial.Caption = "Grupo de Faixa Salarial:"
        Me.mskcdGrupoFaixaSalarial.ConsiderNullAsZero = False
        Me.mskcdGrupoFaixaSalarial.DataType = SUControls.SUMaskDataType.NumericType
        Me.mskcdGrupoFaixaSalarial.DescriptionLength = 38
        Me.mskcdGrupoFaixaSalarial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrupoFaixaSalarial.HelpButton = True
        Me.mskcdGrupoFaixaSalarial.KeyPreview = True
        Me.mskcdGrupoFaixaSalarial.Location = New System.Drawing.Point(46, 286)
        Me.mskcdGrupoFaixaSalarial.Mask = "###0"
        Me.mskcdGrupoFaixaSalarial.Name = "mskcdGrupoFaixaSalarial"
        Me.mskcdGrupoFaixaSalarial.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdGrupoFaixaSalarial.Size = New System.Drawing.Size(605, 20)
        Me.mskcdGrupoFaixaSalarial.TabIndex = 59
        '
        'txtcdFuncaoCargo
        '
        Me.txtcdFuncaoCargo.Alignment = SUControls.SUMaskAlignment.Top
        Me.txtcdFuncaoCargo.Caption = "Função:"
        Me.txtcdFuncaoCargo.ConsiderNullAsZero = False
        Me.txtcdFuncaoCargo.DescriptionLength = 31
        Me.txtcdFuncaoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdFuncaoCargo.HelpButton = True
        Me.txtcdFuncaoCargo.KeyPreview = True
        Me.txtcdFuncaoCargo.Location = New System.Drawing.Point(121, 55)
        Me.txtcdFuncaoCargo.MaxLength = 32767
        Me.txtcdFuncaoCargo.Name = "txtcdFuncaoCargo"
        Me.txtcdFuncaoCargo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtcdFuncaoCargo.Size = New System.Drawing.Size(482, 20)
        Me.txtcdFuncaoCargo.TabIndex = 46
        '
        'cmdConsultaSequenciaVaga
        '
        Me.cmdConsultaSequenciaVaga.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaSequenciaVaga.Enabled = False
        Me.cmdConsultaSequenciaVaga.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaSequenciaVaga.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaSequenciaVaga.Image = CType(resources.GetObject("cmdConsultaSequenciaVaga.Image"), System.Drawing.Image)
        Me.cmdConsultaSequenciaVaga.Location = New System.Drawing.Point(777, 33)
        Me.cmdConsultaSequenciaVaga.Name = "cmdConsultaSequenciaVaga"
        Me.cmdConsultaSequenciaVaga.Picture = CType(resources.GetObject("cmdConsultaSequenciaVaga.Picture"), System.Drawing.Image)
        Me.cmdConsultaSequenciaVaga.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaSequenciaVaga.Style = VBLibrary.VBRUN.ButtonConstants.vbCBThreeD
        Me.cmdConsultaSequenciaVaga.TabIndex = 69
        Me.cmdConsultaSequenciaVaga.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaSequenciaVaga.UseVisualStyleBackColor = False
        Me.cmdConsultaSequenciaVaga.Visible = False
        '
        'msksqVaga
        '
        Me.msksqVaga.Alignment = SUControls.SUMaskAlignment.Top
        Me.msksqVaga.Caption = "Sequência da Vaga:"
        Me.msksqVaga.ConsiderNullAsZero = False
        Me.msksqVaga.DataType = SUControls.SUMaskDataType.NumericType
        Me.msksqVaga.Enabled = False
        Me.msksqVaga.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msksqVaga.KeyPreview = True
        Me.msksqVaga.Location = New System.Drawing.Point(613, 33)
        Me.msksqVaga.Mask = "####"
        Me.msksqVaga.Name = "msksqVaga"
        Me.msksqVaga.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msksqVaga.Size = New System.Drawing.Size(163, 20)
        Me.msksqVaga.TabIndex = 49
        Me.msksqVaga.Visible = False
        '
        'mskcdEstruturaSalarial
        '
        Me.mskcdEstruturaSalarial.Alignment = SUControls.SUMaskAlignment.Top
        Me.mskcdEstruturaSalarial.Caption = "Estrutura Salarial:"
        Me.mskcdEstruturaSalarial.ConsiderNullAsZero = False
        Me.mskcdEstruturaSalarial.DataType = SUControls.SUMaskDataType.NumericType
        Me.mskcdEstruturaSalarial.DescriptionLength = 38
        Me.mskcdEstruturaSalarial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEstruturaSalarial.HelpButton = True
        Me.mskcdEstruturaSalarial.KeyPreview = True
        Me.mskcdEstruturaSalarial.Location = New System.Drawing.Point(74, 264)
        Me.mskcdEstruturaSalarial.Mask = "###0"
        Me.mskcdEstruturaSalarial.Name = "mskcdEstruturaSalarial"
        Me.mskcdEstruturaSalarial.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdEstruturaSalarial.Size = New System.Drawing.Size(577, 20)
        Me.mskcdEstruturaSalarial.TabIndex = 58
        '
        'msknrNivelCargo
        '
        Me.msknrNivelCargo.Alignment = SUControls.SUMaskAlignment.Top
        Me.msknrNivelCargo.Caption = "Nível Salarial por Cargo:"
        Me.msknrNivelCargo.ConsiderNullAsZero = False
        Me.msknrNivelCargo.DataType = SUControls.SUMaskDataType.NumericType
        Me.msknrNivelCargo.DescriptionLength = 31
        Me.msknrNivelCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrNivelCargo.HelpButton = True
        Me.msknrNivelCargo.KeyPreview = True
        Me.msknrNivelCargo.Location = New System.Drawing.Point(45, 33)
        Me.msknrNivelCargo.Mask = "###0"
        Me.msknrNivelCargo.Name = "msknrNivelCargo"
        Me.msknrNivelCargo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msknrNivelCargo.Size = New System.Drawing.Size(558, 20)
        Me.msknrNivelCargo.TabIndex = 45
        '
        'mskInicioHistoricoFaixa
        '
        Me.mskInicioHistoricoFaixa.Caption = "Faixa:"
        Me.mskInicioHistoricoFaixa.ConsiderNullAsZero = False
        Me.mskInicioHistoricoFaixa.DataType = SUControls.SUMaskDataType.DateType
        Me.mskInicioHistoricoFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskInicioHistoricoFaixa.KeyPreview = True
        Me.mskInicioHistoricoFaixa.Location = New System.Drawing.Point(500, 375)
        Me.mskInicioHistoricoFaixa.Mask = "DD/MM/YYYY"
        Me.mskInicioHistoricoFaixa.Name = "mskInicioHistoricoFaixa"
        Me.mskInicioHistoricoFaixa.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskInicioHistoricoFaixa.Size = New System.Drawing.Size(119, 20)
        Me.mskInicioHistoricoFaixa.TabIndex = 67
        '
        'mskInicioHistoricoNivel
        '
        Me.mskInicioHistoricoNivel.Caption = "Nível:"
        Me.mskInicioHistoricoNivel.ConsiderNullAsZero = False
        Me.mskInicioHistoricoNivel.DataType = SUControls.SUMaskDataType.DateType
        Me.mskInicioHistoricoNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskInicioHistoricoNivel.KeyPreview = True
        Me.mskInicioHistoricoNivel.Location = New System.Drawing.Point(301, 375)
        Me.mskInicioHistoricoNivel.Mask = "DD/MM/YYYY"
        Me.mskInicioHistoricoNivel.Name = "mskInicioHistoricoNivel"
        Me.mskInicioHistoricoNivel.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskInicioHistoricoNivel.Size = New System.Drawing.Size(123, 20)
        Me.mskInicioHistoricoNivel.TabIndex = 66
        '
        'mskInicioHistoricoCargo
        '
        Me.mskInicioHistoricoCargo.Caption = "Início do Cargo:"
        Me.mskInicioHistoricoCargo.ConsiderNullAsZero = False
        Me.mskInicioHistoricoCargo.DataType = SUControls.SUMaskDataType.DateType
        Me.mskInicioHistoricoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskInicioHistoricoCargo.KeyPreview = True
        Me.mskInicioHistoricoCargo.Location = New System.Drawing.Point(82, 375)
        Me.mskInicioHistoricoCargo.Mask = "DD/MM/YYYY"
        Me.mskInicioHistoricoCargo.Name = "mskInicioHistoricoCargo"
        Me.mskInicioHistoricoCargo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskInicioHistoricoCargo.Size = New System.Drawing.Size(163, 20)
        Me.mskInicioHistoricoCargo.TabIndex = 65
        '
        'mskCdFaixaSal
        '
        Me.mskCdFaixaSal.Alignment = SUControls.SUMaskAlignment.Top
        Me.mskCdFaixaSal.Caption = "Sequência da Faixa:"
        Me.mskCdFaixaSal.ConsiderNullAsZero = False
        Me.mskCdFaixaSal.DataType = SUControls.SUMaskDataType.NumericType
        Me.mskCdFaixaSal.DescriptionLength = 38
        Me.mskCdFaixaSal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFaixaSal.HelpButton = True
        Me.mskCdFaixaSal.KeyPreview = True
        Me.mskCdFaixaSal.Location = New System.Drawing.Point(58, 308)
        Me.mskCdFaixaSal.Mask = "#0"
        Me.mskCdFaixaSal.Name = "mskCdFaixaSal"
        Me.mskCdFaixaSal.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdFaixaSal.Size = New System.Drawing.Size(593, 20)
        Me.mskCdFaixaSal.TabIndex = 60
        '
        'mskCdFaixaSalLimite
        '
        Me.mskCdFaixaSalLimite.Alignment = SUControls.SUMaskAlignment.Top
        Me.mskCdFaixaSalLimite.Caption = "Sequência da Faixa Limite:"
        Me.mskCdFaixaSalLimite.ConsiderNullAsZero = False
        Me.mskCdFaixaSalLimite.DataType = SUControls.SUMaskDataType.NumericType
        Me.mskCdFaixaSalLimite.DescriptionLength = 38
        Me.mskCdFaixaSalLimite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFaixaSalLimite.HelpButton = True
        Me.mskCdFaixaSalLimite.KeyPreview = True
        Me.mskCdFaixaSalLimite.Location = New System.Drawing.Point(30, 330)
        Me.mskCdFaixaSalLimite.Mask = "#0"
        Me.mskCdFaixaSalLimite.Name = "mskCdFaixaSalLimite"
        Me.mskCdFaixaSalLimite.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdFaixaSalLimite.Size = New System.Drawing.Size(621, 20)
        Me.mskCdFaixaSalLimite.TabIndex = 61
        '
        'mskdsSalarioVariavel
        '
        Me.mskdsSalarioVariavel.Caption = "Descrição do Salário Variável:"
        Me.mskdsSalarioVariavel.ConsiderNullAsZero = False
        Me.mskdsSalarioVariavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsSalarioVariavel.KeyPreview = True
        Me.mskdsSalarioVariavel.Location = New System.Drawing.Point(14, 238)
        Me.mskdsSalarioVariavel.MaxLength = 90
        Me.mskdsSalarioVariavel.Name = "mskdsSalarioVariavel"
        Me.mskdsSalarioVariavel.Size = New System.Drawing.Size(921, 21)
        Me.mskdsSalarioVariavel.TabIndex = 57
        '
        'cmdExameTox
        '
        Me.cmdExameTox.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdExameTox.Enabled = False
        Me.cmdExameTox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdExameTox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExameTox.Image = CType(resources.GetObject("cmdExameTox.Image"), System.Drawing.Image)
        Me.cmdExameTox.Location = New System.Drawing.Point(776, 9)
        Me.cmdExameTox.Name = "cmdExameTox"
        Me.cmdExameTox.Picture = CType(resources.GetObject("cmdExameTox.Picture"), System.Drawing.Image)
        Me.cmdExameTox.Size = New System.Drawing.Size(144, 23)
        Me.cmdExameTox.Style = VBLibrary.VBRUN.ButtonConstants.vbCBThreeD
        Me.cmdExameTox.TabIndex = 70
        Me.cmdExameTox.Text = "Exame Toxicológico"
        Me.cmdExameTox.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdExameTox, "Exame Toxicológico")
        Me.cmdExameTox.UseVisualStyleBackColor = False
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(664, 310)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(31, 19)
        Me.Label15.TabIndex = 195
        Me.Label15.Text = "Sigla:"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(664, 332)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(31, 19)
        Me.Label14.TabIndex = 194
        Me.Label14.Text = "Sigla:"
        '
        'lblSiglaFaixaSalarial
        '
        Me.lblSiglaFaixaSalarial.BackColor = System.Drawing.SystemColors.Control
        Me.lblSiglaFaixaSalarial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSiglaFaixaSalarial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSiglaFaixaSalarial.Location = New System.Drawing.Point(698, 312)
        Me.lblSiglaFaixaSalarial.Name = "lblSiglaFaixaSalarial"
        Me.lblSiglaFaixaSalarial.Size = New System.Drawing.Size(99, 17)
        Me.lblSiglaFaixaSalarial.TabIndex = 193
        '
        'lblSiglaFaixaSalarialLimite
        '
        Me.lblSiglaFaixaSalarialLimite.BackColor = System.Drawing.SystemColors.Control
        Me.lblSiglaFaixaSalarialLimite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSiglaFaixaSalarialLimite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSiglaFaixaSalarialLimite.Location = New System.Drawing.Point(698, 332)
        Me.lblSiglaFaixaSalarialLimite.Name = "lblSiglaFaixaSalarialLimite"
        Me.lblSiglaFaixaSalarialLimite.Size = New System.Drawing.Size(101, 19)
        Me.lblSiglaFaixaSalarialLimite.TabIndex = 192
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(52, 84)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(119, 13)
        Me.Label8.TabIndex = 189
        Me.Label8.Text = "Natureza da Atividade:"
        '
        'lbldsFuncao
        '
        Me.lbldsFuncao.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsFuncao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsFuncao.Location = New System.Drawing.Point(471, 198)
        Me.lbldsFuncao.Name = "lbldsFuncao"
        Me.lbldsFuncao.Size = New System.Drawing.Size(290, 14)
        Me.lbldsFuncao.TabIndex = 163
        '
        'lbldsFuncaoCargoMov
        '
        Me.lbldsFuncaoCargoMov.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsFuncaoCargoMov.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsFuncaoCargoMov.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsFuncaoCargoMov.Location = New System.Drawing.Point(276, 243)
        Me.lbldsFuncaoCargoMov.Name = "lbldsFuncaoCargoMov"
        Me.lbldsFuncaoCargoMov.Size = New System.Drawing.Size(345, 15)
        Me.lbldsFuncaoCargoMov.TabIndex = 162
        '
        'Label1_031
        '
        Me.Label1_031.AutoSize = True
        Me.Label1_031.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_031.BackStyle = VBLibrary.VB6BackStyleConstants.VB6TransparentBackStyle
        Me.Label1_031.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_031.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_031.Location = New System.Drawing.Point(64, 218)
        Me.Label1_031.Name = "Label1_031"
        Me.Label1_031.Size = New System.Drawing.Size(103, 13)
        Me.Label1_031.TabIndex = 161
        Me.Label1_031.Text = "Tipo de Pagamento:"
        Me.Label1_031.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCdCBO
        '
        Me.lblCdCBO.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblCdCBO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCdCBO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCdCBO.Location = New System.Drawing.Point(211, 197)
        Me.lblCdCBO.Name = "lblCdCBO"
        Me.lblCdCBO.Size = New System.Drawing.Size(21, 15)
        Me.lblCdCBO.TabIndex = 160
        Me.lblCdCBO.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1_040
        '
        Me.Label1_040.AutoSize = True
        Me.Label1_040.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_040.BackStyle = VBLibrary.VB6BackStyleConstants.VB6TransparentBackStyle
        Me.Label1_040.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_040.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_040.Location = New System.Drawing.Point(62, 198)
        Me.Label1_040.Name = "Label1_040"
        Me.Label1_040.Size = New System.Drawing.Size(106, 13)
        Me.Label1_040.TabIndex = 191
        Me.Label1_040.Text = "Grupo/Número CBO:"
        Me.Label1_040.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsCBOCargo
        '
        Me.lblDsCBOCargo.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDsCBOCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsCBOCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsCBOCargo.Location = New System.Drawing.Point(239, 197)
        Me.lblDsCBOCargo.Name = "lblDsCBOCargo"
        Me.lblDsCBOCargo.Size = New System.Drawing.Size(219, 15)
        Me.lblDsCBOCargo.TabIndex = 158
        Me.lblDsCBOCargo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(200, 197)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(12, 15)
        Me.Label3.TabIndex = 157
        Me.Label3.Text = "-"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCdGrupoCBO
        '
        Me.lblCdGrupoCBO.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblCdGrupoCBO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCdGrupoCBO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCdGrupoCBO.Location = New System.Drawing.Point(168, 197)
        Me.lblCdGrupoCBO.Name = "lblCdGrupoCBO"
        Me.lblCdGrupoCBO.Size = New System.Drawing.Size(35, 15)
        Me.lblCdGrupoCBO.TabIndex = 156
        Me.lblCdGrupoCBO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblVlrFaixaSalarial
        '
        Me.lblVlrFaixaSalarial.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlrFaixaSalarial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlrFaixaSalarial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlrFaixaSalarial.Location = New System.Drawing.Point(708, 262)
        Me.lblVlrFaixaSalarial.Name = "lblVlrFaixaSalarial"
        Me.lblVlrFaixaSalarial.Size = New System.Drawing.Size(69, 15)
        Me.lblVlrFaixaSalarial.TabIndex = 155
        Me.lblVlrFaixaSalarial.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblVlrFaixaSalarial.Visible = False
        '
        'SSTab1_TabPage4
        '
        Me.SSTab1_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage4.Controls.Add(Me.Frame5)
        Me.SSTab1_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage4.Name = "SSTab1_TabPage4"
        Me.SSTab1_TabPage4.Size = New System.Drawing.Size(1000, 530)
        Me.SSTab1_TabPage4.TabIndex = 4
        Me.SSTab1_TabPage4.Text = "Lotação"
        '
        'Frame5
        '
        Me.Frame5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.btnAdicionarLocal)
        Me.Frame5.Controls.Add(Me.SuTabAssist5)
        Me.Frame5.Controls.Add(Me.lstLotacao)
        Me.Frame5.Controls.Add(Me.mskCdLocal)
        Me.Frame5.Controls.Add(Me.mskCdFilial)
        Me.Frame5.Controls.Add(Me.mskCdEscalaTrabalho)
        Me.Frame5.Controls.Add(Me.MskCdEscalaRepouso)
        Me.Frame5.Controls.Add(Me.mskDataFimCedido)
        Me.Frame5.Controls.Add(Me.mskDataInicioCedido)
        Me.Frame5.Controls.Add(Me.TxtDsDescansoRemunerado)
        Me.Frame5.Controls.Add(Me.mskcdHorario)
        Me.Frame5.Controls.Add(Me.mskcdTurno)
        Me.Frame5.Controls.Add(Me.mskcdLocalCCheque)
        Me.Frame5.Controls.Add(Me.lblnrHorasNoturnasMesRep)
        Me.Frame5.Controls.Add(Me.lblnrHorasExcedeMesRep)
        Me.Frame5.Controls.Add(Me.lblnrHorasExcNoturnasMesRep)
        Me.Frame5.Controls.Add(Me.Label1_065)
        Me.Frame5.Controls.Add(Me.Label1_064)
        Me.Frame5.Controls.Add(Me.lblnrHorasExcNoturnasMesTrab)
        Me.Frame5.Controls.Add(Me.lblnrHorasExcedeMesTrab)
        Me.Frame5.Controls.Add(Me.lblnrHorasNoturnasMesTrab)
        Me.Frame5.Controls.Add(Me.Label1_028)
        Me.Frame5.Controls.Add(Me.lbldsCedencia)
        Me.Frame5.Controls.Add(Me.lblCCusto)
        Me.Frame5.Controls.Add(Me.Label1_007)
        Me.Frame5.Controls.Add(Me.lbldsLocalContabil)
        Me.Frame5.Controls.Add(Me.Label1_010)
        Me.Frame5.Controls.Add(Me.Label1_015)
        Me.Frame5.Controls.Add(Me.Label1_018)
        Me.Frame5.Controls.Add(Me.Label1_027)
        Me.Frame5.Controls.Add(Me.lblHorasMensalTrabalho)
        Me.Frame5.Controls.Add(Me.lblHorasMensalRepouso)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(4, 3)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(993, 524)
        Me.Frame5.TabIndex = 71
        '
        'btnAdicionarLocal
        '
        Me.btnAdicionarLocal.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnAdicionarLocal.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAdicionarLocal.Location = New System.Drawing.Point(759, 30)
        Me.btnAdicionarLocal.Name = "btnAdicionarLocal"
        Me.btnAdicionarLocal.Size = New System.Drawing.Size(118, 23)
        Me.btnAdicionarLocal.TabIndex = 184
        Me.btnAdicionarLocal.Text = "Local Adicional"
        Me.btnAdicionarLocal.UseVisualStyleBackColor = False
        '
        'SuTabAssist5
        '
        Me.SuTabAssist5.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist5.Location = New System.Drawing.Point(869, 480)
        Me.SuTabAssist5.Name = "SuTabAssist5"
        Me.SuTabAssist5.Size = New System.Drawing.Size(58, 13)
        Me.SuTabAssist5.TabIndex = 80
        Me.SuTabAssist5.TabObject = "SSTab1"
        Me.SuTabAssist5.TabPage = CType(4, Short)
        '
        'lstLotacao
        '
        Me.lstLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLotacao.Location = New System.Drawing.Point(138, 56)
        Me.lstLotacao.Name = "lstLotacao"
        Me.lstLotacao.Size = New System.Drawing.Size(739, 56)
        Me.lstLotacao.TabIndex = 173
        Me.lstLotacao.TabStop = False
        '
        'mskCdLocal
        '
        Me.mskCdLocal.Alignment = SUControls.SUMaskAlignment.Top
        Me.mskCdLocal.Caption = "Local:"
        Me.mskCdLocal.ConsiderNullAsZero = False
        Me.mskCdLocal.DataType = SUControls.SUMaskDataType.NumericType
        Me.mskCdLocal.DescriptionLength = 50
        Me.mskCdLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdLocal.HelpButton = True
        Me.mskCdLocal.KeyPreview = True
        Me.mskCdLocal.Location = New System.Drawing.Point(98, 33)
        Me.mskCdLocal.Mask = "###0"
        Me.mskCdLocal.Name = "mskCdLocal"
        Me.mskCdLocal.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdLocal.Size = New System.Drawing.Size(655, 20)
        Me.mskCdLocal.TabIndex = 72
        '
        'mskCdFilial
        '
        Me.mskCdFilial.Alignment = SUControls.SUMaskAlignment.Top
        Me.mskCdFilial.Caption = "Filial:"
        Me.mskCdFilial.ConsiderNullAsZero = False
        Me.mskCdFilial.DataType = SUControls.SUMaskDataType.NumericType
        Me.mskCdFilial.DescriptionLength = 21
        Me.mskCdFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFilial.HelpButton = True
        Me.mskCdFilial.KeyPreview = True
        Me.mskCdFilial.Location = New System.Drawing.Point(106, 10)
        Me.mskCdFilial.Mask = "##0"
        Me.mskCdFilial.Name = "mskCdFilial"
        Me.mskCdFilial.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdFilial.Size = New System.Drawing.Size(327, 20)
        Me.mskCdFilial.TabIndex = 71
        '
        'mskCdEscalaTrabalho
        '
        Me.mskCdEscalaTrabalho.Alignment = SUControls.SUMaskAlignment.Top
        Me.mskCdEscalaTrabalho.Caption = "Escala de Trabalho:"
        Me.mskCdEscalaTrabalho.ConsiderNullAsZero = False
        Me.mskCdEscalaTrabalho.DataType = SUControls.SUMaskDataType.NumericType
        Me.mskCdEscalaTrabalho.DescriptionLength = 19
        Me.mskCdEscalaTrabalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdEscalaTrabalho.HelpButton = True
        Me.mskCdEscalaTrabalho.KeyPreview = True
        Me.mskCdEscalaTrabalho.Location = New System.Drawing.Point(36, 245)
        Me.mskCdEscalaTrabalho.Mask = "##0"
        Me.mskCdEscalaTrabalho.Name = "mskCdEscalaTrabalho"
        Me.mskCdEscalaTrabalho.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdEscalaTrabalho.Size = New System.Drawing.Size(377, 20)
        Me.mskCdEscalaTrabalho.TabIndex = 78
        '
        'MskCdEscalaRepouso
        '
        Me.MskCdEscalaRepouso.Alignment = SUControls.SUMaskAlignment.Top
        Me.MskCdEscalaRepouso.Caption = "Escala de Repouso:"
        Me.MskCdEscalaRepouso.ConsiderNullAsZero = False
        Me.MskCdEscalaRepouso.DataType = SUControls.SUMaskDataType.NumericType
        Me.MskCdEscalaRepouso.DescriptionLength = 19
        Me.MskCdEscalaRepouso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdEscalaRepouso.HelpButton = True
        Me.MskCdEscalaRepouso.KeyPreview = True
        Me.MskCdEscalaRepouso.Location = New System.Drawing.Point(36, 267)
        Me.MskCdEscalaRepouso.Mask = "###0"
        Me.MskCdEscalaRepouso.Name = "MskCdEscalaRepouso"
        Me.MskCdEscalaRepouso.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.MskCdEscalaRepouso.Size = New System.Drawing.Size(377, 20)
        Me.MskCdEscalaRepouso.TabIndex = 79
        '
        'mskDataFimCedido
        '
        Me.mskDataFimCedido.Caption = "até:"
        Me.mskDataFimCedido.ConsiderNullAsZero = False
        Me.mskDataFimCedido.DataType = SUControls.SUMaskDataType.DateType
        Me.mskDataFimCedido.Enabled = False
        Me.mskDataFimCedido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataFimCedido.KeyPreview = True
        Me.mskDataFimCedido.Location = New System.Drawing.Point(314, 115)
        Me.mskDataFimCedido.Mask = "DD/MM/YYYY"
        Me.mskDataFimCedido.Name = "mskDataFimCedido"
        Me.mskDataFimCedido.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDataFimCedido.Size = New System.Drawing.Size(111, 20)
        Me.mskDataFimCedido.TabIndex = 74
        '
        'mskDataInicioCedido
        '
        Me.mskDataInicioCedido.Caption = "Movimento de Contrato - De:"
        Me.mskDataInicioCedido.ConsiderNullAsZero = False
        Me.mskDataInicioCedido.DataType = SUControls.SUMaskDataType.DateType
        Me.mskDataInicioCedido.Enabled = False
        Me.mskDataInicioCedido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataInicioCedido.KeyPreview = True
        Me.mskDataInicioCedido.Location = New System.Drawing.Point(86, 115)
        Me.mskDataInicioCedido.Mask = "DD/MM/YYYY"
        Me.mskDataInicioCedido.Name = "mskDataInicioCedido"
        Me.mskDataInicioCedido.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDataInicioCedido.Size = New System.Drawing.Size(228, 20)
        Me.mskDataInicioCedido.TabIndex = 73
        '
        'TxtDsDescansoRemunerado
        '
        Me.TxtDsDescansoRemunerado.Caption = "D.S.R.:"
        Me.TxtDsDescansoRemunerado.ConsiderNullAsZero = False
        Me.TxtDsDescansoRemunerado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDsDescansoRemunerado.KeyPreview = True
        Me.TxtDsDescansoRemunerado.Location = New System.Drawing.Point(442, 207)
        Me.TxtDsDescansoRemunerado.MaxLength = 20
        Me.TxtDsDescansoRemunerado.Name = "TxtDsDescansoRemunerado"
        Me.TxtDsDescansoRemunerado.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.TxtDsDescansoRemunerado.Size = New System.Drawing.Size(205, 20)
        Me.TxtDsDescansoRemunerado.TabIndex = 80
        '
        'mskcdHorario
        '
        Me.mskcdHorario.Alignment = SUControls.SUMaskAlignment.Top
        Me.mskcdHorario.Caption = "Horário:"
        Me.mskcdHorario.ConsiderNullAsZero = False
        Me.mskcdHorario.DataType = SUControls.SUMaskDataType.NumericType
        Me.mskcdHorario.DescriptionLength = 19
        Me.mskcdHorario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdHorario.HelpButton = True
        Me.mskcdHorario.KeyPreview = True
        Me.mskcdHorario.Location = New System.Drawing.Point(92, 201)
        Me.mskcdHorario.Mask = "###0"
        Me.mskcdHorario.Name = "mskcdHorario"
        Me.mskcdHorario.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdHorario.Size = New System.Drawing.Size(321, 20)
        Me.mskcdHorario.TabIndex = 76
        '
        'mskcdTurno
        '
        Me.mskcdTurno.Alignment = SUControls.SUMaskAlignment.Top
        Me.mskcdTurno.Caption = "Turno:"
        Me.mskcdTurno.ConsiderNullAsZero = False
        Me.mskcdTurno.DataType = SUControls.SUMaskDataType.NumericType
        Me.mskcdTurno.DescriptionLength = 19
        Me.mskcdTurno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTurno.HelpButton = True
        Me.mskcdTurno.KeyPreview = True
        Me.mskcdTurno.Location = New System.Drawing.Point(100, 222)
        Me.mskcdTurno.Mask = "###0"
        Me.mskcdTurno.Name = "mskcdTurno"
        Me.mskcdTurno.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdTurno.Size = New System.Drawing.Size(313, 20)
        Me.mskcdTurno.TabIndex = 77
        '
        'mskcdLocalCCheque
        '
        Me.mskcdLocalCCheque.Alignment = SUControls.SUMaskAlignment.Top
        Me.mskcdLocalCCheque.Caption = "Local do Contra Cheque:"
        Me.mskcdLocalCCheque.ConsiderNullAsZero = False
        Me.mskcdLocalCCheque.DataType = SUControls.SUMaskDataType.NumericType
        Me.mskcdLocalCCheque.DescriptionLength = 50
        Me.mskcdLocalCCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdLocalCCheque.HelpButton = True
        Me.mskcdLocalCCheque.KeyPreview = True
        Me.mskcdLocalCCheque.Location = New System.Drawing.Point(12, 177)
        Me.mskcdLocalCCheque.Mask = "###0"
        Me.mskcdLocalCCheque.Name = "mskcdLocalCCheque"
        Me.mskcdLocalCCheque.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdLocalCCheque.Size = New System.Drawing.Size(743, 20)
        Me.mskcdLocalCCheque.TabIndex = 75
        '
        'lblnrHorasNoturnasMesRep
        '
        Me.lblnrHorasNoturnasMesRep.BackColor = System.Drawing.SystemColors.Control
        Me.lblnrHorasNoturnasMesRep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnrHorasNoturnasMesRep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnrHorasNoturnasMesRep.Location = New System.Drawing.Point(482, 269)
        Me.lblnrHorasNoturnasMesRep.Name = "lblnrHorasNoturnasMesRep"
        Me.lblnrHorasNoturnasMesRep.Size = New System.Drawing.Size(77, 15)
        Me.lblnrHorasNoturnasMesRep.TabIndex = 183
        Me.lblnrHorasNoturnasMesRep.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblnrHorasExcedeMesRep
        '
        Me.lblnrHorasExcedeMesRep.BackColor = System.Drawing.SystemColors.Control
        Me.lblnrHorasExcedeMesRep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnrHorasExcedeMesRep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnrHorasExcedeMesRep.Location = New System.Drawing.Point(562, 269)
        Me.lblnrHorasExcedeMesRep.Name = "lblnrHorasExcedeMesRep"
        Me.lblnrHorasExcedeMesRep.Size = New System.Drawing.Size(95, 15)
        Me.lblnrHorasExcedeMesRep.TabIndex = 182
        Me.lblnrHorasExcedeMesRep.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblnrHorasExcNoturnasMesRep
        '
        Me.lblnrHorasExcNoturnasMesRep.BackColor = System.Drawing.SystemColors.Control
        Me.lblnrHorasExcNoturnasMesRep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnrHorasExcNoturnasMesRep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnrHorasExcNoturnasMesRep.Location = New System.Drawing.Point(662, 269)
        Me.lblnrHorasExcNoturnasMesRep.Name = "lblnrHorasExcNoturnasMesRep"
        Me.lblnrHorasExcNoturnasMesRep.Size = New System.Drawing.Size(95, 15)
        Me.lblnrHorasExcNoturnasMesRep.TabIndex = 181
        Me.lblnrHorasExcNoturnasMesRep.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_065
        '
        Me.Label1_065.AutoSize = True
        Me.Label1_065.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_065.BackStyle = VBLibrary.VB6BackStyleConstants.VB6TransparentBackStyle
        Me.Label1_065.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_065.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_065.Location = New System.Drawing.Point(662, 233)
        Me.Label1_065.Name = "Label1_065"
        Me.Label1_065.Size = New System.Drawing.Size(102, 13)
        Me.Label1_065.TabIndex = 180
        Me.Label1_065.Text = "Excedente Noturno:"
        Me.Label1_065.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_064
        '
        Me.Label1_064.AutoSize = True
        Me.Label1_064.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_064.BackStyle = VBLibrary.VB6BackStyleConstants.VB6TransparentBackStyle
        Me.Label1_064.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_064.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_064.Location = New System.Drawing.Point(562, 233)
        Me.Label1_064.Name = "Label1_064"
        Me.Label1_064.Size = New System.Drawing.Size(102, 13)
        Me.Label1_064.TabIndex = 179
        Me.Label1_064.Text = "Excedente em Dias:"
        Me.Label1_064.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblnrHorasExcNoturnasMesTrab
        '
        Me.lblnrHorasExcNoturnasMesTrab.BackColor = System.Drawing.SystemColors.Control
        Me.lblnrHorasExcNoturnasMesTrab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnrHorasExcNoturnasMesTrab.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnrHorasExcNoturnasMesTrab.Location = New System.Drawing.Point(662, 249)
        Me.lblnrHorasExcNoturnasMesTrab.Name = "lblnrHorasExcNoturnasMesTrab"
        Me.lblnrHorasExcNoturnasMesTrab.Size = New System.Drawing.Size(95, 15)
        Me.lblnrHorasExcNoturnasMesTrab.TabIndex = 178
        Me.lblnrHorasExcNoturnasMesTrab.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblnrHorasExcedeMesTrab
        '
        Me.lblnrHorasExcedeMesTrab.BackColor = System.Drawing.SystemColors.Control
        Me.lblnrHorasExcedeMesTrab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnrHorasExcedeMesTrab.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnrHorasExcedeMesTrab.Location = New System.Drawing.Point(562, 249)
        Me.lblnrHorasExcedeMesTrab.Name = "lblnrHorasExcedeMesTrab"
        Me.lblnrHorasExcedeMesTrab.Size = New System.Drawing.Size(95, 15)
        Me.lblnrHorasExcedeMesTrab.TabIndex = 177
        Me.lblnrHorasExcedeMesTrab.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblnrHorasNoturnasMesTrab
        '
        Me.lblnrHorasNoturnasMesTrab.BackColor = System.Drawing.SystemColors.Control
        Me.lblnrHorasNoturnasMesTrab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnrHorasNoturnasMesTrab.ForeColor = System.Drawing.SystemColors.ControlText
    End Sub

End Class
