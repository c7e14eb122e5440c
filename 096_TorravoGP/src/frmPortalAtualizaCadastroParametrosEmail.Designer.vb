<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPortalAtualizaCadastroParametrosEmail
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ' Note: Este procedimento é exigido pelo Microsoft Windows Form Designer
        ' Pode ser modificado usando o Windows Form Designer.  
        ' Não o modifique usando o editor de códigos.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPortalAtualizaCadastroParametrosEmail))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.frmReprovado = New SUControls.SUFrame()
        Me.mskMensagemReprovado = New SUControls.SUMask()
        Me.mskTituloReprovado = New SUControls.SUMask()
        Me.lblReprovado = New SUControls.SULabel()
        Me.frmAprovado = New SUControls.SUFrame()
        Me.mskTituloAprovado = New SUControls.SUMask()
        Me.mskMensagemAprovado = New SUControls.SUMask()
        Me.lblAprovado = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.frmReprovado.SuspendLayout()
        CType(Me.mskMensagemReprovado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskTituloReprovado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmAprovado.SuspendLayout()
        CType(Me.mskTituloAprovado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMensagemAprovado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'frmReprovado
        '
        Me.frmReprovado.BackColor = System.Drawing.SystemColors.Control
        Me.frmReprovado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmReprovado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmReprovado.Location = New System.Drawing.Point(8, 297)
        Me.frmReprovado.Name = "frmReprovado"
        Me.frmReprovado.Size = New System.Drawing.Size(784, 267)
        Me.frmReprovado.TabIndex = 3
        Me.frmReprovado.Text = "Reprovado"
        '
        'mskMensagemReprovado
        '
        Me.mskMensagemReprovado.ConsiderNullAsZero = False
        Me.mskMensagemReprovado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMensagemReprovado.Location = New System.Drawing.Point(16, 80)
        Me.mskMensagemReprovado.MaxLength = 1000
        Me.mskMensagemReprovado.MultiLine = True
        Me.mskMensagemReprovado.Name = "mskMensagemReprovado"
        Me.mskMensagemReprovado.Size = New System.Drawing.Size(753, 164)
        Me.mskMensagemReprovado.TabIndex = 4
        Me.mskMensagemReprovado.Text = ""
        '
        'mskTituloReprovado
        '
        Me.mskTituloReprovado.Caption = "Titulo:"
        Me.mskTituloReprovado.ConsiderNullAsZero = False
        Me.mskTituloReprovado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTituloReprovado.Location = New System.Drawing.Point(13, 32)
        Me.mskTituloReprovado.MaxLength = 100
        Me.mskTituloReprovado.Name = "mskTituloReprovado"
        Me.mskTituloReprovado.Size = New System.Drawing.Size(748, 19)
        Me.mskTituloReprovado.TabIndex = 3
        Me.mskTituloReprovado.Text = ""
        '
        'lblReprovado
        '
        Me.lblReprovado.AutoSize = False
        Me.lblReprovado.BackColor = System.Drawing.SystemColors.Control
        Me.lblReprovado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReprovado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReprovado.Location = New System.Drawing.Point(16, 64)
        Me.lblReprovado.Name = "lblReprovado"
        Me.lblReprovado.Size = New System.Drawing.Size(73, 17)
        Me.lblReprovado.TabIndex = 8
        Me.lblReprovado.Text = "Descrição:"
        '
        'frmAprovado
        '
        Me.frmAprovado.BackColor = System.Drawing.SystemColors.Control
        Me.frmAprovado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmAprovado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmAprovado.Location = New System.Drawing.Point(8, 39)
        Me.frmAprovado.Name = "frmAprovado"
        Me.frmAprovado.Size = New System.Drawing.Size(784, 250)
        Me.frmAprovado.TabIndex = 1
        Me.frmAprovado.Text = "Aprovado"
        '
        'mskTituloAprovado
        '
        Me.mskTituloAprovado.Caption = "Titulo:"
        Me.mskTituloAprovado.ConsiderNullAsZero = False
        Me.mskTituloAprovado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTituloAprovado.Location = New System.Drawing.Point(11, 24)
        Me.mskTituloAprovado.MaxLength = 100
        Me.mskTituloAprovado.Name = "mskTituloAprovado"
        Me.mskTituloAprovado.Size = New System.Drawing.Size(746, 19)
        Me.mskTituloAprovado.TabIndex = 1
        Me.mskTituloAprovado.Text = ""
        '
        'mskMensagemAprovado
        '
        Me.mskMensagemAprovado.ConsiderNullAsZero = False
        Me.mskMensagemAprovado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMensagemAprovado.Location = New System.Drawing.Point(16, 72)
        Me.mskMensagemAprovado.MaxLength = 1000
        Me.mskMensagemAprovado.MultiLine = True
        Me.mskMensagemAprovado.Name = "mskMensagemAprovado"
        Me.mskMensagemAprovado.Size = New System.Drawing.Size(753, 164)
        Me.mskMensagemAprovado.TabIndex = 2
        Me.mskMensagemAprovado.Text = ""
        '
        'lblAprovado
        '
        Me.lblAprovado.AutoSize = False
        Me.lblAprovado.BackColor = System.Drawing.SystemColors.Control
        Me.lblAprovado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAprovado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAprovado.Location = New System.Drawing.Point(16, 55)
        Me.lblAprovado.Name = "lblAprovado"
        Me.lblAprovado.Size = New System.Drawing.Size(73, 17)
        Me.lblAprovado.TabIndex = 6
        Me.lblAprovado.Text = "Descrição:"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(799, 39)
        Me.sbbButtonBar.TabIndex = 0
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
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
        'frmPortalAtualizaCadastroParametrosEmail
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(799, 576)
        Me.HelpContextID = 308
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(194, 192)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmPortalAtualizaCadastroParametrosEmail"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Parâmetros de Email da Atualização Cadastral"
        Me.Controls.Add(Me.frmReprovado)
        Me.frmReprovado.Controls.Add(Me.mskMensagemReprovado)
        Me.frmReprovado.Controls.Add(Me.mskTituloReprovado)
        Me.frmReprovado.Controls.Add(Me.lblReprovado)
        Me.Controls.Add(Me.frmAprovado)
        Me.frmAprovado.Controls.Add(Me.mskTituloAprovado)
        Me.frmAprovado.Controls.Add(Me.mskMensagemAprovado)
        Me.frmAprovado.Controls.Add(Me.lblAprovado)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.frmReprovado.ResumeLayout(False)
        CType(Me.mskMensagemReprovado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskTituloReprovado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmAprovado.ResumeLayout(False)
        CType(Me.mskTituloAprovado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMensagemAprovado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents frmReprovado As SUControls.SUFrame
    Public WithEvents mskMensagemReprovado As SUControls.SUMask
    Public WithEvents mskTituloReprovado As SUControls.SUMask
    Public WithEvents lblReprovado As SUControls.SULabel
    Public WithEvents frmAprovado As SUControls.SUFrame
    Public WithEvents mskTituloAprovado As SUControls.SUMask
    Public WithEvents mskMensagemAprovado As SUControls.SUMask
    Public WithEvents lblAprovado As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
