' A form that owns the input fields, combo boxes, grid, navigation buttons and button bar, and
' forwards each of their events to a clrFaixaCalculo controller that does the actual work. The
' controller is built on first read of the Controlador property. It receives the form itself and
' twenty of its controls, so the form and the controller act on the same control instances. Every
' event handler here is a one-line delegation, so any change in behavior belongs in the
' controller. The form meets the ISUFormControlado contract by exposing the controller and the
' factory method that builds it.
Public Partial Class frmFaixaCalculo
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrFaixaCalculo)

    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the property is first read, and the
    ''' same instance is returned on every later read.
    ''' </summary>
    Private glfControlador As clrFaixaCalculo
    Public ReadOnly Property Controlador() As clrFaixaCalculo Implements SULibrary.ISUFormControlado(Of clrFaixaCalculo).Controlador
        Get
            ' Lazy creation means the controller does not exist until an event handler or an
            ' outside caller first asks for it.
            If IsNothing(glfControlador) Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' This method is also reachable through the interface. Calling it directly builds a new
    ''' controller each time, and that controller is not stored in glfControlador.
    ''' </summary>
    Function CriaAssociaControlador() As clrFaixaCalculo Implements SULibrary.ISUFormControlado(Of clrFaixaCalculo).CriaAssociaControlador
        ' The object initializer gives the controller references to the designer-created controls,
        ' not copies. A control that the controller needs must be assigned here, or the matching
        ' controller property is never set from this form.
        Return New clrFaixaCalculo(Me) With {.cboSinal = Me.cboSinal _
                                             , .mskVlFinalIntervalo = Me.mskVlFinalIntervalo _
                                             , .mskPcIntervalo = Me.mskPcIntervalo _
                                             , .mskVlIntervalo = Me.mskVlIntervalo _
                                             , .grdRegistros = Me.grdRegistros _
                                             , .cboTpFaixa = Me.cboTpFaixa _
                                             , .mskcdFaixaCalculo = Me.mskcdFaixaCalculo _
                                             , .txtdsFaixa = Me.txtdsFaixa _
                                             , .sbbButtonBar = Me.sbbButtonBar _
                                             , .cmdFaixaCalculoAnterior = Me.cmdFaixaCalculoAnterior _
                                             , .mskVlPiso = Me.mskVlPiso _
                                             , .mskVlTeto = Me.mskVlTeto _
                                             , .cmdPrimeiroFaixaCalculo = Me.cmdPrimeiroFaixaCalculo _
                                             , .cmdProximoFaixaCalculo = Me.cmdProximoFaixaCalculo _
            , .cmdUltimoFaixaCalculo = Me.cmdUltimoFaixaCalculo _
            , .cmdPrimeiraFaixaComparacao = Me.cmdPrimeiraFaixaComparacao _
            , .cmdFaixaComparacaoProxima = Me.cmdFaixaComparacaoProxima _
            , .cmdFaixaComparacaoAnterior = Me.cmdFaixaComparacaoAnterior _
            , .cmdUltimaFaixaComparacao = Me.cmdUltimaFaixaComparacao _
            , .mskDtReferencia = Me.mskDtReferencia _
                                    }
    End Function

    ''' <summary>
    ''' Each handler reads Controlador, so the first event to fire creates the controller. It then
    ''' calls the controller method of the same name, passing nothing except the grid row index.
    ''' </summary>
    Private Sub cboSinal_Leave() Handles cboSinal.Leave
        Controlador.cboSinal_Leave()
    End Sub

    Private Sub cboTpFaixa_Leave() Handles cboTpFaixa.Leave
        Controlador.cboTpFaixa_Leave()
    End Sub

    ''' <summary>
    ''' The row index from the grid event is passed through unchanged, and the controller decides
    ''' what deleting that row means.
    ''' </summary>
    Private Sub grdRegistros_RowDelete(ByVal Row As Integer) Handles grdRegistros.RowDelete
        Controlador.grdRegistros_RowDelete(Row)
    End Sub

    Private Sub grdRegistros_RowChange() Handles grdRegistros.RowChange
        Controlador.grdRegistros_RowChange()
    End Sub

    Private Sub mskcdFaixaCalculo_ButtonClick() Handles mskcdFaixaCalculo.ButtonClick
        Controlador.mskcdFaixaCalculo_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub cmdFaixaCalculoAnterior_Click() Handles cmdFaixaCalculoAnterior.Click
        Controlador.cmdFaixaCalculoAnterior_Click()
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

    Private Sub cmdPrimeiroFaixaCalculo_Click() Handles cmdPrimeiroFaixaCalculo.Click
        Controlador.cmdPrimeiroFaixaCalculo_Click()
    End Sub

    Private Sub cmdProximoFaixaCalculo_Click() Handles cmdProximoFaixaCalculo.Click
        Controlador.cmdProximoFaixaCalculo_Click()
    End Sub

    Private Sub cmdUltimoFaixaCalculo_Click() Handles cmdUltimoFaixaCalculo.Click
        Controlador.cmdUltimoFaixaCalculo_Click()
    End Sub

    ''' <summary>
    ''' Reading Controlador here creates the controller if no earlier event or caller has already
    ''' done so.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub grdRegistros_DblClick() Handles grdRegistros.DblClick
        Controlador.grdRegistros_DblClick()
    End Sub

    Private Sub MskCdFaixaCalculo_Leave() Handles mskcdFaixaCalculo.Leave
        Controlador.MskCdFaixaCalculo_Leave()
    End Sub

    Private Sub mskPcIntervalo_Leave() Handles mskPcIntervalo.Leave
        Controlador.mskPcIntervalo_Leave()
    End Sub

    Private Sub mskVlFinalIntervalo_Enter() Handles mskVlFinalIntervalo.Enter
        Controlador.mskVlFinalIntervalo_Enter()
    End Sub

    Private Sub mskVlFinalIntervalo_Leave() Handles mskVlFinalIntervalo.Leave
        Controlador.mskVlFinalIntervalo_Leave()
    End Sub

    Private Sub mskVlIntervalo_Leave() Handles mskVlIntervalo.Leave
        Controlador.mskVlIntervalo_Leave()
    End Sub

    Private Sub mskVlPiso_Leave() Handles mskVlPiso.Leave
        Controlador.mskVlPiso_Leave()
    End Sub

    Private Sub mskVlTeto_Leave() Handles mskVlTeto.Leave
        Controlador.mskVlTeto_Leave()
    End Sub

    Private Sub txtdsFaixa_Leave() Handles txtdsFaixa.Leave
        Controlador.txtdsFaixa_Leave()
    End Sub

    ''' <summary>
    ''' Unlike the other handlers, this one declares the standard sender and e parameters, but
    ''' neither is passed on, because the controller method takes no arguments.
    ''' </summary>
    Private Sub mskDtReferencia_Leave(sender As Object, e As EventArgs) Handles mskDtReferencia.Leave
        Controlador.mskDtReferencia_Leave()
    End Sub

    ''' <summary>
    ''' The four comparison navigation buttons are wired the same way as the navigation buttons
    ''' above, each to its own controller method.
    ''' </summary>
    Private Sub cmdUltimaFaixaComparacao_Click() Handles cmdUltimaFaixaComparacao.Click
        Controlador.cmdUltimaFaixaComparacao_Click()
    End Sub

    Private Sub cmdPrimeiraFaixaComparacao_Click() Handles cmdPrimeiraFaixaComparacao.Click
        Controlador.cmdPrimeiraFaixaComparacao_Click()
    End Sub

    Private Sub cmdFaixaComparacaoProxima_Click() Handles cmdFaixaComparacaoProxima.Click
        Controlador.cmdFaixaComparacaoProxima_Click()
    End Sub

    Private Sub cmdFaixaComparacaoAnterior_Click() Handles cmdFaixaComparacaoAnterior.Click
        Controlador.cmdFaixaComparacaoAnterior_Click()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
