' Defines a print-options form for events whose own code only wires its controls to a
' clrImprimeEvento controller. The controller is created on the first read of Controlador,
' receiving the form and references to its option buttons, date fields, frames, tabs, grid and
' button bar, and is then cached in a field. Each event handler below does no work of its own and
' forwards the call, with its arguments, to the controller method of the same name, so behaviour
' changes belong in the controller. ByRef arguments let the controller write values back to the
' control that raised the event.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.CompatibilityModule
Imports VBLibrary.CompatibilityModule.KeyConstants
Public Class frmImprimeEvento
    Implements ISUFormControlado(Of clrImprimeEvento)
    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the first access, after which every
    ''' handler reuses the same instance.
    ''' </summary>
    Private glfControlador As clrImprimeEvento

    ''' <summary>
    ''' Shadows hides any base-class member of the same name, so code that holds the form typed as
    ''' its base class does not reach this property.
    ''' </summary>
    Public Shadows ReadOnly Property Controlador As clrImprimeEvento Implements ISUFormControlado(Of clrImprimeEvento).Controlador
        Get
            ' Lazy creation means whichever handler fires first triggers construction, so no
            ' handler depends on the controller already existing.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Returns a new controller on every call; only the Controlador getter stores one, so calling
    ''' this directly yields a separate instance that the handlers never use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrImprimeEvento Implements ISUFormControlado(Of clrImprimeEvento).CriaAssociaControlador
        ' The initializer hands the controller the form's own control instances, so its reads and
        ' writes act on the live controls; a control added in the designer needs an entry here
        ' before the controller can use it.
        Return New clrImprimeEvento(Me) With {.chkImprimeTexto = Me.chkImprimeTexto, .optQuebraOcorrencia = Me.optQuebraOcorrencia, .optQuebraNivel = Me.optQuebraNivel, .chkCicloVencido = Me.chkCicloVencido,
         .fraVencimento = Me.fraVencimento, .mskdtCicloDe = Me.mskdtCicloDe, .mskdtCicloAte = Me.mskdtCicloAte, .picTabs = Me.picTabs, .OptSelPessoa = Me.OptSelPessoa, .optApresPessoa = Me.optApresPessoa,
         .optOrdemAlfa = Me.optOrdemAlfa, .optOrdemNro = Me.optOrdemNro, .optOrdemLotAlfa = Me.optOrdemLotAlfa, .optOrdemData = Me.optOrdemData, .optquebraEvento = Me.optquebraEvento, .mskdtEventoAte = Me.mskdtEventoAte,
         .mskdtEventoDe = Me.mskdtEventoDe, .optEventoSelecionado = Me.optEventoSelecionado, .TrgEvento = Me.TrgEvento, .optOrdemLotNro = Me.optOrdemLotNro, .fraOrdemPessoa = Me.fraOrdemPessoa,
         .optSelFuncionario = Me.optSelFuncionario, .sbbButtonBar = Me.sbbButtonBar, .mskDtNasctoDe = Me.mskDtNasctoDe, .mskDtNasctoAte = Me.mskDtNasctoAte, .optImprNivel = Me.optImprNivel, .chkMostraObs = Me.chkMostraObs,
         .optNatTodos = Me.optNatTodos, .optNatPessoal = Me.optNatPessoal, .optNatContratual = Me.optNatContratual, .optMasculino = Me.optMasculino, .optAmbosSexo = Me.optAmbosSexo, .optImprEvento = Me.optImprEvento,
         .optImprOcorrencia = Me.optImprOcorrencia, .picSelecao = Me.picSelecao, .picEvento = Me.picEvento, .picClassificacao = Me.picClassificacao, .optOrdemCodigo = Me.optOrdemCodigo, .frmQuebra = Me.frmQuebra, .fraOrdemEvento = Me.fraOrdemEvento,
         .OptFeminino = Me.OptFeminino, .fraEventos = Me.fraEventos, .optEventoTodos = Me.optEventoTodos, .optApresEvento = Me.optApresEvento, .frmImpressao = Me.frmImpressao}
    End Function

    ''' <summary>
    ''' From here on, each handler forwards one control event to the controller method named after
    ''' it, keeping all behaviour in the controller.
    ''' </summary>
    Private Sub chkCicloVencido_Click() Handles chkCicloVencido.Click
        Me.Controlador.chkCicloVencido_Click()
    End Sub

    Private Sub chkCicloVencido_Leave() Handles chkCicloVencido.Leave
        Me.Controlador.chkCicloVencido_Leave()
    End Sub

    Private Sub mskdtEventoAte_ButtonClick() Handles mskdtEventoAte.ButtonClick
        Me.Controlador.mskdtEventoAte_ButtonClick()
    End Sub

    Private Sub mskdtEventoAte_Leave() Handles mskdtEventoAte.Leave
        Me.Controlador.mskdtEventoAte_Leave()
    End Sub

    Private Sub mskdtEventoDe_ButtonClick() Handles mskdtEventoDe.ButtonClick
        Me.Controlador.mskdtEventoDe_ButtonClick()
    End Sub

    Private Sub mskdtEventoDe_Leave() Handles mskdtEventoDe.Leave
        Me.Controlador.mskdtEventoDe_Leave()
    End Sub

    ''' <summary>
    ''' PreviousTab is ByRef, so any value the controller assigns to it flows back to the tab
    ''' control's event.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Me.Controlador.picTabs_Click(PreviousTab)
    End Sub

    ''' <summary>
    ''' parEvento carries the button bar's event as a string; choosing what to do for each value
    ''' happens in the controller.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Me.Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskDtNasctoDe_ButtonClick() Handles mskDtNasctoDe.ButtonClick
        Me.Controlador.mskDtNasctoDe_ButtonClick()
    End Sub

    Private Sub mskDtNasctoAte_ButtonClick() Handles mskDtNasctoAte.ButtonClick
        Me.Controlador.mskDtNasctoAte_ButtonClick()
    End Sub

    Private Sub mskdtCicloDe_ButtonClick() Handles mskdtCicloDe.ButtonClick
        Me.Controlador.mskdtCicloDe_ButtonClick()
    End Sub

    Private Sub mskdtCicloAte_ButtonClick() Handles mskdtCicloAte.ButtonClick
        Me.Controlador.mskdtCicloAte_ButtonClick()
    End Sub

    ''' <summary>
    ''' Printing and clearing triggered from the button bar are handled entirely by the controller.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Me.Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub
    ''' <summary>
    ''' The three panels lose their borders before the controller's Form_Load runs, so that code
    ''' already sees them borderless.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        Me.picSelecao.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.picEvento.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.picClassificacao.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.Controlador.Form_Load()
    End Sub
    Private Sub mskdtCicloAte_Leave() Handles mskdtCicloAte.Leave
        Me.Controlador.mskdtCicloAte_Leave()
    End Sub

    Private Sub mskdtCicloDe_Leave() Handles mskdtCicloDe.Leave
        Me.Controlador.mskdtCicloDe_Leave()
    End Sub

    Private Sub mskDtNasctoAte_Leave() Handles mskDtNasctoAte.Leave
        Me.Controlador.mskDtNasctoAte_Leave()
    End Sub

    Private Sub mskDtNasctoDe_Leave() Handles mskDtNasctoDe.Leave
        Me.Controlador.mskDtNasctoDe_Leave()
    End Sub

    Private Sub optApresEvento_Enter() Handles optApresEvento.Enter
        Me.Controlador.optApresEvento_Enter()
    End Sub

    Private Sub optApresPessoa_Enter() Handles optApresPessoa.Enter
        Me.Controlador.optApresPessoa_Enter()
    End Sub

    Private Sub optEventoSelecionado_Click() Handles optEventoSelecionado.Click
        Me.Controlador.optEventoSelecionado_Click()
    End Sub

    Private Sub optEventoTodos_Click() Handles optEventoTodos.Click
        Me.Controlador.optEventoTodos_Click()
    End Sub

    Private Sub optImprOcorrencia_Enter() Handles optImprOcorrencia.Enter
        Me.Controlador.optImprOcorrencia_Enter()
    End Sub

    Private Sub optQuebraNivel_Enter() Handles optQuebraNivel.Enter
        Me.Controlador.optQuebraNivel_Enter()
    End Sub

    Private Sub optQuebraOcorrencia_Enter() Handles optQuebraOcorrencia.Enter
        Me.Controlador.optQuebraOcorrencia_Enter()
    End Sub

    Private Sub trgEvento_CellChange() Handles TrgEvento.CellChange
        Me.Controlador.trgEvento_CellChange()
    End Sub

    Private Sub TrgEvento_Click() Handles TrgEvento.Click
        Me.Controlador.TrgEvento_Click()
    End Sub
    Private Sub TrgEvento_ButtonClick() Handles TrgEvento.ButtonClick
        Me.Controlador.TrgEvento_ButtonClick()
    End Sub

    ''' <summary>
    ''' Row, Col and Value are ByRef, so whatever the controller writes to Value is returned to the
    ''' grid through this argument chain.
    ''' </summary>
    Private Sub trgEvento_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles TrgEvento.Fetch
        Me.Controlador.trgEvento_Fetch(Row, Col, Value)
    End Sub

    Private Sub trgEvento_Enter() Handles TrgEvento.Enter
        Me.Controlador.trgEvento_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so a changed key code set by the controller is what the grid
    ''' sees after the event.
    ''' </summary>
    Private Sub trgEvento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles TrgEvento.KeyDown
        Me.Controlador.trgEvento_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' Row arrives ByVal here, unlike the cell events, so the controller cannot change the row
    ''' number reported by the grid.
    ''' </summary>
    Private Sub trgEvento_RowInsert(ByVal Row As Integer) Handles TrgEvento.RowInsert
        Me.Controlador.trgEvento_RowInsert(Row)
    End Sub
    Private Sub trgEvento_RowDelete(ByVal Row As Integer) Handles TrgEvento.RowDelete
        Me.Controlador.trgEvento_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, letting the controller replace or change the typed character before the
    ''' grid uses it.
    ''' </summary>
    Private Sub trgEvento_KeyPress(ByRef KeyAscii As Short) Handles TrgEvento.KeyPress
        Me.Controlador.trgEvento_KeyPress(KeyAscii)
    End Sub

    Private Sub trgEvento_RowChange() Handles TrgEvento.RowChange
        Me.Controlador.trgEvento_RowChange()
    End Sub

    ''' <summary>
    ''' Setting Cancel in the controller travels back through the ByRef arguments to the grid's
    ''' CellValidate event, as does any change to Value.
    ''' </summary>
    Private Sub trgEvento_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TrgEvento.CellValidate
        Me.Controlador.trgEvento_CellValidate(Row, Col, Value, Cancel)
    End Sub

    ''' <summary>
    ''' NextTab and Cancel are ByRef, so the controller's assignments to them reach the tab control
    ''' before the tab change completes.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Me.Controlador.picTabs_Changing(NextTab, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
