' Runs the configured validation and conference rules for a month and records whether each one
' passed. Executar first calls funPodeExecutar, which checks the rules table and its periods. It
' then stores the month in shared fields through subGuardaMes and runs each rule through
' subExecutaRegra. A rule runs either once for the whole group of management units or once per
' unit, with glfcdUnidadeGestora set before each call. Each funValidate_ method runs one query
' with two uses: subGravaValidacaoResultado or subGravaValidacaoResultadoUG records the outcome,
' and Detalhar fills a container with the offending rows. Executar ends by asking
' PossuiRegrasComPendencias whether any blocking rule is still pending.
Option Strict Off
Option Explicit On
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary



Partial Public Class clsValidacoesConferencias

    'Obs: Separar as regras que validam todas as UGs de uma única vez.
    ' As regras que analisam apenas uma UG por vez por estarem muito lentas zerando consultas.


    '-------------------------------------------------------------------------------------------
    ' Verifica se existe uma determinada regra.
    '-------------------------------------------------------------------------------------------

    Private Function ExistsRegraInicial(parIdRegra As String, parDtVigencia As Date, Optional parCdCodigo As Short = 0) As Boolean

        ' Container bound to the PPARegrasValidacoes table in the PPA database; it does both the
        ' lookup and the optional update below.
        Dim cdbValidacoes As New clsContainerDB

        ' Stays False when no row matches the rule id and effective date, or when the code update
        ' below fails.
        ExistsRegraInicial = False

        cdbValidacoes.Inicializar("PPARegrasValidacoes", enuBancoFinanceira.enuPPA)

        cdbValidacoes.Servico = enumContainerDBServico.enuSelect
        ' Both the rule id and the date pass through the SQL adjusting helpers before being joined
        ' into the filter text.
        cdbValidacoes.Selecionar("idRegra = " & funSQLAjustaString(parIdRegra) & " AND dtVigencia = " & funSQLAjustaData(parDtVigencia), "")

        If cdbValidacoes.Data.Count > 0 Then

            ' Fills in the code only when the stored row has none (0) and the caller supplied a
            ' non-zero one. Calling with the default 0 never writes, so the function then works as
            ' a pure existence check.
            If cdbValidacoes("cdCodigo").AsInteger = 0 And parCdCodigo <> 0 Then
                ' The update matches on the pair idRegra and dtVigencia and writes only cdCodigo.
                ' Other columns of the row are left as they are.
                cdbValidacoes.CamposChave = "idRegra,dtVigencia"
                cdbValidacoes.Servico = enumContainerDBServico.enuUpdate
                cdbValidacoes.CamposUpdate = "cdCodigo"
                cdbValidacoes("cdCodigo").AsInteger = parCdCodigo
                If Not cdbValidacoes.Executar Then
                    Exit Function
                End If
            End If

            ExistsRegraInicial = True

        End If

        cdbValidacoes = Nothing

    End Function


    '-------------------------------------------------------------------------------------------------
    ' Retorna a Descrição da Situação de Execução da Regra
    '-------------------------------------------------------------------------------------------------
    Public Function DescricaoSituacao(paridSituacao As Short) As String

        ' Values outside the cases below fall through and return an empty string.
        DescricaoSituacao = ""

        Select Case paridSituacao
            Case 0
                DescricaoSituacao = "Desativada"
            Case 1
                DescricaoSituacao = "Ativada"
        End Select

    End Function


    '-------------------------------------------------------------------------------------------------
    ' Retorna a Descrição do Tipo da Regra
    '-------------------------------------------------------------------------------------------------
    Public Function DescricaoTipoRegra(paridImpeditivo As Short) As String

        ' Expects the idImpeditivo value of a rule: -1 gives the blocking label and 0 the warning
        ' label. Any other value gives an empty string.
        DescricaoTipoRegra = ""

        Select Case paridImpeditivo
            Case -1
                DescricaoTipoRegra = "Impeditiva"
            Case 0
                DescricaoTipoRegra = "Advertência"
        End Select

    End Function


    '-------------------------------------------------------------------------------------------------
    ' Retorna a Descrição do Tipo de Validação
    '-------------------------------------------------------------------------------------------------
    Public Function DescricaoTipoValidacao(parIdTipo As Short) As String

        ' Codes 0, 1 and 2 map to pre-closing, post-closing and both. subGravaValidacaoResultado
        ' passes 1 for month 15 and 0 for every other month.
        DescricaoTipoValidacao = ""

        Select Case parIdTipo
            Case 0
                DescricaoTipoValidacao = "Pré-Encerramento"
            Case 1
                DescricaoTipoValidacao = "Pós-Encerramento"
            Case 2
                DescricaoTipoValidacao = "Pré/Pós Encerramento"
        End Select

    End Function


    '-------------------------------------------------------------------------------------------------
    ' Caso uma regra retorne pendências(para regras impeditivas e advertência),
    '   retorna um container com as regras que não foram atendidas
    '   parapenasimpeditivas quando true verifica apenas impeditivas, quando false todas
    '-------------------------------------------------------------------------------------------------
    Private Function PossuiRegrasComPendencias(Optional ByRef parRegras As SULibrary.clsContainer = Nothing,
                                               Optional ByVal parApenasImpeditivas As Boolean = False, Optional ByRef pardtMes As Short = 0) _
                                               As Boolean

        Dim lngIndice As Integer
        Dim pendente As Boolean

        ' A month of 0 means "use the month last stored by subGuardaMes".
        If pardtMes = 0 Then pardtMes = glfMesRegraInformado

        ' Because the parameter is ByRef, a container loaded here is handed back to the caller.
        If parRegras Is Nothing Then
            parRegras = CarregarRegras("", pardtMes, False)
        End If

        ' Saves the cursor so it can be put back when a pending rule is found.
        lngIndice = parRegras.Index

        parRegras.MoveFirst()
        Do While Not parRegras.EOF

            ' Status 0 and a failed blocking status always count as pending. When
            ' parApenasImpeditivas is False, a failed warning also counts. For example, with
            ' warnings included, a single row whose status is FalsoAdvertencia makes the function
            ' return True.
            pendente = (parRegras.FieldByName("idStatus").AsInteger = 0 OrElse
                        parRegras.FieldByName("idStatus").AsInteger = enuStatusRegra.FalsoImpeditivo)

            If Not parApenasImpeditivas Then
                pendente = pendente OrElse parRegras.FieldByName("idStatus").AsInteger = enuStatusRegra.FalsoAdvertencia
            End If

            If pendente Then
                parRegras.Index = lngIndice
                Return True
            End If

            parRegras.MoveNext()
        Loop
        ' Reached only after every row was checked and none matched the pending statuses.
        Return False

    End Function

    ''' <summary>
    ''' Inserts one result row for a rule, unit and month into ValidacoesResultado inside its own
    ''' transaction, then logs the outcome remotely.
    ''' </summary>
    Private Sub subGravaValidacaoResultado(parRegra As String,
                                           parResultado As Boolean,
                                           Optional parCdUG As Short = 9999,
                                           Optional pardtMes As Short = 0)

        Dim cer As New SULibrary.clsContainer
        Dim cdb As New clsContainerDB

        ' A caller passing month 0 gets the stored month when one is set. For example,
        ' funValidate_VCR01 passes 0, and during a month-13 run the row is recorded with month 13.
        If (pardtMes = 0 And glfMesRegraInformado > 0) Then
            pardtMes = glfMesRegraInformado
        End If

        ' Nothing is written when the rule cannot be loaded.
        cer = CarregarRegra(parRegra, #1/1/1900#, True, pardtMes)

        If Not cer.EOF Then

            sugBeginTrans()

            cdb.Inicializar("ValidacoesResultado", enuBancoFinanceira.enuCP)

            cdb.Servico = enumContainerDBServico.enuInsert
            cdb("idRegra").AsString = parRegra
            cdb("cdUsuario").AsInteger = glbCdUsuario

            cdb("dtDataExecucao").DataType = enuContainerDataType.ctnDate
            ' The shared run timestamp, set once in Executar, is used so that every result of one
            ' run carries the same execution time.
            cdb("dtDataExecucao").AsString = VB6Methods.Format6(glfDtExecucao, "yyyy-MM-dd hh:mm:ss", 0, 0)
            cdb("cdUnidadeGestora").AsInteger = parCdUG
            cdb("idMes").AsInteger = pardtMes

            If parResultado Then
                cdb("idStatus").AsInteger = enuStatusRegra.AprovadaSemPendencia ' 1
            Else

                ' Any rule type other than a warning is recorded as a blocking failure on a
                ' negative result. This matches the statuses that PossuiRegrasComPendencias treats
                ' as blocking.
                If cer.FieldByName("idImpeditivo").AsInteger <> enuTipoRegra.Advertencia Then
                    cdb("idStatus").AsInteger = enuStatusRegra.FalsoImpeditivo ' 3
                Else
                    cdb("idStatus").AsInteger = enuStatusRegra.FalsoAdvertencia
                End If

            End If

            ' A failed insert is rolled back and nothing is logged. The remote log is sent only
            ' after a successful commit.
            If Not cdb.Executar Then
                sugRollback()
            Else
                sugCommitTrans()
                subGeraLogRemoto(parCdUG,
                                     pardtMes,
                                     DescricaoTipoRegra(cer.FieldByName("idImpeditivo").AsInteger),
                                     cer.FieldByName("dsRegra").AsString,
                                     DescricaoTipoValidacao(If(pardtMes = 15, 1, 0)),
                                     cdb("idStatus").AsInteger)
            End If

        End If

        ' Closes a transaction that was left open on any path, so the global transaction flag is
        ' not carried into the next rule.
        If glbInTransacao Then sugRollback()
        cer = Nothing
        cdb = Nothing

    End Sub

    ''' <summary>
    ''' Packages the result details into a container and sends them as a remote log entry with the
    ''' event code CP_CMD_0001 for the given unit.
    ''' </summary>
    Private Sub subGeraLogRemoto(parCdUnidadeGestora As Short,
                                 pardtMesRegra As Short,
                                 pardsImpeditivo As String,
                                 pardsRegra As String,
                                 pardsTipo As String,
                                 paridStatus As enuStatusRegra)

        Dim clr As New clsGeraLogRemoto
        Dim cer As New SULibrary.clsContainer

        ' Every value, including the numeric month and status, is stored as a string field.
        cer.Fields("dtMesRegra").AsString = pardtMesRegra
        cer.Fields("dsImpeditivo").AsString = pardsImpeditivo
        cer.Fields("dsRegra").AsString = pardsRegra
        cer.Fields("dsTipo").AsString = pardsTipo
        cer.Fields("idStatus").AsString = paridStatus
        clr.GeraLogRemoto(parCdUnidadeGestora, "CP_CMD_0001", cer)

        cer = Nothing

    End Sub

    ''' <summary>
    ''' Sets the month shared by all rule queries. glfMesRegraInformado keeps the value as given,
    ''' while glfMesRegra is capped at 12 so it can build real dates. For example, 13 gives
    ''' glfMesRegra 12, glfMesRegraInformado 13 and glfValidacaoPreEncerramento True. 15 gives 12,
    ''' 15 and False.
    ''' </summary>
    Private Sub subGuardaMes(ByVal pardtMes As Short)

        glfMesRegra = pardtMes
        glfMesRegraInformado = pardtMes

        'Data default para validações feitas no fim do ano
        If pardtMes > 12 Then
            glfMesRegra = 12
        End If

        glfValidacaoPreEncerramento = False
        If pardtMes = 13 Then
            glfValidacaoPreEncerramento = True
        End If


    End Sub

    ''' <summary>
    ''' Returns True only when the encrypted rules table passes its integrity check and, for a given
    ''' month, every active rule in force has a period row for that month.
    ''' </summary>
    Private Function funPodeExecutar(ByVal pardtMes As Short) As Boolean

        'Verifica se as regras estão ok
        Dim cMsgErroCriptografia As String = ""
        Dim cCriptografia As New CriptoGlobal
        Dim cTexto As String = ""
        Dim rrsRegrasValidacoes As DAORecordset

        cCriptografia.Inicializar(enuCriptoTabela.PPARegrasValidacoes)

        ' Integrity failure stops the run before any rule is loaded.
        If Not cCriptografia.ValidacaoIntegridade(cMsgErroCriptografia, True) Then
            supSMsgBox(cMsgErroCriptografia, vbExclamation)
            Return False
        End If

        ' Month 0 skips the period check.
        If pardtMes > 0 Then

            ' For each rule this keeps only the version with the latest effective date up to 31
            ' December of the fiscal year. It then looks for any such active version that has no
            ' PPARegrasValidacoesPeriodos row for the month. A single hit is enough, hence TOP 1.
            cTexto = "SELECT TOP 1 1 " & _
                "  FROM PPARegrasValidacoes Regra" & _
                " WHERE Regra.idSituacao = 1" & _
                "   AND Regra.dtVigencia = (SELECT MAX(dtVigencia) FROM PPARegrasValidacoes Vigencia" & _
                "                            WHERE Vigencia.idRegra = Regra.idRegra" & _
                "                              AND Vigencia.dtVigencia <= '12/31/" & glbExercicio & "')" & _
                "   AND NOT EXISTS (SELECT 1 FROM PPARegrasValidacoesPeriodos Periodo" & _
                "                    WHERE Periodo.ID_PPAREGRASVALIDACOES = Regra.Id" & _
                "                      AND Periodo.idMes = " & pardtMes & ")"

            ' Buscar mes que será realizada a validacao.
            If Not supConsultaSQL(cTexto, 0, glbDataBasePAODBC, rrsRegrasValidacoes) Then
                ' A failed query leaves the default False as the result.
                Exit Function
            End If

            ' Não encontrou o mês que estava sendo executado dentro das configurações da regra
            If Not rrsRegrasValidacoes.EOF Then

                rrsRegrasValidacoes.Close()

                cTexto = "O banco de dados foi modificado por fora das aplicações da Administração Financeira e "
                cTexto = cTexto & "foram removidas informações do cadastro de Validações e Conferências. " & vbNewLine & vbNewLine
                cTexto = cTexto & "Favor entrar em contato com a Central de Atendimento responsável pela sua região."

                supSMsgBox(cTexto, vbExclamation)
                Exit Function

            Else

                rrsRegrasValidacoes.Close()

            End If

        End If

        Return True

    End Function

    '-------------------------------------------------------------------------------------------------
    ' Executa Todas as Regras Ativas
    '-------------------------------------------------------------------------------------------------
    Public Function Executar(Optional parRegras As SULibrary.clsContainer = Nothing,
                             Optional parMostraBarraProgresso As Boolean = False,
                             Optional pardtMes As Short = 0) As Boolean

        ' Always empty, so CarregarRegras loads the rules for the month without an extra filter.
        Dim cFiltro As String
        Dim cdsRegras As SULibrary.clsContainer
        Dim cdsImpeditivos As SULibrary.clsContainer
        ' True when the current rule's code is in the group-unit list, meaning it checks all units
        ' in one call.
        Dim inUGs As Boolean

        Try
            ' Leaving the Try still runs Finally. The function result then stays at its default
            ' False.
            If Not funPodeExecutar(pardtMes) Then Exit Try

            cFiltro = ""

            If parRegras Is Nothing Then
                cdsRegras = CarregarRegras(cFiltro, pardtMes, False)
            Else
                cdsRegras = parRegras
            End If

            ' Must run before the loop because every rule query reads glfMesRegra and
            ' glfcdUnidadeGestora, and the result writers read the stored month.
            subGuardaMes(pardtMes)

            If parMostraBarraProgresso Then
                subInicializaProgresso()
                glfProgresso.Valormaximo = cdsRegras.Count
            End If

            '-------------------------
            ' Valida
            '-------------------------

            glfDtExecucao = Now
            ' Marks this as an execution run. Detalhar sets the same flag to True.
            glfIsExportacao = False

            'Quando verificar os arquivos de cálculo, já foi verificado os movimentos dos empenhos
            If cdsRegras.Count > 1 And cdsRegras.Locate("cdCodigo", "26") Then
                cdsRegras.Delete()
            End If

            If glfUsaBarraProgressoTela Then
                subInicializaBarraProgresso(1, "Verificando Regras", cdsRegras.Count)
            End If

            cdsRegras.MoveFirst()
            Do While Not cdsRegras.EOF

                ' Notifies the host which rule is starting, before any progress update or query.
                AoExecutarRegra(cdsRegras("idRegra").AsString, cdsRegras("dsRegra").AsString)

                If parMostraBarraProgresso Then
                    glfProgresso.Mensagem(enuNivelMensagem.MsgNivel3) = cdsRegras("dsRegra").AsString
                    glfProgresso.Valor = glfProgresso.Valor + 1
                    VB6Methods.DoEvents6()
                End If

                inUGs = False
                ' Controle para as conferências que processam todas as UGs de uma única vez.

                If InInt(cdsRegras("cdCodigo").AsInteger, CODIGO_REGRAS_VALIDACAO_GRUPO_UG) Then
                    inUGs = True
                End If

                If glfUsaBarraProgressoTela Then
                    subIncrementaBarraProgresso(1, True)

                    If inUGs = True Then ' Faz o controle da barra de progresso para as UGs
                        ' Quando faz todas as UGs juntas só tem que checar a regra 1 vez
                        subInicializaBarraProgresso(2, "Verificando Unidades Gestoras", 1)
                    Else
                        ' Quando processa por UG, tem que fazer uma checagem para cada UG selecionada
                        ' ou uma para cada uma que estiver registrada no gris das UGs quando o parâmetro
                        ' de conferência não estiver preenchido.
                        subInicializaBarraProgresso(2, "Verificando Unidades Gestoras",
                                                   If((VB6ArrayMethods.UBound6(VB6Methods.Split6(glfinGrupoUnidadeGestora, ",", -1, CompareMethod.Binary), 1) > 1 And
                                                       InInt(cdsRegras("cdCodigo").AsInteger, "27,28,29")), 1,
                                                       cGrupoUnidadeGestora.Count))

                    End If

                End If

                If inUGs Then   'Executar todas as UGs ao mesmo tempo

                    If glfUsaBarraProgressoTela Then subIncrementaBarraProgresso(2, True)

                    subExecutaRegra(cdsRegras("cdCodigo").AsInteger, cdsRegras("dtVigencia").AsDate, cdsRegras("TipoRegistro").AsInteger, cdsRegras("idRegra").AsString, pardtMes)

                    AposExecutarRegra(cdsRegras("cdCodigo").AsInteger)

                    'Tratamento para Bug 5337
                    If glfErroExecucaoRegra Then
                        glfErroExecucaoRegra = False
                    End If

                Else ' Executar com UG por UG

                    ' Per-unit rules read glfcdUnidadeGestora, so it is set from the unit grid
                    ' before each call.
                    cGrupoUnidadeGestora.MoveFirst()

                    Do While Not cGrupoUnidadeGestora.EOF

                        glfcdUnidadeGestora = cGrupoUnidadeGestora("cdUnidadeGestora").AsInteger

                        If glfUsaBarraProgressoTela Then
                            subIncrementaBarraProgresso(2, True)
                        End If

                        subExecutaRegra(cdsRegras("cdCodigo").AsInteger, cdsRegras("dtVigencia").AsDate, cdsRegras("TipoRegistro").AsInteger, cdsRegras("idRegra").AsString, pardtMes)

                        AposExecutarRegra(cdsRegras("cdCodigo").AsInteger)

                        'Tratamento para Bug 5337
                        If glfErroExecucaoRegra Then
                            glfErroExecucaoRegra = False
                            'Sair do Loop para não Executar o resto das UGs
                            Exit Do
                        End If

                        ' Codes 27, 28 and 29 run only for the first unit when the group string
                        ' has three or more comma-separated pieces. This is the same test used to
                        ' size the progress bar.
                        If InInt(cdsRegras("cdCodigo").AsInteger, "27,28,29") And
                            (VB6ArrayMethods.UBound6(VB6Methods.Split6(glfinGrupoUnidadeGestora, ",", -1, CompareMethod.Binary), 1) > 1) Then

                            Exit Do

                        End If

                        cGrupoUnidadeGestora.MoveNext()

                    Loop

                End If

                cdsRegras.MoveNext()

            Loop

            cdsRegras = Nothing

            ' cdsImpeditivos is never assigned here, so PossuiRegrasComPendencias reloads the
            ' rules for the month. The run reports success only when none of them has a blocking
            ' pending status. Warnings do not make it fail.
            Return Not PossuiRegrasComPendencias(cdsImpeditivos, True, pardtMes)

        Catch ex As Exception
            ' Error 438 is the VB "object doesn't support this property or method" error, which
            ' the by-name call raises when no funValidate_ method exists for the rule id.
            Select Case Err.Number
                Case 438
                    supSMsgBox("Função não implementada (funValidate_" & cdsRegras("idRegra").AsString & ").", vbCritical)
                Case Else

                    ' Validation errors from the domain layer arrive wrapped, so the inner
                    ' exception is the one reported.
                    If TypeOf (ex.InnerException) Is GARMETIX.Financeira.Dominio.ValidacaoException Then
                        sugTrataMensagensSistema(ex.InnerException)
                    Else
                        sugTrataMensagensSistema(ex)
                    End If
            End Select
            Return False
        Finally

            ' Runs on every exit path, including the early exit when funPodeExecutar fails.
            If parMostraBarraProgresso Then
                subFinalizaProgresso()
            End If

        End Try

    End Function


    '-------------------------------------------------------------------------------------------------
    ' Executa Regra parIdRegra
    '-------------------------------------------------------------------------------------------------
    Private Sub subExecutaRegra(parcdCodigo As Integer, pardtVigencia As Date, parTipoRegistro As enuTipoRegistro, parIdRegra As String,
                                pardtMes As Short, Optional ByRef parDados As SULibrary.clsContainer = Nothing)

        ' Scratch container for user-defined rules. Its rows are merged into parDados only when a
        ' caller such as Detalhar asked for the details.
        Dim cDados As New SULibrary.clsContainer

        If parTipoRegistro = enuTipoRegistro.enuUsuario Then
            funValidateRegraUsuario(parcdCodigo, pardtVigencia, cDados, pardtMes)
            If cDados.Count > 0 AndAlso parDados IsNot Nothing Then
                parDados.LoadFromContainer(cDados, "", True)
            End If
        Else
            ' Built-in rules are found by name: rule id VCR02 calls funValidate_VCR02 with the
            ' details container, which is Nothing when called from Executar. That container
            ' decides whether the method records a result or returns rows.
            funCallMethodByName(Me, "funValidate_" & parIdRegra, parDados)
        End If

    End Sub


    '-------------------------------------------------------------------------------------------------
    ' Detalha uma regra
    '-------------------------------------------------------------------------------------------------
    Public Function Detalhar(parIdRegra As String,
                             pardtMes As Short,
                             Optional parDesconsiderarMovimentoEncerramento As Boolean = False) As SULibrary.clsContainer

        Dim cer As SULibrary.clsContainer

        Dim cdb As New SULibrary.clsContainer

        Try
            ' Sets the same shared month state as Executar, so detail queries use the same date
            ' limits as execution.
            subGuardaMes(pardtMes)
            glfDesconsiderarMovimentoEncerramento = parDesconsiderarMovimentoEncerramento
            cer = CarregarRegra(parIdRegra, #1/1/1900#, True, pardtMes)

            If Not cer.EOF Then

                AoDetalharRegra(parIdRegra, cer.FieldByName("dsRegra").AsString)

                ' Switches the shared flag to detail mode. It stays True until Executar resets it.
                glfIsExportacao = True

                ' Group rules fill cdb once for all units. Other rules append rows for each unit
                ' into the same container.
                If InInt(cer.FieldByName("cdCodigo").AsInteger, CODIGO_REGRAS_VALIDACAO_GRUPO_UG) Then

                    subExecutaRegra(cer.FieldByName("cdCodigo").AsInteger, cer.FieldByName("dtVigencia").AsDate,
                                    cer.FieldByName("TipoRegistro").AsInteger, parIdRegra, pardtMes, cdb)

                Else

                    cGrupoUnidadeGestora.MoveFirst()

                    Do While Not cGrupoUnidadeGestora.EOF

                        glfcdUnidadeGestora = CShort(cGrupoUnidadeGestora.FieldByName("cdUnidadeGestora").AsInteger)

                        subExecutaRegra(cer.FieldByName("cdCodigo").AsInteger, cer.FieldByName("dtVigencia").AsDate,
                                        cer.FieldByName("TipoRegistro").AsInteger, parIdRegra, pardtMes, cdb)

                        ' The same first-unit stop as in Executar applies, so the details match
                        ' what execution checked.
                        If InInt(cer.FieldByName("cdCodigo").AsInteger, "27,28,29") And
                            (VB6ArrayMethods.UBound6(VB6Methods.Split6(glfinGrupoUnidadeGestora, ",", -1, CompareMethod.Binary), 1) > 1) Then

                            Exit Do

                        End If

                        cGrupoUnidadeGestora.MoveNext()

                    Loop

                End If

                cer = Nothing

            End If

            ' When the rule cannot be loaded, the empty container is returned.
            Detalhar = cdb

        Catch ex As Exception
            Select Case Err.Number
                Case 438
                    supSMsgBox("Função não implementada (funValidate_" & parIdRegra & ").", vbCritical)
                Case Else

                    If TypeOf (ex.InnerException) Is GARMETIX.Financeira.Dominio.ValidacaoException Then
                        sugTrataMensagensSistema(ex.InnerException)
                    Else
                        sugTrataMensagensSistema(ex)
                    End If
            End Select
            ' After an error is reported the result is never assigned, so the caller receives
            ' Nothing rather than a container.
            Exit Function
        End Try

    End Function

    '-------------------------------------------------------------------------------------------------
    ' Regra VCR01 Verificar se o Plano de Contas está Atualizado
    '-------------------------------------------------------------------------------------------------
    Public Function funValidate_VCR01() As Boolean

        Dim blnResultado As Boolean

        Try
            ' Passes when funVerificaAtualizacaoPlanoContas(0) returns False. The result is the
            ' negation of that call.
            blnResultado = Not funVerificaAtualizacaoPlanoContas(0)

            ' Month 0 is replaced by the stored month inside subGravaValidacaoResultado, and the
            ' unit comes from the shared current unit.
            subGravaValidacaoResultado("VCR01", blnResultado, glfcdUnidadeGestora, 0)

            funValidate_VCR01 = blnResultado

        Catch ex As Exception
            ' After the message the function returns its default False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function


    '-------------------------------------------------------------------------------------------------
    ' Regra VCR02 Conferir Convenios SUDENE Responsável
    '-------------------------------------------------------------------------------------------------
    Public Function funValidate_VCR02(Optional ByVal parContainer As SULibrary.clsContainer = Nothing) As Boolean

        Dim blnResultado As Boolean
        Dim cSQL As String
        Dim rrs_UGs As DAORecordset

        Try

            ' The detail mode appends its column list to this prefix. Without a container the
            ' whole text is replaced, so only the distinct units with failures are selected for
            ' recording.
            cSQL = "SELECT "

            If parContainer Is Nothing Then
                cSQL = "SELECT DISTINCT ConvenioInicial.cdUnidadeGestora"
            Else
                cSQL = cSQL & "        RIGHT('0000' + CAST(ConvenioInicial.cdUnidadeGestora as VARCHAR(4)),4) + ' - ' + dsUnidadeGestora AS UG "
                cSQL = cSQL & "      , ConvenioInicial.nrConvenioInicial AS 'Nr. Convênio'"
                cSQL = cSQL & "      , ConvenioInicial.dtAnoConvenioInicial AS 'Ano Convênio'"
                cSQL = cSQL & "      , TermosAditivosConvenio.nrTermoAditivo AS 'Nr. Termo Aditivo' "
                cSQL = cSQL & "      , ConvenioInicial.dtAssinatura AS 'Data Assinatura' "
                cSQL = cSQL & "      , ConvenioInicial.dtTermino AS 'Data Término' "
            End If

            ' The left join keeps agreements without amendments. An agreement with several
            ' amendments yields one detail row per amendment.
            cSQL = cSQL & " FROM ConvenioInicial"
            cSQL = cSQL & " INNER JOIN UnidadeGestora ON UnidadeGestora.cdUnidadeGestora = ConvenioInicial.cdUnidadeGestora "

            cSQL = cSQL & " LEFT JOIN TermosAditivosConvenio ON TermosAditivosConvenio.cdUnidadeGestora = ConvenioInicial.cdUnidadeGestora"
            cSQL = cSQL & "                                 AND TermosAditivosConvenio.dtAnoConvenioInicial  = ConvenioInicial.dtAnoConvenioInicial"
            cSQL = cSQL & "                                 AND TermosAditivosConvenio.nrConvenioInicial = ConvenioInicial.nrConvenioInicial "

            cSQL = cSQL & " WHERE "

            ' Unidades Gestoras consideradas
            cSQL = cSQL & "     ConvenioInicial.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora

            ' Existe recebimento que não foi totalmente baixado
            cSQL = cSQL & " AND EXISTS ( "
            cSQL = cSQL & "       SELECT 1 "
            cSQL = cSQL & "         FROM Movimento Recebimento, MovimentoAuxiliar"
            cSQL = cSQL & "        WHERE Recebimento.cdUnidadeGestora = ConvenioInicial.cdUnidadeGestora"
            cSQL = cSQL & "          AND Recebimento.nrSequencia = MovimentoAuxiliar.nrSequencia"
            cSQL = cSQL & "          AND Recebimento.cdUnidadeGestora = MovimentoAuxiliar.cdUnidadeGestora"
            cSQL = cSQL & "          AND Recebimento.cdTipoMovimento = " & 580
            cSQL = cSQL & "          AND MovimentoAuxiliar.dtAnoConvenio = ConvenioInicial.dtAnoConvenioInicial"
            cSQL = cSQL & "          AND MovimentoAuxiliar.nrConvenio = ConvenioInicial.nrConvenioInicial"
            ' An agreement is flagged when a type-580 receipt still has an open value. The open
            ' value is the receipt, minus type-733 settlements net of their own reversals, minus
            ' reversals of the receipt itself. Example: receipt 1000, settlements 700, settlement
            ' reversals 100 and receipt reversals 50 give 1000 - (700 - 100) - 50 = 350, which is
            ' above 0, so the agreement is listed.
            cSQL = cSQL & "          AND Recebimento.vlMovimento - "
            cSQL = cSQL & "              ( COALESCE((SELECT SUM(Quitacao.vlMovimento) "
            cSQL = cSQL & "                            FROM Movimento Quitacao "
            cSQL = cSQL & "                           WHERE Quitacao.nrSequenciaSistema = Recebimento.nrSequenciaSistema "
            cSQL = cSQL & "                             AND Quitacao.cdUnidadeGestora = Recebimento.cdUnidadeGestora "
            cSQL = cSQL & "                             AND Quitacao.cdtipomovimento = 733), 0) -"
            cSQL = cSQL & "                COALESCE((SELECT SUM(Estorno.vlMovimento) "
            cSQL = cSQL & "                            FROM Movimento Quitacao, MovimentoEstorno Estorno "
            cSQL = cSQL & "                           WHERE Quitacao.nrSequenciaSistema = Recebimento.nrSequenciaSistema "
            cSQL = cSQL & "                             AND Quitacao.cdUnidadeGestora = Recebimento.cdUnidadeGestora "
            cSQL = cSQL & "                             AND Quitacao.cdUnidadeGestora = Estorno.cdUnidadeGestora "
            cSQL = cSQL & "                             AND Quitacao.cdtipomovimento = 733 "
            cSQL = cSQL & "                             AND Estorno.nrsequencia = quitacao.nrsequencia  "
            cSQL = cSQL & "                             AND Estorno.dtano = YEAR(quitacao.dtmovimento)), 0) ) - "
            cSQL = cSQL & "              COALESCE((SELECT SUM(vlMovimento)  "
            cSQL = cSQL & "                          FROM MovimentoEstorno"
            cSQL = cSQL & "                         WHERE MovimentoEstorno.nrSequencia = Recebimento.nrSequencia "
            cSQL = cSQL & "                           AND MovimentoEstorno.cdUnidadeGestora = Recebimento.cdUnidadeGestora"
            cSQL = cSQL & "                           AND MovimentoEstorno.dtAno = YEAR(Recebimento.dtMovimento)),0) > 0"
            cSQL = cSQL & "            )"

            ' A failed query returns False without recording anything.
            If Not supConsultaSQL(cSQL, 0, glbDatabaseMvtoODBC, rrs_UGs) Then Return False

            ' The rule passes only when no agreement was found.
            blnResultado = rrs_UGs.EOF()

            If parContainer Is Nothing Then
                ' In execution mode the result is recorded per unit from the listed units. In
                ' detail mode nothing is recorded and the rows go to the caller.
                subGravaValidacaoResultadoUG("VCR02", blnResultado, glfinGrupoUnidadeGestora, rrs_UGs)
            Else
                parContainer.LoadFromRecordset(rrs_UGs, True)
            End If

            rrs_UGs.Close()

            funValidate_VCR02 = blnResultado


        Catch ex As Exception
            sugTrataMensagensSistema(ex)
            Return False
        End Try

    End Function


    '-------------------------------------------------------------------------------------------------
    ' Regra VCR03 Conferir Reservas SUDENE Aberta
    '-------------------------------------------------------------------------------------------------
    Public Function funValidate_VCR03(Optional ByVal parContainer As SULibrary.clsContainer = Nothing) As Boolean

        Dim blnResultado As Boolean
        Dim dtNovaReservaSaldo As Date
        Dim dtUltimaReservaSaldo As Date
        Dim strSQL As String
        Dim rrsReservas As DAORecordset

        On Error GoTo errTratador

        'Menor data da base (tela 5)
        dtNovaReservaSaldo = VB6Methods.CDate6("01/01/" & Year(VariaveisGlobais.glbDtMovimento))
        ' End of the range: the last day of glfMesRegra in the fiscal year. This relies on
        ' subGuardaMes capping months above 12, so month 13 ends on 31 December.
        dtUltimaReservaSaldo = fugRetornaUltimoDiaMes(CDate("01/" & glfMesRegra & "/" & glbExercicio))

        strSQL = "SELECT "

        If parContainer Is Nothing Then
            strSQL = "SELECT DISTINCT ReservaSaldo.cdUnidadeGestora"
        Else
            strSQL = strSQL & "        RIGHT('0000' + CAST(ReservaSaldo.cdUnidadeGestora as VARCHAR(4)),4) + ' - ' + dsUnidadeGestora AS UG "
            'TFS21024
            strSQL = strSQL & "      , nrNotaReservaSaldo AS 'Nr. da Reserva de Saldo' "
            strSQL = strSQL & "      , ReservaSaldo.cdDespesa AS 'Despesa' "
            strSQL = strSQL & "      , dtReservaSaldo AS 'Data da Reserva' "
            ' The displayed balance treats missing amounts as zero.
            strSQL = strSQL & "      , COALESCE(vlReservaSaldo,0) - COALESCE(vlEstornoReserva,0) - COALESCE(vlBaixaReserva,0) AS 'Saldo da Reserva' "
            strSQL = strSQL & "      , nrProcessoCompra AS 'Processo' "
            strSQL = strSQL & "      , dtAnoProcessoCompra AS 'Ano do Processo' "
        End If


        strSQL = strSQL & " FROM ReservaSaldo"
        strSQL = strSQL & " INNER JOIN UnidadeGestora ON UnidadeGestora.cdUnidadeGestora = ReservaSaldo.cdUnidadeGestora "

        ' Dates are written as #mm/dd/yyyy# literals, so the range is fixed in month-first order
        ' whatever the machine's locale.
        strSQL = strSQL & " WHERE dtReservaSaldo Between #" & VB6Methods.Format6(dtNovaReservaSaldo, "mm/dd/yyyy", 0, 0) & "# And #" &
            VB6Methods.Format6(dtUltimaReservaSaldo, "mm/dd/yyyy", 0, 0) & "#"

        ' Verifica o  { Vlr Reserva de Saldo } - R$ { Vlr Estorno de Reserva de Saldo } - R$ { Vlr Baixa de Reserva de Saldo } = R$ Saldo da Reserva é maior que zero
        strSQL = strSQL & " AND (vlReservaSaldo - vlEstornoReserva - vlBaixaReserva) > 0"

        strSQL = strSQL & " AND ReservaSaldo.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora

        If Not parContainer Is Nothing Then
            ' Ordering is added only for the detail rows that are shown to the user.
            strSQL = strSQL & " ORDER BY ReservaSaldo.cdUnidadeGestora, dtReservaSaldo, nrNotaReservaSaldo"
        End If

        If supCreateRecordset(strSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, enuTipoConsulta.enuSnapshot, glbPlataforma, rrsReservas) = errRecordsetOK Then

            ' Passes when no open reservation exists in the range.
            blnResultado = rrsReservas.EOF

            If parContainer Is Nothing Then
                subGravaValidacaoResultadoUG("VCR03", blnResultado, glfinGrupoUnidadeGestora, rrsReservas)
            Else
                parContainer.LoadFromRecordset(rrsReservas, True)
            End If

            funValidate_VCR03 = blnResultado
            rrsReservas.Close()
            ' Returns here so that the success path does not fall into the error handler below.
            Exit Function
        End If

errTratador:
        ' Also reached when the recordset cannot be created, and the function then returns its
        ' default False.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    '-------------------------------------------------------------------------------------------------
    ' Calcula o Saldo das Contas de Acordo com o Segundo nivel de Restos a Pagar
    ' Se for Negativo verifica se a Lista das Codições é satisfeita
    '-------------------------------------------------------------------------------------------------
    Private Function funCalculaSaldoContaRestos(parNivel As String) As Decimal

        ' Returns the net balance of the restos-a-pagar movements for the accounts under a level
        ' prefix. The sum covers the current unit and months up to glfMesRegra, and the result is
        ' 0 when there are no rows.
        Dim rrs_SaldoMovimento As DAORecordset
        Dim strSQL As String

        ' Types 460, 463 and 464 add and the other listed types (461, 462, 465) subtract. For
        ' example, a 460 of 500 and a 461 of 200 give a balance of 300.
        strSQL = "SELECT SUM(IIF(cdTipoMovimento IN (460,463,464), VlMovimento, vlMovimento * -1)) Saldo "

        strSQL = strSQL & "  FROM Movimento "
        strSQL = strSQL & " WHERE cdContaContabil IN (SELECT cdContaContabil "
        strSQL = strSQL & "                             FROM Dataview_Conta_Contabil "
        ' The level is matched as a prefix with single quotes doubled, so every account whose
        ' level code starts with parNivel is included.
        strSQL = strSQL & "                            WHERE cdNivelContabil LIKE '" & Replace(parNivel, "'", "''") & "%' "
        strSQL = strSQL & "                          ) "
        ' Month filtering uses only the month, with no year condition in the query.
        strSQL = strSQL & "   AND MONTH(dtMovimento) <= " & glfMesRegra
        strSQL = strSQL & "   AND cdUnidadeGestora in (" & glfcdUnidadeGestora & ")"
        strSQL = strSQL & "   AND cdTipomovimento in (460,461,462,463,464,465) "

        funCalculaSaldoContaRestos = 0

        If supCreateRecordset(strSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, enuTipoConsulta.enuSnapshot, glbPlataforma, rrs_SaldoMovimento) = errRecordsetOK Then
            If Not rrs_SaldoMovimento.EOF Then
                ' SUM over no matching rows yields NULL, which leaves the result at 0.
                If Not IsNull(rrs_SaldoMovimento("saldo").Value) Then
                    funCalculaSaldoContaRestos = rrs_SaldoMovimento("saldo").Value
                End If
            End If
            rrs_SaldoMovimento.Close()
        End If

    End Function

End Class
