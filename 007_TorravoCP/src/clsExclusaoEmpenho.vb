' Validates and records the removal of an empenho or subempenho in the financial database, working
' from a single-record container whose key fields (unit, year, number, subempenho sequence, type)
' feed every query. Callers reach that container through Dados, and subInicializaContainer must
' have defined its fields and record before any check or log routine reads it. funPodeExcluir
' applies the blocking rules in turn: a locked January for prior-year empenhos, TCE-SC
' transmission, active bank orders, locked movement months and, under CPADM, linked retentions. It
' reports the first failure through its ByRef message. funInsereLog writes audit entries
' describing the earliest movement found, or a no-movement note, and
' funAjustaItensChequeBorderoEstornoPagamento rewrites the matching cheque/bordero item from a
' movement row.
Option Strict Off
Option Explicit On

Imports FinanceiroServico = GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Base.BD
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Dominio.Financeiro
Imports SULibrary
Imports VBLibrary

Partial Public Class clsExclusaoEmpenho

    '*------------------------------------------------------------------------------------------
    '* Classe..............: clsExclusaoEmpenho
    '* Objetivo...........: Excluir um empenho no Sistema Financeiro e também
    '*                      excluir, se for o caso, a despesa e o fornecedor do CPF
    '*------------------------------------------------------------------------------------------

    '-- Espelho das Tabelas de Dados e Manutenção de Sessão
    Private LocCdDespesa As Integer
    Private locnrSubempenho As Short
    Private locCdCentroCusto As Integer
    '-- Definição do Container de Dados

    Public ReadOnly Property Dados As clsContainer
        Get
            ' The container handed out here is the same cDados whose fields funPodeExcluir and
            ' funInsereLog read, so values a caller sets through it drive those checks.
            Return cDados
        End Get
    End Property

    ''' <summary>
    ''' Takes a Movimento row and marks the matching cheque/bordero item as paid again. It returns
    ''' True only when the UPDATE runs with a zero result code from supCreateRecordset, and False
    ''' otherwise.
    ''' </summary>
    Private Function funAjustaItensChequeBorderoEstornoPagamento(psnpMovimento As DAORecordset) As Boolean

        Dim resp As Boolean
        Dim glfSQL As String

        ' The update resets idStatusObe to 0, sets idPago to 'S', points nrSequenciaPagamento at
        ' the movement's nrSequenciaSistema and clears dtSituacaoOB. Fix drops any fractional part
        ' of nrDocumentoPagto, so 123.7 is matched as 123. The subquery narrows the match to the
        ' item whose nrSequenciaSistema equals that of the Movimento row in the same unit whose
        ' nrSequencia is the given movement's nrSequenciaSistema.
        glfSQL = "UPDATE ItensChequeBordero " _
               & " SET    idStatusObe = 0," _
               & "        idPago = 'S'," _
               & "        nrSequenciaPagamento = " & psnpMovimento("nrSequenciaSistema").Value & "," _
               & "        dtSituacaoOB = Null" _
               & " WHERE cdContaContabil = " & psnpMovimento("cdContrapartida").Value _
               & "   AND cdUnidadeGestora = " & psnpMovimento("cdUnidadeGestora").Value _
               & "   AND dtAnoEmissao = " & psnpMovimento("dtAnoEmissao").Value _
               & "   AND nrEmpenho = " & funSQLAjustaString(psnpMovimento("nrEmpenho").Value & "") _
               & "   AND nrSequenciaSubEmpenho = " & psnpMovimento("nrSequenciaSubEmpenho").Value _
               & "   AND idEmpenho = " & psnpMovimento("idEmpenho").Value _
               & "   AND idDocumentoPagto = " & psnpMovimento("idDocumentoPagto").Value _
               & "   AND nrDocumentoPagto = " & Fix(psnpMovimento("nrDocumentoPagto").Value) _
               & "   AND nrSequenciaSistema = (SELECT nrSequenciaSistema FROM Movimento " _
               & "                                                       WHERE Movimento.cdUnidadeGestora = " & psnpMovimento("cdUnidadeGestora").Value _
               & "                                                       AND Movimento.nrSequencia = " & psnpMovimento("nrSequenciaSistema").Value & ")"

        ' Any non-zero code leaves resp at its default False, which is what the caller receives.
        If supCreateRecordset(glfSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpReadWrite, glbPlataforma) = 0 Then
            resp = True
        End If

        Return resp

    End Function

    ''' <summary>
    ''' Rebuilds the container from scratch: DeleteAll drops earlier fields and data, the eight
    ''' fields are declared with their types, and Insert adds the single record that every
    ''' FieldByName call in this class reads.
    ''' </summary>
    Private Sub subInicializaContainer()

        'ATENÇÃO: CASO ALTERE OS DADOS DO CONTÊINER, ALTERAR TAMBÉM O MÉTODO INICIALIZA
        ' DO MÓDULO PLDadosSessao 

        cDados.DeleteAll()

        cDados.AddField("cdUnidadeGestora", enuContainerDataType.PLsngNumeric)
        cDados.AddField("cdDespesa", enuContainerDataType.PLsngNumeric)
        cDados.AddField("dtAnoEmissao", enuContainerDataType.PLsngNumeric)
        cDados.AddField("nrEmpenho", enuContainerDataType.PLstrString)
        cDados.AddField("nrSequenciaSubEmpenho", enuContainerDataType.PLsngNumeric)
        cDados.AddField("idEmpenho", enuContainerDataType.PLsngNumeric)
        cDados.AddField("ExecutandoCPADM", enuContainerDataType.PLblnBoolean)
        cDados.AddField("IgnoraConsistenciaMesJaneiroEncerrado", enuContainerDataType.PLblnBoolean)

        cDados.Insert()

    End Sub

    ''' <summary>
    ''' Declared with no return type, so the result is an Object. Only the two Return True
    ''' statements yield True. The TCE-SC branch returns False, and each Exit Function leaves the
    ''' result as Nothing. parMensagemErro is filled for rule violations, but a failed query exits
    ''' with the message unchanged.
    ''' </summary>
    Private Function funPodeExcluir(ByRef parMensagemErro As String)

        Dim glfSql As String = ""
        Dim grsdMovimento As DAORecordset
        Dim blnEmpenhoComMovimento As Boolean

        ' The January lock check applies only when idEmpenho is 1 and the issue year is before
        ' glbExercicio, which the message below calls restos a pagar. For example, with
        ' glbExercicio one year after dtAnoEmissao the check runs; in the same year it is skipped.
        If cDados.FieldByName("idEmpenho").AsInteger = 1 And cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio Then

            blnEmpenhoComMovimento = False

            '-- Se estiver excluindo um Subempenho
            If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then

                ' Looks for the subempenho issued within the current exercise. A row found here
                ' sets blnEmpenhoComMovimento and exempts it from the January lock check.
                glfSql = "SELECT dtEmissaoSubEmpenho"
                glfSql = glfSql & "  FROM SubEmpenho"
                glfSql = glfSql & " WHERE dtAnoEmissao = " & CStr(cDados.FieldByName("dtAnoEmissao").AsInteger)
                glfSql = glfSql & "   AND cdUnidadeGestora = " & CStr(cDados.FieldByName("cdUnidadeGestora").AsInteger)
                glfSql = glfSql & "   AND nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
                glfSql = glfSql & "   AND nrSequenciaSubEmpenho = " & CStr(cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger)
                glfSql = glfSql & "   AND YEAR(dtEmissaoSubempenho) = " & glbExercicio


                ' Passes 2 as the platform argument, while the other queries in this file pass
                ' glbPlataforma.
                If supCreateRecordset(glfSql, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, 2, grsdMovimento) <> 0 Then
                    Exit Function
                End If

                If (Not grsdMovimento.EOF) Then
                    blnEmpenhoComMovimento = True
                End If

                grsdMovimento.Close()

            End If

            '-- Se estiver excluindo um empenho ou o subempenho não tem movimentação em empenho/ano de exercícios anteriores
            '-- Se necessário, verifica se o mês de movimento está bloqueado
            If (Not blnEmpenhoComMovimento) AndAlso Not cDados.FieldByName("IgnoraConsistenciaMesJaneiroEncerrado").Value = True Then
                ' A False result from funVerificaMesBloqueado for month 1 is treated as blocked
                ' and stops the deletion with the restos a pagar message.
                If (Not funVerificaMesBloqueado(cDados.FieldByName("cdUnidadeGestora").AsInteger, 1, #12/30/1899#, False)) Then
                    parMensagemErro = "Atualização não permitida. Empenhos de restos a pagar não podem ser alterados quando o mês de Janeiro estiver com a situação 'Bloqueado' no sistema."
                    Exit Function
                End If
            End If

        End If


        'Caso o MUNICIPIO seja Do Estado de SC verifica se ja foi transmitido para o TCE
        If glbUFPrefeitura = "SC" Then
            ' Only municipalities with glbUFPrefeitura "SC" are checked. CShort raises an overflow
            ' error if any key value falls outside the Short range.
            If FugVerificaTransmissaoExecutadaTCESCIA(CShort(cDados.FieldByName("cdUnidadeGestora").AsInteger), CShort(cDados.FieldByName("dtAnoEmissao").AsInteger),
                                                      cDados.FieldByName("nrEmpenho").AsString, CShort(cDados.FieldByName("idEmpenho").AsInteger),
                                                      CShort(cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger)) Then
                ' Builds a two-line message joined by vbCrLf. This is the only rule failure that
                ' returns an explicit False.
                parMensagemErro = String.Format("Este empenho já foi transmitido para o TCE-SC pelo {0}, portanto não poderá ser excluído.{1}",
                                                "Transmissor Nimbus", vbCrLf)
                parMensagemErro = parMensagemErro & String.Format("Para poder excluí-lo, é necessário cancelar o seu envio utilizando o {0}.", "Transmissor Nimbus")
                Return False
            End If
        End If

        ' Only runs when electronic bank order return processing is configured. It searches
        ' payment items of this empenho, narrowed by subempenho when the sequence is above zero.
        If glbUsaOrdemBancaria = enuOrdemBancariaEletronica.enuProcessaRetornoOBE Then

            glfSql = "SELECT idDocumentoPagto FROM ItensChequeBordero"
            glfSql = glfSql & " WHERE idEmpenho = " & cDados.FieldByName("idEmpenho").AsInteger
            glfSql = glfSql & " AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            glfSql = glfSql & " AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
            glfSql = glfSql & " AND nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
            If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
                glfSql = glfSql & " AND nrSequenciaSubempenho = " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
            End If
            ' Only items with idDocumentoPagto 2 whose idStatusOBE is not 4 are looked for; the
            ' message treats such items as a bank order that is not cancelled.
            glfSql = glfSql & " AND idDocumentoPagto = 2 "
            glfSql = glfSql & " AND idStatusOBE <> 4"
            If supCreateRecordset(glfSql, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, grsdMovimento) <> 0 Then
                Exit Function
            End If
            ' Any single matching row blocks the deletion.
            If (Not grsdMovimento.EOF) Then
                parMensagemErro = "Este documento está vinculado a uma Ordem Bancária com situação diferente de CANCELADA e por este motivo o mesmo não poderá ser atualizado."
                Exit Function
            End If
            grsdMovimento.Close()
        End If

        ' DISTINCT returns each pair of movement month and idBcteFinanceiro once, so each month is
        ' tested against the lock only once per flag value.
        glfSql = "SELECT DISTINCT MONTH(dtMovimento) MesMovimento, idBcteFinanceiro "
        glfSql = glfSql & "  FROM Movimento"
        glfSql = glfSql & " WHERE idEmpenho = " & cDados.FieldByName("idEmpenho").AsInteger
        glfSql = glfSql & " AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        glfSql = glfSql & " AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
        glfSql = glfSql & " AND nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
        If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
            glfSql = glfSql & " AND nrSequenciaSubempenho = " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
        End If
        If supCreateRecordset(glfSql, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, grsdMovimento) <> 0 Then
            Exit Function
        End If

        Do While Not grsdMovimento.EOF
            ' Rows flagged "M" are checked against month 14 instead of their calendar month. For
            ' example, a March row flagged "M" tests 14, while an unflagged March row tests 3. The
            ' first blocked month ends the loop with an error.
            If Not funVerificaMesBloqueado(cDados.FieldByName("cdUnidadeGestora").AsInteger, If(grsdMovimento("idBcteFinanceiro").Value = "M", 14, grsdMovimento("MesMovimento").Value), #12/30/1899#, False) Then
                parMensagemErro = "Existem lançamentos selecionado para atualização em que o mês de movimento já está bloqueado, não sendo possível efetuar a atualização"
                Exit Function
            End If
            grsdMovimento.MoveNext()
        Loop

        grsdMovimento.Close()

        ' Retention links are checked only when ExecutandoCPADM is set. Outside CPADM, reaching
        ' this point means every rule passed.
        If CBool(cDados.FieldByName("ExecutandoCPADM").Value) Then
            With New clsControleRetencao With {
                    .cdUnidadeGestora = cDados.FieldByName("cdUnidadeGestora").AsInteger,
                    .dtAnoEmissao = cDados.FieldByName("dtAnoEmissao").AsInteger,
                    .nrEmpenho = cDados.FieldByName("nrEmpenho").AsString,
                    .nrSequenciaSubEmpenho = cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger,
                    .idEmpenho = cDados.FieldByName("idEmpenho").AsInteger
               }
                ' VerificaRetencoesVinculadas receives the same ByRef message. When it returns
                ' False, the function falls through and the result is Nothing.
                If .VerificaRetencoesVinculadas(parMensagemErro, True, True) Then
                    Return True
                End If
            End With
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Writes the audit trail for the deletion. It returns True only when every log insert it
    ''' attempts succeeds. Any failed query or insert exits early with False. glbFuncao and
    ''' glbServico are globals rewritten before each insert, so each log call records whatever text
    ''' was built just before it.
    ''' </summary>
    Private Function funInsereLog(ByVal parMensagemErro As String) As Boolean

        Dim grsdMovimento As DAORecordset
        Dim glfSql As String

        Dim glfContaDespesa As Integer
        Dim glfVlMovimento As Decimal
        Dim glfCdFornecedor As Integer
        Dim glfDtMovimento As Date
        Dim glfnrSequencia As Integer

        ' TOP 1 with ORDER BY nrSequencia picks the movement with the lowest sequence number for
        ' this empenho or subempenho.
        glfSql = "Select TOP 1 * FROM Movimento"
        glfSql = glfSql & " WHERE idEmpenho = " & cDados.FieldByName("idEmpenho").AsInteger
        glfSql = glfSql & "   AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        glfSql = glfSql & "   AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
        glfSql = glfSql & "   AND nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
        If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
            glfSql = glfSql & " AND nrSequenciaSubEmpenho = " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
        End If
        glfSql = glfSql & " ORDER BY nrSequencia"

        If supCreateRecordset(glfSql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, grsdMovimento) = 0 Then

            '-- Se não achar nenhum movimento em nenhum mês, procura nos movimentos
            '-- de restos a pagar
            If grsdMovimento.EOF And cDados.FieldByName("dtAnoEmissao").AsInteger <> glbExercicio Then
                ' Falls back to MovimentoRestos only when nothing was found and the empenho was
                ' issued outside the current exercise. A current-year empenho with no movement
                ' goes straight to the no-movement log.
                glfSql = "Select TOP 1 * FROM MovimentoRestos"
                glfSql = glfSql & " WHERE idEmpenho = " & cDados.FieldByName("idEmpenho").AsInteger
                glfSql = glfSql & "   AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
                glfSql = glfSql & "   AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
                glfSql = glfSql & "   AND nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
                If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
                    glfSql = glfSql & " AND nrSequenciaSubEmpenho = " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
                End If
                glfSql = glfSql & " ORDER BY nrSequencia"
                If supCreateRecordset(glfSql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, grsdMovimento) <> 0 Then
                    Exit Function
                End If
            End If

            If Not grsdMovimento.EOF Then

                ' For idEmpenho 1 the logged account is the row's cdDespesa; for any other type it
                ' is cdContaContabil. The recordset is closed once the five values are copied out.
                glfContaDespesa = CInt(If(cDados.FieldByName("idEmpenho").AsInteger = 1, grsdMovimento("cdDespesa").Value, grsdMovimento("cdContaContabil").Value))
                glfVlMovimento = grsdMovimento("vlMovimento").Value
                glfCdFornecedor = CInt(grsdMovimento("cdFornecedor").Value)
                glfDtMovimento = CDate(grsdMovimento("dtMovimento").Value)
                glfnrSequencia = CInt(grsdMovimento("nrSequencia").Value)
                grsdMovimento.Close()
                '-- Inclui log na tabela de Log de Auditoria
                glbFuncao = "Lançamentos sem Integridade"
                ' Builds the short audit text. For idEmpenho 2, account 310, UG 7 and supplier 55,
                ' it starts "CC: 310 UG: 7 Ano: … F: 55 R$ …". The amount mask gives two decimals
                ' with group separators.
                glbServico = If(cDados.FieldByName("idEmpenho").AsInteger = 2, "CC: " & glfContaDespesa, "D: " & glfContaDespesa) _
                & " UG: " & cDados.FieldByName("cdUnidadeGestora").AsInteger _
                & " Ano: " & cDados.FieldByName("dtAnoEmissao").AsInteger _
                & " Nr: " & cDados.FieldByName("nrEmpenho").AsString _
                & " F: " & glfCdFornecedor _
                & " R$ " & VB6Methods.Format6(glfVlMovimento, "######,##0.00", 0, 0)

                If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
                    glbServico = glbServico & " S: " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
                End If

                '-- Coloca obs com outros empenhos excluídos juntos
                If Not String.IsNullOrWhiteSpace(glfObsExcluidas) Then
                    glbServico &= " " & glfObsExcluidas
                End If

                ' The short text goes to funIncluiLog first. Only after that succeeds is
                ' glbServico replaced by the longer text for the CPADM log, where the UG is padded
                ' to four digits, so 7 becomes "0007".
                If funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then

                    glbServico = "Seqüência: " & glfnrSequencia & " Data: " & glfDtMovimento _
                    & If(cDados.FieldByName("idEmpenho").AsInteger = 2, " Extra Conta Contábil: " & glfContaDespesa, " Despesa: " & glfContaDespesa) _
                    & " UG: " & VB6Methods.Format6(cDados.FieldByName("cdUnidadeGestora").AsInteger, "0000", 0, 0) _
                    & " Ano: " & cDados.FieldByName("dtAnoEmissao").AsInteger _
                    & " Número: " & cDados.FieldByName("nrEmpenho").AsString

                    If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
                        glbServico = glbServico & " Sub: " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
                    End If

                    glbServico = glbServico & " Fornecedor: " & glfCdFornecedor & " Valor: R$" & VB6Methods.Format6(glfVlMovimento, "######,##0.00", 0, 0)

                    If funIncluiLogCPADM(cDados.FieldByName("cdUnidadeGestora").AsInteger, glbDtMovimento, glbFuncao, glbServico, "A") Then
                        ' The key passed for the TCE check is idEmpenho, year, number and
                        ' subempenho concatenated with no separator. For example, type 1, number
                        ' "45" and subempenho 0 yield "1", then the year, then "450". A result
                        ' above zero triggers the extra "-TCE" log.
                        If FunCriticaPrestacaoContasTC(cDados.FieldByName("cdUnidadeGestora").AsInteger,
                                       cDados.FieldByName("idEmpenho").AsInteger & cDados.FieldByName("dtAnoEmissao").AsInteger &
                                       cDados.FieldByName("nrEmpenho").AsString & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger, 3, 0) > 0 Then

                            ' This third text drops sequence, date, account, supplier and value,
                            ' and keeps only the empenho's identity plus the CPADM/TCE note.
                            glbServico = " UG: " & VB6Methods.Format6(cDados.FieldByName("cdUnidadeGestora").AsInteger, "0000", 0, 0) _
                                        & " Ano: " & cDados.FieldByName("dtAnoEmissao").AsInteger _
                                        & " Número: " & cDados.FieldByName("nrEmpenho").AsString

                            If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
                                glbServico = glbServico & " Sub: " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
                            End If

                            glbServico = glbServico & "  - Atualizado através do CPadm e já prestou contas ao TCE"

                            If Not funIncluiLogCPADM(cDados.FieldByName("cdUnidadeGestora").AsInteger, glbDtMovimento, glbFuncao & "-TCE", glbServico, "A") Then
                                Exit Function
                            End If
                        End If
                    Else
                        Exit Function
                    End If

                Else
                    Exit Function
                End If

            Else

                '-- Inclui log na tabela de Log de Auditoria
                glbFuncao = "Lançamentos sem Integridade"

                ' With no movement the log identifies the empenho by padded keys. For example, UG
                ' 7 and number "45" give " UG: 0007 - Empenho: 000045/" followed by the four-digit
                ' year.
                glbServico = " UG: " & VB6Methods.Format6(cDados.FieldByName("cdUnidadeGestora").AsInteger, "0000", 0, 0) _
                         & " - Empenho: " & VB6Methods.Format6(cDados.FieldByName("nrEmpenho").AsString, "000000", 0, 0) _
                          & "/" & VB6Methods.Format6(cDados.FieldByName("dtAnoEmissao").AsInteger, "0000", 0, 0)

                If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
                    glbServico = glbServico & " Sub: " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
                End If
                glbServico = glbServico & " - Empenho Sem Movimentação"
                ' The same text is written to the general log, then to the CPADM log, and when
                ' FunCriticaPrestacaoContasTC reports a positive value, once more under the "-TCE"
                ' function name.
                If funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then
                    If Not funIncluiLogCPADM(cDados.FieldByName("cdUnidadeGestora").AsInteger, glbDtMovimento, glbFuncao, glbServico, "A") Then
                        Exit Function
                    Else
                        If FunCriticaPrestacaoContasTC(cDados.FieldByName("cdUnidadeGestora").AsInteger,
                                       cDados.FieldByName("idEmpenho").AsInteger & cDados.FieldByName("dtAnoEmissao").AsInteger &
                                       cDados.FieldByName("nrEmpenho").AsString & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger, 3, 0) > 0 Then

                            '-- Cria Novo log para o módulo de prestação de contas ao TCE
                            If Not funIncluiLogCPADM(cDados.FieldByName("cdUnidadeGestora").AsInteger, glbDtMovimento, glbFuncao & "-TCE", glbServico, "A") Then
                                Exit Function
                            End If


                        End If
                    End If


                Else
                    Exit Function
                End If
            End If

        Else
            Exit Function
        End If

        ' Only reached when the initial query succeeded and every insert on the chosen branch
        ' returned True.
        Return True

    End Function

End Class
