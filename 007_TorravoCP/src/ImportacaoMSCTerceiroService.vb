' Turns one month of MSC trial-balance rows for third-party creditors into current-account
' movement records and saves them as one batch. GravarImportacao first deletes any movements
' already imported for the unit and month. It then builds up to four records per row, each created
' by the factory for the row's cdContaCorrenteTCE and completed by AtribuiValoresMovimento with
' dates, user, unit and the elements specific to that account type. The list goes to a single
' Gravar call only after every row is built, so an exception while building stops before anything
' is saved.
Option Explicit On

Imports JALVIVIK.Xbrl.Importador
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio

Public NotInheritable Class ImportacaoMSCTerceiroService

    ''' <summary>
    ''' Gravar Movimentos do Balancete MSC para Credores Terceiros
    ''' 460 - Valor inicial em conta corrente (Debito)
    ''' 461 - Valor inicial em conta corrente (Credito)
    ''' 464 - Total debitado em conta corrente
    ''' 465 - Total creditado em conta corrente
    ''' </summary>
    ''' <param name="parExercicio"></param>
    ''' <param name="parCdUnidadeGestora"></param>
    ''' <param name="parcdUsuario"></param>
    ''' <param name="parListaMovimentosCCMSCDTO"></param>
    ''' <param name="parEncerramento"></param>
    ''' <returns></returns>
    Public Shared Function GravarImportacao(ByVal parExercicio As Short,
                                            ByVal parCdUnidadeGestora As Short,
                                            ByVal parcdUsuario As Short,
                                            ByVal parListaMovimentosCCMSCDTO As ListaMovimentosCCMSCDTO,
                                            ByVal parEncerramento As Boolean,
                                            ByRef parMensagem As String) As Boolean

        ' The factory gives each record the element set for its cdContaCorrenteTCE, which
        ' AtribuiValoresMovimento then fills.
        Dim vfaMvtoContaCorrente As New MovimentoContaCorrenteFactory(CShort(glbExercicio))
        Dim vcoMvtoContaCorrente As New MovimentoContaCorrenteSRV()
        Dim vdtoMvtoContaCorrenteMSC As MovimentoContaCorrente
        Dim vlsMvtoContaCorrenteMSC As List(Of MovimentoContaCorrente)
        Dim vdtAtual As Date

        Try
            vlsMvtoContaCorrenteMSC = New List(Of MovimentoContaCorrente)()
            ' Taken once, so every record in the batch carries the same dtAtual timestamp.
            vdtAtual = Date.Now

            'Inicializa Servicos
            vcoMvtoContaCorrente.Inicializar(parExercicio)

            'Verifica se já existe importação para o mês
            If Not vcoMvtoContaCorrente.ExcluirMovimentacaoImportadaMSC(parCdUnidadeGestora, parListaMovimentosCCMSCDTO.MesImportado, parEncerramento) Then
                ' A failed deletion stops the import before any record is built, and parMensagem
                ' is left untouched.
                Return False
            End If

            'Efetua gravação dos movimentos para cada item importado
            For Each itemMovimentoCCMSCDTO In parListaMovimentosCCMSCDTO.ListaMovimentos
                'Saldos Iniciais em 1o. mês, para todos os outros meses esses saldos já devem ter sido pegos do mês anterior.
                If parListaMovimentosCCMSCDTO.MesImportado = 1 Then
                    ' Each amount is used as a condition, so a zero amount produces no record. For
                    ' example, in month 1 a row with opening debit 100, opening credit 0, debits
                    ' 40 and credits 0 yields two records, of types 460 and 464.
                    If itemMovimentoCCMSCDTO.SaldoInicialDeb Then
                        vdtoMvtoContaCorrenteMSC = vfaMvtoContaCorrente.MovimentoMSCImportado(itemMovimentoCCMSCDTO.cdContaCorrenteTCE)
                        vdtoMvtoContaCorrenteMSC.dtAtual = vdtAtual
                        Call AtribuiValoresMovimento(parExercicio, parCdUnidadeGestora, parListaMovimentosCCMSCDTO.MesImportado, parcdUsuario, vdtoMvtoContaCorrenteMSC, itemMovimentoCCMSCDTO)
                        vdtoMvtoContaCorrenteMSC.cdTipoMovimento = 460
                        vdtoMvtoContaCorrenteMSC.vlMovimento = itemMovimentoCCMSCDTO.SaldoInicialDeb
                        ' D marks the debit-side types 460 and 464, and C marks the credit-side
                        ' types 461 and 465.
                        vdtoMvtoContaCorrenteMSC.idTipoValor = "D"c
                        vlsMvtoContaCorrenteMSC.Add(vdtoMvtoContaCorrenteMSC)
                    End If
                    If itemMovimentoCCMSCDTO.SaldoInicialCre Then
                        vdtoMvtoContaCorrenteMSC = vfaMvtoContaCorrente.MovimentoMSCImportado(itemMovimentoCCMSCDTO.cdContaCorrenteTCE)
                        vdtoMvtoContaCorrenteMSC.dtAtual = vdtAtual
                        Call AtribuiValoresMovimento(parExercicio, parCdUnidadeGestora, parListaMovimentosCCMSCDTO.MesImportado, parcdUsuario, vdtoMvtoContaCorrenteMSC, itemMovimentoCCMSCDTO)
                        vdtoMvtoContaCorrenteMSC.cdTipoMovimento = 461
                        vdtoMvtoContaCorrenteMSC.vlMovimento = itemMovimentoCCMSCDTO.SaldoInicialCre
                        vdtoMvtoContaCorrenteMSC.idTipoValor = "C"c
                        vlsMvtoContaCorrenteMSC.Add(vdtoMvtoContaCorrenteMSC)
                    End If
                End If

                'Movimentações Normais
                If itemMovimentoCCMSCDTO.TotalDebitos Then
                    ' Debit and credit totals are added in every month, including month 1 after
                    ' the opening balances.
                    vdtoMvtoContaCorrenteMSC = vfaMvtoContaCorrente.MovimentoMSCImportado(itemMovimentoCCMSCDTO.cdContaCorrenteTCE)
                    vdtoMvtoContaCorrenteMSC.dtAtual = vdtAtual
                    Call AtribuiValoresMovimento(parExercicio, parCdUnidadeGestora, parListaMovimentosCCMSCDTO.MesImportado, parcdUsuario, vdtoMvtoContaCorrenteMSC, itemMovimentoCCMSCDTO)
                    vdtoMvtoContaCorrenteMSC.cdTipoMovimento = 464
                    vdtoMvtoContaCorrenteMSC.vlMovimento = itemMovimentoCCMSCDTO.TotalDebitos
                    vdtoMvtoContaCorrenteMSC.idTipoValor = "D"c
                    vlsMvtoContaCorrenteMSC.Add(vdtoMvtoContaCorrenteMSC)
                End If
                If itemMovimentoCCMSCDTO.TotalCreditos Then
                    vdtoMvtoContaCorrenteMSC = vfaMvtoContaCorrente.MovimentoMSCImportado(itemMovimentoCCMSCDTO.cdContaCorrenteTCE)
                    vdtoMvtoContaCorrenteMSC.dtAtual = vdtAtual
                    Call AtribuiValoresMovimento(parExercicio, parCdUnidadeGestora, parListaMovimentosCCMSCDTO.MesImportado, parcdUsuario, vdtoMvtoContaCorrenteMSC, itemMovimentoCCMSCDTO)
                    vdtoMvtoContaCorrenteMSC.cdTipoMovimento = 465
                    vdtoMvtoContaCorrenteMSC.vlMovimento = itemMovimentoCCMSCDTO.TotalCreditos
                    vdtoMvtoContaCorrenteMSC.idTipoValor = "C"c
                    vlsMvtoContaCorrenteMSC.Add(vdtoMvtoContaCorrenteMSC)
                End If
            Next

            'Grava a importação
            If Not vcoMvtoContaCorrente.Gravar(vlsMvtoContaCorrenteMSC, parEncerramento, parMensagem) Then
                ' On a save failure parMensagem holds whatever Gravar set, and the caller gets
                ' False rather than an exception.
                Return False
            End If

            Return True

        Catch eGRV As Exception
            ' Every exception, including one from the deletion or the save, is rethrown with this
            ' message and the original as InnerException.
            Throw New Exception("Erro ao gravar as movimentações da importação MSC (MovimentoContaCorrente).", eGRV)
        End Try

    End Function

    ''' <summary>
    ''' Fills the shared fields of one record and the elements its cdContaCorrenteTCE requires.
    ''' Account types outside 101 to 109 get only the plan account.
    ''' </summary>
    Private Shared Sub AtribuiValoresMovimento(ByVal parExercicio As Short,
                                               ByVal parCdUnidadeGestora As Short,
                                               ByVal parMesImportacao As Short,
                                               ByVal parcdUsuario As Short,
                                               ByVal parMvtoContaCorrenteMSC As MovimentoContaCorrente,
                                               ByVal parMovimentoCCMSCDTO As MovimentoCCMSCDTO)
        ' Month 13 is folded into 12 because a Date cannot have month 13, so those movements land
        ' on the last day of month 12.
        If (parMesImportacao = 13) Then
            parMesImportacao = 12
        End If

        With parMvtoContaCorrenteMSC
            .cdUnidadeGestora = parCdUnidadeGestora
            .cdUsuario = parcdUsuario
            ' Uses the last day of the month: month 12 gives day 31 and month 4 gives day 30.
            .dtMovimento = New Date(parExercicio, parMesImportacao, Date.DaysInMonth(parExercicio, parMesImportacao))
            ' dtAlteracao is pinned to 1 January of the exercise, not to the run time kept in
            ' dtAtual.
            .dtAlteracao = New Date(parExercicio, 1, 1)

            .getElementoById(enumElementoComum.IdPlanoConta).setValor(parMovimentoCCMSCDTO.IdPlanoConta)

            ' Each branch writes elements by id. Elements guarded by ExisteElemento are skipped
            ' when the record lacks them, and all others are written unconditionally.
            Select Case .cdContaCorrenteTCE
                Case 101
                    .getElementoById(enumElementoComum.cdPoderOrgaoSIAFEM).setValor(parMovimentoCCMSCDTO.PoderOrgao)

                Case 102
                    .getElementoById(enumElementoComum.cdPoderOrgaoSIAFEM).setValor(parMovimentoCCMSCDTO.PoderOrgao)
                    .getElementoById(enumElementoComum.cdAtributoFP).setValor(parMovimentoCCMSCDTO.AtributoFP.ToString)

                Case 103
                    .getElementoById(enumElementoComum.cdPoderOrgaoSIAFEM).setValor(parMovimentoCCMSCDTO.PoderOrgao)
                    .getElementoById(enumElementoComum.cdAtributoFP).setValor(parMovimentoCCMSCDTO.AtributoFP.ToString)
                    ' idDividaConsolidada defaults to "S" and is replaced by the text of
                    ' DividaConsolidada only when that value is true.
                    .getElementoById(enumElementoComum.idDividaConsolidada).setValor("S")
                    If parMovimentoCCMSCDTO.DividaConsolidada Then
                        .getElementoById(enumElementoComum.idDividaConsolidada).setValor(parMovimentoCCMSCDTO.DividaConsolidada.ToString)
                    End If

                Case 104
                    .getElementoById(enumElementoComum.cdPoderOrgaoSIAFEM).setValor(parMovimentoCCMSCDTO.PoderOrgao)
                    .getElementoById(enumElementoComum.cdAtributoFP).setValor(parMovimentoCCMSCDTO.AtributoFP.ToString)
                    .getElementoById(enumElementoComum.nrCodigoFonteRecurso).setValor(parMovimentoCCMSCDTO.IdFonteDestinacao.ToString)
                    ' The complemento-fonte element is written only when the record has it.
                    If parMvtoContaCorrenteMSC.ExisteElemento(enumElementoComum.ComplementoFonte) Then
                        .getElementoById(enumElementoComum.ComplementoFonte).setValor(parMovimentoCCMSCDTO.Id_Complemento_Fonte)
                    End If

                Case 105
                    .getElementoById(enumElementoComum.cdPoderOrgaoSIAFEM).setValor(parMovimentoCCMSCDTO.PoderOrgao)
                    .getElementoById(enumElementoComum.nrCodigoFonteRecurso).setValor(parMovimentoCCMSCDTO.IdFonteDestinacao.ToString)
                    If parMvtoContaCorrenteMSC.ExisteElemento(enumElementoComum.ComplementoFonte) Then
                        .getElementoById(enumElementoComum.ComplementoFonte).setValor(parMovimentoCCMSCDTO.Id_Complemento_Fonte)
                    End If

                Case 106
                    .getElementoById(enumElementoComum.cdPoderOrgaoSIAFEM).setValor(parMovimentoCCMSCDTO.PoderOrgao)
                    .getElementoById(enumElementoComum.cdNaturezaReceita).setValor(parMovimentoCCMSCDTO.IdNaturezaReceita)
                    .getElementoById(enumElementoComum.nrCodigoFonteRecurso).setValor(parMovimentoCCMSCDTO.IdFonteDestinacao.ToString)
                    If parMvtoContaCorrenteMSC.ExisteElemento(enumElementoComum.dsOriNaturezaReceita) Then
                        .getElementoById(enumElementoComum.dsOriNaturezaReceita).setValor(parMovimentoCCMSCDTO.Id_Complemento_Fonte)
                    End If
                    If parMvtoContaCorrenteMSC.ExisteElemento(enumElementoComum.ComplementoFonte) Then
                        .getElementoById(enumElementoComum.ComplementoFonte).setValor(parMovimentoCCMSCDTO.Id_Complemento_Fonte)
                    End If

                Case 107
                    .getElementoById(enumElementoComum.cdPoderOrgaoSIAFEM).setValor(parMovimentoCCMSCDTO.PoderOrgao)
                    ' Cases 107 and 109 add expenditure nature, function and subfunction to the
                    ' fonte, and 109 also adds a commitment date.
                    .getElementoById(enumElementoComum.nrNaturezaDespesa).setValor(parMovimentoCCMSCDTO.IdNaturezaDespesa)
                    .getElementoById(enumElementoComum.nrCodigoFonteRecurso).setValor(parMovimentoCCMSCDTO.IdFonteDestinacao.ToString)
                    .getElementoById(enumElementoComum.cdFuncaoGoverno).setValor(parMovimentoCCMSCDTO.Funcao)
                    .getElementoById(enumElementoComum.idSubFuncaoGoverno).setValor(parMovimentoCCMSCDTO.SubFuncao)
                    If parMvtoContaCorrenteMSC.ExisteElemento(enumElementoComum.ContratoMDE_ASPS) Then
                        Dim vnuContratoMDE_ASPS As Integer = 0
                        ' TryParse leaves 0 when DespesaMDE_ASPS is empty or not a whole number,
                        ' so "1" gives 1 and "abc" gives 0.
                        Integer.TryParse(parMovimentoCCMSCDTO.DespesaMDE_ASPS, vnuContratoMDE_ASPS)
                        .getElementoById(enumElementoComum.ContratoMDE_ASPS).setValor(vnuContratoMDE_ASPS)
                    End If

                    If parMvtoContaCorrenteMSC.ExisteElemento(enumElementoComum.dsOriNaturezaReceita) Then
                        .getElementoById(enumElementoComum.dsOriNaturezaReceita).setValor(parMovimentoCCMSCDTO.Id_Complemento_Fonte)
                    End If
                    If parMvtoContaCorrenteMSC.ExisteElemento(enumElementoComum.ComplementoFonte) Then
                        .getElementoById(enumElementoComum.ComplementoFonte).setValor(parMovimentoCCMSCDTO.Id_Complemento_Fonte)
                    End If

                Case 108
                    .getElementoById(enumElementoComum.cdPoderOrgaoSIAFEM).setValor(parMovimentoCCMSCDTO.PoderOrgao)
                    .getElementoById(enumElementoComum.cdAtributoFP).setValor(parMovimentoCCMSCDTO.AtributoFP.ToString)
                    .getElementoById(enumElementoComum.nrCodigoFonteRecurso).setValor(parMovimentoCCMSCDTO.IdFonteDestinacao.ToString)
                    ' Uses the same default-then-override rule for idDividaConsolidada as case
                    ' 103.
                    .getElementoById(enumElementoComum.idDividaConsolidada).setValor("S")
                    If parMovimentoCCMSCDTO.DividaConsolidada Then
                        .getElementoById(enumElementoComum.idDividaConsolidada).setValor(parMovimentoCCMSCDTO.DividaConsolidada.ToString)
                    End If

                Case 109
                    .getElementoById(enumElementoComum.cdPoderOrgaoSIAFEM).setValor(parMovimentoCCMSCDTO.PoderOrgao)
                    .getElementoById(enumElementoComum.nrNaturezaDespesa).setValor(parMovimentoCCMSCDTO.IdNaturezaDespesa)
                    .getElementoById(enumElementoComum.nrCodigoFonteRecurso).setValor(parMovimentoCCMSCDTO.IdFonteDestinacao.ToString)
                    .getElementoById(enumElementoComum.cdFuncaoGoverno).setValor(parMovimentoCCMSCDTO.Funcao)
                    .getElementoById(enumElementoComum.idSubFuncaoGoverno).setValor(parMovimentoCCMSCDTO.SubFuncao)
                    ' The commitment date is 31 December of AnoInscricaoRestos, and it is set only
                    ' for account type 109.
                    .getElementoById(enumElementoComum.DataEmpenho).setValor(New Date(parMovimentoCCMSCDTO.AnoInscricaoRestos, 12, 31))
                    If parMvtoContaCorrenteMSC.ExisteElemento(enumElementoComum.ContratoMDE_ASPS) Then
                        Dim vnuContratoMDE_ASPS As Integer = 0
                        Integer.TryParse(parMovimentoCCMSCDTO.DespesaMDE_ASPS, vnuContratoMDE_ASPS)
                        .getElementoById(enumElementoComum.ContratoMDE_ASPS).setValor(vnuContratoMDE_ASPS)
                    End If

                    If parMvtoContaCorrenteMSC.ExisteElemento(enumElementoComum.dsOriNaturezaReceita) Then
                        .getElementoById(enumElementoComum.dsOriNaturezaReceita).setValor(parMovimentoCCMSCDTO.Id_Complemento_Fonte)
                    End If
                    If parMvtoContaCorrenteMSC.ExisteElemento(enumElementoComum.ComplementoFonte) Then
                        .getElementoById(enumElementoComum.ComplementoFonte).setValor(parMovimentoCCMSCDTO.Id_Complemento_Fonte)
                    End If
            End Select
        End With
    End Sub

End Class
