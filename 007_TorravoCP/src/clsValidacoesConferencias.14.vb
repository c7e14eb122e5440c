' Runs year-end consistency checks (VC26 to VC29) that each give one Boolean: stored adjustment
' keys against recomputed ones, budget inflows against outflows, assets against liabilities plus
' equity, and net cash generation against the change in the cash balance. Each check builds its
' totals, then runs a one-row SELECT whose WHERE is 1=1 only when the figures disagree, so an
' empty recordset means the check passed. With no container passed in, the outcome is recorded
' through subGravaValidacaoResultado, or through subGravaValidacaoResultadoUG when the unit group
' string splits on commas into more than two items. With a container, the row showing the mismatch
' is loaded into it instead. Two private helpers load account elements and build a query for
' movements that leave an element unfilled.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.DAO.Constants
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Dominio.Movimentacoes

Partial Public Class clsValidacoesConferencias

#Region "Validações Variação Patrimonial"

    ''' <summary>
    ''' Recomputes a key for each month that has a stored DDR adjustment and compares it with the
    ''' stored ChaveAjusteDDR. It passes only when every key matches and the number of rows read
    ''' equals the month count required for the state. When glbMovimentoControleDisp is 1, it
    ''' returns True without querying or recording anything.
    ''' </summary>
    Public Function funValidate_VC26(Optional ByVal parContainer As clsContainer = Nothing) As Boolean

        Dim blnResult As Boolean
        Dim strSQL As String = ""
        Dim intDtMesMovimento As Short
        Dim intMesDDR As Short
        Dim strStatus As String = ""
        Dim strChaveSHA As String
        Dim strAuxUltimaChaveSHA As String = ""
        Dim contFinanceiro As clsContainer = New clsContainer
        Dim containerVINCULAÇÃO As New clsContainer
        Dim contUltimoMovimento As New clsContainer
        Dim numMeses As Short
        Dim contMesesValidacao As Short
        Dim strMensagemValidacao As String = ""
        Dim tipoRegra As clsValidacoesConferencias.enuTipoRegra
        Dim contDadosPrimeiraMensagem As clsContainer = New clsContainer
        Dim msgMsgPrimeira As String = ""

        Try
            ' SP and ES require 13 monthly results and all other states 12; the query below drops
            ' month 13, so for those two states the thirteenth must come from codes such as 14 or
            ' 16.
            If glbUFPrefeitura = "SP" Or glbUFPrefeitura = "ES" Then
                numMeses = 13
            Else
                numMeses = 12
            End If

            ' The rule type is fixed as blocking here, so the message branch below depends only on
            ' whether the check failed.
            tipoRegra = clsValidacoesConferencias.enuTipoRegra.enuImpeditiva

            strAuxUltimaChaveSHA = ""

            contMesesValidacao = 0

            If glbMovimentoControleDisp = 1 Then
                funValidate_VC26 = True
            Else

                ' Reads each stored month code and its key for adjustments of type 'A', limited to
                ' units using the current accounting form; ordering by month gives the divergence
                ' list in calendar order.
                strSQL = "SELECT DISTINCT dtMesMovimento, ChaveAjusteDDR "
                strSQL = strSQL & "  FROM MOVIMENTOBLOQUEADO MOV, UnidadeGestora UG "
                strSQL = strSQL & " WHERE MOV.cdUnidadeGestora = UG.cdUnidadeGestora "
                strSQL = strSQL & "   AND dtMesMovimento <> 13 "
                strSQL = strSQL & "   AND dtMesMovimento > 0 "
                strSQL = strSQL & "   AND tpAjusteDDR = 'A' "
                strSQL = strSQL & "   AND UG.idFormaContabilizacao =  " & glbFormaContabilizacao
                strSQL = strSQL & " ORDER BY dtMesMovimento "

                contFinanceiro.LoadFromSQL(strSQL, glbDatabaseMvtoODBC)

                ' contMesesValidacao counts rows, not distinct months, and is compared with
                ' numMeses at the end.
                Do While Not contFinanceiro.EOF

                    intDtMesMovimento = contFinanceiro.FieldByName("dtMesMovimento").AsInteger
                    contMesesValidacao = contMesesValidacao + 1

                    ' Codes 14 and 16 both map onto December: 14 reads movements flagged 'P',
                    ' while 16 and every ordinary month read those flagged 'N'. For example, code
                    ' 16 gives status N and month 12, and code 5 gives status N and month 5.
                    If intDtMesMovimento = 14 Then
                        strStatus = "P"
                        intMesDDR = 12
                    Else
                        strStatus = "N"
                        If intDtMesMovimento = 16 Then
                            intMesDDR = 12
                        Else
                            intMesDDR = intDtMesMovimento
                        End If
                    End If

                    ' The key is made of three parts taken from the same movement filter: the
                    ' movement count, the earliest dtAtual and the latest dtAtual, concatenated in
                    ' that order before hashing.
                    strSQL = "SELECT COUNT(nrSequencia) qtdMovimentos "
                    strSQL = strSQL & "  FROM MOVIMENTO MOV, UnidadeGestora UG "
                    strSQL = strSQL & " WHERE MOV.cdUnidadeGestora = UG.cdUnidadeGestora "
                    strSQL = strSQL & "   AND MONTH(MOV.dtMovimento) = " & intMesDDR
                    strSQL = strSQL & "   AND MOV.idBcteFinanceiro = '" & strStatus & "'"
                    strSQL = strSQL & "   AND UG.idFormaContabilizacao = " & glbFormaContabilizacao
                    contUltimoMovimento.LoadFromSQL(strSQL, glbDatabaseMvtoODBC)
                    strChaveSHA = contUltimoMovimento.FieldByName("qtdMovimentos").AsInteger
                    ' Ascending order on dtAtual with TOP 1 gives the earliest update time in the
                    ' filtered set.
                    strSQL = "SELECT TOP 1 dtAtual "
                    strSQL = strSQL & "  FROM MOVIMENTO MOV, UnidadeGestora UG "
                    strSQL = strSQL & " WHERE MOV.cdUnidadeGestora = UG.cdUnidadeGestora "
                    strSQL = strSQL & "   AND MONTH(MOV.dtMovimento) = " & intMesDDR
                    strSQL = strSQL & "   AND MOV.idBcteFinanceiro = '" & strStatus & "'"
                    strSQL = strSQL & "   AND UG.idFormaContabilizacao = " & glbFormaContabilizacao
                    strSQL = strSQL & " ORDER BY MOV.dtAtual"
                    contUltimoMovimento.LoadFromSQL(strSQL, glbDatabaseMvtoODBC)
                    strChaveSHA = strChaveSHA & contUltimoMovimento.FieldByName("dtAtual").AsString
                    ' The same filter sorted descending gives the latest update time, so any
                    ' added, removed or re-saved movement changes the hash.
                    strSQL = "SELECT TOP 1 dtAtual "
                    strSQL = strSQL & "  FROM MOVIMENTO MOV, UnidadeGestora UG "
                    strSQL = strSQL & " WHERE MOV.cdUnidadeGestora = UG.cdUnidadeGestora "
                    strSQL = strSQL & "   AND MONTH(MOV.dtMovimento) = " & intMesDDR
                    strSQL = strSQL & "   AND MOV.idBcteFinanceiro = '" & strStatus & "'"
                    strSQL = strSQL & "   AND UG.idFormaContabilizacao = " & glbFormaContabilizacao
                    strSQL = strSQL & " ORDER BY MOV.dtAtual DESC"
                    contUltimoMovimento.LoadFromSQL(strSQL, glbDatabaseMvtoODBC)
                    ' The concatenated text is hashed with supComputaSHA1 so it can be compared
                    ' directly with the key stored when the adjustment was made.
                    strChaveSHA = supComputaSHA1(strChaveSHA & contUltimoMovimento.FieldByName("dtAtual").AsString)

                    ' Each mismatching month is added on its own line, prefixed with "    - " and
                    ' named through funRetornaMesInformado, and is used both in the user message
                    ' and as the failure flag.
                    If strChaveSHA <> contFinanceiro.FieldByName("ChaveAjusteDDR").AsString Then
                        If strAuxUltimaChaveSHA <> "" Then strAuxUltimaChaveSHA = strAuxUltimaChaveSHA & vbCrLf
                        strAuxUltimaChaveSHA = strAuxUltimaChaveSHA & "    - " & funRetornaMesInformado(intDtMesMovimento)
                    End If

                    contFinanceiro.MoveNext()

                Loop

                ' Both conditions must hold: no divergent month, and exactly numMeses rows. For
                ' example, twelve matching rows outside SP/ES give True, while eleven matching
                ' rows give False.
                funValidate_VC26 = (strAuxUltimaChaveSHA = "" And (contMesesValidacao = numMeses))

                ' Without a container the result is recorded for the current unit; with a
                ' container, a failure produces a message and a pass is recorded as True.
                If parContainer Is Nothing Then
                    subGravaValidacaoResultado("VC26", funValidate_VC26, glfcdUnidadeGestora)

                ElseIf tipoRegra = enuTipoRegra.enuImpeditiva And (strAuxUltimaChaveSHA <> "" Or contMesesValidacao <> numMeses) Then

                    ' Builds the message from up to two reasons. A short count gives "not run for
                    ' all months", divergences give the list of months, and "e" joins the two only
                    ' when both apply. With only a short count, the sentence ends in a period.
                    msgMsgPrimeira = "As validações e ajustes da Disponibilidade de Recursos (DDR)" &
                                            If(contMesesValidacao <> numMeses, " não foram executados para todos os meses ", "") &
                                            If(strAuxUltimaChaveSHA <> "" And contMesesValidacao <> numMeses, "e", "") &
                                            If(strAuxUltimaChaveSHA <> "", " apresentam divergencias nos meses abaixo: " & vbNewLine & strAuxUltimaChaveSHA, ".") &
                                            vbNewLine & "Este é um processo essencial para o encerramento do exercício. " &
                                            vbNewLine & "Utilize a funcionalidade GARMETIX CPADM / Arquivos / Conta Corrente / Validações e Ajustes da DDR - Disponibilidade de Recursos para validar e realizar os ajustes caso seja necessário."

                    ' The message goes into a one-row container with a single unnamed text field,
                    ' which is then loaded into the caller's container.
                    contDadosPrimeiraMensagem.AddField("", enuContainerDataType.enuText)
                    contDadosPrimeiraMensagem.Insert()

                    contDadosPrimeiraMensagem.FieldByName("").AsString = msgMsgPrimeira
                    parContainer.LoadFromContainer(contDadosPrimeiraMensagem)

                Else
                    ' Reached only when a container was supplied and the check passed.
                    subGravaValidacaoResultado("VC26", True, glfcdUnidadeGestora)

                End If

            End If

            contFinanceiro = Nothing
            containerVINCULAÇÃO = Nothing

        Catch ex As Exception
            ' Errors are shown to the user; the function returns whatever value was already
            ' assigned to it, or False if none was.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Exit Function

        End Try

    End Function

    ''' <summary>
    ''' Compares total inflows with total outflows from the financial balance data for the rule
    ''' period. An empty recordset (equal totals) means the check passes.
    ''' </summary>
    Public Function funValidate_VC27(Optional ByVal parContainer As clsContainer = Nothing) As Boolean

        Dim rstConsistencia As VBLibrary.DAORecordset
        Dim dbMovimento As DAODatabase
        Dim blnResult As Boolean
        Dim totalIngressos As Decimal
        Dim totalDispendios As Decimal
        Dim continerResponse As clsContainer = New clsContainer
        Dim totalNaoClassificadoAtivo As Decimal
        Dim totalNaoClassificadoPassivo As Decimal
        Dim totalNaoClassificadoVariacaoPositiva As Decimal
        Dim totalNaoClassificadoVariacaoNegativa As Decimal

        On Error GoTo TrataErro

        Dim dtInicio As Date
        Dim dtFim As Date

        ' From 2017 on, the period is the single rule month glfMesRegra; for earlier years it is
        ' the whole year.
        If glbExercicio >= 2017 Then
            dtInicio = CDate("01/" & glfMesRegra & "/" & glbExercicio)
            dtFim = fugRetornaUltimoDiaMes(CDate("01/" & glfMesRegra & "/" & glbExercicio))
        Else
            dtInicio = CDate("01/01/" & glbExercicio)
            dtFim = CDate("31/12/" & glbExercicio)
        End If

