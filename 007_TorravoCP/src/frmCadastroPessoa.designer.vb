<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCadastroPessoa
    Inherits SUControls.SUForm
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponents()
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim sbbButtonBar_Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_Button4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3 = New SUControls.SUFrame()
        Me.txtdsEndereco = New SUControls.SUMask()
        Me.txtdsBairro = New SUControls.SUMask()
        Me.txtdsCidade = New SUControls.SUMask()
        Me.mskCdCEP = New SUControls.SUMask()
        Me.txtsgUF = New SUControls.SUMask()
        Me.txtnrTelefoneResidencial = New SUControls.SUMask()
        Me.txtnrTelefoneComercial = New SUControls.SUMask()
        Me.txtnrTelefoneCelular = New SUControls.SUMask()
        Me.txtdsEnderecoEletronico = New SUControls.SUMask()
        Me.Frame2 = New SUControls.SUFrame()
        Me.txtnrMatricula = New SUControls.SUMask()
        Me.txtnrCRC = New SUControls.SUMask()
        Me.txtnrIdentidade = New SUControls.SUMask()
        Me.txtnmOrgaoEmissor = New SUControls.SUMask()
        Me.mskdtEmissaoIdentidade = New SUControls.SUMask()
        Me.Frame1 = New SUControls.SUFrame()
        Me.msknrCPF = New SUControls.SUMask()
        Me.txtnmPessoa = New SUControls.SUMask()
        Me.mskCdPessoa = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraIntegracao1Doc = New SUControls.SUFrame()
        Me.cboSetor1Doc = New SUControls.SUComboBox()
        Me.lblSetor1Doc = New SUControls.SULabel()
        Me.mskFuncao1Doc = New SUControls.SUMask()
        Me.Frame3.SuspendLayout()
        CType(Me.txtdsEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsBairro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsCidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCEP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtsgUF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrTelefoneResidencial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrTelefoneComercial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrTelefoneCelular, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsEnderecoEletronico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.txtnrMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrCRC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrIdentidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmOrgaoEmissor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtEmissaoIdentidade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.msknrCPF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmPessoa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdPessoa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraIntegracao1Doc.SuspendLayout()
        CType(Me.mskFuncao1Doc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.txtdsEndereco)
        Me.Frame3.Controls.Add(Me.txtdsBairro)
        Me.Frame3.Controls.Add(Me.txtdsCidade)
        Me.Frame3.Controls.Add(Me.mskCdCEP)
        Me.Frame3.Controls.Add(Me.txtsgUF)
        Me.Frame3.Controls.Add(Me.txtnrTelefoneResidencial)
        Me.Frame3.Controls.Add(Me.txtnrTelefoneComercial)
        Me.Frame3.Controls.Add(Me.txtnrTelefoneCelular)
        Me.Frame3.Controls.Add(Me.txtdsEnderecoEletronico)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(12, 192)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(634, 149)
        Me.Frame3.TabIndex = 2
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Endereço:"
        '
        'txtdsEndereco
        '
        Me.txtdsEndereco.Caption = "Logradouro:"
        Me.txtdsEndereco.ConsiderNullAsZero = False
        Me.txtdsEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsEndereco.KeyPreview = True
        Me.txtdsEndereco.Location = New System.Drawing.Point(46, 12)
        Me.txtdsEndereco.MaxLength = 80
        Me.txtdsEndereco.Name = "txtdsEndereco"
        Me.txtdsEndereco.Size = New System.Drawing.Size(583, 20)
        Me.txtdsEndereco.TabIndex = 0
        '
        'txtdsBairro
        '
        Me.txtdsBairro.Caption = "Bairro:"
        Me.txtdsBairro.ConsiderNullAsZero = False
        Me.txtdsBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsBairro.KeyPreview = True
        Me.txtdsBairro.Location = New System.Drawing.Point(74, 34)
        Me.txtdsBairro.MaxLength = 50
        Me.txtdsBairro.Name = "txtdsBairro"
        Me.txtdsBairro.Size = New System.Drawing.Size(257, 20)
        Me.txtdsBairro.TabIndex = 1
        '
        'txtdsCidade
        '
        Me.txtdsCidade.Caption = "Município:"
        Me.txtdsCidade.ConsiderNullAsZero = False
        Me.txtdsCidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsCidade.KeyPreview = True
        Me.txtdsCidade.Location = New System.Drawing.Point(54, 56)
        Me.txtdsCidade.MaxLength = 50
        Me.txtdsCidade.Name = "txtdsCidade"
        Me.txtdsCidade.Size = New System.Drawing.Size(277, 20)
        Me.txtdsCidade.TabIndex = 2
        '
        'mskCdCEP
        '
        Me.mskCdCEP.Caption = "CEP:"
        Me.mskCdCEP.ConsiderNullAsZero = False
        Me.mskCdCEP.ConsiderNumberAsString = True
        Me.mskCdCEP.DataType = SUControls.SUMaskDataType.NumbersOnly
        Me.mskCdCEP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCEP.KeyPreview = True
        Me.mskCdCEP.Location = New System.Drawing.Point(532, 56)
        Me.mskCdCEP.Mask = "00000-000"
        Me.mskCdCEP.Name = "mskCdCEP"
        Me.mskCdCEP.Scrollbars = SUControls.SUMaskScrollbars.SU_Horizontal
        Me.mskCdCEP.Size = New System.Drawing.Size(97, 20)
        Me.mskCdCEP.TabIndex = 4
        '
        'txtsgUF
        '
        Me.txtsgUF.Caption = "UF:"
        Me.txtsgUF.ConsiderNullAsZero = False
        Me.txtsgUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsgUF.HelpButton = True
        Me.txtsgUF.KeyPreview = True
        Me.txtsgUF.Location = New System.Drawing.Point(339, 56)
        Me.txtsgUF.MaxLength = 2
        Me.txtsgUF.Name = "txtsgUF"
        Me.txtsgUF.Size = New System.Drawing.Size(76, 20)
        Me.txtsgUF.TabIndex = 3
        '
        'txtnrTelefoneResidencial
        '
        Me.txtnrTelefoneResidencial.Caption = "Telefone Residencial:"
        Me.txtnrTelefoneResidencial.ConsiderNullAsZero = False
        Me.txtnrTelefoneResidencial.DataType = SUControls.SUMaskDataType.NumbersOnly
        Me.txtnrTelefoneResidencial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrTelefoneResidencial.KeyPreview = True
        Me.txtnrTelefoneResidencial.Location = New System.Drawing.Point(2, 78)
        Me.txtnrTelefoneResidencial.Mask = "(00) 0000-0000"
        Me.txtnrTelefoneResidencial.Name = "txtnrTelefoneResidencial"
        Me.txtnrTelefoneResidencial.Size = New System.Drawing.Size(239, 20)
        Me.txtnrTelefoneResidencial.TabIndex = 5
        '
        'txtnrTelefoneComercial
        '
        Me.txtnrTelefoneComercial.Caption = "Telefone Comercial:"
        Me.txtnrTelefoneComercial.ConsiderNullAsZero = False
        Me.txtnrTelefoneComercial.DataType = SUControls.SUMaskDataType.NumbersOnly
        Me.txtnrTelefoneComercial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrTelefoneComercial.KeyPreview = True
        Me.txtnrTelefoneComercial.Location = New System.Drawing.Point(10, 101)
        Me.txtnrTelefoneComercial.Mask = "(00) 0000-0000"
        Me.txtnrTelefoneComercial.Name = "txtnrTelefoneComercial"
        Me.txtnrTelefoneComercial.Size = New System.Drawing.Size(231, 20)
        Me.txtnrTelefoneComercial.TabIndex = 7
        '
        'txtnrTelefoneCelular
        '
        Me.txtnrTelefoneCelular.Caption = "Telefone Celular:"
        Me.txtnrTelefoneCelular.ConsiderNullAsZero = False
        Me.txtnrTelefoneCelular.DataType = SUControls.SUMaskDataType.NumbersOnly
        Me.txtnrTelefoneCelular.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrTelefoneCelular.KeyPreview = True
        Me.txtnrTelefoneCelular.Location = New System.Drawing.Point(413, 78)
        Me.txtnrTelefoneCelular.Mask = "(00) 00000-0000"
        Me.txtnrTelefoneCelular.Name = "txtnrTelefoneCelular"
        Me.txtnrTelefoneCelular.Size = New System.Drawing.Size(216, 20)
        Me.txtnrTelefoneCelular.TabIndex = 6
        '
        'txtdsEnderecoEletronico
        '
        Me.txtdsEnderecoEletronico.Caption = "Endereço Eletrônico:"
        Me.txtdsEnderecoEletronico.ConsiderNullAsZero = False
        Me.txtdsEnderecoEletronico.ConsiderNumberAsString = True
        Me.txtdsEnderecoEletronico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsEnderecoEletronico.KeyPreview = True
        Me.txtdsEnderecoEletronico.Location = New System.Drawing.Point(6, 124)
        Me.txtdsEnderecoEletronico.MaxLength = 100
        Me.txtdsEnderecoEletronico.Name = "txtdsEnderecoEletronico"
        Me.txtdsEnderecoEletronico.Size = New System.Drawing.Size(623, 20)
        Me.txtdsEnderecoEletronico.TabIndex = 8
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.txtnrMatricula)
        Me.Frame2.Controls.Add(Me.txtnrCRC)
        Me.Frame2.Controls.Add(Me.txtnrIdentidade)
        Me.Frame2.Controls.Add(Me.txtnmOrgaoEmissor)
        Me.Frame2.Controls.Add(Me.mskdtEmissaoIdentidade)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(12, 122)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(634, 69)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Documentos Adicionais"
        '
        'txtnrMatricula
        '
        Me.txtnrMatricula.Caption = "Matrícula:"
        Me.txtnrMatricula.ConsiderNullAsZero = False
        Me.txtnrMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrMatricula.KeyPreview = True
        Me.txtnrMatricula.Location = New System.Drawing.Point(461, 40)
        Me.txtnrMatricula.MaxLength = 20
        Me.txtnrMatricula.Name = "txtnrMatricula"
        Me.txtnrMatricula.Size = New System.Drawing.Size(168, 20)
        Me.txtnrMatricula.TabIndex = 7
        '
        'txtnrCRC
        '
        Me.txtnrCRC.Caption = "CRC:"
        Me.txtnrCRC.ConsiderNullAsZero = False
        Me.txtnrCRC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrCRC.KeyPreview = True
        Me.txtnrCRC.Location = New System.Drawing.Point(291, 40)
        Me.txtnrCRC.MaxLength = 20
        Me.txtnrCRC.Name = "txtnrCRC"
        Me.txtnrCRC.Size = New System.Drawing.Size(163, 20)
        Me.txtnrCRC.TabIndex = 6
        '
        'txtnrIdentidade
        '
        Me.txtnrIdentidade.Caption = "Identidade:"
        Me.txtnrIdentidade.ConsiderNullAsZero = False
        Me.txtnrIdentidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrIdentidade.KeyPreview = True
        Me.txtnrIdentidade.Location = New System.Drawing.Point(50, 16)
        Me.txtnrIdentidade.MaxLength = 20
        Me.txtnrIdentidade.Name = "txtnrIdentidade"
        Me.txtnrIdentidade.Size = New System.Drawing.Size(191, 20)
        Me.txtnrIdentidade.TabIndex = 3
        '
        'txtnmOrgaoEmissor
        '
        Me.txtnmOrgaoEmissor.Caption = "Órgão Emissor:"
        Me.txtnmOrgaoEmissor.ConsiderNullAsZero = False
        Me.txtnmOrgaoEmissor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmOrgaoEmissor.KeyPreview = True
        Me.txtnmOrgaoEmissor.Location = New System.Drawing.Point(247, 16)
        Me.txtnmOrgaoEmissor.MaxLength = 20
        Me.txtnmOrgaoEmissor.Name = "txtnmOrgaoEmissor"
        Me.txtnmOrgaoEmissor.Size = New System.Drawing.Size(207, 20)
        Me.txtnmOrgaoEmissor.TabIndex = 4
        '
        'mskdtEmissaoIdentidade
        '
        Me.mskdtEmissaoIdentidade.Caption = "Data de Emissão:"
        Me.mskdtEmissaoIdentidade.ConsiderNullAsZero = False
        Me.mskdtEmissaoIdentidade.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtEmissaoIdentidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtEmissaoIdentidade.HelpButton = True
        Me.mskdtEmissaoIdentidade.KeyPreview = True
        Me.mskdtEmissaoIdentidade.Location = New System.Drawing.Point(22, 40)
        Me.mskdtEmissaoIdentidade.Mask = "DD/MM/YYYY"
        Me.mskdtEmissaoIdentidade.Name = "mskdtEmissaoIdentidade"
        Me.mskdtEmissaoIdentidade.Scrollbars = SUControls.SUMaskScrollbars.SU_Horizontal
        Me.mskdtEmissaoIdentidade.Size = New System.Drawing.Size(196, 20)
        Me.mskdtEmissaoIdentidade.TabIndex = 5
        Me.mskdtEmissaoIdentidade.Version = SUControls.SUMaskButton.IsCombo
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.msknrCPF)
        Me.Frame1.Controls.Add(Me.txtnmPessoa)
        Me.Frame1.Controls.Add(Me.mskCdPessoa)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(12, 38)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(634, 83)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Identificação"
        '
        'msknrCPF
        '
        Me.msknrCPF.Caption = "CPF:"
        Me.msknrCPF.ConsiderNullAsZero = False
        Me.msknrCPF.DataType = SUControls.SUMaskDataType.NumbersOnly
        Me.msknrCPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrCPF.HelpButton = True
        Me.msknrCPF.KeyPreview = True
        Me.msknrCPF.Location = New System.Drawing.Point(82, 36)
        Me.msknrCPF.Mask = "0"
        Me.msknrCPF.Name = "msknrCPF"
        Me.msknrCPF.Size = New System.Drawing.Size(161, 20)
        Me.msknrCPF.TabIndex = 1
        '
        'txtnmPessoa
        '
        Me.txtnmPessoa.Caption = "Nome:"
        Me.txtnmPessoa.ConsiderNullAsZero = False
        Me.txtnmPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmPessoa.KeyPreview = True
        Me.txtnmPessoa.Location = New System.Drawing.Point(74, 58)
        Me.txtnmPessoa.MaxLength = 80
        Me.txtnmPessoa.Name = "txtnmPessoa"
        Me.txtnmPessoa.Size = New System.Drawing.Size(555, 20)
        Me.txtnmPessoa.TabIndex = 2
        '
        'mskCdPessoa
        '
        Me.mskCdPessoa.Alignment = SUControls.SUMaskAlignment.Center
        Me.mskCdPessoa.Caption = "Código:"
        Me.mskCdPessoa.ConsiderNullAsZero = False
        Me.mskCdPessoa.DataType = SUControls.SUMaskDataType.NumbersOnly
        Me.mskCdPessoa.DescriptionLength = 30
        Me.mskCdPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdPessoa.HelpButton = True
        Me.mskCdPessoa.KeyPreview = True
        Me.mskCdPessoa.Location = New System.Drawing.Point(70, 14)
        Me.mskCdPessoa.Mask = "####0"
        Me.mskCdPessoa.Name = "mskCdPessoa"
        Me.mskCdPessoa.Size = New System.Drawing.Size(441, 20)
        Me.mskCdPessoa.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbbButtonBar_Button1.AccessKey = "G"
        sbbButtonBar_Button1.[Default] = True
        sbbButtonBar_Button1.Enabled = False
        sbbButtonBar_Button1.Text = "Grava"
        sbbButtonBar_Button2.AccessKey = "E"
        sbbButtonBar_Button2.[Default] = True
        sbbButtonBar_Button2.Enabled = False
        sbbButtonBar_Button2.Text = "Exclui"
        sbbButtonBar_Button3.AccessKey = "I"
        sbbButtonBar_Button3.CausesValidation = False
        sbbButtonBar_Button3.[Default] = True
        sbbButtonBar_Button3.Text = "Imprime"
        sbbButtonBar_Button4.AccessKey = "L"
        sbbButtonBar_Button4.CausesValidation = False
        sbbButtonBar_Button4.[Default] = True
        sbbButtonBar_Button4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button1)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button2)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button3)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(651, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'fraIntegracao1Doc
        '
        Me.fraIntegracao1Doc.Controls.Add(Me.cboSetor1Doc)
        Me.fraIntegracao1Doc.Controls.Add(Me.lblSetor1Doc)
        Me.fraIntegracao1Doc.Controls.Add(Me.mskFuncao1Doc)
        Me.fraIntegracao1Doc.Location = New System.Drawing.Point(12, 342)
        Me.fraIntegracao1Doc.Name = "fraIntegracao1Doc"
        Me.fraIntegracao1Doc.Size = New System.Drawing.Size(634, 43)
        Me.fraIntegracao1Doc.TabIndex = 3
        Me.fraIntegracao1Doc.TabStop = False
        Me.fraIntegracao1Doc.Text = "Integração com o Processo Digital"
        '
        'cboSetor1Doc
        '
        Me.cboSetor1Doc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSetor1Doc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSetor1Doc.Location = New System.Drawing.Point(114, 14)
        Me.cboSetor1Doc.Name = "cboSetor1Doc"
        Me.cboSetor1Doc.Size = New System.Drawing.Size(217, 21)
        Me.cboSetor1Doc.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSetor1Doc.TabIndex = 2
        '
        'lblSetor1Doc
        '
        Me.lblSetor1Doc.BackColor = System.Drawing.SystemColors.Control
        Me.lblSetor1Doc.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblSetor1Doc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSetor1Doc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSetor1Doc.Location = New System.Drawing.Point(40, 17)
        Me.lblSetor1Doc.Name = "lblSetor1Doc"
        Me.lblSetor1Doc.Size = New System.Drawing.Size(73, 13)
        Me.lblSetor1Doc.TabIndex = 1
        Me.lblSetor1Doc.Text = "Setor:"
        Me.lblSetor1Doc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskFuncao1Doc
        '
        Me.mskFuncao1Doc.Caption = "Função:"
        Me.mskFuncao1Doc.ConsiderNullAsZero = False
        Me.mskFuncao1Doc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskFuncao1Doc.KeyPreview = True
        Me.mskFuncao1Doc.Location = New System.Drawing.Point(364, 14)
        Me.mskFuncao1Doc.MaxLength = 50
        Me.mskFuncao1Doc.Name = "mskFuncao1Doc"
        Me.mskFuncao1Doc.Size = New System.Drawing.Size(265, 20)
        Me.mskFuncao1Doc.TabIndex = 3
        '
        'frmCadastroPessoa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(651, 391)
        Me.Controls.Add(Me.fraIntegracao1Doc)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(395, 300)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmCadastroPessoa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "2041"
        Me.Text = "Pessoa"
        Me.Frame3.ResumeLayout(False)
        CType(Me.txtdsEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsBairro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsCidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCEP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtsgUF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrTelefoneResidencial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrTelefoneComercial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrTelefoneCelular, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsEnderecoEletronico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        CType(Me.txtnrMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrCRC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrIdentidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmOrgaoEmissor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtEmissaoIdentidade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.msknrCPF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmPessoa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdPessoa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraIntegracao1Doc.ResumeLayout(False)
        CType(Me.mskFuncao1Doc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents txtdsEndereco As SUControls.SUMask
    Public WithEvents txtdsBairro As SUControls.SUMask
    Public WithEvents txtdsCidade As SUControls.SUMask
    Public WithEvents mskCdCEP As SUControls.SUMask
    Public WithEvents txtsgUF As SUControls.SUMask
    Public WithEvents txtnrTelefoneResidencial As SUControls.SUMask
    Public WithEvents txtnrTelefoneComercial As SUControls.SUMask
    Public WithEvents txtnrTelefoneCelular As SUControls.SUMask
    Public WithEvents txtdsEnderecoEletronico As SUControls.SUMask
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents txtnrCRC As SUControls.SUMask
    Public WithEvents txtnrIdentidade As SUControls.SUMask
    Public WithEvents txtnmOrgaoEmissor As SUControls.SUMask
    Public WithEvents mskdtEmissaoIdentidade As SUControls.SUMask
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents msknrCPF As SUControls.SUMask
    Public WithEvents txtnmPessoa As SUControls.SUMask
    Public WithEvents mskCdPessoa As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtnrMatricula As SUControls.SUMask
    Friend WithEvents fraIntegracao1Doc As SUControls.SUFrame
    Public WithEvents mskFuncao1Doc As SUControls.SUMask
    Public WithEvents cboSetor1Doc As SUControls.SUComboBox
    Public WithEvents lblSetor1Doc As SUControls.SULabel
#End Region
End Class
