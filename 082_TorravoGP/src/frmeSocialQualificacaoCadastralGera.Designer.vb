<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmeSocialQualificacaoCadastralGera
    Inherits frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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

    Public WithEvents txtNmArquivo As SUControls.SUMask
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblTotalGerado As SUControls.SULabel
    Public WithEvents lblmsgAgrupada As SUControls.SULabel

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmeSocialQualificacaoCadastralGera))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.txtNmArquivo = New SUControls.SUMask()
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblTotalGerado = New SUControls.SULabel()
        Me.lblmsgAgrupada = New SUControls.SULabel()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtNmArquivo
        '
        Me.txtNmArquivo.Caption = "Arquivo:"
        Me.txtNmArquivo.ConsiderNullAsZero = False
        Me.txtNmArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmArquivo.HelpButton = True
        Me.txtNmArquivo.Location = New System.Drawing.Point(28, 47)
        Me.txtNmArquivo.MaxLength = 256
        Me.txtNmArquivo.Name = "txtNmArquivo"
        Me.txtNmArquivo.Size = New System.Drawing.Size(388, 19)
        Me.txtNmArquivo.TabIndex = 1
        Me.txtNmArquivo.Text = ""
        '
        'cmdAchaArquivo
        '
        Me.cmdAchaArquivo.DefaultExt = "*.txt"
        Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
        Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
        Me.cmdAchaArquivo.ParentForm = CType(Me, VBLibrary.IVB6ComponentContainer)
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = "R"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = False
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.Picture = CType(resources.GetObject("sbbButtonBar_B01.Picture"), System.Drawing.Image)
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Gera"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "P"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Seleciona Pessoa"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "S"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = False
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.Picture = CType(resources.GetObject("sbbButtonBar_B03.Picture"), System.Drawing.Image)
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Seleciona"
        SUButtonBarButton3.Visible = True
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = True
        SUButtonBarButton4.Name = "sbbButtonBar_B04"
        SUButtonBarButton4.SeparatorAfter = False
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Limpa"
        SUButtonBarButton4.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(434, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'lblTotalGerado
        '
        Me.lblTotalGerado.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbCenter
        Me.lblTotalGerado.AutoSize = False
        Me.lblTotalGerado.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalGerado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalGerado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalGerado.Location = New System.Drawing.Point(224, 123)
        Me.lblTotalGerado.Name = "lblTotalGerado"
        Me.lblTotalGerado.Size = New System.Drawing.Size(81, 17)
        Me.lblTotalGerado.TabIndex = 2
        '
        'lblmsgAgrupada
        '
        Me.lblmsgAgrupada.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbCenter
        Me.lblmsgAgrupada.AutoSize = False
        Me.lblmsgAgrupada.BackColor = System.Drawing.SystemColors.Control
        Me.lblmsgAgrupada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmsgAgrupada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmsgAgrupada.Location = New System.Drawing.Point(0, 11)
        Me.lblmsgAgrupada.Name = "lblmsgAgrupada"
        Me.lblmsgAgrupada.Size = New System.Drawing.Size(481, 13)
        Me.lblmsgAgrupada.TabIndex = 3
        '
        'frmeSocialQualificacaoCadastralGera
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(434, 87)
        Me.HelpContextID = 833000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(320, 271)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmeSocialQualificacaoCadastralGera"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Gera a Qualificação Cadastral"
        Me.Controls.Add(Me.txtNmArquivo)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lblTotalGerado)
        Me.Controls.Add(Me.lblmsgAgrupada)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
