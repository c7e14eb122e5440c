<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCadastroInstituicao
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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCadastroInstituicao))
        Me.mskcdMunicipioSIAFI = New SUControls.SUMask()
        Me.mskCdMunicipioIBGE = New SUControls.SUMask()
        Me.cboTipoInstituicao = New SUControls.SUComboBox()
        Me.mskNrCGCPrefeitura = New SUControls.SUMask()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.txtSgUFPrefeitura = New SUControls.SUMask()
        Me.txtNmEstadoPrefeitura = New SUControls.SUMask()
        Me.txtNmCidadePrefeitura = New SUControls.SUMask()
        Me.txtDsEnderecoPrefeitura = New SUControls.SUMask()
        Me.txtNrSerie = New SUControls.SUMask()
        Me.txtNmPrefeitura = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskCodigoMunicipioSICOMMS = New SUControls.SUMask()
        Me.mskPopulacaoMunicipio = New SUControls.SUMask()
        Me.lblClassificacao = New SUControls.SULabel()
        CType(Me.mskcdMunicipioSIAFI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdMunicipioIBGE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrCGCPrefeitura, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.txtSgUFPrefeitura, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmEstadoPrefeitura, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmCidadePrefeitura, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsEnderecoPrefeitura, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrSerie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmPrefeitura, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCodigoMunicipioSICOMMS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPopulacaoMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdMunicipioSIAFI
        '
        Me.mskcdMunicipioSIAFI.Alignment = SUControls.SUMaskAlignment.ES_Right
        Me.mskcdMunicipioSIAFI.Caption = "Código Município-SIAFI:"
        Me.mskcdMunicipioSIAFI.ConsiderNullAsZero = False
        Me.mskcdMunicipioSIAFI.DataType = SUControls.SUMaskDataType.ES_ALFANUM
        Me.mskcdMunicipioSIAFI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMunicipioSIAFI.KeyPreview = True
        Me.mskcdMunicipioSIAFI.Location = New System.Drawing.Point(70, 289)
        Me.mskcdMunicipioSIAFI.Mask = "####"
        Me.mskcdMunicipioSIAFI.Name = "mskcdMunicipioSIAFI"
        Me.mskcdMunicipioSIAFI.Size = New System.Drawing.Size(181, 20)
        Me.mskcdMunicipioSIAFI.TabIndex = 11
        '
        'mskCdMunicipioIBGE
        '
        Me.mskCdMunicipioIBGE.Alignment = SUControls.SUMaskAlignment.ES_Right
        Me.mskCdMunicipioIBGE.Caption = "Código IBGE:"
        Me.mskCdMunicipioIBGE.ConsiderNullAsZero = False
        Me.mskCdMunicipioIBGE.DataType = SUControls.SUMaskDataType.ES_ALFANUM
        Me.mskCdMunicipioIBGE.DescriptionLength = 25
        Me.mskCdMunicipioIBGE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdMunicipioIBGE.HelpButton = True
        Me.mskCdMunicipioIBGE.KeyPreview = True
        Me.mskCdMunicipioIBGE.Location = New System.Drawing.Point(122, 268)
        Me.mskCdMunicipioIBGE.Mask = "#######"
        Me.mskCdMunicipioIBGE.Name = "mskCdMunicipioIBGE"
        Me.mskCdMunicipioIBGE.Size = New System.Drawing.Size(431, 20)
        Me.mskCdMunicipioIBGE.TabIndex = 9
        '
        'cboTipoInstituicao
        '
        Me.cboTipoInstituicao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoInstituicao.Enabled = False
        Me.cboTipoInstituicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoInstituicao.Location = New System.Drawing.Point(196, 100)
        Me.cboTipoInstituicao.Name = "cboTipoInstituicao"
        Me.cboTipoInstituicao.Size = New System.Drawing.Size(165, 21)
        Me.cboTipoInstituicao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoInstituicao.TabIndex = 3
        '
        'mskNrCGCPrefeitura
        '
        Me.mskNrCGCPrefeitura.Alignment = SUControls.SUMaskAlignment.ES_Right
        Me.mskNrCGCPrefeitura.Caption = "Inscrição no CNPJ:"
        Me.mskNrCGCPrefeitura.DataType = SUControls.SUMaskDataType.ES_ALFANUM
        Me.mskNrCGCPrefeitura.Enabled = False
        Me.mskNrCGCPrefeitura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCGCPrefeitura.KeyPreview = True
        Me.mskNrCGCPrefeitura.Location = New System.Drawing.Point(96, 79)
        Me.mskNrCGCPrefeitura.Mask = "00.000.000/0000-00"
        Me.mskNrCGCPrefeitura.Name = "mskNrCGCPrefeitura"
        Me.mskNrCGCPrefeitura.Size = New System.Drawing.Size(265, 20)
        Me.mskNrCGCPrefeitura.TabIndex = 2
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.txtSgUFPrefeitura)
        Me.Frame3D1.Controls.Add(Me.txtNmEstadoPrefeitura)
        Me.Frame3D1.Controls.Add(Me.txtNmCidadePrefeitura)
        Me.Frame3D1.Controls.Add(Me.txtDsEnderecoPrefeitura)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(56, 144)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(498, 105)
        Me.Frame3D1.TabIndex = 5
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Endereço"
        '
        'txtSgUFPrefeitura
        '
        Me.txtSgUFPrefeitura.Caption = "Unidade da Federação:"
        Me.txtSgUFPrefeitura.ConsiderNullAsZero = False
        Me.txtSgUFPrefeitura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSgUFPrefeitura.HelpButton = True
        Me.txtSgUFPrefeitura.KeyPreview = True
        Me.txtSgUFPrefeitura.Location = New System.Drawing.Point(20, 77)
        Me.txtSgUFPrefeitura.MaxLength = 2
        Me.txtSgUFPrefeitura.Name = "txtSgUFPrefeitura"
        Me.txtSgUFPrefeitura.Size = New System.Drawing.Size(168, 20)
        Me.txtSgUFPrefeitura.TabIndex = 8
        '
        'txtNmEstadoPrefeitura
        '
        Me.txtNmEstadoPrefeitura.Caption = "Estado:"
        Me.txtNmEstadoPrefeitura.ConsiderNullAsZero = False
        Me.txtNmEstadoPrefeitura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmEstadoPrefeitura.KeyPreview = True
        Me.txtNmEstadoPrefeitura.Location = New System.Drawing.Point(96, 57)
        Me.txtNmEstadoPrefeitura.MaxLength = 35
        Me.txtNmEstadoPrefeitura.Name = "txtNmEstadoPrefeitura"
        Me.txtNmEstadoPrefeitura.Size = New System.Drawing.Size(394, 20)
        Me.txtNmEstadoPrefeitura.TabIndex = 7
        '
        'txtNmCidadePrefeitura
        '
        Me.txtNmCidadePrefeitura.Caption = "Cidade:"
        Me.txtNmCidadePrefeitura.ConsiderNullAsZero = False
        Me.txtNmCidadePrefeitura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmCidadePrefeitura.KeyPreview = True
        Me.txtNmCidadePrefeitura.Location = New System.Drawing.Point(96, 35)
        Me.txtNmCidadePrefeitura.MaxLength = 30
        Me.txtNmCidadePrefeitura.Name = "txtNmCidadePrefeitura"
        Me.txtNmCidadePrefeitura.Size = New System.Drawing.Size(394, 20)
        Me.txtNmCidadePrefeitura.TabIndex = 6
        '
        'txtDsEnderecoPrefeitura
        '
        Me.txtDsEnderecoPrefeitura.Caption = "Logradouro:"
        Me.txtDsEnderecoPrefeitura.ConsiderNullAsZero = False
        Me.txtDsEnderecoPrefeitura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsEnderecoPrefeitura.KeyPreview = True
        Me.txtDsEnderecoPrefeitura.Location = New System.Drawing.Point(72, 13)
        Me.txtDsEnderecoPrefeitura.MaxLength = 40
        Me.txtDsEnderecoPrefeitura.Name = "txtDsEnderecoPrefeitura"
        Me.txtDsEnderecoPrefeitura.Size = New System.Drawing.Size(418, 20)
        Me.txtDsEnderecoPrefeitura.TabIndex = 5
        '
        'txtNrSerie
        '
        Me.txtNrSerie.Caption = "Número de Série:"
        Me.txtNrSerie.ConsiderNullAsZero = False
        Me.txtNrSerie.Enabled = False
        Me.txtNrSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrSerie.KeyPreview = True
        Me.txtNrSerie.Location = New System.Drawing.Point(104, 59)
        Me.txtNrSerie.MaxLength = 11
        Me.txtNrSerie.Name = "txtNrSerie"
        Me.txtNrSerie.Size = New System.Drawing.Size(257, 20)
        Me.txtNrSerie.TabIndex = 1
        Me.txtNrSerie.TabStop = False
        '
        'txtNmPrefeitura
        '
        Me.txtNmPrefeitura.Caption = "Nome:"
        Me.txtNmPrefeitura.ConsiderNullAsZero = False
        Me.txtNmPrefeitura.Enabled = False
        Me.txtNmPrefeitura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmPrefeitura.KeyPreview = True
        Me.txtNmPrefeitura.Location = New System.Drawing.Point(156, 39)
        Me.txtNmPrefeitura.MaxLength = 42
        Me.txtNmPrefeitura.Name = "txtNmPrefeitura"
        Me.txtNmPrefeitura.Size = New System.Drawing.Size(385, 20)
        Me.txtNmPrefeitura.TabIndex = 0
        Me.txtNmPrefeitura.TabStop = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(560, 39)
        Me.sbbButtonBar.TabIndex = 14
        '
        'mskCodigoMunicipioSICOMMS
        '
        Me.mskCodigoMunicipioSICOMMS.Alignment = SUControls.SUMaskAlignment.ES_Right
        Me.mskCodigoMunicipioSICOMMS.Caption = "Código do Município para o TCE:"
        Me.mskCodigoMunicipioSICOMMS.ConsiderNullAsZero = False
        Me.mskCodigoMunicipioSICOMMS.DataType = SUControls.SUMaskDataType.ES_ALFANUM
        Me.mskCodigoMunicipioSICOMMS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigoMunicipioSICOMMS.KeyPreview = True
        Me.mskCodigoMunicipioSICOMMS.Location = New System.Drawing.Point(26, 311)
        Me.mskCodigoMunicipioSICOMMS.Mask = "####"
        Me.mskCodigoMunicipioSICOMMS.Name = "mskCodigoMunicipioSICOMMS"
        Me.mskCodigoMunicipioSICOMMS.Size = New System.Drawing.Size(225, 20)
        Me.mskCodigoMunicipioSICOMMS.TabIndex = 10
        Me.mskCodigoMunicipioSICOMMS.Visible = False
        '
        'mskPopulacaoMunicipio
        '
        Me.mskPopulacaoMunicipio.Alignment = SUControls.SUMaskAlignment.ES_Right
        Me.mskPopulacaoMunicipio.Caption = "População do Município:"
        Me.mskPopulacaoMunicipio.ConsiderNullAsZero = False
        Me.mskPopulacaoMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPopulacaoMunicipio.KeyPreview = True
        Me.mskPopulacaoMunicipio.Location = New System.Drawing.Point(68, 123)
        Me.mskPopulacaoMunicipio.Mask = "&&&&&&&&&&"
        Me.mskPopulacaoMunicipio.Name = "mskPopulacaoMunicipio"
        Me.mskPopulacaoMunicipio.Size = New System.Drawing.Size(201, 20)
        Me.mskPopulacaoMunicipio.TabIndex = 4
        Me.mskPopulacaoMunicipio.Tag = "N 8,0"
        '
        'lblClassificacao
        '
        Me.lblClassificacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblClassificacao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblClassificacao.Enabled = False
        Me.lblClassificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClassificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblClassificacao.Location = New System.Drawing.Point(122, 103)
        Me.lblClassificacao.Name = "lblClassificacao"
        Me.lblClassificacao.Size = New System.Drawing.Size(72, 12)
        Me.lblClassificacao.TabIndex = 12
        Me.lblClassificacao.Text = "Classificação:"
        Me.lblClassificacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmCadastroInstituicao
        '
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(560, 343)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdMunicipioSIAFI)
        Me.Controls.Add(Me.mskCdMunicipioIBGE)
        Me.Controls.Add(Me.cboTipoInstituicao)
        Me.Controls.Add(Me.mskNrCGCPrefeitura)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.txtNrSerie)
        Me.Controls.Add(Me.txtNmPrefeitura)
        Me.Controls.Add(Me.mskCodigoMunicipioSICOMMS)
        Me.Controls.Add(Me.mskPopulacaoMunicipio)
        Me.Controls.Add(Me.lblClassificacao)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(240, 110)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCadastroInstituicao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Dados da Instituição"
        CType(Me.mskcdMunicipioSIAFI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdMunicipioIBGE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrCGCPrefeitura, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.txtSgUFPrefeitura, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmEstadoPrefeitura, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmCidadePrefeitura, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsEnderecoPrefeitura, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrSerie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmPrefeitura, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCodigoMunicipioSICOMMS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPopulacaoMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskcdMunicipioSIAFI As SUControls.SUMask
    Public WithEvents mskCdMunicipioIBGE As SUControls.SUMask
    Public WithEvents cboTipoInstituicao As SUControls.SUComboBox
    Public WithEvents mskNrCGCPrefeitura As SUControls.SUMask
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents txtSgUFPrefeitura As SUControls.SUMask
    Public WithEvents txtNmEstadoPrefeitura As SUControls.SUMask
    Public WithEvents txtNmCidadePrefeitura As SUControls.SUMask
    Public WithEvents txtDsEnderecoPrefeitura As SUControls.SUMask
    Public WithEvents txtNrSerie As SUControls.SUMask
    Public WithEvents txtNmPrefeitura As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskCodigoMunicipioSICOMMS As SUControls.SUMask
    Public WithEvents mskPopulacaoMunicipio As SUControls.SUMask
    Public WithEvents lblClassificacao As SUControls.SULabel
End Class
