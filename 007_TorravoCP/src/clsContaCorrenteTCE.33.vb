' Decides how accounting entries feed the TCE current accounts by querying the movement database
' through supConsultaSQL, supExisteSQL and supValorSQL on glbDatabaseMvtoODBC, with the SQL built
' by string concatenation. Many rules depend on the globals glbExercicio and glbUFPrefeitura, or
' on a state code passed in. Several private predicates read an entry's fields from a clsContainer
' (idFuncionalidade, idEmpenho, sequence keys) and return True for specific combinations of state,
' current-account number and functionality. ObterValorDespesasMDE_ASPS classifies an expense as
' MDE or ASPS. InsereCC109 starts a current-account recalculation for prior-year restos, and
' BuscaComplementoFonteRestos gathers the MSC inputs for funCalculaComplementoFonte.
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Linq
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Contabilidade.Dominio
Imports GARMETIX.Contabilidade.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.Utils
Imports JALVIVIK.Xbrl.Importador
Imports CP.Cripto
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Geral.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.GER.Aplicacao
Imports JALVIVIK.Xbrl.App
Imports Microsoft.Office.Core
Imports GARMETIX.Financeira.Dominio.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports GARMETIX.Financeira.Agente.Aplicacao
Imports GARMETIX.Financeira.Agente.Dominio
Imports GARMETIX.Financeira.GER.Dominio

