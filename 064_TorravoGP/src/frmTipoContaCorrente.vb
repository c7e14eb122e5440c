' A form for a current-account type record that keeps no logic of its own: every handled event of
' its code field, description field, button bar and first, previous, next and last buttons is
' forwarded to a controller object. The controller is created on first use, receives the form and
' references to those same controls, and is kept for the form's lifetime, so all forwarded calls
' act on one shared instance.
#Region "Imports"

#End Region

Friend Class frmTipoContaCorrente
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrTipoContaCorrente)

#Region "Declarações de objetos"
    ' Objeto controlador  
    Private glfControlador As clrTipoContaCorrente

#End Region

#Region "Procedimentos da classe"

    ''' <summary>
    ''' The controller is created here on first read and then cached, so every handler below reaches
    ''' the same instance.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrTipoContaCorrente Implements SULibrary.ISUFormControlado(Of clrTipoContaCorrente).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Calling this directly builds a fresh controller that is not stored in glfControlador; only
    ''' the Controlador property caches it.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTipoContaCorrente Implements ISUFormControlado(Of clrTipoContaCorrente).CriaAssociaControlador
        Dim fe As New clrTipoContaCorrente(Me)
        ' The controller gets the form's own control instances, so whatever it changes shows up on
        ' this form.
        fe.mskcdTipoContaCorrente = mskcdTipoContaCorrente
        fe.txtdsTipoContaCorrente = txtdsTipoContaCorrente
        fe.sbbButtonBar = sbbButtonBar
        fe.cmdPrimeiroTipoContaCorrente = cmdPrimeiroTipoContaCorrente
        fe.cmdProximoTipoContaCorrente = cmdProximoTipoContaCorrente
        fe.cmdTipoContaCorrenteAnterior = cmdTipoContaCorrenteAnterior
        fe.cmdUltimoTipoContaCorrente = cmdUltimoTipoContaCorrente
        Return fe
    End Function

#End Region

#Region "Handles para pegar eventos"
    ''' <summary>
    ''' Handlers pass no arguments; the controller reads the fields it was given.
    ''' </summary>
    Private Sub mskcdTipoContaCorrente_ButtonClick() Handles mskcdTipoContaCorrente.ButtonClick
        Controlador.mskcdTipoContaCorrente_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPrimeiroTipoContaCorrente_Click() Handles cmdPrimeiroTipoContaCorrente.Click
        Controlador.cmdPrimeiroTipoContaCorrente_Click()
    End Sub

    Private Sub cmdProximoTipoContaCorrente_Click() Handles cmdProximoTipoContaCorrente.Click
        Controlador.cmdProximoTipoContaCorrente_Click()
    End Sub

    Private Sub cmdTipoContaCorrenteAnterior_Click() Handles cmdTipoContaCorrenteAnterior.Click
        Controlador.cmdTipoContaCorrenteAnterior_Click()
    End Sub

    Private Sub cmdUltimoTipoContaCorrente_Click() Handles cmdUltimoTipoContaCorrente.Click
        Controlador.cmdUltimoTipoContaCorrente_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub


    ''' <summary>
    ''' Focus leaving the code field is forwarded like the button events.
    ''' </summary>
    Private Sub mskcdTipoContaCorrente_Leave() Handles mskcdTipoContaCorrente.Leave
        Controlador.mskcdTipoContaCorrente_Leave()
    End Sub


    Private Sub txtdsTipoContaCorrente_Leave() Handles txtdsTipoContaCorrente.Leave
        Controlador.txtdsTipoContaCorrente_Leave()
    End Sub

#End Region

End Class
