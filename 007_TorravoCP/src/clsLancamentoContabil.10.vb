' Resolves ledger accounts for accounting entries. One routine maps a revenue nature and a common
' element to the account configured for the fiscal year. Another reads a subject-group filter. A
' third reads the debit or credit account of the current cDadosContasContabeis row, runs grouping,
' reference or common-element resolution by account type, and then fills the account details
' through funPesquisaContaContabil. Results travel through ByRef parameters and globals such as
' glIdNaturezaReceita, so cDados and cDadosContasContabeis must sit on the row being posted before
' these are called.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports Microsoft.Office.Interop
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao.Configuracao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio.Configuracao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao.Configuracao

Partial Public Class clsLancamentoContabil

#Region "GUERRA CRUZADA"
#End Region

#Region "CONTABILIZAÇÃO POR ELEMENTO COMUM E CENTRA DE CUSTO"


    ''' <summary>
    ''' Returns the configured ledger account id for a revenue nature and common element, or 0 when
    ''' nothing is found. A missing nature configuration fills parMensagem, while an unmapped
    ''' element or a missing account item returns 0 with no message.
    ''' </summary>
    Private Function funPesquisaContaContabilConfiguracaoNatureza(ByVal cdNatureza As String, ByVal parElementoComum As enumElementoComum, ByRef parMensagem As String, Optional idDeducaoReceita As Int16 = 0) As Integer

        Dim dtVigencia As Date

        ' The validity date is 1 January of the year in glbExercicio, so 2024 gives 01/01/2024;
        ' CDate parses the text with the current culture.
        dtVigencia = CDate("01/01/" & glbExercicio)

        Dim cnvServicoFuturo As New ConfigReceitaContaSrv
        cnvServicoFuturo.Inicializar(dtVigencia, False, False)
        Dim cnvServico As New ConfigReceitaContaSrv
        cnvServico.Inicializar(CDate("01/01/" & glbExercicio), False, False)

        Dim idTipoPagamento As Integer
        Dim config As ConfigReceitaConta

        ' The code goes through the revenue-nature mask adjustment before the lookup, and later
        ' messages show this adjusted form.
        cdNatureza = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaReceita, cdNatureza, True, "")

        config = cnvServico.ObterConfiguracaoPorNatureza(cdNatureza)

        If config Is Nothing Then

            parMensagem = "Não foram realizadas as parametrizações necessárias na tela de Configuração da Natureza de Receita x Conta Contábil (CP/Cadastro/Configurações de Contabilização)."
            funPesquisaContaContabilConfiguracaoNatureza = 0
            Exit Function

        End If

        ' Each common element maps to the payment-type id used to pick the account item. The five
        ' credit kinds give 1 to 5, and deducted revenues give 6 to 12 from the deduction id, so
        ' deduction 3 gives 8. Any other element leaves through Sair with result 0.
        Select Case parElementoComum
            Case enumElementoComum.CreditoCurtoPrazoCreditoAReceber
                idTipoPagamento = 1
            Case enumElementoComum.CreditoCurtoPrazoDividaAtivaReceber
                idTipoPagamento = 2
            Case enumElementoComum.CreditoCurtoPrazoGlosasReceber
                idTipoPagamento = 3
            Case enumElementoComum.CreditoCurtoPrazoInscricaoCreditos127
                idTipoPagamento = 4
            Case enumElementoComum.CreditoCurtoPrazoPrevisaoPerdas
                idTipoPagamento = 5
            Case enumElementoComum.CreditoCurtoPrazoRendasDeduzidas
                If (idDeducaoReceita > 0) Then
                    Select Case idDeducaoReceita
                        Case 1 ''Identificadores da Entidade DeducaoReceita
                            idTipoPagamento = 6
                        Case 2
                            idTipoPagamento = 7
                        Case 3
                            idTipoPagamento = 8
                        Case 4
                            idTipoPagamento = 9
                        Case 5
                            idTipoPagamento = 10
                        Case 6
                            idTipoPagamento = 11
                        Case 7
                            idTipoPagamento = 12
                        Case Else
                            GoTo Sair
                    End Select
                End If
            Case Else
                GoTo Sair
        End Select


        Dim itemCnv As ConfiguracaoItem

        If config IsNot Nothing Then
            itemCnv = cnvServicoFuturo.LocalizarContaNaLista(config, idTipoPagamento)
            ' The nature id is stored globally before the item check, so it is set even when no
            ' account item matches.
            glIdNaturezaReceita = config.NaturezaReceita.Natureza.idNatureza

            If itemCnv Is Nothing Then GoTo Sair
        Else
            parMensagem = "Não foram realizadas as parametrizações necessárias na tela de Configuração da Natureza de Receita x Conta Contábil (CP/Cadastro/Configurações de Contabilização)."
            parMensagem += vbNewLine & "Verifique se não é necessário gravar o Desdobramento da Natureza."
            parMensagem += vbNewLine & vbNewLine & "Natureza da Receita: " & cdNatureza
            funPesquisaContaContabilConfiguracaoNatureza = 0
            Exit Function
        End If

        ' An account of type S is reported as not analytic unless the VPA check accepts this
        ' nature and payment type; after the message is built, execution continues to the return
        ' below.
        If (itemCnv.ContaContabil.Tipo = "S") AndAlso (New clsVPA()).VerificaNaturezaReceitaAlienacaoBens125VPAReceita126VPADeducao(cdNatureza, idTipoPagamento) = False Then
            parMensagem = "A conta informada na tela de Configuração da Natureza de Receita x Conta Contábil(CP/Cadastro/Configurações de Contabilização) não é analítica." _
                        & vbNewLine & "Conta Contábil: " & itemCnv.ContaContabil.ContaContabilId & " - " & itemCnv.ContaContabil.NivelContabil _
                        & vbNewLine & "Receita: " & cDados.FieldByName("cdReceita").AsString & " - " & config.NaturezaReceita.Natureza.CodigoNatureza

            Dim itemTipoConta As TipoContaConfiguracao
            ' Appends the description of the first account type whose id equals the item's
            ' TipoContaId.
            For Each itemTipoConta In cnvServicoFuturo.ObterTiposConta()
                If (itemTipoConta.TipoContaId = itemCnv.TipoContaId) Then
                    parMensagem += vbNewLine & "Tipo de Conta: " & itemTipoConta.Descricao
                    Exit For
                End If
            Next itemTipoConta
        End If

        ' For short-term credits receivable, the account id and level are also kept in globals for
        ' later steps.
        If (parElementoComum = enumElementoComum.CreditoCurtoPrazoCreditoAReceber) Then
            'Adição de IF por causa de Iniciativa
            glCdContaContabilCreditoAReceberCurtoPrazo = itemCnv.ContaContabil.ContaContabilId
            glNivelContaContabilCreditoAReceberCurtoPrazo = itemCnv.ContaContabil.NivelContabil
        End If

        funPesquisaContaContabilConfiguracaoNatureza = itemCnv.ContaContabil.ContaContabilId


' Paths that jump here return the Integer default 0.
Sair:


    End Function

    '******************* METODO PARA PEGAR O GRUPO DE ASSUNTO DA CONTA CONTABIL *******************
    Private Function funPesquisaContaContabilGrupoAssunto(ByVal parcdContaContabil As Integer, ByRef parcdFiltro As String) As Boolean

        ' Grupos de Assunto - Conta Contábil
        parcdFiltro = fugRetornaContasGrupo(parcdContaContabil, cDadosContasContabeis.FieldByName("dtMovimento").AsDate)

        ' Trim turns the comparison into the text True or False, which Option Strict Off converts
        ' back to Boolean. The result is False only when the group lookup returned -1.
        funPesquisaContaContabilGrupoAssunto = Trim(parcdFiltro <> "-1")

    End Function
#End Region

    ''' <summary>
    ''' Resolves the debit or credit account of the current cDadosContasContabeis row and fills its
    ''' details through the ByRef parameters. Returns True only when the type-specific step and
    ''' funPesquisaContaContabil both succeed; otherwise it returns False, and parMensagemErro may
    ''' be set.
    ''' </summary>
    Private Function funRetornaInformacoesContaContabil(ByVal parCdUnidadeGestora As Int16, ByVal parContaDebito As Boolean, ByRef paridTipoConta As String, ByRef parcdContaSelecionada As Integer, ByRef parcdFonteRecurso As Integer, ByRef parcdAplicacao As Integer, ByRef parCdNivelContabil As String, ByRef parDsConta As String, ByRef parcdFiltro As String, ByRef paridSistemaConta As Int16, ByRef parDtVigencia As Date, ByRef parMensagemErro As String, Optional ByRef parContaReduzida As Integer = 0, Optional ByRef parNaturezaConta As Int32 = 0) As Boolean
        ' Clears these outputs first so a failed lookup leaves no values from an earlier call;
        ' parcdFonteRecurso and parcdAplicacao are left as passed in.
        parcdFiltro = ""
        paridTipoConta = ""
        parcdContaSelecionada = 0
        parCdNivelContabil = ""
        parDsConta = ""

        Dim tipoConta As enuTipoContaLCP
        Dim cdConta As Int32
        ' The debit flag chooses which pair of columns, account type and LCP account code, is read
        ' from the current row.
        If parContaDebito = True Then
            tipoConta = cDadosContasContabeis.FieldByName("idTipoDebito").AsInteger
            cdConta = cDadosContasContabeis.FieldByName("cdContaDebitoLCP").AsInteger
        Else
            tipoConta = cDadosContasContabeis.FieldByName("idTipoCredito").AsInteger
            cdConta = cDadosContasContabeis.FieldByName("cdContaCreditoLCP").AsInteger
        End If

        ' Grupos de Assunto - Conta Contábil
        Select Case tipoConta
            ' Subject-group accounts fill parcdFiltro, which is then handed on to
            ' funPesquisaContaContabil.
            Case enuTipoContaLCP.enuGrupoAssunto
                If Not funPesquisaContaContabilGrupoAssunto(cdConta, parcdFiltro) Then GoTo Sair

            Case enuTipoContaLCP.enuReferencia
                ' Log entries 3 and 4 bracket the reference lookup, and entry 4 is written on both
                ' failure and success.
                modInstrumentalizacao.subGeraLOGContabilizacao2(3, "funPesquisaContaContabilReferencia", "")
                If Not funPesquisaContaContabilReferencia(cdConta) Then
                    modInstrumentalizacao.subGeraLOGContabilizacao2(4, "funPesquisaContaContabilReferencia", "")
                    parMensagemErro = "Não foi localizado o relacionamento correspondente a esse lançamento contábil na Contabilização por Referência " & cdConta
                    GoTo Sair
                End If
                modInstrumentalizacao.subGeraLOGContabilizacao2(4, "funPesquisaContaContabilReferencia", "")

            Case enuTipoContaLCP.enuElementoComum
                If Not funPesquisaContaContabilElementoComum(cdConta, parContaDebito, parMensagemErro) Then GoTo Sair
        End Select

        ' Every account type reaches this lookup, including plain accounts that match no case
        ' above; it fills the remaining ByRef outputs.
        If funPesquisaContaContabil(cdConta, parCdUnidadeGestora, parcdFonteRecurso, parcdAplicacao, paridTipoConta, parcdContaSelecionada, parCdNivelContabil, parDsConta, parcdFiltro, paridSistemaConta, parDtVigencia, parContaReduzida, parNaturezaConta) = False Then
            ' The generic hint is set only for plain ledger accounts or the ANS expense posting
            ' functionality; other types keep whatever message was already there, possibly empty.
            If tipoConta = enuTipoContaLCP.enuContaContabil Or cDados.FieldByName("idfuncionalidade").AsInteger = enuTiposFuncionalidades.ContabilizacaoDespesasAns Then
                parMensagemErro = "Verifique se a mesma encontra-se ativa e se a UG Vinculada da Conta está correta."
            End If

            GoTo Sair
        End If

        funRetornaInformacoesContaContabil = True

' Jumps here return the Boolean default False.
Sair:
    End Function

End Class
