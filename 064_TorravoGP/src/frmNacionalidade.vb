' Form for nationality records that keeps no logic of its own and passes every user event to a
' clrNacionalidade controller. The controller is created lazily on first read of Controlador, then
' receives references to the form's input fields, button bar and four navigation buttons. After
' that, each event handler below forwards to the controller method with the matching name. The
' form and controller therefore share the same control instances.
Imports System.Drawing
Imports SULibrary
Imports SUControls

Partial Class frmNacionalidade
    Implements ISUFormControlado(Of clrNacionalidade)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the single cached controller.
    ''' </summary>
    Private glfControlador As clrNacionalidade

    Public ReadOnly Property Controlador() As clrNacionalidade Implements ISUFormControlado(Of clrNacionalidade).Controlador
        Get
            ' Every handler goes through this property, so whichever event fires first (normally
            ' Load) creates and wires the controller. Later events reuse the same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a fresh controller on each call. Only the result stored by Controlador is reused by
    ''' the handlers.
    ''' </summary>
    Function CriaAssociaControlador() As clrNacionalidade Implements ISUFormControlado(Of clrNacionalidade).CriaAssociaControlador
        Dim ctlcRetorno As clrNacionalidade

        ctlcRetorno = New clrNacionalidade(Me)

        ' The controller works on these exact control objects. Its handler methods can touch them
        ' because wiring finishes before the property returns.
        With ctlcRetorno
            .chkTpNacionalidade = Me.chkTpNacionalidade
            .mskcdNacionalidade = Me.mskcdNacionalidade
            .mskPaisOrigem = Me.mskPaisOrigem
            .mskCdPais = Me.mskCdPais
            .txtdsNacionalidade = Me.txtdsNacionalidade
            .sbbButtonBar = Me.sbbButtonBar

            .cmdNacionalAnterior = Me.cmdNacionalAnterior
            .cmdPrimeiroNacional = Me.cmdPrimeiroNacional
            .cmdProximoNacional = Me.cmdProximoNacional
            .cmdUltimoNacional = Me.cmdUltimoNacional

        End With

        Return ctlcRetorno

    End Function

#Region "   Methods - Rotinas de Eventos dos Objetos"

    ''' <summary>
    ''' Each handler in this region passes the event to the controller method of the same name,
    ''' without arguments.
    ''' </summary>
    Private Sub chkTpNacionalidade_Leave() Handles chkTpNacionalidade.Leave
        Controlador.chkTpNacionalidade_Leave()
    End Sub

    Private Sub mskcdNacionalidade_ButtonClick() Handles mskcdNacionalidade.ButtonClick
        Controlador.mskcdNacionalidade_ButtonClick()
    End Sub

    Private Sub mskPaisOrigem_ButtonClick() Handles mskPaisOrigem.ButtonClick
        Controlador.mskPaisOrigem_ButtonClick()
    End Sub

    Private Sub mskPaisOrigem_Leave() Handles mskPaisOrigem.Leave
        Controlador.mskPaisOrigem_Leave()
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

    Private Sub cmdNacionalAnterior_Click() Handles cmdNacionalAnterior.Click
        Controlador.cmdNacionalAnterior_Click()
    End Sub

    Private Sub cmdPrimeiroNacional_Click() Handles cmdPrimeiroNacional.Click
        Controlador.cmdPrimeiroNacional_Click()
    End Sub

    Private Sub cmdProximoNacional_Click() Handles cmdProximoNacional.Click
        Controlador.cmdProximoNacional_Click()
    End Sub

    Private Sub cmdUltimoNacional_Click() Handles cmdUltimoNacional.Click
        Controlador.cmdUltimoNacional_Click()
    End Sub

    ''' <summary>
    ''' Load also reaches the controller through the property, so the controller exists before its
    ''' Form_Load runs.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdNacionalidade_Leave() Handles mskcdNacionalidade.Leave
        Controlador.mskcdNacionalidade_Leave()
    End Sub

    Private Sub txtdsNacionalidade_Leave() Handles txtdsNacionalidade.Leave
        Controlador.txtdsNacionalidade_Leave()
    End Sub
#End Region

End Class
