' Checks month-end closing and budget approval state before a feature, report or file runs. The
' target can be one unit, a group code or the code 9999. fugRetornaListaUGsEncerramento turns that
' code into a parenthesised SQL IN list. The closing queries, the per-unit check loop and the
' report gate all feed that list into queries on MovimentoBloqueado, UnidadeGestora and the
' application services. Approval state comes from clsMovimentoBloqueado through
' fugRetornaSituacaoAprovacao. The report gate merges pending-accounting and open-period results
' into one message, which it shows, asks about or hands back to the caller.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao

Public Module modEncerramentoMensal

    ''' <summary>
    ''' Returns True unless the requested check fails; on failure it shows an information box and
    ''' returns False through the function's default value. A schedule or financial-programming
    ''' request whose feature flag (glbUsaCronograma, glbUsaProgramacaoFinanceira) is off matches no
    ''' branch and passes.
    ''' </summary>
    Public Function fugVerificaSituacaoOrcamento(ByVal parCdUnidadeGestora As Short, ByVal parTipo As enumTipoAprovacao, Optional ByVal parValidaAprovado As Boolean = False, Optional ByVal parValidaContabilizado As Boolean = False) As Boolean

        If parTipo = enumTipoAprovacao.enuTipoAprovacaoCronograma And glbUsaCronograma Then

            ' Schedule and financial programming pass only in the enuOrcamentoAprovaContabiliza
            ' state; any other state blocks.
            If fugRetornaSituacaoAprovacao(parCdUnidadeGestora, parTipo) = enumSituacaoAprovacao.enuOrcamentoAprovaContabiliza Then
                fugVerificaSituacaoOrcamento = True
                Exit Function
            Else
                supSMsgBox("O cronograma de desembolso não está contabilizado. Não é possível utilizar essa funcionalidade até a contabilização do mesmo.", vbInformation)
                Exit Function
            End If
        ElseIf parTipo = enumTipoAprovacao.enuTipoAprovacaoProgramacaoFinanceira And glbUsaProgramacaoFinanceira Then

            If fugRetornaSituacaoAprovacao(parCdUnidadeGestora, parTipo) = enumSituacaoAprovacao.enuOrcamentoAprovaContabiliza Then
                fugVerificaSituacaoOrcamento = True
                Exit Function
            Else
                supSMsgBox("A programação financeira não está contabilizada. Não é possível utilizar essa funcionalidade até a contabilização da mesma.", vbInformation)
                Exit Function
            End If

        ElseIf parTipo = enumTipoAprovacao.enuTipoAprovacaoOrcamento Then

            ' Each optional check queries the situation again, with a new clsMovimentoBloqueado
            ' per call. With both flags False, the budget type always passes.
            If parValidaAprovado And fugRetornaSituacaoAprovacao(parCdUnidadeGestora, parTipo) = enumSituacaoAprovacao.enuOrcamentoAprovadaLegislativo Then
                supSMsgBox("O orçamento já está contabilizado. Não é possível utilizar essa funcionalidade.", vbInformation)
                Exit Function
            End If

            If parValidaContabilizado And fugRetornaSituacaoAprovacao(parCdUnidadeGestora, parTipo) = enumSituacaoAprovacao.enuOrcamentoAprovaContabiliza Then
                supSMsgBox("O orçamento já está aprovado pelo legislativo. Não é possível utilizar essa funcionalidade.", vbInformation)
                Exit Function
            End If
        End If

        fugVerificaSituacaoOrcamento = True

    End Function

    ''' <summary>
    ''' Creates a fresh clsMovimentoBloqueado on every call and delegates to it, so nothing is kept
    ''' between calls.
    ''' </summary>
    Public Function fugRetornaSituacaoAprovacao(ByVal parCdUnidadeGestora As Short, ByVal parTipoAprovacao As enumTipoAprovacao) As enumSituacaoAprovacao

        Dim locMovimentoBloqueado As New clsMovimentoBloqueado
        fugRetornaSituacaoAprovacao = locMovimentoBloqueado.RetornaSituacaoAprovacao(parCdUnidadeGestora, parTipoAprovacao)

    End Function

    ''' <summary>
    ''' Runs funVerificaMesBloqueado for each unit in the closing list and returns False at the
    ''' first unit that fails. parMensagemErro is passed on to it. A failed unit query also gives
    ''' False.
    ''' </summary>
    Public Function fugVerificaEncerramentoMensal(ByVal parCdUnidadeGestora As Short, ByVal pardtMovimento As Date, ByVal parMostraMensagem As Boolean, ByVal pardtMes As Short, ByVal parValidaIntegridade As Boolean, ByVal parFuncionalidade As enumEngrenagem, ByRef parMensagemErro As String) As Boolean

        Dim locUnidadeGestora As String
        Dim locrsUnidadeGestora As DAORecordset

        locUnidadeGestora = fugRetornaListaUGsEncerramento(parCdUnidadeGestora)
        If Not supConsultaSQL("SELECT cdUnidadeGestora FROM UnidadeGestora WHERE cdUnidadeGestora IN " & locUnidadeGestora, wrkEngine1, glbDatabaseMvtoODBC, locrsUnidadeGestora) Then
            fugVerificaEncerramentoMensal = False
            Exit Function
        End If
        Do While Not locrsUnidadeGestora.EOF
            ' A month of 0 means the month of pardtMovimento, so 0 with a March date becomes 3.
            ' After the first pass the value is no longer 0, so later units reuse it.
            pardtMes = IIf(pardtMes = 0, Month(pardtMovimento), pardtMes)

            If Not funVerificaMesBloqueado(CShort(locrsUnidadeGestora("cdUnidadeGestora").Value), pardtMes, pardtMovimento, parMostraMensagem, parMensagemErro, parValidaIntegridade, parFuncionalidade) Then
                fugVerificaEncerramentoMensal = False
                Exit Function
            End If

            locrsUnidadeGestora.MoveNext()

        Loop

        locrsUnidadeGestora.Close()
        fugVerificaEncerramentoMensal = True

    End Function

    ''' <summary>
    ''' Finds the last month closed in every listed unit, unlike fugRetornaUltimoMesEncerrado, which
    ''' takes the latest month closed in any unit. Returns the month name, "Encerramento Parcial" or
    ''' "Encerramento do Exercício". Returns Nothing when the query fails or finds no rows.
    ''' </summary>
    Public Function fugRetornaUltimoMesTodasUGsEncerradas(ByVal parCdUnidadeGestora As Short, Optional ByRef parDtMesMovimento As Short = 0, Optional ByVal parSomenteCentralizadas As Boolean = True) As String

        Dim locSQL As String
        Dim locSQLOrderBy As String
        Dim locrsMovimentoBloqueado As DAORecordset
        Dim locContainer As clsContainer
        Dim locmesEncerramento As Short
        Dim locLimpaOrderBy As String

        ' Month 13 sorts as 99 so it comes after December, and rows within a month are ordered by
        ' idMesBloqueado. Because the query uses DISTINCT, the sort expression must also appear in
        ' the select list, hence the Ordenacao column.
        locSQLOrderBy = " ORDER BY CASE WHEN dtMesMovimento = 13 THEN 99 ELSE dtMesMovimento END, idMesBloqueado"
        locLimpaOrderBy = "SELECT DISTINCT CASE WHEN dtMesMovimento = 13 THEN 99 ELSE dtMesMovimento END Ordenacao, dtMesMovimento, idMesBloqueado"
        locContainer = New clsContainer
        locContainer.AddField("dtMesMovimento", enuContainerDataType.Integer)
        locSQL = locLimpaOrderBy & "  FROM MovimentoBloqueado" & _
                " WHERE cdUnidadeGestora IN " & fugRetornaListaUGsEncerramento(parCdUnidadeGestora, parSomenteCentralizadas) & _
                "   AND dtMesMovimento >= 1" & locSQLOrderBy
        If Not supConsultaSQL(locSQL, wrkEngine1, glbDatabaseMvtoODBC, locrsMovimentoBloqueado) Then
            Exit Function
        End If
        If locrsMovimentoBloqueado.EOF Then
            locrsMovimentoBloqueado.Close()
            Exit Function
        End If
        ' Walks the months in order and collects each blocked row. At the first row that is not
        ' blocked, it removes that month from the container, because a blocked row for the same
        ' month in another unit may already be there, and then stops. Example: rows
        ' (1,Sim),(2,Sim),(3,Sim),(3,not Sim),(4,Sim) collect {1,2,3}; the filter leaves {1,2},
        ' and month 4 is never read.
        Do
            If locrsMovimentoBloqueado("idMesBloqueado").Value = enumSimNao.Sim Then
                locContainer.Insert()
                locContainer("dtMesMovimento").AsInteger = CInt(locrsMovimentoBloqueado("dtMesMovimento").Value)
            Else
                locContainer.FilterApplyWhere("dtMesMovimento <> " & locrsMovimentoBloqueado("dtMesMovimento").Value)
                Exit Do
            End If
            locrsMovimentoBloqueado.MoveNext()
            If locrsMovimentoBloqueado.EOF Then Exit Do
        Loop
        locrsMovimentoBloqueado.Close()
        ' The last record follows the ascending SQL order, so it is the highest month before the
        ' first open one. If the very first row is open, the container stays empty, the result
        ' stays Nothing and parDtMesMovimento receives 0.
        If locContainer.Count > 0 Then
            locContainer.MoveLast()
            locmesEncerramento = CShort(locContainer.FieldByName("dtMesMovimento").AsInteger)
            If locmesEncerramento <= 12 Then
                fugRetornaUltimoMesTodasUGsEncerradas = Trim$(funMesExtenso(locmesEncerramento))
            ElseIf locmesEncerramento = enumDtMesMovimento.EncerramentoParcial Then
                fugRetornaUltimoMesTodasUGsEncerradas = "Encerramento Parcial"
            Else
                fugRetornaUltimoMesTodasUGsEncerradas = "Encerramento do Exercício"
            End If
        End If
        locContainer = Nothing
        ' The ByRef month is written back unless IsMissing6 reports it missing. The early exits
        ' above leave it untouched.
        If Not IsMissing6(parDtMesMovimento) Then parDtMesMovimento = locmesEncerramento

    End Function

    ''' <summary>
    ''' Picks the single highest blocked month (idMesBloqueado = 1) across the listed units, ranking
    ''' 13 above 12, and maps it to text the same way as fugRetornaUltimoMesTodasUGsEncerradas. With
    ''' no blocked rows it returns Nothing and leaves parDtMesMovimento unchanged.
    ''' </summary>
    Public Function fugRetornaUltimoMesEncerrado(ByVal parCdUnidadeGestora As Short, Optional ByRef parDtMesMovimento As Short = 0, Optional ByVal parSomenteCentralizadas As Boolean = True) As String

        Dim locrsMovimentoBloqueado As DAORecordset
        Dim locmesEncerramento As Short
        Dim locSQL As String

        locSQL = "SELECT TOP 1 dtMesMovimento" & _
                "  FROM MovimentoBloqueado" & _
                " WHERE cdUnidadeGestora IN " & fugRetornaListaUGsEncerramento(parCdUnidadeGestora, parSomenteCentralizadas) & _
                "   AND idMesBloqueado = 1" & _
                " ORDER BY CASE WHEN dtMesMovimento = 13 THEN 99 ELSE dtMesMovimento END DESC"
        If Not supConsultaSQL(locSQL, wrkEngine1, glbDatabaseMvtoODBC, locrsMovimentoBloqueado) Then
            Exit Function
        End If
        If Not locrsMovimentoBloqueado.EOF Then
            locmesEncerramento = CShort(locrsMovimentoBloqueado("dtMesMovimento").Value)
            locrsMovimentoBloqueado.Close()

            If locmesEncerramento <= 12 Then
                fugRetornaUltimoMesEncerrado = Trim$(funMesExtenso(locmesEncerramento))
            ElseIf locmesEncerramento = enumDtMesMovimento.EncerramentoParcial Then
                fugRetornaUltimoMesEncerrado = "Encerramento Parcial"
            Else
                fugRetornaUltimoMesEncerrado = "Encerramento do Exercício"
            End If
            If Not IsMissing6(parDtMesMovimento) Then parDtMesMovimento = locmesEncerramento
        End If

    End Function

    ''' <summary>
    ''' Builds the text that callers place after "IN". Codes below 8000 become a one-item list, so
    ''' 15 gives "(15)". Codes 8000 to 9998 are group codes whose stored inGrupoUnidadeGestora value
    ''' is returned. Code 9999 lists every unit below 8000 that is not Descentralizada. Codes above
    ''' 9999, or a failed query, give an empty string. parSomenteCentralizadas defaults to False
    ''' here but to True in the two last-month functions.
    ''' </summary>
    Public Function fugRetornaListaUGsEncerramento(ByVal parCdUnidadeGestora As Short, Optional ByVal parSomenteCentralizadas As Boolean = False) As String

        Dim locSQL As String = ""
        Dim locrsConsultaSQL As DAORecordset

        fugRetornaListaUGsEncerramento = ""
        Select Case parCdUnidadeGestora

            Case Is < 8000
                fugRetornaListaUGsEncerramento = "(" & parCdUnidadeGestora & ")"

            Case 8000 To 9998
                ' The group's stored value is returned verbatim, so it has to be in IN-list form
                ' already.
                locSQL = "SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora" & " WHERE cdGrupoUnidadeGestora = " & parCdUnidadeGestora
                If supConsultaSQL(locSQL, wrkEngine1, glbDatabaseMvtoODBC, locrsConsultaSQL) Then
                    fugRetornaListaUGsEncerramento = CStr(locrsConsultaSQL("inGrupoUnidadeGestora").Value)
                    locrsConsultaSQL.Close()
                End If

            Case 9999
                locSQL = "SELECT cdUnidadeGestora" & " FROM UnidadeGestora" & " WHERE idFormaContabilizacao <> " & enumFormaContabilizacao.Descentralizada & _
                    " AND cdUnidadeGestora < 8000"
                ' With the flag set, only Centralizada units remain; without it, any form except
                ' Descentralizada is accepted.
                If parSomenteCentralizadas Then
                    locSQL = locSQL & " AND idFormaContabilizacao = " & enumFormaContabilizacao.Centralizada
                End If
                If supConsultaSQL(locSQL, wrkEngine1, glbDatabaseMvtoODBC, locrsConsultaSQL) = True Then

                    ' When no unit qualifies, glbCdUgCriacao is returned as it is, with no
                    ' parentheses added here.
                    If locrsConsultaSQL.EOF Then
                        fugRetornaListaUGsEncerramento = glbCdUgCriacao
                    Else
                        Do While Not locrsConsultaSQL.EOF
                            ' A comma goes in only once the list is non-empty, so units 1, 2 and 5
                            ' build "1,2,5" and then "(1,2,5)".
                            If Not Trim$(fugRetornaListaUGsEncerramento) = "" Then
                                fugRetornaListaUGsEncerramento = fugRetornaListaUGsEncerramento & ","
                            End If
                            fugRetornaListaUGsEncerramento = fugRetornaListaUGsEncerramento & CStr(locrsConsultaSQL("cdUnidadeGestora").Value)
                            locrsConsultaSQL.MoveNext()
                        Loop
                        fugRetornaListaUGsEncerramento = "(" & fugRetornaListaUGsEncerramento & ")"
                        locrsConsultaSQL.Close()
                    End If
                End If
        End Select

    End Function

    ''' <summary>
    ''' Função que verifica se pode ser emitido Relatório dependendo do mês final passado.
    ''' </summary>
    ''' <param name="parCdUnidadeGestora">Unidade Gestora.</param>
    ''' <param name="pardtMesFinal">Mês final da validação.</param>
    ''' <param name="parIsGeracaoArquivo">Informa se é Geração de Arquivo.</param>
    ''' <param name="parMensagemRetorno">Mensagem de Retorno.</param>
    ''' <returns>Identifica se pode emitir relatório.</returns>
    Public Function fugEncerramentoMensalPodeEmitirRelatorio(ByVal parCdUnidadeGestora As Short, ByVal pardtMesFinal As Short, Optional ByVal parIsGeracaoArquivo As Boolean = False, Optional ByRef parMensagemRetorno As String = "", Optional ByVal parMostraMensagem As Boolean = False, Optional parObrigatorio As Boolean = False) As Boolean
        ' Collects every warning in one text. The text starts with whatever ValidacaoIntegridade
        ' leaves in it. Anything still there at the end is either shown or handed back.
        Dim locMensagemVerificacao As String = ""
        Dim locPeriodoAbertoDespesaNaoProcessado As Boolean
        Dim locPeriodoAberto As ICollection(Of Short)

        ' Month 0 means there is no period limit, so the report is allowed without any check.
        If pardtMesFinal = 0 Then
            fugEncerramentoMensalPodeEmitirRelatorio = True
            Exit Function
        Else
            ' The month used for the cut-off date is capped at 12, so 13 becomes December. The
            ' open-period query below still receives the uncapped pardtMesFinal.
            Dim locMesFinal = IIf(pardtMesFinal > 12, 12, pardtMesFinal)

            Dim locCriptoGlobal As New CriptoGlobal

            locCriptoGlobal.Inicializar(enuCriptoTabela.Movimento)


            ' The checks run only when the movement table passes integrity validation. Otherwise
            ' control goes straight to the display and return logic at the end.
            If locCriptoGlobal.ValidacaoIntegridade(locMensagemVerificacao) Then

                Dim locUnidadeGestora As String = fugRetornaListaUGsEncerramento(parCdUnidadeGestora)

                If locUnidadeGestora <> "" Then

                    locPeriodoAbertoDespesaNaoProcessado = False

                    Dim locHasSetUgs As HashSet(Of String) = New HashSet(Of String)

                    ' Pending accounting is looked up only when glbBloqueiaAnexoMesAberto is off.
                    ' With it on, only open periods are checked.
                    If Not glbBloqueiaAnexoMesAberto Then

                        Dim locCFServico = New ContabilizacaoFilaServico(False)

                        Dim locAliaMov As String = glbPrefixoSql & "CPE" & glbExercicio & ".dbo.MOVIMENTO "

                        ' The first argument says whether the list text contains "9999". The
                        ' cut-off is the last day of locMesFinal in glbExercicio. locAliaMov names
                        ' the MOVIMENTO table of that exercise's database.
                        Dim locPeriodoAbertoDespNaoProcessado As ICollection(Of ContabilizacaoFilaViewModel) = locCFServico.ObterUgsComContabilizacaoPendente(locUnidadeGestora.Contains("9999"), locUnidadeGestora, fugRetornaUltimoDiaMes("01/" & locMesFinal & "/" & glbExercicio), locAliaMov, glbDataBasePAODBC)

                        Dim locUGsComPendenciaProcessamento As String = String.Empty

                        If Not locPeriodoAbertoDespNaoProcessado Is Nothing AndAlso locPeriodoAbertoDespNaoProcessado.Any() Then

                            locPeriodoAbertoDespesaNaoProcessado = True

                            ' Units are padded to four digits and deduplicated through the
                            ' HashSet, so 12 and 3 become "0012" and "0003". The join then drops
                            ' the trailing ", ".
                            For Each locCF In locPeriodoAbertoDespNaoProcessado

                                locHasSetUgs.Add(Format6(locCF.UnidadeGestora.ToString(), "0000"))

                            Next

                            For Each locItem In locHasSetUgs

                                locUGsComPendenciaProcessamento += locItem + ", "

                            Next

                            If locUGsComPendenciaProcessamento.EndsWith(", ") Then

                                locUGsComPendenciaProcessamento = Mid(locUGsComPendenciaProcessamento, 1, Len(locUGsComPendenciaProcessamento) - 2)

                            End If

                            locMensagemVerificacao = "Existem Unidades Gestoras que estão com lançamentos pendentes de contabilização até o mês de geração informado (" & Trim(funMesExtenso(pardtMesFinal)) & " )." & vbNewLine

                            locMensagemVerificacao = locMensagemVerificacao & vbNewLine & "UGs com pendências: " & locUGsComPendenciaProcessamento

                            locMensagemVerificacao = locMensagemVerificacao & vbNewLine & vbNewLine

                        End If

                    End If

                    Dim locServico = New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico(False)

                    ' Open periods are always checked, even when pending units were already found.
                    locPeriodoAberto = locServico.ObterUgsComPeriodoAberto(locUnidadeGestora, pardtMesFinal, glbDatabaseMvtoODBC)

                    If Not locPeriodoAberto Is Nothing Then

                        If locPeriodoAberto.Any() Then

                            ' When the pending block has already opened the message, this header
                            ' is skipped and the "Além disso" line below introduces the extra
                            ' units instead.
                            If Not locPeriodoAbertoDespesaNaoProcessado Then

                                locMensagemVerificacao = locMensagemVerificacao & "Existem Unidades Gestoras que não estão com o mês encerrado na Contabilidade até o mês de geração informado (" & Trim(funMesExtenso(pardtMesFinal)) & ")." & vbNewLine

                            End If

                            Dim locHasSetUgsEncerradaSIAFIC As HashSet(Of String) = New HashSet(Of String)

                            Dim locUGsAberto As String = String.Empty

                            ' Units already listed as pending are left out so that no unit is
                            ' named twice. If every open unit was also pending, no open list is
                            ' added.
                            For Each locUg In locPeriodoAberto

                                If Not locPeriodoAbertoDespesaNaoProcessado Then

                                    locHasSetUgsEncerradaSIAFIC.Add(Format6(locUg.ToString(), "0000"))
                                ElseIf Not locHasSetUgs.Contains(Format6(locUg.ToString(), "0000")) Then

                                    locHasSetUgsEncerradaSIAFIC.Add(Format6(locUg.ToString(), "0000"))

                                End If

                            Next

                            For Each locItem In locHasSetUgsEncerradaSIAFIC

                                locUGsAberto += locItem + ", "

                            Next

                            If locUGsAberto.EndsWith(", ") Then

                                locUGsAberto = Mid(locUGsAberto, 1, Len(locUGsAberto) - 2)

                            End If

                            If Not String.IsNullOrEmpty(locUGsAberto) Then

                                If locPeriodoAbertoDespesaNaoProcessado Then

                                    locMensagemVerificacao = locMensagemVerificacao & "Além disso, existem outras Unidades Gestoras que não estão com o mês encerrado na Contabilidade até o mês de geração informado (" & funMesExtenso(pardtMesFinal) & ")." & vbNewLine
                                End If

                                locMensagemVerificacao = locMensagemVerificacao & vbNewLine & "UGs em aberto : " & locUGsAberto

                                locMensagemVerificacao = locMensagemVerificacao & vbNewLine & vbNewLine

                            End If

                        End If

                        ' Three outcomes follow. With global blocking, the text says the report
                        ' will not be generated and the result is decided at the end. For reports,
                        ' the user is warned and, unless parObrigatorio is set, asked whether to
                        ' continue. For file generation, the text goes back in parMensagemRetorno
                        ' and is only shown or asked about when parMostraMensagem is set.
                        If locPeriodoAbertoDespesaNaoProcessado Or locPeriodoAberto.Any() Then

                            If glbBloqueiaAnexoMesAberto Then

                                locMensagemVerificacao = locMensagemVerificacao & "É necessário que esta situação seja verificada no GARMETIX CP, pois o relatório não será gerado."

                                locMensagemVerificacao = locMensagemVerificacao & vbNewLine & vbNewLine

                            ElseIf Not parIsGeracaoArquivo Then

                                locMensagemVerificacao = locMensagemVerificacao & "É recomendável que esta situação seja verificada no GARMETIX CP, e que o relatório não seja gerado, impresso ou publicado."

                                locMensagemVerificacao = locMensagemVerificacao & vbNewLine & vbNewLine

                                If Not parObrigatorio Then

                                    locMensagemVerificacao = locMensagemVerificacao & "Deseja continuar?"

                                    ' No is the default button. Any answer other than No returns
                                    ' True at once and No returns False, so the final block is
                                    ' skipped either way.
                                    If supFMsgBox(locMensagemVerificacao, vbQuestion + vbYesNo + vbDefaultButton2) <> vbNo Then

                                        fugEncerramentoMensalPodeEmitirRelatorio = True
                                        Exit Function

                                    End If

                                    locMensagemVerificacao = ""
                                    fugEncerramentoMensalPodeEmitirRelatorio = False
                                    Exit Function
                                Else

                                    ' The message is shown now and then cleared so the final block
                                    ' does not show it a second time. The result is still decided
                                    ' at the end.
                                    supSMsgBox(locMensagemVerificacao, vbInformation)
                                    locMensagemVerificacao = ""

                                End If

                            Else

                                If parObrigatorio Then

                                    locMensagemVerificacao = locMensagemVerificacao & "É necessário que esta situação seja verificada no GARMETIX CP, pois o arquivo não será gerado."

                                Else

                                    locMensagemVerificacao = locMensagemVerificacao & "É recomendável que esta situação seja verificada no GARMETIX CP, e que o arquivo não seja gerado."

                                End If

                                locMensagemVerificacao = locMensagemVerificacao & vbNewLine & vbNewLine

                                ' The message is stored before "Deseja continuar?" is appended, so
                                ' callers receive it without the question.
                                parMensagemRetorno = locMensagemVerificacao

                                If parMostraMensagem Then

                                    If Not parObrigatorio Then

                                        locMensagemVerificacao = locMensagemVerificacao & "Deseja continuar?"

                                        If supFMsgBox(locMensagemVerificacao, vbQuestion + vbYesNo + vbDefaultButton2) <> vbNo Then

                                            fugEncerramentoMensalPodeEmitirRelatorio = True
                                            Exit Function

                                        End If

                                        locMensagemVerificacao = ""
                                        fugEncerramentoMensalPodeEmitirRelatorio = False
                                        Exit Function
                                    Else

                                        supSMsgBox(locMensagemVerificacao, vbInformation)
                                        locMensagemVerificacao = ""

                                    End If

                                End If

                            End If

                        Else

                            ' With nothing pending and no open unit, the answer is True and no
                            ' message appears.
                            fugEncerramentoMensalPodeEmitirRelatorio = True
                            Exit Function

                        End If

                    End If

                End If

            End If

        End If

        ' Leftover text is handed back silently only for file generation without
        ' parMostraMensagem. Every other case shows it, including text left by integrity
        ' validation.
        If locMensagemVerificacao <> "" Then

            If (parIsGeracaoArquivo And Not parMostraMensagem) Then

                parMensagemRetorno = locMensagemVerificacao

            Else

                supSMsgBox(locMensagemVerificacao, vbInformation)

            End If

        End If

        ' Pending accounting always blocks at this point. Open periods block only under
        ' glbBloqueiaAnexoMesAberto or parObrigatorio. Example: a file generated with one open
        ' unit, no pending entries and neither flag set returns True, with the warning in
        ' parMensagemRetorno.
        If ((glbBloqueiaAnexoMesAberto OrElse parObrigatorio) AndAlso locPeriodoAberto.Any()) OrElse locPeriodoAbertoDespesaNaoProcessado Then

            fugEncerramentoMensalPodeEmitirRelatorio = False

        Else

            fugEncerramentoMensalPodeEmitirRelatorio = True

        End If

    End Function

End Module
