<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmeSocialCertificadoDigital
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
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
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskCertificadoDigital = New SUControls.SUMask()
        Me.mskSenha = New SUControls.SUMask()
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtnmOutorgado = New SUControls.SUMask()
        Me.mskDtInicioValidadeProcuracao = New SUControls.SUMask()
        Me.mskDtFimValidadeProcuracao = New SUControls.SUMask()
        Me.cboTipoInscricaoOutorgado = New SUControls.SUComboBox()
        Me.lblTipoIncricaoOutorgado = New SUControls.SULabel()
        Me.msknrInscricaoOutorgado = New SUControls.SUMask()
        CType(Me.mskCertificadoDigital, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSenha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmOutorgado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtInicioValidadeProcuracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFimValidadeProcuracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrInscricaoOutorgado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskCertificadoDigital
        '
        Me.mskCertificadoDigital.Caption = "Certificado Digital:"
        Me.mskCertificadoDigital.ConsiderNullAsZero = False
        Me.mskCertificadoDigital.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCertificadoDigital.HelpButton = True
        Me.mskCertificadoDigital.KeyPreview = True
        Me.mskCertificadoDigital.Location = New System.Drawing.Point(88, 45)
        Me.mskCertificadoDigital.MaxLength = 32767
        Me.mskCertificadoDigital.Name = "mskCertificadoDigital"
        Me.mskCertificadoDigital.Size = New System.Drawing.Size(697, 20)
        Me.mskCertificadoDigital.TabIndex = 0
        Me.mskCertificadoDigital.Version = SUControls.SUMaskButton.ELLIPSIS
        '
        'mskSenha
        '
        Me.mskSenha.Caption = "Senha:"
        Me.mskSenha.ConsiderNullAsZero = False
        Me.mskSenha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSenha.KeyPreview = True
        Me.mskSenha.Location = New System.Drawing.Point(140, 72)
        Me.mskSenha.MaxLength = 32767
        Me.mskSenha.Name = "mskSenha"
        Me.mskSenha.PasswordChar = "*"
        Me.mskSenha.Size = New System.Drawing.Size(626, 20)
        Me.mskSenha.TabIndex = 1
        '
        'cmdAchaArquivo
        '
        Me.cmdAchaArquivo.ColorDialog = Nothing
        Me.cmdAchaArquivo.DefaultExt = "*.pfx"
        Me.cmdAchaArquivo.FontDialog = Nothing
        Me.cmdAchaArquivo.FontSize = 8.0!
        Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
        Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
        Me.cmdAchaArquivo.OpenFileDialog = Nothing
        Me.cmdAchaArquivo.ParentForm = Me
        Me.cmdAchaArquivo.PrintDialog = Nothing
        Me.cmdAchaArquivo.SaveFileDialog = Nothing
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(817, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'txtnmOutorgado
        '
        Me.txtnmOutorgado.Caption = "Outorgado:"
        Me.txtnmOutorgado.ConsiderNullAsZero = False
        Me.txtnmOutorgado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmOutorgado.KeyPreview = True
        Me.txtnmOutorgado.Location = New System.Drawing.Point(120, 98)
        Me.txtnmOutorgado.MaxLength = 90
        Me.txtnmOutorgado.Name = "txtnmOutorgado"
        Me.txtnmOutorgado.Size = New System.Drawing.Size(646, 20)
        Me.txtnmOutorgado.TabIndex = 2
        '
        'mskDtInicioValidadeProcuracao
        '
        Me.mskDtInicioValidadeProcuracao.Caption = "Início de Validade da Procuração:"
        Me.mskDtInicioValidadeProcuracao.ConsiderNullAsZero = False
        Me.mskDtInicioValidadeProcuracao.DataType = SUControls.SUMaskDataType.DATE_VALUE
        Me.mskDtInicioValidadeProcuracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicioValidadeProcuracao.HelpButton = True
        Me.mskDtInicioValidadeProcuracao.KeyPreview = True
        Me.mskDtInicioValidadeProcuracao.Location = New System.Drawing.Point(12, 151)
        Me.mskDtInicioValidadeProcuracao.Mask = "DD/MM/YYYY"
        Me.mskDtInicioValidadeProcuracao.Name = "mskDtInicioValidadeProcuracao"
        Me.mskDtInicioValidadeProcuracao.Scrollbars = SUControls.SUMaskScrollbars.NONE
        Me.mskDtInicioValidadeProcuracao.Size = New System.Drawing.Size(274, 20)
        Me.mskDtInicioValidadeProcuracao.TabIndex = 5
        Me.mskDtInicioValidadeProcuracao.Version = SUControls.SUMaskButton.CALENDAR
        '
        'mskDtFimValidadeProcuracao
        '
        Me.mskDtFimValidadeProcuracao.Caption = "Fim de Validade da Procuração:"
        Me.mskDtFimValidadeProcuracao.ConsiderNullAsZero = False
        Me.mskDtFimValidadeProcuracao.DataType = SUControls.SUMaskDataType.DATE_VALUE
        Me.mskDtFimValidadeProcuracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFimValidadeProcuracao.HelpButton = True
        Me.mskDtFimValidadeProcuracao.KeyPreview = True
        Me.mskDtFimValidadeProcuracao.Location = New System.Drawing.Point(307, 151)
        Me.mskDtFimValidadeProcuracao.Mask = "DD/MM/YYYY"
        Me.mskDtFimValidadeProcuracao.Name = "mskDtFimValidadeProcuracao"
        Me.mskDtFimValidadeProcuracao.Scrollbars = SUControls.SUMaskScrollbars.NONE
        Me.mskDtFimValidadeProcuracao.Size = New System.Drawing.Size(262, 20)
        Me.mskDtFimValidadeProcuracao.TabIndex = 6
        Me.mskDtFimValidadeProcuracao.Version = SUControls.SUMaskButton.CALENDAR
        '
        'cboTipoInscricaoOutorgado
        '
        Me.cboTipoInscricaoOutorgado.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoInscricaoOutorgado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoInscricaoOutorgado.Location = New System.Drawing.Point(184, 124)
        Me.cboTipoInscricaoOutorgado.Name = "cboTipoInscricaoOutorgado"
        Me.cboTipoInscricaoOutorgado.Size = New System.Drawing.Size(83, 21)
        Me.cboTipoInscricaoOutorgado.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoInscricaoOutorgado.TabIndex = 3
        '
        'lblTipoIncricaoOutorgado
        '
        Me.lblTipoIncricaoOutorgado.AutoSize = True
        Me.lblTipoIncricaoOutorgado.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoIncricaoOutorgado.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTipoIncricaoOutorgado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoIncricaoOutorgado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoIncricaoOutorgado.Location = New System.Drawing.Point(22, 128)
        Me.lblTipoIncricaoOutorgado.Name = "lblTipoIncricaoOutorgado"
        Me.lblTipoIncricaoOutorgado.Size = New System.Drawing.Size(160, 13)
        Me.lblTipoIncricaoOutorgado.TabIndex = 18
        Me.lblTipoIncricaoOutorgado.Text = "Tipo de Inscrição do Outorgado:"
        Me.lblTipoIncricaoOutorgado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'msknrInscricaoOutorgado
        '
        Me.msknrInscricaoOutorgado.Alignment = SUControls.SUMaskAlignment.RIGHT
        Me.msknrInscricaoOutorgado.Caption = "Inscrição do Outorgado:"
        Me.msknrInscricaoOutorgado.ConsiderNullAsZero = False
        Me.msknrInscricaoOutorgado.DataType = SUControls.SUMaskDataType.NUMERIC_VALUE
        Me.msknrInscricaoOutorgado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrInscricaoOutorgado.KeyPreview = True
        Me.msknrInscricaoOutorgado.Location = New System.Drawing.Point(343, 125)
        Me.msknrInscricaoOutorgado.Mask = "0"
        Me.msknrInscricaoOutorgado.Name = "msknrInscricaoOutorgado"
        Me.msknrInscricaoOutorgado.Scrollbars = SUControls.SUMaskScrollbars.NONE
        Me.msknrInscricaoOutorgado.Size = New System.Drawing.Size(248, 20)
        Me.msknrInscricaoOutorgado.TabIndex = 4
        '
        'frmeSocialCertificadoDigital
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(817, 193)
        Me.Controls.Add(Me.msknrInscricaoOutorgado)
        Me.Controls.Add(Me.cboTipoInscricaoOutorgado)
        Me.Controls.Add(Me.lblTipoIncricaoOutorgado)
        Me.Controls.Add(Me.mskDtFimValidadeProcuracao)
        Me.Controls.Add(Me.mskDtInicioValidadeProcuracao)
        Me.Controls.Add(Me.txtnmOutorgado)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskCertificadoDigital)
        Me.Controls.Add(Me.mskSenha)
        Me.HelpContextID = 945000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(247, 289)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmeSocialCertificadoDigital"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Certificado Digital"
        CType(Me.mskCertificadoDigital, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSenha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmOutorgado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtInicioValidadeProcuracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFimValidadeProcuracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrInscricaoOutorgado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskCertificadoDigital As SUControls.SUMask
    Public WithEvents mskSenha As SUControls.SUMask
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtnmOutorgado As SUControls.SUMask
    Public WithEvents mskDtFimValidadeProcuracao As SUControls.SUMask
    Public WithEvents mskDtInicioValidadeProcuracao As SUControls.SUMask
    Public WithEvents cboTipoInscricaoOutorgado As SUControls.SUComboBox
    Public WithEvents lblTipoIncricaoOutorgado As SUControls.SULabel
    Public WithEvents msknrInscricaoOutorgado As SUControls.SUMask
End Class
