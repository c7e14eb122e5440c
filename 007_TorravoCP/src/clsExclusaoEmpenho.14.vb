' Supports deleting an empenho by clearing the records tied to it: it removes its RJ or SC
' document rows, zeroes its proven value, rolls its number back into the automatic sequence,
' checks reconciliation locks and removes extract reconciliations and liquidation documents
' through the GARMETIX service classes. The routines share the cDados container, which must
' already hold the empenho's fields before funAtualizaNumeracaoEmpenho runs, and the global
' connections for the TC, movement and PA databases. Most routines report failure by returning
' False instead of throwing. DeletarDadosDoctosRJ_e_SC is the exception: it rethrows whatever it
' catches.
Imports SULibrary
Imports VBLibrary

Partial Public Class clsExclusaoEmpenho

    Private glfObsExcluidas As VBLibrary.AutoStringBuilder = ""

    ''' <summary>
    ''' Holds the current empenho's fields, read by name in funAtualizaNumeracaoEmpenho
    ''' (dtAnoEmissao, cdUnidadeGestora, idEmpenho, nrEmpenho), so it must be filled before that
    ''' call.
    ''' </summary>
    Private cDados As SULibrary.clsContainer = New SULibrary.clsContainer()

    Public glf_SQL_Exclusao_PPA As String = ""
    Public glf_SQL_Exclusao_Mvto As String = ""

    Public Sub New()
        ' All field setup is left to Class_Initialize_VB6, so the object is usable only after that
        ' routine completes.
        Class_Initialize_VB6()
    End Sub

    '---------------------------------------------------------------------------------------
    ' Method      : DeletarDadosDoctosRJ_e_SC
    ' Created     : 06 fev. 2009
    ' Modify      : 16 out. 2013
    ' Purpose     : Apaga os dados dos documentos
    '---------------------------------------------------------------------------------------
    '
    Private Function DeletarDadosDoctosRJ_e_SC(ByVal parDadosMovto As VBLibrary.DAORecordset) As Boolean

        Dim parSQL As String = ""

        Dim parNomeTabela As String = ""

        Try
            ' Sized to upper bound 6 and filled from index 1. Both loops below run from 1 to
            ' UBound6, so slot 0 is never read.
            Dim parTabelas(6) As String
            ' Any value other than "RJ" selects the SC tables, so there is no third branch for
            ' other states.
            If glbUFPrefeitura = "RJ" Then
                parTabelas(1) = "RJ_DocumentoNotaFiscal"
                parTabelas(2) = "RJ_DocumentoRecibo"
                parTabelas(3) = "RJ_DocumentoBilhete"
                parTabelas(4) = "RJ_DocumentoFolhaPagto"
                parTabelas(5) = "RJ_DocumentoDiarias"
                parTabelas(6) = "RJ_DocumentoDiversos"
            Else
                parTabelas(1) = "SC_DocumentoNotaFiscal"
                parTabelas(2) = "SC_DocumentoRecibo"
                parTabelas(3) = "SC_DocumentoBilhete"
                parTabelas(4) = "SC_DocumentoFolhaPagto"
                parTabelas(5) = "SC_DocumentoDiarias"
                parTabelas(6) = "SC_DocumentoDiversos"
            End If

            ' The same WHERE clause is reused for the count, the delete and the ValoresEmpenho
            ' update. Only nrEmpenho goes through funSQLAjustaString_SQLSemConversao; the year,
            ' unit and sub-empenho sequence are appended unquoted, as they are expected to be
            ' numeric.
            parSQL = "" & _
                " WHERE nrempenho = " & funSQLAjustaString_SQLSemConversao(parDadosMovto("nrEmpenho").Value)
            parSQL = parSQL & _
                " AND dtAnoEmpenho = " & parDadosMovto("dtAnoEmissao").Value
            parSQL = parSQL & _
                " AND cdUnidadeGestora = " & parDadosMovto("cdUnidadeGestora").Value
            parSQL = parSQL & _
                " AND nrSequenciaSubempenho = " & parDadosMovto("nrSequenciaSubEmpenho").Value

            Dim parEncontrou As Short
            ' First pass only inspects the six tables. Stopping here on a high count means no
            ' table has been deleted yet when False is returned.
            For parEncontrou = 1 To VB6ArrayMethods.UBound6(parTabelas, 1)


                parNomeTabela = parTabelas(parEncontrou)

                Dim parVerificaSQL As VBLibrary.AutoStringBuilder = "SELECT COUNT(NREMPENHO) TOTAL" + _
                    " FROM " & parNomeTabela

                ' parTotal is an Object, so the comparison below is resolved at run time on
                ' whatever supValorSQL returns.
                Dim parTotal As Object = supValorSQL(parVerificaSQL & parSQL, 512, glbDataBaseTCODBC, "TOTAL", 1)

                ' A table holding two or more matching rows aborts the whole deletion. A count of
                ' 0 or 1 lets the loop continue.
                If parTotal > 1 Then
                    Return False
                End If

            Next

            ' Second pass deletes from each table in order. If a delete fails, the function
            ' returns False at once, and the tables processed earlier in the loop have already
            ' been cleared.
            For parEncontrou = 1 To VB6ArrayMethods.UBound6(parTabelas, 1)

                parNomeTabela = parTabelas(parEncontrou)

                ' Uses T-SQL's "DELETE table WHERE ..." form, with no FROM keyword.
                Dim parSQL_Delete As VBLibrary.AutoStringBuilder = "DELETE " & parNomeTabela + parSQL

                If Not supExecutaSQL(parSQL_Delete, 0, glbDataBaseTCODBC) Then
                    Return False
                End If

            Next

            ' ValoresEmpenho names its year column dtAnoEmissao, so the clause is rewritten before
            ' it is reused against the movement database.
            parSQL = Replace(parSQL, "dtAnoEmpenho", "dtAnoEmissao")

            Dim parSQL_Existe As VBLibrary.AutoStringBuilder = "SELECT TOP 1 1" + _
                " FROM ValoresEmpenho " & parSQL

            ' The update runs only when a matching ValoresEmpenho row exists. When there is none,
            ' the function still returns True.
            If supExisteSQL(parSQL_Existe, 512, glbDatabaseMvtoODBC) Then
                Dim parSQL_Update As VBLibrary.AutoStringBuilder = "UPDATE ValoresEmpenho SET vlComprovado = 0 " + _
                    parSQL
                If Not supExecutaSQL(parSQL_Update, 512, glbDatabaseMvtoODBC) Then
                    Return False
                End If
            End If

            Return True

        Catch ex As Exception
            ' Errors are not turned into False here. They reach the caller, unlike in
            ' ExcluirDocumentoLiquidacao.
            Throw ex
        End Try

    End Function

    '---------------------------------------------------------------------------------------
    ' Method      : funAtualizaNumeracaoEmpenho
    ' Created     : 16/06/10
    ' Modify      : 16/06/10
    ' Purpose     : Rotina que atualiza a numeração de EMPENHO
    '---------------------------------------------------------------------------------------
    Private Function funAtualizaNumeracaoEmpenho() As Boolean
        Dim parUnidade As Integer
        Dim parIdConfiguracao As Integer
        Dim parUGNumeracao As Integer

        Dim parUnidadeGestoraServico As New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico(False)
        Dim parDadosUGPrefeitura As GARMETIX.Financeira.Aplicacao.UnidadeGestoraViewModel = Nothing
        Dim parDadosUG As GARMETIX.Financeira.Aplicacao.UnidadeGestoraViewModel = Nothing

        ' The number is adjusted only for automatic sequencing and only when the empenho belongs
        ' to the current exercise. Every other case returns True untouched.
        If glbidSequenciaEmpenho = enuidSequenciaEmpenho.enuSequenciaEmpenhoAutomatica Then
            If cDados.fieldByName("dtAnoEmissao").AsInteger = glbExercicio Then

                '*** Obter Numeração *** ParUnidade ***
                parDadosUGPrefeitura = parUnidadeGestoraServico.ObterUGPrefeitura(glbDatabaseMvtoODBC)

                ' If no prefeitura UG is found, parUnidade stays 0. That 0 is then used as the
                ' numbering unit whenever the UG's configuration is 1.
                If Not parDadosUGPrefeitura Is Nothing Then
                    parUnidade = parDadosUGPrefeitura.CdUnidadeGestora
                End If

                parDadosUG = parUnidadeGestoraServico.Obter(cDados.fieldByName("cdUnidadeGestora").AsInteger, glbDatabaseMvtoODBC, False, False)

                If Not parDadosUG Is Nothing Then
                    parIdConfiguracao = parDadosUG.idSequenciaEmpenhoUG

                    ' A configuration of 1 numbers against the prefeitura's unit. Any other value
                    ' numbers against the empenho's own unit. If the UG lookup returns Nothing,
                    ' parUGNumeracao stays 0.
                    If parIdConfiguracao = 1 Then
                        parUGNumeracao = parUnidade
                    Else
                        parUGNumeracao = cDados.fieldByName("cdUnidadeGestora").AsInteger
                    End If
                End If

                ' When idEmpenho is 2 the sequence key is enum value 6, otherwise it is 5.
                ' Example: nrEmpenho "42" with a current number of 43 matches, so 42 is passed to
                ' fugAtualizaProximaNumeracao. With a current number of 50 nothing is changed and
                ' True is returned.
                If fugObterNumeracaoAtual(If(cDados.fieldByName("idEmpenho").AsInteger = 2, _
                                             CType(6, GARMETIX.Financeira.Dominio.enumProximaNumeracao), _
                                             CType(5, GARMETIX.Financeira.Dominio.enumProximaNumeracao)), glbExercicio, parUGNumeracao) = _
                   Val(cDados.fieldByName("nrEmpenho").AsString) + 1 Then
                    '*** Atualizar Numeração *** ParUnidade ***
                    If Not fugAtualizaProximaNumeracao(If(cDados.fieldByName("idEmpenho").AsInteger = 2, _
                                                          CType(6, GARMETIX.Financeira.Dominio.enumProximaNumeracao), _
                                                          CType(5, GARMETIX.Financeira.Dominio.enumProximaNumeracao)), _
                                                       Val(cDados.fieldByName("nrEmpenho").AsString), _
                                                       glbExercicio, _
                                                       parUGNumeracao) Then
                        Return False
                    End If
                End If
            End If
        End If

        Return True

    End Function
    ''' <summary>
    ''' Resets both global arrays to a single usable slot at index 1. For example, 7 gives
    ''' glbSequencia2(1) = 7 and glbSequencia1(1) = "7-7", a range that starts and ends at the same
    ''' value.
    ''' </summary>
    Public Sub PreparaListaListaNrSequencia(ByVal parSequenciaInicial As Integer)

        ReDim glbSequencia2(0)
        ReDim glbSequencia1(0)

        ' After the ReDim to (0), UBound6 is 0, so Preserve grows the array to upper bound 1 and
        ' the value lands at index 1. Index 0 stays empty.
        ReDim Preserve glbSequencia2(VB6ArrayMethods.UBound6(glbSequencia2, 1) + 1)
        glbSequencia2(VB6ArrayMethods.UBound6(glbSequencia2, 1)) = parSequenciaInicial

        ReDim Preserve glbSequencia1(VB6ArrayMethods.UBound6(glbSequencia1, 1) + 1)

        glbSequencia1(VB6ArrayMethods.UBound6(glbSequencia1, 1)) = parSequenciaInicial & _
                                             "-" & _
                                             parSequenciaInicial
    End Sub

    '---------------------------------------------------------------------------------------
    ' Method      : FunValidaPeriodoBloqueado
    ' Created     : 01 dez. 2011
    ' Modify      :
    ' Purpose     : Valida se a conta já teve suas contas reconciliadas.
    '---------------------------------------------------------------------------------------
    '
    Private Function FunValidaPeriodoBloqueado(ByVal parContaContabil As Integer, _
                                               ByVal parDiaConciliacao As Int16, _
                                               ByVal parMesConciliacao As Int16) As Boolean

        ' A missing day or month skips the lock check and reports the period as open (True), with
        ' no service call.
        If parDiaConciliacao = 0 Or parMesConciliacao = 0 Then
            Return True
        Else

            Dim parProdutoServico As New GARMETIX.Financeira.FM.Aplicacao.ProdutoFinanceiroServico(False)
            Dim parProdutoVM As GARMETIX.Financeira.FM.Aplicacao.ProdutoFinanceiroViewModel

            Dim parConciliacaoBancariaBloqueioServico As GARMETIX.Financeira.FM.Aplicacao.IConciliacaoBancariaBloqueioServico
            parConciliacaoBancariaBloqueioServico = New GARMETIX.Financeira.FM.Aplicacao.ConciliacaoBancariaBloqueioServico(False)

            Dim parDataConciliacao As Date
            ' Builds the date as a text string in day/month/year order with two-digit day and
            ' month, e.g. day 5, month 3 gives "05/03/" followed by glbExercicio. CDate parses
            ' that string using the current culture's date order.
            parDataConciliacao = CDate($"{parDiaConciliacao:00}/{parMesConciliacao:00}/{glbExercicio}")
            parProdutoVM = CType(parProdutoServico, GARMETIX.Financeira.FM.Aplicacao.IProdutoFinanceiroServico).ObterPorContaContabil(parContaContabil, glbDataBasePAODBC)

            ' An account with no financial product linked in the PA database is treated as not
            ' blocked.
            If Not parProdutoVM Is Nothing Then
                ' The same date is passed as both date arguments. The function returns whatever
                ' ValidarDataBloqueio reports.
                If Not parConciliacaoBancariaBloqueioServico.ValidarDataBloqueio(parDataConciliacao, parProdutoVM.Id, parDataConciliacao, glbDatabaseMvtoODBC) Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return True
            End If

        End If

    End Function

    '---------------------------------------------------------------------------------------
    ' Method      : FunRemoveLancamentoConciliadoPeloExtrato
    ' Created     : 01 dez. 2011
    ' Modify      : 20 ago. 2013
    '---------------------------------------------------------------------------------------
    '
    Private Function FunRemoveLancamentoConciliadoPeloExtrato(ByVal parNumeroLancamento As Integer, _
                                                              ByVal parUG As Int16) As Boolean

        Dim parConciliacaoExtratoServico As GARMETIX.Financeira.FM.Aplicacao.IConciliacaoExtratoBancarioServico = New GARMETIX.Financeira.FM.Aplicacao.ConciliacaoExtratoBancarioServico(False)
        Dim parConciliacaoExtratoVM As GARMETIX.Financeira.FM.Aplicacao.ConciliacaoExtratoBancarioViewModel

        ' Only the first reconciliation found for the entry and UG is removed. Any further matches
        ' are left in place.
        parConciliacaoExtratoVM = parConciliacaoExtratoServico.ObterPorLancamentoSistema(parNumeroLancamento, parUG, glbDatabaseMvtoODBC).FirstOrDefault


        If Not parConciliacaoExtratoVM Is Nothing Then
            ' The True flag and both connections are passed straight to the service. The result is
            ' just the service's success flag.
            If Not parConciliacaoExtratoServico.Remover(parConciliacaoExtratoVM, True, glbDatabaseMvtoODBC, glbDataBasePAODBC) Then
                Return False
            Else
                Return True
            End If
        Else
            ' An entry with no extract reconciliation counts as success, so callers can call this
            ' for every entry without checking first.
            Return True
        End If

    End Function


    '---------------------------------------------------------------------------------------
    ' Method      : ExcluirDocumentoLiquidacao
    ' Created     : 11 jul. 2011
    ' Modify      :
    ' Purpose     : Exclui um documento.
    '---------------------------------------------------------------------------------------
    '
    Private Function ExcluirDocumentoLiquidacao(ByVal parCdUnidadeGestora As Integer, _
                                                ByVal parNrSequencia As Integer, _
                                                ByVal parAnoEmissao As Integer, _
                                                ByVal parNrEmpenho As String, _
                                                ByVal parNrSubEmpenho As Integer, _
                                                ByVal parDtMovimento As Date) As Boolean


        Dim parDocumentoServico As GARMETIX.Financeira.Aplicacao.IDocumentoLiquidacaoServico
        Dim parDocumentoVM As GARMETIX.Financeira.Aplicacao.DocumentoLiquidacaoViewModel

        parDocumentoServico = New GARMETIX.Financeira.Aplicacao.DocumentoLiquidacaoServico(False)

        Try

            ' The service takes the empenho number before the year and sequence, which is a
            ' different order from this method's own parameters.
            If Not parDocumentoServico.ExcluirDocumentoPelaExclusaoDeEmpenho(parCdUnidadeGestora, _
                                                                             parNrEmpenho, _
                                                                             parAnoEmissao, _
                                                                             parNrSequencia, _
                                                                             parNrSubEmpenho, _
                                                                             parDtMovimento, _
                                                                             glbDataBasePAODBC, _
                                                                             glbDatabaseMvtoODBC) Then
                Return False
            End If

        Catch ex As Exception
            ' The message is kept in glbRetorno for the caller and passed on to
            ' sugRepassaMensagemExcecao. The exception itself does not propagate.
            glbRetorno = ex.Message
            GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Pairs a contábil account with a payment document number as two plain integers.
    ''' </summary>
    Friend Structure OrdemBancariaEletronica
        Public locContaContabil As Integer
        Public locnrdocumentopagto As Integer
    End Structure


End Class
