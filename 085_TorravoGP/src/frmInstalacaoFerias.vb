' Connects a form to a separate controller object, which holds all of its behaviour. The form
' builds one clrInstalacaoFerias on first use, hands it references to the form itself and to a
' fixed set of its controls (masked fields, check boxes, option buttons, grids, the tab strip,
' navigation buttons and the button bar), and then keeps it in a private field. Each event handler
' in the class consists of exactly one call to the controller method with the matching name. Any
' arguments it receives are passed on unchanged. So the form keeps no state of its own beyond that
' single cached controller reference, and all field checks, navigation, saving, deleting and
' clearing happen on the controller side.
Imports SULibrary
Imports GP.Dominio

''' <summary>
''' The class implements the controlled-form contract through two members: a read-only Controlador
''' property and a CriaAssociaControlador factory. Any code that holds the form through that
''' interface reaches the same cached controller that the handlers below use.
''' </summary>
Public Class frmInstalacaoFerias
    Implements ISUFormControlado(Of clrInstalacaoFerias)

    ''' <summary>
    ''' This field caches the controller. It stays Nothing until Controlador is first read, and
    ''' after that it is never reassigned anywhere in this class, so every handler works with one
    ''' shared instance for the life of the form.
    ''' </summary>
    Private glfControlador As clrInstalacaoFerias

    ''' <summary>
    ''' The controller is created lazily, so it does not exist until something asks for it. Within
    ''' this class, only the event handlers read this property. That means the controller is created
    ''' at the first event that reaches one of them, and it takes the control references as they
    ''' stand at that moment.
    ''' </summary>
    Public ReadOnly Property Controlador As clrInstalacaoFerias Implements ISUFormControlado(Of clrInstalacaoFerias).Controlador
        Get
            ' On the first read the field is Nothing, so the factory runs and its result is
            ' stored. Every later read skips this branch and returns the stored instance. There is
            ' no locking around this check, so it relies on being called from the form's UI
            ' thread.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call builds a new controller and returns it, but it does not store the result. Calling
    ''' this method directly gives a second, independent controller and leaves the one cached in
    ''' glfControlador untouched.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrInstalacaoFerias Implements ISUFormControlado(Of clrInstalacaoFerias).CriaAssociaControlador
        ' The constructor receives Me first. The With block's member assignments run only after
        ' New has returned, so the controller's constructor cannot yet see any of the controls
        ' listed here. If a new control needs to be reachable from the controller, it has to be
        ' added to this list; otherwise the matching controller member will not be set by this
        ' code.
        Return New clrInstalacaoFerias(Me) With {
            .mskCdTipoFerias = mskCdTipoFerias,
            .chkInPagtoFeriasDobro = chkInPagtoFeriasDobro,
            .chkinHorasMesCompetencia = chkinHorasMesCompetencia,
            .tabParametrizaFerias = tabParametrizaFerias,
            .chkinPagarComoAdto = chkinPagarComoAdto,
            .chkinTransitarIntegMesInicio = chkinTransitarIntegMesInicio,
            .chkinPagaAdtoAnalitico = chkinPagaAdtoAnalitico,
            .chkInPagtoFolha = chkInPagtoFolha,
            .chkinPgtoAdiantamento = chkinPgtoAdiantamento,
            .chkinPgtoDiferencaFerias = chkinPgtoDiferencaFerias,
            .optIntegral = optIntegral,
            .optProporcional = optProporcional,
            .optIntegralAberto = optIntegralAberto,
            .optProporcionalAberto = optProporcionalAberto,
            .chkinPgtoFerias = chkinPgtoFerias,
            .chkinPgtoVerbasFerias = chkinPgtoVerbasFerias,
            .chkinFeriasProporcional = chkinFeriasProporcional,
            .chkinPgtoMediaFerias = chkinPgtoMediaFerias,
            .chkinMediaProporcional = chkinMediaProporcional,
            .optTransitaVerbasInicio = optTransitaVerbasInicio,
            .optTransitaVerbasPgto = optTransitaVerbasPgto,
            .chkinPgtoSalarioMesFerias = chkinPgtoSalarioMesFerias,
            .cmdCdTipoFeriasAnterior = cmdCdTipoFeriasAnterior,
            .txtDsTipoFerias = txtDsTipoFerias,
            .sbbButtonBar = sbbButtonBar,
            .mskcdAfastamento = mskcdAfastamento,
            .mskCdTextoObs = mskCdTextoObs,
            .mskCdTextoCabecalho = mskCdTextoCabecalho,
            .mskCdTextoDetalhe = mskCdTextoDetalhe,
            .mskCdTipoMediaPerAberto = mskCdTipoMediaPerAberto,
            .mskCdTipoMediaPerFechado = mskCdTipoMediaPerFechado,
            .mskCeletista = mskCeletista,
            .mskEstatutario = mskEstatutario,
            .mskMesesPrescricao = mskMesesPrescricao,
            .mskQtMesesAquisicao = mskQtMesesAquisicao,
            .trgAusencia = trgAusencia,
            .TrgFaltas = TrgFaltas,
            .trgAfastamento = trgAfastamento,
            .mskQtMesesConcessao = mskQtMesesConcessao,
            .mskQtMesesCritica = mskQtMesesCritica,
            .chkinPgto13Salario = chkinPgto13Salario,
            .chkinPgtoAbono = chkinPgtoAbono,
            .chkInPagaSalarioFamilia = chkInPagaSalarioFamilia,
            .chkinPgtoDiferencaSalario = chkinPgtoDiferencaSalario,
            .txtVlPercTercoFerias = txtVlPercTercoFerias,
            .txtvlPercTercoAbono = txtvlPercTercoAbono,
            .txtvlPercTercoMedia = txtvlPercTercoMedia,
            .cmdPrimeiroCdTipoFerias = cmdPrimeiroCdTipoFerias,
            .cmdProximoCdTipoFerias = cmdProximoCdTipoFerias,
            .cmdUltimoCdTipoFerias = cmdUltimoCdTipoFerias
        }
    End Function

    ''' <summary>
    ''' Every handler from here to the end has the same shape. A control event arrives through a
    ''' Handles clause and becomes one call to the controller method of the same name. This keeps
    ''' the wiring here and the behaviour in the controller, so changing a rule means editing the
    ''' controller, not this form.
    ''' </summary>
    Private Sub chkinHorasMesCompetencia_Enter() Handles chkinHorasMesCompetencia.Enter
        Controlador.chkinHorasMesCompetencia_Enter()
    End Sub

    Private Sub chkinPagarComoAdto_Click() Handles chkinPagarComoAdto.Click
        Controlador.chkinPagarComoAdto_Click()
    End Sub

    Private Sub chkInPagtoFolha_Click() Handles chkInPagtoFolha.Click
        Controlador.chkInPagtoFolha_Click()
    End Sub

    Private Sub chkinPgtoAdiantamento_Click() Handles chkinPgtoAdiantamento.Click
        Controlador.chkinPgtoAdiantamento_Click()
    End Sub

    Private Sub chkinPgtoDiferencaFerias_Leave() Handles chkinPgtoDiferencaFerias.Leave
        Controlador.chkinPgtoDiferencaFerias_Leave()
    End Sub

    Private Sub chkInPgtoFerias_Click() Handles chkinPgtoFerias.Click
        Controlador.chkInPgtoFerias_Click()
    End Sub

    Private Sub chkInPgtoMediaFerias_Click() Handles chkinPgtoMediaFerias.Click
        Controlador.chkInPgtoMediaFerias_Click()
    End Sub

    Private Sub chkinPgtoVerbasFerias_Click() Handles chkinPgtoVerbasFerias.Click
        Controlador.chkinPgtoVerbasFerias_Click()
    End Sub

    Private Sub chkinTransitarIntegMesInicio_Click() Handles chkinTransitarIntegMesInicio.Click
        Controlador.chkinTransitarIntegMesInicio_Click()
    End Sub

    Private Sub cmdCdTipoFeriasAnterior_Click() Handles cmdCdTipoFeriasAnterior.Click
        Controlador.cmdCdTipoFeriasAnterior_Click()
    End Sub

    ''' <summary>
    ''' Unlike most handlers here, this one and Form_Load and Form_Unload below have no Handles
    ''' clause. They run only if something calls them by name.
    ''' </summary>
    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub mskcdAfastamento_ButtonClick() Handles mskcdAfastamento.ButtonClick
        Controlador.mskcdAfastamento_ButtonClick()
    End Sub

    Private Sub mskcdAfastamento_Leave() Handles mskcdAfastamento.Leave
        Controlador.mskcdAfastamento_Leave()
    End Sub

    Private Sub mskCdTextoObs_Enter() Handles mskCdTextoObs.Enter
        Controlador.mskCdTextoObs_Enter()
    End Sub

    Private Sub mskCdTipoFerias_ButtonClick() Handles mskCdTipoFerias.ButtonClick
        Controlador.mskCdTipoFerias_ButtonClick()
    End Sub

    Private Sub mskCdTextoCabecalho_ButtonClick() Handles mskCdTextoCabecalho.ButtonClick
        Controlador.mskCdTextoCabecalho_ButtonClick()
    End Sub

    Private Sub mskCdTextoDetalhe_ButtonClick() Handles mskCdTextoDetalhe.ButtonClick
        Controlador.mskCdTextoDetalhe_ButtonClick()
    End Sub

    Private Sub mskCdTextoObs_ButtonClick() Handles mskCdTextoObs.ButtonClick
        Controlador.mskCdTextoObs_ButtonClick()
    End Sub

    Private Sub mskCdTipoMediaPerAberto_ButtonClick() Handles mskCdTipoMediaPerAberto.ButtonClick
        Controlador.mskCdTipoMediaPerAberto_ButtonClick()
    End Sub

    Private Sub mskCdTipoMediaPerFechado_ButtonClick() Handles mskCdTipoMediaPerFechado.ButtonClick
        Controlador.mskCdTipoMediaPerFechado_ButtonClick()
    End Sub

    Private Sub mskCdTipoMediaPerFechado_Enter() Handles mskCdTipoMediaPerFechado.Enter
        Controlador.mskCdTipoMediaPerFechado_Enter()
    End Sub

    Private Sub mskCeletista_Leave() Handles mskCeletista.Leave
        Controlador.mskCeletista_Leave()
    End Sub

    Private Sub mskEstatutario_Leave() Handles mskEstatutario.Leave
        Controlador.mskEstatutario_Leave()
    End Sub

    Private Sub mskMesesPrescricao_Leave() Handles mskMesesPrescricao.Leave
        Controlador.mskMesesPrescricao_Leave()
    End Sub

    ''' <summary>
    ''' The button bar raises its own named events for delete, save and clear. Each one is forwarded
    ''' without arguments, so the controller has to read whatever it needs directly from the control
    ''' references it was given at creation.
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

    Private Sub cmdPrimeiroCdTipoFerias_Click() Handles cmdPrimeiroCdTipoFerias.Click
        Controlador.cmdPrimeiroCdTipoFerias_Click()
    End Sub

    Private Sub cmdProximoCdTipoFerias_Click() Handles cmdProximoCdTipoFerias.Click
        Controlador.cmdProximoCdTipoFerias_Click()
    End Sub

    Private Sub cmdUltimoCdTipoFerias_Click() Handles cmdUltimoCdTipoFerias.Click
        Controlador.cmdUltimoCdTipoFerias_Click()
    End Sub

    ''' <summary>
    ''' This is the load entry point. If the controller has not been created yet, this is where it
    ''' gets created, because reading Controlador triggers the lazy factory.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is a ByRef Short and is passed straight through. A value the controller writes to it
    ''' reaches this method's caller only if the controller's parameter is ByRef as well.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskCdTextoCabecalho_Enter() Handles mskCdTextoCabecalho.Enter
        Controlador.mskCdTextoCabecalho_Enter()
    End Sub

    Private Sub mskCdTextoCabecalho_Leave() Handles mskCdTextoCabecalho.Leave
        Controlador.mskCdTextoCabecalho_Leave()
    End Sub

    Private Sub mskCdTextoDetalhe_Leave() Handles mskCdTextoDetalhe.Leave
        Controlador.mskCdTextoDetalhe_Leave()
    End Sub

    Private Sub mskCdTextoObs_Leave() Handles mskCdTextoObs.Leave
        Controlador.mskCdTextoObs_Leave()
    End Sub

    Private Sub mskCdTipoFerias_Leave() Handles mskCdTipoFerias.Leave
        Controlador.mskCdTipoFerias_Leave()
    End Sub

    Private Sub mskCdTipoMediaPerAberto_Leave() Handles mskCdTipoMediaPerAberto.Leave
        Controlador.mskCdTipoMediaPerAberto_Leave()
    End Sub

    Private Sub mskCdTipoMediaPerFechado_Leave() Handles mskCdTipoMediaPerFechado.Leave
        Controlador.mskCdTipoMediaPerFechado_Leave()
    End Sub

    Private Sub mskQtMesesAquisicao_Leave() Handles mskQtMesesAquisicao.Leave
        Controlador.mskQtMesesAquisicao_Leave()
    End Sub

    Private Sub mskQtMesesConcessao_Leave() Handles mskQtMesesConcessao.Leave
        Controlador.mskQtMesesConcessao_Leave()
    End Sub

    Private Sub mskQtMesesCritica_Leave() Handles mskQtMesesCritica.Leave
        Controlador.mskQtMesesCritica_Leave()
    End Sub

    ''' <summary>
    ''' This is the button bar's catch-all event. It carries the event name as a string, and the
    ''' controller receives that string exactly as it came in, with no filtering or mapping done
    ''' here.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    ''' <summary>
    ''' PreviousTab is forwarded by reference. The controller therefore sees which tab was active
    ''' before the click, without this form keeping any tab history of its own.
    ''' </summary>
    Private Sub tabParametrizaFerias_Click(ByRef PreviousTab As Short) Handles tabParametrizaFerias.Click
        Controlador.tabParametrizaFerias_Click(PreviousTab)
    End Sub

    ''' <summary>
    ''' The three grids (trgAfastamento, trgAusencia and TrgFaltas) each forward their own cell,
    ''' click, focus and row events separately. Because of that, the controller can tell the grids
    ''' apart by the method that is called, not by a sender argument.
    ''' </summary>
    Private Sub trgAfastamento_CellChange() Handles trgAfastamento.CellChange
        Controlador.trgAfastamento_CellChange()
    End Sub
    Private Sub trgAfastamento_Click() Handles trgAfastamento.Click
        Controlador.trgAfastamento_Click()
    End Sub
    Private Sub trgAfastamento_ButtonClick() Handles trgAfastamento.ButtonClick
        Controlador.trgAfastamento_ButtonClick()
    End Sub
    Private Sub trgAfastamento_Enter() Handles trgAfastamento.Enter
        Controlador.trgAfastamento_Enter()
    End Sub

    ''' <summary>
    ''' Row is the grid's row index, passed by value exactly as received. The same holds for every
    ''' RowInsert and RowDelete handler in this class.
    ''' </summary>
    Private Sub trgAfastamento_RowInsert(Row As Integer) Handles trgAfastamento.RowInsert
        Controlador.trgAfastamento_RowInsert(Row)
    End Sub
    Private Sub trgAfastamento_RowDelete(Row As Integer) Handles trgAfastamento.RowDelete
        Controlador.trgAfastamento_RowDelete(Row)
    End Sub

    Private Sub trgAusencia_CellChange() Handles trgAusencia.CellChange
        Controlador.trgAusencia_CellChange()
    End Sub

    Private Sub trgAusencia_Click() Handles trgAusencia.Click
        Controlador.trgAusencia_Click()
    End Sub

    Private Sub trgAusencia_Enter() Handles trgAusencia.Enter
        Controlador.trgAusencia_Enter()
    End Sub

    Private Sub trgAusencia_RowInsert(Row As Integer) Handles trgAusencia.RowInsert
        Controlador.trgAusencia_RowInsert(Row)
    End Sub
    Private Sub trgAusencia_RowDelete(Row As Integer) Handles trgAusencia.RowDelete
        Controlador.trgAusencia_RowDelete(Row)
    End Sub
    Private Sub TrgFaltas_CellChange() Handles TrgFaltas.CellChange
        Controlador.TrgFaltas_CellChange()
    End Sub

    Private Sub TrgFaltas_Click() Handles TrgFaltas.Click
        Controlador.TrgFaltas_Click()
    End Sub

    Private Sub TrgFaltas_ButtonClick() Handles TrgFaltas.ButtonClick
        Controlador.TrgFaltas_ButtonClick()
    End Sub

    Private Sub TrgFaltas_RowDelete(Row As Integer) Handles TrgFaltas.RowDelete
        Controlador.TrgFaltas_RowDelete(Row)
    End Sub

    Private Sub TrgFaltas_Enter() Handles TrgFaltas.Enter
        Controlador.TrgFaltas_Enter()
    End Sub

    Private Sub TrgFaltas_RowInsert(Row As Integer) Handles TrgFaltas.RowInsert
        Controlador.TrgFaltas_RowInsert(Row)
    End Sub

    Private Sub txtVlPercTercoAbono_Enter() Handles txtvlPercTercoAbono.Enter
        Controlador.txtVlPercTercoAbono_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are forwarded ByRef. If the controller's parameters are also ByRef, it can
    ''' change or clear the key before the text box's KeyDown raiser sees the result. The three
    ''' percentage text boxes each repeat this Enter, KeyDown and Leave pattern.
    ''' </summary>
    Private Sub txtVlPercTercoAbono_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtvlPercTercoAbono.KeyDown
        Controlador.txtVlPercTercoAbono_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlPercTercoAbono_Leave() Handles txtvlPercTercoAbono.Leave
        Controlador.txtVlPercTercoAbono_Leave()
    End Sub
    Private Sub txtVlPercTercoFerias_Enter() Handles txtVlPercTercoFerias.Enter
        Controlador.txtVlPercTercoFerias_Enter()
    End Sub

    Private Sub txtVlPercTercoFerias_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlPercTercoFerias.KeyDown
        Controlador.txtVlPercTercoFerias_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlPercTercoFerias_Leave() Handles txtVlPercTercoFerias.Leave
        Controlador.txtVlPercTercoFerias_Leave()
    End Sub

    Private Sub txtVlPercTercoMedia_Enter() Handles txtvlPercTercoMedia.Enter
        Controlador.txtVlPercTercoMedia_Enter()
    End Sub

    Private Sub txtVlPercTercoMedia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtvlPercTercoMedia.KeyDown
        Controlador.txtVlPercTercoMedia_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlPercTercoMedia_Leave() Handles txtvlPercTercoMedia.Leave
        Controlador.txtVlPercTercoMedia_Leave()
    End Sub

    ''' <summary>
    ''' NextTab and Cancel are passed through ByRef. A controller that sets Cancel to True through
    ''' its own ByRef parameter can therefore stop the tab change, for example while a field on the
    ''' current tab is still invalid.
    ''' </summary>
    Private Sub tabParametrizaFerias_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles tabParametrizaFerias.Changing
        Controlador.tabParametrizaFerias_Changing(NextTab, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
