<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHistoricoAlteracoesLegais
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
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraPadrao = New SUControls.SUFrame()
        Me.mskdtProcesso = New SUControls.SUMask()
        Me.mskdsMotivo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraAprovacaoPPA = New SUControls.SUFrame()
        Me.chkPossuiEmendas = New SUControls.SUCheckBox()
        Me.mskdtPublicacaoFundamentoPPA = New SUControls.SUMask()
        Me.cboIdFundamentoLegalPPA = New SUControls.SUComboBox()
        Me.lblidFundamentoLegalAnterior = New SUControls.SULabel()
        Me.msknrFundamentoPPA = New SUControls.SUMask()
        Me.mskdtCriacaoFundamentoPPA = New SUControls.SUMask()
        Me.mskdtInicioVigenciaFundamentoPPA = New SUControls.SUMask()
        Me.mskCdEmentaFundamentoPPA = New SUControls.SUMask()
        Me.fraAprovacaoLDO = New SUControls.SUFrame()
        Me.chkPossuiEmendasLDO = New SUControls.SUCheckBox()
        Me.mskdtPublicacaoFundamentoLDO1 = New SUControls.SUMask()
        Me.cboidFundamentoLegalLDO1 = New SUControls.SUComboBox()
        Me.SuLabel1 = New SUControls.SULabel()
        Me.msknrFundamentoLDO1 = New SUControls.SUMask()
        Me.mskdtCriacaoFundamentoLDO1 = New SUControls.SUMask()
        Me.mskdtInicioVigenciaFundamentoLDO1 = New SUControls.SUMask()
        Me.mskcdEmentaFundamentoLDO1 = New SUControls.SUMask()
        Me.fraAprovacaoLDO2 = New SUControls.SUFrame()
        Me.chkPossuiEmendasLDO2 = New SUControls.SUCheckBox()
        Me.mskdtPublicacaoFundamentoLDO2 = New SUControls.SUMask()
        Me.cboidFundamentoLegalLDO2 = New SUControls.SUComboBox()
        Me.SuLabel2 = New SUControls.SULabel()
        Me.msknrFundamentoLDO2 = New SUControls.SUMask()
        Me.mskdtCriacaoFundamentoLDO2 = New SUControls.SUMask()
        Me.mskdtInicioVigenciaFundamentoLDO2 = New SUControls.SUMask()
        Me.mskcdEmentaFundamentoLDO2 = New SUControls.SUMask()
        Me.fraPadrao.SuspendLayout()
        CType(Me.mskdtProcesso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsMotivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraAprovacaoPPA.SuspendLayout()
        CType(Me.mskdtPublicacaoFundamentoPPA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrFundamentoPPA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCriacaoFundamentoPPA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicioVigenciaFundamentoPPA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdEmentaFundamentoPPA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraAprovacaoLDO.SuspendLayout()
        CType(Me.mskdtPublicacaoFundamentoLDO1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrFundamentoLDO1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCriacaoFundamentoLDO1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicioVigenciaFundamentoLDO1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdEmentaFundamentoLDO1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraAprovacaoLDO2.SuspendLayout()
        CType(Me.mskdtPublicacaoFundamentoLDO2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrFundamentoLDO2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCriacaoFundamentoLDO2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicioVigenciaFundamentoLDO2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdEmentaFundamentoLDO2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraPadrao
        '
        Me.fraPadrao.BackColor = System.Drawing.SystemColors.Control
        Me.fraPadrao.Controls.Add(Me.mskdtProcesso)
        Me.fraPadrao.Controls.Add(Me.mskdsMotivo)
        Me.fraPadrao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPadrao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPadrao.Location = New System.Drawing.Point(8, 36)
        Me.fraPadrao.Name = "fraPadrao"
        Me.fraPadrao.Size = New System.Drawing.Size(652, 111)
        Me.fraPadrao.TabIndex = 0
        Me.fraPadrao.TabStop = False
        Me.fraPadrao.Text = " Histórico "
        Me.fraPadrao.Visible = False
        '
        'mskdtProcesso
        '
        Me.mskdtProcesso.Caption = "Data:"
        Me.mskdtProcesso.ConsiderNullAsZero = False
        Me.mskdtProcesso.DataType = SUControls.SUMaskDataType.DD_MM_YYYY
        Me.mskdtProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtProcesso.HelpButton = True
        Me.mskdtProcesso.KeyPreview = True
        Me.mskdtProcesso.Location = New System.Drawing.Point(89, 17)
        Me.mskdtProcesso.Mask = "DD/MM/YYYY"
        Me.mskdtProcesso.Name = "mskdtProcesso"
        Me.mskdtProcesso.Size = New System.Drawing.Size(134, 20)
        Me.mskdtProcesso.TabIndex = 1
        Me.mskdtProcesso.Version = SUControls.SUMaskButton.Corel
        '
        'mskdsMotivo
        '
        Me.mskdsMotivo.Caption = "Motivo:"
        Me.mskdsMotivo.ConsiderNullAsZero = False
        Me.mskdsMotivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsMotivo.KeyPreview = True
        Me.mskdsMotivo.Location = New System.Drawing.Point(81, 40)
        Me.mskdsMotivo.MaxLength = 200
        Me.mskdsMotivo.MultiLine = True
        Me.mskdsMotivo.Name = "mskdsMotivo"
        Me.mskdsMotivo.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskdsMotivo.SelectionMode = SUControls.SUMaskSelectionMode.Block
        Me.mskdsMotivo.Size = New System.Drawing.Size(557, 61)
        Me.mskdsMotivo.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(665, 39)
        Me.sbbButtonBar.TabIndex = 14
        '
        'fraAprovacaoPPA
        '
        Me.fraAprovacaoPPA.BackColor = System.Drawing.SystemColors.Control
        Me.fraAprovacaoPPA.Controls.Add(Me.chkPossuiEmendas)
        Me.fraAprovacaoPPA.Controls.Add(Me.mskdtPublicacaoFundamentoPPA)
        Me.fraAprovacaoPPA.Controls.Add(Me.cboIdFundamentoLegalPPA)
        Me.fraAprovacaoPPA.Controls.Add(Me.lblidFundamentoLegalAnterior)
        Me.fraAprovacaoPPA.Controls.Add(Me.msknrFundamentoPPA)
        Me.fraAprovacaoPPA.Controls.Add(Me.mskdtCriacaoFundamentoPPA)
        Me.fraAprovacaoPPA.Controls.Add(Me.mskdtInicioVigenciaFundamentoPPA)
        Me.fraAprovacaoPPA.Controls.Add(Me.mskCdEmentaFundamentoPPA)
        Me.fraAprovacaoPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAprovacaoPPA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAprovacaoPPA.Location = New System.Drawing.Point(8, 153)
        Me.fraAprovacaoPPA.Name = "fraAprovacaoPPA"
        Me.fraAprovacaoPPA.Size = New System.Drawing.Size(652, 115)
        Me.fraAprovacaoPPA.TabIndex = 1
        Me.fraAprovacaoPPA.TabStop = False
        Me.fraAprovacaoPPA.Text = "Aprovação do PPA - Fundamento Legal "
        '
        'chkPossuiEmendas
        '
        Me.chkPossuiEmendas.BackColor = System.Drawing.SystemColors.Control
        Me.chkPossuiEmendas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPossuiEmendas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPossuiEmendas.Location = New System.Drawing.Point(101, 92)
        Me.chkPossuiEmendas.Name = "chkPossuiEmendas"
        Me.chkPossuiEmendas.Size = New System.Drawing.Size(215, 18)
        Me.chkPossuiEmendas.TabIndex = 8
        Me.chkPossuiEmendas.Text = "Possui Emendas"
        Me.chkPossuiEmendas.UseVisualStyleBackColor = False
        '
        'mskdtPublicacaoFundamentoPPA
        '
        Me.mskdtPublicacaoFundamentoPPA.Caption = "Data de Publicação:"
        Me.mskdtPublicacaoFundamentoPPA.ConsiderNullAsZero = False
        Me.mskdtPublicacaoFundamentoPPA.Enabled = False
        Me.mskdtPublicacaoFundamentoPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtPublicacaoFundamentoPPA.KeyPreview = True
        Me.mskdtPublicacaoFundamentoPPA.Location = New System.Drawing.Point(264, 42)
        Me.mskdtPublicacaoFundamentoPPA.MaxLength = 32767
        Me.mskdtPublicacaoFundamentoPPA.Name = "mskdtPublicacaoFundamentoPPA"
        Me.mskdtPublicacaoFundamentoPPA.Size = New System.Drawing.Size(212, 20)
        Me.mskdtPublicacaoFundamentoPPA.TabIndex = 3
        '
        'cboIdFundamentoLegalPPA
        '
        Me.cboIdFundamentoLegalPPA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIdFundamentoLegalPPA.Enabled = False
        Me.cboIdFundamentoLegalPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboIdFundamentoLegalPPA.Location = New System.Drawing.Point(101, 41)
        Me.cboIdFundamentoLegalPPA.Name = "cboIdFundamentoLegalPPA"
        Me.cboIdFundamentoLegalPPA.Size = New System.Drawing.Size(145, 21)
        Me.cboIdFundamentoLegalPPA.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboIdFundamentoLegalPPA.TabIndex = 2
        '
        'lblidFundamentoLegalAnterior
        '
        Me.lblidFundamentoLegalAnterior.AutoSize = True
        Me.lblidFundamentoLegalAnterior.BackColor = System.Drawing.SystemColors.Control
        Me.lblidFundamentoLegalAnterior.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblidFundamentoLegalAnterior.Enabled = False
        Me.lblidFundamentoLegalAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblidFundamentoLegalAnterior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblidFundamentoLegalAnterior.Location = New System.Drawing.Point(68, 44)
        Me.lblidFundamentoLegalAnterior.Name = "lblidFundamentoLegalAnterior"
        Me.lblidFundamentoLegalAnterior.Size = New System.Drawing.Size(31, 13)
        Me.lblidFundamentoLegalAnterior.TabIndex = 1
        Me.lblidFundamentoLegalAnterior.Text = "Tipo:"
        Me.lblidFundamentoLegalAnterior.TextAlign = System.Drawing.ContentAlignment.TopRight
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
        'mskdtCriacaoFundamentoPPA
        '
        Me.mskdtCriacaoFundamentoPPA.Caption = "Data de Criação:"
        Me.mskdtCriacaoFundamentoPPA.ConsiderNullAsZero = False
        Me.mskdtCriacaoFundamentoPPA.Enabled = False
        Me.mskdtCriacaoFundamentoPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCriacaoFundamentoPPA.KeyPreview = True
        Me.mskdtCriacaoFundamentoPPA.Location = New System.Drawing.Point(13, 66)
        Me.mskdtCriacaoFundamentoPPA.MaxLength = 32767
        Me.mskdtCriacaoFundamentoPPA.Name = "mskdtCriacaoFundamentoPPA"
        Me.mskdtCriacaoFundamentoPPA.Size = New System.Drawing.Size(192, 20)
        Me.mskdtCriacaoFundamentoPPA.TabIndex = 5
        '
        'mskdtInicioVigenciaFundamentoPPA
        '
        Me.mskdtInicioVigenciaFundamentoPPA.Caption = "Início da Vigência:"
        Me.mskdtInicioVigenciaFundamentoPPA.ConsiderNullAsZero = False
        Me.mskdtInicioVigenciaFundamentoPPA.Enabled = False
        Me.mskdtInicioVigenciaFundamentoPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicioVigenciaFundamentoPPA.KeyPreview = True
        Me.mskdtInicioVigenciaFundamentoPPA.Location = New System.Drawing.Point(272, 66)
        Me.mskdtInicioVigenciaFundamentoPPA.MaxLength = 10
        Me.mskdtInicioVigenciaFundamentoPPA.Name = "mskdtInicioVigenciaFundamentoPPA"
        Me.mskdtInicioVigenciaFundamentoPPA.Size = New System.Drawing.Size(204, 20)
        Me.mskdtInicioVigenciaFundamentoPPA.TabIndex = 6
        '
        'mskCdEmentaFundamentoPPA
        '
        Me.mskCdEmentaFundamentoPPA.Caption = "Código da Ementa:"
        Me.mskCdEmentaFundamentoPPA.ConsiderNullAsZero = False
        Me.mskCdEmentaFundamentoPPA.DataType = SUControls.SUMaskDataType.AlphaNumeric
        Me.mskCdEmentaFundamentoPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdEmentaFundamentoPPA.HelpButton = True
        Me.mskCdEmentaFundamentoPPA.KeyPreview = True
        Me.mskCdEmentaFundamentoPPA.Location = New System.Drawing.Point(272, 42)
        Me.mskCdEmentaFundamentoPPA.Mask = "##"
        Me.mskCdEmentaFundamentoPPA.Name = "mskCdEmentaFundamentoPPA"
        Me.mskCdEmentaFundamentoPPA.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskCdEmentaFundamentoPPA.Size = New System.Drawing.Size(276, 20)
        Me.mskCdEmentaFundamentoPPA.TabIndex = 7
        Me.mskCdEmentaFundamentoPPA.Visible = False
        '
        'fraAprovacaoLDO
        '
        Me.fraAprovacaoLDO.BackColor = System.Drawing.SystemColors.Control
        Me.fraAprovacaoLDO.Controls.Add(Me.chkPossuiEmendasLDO)
        Me.fraAprovacaoLDO.Controls.Add(Me.mskdtPublicacaoFundamentoLDO1)
        Me.fraAprovacaoLDO.Controls.Add(Me.cboidFundamentoLegalLDO1)
        Me.fraAprovacaoLDO.Controls.Add(Me.SuLabel1)
        Me.fraAprovacaoLDO.Controls.Add(Me.msknrFundamentoLDO1)
        Me.fraAprovacaoLDO.Controls.Add(Me.mskdtCriacaoFundamentoLDO1)
        Me.fraAprovacaoLDO.Controls.Add(Me.mskdtInicioVigenciaFundamentoLDO1)
        Me.fraAprovacaoLDO.Controls.Add(Me.mskcdEmentaFundamentoLDO1)
        Me.fraAprovacaoLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAprovacaoLDO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAprovacaoLDO.Location = New System.Drawing.Point(8, 269)
        Me.fraAprovacaoLDO.Name = "fraAprovacaoLDO"
        Me.fraAprovacaoLDO.Size = New System.Drawing.Size(652, 115)
        Me.fraAprovacaoLDO.TabIndex = 2
        Me.fraAprovacaoLDO.TabStop = False
        Me.fraAprovacaoLDO.Text = "Aprovação da LDO ANO 1 - Fundamento Legal"
        '
        'chkPossuiEmendasLDO
        '
        Me.chkPossuiEmendasLDO.BackColor = System.Drawing.SystemColors.Control
        Me.chkPossuiEmendasLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPossuiEmendasLDO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPossuiEmendasLDO.Location = New System.Drawing.Point(101, 92)
        Me.chkPossuiEmendasLDO.Name = "chkPossuiEmendasLDO"
        Me.chkPossuiEmendasLDO.Size = New System.Drawing.Size(215, 18)
        Me.chkPossuiEmendasLDO.TabIndex = 8
        Me.chkPossuiEmendasLDO.Text = "Possui Emendas"
        Me.chkPossuiEmendasLDO.UseVisualStyleBackColor = False
        '
        'mskdtPublicacaoFundamentoLDO1
        '
        Me.mskdtPublicacaoFundamentoLDO1.Caption = "Data de Publicação:"
        Me.mskdtPublicacaoFundamentoLDO1.ConsiderNullAsZero = False
        Me.mskdtPublicacaoFundamentoLDO1.Enabled = False
        Me.mskdtPublicacaoFundamentoLDO1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtPublicacaoFundamentoLDO1.KeyPreview = True
        Me.mskdtPublicacaoFundamentoLDO1.Location = New System.Drawing.Point(264, 42)
        Me.mskdtPublicacaoFundamentoLDO1.MaxLength = 32767
        Me.mskdtPublicacaoFundamentoLDO1.Name = "mskdtPublicacaoFundamentoLDO1"
        Me.mskdtPublicacaoFundamentoLDO1.Size = New System.Drawing.Size(212, 20)
        Me.mskdtPublicacaoFundamentoLDO1.TabIndex = 3
        '
        'cboidFundamentoLegalLDO1
        '
        Me.cboidFundamentoLegalLDO1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboidFundamentoLegalLDO1.Enabled = False
        Me.cboidFundamentoLegalLDO1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboidFundamentoLegalLDO1.Location = New System.Drawing.Point(101, 41)
        Me.cboidFundamentoLegalLDO1.Name = "cboidFundamentoLegalLDO1"
        Me.cboidFundamentoLegalLDO1.Size = New System.Drawing.Size(145, 21)
        Me.cboidFundamentoLegalLDO1.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboidFundamentoLegalLDO1.TabIndex = 2
        '
        'SuLabel1
        '
        Me.SuLabel1.AutoSize = True
        Me.SuLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.SuLabel1.Enabled = False
        Me.SuLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel1.Location = New System.Drawing.Point(68, 44)
        Me.SuLabel1.Name = "SuLabel1"
        Me.SuLabel1.Size = New System.Drawing.Size(31, 13)
        Me.SuLabel1.TabIndex = 1
        Me.SuLabel1.Text = "Tipo:"
        Me.SuLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'msknrFundamentoLDO1
        '
        Me.msknrFundamentoLDO1.Caption = "Número:"
        Me.msknrFundamentoLDO1.ConsiderNullAsZero = False
        Me.msknrFundamentoLDO1.DescriptionLength = 25
        Me.msknrFundamentoLDO1.Enabled = False
        Me.msknrFundamentoLDO1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrFundamentoLDO1.HelpButton = True
        Me.msknrFundamentoLDO1.KeyPreview = True
        Me.msknrFundamentoLDO1.Location = New System.Drawing.Point(53, 19)
        Me.msknrFundamentoLDO1.MaxLength = 10
        Me.msknrFundamentoLDO1.Name = "msknrFundamentoLDO1"
        Me.msknrFundamentoLDO1.Size = New System.Drawing.Size(495, 20)
        Me.msknrFundamentoLDO1.TabIndex = 0
        '
        'mskdtCriacaoFundamentoLDO1
        '
        Me.mskdtCriacaoFundamentoLDO1.Caption = "Data de Criação:"
        Me.mskdtCriacaoFundamentoLDO1.ConsiderNullAsZero = False
        Me.mskdtCriacaoFundamentoLDO1.Enabled = False
        Me.mskdtCriacaoFundamentoLDO1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCriacaoFundamentoLDO1.KeyPreview = True
        Me.mskdtCriacaoFundamentoLDO1.Location = New System.Drawing.Point(13, 66)
        Me.mskdtCriacaoFundamentoLDO1.MaxLength = 32767
        Me.mskdtCriacaoFundamentoLDO1.Name = "mskdtCriacaoFundamentoLDO1"
        Me.mskdtCriacaoFundamentoLDO1.Size = New System.Drawing.Size(192, 20)
        Me.mskdtCriacaoFundamentoLDO1.TabIndex = 5
        '
        'mskdtInicioVigenciaFundamentoLDO1
        '
        Me.mskdtInicioVigenciaFundamentoLDO1.Caption = "Início da Vigência:"
        Me.mskdtInicioVigenciaFundamentoLDO1.ConsiderNullAsZero = False
        Me.mskdtInicioVigenciaFundamentoLDO1.Enabled = False
        Me.mskdtInicioVigenciaFundamentoLDO1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicioVigenciaFundamentoLDO1.KeyPreview = True
        Me.mskdtInicioVigenciaFundamentoLDO1.Location = New System.Drawing.Point(272, 66)
        Me.mskdtInicioVigenciaFundamentoLDO1.MaxLength = 10
        Me.mskdtInicioVigenciaFundamentoLDO1.Name = "mskdtInicioVigenciaFundamentoLDO1"
        Me.mskdtInicioVigenciaFundamentoLDO1.Size = New System.Drawing.Size(204, 20)
        Me.mskdtInicioVigenciaFundamentoLDO1.TabIndex = 6
        '
        'mskcdEmentaFundamentoLDO1
        '
        Me.mskcdEmentaFundamentoLDO1.Caption = "Código da Ementa:"
        Me.mskcdEmentaFundamentoLDO1.ConsiderNullAsZero = False
        Me.mskcdEmentaFundamentoLDO1.DataType = SUControls.SUMaskDataType.AlphaNumeric
        Me.mskcdEmentaFundamentoLDO1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEmentaFundamentoLDO1.HelpButton = True
        Me.mskcdEmentaFundamentoLDO1.KeyPreview = True
        Me.mskcdEmentaFundamentoLDO1.Location = New System.Drawing.Point(272, 42)
        Me.mskcdEmentaFundamentoLDO1.Mask = "##"
        Me.mskcdEmentaFundamentoLDO1.Name = "mskcdEmentaFundamentoLDO1"
        Me.mskcdEmentaFundamentoLDO1.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskcdEmentaFundamentoLDO1.Size = New System.Drawing.Size(276, 20)
        Me.mskcdEmentaFundamentoLDO1.TabIndex = 7
        Me.mskcdEmentaFundamentoLDO1.Visible = False
        '
        'fraAprovacaoLDO2
        '
        Me.fraAprovacaoLDO2.BackColor = System.Drawing.SystemColors.Control
        Me.fraAprovacaoLDO2.Controls.Add(Me.chkPossuiEmendasLDO2)
        Me.fraAprovacaoLDO2.Controls.Add(Me.mskdtPublicacaoFundamentoLDO2)
        Me.fraAprovacaoLDO2.Controls.Add(Me.cboidFundamentoLegalLDO2)
        Me.fraAprovacaoLDO2.Controls.Add(Me.SuLabel2)
        Me.fraAprovacaoLDO2.Controls.Add(Me.msknrFundamentoLDO2)
        Me.fraAprovacaoLDO2.Controls.Add(Me.mskdtCriacaoFundamentoLDO2)
        Me.fraAprovacaoLDO2.Controls.Add(Me.mskdtInicioVigenciaFundamentoLDO2)
        Me.fraAprovacaoLDO2.Controls.Add(Me.mskcdEmentaFundamentoLDO2)
        Me.fraAprovacaoLDO2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAprovacaoLDO2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAprovacaoLDO2.Location = New System.Drawing.Point(8, 385)
        Me.fraAprovacaoLDO2.Name = "fraAprovacaoLDO2"
        Me.fraAprovacaoLDO2.Size = New System.Drawing.Size(652, 115)
        Me.fraAprovacaoLDO2.TabIndex = 3
        Me.fraAprovacaoLDO2.TabStop = False
        Me.fraAprovacaoLDO2.Text = "Aprovação da LDO ANO 2 - Fundamento Legal"
        '
        'chkPossuiEmendasLDO2
        '
        Me.chkPossuiEmendasLDO2.BackColor = System.Drawing.SystemColors.Control
        Me.chkPossuiEmendasLDO2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPossuiEmendasLDO2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPossuiEmendasLDO2.Location = New System.Drawing.Point(101, 91)
        Me.chkPossuiEmendasLDO2.Name = "chkPossuiEmendasLDO2"
        Me.chkPossuiEmendasLDO2.Size = New System.Drawing.Size(215, 18)
        Me.chkPossuiEmendasLDO2.TabIndex = 14
        Me.chkPossuiEmendasLDO2.Text = "Possui Emendas"
        Me.chkPossuiEmendasLDO2.UseVisualStyleBackColor = False
        '
        'mskdtPublicacaoFundamentoLDO2
        '
        Me.mskdtPublicacaoFundamentoLDO2.Caption = "Data de Publicação:"
        Me.mskdtPublicacaoFundamentoLDO2.ConsiderNullAsZero = False
        Me.mskdtPublicacaoFundamentoLDO2.Enabled = False
        Me.mskdtPublicacaoFundamentoLDO2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtPublicacaoFundamentoLDO2.KeyPreview = True
        Me.mskdtPublicacaoFundamentoLDO2.Location = New System.Drawing.Point(264, 42)
        Me.mskdtPublicacaoFundamentoLDO2.MaxLength = 32767
        Me.mskdtPublicacaoFundamentoLDO2.Name = "mskdtPublicacaoFundamentoLDO2"
        Me.mskdtPublicacaoFundamentoLDO2.Size = New System.Drawing.Size(212, 20)
        Me.mskdtPublicacaoFundamentoLDO2.TabIndex = 3
        '
        'cboidFundamentoLegalLDO2
        '
        Me.cboidFundamentoLegalLDO2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboidFundamentoLegalLDO2.Enabled = False
        Me.cboidFundamentoLegalLDO2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboidFundamentoLegalLDO2.Location = New System.Drawing.Point(101, 41)
        Me.cboidFundamentoLegalLDO2.Name = "cboidFundamentoLegalLDO2"
        Me.cboidFundamentoLegalLDO2.Size = New System.Drawing.Size(145, 21)
        Me.cboidFundamentoLegalLDO2.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboidFundamentoLegalLDO2.TabIndex = 2
        '
        'SuLabel2
        '
        Me.SuLabel2.AutoSize = True
        Me.SuLabel2.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.SuLabel2.Enabled = False
        Me.SuLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel2.Location = New System.Drawing.Point(68, 44)
        Me.SuLabel2.Name = "SuLabel2"
        Me.SuLabel2.Size = New System.Drawing.Size(31, 13)
        Me.SuLabel2.TabIndex = 1
        Me.SuLabel2.Text = "Tipo:"
        Me.SuLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'msknrFundamentoLDO2
        '
        Me.msknrFundamentoLDO2.Caption = "Número:"
        Me.msknrFundamentoLDO2.ConsiderNullAsZero = False
        Me.msknrFundamentoLDO2.DescriptionLength = 25
        Me.msknrFundamentoLDO2.Enabled = False
        Me.msknrFundamentoLDO2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrFundamentoLDO2.HelpButton = True
        Me.msknrFundamentoLDO2.KeyPreview = True
        Me.msknrFundamentoLDO2.Location = New System.Drawing.Point(53, 19)
        Me.msknrFundamentoLDO2.MaxLength = 10
        Me.msknrFundamentoLDO2.Name = "msknrFundamentoLDO2"
        Me.msknrFundamentoLDO2.Size = New System.Drawing.Size(495, 20)
        Me.msknrFundamentoLDO2.TabIndex = 0
        '
        'mskdtCriacaoFundamentoLDO2
        '
        Me.mskdtCriacaoFundamentoLDO2.Caption = "Data de Criação:"
        Me.mskdtCriacaoFundamentoLDO2.ConsiderNullAsZero = False
        Me.mskdtCriacaoFundamentoLDO2.Enabled = False
        Me.mskdtCriacaoFundamentoLDO2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCriacaoFundamentoLDO2.KeyPreview = True
        Me.mskdtCriacaoFundamentoLDO2.Location = New System.Drawing.Point(13, 66)
        Me.mskdtCriacaoFundamentoLDO2.MaxLength = 32767
        Me.mskdtCriacaoFundamentoLDO2.Name = "mskdtCriacaoFundamentoLDO2"
        Me.mskdtCriacaoFundamentoLDO2.Size = New System.Drawing.Size(192, 20)
        Me.mskdtCriacaoFundamentoLDO2.TabIndex = 5
        '
        'mskdtInicioVigenciaFundamentoLDO2
        '
        Me.mskdtInicioVigenciaFundamentoLDO2.Caption = "Início da Vigência:"
        Me.mskdtInicioVigenciaFundamentoLDO2.ConsiderNullAsZero = False
        Me.mskdtInicioVigenciaFundamentoLDO2.Enabled = False
        Me.mskdtInicioVigenciaFundamentoLDO2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicioVigenciaFundamentoLDO2.KeyPreview = True
        Me.mskdtInicioVigenciaFundamentoLDO2.Location = New System.Drawing.Point(272, 66)
        Me.mskdtInicioVigenciaFundamentoLDO2.MaxLength = 10
        Me.mskdtInicioVigenciaFundamentoLDO2.Name = "mskdtInicioVigenciaFundamentoLDO2"
        Me.mskdtInicioVigenciaFundamentoLDO2.Size = New System.Drawing.Size(204, 20)
        Me.mskdtInicioVigenciaFundamentoLDO2.TabIndex = 6
        '
        'mskcdEmentaFundamentoLDO2
        '
        Me.mskcdEmentaFundamentoLDO2.Caption = "Código da Ementa:"
        Me.mskcdEmentaFundamentoLDO2.ConsiderNullAsZero = False
        Me.mskcdEmentaFundamentoLDO2.DataType = SUControls.SUMaskDataType.AlphaNumeric
        Me.mskcdEmentaFundamentoLDO2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEmentaFundamentoLDO2.HelpButton = True
        Me.mskcdEmentaFundamentoLDO2.KeyPreview = True
        Me.mskcdEmentaFundamentoLDO2.Location = New System.Drawing.Point(272, 42)
        Me.mskcdEmentaFundamentoLDO2.Mask = "##"
        Me.mskcdEmentaFundamentoLDO2.Name = "mskcdEmentaFundamentoLDO2"
        Me.mskcdEmentaFundamentoLDO2.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskcdEmentaFundamentoLDO2.Size = New System.Drawing.Size(276, 20)
        Me.mskcdEmentaFundamentoLDO2.TabIndex = 7
        Me.mskcdEmentaFundamentoLDO2.Visible = False
        '
        'frmHistoricoAlteracoesLegais
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(665, 502)
        Me.Controls.Add(Me.fraAprovacaoLDO2)
        Me.Controls.Add(Me.fraAprovacaoLDO)
        Me.Controls.Add(Me.fraAprovacaoPPA)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraPadrao)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(62, 119)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmHistoricoAlteracoesLegais"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Histórico das Alterações Legais "
        Me.fraPadrao.ResumeLayout(False)
        CType(Me.mskdtProcesso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsMotivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraAprovacaoPPA.ResumeLayout(False)
        Me.fraAprovacaoPPA.PerformLayout()
        CType(Me.mskdtPublicacaoFundamentoPPA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrFundamentoPPA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCriacaoFundamentoPPA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicioVigenciaFundamentoPPA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdEmentaFundamentoPPA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraAprovacaoLDO.ResumeLayout(False)
        Me.fraAprovacaoLDO.PerformLayout()
        CType(Me.mskdtPublicacaoFundamentoLDO1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrFundamentoLDO1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCriacaoFundamentoLDO1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicioVigenciaFundamentoLDO1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdEmentaFundamentoLDO1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraAprovacaoLDO2.ResumeLayout(False)
        Me.fraAprovacaoLDO2.PerformLayout()
        CType(Me.mskdtPublicacaoFundamentoLDO2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrFundamentoLDO2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCriacaoFundamentoLDO2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicioVigenciaFundamentoLDO2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdEmentaFundamentoLDO2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraPadrao As SUControls.SUFrame
    Public WithEvents mskdtProcesso As SUControls.SUMask
    Public WithEvents mskdsMotivo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraAprovacaoPPA As SUControls.SUFrame
    Public WithEvents mskdtPublicacaoFundamentoPPA As SUControls.SUMask
    Public WithEvents cboIdFundamentoLegalPPA As SUControls.SUComboBox
    Public WithEvents lblidFundamentoLegalAnterior As SUControls.SULabel
    Public WithEvents msknrFundamentoPPA As SUControls.SUMask
    Public WithEvents mskdtCriacaoFundamentoPPA As SUControls.SUMask
    Public WithEvents mskdtInicioVigenciaFundamentoPPA As SUControls.SUMask
    Public WithEvents mskCdEmentaFundamentoPPA As SUControls.SUMask
    Public WithEvents chkPossuiEmendas As SUControls.SUCheckBox
    Public WithEvents fraAprovacaoLDO As SUControls.SUFrame
    Public WithEvents chkPossuiEmendasLDO As SUControls.SUCheckBox
    Public WithEvents mskdtPublicacaoFundamentoLDO1 As SUControls.SUMask
    Public WithEvents cboidFundamentoLegalLDO1 As SUControls.SUComboBox
    Public WithEvents SuLabel1 As SUControls.SULabel
    Public WithEvents msknrFundamentoLDO1 As SUControls.SUMask
    Public WithEvents mskdtCriacaoFundamentoLDO1 As SUControls.SUMask
    Public WithEvents mskdtInicioVigenciaFundamentoLDO1 As SUControls.SUMask
    Public WithEvents mskcdEmentaFundamentoLDO1 As SUControls.SUMask
    Public WithEvents fraAprovacaoLDO2 As SUControls.SUFrame
    Public WithEvents chkPossuiEmendasLDO2 As SUControls.SUCheckBox
    Public WithEvents mskdtPublicacaoFundamentoLDO2 As SUControls.SUMask
    Public WithEvents cboidFundamentoLegalLDO2 As SUControls.SUComboBox
    Public WithEvents SuLabel2 As SUControls.SULabel
    Public WithEvents msknrFundamentoLDO2 As SUControls.SUMask
    Public WithEvents mskdtCriacaoFundamentoLDO2 As SUControls.SUMask
    Public WithEvents mskdtInicioVigenciaFundamentoLDO2 As SUControls.SUMask
    Public WithEvents mskcdEmentaFundamentoLDO2 As SUControls.SUMask
End Class
