' Routes every user and form event of this window to a single controller object that holds the
' actual behaviour. The controller is built on first use of the Controlador property, receiving
' the form itself and references to its input controls, buttons and button bar. Each handler below
' only forwards to the controller method of the same name, so logic changes belong in the
' controller, not here.
Imports SULibrary

Partial Public Class frmMapaNotasMoedas
    Implements ISUFormControlado(Of clrMapaNotasMoedas)
#Region "Objeto de Controle"

    ''' <summary>
    ''' Cached controller; stays Nothing until Controlador is first read.
    ''' </summary>
    Dim glfControlador As Torravo.GP.clrMapaNotasMoedas
    ''' <summary>
    ''' The first read builds and stores the controller, and later reads return that same instance,
    ''' so all handlers share one controller and its state.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrMapaNotasMoedas Implements ISUFormControlado(Of clrMapaNotasMoedas).Controlador
        Get
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call creates a new controller without caching it, so calling this directly instead of
    ''' through Controlador gives an instance the handlers never use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrMapaNotasMoedas Implements ISUFormControlado(Of clrMapaNotasMoedas).CriaAssociaControlador
        Dim lcCriado As New Torravo.GP.clrMapaNotasMoedas(Me)
        ' Control references are handed over here so the controller can act on them before any
        ' forwarded event arrives; a control added to the form must also be assigned here.
        lcCriado.mskdtRef = mskdtRef
        lcCriado.cboEmissao = cboEmissao
        lcCriado.chkAtualiza = chkAtualiza
        lcCriado.cboTpCalculo = cboTpCalculo
        lcCriado.cboSqCalculo = cboSqCalculo
        lcCriado.sbbButtonBar = sbbButtonBar
        lcCriado.cmdDataLiquidoAte = cmdDataLiquidoAte
        lcCriado.mskDataPagamentoAte = mskDataPagamentoAte
        lcCriado.cmdDataLiquidoDe = cmdDataLiquidoDe
        lcCriado.mskDataPagamentoDe = mskDataPagamentoDe
        lcCriado.cboModoPagamento = cboModoPagamento
        Return lcCriado
    End Function

#End Region

#Region "Eventos Objetos Visiveis"


    Private Sub cboEmissao_Click() Handles cboEmissao.Click
        Controlador.cboEmissao_Click()
    End Sub

    Private Sub cboTpCalculo_Enter() Handles cboTpCalculo.Enter
        Controlador.cboTpCalculo_Enter()
    End Sub

    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Controlador.cboTpCalculo_Leave()
    End Sub

    ''' <summary>
    ''' The event name string is passed through unchanged for the controller to interpret.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub cmdDataLiquidoAte_Click() Handles cmdDataLiquidoAte.Click
        Controlador.cmdDataLiquidoAte_Click()
    End Sub

    Private Sub cmdDataLiquidoDe_Click() Handles cmdDataLiquidoDe.Click
        Controlador.cmdDataLiquidoDe_Click()
    End Sub

    Private Sub mskDataPagamentoAte_ButtonClick() Handles mskDataPagamentoAte.ButtonClick
        Controlador.mskDataPagamentoAte_ButtonClick()
    End Sub

    Private Sub mskDataPagamentoDe_ButtonClick() Handles mskDataPagamentoDe.ButtonClick
        Controlador.mskDataPagamentoDe_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

#End Region

#Region "Eventos do Form"


    ''' <summary>
    ''' Load goes through the same cached controller as all other events.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

#End Region

    Private Sub mskDataPagamentoAte_Leave() Handles mskDataPagamentoAte.Leave
        Controlador.mskDataPagamentoAte_Leave()
    End Sub

    Private Sub mskDataPagamentoDe_Enter() Handles mskDataPagamentoDe.Enter
        Controlador.mskDataPagamentoDe_Enter()
    End Sub

    Private Sub mskDataPagamentoDe_Leave() Handles mskDataPagamentoDe.Leave
        Controlador.mskDataPagamentoDe_Leave()
    End Sub

End Class
