<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReciboPensaoAlimenticia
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

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.Label3 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Me.Label3_000})
        Me.ObjectIsInitializing = False
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReciboPensaoAlimenticia))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboTipoCalculo = New SUControls.SUComboBox()
        Me.mskDtBase = New SUControls.SUMask()
        Me.mskCdTexto = New SUControls.SUMask()
        Me.mskDtEmissao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label1 = New SUControls.SULabel()
        Me.lblTexto = New SUControls.SULabel()
        Me.Label3_000 = New SUControls.SULabel()
        CType(Me.mskDtBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdTexto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtEmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.Location = New System.Drawing.Point(132, 91)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(175, 21)
        Me.cboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoCalculo.TabIndex = 1
        '
        'mskDtBase
        '
        Me.mskDtBase.Caption = "Data de Referência:"
        Me.mskDtBase.ConsiderNullAsZero = False
        Me.mskDtBase.DataType = SUControls.SUMaskDataType.orDate
        Me.mskDtBase.Enabled = False
        Me.mskDtBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtBase.KeyPreview = True
        Me.mskDtBase.Location = New System.Drawing.Point(28, 57)
        Me.mskDtBase.Mask = "MM/YYYY"
        Me.mskDtBase.Name = "mskDtBase"
        Me.mskDtBase.Scrollbars = SUControls.SUMaskScrollbars.orNone
        Me.mskDtBase.Size = New System.Drawing.Size(157, 20)
        Me.mskDtBase.TabIndex = 0
        '
        'mskCdTexto
        '
        Me.mskCdTexto.Alignment = SUControls.SUMaskAlignment.Center
        Me.mskCdTexto.Caption = "Texto:"
        Me.mskCdTexto.ConsiderNullAsZero = False
        Me.mskCdTexto.DataType = SUControls.SUMaskDataType.orNumber
        Me.mskCdTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTexto.HelpButton = True
        Me.mskCdTexto.KeyPreview = True
        Me.mskCdTexto.Location = New System.Drawing.Point(92, 157)
        Me.mskCdTexto.Mask = "#0"
        Me.mskCdTexto.Name = "mskCdTexto"
        Me.mskCdTexto.Scrollbars = SUControls.SUMaskScrollbars.orNone
        Me.mskCdTexto.Size = New System.Drawing.Size(84, 20)
        Me.mskCdTexto.TabIndex = 3
        '
        'mskDtEmissao
        '
        Me.mskDtEmissao.ConsiderNullAsZero = False
        Me.mskDtEmissao.DataType = SUControls.SUMaskDataType.orDate
        Me.mskDtEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtEmissao.KeyPreview = True
        Me.mskDtEmissao.Location = New System.Drawing.Point(132, 128)
        Me.mskDtEmissao.Mask = "DD/MM/YYYY"
        Me.mskDtEmissao.Name = "mskDtEmissao"
        Me.mskDtEmissao.Scrollbars = SUControls.SUMaskScrollbars.orNone
        Me.mskDtEmissao.Size = New System.Drawing.Size(67, 20)
        Me.mskDtEmissao.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton5.AccessKey = "S"
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Seleciona"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(405, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(36, 99)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Tipo de Cálculo:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTexto
        '
        Me.lblTexto.BackColor = System.Drawing.SystemColors.Control
        Me.lblTexto.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTexto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTexto.Location = New System.Drawing.Point(182, 166)
        Me.lblTexto.Name = "lblTexto"
        Me.lblTexto.Size = New System.Drawing.Size(212, 21)
        Me.lblTexto.TabIndex = 6
        '
        'Label3_000
        '
        Me.Label3_000.AutoSize = True
        Me.Label3_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_000.Location = New System.Drawing.Point(40, 135)
        Me.Label3_000.Name = "Label3_000"
        Me.Label3_000.Size = New System.Drawing.Size(90, 13)
        Me.Label3_000.TabIndex = 7
        Me.Label3_000.Text = "Data da Emissão:"
        Me.Label3_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmReciboPensaoAlimenticia
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbBSFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(405, 189)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboTipoCalculo)
        Me.Controls.Add(Me.mskDtBase)
        Me.Controls.Add(Me.mskCdTexto)
        Me.Controls.Add(Me.mskDtEmissao)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblTexto)
        Me.Controls.Add(Me.Label3_000)
        Me.HelpContextID = 459000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(342, 544)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmReciboPensaoAlimenticia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Recibo de Pensão Alimentícia"
        CType(Me.mskDtBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdTexto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtEmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cboTipoCalculo As SUControls.SUComboBox
    Public WithEvents mskDtBase As SUControls.SUMask
    Public WithEvents mskCdTexto As SUControls.SUMask
    Public WithEvents mskDtEmissao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lblTexto As SUControls.SULabel
    Public WithEvents Label3_000 As SUControls.SULabel
End Class
