' Coordinates how LC contracts, termos aditivos and contract rescissions are sent to CP, and keeps
' all of its working state in Shared fields. A Confirma method runs first. It resets that state
' through InicializaPropriedades, asks CP whether contract integration is enabled and whether the
' management unit is decentralized, and loads the CP copy of the record. When every check passes,
' it also gets an accounting movement date from the user and sets the confirmation flag. The
' matching Grava method then runs inside a progress form, does not reinitialize, and so reads
' whatever the preceding Confirma call left behind. The Exclui methods initialize and, for records
' with status Alteracao, confirm on their own.
Imports [AS].Comum
Imports VBLibrary

''' <summary>
''' Every member is Shared, so the process holds one set of integration state. Each
''' InicializaPropriedades call overwrites it, whether the caller is a contract flow or a termo
''' aditivo flow.
''' </summary>
Public Class clsIntegracaoInstrumentoContratualCPService

    ''' <summary>
    ''' Filled by PreencheDataMovimento from the date dialog, or set to Today by the Exclui methods.
    ''' InicializaPropriedades resets it to the default Date.
    ''' </summary>
    Private Shared glfDataMovimentoContabil As Date
    ''' <summary>
    ''' Becomes True only after a user confirmation, or automatically in the Exclui methods for
    ''' status Alteracao. The Confirma properties test it first with AndAlso, so while it is False
    ''' the checks that dereference ContratoLC or TermoAditivoLC are never evaluated.
    ''' </summary>
    Private Shared glfUsuarioConfirmouIntegracaoCP As Boolean
    ''' <summary>
    ''' Result of modLCLIB.funCPintegrado for the exercise year. When it is False the ini path stays
    ''' empty, and the parameter and decentralized flags come back False without any CP connection.
    ''' </summary>
    Private Shared glfLCIntegradoCP As Boolean
    ''' <summary>
    ''' Empty unless LCIntegradoCP is True. It is the ini path handed to every
    ''' SULibrary.clsIntegrador connection opened here.
    ''' </summary>
    Private Shared glfCaminhoArquivoIniCP As String
    Private Shared glfParametroIntegracaoContratoEstaAtivo As Boolean
    ''' <summary>
    ''' True only when CP reports the unit as decentralized and CP's institution type is Prefeitura.
    ''' A True value blocks both contract and termo aditivo integration.
    ''' </summary>
    Private Shared glfUnidadeGestoraEhDescentralizada As Boolean
    ''' <summary>
    ''' The LC contract given to the last InicializaPropriedades call. The status properties
    ''' dereference it, so they must not be read before an initialization.
    ''' </summary>
    Private Shared glfContratoLC As clsContrato
    ''' <summary>
    ''' CP snapshots stay Nothing until they are loaded by the InicializaPropriedades variants or
    ''' the Grava methods. An empty container counts as not existing.
    ''' </summary>
    Private Shared glfContratoCP As SULibrary.clsContainer
    ''' <summary>
    ''' Only InicializaPropriedadesTermoAditivo sets this. After a contract-only initialization it
    ''' is Nothing, so the termo aditivo properties need that path.
    ''' </summary>
    Private Shared glfTermoAditivoLC As clsTermoAditivoViewModel
    Private Shared glfTermoAditivoCP As SULibrary.clsContainer

