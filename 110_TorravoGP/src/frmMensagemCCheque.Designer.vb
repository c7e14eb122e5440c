<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMensagemCCheque
    Inherits frmBase
    Friend WithEvents txtdsMensagem As SUControls.SUMask
    Friend WithEvents mskcdTexto As SUControls.SUMask
    Friend WithEvents mskDtValidade As SUControls.SUMask
    Friend WithEvents mskTpCalculo As SUControls.SUMask
    Friend WithEvents mskSqContrato As SUControls.SUMask
    Friend WithEvents txtNmFuncionario As SUControls.SUMask
    Friend WithEvents txtCdMatricula As SUControls.SUMask
    Friend WithEvents sbbButtonBar As SUControls.SUButtonBar

    'Inicializar componentes
    'OBSERVAÇÃO: o procedimento a seguir requer a instalação do Windows Forms Designer
    'Pode ser modificado usando o designer. Não o modifique com editor de códigos.
#Region "InitializeComponents"
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
#End Region

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
#Region "Windows Form Designer generated code"
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMensagemCCheque))
        Dim SubButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SubButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SubButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.txtdsMensagem = New SUControls.SUMask()
        Me.mskcdTexto = New SUControls.SUMask()
        Me.mskDtValidade = New SUControls.SUMask()
        Me.mskTpCalculo = New SUControls.SUMask()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.txtdsMensagem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTexto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtValidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskTpCalculo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtdsMensagem
        '
        Me.txtdsMensagem.Caption = "Mensagem:"
        Me.txtdsMensagem.ConsiderNullAsZero = False
        Me.txtdsMensagem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsMensagem.KeyPreview = True
        Me.txtdsMensagem.Location = New System.Drawing.Point(116, 91)
        Me.txtdsMensagem.MaxLength = 500
        Me.txtdsMensagem.MultiLine = True
        Me.txtdsMensagem.Name = "txtdsMensagem"
        Me.txtdsMensagem.Size = New System.Drawing.Size(432, 47)
        Me.txtdsMensagem.TabIndex = 3
        '
        'mskcdTexto
        '
        Me.mskcdTexto.Alignment = SUControls.SUMaskAlignment.Direita
        Me.mskcdTexto.Caption = "Código do Texto Legal:"
        Me.mskcdTexto.ConsiderNullAsZero = False
        Me.mskcdTexto.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdTexto.DescriptionLength = 30
        Me.mskcdTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTexto.HelpButton = True
        Me.mskcdTexto.KeyPreview = True
        Me.mskcdTexto.Location = New System.Drawing.Point(59, 143)
        Me.mskcdTexto.Mask = "##"
        Me.mskcdTexto.Name = "mskcdTexto"
        Me.mskcdTexto.Scrollbars = SUControls.SUMaskScrollbars.Ambos
        Me.mskcdTexto.Size = New System.Drawing.Size(516, 20)
        Me.mskcdTexto.TabIndex = 4
        '
        'mskDtValidade
        '
        Me.mskDtValidade.Caption = "Data de Validade da Mensagem:"
        Me.mskDtValidade.ConsiderNullAsZero = False
        Me.mskDtValidade.DataType = SUControls.SUMaskDataType.MesAno
        Me.mskDtValidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtValidade.KeyPreview = True
        Me.mskDtValidade.Location = New System.Drawing.Point(15, 167)
        Me.mskDtValidade.Mask = "MM/YYYY"
        Me.mskDtValidade.Name = "mskDtValidade"
        Me.mskDtValidade.Scrollbars = SUControls.SUMaskScrollbars.Ambos
        Me.mskDtValidade.Size = New System.Drawing.Size(227, 20)
        Me.mskDtValidade.TabIndex = 5
        '
        'mskTpCalculo
        '
        Me.mskTpCalculo.Alignment = SUControls.SUMaskAlignment.Direita
        Me.mskTpCalculo.Caption = "Tipo de Cálculo para a Mensagem:"
        Me.mskTpCalculo.ConsiderNullAsZero = False
        Me.mskTpCalculo.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskTpCalculo.DescriptionLength = 30
        Me.mskTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTpCalculo.HelpButton = True
        Me.mskTpCalculo.KeyPreview = True
        Me.mskTpCalculo.Location = New System.Drawing.Point(3, 191)
        Me.mskTpCalculo.Mask = "##"
        Me.mskTpCalculo.Name = "mskTpCalculo"
        Me.mskTpCalculo.Scrollbars = SUControls.SUMaskScrollbars.Ambos
        Me.mskTpCalculo.Size = New System.Drawing.Size(572, 20)
        Me.mskTpCalculo.TabIndex = 6
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.Direita
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(286, 67)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Ambos
        Me.mskSqContrato.Size = New System.Drawing.Size(78, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(132, 42)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.Direita
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(124, 67)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SubButtonBarButton1.AccessKey = "G"
        SubButtonBarButton1.Default = True
        SubButtonBarButton1.Enabled = False
        SubButtonBarButton1.Text = "Grava"
        SubButtonBarButton2.AccessKey = "E"
        SubButtonBarButton2.CausesValidation = False
        SubButtonBarButton2.Default = True
        SubButtonBarButton2.Enabled = False
        SubButtonBarButton2.Text = "Exclui"
        SubButtonBarButton3.AccessKey = "L"
        SubButtonBarButton3.CausesValidation = False
        SubButtonBarButton3.Default = True
        SubButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SubButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SubButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SubButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(639, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'frmMensagemCCheque
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(639, 224)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtdsMensagem)
        Me.Controls.Add(Me.mskcdTexto)
        Me.Controls.Add(Me.mskDtValidade)
        Me.Controls.Add(Me.mskTpCalculo)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.HelpContextID = 497000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(154, 357)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMensagemCCheque"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosU"
        Me.Text = "Mensagem no Contracheque"
        CType(Me.txtdsMensagem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTexto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtValidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskTpCalculo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