#Region "parametrizacao para consulta"

        ' When the unit group splits into more than two items, the consolidated code 9999 is used
        ' with an empty unit list; otherwise the current unit is passed, wrapped in parentheses.
        sugBuscaDadosBalancoFinanceiro(True, dtInicio, dtFim, If(UBound(Split(glfinGrupoUnidadeGestora, ",")) > 1, "9999", glfcdUnidadeGestora), If(UBound(Split(glfinGrupoUnidadeGestora, ",")) > 1, "", "(" & glfcdUnidadeGestora & ")"), enuAgrupaDespesa.AgrupaCategoria, False, False, False, True, False, continerResponse, glbDatabaseMvtoODBC, dbMovimento, enuAnexosTipoGeracao.eGeracaoTela, enumModeloAnexo13.enuModeloPCASP)

        ' sugTotalAnexo13 reduces the container filled above to the inflow and outflow totals,
        ' plus the unclassified asset and liability amounts, which this check does not use.
        Call sugTotalAnexo13(continerResponse, totalIngressos, totalNaoClassificadoAtivo, totalDispendios, totalNaoClassificadoPassivo)

#End Region

        DoEvents()
        ' The SELECT has no FROM clause and returns the totals as literals; it yields a row only
        ' when inflows and outflows differ. The check's outcome is evaluated only when
        ' supCreateRecordset returns False.
        If Not supCreateRecordset(" SELECT " & If(UBound(Split(glfinGrupoUnidadeGestora, ",")) > 1, "9999", glfcdUnidadeGestora) & " cdUnidadeGestora, " & funSQLAjustaNumericoDecimal(totalIngressos) & " Ingressos, " & funSQLAjustaNumericoDecimal(totalDispendios) & " Dispêndios" & " WHERE " & If(totalIngressos <> totalDispendios, "1=1", "1=2"), enuAnexosTipoGeracao.eGeracaoTela, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, rstConsistencia) Then

            ' EOF is True only for the empty result, that is, when the totals balance.
            funValidate_VC27 = rstConsistencia.EOF

            If parContainer Is Nothing Then

                ' Group runs are recorded against the whole group string; single-unit runs are
                ' recorded against the current unit.
                If UBound(Split(glfinGrupoUnidadeGestora, ",")) > 1 Then
                    subGravaValidacaoResultadoUG("VC27", funValidate_VC27, glfinGrupoUnidadeGestora)
                Else
                    subGravaValidacaoResultado("VC27", funValidate_VC27, glfcdUnidadeGestora)
                End If
            Else
                ' After loading, the mismatch row is overwritten with the Decimal totals, so the
                ' container holds the computed values rather than what came back from the SQL
                ' literals.
                parContainer.LoadFromRecordset(rstConsistencia)
                If (totalIngressos <> totalDispendios) Then
                    parContainer.MoveLast()
                    parContainer.FieldByName("Ingressos").AsCurrency = totalIngressos
                    parContainer.FieldByName("Dispêndios").AsCurrency = totalDispendios
                End If
            End If

            rstConsistencia.Close()

            Exit Function
        End If

