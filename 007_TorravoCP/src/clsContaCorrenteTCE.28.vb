' Fills in and validates the extra fields of MSC current-account movements held in a container,
' and supplies the SQL loading and fonte/destinação dictionaries that support that work.
' ObterMovimentoTCEdeImplantacaoDeSaldos first deletes rows of types 460 to 463 that were
' generated earlier, then loads the movements. subDetalhaImplantacaoCC_MSC_PeloMovimentoTCE walks
' those records one by one: it resolves the current-account id, the value type and the empenho
' data, then fills each common element in the fixed order of CriarListaDeElementosComuns. Problems
' are written onto the record (idStatus 5 and dsStatus) and also, once per distinct message or
' account, into the critique container, whose fields must be created first. The two dictionary
' builders chain together: the first keys FonteDestinacao by zero-padded fonte and aplicacao
' codes, and the second maps each accounting account onto that key.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Partial Public Class clsContaCorrenteTCE

    ' '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Detalhar movimento TCE
    Function subDetalhaImplantacaoCC_MSC_PeloMovimentoTCE(ByRef parDetRealizado As Integer,
                                                          ByVal parCritica As SULibrary.clsContainer,
                                                          ByVal parMovimentoCC As SULibrary.clsContainer) As SULibrary.clsContainer
        ' Walks every record of parMovimentoCC and overwrites its fields in place. parDetRealizado
        ' is ByRef, so the caller's counter grows by the number of records whose idStatus ends at
        ' 0; it is never reset here, so the caller sets its starting value.
        ' subCriaCamposContainerCritica runs first so that the critique container has the fields
        ' written by SubRegistraMensagemErro and FunCalcularFonteDestinacaoEncerramento.
        subCriaCamposContainerCritica(parCritica)

        ' An exception outside the inner handlers ends the walk. Once the handler returns, the
        ' temporary fields are still deleted after this block.
        Try
            ' The cursor is rewound so every record is visited even if the caller left it
            ' elsewhere. On an empty container EOF is true at once and nothing is counted.
            Call parMovimentoCC.MoveFirst()
            If parMovimentoCC.EOF = False Then
                Do While parMovimentoCC.EOF = False
                    ' Errors while preparing the record's header fields go to the exception
                    ' handler. When it returns, the record still passes through the common-element
                    ' loop with whatever fields were already set.
                    Try
                        'Obtem ID da conta corrente TCE
                        parMovimentoCC.FieldByName("cdContaCorrenteTCe").AsInteger = CacheCadastrosMSC.ObterContaCorrenteMSC(
                                parMovimentoCC.FieldByName("cdContaContabil").AsInteger,
                                parMovimentoCC.FieldByName("dtMovimento").AsDate)

                        ' The value type follows the movement type: 460, 462 and 464 give "D", and
                        ' 461, 463 and 465 give "C". Any other type leaves idTipoValor as loaded.
                        If parMovimentoCC.FieldByName(" cdtipomovimento  ".Trim()).AsInteger = 460 Or
                                   parMovimentoCC.FieldByName(" cdtipomovimento  ".Trim()).AsInteger = 462 Or
                                   parMovimentoCC.FieldByName(" cdtipomovimento  ".Trim()).AsInteger = 464 Then
                            parMovimentoCC.FieldByName(" idTipoValor  ".Trim()).AsString = "D"
                        ElseIf parMovimentoCC.FieldByName(" cdtipomovimento  ".Trim()).AsInteger = 461 Or
                               parMovimentoCC.FieldByName(" cdtipomovimento  ".Trim()).AsInteger = 463 Or
                               parMovimentoCC.FieldByName(" cdtipomovimento  ".Trim()).AsInteger = 465 Then
                            parMovimentoCC.FieldByName(" idTipoValor  ".Trim()).AsString = "C"
                        End If
                        'Insubstancia patrimonial (RESTOS A PAGAR DEVE RECEBER AS INFORMAÇÕES PEGA NO SALDO CONTABE
                        If parMovimentoCC.FieldByName("  dtAnoEmissaoCCTCE      ".Trim()).AsInteger <> 0 Then
                            ' When the query supplied a non-zero year in dtAnoEmissaoCCTCE, that
                            ' year and nrEmpenhoCCTCE replace the record's own empenho key. The
                            ' empenho lookup below then uses the current-account values.
                            parMovimentoCC.FieldByName("  dtAnoEmissao      ".Trim()).AsInteger = parMovimentoCC.FieldByName("  dtAnoEmissaoCCTCE      ".Trim()).AsInteger
                            parMovimentoCC.FieldByName("  nrEmpenho         ".Trim()).AsString = parMovimentoCC.FieldByName("  nrEmpenhoCCTCE         ".Trim()).AsString
                        End If
                        'Importando os dados de Despesa através do empenho
                        If parMovimentoCC.FieldByName("dtAnoEmissao").AsInteger <> 0 AndAlso
                        parMovimentoCC.FieldByName("nrEmpenho").AsString <> "000000" Then

                            'ESTA COMPARAÇÃO HÁ NECESSIDADE PARA EVITAR CONSULTAS DESNECESSÁRIA 
                            If parMovimentoCC.FieldByName("idNaturezaDespesa").AsInteger = 0 OrElse
                                parMovimentoCC.FieldByName("cdFuncao").AsInteger = 0 OrElse
                                parMovimentoCC.FieldByName("cdSubFuncao").AsInteger = 0 OrElse
                                parMovimentoCC.FieldByName("cdFonteRecurso").AsInteger = 0 Then

                                ' The lookup runs only when the empenho key is present (year not
                                ' 0, number not "000000") and at least one of the four
                                ' classification fields is 0. A record with all four filled keeps
                                ' them untouched.
                                Dim empenho As EmpenhoDTO = CacheCadastros.ObterEmpenhoSimplificado(
                                        parMovimentoCC.FieldByName("cdUnidadeGestora").AsInteger,
                                        parMovimentoCC.FieldByName("dtAnoEmissao").AsInteger,
                                        parMovimentoCC.FieldByName("nrEmpenho").AsString)

                                ' A missing empenho leaves all four classification fields as they
                                ' were.
                                If empenho IsNot Nothing Then
                                    'Retorna despesas 
                                    If empenho.dtAnoEmissao < glbExercicio Then
                                        ' An empenho issued before glbExercicio takes its
                                        ' classification from the Restos fields; one from the
                                        ' current exercise or later takes it from its Despesa. For
                                        ' example, with glbExercicio 2021 an empenho of 2019 uses
                                        ' idNaturezaDespesaRestos, cdFuncaoRestos and
                                        ' cdProgramaRestos. All three fields are overwritten even
                                        ' when only one of the four was 0, and in both branches
                                        ' cdSubFuncao receives a programa value.
                                        parMovimentoCC.FieldByName("idNaturezaDespesa").AsInteger = empenho.idNaturezaDespesaRestos
                                        parMovimentoCC.FieldByName("cdFuncao").AsInteger = empenho.cdFuncaoRestos
                                        parMovimentoCC.FieldByName("cdSubFuncao").AsInteger = empenho.cdProgramaRestos
                                    Else
                                        parMovimentoCC.FieldByName("idNaturezaDespesa").AsInteger = empenho.Despesa.NaturezaDespesa.idNatureza
                                        parMovimentoCC.FieldByName("cdFuncao").AsInteger = empenho.Despesa.cdFuncao
                                        parMovimentoCC.FieldByName("cdSubFuncao").AsInteger = empenho.Despesa.cdPrograma
                                    End If

                                    'Importando Fonte de recurso do Empenho
                                    If parMovimentoCC.FieldByName("cdFonteRecurso").AsInteger = 0 Then
                                        ' Fonte and aplicacao are copied only when the record had
                                        ' no fonte, so an existing cdFonteRecurso keeps its own
                                        ' cdAplicacao.
                                        parMovimentoCC.FieldByName("cdFonteRecurso").AsInteger = empenho.cdFonteRecurso
                                        parMovimentoCC.FieldByName("cdAplicacao").AsInteger = empenho.cdAplicacao
                                    End If
                                End If
                            End If
                        End If
                        'FAZER ASSIM POIS O CAMPO ANO DE '31/12/' PODE RETORNAR '31/12 nulo' 
                        If parMovimentoCC.FieldByName("cdContaCorrenteTCe").AsInteger = 109 Then
                            ' For current account 109 the inscription date is built as 31 December
                            ' of the emission year, e.g. year 2020 gives "31/12/2020", which is
                            ' converted to a date on assignment. CD_DESPESA_MDE_ASPS is then
                            ' looked up with the same UG, year and empenho number.
                            parMovimentoCC.FieldByName("dtInscricao").AsDate = "31/12/" & parMovimentoCC.FieldByName("dtAnoEmissao").AsInteger
                            parMovimentoCC.FieldByName("CD_DESPESA_MDE_ASPS").AsInteger = ObterValorDespesasMDE_ASPS(parMovimentoCC.FieldByName("cdUnidadeGestora").AsInteger,
                                                                                                                    parMovimentoCC.FieldByName("dtAnoEmissao").AsInteger,
                                                                                                                    parMovimentoCC.FieldByName("nrEmpenho").AsString,
                                                                                                                    0,
                                                                                                                    0)
                        End If

                    Catch ex As Exception
                        TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
                    End Try

                    'Loop dos elementos comuns
                    For Each xELementoComum As String In CriarListaDeElementosComuns()
                        ' Each common element is filled in the order of
                        ' CriarListaDeElementosComuns. Exit For on a failure stops the remaining
                        ' elements for this record, while Continue For after a handled exception
                        ' moves on to the next element. ID_COMPLEMENTO_FONTE comes last because it
                        ' reads ID_NATUREZA_DESPESA and ID_FONTEDESTINACAO, which are set earlier
                        ' in the same pass.
                        Select Case xELementoComum
                            'Natureza receita
                            Case "ID_NATUREZA_RECEITA"
                                Try
                                    ' Revenue nature applies only to current account 106.
                                    ' idNaturezaReceita is preferred, and
                                    ' idNaturezaReceitaOriginal is used when it is 0.
                                    If parMovimentoCC.FieldByName("cdContaCorrenteTCe").AsInteger = 106 Then

                                        Dim idNaturezaReceita As Integer = parMovimentoCC.FieldByName("idNaturezaReceita").AsInteger
                                        If idNaturezaReceita = 0 Then
                                            idNaturezaReceita = parMovimentoCC.FieldByName("idNaturezaReceitaOriginal").AsInteger
                                        End If

                                        If idNaturezaReceita > 0 Then
                                            ' The MSC id depends on the movement date and the
                                            ' revenue nature. A result of 0 means no relationship
                                            ' exists and is turned into a critique.
                                            parMovimentoCC.FieldByName(xELementoComum).AsInteger = CacheCadastrosMSC.ObterIDNaturezaReceitaMSC(parMovimentoCC.FieldByName("dtMovimento").AsDate,
                                                                                                                                            idNaturezaReceita)

                                            ' SubRegistraMensagemErro marks the record with
                                            ' idStatus 5 and the message. It adds a type-4
                                            ' critique row only if no row already holds the same
                                            ' text, so movements that share a nature produce a
                                            ' single row.
                                            If parMovimentoCC.FieldByName(xELementoComum).AsInteger = 0 Then
                                                'Registra crítica para o movimento
                                                SubRegistraMensagemErro(String.Format("Natureza da Receita '{0}' sem relacionamento (Verificar Relacionamento da Natureza MSC). ",
                                                                                       fugRetornacdNaturezaReceita(parMovimentoCC.FieldByName("idNaturezaReceita").AsInteger)),
                                                                        parCritica, parMovimentoCC)

                                                ' Exit For here leaves ID_NATUREZA_DESPESA and the
                                                ' later elements unfilled for this record. idStatus
                                                ' stays 5, so the record is not counted.
                                                Exit For
                                            End If
                                        Else
                                            ' A record with no revenue nature at all gets a
                                            ' message naming its nrsequencia, so each such record
                                            ' produces its own critique row.
                                            SubRegistraMensagemErro(String.Format("Natureza da Receita não encontrada para o lançamento {0}.",
                                                                                   parMovimentoCC.FieldByName("nrsequencia").AsInteger),
                                                                    parCritica, parMovimentoCC)
                                            Exit For
                                        End If
                                    End If
                                Catch ex As Exception
                                    ' When the handler returns, Continue For moves to the next
                                    ' element, so an exception here does not by itself mark the
                                    ' record as failed.
                                    TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
                                    Continue For
                                End Try

                                'Natureza despesa
                            Case "ID_NATUREZA_DESPESA".Trim()
                                Try 'Natureza da despesa
                                    ' Expense nature applies to current accounts 107 and 109.
                                    ' idNaturezaDespesaRestosAnterior takes priority over
                                    ' idNaturezaDespesa whenever it is not 0.
                                    If parMovimentoCC.FieldByName("cdContaCorrenteTCe").AsInteger = 107 OrElse parMovimentoCC.FieldByName("cdContaCorrenteTCe").AsInteger = 109 Then
                                        'Retorna a despesa do empenho
                                        Dim idNaturezaDespesa As Integer = parMovimentoCC.FieldByName("idNaturezaDespesaRestosAnterior").AsInteger
                                        If idNaturezaDespesa = 0 Then idNaturezaDespesa = parMovimentoCC.FieldByName("idNaturezaDespesa").AsInteger

                                        If idNaturezaDespesa > 0 Then
                                            'Identifica ID da despesa do TCE
                                            Dim IdNaturezadespesaCorrigida As Integer = CacheCadastrosMSC.ObterIDNaturezaDespesaMSC(idNaturezaDespesa)

                                            If IdNaturezadespesaCorrigida > 0 Then
                                                ' On success the status is cleared, including any
                                                ' status the record arrived with, so the record can
                                                ' still be counted.
                                                parMovimentoCC.FieldByName(xELementoComum).AsInteger = IdNaturezadespesaCorrigida

                                                parMovimentoCC.FieldByName("idStatus").AsInteger = 0
                                                parMovimentoCC.FieldByName("dsStatus").AsString = ""
                                            Else
                                                'Registra crítica para o movimento
                                                SubRegistraMensagemErro(String.Format("Natureza da Despesa '{0}' sem relacionamento (Verificar Relacionamento da Natureza e Relacionamento de Restos a Pagar). ",
                                                                                       fugRetornacdNaturezaDespesa(idNaturezaDespesa)),
                                                                        parCritica, parMovimentoCC)

                                                ' Exit For skips fonte/destinação, poder/órgão,
                                                ' dívida and complemento for this record, leaving
                                                ' those fields as loaded.
                                                Exit For
                                            End If
                                        Else
                                            SubRegistraMensagemErro(String.Format("Natureza da Despesa não encontrada para o lançamento {0}.",
                                                                                   parMovimentoCC.FieldByName("nrsequencia").AsInteger),
                                                                    parCritica, parMovimentoCC)
                                            Exit For
                                        End If
                                    End If
                                Catch ex As Exception
                                    TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
                                    Continue For
                                End Try

                                'Fonte destinação
                            Case "ID_FONTEDESTINACAO".Trim()
                                ' Fonte/destinação is computed only for current accounts 104 to
                                ' 109. Other accounts leave the field untouched.
                                Try
                                    'Obtem ID da fonte destinação
                                    If parMovimentoCC.FieldByName("cdContaCorrenteTCe").AsInteger = 104 OrElse
                                           parMovimentoCC.FieldByName("cdContaCorrenteTCe").AsInteger = 105 OrElse
                                           parMovimentoCC.FieldByName("cdContaCorrenteTCe").AsInteger = 106 OrElse
                                           parMovimentoCC.FieldByName("cdContaCorrenteTCe").AsInteger = 107 OrElse
                                           parMovimentoCC.FieldByName("cdContaCorrenteTCe").AsInteger = 108 OrElse
                                           parMovimentoCC.FieldByName("cdContaCorrenteTCe").AsInteger = 109 Then

                                        ' The helper returns an id, 0 or -1. Only a negative
                                        ' result is written back as 0 and stops the loop. Zero and
                                        ' positive results go to the Else branch and clear
                                        ' idStatus and dsStatus; this includes the 0 returned
                                        ' after the helper has itself set idStatus 5.
                                        parMovimentoCC.FieldByName(xELementoComum).AsInteger = FunCalcularFonteDestinacaoEncerramento(parMovimentoCC, xELementoComum, parCritica)
                                        If parMovimentoCC.FieldByName(xELementoComum).AsInteger < 0 Then
                                            parMovimentoCC.FieldByName(xELementoComum).AsInteger = 0
                                            Exit For
                                        Else
                                            parMovimentoCC.FieldByName("idStatus").AsInteger = 0
                                            parMovimentoCC.FieldByName("dsStatus").AsString = ""
                                        End If
                                    End If

                                Catch ex As Exception
                                    TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
                                    Continue For
                                End Try

                                'Poder ORGÃO
                            Case "PODER_ORGAO          ".Trim()
                                ' Poder/órgão is resolved for every record from its unidade
                                ' gestora, whatever its current account.
                                Try
                                    'Obtem o poder órgão de acordo com ID da unidade gestora
                                    Dim idPoderOrgao As Short = CacheCadastrosMSC.ObterPoderOrgao(parMovimentoCC.FieldByName("cdunidadegestora").AsInteger)

                                    ' idPoderOrgao is a Short; any value above 0 counts as found
                                    ' and is stored in an integer field.
                                    If idPoderOrgao > 0 Then
                                        parMovimentoCC.FieldByName(xELementoComum).AsInteger = idPoderOrgao
                                        parMovimentoCC.FieldByName("idStatus").AsInteger = 0
                                        parMovimentoCC.FieldByName("dsStatus").AsString = ""
                                    Else
                                        'Registra crítica para o movimento
                                        'não será apresentado a critica ao usuário final , para cria-la deverá ser criado uma variavel que 
                                        'passada por referência.
                                        parMovimentoCC.FieldByName("idStatus").AsInteger = 5
                                        ' The status text names the UG, so UG 65 yields a message
                                        ' ending in "para a UG 65". Exit For then leaves dívida
                                        ' and complemento unfilled.
                                        parMovimentoCC.FieldByName("dsStatus").AsString = String.Format("Não foi possivel determinar o elemento comum PODER_ORGAO" & _
                                                                                                       " para a UG {0}", parMovimentoCC.FieldByName("cdunidadegestora").AsInteger)
                                        Exit For
                                    End If
                                Catch ex As Exception
                                    TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
                                    Continue For
                                End Try

                            Case "DIVIDA_CONSOLIDADA   ".Trim()

                                Try
                                    ' For current accounts 103 and 108, DIVIDA_CONSOLIDADA is set
                                    ' to "N" and the status is cleared. Other accounts keep the
                                    ' loaded value.
                                    If parMovimentoCC.FieldByName("cdContaCorrenteTCe".Trim()).AsInteger = 103 OrElse parMovimentoCC.FieldByName("cdContaCorrenteTCe".Trim()).AsInteger = 108 Then
                                        parMovimentoCC.FieldByName(xELementoComum).AsString = "N"

                                        parMovimentoCC.FieldByName("idStatus").AsInteger = 0
                                        parMovimentoCC.FieldByName("dsStatus").AsString = ""
                                    End If
                                Catch ex As Exception
                                    TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
                                    Continue For
                                End Try

                            Case "ID_COMPLEMENTO_FONTE"

                                Try
                                    ' The complemento de fonte is computed for current accounts
                                    ' 106, 107 and 109 from the UG, natureza, aplicacao and the
                                    ' two MSC ids set earlier in this loop. This case has no
                                    ' Continue For, but as the last element it ends the loop
                                    ' either way.
                                    If parMovimentoCC.FieldByName("cdContaCorrenteTCe").AsInteger = 106 OrElse parMovimentoCC.FieldByName("cdContaCorrenteTCe").AsInteger = 107 OrElse parMovimentoCC.FieldByName("cdContaCorrenteTCe").AsInteger = 109 Then
                                        parMovimentoCC.FieldByName(xELementoComum).AsString = funCalculaComplementoFonte(glfCC_MSC,
                                                                FunObterValorContainer(parMovimentoCC, "cdUnidadeGestora"),
                                                                0,
                                                                FunObterValorContainer(parMovimentoCC, "idNaturezaDespesa"),
                                                                FunObterValorContainer(parMovimentoCC, "cdAplicacao"),
                                                                Nothing,
                                                                False,
                                                                FunObterValorContainer(parMovimentoCC, "ID_NATUREZA_DESPESA"),
                                                                FunObterValorContainer(parMovimentoCC, "ID_FONTEDESTINACAO"))
                                    End If
                                Catch ex As Exception
                                    TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
                                End Try

                        End Select
                    Next


                    ' A record counts as detailed only when its final idStatus is 0. Records left
                    ' with a critique keep idStatus 5 and are not counted.
                    If parMovimentoCC.FieldByName("idStatus").AsInteger = 0 Then
                        parDetRealizado += 1
                    End If
                    'Próximo registro de movimento
                    parMovimentoCC.MoveNext()
                Loop

            End If

        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
        End Try

        'Deleta campos temporários
        parMovimentoCC.DeleteField("idSuperavitFinanceiroDoSaldoContabil")
        ' The CCTCE copies and the superávit helper fields are dropped after the walk, so the
        ' returned container carries only the regular columns. This also happens after an
        ' exception is handled above.
        parMovimentoCC.DeleteField("nrEmpenhoCCTCE")
        parMovimentoCC.DeleteField("dtAnoEmissaoCCTCE")
        parMovimentoCC.DeleteField("idSuperavitFinanceiroCCTCE")
    End Function

    ''' <summary>
    ''' Registra mensagem de erro.
    ''' </summary>
    ''' <param name="parMensagem">Mensagem do erro.</param>
    ''' <param name="parCritica">Variável que guarda as mensagens.</param>
    ''' <param name="parMovimentoCC">Variável que tem os dados do que estamos importando.</param>
    Private Sub SubRegistraMensagemErro(ByVal parMensagem As String, ByVal parCritica As SULibrary.clsContainer, ByVal parMovimentoCC As SULibrary.clsContainer)
        'Apresenta erro
        parMovimentoCC.FieldByName("idStatus").AsInteger = 5
        'Apresenta erro
        parMovimentoCC.FieldByName("dsStatus").AsString = parMensagem
        'Verifica se Mensagem já consta nas críticas
        If parCritica.Locate("Msg", parMensagem) = False Then
            'Insere mensagem
            parCritica.Insert()
            'Define Tipo de erro
            parCritica.FieldByName("Tipo").AsInteger = 4
            'Insere mensagem da crítica
            parCritica.FieldByName("Msg").AsString = parMensagem
        End If
    End Sub


    ''' <summary>
    ''' Resolves the fonte/destinação id for one record through up to three lookups. The first uses
    ''' the record's own fonte and aplicacao. The second uses those of its accounting account. The
    ''' third applies only when glbidUtilizaAplicacao is 2 and element 21 is missing from the
    ''' account's element list, and pairs the record's fonte with the aplicacao id for code 0. The
    ''' result is the id when found; 0 when the element is not required or the account belongs to
    ''' the fonte group; a default id in the MG 2019 case; or -1 after a type-3 critique is
    ''' registered.
    ''' </summary>
    Private Function FunCalcularFonteDestinacaoEncerramento(ByVal parMovimentoCC As SULibrary.clsContainer,
                                                           ByVal parElemento As String,
                                                           ByRef parCritica As SULibrary.clsContainer) As Integer

        ' The field is zeroed before the check so that funIdCampoNaoInformado sees it empty, and
        ' so that an early return leaves 0 in the record.
        parMovimentoCC.FieldByName(parElemento).AsInteger = 0

        ' funIdCampoNaoInformado decides, for element code 133, this current account and the
        ' superávit flag, whether the element must be filled. When it returns False, 0 is returned
        ' without any critique.
        If Not funIdCampoNaoInformado(CType(133, enumElementoComum),
                                  parMovimentoCC.FieldByName(parElemento),
                                  parMovimentoCC.FieldByName("cdContaCorrenteTCe").AsInteger,
                                  parMovimentoCC.FieldByName("idSuperavitFinanceiro").AsString,
                                  0) Then
            Return 0
        End If

        Dim cdFonteDestinacao As Integer
        cdFonteDestinacao = CacheCadastrosMSC.ObterFonteDestinacaoRecursos(parMovimentoCC.FieldByName("dtMovimento").AsDate,
                                                                           parMovimentoCC.FieldByName("cdFonteRecurso").AsInteger,
                                                                           parMovimentoCC.FieldByName("cdAplicacao").AsInteger)

        ' The second attempt reads the accounting account valid for the record's UG and date. If
        ' that lookup fails, cdFonteDestinacao stays 0 and errMsg is not used.
        If cdFonteDestinacao = 0 Then
            Dim errMsg As String = Nothing
            Dim contaContabil As ContaContabilDTO = Nothing

            If CacheCadastros.ObterContaContabil(parMovimentoCC.FieldByName("cdContaContabil").AsInteger,
                                                 parMovimentoCC.FieldByName("cdUnidadeGestora").AsInteger,
                                                 parMovimentoCC.FieldByName("dtMovimento").AsDate,
                                                 contaContabil, errMsg) Then

                'Obtem o id da fonte destinação a partis das informações da conta contabil 
                cdFonteDestinacao = CacheCadastrosMSC.ObterFonteDestinacaoRecursos(parMovimentoCC.FieldByName("dtMovimento").AsDate,
                                                                                   contaContabil.cdFonteRecurso, contaContabil.CodigoAplicacao.cdAplicacao)
            End If
        End If

        ' The third attempt runs only in aplicacao mode 2, and only when element 21 is not among
        ' the account's elements. In that case the aplicacao is replaced by the id of code 0 in
        ' glbExercicio.
        If cdFonteDestinacao = 0 AndAlso glbidUtilizaAplicacao = CType(2, enuidAplicacao) Then

            Dim listaElementos As List(Of ElementoComum) = CacheCadastros.ObterListaElementoContaCorrenteTCE(CacheCadastros.ObterContaCorrenteTCE(parMovimentoCC.FieldByName("cdContaContabil").AsInteger,
                                                                                                                                                 parMovimentoCC.FieldByName("dtMovimento").AsDate))

            If (From x In listaElementos Select x.idElementoComum).ToList.Contains(21) = False Then
                cdFonteDestinacao = CacheCadastrosMSC.ObterFonteDestinacaoRecursos(parMovimentoCC.FieldByName("dtMovimento").AsDate,
                                                                                   parMovimentoCC.FieldByName("cdFonteRecurso").AsInteger,
                                                                                   CacheCadastros.ObterIDCodigoAplicacaoAPartirCodigoAplicacao(0, glbExercicio))
            End If

        End If

        ' There are three outcomes when nothing matched. Accounts in the fonte recurso group get
        ' one type-8 critique per account, with an empty dsStatus, and return 0. The MG 2019 rule
        ' gives movement types 460 and 461 a default id. Every other case gets a type-3 critique
        ' and returns -1.
        If cdFonteDestinacao = 0 Then
            If CacheCadastrosMSC.ContaPertenceGrupoFonteRecurso(parMovimentoCC.FieldByName("cdContaContabil").AsInteger) Then
                'Registra crítica para o movimento
                parMovimentoCC.FieldByName("idStatus").AsInteger = 5
                'Apresenta erro
                parMovimentoCC.FieldByName("dsStatus").AsString = ""
                'Verifica se Mensagem já consta nas críticas
                If parCritica.LocateWhere("cdContaContabil=" & parMovimentoCC.FieldByName("cdContaContabil").AsInteger, True) = False Then
                    'Insere mensagem
                    parCritica.Insert()
                    'Define Tipo de erro
                    parCritica.FieldByName("Tipo").AsInteger = 8
                    'Insere mensagem da crítica
                    parCritica.FieldByName("Msg").AsString = parMovimentoCC.FieldByName("cdContaContabil").AsInteger
                    ' The account code is stored both as the message and in cdContaContabil, which
                    ' is the field LocateWhere searches. A second movement on the same account
                    ' therefore adds no new row.
                    parCritica.FieldByName("cdContaContabil").AsString = parMovimentoCC.FieldByName("cdContaContabil").AsInteger
                End If
                Return 0
            ElseIf glbUFPrefeitura = "MG" AndAlso glbExercicio = 2019 AndAlso InInt(parMovimentoCC.FieldByName("cdTipoMovimento").AsInteger, "460,461") Then
                ' The default is taken for 1 January of glbExercicio without any critique, so the
                ' record can still be counted as detailed.
                Return fugObter_IDFONTEDESTINACAO_PADRAO(New DateTime(glbExercicio, 1, 1))
            Else
                Dim errMsg As String

                'Registra crítica para o movimento
                parMovimentoCC.FieldByName("idStatus").AsInteger = 5
                'Apresenta erro
                parMovimentoCC.FieldByName("dsStatus").AsString = ""

                'Monta mensagem
                If glbidUtilizaAplicacao <> CType(0, enuidAplicacao) Then
                    ' The message names the fonte padded to six digits, plus the formatted
                    ' aplicacao when aplicacao is in use. Without aplicacao, fonte 12 gives "Fonte
                    ' de Recursos 000012 sem relacionamento na MSC...". Locate on Msg keeps one
                    ' row per distinct text.
                    errMsg = "Fonte de Recursos/Código de Aplicacao " & parMovimentoCC.FieldByName("cdFonteRecurso").AsInteger.ToString("000000") & "/" &
                        CacheCadastros.ObterCodigoAplicacaoFormatadoAPartirID(parMovimentoCC.FieldByName("cdAplicacao").AsInteger)
                Else
                    errMsg = String.Format("Fonte de Recursos {0}", parMovimentoCC.FieldByName("cdFonteRecurso").AsInteger.ToString("000000"))
                End If
                errMsg += " sem relacionamento na MSC. Verifique os relacionamentos de Fonte/Destinação da Matriz de Saldos Contabeis."

                'Verifica se Mensagem já consta nas críticas
                If parCritica.Locate("Msg", errMsg) = False Then
                    'Insere mensagem
                    parCritica.Insert()
                    'Define Tipo de erro
                    parCritica.FieldByName("Tipo").AsInteger = 3
                    'Insere mensagem da crítica
                    parCritica.FieldByName("Msg").AsString = errMsg
                End If

                ' A result of -1 tells the caller to write 0 into the field and skip the remaining
                ' elements.
                Return -1
            End If
        Else
            Return cdFonteDestinacao
        End If
    End Function

    ''' <summary>
    ''' Obtem movimentos de implantação de conta corrente MSC
    ''' </summary>
    ''' <param name="parInUG">string com as unidades gestoras do usuário no formato Sql ('000065'...) </param>
    Public Function ObterMovimentoTCEdeImplantacaoDeSaldos(ByVal parInUG As String, ByVal parListanrSequencia As String) As SULibrary.clsContainer

        ' Regenerates the setup movements in two steps. It first deletes existing rows of types
        ' 460 to 463 whose current account has idTipo 2, then selects the movements of types 460
        ' to 463 on accounts of idTipo 4 in the requested UGs. An empty parListanrSequencia means
        ' no sequence filter on either statement; otherwise both statements are limited to those
        ' sequences. Failures go to the exception handler, and the container, possibly empty, is
        ' returned.
        Dim strSQL As New System.Text.StringBuilder
        Dim ret As New SULibrary.clsContainer
        ' Both lists are rebuilt from parsed values before they are placed in the SQL, so
        ' malformed input raises an exception here instead of reaching the database.
        Dim listaUG As String = FunMontarListaUGSQL(parInUG)
        Dim listaSequencia As String = String.Empty

        ' parListanrSequencia must not be Nothing, because its Length is read directly.
        If parListanrSequencia.Length > 0 Then
            listaSequencia = FunMontarListaInteirosSQL(parListanrSequencia)
        End If

        'removendo toda "implantação (460 à 463) SE JÁ EXISTIR"
        'para que os campos restos/modificadoras sejam alimentados corrrações
        '1:Remoção sql
        strSQL.Clear()
        strSQL.AppendLine("      DELETE movtoCC                                                                       ")
        strSQL.AppendLine("      FROM MovimentoCC_TCE movtoCC                                                         ")

        ' The database name is glbPrefixoPPA followed by "ppa". The join limits the deletion to
        ' current accounts of idTipo 2.
        strSQL.AppendLine(String.Format("      INNER JOIN {0}ppa.dbo.PPACC_TCE cc                                       ", glbPrefixoPPA))
        strSQL.AppendLine("              On (movtoCC.cdContaCorrenteTCE = cc.cdContaCorrenteTCE)                      ")

        strSQL.AppendLine("      WHERE movtoCC.cdTipoMovimento between 460 And 463                                    ")
        strSQL.AppendLine(String.Format("        And cc.idTipo = {0}                           ", Convert.ToInt16(2)))

        If parListanrSequencia.Length > 0 Then
            strSQL.AppendLine(String.Format("        And movtoCC.nrSequencia in ({0})", listaSequencia))
        End If

        If SULibrary.modSUSQL.supExecutaSQL(strSQL.ToString, 0, glbDatabaseMvtoODBC) = False Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível excluir os detalhamentos do conta corrente.")
        End If

        '2:Seleção dos movimentos
        strSQL.Clear()
        ' ObterSQLMovimentosCCBase(False) supplies the SELECT and FROM with alias m. The lines
        ' appended below add the join and WHERE and rely on that alias.
        strSQL.AppendLine(ObterSQLMovimentosCCBase(False))

        ' Accounts come from FC_ContaContabilCCR evaluated at 1 January of glbExercicio, e.g.
        ' '2021-01-01', and only those of idTipo 4 are kept.
        strSQL.AppendLine(String.Format("              JOIN {0}ppa.dbo.FC_ContaContabilCCR('{1}-01-01', 0) cc                           ", glbPrefixoPPA, glbExercicio))
        strSQL.AppendLine("                ON m.cdcontacontabil = cc.cdContaContabil                                                             ")
        strSQL.AppendLine("               and cc.idTipo = 4                                                                                      ")
        strSQL.AppendLine("                                                                                                                      ")
        strSQL.AppendLine("             WHERE 1 = 1                                                                                              ")
        strSQL.AppendLine("               AND m.cdTipoMovimento IN(460, 461, 462, 463)                                                           ")
        strSQL.AppendLine(String.Format("               AND m.cdunidadegestora IN {0}                                                                    ", listaUG))

        If parListanrSequencia.Length > 0 Then
            strSQL.AppendLine(String.Format("        And m.nrSequencia in ({0} )", listaSequencia))
        End If

        ' A failed load is reported, but ret is still returned to the caller.
        If ret.LoadFromSQL(strSQL.ToString, glbDatabaseMvtoODBC, 0, False) = False Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível selecionar os lançamentos.")
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Normalizes a comma-separated integer list: each item is trimmed, parsed as a Long with the
    ''' invariant culture and written back. For example, " 12, 007" becomes "12,7". An empty item or
    ''' any non-numeric text throws.
    ''' </summary>
    Private Shared Function FunMontarListaInteirosSQL(ByVal parLista As String) As String
        Dim itens As New List(Of String)
        For Each item As String In parLista.Split(","c)
            itens.Add(Long.Parse(item.Trim(), Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture))
        Next
        Return String.Join(",", itens)
    End Function

    ''' <summary>
    ''' Normalizes a UG list such as "('000065','000070')". Outer parentheses are removed, quoted
    ''' items are requoted with any inner single quotes doubled, and unquoted items must parse as a
    ''' Long. That input yields "('000065', '000070')", and "(65, 70)" yields "(65, 70)". Splitting
    ''' happens at every comma, and an empty list throws because its single empty item is parsed as
    ''' a number.
    ''' </summary>
    Private Shared Function FunMontarListaUGSQL(ByVal parInUG As String) As String
        Dim conteudo As String = parInUG.Trim()
        If conteudo.StartsWith("(") AndAlso conteudo.EndsWith(")") Then
            conteudo = conteudo.Substring(1, conteudo.Length - 2)
        End If

        Dim itens As New List(Of String)
        For Each item As String In conteudo.Split(","c)
            Dim valor As String = item.Trim()
            ' The length check of 2 stops a lone "'" from being treated as both an opening and a
            ' closing quote.
            If valor.Length >= 2 AndAlso valor.StartsWith("'") AndAlso valor.EndsWith("'") Then
                valor = valor.Substring(1, valor.Length - 2)
                itens.Add("'" & valor.Replace("'", "''") & "'")
            Else
                itens.Add(Long.Parse(valor, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        Return "(" & String.Join(", ", itens) & ")"
    End Function

    ''' <summary>
    ''' Obtem Dicionario de fonte destinação por Código da fonte e codigo da aplicação
    ''' </summary>
    ''' <remarks>Atende ao uso da implantação através da tela do PP e também do uso dos programas batch</remarks>
    Public Function ObterDicionarioFonteDestinacaoPorCdFonteCdAplicacao(Optional ByVal parFormularioImplantacaoSaldoCCMSC As Boolean = False) As Dictionary(Of String, FonteDestinacao)

        ' Builds a map from fonte code, plus aplicacao code when aplicacao is in use, to
        ' FonteDestinacao for glbExercicio. The form passes True to request level-1 related
        ' fontes; other callers get level 2. Keys look like "0000100" or "0000100-0000001" for
        ' fonte 100 and aplicacao 1. Dictionary.Add throws if two related fontes produce the same
        ' key.
        Dim retorno As New Dictionary(Of String, FonteDestinacao)

        Dim servicoFonteDestinacao As New FonteDestinacaoServico()
        Dim colFonteDestinacao As New Collection

        ' The service is initialized for 1 January of glbExercicio with origin 2 before any query
        ' is made.
        servicoFonteDestinacao.Inicializar(New Date(glbExercicio, 1, 1), CType(2, enuOrigemFonteDestinacao))

        If parFormularioImplantacaoSaldoCCMSC Then
            servicoFonteDestinacao.ObterFontesRelacionadas(colFonteDestinacao, CType(1, enuNivelFonte))
        Else
            servicoFonteDestinacao.ObterFontesRelacionadas(colFonteDestinacao, CType(2, enuNivelFonte))
        End If

        For Each fontereduzida As FonteDestinacaoNegocio In colFonteDestinacao

            ' Both codes are padded to seven digits so these keys match the ones built in
            ' ObterDicionarioFonteDestinacaoPorCdContaContabill.
            Dim codigoFonteAplicacao As String = String.Format("{0}", fontereduzida.FonteRecurso.cdFonte.ToString("0000000"))
            If glbidUtilizaAplicacao <> CType(0, enuidAplicacao) Then
                codigoFonteAplicacao += String.Format("-{0}", CInt(fontereduzida.DetalhamentoFonteRecurso.cdAplicacao).ToString("0000000"))
            End If

            retorno.Add(codigoFonteAplicacao, fontereduzida.FonteDestinacao)
        Next

        Return retorno

    End Function

    ''' <summary>
    ''' These are the container field names filled by the detailing loop, and their order is the
    ''' order in which that loop processes them. A new list is built on every call.
    ''' </summary>
    Private Shared Function CriarListaDeElementosComuns() As List(Of String)
        Return New List(Of String) From
        {
            "ID_NATUREZA_RECEITA  ".Trim(),
            "ID_NATUREZA_DESPESA  ".Trim(),
            "ID_FONTEDESTINACAO   ".Trim(),
            "PODER_ORGAO          ".Trim(),
            "DIVIDA_CONSOLIDADA   ".Trim(),
            "ID_COMPLEMENTO_FONTE ".Trim()
        }
    End Function

    ''' <summary>
    ''' Obtem dicionario de fonte destinação por Conta contábil 
    ''' </summary>
    ''' <param name="parDicionarioFonteDestinacaoPorCdFonteCdAplicacao">chave cd fonte + cd aplicação com ou sem hifen</param>
    Public Function ObterDicionarioFonteDestinacaoPorCdContaContabill(parDicionarioFonteDestinacaoPorCdFonteCdAplicacao As Dictionary(Of String, FonteDestinacao),
                                                                     parDicionarioDetalhamentoFonteRecursoPorIdAplicacao As Dictionary(Of Integer, CodigoAplicacaoDTO)) As Dictionary(Of Integer, FonteDestinacao)
        ' Maps every accounting account in the exercise's DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO to
        ' its FonteDestinacao, or to Nothing when it has none. The key is built like the one in
        ' ObterDicionarioFonteDestinacaoPorCdFonteCdAplicacao, converting the account's aplicacao
        ' id to its code through the second dictionary. An account listed twice makes
        ' Dictionary.Add throw.
        Dim retorno As New Dictionary(Of Integer, FonteDestinacao)
        Dim vlSQL As String
        Dim clsConta As SULibrary.clsContainer
        Dim codigoFonteAplicacao As String
        Dim idAplicacao As Integer
        Dim detalhamentoFonteRecurso As CodigoAplicacaoDTO

        ' Both flags are read once, before the loop. They decide whether a zero fonte or a zero
        ' aplicacao is a real code or means that no value is set.
        Dim sistemaUtilizaFonteRecursoZero As Boolean = fugExisteFonteRecursoZero()
        Dim sistemaUtilizaDetalhamentoFonteRecursoZero As Boolean = fugExisteDetalhamentoFonteZero()

        Dim sql As New Text.StringBuilder
        sql.AppendLine("                                                                                               ")
        sql.AppendLine("                                                                                               ")
        sql.AppendLine("   select cdContaContabil                                                                      ")
        sql.AppendLine("        , cdFonteRecurso                                                                       ")
        sql.AppendLine("        , cdAplicacao                                                                          ")
        sql.AppendLine("     from                                                                                      ")
        ' The database name is glbPrefixoSql followed by "cpe" and the exercise year.
        sql.AppendLine(String.Format("          {0}cpe{1}.dbo.DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO  ", glbPrefixoSql, glbExercicio.ToString))
        sql.AppendLine("                                                                                               ")
        sql.AppendLine("                                                                                               ")

        vlSQL = sql.ToString
        clsConta = New SULibrary.clsContainer
        clsConta.LoadFromSQL(vlSQL, glbDatabaseMvtoODBC, 0, False)

        If clsConta.EOF = False Then

            Do While clsConta.EOF = False
                ' An account maps to Nothing without any lookup in two cases: its fonte is 0 and
                ' zero fonte is not in use; or aplicacao is in use, zero aplicacao detail is not
                ' in use, and its cdAplicacao is 0.
                If (sistemaUtilizaFonteRecursoZero = False AndAlso clsConta.FieldByName("cdFonteRecurso").AsInteger = 0) OrElse '=> não utiliza fonte zero e o valor é 0
                        (glbidUtilizaAplicacao <> CType(0, enuidAplicacao) AndAlso sistemaUtilizaDetalhamentoFonteRecursoZero = False AndAlso clsConta.FieldByName("cdAplicacao").AsInteger = 0) Then '=> utiliza aplicacao, não utiliza detalhamento aplicação zero e o valor é 0 
                    retorno.Add(clsConta.FieldByName("cdContaContabil").AsInteger, Nothing)
                Else

                    codigoFonteAplicacao = String.Format("{0}", clsConta.FieldByName("cdFonteRecurso").AsInteger.ToString("0000000"))
                    If glbidUtilizaAplicacao <> CType(0, enuidAplicacao) Then

                        idAplicacao = clsConta.FieldByName("cdAplicacao").AsInteger
                        ' An aplicacao id missing from the detail dictionary leaves a fresh
                        ' CodigoAplicacaoDTO, whose cdCodigoAplicacao is then formatted into the
                        ' key.
                        detalhamentoFonteRecurso = New CodigoAplicacaoDTO

                        If parDicionarioDetalhamentoFonteRecursoPorIdAplicacao.ContainsKey(idAplicacao) Then
                            detalhamentoFonteRecurso = parDicionarioDetalhamentoFonteRecursoPorIdAplicacao(idAplicacao)
                        End If

                        ' For example, fonte 100 with aplicacao code 1 gives "0000100-0000001",
                        ' matching the key format of the first dictionary.
                        codigoFonteAplicacao += String.Format("-{0}", detalhamentoFonteRecurso.cdCodigoAplicacao.ToString("0000000"))
                    End If

                    ' A key missing from the fonte dictionary still adds the account, mapped to
                    ' Nothing, so every loaded account appears in the result.
                    If parDicionarioFonteDestinacaoPorCdFonteCdAplicacao.ContainsKey(codigoFonteAplicacao) Then
                        retorno.Add(clsConta.FieldByName("cdContaContabil").AsInteger, parDicionarioFonteDestinacaoPorCdFonteCdAplicacao(codigoFonteAplicacao))
                    Else
                        retorno.Add(clsConta.FieldByName("cdContaContabil").AsInteger, Nothing)
                    End If
                End If

                clsConta.MoveNext()
            Loop
        End If

        ' The container is disposed once the loop ends. A query that returns no rows yields an
        ' empty dictionary.
        clsConta.Dispose()
        clsConta = Nothing

        Return retorno
    End Function

End Class
