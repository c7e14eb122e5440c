<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSeleciona
#Region "Métodos Construtores do Form"
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrSeleciona)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        'Esta chamada é requerida pelo Windows Form Designer.
        InitializeComponents()
        'Add qualquer inicialização após a chamada InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form substitui Dispose para limpar a lista de monitoração de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

#Region "Variáveis do Form"
    'Variável necessária ao Windows Form Designer.
    Private components As System.ComponentModel.IContainer
    Private glfControlador As clrSeleciona
#End Region

End Class
