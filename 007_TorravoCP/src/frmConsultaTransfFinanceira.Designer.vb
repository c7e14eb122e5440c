<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaTransfFinanceira
	Inherits SUControls.SUForm

	'Descartar substituições de formulário para limpar a lista de componentes.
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
		Me.components = New System.ComponentModel.Container
		Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
		Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
		Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Me.fraSaldos = New SUControls.SUFrame
		Me.Label7 = New SUControls.SULabel
		Me.Label4 = New SUControls.SULabel
		Me.Label5 = New SUControls.SULabel
		Me.Label3 = New SUControls.SULabel
		Me.lbldsExecucao = New SUControls.SULabel
		Me.Label2 = New SUControls.SULabel
		Me.lblvlSaldo = New SUControls.SULabel
		Me.lblvlDevolucoes = New SUControls.SULabel
		Me.lblVlProgramacaoInicial = New SUControls.SULabel
		Me.lblvlProgramacaoAdicional = New SUControls.SULabel
		Me.lblvlExecucoes = New SUControls.SULabel
		Me.lblvlProgramacaoReduzida = New SUControls.SULabel
		Me.cboAcao = New SUControls.SUComboBox
		Me.fraMovimento = New SUControls.SUFrame
		Me.trgConsulta = New SUControls.SUGrid
		Me.lblVlSaldoTransferencia = New SUControls.SULabel
		Me.lbldsVlSaldoTransferencia = New SUControls.SULabel
		Me.fraFiltro = New SUControls.SUFrame
		Me.mskDtAte = New SUControls.SUMask
		Me.mskDtDe = New SUControls.SUMask
		Me.trgFiltro = New SUControls.SUGrid
		Me.sbbButtonBar = New SUControls.SUButtonBar
		Me.fraSaldos.SuspendLayout()
		Me.fraMovimento.SuspendLayout()
		CType(Me.trgConsulta, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraFiltro.SuspendLayout()
		CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.trgFiltro, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'fraSaldos
		'
		Me.fraSaldos.BackColor = System.Drawing.SystemColors.Control
		Me.fraSaldos.Controls.Add(Me.Label7)
		Me.fraSaldos.Controls.Add(Me.Label4)
		Me.fraSaldos.Controls.Add(Me.Label5)
		Me.fraSaldos.Controls.Add(Me.Label3)
		Me.fraSaldos.Controls.Add(Me.lbldsExecucao)
		Me.fraSaldos.Controls.Add(Me.Label2)
		Me.fraSaldos.Controls.Add(Me.lblvlSaldo)
		Me.fraSaldos.Controls.Add(Me.lblvlDevolucoes)
		Me.fraSaldos.Controls.Add(Me.lblVlProgramacaoInicial)
		Me.fraSaldos.Controls.Add(Me.lblvlProgramacaoAdicional)
		Me.fraSaldos.Controls.Add(Me.lblvlExecucoes)
		Me.fraSaldos.Controls.Add(Me.lblvlProgramacaoReduzida)
		Me.fraSaldos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraSaldos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraSaldos.Location = New System.Drawing.Point(736, 66)
		Me.fraSaldos.Name = "fraSaldos"
		Me.fraSaldos.Size = New System.Drawing.Size(274, 135)
		Me.fraSaldos.TabIndex = 10
		Me.fraSaldos.TabStop = False
		Me.fraSaldos.Text = "Resumo"
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(115, 112)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(37, 13)
		Me.Label7.TabIndex = 22
		Me.Label7.Text = "Saldo:"
		Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(85, 92)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(67, 13)
		Me.Label4.TabIndex = 21
		Me.Label4.Text = "Devoluções:"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(49, 16)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(103, 13)
		Me.Label5.TabIndex = 20
		Me.Label5.Text = "Programação Inicial:"
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(33, 34)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(119, 13)
		Me.Label3.TabIndex = 19
		Me.Label3.Text = "Programação Adicional:"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lbldsExecucao
		'
		Me.lbldsExecucao.AutoSize = True
		Me.lbldsExecucao.BackColor = System.Drawing.SystemColors.Control
		Me.lbldsExecucao.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lbldsExecucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbldsExecucao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbldsExecucao.Location = New System.Drawing.Point(21, 74)
		Me.lbldsExecucao.Name = "lbldsExecucao"
		Me.lbldsExecucao.Size = New System.Drawing.Size(131, 13)
		Me.lbldsExecucao.TabIndex = 18
		Me.lbldsExecucao.Text = "Concessão/Recebimento:"
		Me.lbldsExecucao.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(31, 54)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(121, 13)
		Me.Label2.TabIndex = 17
		Me.Label2.Text = "Programação Reduzida:"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblvlSaldo
		'
		Me.lblvlSaldo.AutoSize = True
		Me.lblvlSaldo.BackColor = System.Drawing.SystemColors.Control
		Me.lblvlSaldo.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblvlSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblvlSaldo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblvlSaldo.Location = New System.Drawing.Point(164, 112)
		Me.lblvlSaldo.Name = "lblvlSaldo"
		Me.lblvlSaldo.Size = New System.Drawing.Size(82, 13)
		Me.lblvlSaldo.TabIndex = 16
		Me.lblvlSaldo.Text = "999.999.999,99"
		Me.lblvlSaldo.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblvlDevolucoes
		'
		Me.lblvlDevolucoes.AutoSize = True
		Me.lblvlDevolucoes.BackColor = System.Drawing.SystemColors.Control
		Me.lblvlDevolucoes.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblvlDevolucoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblvlDevolucoes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblvlDevolucoes.Location = New System.Drawing.Point(164, 92)
		Me.lblvlDevolucoes.Name = "lblvlDevolucoes"
		Me.lblvlDevolucoes.Size = New System.Drawing.Size(82, 13)
		Me.lblvlDevolucoes.TabIndex = 15
		Me.lblvlDevolucoes.Text = "999.999.999,99"
		Me.lblvlDevolucoes.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblVlProgramacaoInicial
		'
		Me.lblVlProgramacaoInicial.AutoSize = True
		Me.lblVlProgramacaoInicial.BackColor = System.Drawing.SystemColors.Control
		Me.lblVlProgramacaoInicial.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblVlProgramacaoInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVlProgramacaoInicial.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblVlProgramacaoInicial.Location = New System.Drawing.Point(164, 16)
		Me.lblVlProgramacaoInicial.Name = "lblVlProgramacaoInicial"
		Me.lblVlProgramacaoInicial.Size = New System.Drawing.Size(82, 13)
		Me.lblVlProgramacaoInicial.TabIndex = 14
		Me.lblVlProgramacaoInicial.Text = "999.999.999,99"
		Me.lblVlProgramacaoInicial.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblvlProgramacaoAdicional
		'
		Me.lblvlProgramacaoAdicional.AutoSize = True
		Me.lblvlProgramacaoAdicional.BackColor = System.Drawing.SystemColors.Control
		Me.lblvlProgramacaoAdicional.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblvlProgramacaoAdicional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblvlProgramacaoAdicional.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblvlProgramacaoAdicional.Location = New System.Drawing.Point(164, 34)
		Me.lblvlProgramacaoAdicional.Name = "lblvlProgramacaoAdicional"
		Me.lblvlProgramacaoAdicional.Size = New System.Drawing.Size(82, 13)
		Me.lblvlProgramacaoAdicional.TabIndex = 13
		Me.lblvlProgramacaoAdicional.Text = "999.999.999,99"
		Me.lblvlProgramacaoAdicional.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblvlExecucoes
		'
		Me.lblvlExecucoes.AutoSize = True
		Me.lblvlExecucoes.BackColor = System.Drawing.SystemColors.Control
		Me.lblvlExecucoes.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblvlExecucoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblvlExecucoes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblvlExecucoes.Location = New System.Drawing.Point(164, 74)
		Me.lblvlExecucoes.Name = "lblvlExecucoes"
		Me.lblvlExecucoes.Size = New System.Drawing.Size(82, 13)
		Me.lblvlExecucoes.TabIndex = 12
		Me.lblvlExecucoes.Text = "999.999.999,99"
		Me.lblvlExecucoes.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblvlProgramacaoReduzida
		'
		Me.lblvlProgramacaoReduzida.AutoSize = True
		Me.lblvlProgramacaoReduzida.BackColor = System.Drawing.SystemColors.Control
		Me.lblvlProgramacaoReduzida.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblvlProgramacaoReduzida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblvlProgramacaoReduzida.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblvlProgramacaoReduzida.Location = New System.Drawing.Point(164, 54)
		Me.lblvlProgramacaoReduzida.Name = "lblvlProgramacaoReduzida"
		Me.lblvlProgramacaoReduzida.Size = New System.Drawing.Size(82, 13)
		Me.lblvlProgramacaoReduzida.TabIndex = 11
		Me.lblvlProgramacaoReduzida.Text = "999.999.999,99"
		Me.lblvlProgramacaoReduzida.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'cboAcao
		'
		Me.cboAcao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboAcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboAcao.Location = New System.Drawing.Point(2, 42)
		Me.cboAcao.Name = "cboAcao"
		Me.cboAcao.Size = New System.Drawing.Size(281, 21)
		Me.cboAcao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
		Me.cboAcao.TabIndex = 1
		'
		'fraMovimento
		'
		Me.fraMovimento.BackColor = System.Drawing.SystemColors.Control
		Me.fraMovimento.Controls.Add(Me.trgConsulta)
		Me.fraMovimento.Controls.Add(Me.lblVlSaldoTransferencia)
		Me.fraMovimento.Controls.Add(Me.lbldsVlSaldoTransferencia)
		Me.fraMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraMovimento.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraMovimento.Location = New System.Drawing.Point(1, 202)
		Me.fraMovimento.Name = "fraMovimento"
		Me.fraMovimento.Size = New System.Drawing.Size(1010, 337)
		Me.fraMovimento.TabIndex = 5
		Me.fraMovimento.TabStop = False
		Me.fraMovimento.Text = "Movimento"
		'
		'trgConsulta
		'
		Me.trgConsulta.AutoRedraw = True
		Me.trgConsulta.BackColor = System.Drawing.Color.White
		Me.trgConsulta.ExitMode = SUControls.SUGridSelectionExitMode.sugRecordset
		Me.trgConsulta.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
		Me.trgConsulta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trgConsulta.HeaderFontStyle = SUControls.SUGridFontStyle.sugFontStyleBold
		Me.trgConsulta.KeyPreview = True
		SUGridColumn1.Alignment = SUControls.SUGridAlignment.sugHCenter
		SUGridColumn1.ColumnType = SUControls.SUGridColumnType.sugLabel
		SUGridColumn1.DataType = SUControls.SUGridColumnDataType.sugNumeric
		SUGridColumn1.Field = "cdUnidadeGestora"
		SUGridColumn1.Header = "UG"
		SUGridColumn1.Length = 0
		SUGridColumn1.Mask = "0000"
		SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sugScrollNone
		SUGridColumn1.VListStyle = 0
		SUGridColumn1.Width = 5
		SUGridColumn1.ZeroIsValid = False
		SUGridColumn2.Alignment = SUControls.SUGridAlignment.sugLeft
		SUGridColumn2.ColumnType = SUControls.SUGridColumnType.sugLabel
		SUGridColumn2.DataType = SUControls.SUGridColumnDataType.sugDate
		SUGridColumn2.Field = "dtMovimento"
		SUGridColumn2.Header = "Data"
		SUGridColumn2.Mask = "DD/MM/YYYY"
		SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sugScrollNone
		SUGridColumn2.VListStyle = 0
		SUGridColumn2.Width = 10
		SUGridColumn2.ZeroIsValid = False
		SUGridColumn3.ColumnType = SUControls.SUGridColumnType.sugLabel
		SUGridColumn3.DataType = SUControls.SUGridColumnDataType.sugNumeric
		SUGridColumn3.Field = "dtMesTransferencia"
		SUGridColumn3.Header = "Mês Transf."
		SUGridColumn3.Length = 0
		SUGridColumn3.Mask = "#0"
		SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sugScrollNone
		SUGridColumn3.VListStyle = 0
		SUGridColumn3.Width = 10
		SUGridColumn3.ZeroIsValid = False
		SUGridColumn4.Alignment = SUControls.SUGridAlignment.sugHCenter
		SUGridColumn4.ColumnType = SUControls.SUGridColumnType.sugLabel
		SUGridColumn4.DataType = SUControls.SUGridColumnDataType.sugNumeric
		SUGridColumn4.Field = "nrSequencia"
		SUGridColumn4.Header = "Lançamento"
		SUGridColumn4.Length = 0
		SUGridColumn4.Mask = "#####0"
		SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sugScrollNone
		SUGridColumn4.VListStyle = 0
		SUGridColumn4.Width = 10
		SUGridColumn4.ZeroIsValid = False
		SUGridColumn6.Alignment = SUControls.SUGridAlignment.sugLeft
		SUGridColumn6.ColumnType = SUControls.SUGridColumnType.sugLabel
		SUGridColumn6.Field = "nmUsuario"
		SUGridColumn6.Header = "Usuário"
		SUGridColumn6.Length = 0
		SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.sugScrollNone
		SUGridColumn6.VListStyle = 0
		SUGridColumn6.Width = 13
		SUGridColumn6.ZeroIsValid = False
		SUGridColumn14.Alignment = SUControls.SUGridAlignment.sugHCenter
		SUGridColumn14.ColumnType = SUControls.SUGridColumnType.sugLabel
		SUGridColumn14.DataType = SUControls.SUGridColumnDataType.sugNumeric
		SUGridColumn14.Field = "cdTransferenciaFinanceira"
		SUGridColumn14.Header = "Transferência"
		SUGridColumn14.Length = 0
		SUGridColumn14.Mask = "####"
		SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.sugScrollNone
		SUGridColumn14.VListStyle = 0
		SUGridColumn14.Width = 12
		SUGridColumn14.ZeroIsValid = False
		SUGridColumn17.Alignment = SUControls.SUGridAlignment.sugHCenter
		SUGridColumn17.ColumnType = SUControls.SUGridColumnType.sugLabel
		SUGridColumn17.DataType = SUControls.SUGridColumnDataType.sugNumeric
		SUGridColumn17.Field = "cdOrgaoUgOrigem"
		SUGridColumn17.Header = "Órgao Concessor"
		SUGridColumn17.Length = 0
		SUGridColumn17.Mask = "#####0"
		SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.sugScrollNone
		SUGridColumn17.VListStyle = 0
		SUGridColumn17.Width = 14
		SUGridColumn17.ZeroIsValid = False
		SUGridColumn18.Alignment = SUControls.SUGridAlignment.sugHCenter
		SUGridColumn18.ColumnType = SUControls.SUGridColumnType.sugLabel
		SUGridColumn18.DataType = SUControls.SUGridColumnDataType.sugNumeric
		SUGridColumn18.Field = "cdOrgaoUgDestino"
		SUGridColumn18.Header = "Órgão Recebedor"
		SUGridColumn18.Length = 0
		SUGridColumn18.Mask = "#####0"
		SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.sugScrollNone
		SUGridColumn18.VListStyle = 0
		SUGridColumn18.ZeroIsValid = False
		SUGridColumn19.Alignment = SUControls.SUGridAlignment.sugHCenter
		SUGridColumn19.ColumnType = SUControls.SUGridColumnType.sugLabel
		SUGridColumn19.Field = "cdFonteRecurso"
		SUGridColumn19.Header = "FR"
		SUGridColumn19.Mask = "#####0"
		SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.sugScrollNone
		SUGridColumn19.ToolTipType = SUControls.SUGridToolTipType.sugToolTipHeader
		SUGridColumn19.VListStyle = 0
		SUGridColumn19.Width = 9
		SUGridColumn19.ZeroIsValid = False
		SUGridColumn20.Alignment = SUControls.SUGridAlignment.sugHCenter
		SUGridColumn20.ColumnType = SUControls.SUGridColumnType.sugLabel
		SUGridColumn20.Field = "cdAplicacaoTela"
		SUGridColumn20.Header = "Código de Aplicação"
		SUGridColumn20.Length = 0
		SUGridColumn20.Scrollbar = SUControls.SUGridScrollBar.sugScrollNone
		SUGridColumn20.VListStyle = 0
		SUGridColumn20.Width = 17
		SUGridColumn20.ZeroIsValid = False
		SUGridColumn21.Alignment = SUControls.SUGridAlignment.sugHCenter
		SUGridColumn21.ColumnType = SUControls.SUGridColumnType.sugLabel
		SUGridColumn21.DataType = SUControls.SUGridColumnDataType.sugNumeric
		SUGridColumn21.Field = "cdContaContabilTransferencia"
		SUGridColumn21.Header = "Conta"
		SUGridColumn21.Length = 0
		SUGridColumn21.Mask = "####"
		SUGridColumn21.Scrollbar = SUControls.SUGridScrollBar.sugScrollNone
		SUGridColumn21.VListStyle = 0
		SUGridColumn21.Width = 7
		SUGridColumn21.ZeroIsValid = False
		SUGridColumn22.Alignment = SUControls.SUGridAlignment.sugLeft
		SUGridColumn22.ColumnType = SUControls.SUGridColumnType.sugLabel
		SUGridColumn22.Field = "tpMovimentoTransferencia"
		SUGridColumn22.Header = "Tipo de Movimento"
		SUGridColumn22.Scrollbar = SUControls.SUGridScrollBar.sugScrollNone
		SUGridColumn22.VListStyle = 0
		SUGridColumn22.Width = 18
		SUGridColumn22.ZeroIsValid = False
		SUGridColumn23.Alignment = SUControls.SUGridAlignment.sugHCenter
		SUGridColumn23.ColumnType = SUControls.SUGridColumnType.sugLabel
		SUGridColumn23.DataType = SUControls.SUGridColumnDataType.sugNumeric
		SUGridColumn23.Field = "vlMovimentoTransferencia"
		SUGridColumn23.Header = "Valor"
		SUGridColumn23.Length = 0
		SUGridColumn23.Mask = "###,##0.00"
		SUGridColumn23.Scrollbar = SUControls.SUGridScrollBar.sugScrollNone
		SUGridColumn23.ThousandDelimiter = True
		SUGridColumn23.VListStyle = 0
		SUGridColumn23.Width = 12
		SUGridColumn23.ZeroIsValid = False
		SUGridLayout1.Columns.Add(SUGridColumn1)
		SUGridLayout1.Columns.Add(SUGridColumn2)
		SUGridLayout1.Columns.Add(SUGridColumn3)
		SUGridLayout1.Columns.Add(SUGridColumn4)
		SUGridLayout1.Columns.Add(SUGridColumn6)
		SUGridLayout1.Columns.Add(SUGridColumn14)
		SUGridLayout1.Columns.Add(SUGridColumn17)
		SUGridLayout1.Columns.Add(SUGridColumn18)
		SUGridLayout1.Columns.Add(SUGridColumn19)
		SUGridLayout1.Columns.Add(SUGridColumn20)
		SUGridLayout1.Columns.Add(SUGridColumn21)
		SUGridLayout1.Columns.Add(SUGridColumn22)
		SUGridLayout1.Columns.Add(SUGridColumn23)
		Me.trgConsulta.Layouts.Add(SUGridLayout1)
		Me.trgConsulta.LineInsertType = SUControls.SUGridLineInsertType.sugAllLines
		Me.trgConsulta.Location = New System.Drawing.Point(4, 14)
		Me.trgConsulta.Name = "trgConsulta"
		Me.trgConsulta.Size = New System.Drawing.Size(1003, 304)
		Me.trgConsulta.TabIndex = 5
		'
		'lblVlSaldoTransferencia
		'
		Me.lblVlSaldoTransferencia.AutoSize = True
		Me.lblVlSaldoTransferencia.BackColor = System.Drawing.SystemColors.Control
		Me.lblVlSaldoTransferencia.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblVlSaldoTransferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVlSaldoTransferencia.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblVlSaldoTransferencia.Location = New System.Drawing.Point(930, 320)
		Me.lblVlSaldoTransferencia.Name = "lblVlSaldoTransferencia"
		Me.lblVlSaldoTransferencia.Size = New System.Drawing.Size(82, 13)
		Me.lblVlSaldoTransferencia.TabIndex = 9
		Me.lblVlSaldoTransferencia.Text = "000.000.000,00"
		Me.lblVlSaldoTransferencia.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lbldsVlSaldoTransferencia
		'
		Me.lbldsVlSaldoTransferencia.AutoSize = True
		Me.lbldsVlSaldoTransferencia.BackColor = System.Drawing.SystemColors.Control
		Me.lbldsVlSaldoTransferencia.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lbldsVlSaldoTransferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbldsVlSaldoTransferencia.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbldsVlSaldoTransferencia.Location = New System.Drawing.Point(820, 322)
		Me.lbldsVlSaldoTransferencia.Name = "lbldsVlSaldoTransferencia"
		Me.lbldsVlSaldoTransferencia.Size = New System.Drawing.Size(37, 13)
		Me.lbldsVlSaldoTransferencia.TabIndex = 8
		Me.lbldsVlSaldoTransferencia.Text = "Saldo:"
		Me.lbldsVlSaldoTransferencia.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'fraFiltro
		'
		Me.fraFiltro.BackColor = System.Drawing.SystemColors.Control
		Me.fraFiltro.Controls.Add(Me.mskDtAte)
		Me.fraFiltro.Controls.Add(Me.mskDtDe)
		Me.fraFiltro.Controls.Add(Me.trgFiltro)
		Me.fraFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraFiltro.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraFiltro.Location = New System.Drawing.Point(2, 66)
		Me.fraFiltro.Name = "fraFiltro"
		Me.fraFiltro.Size = New System.Drawing.Size(733, 135)
		Me.fraFiltro.TabIndex = 2
		Me.fraFiltro.TabStop = False
		Me.fraFiltro.Text = "Filtros"
		'
		'mskDtAte
		'
		Me.mskDtAte.Caption = "Até:"
		Me.mskDtAte.ConsiderNullAsZero = False
		Me.mskDtAte.DataType = SUControls.SUMaskDataType.sugDate
		Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskDtAte.HelpButton = True
		Me.mskDtAte.KeyPreview = True
		Me.mskDtAte.Location = New System.Drawing.Point(179, 18)
		Me.mskDtAte.Mask = "DD/MM/YYYY"
		Me.mskDtAte.Name = "mskDtAte"
		Me.mskDtAte.Size = New System.Drawing.Size(128, 20)
		Me.mskDtAte.TabIndex = 3
		Me.mskDtAte.Version = SUControls.SUMaskButton.sugDropDown
		'
		'mskDtDe
		'
		Me.mskDtDe.Caption = "Período de:"
		Me.mskDtDe.ConsiderNullAsZero = False
		Me.mskDtDe.DataType = SUControls.SUMaskDataType.sugDate
		Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskDtDe.HelpButton = True
		Me.mskDtDe.KeyPreview = True
		Me.mskDtDe.Location = New System.Drawing.Point(6, 18)
		Me.mskDtDe.Mask = "DD/MM/YYYY"
		Me.mskDtDe.Name = "mskDtDe"
		Me.mskDtDe.Size = New System.Drawing.Size(164, 20)
		Me.mskDtDe.TabIndex = 2
		Me.mskDtDe.Version = SUControls.SUMaskButton.sugDropDown
		'
		'trgFiltro
		'
		Me.trgFiltro.AutoRedraw = True
		Me.trgFiltro.Editable = True
		Me.trgFiltro.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
		Me.trgFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trgFiltro.InsertEmptyRowOnEnter = True
		Me.trgFiltro.KeyPreview = True
		SUGridColumn7.Alignment = SUControls.SUGridAlignment.sugLeft
		SUGridColumn7.Editable = True
		SUGridColumn7.Header = "Campos"
		SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.sugLeft
		SUGridColumn7.LeaveIfEmpty = True
		SUGridColumn7.LeaveIfZero = True
		SUGridColumn7.Length = 0
		SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.sugScrollNone
		SUGridColumn7.Sign = True
		SUGridColumn7.ValidateWithClick = True
		SUGridColumn7.VListStyle = 0
		SUGridColumn7.Width = 25
		SUGridColumn7.ZeroIsValid = False
		SUGridColumn8.Alignment = SUControls.SUGridAlignment.sugLeft
		SUGridColumn8.DataType = SUControls.SUGridColumnDataType.sugNumeric
		SUGridColumn8.Editable = True
		SUGridColumn8.Header = "Conteúdos "
		SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.sugLeft
		SUGridColumn8.HelpButton = True
		SUGridColumn8.LeaveIfEmpty = True
		SUGridColumn8.LeaveIfZero = True
		SUGridColumn8.Length = 0
		SUGridColumn8.Mask = "00000000000000000"
		SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.sugScrollNone
		SUGridColumn8.VListStyle = 0
		SUGridColumn8.Width = 18
		SUGridColumn8.ZeroIsValid = True
		SUGridColumn15.Alignment = SUControls.SUGridAlignment.sugLeft
		SUGridColumn15.Header = "Descrição "
		SUGridColumn15.HeaderAlign = SUControls.SUGridAlignment.sugLeft
		SUGridColumn15.Length = 0
		SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.sugScrollNone
		SUGridColumn15.Sign = True
		SUGridColumn15.VListStyle = 0
		SUGridColumn15.Width = 50
		SUGridColumn15.ZeroIsValid = False
		SUGridLayout2.Columns.Add(SUGridColumn7)
		SUGridLayout2.Columns.Add(SUGridColumn8)
		SUGridLayout2.Columns.Add(SUGridColumn15)
		SUGridLayout2.NumberFormat = SUControls.SUGridNumberFormat.sugIgnoreComma
		Me.trgFiltro.Layouts.Add(SUGridLayout2)
		Me.trgFiltro.LineInsertType = SUControls.SUGridLineInsertType.sugAllLines
		Me.trgFiltro.Location = New System.Drawing.Point(6, 40)
		Me.trgFiltro.Name = "trgFiltro"
		Me.trgFiltro.Size = New System.Drawing.Size(577, 88)
		Me.trgFiltro.TabIndex = 4
		Me.trgFiltro.UserLayout = False
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SUButtonBarButton1.AccessKey = "C"
		SUButtonBarButton1.Default = True
		SUButtonBarButton1.Text = "Consulta"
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
		Me.sbbButtonBar.Size = New System.Drawing.Size(1015, 39)
		Me.sbbButtonBar.TabIndex = 0
		'
		'frmConsultaTransfFinanceira
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(1015, 542)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.fraSaldos)
		Me.Controls.Add(Me.cboAcao)
		Me.Controls.Add(Me.fraMovimento)
		Me.Controls.Add(Me.fraFiltro)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(171, 124)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmConsultaTransfFinanceira"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Transferência Financeira"
		Me.fraSaldos.ResumeLayout(False)
		Me.fraSaldos.PerformLayout()
		Me.fraMovimento.ResumeLayout(False)
		Me.fraMovimento.PerformLayout()
		CType(Me.trgConsulta, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraFiltro.ResumeLayout(False)
		CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.trgFiltro, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents fraSaldos As SUControls.SUFrame
	Public WithEvents Label7 As SUControls.SULabel
	Public WithEvents Label4 As SUControls.SULabel
	Public WithEvents Label5 As SUControls.SULabel
	Public WithEvents Label3 As SUControls.SULabel
	Public WithEvents lbldsExecucao As SUControls.SULabel
	Public WithEvents Label2 As SUControls.SULabel
	Public WithEvents lblvlSaldo As SUControls.SULabel
	Public WithEvents lblvlDevolucoes As SUControls.SULabel
	Public WithEvents lblVlProgramacaoInicial As SUControls.SULabel
	Public WithEvents lblvlProgramacaoAdicional As SUControls.SULabel
	Public WithEvents lblvlExecucoes As SUControls.SULabel
	Public WithEvents lblvlProgramacaoReduzida As SUControls.SULabel
	Public WithEvents cboAcao As SUControls.SUComboBox
	Public WithEvents fraMovimento As SUControls.SUFrame
	Public WithEvents trgConsulta As SUControls.SUGrid
	Public WithEvents lblVlSaldoTransferencia As SUControls.SULabel
	Public WithEvents lbldsVlSaldoTransferencia As SUControls.SULabel
	Public WithEvents fraFiltro As SUControls.SUFrame
	Public WithEvents mskDtAte As SUControls.SUMask
	Public WithEvents mskDtDe As SUControls.SUMask
	Public WithEvents trgFiltro As SUControls.SUGrid
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
