' Removes the not-yet-integrated liquidation entries of one purchase order from the
' pending-movement tables that link accounting with the CP purchasing system.
' funIntExcluiLiquidacao is the public entry. It normalizes the process type and then sends the
' work by movement year, either to the PCASP routine from 2013 on or to
' funIntExcluiLiquidacao_Ate2012 for earlier years. The pre-2013 routine checks the year's
' integration parameters, the schema and the CP database version. It then resolves the expense's
' managing unit, refreshes the integration version, and deletes matching rows from
' MovimentoIntegracaoPedidoLC and then MovimentoIntegracaoPedidoLCCP. Both functions return a
' Short, where 0 is failure and -1 is success, and they share module-level state such as glbSQL,
' glbSnapShot, locCaminho and locTipoProcesso.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6.Strings
Imports VBLibrary.FileSystem
Imports VBLibrary.VB6.Information
Imports VBLibrary.VB6.DateAndTime
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo.LC.modRotinas

Partial Module modCPLIBINT

    ''' <summary>
    ''' Pre-2013 exclusion. It returns -1 when the deletes finish or when the year's integration
    ''' does not apply, and 0 on any failed query, blocked version, missing expense or abandoned
    ''' error.
    ''' </summary>
    Private Function funIntExcluiLiquidacao_Ate2012(pardtMovimento As Object, parnrPedido As Integer, parAnoProcesso As Short, parTipoProcesso As Short, parNrProcesso As Integer, parTipoModalidade As Short, parcdDespesa As Integer, parCdFornecedor As Integer) As Short

        Dim rs As DAORecordset
        Dim rsParamInt As DAORecordset
        Dim pcdUnidadeGestora As Short
        Dim rsMvtoIntegracaoLC As DAORecordset
        Dim rsMvtoIntegracaoLCCP As DAORecordset
        Dim erErro As Short

        On Error GoTo L1
        ' Starts at 0 so that every early Exit Function reports failure unless a branch sets -1
        ' first.
        funIntExcluiLiquidacao_Ate2012 = 0
        glbSQL = "SELECT idIntegracao FROM ParametrosIntegracaoLCCP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma, rsParamInt) Then
            Exit Function
        Else
            Dim idIntegracao As Short
            If Not rsParamInt.EOF Then
                idIntegracao = rsParamInt("idIntegracao").Value
            Else
                ' A year with no parameter row has nothing to exclude, so it is reported as
                ' success.
                funIntExcluiLiquidacao_Ate2012 = -1
                rsParamInt.Close()
                Exit Function
            End If
            rsParamInt.Close()
            ' verifica se é integração GARMETIX CP
            If idIntegracao <> 2 Then
                ' Only integration id 2 is handled here. Any other id returns success without
                ' touching any table.
                Return -1
            End If
        End If

        ' These three probes select a column only to confirm that the schema has it. A failed
        ' probe shows the UG-initialization message and returns 0, and glbSnapShot is closed after
        ' each probe before the next one opens.
        glbSQL = "SELECT cdUnidadeGestora FROM ParametrosIntegracaoLCCP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma) Then
            supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", 48)
            Exit Function
        End If
        glbSnapShot.Close()
        glbSQL = "SELECT cdUnidadeGestora FROM MovimentoIntegracaoPedidoLCCP"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma) Then
            supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", 48)
            Exit Function
        End If
        glbSnapShot.Close()

        glbSQL = "SELECT nrReservaSaldoCP FROM MovimentoIntegracaoPedidoLCCP"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma) Then
            supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", 48)
            Exit Function
        End If
        glbSnapShot.Close()

        glbSQL = "SELECT * FROM ParametrosIntegracaoLCCP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma, rsParamInt) Then
            Exit Function
        Else
            If Not rsParamInt.EOF Then
                ' A null dsCaminho is stored as a single space. The parameter's managing unit is
                ' only a default, and the expense lookup below overwrites it.
                locCaminho = If(IsNull(rsParamInt("dsCaminho").Value), " ", rsParamInt("dsCaminho").Value)
                pcdUnidadeGestora = rsParamInt("cdUnidadeGestora").Value
            End If
            rsParamInt.Close()
        End If

        ' From here until the handler switches to L0, errors are ignored and execution continues
        ' with the next statement instead of reaching L1.
        On Error Resume Next

        glbSQL = "SELECT nrVersao FROM Parametros"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Consulta, locPlataformaCP, rs) Then
            Exit Function
        Else
            If rs.EOF Then
                rs.Close()
                Exit Function
            Else
                ' The check is a plain numeric comparison, so 5010400 is blocked with a message
                ' and a 0 result, while 5010401 and above pass.
                If rs("nrVersao").Value < 5010401 Then
                    rs.Close()
                    supSMsgBox(String.Format("Integração com o {0} bloqueada para esta versão. Liberado somente para versão 5010401 ou superior do {1}.", "GARMETIX CP", "GARMETIX CP"), 48)
                    Exit Function
                End If
                rs.Close()

                'recupera a unidade gestora da despesa
                glbSQL = "SELECT cdUnidadeGestora FROM Despesa WHERE cdDespesa = " & parcdDespesa
                ' The managing unit comes from the movement database. The code tries Despesa first
                ' and then DespesaSecundaria with the same code, and if neither has the code it
                ' shows an error and returns 0.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, locPlataformaCP, rs) Then
                    Exit Function
                Else
                    If Not rs.EOF Then
                        pcdUnidadeGestora = rs("cdUnidadeGestora").Value
                    Else
                        ' se nao achar a despesa primaria procura a despesa secundaria
                        rs.Close()
                        glbSQL = "SELECT cdUnidadeGestora FROM DespesaSecundaria WHERE cdDespesaSecundaria = " & parcdDespesa
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, locPlataformaCP, rs) Then
                            Exit Function
                        Else
                            If Not rs.EOF Then
                                pcdUnidadeGestora = rs("cdUnidadeGestora").Value
                            Else
                                rs.Close()
                                supSMsgBox(" Erro de Leitura da tabela Despesa!" & vbCr & "Despesa número: " & parcdDespesa, 48)
                                Exit Function
                            End If
                        End If
                    End If
                End If
                ' Closes whichever of the two expense recordsets was left open.
                rs.Close()

                'Atualiza a versão da integração
                On Error GoTo L0
                Call AtualizaVersaoIntegracao(RetornaDadosIntegracao(Year(pardtMovimento)))

                ' Stores the normalized process type from the caller in module state, and both
                ' table filters below read it.
                locTipoProcesso = parTipoProcesso
                ' Apaga os lançamentos de movimento de liquidação
                ' ainda não integrados
                glbSQL = "SELECT nrProcesso FROM MovimentoIntegracaoPedidoLC WHERE idAtualizacao = 0"
                glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
                glbSQL = glbSQL & " AND idTipoLancamento = 1"
                glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
                glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
                glbSQL = glbSQL & " AND dtAnoProcesso = " & CStr(parAnoProcesso)
                glbSQL = glbSQL & " AND cdTipoProcesso = " & CStr(locTipoProcesso)
                glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
                glbSQL = glbSQL & " AND nrPedidoEmpenho = " & parnrPedido
                glbSQL = glbSQL & " AND nrEmpenho = ' '"
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & CStr(pcdUnidadeGestora)
                ' This table is read from the movement database with the CP platform, not with the
                ' main database settings.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, locPlataformaCP, rsMvtoIntegracaoLC) Then
                    Exit Function
                Else
                    ' The DELETE is issued only when the SELECT found at least one matching row.
                    If Not rsMvtoIntegracaoLC.EOF Then
                        glbSQL = "DELETE FROM MovimentoIntegracaoPedidoLC "
                        glbSQL = glbSQL & "WHERE idAtualizacao = 0"
                        glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
                        glbSQL = glbSQL & " AND idTipoLancamento = 1"
                        glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
                        glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
                        glbSQL = glbSQL & " AND dtAnoProcesso = " & CStr(parAnoProcesso)
                        glbSQL = glbSQL & " AND cdTipoProcesso = " & CStr(locTipoProcesso)
                        glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
                        glbSQL = glbSQL & " AND nrPedidoEmpenho = " & parnrPedido
                        glbSQL = glbSQL & " AND nrEmpenho = ' '"
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & CStr(pcdUnidadeGestora)
                        ' Execucao runs the statement without returning rows. If it fails, the
                        ' open SELECT is closed and the function returns 0.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Execucao, locPlataformaCP) Then
                            rsMvtoIntegracaoLC.Close()
                            Exit Function
                        End If
                    End If
                    rsMvtoIntegracaoLC.Close()

                    ' Apaga os lançamentos de movimento de liquidação
                    ' ainda não integrados
                    glbSQL = "SELECT nrProcesso FROM MovimentoIntegracaoPedidoLCCP WHERE idAtualizacao = 0"
                    glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
                    glbSQL = glbSQL & " AND idTipoLancamento = 1"
                    glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
                    glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
                    glbSQL = glbSQL & " AND dtAnoProcesso = " & CStr(parAnoProcesso)
                    glbSQL = glbSQL & " AND cdTipoProcesso = " & CStr(locTipoProcesso)
                    glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
                    glbSQL = glbSQL & " AND nrPedidoEmpenho = " & parnrPedido
                    glbSQL = glbSQL & " AND nrEmpenho = ' '"
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & CStr(pcdUnidadeGestora)
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma, rsMvtoIntegracaoLCCP) Then
                        Exit Function
                    Else
                        ' As with the first table, the DELETE runs only when matching rows exist.
                        If Not rsMvtoIntegracaoLCCP.EOF Then
                            glbSQL = "DELETE FROM MovimentoIntegracaoPedidoLCCP "
                            glbSQL = glbSQL & "WHERE idAtualizacao = 0"
                            glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
                            glbSQL = glbSQL & " AND idTipoLancamento = 1"
                            glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
                            glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
                            glbSQL = glbSQL & " AND dtAnoProcesso = " & CStr(parAnoProcesso)
                            glbSQL = glbSQL & " AND cdTipoProcesso = " & CStr(locTipoProcesso)
                            glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
                            glbSQL = glbSQL & " AND nrPedidoEmpenho = " & parnrPedido
                            glbSQL = glbSQL & " AND nrEmpenho = ' '"
                            glbSQL = glbSQL & " AND cdUnidadeGestora = " & CStr(pcdUnidadeGestora)
                            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                                rsMvtoIntegracaoLCCP.Close()
                                Exit Function
                            End If
                        End If
                    End If
                    ' Closes the second SELECT whether or not a delete was needed.
                    rsMvtoIntegracaoLCCP.Close()
                End If
            End If
        End If

        ' Reached only after both tables have been processed without an early exit.
        funIntExcluiLiquidacao_Ate2012 = -1

        Exit Function
' Handler for errors raised after the version update. It restores the default mouse pointer and
' asks supVerificaErro how to proceed.
L0:
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        erErro = supVerificaErro(Err)
        ' Any answer other than vbOK abandons the function, and the return value stays 0.
        If erErro <> vbOK Then Exit Function
        ' Re-executes the statement that raised the error.
        Resume
' Catches errors raised before error handling is switched off. It shows the translated message and
' leaves the result at 0.
L1:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Function

    ''' <summary>
    ''' Public entry point. It returns -1 when the year-specific exclusion succeeds and 0 otherwise.
    ''' </summary>
    Public Function funIntExcluiLiquidacao(pardtMovimento As Object, parnrPedido As Integer, parAnoProcesso As Short, parTipoProcesso As Short, parNrProcesso As Integer, parTipoModalidade As Short, parcdDespesa As Integer, parCdFornecedor As Integer) As Short

        funIntExcluiLiquidacao = 0
        ' parTipoProcesso is ByVal by default, so this reassignment is local. Only the normalized
        ' value is forwarded to the year routines.
        parTipoProcesso = funTipoProcessoLicitatorioCP(parAnoProcesso, parNrProcesso, parTipoProcesso, parnrPedido, Year(pardtMovimento))

        ' exclusao PCASP
        If Year(pardtMovimento) >= 2013 Then
            ' Not on a Short works bitwise. Not -1 is 0, so the code continues, while Not 0 is -1,
            ' so it exits with 0. A result of 1 gives Not 1 = -2, which also exits, so only -1
            ' counts as success.
            If Not funIntExcluiLiquidacao_PCASP(pardtMovimento, parnrPedido, parAnoProcesso, parTipoProcesso, parNrProcesso, parTipoModalidade, parcdDespesa, parCdFornecedor) Then
                Exit Function
            End If
        Else
            If Not funIntExcluiLiquidacao_Ate2012(pardtMovimento, parnrPedido, parAnoProcesso, parTipoProcesso, parNrProcesso, parTipoModalidade, parcdDespesa, parCdFornecedor) Then
                Exit Function
            End If
        End If

        ' Reported only when the chosen routine returned -1.
        funIntExcluiLiquidacao = -1

    End Function
End Module
