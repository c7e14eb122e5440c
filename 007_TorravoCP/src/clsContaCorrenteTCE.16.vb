' Builds and writes the MovimentoCC_TCE rows for one accounting entry. funInsereCC_TCE fills one
' insert container from a sequence of class-level containers (due dates, schedules, financial
' programming, transfers, creditors, resource sources, apportionments and the several "Multiplos"
' sets), adding one row per record. Most rows are seeded from parMovimentoCC and
' subAtualizaCamposBasicosCC. If no container yields a row, a single row is built from the
' movement itself. The rows then get status fields, a value check against the entry, and the
' required-element check in funValidaCamposNaoInformados before Executar writes them. When
' glfRefazMovimentoCC is set, most errors mark rows with status 5 and set glfRefazMovimentoCCErros
' instead of aborting.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils

Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao
Imports System.Data.SqlClient


Partial Public Class clsContaCorrenteTCE

    ''' <summary>
    ''' Reads vlMovimento of the single Movimento row identified by unit and sequence, building the
    ''' query by concatenating the two integers, and converts the result with CDec.
    ''' </summary>
    Private Shared Function funRetornaValorMovimento(ByVal parCdUnidadeGestora As Integer, ByVal parNrSequencia As Integer) As Decimal
        funRetornaValorMovimento = CDec(supValorSQL("SELECT vlMovimento FROM Movimento WHERE cdUnidadeGestora = " & parCdUnidadeGestora & " AND nrSequencia = " & parNrSequencia, 512, glbDatabaseMvtoODBC, "vlMovimento", 0))
    End Function

    ''' <summary>
    ''' Returns True only after the rows are written by Executar. Validation failures return False
    ''' with parMensagemErro set. A failed level query, a failed Executar or an exception also
    ''' return False but leave parMensagemErro unchanged. parElementosCC drives both the field
    ''' filter for the 27_13 set and the final element check. parCC_DDR is used only by the
    ''' single-row fallback.
    ''' </summary>
    Private Function funInsereCC_TCE(ByVal parElementosCC As clsContainer, ByVal parMovimentoCC As clsContainer, ByVal parDadosLancamentoContabil As clsContainer, ByVal parContaContabil As Integer, ByVal parTipoLancamento As String, _
        ByVal parContaCorrenteTCE As Integer, ByVal pardtAlteracao As Date, ByVal parNrSequencia As Integer, ByVal parValor As Decimal, ByVal parCC_DDR As Boolean, ByRef parMensagemErro As String) As Boolean

        Dim lclsContainer As clsContainerDB
        Dim lim As Short
        Dim lvlMovimentoSoma As Decimal
        ' Used only when glfMovimentoMultiplos_36CC has records, to check the pension regime and
        ' contribution type against the account level.
        Dim lclsDetContribuicoesPrev As clsDetContribuicoesPrev = New clsDetContribuicoesPrev
        ' Stays empty when the account-level query finds no row, and is then passed as is to
        ' ValidaRegrasTCE and into the error text.
        Dim lstrNivel As String = ""
        Dim lrsTemp As DAORecordset

        Try
            lclsContainer = New clsContainerDB
            ' DeleteAll right after initialization starts the row set empty, so the later Count =
            ' 0 test reflects only rows added by this call.
            lclsContainer.Inicializar("MovimentoCC_TCE", enuBancoFinanceira.Financeira, TipoParametro.Movimento)

            lclsContainer.Servico = enumContainerDBServico.enuInsert
            lclsContainer.CamposChave = "nrSequenciaCC_TCE"
            ' The key nrSequenciaCC_TCE is marked for generation, so no loop below sets it.
            lclsContainer.GeraId = True
            lclsContainer.Data.DeleteAll()

            ' One row per due date. Unlike the later loops, the basic fields are set before
            ' parMovimentoCC is loaded, so the movement record's values are applied last here.
            If glfMovimentoVencimentoCC.Count > 0 Then
                glfMovimentoVencimentoCC.MoveFirst()
                Do While Not glfMovimentoVencimentoCC.EOF
                    lclsContainer.Data.Insert()
                    subAtualizaCamposBasicosCC(parDadosLancamentoContabil, parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString, parNrSequencia, parTipoLancamento, parContaCorrenteTCE, parContaContabil, pardtAlteracao, parValor, lclsContainer)

                    lclsContainer.Data.LoadRecordFromContainer(parMovimentoCC)
                    lclsContainer.Data.FieldByName("dtVencimento").AsDate = glfMovimentoVencimentoCC.FieldByName("dtVencimento").AsDate

                    ' With a VPD movement, each due-date value is scaled by parValor over the
                    ' system movement's value. For example, a due date of 300 with parValor 500
                    ' and a movement of 1000 gives 300 × 500 / 1000 = 150. The lookup uses
                    ' nrSequenciaSistema; nrSequenciaMovimentoVPD only decides whether this branch
                    ' runs.
                    If parDadosLancamentoContabil.FieldByName("nrSequenciaMovimentoVPD").AsInteger > 0 Then
                        Dim lvlMovimentoVPD = funRetornaValorMovimento(parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parDadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger)

                        If lvlMovimentoVPD <> 0 Then
                            lclsContainer.Data.FieldByName("vlVencimento").AsCurrency = (glfMovimentoVencimentoCC.FieldByName("vlVencimento").AsCurrency * parValor) / lvlMovimentoVPD
                        Else
                            ' A zero movement value would make the division fail, so the whole
                            ' parValor is used as the due-date value instead.
                            lclsContainer.Data.FieldByName("vlVencimento").AsCurrency = parValor
                        End If
                        lclsContainer.Data.FieldByName("vlMovimento").AsCurrency = parValor
                    Else
                        ' Without VPD the due-date value is copied unchanged. vlMovimento follows
                        ' it except for functionalities 82 and 83, where the value left by the
                        ' earlier steps is kept.
                        lclsContainer.Data.FieldByName("vlVencimento").AsCurrency = glfMovimentoVencimentoCC.FieldByName("vlVencimento").AsCurrency

                        'Quando o movimento tem o idFuncionalidada 82 ou 83 , significa que a parcela sera cancelada por estorno
                        'e, portanto, o valor da parcela será subtraida do valor transferido. Nesse caso, o vlMovimento passado
                        'na função funInsereCC é o valor transferido. Se o valor da parcela for utilizado, o valor do
                        'movimento será incorreto, por isso, o movimento é tratado diferente.
                        If parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger <> 82 AndAlso parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger <> 83 Then
                            lclsContainer.Data.FieldByName("vlMovimento").AsCurrency = glfMovimentoVencimentoCC.FieldByName("vlVencimento").AsCurrency
                        End If
                    End If

                    glfMovimentoVencimentoCC.MoveNext()
                Loop
            End If


            ' One row per scheduled month. The month's vlMes becomes vlMovimento, and the expense
            ' group is carried over.
            If glfMovimentoCronogramaCC.Count > 0 Then
                glfMovimentoCronogramaCC.MoveFirst()
                Do While Not glfMovimentoCronogramaCC.EOF
                    lclsContainer.Data.Insert()
                    lclsContainer.Data.LoadRecordFromContainer(parMovimentoCC)
                    subAtualizaCamposBasicosCC(parDadosLancamentoContabil, parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString, parNrSequencia, parTipoLancamento, parContaCorrenteTCE, parContaContabil, pardtAlteracao, parValor, lclsContainer)

                    lclsContainer.Data.FieldByName("dtMes").AsInteger = glfMovimentoCronogramaCC.FieldByName("dtMes").AsInteger
                    lclsContainer.Data.FieldByName("vlMovimento").AsCurrency = glfMovimentoCronogramaCC.FieldByName("vlMes").AsCurrency
                    lclsContainer.Data.FieldByName("cdGrupoDespesa").AsInteger = glfMovimentoCronogramaCC.FieldByName("cdGrupoDespesa").AsInteger

                    glfMovimentoCronogramaCC.MoveNext()
                Loop
            End If

            ' Same pattern as the schedule loop, one row per month, but without an expense group.
            If glfMovimentoProgFinanceiraCC.Count > 0 Then
                glfMovimentoProgFinanceiraCC.MoveFirst()
                Do While Not glfMovimentoProgFinanceiraCC.EOF
                    lclsContainer.Data.Insert()
                    lclsContainer.Data.LoadRecordFromContainer(parMovimentoCC)
                    subAtualizaCamposBasicosCC(parDadosLancamentoContabil, parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString, parNrSequencia, parTipoLancamento, parContaCorrenteTCE, parContaContabil, pardtAlteracao, parValor, lclsContainer)

                    lclsContainer.Data.FieldByName("dtMes").AsInteger = glfMovimentoProgFinanceiraCC.FieldByName("dtMes").AsInteger
                    lclsContainer.Data.FieldByName("vlMovimento").AsCurrency = glfMovimentoProgFinanceiraCC.FieldByName("vlMes").AsCurrency

                    glfMovimentoProgFinanceiraCC.MoveNext()
                Loop
            End If

            ' These rows are loaded from the record itself rather than from parMovimentoCC.
            ' vlMovimento is stored as an absolute value, so a record of -250 is written as 250.
            If glfMovimentoMultiplos107e109CC.Count > 0 Then
                glfMovimentoMultiplos107e109CC.MoveFirst()
                Do While Not glfMovimentoMultiplos107e109CC.EOF
                    lclsContainer.Data.Insert()
                    lclsContainer.Data.LoadRecordFromContainer(glfMovimentoMultiplos107e109CC)
                    subAtualizaCamposBasicosCC(parDadosLancamentoContabil, parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString, parNrSequencia, parTipoLancamento, parContaCorrenteTCE, parContaContabil, pardtAlteracao, parValor, lclsContainer)

                    lclsContainer.Data.FieldByName("cdContaContabil").AsInteger = glfMovimentoMultiplos107e109CC.FieldByName("cdContaContabil").AsInteger
                    lclsContainer.Data.FieldByName("vlMovimento").AsCurrency = VB6Methods.Abs6(glfMovimentoMultiplos107e109CC.FieldByName("vlMovimento").AsCurrency)

                    ' When ajusteContrapartida is 1, the row takes the counterpart's sequence,
                    ' movement type and value type, replacing what the earlier steps left.
                    If glfMovimentoMultiplos107e109CC.FieldByName("ajusteContrapartida").AsInteger = 1 Then

                        lclsContainer.Data.FieldByName("nrSequencia").AsInteger = glfMovimentoMultiplos107e109CC.FieldByName("nrSequenciaContrapartida").AsInteger
                        lclsContainer.Data.FieldByName("cdTipoMovimento").AsInteger = glfMovimentoMultiplos107e109CC.FieldByName("cdTipoMovimento").AsInteger
                        lclsContainer.Data.FieldByName("idTipoValor").AsString = glfMovimentoMultiplos107e109CC.FieldByName("idTipoValor").AsString
                    End If

                    glfMovimentoMultiplos107e109CC.MoveNext()
                Loop
            End If

            ' Each record supplies its own idTipoValor as the entry type and its absolute
            ' vlMovimento as the value, in place of parTipoLancamento and parValor.
            If glfMovimentoMultiplos101CC.Count > 0 Then
                glfMovimentoMultiplos101CC.MoveFirst()
                Do While Not glfMovimentoMultiplos101CC.EOF
                    lclsContainer.Data.Insert()
                    lclsContainer.Data.LoadRecordFromContainer(glfMovimentoMultiplos101CC)
                    subAtualizaCamposBasicosCC(parDadosLancamentoContabil, parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString, parNrSequencia, glfMovimentoMultiplos101CC.FieldByName("idTipoValor").AsString, parContaCorrenteTCE, parContaContabil, pardtAlteracao, VB6Methods.Abs6(glfMovimentoMultiplos101CC.FieldByName("vlMovimento").AsCurrency), lclsContainer)

                    lclsContainer.Data.FieldByName("cdContaContabil").AsInteger = glfMovimentoMultiplos101CC.FieldByName("cdContaContabil").AsInteger
                    glfMovimentoMultiplos101CC.MoveNext()
                Loop
            End If

            ' Rows are copied as they stand; no basic fields or movement data are applied.
            If glfRefazMovimentoMSCPeloMovimentoTCE.Count > 0 Then
                glfRefazMovimentoMSCPeloMovimentoTCE.MoveFirst()
                Do While Not glfRefazMovimentoMSCPeloMovimentoTCE.EOF
                    lclsContainer.Data.Insert()
                    lclsContainer.Data.LoadRecordFromContainer(glfRefazMovimentoMSCPeloMovimentoTCE)

                    glfRefazMovimentoMSCPeloMovimentoTCE.MoveNext()
                Loop
            End If

            ' Same month-by-month pattern as the financial programming loop.
            If glfMovimentoTransferencia.Count > 0 Then
                glfMovimentoTransferencia.MoveFirst()
                Do While Not glfMovimentoTransferencia.EOF
                    lclsContainer.Data.Insert()
                    lclsContainer.Data.LoadRecordFromContainer(parMovimentoCC)
                    subAtualizaCamposBasicosCC(parDadosLancamentoContabil, parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString, parNrSequencia, parTipoLancamento, parContaCorrenteTCE, parContaContabil, pardtAlteracao, parValor, lclsContainer)

                    lclsContainer.Data.FieldByName("dtMes").AsInteger = glfMovimentoTransferencia.FieldByName("dtMes").AsInteger
                    lclsContainer.Data.FieldByName("vlMovimento").AsCurrency = glfMovimentoTransferencia.FieldByName("vlMes").AsCurrency

                    glfMovimentoTransferencia.MoveNext()
                Loop
            End If

            ' The creditor record is loaded after the movement and the basic fields, so its values
            ' are applied last.
            If glfCredoresEmissaoPagto.Count > 0 Then
                glfCredoresEmissaoPagto.MoveFirst()
                Do While Not glfCredoresEmissaoPagto.EOF

                    lclsContainer.Data.Insert()
                    lclsContainer.Data.LoadRecordFromContainer(parMovimentoCC)
                    subAtualizaCamposBasicosCC(parDadosLancamentoContabil, parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString, parNrSequencia, parTipoLancamento, parContaCorrenteTCE, parContaContabil, pardtAlteracao, parValor, lclsContainer)
                    lclsContainer.Data.LoadRecordFromContainer(glfCredoresEmissaoPagto)

                    glfCredoresEmissaoPagto.MoveNext()

                Loop
            End If

            ' Same layering as the creditor loop: movement, then basic fields, then the
            ' resource-source record.
            If glfMovimentoFonteRecursoCC.Count > 0 Then
                glfMovimentoFonteRecursoCC.MoveFirst()
                Do While Not glfMovimentoFonteRecursoCC.EOF
                    lclsContainer.Data.Insert()
                    lclsContainer.Data.LoadRecordFromContainer(parMovimentoCC)
                    subAtualizaCamposBasicosCC(parDadosLancamentoContabil, parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString, parNrSequencia, parTipoLancamento, parContaCorrenteTCE, parContaContabil, pardtAlteracao, parValor, lclsContainer)
                    lclsContainer.Data.LoadRecordFromContainer(glfMovimentoFonteRecursoCC)

                    glfMovimentoFonteRecursoCC.MoveNext()
                Loop
            End If

            ' Same layering, with the apportionment record applied last.
            If glfRateioReceitaVinculadaFonte.Count > 0 Then
                glfRateioReceitaVinculadaFonte.MoveFirst()
                Do While Not glfRateioReceitaVinculadaFonte.EOF
                    lclsContainer.Data.Insert()
                    lclsContainer.Data.LoadRecordFromContainer(parMovimentoCC)
                    subAtualizaCamposBasicosCC(parDadosLancamentoContabil, parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString, parNrSequencia, parTipoLancamento, parContaCorrenteTCE, parContaContabil, pardtAlteracao, parValor, lclsContainer)
                    lclsContainer.Data.LoadRecordFromContainer(glfRateioReceitaVinculadaFonte)

                    glfRateioReceitaVinculadaFonte.MoveNext()
                Loop
            End If

            ' Only selected fields are copied from each record: fields named as elements in
            ' parElementosCC, plus vlMovimento and idEmpenho. dtAnoEmissao is also copied, but
            ' only for account 7 in SC or RO, or account 9 in SP.
            If glfMovimentoMultiplos27_13CC.Count > 0 Then
                glfMovimentoMultiplos27_13CC.MoveFirst()
                Do While Not glfMovimentoMultiplos27_13CC.EOF
                    lclsContainer.Data.Insert()
                    lclsContainer.Data.LoadRecordFromContainer(parMovimentoCC)
                    subAtualizaCamposBasicosCC(parDadosLancamentoContabil, parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString, parNrSequencia, parTipoLancamento, parContaCorrenteTCE, parContaContabil, pardtAlteracao, parValor, lclsContainer)
                    With lclsContainer
                        ' Fields are indexed from 1 to FieldCount. Because And binds tighter than
                        ' OrElse, each account/state/field triple in the condition is tested as
                        ' one group.
                        For lim = 1 To glfMovimentoMultiplos27_13CC.FieldCount
                            'Pontas Soltas Seto 
                            If parElementosCC.Locate("dsCampoElementoComum", glfMovimentoMultiplos27_13CC.Field(lim).Name) OrElse glfMovimentoMultiplos27_13CC.Field(lim).Name = "vlMovimento" OrElse glfMovimentoMultiplos27_13CC.Field(lim).Name = "idEmpenho" OrElse glfCdContaCorrenteTCE = 7 And glbUFPrefeitura = "SC" And glfMovimentoMultiplos27_13CC.Field(lim).Name = "dtAnoEmissao" OrElse glfCdContaCorrenteTCE = 7 And glbUFPrefeitura = "RO" And glfMovimentoMultiplos27_13CC.Field(lim).Name = "dtAnoEmissao" OrElse glfCdContaCorrenteTCE = 9 And glbUFPrefeitura = "SP" And glfMovimentoMultiplos27_13CC.Field(lim).Name = "dtAnoEmissao" Then
                                .Data.FieldByName(glfMovimentoMultiplos27_13CC.Field(lim).Name).Value = glfMovimentoMultiplos27_13CC.Field(lim).Value
                            End If
                        Next
                    End With
                    glfMovimentoMultiplos27_13CC.MoveNext()
                Loop
            End If

            ' Same layering as the creditor loop, with the 104 record applied last.
            If glfMovimentoMultiplos104CC.Count > 0 Then
                glfMovimentoMultiplos104CC.MoveFirst()
                Do While Not glfMovimentoMultiplos104CC.EOF
                    lclsContainer.Data.Insert()
                    lclsContainer.Data.LoadRecordFromContainer(parMovimentoCC)
                    subAtualizaCamposBasicosCC(parDadosLancamentoContabil, parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString, parNrSequencia, parTipoLancamento, parContaCorrenteTCE, parContaContabil, pardtAlteracao, parValor, lclsContainer)
                    lclsContainer.Data.LoadRecordFromContainer(glfMovimentoMultiplos104CC)

                    glfMovimentoMultiplos104CC.MoveNext()
                Loop
            End If

            ' Same layering, with the _03 record applied last.
            If glfMovimentoMultiplos_03CC.Count > 0 Then
                glfMovimentoMultiplos_03CC.MoveFirst()
                Do While Not glfMovimentoMultiplos_03CC.EOF
                    lclsContainer.Data.Insert()
                    lclsContainer.Data.LoadRecordFromContainer(parMovimentoCC)
                    subAtualizaCamposBasicosCC(parDadosLancamentoContabil, parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString, parNrSequencia, parTipoLancamento, parContaCorrenteTCE, parContaContabil, pardtAlteracao, parValor, lclsContainer)
                    lclsContainer.Data.LoadRecordFromContainer(glfMovimentoMultiplos_03CC)

                    glfMovimentoMultiplos_03CC.MoveNext()
                Loop
            End If

            '**************************************************
            If glfMovimentoMultiplos_38CC.Count > 0 Then
                ' Same layering, with the _38 record applied last.
                glfMovimentoMultiplos_38CC.MoveFirst()
                Do While Not glfMovimentoMultiplos_38CC.EOF
                    lclsContainer.Data.Insert()
                    lclsContainer.Data.LoadRecordFromContainer(parMovimentoCC)
                    subAtualizaCamposBasicosCC(parDadosLancamentoContabil, parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString, parNrSequencia, parTipoLancamento, parContaCorrenteTCE, parContaContabil, pardtAlteracao, parValor, lclsContainer)
                    lclsContainer.Data.LoadRecordFromContainer(glfMovimentoMultiplos_38CC)

                    glfMovimentoMultiplos_38CC.MoveNext()
                Loop
            End If

            '**************************************************
            If glfMovimentoMultiplos_36CC.Count > 0 Then

                ' Set up with the exercise year, the state and the creating unit before any rule
                ' check.
                lclsDetContribuicoesPrev.Inicializa(CShort(glbExercicio), glbUFPrefeitura, glbCdUgCriacao)
                ' The account's accounting level is read here because the pension rule check needs
                ' it. If the query fails, the function returns False without a message.
                If Not supConsultaSQL("" & _
                                        "SELECT cdNivelContabil " & _
                                        "FROM DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO" & _
                                        " WHERE cdContaContabil = " & parContaContabil, 0, glbDatabaseMvtoODBC, lrsTemp) Then
                    funInsereCC_TCE = False
                    Exit Function

                End If
                If Not lrsTemp.EOF Then lstrNivel = CStr(lrsTemp("cdNivelContabil").Value)
                lrsTemp.Close()

                ' If the rows already built are at least as many as the _36 records, and the
                ' functionality is not 82, 83, 15 or 16, the _36 data is laid over the existing
                ' rows. Otherwise the rows are rebuilt from the _36 records. For example, 3
                ' due-date rows and 1 _36 record are overlaid, while 0 rows and 2 records produce
                ' two new rows.
                If lclsContainer.Data.Count >= glfMovimentoMultiplos_36CC.Count AndAlso parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger <> 82 AndAlso
                                parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger <> 83 AndAlso parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger <> 15 AndAlso parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger <> 16 Then
                    ' The field is removed from the shared container itself, so the overlay below
                    ' cannot write a due date into the rows, and the container stays without it
                    ' afterwards.
                    glfMovimentoMultiplos_36CC.DeleteField("dtVencimento")
                    glfMovimentoMultiplos_36CC.MoveFirst()

                    ' Only the first _36 record is validated. Its cursor is not moved afterwards,
                    ' so every existing row receives that same record's fields.
                    If lclsDetContribuicoesPrev.ValidaRegrasTCE(lstrNivel, CShort(glfMovimentoMultiplos_36CC.FieldByName("cdTipoRegimePrevidenciario").AsInteger), CShort(glfMovimentoMultiplos_36CC.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger)) = False Then
                        parMensagemErro = "As informações do Regime Previdenciário e o Tipo de Contribuição Previdenciária são inválidas para a Conta Contábil informada (" & lstrNivel & ")"
                        ' In refazer mode the message is cut to 93 characters plus a period, and
                        ' processing continues with status 5. Otherwise the function stops here.
                        If glfRefazMovimentoCC = True Then
                            glfidStatus = 5
                            parMensagemErro = VB.Left(parMensagemErro, 93)
                            glfdsStatus = parMensagemErro & "."
                            glfRefazMovimentoCCErros = True
                        Else
                            funInsereCC_TCE = False
                            Exit Function
                        End If
                    End If

                    ' Walks every row built so far, applying the first _36 record to each.
                    lclsContainer.Data.MoveFirst()
                    Do While Not lclsContainer.Data.EOF
                        lclsContainer.Data.LoadRecordFromContainer(glfMovimentoMultiplos_36CC)

                        lclsContainer.Data.MoveNext()
                    Loop
                Else
                    ' Rows from all earlier loops are discarded, so the result holds exactly one
                    ' row per _36 record.
                    lclsContainer.Data.DeleteAll()
                    glfMovimentoMultiplos_36CC.MoveFirst()
                    Do While Not glfMovimentoMultiplos_36CC.EOF

                        ' Each record is validated before its row is built, with the same refazer
                        ' handling as the overlay branch.
                        If lclsDetContribuicoesPrev.ValidaRegrasTCE(lstrNivel, CShort(glfMovimentoMultiplos_36CC.FieldByName("cdTipoRegimePrevidenciario").AsInteger), CShort(glfMovimentoMultiplos_36CC.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger)) = False Then
                            parMensagemErro = "As informações do Regime Previdenciário e o Tipo de Contribuição Previdenciária são inválidas para a Conta Contábil informada (" & lstrNivel & ")"
                            If glfRefazMovimentoCC = True Then
                                glfidStatus = 5
                                parMensagemErro = VB.Left(parMensagemErro, 93)
                                glfdsStatus = parMensagemErro & "."
                                glfRefazMovimentoCCErros = True
                            Else
                                funInsereCC_TCE = False
                                Exit Function
                            End If
                        End If

                        lclsContainer.Data.Insert()
                        lclsContainer.Data.LoadRecordFromContainer(parMovimentoCC)
                        subAtualizaCamposBasicosCC(parDadosLancamentoContabil, parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString, parNrSequencia, parTipoLancamento, parContaCorrenteTCE, parContaContabil, pardtAlteracao, parValor, lclsContainer)

                        lclsContainer.Data.LoadRecordFromContainer(glfMovimentoMultiplos_36CC)

                        ' Only in ES: for superávit "P" the due date becomes January 1 of the
                        ' competence year, so 2021 gives 2021-01-01. Otherwise, when due dates
                        ' exist, the date at the due-date container's current position is used.
                        If glbUFPrefeitura = "ES" Then
                            If parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString = "P" Then
                                lclsContainer.Data.FieldByName("dtVencimento").AsDate = New Date(glfMovimentoMultiplos_36CC.FieldByName("dtAnoCompetencia").AsInteger, 1, 1)
                            Else
                                If glfMovimentoVencimentoCC.Count > 0 Then
                                    lclsContainer.Data.FieldByName("dtVencimento").AsDate = glfMovimentoVencimentoCC.FieldByName("dtVencimento").AsDate
                                End If
                            End If
                        End If

                        ' The due-date value mirrors the record's movement value.
                        lclsContainer.Data.FieldByName("vlVencimento").AsCurrency = glfMovimentoMultiplos_36CC.FieldByName("vlMovimento").AsCurrency

                        glfMovimentoMultiplos_36CC.MoveNext()
                    Loop
                End If

            End If
            '**************************************************
            If lclsContainer.Data.Count = 0 Then
                ' Fallback when no container produced a row: one row from the movement and the
                ' basic fields. Only this path calls funGravaFR_DDR.
                lclsContainer.Data.Insert()
                lclsContainer.Data.LoadRecordFromContainer(parMovimentoCC)

                subAtualizaCamposBasicosCC(parDadosLancamentoContabil, parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString, parNrSequencia, parTipoLancamento, parContaCorrenteTCE, parContaContabil, pardtAlteracao, parValor, lclsContainer)

                ' Grava as informações de Fonte de Recursos para DDR
                If Not funGravaFR_DDR(parElementosCC, parMovimentoCC, parDadosLancamentoContabil, parCC_DDR) Then
                    funInsereCC_TCE = False
                    Exit Function
                End If
            End If

            ' Final pass over every row. From 2018 on, unless glfCC_MSC is set, both
            ' revenue-nature ids are mapped by FugObterIdNaturezaReceitaTCE.
            lclsContainer.Data.MoveFirst()

            Do While Not lclsContainer.Data.EOF()

                If glbExercicio >= 2018 AndAlso Not glfCC_MSC Then
                    lclsContainer.Data.FieldByName("idNaturezaReceita").Value = FugObterIdNaturezaReceitaTCE(lclsContainer.Data.FieldByName("idNaturezaReceita").AsInteger, glbExercicio)
                    lclsContainer.Data.FieldByName("idNaturezaReceitaOriginal").Value = FugObterIdNaturezaReceitaTCE(lclsContainer.Data.FieldByName("idNaturezaReceitaOriginal").AsInteger, glbExercicio)
                End If

                ' Stamps the current class-level status, which may already be 5 from the pension
                ' checks above.
                lclsContainer.Data.FieldByName("idStatus").Value = glfidStatus
                lclsContainer.Data.FieldByName("dsStatus").Value = glfdsStatus

                lclsContainer.Data.MoveNext()
            Loop

            ' From 2016 on, the rows must add up to the entry value. The condition skips the check
            ' only when functionality 137 runs in refazer mode.
            If glbExercicio >= 2016 Then
                If (Not parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 137) OrElse (parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 137 AndAlso Not glfRefazMovimentoCC) Then
                    'validação pouco antes de gerar o arquivo para o TCE,  '09/2017'
                    If glfMovimentoVencimentoCC.Count > 0 Then
                        ' When due dates exist, their values are summed instead of vlMovimento.
                        ' The comparison is exact, so rows of 100 and 250 against an entry of 400
                        ' report 350 versus 400.
                        lvlMovimentoSoma = lclsContainer("vlVencimento").Sum 'VENCIMENTO
                    Else
                        lvlMovimentoSoma = lclsContainer("vlMovimento").Sum
                    End If

                    If lvlMovimentoSoma <> parDadosLancamentoContabil.FieldByName("vlMovimento").AsCurrency Then
                        parMensagemErro = "O valor do movimento contábil (" & VB6Methods.Format6(parDadosLancamentoContabil.FieldByName("vlMovimento").AsCurrency, "##,##0.00", 0, 0) & ") é diferente do valor do movimento corrente (" & VB6Methods.Format6(lvlMovimentoSoma, "##,##0.00", 0, 0) & ")."

                        ' In refazer mode every row is restamped with status 5 and the message,
                        ' and the write still happens.
                        If glfRefazMovimentoCC = True Then
                            glfidStatus = 5
                            glfdsStatus = parMensagemErro
                            glfRefazMovimentoCCErros = True

                            lclsContainer.Data.MoveFirst()
                            Do While Not lclsContainer.Data.EOF()
                                lclsContainer.Data.FieldByName("idStatus").Value = glfidStatus
                                lclsContainer.Data.FieldByName("dsStatus").Value = glfdsStatus

                                lclsContainer.Data.MoveNext()
                            Loop
                        Else
                            ' Outside refazer mode a line break is prefixed to the message, and
                            ' nothing is written.
                            parMensagemErro = vbCrLf & parMensagemErro
                            lclsContainer = Nothing
                            funInsereCC_TCE = False
                            Exit Function
                        End If
                    End If
                End If
            End If

            ' Faz a validação dos campos não informados antes de gravar a informação
            If Not funValidaCamposNaoInformados(parElementosCC, lclsContainer, parMensagemErro) Then
                ' The element check may already have marked a row with status 5 and returned True
                ' in refazer mode, so the write below still runs.
                funInsereCC_TCE = False
                Exit Function
            End If

            ' If Executar fails, False is returned without setting a message here.
            If Not lclsContainer.Executar Then
                lclsContainer = Nothing
                funInsereCC_TCE = False
                Exit Function
            End If

            lclsContainer = Nothing
            lclsDetContribuicoesPrev = Nothing
            funInsereCC_TCE = True

        Catch ex As Exception
            ' Exceptions are passed to the shared handler and reported only through the False
            ' result, not through parMensagemErro.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            funInsereCC_TCE = False
        End Try

    End Function

    ''' <summary>
    ''' Checks each row against each element of the account. parMensagemErro is cleared first, so a
    ''' message the caller set earlier in refazer mode does not survive a successful check.
    ''' </summary>
    Private Function funValidaCamposNaoInformados(ByVal parElementosCC As clsContainer, ByVal parDadosInsere As clsContainerDB, ByRef parMensagemErro As String) As Boolean
        parMensagemErro = ""
        parDadosInsere.Data.MoveFirst()

        Do While Not parDadosInsere.Data.EOF()

            parElementosCC.MoveFirst()
            Do While Not parElementosCC.EOF

                ' An element counts as missing only when its idClassificacao is 0, the row is
                ' still at status 0, and funIdCampoNaoInformado judges the row's value for that
                ' element's field as not informed. Rows already at status 5 are skipped.
                If parElementosCC.FieldByName("idClassificacao").AsInteger = 0 AndAlso parDadosInsere("idStatus").AsInteger = 0 AndAlso funIdCampoNaoInformado(parElementosCC.FieldByName("idElementoComum").AsInteger, parDadosInsere(parElementosCC.FieldByName("dsCampoElementoComum").AsString), CShort(parDadosInsere("cdcontacorrentetce").AsInteger), parDadosInsere("idSuperavitFinanceiro").AsString, CShort(parDadosInsere("cdTipoRegimePrevidenciario").AsInteger)) Then
                    parMensagemErro = "Não foi definido o elemento '" & parElementosCC.FieldByName("dsFinalidade").AsString & "'. "
                    ' The element's purpose text is followed by a complement chosen by element id.
                    parMensagemErro = parMensagemErro & funVerificarMontagemMensagemComplementoMSC(parElementosCC.FieldByName("idElementoComum").AsInteger)

                    ' The row is marked in place, so in refazer mode it is written with status 5
                    ' and this message.
                    parDadosInsere("idStatus").AsInteger = 5
                    parDadosInsere("dsStatus").AsString = parMensagemErro
                    glfRefazMovimentoCCErros = True

                    If Not glfRefazMovimentoCC Then
                        'Caso seja refazer CC (geração CC), deve permitir que prossiga, para que possa mudar o status para CC com erro.
                        Return False
                    End If

                    ' Returning here ends both loops, so only the first missing element is
                    ' recorded, and later rows are left unchecked.
                    Return True
                End If

                parElementosCC.MoveNext()
            Loop

            parDadosInsere.Data.MoveNext()
        Loop

        ' Reached only when no row lacks a required element; parMensagemErro stays empty.
        Return True

    End Function

End Class
