<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDORVOLIXParametrosWebService
    Inherits Torravo.GP.frmBase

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
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDORVOLIXParametrosWebService))
        Me.mskSenha = New SUControls.SUMask()
        Me.mskUsuario = New SUControls.SUMask()
        Me.mskUrlWebService = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.FraReferencia = New SUControls.SUFrame()
        Me.mskNotificacaoPeriodo = New SUControls.SUMask()
        Me.label1_000 = New SUControls.SULabel()
        Me.SuFrame1 = New SUControls.SUFrame()
        Me.cbTrigger = New SUControls.SUCheckBox()
        Me.alteraEnderecoToken = New SUControls.SUFocuslessButton()
        Me.frCargaInicial = New SUControls.SUFrame()
        Me.SuLabel1 = New SUControls.SULabel()
        Me.cbEventoFolha = New SUControls.SUCheckBox()
        Me.mskDataFinal = New SUControls.SUMask()
        Me.SuLabel2 = New SUControls.SULabel()
        Me.cmdCargaInicial = New SUControls.SUCommandButton()
        Me.mskDataInicial = New SUControls.SUMask()
        CType(Me.mskSenha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskUsuario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskUrlWebService, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraReferencia.SuspendLayout()
        CType(Me.mskNotificacaoPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuFrame1.SuspendLayout()
        Me.frCargaInicial.SuspendLayout()
        CType(Me.mskDataFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskSenha
        '
        Me.mskSenha.Caption = "Senha:"
        Me.mskSenha.ConsiderNullAsZero = False
        Me.mskSenha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSenha.KeyPreview = True
        Me.mskSenha.Location = New System.Drawing.Point(42, 140)
        Me.mskSenha.MaxLength = 50
        Me.mskSenha.Name = "mskSenha"
        Me.mskSenha.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.mskSenha.Size = New System.Drawing.Size(368, 20)
        Me.mskSenha.TabIndex = 4
        '
        'mskUsuario
        '
        Me.mskUsuario.Caption = "Usuário:"
        Me.mskUsuario.ConsiderNullAsZero = False
        Me.mskUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUsuario.KeyPreview = True
        Me.mskUsuario.Location = New System.Drawing.Point(38, 114)
        Me.mskUsuario.MaxLength = 50
        Me.mskUsuario.Name = "mskUsuario"
        Me.mskUsuario.Size = New System.Drawing.Size(372, 20)
        Me.mskUsuario.TabIndex = 3
        '
        'mskUrlWebService
        '
        Me.mskUrlWebService.Caption = "Endereço:"
        Me.mskUrlWebService.ConsiderNullAsZero = False
        Me.mskUrlWebService.Enabled = False
        Me.mskUrlWebService.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUrlWebService.KeyPreview = True
        Me.mskUrlWebService.Location = New System.Drawing.Point(26, 19)
        Me.mskUrlWebService.MaxLength = 256
        Me.mskUrlWebService.MultiLine = True
        Me.mskUrlWebService.Name = "mskUrlWebService"
        Me.mskUrlWebService.Size = New System.Drawing.Size(495, 59)
        Me.mskUrlWebService.TabIndex = 2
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(613, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'FraReferencia
        '
        Me.FraReferencia.BackColor = System.Drawing.SystemColors.Control
        Me.FraReferencia.Controls.Add(Me.mskNotificacaoPeriodo)
        Me.FraReferencia.Controls.Add(Me.label1_000)
        Me.FraReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraReferencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraReferencia.Location = New System.Drawing.Point(25, 222)
        Me.FraReferencia.Name = "FraReferencia"
        Me.FraReferencia.Size = New System.Drawing.Size(560, 51)
        Me.FraReferencia.TabIndex = 5
        Me.FraReferencia.TabStop = False
        Me.FraReferencia.Text = "Notificações"
        '
        'mskNotificacaoPeriodo
        '
        Me.mskNotificacaoPeriodo.ConsiderNullAsZero = False
        Me.mskNotificacaoPeriodo.DataType = SUControls.SUMaskDataType.Time
        Me.mskNotificacaoPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNotificacaoPeriodo.HelpContextID = 327090
        Me.mskNotificacaoPeriodo.KeyPreview = True
        Me.mskNotificacaoPeriodo.Location = New System.Drawing.Point(329, 18)
        Me.mskNotificacaoPeriodo.Mask = "HH:MM"
        Me.mskNotificacaoPeriodo.Name = "mskNotificacaoPeriodo"
        Me.mskNotificacaoPeriodo.Scrollbars = SUControls.SUMaskScrollbars.Mode4
        Me.mskNotificacaoPeriodo.Size = New System.Drawing.Size(51, 20)
        Me.mskNotificacaoPeriodo.TabIndex = 16
        '
        'label1_000
        '
        Me.label1_000.AutoSize = True
        Me.label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label1_000.Location = New System.Drawing.Point(35, 23)
        Me.label1_000.Name = "label1_000"
        Me.label1_000.Size = New System.Drawing.Size(288, 13)
        Me.label1_000.TabIndex = 31
        Me.label1_000.Text = "Notificar novos eventos ao responsável a cada período de:"
        Me.label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuFrame1
        '
        Me.SuFrame1.BackColor = System.Drawing.SystemColors.Control
        Me.SuFrame1.Controls.Add(Me.cbTrigger)
        Me.SuFrame1.Controls.Add(Me.alteraEnderecoToken)
        Me.SuFrame1.Controls.Add(Me.mskUrlWebService)
        Me.SuFrame1.Controls.Add(Me.mskUsuario)
        Me.SuFrame1.Controls.Add(Me.mskSenha)
        Me.SuFrame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuFrame1.Location = New System.Drawing.Point(25, 45)
        Me.SuFrame1.Name = "SuFrame1"
        Me.SuFrame1.Size = New System.Drawing.Size(560, 171)
        Me.SuFrame1.TabIndex = 1
        Me.SuFrame1.TabStop = False
        Me.SuFrame1.Text = "Web Service e-Sfinge Online"
        '
        'cbTrigger
        '
        Me.cbTrigger.Checked = True
        Me.cbTrigger.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbTrigger.Enabled = False
        Me.cbTrigger.Location = New System.Drawing.Point(42, 84)
        Me.cbTrigger.Name = "cbTrigger"
        Me.cbTrigger.Size = New System.Drawing.Size(163, 24)
        Me.cbTrigger.TabIndex = 33
        Me.cbTrigger.TabStop = False
        Me.cbTrigger.Text = "Grava eventos para TCE"
        Me.cbTrigger.UseVisualStyleBackColor = True
        '
        'alteraEnderecoToken
        '
        Me.alteraEnderecoToken.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.alteraEnderecoToken.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.alteraEnderecoToken.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.alteraEnderecoToken.Image = CType(resources.GetObject("alteraEnderecoToken.Image"), System.Drawing.Image)
        Me.alteraEnderecoToken.Location = New System.Drawing.Point(527, 19)
        Me.alteraEnderecoToken.Name = "alteraEnderecoToken"
        Me.alteraEnderecoToken.Picture = CType(resources.GetObject("alteraEnderecoToken.Picture"), System.Drawing.Image)
        Me.alteraEnderecoToken.Size = New System.Drawing.Size(27, 23)
        Me.alteraEnderecoToken.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.alteraEnderecoToken.TabIndex = 32
        Me.alteraEnderecoToken.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.alteraEnderecoToken, "Alterar endereço")
        Me.alteraEnderecoToken.UseVisualStyleBackColor = False
        '
        'frCargaInicial
        '
        Me.frCargaInicial.BackColor = System.Drawing.SystemColors.Control
        Me.frCargaInicial.Controls.Add(Me.mskDataInicial)
        Me.frCargaInicial.Controls.Add(Me.cmdCargaInicial)
        Me.frCargaInicial.Controls.Add(Me.mskDataFinal)
        Me.frCargaInicial.Controls.Add(Me.SuLabel2)
        Me.frCargaInicial.Controls.Add(Me.cbEventoFolha)
        Me.frCargaInicial.Controls.Add(Me.SuLabel1)
        Me.frCargaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frCargaInicial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frCargaInicial.Location = New System.Drawing.Point(25, 279)
        Me.frCargaInicial.Name = "frCargaInicial"
        Me.frCargaInicial.Size = New System.Drawing.Size(560, 75)
        Me.frCargaInicial.TabIndex = 7
        Me.frCargaInicial.TabStop = False
        Me.frCargaInicial.Text = "Carga Inicial"
        '
        'SuLabel1
        '
        Me.SuLabel1.AutoSize = True
        Me.SuLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.SuLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel1.Location = New System.Drawing.Point(39, 49)
        Me.SuLabel1.Name = "SuLabel1"
        Me.SuLabel1.Size = New System.Drawing.Size(117, 13)
        Me.SuLabel1.TabIndex = 31
        Me.SuLabel1.Text = "Período do Evento: De"
        Me.SuLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbEventoFolha
        '
        Me.cbEventoFolha.Checked = True
        Me.cbEventoFolha.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbEventoFolha.Location = New System.Drawing.Point(42, 15)
        Me.cbEventoFolha.Name = "cbEventoFolha"
        Me.cbEventoFolha.Size = New System.Drawing.Size(163, 24)
        Me.cbEventoFolha.TabIndex = 34
        Me.cbEventoFolha.TabStop = False
        Me.cbEventoFolha.Text = "Gerar eventos da folha"
        Me.cbEventoFolha.UseVisualStyleBackColor = True
        '
        'mskDataFinal
        '
        Me.mskDataFinal.ConsiderNullAsZero = False
        Me.mskDataFinal.DataType = SUControls.SUMaskDataType.Date
        Me.mskDataFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataFinal.HelpContextID = 327090
        Me.mskDataFinal.KeyPreview = True
        Me.mskDataFinal.Location = New System.Drawing.Point(266, 45)
        Me.mskDataFinal.Mask = "MM/YYYY"
        Me.mskDataFinal.Name = "mskDataFinal"
        Me.mskDataFinal.Scrollbars = SUControls.SUMaskScrollbars.Mode4
        Me.mskDataFinal.Size = New System.Drawing.Size(71, 21)
        Me.mskDataFinal.TabIndex = 35
        '
        'SuLabel2
        '
        Me.SuLabel2.AutoSize = True
        Me.SuLabel2.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel2.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.SuLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel2.Location = New System.Drawing.Point(237, 49)
        Me.SuLabel2.Name = "SuLabel2"
        Me.SuLabel2.Size = New System.Drawing.Size(23, 13)
        Me.SuLabel2.TabIndex = 36
        Me.SuLabel2.Text = "Até"
        Me.SuLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdCargaInicial
        '
        Me.cmdCargaInicial.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCargaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCargaInicial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCargaInicial.Location = New System.Drawing.Point(352, 44)
        Me.cmdCargaInicial.Name = "cmdCargaInicial"
        Me.cmdCargaInicial.Size = New System.Drawing.Size(74, 22)
        Me.cmdCargaInicial.TabIndex = 37
        Me.cmdCargaInicial.Text = "Gerar Carga"
        Me.cmdCargaInicial.UseVisualStyleBackColor = False
        '
        'mskDataInicial
        '
        Me.mskDataInicial.ConsiderNullAsZero = False
        Me.mskDataInicial.DataType = SUControls.SUMaskDataType.Date
        Me.mskDataInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataInicial.HelpContextID = 327090
        Me.mskDataInicial.KeyPreview = True
        Me.mskDataInicial.Location = New System.Drawing.Point(162, 45)
        Me.mskDataInicial.Mask = "MM/YYYY"
        Me.mskDataInicial.Name = "mskDataInicial"
        Me.mskDataInicial.Scrollbars = SUControls.SUMaskScrollbars.Mode4
        Me.mskDataInicial.Size = New System.Drawing.Size(71, 21)
        Me.mskDataInicial.TabIndex = 38
        '
        'frmDORVOLIXParametrosWebService
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(613, 366)
        Me.Controls.Add(Me.frCargaInicial)
        Me.Controls.Add(Me.SuFrame1)
        Me.Controls.Add(Me.FraReferencia)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.HelpContextID = 934000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(435, 267)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDORVOLIXParametrosWebService"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Configurações"
        CType(Me.mskSenha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskUsuario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskUrlWebService, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraReferencia.ResumeLayout(False)
        Me.FraReferencia.PerformLayout()
        CType(Me.mskNotificacaoPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuFrame1.ResumeLayout(False)
        Me.frCargaInicial.ResumeLayout(False)
        Me.frCargaInicial.PerformLayout()
        CType(Me.mskDataFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataInicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskSenha As SUControls.SUMask
    Public WithEvents mskUsuario As SUControls.SUMask
    Public WithEvents mskUrlWebService As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents FraReferencia As SUControls.SUFrame
    Public WithEvents mskNotificacaoPeriodo As SUControls.SUMask
    Public WithEvents label1_000 As SUControls.SULabel
    Public WithEvents SuFrame1 As SUControls.SUFrame
    Public WithEvents alteraEnderecoToken As SUControls.SUFocuslessButton
    Friend WithEvents cbTrigger As SUControls.SUCheckBox
    Public WithEvents frCargaInicial As SUControls.SUFrame
    Friend WithEvents cbEventoFolha As SUControls.SUCheckBox
    Public WithEvents SuLabel1 As SUControls.SULabel
    Public WithEvents mskDataFinal As SUControls.SUMask
    Public WithEvents SuLabel2 As SUControls.SULabel
    Public WithEvents cmdCargaInicial As SUControls.SUCommandButton
    Public WithEvents mskDataInicial As SUControls.SUMask
End Class
