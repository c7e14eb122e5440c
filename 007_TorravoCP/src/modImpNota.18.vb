' Fills the module-level outputs locvlCampo (number) and locDsConstante (text) for one form layout
' field at a time, choosing the content by the field's generator code, read from
' snpConfiguracaoFormulario("cdCampoGerador") or passed in by the caller. MontaDadosExtenso cuts
' the pre-built amount-in-words strings into consecutive slices sized by nrTamanhoCampo, with locX
' as a cursor kept between calls, so the first field of a chain must be processed before its
' continuation fields. MontaDadosBancarios works out a debit or credit ledger account from the
' current movement (or takes the one given) and looks up its bank, branch and account data through
' the shared cache glfCache. The other functions fill credit-account, procurement-process and
' transfer payment order account fields. Every function returns True except
' MontaDadosContaOPTransferencia, which returns False when its query cannot be opened.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Imports System.Reflection

Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils


Imports SULibrary.modSUSQL
Imports SULibrary.modFuncoes2

Imports CP.ExportadorStimulsoft

Imports GARMETIX.Financeira.CP.Dominio.Lancamentos

Partial Public Module modImpNota

    'Implemente esta linha para Cache Local

    'ALERTA: O controle de cache só deve ser implementado (sempre pela global) para os acessos a tabelas de dados auxiliares:
    '       Cadastro de Bancos, Cadastro de Credores, Cadastro de Contas . Jamais usar cache para os módulos :
    '       Contabilidade, Executivo Financeiro, Executivo Patrimonial e Operacional.

    Public Function MontaDadosExtenso() As Boolean

        ' A DataExtenso field starts a new chain over locvlExtenso at position 1 and moves the
        ' cursor past the slice. For example, with nrTamanhoCampo 40 it takes characters 1 to 40
        ' and leaves locX at 41. Every wording field also resets the numeric output to 0.
        If snpConfiguracaoFormulario("cdCampoGerador").Value = CodigoCampoFormatacaoFormulario.DataExtenso Then

            locvlCampo = 0
            locDsConstante = Mid(locvlExtenso, 1, snpConfiguracaoFormulario("nrTamanhoCampo").Value)
            locX = snpConfiguracaoFormulario("nrTamanhoCampo").Value + 1

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = CodigoCampoFormatacaoFormulario.ValorExtenso Then

            locvlCampo = 0
            ' Continuation slices are read only once an earlier first field has set the cursor.
            ' With locX 41 and size 40 this takes characters 41 to 80 and moves locX to 81. If
            ' locX is 0, locDsConstante keeps whatever it held before. If the text is shorter than
            ' the cursor, Mid returns an empty string.
            If locX > 0 Then
                locDsConstante = Mid(locvlExtenso, locX, snpConfiguracaoFormulario("nrTamanhoCampo").Value)
                locX = locX + snpConfiguracaoFormulario("nrTamanhoCampo").Value
            End If

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = CodigoCampoFormatacaoFormulario.ValorExtenso2 Then

            locvlCampo = 0
            If locX > 0 Then
                locDsConstante = Mid(locvlExtenso, locX, snpConfiguracaoFormulario("nrTamanhoCampo").Value)
                locX = locX + snpConfiguracaoFormulario("nrTamanhoCampo").Value
            End If

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = CodigoCampoFormatacaoFormulario.ValorExtenso3 Then

            ' ValorExtenso3 reads its slice but does not move locX, so it ends the chain. A
            ' further field of the same kind would read the same characters again.
            locvlCampo = 0
            If locX > 0 Then
                locDsConstante = Mid(locvlExtenso, locX, snpConfiguracaoFormulario("nrTamanhoCampo").Value)
            End If

        End If

        ' This is a separate If, so a field code matched above is checked again here. The
        ' net-amount chain over locVlExtensoLiquido shares the same locX cursor, and
        ' ValorExtensoLiquido restarts it at position 1.
        If snpConfiguracaoFormulario("cdCampoGerador").Value = CodigoCampoFormatacaoFormulario.ValorExtensoLiquido Then

            locvlCampo = 0
            locDsConstante = Mid(locVlExtensoLiquido, 1, snpConfiguracaoFormulario("nrTamanhoCampo").Value)
            locX = snpConfiguracaoFormulario("nrTamanhoCampo").Value + 1

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = CodigoCampoFormatacaoFormulario.ValorExtensoLiquido2 Then

            locvlCampo = 0
            If locX > 0 Then
                locDsConstante = Mid(locVlExtensoLiquido, locX, snpConfiguracaoFormulario("nrTamanhoCampo").Value)
                locX = locX + snpConfiguracaoFormulario("nrTamanhoCampo").Value
            End If

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = CodigoCampoFormatacaoFormulario.ValorExtensoLiquido3 Then

            locvlCampo = 0
            If locX > 0 Then
                locDsConstante = Mid(locVlExtensoLiquido, locX, snpConfiguracaoFormulario("nrTamanhoCampo").Value)
                locX = locX + snpConfiguracaoFormulario("nrTamanhoCampo").Value
            End If

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = CodigoCampoFormatacaoFormulario.ValorExtensoLiquido4 Then

            ' ValorExtensoLiquido4 is the last net-amount slice and, like ValorExtenso3, leaves
            ' the cursor where it is.
            locvlCampo = 0
            If locX > 0 Then
                locDsConstante = Mid(locVlExtensoLiquido, locX, snpConfiguracaoFormulario("nrTamanhoCampo").Value)
            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns the cached bank, branch and account row for a ledger account, or Nothing when the
    ''' account is 0 or the cache finds no matching row.
    ''' </summary>
    Private Function ObterDadosBancariosContaContabil(ByVal parContaContabil As Integer) As SULibrary.clsContainer

        ObterDadosBancariosContaContabil = Nothing

        Dim strSoft0 As VBLibrary.AutoStringBuilder

        ' An account of 0 returns Nothing before the cache is created or searched. Callers that
        ' could not resolve an account get 0 from the helpers below, so they end here.
        If parContaContabil = 0 Then
            Exit Function
        End If

        ' The cache is created on first use by any caller that reaches this point.
        If (glfCache Is Nothing) Then SubInicializarCache()

        ' The joins are wrapped in a derived table named DATAVIEW_CONTA_CORRENTE so that the cache
        ' filter "cdContaContabil = n" can refer to its columns. PPA tables are qualified with
        ' glbPrefixoPPA. Because every join is an INNER JOIN, an account with no matching bank or
        ' branch row yields no record.
        strSoft0 = "SELECT * "
        strSoft0 &= " FROM ("
        strSoft0 &= "SELECT PPABanco.cdBanco, PPABanco.nmBanco,"
        strSoft0 &= "      PPAAgencia.cdAgencia, PPAAgencia.dgAgencia, PPAAgencia.nmAgencia,"
        strSoft0 &= "      DadosBancarios.cdContaCorrente, DadosBancarios.dgContaCorrente,"
        strSoft0 &= "      Conta.idTipoContaTC, Conta.cdContaContabil"
        strSoft0 &= "  FROM DATAVIEW_CONTA_CORRENTE DadosBancarios"
        strSoft0 &= " INNER JOIN DATAVIEW_CONTA_CONTABIL Conta ON (Conta.cdContaContabil = DadosBancarios.cdContaContabil)"
        strSoft0 &= String.Format(" INNER JOIN {0}PPA.dbo.PPABanco PPABanco ON (DadosBancarios.cdBanco = PPABanco.cdBanco)", glbPrefixoPPA)
        strSoft0 &= String.Format(" INNER JOIN {0}PPA.dbo.PPAAgencia PPAAgencia ON (DadosBancarios.cdBanco = PPAAgencia.cdBanco AND DadosBancarios.cdAgencia = PPAAgencia.cdAgencia)", glbPrefixoPPA)
        strSoft0 &= "      ) DATAVIEW_CONTA_CORRENTE"

        ' Utilizando o Cache para melhorar a performance do módulo.

        If glfCache.LocalizarRegistro(GARMETIX.Financeira.Dominio.enuBancoFinanceira.ODBC, _
                                      "DATAVIEW_CONTA_CORRENTE", _
                                      strSoft0, _
                                      "cdContaContabil = " & parContaContabil) = True Then

            ' retorna um registro OK
            ObterDadosBancariosContaContabil = glfCache.Data

        End If

    End Function

    ''' <summary>
    ''' Resolves the account used by the debit-side bank fields from whichever recordset is current
    ''' for the form type. It returns the Integer default 0 when nothing applies.
    ''' </summary>
    Private Function ObterContaContabilDebito(ByVal paridFormulario As Integer) As Integer

        Select Case paridFormulario

            Case tpImpresso.Cheque

                ' For cheques, the account comes from snpOrdemPagto when locAbriuOrdemPagto is
                ' set, and from snpMovimento otherwise. At EOF nothing is assigned, so the result
                ' is 0.
                If Not locAbriuOrdemPagto Then
                    ' If snpMovimento is Nothing, the null-conditional yields Nothing and the If
                    ' treats it as false, so the function returns 0 instead of failing.
                    If Not snpMovimento?.EOF Then
                        ObterContaContabilDebito = snpMovimento("cdContaContabil").Value
                    End If
                Else
                    If Not snpOrdemPagto.EOF Then
                        ObterContaContabilDebito = snpOrdemPagto("cdContaContabil").Value
                    End If
                End If

            ' For these form types the movement's own cdContaContabil is used. No EOF check is
            ' made here.
            Case tpImpresso.NotaOrcamento, _
                 tpImpresso.OrdemPagamento, _
                 tpImpresso.OrdemPagamentoCusteio, _
                 tpImpresso.DocumentoGenerico, _
                 tpImpresso.BoletimSUCPP

                ObterContaContabilDebito = snpMovimento("cdContaContabil").Value

            Case Else

                ' Movement types 430, 431 and 432 take cdMontagemPagar from the newest linked
                ' movement of type 440 or 443 in the same cdUnidadeGestora. The link is that
                ' movement's nrSequenciaSistema equalling this movement's nrSequencia. Only rows
                ' with a positive cdMontagemPagar are considered.
                If InInt(snpMovimento("cdTipoMovimento").Value, "430,431,432") Then
                    ObterContaContabilDebito = supValorSQL("SELECT TOP 1 cdMontagemPagar FROM Movimento" & _
                                                           " WHERE cdTipoMovimento in (440,443)" & _
                                                           "   AND cdMontagemPagar > 0" & _
                                                           "   AND nrSequenciaSistema = " & snpMovimento("nrSequencia").Value & _
                                                           "   AND cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & _
                                                           " ORDER BY nrSequencia DESC", 0, glbDatabaseMvtoODBC, "cdMontagemPagar", 0)
                ElseIf InInt(snpMovimento("cdTipoMovimento").Value, "440,443") Then
                    ' Types 440 and 443 already carry cdMontagemPagar, so it is read directly. Any
                    ' other movement type gets 0.
                    ObterContaContabilDebito = snpMovimento("cdMontagemPagar").Value
                Else
                    ObterContaContabilDebito = 0
                End If

        End Select

    End Function

    ''' <summary>
    ''' Resolves the account used by the credit-side fields. parMovimentoRestos selects which linked
    ''' movements are searched for the form types that query.
    ''' </summary>
    Private Function ObterContaContabilCredito(ByVal paridFormulario As Integer, ByVal parMovimentoRestos As Boolean) As Integer

        Dim strSoft0 As String

        Select Case paridFormulario

            Case tpImpresso.NotaOrcamento, _
                     tpImpresso.OrdemPagamento, _
                     tpImpresso.DocumentoGenerico

                ObterContaContabilCredito = snpMovimento("cdContaContabil").Value

            Case tpImpresso.Cheque

                ' For a cheque with no current movement row, or a Nothing recordset, control
                ' leaves the Select without an assignment and the result is 0.
                If Not snpMovimento?.EOF Then
                    ObterContaContabilCredito = snpMovimento("cdContaContabil").Value
                    Exit Function
                End If

            Case tpImpresso.OrdemPagamentoCusteio, _
                 tpImpresso.BoletimSUCPP

                ' These two form types use cdContrapartida instead of cdContaContabil.
                ObterContaContabilCredito = snpMovimento("cdContrapartida").Value

            Case tpImpresso.GuiaArrecadacao

                ' Collection guides look up a linked account only when nrSequenciaSubEmpenho is
                ' positive. Otherwise the result stays 0.
                If snpMovimento("nrSequenciaSubEmpenho").Value > 0 Then

                    strSoft0 = "SELECT M.cdContaContabil FROM Movimento M"
                    strSoft0 &= " WHERE M.cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
                    strSoft0 &= "   AND M.nrSequenciaSistema = " & snpMovimento("nrSequencia").Value

                    ' inMovimentoRestos is matched as -1 or 0, the numeric forms of a VB True or
                    ' False.
                    If parMovimentoRestos = True Then
                        strSoft0 += " AND M.inMovimentoRestos = -1"
                    Else
                        strSoft0 += " AND M.inMovimentoRestos = 0"
                    End If

                    ' The linked movement must also have an account whose funRetornaNivel result,
                    ' with argument 1, is 6. That level is read from PPAPlanoConta.
                    strSoft0 += " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel((SELECT P.cdNivelContabil FROM "
                    strSoft0 += glbPrefixoPPA & "PPA.dbo.PPAPlanoConta P WHERE P.cdContaContabil = M.cdContaContabil), 1) = 6"
                    ObterContaContabilCredito = supValorSQL(strSoft0, 0, glbDatabaseMvtoODBC, "cdContaContabil", 0)

                End If

            Case tpImpresso.PropostaPagamento

                ' Only the pairs movement type 453 with history 576 and movement type 454 with
                ' history 577 use the movement's own account. Every other payment proposal looks
                ' up the linked movement without the level filter used for collection guides.
                If (snpMovimento("cdTipoMovimento").Value = 453 And snpMovimento("cdHistoricoPadrao").Value = 576) _
                    Or (snpMovimento("cdTipoMovimento").Value = 454 And snpMovimento("cdHistoricoPadrao").Value = 577) Then

                    ObterContaContabilCredito = snpMovimento("cdContaContabil").Value

                Else
                    strSoft0 = "SELECT M.cdContaContabil FROM Movimento M"
                    strSoft0 &= " WHERE M.cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
                    strSoft0 &= "   AND M.nrSequenciaSistema = " & snpMovimento("nrSequencia").Value

                    If parMovimentoRestos = True Then
                        strSoft0 += " AND M.inMovimentoRestos = -1"
                    Else
                        strSoft0 += " AND M.inMovimentoRestos = 0"
                    End If

                    ObterContaContabilCredito = supValorSQL(strSoft0, 0, glbDatabaseMvtoODBC, "cdContaContabil", 0)
                End If

            Case Else

                ' Unlisted form types return 0, which makes MontaDadosBancarios leave its outputs
                ' unchanged.
                ObterContaContabilCredito = 0

        End Select

    End Function

    ''' <summary>
    ''' Fills one bank-related field. It resolves the ledger account first and then reads the chosen
    ''' column from the cached bank row.
    ''' </summary>
    Public Function MontaDadosBancarios(ByVal parCampoGerador As GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario, _
                                        ByVal paridFormulario As Integer, _
                                        ByVal parMovimentoRestos As Boolean, _
                                        ByVal parContaContabilInformada As Integer) As Boolean

        Dim lngContaContabil As Integer
        Dim objDadosBancario As SULibrary.clsContainer


        ' A positive parContaContabilInformada overrides both resolvers.
        If parContaContabilInformada > 0 Then
            lngContaContabil = parContaContabilInformada
        Else

            Select Case parCampoGerador

                ' Only these six codes use the debit resolver. Every other code, including all the
                ' *Credito variants, goes through ObterContaContabilCredito.
                Case CodigoCampoFormatacaoFormulario.BancoFavorecidoDebito, _
                     CodigoCampoFormatacaoFormulario.BancoFavorecidoAgencia, _
                     CodigoCampoFormatacaoFormulario.BancoFavorecidoConta, _
                     CodigoCampoFormatacaoFormulario.BancoFavorecidoNome, _
                     CodigoCampoFormatacaoFormulario.BancoFavorecidoAgenciaNome, _
                     CodigoCampoFormatacaoFormulario.BancoFavorecidoTipoCta

                    lngContaContabil = ObterContaContabilDebito(paridFormulario)

                Case Else

                    lngContaContabil = ObterContaContabilCredito(paridFormulario, parMovimentoRestos)

            End Select

        End If

        objDadosBancario = ObterDadosBancariosContaContabil(lngContaContabil)

        ' When no bank row exists, the function still returns True and leaves locvlCampo and
        ' locDsConstante as they were.
        If objDadosBancario Is Nothing Then Return True

        Select Case parCampoGerador

            Case CodigoCampoFormatacaoFormulario.BancoFavorecidoDebito, _
                 CodigoCampoFormatacaoFormulario.BancoFavorecidoCredito


                ' The bank code is the only numeric output here. Every other case writes text.
                locvlCampo = objDadosBancario.FieldByName("cdBanco").AsInteger

            Case CodigoCampoFormatacaoFormulario.BancoFavorecidoAgencia, _
                 CodigoCampoFormatacaoFormulario.BancoFavorecidoAgenciaCredito
                ' The branch number is followed by its check digit when one exists. For example,
                ' 1234 with digit 5 gives "1234-5", and a blank digit gives "1234". The account
                ' number at the next case follows the same rule.
                If String.IsNullOrWhiteSpace(objDadosBancario.FieldByName("dgAgencia").AsString) Then
                    locDsConstante = objDadosBancario.FieldByName("cdAgencia").AsString
                Else
                    locDsConstante = objDadosBancario.FieldByName("cdAgencia").AsString & "-" & objDadosBancario.FieldByName("dgAgencia").AsString
                End If

            Case CodigoCampoFormatacaoFormulario.BancoFavorecidoConta, _
                 CodigoCampoFormatacaoFormulario.BancoFavorecidoContaCredito

                If String.IsNullOrWhiteSpace(objDadosBancario.FieldByName("dgContaCorrente").AsString) Then
                    locDsConstante = objDadosBancario.FieldByName("cdContaCorrente").AsString
                Else
                    locDsConstante = objDadosBancario.FieldByName("cdContaCorrente").AsString & "-" & objDadosBancario.FieldByName("dgContaCorrente").AsString
                End If

            Case CodigoCampoFormatacaoFormulario.BancoFavorecidoNome, _
                 CodigoCampoFormatacaoFormulario.BancoFavorecidoNomeCredito

                locDsConstante = objDadosBancario.FieldByName("nmBanco").AsString

            Case CodigoCampoFormatacaoFormulario.BancoFavorecidoAgenciaNome, _
                 CodigoCampoFormatacaoFormulario.BancoFavorecidoAgenciaNomeCredito

                locDsConstante = objDadosBancario.FieldByName("nmAgencia").AsString

            Case CodigoCampoFormatacaoFormulario.BancoFavorecidoTipoCta, _
                 CodigoCampoFormatacaoFormulario.BancoFavorecidoTipoCtaCredito

                ' The account-type code stored on the ledger account is turned into a description
                ' by TipoContaTCEServico.
                locDsConstante = DirectCast(New GARMETIX.Financeira.FM.Aplicacao.TipoContaTCEServico(), GARMETIX.Financeira.FM.Aplicacao.ITipoContaTCEServico).ObterDescricao(objDadosBancario.FieldByName("idTipoContaTC").AsInteger)

        End Select

        Return True

    End Function

    ''' <summary>
    ''' Fills procurement-process fields for the current commitment (empenho). The tuple used
    ''' depends on snpEmpenho("cdTipoLicitacao"), and for any other type nothing is written.
    ''' </summary>
    Public Function MontaDadosLicitacaoTCERS(ByVal parCampoGerador As CodigoCampoFormatacaoFormulario _
                                             , ByVal parCdUnidadeGestora As Short _
                                             , ByVal parDtAnoEmisao As Short _
                                             , ByVal parNrEmpenho As String) As Boolean
        If snpEmpenho("cdTipoLicitacao").Value = 4 Then '<PROCESSO DE CONSORCIO PÚBLICO
            ' The tuple's items are assigned positionally to the process number, body, process
            ' type, CNPJ and the "S"/other flag.
            Dim dadosLicitacao = CacheCadastros.ObterLicitacaoProcessoConsorcioPublicoLC(parCdUnidadeGestora, parDtAnoEmisao, parNrEmpenho)
            Select Case parCampoGerador
                Case CodigoCampoFormatacaoFormulario.LicitacaoNrProcesso
                    locDsConstante = dadosLicitacao.Item1
                Case CodigoCampoFormatacaoFormulario.LicitacaoOrgaoProcesso
                    locDsConstante = dadosLicitacao.Item2
                Case CodigoCampoFormatacaoFormulario.LicitacaoTipoProcesso
                    locDsConstante = dadosLicitacao.Item3
                Case CodigoCampoFormatacaoFormulario.LicitacaoCNPJConsórcioPúblico
                    ' The CNPJ is first padded to 14 digits and then masked. For example,
                    ' 1234567000189 becomes "01234567000189" and then "01.234.567/0001-89".
                    locDsConstante = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(dadosLicitacao.Item4, "00000000000000", 0, 0), "&&.&&&.&&&/&&&&-&&", 0, 0)
                Case CodigoCampoFormatacaoFormulario.LicitacaoConsórcioLei116
                    If dadosLicitacao.Item5 = "S" Then
                        locDsConstante = "Sim"
                    Else
                        locDsConstante = "Não"
                    End If
            End Select
        ElseIf snpEmpenho("cdTipoLicitacao").Value = 15 Then '< Carona
            ' In this branch the tuple items are in a different order from the branch above: Item1
            ' is the body and Item2 is the process number.
            Dim dadosLicitacao = CacheCadastros.ObterLicitacaoProcessoCaronaLC(parCdUnidadeGestora, parDtAnoEmisao, parNrEmpenho)
            Select Case parCampoGerador
                ' For this licitação type, the LicitacaoConsórcioLei116 field is always "Sim",
                ' without reading the tuple.
                Case CodigoCampoFormatacaoFormulario.LicitacaoConsórcioLei116
                    locDsConstante = "Sim"
                Case CodigoCampoFormatacaoFormulario.LicitacaoOrgaoProcessoCarona
                    locDsConstante = dadosLicitacao.Item1
                Case CodigoCampoFormatacaoFormulario.LicitacaoNrProcessoCarona
                    locDsConstante = dadosLicitacao.Item2
                Case CodigoCampoFormatacaoFormulario.LicitacaoTipoProcesso
                    locDsConstante = dadosLicitacao.Item3
            End Select
        End If

        Return True

    End Function

    ''' <summary>
    ''' Fills credit-side document and account fields from the current movement. Generator codes not
    ''' listed leave the outputs unchanged.
    ''' </summary>
    Private Function MontaDadosCredito(ByVal paridFormulario As Integer, ByVal parMovimentoRestos As Boolean) As Boolean
        Select Case snpConfiguracaoFormulario("cdCampoGerador").Value

                        Case CodigoCampoFormatacaoFormulario.NumeroDocumentoCredito
                            locvlCampo = snpMovimento("nrDocumentoPagto").Value
                        Case CodigoCampoFormatacaoFormulario.ContaContabilCredito
                            ' ContaContabilCredito and its description are resolved through
                            ' ObterContaContabilDebito, while the *Passivo codes use
                            ' ObterContaContabilCredito.
                            locvlCampo = ObterContaContabilDebito(paridFormulario)
                        Case CodigoCampoFormatacaoFormulario.DescricaoContaContabilCredito
                            ' The description is looked up for accounts linked to the movement's
                            ' management unit or to cdUGVinculada 9999, within the unit given by
                            ' Val(glbCdUgCriacao).
                            locDsConstante = supValorSQL("Select dsContaContabil From ContaContabil Where cdContaContabil = " & ObterContaContabilDebito(paridFormulario) _
                                                         & " AND (cdUGVinculada = " & snpMovimento("cdUnidadeGestora").Value & " OR cdUGVinculada = 9999)" _
                                                         & " AND cdUnidadeGestora = " & Val(modConstantesGerais.glbCdUgCriacao) _
                                                         , 512, glbDataBaseCPODBC, "dsContaContabil", "")
                        Case CodigoCampoFormatacaoFormulario.ContaContabilCreditoPassivo
                            locvlCampo = ObterContaContabilCredito(paridFormulario, parMovimentoRestos)
                        Case CodigoCampoFormatacaoFormulario.DescricaoContaContabilCreditoPassivo
                            locDsConstante = supValorSQL("Select dsContaContabil From ContaContabil Where cdContaContabil = " & ObterContaContabilCredito(paridFormulario, parMovimentoRestos) _
                                                         & " AND (cdUGVinculada = " & snpMovimento("cdUnidadeGestora").Value & " OR cdUGVinculada = 9999)" _
                                                         & " AND cdUnidadeGestora = " & Val(modConstantesGerais.glbCdUgCriacao) _
                                                         , 512, glbDataBaseCPODBC, "dsContaContabil", "")


        End Select

        Return True

    End Function

    ''' <summary>
    ''' Fills the transfer payment order account number, or its description, from the current
    ''' movement's cdContaContabil.
    ''' </summary>
    Private Function MontaDadosContaOPTransferencia() As Boolean

        Dim radOP As VBLibrary.DAORecordset

        If snpConfiguracaoFormulario("cdCampoGerador").Value = CodigoCampoFormatacaoFormulario.ContaContabilOrdemPagamentoTransferencia Then

            locvlCampo = snpMovimento("cdContaContabil").Value

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = CodigoCampoFormatacaoFormulario.DescricaoContaContabilOrdemPagamentoTransferencia Then

            ' If the query cannot be opened, the transaction is rolled back, the mouse pointer is
            ' reset and snpConfiguracaoFormulario is closed before False is returned. After that
            ' the caller's configuration recordset can no longer be read.
            If Not supCreateRecordset("Select * From ContaContabil " _
                                      & "Where cdContaContabil = " & snpMovimento("cdContaContabil").Value _
                                      & " AND (cdUGVinculada = " & snpMovimento("cdUnidadeGestora").Value & " OR cdUGVinculada = 9999)" _
                                      & " AND cdUnidadeGestora = " & Val(modConstantesGerais.glbCdUgCriacao), 0, glbDatabaseCP, glbDataBaseCPODBC, sqlOpen, glbPlataforma, radOP) Then
                sugRollback()
                VisualBasic6_Support.Screen6.MousePointer = vbNormal
                snpConfiguracaoFormulario.Close()
                Return False
            End If

            ' If no account row matches, locDsConstante keeps its previous value.
            If Not radOP.EOF Then
                locDsConstante = radOP("dsContaContabil").Value
            End If
            ' The recordset is closed on the success path once the description has been read.
            radOP.Close()

        End If

        Return True

    End Function
End Module
