' Removes the pending integration records of a commitment reversal (launch type 2) for one order,
' process, expense, supplier and sequence, picking a routine by the movement year. The public
' entry point first resolves the process type. Movements from 2013 on go to the PCASP routine, and
' earlier ones go to the pre-2013 routine here. That routine checks the year's integration
' parameters and the CP module version, finds the managing unit of the expense, and then deletes
' matching rows with idAtualizacao = 0, first in the movement database and then in the main
' database. Results are Short values, where True is -1 and False is 0.
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Module modCPLIBINT

    ''' <summary>
    ''' Returns 0 when any step fails or the CP version is blocked, and -1 (True) once the deletions
    ''' finish. It also returns -1 when the year has no parameter row or the integration type is not
    ''' 2, so the caller counts those cases as success even though nothing was deleted.
    ''' </summary>
    Private Function funIntExcluiEstornoEmpenho_Ate2012(pardtMovimento As Object, parnrPedido As Integer, parAnoProcesso As Short, parTipoProcesso As Short, parNrProcesso As Integer, parTipoModalidade As Short, parcdDespesa As Integer, parCdFornecedor As Integer, parSEQUENCIA As Integer) As Short

        ' Errors raised before the switch to Resume Next jump to Exibe_Erro, which shows the
        ' translated message and leaves the result at 0.
        On Error GoTo Exibe_Erro

        Dim snpCP As DAORecordset

        Dim locTipoIntegracao As Short
        Dim locCDUnidadeGestora As Short

        ' Parameters are looked up by the movement year. For example, a movement on 15/08/2012
        ' filters on dtAnoExercicio = 2012.
        glbSQL = "SELECT idIntegracao FROM ParametrosIntegracaoLCCP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpLockReadOnly, glbPlataforma, snpParametrosIntegracao) Then
            Exit Function
        End If

        ' A missing parameter row returns -1, which the wrapper reads as True.
        If snpParametrosIntegracao.EOF Then
            funIntExcluiEstornoEmpenho_Ate2012 = -1
            snpParametrosIntegracao.Close()
            Exit Function
        Else
            locTipoIntegracao = snpParametrosIntegracao("idIntegracao").Value
        End If
        snpParametrosIntegracao.Close()

        ' Only integration type 2 continues. Any other type returns -1 without touching the
        ' movement tables.
        If locTipoIntegracao <> 2 Then
            funIntExcluiEstornoEmpenho_Ate2012 = -1
            Exit Function
        End If

        '-- Verifica parametros do GARMETIX CP : UG, ouMesano Orçamentos MovimentoIntegracaoPedido
        glbSQL = "SELECT cdUnidadeGestora FROM ParametrosIntegracaoLCCP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)

        ' Each of the three probes only checks that the column can be selected. The result lands
        ' in glbSnapShot, which is closed at once. A failure shows the managing-unit
        ' initialization message and returns 0.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpLockReadOnly, glbPlataforma) Then
            Call supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", MB_ICONEXCLAMATION + MB_OK)
            Exit Function
        End If

        glbSnapShot.Close()

        glbSQL = "SELECT cdUnidadeGestora FROM MovimentoIntegracaoPedidoLCCP"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpLockReadOnly, glbPlataforma) Then
            Call supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", MB_ICONEXCLAMATION + MB_OK)
            Exit Function
        End If

        glbSnapShot.Close()

        glbSQL = "SELECT nrReservaSaldoCP FROM MovimentoIntegracaoPedidoLCCP"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpLockReadOnly, glbPlataforma) Then
            Call supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", MB_ICONEXCLAMATION + MB_OK)
            Exit Function
        End If

        glbSnapShot.Close()

        ' The full parameter row is reread. The managing unit read here is only a default, because
        ' the expense lookup below replaces it.
        glbSQL = "SELECT * FROM ParametrosIntegracaoLCCP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpLockReadOnly, glbPlataforma, snpParametrosIntegracao) Then
            Exit Function
        End If

        If snpParametrosIntegracao.EOF = False Then
            ' locCaminho is shared with the rest of the module and becomes a single space when
            ' dsCaminho is Null.
            locCaminho = If(IsNull(snpParametrosIntegracao("dsCaminho").Value), " ", snpParametrosIntegracao("dsCaminho").Value)
            locCDUnidadeGestora = snpParametrosIntegracao("cdUnidadeGestora").Value
        End If
        snpParametrosIntegracao.Close()

        'Bloqueio da integração GARMETIX CP/SIAFI para as versões anteriores do módulo Orçamento
        '---------------------------------------------------------------------------------------------------------'

        On Error Resume Next

        glbSQL = "SELECT nrVersao FROM Parametros "

        ' The version is read from the CP database. If that table has no row, the function leaves
        ' quietly with 0.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpLockReadOnly, locPlataformaCP, snpCP) Then
            Exit Function
        End If

        If snpCP.EOF Then
            snpCP.Close()
            Exit Function
        Else

            ' The version acts as a gate. For example, 5010500 is blocked with a message and
            ' returns 0, while 5010501 and higher pass.
            If snpCP("nrVersao").Value < 5010501 Then

                snpCP.Close()

                supSMsgBox(String.Format("Integração com o {0} bloqueada para esta versão. Liberado somente para versão 5010501 ou superior do {1}.", "GARMETIX CP", "GARMETIX CP"), MB_ICONEXCLAMATION + MB_OK)

                Exit Function

            End If

        End If

        snpCP.Close()

        '---------------------------------------------------------------------------------------------------------'

        'recupera Unidade Gestora para utilização nos processamentos de integração

        glbSQL = "SELECT cdUnidadeGestora FROM Despesa WHERE cdDespesa = " & parcdDespesa

        ' The managing unit comes from the expense in the movement database. If cdDespesa is not
        ' in Despesa, the same code is tried as cdDespesaSecundaria in DespesaSecundaria. If
        ' neither table has it, an error naming the expense number is shown and 0 is returned.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpLockReadOnly, locPlataformaCP, snpCP) Then
            Exit Function
        End If

        If Not snpCP.EOF Then
            locCDUnidadeGestora = snpCP("cdUnidadeGestora").Value
        Else
            snpCP.Close()
            glbSQL = "SELECT cdUnidadeGestora FROM DespesaSecundaria WHERE cdDespesaSecundaria = " & parcdDespesa

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpLockReadOnly, locPlataformaCP, snpCP) Then
                Exit Function
            End If

            If Not snpCP.EOF Then
                locCDUnidadeGestora = snpCP("cdUnidadeGestora").Value
            Else
                snpCP.Close()
                supSMsgBox(" Erro de Leitura da tabela Despesa!" & Chr(13) & "Despesa número " & parcdDespesa, MB_ICONEXCLAMATION + MB_OK)

                Exit Function

            End If

        End If

        snpCP.Close()

        ' From here on, errors go to Trata_Erro, which can retry the failing statement.
        On Error GoTo Trata_Erro

        ' Runs before the movement tables are read, using the integration data of the movement
        ' year.
        AtualizaVersaoIntegracao(RetornaDadosIntegracao(Year(pardtMovimento)))

        ' locTipoProcesso is module-level and holds the process type already resolved by the
        ' wrapper. All four filters below use it.
        locTipoProcesso = parTipoProcesso

        ' Only rows not yet updated (idAtualizacao = 0) of launch type 2 that match every key and
        ' the managing unit are selected. The date becomes a month-first literal, so 5 March 2012
        ' becomes #03/05/2012#.
        glbSQL = "SELECT * FROM MovimentoIntegracaoPedidoLC WHERE idAtualizacao = 0"

        glbSQL = glbSQL & " And dtMovimento = #" & VB6Methods.Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & " And idTipoLancamento = 2"
        glbSQL = glbSQL & " And cdDespesa = " & parcdDespesa
        glbSQL = glbSQL & " And cdFornecedor = " & parCdFornecedor
        glbSQL = glbSQL & " And dtAnoProcesso = " & parAnoProcesso
        glbSQL = glbSQL & " And cdTipoProcesso = " & locTipoProcesso
        glbSQL = glbSQL & " And nrProcesso = " & parNrProcesso
        glbSQL = glbSQL & " And nrPedidoEmpenho = " & parnrPedido
        glbSQL = glbSQL & " And cdUnidadeGestora = " & locCDUnidadeGestora
        glbSQL = glbSQL & " And nrSequencia = " & parSEQUENCIA

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpLockReadOnly, locPlataformaCP, snpMovimentoIntegracaoCP) Then
            Exit Function
        End If

        ' The DELETE runs only when the SELECT found a row, and it repeats the same WHERE clause
        ' so it removes exactly the rows that were seen.
        If Not snpMovimentoIntegracaoCP.EOF Then
            glbSQL = "DELETE FROM MovimentoIntegracaoPedidoLC "
            glbSQL = glbSQL & "WHERE idAtualizacao = 0"
            glbSQL = glbSQL & " And dtMovimento = #" & VB6Methods.Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & " And idTipoLancamento = 2"
            glbSQL = glbSQL & " And cdDespesa = " & parcdDespesa
            glbSQL = glbSQL & " And cdFornecedor = " & parCdFornecedor
            glbSQL = glbSQL & " And dtAnoProcesso = " & parAnoProcesso
            glbSQL = glbSQL & " And cdTipoProcesso = " & locTipoProcesso
            glbSQL = glbSQL & " And nrProcesso = " & parNrProcesso
            glbSQL = glbSQL & " And nrPedidoEmpenho = " & parnrPedido
            glbSQL = glbSQL & " And cdUnidadeGestora = " & locCDUnidadeGestora
            glbSQL = glbSQL & " And nrSequencia = " & parSEQUENCIA

            ' If this delete fails, the recordset is closed and 0 is returned, so the
            ' main-database table is left as it was.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpExecuteSQL, locPlataformaCP) Then
                snpMovimentoIntegracaoCP.Close()
                Exit Function
            End If
        End If
        snpMovimentoIntegracaoCP.Close()

        ' The same filter is applied to MovimentoIntegracaoPedidoLCCP, this time in the main
        ' database, after the movement-database rows are gone.
        glbSQL = "SELECT * FROM MovimentoIntegracaoPedidoLCCP WHERE idAtualizacao = 0"

        glbSQL = glbSQL & " And dtMovimento = #" & VB6Methods.Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & " And idTipoLancamento = 2"
        glbSQL = glbSQL & " And cdDespesa = " & parcdDespesa
        glbSQL = glbSQL & " And cdFornecedor = " & parCdFornecedor
        glbSQL = glbSQL & " And dtAnoProcesso = " & parAnoProcesso
        glbSQL = glbSQL & " And cdTipoProcesso = " & locTipoProcesso
        glbSQL = glbSQL & " And nrProcesso = " & parNrProcesso
        glbSQL = glbSQL & " And nrPedidoEmpenho = " & parnrPedido
        glbSQL = glbSQL & " And cdUnidadeGestora = " & locCDUnidadeGestora
        glbSQL = glbSQL & " And nrSequencia = " & parSEQUENCIA

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpLockReadOnly, glbPlataforma, snpMovimentoIntegracaoLC) Then
            Exit Function
        End If

        If Not snpMovimentoIntegracaoLC.EOF Then
            glbSQL = "DELETE FROM MovimentoIntegracaoPedidoLCCP "
            glbSQL = glbSQL & "WHERE idAtualizacao = 0"
            glbSQL = glbSQL & " And dtMovimento = #" & VB6Methods.Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & " And idTipoLancamento = 2"
            glbSQL = glbSQL & " And cdDespesa = " & parcdDespesa
            glbSQL = glbSQL & " And cdFornecedor = " & parCdFornecedor
            glbSQL = glbSQL & " And dtAnoProcesso = " & parAnoProcesso
            glbSQL = glbSQL & " And cdTipoProcesso = " & locTipoProcesso
            glbSQL = glbSQL & " And nrProcesso = " & parNrProcesso
            glbSQL = glbSQL & " And nrPedidoEmpenho = " & parnrPedido
            glbSQL = glbSQL & " And cdUnidadeGestora = " & locCDUnidadeGestora
            glbSQL = glbSQL & " And nrSequencia = " & parSEQUENCIA

            ' A failure here returns 0 even though the movement-database rows were already
            ' deleted.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) Then
                snpMovimentoIntegracaoLC.Close()
                Exit Function
            End If
        End If

        snpMovimentoIntegracaoLC.Close()

        ' True is stored as -1 in this Short result.
        funIntExcluiEstornoEmpenho_Ate2012 = True


        Exit Function

' The handler restores the default cursor. When supVerificaErro returns 1, Resume retries the
' statement that failed. Any other answer exits with the result so far, which is 0 unless it was
' already set.
Trata_Erro:

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        If supVerificaErro(Err) <> 1 Then
            Exit Function
        End If

        Resume

' After the message, control falls through to End Function with the result still 0.
Exibe_Erro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), MB_ICONSTOP + MB_OK)

    End Function

    ''' <summary>
    ''' The entry point returns True (-1) when the chosen year routine reports success and False (0)
    ''' otherwise.
    ''' </summary>
    Public Function funIntExcluiEstornoEmpenho(pardtMovimento As Object, parnrPedido As Integer, parAnoProcesso As Short, parTipoProcesso As Short, parNrProcesso As Integer, parTipoModalidade As Short, parcdDespesa As Integer, parCdFornecedor As Integer, parSEQUENCIA As Integer) As Short

        ' Starting at False makes every early exit report failure.
        funIntExcluiEstornoEmpenho = False

        ' The process type is replaced by the result of funTipoProcessoLicitatorioCP before either
        ' routine runs. The parameter is ByVal, so the caller's value does not change.
        parTipoProcesso = funTipoProcessoLicitatorioCP(parAnoProcesso, parNrProcesso, parTipoProcesso, parnrPedido, Year(pardtMovimento))

        'Produto FASE 3 
        If Year(pardtMovimento) >= 2013 Then

            ' This branch handles movements from 2013 onward. A movement on 02/01/2013 uses the
            ' PCASP routine, while one on 31/12/2012 goes to the pre-2013 routine below.
            If Not funIntExcluiEstornoEmpenho_PCASP(pardtMovimento, parnrPedido, parAnoProcesso, parTipoProcesso, parNrProcesso, parTipoModalidade, parcdDespesa, parCdFornecedor, parSEQUENCIA) Then
                Exit Function
            Else
                funIntExcluiEstornoEmpenho = True
            End If

        Else

            'Produto FASE 3 
            If Not funIntExcluiEstornoEmpenho_Ate2012(pardtMovimento, parnrPedido, parAnoProcesso, parTipoProcesso, parNrProcesso, parTipoModalidade, parcdDespesa, parCdFornecedor, parSEQUENCIA) Then
                ' Any nonzero result counts as success here, including the -1 the routine returns
                ' when the integration is off for that year.
                Exit Function
            Else
                funIntExcluiEstornoEmpenho = True
            End If

        End If

    End Function

End Module
