Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmAlteracoesLegais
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.chkinUtilizaMesmoFundamentoLegal = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsAlteracao = New SUControls.SUMask()
        Me.mskNrAlteracaoLegal = New SUControls.SUMask()
        Me.panSituacao = New SUControls.SUPictureBox()
        Me.lblidStatusPPA = New SUControls.SULabel()
        Me.trgLDO = New SUControls.SUGrid()
        Me.lblSituacao = New SUControls.SULabel()
        Me.framePPA = New SUControls.SUFrame()
        Me.mskCdEmentaPPA = New SUControls.SUMask()
        Me.mskdtPublicacaoPPA = New SUControls.SUMask()
        Me.cboIdFundamentoLegalPPA = New SUControls.SUComboBox()
        Me.lblidFundamentoLegalPPA = New SUControls.SULabel()
        Me.msknrFundamentoPPA = New SUControls.SUMask()
        Me.mskdtCriacaoPPA = New SUControls.SUMask()
        Me.mskdtInicioVigenciaPPA = New SUControls.SUMask()
        Me.frameLDO = New SUControls.SUFrame()
        Me.mskCdEmentaLDO = New SUControls.SUMask()
        Me.mskdtPublicacaoLDO = New SUControls.SUMask()
        Me.cboIdFundamentoLegalLDO = New SUControls.SUComboBox()
        Me.lblidFundamentoLegalLDO = New SUControls.SULabel()
        Me.msknrFundamentoLDO = New SUControls.SUMask()
        Me.mskdtCriacaoLDO = New SUControls.SUMask()
        Me.mskdtInicioVigenciaLDO = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsAlteracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrAlteracaoLegal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panSituacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panSituacao.SuspendLayout()
        CType(Me.trgLDO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.framePPA.SuspendLayout()
        CType(Me.mskCdEmentaPPA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtPublicacaoPPA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrFundamentoPPA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCriacaoPPA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicioVigenciaPPA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frameLDO.SuspendLayout()
        CType(Me.mskCdEmentaLDO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtPublicacaoLDO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrFundamentoLDO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCriacaoLDO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicioVigenciaLDO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkinUtilizaMesmoFundamentoLegal
        '
        Me.chkinUtilizaMesmoFundamentoLegal.BackColor = System.Drawing.SystemColors.Control
        Me.chkinUtilizaMesmoFundamentoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinUtilizaMesmoFundamentoLegal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinUtilizaMesmoFundamentoLegal.Location = New System.Drawing.Point(144, 253)
        Me.chkinUtilizaMesmoFundamentoLegal.Name = "chkinUtilizaMesmoFundamentoLegal"
        Me.chkinUtilizaMesmoFundamentoLegal.Size = New System.Drawing.Size(279, 18)
        Me.chkinUtilizaMesmoFundamentoLegal.TabIndex = 4
        Me.chkinUtilizaMesmoFundamentoLegal.Text = "&Utilizar o mesmo Fundamento Legal para PPA e LDO"
        Me.chkinUtilizaMesmoFundamentoLegal.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.SeparatorAfter = True
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton4.AccessKey = "F"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Picture = CType(My.Resources.Resources.BotaoCadastroFundamentoLegal, System.Drawing.Image)
        SUButtonBarButton4.Text = "Fundamento Legal"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(746, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'txtdsAlteracao
        '
        Me.txtdsAlteracao.Caption = "Descrição:"
        Me.txtdsAlteracao.ConsiderNullAsZero = False
        Me.txtdsAlteracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsAlteracao.KeyPreview = True
        Me.txtdsAlteracao.Location = New System.Drawing.Point(84, 76)
        Me.txtdsAlteracao.MaxLength = 200
        Me.txtdsAlteracao.MultiLine = True
        Me.txtdsAlteracao.Name = "txtdsAlteracao"
        Me.txtdsAlteracao.Size = New System.Drawing.Size(650, 51)
        Me.txtdsAlteracao.TabIndex = 2
        '
        'mskNrAlteracaoLegal
        '
        Me.mskNrAlteracaoLegal.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrAlteracaoLegal.Caption = "Núm. da  Alteração Legal:"
        Me.mskNrAlteracaoLegal.ConsiderNullAsZero = False
        Me.mskNrAlteracaoLegal.DataType = SUControls.SUMaskDataType.Integer
        Me.mskNrAlteracaoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrAlteracaoLegal.HelpButton = True
        Me.mskNrAlteracaoLegal.KeyPreview = True
        Me.mskNrAlteracaoLegal.Location = New System.Drawing.Point(12, 48)
        Me.mskNrAlteracaoLegal.Mask = "#####"
        Me.mskNrAlteracaoLegal.Name = "mskNrAlteracaoLegal"
        Me.mskNrAlteracaoLegal.Size = New System.Drawing.Size(205, 21)
        Me.mskNrAlteracaoLegal.TabIndex = 1
        '
        'panSituacao
        '
        Me.panSituacao.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.panSituacao.BorderStyle = VBRUN.BorderStyleConstants.vbBSNone
        Me.panSituacao.Controls.Add(Me.lblidStatusPPA)
        Me.panSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panSituacao.ForeColor = System.Drawing.SystemColors.Control
        Me.panSituacao.Location = New System.Drawing.Point(601, 44)
        Me.panSituacao.Name = "panSituacao"
        Me.panSituacao.Size = New System.Drawing.Size(133, 26)
        Me.panSituacao.TabIndex = 15
        '
        'lblidStatusPPA
        '
        Me.lblidStatusPPA.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblidStatusPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblidStatusPPA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblidStatusPPA.Location = New System.Drawing.Point(6, 7)
        Me.lblidStatusPPA.Name = "lblidStatusPPA"
        Me.lblidStatusPPA.Size = New System.Drawing.Size(128, 13)
        Me.lblidStatusPPA.TabIndex = 16
        '
        'trgLDO
        '
        Me.trgLDO.AutoRedraw = True
        Me.trgLDO.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgLDO.Header = "Lei de Diretrizes Orçamentárias (LDO)"
        Me.trgLDO.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgLDO.Layouts.Add(SUGridLayout1)
        Me.trgLDO.Location = New System.Drawing.Point(144, 276)
        Me.trgLDO.MarqueeStyle = SUControls.SUGridMarqueeStyle.suNone
        Me.trgLDO.Name = "trgLDO"
        Me.trgLDO.Size = New System.Drawing.Size(590, 67)
        Me.trgLDO.TabIndex = 5
        Me.trgLDO.UserLayout = False
        '
        'lblSituacao
        '
        Me.lblSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSituacao.Location = New System.Drawing.Point(550, 51)
        Me.lblSituacao.Name = "lblSituacao"
        Me.lblSituacao.Size = New System.Drawing.Size(53, 18)
        Me.lblSituacao.TabIndex = 17
        Me.lblSituacao.Text = "Situação:"
        '
        'framePPA
        '
        Me.framePPA.BackColor = System.Drawing.SystemColors.Control
        Me.framePPA.Controls.Add(Me.mskCdEmentaPPA)
        Me.framePPA.Controls.Add(Me.mskdtPublicacaoPPA)
        Me.framePPA.Controls.Add(Me.cboIdFundamentoLegalPPA)
        Me.framePPA.Controls.Add(Me.lblidFundamentoLegalPPA)
        Me.framePPA.Controls.Add(Me.msknrFundamentoPPA)
        Me.framePPA.Controls.Add(Me.mskdtCriacaoPPA)
        Me.framePPA.Controls.Add(Me.mskdtInicioVigenciaPPA)
        Me.framePPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.framePPA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.framePPA.Location = New System.Drawing.Point(144, 133)
        Me.framePPA.Name = "framePPA"
        Me.framePPA.Size = New System.Drawing.Size(591, 114)
        Me.framePPA.TabIndex = 3
        Me.framePPA.TabStop = False
        Me.framePPA.Text = "Plano Plurianual (PPA)"
        '
        'mskCdEmentaPPA
        '
        Me.mskCdEmentaPPA.Caption = "Ementa:"
        Me.mskCdEmentaPPA.ConsiderNullAsZero = False
        Me.mskCdEmentaPPA.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdEmentaPPA.DescriptionLength = 35
        Me.mskCdEmentaPPA.Enabled = False
        Me.mskCdEmentaPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdEmentaPPA.HelpButton = True
        Me.mskCdEmentaPPA.KeyPreview = True
        Me.mskCdEmentaPPA.Location = New System.Drawing.Point(53, 89)
        Me.mskCdEmentaPPA.Mask = "##"
        Me.mskCdEmentaPPA.Name = "mskCdEmentaPPA"
        Me.mskCdEmentaPPA.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdEmentaPPA.Size = New System.Drawing.Size(488, 20)
        Me.mskCdEmentaPPA.TabIndex = 8
        '
        'mskdtPublicacaoPPA
        '
        Me.mskdtPublicacaoPPA.Caption = "Data de Publicação:"
        Me.mskdtPublicacaoPPA.ConsiderNullAsZero = False
        Me.mskdtPublicacaoPPA.Enabled = False
        Me.mskdtPublicacaoPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtPublicacaoPPA.KeyPreview = True
        Me.mskdtPublicacaoPPA.Location = New System.Drawing.Point(373, 42)
        Me.mskdtPublicacaoPPA.MaxLength = 32767
        Me.mskdtPublicacaoPPA.Name = "mskdtPublicacaoPPA"
        Me.mskdtPublicacaoPPA.Size = New System.Drawing.Size(212, 20)
        Me.mskdtPublicacaoPPA.TabIndex = 3
        '
        'cboIdFundamentoLegalPPA
        '
        Me.cboIdFundamentoLegalPPA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIdFundamentoLegalPPA.Enabled = False
        Me.cboIdFundamentoLegalPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboIdFundamentoLegalPPA.Location = New System.Drawing.Point(101, 41)
        Me.cboIdFundamentoLegalPPA.Name = "cboIdFundamentoLegalPPA"
        Me.cboIdFundamentoLegalPPA.Size = New System.Drawing.Size(145, 21)
        Me.cboIdFundamentoLegalPPA.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboIdFundamentoLegalPPA.TabIndex = 2
        '
        'lblidFundamentoLegalPPA
        '
        Me.lblidFundamentoLegalPPA.AutoSize = True
        Me.lblidFundamentoLegalPPA.BackColor = System.Drawing.SystemColors.Control
        Me.lblidFundamentoLegalPPA.BackStyle = VBRUN.BackStyleConstants.vbTransparent
        Me.lblidFundamentoLegalPPA.Enabled = False
        Me.lblidFundamentoLegalPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblidFundamentoLegalPPA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblidFundamentoLegalPPA.Location = New System.Drawing.Point(68, 44)
        Me.lblidFundamentoLegalPPA.Name = "lblidFundamentoLegalPPA"
        Me.lblidFundamentoLegalPPA.Size = New System.Drawing.Size(31, 13)
        Me.lblidFundamentoLegalPPA.TabIndex = 1
        Me.lblidFundamentoLegalPPA.Text = "Tipo:"
        Me.lblidFundamentoLegalPPA.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'msknrFundamentoPPA
        '
        Me.msknrFundamentoPPA.Caption = "Número:"
        Me.msknrFundamentoPPA.ConsiderNullAsZero = False
        Me.msknrFundamentoPPA.DescriptionLength = 25
        Me.msknrFundamentoPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrFundamentoPPA.HelpButton = True
        Me.msknrFundamentoPPA.KeyPreview = True
        Me.msknrFundamentoPPA.Location = New System.Drawing.Point(53, 19)
        Me.msknrFundamentoPPA.MaxLength = 10
        Me.msknrFundamentoPPA.Name = "msknrFundamentoPPA"
        Me.msknrFundamentoPPA.Size = New System.Drawing.Size(495, 20)
        Me.msknrFundamentoPPA.TabIndex = 0
        '
        'mskdtCriacaoPPA
        '
        Me.mskdtCriacaoPPA.Caption = "Data de Criação:"
        Me.mskdtCriacaoPPA.ConsiderNullAsZero = False
        Me.mskdtCriacaoPPA.Enabled = False
        Me.mskdtCriacaoPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCriacaoPPA.KeyPreview = True
        Me.mskdtCriacaoPPA.Location = New System.Drawing.Point(13, 66)
        Me.mskdtCriacaoPPA.MaxLength = 32767
        Me.mskdtCriacaoPPA.Name = "mskdtCriacaoPPA"
        Me.mskdtCriacaoPPA.Size = New System.Drawing.Size(192, 20)
        Me.mskdtCriacaoPPA.TabIndex = 5
        '
        'mskdtInicioVigenciaPPA
        '
        Me.mskdtInicioVigenciaPPA.Caption = "Início da Vigência:"
        Me.mskdtInicioVigenciaPPA.ConsiderNullAsZero = False
        Me.mskdtInicioVigenciaPPA.Enabled = False
        Me.mskdtInicioVigenciaPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicioVigenciaPPA.KeyPreview = True
        Me.mskdtInicioVigenciaPPA.Location = New System.Drawing.Point(381, 66)
        Me.mskdtInicioVigenciaPPA.MaxLength = 10
        Me.mskdtInicioVigenciaPPA.Name = "mskdtInicioVigenciaPPA"
        Me.mskdtInicioVigenciaPPA.Size = New System.Drawing.Size(204, 20)
        Me.mskdtInicioVigenciaPPA.TabIndex = 6
        '
        'frameLDO
        '
        Me.frameLDO.BackColor = System.Drawing.SystemColors.Control
        Me.frameLDO.Controls.Add(Me.mskCdEmentaLDO)
        Me.frameLDO.Controls.Add(Me.mskdtPublicacaoLDO)
        Me.frameLDO.Controls.Add(Me.cboIdFundamentoLegalLDO)
        Me.frameLDO.Controls.Add(Me.lblidFundamentoLegalLDO)
        Me.frameLDO.Controls.Add(Me.msknrFundamentoLDO)
        Me.frameLDO.Controls.Add(Me.mskdtCriacaoLDO)
        Me.frameLDO.Controls.Add(Me.mskdtInicioVigenciaLDO)
        Me.frameLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameLDO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameLDO.Location = New System.Drawing.Point(144, 133)
        Me.frameLDO.Name = "frameLDO"
        Me.frameLDO.Size = New System.Drawing.Size(550, 114)
        Me.frameLDO.TabIndex = 6
        Me.frameLDO.TabStop = False
        Me.frameLDO.Text = "Lei de Diretrizes Orçamentárias (LDO)"
        '
        'mskCdEmentaLDO
        '
        Me.mskCdEmentaLDO.Caption = "Ementa:"
        Me.mskCdEmentaLDO.ConsiderNullAsZero = False
        Me.mskCdEmentaLDO.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdEmentaLDO.DescriptionLength = 35
        Me.mskCdEmentaLDO.Enabled = False
        Me.mskCdEmentaLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdEmentaLDO.HelpButton = True
        Me.mskCdEmentaLDO.KeyPreview = True
        Me.mskCdEmentaLDO.Location = New System.Drawing.Point(53, 89)
        Me.mskCdEmentaLDO.Mask = "##"
        Me.mskCdEmentaLDO.Name = "mskCdEmentaLDO"
        Me.mskCdEmentaLDO.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdEmentaLDO.Size = New System.Drawing.Size(488, 20)
        Me.mskCdEmentaLDO.TabIndex = 8
        '
        'mskdtPublicacaoLDO
        '
        Me.mskdtPublicacaoLDO.Caption = "Data de Publicação:"
        Me.mskdtPublicacaoLDO.ConsiderNullAsZero = False
        Me.mskdtPublicacaoLDO.Enabled = False
        Me.mskdtPublicacaoLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtPublicacaoLDO.KeyPreview = True
        Me.mskdtPublicacaoLDO.Location = New System.Drawing.Point(264, 42)
        Me.mskdtPublicacaoLDO.MaxLength = 32767
        Me.mskdtPublicacaoLDO.Name = "mskdtPublicacaoLDO"
        Me.mskdtPublicacaoLDO.Size = New System.Drawing.Size(212, 20)
        Me.mskdtPublicacaoLDO.TabIndex = 3
        '
        'cboIdFundamentoLegalLDO
        '
        Me.cboIdFundamentoLegalLDO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIdFundamentoLegalLDO.Enabled = False
        Me.cboIdFundamentoLegalLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboIdFundamentoLegalLDO.Location = New System.Drawing.Point(101, 42)
        Me.cboIdFundamentoLegalLDO.Name = "cboIdFundamentoLegalLDO"
        Me.cboIdFundamentoLegalLDO.Size = New System.Drawing.Size(145, 21)
        Me.cboIdFundamentoLegalLDO.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboIdFundamentoLegalLDO.TabIndex = 2
        '
        'lblidFundamentoLegalLDO
        '
        Me.lblidFundamentoLegalLDO.AutoSize = True
        Me.lblidFundamentoLegalLDO.BackColor = System.Drawing.SystemColors.Control
        Me.lblidFundamentoLegalLDO.BackStyle = VBRUN.BackStyleConstants.vbTransparent
        Me.lblidFundamentoLegalLDO.Enabled = False
        Me.lblidFundamentoLegalLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblidFundamentoLegalLDO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblidFundamentoLegalLDO.Location = New System.Drawing.Point(68, 44)
        Me.lblidFundamentoLegalLDO.Name = "lblidFundamentoLegalLDO"
        Me.lblidFundamentoLegalLDO.Size = New System.Drawing.Size(31, 13)
        Me.lblidFundamentoLegalLDO.TabIndex = 1
        Me.lblidFundamentoLegalLDO.Text = "Tipo:"
        Me.lblidFundamentoLegalLDO.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'msknrFundamentoLDO
        '
        Me.msknrFundamentoLDO.Caption = "Número:"
        Me.msknrFundamentoLDO.ConsiderNullAsZero = False
        Me.msknrFundamentoLDO.DescriptionLength = 25
        Me.msknrFundamentoLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrFundamentoLDO.HelpButton = True
        Me.msknrFundamentoLDO.KeyPreview = True
        Me.msknrFundamentoLDO.Location = New System.Drawing.Point(53, 19)
        Me.msknrFundamentoLDO.MaxLength = 10
        Me.msknrFundamentoLDO.Name = "msknrFundamentoLDO"
        Me.msknrFundamentoLDO.Size = New System.Drawing.Size(495, 20)
        Me.msknrFundamentoLDO.TabIndex = 0
        '
        'mskdtCriacaoLDO
        '
        Me.mskdtCriacaoLDO.Caption = "Data de Criação:"
        Me.mskdtCriacaoLDO.ConsiderNullAsZero = False
        Me.mskdtCriacaoLDO.Enabled = False
        Me.mskdtCriacaoLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCriacaoLDO.KeyPreview = True
        Me.mskdtCriacaoLDO.Location = New System.Drawing.Point(13, 66)
        Me.mskdtCriacaoLDO.MaxLength = 32767
        Me.mskdtCriacaoLDO.Name = "mskdtCriacaoLDO"
        Me.mskdtCriacaoLDO.Size = New System.Drawing.Size(192, 20)
        Me.mskdtCriacaoLDO.TabIndex = 5
        '
        'mskdtInicioVigenciaLDO
        '
        Me.mskdtInicioVigenciaLDO.Caption = "Início da Vigência:"
        Me.mskdtInicioVigenciaLDO.ConsiderNullAsZero = False
        Me.mskdtInicioVigenciaLDO.Enabled = False
        Me.mskdtInicioVigenciaLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicioVigenciaLDO.KeyPreview = True
        Me.mskdtInicioVigenciaLDO.Location = New System.Drawing.Point(272, 66)
        Me.mskdtInicioVigenciaLDO.MaxLength = 10
        Me.mskdtInicioVigenciaLDO.Name = "mskdtInicioVigenciaLDO"
        Me.mskdtInicioVigenciaLDO.Size = New System.Drawing.Size(204, 20)
        Me.mskdtInicioVigenciaLDO.TabIndex = 6
        '
        'frmAlteracoesLegais
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(746, 349)
        Me.Controls.Add(Me.framePPA)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkinUtilizaMesmoFundamentoLegal)
        Me.Controls.Add(Me.txtdsAlteracao)
        Me.Controls.Add(Me.mskNrAlteracaoLegal)
        Me.Controls.Add(Me.panSituacao)
        Me.Controls.Add(Me.trgLDO)
        Me.Controls.Add(Me.lblSituacao)
        Me.Controls.Add(Me.frameLDO)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(249, 176)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAlteracoesLegais"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Alterações Legais"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsAlteracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrAlteracaoLegal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panSituacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panSituacao.ResumeLayout(False)
        CType(Me.trgLDO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.framePPA.ResumeLayout(False)
        Me.framePPA.PerformLayout()
        CType(Me.mskCdEmentaPPA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtPublicacaoPPA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrFundamentoPPA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCriacaoPPA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicioVigenciaPPA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frameLDO.ResumeLayout(False)
        Me.frameLDO.PerformLayout()
        CType(Me.mskCdEmentaLDO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtPublicacaoLDO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrFundamentoLDO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCriacaoLDO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicioVigenciaLDO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkinUtilizaMesmoFundamentoLegal As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsAlteracao As SUControls.SUMask
    Public WithEvents mskNrAlteracaoLegal As SUControls.SUMask
    Public WithEvents panSituacao As SUControls.SUPictureBox
    Public WithEvents lblidStatusPPA As SUControls.SULabel
    Public WithEvents trgLDO As SUControls.SUGrid
    Public WithEvents lblSituacao As SUControls.SULabel
    Public WithEvents framePPA As SUControls.SUFrame
    Public WithEvents mskdtPublicacaoPPA As SUControls.SUMask
    Public WithEvents cboIdFundamentoLegalPPA As SUControls.SUComboBox
    Public WithEvents lblidFundamentoLegalPPA As SUControls.SULabel
    Public WithEvents msknrFundamentoPPA As SUControls.SUMask
    Public WithEvents mskdtCriacaoPPA As SUControls.SUMask
    Public WithEvents mskdtInicioVigenciaPPA As SUControls.SUMask
    Public WithEvents frameLDO As SUControls.SUFrame
    Public WithEvents mskdtPublicacaoLDO As SUControls.SUMask
    Public WithEvents cboIdFundamentoLegalLDO As SUControls.SUComboBox
    Public WithEvents lblidFundamentoLegalLDO As SUControls.SULabel
    Public WithEvents msknrFundamentoLDO As SUControls.SUMask
    Public WithEvents mskdtCriacaoLDO As SUControls.SUMask
    Public WithEvents mskdtInicioVigenciaLDO As SUControls.SUMask
    Public WithEvents mskCdEmentaLDO As SUControls.SUMask
    Public WithEvents mskCdEmentaPPA As SUControls.SUMask
End Class
