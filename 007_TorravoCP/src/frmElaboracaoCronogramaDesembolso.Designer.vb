<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmElaboracaoCronogramaDesembolso
    Inherits SUControls.SUForm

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
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.cmdCalcular = New SUControls.SUCommandButton()
        Me.chkSobrepoeValores = New SUControls.SUCheckBox()
        Me.FraTipodistribuicaoValores = New SUControls.SUFrame()
        Me.opFixacaoDespesa = New SUControls.SUOptionButton()
        Me.opApuracaoValoresAnoAnterior = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.SSTabInformacao = New SUControls.SUSSTab()
        Me.SSTabInformacao_TabPage0 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist1 = New SUControls.SUTabAssist()
        Me.pbElaborandoCronogramaDesembolso = New SUControls.SUProgressBar()
        Me.trgDados = New SUControls.SUGrid()
        Me.trgTotais = New SUControls.SUGrid()
        Me.lblElaborandoCronogramaDesembolso = New SUControls.SULabel()
        Me.SSTabInformacao_TabPage1 = New System.Windows.Forms.TabPage()
        Me.trgSelecao = New SUControls.SUGrid()
        Me.fraTipoApuracaoValores = New SUControls.SUFrame()
        Me.opLiquidado = New SUControls.SUOptionButton()
        Me.opEmpenhado = New SUControls.SUOptionButton()
        Me.opPago = New SUControls.SUOptionButton()
        Me.fraHistorico = New SUControls.SUFrame()
        Me.mskcdHistoricoPadrao = New SUControls.SUMask()
        Me.txtdsComplHistorico = New SUControls.SUMask()
        Me.lbldsHistoricoPadrao = New SUControls.SULabel()
        Me.Label20 = New SUControls.SULabel()
        Me.Label22 = New SUControls.SULabel()
        Me.FraTipodistribuicaoValores.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SSTabInformacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabInformacao.SuspendLayout()
        Me.SSTabInformacao_TabPage0.SuspendLayout()
        CType(Me.trgDados, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgTotais, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabInformacao_TabPage1.SuspendLayout()
        CType(Me.trgSelecao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTipoApuracaoValores.SuspendLayout()
        Me.fraHistorico.SuspendLayout()
        CType(Me.mskcdHistoricoPadrao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsComplHistorico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCalcular
        '
        Me.cmdCalcular.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCalcular.Enabled = False
        Me.cmdCalcular.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCalcular.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCalcular.Location = New System.Drawing.Point(520, 216)
        Me.cmdCalcular.Name = "cmdCalcular"
        Me.cmdCalcular.Size = New System.Drawing.Size(81, 25)
        Me.cmdCalcular.TabIndex = 0
        Me.cmdCalcular.Text = "Calcular"
        Me.cmdCalcular.UseVisualStyleBackColor = False
        '
        'chkSobrepoeValores
        '
        Me.chkSobrepoeValores.BackColor = System.Drawing.SystemColors.Control
        Me.chkSobrepoeValores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSobrepoeValores.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSobrepoeValores.Location = New System.Drawing.Point(8, 216)
        Me.chkSobrepoeValores.Name = "chkSobrepoeValores"
        Me.chkSobrepoeValores.Size = New System.Drawing.Size(331, 18)
        Me.chkSobrepoeValores.TabIndex = 10
        Me.chkSobrepoeValores.Text = "Sobrepor os valores de fixação inicial já cadastrados"
        Me.chkSobrepoeValores.UseVisualStyleBackColor = False
        '
        'FraTipodistribuicaoValores
        '
        Me.FraTipodistribuicaoValores.BackColor = System.Drawing.SystemColors.Control
        Me.FraTipodistribuicaoValores.Controls.Add(Me.opFixacaoDespesa)
        Me.FraTipodistribuicaoValores.Controls.Add(Me.opApuracaoValoresAnoAnterior)
        Me.FraTipodistribuicaoValores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraTipodistribuicaoValores.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraTipodistribuicaoValores.Location = New System.Drawing.Point(8, 122)
        Me.FraTipodistribuicaoValores.Name = "FraTipodistribuicaoValores"
        Me.FraTipodistribuicaoValores.Size = New System.Drawing.Size(593, 41)
        Me.FraTipodistribuicaoValores.TabIndex = 4
        Me.FraTipodistribuicaoValores.TabStop = False
        Me.FraTipodistribuicaoValores.Text = "Tipo da distribuição de valores"
        '
        'opFixacaoDespesa
        '
        Me.opFixacaoDespesa.BackColor = System.Drawing.SystemColors.Control
        Me.opFixacaoDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opFixacaoDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opFixacaoDespesa.Location = New System.Drawing.Point(248, 16)
        Me.opFixacaoDespesa.Name = "opFixacaoDespesa"
        Me.opFixacaoDespesa.Size = New System.Drawing.Size(131, 18)
        Me.opFixacaoDespesa.TabIndex = 5
        Me.opFixacaoDespesa.TabStop = True
        Me.opFixacaoDespesa.Text = "Fixação da Despesa"
        Me.opFixacaoDespesa.UseVisualStyleBackColor = False
        '
        'opApuracaoValoresAnoAnterior
        '
        Me.opApuracaoValoresAnoAnterior.BackColor = System.Drawing.SystemColors.Control
        Me.opApuracaoValoresAnoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opApuracaoValoresAnoAnterior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opApuracaoValoresAnoAnterior.Location = New System.Drawing.Point(8, 16)
        Me.opApuracaoValoresAnoAnterior.Name = "opApuracaoValoresAnoAnterior"
        Me.opApuracaoValoresAnoAnterior.Size = New System.Drawing.Size(227, 18)
        Me.opApuracaoValoresAnoAnterior.TabIndex = 4
        Me.opApuracaoValoresAnoAnterior.TabStop = True
        Me.opApuracaoValoresAnoAnterior.Text = "Apuração de valores do ano anterior"
        Me.opApuracaoValoresAnoAnterior.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(607, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'SSTabInformacao
        '
        Me.SSTabInformacao.Controls.Add(Me.SSTabInformacao_TabPage0)
        Me.SSTabInformacao.Controls.Add(Me.SSTabInformacao_TabPage1)
        Me.SSTabInformacao.Enabled = False
        Me.SSTabInformacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabInformacao.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTabInformacao.Location = New System.Drawing.Point(8, 240)
        Me.SSTabInformacao.Multiline = True
        Me.SSTabInformacao.Name = "SSTabInformacao"
        Me.SSTabInformacao.SelectedIndex = 0
        Me.SSTabInformacao.ShowToolTips = True
        Me.SSTabInformacao.Size = New System.Drawing.Size(593, 328)
        Me.SSTabInformacao.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTabInformacao.Tab = 0
        Me.SSTabInformacao.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTabInformacao.TabIndex = 11
        Me.SSTabInformacao.TabMaxWidth = 0!
        '
        'SSTabInformacao_TabPage0
        '
        Me.SSTabInformacao_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabInformacao_TabPage0.Controls.Add(Me.SuTabAssist1)
        Me.SSTabInformacao_TabPage0.Controls.Add(Me.pbElaborandoCronogramaDesembolso)
        Me.SSTabInformacao_TabPage0.Controls.Add(Me.trgDados)
        Me.SSTabInformacao_TabPage0.Controls.Add(Me.trgTotais)
        Me.SSTabInformacao_TabPage0.Controls.Add(Me.lblElaborandoCronogramaDesembolso)
        Me.SSTabInformacao_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabInformacao_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTabInformacao_TabPage0.Name = "SSTabInformacao_TabPage0"
        Me.SSTabInformacao_TabPage0.Size = New System.Drawing.Size(585, 300)
        Me.SSTabInformacao_TabPage0.TabIndex = 0
        Me.SSTabInformacao_TabPage0.Text = "Distribuição dos Valores Mensais"
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.AutoSelectNextControl = True
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(483, 263)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(105, 13)
        Me.SuTabAssist1.TabIndex = 30
        Me.SuTabAssist1.TabObject = "SSTabInformacao"
        Me.SuTabAssist1.TabPage = CType(0, Short)
        '
        'pbElaborandoCronogramaDesembolso
        '
        Me.pbElaborandoCronogramaDesembolso.Align = CType(0, VBLibrary.VBRUN.AlignConstants)
        Me.pbElaborandoCronogramaDesembolso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbElaborandoCronogramaDesembolso.Location = New System.Drawing.Point(5, 279)
        Me.pbElaborandoCronogramaDesembolso.Name = "pbElaborandoCronogramaDesembolso"
        Me.pbElaborandoCronogramaDesembolso.Size = New System.Drawing.Size(577, 17)
        Me.pbElaborandoCronogramaDesembolso.TabIndex = 21
        Me.pbElaborandoCronogramaDesembolso.Visible = False
        '
        'trgDados
        '
        Me.trgDados.AutoRedraw = True
        Me.trgDados.BackColor = System.Drawing.Color.White
        Me.trgDados.ExitMode = CType(1, SUControls.SUGridSelectionExitMode)
        Me.trgDados.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDados.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SUGridColumn1.VListStyle = CType(0, Short)
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgDados.Layouts.Add(SUGridLayout1)
        Me.trgDados.LineInsertType = CType(0, SUControls.SUGridLineInsertType)
        Me.trgDados.Location = New System.Drawing.Point(5, 6)
        Me.trgDados.Name = "trgDados"
        Me.trgDados.RemoveEmptyRowOnExit = True
        Me.trgDados.Size = New System.Drawing.Size(575, 232)
        Me.trgDados.TabIndex = 9
        '
        'trgTotais
        '
        Me.trgTotais.AutoRedraw = True
        Me.trgTotais.BackColor = System.Drawing.Color.White
        Me.trgTotais.ExitMode = CType(1, SUControls.SUGridSelectionExitMode)
        Me.trgTotais.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgTotais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgTotais.HeaderVisible = False
        Me.trgTotais.KeyPreview = True
        SUGridColumn2.Editable = True
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SUGridColumn2.VListStyle = CType(0, Short)
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn2)
        Me.trgTotais.Layouts.Add(SUGridLayout2)
        Me.trgTotais.LineInsertType = CType(0, SUControls.SUGridLineInsertType)
        Me.trgTotais.Location = New System.Drawing.Point(5, 241)
        Me.trgTotais.Name = "trgTotais"
        Me.trgTotais.RemoveEmptyRowOnExit = True
        Me.trgTotais.Size = New System.Drawing.Size(575, 19)
        Me.trgTotais.TabIndex = 13
        Me.trgTotais.TabStop = False
        '
        'lblElaborandoCronogramaDesembolso
        '
        Me.lblElaborandoCronogramaDesembolso.BackColor = System.Drawing.SystemColors.Control
        Me.lblElaborandoCronogramaDesembolso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblElaborandoCronogramaDesembolso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblElaborandoCronogramaDesembolso.Location = New System.Drawing.Point(5, 263)
        Me.lblElaborandoCronogramaDesembolso.Name = "lblElaborandoCronogramaDesembolso"
        Me.lblElaborandoCronogramaDesembolso.Size = New System.Drawing.Size(201, 17)
        Me.lblElaborandoCronogramaDesembolso.TabIndex = 20
        Me.lblElaborandoCronogramaDesembolso.Text = "Elaborando Cronograma Desembolso"
        Me.lblElaborandoCronogramaDesembolso.Visible = False
        '
        'SSTabInformacao_TabPage1
        '
        Me.SSTabInformacao_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabInformacao_TabPage1.Controls.Add(Me.trgSelecao)
        Me.SSTabInformacao_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabInformacao_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTabInformacao_TabPage1.Name = "SSTabInformacao_TabPage1"
        Me.SSTabInformacao_TabPage1.Size = New System.Drawing.Size(585, 300)
        Me.SSTabInformacao_TabPage1.TabIndex = 1
        Me.SSTabInformacao_TabPage1.Text = "Filtros"
        '
        'trgSelecao
        '
        Me.trgSelecao.AutoRedraw = True
        Me.trgSelecao.Editable = True
        Me.trgSelecao.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSelecao.Header = "Filtros"
        Me.trgSelecao.InsertEmptyRowOnEnter = True
        Me.trgSelecao.KeyPreview = True
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Campos"
        SUGridColumn3.LeaveIfEmpty = True
        SUGridColumn3.LeaveIfZero = True
        SUGridColumn3.Length = 0
        SUGridColumn3.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SUGridColumn3.Sign = True
        SUGridColumn3.ValidateWithClick = True
        SUGridColumn3.VListStyle = CType(0, Short)
        SUGridColumn3.Width = 25
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn5.Alignment = CType(0, SUControls.SUGridAlignment)
        SUGridColumn5.DataType = CType(1, SUControls.SUGridColumnDataType)
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Conteúdos "
        SUGridColumn5.HelpButton = True
        SUGridColumn5.LeaveIfEmpty = True
        SUGridColumn5.LeaveIfZero = True
        SUGridColumn5.Length = 0
        SUGridColumn5.Mask = "00000000000000000"
        SUGridColumn5.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SUGridColumn5.VListStyle = CType(0, Short)
        SUGridColumn5.Width = 18
        SUGridColumn5.ZeroIsValid = True
        SUGridColumn6.Alignment = CType(0, SUControls.SUGridAlignment)
        SUGridColumn6.Header = "Descrição "
        SUGridColumn6.Length = 0
        SUGridColumn6.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SUGridColumn6.Sign = True
        SUGridColumn6.VListStyle = CType(0, Short)
        SUGridColumn6.Width = 25
        SUGridColumn6.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn3)
        SUGridLayout3.Columns.Add(SUGridColumn5)
        SUGridLayout3.Columns.Add(SUGridColumn6)
        SUGridLayout3.NumberFormat = CType(1, SUControls.SUGridNumberFormat)
        Me.trgSelecao.Layouts.Add(SUGridLayout3)
        Me.trgSelecao.LineInsertType = CType(0, SUControls.SUGridLineInsertType)
        Me.trgSelecao.Location = New System.Drawing.Point(5, 8)
        Me.trgSelecao.Name = "trgSelecao"
        Me.trgSelecao.Size = New System.Drawing.Size(575, 283)
        Me.trgSelecao.TabIndex = 12
        Me.trgSelecao.UserLayout = False
        '
        'fraTipoApuracaoValores
        '
        Me.fraTipoApuracaoValores.BackColor = System.Drawing.SystemColors.Control
        Me.fraTipoApuracaoValores.Controls.Add(Me.opLiquidado)
        Me.fraTipoApuracaoValores.Controls.Add(Me.opEmpenhado)
        Me.fraTipoApuracaoValores.Controls.Add(Me.opPago)
        Me.fraTipoApuracaoValores.Enabled = False
        Me.fraTipoApuracaoValores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTipoApuracaoValores.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTipoApuracaoValores.Location = New System.Drawing.Point(8, 169)
        Me.fraTipoApuracaoValores.Name = "fraTipoApuracaoValores"
        Me.fraTipoApuracaoValores.Size = New System.Drawing.Size(593, 41)
        Me.fraTipoApuracaoValores.TabIndex = 14
        Me.fraTipoApuracaoValores.TabStop = False
        Me.fraTipoApuracaoValores.Text = "Tipo de Apuração de Valores"
        '
        'opLiquidado
        '
        Me.opLiquidado.BackColor = System.Drawing.SystemColors.Control
        Me.opLiquidado.Enabled = False
        Me.opLiquidado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opLiquidado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opLiquidado.Location = New System.Drawing.Point(96, 16)
        Me.opLiquidado.Name = "opLiquidado"
        Me.opLiquidado.Size = New System.Drawing.Size(73, 18)
        Me.opLiquidado.TabIndex = 16
        Me.opLiquidado.TabStop = True
        Me.opLiquidado.Text = "Liquidado"
        Me.opLiquidado.UseVisualStyleBackColor = False
        '
        'opEmpenhado
        '
        Me.opEmpenhado.BackColor = System.Drawing.SystemColors.Control
        Me.opEmpenhado.Enabled = False
        Me.opEmpenhado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opEmpenhado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opEmpenhado.Location = New System.Drawing.Point(8, 16)
        Me.opEmpenhado.Name = "opEmpenhado"
        Me.opEmpenhado.Size = New System.Drawing.Size(99, 18)
        Me.opEmpenhado.TabIndex = 15
        Me.opEmpenhado.TabStop = True
        Me.opEmpenhado.Text = "Empenhado"
        Me.opEmpenhado.UseVisualStyleBackColor = False
        '
        'opPago
        '
        Me.opPago.BackColor = System.Drawing.SystemColors.Control
        Me.opPago.Enabled = False
        Me.opPago.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opPago.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opPago.Location = New System.Drawing.Point(176, 16)
        Me.opPago.Name = "opPago"
        Me.opPago.Size = New System.Drawing.Size(59, 18)
        Me.opPago.TabIndex = 14
        Me.opPago.TabStop = True
        Me.opPago.Text = "Pago"
        Me.opPago.UseVisualStyleBackColor = False
        '
        'fraHistorico
        '
        Me.fraHistorico.BackColor = System.Drawing.SystemColors.Control
        Me.fraHistorico.Controls.Add(Me.mskcdHistoricoPadrao)
        Me.fraHistorico.Controls.Add(Me.txtdsComplHistorico)
        Me.fraHistorico.Controls.Add(Me.lbldsHistoricoPadrao)
        Me.fraHistorico.Controls.Add(Me.Label20)
        Me.fraHistorico.Controls.Add(Me.Label22)
        Me.fraHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraHistorico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraHistorico.Location = New System.Drawing.Point(8, 35)
        Me.fraHistorico.Name = "fraHistorico"
        Me.fraHistorico.Size = New System.Drawing.Size(593, 81)
        Me.fraHistorico.TabIndex = 2
        Me.fraHistorico.TabStop = False
        Me.fraHistorico.Text = "Histórico"
        '
        'mskcdHistoricoPadrao
        '
        Me.mskcdHistoricoPadrao.ConsiderNullAsZero = False
        Me.mskcdHistoricoPadrao.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskcdHistoricoPadrao.Enabled = False
        Me.mskcdHistoricoPadrao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdHistoricoPadrao.HelpButton = True
        Me.mskcdHistoricoPadrao.KeyPreview = True
        Me.mskcdHistoricoPadrao.Location = New System.Drawing.Point(120, 16)
        Me.mskcdHistoricoPadrao.Mask = "###"
        Me.mskcdHistoricoPadrao.Name = "mskcdHistoricoPadrao"
        Me.mskcdHistoricoPadrao.Required = True
        Me.mskcdHistoricoPadrao.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskcdHistoricoPadrao.Size = New System.Drawing.Size(52, 20)
        Me.mskcdHistoricoPadrao.TabIndex = 2
        '
        'txtdsComplHistorico
        '
        Me.txtdsComplHistorico.ConsiderNullAsZero = False
        Me.txtdsComplHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsComplHistorico.KeyPreview = True
        Me.txtdsComplHistorico.Location = New System.Drawing.Point(120, 39)
        Me.txtdsComplHistorico.MaxLength = 5000
        Me.txtdsComplHistorico.MultiLine = True
        Me.txtdsComplHistorico.Name = "txtdsComplHistorico"
        Me.txtdsComplHistorico.Required = True
        Me.txtdsComplHistorico.Size = New System.Drawing.Size(461, 33)
        Me.txtdsComplHistorico.TabIndex = 3
        '
        'lbldsHistoricoPadrao
        '
        Me.lbldsHistoricoPadrao.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbldsHistoricoPadrao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsHistoricoPadrao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsHistoricoPadrao.Location = New System.Drawing.Point(184, 20)
        Me.lbldsHistoricoPadrao.Name = "lbldsHistoricoPadrao"
        Me.lbldsHistoricoPadrao.Size = New System.Drawing.Size(385, 13)
        Me.lbldsHistoricoPadrao.TabIndex = 19
        Me.lbldsHistoricoPadrao.Text = " "
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(41, 41)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(74, 13)
        Me.Label20.TabIndex = 18
        Me.Label20.Text = "Complemento:"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.SystemColors.Control
        Me.Label22.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(54, 20)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(61, 13)
        Me.Label22.TabIndex = 17
        Me.Label22.Text = "Histórico:"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmElaboracaoCronogramaDesembolso
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(607, 572)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdCalcular)
        Me.Controls.Add(Me.chkSobrepoeValores)
        Me.Controls.Add(Me.FraTipodistribuicaoValores)
        Me.Controls.Add(Me.SSTabInformacao)
        Me.Controls.Add(Me.fraTipoApuracaoValores)
        Me.Controls.Add(Me.fraHistorico)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(77, 100)
        Me.MaxButton = False
        Me.Name = "frmElaboracaoCronogramaDesembolso"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Elaboração Automática de Cronograma de Desembolso"
        Me.FraTipodistribuicaoValores.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SSTabInformacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabInformacao.ResumeLayout(False)
        Me.SSTabInformacao_TabPage0.ResumeLayout(False)
        CType(Me.trgDados, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgTotais, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabInformacao_TabPage1.ResumeLayout(False)
        CType(Me.trgSelecao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTipoApuracaoValores.ResumeLayout(False)
        Me.fraHistorico.ResumeLayout(False)
        CType(Me.mskcdHistoricoPadrao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsComplHistorico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdCalcular As SUControls.SUCommandButton
    Public WithEvents chkSobrepoeValores As SUControls.SUCheckBox
    Public WithEvents FraTipodistribuicaoValores As SUControls.SUFrame
    Public WithEvents opFixacaoDespesa As SUControls.SUOptionButton
    Public WithEvents opApuracaoValoresAnoAnterior As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents SSTabInformacao As SUControls.SUSSTab
    Public WithEvents SSTabInformacao_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents pbElaborandoCronogramaDesembolso As SUControls.SUProgressBar
    Public WithEvents trgDados As SUControls.SUGrid
    Public WithEvents trgTotais As SUControls.SUGrid
    Public WithEvents lblElaborandoCronogramaDesembolso As SUControls.SULabel
    Public WithEvents SSTabInformacao_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents trgSelecao As SUControls.SUGrid
    Public WithEvents fraTipoApuracaoValores As SUControls.SUFrame
    Public WithEvents opLiquidado As SUControls.SUOptionButton
    Public WithEvents opEmpenhado As SUControls.SUOptionButton
    Public WithEvents opPago As SUControls.SUOptionButton
    Public WithEvents fraHistorico As SUControls.SUFrame
    Public WithEvents mskcdHistoricoPadrao As SUControls.SUMask
    Public WithEvents txtdsComplHistorico As SUControls.SUMask
    Public WithEvents lbldsHistoricoPadrao As SUControls.SULabel
    Public WithEvents Label20 As SUControls.SULabel
    Public WithEvents Label22 As SUControls.SULabel
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
End Class