TrataErro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Function

    End Function

    ''' <summary>
    ''' Checks that assets equal liabilities plus equity in the equity balance data for December of
    ''' the current exercise. An empty result means they balance.
    ''' </summary>
    Public Function funValidate_VC28(Optional ByVal parContainer As clsContainer = Nothing) As Boolean

        On Error GoTo TrataErro
        Dim rstConsistencia As VBLibrary.DAORecordset
        Dim strTabelaPatrimonial As String
        ' The source table name is built from the SQL prefix, "CPE" and the exercise year.
        strTabelaPatrimonial = glbPrefixoSql & "CPE" & glbExercicio
        Dim cont As clsContainer
        Dim blnValorNegativo As Boolean = False
        Dim nUnidades As Integer = 1
        Dim somaAtivo As Decimal
        Dim somaPassivo As Decimal
        Dim short_num_mes As Short = 12
        Dim strUGs As String = If(UBound(Split(glfinGrupoUnidadeGestora, ",")) > 1, "9999", glfcdUnidadeGestora)
        Dim blnDetCC As Boolean = False
        Dim blnZerado As Boolean = False
        Dim blnNaoZerado As Boolean = True
        Dim blnSoMovimento As Boolean = False
        Dim intPosiUg As Integer = 4
        Dim strConcatenado As String

        DoEvents()

        Dim strNivel1 As String = "'2.3.7.%'"

        strConcatenado = "(" & If(UBound(Split(glfinGrupoUnidadeGestora, ",")) > 1, "9999", glfcdUnidadeGestora) & ")"

        ' Parameters ask for non-zero balances at month 12, without account-level detail, for
        ' either the consolidated code or the current unit.
        cont = funAnexo14MontaSQL_Patrimonial(strTabelaPatrimonial, blnValorNegativo, nUnidades, short_num_mes, strUGs, blnDetCC, blnZerado,
                                                  blnNaoZerado, intPosiUg, strNivel1, strConcatenado)

        somaAtivo = 0
        somaPassivo = 0
        cont.MoveFirst()
        ' Assets are level-2 rows under group 1. Liabilities plus equity are level-2 rows under
        ' group 2, plus group 4 rows at any level. For example, rows (1,2,500), (2,2,300) and
        ' (4,1,200) give 500 against 500, which passes.
        While (Not cont.EOF)
            If (cont.FieldByName("cdNivel1").AsInteger = 1 And cont.FieldByName("nrNivel").AsInteger = 2) Then

                somaAtivo += cont.FieldByName("vlSaldoAtual").AsCurrency

            ElseIf (cont.FieldByName("cdNivel1").AsInteger = 2 And cont.FieldByName("nrNivel").AsInteger = 2) Or (cont.FieldByName("cdNivel1").AsInteger = 4) Then  'Passivo + Patrimonio Liquido

                somaPassivo += cont.FieldByName("vlSaldoAtual").AsCurrency

            End If

            cont.MoveNext()
        End While

        ' A zero total is written as the literal 0 instead of going through the decimal formatter;
        ' as in VC27, a row is returned only when the two sums differ.
        If Not supCreateRecordset(" SELECT " & If(UBound(Split(glfinGrupoUnidadeGestora, ",")) > 1, "9999", glfcdUnidadeGestora) & " UG, " & _
                                  IIf(somaAtivo = 0, 0, funSQLAjustaNumericoDecimal(somaAtivo)) & " Ativo, " & _
                                        IIf(somaPassivo = 0, 0, funSQLAjustaNumericoDecimal(somaPassivo)) & " 'Passivo e Patrimônio Líquido' " & _
                                  " WHERE " & If(somaAtivo <> somaPassivo, "1=1", "1=2"), enuAnexosTipoGeracao.eGeracaoTela, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, rstConsistencia) Then

            ' As in the other checks, the outcome is set only when supCreateRecordset returns
            ' False; an empty recordset means True.
            funValidate_VC28 = rstConsistencia.EOF

            If parContainer Is Nothing Then

                If UBound(Split(glfinGrupoUnidadeGestora, ",")) > 1 Then
                    subGravaValidacaoResultadoUG("VC28", funValidate_VC28, glfinGrupoUnidadeGestora)
                Else
                    subGravaValidacaoResultado("VC28", funValidate_VC28, glfcdUnidadeGestora)
                End If
            Else
                parContainer.LoadFromRecordset(rstConsistencia)

                If (somaAtivo <> somaPassivo) Then
                    parContainer.MoveLast()
                    parContainer.FieldByName("Ativo").AsCurrency = somaAtivo
                    parContainer.FieldByName("Passivo e Patrimônio Líquido").AsCurrency = somaPassivo
                End If

            End If

            rstConsistencia.Close()

            Exit Function
        End If

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Function

    End Function

    ''' <summary>
    ''' Checks that net cash generation equals the final cash balance minus the initial balance,
    ''' with the figures read from the cash flow statement lines.
    ''' </summary>
    Public Function funValidate_VC29(Optional ByVal parContainer As clsContainer = Nothing) As Boolean
        'VERIFICAR SOMAS PARA RESULTADO
        On Error GoTo TrataErro
        Dim totalIngressos As Decimal
        Dim totalSaldoInicial As Decimal
        Dim totalSaldoFinal As Decimal
        DoEvents()
        Dim rstConsistencia As VBLibrary.DAORecordset
        Dim consultaUGPPA As clsContainer = New clsContainer
        Dim strSQL As String = ""
        Dim dtInicio As Date
        Dim dtFim As Date

        ' The same period rule as VC27 applies: the rule month from 2017 on, the full year before
        ' that.
        If glbExercicio >= 2017 Then
            dtInicio = CDate("01/" & glfMesRegra & "/" & glbExercicio)
            dtFim = fugRetornaUltimoDiaMes(CDate("01/" & glfMesRegra & "/" & glbExercicio))
        Else
            dtInicio = CDate("01/01/" & glbExercicio)
            dtFim = CDate("31/12/" & glbExercicio)
        End If

        Dim containerAnexo18 As New clsContainer

        ' The statement is built only in the CPWIN module. Elsewhere all three totals stay zero,
        ' so the comparison 0 = 0 - 0 holds and the check passes.
        If fugModuloCPWIN() Then        'Rotina para CPWIN

            ' For groups, the shared glfINUnidadeGestora is rebuilt as a comma list, without
            ' parentheses, of units below 9000 that are in situation 0 under their latest validity
            ' date before January 1 of the exercise.
            If UBound(Split(glfinGrupoUnidadeGestora, ",")) > 1 Then

                'Os conteineres da classe "subDestroiContainerAnexo18" devem ser excluido todas as vezes que entrar na rotina, pois as ugs que serão exibidas podem ser outras
                glfINUnidadeGestora = Nothing

                'Utilizar as Unidades Gestoras vigentes no exercicio em análise
                strSQL = "SELECT DISTINCT cdUnidadeGestora FROM PPAUnidadeGestora "
                strSQL = strSQL & " WHERE cdUnidadeGestora < 9000 "
                ' The correlated subquery picks each unit's most recent validity date that falls
                ' before the start of the exercise.
                strSQL = strSQL & " AND dtVigencia = (SELECT MAX(X.dtVigencia) FROM PPAUnidadeGestora X  "
                strSQL = strSQL & "                    WHERE X.cdUnidadeGestora = PPAUnidadeGestora.cdUnidadeGestora "
                strSQL = strSQL & "                      AND X.dtVigencia < " & funSQLAjustaData("01/01/" & glbExercicio) & " ) "
                strSQL = strSQL & " AND idSituacao = " & 0

                consultaUGPPA.LoadFromSQL(strSQL, glbDataBasePAODBC)

                'Se não há Unidades Gestoras vigentes, utiliza as da interface
                consultaUGPPA.MoveFirst()
                If consultaUGPPA.EOF Then
                    glfINUnidadeGestora = glfcdUnidadeGestora

                Else
                    ' Each code is appended with a trailing comma, and the last comma is then
                    ' removed. For example, units 1 and 5 give "1,5," and then "1,5".
                    Do While Not consultaUGPPA.EOF
                        glfINUnidadeGestora = glfINUnidadeGestora & consultaUGPPA.FieldByName("cdUnidadeGestora").AsInteger & ","
                        consultaUGPPA.MoveNext()
                    Loop
                    'Retira a última vírgula
                    glfINUnidadeGestora = Mid(glfINUnidadeGestora, 1, Len(glfINUnidadeGestora) - 1)
                End If

            Else

                ' For a single unit, a one-row container holding the current unit is built, and
                ' the shared list is set to the unit in parentheses.
                consultaUGPPA.AddField("cdUnidadeGestora", enuContainerDataType.enuNumeric)
                consultaUGPPA.Insert()
                consultaUGPPA.FieldByName("cdUnidadeGestora").AsInteger = glfcdUnidadeGestora

                glfINUnidadeGestora = "(" & glfcdUnidadeGestora & ")"

            End If

            ' The statement is generated in XML mode so its lines can be read back with
            ' getQuadro1Linhas instead of being printed.
            ImprimeRelatoriosAnexo18(False, False, glbUsaPCASP, consultaUGPPA, If(UBound(Split(glfinGrupoUnidadeGestora, ",")) > 1, "9999", glfINUnidadeGestora), If(UBound(Split(glfinGrupoUnidadeGestora, ",")) > 1, "9999", glfcdUnidadeGestora), "", "", False, 1, dtInicio, dtFim, False, True, False, False, False, False, False, True, enuAnexosTipoGeracao.eGeracaoXML, True, "", "")

            containerAnexo18 = getQuadro1Linhas() 'Pode passar por aqui duas vezes, não retirar a inicialização no inicio de cada interação

            ' Each figure is looked up by its description key; a line that is missing leaves its
            ' total at zero.
            If containerAnexo18.Locate("dsDescricao", "GERACAOLIQUIDACAIXAEQUIVALENTE") Then
                totalIngressos = containerAnexo18.FieldByName("vlExercicioAtual").AsCurrency
            End If
            If containerAnexo18.Locate("dsDescricao", "CaixaEquivalenteCaixainicial") Then
                totalSaldoInicial = containerAnexo18.FieldByName("vlExercicioAtual").AsCurrency
            End If
            If containerAnexo18.Locate("dsDescricao", "CaixaEquivalenteCaixaFinal") Then
                totalSaldoFinal = containerAnexo18.FieldByName("vlExercicioAtual").AsCurrency
            End If

        End If

        containerAnexo18 = Nothing

        'Executar validação
        strSQL = " SELECT " & If(UBound(Split(glfinGrupoUnidadeGestora, ",")) > 1, "9999", glfcdUnidadeGestora) & " UG, "
        strSQL = strSQL & funSQLAjustaNumericoDecimal(totalIngressos) & " 'Geração Líquida de Caixa e Equivalente de Caixa', "
        strSQL = strSQL & funSQLAjustaNumericoDecimal(totalSaldoInicial) & " 'Caixa e Equivalente de Caixa Saldo Inicial', "
        strSQL = strSQL & funSQLAjustaNumericoDecimal(totalSaldoFinal) & " 'Caixa e Equivalente de Caixa Saldo Final' "
        ' For example, an initial balance of 1,000, a final balance of 1,250 and generation of 250
        ' give no row, so the check passes.
        strSQL = strSQL & " WHERE " & If(totalIngressos <> (totalSaldoFinal - totalSaldoInicial), "1=1", "1=2")

        ' Passing 0 as the generation type differs from VC27 and VC28. If supCreateRecordset
        ' returns True, the function leaves through the Exit Function below with its default False
        ' and records nothing.
        If Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, rstConsistencia) Then
            funValidate_VC29 = rstConsistencia.EOF

            If parContainer Is Nothing Then

                If UBound(Split(glfinGrupoUnidadeGestora, ",")) > 1 Then
                    subGravaValidacaoResultadoUG("VC29", funValidate_VC29, glfinGrupoUnidadeGestora)
                Else
                    subGravaValidacaoResultado("VC29", funValidate_VC29, glfcdUnidadeGestora)
                End If
            Else
                parContainer.LoadFromRecordset(rstConsistencia)
                If (totalIngressos <> (totalSaldoFinal - totalSaldoInicial)) Then
                    parContainer.MoveLast()
                    parContainer.FieldByName("Geração Líquida de Caixa e Equivalente de Caixa").AsCurrency = totalIngressos
                    parContainer.FieldByName("Caixa e Equivalente de Caixa Saldo Inicial").AsCurrency = totalSaldoInicial
                    parContainer.FieldByName("Caixa e Equivalente de Caixa Saldo Final").AsCurrency = totalSaldoFinal
                End If
            End If

            ' The statement containers are destroyed here because the next call may cover
            ' different units.
            subDestroiContainerAnexo18()
            containerAnexo18 = Nothing
            consultaUGPPA = Nothing
            rstConsistencia.Close()

            Exit Function
        End If
        Exit Function

