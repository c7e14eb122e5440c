' Routes this report form's events to a clrRelatorioConferencia controller that owns all
' behaviour. It is created once, on first use of Controlador, and gets the form plus the
' sbbButtonBar, mskDtDe and mskdtAte controls. Only Imprime, OutrosEventos and Load are forwarded
' here.
Partial Public Class frmRelatorioConferencia
    Implements SULibrary.ISUFormControlado(Of clrRelatorioConferencia)

    Private glfControlador As clrRelatorioConferencia
    '------------------------------------------------------------------------
    'glfControlador
    'Instância da classe de controle do form
    '------------------------------------------------------------------------
    Public ReadOnly Property Controlador() As clrRelatorioConferencia _
        Implements SULibrary.ISUFormControlado(Of clrRelatorioConferencia).Controlador
        Get
            ' Lazy creation means the first handler to run builds the controller; later calls
            ' reuse it.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    '------------------------------------------------------------------------
    'CriaAssociaControlador ()
    'Criação da classe de controle e ligação com o form
    '------------------------------------------------------------------------
    Public Function CriaAssociaControlador() As clrRelatorioConferencia _
        Implements SULibrary.ISUFormControlado(Of clrRelatorioConferencia).CriaAssociaControlador
        ' The initializer runs after the constructor, so the date fields are not yet set while the
        ' constructor runs.
        Return New clrRelatorioConferencia(Me) With _
               {
                .sbbButtonBar = Me.sbbButtonBar,
                .mskDtDe = Me.mskDtDe,
                .mskdtAte = Me.mskdtAte
               }
    End Function


    '############################### TRATAMENTOS DE EVENTOS DE OBJETOS DO FORM #############################################################

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    ''' <summary>
    ''' Passes the event name through untouched for the controller to interpret.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    '############################### TRATAMENTOS DE EVENTOS DE FORM #############################################################

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

End Class
