<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResponsavel
    Inherits frmBase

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
        Me.components = New System.ComponentModel.Container
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.mskNrPis = New SUControls.SUMask
        Me.mskSqContrato = New SUControls.SUMask
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.txtCdMatricula = New SUControls.SUMask
        Me.txtDsComplLogradouro = New SUControls.SUMask
        Me.mskcdCep = New SUControls.SUMask
        Me.mskCdLogradouro = New SUControls.SUMask
        Me.txtDsEndereco = New SUControls.SUMask
        Me.MskCdBairro = New SUControls.SUMask
        Me.txtCdCidadeLogradouro = New SUControls.SUMask
        Me.mskNrEndereco = New SUControls.SUMask
        Me.txtnrFax = New SUControls.SUMask
        Me.txtnrRamal = New SUControls.SUMask
        Me.txtNrDDD = New SUControls.SUMask
        Me.txtNrFoneRespons = New SUControls.SUMask
        Me.txtEmail = New SUControls.SUMask
        Me.mskNrCpf = New SUControls.SUMask
        Me.cbotpProcesso = New SUControls.SUComboBox
        Me.mskDtNascimento = New SUControls.SUMask
        Me.mskDDDCelular = New SUControls.SUMask
        Me.mskCelular = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lbldtNascto_036 = New SUControls.SULabel
        Me.lblNmPais = New SUControls.SULabel
        Me.Label10_001 = New SUControls.SULabel
        Me.lbltpProcesso = New SUControls.SULabel
        CType(Me.mskNrPis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsComplLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdBairro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdCidadeLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrFax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrRamal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrDDD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrFoneRespons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrCpf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtNascimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDDDCelular, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCelular, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskNrPis
        '
        Me.mskNrPis.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrPis.Caption = "NIT:"
        Me.mskNrPis.ConsiderNullAsZero = False
        Me.mskNrPis.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskNrPis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrPis.KeyPreview = True
        Me.mskNrPis.Location = New System.Drawing.Point(72, 155)
        Me.mskNrPis.Mask = "##########0"
        Me.mskNrPis.Name = "mskNrPis"
        Me.mskNrPis.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskNrPis.Size = New System.Drawing.Size(141, 21)
        Me.mskNrPis.TabIndex = 6
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(202, 100)
        Me.mskSqContrato.Mask = "#0"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskSqContrato.Size = New System.Drawing.Size(75, 20)
        Me.mskSqContrato.TabIndex = 3
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(283, 100)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 25
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(56, 72)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 1
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(48, 100)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 2
        '
        'txtDsComplLogradouro
        '
        Me.txtDsComplLogradouro.Caption = "Complemento:"
        Me.txtDsComplLogradouro.ConsiderNullAsZero = False
        Me.txtDsComplLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsComplLogradouro.KeyPreview = True
        Me.txtDsComplLogradouro.Location = New System.Drawing.Point(28, 261)
        Me.txtDsComplLogradouro.MaxLength = 15
        Me.txtDsComplLogradouro.Name = "txtDsComplLogradouro"
        Me.txtDsComplLogradouro.Size = New System.Drawing.Size(203, 20)
        Me.txtDsComplLogradouro.TabIndex = 11
        '
        'mskcdCep
        '
        Me.mskcdCep.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdCep.Caption = "Cep.:"
        Me.mskcdCep.ConsiderNullAsZero = False
        Me.mskcdCep.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdCep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCep.KeyPreview = True
        Me.mskcdCep.Location = New System.Drawing.Point(538, 256)
        Me.mskcdCep.Mask = "00000-000"
        Me.mskcdCep.Name = "mskcdCep"
        Me.mskcdCep.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdCep.Size = New System.Drawing.Size(113, 20)
        Me.mskcdCep.TabIndex = 13
        '
        'mskCdLogradouro
        '
        Me.mskCdLogradouro.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdLogradouro.Caption = "Logradouro:"
        Me.mskCdLogradouro.ConsiderNullAsZero = False
        Me.mskCdLogradouro.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskCdLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdLogradouro.HelpButton = True
        Me.mskCdLogradouro.KeyPreview = True
        Me.mskCdLogradouro.Location = New System.Drawing.Point(36, 210)
        Me.mskCdLogradouro.Mask = "#####0"
        Me.mskCdLogradouro.Name = "mskCdLogradouro"
        Me.mskCdLogradouro.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdLogradouro.Size = New System.Drawing.Size(140, 20)
        Me.mskCdLogradouro.TabIndex = 8
        '
        'txtDsEndereco
        '
        Me.txtDsEndereco.Caption = "Endereço:"
        Me.txtDsEndereco.ConsiderNullAsZero = False
        Me.txtDsEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsEndereco.KeyPreview = True
        Me.txtDsEndereco.Location = New System.Drawing.Point(44, 235)
        Me.txtDsEndereco.MaxLength = 36
        Me.txtDsEndereco.Name = "txtDsEndereco"
        Me.txtDsEndereco.Size = New System.Drawing.Size(476, 20)
        Me.txtDsEndereco.TabIndex = 9
        '
        'MskCdBairro
        '
        Me.MskCdBairro.Alignment = SUControls.SUMaskAlignment.Right
        Me.MskCdBairro.Caption = "Bairro:"
        Me.MskCdBairro.ConsiderNullAsZero = False
        Me.MskCdBairro.DataType = SUControls.SUMaskDataType.Numerico
        Me.MskCdBairro.DescriptionLength = 15
        Me.MskCdBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdBairro.HelpButton = True
        Me.MskCdBairro.KeyPreview = True
        Me.MskCdBairro.Location = New System.Drawing.Point(245, 261)
        Me.MskCdBairro.Mask = "####0"
        Me.MskCdBairro.Name = "MskCdBairro"
        Me.MskCdBairro.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.MskCdBairro.Size = New System.Drawing.Size(275, 20)
        Me.MskCdBairro.TabIndex = 12
        '
        'txtCdCidadeLogradouro
        '
        Me.txtCdCidadeLogradouro.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtCdCidadeLogradouro.Caption = "Cidade:"
        Me.txtCdCidadeLogradouro.ConsiderNullAsZero = False
        Me.txtCdCidadeLogradouro.DataType = SUControls.SUMaskDataType.Numerico
        Me.txtCdCidadeLogradouro.DescriptionLength = 18
        Me.txtCdCidadeLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdCidadeLogradouro.HelpButton = True
        Me.txtCdCidadeLogradouro.KeyPreview = True
        Me.txtCdCidadeLogradouro.Location = New System.Drawing.Point(60, 182)
        Me.txtCdCidadeLogradouro.Mask = "####0"
        Me.txtCdCidadeLogradouro.Name = "txtCdCidadeLogradouro"
        Me.txtCdCidadeLogradouro.Size = New System.Drawing.Size(324, 20)
        Me.txtCdCidadeLogradouro.TabIndex = 7
        '
        'mskNrEndereco
        '
        Me.mskNrEndereco.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrEndereco.Caption = "Número:"
        Me.mskNrEndereco.ConsiderNullAsZero = False
        Me.mskNrEndereco.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskNrEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrEndereco.KeyPreview = True
        Me.mskNrEndereco.Location = New System.Drawing.Point(526, 230)
        Me.mskNrEndereco.Mask = "########0"
        Me.mskNrEndereco.Name = "mskNrEndereco"
        Me.mskNrEndereco.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskNrEndereco.Size = New System.Drawing.Size(125, 20)
        Me.mskNrEndereco.TabIndex = 10
        '
        'txtnrFax
        '
        Me.txtnrFax.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtnrFax.Caption = "Fone/Fax:"
        Me.txtnrFax.ConsiderNullAsZero = False
        Me.txtnrFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrFax.KeyPreview = True
        Me.txtnrFax.Location = New System.Drawing.Point(355, 287)
        Me.txtnrFax.MaxLength = 9
        Me.txtnrFax.Name = "txtnrFax"
        Me.txtnrFax.Size = New System.Drawing.Size(165, 20)
        Me.txtnrFax.TabIndex = 17
        '
        'txtnrRamal
        '
        Me.txtnrRamal.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtnrRamal.Caption = "Ramal:"
        Me.txtnrRamal.ConsiderNullAsZero = False
        Me.txtnrRamal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrRamal.KeyPreview = True
        Me.txtnrRamal.Location = New System.Drawing.Point(240, 287)
        Me.txtnrRamal.MaxLength = 6
        Me.txtnrRamal.Name = "txtnrRamal"
        Me.txtnrRamal.Size = New System.Drawing.Size(101, 20)
        Me.txtnrRamal.TabIndex = 16
        '
        'txtNrDDD
        '
        Me.txtNrDDD.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtNrDDD.Caption = "DDD/Fone:"
        Me.txtNrDDD.ConsiderNullAsZero = False
        Me.txtNrDDD.DataType = SUControls.SUMaskDataType.Numerico
        Me.txtNrDDD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrDDD.KeyPreview = True
        Me.txtNrDDD.Location = New System.Drawing.Point(40, 287)
        Me.txtNrDDD.Mask = "###"
        Me.txtNrDDD.Name = "txtNrDDD"
        Me.txtNrDDD.Size = New System.Drawing.Size(101, 20)
        Me.txtNrDDD.TabIndex = 14
        '
        'txtNrFoneRespons
        '
        Me.txtNrFoneRespons.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtNrFoneRespons.ConsiderNullAsZero = False
        Me.txtNrFoneRespons.DataType = SUControls.SUMaskDataType.Numerico
        Me.txtNrFoneRespons.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrFoneRespons.KeyPreview = True
        Me.txtNrFoneRespons.Location = New System.Drawing.Point(143, 287)
        Me.txtNrFoneRespons.Mask = "###########"
        Me.txtNrFoneRespons.Name = "txtNrFoneRespons"
        Me.txtNrFoneRespons.Size = New System.Drawing.Size(88, 20)
        Me.txtNrFoneRespons.TabIndex = 15
        '
        'txtEmail
        '
        Me.txtEmail.Caption = "E-Mail:"
        Me.txtEmail.ConsiderNullAsZero = False
        Me.txtEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmail.KeyPreview = True
        Me.txtEmail.Location = New System.Drawing.Point(64, 344)
        Me.txtEmail.MaxLength = 40
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(469, 20)
        Me.txtEmail.TabIndex = 20
        '
        'mskNrCpf
        '
        Me.mskNrCpf.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrCpf.Caption = "CPF:"
        Me.mskNrCpf.ConsiderNullAsZero = False
        Me.mskNrCpf.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskNrCpf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCpf.KeyPreview = True
        Me.mskNrCpf.Location = New System.Drawing.Point(72, 127)
        Me.mskNrCpf.Mask = "000.000.000-00"
        Me.mskNrCpf.Name = "mskNrCpf"
        Me.mskNrCpf.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskNrCpf.Size = New System.Drawing.Size(132, 21)
        Me.mskNrCpf.TabIndex = 4
        '
        'cbotpProcesso
        '
        Me.cbotpProcesso.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotpProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbotpProcesso.Location = New System.Drawing.Point(105, 42)
        Me.cbotpProcesso.Name = "cbotpProcesso"
        Me.cbotpProcesso.Size = New System.Drawing.Size(101, 21)
        Me.cbotpProcesso.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbotpProcesso.TabIndex = 0
        '
        'mskDtNascimento
        '
        Me.mskDtNascimento.Caption = "Data de Nascimento:"
        Me.mskDtNascimento.ConsiderNullAsZero = False
        Me.mskDtNascimento.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtNascimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtNascimento.KeyPreview = True
        Me.mskDtNascimento.Location = New System.Drawing.Point(342, 127)
        Me.mskDtNascimento.Mask = "DD/MM/YYYY"
        Me.mskDtNascimento.Name = "mskDtNascimento"
        Me.mskDtNascimento.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtNascimento.Size = New System.Drawing.Size(193, 20)
        Me.mskDtNascimento.TabIndex = 5
        '
        'mskDDDCelular
        '
        Me.mskDDDCelular.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskDDDCelular.Caption = "DDD/Celular:"
        Me.mskDDDCelular.ConsiderNullAsZero = False
        Me.mskDDDCelular.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskDDDCelular.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDDDCelular.KeyPreview = True
        Me.mskDDDCelular.Location = New System.Drawing.Point(33, 315)
        Me.mskDDDCelular.Mask = "###"
        Me.mskDDDCelular.Name = "mskDDDCelular"
        Me.mskDDDCelular.Size = New System.Drawing.Size(108, 20)
        Me.mskDDDCelular.TabIndex = 18
        '
        'mskCelular
        '
        Me.mskCelular.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCelular.ConsiderNullAsZero = False
        Me.mskCelular.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskCelular.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCelular.KeyPreview = True
        Me.mskCelular.Location = New System.Drawing.Point(143, 315)
        Me.mskCelular.Mask = "###########"
        Me.mskCelular.Name = "mskCelular"
        Me.mskCelular.Size = New System.Drawing.Size(88, 20)
        Me.mskCelular.TabIndex = 19
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(664, 39)
        Me.sbbButtonBar.TabIndex = 31
        '
        'lbldtNascto_036
        '
        Me.lbldtNascto_036.AutoSize = True
        Me.lbldtNascto_036.BackColor = System.Drawing.SystemColors.Control
        Me.lbldtNascto_036.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbldtNascto_036.Enabled = False
        Me.lbldtNascto_036.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtNascto_036.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtNascto_036.Location = New System.Drawing.Point(0, 4)
        Me.lbldtNascto_036.Name = "lbldtNascto_036"
        Me.lbldtNascto_036.Size = New System.Drawing.Size(107, 13)
        Me.lbldtNascto_036.TabIndex = 34
        Me.lbldtNascto_036.Text = "Data de Nascimento:"
        Me.lbldtNascto_036.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNmPais
        '
        Me.lblNmPais.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmPais.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblNmPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmPais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmPais.Location = New System.Drawing.Point(457, 184)
        Me.lblNmPais.Name = "lblNmPais"
        Me.lblNmPais.Size = New System.Drawing.Size(194, 17)
        Me.lblNmPais.TabIndex = 35
        '
        'Label10_001
        '
        Me.Label10_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label10_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label10_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10_001.Location = New System.Drawing.Point(390, 184)
        Me.Label10_001.Name = "Label10_001"
        Me.Label10_001.Size = New System.Drawing.Size(61, 17)
        Me.Label10_001.TabIndex = 33
        Me.Label10_001.Text = "País/UF:"
        Me.Label10_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbltpProcesso
        '
        Me.lbltpProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.lbltpProcesso.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbltpProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltpProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbltpProcesso.Location = New System.Drawing.Point(23, 48)
        Me.lbltpProcesso.Name = "lbltpProcesso"
        Me.lbltpProcesso.Size = New System.Drawing.Size(78, 13)
        Me.lbltpProcesso.TabIndex = 27
        Me.lbltpProcesso.Text = "Processo:"
        Me.lbltpProcesso.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmResponsavel
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(664, 378)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskNrPis)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.txtDsComplLogradouro)
        Me.Controls.Add(Me.mskcdCep)
        Me.Controls.Add(Me.mskCdLogradouro)
        Me.Controls.Add(Me.txtDsEndereco)
        Me.Controls.Add(Me.MskCdBairro)
        Me.Controls.Add(Me.txtCdCidadeLogradouro)
        Me.Controls.Add(Me.mskNrEndereco)
        Me.Controls.Add(Me.txtnrFax)
        Me.Controls.Add(Me.txtnrRamal)
        Me.Controls.Add(Me.txtNrDDD)
        Me.Controls.Add(Me.txtNrFoneRespons)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.mskNrCpf)
        Me.Controls.Add(Me.cbotpProcesso)
        Me.Controls.Add(Me.mskDtNascimento)
        Me.Controls.Add(Me.mskDDDCelular)
        Me.Controls.Add(Me.mskCelular)
        Me.Controls.Add(Me.lbldtNascto_036)
        Me.Controls.Add(Me.lblNmPais)
        Me.Controls.Add(Me.Label10_001)
        Me.Controls.Add(Me.lbltpProcesso)
        Me.HelpContextID = 835001
        Me.HelpFile = Global.Torravo.GP.frmBase.HelpFiles.Modulo_Parametrizacao
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(232, 222)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmResponsavel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Responsável"
        CType(Me.mskNrPis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsComplLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdBairro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdCidadeLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrFax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrRamal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrDDD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrFoneRespons, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrCpf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtNascimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDDDCelular, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCelular, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskNrPis As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents txtDsComplLogradouro As SUControls.SUMask
    Public WithEvents mskcdCep As SUControls.SUMask
    Public WithEvents mskCdLogradouro As SUControls.SUMask
    Public WithEvents txtDsEndereco As SUControls.SUMask
    Public WithEvents MskCdBairro As SUControls.SUMask
    Public WithEvents txtCdCidadeLogradouro As SUControls.SUMask
    Public WithEvents mskNrEndereco As SUControls.SUMask
    Public WithEvents txtnrFax As SUControls.SUMask
    Public WithEvents txtnrRamal As SUControls.SUMask
    Public WithEvents txtNrDDD As SUControls.SUMask
    Public WithEvents txtNrFoneRespons As SUControls.SUMask
    Public WithEvents txtEmail As SUControls.SUMask
    Public WithEvents mskNrCpf As SUControls.SUMask
    Public WithEvents cbotpProcesso As SUControls.SUComboBox
    Public WithEvents mskDtNascimento As SUControls.SUMask
    Public WithEvents mskDDDCelular As SUControls.SUMask
    Public WithEvents mskCelular As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lbldtNascto_036 As SUControls.SULabel
    Public WithEvents lblNmPais As SUControls.SULabel
    Public WithEvents Label10_001 As SUControls.SULabel
    Public WithEvents lbltpProcesso As SUControls.SULabel
End Class
