<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFaixaTempo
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
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFaixaTempo))
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.tabFaixaTempo = New SUControls.SUTab()
        Me.tabFaixaTempo_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picGeral = New SUControls.SUPictureBox()
        Me.chkinContarDiasFaltasMediaHFPeriodo = New SUControls.SUCheckBox()
        Me.chkinPagarPecuniaLicencaParcAnuais = New SUControls.SUCheckBox()
        Me.cboFormaArredFaltasMediaHoras = New SUControls.SUComboBox()
        Me.cboFormaPagamentoPeriodo = New SUControls.SUComboBox()
        Me.cboCriterioPagtoPeriodoNovo = New SUControls.SUComboBox()
        Me.cboRetorno = New SUControls.SUComboBox()
        Me.cboCriterioCiclo = New SUControls.SUComboBox()
        Me.cboCriterioPagto = New SUControls.SUComboBox()
        Me.cboCriterioInicio = New SUControls.SUComboBox()
        Me.MskCdAfastamento = New SUControls.SUMask()
        Me.txtpcProgressao = New SUControls.SUMask()
        Me.msknrLimitePeriodos = New SUControls.SUMask()
        Me.mskcdVerba = New SUControls.SUMask()
        Me.MsknrMesesCritica = New SUControls.SUMask()
        Me.MsknrMesesConcessao = New SUControls.SUMask()
        Me.MskNrDiasLicenca = New SUControls.SUMask()
        Me.msknrCiclosAquisicao = New SUControls.SUMask()
        Me.mskDtFimCiclo = New SUControls.SUMask()
        Me.mskDtInicioCiclo = New SUControls.SUMask()
        Me.fraGeral2 = New SUControls.SUFrame()
        Me.chkNaoAlterarDtPeriodo = New SUControls.SUCheckBox()
        Me.chkDeduzirDiasFaltaLicencaPremio = New SUControls.SUCheckBox()
        Me.msknrCiclosExtender = New SUControls.SUMask()
        Me.msknrDiasSuspensao = New SUControls.SUMask()
        Me.msknrCiclosAbonar = New SUControls.SUMask()
        Me.msknrDiasPerdidos = New SUControls.SUMask()
        Me.msknrMesesPrescricaoLicenca = New SUControls.SUMask()
        Me.msknrPeriodosAcumAntes1Pagto = New SUControls.SUMask()
        Me.cmdParcelasPecunia = New SUControls.SUFocuslessButton()
        Me.lblFormaArredFaltasMedHoras = New SUControls.SULabel()
        Me.lblFormaPagtoPeriodos = New SUControls.SULabel()
        Me.Label35 = New SUControls.SULabel()
        Me.Label33 = New SUControls.SULabel()
        Me.Label32 = New SUControls.SULabel()
        Me.Label31 = New SUControls.SULabel()
        Me.Label30 = New SUControls.SULabel()
        Me.tabFaixaTempo_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picGrupo = New SUControls.SUPictureBox()
        Me.trgGrupo = New SUControls.SUGrid()
        Me.mskcdFaixaTempo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsFaixa = New SUControls.SUMask()
        Me.cmdUltimoFaixaTempo = New SUControls.SUFocusButton()
        Me.cmdFaixaTempoAnterior = New SUControls.SUFocusButton()
        Me.cmdProximoFaixaTempo = New SUControls.SUFocusButton()
        Me.cmdPrimeiroFaixaTempo = New SUControls.SUFocusButton()
        Me.Label10 = New SUControls.SULabel()
        CType(Me.tabFaixaTempo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabFaixaTempo.SuspendLayout()
        Me.tabFaixaTempo_TabPage0.SuspendLayout()
        CType(Me.picGeral, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picGeral.SuspendLayout()
        CType(Me.MskCdAfastamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtpcProgressao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrLimitePeriodos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MsknrMesesCritica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MsknrMesesConcessao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskNrDiasLicenca, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrCiclosAquisicao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFimCiclo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtInicioCiclo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraGeral2.SuspendLayout()
        CType(Me.msknrCiclosExtender, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrDiasSuspensao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrCiclosAbonar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrDiasPerdidos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrMesesPrescricaoLicenca, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrPeriodosAcumAntes1Pagto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabFaixaTempo_TabPage1.SuspendLayout()
        CType(Me.picGrupo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picGrupo.SuspendLayout()
        CType(Me.trgGrupo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFaixaTempo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsFaixa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabFaixaTempo
        '
        Me.tabFaixaTempo.Controls.Add(Me.tabFaixaTempo_TabPage0)
        Me.tabFaixaTempo.Controls.Add(Me.tabFaixaTempo_TabPage1)
        Me.tabFaixaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabFaixaTempo.ItemSize = New System.Drawing.Size(62, 20)
        Me.tabFaixaTempo.Location = New System.Drawing.Point(2, 62)
        Me.tabFaixaTempo.Multiline = True
        Me.tabFaixaTempo.Name = "tabFaixaTempo"
        Me.tabFaixaTempo.SelectedIndex = 0
        Me.tabFaixaTempo.ShowToolTips = True
        Me.tabFaixaTempo.Size = New System.Drawing.Size(961, 421)
        Me.tabFaixaTempo.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tabFaixaTempo.Tab = CType(0, Short)
        Me.tabFaixaTempo.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tabFaixaTempo.TabIndex = 46
        Me.tabFaixaTempo.TabMaxWidth = 0!
        Me.tabFaixaTempo.TabStop = False
        '
        'tabFaixaTempo_TabPage0
        '
        Me.tabFaixaTempo_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.tabFaixaTempo_TabPage0.Controls.Add(Me.picGeral)
        Me.tabFaixaTempo_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabFaixaTempo_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.tabFaixaTempo_TabPage0.Name = "tabFaixaTempo_TabPage0"
        Me.tabFaixaTempo_TabPage0.Size = New System.Drawing.Size(953, 393)
        Me.tabFaixaTempo_TabPage0.TabIndex = 0
        Me.tabFaixaTempo_TabPage0.Text = "Geral"
        '
        'picGeral
        '
        Me.picGeral.Appearance = VBLibrary.VB6AppearanceConstants.VB6FlatAppearance
        Me.picGeral.AutoRedraw = True
        Me.picGeral.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.picGeral.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6NoBorder
        Me.picGeral.Controls.Add(Me.chkinContarDiasFaltasMediaHFPeriodo)
        Me.picGeral.Controls.Add(Me.chkinPagarPecuniaLicencaParcAnuais)
        Me.picGeral.Controls.Add(Me.cboFormaArredFaltasMediaHoras)
        Me.picGeral.Controls.Add(Me.cboFormaPagamentoPeriodo)
        Me.picGeral.Controls.Add(Me.cboCriterioPagtoPeriodoNovo)
        Me.picGeral.Controls.Add(Me.cboRetorno)
        Me.picGeral.Controls.Add(Me.cboCriterioCiclo)
        Me.picGeral.Controls.Add(Me.cboCriterioPagto)
        Me.picGeral.Controls.Add(Me.cboCriterioInicio)
        Me.picGeral.Controls.Add(Me.MskCdAfastamento)
        Me.picGeral.Controls.Add(Me.txtpcProgressao)
        Me.picGeral.Controls.Add(Me.msknrLimitePeriodos)
        Me.picGeral.Controls.Add(Me.mskcdVerba)
        Me.picGeral.Controls.Add(Me.MsknrMesesCritica)
        Me.picGeral.Controls.Add(Me.MsknrMesesConcessao)
        Me.picGeral.Controls.Add(Me.MskNrDiasLicenca)
        Me.picGeral.Controls.Add(Me.msknrCiclosAquisicao)
        Me.picGeral.Controls.Add(Me.mskDtFimCiclo)
        Me.picGeral.Controls.Add(Me.mskDtInicioCiclo)
        Me.picGeral.Controls.Add(Me.fraGeral2)
        Me.picGeral.Controls.Add(Me.msknrMesesPrescricaoLicenca)
        Me.picGeral.Controls.Add(Me.msknrPeriodosAcumAntes1Pagto)
        Me.picGeral.Controls.Add(Me.cmdParcelasPecunia)
        Me.picGeral.Controls.Add(Me.lblFormaArredFaltasMedHoras)
        Me.picGeral.Controls.Add(Me.lblFormaPagtoPeriodos)
        Me.picGeral.Controls.Add(Me.Label35)
        Me.picGeral.Controls.Add(Me.Label33)
        Me.picGeral.Controls.Add(Me.Label32)
        Me.picGeral.Controls.Add(Me.Label31)
        Me.picGeral.Controls.Add(Me.Label30)
        Me.picGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picGeral.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picGeral.Location = New System.Drawing.Point(4, 3)
        Me.picGeral.Name = "picGeral"
        Me.picGeral.Size = New System.Drawing.Size(950, 383)
        Me.picGeral.TabIndex = 6
        '
        'chkinContarDiasFaltasMediaHFPeriodo
        '
        Me.chkinContarDiasFaltasMediaHFPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.chkinContarDiasFaltasMediaHFPeriodo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinContarDiasFaltasMediaHFPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinContarDiasFaltasMediaHFPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinContarDiasFaltasMediaHFPeriodo.Location = New System.Drawing.Point(2, 341)
        Me.chkinContarDiasFaltasMediaHFPeriodo.Name = "chkinContarDiasFaltasMediaHFPeriodo"
        Me.chkinContarDiasFaltasMediaHFPeriodo.Size = New System.Drawing.Size(331, 18)
        Me.chkinContarDiasFaltasMediaHFPeriodo.TabIndex = 33
        Me.chkinContarDiasFaltasMediaHFPeriodo.Text = "Contar os Dias de Faltas pela Média de &Horas Falta no Período:"
        Me.chkinContarDiasFaltasMediaHFPeriodo.UseVisualStyleBackColor = False
        '
        'chkinPagarPecuniaLicencaParcAnuais
        '
        Me.chkinPagarPecuniaLicencaParcAnuais.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPagarPecuniaLicencaParcAnuais.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPagarPecuniaLicencaParcAnuais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPagarPecuniaLicencaParcAnuais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPagarPecuniaLicencaParcAnuais.Location = New System.Drawing.Point(78, 215)
        Me.chkinPagarPecuniaLicencaParcAnuais.Name = "chkinPagarPecuniaLicencaParcAnuais"
        Me.chkinPagarPecuniaLicencaParcAnuais.Size = New System.Drawing.Size(253, 18)
        Me.chkinPagarPecuniaLicencaParcAnuais.TabIndex = 20
        Me.chkinPagarPecuniaLicencaParcAnuais.Text = "Pagar Pecú&nia de Licença em Parcelas Anuais:"
        Me.chkinPagarPecuniaLicencaParcAnuais.UseVisualStyleBackColor = False
        '
        'cboFormaArredFaltasMediaHoras
        '
        Me.cboFormaArredFaltasMediaHoras.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormaArredFaltasMediaHoras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFormaArredFaltasMediaHoras.Location = New System.Drawing.Point(313, 360)
        Me.cboFormaArredFaltasMediaHoras.Name = "cboFormaArredFaltasMediaHoras"
        Me.cboFormaArredFaltasMediaHoras.Size = New System.Drawing.Size(273, 21)
        Me.cboFormaArredFaltasMediaHoras.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboFormaArredFaltasMediaHoras.TabIndex = 34
        '
        'cboFormaPagamentoPeriodo
        '
        Me.cboFormaPagamentoPeriodo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormaPagamentoPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFormaPagamentoPeriodo.Location = New System.Drawing.Point(314, 170)
        Me.cboFormaPagamentoPeriodo.Name = "cboFormaPagamentoPeriodo"
        Me.cboFormaPagamentoPeriodo.Size = New System.Drawing.Size(301, 21)
        Me.cboFormaPagamentoPeriodo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboFormaPagamentoPeriodo.TabIndex = 16
        '
        'cboCriterioPagtoPeriodoNovo
        '
        Me.cboCriterioPagtoPeriodoNovo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCriterioPagtoPeriodoNovo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCriterioPagtoPeriodoNovo.Location = New System.Drawing.Point(314, 121)
        Me.cboCriterioPagtoPeriodoNovo.Name = "cboCriterioPagtoPeriodoNovo"
        Me.cboCriterioPagtoPeriodoNovo.Size = New System.Drawing.Size(231, 21)
        Me.cboCriterioPagtoPeriodoNovo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboCriterioPagtoPeriodoNovo.TabIndex = 13
        '
        'cboRetorno
        '
        Me.cboRetorno.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRetorno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRetorno.Location = New System.Drawing.Point(314, 146)
        Me.cboRetorno.Name = "cboRetorno"
        Me.cboRetorno.Size = New System.Drawing.Size(231, 21)
        Me.cboRetorno.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboRetorno.TabIndex = 14
        '
        'cboCriterioCiclo
        '
        Me.cboCriterioCiclo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCriterioCiclo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCriterioCiclo.Location = New System.Drawing.Point(314, 73)
        Me.cboCriterioCiclo.Name = "cboCriterioCiclo"
        Me.cboCriterioCiclo.Size = New System.Drawing.Size(231, 21)
        Me.cboCriterioCiclo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboCriterioCiclo.TabIndex = 11
        '
        'cboCriterioPagto
        '
        Me.cboCriterioPagto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCriterioPagto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCriterioPagto.Location = New System.Drawing.Point(314, 97)
        Me.cboCriterioPagto.Name = "cboCriterioPagto"
        Me.cboCriterioPagto.Size = New System.Drawing.Size(231, 21)
        Me.cboCriterioPagto.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboCriterioPagto.TabIndex = 12
        '
        'cboCriterioInicio
        '
        Me.cboCriterioInicio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCriterioInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCriterioInicio.Location = New System.Drawing.Point(314, 49)
        Me.cboCriterioInicio.Name = "cboCriterioInicio"
        Me.cboCriterioInicio.Size = New System.Drawing.Size(231, 21)
        Me.cboCriterioInicio.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboCriterioInicio.TabIndex = 10
        '
        'MskCdAfastamento
        '
        Me.MskCdAfastamento.Alignment = SUControls.SUMaskAlignment.TopRight
        Me.MskCdAfastamento.Caption = "Afastamento de Licença:"
        Me.MskCdAfastamento.ConsiderNullAsZero = False
        Me.MskCdAfastamento.DataType = SUControls.SUMaskDataType.Numeric
        Me.MskCdAfastamento.DescriptionLength = 20
        Me.MskCdAfastamento.Enabled = False
        Me.MskCdAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdAfastamento.HelpButton = True
        Me.MskCdAfastamento.KeyPreview = True
        Me.MskCdAfastamento.Location = New System.Drawing.Point(188, 319)
        Me.MskCdAfastamento.Mask = "#0"
        Me.MskCdAfastamento.Name = "MskCdAfastamento"
        Me.MskCdAfastamento.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.MskCdAfastamento.Size = New System.Drawing.Size(395, 20)
        Me.MskCdAfastamento.TabIndex = 31
        '
        'txtpcProgressao
        '
        Me.txtpcProgressao.Alignment = SUControls.SUMaskAlignment.TopRight
        Me.txtpcProgressao.Caption = "% de Progressão:"
        Me.txtpcProgressao.ConsiderNullAsZero = False
        Me.txtpcProgressao.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtpcProgressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtpcProgressao.KeyPreview = True
        Me.txtpcProgressao.Location = New System.Drawing.Point(224, 234)
        Me.txtpcProgressao.Mask = "##0,00"
        Me.txtpcProgressao.Name = "txtpcProgressao"
        Me.txtpcProgressao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtpcProgressao.Size = New System.Drawing.Size(160, 20)
        Me.txtpcProgressao.TabIndex = 23
        '
        'msknrLimitePeriodos
        '
        Me.msknrLimitePeriodos.Alignment = SUControls.SUMaskAlignment.TopRight
        Me.msknrLimitePeriodos.Caption = "Número Máximo de Períodos para Acumular:"
        Me.msknrLimitePeriodos.ConsiderNullAsZero = False
        Me.msknrLimitePeriodos.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrLimitePeriodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrLimitePeriodos.KeyPreview = True
        Me.msknrLimitePeriodos.Location = New System.Drawing.Point(670, 172)
        Me.msknrLimitePeriodos.Mask = "###0"
        Me.msknrLimitePeriodos.Name = "msknrLimitePeriodos"
        Me.msknrLimitePeriodos.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msknrLimitePeriodos.Size = New System.Drawing.Size(255, 20)
        Me.msknrLimitePeriodos.TabIndex = 17
        '
        'mskcdVerba
        '
        Me.mskcdVerba.Alignment = SUControls.SUMaskAlignment.TopRight
        Me.mskcdVerba.Caption = "Verba da Folha:"
        Me.mskcdVerba.ConsiderNullAsZero = False
        Me.mskcdVerba.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdVerba.DescriptionLength = 25
        Me.mskcdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba.HelpButton = True
        Me.mskcdVerba.KeyPreview = True
        Me.mskcdVerba.Location = New System.Drawing.Point(230, 2)
        Me.mskcdVerba.Mask = "####"
        Me.mskcdVerba.Name = "mskcdVerba"
        Me.mskcdVerba.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdVerba.Size = New System.Drawing.Size(422, 20)
        Me.mskcdVerba.TabIndex = 7
        '
        'MsknrMesesCritica
        '
        Me.MsknrMesesCritica.Alignment = SUControls.SUMaskAlignment.TopRight
        Me.MsknrMesesCritica.Caption = "Meses para Alerta do Limite:"
        Me.MsknrMesesCritica.ConsiderNullAsZero = False
        Me.MsknrMesesCritica.DataType = SUControls.SUMaskDataType.Numeric
        Me.MsknrMesesCritica.Enabled = False
        Me.MsknrMesesCritica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MsknrMesesCritica.KeyPreview = True
        Me.MsknrMesesCritica.Location = New System.Drawing.Point(172, 298)
        Me.MsknrMesesCritica.Mask = "###0"
        Me.MsknrMesesCritica.Name = "MsknrMesesCritica"
        Me.MsknrMesesCritica.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.MsknrMesesCritica.Size = New System.Drawing.Size(191, 20)
        Me.MsknrMesesCritica.TabIndex = 29
        '
        'MsknrMesesConcessao
        '
        Me.MsknrMesesConcessao.Alignment = SUControls.SUMaskAlignment.TopRight
        Me.MsknrMesesConcessao.Caption = "Meses Limite para Início da Concessão:"
        Me.MsknrMesesConcessao.ConsiderNullAsZero = False
        Me.MsknrMesesConcessao.DataType = SUControls.SUMaskDataType.Numeric
        Me.MsknrMesesConcessao.Enabled = False
        Me.MsknrMesesConcessao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MsknrMesesConcessao.KeyPreview = True
        Me.MsknrMesesConcessao.Location = New System.Drawing.Point(116, 277)
        Me.MsknrMesesConcessao.Mask = "###0"
        Me.MsknrMesesConcessao.Name = "MsknrMesesConcessao"
        Me.MsknrMesesConcessao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.MsknrMesesConcessao.Size = New System.Drawing.Size(247, 20)
        Me.MsknrMesesConcessao.TabIndex = 27
        '
        'MskNrDiasLicenca
        '
        Me.MskNrDiasLicenca.Alignment = SUControls.SUMaskAlignment.TopRight
        Me.MskNrDiasLicenca.Caption = "Dias para Licença Prêmio:"
        Me.MskNrDiasLicenca.ConsiderNullAsZero = False
        Me.MskNrDiasLicenca.DataType = SUControls.SUMaskDataType.Numeric
        Me.MskNrDiasLicenca.Enabled = False
        Me.MskNrDiasLicenca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskNrDiasLicenca.KeyPreview = True
        Me.MskNrDiasLicenca.Location = New System.Drawing.Point(184, 255)
        Me.MskNrDiasLicenca.Mask = "####0"
        Me.MskNrDiasLicenca.Name = "MskNrDiasLicenca"
        Me.MskNrDiasLicenca.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.MskNrDiasLicenca.Size = New System.Drawing.Size(179, 20)
        Me.MskNrDiasLicenca.TabIndex = 25
        '
        'msknrCiclosAquisicao
        '
        Me.msknrCiclosAquisicao.Alignment = SUControls.SUMaskAlignment.TopRight
        Me.msknrCiclosAquisicao.Caption = "Número de Ciclos por Período:"
        Me.msknrCiclosAquisicao.ConsiderNullAsZero = False
        Me.msknrCiclosAquisicao.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrCiclosAquisicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrCiclosAquisicao.KeyPreview = True
        Me.msknrCiclosAquisicao.Location = New System.Drawing.Point(734, 194)
        Me.msknrCiclosAquisicao.Mask = "###0"
        Me.msknrCiclosAquisicao.Name = "msknrCiclosAquisicao"
        Me.msknrCiclosAquisicao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msknrCiclosAquisicao.Size = New System.Drawing.Size(191, 20)
        Me.msknrCiclosAquisicao.TabIndex = 19
        '
        'mskDtFimCiclo
        '
        Me.mskDtFimCiclo.Caption = "Até:"
        Me.mskDtFimCiclo.ConsiderNullAsZero = False
        Me.mskDtFimCiclo.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtFimCiclo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFimCiclo.HelpButton = True
        Me.mskDtFimCiclo.KeyPreview = True
        Me.mskDtFimCiclo.Location = New System.Drawing.Point(416, 25)
        Me.mskDtFimCiclo.Mask = "DD/MM/YYYY"
        Me.mskDtFimCiclo.Name = "mskDtFimCiclo"
        Me.mskDtFimCiclo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtFimCiclo.Size = New System.Drawing.Size(128, 20)
        Me.mskDtFimCiclo.TabIndex = 9
        Me.mskDtFimCiclo.Version = SUControls.SUMaskButton.Datepicker
        '
        'mskDtInicioCiclo
        '
        Me.mskDtInicioCiclo.Caption = "Validade De:"
        Me.mskDtInicioCiclo.ConsiderNullAsZero = False
        Me.mskDtInicioCiclo.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtInicioCiclo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicioCiclo.HelpButton = True
        Me.mskDtInicioCiclo.KeyPreview = True
        Me.mskDtInicioCiclo.Location = New System.Drawing.Point(242, 25)
        Me.mskDtInicioCiclo.Mask = "DD/MM/YYYY"
        Me.mskDtInicioCiclo.Name = "mskDtInicioCiclo"
        Me.mskDtInicioCiclo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtInicioCiclo.Size = New System.Drawing.Size(166, 20)
        Me.mskDtInicioCiclo.TabIndex = 8
        Me.mskDtInicioCiclo.Version = SUControls.SUMaskButton.Datepicker
        '
        'fraGeral2
        '
        Me.fraGeral2.BackColor = System.Drawing.SystemColors.Control
        Me.fraGeral2.Controls.Add(Me.chkNaoAlterarDtPeriodo)
        Me.fraGeral2.Controls.Add(Me.chkDeduzirDiasFaltaLicencaPremio)
        Me.fraGeral2.Controls.Add(Me.msknrCiclosExtender)
        Me.fraGeral2.Controls.Add(Me.msknrDiasSuspensao)
        Me.fraGeral2.Controls.Add(Me.msknrCiclosAbonar)
        Me.fraGeral2.Controls.Add(Me.msknrDiasPerdidos)
        Me.fraGeral2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGeral2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGeral2.Location = New System.Drawing.Point(627, 214)
        Me.fraGeral2.Name = "fraGeral2"
        Me.fraGeral2.Size = New System.Drawing.Size(315, 130)
        Me.fraGeral2.TabIndex = 21
        Me.fraGeral2.TabStop = False
        '
        'chkNaoAlterarDtPeriodo
        '
        Me.chkNaoAlterarDtPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.chkNaoAlterarDtPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNaoAlterarDtPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNaoAlterarDtPeriodo.Location = New System.Drawing.Point(20, 27)
        Me.chkNaoAlterarDtPeriodo.Name = "chkNaoAlterarDtPeriodo"
        Me.chkNaoAlterarDtPeriodo.Size = New System.Drawing.Size(178, 19)
        Me.chkNaoAlterarDtPeriodo.TabIndex = 24
        Me.chkNaoAlterarDtPeriodo.Text = "Nã&o Alterar a Data do Período"
        Me.chkNaoAlterarDtPeriodo.UseVisualStyleBackColor = False
        '
        'chkDeduzirDiasFaltaLicencaPremio
        '
        Me.chkDeduzirDiasFaltaLicencaPremio.BackColor = System.Drawing.SystemColors.Control
        Me.chkDeduzirDiasFaltaLicencaPremio.Enabled = False
        Me.chkDeduzirDiasFaltaLicencaPremio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDeduzirDiasFaltaLicencaPremio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDeduzirDiasFaltaLicencaPremio.Location = New System.Drawing.Point(20, 10)
        Me.chkDeduzirDiasFaltaLicencaPremio.Name = "chkDeduzirDiasFaltaLicencaPremio"
        Me.chkDeduzirDiasFaltaLicencaPremio.Size = New System.Drawing.Size(243, 19)
        Me.chkDeduzirDiasFaltaLicencaPremio.TabIndex = 22
        Me.chkDeduzirDiasFaltaLicencaPremio.Text = "Deduzir Dias de Falta para Lic&ença Prêmio"
        Me.chkDeduzirDiasFaltaLicencaPremio.UseVisualStyleBackColor = False
        '
        'msknrCiclosExtender
        '
        Me.msknrCiclosExtender.Alignment = SUControls.SUMaskAlignment.TopRight
        Me.msknrCiclosExtender.Caption = "Limite de Dias para Suspender:"
        Me.msknrCiclosExtender.ConsiderNullAsZero = False
        Me.msknrCiclosExtender.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrCiclosExtender.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrCiclosExtender.KeyPreview = True
        Me.msknrCiclosExtender.Location = New System.Drawing.Point(108, 65)
        Me.msknrCiclosExtender.Mask = "###0"
        Me.msknrCiclosExtender.Name = "msknrCiclosExtender"
        Me.msknrCiclosExtender.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msknrCiclosExtender.Size = New System.Drawing.Size(197, 20)
        Me.msknrCiclosExtender.TabIndex = 28
        '
        'msknrDiasSuspensao
        '
        Me.msknrDiasSuspensao.Alignment = SUControls.SUMaskAlignment.TopRight
        Me.msknrDiasSuspensao.Caption = "Número de (Faltas+Afast.) para Suspender Período:"
        Me.msknrDiasSuspensao.ConsiderNullAsZero = False
        Me.msknrDiasSuspensao.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrDiasSuspensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrDiasSuspensao.KeyPreview = True
        Me.msknrDiasSuspensao.Location = New System.Drawing.Point(12, 86)
        Me.msknrDiasSuspensao.Mask = "###0"
        Me.msknrDiasSuspensao.Name = "msknrDiasSuspensao"
        Me.msknrDiasSuspensao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msknrDiasSuspensao.Size = New System.Drawing.Size(293, 20)
        Me.msknrDiasSuspensao.TabIndex = 30
        '
        'msknrCiclosAbonar
        '
        Me.msknrCiclosAbonar.Alignment = SUControls.SUMaskAlignment.TopRight
        Me.msknrCiclosAbonar.Caption = "Número de (Faltas+Afast.)  Permitidos no Período:"
        Me.msknrCiclosAbonar.ConsiderNullAsZero = False
        Me.msknrCiclosAbonar.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrCiclosAbonar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrCiclosAbonar.KeyPreview = True
        Me.msknrCiclosAbonar.Location = New System.Drawing.Point(20, 43)
        Me.msknrCiclosAbonar.Mask = "###0"
        Me.msknrCiclosAbonar.Name = "msknrCiclosAbonar"
        Me.msknrCiclosAbonar.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msknrCiclosAbonar.Size = New System.Drawing.Size(285, 20)
        Me.msknrCiclosAbonar.TabIndex = 26
        '
        'msknrDiasPerdidos
        '
        Me.msknrDiasPerdidos.Alignment = SUControls.SUMaskAlignment.TopRight
        Me.msknrDiasPerdidos.Caption = "Número de (Faltas+Afast.) para Perder Período:"
        Me.msknrDiasPerdidos.ConsiderNullAsZero = False
        Me.msknrDiasPerdidos.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrDiasPerdidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrDiasPerdidos.KeyPreview = True
        Me.msknrDiasPerdidos.Location = New System.Drawing.Point(32, 107)
        Me.msknrDiasPerdidos.Mask = "###0"
        Me.msknrDiasPerdidos.Name = "msknrDiasPerdidos"
        Me.msknrDiasPerdidos.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msknrDiasPerdidos.Size = New System.Drawing.Size(273, 20)
        Me.msknrDiasPerdidos.TabIndex = 32
        '
        'msknrMesesPrescricaoLicenca
        '
        Me.msknrMesesPrescricaoLicenca.Alignment = SUControls.SUMaskAlignment.TopRight
        Me.msknrMesesPrescricaoLicenca.Caption = "Meses para Prescrição da Licença:"
        Me.msknrMesesPrescricaoLicenca.ConsiderNullAsZero = False
        Me.msknrMesesPrescricaoLicenca.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrMesesPrescricaoLicenca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrMesesPrescricaoLicenca.KeyPreview = True
        Me.msknrMesesPrescricaoLicenca.Location = New System.Drawing.Point(138, 194)
        Me.msknrMesesPrescricaoLicenca.Mask = "###"
        Me.msknrMesesPrescricaoLicenca.Name = "msknrMesesPrescricaoLicenca"
        Me.msknrMesesPrescricaoLicenca.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msknrMesesPrescricaoLicenca.Size = New System.Drawing.Size(203, 20)
        Me.msknrMesesPrescricaoLicenca.TabIndex = 18
        '
        'msknrPeriodosAcumAntes1Pagto
        '
        Me.msknrPeriodosAcumAntes1Pagto.Alignment = SUControls.SUMaskAlignment.TopRight
        Me.msknrPeriodosAcumAntes1Pagto.Caption = "Número de períodos a serem acumulados antes do 1º pagamento:"
        Me.msknrPeriodosAcumAntes1Pagto.ConsiderNullAsZero = False
        Me.msknrPeriodosAcumAntes1Pagto.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrPeriodosAcumAntes1Pagto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrPeriodosAcumAntes1Pagto.KeyPreview = True
        Me.msknrPeriodosAcumAntes1Pagto.Location = New System.Drawing.Point(566, 148)
        Me.msknrPeriodosAcumAntes1Pagto.Mask = "###"
        Me.msknrPeriodosAcumAntes1Pagto.Name = "msknrPeriodosAcumAntes1Pagto"
        Me.msknrPeriodosAcumAntes1Pagto.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msknrPeriodosAcumAntes1Pagto.Size = New System.Drawing.Size(351, 20)
        Me.msknrPeriodosAcumAntes1Pagto.TabIndex = 15
        '
        'cmdParcelasPecunia
        '
        Me.cmdParcelasPecunia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdParcelasPecunia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdParcelasPecunia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdParcelasPecunia.Image = CType(resources.GetObject("cmdParcelasPecunia.Image"), System.Drawing.Image)
        Me.cmdParcelasPecunia.Location = New System.Drawing.Point(334, 218)
        Me.cmdParcelasPecunia.Name = "cmdParcelasPecunia"
        Me.cmdParcelasPecunia.Picture = CType(resources.GetObject("cmdParcelasPecunia.Picture"), System.Drawing.Image)
        Me.cmdParcelasPecunia.Size = New System.Drawing.Size(17, 11)
        Me.cmdParcelasPecunia.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdParcelasPecunia.TabIndex = 35
        Me.cmdParcelasPecunia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdParcelasPecunia.UseVisualStyleBackColor = False
        '
        'lblFormaArredFaltasMedHoras
        '
        Me.lblFormaArredFaltasMedHoras.BackColor = System.Drawing.SystemColors.Control
        Me.lblFormaArredFaltasMedHoras.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lblFormaArredFaltasMedHoras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormaArredFaltasMedHoras.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFormaArredFaltasMedHoras.Location = New System.Drawing.Point(13, 364)
        Me.lblFormaArredFaltasMedHoras.Name = "lblFormaArredFaltasMedHoras"
        Me.lblFormaArredFaltasMedHoras.Size = New System.Drawing.Size(301, 13)
        Me.lblFormaArredFaltasMedHoras.TabIndex = 45
        Me.lblFormaArredFaltasMedHoras.Text = "Forma de Arredondamento das Faltas pela Média de Horas:"
        Me.lblFormaArredFaltasMedHoras.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFormaPagtoPeriodos
        '
        Me.lblFormaPagtoPeriodos.BackColor = System.Drawing.SystemColors.Control
        Me.lblFormaPagtoPeriodos.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lblFormaPagtoPeriodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormaPagtoPeriodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFormaPagtoPeriodos.Location = New System.Drawing.Point(123, 173)
        Me.lblFormaPagtoPeriodos.Name = "lblFormaPagtoPeriodos"
        Me.lblFormaPagtoPeriodos.Size = New System.Drawing.Size(190, 13)
        Me.lblFormaPagtoPeriodos.TabIndex = 44
        Me.lblFormaPagtoPeriodos.Text = "Forma de Pagamento dos Períodos:"
        Me.lblFormaPagtoPeriodos.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.SystemColors.Control
        Me.Label35.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label35.Location = New System.Drawing.Point(193, 126)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(120, 13)
        Me.Label35.TabIndex = 43
        Me.Label35.Text = "Pagamento do Período:"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.SystemColors.Control
        Me.Label33.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label33.Location = New System.Drawing.Point(197, 150)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(116, 13)
        Me.Label33.TabIndex = 42
        Me.Label33.Text = "Movimento da Faixa:"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.SystemColors.Control
        Me.Label32.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(195, 79)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(118, 13)
        Me.Label32.TabIndex = 41
        Me.Label32.Text = "Contar Ciclos:"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.SystemColors.Control
        Me.Label31.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(195, 101)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(118, 13)
        Me.Label31.TabIndex = 40
        Me.Label31.Text = "Início do Pagamento:"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.SystemColors.Control
        Me.Label30.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label30.Location = New System.Drawing.Point(189, 55)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(124, 13)
        Me.Label30.TabIndex = 39
        Me.Label30.Text = "Início do Movimento:"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tabFaixaTempo_TabPage1
        '
        Me.tabFaixaTempo_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.tabFaixaTempo_TabPage1.Controls.Add(Me.picGrupo)
        Me.tabFaixaTempo_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabFaixaTempo_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.tabFaixaTempo_TabPage1.Name = "tabFaixaTempo_TabPage1"
        Me.tabFaixaTempo_TabPage1.Size = New System.Drawing.Size(953, 393)
        Me.tabFaixaTempo_TabPage1.TabIndex = 1
        Me.tabFaixaTempo_TabPage1.Text = "Grupo"
        '
        'picGrupo
        '
        Me.picGrupo.Appearance = VBLibrary.VB6AppearanceConstants.VB6FlatAppearance
        Me.picGrupo.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.picGrupo.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6NoBorder
        Me.picGrupo.Controls.Add(Me.trgGrupo)
        Me.picGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picGrupo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picGrupo.Location = New System.Drawing.Point(6, 8)
        Me.picGrupo.Name = "picGrupo"
        Me.picGrupo.Size = New System.Drawing.Size(948, 375)
        Me.picGrupo.TabIndex = 35
        '
        'trgGrupo
        '
        Me.trgGrupo.AutoRedraw = True
        Me.trgGrupo.Editable = True
        Me.trgGrupo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrupo.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Código"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn1.HelpButton = True
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "#####"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.ValidateWithClick = True
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 10
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.Length = 25
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 60
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Perde"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.Length = 1
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = "0"
        SUGridVListItem1.Text = "Não"
        SUGridVListItem2.Data = "-1"
        SUGridVListItem2.Text = "Sim"
        SUGridColumn3.VList.Add(SUGridVListItem1)
        SUGridColumn3.VList.Add(SUGridVListItem2)
        SUGridColumn3.VListStyle = 17
        SUGridColumn3.VListTranslate = True
        SUGridColumn3.VListType = SUControls.SUGridVListType.Data
        SUGridColumn3.Width = 10
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Suspende"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn4.Length = 1
        SUGridColumn4.Required = True
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem3.Data = "0"
        SUGridVListItem3.Text = "Não"
        SUGridVListItem4.Data = "-1"
        SUGridVListItem4.Text = "Sim"
        SUGridColumn4.VList.Add(SUGridVListItem3)
        SUGridColumn4.VList.Add(SUGridVListItem4)
        SUGridColumn4.VListStyle = 17
        SUGridColumn4.VListTranslate = True
        SUGridColumn4.VListType = SUControls.SUGridVListType.Data
        SUGridColumn4.Width = 8
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn1)
        SUGridLayout3.Columns.Add(SUGridColumn2)
        SUGridLayout3.Columns.Add(SUGridColumn3)
        SUGridLayout3.Columns.Add(SUGridColumn4)
        Me.trgGrupo.Layouts.Add(SUGridLayout3)
        Me.trgGrupo.LineInsertType = SUControls.SUGridLineInsertType.Always
        Me.trgGrupo.Location = New System.Drawing.Point(200, 8)
        Me.trgGrupo.Name = "trgGrupo"
        Me.trgGrupo.Size = New System.Drawing.Size(562, 358)
        Me.trgGrupo.TabIndex = 36
        Me.trgGrupo.Tag = "1"
        '
        'mskcdFaixaTempo
        '
        Me.mskcdFaixaTempo.Alignment = SUControls.SUMaskAlignment.TopRight
        Me.mskcdFaixaTempo.Caption = "Código:"
        Me.mskcdFaixaTempo.ConsiderNullAsZero = False
        Me.mskcdFaixaTempo.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdFaixaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFaixaTempo.HelpButton = True
        Me.mskcdFaixaTempo.KeyPreview = True
        Me.mskcdFaixaTempo.Location = New System.Drawing.Point(268, 40)
        Me.mskcdFaixaTempo.Mask = "###0"
        Me.mskcdFaixaTempo.Name = "mskcdFaixaTempo"
        Me.mskcdFaixaTempo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdFaixaTempo.Size = New System.Drawing.Size(102, 20)
        Me.mskcdFaixaTempo.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(963, 39)
        Me.sbbButtonBar.TabIndex = 37
        '
        'txtdsFaixa
        '
        Me.txtdsFaixa.Caption = "Descrição:"
        Me.txtdsFaixa.ConsiderNullAsZero = False
        Me.txtdsFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsFaixa.KeyPreview = True
        Me.txtdsFaixa.Location = New System.Drawing.Point(450, 40)
        Me.txtdsFaixa.MaxLength = 20
        Me.txtdsFaixa.Name = "txtdsFaixa"
        Me.txtdsFaixa.Size = New System.Drawing.Size(409, 20)
        Me.txtdsFaixa.TabIndex = 5
        '
        'cmdUltimoFaixaTempo
        '
        Me.cmdUltimoFaixaTempo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoFaixaTempo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoFaixaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoFaixaTempo.Image = CType(resources.GetObject("cmdUltimoFaixaTempo.Image"), System.Drawing.Image)
        Me.cmdUltimoFaixaTempo.Location = New System.Drawing.Point(423, 41)
        Me.cmdUltimoFaixaTempo.Name = "cmdUltimoFaixaTempo"
        Me.cmdUltimoFaixaTempo.Picture = CType(resources.GetObject("cmdUltimoFaixaTempo.Picture"), System.Drawing.Image)
        Me.cmdUltimoFaixaTempo.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoFaixaTempo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoFaixaTempo.TabIndex = 4
        Me.cmdUltimoFaixaTempo.TabStop = False
        Me.cmdUltimoFaixaTempo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoFaixaTempo.UseVisualStyleBackColor = False
        '
        'cmdFaixaTempoAnterior
        '
        Me.cmdFaixaTempoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFaixaTempoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFaixaTempoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFaixaTempoAnterior.Image = CType(resources.GetObject("cmdFaixaTempoAnterior.Image"), System.Drawing.Image)
        Me.cmdFaixaTempoAnterior.Location = New System.Drawing.Point(389, 41)
        Me.cmdFaixaTempoAnterior.Name = "cmdFaixaTempoAnterior"
        Me.cmdFaixaTempoAnterior.Picture = CType(resources.GetObject("cmdFaixaTempoAnterior.Picture"), System.Drawing.Image)
        Me.cmdFaixaTempoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFaixaTempoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFaixaTempoAnterior.TabIndex = 2
        Me.cmdFaixaTempoAnterior.TabStop = False
        Me.cmdFaixaTempoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFaixaTempoAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximoFaixaTempo
        '
        Me.cmdProximoFaixaTempo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoFaixaTempo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoFaixaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoFaixaTempo.Image = CType(resources.GetObject("cmdProximoFaixaTempo.Image"), System.Drawing.Image)
        Me.cmdProximoFaixaTempo.Location = New System.Drawing.Point(406, 41)
        Me.cmdProximoFaixaTempo.Name = "cmdProximoFaixaTempo"
        Me.cmdProximoFaixaTempo.Picture = CType(resources.GetObject("cmdProximoFaixaTempo.Picture"), System.Drawing.Image)
        Me.cmdProximoFaixaTempo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoFaixaTempo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoFaixaTempo.TabIndex = 3
        Me.cmdProximoFaixaTempo.TabStop = False
        Me.cmdProximoFaixaTempo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoFaixaTempo.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroFaixaTempo
        '
        Me.cmdPrimeiroFaixaTempo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroFaixaTempo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroFaixaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroFaixaTempo.Image = CType(resources.GetObject("cmdPrimeiroFaixaTempo.Image"), System.Drawing.Image)
        Me.cmdPrimeiroFaixaTempo.Location = New System.Drawing.Point(372, 41)
        Me.cmdPrimeiroFaixaTempo.Name = "cmdPrimeiroFaixaTempo"
        Me.cmdPrimeiroFaixaTempo.Picture = CType(resources.GetObject("cmdPrimeiroFaixaTempo.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroFaixaTempo.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroFaixaTempo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroFaixaTempo.TabIndex = 1
        Me.cmdPrimeiroFaixaTempo.TabStop = False
        Me.cmdPrimeiroFaixaTempo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroFaixaTempo.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(65, 41)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(0, 13)
        Me.Label10.TabIndex = 38
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmFaixaTempo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(963, 481)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tabFaixaTempo)
        Me.Controls.Add(Me.mskcdFaixaTempo)
        Me.Controls.Add(Me.txtdsFaixa)
        Me.Controls.Add(Me.cmdUltimoFaixaTempo)
        Me.Controls.Add(Me.cmdFaixaTempoAnterior)
        Me.Controls.Add(Me.cmdProximoFaixaTempo)
        Me.Controls.Add(Me.cmdPrimeiroFaixaTempo)
        Me.Controls.Add(Me.Label10)
        Me.HelpContextID = 156000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(194, 160)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFaixaTempo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuTempoServico1F"
        Me.Text = "Tempo de Serviço"
        CType(Me.tabFaixaTempo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabFaixaTempo.ResumeLayout(False)
        Me.tabFaixaTempo_TabPage0.ResumeLayout(False)
        CType(Me.picGeral, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picGeral.ResumeLayout(False)
        CType(Me.MskCdAfastamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtpcProgressao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrLimitePeriodos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MsknrMesesCritica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MsknrMesesConcessao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskNrDiasLicenca, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrCiclosAquisicao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFimCiclo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtInicioCiclo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraGeral2.ResumeLayout(False)
        CType(Me.msknrCiclosExtender, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrDiasSuspensao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrCiclosAbonar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrDiasPerdidos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrMesesPrescricaoLicenca, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrPeriodosAcumAntes1Pagto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabFaixaTempo_TabPage1.ResumeLayout(False)
        CType(Me.picGrupo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picGrupo.ResumeLayout(False)
        CType(Me.trgGrupo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFaixaTempo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsFaixa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents tabFaixaTempo As SUControls.SUTab
    Public WithEvents tabFaixaTempo_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picGeral As SUControls.SUPictureBox
    Public WithEvents chkinPagarPecuniaLicencaParcAnuais As SUControls.SUCheckBox
    Public WithEvents cboFormaArredFaltasMediaHoras As SUControls.SUComboBox
    Public WithEvents chkinContarDiasFaltasMediaHFPeriodo As SUControls.SUCheckBox
    Public WithEvents cboFormaPagamentoPeriodo As SUControls.SUComboBox
    Public WithEvents cboCriterioPagtoPeriodoNovo As SUControls.SUComboBox
    Public WithEvents cboRetorno As SUControls.SUComboBox
    Public WithEvents cboCriterioCiclo As SUControls.SUComboBox
    Public WithEvents cboCriterioPagto As SUControls.SUComboBox
    Public WithEvents cboCriterioInicio As SUControls.SUComboBox
    Public WithEvents MskCdAfastamento As SUControls.SUMask
    Public WithEvents txtpcProgressao As SUControls.SUMask
    Public WithEvents msknrLimitePeriodos As SUControls.SUMask
    Public WithEvents mskcdVerba As SUControls.SUMask
    Public WithEvents MsknrMesesCritica As SUControls.SUMask
    Public WithEvents MsknrMesesConcessao As SUControls.SUMask
    Public WithEvents MskNrDiasLicenca As SUControls.SUMask
    Public WithEvents msknrCiclosAquisicao As SUControls.SUMask
    Public WithEvents mskDtFimCiclo As SUControls.SUMask
    Public WithEvents mskDtInicioCiclo As SUControls.SUMask
    Public WithEvents fraGeral2 As SUControls.SUFrame
    Public WithEvents chkNaoAlterarDtPeriodo As SUControls.SUCheckBox
    Public WithEvents chkDeduzirDiasFaltaLicencaPremio As SUControls.SUCheckBox
    Public WithEvents msknrCiclosExtender As SUControls.SUMask
    Public WithEvents msknrDiasSuspensao As SUControls.SUMask
    Public WithEvents msknrCiclosAbonar As SUControls.SUMask
    Public WithEvents msknrDiasPerdidos As SUControls.SUMask
    Public WithEvents msknrMesesPrescricaoLicenca As SUControls.SUMask
    Public WithEvents msknrPeriodosAcumAntes1Pagto As SUControls.SUMask
    Public WithEvents cmdParcelasPecunia As SUControls.SUFocuslessButton
    Public WithEvents lblFormaArredFaltasMedHoras As SUControls.SULabel
    Public WithEvents lblFormaPagtoPeriodos As SUControls.SULabel
    Public WithEvents Label35 As SUControls.SULabel
    Public WithEvents Label33 As SUControls.SULabel
    Public WithEvents Label32 As SUControls.SULabel
    Public WithEvents Label31 As SUControls.SULabel
    Public WithEvents Label30 As SUControls.SULabel
    Public WithEvents tabFaixaTempo_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picGrupo As SUControls.SUPictureBox
    Public WithEvents trgGrupo As SUControls.SUGrid
    Public WithEvents mskcdFaixaTempo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsFaixa As SUControls.SUMask
    Public WithEvents cmdUltimoFaixaTempo As SUControls.SUFocusButton
    Public WithEvents cmdFaixaTempoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoFaixaTempo As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroFaixaTempo As SUControls.SUFocusButton
    Public WithEvents Label10 As SUControls.SULabel
End Class
