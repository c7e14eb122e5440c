' Writes control-account rows for a commitment posting and resolves the ledger accounts used by a
' posting. funGravaContasControleEmpenho reads the standardized-posting options configured for the
' current launch and inserts rows into PPAContasControleEmpenho. It relies on the instance flags
' glfGravouMontagem and glfGravouObrigacaoReconhecidaCompetencia, so neither the loop nor the
' cdMontagemPagar branch repeats the payable-assembly row, and the accrual-obligation row is
' written only once. funPesquisaContaContabil turns an account code, possibly synthetic, into a
' single analytic account using funRetornaUnicaContaContabilAnalitica, and copies its data into
' ByRef outputs through subPreencheParametrosConta. funPesquisaContaContabilElementoComum replaces
' a common-element code with the concrete account held in the current record cDados.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports SULibrary

Partial Public Class clsLancamentoContabil


    ''' <summary>
    ''' Any Exit Function returns False, the Boolean default; only the skip at the top and the last
    ''' assignment return True. Rows are written in up to four stages: the configured options, the
    ''' funded-debt provision, either the credit type 4 / LCP 40 pair or the cdMontagemPagar
    ''' assembly row, and the accrual obligation.
    ''' </summary>
    Private Function funGravaContasControleEmpenho() As Boolean
        Dim insContaControleEmpenho As clsContainerDB = New clsContainerDB()
        Dim rdst As VBLibrary.DAORecordset
        Dim CDContaContabil As Integer
        Dim cdConta As Integer

        ' When InInt finds the launch's set id among the sets already used, nothing is written and
        ' the function still reports success, so the caller carries on as if the rows were
        ' recorded.
        If Trim(cDados.FieldByName("idConjuntoLancamentoUtilizado").AsString) <> "" Then
            If InInt(cDados.FieldByName("idConjuntoLancamento").AsInteger, cDados.FieldByName("idConjuntoLancamentoUtilizado").AsString) Then
                funGravaContasControleEmpenho = True
                Exit Function
            End If
        End If

        ' Reads every option of type 2 configured for this launch id at its vigency date. A failed
        ' query returns False before anything is written.
        If Not supCreateRecordset("SELECT idOpcao" _
                                 & "  FROM PPALancamentoPadronizadoConfiguracoes" _
                                 & " WHERE idTipo = 2" _
                                 & "   AND idLancamento = " & cDadosContasContabeis.FieldByName("idLancamento").AsInteger _
                                 & "   AND dtVigencia = " & funSQLAjustaData(cDadosContasContabeis.FieldByName("dtVigenciaLancamento").AsDate),
                                 0, Nothing, glbDataBasePAODBC, enumTipoRecordset.Somente_Leitura, 2, rdst) Then Exit Function

        ' For these four functionalities the payable assembly counts as already recorded. This
        ' suppresses the Aumento_Saldo_Pagar inserts in the loop and the cdMontagemPagar branch
        ' further down. This method only ever sets the flag, never clears it, so a True left by an
        ' earlier call also persists.
        If ((Me.cDados.FieldByName("idFuncionalidade").AsInteger = 4) Or
            (Me.cDados.FieldByName("idFuncionalidade").AsInteger = 1) Or
            (Me.cDados.FieldByName("idFuncionalidade").AsInteger = 6) Or
            (Me.cDados.FieldByName("idFuncionalidade").AsInteger = 81)) Then
            glfGravouMontagem = True
        End If

        If Not rdst.EOF Then
            With insContaControleEmpenho

                ' One container is configured once and reused for every option row. Each iteration
                ' assigns all fields again before Executar, and GeraId makes it generate the
                ' idContasControleEmpenho key.
                .Inicializar("PPAContasControleEmpenho", , 512)
                .CamposChave = "idContasControleEmpenho"
                .GeraId = True
                .Servico = enumContainerDBServico.enuInsert

                While Not rdst.EOF
                    ' Picks the row's account from the option: the credit account for
                    ' Aumento_Saldo_Pagar and Baixa_VPD, and the debit account for
                    ' Liquidacao_Receita.
                    Select Case rdst("idOpcao").Value
                        Case enumTipoLancamentoPadronizado.Aumento_Saldo_Pagar
                            Select Case Me.cDados.FieldByName("idFuncionalidade").AsInteger
                                Case 3, 5
                                    ' For functionalities 3 and 5 the movement's cdMontagemPagar
                                    ' is filled with the credit account, but only while it is
                                    ' still null or 0, so an existing value is never overwritten.
                                    If Not supCreateRecordset("UPDATE Movimento SET cdMontagemPagar = " & cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger _
                                                             & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger _
                                                             & "   AND nrSequencia = " & cDados.FieldByName("nrSequenciaSistema").AsInteger _
                                                             & "   AND (cdMontagemPagar IS NULL OR cdMontagemPagar = 0)", 0, Nothing, glbDatabaseMvtoODBC, enumTipoRecordset.Escrita_Leitura, 2) Then Exit Function
                            End Select

                            If cDados.FieldByName("idFuncionalidade").AsInteger = 81 Then 'Engenharia Financeira, credita DEB e debita CRED
                                CDContaContabil = cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger
                            Else
                                CDContaContabil = cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger
                            End If
                        Case enumTipoLancamentoPadronizado.Baixa_VPD
                            CDContaContabil = cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger
                        Case enumTipoLancamentoPadronizado.Liquidacao_Receita
                            CDContaContabil = cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger

                    End Select

                    ' Writes the row unless it is an Aumento_Saldo_Pagar row and the assembly is
                    ' already recorded. The flag turns True after the first such insert, so this
                    ' loop yields at most one Aumento_Saldo_Pagar row even when several are
                    ' configured.
                    If Not glfGravouMontagem Or rdst("idOpcao").Value <> enumTipoLancamentoPadronizado.Aumento_Saldo_Pagar Then
                        .Data.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
                        .Data.FieldByName("dtExercicio").AsInteger = glbExercicio
                        .Data.FieldByName("nrSequencia").AsInteger = cDados.FieldByName("nrSequenciaSistema").AsInteger
                        .Data.FieldByName("dtVigenciaLancamento").AsDate = cDadosContasContabeis.FieldByName("dtVigenciaLancamento").AsDate
                        .Data.FieldByName("idLancamento").AsInteger = cDadosContasContabeis.FieldByName("idLancamento").AsInteger
                        .Data.FieldByName("idOpcao").AsInteger = rdst("idOpcao").Value
                        .Data.FieldByName("cdContaContabil").AsInteger = CDContaContabil
                        .Data.FieldByName("dtAnoEmissao").AsInteger = Me.cDados.FieldByName("dtAnoEmissao").AsInteger
                        .Data.FieldByName("nrEmpenho").AsString = Me.cDados.FieldByName("nrEmpenho").AsString
                        .Data.FieldByName("dtAtual").AsDate = fugRetornaDataCorrente()
                        If Not .Executar Then Exit Function
                        If rdst("idOpcao").Value = enumTipoLancamentoPadronizado.Aumento_Saldo_Pagar Then glfGravouMontagem = True
                    End If
                    rdst.MoveNext()
                End While

            End With
        End If

        rdst.Close()

        ' funContaDaDivida decides whether the debit account belongs to funded debt; it is given
        ' cdConta, the unit and False. When it does and the functionality is 2, 3, 5, 7, 9 or 27,
        ' a Provisao_Passiva_Divida_Fundada row is added with the debit account. Without a
        ' glfDividaFundada object this stage is skipped.
        If Me.glfDividaFundada IsNot Nothing AndAlso Me.glfDividaFundada.funContaDaDivida(Me.cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger, cdConta, Me.cDados.FieldByName("cdUnidadeGestora").AsInteger, False) Then
            Select Case Me.cDados.FieldByName("idFuncionalidade").AsInteger
                Case 2, 3, 5, 7, 9, 27
                    Dim insContaControleEmpenhoInclusao As New clsContainerDB
                    insContaControleEmpenhoInclusao.Inicializar("PPAContasControleEmpenho", , 512)
                    insContaControleEmpenhoInclusao.CamposChave = "idContasControleEmpenho"
                    insContaControleEmpenhoInclusao.Servico = enumContainerDBServico.enuInsert
                    insContaControleEmpenhoInclusao.GeraId = True
                    insContaControleEmpenhoInclusao.Data.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
                    insContaControleEmpenhoInclusao.Data.FieldByName("dtExercicio").AsInteger = glbExercicio
                    insContaControleEmpenhoInclusao.Data.FieldByName("nrSequencia").AsInteger = cDados.FieldByName("nrSequenciaSistema").AsInteger
                    insContaControleEmpenhoInclusao.Data.FieldByName("dtVigenciaLancamento").AsDate = cDadosContasContabeis.FieldByName("dtVigenciaLancamento").AsDate
                    insContaControleEmpenhoInclusao.Data.FieldByName("idLancamento").AsInteger = cDadosContasContabeis.FieldByName("idLancamento").AsInteger
                    insContaControleEmpenhoInclusao.Data.FieldByName("idOpcao").AsInteger = enumTipoLancamentoPadronizado.Provisao_Passiva_Divida_Fundada
                    insContaControleEmpenhoInclusao.Data.FieldByName("cdContaContabil").AsInteger = cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger
                    insContaControleEmpenhoInclusao.Data.FieldByName("dtAnoEmissao").AsInteger = Me.cDados.FieldByName("dtAnoEmissao").AsInteger
                    insContaControleEmpenhoInclusao.Data.FieldByName("nrEmpenho").AsString = Me.cDados.FieldByName("nrEmpenho").AsString
                    insContaControleEmpenhoInclusao.Data.FieldByName("dtAtual").AsDate = fugRetornaDataCorrente()
                    If Not insContaControleEmpenhoInclusao.Executar Then Exit Function
            End Select
        End If


        ' Credit type 4 with LCP credit account 40 writes two rows against the credit account:
        ' first the Uniformizacao option, then Aumento_Saldo_Pagar. This branch neither reads nor
        ' sets glfGravouMontagem. Because it is an If/ElseIf, the cdMontagemPagar branch below
        ' never runs in the same call.
        If (cDadosContasContabeis.FieldByName("idTipoCredito").AsInteger = 4) And (cDadosContasContabeis.FieldByName("cdContaCreditoLCP").AsInteger = 40) Then
            Dim insContaControleEmpenho2 As New clsContainerDB
            insContaControleEmpenho2.Inicializar("PPAContasControleEmpenho", , 512)
            insContaControleEmpenho2.CamposChave = "idContasControleEmpenho"
            insContaControleEmpenho2.Servico = enumContainerDBServico.enuInsert
            insContaControleEmpenho2.GeraId = True

            insContaControleEmpenho2.Data.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
            insContaControleEmpenho2.Data.FieldByName("dtExercicio").AsInteger = glbExercicio
            insContaControleEmpenho2.Data.FieldByName("nrSequencia").AsInteger = cDados.FieldByName("nrSequenciaSistema").AsInteger
            insContaControleEmpenho2.Data.FieldByName("dtVigenciaLancamento").AsDate = cDadosContasContabeis.FieldByName("dtVigenciaLancamento").AsDate
            insContaControleEmpenho2.Data.FieldByName("idLancamento").AsInteger = cDadosContasContabeis.FieldByName("idLancamento").AsInteger
            insContaControleEmpenho2.Data.FieldByName("idOpcao").AsInteger = enumTipoLancamentoPadronizado.Uniformizacao_Passivo_Financeiro_de_Restos_a_Pagar_No_Processado
            insContaControleEmpenho2.Data.FieldByName("cdContaContabil").AsInteger = cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger
            insContaControleEmpenho2.Data.FieldByName("dtAnoEmissao").AsInteger = Me.cDados.FieldByName("dtAnoEmissao").AsInteger
            insContaControleEmpenho2.Data.FieldByName("nrEmpenho").AsString = Me.cDados.FieldByName("nrEmpenho").AsString
            insContaControleEmpenho2.Data.FieldByName("dtAtual").AsDate = fugRetornaDataCorrente()
            If Not insContaControleEmpenho2.Executar Then Exit Function

            ' The same container is reused for the second insert. Every field is assigned again,
            ' and only idOpcao differs from the first row.
            With insContaControleEmpenho2
                .Data.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
                .Data.FieldByName("dtExercicio").AsInteger = glbExercicio
                .Data.FieldByName("nrSequencia").AsInteger = cDados.FieldByName("nrSequenciaSistema").AsInteger
                .Data.FieldByName("dtVigenciaLancamento").AsDate = cDadosContasContabeis.FieldByName("dtVigenciaLancamento").AsDate
                .Data.FieldByName("idLancamento").AsInteger = cDadosContasContabeis.FieldByName("idLancamento").AsInteger
                .Data.FieldByName("idOpcao").AsInteger = enumTipoLancamentoPadronizado.Aumento_Saldo_Pagar
                .Data.FieldByName("cdContaContabil").AsInteger = cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger
                .Data.FieldByName("dtAnoEmissao").AsInteger = Me.cDados.FieldByName("dtAnoEmissao").AsInteger
                .Data.FieldByName("nrEmpenho").AsString = Me.cDados.FieldByName("nrEmpenho").AsString
                .Data.FieldByName("dtAtual").AsDate = fugRetornaDataCorrente()
                If Not .Executar Then Exit Function
            End With
        ElseIf Not glfGravouMontagem And Me.cDados.FieldByName("cdMontagemPagar").AsInteger > 0 Then
            ' Runs only when the type 4 / 40 case did not apply, no assembly row is recorded yet
            ' and the record carries a positive cdMontagemPagar. That account is then written as
            ' the Aumento_Saldo_Pagar row.
            Dim insContaControleEmpenho2 As New clsContainerDB
            insContaControleEmpenho2.Inicializar("PPAContasControleEmpenho", , 512)
            insContaControleEmpenho2.CamposChave = "idContasControleEmpenho"
            insContaControleEmpenho2.Servico = enumContainerDBServico.enuInsert
            insContaControleEmpenho2.GeraId = True

            insContaControleEmpenho2.Data.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
            insContaControleEmpenho2.Data.FieldByName("dtExercicio").AsInteger = glbExercicio
            insContaControleEmpenho2.Data.FieldByName("nrSequencia").AsInteger = cDados.FieldByName("nrSequenciaSistema").AsInteger
            insContaControleEmpenho2.Data.FieldByName("dtVigenciaLancamento").AsDate = cDadosContasContabeis.FieldByName("dtVigenciaLancamento").AsDate
            insContaControleEmpenho2.Data.FieldByName("idLancamento").AsInteger = cDadosContasContabeis.FieldByName("idLancamento").AsInteger
            insContaControleEmpenho2.Data.FieldByName("idOpcao").AsInteger = enumTipoLancamentoPadronizado.Aumento_Saldo_Pagar
            insContaControleEmpenho2.Data.FieldByName("cdContaContabil").AsInteger = cDados.FieldByName("cdMontagemPagar").AsInteger
            insContaControleEmpenho2.Data.FieldByName("dtAnoEmissao").AsInteger = Me.cDados.FieldByName("dtAnoEmissao").AsInteger
            insContaControleEmpenho2.Data.FieldByName("nrEmpenho").AsString = Me.cDados.FieldByName("nrEmpenho").AsString
            insContaControleEmpenho2.Data.FieldByName("dtAtual").AsDate = fugRetornaDataCorrente()
            If Not insContaControleEmpenho2.Executar Then Exit Function

            ' Functionalities 3 and 5 also copy cdMontagemPagar onto the movement, again only
            ' where the column is null or 0.
            If Me.cDados.FieldByName("idFuncionalidade").AsInteger = 3 Or Me.cDados.FieldByName("idFuncionalidade").AsInteger = 5 Then
                If Not supCreateRecordset("UPDATE Movimento SET cdMontagemPagar = " & Me.cDados.FieldByName("cdMontagemPagar").AsInteger _
                                             & " WHERE cdUnidadeGestora = " & Me.cDados.FieldByName("cdUnidadeGestora").AsInteger _
                                             & "   AND nrSequencia = " & Me.cDados.FieldByName("nrSequenciaSistema").AsInteger _
                                             & "   AND (cdMontagemPagar IS NULL OR cdMontagemPagar = 0)",
                                          0, Nothing, glbDatabaseMvtoODBC, enumTipoRecordset.Escrita_Leitura, 2) Then Exit Function
            End If

            ' Marks the assembly as recorded, so the option loop and this branch skip it on later
            ' calls on this instance.
            glfGravouMontagem = True

        End If

        ' Writes the accrual-obligation provision row only while the flag is False. The flag is
        ' set after a successful insert. A cdObrigacaoReconhecidaCompetencia of 0 or less writes
        ' nothing.
        If Not Me.glfGravouObrigacaoReconhecidaCompetencia And Me.cDados.FieldByName("cdObrigacaoReconhecidaCompetencia").AsInteger > 0 Then
            Dim insContaControleEmpenhoObrigacao As New clsContainerDB
            insContaControleEmpenhoObrigacao.Inicializar("PPAContasControleEmpenho", , 512)
            insContaControleEmpenhoObrigacao.CamposChave = "idContasControleEmpenho"
            insContaControleEmpenhoObrigacao.Servico = enumContainerDBServico.enuInsert
            insContaControleEmpenhoObrigacao.GeraId = True

            insContaControleEmpenhoObrigacao.Data.FieldByName("cdUnidadeGestora").AsInteger = Me.cDados.FieldByName("cdUnidadeGestora").AsInteger
            insContaControleEmpenhoObrigacao.Data.FieldByName("dtExercicio").AsInteger = glbExercicio
            insContaControleEmpenhoObrigacao.Data.FieldByName("nrSequencia").AsInteger = Me.cDados.FieldByName("nrSequenciaSistema").AsInteger
            insContaControleEmpenhoObrigacao.Data.FieldByName("dtVigenciaLancamento").AsDate = cDadosContasContabeis.FieldByName("dtVigenciaLancamento").AsDate
            insContaControleEmpenhoObrigacao.Data.FieldByName("idLancamento").AsInteger = cDadosContasContabeis.FieldByName("idLancamento").AsInteger
            insContaControleEmpenhoObrigacao.Data.FieldByName("idOpcao").AsInteger = enumTipoLancamentoPadronizado.Provisao_Passiva_Obrigacao_Reconhec_Competencia
            insContaControleEmpenhoObrigacao.Data.FieldByName("cdContaContabil").AsInteger = Me.cDados.FieldByName("cdObrigacaoReconhecidaCompetencia").AsInteger
            insContaControleEmpenhoObrigacao.Data.FieldByName("dtAnoEmissao").AsInteger = Me.cDados.FieldByName("dtAnoEmissao").AsInteger
            insContaControleEmpenhoObrigacao.Data.FieldByName("nrEmpenho").AsString = Me.cDados.FieldByName("nrEmpenho").AsString
            insContaControleEmpenhoObrigacao.Data.FieldByName("dtAtual").AsDate = fugRetornaDataCorrente()
            If Not insContaControleEmpenhoObrigacao.Executar Then Exit Function

            Me.glfGravouObrigacaoReconhecidaCompetencia = True

        End If

        ' Reached only when every insert and update above succeeded.
        funGravaContasControleEmpenho = True

    End Function

    ''' <summary>
    ''' Returns the code of the one analytic account that matches, or 0. The query reads
    ''' FC_PPAContaContabil_Data at the movement date in cDados. It is limited to the creation unit
    ''' glbCdUgCriacao and to accounts linked to unit 9999 or to parCdUnidadeGestora. With parTipo
    ''' 1, parListaContas is spliced into IN (...) as a code list. With parTipo 2, it is a single
    ''' parent code, and its descendants in PPAHierarquiaPlanoConta are kept, excluding the parent
    ''' itself.
    ''' </summary>
    Private Function funRetornaUnicaContaContabilAnalitica(ByVal parCdUnidadeGestora As Short, ByVal parListaContas As String, ByVal parTipo As Short) As Integer

        Dim rdst As VBLibrary.DAORecordset
        Dim msgSelect As String = "SELECT idTipoConta, cdContaContabil"
        Dim retCdConta As Integer = 0

        msgSelect &= "  FROM FC_PPAContaContabil_Data(" & funSQLAjustaData_SQLSemConversao(Me.cDados.FieldByName("dtMovimento").AsDate) & ",0) ContaContabil"
        msgSelect &= " WHERE cdUnidadeGestora = " & Val(glbCdUgCriacao)
        msgSelect &= "   AND (cdUGVinculada = 9999 OR cdUGVinculada = " & parCdUnidadeGestora & ")"

        If parTipo = 1 Then
            msgSelect &= " AND cdContaContabil IN (" & parListaContas & ")"
        ElseIf parTipo = 2 Then
            msgSelect &= " AND EXISTS (SELECT 1 FROM PPAHierarquiaPlanoConta Hierarquia"
            msgSelect &= "              WHERE Hierarquia.cdContaContabilPai = " & parListaContas
            msgSelect &= "                AND Hierarquia.cdContaContabil <> Hierarquia.cdContaContabilPai"
            msgSelect &= "                AND Hierarquia.cdContaContabil = ContaContabil.cdContaContabil)"
        Else
            ' Any other parTipo returns the Integer default 0 without running a query.
            Exit Function
        End If

        ' A failed query also yields 0, so a caller cannot tell a failure from no match.
        If supConsultaSQL(msgSelect, 512, glbDataBasePAODBC, rdst) Then

            ' A result counts only when exactly one row comes back and it is analytic ('A').
            ' Example: for the list '111,112' where only 111 is visible and analytic, the result
            ' is 111. If both are visible, or the one row is synthetic, the result stays 0.
            If Not rdst.EOF AndAlso (rdst.RecordCount = 1 And rdst("idTipoConta").Value = "A") Then
                retCdConta = rdst("cdContaContabil").Value
            End If

            rdst.Close()

        End If

        Return retCdConta

    End Function

    ''' <summary>
    ''' Copies the loaded account DTO into the caller's ByRef outputs. Both success paths of
    ''' funPesquisaContaContabil use it, so they fill the same fields. The vigency output takes
    ''' dtAlteracao, the level output takes nrNivelConta, and the application code comes from the
    ''' nested CodigoAplicacao object.
    ''' </summary>
    Private Sub subPreencheParametrosConta(parDadosConta As ContaContabilDTO,
                                                   ByRef parTipoConta As String,
                                                   ByRef parcdContaSelecionada As Integer,
                                                   ByRef parcdFonteRecurso As Integer,
                                                   ByRef parcdAplicacao As Integer,
                                                   ByRef parcdNivelSelecionado As String,
                                                   ByRef pardsContaSelecionada As String,
                                                   ByRef paridSistemaContaSelecionada As Short,
                                                   ByRef parDtVigencia As DateTime,
                                                   ByRef parContaReduzida As Integer,
                                                   ByRef parNaturezaConta As Integer)
        With parDadosConta
            parTipoConta = .idTipoConta
            parcdContaSelecionada = .cdConta
            parcdNivelSelecionado = .nrNivelConta
            pardsContaSelecionada = .dsConta
            paridSistemaContaSelecionada = .idSistemaConta
            parDtVigencia = .dtAlteracao
            parContaReduzida = .cdContaReduzida
            parNaturezaConta = .idNaturezaSaldo
            parcdFonteRecurso = .cdFonteRecurso
            parcdAplicacao = .CodigoAplicacao.cdAplicacao
        End With
    End Sub

    ''' <summary>
    ''' Resolves parcdContaContabil to an analytic account and returns its data through the ByRef
    ''' outputs. A code of 0 returns False and touches no output. A return of True with parTipoConta
    ''' still 'S' means no single analytic account was found. False is also returned when an account
    ''' cannot be loaded.
    ''' </summary>
    Private Function funPesquisaContaContabil(ByVal parcdContaContabil As Integer,
                                              ByVal parCdUnidadeGestora As Integer,
                                              ByRef parcdFonteRecurso As Integer,
                                              ByRef parcdAplicacao As Integer,
                                              ByRef parTipoConta As String,
                                              ByRef parcdContaSelecionada As Integer,
                                              ByRef parcdNivelSelecionado As String,
                                              ByRef pardsContaSelecionada As String,
                                              ByRef parcdFiltroSelecionado As String,
                                              ByRef paridSistemaContaSelecionada As Short,
                                              ByRef parDtVigencia As DateTime,
                                              Optional ByRef parContaReduzida As Integer = 0,
                                              Optional ByRef parNaturezaConta As Integer = 0) As Boolean

        Dim vcont As ContaContabilDTO
        Dim mensrotina As String = ""
        Dim cdConta As Integer

        If parcdContaContabil <> 0 Then

            cdConta = parcdContaContabil
            ' This default 'S' stays unless subPreencheParametrosConta copies in an analytic
            ' account.
            parTipoConta = "S"

            ' A non-empty filter replaces the given code with the one analytic account in that
            ' list. When there is none, the function returns True having changed only
            ' parTipoConta.
            If Trim(parcdFiltroSelecionado) <> "" Then
                cdConta = funRetornaUnicaContaContabilAnalitica(parCdUnidadeGestora, parcdFiltroSelecionado, 1)
                If cdConta = 0 Then
                    funPesquisaContaContabil = True
                    Exit Function
                End If
            End If

            ' Loads the account for the unit in cDados and the movement date in
            ' cDadosContasContabeis, not for parCdUnidadeGestora.
            If funCarregaContaContabil(cdConta, Me.cDados.FieldByName("cdUnidadeGestora").AsInteger, cDadosContasContabeis.FieldByName("dtMovimento").AsDate,
                                       vcont, mensrotina) Then
                If vcont.idTipoConta = "A" Then

                    subPreencheParametrosConta(vcont, parTipoConta, parcdContaSelecionada, parcdFonteRecurso, parcdAplicacao,
                                               parcdNivelSelecionado, pardsContaSelecionada, paridSistemaContaSelecionada,
                                               parDtVigencia, parContaReduzida, parNaturezaConta)
                Else

                    ' A synthetic account becomes the filter; the integer is converted to text
                    ' under Option Strict Off. Its single analytic descendant is then looked up.
                    ' Example: synthetic 2110 with exactly one analytic child 2111 fills the
                    ' outputs from 2111 and clears the filter. With two children, the filter keeps
                    ' '2110' and the outputs stay as they were.
                    parcdFiltroSelecionado = cdConta

                    cdConta = funRetornaUnicaContaContabilAnalitica(parCdUnidadeGestora, parcdFiltroSelecionado, 2)

                    If cdConta > 0 Then
                        ' If the descendant cannot be loaded, the function returns False with the
                        ' filter already set to the synthetic code.
                        If Not funCarregaContaContabil(cdConta, Me.cDados.FieldByName("cdUnidadeGestora").AsInteger, cDadosContasContabeis.FieldByName("dtMovimento").AsDate,
                                       vcont, mensrotina) Then Exit Function

                        subPreencheParametrosConta(vcont, parTipoConta, parcdContaSelecionada, parcdFonteRecurso, parcdAplicacao,
                                               parcdNivelSelecionado, pardsContaSelecionada, paridSistemaContaSelecionada,
                                               parDtVigencia, parContaReduzida, parNaturezaConta)

                        parcdFiltroSelecionado = ""

                    End If

                End If
                funPesquisaContaContabil = True
                Exit Function
            Else
                ' A load failure returns False. mensrotina is local, so its message is not passed
                ' back to the caller.
                Exit Function
            End If
        End If
    End Function

    ''' <summary>
    ''' Replaces the common-element code in parcdContaContabil with the concrete account it stands
    ''' for, mostly read from cDados. Returns True only when a case matched and parMensagem is empty
    ''' afterwards, so a message already present on entry also gives False. A mapped account of 0
    ''' still counts as success. An unmatched code returns False and leaves parcdContaContabil
    ''' unchanged.
    ''' </summary>
    Private Function funPesquisaContaContabilElementoComum(ByRef parcdContaContabil As Integer, parContaDebito As Boolean, ByRef parMensagem As String) As Boolean

        Dim vContaContabil As ContaContabilDTO

        Select Case parcdContaContabil
            Case 5 'Contrapartida
                parcdContaContabil = cDados.FieldByName("cdContaContabil").AsInteger
            Case enumElementoComum.BaixaRestosAPagarNaoProcessados
                parcdContaContabil = cDados.FieldByName("cdContaContabil2").AsInteger
            Case enumElementoComum.ContaMontagemPago
                parcdContaContabil = cDados.FieldByName("cdMontagemPagar").AsInteger
            Case enumElementoComum.VPD
                parcdContaContabil = cDados.FieldByName("cdContaContabilVPD").AsInteger
            Case enumElementoComum.VPA
                parcdContaContabil = cDados.FieldByName("cdContaContabilVPA").AsInteger
            Case enumElementoComum.RestosAPagarProcessados
                parcdContaContabil = cDados.FieldByName("cdRestosProcessados").AsInteger
            Case enumElementoComum.RestosAPagarNaoProcessados
                parcdContaContabil = cDados.FieldByName("cdRestosNaoProcessados").AsInteger
            Case enumElementoComum.ContaControleNaoLiquidados
                parcdContaContabil = cDados.FieldByName("cdRestosNaoProcLiquidados").AsInteger
            Case enumElementoComum.ClasseControle
                parcdContaContabil = cDados.FieldByName("cdClasseControle").AsInteger
            Case enumElementoComum.AdiantamentoRArPP
                parcdContaContabil = cDados.FieldByName("cdContaAdiantamento").AsInteger
            Case enumElementoComum.ObrigacoesReconhecidasCompetencia
                parcdContaContabil = cDados.FieldByName("cdObrigacaoReconhecidaCompetencia").AsInteger
            Case enumElementoComum.ContaPassivoPermanente
                parcdContaContabil = cDados.FieldByName("cdPatrimonioLiquido").AsInteger

            ' On the debit side the account is cdPassivoFinanceiro. On the credit side the
            ' posting's debit account is loaded: if its idIndicadorSuperavit is 2 that account
            ' itself is used, otherwise its linked cdContaPassivoFinanceiro. A failed load returns
            ' False.
            Case enumElementoComum.PassivoCircolanteFinanceiro
                If parContaDebito Then
                    parcdContaContabil = Me.cDados.FieldByName("cdPassivoFinanceiro").AsInteger
                Else

                    If Not funCarregaContaContabil(Me.cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger, Me.cDados.FieldByName("cdUnidadeGestora").AsInteger, Me.cDados.FieldByName("dtMovimento").AsDate, vContaContabil, parMensagem) Then
                        Exit Function
                    End If

                    If vContaContabil.idIndicadorSuperavit = 2 Then
                        parcdContaContabil = vContaContabil.cdConta
                    Else
                        parcdContaContabil = vContaContabil.cdContaPassivoFinanceiro
                    End If
                End If

            ' Codes 121 to 125 are passed on unchanged, as enumElementoComum values, to
            ' funPesquisaContaContabilConfiguracaoNatureza, together with the record's revenue
            ' nature and a deduction of 0.
            Case 121 To 125

                parcdContaContabil = funPesquisaContaContabilConfiguracaoNatureza(cDados.FieldByName("cdNaturezaReceita").AsString, _
                                                                                   CType(parcdContaContabil, GARMETIX.Financeira.Dominio.enumElementoComum), parMensagem, 0)

            ' Same lookup as the range above, but it passes the record's idDeducaoReceita as the
            ' deduction.
            Case enumElementoComum.IdDeducaoDeducaoReceita
                parcdContaContabil = funPesquisaContaContabilConfiguracaoNatureza(cDados.FieldByName("cdNaturezaReceita").AsString, _
                                                                                CType(enumElementoComum.IdDeducaoDeducaoReceita, GARMETIX.Financeira.Dominio.enumElementoComum), _
                                                                                parMensagem, _
                                                                                cDados.FieldByName("idDeducaoReceita").AsInteger)

            Case Else
                'qualquer outro numero, segue o cadastro
                Exit Function
        End Select

        ' Apart from an early Exit, parMensagem is the only failure signal from the lookups above.
        ' A lookup that reports an error through it makes the result False, even though
        ' parcdContaContabil may already hold the new value.
        If parMensagem = "" Then
            funPesquisaContaContabilElementoComum = True
        End If
        Exit Function


    End Function

End Class
