<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmeSocialQualificacaoCadastralRetorno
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

    'OBS: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmeSocialQualificacaoCadastralRetorno))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboListar = New SUControls.SUComboBox()
        Me.txtArquivoRetorno = New SUControls.SUMask()
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblListar = New SUControls.SULabel()
        Me.lblTotalGerado = New SUControls.SULabel()
        Me.lblmsgAgrupada = New SUControls.SULabel()
        CType(Me.txtArquivoRetorno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboListar
        '
        Me.cboListar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboListar.Location = New System.Drawing.Point(118, 89)
        Me.cboListar.Name = "cboListar"
        Me.cboListar.Size = New System.Drawing.Size(319, 21)
        Me.cboListar.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboListar.TabIndex = 2
        '
        'txtArquivoRetorno
        '
        Me.txtArquivoRetorno.Caption = "Arquivo:"
        Me.txtArquivoRetorno.ConsiderNullAsZero = False
        Me.txtArquivoRetorno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtArquivoRetorno.HelpButton = True
        Me.txtArquivoRetorno.KeyPreview = True
        Me.txtArquivoRetorno.Location = New System.Drawing.Point(70, 49)
        Me.txtArquivoRetorno.MaxLength = 256
        Me.txtArquivoRetorno.Name = "txtArquivoRetorno"
        Me.txtArquivoRetorno.Size = New System.Drawing.Size(388, 20)
        Me.txtArquivoRetorno.TabIndex = 1
        '
        'cmdAchaArquivo
        '
        Me.cmdAchaArquivo.ColorDialog = Nothing
        Me.cmdAchaArquivo.DefaultExt = "*.txt"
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
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Gera"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(538, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'lblListar
        '
        Me.lblListar.BackColor = System.Drawing.SystemColors.Control
        Me.lblListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblListar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblListar.Location = New System.Drawing.Point(81, 92)
        Me.lblListar.Name = "lblListar"
        Me.lblListar.Size = New System.Drawing.Size(35, 17)
        Me.lblListar.TabIndex = 5
        Me.lblListar.Text = "Listar:"
        '
        'lblTotalGerado
        '
        Me.lblTotalGerado.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalGerado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalGerado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalGerado.Location = New System.Drawing.Point(224, 123)
        Me.lblTotalGerado.Name = "lblTotalGerado"
        Me.lblTotalGerado.Size = New System.Drawing.Size(81, 17)
        Me.lblTotalGerado.TabIndex = 3
        Me.lblTotalGerado.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblmsgAgrupada
        '
        Me.lblmsgAgrupada.BackColor = System.Drawing.SystemColors.Control
        Me.lblmsgAgrupada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmsgAgrupada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmsgAgrupada.Location = New System.Drawing.Point(0, 11)
        Me.lblmsgAgrupada.Name = "lblmsgAgrupada"
        Me.lblmsgAgrupada.Size = New System.Drawing.Size(481, 13)
        Me.lblmsgAgrupada.TabIndex = 4
        Me.lblmsgAgrupada.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmeSocialQualificacaoCadastralRetorno
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(538, 131)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboListar)
        Me.Controls.Add(Me.txtArquivoRetorno)
        Me.Controls.Add(Me.lblListar)
        Me.Controls.Add(Me.lblTotalGerado)
        Me.Controls.Add(Me.lblmsgAgrupada)
        Me.HelpContextID = 834000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(271, 378)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmeSocialQualificacaoCadastralRetorno"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Retorno da Qualificação Cadastral"
        CType(Me.txtArquivoRetorno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cboListar As SUControls.SUComboBox
    Public WithEvents txtArquivoRetorno As SUControls.SUMask
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblListar As SUControls.SULabel
    Public WithEvents lblTotalGerado As SUControls.SULabel
    Public WithEvents lblmsgAgrupada As SUControls.SULabel
End Class
