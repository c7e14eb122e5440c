' Acts as a thin view: every handler in the form forwards its event to the same-named method of a
' clrCTCparametrizacao controller, so the screen's behaviour lives there. The controller is
' created on first use of Controlador and receives the form plus references to its button bar and
' masked fields. The forwarded events are the ButtonClick and Leave events of those fields, the
' bar's Exclui, Grava and Limpa, and the form's Load.
Imports SULibrary

Partial Public Class frmCTCparametrizacao
    Implements ISUFormControlado(Of clrCTCparametrizacao)

    ''' <summary>
    ''' Backing field for Controlador; it holds Nothing until the property is first read and keeps
    ''' one controller for the form's lifetime after that.
    ''' </summary>
    Private glfControlador As clrCTCparametrizacao

    Public ReadOnly Property Controlador As clrCTCparametrizacao Implements ISUFormControlado(Of clrCTCparametrizacao).Controlador
        Get
            ' Lazy creation means whichever handler runs first builds the controller. Later events
            ' reuse the same instance, so any state the controller keeps carries across events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrCTCparametrizacao Implements ISUFormControlado(Of clrCTCparametrizacao).CriaAssociaControlador
        ' The object initializer assigns these control references only after the constructor
        ' returns, so the constructor cannot use them yet. Calling this public method directly
        ' returns a new controller that is not stored in glfControlador. msknrLeiRPPS is handed
        ' over here even though this form wires no event of its own for it.
        Return New clrCTCparametrizacao(Me) With {.sbbButtonBar = Me.sbbButtonBar,
                .msknrCTC = Me.msknrCTC,
                .mskCdVerba = Me.mskCdVerba,
                .msknrLeiRPPS = Me.msknrLeiRPPS,
                .mskDtLeiRPPS = Me.mskDtLeiRPPS,
                .mskcdOrganograma = Me.mskcdOrganograma,
                .mskcdNivel = Me.mskcdNivel,
                .mskcdFaixaTempoFaltas = Me.mskcdFaixaTempoFaltas,
                .mskcdFaixaTempoLicencas = Me.mskcdFaixaTempoLicencas,
                .mskcdFaixaTempoLicencaSemVencimento = Me.mskcdFaixaTempoLicencaSemVencimento,
                .mskcdFaixaTempoSuspensoes = Me.mskcdFaixaTempoSuspensoes,
                .mskcdFaixaTempoDisponibilidade = Me.mskcdFaixaTempoDisponibilidade,
                .mskcdFaixaTempoOutros = Me.mskcdFaixaTempoOutros}
    End Function


    ''' <summary>
    ''' Each lookup-capable field gets a pair of handlers. ButtonClick forwards the button press and
    ''' Leave forwards focus loss, leaving the controller to react to both.
    ''' </summary>
    Private Sub mskcdFaixaTempoDisponibilidade_ButtonClick() Handles mskcdFaixaTempoDisponibilidade.ButtonClick
        Controlador.mskcdFaixaTempoDisponibilidade_ButtonClick()
    End Sub

    Private Sub mskcdFaixaTempoDisponibilidade_Leave() Handles mskcdFaixaTempoDisponibilidade.Leave
        Controlador.mskcdFaixaTempoDisponibilidade_Leave()
    End Sub

    Private Sub mskcdFaixaTempoFaltas_ButtonClick() Handles mskcdFaixaTempoFaltas.ButtonClick
        Controlador.mskcdFaixaTempoFaltas_ButtonClick()
    End Sub

    Private Sub mskcdFaixaTempoFaltas_Leave() Handles mskcdFaixaTempoFaltas.Leave
        Controlador.mskcdFaixaTempoFaltas_Leave()
    End Sub

    Private Sub mskcdFaixaTempoLicencas_ButtonClick() Handles mskcdFaixaTempoLicencas.ButtonClick
        Controlador.mskcdFaixaTempoLicencas_ButtonClick()
    End Sub

    Private Sub mskcdFaixaTempoLicencas_Leave() Handles mskcdFaixaTempoLicencas.Leave
        Controlador.mskcdFaixaTempoLicencas_Leave()
    End Sub

    Private Sub mskcdFaixaTempoLicencaSemVencimento_ButtonClick() Handles mskcdFaixaTempoLicencaSemVencimento.ButtonClick
        Controlador.mskcdFaixaTempoLicencaSemVencimento_ButtonClick()
    End Sub

    Private Sub mskcdFaixaTempoLicencaSemVencimento_Leave() Handles mskcdFaixaTempoLicencaSemVencimento.Leave
        Controlador.mskcdFaixaTempoLicencaSemVencimento_Leave()
    End Sub

    Private Sub mskcdFaixaTempoOutros_ButtonClick() Handles mskcdFaixaTempoOutros.ButtonClick
        Controlador.mskcdFaixaTempoOutros_ButtonClick()
    End Sub

    Private Sub mskcdFaixaTempoOutros_Leave() Handles mskcdFaixaTempoOutros.Leave
        Controlador.mskcdFaixaTempoOutros_Leave()
    End Sub

    Private Sub mskcdFaixaTempoSuspensoes_ButtonClick() Handles mskcdFaixaTempoSuspensoes.ButtonClick
        Controlador.mskcdFaixaTempoSuspensoes_ButtonClick()
    End Sub

    Private Sub mskcdFaixaTempoSuspensoes_Leave() Handles mskcdFaixaTempoSuspensoes.Leave
        Controlador.mskcdFaixaTempoSuspensoes_Leave()
    End Sub

    ''' <summary>
    ''' mskcdNivel's Leave is wired here and its ButtonClick further down; both reach the controller
    ''' in the same way.
    ''' </summary>
    Private Sub mskcdNivel_Leave() Handles mskcdNivel.Leave
        Controlador.mskcdNivel_Leave()
    End Sub

    Private Sub mskcdOrganograma_ButtonClick() Handles mskcdOrganograma.ButtonClick
        Controlador.mskcdOrganograma_ButtonClick()
    End Sub

    Private Sub mskcdOrganograma_Leave() Handles mskcdOrganograma.Leave
        Controlador.mskcdOrganograma_Leave()
    End Sub

    Private Sub mskCdVerba_ButtonClick() Handles mskCdVerba.ButtonClick
        Controlador.mskCdVerba_ButtonClick()
    End Sub

    Private Sub mskCdVerba_Leave() Handles mskCdVerba.Leave
        Controlador.mskCdVerba_Leave()
    End Sub

    ''' <summary>
    ''' The date and CTC number fields forward only Leave, since no button event is wired for them.
    ''' </summary>
    Private Sub mskDtLeiRPPS_Leave() Handles mskDtLeiRPPS.Leave
        Controlador.mskDtLeiRPPS_Leave()
    End Sub

    Private Sub msknrCTC_Leave() Handles msknrCTC.Leave
        Controlador.msknrCTC_Leave()
    End Sub

    Private Sub mskcdNivel_ButtonClick() Handles mskcdNivel.ButtonClick
        Controlador.mskcdNivel_ButtonClick()
    End Sub

    ''' <summary>
    ''' The button bar's delete, save and clear actions go to the controller unchanged.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Load also reaches the controller through Controlador, so it creates the controller if no
    ''' earlier event has done so.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
