<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVerbasPagamento
    Inherits frmBase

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
        Me.mskCdVerba0 = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskCdVerba1 = New SUControls.SUMask()
        Me.mskCdVerba2 = New SUControls.SUMask()
        Me.mskCdVerba3 = New SUControls.SUMask()
        Me.mskCdVerba4 = New SUControls.SUMask()
        Me.mskCdVerba5 = New SUControls.SUMask()
        Me.mskCdVerba6 = New SUControls.SUMask()
        Me.mskCdVerba7 = New SUControls.SUMask()
        Me.mskCdVerba8 = New SUControls.SUMask()
        Me.mskCdVerba9 = New SUControls.SUMask()
        CType(Me.mskCdVerba0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerba1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerba2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerba3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerba4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerba5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerba6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerba7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerba8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerba9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskCdVerba0
        '
        Me.mskCdVerba0.Alignment = SUControls.SUMaskAlignment.alLeft
        Me.mskCdVerba0.Caption = "Verba do Valor Total:"
        Me.mskCdVerba0.ConsiderNullAsZero = False
        Me.mskCdVerba0.DataType = SUControls.SUMaskDataType.lsiDECIMAL
        Me.mskCdVerba0.DescriptionLength = 24
        Me.mskCdVerba0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba0.HelpButton = True
        Me.mskCdVerba0.KeyPreview = True
        Me.mskCdVerba0.Location = New System.Drawing.Point(120, 40)
        Me.mskCdVerba0.Mask = "###0"
        Me.mskCdVerba0.Name = "mskCdVerba0"
        Me.mskCdVerba0.Size = New System.Drawing.Size(433, 20)
        Me.mskCdVerba0.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(559, 39)
        Me.sbbButtonBar.TabIndex = 0
        Me.sbbButtonBar.ToolTip1 = Me.ToolTip1
        '
        'mskCdVerba1
        '
        Me.mskCdVerba1.Alignment = SUControls.SUMaskAlignment.alLeft
        Me.mskCdVerba1.Caption = "Verba da Base de Cálculo do INSS:"
        Me.mskCdVerba1.ConsiderNullAsZero = False
        Me.mskCdVerba1.DataType = SUControls.SUMaskDataType.lsiDECIMAL
        Me.mskCdVerba1.DescriptionLength = 24
        Me.mskCdVerba1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba1.HelpButton = True
        Me.mskCdVerba1.KeyPreview = True
        Me.mskCdVerba1.Location = New System.Drawing.Point(48, 62)
        Me.mskCdVerba1.Mask = "###0"
        Me.mskCdVerba1.Name = "mskCdVerba1"
        Me.mskCdVerba1.Size = New System.Drawing.Size(505, 20)
        Me.mskCdVerba1.TabIndex = 2
        '
        'mskCdVerba2
        '
        Me.mskCdVerba2.Alignment = SUControls.SUMaskAlignment.alLeft
        Me.mskCdVerba2.Caption = "Verba da Base de Cálculo do IRRF:"
        Me.mskCdVerba2.ConsiderNullAsZero = False
        Me.mskCdVerba2.DataType = SUControls.SUMaskDataType.lsiDECIMAL
        Me.mskCdVerba2.DescriptionLength = 24
        Me.mskCdVerba2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba2.HelpButton = True
        Me.mskCdVerba2.KeyPreview = True
        Me.mskCdVerba2.Location = New System.Drawing.Point(48, 84)
        Me.mskCdVerba2.Mask = "###0"
        Me.mskCdVerba2.Name = "mskCdVerba2"
        Me.mskCdVerba2.Size = New System.Drawing.Size(505, 20)
        Me.mskCdVerba2.TabIndex = 3
        '
        'mskCdVerba3
        '
        Me.mskCdVerba3.Alignment = SUControls.SUMaskAlignment.alLeft
        Me.mskCdVerba3.Caption = "Verba do Valor Base de Outras Empresas:"
        Me.mskCdVerba3.ConsiderNullAsZero = False
        Me.mskCdVerba3.DataType = SUControls.SUMaskDataType.lsiDECIMAL
        Me.mskCdVerba3.DescriptionLength = 24
        Me.mskCdVerba3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba3.HelpButton = True
        Me.mskCdVerba3.KeyPreview = True
        Me.mskCdVerba3.Location = New System.Drawing.Point(20, 106)
        Me.mskCdVerba3.Mask = "###0"
        Me.mskCdVerba3.Name = "mskCdVerba3"
        Me.mskCdVerba3.Size = New System.Drawing.Size(533, 20)
        Me.mskCdVerba3.TabIndex = 4
        '
        'mskCdVerba4
        '
        Me.mskCdVerba4.Alignment = SUControls.SUMaskAlignment.alLeft
        Me.mskCdVerba4.Caption = "Verba de Desconto do Adiantamento:"
        Me.mskCdVerba4.ConsiderNullAsZero = False
        Me.mskCdVerba4.DataType = SUControls.SUMaskDataType.lsiDECIMAL
        Me.mskCdVerba4.DescriptionLength = 24
        Me.mskCdVerba4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba4.HelpButton = True
        Me.mskCdVerba4.KeyPreview = True
        Me.mskCdVerba4.Location = New System.Drawing.Point(40, 128)
        Me.mskCdVerba4.Mask = "###0"
        Me.mskCdVerba4.Name = "mskCdVerba4"
        Me.mskCdVerba4.Size = New System.Drawing.Size(513, 20)
        Me.mskCdVerba4.TabIndex = 5
        '
        'mskCdVerba5
        '
        Me.mskCdVerba5.Alignment = SUControls.SUMaskAlignment.alLeft
        Me.mskCdVerba5.Caption = "Verba do Valor Líquido:"
        Me.mskCdVerba5.ConsiderNullAsZero = False
        Me.mskCdVerba5.DataType = SUControls.SUMaskDataType.lsiDECIMAL
        Me.mskCdVerba5.DescriptionLength = 24
        Me.mskCdVerba5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba5.HelpButton = True
        Me.mskCdVerba5.KeyPreview = True
        Me.mskCdVerba5.Location = New System.Drawing.Point(108, 150)
        Me.mskCdVerba5.Mask = "###0"
        Me.mskCdVerba5.Name = "mskCdVerba5"
        Me.mskCdVerba5.Size = New System.Drawing.Size(445, 20)
        Me.mskCdVerba5.TabIndex = 6
        '
        'mskCdVerba6
        '
        Me.mskCdVerba6.Alignment = SUControls.SUMaskAlignment.alLeft
        Me.mskCdVerba6.Caption = "Verba do Valor de Desconto do RAT:"
        Me.mskCdVerba6.ConsiderNullAsZero = False
        Me.mskCdVerba6.DataType = SUControls.SUMaskDataType.lsiDECIMAL
        Me.mskCdVerba6.DescriptionLength = 24
        Me.mskCdVerba6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba6.HelpButton = True
        Me.mskCdVerba6.KeyPreview = True
        Me.mskCdVerba6.Location = New System.Drawing.Point(40, 172)
        Me.mskCdVerba6.Mask = "###0"
        Me.mskCdVerba6.Name = "mskCdVerba6"
        Me.mskCdVerba6.Size = New System.Drawing.Size(513, 20)
        Me.mskCdVerba6.TabIndex = 7
        '
        'mskCdVerba7
        '
        Me.mskCdVerba7.Alignment = SUControls.SUMaskAlignment.alLeft
        Me.mskCdVerba7.Caption = "Verba do Valor de Desconto da Contribuição:"
        Me.mskCdVerba7.ConsiderNullAsZero = False
        Me.mskCdVerba7.DataType = SUControls.SUMaskDataType.lsiDECIMAL
        Me.mskCdVerba7.DescriptionLength = 24
        Me.mskCdVerba7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba7.HelpButton = True
        Me.mskCdVerba7.KeyPreview = True
        Me.mskCdVerba7.Location = New System.Drawing.Point(4, 196)
        Me.mskCdVerba7.Mask = "###0"
        Me.mskCdVerba7.Name = "mskCdVerba7"
        Me.mskCdVerba7.Size = New System.Drawing.Size(549, 20)
        Me.mskCdVerba7.TabIndex = 8
        '
        'mskCdVerba8
        '
        Me.mskCdVerba8.Alignment = SUControls.SUMaskAlignment.alLeft
        Me.mskCdVerba8.Caption = "Verba do Valor de Desconto do IRRF:"
        Me.mskCdVerba8.ConsiderNullAsZero = False
        Me.mskCdVerba8.DataType = SUControls.SUMaskDataType.lsiDECIMAL
        Me.mskCdVerba8.DescriptionLength = 24
        Me.mskCdVerba8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba8.HelpButton = True
        Me.mskCdVerba8.KeyPreview = True
        Me.mskCdVerba8.Location = New System.Drawing.Point(40, 218)
        Me.mskCdVerba8.Mask = "###0"
        Me.mskCdVerba8.Name = "mskCdVerba8"
        Me.mskCdVerba8.Size = New System.Drawing.Size(513, 20)
        Me.mskCdVerba8.TabIndex = 9
        '
        'mskCdVerba9
        '
        Me.mskCdVerba9.Alignment = SUControls.SUMaskAlignment.alLeft
        Me.mskCdVerba9.Caption = "Verba do Valor do INSS da Empresa:"
        Me.mskCdVerba9.ConsiderNullAsZero = False
        Me.mskCdVerba9.DataType = SUControls.SUMaskDataType.lsiDECIMAL
        Me.mskCdVerba9.DescriptionLength = 24
        Me.mskCdVerba9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba9.HelpButton = True
        Me.mskCdVerba9.KeyPreview = True
        Me.mskCdVerba9.Location = New System.Drawing.Point(44, 240)
        Me.mskCdVerba9.Mask = "###0"
        Me.mskCdVerba9.Name = "mskCdVerba9"
        Me.mskCdVerba9.Size = New System.Drawing.Size(509, 20)
        Me.mskCdVerba9.TabIndex = 10
        '
        'frmVerbasPagamento
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(559, 264)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskCdVerba0)
        Me.Controls.Add(Me.mskCdVerba1)
        Me.Controls.Add(Me.mskCdVerba2)
        Me.Controls.Add(Me.mskCdVerba3)
        Me.Controls.Add(Me.mskCdVerba4)
        Me.Controls.Add(Me.mskCdVerba5)
        Me.Controls.Add(Me.mskCdVerba6)
        Me.Controls.Add(Me.mskCdVerba7)
        Me.Controls.Add(Me.mskCdVerba8)
        Me.Controls.Add(Me.mskCdVerba9)
        Me.HelpContextID = 619000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(209, 391)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmVerbasPagamento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas por Valor de Pagamento"
        CType(Me.mskCdVerba0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerba1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerba2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerba3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerba4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerba5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerba6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerba7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerba8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerba9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents mskCdVerba0 As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskCdVerba1 As SUControls.SUMask
    Public WithEvents mskCdVerba2 As SUControls.SUMask
    Public WithEvents mskCdVerba3 As SUControls.SUMask
    Public WithEvents mskCdVerba4 As SUControls.SUMask
    Public WithEvents mskCdVerba5 As SUControls.SUMask
    Public WithEvents mskCdVerba6 As SUControls.SUMask
    Public WithEvents mskCdVerba7 As SUControls.SUMask
    Public WithEvents mskCdVerba8 As SUControls.SUMask
    Public WithEvents mskCdVerba9 As SUControls.SUMask
End Class
