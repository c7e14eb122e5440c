<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArgumentosContrato
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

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
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.AVISO = New SUControls.SULabel()
        Me.spnAnoContrato = New VBLibrary.VB6UpDown()
        Me.mskDtAnoContrato = New SUControls.SUMask()
        Me.txtNrContrato = New SUControls.SUMask()
        Me.mskcdTipoContratacao = New SUControls.SUMask()
        Me.mskCdCredor = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnAnoContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAnoContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoContratacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCredor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "C"
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Consulta"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(614, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'AVISO
        '
        Me.AVISO.BackColor = System.Drawing.SystemColors.Control
        Me.AVISO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AVISO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AVISO.Location = New System.Drawing.Point(182, 129)
        Me.AVISO.Name = "AVISO"
        Me.AVISO.Size = New System.Drawing.Size(369, 29)
        Me.AVISO.TabIndex = 7
        Me.AVISO.Text = "NÃO ADICIONAR FRAMES OU PANELS A TELA, ELES DÃO PROBLEMA EM TELAS CHAMADAS COM vb" & _
    "Modal"
        Me.AVISO.Visible = False
        '
        'spnAnoContrato
        '
        Me.spnAnoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnAnoContrato.Location = New System.Drawing.Point(162, 101)
        Me.spnAnoContrato.Name = "spnAnoContrato"
        Me.spnAnoContrato.Size = New System.Drawing.Size(17, 19)
        Me.spnAnoContrato.TabIndex = 138
        Me.spnAnoContrato.TabStop = False
        '
        'mskDtAnoContrato
        '
        Me.mskDtAnoContrato.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskDtAnoContrato.Caption = "Ano do Contrato:"
        Me.mskDtAnoContrato.ConsiderNullAsZero = False
        Me.mskDtAnoContrato.DataType = SUControls.SUMaskDataType.dmtNumber
        Me.mskDtAnoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAnoContrato.KeyPreview = True
        Me.mskDtAnoContrato.Location = New System.Drawing.Point(31, 100)
        Me.mskDtAnoContrato.Mask = "####"
        Me.mskDtAnoContrato.Name = "mskDtAnoContrato"
        Me.mskDtAnoContrato.Scrollbars = SUControls.SUMaskScrollbars.smsAutomatic
        Me.mskDtAnoContrato.Size = New System.Drawing.Size(125, 20)
        Me.mskDtAnoContrato.TabIndex = 139
        '
        'txtNrContrato
        '
        Me.txtNrContrato.Caption = "Nº Contrato:"
        Me.txtNrContrato.ConsiderNullAsZero = False
        Me.txtNrContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrContrato.KeyPreview = True
        Me.txtNrContrato.Location = New System.Drawing.Point(185, 100)
        Me.txtNrContrato.MaxLength = 16
        Me.txtNrContrato.Name = "txtNrContrato"
        Me.txtNrContrato.Size = New System.Drawing.Size(196, 20)
        Me.txtNrContrato.StringCase = SUControls.SUMaskStringCase.smcUpperCase
        Me.txtNrContrato.TabIndex = 140
        '
        'mskcdTipoContratacao
        '
        Me.mskcdTipoContratacao.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskcdTipoContratacao.Caption = "Tipo da Contratação:"
        Me.mskcdTipoContratacao.ConsiderNullAsZero = False
        Me.mskcdTipoContratacao.DataType = SUControls.SUMaskDataType.dmtNumber
        Me.mskcdTipoContratacao.DescriptionLength = 31
        Me.mskcdTipoContratacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoContratacao.HelpButton = True
        Me.mskcdTipoContratacao.KeyPreview = True
        Me.mskcdTipoContratacao.Location = New System.Drawing.Point(11, 71)
        Me.mskcdTipoContratacao.Mask = "####"
        Me.mskcdTipoContratacao.Name = "mskcdTipoContratacao"
        Me.mskcdTipoContratacao.Scrollbars = SUControls.SUMaskScrollbars.smsAutomatic
        Me.mskcdTipoContratacao.Size = New System.Drawing.Size(535, 22)
        Me.mskcdTipoContratacao.TabIndex = 141
        '
        'mskCdCredor
        '
        Me.mskCdCredor.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskCdCredor.Caption = "Credor:"
        Me.mskCdCredor.ConsiderNullAsZero = False
        Me.mskCdCredor.DataType = SUControls.SUMaskDataType.dmtNumber
        Me.mskCdCredor.DescriptionLength = 30
        Me.mskCdCredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCredor.HelpButton = True
        Me.mskCdCredor.KeyPreview = True
        Me.mskCdCredor.Location = New System.Drawing.Point(75, 45)
        Me.mskCdCredor.Mask = "#####"
        Me.mskCdCredor.Name = "mskCdCredor"
        Me.mskCdCredor.Scrollbars = SUControls.SUMaskScrollbars.smsAutomatic
        Me.mskCdCredor.Size = New System.Drawing.Size(472, 20)
        Me.mskCdCredor.TabIndex = 142
        '
        'frmArgumentosContrato
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(614, 167)
        Me.Controls.Add(Me.mskCdCredor)
        Me.Controls.Add(Me.mskcdTipoContratacao)
        Me.Controls.Add(Me.txtNrContrato)
        Me.Controls.Add(Me.mskDtAnoContrato)
        Me.Controls.Add(Me.spnAnoContrato)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.AVISO)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(106, 97)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmArgumentosContrato"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Argumentos de Pesquisa"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnAnoContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAnoContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoContratacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCredor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents AVISO As SUControls.SULabel
    Public WithEvents spnAnoContrato As VBLibrary.VB6UpDown
    Public WithEvents mskDtAnoContrato As SUControls.SUMask
    Public WithEvents txtNrContrato As SUControls.SUMask
    Public WithEvents mskcdTipoContratacao As SUControls.SUMask
    Public WithEvents mskCdCredor As SUControls.SUMask
End Class
