' Builds the transport-voucher protocol form (frmProtocoloValeTransp), which holds no logic of its
' own: every event handler forwards to a method of the same name on one clrProtocoloValeTransp
' controller, passing along any argument it receives, such as the button-bar event name or a grid
' row index. The controller is built lazily the first time Controlador is read. It is constructed
' with the form itself and then given references to the form's check boxes, masked inputs, option
' buttons, frames, labels, two grids and button bar, so it can read and change them directly.
' Whichever handler fires first creates the controller, and every later event on the form reuses
' that same instance. Both the lazy property and the factory method exist to satisfy
' SULibrary.ISUFormControlado.
Partial Public Class frmProtocoloValeTransp
    Inherits frmBase

    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrProtocoloValeTransp)

    ''' <summary>
    ''' Cache for the controller. It is Nothing until Controlador is first read, and no code here
    ''' ever resets it, so one controller serves the form for its whole life.
    ''' </summary>
    Private glfControlador As clrProtocoloValeTransp
    ''' <summary>
    ''' Every handler below reaches the controller through this property. The first read creates and
    ''' stores the controller, and later reads return the stored object, so state the controller
    ''' keeps between events carries over from one event to the next.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrProtocoloValeTransp Implements SULibrary.ISUFormControlado(Of clrProtocoloValeTransp).Controlador
        Get
            ' Creation happens only on the Nothing check, so the wiring in CriaAssociaControlador
            ' runs just once through this path.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Public because the interface requires it. Calling it directly builds a fresh controller that
    ''' is not stored in glfControlador, so that object is separate from the one the event handlers
    ''' use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrProtocoloValeTransp Implements SULibrary.ISUFormControlado(Of clrProtocoloValeTransp).CriaAssociaControlador
        ' The form passes itself to the constructor so the controller has a reference back to it.
        Dim C As New clrProtocoloValeTransp(Me)
        ' Each assignment hands the controller a reference to the form's own control, not a copy.
        ' Anything the controller changes on these fields therefore shows on screen. A control the
        ' controller needs must be assigned here, or this method leaves the controller's field
        ' unset.
        With C
            .chkPorQuebra = Me.chkPorQuebra
            .mskcdIndicadorFuncional = Me.mskcdIndicadorFuncional
            .ListTarifa = Me.ListTarifa
            .chkEmpresa = Me.chkEmpresa
            .FraEmpresa = Me.FraEmpresa
            .lbldsOrganograma = Me.lbldsOrganograma
            .trgEmpresa = Me.trgEmpresa
            .trgLotacao = Me.trgLotacao
            .chkFalta = Me.chkFalta
            .chkFerias = Me.chkFerias
            .chkImprimeresumo = Me.chkImprimeresumo
            .chkSomente = Me.chkSomente
            .chkResumoEmp = Me.chkResumoEmp
            .chkInFuncional = Me.chkInFuncional
            .mskcdGrupoIndicador = Me.mskcdGrupoIndicador
            .optSimplificado = Me.optSimplificado
            .chkEmpLinha = Me.chkEmpLinha
            .chkdevolucao = Me.chkdevolucao
            .chkSituacao = Me.chkSituacao
            .mskCdPeriodoTransp = Me.mskCdPeriodoTransp
            .lblDtInicioPeriodo = Me.lblDtInicioPeriodo
            .lblDtFimPeriodo = Me.lblDtFimPeriodo
            .chkAfastamento = Me.chkAfastamento
            .chkImprimeValor = Me.chkImprimeValor
            .chkinSuspensos = Me.chkinSuspensos
            .chkSoOcorrencia = Me.chkSoOcorrencia
            .ChkSoSuspenso = Me.ChkSoSuspenso
            .optCartao = Me.optCartao
            .fraQuebra = Me.fraQuebra
            .FraSituacao = Me.FraSituacao
            .OptConjunto = Me.OptConjunto
            .OptIndividual = Me.OptIndividual
            .sbbButtonBar = Me.sbbButtonBar
            .mskDtRef = Me.mskDtRef
            .lblorg = Me.lblorg
            ' Label7 and Label8 are passed under their plain designer names, so the controller
            ' refers to them by those same names.
            .Label7 = Me.Label7
            .Label8 = Me.Label8
        End With
        Return C
    End Function

    ''' <summary>
    ''' chkEmpresa has two handlers, Click here and Leave further down, and each forwards to its own
    ''' controller method.
    ''' </summary>
    Private Sub chkEmpresa_Click() Handles chkEmpresa.Click
        Controlador.chkEmpresa_Click()
    End Sub

    Private Sub chkFalta_Leave() Handles chkFalta.Leave
        Controlador.chkFalta_Leave()
    End Sub

    Private Sub chkFerias_Leave() Handles chkFerias.Leave
        Controlador.chkFerias_Leave()
    End Sub

    Private Sub chkImprimeresumo_Click() Handles chkImprimeresumo.Click
        Controlador.chkImprimeresumo_Click()
    End Sub

    Private Sub chkInFuncional_Click() Handles chkInFuncional.Click
        Controlador.chkInFuncional_Click()
    End Sub

    Private Sub chkResumoEmp_Leave() Handles chkResumoEmp.Leave
        Controlador.chkResumoEmp_Leave()
    End Sub

    Private Sub chkSomente_Click() Handles chkSomente.Click
        Controlador.chkSomente_Click()
    End Sub

    ''' <summary>
    ''' The masked code fields forward ButtonClick, Enter and Leave separately, so the controller
    ''' can respond to the lookup button, focus arriving and focus leaving as distinct events.
    ''' </summary>
    Private Sub mskcdIndicadorFuncional_ButtonClick() Handles mskcdIndicadorFuncional.ButtonClick
        Controlador.mskcdIndicadorFuncional_ButtonClick()
    End Sub

    Private Sub mskcdIndicadorFuncional_Enter() Handles mskcdIndicadorFuncional.Enter
        Controlador.mskcdIndicadorFuncional_Enter()
    End Sub

    Private Sub mskcdIndicadorFuncional_Leave() Handles mskcdIndicadorFuncional.Leave
        Controlador.mskcdIndicadorFuncional_Leave()
    End Sub

    Private Sub mskcdGrupoIndicador_ButtonClick() Handles mskcdGrupoIndicador.ButtonClick
        Controlador.mskcdGrupoIndicador_ButtonClick()
    End Sub

    Private Sub mskcdGrupoIndicador_Enter() Handles mskcdGrupoIndicador.Enter
        Controlador.mskcdGrupoIndicador_Enter()
    End Sub

    Private Sub mskcdGrupoIndicador_Leave() Handles mskcdGrupoIndicador.Leave
        Controlador.mskcdGrupoIndicador_Leave()
    End Sub

    Private Sub chkdevolucao_Leave() Handles chkdevolucao.Leave
        Controlador.chkdevolucao_Leave()
    End Sub

    Private Sub chkEmpLinha_Leave() Handles chkEmpLinha.Leave
        Controlador.chkEmpLinha_Leave()
    End Sub

    Private Sub chkEmpresa_Leave() Handles chkEmpresa.Leave
        Controlador.chkEmpresa_Leave()
    End Sub

    Private Sub chkAfastamento_Leave() Handles chkAfastamento.Leave
        Controlador.chkAfastamento_Leave()
    End Sub

    Private Sub chkImprimeresumo_Leave() Handles chkImprimeresumo.Leave
        Controlador.chkImprimeresumo_Leave()
    End Sub

    Private Sub chkImprimeValor_Leave() Handles chkImprimeValor.Leave
        Controlador.chkImprimeValor_Leave()
    End Sub

    Private Sub chkInFuncional_Leave() Handles chkInFuncional.Leave
        Controlador.chkInFuncional_Leave()
    End Sub

    Private Sub chkinSuspensos_Leave() Handles chkinSuspensos.Leave
        Controlador.chkinSuspensos_Leave()
    End Sub

    Private Sub chkPorQuebra_Leave() Handles chkPorQuebra.Leave
        Controlador.chkPorQuebra_Leave()
    End Sub

    Private Sub chkSituacao_Leave() Handles chkSituacao.Leave
        Controlador.chkSituacao_Leave()
    End Sub

    Private Sub chkSomente_Leave() Handles chkSomente.Leave
        Controlador.chkSomente_Leave()
    End Sub

    Private Sub chkSoOcorrencia_Leave() Handles chkSoOcorrencia.Leave
        Controlador.chkSoOcorrencia_Leave()
    End Sub

    ''' <summary>
    ''' VB matches names without regard to case, so ChkSoSuspenso here and TrgLotacao_click below
    ''' still bind to the controls declared with other casing.
    ''' </summary>
    Private Sub ChkSoSuspenso_Leave() Handles ChkSoSuspenso.Leave
        Controlador.ChkSoSuspenso_Leave()
    End Sub

    Private Sub optCartao_Click() Handles optCartao.Click
        Controlador.optCartao_Click()
    End Sub

    Private Sub optCartao_Leave() Handles optCartao.Leave
        Controlador.optCartao_Leave()
    End Sub

    Private Sub OptConjunto_Click() Handles OptConjunto.Click
        Controlador.OptConjunto_Click()
    End Sub

    Private Sub OptIndividual_Click() Handles OptIndividual.Click
        Controlador.OptIndividual_Click()
    End Sub

    Private Sub optSimplificado_Click() Handles optSimplificado.Click
        Controlador.optSimplificado_Click()
    End Sub

    Private Sub optSimplificado_Leave() Handles optSimplificado.Leave
        Controlador.optSimplificado_Leave()
    End Sub

    ''' <summary>
    ''' The event name string from the button bar is passed to the controller unchanged.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskCdPeriodoTransp_ButtonClick() Handles mskCdPeriodoTransp.ButtonClick
        Controlador.mskCdPeriodoTransp_ButtonClick()
    End Sub

    ''' <summary>
    ''' Imprime and Limpa are dedicated button-bar events, separate from the generic OutrosEventos
    ''' above.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Handles MyBase.Load, so the form's load event reaches the controller through the same lazy
    ''' property as every other event.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub mskCdPeriodoTransp_Leave() Handles mskCdPeriodoTransp.Leave
        Controlador.mskCdPeriodoTransp_Leave()
    End Sub

    Private Sub OptConjunto_Leave() Handles OptConjunto.Leave
        Controlador.OptConjunto_Leave()
    End Sub

    Private Sub OptIndividual_Leave() Handles OptIndividual.Leave
        Controlador.OptIndividual_Leave()
    End Sub

    ''' <summary>
    ''' Both grids forward the same six events: CellChange, Click, ButtonClick, Enter, RowInsert and
    ''' RowDelete.
    ''' </summary>
    Private Sub trgEmpresa_CellChange() Handles trgEmpresa.CellChange
        Controlador.trgEmpresa_CellChange()
    End Sub

    Private Sub trgEmpresa_Click() Handles trgEmpresa.Click
        Controlador.trgEmpresa_Click()
    End Sub

    Private Sub trgEmpresa_ButtonClick() Handles trgEmpresa.ButtonClick
        Controlador.trgEmpresa_ButtonClick()
    End Sub

    Private Sub trgEmpresa_Enter() Handles trgEmpresa.Enter
        Controlador.trgEmpresa_Enter()
    End Sub

    ''' <summary>
    ''' The row index supplied by the grid's RowInsert event is passed to the controller unchanged;
    ''' RowDelete below does the same.
    ''' </summary>
    Private Sub trgEmpresa_RowInsert(ByVal Row As Integer) Handles trgEmpresa.RowInsert
        Controlador.trgEmpresa_RowInsert(Row)
    End Sub

    Private Sub trgEmpresa_RowDelete(ByVal Row As Integer) Handles trgEmpresa.RowDelete
        Controlador.trgEmpresa_RowDelete(Row)
    End Sub

    Private Sub trgLotacao_CellChange() Handles trgLotacao.CellChange
        Controlador.trgLotacao_CellChange()
    End Sub

    ''' <summary>
    ''' Despite the different casing of its name, this handler is bound to trgLotacao.Click.
    ''' </summary>
    Private Sub TrgLotacao_click() Handles trgLotacao.Click
        Controlador.TrgLotacao_click()
    End Sub

    Private Sub trgLotacao_ButtonClick() Handles trgLotacao.ButtonClick
        Controlador.trgLotacao_ButtonClick()
    End Sub

    Private Sub trgLotacao_Enter() Handles trgLotacao.Enter
        Controlador.trgLotacao_Enter()
    End Sub

    Private Sub trgLotacao_RowInsert(ByVal Row As Integer) Handles trgLotacao.RowInsert
        Controlador.trgLotacao_RowInsert(Row)
    End Sub

    Private Sub trgLotacao_RowDelete(ByVal Row As Integer) Handles trgLotacao.RowDelete
        Controlador.trgLotacao_RowDelete(Row)
    End Sub


End Class
