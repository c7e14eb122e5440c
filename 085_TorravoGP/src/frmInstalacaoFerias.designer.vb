<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInstalacaoFerias
    Inherits Torravo.GP.frmBase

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInstalacaoFerias))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.tabParametrizaFerias = New SUControls.SUTab()
        Me.tabParametrizaFerias_TabPage0 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist1 = New SUControls.SUTabAssist()
        Me.chkinTransitarIntegMesInicio = New SUControls.SUCheckBox()
        Me.chkInPagtoFeriasDobro = New SUControls.SUCheckBox()
        Me.chkinPgtoVerbasFerias = New SUControls.SUCheckBox()
        Me.chkinPgtoAdiantamento = New SUControls.SUCheckBox()
        Me.Frame4 = New SUControls.SUFrame()
        Me.mskEstatutario = New SUControls.SUMask()
        Me.mskCeletista = New SUControls.SUMask()
        Me.chkinHorasMesCompetencia = New SUControls.SUCheckBox()
        Me.chkinPagaAdtoAnalitico = New SUControls.SUCheckBox()
        Me.chkinMediaProporcional = New SUControls.SUCheckBox()
        Me.chkinFeriasProporcional = New SUControls.SUCheckBox()
        Me.chkinPagarComoAdto = New SUControls.SUCheckBox()
        Me.chkInPagaSalarioFamilia = New SUControls.SUCheckBox()
        Me.chkInPagtoFolha = New SUControls.SUCheckBox()
        Me.optTransitaVerbasInicio = New SUControls.SUOptionButton()
        Me.optTransitaVerbasPgto = New SUControls.SUOptionButton()
        Me.chkinPgtoMediaFerias = New SUControls.SUCheckBox()
        Me.chkinPgtoFerias = New SUControls.SUCheckBox()
        Me.chkinPgtoAbono = New SUControls.SUCheckBox()
        Me.chkinPgtoDiferencaSalario = New SUControls.SUCheckBox()
        Me.chkinPgtoDiferencaFerias = New SUControls.SUCheckBox()
        Me.chkinPgtoSalarioMesFerias = New SUControls.SUCheckBox()
        Me.chkinPgto13Salario = New SUControls.SUCheckBox()
        Me.Frame3 = New SUControls.SUFrame()
        Me.optProporcionalAberto = New SUControls.SUOptionButton()
        Me.optIntegralAberto = New SUControls.SUOptionButton()
        Me.Frame2 = New SUControls.SUFrame()
        Me.mskCdTipoMediaPerAberto = New SUControls.SUMask()
        Me.mskCdTipoMediaPerFechado = New SUControls.SUMask()
        Me.Frame1 = New SUControls.SUFrame()
        Me.optIntegral = New SUControls.SUOptionButton()
        Me.optProporcional = New SUControls.SUOptionButton()
        Me.txtVlPercTercoFerias = New SUControls.SUMask()
        Me.txtvlPercTercoAbono = New SUControls.SUMask()
        Me.txtvlPercTercoMedia = New SUControls.SUMask()
        Me.mskQtMesesCritica = New SUControls.SUMask()
        Me.mskQtMesesAquisicao = New SUControls.SUMask()
        Me.mskQtMesesConcessao = New SUControls.SUMask()
        Me.mskcdAfastamento = New SUControls.SUMask()
        Me.mskMesesPrescricao = New SUControls.SUMask()
        Me.tabParametrizaFerias_TabPage1 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist2 = New SUControls.SUTabAssist()
        Me.Label1 = New SUControls.SULabel()
        Me.trgAusencia = New SUControls.SUGrid()
        Me.tabParametrizaFerias_TabPage2 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist3 = New SUControls.SUTabAssist()
        Me.TrgFaltas = New SUControls.SUGrid()
        Me.tabParametrizaFerias_TabPage3 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist4 = New SUControls.SUTabAssist()
        Me.trgAfastamento = New SUControls.SUGrid()
        Me.tabParametrizaFerias_TabPage4 = New System.Windows.Forms.TabPage()
        Me.mskCdTextoObs = New SUControls.SUMask()
        Me.mskCdTextoCabecalho = New SUControls.SUMask()
        Me.mskCdTextoDetalhe = New SUControls.SUMask()
        Me.cmdPrimeiroCdTipoFerias = New SUControls.SUFocusButton()
        Me.cmdProximoCdTipoFerias = New SUControls.SUFocusButton()
        Me.cmdCdTipoFeriasAnterior = New SUControls.SUFocusButton()
        Me.cmdUltimoCdTipoFerias = New SUControls.SUFocusButton()
        Me.txtDsTipoFerias = New SUControls.SUMask()
        Me.mskCdTipoFerias = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.tabParametrizaFerias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabParametrizaFerias.SuspendLayout()
        Me.tabParametrizaFerias_TabPage0.SuspendLayout()
        Me.Frame4.SuspendLayout()
        CType(Me.mskEstatutario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCeletista, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.mskCdTipoMediaPerAberto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdTipoMediaPerFechado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.txtVlPercTercoFerias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlPercTercoAbono, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlPercTercoMedia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskQtMesesCritica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskQtMesesAquisicao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskQtMesesConcessao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAfastamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMesesPrescricao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabParametrizaFerias_TabPage1.SuspendLayout()
        CType(Me.trgAusencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabParametrizaFerias_TabPage2.SuspendLayout()
        CType(Me.TrgFaltas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabParametrizaFerias_TabPage3.SuspendLayout()
        CType(Me.trgAfastamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabParametrizaFerias_TabPage4.SuspendLayout()
        CType(Me.mskCdTextoObs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdTextoCabecalho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdTextoDetalhe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsTipoFerias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdTipoFerias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabParametrizaFerias
        '
        Me.tabParametrizaFerias.Controls.Add(Me.tabParametrizaFerias_TabPage0)
        Me.tabParametrizaFerias.Controls.Add(Me.tabParametrizaFerias_TabPage1)
        Me.tabParametrizaFerias.Controls.Add(Me.tabParametrizaFerias_TabPage2)
        Me.tabParametrizaFerias.Controls.Add(Me.tabParametrizaFerias_TabPage3)
        Me.tabParametrizaFerias.Controls.Add(Me.tabParametrizaFerias_TabPage4)
        Me.tabParametrizaFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabParametrizaFerias.ItemSize = New System.Drawing.Size(62, 20)
        Me.tabParametrizaFerias.Location = New System.Drawing.Point(5, 88)
        Me.tabParametrizaFerias.Multiline = True
        Me.tabParametrizaFerias.Name = "tabParametrizaFerias"
        Me.tabParametrizaFerias.SelectedIndex = 0
        Me.tabParametrizaFerias.ShowToolTips = True
        Me.tabParametrizaFerias.Size = New System.Drawing.Size(711, 430)
        Me.tabParametrizaFerias.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tabParametrizaFerias.Tab = CType(0, Short)
        Me.tabParametrizaFerias.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tabParametrizaFerias.TabIndex = 6
        Me.tabParametrizaFerias.TabMaxWidth = 0.0!
        Me.tabParametrizaFerias.TabStop = False
        '
        'tabParametrizaFerias_TabPage0
        '
        Me.tabParametrizaFerias_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.SuTabAssist1)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.chkinTransitarIntegMesInicio)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.chkInPagtoFeriasDobro)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.chkinPgtoVerbasFerias)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.chkinPgtoAdiantamento)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.Frame4)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.chkinHorasMesCompetencia)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.chkinPagaAdtoAnalitico)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.chkinMediaProporcional)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.chkinFeriasProporcional)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.chkinPagarComoAdto)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.chkInPagaSalarioFamilia)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.chkInPagtoFolha)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.optTransitaVerbasInicio)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.optTransitaVerbasPgto)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.chkinPgtoMediaFerias)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.chkinPgtoFerias)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.chkinPgtoAbono)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.chkinPgtoDiferencaSalario)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.chkinPgtoDiferencaFerias)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.chkinPgtoSalarioMesFerias)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.chkinPgto13Salario)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.Frame3)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.Frame2)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.Frame1)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.txtVlPercTercoFerias)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.txtvlPercTercoAbono)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.txtvlPercTercoMedia)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.mskQtMesesCritica)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.mskQtMesesAquisicao)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.mskQtMesesConcessao)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.mskcdAfastamento)
        Me.tabParametrizaFerias_TabPage0.Controls.Add(Me.mskMesesPrescricao)
        Me.tabParametrizaFerias_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabParametrizaFerias_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.tabParametrizaFerias_TabPage0.Name = "tabParametrizaFerias_TabPage0"
        Me.tabParametrizaFerias_TabPage0.Size = New System.Drawing.Size(703, 402)
        Me.tabParametrizaFerias_TabPage0.TabIndex = 0
        Me.tabParametrizaFerias_TabPage0.Text = "Geral"
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(563, 385)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(117, 13)
        Me.SuTabAssist1.TabIndex = 46
        Me.SuTabAssist1.TabObject = "tabParametrizaFerias"
        Me.SuTabAssist1.TabPage = CType(0, Short)
        '
        'chkinTransitarIntegMesInicio
        '
        Me.chkinTransitarIntegMesInicio.BackColor = System.Drawing.SystemColors.Control
        Me.chkinTransitarIntegMesInicio.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinTransitarIntegMesInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinTransitarIntegMesInicio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinTransitarIntegMesInicio.Location = New System.Drawing.Point(97, 188)
        Me.chkinTransitarIntegMesInicio.Name = "chkinTransitarIntegMesInicio"
        Me.chkinTransitarIntegMesInicio.Size = New System.Drawing.Size(299, 18)
        Me.chkinTransitarIntegMesInicio.TabIndex = 14
        Me.chkinTransitarIntegMesInicio.Text = " (&Y) Transitar Verbas de Férias Integral no Mês de Início:"
        Me.chkinTransitarIntegMesInicio.UseVisualStyleBackColor = False
        '
        'chkInPagtoFeriasDobro
        '
        Me.chkInPagtoFeriasDobro.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPagtoFeriasDobro.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInPagtoFeriasDobro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPagtoFeriasDobro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPagtoFeriasDobro.Location = New System.Drawing.Point(524, 116)
        Me.chkInPagtoFeriasDobro.Name = "chkInPagtoFeriasDobro"
        Me.chkInPagtoFeriasDobro.Size = New System.Drawing.Size(163, 25)
        Me.chkInPagtoFeriasDobro.TabIndex = 33
        Me.chkInPagtoFeriasDobro.Text = "   Paga Férias em Dobro (&U):"
        Me.chkInPagtoFeriasDobro.UseVisualStyleBackColor = False
        '
        'chkinPgtoVerbasFerias
        '
        Me.chkinPgtoVerbasFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPgtoVerbasFerias.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPgtoVerbasFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPgtoVerbasFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPgtoVerbasFerias.Location = New System.Drawing.Point(30, 170)
        Me.chkinPgtoVerbasFerias.Name = "chkinPgtoVerbasFerias"
        Me.chkinPgtoVerbasFerias.Size = New System.Drawing.Size(366, 18)
        Me.chkinPgtoVerbasFerias.TabIndex = 13
        Me.chkinPgtoVerbasFerias.Text = "Pagar Verbas de Férias Integral no Recibo e Proporcional na Folha (&k):"
        Me.chkinPgtoVerbasFerias.UseVisualStyleBackColor = False
        '
        'chkinPgtoAdiantamento
        '
        Me.chkinPgtoAdiantamento.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPgtoAdiantamento.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPgtoAdiantamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPgtoAdiantamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPgtoAdiantamento.Location = New System.Drawing.Point(301, 18)
        Me.chkinPgtoAdiantamento.Name = "chkinPgtoAdiantamento"
        Me.chkinPgtoAdiantamento.Size = New System.Drawing.Size(386, 18)
        Me.chkinPgtoAdiantamento.TabIndex = 28
        Me.chkinPgtoAdiantamento.Text = "Pagar dias de Férias como Adiantamento de Salário pelo Lí&quido da Folha:"
        Me.chkinPgtoAdiantamento.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.mskEstatutario)
        Me.Frame4.Controls.Add(Me.mskCeletista)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(24, 116)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(449, 49)
        Me.Frame4.TabIndex = 11
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Dias por mês para contagem dos Avos Proporcionais na Rescisão e na Provisão de Férias:"
        '
        'mskEstatutario
        '
        Me.mskEstatutario.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskEstatutario.Caption = "Regime Estatutário:"
        Me.mskEstatutario.ConsiderNullAsZero = False
        Me.mskEstatutario.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskEstatutario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEstatutario.KeyPreview = True
        Me.mskEstatutario.Location = New System.Drawing.Point(172, 24)
        Me.mskEstatutario.Mask = "#0"
        Me.mskEstatutario.Name = "mskEstatutario"
        Me.mskEstatutario.Size = New System.Drawing.Size(133, 20)
        Me.mskEstatutario.TabIndex = 12
        '
        'mskCeletista
        '
        Me.mskCeletista.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCeletista.Caption = "Regime Celetista:"
        Me.mskCeletista.ConsiderNullAsZero = False
        Me.mskCeletista.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCeletista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCeletista.KeyPreview = True
        Me.mskCeletista.Location = New System.Drawing.Point(16, 24)
        Me.mskCeletista.Mask = "#0"
        Me.mskCeletista.Name = "mskCeletista"
        Me.mskCeletista.Size = New System.Drawing.Size(125, 20)
        Me.mskCeletista.TabIndex = 11
        '
        'chkinHorasMesCompetencia
        '
        Me.chkinHorasMesCompetencia.BackColor = System.Drawing.SystemColors.Control
        Me.chkinHorasMesCompetencia.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinHorasMesCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinHorasMesCompetencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinHorasMesCompetencia.Location = New System.Drawing.Point(300, 357)
        Me.chkinHorasMesCompetencia.Name = "chkinHorasMesCompetencia"
        Me.chkinHorasMesCompetencia.Size = New System.Drawing.Size(391, 24)
        Me.chkinHorasMesCompetencia.TabIndex = 45
        Me.chkinHorasMesCompetencia.Text = "(&3) Considera Hs. da Jornada Mensal do Mês de Competência para Horistas:"
        Me.chkinHorasMesCompetencia.UseVisualStyleBackColor = False
        '
        'chkinPagaAdtoAnalitico
        '
        Me.chkinPagaAdtoAnalitico.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPagaAdtoAnalitico.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPagaAdtoAnalitico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPagaAdtoAnalitico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPagaAdtoAnalitico.Location = New System.Drawing.Point(437, 334)
        Me.chkinPagaAdtoAnalitico.Name = "chkinPagaAdtoAnalitico"
        Me.chkinPagaAdtoAnalitico.Size = New System.Drawing.Size(254, 25)
        Me.chkinPagaAdtoAnalitico.TabIndex = 44
        Me.chkinPagaAdtoAnalitico.Text = "(&2) Pagar Adiantamento com Verbas Analíticas:"
        Me.chkinPagaAdtoAnalitico.UseVisualStyleBackColor = False
        '
        'chkinMediaProporcional
        '
        Me.chkinMediaProporcional.BackColor = System.Drawing.SystemColors.Control
        Me.chkinMediaProporcional.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinMediaProporcional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinMediaProporcional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinMediaProporcional.Location = New System.Drawing.Point(242, 252)
        Me.chkinMediaProporcional.Name = "chkinMediaProporcional"
        Me.chkinMediaProporcional.Size = New System.Drawing.Size(154, 18)
        Me.chkinMediaProporcional.TabIndex = 19
        Me.chkinMediaProporcional.Text = "(&6) Proporcional na Folha:"
        Me.chkinMediaProporcional.UseVisualStyleBackColor = False
        '
        'chkinFeriasProporcional
        '
        Me.chkinFeriasProporcional.BackColor = System.Drawing.SystemColors.Control
        Me.chkinFeriasProporcional.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinFeriasProporcional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinFeriasProporcional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinFeriasProporcional.Location = New System.Drawing.Point(242, 208)
        Me.chkinFeriasProporcional.Name = "chkinFeriasProporcional"
        Me.chkinFeriasProporcional.Size = New System.Drawing.Size(154, 18)
        Me.chkinFeriasProporcional.TabIndex = 16
        Me.chkinFeriasProporcional.Text = "(&5) Proporcional na Folha:"
        Me.chkinFeriasProporcional.UseVisualStyleBackColor = False
        '
        'chkinPagarComoAdto
        '
        Me.chkinPagarComoAdto.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPagarComoAdto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPagarComoAdto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPagarComoAdto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPagarComoAdto.Location = New System.Drawing.Point(473, 316)
        Me.chkinPagarComoAdto.Name = "chkinPagarComoAdto"
        Me.chkinPagarComoAdto.Size = New System.Drawing.Size(218, 18)
        Me.chkinPagarComoAdto.TabIndex = 43
        Me.chkinPagarComoAdto.Text = "(&0) Pagar como Adiantamento na Folha:"
        Me.chkinPagarComoAdto.UseVisualStyleBackColor = False
        '
        'chkInPagaSalarioFamilia
        '
        Me.chkInPagaSalarioFamilia.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPagaSalarioFamilia.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInPagaSalarioFamilia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPagaSalarioFamilia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPagaSalarioFamilia.Location = New System.Drawing.Point(475, 100)
        Me.chkInPagaSalarioFamilia.Name = "chkInPagaSalarioFamilia"
        Me.chkInPagaSalarioFamilia.Size = New System.Drawing.Size(212, 18)
        Me.chkInPagaSalarioFamilia.TabIndex = 32
        Me.chkInPagaSalarioFamilia.Text = "                           Paga Salár&io Família:"
        Me.chkInPagaSalarioFamilia.UseVisualStyleBackColor = False
        '
        'chkInPagtoFolha
        '
        Me.chkInPagtoFolha.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPagtoFolha.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInPagtoFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPagtoFolha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPagtoFolha.Location = New System.Drawing.Point(530, 294)
        Me.chkInPagtoFolha.Name = "chkInPagtoFolha"
        Me.chkInPagtoFolha.Size = New System.Drawing.Size(161, 18)
        Me.chkInPagtoFolha.TabIndex = 42
        Me.chkInPagtoFolha.Text = "Pagamento &Junto na Folha:"
        Me.chkInPagtoFolha.UseVisualStyleBackColor = False
        '
        'optTransitaVerbasInicio
        '
        Me.optTransitaVerbasInicio.BackColor = System.Drawing.SystemColors.Control
        Me.optTransitaVerbasInicio.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optTransitaVerbasInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTransitaVerbasInicio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTransitaVerbasInicio.Location = New System.Drawing.Point(258, 299)
        Me.optTransitaVerbasInicio.Name = "optTransitaVerbasInicio"
        Me.optTransitaVerbasInicio.Size = New System.Drawing.Size(179, 18)
        Me.optTransitaVerbasInicio.TabIndex = 40
        Me.optTransitaVerbasInicio.Text = "(&4) Transita Verbas Data Início:"
        Me.optTransitaVerbasInicio.UseVisualStyleBackColor = False
        '
        'optTransitaVerbasPgto
        '
        Me.optTransitaVerbasPgto.BackColor = System.Drawing.SystemColors.Control
        Me.optTransitaVerbasPgto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optTransitaVerbasPgto.Checked = True
        Me.optTransitaVerbasPgto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTransitaVerbasPgto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTransitaVerbasPgto.Location = New System.Drawing.Point(274, 316)
        Me.optTransitaVerbasPgto.Name = "optTransitaVerbasPgto"
        Me.optTransitaVerbasPgto.Size = New System.Drawing.Size(163, 19)
        Me.optTransitaVerbasPgto.TabIndex = 41
        Me.optTransitaVerbasPgto.TabStop = True
        Me.optTransitaVerbasPgto.Text = "Transita Verbas Data Fol&ha:"
        Me.optTransitaVerbasPgto.UseVisualStyleBackColor = False
        '
        'chkinPgtoMediaFerias
        '
        Me.chkinPgtoMediaFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPgtoMediaFerias.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPgtoMediaFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPgtoMediaFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPgtoMediaFerias.Location = New System.Drawing.Point(68, 251)
        Me.chkinPgtoMediaFerias.Name = "chkinPgtoMediaFerias"
        Me.chkinPgtoMediaFerias.Size = New System.Drawing.Size(169, 18)
        Me.chkinPgtoMediaFerias.TabIndex = 18
        Me.chkinPgtoMediaFerias.Text = "  Paga &Média Dias de Férias:"
        Me.chkinPgtoMediaFerias.UseVisualStyleBackColor = False
        '
        'chkinPgtoFerias
        '
        Me.chkinPgtoFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPgtoFerias.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPgtoFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPgtoFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPgtoFerias.Location = New System.Drawing.Point(81, 208)
        Me.chkinPgtoFerias.Name = "chkinPgtoFerias"
        Me.chkinPgtoFerias.Size = New System.Drawing.Size(156, 18)
        Me.chkinPgtoFerias.TabIndex = 15
        Me.chkinPgtoFerias.Text = "                     &Paga Férias:"
        Me.chkinPgtoFerias.UseVisualStyleBackColor = False
        '
        'chkinPgtoAbono
        '
        Me.chkinPgtoAbono.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPgtoAbono.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPgtoAbono.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPgtoAbono.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPgtoAbono.Location = New System.Drawing.Point(67, 229)
        Me.chkinPgtoAbono.Name = "chkinPgtoAbono"
        Me.chkinPgtoAbono.Size = New System.Drawing.Size(170, 18)
        Me.chkinPgtoAbono.TabIndex = 17
        Me.chkinPgtoAbono.Text = "                         Paga A&bono:"
        Me.chkinPgtoAbono.UseVisualStyleBackColor = False
        '
        'chkinPgtoDiferencaSalario
        '
        Me.chkinPgtoDiferencaSalario.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPgtoDiferencaSalario.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPgtoDiferencaSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPgtoDiferencaSalario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPgtoDiferencaSalario.Location = New System.Drawing.Point(455, 38)
        Me.chkinPgtoDiferencaSalario.Name = "chkinPgtoDiferencaSalario"
        Me.chkinPgtoDiferencaSalario.Size = New System.Drawing.Size(232, 18)
        Me.chkinPgtoDiferencaSalario.TabIndex = 29
        Me.chkinPgtoDiferencaSalario.Text = "              Paga Diferença de &Vencimentos:"
        Me.chkinPgtoDiferencaSalario.UseVisualStyleBackColor = False
        '
        'chkinPgtoDiferencaFerias
        '
        Me.chkinPgtoDiferencaFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPgtoDiferencaFerias.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPgtoDiferencaFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPgtoDiferencaFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPgtoDiferencaFerias.Location = New System.Drawing.Point(63, 273)
        Me.chkinPgtoDiferencaFerias.Name = "chkinPgtoDiferencaFerias"
        Me.chkinPgtoDiferencaFerias.Size = New System.Drawing.Size(174, 18)
        Me.chkinPgtoDiferencaFerias.TabIndex = 20
        Me.chkinPgtoDiferencaFerias.Text = "      Paga &Diferença de Férias:"
        Me.chkinPgtoDiferencaFerias.UseVisualStyleBackColor = False
        '
        'chkinPgtoSalarioMesFerias
        '
        Me.chkinPgtoSalarioMesFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPgtoSalarioMesFerias.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPgtoSalarioMesFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPgtoSalarioMesFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPgtoSalarioMesFerias.Location = New System.Drawing.Point(475, 80)
        Me.chkinPgtoSalarioMesFerias.Name = "chkinPgtoSalarioMesFerias"
        Me.chkinPgtoSalarioMesFerias.Size = New System.Drawing.Size(212, 18)
        Me.chkinPgtoSalarioMesFerias.TabIndex = 31
        Me.chkinPgtoSalarioMesFerias.Text = "                              Paga Vencimento&s:"
        Me.chkinPgtoSalarioMesFerias.UseVisualStyleBackColor = False
        '
        'chkinPgto13Salario
        '
        Me.chkinPgto13Salario.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPgto13Salario.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPgto13Salario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPgto13Salario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPgto13Salario.Location = New System.Drawing.Point(475, 60)
        Me.chkinPgto13Salario.Name = "chkinPgto13Salario"
        Me.chkinPgto13Salario.Size = New System.Drawing.Size(212, 18)
        Me.chkinPgto13Salario.TabIndex = 30
        Me.chkinPgto13Salario.Text = "          Paga Adiantamento &13º Salário:"
        Me.chkinPgto13Salario.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.optProporcionalAberto)
        Me.Frame3.Controls.Add(Me.optIntegralAberto)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(42, 340)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(191, 35)
        Me.Frame3.TabIndex = 24
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Diferença para o Período Aberto:"
        '
        'optProporcionalAberto
        '
        Me.optProporcionalAberto.BackColor = System.Drawing.SystemColors.Control
        Me.optProporcionalAberto.Enabled = False
        Me.optProporcionalAberto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optProporcionalAberto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optProporcionalAberto.Location = New System.Drawing.Point(80, 14)
        Me.optProporcionalAberto.Name = "optProporcionalAberto"
        Me.optProporcionalAberto.Size = New System.Drawing.Size(104, 18)
        Me.optProporcionalAberto.TabIndex = 26
        Me.optProporcionalAberto.TabStop = True
        Me.optProporcionalAberto.Text = "Proporcional (&8)"
        Me.optProporcionalAberto.UseVisualStyleBackColor = False
        '
        'optIntegralAberto
        '
        Me.optIntegralAberto.BackColor = System.Drawing.SystemColors.Control
        Me.optIntegralAberto.Checked = True
        Me.optIntegralAberto.Enabled = False
        Me.optIntegralAberto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIntegralAberto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIntegralAberto.Location = New System.Drawing.Point(6, 14)
        Me.optIntegralAberto.Name = "optIntegralAberto"
        Me.optIntegralAberto.Size = New System.Drawing.Size(81, 18)
        Me.optIntegralAberto.TabIndex = 25
        Me.optIntegralAberto.TabStop = True
        Me.optIntegralAberto.Text = "Integral (&7)"
        Me.optIntegralAberto.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.mskCdTipoMediaPerAberto)
        Me.Frame2.Controls.Add(Me.mskCdTipoMediaPerFechado)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(400, 249)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(289, 35)
        Me.Frame2.TabIndex = 37
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Tipo de Média:"
        '
        'mskCdTipoMediaPerAberto
        '
        Me.mskCdTipoMediaPerAberto.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdTipoMediaPerAberto.Caption = "Período Aberto:"
        Me.mskCdTipoMediaPerAberto.ConsiderNullAsZero = False
        Me.mskCdTipoMediaPerAberto.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdTipoMediaPerAberto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTipoMediaPerAberto.HelpButton = True
        Me.mskCdTipoMediaPerAberto.KeyPreview = True
        Me.mskCdTipoMediaPerAberto.Location = New System.Drawing.Point(21, 12)
        Me.mskCdTipoMediaPerAberto.Mask = "#0"
        Me.mskCdTipoMediaPerAberto.Name = "mskCdTipoMediaPerAberto"
        Me.mskCdTipoMediaPerAberto.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdTipoMediaPerAberto.Size = New System.Drawing.Size(123, 20)
        Me.mskCdTipoMediaPerAberto.TabIndex = 38
        '
        'mskCdTipoMediaPerFechado
        '
        Me.mskCdTipoMediaPerFechado.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdTipoMediaPerFechado.Caption = "Período Fechado:"
        Me.mskCdTipoMediaPerFechado.ConsiderNullAsZero = False
        Me.mskCdTipoMediaPerFechado.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdTipoMediaPerFechado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTipoMediaPerFechado.HelpButton = True
        Me.mskCdTipoMediaPerFechado.KeyPreview = True
        Me.mskCdTipoMediaPerFechado.Location = New System.Drawing.Point(148, 12)
        Me.mskCdTipoMediaPerFechado.Mask = "#0"
        Me.mskCdTipoMediaPerFechado.Name = "mskCdTipoMediaPerFechado"
        Me.mskCdTipoMediaPerFechado.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdTipoMediaPerFechado.Size = New System.Drawing.Size(135, 20)
        Me.mskCdTipoMediaPerFechado.TabIndex = 39
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.optIntegral)
        Me.Frame1.Controls.Add(Me.optProporcional)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(42, 302)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(191, 35)
        Me.Frame1.TabIndex = 21
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Diferença para o Período Fechado:"
        '
        'optIntegral
        '
        Me.optIntegral.BackColor = System.Drawing.SystemColors.Control
        Me.optIntegral.Checked = True
        Me.optIntegral.Enabled = False
        Me.optIntegral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIntegral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIntegral.Location = New System.Drawing.Point(6, 14)
        Me.optIntegral.Name = "optIntegral"
        Me.optIntegral.Size = New System.Drawing.Size(73, 18)
        Me.optIntegral.TabIndex = 22
        Me.optIntegral.TabStop = True
        Me.optIntegral.Text = "I&ntegral"
        Me.optIntegral.UseVisualStyleBackColor = False
        '
        'optProporcional
        '
        Me.optProporcional.BackColor = System.Drawing.SystemColors.Control
        Me.optProporcional.Enabled = False
        Me.optProporcional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optProporcional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optProporcional.Location = New System.Drawing.Point(80, 14)
        Me.optProporcional.Name = "optProporcional"
        Me.optProporcional.Size = New System.Drawing.Size(104, 18)
        Me.optProporcional.TabIndex = 23
        Me.optProporcional.TabStop = True
        Me.optProporcional.Text = "Proporcional (&9)"
        Me.optProporcional.UseVisualStyleBackColor = False
        '
        'txtVlPercTercoFerias
        '
        Me.txtVlPercTercoFerias.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtVlPercTercoFerias.Caption = "Percentual Férias (1/3):"
        Me.txtVlPercTercoFerias.ConsiderNullAsZero = False
        Me.txtVlPercTercoFerias.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtVlPercTercoFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlPercTercoFerias.KeyPreview = True
        Me.txtVlPercTercoFerias.Location = New System.Drawing.Point(476, 168)
        Me.txtVlPercTercoFerias.Mask = "##0,00000"
        Me.txtVlPercTercoFerias.Name = "txtVlPercTercoFerias"
        Me.txtVlPercTercoFerias.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtVlPercTercoFerias.Size = New System.Drawing.Size(204, 20)
        Me.txtVlPercTercoFerias.TabIndex = 34
        '
        'txtvlPercTercoAbono
        '
        Me.txtvlPercTercoAbono.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtvlPercTercoAbono.Caption = "Percentual Abono (1/3):"
        Me.txtvlPercTercoAbono.ConsiderNullAsZero = False
        Me.txtvlPercTercoAbono.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtvlPercTercoAbono.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlPercTercoAbono.KeyPreview = True
        Me.txtvlPercTercoAbono.Location = New System.Drawing.Point(474, 206)
        Me.txtvlPercTercoAbono.Mask = "##0,00000"
        Me.txtvlPercTercoAbono.Name = "txtvlPercTercoAbono"
        Me.txtvlPercTercoAbono.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtvlPercTercoAbono.Size = New System.Drawing.Size(208, 20)
        Me.txtvlPercTercoAbono.TabIndex = 35
        '
        'txtvlPercTercoMedia
        '
        Me.txtvlPercTercoMedia.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtvlPercTercoMedia.Caption = "Percentual Média (1/3):"
        Me.txtvlPercTercoMedia.ConsiderNullAsZero = False
        Me.txtvlPercTercoMedia.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtvlPercTercoMedia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlPercTercoMedia.KeyPreview = True
        Me.txtvlPercTercoMedia.Location = New System.Drawing.Point(478, 228)
        Me.txtvlPercTercoMedia.Mask = "##0,00000"
        Me.txtvlPercTercoMedia.Name = "txtvlPercTercoMedia"
        Me.txtvlPercTercoMedia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtvlPercTercoMedia.Size = New System.Drawing.Size(204, 20)
        Me.txtvlPercTercoMedia.TabIndex = 36
        '
        'mskQtMesesCritica
        '
        Me.mskQtMesesCritica.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskQtMesesCritica.Caption = "Meses para Crítica:"
        Me.mskQtMesesCritica.ConsiderNullAsZero = False
        Me.mskQtMesesCritica.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskQtMesesCritica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskQtMesesCritica.KeyPreview = True
        Me.mskQtMesesCritica.Location = New System.Drawing.Point(112, 80)
        Me.mskQtMesesCritica.Mask = "#0"
        Me.mskQtMesesCritica.Name = "mskQtMesesCritica"
        Me.mskQtMesesCritica.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskQtMesesCritica.Size = New System.Drawing.Size(127, 20)
        Me.mskQtMesesCritica.TabIndex = 10
        '
        'mskQtMesesAquisicao
        '
        Me.mskQtMesesAquisicao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskQtMesesAquisicao.Caption = "Meses para Aquisição:"
        Me.mskQtMesesAquisicao.ConsiderNullAsZero = False
        Me.mskQtMesesAquisicao.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskQtMesesAquisicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskQtMesesAquisicao.KeyPreview = True
        Me.mskQtMesesAquisicao.Location = New System.Drawing.Point(96, 13)
        Me.mskQtMesesAquisicao.Mask = "#0"
        Me.mskQtMesesAquisicao.Name = "mskQtMesesAquisicao"
        Me.mskQtMesesAquisicao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskQtMesesAquisicao.Size = New System.Drawing.Size(143, 20)
        Me.mskQtMesesAquisicao.TabIndex = 7
        '
        'mskQtMesesConcessao
        '
        Me.mskQtMesesConcessao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskQtMesesConcessao.Caption = "Meses para Concessão:"
        Me.mskQtMesesConcessao.ConsiderNullAsZero = False
        Me.mskQtMesesConcessao.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskQtMesesConcessao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskQtMesesConcessao.KeyPreview = True
        Me.mskQtMesesConcessao.Location = New System.Drawing.Point(88, 35)
        Me.mskQtMesesConcessao.Mask = "#0"
        Me.mskQtMesesConcessao.Name = "mskQtMesesConcessao"
        Me.mskQtMesesConcessao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskQtMesesConcessao.Size = New System.Drawing.Size(151, 20)
        Me.mskQtMesesConcessao.TabIndex = 8
        '
        'mskcdAfastamento
        '
        Me.mskcdAfastamento.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdAfastamento.Caption = "Código de Afastamento de Interrupção:"
        Me.mskcdAfastamento.ConsiderNullAsZero = False
        Me.mskcdAfastamento.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdAfastamento.DescriptionLength = 35
        Me.mskcdAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAfastamento.HelpButton = True
        Me.mskcdAfastamento.KeyPreview = True
        Me.mskcdAfastamento.Location = New System.Drawing.Point(6, 378)
        Me.mskcdAfastamento.Mask = "#0"
        Me.mskcdAfastamento.Name = "mskcdAfastamento"
        Me.mskcdAfastamento.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdAfastamento.Size = New System.Drawing.Size(628, 20)
        Me.mskcdAfastamento.TabIndex = 27
        '
        'mskMesesPrescricao
        '
        Me.mskMesesPrescricao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskMesesPrescricao.Caption = "Meses para Prescrição:"
        Me.mskMesesPrescricao.ConsiderNullAsZero = False
        Me.mskMesesPrescricao.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskMesesPrescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMesesPrescricao.KeyPreview = True
        Me.mskMesesPrescricao.Location = New System.Drawing.Point(92, 57)
        Me.mskMesesPrescricao.Mask = "##0"
        Me.mskMesesPrescricao.Name = "mskMesesPrescricao"
        Me.mskMesesPrescricao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskMesesPrescricao.Size = New System.Drawing.Size(147, 20)
        Me.mskMesesPrescricao.TabIndex = 9
        '
        'tabParametrizaFerias_TabPage1
        '
        Me.tabParametrizaFerias_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.tabParametrizaFerias_TabPage1.Controls.Add(Me.SuTabAssist2)
        Me.tabParametrizaFerias_TabPage1.Controls.Add(Me.Label1)
        Me.tabParametrizaFerias_TabPage1.Controls.Add(Me.trgAusencia)
        Me.tabParametrizaFerias_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabParametrizaFerias_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.tabParametrizaFerias_TabPage1.Name = "tabParametrizaFerias_TabPage1"
        Me.tabParametrizaFerias_TabPage1.Size = New System.Drawing.Size(703, 402)
        Me.tabParametrizaFerias_TabPage1.TabIndex = 1
        Me.tabParametrizaFerias_TabPage1.Text = "Tabela de Faltas"
        '
        'SuTabAssist2
        '
        Me.SuTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist2.Location = New System.Drawing.Point(561, 373)
        Me.SuTabAssist2.Name = "SuTabAssist2"
        Me.SuTabAssist2.Size = New System.Drawing.Size(117, 13)
        Me.SuTabAssist2.TabIndex = 48
        Me.SuTabAssist2.TabObject = "tabParametrizaFerias"
        Me.SuTabAssist2.TabPage = CType(1, Short)
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(57, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(203, 13)
        Me.Label1.TabIndex = 56
        Me.Label1.Text = "Faltas:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'trgAusencia
        '
        Me.trgAusencia.AutoRedraw = True
        Me.trgAusencia.Editable = True
        Me.trgAusencia.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgAusencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgAusencia.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn1.Header = "De"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn1.Length = 2
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 6
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Até"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn2.Length = 0
        SuGridColumn2.Mask = "###"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 7
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Dias Direito"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn3.Length = 0
        SuGridColumn3.Mask = "#0"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 12
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn4.Editable = True
        SuGridColumn4.Header = "Dias Abono"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = "#0"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 11
        SuGridColumn4.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        Me.trgAusencia.Layouts.Add(SuGridLayout1)
        Me.trgAusencia.LineInsertType = SUControls.SUGridLineInsertType.Normal
        Me.trgAusencia.Location = New System.Drawing.Point(51, 61)
        Me.trgAusencia.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightRowRaiseCell
        Me.trgAusencia.Name = "trgAusencia"
        Me.trgAusencia.Size = New System.Drawing.Size(263, 178)
        Me.trgAusencia.TabIndex = 47
        '
        'tabParametrizaFerias_TabPage2
        '
        Me.tabParametrizaFerias_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.tabParametrizaFerias_TabPage2.Controls.Add(Me.SuTabAssist3)
        Me.tabParametrizaFerias_TabPage2.Controls.Add(Me.TrgFaltas)
        Me.tabParametrizaFerias_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabParametrizaFerias_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.tabParametrizaFerias_TabPage2.Name = "tabParametrizaFerias_TabPage2"
        Me.tabParametrizaFerias_TabPage2.Size = New System.Drawing.Size(703, 402)
        Me.tabParametrizaFerias_TabPage2.TabIndex = 2
        Me.tabParametrizaFerias_TabPage2.Text = "Grupo de Faltas"
        '
        'SuTabAssist3
        '
        Me.SuTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist3.Location = New System.Drawing.Point(567, 389)
        Me.SuTabAssist3.Name = "SuTabAssist3"
        Me.SuTabAssist3.Size = New System.Drawing.Size(117, 13)
        Me.SuTabAssist3.TabIndex = 50
        Me.SuTabAssist3.TabObject = "tabParametrizaFerias"
        Me.SuTabAssist3.TabPage = CType(2, Short)
        '
        'TrgFaltas
        '
        Me.TrgFaltas.AutoRedraw = True
        Me.TrgFaltas.Editable = True
        Me.TrgFaltas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TrgFaltas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrgFaltas.KeyPreview = True
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Código"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn5.HelpButton = True
        SuGridColumn5.LeaveIfEmpty = True
        SuGridColumn5.LeaveIfZero = True
        SuGridColumn5.Length = 0
        SuGridColumn5.Mask = "####"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn6.Header = "Descrição"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 65
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn7.Editable = True
        SuGridColumn7.Header = "Perde"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn7.Visible = False
        SuGridVListItem1.Data = "0"
        SuGridVListItem1.Text = " "
        SuGridVListItem2.Data = "1"
        SuGridVListItem2.Text = "Sim"
        SuGridVListItem3.Data = "2"
        SuGridVListItem3.Text = "Não"
        SuGridColumn7.VList.Add(SuGridVListItem1)
        SuGridColumn7.VList.Add(SuGridVListItem2)
        SuGridColumn7.VList.Add(SuGridVListItem3)
        SuGridColumn7.VListStyle = 17
        SuGridColumn7.VListTranslate = True
        SuGridColumn7.VListType = SUControls.SUGridVListType.ComboBox
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn8.Editable = True
        SuGridColumn8.Header = "Suspende"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn8.Visible = False
        SuGridVListItem4.Data = "0"
        SuGridVListItem4.Text = " "
        SuGridVListItem5.Data = "1"
        SuGridVListItem5.Text = "Sim"
        SuGridVListItem6.Data = "2"
        SuGridVListItem6.Text = "Não"
        SuGridColumn8.VList.Add(SuGridVListItem4)
        SuGridColumn8.VList.Add(SuGridVListItem5)
        SuGridColumn8.VList.Add(SuGridVListItem6)
        SuGridColumn8.VListStyle = 17
        SuGridColumn8.VListTranslate = True
        SuGridColumn8.VListType = SUControls.SUGridVListType.ComboBox
        SuGridColumn8.Width = 8
        SuGridColumn8.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn5)
        SuGridLayout2.Columns.Add(SuGridColumn6)
        SuGridLayout2.Columns.Add(SuGridColumn7)
        SuGridLayout2.Columns.Add(SuGridColumn8)
        Me.TrgFaltas.Layouts.Add(SuGridLayout2)
        Me.TrgFaltas.Location = New System.Drawing.Point(8, 13)
        Me.TrgFaltas.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightRowRaiseCell
        Me.TrgFaltas.Name = "TrgFaltas"
        Me.TrgFaltas.Size = New System.Drawing.Size(676, 376)
        Me.TrgFaltas.TabIndex = 49
        Me.TrgFaltas.UserLayout = False
        '
        'tabParametrizaFerias_TabPage3
        '
        Me.tabParametrizaFerias_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.tabParametrizaFerias_TabPage3.Controls.Add(Me.SuTabAssist4)
        Me.tabParametrizaFerias_TabPage3.Controls.Add(Me.trgAfastamento)
        Me.tabParametrizaFerias_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabParametrizaFerias_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.tabParametrizaFerias_TabPage3.Name = "tabParametrizaFerias_TabPage3"
        Me.tabParametrizaFerias_TabPage3.Size = New System.Drawing.Size(703, 402)
        Me.tabParametrizaFerias_TabPage3.TabIndex = 3
        Me.tabParametrizaFerias_TabPage3.Text = "Grupo de Afastamentos"
        '
        'SuTabAssist4
        '
        Me.SuTabAssist4.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist4.Location = New System.Drawing.Point(578, 389)
        Me.SuTabAssist4.Name = "SuTabAssist4"
        Me.SuTabAssist4.Size = New System.Drawing.Size(117, 13)
        Me.SuTabAssist4.TabIndex = 52
        Me.SuTabAssist4.TabObject = "tabParametrizaFerias"
        Me.SuTabAssist4.TabPage = CType(3, Short)
        '
        'trgAfastamento
        '
        Me.trgAfastamento.AutoRedraw = True
        Me.trgAfastamento.Editable = True
        Me.trgAfastamento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgAfastamento.KeyPreview = True
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn9.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn9.Editable = True
        SuGridColumn9.Header = "Código"
        SuGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn9.HelpButton = True
        SuGridColumn9.LeaveIfEmpty = True
        SuGridColumn9.LeaveIfZero = True
        SuGridColumn9.Length = 0
        SuGridColumn9.Mask = "####"
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn9.ValidateWithClick = True
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn10.Header = "Descrição"
        SuGridColumn10.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn10.Mask = "&&&&&"
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.Width = 65
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn11.Editable = True
        SuGridColumn11.Header = "Perde"
        SuGridColumn11.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem7.Data = "0"
        SuGridVListItem7.Text = " "
        SuGridVListItem8.Data = "1"
        SuGridVListItem8.Text = "Sim"
        SuGridVListItem9.Data = "2"
        SuGridVListItem9.Text = "Não"
        SuGridColumn11.VList.Add(SuGridVListItem7)
        SuGridColumn11.VList.Add(SuGridVListItem8)
        SuGridColumn11.VList.Add(SuGridVListItem9)
        SuGridColumn11.VListDefault = 1
        SuGridColumn11.VListStyle = 17
        SuGridColumn11.VListTranslate = True
        SuGridColumn11.VListType = SUControls.SUGridVListType.ComboBox
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn12.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn12.Editable = True
        SuGridColumn12.Header = "Suspende"
        SuGridColumn12.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem10.Data = "0"
        SuGridVListItem10.Text = " "
        SuGridVListItem11.Data = "1"
        SuGridVListItem11.Text = "Sim"
        SuGridVListItem12.Data = "2"
        SuGridVListItem12.Text = "Não"
        SuGridColumn12.VList.Add(SuGridVListItem10)
        SuGridColumn12.VList.Add(SuGridVListItem11)
        SuGridColumn12.VList.Add(SuGridVListItem12)
        SuGridColumn12.VListDefault = 1
        SuGridColumn12.VListStyle = 17
        SuGridColumn12.VListTranslate = True
        SuGridColumn12.VListType = SUControls.SUGridVListType.ComboBox
        SuGridColumn12.ZeroIsValid = False
        SuGridLayout3.Columns.Add(SuGridColumn9)
        SuGridLayout3.Columns.Add(SuGridColumn10)
        SuGridLayout3.Columns.Add(SuGridColumn11)
        SuGridLayout3.Columns.Add(SuGridColumn12)
        Me.trgAfastamento.Layouts.Add(SuGridLayout3)
        Me.trgAfastamento.Location = New System.Drawing.Point(8, 12)
        Me.trgAfastamento.Name = "trgAfastamento"
        Me.trgAfastamento.Size = New System.Drawing.Size(676, 376)
        Me.trgAfastamento.TabIndex = 51
        Me.trgAfastamento.UserLayout = False
        '
        'tabParametrizaFerias_TabPage4
        '
        Me.tabParametrizaFerias_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.tabParametrizaFerias_TabPage4.Controls.Add(Me.mskCdTextoObs)
        Me.tabParametrizaFerias_TabPage4.Controls.Add(Me.mskCdTextoCabecalho)
        Me.tabParametrizaFerias_TabPage4.Controls.Add(Me.mskCdTextoDetalhe)
        Me.tabParametrizaFerias_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabParametrizaFerias_TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.tabParametrizaFerias_TabPage4.Name = "tabParametrizaFerias_TabPage4"
        Me.tabParametrizaFerias_TabPage4.Size = New System.Drawing.Size(703, 402)
        Me.tabParametrizaFerias_TabPage4.TabIndex = 4
        Me.tabParametrizaFerias_TabPage4.Text = "Recibo"
        '
        'mskCdTextoObs
        '
        Me.mskCdTextoObs.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdTextoObs.Caption = "Texto Observação:"
        Me.mskCdTextoObs.ConsiderNullAsZero = False
        Me.mskCdTextoObs.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdTextoObs.DescriptionLength = 45
        Me.mskCdTextoObs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTextoObs.HelpButton = True
        Me.mskCdTextoObs.KeyPreview = True
        Me.mskCdTextoObs.Location = New System.Drawing.Point(30, 88)
        Me.mskCdTextoObs.Mask = "##0"
        Me.mskCdTextoObs.Name = "mskCdTextoObs"
        Me.mskCdTextoObs.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdTextoObs.Size = New System.Drawing.Size(649, 20)
        Me.mskCdTextoObs.TabIndex = 55
        '
        'mskCdTextoCabecalho
        '
        Me.mskCdTextoCabecalho.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdTextoCabecalho.Caption = "Texto Cabeçalho:"
        Me.mskCdTextoCabecalho.ConsiderNullAsZero = False
        Me.mskCdTextoCabecalho.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdTextoCabecalho.DescriptionLength = 45
        Me.mskCdTextoCabecalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTextoCabecalho.HelpButton = True
        Me.mskCdTextoCabecalho.KeyPreview = True
        Me.mskCdTextoCabecalho.Location = New System.Drawing.Point(38, 36)
        Me.mskCdTextoCabecalho.Mask = "##0"
        Me.mskCdTextoCabecalho.Name = "mskCdTextoCabecalho"
        Me.mskCdTextoCabecalho.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdTextoCabecalho.Size = New System.Drawing.Size(641, 20)
        Me.mskCdTextoCabecalho.TabIndex = 53
        '
        'mskCdTextoDetalhe
        '
        Me.mskCdTextoDetalhe.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdTextoDetalhe.Caption = "Texto Detalhe:"
        Me.mskCdTextoDetalhe.ConsiderNullAsZero = False
        Me.mskCdTextoDetalhe.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdTextoDetalhe.DescriptionLength = 45
        Me.mskCdTextoDetalhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTextoDetalhe.HelpButton = True
        Me.mskCdTextoDetalhe.KeyPreview = True
        Me.mskCdTextoDetalhe.Location = New System.Drawing.Point(50, 62)
        Me.mskCdTextoDetalhe.Mask = "##0"
        Me.mskCdTextoDetalhe.Name = "mskCdTextoDetalhe"
        Me.mskCdTextoDetalhe.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdTextoDetalhe.Size = New System.Drawing.Size(629, 20)
        Me.mskCdTextoDetalhe.TabIndex = 54
        '
        'cmdPrimeiroCdTipoFerias
        '
        Me.cmdPrimeiroCdTipoFerias.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroCdTipoFerias.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroCdTipoFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroCdTipoFerias.Image = CType(resources.GetObject("cmdPrimeiroCdTipoFerias.Image"), System.Drawing.Image)
        Me.cmdPrimeiroCdTipoFerias.Location = New System.Drawing.Point(209, 41)
        Me.cmdPrimeiroCdTipoFerias.Name = "cmdPrimeiroCdTipoFerias"
        Me.cmdPrimeiroCdTipoFerias.Picture = CType(resources.GetObject("cmdPrimeiroCdTipoFerias.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroCdTipoFerias.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroCdTipoFerias.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroCdTipoFerias.TabIndex = 1
        Me.cmdPrimeiroCdTipoFerias.TabStop = False
        Me.cmdPrimeiroCdTipoFerias.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroCdTipoFerias.UseVisualStyleBackColor = False
        '
        'cmdProximoCdTipoFerias
        '
        Me.cmdProximoCdTipoFerias.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoCdTipoFerias.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoCdTipoFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoCdTipoFerias.Image = CType(resources.GetObject("cmdProximoCdTipoFerias.Image"), System.Drawing.Image)
        Me.cmdProximoCdTipoFerias.Location = New System.Drawing.Point(242, 41)
        Me.cmdProximoCdTipoFerias.Name = "cmdProximoCdTipoFerias"
        Me.cmdProximoCdTipoFerias.Picture = CType(resources.GetObject("cmdProximoCdTipoFerias.Picture"), System.Drawing.Image)
        Me.cmdProximoCdTipoFerias.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoCdTipoFerias.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoCdTipoFerias.TabIndex = 3
        Me.cmdProximoCdTipoFerias.TabStop = False
        Me.cmdProximoCdTipoFerias.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoCdTipoFerias.UseVisualStyleBackColor = False
        '
        'cmdCdTipoFeriasAnterior
        '
        Me.cmdCdTipoFeriasAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdCdTipoFeriasAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCdTipoFeriasAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCdTipoFeriasAnterior.Image = CType(resources.GetObject("cmdCdTipoFeriasAnterior.Image"), System.Drawing.Image)
        Me.cmdCdTipoFeriasAnterior.Location = New System.Drawing.Point(225, 41)
        Me.cmdCdTipoFeriasAnterior.Name = "cmdCdTipoFeriasAnterior"
        Me.cmdCdTipoFeriasAnterior.Picture = CType(resources.GetObject("cmdCdTipoFeriasAnterior.Picture"), System.Drawing.Image)
        Me.cmdCdTipoFeriasAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdCdTipoFeriasAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdCdTipoFeriasAnterior.TabIndex = 2
        Me.cmdCdTipoFeriasAnterior.TabStop = False
        Me.cmdCdTipoFeriasAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCdTipoFeriasAnterior.UseVisualStyleBackColor = False
        '
        'cmdUltimoCdTipoFerias
        '
        Me.cmdUltimoCdTipoFerias.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoCdTipoFerias.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoCdTipoFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoCdTipoFerias.Image = CType(resources.GetObject("cmdUltimoCdTipoFerias.Image"), System.Drawing.Image)
        Me.cmdUltimoCdTipoFerias.Location = New System.Drawing.Point(258, 41)
        Me.cmdUltimoCdTipoFerias.Name = "cmdUltimoCdTipoFerias"
        Me.cmdUltimoCdTipoFerias.Picture = CType(resources.GetObject("cmdUltimoCdTipoFerias.Picture"), System.Drawing.Image)
        Me.cmdUltimoCdTipoFerias.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoCdTipoFerias.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoCdTipoFerias.TabIndex = 4
        Me.cmdUltimoCdTipoFerias.TabStop = False
        Me.cmdUltimoCdTipoFerias.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoCdTipoFerias.UseVisualStyleBackColor = False
        '
        'txtDsTipoFerias
        '
        Me.txtDsTipoFerias.Caption = "Descrição:"
        Me.txtDsTipoFerias.ConsiderNullAsZero = False
        Me.txtDsTipoFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsTipoFerias.KeyPreview = True
        Me.txtDsTipoFerias.Location = New System.Drawing.Point(103, 64)
        Me.txtDsTipoFerias.MaxLength = 30
        Me.txtDsTipoFerias.Name = "txtDsTipoFerias"
        Me.txtDsTipoFerias.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtDsTipoFerias.Size = New System.Drawing.Size(333, 20)
        Me.txtDsTipoFerias.TabIndex = 5
        '
        'mskCdTipoFerias
        '
        Me.mskCdTipoFerias.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdTipoFerias.Caption = "Tipo de Férias:"
        Me.mskCdTipoFerias.ConsiderNullAsZero = False
        Me.mskCdTipoFerias.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdTipoFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTipoFerias.HelpButton = True
        Me.mskCdTipoFerias.KeyPreview = True
        Me.mskCdTipoFerias.Location = New System.Drawing.Point(84, 41)
        Me.mskCdTipoFerias.Mask = "##"
        Me.mskCdTipoFerias.Name = "mskCdTipoFerias"
        Me.mskCdTipoFerias.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdTipoFerias.Size = New System.Drawing.Size(124, 20)
        Me.mskCdTipoFerias.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "O"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Grupos"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(716, 39)
        Me.sbbButtonBar.TabIndex = 54
        '
        'frmInstalacaoFerias
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(716, 530)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tabParametrizaFerias)
        Me.Controls.Add(Me.cmdPrimeiroCdTipoFerias)
        Me.Controls.Add(Me.cmdProximoCdTipoFerias)
        Me.Controls.Add(Me.cmdCdTipoFeriasAnterior)
        Me.Controls.Add(Me.cmdUltimoCdTipoFerias)
        Me.Controls.Add(Me.txtDsTipoFerias)
        Me.Controls.Add(Me.mskCdTipoFerias)
        Me.HelpContextID = 111400
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(9, 146)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmInstalacaoFerias"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização das Férias"
        CType(Me.tabParametrizaFerias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabParametrizaFerias.ResumeLayout(False)
        Me.tabParametrizaFerias_TabPage0.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        CType(Me.mskEstatutario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCeletista, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        CType(Me.mskCdTipoMediaPerAberto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdTipoMediaPerFechado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.txtVlPercTercoFerias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlPercTercoAbono, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlPercTercoMedia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskQtMesesCritica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskQtMesesAquisicao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskQtMesesConcessao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAfastamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMesesPrescricao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabParametrizaFerias_TabPage1.ResumeLayout(False)
        CType(Me.trgAusencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabParametrizaFerias_TabPage2.ResumeLayout(False)
        CType(Me.TrgFaltas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabParametrizaFerias_TabPage3.ResumeLayout(False)
        CType(Me.trgAfastamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabParametrizaFerias_TabPage4.ResumeLayout(False)
        CType(Me.mskCdTextoObs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdTextoCabecalho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdTextoDetalhe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsTipoFerias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdTipoFerias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents tabParametrizaFerias As SUControls.SUTab
    Public WithEvents tabParametrizaFerias_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents chkinTransitarIntegMesInicio As SUControls.SUCheckBox
    Public WithEvents chkInPagtoFeriasDobro As SUControls.SUCheckBox
    Public WithEvents chkinPgtoVerbasFerias As SUControls.SUCheckBox
    Public WithEvents chkinPgtoAdiantamento As SUControls.SUCheckBox
    Public WithEvents Frame4 As SUControls.SUFrame
    Public WithEvents mskEstatutario As SUControls.SUMask
    Public WithEvents mskCeletista As SUControls.SUMask
    Public WithEvents chkinHorasMesCompetencia As SUControls.SUCheckBox
    Public WithEvents chkinPagaAdtoAnalitico As SUControls.SUCheckBox
    Public WithEvents chkinMediaProporcional As SUControls.SUCheckBox
    Public WithEvents chkinFeriasProporcional As SUControls.SUCheckBox
    Public WithEvents chkinPagarComoAdto As SUControls.SUCheckBox
    Public WithEvents chkInPagaSalarioFamilia As SUControls.SUCheckBox
    Public WithEvents chkInPagtoFolha As SUControls.SUCheckBox
    Public WithEvents optTransitaVerbasInicio As SUControls.SUOptionButton
    Public WithEvents optTransitaVerbasPgto As SUControls.SUOptionButton
    Public WithEvents chkinPgtoMediaFerias As SUControls.SUCheckBox
    Public WithEvents chkinPgtoFerias As SUControls.SUCheckBox
    Public WithEvents chkinPgtoAbono As SUControls.SUCheckBox
    Public WithEvents chkinPgtoDiferencaSalario As SUControls.SUCheckBox
    Public WithEvents chkinPgtoDiferencaFerias As SUControls.SUCheckBox
    Public WithEvents chkinPgtoSalarioMesFerias As SUControls.SUCheckBox
    Public WithEvents chkinPgto13Salario As SUControls.SUCheckBox
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents optProporcionalAberto As SUControls.SUOptionButton
    Public WithEvents optIntegralAberto As SUControls.SUOptionButton
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents mskCdTipoMediaPerAberto As SUControls.SUMask
    Public WithEvents mskCdTipoMediaPerFechado As SUControls.SUMask
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents optIntegral As SUControls.SUOptionButton
    Public WithEvents optProporcional As SUControls.SUOptionButton
    Public WithEvents txtVlPercTercoFerias As SUControls.SUMask
    Public WithEvents txtvlPercTercoAbono As SUControls.SUMask
    Public WithEvents txtvlPercTercoMedia As SUControls.SUMask
    Public WithEvents mskQtMesesCritica As SUControls.SUMask
    Public WithEvents mskQtMesesAquisicao As SUControls.SUMask
    Public WithEvents mskQtMesesConcessao As SUControls.SUMask
    Public WithEvents mskcdAfastamento As SUControls.SUMask
    Public WithEvents mskMesesPrescricao As SUControls.SUMask
    Public WithEvents tabParametrizaFerias_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents trgAusencia As SUControls.SUGrid
    Public WithEvents tabParametrizaFerias_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents TrgFaltas As SUControls.SUGrid
    Public WithEvents tabParametrizaFerias_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents trgAfastamento As SUControls.SUGrid
    Public WithEvents tabParametrizaFerias_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents mskCdTextoObs As SUControls.SUMask
    Public WithEvents mskCdTextoCabecalho As SUControls.SUMask
    Public WithEvents mskCdTextoDetalhe As SUControls.SUMask
    Public WithEvents cmdPrimeiroCdTipoFerias As SUControls.SUFocusButton
    Public WithEvents cmdProximoCdTipoFerias As SUControls.SUFocusButton
    Public WithEvents cmdCdTipoFeriasAnterior As SUControls.SUFocusButton
    Public WithEvents cmdUltimoCdTipoFerias As SUControls.SUFocusButton
    Public WithEvents txtDsTipoFerias As SUControls.SUMask
    Public WithEvents mskCdTipoFerias As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist2 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist3 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist4 As SUControls.SUTabAssist
End Class
