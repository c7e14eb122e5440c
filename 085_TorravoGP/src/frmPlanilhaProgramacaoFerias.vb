' Routes the form's control events to one controller object that holds the screen's logic. The
' controller is built on first use and gets references to the form's input controls, so each
' handler here only forwards the call.
Imports SUControls
Imports SULibrary

Imports VBLibrary

Partial Public Class frmPlanilhaProgramacaoFerias
    Implements ISUFormControlado(Of clrPlanilhaProgramacaoFerias)
    ' Classe de negócio.

    Dim glfControlador As clrPlanilhaProgramacaoFerias
    ''' <summary>
    ''' Every handler reaches the controller through this property, so all of them share the one
    ''' instance cached in glfControlador.
    ''' </summary>
    Public ReadOnly Property Controlador As clrPlanilhaProgramacaoFerias Implements ISUFormControlado(Of clrPlanilhaProgramacaoFerias).Controlador
        Get
            ' Cria o controlador apenas se já não existir
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrPlanilhaProgramacaoFerias Implements ISUFormControlado(Of clrPlanilhaProgramacaoFerias).CriaAssociaControlador
        ' The With initializer sets these members after the constructor returns, so the
        ' constructor cannot use them; if this runs before the controls exist, the cached
        ' controller keeps empty references.
        Return New clrPlanilhaProgramacaoFerias(Me) With {
            .mskNrMinimoPeriodosVencidos = mskNrMinimoPeriodosVencidos,
            .OptFeriasDobro = OptFeriasDobro,
            .optVencido = optVencido,
            .optTodos = optTodos,
            .sbbButtonBar = sbbButtonBar,
            .mskDtRef = mskDtRef,
            .chkAssinatura = chkAssinatura,
            .chkImprimirObservacoes = chkImprimirObservacoes
            }
    End Function
    ''' <summary>
    ''' Leaving this field, like each click and button-bar event below, runs the controller method
    ''' of the same name.
    ''' </summary>
    Private Sub mskNrMinimoPeriodosVencidos_Leave() Handles mskNrMinimoPeriodosVencidos.Leave
        Controlador.mskNrMinimoPeriodosVencidos_Leave()
    End Sub

    Private Sub OptFeriasDobro_Click() Handles OptFeriasDobro.Click
        Controlador.OptFeriasDobro_Click()
    End Sub

    Private Sub optTodos_Click() Handles optTodos.Click
        Controlador.optTodos_Click()
    End Sub

    Private Sub optVencido_Click() Handles optVencido.Click
        Controlador.optVencido_Click()
    End Sub
    ''' <summary>
    ''' The event name is passed through as received.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

End Class
