Partial Class frmDoctosEmpenhosPagos
	Inherits SUControls.SUForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim ButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim ButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim ButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Me.Frame3D4 = New SUControls.SUFrame()
		Me.mskcdUG = New SUControls.SUMask()
		Me.Label11 = New SUControls.SULabel()
		Me.Frame3D2 = New SUControls.SUFrame()
		Me.mskDtFinal = New SUControls.SUMask()
		Me.mskdtInicial = New SUControls.SUMask()
		Me.mskDtMes = New SUControls.SUMask()
		Me.SpndtMes = New VBLibrary.VB6UpDown()
		Me.Label3 = New SUControls.SULabel()
		Me.Label2 = New SUControls.SULabel()
		Me.lblDsMesExtenso = New SUControls.SULabel()
		Me.Label1 = New SUControls.SULabel()
		Me.fraListar = New SUControls.SUFrame()
		Me.chkListaDoctosDiversos = New SUControls.SUCheckBox()
		Me.chkListaFolhaPagamento = New SUControls.SUCheckBox()
		Me.chkListaDiarias = New SUControls.SUCheckBox()
		Me.chkListaBilhetePassagem = New SUControls.SUCheckBox()
		Me.chkListaRecibo = New SUControls.SUCheckBox()
		Me.chkListaNotaFiscal = New SUControls.SUCheckBox()
		Me.sbbButtonBar = New SUControls.SUButtonBar()
		Me.Frame3D4.SuspendLayout()
		CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame3D2.SuspendLayout()
		CType(Me.mskDtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskDtMes, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraListar.SuspendLayout()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Frame3D4
		'
		Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3D4.Controls.Add(Me.mskcdUG)
		Me.Frame3D4.Controls.Add(Me.Label11)
		Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3D4.Location = New System.Drawing.Point(8, 47)
		Me.Frame3D4.Name = "Frame3D4"
		Me.Frame3D4.Size = New System.Drawing.Size(417, 53)
		Me.Frame3D4.TabIndex = 0
		Me.Frame3D4.TabStop = False
		Me.Frame3D4.Text = "Unidade Gestora"
		'
		'mskcdUG
		'
		Me.mskcdUG.ConsiderNullAsZero = False
		Me.mskcdUG.DataType = SUControls.SUMaskDataType.suMaskTypeInteger
		Me.mskcdUG.DescriptionLength = 27
		Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskcdUG.HelpButton = True
		Me.mskcdUG.KeyPreview = True
		Me.mskcdUG.Location = New System.Drawing.Point(53, 20)
		Me.mskcdUG.Mask = "0000"
		Me.mskcdUG.Name = "mskcdUG"
		Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.suMaskScrollbarNone
		Me.mskcdUG.Size = New System.Drawing.Size(358, 20)
		Me.mskcdUG.TabIndex = 0
		'
		'Label11
		'
		Me.Label11.BackColor = System.Drawing.SystemColors.Control
		Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(4, 24)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(49, 13)
		Me.Label11.TabIndex = 5
		Me.Label11.Text = "Código:"
		Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Frame3D2
		'
		Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3D2.Controls.Add(Me.mskDtFinal)
		Me.Frame3D2.Controls.Add(Me.mskdtInicial)
		Me.Frame3D2.Controls.Add(Me.mskDtMes)
		Me.Frame3D2.Controls.Add(Me.SpndtMes)
		Me.Frame3D2.Controls.Add(Me.Label3)
		Me.Frame3D2.Controls.Add(Me.Label2)
		Me.Frame3D2.Controls.Add(Me.lblDsMesExtenso)
		Me.Frame3D2.Controls.Add(Me.Label1)
		Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3D2.Location = New System.Drawing.Point(8, 107)
		Me.Frame3D2.Name = "Frame3D2"
		Me.Frame3D2.Size = New System.Drawing.Size(417, 93)
		Me.Frame3D2.TabIndex = 2
		Me.Frame3D2.TabStop = False
		Me.Frame3D2.Text = "Período"
		'
		'mskDtFinal
		'
		Me.mskDtFinal.ConsiderNullAsZero = False
		Me.mskDtFinal.ConsiderNumberAsString = True
		Me.mskDtFinal.DataType = SUControls.SUMaskDataType.suMaskTypeDate
		Me.mskDtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskDtFinal.HelpButton = True
		Me.mskDtFinal.KeyPreview = True
		Me.mskDtFinal.Location = New System.Drawing.Point(260, 56)
		Me.mskDtFinal.Mask = "DD/MM/YYYY"
		Me.mskDtFinal.Name = "mskDtFinal"
		Me.mskDtFinal.Scrollbars = SUControls.SUMaskScrollbars.suMaskScrollbarNone
		Me.mskDtFinal.Size = New System.Drawing.Size(104, 20)
		Me.mskDtFinal.TabIndex = 4
		Me.mskDtFinal.Version = SUControls.SUMaskButton.suMask
		'
		'mskdtInicial
		'
		Me.mskdtInicial.ConsiderNullAsZero = False
		Me.mskdtInicial.ConsiderNumberAsString = True
		Me.mskdtInicial.DataType = SUControls.SUMaskDataType.suMaskTypeDate
		Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtInicial.HelpButton = True
		Me.mskdtInicial.KeyPreview = True
		Me.mskdtInicial.Location = New System.Drawing.Point(71, 56)
		Me.mskdtInicial.Mask = "DD/MM/YYYY"
		Me.mskdtInicial.Name = "mskdtInicial"
		Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.suMaskScrollbarNone
		Me.mskdtInicial.Size = New System.Drawing.Size(104, 20)
		Me.mskdtInicial.TabIndex = 3
		Me.mskdtInicial.Version = SUControls.SUMaskButton.suMask
		'
		'mskDtMes
		'
		Me.mskDtMes.ConsiderNullAsZero = False
		Me.mskDtMes.ConsiderNumberAsString = True
		Me.mskDtMes.DataType = SUControls.SUMaskDataType.suMaskTypeInteger
		Me.mskDtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskDtMes.KeyPreview = True
		Me.mskDtMes.Location = New System.Drawing.Point(71, 20)
		Me.mskDtMes.Mask = "##"
		Me.mskDtMes.Name = "mskDtMes"
		Me.mskDtMes.Scrollbars = SUControls.SUMaskScrollbars.suMaskScrollbarNone
		Me.mskDtMes.Size = New System.Drawing.Size(21, 20)
		Me.mskDtMes.TabIndex = 2
		'
		'SpndtMes
		'
		Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SpndtMes.Location = New System.Drawing.Point(91, 21)
		Me.SpndtMes.Name = "SpndtMes"
		Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
		Me.SpndtMes.TabIndex = 12
		Me.SpndtMes.TabStop = False
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(194, 60)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(63, 13)
		Me.Label3.TabIndex = 13
		Me.Label3.Text = "Data Final:"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(5, 60)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(65, 13)
		Me.Label2.TabIndex = 14
		Me.Label2.Text = "Data Inicial:"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblDsMesExtenso
		'
		Me.lblDsMesExtenso.BackColor = System.Drawing.SystemColors.Control
		Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDsMesExtenso.Location = New System.Drawing.Point(111, 24)
		Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
		Me.lblDsMesExtenso.Size = New System.Drawing.Size(129, 13)
		Me.lblDsMesExtenso.TabIndex = 19
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(29, 24)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(41, 13)
		Me.Label1.TabIndex = 15
		Me.Label1.Text = "Mês:"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'fraListar
		'
		Me.fraListar.BackColor = System.Drawing.SystemColors.Control
		Me.fraListar.Controls.Add(Me.chkListaDoctosDiversos)
		Me.fraListar.Controls.Add(Me.chkListaFolhaPagamento)
		Me.fraListar.Controls.Add(Me.chkListaDiarias)
		Me.fraListar.Controls.Add(Me.chkListaBilhetePassagem)
		Me.fraListar.Controls.Add(Me.chkListaRecibo)
		Me.fraListar.Controls.Add(Me.chkListaNotaFiscal)
		Me.fraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraListar.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraListar.Location = New System.Drawing.Point(8, 207)
		Me.fraListar.Name = "fraListar"
		Me.fraListar.Size = New System.Drawing.Size(417, 89)
		Me.fraListar.TabIndex = 6
		Me.fraListar.TabStop = False
		Me.fraListar.Text = "Listar"
		'
		'chkListaDoctosDiversos
		'
		Me.chkListaDoctosDiversos.BackColor = System.Drawing.SystemColors.Control
		Me.chkListaDoctosDiversos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkListaDoctosDiversos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkListaDoctosDiversos.Location = New System.Drawing.Point(212, 60)
		Me.chkListaDoctosDiversos.Name = "chkListaDoctosDiversos"
		Me.chkListaDoctosDiversos.Size = New System.Drawing.Size(159, 18)
		Me.chkListaDoctosDiversos.TabIndex = 11
		Me.chkListaDoctosDiversos.Text = "Documentos Di&versos"
		Me.chkListaDoctosDiversos.UseVisualStyleBackColor = False
		'
		'chkListaFolhaPagamento
		'
		Me.chkListaFolhaPagamento.BackColor = System.Drawing.SystemColors.Control
		Me.chkListaFolhaPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkListaFolhaPagamento.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkListaFolhaPagamento.Location = New System.Drawing.Point(212, 20)
		Me.chkListaFolhaPagamento.Name = "chkListaFolhaPagamento"
		Me.chkListaFolhaPagamento.Size = New System.Drawing.Size(131, 18)
		Me.chkListaFolhaPagamento.TabIndex = 9
		Me.chkListaFolhaPagamento.Text = "Folha de &Pagamento"
		Me.chkListaFolhaPagamento.UseVisualStyleBackColor = False
		'
		'chkListaDiarias
		'
		Me.chkListaDiarias.BackColor = System.Drawing.SystemColors.Control
		Me.chkListaDiarias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkListaDiarias.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkListaDiarias.Location = New System.Drawing.Point(212, 40)
		Me.chkListaDiarias.Name = "chkListaDiarias"
		Me.chkListaDiarias.Size = New System.Drawing.Size(131, 18)
		Me.chkListaDiarias.TabIndex = 10
		Me.chkListaDiarias.Text = "&Diárias"
		Me.chkListaDiarias.UseVisualStyleBackColor = False
		'
		'chkListaBilhetePassagem
		'
		Me.chkListaBilhetePassagem.BackColor = System.Drawing.SystemColors.Control
		Me.chkListaBilhetePassagem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkListaBilhetePassagem.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkListaBilhetePassagem.Location = New System.Drawing.Point(24, 60)
		Me.chkListaBilhetePassagem.Name = "chkListaBilhetePassagem"
		Me.chkListaBilhetePassagem.Size = New System.Drawing.Size(131, 18)
		Me.chkListaBilhetePassagem.TabIndex = 8
		Me.chkListaBilhetePassagem.Text = "&Bilhete de Passagem"
		Me.chkListaBilhetePassagem.UseVisualStyleBackColor = False
		'
		'chkListaRecibo
		'
		Me.chkListaRecibo.BackColor = System.Drawing.SystemColors.Control
		Me.chkListaRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkListaRecibo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkListaRecibo.Location = New System.Drawing.Point(24, 40)
		Me.chkListaRecibo.Name = "chkListaRecibo"
		Me.chkListaRecibo.Size = New System.Drawing.Size(87, 18)
		Me.chkListaRecibo.TabIndex = 7
		Me.chkListaRecibo.Text = "&Recibo"
		Me.chkListaRecibo.UseVisualStyleBackColor = False
		'
		'chkListaNotaFiscal
		'
		Me.chkListaNotaFiscal.BackColor = System.Drawing.SystemColors.Control
		Me.chkListaNotaFiscal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkListaNotaFiscal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkListaNotaFiscal.Location = New System.Drawing.Point(24, 20)
		Me.chkListaNotaFiscal.Name = "chkListaNotaFiscal"
		Me.chkListaNotaFiscal.Size = New System.Drawing.Size(119, 18)
		Me.chkListaNotaFiscal.TabIndex = 6
		Me.chkListaNotaFiscal.Text = "&Nota Fiscal"
		Me.chkListaNotaFiscal.UseVisualStyleBackColor = False
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		ButtonBarButton1.AccessKey = "I"
		ButtonBarButton1.Default = True
		ButtonBarButton1.Text = "Imprime"
		ButtonBarButton2.AccessKey = "C"
		ButtonBarButton2.Text = "Configura"
		ButtonBarButton3.AccessKey = "L"
		ButtonBarButton3.CausesValidation = False
		ButtonBarButton3.Default = True
		ButtonBarButton3.Text = "Limpa"
		Me.sbbButtonBar.Buttons.Add(ButtonBarButton1)
		Me.sbbButtonBar.Buttons.Add(ButtonBarButton2)
		Me.sbbButtonBar.Buttons.Add(ButtonBarButton3)
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(431, 39)
		Me.sbbButtonBar.TabIndex = 17
		'
		'frmDoctosEmpenhosPagos
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(431, 303)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.Frame3D4)
		Me.Controls.Add(Me.Frame3D2)
		Me.Controls.Add(Me.fraListar)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(398, 175)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmDoctosEmpenhosPagos"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Relação de Documentos de Empenhos Pagos"
		Me.Frame3D4.ResumeLayout(False)
		CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame3D2.ResumeLayout(False)
		CType(Me.mskDtFinal, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskDtMes, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraListar.ResumeLayout(False)
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Private components As System.ComponentModel.IContainer
	Public WithEvents Frame3D4 As SUControls.SUFrame
	Public WithEvents mskcdUG As SUControls.SUMask
	Public WithEvents Label11 As SUControls.SULabel
	Public WithEvents Frame3D2 As SUControls.SUFrame
	Public WithEvents mskDtFinal As SUControls.SUMask
	Public WithEvents mskdtInicial As SUControls.SUMask
	Public WithEvents mskDtMes As SUControls.SUMask
	Public WithEvents SpndtMes As VBLibrary.VB6UpDown
	Public WithEvents Label3 As SUControls.SULabel
	Public WithEvents Label2 As SUControls.SULabel
	Public WithEvents lblDsMesExtenso As SUControls.SULabel
	Public WithEvents Label1 As SUControls.SULabel
	Public WithEvents fraListar As SUControls.SUFrame
	Public WithEvents chkListaDoctosDiversos As SUControls.SUCheckBox
	Public WithEvents chkListaFolhaPagamento As SUControls.SUCheckBox
	Public WithEvents chkListaDiarias As SUControls.SUCheckBox
	Public WithEvents chkListaBilhetePassagem As SUControls.SUCheckBox
	Public WithEvents chkListaRecibo As SUControls.SUCheckBox
	Public WithEvents chkListaNotaFiscal As SUControls.SUCheckBox
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
#End Region 
End Class
