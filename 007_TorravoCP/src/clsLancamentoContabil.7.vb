' Validates and records an accounting entry whose fields are held in cDados, with the current
' debit/credit pair in cDadosContasContabeis. Executar is the entry point. It checks PodeExecutar
' and, in list mode, processes one group of accounts per pass. Each pass builds and adjusts the
' account containers, fills missing revenue source data, writes the records and then checks for
' balance inversion. The private helpers validate the surplus attribute, obligation recognition
' and TCE level rules, and write history complements and obligation movements. Each helper reports
' failure by returning False and putting a ";"-prefixed text in the ByRef message.
Imports GARMETIX.Financeira.Dominio


Partial Public Class clsLancamentoContabil

#Region " declaração de variáveis "

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Exit Function leaves the Boolean result at its default False, so every Exit Function here is
    ''' a rejection, with parMensagemErro either set here or by the account loader. Only reaching
    ''' the end of the method gives True. Rules that do not match the current pair also fall through
    ''' to True.
    ''' </summary>
    Private Function funValidaSuperavitFinanceiro(ByVal paridSuperavitDebito As String,
                                                  ByVal paridSuperavitCredito As String,
                                                  ByVal parFatoContabil As GARMETIX.Financeira.Dominio.enumEngrenagem,
                                                  ByRef parMensagemErro As String) As Boolean
        Dim pblnRetorno As Boolean
        Dim objContaDebito As ContaContabilDTO, objContaCredito As ContaContabilDTO, objConta As ContaContabilDTO

        ' Skips the whole check for reversals, when PCASP is not in use, and for fact 133 in one
        ' specific UF and exercise.
        If (parFatoContabil = 133 AndAlso glbUFPrefeitura = "SC" AndAlso glbExercicio = 2015) OrElse
            cDados.FieldByName("idEstorno").AsInteger = 1 OrElse
            glbUsaPCASP = False Then
            Return True
        End If

        ' AndAlso means the credit account is loaded only if the debit account loads. A load
        ' failure goes to the outer Else and keeps the loader's message.
        If (funCarregaContaContabil(Me.cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger,
                                    cDados.FieldByName("cdUnidadeGestora").AsInteger,
                                    cDados.FieldByName("dtMovimento").AsDate,
                                    objContaDebito,
                                    parMensagemErro) AndAlso funCarregaContaContabil(Me.cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger,
                                                                                    cDados.FieldByName("cdUnidadeGestora").AsInteger,
                                                                                    cDados.FieldByName("dtMovimento").AsDate,
                                                                                    objContaCredito,
                                                                                    parMensagemErro)) Then

            ' Takes this branch when both accounts have a first level digit of 1 or 2 (asset or
            ' liability, per the message), or when debit and credit are the same account with such
            ' a level. For example, debit level 1.x and credit level 2.x enter here, while debit
            ' 1.x and credit 3.x go to the Else.
            If (InInt(funRetornaNivel(objContaDebito.nrNivelConta, 1), "1,2") And InInt(funRetornaNivel(objContaCredito.nrNivelConta, 1), "1,2")) _
                    Or (Me.cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger = Me.cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger And
                       InInt(funRetornaNivel(objContaDebito.nrNivelConta, 1), "1,2")) Then

                ' Both surplus attributes must be non-blank after trimming. Otherwise the message
                ' names both account codes, using ";" as a line separator.
                If Not (Trim(paridSuperavitDebito) <> "" And Trim(paridSuperavitCredito) <> "") Then
                    parMensagemErro = ";Para lançamentos que envolvam contas do Ativo ou do Passivo é obrigatório informar o Atributo do Superavit Financeiro."
                    parMensagemErro = parMensagemErro + ";;Conta Contábil - Débito: " & Me.cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger
                    parMensagemErro = parMensagemErro + ";Conta Contábil - Crédito: " & Me.cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger
                    Exit Function
                Else
                    Return True
                End If
            Else
                ' Outside the asset/liability case, a Permanent debit against a Financial credit
                ' is accepted only when the entry carries an empenho number. With nrEmpenho = 0 it
                ' is rejected.
                If paridSuperavitDebito = "P" And paridSuperavitCredito = "F" Then
                    If cDados.FieldByName("nrEmpenho").AsInteger = 0 Then

                        parMensagemErro = funRetornaStringContaContabil() & ";Contas Contábeis com Indicador do Superávit Financeiro igual a 'Permanente' somente podem ser movimentadas com Contas que possuem Identificador do Superávit Financeiro igual a 'Financeiro' quando a escrituração contábil for executada na Emissão de Empenhos."

                        Exit Function
                    End If
                ElseIf paridSuperavitCredito = "P" Then
                    ' The flag is False only when idTipoDebito is 4, cdContaDebitoLCP is 40 and
                    ' idFuncionalidade is 1 all at once. In that case the Permanent-credit rule
                    ' below is not applied.
                    Dim bExcecaoTransagitoAnulacao As Boolean = Not (cDadosContasContabeis.FieldByName("idTipoDebito").AsInteger = 4 And
                        cDadosContasContabeis.FieldByName("cdContaDebitoLCP").AsInteger = 40 _
                        And cDados.FieldByName("idFuncionalidade").AsInteger = 1)

                    ' Groups passed to fugRetornaContaContabilVariosGrupos together with the debit
                    ' account. The rule below is enforced only when that call returns an empty
                    ' string.
                    Dim objArray As Object = VBLibrary.VB6Methods.Array6(enuCodigoGruposAssuntoPlano.VPA_D_IncorporacaoPassivosEmReconhecimentoMultas,
                                                                         enuCodigoGruposAssuntoPlano.VPA_D_IncorporacaoPassivosEmReconhecimentoJurosEncargos)
                    Dim dtMovimento As Date = cDados.FieldByName("dtMovimento").AsDate
                    Dim cdUnidadeGestora As String = cDados.FieldByName("cdUnidadeGestora").AsInteger
                    Dim cdContaDebito As Integer = cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger
                    Dim cdTipoConta As String = ""
                    Dim idSituacaoConta As String = "A"
                    Dim cdComboContasAlternativas As String = ""

                    If bExcecaoTransagitoAnulacao And fugRetornaContaContabilVariosGrupos(objArray, dtMovimento, cdUnidadeGestora, cdContaDebito, cdTipoConta, idSituacaoConta, cdComboContasAlternativas, True) = "" Then
                        ' Accepts only a debit account with first level 1 or 2 and a credit
                        ' account with first level 2, where both surplus indicators are 0 or 2.
                        ' Any other combination is rejected with the VPA/VPD counterpart message.
                        If InLng(funRetornaNivel(objContaDebito.nrNivelConta, 1), "1,2") And (objContaDebito.idIndicadorSuperavit = 0 Or objContaDebito.idIndicadorSuperavit = 2) AndAlso
                           (funRetornaNivel(objContaCredito.nrNivelConta, 1) = 2 And (objContaCredito.idIndicadorSuperavit = 0 Or objContaCredito.idIndicadorSuperavit = 2)) Then
                            Return True
                        Else
                            parMensagemErro = funRetornaStringContaContabil() & ";Contas Contábeis com Indicador do Superávit Financeiro igual a 'Permanente' somente podem ser movimentadas com Contas que possuem Identificador do Superávit Financeiro diferente de 'Financeiro' quando a Contrapartida for em uma Conta de Variação Patrimonial Aumentativa ou Variação Patrimonial Diminutiva."
                            Exit Function
                        End If
                    End If
                End If
            End If
        Else
            Exit Function
        End If

        ' Reached when no rule rejected the pair.
        pblnRetorno = True : GoTo FimFuncao
