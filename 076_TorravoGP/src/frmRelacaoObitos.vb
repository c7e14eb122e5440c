''' <summary>
''' A Windows form that passes its load, button-bar and path-field events to a clrRelacaoObitos
''' controller, which carries the behaviour; the form itself only wires controls and forwards
''' events.
''' </summary>
Public Class frmRelacaoObitos
    Implements SULibrary.ISUFormControlado(Of clrRelacaoObitos)

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

#Region "Variáveis Para Indicação do Controlador"
    Private glfControlador As clrRelacaoObitos
    Public ReadOnly Property Controlador() As clrRelacaoObitos Implements SULibrary.ISUFormControlado(Of clrRelacaoObitos).Controlador
        Get
            ' The controller is created on first access, so whichever event reaches it first
            ' builds it, and later events reuse the same instance.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

#End Region

#Region "clrRelacaoObitos - Associações"
    Public Function CriaAssociaControlador() As clrRelacaoObitos Implements ISUFormControlado(Of clrRelacaoObitos).CriaAssociaControlador
        ' Hands over the form along with its button bar and path text box so the controller can
        ' act on these controls directly.
        Return New clrRelacaoObitos(Me) With {.sbbButtonBar = Me.sbbButtonBar,
                                              .txtdsCaminho = Me.txtdsCaminho}
    End Function

#End Region

#Region "Métodos Repassados Para o Controlador"
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub txtdsCaminho_ButtonClick() Handles txtdsCaminho.ButtonClick
        Controlador.txtdsCaminho_ButtonClick()
    End Sub

    Private Sub txtdsCaminho_Leave() Handles txtdsCaminho.Leave
        Controlador.txtdsCaminho_Leave()
    End Sub

#End Region

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
End Class
