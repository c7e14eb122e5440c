' Form that owns the on-screen controls but holds none of the screen logic: each event handler
' below forwards straight to a matching method on a clrMovimentacaoPessoal controller. The
' Controlador property creates that controller lazily on first use. It calls
' CriaAssociaControlador, which builds the controller with a reference to this form and one
' reference to each control. All handlers reach the controller only through Controlador, so
' whichever event fires first triggers its construction, and every later event reuses the same
' instance. The control fields must already hold their controls at that first access, because the
' initializer reads them only once.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmMovimentacaoPessoal
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrMovimentacaoPessoal)

    ''' <summary>
    ''' Cached controller. It stays Nothing until Controlador is first read and is reused for the
    ''' life of the form from then on. Nothing here resets it, so the controller keeps the control
    ''' references it received when it was created.
    ''' </summary>
    Private glfControlador As clrMovimentacaoPessoal
    ''' <summary>
    ''' Standard Windows Forms designer container for non-visual components tied to this form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Implements the interface's Controlador member, so callers going through ISUFormControlado
    ''' get the same cached instance that the event handlers below use.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrMovimentacaoPessoal Implements SULibrary.ISUFormControlado(Of clrMovimentacaoPessoal).Controlador
        Get
            ' The first read creates the controller, whether it comes from an event handler or
            ' from an outside caller through the interface. Later reads return the cached instance
            ' without touching the controls again.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller on every call, and only the Controlador property stores the result.
    ''' A direct call therefore yields a separate instance that the handlers below never see. The
    ''' constructor receives the form itself, and the object initializer then sets one controller
    ''' property per control, each under the same name as the form field.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrMovimentacaoPessoal Implements SULibrary.ISUFormControlado(Of clrMovimentacaoPessoal).CriaAssociaControlador
        ' Initializer assignments run after the constructor returns, so the constructor cannot see
        ' any of these controls yet. Each assignment copies whatever the form field holds at this
        ' moment. If this runs before the controls exist, the controller receives Nothing for them
        ' and keeps it, because the cached instance is never rebuilt. Look-alike pairs such as
        ' trgVerbas and trgVerbas1, or optTodas and optTodas1, go to separate properties and must
        ' stay matched by name.
        Return New clrMovimentacaoPessoal(Me) With
                {.chkAdmissao = chkAdmissao, .lstMotivoAdmissao = lstMotivoAdmissao, .lstMotivoDemissao = lstMotivoDemissao,
                    .lstFaltas = lstFaltas, .lstAfastamento = lstAfastamento, .lstEntidades = lstEntidades, .lstMotivoCedencia = lstMotivoCedencia,
                     .chk13Slr = chk13Slr, .lblMensagem = lblMensagem, .chkAberto = chkAberto, .fraAdmitidos = fraAdmitidos,
                        .fraDemitidos = fraDemitidos, .fraCedencia = fraCedencia, .fraVerbas = fraVerbas, .fraAltSalarial = fraAltSalarial,
                            .fraCedenciaRecebido = fraCedenciaRecebido, .fraAfastamento = fraAfastamento, .fraFaltas = fraFaltas,
                                .chkAfastamento = chkAfastamento, .optDtAfastamento = optDtAfastamento, .fraFaixaTempo = fraFaixaTempo,
                                    .chkImprimeAfastamentoCID = chkImprimeAfastamentoCID, .trgCID = trgCID, .chkAfastInicio = chkAfastInicio,
                                        .chkAgenteNocivo = chkAgenteNocivo, .chkCargo = chkCargo, .chkCedenciaEntidade = chkCedenciaEntidade,
                                            .fraOpcoes = fraOpcoes, .fraPagto = fraPagto, .lblMotivoCedencia = lblMotivoCedencia, .lblEntidade = lblEntidade,
                                                .chkCedenciaLocal = chkCedenciaLocal, .chkDemitidos = chkDemitidos, .chkEscala = chkEscala, .chkFaltas = chkFaltas,
                                                    .chkFechadoSemPort = chkFechadoSemPort, .chkFerias = chkFerias, .chkImprimePeriodos = chkImprimePeriodos,
                                                        .chkLiberadoPgto = chkLiberadoPgto, .chkMovFInicio = chkMovFInicio, .chkMvtoFixo = chkMvtoFixo,
                                                            .chkMvtoFuncao = chkMvtoFuncao, .chkMvtoFxaTempo = chkMvtoFxaTempo, .chkMvtoVariavel = chkMvtoVariavel,
                                                                .chkPerdido = chkPerdido, .chkSalario = chkSalario, .chkTransferencia = chkTransferencia, .chkVinculo = chkVinculo,
                                                                    .cmdCancelaProcesso = cmdCancelaProcesso, .mskdtAtePagtoLiberado = mskdtAtePagtoLiberado,
                                                                        .cboPeriodosFaixa = cboPeriodosFaixa, .optClassificaCodigo = optClassificaCodigo, .optClassificaData = optClassificaData,
                                                                            .chkClassificaOcorrencia = chkClassificaOcorrencia, .optDtLancamento = optDtLancamento, .chkSemRetorno = chkSemRetorno,
                                                                                .sbbButtonBar = sbbButtonBar, .mskDtDe = mskDtDe, .mskDtAte = mskDtAte, .chkRecebido = chkRecebido,
                                                                                    .chkCedido = chkCedido, .chkOnusEntidade = chkOnusEntidade, .chkOnusEmpresa = chkOnusEmpresa,
                                                                                        .chkRetroativo = chkRetroativo, .chkAtual = chkAtual, .optSeleciona = optSeleciona, .optSeleciona1 = optSeleciona1,
                                                                                            .mskdtDePagtoLiberado = mskdtDePagtoLiberado, .mskdtDeFechado = mskdtDeFechado, .mskdtAteFechado = mskdtAteFechado,
                                                                                                .mskdtDeAberto = mskdtDeAberto, .mskdtAteAberto = mskdtAteAberto, .mskdtDeSuspenso = mskdtDeSuspenso,
                                                                                                    .mskdtAteSuspenso = mskdtAteSuspenso, .trgVerbas = trgVerbas, .trgVerbas1 = trgVerbas1, .pnlAviso = pnlAviso,
                                                                                                        .lstFaixaTempo = lstFaixaTempo, .chkImpObs = chkImpObs, .chkSaltaPagina = chkSaltaPagina,
                                                                                                            .optTodas = optTodas, .optTodas1 = optTodas1, .chkImpSalBase = chkImpSalBase}
    End Function

    ''' <summary>
    ''' Handlers declare no parameters even though the events supply a sender and arguments. Visual
    ''' Basic's relaxed delegate conversion allows this, and the event data is dropped, so the
    ''' controller methods get nothing beyond the call itself.
    ''' </summary>
    Private Sub chk13Slr_Enter() Handles chk13Slr.Enter
        Controlador.chk13Slr_Enter()
    End Sub

    ''' <summary>
    ''' Enter and Leave are forwarded as separate calls, so the controller is told both when focus
    ''' arrives on a field and when it moves away.
    ''' </summary>
    Private Sub chk13Slr_Leave() Handles chk13Slr.Leave
        Controlador.chk13Slr_Leave()
    End Sub

    Private Sub chkAberto_Leave() Handles chkAberto.Leave
        Controlador.chkAberto_Leave()
    End Sub

    ''' <summary>
    ''' chkAdmissao forwards Click as well as Enter and Leave. The controller therefore gets a
    ''' distinct call for the click itself, apart from the focus changes around it.
    ''' </summary>
    Private Sub chkAdmissao_Click() Handles chkAdmissao.Click
        Controlador.chkAdmissao_Click()
    End Sub

    Private Sub chkAdmissao_Enter() Handles chkAdmissao.Enter
        Controlador.chkAdmissao_Enter()
    End Sub

    Private Sub chkAdmissao_Leave() Handles chkAdmissao.Leave
        Controlador.chkAdmissao_Leave()
    End Sub

    Private Sub chkAfastamento_Click() Handles chkAfastamento.Click
        Controlador.chkAfastamento_Click()
    End Sub

    Private Sub chkAfastamento_Enter() Handles chkAfastamento.Enter
        Controlador.chkAfastamento_Enter()
    End Sub

    Private Sub chkAfastamento_Leave() Handles chkAfastamento.Leave
        Controlador.chkAfastamento_Leave()
    End Sub

    Private Sub chkAfastInicio_Enter() Handles chkAfastInicio.Enter
        Controlador.chkAfastInicio_Enter()
    End Sub

    Private Sub chkAfastInicio_Leave() Handles chkAfastInicio.Leave
        Controlador.chkAfastInicio_Leave()
    End Sub

    Private Sub chkAgenteNocivo_Enter() Handles chkAgenteNocivo.Enter
        Controlador.chkAgenteNocivo_Enter()
    End Sub

    Private Sub chkAgenteNocivo_Leave() Handles chkAgenteNocivo.Leave
        Controlador.chkAgenteNocivo_Leave()
    End Sub

    Private Sub chkCargo_Enter() Handles chkCargo.Enter
        Controlador.chkCargo_Enter()
    End Sub

    Private Sub chkCargo_Leave() Handles chkCargo.Leave
        Controlador.chkCargo_Leave()
    End Sub

    Private Sub chkCedenciaEntidade_Click() Handles chkCedenciaEntidade.Click
        Controlador.chkCedenciaEntidade_Click()
    End Sub

    Private Sub chkCedenciaEntidade_Enter() Handles chkCedenciaEntidade.Enter
        Controlador.chkCedenciaEntidade_Enter()
    End Sub

    Private Sub chkCedenciaEntidade_Leave() Handles chkCedenciaEntidade.Leave
        Controlador.chkCedenciaEntidade_Leave()
    End Sub

    Private Sub chkCedenciaLocal_Click() Handles chkCedenciaLocal.Click
        Controlador.chkCedenciaLocal_Click()
    End Sub

    Private Sub chkCedenciaLocal_Enter() Handles chkCedenciaLocal.Enter
        Controlador.chkCedenciaLocal_Enter()
    End Sub

    Private Sub chkCedenciaLocal_Leave() Handles chkCedenciaLocal.Leave
        Controlador.chkCedenciaLocal_Leave()
    End Sub

    Private Sub chkDemitidos_Click() Handles chkDemitidos.Click
        Controlador.chkDemitidos_Click()
    End Sub

    Private Sub chkDemitidos_Enter() Handles chkDemitidos.Enter
        Controlador.chkDemitidos_Enter()
    End Sub

    Private Sub chkDemitidos_Leave() Handles chkDemitidos.Leave
        Controlador.chkDemitidos_Leave()
    End Sub

    Private Sub chkEscala_Enter() Handles chkEscala.Enter
        Controlador.chkEscala_Enter()
    End Sub

    Private Sub chkEscala_Leave() Handles chkEscala.Leave
        Controlador.chkEscala_Leave()
    End Sub

    Private Sub chkFaltas_Click() Handles chkFaltas.Click
        Controlador.chkFaltas_Click()
    End Sub

    Private Sub chkFaltas_Enter() Handles chkFaltas.Enter
        Controlador.chkFaltas_Enter()
    End Sub

    Private Sub chkFaltas_Leave() Handles chkFaltas.Leave
        Controlador.chkFaltas_Leave()
    End Sub

    ''' <summary>
    ''' Some check boxes, like this one, forward only Leave. The controller hears about them only
    ''' when focus moves away, not at the moment they are toggled.
    ''' </summary>
    Private Sub chkFechadoSemPort_Leave() Handles chkFechadoSemPort.Leave
        Controlador.chkFechadoSemPort_Leave()
    End Sub

    Private Sub chkFerias_Click() Handles chkFerias.Click
        Controlador.chkFerias_Click()
    End Sub

    Private Sub chkFerias_Enter() Handles chkFerias.Enter
        Controlador.chkFerias_Enter()
    End Sub

    Private Sub chkFerias_Leave() Handles chkFerias.Leave
        Controlador.chkFerias_Leave()
    End Sub

    Private Sub chkImprimeAfastamentoCID_Click() Handles chkImprimeAfastamentoCID.Click
        Controlador.chkImprimeAfastamentoCID_Click()
    End Sub

    Private Sub chkImprimePeriodos_Leave() Handles chkImprimePeriodos.Leave
        Controlador.chkImprimePeriodos_Leave()
    End Sub

    Private Sub chkLiberadoPgto_Leave() Handles chkLiberadoPgto.Leave
        Controlador.chkLiberadoPgto_Leave()
    End Sub

    Private Sub chkMovFInicio_Enter() Handles chkMovFInicio.Enter
        Controlador.chkMovFInicio_Enter()
    End Sub

    Private Sub chkMovFInicio_Leave() Handles chkMovFInicio.Leave
        Controlador.chkMovFInicio_Leave()
    End Sub

    Private Sub chkMvtoFixo_Click() Handles chkMvtoFixo.Click
        Controlador.chkMvtoFixo_Click()
    End Sub

    Private Sub chkMvtoFixo_Enter() Handles chkMvtoFixo.Enter
        Controlador.chkMvtoFixo_Enter()
    End Sub

    Private Sub chkMvtoFixo_Leave() Handles chkMvtoFixo.Leave
        Controlador.chkMvtoFixo_Leave()
    End Sub

    Private Sub chkMvtoFuncao_Enter() Handles chkMvtoFuncao.Enter
        Controlador.chkMvtoFuncao_Enter()
    End Sub

    Private Sub chkMvtoFuncao_Leave() Handles chkMvtoFuncao.Leave
        Controlador.chkMvtoFuncao_Leave()
    End Sub

    Private Sub chkMvtoFxaTempo_Click() Handles chkMvtoFxaTempo.Click
        Controlador.chkMvtoFxaTempo_Click()
    End Sub

    Private Sub chkMvtoFxaTempo_Enter() Handles chkMvtoFxaTempo.Enter
        Controlador.chkMvtoFxaTempo_Enter()
    End Sub

    Private Sub chkMvtoFxaTempo_Leave() Handles chkMvtoFxaTempo.Leave
        Controlador.chkMvtoFxaTempo_Leave()
    End Sub

    Private Sub chkMvtoVariavel_Click() Handles chkMvtoVariavel.Click
        Controlador.chkMvtoVariavel_Click()
    End Sub

    Private Sub chkMvtoVariavel_Enter() Handles chkMvtoVariavel.Enter
        Controlador.chkMvtoVariavel_Enter()
    End Sub

    Private Sub chkMvtoVariavel_Leave() Handles chkMvtoVariavel.Leave
        Controlador.chkMvtoVariavel_Leave()
    End Sub

    Private Sub chkPerdido_Leave() Handles chkPerdido.Leave
        Controlador.chkPerdido_Leave()
    End Sub

    Private Sub chkSalario_Click() Handles chkSalario.Click
        Controlador.chkSalario_Click()
    End Sub

    Private Sub chkSalario_Enter() Handles chkSalario.Enter
        Controlador.chkSalario_Enter()
    End Sub

    Private Sub chkSalario_Leave() Handles chkSalario.Leave
        Controlador.chkSalario_Leave()
    End Sub

    Private Sub chkTransferencia_Click() Handles chkTransferencia.Click
        Controlador.chkTransferencia_Click()
    End Sub

    Private Sub chkTransferencia_Enter() Handles chkTransferencia.Enter
        Controlador.chkTransferencia_Enter()
    End Sub

    Private Sub chkTransferencia_Leave() Handles chkTransferencia.Leave
        Controlador.chkTransferencia_Leave()
    End Sub

    Private Sub chkVinculo_Click() Handles chkVinculo.Click
        Controlador.chkVinculo_Click()
    End Sub

    Private Sub chkVinculo_Enter() Handles chkVinculo.Enter
        Controlador.chkVinculo_Enter()
    End Sub

    Private Sub chkVinculo_Leave() Handles chkVinculo.Leave
        Controlador.chkVinculo_Leave()
    End Sub

    ''' <summary>
    ''' The cancel button keeps no state of its own here. Whatever stopping it causes happens inside
    ''' the controller.
    ''' </summary>
    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

    ''' <summary>
    ''' Change is raised while this masked date is being edited, separately from its Leave forward
    ''' further down. The controller therefore receives both kinds of call for this one field.
    ''' </summary>
    Private Sub mskdtAtePagtoLiberado_Change() Handles mskdtAtePagtoLiberado.Change
        Controlador.mskdtAtePagtoLiberado_Change()
    End Sub

    Private Sub optClassificaCodigo_Leave() Handles optClassificaCodigo.Leave
        Controlador.optClassificaCodigo_Leave()
    End Sub

    Private Sub optClassificaData_Click() Handles optClassificaData.Click
        Controlador.optClassificaData_Click()
    End Sub

    Private Sub optClassificaData_Leave() Handles optClassificaData.Leave
        Controlador.optClassificaData_Leave()
    End Sub

    Private Sub optDtAfastamento_Click() Handles optDtAfastamento.Click
        Controlador.optDtAfastamento_Click()
    End Sub

    Private Sub optDtLancamento_Click() Handles optDtLancamento.Click
        Controlador.optDtLancamento_Click()
    End Sub

    ''' <summary>
    ''' The only button-bar event with an argument. Its string is passed on unchanged, and choosing
    ''' an action from it is left to the controller.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    ''' <summary>
    ''' Print and clear actions from the button bar go through the same lazy property as the field
    ''' events. Either can be the call that creates the controller.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Form_Load and Form_Paint have no Handles clause, unlike the other handlers. They run only
    ''' when invoked by name or attached with AddHandler. Each still goes through Controlador and
    ''' can be the call that creates the controller.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Double-clicks on the list boxes are forwarded without the clicked item. The selection the
    ''' list holds at that moment is the only context the controller has.
    ''' </summary>
    Private Sub lstAfastamento_DblClick() Handles lstAfastamento.DblClick
        Controlador.lstAfastamento_DblClick()
    End Sub

    Private Sub lstEntidades_DblClick() Handles lstEntidades.DblClick
        Controlador.lstEntidades_DblClick()
    End Sub

    Private Sub lstFaixaTempo_DblClick() Handles lstFaixaTempo.DblClick
        Controlador.lstFaixaTempo_DblClick()
    End Sub

    Private Sub lstFaltas_DblClick() Handles lstFaltas.DblClick
        Controlador.lstFaltas_DblClick()
    End Sub

    Private Sub lstMotivoAdmissao_DblClick() Handles lstMotivoAdmissao.DblClick
        Controlador.lstMotivoAdmissao_DblClick()
    End Sub

    Private Sub lstMotivoCedencia_DblClick() Handles lstMotivoCedencia.DblClick
        Controlador.lstMotivoCedencia_DblClick()
    End Sub

    Private Sub lstMotivoDemissao_DblClick() Handles lstMotivoDemissao.DblClick
        Controlador.lstMotivoDemissao_DblClick()
    End Sub

    ''' <summary>
    ''' mskdtAteAberto is the only date field in this group with an Enter forward as well as Leave.
    ''' The other masked dates here forward Leave only, and mskdtAtePagtoLiberado also forwards
    ''' Change.
    ''' </summary>
    Private Sub mskdtAteAberto_Enter() Handles mskdtAteAberto.Enter
        Controlador.mskdtAteAberto_Enter()
    End Sub

    Private Sub mskdtAteAberto_Leave() Handles mskdtAteAberto.Leave
        Controlador.mskdtAteAberto_Leave()
    End Sub

    ''' <summary>
    ''' The From and To fields of each date pair report separately on Leave. When one of them
    ''' arrives, the other still holds whatever value it had before.
    ''' </summary>
    Private Sub mskdtAteFechado_Leave() Handles mskdtAteFechado.Leave
        Controlador.mskdtAteFechado_Leave()
    End Sub

    Private Sub mskdtAtePagtoLiberado_Leave() Handles mskdtAtePagtoLiberado.Leave
        Controlador.mskdtAtePagtoLiberado_Leave()
    End Sub

    Private Sub mskdtAteSuspenso_Leave() Handles mskdtAteSuspenso.Leave
        Controlador.mskdtAteSuspenso_Leave()
    End Sub

    Private Sub mskdtDeAberto_Leave() Handles mskdtDeAberto.Leave
        Controlador.mskdtDeAberto_Leave()
    End Sub

    Private Sub mskdtDeFechado_Leave() Handles mskdtDeFechado.Leave
        Controlador.mskdtDeFechado_Leave()
    End Sub

    Private Sub mskdtDePagtoLiberado_Leave() Handles mskdtDePagtoLiberado.Leave
        Controlador.mskdtDePagtoLiberado_Leave()
    End Sub

    Private Sub mskdtDeSuspenso_Leave() Handles mskdtDeSuspenso.Leave
        Controlador.mskdtDeSuspenso_Leave()
    End Sub

    ''' <summary>
    ''' optDtAfastamento and optDtLancamento forward both Click and Leave, while optClassificaCodigo
    ''' forwards Leave only.
    ''' </summary>
    Private Sub optDtAfastamento_Leave() Handles optDtAfastamento.Leave
        Controlador.optDtAfastamento_Leave()
    End Sub

    Private Sub optDtLancamento_Leave() Handles optDtLancamento.Leave
        Controlador.optDtLancamento_Leave()
    End Sub

    ''' <summary>
    ''' optSeleciona and optSeleciona1 forward Click only, and each goes to its own controller
    ''' method, matching the separate properties they were given in CriaAssociaControlador.
    ''' </summary>
    Private Sub optSeleciona_Click() Handles optSeleciona.Click
        Controlador.optSeleciona_Click()
    End Sub

    Private Sub optSeleciona1_Click() Handles optSeleciona1.Click
        Controlador.optSeleciona1_Click()
    End Sub
End Class
