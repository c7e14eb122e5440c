' Forwards almost every UI event of this form to a clrDemonstrativoFolha controller, and holds no
' screen logic of its own. The controller is built lazily by the Controlador property the first
' time any handler reads it. CriaAssociaControlador gives it references to this form's checkboxes,
' combos, masked fields, grids, tab strip and button bar, so it can read and drive them directly.
' Each handler goes through Controlador, so the controller and its control links exist before the
' forwarded call runs. The Leave handler of cboSqCalculo is the one shown handler that acts
' locally instead of forwarding.
Partial Public Class frmDemonstrativoFolha
    Implements SULibrary.ISUFormControlado(Of clrDemonstrativoFolha)

    ''' <summary>
    ''' Cached controller. It stays Nothing until the first read of Controlador, and that getter is
    ''' the only place that assigns it.
    ''' </summary>
    Private glfControlador As clrDemonstrativoFolha

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Interface member the rest of the form relies on. Every handler reads it rather than the
    ''' field, which guarantees a controller exists before any call is forwarded.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrDemonstrativoFolha Implements SULibrary.ISUFormControlado(Of clrDemonstrativoFolha).Controlador
        Get
            ' Creates the controller on first access. Later reads return the same instance, so all
            ' handlers share one controller and whatever state it keeps between events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller for this form and copies 31 control references into its fields. A
    ''' direct call returns a fresh controller that is not stored; only the Controlador getter
    ''' caches one.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrDemonstrativoFolha Implements SULibrary.ISUFormControlado(Of clrDemonstrativoFolha).CriaAssociaControlador
        'Criação do Controlador
        Dim counterclockrdemonstrativofolha As New clrDemonstrativoFolha(Me)


        ' The controller receives the same control objects, not copies, so anything it reads or
        ' changes through these fields is what the user sees on the form.
        counterclockrdemonstrativofolha.chkSepararDemitidos = Me.chkSepararDemitidos
        counterclockrdemonstrativofolha.chkSepararAfastados = Me.chkSepararAfastados
        counterclockrdemonstrativofolha.chkConsiderarConselhoTutelar = Me.chkConsiderarConselhoTutelar
        counterclockrdemonstrativofolha.chkListarComplemento = Me.chkListarComplemento
        counterclockrdemonstrativofolha.chkFormadora = Me.chkFormadora
        counterclockrdemonstrativofolha.mskdtRef = Me.mskdtRef
        counterclockrdemonstrativofolha.cboTipoProcesso = Me.cboTipoProcesso
        counterclockrdemonstrativofolha.chkImprimeTotaisInferior = Me.chkImprimeTotaisInferior
        counterclockrdemonstrativofolha.cboClassificacaoVerbas = Me.cboClassificacaoVerbas
        counterclockrdemonstrativofolha.cboSqCalculo = Me.cboSqCalculo
        counterclockrdemonstrativofolha.cboTipoValor = Me.cboTipoValor
        counterclockrdemonstrativofolha.cboTpCalculo = Me.cboTpCalculo
        counterclockrdemonstrativofolha.chkCredito = Me.chkCredito
        counterclockrdemonstrativofolha.msknrBanco = Me.msknrBanco
        counterclockrdemonstrativofolha.chkDinheiro = Me.chkDinheiro
        counterclockrdemonstrativofolha.SSTab1 = Me.SSTab1
        counterclockrdemonstrativofolha.trgMotivoAfastamento = Me.trgMotivoAfastamento
        counterclockrdemonstrativofolha.chkinAssinatura = Me.chkinAssinatura
        counterclockrdemonstrativofolha.chkIndice = Me.chkIndice
        counterclockrdemonstrativofolha.chkListarFuncionarios = Me.chkListarFuncionarios
        counterclockrdemonstrativofolha.chkOrgContabil = Me.chkOrgContabil
        counterclockrdemonstrativofolha.chkLado = Me.chkLado
        counterclockrdemonstrativofolha.msknrAgencia = Me.msknrAgencia
        counterclockrdemonstrativofolha.optSeleciona = Me.optSeleciona
        counterclockrdemonstrativofolha.sbbButtonBar = Me.sbbButtonBar
        counterclockrdemonstrativofolha.trgVerbas = Me.trgVerbas
        counterclockrdemonstrativofolha.chkCheque = Me.chkCheque
        counterclockrdemonstrativofolha.chkTotalFuncVerbas = Me.chkTotalFuncVerbas
        counterclockrdemonstrativofolha.optTodas = Me.optTodas
        counterclockrdemonstrativofolha.chkListarBase = Me.chkListarBase
        counterclockrdemonstrativofolha.trgDatas = Me.trgDatas


        Return counterclockrdemonstrativofolha
    End Function
    ''' <summary>
    ''' This and the following Enter, Leave and Click handlers pass the event to the controller
    ''' method of matching name and add no arguments or checks of their own.
    ''' </summary>
    Private Sub cboClassificacaoVerbas_Enter() Handles cboClassificacaoVerbas.Enter
        Controlador.cboClassificacaoVerbas_Enter()
    End Sub

    Private Sub cboClassificacaoVerbas_Leave() Handles cboClassificacaoVerbas.Leave
        Controlador.cboClassificacaoVerbas_Leave()
    End Sub

    Private Sub cboSqCalculo_Enter() Handles cboSqCalculo.Enter
        Controlador.cboSqCalculo_Enter()
    End Sub

    ''' <summary>
    ''' Unlike its neighbours, this Leave is handled here. It only repaints the combo, and any
    ''' exception is handed to supTrataErro with the Err object instead of escaping the event
    ''' handler.
    ''' </summary>
    Private Sub cboSqCalculo_Leave() Handles cboSqCalculo.Leave
        Try
            cboSqCalculo.Refresh()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cboTipoProcesso_Enter() Handles cboTipoProcesso.Enter
        Controlador.cboTipoProcesso_Enter()
    End Sub

    Private Sub cboTipoProcesso_Leave() Handles cboTipoProcesso.Leave
        Controlador.cboTipoProcesso_Leave()
    End Sub

    Private Sub cboTipoValor_Leave() Handles cboTipoValor.Leave
        Controlador.cboTipoValor_Leave()
    End Sub

    Private Sub cboTpCalculo_Enter() Handles cboTpCalculo.Enter
        Controlador.cboTpCalculo_Enter()
    End Sub

    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Controlador.cboTpCalculo_Leave()
    End Sub

    Private Sub chkCredito_Enter() Handles chkCredito.Enter
        Controlador.chkCredito_Enter()
    End Sub

    Private Sub chkDinheiro_Enter() Handles chkDinheiro.Enter
        Controlador.chkDinheiro_Enter()
    End Sub

    Private Sub chkFormadora_Leave() Handles chkFormadora.Leave
        Controlador.chkFormadora_Leave()
    End Sub

    Private Sub chkinAssinatura_Leave() Handles chkinAssinatura.Leave
        Controlador.chkinAssinatura_Leave()
    End Sub

    Private Sub chkIndice_Leave() Handles chkIndice.Leave
        Controlador.chkIndice_Leave()
    End Sub

    Private Sub chkLISTARFUNCIONARIOS_Leave() Handles chkListarFuncionarios.Leave
        Controlador.chkLISTARFUNCIONARIOS_Leave()
    End Sub

    Private Sub chkOrgContabil_Click() Handles chkOrgContabil.Click
        Controlador.chkOrgContabil_Click()
    End Sub

    Private Sub chkSepararAfastados_Click() Handles chkSepararAfastados.Click
        Controlador.chkSepararAfastados_Click()
    End Sub


    Private Sub chkSepararAfastados_Enter() Handles chkSepararAfastados.Enter
        Controlador.chkSepararAfastados_Enter()
    End Sub

    Private Sub chkSepararDemitidos_Leave() Handles chkSepararDemitidos.Leave
        Controlador.chkSepararDemitidos_Leave()
    End Sub

    Private Sub mskDtRef_Leave() Handles mskdtRef.Leave
        Controlador.mskDtRef_Leave()
    End Sub

    Private Sub msknrBanco_Enter() Handles msknrBanco.Enter
        Controlador.msknrBanco_Enter()
    End Sub

    Private Sub optSeleciona_Enter() Handles optSeleciona.Enter
        Controlador.optSeleciona_Enter()
    End Sub


    ''' <summary>
    ''' OutrosEventos carries an event name string from the button bar. It is forwarded unchanged
    ''' for the controller to interpret.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub msknrAgencia_ButtonClick() Handles msknrAgencia.ButtonClick
        Controlador.msknrAgencia_ButtonClick()
    End Sub

    Private Sub msknrBanco_ButtonClick() Handles msknrBanco.ButtonClick
        Controlador.msknrBanco_ButtonClick()
    End Sub

    ''' <summary>
    ''' Print and clear actions from the button bar are forwarded the same way, so their behaviour
    ''' lives entirely in the controller.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Load goes through Controlador like every other handler, so if no earlier event has built the
    ''' controller, it is built at this point.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub


    ''' <summary>
    ''' Cancel arrives ByRef from the Unload event and is handed straight on. This form writes no
    ''' value into it, so any decision about it is left to the controller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub
    ''' <summary>
    ''' Both Cancel and UnloadMode are ByRef and forwarded as received. This form neither reads nor
    ''' sets them.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub mskdtRef_Change() Handles mskdtRef.Change
        Controlador.mskdtRef_Change()
    End Sub

    Private Sub msknrAgencia_Leave() Handles msknrAgencia.Leave
        Controlador.msknrAgencia_Leave()
    End Sub

    Private Sub msknrBanco_Leave() Handles msknrBanco.Leave
        Controlador.msknrBanco_Leave()
    End Sub

    Private Sub optSeleciona_Click() Handles optSeleciona.Click
        Controlador.optSeleciona_Click()
    End Sub

    Private Sub optTodas_Click() Handles optTodas.Click
        Controlador.optTodas_Click()
    End Sub

    ''' <summary>
    ''' PreviousTab is ByRef and passed through untouched.
    ''' </summary>
    Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click
        Controlador.SSTab1_Click(PreviousTab)
    End Sub

    Private Sub trgDatas_CellChange() Handles trgDatas.CellChange
        Controlador.trgDatas_CellChange()
    End Sub

    Private Sub trgDatas_Enter() Handles trgDatas.Enter
        Controlador.trgDatas_Enter()
    End Sub

    Private Sub trgDatas_Leave() Handles trgDatas.Leave
        Controlador.trgDatas_Leave()
    End Sub

    Private Sub trgMotivoAfastamento_ButtonClick() Handles trgMotivoAfastamento.ButtonClick
        Controlador.trgMotivoAfastamento_ButtonClick()
    End Sub

    ''' <summary>
    ''' The row index from the grid event is passed through as given. This form does not check it
    ''' against the grid's row count.
    ''' </summary>
    Private Sub trgMotivoAfastamento_RowDelete(ByVal Row As Integer) Handles trgMotivoAfastamento.RowDelete
        Controlador.trgMotivoAfastamento_RowDelete(Row)
    End Sub

    Private Sub trgMotivoAfastamento_Enter() Handles trgMotivoAfastamento.Enter
        Controlador.trgMotivoAfastamento_Enter()
    End Sub

    Private Sub trgMotivoAfastamento_RowInsert(ByVal Row As Integer) Handles trgMotivoAfastamento.RowInsert
        Controlador.trgMotivoAfastamento_RowInsert(Row)
    End Sub

    Private Sub trgVerbas_CellChange() Handles trgVerbas.CellChange
        Controlador.trgVerbas_CellChange()
    End Sub

    Private Sub trgVerbas_Click() Handles trgVerbas.Click
        Controlador.trgVerbas_Click()
    End Sub

    Private Sub trgVerbas_ButtonClick() Handles trgVerbas.ButtonClick
        Controlador.trgVerbas_ButtonClick()
    End Sub

    Private Sub trgVerbas_ColumnChange() Handles trgVerbas.ColumnChange
        Controlador.trgVerbas_ColumnChange()
    End Sub

    Private Sub trgVerbas_Enter() Handles trgVerbas.Enter
        Controlador.trgVerbas_Enter()
    End Sub

    ''' <summary>
    ''' Row insert and delete on trgVerbas forward the event's row index unchanged, mirroring the
    ''' trgMotivoAfastamento handlers above.
    ''' </summary>
    Private Sub trgVerbas_RowInsert(ByVal Row As Integer) Handles trgVerbas.RowInsert
        Controlador.trgVerbas_RowInsert(Row)
    End Sub

    Private Sub trgVerbas_RowDelete(ByVal Row As Integer) Handles trgVerbas.RowDelete
        Controlador.trgVerbas_RowDelete(Row)
    End Sub

    Private Sub trgVerbas_Leave() Handles trgVerbas.Leave
        Controlador.trgVerbas_Leave()
    End Sub

    ''' <summary>
    ''' NextTab and Cancel are ByRef, and this form writes neither. Any veto or redirect of the tab
    ''' change is left to the controller's SSTab1_Changing.
    ''' </summary>
    Private Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles SSTab1.Changing
        Controlador.SSTab1_Changing(NextTab, Cancel)
    End Sub
End Class
