<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPortalParametrosLogin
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
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkConsiderarValidacaoComEmail = New SUControls.SUCheckBox()
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog()
        Me.mskLogotipo = New SUControls.SUMask()
        Me.chkConsideraDemitidos = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskNrTentativasAcesso = New SUControls.SUMask()
        Me.mskAdministradorWeb = New SUControls.SUMask()
        Me.mskDataLimite = New SUControls.SUMask()
        Me.Frame1 = New SUControls.SUFrame()
        Me.chkUtilizaSSL = New SUControls.SUCheckBox()
        Me.mskPortaSMTP = New SUControls.SUMask()
        Me.mskSenhaEmail = New SUControls.SUMask()
        Me.mskEmailResponsavelCC = New SUControls.SUMask()
        Me.mskServidor = New SUControls.SUMask()
        Me.mskUrlDs = New SUControls.SUMask()
        Me.mskUsuario = New SUControls.SUMask()
        Me.mskDiasRenovacaoSenha = New SUControls.SUMask()
        Me.picLogotipo = New SUControls.SUPictureBox()
        Me.cmdExclui = New SUControls.SUCommandButton()
        Me.Panel3D1 = New SUControls.SUPictureBox()
        Me.ImageLogotipo = New SUControls.SUImage()
        CType(Me.mskLogotipo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrTentativasAcesso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAdministradorWeb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataLimite, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.mskPortaSMTP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSenhaEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEmailResponsavelCC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskServidor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskUrlDs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskUsuario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDiasRenovacaoSenha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogotipo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picLogotipo.SuspendLayout()
        CType(Me.Panel3D1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3D1.SuspendLayout()
        CType(Me.ImageLogotipo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkConsiderarValidacaoComEmail
        '
        Me.chkConsiderarValidacaoComEmail.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsiderarValidacaoComEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsiderarValidacaoComEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsiderarValidacaoComEmail.Location = New System.Drawing.Point(24, 71)
        Me.chkConsiderarValidacaoComEmail.Name = "chkConsiderarValidacaoComEmail"
        Me.chkConsiderarValidacaoComEmail.Size = New System.Drawing.Size(193, 21)
        Me.chkConsiderarValidacaoComEmail.TabIndex = 18
        Me.chkConsiderarValidacaoComEmail.Text = "  Recuperar Senha por E-mail"
        Me.chkConsiderarValidacaoComEmail.UseVisualStyleBackColor = False
        '
        'cmdAchaArquivo
        '
        Me.cmdAchaArquivo.ColorDialog = Nothing
        Me.cmdAchaArquivo.DefaultExt = "*.png"
        Me.cmdAchaArquivo.FontDialog = Nothing
        Me.cmdAchaArquivo.FontSize = 8.0!
        Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
        Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
        Me.cmdAchaArquivo.OpenFileDialog = Nothing
        Me.cmdAchaArquivo.ParentForm = Me
        Me.cmdAchaArquivo.PrintDialog = Nothing
        Me.cmdAchaArquivo.SaveFileDialog = Nothing
        '
        'mskLogotipo
        '
        Me.mskLogotipo.BackColor = System.Drawing.SystemColors.Control
        Me.mskLogotipo.Caption = "Logotipo do Portal do Servidor:"
        Me.mskLogotipo.ConsiderNullAsZero = False
        Me.mskLogotipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskLogotipo.HelpButton = True
        Me.mskLogotipo.KeyPreview = True
        Me.mskLogotipo.Location = New System.Drawing.Point(17, 297)
        Me.mskLogotipo.Locked6 = True
        Me.mskLogotipo.MaxLength = 32767
        Me.mskLogotipo.Name = "mskLogotipo"
        Me.mskLogotipo.Size = New System.Drawing.Size(365, 20)
        Me.mskLogotipo.TabIndex = 11
        Me.mskLogotipo.Version = SUControls.SUMaskButton.Version_4
        '
        'chkConsideraDemitidos
        '
        Me.chkConsideraDemitidos.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsideraDemitidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsideraDemitidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsideraDemitidos.Location = New System.Drawing.Point(24, 45)
        Me.chkConsideraDemitidos.Name = "chkConsideraDemitidos"
        Me.chkConsideraDemitidos.Size = New System.Drawing.Size(146, 21)
        Me.chkConsideraDemitidos.TabIndex = 1
        Me.chkConsideraDemitidos.Text = "  Considera os &Demitidos"
        Me.chkConsideraDemitidos.UseVisualStyleBackColor = False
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
        Me.sbbButtonBar.HelpContextID = 2040
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(516, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'mskNrTentativasAcesso
        '
        Me.mskNrTentativasAcesso.Caption = "Tentativas de Acesso:"
        Me.mskNrTentativasAcesso.ConsiderNullAsZero = False
        Me.mskNrTentativasAcesso.DataType = SUControls.SUMaskDataType.dtNumeric
        Me.mskNrTentativasAcesso.Enabled = False
        Me.mskNrTentativasAcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrTentativasAcesso.HelpContextID = 360010
        Me.mskNrTentativasAcesso.KeyPreview = True
        Me.mskNrTentativasAcesso.Location = New System.Drawing.Point(104, 496)
        Me.mskNrTentativasAcesso.Mask = "#0"
        Me.mskNrTentativasAcesso.Name = "mskNrTentativasAcesso"
        Me.mskNrTentativasAcesso.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskNrTentativasAcesso.Size = New System.Drawing.Size(138, 20)
        Me.mskNrTentativasAcesso.TabIndex = 14
        Me.mskNrTentativasAcesso.Visible = False
        '
        'mskAdministradorWeb
        '
        Me.mskAdministradorWeb.Caption = "Logon do Administrador Web:"
        Me.mskAdministradorWeb.ConsiderNullAsZero = False
        Me.mskAdministradorWeb.Enabled = False
        Me.mskAdministradorWeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAdministradorWeb.HelpContextID = 360003
        Me.mskAdministradorWeb.KeyPreview = True
        Me.mskAdministradorWeb.Location = New System.Drawing.Point(48, 464)
        Me.mskAdministradorWeb.MaxLength = 100
        Me.mskAdministradorWeb.Name = "mskAdministradorWeb"
        Me.mskAdministradorWeb.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskAdministradorWeb.Size = New System.Drawing.Size(489, 20)
        Me.mskAdministradorWeb.TabIndex = 13
        Me.mskAdministradorWeb.Visible = False
        '
        'mskDataLimite
        '
        Me.mskDataLimite.Caption = "Data Limite:"
        Me.mskDataLimite.ConsiderNullAsZero = False
        Me.mskDataLimite.DataType = SUControls.SUMaskDataType.dtData
        Me.mskDataLimite.Enabled = False
        Me.mskDataLimite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataLimite.KeyPreview = True
        Me.mskDataLimite.Location = New System.Drawing.Point(176, 46)
        Me.mskDataLimite.Mask = "DD/MM/YYYY"
        Me.mskDataLimite.Name = "mskDataLimite"
        Me.mskDataLimite.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskDataLimite.Size = New System.Drawing.Size(149, 20)
        Me.mskDataLimite.TabIndex = 2
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.chkUtilizaSSL)
        Me.Frame1.Controls.Add(Me.mskPortaSMTP)
        Me.Frame1.Controls.Add(Me.mskSenhaEmail)
        Me.Frame1.Controls.Add(Me.mskEmailResponsavelCC)
        Me.Frame1.Controls.Add(Me.mskServidor)
        Me.Frame1.Controls.Add(Me.mskUrlDs)
        Me.Frame1.Controls.Add(Me.mskUsuario)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 121)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(497, 171)
        Me.Frame1.TabIndex = 4
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Configurações do SMTP"
        '
        'chkUtilizaSSL
        '
        Me.chkUtilizaSSL.BackColor = System.Drawing.SystemColors.Control
        Me.chkUtilizaSSL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUtilizaSSL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUtilizaSSL.Location = New System.Drawing.Point(57, 144)
        Me.chkUtilizaSSL.Name = "chkUtilizaSSL"
        Me.chkUtilizaSSL.Size = New System.Drawing.Size(99, 18)
        Me.chkUtilizaSSL.TabIndex = 10
        Me.chkUtilizaSSL.Text = "  &Utilizar SSL"
        Me.chkUtilizaSSL.UseVisualStyleBackColor = False
        '
        'mskPortaSMTP
        '
        Me.mskPortaSMTP.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskPortaSMTP.Caption = "Porta:"
        Me.mskPortaSMTP.DataType = SUControls.SUMaskDataType.dtNumeric
        Me.mskPortaSMTP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPortaSMTP.KeyPreview = True
        Me.mskPortaSMTP.Location = New System.Drawing.Point(348, 120)
        Me.mskPortaSMTP.Mask = "##########0"
        Me.mskPortaSMTP.Name = "mskPortaSMTP"
        Me.mskPortaSMTP.Size = New System.Drawing.Size(120, 20)
        Me.mskPortaSMTP.TabIndex = 9
        '
        'mskSenhaEmail
        '
        Me.mskSenhaEmail.Caption = "Senha:"
        Me.mskSenhaEmail.ConsiderNullAsZero = False
        Me.mskSenhaEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSenhaEmail.KeyPreview = True
        Me.mskSenhaEmail.Location = New System.Drawing.Point(13, 72)
        Me.mskSenhaEmail.MaxLength = 32767
        Me.mskSenhaEmail.Name = "mskSenhaEmail"
        Me.mskSenhaEmail.PasswordChar = "*"
        Me.mskSenhaEmail.Size = New System.Drawing.Size(455, 20)
        Me.mskSenhaEmail.TabIndex = 6
        '
        'mskEmailResponsavelCC
        '
        Me.mskEmailResponsavelCC.Caption = "E-mail:"
        Me.mskEmailResponsavelCC.ConsiderNullAsZero = False
        Me.mskEmailResponsavelCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEmailResponsavelCC.KeyPreview = True
        Me.mskEmailResponsavelCC.Location = New System.Drawing.Point(17, 24)
        Me.mskEmailResponsavelCC.MaxLength = 100
        Me.mskEmailResponsavelCC.Name = "mskEmailResponsavelCC"
        Me.mskEmailResponsavelCC.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskEmailResponsavelCC.Size = New System.Drawing.Size(451, 20)
        Me.mskEmailResponsavelCC.TabIndex = 4
        '
        'mskServidor
        '
        Me.mskServidor.Caption = "Servidor:"
        Me.mskServidor.ConsiderNullAsZero = False
        Me.mskServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskServidor.KeyPreview = True
        Me.mskServidor.Location = New System.Drawing.Point(5, 96)
        Me.mskServidor.MaxLength = 100
        Me.mskServidor.Name = "mskServidor"
        Me.mskServidor.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskServidor.Size = New System.Drawing.Size(463, 20)
        Me.mskServidor.TabIndex = 7
        '
        'mskUrlDs
        '
        Me.mskUrlDs.Caption = "URL:"
        Me.mskUrlDs.ConsiderNullAsZero = False
        Me.mskUrlDs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUrlDs.KeyPreview = True
        Me.mskUrlDs.Location = New System.Drawing.Point(21, 120)
        Me.mskUrlDs.MaxLength = 100
        Me.mskUrlDs.Name = "mskUrlDs"
        Me.mskUrlDs.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskUrlDs.Size = New System.Drawing.Size(302, 20)
        Me.mskUrlDs.TabIndex = 8
        '
        'mskUsuario
        '
        Me.mskUsuario.Caption = "Usuário:"
        Me.mskUsuario.ConsiderNullAsZero = False
        Me.mskUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUsuario.KeyPreview = True
        Me.mskUsuario.Location = New System.Drawing.Point(9, 48)
        Me.mskUsuario.MaxLength = 32767
        Me.mskUsuario.Name = "mskUsuario"
        Me.mskUsuario.Size = New System.Drawing.Size(459, 20)
        Me.mskUsuario.TabIndex = 5
        '
        'mskDiasRenovacaoSenha
        '
        Me.mskDiasRenovacaoSenha.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskDiasRenovacaoSenha.Caption = "Dias para Renovação da Senha:"
        Me.mskDiasRenovacaoSenha.DataType = SUControls.SUMaskDataType.dtNumeric
        Me.mskDiasRenovacaoSenha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDiasRenovacaoSenha.KeyPreview = True
        Me.mskDiasRenovacaoSenha.Location = New System.Drawing.Point(26, 96)
        Me.mskDiasRenovacaoSenha.Mask = "#0"
        Me.mskDiasRenovacaoSenha.Name = "mskDiasRenovacaoSenha"
        Me.mskDiasRenovacaoSenha.Size = New System.Drawing.Size(215, 20)
        Me.mskDiasRenovacaoSenha.TabIndex = 3
        '
        'picLogotipo
        '
        Me.picLogotipo.AutoRedraw = True
        Me.picLogotipo.BackColor = System.Drawing.SystemColors.Control
        Me.picLogotipo.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picLogotipo.Controls.Add(Me.cmdExclui)
        Me.picLogotipo.Controls.Add(Me.Panel3D1)
        Me.picLogotipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picLogotipo.ForeColor = System.Drawing.SystemColors.Control
        Me.picLogotipo.Location = New System.Drawing.Point(6, 296)
        Me.picLogotipo.Name = "picLogotipo"
        Me.picLogotipo.ScaleHeight = 2355.0!
        Me.picLogotipo.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picLogotipo.ScaleWidth = 7455.0!
        Me.picLogotipo.Size = New System.Drawing.Size(497, 157)
        Me.picLogotipo.TabIndex = 12
        Me.picLogotipo.TabStop = False
        '
        'cmdExclui
        '
        Me.cmdExclui.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExclui.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExclui.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExclui.Location = New System.Drawing.Point(384, 1)
        Me.cmdExclui.Name = "cmdExclui"
        Me.cmdExclui.Size = New System.Drawing.Size(105, 21)
        Me.cmdExclui.TabIndex = 12
        Me.cmdExclui.Text = "&Excluir Logotipo"
        Me.cmdExclui.UseVisualStyleBackColor = False
        '
        'Panel3D1
        '
        Me.Panel3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3D1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.Panel3D1.Controls.Add(Me.ImageLogotipo)
        Me.Panel3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel3D1.ForeColor = System.Drawing.SystemColors.Control
        Me.Panel3D1.Location = New System.Drawing.Point(17, 24)
        Me.Panel3D1.Name = "Panel3D1"
        Me.Panel3D1.Size = New System.Drawing.Size(456, 115)
        Me.Panel3D1.TabIndex = 17
        '
        'ImageLogotipo
        '
        Me.ImageLogotipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImageLogotipo.Location = New System.Drawing.Point(9, 4)
        Me.ImageLogotipo.Name = "ImageLogotipo"
        Me.ImageLogotipo.Size = New System.Drawing.Size(444, 89)
        Me.ImageLogotipo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ImageLogotipo.TabIndex = 0
        Me.ImageLogotipo.TabStop = False
        '
        'frmPortalParametrosLogin
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(516, 436)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkConsiderarValidacaoComEmail)
        Me.Controls.Add(Me.mskLogotipo)
        Me.Controls.Add(Me.chkConsideraDemitidos)
        Me.Controls.Add(Me.mskNrTentativasAcesso)
        Me.Controls.Add(Me.mskAdministradorWeb)
        Me.Controls.Add(Me.mskDataLimite)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.mskDiasRenovacaoSenha)
        Me.Controls.Add(Me.picLogotipo)
        Me.HelpContextID = 204
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(394, 209)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPortalParametrosLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parâmetros do Login"
        CType(Me.mskLogotipo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrTentativasAcesso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAdministradorWeb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataLimite, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskPortaSMTP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSenhaEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEmailResponsavelCC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskServidor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskUrlDs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskUsuario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDiasRenovacaoSenha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogotipo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picLogotipo.ResumeLayout(False)
        CType(Me.Panel3D1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3D1.ResumeLayout(False)
        CType(Me.ImageLogotipo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkConsiderarValidacaoComEmail As SUControls.SUCheckBox
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
    Public WithEvents mskLogotipo As SUControls.SUMask
    Public WithEvents chkConsideraDemitidos As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskNrTentativasAcesso As SUControls.SUMask
    Public WithEvents mskAdministradorWeb As SUControls.SUMask
    Public WithEvents mskDataLimite As SUControls.SUMask
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents chkUtilizaSSL As SUControls.SUCheckBox
    Public WithEvents mskPortaSMTP As SUControls.SUMask
    Public WithEvents mskSenhaEmail As SUControls.SUMask
    Public WithEvents mskEmailResponsavelCC As SUControls.SUMask
    Public WithEvents mskServidor As SUControls.SUMask
    Public WithEvents mskUrlDs As SUControls.SUMask
    Public WithEvents mskUsuario As SUControls.SUMask
    Public WithEvents mskDiasRenovacaoSenha As SUControls.SUMask
    Public WithEvents picLogotipo As SUControls.SUPictureBox
    Public WithEvents cmdExclui As SUControls.SUCommandButton
    Public WithEvents Panel3D1 As SUControls.SUPictureBox
    Public WithEvents ImageLogotipo As SUControls.SUImage
End Class
