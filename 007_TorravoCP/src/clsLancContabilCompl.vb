' Derives complementary accounting entries from standardized entry sets (CLP/LCP) chosen by
' rules-engine rules, and merges them into the caller's accounting-entries container. Inicializa
' must run first: it keeps the caller's containers, builds an empty working container with the
' same fields plus inExcluir, and sets the fact and functionality ids. Execute gates the run in
' funVerificaSeDeveMovimentar, which picks entry sets either by testing DDR rule conditions or by
' asking the engine by call code, then loads their LCPs through subCarregaLCPs.
' subAplicaMovimentosComplementares then swaps matched originals for those rows; Finaliza and
' Dispose release the containers and the engine.
Imports GARMETIX.Financeira.Dominio
Imports Microsoft.Office.Interop
Imports SULibrary
Imports VBLibrary

Partial Public Class clsLancContabilCompl
    Implements IDisposable

    ''' <summary>
    ''' The caller's entries container. It is read as the source and also edited in place:
    ''' subAplicaMovimentosComplementares deletes rows from it and appends complementary rows, and
    ''' subConfereFonteRecurso rewrites resource sources. Several methods read only its current row,
    ''' so its cursor position affects their results.
    ''' </summary>
    Dim glfLancamentosContabeis As clsContainer
    ''' <summary>
    ''' Single-record engine data: idFuncionalidade, dtMovimento and the entry values (naturezas,
    ''' fonte, empenho, tipo de licitação and so on) that reference lookups compare against.
    ''' </summary>
    Dim glfDadosEngrenagem As clsContainer
    ''' <summary>
    ''' Supplies funAjustaInformacaoSuperavitFinanceiro, which subPreparaContainerLancamentos calls
    ''' row by row.
    ''' </summary>
    Dim glfClsLancamentoContabil As clsLancamentoContabil
    ''' <summary>
    ''' Working container with the caller's field layout plus inExcluir. subCarregaLCPs appends the
    ''' resolved LCP rows here; only rows still marked 'N' are merged into the caller's entries.
    ''' </summary>
    Dim glfMovimentosComplementares As clsContainer
    ''' <summary>
    ''' Rules engine. It is created and connected lazily on the first load, then reused by every
    ''' later load of this instance until Class_Terminate_VB6 disconnects it.
    ''' </summary>
    Dim glfMotorComplementar As clsMotorRegras
    ''' <summary>
    ''' Account returned by fugRetornaContaDisponibilidadeFinanceira(0), or -1 when that call
    ''' returns 0, so that a '&gt; 0' test treats it as not configured.
    ''' </summary>
    Dim glfContaContabilIntegracaoAR As Integer
    ''' <summary>
    ''' Starts as idFuncionalidade and becomes DisponibilidadeRecursos only for the two
    ''' functionalities remapped in Inicializa.
    ''' </summary>
    Dim glfIdFatoContabil As Integer
    ''' <summary>
    ''' True selects the DDR rule-condition path in funCarregaMovimentosComplementares; otherwise
    ''' the engine picks the rules itself.
    ''' </summary>
    Dim glfRegistroFatoContabil As Boolean
    ''' <summary>
    ''' Keeps the caller's original functionality id even when glfIdFatoContabil is remapped; it is
    ''' what gets stamped into idfatocontabil.
    ''' </summary>
    Dim glfidFuncionalidade As enumEngrenagem
    ''' <summary>
    ''' Condition rows (Campo, Operador, Valor, INICIO, ABRE, FECHA, cdRegra, idConjuntoLancamento)
    ''' of the DDR rules whose year condition passed for the movement date.
    ''' </summary>
    Dim glfCondicoes As clsContainer

    ''' <summary>
    ''' Operator kinds for funAjustaNivelContabil. enuMaior and enuMaiorIgual both have the value 2,
    ''' so the two names compare equal; enuIgual keeps the level code whole, while enuMaior,
    ''' enuDiferente and enuComeca cut it to a level and add a trailing wildcard.
    ''' </summary>
    Friend Enum enumTipoOperadorAjusteNivelContabil
        enuIgual = 1
        enuMaior = 2
        enuMaiorIgual = 2
        enuMenor = 4
        enuMenorigual = 5
        enuDiferente = 6
        enuComeca = 7
        enuTermina = 8
        enuPossui = 9
    End Enum

    ''' <summary>
    ''' Rule type used in the filter 'tpRegra = 1', so that only DDR rules are kept from the loaded
    ''' rule list.
    ''' </summary>
    Friend Enum enumTipoRegraMotor
        enuTipoDDR = 1
    End Enum

    ''' <summary>
    ''' Must precede Execute. It stores the caller's entries container (which Execute later edits in
    ''' place), the single-record engine data and the object used for superávit adjustment, and
    ''' resets the per-run state. Calling it again starts a clean run, except that an engine already
    ''' connected in glfMotorComplementar is reused.
    ''' </summary>
    Public Sub Inicializa(parClsLancamentoContabil As clsLancamentoContabil, ByVal parLancamentosContabeis As clsContainer, ByVal parDadosEngrenagem As clsContainer)
        glfLancamentosContabeis = parLancamentosContabeis
        glfDadosEngrenagem = parDadosEngrenagem
        glfClsLancamentoContabil = parClsLancamentoContabil

        glfMovimentosComplementares = New clsContainer
        ' Copies the caller's field layout so that the LCP rows appended later line up column by
        ' column with the originals. inExcluir is the extra column that later decides whether a
        ' complementary row is merged ('N') or dropped ('S').
        glfMovimentosComplementares.LoadFieldsFromContainer(glfLancamentosContabeis)
        glfMovimentosComplementares.AddField("inExcluir", enuContainerDataType.ftString)

        ' Filled only on the DDR path, with the condition rows of rules whose year condition
        ' passed.
        glfCondicoes = New clsContainer

        glfRegistroFatoContabil = False

        ' Both fields start from idFuncionalidade. Only glfIdFatoContabil is remapped below, so
        ' glfidFuncionalidade keeps the caller's original value.
        glfIdFatoContabil = parDadosEngrenagem.FieldByName("idFuncionalidade").AsInteger
        glfidFuncionalidade = parDadosEngrenagem.FieldByName("idFuncionalidade").AsInteger
        ' The two listed functionalities are treated as DisponibilidadeRecursos and switch on the
        ' DDR path. funVerificaSeDeveMovimentar still reads the unmapped id from the engine data
        ' and stops for the resource-return functionality, so through Execute only the
        ' judicial-decision functionality reaches the DDR path.
        If glfIdFatoContabil = enumFuncionalidadeEngrenagem.DecisaoJudicial_EmpenhoMultaIndenizacao_EmCumprimentoII Or
           glfIdFatoContabil = enumFuncionalidadeEngrenagem.Devolucao_AporteRecursosNaoUtilizados_Brasil_Estados Then

            glfIdFatoContabil = enumFuncionalidadeEngrenagem.DisponibilidadeRecursos
            glfRegistroFatoContabil = True

        End If
        ' Loaded once per run; subValidaLancamento compares contrapartidas against it.
        subCarregaContaContabilIntegracaoAR()
    End Sub

    ''' <summary>
    ''' Drops the working containers and rewinds the caller's entries to the first row, so the
    ''' caller reads the merged result from the start. Inicializa must run again before another
    ''' Execute, because Inicializa is what recreates these containers.
    ''' </summary>
    Public Sub Finaliza()
        If Not glfMovimentosComplementares Is Nothing Then
            glfMovimentosComplementares = Nothing
        End If

        If Not glfCondicoes Is Nothing Then
            glfCondicoes = Nothing
        End If

        glfLancamentosContabeis.MoveFirst()
    End Sub

    ''' <summary>
    ''' Gate for Execute. It returns True only when the exercise is 2015 or later, the functionality
    ''' is not the resource-return one, glbMovimentoControleDisp equals 2, and
    ''' funCarregaMovimentosComplementares reports at least one verified complementary row. For
    ''' example, exercise 2014 returns False at once, without connecting the engine or querying
    ''' anything. parMensagemErro is written only by the load step.
    ''' </summary>
    Private Function funVerificaSeDeveMovimentar(ByRef parMensagemErro As String) As Boolean
        funVerificaSeDeveMovimentar = True

        ' The exercise comes from the global glbExercicio, while the year test on rule conditions
        ' uses the movement date instead.
        If glbExercicio < 2015 Then
            funVerificaSeDeveMovimentar = False
        Else
            If glfDadosEngrenagem.FieldByName("idFuncionalidade").AsInteger = enumFuncionalidadeEngrenagem.Devolucao_AporteRecursosNaoUtilizados_Brasil_Estados Then
                funVerificaSeDeveMovimentar = False
            ElseIf glbMovimentoControleDisp <> 2 Then
                funVerificaSeDeveMovimentar = False
            Else
                If Not funCarregaMovimentosComplementares(parMensagemErro) Then
                    funVerificaSeDeveMovimentar = False
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Chooses which standardized entry sets apply and loads their LCPs into
    ''' glfMovimentosComplementares. With glfRegistroFatoContabil set, it reads every active DDR
    ''' rule, keeps the rules whose year condition matches dtMovimento, tests their account
    ''' conditions against the caller's entries and validates how many matched. Otherwise the engine
    ''' picks the rules for the functionality's call code. Both paths end in subCarregaLCPs with a
    ''' comma list of idConjuntoLancamento. An early Exit Function returns False without a message.
    ''' </summary>
    Private Function funCarregaMovimentosComplementares(ByRef parMensagemErro As String) As Boolean
        Dim clsParamRegras As clsContainer
        Dim clsDadosRegras As clsContainer
        Dim clsCondicoes As clsContainer
        Dim clsCondicoesTrat As clsContainer
        Dim strOwner As String
        Dim strArquivoODBC As String
        Dim inDeveIncluirCondicao As Boolean
        Dim cdChamada As String

        ' Runtime errors jump to err_Renamed, which translates the error into parMensagemErro and
        ' then falls through to MontaErro to return False.
        On Error GoTo err_Renamed

        clsParamRegras = New clsContainer
        clsDadosRegras = New clsContainer
        clsCondicoes = New clsContainer
        clsCondicoesTrat = New clsContainer

        strOwner = "Financeiro"
        ' The ODBC settings file is taken from glbCaminhoDiretorio when that is set; otherwise
        ' only the bare file name is passed to Conecta.
        strArquivoODBC = If(glbCaminhoDiretorio <> "", glbCaminhoDiretorio & "\" & "CPODBC.INI", "CPODBC.INI")

        ' The engine is created and connected only once per instance and reused by later calls;
        ' Class_Terminate_VB6 clears its cache and disconnects it.
        If glfMotorComplementar Is Nothing Then
            glfMotorComplementar = New clsMotorRegras

            glfMotorComplementar.BancoDados = glbDataBasePAODBC
            glfMotorComplementar.MemoriaCompartilhada = True
            glfMotorComplementar.CacheIntegridade = True

            ' Start and end log marks bracket each engine call, and every exit path writes the end
            ' mark before leaving.
            Call subGeraLOGContabilizacao2(enmMarcaSituacaoLog.enmLOGInicio, "staMotor.Conecta", "")
            glfMotorComplementar.Conecta(strOwner, strArquivoODBC, Nothing)
            Call subGeraLOGContabilizacao2(enmMarcaSituacaoLog.enmLOGFim, "staMotor.Conecta", "")
        End If

        If glfRegistroFatoContabil Then

            ' This analysis must succeed before any rule is loaded. On failure the function
            ' returns False, with whatever message the analysis left.
            If Not funAnalisaCaracteristicasLancamentosContabeis(parMensagemErro) Then
                Exit Function
            End If

            Call subGeraLOGContabilizacao2(enmMarcaSituacaoLog.enmLOGInicio, "staMotor.CarregaRegrasPorChamada", "")
            ' Loads the rule list registered under this call name. funValidaQuantidadeRegras uses
            ' the same name to read the minimum and maximum rule counts.
            If Not glfMotorComplementar.CarregaRegrasPorChamada("Reg. de Fato Contábil e Implantação de Saldo", clsParamRegras) Then
                Call subGeraLOGContabilizacao2(enmMarcaSituacaoLog.enmLOGFim, "staMotor.CarregaRegrasPorChamada", "")
                Exit Function
            End If
            Call subGeraLOGContabilizacao2(enmMarcaSituacaoLog.enmLOGFim, "staMotor.CarregaRegrasPorChamada", "")

            ' Keeps the active rules (inAtiva = -1) of DDR type. The filter stays applied, so the
            ' later Locate on cdRegra only finds DDR rules.
            clsParamRegras.FilterApplyWhere("inAtiva = -1 and tpRegra = " & enumTipoRegraMotor.enuTipoDDR)
            clsParamRegras.MoveFirst()
            While Not clsParamRegras.EOF

                ' Parses one rule's XML into its condition rows (clsDadosRegras) and a parameter
                ' list (clsCondicoes). The first two Valor entries of that list identify the entry
                ' set and the value type.
                If Not glfMotorComplementar.ConverteXmlRegraParaContainer(clsParamRegras.Fields("dsXml").AsString, True, clsDadosRegras, clsCondicoes) Then
                    Exit Function
                End If

                ' The combined container takes its layout from the first parsed rule, plus three
                ' columns that tag each condition with its rule, its set and its value type.
                If clsCondicoesTrat.FieldCount = 0 Then
                    clsCondicoesTrat.LoadFieldsFromContainer(clsDadosRegras)
                    clsCondicoesTrat.AddField("cdRegra", enuContainerDataType.ftString)
                    clsCondicoesTrat.AddField("idConjuntoLancamento", enuContainerDataType.ftInteger)
                    clsCondicoesTrat.AddField("idTipoLancamentoValor", enuContainerDataType.ftInteger)
                End If

                ' Rows from every rule accumulate here. Rows appended in earlier iterations
                ' already carry a cdRegra, so the loop below stamps only the rows just added.
                clsCondicoesTrat.LoadFromContainer(clsDadosRegras, "", True)
                clsCondicoesTrat.MoveFirst()
                While Not clsCondicoesTrat.EOF
                    If clsCondicoesTrat.FieldByName("cdRegra").AsString = "" Then
                        clsCondicoesTrat.FieldByName("cdRegra").AsString = clsParamRegras.FieldByName("cdRegra").AsString
                        ' Reads the parameter list by position: the first row's Valor is the
                        ' idConjuntoLancamento and the next row's Valor is the
                        ' idTipoLancamentoValor. The same pair is written to every new row of this
                        ' rule; for example, parameters 37 and 2 tag all of the rule's conditions
                        ' with set 37 and value type 2.
                        clsCondicoes.MoveFirst()

                        clsCondicoesTrat.FieldByName("idConjuntoLancamento").AsInteger = clsCondicoes.FieldByName("Valor").AsInteger
                        clsCondicoes.MoveNext()

                        clsCondicoesTrat.FieldByName("idTipoLancamentoValor").AsString = clsCondicoes.FieldByName("Valor").AsString
                    End If

                    clsCondicoesTrat.MoveNext()
                End While

                clsParamRegras.MoveNext()

            End While

            ' glfCondicoes only receives rows from rules whose glbExercicio condition holds for
            ' the movement year.
            glfCondicoes.LoadFieldsFromContainer(clsCondicoesTrat)

            clsCondicoesTrat.MoveFirst()
            While Not clsCondicoesTrat.EOF
                ' Only each rule's year condition is evaluated here; the account conditions are
                ' tested later in funTestaCondicoes. The year comes from dtMovimento. Example:
                ' operator '>=' with Valor 2020 and a movement dated in 2021 includes the rule,
                ' while '<' with the same values excludes it. An operator that is not listed
                ' leaves the flag False, so the rule is excluded.
                If clsCondicoesTrat.Fields("Campo").AsString = "glbExercicio" Then
                    inDeveIncluirCondicao = False

                    Select Case clsCondicoesTrat.Fields("Operador").AsString
                        Case "="
                            If clsCondicoesTrat.Fields("Valor").AsInteger = Year(glfDadosEngrenagem.FieldByName("dtMovimento").AsDate) Then
                                inDeveIncluirCondicao = True
                            End If
                        Case ">"
                            If Year(glfDadosEngrenagem.FieldByName("dtMovimento").AsDate) > clsCondicoesTrat.Fields("Valor").AsInteger Then
                                inDeveIncluirCondicao = True
                            End If
                        Case "<"
                            If Year(glfDadosEngrenagem.FieldByName("dtMovimento").AsDate) < clsCondicoesTrat.Fields("Valor").AsInteger Then
                                inDeveIncluirCondicao = True
                            End If
                        Case ">="
                            If Year(glfDadosEngrenagem.FieldByName("dtMovimento").AsDate) >= clsCondicoesTrat.Fields("Valor").AsInteger Then
                                inDeveIncluirCondicao = True
                            End If
                        Case "<="
                            If Year(glfDadosEngrenagem.FieldByName("dtMovimento").AsDate) <= clsCondicoesTrat.Fields("Valor").AsInteger Then
                                inDeveIncluirCondicao = True
                            End If
                        Case "<>"
                            If Year(glfDadosEngrenagem.FieldByName("dtMovimento").AsDate) <> clsCondicoesTrat.Fields("Valor").AsInteger Then
                                inDeveIncluirCondicao = True
                            End If
                    End Select

                    If inDeveIncluirCondicao Then
                        ' Locate runs over the still-filtered rule list, so only active DDR rules
                        ' can be included.
                        If clsParamRegras.Locate("cdRegra", clsCondicoesTrat.Fields("cdRegra").AsString) Then
                            'Coleta das condições que compoem a regra que será executada.
                            clsCondicoesTrat.SaveIndex()

                            ' SaveIndex and LoadIndex around this load keep the outer loop's
                            ' position in clsCondicoesTrat, because the filtered load scans that
                            ' container. Every condition row of the rule is copied, the year row
                            ' included; funTestaCondicoes skips Campo 'glbExercicio' when it
                            ' builds SQL.
                            glfCondicoes.LoadFromContainer(clsCondicoesTrat, "cdRegra = " & clsCondicoesTrat.FieldByName("cdRegra").SQLString, True)

                            clsCondicoesTrat.LoadIndex()
                        End If
                    Else
                        ' A failing year condition hides, through a filter on glfCondicoes, the
                        ' rows of that rule that were already copied.
                        If glfCondicoes.Locate("cdRegra", clsCondicoesTrat.Fields("cdRegra").AsString) Then
                            glfCondicoes.FilterApplyWhere("cdRegra <> " & funSQLAjustaString_SQLSemConversao(clsCondicoesTrat.Fields("cdRegra").AsString))
                        End If
                    End If
                End If
                clsCondicoesTrat.MoveNext()

            End While

            ' clsParamRegras is reused as the output of funTestaCondicoes. Its rule rows are
            ' removed, and idConjuntoLancamento is added so that each matching set can be recorded
            ' once alongside its cdRegra.
            clsParamRegras.DeleteAll()
            clsParamRegras.AddField("idConjuntoLancamento", enuContainerDataType.ftInteger)

            ' A False result means no set matched, or an error message was set. No LCP is loaded
            ' in that case, and SaiRotina decides the result from the working container's row
            ' count.
            If funTestaCondicoes(clsParamRegras, parMensagemErro) Then
                'Válida quantidade máxima de regras que devem ser executadas 
                If clsParamRegras.Count > 0 Then
                    ' Checks the count of matched sets against the call's vlMinimo and vlMaximo
                    ' before any LCP is read.
                    If Not funValidaQuantidadeRegras(clsParamRegras, parMensagemErro) Then
                        GoTo MontaErro
                    End If

                    ' Join turns the idConjuntoLancamento column into a list such as '12,15' for
                    ' the SQL IN clause. subCarregaLCPs also returns True when it stops on an
                    ' unresolved account, so that case continues to SaiRotina with parMensagemErro
                    ' filled.
                    If Not subCarregaLCPs(clsParamRegras.FieldByName("idConjuntoLancamento").Join(","), parMensagemErro) Then
                        GoTo MontaErro
                    End If
                End If
            End If

        Else
            Call subGeraLOGContabilizacao2(enmMarcaSituacaoLog.enmLOGInicio, "fugRetornaChamada", "")
            ' Maps the functionality to the engine call code that TestaComTipo uses.
            cdChamada = fugRetornaChamada(glfDadosEngrenagem.FieldByName("idFuncionalidade").AsInteger)
            Call subGeraLOGContabilizacao2(enmMarcaSituacaoLog.enmLOGFim, "fugRetornaChamada", "")

            Call subGeraLOGContabilizacao2(enmMarcaSituacaoLog.enmLOGInicio, "staMotor.TestaComTipo", "")
            ' The engine evaluates the rules of that call against the engine data and fills
            ' clsParamRegras with the matching rules, including their idConjuntoLancamento.
            If Not glfMotorComplementar.TestaComTipo(cdChamada, 1, 1, glfDadosEngrenagem, clsParamRegras) Then
                Call subGeraLOGContabilizacao2(enmMarcaSituacaoLog.enmLOGFim, "staMotor.TestaComTipo", "")
                Exit Function
            End If

            Call subGeraLOGContabilizacao2(enmMarcaSituacaoLog.enmLOGFim, "staMotor.TestaComTipo", "")

            clsParamRegras.MoveFirst()
            ' When no rule matches, no LCP query runs, and the result depends only on rows already
            ' in the working container.
            If clsParamRegras.Count > 0 Then
                If Not subCarregaLCPs(clsParamRegras.FieldByName("idConjuntoLancamento").Join(","), parMensagemErro) Then
                    GoTo MontaErro
                End If
            End If
        End If

' Normal exit. The result is whether any complementary row exists, and only in that case are the
' accounts of those rows verified; a failed verification returns False.
SaiRotina:

        funCarregaMovimentosComplementares = glfMovimentosComplementares.Count > 0

        If funCarregaMovimentosComplementares Then
            If Not funVerificaContasLancamentosComplementares(parMensagemErro) Then
                Return False
            End If
        End If

        Exit Function

' Translates the current VB error into the message, then falls into MontaErro.
err_Renamed:
        parMensagemErro = supRetornaErroTraduzido(Err, True)

' Reached from err_Renamed or from the validation failures above. It skips the row-count check and
' returns False.
MontaErro:
        funCarregaMovimentosComplementares = False

    End Function


    ''' <summary>
    ''' Reads the LCPs of the given entry sets as of dtMovimento, resolves each LCP's debit and
    ''' credit into a concrete account, and appends the rows to glfMovimentosComplementares.
    ''' parListaIDs is spliced into an IN clause as given, so it must be a non-empty comma list of
    ''' integers. The function returns True on every path; when an account cannot be resolved,
    ''' parMensagemErro explains why and no row is appended. If the query fails, nothing is loaded
    ''' and the message is left untouched.
    ''' </summary>
    Private Function subCarregaLCPs(ByVal parListaIDs As String, ByRef parMensagemErro As String) As Boolean

        Dim strSQL As String

        Dim rstRegistros As DAORecordset

        Dim clsDados As clsContainer

        Dim strContaContabil As String
        Dim cdContaContabil As Integer
        Dim idSistemaConta As Short

        Dim strNivel2 As String
        Dim strNivel1 As String
        Dim dsMensagemErro As String

        subCarregaLCPs = True

        strSQL = "SELECT "
        strSQL = strSQL & "  LCP.cdContaDebito "
        strSQL = strSQL & " ,cDeb.cdNivelContabil as cdNivelDebito "
        strSQL = strSQL & " ,cDeb.dsConta as dsDebito "
        strSQL = strSQL & " ,LCP.cdContaCredito "
        strSQL = strSQL & " ,cCred.cdNivelContabil as cdNivelCredito "
        strSQL = strSQL & " ,cCred.dsConta as dsCredito "
        strSQL = strSQL & " ,LCP.dsLancamento "
        strSQL = strSQL & " ,LCP.idLancamento "
        strSQL = strSQL & " ,cDeb.idTipoConta as idTipoContaDebito "
        strSQL = strSQL & " ,LCP.idTipoDebito "
        strSQL = strSQL & " ,LCP.cdContaDebito as cdContaDebitoLCP "
        strSQL = strSQL & " ,cDeb.idSistemaConta as idSistemaContaDebito "
        strSQL = strSQL & " ,cCred.idTipoConta as idTipoContaCredito "
        strSQL = strSQL & " ,LCP.idTipoCredito "
        strSQL = strSQL & " ,LCP.cdContaCredito as cdContaCreditoLCP "
        strSQL = strSQL & " ,cCred.idSistemaConta as idSistemaContaCredito "
        strSQL = strSQL & " ,LCP.idLCP "
        strSQL = strSQL & " ,LCP.dtVigencia as dtVigenciaLancamento "

        ' Each derived table keeps, per key, only the version with the latest vigência on or
        ' before dtMovimento; sets and LCPs must also have idSituacao = 0. Example: versions dated
        ' January and June with a movement in March select the January version.
        strSQL = strSQL & " FROM "
        strSQL = strSQL & "   (SELECT * FROM PPAConjuntoLancamentoPadronizado A"
        strSQL = strSQL & "            WHERE idSituacao = 0 "
        strSQL = strSQL & "              AND dtVigencia = "
        strSQL = strSQL & "     (SELECT MAX(dtVigencia) "
        strSQL = strSQL & "        FROM PPAConjuntoLancamentoPadronizado Vigencia "
        strSQL = strSQL & "       WHERE A.idConjuntoLancamento = Vigencia.idConjuntoLancamento"
        strSQL = strSQL & "         AND Vigencia.dtVigencia <= " & funSQLAjustaData(glfDadosEngrenagem.FieldByName("dtMovimento").AsDate)
        strSQL = strSQL & "     )"
        strSQL = strSQL & "    ) CLP,"

        strSQL = strSQL & "   (SELECT * FROM PPAItensConjuntoLancamentoPadronizado A"
        strSQL = strSQL & "            WHERE dtVigenciaConjunto = "
        strSQL = strSQL & "     (SELECT MAX(dtVigenciaConjunto) "
        strSQL = strSQL & "        FROM PPAItensConjuntoLancamentoPadronizado Vigencia "
        strSQL = strSQL & "       WHERE A.idConjuntoLancamento = Vigencia.idConjuntoLancamento"
        strSQL = strSQL & "         AND Vigencia.dtVigenciaConjunto <= " & funSQLAjustaData(glfDadosEngrenagem.FieldByName("dtMovimento").AsDate)
        strSQL = strSQL & "      ) "
        strSQL = strSQL & "    ) CLPItens,"

        strSQL = strSQL & "   (SELECT * FROM PPALancamentoPadronizado A"
        strSQL = strSQL & "            WHERE idSituacao = 0 "
        strSQL = strSQL & "              AND dtVigencia = "
        strSQL = strSQL & "     (SELECT MAX(dtVigencia) "
        strSQL = strSQL & "        FROM PPALancamentoPadronizado Vigencia "
        strSQL = strSQL & "       WHERE A.idLancamento = Vigencia.idLancamento"
        strSQL = strSQL & "         AND Vigencia.dtVigencia <= " & funSQLAjustaData(glfDadosEngrenagem.FieldByName("dtMovimento").AsDate)
        strSQL = strSQL & "      ) "
        strSQL = strSQL & "    ) LCP"
        ' The account view lives in a per-exercise database whose name is built from
        ' glbPrefixoSql, 'CPE' and glbExercicio. It is joined twice, once for each side of the
        ' entry.
        strSQL = strSQL & "  ," & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_CONTA_CONTABIL cDeb "
        strSQL = strSQL & "  ," & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_CONTA_CONTABIL cCred "
        strSQL = strSQL & " WHERE CLP.idConjuntoLancamento IN (" & parListaIDs & ") "
        strSQL = strSQL & "   AND (CLPItens.idConjuntoLancamento = CLP.idConjuntoLancamento) "
        strSQL = strSQL & "   AND (LCP.idLancamento = CLPItens.idLancamento) "
        ' When idTipoDebito is 1, the LCP's own account is joined. For any other type, the join
        ' uses the first account whose level starts with '2.' (on the credit side, '1.'), which
        ' only keeps the row in the result. The real account for those types is resolved
        ' afterwards by funRetornaInformacoesContaContabil from the raw values selected as
        ' cdContaDebitoLCP and cdContaCreditoLCP.
        strSQL = strSQL & "        AND (cDeb.cdContaContabil = (CASE WHEN LCP.idTipoDebito = 1  "
        strSQL = strSQL & "                             THEN LCP.cdContaDebito  "
        strSQL = strSQL & "                             ELSE (SELECT TOP 1 X.cdContaContabil  "
        strSQL = strSQL & "                                    FROM  " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_CONTA_CONTABIL X "
        strSQL = strSQL & "                                   WHERE X.cdNivelContabil LIKE '2.%') "
        strSQL = strSQL & "                             END)) "
        strSQL = strSQL & "        AND ( cCred.cdContaContabil = (CASE WHEN LCP.idTipoCredito = 1  "
        strSQL = strSQL & "                             THEN LCP.cdContaCredito  "
        strSQL = strSQL & "                             ELSE (SELECT TOP 1 X.cdContaContabil  "
        strSQL = strSQL & "                                    FROM  " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_CONTA_CONTABIL X "
        strSQL = strSQL & "                                   WHERE X.cdNivelContabil LIKE '1.%') "
        strSQL = strSQL & "                             END)) "
        ' Rows come out grouped by set and then by LCP.
        strSQL = strSQL & " ORDER BY CLPItens.idConjuntoLancamento"
        strSQL = strSQL & "         ,LCP.idLancamento"

        If supConsultaSQL(strSQL, 0, glbDataBasePAODBC, rstRegistros) Then
            clsDados = New clsContainer

            ' The recordset is copied into a container and closed, so the loop below edits the
            ' rows in memory only.
            Call clsDados.LoadFromRecordset(rstRegistros, False)
            rstRegistros.Close()

            strNivel1 = ""
            strNivel2 = ""
            strContaContabil = ""
            dsMensagemErro = ""

            clsDados.MoveFirst()
            While Not clsDados.EOF
                ' The unidade gestora comes from whichever row of the caller's entries is current,
                ' so the caller's cursor position matters here. The first side that fails stops
                ' the whole load, with a multi-part message whose parts are joined by ';;'.
                If Not funRetornaInformacoesContaContabil(glfLancamentosContabeis.FieldByName("cdUnidadeGestora").AsInteger, clsDados, True, strContaContabil, cdContaContabil, strNivel1, strNivel2, idSistemaConta, dsMensagemErro) Then
                    parMensagemErro = "LCP: " & clsDados.FieldByName("idLancamento").AsInteger & " - " & clsDados.FieldByName("dsLancamento").AsString
                    parMensagemErro = parMensagemErro & ";;" & "Não foi definida a conta de débito do lançamento complementar."
                    If dsMensagemErro <> "" Then
                        parMensagemErro = parMensagemErro & ";;" & dsMensagemErro
                    End If
                    parMensagemErro = parMensagemErro & ";;" & "Verifique se a regra de contabilização (CP/Cadastros/Configurações da Contabilização/Regras de Contabilização) criada para esta funcionalidade está de acordo com os LCP´s vinculados ao CLP da regra contábil."
                    subCarregaLCPs = True
                    GoTo SaiFuncao
                End If

                ' Overwrites the joined debit columns with the resolved values. The type column
                ' receives the type letter from the account search ('A', or 'S' when no analytic
                ' account was chosen).
                clsDados.FieldByName("idTipoContaDebito").AsString = strContaContabil
                clsDados.FieldByName("cdContaDebito").AsInteger = cdContaContabil
                clsDados.FieldByName("cdNivelDebito").AsString = strNivel1
                clsDados.FieldByName("dsDebito").AsString = strNivel2
                clsDados.FieldByName("idSistemaContaDebito").AsInteger = idSistemaConta

                ' Credit resolution mirrors the debit side and reuses the same output variables.
                ' Each side's values must therefore be written to the row before the next call
                ' overwrites them.
                If Not funRetornaInformacoesContaContabil(glfLancamentosContabeis.FieldByName("cdUnidadeGestora").AsInteger, clsDados, False, strContaContabil, cdContaContabil, strNivel1, strNivel2, idSistemaConta, dsMensagemErro) Then
                    parMensagemErro = "LCP: " & clsDados.FieldByName("idLancamento").AsInteger & " - " & clsDados.FieldByName("dsLancamento").AsString
                    parMensagemErro = parMensagemErro & ";;" & "Não foi definida a conta de crédito do lançamento complementar."
                    If dsMensagemErro <> "" Then
                        parMensagemErro = parMensagemErro & ";;" & dsMensagemErro
                    End If
                    parMensagemErro = parMensagemErro & ";;" & "Verifique se a regra de contabilização (CP/Cadastros/Configurações da Contabilização/Regras de Contabilização) criada para esta funcionalidade está de acordo com os LCP´s vinculados ao CLP da regra contábil."
                    subCarregaLCPs = True
                    GoTo SaiFuncao
                End If

                clsDados.FieldByName("idTipoContaCredito").AsString = strContaContabil
                clsDados.FieldByName("cdContaCredito").AsInteger = cdContaContabil
                clsDados.FieldByName("cdNivelCredito").AsString = strNivel1
                clsDados.FieldByName("dsCredito").AsString = strNivel2
                clsDados.FieldByName("idSistemaContaCredito").AsInteger = idSistemaConta

                clsDados.MoveNext()
            End While

            ' Rows are appended only when every LCP resolved both of its sides.
            glfMovimentosComplementares.LoadFromContainer(clsDados, "", True)

            'Joga campos da escrituração que não foram preenchidos
            subCopiaDadosDosLancamentosContabeis()

            ' Leaves the working container on its first row for the steps that follow.
            glfMovimentosComplementares.MoveFirst()

        End If

SaiFuncao:

        Exit Function

    End Function

    ''' <summary>
    ''' Resolves one side of an LCP row into a concrete account. Grupo de Assunto and Elemento Comum
    ''' types are rejected with a message, Referência first translates the reference id into an
    ''' account, and every other type uses the LCP account as stored. It returns True whenever
    ''' funPesquisaContaContabil succeeds, even if no analytic account was chosen; the outputs then
    ''' stay at their reset values, except the type letter 'S'. Clearing the code, level and
    ''' description first keeps a failed call from leaving the previous row's values behind.
    ''' </summary>
    Private Function funRetornaInformacoesContaContabil(ByVal parCdUnidadeGestora As Short, ByVal parContainerConta As clsContainer, ByVal parContaDebito As Boolean, ByRef paridTipoConta As String, ByRef parcdContaSelecionada As Integer, ByRef parCdNivelContabil As String, ByRef parDsConta As String, ByRef paridSistemaConta As Short, ByRef parMensagemErro As String) As Boolean

        Dim strMensagemErro As String
        Dim strMsgNivelConta As String
        Dim enuTipoConta As enuTipoContaLCP
        Dim inRetorno As Boolean
        Dim cdConta As Integer

        strMensagemErro = ""
        strMsgNivelConta = ""

        paridTipoConta = ""
        parcdContaSelecionada = 0
        parCdNivelContabil = ""
        parDsConta = ""

        ' The columns selected under the *LCP aliases hold the configured raw value, unaffected by
        ' the CASE join in the query.
        If parContaDebito Then
            enuTipoConta = parContainerConta.FieldByName("idTipoDebito").AsInteger
            cdConta = parContainerConta.FieldByName("cdContaDebitoLCP").AsInteger
            strMsgNivelConta = "débito"
        Else
            enuTipoConta = parContainerConta.FieldByName("idTipoCredito").AsInteger
            cdConta = parContainerConta.FieldByName("cdContaCreditoLCP").AsInteger
            strMsgNivelConta = "crédito"
        End If

        Select Case enuTipoConta
            Case enuTipoContaLCP.enuGrupoAssunto
                parMensagemErro = "Não é permitido configurar o " & strMsgNivelConta & " por Grupo de Assunto para 'Contabilização automática DDR'."
                GoTo reinicia
            Case enuTipoContaLCP.enuReferencia
                ' On success, cdConta now holds the account found for the reference. On failure,
                ' the reference id is put into the message.
                If Not funPesquisaContaContabilReferencia(cdConta) Then
                    parMensagemErro = "Não foi localizado o relacionamento correspondente a esse lançamento contábil complementar na Contabilização por Referência " & cdConta
                    GoTo reinicia
                End If
            Case enuTipoContaLCP.enuElementoComum
                parMensagemErro = "Não é permitido configurar " & strMsgNivelConta & " por Elemento Comum para 'Contabilização automática DDR'."
                GoTo reinicia
            Case Else
        End Select

        ' strMensagemErro is empty at this point, so the search starts by matching the single
        ' account cdConta rather than a filter list.
        inRetorno = funPesquisaContaContabil(cdConta, parCdUnidadeGestora, paridTipoConta, parcdContaSelecionada, parCdNivelContabil, parDsConta, strMensagemErro, paridSistemaConta)

        If Not inRetorno Then
            ' A failed search produces a message only for direct account types or for the
            ' resource-return functionality. Other types return False with parMensagemErro
            ' unchanged.
            If enuTipoConta = enuTipoContaLCP.enuContaContabil Or glfDadosEngrenagem.FieldByName("idfuncionalidade").AsInteger = enumFuncionalidadeEngrenagem.Devolucao_AporteRecursosNaoUtilizados_Brasil_Estados Then
                parMensagemErro = "Verifique se a mesma encontra-se ativa e se a UG Vinculada da Conta está correta."
                GoTo reinicia
            End If
        Else
            funRetornaInformacoesContaContabil = True
        End If

reinicia:

    End Function

    ''' <summary>
    ''' Translates a Contabilização por Referência id into an account. The first query picks the
    ''' reference's latest active vigência on or before dtMovimento, together with its list of
    ''' common elements. The second query selects that vigência's account rows and adds, for each
    ''' element, an EXISTS clause requiring an item that holds the engine data's value for that
    ''' element. It returns True and replaces parcdContaContabil only when some account row
    ''' qualifies. An element that cannot be matched, or has no branch, returns False and leaves the
    ''' id untouched.
    ''' </summary>
    Private Function funPesquisaContaContabilReferencia(ByRef parcdContaContabil As Integer) As Boolean

        Dim clsRecordSet As RecordSetFinanceira
        Dim clsRegistros As clsContainer
        Dim clsMultiplasOcorrencias As clsContainer
        Dim strSQL As String
        Dim arrCodigos As Object
        Dim strCodigo As Object
        Dim inPrimeiraOcorrencia As Boolean
        Dim strNaturezaInformada As String
        Dim intCont As Short

        clsRegistros = New clsContainer
        clsRecordSet = New RecordSetFinanceira
        clsMultiplasOcorrencias = New clsContainer

        'Não deve retornar uma referencia pendente
        strSQL = "SELECT C.idElementoComum, B.dtVigencia, B.idContabilizacaoReferencia "
        strSQL = strSQL & " FROM ( SELECT idContabilizacaoReferencia, MAX (dtVigencia) dtVigencia"
        strSQL = strSQL & "          FROM PPAContabilizacaoReferencia"
        strSQL = strSQL & "         WHERE dtVigencia <= " & funSQLAjustaData(glfDadosEngrenagem.FieldByName("dtMovimento").AsDate)
        strSQL = strSQL & "           AND idContabilizacaoReferencia = " & parcdContaContabil
        strSQL = strSQL & "         GROUP BY idContabilizacaoReferencia ) A, "
        strSQL = strSQL & "  PPAContabilizacaoReferencia B, PPAContabilizacaoReferenciaElemento C"
        strSQL = strSQL & " WHERE A.idContabilizacaoReferencia = B.idContabilizacaoReferencia"
        strSQL = strSQL & "   AND A.dtVigencia = B.dtVigencia"
        strSQL = strSQL & "   AND B.idSituacao = 0"
        strSQL = strSQL & "   AND B.idContabilizacaoReferencia = " & parcdContaContabil
        strSQL = strSQL & "   AND A.idContabilizacaoReferencia = C.idContabilizacaoReferencia"
        strSQL = strSQL & "   AND A.dtVigencia = C.dtVigencia"

        If clsRecordSet.ExecSQL(strSQL, enuBancoFinanceira.PPA) Then
            If Not clsRecordSet.EOF Then
                ' The query is built from the first element row. The loop below appends one EXISTS
                ' clause per element row, all joined with AND, so a row must match every element.
                ' For example, elements Tipo de Licitação and GND yield two clauses comparing
                ' dsValor with cdTipoLicitacao and cdCategoriaEmpenho.
                strSQL = ""

                strSQL = strSQL & "SELECT A.*"
                strSQL = strSQL & "  FROM PPAContabilizacaoReferenciaContas A"
                strSQL = strSQL & " WHERE A.idContabilizacaoReferencia = " & clsRecordSet("idContabilizacaoReferencia")
                strSQL = strSQL & "   AND A.dtVigencia = " & funSQLAjustaData(clsRecordSet("dtVigencia"))

                While Not clsRecordSet.EOF
                    strSQL = strSQL & " AND EXISTS (SELECT TOP 1 1"
                    strSQL = strSQL & "               FROM PPAContabilizacaoReferenciaItens B"
                    strSQL = strSQL & "              WHERE B.idContabilizacaoReferencia = A.idContabilizacaoReferencia"
                    strSQL = strSQL & "                AND B.dtVigencia = A.dtVigencia"
                    strSQL = strSQL & "                AND B.idRegistro = A.idRegistro"
                    strSQL = strSQL & "                AND B.idElementoComum = " & clsRecordSet("idElementoComum")

                    'verifica e compara o elemento comum com a entrada de dados.
                    'de forma que valida se a contabilização por referencia foi de acordo com os dados inseridos.
                    Select Case clsRecordSet("idElementoComum")
                        'Tipo de licitação - Consulta tabela de Tipo Licitação
                        Case enumElementoComum.TipoLicitacao
                            strSQL = strSQL & " AND B.dsValor = " & funSQLAjustaString(glfDadosEngrenagem.FieldByName("cdTipoLicitacao").AsInteger)
                        Case enumElementoComum.GND
                            strSQL = strSQL & " AND B.dsValor = " & funSQLAjustaString(glfDadosEngrenagem.FieldByName("cdCategoriaEmpenho").AsInteger)
                        Case enumElementoComum.Fonte_Recurso
                            strSQL = strSQL & " AND B.dsValor = " & funSQLAjustaString(glfDadosEngrenagem.FieldByName("cdFonteRecurso").AsInteger)
                        Case enumElementoComum.DeducaoReceita
                            strSQL = strSQL & " AND B.dsValor = " & funSQLAjustaString(glfDadosEngrenagem.FieldByName("idDeducaoReceita").AsInteger)
                        Case enumElementoComum.Ementa
                            strSQL = strSQL & " AND B.dsValor = " & funSQLAjustaString(glfDadosEngrenagem.FieldByName("cdEmenta").AsString)
                        Case enumElementoComum.TIPODOTACAO
                            strSQL = strSQL & " AND B.dsValor = " & funSQLAjustaString(glfDadosEngrenagem.FieldByName("idTipoDotacao").AsInteger)
                        Case enumElementoComum.TIPOREGIMEPRECATORIO
                            strSQL = strSQL & " AND B.dsValor = " & funSQLAjustaString(glfDadosEngrenagem.FieldByName("idRegimePrecatorio").AsInteger)
                        Case enumElementoComum.natureza_despesa_Naodetalhada
                            ' For natureza elements, the engine data's code is turned into its id.
                            ' The clause then accepts an item whose dsValor is that id's parent in
                            ' the natureza hierarchy table, so one configured parent matches many
                            ' detailed naturezas. An unknown code returns False.
                            clsMultiplasOcorrencias = fugRetornaNaturezaReceitaDespesa(enuTipoConsulta.NaturezaDespesa, glfDadosEngrenagem.FieldByName("cdNaturezaDespesa").AsString, #1/1/1900#, False)
                            If Not clsMultiplasOcorrencias.EOF Then
                                strSQL = strSQL & " AND EXISTS (SELECT TOP 1 1"
                                strSQL = strSQL & "               FROM PPAHierarquiaNaturezaDespesa"
                                strSQL = strSQL & "              WHERE idNaturezaDespesaPai = B.dsValor"
                                strSQL = strSQL & "                AND idNaturezaDespesa = " & clsMultiplasOcorrencias.FieldByName("Valor").AsInteger & ") "

                                'pode trazer mais de uma
                                clsMultiplasOcorrencias = Nothing

                                ' Marks that several account rows may qualify, which enables the
                                ' tie-break after the main query.
                                If Not inPrimeiraOcorrencia Then
                                    inPrimeiraOcorrencia = True
                                End If
                            Else
                                GoTo reinicia
                            End If
                            'Não pode trazer mais de uma
                        Case enumElementoComum.NaturezaReceita
                            clsMultiplasOcorrencias = fugRetornaNaturezaReceitaDespesa(enuTipoConsulta.NaturezaReceita, glfDadosEngrenagem.FieldByName("cdNaturezaReceita").AsString, #1/1/1900#, False)

                            If Not clsMultiplasOcorrencias.EOF Then
                                strSQL = strSQL & " AND EXISTS (SELECT TOP 1 1"
                                strSQL = strSQL & "               FROM PPAHierarquiaNaturezaReceita"
                                strSQL = strSQL & "              WHERE idNaturezaReceitaPai = B.dsValor"
                                strSQL = strSQL & "                AND idNaturezaReceita = " & clsMultiplasOcorrencias.FieldByName("Valor").AsInteger & ") "

                                'pode trazer mais de uma
                                clsMultiplasOcorrencias = Nothing

                                ' Same marker as for the despesa natureza, enabling the tie-break
                                ' when several rows qualify.
                                If Not inPrimeiraOcorrencia Then
                                    inPrimeiraOcorrencia = True
                                End If
                            Else
                                GoTo reinicia
                            End If

                        Case enumElementoComum.NaturezaDeReceitaOriginal
                            clsMultiplasOcorrencias = fugRetornaNaturezaReceitaDespesa(enuTipoConsulta.NaturezaReceita, glfDadosEngrenagem.FieldByName("cdNaturezaReceitaOriginal").AsString, #1/1/1900#, False)
                            If Not clsMultiplasOcorrencias.EOF Then
                                strSQL = strSQL & "AND EXISTS (SELECT TOP 1 1 "
                                strSQL = strSQL & "              FROM PPAHierarquiaNaturezaReceita"
                                strSQL = strSQL & "             WHERE idNaturezaReceitaPai = B.dsValor"
                                strSQL = strSQL & "               AND idNaturezaReceita = " & clsMultiplasOcorrencias.FieldByName("Valor").AsInteger & ") "
                                clsMultiplasOcorrencias = Nothing
                            Else
                                GoTo reinicia
                            End If

                        Case enumElementoComum.GRUPOASSUNTO
                            intCont = 0

                            ' An empty Grupo de Assunto cannot match anything, so the search
                            ' returns False.
                            If glfDadosEngrenagem.FieldByName("cdGrupoAssunto").AsString = "" Then
                                GoTo reinicia
                            Else
                                ' Each ';'-separated code becomes one dsValor comparison inside a
                                ' parenthesised OR group; for example, '3;7' produces two
                                ' comparisons joined by OR. CInt requires every part to be
                                ' numeric.
                                arrCodigos = VB6Methods.Split6(glfDadosEngrenagem.FieldByName("cdGrupoAssunto").AsString, ";", -1, CompareMethod.Binary)
                                strSQL = strSQL & " ("
                                For Each strCodigo In arrCodigos
                                    If intCont > 0 Then
                                        strSQL = strSQL & " OR   "
                                    End If
                                    strSQL = strSQL & " B.dsValor = " & funSQLAjustaString(CInt(strCodigo))
                                    intCont = intCont + 1
                                Next
                                strSQL = strSQL & " )"
                            End If
                        Case enumElementoComum.ContasContabeisResultadoSuperavitFinancedoExerAnterior,
                        enumElementoComum.OutrasContas,
                        enumElementoComum.GruposBemServico,
                        enumElementoComum.ContasContabeisRestosPagarNaoProcessados
                            ' These four elements compare dsValor with one level of the masked
                            ' natureza de despesa. AutoNew6 recreates the container, which earlier
                            ' branches set to Nothing, and SplitS stores each '.'-separated level
                            ' as one vlNivel row.
                            VB6SpecialMethods.AutoNew6(Of clsContainer)(clsMultiplasOcorrencias)
                            clsMultiplasOcorrencias.AddField("vlNivel", enuContainerDataType.ftString)

                            'Elementos que ainda precisam de Tratamento.
                            If Trim(glfDadosEngrenagem.FieldByName("cdNaturezaDespesa").AsString) = "" Then
                                GoTo reinicia
                            Else
                                'Elementos que ainda precisam de Tratamento. 
                                strNaturezaInformada = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaDespesa, glfDadosEngrenagem.FieldByName("cdNaturezaDespesa").AsString, True, "")
                                clsMultiplasOcorrencias.SplitS("vlNivel", ".", strNaturezaInformada)
                            End If

                            ' The row position is the element's offset from
                            ' ContasContabeisResultadoSuperavitFinancedoExerAnterior plus one, so
                            ' that element itself selects the first level.
                            clsMultiplasOcorrencias.Index = clsRecordSet("idElementoComum") - enumElementoComum.ContasContabeisResultadoSuperavitFinancedoExerAnterior + 1

                            strSQL = strSQL & " AND B.dsValor = " & funSQLAjustaString(clsMultiplasOcorrencias.FieldByName("vlNivel").AsString)

                            clsMultiplasOcorrencias = Nothing
                        Case enumElementoComum.ClasseNaturezaReceita
                            'verifica e compara a classe de receita (Nível 1) da Natureza informada com o nível 1 da entrada de dados.
                            'de forma que valida se a contabilização por referencia foi de acordo com os dados inseridos.
                            If Trim(glfDadosEngrenagem.FieldByName("cdNaturezaReceita").AsString) = "" Then
                                ' The natureza-de-receita level elements need cdNaturezaReceita,
                                ' and an empty code returns False directly. Otherwise
                                ' funRetornaNivel supplies the level that belongs to the element:
                                ' 1 here, then 2, 3, 4 and 7 in the cases below.
                                Exit Function
                            Else
                                strNaturezaInformada = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaReceita, glfDadosEngrenagem.FieldByName("cdNaturezaReceita").AsString, True, "")
                                strSQL = strSQL & " AND B.dsValor = " & funSQLAjustaString(funRetornaNivel(strNaturezaInformada, 1))
                            End If
                        Case enumElementoComum.categoriaeconomicareceita
                            'verifica e compara a categoria economica da receita (Nível 2) da Natureza informada com o nível 2 da entrada de dados.
                            'de forma que valida se a contabilização por referencia foi de acordo com os dados inseridos.
                            If Trim(glfDadosEngrenagem.FieldByName("cdNaturezaReceita").AsString) = "" Then
                                Exit Function
                            Else
                                strNaturezaInformada = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaReceita, glfDadosEngrenagem.FieldByName("cdNaturezaReceita").AsString, True, "")
                                strSQL = strSQL & " AND B.dsValor = " & funSQLAjustaString(funRetornaNivel(strNaturezaInformada, 2))
                            End If
                        Case enumElementoComum.origemreceita
                            If Trim(glfDadosEngrenagem.FieldByName("cdNaturezaReceita").AsString) = "" Then
                                Exit Function
                            Else
                                strNaturezaInformada = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaReceita, glfDadosEngrenagem.FieldByName("cdNaturezaReceita").AsString, True, "")
                                strSQL = strSQL & " AND B.dsValor = " & funSQLAjustaString(funRetornaNivel(strNaturezaInformada, 3))
                            End If
                        Case enumElementoComum.aliena_Tributaria
                            If Trim(glfDadosEngrenagem.FieldByName("cdNaturezaReceita").AsString) = "" Then
                                Exit Function
                            Else
                                strNaturezaInformada = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaReceita, glfDadosEngrenagem.FieldByName("cdNaturezaReceita").AsString, True, "")
                                strSQL = strSQL & " AND B.dsValor = " & funSQLAjustaString(funRetornaNivel(strNaturezaInformada, 4))
                            End If
                        Case enumElementoComum.receita_subtipo
                            'verifica e compara a subsequente (Nível 7) da Natureza informada com o nível 7 da entrada de dados.
                            'de forma que valida se a contabilização por referencia foi de acordo com os dados inseridos.
                            If Trim(glfDadosEngrenagem.FieldByName("cdNaturezaReceita").AsString) = "" Then
                                Exit Function
                            Else
                                strNaturezaInformada = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaReceita, glfDadosEngrenagem.FieldByName("cdNaturezaReceita").AsString, True, "")
                                strSQL = strSQL & " AND B.dsValor = " & funSQLAjustaString(funRetornaNivel(strNaturezaInformada, 7))
                            End If
                        Case enumElementoComum.Modalidadecontratacaolicitacao
                            strSQL = strSQL & " AND B.dsValor = " & funSQLAjustaString(glfDadosEngrenagem.FieldByName("cdTipoContratacao").AsString)
                        Case enumElementoComum.SubmodalidadeLicitacao
                            strSQL = strSQL & " AND B.dsValor = " & funSQLAjustaString(glfDadosEngrenagem.FieldByName("cdTipoConvenio").AsString)
                        Case enumElementoComum.TipoVinculo
                            strSQL = strSQL & " AND B.dsValor = " & funSQLAjustaString(glfDadosEngrenagem.FieldByName("idTipoVinculo").AsString)
                        Case Else
                            ' Any element without a branch makes the reference unusable, so the
                            ' search returns False.
                            GoTo reinicia
                    End Select

                    ' Closes the EXISTS opened for this element.
                    strSQL = strSQL & ")"

                    clsRecordSet.MoveNext()
                End While

                ' Two working columns used only for the tie-break ordering below.
                clsRegistros.AddField("cdNatureza", enuContainerDataType.ftString)
                clsRegistros.AddField("cdNaturezaOriginal", enuContainerDataType.ftString)

                If clsRegistros.LoadFromSQL(strSQL, glbDataBasePAODBC, 0, False) Then
                    If Not clsRegistros.EOF Then
                        ' With a hierarchical natureza element and several qualifying rows, each
                        ' row's configured natureza codes are loaded, and the rows are ordered by
                        ' cdNatureza, then cdNaturezaOriginal. The last row is used, which is the
                        ' greatest code pair in that ordering. Without this branch, whichever row
                        ' is current after the load is used.
                        If inPrimeiraOcorrencia And clsRegistros.Count > 1 Then
                            clsMultiplasOcorrencias = New clsContainer
                            clsRegistros.MoveFirst()
                            While Not clsRegistros.EOF
                                strSQL = ""
                                strSQL = strSQL & "SELECT dsValor,"
                                strSQL = strSQL & "       idElementoComum"
                                strSQL = strSQL & "  FROM PPAContabilizacaoReferenciaItens"
                                strSQL = strSQL & " WHERE idContabilizacaoReferencia = " & clsRegistros.FieldByName("idContabilizacaoReferencia").AsInteger
                                strSQL = strSQL & "   AND dtVigencia = " & funSQLAjustaData(clsRegistros.FieldByName("dtVigencia").AsDate)
                                strSQL = strSQL & "   AND idRegistro = " & clsRegistros.FieldByName("idRegistro").AsInteger
                                ' Only the three hierarchical natureza elements are read here.
                                ' Their dsValor holds an id, which is converted back into a code
                                ' for sorting.
                                strSQL = strSQL & "   AND idElementoComum IN (" & enumElementoComum.NaturezaReceita & "," & enumElementoComum.natureza_despesa_Naodetalhada & "," & enumElementoComum.NaturezaDeReceitaOriginal & ")"
                                If clsMultiplasOcorrencias.LoadFromSQL(strSQL, glbDataBasePAODBC, 0, False) Then
                                    While Not clsMultiplasOcorrencias.EOF
                                        Select Case clsMultiplasOcorrencias.FieldByName("idElementoComum").AsInteger
                                            Case enumElementoComum.NaturezaReceita
                                                clsRegistros.FieldByName("cdNatureza").AsString = fugRetornacdNaturezaReceita(clsMultiplasOcorrencias.FieldByName("dsValor").AsInteger)
                                            Case enumElementoComum.natureza_despesa_Naodetalhada
                                                clsRegistros.FieldByName("cdNatureza").AsString = fugRetornacdNaturezaDespesa(clsMultiplasOcorrencias.FieldByName("dsValor").AsInteger)
                                            Case enumElementoComum.NaturezaDeReceitaOriginal
                                                clsRegistros.FieldByName("cdNaturezaOriginal").AsString = fugRetornacdNaturezaReceita(clsMultiplasOcorrencias.FieldByName("dsValor").AsInteger)
                                        End Select
                                        clsMultiplasOcorrencias.MoveNext()
                                    End While
                                Else
                                    GoTo reinicia
                                End If
                                clsRegistros.MoveNext()
                            End While
                            clsRegistros.MoveFirst()
                            clsRegistros.OrderBy("cdNatureza,cdNaturezaOriginal")
                            clsRegistros.MoveLast()
                        End If

                        ' An entity-specific account, when it is above zero, takes precedence over
                        ' the general one.
                        If clsRegistros.FieldByName("cdContaContabilEntidade").AsInteger > 0 Then
                            parcdContaContabil = clsRegistros.FieldByName("cdContaContabilEntidade").AsInteger
                        Else
                            parcdContaContabil = clsRegistros.FieldByName("cdContaContabil").AsInteger
                        End If

                        funPesquisaContaContabilReferencia = True
                    End If
                End If
            End If
        End If