#Region " Métodos de Acesso Públicos "

    ''' <summary>
    ''' The serial check only runs when UF is SaoPaulo, because AndAlso stops at the first False.
    ''' The serial string is passed to modControleVersao.funNrserie as is.
    ''' </summary>
    Public Shared ReadOnly Property EhClientePilotoAlraria As Boolean
        Get
            Return (modXLIB.glbPrefeitura.UF = enuUF.SaoPaulo AndAlso modControleVersao.funNrserie("03081031642"))
        End Get
    End Property

    Public Shared ReadOnly Property EhClientePilotoMirovex As Boolean
        Get
            Return (modXLIB.glbPrefeitura.UF = enuUF.SaoPaulo AndAlso modControleVersao.funNrserie("03081029899"))
        End Get
    End Property

    ''' <summary>
    ''' Outer gate for the operations here: Goias clients plus the two São Paulo pilot checks. When
    ''' it is False, every Confirma, Grava and Exclui method does nothing and
    ''' HabilitaBotaoIntegracao returns False.
    ''' </summary>
    Public Shared ReadOnly Property UnidadeFederativaUtilizaIntegracaoContrato As Boolean
        Get
            Return modXLIB.glbPrefeitura.UF = enuUF.Goias OrElse clsIntegracaoInstrumentoContratualCPService.EhClientePilotoAlraria OrElse _
                    clsIntegracaoInstrumentoContratualCPService.EhClientePilotoMirovex
        End Get
    End Property


    ''' <summary>
    ''' Holds the default Date until PreencheDataMovimento stores a confirmed date or an Exclui
    ''' method sets Today.
    ''' </summary>
    Public Shared ReadOnly Property DataMovimentoContabil As Date
        Get
            Return clsIntegracaoInstrumentoContratualCPService.glfDataMovimentoContabil
        End Get
    End Property

    'Indica se o usuário confirmou integração
    Private Shared ReadOnly Property UsuarioConfirmouIntegracaoCP As Boolean
        Get
            Return clsIntegracaoInstrumentoContratualCPService.glfUsuarioConfirmouIntegracaoCP
        End Get
    End Property

    'Indica se LC está integrado com CP
    Public Shared ReadOnly Property LCIntegradoCP As Boolean
        Get
            Return clsIntegracaoInstrumentoContratualCPService.glfLCIntegradoCP
        End Get
    End Property

    'Caminho do arquivo .ini da CP 
    Public Shared ReadOnly Property CaminhoArquivoIniCP As String
        Get
            Return clsIntegracaoInstrumentoContratualCPService.glfCaminhoArquivoIniCP
        End Get
    End Property

    'Indica se o parâmetro Integração via contrato está ativo na CP
    Public Shared ReadOnly Property ParametroIntegracaoContratoEstaAtivo As Boolean
        Get
            Return clsIntegracaoInstrumentoContratualCPService.glfParametroIntegracaoContratoEstaAtivo
        End Get
    End Property

    'Indica se a Unidade Gestora do contrato é descentralizada na CP
    Public Shared ReadOnly Property UnidadeGestoraEhDescentralizada As Boolean
        Get
            Return clsIntegracaoInstrumentoContratualCPService.glfUnidadeGestoraEhDescentralizada
        End Get
    End Property

    'Container que contém os dados do contrato da LC
    Public Shared ReadOnly Property ContratoLC As clsContrato
        Get
            Return clsIntegracaoInstrumentoContratualCPService.glfContratoLC
        End Get
    End Property

    'Container que contém os dados do contrato da CP
    Public Shared ReadOnly Property ContratoCP As SULibrary.clsContainer
        Get
            Return clsIntegracaoInstrumentoContratualCPService.glfContratoCP
        End Get
    End Property

    'Container que contém os dados do termo aditivo da LC
    Public Shared ReadOnly Property TermoAditivoLC As clsTermoAditivoViewModel
        Get
            Return clsIntegracaoInstrumentoContratualCPService.glfTermoAditivoLC
        End Get
    End Property

    'Container que contém os dados do termo aditivo da CP
    Public Shared ReadOnly Property TermoAditivoCP As SULibrary.clsContainer
        Get
            Return clsIntegracaoInstrumentoContratualCPService.glfTermoAditivoCP
        End Get
    End Property

    'Indica se o contrato existe no ambiente da CP 
    Public Shared ReadOnly Property ContratoCPExiste As Boolean
        Get
            ' False both when the CP lookup never ran (Nothing) and when it returned no rows.
            Return clsIntegracaoInstrumentoContratualCPService.ContratoCP IsNot Nothing AndAlso clsIntegracaoInstrumentoContratualCPService.ContratoCP.Count > 0
        End Get
    End Property

    'Indica se o termo aditivo existe no ambiente da CP
    Public Shared ReadOnly Property TermoAditivoCPExiste As Boolean
        Get
            Return clsIntegracaoInstrumentoContratualCPService.TermoAditivoCP IsNot Nothing AndAlso clsIntegracaoInstrumentoContratualCPService.TermoAditivoCP.Count > 0
        End Get
    End Property

    'Indica se permite integrar o contrato. Depende do status de integração
    Public Shared ReadOnly Property PermiteIntegrarContrato As Boolean
        Get
            ' Status Alteracao always allows integration. Inclusao allows it only while CP has no
            ' matching contract. For example, status Inclusao with ContratoCP holding one row
            ' gives False, so a contract already present in CP is not offered for inclusion again.
            ' Any other status gives False.
            Return clsIntegracaoInstrumentoContratualCPService.ContratoLC.CODIGO_STATUS_INTEGRACAO_CP = enuStatusControleCP.Alteracao OrElse _
                    (clsIntegracaoInstrumentoContratualCPService.ContratoLC.CODIGO_STATUS_INTEGRACAO_CP = enuStatusControleCP.Inclusao AndAlso Not clsIntegracaoInstrumentoContratualCPService.ContratoCPExiste)
        End Get
    End Property

    'Indica se permite integrar o termo aditivo. Depende do status de integração
    Public Shared ReadOnly Property PermiteIntegrarTermoAditivo As Boolean
        Get
            ' Same rule for the termo aditivo, based on its CodigoStatusIntegracaoCP and the
            ' TermoAditivoCP lookup.
            Return clsIntegracaoInstrumentoContratualCPService.TermoAditivoLC.CodigoStatusIntegracaoCP = enuStatusControleCP.Alteracao OrElse _
                    (clsIntegracaoInstrumentoContratualCPService.TermoAditivoLC.CodigoStatusIntegracaoCP = enuStatusControleCP.Inclusao AndAlso Not clsIntegracaoInstrumentoContratualCPService.TermoAditivoCPExiste)
        End Get
    End Property

#End Region

#Region " Métodos de Acesso Privados "

    'Indica se permite realizar a integração do contrato com base nas validações
    Private Shared ReadOnly Property PermiteRealizarIntegracaoContrato As Boolean
        Get
            ' All five conditions must hold. The AndAlso chain stops at the first False, and
            ' PermiteIntegrarContrato, which dereferences ContratoLC, is evaluated last.
            Return clsIntegracaoInstrumentoContratualCPService.UnidadeFederativaUtilizaIntegracaoContrato AndAlso _
                    clsIntegracaoInstrumentoContratualCPService.LCIntegradoCP AndAlso clsIntegracaoInstrumentoContratualCPService.ParametroIntegracaoContratoEstaAtivo AndAlso _
                    Not clsIntegracaoInstrumentoContratualCPService.UnidadeGestoraEhDescentralizada AndAlso clsIntegracaoInstrumentoContratualCPService.PermiteIntegrarContrato
        End Get
    End Property

    'Indica se permite realizar a integração do termo aditivo com base nas validações
    Private Shared ReadOnly Property PermiteRealizarIntegracaoTermoAditivo As Boolean
        Get
            ' Adds one condition to the contract checks: the parent contract's own status must be
            ' Alteracao. A contract with status Inclusao therefore gives False whatever the termo
            ' aditivo's status is.
            Return clsIntegracaoInstrumentoContratualCPService.UnidadeFederativaUtilizaIntegracaoContrato AndAlso _
                clsIntegracaoInstrumentoContratualCPService.LCIntegradoCP AndAlso clsIntegracaoInstrumentoContratualCPService.ParametroIntegracaoContratoEstaAtivo AndAlso _
                Not clsIntegracaoInstrumentoContratualCPService.UnidadeGestoraEhDescentralizada AndAlso clsIntegracaoInstrumentoContratualCPService.ContratoLC.CODIGO_STATUS_INTEGRACAO_CP = enuStatusControleCP.Alteracao AndAlso _
                clsIntegracaoInstrumentoContratualCPService.PermiteIntegrarTermoAditivo
        End Get
    End Property

    'Indica se a integração do contrato foi confirmada.
    'Para que esta classe retorne True o usuário deve ter confirmado a Integração do Contrato dentro da tela de Gravação do Instrumento Contratual (frmIntInstrumentoContratual).
    'Esta definição é feita pela propriedade ConfirmaIntegracaoContrato que é usada por outras classes que implementam esta classe
    Public Shared ReadOnly Property ConfirmaIntegracaoContrato As Boolean
        Get
            ' GravaContrato, ExcluiContrato and the rescission methods read this after the
            ' Confirma step. They use it for the progress form and to decide whether to reload the
            ' CP contract.
            Return clsIntegracaoInstrumentoContratualCPService.UsuarioConfirmouIntegracaoCP AndAlso clsIntegracaoInstrumentoContratualCPService.PermiteRealizarIntegracaoContrato
        End Get
    End Property

    'Indica se a integração do termo aditivo foi confirmada.
    'Para que esta classe retorne True o usuário deve ter confirmado a Integração do Termo Aditivo dentro da tela de Termo Aditivo (frmIntTermoAditivo).
    'Esta definição é feita pela propriedade ConfirmaIntegracaoTermoAditivo que é usada por outras classes que implementam esta classe
    Public Shared ReadOnly Property ConfirmaIntegracaoTermoAditivo As Boolean
        Get
            ' GravaTermoAditivo and ExcluiTermoAditivo read this in the same way for the termo
            ' aditivo.
            Return clsIntegracaoInstrumentoContratualCPService.UsuarioConfirmouIntegracaoCP AndAlso clsIntegracaoInstrumentoContratualCPService.PermiteRealizarIntegracaoTermoAditivo
        End Get
    End Property

#End Region


#Region " Métodos Públicos "

    ''' <summary>
    ''' Resets all shared state and reloads it in dependency order: integration flag, ini path, CP
    ''' parameter (which needs the path), then the decentralized check (which needs the parameter).
    ''' Each later step returns False without contacting CP when an earlier one is False. contratoLC
    ''' must not be Nothing, because its cdUnidadeGestora is read.
    ''' </summary>
    Public Shared Sub InicializaPropriedades(anoExercicio As Short, contratoLC As clsContrato)
        ' Assigning Nothing to a Date gives its default value, so a movement date from an earlier
        ' operation does not carry over.
        clsIntegracaoInstrumentoContratualCPService.glfDataMovimentoContabil = Nothing
        clsIntegracaoInstrumentoContratualCPService.glfUsuarioConfirmouIntegracaoCP = False

        'Inicializa variáveis
        clsIntegracaoInstrumentoContratualCPService.glfContratoLC = contratoLC
        clsIntegracaoInstrumentoContratualCPService.glfLCIntegradoCP = modLCLIB.funCPintegrado(anoExercicio, True)
        clsIntegracaoInstrumentoContratualCPService.glfContratoCP = Nothing
        ' Cleared on the termo aditivo path too. InicializaPropriedadesTermoAditivo assigns it
        ' again right after this call.
        clsIntegracaoInstrumentoContratualCPService.glfTermoAditivoLC = Nothing
        clsIntegracaoInstrumentoContratualCPService.glfTermoAditivoCP = Nothing

        'Carrega caminho do arquivo .ini da CP para o exercício enviado
        clsIntegracaoInstrumentoContratualCPService.glfCaminhoArquivoIniCP = ""
        If clsIntegracaoInstrumentoContratualCPService.LCIntegradoCP Then
            clsIntegracaoInstrumentoContratualCPService.glfCaminhoArquivoIniCP = clsIntegracaoCPRepository.RetornaCaminhoCP(anoExercicio)
        End If

        ' Inicializa propriedades da integração
        clsIntegracaoInstrumentoContratualCPService.glfParametroIntegracaoContratoEstaAtivo = clsIntegracaoInstrumentoContratualCPService.ParametroIntegracaoContratoEstaAtivoCP(clsIntegracaoInstrumentoContratualCPService.LCIntegradoCP, clsIntegracaoInstrumentoContratualCPService.CaminhoArquivoIniCP)
        clsIntegracaoInstrumentoContratualCPService.glfUnidadeGestoraEhDescentralizada = clsIntegracaoInstrumentoContratualCPService.UnidadeGestoraEhDescentralizadaCP(clsIntegracaoInstrumentoContratualCPService.LCIntegradoCP, clsIntegracaoInstrumentoContratualCPService.CaminhoArquivoIniCP, _
                                                                                        clsIntegracaoInstrumentoContratualCPService.ParametroIntegracaoContratoEstaAtivo, anoExercicio, contratoLC.cdUnidadeGestora)
    End Sub

    ''' <summary>
    ''' Loads the CP contract only for inclusion, for alteration, or for exclusion of a contract
    ''' with status Alteracao. In every other case ContratoCP stays Nothing and ContratoCPExiste is
    ''' False.
    ''' </summary>
    Private Shared Sub InicializaPropriedadesContrato(anoExercicio As Short, contrato As clsContrato, eventoFuncionalidade As enuEventoFuncionalidade)
        'Inicializa propriedades
        clsIntegracaoInstrumentoContratualCPService.InicializaPropriedades(anoExercicio, contrato)

        ' Carrega Contrato da CP antes de realizar a GRAVAÇÃO
        If eventoFuncionalidade = enuEventoFuncionalidade.Inclusao OrElse eventoFuncionalidade = enuEventoFuncionalidade.Alteracao OrElse _
            (eventoFuncionalidade = enuEventoFuncionalidade.Exclusao AndAlso clsIntegracaoInstrumentoContratualCPService.ContratoLC.CODIGO_STATUS_INTEGRACAO_CP = enuStatusControleCP.Alteracao) Then
            ' The lookup is keyed by the contract's year, unit and number, together with the
            ' integration state computed just before.
            clsIntegracaoInstrumentoContratualCPService.glfContratoCP = clsIntegracaoContratoCPService.RetornaDadosContratoCP(clsIntegracaoInstrumentoContratualCPService.LCIntegradoCP, clsIntegracaoInstrumentoContratualCPService.CaminhoArquivoIniCP, _
                                                                                        clsIntegracaoInstrumentoContratualCPService.ParametroIntegracaoContratoEstaAtivo, clsIntegracaoInstrumentoContratualCPService.UnidadeGestoraEhDescentralizada, _
                                                                                        clsIntegracaoInstrumentoContratualCPService.ContratoLC.dtAnoInstrumentoContratual, clsIntegracaoInstrumentoContratualCPService.ContratoLC.cdUnidadeGestora, _
                                                                                        clsIntegracaoInstrumentoContratualCPService.ContratoLC.nrInstrumentoContratual)
        End If
    End Sub

    ''' <summary>
    ''' Termo aditivo counterpart of InicializaPropriedadesContrato. The exclusion case depends on
    ''' the termo aditivo's own status rather than the contract's.
    ''' </summary>
    Private Shared Sub InicializaPropriedadesTermoAditivo(anoExercicio As Short, contrato As clsContrato, termoAditivo As clsTermoAditivoViewModel, eventoFuncionalidade As enuEventoFuncionalidade)
        'Inicializa propriedades
        clsIntegracaoInstrumentoContratualCPService.InicializaPropriedades(anoExercicio, contrato)

        ' Must come after InicializaPropriedades, which clears this field.
        clsIntegracaoInstrumentoContratualCPService.glfTermoAditivoLC = termoAditivo

        ' Carrega Termo Aditivo da CP antes de realizar a GRAVAÇÃO
        If eventoFuncionalidade = enuEventoFuncionalidade.Inclusao OrElse eventoFuncionalidade = enuEventoFuncionalidade.Alteracao OrElse _
            (eventoFuncionalidade = enuEventoFuncionalidade.Exclusao AndAlso clsIntegracaoInstrumentoContratualCPService.TermoAditivoLC.CodigoStatusIntegracaoCP = enuStatusControleCP.Alteracao) Then
            clsIntegracaoInstrumentoContratualCPService.glfTermoAditivoCP = clsIntegracaoTermoAditivoCPService.RetornaDadosTermoAditivoCP(clsIntegracaoInstrumentoContratualCPService.LCIntegradoCP, clsIntegracaoInstrumentoContratualCPService.CaminhoArquivoIniCP, _
                                                                                        clsIntegracaoInstrumentoContratualCPService.ParametroIntegracaoContratoEstaAtivo, clsIntegracaoInstrumentoContratualCPService.UnidadeGestoraEhDescentralizada, _
                                                                                        termoAditivo.AnoContrato, termoAditivo.CodigoUnidadeGestora, termoAditivo.NumeroContrato, termoAditivo.NumeroTermoAditivo)
        End If
    End Sub

    ''' <summary>
    ''' First half of the contract flow. It decides whether integration is possible and, if so, gets
    ''' the movement date and sets the confirmation that GravaContrato later reads. When
    ''' PermiteRealizarIntegracaoContrato is False, the flag stays False from initialization.
    ''' </summary>
    Public Shared Sub ConfirmaIntegracaoContratoCP(formulario As Object, anoExercicio As Short, contrato As clsContrato, eventoFuncionalidade As enuEventoFuncionalidade)
        If clsIntegracaoInstrumentoContratualCPService.UnidadeFederativaUtilizaIntegracaoContrato Then
            clsIntegracaoInstrumentoContratualCPService.InicializaPropriedadesContrato(anoExercicio, contrato, eventoFuncionalidade)

            ' Se estiver preparado para integrar o contrato no CP e o usuário concordar, pergunta qual data de movimento a ser marcado o contrato no CP
            If clsIntegracaoInstrumentoContratualCPService.PermiteRealizarIntegracaoContrato Then
                ' Status Inclusao asks the user first, with No as the default answer, and proposes
                ' the contract signing date.
                If contrato.CODIGO_STATUS_INTEGRACAO_CP = enuStatusControleCP.Inclusao Then
                    If clsMsg.Pergunta(String.Format("Deseja realizar a integração do contrato no {0}?", "GARMETIX CP"), False) Then
                        ' dtAssinaturaContratada goes through CDate, so it must hold a date that
                        ' can be parsed.
                        PreencheDataMovimento(formulario, CDate(contrato.dtAssinaturaContratada))
                        ' Set only after PreencheDataMovimento returns.
                        clsIntegracaoInstrumentoContratualCPService.glfUsuarioConfirmouIntegracaoCP = True
                    End If
                Else  ' enuStatusControleCP.Alteração
                    ' Reached only with status Alteracao, because PermiteIntegrarContrato admits
                    ' just Alteracao or Inclusao. No question is asked and today's date is
                    ' proposed.
                    PreencheDataMovimento(formulario, Today)
                    clsIntegracaoInstrumentoContratualCPService.glfUsuarioConfirmouIntegracaoCP = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Termo aditivo counterpart of ConfirmaIntegracaoContratoCP. It proposes the termo aditivo's
    ''' signing date on inclusion and blocks a change of value on alteration.
    ''' </summary>
    Public Shared Sub ConfirmaIntegracaoTermoAditivoCP(formulario As Object, anoExercicio As Short, contrato As clsContrato, termoAditivo As clsTermoAditivoViewModel, eventoFuncionalidade As enuEventoFuncionalidade)
        If clsIntegracaoInstrumentoContratualCPService.UnidadeFederativaUtilizaIntegracaoContrato Then
            clsIntegracaoInstrumentoContratualCPService.InicializaPropriedadesTermoAditivo(anoExercicio, contrato, termoAditivo, eventoFuncionalidade)

            ' Se estiver preparado para integrar o TermoAditivo no CP e o usuário concordar, pergunta qual data de movimento a ser marcado o TermoAditivo no CP
            If clsIntegracaoInstrumentoContratualCPService.PermiteRealizarIntegracaoTermoAditivo Then
                If termoAditivo.CodigoStatusIntegracaoCP = enuStatusControleCP.Inclusao Then
                    If clsMsg.Pergunta(String.Format("Deseja realizar a integração do termo aditivo no {0}?", "GARMETIX CP"), False) Then
                        PreencheDataMovimento(formulario, termoAditivo.DataAssinatura)
                        clsIntegracaoInstrumentoContratualCPService.glfUsuarioConfirmouIntegracaoCP = True
                    End If
                Else ' enuStatusControleCP.Alteração
                    ' An integrated termo aditivo may not change its value. The current value is
                    ' read by contract year, unit and number plus termo aditivo year and number.
                    ' For example, Valor 1500 against a stored 1200 is blocked, while an equal
                    ' value goes on to the date dialog.
                    If termoAditivo.Valor <> clsIntegraTermoAditivoCPOcorreRepository.RetornaValorTermoAditivoAtual(termoAditivo.AnoContrato, termoAditivo.CodigoUnidadeGestora, termoAditivo.NumeroContrato, termoAditivo.AnoTermoAditivo, termoAditivo.NumeroTermoAditivo) Then
                        modTrataErrosCompat.LancaMsgInterrupcao(String.Format("Alteração não permitida.{0}{1}Não é permitido alterar o valor do Termo Aditivo quando integrado com o {2}.", vbNewLine, vbNewLine, "GARMETIX CP"), Nothing)
                        ' Leaves without confirming, so the flag stays False and GravaTermoAditivo
                        ' sees ConfirmaIntegracaoTermoAditivo as False.
                        Exit Sub
                    Else
                        PreencheDataMovimento(formulario, Today)
                        clsIntegracaoInstrumentoContratualCPService.glfUsuarioConfirmouIntegracaoCP = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Second half of the contract flow. It does not reinitialize, so it depends on
    ''' ConfirmaIntegracaoContratoCP having run for the same contract.
    ''' clsIntegracaoContratoCPService.Grava is called whether or not integration was confirmed.
    ''' </summary>
    Public Shared Sub GravaContrato(contrato As clsContrato, funcionalidade As enuFuncionalidade, eventoFuncionalidade As enuEventoFuncionalidade, dataPublicacao As Date?)
        If clsIntegracaoInstrumentoContratualCPService.UnidadeFederativaUtilizaIntegracaoContrato Then
            ' The progress text says alteração for status Alteracao and inclusão for every other
            ' status.
            Using frmAguardar As New frmASGenericProgress("Realizando a " & If(contrato.CODIGO_STATUS_INTEGRACAO_CP = enuStatusControleCP.Alteracao, "alteração", "inclusão") & _
                                                          String.Format(" do Contrato Nº {0}/{1} no {2}.", contrato.nrInstrumentoContratual, contrato.dtAnoInstrumentoContratual, "GARMETIX CP"), clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoContrato, False)
                ' Carrega Contrato da CP antes de realizar a GRAVAÇÃO se estiver preparado para integrar o contrato no CP e o usuário concordar
                If clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoContrato AndAlso contrato.CODIGO_STATUS_INTEGRACAO_CP = enuStatusControleCP.Inclusao Then
                    ' For status Inclusao, replaces the snapshot loaded in the Confirma step with
                    ' a fresh read just before writing. For Alteracao, the earlier snapshot is
                    ' kept.
                    clsIntegracaoInstrumentoContratualCPService.glfContratoCP = clsIntegracaoContratoCPService.RetornaDadosContratoCP(clsIntegracaoInstrumentoContratualCPService.LCIntegradoCP, clsIntegracaoInstrumentoContratualCPService.CaminhoArquivoIniCP, _
                                                                                                                    clsIntegracaoInstrumentoContratualCPService.ParametroIntegracaoContratoEstaAtivo, clsIntegracaoInstrumentoContratualCPService.UnidadeGestoraEhDescentralizada, _
                                                                                                                    contrato.dtAnoInstrumentoContratual, contrato.cdUnidadeGestora, contrato.nrInstrumentoContratual)
                End If

                ' Grava o contrato no CP caso o usuário queira seguir com a integração (DataMovimentoContabil possui valor)
                clsIntegracaoContratoCPService.Grava(contrato, funcionalidade, eventoFuncionalidade, dataPublicacao)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Termo aditivo counterpart of GravaContrato. It relies on ConfirmaIntegracaoTermoAditivoCP
    ''' having run first.
    ''' </summary>
    Public Shared Sub GravaTermoAditivo(contrato As clsContrato, termoAditivo As clsTermoAditivoViewModel, funcionalidade As enuFuncionalidade, eventoFuncionalidade As enuEventoFuncionalidade, dataPublicacao As Date?)
        If clsIntegracaoInstrumentoContratualCPService.UnidadeFederativaUtilizaIntegracaoContrato Then
            Using frmAguardar As New frmASGenericProgress("Realizando a " & If(termoAditivo.CodigoStatusIntegracaoCP = enuStatusControleCP.Alteracao, "alteração", "inclusão") & _
                                                          String.Format(" do Termo Aditivo Nº {0}, do Contrato Nº {1}/{2} no {3}.", termoAditivo.NumeroTermoAditivo, termoAditivo.NumeroContrato, termoAditivo.AnoContrato, "GARMETIX CP"), clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoTermoAditivo, False)
                ' Carrega TermoAditivo da CP antes de realizar a GRAVAÇÃO se estiver preparado para integrar o TermoAditivo no CP e o usuário concordar
                If clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoTermoAditivo AndAlso termoAditivo.CodigoStatusIntegracaoCP = enuStatusControleCP.Inclusao Then
                    ' Re-reads the CP termo aditivo right before writing, only when confirmed and
                    ' with status Inclusao.
                    clsIntegracaoInstrumentoContratualCPService.glfTermoAditivoCP = clsIntegracaoTermoAditivoCPService.RetornaDadosTermoAditivoCP(clsIntegracaoInstrumentoContratualCPService.LCIntegradoCP, clsIntegracaoInstrumentoContratualCPService.CaminhoArquivoIniCP, _
                                                                                        clsIntegracaoInstrumentoContratualCPService.ParametroIntegracaoContratoEstaAtivo, clsIntegracaoInstrumentoContratualCPService.UnidadeGestoraEhDescentralizada, _
                                                                                        termoAditivo.AnoContrato, termoAditivo.CodigoUnidadeGestora, termoAditivo.NumeroContrato, termoAditivo.NumeroTermoAditivo)
                End If

                ' Grava o termo aditivo no CP caso o usuário queira seguir com a integração (DataMovimentoContabil possui valor)
                clsIntegracaoTermoAditivoCPService.Grava(contrato, termoAditivo, funcionalidade, eventoFuncionalidade, dataPublicacao)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Needs no user prompt. It reinitializes and, for a contract with status Alteracao, confirms
    ''' automatically with today's date. With status Inclusao the flag stays False, so
    ''' ConfirmaIntegracaoContrato is False, but Grava still runs.
    ''' </summary>
    Public Shared Sub ExcluiContrato(anoExercicio As Short, contrato As clsContrato, funcionalidade As enuFuncionalidade, eventoFuncionalidade As enuEventoFuncionalidade, dataPublicacao As Date?)
        If clsIntegracaoInstrumentoContratualCPService.UnidadeFederativaUtilizaIntegracaoContrato Then
            ' Inicializa propriedades
            clsIntegracaoInstrumentoContratualCPService.InicializaPropriedadesContrato(anoExercicio, contrato, eventoFuncionalidade)

            ' The auto-confirmation must follow InicializaPropriedadesContrato, which resets both
            ' the flag and the date.
            If contrato.CODIGO_STATUS_INTEGRACAO_CP = enuStatusControleCP.Alteracao Then
                clsIntegracaoInstrumentoContratualCPService.glfUsuarioConfirmouIntegracaoCP = True
                clsIntegracaoInstrumentoContratualCPService.glfDataMovimentoContabil = Today
            End If

            'Inclui contrato no Controle de Integração CP caso esteja integrado
            Using frmAguardar As New frmASGenericProgress("Realizando a " & If(eventoFuncionalidade = enuEventoFuncionalidade.Exclusao, "exclusão", "alteração") & _
                                                          String.Format(" do Contrato Nº {0}/{1} no {2}.", contrato.nrInstrumentoContratual, contrato.dtAnoInstrumentoContratual, "GARMETIX CP"), clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoContrato, False)
                clsIntegracaoContratoCPService.Grava(contrato, funcionalidade, eventoFuncionalidade, dataPublicacao)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Termo aditivo counterpart of ExcluiContrato. It auto-confirms with today's date when the
    ''' termo aditivo's status is Alteracao.
    ''' </summary>
    Public Shared Sub ExcluiTermoAditivo(anoExercicio As Short, contrato As clsContrato, termoAditivo As clsTermoAditivoViewModel, funcionalidade As enuFuncionalidade, eventoFuncionalidade As enuEventoFuncionalidade, dataPublicacao As Date?)
        If clsIntegracaoInstrumentoContratualCPService.UnidadeFederativaUtilizaIntegracaoContrato Then
            ' Inicializa propriedades
            clsIntegracaoInstrumentoContratualCPService.InicializaPropriedadesTermoAditivo(anoExercicio, contrato, termoAditivo, eventoFuncionalidade)

            If termoAditivo.CodigoStatusIntegracaoCP = enuStatusControleCP.Alteracao Then
                clsIntegracaoInstrumentoContratualCPService.glfUsuarioConfirmouIntegracaoCP = True
                clsIntegracaoInstrumentoContratualCPService.glfDataMovimentoContabil = Today
            End If

            'Inclui termoAditivo no Controle de Integração CP caso esteja integrado
            Using frmAguardar As New frmASGenericProgress("Realizando a " & If(eventoFuncionalidade = enuEventoFuncionalidade.Exclusao, "exclusão", "alteração") & _
                                                          String.Format(" do Termo Aditivo Nº {0}, do Contrato Nº {1}/{2} no {3}.", termoAditivo.NumeroTermoAditivo, termoAditivo.NumeroContrato, termoAditivo.AnoContrato, "GARMETIX CP"), clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoTermoAditivo, False)
                clsIntegracaoTermoAditivoCPService.Grava(contrato, termoAditivo, funcionalidade, eventoFuncionalidade, dataPublicacao)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Only a contract with status Alteracao that passes every integration check gets a rescission
    ''' date. Otherwise the flag stays False from initialization.
    ''' </summary>
    Public Shared Sub ConfirmaIntegracaoRescisaoContratoCP(formulario As Object, anoExercicio As Short, contrato As clsContrato, eventoFuncionalidade As enuEventoFuncionalidade, dataSugerida As Date)
        If clsIntegracaoInstrumentoContratualCPService.UnidadeFederativaUtilizaIntegracaoContrato Then
            clsIntegracaoInstrumentoContratualCPService.InicializaPropriedadesContrato(anoExercicio, contrato, eventoFuncionalidade)

            ' Se estiver preparado para integrar a Rescisão de Contrato e o usuário concordar, pergunta qual data de movimento a ser marcada no CP
            If contrato.CODIGO_STATUS_INTEGRACAO_CP = enuStatusControleCP.Alteracao AndAlso clsIntegracaoInstrumentoContratualCPService.PermiteRealizarIntegracaoContrato Then
                PreencheDataMovimento(formulario, dataSugerida)

                ' dtRescisao receives dataSugerida as text. The date picked in the dialog is kept
                ' separately in DataMovimentoContabil.
                contrato.dtRescisao = CStr(dataSugerida)
                clsIntegracaoInstrumentoContratualCPService.glfUsuarioConfirmouIntegracaoCP = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' No initialization here, so it relies on ConfirmaIntegracaoRescisaoContratoCP having run for
    ''' the same contract. The inclusao parameter only changes the progress text: False inserts "
    ''' alteração da" before " Rescisão".
    ''' </summary>
    Public Shared Sub GravaRescisaoContrato(inclusao As Boolean, contrato As clsContrato, eventoFuncionalidade As enuEventoFuncionalidade, dataPublicacao As Date?)
        If clsIntegracaoInstrumentoContratualCPService.UnidadeFederativaUtilizaIntegracaoContrato Then
            ' Grava a Rescisão do Contrato no CP caso o usuário queira seguir com a integração (DataMovimentoContabil possui valor)
            Using frmAguardar As New frmASGenericProgress("Realizando a" & If(inclusao, "", " alteração da") & _
                                                                     String.Format(" Rescisão do Contrato Nº {0}/{1} no {2}.", contrato.nrInstrumentoContratual, contrato.dtAnoInstrumentoContratual, "GARMETIX CP"), clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoContrato, False)
                clsIntegracaoContratoCPService.GravaRescisao(contrato, eventoFuncionalidade, dataPublicacao)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Mirrors ExcluiContrato: it reinitializes, auto-confirms with today's date for status
    ''' Alteracao, then hands the contract to GravaRescisao.
    ''' </summary>
    Public Shared Sub ExcluiRescisaoContrato(anoExercicio As Short, contrato As clsContrato, eventoFuncionalidade As enuEventoFuncionalidade, dataPublicacao As Date?)
        If clsIntegracaoInstrumentoContratualCPService.UnidadeFederativaUtilizaIntegracaoContrato Then
            ' Inicializa propriedades
            clsIntegracaoInstrumentoContratualCPService.InicializaPropriedadesContrato(anoExercicio, contrato, eventoFuncionalidade)

            If contrato.CODIGO_STATUS_INTEGRACAO_CP = enuStatusControleCP.Alteracao Then
                clsIntegracaoInstrumentoContratualCPService.glfUsuarioConfirmouIntegracaoCP = True
                clsIntegracaoInstrumentoContratualCPService.glfDataMovimentoContabil = Today
            End If

            ' Grava a Rescisão do Contrato no CP caso o usuário queira seguir com a integração (DataMovimentoContabil possui valor)
            Using frmAguardar As New frmASGenericProgress(String.Format("Realizando a exclusão da Rescisão do Contrato Nº {0}/{1} no {2}.", contrato.nrInstrumentoContratual, contrato.dtAnoInstrumentoContratual, "GARMETIX CP"), clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoContrato, False)
                clsIntegracaoContratoCPService.GravaRescisao(contrato, eventoFuncionalidade, dataPublicacao)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Returns False without connecting when lcIntegradoCP is False. Otherwise it opens a
    ''' financial-module connection with the given ini, sends the active-integration command and
    ''' reads FLD_RETORNO as a Boolean.
    ''' </summary>
    Public Shared Function ParametroIntegracaoContratoEstaAtivoCP(lcIntegradoCP As Boolean, caminhoArquivoIniCP As String) As Boolean
        If Not lcIntegradoCP Then
            Return False
        Else
            Dim Integrador As New SULibrary.clsIntegrador

            Try
                ' A failed connection, like a failed command below, is reported through
                ' LancaMsgInterrupcao with CP's error text.
                If Not Integrador.Conecta(clsIntegraCPConstantes.MODULO_FINANCEIRO, caminhoArquivoIniCP, True) Then
                    modTrataErrosCompat.LancaMsgInterrupcao(Integrador.DescricaoErro)
                End If

                ' Captura parâmetro de integração dos contratos
                Dim integracaoRetorno As SULibrary.clsContainer = clsIntegracaoInstrumentoContratualCPRepository.InicializaContainerRetorno()
                Dim integracaoEnvio As SULibrary.clsContainer = clsIntegracaoInstrumentoContratualCPRepository.InicializaContainer()

                integracaoEnvio.FieldByName(clsIntegraCPConstantes.FLD_COMANDO).AsString = clsIntegraCPConstantes.CMD_INTEGRACAO_CONTRATO_ATIVA
                If Not Integrador.Executa2(clsIntegraCPConstantes.ENT_INTEGRACAO_CONTRATOS, integracaoEnvio, integracaoRetorno) Then
                    modTrataErrosCompat.LancaMsgInterrupcao(String.Format("Não foi possível consultar o Parâmetro da Integração do Contrato no {0}.", clsIntegraCPConstantes.CP_LABEL) + vbNewLine + _
                                                            integracaoRetorno.FieldByName(clsIntegraCPConstantes.FLD_ERRO_DESCRICAO).AsString)
                End If

                Return integracaoRetorno.FieldByName(clsIntegraCPConstantes.FLD_RETORNO).AsBoolean
            Finally
                ' The Finally block disconnects on every exit, including the Return above and any
                ' exception raised while reporting.
                Integrador.Desconecta()
            End Try
        End If
    End Function

    ''' <summary>
    ''' Standalone warning. It recomputes the integration flag, ini path and parameter itself
    ''' instead of reading the shared fields, so the current state is left untouched. It only
    ''' informs the user when the unit is decentralized; the unit code is shown with four digits, so
    ''' 7 becomes 0007.
    ''' </summary>
    Public Shared Sub UnidadeGestoraEhDescentralizadaCP(anoExercicio As Short, codigoUnidadeGestora As Short, descricaoUnidadeGestora As String)
        If clsIntegracaoInstrumentoContratualCPService.UnidadeFederativaUtilizaIntegracaoContrato AndAlso modLCLIB.funCPintegrado(anoExercicio, True) Then
            Dim caminhoIniCP As String = clsIntegracaoCPRepository.RetornaCaminhoCP(anoExercicio)

            ' True is passed for both flags because this line and the one above have already
            ' established them. AndAlso skips the unit query when the parameter is off.
            If clsIntegracaoInstrumentoContratualCPService.ParametroIntegracaoContratoEstaAtivoCP(True, caminhoIniCP) AndAlso clsIntegracaoInstrumentoContratualCPService.UnidadeGestoraEhDescentralizadaCP(True, caminhoIniCP, True, anoExercicio, codigoUnidadeGestora) Then
                clsMsg.Informacao(String.Format("Não será possível integrar o contrato no {0}.{1}{2}A forma de contabilização da unidade gestora {3} - {4} é do tipo descentralizada.", "GARMETIX CP", vbNewLine, vbNewLine, VB6Methods.Format6(codigoUnidadeGestora, "0000", 0, 0), descricaoUnidadeGestora))
            End If
        End If
    End Sub

    ''' <summary>
    ''' True only when integration and the parameter are both on, the unit is decentralized in CP,
    ''' and CP's institution type is Prefeitura. TipoInstituicaoCP opens its own connection and only
    ''' runs when the unit check is True.
    ''' </summary>
    Public Shared Function UnidadeGestoraEhDescentralizadaCP(lcIntegradoCP As Boolean, caminhoArquivoIniCP As String, parametroIntegracaoContratoEstaAtivo As Boolean, anoExercicio As Short, codigoUnidadeGestora As Short) As Boolean
        If lcIntegradoCP AndAlso parametroIntegracaoContratoEstaAtivo Then
            Return clsUnidadeGestoraCPService.UnidadeGestoraEhDescentralizada(lcIntegradoCP, codigoUnidadeGestora, anoExercicio) AndAlso clsIntegracaoInstrumentoContratualCPService.TipoInstituicaoCP(caminhoArquivoIniCP) = enuInstituicaoOrgao.Prefeitura
        Else
            Return False
        End If
    End Function

