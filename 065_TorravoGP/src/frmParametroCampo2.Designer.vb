<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametroCampo2
    Inherits Torravo.GP.frmBase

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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParametroCampo2))
		Dim SUButtonBarButton1 As New SUControls.SUButtonBarButton
		Dim SUButtonBarButton2 As New SUControls.SUButtonBarButton
		Dim SUButtonBarButton3 As New SUControls.SUButtonBarButton
		Me.mskcdConteudo = New SUControls.SUMask
		Me.cboCampoAcumulador = New SUControls.SUComboBox
		Me.mskColunaFinal = New SUControls.SUMask
		Me.mskColunaInicial = New SUControls.SUMask
		Me.mskNumeroRepeticoes = New SUControls.SUMask
		Me.fraFormatoCampo = New SUControls.SUFrame
		Me.txtMascaraCampo = New SUControls.SUMask
		Me.txtExemplo = New SUControls.SUMask
		Me.cboMascaraCampo = New SUControls.SUComboBox
		Me.lblComum_004 = New SUControls.SULabel
		Me.lblComum_005 = New SUControls.SULabel
		Me.lblComum_003 = New SUControls.SULabel
		Me.sbbButtonBar = New SUControls.SUButtonBar
		Me.txtdsConteudoInformado = New SUControls.SUMask
		Me.mskNrTamanhoCampo = New SUControls.SUMask
		Me.txtdsCampo = New SUControls.SUMask
		Me.lbldsConteudo = New SUControls.SULabel
		Me.lblConteudoCampo_000 = New SUControls.SULabel
		Me.lblCampoAcumulador_001 = New SUControls.SULabel
		Me.Label2_000 = New SUControls.SULabel
		Me.lblComum_002 = New SUControls.SULabel
		Me.lblComum_001 = New SUControls.SULabel
		Me.lblComum_000 = New SUControls.SULabel
		CType(Me.mskcdConteudo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskColunaFinal, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskColunaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskNumeroRepeticoes, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraFormatoCampo.SuspendLayout()
		CType(Me.txtMascaraCampo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtExemplo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.sbbButtonBar.SuspendLayout()
		CType(Me.txtdsConteudoInformado, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskNrTamanhoCampo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtdsCampo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'mskcdConteudo
		'
		Me.mskcdConteudo.ConsiderNullAsZero = False
		Me.mskcdConteudo.DataType = SUControls.SUMaskDataType.text
		Me.mskcdConteudo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskcdConteudo.HelpButton = True
		Me.mskcdConteudo.HelpContextID = 201080
		Me.mskcdConteudo.Location = New System.Drawing.Point(148, 253)
		Me.mskcdConteudo.Mask = "####"
		Me.mskcdConteudo.MaxLength = 4
		Me.mskcdConteudo.Name = "mskcdConteudo"
		Me.mskcdConteudo.Scrollbars = SUControls.SUMaskScrollbars.BOTH
		Me.mskcdConteudo.Size = New System.Drawing.Size(60, 19)
		Me.mskcdConteudo.TabIndex = 10
		Me.mskcdConteudo.Text = ""
		Me.mskcdConteudo.Visible = False
		'
		'cboCampoAcumulador
		'
		Me.cboCampoAcumulador.Enabled = False
		Me.cboCampoAcumulador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboCampoAcumulador.HelpContextID = 201070
		Me.cboCampoAcumulador.Location = New System.Drawing.Point(148, 223)
		Me.cboCampoAcumulador.Name = "cboCampoAcumulador"
		Me.cboCampoAcumulador.Size = New System.Drawing.Size(219, 21)
		Me.cboCampoAcumulador.TabIndex = 9
		Me.cboCampoAcumulador.Visible = False
		'
		'mskColunaFinal
		'
		Me.mskColunaFinal.ConsiderNullAsZero = False
		Me.mskColunaFinal.DataType = SUControls.SUMaskDataType.text
		Me.mskColunaFinal.Enabled = False
		Me.mskColunaFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskColunaFinal.HelpContextID = 201050
		Me.mskColunaFinal.Location = New System.Drawing.Point(148, 167)
		Me.mskColunaFinal.Mask = "###"
		Me.mskColunaFinal.MaxLength = 3
		Me.mskColunaFinal.Name = "mskColunaFinal"
		Me.mskColunaFinal.Scrollbars = SUControls.SUMaskScrollbars.BOTH
		Me.mskColunaFinal.Size = New System.Drawing.Size(37, 19)
		Me.mskColunaFinal.TabIndex = 4
		Me.mskColunaFinal.Text = ""
		'
		'mskColunaInicial
		'
		Me.mskColunaInicial.Caption = "Coluna Inicial:"
		Me.mskColunaInicial.ConsiderNullAsZero = False
		Me.mskColunaInicial.DataType = SUControls.SUMaskDataType.text
		Me.mskColunaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskColunaInicial.HelpContextID = 122005
		Me.mskColunaInicial.Location = New System.Drawing.Point(72, 139)
		Me.mskColunaInicial.Mask = "###"
		Me.mskColunaInicial.MaxLength = 3
		Me.mskColunaInicial.Name = "mskColunaInicial"
		Me.mskColunaInicial.Scrollbars = SUControls.SUMaskScrollbars.BOTH
		Me.mskColunaInicial.Size = New System.Drawing.Size(113, 19)
		Me.mskColunaInicial.TabIndex = 3
		Me.mskColunaInicial.Text = ""
		'
		'mskNumeroRepeticoes
		'
		Me.mskNumeroRepeticoes.Caption = "Número de Repetições:"
		Me.mskNumeroRepeticoes.ConsiderNullAsZero = False
		Me.mskNumeroRepeticoes.DataType = SUControls.SUMaskDataType.text
		Me.mskNumeroRepeticoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskNumeroRepeticoes.HelpContextID = 99951
		Me.mskNumeroRepeticoes.Location = New System.Drawing.Point(28, 195)
		Me.mskNumeroRepeticoes.Mask = "##"
		Me.mskNumeroRepeticoes.MaxLength = 3
		Me.mskNumeroRepeticoes.Name = "mskNumeroRepeticoes"
		Me.mskNumeroRepeticoes.Scrollbars = SUControls.SUMaskScrollbars.BOTH
		Me.mskNumeroRepeticoes.Size = New System.Drawing.Size(157, 19)
		Me.mskNumeroRepeticoes.TabIndex = 5
		Me.mskNumeroRepeticoes.Text = ""
		'
		'fraFormatoCampo
		'
		Me.fraFormatoCampo.BackColor = System.Drawing.SystemColors.Control
		Me.fraFormatoCampo.Enabled = False
		Me.fraFormatoCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraFormatoCampo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraFormatoCampo.HelpContextID = 2
		Me.fraFormatoCampo.Location = New System.Drawing.Point(192, 109)
		Me.fraFormatoCampo.Name = "fraFormatoCampo"
		Me.fraFormatoCampo.Size = New System.Drawing.Size(277, 105)
		Me.fraFormatoCampo.TabIndex = 6
		Me.fraFormatoCampo.Text = "Formato"
		'
		'txtMascaraCampo
		'
		Me.txtMascaraCampo.ConsiderNullAsZero = False
		Me.txtMascaraCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtMascaraCampo.HelpContextID = 99637
		Me.txtMascaraCampo.Location = New System.Drawing.Point(98, 48)
		Me.txtMascaraCampo.MaxLength = 132
		Me.txtMascaraCampo.Name = "txtMascaraCampo"
		Me.txtMascaraCampo.Size = New System.Drawing.Size(161, 21)
		Me.txtMascaraCampo.TabIndex = 7
		Me.txtMascaraCampo.Text = ""
		'
		'txtExemplo
		'
		Me.txtExemplo.ConsiderNullAsZero = False
		Me.txtExemplo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtExemplo.HelpContextID = 99638
		Me.txtExemplo.Location = New System.Drawing.Point(100, 80)
		Me.txtExemplo.MaxLength = 132
		Me.txtExemplo.Name = "txtExemplo"
		Me.txtExemplo.Size = New System.Drawing.Size(161, 21)
		Me.txtExemplo.TabIndex = 8
		Me.txtExemplo.TabStop = False
		Me.txtExemplo.Text = ""
		'
		'cboMascaraCampo
		'
		Me.cboMascaraCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboMascaraCampo.HelpContextID = 99639
		Me.cboMascaraCampo.Location = New System.Drawing.Point(98, 16)
		Me.cboMascaraCampo.Name = "cboMascaraCampo"
		Me.cboMascaraCampo.Size = New System.Drawing.Size(161, 21)
		Me.cboMascaraCampo.TabIndex = 6
		'
		'lblComum_004
		'
		Me.lblComum_004.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
		Me.lblComum_004.AutoSize = False
		Me.lblComum_004.BackColor = System.Drawing.SystemColors.Control
		Me.lblComum_004.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblComum_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComum_004.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComum_004.Location = New System.Drawing.Point(2, 52)
		Me.lblComum_004.Name = "lblComum_004"
		Me.lblComum_004.Size = New System.Drawing.Size(89, 13)
		Me.lblComum_004.TabIndex = 21
		Me.lblComum_004.Text = "Personalizado:"
		'
		'lblComum_005
		'
		Me.lblComum_005.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
		Me.lblComum_005.AutoSize = False
		Me.lblComum_005.BackColor = System.Drawing.SystemColors.Control
		Me.lblComum_005.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblComum_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComum_005.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComum_005.Location = New System.Drawing.Point(18, 84)
		Me.lblComum_005.Name = "lblComum_005"
		Me.lblComum_005.Size = New System.Drawing.Size(73, 13)
		Me.lblComum_005.TabIndex = 20
		Me.lblComum_005.Text = "Exemplo:"
		'
		'lblComum_003
		'
		Me.lblComum_003.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
		Me.lblComum_003.AutoSize = False
		Me.lblComum_003.BackColor = System.Drawing.SystemColors.Control
		Me.lblComum_003.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblComum_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComum_003.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComum_003.Location = New System.Drawing.Point(18, 24)
		Me.lblComum_003.Name = "lblComum_003"
		Me.lblComum_003.Size = New System.Drawing.Size(73, 13)
		Me.lblComum_003.TabIndex = 19
		Me.lblComum_003.Text = "Máscara:"
		'
		'sbbButtonBar
		'
		Me.CancelButton = Me.sbbButtonBar
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
		Me.sbbButtonBar.CausesValidation = False
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(474, 39)
		Me.sbbButtonBar.TabIndex = 11
		'
		'SUButtonBarButton1
		'
		SUButtonBarButton1.AccessKey = "O"
		SUButtonBarButton1.CausesValidation = True
		SUButtonBarButton1.Default = False
		SUButtonBarButton1.Enabled = True
		SUButtonBarButton1.Name = "sbbButtonBar_B01"
		SUButtonBarButton1.SeparatorAfter = False
		SUButtonBarButton1.Tag = ""
		SUButtonBarButton1.Text = "Grava"
		SUButtonBarButton1.Visible = True
		'
		'SUButtonBarButton2
		'
		SUButtonBarButton2.AccessKey = "E"
		SUButtonBarButton2.CausesValidation = False
		SUButtonBarButton2.Default = True
		SUButtonBarButton2.Enabled = True
		SUButtonBarButton2.Name = "sbbButtonBar_B02"
		SUButtonBarButton2.SeparatorAfter = False
		SUButtonBarButton2.Tag = ""
		SUButtonBarButton2.Text = "Exclui"
		SUButtonBarButton2.Visible = True
		'
		'SUButtonBarButton3
		'
		SUButtonBarButton3.AccessKey = "C"
		SUButtonBarButton3.CausesValidation = True
		SUButtonBarButton3.Default = False
		SUButtonBarButton3.Enabled = True
		SUButtonBarButton3.Name = "sbbButtonBar_B03"
		SUButtonBarButton3.Picture = CType(resources.GetObject("sbbButtonBar_B03.Picture"), System.Drawing.Image)
		SUButtonBarButton3.SeparatorAfter = False
		SUButtonBarButton3.Tag = ""
		SUButtonBarButton3.Text = "Cancela"
		SUButtonBarButton3.Visible = True
		'
		'txtdsConteudoInformado
		'
		Me.txtdsConteudoInformado.ConsiderNullAsZero = False
		Me.txtdsConteudoInformado.Enabled = False
		Me.txtdsConteudoInformado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtdsConteudoInformado.HelpContextID = 122019
		Me.txtdsConteudoInformado.Location = New System.Drawing.Point(148, 81)
		Me.txtdsConteudoInformado.MaxLength = 132
		Me.txtdsConteudoInformado.Name = "txtdsConteudoInformado"
		Me.txtdsConteudoInformado.Size = New System.Drawing.Size(221, 21)
		Me.txtdsConteudoInformado.TabIndex = 1
		Me.txtdsConteudoInformado.Text = ""
		'
		'mskNrTamanhoCampo
		'
		Me.mskNrTamanhoCampo.ConsiderNullAsZero = False
		Me.mskNrTamanhoCampo.DataType = SUControls.SUMaskDataType.text
		Me.mskNrTamanhoCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskNrTamanhoCampo.HelpContextID = 99646
		Me.mskNrTamanhoCampo.Location = New System.Drawing.Point(148, 111)
		Me.mskNrTamanhoCampo.Mask = "##"
		Me.mskNrTamanhoCampo.MaxLength = 3
		Me.mskNrTamanhoCampo.Name = "mskNrTamanhoCampo"
		Me.mskNrTamanhoCampo.Scrollbars = SUControls.SUMaskScrollbars.BOTH
		Me.mskNrTamanhoCampo.Size = New System.Drawing.Size(37, 19)
		Me.mskNrTamanhoCampo.TabIndex = 2
		Me.mskNrTamanhoCampo.Text = ""
		'
		'txtdsCampo
		'
		Me.txtdsCampo.ConsiderNullAsZero = False
		Me.txtdsCampo.Enabled = False
		Me.txtdsCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtdsCampo.HelpContextID = 122018
		Me.txtdsCampo.Location = New System.Drawing.Point(148, 51)
		Me.txtdsCampo.MaxLength = 20
		Me.txtdsCampo.Name = "txtdsCampo"
		Me.txtdsCampo.Size = New System.Drawing.Size(221, 21)
		Me.txtdsCampo.TabIndex = 0
		Me.txtdsCampo.Text = ""
		'
		'lbldsConteudo
		'
		Me.lbldsConteudo.AutoSize = True
		Me.lbldsConteudo.BackColor = System.Drawing.SystemColors.Control
		Me.lbldsConteudo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbldsConteudo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbldsConteudo.Location = New System.Drawing.Point(212, 255)
		Me.lbldsConteudo.Name = "lbldsConteudo"
		Me.lbldsConteudo.Size = New System.Drawing.Size(211, 17)
		Me.lbldsConteudo.TabIndex = 12
		Me.lbldsConteudo.Visible = False
		'
		'lblConteudoCampo_000
		'
		Me.lblConteudoCampo_000.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
		Me.lblConteudoCampo_000.AutoSize = False
		Me.lblConteudoCampo_000.BackColor = System.Drawing.SystemColors.Control
		Me.lblConteudoCampo_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblConteudoCampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblConteudoCampo_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblConteudoCampo_000.Location = New System.Drawing.Point(10, 253)
		Me.lblConteudoCampo_000.Name = "lblConteudoCampo_000"
		Me.lblConteudoCampo_000.Size = New System.Drawing.Size(131, 17)
		Me.lblConteudoCampo_000.TabIndex = 13
		Me.lblConteudoCampo_000.Text = "Conteúdo do Campo:"
		Me.lblConteudoCampo_000.Visible = False
		'
		'lblCampoAcumulador_001
		'
		Me.lblCampoAcumulador_001.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
		Me.lblCampoAcumulador_001.AutoSize = False
		Me.lblCampoAcumulador_001.BackColor = System.Drawing.SystemColors.Control
		Me.lblCampoAcumulador_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblCampoAcumulador_001.Enabled = False
		Me.lblCampoAcumulador_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCampoAcumulador_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCampoAcumulador_001.Location = New System.Drawing.Point(10, 225)
		Me.lblCampoAcumulador_001.Name = "lblCampoAcumulador_001"
		Me.lblCampoAcumulador_001.Size = New System.Drawing.Size(131, 17)
		Me.lblCampoAcumulador_001.TabIndex = 17
		Me.lblCampoAcumulador_001.Text = "Campo de Totalização:"
		Me.lblCampoAcumulador_001.Visible = False
		'
		'Label2_000
		'
		Me.Label2_000.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
		Me.Label2_000.AutoSize = False
		Me.Label2_000.BackColor = System.Drawing.SystemColors.Control
		Me.Label2_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label2_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2_000.Location = New System.Drawing.Point(10, 171)
		Me.Label2_000.Name = "Label2_000"
		Me.Label2_000.Size = New System.Drawing.Size(131, 13)
		Me.Label2_000.TabIndex = 22
		Me.Label2_000.Text = "Coluna Final:"
		'
		'lblComum_002
		'
		Me.lblComum_002.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
		Me.lblComum_002.AutoSize = False
		Me.lblComum_002.BackColor = System.Drawing.SystemColors.Control
		Me.lblComum_002.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblComum_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComum_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComum_002.Location = New System.Drawing.Point(10, 83)
		Me.lblComum_002.Name = "lblComum_002"
		Me.lblComum_002.Size = New System.Drawing.Size(131, 13)
		Me.lblComum_002.TabIndex = 16
		Me.lblComum_002.Text = "Conteúdo Informado:"
		'
		'lblComum_001
		'
		Me.lblComum_001.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
		Me.lblComum_001.AutoSize = False
		Me.lblComum_001.BackColor = System.Drawing.SystemColors.Control
		Me.lblComum_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblComum_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComum_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComum_001.Location = New System.Drawing.Point(10, 113)
		Me.lblComum_001.Name = "lblComum_001"
		Me.lblComum_001.Size = New System.Drawing.Size(131, 13)
		Me.lblComum_001.TabIndex = 15
		Me.lblComum_001.Text = "Tamanho do Campo:"
		'
		'lblComum_000
		'
		Me.lblComum_000.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
		Me.lblComum_000.AutoSize = False
		Me.lblComum_000.BackColor = System.Drawing.SystemColors.Control
		Me.lblComum_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblComum_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComum_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComum_000.Location = New System.Drawing.Point(30, 53)
		Me.lblComum_000.Name = "lblComum_000"
		Me.lblComum_000.Size = New System.Drawing.Size(113, 13)
		Me.lblComum_000.TabIndex = 14
		Me.lblComum_000.Text = "Nome do Campo:"
		'
		'frmParametroCampo2
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDouble
		Me.ClientSize = New System.Drawing.Size(474, 298)
		Me.ControlBox = False
		Me.HelpContextID = 122000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(16, 12)
		Me.MaxButton = False
		Me.MinButton = False
		Me.Name = "frmParametroCampo2"
		Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
		Me.Text = "Parâmetros do Campo"
		Me.Controls.Add(Me.mskcdConteudo)
		Me.Controls.Add(Me.cboCampoAcumulador)
		Me.Controls.Add(Me.mskColunaFinal)
		Me.Controls.Add(Me.mskColunaInicial)
		Me.Controls.Add(Me.mskNumeroRepeticoes)
		Me.Controls.Add(Me.fraFormatoCampo)
		Me.fraFormatoCampo.Controls.Add(Me.txtMascaraCampo)
		Me.fraFormatoCampo.Controls.Add(Me.txtExemplo)
		Me.fraFormatoCampo.Controls.Add(Me.cboMascaraCampo)
		Me.fraFormatoCampo.Controls.Add(Me.lblComum_004)
		Me.fraFormatoCampo.Controls.Add(Me.lblComum_005)
		Me.fraFormatoCampo.Controls.Add(Me.lblComum_003)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.txtdsConteudoInformado)
		Me.Controls.Add(Me.mskNrTamanhoCampo)
		Me.Controls.Add(Me.txtdsCampo)
		Me.Controls.Add(Me.lbldsConteudo)
		Me.Controls.Add(Me.lblConteudoCampo_000)
		Me.Controls.Add(Me.lblCampoAcumulador_001)
		Me.Controls.Add(Me.Label2_000)
		Me.Controls.Add(Me.lblComum_002)
		Me.Controls.Add(Me.lblComum_001)
		Me.Controls.Add(Me.lblComum_000)
		Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
		CType(Me.mskcdConteudo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskColunaFinal, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskColunaInicial, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskNumeroRepeticoes, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraFormatoCampo.ResumeLayout(False)
		CType(Me.txtMascaraCampo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtExemplo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.sbbButtonBar.ResumeLayout(False)
		CType(Me.txtdsConteudoInformado, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskNrTamanhoCampo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtdsCampo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents mskcdConteudo As SUControls.SUMask
	Public WithEvents cboCampoAcumulador As SUControls.SUComboBox
	Public WithEvents mskColunaFinal As SUControls.SUMask
	Public WithEvents mskColunaInicial As SUControls.SUMask
	Public WithEvents mskNumeroRepeticoes As SUControls.SUMask
	Public WithEvents fraFormatoCampo As SUControls.SUFrame
	Public WithEvents txtMascaraCampo As SUControls.SUMask
	Public WithEvents txtExemplo As SUControls.SUMask
	Public WithEvents cboMascaraCampo As SUControls.SUComboBox

	Public WithEvents lblComum_004 As SUControls.SULabel

	Public WithEvents lblComum_005 As SUControls.SULabel

	Public WithEvents lblComum_003 As SUControls.SULabel

	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents txtdsConteudoInformado As SUControls.SUMask
	Public WithEvents mskNrTamanhoCampo As SUControls.SUMask
	Public WithEvents txtdsCampo As SUControls.SUMask
	Public WithEvents lbldsConteudo As SUControls.SULabel
	Public WithEvents lblConteudoCampo_000 As SUControls.SULabel

	Public lblConteudoCampo As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
	Public WithEvents lblCampoAcumulador_001 As SUControls.SULabel

	Public lblCampoAcumulador As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
	Public WithEvents Label2_000 As SUControls.SULabel

	Public Label2 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
	Public WithEvents lblComum_002 As SUControls.SULabel

	Public WithEvents lblComum_001 As SUControls.SULabel

	Public WithEvents lblComum_000 As SUControls.SULabel

	Public lblComum As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

End Class