' Shared exit for the GoTo paths, releasing the working objects. The Exit Function branches above
' leave without passing through it.
reinicia:

        clsRecordSet = Nothing
        clsRegistros = Nothing
        clsMultiplasOcorrencias = Nothing

    End Function

    ''' <summary>
    ''' Looks up an account in the chart for the creation UG and settles on an analytic one. If the
    ''' lookup finds only the account itself and it is analytic ('A'), it is returned. Otherwise the
    ''' hierarchy rows that list it as parent are searched, and exactly one analytic child is
    ''' returned. The function returns True whenever the first lookup finds anything, even if
    ''' nothing was chosen; parTipoConta then stays 'S'. An account of 0, or no row found, returns
    ''' False. Example: synthetic 100 with analytic children 101 and 102 returns True without
    ''' choosing.
    ''' </summary>
    Private Function funPesquisaContaContabil(ByVal parcdContaContabil As Integer, ByVal parCdUnidadeGestora As Integer, ByRef parTipoConta As String, ByRef parcdContaSelecionada As Integer, ByRef parcdNivelSelecionado As String, ByRef pardsContaSelecionada As String, ByRef parcdFiltroSelecionado As String, ByRef paridSistemaContaSelecionada As Short) As Boolean

        Dim clsRegistros As clsContainer
        Dim strSQL As String

        If parcdContaContabil <> 0 Then
            clsRegistros = New clsContainer

            ' Rows are limited to the UG in glbCdUgCriacao, and to accounts linked either to the
            ' given UG or to the code 9999.
            strSQL = " cdUnidadeGestora = " & Val(glbCdUgCriacao)
            parTipoConta = "S"

            'pode ser selecionada para UG geradora
            strSQL = strSQL & " AND (cdUGVinculada = 9999 OR cdUGVinculada = " & parCdUnidadeGestora & ")"

            ' An empty filter searches for the single account; a non-empty filter is used as an IN
            ' list of account codes.
            If Trim(parcdFiltroSelecionado) = "" Then
                strSQL = strSQL & " AND cdContaContabil = " & parcdContaContabil
            Else
                strSQL = strSQL & " AND cdContaContabil IN (" & parcdFiltroSelecionado & ")"
            End If

            ' Loads the chart fields valid on the dtMovimento of the caller's current entry row.
            Call sugCarregaCamposPlano("cdContaContabil,cdNivelContabil,idTipoConta,dsConta,idSistemaConta", glfLancamentosContabeis.FieldByName("dtMovimento").AsDate, strSQL, clsRegistros, False, True, False)

            If clsRegistros.EOF Then
                clsRegistros = Nothing
                Exit Function
            End If

            If clsRegistros.Count = 1 And clsRegistros.FieldByName("idTipoConta").AsString = "A" Then
                parTipoConta = clsRegistros.FieldByName("idTipoConta").AsString
                parcdContaSelecionada = clsRegistros.FieldByName("cdContaContabil").AsInteger
                parcdNivelSelecionado = clsRegistros.FieldByName("cdNivelContabil").AsString
                pardsContaSelecionada = clsRegistros.FieldByName("dsConta").AsString
                paridSistemaContaSelecionada = clsRegistros.FieldByName("idSistemaConta").AsInteger
            Else
                If parcdFiltroSelecionado = "" Then
                    ' Assigning to the ByRef filter stores the account code as text. It is cleared
                    ' again below only when a single analytic child is found.
                    parcdFiltroSelecionado = parcdContaContabil

                    ' The child search is rebuilt from scratch and keeps only the creation-UG and
                    ' active-situation conditions.
                    strSQL = " cdUnidadeGestora = " & Val(glbCdUgCriacao)
                    strSQL = strSQL & " AND EXISTS (SELECT 1 FROM PPAHierarquiaPlanoConta Hierarquia"
                    strSQL = strSQL & "              WHERE Hierarquia.cdContaContabilPai = " & parcdContaContabil
                    strSQL = strSQL & "                AND Hierarquia.cdContaContabil <> Hierarquia.cdContaContabilPai"
                    strSQL = strSQL & "                AND Hierarquia.cdContaContabil = ContaContabil.cdContaContabil)"
                    strSQL = strSQL & " AND ContaContabil.idSituacao = 0"

                    Call sugCarregaCamposPlano("cdContaContabil,cdNivelContabil,idTipoConta,dsConta,idSistemaConta", glfLancamentosContabeis.FieldByName("dtMovimento").AsDate, strSQL, clsRegistros, False, True, False)

                    If clsRegistros.Count = 1 Then
                        If clsRegistros.FieldByName("idTipoConta").AsString = "A" Then
                            parTipoConta = clsRegistros.FieldByName("idTipoConta").AsString
                            parcdContaSelecionada = clsRegistros.FieldByName("cdContaContabil").AsInteger
                            parcdNivelSelecionado = clsRegistros.FieldByName("cdNivelContabil").AsString
                            pardsContaSelecionada = clsRegistros.FieldByName("dsConta").AsString
                            paridSistemaContaSelecionada = clsRegistros.FieldByName("idSistemaConta").AsInteger
                            parcdFiltroSelecionado = ""
                        End If
                    End If

                End If
            End If

            clsRegistros = Nothing

            funPesquisaContaContabil = True

        End If

    End Function

    ''' <summary>
    ''' Finds the type letter and level number of a rule's account level code. A code shorter than
    ''' glbMascaraContabil is unmasked, padded with zeros by the length difference, and masked again
    ''' before the lookup. When the query runs and finds nothing, parMensagemErro is set; when the
    ''' query fails to run, all outputs keep their previous values.
    ''' </summary>
    Private Sub subGetInfoContaContabil(ByVal parNivelContabil As String, ByRef parTipoConta As String, ByRef parNivelConta As Short, ByRef parMensagemErro As String)

        Dim strSQL As String
        Dim intNivelConta As Short
        Dim clsRecordSet As RecordSetFinanceira
        Dim strNivelConta As String

        strSQL = ""
        clsRecordSet = New RecordSetFinanceira
        strNivelConta = parNivelContabil

        If VB6Methods.Len6(parNivelContabil) < VB6Methods.Len6(glbMascaraContabil) Then

            strNivelConta = supTiraMascara(strNivelConta, intNivelConta)
            strNivelConta = strNivelConta & VB6Methods.String6(VB6Methods.Len6(glbMascaraContabil) - VB6Methods.Len6(parNivelContabil), "0")
            strNivelConta = supEditaMascara(strNivelConta, glbMascaraContabil)
        End If

        strSQL = strSQL & "         SELECT PC.idTipoConta, PCN.nrNivel "
        strSQL = strSQL & "  FROM DATAVIEW_CONTA_CONTABIL PC, " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaNivel PCN "
        ' Single quotes are doubled so the code stays inside the SQL literal.
        strSQL = strSQL & "WHERE PC.cdNivelContabil = '" & Replace(strNivelConta, "'", "''") & "'"
        strSQL = strSQL & "  AND PC.idPlanoContaNivel = PCN.idPlanoContaNivel"
        strSQL = strSQL & "  AND PC.idPlanoContaVigencia = PCN.idPlanoContaVigencia"

        clsRecordSet.setSQL(strSQL, enuBancoFinanceira.Principal)

        If clsRecordSet.Exec Then
            If Not clsRecordSet.EOF Then
                parTipoConta = clsRecordSet("idTipoConta")
                parNivelConta = clsRecordSet("NrNivel")
            Else
                parMensagemErro = "Conta contábil da regra de contabilização da DDR não localizada. (" & parNivelContabil & ")"
            End If
            clsRecordSet = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Returns the rule's name for use in messages, or an empty string when no row is found for
    ''' cdRegra.
    ''' </summary>
    Private Function funRetornaNomeRegra(ByVal parcdRegra As String) As String

        Dim strSQL As String
        Dim rstRegistros As DAORecordset

        strSQL = "SELECT nmRegra FROM Regra WHERE cdRegra = " & funSQLAjustaString(parcdRegra)

        If (Not supCreateRecordset(strSQL, 0, Nothing, glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, 2, rstRegistros)) = 0 Then
            If Not rstRegistros.EOF Then
                funRetornaNomeRegra = rstRegistros("nmRegra").Value
            End If

            rstRegistros.Close()
        End If

    End Function

    Private Sub subCarregaContaContabilIntegracaoAR()
        ' Conta-Contábil relacionada as contas de Integração da AR
        glfContaContabilIntegracaoAR = fugRetornaContaDisponibilidadeFinanceira(0)
        ' Zero becomes -1, so the '> 0' test in subValidaLancamento treats the AR integration
        ' account as absent.
        If glfContaContabilIntegracaoAR = 0 Then
            glfContaContabilIntegracaoAR = -1
        End If

    End Sub

    ''' <summary>
    ''' Replaces parSellenorConta's rows with the groups of one account. Rewinding the source lets the
    ''' filtered load scan it from the start.
    ''' </summary>
    Private Sub subCarregaGruposConta(ByVal parCtasSellenorAssuntos As clsContainer, ByVal parSellenorConta As clsContainer, ByVal parContaGetGrupos As Integer)
        parCtasSellenorAssuntos.MoveFirst()
        If parSellenorConta.Count > 0 Then
            parSellenorConta.DeleteAll()
        End If

        ' A filter such as 'cdContaContabil = 123' keeps only the group rows of that one account.
        parSellenorConta.LoadFromContainer(parCtasSellenorAssuntos, "cdContaContabil = " & parContaGetGrupos, False)
    End Sub

    ''' <summary>
    ''' Decides whether a line still needs analysis when its account belongs to one of the
    ''' AR/Suprimento de Fundos groups. With an AR integration account configured, the flag becomes
    ''' True only when the contrapartida differs from that account. If the flag ends True, the
    ''' contrapartida becomes the current account, and the flag is cleared when the contrapartida is
    ''' also in one of those groups. Example: AR account 500 with contrapartida 500 gives False;
    ''' contrapartida 600 outside the groups gives True with parContaGetGrupos = 600. Without a
    ''' group match, the flag stays as the caller passed it.
    ''' </summary>
    Private Sub subValidaLancamento(ByRef parContaGetGrupos As Integer, ByVal parCtasGrpsAssuntos As clsContainer, ByVal parGrpsConta As clsContainer, ByVal parContraPartida As Integer, ByRef parAnalisaCaractLctosContabeis As Boolean)
        Dim inGrupo142162171 As Boolean

        inGrupo142162171 = False

        subCarregaGruposConta(parCtasGrpsAssuntos, parGrpsConta, parContaGetGrupos)

        'AR/Suprimento de Fundos vinculado
        If parGrpsConta.Locate("cdGrupoAssunto", enuCodigoGruposAssuntoPlano.ArSupriFundosCC) = True Or
                parGrpsConta.Locate("cdGrupoAssunto", enuCodigoGruposAssuntoPlano.ArSupriFundosPrestacaoContas) = True Or
                    parGrpsConta.Locate("cdGrupoAssunto", enuCodigoGruposAssuntoPlano.ArSupriFundosDevolucao) = True Then
            inGrupo142162171 = True
        End If

        If inGrupo142162171 And glfContaContabilIntegracaoAR > 0 Then
            parAnalisaCaractLctosContabeis = (parContraPartida <> glfContaContabilIntegracaoAR)
        End If

        'Se possuir ao menos um dos grupos abaixo será feito o tratamento naCapcaoDadosEntidadeGTP
        'AR/Suprimento de Fundos vinculado
        If inGrupo142162171 And parAnalisaCaractLctosContabeis Then
            parContaGetGrupos = parContraPartida

            subCarregaGruposConta(parCtasGrpsAssuntos, parGrpsConta, parContaGetGrupos)

            If parGrpsConta.Locate("cdGrupoAssunto", enuCodigoGruposAssuntoPlano.ArSupriFundosCC) = True Or
                parGrpsConta.Locate("cdGrupoAssunto", enuCodigoGruposAssuntoPlano.ArSupriFundosPrestacaoContas) = True Or
                    parGrpsConta.Locate("cdGrupoAssunto", enuCodigoGruposAssuntoPlano.ArSupriFundosDevolucao) = True Then
                parAnalisaCaractLctosContabeis = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills a movement object's data with one row per caller entry, stamped with idCredito 'S' and
    ''' the functionality, empenho and receita from the engine data. It then walks that data and a
    ''' copy of it in step, adjusting the superávit indicators row by row. The copy is taken only
    ''' after every row is built, and both cursors advance together, so each row is always paired
    ''' with its own copy.
    ''' </summary>
    Private Sub subPreparaContainerLancamentos(ByVal parLctosContabeis As clsMovimento, ByVal parLctosContabeisAux As clsContainer)

        parLctosContabeis.Data.Data.LoadFromContainer(glfLancamentosContabeis, "", False)

        glfLancamentosContabeis.MoveFirst()

        While Not glfLancamentosContabeis.EOF

            parLctosContabeis.Data.Data.Insert()
            parLctosContabeis.Data.Data.LoadRecordFromContainer(glfLancamentosContabeis)

            parLctosContabeis.Data.Data.FieldByName("cdContaDebito").AsInteger = glfLancamentosContabeis.FieldByName("cdContaDebito").AsInteger
            parLctosContabeis.Data.Data.FieldByName("cdContaCredito").AsInteger = glfLancamentosContabeis.FieldByName("cdContaCredito").AsInteger

            parLctosContabeis.Data.Data.FieldByName("idCredito").AsString = "S"
            parLctosContabeis.Data.Data.FieldByName("idFatoContabil").AsInteger = glfDadosEngrenagem.FieldByName("idFuncionalidade").AsInteger
            parLctosContabeis.Data.Data.FieldByName("idEmpenho").AsInteger = glfDadosEngrenagem.FieldByName("idEmpenho").AsInteger
            parLctosContabeis.Data.Data.FieldByName("nrEmpenho").AsString = glfDadosEngrenagem.FieldByName("nrEmpenho").AsString

            parLctosContabeis.Data.Data.FieldByName("cdReceita").AsInteger = glfDadosEngrenagem.FieldByName("cdReceita").AsInteger
            glfLancamentosContabeis.MoveNext()
        End While

        parLctosContabeisAux.LoadFromContainer(parLctosContabeis.Data.Data, "", False)

        parLctosContabeis.Data.Data.MoveFirst()
        parLctosContabeisAux.MoveFirst()
        While Not parLctosContabeis.Data.Data.EOF
            ' Writes glfidFuncionalidade, the caller's unmapped functionality. Every row was given
            ' idCredito 'S' in the first loop, so the adjustment is called with False for the
            ' direction flag.
            parLctosContabeis.Data("idfatocontabil").AsInteger = glfidFuncionalidade
            ' Se for débito -> existência de Superávit informada deve ser copiada para a existência do crédito.
            'Se for crédito -> existência de Superávit informada deve ser copiada para a existência do débito.
            glfClsLancamentoContabil.funAjustaInformacaoSuperavitFinanceiro(parLctosContabeis, parLctosContabeis.Data.Data.FieldByName("idCredito").AsString <> "S", parLctosContabeisAux)

            parLctosContabeis.Data.Data.MoveNext()
            parLctosContabeisAux.MoveNext()
        End While

    End Sub

    ''' <summary>
    ''' Runs the whole process and returns True when parMensagemErro is empty. The apply step writes
    ''' into a local copy, strMensErro, so both the result and the caller's message reflect only the
    ''' check-and-load stage. When the gate returns False without a message, Execute still returns
    ''' True and no entry is replaced.
    ''' </summary>
    Public Function Execute(ByRef parMensagemErro As String) As Boolean

        Dim strMensErro As String

        If funVerificaSeDeveMovimentar(parMensagemErro) Then
            strMensErro = parMensagemErro
            subAplicaMovimentosComplementares(strMensErro)
        End If

        Execute = (parMensagemErro = "")

    End Function

    ''' <summary>
    ''' Merges the complementary rows into the caller's entries. Originals whose debit or credit
    ''' account belongs to a parcelamento group are compared with the complementary rows by
    ''' debit/credit pair. A match keeps the original, copies the complement's resource sources onto
    ''' it and drops the complement; no match deletes the original. Every complementary row still
    ''' marked 'N' is then appended. Errors are caught and reported in parMensagemErro.
    ''' </summary>
    Private Sub subAplicaMovimentosComplementares(ByRef parMensagemErro As String)

        Dim clsLancamentos As clsContainer
        Dim clsMovimentosComplementares As clsContainer
        Dim clsGrpsConta As clsContainer
        Dim clsCtasSellenorAssuntos As clsContainer

        Try

            clsLancamentos = New clsContainer
            clsMovimentosComplementares = New clsContainer
            clsCtasSellenorAssuntos = New clsContainer
            clsGrpsConta = New clsContainer

            clsLancamentos.LoadFieldsFromContainer(glfLancamentosContabeis)
            clsLancamentos.AddField("inMovimentaDDR", enuContainerDataType.ftString)
            clsLancamentos.AddField("inExcluir", enuContainerDataType.ftString)
            clsLancamentos.LoadFieldsFromContainer(glfLancamentosContabeis)

            ' One query fetches the parcelamento group links of every debit and credit account in
            ' the entries; for debits 10 and 11 and credits 20 and 21, the list is '10,11,20,21'.
            ' The per-row checks below then filter this result in memory instead of querying once
            ' per line.
            Call clsCtasSellenorAssuntos.LoadFromSQL("SELECT cdGrupoAssunto, cdContaContabil FROM " & glbPrefixoSql & "cpe" & glbExercicio & ".dbo.DATAVIEW_GRUPO_ASSUNTO " & _
                                                "WHERE cdContaContabil IN (" & glfLancamentosContabeis.FieldByName("cdContaDebito").Join(",") & "," & glfLancamentosContabeis.FieldByName("cdContaCredito").Join(",") & ") " & _
                                                " AND cdGrupoAssunto in (" & enuCodigoGruposAssuntoPlano.ArParcelamentoCC & "," & enuCodigoGruposAssuntoPlano.ArParcelamentoPrestacaoContas & ")" _
                                                , glbDatabaseMvtoODBC, 0, False)

            glfLancamentosContabeis.MoveFirst()
            ' Copies the originals so they can be flagged without touching the caller's container.
            clsLancamentos.LoadFromContainer(glfLancamentosContabeis, "", False)
            clsLancamentos.MoveFirst()
            While Not clsLancamentos.EOF
                Dim cdContaGetGrupos As Integer = clsLancamentos.FieldByName("cdContaDebito").AsInteger
                Call subCarregaGruposConta(clsCtasSellenorAssuntos, clsGrpsConta, cdContaGetGrupos)
                If clsGrpsConta.Locate("cdGrupoAssunto", enuCodigoGruposAssuntoPlano.ArParcelamentoCC) Or
                   clsGrpsConta.Locate("cdGrupoAssunto", enuCodigoGruposAssuntoPlano.ArParcelamentoPrestacaoContas) Then
                    clsLancamentos.FieldByName("inMovimentaDDR").AsString = "S"
                End If

                ' The credit account is checked only when the debit account did not already
                ' qualify.
                If clsLancamentos.FieldByName("inMovimentaDDR").AsString <> "S" Then
                    cdContaGetGrupos = clsLancamentos.FieldByName("cdContaCredito").AsInteger
                    Call subCarregaGruposConta(clsCtasSellenorAssuntos, clsGrpsConta, cdContaGetGrupos)
                    If clsGrpsConta.Locate("cdGrupoAssunto", enuCodigoGruposAssuntoPlano.ArParcelamentoCC) Or
                       clsGrpsConta.Locate("cdGrupoAssunto", enuCodigoGruposAssuntoPlano.ArParcelamentoPrestacaoContas) Then
                        clsLancamentos.FieldByName("inMovimentaDDR").AsString = "S"
                    End If
                End If

                clsLancamentos.MoveNext()
            End While

            ' Only the flagged originals are compared with the complementary rows.
            clsMovimentosComplementares.LoadFromContainer(clsLancamentos, "inMovimentaDDR = 'S'", False)

            clsMovimentosComplementares.MoveFirst()
            While Not clsMovimentosComplementares.EOF
                Dim inLancamentoComplementar As Boolean

                inLancamentoComplementar = False

                glfMovimentosComplementares.MoveFirst()
                ' Stops after the first complementary row with the same debit/credit pair.
                While Not glfMovimentosComplementares.EOF And Not inLancamentoComplementar
                    'caso já exista lançamento com mesmas contas contábeis de débito e crédito, atualizam-se as fontes de recurso
                    If clsMovimentosComplementares.FieldByName("cdContaDebito").AsInteger = glfMovimentosComplementares.FieldByName("cdContaDebito").AsInteger And
                       clsMovimentosComplementares.FieldByName("cdContaCredito").AsInteger = glfMovimentosComplementares.FieldByName("cdContaCredito").AsInteger Then

                        inLancamentoComplementar = True

                        'LCP não será incluído, pois o mesmo já é obtido com as informações do extrato contábil.
                        glfMovimentosComplementares.FieldByName("inExcluir").AsString = "S"

                        ' Every original with this pair takes the complement's cdFonteRecurso and
                        ' cdFonteRecurso2. subConfereFonteRecurso moves the caller's cursor, which
                        ' is rewound before each later use.
                        Call subConfereFonteRecurso(glfMovimentosComplementares.FieldByName("cdFonteRecurso").AsInteger, glfMovimentosComplementares.FieldByName("cdFonteRecurso2").AsInteger, glfMovimentosComplementares.FieldByName("cdContaDebito").AsInteger, glfMovimentosComplementares.FieldByName("cdContaCredito").AsInteger)

                    End If
                    glfMovimentosComplementares.MoveNext()
                End While
                ' A flagged original with no matching complement is marked for deletion from the
                ' caller's entries.
                If Not inLancamentoComplementar Then
                    clsMovimentosComplementares.FieldByName("inExcluir").AsString = "S"
                End If
                clsMovimentosComplementares.MoveNext()

            End While

            ' Second pass: removes the originals marked in the first pass from the caller's
            ' container.
            clsMovimentosComplementares.MoveFirst()
            While Not clsMovimentosComplementares.EOF
                ' Deletes only the first original with the marked pair; further originals with the
                ' same pair stay.
                If clsMovimentosComplementares.FieldByName("inExcluir").AsString = "S" Then
                    'procura registro, se tiver, lo exclui o temporario
                    glfLancamentosContabeis.MoveFirst()
                    Dim inLancamentoEncontrado As Boolean
                    inLancamentoEncontrado = False
                    While Not glfLancamentosContabeis.EOF And Not inLancamentoEncontrado
                        If clsMovimentosComplementares.FieldByName("cdContaDebito").AsInteger = glfLancamentosContabeis.FieldByName("cdContaDebito").AsInteger And
                            clsMovimentosComplementares.FieldByName("cdContaCredito").AsInteger = glfLancamentosContabeis.FieldByName("cdContaCredito").AsInteger Then
                            glfLancamentosContabeis.Delete()
                            inLancamentoEncontrado = True
                        End If
                        glfLancamentosContabeis.MoveNext()
                    End While
                End If
                clsMovimentosComplementares.MoveNext()
            End While

            ' Appends every complementary row not marked for exclusion. Trace: an original
            ' D100/C200 with a matching complement keeps itself, and that complement is dropped;
            ' an original D100/C300 without a match is deleted, and the remaining complements are
            ' still appended.
            glfLancamentosContabeis.LoadFromContainer(glfMovimentosComplementares, "inExcluir = 'N'", True)
            glfLancamentosContabeis.MoveFirst()
        Catch ex As Exception
            ' VB fills the Err object from the caught exception, so its description becomes the
            ' message.
            parMensagemErro = Err.Description
        End Try

    End Sub

    ''' <summary>
    ''' Sets both resource-source columns on every caller entry with the given debit/credit pair.
    ''' Rows with other pairs are left alone, and the cursor ends past the last row.
    ''' </summary>
    Private Sub subConfereFonteRecurso(ByVal parCdFonteRecurso As Integer, ByVal parCdFonteRecurso2 As Integer, ByVal parCdContaDebito As Integer, ByVal parCdContaCredito As Integer)
        glfLancamentosContabeis.MoveFirst()

        While Not glfLancamentosContabeis.EOF
            If glfLancamentosContabeis.FieldByName("cdContaDebito").AsInteger = parCdContaDebito AndAlso glfLancamentosContabeis.FieldByName("cdContaCredito").AsInteger = parCdContaCredito Then
                If glfLancamentosContabeis.FieldByName("cdFonteRecurso").AsInteger <> parCdFonteRecurso Then
                    glfLancamentosContabeis.FieldByName("cdFonteRecurso").AsInteger = parCdFonteRecurso
                End If
                If glfLancamentosContabeis.FieldByName("cdFonteRecurso2").AsInteger <> parCdFonteRecurso2 Then
                    glfLancamentosContabeis.FieldByName("cdFonteRecurso2").AsInteger = parCdFonteRecurso2
                End If
            End If
            glfLancamentosContabeis.MoveNext()
        End While

    End Sub

    ''' <summary>
    ''' Completes every complementary row from the caller's current entry row. Identification, rule,
    ''' filter, protocol and superávit fields are copied, and the row is marked to keep ('N') and
    ''' flagged as complementary. Sources and applications are crossed: an original with
    ''' cdFonteRecurso 1 and cdFonteRecurso2 2 gives a complement with 2 and 1, and likewise for
    ''' cdAplicacao and cdAplicacao2. Because only the current row is read, the caller's cursor
    ''' decides which original supplies the values.
    ''' </summary>
    Private Sub subCopiaDadosDosLancamentosContabeis()

        glfMovimentosComplementares.MoveFirst()

        While Not glfMovimentosComplementares.EOF
            glfMovimentosComplementares.FieldByName("cdUnidadeGestora").Value = glfLancamentosContabeis.FieldByName("cdUnidadeGestora").Value
            glfMovimentosComplementares.FieldByName("dtMovimento").Value = glfLancamentosContabeis.FieldByName("dtMovimento").Value
            glfMovimentosComplementares.FieldByName("idConjuntoLancamento").Value = glfLancamentosContabeis.FieldByName("idConjuntoLancamento").Value
            glfMovimentosComplementares.FieldByName("dtVigenciaConjunto").Value = glfLancamentosContabeis.FieldByName("dtVigenciaConjunto").Value
            glfMovimentosComplementares.FieldByName("cdRegra").Value = glfLancamentosContabeis.FieldByName("cdRegra").Value
            glfMovimentosComplementares.FieldByName("cdFiltroDebito").Value = glfLancamentosContabeis.FieldByName("cdFiltroDebito").Value
            glfMovimentosComplementares.FieldByName("cdFiltroCredito").Value = glfLancamentosContabeis.FieldByName("cdFiltroCredito").Value
            glfMovimentosComplementares.FieldByName("cdProtocoloIdentificacao").Value = glfLancamentosContabeis.FieldByName("cdProtocoloIdentificacao").Value
            glfMovimentosComplementares.FieldByName("nrSequenciaSistema").Value = glfLancamentosContabeis.FieldByName("nrSequenciaSistema").Value
            glfMovimentosComplementares.FieldByName("cdChavePesquisaLista").Value = glfLancamentosContabeis.FieldByName("cdChavePesquisaLista").Value

            glfMovimentosComplementares.FieldByName("idSuperavitFinanceiroInformadoDebito").Value = glfLancamentosContabeis.FieldByName("idSuperavitFinanceiroInformadoDebito").Value
            glfMovimentosComplementares.FieldByName("idSuperavitFinanceiroInformadoCredito").Value = glfLancamentosContabeis.FieldByName("idSuperavitFinanceiroInformadoCredito").Value
            glfMovimentosComplementares.FieldByName("idSuperavitFinanceiroDebito").Value = glfLancamentosContabeis.FieldByName("idSuperavitFinanceiroDebito").Value
            glfMovimentosComplementares.FieldByName("idSuperavitFinanceiroCredito").Value = glfLancamentosContabeis.FieldByName("idSuperavitFinanceiroCredito").Value

            glfMovimentosComplementares.FieldByName("inExcluir").AsString = "N"
            glfMovimentosComplementares.FieldByName("inLancamentoComplementar").AsBoolean = True
            'Como os fonte de recurso estão invertidos na geração dos lançamentos complementares, inverte-los novamente para consistente com o restante das informações do LTC original.
            glfMovimentosComplementares.FieldByName("cdFonteRecurso").AsInteger = glfLancamentosContabeis.FieldByName("cdFonteRecurso2").Value
            glfMovimentosComplementares.FieldByName("cdFonteRecurso2").AsInteger = glfLancamentosContabeis.FieldByName("cdFonteRecurso").Value
            'Como os fonte de recurso estão invertidos na geração dos lançamentos complementares, inverte-los novamente para consistente com o restante das informações do LTC original.
            glfMovimentosComplementares.FieldByName("cdAplicacao").AsInteger = glfLancamentosContabeis.FieldByName("cdAplicacao2").Value
            glfMovimentosComplementares.FieldByName("cdAplicacao2").AsInteger = glfLancamentosContabeis.FieldByName("cdAplicacao").Value

            glfMovimentosComplementares.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Finds the entry sets whose DDR rules match the caller's entries. For each run of condition
    ''' rows belonging to one rule, it builds a debit query and a credit query with subMontaSQLRegra
    ''' and runs both. The rule's set is recorded once in parContainerRegras if some entry has its
    ''' debit key in the debit result and its credit key in the credit result. It returns True when
    ''' at least one set was recorded; a message from the SQL builder, or an exception, returns
    ''' False.
    ''' </summary>
    Private Function funTestaCondicoes(ByVal parContainerRegras As clsContainer, ByRef parMensagemErro As String) As Boolean

        Dim strSQLDebito As String
        Dim strSQLCredito As String
        Dim clsRecordSetDebito As clsContainer
        Dim clsRecordSetCredito As clsContainer
        Dim strRegra As String
        Dim strNomeRegra As String

        strSQLDebito = ""
        strSQLCredito = ""
        clsRecordSetDebito = New clsContainer
        clsRecordSetCredito = New clsContainer
        strRegra = ""
        strNomeRegra = ""

        Try
            Call glfCondicoes.MoveFirst()

            strRegra = ""

            glfCondicoes.MoveFirst()

            While Not glfCondicoes.EOF

                'Realiza a montagem da sql para que ela traga os dados que foram encontrados no LTC
                If strRegra <> glfCondicoes.FieldByName("cdRegra").AsString And glfCondicoes.FieldByName("Campo").AsString <> "glbExercicio" Then

                    ' The SQL is rebuilt only when cdRegra changes between consecutive rows. Year
                    ' rows are skipped because the year was already checked while glfCondicoes was
                    ' being loaded.
                    subMontaSQLRegra(glfCondicoes.FieldByName("cdRegra").AsString, strSQLDebito, strSQLCredito, parMensagemErro)
                    If parMensagemErro <> "" Then
                        funTestaCondicoes = False
                        GoTo Fim
                    End If

                    'Carrega o container com os dados trazidos pela SQL
                    'Com esses dados serão feitas as validações de quais dados devem ser gerados automaticamente
                    Call clsRecordSetDebito.LoadFromSQL(strSQLDebito, glbDatabaseMvtoODBC, 0, False)
                    Call clsRecordSetCredito.LoadFromSQL(strSQLCredito, glbDatabaseMvtoODBC, 0, False)


                    glfLancamentosContabeis.MoveFirst()
                    ' Lookup keys join the account code with the trimmed superávit letter,
                    ' matching the idContaIndicadorSuperavit column built by subMontaSQLRegra.
                    ' Account 1234 with indicator 'F' gives '1234F', and an account whose
                    ' indicator is -1 yields the bare '1234', which matches only an entry with a
                    ' blank indicator. Both sides of an entry must match.
                    While Not glfLancamentosContabeis.EOF
                        'Válida se os dados da SQL estão sendo encontrados no container de informações do extrato
                        'Se forem encontrados deve ser realizada a inclusão da mensagem de que o mesmo está configurado e será processado
                        If clsRecordSetDebito.Locate("idContaIndicadorSuperavit", CStr(glfLancamentosContabeis.FieldByName("cdContaDebito").AsInteger) & Trim(glfLancamentosContabeis.FieldByName("idSuperavitFinanceiroDebito").AsString)) And clsRecordSetCredito.Locate("idContaIndicadorSuperavit", CStr(glfLancamentosContabeis.FieldByName("cdContaCredito").AsInteger) & Trim(glfLancamentosContabeis.FieldByName("idSuperavitFinanceiroCredito").AsString)) Then
                            'Local alterado para inclusão do registro no container. Estava sendo feito o move para o próximo registro enquanto o certo é para o registro atual.
                            'Com isso ao invés de já limpar o container foi acrescentada a validação de inclusão.
                            If Not parContainerRegras.Locate("idConjuntoLancamento", glfCondicoes.FieldByName("idConjuntoLancamento").AsInteger) Then
                                ' Each set is recorded once, even if several entries or rules
                                ' match it; cdRegra keeps the first rule that matched.
                                parContainerRegras.Insert()
                                parContainerRegras.FieldByName("idConjuntoLancamento").AsInteger = glfCondicoes.FieldByName("idConjuntoLancamento").AsInteger
                                parContainerRegras.FieldByName("cdRegra").AsString = glfCondicoes.FieldByName("cdRegra").AsString
                            End If
                        End If
                        glfLancamentosContabeis.MoveNext()
                    End While

                    strRegra = glfCondicoes.FieldByName("cdRegra").AsString

                End If

                glfCondicoes.MoveNext()

            End While

            funTestaCondicoes = parContainerRegras.Count > 0

        Catch ex As Exception
            ' Names the rule on the current condition row in the error message.
            strNomeRegra = funRetornaNomeRegra(glfCondicoes.FieldByName("cdRegra").AsString)
            parMensagemErro = "Ocorreu um erro na análise da regra de contabilização da DDR " & strNomeRegra & "). Erro: " & supRetornaErroTraduzido(Err, True)
            funTestaCondicoes = False
        End Try

