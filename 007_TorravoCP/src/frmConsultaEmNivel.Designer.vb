<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaEmNivel
    Inherits SUControls.SUForm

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

    Public WithEvents mskProcura As SUControls.SUMask
    Public WithEvents trvPrincipal As SUControls.SUTreeView

    Private components As System.ComponentModel.IContainer

    
    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.mskProcura = New SUControls.SUMask()
        Me.trvPrincipal = New SUControls.SUTreeView()
        CType(Me.mskProcura, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskProcura
        '
        Me.mskProcura.Caption = "Procurar:"
        Me.mskProcura.ConsiderNullAsZero = False
        Me.mskProcura.DisableCaptionDescription = False
        Me.mskProcura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskProcura.Location = New System.Drawing.Point(12, 6)
        Me.mskProcura.MaxLength = 50
        Me.mskProcura.Name = "mskProcura"
        Me.mskProcura.Size = New System.Drawing.Size(627, 19)
        Me.mskProcura.TabIndex = 1
        Me.mskProcura.Text = ""
        '
        'trvPrincipal
        '
        Me.trvPrincipal.CheckBoxes = False
        Me.trvPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trvPrincipal.FullRowSelect = True
        Me.trvPrincipal.HideSelection = False
        Me.trvPrincipal.Indentation = 37.7929!
        Me.trvPrincipal.LabelEdit = VBLibrary.MSComctlLib.LabelEditConstants.tvwManual
        Me.trvPrincipal.LineStyle = VBLibrary.MSComctlLib.TreeLineStyleConstants.tvwRootLines
        Me.trvPrincipal.Location = New System.Drawing.Point(1, 30)
        Me.trvPrincipal.Name = "trvPrincipal"
        Me.trvPrincipal.SingleSel = True
        Me.trvPrincipal.Size = New System.Drawing.Size(741, 513)
        Me.trvPrincipal.Style = VBLibrary.MSComctlLib.TreeStyleConstants.tvwTreelinesPlusMinusPictureText
        Me.trvPrincipal.TabIndex = 0
        '
        'frmConsultaEmNivel
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(743, 543)
        Me.Location = New System.Drawing.Point(194, 86)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmConsultaEmNivel"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Origem da Informação"
        Me.Controls.Add(Me.mskProcura)
        Me.Controls.Add(Me.trvPrincipal)
        CType(Me.mskProcura, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