FimFuncao:
        Return pblnRetorno

    End Function

    ''' <summary>
    ''' Reversals and normal entries are checked differently. A reversal must not exceed the
    ''' remaining obligation balance. A normal entry must not use an account whose surplus indicator
    ''' is 1 (Financial).
    ''' </summary>
    Private Function funValidaLancamentoReconhecimentoObrigacoes(ByVal parnrSequenciaSistemaEstorno As Integer,
                                                                 ByRef parMensagemErro As String) As Boolean
        Dim objContaContabilDebito As ContaContabilDTO
        Dim objContaContabilCredito As ContaContabilDTO
        Dim pblnRetorno As Boolean

        Dim cDadosSaldo As New SULibrary.clsContainer
        Dim strSQL As String = ""
        Dim strMensagemErro As String = ""

        If cDados.FieldByName("idEstorno").AsInteger = 1 Then
            ' Sums the balance over the rows of this management unit and exercise that belong to
            ' the reversed sequence, whether as nrSequenciaSistema or as
            ' nrSequenciaSistemaEstorno.
            strSQL = "SELECT SUM(Saldo.vlSaldo) vlSaldo"
            strSQL = strSQL + "  FROM DATAVIEW_SALDO_OBRIGACAO Saldo "
            strSQL = strSQL + " WHERE Saldo.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            strSQL = strSQL + "   AND Saldo.dtExercicio = " & glbExercicio
            strSQL = strSQL + "   AND (Saldo.nrSequenciaSistema = " & parnrSequenciaSistemaEstorno & " OR nrSequenciaSistemaEstorno = " & parnrSequenciaSistemaEstorno & ")"
            CarregaSQL_PA(strSQL, cDadosSaldo, False)
            ' For example, a summed balance of 100.00 against a movement of 150.00 fails, and the
            ' message shows "100.00".
            If cDadosSaldo.FieldByName("vlSaldo").AsCurrency < cDados.FieldByName("vlMovimento").AsCurrency Then
                parMensagemErro = ";O Saldo Disponível (" & VBLibrary.VB6Methods.Format6(cDadosSaldo.FieldByName("vlSaldo").AsCurrency, "0.00", 0, 0) & ") referente ao Reconhecimento da Obrigação é insuficiente para estornar esse Lançamento."
                Exit Function
            End If
        Else
            strMensagemErro = ""
            ' Unlike the surplus check, the account date here comes from cDadosContasContabeis
            ' rather than cDados. As before, the credit account is loaded only if the debit
            ' account loads.
            If Not (funCarregaContaContabil(cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger,
                                            cDados.FieldByName("cdUnidadeGestora").AsInteger,
                                            cDadosContasContabeis.FieldByName("dtMovimento").AsDate,
                                            objContaContabilDebito,
                                            parMensagemErro) AndAlso
               funCarregaContaContabil(cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger,
                                       cDados.FieldByName("cdUnidadeGestora").AsInteger,
                                       cDadosContasContabeis.FieldByName("dtMovimento").AsDate,
                                       objContaContabilCredito,
                                       parMensagemErro)) Then Exit Function

            ' When both accounts are Financial, one message names both. When only one is, the If
            ' picks the credit account if it is the Financial one, otherwise the debit account.
            If objContaContabilCredito.idIndicadorSuperavit = 1 And objContaContabilDebito.idIndicadorSuperavit = 1 Then
                strMensagemErro = ";Contas Contábeis " & objContaContabilCredito.cdConta & " e " & objContaContabilDebito.cdConta & " não podem ser utilizadas pois o LCP pertence ao tipo de lançamento Obrigação Reconhecida por Competência e as contas possuem o Indicador de Superávit Financeiro igual a 1-Financeira."
            ElseIf objContaContabilCredito.idIndicadorSuperavit = 1 Or objContaContabilDebito.idIndicadorSuperavit = 1 Then
                strMensagemErro = ";Conta Contábil " & If(objContaContabilCredito.idIndicadorSuperavit = 1, objContaContabilCredito.cdConta, objContaContabilDebito.cdConta) & " não pode ser utilizada pois o LCP pertence ao tipo de lançamento Obrigação Reconhecida por Competência e a conta possui o Indicador de Superávit Financeiro igual a 1-Financeira."
            End If
            If strMensagemErro <> "" Then
                parMensagemErro = strMensagemErro : Exit Function
            End If
        End If

        pblnRetorno = True : GoTo FimFuncao
FimFuncao:
        Return pblnRetorno
    End Function

    ''' <summary>
    ''' Writes one obligation movement row only when the LCP has the MovimentacaoObrigacao option
    ''' marked for the movement date. Otherwise it returns True without writing anything. A
    ''' validation failure returns False before any insert.
    ''' </summary>
    Private Function funGravaLancamentoReconhecimentoObrigacoes(ByVal parnrSequenciaSistema As Integer,
                                                                ByVal parNrSequencia As Integer,
                                                                ByVal parnrSequenciaSistemaEstorno As Integer,
                                                                ByVal parNrComplementoHistorico As Integer,
                                                                ByRef parMensagemErro As String) As Boolean
        Dim pblnRetorno As Boolean
        Dim objclsContainerDB As clsContainerDB

        If CacheCadastros.OpcaoMarcadaLCP(cDadosContasContabeis.FieldByName("idLancamento").AsInteger, cDados.FieldByName("dtMovimento").AsDate, enumTipoLancamentoPadronizado.MovimentacaoObrigacao) = False Then
            Return True
        End If

        If funValidaLancamentoReconhecimentoObrigacoes(parnrSequenciaSistemaEstorno, parMensagemErro) = False Then
            Return False
        End If

        objclsContainerDB = New clsContainerDB
        ' Inserts into PPALancamentoObrigacao with nrSequenciaObrigacao as a generated key, so no
        ' key value is set below.
        objclsContainerDB.Inicializar("PPALancamentoObrigacao", enuBancoFinanceira.BancoFinanceira, SULibrary.TipoParametro.Lancamento)
        objclsContainerDB.Servico = enumContainerDBServico.enuInsert
        objclsContainerDB.CamposChave = "nrSequenciaObrigacao"
        objclsContainerDB.GeraId = True

        objclsContainerDB.Data.FieldByName("vlMovimento").AsCurrency = cDados.FieldByName("vlMovimento").AsCurrency
        objclsContainerDB.Data.FieldByName("cdUnidadeGestora").AsInteger = cDadosContasContabeis.FieldByName("cdUnidadeGestora").AsInteger
        objclsContainerDB.Data.FieldByName("idLancamento").AsInteger = cDadosContasContabeis.FieldByName("idLancamento").AsInteger
        objclsContainerDB.Data.FieldByName("dtExercicio").AsInteger = glbExercicio
        objclsContainerDB.Data.FieldByName("dtMovimento").AsDate = cDadosContasContabeis.FieldByName("dtMovimento").AsDate
        objclsContainerDB.Data.FieldByName("dtAtual").AsDate = fugRetornaDataCorrente()
        objclsContainerDB.Data.FieldByName("dtVigencia").AsDate = cDadosContasContabeis.FieldByName("dtVigenciaLancamento").AsDate
        objclsContainerDB.Data.FieldByName("nrSequencia").AsInteger = parNrSequencia
        objclsContainerDB.Data.FieldByName("nrSequenciaSistema").AsInteger = parnrSequenciaSistema
        objclsContainerDB.Data.FieldByName("nrComplHistorico").AsInteger = parNrComplementoHistorico

        ' A normal entry records movement type 465 against the credit account with no reversal
        ' link. A reversal records type 464 against the debit account and stores the reversed
        ' sequence. funValidaLancamentoReconhecimentoObrigacoes sums against that stored sequence.
        If cDados.FieldByName("idEstorno").AsInteger = 0 Then
            objclsContainerDB.Data.FieldByName("cdTipoMovimento").AsInteger = 465
            objclsContainerDB.Data.FieldByName("cdContaContabil").AsInteger = cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger
            objclsContainerDB.Data.FieldByName("nrSequenciaSistemaEstorno").AsInteger = 0
        Else
            objclsContainerDB.Data.FieldByName("cdTipoMovimento").AsInteger = 464
            objclsContainerDB.Data.FieldByName("cdContaContabil").AsInteger = cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger
            objclsContainerDB.Data.FieldByName("nrSequenciaSistemaEstorno").AsInteger = parnrSequenciaSistemaEstorno
        End If

        ' The result stays False when the insert does not execute.
        If objclsContainerDB.Executar Then
            pblnRetorno = True
        End If

        Return pblnRetorno
    End Function


    ''' <summary>
    ''' Método para atualizar a Unidade Gestora Pagadora e a Unidade Gestora Recebedora nas Informações de Conta Corrente
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' Este método somente é aplicável a SC
    ''' </remarks>
    Private Function funAjustaInformacoesContaCorrente() As Boolean
        Dim pblnRetorno As Boolean
        Dim rsDados As VBLibrary.DAORecordset

        ' Acts only for UF SC from a given exercise, when the entry has no funding source but does
        ' have a revenue code. Otherwise the method returns True without changes.
        If glbUFPrefeitura = "SC" And glbExercicio >= 2015 And
           cDados.FieldByName("cdFonteRecurso").AsInteger = 0 And
           cDados.FieldByName("cdReceita").AsInteger > 0 Then

            ' If the recordset cannot be created, the GoTo skips Return True, and pblnRetorno,
            ' still False, is returned.
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT cdFonteRecurso, cdAplicacao" &
                                                         "  FROM Receita" &
                                                         " WHERE cdReceita = " & cDados.FieldByName("cdReceita").AsInteger &
                                                         "   AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger,
                                                         0,
                                                         glbDatabaseMvto,
                                                         glbDatabaseMvtoODBC,
                                                         SULibrary.TipoRecordset.ForwardOnly,
                                                         SULibrary.modSUSQL.glbPlataforma,
                                                         rsDados) Then GoTo FimFuncao

            ' Copies the revenue's source and application into cDados. When the revenue is not
            ' found in that management unit, both fields are left as they were.
            If Not rsDados.EOF Then
                cDados.FieldByName("cdFonteRecurso").AsInteger = rsDados("cdFonteRecurso").Value
                cDados.FieldByName("cdAplicacao").AsInteger = rsDados("cdAplicacao").Value
            End If
            rsDados.Close()
        End If

        Return True
FimFuncao:
        Return pblnRetorno
    End Function

    Private Function LancamentoTemLCPCLP() As Boolean
        ' True when the entry references either a standard entry (LCP) or an entry set (CLP).
        Return cDados.FieldByName("idLancamento").AsInteger > 0 Or cDados.FieldByName("idConjuntoLancamento").AsInteger > 0
    End Function

    Private Function LancamentoEhEstorno() As Boolean
        Return cDados.FieldByName("idEstorno").AsInteger = 1
    End Function

    Private Function funValidaNivelTCE(ByVal parcdContaContabil As Integer,
                                       ByRef parMensagemErro As String) As Boolean
        Dim pblnRetorno As Boolean = False
        Dim objConta As ContaContabilDTO

        ' The check is skipped, with True, before a given exercise, or only for the listed UFs in
        ' that first exercise (from the next one it applies to every UF), and also for a zero
        ' account code.
        If Not (glbExercicio >= 2015 And (glbUFPrefeitura = "SP" Or glbUFPrefeitura = "ES" Or glbUFPrefeitura = "SC" Or glbUFPrefeitura = "PR" Or glbUFPrefeitura = "MG" Or glbUFPrefeitura = "RO") Or glbExercicio >= 2016) Or
           parcdContaContabil = 0 Then
            pblnRetorno = True
        Else
            ' Log calls are paired around each checked step: code 3 before and code 4 after. The
            ' closing calls happen only on success.
            subGeraLOGContabilizacao2(3, "funValidaNivelTCE", "")
            If funCarregaContaContabil(parcdContaContabil,
                                       cDados.FieldByName("cdUnidadeGestora").AsInteger,
                                       cDados.FieldByName("dtMovimento").AsDate,
                                       objConta,
                                       parMensagemErro) Then
                ' Accounts whose idOrigemConta is not 3, and transit accounts ("S"), pass
                ' directly. Only the rest go through fugVerificaNivelTCE with their parent
                ' account.
                If Not objConta.idOrigemConta = 3 Or objConta.idContaTransito = "S" Then
                    pblnRetorno = True
                Else
                    subGeraLOGContabilizacao2(3, "fugVerificaNivelTCE 2", "")
                    If fugVerificaNivelTCE(1, parcdContaContabil, objConta.cdContaContabilPai, parMensagemErro, cDados.FieldByName("dtMovimento").AsDate) Then
                        subGeraLOGContabilizacao2(4, "fugVerificaNivelTCE 2", "")
                        subGeraLOGContabilizacao2(4, "funValidaNivelTCE", "")
                        pblnRetorno = True
                    End If
                End If
            End If
        End If

        Return pblnRetorno
    End Function

    ''' <summary>
    ''' Checking is turned off by a non-zero idNaoConsisteInversaoSaldo. Otherwise every account
    ''' with a non-zero amount must pass the inversion check, and then cDadosContaReduzida must pass
    ''' ValidaMovimentacao.
    ''' </summary>
    Private Function funValidaInversaoSaldo(ByRef parMensagemErro As String) As Boolean
        Dim pblnRetorno As Boolean

        If cDados.FieldByName("idNaoConsisteInversaoSaldo").AsInteger <> 0 Then
            pblnRetorno = True
        Else
            ' Rewinds the container so every row is checked no matter where an earlier pass left
            ' the cursor.
            cContaContabilInversaoSaldo.MoveFirst()
            Do While Not cContaContabilInversaoSaldo.EOF
                Dim vlSaldoConta As Decimal = 0

                If cContaContabilInversaoSaldo.FieldByName("vlLancamento").AsCurrency <> 0 Then
                    ' The sign of the amount selects the side and the absolute value is sent. For
                    ' example, -250.00 goes as side 2 with 250.00, and 250.00 goes as side 1. The
                    ' first failing account returns False with the message from the check.
                    If Not objInversaoSaldo.fugVerificaInversaoSaldo(cDados.FieldByName("cdUnidadeGestora").AsInteger,
                                                                     cContaContabilInversaoSaldo.FieldByName("cdContaContabil").AsInteger,
                                                                     If(cContaContabilInversaoSaldo.FieldByName("vlLancamento").AsCurrency > 0, 1, 2),
                                                                     VBLibrary.VB6Methods.Abs6(cContaContabilInversaoSaldo.FieldByName("vlLancamento").AsCurrency),
                                                                     False,
                                                                     False,
                                                                     CBool(cDados.FieldByName("execucaoDLL").Value),
                                                                     parMensagemErro,
                                                                     cDados.FieldByName("idSistema").AsInteger,
                                                                     True,
                                                                     vlSaldoConta) Then
                        Return False
                    End If
                End If

                cContaContabilInversaoSaldo.MoveNext()
            Loop

            If New ValidaMovimentacao().ValidarMovimentacao(cDadosContaReduzida, parMensagemErro) Then
                pblnRetorno = True
            End If
        End If

        Return pblnRetorno
    End Function

    ''' <summary>
    ''' A blank complement text returns True and leaves parNrComplementoHistorico untouched.
    ''' Otherwise a record is saved starting from number 0, and the object's nrComplHistorico after
    ''' a successful save is handed back. A failed save returns False.
    ''' </summary>
    Private Function funGravaComplementoHistorico(ByRef parNrComplementoHistorico As Integer) As Boolean
        Dim pblnRetorno As Boolean
        Dim objComplemento As objComplementoHistorico

        If Trim(cDados.FieldByName("dsComplementoHistorico").AsString) = "" Then
            pblnRetorno = True
        Else
            objComplemento = New objComplementoHistorico
            objComplemento.cdUnidadeGestora = cDados.FieldByName("cdUnidadeGestora").AsInteger
            objComplemento.nrComplHistorico = 0
            objComplemento.dsComplHistorico = cDados.FieldByName("dsComplementoHistorico").AsString

            If Not objComplemento.funAtualizaRegistro_ComplementoHistorico(cDados.FieldByName("dtMovimento").AsDate) Then
                objComplemento = Nothing
            Else
                parNrComplementoHistorico = objComplemento.nrComplHistorico
                pblnRetorno = True
            End If
        End If

        Return pblnRetorno
    End Function

#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' Any GoTo FimFuncao skips the assignment to True, so it returns False with parMensagemErro
    ''' set by the failing step. Exceptions are passed to sugRepassaMensagemExcecao and also give
    ''' False.
    ''' </summary>
    Public Function Executar(ByRef parMensagemErro As String,
                             ByRef parNrSequencia As String) As Boolean
        Dim cListaContas As SULibrary.clsContainer
        Dim pblnRetorno As Boolean = False

        Try
            ' Clears both outputs so a caller never sees values from an earlier call.
            parMensagemErro = ""
            parNrSequencia = ""

            subGeraLOGContabilizacao2(1, "", "")

            subGeraLOGContabilizacao2(3, "PodeExecutar", "")
            If Not PodeExecutar(parMensagemErro) Then GoTo FimFuncao
            subGeraLOGContabilizacao2(4, "PodeExecutar", "")

            ' List mode (idTipoExecucao 2) copies the rows of ListaContas that share this entry's
            ' search key into a local container. If no row matches, the call fails and names the
            ' empenho.
            If cDados.FieldByName("idTipoExecucao").AsInteger = 2 Then
                cListaContas = New SULibrary.clsContainer
                cListaContas.LoadFromContainer(cDados.FieldByName("ListaContas").AsObject,
                                               "cdChavePesquisaLista = " & funSQLAjustaString(cDados.FieldByName("cdChavePesquisaLista").AsString),
                                               False)
                cListaContas.MoveFirst()
                If cListaContas.Count = 0 Then
                    parMensagemErro = "Não foi possível localizar a lista de contas contábeis do empenho " & cDados.FieldByName("nrEmpenho").AsString
                    GoTo FimFuncao
                End If

                ' Debt data is loaded into glfDadosDivida only when the entry carries it.
                If cDados.FieldByName("DadosDivida").AsObject IsNot Nothing Then
                    glfDadosDivida.LoadFromContainer(cDados.FieldByName("DadosDivida").AsObject, "", False)
                End If
            End If

            ' In list mode each pass handles one group, defined by idConjuntoLancamento plus
            ' cdRegra and taken from the first remaining row. The other execution types run the
            ' body once. For example, rows (10,"A"), (10,"A") and (11,"B") give two passes.
            Do
                If cDados.FieldByName("idTipoExecucao").AsInteger = 2 Then
                    cDadosAuxContasContabeis.LoadFromContainer(cListaContas,
                                                               "idConjuntoLancamento = " & cListaContas.FieldByName("idConjuntoLancamento").AsInteger &
                                                               " AND cdRegra = " & funSQLAjustaString(cListaContas.FieldByName("cdRegra").AsString),
                                                               False)
                    If cDadosAuxContasContabeis.Count = 0 Then
                        parMensagemErro = "Não foi possível criar a lista de contas contábeis."
                        GoTo FimFuncao
                    End If

                    ' The group's rule, protocol and entry set are copied into cDados so the steps
                    ' below work on this group.
                    cDados.FieldByName("cdRegra").AsString = cListaContas.FieldByName("cdRegra").AsString
                    cDados.FieldByName("cdProtocoloIdentificacao").AsString = cListaContas.FieldByName("cdProtocoloIdentificacao").AsString
                    cDados.FieldByName("idConjuntoLancamento").AsInteger = cListaContas.FieldByName("idConjuntoLancamento").AsInteger

                    ' Filters the current group out of the list, so the next pass reads the first
                    ' row of the following group and the list empties after the last one.
                    cListaContas.FilterApplyWhere("idConjuntoLancamento <> " & cListaContas.FieldByName("idConjuntoLancamento").AsInteger &
                                                  " OR cdRegra <> " & funSQLAjustaString(cListaContas.FieldByName("cdRegra").AsString))
                End If

                ' The account container is rebuilt only for entries with an LCP/CLP or for
                ' reversals.
                If LancamentoTemLCPCLP() Or LancamentoEhEstorno() Then
                    subGeraLOGContabilizacao2(3, "funCriaContainerContas", "")
                    If Not funCriaContainerContas(parMensagemErro) Then GoTo FimFuncao
                    subGeraLOGContabilizacao2(4, "funCriaContainerContas", "")
                End If

                MontaContainerContaReduzida()

                subGeraLOGContabilizacao2(3, "funAjustaInformacaoContainerContas", "")
                If Not funAjustaInformacaoContainerContas(parMensagemErro) Then GoTo FimFuncao
                subGeraLOGContabilizacao2(4, "funAjustaInformacaoContainerContas", "")

                ' Only execution types 0, 2 and 3 fill source data, write the records and check
                ' inversion. Other types end after the container steps without writing.
                If cDados.FieldByName("idTipoExecucao").AsInteger = 0 Or
                   cDados.FieldByName("idTipoExecucao").AsInteger = 3 Or
                   cDados.FieldByName("idTipoExecucao").AsInteger = 2 Then

                    subGeraLOGContabilizacao2(3, "funAjustaInformacoesContaCorrente", "")
                    If Not funAjustaInformacoesContaCorrente() Then GoTo FimFuncao
                    subGeraLOGContabilizacao2(4, "funAjustaInformacoesContaCorrente", "")

                    subGeraLOGContabilizacao2(3, "funGravaRegistros", "")
                    If Not funGravaRegistros(parNrSequencia, parMensagemErro) Then GoTo FimFuncao
                    subGeraLOGContabilizacao2(4, "funGravaRegistros", "")

                    subGeraLOGContabilizacao2(3, "funValidaInversaoSaldo", "")
                    If Not funValidaInversaoSaldo(parMensagemErro) Then GoTo FimFuncao
                    subGeraLOGContabilizacao2(4, "funValidaInversaoSaldo", "")
                End If

                ' List mode stops once every group has been processed, and first filters this
                ' entry's search key out of the caller's ListaContas. Every other type leaves
                ' after a single pass.
                If cDados.FieldByName("idTipoExecucao").AsInteger = 2 Then
                    If cListaContas.Count = 0 Then
                        cDados.FieldByName("ListaContas").AsObject.FilterApplyWhere("cdChavePesquisaLista <> " & funSQLAjustaString(cDados.FieldByName("cdChavePesquisaLista").AsString))
                        Exit Do
                    End If
                Else
                    Exit Do
                End If
            Loop

            pblnRetorno = True
        Catch ex As Exception
            GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            pblnRetorno = False
        End Try

' Both the GoTo exits and the normal path arrive here. Only the normal path has set the result to
' True.
FimFuncao:
        Return pblnRetorno
    End Function

#End Region

End Class
