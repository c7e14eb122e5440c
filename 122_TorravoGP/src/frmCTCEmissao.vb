' Form behaviour is delegated to a clrCTCEmissao controller. The Controlador property creates it
' on first access, passing the form and three of its controls. Each event handler then forwards
' the event to the controller method of the same name.
Imports SULibrary


Public Class frmCTCEmissao
    Implements ISUFormControlado(Of clrCTCEmissao)

    Dim glfControlador As clrCTCEmissao

    Public ReadOnly Property Controlador As clrCTCEmissao Implements ISUFormControlado(Of clrCTCEmissao).Controlador
        Get
            ' The first caller builds the controller and every later access reuses that instance,
            ' so controller state lasts as long as the form.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrCTCEmissao Implements ISUFormControlado(Of clrCTCEmissao).CriaAssociaControlador
        ' The controller receives the form itself plus direct references to the checkbox, button
        ' bar and date mask.
        Dim CTCControlador As clrCTCEmissao = New clrCTCEmissao(Me)
        With CTCControlador
            .chkOutrosEmpregos = chkOutrosEmpregos
            .sbbButtonBar = sbbButtonBar
            .mskDtRefPeriodo = mskDtRefPeriodo
        End With

        Return CTCControlador
    End Function


#Region " SubRotinas de Evento "
    Private Sub chkOutrosEmpregos_Leave() Handles chkOutrosEmpregos.Leave
        Controlador.chkOutrosEmpregos_Leave()
    End Sub


    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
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

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef so a value set by the controller reaches this method's caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
#End Region

End Class
