<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frminstalacaogfip
    Inherits frmBase

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique utilizando o editor de códigos.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim NrEmpresa As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picPagina1 = New SUControls.SUPictureBox()
        Me.Frame2_000 = New SUControls.SUFrame()
        Me.cboAlteraCNAE = New SUControls.SUComboBox()
        Me.chkEndereco = New SUControls.SUCheckBox()
        Me.Label2 = New SUControls.SULabel()
        Me.Frame2_001 = New SUControls.SUFrame()
        Me.cboTpInscricao = New SUControls.SUComboBox()
        Me.mskNrInscricao = New SUControls.SUMask()
        Me.lbltpInscricao = New SUControls.SULabel()
        Me.Frame2_002 = New SUControls.SUFrame()
        Me.cboTpInscricaoResp = New SUControls.SUComboBox()
        Me.txtNmResponsavel = New SUControls.SUMask()
        Me.mskNrInscricaoResp = New SUControls.SUMask()
        Me.Label1 = New SUControls.SULabel()
        Me.Frame2_003 = New SUControls.SUFrame()
        Me.txtPcIsencaoFilantropia = New SUControls.SUMask()
        Me.lblmsgAgrupada = New SUControls.SULabel()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picPagina2 = New SUControls.SUPictureBox()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.Label4 = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picPagina1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPagina1.SuspendLayout()
        Me.Frame2_000.SuspendLayout()
        Me.Frame2_001.SuspendLayout()
        CType(Me.mskNrInscricao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2_002.SuspendLayout()
        CType(Me.txtNmResponsavel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrInscricaoResp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2_003.SuspendLayout()
        CType(Me.txtPcIsencaoFilantropia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picPagina2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPagina2.SuspendLayout()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(1, 45)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(573, 350)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = 0
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 11
        Me.picTabs.TabMaxWidth = 0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.picPagina1)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(565, 322)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Geral"
        '
        'picPagina1
        '
        Me.picPagina1.BackColor = System.Drawing.SystemColors.Control
        Me.picPagina1.BorderStyle = 1
        Me.picPagina1.Controls.Add(Me.Frame2_000)
        Me.picPagina1.Controls.Add(Me.Frame2_001)
        Me.picPagina1.Controls.Add(Me.Frame2_002)
        Me.picPagina1.Controls.Add(Me.Frame2_003)
        Me.picPagina1.Controls.Add(Me.lblmsgAgrupada)
        Me.picPagina1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPagina1.ForeColor = System.Drawing.SystemColors.Control
        Me.picPagina1.Location = New System.Drawing.Point(4, 4)
        Me.picPagina1.Name = "picPagina1"
        Me.picPagina1.Size = New System.Drawing.Size(537, 318)
        Me.picPagina1.TabIndex = 14
        Me.picPagina1.TabStop = False
        '
        'Frame2_000
        '
        Me.Frame2_000.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2_000.Controls.Add(Me.cboAlteraCNAE)
        Me.Frame2_000.Controls.Add(Me.chkEndereco)
        Me.Frame2_000.Controls.Add(Me.Label2)
        Me.Frame2_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2_000.Location = New System.Drawing.Point(11, 14)
        Me.Frame2_000.Name = "Frame2_000"
        Me.Frame2_000.Size = New System.Drawing.Size(511, 52)
        Me.Frame2_000.TabIndex = 1
        Me.Frame2_000.TabStop = False
        Me.Frame2_000.Text = "Indicadores"
        '
        'cboAlteraCNAE
        '
        Me.cboAlteraCNAE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAlteraCNAE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAlteraCNAE.Location = New System.Drawing.Point(318, 20)
        Me.cboAlteraCNAE.Name = "cboAlteraCNAE"
        Me.cboAlteraCNAE.Size = New System.Drawing.Size(187, 21)
        Me.cboAlteraCNAE.Style = 2
        Me.cboAlteraCNAE.TabIndex = 2
        '
        'chkEndereco
        '
        Me.chkEndereco.BackColor = System.Drawing.SystemColors.Control
        Me.chkEndereco.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEndereco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEndereco.Location = New System.Drawing.Point(14, 22)
        Me.chkEndereco.Name = "chkEndereco"
        Me.chkEndereco.Size = New System.Drawing.Size(147, 18)
        Me.chkEndereco.TabIndex = 1
        Me.chkEndereco.Text = "Alterou E&ndereço:"
        Me.chkEndereco.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = 0
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(184, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(129, 13)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Alteração do CNAE:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame2_001
        '
        Me.Frame2_001.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2_001.Controls.Add(Me.cboTpInscricao)
        Me.Frame2_001.Controls.Add(Me.mskNrInscricao)
        Me.Frame2_001.Controls.Add(Me.lbltpInscricao)
        Me.Frame2_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2_001.Location = New System.Drawing.Point(11, 134)
        Me.Frame2_001.Name = "Frame2_001"
        Me.Frame2_001.Size = New System.Drawing.Size(511, 65)
        Me.Frame2_001.TabIndex = 4
        Me.Frame2_001.TabStop = False
        Me.Frame2_001.Text = "Fornecedor Software Folha Pagamento"
        '
        'cboTpInscricao
        '
        Me.cboTpInscricao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpInscricao.Location = New System.Drawing.Point(138, 30)
        Me.cboTpInscricao.Name = "cboTpInscricao"
        Me.cboTpInscricao.Size = New System.Drawing.Size(71, 21)
        Me.cboTpInscricao.Style = 2
        Me.cboTpInscricao.TabIndex = 4
        '
        'mskNrInscricao
        '
        Me.mskNrInscricao.Alignment = SUControls.SUMaskAlignment.umAlignLeft
        Me.mskNrInscricao.Caption = "Inscrição CNPJ/CEI:"
        Me.mskNrInscricao.ConsiderNullAsZero = False
        Me.mskNrInscricao.DataType = SUControls.SUMaskDataType.umDataTypeCharacter
        Me.mskNrInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrInscricao.KeyPreview = True
        Me.mskNrInscricao.Location = New System.Drawing.Point(257, 32)
        Me.mskNrInscricao.Mask = "0"
        Me.mskNrInscricao.Name = "mskNrInscricao"
        Me.mskNrInscricao.Scrollbars = SUControls.SUMaskScrollbars.umScrollbarHorizontalAsNeeded
        Me.mskNrInscricao.Size = New System.Drawing.Size(229, 20)
        Me.mskNrInscricao.TabIndex = 5
        '
        'lbltpInscricao
        '
        Me.lbltpInscricao.BackColor = System.Drawing.SystemColors.Control
        Me.lbltpInscricao.BackStyle = 0
        Me.lbltpInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltpInscricao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbltpInscricao.Location = New System.Drawing.Point(6, 34)
        Me.lbltpInscricao.Name = "lbltpInscricao"
        Me.lbltpInscricao.Size = New System.Drawing.Size(129, 13)
        Me.lbltpInscricao.TabIndex = 20
        Me.lbltpInscricao.Text = "Tipo de Inscrição:"
        Me.lbltpInscricao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame2_002
        '
        Me.Frame2_002.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2_002.Controls.Add(Me.cboTpInscricaoResp)
        Me.Frame2_002.Controls.Add(Me.txtNmResponsavel)
        Me.Frame2_002.Controls.Add(Me.mskNrInscricaoResp)
        Me.Frame2_002.Controls.Add(Me.Label1)
        Me.Frame2_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2_002.Location = New System.Drawing.Point(11, 207)
        Me.Frame2_002.Name = "Frame2_002"
        Me.Frame2_002.Size = New System.Drawing.Size(511, 92)
        Me.Frame2_002.TabIndex = 6
        Me.Frame2_002.TabStop = False
        Me.Frame2_002.Text = "Responsável(Razão Social)"
        '
        'cboTpInscricaoResp
        '
        Me.cboTpInscricaoResp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpInscricaoResp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpInscricaoResp.Location = New System.Drawing.Point(138, 30)
        Me.cboTpInscricaoResp.Name = "cboTpInscricaoResp"
        Me.cboTpInscricaoResp.Size = New System.Drawing.Size(71, 21)
        Me.cboTpInscricaoResp.Style = 2
        Me.cboTpInscricaoResp.TabIndex = 6
        '
        'txtNmResponsavel
        '
        Me.txtNmResponsavel.Caption = "Nome:"
        Me.txtNmResponsavel.ConsiderNullAsZero = False
        Me.txtNmResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmResponsavel.KeyPreview = True
        Me.txtNmResponsavel.Location = New System.Drawing.Point(98, 65)
        Me.txtNmResponsavel.MaxLength = 30
        Me.txtNmResponsavel.Name = "txtNmResponsavel"
        Me.txtNmResponsavel.Size = New System.Drawing.Size(387, 20)
        Me.txtNmResponsavel.TabIndex = 16
        '
        'mskNrInscricaoResp
        '
        Me.mskNrInscricaoResp.Alignment = SUControls.SUMaskAlignment.umAlignLeft
        Me.mskNrInscricaoResp.Caption = "Inscrição CNPJ/CEI:"
        Me.mskNrInscricaoResp.ConsiderNullAsZero = False
        Me.mskNrInscricaoResp.DataType = SUControls.SUMaskDataType.umDataTypeCharacter
        Me.mskNrInscricaoResp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrInscricaoResp.KeyPreview = True
        Me.mskNrInscricaoResp.Location = New System.Drawing.Point(256, 30)
        Me.mskNrInscricaoResp.Mask = "0"
        Me.mskNrInscricaoResp.Name = "mskNrInscricaoResp"
        Me.mskNrInscricaoResp.Scrollbars = SUControls.SUMaskScrollbars.umScrollbarHorizontalAsNeeded
        Me.mskNrInscricaoResp.Size = New System.Drawing.Size(229, 20)
        Me.mskNrInscricaoResp.TabIndex = 7
        Me.mskNrInscricaoResp.ThousandDelimiter = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = 0
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(26, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(109, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Tipo de Inscrição:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame2_003
        '
        Me.Frame2_003.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2_003.Controls.Add(Me.txtPcIsencaoFilantropia)
        Me.Frame2_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2_003.Location = New System.Drawing.Point(11, 74)
        Me.Frame2_003.Name = "Frame2_003"
        Me.Frame2_003.Size = New System.Drawing.Size(511, 52)
        Me.Frame2_003.TabIndex = 3
        Me.Frame2_003.TabStop = False
        Me.Frame2_003.Text = "Isenção Filantropia"
        '
        'txtPcIsencaoFilantropia
        '
        Me.txtPcIsencaoFilantropia.Alignment = SUControls.SUMaskAlignment.umAlignLeft
        Me.txtPcIsencaoFilantropia.Caption = "Percentual:"
        Me.txtPcIsencaoFilantropia.ConsiderNullAsZero = False
        Me.txtPcIsencaoFilantropia.DataType = SUControls.SUMaskDataType.umDataTypeCharacter
        Me.txtPcIsencaoFilantropia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPcIsencaoFilantropia.KeyPreview = True
        Me.txtPcIsencaoFilantropia.Location = New System.Drawing.Point(175, 20)
        Me.txtPcIsencaoFilantropia.Mask = "##0,00"
        Me.txtPcIsencaoFilantropia.Name = "txtPcIsencaoFilantropia"
        Me.txtPcIsencaoFilantropia.Scrollbars = SUControls.SUMaskScrollbars.umScrollbarHorizontalAsNeeded
        Me.txtPcIsencaoFilantropia.Size = New System.Drawing.Size(123, 20)
        Me.txtPcIsencaoFilantropia.TabIndex = 3
        '
        'lblmsgAgrupada
        '
        Me.lblmsgAgrupada.BackColor = System.Drawing.Color.Magenta
        Me.lblmsgAgrupada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmsgAgrupada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmsgAgrupada.Location = New System.Drawing.Point(45, 302)
        Me.lblmsgAgrupada.Name = "lblmsgAgrupada"
        Me.lblmsgAgrupada.Size = New System.Drawing.Size(426, 13)
        Me.lblmsgAgrupada.TabIndex = 13
        Me.lblmsgAgrupada.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.picPagina2)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(565, 322)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Empresas Agrupadas"
        '
        'picPagina2
        '
        Me.picPagina2.BackColor = System.Drawing.SystemColors.Control
        Me.picPagina2.BorderStyle = 1
        Me.picPagina2.Controls.Add(Me.tgrnrCampo)
        Me.picPagina2.Controls.Add(Me.Label4)
        Me.picPagina2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPagina2.ForeColor = System.Drawing.SystemColors.Control
        Me.picPagina2.Location = New System.Drawing.Point(4, 4)
        Me.picPagina2.Name = "picPagina2"
        Me.picPagina2.Size = New System.Drawing.Size(537, 318)
        Me.picPagina2.TabIndex = 9
        Me.picPagina2.TabStop = False
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.AutoRedraw = True
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.FillStyle = 0
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.KeyPreview = True
        NrEmpresa.Alignment = SUControls.SUGridAlignment.ugrdAlignCenter
        NrEmpresa.DataType = SUControls.SUGridColumnDataType.ugrdDataTypeCharacter
        NrEmpresa.Editable = True
        NrEmpresa.Header = "Empresa"
        NrEmpresa.LeaveIfEmpty = True
        NrEmpresa.LeaveIfZero = True
        NrEmpresa.Length = 4
        NrEmpresa.Mask = "####"
        NrEmpresa.Required = True
        NrEmpresa.Scrollbar = SUControls.SUGridScrollBar.ugrdScrollbarNone
        NrEmpresa.VListStyle = 0
        NrEmpresa.Width = 12
        NrEmpresa.ZeroIsValid = False
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.ugrdAlignLeft
        SUGridColumn1.Field = "nmEmpresa"
        SUGridColumn1.Header = "Razão Social"
        SUGridColumn1.Length = 0
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.ugrdScrollbarNone
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 46
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout1.Columns.Add(NrEmpresa)
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.tgrnrCampo.Layouts.Add(SUGridLayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.ugrdAddLineBelow
        Me.tgrnrCampo.Location = New System.Drawing.Point(65, 27)
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.Size = New System.Drawing.Size(397, 268)
        Me.tgrnrCampo.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(45, 267)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(426, 13)
        Me.Label4.TabIndex = 23
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(578, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'frminstalacaogfip
        '
        Me.BorderStyle = 1
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(578, 399)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.HelpContextID = 125000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(144, 154)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frminstalacaogfip"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização GFIP"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picPagina1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPagina1.ResumeLayout(False)
        Me.Frame2_000.ResumeLayout(False)
        Me.Frame2_001.ResumeLayout(False)
        CType(Me.mskNrInscricao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2_002.ResumeLayout(False)
        CType(Me.txtNmResponsavel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrInscricaoResp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2_003.ResumeLayout(False)
        CType(Me.txtPcIsencaoFilantropia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picPagina2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPagina2.ResumeLayout(False)
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picPagina1 As SUControls.SUPictureBox
    Public WithEvents Frame2_000 As SUControls.SUFrame
    Public WithEvents cboAlteraCNAE As SUControls.SUComboBox
    Public WithEvents chkEndereco As SUControls.SUCheckBox
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Frame2_001 As SUControls.SUFrame
    Public WithEvents cboTpInscricao As SUControls.SUComboBox
    Public WithEvents mskNrInscricao As SUControls.SUMask
    Public WithEvents lbltpInscricao As SUControls.SULabel
    Public WithEvents Frame2_002 As SUControls.SUFrame
    Public WithEvents cboTpInscricaoResp As SUControls.SUComboBox
    Public WithEvents txtNmResponsavel As SUControls.SUMask
    Public WithEvents mskNrInscricaoResp As SUControls.SUMask
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Frame2_003 As SUControls.SUFrame
    Public WithEvents txtPcIsencaoFilantropia As SUControls.SUMask
    Public WithEvents lblmsgAgrupada As SUControls.SULabel
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picPagina2 As SUControls.SUPictureBox
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
