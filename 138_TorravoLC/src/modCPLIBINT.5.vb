' Removes pending empenho reversal rows from the two integration movement tables that link LC and
' CP, and keeps the per-year integration parameters in step. RetornaDadosIntegracao reads the
' ParametrosIntegracaoLCCP row for a year, and AtualizaVersaoIntegracao increments version
' counters on both sides. The two delete routines call these helpers before deleting. They remove
' rows from MovimentoIntegracaoPedidoLCCP on the main connection and the matching rows from
' MovimentoIntegracaoPedidoLC on the movement connection. Rows match on date, expense, supplier,
' process, order number, UG and sequence, restricted to idAtualizacao = 0 and idTipoLancamento =
' 2.
Imports System.Math
Imports [AS].Comum
Imports [AS].Comum.modXLIB
Imports VBLibrary.API
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VBRUN
Imports VBLibrary.Strings
Imports VBLibrary.Information
Imports VisualBasic6_Support
Imports SULibrary


Partial Public Module modCPLIBINT


#Region " Integração LC --> CP "
    Public Sub AtualizaVersaoIntegracao(integracao As clsDadosIntegracaoLCCP)
        ' The year's ParametrosIntegracaoLCCP counter is raised on the default connection, while
        ' the ParametrosIntegracaoLC update runs on the CP connection with no WHERE, so every row
        ' there is incremented; integracao must not be Nothing because AnoExercicio is read
        ' directly.
        clsSQL.Executa(String.Format("UPDATE ParametrosIntegracaoLCCP SET nrVersao = nrVersao + 1 WHERE dtAnoExercicio = {0}", integracao.AnoExercicio), 0)
        clsSQL.ExecutaEx("UPDATE ParametrosIntegracaoLC SET nrVersao = nrVersao + 1", glbDataBaseCPODBC, 0)
    End Sub

    Public Function RetornaDadosIntegracao(anoExercicio As Short) As clsDadosIntegracaoLCCP
        Using qryDadosIntegracao = New clsQuery("", Nothing)
            qryDadosIntegracao.Append(String.Format("SELECT * FROM ParametrosIntegracaoLCCP WHERE dtAnoExercicio = {0}", anoExercicio))
            qryDadosIntegracao.Open("", -1)

            ' A year without a parameter row yields Nothing, which callers pass straight on to
            ' AtualizaVersaoIntegracao.
            If Not qryDadosIntegracao.HasRecords Then
                Return Nothing
            End If
            ' The first constructor argument is a Boolean that is True only when idIntegracao
            ' equals 2, the same value the private routine below requires before it deletes
            ' anything.
            Dim dadosIntegracao = New clsDadosIntegracaoLCCP(qryDadosIntegracao.Field("idIntegracao").AsShort = 2,
                                                             qryDadosIntegracao.Field("dtAnoExercicio").AsShort,
                                                             qryDadosIntegracao.Field("cdUnidadeGestora").AsShort,
                                                             qryDadosIntegracao.Field("dsCaminho").AsString)

            Return dadosIntegracao
        End Using
    End Function

    Sub ExcluiAnulacaoEmpenhoCP(anoAnulacao As Short, idMovimentoCP As Integer)
        ' Years not flagged as integrated in glbSistema are skipped entirely, so neither version
        ' counters nor rows change.
        If Not glbSistema.IntegracaoCP(anoAnulacao).Integrado Then Exit Sub

        ' Atualiza a versão da Integração com a Despesa
        AtualizaVersaoIntegracao(RetornaDadosIntegracao(anoAnulacao))

        ' The LCcp row is read before it is deleted, because its field values are the only key to
        ' the matching row in the LC table.
        Using qryMovimento = New clsQuery("", Nothing)
            qryMovimento.Append("SELECT idAtualizacao,dtMovimento,idTipoLancamento,cdDespesa,cdFornecedor,cdTipoProcesso, dtAnoProcesso,nrProcesso,nrPedidoEmpenho,cdUnidadeGestora,nrSequencia")
            qryMovimento.Append("FROM MovimentoIntegracaoPedidoLCcp")
            qryMovimento.Append(String.Format("WHERE ID = {0}", idMovimentoCP))
            qryMovimento.Open("", -1)
            If qryMovimento.HasRecords Then
                ' Only a pending (idAtualizacao = 0) type-2 row is removed, with the date
                ' converted through clsSQL.DataToSQL and every other key copied from the LCcp row.
                clsSQL.ExecutaEx("DELETE FROM MovimentoIntegracaoPedidoLC WHERE idAtualizacao = 0 AND idTipoLancamento = 2" &
                                 String.Format(" And dtMovimento = {0} ", clsSQL.DataToSQL(qryMovimento.Field("dtMovimento").AsDate)) &
                                 String.Format(" AND cdDespesa = {0}", qryMovimento.Field("cdDespesa").AsInteger) &
                                 String.Format(" And cdFornecedor = {0}", qryMovimento.Field("cdFornecedor").AsInteger) &
                                 String.Format(" And dtAnoProcesso = {0}", qryMovimento.Field("dtAnoProcesso").AsInteger) &
                                 String.Format(" And nrProcesso = {0}", qryMovimento.Field("nrProcesso").AsInteger) &
                                 String.Format(" And cdTipoProcesso = {0}", qryMovimento.Field("cdTipoProcesso").AsInteger) &
                                 String.Format(" And nrPedidoEmpenho = {0}", qryMovimento.Field("nrPedidoEmpenho").AsInteger) &
                                 String.Format(" And cdUnidadeGestora = {0}", qryMovimento.Field("cdUnidadeGestora").AsInteger) &
                                 String.Format(" And nrSequencia = {0}", qryMovimento.Field("nrSequencia").AsInteger),
                                 glbDatabaseMvtoODBC, 0)
            End If
        End Using

        ' Runs whether or not the lookup found the row; with no row it simply affects nothing.
        clsSQL.Executa(String.Format("DELETE MovimentoIntegracaoPedidoLCcp WHERE ID = {0}", idMovimentoCP), 0)
    End Sub


    '    Pedido de Empenho -> Movimento Integração Pedido LCcp -> Movimento Integração Pedido LC
    Private Function funIntExcluiEstornoEmpenho_PCASP(pardtMovimento As Object, parnrPedido As Integer, parAnoProcesso As Short, parTipoProcesso As Short, parNrProcesso As Integer, parTipoModalidade As Short, parcdDespesa As Integer, parCdFornecedor As Integer, parSEQUENCIA As Integer) As Short
        ' Until the handler is switched below, any runtime error shows a translated message and
        ' the function returns 0.
        On Error GoTo exibe_erro

        ' Return codes: 0 means the routine stopped early; -1 means there was nothing to do for
        ' this year or both deletions finished.
        funIntExcluiEstornoEmpenho_PCASP = 0

        glbSQL = "SELECT idIntegracao FROM ParametrosIntegracaoLCCP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trRecordsetODBC, glbPlataforma, snpParametrosIntegracao) Then _
           Exit Function

        Dim vIntegracaoCP As Short
        If Not (snpParametrosIntegracao.EOF) Then
            vIntegracaoCP = snpParametrosIntegracao("idIntegracao").Value
        Else
            ' A missing parameter row for the movement year is reported as -1, the same as an
            ' integration type other than 2, so no rows are touched.
            funIntExcluiEstornoEmpenho_PCASP = -1
            snpParametrosIntegracao.Close()
            Exit Function
        End If
        snpParametrosIntegracao.Close()

        If vIntegracaoCP <> 2 Then
            funIntExcluiEstornoEmpenho_PCASP = -1
            Exit Function
        End If

        glbSQL = "SELECT cdUnidadeGestora FROM ParametrosIntegracaoLCCP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)
        ' Three probe queries follow, for cdUnidadeGestora in the parameters table and for
        ' cdUnidadeGestora and nrReservaSaldoCP in the LCCP movement table. If any one of them
        ' fails, the user is asked to initialise the UG in the accounting parameters and the
        ' function returns 0. glbSnapShot is closed after each probe.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.trRecordsetODBC, glbPlataforma) Then
            supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbOKOnly + vbExclamation)

            Exit Function
        End If

        glbSnapShot.Close()
        glbSQL = "SELECT cdUnidadeGestora FROM MovimentoIntegracaoPedidoLCCP"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.trRecordsetODBC, glbPlataforma) Then
            supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbOKOnly + vbExclamation)

            Exit Function
        End If

        glbSnapShot.Close()
        glbSQL = "SELECT nrReservaSaldoCP FROM MovimentoIntegracaoPedidoLCCP"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.trRecordsetODBC, glbPlataforma) Then
            supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbOKOnly + vbExclamation)

            Exit Function
        End If

        glbSnapShot.Close()

        glbSQL = "SELECT * FROM ParametrosIntegracaoLCCP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trRecordsetODBC, glbPlataforma, snpParametrosIntegracao) Then _
           Exit Function

        Dim vcdUGCP As Short
        If Not (snpParametrosIntegracao.EOF) Then
            ' A Null path is stored as a single space in locCaminho, module-level state that other
            ' code can read.
            locCaminho = CStr(If(IsNull(snpParametrosIntegracao("dsCaminho").Value), " ", snpParametrosIntegracao("dsCaminho").Value))
            vcdUGCP = snpParametrosIntegracao("cdUnidadeGestora").Value
        End If
        snpParametrosIntegracao.Close()

        ' From here until the handler is reset, a runtime error in the version or expense lookups
        ' does not divert control; execution continues with the next statement.
        On Error Resume Next

        Dim snpVersao As DAORecordset
        glbSQL = "SELECT nrVersao FROM Parametros "
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.trRecordsetODBC, locPlataformaCP, snpVersao) Then _
           Exit Function

        If snpVersao.EOF Then
            snpVersao.Close()
            Exit Function
        End If

        ' When the CP Parametros version is below the minimum named in the message, integration is
        ' blocked, the user is warned and the function returns 0.
        If snpVersao("nrVersao").Value < 5010501 Then
            snpVersao.Close()
            supSMsgBox(String.Format("Integração com o {0} bloqueada para esta versão. Liberado somente para versão 5010501 ou superior do {1}.", "GARMETIX CP", "GARMETIX CP"), vbExclamation + vbOKOnly)
            Exit Function
        End If
        snpVersao.Close()

        Dim vcdUG As Short
        ' The UG used in every delete filter comes from the expense record. Despesa is tried first
        ' and then DespesaSecundaria with the same code. For example, code 15 absent from Despesa
        ' but present in DespesaSecundaria with UG 3 gives vcdUG = 3. When neither table has the
        ' code, an error is shown and the function returns 0.
        glbSQL = "SELECT cdUnidadeGestora FROM Despesa WHERE cdDespesa = " & parcdDespesa
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trRecordsetODBC, locPlataformaCP, snpVersao) Then _
           Exit Function

        If Not (snpVersao.EOF) Then
            vcdUG = snpVersao("cdUnidadeGestora").Value
        Else
            snpVersao.Close()
            glbSQL = "SELECT cdUnidadeGestora FROM DespesaSecundaria WHERE cdDespesaSecundaria = " & parcdDespesa
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trRecordsetODBC, locPlataformaCP, snpVersao) Then _
               Exit Function

            If Not snpVersao.EOF Then

                vcdUG = snpVersao("cdUnidadeGestora").Value
            Else
                snpVersao.Close()
                supSMsgBox(" Erro de Leitura da tabela Despesa!" & Chr(13) & "Despesa número " & parcdDespesa, vbExclamation + vbOKOnly)
                Exit Function
            End If
        End If

        snpVersao.Close()

        ' Errors from here on go to trata_erro, which may retry the failing statement.
        On Error GoTo trata_erro

        'Atualiza Versao Integracao  Contador
        AtualizaVersaoIntegracao(RetornaDadosIntegracao(Year(pardtMovimento)))

        ' The process type is kept in module-level locTipoProcesso; none of the filters below
        ' include it.
        locTipoProcesso = parTipoProcesso
        '    Movimento Integracao Pedido LC
        glbSQL = "SELECT * FROM MovimentoIntegracaoPedidoLC WHERE idAtualizacao = 0"
        ' The date is written as a month-first literal between # delimiters, so the text the
        ' backend receives depends on that format.
        glbSQL = glbSQL & " And dtMovimento = #" & VB6Methods.Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & " And idTipoLancamento = 2"
        glbSQL = glbSQL & " And cdDespesa = " & parcdDespesa
        glbSQL = glbSQL & " And cdFornecedor = " & parCdFornecedor
        glbSQL = glbSQL & " And dtAnoProcesso = " & parAnoProcesso
        glbSQL = glbSQL & " And nrProcesso = " & parNrProcesso
        glbSQL = glbSQL & " And nrPedidoEmpenho = " & parnrPedido
        glbSQL = glbSQL & " And cdUnidadeGestora = " & vcdUG
        glbSQL = glbSQL & " And nrSequencia = " & parSEQUENCIA

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trRecordsetODBC, locPlataformaCP, snpMovimentoIntegracaoCP) Then _
           Exit Function

        ' The DELETE is issued only when the SELECT found a row, and it repeats the same criteria,
        ' including vcdUG, through the execute mode of supCreateRecordset. If that execution
        ' fails, the recordset is closed and the function returns 0.
        If Not snpMovimentoIntegracaoCP.EOF Then

            glbSQL = "DELETE FROM MovimentoIntegracaoPedidoLC "
            glbSQL = glbSQL & "WHERE idAtualizacao = 0"
            glbSQL = glbSQL & " And dtMovimento = #" & VB6Methods.Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & " And idTipoLancamento = 2"

            glbSQL = glbSQL & " And cdDespesa = " & parcdDespesa
            glbSQL = glbSQL & " And cdFornecedor = " & parCdFornecedor
            glbSQL = glbSQL & " And dtAnoProcesso = " & parAnoProcesso
            glbSQL = glbSQL & " And nrProcesso = " & parNrProcesso
            glbSQL = glbSQL & " And nrPedidoEmpenho = " & parnrPedido
            glbSQL = glbSQL & " And cdUnidadeGestora = " & vcdUG
            glbSQL = glbSQL & " And nrSequencia = " & parSEQUENCIA
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trExecuteODBC, locPlataformaCP) Then
                snpMovimentoIntegracaoCP.Close()
                Exit Function
            End If
        End If
        snpMovimentoIntegracaoCP.Close()

        ' The same filter is applied to the LCCP table on the main connection, with the result
        ' held in snpMovimentoIntegracaoLC. It runs after the LC side, so a failure there leaves
        ' this table untouched.
        glbSQL = "SELECT * FROM MovimentoIntegracaoPedidoLCCP WHERE idAtualizacao = 0"
        glbSQL = glbSQL & " And dtMovimento = #" & VB6Methods.Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & " And idTipoLancamento = 2"
        glbSQL = glbSQL & " And cdDespesa = " & parcdDespesa
        glbSQL = glbSQL & " And cdFornecedor = " & parCdFornecedor
        glbSQL = glbSQL & " And dtAnoProcesso = " & parAnoProcesso
        glbSQL = glbSQL & " And nrProcesso = " & parNrProcesso
        glbSQL = glbSQL & " And nrPedidoEmpenho = " & parnrPedido
        glbSQL = glbSQL & " And cdUnidadeGestora = " & vcdUG
        glbSQL = glbSQL & " And nrSequencia = " & parSEQUENCIA
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trRecordsetODBC, glbPlataforma, snpMovimentoIntegracaoLC) Then _
           Exit Function

        If Not snpMovimentoIntegracaoLC.EOF Then

            glbSQL = "DELETE FROM MovimentoIntegracaoPedidoLCCP "
            glbSQL = glbSQL & "WHERE idAtualizacao = 0"
            glbSQL = glbSQL & " And dtMovimento = #" & VB6Methods.Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & " And idTipoLancamento = 2"
            glbSQL = glbSQL & " And cdDespesa = " & parcdDespesa
            glbSQL = glbSQL & " And cdFornecedor = " & parCdFornecedor
            glbSQL = glbSQL & " And dtAnoProcesso = " & parAnoProcesso
            glbSQL = glbSQL & " And nrProcesso = " & parNrProcesso
            glbSQL = glbSQL & " And nrPedidoEmpenho = " & parnrPedido
            glbSQL = glbSQL & " And cdUnidadeGestora = " & vcdUG
            glbSQL = glbSQL & " And nrSequencia = " & parSEQUENCIA
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trExecuteODBC, glbPlataforma) Then
                snpMovimentoIntegracaoLC.Close()
                Exit Function
            End If
        End If
        snpMovimentoIntegracaoLC.Close()

        ' -1 is set only after both tables have been processed, so the error handlers below always
        ' leave the function returning 0.
        funIntExcluiEstornoEmpenho_PCASP = -1
        Exit Function

trata_erro:
        ' The mouse pointer is reset first. When supVerificaErro returns 1, Resume re-executes the
        ' statement that failed; any other result leaves the function with 0.
        Screen6.MousePointer = MousePointerConstants.vbDefault

        If supVerificaErro(Err) <> 1 Then
            Exit Function
        Else
            Resume
        End If

exibe_erro:
        ' This handler covers only errors raised before line-by-line error skipping starts; after
        ' showing the message, control falls to End Function with 0.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
    End Function

#End Region
End Module
