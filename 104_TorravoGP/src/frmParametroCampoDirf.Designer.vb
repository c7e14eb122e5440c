<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametroCampoDirf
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParametroCampoDirf))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdConteudo = New SUControls.SUMask()
        Me.cboCampoAcumulador = New SUControls.SUComboBox()
        Me.mskColunaFinal = New SUControls.SUMask()
        Me.mskColunaInicial = New SUControls.SUMask()
        Me.mskNumeroRepeticoes = New SUControls.SUMask()
        Me.fraFormatoCampo = New SUControls.SUFrame()
        Me.txtMascaraCampo = New SUControls.SUMask()
        Me.txtExemplo = New SUControls.SUMask()
        Me.cboMascaraCampo = New SUControls.SUComboBox()
        Me.lblComumi4 = New SUControls.SULabel()
        Me.lblComumi5 = New SUControls.SULabel()
        Me.lblComumi3 = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsConteudoInformado = New SUControls.SUMask()
        Me.mskNrTamanhoCampo = New SUControls.SUMask()
        Me.txtdsCampo = New SUControls.SUMask()
        Me.lbldsConteudo = New SUControls.SULabel()
        Me.lblConteudoCampo = New SUControls.SULabel()
        Me.lblCampoAcumuladori1 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.lblComumi2 = New SUControls.SULabel()
        Me.lblComum1 = New SUControls.SULabel()
        Me.lblComum0 = New SUControls.SULabel()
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
        Me.mskcdConteudo.DataType = SUControls.SUMaskDataType.ssmInteger
        Me.mskcdConteudo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdConteudo.HelpButton = True
        Me.mskcdConteudo.HelpContextID = 201080
        Me.mskcdConteudo.Location = New System.Drawing.Point(148, 253)
        Me.mskcdConteudo.Mask = "####"
        Me.mskcdConteudo.MaxLength = 4
        Me.mskcdConteudo.Name = "mskcdConteudo"
        Me.mskcdConteudo.Scrollbars = SUControls.SUMaskScrollbars.ssmBoth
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
        Me.mskColunaFinal.DataType = SUControls.SUMaskDataType.ssmInteger
        Me.mskColunaFinal.Enabled = False
        Me.mskColunaFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskColunaFinal.HelpContextID = 201050
        Me.mskColunaFinal.Location = New System.Drawing.Point(148, 167)
        Me.mskColunaFinal.Mask = "###"
        Me.mskColunaFinal.Name = "mskColunaFinal"
        Me.mskColunaFinal.Scrollbars = SUControls.SUMaskScrollbars.ssmBoth
        Me.mskColunaFinal.Size = New System.Drawing.Size(37, 19)
        Me.mskColunaFinal.TabIndex = 4
        Me.mskColunaFinal.Text = ""
        '
        'mskColunaInicial
        '
        Me.mskColunaInicial.Caption = "Coluna Inicial:"
        Me.mskColunaInicial.ConsiderNullAsZero = False
        Me.mskColunaInicial.DataType = SUControls.SUMaskDataType.ssmInteger
        Me.mskColunaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskColunaInicial.HelpContextID = 122005
        Me.mskColunaInicial.Location = New System.Drawing.Point(72, 139)
        Me.mskColunaInicial.Mask = "###"
        Me.mskColunaInicial.Name = "mskColunaInicial"
        Me.mskColunaInicial.Scrollbars = SUControls.SUMaskScrollbars.ssmBoth
        Me.mskColunaInicial.Size = New System.Drawing.Size(113, 19)
        Me.mskColunaInicial.TabIndex = 3
        Me.mskColunaInicial.Text = ""
        '
        'mskNumeroRepeticoes
        '
        Me.mskNumeroRepeticoes.Caption = "Número de Repetições:"
        Me.mskNumeroRepeticoes.ConsiderNullAsZero = False
        Me.mskNumeroRepeticoes.DataType = SUControls.SUMaskDataType.ssmInteger
        Me.mskNumeroRepeticoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumeroRepeticoes.HelpContextID = 99951
        Me.mskNumeroRepeticoes.Location = New System.Drawing.Point(28, 195)
        Me.mskNumeroRepeticoes.Mask = "##"
        Me.mskNumeroRepeticoes.MaxLength = 3
        Me.mskNumeroRepeticoes.Name = "mskNumeroRepeticoes"
        Me.mskNumeroRepeticoes.Scrollbars = SUControls.SUMaskScrollbars.ssmBoth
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
        'lblComumi4
        '
        Me.lblComumi4.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblComumi4.AutoSize = False
        Me.lblComumi4.BackColor = System.Drawing.SystemColors.Control
        Me.lblComumi4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComumi4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComumi4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComumi4.Location = New System.Drawing.Point(2, 52)
        Me.lblComumi4.Name = "lblComumi4"
        Me.lblComumi4.Size = New System.Drawing.Size(89, 13)
        Me.lblComumi4.TabIndex = 22
        Me.lblComumi4.Text = "Personalizado:"
        '
        'lblComumi5
        '
        Me.lblComumi5.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblComumi5.AutoSize = False
        Me.lblComumi5.BackColor = System.Drawing.SystemColors.Control
        Me.lblComumi5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComumi5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComumi5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComumi5.Location = New System.Drawing.Point(18, 84)
        Me.lblComumi5.Name = "lblComumi5"
        Me.lblComumi5.Size = New System.Drawing.Size(73, 13)
        Me.lblComumi5.TabIndex = 21
        Me.lblComumi5.Text = "Exemplo:"
        '
        'lblComumi3
        '
        Me.lblComumi3.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblComumi3.AutoSize = False
        Me.lblComumi3.BackColor = System.Drawing.SystemColors.Control
        Me.lblComumi3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComumi3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComumi3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComumi3.Location = New System.Drawing.Point(18, 24)
        Me.lblComumi3.Name = "lblComumi3"
        Me.lblComumi3.Size = New System.Drawing.Size(73, 13)
        Me.lblComumi3.TabIndex = 20
        Me.lblComumi3.Text = "Máscara:"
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
        SUButtonBarButton1.AccessKey = "O"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.[Default] = False
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.Picture = CType(resources.GetObject("sbbButtonBar_B01.Picture"), System.Drawing.Image)
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "OK"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "C"
        SUButtonBarButton3.CausesValidation = True
        SUButtonBarButton3.[Default] = False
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
        Me.mskNrTamanhoCampo.DataType = SUControls.SUMaskDataType.ssmInteger
        Me.mskNrTamanhoCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrTamanhoCampo.HelpContextID = 99646
        Me.mskNrTamanhoCampo.Location = New System.Drawing.Point(148, 111)
        Me.mskNrTamanhoCampo.Mask = "##"
        Me.mskNrTamanhoCampo.MaxLength = 3
        Me.mskNrTamanhoCampo.Name = "mskNrTamanhoCampo"
        Me.mskNrTamanhoCampo.Scrollbars = SUControls.SUMaskScrollbars.ssmBoth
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
        'lblConteudoCampo
        '
        Me.lblConteudoCampo.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblConteudoCampo.AutoSize = False
        Me.lblConteudoCampo.BackColor = System.Drawing.SystemColors.Control
        Me.lblConteudoCampo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblConteudoCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConteudoCampo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblConteudoCampo.Location = New System.Drawing.Point(10, 253)
        Me.lblConteudoCampo.Name = "lblConteudoCampo"
        Me.lblConteudoCampo.Size = New System.Drawing.Size(131, 17)
        Me.lblConteudoCampo.TabIndex = 13
        Me.lblConteudoCampo.Text = "Conteúdo do Campo:"
        Me.lblConteudoCampo.Visible = False
        '
        'lblCampoAcumuladori1
        '
        Me.lblCampoAcumuladori1.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblCampoAcumuladori1.AutoSize = False
        Me.lblCampoAcumuladori1.BackColor = System.Drawing.SystemColors.Control
        Me.lblCampoAcumuladori1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblCampoAcumuladori1.Enabled = False
        Me.lblCampoAcumuladori1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCampoAcumuladori1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCampoAcumuladori1.Location = New System.Drawing.Point(10, 225)
        Me.lblCampoAcumuladori1.Name = "lblCampoAcumuladori1"
        Me.lblCampoAcumuladori1.Size = New System.Drawing.Size(131, 17)
        Me.lblCampoAcumuladori1.TabIndex = 14
        Me.lblCampoAcumuladori1.Text = "Campo de Totalização:"
        Me.lblCampoAcumuladori1.Visible = False
        '
        'Label2
        '
        Me.Label2.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label2.AutoSize = False
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(10, 171)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(131, 13)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Coluna Final:"
        '
        'lblComumi2
        '
        Me.lblComumi2.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblComumi2.AutoSize = False
        Me.lblComumi2.BackColor = System.Drawing.SystemColors.Control
        Me.lblComumi2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComumi2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComumi2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComumi2.Location = New System.Drawing.Point(10, 83)
        Me.lblComumi2.Name = "lblComumi2"
        Me.lblComumi2.Size = New System.Drawing.Size(131, 13)
        Me.lblComumi2.TabIndex = 17
        Me.lblComumi2.Text = "Conteúdo Informado:"
        '
        'lblComum1
        '
        Me.lblComum1.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblComum1.AutoSize = False
        Me.lblComum1.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum1.Location = New System.Drawing.Point(10, 113)
        Me.lblComum1.Name = "lblComum1"
        Me.lblComum1.Size = New System.Drawing.Size(131, 13)
        Me.lblComum1.TabIndex = 16
        Me.lblComum1.Text = "Tamanho do Campo:"
        '
        'lblComum0
        '
        Me.lblComum0.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblComum0.AutoSize = False
        Me.lblComum0.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum0.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum0.Location = New System.Drawing.Point(30, 53)
        Me.lblComum0.Name = "lblComum0"
        Me.lblComum0.Size = New System.Drawing.Size(113, 13)
        Me.lblComum0.TabIndex = 15
        Me.lblComum0.Text = "Nome do Campo:"
        '
        'frmParametroCampoDirf
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDouble
        Me.ClientSize = New System.Drawing.Size(474, 298)
        Me.ControlBox = False
        Me.HelpContextID = 122000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(18, 337)
        Me.MaxButton = False
        Me.Name = "frmParametroCampoDirf"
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
        Me.fraFormatoCampo.Controls.Add(Me.lblComumi4)
        Me.fraFormatoCampo.Controls.Add(Me.lblComumi5)
        Me.fraFormatoCampo.Controls.Add(Me.lblComumi3)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtdsConteudoInformado)
        Me.Controls.Add(Me.mskNrTamanhoCampo)
        Me.Controls.Add(Me.txtdsCampo)
        Me.Controls.Add(Me.lbldsConteudo)
        Me.Controls.Add(Me.lblConteudoCampo)
        Me.Controls.Add(Me.lblCampoAcumuladori1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblComumi2)
        Me.Controls.Add(Me.lblComum1)
        Me.Controls.Add(Me.lblComum0)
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
    Public WithEvents lblComumi4 As SUControls.SULabel
    Public WithEvents lblComumi5 As SUControls.SULabel
    Public WithEvents lblComumi3 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsConteudoInformado As SUControls.SUMask
    Public WithEvents mskNrTamanhoCampo As SUControls.SUMask
    Public WithEvents txtdsCampo As SUControls.SUMask
    Public WithEvents lbldsConteudo As SUControls.SULabel
    Public WithEvents lblConteudoCampo As SUControls.SULabel
    Public WithEvents lblCampoAcumuladori1 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents lblComumi2 As SUControls.SULabel
    Public WithEvents lblComum1 As SUControls.SULabel
    Public WithEvents lblComum0 As SUControls.SULabel

End Class