#End Region

#Region " Métodos Locais Privados "

    'Retorna o tipo da instituição da CP
    Private Shared Function TipoInstituicaoCP(caminhoArquivoIniCP As String) As Short
        ' Follows the same connect, send, read and disconnect pattern as
        ' ParametroIntegracaoContratoEstaAtivoCP, using the institution-data command and return
        ' container. The Short result is compared with enuInstituicaoOrgao.Prefeitura by the
        ' caller.
        Dim Integrador As New SULibrary.clsIntegrador

        Try
            If Not Integrador.Conecta(clsIntegraCPConstantes.MODULO_FINANCEIRO, caminhoArquivoIniCP, True) Then
                modTrataErrosCompat.LancaMsgInterrupcao(Integrador.DescricaoErro)
            End If

            ' Captura do tipo da instituição
            Dim integracaoRetorno As SULibrary.clsContainer = clsIntegracaoInstrumentoContratualCPRepository.InicializaContainerInstituicaoRetorno()
            Dim integracaoEnvio As SULibrary.clsContainer = clsIntegracaoInstrumentoContratualCPRepository.InicializaContainer()

            integracaoEnvio.FieldByName(clsIntegraCPConstantes.FLD_COMANDO).AsString = clsIntegraCPConstantes.CMD_OBTER_DADOS_INSTITUICAO
            If Not Integrador.Executa2(clsIntegraCPConstantes.ENT_INTEGRACAO_DADOS_INSTITUICAO, integracaoEnvio, integracaoRetorno) Then
                modTrataErrosCompat.LancaMsgInterrupcao(String.Format("Não foi possível consultar o Tipo da Instituição no {0}.", clsIntegraCPConstantes.CP_LABEL) + vbNewLine + _
                                                        integracaoRetorno.FieldByName(clsIntegraCPConstantes.FLD_ERRO_DESCRICAO).AsString)
            End If

            Return integracaoRetorno.FieldByName(clsIntegraCPConstantes.FLD_ID_TIPO_INSTITUICAO).AsShort
        Finally
            Integrador.Desconecta()
        End Try
    End Function

    ''' <summary>
    ''' Shows the movement-date dialog over formulario, prefilled with dataReferencia. On
    ''' confirmation it stores the chosen date in glfDataMovimentoContabil. Otherwise the field
    ''' keeps the default from InicializaPropriedades and an interruption message is raised.
    ''' </summary>
    Private Shared Sub PreencheDataMovimento(formulario As Object, dataReferencia As Date)
        Try
            ' The pointer is set to default before the dialog and again in Finally, whatever the
            ' dialog's outcome.
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' Solicita data de movimento contábil
            Dim frmData As New frmDataMovimentoContabil
            frmData.AtualizaDataMovimento(dataReferencia)
            frmData.ChamaFormulario(formulario)

            If frmData.DadosConfirmados Then
                clsIntegracaoInstrumentoContratualCPService.glfDataMovimentoContabil = frmData.DataMovimento
            Else
                modTrataErrosCompat.LancaMsgInterrupcao("Data de movimento não informada. A gravação será cancelada.", Nothing)
            End If
        Finally
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Initializing with the Inclusao event forces the CP contract to be loaded. The message
    ''' appears only when every integration precondition holds but the contract's status is still
    ''' Inclusao.
    ''' </summary>
    Public Shared Sub ContratoEstaIntegradoCP(anoExercicio As Short, contrato As clsContrato)
        If clsIntegracaoInstrumentoContratualCPService.UnidadeFederativaUtilizaIntegracaoContrato Then
            clsIntegracaoInstrumentoContratualCPService.InicializaPropriedadesContrato(anoExercicio, contrato, enuEventoFuncionalidade.Inclusao)

            'Validações para informar o motivo do Termo Aditivo não ser integrado no CP
            If contrato.CODIGO_STATUS_INTEGRACAO_CP = enuStatusControleCP.Inclusao AndAlso clsIntegracaoInstrumentoContratualCPService.LCIntegradoCP AndAlso _
                    clsIntegracaoInstrumentoContratualCPService.ParametroIntegracaoContratoEstaAtivo AndAlso Not clsIntegracaoInstrumentoContratualCPService.UnidadeGestoraEhDescentralizada Then
                clsMsg.Informacao(String.Format("Não será possível integrar o termo aditivo no {0}.{1}{2}O contrato {3}/{4}, da unidade gestora {5} - {6}, não se encontra integrado no {7}.",
                                                "GARMETIX CP", vbNewLine, vbNewLine, contrato.nrInstrumentoContratual, contrato.dtAnoInstrumentoContratual,
                                                VB6Methods.Format6(contrato.cdUnidadeGestora, "0000", 0, 0), contrato.dsUnidadeGestora, "GARMETIX CP"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the cheapest checks first: the UF gate, then the LC to CP integration flag, and only
    ''' then a CP connection for the parameter. The decentralized-unit check is not part of this
    ''' decision.
    ''' </summary>
    Public Shared Function HabilitaBotaoIntegracao(anoExercicio As Short) As Boolean
        If Not clsIntegracaoInstrumentoContratualCPService.UnidadeFederativaUtilizaIntegracaoContrato Then Return False
        If Not modLCLIB.funCPintegrado(anoExercicio, True) Then Return False
        If Not clsIntegracaoInstrumentoContratualCPService.ParametroIntegracaoContratoEstaAtivoCP(True, clsIntegracaoCPRepository.RetornaCaminhoCP(anoExercicio)) Then Return False
        Return True
    End Function

#End Region

End Class
