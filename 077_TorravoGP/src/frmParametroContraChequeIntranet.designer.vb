<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametroContraChequeIntranet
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
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParametroContraChequeIntranet))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Frame1 = New SUControls.SUFrame
        Me.chkUtilizaSSL = New SUControls.SUCheckBox
        Me.chkAutenticaSMTP = New SUControls.SUCheckBox
        Me.mskPortaSMTP = New SUControls.SUMask
        Me.mskSenhaEmail = New SUControls.SUMask
        Me.mskEmailResponsavelCC = New SUControls.SUMask
        Me.mskServidor = New SUControls.SUMask
        Me.chkConsideraDemitidos = New SUControls.SUCheckBox
        Me.chkMargemConsignavel = New SUControls.SUCheckBox
        Me.fraTipoLogon = New SUControls.SUFrame
        Me.optLogonNome = New SUControls.SUOptionButton
        Me.optLogonCPF = New SUControls.SUOptionButton
        Me.optLogonMat = New SUControls.SUOptionButton
        Me.chkLogonIntranet = New SUControls.SUCheckBox
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskNrTentativasAcesso = New SUControls.SUMask
        Me.mskAdministradorWeb = New SUControls.SUMask
        Me.mskDataLimite = New SUControls.SUMask
        Me.Frame1.SuspendLayout()
        CType(Me.mskPortaSMTP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSenhaEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEmailResponsavelCC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskServidor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTipoLogon.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskNrTentativasAcesso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAdministradorWeb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataLimite, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 208)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(489, 161)
        Me.Frame1.TabIndex = 8
        Me.Frame1.Text = "Configurações do SMTP"
        '
        'chkUtilizaSSL
        '
        Me.chkUtilizaSSL.BackColor = System.Drawing.SystemColors.Control
        Me.chkUtilizaSSL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUtilizaSSL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUtilizaSSL.Location = New System.Drawing.Point(176, 128)
        Me.chkUtilizaSSL.Name = "chkUtilizaSSL"
        Me.chkUtilizaSSL.Size = New System.Drawing.Size(99, 18)
        Me.chkUtilizaSSL.TabIndex = 13
        Me.chkUtilizaSSL.Text = "  &Utilizar SSL"
        '
        'chkAutenticaSMTP
        '
        Me.chkAutenticaSMTP.BackColor = System.Drawing.SystemColors.Control
        Me.chkAutenticaSMTP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutenticaSMTP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutenticaSMTP.Location = New System.Drawing.Point(24, 128)
        Me.chkAutenticaSMTP.Name = "chkAutenticaSMTP"
        Me.chkAutenticaSMTP.Size = New System.Drawing.Size(147, 18)
        Me.chkAutenticaSMTP.TabIndex = 12
        Me.chkAutenticaSMTP.Text = "  &Autenticar Credenciais"
        '
        'mskPortaSMTP
        '
        Me.mskPortaSMTP.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskPortaSMTP.Caption = "Porta:"
        Me.mskPortaSMTP.DataType = SUControls.SUMaskDataType.Integer
        Me.mskPortaSMTP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPortaSMTP.Location = New System.Drawing.Point(22, 96)
        Me.mskPortaSMTP.Mask = "###########"
        Me.mskPortaSMTP.Name = "mskPortaSMTP"
        Me.mskPortaSMTP.Size = New System.Drawing.Size(120, 19)
        Me.mskPortaSMTP.TabIndex = 11
        Me.mskPortaSMTP.Text = ""
        '
        'mskSenhaEmail
        '
        Me.mskSenhaEmail.Caption = "Senha:"
        Me.mskSenhaEmail.ConsiderNullAsZero = False
        Me.mskSenhaEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSenhaEmail.Location = New System.Drawing.Point(13, 48)
        Me.mskSenhaEmail.Name = "mskSenhaEmail"
        Me.mskSenhaEmail.PasswordChar = "*"
        Me.mskSenhaEmail.Size = New System.Drawing.Size(454, 19)
        Me.mskSenhaEmail.TabIndex = 9
        Me.mskSenhaEmail.Text = ""
        '
        'mskEmailResponsavelCC
        '
        Me.mskEmailResponsavelCC.Caption = "E-mail:"
        Me.mskEmailResponsavelCC.ConsiderNullAsZero = False
        Me.mskEmailResponsavelCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEmailResponsavelCC.Location = New System.Drawing.Point(16, 24)
        Me.mskEmailResponsavelCC.MaxLength = 100
        Me.mskEmailResponsavelCC.Name = "mskEmailResponsavelCC"
        Me.mskEmailResponsavelCC.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskEmailResponsavelCC.Size = New System.Drawing.Size(451, 19)
        Me.mskEmailResponsavelCC.TabIndex = 8
        Me.mskEmailResponsavelCC.Text = ""
        '
        'mskServidor
        '
        Me.mskServidor.Caption = "Servidor:"
        Me.mskServidor.ConsiderNullAsZero = False
        Me.mskServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskServidor.Location = New System.Drawing.Point(5, 72)
        Me.mskServidor.MaxLength = 100
        Me.mskServidor.Name = "mskServidor"
        Me.mskServidor.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskServidor.Size = New System.Drawing.Size(462, 19)
        Me.mskServidor.TabIndex = 10
        Me.mskServidor.Text = ""
        '
        'chkConsideraDemitidos
        '
        Me.chkConsideraDemitidos.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsideraDemitidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsideraDemitidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsideraDemitidos.Location = New System.Drawing.Point(16, 176)
        Me.chkConsideraDemitidos.Name = "chkConsideraDemitidos"
        Me.chkConsideraDemitidos.Size = New System.Drawing.Size(146, 21)
        Me.chkConsideraDemitidos.TabIndex = 6
        Me.chkConsideraDemitidos.Text = "  Considera os &Demitidos"
        '
        'chkMargemConsignavel
        '
        Me.chkMargemConsignavel.BackColor = System.Drawing.SystemColors.Control
        Me.chkMargemConsignavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMargemConsignavel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMargemConsignavel.Location = New System.Drawing.Point(16, 144)
        Me.chkMargemConsignavel.Name = "chkMargemConsignavel"
        Me.chkMargemConsignavel.Size = New System.Drawing.Size(136, 21)
        Me.chkMargemConsignavel.TabIndex = 5
        Me.chkMargemConsignavel.Text = "  Margem C&onsignável"
        '
        'fraTipoLogon
        '
        Me.fraTipoLogon.BackColor = System.Drawing.SystemColors.Control
        Me.fraTipoLogon.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTipoLogon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTipoLogon.Location = New System.Drawing.Point(16, 80)
        Me.fraTipoLogon.Name = "fraTipoLogon"
        Me.fraTipoLogon.Size = New System.Drawing.Size(489, 49)
        Me.fraTipoLogon.TabIndex = 2
        Me.fraTipoLogon.Text = "Tipo de Logon"
        '
        'optLogonNome
        '
        Me.optLogonNome.BackColor = System.Drawing.SystemColors.Control
        Me.optLogonNome.Caption = "&Nome"
        Me.optLogonNome.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLogonNome.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLogonNome.Location = New System.Drawing.Point(88, 20)
        Me.optLogonNome.Name = "optLogonNome"
        Me.optLogonNome.Size = New System.Drawing.Size(67, 18)
        Me.optLogonNome.TabIndex = 2
        Me.optLogonNome.TabStop = True
        '
        'optLogonCPF
        '
        Me.optLogonCPF.BackColor = System.Drawing.SystemColors.Control
        Me.optLogonCPF.Caption = "&CPF"
        Me.optLogonCPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLogonCPF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLogonCPF.Location = New System.Drawing.Point(283, 22)
        Me.optLogonCPF.Name = "optLogonCPF"
        Me.optLogonCPF.Size = New System.Drawing.Size(63, 18)
        Me.optLogonCPF.TabIndex = 4
        Me.optLogonCPF.TabStop = False
        '
        'optLogonMat
        '
        Me.optLogonMat.BackColor = System.Drawing.SystemColors.Control
        Me.optLogonMat.Caption = "&Matrícula"
        Me.optLogonMat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLogonMat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLogonMat.Location = New System.Drawing.Point(177, 21)
        Me.optLogonMat.Name = "optLogonMat"
        Me.optLogonMat.Size = New System.Drawing.Size(90, 18)
        Me.optLogonMat.TabIndex = 3
        Me.optLogonMat.TabStop = False
        '
        'chkLogonIntranet
        '
        Me.chkLogonIntranet.BackColor = System.Drawing.SystemColors.Control
        Me.chkLogonIntranet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLogonIntranet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLogonIntranet.Location = New System.Drawing.Point(16, 48)
        Me.chkLogonIntranet.Name = "chkLogonIntranet"
        Me.chkLogonIntranet.Size = New System.Drawing.Size(156, 21)
        Me.chkLogonIntranet.TabIndex = 1
        Me.chkLogonIntranet.Text = "  Utiliza o Logon da &Intranet"
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(514, 39)
        Me.sbbButtonBar.TabIndex = 14
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Limpa"
        SUButtonBarButton2.Visible = True
        '
        'mskNrTentativasAcesso
        '
        Me.mskNrTentativasAcesso.Caption = "Tentativas de Acesso:"
        Me.mskNrTentativasAcesso.ConsiderNullAsZero = False
        Me.mskNrTentativasAcesso.DataType = SUControls.SUMaskDataType.Integer
        Me.mskNrTentativasAcesso.Enabled = False
        Me.mskNrTentativasAcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrTentativasAcesso.HelpContextID = 360010
        Me.mskNrTentativasAcesso.Location = New System.Drawing.Point(104, 496)
        Me.mskNrTentativasAcesso.Mask = "#0"
        Me.mskNrTentativasAcesso.Name = "mskNrTentativasAcesso"
        Me.mskNrTentativasAcesso.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrTentativasAcesso.Size = New System.Drawing.Size(138, 20)
        Me.mskNrTentativasAcesso.TabIndex = 15
        Me.mskNrTentativasAcesso.Text = ""
        Me.mskNrTentativasAcesso.Visible = False
        '
        'mskAdministradorWeb
        '
        Me.mskAdministradorWeb.Caption = "Logon do Administrador Web:"
        Me.mskAdministradorWeb.ConsiderNullAsZero = False
        Me.mskAdministradorWeb.Enabled = False
        Me.mskAdministradorWeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAdministradorWeb.HelpContextID = 360003
        Me.mskAdministradorWeb.Location = New System.Drawing.Point(48, 464)
        Me.mskAdministradorWeb.MaxLength = 100
        Me.mskAdministradorWeb.Name = "mskAdministradorWeb"
        Me.mskAdministradorWeb.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskAdministradorWeb.Size = New System.Drawing.Size(489, 19)
        Me.mskAdministradorWeb.TabIndex = 0
        Me.mskAdministradorWeb.Text = ""
        Me.mskAdministradorWeb.Visible = False
        '
        'mskDataLimite
        '
        Me.mskDataLimite.Caption = "Data Limite:"
        Me.mskDataLimite.ConsiderNullAsZero = False
        Me.mskDataLimite.DataType = SUControls.SUMaskDataType.Date
        Me.mskDataLimite.Enabled = False
        Me.mskDataLimite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataLimite.Location = New System.Drawing.Point(168, 176)
        Me.mskDataLimite.Mask = "DD/MM/YYYY"
        Me.mskDataLimite.Name = "mskDataLimite"
        Me.mskDataLimite.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDataLimite.Size = New System.Drawing.Size(149, 19)
        Me.mskDataLimite.TabIndex = 7
        Me.mskDataLimite.Text = ""
        '
        'frmParametroContraChequeIntranet
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(514, 386)
        Me.HelpContextID = 360000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(271, 190)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmParametroContraChequeIntranet"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Parâmetros do Contracheque Web"
        Me.Controls.Add(Me.Frame1)
        Me.Frame1.Controls.Add(Me.chkUtilizaSSL)
        Me.Frame1.Controls.Add(Me.chkAutenticaSMTP)
        Me.Frame1.Controls.Add(Me.mskPortaSMTP)
        Me.Frame1.Controls.Add(Me.mskSenhaEmail)
        Me.Frame1.Controls.Add(Me.mskEmailResponsavelCC)
        Me.Frame1.Controls.Add(Me.mskServidor)
        Me.Controls.Add(Me.chkConsideraDemitidos)
        Me.Controls.Add(Me.chkMargemConsignavel)
        Me.Controls.Add(Me.fraTipoLogon)
        Me.fraTipoLogon.Controls.Add(Me.optLogonNome)
        Me.fraTipoLogon.Controls.Add(Me.optLogonCPF)
        Me.fraTipoLogon.Controls.Add(Me.optLogonMat)
        Me.Controls.Add(Me.chkLogonIntranet)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskNrTentativasAcesso)
        Me.Controls.Add(Me.mskAdministradorWeb)
        Me.Controls.Add(Me.mskDataLimite)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskPortaSMTP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSenhaEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEmailResponsavelCC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskServidor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTipoLogon.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskNrTentativasAcesso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAdministradorWeb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataLimite, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents chkUtilizaSSL As SUControls.SUCheckBox
    Public WithEvents chkAutenticaSMTP As SUControls.SUCheckBox
    Public WithEvents mskPortaSMTP As SUControls.SUMask
    Public WithEvents mskSenhaEmail As SUControls.SUMask
    Public WithEvents mskEmailResponsavelCC As SUControls.SUMask
    Public WithEvents mskServidor As SUControls.SUMask
    Public WithEvents chkConsideraDemitidos As SUControls.SUCheckBox
    Public WithEvents chkMargemConsignavel As SUControls.SUCheckBox
    Public WithEvents fraTipoLogon As SUControls.SUFrame
    Public WithEvents optLogonNome As SUControls.SUOptionButton
    Public WithEvents optLogonCPF As SUControls.SUOptionButton
    Public WithEvents optLogonMat As SUControls.SUOptionButton
    Public WithEvents chkLogonIntranet As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskNrTentativasAcesso As SUControls.SUMask
    Public WithEvents mskAdministradorWeb As SUControls.SUMask
    Public WithEvents mskDataLimite As SUControls.SUMask
End Class
