Imports GP.Comum

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportacaoConv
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

    'Required by the Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Form Designer
    'It can be modified using the Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportacaoConv))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim TgrArquivoIntegracaoLayout1_Column1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim TgrArquivoIntegracaoLayout1_Column2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim TgrTabelaDBLayout1_Column1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim TgrTabelaDBLayout1_Column2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim TgrTabelaDBLayout1_Column3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim TgrTabelaDBLayout1_Column4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim TgrTabelaDBLayout1_Column5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.cboTabela = New SUControls.SUComboBox()
        Me.txtdsFormatacao = New SUControls.SUMask()
        Me.mskcdFormatacao = New SUControls.SUMask()
        Me.cmdPrimeiraFormatacao = New SUControls.SUFocusButton()
        Me.cmdProximaFormatacao = New SUControls.SUFocusButton()
        Me.cmdFormatacaoAnterior = New SUControls.SUFocusButton()
        Me.cmdUltimaFormatacao = New SUControls.SUFocusButton()
        Me.picPrincipal = New SUControls.SUTab()
        Me.picPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
        Me.Pagina1 = New SUControls.SUPictureBox()
        Me.fraOrigem = New SUControls.SUFrame()
        Me.ocxTabAssist1 = New SUControls.SUTabAssist()
        Me.ocxFrame1 = New SUControls.SUFrame()
        Me.cboFormatoDataO = New SUControls.SUComboBox()
        Me.chkAno4Digitos = New SUControls.SUCheckBox()
        Me.txtinDelimitadorData = New SUControls.SUMask()
        Me.lblComum_003 = New SUControls.SULabel()
        Me.txtSeparadorCampo = New SUControls.SUMask()
        Me.cboTipoFormatacao = New SUControls.SUComboBox()
        Me.txtNMArquivoIntegracao = New SUControls.SUMask()
        Me.chkNmCamposPrimeiraLinha = New SUControls.SUCheckBox()
        Me.lblComum_001 = New SUControls.SULabel()
        Me.picPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
        Me.Pagina2 = New SUControls.SUPictureBox()
        Me.tgrArquivoIntegracao = New SUControls.SUGrid()
        Me.tgrTabelaDB = New SUControls.SUGrid()
        Me.lblComum_006 = New SUControls.SULabel()
        Me.lblComum_007 = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.lblComum_005 = New SUControls.SULabel()
        CType(Me.txtdsFormatacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFormatacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal.SuspendLayout()
        Me.picPrincipal_TabPage0.SuspendLayout()
        CType(Me.Pagina1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pagina1.SuspendLayout()
        Me.fraOrigem.SuspendLayout()
        Me.ocxFrame1.SuspendLayout()
        CType(Me.txtinDelimitadorData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSeparadorCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNMArquivoIntegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage1.SuspendLayout()
        CType(Me.Pagina2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pagina2.SuspendLayout()
        CType(Me.tgrArquivoIntegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrTabelaDB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(551, 350)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 23
        Me.cmdCancelaProcesso.TabStop = False
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'cboTabela
        '
        Me.cboTabela.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTabela.Location = New System.Drawing.Point(52, 41)
        Me.cboTabela.Name = "cboTabela"
        Me.cboTabela.Size = New System.Drawing.Size(211, 21)
        Me.cboTabela.Style = Global.VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTabela.TabIndex = 0
        '
        'txtdsFormatacao
        '
        Me.txtdsFormatacao.Caption = "Descrição:"
        Me.txtdsFormatacao.ConsiderNullAsZero = False
        Me.txtdsFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsFormatacao.KeyPreview = True
        Me.txtdsFormatacao.Location = New System.Drawing.Point(190, 69)
        Me.txtdsFormatacao.MaxLength = 20
        Me.txtdsFormatacao.Name = "txtdsFormatacao"
        Me.txtdsFormatacao.Size = New System.Drawing.Size(433, 20)
        Me.txtdsFormatacao.TabIndex = 2
        '
        'mskcdFormatacao
        '
        Me.mskcdFormatacao.Caption = "Código:"
        Me.mskcdFormatacao.ConsiderNullAsZero = False
        Me.mskcdFormatacao.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFormatacao.HelpButton = True
        Me.mskcdFormatacao.KeyPreview = True
        Me.mskcdFormatacao.Location = New System.Drawing.Point(8, 69)
        Me.mskcdFormatacao.Mask = "###0"
        Me.mskcdFormatacao.Name = "mskcdFormatacao"
        Me.mskcdFormatacao.Scrollbars = SUControls.SUMaskScrollbars.vertical
        Me.mskcdFormatacao.Size = New System.Drawing.Size(106, 20)
        Me.mskcdFormatacao.TabIndex = 1
        '
        'cmdPrimeiraFormatacao
        '
        Me.cmdPrimeiraFormatacao.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiraFormatacao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiraFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiraFormatacao.Image = CType(resources.GetObject("cmdPrimeiraFormatacao.Image"), System.Drawing.Image)
        Me.cmdPrimeiraFormatacao.Location = New System.Drawing.Point(114, 69)
        Me.cmdPrimeiraFormatacao.Name = "cmdPrimeiraFormatacao"
        Me.cmdPrimeiraFormatacao.Picture = CType(resources.GetObject("cmdPrimeiraFormatacao.Picture"), System.Drawing.Image)
        Me.cmdPrimeiraFormatacao.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiraFormatacao.Style = Global.VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiraFormatacao.TabIndex = 10
        Me.cmdPrimeiraFormatacao.TabStop = False
        Me.cmdPrimeiraFormatacao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiraFormatacao.UseVisualStyleBackColor = False
        '
        'cmdProximaFormatacao
        '
        Me.cmdProximaFormatacao.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximaFormatacao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximaFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximaFormatacao.Image = CType(resources.GetObject("cmdProximaFormatacao.Image"), System.Drawing.Image)
        Me.cmdProximaFormatacao.Location = New System.Drawing.Point(148, 69)
        Me.cmdProximaFormatacao.Name = "cmdProximaFormatacao"
        Me.cmdProximaFormatacao.Picture = CType(resources.GetObject("cmdProximaFormatacao.Picture"), System.Drawing.Image)
        Me.cmdProximaFormatacao.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximaFormatacao.Style = Global.VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximaFormatacao.TabIndex = 11
        Me.cmdProximaFormatacao.TabStop = False
        Me.cmdProximaFormatacao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximaFormatacao.UseVisualStyleBackColor = False
        '
        'cmdFormatacaoAnterior
        '
        Me.cmdFormatacaoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFormatacaoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFormatacaoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFormatacaoAnterior.Image = CType(resources.GetObject("cmdFormatacaoAnterior.Image"), System.Drawing.Image)
        Me.cmdFormatacaoAnterior.Location = New System.Drawing.Point(131, 69)
        Me.cmdFormatacaoAnterior.Name = "cmdFormatacaoAnterior"
        Me.cmdFormatacaoAnterior.Picture = CType(resources.GetObject("cmdFormatacaoAnterior.Picture"), System.Drawing.Image)
        Me.cmdFormatacaoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFormatacaoAnterior.Style = Global.VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFormatacaoAnterior.TabIndex = 12
        Me.cmdFormatacaoAnterior.TabStop = False
        Me.cmdFormatacaoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFormatacaoAnterior.UseVisualStyleBackColor = False
        '
        'cmdUltimaFormatacao
        '
        Me.cmdUltimaFormatacao.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimaFormatacao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimaFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimaFormatacao.Image = CType(resources.GetObject("cmdUltimaFormatacao.Image"), System.Drawing.Image)
        Me.cmdUltimaFormatacao.Location = New System.Drawing.Point(165, 69)
        Me.cmdUltimaFormatacao.Name = "cmdUltimaFormatacao"
        Me.cmdUltimaFormatacao.Picture = CType(resources.GetObject("cmdUltimaFormatacao.Picture"), System.Drawing.Image)
        Me.cmdUltimaFormatacao.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimaFormatacao.Style = Global.VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimaFormatacao.TabIndex = 13
        Me.cmdUltimaFormatacao.TabStop = False
        Me.cmdUltimaFormatacao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimaFormatacao.UseVisualStyleBackColor = False
        '
        'picPrincipal
        '
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage0)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage1)
        Me.picPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal.ItemSize = New System.Drawing.Size(62, 20)
        Me.picPrincipal.Location = New System.Drawing.Point(4, 100)
        Me.picPrincipal.Multiline = True
        Me.picPrincipal.Name = "picPrincipal"
        Me.picPrincipal.SelectedIndex = 0
        Me.picPrincipal.ShowToolTips = True
        Me.picPrincipal.Size = New System.Drawing.Size(619, 245)
        Me.picPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picPrincipal.Tab = 0
        Me.picPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picPrincipal.TabIndex = 16
        Me.picPrincipal.TabMaxWidth = 0.0!
        Me.picPrincipal.TabStop = False
        '
        'picPrincipal_TabPage0
        '
        Me.picPrincipal_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage0.Controls.Add(Me.Pagina1)
        Me.picPrincipal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage0.Name = "picPrincipal_TabPage0"
        Me.picPrincipal_TabPage0.Size = New System.Drawing.Size(611, 217)
        Me.picPrincipal_TabPage0.TabIndex = 0
        Me.picPrincipal_TabPage0.Text = "Origem/Destino"
        '
        'Pagina1
        '
        Me.Pagina1.AutoRedraw = True
        Me.Pagina1.BackColor = System.Drawing.SystemColors.Control
        Me.Pagina1.BorderStyle = Global.VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Pagina1.Controls.Add(Me.fraOrigem)
        Me.Pagina1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pagina1.ForeColor = System.Drawing.SystemColors.Control
        Me.Pagina1.Location = New System.Drawing.Point(4, 4)
        Me.Pagina1.Name = "Pagina1"
        Me.Pagina1.Size = New System.Drawing.Size(603, 229)
        Me.Pagina1.TabIndex = 15
        Me.Pagina1.TabStop = False
        '
        'fraOrigem
        '
        Me.fraOrigem.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrigem.Controls.Add(Me.ocxTabAssist1)
        Me.fraOrigem.Controls.Add(Me.ocxFrame1)
        Me.fraOrigem.Controls.Add(Me.txtSeparadorCampo)
        Me.fraOrigem.Controls.Add(Me.cboTipoFormatacao)
        Me.fraOrigem.Controls.Add(Me.txtNMArquivoIntegracao)
        Me.fraOrigem.Controls.Add(Me.chkNmCamposPrimeiraLinha)
        Me.fraOrigem.Controls.Add(Me.lblComum_001)
        Me.fraOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrigem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrigem.Location = New System.Drawing.Point(17, 3)
        Me.fraOrigem.Name = "fraOrigem"
        Me.fraOrigem.Size = New System.Drawing.Size(567, 205)
        Me.fraOrigem.TabIndex = 3
        Me.fraOrigem.TabStop = False
        Me.fraOrigem.Text = "Origem das informações"
        '
        'ocxTabAssist1
        '
        Me.ocxTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist1.Location = New System.Drawing.Point(472, 180)
        Me.ocxTabAssist1.Name = "ocxTabAssist1"
        Me.ocxTabAssist1.Size = New System.Drawing.Size(73, 13)
        Me.ocxTabAssist1.TabIndex = 7
        Me.ocxTabAssist1.TabObject = "picPrincipal"
        Me.ocxTabAssist1.TabPage = CType(0, Short)
        '
        'ocxFrame1
        '
        Me.ocxFrame1.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFrame1.Controls.Add(Me.cboFormatoDataO)
        Me.ocxFrame1.Controls.Add(Me.chkAno4Digitos)
        Me.ocxFrame1.Controls.Add(Me.txtinDelimitadorData)
        Me.ocxFrame1.Controls.Add(Me.lblComum_003)
        Me.ocxFrame1.Enabled = False
        Me.ocxFrame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxFrame1.Location = New System.Drawing.Point(106, 100)
        Me.ocxFrame1.Name = "ocxFrame1"
        Me.ocxFrame1.Size = New System.Drawing.Size(335, 65)
        Me.ocxFrame1.TabIndex = 25
        Me.ocxFrame1.TabStop = False
        Me.ocxFrame1.Text = "Datas"
        '
        'cboFormatoDataO
        '
        Me.cboFormatoDataO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormatoDataO.Enabled = False
        Me.cboFormatoDataO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFormatoDataO.Location = New System.Drawing.Point(110, 10)
        Me.cboFormatoDataO.Name = "cboFormatoDataO"
        Me.cboFormatoDataO.Size = New System.Drawing.Size(59, 21)
        Me.cboFormatoDataO.Style = Global.VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboFormatoDataO.TabIndex = 28
        '
        'chkAno4Digitos
        '
        Me.chkAno4Digitos.BackColor = System.Drawing.SystemColors.Control
        Me.chkAno4Digitos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAno4Digitos.Checked = True
        Me.chkAno4Digitos.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAno4Digitos.Enabled = False
        Me.chkAno4Digitos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAno4Digitos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAno4Digitos.Location = New System.Drawing.Point(178, 14)
        Me.chkAno4Digitos.Name = "chkAno4Digitos"
        Me.chkAno4Digitos.Size = New System.Drawing.Size(143, 18)
        Me.chkAno4Digitos.TabIndex = 27
        Me.chkAno4Digitos.Text = "A&no com quatro dígitos:"
        Me.chkAno4Digitos.UseVisualStyleBackColor = False
        '
        'txtinDelimitadorData
        '
        Me.txtinDelimitadorData.Caption = "Separador de Data:"
        Me.txtinDelimitadorData.ConsiderNullAsZero = False
        Me.txtinDelimitadorData.Enabled = False
        Me.txtinDelimitadorData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtinDelimitadorData.KeyPreview = True
        Me.txtinDelimitadorData.Location = New System.Drawing.Point(6, 38)
        Me.txtinDelimitadorData.MaxLength = 1
        Me.txtinDelimitadorData.Name = "txtinDelimitadorData"
        Me.txtinDelimitadorData.Size = New System.Drawing.Size(125, 20)
        Me.txtinDelimitadorData.TabIndex = 26
        '
        'lblComum_003
        '
        Me.lblComum_003.AutoSize = True
        Me.lblComum_003.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_003.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum_003.Enabled = False
        Me.lblComum_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_003.Location = New System.Drawing.Point(20, 16)
        Me.lblComum_003.Name = "lblComum_003"
        Me.lblComum_003.Size = New System.Drawing.Size(89, 13)
        Me.lblComum_003.TabIndex = 29
        Me.lblComum_003.Text = "Formato de Data:"
        Me.lblComum_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtSeparadorCampo
        '
        Me.txtSeparadorCampo.Caption = "Delimitador de Campo:"
        Me.txtSeparadorCampo.ConsiderNullAsZero = False
        Me.txtSeparadorCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSeparadorCampo.KeyPreview = True
        Me.txtSeparadorCampo.Location = New System.Drawing.Point(103, 71)
        Me.txtSeparadorCampo.MaxLength = 3
        Me.txtSeparadorCampo.Name = "txtSeparadorCampo"
        Me.txtSeparadorCampo.Size = New System.Drawing.Size(172, 20)
        Me.txtSeparadorCampo.TabIndex = 5
        '
        'cboTipoFormatacao
        '
        Me.cboTipoFormatacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoFormatacao.Location = New System.Drawing.Point(219, 46)
        Me.cboTipoFormatacao.Name = "cboTipoFormatacao"
        Me.cboTipoFormatacao.Size = New System.Drawing.Size(205, 21)
        Me.cboTipoFormatacao.Style = Global.VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoFormatacao.TabIndex = 4
        '
        'txtNMArquivoIntegracao
        '
        Me.txtNMArquivoIntegracao.Caption = "Nome do Arquivo:"
        Me.txtNMArquivoIntegracao.ConsiderNullAsZero = False
        Me.txtNMArquivoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivoIntegracao.HelpButton = True
        Me.txtNMArquivoIntegracao.KeyPreview = True
        Me.txtNMArquivoIntegracao.Location = New System.Drawing.Point(123, 20)
        Me.txtNMArquivoIntegracao.MaxLength = 32767
        Me.txtNMArquivoIntegracao.Name = "txtNMArquivoIntegracao"
        Me.txtNMArquivoIntegracao.Size = New System.Drawing.Size(300, 20)
        Me.txtNMArquivoIntegracao.TabIndex = 3
        '
        'chkNmCamposPrimeiraLinha
        '
        Me.chkNmCamposPrimeiraLinha.BackColor = System.Drawing.SystemColors.Control
        Me.chkNmCamposPrimeiraLinha.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNmCamposPrimeiraLinha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNmCamposPrimeiraLinha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNmCamposPrimeiraLinha.Location = New System.Drawing.Point(163, 177)
        Me.chkNmCamposPrimeiraLinha.Name = "chkNmCamposPrimeiraLinha"
        Me.chkNmCamposPrimeiraLinha.Size = New System.Drawing.Size(268, 18)
        Me.chkNmCamposPrimeiraLinha.TabIndex = 6
        Me.chkNmCamposPrimeiraLinha.Text = "&Primeira linha contém os nomes dos campos:"
        Me.chkNmCamposPrimeiraLinha.UseVisualStyleBackColor = False
        '
        'lblComum_001
        '
        Me.lblComum_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_001.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_001.Location = New System.Drawing.Point(106, 48)
        Me.lblComum_001.Name = "lblComum_001"
        Me.lblComum_001.Size = New System.Drawing.Size(109, 17)
        Me.lblComum_001.TabIndex = 18
        Me.lblComum_001.Text = "Tipo de Formatação:"
        Me.lblComum_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picPrincipal_TabPage1
        '
        Me.picPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage1.Controls.Add(Me.Pagina2)
        Me.picPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage1.Name = "picPrincipal_TabPage1"
        Me.picPrincipal_TabPage1.Size = New System.Drawing.Size(611, 217)
        Me.picPrincipal_TabPage1.TabIndex = 1
        Me.picPrincipal_TabPage1.Text = "Campos da Tabela"
        '
        'Pagina2
        '
        Me.Pagina2.AutoRedraw = True
        Me.Pagina2.BackColor = System.Drawing.SystemColors.Control
        Me.Pagina2.BorderStyle = Global.VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Pagina2.Controls.Add(Me.tgrArquivoIntegracao)
        Me.Pagina2.Controls.Add(Me.tgrTabelaDB)
        Me.Pagina2.Controls.Add(Me.lblComum_006)
        Me.Pagina2.Controls.Add(Me.lblComum_007)
        Me.Pagina2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pagina2.ForeColor = System.Drawing.SystemColors.Control
        Me.Pagina2.Location = New System.Drawing.Point(4, 4)
        Me.Pagina2.Name = "Pagina2"
        Me.Pagina2.Size = New System.Drawing.Size(611, 235)
        Me.Pagina2.TabIndex = 8
        Me.Pagina2.TabStop = False
        '
        'tgrArquivoIntegracao
        '
        Me.tgrArquivoIntegracao.AutoRedraw = True
        Me.tgrArquivoIntegracao.DragIcon = CType(resources.GetObject("tgrArquivoIntegracao.DragIcon"), System.Drawing.Bitmap)
        Me.tgrArquivoIntegracao.FillStyle = Global.VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrArquivoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrArquivoIntegracao.KeyPreview = True
        TgrArquivoIntegracaoLayout1_Column1.Alignment = SUControls.SUGridAlignment.Left
        TgrArquivoIntegracaoLayout1_Column1.Header = "Nome do Campo"
        TgrArquivoIntegracaoLayout1_Column1.Length = 0
        TgrArquivoIntegracaoLayout1_Column1.Scrollbar = SUControls.SUGridScrollBar.[False]
        TgrArquivoIntegracaoLayout1_Column1.VListStyle = 0
        TgrArquivoIntegracaoLayout1_Column1.Width = 25
        TgrArquivoIntegracaoLayout1_Column1.ZeroIsValid = False
        TgrArquivoIntegracaoLayout1_Column2.Header = "Parte"
        TgrArquivoIntegracaoLayout1_Column2.Length = 3
        TgrArquivoIntegracaoLayout1_Column2.Scrollbar = SUControls.SUGridScrollBar.[False]
        TgrArquivoIntegracaoLayout1_Column2.VListStyle = 0
        TgrArquivoIntegracaoLayout1_Column2.Width = 5
        TgrArquivoIntegracaoLayout1_Column2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(TgrArquivoIntegracaoLayout1_Column1)
        SUGridLayout1.Columns.Add(TgrArquivoIntegracaoLayout1_Column2)
        Me.tgrArquivoIntegracao.Layouts.Add(SUGridLayout1)
        Me.tgrArquivoIntegracao.LineInsertType = SUControls.SUGridLineInsertType.[End]
        Me.tgrArquivoIntegracao.Location = New System.Drawing.Point(2, 22)
        Me.tgrArquivoIntegracao.Name = "tgrArquivoIntegracao"
        Me.tgrArquivoIntegracao.RemoveEmptyRowOnExit = True
        Me.tgrArquivoIntegracao.Size = New System.Drawing.Size(205, 196)
        Me.tgrArquivoIntegracao.TabIndex = 8
        '
        'tgrTabelaDB
        '
        Me.tgrTabelaDB.AutoRedraw = True
        Me.tgrTabelaDB.Editable = True
        Me.tgrTabelaDB.FillStyle = Global.VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrTabelaDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrTabelaDB.KeyPreview = True
        TgrTabelaDBLayout1_Column1.Alignment = SUControls.SUGridAlignment.Left
        TgrTabelaDBLayout1_Column1.Header = "Nome do Campo"
        TgrTabelaDBLayout1_Column1.Length = 0
        TgrTabelaDBLayout1_Column1.Scrollbar = SUControls.SUGridScrollBar.[False]
        TgrTabelaDBLayout1_Column1.VListStyle = 0
        TgrTabelaDBLayout1_Column1.Width = 25
        TgrTabelaDBLayout1_Column1.ZeroIsValid = False
        TgrTabelaDBLayout1_Column2.DataType = SUControls.SUGridColumnDataType.Integer
        TgrTabelaDBLayout1_Column2.Editable = True
        TgrTabelaDBLayout1_Column2.Header = "Parte"
        TgrTabelaDBLayout1_Column2.Length = 0
        TgrTabelaDBLayout1_Column2.Mask = "##0"
        TgrTabelaDBLayout1_Column2.Scrollbar = SUControls.SUGridScrollBar.[False]
        TgrTabelaDBLayout1_Column2.VListStyle = 0
        TgrTabelaDBLayout1_Column2.Width = 5
        TgrTabelaDBLayout1_Column2.ZeroIsValid = False
        TgrTabelaDBLayout1_Column3.DataType = SUControls.SUGridColumnDataType.Integer
        TgrTabelaDBLayout1_Column3.Editable = True
        TgrTabelaDBLayout1_Column3.Header = "Início"
        TgrTabelaDBLayout1_Column3.Length = 0
        TgrTabelaDBLayout1_Column3.Mask = "###0"
        TgrTabelaDBLayout1_Column3.Scrollbar = SUControls.SUGridScrollBar.[False]
        TgrTabelaDBLayout1_Column3.VListStyle = 0
        TgrTabelaDBLayout1_Column3.Width = 6
        TgrTabelaDBLayout1_Column3.ZeroIsValid = False
        TgrTabelaDBLayout1_Column4.Alignment = SUControls.SUGridAlignment.Right
        TgrTabelaDBLayout1_Column4.DataType = SUControls.SUGridColumnDataType.Integer
        TgrTabelaDBLayout1_Column4.Editable = True
        TgrTabelaDBLayout1_Column4.Header = "Tamanho"
        TgrTabelaDBLayout1_Column4.Length = 0
        TgrTabelaDBLayout1_Column4.Mask = "##0"
        TgrTabelaDBLayout1_Column4.Scrollbar = SUControls.SUGridScrollBar.[False]
        TgrTabelaDBLayout1_Column4.VListStyle = 0
        TgrTabelaDBLayout1_Column4.Width = 8
        TgrTabelaDBLayout1_Column4.ZeroIsValid = False
        TgrTabelaDBLayout1_Column5.Alignment = SUControls.SUGridAlignment.Left
        TgrTabelaDBLayout1_Column5.Editable = True
        TgrTabelaDBLayout1_Column5.Header = "Conteúdo Informado"
        TgrTabelaDBLayout1_Column5.HeaderAlign = SUControls.SUGridAlignment.Left
        TgrTabelaDBLayout1_Column5.Length = 30
        TgrTabelaDBLayout1_Column5.Scrollbar = SUControls.SUGridScrollBar.[False]
        TgrTabelaDBLayout1_Column5.VListStyle = 0
        TgrTabelaDBLayout1_Column5.Width = 19
        TgrTabelaDBLayout1_Column5.ZeroIsValid = False
        SUGridLayout2.Columns.Add(TgrTabelaDBLayout1_Column1)
        SUGridLayout2.Columns.Add(TgrTabelaDBLayout1_Column2)
        SUGridLayout2.Columns.Add(TgrTabelaDBLayout1_Column3)
        SUGridLayout2.Columns.Add(TgrTabelaDBLayout1_Column4)
        SUGridLayout2.Columns.Add(TgrTabelaDBLayout1_Column5)
        Me.tgrTabelaDB.Layouts.Add(SUGridLayout2)
        Me.tgrTabelaDB.LineInsertType = SUControls.SUGridLineInsertType.[End]
        Me.tgrTabelaDB.Location = New System.Drawing.Point(208, 22)
        Me.tgrTabelaDB.Name = "tgrTabelaDB"
        Me.tgrTabelaDB.RemoveEmptyRowOnExit = True
        Me.tgrTabelaDB.Size = New System.Drawing.Size(393, 196)
        Me.tgrTabelaDB.TabIndex = 9
        '
        'lblComum_006
        '
        Me.lblComum_006.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_006.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_006.Location = New System.Drawing.Point(5, 4)
        Me.lblComum_006.Name = "lblComum_006"
        Me.lblComum_006.Size = New System.Drawing.Size(129, 17)
        Me.lblComum_006.TabIndex = 19
        Me.lblComum_006.Text = "Origem:"
        '
        'lblComum_007
        '
        Me.lblComum_007.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_007.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_007.Location = New System.Drawing.Point(226, 4)
        Me.lblComum_007.Name = "lblComum_007"
        Me.lblComum_007.Size = New System.Drawing.Size(169, 17)
        Me.lblComum_007.TabIndex = 20
        Me.lblComum_007.Text = "Destino:"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "X"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Executa"
        SuButtonBarButton3.AccessKey = "E"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Enabled = False
        SuButtonBarButton3.Text = "Exclui"
        SuButtonBarButton4.AccessKey = "H"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Campos"
        SuButtonBarButton5.AccessKey = "I"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Text = "Imprime"
        SuButtonBarButton6.AccessKey = "L"
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Default = True
        SuButtonBarButton6.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(628, 39)
        Me.sbbButtonBar.TabIndex = 14
        '
        'cmd
        '
        Me.cmd.ColorDialog = Nothing
        Me.cmd.FontDialog = Nothing
        Me.cmd.FontSize = 8.0!
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.OpenFileDialog = Nothing
        Me.cmd.ParentForm = Me
        Me.cmd.PrintDialog = Nothing
        Me.cmd.SaveFileDialog = Nothing
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = Global.VBLibrary.Threed.Constants_Alignment.vic7
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = Global.VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.FloodType = Global.VBLibrary.Threed.Constants_FloodType.vic0
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(14, 352)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = Global.VBLibrary.Threed.Constants_PictureBackgroundStyle.vic2Pixels
        Me.pnlAviso.Size = New System.Drawing.Size(533, 19)
        Me.pnlAviso.TabIndex = 22
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'lblComum_005
        '
        Me.lblComum_005.AutoSize = True
        Me.lblComum_005.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_005.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_005.Location = New System.Drawing.Point(7, 47)
        Me.lblComum_005.Name = "lblComum_005"
        Me.lblComum_005.Size = New System.Drawing.Size(43, 13)
        Me.lblComum_005.TabIndex = 24
        Me.lblComum_005.Text = "Tabela:"
        Me.lblComum_005.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmImportacaoConv
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(628, 378)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.cboTabela)
        Me.Controls.Add(Me.txtdsFormatacao)
        Me.Controls.Add(Me.mskcdFormatacao)
        Me.Controls.Add(Me.cmdPrimeiraFormatacao)
        Me.Controls.Add(Me.cmdProximaFormatacao)
        Me.Controls.Add(Me.cmdFormatacaoAnterior)
        Me.Controls.Add(Me.cmdUltimaFormatacao)
        Me.Controls.Add(Me.picPrincipal)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.lblComum_005)
        Me.HelpContextID = 457000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(130, 82)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmImportacaoConv"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Importação de Dados"
        CType(Me.txtdsFormatacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFormatacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal.ResumeLayout(False)
        Me.picPrincipal_TabPage0.ResumeLayout(False)
        CType(Me.Pagina1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pagina1.ResumeLayout(False)
        Me.fraOrigem.ResumeLayout(False)
        Me.ocxFrame1.ResumeLayout(False)
        Me.ocxFrame1.PerformLayout()
        CType(Me.txtinDelimitadorData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSeparadorCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNMArquivoIntegracao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage1.ResumeLayout(False)
        CType(Me.Pagina2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pagina2.ResumeLayout(False)
        CType(Me.tgrArquivoIntegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrTabelaDB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents cboTabela As SUControls.SUComboBox
    Public WithEvents txtdsFormatacao As SUControls.SUMask
    Public WithEvents mskcdFormatacao As SUControls.SUMask
    Public WithEvents cmdPrimeiraFormatacao As SUControls.SUFocusButton
    Public WithEvents cmdProximaFormatacao As SUControls.SUFocusButton
    Public WithEvents cmdFormatacaoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdUltimaFormatacao As SUControls.SUFocusButton
    Public WithEvents picPrincipal As SUControls.SUTab
    Public WithEvents picPrincipal_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents Pagina1 As SUControls.SUPictureBox
    Public WithEvents fraOrigem As SUControls.SUFrame
    Public WithEvents ocxTabAssist1 As SUControls.SUTabAssist
    Public WithEvents ocxFrame1 As SUControls.SUFrame
    Public WithEvents cboFormatoDataO As SUControls.SUComboBox
    Public WithEvents chkAno4Digitos As SUControls.SUCheckBox
    Public WithEvents txtinDelimitadorData As SUControls.SUMask
    Public WithEvents lblComum_003 As SUControls.SULabel
    Public WithEvents txtSeparadorCampo As SUControls.SUMask
    Public WithEvents cboTipoFormatacao As SUControls.SUComboBox
    Public WithEvents txtNMArquivoIntegracao As SUControls.SUMask
    Public WithEvents chkNmCamposPrimeiraLinha As SUControls.SUCheckBox
    Public WithEvents lblComum_001 As SUControls.SULabel
    Public WithEvents picPrincipal_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Pagina2 As SUControls.SUPictureBox
    Public WithEvents tgrArquivoIntegracao As SUControls.SUGrid
    Public WithEvents tgrTabelaDB As SUControls.SUGrid
    Public WithEvents lblComum_006 As SUControls.SULabel
    Public WithEvents lblComum_007 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents lblComum_005 As SUControls.SULabel
End Class
