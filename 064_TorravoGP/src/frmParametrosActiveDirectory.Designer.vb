<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametrosActiveDirectory
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParametrosActiveDirectory))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraAdmin = New SUControls.SUFrame()
        Me.mskAdmin = New SUControls.SUMask()
        Me.mskEmailAdminAD = New SUControls.SUMask()
        Me.mskPwd = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskNrTentativasAcesso = New SUControls.SUMask()
        Me.mskAdministradorWeb = New SUControls.SUMask()
        Me.fraAdmin.SuspendLayout()
        CType(Me.mskAdmin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEmailAdminAD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPwd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskNrTentativasAcesso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAdministradorWeb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraAdmin
        '
        Me.fraAdmin.BackColor = System.Drawing.SystemColors.Control
        Me.fraAdmin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAdmin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAdmin.Location = New System.Drawing.Point(10, 47)
        Me.fraAdmin.Name = "fraAdmin"
        Me.fraAdmin.Size = New System.Drawing.Size(505, 107)
        Me.fraAdmin.TabIndex = 0
        Me.fraAdmin.Text = "Informações do Administrador do Active Directory"
        '
        'mskAdmin
        '
        Me.mskAdmin.Caption = "Logon:"
        Me.mskAdmin.ConsiderNullAsZero = False
        Me.mskAdmin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAdmin.Location = New System.Drawing.Point(41, 21)
        Me.mskAdmin.MaxLength = 50
        Me.mskAdmin.Name = "mskAdmin"
        Me.mskAdmin.Size = New System.Drawing.Size(454, 19)
        Me.mskAdmin.TabIndex = 0
        Me.mskAdmin.Text = ""
        '
        'mskEmailAdminAD
        '
        Me.mskEmailAdminAD.Caption = "E-mail:"
        Me.mskEmailAdminAD.ConsiderNullAsZero = False
        Me.mskEmailAdminAD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEmailAdminAD.Location = New System.Drawing.Point(44, 74)
        Me.mskEmailAdminAD.Name = "mskEmailAdminAD"
        Me.mskEmailAdminAD.Scrollbars = SUControls.SUMaskScrollbars.Auto
        Me.mskEmailAdminAD.Size = New System.Drawing.Size(451, 19)
        Me.mskEmailAdminAD.TabIndex = 3
        Me.mskEmailAdminAD.Text = ""
        '
        'mskPwd
        '
        Me.mskPwd.Caption = "Senha:"
        Me.mskPwd.ConsiderNullAsZero = False
        Me.mskPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPwd.HelpButton = True
        Me.mskPwd.Location = New System.Drawing.Point(41, 47)
        Me.mskPwd.MaxLength = 100
        Me.mskPwd.Name = "mskPwd"
        Me.mskPwd.PasswordChar = "*"
        Me.mskPwd.Scrollbars = SUControls.SUMaskScrollbars.Auto
        Me.mskPwd.Size = New System.Drawing.Size(454, 19)
        Me.mskPwd.TabIndex = 1
        Me.mskPwd.Text = ""
        Me.mskPwd.Version = SUControls.SUMaskButton.Password
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(530, 39)
        Me.sbbButtonBar.TabIndex = 4
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.CausesValidation = True
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton1.Visible = True
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = True
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Limpa"
        SuButtonBarButton2.Visible = True
        '
        'mskNrTentativasAcesso
        '
        Me.mskNrTentativasAcesso.Caption = "Tentativas de Acesso:"
        Me.mskNrTentativasAcesso.ConsiderNullAsZero = False
        Me.mskNrTentativasAcesso.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrTentativasAcesso.Enabled = False
        Me.mskNrTentativasAcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrTentativasAcesso.HelpContextID = 360010
        Me.mskNrTentativasAcesso.Location = New System.Drawing.Point(104, 496)
        Me.mskNrTentativasAcesso.Mask = "#0"
        Me.mskNrTentativasAcesso.Name = "mskNrTentativasAcesso"
        Me.mskNrTentativasAcesso.Scrollbars = SUControls.SUMaskScrollbars.Auto
        Me.mskNrTentativasAcesso.Size = New System.Drawing.Size(138, 20)
        Me.mskNrTentativasAcesso.TabIndex = 5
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
        Me.mskAdministradorWeb.Scrollbars = SUControls.SUMaskScrollbars.Auto
        Me.mskAdministradorWeb.Size = New System.Drawing.Size(489, 19)
        Me.mskAdministradorWeb.TabIndex = 2
        Me.mskAdministradorWeb.Text = ""
        Me.mskAdministradorWeb.Visible = False
        '
        'frmParametrosActiveDirectory
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(530, 160)
        Me.HelpContextID = 360000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(315, 327)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmParametrosActiveDirectory"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Parâmetros do Active Directory"
        Me.Controls.Add(Me.fraAdmin)
        Me.fraAdmin.Controls.Add(Me.mskAdmin)
        Me.fraAdmin.Controls.Add(Me.mskEmailAdminAD)
        Me.fraAdmin.Controls.Add(Me.mskPwd)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskNrTentativasAcesso)
        Me.Controls.Add(Me.mskAdministradorWeb)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.fraAdmin.ResumeLayout(False)
        CType(Me.mskAdmin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEmailAdminAD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPwd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskNrTentativasAcesso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAdministradorWeb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents fraAdmin As SUControls.SUFrame
    Public WithEvents mskAdmin As SUControls.SUMask
    Public WithEvents mskEmailAdminAD As SUControls.SUMask
    Public WithEvents mskPwd As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskNrTentativasAcesso As SUControls.SUMask
    Public WithEvents mskAdministradorWeb As SUControls.SUMask

End Class
