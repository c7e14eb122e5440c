<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVinculoEmpregaticio
    Inherits Torravo.GP.frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVinculoEmpregaticio))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdProximoVincEmpregaticio = New SUControls.SUFocusButton()
        Me.cmdVincEmpregaticioAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroVincEmpregaticio = New SUControls.SUFocusButton()
        Me.cmdUltimoVincEmpregaticio = New SUControls.SUFocusButton()
        Me.mskcdVinculoEmpregaticio = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsVinculoEmpregaticio = New SUControls.SUMask()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.panelGeral = New SUControls.SUPictureBox()
        Me.cboSujeitoTetoRGPS = New SUControls.SUComboBox()
        Me.SuLabel1 = New SUControls.SULabel()
        Me.cbotpRegimeContrato = New SUControls.SUComboBox()
        Me.txtPiso = New SUControls.SUMask()
        Me.txtTeto = New SUControls.SUMask()
        Me.cboInFGTS = New SUControls.SUComboBox()
        Me.MskCdCategoria = New SUControls.SUMask()
        Me.mskCdVinculoRais = New SUControls.SUMask()
        Me.cboTipoINSS = New SUControls.SUComboBox()
        Me.cboTpFGTS = New SUControls.SUComboBox()
        Me.mskcdDirf = New SUControls.SUMask()
        Me.mskcdCategoriaTrabalhador_eSocial = New SUControls.SUMask()
        Me.Label60 = New SUControls.SULabel()
        Me.lblValor1 = New SUControls.SULabel()
        Me.lblValor2 = New SUControls.SULabel()
        Me.Label91 = New SUControls.SULabel()
        Me.Label87 = New SUControls.SULabel()
        Me.Label74 = New SUControls.SULabel()
        Me.Label610 = New SUControls.SULabel()
        Me.Label52 = New SUControls.SULabel()
        Me.SuTabAssist1 = New SUControls.SUTabAssist()
        CType(Me.mskcdVinculoEmpregaticio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsVinculoEmpregaticio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.panelGeral, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelGeral.SuspendLayout()
        CType(Me.txtPiso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTeto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdCategoria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVinculoRais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDirf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCategoriaTrabalhador_eSocial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdProximoVincEmpregaticio
        '
        Me.cmdProximoVincEmpregaticio.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoVincEmpregaticio.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoVincEmpregaticio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoVincEmpregaticio.Image = CType(resources.GetObject("cmdProximoVincEmpregaticio.Image"), System.Drawing.Image)
        Me.cmdProximoVincEmpregaticio.Location = New System.Drawing.Point(289, 43)
        Me.cmdProximoVincEmpregaticio.Name = "cmdProximoVincEmpregaticio"
        Me.cmdProximoVincEmpregaticio.Picture = CType(resources.GetObject("cmdProximoVincEmpregaticio.Picture"), System.Drawing.Image)
        Me.cmdProximoVincEmpregaticio.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoVincEmpregaticio.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoVincEmpregaticio.TabIndex = 20
        Me.cmdProximoVincEmpregaticio.TabStop = False
        Me.cmdProximoVincEmpregaticio.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoVincEmpregaticio.UseVisualStyleBackColor = False
        '
        'cmdVincEmpregaticioAnterior
        '
        Me.cmdVincEmpregaticioAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdVincEmpregaticioAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdVincEmpregaticioAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVincEmpregaticioAnterior.Image = CType(resources.GetObject("cmdVincEmpregaticioAnterior.Image"), System.Drawing.Image)
        Me.cmdVincEmpregaticioAnterior.Location = New System.Drawing.Point(272, 43)
        Me.cmdVincEmpregaticioAnterior.Name = "cmdVincEmpregaticioAnterior"
        Me.cmdVincEmpregaticioAnterior.Picture = CType(resources.GetObject("cmdVincEmpregaticioAnterior.Picture"), System.Drawing.Image)
        Me.cmdVincEmpregaticioAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdVincEmpregaticioAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdVincEmpregaticioAnterior.TabIndex = 19
        Me.cmdVincEmpregaticioAnterior.TabStop = False
        Me.cmdVincEmpregaticioAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdVincEmpregaticioAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroVincEmpregaticio
        '
        Me.cmdPrimeiroVincEmpregaticio.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroVincEmpregaticio.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroVincEmpregaticio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroVincEmpregaticio.Image = CType(resources.GetObject("cmdPrimeiroVincEmpregaticio.Image"), System.Drawing.Image)
        Me.cmdPrimeiroVincEmpregaticio.Location = New System.Drawing.Point(255, 43)
        Me.cmdPrimeiroVincEmpregaticio.Name = "cmdPrimeiroVincEmpregaticio"
        Me.cmdPrimeiroVincEmpregaticio.Picture = CType(resources.GetObject("cmdPrimeiroVincEmpregaticio.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroVincEmpregaticio.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroVincEmpregaticio.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroVincEmpregaticio.TabIndex = 18
        Me.cmdPrimeiroVincEmpregaticio.TabStop = False
        Me.cmdPrimeiroVincEmpregaticio.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroVincEmpregaticio.UseVisualStyleBackColor = False
        '
        'cmdUltimoVincEmpregaticio
        '
        Me.cmdUltimoVincEmpregaticio.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoVincEmpregaticio.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoVincEmpregaticio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoVincEmpregaticio.Image = CType(resources.GetObject("cmdUltimoVincEmpregaticio.Image"), System.Drawing.Image)
        Me.cmdUltimoVincEmpregaticio.Location = New System.Drawing.Point(306, 43)
        Me.cmdUltimoVincEmpregaticio.Name = "cmdUltimoVincEmpregaticio"
        Me.cmdUltimoVincEmpregaticio.Picture = CType(resources.GetObject("cmdUltimoVincEmpregaticio.Picture"), System.Drawing.Image)
        Me.cmdUltimoVincEmpregaticio.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoVincEmpregaticio.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoVincEmpregaticio.TabIndex = 21
        Me.cmdUltimoVincEmpregaticio.TabStop = False
        Me.cmdUltimoVincEmpregaticio.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoVincEmpregaticio.UseVisualStyleBackColor = False
        '
        'mskcdVinculoEmpregaticio
        '
        Me.mskcdVinculoEmpregaticio.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdVinculoEmpregaticio.Caption = "Código:"
        Me.mskcdVinculoEmpregaticio.ConsiderNullAsZero = False
        Me.mskcdVinculoEmpregaticio.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdVinculoEmpregaticio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVinculoEmpregaticio.HelpButton = True
        Me.mskcdVinculoEmpregaticio.KeyPreview = True
        Me.mskcdVinculoEmpregaticio.Location = New System.Drawing.Point(169, 43)
        Me.mskcdVinculoEmpregaticio.Mask = "#0"
        Me.mskcdVinculoEmpregaticio.Name = "mskcdVinculoEmpregaticio"
        Me.mskcdVinculoEmpregaticio.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskcdVinculoEmpregaticio.Size = New System.Drawing.Size(86, 20)
        Me.mskcdVinculoEmpregaticio.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(871, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'txtdsVinculoEmpregaticio
        '
        Me.txtdsVinculoEmpregaticio.Caption = "Descrição:"
        Me.txtdsVinculoEmpregaticio.ConsiderNullAsZero = False
        Me.txtdsVinculoEmpregaticio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsVinculoEmpregaticio.KeyPreview = True
        Me.txtdsVinculoEmpregaticio.Location = New System.Drawing.Point(153, 68)
        Me.txtdsVinculoEmpregaticio.MaxLength = 30
        Me.txtdsVinculoEmpregaticio.Name = "txtdsVinculoEmpregaticio"
        Me.txtdsVinculoEmpregaticio.Size = New System.Drawing.Size(316, 20)
        Me.txtdsVinculoEmpregaticio.TabIndex = 1
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Location = New System.Drawing.Point(12, 103)
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.Size = New System.Drawing.Size(859, 337)
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 22
        Me.picTabs.TabMaxWidth = 0.0!
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.Controls.Add(Me.panelGeral)
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Padding = New System.Windows.Forms.Padding(3)
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(851, 311)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Geral"
        Me.picTabs_TabPage0.UseVisualStyleBackColor = True
        '
        'panelGeral
        '
        Me.panelGeral.BackColor = System.Drawing.SystemColors.Control
        Me.panelGeral.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.panelGeral.Controls.Add(Me.SuTabAssist1)
        Me.panelGeral.Controls.Add(Me.cboSujeitoTetoRGPS)
        Me.panelGeral.Controls.Add(Me.SuLabel1)
        Me.panelGeral.Controls.Add(Me.cbotpRegimeContrato)
        Me.panelGeral.Controls.Add(Me.txtPiso)
        Me.panelGeral.Controls.Add(Me.txtTeto)
        Me.panelGeral.Controls.Add(Me.cboInFGTS)
        Me.panelGeral.Controls.Add(Me.MskCdCategoria)
        Me.panelGeral.Controls.Add(Me.mskCdVinculoRais)
        Me.panelGeral.Controls.Add(Me.cboTipoINSS)
        Me.panelGeral.Controls.Add(Me.cboTpFGTS)
        Me.panelGeral.Controls.Add(Me.mskcdDirf)
        Me.panelGeral.Controls.Add(Me.mskcdCategoriaTrabalhador_eSocial)
        Me.panelGeral.Controls.Add(Me.Label60)
        Me.panelGeral.Controls.Add(Me.lblValor1)
        Me.panelGeral.Controls.Add(Me.lblValor2)
        Me.panelGeral.Controls.Add(Me.Label91)
        Me.panelGeral.Controls.Add(Me.Label87)
        Me.panelGeral.Controls.Add(Me.Label74)
        Me.panelGeral.Controls.Add(Me.Label610)
        Me.panelGeral.Controls.Add(Me.Label52)
        Me.panelGeral.ForeColor = System.Drawing.SystemColors.Control
        Me.panelGeral.Location = New System.Drawing.Point(0, 3)
        Me.panelGeral.Name = "panelGeral"
        Me.panelGeral.Size = New System.Drawing.Size(848, 302)
        Me.panelGeral.TabIndex = 0
        '
        'cboSujeitoTetoRGPS
        '
        Me.cboSujeitoTetoRGPS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSujeitoTetoRGPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSujeitoTetoRGPS.Location = New System.Drawing.Point(216, 166)
        Me.cboSujeitoTetoRGPS.Name = "cboSujeitoTetoRGPS"
        Me.cboSujeitoTetoRGPS.Size = New System.Drawing.Size(76, 21)
        Me.cboSujeitoTetoRGPS.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSujeitoTetoRGPS.TabIndex = 55
        '
        'SuLabel1
        '
        Me.SuLabel1.AutoSize = True
        Me.SuLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.SuLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel1.Location = New System.Drawing.Point(83, 169)
        Me.SuLabel1.Name = "SuLabel1"
        Me.SuLabel1.Size = New System.Drawing.Size(130, 13)
        Me.SuLabel1.TabIndex = 68
        Me.SuLabel1.Text = "Sujeito ao Teto do RGPS:"
        Me.SuLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbotpRegimeContrato
        '
        Me.cbotpRegimeContrato.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotpRegimeContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbotpRegimeContrato.Location = New System.Drawing.Point(216, 86)
        Me.cbotpRegimeContrato.Name = "cbotpRegimeContrato"
        Me.cbotpRegimeContrato.Size = New System.Drawing.Size(229, 21)
        Me.cbotpRegimeContrato.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbotpRegimeContrato.TabIndex = 52
        '
        'txtPiso
        '
        Me.txtPiso.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtPiso.ConsiderNullAsZero = False
        Me.txtPiso.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtPiso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPiso.KeyPreview = True
        Me.txtPiso.Location = New System.Drawing.Point(215, 246)
        Me.txtPiso.Mask = "############0,00"
        Me.txtPiso.Name = "txtPiso"
        Me.txtPiso.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.txtPiso.Size = New System.Drawing.Size(153, 20)
        Me.txtPiso.TabIndex = 58
        Me.txtPiso.ThousandDelimiter = True
        '
        'txtTeto
        '
        Me.txtTeto.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtTeto.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtTeto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTeto.KeyPreview = True
        Me.txtTeto.Location = New System.Drawing.Point(215, 272)
        Me.txtTeto.Mask = "############0,00"
        Me.txtTeto.Name = "txtTeto"
        Me.txtTeto.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.txtTeto.Size = New System.Drawing.Size(153, 20)
        Me.txtTeto.TabIndex = 59
        Me.txtTeto.ThousandDelimiter = True
        '
        'cboInFGTS
        '
        Me.cboInFGTS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInFGTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInFGTS.Location = New System.Drawing.Point(215, 192)
        Me.cboInFGTS.Name = "cboInFGTS"
        Me.cboInFGTS.Size = New System.Drawing.Size(229, 21)
        Me.cboInFGTS.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboInFGTS.TabIndex = 56
        '
        'MskCdCategoria
        '
        Me.MskCdCategoria.Alignment = SUControls.SUMaskAlignment.Right
        Me.MskCdCategoria.ConsiderNullAsZero = False
        Me.MskCdCategoria.DataType = SUControls.SUMaskDataType.Numeric
        Me.MskCdCategoria.DescriptionLength = 50
        Me.MskCdCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdCategoria.HelpButton = True
        Me.MskCdCategoria.KeyPreview = True
        Me.MskCdCategoria.Location = New System.Drawing.Point(216, 36)
        Me.MskCdCategoria.Mask = "####"
        Me.MskCdCategoria.Name = "MskCdCategoria"
        Me.MskCdCategoria.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.MskCdCategoria.Size = New System.Drawing.Size(616, 20)
        Me.MskCdCategoria.TabIndex = 50
        '
        'mskCdVinculoRais
        '
        Me.mskCdVinculoRais.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdVinculoRais.ConsiderNullAsZero = False
        Me.mskCdVinculoRais.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdVinculoRais.DescriptionLength = 50
        Me.mskCdVinculoRais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVinculoRais.HelpButton = True
        Me.mskCdVinculoRais.KeyPreview = True
        Me.mskCdVinculoRais.Location = New System.Drawing.Point(216, 113)
        Me.mskCdVinculoRais.Mask = "##"
        Me.mskCdVinculoRais.Name = "mskCdVinculoRais"
        Me.mskCdVinculoRais.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskCdVinculoRais.Size = New System.Drawing.Size(616, 21)
        Me.mskCdVinculoRais.TabIndex = 53
        '
        'cboTipoINSS
        '
        Me.cboTipoINSS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoINSS.Location = New System.Drawing.Point(216, 139)
        Me.cboTipoINSS.Name = "cboTipoINSS"
        Me.cboTipoINSS.Size = New System.Drawing.Size(229, 21)
        Me.cboTipoINSS.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoINSS.TabIndex = 54
        '
        'cboTpFGTS
        '
        Me.cboTpFGTS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpFGTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpFGTS.Location = New System.Drawing.Point(215, 219)
        Me.cboTpFGTS.Name = "cboTpFGTS"
        Me.cboTpFGTS.Size = New System.Drawing.Size(229, 21)
        Me.cboTpFGTS.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpFGTS.TabIndex = 57
        '
        'mskcdDirf
        '
        Me.mskcdDirf.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdDirf.Caption = "Código de Retenção IRRF:"
        Me.mskcdDirf.ConsiderNullAsZero = False
        Me.mskcdDirf.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdDirf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDirf.KeyPreview = True
        Me.mskcdDirf.Location = New System.Drawing.Point(76, 10)
        Me.mskcdDirf.Mask = "###0"
        Me.mskcdDirf.Name = "mskcdDirf"
        Me.mskcdDirf.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskcdDirf.Size = New System.Drawing.Size(181, 20)
        Me.mskcdDirf.TabIndex = 49
        '
        'mskcdCategoriaTrabalhador_eSocial
        '
        Me.mskcdCategoriaTrabalhador_eSocial.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdCategoriaTrabalhador_eSocial.Caption = "Categoria do trabalhador para o eSocial:"
        Me.mskcdCategoriaTrabalhador_eSocial.ConsiderNullAsZero = False
        Me.mskcdCategoriaTrabalhador_eSocial.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdCategoriaTrabalhador_eSocial.DescriptionLength = 50
        Me.mskcdCategoriaTrabalhador_eSocial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCategoriaTrabalhador_eSocial.HelpButton = True
        Me.mskcdCategoriaTrabalhador_eSocial.KeyPreview = True
        Me.mskcdCategoriaTrabalhador_eSocial.Location = New System.Drawing.Point(16, 60)
        Me.mskcdCategoriaTrabalhador_eSocial.Mask = "####"
        Me.mskcdCategoriaTrabalhador_eSocial.Name = "mskcdCategoriaTrabalhador_eSocial"
        Me.mskcdCategoriaTrabalhador_eSocial.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskcdCategoriaTrabalhador_eSocial.Size = New System.Drawing.Size(816, 20)
        Me.mskcdCategoriaTrabalhador_eSocial.TabIndex = 51
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.BackColor = System.Drawing.SystemColors.Control
        Me.Label60.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label60.Location = New System.Drawing.Point(73, 89)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(143, 13)
        Me.Label60.TabIndex = 60
        Me.Label60.Text = "Tipo de Regime de Contrato:"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblValor1
        '
        Me.lblValor1.BackColor = System.Drawing.SystemColors.Control
        Me.lblValor1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblValor1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValor1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValor1.Location = New System.Drawing.Point(117, 248)
        Me.lblValor1.Name = "lblValor1"
        Me.lblValor1.Size = New System.Drawing.Size(89, 17)
        Me.lblValor1.TabIndex = 61
        Me.lblValor1.Text = "Piso Salarial:"
        Me.lblValor1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblValor2
        '
        Me.lblValor2.BackColor = System.Drawing.SystemColors.Control
        Me.lblValor2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblValor2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValor2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValor2.Location = New System.Drawing.Point(108, 274)
        Me.lblValor2.Name = "lblValor2"
        Me.lblValor2.Size = New System.Drawing.Size(97, 17)
        Me.lblValor2.TabIndex = 62
        Me.lblValor2.Text = "Teto Salarial:"
        Me.lblValor2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.BackColor = System.Drawing.SystemColors.Control
        Me.Label91.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label91.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label91.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label91.Location = New System.Drawing.Point(99, 197)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(114, 13)
        Me.Label91.TabIndex = 63
        Me.Label91.Text = "Identificador do FGTS:"
        Me.Label91.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label87
        '
        Me.Label87.BackColor = System.Drawing.SystemColors.Control
        Me.Label87.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label87.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label87.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label87.Location = New System.Drawing.Point(64, 38)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(145, 17)
        Me.Label87.TabIndex = 64
        Me.Label87.Text = "Categoria do Trabalhador:"
        Me.Label87.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.BackColor = System.Drawing.SystemColors.Control
        Me.Label74.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label74.Location = New System.Drawing.Point(124, 118)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(90, 13)
        Me.Label74.TabIndex = 65
        Me.Label74.Text = "Vínculo da RAIS:"
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label610
        '
        Me.Label610.AutoSize = True
        Me.Label610.BackColor = System.Drawing.SystemColors.Control
        Me.Label610.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label610.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label610.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label610.Location = New System.Drawing.Point(109, 143)
        Me.Label610.Name = "Label610"
        Me.Label610.Size = New System.Drawing.Size(105, 13)
        Me.Label610.TabIndex = 66
        Me.Label610.Text = "Tipo de Previdência:"
        Me.Label610.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.SystemColors.Control
        Me.Label52.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label52.Location = New System.Drawing.Point(135, 223)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(77, 13)
        Me.Label52.TabIndex = 67
        Me.Label52.Text = "Tipo do FGTS:"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(680, 169)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(57, 13)
        Me.SuTabAssist1.TabIndex = 69
        Me.SuTabAssist1.TabObject = "picTabs"
        Me.SuTabAssist1.TabPage = CType(0, Short)
        '
        'frmVinculoEmpregaticio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(871, 444)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdProximoVincEmpregaticio)
        Me.Controls.Add(Me.cmdVincEmpregaticioAnterior)
        Me.Controls.Add(Me.cmdPrimeiroVincEmpregaticio)
        Me.Controls.Add(Me.cmdUltimoVincEmpregaticio)
        Me.Controls.Add(Me.mskcdVinculoEmpregaticio)
        Me.Controls.Add(Me.txtdsVinculoEmpregaticio)
        Me.HelpContextID = 112020
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(260, 191)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmVinculoEmpregaticio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Vínculo da Empresa"
        CType(Me.mskcdVinculoEmpregaticio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsVinculoEmpregaticio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.panelGeral, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelGeral.ResumeLayout(False)
        Me.panelGeral.PerformLayout()
        CType(Me.txtPiso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTeto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdCategoria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVinculoRais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDirf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCategoriaTrabalhador_eSocial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdProximoVincEmpregaticio As SUControls.SUFocusButton
    Public WithEvents cmdVincEmpregaticioAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroVincEmpregaticio As SUControls.SUFocusButton
    Public WithEvents cmdUltimoVincEmpregaticio As SUControls.SUFocusButton
    Public WithEvents mskcdVinculoEmpregaticio As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsVinculoEmpregaticio As SUControls.SUMask
    Friend WithEvents picTabs As SUControls.SUTab
    Friend WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Friend WithEvents panelGeral As SUControls.SUPictureBox
    Public WithEvents cboSujeitoTetoRGPS As SUControls.SUComboBox
    Public WithEvents SuLabel1 As SUControls.SULabel
    Public WithEvents cbotpRegimeContrato As SUControls.SUComboBox
    Public WithEvents txtPiso As SUControls.SUMask
    Public WithEvents txtTeto As SUControls.SUMask
    Public WithEvents cboInFGTS As SUControls.SUComboBox
    Public WithEvents MskCdCategoria As SUControls.SUMask
    Public WithEvents mskCdVinculoRais As SUControls.SUMask
    Public WithEvents cboTipoINSS As SUControls.SUComboBox
    Public WithEvents cboTpFGTS As SUControls.SUComboBox
    Public WithEvents mskcdDirf As SUControls.SUMask
    Public WithEvents mskcdCategoriaTrabalhador_eSocial As SUControls.SUMask
    Public WithEvents Label60 As SUControls.SULabel
    Public WithEvents lblValor1 As SUControls.SULabel
    Public WithEvents lblValor2 As SUControls.SULabel
    Public WithEvents Label91 As SUControls.SULabel
    Public WithEvents Label87 As SUControls.SULabel
    Public WithEvents Label74 As SUControls.SULabel
    Public WithEvents Label610 As SUControls.SULabel
    Public WithEvents Label52 As SUControls.SULabel
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
End Class
