<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametroCampo
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
        InitializeComponents()


	End Sub
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        chkTipoVerba = New VBLibrary.VB6ControlArray(Of SUControls.SUCheckBox)(New SUControls.SUCheckBox() {chkTipoVerba_002, chkTipoVerba_001, chkTipoVerba_000})
        lblComum = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblComum_004, lblComum_005, lblComum_003, lblComum_006, lblComum_002, lblComum_001, lblComum_000})
        Me.ObjectIsInitializing = False
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public chkTipoVerba As VBLibrary.VB6ControlArray(Of SUControls.SUCheckBox)
	Public lblComum As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParametroCampo))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdNiveisFaixa = New SUControls.SUFocusButton()
        Me.mskcdVerba = New SUControls.SUMask()
        Me.txtCaracterInutil = New SUControls.SUMask()
        Me.chkImprimeUltimoCcheque = New SUControls.SUCheckBox()
        Me.mskNrRepeticoes = New SUControls.SUMask()
        Me.fraTipoVerba = New SUControls.SUFrame()
        Me.chkTipoVerba_002 = New SUControls.SUCheckBox()
        Me.chkTipoVerba_001 = New SUControls.SUCheckBox()
        Me.chkTipoVerba_000 = New SUControls.SUCheckBox()
        Me.fraFormatoCampo = New SUControls.SUFrame()
        Me.txtMascaraCampo = New SUControls.SUMask()
        Me.txtExemplo = New SUControls.SUMask()
        Me.cboMascaraCampo = New SUControls.SUComboBox()
        Me.lblComum_004 = New SUControls.SULabel()
        Me.lblComum_005 = New SUControls.SULabel()
        Me.lblComum_003 = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsConteudoInformado = New SUControls.SUMask()
        Me.fraImprime = New SUControls.SUFrame()
        Me.optDescricao = New SUControls.SUOptionButton()
        Me.optConteudo = New SUControls.SUOptionButton()
        Me.mskvlTamanhoCampo = New SUControls.SUMask()
        Me.txtdsNovoCabecalho = New SUControls.SUMask()
        Me.mskCdIndicador = New SUControls.SUMask()
        Me.lblDsIndicadorFuncional = New SUControls.SULabel()
        Me.lblNiveisFaixa = New SUControls.SULabel()
        Me.lblnmVerba = New SUControls.SULabel()
        Me.lblnrAlturaRel = New SUControls.SULabel()
        Me.lblnrAlturaCampo = New SUControls.SULabel()
        Me.lblComum_006 = New SUControls.SULabel()
        Me.lblComum_002 = New SUControls.SULabel()
        Me.lblComum_001 = New SUControls.SULabel()
        Me.lblComum_000 = New SUControls.SULabel()
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCaracterInutil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrRepeticoes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTipoVerba.SuspendLayout()
        Me.fraFormatoCampo.SuspendLayout()
        CType(Me.txtMascaraCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtExemplo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsConteudoInformado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraImprime.SuspendLayout()
        CType(Me.mskvlTamanhoCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsNovoCabecalho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdIndicador, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdNiveisFaixa
        '
        Me.cmdNiveisFaixa.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdNiveisFaixa.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdNiveisFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNiveisFaixa.HelpContextID = 99220
        Me.cmdNiveisFaixa.Image = CType(resources.GetObject("cmdNiveisFaixa.Image"), System.Drawing.Image)
        Me.cmdNiveisFaixa.Location = New System.Drawing.Point(152, 159)
        Me.cmdNiveisFaixa.Name = "cmdNiveisFaixa"
        Me.cmdNiveisFaixa.Picture = CType(resources.GetObject("cmdNiveisFaixa.Picture"), System.Drawing.Image)
        Me.cmdNiveisFaixa.Size = New System.Drawing.Size(19, 13)
        Me.cmdNiveisFaixa.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdNiveisFaixa.TabIndex = 16
        Me.cmdNiveisFaixa.TabStop = False
        Me.cmdNiveisFaixa.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdNiveisFaixa.UseVisualStyleBackColor = False
        '
        'mskcdVerba
        '
        Me.mskcdVerba.Caption = "Código Verba:"
        Me.mskcdVerba.ConsiderNullAsZero = False
        Me.mskcdVerba.DataType = SUControls.SUMaskDataType.SUType1
        Me.mskcdVerba.Enabled = False
        Me.mskcdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba.HelpButton = True
        Me.mskcdVerba.HelpContextID = 99950
        Me.mskcdVerba.KeyPreview = True
        Me.mskcdVerba.Location = New System.Drawing.Point(24, 283)
        Me.mskcdVerba.Mask = "###0"
        Me.mskcdVerba.Name = "mskcdVerba"
        Me.mskcdVerba.Scrollbars = SUControls.SUMaskScrollbars.SUScrollbarNone
        Me.mskcdVerba.Size = New System.Drawing.Size(134, 20)
        Me.mskcdVerba.TabIndex = 17
        '
        'txtCaracterInutil
        '
        Me.txtCaracterInutil.Caption = "Caracter de Inutilização:"
        Me.txtCaracterInutil.ConsiderNullAsZero = False
        Me.txtCaracterInutil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCaracterInutil.HelpContextID = 99649
        Me.txtCaracterInutil.KeyPreview = True
        Me.txtCaracterInutil.Location = New System.Drawing.Point(260, 131)
        Me.txtCaracterInutil.MaxLength = 32767
        Me.txtCaracterInutil.Name = "txtCaracterInutil"
        Me.txtCaracterInutil.Size = New System.Drawing.Size(141, 20)
        Me.txtCaracterInutil.TabIndex = 5
        '
        'chkImprimeUltimoCcheque
        '
        Me.chkImprimeUltimoCcheque.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeUltimoCcheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeUltimoCcheque.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeUltimoCcheque.HelpContextID = 99648
        Me.chkImprimeUltimoCcheque.Location = New System.Drawing.Point(232, 104)
        Me.chkImprimeUltimoCcheque.Name = "chkImprimeUltimoCcheque"
        Me.chkImprimeUltimoCcheque.Size = New System.Drawing.Size(211, 18)
        Me.chkImprimeUltimoCcheque.TabIndex = 4
        Me.chkImprimeUltimoCcheque.Text = "Imprimir no último Contracheque"
        Me.chkImprimeUltimoCcheque.UseVisualStyleBackColor = False
        '
        'mskNrRepeticoes
        '
        Me.mskNrRepeticoes.ConsiderNullAsZero = False
        Me.mskNrRepeticoes.DataType = SUControls.SUMaskDataType.SUType1
        Me.mskNrRepeticoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrRepeticoes.HelpContextID = 99951
        Me.mskNrRepeticoes.KeyPreview = True
        Me.mskNrRepeticoes.Location = New System.Drawing.Point(152, 131)
        Me.mskNrRepeticoes.Mask = "#0"
        Me.mskNrRepeticoes.Name = "mskNrRepeticoes"
        Me.mskNrRepeticoes.Scrollbars = SUControls.SUMaskScrollbars.SUScrollbarNone
        Me.mskNrRepeticoes.Size = New System.Drawing.Size(25, 20)
        Me.mskNrRepeticoes.TabIndex = 3
        '
        'fraTipoVerba
        '
        Me.fraTipoVerba.BackColor = System.Drawing.SystemColors.Control
        Me.fraTipoVerba.Controls.Add(Me.chkTipoVerba_002)
        Me.fraTipoVerba.Controls.Add(Me.chkTipoVerba_001)
        Me.fraTipoVerba.Controls.Add(Me.chkTipoVerba_000)
        Me.fraTipoVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTipoVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTipoVerba.Location = New System.Drawing.Point(4, 308)
        Me.fraTipoVerba.Name = "fraTipoVerba"
        Me.fraTipoVerba.Size = New System.Drawing.Size(453, 61)
        Me.fraTipoVerba.TabIndex = 11
        Me.fraTipoVerba.TabStop = False
        Me.fraTipoVerba.Text = "Tipo da Verba"
        '
        'chkTipoVerba_002
        '
        Me.chkTipoVerba_002.BackColor = System.Drawing.SystemColors.Control
        Me.chkTipoVerba_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipoVerba_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTipoVerba_002.HelpContextID = 99634
        Me.chkTipoVerba_002.Location = New System.Drawing.Point(284, 28)
        Me.chkTipoVerba_002.Name = "chkTipoVerba_002"
        Me.chkTipoVerba_002.Size = New System.Drawing.Size(99, 18)
        Me.chkTipoVerba_002.TabIndex = 14
        Me.chkTipoVerba_002.Text = "Vantagem"
        Me.chkTipoVerba_002.UseVisualStyleBackColor = False
        '
        'chkTipoVerba_001
        '
        Me.chkTipoVerba_001.BackColor = System.Drawing.SystemColors.Control
        Me.chkTipoVerba_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipoVerba_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTipoVerba_001.HelpContextID = 99635
        Me.chkTipoVerba_001.Location = New System.Drawing.Point(42, 28)
        Me.chkTipoVerba_001.Name = "chkTipoVerba_001"
        Me.chkTipoVerba_001.Size = New System.Drawing.Size(99, 18)
        Me.chkTipoVerba_001.TabIndex = 13
        Me.chkTipoVerba_001.Text = "Desconto"
        Me.chkTipoVerba_001.UseVisualStyleBackColor = False
        '
        'chkTipoVerba_000
        '
        Me.chkTipoVerba_000.BackColor = System.Drawing.SystemColors.Control
        Me.chkTipoVerba_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipoVerba_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTipoVerba_000.HelpContextID = 99636
        Me.chkTipoVerba_000.Location = New System.Drawing.Point(152, 28)
        Me.chkTipoVerba_000.Name = "chkTipoVerba_000"
        Me.chkTipoVerba_000.Size = New System.Drawing.Size(115, 18)
        Me.chkTipoVerba_000.TabIndex = 12
        Me.chkTipoVerba_000.Text = "Provento"
        Me.chkTipoVerba_000.UseVisualStyleBackColor = False
        '
        'fraFormatoCampo
        '
        Me.fraFormatoCampo.BackColor = System.Drawing.SystemColors.Control
        Me.fraFormatoCampo.Controls.Add(Me.txtMascaraCampo)
        Me.fraFormatoCampo.Controls.Add(Me.txtExemplo)
        Me.fraFormatoCampo.Controls.Add(Me.cboMascaraCampo)
        Me.fraFormatoCampo.Controls.Add(Me.lblComum_004)
        Me.fraFormatoCampo.Controls.Add(Me.lblComum_005)
        Me.fraFormatoCampo.Controls.Add(Me.lblComum_003)
        Me.fraFormatoCampo.Enabled = False
        Me.fraFormatoCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFormatoCampo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFormatoCampo.Location = New System.Drawing.Point(184, 151)
        Me.fraFormatoCampo.Name = "fraFormatoCampo"
        Me.fraFormatoCampo.Size = New System.Drawing.Size(273, 105)
        Me.fraFormatoCampo.TabIndex = 8
        Me.fraFormatoCampo.TabStop = False
        Me.fraFormatoCampo.Text = "Formato"
        '
        'txtMascaraCampo
        '
        Me.txtMascaraCampo.ConsiderNullAsZero = False
        Me.txtMascaraCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMascaraCampo.HelpContextID = 99637
        Me.txtMascaraCampo.KeyPreview = True
        Me.txtMascaraCampo.Location = New System.Drawing.Point(104, 48)
        Me.txtMascaraCampo.MaxLength = 132
        Me.txtMascaraCampo.Name = "txtMascaraCampo"
        Me.txtMascaraCampo.RejectedCharacters = "YCDHMNQSWYcdhmnqsw:/"
        Me.txtMascaraCampo.Size = New System.Drawing.Size(161, 21)
        Me.txtMascaraCampo.TabIndex = 9
        '
        'txtExemplo
        '
        Me.txtExemplo.ConsiderNullAsZero = False
        Me.txtExemplo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExemplo.HelpContextID = 99638
        Me.txtExemplo.KeyPreview = True
        Me.txtExemplo.Location = New System.Drawing.Point(104, 80)
        Me.txtExemplo.MaxLength = 132
        Me.txtExemplo.Name = "txtExemplo"
        Me.txtExemplo.Size = New System.Drawing.Size(161, 21)
        Me.txtExemplo.TabIndex = 10
        Me.txtExemplo.TabStop = False
        '
        'cboMascaraCampo
        '
        Me.cboMascaraCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMascaraCampo.HelpContextID = 99639
        Me.cboMascaraCampo.Location = New System.Drawing.Point(104, 15)
        Me.cboMascaraCampo.Name = "cboMascaraCampo"
        Me.cboMascaraCampo.Size = New System.Drawing.Size(161, 21)
        Me.cboMascaraCampo.TabIndex = 8
        '
        'lblComum_004
        '
        Me.lblComum_004.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_004.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_004.Location = New System.Drawing.Point(6, 52)
        Me.lblComum_004.Name = "lblComum_004"
        Me.lblComum_004.Size = New System.Drawing.Size(91, 13)
        Me.lblComum_004.TabIndex = 27
        Me.lblComum_004.Text = "Personalizado:"
        Me.lblComum_004.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblComum_005
        '
        Me.lblComum_005.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_005.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_005.Location = New System.Drawing.Point(24, 84)
        Me.lblComum_005.Name = "lblComum_005"
        Me.lblComum_005.Size = New System.Drawing.Size(73, 13)
        Me.lblComum_005.TabIndex = 26
        Me.lblComum_005.Text = "Exemplo:"
        Me.lblComum_005.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblComum_003
        '
        Me.lblComum_003.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_003.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_003.Location = New System.Drawing.Point(13, 24)
        Me.lblComum_003.Name = "lblComum_003"
        Me.lblComum_003.Size = New System.Drawing.Size(83, 13)
        Me.lblComum_003.TabIndex = 25
        Me.lblComum_003.Text = "Máscara:"
        Me.lblComum_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "O"
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "OK"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "C"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Cancela"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(465, 39)
        Me.sbbButtonBar.TabIndex = 18
        '
        'txtdsConteudoInformado
        '
        Me.txtdsConteudoInformado.ConsiderNullAsZero = False
        Me.txtdsConteudoInformado.Enabled = False
        Me.txtdsConteudoInformado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsConteudoInformado.HelpContextID = 99643
        Me.txtdsConteudoInformado.KeyPreview = True
        Me.txtdsConteudoInformado.Location = New System.Drawing.Point(152, 75)
        Me.txtdsConteudoInformado.MaxLength = 132
        Me.txtdsConteudoInformado.Name = "txtdsConteudoInformado"
        Me.txtdsConteudoInformado.Size = New System.Drawing.Size(221, 21)
        Me.txtdsConteudoInformado.TabIndex = 1
        '
        'fraImprime
        '
        Me.fraImprime.BackColor = System.Drawing.SystemColors.Control
        Me.fraImprime.Controls.Add(Me.optDescricao)
        Me.fraImprime.Controls.Add(Me.optConteudo)
        Me.fraImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraImprime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraImprime.Location = New System.Drawing.Point(4, 181)
        Me.fraImprime.Name = "fraImprime"
        Me.fraImprime.Size = New System.Drawing.Size(177, 73)
        Me.fraImprime.TabIndex = 6
        Me.fraImprime.TabStop = False
        Me.fraImprime.Text = "Imprimir"
        '
        'optDescricao
        '
        Me.optDescricao.BackColor = System.Drawing.SystemColors.Control
        Me.optDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDescricao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDescricao.HelpContextID = 99644
        Me.optDescricao.Location = New System.Drawing.Point(16, 48)
        Me.optDescricao.Name = "optDescricao"
        Me.optDescricao.Size = New System.Drawing.Size(159, 18)
        Me.optDescricao.TabIndex = 7
        Me.optDescricao.TabStop = True
        Me.optDescricao.Text = "De&scrição do Campo"
        Me.optDescricao.UseVisualStyleBackColor = False
        '
        'optConteudo
        '
        Me.optConteudo.BackColor = System.Drawing.SystemColors.Control
        Me.optConteudo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optConteudo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optConteudo.HelpContextID = 99645
        Me.optConteudo.Location = New System.Drawing.Point(16, 24)
        Me.optConteudo.Name = "optConteudo"
        Me.optConteudo.Size = New System.Drawing.Size(159, 18)
        Me.optConteudo.TabIndex = 6
        Me.optConteudo.TabStop = True
        Me.optConteudo.Text = "Co&nteúdo do Campo"
        Me.optConteudo.UseVisualStyleBackColor = False
        '
        'mskvlTamanhoCampo
        '
        Me.mskvlTamanhoCampo.ConsiderNullAsZero = False
        Me.mskvlTamanhoCampo.DataType = SUControls.SUMaskDataType.SUType1
        Me.mskvlTamanhoCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlTamanhoCampo.HelpContextID = 99646
        Me.mskvlTamanhoCampo.KeyPreview = True
        Me.mskvlTamanhoCampo.Location = New System.Drawing.Point(152, 103)
        Me.mskvlTamanhoCampo.Mask = "#0"
        Me.mskvlTamanhoCampo.Name = "mskvlTamanhoCampo"
        Me.mskvlTamanhoCampo.Scrollbars = SUControls.SUMaskScrollbars.SUScrollbarNone
        Me.mskvlTamanhoCampo.Size = New System.Drawing.Size(25, 20)
        Me.mskvlTamanhoCampo.TabIndex = 2
        '
        'txtdsNovoCabecalho
        '
        Me.txtdsNovoCabecalho.ConsiderNullAsZero = False
        Me.txtdsNovoCabecalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsNovoCabecalho.HelpContextID = 99647
        Me.txtdsNovoCabecalho.KeyPreview = True
        Me.txtdsNovoCabecalho.Location = New System.Drawing.Point(152, 47)
        Me.txtdsNovoCabecalho.MaxLength = 30
        Me.txtdsNovoCabecalho.Name = "txtdsNovoCabecalho"
        Me.txtdsNovoCabecalho.Size = New System.Drawing.Size(221, 21)
        Me.txtdsNovoCabecalho.TabIndex = 0
        '
        'mskCdIndicador
        '
        Me.mskCdIndicador.Caption = "Código Indicador:"
        Me.mskCdIndicador.ConsiderNullAsZero = False
        Me.mskCdIndicador.DataType = SUControls.SUMaskDataType.SUType1
        Me.mskCdIndicador.Enabled = False
        Me.mskCdIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdIndicador.HelpButton = True
        Me.mskCdIndicador.HelpContextID = 99950
        Me.mskCdIndicador.KeyPreview = True
        Me.mskCdIndicador.Location = New System.Drawing.Point(8, 260)
        Me.mskCdIndicador.Mask = "###0"
        Me.mskCdIndicador.Name = "mskCdIndicador"
        Me.mskCdIndicador.Scrollbars = SUControls.SUMaskScrollbars.SUScrollbarNone
        Me.mskCdIndicador.Size = New System.Drawing.Size(150, 20)
        Me.mskCdIndicador.TabIndex = 31
        '
        'lblDsIndicadorFuncional
        '
        Me.lblDsIndicadorFuncional.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsIndicadorFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsIndicadorFuncional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsIndicadorFuncional.Location = New System.Drawing.Point(164, 264)
        Me.lblDsIndicadorFuncional.Name = "lblDsIndicadorFuncional"
        Me.lblDsIndicadorFuncional.Size = New System.Drawing.Size(225, 17)
        Me.lblDsIndicadorFuncional.TabIndex = 32
        '
        'lblNiveisFaixa
        '
        Me.lblNiveisFaixa.BackColor = System.Drawing.SystemColors.Control
        Me.lblNiveisFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNiveisFaixa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNiveisFaixa.Location = New System.Drawing.Point(6, 159)
        Me.lblNiveisFaixa.Name = "lblNiveisFaixa"
        Me.lblNiveisFaixa.Size = New System.Drawing.Size(141, 15)
        Me.lblNiveisFaixa.TabIndex = 19
        Me.lblNiveisFaixa.Text = "Níveis da Faixa Salarial:"
        '
        'lblnmVerba
        '
        Me.lblnmVerba.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmVerba.Location = New System.Drawing.Point(162, 285)
        Me.lblnmVerba.Name = "lblnmVerba"
        Me.lblnmVerba.Size = New System.Drawing.Size(225, 17)
        Me.lblnmVerba.TabIndex = 28
        '
        'lblnrAlturaRel
        '
        Me.lblnrAlturaRel.BackColor = System.Drawing.SystemColors.Control
        Me.lblnrAlturaRel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnrAlturaRel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnrAlturaRel.Location = New System.Drawing.Point(396, 77)
        Me.lblnrAlturaRel.Name = "lblnrAlturaRel"
        Me.lblnrAlturaRel.Size = New System.Drawing.Size(47, 17)
        Me.lblnrAlturaRel.TabIndex = 23
        Me.lblnrAlturaRel.Visible = False
        '
        'lblnrAlturaCampo
        '
        Me.lblnrAlturaCampo.BackColor = System.Drawing.SystemColors.Control
        Me.lblnrAlturaCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnrAlturaCampo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnrAlturaCampo.Location = New System.Drawing.Point(396, 47)
        Me.lblnrAlturaCampo.Name = "lblnrAlturaCampo"
        Me.lblnrAlturaCampo.Size = New System.Drawing.Size(45, 19)
        Me.lblnrAlturaCampo.TabIndex = 30
        Me.lblnrAlturaCampo.Visible = False
        '
        'lblComum_006
        '
        Me.lblComum_006.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_006.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_006.Location = New System.Drawing.Point(0, 135)
        Me.lblComum_006.Name = "lblComum_006"
        Me.lblComum_006.Size = New System.Drawing.Size(145, 13)
        Me.lblComum_006.TabIndex = 29
        Me.lblComum_006.Text = "Número de Repetições:"
        Me.lblComum_006.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblComum_002
        '
        Me.lblComum_002.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_002.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_002.Location = New System.Drawing.Point(3, 79)
        Me.lblComum_002.Name = "lblComum_002"
        Me.lblComum_002.Size = New System.Drawing.Size(142, 13)
        Me.lblComum_002.TabIndex = 22
        Me.lblComum_002.Text = "Conteúdo Informado:"
        Me.lblComum_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblComum_001
        '
        Me.lblComum_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_001.Location = New System.Drawing.Point(3, 107)
        Me.lblComum_001.Name = "lblComum_001"
        Me.lblComum_001.Size = New System.Drawing.Size(142, 13)
        Me.lblComum_001.TabIndex = 21
        Me.lblComum_001.Text = "Tamanho do Campo:"
        Me.lblComum_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblComum_000
        '
        Me.lblComum_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_000.Location = New System.Drawing.Point(32, 51)
        Me.lblComum_000.Name = "lblComum_000"
        Me.lblComum_000.Size = New System.Drawing.Size(113, 13)
        Me.lblComum_000.TabIndex = 20
        Me.lblComum_000.Text = "Nome do Campo:"
        Me.lblComum_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmParametroCampo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDouble
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(465, 373)
        Me.ControlBox = False
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdNiveisFaixa)
        Me.Controls.Add(Me.mskcdVerba)
        Me.Controls.Add(Me.txtCaracterInutil)
        Me.Controls.Add(Me.chkImprimeUltimoCcheque)
        Me.Controls.Add(Me.mskNrRepeticoes)
        Me.Controls.Add(Me.fraTipoVerba)
        Me.Controls.Add(Me.fraFormatoCampo)
        Me.Controls.Add(Me.txtdsConteudoInformado)
        Me.Controls.Add(Me.fraImprime)
        Me.Controls.Add(Me.mskvlTamanhoCampo)
        Me.Controls.Add(Me.txtdsNovoCabecalho)
        Me.Controls.Add(Me.mskCdIndicador)
        Me.Controls.Add(Me.lblDsIndicadorFuncional)
        Me.Controls.Add(Me.lblNiveisFaixa)
        Me.Controls.Add(Me.lblnmVerba)
        Me.Controls.Add(Me.lblnrAlturaRel)
        Me.Controls.Add(Me.lblnrAlturaCampo)
        Me.Controls.Add(Me.lblComum_006)
        Me.Controls.Add(Me.lblComum_002)
        Me.Controls.Add(Me.lblComum_001)
        Me.Controls.Add(Me.lblComum_000)
        Me.HelpContextID = 99630
        Me.HelpFile = Torravo.GP.frmBase.HelpFiles.Modulo_Parametrizacao
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(387, 181)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmParametroCampo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parâmetros do Campo"
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCaracterInutil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrRepeticoes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTipoVerba.ResumeLayout(False)
        Me.fraFormatoCampo.ResumeLayout(False)
        CType(Me.txtMascaraCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtExemplo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsConteudoInformado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraImprime.ResumeLayout(False)
        CType(Me.mskvlTamanhoCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsNovoCabecalho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdIndicador, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdNiveisFaixa As SUControls.SUFocusButton
    Public WithEvents mskcdVerba As SUControls.SUMask
    Public WithEvents txtCaracterInutil As SUControls.SUMask
    Public WithEvents chkImprimeUltimoCcheque As SUControls.SUCheckBox
    Public WithEvents mskNrRepeticoes As SUControls.SUMask
    Public WithEvents fraTipoVerba As SUControls.SUFrame
    Public WithEvents chkTipoVerba_002 As SUControls.SUCheckBox
    Public WithEvents chkTipoVerba_001 As SUControls.SUCheckBox
    Public WithEvents chkTipoVerba_000 As SUControls.SUCheckBox
    Public WithEvents fraFormatoCampo As SUControls.SUFrame
    Public WithEvents txtMascaraCampo As SUControls.SUMask
    Public WithEvents txtExemplo As SUControls.SUMask
    Public WithEvents cboMascaraCampo As SUControls.SUComboBox
    Public WithEvents lblComum_004 As SUControls.SULabel
    Public WithEvents lblComum_005 As SUControls.SULabel
    Public WithEvents lblComum_003 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsConteudoInformado As SUControls.SUMask
    Public WithEvents fraImprime As SUControls.SUFrame
    Public WithEvents optDescricao As SUControls.SUOptionButton
    Public WithEvents optConteudo As SUControls.SUOptionButton
    Public WithEvents mskvlTamanhoCampo As SUControls.SUMask
    Public WithEvents txtdsNovoCabecalho As SUControls.SUMask
    Public WithEvents mskCdIndicador As SUControls.SUMask
    Public WithEvents lblDsIndicadorFuncional As SUControls.SULabel
    Public WithEvents lblNiveisFaixa As SUControls.SULabel
    Public WithEvents lblnmVerba As SUControls.SULabel
    Public WithEvents lblnrAlturaRel As SUControls.SULabel
    Public WithEvents lblnrAlturaCampo As SUControls.SULabel
    Public WithEvents lblComum_006 As SUControls.SULabel
    Public WithEvents lblComum_002 As SUControls.SULabel
    Public WithEvents lblComum_001 As SUControls.SULabel
    Public WithEvents lblComum_000 As SUControls.SULabel
#End Region 
End Class
