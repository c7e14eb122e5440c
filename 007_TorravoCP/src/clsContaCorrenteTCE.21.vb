' Fills the per-account detail that the TCE current-account routines attach to an accounting
' entry, plus a few standalone database checks. For a reversal under DDR, common fields still
' marked NaoInformado are copied from the opposite-side MovimentoCC_TCE row of the original
' movement. For accounts 03/27/13/104, 38 and 36, the multiple-detail rows are built in a
' container, either one the caller passes in or the class's own glfMovimentoMultiplos_38CC and
' glfMovimentoMultiplos_36CC fields. Each builder returns True without reloading while its
' container already holds rows, so a caller must clear it before processing a new entry. The
' shared helpers answer questions from SQL: whether a movement belongs to restos a pagar, the
' contributions already posted to account 36, and whether a payment settles its extra-budget
' commitment.
Imports Torravo.Logica
Imports GARMETIX.Financeira.Aplicacao.Cache
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary
Imports GARMETIX.Financeira.Dados.Servico
Imports GARMETIX.Financeira.Dominio.RF.DM07
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Extensoes
Imports GARMETIX.Financeira.Aplicacao.Servicos
Imports GARMETIX.Financeira.CP.Dominio
Imports Torravo.CP.DAO
Imports VBLibrary
Imports System.Runtime.CompilerServices
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Aplicacao
Imports SULibrary.modSUSQL

