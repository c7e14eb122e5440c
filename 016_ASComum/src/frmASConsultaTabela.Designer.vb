<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmASConsultaTabela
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
        Me.asGridPaginada = New Torravo.[AS].asGridPaginada()
        CType(Me.asGridPaginada, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'asGridPaginada
        '
        Me.asGridPaginada.AutoRedraw = True
        Me.asGridPaginada.BackColor = System.Drawing.SystemColors.Control
        Me.asGridPaginada.CadastraNovoTooltip = ""
        Me.asGridPaginada.CorMascara = System.Drawing.Color.Empty
        Me.asGridPaginada.ExibeCadastraNovo = False
        Me.asGridPaginada.ExibeConsultaEstendida = True
        Me.asGridPaginada.ExibeFiltro = False
        Me.asGridPaginada.ExibeFiltroAoIniciar = True
        Me.asGridPaginada.ExibeNavegacao = False
        Me.asGridPaginada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.asGridPaginada.KeyPreview = True
        Me.asGridPaginada.Location = New System.Drawing.Point(0, 0)
        Me.asGridPaginada.Name = "asGridPaginada"
        Me.asGridPaginada.Size = New System.Drawing.Size(449, 209)
        Me.asGridPaginada.TabIndex = 0
        Me.asGridPaginada.TrueGridAoSair = SUControls.SUGridSelectionExitMode.Linha
        Me.asGridPaginada.TrueGridEditable = False
        '
        'frmASConsultaTabela
        '
        Me.ClientSize = New System.Drawing.Size(449, 208)
        Me.Controls.Add(Me.asGridPaginada)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(100, 200)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmASConsultaTabela"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Consulta"
        CType(Me.asGridPaginada, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents asGridPaginada As Torravo.[AS].asGridPaginada
End Class
