' Removes a budget reserve of a procurement process in the purchasing system, plus its local
' records, once the reserve's fiscal year is closed there. funEstornaReservaCPFechado asks for
' confirmation, then runs per-budget-line steps in a fixed order. These are: delete integration
' movements, delete solicitations with a log line each, optionally delete the disbursement
' schedule, and clear the process type on the reserve. The first failing step stops the chain, and
' nothing in this class undoes earlier steps. ExcluiMovimento runs the same three database steps
' for a single reserve.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Public Class clsDispensaReserva

    Private glfAnoReserva As Short
    Private glfAnoProcesso As Short
    Private glfNumeroProcesso As Integer
    Private glfCodigoTipoProcesso As Short
    Private glfchOpcao As String
    Private glfListaOrcamentario As List(Of clsOrcamentario)
    Private glfExcluirCronograma As Boolean


    ''' <summary>
    ''' Full form used by the reversal flow; every per-line loop walks pListaOrcamentario.
    ''' </summary>
    Public Sub New(ByVal pAnoReserva As Short, ByVal pAnoProcesso As Short, ByVal pNumeroProcesso As Integer, ByVal pCodigoTipoProcesso As Short,
                   ByVal pchOpcao As String, ByVal pListaOrcamentario As List(Of clsOrcamentario), ByVal pExcluirCronograma As Boolean)
        glfAnoReserva = pAnoReserva
        glfAnoProcesso = pAnoProcesso
        glfNumeroProcesso = pNumeroProcesso
        glfCodigoTipoProcesso = pCodigoTipoProcesso
        glfchOpcao = pchOpcao
        glfListaOrcamentario = pListaOrcamentario
        glfExcluirCronograma = pExcluirCronograma
    End Sub

    ''' <summary>
    ''' Leaves the budget list, reserve year, option and schedule flag unset. This suits
    ''' ExcluiMovimento; funEstornaReservaCPFechado needs ListaOrcamentario to be set first.
    ''' </summary>
    Public Sub New(ByVal pAnoProcesso As Short, ByVal pCodigoTipoProcesso As Short, ByVal pNumeroProcesso As Integer)
        glfAnoProcesso = pAnoProcesso
        glfCodigoTipoProcesso = pCodigoTipoProcesso
        glfNumeroProcesso = pNumeroProcesso
    End Sub

    Public Property AnoReserva As Short
        Get
            Return glfAnoReserva
        End Get
        Set(value As Short)
            glfAnoReserva = value
        End Set
    End Property
    Public Property AnoProcesso As Short
        Get
            Return glfAnoProcesso
        End Get
        Set(value As Short)
            glfAnoProcesso = value
        End Set
    End Property

    Public Property NumeroProcesso As Integer
        Get
            Return glfNumeroProcesso
        End Get
        Set(value As Integer)
            glfNumeroProcesso = value
        End Set
    End Property

    Public Property ListaOrcamentario As List(Of clsOrcamentario)
        Get
            Return glfListaOrcamentario
        End Get
        Set(value As List(Of clsOrcamentario))
            glfListaOrcamentario = value
        End Set
    End Property

    Public Property CodigoTipoProcesso As Short
        Get
            Return glfCodigoTipoProcesso
        End Get
        Set(value As Short)
            glfCodigoTipoProcesso = value
        End Set
    End Property

    ''' <summary>
    ''' Passed as the option key to the update log and to the schedule deletion.
    ''' </summary>
    Public Property chOpcao As String
        Get
            Return glfchOpcao
        End Get
        Set(value As String)
            glfchOpcao = value
        End Set
    End Property


    Public Property ExcluirCronograma As Boolean
        Get
            Return glfExcluirCronograma
        End Get
        Set(value As Boolean)
            glfExcluirCronograma = value
        End Set
    End Property

    ''' <summary>
    ''' Declining the prompt returns True, so callers see it as no error and no changes. The
    ''' schedule step runs only when ExcluirCronograma is set; the reserve update comes last.
    ''' </summary>
    Public Function funEstornaReservaCPFechado() As Boolean


        If Not funConfirmaExclusao() Then Return True
        If Not funExcluiRegistrosMovimentoIntegracao() Then Return False
        If Not funExcluiRegistrosSolicitacao() Then Return False
        If ExcluirCronograma AndAlso Not funExcluirCronogramaDesembolso() Then Return False
        If Not funLiberaReservaCP() Then Return False

        Return True

    End Function

    Private Function funConfirmaExclusao() As Boolean
        ' The default button is No (vbDefaultButton2), and any answer other than Yes cancels. The
        ' text cites AnoReserva as the closed year.
        If supFMsgBox("Atenção!" & vbLf & vbCr & vbLf & vbCr &
                                   "A reserva de recurso informada se refere ao exercício anterior (" & AnoReserva & "), e já" &
                                   String.Format(" houve o encerramento deste exercício no {0} o que impede o estorno contábil. ", "GARMETIX CP") &
                                   String.Format("Deseja excluir a reserva de recurso somente no {0}? ", "GARMETIX LC"), vbQuestion + vbYesNo + vbDefaultButton2) <> VBRUN.VbMsgBoxResult.Yes Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns False on the first reserve that fails. An exception shows an error box and returns
    ''' the default False.
    ''' </summary>
    Private Function funExcluiRegistrosMovimentoIntegracao() As Boolean
        Try
            For i As Integer = 0 To ListaOrcamentario.Count - 1
                If Not _excluiMovimentoIntegracaoReservaCP(ListaOrcamentario(i).CdUG, ListaOrcamentario(i).NrReservaSaldoCP) Then Return False
            Next
            Return True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Deletes the same key from two movement tables over two connections: MovimentoIntegracaoLCCP
    ''' through glbDataBaseODBC and MovimentoIntegracaoLC through glbDatabaseMvtoODBC. The type code
    ''' is mapped by funTipoProcessoLicitatorioCP instead of using CodigoTipoProcesso directly.
    ''' </summary>
    Private Function _excluiMovimentoIntegracaoReservaCP(ByVal pCodigoUnidadeGestora As Short, ByVal pNumeroReservaSaldoCP As Integer) As Boolean
        Dim lnSQL As String = String.Empty
        'Excluir movimento de integração reserva CP = Fechado
        lnSQL = lnSQL & " DELETE FROM MovimentoIntegracaoLCCP "
        lnSQL = lnSQL & " WHERE dtAnoProcesso = " & AnoProcesso
        lnSQL = lnSQL & "   AND cdTipoProcesso = " & funTipoProcessoLicitatorioCP(AnoProcesso, NumeroProcesso, CodigoTipoProcesso, 0, 0)
        lnSQL = lnSQL & "   AND nrProcesso = " & NumeroProcesso
        lnSQL = lnSQL & "   AND cdUnidadeGestora = " & pCodigoUnidadeGestora
        lnSQL = lnSQL & "   AND nrReservaSaldoCP = " & pNumeroReservaSaldoCP
        If Not supCreateRecordset(lnSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Return False
        End If
        'Excluir movimento de integração reserva CP - Aberto
        lnSQL = String.Empty
        lnSQL = lnSQL & " DELETE FROM MovimentoIntegracaoLC "
        lnSQL = lnSQL & " WHERE dtAnoProcesso = " & AnoProcesso
        lnSQL = lnSQL & "   AND cdTipoProcesso = " & funTipoProcessoLicitatorioCP(AnoProcesso, NumeroProcesso, CodigoTipoProcesso, 0, 0)
        lnSQL = lnSQL & "   AND nrProcesso = " & NumeroProcesso
        lnSQL = lnSQL & "   AND cdUnidadeGestora = " & pCodigoUnidadeGestora
        lnSQL = lnSQL & "   AND nrReservaSaldoCP = " & pNumeroReservaSaldoCP
        ' Reached only if the first delete succeeded; if this one fails, the first table's rows
        ' are already gone.
        If Not supCreateRecordset(lnSQL, 512, glbDatabase, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' For each budget line, deletes its solicitation and then writes a log entry. A failure in
    ''' either step stops the loop, leaving earlier lines already processed.
    ''' </summary>
    Private Function funExcluiRegistrosSolicitacao() As Boolean

        Try
            Dim lnSQL As String
            Dim i As Integer

            For i = 0 To ListaOrcamentario.Count - 1
                If Not _excluiMovimentoSolicitacaoReservaLC(ListaOrcamentario(i).CdDespesa, ListaOrcamentario(i).CdFonteRecurso, ListaOrcamentario(i).CdAplicacao) Then Return False
                ' The log text lists the line's keys and the tables touched by the whole reversal.
                ' CronogramaDesembolso is listed when the flag is set, even though that step runs
                ' later and may not happen.
                lnSQL = " cdDespesa = " & ListaOrcamentario(i).CdDespesa
                lnSQL = lnSQL & " ;cdFonteRecurso = " & ListaOrcamentario(i).CdFonteRecurso
                lnSQL = lnSQL & " ;cdAplicacao = " & ListaOrcamentario(i).CdAplicacao
                lnSQL = lnSQL & " ;NrReservaSaldoCP = " & ListaOrcamentario(i).NrReservaSaldoCP
                lnSQL = lnSQL & " Excluido tabelas: Solicitacao, MovimentoIntegracaoLCCP, MovimentoIntegracaoLC"
                If ExcluirCronograma Then lnSQL = lnSQL & " ,CronogramaDesembolso"
                lnSQL = lnSQL & " Atualizado tabela RersavaSaldo no CP"
                If Not supLogAtualizacao(chOpcao, "EXC Exclusão da Reserva CP Fechado- dtAnoProcesso = " & AnoProcesso &
                                                  "; cdTipoProcesso = " & CodigoTipoProcesso &
                                                  "; nrProcesso = " & NumeroProcesso &
                                                  "; Data Exclusão:" & Now &
                                                  "; " & lnSQL &
                                                  "; nrVersao:" & Global.[AS].Comum.clsVersaoSistema.CompletaFormatada) Then Return False
            Next
            Return True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Unlike the movement and reserve queries, SOLICITACAO is matched by the process's own
    ''' CodigoTipoProcesso, without mapping. Rows are keyed by expense, funding source and
    ''' application codes.
    ''' </summary>
    Private Function _excluiMovimentoSolicitacaoReservaLC(ByVal pCodigoDespesa As Integer, ByVal pCodigoFonteRecurso As Integer, ByVal pCodigoAplicacao As Integer) As Boolean
        Dim lnSQL As String = String.Empty
        'Excluir Solicitação de Reserva do LC
        lnSQL = lnSQL & " DELETE FROM SOLICITACAO"
        lnSQL = lnSQL & " WHERE dtAnoProcesso = " & AnoProcesso
        lnSQL = lnSQL & "   AND cdTipoProcesso = " & CodigoTipoProcesso
        lnSQL = lnSQL & "   AND nrProcesso = " & NumeroProcesso
        lnSQL = lnSQL & "   AND cdDespesa = " & pCodigoDespesa
        lnSQL = lnSQL & "   AND cdFonteRecurso = " & pCodigoFonteRecurso
        lnSQL = lnSQL & "   AND cdAplicacao = " & pCodigoAplicacao
        If Not supCreateRecordset(lnSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Runs last in the reversal, after all deletions, for each reserve in the list.
    ''' </summary>
    Private Function funLiberaReservaCP() As Boolean
        Dim i As Integer

        Try
            For i = 0 To ListaOrcamentario.Count - 1
                If Not _atualizaReservaCP(ListaOrcamentario(i).CdUG, ListaOrcamentario(i).NrReservaSaldoCP) Then Return False
            Next
            Return True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Clears cdTipoProcesso to 0 on the matching ReservaSaldo row through glbDatabaseMvtoODBC. The
    ''' WHERE clause also filters on the mapped type code, so on a second run this row no longer
    ''' matches.
    ''' </summary>
    Private Function _atualizaReservaCP(ByVal pCodigoUnidadeGestora As Short, ByVal pNumeroReservaSaldoCP As Integer) As Boolean
        Dim lnSQL As String = String.Empty
        'Atualizar a Reserva de Saldo do CP = Aberto
        lnSQL = lnSQL & " UPDATE ReservaSaldo SET "
        lnSQL = lnSQL & " cdTipoProcesso = 0 "
        lnSQL = lnSQL & " WHERE dtAnoProcessoCompra = " & AnoProcesso
        lnSQL = lnSQL & "   AND cdTipoProcesso = " & funTipoProcessoLicitatorioCP(AnoProcesso, NumeroProcesso, CodigoTipoProcesso, 0, 0)
        lnSQL = lnSQL & "   AND nrProcessoCompra = " & NumeroProcesso
        lnSQL = lnSQL & "   AND cdUnidadeGestora = " & pCodigoUnidadeGestora
        lnSQL = lnSQL & "   AND nrNotaReservaSaldo = " & pNumeroReservaSaldoCP
        If Not supCreateRecordset(lnSQL, 512, glbDatabase, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Starts as True, so an empty list or a cleared ExcluirCronograma returns True without
    ''' deleting anything.
    ''' </summary>
    Private Function funExcluirCronogramaDesembolso() As Boolean
        funExcluirCronogramaDesembolso = True

        Try
            For i As Integer = 0 To ListaOrcamentario.Count - 1
                ' Passes AnoReserva as the reserve year, together with the line's expense, funding
                ' and application codes.
                If ExcluirCronograma Then If Not funExcluiCronograma(chOpcao, AnoProcesso, NumeroProcesso, CodigoTipoProcesso, 0, 0, ListaOrcamentario(i).CdDespesa,
                                                                 ListaOrcamentario(i).CdFonteRecurso, ListaOrcamentario(i).CdAplicacao,
                                                                 8, 0, AnoReserva) Then Return False
            Next
            Return funExcluirCronogramaDesembolso
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Runs the movement deletions, the solicitation deletion and the reserve update for one
    ''' reserve. It asks no confirmation, writes no log and skips the schedule. It stops at the
    ''' first failing step.
    ''' </summary>
    Public Function ExcluiMovimento(ByVal pCodigoUnidadeGestora As Short, ByVal pNumeroReservaSaldoCP As Integer,
                                    ByVal pCodigoDespesa As Integer, ByVal pCodigoFonteRecurso As Integer, ByVal pCodigoAplicacao As Integer) As Boolean

        If Not _excluiMovimentoIntegracaoReservaCP(pCodigoUnidadeGestora, pNumeroReservaSaldoCP) Then Return False
        If Not _excluiMovimentoSolicitacaoReservaLC(pCodigoDespesa, pCodigoFonteRecurso, pCodigoAplicacao) Then Return False
        If Not _atualizaReservaCP(pCodigoUnidadeGestora, pNumeroReservaSaldoCP) Then Return False
        Return True

    End Function

End Class
