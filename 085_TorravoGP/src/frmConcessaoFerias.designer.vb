<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConcessaoFerias
    Inherits Torravo.GP.frmBase

    'Descarte os substituições de formulário para limpar a lista de componentes.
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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConcessaoFerias))
        Me.optIndividual = New SUControls.SUOptionButton()
        Me.optLotacao = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.frmIndividual = New SUControls.SUFrame()
        Me.chkHistoricos = New SUControls.SUCheckBox()
        Me.msknrDiasSuspensos = New SUControls.SUMask()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.mskNrDiasAbonoAusencia = New SUControls.SUMask()
        Me.mskNrDiasAbonoAfast = New SUControls.SUMask()
        Me.mskNrDiasPerdeAusencia = New SUControls.SUMask()
        Me.mskNrDiasPerdeAfast = New SUControls.SUMask()
        Me.trgDataFerias = New SUControls.SUGrid()
        Me.mskDtAdmissao = New SUControls.SUMask()
        Me.mskNrPeriodo = New SUControls.SUMask()
        Me.mskDtInicioPeriodo = New SUControls.SUMask()
        Me.mskDtFimPeriodo = New SUControls.SUMask()
        Me.mskDtVenc = New SUControls.SUMask()
        Me.mskNrDiasFeriasDireito = New SUControls.SUMask()
        Me.cmdUltimoPeriodo = New SUControls.SUFocusButton()
        Me.cmdPeriodoAnterior = New SUControls.SUFocusButton()
        Me.cmdProximoPeriodo = New SUControls.SUFocusButton()
        Me.cmdPrimeiroPeriodo = New SUControls.SUFocusButton()
        Me.mskPrescricao = New SUControls.SUMask()
        Me.lblVinculoEmpresa = New SUControls.SULabel()
        Me.lblDsVinculoEmpresa = New SUControls.SULabel()
        Me.frmLotacao = New SUControls.SUFrame()
        Me.chkinTransitarIntegMesInicio = New SUControls.SUCheckBox()
        Me.chkInPagtoFeriasDobro = New SUControls.SUCheckBox()
        Me.chkinPgtoVerbasFerias = New SUControls.SUCheckBox()
        Me.chkPgtoAdiantamento = New SUControls.SUCheckBox()
        Me.chkinFeriasProporcional = New SUControls.SUCheckBox()
        Me.chkinPagaAdtoAnalitico = New SUControls.SUCheckBox()
        Me.chkinMediaAbonoSeparado = New SUControls.SUCheckBox()
        Me.chkinPgtoMediaAbono = New SUControls.SUCheckBox()
        Me.chkinMediaProporcional = New SUControls.SUCheckBox()
        Me.mskdtAfastamento = New SUControls.SUMask()
        Me.chkinFechaPeriodo = New SUControls.SUCheckBox()
        Me.mskdtFechamento = New SUControls.SUMask()
        Me.cboParcela = New SUControls.SUComboBox()
        Me.chkinPagarComoAdto = New SUControls.SUCheckBox()
        Me.chkInVerbasProcesso20 = New SUControls.SUCheckBox()
        Me.mskDtFolha = New SUControls.SUMask()
        Me.chkInPagtoFolha = New SUControls.SUCheckBox()
        Me.optTransitaVerbasInicio = New SUControls.SUOptionButton()
        Me.optTransitaVerbasPgto = New SUControls.SUOptionButton()
        Me.mskDtPagamentoLot = New SUControls.SUMask()
        Me.mskDiasAbonoLot = New SUControls.SUMask()
        Me.mskDiasFeriasLot = New SUControls.SUMask()
        Me.mskDtFimConcLot = New SUControls.SUMask()
        Me.mskDtInicioConcLot = New SUControls.SUMask()
        Me.Label16 = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmIndividual.SuspendLayout()
        CType(Me.msknrDiasSuspensos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrDiasAbonoAusencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrDiasAbonoAfast, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrDiasPerdeAusencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrDiasPerdeAfast, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgDataFerias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtInicioPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFimPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtVenc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrDiasFeriasDireito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPrescricao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmLotacao.SuspendLayout()
        CType(Me.mskdtAfastamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFechamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFolha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPagamentoLot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDiasAbonoLot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDiasFeriasLot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFimConcLot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtInicioConcLot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'optIndividual
        '
        Me.optIndividual.BackColor = System.Drawing.SystemColors.Control
        Me.optIndividual.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optIndividual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIndividual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIndividual.Location = New System.Drawing.Point(272, 43)
        Me.optIndividual.Name = "optIndividual"
        Me.optIndividual.Size = New System.Drawing.Size(85, 19)
        Me.optIndividual.TabIndex = 1
        Me.optIndividual.TabStop = True
        Me.optIndividual.Text = "&Individual"
        Me.optIndividual.UseVisualStyleBackColor = False
        '
        'optLotacao
        '
        Me.optLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.optLotacao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLotacao.Location = New System.Drawing.Point(172, 43)
        Me.optLotacao.Name = "optLotacao"
        Me.optLotacao.Size = New System.Drawing.Size(77, 19)
        Me.optLotacao.TabIndex = 0
        Me.optLotacao.TabStop = True
        Me.optLotacao.Text = "L&otação"
        Me.optLotacao.UseVisualStyleBackColor = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(690, 39)
        Me.sbbButtonBar.TabIndex = 57
        '
        'frmIndividual
        '
        Me.frmIndividual.BackColor = System.Drawing.SystemColors.Control
        Me.frmIndividual.Controls.Add(Me.chkHistoricos)
        Me.frmIndividual.Controls.Add(Me.msknrDiasSuspensos)
        Me.frmIndividual.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.frmIndividual.Controls.Add(Me.mskSqContrato)
        Me.frmIndividual.Controls.Add(Me.txtNmFuncionario)
        Me.frmIndividual.Controls.Add(Me.txtCdMatricula)
        Me.frmIndividual.Controls.Add(Me.mskNrDiasAbonoAusencia)
        Me.frmIndividual.Controls.Add(Me.mskNrDiasAbonoAfast)
        Me.frmIndividual.Controls.Add(Me.mskNrDiasPerdeAusencia)
        Me.frmIndividual.Controls.Add(Me.mskNrDiasPerdeAfast)
        Me.frmIndividual.Controls.Add(Me.trgDataFerias)
        Me.frmIndividual.Controls.Add(Me.mskDtAdmissao)
        Me.frmIndividual.Controls.Add(Me.mskNrPeriodo)
        Me.frmIndividual.Controls.Add(Me.mskDtInicioPeriodo)
        Me.frmIndividual.Controls.Add(Me.mskDtFimPeriodo)
        Me.frmIndividual.Controls.Add(Me.mskDtVenc)
        Me.frmIndividual.Controls.Add(Me.mskNrDiasFeriasDireito)
        Me.frmIndividual.Controls.Add(Me.cmdUltimoPeriodo)
        Me.frmIndividual.Controls.Add(Me.cmdPeriodoAnterior)
        Me.frmIndividual.Controls.Add(Me.cmdProximoPeriodo)
        Me.frmIndividual.Controls.Add(Me.cmdPrimeiroPeriodo)
        Me.frmIndividual.Controls.Add(Me.mskPrescricao)
        Me.frmIndividual.Controls.Add(Me.lblVinculoEmpresa)
        Me.frmIndividual.Controls.Add(Me.lblDsVinculoEmpresa)
        Me.frmIndividual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmIndividual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmIndividual.Location = New System.Drawing.Point(8, 72)
        Me.frmIndividual.Name = "frmIndividual"
        Me.frmIndividual.Size = New System.Drawing.Size(673, 297)
        Me.frmIndividual.TabIndex = 2
        Me.frmIndividual.TabStop = False
        Me.frmIndividual.Visible = False
        '
        'chkHistoricos
        '
        Me.chkHistoricos.BackColor = System.Drawing.SystemColors.Control
        Me.chkHistoricos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHistoricos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHistoricos.Location = New System.Drawing.Point(114, 60)
        Me.chkHistoricos.Name = "chkHistoricos"
        Me.chkHistoricos.Size = New System.Drawing.Size(121, 18)
        Me.chkHistoricos.TabIndex = 5
        Me.chkHistoricos.Text = "&Mostrar Histórico"
        Me.chkHistoricos.UseVisualStyleBackColor = False
        '
        'msknrDiasSuspensos
        '
        Me.msknrDiasSuspensos.Alignment = SUControls.SUMaskAlignment.Left
        Me.msknrDiasSuspensos.Caption = "Dias Suspensos:"
        Me.msknrDiasSuspensos.ConsiderNullAsZero = False
        Me.msknrDiasSuspensos.DataType = SUControls.SUMaskDataType.Numerico
        Me.msknrDiasSuspensos.Enabled = False
        Me.msknrDiasSuspensos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrDiasSuspensos.KeyPreview = True
        Me.msknrDiasSuspensos.Location = New System.Drawing.Point(41, 152)
        Me.msknrDiasSuspensos.Mask = "###0"
        Me.msknrDiasSuspensos.Name = "msknrDiasSuspensos"
        Me.msknrDiasSuspensos.Scrollbars = SUControls.SUMaskScrollbars.ssmNone
        Me.msknrDiasSuspensos.Size = New System.Drawing.Size(124, 20)
        Me.msknrDiasSuspensos.TabIndex = 42
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(297, 36)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 43
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(214, 36)
        Me.mskSqContrato.Mask = "#0"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.ssmNone
        Me.mskSqContrato.Size = New System.Drawing.Size(77, 20)
        Me.mskSqContrato.TabIndex = 4
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(66, 12)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(514, 20)
        Me.txtNmFuncionario.TabIndex = 2
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(58, 36)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(140, 20)
        Me.txtCdMatricula.TabIndex = 3
        '
        'mskNrDiasAbonoAusencia
        '
        Me.mskNrDiasAbonoAusencia.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrDiasAbonoAusencia.Caption = "Dias de Faltas Abonados:"
        Me.mskNrDiasAbonoAusencia.ConsiderNullAsZero = False
        Me.mskNrDiasAbonoAusencia.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskNrDiasAbonoAusencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrDiasAbonoAusencia.KeyPreview = True
        Me.mskNrDiasAbonoAusencia.Location = New System.Drawing.Point(500, 158)
        Me.mskNrDiasAbonoAusencia.Mask = "#0"
        Me.mskNrDiasAbonoAusencia.Name = "mskNrDiasAbonoAusencia"
        Me.mskNrDiasAbonoAusencia.Scrollbars = SUControls.SUMaskScrollbars.ssmNone
        Me.mskNrDiasAbonoAusencia.Size = New System.Drawing.Size(157, 20)
        Me.mskNrDiasAbonoAusencia.TabIndex = 8
        '
        'mskNrDiasAbonoAfast
        '
        Me.mskNrDiasAbonoAfast.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrDiasAbonoAfast.Caption = "Dias de Afastamento Abonados:"
        Me.mskNrDiasAbonoAfast.ConsiderNullAsZero = False
        Me.mskNrDiasAbonoAfast.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskNrDiasAbonoAfast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrDiasAbonoAfast.KeyPreview = True
        Me.mskNrDiasAbonoAfast.Location = New System.Drawing.Point(177, 154)
        Me.mskNrDiasAbonoAfast.Mask = "#0"
        Me.mskNrDiasAbonoAfast.Name = "mskNrDiasAbonoAfast"
        Me.mskNrDiasAbonoAfast.Scrollbars = SUControls.SUMaskScrollbars.ssmNone
        Me.mskNrDiasAbonoAfast.Size = New System.Drawing.Size(185, 20)
        Me.mskNrDiasAbonoAfast.TabIndex = 7
        '
        'mskNrDiasPerdeAusencia
        '
        Me.mskNrDiasPerdeAusencia.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrDiasPerdeAusencia.Caption = "Dias Perdidos nas Faltas:"
        Me.mskNrDiasPerdeAusencia.ConsiderNullAsZero = False
        Me.mskNrDiasPerdeAusencia.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskNrDiasPerdeAusencia.Enabled = False
        Me.mskNrDiasPerdeAusencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrDiasPerdeAusencia.KeyPreview = True
        Me.mskNrDiasPerdeAusencia.Location = New System.Drawing.Point(504, 134)
        Me.mskNrDiasPerdeAusencia.Mask = "#0"
        Me.mskNrDiasPerdeAusencia.Name = "mskNrDiasPerdeAusencia"
        Me.mskNrDiasPerdeAusencia.Scrollbars = SUControls.SUMaskScrollbars.ssmNone
        Me.mskNrDiasPerdeAusencia.Size = New System.Drawing.Size(153, 20)
        Me.mskNrDiasPerdeAusencia.TabIndex = 16
        '
        'mskNrDiasPerdeAfast
        '
        Me.mskNrDiasPerdeAfast.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrDiasPerdeAfast.Caption = "Dias Perdidos no Afastamento:"
        Me.mskNrDiasPerdeAfast.ConsiderNullAsZero = False
        Me.mskNrDiasPerdeAfast.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskNrDiasPerdeAfast.Enabled = False
        Me.mskNrDiasPerdeAfast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrDiasPerdeAfast.KeyPreview = True
        Me.mskNrDiasPerdeAfast.Location = New System.Drawing.Point(181, 130)
        Me.mskNrDiasPerdeAfast.Mask = "##0"
        Me.mskNrDiasPerdeAfast.Name = "mskNrDiasPerdeAfast"
        Me.mskNrDiasPerdeAfast.Scrollbars = SUControls.SUMaskScrollbars.ssmNone
        Me.mskNrDiasPerdeAfast.Size = New System.Drawing.Size(183, 20)
        Me.mskNrDiasPerdeAfast.TabIndex = 15
        '
        'trgDataFerias
        '
        Me.trgDataFerias.AutoRedraw = True
        Me.trgDataFerias.Editable = True
        Me.trgDataFerias.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDataFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDataFerias.KeyPreview = True
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Data
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Data de Início"
        SuGridColumn1.Length = 10
        SuGridColumn1.Mask = "DD/MM/YYYY"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sgsbVertical
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 13
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.Data
        SuGridColumn2.Header = "Data Final"
        SuGridColumn2.Length = 10
        SuGridColumn2.Mask = "DD/MM/YYYY"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sgsbVertical
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 13
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.sgaRightJustify
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.numerico
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Dias de Férias"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.sgaRightJustify
        SuGridColumn3.Length = 0
        SuGridColumn3.Mask = "###"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sgsbVertical
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.sgaRightJustify
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.numerico
        SuGridColumn4.Editable = True
        SuGridColumn4.Header = "Dias de Abono"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.sgaRightJustify
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = "###"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sgsbVertical
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.Data
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Mês/Ano da Folha"
        SuGridColumn5.Length = 6
        SuGridColumn5.Mask = "MM/YYYY"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.sgsbVertical
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 16
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.DataType = SUControls.SUGridColumnDataType.Data
        SuGridColumn6.Editable = True
        SuGridColumn6.Header = "Data de Pagamento"
        SuGridColumn6.Length = 10
        SuGridColumn6.Mask = "DD/MM/YYYY"
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.sgsbVertical
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 17
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Header = "Observações"
        SuGridColumn7.Mask = "&&&&&"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.sgsbVertical
        SuGridColumn7.ToolTipType = SUControls.SUGridToolTipType.sgToolTipInfoBalloon
        SuGridVListItem1.Data = " "
        SuGridVListItem1.Picture = CType(resources.GetObject("SuGridVListItem1.Picture"), System.Drawing.Image)
        SuGridVListItem1.Text = ""
        SuGridColumn7.VList.Add(SuGridVListItem1)
        SuGridColumn7.VListStyle = 16
        SuGridColumn7.VListTranslate = True
        SuGridColumn7.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        Me.trgDataFerias.Layouts.Add(SuGridLayout1)
        Me.trgDataFerias.LineInsertType = SUControls.SUGridLineInsertType.sgLineInsertAfter
        Me.trgDataFerias.Location = New System.Drawing.Point(10, 181)
        Me.trgDataFerias.MarqueeStyle = SUControls.SUGridMarqueeStyle.sgBorderThickLight
        Me.trgDataFerias.Name = "trgDataFerias"
        Me.trgDataFerias.RemoveEmptyRowOnExit = True
        Me.trgDataFerias.Size = New System.Drawing.Size(653, 106)
        Me.trgDataFerias.TabIndex = 9
        '
        'mskDtAdmissao
        '
        Me.mskDtAdmissao.Caption = "Admissão:"
        Me.mskDtAdmissao.ConsiderNullAsZero = False
        Me.mskDtAdmissao.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtAdmissao.Enabled = False
        Me.mskDtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAdmissao.KeyPreview = True
        Me.mskDtAdmissao.Location = New System.Drawing.Point(521, 64)
        Me.mskDtAdmissao.Mask = "DD/MM/YYYY"
        Me.mskDtAdmissao.Name = "mskDtAdmissao"
        Me.mskDtAdmissao.Scrollbars = SUControls.SUMaskScrollbars.ssmNone
        Me.mskDtAdmissao.Size = New System.Drawing.Size(137, 20)
        Me.mskDtAdmissao.TabIndex = 10
        '
        'mskNrPeriodo
        '
        Me.mskNrPeriodo.Caption = "Período de:"
        Me.mskNrPeriodo.ConsiderNullAsZero = False
        Me.mskNrPeriodo.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskNrPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrPeriodo.HelpButton = True
        Me.mskNrPeriodo.KeyPreview = True
        Me.mskNrPeriodo.Location = New System.Drawing.Point(50, 80)
        Me.mskNrPeriodo.Mask = "#0"
        Me.mskNrPeriodo.Name = "mskNrPeriodo"
        Me.mskNrPeriodo.Scrollbars = SUControls.SUMaskScrollbars.ssmNone
        Me.mskNrPeriodo.Size = New System.Drawing.Size(105, 20)
        Me.mskNrPeriodo.TabIndex = 6
        '
        'mskDtInicioPeriodo
        '
        Me.mskDtInicioPeriodo.ConsiderNullAsZero = False
        Me.mskDtInicioPeriodo.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtInicioPeriodo.Enabled = False
        Me.mskDtInicioPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicioPeriodo.KeyPreview = True
        Me.mskDtInicioPeriodo.Location = New System.Drawing.Point(230, 80)
        Me.mskDtInicioPeriodo.Mask = "DD/MM/YYYY"
        Me.mskDtInicioPeriodo.Name = "mskDtInicioPeriodo"
        Me.mskDtInicioPeriodo.Scrollbars = SUControls.SUMaskScrollbars.ssmNone
        Me.mskDtInicioPeriodo.Size = New System.Drawing.Size(81, 20)
        Me.mskDtInicioPeriodo.TabIndex = 11
        '
        'mskDtFimPeriodo
        '
        Me.mskDtFimPeriodo.Caption = "até:"
        Me.mskDtFimPeriodo.ConsiderNullAsZero = False
        Me.mskDtFimPeriodo.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtFimPeriodo.Enabled = False
        Me.mskDtFimPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFimPeriodo.KeyPreview = True
        Me.mskDtFimPeriodo.Location = New System.Drawing.Point(323, 80)
        Me.mskDtFimPeriodo.Mask = "DD/MM/YYYY"
        Me.mskDtFimPeriodo.Name = "mskDtFimPeriodo"
        Me.mskDtFimPeriodo.Scrollbars = SUControls.SUMaskScrollbars.ssmNone
        Me.mskDtFimPeriodo.Size = New System.Drawing.Size(114, 20)
        Me.mskDtFimPeriodo.TabIndex = 12
        '
        'mskDtVenc
        '
        Me.mskDtVenc.Caption = "Vencimento:"
        Me.mskDtVenc.ConsiderNullAsZero = False
        Me.mskDtVenc.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtVenc.Enabled = False
        Me.mskDtVenc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtVenc.KeyPreview = True
        Me.mskDtVenc.Location = New System.Drawing.Point(509, 86)
        Me.mskDtVenc.Mask = "DD/MM/YYYY"
        Me.mskDtVenc.Name = "mskDtVenc"
        Me.mskDtVenc.Scrollbars = SUControls.SUMaskScrollbars.ssmNone
        Me.mskDtVenc.Size = New System.Drawing.Size(148, 20)
        Me.mskDtVenc.TabIndex = 13
        '
        'mskNrDiasFeriasDireito
        '
        Me.mskNrDiasFeriasDireito.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrDiasFeriasDireito.Caption = "Dias de Férias de Direito:"
        Me.mskNrDiasFeriasDireito.ConsiderNullAsZero = False
        Me.mskNrDiasFeriasDireito.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskNrDiasFeriasDireito.Enabled = False
        Me.mskNrDiasFeriasDireito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrDiasFeriasDireito.KeyPreview = True
        Me.mskNrDiasFeriasDireito.Location = New System.Drawing.Point(1, 129)
        Me.mskNrDiasFeriasDireito.Mask = "##"
        Me.mskNrDiasFeriasDireito.Name = "mskNrDiasFeriasDireito"
        Me.mskNrDiasFeriasDireito.Scrollbars = SUControls.SUMaskScrollbars.ssmNone
        Me.mskNrDiasFeriasDireito.Size = New System.Drawing.Size(160, 20)
        Me.mskNrDiasFeriasDireito.TabIndex = 14
        '
        'cmdUltimoPeriodo
        '
        Me.cmdUltimoPeriodo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoPeriodo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoPeriodo.Image = CType(resources.GetObject("cmdUltimoPeriodo.Image"), System.Drawing.Image)
        Me.cmdUltimoPeriodo.Location = New System.Drawing.Point(207, 80)
        Me.cmdUltimoPeriodo.Name = "cmdUltimoPeriodo"
        Me.cmdUltimoPeriodo.Picture = CType(resources.GetObject("cmdUltimoPeriodo.Picture"), System.Drawing.Image)
        Me.cmdUltimoPeriodo.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoPeriodo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoPeriodo.TabIndex = 56
        Me.cmdUltimoPeriodo.TabStop = False
        Me.cmdUltimoPeriodo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoPeriodo.UseVisualStyleBackColor = False
        '
        'cmdPeriodoAnterior
        '
        Me.cmdPeriodoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPeriodoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPeriodoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPeriodoAnterior.Image = CType(resources.GetObject("cmdPeriodoAnterior.Image"), System.Drawing.Image)
        Me.cmdPeriodoAnterior.Location = New System.Drawing.Point(173, 80)
        Me.cmdPeriodoAnterior.Name = "cmdPeriodoAnterior"
        Me.cmdPeriodoAnterior.Picture = CType(resources.GetObject("cmdPeriodoAnterior.Picture"), System.Drawing.Image)
        Me.cmdPeriodoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdPeriodoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPeriodoAnterior.TabIndex = 55
        Me.cmdPeriodoAnterior.TabStop = False
        Me.cmdPeriodoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPeriodoAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximoPeriodo
        '
        Me.cmdProximoPeriodo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoPeriodo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoPeriodo.Image = CType(resources.GetObject("cmdProximoPeriodo.Image"), System.Drawing.Image)
        Me.cmdProximoPeriodo.Location = New System.Drawing.Point(190, 80)
        Me.cmdProximoPeriodo.Name = "cmdProximoPeriodo"
        Me.cmdProximoPeriodo.Picture = CType(resources.GetObject("cmdProximoPeriodo.Picture"), System.Drawing.Image)
        Me.cmdProximoPeriodo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoPeriodo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoPeriodo.TabIndex = 54
        Me.cmdProximoPeriodo.TabStop = False
        Me.cmdProximoPeriodo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoPeriodo.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroPeriodo
        '
        Me.cmdPrimeiroPeriodo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroPeriodo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroPeriodo.Image = CType(resources.GetObject("cmdPrimeiroPeriodo.Image"), System.Drawing.Image)
        Me.cmdPrimeiroPeriodo.Location = New System.Drawing.Point(155, 80)
        Me.cmdPrimeiroPeriodo.Name = "cmdPrimeiroPeriodo"
        Me.cmdPrimeiroPeriodo.Picture = CType(resources.GetObject("cmdPrimeiroPeriodo.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroPeriodo.Size = New System.Drawing.Size(18, 19)
        Me.cmdPrimeiroPeriodo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroPeriodo.TabIndex = 53
        Me.cmdPrimeiroPeriodo.TabStop = False
        Me.cmdPrimeiroPeriodo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroPeriodo.UseVisualStyleBackColor = False
        '
        'mskPrescricao
        '
        Me.mskPrescricao.Caption = "Prescrição:"
        Me.mskPrescricao.ConsiderNullAsZero = False
        Me.mskPrescricao.DataType = SUControls.SUMaskDataType.Data
        Me.mskPrescricao.Enabled = False
        Me.mskPrescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPrescricao.KeyPreview = True
        Me.mskPrescricao.Location = New System.Drawing.Point(513, 108)
        Me.mskPrescricao.Mask = "DD/MM/YYYY"
        Me.mskPrescricao.Name = "mskPrescricao"
        Me.mskPrescricao.Scrollbars = SUControls.SUMaskScrollbars.ssmNone
        Me.mskPrescricao.Size = New System.Drawing.Size(143, 20)
        Me.mskPrescricao.TabIndex = 58
        '
        'lblVinculoEmpresa
        '
        Me.lblVinculoEmpresa.AutoSize = True
        Me.lblVinculoEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.lblVinculoEmpresa.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblVinculoEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVinculoEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVinculoEmpresa.Location = New System.Drawing.Point(329, 38)
        Me.lblVinculoEmpresa.Name = "lblVinculoEmpresa"
        Me.lblVinculoEmpresa.Size = New System.Drawing.Size(91, 13)
        Me.lblVinculoEmpresa.TabIndex = 60
        Me.lblVinculoEmpresa.Text = "Vínculo Empresa:"
        Me.lblVinculoEmpresa.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsVinculoEmpresa
        '
        Me.lblDsVinculoEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsVinculoEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsVinculoEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsVinculoEmpresa.Location = New System.Drawing.Point(420, 39)
        Me.lblDsVinculoEmpresa.Name = "lblDsVinculoEmpresa"
        Me.lblDsVinculoEmpresa.Size = New System.Drawing.Size(165, 15)
        Me.lblDsVinculoEmpresa.TabIndex = 59
        '
        'frmLotacao
        '
        Me.frmLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.frmLotacao.Controls.Add(Me.chkinTransitarIntegMesInicio)
        Me.frmLotacao.Controls.Add(Me.chkInPagtoFeriasDobro)
        Me.frmLotacao.Controls.Add(Me.chkinPgtoVerbasFerias)
        Me.frmLotacao.Controls.Add(Me.chkPgtoAdiantamento)
        Me.frmLotacao.Controls.Add(Me.chkinFeriasProporcional)
        Me.frmLotacao.Controls.Add(Me.chkinPagaAdtoAnalitico)
        Me.frmLotacao.Controls.Add(Me.chkinMediaAbonoSeparado)
        Me.frmLotacao.Controls.Add(Me.chkinPgtoMediaAbono)
        Me.frmLotacao.Controls.Add(Me.chkinMediaProporcional)
        Me.frmLotacao.Controls.Add(Me.mskdtAfastamento)
        Me.frmLotacao.Controls.Add(Me.chkinFechaPeriodo)
        Me.frmLotacao.Controls.Add(Me.mskdtFechamento)
        Me.frmLotacao.Controls.Add(Me.cboParcela)
        Me.frmLotacao.Controls.Add(Me.chkinPagarComoAdto)
        Me.frmLotacao.Controls.Add(Me.chkInVerbasProcesso20)
        Me.frmLotacao.Controls.Add(Me.mskDtFolha)
        Me.frmLotacao.Controls.Add(Me.chkInPagtoFolha)
        Me.frmLotacao.Controls.Add(Me.optTransitaVerbasInicio)
        Me.frmLotacao.Controls.Add(Me.optTransitaVerbasPgto)
        Me.frmLotacao.Controls.Add(Me.mskDtPagamentoLot)
        Me.frmLotacao.Controls.Add(Me.mskDiasAbonoLot)
        Me.frmLotacao.Controls.Add(Me.mskDiasFeriasLot)
        Me.frmLotacao.Controls.Add(Me.mskDtFimConcLot)
        Me.frmLotacao.Controls.Add(Me.mskDtInicioConcLot)
        Me.frmLotacao.Controls.Add(Me.Label16)
        Me.frmLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmLotacao.Location = New System.Drawing.Point(8, 72)
        Me.frmLotacao.Name = "frmLotacao"
        Me.frmLotacao.Size = New System.Drawing.Size(673, 297)
        Me.frmLotacao.TabIndex = 17
        Me.frmLotacao.TabStop = False
        Me.frmLotacao.Visible = False
        '
        'chkinTransitarIntegMesInicio
        '
        Me.chkinTransitarIntegMesInicio.BackColor = System.Drawing.SystemColors.Control
        Me.chkinTransitarIntegMesInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinTransitarIntegMesInicio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinTransitarIntegMesInicio.Location = New System.Drawing.Point(257, 124)
        Me.chkinTransitarIntegMesInicio.Name = "chkinTransitarIntegMesInicio"
        Me.chkinTransitarIntegMesInicio.Size = New System.Drawing.Size(299, 18)
        Me.chkinTransitarIntegMesInicio.TabIndex = 27
        Me.chkinTransitarIntegMesInicio.Text = "Transitar Verbas de Férias Integral no Mês de Início  (&Y):"
        Me.chkinTransitarIntegMesInicio.UseVisualStyleBackColor = False
        '
        'chkInPagtoFeriasDobro
        '
        Me.chkInPagtoFeriasDobro.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPagtoFeriasDobro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPagtoFeriasDobro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPagtoFeriasDobro.Location = New System.Drawing.Point(12, 264)
        Me.chkInPagtoFeriasDobro.Name = "chkInPagtoFeriasDobro"
        Me.chkInPagtoFeriasDobro.Size = New System.Drawing.Size(147, 25)
        Me.chkInPagtoFeriasDobro.TabIndex = 39
        Me.chkInPagtoFeriasDobro.Text = "Paga Férias em Dobro (&4)"
        Me.chkInPagtoFeriasDobro.UseVisualStyleBackColor = False
        '
        'chkinPgtoVerbasFerias
        '
        Me.chkinPgtoVerbasFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPgtoVerbasFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPgtoVerbasFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPgtoVerbasFerias.Location = New System.Drawing.Point(257, 106)
        Me.chkinPgtoVerbasFerias.Name = "chkinPgtoVerbasFerias"
        Me.chkinPgtoVerbasFerias.Size = New System.Drawing.Size(367, 18)
        Me.chkinPgtoVerbasFerias.TabIndex = 26
        Me.chkinPgtoVerbasFerias.Text = "Pagar Verbas de Férias Integral no Recibo e Proporcional na Folha (&k)"
        Me.chkinPgtoVerbasFerias.UseVisualStyleBackColor = False
        '
        'chkPgtoAdiantamento
        '
        Me.chkPgtoAdiantamento.BackColor = System.Drawing.SystemColors.Control
        Me.chkPgtoAdiantamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPgtoAdiantamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPgtoAdiantamento.Location = New System.Drawing.Point(10, 64)
        Me.chkPgtoAdiantamento.Name = "chkPgtoAdiantamento"
        Me.chkPgtoAdiantamento.Size = New System.Drawing.Size(395, 18)
        Me.chkPgtoAdiantamento.TabIndex = 61
        Me.chkPgtoAdiantamento.Text = "Pagar dias de Férias como &Adiantamento de Salário pelo Líquido da Folha"
        Me.chkPgtoAdiantamento.UseVisualStyleBackColor = False
        '
        'chkinFeriasProporcional
        '
        Me.chkinFeriasProporcional.BackColor = System.Drawing.SystemColors.Control
        Me.chkinFeriasProporcional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinFeriasProporcional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinFeriasProporcional.Location = New System.Drawing.Point(257, 144)
        Me.chkinFeriasProporcional.Name = "chkinFeriasProporcional"
        Me.chkinFeriasProporcional.Size = New System.Drawing.Size(255, 18)
        Me.chkinFeriasProporcional.TabIndex = 28
        Me.chkinFeriasProporcional.Text = "Pagamento de &Férias Proporcional na Folha"
        Me.chkinFeriasProporcional.UseVisualStyleBackColor = False
        '
        'chkinPagaAdtoAnalitico
        '
        Me.chkinPagaAdtoAnalitico.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPagaAdtoAnalitico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPagaAdtoAnalitico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPagaAdtoAnalitico.Location = New System.Drawing.Point(10, 104)
        Me.chkinPagaAdtoAnalitico.Name = "chkinPagaAdtoAnalitico"
        Me.chkinPagaAdtoAnalitico.Size = New System.Drawing.Size(241, 23)
        Me.chkinPagaAdtoAnalitico.TabIndex = 25
        Me.chkinPagaAdtoAnalitico.Text = "Pagar o Adiantamento com Verbas A&nalíticas"
        Me.chkinPagaAdtoAnalitico.UseVisualStyleBackColor = False
        '
        'chkinMediaAbonoSeparado
        '
        Me.chkinMediaAbonoSeparado.BackColor = System.Drawing.SystemColors.Control
        Me.chkinMediaAbonoSeparado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinMediaAbonoSeparado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinMediaAbonoSeparado.Location = New System.Drawing.Point(10, 188)
        Me.chkinMediaAbonoSeparado.Name = "chkinMediaAbonoSeparado"
        Me.chkinMediaAbonoSeparado.Size = New System.Drawing.Size(201, 18)
        Me.chkinMediaAbonoSeparado.TabIndex = 34
        Me.chkinMediaAbonoSeparado.Text = "Média de Dias Abono em &Separado"
        Me.chkinMediaAbonoSeparado.UseVisualStyleBackColor = False
        Me.chkinMediaAbonoSeparado.Visible = False
        '
        'chkinPgtoMediaAbono
        '
        Me.chkinPgtoMediaAbono.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPgtoMediaAbono.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPgtoMediaAbono.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPgtoMediaAbono.Location = New System.Drawing.Point(257, 184)
        Me.chkinPgtoMediaAbono.Name = "chkinPgtoMediaAbono"
        Me.chkinPgtoMediaAbono.Size = New System.Drawing.Size(277, 18)
        Me.chkinPgtoMediaAbono.TabIndex = 32
        Me.chkinPgtoMediaAbono.Text = "&Considerar Dias de Férias + Abono no Complemento"
        Me.chkinPgtoMediaAbono.UseVisualStyleBackColor = False
        '
        'chkinMediaProporcional
        '
        Me.chkinMediaProporcional.BackColor = System.Drawing.SystemColors.Control
        Me.chkinMediaProporcional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinMediaProporcional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinMediaProporcional.Location = New System.Drawing.Point(257, 164)
        Me.chkinMediaProporcional.Name = "chkinMediaProporcional"
        Me.chkinMediaProporcional.Size = New System.Drawing.Size(171, 18)
        Me.chkinMediaProporcional.TabIndex = 30
        Me.chkinMediaProporcional.Text = "&Média Proporcional na Folha"
        Me.chkinMediaProporcional.UseVisualStyleBackColor = False
        '
        'mskdtAfastamento
        '
        Me.mskdtAfastamento.Caption = "Conceder Férias para Afastamento até:"
        Me.mskdtAfastamento.ConsiderNullAsZero = False
        Me.mskdtAfastamento.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAfastamento.KeyPreview = True
        Me.mskdtAfastamento.Location = New System.Drawing.Point(14, 220)
        Me.mskdtAfastamento.Mask = "DD/MM/YYYY"
        Me.mskdtAfastamento.Name = "mskdtAfastamento"
        Me.mskdtAfastamento.Scrollbars = SUControls.SUMaskScrollbars.ssmNone
        Me.mskdtAfastamento.Size = New System.Drawing.Size(277, 20)
        Me.mskdtAfastamento.TabIndex = 36
        '
        'chkinFechaPeriodo
        '
        Me.chkinFechaPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.chkinFechaPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinFechaPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinFechaPeriodo.Location = New System.Drawing.Point(10, 168)
        Me.chkinFechaPeriodo.Name = "chkinFechaPeriodo"
        Me.chkinFechaPeriodo.Size = New System.Drawing.Size(163, 18)
        Me.chkinFechaPeriodo.TabIndex = 33
        Me.chkinFechaPeriodo.Text = "Fechar &Período em Aberto"
        Me.chkinFechaPeriodo.UseVisualStyleBackColor = False
        '
        'mskdtFechamento
        '
        Me.mskdtFechamento.Caption = "Data de Fechamento:"
        Me.mskdtFechamento.ConsiderNullAsZero = False
        Me.mskdtFechamento.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtFechamento.Enabled = False
        Me.mskdtFechamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFechamento.KeyPreview = True
        Me.mskdtFechamento.Location = New System.Drawing.Point(376, 224)
        Me.mskdtFechamento.Mask = "DD/MM/YYYY"
        Me.mskdtFechamento.Name = "mskdtFechamento"
        Me.mskdtFechamento.Scrollbars = SUControls.SUMaskScrollbars.ssmNone
        Me.mskdtFechamento.Size = New System.Drawing.Size(201, 20)
        Me.mskdtFechamento.TabIndex = 37
        '
        'cboParcela
        '
        Me.cboParcela.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParcela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboParcela.Location = New System.Drawing.Point(112, 12)
        Me.cboParcela.Name = "cboParcela"
        Me.cboParcela.Size = New System.Drawing.Size(201, 21)
        Me.cboParcela.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboParcela.TabIndex = 17
        '
        'chkinPagarComoAdto
        '
        Me.chkinPagarComoAdto.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPagarComoAdto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPagarComoAdto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPagarComoAdto.Location = New System.Drawing.Point(10, 84)
        Me.chkinPagarComoAdto.Name = "chkinPagarComoAdto"
        Me.chkinPagarComoAdto.Size = New System.Drawing.Size(203, 18)
        Me.chkinPagarComoAdto.TabIndex = 22
        Me.chkinPagarComoAdto.Text = "Pagar como &Adiantamento na Folha"
        Me.chkinPagarComoAdto.UseVisualStyleBackColor = False
        '
        'chkInVerbasProcesso20
        '
        Me.chkInVerbasProcesso20.BackColor = System.Drawing.SystemColors.Control
        Me.chkInVerbasProcesso20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInVerbasProcesso20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInVerbasProcesso20.Location = New System.Drawing.Point(12, 248)
        Me.chkInVerbasProcesso20.Name = "chkInVerbasProcesso20"
        Me.chkInVerbasProcesso20.Size = New System.Drawing.Size(389, 18)
        Me.chkInVerbasProcesso20.TabIndex = 38
        Me.chkInVerbasProcesso20.Text = "Não pagar no Recibo de Férias as Verbas com Tipo de Processo &20"
        Me.chkInVerbasProcesso20.UseVisualStyleBackColor = False
        '
        'mskDtFolha
        '
        Me.mskDtFolha.Caption = "Mês/Ano da Folha:"
        Me.mskDtFolha.ConsiderNullAsZero = False
        Me.mskDtFolha.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFolha.KeyPreview = True
        Me.mskDtFolha.Location = New System.Drawing.Point(431, 82)
        Me.mskDtFolha.Mask = "MM/YYYY"
        Me.mskDtFolha.Name = "mskDtFolha"
        Me.mskDtFolha.Scrollbars = SUControls.SUMaskScrollbars.ssmNone
        Me.mskDtFolha.Size = New System.Drawing.Size(163, 20)
        Me.mskDtFolha.TabIndex = 24
        '
        'chkInPagtoFolha
        '
        Me.chkInPagtoFolha.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPagtoFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPagtoFolha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPagtoFolha.Location = New System.Drawing.Point(257, 86)
        Me.chkInPagtoFolha.Name = "chkInPagtoFolha"
        Me.chkInPagtoFolha.Size = New System.Drawing.Size(193, 18)
        Me.chkInPagtoFolha.TabIndex = 23
        Me.chkInPagtoFolha.Text = "Pagamento &Junto com a Folha"
        Me.chkInPagtoFolha.UseVisualStyleBackColor = False
        '
        'optTransitaVerbasInicio
        '
        Me.optTransitaVerbasInicio.BackColor = System.Drawing.SystemColors.Control
        Me.optTransitaVerbasInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTransitaVerbasInicio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTransitaVerbasInicio.Location = New System.Drawing.Point(9, 146)
        Me.optTransitaVerbasInicio.Name = "optTransitaVerbasInicio"
        Me.optTransitaVerbasInicio.Size = New System.Drawing.Size(212, 19)
        Me.optTransitaVerbasInicio.TabIndex = 31
        Me.optTransitaVerbasInicio.TabStop = True
        Me.optTransitaVerbasInicio.Text = "&Transitar Verbas pela Data de Início"
        Me.optTransitaVerbasInicio.UseVisualStyleBackColor = False
        '
        'optTransitaVerbasPgto
        '
        Me.optTransitaVerbasPgto.BackColor = System.Drawing.SystemColors.Control
        Me.optTransitaVerbasPgto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTransitaVerbasPgto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTransitaVerbasPgto.Location = New System.Drawing.Point(9, 128)
        Me.optTransitaVerbasPgto.Name = "optTransitaVerbasPgto"
        Me.optTransitaVerbasPgto.Size = New System.Drawing.Size(204, 19)
        Me.optTransitaVerbasPgto.TabIndex = 29
        Me.optTransitaVerbasPgto.TabStop = True
        Me.optTransitaVerbasPgto.Text = "Transitar &Verbas pela Data da Folha"
        Me.optTransitaVerbasPgto.UseVisualStyleBackColor = False
        '
        'mskDtPagamentoLot
        '
        Me.mskDtPagamentoLot.Caption = "Data de Pagamento:"
        Me.mskDtPagamentoLot.ConsiderNullAsZero = False
        Me.mskDtPagamentoLot.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtPagamentoLot.Enabled = False
        Me.mskDtPagamentoLot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPagamentoLot.KeyPreview = True
        Me.mskDtPagamentoLot.Location = New System.Drawing.Point(380, 204)
        Me.mskDtPagamentoLot.Mask = "DD/MM/YYYY"
        Me.mskDtPagamentoLot.Name = "mskDtPagamentoLot"
        Me.mskDtPagamentoLot.Scrollbars = SUControls.SUMaskScrollbars.ssmNone
        Me.mskDtPagamentoLot.Size = New System.Drawing.Size(197, 20)
        Me.mskDtPagamentoLot.TabIndex = 35
        '
        'mskDiasAbonoLot
        '
        Me.mskDiasAbonoLot.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskDiasAbonoLot.Caption = "Dias de Abono:"
        Me.mskDiasAbonoLot.ConsiderNullAsZero = False
        Me.mskDiasAbonoLot.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskDiasAbonoLot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDiasAbonoLot.KeyPreview = True
        Me.mskDiasAbonoLot.Location = New System.Drawing.Point(470, 36)
        Me.mskDiasAbonoLot.Mask = "#0"
        Me.mskDiasAbonoLot.Name = "mskDiasAbonoLot"
        Me.mskDiasAbonoLot.Scrollbars = SUControls.SUMaskScrollbars.ssmNone
        Me.mskDiasAbonoLot.Size = New System.Drawing.Size(109, 20)
        Me.mskDiasAbonoLot.TabIndex = 21
        '
        'mskDiasFeriasLot
        '
        Me.mskDiasFeriasLot.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskDiasFeriasLot.Caption = "Dias de Férias:"
        Me.mskDiasFeriasLot.ConsiderNullAsZero = False
        Me.mskDiasFeriasLot.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskDiasFeriasLot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDiasFeriasLot.KeyPreview = True
        Me.mskDiasFeriasLot.Location = New System.Drawing.Point(364, 36)
        Me.mskDiasFeriasLot.Mask = "#0"
        Me.mskDiasFeriasLot.Name = "mskDiasFeriasLot"
        Me.mskDiasFeriasLot.Scrollbars = SUControls.SUMaskScrollbars.ssmNone
        Me.mskDiasFeriasLot.Size = New System.Drawing.Size(105, 20)
        Me.mskDiasFeriasLot.TabIndex = 20
        '
        'mskDtFimConcLot
        '
        Me.mskDtFimConcLot.Caption = "até:"
        Me.mskDtFimConcLot.ConsiderNullAsZero = False
        Me.mskDtFimConcLot.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtFimConcLot.Enabled = False
        Me.mskDtFimConcLot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFimConcLot.KeyPreview = True
        Me.mskDtFimConcLot.Location = New System.Drawing.Point(204, 37)
        Me.mskDtFimConcLot.Mask = "DD/MM/YYYY"
        Me.mskDtFimConcLot.Name = "mskDtFimConcLot"
        Me.mskDtFimConcLot.Scrollbars = SUControls.SUMaskScrollbars.ssmNone
        Me.mskDtFimConcLot.Size = New System.Drawing.Size(109, 20)
        Me.mskDtFimConcLot.TabIndex = 19
        '
        'mskDtInicioConcLot
        '
        Me.mskDtInicioConcLot.Caption = "Concessão de:"
        Me.mskDtInicioConcLot.ConsiderNullAsZero = False
        Me.mskDtInicioConcLot.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtInicioConcLot.Enabled = False
        Me.mskDtInicioConcLot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicioConcLot.KeyPreview = True
        Me.mskDtInicioConcLot.Location = New System.Drawing.Point(32, 38)
        Me.mskDtInicioConcLot.Mask = "DD/MM/YYYY"
        Me.mskDtInicioConcLot.Name = "mskDtInicioConcLot"
        Me.mskDtInicioConcLot.Scrollbars = SUControls.SUMaskScrollbars.ssmNone
        Me.mskDtInicioConcLot.Size = New System.Drawing.Size(169, 20)
        Me.mskDtInicioConcLot.TabIndex = 18
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(2, 18)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(112, 13)
        Me.Label16.TabIndex = 41
        Me.Label16.Text = "Tipo de Programação:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmConcessaoFerias
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(690, 377)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.optIndividual)
        Me.Controls.Add(Me.optLotacao)
        Me.Controls.Add(Me.frmIndividual)
        Me.Controls.Add(Me.frmLotacao)
        Me.HelpContextID = 111470
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(182, 87)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmConcessaoFerias"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Programação de Férias"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmIndividual.ResumeLayout(False)
        Me.frmIndividual.PerformLayout()
        CType(Me.msknrDiasSuspensos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrDiasAbonoAusencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrDiasAbonoAfast, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrDiasPerdeAusencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrDiasPerdeAfast, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgDataFerias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtInicioPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFimPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtVenc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrDiasFeriasDireito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPrescricao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmLotacao.ResumeLayout(False)
        CType(Me.mskdtAfastamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFechamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFolha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPagamentoLot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDiasAbonoLot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDiasFeriasLot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFimConcLot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtInicioConcLot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents optIndividual As SUControls.SUOptionButton
    Public WithEvents optLotacao As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents frmIndividual As SUControls.SUFrame
    Public WithEvents chkHistoricos As SUControls.SUCheckBox
    Public WithEvents msknrDiasSuspensos As SUControls.SUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents mskNrDiasAbonoAusencia As SUControls.SUMask
    Public WithEvents mskNrDiasAbonoAfast As SUControls.SUMask
    Public WithEvents mskNrDiasPerdeAusencia As SUControls.SUMask
    Public WithEvents mskNrDiasPerdeAfast As SUControls.SUMask
    Public WithEvents trgDataFerias As SUControls.SUGrid
    Public WithEvents mskDtAdmissao As SUControls.SUMask
    Public WithEvents mskNrPeriodo As SUControls.SUMask
    Public WithEvents mskDtInicioPeriodo As SUControls.SUMask
    Public WithEvents mskDtFimPeriodo As SUControls.SUMask
    Public WithEvents mskDtVenc As SUControls.SUMask
    Public WithEvents mskNrDiasFeriasDireito As SUControls.SUMask
    Public WithEvents cmdUltimoPeriodo As SUControls.SUFocusButton
    Public WithEvents cmdPeriodoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoPeriodo As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroPeriodo As SUControls.SUFocusButton
    Public WithEvents mskPrescricao As SUControls.SUMask
    Public WithEvents lblVinculoEmpresa As SUControls.SULabel
    Public WithEvents lblDsVinculoEmpresa As SUControls.SULabel
    Public WithEvents frmLotacao As SUControls.SUFrame
    Public WithEvents chkinTransitarIntegMesInicio As SUControls.SUCheckBox
    Public WithEvents chkInPagtoFeriasDobro As SUControls.SUCheckBox
    Public WithEvents chkinPgtoVerbasFerias As SUControls.SUCheckBox
    Public WithEvents chkPgtoAdiantamento As SUControls.SUCheckBox
    Public WithEvents chkinFeriasProporcional As SUControls.SUCheckBox
    Public WithEvents chkinPagaAdtoAnalitico As SUControls.SUCheckBox
    Public WithEvents chkinMediaAbonoSeparado As SUControls.SUCheckBox
    Public WithEvents chkinPgtoMediaAbono As SUControls.SUCheckBox
    Public WithEvents chkinMediaProporcional As SUControls.SUCheckBox
    Public WithEvents mskdtAfastamento As SUControls.SUMask
    Public WithEvents chkinFechaPeriodo As SUControls.SUCheckBox
    Public WithEvents mskdtFechamento As SUControls.SUMask
    Public WithEvents cboParcela As SUControls.SUComboBox
    Public WithEvents chkinPagarComoAdto As SUControls.SUCheckBox
    Public WithEvents chkInVerbasProcesso20 As SUControls.SUCheckBox
    Public WithEvents mskDtFolha As SUControls.SUMask
    Public WithEvents chkInPagtoFolha As SUControls.SUCheckBox
    Public WithEvents optTransitaVerbasInicio As SUControls.SUOptionButton
    Public WithEvents optTransitaVerbasPgto As SUControls.SUOptionButton
    Public WithEvents mskDtPagamentoLot As SUControls.SUMask
    Public WithEvents mskDiasAbonoLot As SUControls.SUMask
    Public WithEvents mskDiasFeriasLot As SUControls.SUMask
    Public WithEvents mskDtFimConcLot As SUControls.SUMask
    Public WithEvents mskDtInicioConcLot As SUControls.SUMask
    Public WithEvents Label16 As SUControls.SULabel
End Class
