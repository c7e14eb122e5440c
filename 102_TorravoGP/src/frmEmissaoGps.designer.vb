<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmissaoGps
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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmissaoGps))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.ocxFrame1 = New SUControls.SUFrame()
        Me.cboTipoCalculo = New SUControls.SUComboBox()
        Me.optGPSNormal = New SUControls.SUOptionButton()
        Me.optGPSComplementar = New SUControls.SUOptionButton()
        Me.cboSequenciaCalculo = New SUControls.SUComboBox()
        Me.lblTipoCalculo = New SUControls.SULabel()
        Me.lblSequenciaCalculo = New SUControls.SULabel()
        Me.Frame3D12 = New SUControls.SUFrame()
        Me.chkSomenteTotalGeral = New SUControls.SUCheckBox()
        Me.chkConsideraMembro = New SUControls.SUCheckBox()
        Me.chkVerifica13Anual = New SUControls.SUCheckBox()
        Me.chkAutonomo = New SUControls.SUCheckBox()
        Me.chkEmitirPorFilial = New SUControls.SUCheckBox()
        Me.chkEmissaoGPSPendente = New SUControls.SUCheckBox()
        Me.chkIncluirTomador = New SUControls.SUCheckBox()
        Me.MskNrVias = New SUControls.SUMask()
        Me.MskCdFilial = New SUControls.SUMask()
        Me.Label15 = New SUControls.SULabel()
        Me.Frame3D13 = New SUControls.SUFrame()
        Me.CboTpAtividade = New SUControls.SUComboBox()
        Me.txtVlJurosMulta = New SUControls.SUMask()
        Me.lblCriterio = New SUControls.SULabel()
        Me.Label11 = New SUControls.SULabel()
        Me.Label14 = New SUControls.SULabel()
        Me.Label13 = New SUControls.SULabel()
        Me.Frame3D10 = New SUControls.SUFrame()
        Me.optinGeraTomador = New SUControls.SUOptionButton()
        Me.OptInGeraTrabalhador = New SUControls.SUOptionButton()
        Me.Frame3D11 = New SUControls.SUFrame()
        Me.chkCompetencia13 = New SUControls.SUCheckBox()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.Label2 = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxFrame1.SuspendLayout()
        Me.Frame3D12.SuspendLayout()
        CType(Me.MskNrVias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdFilial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D13.SuspendLayout()
        CType(Me.txtVlJurosMulta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D10.SuspendLayout()
        Me.Frame3D11.SuspendLayout()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(645, 39)
        Me.sbbButtonBar.TabIndex = 17
        '
        'ocxFrame1
        '
        Me.ocxFrame1.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFrame1.Controls.Add(Me.cboTipoCalculo)
        Me.ocxFrame1.Controls.Add(Me.optGPSNormal)
        Me.ocxFrame1.Controls.Add(Me.optGPSComplementar)
        Me.ocxFrame1.Controls.Add(Me.cboSequenciaCalculo)
        Me.ocxFrame1.Controls.Add(Me.lblTipoCalculo)
        Me.ocxFrame1.Controls.Add(Me.lblSequenciaCalculo)
        Me.ocxFrame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxFrame1.Location = New System.Drawing.Point(2, 129)
        Me.ocxFrame1.Name = "ocxFrame1"
        Me.ocxFrame1.Size = New System.Drawing.Size(634, 55)
        Me.ocxFrame1.TabIndex = 4
        Me.ocxFrame1.TabStop = False
        Me.ocxFrame1.Text = "Tipo"
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.Location = New System.Drawing.Point(354, 17)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(165, 21)
        Me.cboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoCalculo.TabIndex = 6
        '
        'optGPSNormal
        '
        Me.optGPSNormal.BackColor = System.Drawing.SystemColors.Control
        Me.optGPSNormal.Checked = True
        Me.optGPSNormal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGPSNormal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGPSNormal.Location = New System.Drawing.Point(13, 18)
        Me.optGPSNormal.Name = "optGPSNormal"
        Me.optGPSNormal.Size = New System.Drawing.Size(91, 19)
        Me.optGPSNormal.TabIndex = 4
        Me.optGPSNormal.TabStop = True
        Me.optGPSNormal.Text = "GPS &Normal"
        Me.optGPSNormal.UseVisualStyleBackColor = False
        '
        'optGPSComplementar
        '
        Me.optGPSComplementar.BackColor = System.Drawing.SystemColors.Control
        Me.optGPSComplementar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGPSComplementar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGPSComplementar.Location = New System.Drawing.Point(107, 18)
        Me.optGPSComplementar.Name = "optGPSComplementar"
        Me.optGPSComplementar.Size = New System.Drawing.Size(121, 19)
        Me.optGPSComplementar.TabIndex = 5
        Me.optGPSComplementar.TabStop = True
        Me.optGPSComplementar.Text = "GPS Co&mplementar"
        Me.optGPSComplementar.UseVisualStyleBackColor = False
        '
        'cboSequenciaCalculo
        '
        Me.cboSequenciaCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSequenciaCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSequenciaCalculo.Location = New System.Drawing.Point(593, 17)
        Me.cboSequenciaCalculo.Name = "cboSequenciaCalculo"
        Me.cboSequenciaCalculo.Size = New System.Drawing.Size(35, 21)
        Me.cboSequenciaCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSequenciaCalculo.TabIndex = 7
        '
        'lblTipoCalculo
        '
        Me.lblTipoCalculo.AutoSize = True
        Me.lblTipoCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoCalculo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoCalculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoCalculo.Location = New System.Drawing.Point(241, 21)
        Me.lblTipoCalculo.Name = "lblTipoCalculo"
        Me.lblTipoCalculo.Size = New System.Drawing.Size(115, 13)
        Me.lblTipoCalculo.TabIndex = 21
        Me.lblTipoCalculo.Text = "Cálculo Complementar:"
        Me.lblTipoCalculo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSequenciaCalculo
        '
        Me.lblSequenciaCalculo.AutoSize = True
        Me.lblSequenciaCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.lblSequenciaCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSequenciaCalculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSequenciaCalculo.Location = New System.Drawing.Point(533, 21)
        Me.lblSequenciaCalculo.Name = "lblSequenciaCalculo"
        Me.lblSequenciaCalculo.Size = New System.Drawing.Size(61, 13)
        Me.lblSequenciaCalculo.TabIndex = 20
        Me.lblSequenciaCalculo.Text = "Sequência:"
        '
        'Frame3D12
        '
        Me.Frame3D12.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D12.Controls.Add(Me.chkSomenteTotalGeral)
        Me.Frame3D12.Controls.Add(Me.chkConsideraMembro)
        Me.Frame3D12.Controls.Add(Me.chkVerifica13Anual)
        Me.Frame3D12.Controls.Add(Me.chkAutonomo)
        Me.Frame3D12.Controls.Add(Me.chkEmitirPorFilial)
        Me.Frame3D12.Controls.Add(Me.chkEmissaoGPSPendente)
        Me.Frame3D12.Controls.Add(Me.chkIncluirTomador)
        Me.Frame3D12.Controls.Add(Me.MskNrVias)
        Me.Frame3D12.Controls.Add(Me.MskCdFilial)
        Me.Frame3D12.Controls.Add(Me.Label15)
        Me.Frame3D12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D12.Location = New System.Drawing.Point(4, 270)
        Me.Frame3D12.Name = "Frame3D12"
        Me.Frame3D12.Size = New System.Drawing.Size(634, 174)
        Me.Frame3D12.TabIndex = 11
        Me.Frame3D12.TabStop = False
        Me.Frame3D12.Text = "Específico"
        '
        'chkSomenteTotalGeral
        '
        Me.chkSomenteTotalGeral.BackColor = System.Drawing.SystemColors.Control
        Me.chkSomenteTotalGeral.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSomenteTotalGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSomenteTotalGeral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSomenteTotalGeral.Location = New System.Drawing.Point(24, 153)
        Me.chkSomenteTotalGeral.Name = "chkSomenteTotalGeral"
        Me.chkSomenteTotalGeral.Size = New System.Drawing.Size(224, 18)
        Me.chkSomenteTotalGeral.TabIndex = 35
        Me.chkSomenteTotalGeral.Text = "Emitir somente total &geral:"
        Me.chkSomenteTotalGeral.UseVisualStyleBackColor = False
        '
        'chkConsideraMembro
        '
        Me.chkConsideraMembro.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsideraMembro.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkConsideraMembro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsideraMembro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsideraMembro.Location = New System.Drawing.Point(24, 136)
        Me.chkConsideraMembro.Name = "chkConsideraMembro"
        Me.chkConsideraMembro.Size = New System.Drawing.Size(224, 18)
        Me.chkConsideraMembro.TabIndex = 34
        Me.chkConsideraMembro.Text = "Considerar Membro do Consel&ho Tutelar:"
        Me.chkConsideraMembro.UseVisualStyleBackColor = False
        '
        'chkVerifica13Anual
        '
        Me.chkVerifica13Anual.BackColor = System.Drawing.SystemColors.Control
        Me.chkVerifica13Anual.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkVerifica13Anual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVerifica13Anual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVerifica13Anual.Location = New System.Drawing.Point(11, 36)
        Me.chkVerifica13Anual.Name = "chkVerifica13Anual"
        Me.chkVerifica13Anual.Size = New System.Drawing.Size(237, 18)
        Me.chkVerifica13Anual.TabIndex = 11
        Me.chkVerifica13Anual.Text = "&Verifica 13º Salário todos os meses do ano:"
        Me.chkVerifica13Anual.UseVisualStyleBackColor = False
        '
        'chkAutonomo
        '
        Me.chkAutonomo.BackColor = System.Drawing.SystemColors.Control
        Me.chkAutonomo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAutonomo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutonomo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutonomo.Location = New System.Drawing.Point(24, 116)
        Me.chkAutonomo.Name = "chkAutonomo"
        Me.chkAutonomo.Size = New System.Drawing.Size(224, 18)
        Me.chkAutonomo.TabIndex = 16
        Me.chkAutonomo.Text = "Enti&dade Externa/Contribuinte Individual:"
        Me.chkAutonomo.UseVisualStyleBackColor = False
        '
        'chkEmitirPorFilial
        '
        Me.chkEmitirPorFilial.BackColor = System.Drawing.SystemColors.Control
        Me.chkEmitirPorFilial.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEmitirPorFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEmitirPorFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEmitirPorFilial.Location = New System.Drawing.Point(124, 78)
        Me.chkEmitirPorFilial.Name = "chkEmitirPorFilial"
        Me.chkEmitirPorFilial.Size = New System.Drawing.Size(124, 18)
        Me.chkEmitirPorFilial.TabIndex = 13
        Me.chkEmitirPorFilial.Text = "Emitir GPS p&or Filial:"
        Me.chkEmitirPorFilial.UseVisualStyleBackColor = False
        '
        'chkEmissaoGPSPendente
        '
        Me.chkEmissaoGPSPendente.BackColor = System.Drawing.SystemColors.Control
        Me.chkEmissaoGPSPendente.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEmissaoGPSPendente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEmissaoGPSPendente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEmissaoGPSPendente.Location = New System.Drawing.Point(48, 56)
        Me.chkEmissaoGPSPendente.Name = "chkEmissaoGPSPendente"
        Me.chkEmissaoGPSPendente.Size = New System.Drawing.Size(200, 18)
        Me.chkEmissaoGPSPendente.TabIndex = 12
        Me.chkEmissaoGPSPendente.Text = "&Emitir GPS pendentes em separado:"
        Me.chkEmissaoGPSPendente.UseVisualStyleBackColor = False
        '
        'chkIncluirTomador
        '
        Me.chkIncluirTomador.BackColor = System.Drawing.SystemColors.Control
        Me.chkIncluirTomador.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIncluirTomador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncluirTomador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIncluirTomador.Location = New System.Drawing.Point(142, 97)
        Me.chkIncluirTomador.Name = "chkIncluirTomador"
        Me.chkIncluirTomador.Size = New System.Drawing.Size(106, 18)
        Me.chkIncluirTomador.TabIndex = 15
        Me.chkIncluirTomador.Text = "Incl&uir Tomador:"
        Me.chkIncluirTomador.UseVisualStyleBackColor = False
        '
        'MskNrVias
        '
        Me.MskNrVias.ConsiderNullAsZero = False
        Me.MskNrVias.DataType = SUControls.SUMaskDataType.sudtInteger
        Me.MskNrVias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskNrVias.KeyPreview = True
        Me.MskNrVias.Location = New System.Drawing.Point(234, 12)
        Me.MskNrVias.Mask = "#"
        Me.MskNrVias.Name = "MskNrVias"
        Me.MskNrVias.Scrollbars = SUControls.SUMaskScrollbars.sumANY
        Me.MskNrVias.Size = New System.Drawing.Size(15, 20)
        Me.MskNrVias.TabIndex = 23
        '
        'MskCdFilial
        '
        Me.MskCdFilial.Alignment = SUControls.SUMaskAlignment.sumaLeft
        Me.MskCdFilial.Caption = "Filial:"
        Me.MskCdFilial.DataType = SUControls.SUMaskDataType.sudtInteger
        Me.MskCdFilial.DescriptionLength = 25
        Me.MskCdFilial.Enabled = False
        Me.MskCdFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdFilial.HelpButton = True
        Me.MskCdFilial.KeyPreview = True
        Me.MskCdFilial.Location = New System.Drawing.Point(248, 75)
        Me.MskCdFilial.Mask = "##0"
        Me.MskCdFilial.Name = "MskCdFilial"
        Me.MskCdFilial.Scrollbars = SUControls.SUMaskScrollbars.sumANY
        Me.MskCdFilial.Size = New System.Drawing.Size(378, 20)
        Me.MskCdFilial.TabIndex = 14
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(144, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(86, 17)
        Me.Label15.TabIndex = 10
        Me.Label15.Text = "Número de vias:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D13
        '
        Me.Frame3D13.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D13.Controls.Add(Me.CboTpAtividade)
        Me.Frame3D13.Controls.Add(Me.txtVlJurosMulta)
        Me.Frame3D13.Controls.Add(Me.lblCriterio)
        Me.Frame3D13.Controls.Add(Me.Label11)
        Me.Frame3D13.Controls.Add(Me.Label14)
        Me.Frame3D13.Controls.Add(Me.Label13)
        Me.Frame3D13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D13.Location = New System.Drawing.Point(4, 182)
        Me.Frame3D13.Name = "Frame3D13"
        Me.Frame3D13.Size = New System.Drawing.Size(634, 86)
        Me.Frame3D13.TabIndex = 8
        Me.Frame3D13.TabStop = False
        Me.Frame3D13.Text = "Pagamento"
        '
        'CboTpAtividade
        '
        Me.CboTpAtividade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboTpAtividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboTpAtividade.Location = New System.Drawing.Point(224, 11)
        Me.CboTpAtividade.Name = "CboTpAtividade"
        Me.CboTpAtividade.Size = New System.Drawing.Size(71, 21)
        Me.CboTpAtividade.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.CboTpAtividade.TabIndex = 8
        '
        'txtVlJurosMulta
        '
        Me.txtVlJurosMulta.Alignment = SUControls.SUMaskAlignment.sumaLeft
        Me.txtVlJurosMulta.ConsiderNullAsZero = False
        Me.txtVlJurosMulta.DataType = SUControls.SUMaskDataType.sudtInteger
        Me.txtVlJurosMulta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlJurosMulta.KeyPreview = True
        Me.txtVlJurosMulta.Location = New System.Drawing.Point(225, 61)
        Me.txtVlJurosMulta.Mask = "#0,000000"
        Me.txtVlJurosMulta.Name = "txtVlJurosMulta"
        Me.txtVlJurosMulta.Scrollbars = SUControls.SUMaskScrollbars.sumANY
        Me.txtVlJurosMulta.Size = New System.Drawing.Size(109, 21)
        Me.txtVlJurosMulta.TabIndex = 9
        '
        'lblCriterio
        '
        Me.lblCriterio.BackColor = System.Drawing.Color.White
        Me.lblCriterio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCriterio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCriterio.Location = New System.Drawing.Point(225, 40)
        Me.lblCriterio.Name = "lblCriterio"
        Me.lblCriterio.Size = New System.Drawing.Size(251, 13)
        Me.lblCriterio.TabIndex = 30
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(112, 40)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(114, 13)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "Critério de Pagamento:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(96, 63)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(125, 17)
        Me.Label14.TabIndex = 28
        Me.Label14.Text = "Multas e Juros em (%):"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(151, 15)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(70, 17)
        Me.Label13.TabIndex = 27
        Me.Label13.Text = "Atividade:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D10
        '
        Me.Frame3D10.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D10.Controls.Add(Me.optinGeraTomador)
        Me.Frame3D10.Controls.Add(Me.OptInGeraTrabalhador)
        Me.Frame3D10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D10.Location = New System.Drawing.Point(3, 91)
        Me.Frame3D10.Name = "Frame3D10"
        Me.Frame3D10.Size = New System.Drawing.Size(634, 40)
        Me.Frame3D10.TabIndex = 2
        Me.Frame3D10.TabStop = False
        Me.Frame3D10.Text = "GPS"
        '
        'optinGeraTomador
        '
        Me.optinGeraTomador.BackColor = System.Drawing.SystemColors.Control
        Me.optinGeraTomador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optinGeraTomador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optinGeraTomador.Location = New System.Drawing.Point(408, 14)
        Me.optinGeraTomador.Name = "optinGeraTomador"
        Me.optinGeraTomador.Size = New System.Drawing.Size(149, 18)
        Me.optinGeraTomador.TabIndex = 3
        Me.optinGeraTomador.Text = "&Tomador de Serviço"
        Me.optinGeraTomador.UseVisualStyleBackColor = False
        '
        'OptInGeraTrabalhador
        '
        Me.OptInGeraTrabalhador.BackColor = System.Drawing.SystemColors.Control
        Me.OptInGeraTrabalhador.Checked = True
        Me.OptInGeraTrabalhador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInGeraTrabalhador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInGeraTrabalhador.Location = New System.Drawing.Point(92, 10)
        Me.OptInGeraTrabalhador.Name = "OptInGeraTrabalhador"
        Me.OptInGeraTrabalhador.Size = New System.Drawing.Size(323, 26)
        Me.OptInGeraTrabalhador.TabIndex = 2
        Me.OptInGeraTrabalhador.TabStop = True
        Me.OptInGeraTrabalhador.Text = "Trabalhador"
        Me.OptInGeraTrabalhador.UseVisualStyleBackColor = False
        '
        'Frame3D11
        '
        Me.Frame3D11.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D11.Controls.Add(Me.chkCompetencia13)
        Me.Frame3D11.Controls.Add(Me.mskdtCompetencia)
        Me.Frame3D11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D11.Location = New System.Drawing.Point(4, 47)
        Me.Frame3D11.Name = "Frame3D11"
        Me.Frame3D11.Size = New System.Drawing.Size(634, 49)
        Me.Frame3D11.TabIndex = 0
        Me.Frame3D11.TabStop = False
        Me.Frame3D11.Text = "Competência"
        '
        'chkCompetencia13
        '
        Me.chkCompetencia13.BackColor = System.Drawing.SystemColors.Control
        Me.chkCompetencia13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompetencia13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCompetencia13.Location = New System.Drawing.Point(198, 21)
        Me.chkCompetencia13.Name = "chkCompetencia13"
        Me.chkCompetencia13.Size = New System.Drawing.Size(116, 19)
        Me.chkCompetencia13.TabIndex = 1
        Me.chkCompetencia13.Text = "Competência 1&3"
        Me.chkCompetencia13.UseVisualStyleBackColor = False
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Caption = "Data:"
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.sudtString
        Me.mskdtCompetencia.Enabled = False
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(60, 20)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.sumANY
        Me.mskdtCompetencia.Size = New System.Drawing.Size(87, 20)
        Me.mskdtCompetencia.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(484, 208)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(2, 2)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Label2"
        '
        'frmEmissaoGps
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(645, 450)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.ocxFrame1)
        Me.Controls.Add(Me.Frame3D12)
        Me.Controls.Add(Me.Frame3D13)
        Me.Controls.Add(Me.Frame3D10)
        Me.Controls.Add(Me.Frame3D11)
        Me.Controls.Add(Me.Label2)
        Me.HelpContextID = 164016
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(208, 153)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEmissaoGps"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Emissão GPS"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxFrame1.ResumeLayout(False)
        Me.ocxFrame1.PerformLayout()
        Me.Frame3D12.ResumeLayout(False)
        CType(Me.MskNrVias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdFilial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D13.ResumeLayout(False)
        Me.Frame3D13.PerformLayout()
        CType(Me.txtVlJurosMulta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D10.ResumeLayout(False)
        Me.Frame3D11.ResumeLayout(False)
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents ocxFrame1 As SUControls.SUFrame
    Public WithEvents cboTipoCalculo As SUControls.SUComboBox
    Public WithEvents optGPSNormal As SUControls.SUOptionButton
    Public WithEvents optGPSComplementar As SUControls.SUOptionButton
    Public WithEvents cboSequenciaCalculo As SUControls.SUComboBox
    Public WithEvents lblTipoCalculo As SUControls.SULabel
    Public WithEvents lblSequenciaCalculo As SUControls.SULabel
    Public WithEvents Frame3D12 As SUControls.SUFrame
    Public WithEvents chkConsideraMembro As SUControls.SUCheckBox
    Public WithEvents chkVerifica13Anual As SUControls.SUCheckBox
    Public WithEvents chkAutonomo As SUControls.SUCheckBox
    Public WithEvents chkEmitirPorFilial As SUControls.SUCheckBox
    Public WithEvents chkEmissaoGPSPendente As SUControls.SUCheckBox
    Public WithEvents chkIncluirTomador As SUControls.SUCheckBox
    Public WithEvents MskNrVias As SUControls.SUMask
    Public WithEvents MskCdFilial As SUControls.SUMask
    Public WithEvents Label15 As SUControls.SULabel
    Public WithEvents Frame3D13 As SUControls.SUFrame
    Public WithEvents CboTpAtividade As SUControls.SUComboBox
    Public WithEvents txtVlJurosMulta As SUControls.SUMask
    Public WithEvents lblCriterio As SUControls.SULabel
    Public WithEvents Label11 As SUControls.SULabel
    Public WithEvents Label14 As SUControls.SULabel
    Public WithEvents Label13 As SUControls.SULabel
    Public WithEvents Frame3D10 As SUControls.SUFrame
    Public WithEvents optinGeraTomador As SUControls.SUOptionButton
    Public WithEvents OptInGeraTrabalhador As SUControls.SUOptionButton
    Public WithEvents Frame3D11 As SUControls.SUFrame
    Public WithEvents chkCompetencia13 As SUControls.SUCheckBox
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents chkSomenteTotalGeral As SUControls.SUCheckBox
End Class
