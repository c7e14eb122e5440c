<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFichaFinanceiraMemoriaCalculo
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
    Public LabelPessoa As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public LabelMatricula As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFichaFinanceiraMemoriaCalculo))
        Me.ocxMemoriaCalculo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.ocxMemoriaCalculo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ocxMemoriaCalculo
        '
        Me.ocxMemoriaCalculo.BackgroundColor = System.Drawing.SystemColors.Window
        Me.ocxMemoriaCalculo.ConsiderNullAsZero = False
        Me.ocxMemoriaCalculo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ocxMemoriaCalculo.Font = New System.Drawing.Font("Lucida Console", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxMemoriaCalculo.KeyPreview = True
        Me.ocxMemoriaCalculo.Location = New System.Drawing.Point(3, 39)
        Me.ocxMemoriaCalculo.MaxLength = 32767
        Me.ocxMemoriaCalculo.MultiLine = True
        Me.ocxMemoriaCalculo.Name = "ocxMemoriaCalculo"
        Me.ocxMemoriaCalculo.Scrollbars = SUControls.SUMaskScrollbars.muBoth
        Me.ocxMemoriaCalculo.SelectionMode = SUControls.SUMaskSelectionMode.msLine
        Me.ocxMemoriaCalculo.Size = New System.Drawing.Size(740, 284)
        Me.ocxMemoriaCalculo.TabIndex = 0
        Me.ocxMemoriaCalculo.Text = "Alíquota 1 – Completa"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Copiar para área de transferência"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(3, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(740, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmFichaFinanceiraMemoriaCalculo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(746, 326)
        Me.Controls.Add(Me.ocxMemoriaCalculo)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 1)
        Me.MaxButton = False
        Me.Name = "frmFichaFinanceiraMemoriaCalculo"
        Me.Padding = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Memória de cálculo"
        CType(Me.ocxMemoriaCalculo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents ocxMemoriaCalculo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