Partial Public Class clsContaCorrenteTCE

    ''' <summary>
    ''' Fills still-uninformed common fields of a reversal from the movement it reverses, and
    ''' returns True on every path, including when nothing is copied. Callers cannot use the result
    ''' to detect that no matching row was found.
    ''' </summary>
    Private Function funCarregaValoresEstornoDDR(parElementosCC As clsContainer,
                                                 parMovimentoCC As clsContainer,
                                                 parCC_DDR As Boolean,
                                                 paridEstorno As Boolean,
                                                 parCdUnidadeGestora As Short,
                                                 parnrSequenciaSistema As Integer,
                                                 paridTipoValor As String,
                                                 parCdContaCorrenteTCE As Short) As Boolean

        Dim rcsSQL As clsContainer
        Dim strSQL As String

        ' Setting the result first makes every early Exit Function below report success.
        funCarregaValoresEstornoDDR = True

        ' Only reversals take their common fields from the original movement, so any other
        ' movement is left untouched.
        If Not paridEstorno Then Exit Function

        ' The copy only applies when the account is handled as DDR.
        If Not (parCC_DDR) Then Exit Function

        ' Locate also moves the cursor. If no element is flagged as not informed, there is nothing
        ' to fill and the query is skipped.
        If Not parElementosCC.Locate("NaoInformado", True) Then
            Exit Function
        End If


        rcsSQL = New clsContainer

        strSQL = "SELECT *"

        ' Looks for a row of the same unit and account on the opposite side of the original entry.
        ' Example: paridTipoValor "C" searches idTipoValor 'D', while "D" or any other value
        ' searches 'C'. The EXISTS clause links the Movimento whose nrSequencia equals
        ' parnrSequenciaSistema to its sibling movements, which share the same nrSequenciaSistema
        ' and unit, and keeps only rows whose nrSequencia is one of those siblings.
        strSQL = strSQL & "  FROM MovimentoCC_TCE" &
                " WHERE cdUnidadeGestora = " & parCdUnidadeGestora &
                  "   AND MovimentoCC_TCE.idTipoValor = " & funSQLAjustaString(If(paridTipoValor = "C", "D", "C")) &
                  "   AND MovimentoCC_TCE.cdContaCorrenteTCE = " & parCdContaCorrenteTCE &
                  "   AND EXISTS (SELECT 1" &
                  "                 FROM Movimento FilhoOriginal, Movimento Estorno" &
                  "                Where FilhoOriginal.cdUnidadeGestora = Estorno.cdUnidadeGestora" &
                  "                  AND FilhoOriginal.cdUnidadeGestora = MovimentoCC_TCE.cdUnidadeGestora" &
                  "                  AND FilhoOriginal.nrSequenciaSistema = Estorno.nrSequenciaSistema" &
                  "                  AND FilhoOriginal.nrSequencia = MovimentoCC_TCE.nrSequencia" &
                  "                   AND Estorno.nrSequencia = " & parnrSequenciaSistema &
                  "               )"

        CarregaSQL_Mvto(strSQL, rcsSQL, False)

        ' When the original has no matching row, the flagged fields keep their current values and
        ' stay flagged.
        If rcsSQL.Count = 0 Then
            Exit Function
        End If

        parElementosCC.MoveFirst()
        ' The whole element list is walked because several common fields can be flagged. Each one
        ' is filled independently.
        Do While Not parElementosCC.EOF

            ' The column to copy is named by the element's dsCampoElementoComum, so parMovimentoCC
            ' and the query result must both expose a field with that name. rcsSQL is never moved
            ' inside the loop, so every field comes from the same row.
            If parElementosCC.FieldByName("NaoInformado").Value Then
                ' Está configurado como NÃO INFORMADO para campos comuns
                parMovimentoCC.FieldByName(parElementosCC.FieldByName("dsCampoElementoComum").AsString).Value =
                    rcsSQL.FieldByName(parElementosCC.FieldByName("dsCampoElementoComum").AsString).Value

                ' Clearing the flag marks the field as resolved, so later steps see it as
                ' informed.
                parElementosCC.FieldByName("NaoInformado").Value = False
            End If

            parElementosCC.MoveNext()
        Loop

        ' Rewinding leaves the element list at its first row for whatever reads it next.
        parElementosCC.MoveFirst()

        funCarregaValoresEstornoDDR = True

    End Function

    ''' <summary>
    ''' Returns the application code of the current account by asking the shared resolver for
    ''' CodigoAplicacao. The code comes back in parcdAplicacaoCC, and any error text comes back in
    ''' parMensagemErro.
    ''' </summary>
    Private Function funRetornacdAplicacaoCC(parcdContaContabil As Integer,
                                             parDadosLancamentoContabil As clsContainer,
                                             parcdTipoMovimentoOrigem As Integer,
                                             parCdContaCorrenteTCE As Integer,
                                             parTipoLancamento As String,
                                             parNrSequencia As Integer,
                                             parBuscarDaConta As Boolean,
                                             ByRef parcdAplicacaoCC As Integer,
                                             ByRef parMensagemErro As String) As Boolean

        ' The resolver also reports whether a funding source is valid. That flag is irrelevant
        ' when only the application code is wanted, so it is kept in this local and discarded.
        Dim FonteRecursoValida As Boolean = False

        funRetornacdAplicacaoCC = funRetornaFonteRecursoCodigoAplicacaoCC(
            clsContaCorrenteTCE.enuFonteOuAplicacao.CodigoAplicacao,
            parcdContaContabil, parDadosLancamentoContabil, parcdTipoMovimentoOrigem,
            parCdContaCorrenteTCE, parTipoLancamento, parNrSequencia, parBuscarDaConta,
            FonteRecursoValida, parcdAplicacaoCC, parMensagemErro)

    End Function

    ''' <summary>
    ''' Same resolver as funRetornacdAplicacaoCC but asks for FonteDeRecurso. It also passes the
    ''' validity flag through to the caller, together with the source code and error text.
    ''' </summary>
    Private Function funRetornaFonteRecursoCC(parcdContaContabil As Integer,
                                              parDadosLancamentoContabil As clsContainer,
                                              parcdTipoMovimentoOrigem As Integer,
                                              parCdContaCorrenteTCE As Integer,
                                              parTipoLancamento As String,
                                              parNrSequencia As Integer,
                                              parBuscarDaConta As Boolean,
                                              ByRef parFonteRecursoValida As Boolean,
                                              ByRef parFonteRecursoCC As Integer,
                                              ByRef parMensagemErro As String) As Boolean


        funRetornaFonteRecursoCC = funRetornaFonteRecursoCodigoAplicacaoCC(
            clsContaCorrenteTCE.enuFonteOuAplicacao.FonteDeRecurso,
            parcdContaContabil, parDadosLancamentoContabil, parcdTipoMovimentoOrigem,
            parCdContaCorrenteTCE, parTipoLancamento, parNrSequencia, parBuscarDaConta,
            parFonteRecursoValida, parFonteRecursoCC, parMensagemErro)

    End Function

    ''' <summary>
    ''' Builds one row in parDadosRetorno for each budget-retention source tied to the extra-budget
    ''' commitment of the entry. The result is True only if at least one row ends up in the
    ''' container.
    ''' </summary>
    Private Function funRetornaMultiplos03_27_13_104(parDadosLancamentoContabil As clsContainer,
                                                     parCC_DDR As Boolean,
                                                     ByRef parDadosRetorno As clsContainer,
                                                     ByRef parMensagemErro As String,
                                                     Optional ByRef parExisteControleRetencao As Boolean = False) As Boolean

        ' Executar se possuir multiplos por retenção na liquidação despesa orçamentária
        Dim rcsEmpenho As DAORecordset

        Try

            ' Rows already present are treated as computed for this entry and returned as they
            ' are. In that case parExisteControleRetencao keeps whatever value the caller passed.
            If parDadosRetorno.Count > 0 Then
                funRetornaMultiplos03_27_13_104 = True
                Exit Function

            End If

            ' Reset before the checks, so an entry outside the listed functionalities reports no
            ' retention control.
            parExisteControleRetencao = False

            ' Only the four liquidation and passive-incorporation functionalities carry
            ' retentions. Any other functionality falls through to the Count test, which is False
            ' here because the container was empty on entry.
            If InLng(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger, String.Concat(
                            enumEngrenagem.LiquidacaoExtra, ",",
                            enumEngrenagem.LiquidacaoAnulacaoExtra, ",",
                            enumEngrenagem.IncorporacaoPassivo, ",",
                            enumEngrenagem.CanceIncorporacaoPassivo)) Then

                ' Reads each retention of this commitment and movement (RetencaoFonteDocExtra
                ' filtered by unit, year, empenho number and nrsequenciasistema), together with
                ' the funding source and application code of the EmpenhoExtra it belongs to.
                If Not supCreateRecordset(" SELECT a.cdUnidadeGestoraOrigem" &
                                           ", a.nrEmpenhoOrigem" &
                                           ", a.dtAnoEmissaoOrigem" &
                                           ", a.idEmpenhoOrigem" &
                                           ", a.vlMovimento" &
                                           ", E.cdFonteRecurso" &
                                           ", E.cdAplicacao" &
                                        " FROM RetencaoFonteDocExtra a" &
                                       " INNER JOIN EmpenhoExtra E ON a.cdUnidadeGestora = E.cdUnidadeGestora" &
                                                                 "                          AND A.dtAnoEmissao = E.dtAnoEmissao" &
                                                                 "                          AND A.nrEmpenho = E.nrEmpenho" &
                                       " WHERE a.cdUnidadeGestora = " & parDadosLancamentoContabil. _
                                                                        FieldByName("cdUnidadeGestora").AsInteger &
                                         "   AND a.dtAnoEmissao = " & parDadosLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger &
                                         "   AND a.nrEmpenho = " & funSQLAjustaString(parDadosLancamentoContabil. _
                                                                                       FieldByName("nrEmpenho").AsString) &
                                         "   AND a.nrSequencia = " & parDadosLancamentoContabil.FieldByName("nrsequenciasistema").AsInteger,
                                     0, Nothing, glbDatabaseMvtoODBC, adLockOptimistic, adCmdText, rcsEmpenho) Then
                    ' A failed query returns False before the container is cleared.
                    funRetornaMultiplos03_27_13_104 = False
                    Exit Function
                End If

                ' Clears the container so that only rows built from this query remain.
                parDadosRetorno.DeleteAll()

                If Not rcsEmpenho.EOF Then
                    ' Set as soon as any retention exists, even if the filter below then skips
                    ' every row. Example: under DDR in SP with every row having idEmpenhoOrigem 2,
                    ' this flag is True but the function returns False because nothing was
                    ' inserted.
                    parExisteControleRetencao = True

                    ' A row is skipped only when all three hold: the account is DDR,
                    ' idEmpenhoOrigem is 2, and glbUFPrefeitura is "SP". Otherwise it is inserted
                    ' and filled.
                    Do While Not rcsEmpenho.EOF

                        ' Este IF só ocorre aqui para o DDR
                        If Not parCC_DDR OrElse
                       rcsEmpenho("idEmpenhoOrigem").Value <> 2 OrElse
                       glbUFPrefeitura <> "SP" Then

                            parDadosRetorno.Insert()

                            ' Fills the row just inserted from the origin commitment data, the
                            ' retained amount and the source/application codes.
                            If Not funCarregaDadosEmpenhoRetencaoOrcamentaria(
                                        rcsEmpenho("dtAnoEmissaoOrigem").Value,
                                        rcsEmpenho("cdUnidadeGestoraOrigem").Value,
                                        rcsEmpenho("nrEmpenhoOrigem").Value,
                                        rcsEmpenho("vlMovimento").Value,
                                        rcsEmpenho("idEmpenhoOrigem").Value,
                                        rcsEmpenho("cdFonteRecurso").Value,
                                        rcsEmpenho("cdAplicacao").Value,
                                        parDadosLancamentoContabil,
                                        parDadosRetorno,
                                        parMensagemErro) Then

                                ' On a fill failure the recordset is closed and False is returned.
                                ' The partly filled row stays in parDadosRetorno, and
                                ' parMensagemErro carries the reason.
                                rcsEmpenho.Close()
                                funRetornaMultiplos03_27_13_104 = False
                                Exit Function

                            End If
                        End If

                        rcsEmpenho.MoveNext()
                    Loop

                End If
                rcsEmpenho.Close()
            End If

            ' True only if at least one row was built.
            funRetornaMultiplos03_27_13_104 = parDadosRetorno.Count > 0

        Catch ex As Exception

            ' Any exception is handed to the shared message handler and reported as False.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            funRetornaMultiplos03_27_13_104 = False

        End Try

    End Function


    ''' <summary>
    ''' Builds the competence rows for account 38 in the class field glfMovimentoMultiplos_38CC. It
    ''' returns True if that container ends with at least one row.
    ''' </summary>
    Private Function funRetornaMultiplos_38(parDadosLancamentoContabil As clsContainer) As Boolean
        Dim strSql As String
        Try

            ' Rows already present are reused, so the container must be cleared between entries
            ' for it to be rebuilt.
            If glfMovimentoMultiplos_38CC.Count > 0 Then
                funRetornaMultiplos_38 = True
                Exit Function
            End If

            ' Only the depreciation and adjustment functionalities produce rows. Any other
            ' functionality returns False when the container was empty.
            If InLng(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger, String.Concat(
                            enumEngrenagem.DepreciacaoGrupo, ",",
                            enumEngrenagem.DepreciacaoMovimentacao, ",",
                            enumEngrenagem.AjusteMovimentacao, ",",
                            enumEngrenagem.AjusteOutroGrupo)) Then

                ' Cleared before reloading so that rows of a previous entry do not mix in.
                glfMovimentoMultiplos_38CC.DeleteAll()

                strSql = ""

                ' Quando for tipo de receita não reconhecida previamente cria um registro fazio com os dados
                ' do lançamento
                If parDadosLancamentoContabil.FieldByName("idReceitaReconhecidaPreviamente").AsInteger = 0 Then
                    ' The constant SELECT only produces a one-row container with the right
                    ' columns. Its zero values are replaced right below, which assumes LoadFromSQL
                    ' leaves that row current.
                    strSql = "SELECT 0 dtAnoCompetencia, 0 dtMesCompetencia, 0 cdUGDevedora, 0.00 vlMovimento "
                    glfMovimentoMultiplos_38CC.LoadFromSQL(strSql, glbDatabaseMvtoODBC, adLockReadOnly, False)

                    ' Competence comes from the entry date. Example: a movement dated 15 March
                    ' gives dtMesCompetencia 3 and that date's year, with the entry's own unit as
                    ' debtor and its full value.
                    glfMovimentoMultiplos_38CC.FieldByName("dtAnoCompetencia").AsInteger = Year(parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate)
                    glfMovimentoMultiplos_38CC.FieldByName("dtMesCompetencia").AsInteger = Month(parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate)
                    glfMovimentoMultiplos_38CC.FieldByName("cdUGDevedora").AsInteger = parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger
                    glfMovimentoMultiplos_38CC.FieldByName("vlMovimento").AsCurrency = parDadosLancamentoContabil.FieldByName("vlMovimento").AsCurrency

                Else

                    ' For previously recognised revenue, the competence breakdown is read from
                    ' MovimentoAuxiliarContribuicaoRPPS of the same unit and system sequence,
                    ' giving one row per stored competence.
                    strSql = " SELECT dtAnoCompetencia, dtMesCompetencia, cdUGDevedora, vlMovimento "
                    strSql = strSql & " FROM MovimentoAuxiliarContribuicaoRPPS a"
                    strSql = strSql & " WHERE a.cdUnidadeGestora = " & parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger
                    strSql = strSql & "   and a.nrSequencia = " & parDadosLancamentoContabil.FieldByName("nrsequenciasistema").AsInteger

                    glfMovimentoMultiplos_38CC.LoadFromSQL(strSql, glbDatabaseMvtoODBC, adLockReadOnly, False)

                End If

            End If

            ' False when the stored breakdown has no rows.
            funRetornaMultiplos_38 = glfMovimentoMultiplos_38CC.Count > 0

        Catch ex As Exception

            ' Any exception is handed to the shared message handler and reported as False.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            funRetornaMultiplos_38 = False

        End Try
    End Function


    ''' <summary>
    ''' Builds the account 36 rows by delegating to ContaCorrente36Servico, which writes into
    ''' glfMovimentoMultiplos_36CC. It returns True if that container ends with rows.
    ''' </summary>
    Private Function funRetornaMultiplos_36(parcdContaContabil As Integer,
                                            parDadosLancamentoContabil As clsContainer,
                                            parcdTipoMovimentoOrigem As Integer,
                                            parCdContaCorrenteTCE As Integer,
                                            parTipoLancamento As String,
                                            parNrSequencia As Integer,
                                            ByRef parMensagemErro As String) As Boolean
        Try

            ' Rows already present are reused, so the container must be cleared between entries
            ' for it to be rebuilt.
            If glfMovimentoMultiplos_36CC.Count > 0 Then
                funRetornaMultiplos_36 = True
                Exit Function
            End If


            ' The service receives the class's container and its glfRefazMovimentoCC setting along
            ' with the entry. Whatever rows it adds decide the result.
            Dim servico As New ContaCorrente36Servico(parcdTipoMovimentoOrigem, glfRefazMovimentoCC,
                                                      parcdContaContabil, parDadosLancamentoContabil,
                                                      glfMovimentoMultiplos_36CC)
            servico.Processar()

            funRetornaMultiplos_36 = glfMovimentoMultiplos_36CC.Count > 0

        Catch ex As Exception
            ' Unlike the other builders, an exception here only stores its message in
            ' parMensagemErro. The function then returns the Boolean default, False.
            parMensagemErro = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Tells whether the movement belongs to restos a pagar, reading the inMovimentoRestos field of
    ''' a related movement. Functionalities not listed here return False.
    ''' </summary>
    Public Shared Function funRegistroInMovimentoRestos(paridFuncionalidade As enumEngrenagem,
                                                        parCdUnidadeGestora As Short,
                                                        parnrSequenciaSistema As Integer) As Boolean
        Dim nrSequenciaOrigem As Integer

        Select Case paridFuncionalidade
            ' For the execution of restos a pagar, the flag is read directly from the origin
            ' movement.
            Case enumEngrenagem.ExecucaoRestoPagar
                'Regra para identificar se movimento referente ao pagamento e restos a pagar.
                funRegistroInMovimentoRestos = funVlCampoMovimentoOrigem("inMovimentoRestos", parCdUnidadeGestora, parnrSequenciaSistema, False)

            ' For a cancellation, the origin's system sequence is looked up first. The flag is
            ' then read from the movement of the listed types under that sequence.
            Case enumEngrenagem.CanceRpNaoProcessadoLiquidado

                nrSequenciaOrigem = funVlCampoMovimentoOrigem("nrSequenciaSistema", parCdUnidadeGestora, parnrSequenciaSistema, False)
                funRegistroInMovimentoRestos = funVlCampoMovimentoTipo("inMovimentoRestos", "453", "543", parCdUnidadeGestora, nrSequenciaOrigem, "", "0")
        End Select

    End Function

    ''' <summary>
    ''' Sums the account 36 amounts already posted with the same contribution rate and calculation
    ''' base, for payments of the same extra-budget commitment up to and including the current one.
    ''' A query returning nothing gives 0.
    ''' </summary>
    Private Shared Function funRetornaValorTotalContribuicoesCC_36(parCdUnidadeGestora As Short,
                                                                   parDtAnoEmissao As Short,
                                                                   parnrEmpenho As String,
                                                                   parNrSequencia As Integer,
                                                                   pardtMovimento As Date,
                                                                   parCdTipoMovimento As Short,
                                                                   parpcContribuicao As Decimal,
                                                                   parvlBaseCalculo As Decimal) As Decimal


        Dim strSQL As String

        ' COALESCE turns an empty match into 0 instead of NULL.
        strSQL = "SELECT COALESCE(SUM(vlMovimento),0) AS vlTotal"
        strSQL = strSQL & " FROM MOVIMENTOCC_TCE"
        strSQL = strSQL & " WHERE pcContribuicao = " & funSQLAjustaNumericoDecimal(parpcContribuicao)
        strSQL = strSQL & "   AND vlBaseCalculoContribuicao = " & funSQLAjustaNumericoDecimal(parvlBaseCalculo)
        strSQL = strSQL & "   AND cdContaCorrenteTCE = 36 "
        ' The nested subqueries narrow the sum to movements whose system sequence is one of the
        ' matching payment sequences in DATAVIEW_PAGAMENTO_EXTRA_AN13 (idEmpenho 2, same movement
        ' type, unit, year and empenho).
        strSQL = strSQL & "   AND nrSequencia IN ("
        strSQL = strSQL & "       SELECT nrSequencia"
        strSQL = strSQL & "       FROM Movimento"
        strSQL = strSQL & "       WHERE nrsequenciasistema IN ("
        strSQL = strSQL & "             SELECT nrSequencia"
        strSQL = strSQL & "             FROM DATAVIEW_PAGAMENTO_EXTRA_AN13 DocExtra"
        strSQL = strSQL & "             Where idEmpenho = 2"
        strSQL = strSQL & "                AND cdTipoMovimento = " & Val(parCdTipoMovimento)
        strSQL = strSQL & "                AND cdUnidadeGestora = " & Val(parCdUnidadeGestora)
        strSQL = strSQL & "                AND dtAnoEmissao = " & Val(parDtAnoEmissao)
        strSQL = strSQL & "                AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
        ' A payment counts if it has an earlier date, or the same date with a sequence no greater
        ' than the current one. Example: for sequence 50 on 10 May, sequence 40 on 10 May and
        ' sequence 70 on 9 May count, while sequence 60 on 10 May does not.
        strSQL = strSQL & "                AND ((nrSequencia <= " & Val(parNrSequencia) & " AND dtMovimento = " & funSQLAjustaData(pardtMovimento) & ") OR "
        strSQL = strSQL & "                     (dtMovimento < " & funSQLAjustaData(pardtMovimento) & "))"
        strSQL = strSQL & "             )"
        strSQL = strSQL & "       )"

        ' supValorSQL reads vlTotal and receives 0 as its default.
        funRetornaValorTotalContribuicoesCC_36 = supValorSQL(strSQL, 0, glbDatabaseMvtoODBC, "vlTotal", 0)

    End Function

    ''' <summary>
    ''' Decides whether the current payment settles the extra-budget commitment. It compares the net
    ''' committed value with the net payments made up to this payment.
    ''' </summary>
    Private Shared Function funEhUltimoPagamento(parCdUnidadeGestora As Short,
                                                 parDtAnoEmissao As Short,
                                                 parnrEmpenho As String,
                                                 parNrSequencia As Integer,
                                                 pardtMovimento As Date) As Boolean

        Dim rcsSQL As DAORecordset
        Dim strSQL As String

        ' The outer query adds the two rows of the inner union. vlSaldo is the net committed value
        ' minus the payments counted below.
        strSQL = "SELECT COALESCE(SUM(DocExtra.vlEmpenhado), 0)                       AS vlEmpenhado"
        strSQL = strSQL & "       ,COALESCE(SUM(DocExtra.vlAPagar), 0)                          AS vlAPagar"
        strSQL = strSQL & "       ,COALESCE(SUM(DocExtra.vlPago), 0)                            AS vlPago"
        strSQL = strSQL & "       ,COALESCE(SUM(DocExtra.vlEmpenhado) - SUM(DocExtra.vlPago),0) AS vlSaldo"
        strSQL = strSQL & " FROM ("
        ' The committed part is the value committed minus annulled. vlAPagar also subtracts the
        ' paid value recorded in ValoresEmpenhoExtra, with no date limit.
        strSQL = strSQL & "    SELECT SUM(VE.vlEmpenhado - VE.vlAnulado)             AS vlEmpenhado"
        strSQL = strSQL & "          ,SUM(VE.vlEmpenhado - VE.vlAnulado - VE.vlPago) AS vlAPagar"
        strSQL = strSQL & "          ,0                                              AS vlPago"
        strSQL = strSQL & "    FROM ValoresEmpenhoExtra VE"
        strSQL = strSQL & "    WHERE VE.cdUnidadeGestora = " & Val(parCdUnidadeGestora)
        strSQL = strSQL & "       AND VE.dtAnoEmissao = " & Val(parDtAnoEmissao)
        strSQL = strSQL & "       AND VE.nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
        strSQL = strSQL & "    UNION "
        ' The payment part sums the net paid value of the commitment's payments.
        strSQL = strSQL & "    SELECT 0                  AS vlEmpenhado"
        strSQL = strSQL & "          ,0                  AS vlAPagar"
        strSQL = strSQL & "          ,SUM(vlPagoLiquido) AS vlPago"
        strSQL = strSQL & "    FROM DATAVIEW_PAGAMENTO_EXTRA_AN13 DocExtra"
        strSQL = strSQL & "    WHERE idEmpenho = 2"
        strSQL = strSQL & "      AND cdUnidadeGestora = " & Val(parCdUnidadeGestora)
        strSQL = strSQL & "      AND dtAnoEmissao = " & Val(parDtAnoEmissao)
        strSQL = strSQL & "      AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
        strSQL = strSQL & "      AND (nrSequencia = " & Val(parNrSequencia)
        ' A payment counts if it is the current sequence, or has a sequence no greater than the
        ' current one and a date on or before the current date.
        strSQL = strSQL & "       OR (nrSequencia <= " & Val(parNrSequencia) & " AND dtMovimento <= " & funSQLAjustaData(pardtMovimento) & "))"
        strSQL = strSQL & "    ) DocExtra"

        ' If the query fails, the payment is reported as not being the last one.
        If Not supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, rcsSQL) Then
            funEhUltimoPagamento = False
            Exit Function
        End If

        ' Both figures must be zero. Example: 1000 committed, nothing annulled, 1000 paid in
        ' ValoresEmpenhoExtra, and payments up to now adding up to 1000 give True. If only 600 had
        ' been paid up to this payment, vlSaldo would be 400 and the result False.
        funEhUltimoPagamento = rcsSQL("vlSaldo").Value = 0 AndAlso rcsSQL("vlAPagar").Value = 0
        rcsSQL.Close()

    End Function

    ''' <summary>
    ''' Checks every row for the four fields the account 36 common elements need. An empty container
    ''' passes.
    ''' </summary>
    Private Shared Function funValidarElementosComunsCC_36(parDados As clsContainer) As Boolean
        parDados.MoveFirst()

        Do While Not parDados.EOF

            ' IsEmpty6 decides what counts as blank. A single blank field among the four rejects
            ' the row.
            If IsEmpty6(parDados.FieldByName("dtMesCompetencia").Value) OrElse
                IsEmpty6(parDados.FieldByName("dtAnoCompetencia").Value) OrElse
                IsEmpty6(parDados.FieldByName("pcContribuicao").Value) OrElse
                IsEmpty6(parDados.FieldByName("vlBaseCalculoContribuicao").Value) Then

                ' Returns at the first failing row and leaves the cursor there.
                Return False

            End If

            parDados.MoveNext()
        Loop

        ' On success the cursor is left at EOF.
        Return True

    End Function

    ''' <summary>
    ''' Appends one account 36 row with the given debtor unit and value, other-regime classification
    ''' and zeroed contribution data. Omitted competence parts fall back to the movement date, and
    ''' an omitted due date takes the fixed default parameter value.
    ''' </summary>
    Private Sub AdicionaMultiplo_36(parCdUnidadeGestora As Short,
                                    pardtMovimento As Date,
                                    parvlMovimento As Decimal,
                                    Optional parDtMesCompetencia As Short = 0,
                                    Optional parDtAnoCompetencia As Short = 0,
                                    Optional parDtVencimento As Date = #1/1/2018#)
        ' Any value not greater than zero means use the movement date. Example: a movement dated
        ' 20 August with month 0 and year 0 gives competence 8 of that year.
        Dim anoCompetencia As Short = If(parDtAnoCompetencia > 0, parDtAnoCompetencia, Year(pardtMovimento))
        Dim mesCompetencia As Short = If(parDtMesCompetencia > 0, parDtMesCompetencia, Month(pardtMovimento))

        Me.glfMovimentoMultiplos_36CC.Insert()
        Me.glfMovimentoMultiplos_36CC.FieldByName("cdUGDevedora").AsInteger = parCdUnidadeGestora
        Me.glfMovimentoMultiplos_36CC.FieldByName("dtAnoCompetencia").AsInteger = anoCompetencia
        Me.glfMovimentoMultiplos_36CC.FieldByName("dtMesCompetencia").AsInteger = mesCompetencia
        Me.glfMovimentoMultiplos_36CC.FieldByName("vlMovimento").AsCurrency = parvlMovimento
        ' These rows always carry the other-regime code and zero contribution type, rate and base.
        ' This differs from the rate and base that funRetornaValorTotalContribuicoesCC_36 filters
        ' by.
        Me.glfMovimentoMultiplos_36CC.FieldByName("cdTipoRegimePrevidenciario").AsInteger = enumRegimePrevidencia.OutroRegimePrevidenciario
        Me.glfMovimentoMultiplos_36CC.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger = 0
        Me.glfMovimentoMultiplos_36CC.FieldByName("pcContribuicao").AsCurrency = 0
        Me.glfMovimentoMultiplos_36CC.FieldByName("vlBaseCalculoContribuicao").AsCurrency = 0
        ' The optional due date always has a value, so the field is never left empty.
        Me.glfMovimentoMultiplos_36CC.FieldByName("dtVencimento").AsDate = parDtVencimento
    End Sub

    ''' <summary>
    ''' Moves the competence of the current row of glfMovimentoMultiplos_36CC to December of the
    ''' year of a related restos movement. It does this only in the exercise year fixed in the
    ''' condition, and only for restos movements. The row changed is whichever is current, such as
    ''' the one AdicionaMultiplo_36 just inserted.
    ''' </summary>
    Private Sub subAjustaCompetenciaMultiplo_36(
        parCdUnidadeGestora As Short,
        parnrSequenciaSistema As Integer,
        parDtAnoEmissao As Short,
        parnrEmpenho As String,
        parInMovimentoRestos As String)
        Dim rcsSQL As DAORecordset
        Dim strSQL As String
        Dim nrSequenciaAnulacaoProcessado As Integer

        ' No exercício de 2017 Se for na execução dos restos a pagar
        If glbExercicio = 2017 AndAlso
           parInMovimentoRestos = "S" Then

            ' Looks up the sequence of the movement of the listed types that is tied to this
            ' system sequence. That sequence is the key into MovimentoRestos below.
            nrSequenciaAnulacaoProcessado = funVlCampoMovimentoTipo("nrSequencia", "440,443", "440,443,534", parCdUnidadeGestora, parnrSequenciaSistema, "", "0")

            ' The restos movement must also match the commitment's year and number for its date to
            ' be used.
            strSQL = "SELECT dtMovimento FROM MovimentoRestos " &
                        " WHERE cdUnidadeGestora = " & parCdUnidadeGestora &
                          "   AND nrSequencia = " & nrSequenciaAnulacaoProcessado &
                          "   AND dtAnoEmissao = " & parDtAnoEmissao &
                          "   AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho)

            ' Coloca 12 como Competencia
            If supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, rcsSQL) Then
                ' With no restos row, or a failed query, the current competence stays as it was.
                If Not rcsSQL.EOF Then
                    Me.glfMovimentoMultiplos_36CC.FieldByName("dtAnoCompetencia").AsInteger = Year(rcsSQL("dtMovimento").Value)
                    Me.glfMovimentoMultiplos_36CC.FieldByName("dtMesCompetencia").AsInteger = 12
                End If
                ' The recordset is closed only when the query succeeded, because only then was one
                ' opened.
                rcsSQL.Close()
            End If
        End If

    End Sub

End Class
