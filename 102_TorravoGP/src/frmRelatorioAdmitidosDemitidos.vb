''' <summary>
''' A form that hands all of its behaviour to a controller object, clrRelatorioAdmitidosDemitidos,
''' and keeps only the wiring. The controller is built the first time Controlador is read. It is
''' given the form itself and references to each checkbox, text box, masked date box and the button
''' bar. Each private handler below then forwards its event to the controller method with the same
''' name, so the logic lives in the controller.
''' </summary>
Public Class frmRelatorioAdmitidosDemitidos
    Implements SULibrary.ISUFormControlado(Of clrRelatorioAdmitidosDemitidos)

    ''' <summary>
    ''' Holds the single controller instance; stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrRelatorioAdmitidosDemitidos

    Public ReadOnly Property Controlador() As clrRelatorioAdmitidosDemitidos Implements SULibrary.ISUFormControlado(Of clrRelatorioAdmitidosDemitidos).Controlador
        Get
            ' Lazy creation means the controller, and its control references, exist only once, and
            ' every later read returns that same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Controlador = glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrRelatorioAdmitidosDemitidos Implements SULibrary.ISUFormControlado(Of clrRelatorioAdmitidosDemitidos).CriaAssociaControlador

        CriaAssociaControlador = New clrRelatorioAdmitidosDemitidos(Me)

        ' The controller gets the form's own control objects rather than copies of their values,
        ' so it can read and change them directly.
        CriaAssociaControlador.chkEncerramentoAtividade = chkEncerramentoAtividade
        CriaAssociaControlador.chkMudancaAtividade = chkMudancaAtividade
        CriaAssociaControlador.chkMudancaEndereco = chkMudancaEndereco
        CriaAssociaControlador.chkPrimeiraDeclaracao = chkPrimeiraDeclaracao
        CriaAssociaControlador.sbbButtonBar = sbbButtonBar
        CriaAssociaControlador.mskdtMovimento = mskdtMovimento
        CriaAssociaControlador.txtNmResponsavel = txtNmResponsavel
        CriaAssociaControlador.txtNrDDD = txtNrDDD
        CriaAssociaControlador.txtNrFone = txtNrFone
        CriaAssociaControlador.txtnrRamal = txtnrRamal

    End Function


    Private Sub chkEncerramentoAtividade_Leave() Handles chkEncerramentoAtividade.Leave
        Controlador.chkEncerramentoAtividade_Leave()
    End Sub
    Private Sub chkMudancaAtividade_Leave() Handles chkMudancaAtividade.Leave
        Controlador.chkMudancaAtividade_Leave()
    End Sub
    Private Sub chkMudancaEndereco_Leave() Handles chkMudancaEndereco.Leave
        Controlador.chkMudancaEndereco_Leave()
    End Sub
    Private Sub chkPrimeiraDeclaracao_Leave() Handles chkPrimeiraDeclaracao.Leave
        Controlador.chkPrimeiraDeclaracao_Leave()
    End Sub
    ''' <summary>
    ''' The event name string is passed through unchanged; the controller decides what to do from
    ''' it.
    ''' </summary>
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
    ''' Cancel is ByRef, so a value the controller writes to it reaches the caller of Form_Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
    Private Sub txtNmResponsavel_Leave() Handles txtNmResponsavel.Leave
        Controlador.txtNmResponsavel_Leave()
    End Sub
    Private Sub txtNrDDD_Leave() Handles txtNrDDD.Leave
        Controlador.txtNrDDD_Leave()
    End Sub
    Private Sub txtNrFone_Leave() Handles txtNrFone.Leave
        Controlador.txtNrFone_Leave()
    End Sub
    ''' <summary>
    ''' KeyAscii is ByRef, so any value the controller writes back replaces the key the caller sees.
    ''' </summary>
    Private Sub txtnrRamal_KeyPress(ByRef KeyAscii As Short) Handles txtnrRamal.KeyPress
        Controlador.txtnrRamal_KeyPress(KeyAscii)
    End Sub
    Private Sub txtnrRamal_Leave() Handles txtnrRamal.Leave
        Controlador.txtnrRamal_Leave()
    End Sub


    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        Call InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
