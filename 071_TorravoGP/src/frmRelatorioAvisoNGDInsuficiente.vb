' Routes all of this report form's events to a clrRelatorioAvisoNGDInsuficiente controller, so the
' form itself holds no logic. The controller is created once, on first use of Controlador, and
' gets the form plus the same sbbButtonBar, chkReemitir and mskDataEmissao control instances the
' form shows. Every handler goes through the property, so the first event to fire creates the
' controller.
Partial Public Class frmRelatorioAvisoNGDInsuficiente
    Implements SULibrary.ISUFormControlado(Of clrRelatorioAvisoNGDInsuficiente)

    Private glfControlador As clrRelatorioAvisoNGDInsuficiente
    '------------------------------------------------------------------------
    'glfControlador
    'Instância da classe de controle do form
    '------------------------------------------------------------------------
    Public ReadOnly Property Controlador() As clrRelatorioAvisoNGDInsuficiente _
        Implements SULibrary.ISUFormControlado(Of clrRelatorioAvisoNGDInsuficiente).Controlador
        Get
            ' Creates the controller only on first access; later calls reuse that same instance
            ' for the form's lifetime.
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
    Public Function CriaAssociaControlador() As clrRelatorioAvisoNGDInsuficiente _
        Implements SULibrary.ISUFormControlado(Of clrRelatorioAvisoNGDInsuficiente).CriaAssociaControlador
        ' The With initializer assigns the control references after the constructor finishes, so
        ' the constructor cannot use them yet.
        Return New clrRelatorioAvisoNGDInsuficiente(Me) With _
               {
                .sbbButtonBar = Me.sbbButtonBar,
                .chkReemitir = Me.chkReemitir,
                .mskDataEmissao = Me.mskDataEmissao
               }
    End Function


    '############################### TRATAMENTOS DE EVENTOS DE OBJETOS DO FORM #############################################################

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' parEvento is passed through unchanged; the controller decides what each value means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    '############################### TRATAMENTOS DE EVENTOS DE FORM #############################################################

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    '############################### TRATAMENTOS DE EVENTOS DE NÍVEL SUPERIOR #############################################################

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Cancel is received ByRef, so a value the controller writes back through it can reach the
        ' code that raised Unload.
        Controlador.Form_Unload(Cancel)
    End Sub

End Class