Partial Public Class clsContaCorrenteTCE
    ''' <summary>
    ''' Result of ObterValorDespesasMDE_ASPS; NaoSeAplica (0) is also the value returned whenever a
    ''' lookup fails or finds nothing.
    ''' </summary>
    Public Enum enuDespesasMDEouASPS
        NaoSeAplica = 0
        MDE = 1
        ASPS = 2
    End Enum

    Private Enum enuFonteOuAplicacao
        FonteDeRecurso = 1
        CodigoAplicacao = 2
    End Enum

    ''' <summary>
    ''' The expense is found by its despesa code when one is given, otherwise by the restos empenho
    ''' key (unit, year, number); only the first row's idGastosEducacao and idGastosSaude flags are
    ''' read.
    ''' </summary>
    Public Function ObterValorDespesasMDE_ASPS(ByVal parcdUnidadeGestora As Int16, ByVal pardtAnoEmissao As Int16, ByVal parnrEmpenho As String, ByVal parcdDespesa As Int32, ByVal parcdDespesaSecundaria As Int32) As enuDespesasMDEouASPS
        Dim rst As DAORecordset
        Dim locSQL As String
        Dim locRetorno As enuDespesasMDEouASPS = clsContaCorrenteTCE.enuDespesasMDEouASPS.NaoSeAplica

        ' With neither a year nor a despesa code there is no key to query, so no database call is
        ' made.
        If pardtAnoEmissao = 0 AndAlso parcdDespesa = 0 Then
            Return clsContaCorrenteTCE.enuDespesasMDEouASPS.NaoSeAplica
        End If

        ' A despesa code of 5 selects the despesa query (with its secondary code); zero or any
        ' negative code falls back to the empenho query.
        If parcdDespesa > 0 Then
            locSQL = funObterSQL_DespesaMDE_Despesa(parcdDespesa, parcdDespesaSecundaria)
        Else
            locSQL = funObterSQL_DespesaMDE_EmpenhoRestos(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho)
        End If

        ' A failed query returns the default NaoSeAplica before any row is read.
        If Not supConsultaSQL(locSQL, 512, glbDatabaseMvtoODBC, rst) Then
            Return locRetorno
        End If

        If Not rst.EOF Then
            ' Education is tested first, so a row flagged for both education and health yields
            ' MDE.
            If rst("idGastosEducacao").Value = 1 Then
                locRetorno = clsContaCorrenteTCE.enuDespesasMDEouASPS.MDE
            ElseIf rst("idGastosSaude").Value = 1 Then
                locRetorno = clsContaCorrenteTCE.enuDespesasMDEouASPS.ASPS

                ' For a restos empenho issued in 2019, the health flag alone is not enough: the
                ' result is reset and ASPS is kept only if the previous-year base query returns a
                ' row.
                If parcdDespesa = 0 AndAlso pardtAnoEmissao = 2019 Then
                    locRetorno = clsContaCorrenteTCE.enuDespesasMDEouASPS.NaoSeAplica

                    locSQL = funObterSQL_EmpenhoBaseAnoAnterior_ASPS(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho)

                    ' rst is reassigned to the second query's recordset, so the Close below acts
                    ' on this one.
                    If Not supConsultaSQL(locSQL, 640, glbDatabaseMvtoODBC, rst) Then
                        Return locRetorno
                    End If

                    If Not rst.EOF Then
                        locRetorno = clsContaCorrenteTCE.enuDespesasMDEouASPS.ASPS
                    End If
                End If
            End If
        End If

        ' Closes whichever recordset was read last; the early returns above leave it open.
        rst.Close()

        Return locRetorno
    End Function

    ''' <summary>
    ''' True only for state ES, current account 36 and a functionality id from 138 to 153 inclusive
    ''' (16 ids) passed to InLng as a comma list; for example, 145 gives True and 137 gives False.
    ''' </summary>
    Private Function funContaCorrenteTCE_ES_36_Divida_Fundada(ByVal locUF_ES As Boolean,
                                                              ByVal parCdContaCorrenteTCE As Int16,
                                                              ByVal parDadosLancamentoContabilIdFuncionalidade As Int32) As Boolean

        Return locUF_ES AndAlso parCdContaCorrenteTCE = 36 AndAlso
                   InLng(parDadosLancamentoContabilIdFuncionalidade,
                             CStr(138) & "," & CStr(139) & "," & CStr(140) & "," & CStr(141) & "," & CStr(142) & "," & CStr(143) & "," & CStr(144) & "," & CStr(145) & "," &
                             CStr(146) & "," & CStr(147) & "," & CStr(148) & "," & CStr(149) & "," & CStr(150) & "," & CStr(151) & "," & CStr(152) & "," & CStr(153))


    End Function

    ''' <summary>
    ''' Reports whether RetencaoFonteDocExtra holds a row for this empenho key and sequence; the
    ''' empenho number is quoted through funSQLAjustaString, while the numbers are inlined as they
    ''' are.
    ''' </summary>
    Private Function funExisteOrigemDocumentoExtra(ByVal parCdUnidadeGestora As Int16,
                                                   ByVal parDtAnoEmissao As Int16,
                                                   ByVal parNrEmpenho As String,
                                                   ByVal parNrSequenciaSistema As Int32) As Boolean

        Dim locSQL As String = ""

        ' TOP 1 1 makes the query prove existence only, without reading any columns.
        locSQL &= " SELECT TOP 1 1 "
        locSQL &= " FROM RetencaoFonteDocExtra A"
        locSQL &= " WHERE A.cdUnidadeGestora = " & parCdUnidadeGestora
        locSQL &= "   AND A.dtAnoEmissao = " & parDtAnoEmissao
        locSQL &= "   AND A.nrEmpenho = " & funSQLAjustaString(parNrEmpenho)
        locSQL &= "   AND A.nrSequencia = " & parNrSequenciaSistema

        Return supExisteSQL(locSQL, 0, glbDatabaseMvtoODBC)
    End Function

    ''' <summary>
    ''' A fonte counts as valid when at least one row with that code exists in QueryFonteRecurso.
    ''' </summary>
    Private Function funEhFonteRecursoValida(ByVal parcdFonteRecurso As Int32) As Boolean

        Dim locSQL As String = ""

        locSQL &= " SELECT TOP 1 1 "
        locSQL &= " FROM QueryFonteRecurso"
        locSQL &= " WHERE cdFonteRecurso = " & parcdFonteRecurso

        Return supExisteSQL(locSQL, 0, glbDatabaseMvtoODBC)
    End Function

    ''' <summary>
    ''' Any nonzero fonte gives False. A zero fonte gives True for a provisioned first liquidation
    ''' from the prior year, or for a provisioned prior-year extra payment of a DocumentoExtra
    ''' empenho.
    ''' </summary>
    Private Function EstornoPagtoDocExtraSemFRCA(ByVal parFonteRecurso As Int32, ByVal parDadosLancamentoContabil As SULibrary.clsContainer) As Boolean

        Return parFonteRecurso = 0 AndAlso
            (parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = FuncionalidadesSistema.PrimeiraLiquidacaoProvisionadaAnoAnterior OrElse
             (parDadosLancamentoContabil.FieldByName("idEmpenho").AsInteger = TipoEmpenho.DocumentoExtra AndAlso parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = FuncionalidadesSistema.PagamentoExtraProvisionadaAnoAnterior))
    End Function

    ''' <summary>
    ''' Returns True both when nothing applies and when the recalculation succeeds; False means
    ''' Executar failed (its message in parMensagemErro) or an exception was raised.
    ''' </summary>
    Public Function InsereCC109(ByVal parCdUnidadeGestora As Int16, ByVal parcdContaContabil As Int32, ByVal parSequenciaMovimento As Int32, ByVal paridEmpenho As Int16, ByVal parDtAnoEmissao As Int16, ByRef parMensagemErro As String) As Boolean
        Dim locRecalculoCC As clsRefazMovimentoCC
        Dim locComSubstituicao As Boolean

        Try

            ' Se for Restos a pagar de exercício anterior, tem que inserir o movimento da conta corrente 109 caso a conta contábil esteja configurada para esta conta corrente
            If paridEmpenho <> TipoEmpenho.RestosAPagar Or parDtAnoEmissao >= glbExercicio Then
                Return True
            End If

            ' The recalculation runs only when the accounting account is mapped to current account
            ' 109 in QueryContaContabilCCR.
            If Not supExisteSQL(" SELECT cdContaContabil" &
                      "  FROM QueryContaContabilCCR" &
                      " WHERE cdContaContabil = " & parcdContaContabil &
                      "   AND cdContaCorrenteTCE = 109", 512, glbDatabaseMvtoODBC) Then
                Return True
            End If

            locRecalculoCC = New clsRefazMovimentoCC

            ' Recalculates the PreInscricao current account for this movement sequence and unit;
            ' any error text comes back through parMensagemErro.
            If Not locRecalculoCC.Executar(ContaCorrenteTCE.PreInscricao, parSequenciaMovimento, parCdUnidadeGestora, parMensagemErro, locComSubstituicao, False, False) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            ' The exception goes to sugRepassaMensagemExcecao, and parMensagemErro is left
            ' untouched here.
            Call sugRepassaMensagemExcecao(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Finds the convention type for an empenho by joining its convention number, unit and
    ''' convention year to ConvenioInicial; a null dtConvenio is compared as year 0. The call passes
    ''' 0 as the default value argument.
    ''' </summary>
    Private Function funRetornaTipoConvenio(ByVal parnrEmpenho As String, ByVal parUnidadeGestora As Integer, ByVal parAnoEmissao As Integer) As Integer
        Dim locSQL As AutoStringBuilder = "SELECT TIPOCONVENIO.cdTipoConvenio" &
                      " FROM TIPOCONVENIO " &
                      " INNER JOIN ConvenioInicial on TIPOCONVENIO.cdTipoConvenio = ConvenioInicial.cdTipoConvenio " &
                      " INNER JOIN EMPENHO ON EMPENHO.cdUnidadeGestora = ConvenioInicial.cdUnidadeGestora AND " &
                      "                       EMPENHO.cdConvenio = ConvenioInicial.nrConvenioInicial AND " &
                      "                       COALESCE(YEAR(EMPENHO.dtConvenio),0) = ConvenioInicial.dtAnoConvenioInicial "

        ' The fixed FROM text ends in a space and each AND fragment starts with spaces, which
        ' keeps the appended clauses separated.
        locSQL &= String.Format("WHERE EMPENHO.nrEmpenho = {0}", funSQLAjustaString(parnrEmpenho))
        locSQL &= String.Format("  AND EMPENHO.cdUnidadeGestora = {0}", parUnidadeGestora)
        locSQL &= String.Format("  AND EMPENHO.dtAnoEmissao = {0}", parAnoEmissao)

        Return supValorSQL(CStr(locSQL), 512, glbDatabaseMvtoODBC, "cdTipoConvenio", 0)
    End Function

    ''' <summary>
    ''' A flat list of allowed cases. First liquidation (normal or provisioned from the prior year)
    ''' qualifies in SP or ES for accounts 27 and 13, in SC or RO for account 7, and in SP for
    ''' account 9 from 2020. First extra payment qualifies only with a doc-extra payment execution
    ''' code and idEmpenho 2. In MG, accounts 1 and 8 also need a doc-extra retention origin.
    ''' </summary>
    Private Function ProcessarElementosMultiplos27_13(ByVal parExercicio As Int16, ByVal parDadosLancamentoContabil As SULibrary.clsContainer, ByVal parUF As String, ByVal parCdContaCorrenteTCE As Int32, ByVal parcdTipoMovimentoOrigem As Int32) As Boolean

        ' Or is not short-circuited, so idFuncionalidade is read from the container for both
        ' comparisons.
        Dim logFuncionalidadePrimeiraLiquidacao As Boolean = parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = FuncionalidadesSistema.RegistroPrimeiraLiquidacao Or
                                                             parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = FuncionalidadesSistema.PrimeiraLiquidacaoProvisionadaAnoAnterior

        Dim logFuncionalidadePrimeiroPagamento As Boolean = parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = FuncionalidadesSistema.PagamentoDeExtraOrcamentaria Or
                                                            parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = FuncionalidadesSistema.PagamentoExtraProvisionadaAnoAnterior

        Dim logCodExecucao14xx82xx As Boolean = parcdTipoMovimentoOrigem = CodigoExecucao.PagamentoDocumentoExtraNormalAspasAguardandoClassificacao Or
                                                parcdTipoMovimentoOrigem = CodigoExecucao.PagamentoDocumentoExtraNormalAspasClassificado

        ' String.Equals is case-sensitive here, so "sp" never matches, and a Nothing parUF raises
        ' a NullReferenceException.
        If logFuncionalidadePrimeiraLiquidacao AndAlso parUF.Equals("SP") AndAlso (parCdContaCorrenteTCE = 27 OrElse parCdContaCorrenteTCE = 13) Then

            Return True

        ElseIf logFuncionalidadePrimeiraLiquidacao AndAlso parUF.Equals("ES") AndAlso (parCdContaCorrenteTCE = 27 OrElse parCdContaCorrenteTCE = 13) Then

            Return True

        ElseIf logFuncionalidadePrimeiraLiquidacao AndAlso parUF.Equals("SC") AndAlso (parCdContaCorrenteTCE = 7) Then

            Return True

        ElseIf logFuncionalidadePrimeiraLiquidacao AndAlso parUF.Equals("RO") AndAlso (parCdContaCorrenteTCE = 7) Then

            Return True

        ElseIf logFuncionalidadePrimeiraLiquidacao AndAlso parUF.Equals("SP") AndAlso (parCdContaCorrenteTCE = 9) AndAlso
            parExercicio >= 2020 Then

            Return True

        ElseIf logFuncionalidadePrimeiroPagamento AndAlso parUF.Equals("SP") AndAlso (parCdContaCorrenteTCE = 27) AndAlso
               logCodExecucao14xx82xx AndAlso parDadosLancamentoContabil.FieldByName("idEmpenho").AsInteger = 2 Then

            Return True

        ElseIf logFuncionalidadePrimeiroPagamento AndAlso parUF.Equals("SP") AndAlso (parCdContaCorrenteTCE = 9) AndAlso
               logCodExecucao14xx82xx AndAlso parDadosLancamentoContabil.FieldByName("idEmpenho").AsInteger = 2 Then

            Return True

        ElseIf logFuncionalidadePrimeiroPagamento AndAlso parUF.Equals("SC") AndAlso (parCdContaCorrenteTCE = 7) AndAlso
              logCodExecucao14xx82xx AndAlso parDadosLancamentoContabil.FieldByName("idEmpenho").AsInteger = 2 Then

            Return True

        ElseIf logFuncionalidadePrimeiraLiquidacao AndAlso parUF.Equals("MG") AndAlso (parCdContaCorrenteTCE = 1) AndAlso
               funExisteOrigemDocumentoExtra(parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parDadosLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger, parDadosLancamentoContabil.FieldByName("nrEmpenho").AsString, parDadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger) Then

            Return True

        ElseIf logFuncionalidadePrimeiraLiquidacao AndAlso parUF.Equals("MG") AndAlso (parCdContaCorrenteTCE = 8) AndAlso
               funExisteOrigemDocumentoExtra(parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parDadosLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger, parDadosLancamentoContabil.FieldByName("nrEmpenho").AsString, parDadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger) Then

            Return True

        Else
            Return False

        End If

    End Function

    ''' <summary>
    ''' The text starts with a line break so callers can append it after another message.
    ''' </summary>
    Private Function RetornaMensagemPagtoExtraRS() As String

        Dim locStr As String = vbNewLine & "O Documento Extra que está sendo pago não possui Fonte de Recurso."
        locStr &= vbNewLine & vbNewLine & "Para inserir a Fonte de Recurso, acessar a funcionalidade 'Reemissão de Documento Extra' ou " &
            "realizar a manutenção através da funcionalidade 'Controle de Retenções'."

        Return locStr

    End Function

    ''' <summary>
    ''' In SP from exercise 2020, a contracting type of 0 becomes 99; for example, 0 in SP 2021
    ''' returns 99, and 0 in any other state or earlier year stays 0.
    ''' </summary>
    Private Function FunCalcularTipoContratacao(ByVal parValor As Integer) As Integer
        If glbUFPrefeitura = "SP" AndAlso glbExercicio >= 2020 Then
            If parValor = 0 Then
                Return 99
            Else
                Return parValor
            End If
        Else
            Return parValor
        End If
    End Function

    ''' <summary>
    ''' Método que obtém o ID do fato gerador original de uma baixa de terceiros. 
    ''' </summary>
    Private Function ObterIDFatoGeradorOriginal(ByVal parCdContaCorrente As Integer, ByVal parCdUnidadeGestora As Int16, ByVal parNrSequencia As Integer) As Integer
        Dim locSQL As String

        ' Starts from the reversal movement, follows its nrSequenciaSistema to the original
        ' movement, then to movements generated by that original on the reversal's accounting
        ' account, and reads the fato gerador id stored on their TCE current-account rows.
        locSQL = "SELECT mtce.ID_FATO_GERADOR_CONTRIBUICAO "
        locSQL &= "FROM "
        locSQL &= "Movimento mEstorno "

        locSQL &= " INNER JOIN Movimento mOriginal ON (mEstorno.cdUnidadeGestora = mOriginal.cdUnidadeGestora And mEstorno.nrSequenciaSistema = mOriginal.nrSequencia ) "
        locSQL &= " INNER JOIN Movimento mLancamento ON (mLancamento.cdUnidadeGestora = mOriginal.cdUnidadeGestora And mLancamento.nrSequenciaSistema = mOriginal.nrSequencia "
        locSQL &= "     AND mEstorno.cdContaContabil = mLancamento.cdContaContabil )"

        locSQL &= " INNER JOIN MovimentoCC_TCE mtce ON (mtce.cdUnidadeGestora = mLancamento.cdUnidadeGestora And mtce.nrSequencia = mLancamento.nrSequencia ) "

        ' Filters by reversal sequence, current account and unit; the value is read through
        ' supValorSQL with 0 as its default argument.
        locSQL &= "WHERE mEstorno.nrSequencia = " & parNrSequencia & " And mtce.cdContaCorrenteTCE = " & parCdContaCorrente & " And mEstorno.cdUnidadeGestora = " & parCdUnidadeGestora

        Return supValorSQL(locSQL, 0, glbDatabaseMvtoODBC, "ID_FATO_GERADOR_CONTRIBUICAO", 0)

    End Function

    ''' <summary>
    ''' With no declared return type the function returns Object: True when the exercise is after
    ''' 2019, the account is 104, the element is 133 and the surplus indicator is not "F"; otherwise
    ''' Nothing.
    ''' </summary>
    Private Function funZeraFonteDestinacaoMSC(ByVal parCdContaCorrenteTCE As Int32, ByVal paridElementoComum As Int32, ByVal pairdSuperavitFinanceiro As String)
        If glbExercicio > 2019 AndAlso
           parCdContaCorrenteTCE = 104 AndAlso
           paridElementoComum = 133 AndAlso
           pairdSuperavitFinanceiro <> "F" Then

            Return True

        Else
            Return Nothing

        End If

    End Function

    ''' <summary>
    ''' True only for PR or RS prefectures, current account 97, element 20 or 21 and surplus
    ''' indicator "P"; every other combination falls through to Nothing.
    ''' </summary>
    Private Function funZeraFonteRecursoCodigoAplicacaoTCE(ByVal parCdContaCorrenteTCE As Int32, ByVal paridElementoComum As Int32, ByVal pairdSuperavitFinanceiro As String)
        If glbUFPrefeitura = "PR" OrElse glbUFPrefeitura = "RS" Then
            If parCdContaCorrenteTCE = 97 Then
                If paridElementoComum = 20 OrElse
                   paridElementoComum = 21 Then

                    If pairdSuperavitFinanceiro = "P" Then
                        Return True
                    End If

                End If

            End If

        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Converts the restos classifications into funCalculaComplementoFonte inputs: an education
    ''' group, a health flag (true only when the id is 1), an MSC nature id and the fonte
    ''' destination for the exercise. The result is narrowed to Int16.
    ''' </summary>
    Public Function BuscaComplementoFonteRestos(ByVal parCdUnidadeGestora As Integer, ByVal parIdGastosEducacao As Integer, ByVal parIdGastosSaude As Integer, ByVal parIdNaturezaRestos As Integer, ByVal parCdFonteRecurso As Integer, ByVal parCdAplicacao As Integer, ByVal parIdComplementoFonteRestosDespesa As Integer) As Int16
        ' The fonte destination is looked up as of 1 January of glbExercicio.
        Dim locDataExercicio As New Date(glbExercicio, 1, 1)
        Dim locServicoEducacao As New clsDespesaEducacaoServico
        Dim locGrupoDespesa As clsGrupoDespesa = locServicoEducacao.ObterGrupoPorIDEducacaoRestos(CType(parIdGastosEducacao, ClassificacaoEducacaoRestos))
        Dim locGastosSaude As Boolean = parIdGastosSaude = 1
        Dim locCdComplemento As Int16
        Dim locIdNaturezaDespesaMSC As Integer = CacheCadastrosMSC.ObterIDNaturezaDespesaMSC(parIdNaturezaRestos)
        Dim locFonteDestinacao As Integer = CacheCadastrosMSC.ObterFonteDestinacaoRecursos(locDataExercicio, parCdFonteRecurso, parCdAplicacao)

        ' A complement code is fetched only for a positive id; zero or negative ids use code 0.
        If parIdComplementoFonteRestosDespesa > 0 Then
            ' CShort raises an OverflowException if the stored cdComplemento is outside the Int16
            ' range.
            locCdComplemento = CShort(CType(New ComplementoFonteServico(False), IComplementoFonteServico).Obter(parIdComplementoFonteRestosDespesa, glbDataBasePAODBC).cdComplemento)
        Else
            locCdComplemento = 0
        End If

        ' The unit code is narrowed to Int16 before the call, so any unit above 32767 raises an
        ' OverflowException.
        Return CShort(funCalculaComplementoFonte(True, CShort(parCdUnidadeGestora), locCdComplemento, 0, 0, locGrupoDespesa, locGastosSaude, locIdNaturezaDespesaMSC, locFonteDestinacao))
    End Function


End Class
