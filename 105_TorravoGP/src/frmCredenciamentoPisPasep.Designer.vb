<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCredenciamentoPisPasep
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCredenciamentoPisPasep))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdCancelar = New SUControls.SUCommandButton()
        Me.Panel3D1 = New SUControls.SUSSPanel()
        Me.pnlgera = New SUControls.SUPictureBox()
        Me.picPrincipal = New SUControls.SUTab()
        Me.picPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
        Me.panPagina1 = New SUControls.SUPictureBox()
        Me.FrmGeraArquivoPasep = New SUControls.SUFrame()
        Me.ocxTabAssist1 = New SUControls.SUTabAssist()
        Me.txtDgContaLancto = New SUControls.SUMask()
        Me.txtCdContaLancto = New SUControls.SUMask()
        Me.txtDgAgenciaLancto = New SUControls.SUMask()
        Me.txtCdAgenciaLancto = New SUControls.SUMask()
        Me.cboInForma = New SUControls.SUComboBox()
        Me.txtNrContaTN = New SUControls.SUMask()
        Me.txtDigitoAgenciaControle = New SUControls.SUMask()
        Me.txtNrAgenciaControle = New SUControls.SUMask()
        Me.mskNrConvenio = New SUControls.SUMask()
        Me.MskAnoReferencia = New SUControls.SUMask()
        Me.MskDtPagamento = New SUControls.SUMask()
        Me.MskSqRemessa = New SUControls.SUMask()
        Me.Label6_002 = New SUControls.SULabel()
        Me.FrmGeraArquivoPis = New SUControls.SUFrame()
        Me.mskcdAgencia = New SUControls.SUMask()
        Me.mskcdBanco = New SUControls.SUMask()
        Me.MskCdAgenciaAlternativa = New SUControls.SUMask()
        Me.MskCdBancoAlternativo = New SUControls.SUMask()
        Me.picPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
        Me.panPagina2 = New SUControls.SUPictureBox()
        Me.cboInGeralEspecifico = New SUControls.SUComboBox()
        Me.MskCdFilial = New SUControls.SUMask()
        Me.txtNMArquivoIntegracao = New SUControls.SUMask()
        Me.TxtNmArquivoFisico = New SUControls.SUMask()
        Me.lblComum_004 = New SUControls.SULabel()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.OptInOpcaoCopiar = New SUControls.SUOptionButton()
        Me.OptinopcaoGerar = New SUControls.SUOptionButton()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.OptInselecionaPasep = New SUControls.SUOptionButton()
        Me.OptInSelecionaPis = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.MskDtNumerica = New SUControls.SUMask()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.pnlcopia = New SUControls.SUPictureBox()
        Me.Drive2 = New SUControls.SUDriveListBox()
        Me.Drive1 = New SUControls.SUDriveListBox()
        Me.Dir1 = New SUControls.SUDirListBox()
        Me.File1 = New SUControls.SUFileListBox()
        Me.TxtNmArquivo = New SUControls.SUMask()
        Me.Label1_006 = New SUControls.SULabel()
        Me.Label1_004 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        CType(Me.pnlgera, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlgera.SuspendLayout()
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal.SuspendLayout()
        Me.picPrincipal_TabPage0.SuspendLayout()
        CType(Me.panPagina1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina1.SuspendLayout()
        Me.FrmGeraArquivoPasep.SuspendLayout()
        CType(Me.txtDgContaLancto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdContaLancto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDgAgenciaLancto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdAgenciaLancto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrContaTN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDigitoAgenciaControle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrAgenciaControle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrConvenio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskAnoReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtPagamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskSqRemessa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrmGeraArquivoPis.SuspendLayout()
        CType(Me.mskcdAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdAgenciaAlternativa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdBancoAlternativo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage1.SuspendLayout()
        CType(Me.panPagina2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina2.SuspendLayout()
        CType(Me.MskCdFilial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNMArquivoIntegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtNmArquivoFisico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlcopia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlcopia.SuspendLayout()
        CType(Me.Drive2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Drive1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dir1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.File1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtNmArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancelar
        '
        Me.cmdCancelar.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelar.Location = New System.Drawing.Point(532, 310)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(69, 23)
        Me.cmdCancelar.TabIndex = 71
        Me.cmdCancelar.Text = "&Cancelar"
        Me.cmdCancelar.UseVisualStyleBackColor = False
        '
        'Panel3D1
        '
        Me.Panel3D1.Alignment = VBLibrary.Threed.Constants_Alignment.BottomLeft
        Me.Panel3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3D1.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.Panel3D1.FloodType = VBLibrary.Threed.Constants_FloodType.FloodNone
        Me.Panel3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Panel3D1.Location = New System.Drawing.Point(95, 311)
        Me.Panel3D1.Name = "Panel3D1"
        Me.Panel3D1.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.PictureBackgroundCentered
        Me.Panel3D1.Size = New System.Drawing.Size(427, 21)
        Me.Panel3D1.TabIndex = 31
        Me.Panel3D1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Panel3D1.Visible = False
        '
        'pnlgera
        '
        Me.pnlgera.BackColor = System.Drawing.SystemColors.Control
        Me.pnlgera.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.pnlgera.Controls.Add(Me.picPrincipal)
        Me.pnlgera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlgera.ForeColor = System.Drawing.SystemColors.Control
        Me.pnlgera.Location = New System.Drawing.Point(15, 81)
        Me.pnlgera.Name = "pnlgera"
        Me.pnlgera.Size = New System.Drawing.Size(611, 221)
        Me.pnlgera.TabIndex = 51
        Me.pnlgera.Visible = False
        '
        'picPrincipal
        '
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage0)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage1)
        Me.picPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal.ItemSize = New System.Drawing.Size(62, 20)
        Me.picPrincipal.Location = New System.Drawing.Point(6, 6)
        Me.picPrincipal.Multiline = True
        Me.picPrincipal.Name = "picPrincipal"
        Me.picPrincipal.SelectedIndex = 0
        Me.picPrincipal.ShowToolTips = True
        Me.picPrincipal.Size = New System.Drawing.Size(602, 209)
        Me.picPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picPrincipal.Tab = CType(0, Short)
        Me.picPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picPrincipal.TabIndex = 52
        Me.picPrincipal.TabMaxWidth = 0!
        Me.picPrincipal.TabStop = False
        '
        'picPrincipal_TabPage0
        '
        Me.picPrincipal_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage0.Controls.Add(Me.panPagina1)
        Me.picPrincipal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage0.Name = "picPrincipal_TabPage0"
        Me.picPrincipal_TabPage0.Size = New System.Drawing.Size(594, 181)
        Me.picPrincipal_TabPage0.TabIndex = 0
        Me.picPrincipal_TabPage0.Text = "Dados Gerais"
        '
        'panPagina1
        '
        Me.panPagina1.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina1.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.panPagina1.Controls.Add(Me.FrmGeraArquivoPasep)
        Me.panPagina1.Controls.Add(Me.FrmGeraArquivoPis)
        Me.panPagina1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina1.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina1.Location = New System.Drawing.Point(4, 4)
        Me.panPagina1.Name = "panPagina1"
        Me.panPagina1.Size = New System.Drawing.Size(591, 176)
        Me.panPagina1.TabIndex = 38
        '
        'FrmGeraArquivoPasep
        '
        Me.FrmGeraArquivoPasep.BackColor = System.Drawing.SystemColors.Control
        Me.FrmGeraArquivoPasep.Controls.Add(Me.ocxTabAssist1)
        Me.FrmGeraArquivoPasep.Controls.Add(Me.txtDgContaLancto)
        Me.FrmGeraArquivoPasep.Controls.Add(Me.txtCdContaLancto)
        Me.FrmGeraArquivoPasep.Controls.Add(Me.txtDgAgenciaLancto)
        Me.FrmGeraArquivoPasep.Controls.Add(Me.txtCdAgenciaLancto)
        Me.FrmGeraArquivoPasep.Controls.Add(Me.cboInForma)
        Me.FrmGeraArquivoPasep.Controls.Add(Me.txtNrContaTN)
        Me.FrmGeraArquivoPasep.Controls.Add(Me.txtDigitoAgenciaControle)
        Me.FrmGeraArquivoPasep.Controls.Add(Me.txtNrAgenciaControle)
        Me.FrmGeraArquivoPasep.Controls.Add(Me.mskNrConvenio)
        Me.FrmGeraArquivoPasep.Controls.Add(Me.MskAnoReferencia)
        Me.FrmGeraArquivoPasep.Controls.Add(Me.MskDtPagamento)
        Me.FrmGeraArquivoPasep.Controls.Add(Me.MskSqRemessa)
        Me.FrmGeraArquivoPasep.Controls.Add(Me.Label6_002)
        Me.FrmGeraArquivoPasep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrmGeraArquivoPasep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrmGeraArquivoPasep.Location = New System.Drawing.Point(16, 10)
        Me.FrmGeraArquivoPasep.Name = "FrmGeraArquivoPasep"
        Me.FrmGeraArquivoPasep.Size = New System.Drawing.Size(571, 152)
        Me.FrmGeraArquivoPasep.TabIndex = 4
        Me.FrmGeraArquivoPasep.TabStop = False
        Me.FrmGeraArquivoPasep.Text = "PASEP"
        Me.FrmGeraArquivoPasep.Visible = False
        '
        'ocxTabAssist1
        '
        Me.ocxTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist1.Location = New System.Drawing.Point(284, 136)
        Me.ocxTabAssist1.Name = "ocxTabAssist1"
        Me.ocxTabAssist1.Size = New System.Drawing.Size(73, 13)
        Me.ocxTabAssist1.TabIndex = 16
        Me.ocxTabAssist1.TabObject = "picPrincipal"
        Me.ocxTabAssist1.TabPage = CType(0, Short)
        '
        'txtDgContaLancto
        '
        Me.txtDgContaLancto.Caption = "Dígito:"
        Me.txtDgContaLancto.ConsiderNullAsZero = False
        Me.txtDgContaLancto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDgContaLancto.KeyPreview = True
        Me.txtDgContaLancto.Location = New System.Drawing.Point(488, 92)
        Me.txtDgContaLancto.MaxLength = 1
        Me.txtDgContaLancto.Name = "txtDgContaLancto"
        Me.txtDgContaLancto.Size = New System.Drawing.Size(65, 20)
        Me.txtDgContaLancto.TabIndex = 15
        '
        'txtCdContaLancto
        '
        Me.txtCdContaLancto.Caption = "Código da Conta de Lançamento:"
        Me.txtCdContaLancto.ConsiderNullAsZero = False
        Me.txtCdContaLancto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdContaLancto.KeyPreview = True
        Me.txtCdContaLancto.Location = New System.Drawing.Point(221, 92)
        Me.txtCdContaLancto.MaxLength = 11
        Me.txtCdContaLancto.Name = "txtCdContaLancto"
        Me.txtCdContaLancto.Size = New System.Drawing.Size(258, 20)
        Me.txtCdContaLancto.TabIndex = 14
        '
        'txtDgAgenciaLancto
        '
        Me.txtDgAgenciaLancto.Caption = "Dígito:"
        Me.txtDgAgenciaLancto.ConsiderNullAsZero = False
        Me.txtDgAgenciaLancto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDgAgenciaLancto.KeyPreview = True
        Me.txtDgAgenciaLancto.Location = New System.Drawing.Point(447, 66)
        Me.txtDgAgenciaLancto.MaxLength = 1
        Me.txtDgAgenciaLancto.Name = "txtDgAgenciaLancto"
        Me.txtDgAgenciaLancto.Size = New System.Drawing.Size(65, 20)
        Me.txtDgAgenciaLancto.TabIndex = 13
        '
        'txtCdAgenciaLancto
        '
        Me.txtCdAgenciaLancto.Caption = "Código da Agência de Lançamento:"
        Me.txtCdAgenciaLancto.ConsiderNullAsZero = False
        Me.txtCdAgenciaLancto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdAgenciaLancto.KeyPreview = True
        Me.txtCdAgenciaLancto.Location = New System.Drawing.Point(209, 66)
        Me.txtCdAgenciaLancto.MaxLength = 4
        Me.txtCdAgenciaLancto.Name = "txtCdAgenciaLancto"
        Me.txtCdAgenciaLancto.Size = New System.Drawing.Size(231, 20)
        Me.txtCdAgenciaLancto.TabIndex = 12
        '
        'cboInForma
        '
        Me.cboInForma.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInForma.Location = New System.Drawing.Point(389, 16)
        Me.cboInForma.Name = "cboInForma"
        Me.cboInForma.Size = New System.Drawing.Size(176, 21)
        Me.cboInForma.Style = VBLibrary.VBRUN.ComboBoxConstants.VB6CBSimpleCombo
        Me.cboInForma.TabIndex = 10
        '
        'txtNrContaTN
        '
        Me.txtNrContaTN.Caption = "Código da Conta Única TN:"
        Me.txtNrContaTN.ConsiderNullAsZero = False
        Me.txtNrContaTN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrContaTN.KeyPreview = True
        Me.txtNrContaTN.Location = New System.Drawing.Point(249, 41)
        Me.txtNrContaTN.MaxLength = 14
        Me.txtNrContaTN.Name = "txtNrContaTN"
        Me.txtNrContaTN.Size = New System.Drawing.Size(255, 20)
        Me.txtNrContaTN.TabIndex = 11
        '
        'txtDigitoAgenciaControle
        '
        Me.txtDigitoAgenciaControle.Caption = "Dígito:"
        Me.txtDigitoAgenciaControle.ConsiderNullAsZero = False
        Me.txtDigitoAgenciaControle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDigitoAgenciaControle.KeyPreview = True
        Me.txtDigitoAgenciaControle.Location = New System.Drawing.Point(180, 118)
        Me.txtDigitoAgenciaControle.MaxLength = 1
        Me.txtDigitoAgenciaControle.Name = "txtDigitoAgenciaControle"
        Me.txtDigitoAgenciaControle.Size = New System.Drawing.Size(65, 20)
        Me.txtDigitoAgenciaControle.TabIndex = 9
        '
        'txtNrAgenciaControle
        '
        Me.txtNrAgenciaControle.Caption = "Agência de Controle:"
        Me.txtNrAgenciaControle.ConsiderNullAsZero = False
        Me.txtNrAgenciaControle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrAgenciaControle.KeyPreview = True
        Me.txtNrAgenciaControle.Location = New System.Drawing.Point(13, 118)
        Me.txtNrAgenciaControle.MaxLength = 4
        Me.txtNrAgenciaControle.Name = "txtNrAgenciaControle"
        Me.txtNrAgenciaControle.Size = New System.Drawing.Size(159, 20)
        Me.txtNrAgenciaControle.TabIndex = 8
        '
        'mskNrConvenio
        '
        Me.mskNrConvenio.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskNrConvenio.Caption = "Número do Convênio:"
        Me.mskNrConvenio.ConsiderNullAsZero = False
        Me.mskNrConvenio.DataType = SUControls.SUMaskDataType.sudtInteger
        Me.mskNrConvenio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrConvenio.KeyPreview = True
        Me.mskNrConvenio.Location = New System.Drawing.Point(9, 66)
        Me.mskNrConvenio.Mask = "######0"
        Me.mskNrConvenio.Name = "mskNrConvenio"
        Me.mskNrConvenio.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.mskNrConvenio.Size = New System.Drawing.Size(175, 20)
        Me.mskNrConvenio.TabIndex = 6
        '
        'MskAnoReferencia
        '
        Me.MskAnoReferencia.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.MskAnoReferencia.Caption = "Ano de Referência:"
        Me.MskAnoReferencia.ConsiderNullAsZero = False
        Me.MskAnoReferencia.DataType = SUControls.SUMaskDataType.sudtDateYear
        Me.MskAnoReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskAnoReferencia.KeyPreview = True
        Me.MskAnoReferencia.Location = New System.Drawing.Point(21, 16)
        Me.MskAnoReferencia.Mask = "YYYY"
        Me.MskAnoReferencia.Name = "MskAnoReferencia"
        Me.MskAnoReferencia.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.MskAnoReferencia.Size = New System.Drawing.Size(139, 20)
        Me.MskAnoReferencia.TabIndex = 4
        '
        'MskDtPagamento
        '
        Me.MskDtPagamento.Caption = "Data de Pagamento:"
        Me.MskDtPagamento.ConsiderNullAsZero = False
        Me.MskDtPagamento.DataType = SUControls.SUMaskDataType.sudtDateYear
        Me.MskDtPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtPagamento.HelpButton = True
        Me.MskDtPagamento.KeyPreview = True
        Me.MskDtPagamento.Location = New System.Drawing.Point(13, 41)
        Me.MskDtPagamento.Mask = "DD/MM/YYYY"
        Me.MskDtPagamento.Name = "MskDtPagamento"
        Me.MskDtPagamento.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.MskDtPagamento.Size = New System.Drawing.Size(208, 20)
        Me.MskDtPagamento.TabIndex = 5
        Me.MskDtPagamento.Version = SUControls.SUMaskButton.subcCalendario
        '
        'MskSqRemessa
        '
        Me.MskSqRemessa.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.MskSqRemessa.Caption = "Sequência da Remessa:"
        Me.MskSqRemessa.ConsiderNullAsZero = False
        Me.MskSqRemessa.DataType = SUControls.SUMaskDataType.sudtInteger
        Me.MskSqRemessa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskSqRemessa.KeyPreview = True
        Me.MskSqRemessa.Location = New System.Drawing.Point(-3, 92)
        Me.MskSqRemessa.Mask = "######0"
        Me.MskSqRemessa.Name = "MskSqRemessa"
        Me.MskSqRemessa.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.MskSqRemessa.Size = New System.Drawing.Size(187, 20)
        Me.MskSqRemessa.TabIndex = 7
        '
        'Label6_002
        '
        Me.Label6_002.BackColor = System.Drawing.SystemColors.Control
        Me.Label6_002.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label6_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6_002.Location = New System.Drawing.Point(242, 18)
        Me.Label6_002.Name = "Label6_002"
        Me.Label6_002.Size = New System.Drawing.Size(145, 13)
        Me.Label6_002.TabIndex = 36
        Me.Label6_002.Text = "Forma de Repasse:"
        Me.Label6_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FrmGeraArquivoPis
        '
        Me.FrmGeraArquivoPis.BackColor = System.Drawing.SystemColors.Control
        Me.FrmGeraArquivoPis.Controls.Add(Me.mskcdAgencia)
        Me.FrmGeraArquivoPis.Controls.Add(Me.mskcdBanco)
        Me.FrmGeraArquivoPis.Controls.Add(Me.MskCdAgenciaAlternativa)
        Me.FrmGeraArquivoPis.Controls.Add(Me.MskCdBancoAlternativo)
        Me.FrmGeraArquivoPis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrmGeraArquivoPis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrmGeraArquivoPis.Location = New System.Drawing.Point(16, 12)
        Me.FrmGeraArquivoPis.Name = "FrmGeraArquivoPis"
        Me.FrmGeraArquivoPis.Size = New System.Drawing.Size(566, 153)
        Me.FrmGeraArquivoPis.TabIndex = 22
        Me.FrmGeraArquivoPis.TabStop = False
        Me.FrmGeraArquivoPis.Text = "PIS"
        '
        'mskcdAgencia
        '
        Me.mskcdAgencia.Caption = "Agência Pagadora:"
        Me.mskcdAgencia.ConsiderNullAsZero = False
        Me.mskcdAgencia.DataType = SUControls.SUMaskDataType.sudtInteger
        Me.mskcdAgencia.DescriptionLength = 30
        Me.mskcdAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAgencia.HelpButton = True
        Me.mskcdAgencia.KeyPreview = True
        Me.mskcdAgencia.Location = New System.Drawing.Point(21, 32)
        Me.mskcdAgencia.Mask = "####"
        Me.mskcdAgencia.Name = "mskcdAgencia"
        Me.mskcdAgencia.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.mskcdAgencia.Size = New System.Drawing.Size(495, 20)
        Me.mskcdAgencia.TabIndex = 23
        '
        'mskcdBanco
        '
        Me.mskcdBanco.Caption = "Banco Pagador:"
        Me.mskcdBanco.ConsiderNullAsZero = False
        Me.mskcdBanco.DataType = SUControls.SUMaskDataType.sudtInteger
        Me.mskcdBanco.DescriptionLength = 30
        Me.mskcdBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdBanco.HelpButton = True
        Me.mskcdBanco.KeyPreview = True
        Me.mskcdBanco.Location = New System.Drawing.Point(34, 10)
        Me.mskcdBanco.Mask = "#"
        Me.mskcdBanco.Name = "mskcdBanco"
        Me.mskcdBanco.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.mskcdBanco.Size = New System.Drawing.Size(469, 20)
        Me.mskcdBanco.TabIndex = 22
        '
        'MskCdAgenciaAlternativa
        '
        Me.MskCdAgenciaAlternativa.Caption = "Agência Alternativa:"
        Me.MskCdAgenciaAlternativa.ConsiderNullAsZero = False
        Me.MskCdAgenciaAlternativa.DataType = SUControls.SUMaskDataType.sudtInteger
        Me.MskCdAgenciaAlternativa.DescriptionLength = 30
        Me.MskCdAgenciaAlternativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdAgenciaAlternativa.HelpButton = True
        Me.MskCdAgenciaAlternativa.KeyPreview = True
        Me.MskCdAgenciaAlternativa.Location = New System.Drawing.Point(18, 76)
        Me.MskCdAgenciaAlternativa.Mask = "####"
        Me.MskCdAgenciaAlternativa.Name = "MskCdAgenciaAlternativa"
        Me.MskCdAgenciaAlternativa.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.MskCdAgenciaAlternativa.Size = New System.Drawing.Size(495, 20)
        Me.MskCdAgenciaAlternativa.TabIndex = 25
        '
        'MskCdBancoAlternativo
        '
        Me.MskCdBancoAlternativo.Caption = "Banco Alternativo:"
        Me.MskCdBancoAlternativo.ConsiderNullAsZero = False
        Me.MskCdBancoAlternativo.DataType = SUControls.SUMaskDataType.sudtInteger
        Me.MskCdBancoAlternativo.DescriptionLength = 30
        Me.MskCdBancoAlternativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdBancoAlternativo.HelpButton = True
        Me.MskCdBancoAlternativo.KeyPreview = True
        Me.MskCdBancoAlternativo.Location = New System.Drawing.Point(26, 54)
        Me.MskCdBancoAlternativo.Mask = "#"
        Me.MskCdBancoAlternativo.Name = "MskCdBancoAlternativo"
        Me.MskCdBancoAlternativo.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.MskCdBancoAlternativo.Size = New System.Drawing.Size(478, 20)
        Me.MskCdBancoAlternativo.TabIndex = 24
        '
        'picPrincipal_TabPage1
        '
        Me.picPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage1.Controls.Add(Me.panPagina2)
        Me.picPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage1.Name = "picPrincipal_TabPage1"
        Me.picPrincipal_TabPage1.Size = New System.Drawing.Size(594, 181)
        Me.picPrincipal_TabPage1.TabIndex = 1
        Me.picPrincipal_TabPage1.Text = "Seleciona"
        '
        'panPagina2
        '
        Me.panPagina2.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina2.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.panPagina2.Controls.Add(Me.cboInGeralEspecifico)
        Me.panPagina2.Controls.Add(Me.MskCdFilial)
        Me.panPagina2.Controls.Add(Me.txtNMArquivoIntegracao)
        Me.panPagina2.Controls.Add(Me.TxtNmArquivoFisico)
        Me.panPagina2.Controls.Add(Me.lblComum_004)
        Me.panPagina2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina2.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina2.Location = New System.Drawing.Point(4, 4)
        Me.panPagina2.Name = "panPagina2"
        Me.panPagina2.Size = New System.Drawing.Size(593, 176)
        Me.panPagina2.TabIndex = 17
        '
        'cboInGeralEspecifico
        '
        Me.cboInGeralEspecifico.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInGeralEspecifico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInGeralEspecifico.Location = New System.Drawing.Point(182, 19)
        Me.cboInGeralEspecifico.Name = "cboInGeralEspecifico"
        Me.cboInGeralEspecifico.Size = New System.Drawing.Size(135, 21)
        Me.cboInGeralEspecifico.Style = VBLibrary.VBRUN.ComboBoxConstants.VB6CBSimpleCombo
        Me.cboInGeralEspecifico.TabIndex = 17
        '
        'MskCdFilial
        '
        Me.MskCdFilial.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.MskCdFilial.Caption = "Filial:"
        Me.MskCdFilial.ConsiderNullAsZero = False
        Me.MskCdFilial.DataType = SUControls.SUMaskDataType.sudtInteger
        Me.MskCdFilial.DescriptionLength = 27
        Me.MskCdFilial.Enabled = False
        Me.MskCdFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdFilial.HelpButton = True
        Me.MskCdFilial.KeyPreview = True
        Me.MskCdFilial.Location = New System.Drawing.Point(150, 85)
        Me.MskCdFilial.Mask = "###0"
        Me.MskCdFilial.Name = "MskCdFilial"
        Me.MskCdFilial.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.MskCdFilial.Size = New System.Drawing.Size(394, 20)
        Me.MskCdFilial.TabIndex = 19
        '
        'txtNMArquivoIntegracao
        '
        Me.txtNMArquivoIntegracao.Caption = "Destino do Arquivo:"
        Me.txtNMArquivoIntegracao.ConsiderNullAsZero = False
        Me.txtNMArquivoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivoIntegracao.HelpButton = True
        Me.txtNMArquivoIntegracao.KeyPreview = True
        Me.txtNMArquivoIntegracao.Location = New System.Drawing.Point(78, 114)
        Me.txtNMArquivoIntegracao.MaxLength = 32767
        Me.txtNMArquivoIntegracao.Name = "txtNMArquivoIntegracao"
        Me.txtNMArquivoIntegracao.Size = New System.Drawing.Size(502, 20)
        Me.txtNMArquivoIntegracao.TabIndex = 20
        '
        'TxtNmArquivoFisico
        '
        Me.TxtNmArquivoFisico.Caption = "Nome do Arquivo a gerar:"
        Me.TxtNmArquivoFisico.ConsiderNullAsZero = False
        Me.TxtNmArquivoFisico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNmArquivoFisico.KeyPreview = True
        Me.TxtNmArquivoFisico.Location = New System.Drawing.Point(50, 54)
        Me.TxtNmArquivoFisico.MaxLength = 7
        Me.TxtNmArquivoFisico.Name = "TxtNmArquivoFisico"
        Me.TxtNmArquivoFisico.Size = New System.Drawing.Size(194, 20)
        Me.TxtNmArquivoFisico.TabIndex = 18
        Me.TxtNmArquivoFisico.Text = "FPSF900"
        '
        'lblComum_004
        '
        Me.lblComum_004.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_004.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lblComum_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_004.Location = New System.Drawing.Point(100, 22)
        Me.lblComum_004.Name = "lblComum_004"
        Me.lblComum_004.Size = New System.Drawing.Size(79, 19)
        Me.lblComum_004.TabIndex = 67
        Me.lblComum_004.Text = "Abrangência:"
        Me.lblComum_004.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.OptInOpcaoCopiar)
        Me.Frame3D2.Controls.Add(Me.OptinopcaoGerar)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(290, 41)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(331, 35)
        Me.Frame3D2.TabIndex = 2
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Opção"
        '
        'OptInOpcaoCopiar
        '
        Me.OptInOpcaoCopiar.BackColor = System.Drawing.SystemColors.Control
        Me.OptInOpcaoCopiar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInOpcaoCopiar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInOpcaoCopiar.Location = New System.Drawing.Point(170, 10)
        Me.OptInOpcaoCopiar.Name = "OptInOpcaoCopiar"
        Me.OptInOpcaoCopiar.Size = New System.Drawing.Size(163, 18)
        Me.OptInOpcaoCopiar.TabIndex = 3
        Me.OptInOpcaoCopiar.Text = "Co&piar Arquivo Gerado"
        Me.OptInOpcaoCopiar.UseVisualStyleBackColor = False
        '
        'OptinopcaoGerar
        '
        Me.OptinopcaoGerar.BackColor = System.Drawing.SystemColors.Control
        Me.OptinopcaoGerar.Checked = True
        Me.OptinopcaoGerar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptinopcaoGerar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptinopcaoGerar.Location = New System.Drawing.Point(56, 10)
        Me.OptinopcaoGerar.Name = "OptinopcaoGerar"
        Me.OptinopcaoGerar.Size = New System.Drawing.Size(117, 19)
        Me.OptinopcaoGerar.TabIndex = 2
        Me.OptinopcaoGerar.TabStop = True
        Me.OptinopcaoGerar.Text = "Ge&rar Arquivo"
        Me.OptinopcaoGerar.UseVisualStyleBackColor = False
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.OptInselecionaPasep)
        Me.Frame3D1.Controls.Add(Me.OptInSelecionaPis)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(15, 41)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(266, 35)
        Me.Frame3D1.TabIndex = 0
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Seleção"
        '
        'OptInselecionaPasep
        '
        Me.OptInselecionaPasep.BackColor = System.Drawing.SystemColors.Control
        Me.OptInselecionaPasep.Checked = True
        Me.OptInselecionaPasep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInselecionaPasep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInselecionaPasep.Location = New System.Drawing.Point(65, 10)
        Me.OptInselecionaPasep.Name = "OptInselecionaPasep"
        Me.OptInselecionaPasep.Size = New System.Drawing.Size(79, 19)
        Me.OptInselecionaPasep.TabIndex = 0
        Me.OptInselecionaPasep.TabStop = True
        Me.OptInselecionaPasep.Text = "PAS&EP"
        Me.OptInselecionaPasep.UseVisualStyleBackColor = False
        '
        'OptInSelecionaPis
        '
        Me.OptInSelecionaPis.BackColor = System.Drawing.SystemColors.Control
        Me.OptInSelecionaPis.Enabled = False
        Me.OptInSelecionaPis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInSelecionaPis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInSelecionaPis.Location = New System.Drawing.Point(170, 10)
        Me.OptInSelecionaPis.Name = "OptInSelecionaPis"
        Me.OptInSelecionaPis.Size = New System.Drawing.Size(73, 18)
        Me.OptInSelecionaPis.TabIndex = 1
        Me.OptInSelecionaPis.Text = "P&IS"
        Me.OptInSelecionaPis.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.VB6PicVScroll
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Gera"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(635, 39)
        Me.sbbButtonBar.TabIndex = 21
        '
        'MskDtNumerica
        '
        Me.MskDtNumerica.ConsiderNullAsZero = False
        Me.MskDtNumerica.DataType = SUControls.SUMaskDataType.sudtDateYear
        Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtNumerica.KeyPreview = True
        Me.MskDtNumerica.Location = New System.Drawing.Point(526, 246)
        Me.MskDtNumerica.Mask = "DD/MM/YYYY"
        Me.MskDtNumerica.Name = "MskDtNumerica"
        Me.MskDtNumerica.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
        Me.MskDtNumerica.Size = New System.Drawing.Size(81, 20)
        Me.MskDtNumerica.TabIndex = 43
        Me.MskDtNumerica.Visible = False
        '
        'cmd
        '
        Me.cmd.ColorDialog = Nothing
        Me.cmd.FontDialog = Nothing
        Me.cmd.FontSize = 8
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.OpenFileDialog = Nothing
        Me.cmd.ParentForm = Me
        Me.cmd.PrintDialog = Nothing
        Me.cmd.SaveFileDialog = Nothing
        '
        'pnlcopia
        '
        Me.pnlcopia.BackColor = System.Drawing.SystemColors.Control
        Me.pnlcopia.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.pnlcopia.Controls.Add(Me.Drive2)
        Me.pnlcopia.Controls.Add(Me.Drive1)
        Me.pnlcopia.Controls.Add(Me.Dir1)
        Me.pnlcopia.Controls.Add(Me.File1)
        Me.pnlcopia.Controls.Add(Me.TxtNmArquivo)
        Me.pnlcopia.Controls.Add(Me.Label1_006)
        Me.pnlcopia.Controls.Add(Me.Label1_004)
        Me.pnlcopia.Controls.Add(Me.Label3)
        Me.pnlcopia.Controls.Add(Me.Label4)
        Me.pnlcopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlcopia.ForeColor = System.Drawing.SystemColors.Control
        Me.pnlcopia.Location = New System.Drawing.Point(104, 120)
        Me.pnlcopia.Name = "pnlcopia"
        Me.pnlcopia.Size = New System.Drawing.Size(611, 221)
        Me.pnlcopia.TabIndex = 26
        Me.pnlcopia.Visible = False
        '
        'Drive2
        '
        Me.Drive2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Drive2.Location = New System.Drawing.Point(339, 178)
        Me.Drive2.Name = "Drive2"
        Me.Drive2.Size = New System.Drawing.Size(229, 21)
        Me.Drive2.TabIndex = 30
        '
        'Drive1
        '
        Me.Drive1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Drive1.Location = New System.Drawing.Point(25, 177)
        Me.Drive1.Name = "Drive1"
        Me.Drive1.Size = New System.Drawing.Size(229, 21)
        Me.Drive1.TabIndex = 26
        '
        'Dir1
        '
        Me.Dir1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dir1.Location = New System.Drawing.Point(26, 40)
        Me.Dir1.Name = "Dir1"
        Me.Dir1.Size = New System.Drawing.Size(227, 96)
        Me.Dir1.TabIndex = 27
        '
        'File1
        '
        Me.File1.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.File1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.File1.Location = New System.Drawing.Point(363, 39)
        Me.File1.Name = "File1"
        Me.File1.Pattern = "fpsf900.TXT"
        Me.File1.Size = New System.Drawing.Size(229, 93)
        Me.File1.TabIndex = 29
        '
        'TxtNmArquivo
        '
        Me.TxtNmArquivo.Caption = "Nome do Arquivo:"
        Me.TxtNmArquivo.ConsiderNullAsZero = False
        Me.TxtNmArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNmArquivo.KeyPreview = True
        Me.TxtNmArquivo.Location = New System.Drawing.Point(340, 13)
        Me.TxtNmArquivo.MaxLength = 32767
        Me.TxtNmArquivo.Name = "TxtNmArquivo"
        Me.TxtNmArquivo.Size = New System.Drawing.Size(252, 20)
        Me.TxtNmArquivo.TabIndex = 28
        Me.TxtNmArquivo.TabStop = False
        '
        'Label1_006
        '
        Me.Label1_006.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_006.Location = New System.Drawing.Point(339, 160)
        Me.Label1_006.Name = "Label1_006"
        Me.Label1_006.Size = New System.Drawing.Size(101, 13)
        Me.Label1_006.TabIndex = 46
        Me.Label1_006.Text = "Unidade Destino:"
        '
        'Label1_004
        '
        Me.Label1_004.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_004.Location = New System.Drawing.Point(25, 160)
        Me.Label1_004.Name = "Label1_004"
        Me.Label1_004.Size = New System.Drawing.Size(101, 13)
        Me.Label1_004.TabIndex = 50
        Me.Label1_004.Text = "Unidade Origem:"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(25, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 48
        Me.Label3.Text = "Pastas:"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(70, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(199, 15)
        Me.Label4.TabIndex = 47
        Me.Label4.Text = "Pastas:"
        '
        'frmCredenciamentoPisPasep
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(635, 336)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.Panel3D1)
        Me.Controls.Add(Me.pnlgera)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.MskDtNumerica)
        Me.Controls.Add(Me.pnlcopia)
        Me.HelpContextID = 132000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(191, 441)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCredenciamentoPisPasep"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Credenciamento PASEP"
        CType(Me.pnlgera, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlgera.ResumeLayout(False)
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal.ResumeLayout(False)
        Me.picPrincipal_TabPage0.ResumeLayout(False)
        CType(Me.panPagina1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina1.ResumeLayout(False)
        Me.FrmGeraArquivoPasep.ResumeLayout(False)
        CType(Me.txtDgContaLancto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdContaLancto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDgAgenciaLancto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdAgenciaLancto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrContaTN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDigitoAgenciaControle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrAgenciaControle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrConvenio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskAnoReferencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtPagamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskSqRemessa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrmGeraArquivoPis.ResumeLayout(False)
        CType(Me.mskcdAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdBanco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdAgenciaAlternativa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdBancoAlternativo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage1.ResumeLayout(False)
        CType(Me.panPagina2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina2.ResumeLayout(False)
        CType(Me.MskCdFilial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNMArquivoIntegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtNmArquivoFisico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlcopia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlcopia.ResumeLayout(False)
        CType(Me.Drive2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Drive1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dir1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.File1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtNmArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdCancelar As SUControls.SUCommandButton
    Public WithEvents Panel3D1 As SUControls.SUSSPanel
    Public WithEvents pnlgera As SUControls.SUPictureBox
    Public WithEvents picPrincipal As SUControls.SUTab
    Public WithEvents picPrincipal_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents panPagina1 As SUControls.SUPictureBox
    Public WithEvents FrmGeraArquivoPasep As SUControls.SUFrame
    Public WithEvents ocxTabAssist1 As SUControls.SUTabAssist
    Public WithEvents txtDgContaLancto As SUControls.SUMask
    Public WithEvents txtCdContaLancto As SUControls.SUMask
    Public WithEvents txtDgAgenciaLancto As SUControls.SUMask
    Public WithEvents txtCdAgenciaLancto As SUControls.SUMask
    Public WithEvents cboInForma As SUControls.SUComboBox
    Public WithEvents txtNrContaTN As SUControls.SUMask
    Public WithEvents txtDigitoAgenciaControle As SUControls.SUMask
    Public WithEvents txtNrAgenciaControle As SUControls.SUMask
    Public WithEvents mskNrConvenio As SUControls.SUMask
    Public WithEvents MskAnoReferencia As SUControls.SUMask
    Public WithEvents MskDtPagamento As SUControls.SUMask
    Public WithEvents MskSqRemessa As SUControls.SUMask
    Public WithEvents Label6_002 As SUControls.SULabel
    Public WithEvents FrmGeraArquivoPis As SUControls.SUFrame
    Public WithEvents mskcdAgencia As SUControls.SUMask
    Public WithEvents mskcdBanco As SUControls.SUMask
    Public WithEvents MskCdAgenciaAlternativa As SUControls.SUMask
    Public WithEvents MskCdBancoAlternativo As SUControls.SUMask
    Public WithEvents picPrincipal_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents panPagina2 As SUControls.SUPictureBox
    Public WithEvents cboInGeralEspecifico As SUControls.SUComboBox
    Public WithEvents MskCdFilial As SUControls.SUMask
    Public WithEvents txtNMArquivoIntegracao As SUControls.SUMask
    Public WithEvents TxtNmArquivoFisico As SUControls.SUMask
    Public WithEvents lblComum_004 As SUControls.SULabel
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents OptInOpcaoCopiar As SUControls.SUOptionButton
    Public WithEvents OptinopcaoGerar As SUControls.SUOptionButton
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents OptInselecionaPasep As SUControls.SUOptionButton
    Public WithEvents OptInSelecionaPis As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents MskDtNumerica As SUControls.SUMask
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents pnlcopia As SUControls.SUPictureBox
    Public WithEvents Drive2 As SUControls.SUDriveListBox
    Public WithEvents Drive1 As SUControls.SUDriveListBox
    Public WithEvents Dir1 As SUControls.SUDirListBox
    Public WithEvents File1 As SUControls.SUFileListBox
    Public WithEvents TxtNmArquivo As SUControls.SUMask
    Public WithEvents Label1_006 As SUControls.SULabel
    Public WithEvents Label1_004 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
End Class