TrataErro:

        'Garante que todos os conteiners serão destruidos caso haja erro.
        If fugModuloCPWIN() Then
            ' Destroying the statement containers only in CPWIN matches the only path that builds
            ' them.
            subDestroiContainerAnexo18()
        End If

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Function

    End Function

#End Region 'Variação Patrimonial

#Region "Funcoes e Subrotinas Locais"

    ''' <summary>
    ''' Loads the elements of every TCE current account listed in DATAVIEW_PPACC_TCE into one
    ''' container, keeping only rows classified as fixed-point. Callers must handle Nothing, which
    ''' it returns on a failed query, a failed element load or an error.
    ''' </summary>
    Private Function funCarregaElementos() As clsContainer
        Dim rstElementoCC As VBLibrary.DAORecordset

        Dim objContaCorrenteTCE As New clsContaCorrenteTCE
        Dim strMsgNaoExecutada As String = ""
        Dim contResultado As clsContainer
        Dim contElementosCCTCE As New clsContainer

        On Error GoTo TRATAERRO

        ' In this helper a False result from supConsultaSQL is treated as failure.
        If Not supConsultaSQL("SELECT cdContaCorrenteTCE, dtAlteracao FROM DATAVIEW_PPACC_TCE", 0, glbDatabaseMvtoODBC, rstElementoCC) Then

            funCarregaElementos = Nothing

            Exit Function
        End If

        Do While Not rstElementoCC.EOF

            ' A fresh result container is used for each account, so each account's rows are
            ' filtered on their own before being appended.
            contResultado = New clsContainer

            Dim contContasCorrentes As New clsContainer

            ' Each account is loaded with its own change date; the first failure closes the
            ' recordset and abandons the whole load.
            If Not objContaCorrenteTCE.fugCarregaElementos(contResultado, contContasCorrentes, rstElementoCC("cdContaCorrenteTCE").Value, rstElementoCC("dtAlteracao").Value, , strMsgNaoExecutada) Then
                rstElementoCC.Close()
                funCarregaElementos = Nothing
                Exit Function
            End If

            ' Only rows whose idClassificacao equals enuClassificacaoValor.PontoFixo are copied
            ' into the accumulated container.
            contElementosCCTCE.LoadFromContainer(contResultado, "idClassificacao = " & enuClassificacaoValor.PontoFixo, True)

            rstElementoCC.MoveNext()
        Loop

        rstElementoCC.Close()

        funCarregaElementos = contElementosCCTCE

        Exit Function

TRATAERRO:

        ' The exception is handed on through TratamentoExcecoes rather than shown here, and the
        ' function returns Nothing.
        Call TratamentoExcecoes.sugRepassaMensagemExcecao(Err.GetException())
        funCarregaElementos = Nothing

        Exit Function

    End Function

    ''' <summary>
    ''' Builds the SQL that lists TCE current account movements where the given element column is
    ''' empty. parElemento appears only as a literal label column, and parCampo is both selected and
    ''' tested.
    ''' </summary>
    Private Function funObterSQL_MovimentacaoElementoCC(ByVal parcdContaCorrenteTCE As Short, ByVal parElemento As String, ByVal parCampo As String, ByVal paridTipoCampo As SULibrary.enuContainerDataType) As String
        Dim strSQL As String
        strSQL = "   SELECT cdUnidadeGestora as UG, cdContaCorrenteTCE as 'Conta Corrente', cdContaContabil as 'Conta Contábil', nrSequencia as Lançamento,  "
        strSQL = strSQL & "         dtMovimento as Data, '" & parElemento & "' as 'Elemento Comum Não Informado', " & parCampo
        strSQL = strSQL & "       , cdTipoRegimePrevidenciario  "
        strSQL = strSQL & "       , idSuperavitFinanceiro "
        strSQL = strSQL & "    FROM MovimentoCC_TCE"

        ' glfinGrupoUnidadeGestora is placed straight after IN, so it must already hold a
        ' parenthesized list.
        strSQL = strSQL & "   WHERE cdContaCorrenteTCE = " & parcdContaCorrenteTCE
        strSQL = strSQL & "     AND cdUnidadeGestora IN " & glfinGrupoUnidadeGestora

        ' From 2017 on, a rule month of 12 selects the whole year (MONTH <= 12) and any other
        ' month only that month; before 2017, every movement up to the last day of the rule month
        ' is selected.
        If glbExercicio >= 2017 Then
            strSQL = strSQL &
                "  AND MONTH(MovimentoCC_TCE.dtMovimento) " & If(glfMesRegra = 12, "<=" & glfMesRegra, "=" & glfMesRegra)
        Else
            strSQL = strSQL &
                "  AND MovimentoCC_TCE.dtMovimento <= " & funSQLAjustaData(fugRetornaUltimoDiaMes("01/" & glfMesRegra & "/" & glbExercicio))
        End If

        '-- Desconsidera movimentações lançadas a partir da data de adoção do elemento
        If paridTipoCampo = enuContainerDataType.enuDataTime Then
            ' A date element counts as unset when it is NULL or not later than 12/30/1899, the OLE
            ' Automation zero date. A numeric element counts as unset when it is NULL or 0, and
            ' other column types get no filter.
            strSQL = strSQL & "  AND (MovimentoCC_TCE." & parCampo & " IS NULL OR "
            strSQL = strSQL & "       MovimentoCC_TCE." & parCampo & " <= " & funSQLAjustaData_SQLSemConversao(#12/30/1899#) & ")"
        ElseIf paridTipoCampo = enuContainerDataType.enuInteger OrElse paridTipoCampo = enuContainerDataType.enuNumeric Then
            strSQL = strSQL & "  AND (MovimentoCC_TCE." & parCampo & " IS NULL OR "
            strSQL = strSQL & "       MovimentoCC_TCE." & parCampo & " = 0)"
        End If

        ' Ordering by nrSequencia lists the movements in entry order.
        strSQL = strSQL & "   ORDER BY nrSequencia"

        Return strSQL
    End Function

#End Region 'Funcoes e Subrotinas Locais

End Class
