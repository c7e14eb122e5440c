<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoIntegracao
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoIntegracao))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkConsideraRateio = New SUControls.SUCheckBox()
        Me.mskcdIndicador = New SUControls.SUMask()
        Me.cmdCopias = New SUControls.SUFocusButton()
        Me.mskcdVerbaCCusto = New SUControls.SUMask()
        Me.msknrNivelCCusto = New SUControls.SUMask()
        Me.msknrNivelFilial = New SUControls.SUMask()
        Me.chkinTotalFilial = New SUControls.SUCheckBox()
        Me.mskNrNivel = New SUControls.SUMask()
        Me.chkIntegracaoPadrao = New SUControls.SUCheckBox()
        Me.cboidIntegracao = New SUControls.SUComboBox()
        Me.txtdsCaminho = New SUControls.SUMask()
        Me.msknrTamanho = New SUControls.SUMask()
        Me.mskcdTipo = New SUControls.SUMask()
        Me.mskcdOrganograma = New SUControls.SUMask()
        Me.cmdProximoTipo = New SUControls.SUFocusButton()
        Me.cmdTipoAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroTipo = New SUControls.SUFocusButton()
        Me.cmdUltimoTipo = New SUControls.SUFocusButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsTipo = New SUControls.SUMask()
        Me.mskValorRateio = New SUControls.SUMask()
        Me.Label25 = New SUControls.SULabel()
        Me.lbldsIndicador = New SUControls.SULabel()
        Me.lblCopias = New SUControls.SULabel()
        Me.Label24 = New SUControls.SULabel()
        Me.lbldsVerbaCCusto = New SUControls.SULabel()
        Me.Label23 = New SUControls.SULabel()
        Me.lbldsNivelCCusto = New SUControls.SULabel()
        Me.lbldsNivelFilial = New SUControls.SULabel()
        Me.Label22 = New SUControls.SULabel()
        Me.Label21 = New SUControls.SULabel()
        Me.lblDsNivel = New SUControls.SULabel()
        Me.Label7 = New SUControls.SULabel()
        Me.lbldsOrganograma = New SUControls.SULabel()
        Me.Label20 = New SUControls.SULabel()
        CType(Me.mskcdIndicador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaCCusto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrNivelCCusto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrNivelFilial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsCaminho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrTamanho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsTipo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskValorRateio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkConsideraRateio
        '
        CType(Me.chkConsideraRateio, VBLibrary.VB6CheckBox).BackColor = System.Drawing.SystemColors.Control
        Me.chkConsideraRateio.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkConsideraRateio.Enabled = False
        Me.chkConsideraRateio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsideraRateio.ForeColor = System.Drawing.SystemColors.ControlText
        CType(Me.chkConsideraRateio, VBLibrary.VB6CheckBox).HelpContextID = 207009
        Me.chkConsideraRateio.Location = New System.Drawing.Point(73, 344)
        CType(Me.chkConsideraRateio, VBLibrary.VB6CheckBox).Name = "chkConsideraRateio"
        Me.chkConsideraRateio.Size = New System.Drawing.Size(157, 18)
        Me.chkConsideraRateio.TabIndex = 13
        Me.chkConsideraRateio.TabStop = False
        Me.chkConsideraRateio.Text = "&Ratear diferenças da GPS:"
        Me.chkConsideraRateio.UseVisualStyleBackColor = False
        Me.chkConsideraRateio.Visible = False
        '
        'mskcdIndicador
        '
        Me.mskcdIndicador.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdIndicador.ConsiderNullAsZero = False
        Me.mskcdIndicador.DataType = SUControls.SUMaskDataType.NumberType
        Me.mskcdIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIndicador.HelpButton = True
        CType(Me.mskcdIndicador, VBLibrary.VB6UserControl).KeyPreview = True
        Me.mskcdIndicador.Location = New System.Drawing.Point(206, 261)
        Me.mskcdIndicador.Mask = "####"
        CType(Me.mskcdIndicador, VBLibrary.VB6UserControl).Name = "mskcdIndicador"
        Me.mskcdIndicador.Scrollbars = SUControls.SUMaskScrollbars.ssHorizontal
        Me.mskcdIndicador.Size = New System.Drawing.Size(58, 20)
        Me.mskcdIndicador.TabIndex = 10
        '
        'cmdCopias
        '
        CType(Me.cmdCopias, VBLibrary.VB6CommandButton).BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdCopias.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCopias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCopias.Image = CType(resources.GetObject("cmdCopias.Image"), System.Drawing.Image)
        Me.cmdCopias.Location = New System.Drawing.Point(434, 90)
        CType(Me.cmdCopias, VBLibrary.VB6CommandButton).Name = "cmdCopias"
        CType(Me.cmdCopias, VBLibrary.VB6CommandButton).Picture = CType(resources.GetObject("cmdCopias.Picture"), System.Drawing.Image)
        Me.cmdCopias.Size = New System.Drawing.Size(21, 22)
        CType(Me.cmdCopias, VBLibrary.VB6CommandButton).Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdCopias.TabIndex = 15
        Me.cmdCopias.TabStop = False
        Me.cmdCopias.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCopias.UseVisualStyleBackColor = False
        Me.cmdCopias.Visible = False
        '
        'mskcdVerbaCCusto
        '
        Me.mskcdVerbaCCusto.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVerbaCCusto.ConsiderNullAsZero = False
        Me.mskcdVerbaCCusto.DataType = SUControls.SUMaskDataType.NumberType
        Me.mskcdVerbaCCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaCCusto.HelpButton = True
        CType(Me.mskcdVerbaCCusto, VBLibrary.VB6UserControl).KeyPreview = True
        Me.mskcdVerbaCCusto.Location = New System.Drawing.Point(206, 235)
        Me.mskcdVerbaCCusto.Mask = "####"
        CType(Me.mskcdVerbaCCusto, VBLibrary.VB6UserControl).Name = "mskcdVerbaCCusto"
        Me.mskcdVerbaCCusto.Scrollbars = SUControls.SUMaskScrollbars.ssHorizontal
        Me.mskcdVerbaCCusto.Size = New System.Drawing.Size(58, 20)
        Me.mskcdVerbaCCusto.TabIndex = 9
        '
        'msknrNivelCCusto
        '
        Me.msknrNivelCCusto.Alignment = SUControls.SUMaskAlignment.Left
        Me.msknrNivelCCusto.ConsiderNullAsZero = False
        Me.msknrNivelCCusto.DataType = SUControls.SUMaskDataType.NumberType
        Me.msknrNivelCCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrNivelCCusto.HelpButton = True
        CType(Me.msknrNivelCCusto, VBLibrary.VB6UserControl).KeyPreview = True
        Me.msknrNivelCCusto.Location = New System.Drawing.Point(206, 209)
        Me.msknrNivelCCusto.Mask = "###"
        CType(Me.msknrNivelCCusto, VBLibrary.VB6UserControl).Name = "msknrNivelCCusto"
        Me.msknrNivelCCusto.Scrollbars = SUControls.SUMaskScrollbars.ssHorizontal
        Me.msknrNivelCCusto.Size = New System.Drawing.Size(50, 20)
        Me.msknrNivelCCusto.TabIndex = 8
        '
        'msknrNivelFilial
        '
        Me.msknrNivelFilial.Alignment = SUControls.SUMaskAlignment.Left
        Me.msknrNivelFilial.ConsiderNullAsZero = False
        Me.msknrNivelFilial.DataType = SUControls.SUMaskDataType.NumberType
        Me.msknrNivelFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrNivelFilial.HelpButton = True
        CType(Me.msknrNivelFilial, VBLibrary.VB6UserControl).KeyPreview = True
        Me.msknrNivelFilial.Location = New System.Drawing.Point(206, 183)
        Me.msknrNivelFilial.Mask = "###"
        CType(Me.msknrNivelFilial, VBLibrary.VB6UserControl).Name = "msknrNivelFilial"
        Me.msknrNivelFilial.Scrollbars = SUControls.SUMaskScrollbars.ssHorizontal
        Me.msknrNivelFilial.Size = New System.Drawing.Size(50, 20)
        Me.msknrNivelFilial.TabIndex = 7
        '
        'chkinTotalFilial
        '
        CType(Me.chkinTotalFilial, VBLibrary.VB6CheckBox).BackColor = System.Drawing.SystemColors.Control
        Me.chkinTotalFilial.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinTotalFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinTotalFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinTotalFilial.Location = New System.Drawing.Point(115, 162)
        CType(Me.chkinTotalFilial, VBLibrary.VB6CheckBox).Name = "chkinTotalFilial"
        Me.chkinTotalFilial.Size = New System.Drawing.Size(105, 18)
        Me.chkinTotalFilial.TabIndex = 6
        Me.chkinTotalFilial.Text = "&Considera Filial:"
        Me.chkinTotalFilial.UseVisualStyleBackColor = False
        '
        'mskNrNivel
        '
        Me.mskNrNivel.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrNivel.ConsiderNullAsZero = False
        Me.mskNrNivel.DataType = SUControls.SUMaskDataType.NumberType
        Me.mskNrNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrNivel.HelpButton = True
        CType(Me.mskNrNivel, VBLibrary.VB6UserControl).KeyPreview = True
        Me.mskNrNivel.Location = New System.Drawing.Point(206, 137)
        Me.mskNrNivel.Mask = "###"
        CType(Me.mskNrNivel, VBLibrary.VB6UserControl).Name = "mskNrNivel"
        Me.mskNrNivel.Scrollbars = SUControls.SUMaskScrollbars.ssHorizontal
        Me.mskNrNivel.Size = New System.Drawing.Size(50, 20)
        Me.mskNrNivel.TabIndex = 5
        '
        'chkIntegracaoPadrao
        '
        CType(Me.chkIntegracaoPadrao, VBLibrary.VB6CheckBox).BackColor = System.Drawing.SystemColors.Control
        Me.chkIntegracaoPadrao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIntegracaoPadrao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntegracaoPadrao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIntegracaoPadrao.Location = New System.Drawing.Point(338, 47)
        CType(Me.chkIntegracaoPadrao, VBLibrary.VB6CheckBox).Name = "chkIntegracaoPadrao"
        Me.chkIntegracaoPadrao.Size = New System.Drawing.Size(118, 18)
        Me.chkIntegracaoPadrao.TabIndex = 1
        Me.chkIntegracaoPadrao.Text = "&Integração Padrão"
        Me.chkIntegracaoPadrao.UseVisualStyleBackColor = False
        '
        'cboidIntegracao
        '
        Me.cboidIntegracao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboidIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboidIntegracao.Location = New System.Drawing.Point(206, 283)
        CType(Me.cboidIntegracao, VBLibrary.VB6ComboBox).Name = "cboidIntegracao"
        Me.cboidIntegracao.Size = New System.Drawing.Size(147, 21)
        CType(Me.cboidIntegracao, VBLibrary.VB6ComboBox).Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboidIntegracao.TabIndex = 11
        '
        'txtdsCaminho
        '
        Me.txtdsCaminho.BackColor = System.Drawing.SystemColors.Control
        Me.txtdsCaminho.Caption = "Caminho do Banco de Dados CPcetil:"
        Me.txtdsCaminho.ConsiderNullAsZero = False
        Me.txtdsCaminho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.txtdsCaminho, VBLibrary.VB6UserControl).KeyPreview = True
        Me.txtdsCaminho.Location = New System.Drawing.Point(18, 309)
        Me.txtdsCaminho.Locked6 = True
        Me.txtdsCaminho.MaxLength = 40
        CType(Me.txtdsCaminho, VBLibrary.VB6UserControl).Name = "txtdsCaminho"
        Me.txtdsCaminho.Scrollbars = SUControls.SUMaskScrollbars.ssHorizontal
        Me.txtdsCaminho.Size = New System.Drawing.Size(499, 20)
        Me.txtdsCaminho.TabIndex = 12
        '
        'msknrTamanho
        '
        Me.msknrTamanho.Alignment = SUControls.SUMaskAlignment.Left
        Me.msknrTamanho.Caption = "Tamanho da Sequência da Conta:"
        Me.msknrTamanho.ConsiderNullAsZero = False
        Me.msknrTamanho.DataType = SUControls.SUMaskDataType.NumberType
        Me.msknrTamanho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.msknrTamanho, VBLibrary.VB6UserControl).KeyPreview = True
        Me.msknrTamanho.Location = New System.Drawing.Point(34, 89)
        Me.msknrTamanho.Mask = "##"
        CType(Me.msknrTamanho, VBLibrary.VB6UserControl).Name = "msknrTamanho"
        Me.msknrTamanho.Scrollbars = SUControls.SUMaskScrollbars.ssHorizontal
        Me.msknrTamanho.Size = New System.Drawing.Size(203, 20)
        Me.msknrTamanho.TabIndex = 3
        '
        'mskcdTipo
        '
        Me.mskcdTipo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdTipo.Caption = "Código:"
        Me.mskcdTipo.ConsiderNullAsZero = False
        Me.mskcdTipo.DataType = SUControls.SUMaskDataType.NumberType
        Me.mskcdTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipo.HelpButton = True
        CType(Me.mskcdTipo, VBLibrary.VB6UserControl).KeyPreview = True
        Me.mskcdTipo.Location = New System.Drawing.Point(162, 45)
        Me.mskcdTipo.Mask = "##"
        CType(Me.mskcdTipo, VBLibrary.VB6UserControl).Name = "mskcdTipo"
        Me.mskcdTipo.Scrollbars = SUControls.SUMaskScrollbars.ssHorizontal
        Me.mskcdTipo.Size = New System.Drawing.Size(89, 20)
        Me.mskcdTipo.TabIndex = 0
        '
        'mskcdOrganograma
        '
        Me.mskcdOrganograma.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdOrganograma.Caption = "Organograma Contábil:"
        Me.mskcdOrganograma.ConsiderNullAsZero = False
        Me.mskcdOrganograma.DataType = SUControls.SUMaskDataType.NumberType
        Me.mskcdOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrganograma.HelpButton = True
        CType(Me.mskcdOrganograma, VBLibrary.VB6UserControl).KeyPreview = True
        Me.mskcdOrganograma.Location = New System.Drawing.Point(90, 113)
        Me.mskcdOrganograma.Mask = "###"
        CType(Me.mskcdOrganograma, VBLibrary.VB6UserControl).Name = "mskcdOrganograma"
        Me.mskcdOrganograma.Scrollbars = SUControls.SUMaskScrollbars.ssHorizontal
        Me.mskcdOrganograma.Size = New System.Drawing.Size(166, 20)
        Me.mskcdOrganograma.TabIndex = 4
        '
        'cmdProximoTipo
        '
        CType(Me.cmdProximoTipo, VBLibrary.VB6CommandButton).BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoTipo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoTipo.Image = CType(resources.GetObject("cmdProximoTipo.Image"), System.Drawing.Image)
        Me.cmdProximoTipo.Location = New System.Drawing.Point(285, 45)
        CType(Me.cmdProximoTipo, VBLibrary.VB6CommandButton).Name = "cmdProximoTipo"
        CType(Me.cmdProximoTipo, VBLibrary.VB6CommandButton).Picture = CType(resources.GetObject("cmdProximoTipo.Picture"), System.Drawing.Image)
        Me.cmdProximoTipo.Size = New System.Drawing.Size(17, 19)
        CType(Me.cmdProximoTipo, VBLibrary.VB6CommandButton).Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoTipo.TabIndex = 18
        Me.cmdProximoTipo.TabStop = False
        Me.cmdProximoTipo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoTipo.UseVisualStyleBackColor = False
        '
        'cmdTipoAnterior
        '
        CType(Me.cmdTipoAnterior, VBLibrary.VB6CommandButton).BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdTipoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdTipoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTipoAnterior.Image = CType(resources.GetObject("cmdTipoAnterior.Image"), System.Drawing.Image)
        Me.cmdTipoAnterior.Location = New System.Drawing.Point(268, 45)
        CType(Me.cmdTipoAnterior, VBLibrary.VB6CommandButton).Name = "cmdTipoAnterior"
        CType(Me.cmdTipoAnterior, VBLibrary.VB6CommandButton).Picture = CType(resources.GetObject("cmdTipoAnterior.Picture"), System.Drawing.Image)
        Me.cmdTipoAnterior.Size = New System.Drawing.Size(17, 19)
        CType(Me.cmdTipoAnterior, VBLibrary.VB6CommandButton).Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdTipoAnterior.TabIndex = 17
        Me.cmdTipoAnterior.TabStop = False
        Me.cmdTipoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdTipoAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroTipo
        '
        CType(Me.cmdPrimeiroTipo, VBLibrary.VB6CommandButton).BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroTipo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroTipo.Image = CType(resources.GetObject("cmdPrimeiroTipo.Image"), System.Drawing.Image)
        Me.cmdPrimeiroTipo.Location = New System.Drawing.Point(251, 45)
        CType(Me.cmdPrimeiroTipo, VBLibrary.VB6CommandButton).Name = "cmdPrimeiroTipo"
        CType(Me.cmdPrimeiroTipo, VBLibrary.VB6CommandButton).Picture = CType(resources.GetObject("cmdPrimeiroTipo.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroTipo.Size = New System.Drawing.Size(17, 19)
        CType(Me.cmdPrimeiroTipo, VBLibrary.VB6CommandButton).Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroTipo.TabIndex = 16
        Me.cmdPrimeiroTipo.TabStop = False
        Me.cmdPrimeiroTipo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroTipo.UseVisualStyleBackColor = False
        '
        'cmdUltimoTipo
        '
        CType(Me.cmdUltimoTipo, VBLibrary.VB6CommandButton).BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoTipo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoTipo.Image = CType(resources.GetObject("cmdUltimoTipo.Image"), System.Drawing.Image)
        Me.cmdUltimoTipo.Location = New System.Drawing.Point(302, 45)
        CType(Me.cmdUltimoTipo, VBLibrary.VB6CommandButton).Name = "cmdUltimoTipo"
        CType(Me.cmdUltimoTipo, VBLibrary.VB6CommandButton).Picture = CType(resources.GetObject("cmdUltimoTipo.Picture"), System.Drawing.Image)
        Me.cmdUltimoTipo.Size = New System.Drawing.Size(17, 19)
        CType(Me.cmdUltimoTipo, VBLibrary.VB6CommandButton).Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoTipo.TabIndex = 19
        Me.cmdUltimoTipo.TabStop = False
        Me.cmdUltimoTipo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoTipo.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        CType(Me.sbbButtonBar, VBLibrary.VB6UserControl).Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        CType(Me.sbbButtonBar, VBLibrary.VB6UserControl).BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(71)
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = Global.Microsoft.VisualBasic.ChrW(69)
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = Global.Microsoft.VisualBasic.ChrW(67)
        SuButtonBarButton3.Enabled = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Cópia"
        SuButtonBarButton4.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.[Default] = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        CType(Me.sbbButtonBar, VBLibrary.VB6UserControl).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.sbbButtonBar, VBLibrary.VB6UserControl).KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        CType(Me.sbbButtonBar, VBLibrary.VB6UserControl).Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(521, 39)
        Me.sbbButtonBar.TabIndex = 20
        '
        'txtdsTipo
        '
        Me.txtdsTipo.ConsiderNullAsZero = False
        Me.txtdsTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.txtdsTipo, VBLibrary.VB6UserControl).KeyPreview = True
        Me.txtdsTipo.Location = New System.Drawing.Point(206, 67)
        Me.txtdsTipo.MaxLength = 30
        CType(Me.txtdsTipo, VBLibrary.VB6UserControl).Name = "txtdsTipo"
        Me.txtdsTipo.Size = New System.Drawing.Size(249, 20)
        Me.txtdsTipo.TabIndex = 2
        '
        'mskValorRateio
        '
        Me.mskValorRateio.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskValorRateio.Caption = "Valor máximo a ser rateado:"
        Me.mskValorRateio.DataType = SUControls.SUMaskDataType.NumberType
        Me.mskValorRateio.Enabled = False
        Me.mskValorRateio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.mskValorRateio, VBLibrary.VB6UserControl).HelpContextID = 207006
        CType(Me.mskValorRateio, VBLibrary.VB6UserControl).KeyPreview = True
        Me.mskValorRateio.Location = New System.Drawing.Point(66, 364)
        Me.mskValorRateio.Mask = "###0,00"
        CType(Me.mskValorRateio, VBLibrary.VB6UserControl).Name = "mskValorRateio"
        Me.mskValorRateio.Scrollbars = SUControls.SUMaskScrollbars.ssHorizontal
        Me.mskValorRateio.Size = New System.Drawing.Size(196, 20)
        Me.mskValorRateio.TabIndex = 14
        Me.mskValorRateio.TabStop = False
        CType(Me.mskValorRateio, VBLibrary.VB6UserControl).Visible = False
        '
        'Label25
        '
        CType(Me.Label25, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.Control
        CType(Me.Label25, VBLibrary.VB6Label).BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(6, 263)
        CType(Me.Label25, VBLibrary.VB6Label).Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(199, 15)
        Me.Label25.TabIndex = 21
        Me.Label25.Text = "Indicador Funcional para Contabilização:"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsIndicador
        '
        CType(Me.lbldsIndicador, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.Control
        CType(Me.lbldsIndicador, VBLibrary.VB6Label).BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lbldsIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsIndicador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsIndicador.Location = New System.Drawing.Point(267, 263)
        CType(Me.lbldsIndicador, VBLibrary.VB6Label).Name = "lbldsIndicador"
        Me.lbldsIndicador.Size = New System.Drawing.Size(235, 17)
        Me.lbldsIndicador.TabIndex = 22
        '
        'lblCopias
        '
        CType(Me.lblCopias, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.Control
        Me.lblCopias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopias.Location = New System.Drawing.Point(306, 95)
        CType(Me.lblCopias, VBLibrary.VB6Label).Name = "lblCopias"
        Me.lblCopias.Size = New System.Drawing.Size(131, 15)
        Me.lblCopias.TabIndex = 23
        Me.lblCopias.Text = "Parametrização Cópias"
        CType(Me.lblCopias, VBLibrary.VB6Label).Visible = False
        '
        'Label24
        '
        CType(Me.Label24, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.Control
        CType(Me.Label24, VBLibrary.VB6Label).BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(6, 237)
        CType(Me.Label24, VBLibrary.VB6Label).Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(199, 15)
        Me.Label24.TabIndex = 24
        Me.Label24.Text = "Verba Referente ao Centro de Custo:"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsVerbaCCusto
        '
        CType(Me.lbldsVerbaCCusto, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.Control
        CType(Me.lbldsVerbaCCusto, VBLibrary.VB6Label).BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lbldsVerbaCCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsVerbaCCusto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsVerbaCCusto.Location = New System.Drawing.Point(267, 237)
        CType(Me.lbldsVerbaCCusto, VBLibrary.VB6Label).Name = "lbldsVerbaCCusto"
        Me.lbldsVerbaCCusto.Size = New System.Drawing.Size(235, 17)
        Me.lbldsVerbaCCusto.TabIndex = 25
        '
        'Label23
        '
        CType(Me.Label23, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.Control
        CType(Me.Label23, VBLibrary.VB6Label).BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(6, 211)
        CType(Me.Label23, VBLibrary.VB6Label).Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(199, 15)
        Me.Label23.TabIndex = 27
        Me.Label23.Text = "Nível do Centro de Custo:"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsNivelCCusto
        '
        CType(Me.lbldsNivelCCusto, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.Control
        CType(Me.lbldsNivelCCusto, VBLibrary.VB6Label).BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lbldsNivelCCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsNivelCCusto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsNivelCCusto.Location = New System.Drawing.Point(259, 211)
        CType(Me.lbldsNivelCCusto, VBLibrary.VB6Label).Name = "lbldsNivelCCusto"
        Me.lbldsNivelCCusto.Size = New System.Drawing.Size(235, 17)
        Me.lbldsNivelCCusto.TabIndex = 28
        '
        'lbldsNivelFilial
        '
        CType(Me.lbldsNivelFilial, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.Control
        CType(Me.lbldsNivelFilial, VBLibrary.VB6Label).BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lbldsNivelFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsNivelFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsNivelFilial.Location = New System.Drawing.Point(260, 185)
        CType(Me.lbldsNivelFilial, VBLibrary.VB6Label).Name = "lbldsNivelFilial"
        Me.lbldsNivelFilial.Size = New System.Drawing.Size(235, 17)
        Me.lbldsNivelFilial.TabIndex = 29
        '
        'Label22
        '
        CType(Me.Label22, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.Control
        CType(Me.Label22, VBLibrary.VB6Label).BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(6, 185)
        CType(Me.Label22, VBLibrary.VB6Label).Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(199, 15)
        Me.Label22.TabIndex = 31
        Me.Label22.Text = "Nível da Filial:"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label21
        '
        CType(Me.Label21, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.Control
        CType(Me.Label21, VBLibrary.VB6Label).BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(6, 139)
        CType(Me.Label21, VBLibrary.VB6Label).Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(199, 15)
        Me.Label21.TabIndex = 32
        Me.Label21.Text = "Nível de Lotação:"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsNivel
        '
        CType(Me.lblDsNivel, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.Control
        CType(Me.lblDsNivel, VBLibrary.VB6Label).BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblDsNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsNivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsNivel.Location = New System.Drawing.Point(259, 141)
        CType(Me.lblDsNivel, VBLibrary.VB6Label).Name = "lblDsNivel"
        Me.lblDsNivel.Size = New System.Drawing.Size(235, 17)
        Me.lblDsNivel.TabIndex = 34
        '
        'Label7
        '
        CType(Me.Label7, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.Control
        CType(Me.Label7, VBLibrary.VB6Label).BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(6, 285)
        CType(Me.Label7, VBLibrary.VB6Label).Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(199, 17)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "Integração Contábil:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsOrganograma
        '
        CType(Me.lbldsOrganograma, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.Control
        CType(Me.lbldsOrganograma, VBLibrary.VB6Label).BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lbldsOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsOrganograma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsOrganograma.Location = New System.Drawing.Point(258, 117)
        CType(Me.lbldsOrganograma, VBLibrary.VB6Label).Name = "lbldsOrganograma"
        Me.lbldsOrganograma.Size = New System.Drawing.Size(233, 19)
        Me.lbldsOrganograma.TabIndex = 30
        '
        'Label20
        '
        CType(Me.Label20, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.Control
        CType(Me.Label20, VBLibrary.VB6Label).BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(6, 69)
        CType(Me.Label20, VBLibrary.VB6Label).Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(199, 17)
        Me.Label20.TabIndex = 26
        Me.Label20.Text = "Descrição:"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTipoIntegracao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(521, 340)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkConsideraRateio)
        Me.Controls.Add(Me.mskcdIndicador)
        Me.Controls.Add(Me.cmdCopias)
        Me.Controls.Add(Me.mskcdVerbaCCusto)
        Me.Controls.Add(Me.msknrNivelCCusto)
        Me.Controls.Add(Me.msknrNivelFilial)
        Me.Controls.Add(Me.chkinTotalFilial)
        Me.Controls.Add(Me.mskNrNivel)
        Me.Controls.Add(Me.chkIntegracaoPadrao)
        Me.Controls.Add(Me.cboidIntegracao)
        Me.Controls.Add(Me.txtdsCaminho)
        Me.Controls.Add(Me.msknrTamanho)
        Me.Controls.Add(Me.mskcdTipo)
        Me.Controls.Add(Me.mskcdOrganograma)
        Me.Controls.Add(Me.cmdProximoTipo)
        Me.Controls.Add(Me.cmdTipoAnterior)
        Me.Controls.Add(Me.cmdPrimeiroTipo)
        Me.Controls.Add(Me.cmdUltimoTipo)
        Me.Controls.Add(Me.txtdsTipo)
        Me.Controls.Add(Me.mskValorRateio)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.lbldsIndicador)
        Me.Controls.Add(Me.lblCopias)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.lbldsVerbaCCusto)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.lbldsNivelCCusto)
        Me.Controls.Add(Me.lbldsNivelFilial)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.lblDsNivel)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lbldsOrganograma)
        Me.Controls.Add(Me.Label20)
        Me.HelpContextID = 207000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(359, 173)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTipoIntegracao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me, VBLibrary.VB6Form).Text = "Tipo de Integração"
        CType(Me.mskcdIndicador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaCCusto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrNivelCCusto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrNivelFilial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrNivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsCaminho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrTamanho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsTipo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskValorRateio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkConsideraRateio As SUControls.SUCheckBox
    Public WithEvents mskcdIndicador As SUControls.SUMask
    Public WithEvents cmdCopias As SUControls.SUFocusButton
    Public WithEvents mskcdVerbaCCusto As SUControls.SUMask
    Public WithEvents msknrNivelCCusto As SUControls.SUMask
    Public WithEvents msknrNivelFilial As SUControls.SUMask
    Public WithEvents chkinTotalFilial As SUControls.SUCheckBox
    Public WithEvents mskNrNivel As SUControls.SUMask
    Public WithEvents chkIntegracaoPadrao As SUControls.SUCheckBox
    Public WithEvents cboidIntegracao As SUControls.SUComboBox
    Public WithEvents txtdsCaminho As SUControls.SUMask
    Public WithEvents msknrTamanho As SUControls.SUMask
    Public WithEvents mskcdTipo As SUControls.SUMask
    Public WithEvents mskcdOrganograma As SUControls.SUMask
    Public WithEvents cmdProximoTipo As SUControls.SUFocusButton
    Public WithEvents cmdTipoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroTipo As SUControls.SUFocusButton
    Public WithEvents cmdUltimoTipo As SUControls.SUFocusButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsTipo As SUControls.SUMask
    Public WithEvents mskValorRateio As SUControls.SUMask
    Public WithEvents Label25 As SUControls.SULabel
    Public WithEvents lbldsIndicador As SUControls.SULabel
    Public WithEvents lblCopias As SUControls.SULabel
    Public WithEvents Label24 As SUControls.SULabel
    Public WithEvents lbldsVerbaCCusto As SUControls.SULabel
    Public WithEvents Label23 As SUControls.SULabel
    Public WithEvents lbldsNivelCCusto As SUControls.SULabel
    Public WithEvents lbldsNivelFilial As SUControls.SULabel
    Public WithEvents Label22 As SUControls.SULabel
    Public WithEvents Label21 As SUControls.SULabel
    Public WithEvents lblDsNivel As SUControls.SULabel
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents lbldsOrganograma As SUControls.SULabel
    Public WithEvents Label20 As SUControls.SULabel
End Class
