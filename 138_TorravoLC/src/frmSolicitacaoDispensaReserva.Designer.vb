<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSolicitacaoDispensaReserva
	Inherits SUControls.SUForm

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		optTipoImpressao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optTipoImpressao_001, optTipoImpressao_000})
		MyBase.ObjectIsInitializing = False
	End Sub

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
		Me.components = New System.ComponentModel.Container
		Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
		Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SuGridVListItem25 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSolicitacaoDispensaReserva))
		Dim SuGridVListItem26 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim SuGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SuGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SuGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SuGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SuGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SuGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SuGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SuGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SuGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SuGridVListItem27 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Me.fraTipoImpressao = New SUControls.SUFrame
		Me.cmdCancelar = New SUControls.SUCommandButton
		Me.cmdOK = New SUControls.SUCommandButton
		Me.optTipoImpressao_001 = New SUControls.SUOptionButton
		Me.optTipoImpressao_000 = New SUControls.SUOptionButton
		Me.cboTipoProcesso = New SUControls.SUComboBox
		Me.cmdCronogramaDesembolso = New SUControls.SUCommandButton
		Me.mskData = New SUControls.SUMask
		Me.mskdtAnoProcesso = New SUControls.SUMask
		Me.msknrProcesso = New SUControls.SUMask
		Me.sbbButtonBar = New SUControls.SUButtonBar
		Me.trgItemDespesa = New SUControls.SUGrid
		Me.lbltpprocesso = New SUControls.SULabel
		Me.fraTipoImpressao.SuspendLayout()
		CType(Me.mskData, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskdtAnoProcesso, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.msknrProcesso, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.trgItemDespesa, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'fraTipoImpressao
		'
		Me.fraTipoImpressao.BackColor = System.Drawing.SystemColors.Control
		Me.fraTipoImpressao.Controls.Add(Me.cmdCancelar)
		Me.fraTipoImpressao.Controls.Add(Me.cmdOK)
		Me.fraTipoImpressao.Controls.Add(Me.optTipoImpressao_001)
		Me.fraTipoImpressao.Controls.Add(Me.optTipoImpressao_000)
		Me.fraTipoImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraTipoImpressao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraTipoImpressao.Location = New System.Drawing.Point(318, 74)
		Me.fraTipoImpressao.Name = "fraTipoImpressao"
		Me.fraTipoImpressao.Size = New System.Drawing.Size(233, 161)
		Me.fraTipoImpressao.TabIndex = 1
		Me.fraTipoImpressao.TabStop = False
		Me.fraTipoImpressao.Text = "Selecione o tipo de impressão"
		Me.fraTipoImpressao.Visible = False
		'
		'cmdCancelar
		'
		Me.cmdCancelar.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancelar.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancelar.Location = New System.Drawing.Point(128, 112)
		Me.cmdCancelar.Name = "cmdCancelar"
		Me.cmdCancelar.Size = New System.Drawing.Size(89, 25)
		Me.cmdCancelar.TabIndex = 4
		Me.cmdCancelar.Text = "&Cancelar"
		Me.cmdCancelar.UseVisualStyleBackColor = False
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(16, 112)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(89, 25)
		Me.cmdOK.TabIndex = 3
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'optTipoImpressao_001
		'
		Me.optTipoImpressao_001.BackColor = System.Drawing.SystemColors.Control
		Me.optTipoImpressao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optTipoImpressao_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optTipoImpressao_001.HelpContextID = 4
		Me.optTipoImpressao_001.Location = New System.Drawing.Point(16, 72)
		Me.optTipoImpressao_001.Name = "optTipoImpressao_001"
		Me.optTipoImpressao_001.Size = New System.Drawing.Size(139, 18)
		Me.optTipoImpressao_001.TabIndex = 2
		Me.optTipoImpressao_001.TabStop = True
		Me.optTipoImpressao_001.Text = "Relatório de &Reservas"
		Me.optTipoImpressao_001.UseVisualStyleBackColor = False
		'
		'optTipoImpressao_000
		'
		Me.optTipoImpressao_000.BackColor = System.Drawing.SystemColors.Control
		Me.optTipoImpressao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optTipoImpressao_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optTipoImpressao_000.HelpContextID = 4
		Me.optTipoImpressao_000.Location = New System.Drawing.Point(16, 40)
		Me.optTipoImpressao_000.Name = "optTipoImpressao_000"
		Me.optTipoImpressao_000.Size = New System.Drawing.Size(147, 18)
		Me.optTipoImpressao_000.TabIndex = 1
		Me.optTipoImpressao_000.TabStop = True
		Me.optTipoImpressao_000.Text = "&Documento Formatado"
		Me.optTipoImpressao_000.UseVisualStyleBackColor = False
		'
		'cboTipoProcesso
		'
		Me.cboTipoProcesso.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTipoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboTipoProcesso.HelpContextID = 3
		Me.cboTipoProcesso.Location = New System.Drawing.Point(120, 43)
		Me.cboTipoProcesso.Name = "cboTipoProcesso"
		Me.cboTipoProcesso.Size = New System.Drawing.Size(221, 21)
		Me.cboTipoProcesso.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
		Me.cboTipoProcesso.TabIndex = 0
		'
		'cmdCronogramaDesembolso
		'
		Me.cmdCronogramaDesembolso.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCronogramaDesembolso.Enabled = False
		Me.cmdCronogramaDesembolso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCronogramaDesembolso.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCronogramaDesembolso.HelpContextID = 6
		Me.cmdCronogramaDesembolso.Location = New System.Drawing.Point(628, 320)
		Me.cmdCronogramaDesembolso.Name = "cmdCronogramaDesembolso"
		Me.cmdCronogramaDesembolso.Size = New System.Drawing.Size(161, 20)
		Me.cmdCronogramaDesembolso.TabIndex = 9
		Me.cmdCronogramaDesembolso.Text = "&Cronograma de Desembolso"
		Me.cmdCronogramaDesembolso.UseVisualStyleBackColor = False
		Me.cmdCronogramaDesembolso.Visible = False
		'
		'mskData
		'
		Me.mskData.Caption = "Data:"
		Me.mskData.ConsiderNullAsZero = False
		Me.mskData.DataType = SUControls.SUMaskDataType.Date
		Me.mskData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskData.HelpContextID = 5
		Me.mskData.KeyPreview = True
		Me.mskData.Location = New System.Drawing.Point(84, 70)
		Me.mskData.Mask = "DD/MM/YYYY"
		Me.mskData.Name = "mskData"
		Me.mskData.Scrollbars = SUControls.SUMaskScrollbars.None
		Me.mskData.Size = New System.Drawing.Size(109, 20)
		Me.mskData.TabIndex = 5
		'
		'mskdtAnoProcesso
		'
		Me.mskdtAnoProcesso.AutomaticDateEntry = True
		Me.mskdtAnoProcesso.Caption = "Ano do Processo:"
		Me.mskdtAnoProcesso.ConsiderNullAsZero = False
		Me.mskdtAnoProcesso.DataType = SUControls.SUMaskDataType.Date
		Me.mskdtAnoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtAnoProcesso.HelpContextID = 1
		Me.mskdtAnoProcesso.KeyPreview = True
		Me.mskdtAnoProcesso.Location = New System.Drawing.Point(28, 95)
		Me.mskdtAnoProcesso.Mask = "YYYY"
		Me.mskdtAnoProcesso.Name = "mskdtAnoProcesso"
		Me.mskdtAnoProcesso.Scrollbars = SUControls.SUMaskScrollbars.None
		Me.mskdtAnoProcesso.Size = New System.Drawing.Size(123, 20)
		Me.mskdtAnoProcesso.TabIndex = 6
		'
		'msknrProcesso
		'
		Me.msknrProcesso.Alignment = SUControls.SUMaskAlignment.Right
		Me.msknrProcesso.Caption = "Número do Processo:"
		Me.msknrProcesso.ConsiderNullAsZero = False
		Me.msknrProcesso.DataType = SUControls.SUMaskDataType.Numeric
		Me.msknrProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.msknrProcesso.HelpButton = True
		Me.msknrProcesso.HelpContextID = 2
		Me.msknrProcesso.KeyPreview = True
		Me.msknrProcesso.Location = New System.Drawing.Point(8, 119)
		Me.msknrProcesso.Mask = "#######"
		Me.msknrProcesso.Name = "msknrProcesso"
		Me.msknrProcesso.Scrollbars = SUControls.SUMaskScrollbars.None
		Me.msknrProcesso.Size = New System.Drawing.Size(189, 20)
		Me.msknrProcesso.TabIndex = 7
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SuButtonBarButton1.AccessKey = "G"
		SuButtonBarButton1.Default = True
		SuButtonBarButton1.Text = "Grava"
		SuButtonBarButton3.AccessKey = "I"
		SuButtonBarButton3.Default = True
		SuButtonBarButton3.Text = "Imprime"
		SuButtonBarButton4.AccessKey = "L"
		SuButtonBarButton4.CausesValidation = False
		SuButtonBarButton4.Default = True
		SuButtonBarButton4.Text = "Limpa"
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(795, 39)
		Me.sbbButtonBar.TabIndex = 8
		'
		'trgItemDespesa
		'
		Me.trgItemDespesa.AutoRedraw = True
		Me.trgItemDespesa.Editable = True
		Me.trgItemDespesa.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
		Me.trgItemDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trgItemDespesa.HelpContextID = 15
		Me.trgItemDespesa.HorzScrollBar = SUControls.SUGridScrollBar.None
		Me.trgItemDespesa.KeyPreview = True
		SuGridColumn15.DataType = SUControls.SUGridColumnDataType.Numeric
		SuGridColumn15.Editable = True
		SuGridColumn15.Header = "X"
		SuGridColumn15.Length = 0
		SuGridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
		SuGridVListItem25.Data = "0"
		SuGridVListItem25.Picture = CType(resources.GetObject("SuGridVListItem1.Picture"), System.Drawing.Image)
		SuGridVListItem25.Text = ""
		SuGridVListItem26.Data = "-1"
		SuGridVListItem26.Picture = CType(resources.GetObject("SuGridVListItem2.Picture"), System.Drawing.Image)
		SuGridVListItem26.Text = ""
		SuGridColumn15.VList.Add(SuGridVListItem25)
		SuGridColumn15.VList.Add(SuGridVListItem26)
		SuGridColumn15.VListCycle = True
		SuGridColumn15.VListDefault = 1
		SuGridColumn15.VListStyle = 80
		SuGridColumn15.VListTranslate = True
		SuGridColumn15.Width = 3
		SuGridColumn15.ZeroIsValid = False
		SuGridColumn16.Header = "Exercício"
		SuGridColumn16.Mask = "&&&&&"
		SuGridColumn16.Scrollbar = SUControls.SUGridScrollBar.None
		SuGridColumn16.VListStyle = 0
		SuGridColumn16.Width = 8
		SuGridColumn16.ZeroIsValid = False
		SuGridColumn17.Header = "Nº Reserva"
		SuGridColumn17.Mask = "&&&&&"
		SuGridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
		SuGridColumn17.VListStyle = 0
		SuGridColumn17.Width = 10
		SuGridColumn17.ZeroIsValid = False
		SuGridColumn18.Header = "Data"
		SuGridColumn18.Mask = "&&&&&"
		SuGridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
		SuGridColumn18.VListStyle = 0
		SuGridColumn18.Width = 10
		SuGridColumn18.ZeroIsValid = False
		SuGridColumn19.Alignment = SUControls.SUGridAlignment.Middle
		SuGridColumn19.Header = "Despesa"
		SuGridColumn19.HeaderAlign = SUControls.SUGridAlignment.Middle
		SuGridColumn19.Length = 10
		SuGridColumn19.Scrollbar = SUControls.SUGridScrollBar.None
		SuGridColumn19.VListStyle = 0
		SuGridColumn19.Width = 8
		SuGridColumn19.ZeroIsValid = False
		SuGridColumn20.Alignment = SUControls.SUGridAlignment.Middle
		SuGridColumn20.Header = "Fonte"
		SuGridColumn20.HeaderAlign = SUControls.SUGridAlignment.Middle
		SuGridColumn20.Length = 0
		SuGridColumn20.Scrollbar = SUControls.SUGridScrollBar.None
		SuGridColumn20.VListStyle = 0
		SuGridColumn20.Width = 10
		SuGridColumn20.ZeroIsValid = False
		SuGridColumn21.Alignment = SUControls.SUGridAlignment.Middle
		SuGridColumn21.Header = "Aplicação"
		SuGridColumn21.HeaderAlign = SUControls.SUGridAlignment.Middle
		SuGridColumn21.Length = 0
		SuGridColumn21.Scrollbar = SUControls.SUGridScrollBar.None
		SuGridColumn21.VListStyle = 0
		SuGridColumn21.Width = 12
		SuGridColumn21.ZeroIsValid = False
		SuGridColumn22.Alignment = SUControls.SUGridAlignment.Left
		SuGridColumn22.Header = "Composição da Despesa"
		SuGridColumn22.HeaderAlign = SUControls.SUGridAlignment.Left
		SuGridColumn22.Length = 50
		SuGridColumn22.Scrollbar = SUControls.SUGridScrollBar.None
		SuGridColumn22.VListStyle = 0
		SuGridColumn22.Width = 32
		SuGridColumn22.ZeroIsValid = False
		SuGridColumn23.Alignment = SUControls.SUGridAlignment.Middle
		SuGridColumn23.DataType = SUControls.SUGridColumnDataType.Numeric
		SuGridColumn23.Header = "Valor Total"
		SuGridColumn23.HeaderAlign = SUControls.SUGridAlignment.Middle
		SuGridColumn23.Length = 18
		SuGridColumn23.Mask = "###,###,###,##0.00"
		SuGridColumn23.Scrollbar = SUControls.SUGridScrollBar.None
		SuGridColumn23.VListStyle = 0
		SuGridColumn23.ZeroIsValid = False
		SuGridColumn24.Alignment = SUControls.SUGridAlignment.Middle
		SuGridColumn24.DataType = SUControls.SUGridColumnDataType.Numeric
		SuGridColumn24.Editable = True
		SuGridColumn24.Header = "Valor a Reservar"
		SuGridColumn24.HeaderAlign = SUControls.SUGridAlignment.Middle
		SuGridColumn24.LeaveIfEmpty = True
		SuGridColumn24.LeaveIfZero = True
		SuGridColumn24.Length = 18
		SuGridColumn24.Mask = "###,###,###,##0.00"
		SuGridColumn24.Scrollbar = SUControls.SUGridScrollBar.None
		SuGridVListItem27.Data = " "
		SuGridVListItem27.Text = "A"
		SuGridColumn24.VList.Add(SuGridVListItem27)
		SuGridColumn24.VListDefault = 1
		SuGridColumn24.VListStyle = 0
		SuGridColumn24.ZeroIsValid = False
		SuGridLayout1.Columns.Add(SuGridColumn15)
		SuGridLayout1.Columns.Add(SuGridColumn16)
		SuGridLayout1.Columns.Add(SuGridColumn17)
		SuGridLayout1.Columns.Add(SuGridColumn18)
		SuGridLayout1.Columns.Add(SuGridColumn19)
		SuGridLayout1.Columns.Add(SuGridColumn20)
		SuGridLayout1.Columns.Add(SuGridColumn21)
		SuGridLayout1.Columns.Add(SuGridColumn22)
		SuGridLayout1.Columns.Add(SuGridColumn23)
		SuGridLayout1.Columns.Add(SuGridColumn24)
		Me.trgItemDespesa.Layouts.Add(SuGridLayout1)
		Me.trgItemDespesa.LineInsertType = SUControls.SUGridLineInsertType.Bottom
		Me.trgItemDespesa.Location = New System.Drawing.Point(4, 152)
		Me.trgItemDespesa.Name = "trgItemDespesa"
		Me.trgItemDespesa.Size = New System.Drawing.Size(787, 160)
		Me.trgItemDespesa.TabIndex = 11
		'
		'lbltpprocesso
		'
		Me.lbltpprocesso.AutoSize = True
		Me.lbltpprocesso.BackColor = System.Drawing.SystemColors.Control
		Me.lbltpprocesso.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.lbltpprocesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbltpprocesso.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbltpprocesso.Location = New System.Drawing.Point(25, 45)
		Me.lbltpprocesso.Name = "lbltpprocesso"
		Me.lbltpprocesso.Size = New System.Drawing.Size(93, 13)
		Me.lbltpprocesso.TabIndex = 10
		Me.lbltpprocesso.Text = "Tipo de Processo:"
		Me.lbltpprocesso.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmSolicitacaoDispensaReserva
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(795, 343)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.fraTipoImpressao)
		Me.Controls.Add(Me.cboTipoProcesso)
		Me.Controls.Add(Me.cmdCronogramaDesembolso)
		Me.Controls.Add(Me.mskData)
		Me.Controls.Add(Me.mskdtAnoProcesso)
		Me.Controls.Add(Me.msknrProcesso)
		Me.Controls.Add(Me.trgItemDespesa)
		Me.Controls.Add(Me.lbltpprocesso)
		Me.HelpContextID = 18
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(221, 188)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmSolicitacaoDispensaReserva"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Solicitação de Reserva de Recurso"
		Me.fraTipoImpressao.ResumeLayout(False)
		CType(Me.mskData, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskdtAnoProcesso, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.msknrProcesso, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.trgItemDespesa, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public optTipoImpressao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
	Public WithEvents fraTipoImpressao As SUControls.SUFrame
	Public WithEvents cmdCancelar As SUControls.SUCommandButton
	Public WithEvents cmdOK As SUControls.SUCommandButton
	Public WithEvents optTipoImpressao_001 As SUControls.SUOptionButton
	Public WithEvents optTipoImpressao_000 As SUControls.SUOptionButton
	Public WithEvents cboTipoProcesso As SUControls.SUComboBox
	Public WithEvents cmdCronogramaDesembolso As SUControls.SUCommandButton
	Public WithEvents mskData As SUControls.SUMask
	Public WithEvents mskdtAnoProcesso As SUControls.SUMask
	Public WithEvents msknrProcesso As SUControls.SUMask
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents trgItemDespesa As SUControls.SUGrid
	Public WithEvents lbltpprocesso As SUControls.SULabel
End Class
