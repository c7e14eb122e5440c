<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMapaLicencaPremio
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMapaLicencaPremio))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.chkEmitirParciais = New SUControls.SUCheckBox()
        Me.chkLiberadoPgto = New SUControls.SUCheckBox()
        Me.chkFechadoSemPortaria = New SUControls.SUCheckBox()
        Me.chkPerdidoSuspenso = New SUControls.SUCheckBox()
        Me.chkAberto = New SUControls.SUCheckBox()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.MskDtAte = New SUControls.SUMask()
        Me.mskDtDe = New SUControls.SUMask()
        Me.CboInSituacao = New SUControls.SUComboBox()
        Me.mskCdFaixaTempo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label2 = New SUControls.SULabel()
        Me.LblDsFaixaTempo = New SUControls.SULabel()
        Me.Frame3D2.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        CType(Me.MskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFaixaTempo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.chkEmitirParciais)
        Me.Frame3D2.Controls.Add(Me.chkLiberadoPgto)
        Me.Frame3D2.Controls.Add(Me.chkFechadoSemPortaria)
        Me.Frame3D2.Controls.Add(Me.chkPerdidoSuspenso)
        Me.Frame3D2.Controls.Add(Me.chkAberto)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(28, 115)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(397, 86)
        Me.Frame3D2.TabIndex = 6
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Situações:"
        '
        'chkEmitirParciais
        '
        Me.chkEmitirParciais.BackColor = System.Drawing.SystemColors.Control
        Me.chkEmitirParciais.Enabled = False
        Me.chkEmitirParciais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEmitirParciais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEmitirParciais.Location = New System.Drawing.Point(40, 64)
        Me.chkEmitirParciais.Name = "chkEmitirParciais"
        Me.chkEmitirParciais.Size = New System.Drawing.Size(171, 18)
        Me.chkEmitirParciais.TabIndex = 8
        Me.chkEmitirParciais.Text = "&Emitir Concessões Parciais"
        Me.chkEmitirParciais.UseVisualStyleBackColor = False
        '
        'chkLiberadoPgto
        '
        Me.chkLiberadoPgto.BackColor = System.Drawing.SystemColors.Control
        Me.chkLiberadoPgto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLiberadoPgto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLiberadoPgto.Location = New System.Drawing.Point(40, 16)
        Me.chkLiberadoPgto.Name = "chkLiberadoPgto"
        Me.chkLiberadoPgto.Size = New System.Drawing.Size(115, 18)
        Me.chkLiberadoPgto.TabIndex = 6
        Me.chkLiberadoPgto.Text = "&Liberado p/ pgto"
        Me.chkLiberadoPgto.UseVisualStyleBackColor = False
        '
        'chkFechadoSemPortaria
        '
        Me.chkFechadoSemPortaria.BackColor = System.Drawing.SystemColors.Control
        Me.chkFechadoSemPortaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFechadoSemPortaria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFechadoSemPortaria.Location = New System.Drawing.Point(40, 40)
        Me.chkFechadoSemPortaria.Name = "chkFechadoSemPortaria"
        Me.chkFechadoSemPortaria.Size = New System.Drawing.Size(170, 18)
        Me.chkFechadoSemPortaria.TabIndex = 7
        Me.chkFechadoSemPortaria.Text = "&Fechado sem Portaria"
        Me.chkFechadoSemPortaria.UseVisualStyleBackColor = False
        '
        'chkPerdidoSuspenso
        '
        Me.chkPerdidoSuspenso.BackColor = System.Drawing.SystemColors.Control
        Me.chkPerdidoSuspenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPerdidoSuspenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPerdidoSuspenso.Location = New System.Drawing.Point(224, 40)
        Me.chkPerdidoSuspenso.Name = "chkPerdidoSuspenso"
        Me.chkPerdidoSuspenso.Size = New System.Drawing.Size(146, 18)
        Me.chkPerdidoSuspenso.TabIndex = 11
        Me.chkPerdidoSuspenso.Text = "&Perdido/Suspenso"
        Me.chkPerdidoSuspenso.UseVisualStyleBackColor = False
        '
        'chkAberto
        '
        Me.chkAberto.BackColor = System.Drawing.SystemColors.Control
        Me.chkAberto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAberto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAberto.Location = New System.Drawing.Point(224, 16)
        Me.chkAberto.Name = "chkAberto"
        Me.chkAberto.Size = New System.Drawing.Size(115, 18)
        Me.chkAberto.TabIndex = 10
        Me.chkAberto.Text = "&Aberto"
        Me.chkAberto.UseVisualStyleBackColor = False
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.MskDtAte)
        Me.Frame3D1.Controls.Add(Me.mskDtDe)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(28, 47)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(397, 61)
        Me.Frame3D1.TabIndex = 0
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Período:"
        '
        'MskDtAte
        '
        Me.MskDtAte.Caption = "Até:"
        Me.MskDtAte.ConsiderNullAsZero = False
        Me.MskDtAte.DataType = SUControls.SUMaskDataType.Date
        Me.MskDtAte.Enabled = False
        Me.MskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtAte.KeyPreview = True
        Me.MskDtAte.Location = New System.Drawing.Point(166, 24)
        Me.MskDtAte.Mask = "DD/MM/YYYY"
        Me.MskDtAte.Name = "MskDtAte"
        Me.MskDtAte.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.MskDtAte.Size = New System.Drawing.Size(110, 20)
        Me.MskDtAte.TabIndex = 1
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(27, 24)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskDtDe.Size = New System.Drawing.Size(110, 20)
        Me.mskDtDe.TabIndex = 0
        '
        'CboInSituacao
        '
        Me.CboInSituacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboInSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboInSituacao.Location = New System.Drawing.Point(110, 242)
        Me.CboInSituacao.Name = "CboInSituacao"
        Me.CboInSituacao.Size = New System.Drawing.Size(129, 21)
        Me.CboInSituacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.CboInSituacao.TabIndex = 13
        '
        'mskCdFaixaTempo
        '
        Me.mskCdFaixaTempo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdFaixaTempo.Caption = "Faixa Tempo:"
        Me.mskCdFaixaTempo.ConsiderNullAsZero = False
        Me.mskCdFaixaTempo.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskCdFaixaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFaixaTempo.HelpButton = True
        Me.mskCdFaixaTempo.KeyPreview = True
        Me.mskCdFaixaTempo.Location = New System.Drawing.Point(38, 219)
        Me.mskCdFaixaTempo.Mask = "##0"
        Me.mskCdFaixaTempo.Name = "mskCdFaixaTempo"
        Me.mskCdFaixaTempo.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskCdFaixaTempo.Size = New System.Drawing.Size(116, 20)
        Me.mskCdFaixaTempo.TabIndex = 12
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(449, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(52, 242)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 17)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Situação:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LblDsFaixaTempo
        '
        Me.LblDsFaixaTempo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LblDsFaixaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDsFaixaTempo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblDsFaixaTempo.Location = New System.Drawing.Point(156, 223)
        Me.LblDsFaixaTempo.Name = "LblDsFaixaTempo"
        Me.LblDsFaixaTempo.Size = New System.Drawing.Size(229, 13)
        Me.LblDsFaixaTempo.TabIndex = 9
        '
        'frmMapaLicencaPremio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(449, 268)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.CboInSituacao)
        Me.Controls.Add(Me.mskCdFaixaTempo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LblDsFaixaTempo)
        Me.HelpContextID = 503000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(370, 221)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMapaLicencaPremio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Mapa de Licença"
        Me.Frame3D2.ResumeLayout(False)
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.MskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFaixaTempo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents chkEmitirParciais As SUControls.SUCheckBox
    Public WithEvents chkLiberadoPgto As SUControls.SUCheckBox
    Public WithEvents chkFechadoSemPortaria As SUControls.SUCheckBox
    Public WithEvents chkPerdidoSuspenso As SUControls.SUCheckBox
    Public WithEvents chkAberto As SUControls.SUCheckBox
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents MskDtAte As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents CboInSituacao As SUControls.SUComboBox
    Public WithEvents mskCdFaixaTempo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents LblDsFaixaTempo As SUControls.SULabel
End Class
