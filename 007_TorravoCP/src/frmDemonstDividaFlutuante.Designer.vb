<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDemonstDividaFlutuante
    Inherits SUControls.SUForm
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemonstDividaFlutuante))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Frame3D3 = New SUControls.SUFrame
        Me.mskNrPaginaInicial = New SUControls.SUMask
        Me.Label3 = New SUControls.SULabel
        Me.Frame3D4 = New SUControls.SUFrame
        Me.mskcdUG = New SUControls.SUMask
        Me.Label4 = New SUControls.SULabel
        Me.lbldsUnidadeGestora = New SUControls.SULabel
        Me.Frame3D2 = New SUControls.SUFrame
        Me.chkConsideraEstorno = New SUControls.SUCheckBox
        Me.chkConsideraOFSS = New SUControls.SUCheckBox
        Me.chkSemMovimento = New SUControls.SUCheckBox
        Me.chkMovtoDespesa = New SUControls.SUCheckBox
        Me.chkContas = New SUControls.SUCheckBox
        Me.chkListaAnalitico = New SUControls.SUCheckBox
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.ocxFrame2 = New SUControls.SUFrame
        Me.chkUsaDesdobramento = New SUControls.SUCheckBox
        Me.mskAteNivel = New SUControls.SUMask
        Me.SpndAteNivel = New VBLibrary.VB6UpDown
        Me.Label5 = New SUControls.SULabel
        Me.fraData = New SUControls.SUFrame
        Me.mskdtMesInicial = New SUControls.SUMask
        Me.mskdtMesFinal = New SUControls.SUMask
        Me.Frame3D3.SuspendLayout()
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxFrame2.SuspendLayout()
        CType(Me.mskAteNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndAteNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraData.SuspendLayout()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.mskNrPaginaInicial)
        Me.Frame3D3.Controls.Add(Me.Label3)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(307, 298)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(166, 69)
        Me.Frame3D3.TabIndex = 20
        Me.Frame3D3.TabStop = False
        Me.Frame3D3.Text = "Número da Página"
        '
        'mskNrPaginaInicial
        '
        Me.mskNrPaginaInicial.Alignment = SUControls.SUMaskAlignment.Center
        Me.mskNrPaginaInicial.ConsiderNullAsZero = False
        Me.mskNrPaginaInicial.DataType = SUControls.SUMaskDataType.Integer
        Me.mskNrPaginaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrPaginaInicial.KeyPreview = True
        Me.mskNrPaginaInicial.Location = New System.Drawing.Point(62, 28)
        Me.mskNrPaginaInicial.Mask = "######"
        Me.mskNrPaginaInicial.Name = "mskNrPaginaInicial"
        Me.mskNrPaginaInicial.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskNrPaginaInicial.Size = New System.Drawing.Size(55, 20)
        Me.mskNrPaginaInicial.TabIndex = 21
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.VB6TransparentBackStyle
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(17, 31)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 16)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Inicial:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Frame3D4.Controls.Add(Me.Label4)
        Me.Frame3D4.Controls.Add(Me.lbldsUnidadeGestora)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(8, 43)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(465, 53)
        Me.Frame3D4.TabIndex = 3
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(56, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskcdUG.Size = New System.Drawing.Size(56, 20)
        Me.mskcdUG.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.VB6TransparentBackStyle
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(12, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Código:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsUnidadeGestora
        '
        Me.lbldsUnidadeGestora.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(116, 28)
        Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
        Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(321, 13)
        Me.lbldsUnidadeGestora.TabIndex = 4
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.chkConsideraEstorno)
        Me.Frame3D2.Controls.Add(Me.chkConsideraOFSS)
        Me.Frame3D2.Controls.Add(Me.chkSemMovimento)
        Me.Frame3D2.Controls.Add(Me.chkMovtoDespesa)
        Me.Frame3D2.Controls.Add(Me.chkContas)
        Me.Frame3D2.Controls.Add(Me.chkListaAnalitico)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(8, 156)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(465, 139)
        Me.Frame3D2.TabIndex = 8
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Listar"
        '
        'chkConsideraEstorno
        '
        Me.chkConsideraEstorno.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsideraEstorno.Checked = True
        Me.chkConsideraEstorno.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkConsideraEstorno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsideraEstorno.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsideraEstorno.Location = New System.Drawing.Point(14, 76)
        Me.chkConsideraEstorno.Name = "chkConsideraEstorno"
        Me.chkConsideraEstorno.Size = New System.Drawing.Size(289, 18)
        Me.chkConsideraEstorno.TabIndex = 12
        Me.chkConsideraEstorno.Text = "Valores considerando os lançamentos de &Estorno"
        Me.chkConsideraEstorno.UseVisualStyleBackColor = False
        '
        'chkConsideraOFSS
        '
        Me.chkConsideraOFSS.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsideraOFSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsideraOFSS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsideraOFSS.Location = New System.Drawing.Point(14, 56)
        Me.chkConsideraOFSS.Name = "chkConsideraOFSS"
        Me.chkConsideraOFSS.Size = New System.Drawing.Size(447, 18)
        Me.chkConsideraOFSS.TabIndex = 11
        Me.chkConsideraOFSS.Text = "Valores considerando as movimentações Intra &OFSS (Níveis Contábeis X.X.X.X.2.XX.X" & _
            "X)"
        Me.chkConsideraOFSS.UseVisualStyleBackColor = False
        '
        'chkSemMovimento
        '
        Me.chkSemMovimento.BackColor = System.Drawing.SystemColors.Control
        Me.chkSemMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSemMovimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSemMovimento.Location = New System.Drawing.Point(14, 38)
        Me.chkSemMovimento.Name = "chkSemMovimento"
        Me.chkSemMovimento.Size = New System.Drawing.Size(158, 18)
        Me.chkSemMovimento.TabIndex = 10
        Me.chkSemMovimento.Text = "Contas Sem &Movimento"
        Me.chkSemMovimento.UseVisualStyleBackColor = False
        '
        'chkMovtoDespesa
        '
        Me.chkMovtoDespesa.BackColor = System.Drawing.SystemColors.Control
        Me.chkMovtoDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMovtoDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMovtoDespesa.Location = New System.Drawing.Point(14, 116)
        Me.chkMovtoDespesa.Name = "chkMovtoDespesa"
        Me.chkMovtoDespesa.Size = New System.Drawing.Size(415, 18)
        Me.chkMovtoDespesa.TabIndex = 14
        Me.chkMovtoDespesa.Text = "&Valores de Restos a Pagar Não Processados"
        Me.chkMovtoDespesa.UseVisualStyleBackColor = False
        Me.chkMovtoDespesa.Visible = False
        '
        'chkContas
        '
        Me.chkContas.BackColor = System.Drawing.SystemColors.Control
        Me.chkContas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkContas.Location = New System.Drawing.Point(14, 96)
        Me.chkContas.Name = "chkContas"
        Me.chkContas.Size = New System.Drawing.Size(411, 18)
        Me.chkContas.TabIndex = 13
        Me.chkContas.Text = "&Somente as contas que possuem movimentos tipo ""Financeiro"""
        Me.chkContas.UseVisualStyleBackColor = False
        '
        'chkListaAnalitico
        '
        Me.chkListaAnalitico.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaAnalitico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaAnalitico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaAnalitico.Location = New System.Drawing.Point(14, 20)
        Me.chkListaAnalitico.Name = "chkListaAnalitico"
        Me.chkListaAnalitico.Size = New System.Drawing.Size(127, 18)
        Me.chkListaAnalitico.TabIndex = 9
        Me.chkListaAnalitico.Text = "&Analiticamente"
        Me.chkListaAnalitico.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(73)
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = Global.Microsoft.VisualBasic.ChrW(67)
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
        SuButtonBarButton3.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(481, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'ocxFrame2
        '
        Me.ocxFrame2.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFrame2.Controls.Add(Me.chkUsaDesdobramento)
        Me.ocxFrame2.Controls.Add(Me.mskAteNivel)
        Me.ocxFrame2.Controls.Add(Me.SpndAteNivel)
        Me.ocxFrame2.Controls.Add(Me.Label5)
        Me.ocxFrame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFrame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxFrame2.Location = New System.Drawing.Point(8, 298)
        Me.ocxFrame2.Name = "ocxFrame2"
        Me.ocxFrame2.Size = New System.Drawing.Size(294, 69)
        Me.ocxFrame2.TabIndex = 17
        Me.ocxFrame2.TabStop = False
        Me.ocxFrame2.Text = "Desdobrar Nível Contábil"
        '
        'chkUsaDesdobramento
        '
        Me.chkUsaDesdobramento.BackColor = System.Drawing.SystemColors.Control
        Me.chkUsaDesdobramento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUsaDesdobramento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUsaDesdobramento.Location = New System.Drawing.Point(24, 30)
        Me.chkUsaDesdobramento.Name = "chkUsaDesdobramento"
        Me.chkUsaDesdobramento.Size = New System.Drawing.Size(145, 15)
        Me.chkUsaDesdobramento.TabIndex = 19
        Me.chkUsaDesdobramento.Text = "U&tilizar desdobramento"
        Me.chkUsaDesdobramento.UseVisualStyleBackColor = False
        '
        'mskAteNivel
        '
        Me.mskAteNivel.BackColor = System.Drawing.SystemColors.Control
        Me.mskAteNivel.ConsiderNullAsZero = False
        Me.mskAteNivel.DataType = SUControls.SUMaskDataType.Integer
        Me.mskAteNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAteNivel.KeyPreview = True
        Me.mskAteNivel.Location = New System.Drawing.Point(245, 28)
        Me.mskAteNivel.Locked6 = True
        Me.mskAteNivel.Mask = "##"
        Me.mskAteNivel.Name = "mskAteNivel"
        Me.mskAteNivel.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskAteNivel.Size = New System.Drawing.Size(21, 20)
        Me.mskAteNivel.TabIndex = 17
        '
        'SpndAteNivel
        '
        Me.SpndAteNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndAteNivel.Location = New System.Drawing.Point(272, 28)
        Me.SpndAteNivel.Name = "SpndAteNivel"
        Me.SpndAteNivel.Size = New System.Drawing.Size(13, 19)
        Me.SpndAteNivel.TabIndex = 18
        Me.SpndAteNivel.TabStop = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.VB6TransparentBackStyle
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(172, 31)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(69, 13)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Até o Nível:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraData
        '
        Me.fraData.BackColor = System.Drawing.SystemColors.Control
        Me.fraData.Controls.Add(Me.mskdtMesInicial)
        Me.fraData.Controls.Add(Me.mskdtMesFinal)
        Me.fraData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraData.Location = New System.Drawing.Point(8, 104)
        Me.fraData.Name = "fraData"
        Me.fraData.Size = New System.Drawing.Size(464, 44)
        Me.fraData.TabIndex = 5
        Me.fraData.TabStop = False
        Me.fraData.Text = "Período"
        '
        'mskdtMesInicial
        '
        Me.mskdtMesInicial.Caption = "Data Inicial:"
        Me.mskdtMesInicial.ConsiderNullAsZero = False
        Me.mskdtMesInicial.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesInicial.HelpButton = True
        Me.mskdtMesInicial.KeyPreview = True
        Me.mskdtMesInicial.Location = New System.Drawing.Point(10, 16)
        Me.mskdtMesInicial.Mask = "DD/MM/YYYY"
        Me.mskdtMesInicial.Name = "mskdtMesInicial"
        Me.mskdtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskdtMesInicial.Size = New System.Drawing.Size(168, 20)
        Me.mskdtMesInicial.TabIndex = 6
        Me.mskdtMesInicial.Version = SUControls.SUMaskButton.vb6
        '
        'mskdtMesFinal
        '
        Me.mskdtMesFinal.Caption = "Data Final:"
        Me.mskdtMesFinal.ConsiderNullAsZero = False
        Me.mskdtMesFinal.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesFinal.HelpButton = True
        Me.mskdtMesFinal.KeyPreview = True
        Me.mskdtMesFinal.Location = New System.Drawing.Point(190, 16)
        Me.mskdtMesFinal.Mask = "DD/MM/YYYY"
        Me.mskdtMesFinal.Name = "mskdtMesFinal"
        Me.mskdtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskdtMesFinal.Size = New System.Drawing.Size(164, 20)
        Me.mskdtMesFinal.TabIndex = 7
        Me.mskdtMesFinal.Version = SUControls.SUMaskButton.vb6
        '
        'frmDemonstDividaFlutuante
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(481, 374)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D3)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.ocxFrame2)
        Me.Controls.Add(Me.fraData)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(412, 241)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDemonstDividaFlutuante"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Anexo 17 - Demonstração da Dívida Flutuante"
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxFrame2.ResumeLayout(False)
        CType(Me.mskAteNivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndAteNivel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraData.ResumeLayout(False)
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
	Public WithEvents Frame3D3 As SUControls.SUFrame
	Public WithEvents mskNrPaginaInicial As SUControls.SUMask
	Public WithEvents Label3 As SUControls.SULabel
	Public WithEvents Frame3D4 As SUControls.SUFrame
	Public WithEvents mskcdUG As SUControls.SUMask
	Public WithEvents Label4 As SUControls.SULabel
	Public WithEvents lbldsUnidadeGestora As SUControls.SULabel
	Public WithEvents Frame3D2 As SUControls.SUFrame
	Public WithEvents chkConsideraEstorno As SUControls.SUCheckBox
	Public WithEvents chkConsideraOFSS As SUControls.SUCheckBox
	Public WithEvents chkSemMovimento As SUControls.SUCheckBox
	Public WithEvents chkMovtoDespesa As SUControls.SUCheckBox
	Public WithEvents chkContas As SUControls.SUCheckBox
	Public WithEvents chkListaAnalitico As SUControls.SUCheckBox
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents ocxFrame2 As SUControls.SUFrame
    Public WithEvents chkUsaDesdobramento As SUControls.SUCheckBox
    Public WithEvents mskAteNivel As SUControls.SUMask
    Public WithEvents SpndAteNivel As VBLibrary.VB6UpDown
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents fraData As SUControls.SUFrame
    Public WithEvents mskdtMesInicial As SUControls.SUMask
    Public WithEvents mskdtMesFinal As SUControls.SUMask
#End Region
End Class
