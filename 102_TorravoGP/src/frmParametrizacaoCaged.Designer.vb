Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametrizacaoCaged
    Inherits frmBase

    'OBS: O procedimento a seguir é requerido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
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

    'OBS: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picParametrosGeral = New SUControls.SUPictureBox()
        Me.txtNrFone = New SUControls.SUMask()
        Me.txtNrDDD = New SUControls.SUMask()
        Me.mskcdMunicipio = New SUControls.SUMask()
        Me.msknrEndereco = New SUControls.SUMask()
        Me.msknrConvenio = New SUControls.SUMask()
        Me.msknrInscricao = New SUControls.SUMask()
        Me.txtNmEmpresa = New SUControls.SUMask()
        Me.cboTipoEmpresa = New SUControls.SUComboBox()
        Me.cboTpIdentificacaoCGC = New SUControls.SUComboBox()
        Me.MskCdBairro = New SUControls.SUMask()
        Me.mskCdCep = New SUControls.SUMask()
        Me.txtdsEndereco = New SUControls.SUMask()
        Me.lblmsgAgrupada = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.Label7 = New SUControls.SULabel()
        Me.lblNmPais = New SUControls.SULabel()
        Me.Label9_001 = New SUControls.SULabel()
        Me.Label9_000 = New SUControls.SULabel()
        Me.Label6 = New SUControls.SULabel()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picParametrosEmpresa = New SUControls.SUPictureBox()
        Me.trgFilial = New SUControls.SUGrid()
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.panPagina2 = New SUControls.SUPictureBox()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage()
        Me.picPessoal = New SUControls.SUPictureBox()
        Me.Frame2 = New SUControls.SUFrame()
        Me.tgrSalario = New SUControls.SUGrid()
        Me.cmdI = New SUControls.SUCommandButton()
        Me.cmdL = New SUControls.SUCommandButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmdD = New SUControls.SUCommandButton()
        Me.cmdP = New SUControls.SUCommandButton()
        Me.Label1 = New SUControls.SULabel()
        Me.lblcdOrgaoReduzido = New SUControls.SULabel()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picParametrosGeral, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picParametrosGeral.SuspendLayout()
        CType(Me.txtNrFone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrDDD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrConvenio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrInscricao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdBairro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picParametrosEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picParametrosEmpresa.SuspendLayout()
        CType(Me.trgFilial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.panPagina2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina2.SuspendLayout()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage3.SuspendLayout()
        CType(Me.picPessoal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPessoal.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.tgrSalario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage3)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(4, 39)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(562, 311)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 17
        Me.picTabs.TabMaxWidth = 0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.picParametrosGeral)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(554, 283)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Empresa"
        '
        'picParametrosGeral
        '
        Me.picParametrosGeral.BackColor = System.Drawing.SystemColors.Control
        Me.picParametrosGeral.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picParametrosGeral.Controls.Add(Me.txtNrFone)
        Me.picParametrosGeral.Controls.Add(Me.txtNrDDD)
        Me.picParametrosGeral.Controls.Add(Me.mskcdMunicipio)
        Me.picParametrosGeral.Controls.Add(Me.msknrEndereco)
        Me.picParametrosGeral.Controls.Add(Me.msknrConvenio)
        Me.picParametrosGeral.Controls.Add(Me.msknrInscricao)
        Me.picParametrosGeral.Controls.Add(Me.txtNmEmpresa)
        Me.picParametrosGeral.Controls.Add(Me.cboTipoEmpresa)
        Me.picParametrosGeral.Controls.Add(Me.cboTpIdentificacaoCGC)
        Me.picParametrosGeral.Controls.Add(Me.MskCdBairro)
        Me.picParametrosGeral.Controls.Add(Me.mskCdCep)
        Me.picParametrosGeral.Controls.Add(Me.txtdsEndereco)
        Me.picParametrosGeral.Controls.Add(Me.lblmsgAgrupada)
        Me.picParametrosGeral.Controls.Add(Me.Label3)
        Me.picParametrosGeral.Controls.Add(Me.Label7)
        Me.picParametrosGeral.Controls.Add(Me.lblNmPais)
        Me.picParametrosGeral.Controls.Add(Me.Label9_001)
        Me.picParametrosGeral.Controls.Add(Me.Label9_000)
        Me.picParametrosGeral.Controls.Add(Me.Label6)
        Me.picParametrosGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picParametrosGeral.ForeColor = System.Drawing.SystemColors.Control
        Me.picParametrosGeral.Location = New System.Drawing.Point(4, 4)
        Me.picParametrosGeral.Name = "picParametrosGeral"
        Me.picParametrosGeral.ScaleHeight = 4416.261!
        Me.picParametrosGeral.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picParametrosGeral.ScaleWidth = 8128.42!
        Me.picParametrosGeral.Size = New System.Drawing.Size(544, 282)
        Me.picParametrosGeral.TabIndex = 1
        Me.picParametrosGeral.TabStop = False
        '
        'txtNrFone
        '
        Me.txtNrFone.ConsiderNullAsZero = False
        Me.txtNrFone.DataType = SUControls.SUMaskDataType.eHyphenNumeric
        Me.txtNrFone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrFone.KeyPreview = True
        Me.txtNrFone.Location = New System.Drawing.Point(384, 244)
        Me.txtNrFone.Mask = "####-####"
        Me.txtNrFone.Name = "txtNrFone"
        Me.txtNrFone.Size = New System.Drawing.Size(77, 20)
        Me.txtNrFone.TabIndex = 12
        '
        'txtNrDDD
        '
        Me.txtNrDDD.Alignment = SUControls.SUMaskAlignment.eCenter
        Me.txtNrDDD.Caption = "DDD/Fone:"
        Me.txtNrDDD.ConsiderNullAsZero = False
        Me.txtNrDDD.DataType = SUControls.SUMaskDataType.eHyphenNumeric
        Me.txtNrDDD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrDDD.KeyPreview = True
        Me.txtNrDDD.Location = New System.Drawing.Point(264, 244)
        Me.txtNrDDD.Mask = "(###)"
        Me.txtNrDDD.Name = "txtNrDDD"
        Me.txtNrDDD.Size = New System.Drawing.Size(121, 20)
        Me.txtNrDDD.TabIndex = 11
        '
        'mskcdMunicipio
        '
        Me.mskcdMunicipio.ConsiderNullAsZero = False
        Me.mskcdMunicipio.DataType = SUControls.SUMaskDataType.eHyphenNumeric
        Me.mskcdMunicipio.DescriptionLength = 25
        Me.mskcdMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMunicipio.HelpButton = True
        Me.mskcdMunicipio.KeyPreview = True
        Me.mskcdMunicipio.Location = New System.Drawing.Point(148, 178)
        Me.mskcdMunicipio.Mask = "##########"
        Me.mskcdMunicipio.Name = "mskcdMunicipio"
        Me.mskcdMunicipio.Scrollbars = SUControls.SUMaskScrollbars.Neither
        Me.mskcdMunicipio.Size = New System.Drawing.Size(389, 20)
        Me.mskcdMunicipio.TabIndex = 8
        '
        'msknrEndereco
        '
        Me.msknrEndereco.Caption = "Número:"
        Me.msknrEndereco.DataType = SUControls.SUMaskDataType.eHyphenNumeric
        Me.msknrEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrEndereco.KeyPreview = True
        Me.msknrEndereco.Location = New System.Drawing.Point(100, 154)
        Me.msknrEndereco.Mask = "##########"
        Me.msknrEndereco.Name = "msknrEndereco"
        Me.msknrEndereco.Scrollbars = SUControls.SUMaskScrollbars.Neither
        Me.msknrEndereco.Size = New System.Drawing.Size(135, 20)
        Me.msknrEndereco.TabIndex = 7
        '
        'msknrConvenio
        '
        Me.msknrConvenio.Caption = "Número do Convênio:"
        Me.msknrConvenio.ConsiderNullAsZero = False
        Me.msknrConvenio.DataType = SUControls.SUMaskDataType.eHyphenNumeric
        Me.msknrConvenio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrConvenio.KeyPreview = True
        Me.msknrConvenio.Location = New System.Drawing.Point(36, 32)
        Me.msknrConvenio.Mask = "#########"
        Me.msknrConvenio.Name = "msknrConvenio"
        Me.msknrConvenio.Scrollbars = SUControls.SUMaskScrollbars.Neither
        Me.msknrConvenio.Size = New System.Drawing.Size(199, 20)
        Me.msknrConvenio.TabIndex = 2
        '
        'msknrInscricao
        '
        Me.msknrInscricao.Caption = "Número de Inscrição:"
        Me.msknrInscricao.ConsiderNullAsZero = False
        Me.msknrInscricao.DataType = SUControls.SUMaskDataType.eHyphenNumeric
        Me.msknrInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrInscricao.KeyPreview = True
        Me.msknrInscricao.Location = New System.Drawing.Point(36, 106)
        Me.msknrInscricao.Mask = "0"
        Me.msknrInscricao.Name = "msknrInscricao"
        Me.msknrInscricao.Size = New System.Drawing.Size(291, 20)
        Me.msknrInscricao.TabIndex = 5
        '
        'txtNmEmpresa
        '
        Me.txtNmEmpresa.Caption = "Nome da Empresa:"
        Me.txtNmEmpresa.ConsiderNullAsZero = False
        Me.txtNmEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmEmpresa.KeyPreview = True
        Me.txtNmEmpresa.Location = New System.Drawing.Point(48, 56)
        Me.txtNmEmpresa.MaxLength = 30
        Me.txtNmEmpresa.Name = "txtNmEmpresa"
        Me.txtNmEmpresa.Scrollbars = SUControls.SUMaskScrollbars.Neither
        Me.txtNmEmpresa.Size = New System.Drawing.Size(339, 20)
        Me.txtNmEmpresa.TabIndex = 3
        '
        'cboTipoEmpresa
        '
        Me.cboTipoEmpresa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoEmpresa.Location = New System.Drawing.Point(148, 6)
        Me.cboTipoEmpresa.Name = "cboTipoEmpresa"
        Me.cboTipoEmpresa.Size = New System.Drawing.Size(147, 21)
        Me.cboTipoEmpresa.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoEmpresa.TabIndex = 1
        '
        'cboTpIdentificacaoCGC
        '
        Me.cboTpIdentificacaoCGC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpIdentificacaoCGC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpIdentificacaoCGC.Location = New System.Drawing.Point(148, 80)
        Me.cboTpIdentificacaoCGC.Name = "cboTpIdentificacaoCGC"
        Me.cboTpIdentificacaoCGC.Size = New System.Drawing.Size(147, 21)
        Me.cboTpIdentificacaoCGC.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTpIdentificacaoCGC.TabIndex = 4
        '
        'MskCdBairro
        '
        Me.MskCdBairro.Caption = "Bairro:"
        Me.MskCdBairro.ConsiderNullAsZero = False
        Me.MskCdBairro.DataType = SUControls.SUMaskDataType.eHyphenNumeric
        Me.MskCdBairro.DescriptionLength = 25
        Me.MskCdBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdBairro.HelpButton = True
        Me.MskCdBairro.KeyPreview = True
        Me.MskCdBairro.Location = New System.Drawing.Point(108, 222)
        Me.MskCdBairro.Mask = "####0"
        Me.MskCdBairro.Name = "MskCdBairro"
        Me.MskCdBairro.Scrollbars = SUControls.SUMaskScrollbars.Neither
        Me.MskCdBairro.Size = New System.Drawing.Size(384, 20)
        Me.MskCdBairro.TabIndex = 9
        '
        'mskCdCep
        '
        Me.mskCdCep.ConsiderNullAsZero = False
        Me.mskCdCep.DataType = SUControls.SUMaskDataType.eHyphenNumeric
        Me.mskCdCep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCep.KeyPreview = True
        Me.mskCdCep.Location = New System.Drawing.Point(148, 246)
        Me.mskCdCep.Mask = "00000-000"
        Me.mskCdCep.Name = "mskCdCep"
        Me.mskCdCep.Scrollbars = SUControls.SUMaskScrollbars.Neither
        Me.mskCdCep.Size = New System.Drawing.Size(77, 20)
        Me.mskCdCep.TabIndex = 10
        Me.mskCdCep.ThousandDelimiter = True
        '
        'txtdsEndereco
        '
        Me.txtdsEndereco.Caption = "Endereço:"
        Me.txtdsEndereco.ConsiderNullAsZero = False
        Me.txtdsEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsEndereco.KeyPreview = True
        Me.txtdsEndereco.Location = New System.Drawing.Point(88, 130)
        Me.txtdsEndereco.MaxLength = 50
        Me.txtdsEndereco.Name = "txtdsEndereco"
        Me.txtdsEndereco.Scrollbars = SUControls.SUMaskScrollbars.Neither
        Me.txtdsEndereco.Size = New System.Drawing.Size(337, 20)
        Me.txtdsEndereco.TabIndex = 6
        '
        'lblmsgAgrupada
        '
        Me.lblmsgAgrupada.BackColor = System.Drawing.SystemColors.Control
        Me.lblmsgAgrupada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmsgAgrupada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmsgAgrupada.Location = New System.Drawing.Point(45, 267)
        Me.lblmsgAgrupada.Name = "lblmsgAgrupada"
        Me.lblmsgAgrupada.Size = New System.Drawing.Size(426, 13)
        Me.lblmsgAgrupada.TabIndex = 19
        Me.lblmsgAgrupada.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(16, 86)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(127, 19)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Tipo de Inscrição:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(14, 10)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(123, 15)
        Me.Label7.TabIndex = 26
        Me.Label7.Text = "Tipo de Empresa:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNmPais
        '
        Me.lblNmPais.BackColor = System.Drawing.Color.White
        Me.lblNmPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmPais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmPais.Location = New System.Drawing.Point(148, 202)
        Me.lblNmPais.Name = "lblNmPais"
        Me.lblNmPais.Size = New System.Drawing.Size(373, 16)
        Me.lblNmPais.TabIndex = 29
        '
        'Label9_001
        '
        Me.Label9_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label9_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label9_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9_001.Location = New System.Drawing.Point(16, 204)
        Me.Label9_001.Name = "Label9_001"
        Me.Label9_001.Size = New System.Drawing.Size(127, 17)
        Me.Label9_001.TabIndex = 30
        Me.Label9_001.Text = "País/UF:"
        Me.Label9_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9_000
        '
        Me.Label9_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label9_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label9_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9_000.Location = New System.Drawing.Point(16, 182)
        Me.Label9_000.Name = "Label9_000"
        Me.Label9_000.Size = New System.Drawing.Size(127, 17)
        Me.Label9_000.TabIndex = 32
        Me.Label9_000.Text = "Cidade:"
        Me.Label9_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(8, 246)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(127, 17)
        Me.Label6.TabIndex = 35
        Me.Label6.Text = "Cep:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.picParametrosEmpresa)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(554, 283)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Filial"
        '
        'picParametrosEmpresa
        '
        Me.picParametrosEmpresa.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.picParametrosEmpresa.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picParametrosEmpresa.Controls.Add(Me.trgFilial)
        Me.picParametrosEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picParametrosEmpresa.ForeColor = System.Drawing.SystemColors.Control
        Me.picParametrosEmpresa.Location = New System.Drawing.Point(4, 4)
        Me.picParametrosEmpresa.Name = "picParametrosEmpresa"
        Me.picParametrosEmpresa.ScaleHeight = 4177.973!
        Me.picParametrosEmpresa.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picParametrosEmpresa.ScaleWidth = 8128.42!
        Me.picParametrosEmpresa.Size = New System.Drawing.Size(544, 267)
        Me.picParametrosEmpresa.TabIndex = 14
        Me.picParametrosEmpresa.TabStop = False
        '
        'trgFilial
        '
        Me.trgFilial.AutoRedraw = True
        Me.trgFilial.Editable = True
        Me.trgFilial.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFilial.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.eLeftTop
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.eHyphenNumeric
        SUGridColumn1.Header = "Filial"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.eLeftTop
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = CType(3, Short)
        SUGridColumn1.Mask = "###"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.eNoScrollBar
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = CType(7, Short)
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.eLeftTop
        SUGridColumn2.Header = "Nome"
        SUGridColumn2.Length = CType(17, Short)
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.eNoScrollBar
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = CType(19, Short)
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "1a. Declaração"
        SUGridColumn3.LeaveIfEmpty = True
        SUGridColumn3.LeaveIfZero = True
        SUGridColumn3.Length = CType(0, Short)
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.eNoScrollBar
        SUGridVListItem1.Data = "S"
        SUGridVListItem1.Text = " Sim"
        SUGridVListItem2.Data = "N"
        SUGridVListItem2.Text = "Não"
        SUGridColumn3.VList.Add(SUGridVListItem1)
        SUGridColumn3.VList.Add(SUGridVListItem2)
        SUGridColumn3.VListCycle = True
        SUGridColumn3.VListStyle = 81
        SUGridColumn3.VListTranslate = True
        SUGridColumn3.VListType = SUControls.SUGridVListType.eNoVListIcon
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Mudança Endereço"
        SUGridColumn5.LeaveIfEmpty = True
        SUGridColumn5.LeaveIfZero = True
        SUGridColumn5.Length = CType(3, Short)
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.eNoScrollBar
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = " Sim"
        SUGridVListItem4.Data = "N"
        SUGridVListItem4.Text = "Não"
        SUGridColumn5.VList.Add(SUGridVListItem3)
        SUGridColumn5.VList.Add(SUGridVListItem4)
        SUGridColumn5.VListCycle = True
        SUGridColumn5.VListStyle = 81
        SUGridColumn5.VListTranslate = True
        SUGridColumn5.VListType = SUControls.SUGridVListType.eNoVListIcon
        SUGridColumn5.Width = CType(20, Short)
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Editable = True
        SUGridColumn6.Header = "Encer. Atividade"
        SUGridColumn6.LeaveIfEmpty = True
        SUGridColumn6.LeaveIfZero = True
        SUGridColumn6.Length = CType(0, Short)
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.eNoScrollBar
        SUGridVListItem5.Data = "S"
        SUGridVListItem5.Text = " Sim"
        SUGridVListItem6.Data = "N"
        SUGridVListItem6.Text = "Não"
        SUGridColumn6.VList.Add(SUGridVListItem5)
        SUGridColumn6.VList.Add(SUGridVListItem6)
        SUGridColumn6.VListCycle = True
        SUGridColumn6.VListStyle = 81
        SUGridColumn6.VListTranslate = True
        SUGridColumn6.VListType = SUControls.SUGridVListType.eNoVListIcon
        SUGridColumn6.Width = CType(19, Short)
        SUGridColumn6.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        Me.trgFilial.Layouts.Add(SUGridLayout1)
        Me.trgFilial.LineInsertType = SUControls.SUGridLineInsertType.eLikePrevious
        Me.trgFilial.Location = New System.Drawing.Point(8, 46)
        Me.trgFilial.Name = "trgFilial"
        Me.trgFilial.Size = New System.Drawing.Size(523, 178)
        Me.trgFilial.TabIndex = 14
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.panPagina2)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(554, 283)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Empresas Agrupadas"
        '
        'panPagina2
        '
        Me.panPagina2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panPagina2.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.panPagina2.Controls.Add(Me.tgrnrCampo)
        Me.panPagina2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina2.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina2.Location = New System.Drawing.Point(4, 4)
        Me.panPagina2.Name = "panPagina2"
        Me.panPagina2.Size = New System.Drawing.Size(546, 267)
        Me.panPagina2.TabIndex = 16
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.AutoRedraw = True
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.KeyPreview = True
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.eCenterTop
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.eHyphenNumeric
        SUGridColumn7.Editable = True
        SUGridColumn7.Header = "Empresa"
        SUGridColumn7.LeaveIfEmpty = True
        SUGridColumn7.LeaveIfZero = True
        SUGridColumn7.Length = CType(4, Short)
        SUGridColumn7.Mask = "####"
        SUGridColumn7.Required = True
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.eNoScrollBar
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = CType(12, Short)
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.eLeftTop
        SUGridColumn8.Field = "nmEmpresa"
        SUGridColumn8.Header = "Razão Social"
        SUGridColumn8.Length = CType(0, Short)
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.eNoScrollBar
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = CType(46, Short)
        SUGridColumn8.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn7)
        SUGridLayout2.Columns.Add(SUGridColumn8)
        Me.tgrnrCampo.Layouts.Add(SUGridLayout2)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.eLikePrevious
        Me.tgrnrCampo.Location = New System.Drawing.Point(70, 12)
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.Size = New System.Drawing.Size(397, 214)
        Me.tgrnrCampo.TabIndex = 16
        '
        'picTabs_TabPage3
        '
        Me.picTabs_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage3.Controls.Add(Me.picPessoal)
        Me.picTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
        Me.picTabs_TabPage3.Size = New System.Drawing.Size(554, 283)
        Me.picTabs_TabPage3.TabIndex = 3
        Me.picTabs_TabPage3.Text = "Verbas"
        '
        'picPessoal
        '
        Me.picPessoal.BackColor = System.Drawing.Color.Lime
        Me.picPessoal.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picPessoal.Controls.Add(Me.Frame2)
        Me.picPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPessoal.ForeColor = System.Drawing.SystemColors.Control
        Me.picPessoal.Location = New System.Drawing.Point(4, 4)
        Me.picPessoal.Name = "picPessoal"
        Me.picPessoal.ScaleHeight = 4162.087!
        Me.picPessoal.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picPessoal.ScaleWidth = 8098.313!
        Me.picPessoal.Size = New System.Drawing.Size(542, 266)
        Me.picPessoal.TabIndex = 27
        Me.picPessoal.TabStop = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.tgrSalario)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(3, 0)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(527, 261)
        Me.Frame2.TabIndex = 27
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Verbas de Salário Contratual"
        '
        'tgrSalario
        '
        Me.tgrSalario.AutoRedraw = True
        Me.tgrSalario.Editable = True
        Me.tgrSalario.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrSalario.KeyPreview = True
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.eCenterTop
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.eHyphenNumeric
        SUGridColumn9.Editable = True
        SUGridColumn9.Field = "cdVerba"
        SUGridColumn9.Header = "Verba"
        SUGridColumn9.LeaveIfEmpty = True
        SUGridColumn9.LeaveIfZero = True
        SUGridColumn9.Length = CType(4, Short)
        SUGridColumn9.Mask = "####"
        SUGridColumn9.Required = True
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.eNoScrollBar
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.Width = CType(12, Short)
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.eLeftTop
        SUGridColumn10.Field = "dsVerba"
        SUGridColumn10.Header = "Descrição"
        SUGridColumn10.Length = CType(0, Short)
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.eNoScrollBar
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.Width = CType(41, Short)
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.Editable = True
        SUGridColumn11.Header = "(+/-)"
        SUGridColumn11.HeaderAlign = SUControls.SUGridAlignment.eLeftTop
        SUGridColumn11.Length = CType(1, Short)
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.eNoScrollBar
        SUGridColumn11.VListStyle = 0
        SUGridColumn11.Width = CType(5, Short)
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Editable = True
        SUGridColumn12.Header = "Valor Mensal/Integral"
        SUGridColumn12.Length = CType(0, Short)
        SUGridColumn12.Required = True
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.eNoScrollBar
        SUGridColumn12.VListStyle = 0
        SUGridColumn12.Width = CType(22, Short)
        SUGridColumn12.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn9)
        SUGridLayout3.Columns.Add(SUGridColumn10)
        SUGridLayout3.Columns.Add(SUGridColumn11)
        SUGridLayout3.Columns.Add(SUGridColumn12)
        Me.tgrSalario.Layouts.Add(SUGridLayout3)
        Me.tgrSalario.LineInsertType = SUControls.SUGridLineInsertType.eLikePrevious
        Me.tgrSalario.Location = New System.Drawing.Point(8, 16)
        Me.tgrSalario.Name = "tgrSalario"
        Me.tgrSalario.Size = New System.Drawing.Size(517, 232)
        Me.tgrSalario.TabIndex = 28
        '
        'cmdI
        '
        Me.cmdI.BackColor = System.Drawing.SystemColors.Control
        Me.cmdI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdI.Location = New System.Drawing.Point(68, 479)
        Me.cmdI.Name = "cmdI"
        Me.cmdI.Size = New System.Drawing.Size(35, 29)
        Me.cmdI.TabIndex = 13
        Me.cmdI.Text = "&I"
        Me.cmdI.UseVisualStyleBackColor = False
        '
        'cmdL
        '
        Me.cmdL.BackColor = System.Drawing.SystemColors.Control
        Me.cmdL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdL.Location = New System.Drawing.Point(20, 479)
        Me.cmdL.Name = "cmdL"
        Me.cmdL.Size = New System.Drawing.Size(45, 25)
        Me.cmdL.TabIndex = 0
        Me.cmdL.Text = "&M"
        Me.cmdL.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(566, 39)
        Me.sbbButtonBar.TabIndex = 34
        '
        'cmdD
        '
        Me.cmdD.BackColor = System.Drawing.SystemColors.Control
        Me.cmdD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdD.Location = New System.Drawing.Point(108, 479)
        Me.cmdD.Name = "cmdD"
        Me.cmdD.Size = New System.Drawing.Size(35, 29)
        Me.cmdD.TabIndex = 15
        Me.cmdD.Text = "&D"
        Me.cmdD.UseVisualStyleBackColor = False
        '
        'cmdP
        '
        Me.cmdP.BackColor = System.Drawing.SystemColors.Control
        Me.cmdP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdP.HelpContextID = 172035
        Me.cmdP.Location = New System.Drawing.Point(84, 143)
        Me.cmdP.Name = "cmdP"
        Me.cmdP.Size = New System.Drawing.Size(51, 17)
        Me.cmdP.TabIndex = 36
        Me.cmdP.Text = "&P"
        Me.cmdP.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(0, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 17)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Tipo de Empresa:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblcdOrgaoReduzido
        '
        Me.lblcdOrgaoReduzido.BackColor = System.Drawing.SystemColors.Control
        Me.lblcdOrgaoReduzido.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblcdOrgaoReduzido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcdOrgaoReduzido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcdOrgaoReduzido.Location = New System.Drawing.Point(653, 267)
        Me.lblcdOrgaoReduzido.Name = "lblcdOrgaoReduzido"
        Me.lblcdOrgaoReduzido.Size = New System.Drawing.Size(41, 17)
        Me.lblcdOrgaoReduzido.TabIndex = 22
        '
        'frmParametrizacaoCaged
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(566, 352)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.cmdI)
        Me.Controls.Add(Me.cmdL)
        Me.Controls.Add(Me.cmdD)
        Me.Controls.Add(Me.cmdP)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblcdOrgaoReduzido)
        Me.HelpContextID = 115000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(94, 102)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmParametrizacaoCaged"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização do Caged"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picParametrosGeral, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picParametrosGeral.ResumeLayout(False)
        CType(Me.txtNrFone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrDDD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrConvenio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrInscricao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdBairro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picParametrosEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picParametrosEmpresa.ResumeLayout(False)
        CType(Me.trgFilial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.panPagina2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina2.ResumeLayout(False)
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage3.ResumeLayout(False)
        CType(Me.picPessoal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPessoal.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        CType(Me.tgrSalario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents picTabs As SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picParametrosGeral As SUPictureBox
    Public WithEvents txtNrFone As SUMask
    Public WithEvents txtNrDDD As SUMask
    Public WithEvents mskcdMunicipio As SUMask
    Public WithEvents msknrEndereco As SUMask
    Public WithEvents msknrConvenio As SUMask
    Public WithEvents msknrInscricao As SUMask
    Public WithEvents txtNmEmpresa As SUMask
    Public WithEvents cboTipoEmpresa As SUComboBox
    Public WithEvents cboTpIdentificacaoCGC As SUComboBox
    Public WithEvents MskCdBairro As SUMask
    Public WithEvents mskCdCep As SUMask
    Public WithEvents txtdsEndereco As SUMask
    Public WithEvents lblmsgAgrupada As SULabel
    Public WithEvents Label3 As SULabel
    Public WithEvents Label7 As SULabel
    Public WithEvents lblNmPais As SULabel
    Public WithEvents Label9_001 As SULabel
    Public WithEvents Label9_000 As SULabel
    Public WithEvents Label6 As SULabel
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picParametrosEmpresa As SUPictureBox
    Public WithEvents trgFilial As SUGrid
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents panPagina2 As SUPictureBox
    Public WithEvents tgrnrCampo As SUGrid
    Public WithEvents picTabs_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents picPessoal As SUPictureBox
    Public WithEvents Frame2 As SUFrame
    Public WithEvents tgrSalario As SUGrid
    Public WithEvents cmdI As SUControls.SUCommandButton
    Public WithEvents cmdL As SUControls.SUCommandButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmdD As SUControls.SUCommandButton
    Public WithEvents cmdP As SUControls.SUCommandButton
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lblcdOrgaoReduzido As SUControls.SULabel
End Class