Fim:

    End Function

    ''' <summary>
    ''' Builds two SELECTs over the account view for one rule, one for the debit side and one for
    ''' the credit side. Each condition row on cdContaDebito or idSuperavitFinanceiroDebito (or the
    ''' credit equivalents) adds, in row order, its INICIO connector, its ABRE text, a comparison
    ''' from funDefineOperador or funDefineOperadorIdSuperavit, and its FECHA text. Any error leaves
    ''' both outputs empty and sets parMensagemErro. Example: debit rows for an account level and
    ''' then 'AND' a superávit value give a debit WHERE made of the level comparison AND the
    ''' superávit CASE comparison.
    ''' </summary>
    Private Sub subMontaSQLRegra(ByVal parcdRegra As String, ByRef parSQLDebito As String, ByRef parSQLCredito As String, ByRef parMensagemErro As String)

        Dim clsCondicoes As clsContainer
        Dim strClausulaDebito As String
        Dim strClausulaCredito As String
        Dim strOperadorAjustado As String
        Dim strContaRegraTipo As String
        Dim strNomeRegra As String
        Dim intContaRegraNivel As Short

        clsCondicoes = New clsContainer
        strClausulaDebito = ""
        strClausulaCredito = ""
        strOperadorAjustado = ""
        strContaRegraTipo = ""
        strNomeRegra = ""

        'ordena por regra, pois o container do regras esta ordenado por idOrdem e idRegra
        glfCondicoes.SaveIndex()
        glfCondicoes.MoveFirst()
        ' The rule's rows are copied into a local container. SaveIndex and LoadIndex restore
        ' glfCondicoes to the position that funTestaCondicoes's loop is on.
        clsCondicoes.LoadFromContainer(glfCondicoes, "cdRegra = '" & parcdRegra & "'", False)
        glfCondicoes.LoadIndex()


        parSQLDebito = ""
        parSQLCredito = ""

        ' Each side needs at least one account condition; otherwise the rule is rejected before
        ' any SQL is built.
        If Not clsCondicoes.Locate("CAMPO", "cdContaDebito") Or Not clsCondicoes.Locate("CAMPO", "cdContaCredito") Then
            strNomeRegra = funRetornaNomeRegra(parcdRegra)
            parMensagemErro = "A regra & '" & strNomeRegra & "' da Disponibilidade de Recursos não apresenta os critérios de Débito e Crédito obrigatórios."
            Exit Sub
        End If

        strClausulaDebito = ""
        strClausulaCredito = ""

        clsCondicoes.MoveFirst()

        While Not clsCondicoes.EOF And parMensagemErro = ""

            If clsCondicoes.FieldByName("CAMPO").AsString = "cdContaDebito" Then
                ' Commons (SQL + Motor)

                If clsCondicoes.FieldByName("INICIO").AsString <> "" And strClausulaDebito <> "" Then
                    ' The connector is added only after an earlier term on the same side, so a
                    ' side's first term never starts with INICIO.
                    strClausulaDebito = strClausulaDebito & " " & clsCondicoes.FieldByName("INICIO").AsString & " "
                End If

                strClausulaDebito = strClausulaDebito & clsCondicoes.FieldByName("ABRE").AsString

                ' The type letter and level number of the rule's account drive the comparison form
                ' chosen by funDefineOperador.
                Call subGetInfoContaContabil(clsCondicoes.FieldByName("Valor").AsString, strContaRegraTipo, intContaRegraNivel, parMensagemErro)
                If Trim(parMensagemErro) <> "" Then
                    strNomeRegra = funRetornaNomeRegra(glfCondicoes.FieldByName("cdRegra").AsString)
                    parMensagemErro = "A regra '" & strNomeRegra & "' retornou a seguinte mensagem de erro: " & parMensagemErro
                    Exit Sub
                End If

                If Not funDefineOperador(clsCondicoes, strContaRegraTipo, strNomeRegra, intContaRegraNivel, strOperadorAjustado, parMensagemErro) Then
                    GoTo reinicia
                End If

                strClausulaDebito = strClausulaDebito & strOperadorAjustado
                strClausulaDebito = strClausulaDebito & clsCondicoes.FieldByName("FECHA").AsString

                ' Commons (SQL + Motor)

            ElseIf clsCondicoes.FieldByName("CAMPO").AsString = "cdContaCredito" Then
                '--Script SQL -------------------------------------------------------------

                If clsCondicoes.FieldByName("INICIO").AsString <> "" And strClausulaCredito <> "" Then
                    strClausulaCredito = strClausulaCredito & " " & clsCondicoes.FieldByName("INICIO").AsString & " "
                End If

                strClausulaCredito = strClausulaCredito & clsCondicoes.FieldByName("ABRE").AsString

                Call subGetInfoContaContabil(clsCondicoes.FieldByName("Valor").AsString, strContaRegraTipo, intContaRegraNivel, parMensagemErro)
                If Trim(parMensagemErro) <> "" Then
                    strNomeRegra = funRetornaNomeRegra(glfCondicoes.FieldByName("cdRegra").AsString)
                    parMensagemErro = "A regra & '" & strNomeRegra & "' da DDR retornou a seguinte mensagem de erro. " & parMensagemErro
                    Exit Sub
                End If

                If Not funDefineOperador(clsCondicoes, strContaRegraTipo, strNomeRegra, intContaRegraNivel, strOperadorAjustado, parMensagemErro) Then
                    GoTo reinicia
                End If

                strClausulaCredito = strClausulaCredito & strOperadorAjustado
                strClausulaCredito = strClausulaCredito & clsCondicoes.FieldByName("FECHA").AsString

                '--Script SQL -------------------------------------------------------------
            ElseIf clsCondicoes.FieldByName("CAMPO").AsString = "idSuperavitFinanceiroDebito" Then
                ' Commons (SQL + Motor)

                If clsCondicoes.FieldByName("INICIO").AsString <> "" And strClausulaDebito <> "" Then
                    strClausulaDebito = strClausulaDebito & " " & clsCondicoes.FieldByName("INICIO").AsString & " "
                End If

                strClausulaDebito = strClausulaDebito & clsCondicoes.FieldByName("ABRE").AsString

                ' The indicator informed on the caller's current entry row stands in for code 2
                ' inside the CASE.
                If Not funDefineOperadorIdSuperavit(clsCondicoes, strNomeRegra, strOperadorAjustado, parMensagemErro, glfLancamentosContabeis.FieldByName("idSuperavitFinanceiroDebito").AsString) Then
                    GoTo reinicia
                End If

                strClausulaDebito = strClausulaDebito & strOperadorAjustado
                strClausulaDebito = strClausulaDebito & clsCondicoes.FieldByName("FECHA").AsString

                ' Commons (SQL + Motor)  
            ElseIf clsCondicoes.FieldByName("CAMPO").AsString = "idSuperavitFinanceiroCredito" Then

                ' Commons (SQL + Motor)

                If clsCondicoes.FieldByName("INICIO").AsString <> "" And strClausulaCredito <> "" Then
                    strClausulaCredito = strClausulaCredito & " " & clsCondicoes.FieldByName("INICIO").AsString & " "
                End If

                strClausulaCredito = strClausulaCredito & clsCondicoes.FieldByName("ABRE").AsString

                If Not funDefineOperadorIdSuperavit(clsCondicoes, strNomeRegra, strOperadorAjustado, parMensagemErro, glfLancamentosContabeis.FieldByName("idSuperavitFinanceiroCredito").AsString) Then
                    GoTo reinicia
                End If

                strClausulaCredito = strClausulaCredito & strOperadorAjustado
                strClausulaCredito = strClausulaCredito & clsCondicoes.FieldByName("FECHA").AsString

            End If

            clsCondicoes.MoveNext()

        End While

        'Existência de Superávit Financeiro
        ' Commons (SQL + Motor)
        parSQLDebito = "SELECT 'D' as Tipo "
        ' idContaIndicadorSuperavit joins the account code with a letter: -1 adds nothing, 0 adds
        ' 'P', 1 adds 'F', and 2 adds the indicator from the caller's current entry.
        ' funTestaCondicoes builds its lookup keys in the same form.
        parSQLDebito = parSQLDebito & "      ,PC.cdContaContabil "
        parSQLDebito = parSQLDebito & "      ,PC.cdNivelContabil "
        parSQLDebito = parSQLDebito & "      ,CONVERT(VARCHAR, cdContaContabil) + CASE "
        parSQLDebito = parSQLDebito & "                                              WHEN idIndicadorSuperavit = -1 THEN '' "
        parSQLDebito = parSQLDebito & "                                              WHEN idIndicadorSuperavit = 0 THEN 'P' "
        parSQLDebito = parSQLDebito & "                                              WHEN idIndicadorSuperavit = 1 THEN 'F' "
        parSQLDebito = parSQLDebito & String.Format("                                             WHEN idIndicadorSuperavit = 2 THEN {0}", funSQLAjustaString_SQLSemConversao(glfLancamentosContabeis.FieldByName("idSuperavitFinanceiroDebito").AsString))
        parSQLDebito = parSQLDebito & "                                           END idContaIndicadorSuperavit "
        parSQLDebito = parSQLDebito & " FROM DATAVIEW_CONTA_CONTABIL PC "
        parSQLDebito = parSQLDebito & String.Format(" INNER JOIN {0}PPA.dbo.PPAPlanoContaNivel PCN ", glbPrefixoPPA)
        parSQLDebito = parSQLDebito & "          ON (PC.idPlanoContaNivel = PCN.idPlanoContaNivel "
        parSQLDebito = parSQLDebito & "         AND PC.idPlanoContaVigencia = PCN.idPlanoContaVigencia) "

        ' Without any debit condition, the query has no WHERE clause and returns every account.
        If Trim(strClausulaDebito) <> "" Then
            parSQLDebito = parSQLDebito & String.Format(" WHERE {0}", strClausulaDebito)
        End If

        parSQLCredito = "SELECT 'C' as Tipo "
        parSQLCredito = parSQLCredito & "      ,PC.cdContaContabil "
        parSQLCredito = parSQLCredito & "      ,PC.cdNivelContabil "
        parSQLCredito = parSQLCredito & "      ,CONVERT(VARCHAR, cdContaContabil) + CASE "
        parSQLCredito = parSQLCredito & "                                              WHEN idIndicadorSuperavit = -1 THEN '' "
        parSQLCredito = parSQLCredito & "                                              WHEN idIndicadorSuperavit = 0 THEN 'P' "
        parSQLCredito = parSQLCredito & "                                               WHEN idIndicadorSuperavit = 1 THEN 'F' "
        parSQLCredito = parSQLCredito & "                                              WHEN idIndicadorSuperavit = 2 THEN " & funSQLAjustaString_SQLSemConversao(glfLancamentosContabeis.FieldByName("idSuperavitFinanceiroCredito").AsString)
        parSQLCredito = parSQLCredito & "                                           END idContaIndicadorSuperavit "
        parSQLCredito = parSQLCredito & " FROM DATAVIEW_CONTA_CONTABIL PC "
        parSQLCredito = parSQLCredito & String.Format(" INNER JOIN {0}PPA.dbo.PPAPlanoContaNivel PCN ", glbPrefixoPPA)
        parSQLCredito = parSQLCredito & "          ON (PC.idPlanoContaNivel = PCN.idPlanoContaNivel "
        parSQLCredito = parSQLCredito & "         AND PC.idPlanoContaVigencia = PCN.idPlanoContaVigencia) "

        ' Commons (SQL + Motor)

        If Trim(strClausulaCredito) <> "" Then
            parSQLCredito = parSQLCredito & String.Format(" WHERE {0}", strClausulaCredito)
        End If

        clsCondicoes = Nothing
' A GoTo reinicia from an operator error lands here with both SQL strings still empty.
reinicia:

    End Sub

    ''' <summary>
    ''' Turns one account condition into a comparison on PC.cdNivelContabil. '=' on an analytic
    ''' ('A') account is an exact match, while '=' on any other account, and the forms 'abc*' and
    ''' '*abc*', become LIKE on a level prefix. '&lt;&gt;' becomes NOT LIKE, and '&lt;', '&lt;=',
    ''' '&gt;' and '&gt;=' compare against the prefix followed by '%'. Example: '=' on a synthetic
    ''' level gives LIKE with the code returned by fugRetornaCdNivelContabilAteNivel for that level,
    ''' plus '%'. Any other operator sets a message and returns False.
    ''' </summary>
    Private Function funDefineOperador(ByVal parCondicoes As clsContainer, ByVal parContaRegraTipo As String, ByVal parNomeRegra As String, ByVal parContaRegraNivel As Short, ByRef parValue As String, ByRef parMensagemErro As String) As Boolean
        Dim strValor As String
        Dim strOperador As String

        strValor = parCondicoes.FieldByName("Valor").AsString
        strOperador = parCondicoes.FieldByName("Operador").AsString
        funDefineOperador = True

        'Commons (Script SQL + Motor)
        If parContaRegraTipo = "A" And
           strOperador = "=" Then
            parValue = "PC.cdNivelContabil = " & funAjustaNivelContabil(strValor, parContaRegraNivel, enumTipoOperadorAjusteNivelContabil.enuIgual)
            'Commons (Script SQL + Motor)
        ElseIf strOperador = "=" Or strOperador = "abc*" Or strOperador = "*abc*" Then
            'Commons (Script SQL + Motor)
            parValue = "PC.cdNivelContabil Like " & funAjustaNivelContabil(strValor, parContaRegraNivel, enumTipoOperadorAjusteNivelContabil.enuMaior)
            'Commons (Script SQL + Motor)
        ElseIf strOperador = "<>" Then
            'Commons (Script SQL + Motor)
            parValue = "PC.cdNivelContabil Not Like " & funAjustaNivelContabil(strValor, parContaRegraNivel, enumTipoOperadorAjusteNivelContabil.enuDiferente)
            'Commons (Script SQL + Motor)
        ElseIf strOperador = "<" Then
            'Commons (Script SQL + Motor)
            parValue = " (PC.cdNivelContabil < " & funAjustaNivelContabil(strValor, parContaRegraNivel, enumTipoOperadorAjusteNivelContabil.enuMaior) & ")"
            'Commons (Script SQL + Motor)
        ElseIf strOperador = "<=" Then
            'Commons (Script SQL + Motor)
            parValue = " (PC.cdNivelContabil <= " & funAjustaNivelContabil(strValor, parContaRegraNivel, enumTipoOperadorAjusteNivelContabil.enuMaior) & ")"
            'Commons (Script SQL + Motor)
        ElseIf strOperador = ">" Then
            'Commons (Script SQL + Motor)
            parValue = " (PC.cdNivelContabil > " & funAjustaNivelContabil(strValor, parContaRegraNivel, enumTipoOperadorAjusteNivelContabil.enuMaior) & ")"
            'Commons (Script SQL + Motor)
        ElseIf strOperador = ">=" Then
            'Commons (Script SQL + Motor)
            parValue = " (PC.cdNivelContabil >= " & funAjustaNivelContabil(strValor, parContaRegraNivel, enumTipoOperadorAjusteNivelContabil.enuMaior) & ")"
            'Commons (Script SQL + Motor)
        Else
            ' The rule name is looked up from glfCondicoes's current row; the name passed in is
            ' not used for this message.
            parNomeRegra = funRetornaNomeRegra(glfCondicoes.FieldByName("cdRegra").AsString)
            parMensagemErro = "O operador (" & strOperador & ") contido nas condições de contas contábeis da regra '" & parNomeRegra & "' da Disponibilidade de Recursos é inválido."
            funDefineOperador = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Builds a superávit comparison for '=' or '&lt;&gt;' only. The CASE maps 0 to 'P', 1 to 'F'
    ''' and 2 to the indicator informed on the entry, and it has no ELSE. For any other indicator it
    ''' yields NULL, and under SQL's NULL rules neither comparison is then true. Example: Valor 'F'
    ''' with '=' keeps accounts whose indicator is 1, or 2 when the entry's indicator is 'F'.
    ''' </summary>
    Private Function funDefineOperadorIdSuperavit(ByVal parCondicoes As clsContainer, ByVal parNomeRegra As String, ByRef parValue As String, ByRef parMensagemErro As String, ByVal parIndicadorSuperavitInformadoNaTela As Char) As Boolean
        Dim strValor As String
        Dim strOperador As String

        strValor = parCondicoes.FieldByName("Valor").AsString
        strOperador = parCondicoes.FieldByName("Operador").AsString

        'existência de superávit é tratado em separado
        If strOperador <> "=" And strOperador <> "<>" Then
            parNomeRegra = funRetornaNomeRegra(glfCondicoes.FieldByName("cdRegra").AsString)
            parMensagemErro = "O operador (" & strOperador & ") contido nas condições de contas contábeis da regra '" & parNomeRegra & "' da Disponibilidade de Recursos é inválido."
            funDefineOperadorIdSuperavit = False
            Exit Function
        End If

        parValue = "CASE "
        parValue = parValue & "  WHEN PC.idIndicadorSuperavit = 0 THEN 'P' "
        parValue = parValue & "  WHEN PC.idIndicadorSuperavit = 1 THEN 'F' "
        parValue = parValue & String.Format("  WHEN PC.idIndicadorSuperavit = 2 THEN {0} ", funSQLAjustaString_SQLSemConversao(parIndicadorSuperavitInformadoNaTela))
        ' Quotes inside Valor are doubled so the literal stays closed.
        parValue = parValue & " END " & strOperador & "'" & Replace(strValor, "'", "''") & "'"

        funDefineOperadorIdSuperavit = True

    End Function

    ''' <summary>
    ''' Applies the chart mask to a level code and quotes it for SQL. enuIgual returns the masked
    ''' code as an exact literal. enuMaior, enuDiferente and enuComeca cut it with
    ''' fugRetornaCdNivelContabilAteNivel at the given level and append '%' for LIKE. Other operator
    ''' kinds return the whole masked code. Single quotes are doubled before the code is quoted.
    ''' </summary>
    Private Function funAjustaNivelContabil(ByVal parCdNivelContabil As String, ByVal parNivelContaContabil As Short, ByVal parTipoOperadorAjusteNivelContabil As enumTipoOperadorAjusteNivelContabil) As String

        funAjustaNivelContabil = fugAjustaMascaraPlanoConta(parCdNivelContabil)

        If parTipoOperadorAjusteNivelContabil <> enumTipoOperadorAjusteNivelContabil.enuIgual Then
            ' Because enuMaiorIgual shares the value 2 with enuMaior, it also takes this wildcard
            ' branch.
            If parTipoOperadorAjusteNivelContabil = enumTipoOperadorAjusteNivelContabil.enuMaior = True Or
               parTipoOperadorAjusteNivelContabil = enumTipoOperadorAjusteNivelContabil.enuMaior = True Or
               parTipoOperadorAjusteNivelContabil = enumTipoOperadorAjusteNivelContabil.enuDiferente = True Or
               parTipoOperadorAjusteNivelContabil = enumTipoOperadorAjusteNivelContabil.enuComeca = True Then


                funAjustaNivelContabil = fugRetornaCdNivelContabilAteNivel(funAjustaNivelContabil, parNivelContaContabil, False) & "%"
            End If
        End If

        funAjustaNivelContabil = "'" & Replace(funAjustaNivelContabil, "'", "''") & "'"

    End Function

    ''' <summary>
    ''' Replaces a synthetic account on the current complementary row with its only child in the
    ''' hierarchy table. With exactly one child, the column is updated and True is returned. With
    ''' several children or none, a message naming the LCP and the side is set and False is
    ''' returned; the side reads 'débito' for cdContaDebito and 'crédito' otherwise. Example:
    ''' account 100 with children 101 and 102 returns False and asks for an analytic account in the
    ''' LCP setup.
    ''' </summary>
    Private Function funBuscaAnalitica(ByVal parContasAnaliticas As clsContainer, ByRef parMensagemErro As String, ByVal parFieldName As String) As Boolean

        Dim strSQL As String

        strSQL = "select cdContaContabil from PPAHierarquiaPlanoConta "

        funBuscaAnalitica = False

        strSQL = strSQL & "Where cdContaContabilPai = " & glfMovimentosComplementares.FieldByName(parFieldName).AsInteger
        strSQL = strSQL & "  and cdContaContabil <> " & glfMovimentosComplementares.FieldByName(parFieldName).AsInteger

        parContasAnaliticas.LoadFromSQL(strSQL, glbDataBasePAODBC, 0, False)

        If parContasAnaliticas.Count = 1 Then
            glfMovimentosComplementares.FieldByName(parFieldName).AsInteger = parContasAnaliticas.FieldByName("cdContaContabil").AsInteger
        Else
            If parContasAnaliticas.Count > 1 Then
                parMensagemErro = "O LCP " & glfMovimentosComplementares.FieldByName("idLancamento").AsString & " - " & glfMovimentosComplementares.FieldByName("dsLancamento").AsString & " utiliza uma conta sintética na conta contábil de " & _
                        If(parFieldName = "cdContaDebito", "débito", "crédito") & ". É necessário acessar o cadastro de Lançamento Contábil Padronizado e selecionar uma conta contábil analítica."
                Exit Function
            Else
                parMensagemErro = "O LCP " & glfMovimentosComplementares.FieldByName("idLancamento").AsString & " - " & glfMovimentosComplementares.FieldByName("dsLancamento").AsString & " utiliza uma conta sintética na conta contábil de " & _
                        If(parFieldName = "cdContaDebito", "débito", "crédito") & ". Nenhuma conta contábil analítica foi localizada automaticamente abaixo deste nível para ser utilizada, é necessário acessar o cadastro de Lançamento Contábil Padronizado e selecionar uma conta contábil analítica."
                Exit Function
            End If
        End If

        funBuscaAnalitica = True

    End Function

    ''' <summary>
    ''' If the engine was ever created, clears its integrity cache and disconnects it. Any exception
    ''' during this shutdown is swallowed, so disposal always completes.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        Try

            If Not (glfMotorComplementar Is Nothing) Then
                glfMotorComplementar.LimpaCacheIntegridade()

                Call subGeraLOGContabilizacao2(enmMarcaSituacaoLog.enmLOGInicio, "glfMotorComplementar.Desconecta", "")

                glfMotorComplementar.Desconecta()

                Call subGeraLOGContabilizacao2(enmMarcaSituacaoLog.enmLOGFim, "glfMotorComplementar.Desconecta", "")
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Checks the number of matched sets against vlMinimo and vlMaximo of the 'Reg. de Fato
    ''' Contábil e Implantação de Saldo' call. Example: vlMaximo 1 with two matched rows sets a
    ''' message listing both rule names, and vlMinimo 2 with one row sets the minimum message. It
    ''' returns True only when the call row exists and the message is empty, so a missing call row
    ''' or a failed query returns False without a message.
    ''' </summary>
    Private Function funValidaQuantidadeRegras(ByVal parRegras As clsContainer, ByRef parMensagemErro As String) As Boolean
        Dim rstRegistros As DAORecordset
        Dim strNomeRegras As String

        strNomeRegras = ""

        If supConsultaSQL("SELECT vlMinimo, vlMaximo FROM Chamada WHERE nmChamada = " & funSQLAjustaString("Reg. de Fato Contábil e Implantação de Saldo"), 0, glbDataBasePAODBC, rstRegistros) Then
            If Not rstRegistros.EOF Then
                ' The maximum is tested first; the minimum is checked only when the maximum is not
                ' exceeded.
                If rstRegistros("vlMaximo").Value < parRegras.Count Then

                    'Monta o nome das regras
                    strNomeRegras = ""
                    parRegras.MoveFirst()
                    While Not parRegras.EOF
                        If Trim(strNomeRegras) <> "" Then
                            strNomeRegras = strNomeRegras & ", "
                        End If
                        strNomeRegras = strNomeRegras & funRetornaNomeRegra(parRegras.FieldByName("cdRegra").AsString)

                        parRegras.MoveNext()
                    End While

                    parMensagemErro = "Número máximo de regras a ser executadas (" & rstRegistros("vlMaximo").Value & ") excedido. Regra(s) executadas(s): " & strNomeRegras

                    'Consulta se existe um número mínimo de regras que deve ser executada, caso exista, a mesma deve ser executada. 
                    'Caso o número de regras que deve ser executado seja superior ou inferior a quantidade aceita, incide uma inconsistência e a execução não é realizada.
                ElseIf rstRegistros("vlMinimo").Value > parRegras.Count Then
                    parMensagemErro = "Número de regras executadas menor do que o limite mínimo (" & rstRegistros("vlMinimo").Value & ")."
                End If

                funValidaQuantidadeRegras = Trim(parMensagemErro) = ""
            End If
        End If

    End Function

#Region " Sub e funções Base "

    ''' <summary>
    ''' Runs the engine shutdown and tells the garbage collector that this instance needs no
    ''' finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Runs the shutdown whether disposing is True or False.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region


End Class
