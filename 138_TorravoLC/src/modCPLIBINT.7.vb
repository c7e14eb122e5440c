' Deletes pending liquidation integration movements between the LC and CP databases for one
' expense request. The module keeps global DAO handles to the CP database and its movement
' database, each with an ODBC counterpart, plus a CP platform code. Its function uses these
' together with the LC connection glbDatabase. It first confirms that integration type 2 is set
' for the movement's year, that the unit columns exist and that the CP version is new enough. It
' then resolves the expense's management unit and deletes matching unprocessed rows, first from
' the CP-side table and then from the LC-side table.
Option Strict Off
Option Explicit On

Imports System.Math
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports VBLibrary
Imports VBLibrary.VBCriptografia
Imports SULibrary
Imports System.Reflection

Public Module modCPLIBINT

    '-------------------------------------------------------------------------------------
    ' Declaracao referencias Globais
    '-------------------------------------------------------------------------------------
    'Pedido de Empenho
    Public glbDatabaseCP As DAODatabase
    ''' <summary>
    ''' CP movement database holding Despesa, DespesaSecundaria and MovimentoIntegracaoPedidoLC;
    ''' every query against it here passes locPlataformaCP instead of glbPlataforma.
    ''' </summary>
    Public glbDatabaseMvto As DAODatabase
    ''' <summary>
    ''' ODBC counterpart handed to supCreateRecordset alongside glbDatabaseCP, paired the same way
    ''' glbDataBaseODBC is paired with glbDatabase.
    ''' </summary>
    Public glbDataBaseCPODBC As DAODatabase
    Public glbDatabaseMvtoODBC As DAODatabase

    ''' <summary>
    ''' Platform code passed with every query against glbDatabaseCP or glbDatabaseMvto, so those
    ''' connections must be set up with it before the function below runs.
    ''' </summary>
    Dim locPlataformaCP As Short
    'Pedido de Empenho
    Dim locTipoProcesso As Short


    '-----------------------------------------------------------------------
    ' Funcao responsavel pela exclusao dos movimentos de Liquidacao
    '-----------------------------------------------------------------------
    Private Function funIntExcluiLiquidacao_PCASP(ByVal pardtMovimento As Object, ByVal parnrPedido As Integer, ByVal parAnoProcesso As Short, ByVal parTipoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parTipoModalidade As Short, ByVal parcdDespesa As Integer, ByVal parCdFornecedor As Integer) As Short
        '---------------------------------------------------------------------------------------------------------------------------------------------------------------
        'pardtMovimento   -> Data do Movimento
        'parnrPedido    -> Numero do Pedido
        'parAnoProcesso -> Ano Processo
        'parTipoProcesso -> Tipo Processo
        'parNrProcesso  -> Numero do Processo
        'parTipoModalidade -> Tipo da Modalidade
        '---------------------------------------------------------------------------------------------------------------------------------------------------------------
        Dim rsParametrosIntegracaoLCCP As DAORecordset
        ' Check recordset for the LC-side movement table; it is opened only to test for matching
        ' rows before the DELETE is sent.
        Dim rsMovimentoIntegracaoPedidoLCCP As DAORecordset
        Dim rsMovimentoIntegracaoPedidoLC As DAORecordset
        ' Reused for the CP version row and then for the expense's unit lookup, and closed between
        ' uses.
        Dim rsParametros As DAORecordset

        ' Setup errors go to Trata_Erro. The function returns Short, so success is True (-1), and
        ' each early Exit Function that has not set the result yields 0.
        On Error GoTo Trata_Erro_funIntExcluiLiquidacao_PCASP

        glbSQL = "SELECT idIntegracao FROM ParametrosIntegracaoLCCP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)

        ' The last argument of supCreateRecordset receives the opened recordset; a False return
        ' from the helper ends the function with 0.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rsParametrosIntegracaoLCCP) Then Exit Function

        Dim idIntegracaoPcasp As Short

        ' With no parameter row for the movement's year, nothing is deleted and the caller still
        ' gets True.
        If Not rsParametrosIntegracaoLCCP.EOF Then
            idIntegracaoPcasp = rsParametrosIntegracaoLCCP("idIntegracao").Value
        Else
            funIntExcluiLiquidacao_PCASP = True
            Call rsParametrosIntegracaoLCCP.Close()
            Exit Function
        End If

        Call rsParametrosIntegracaoLCCP.Close()

        ' Only integration type 2 leads to deletion. Any other value, e.g. 1, returns True at once
        ' without touching the movement tables.
        If idIntegracaoPcasp <> 2 Then
            funIntExcluiLiquidacao_PCASP = True
            Exit Function
        End If

        glbSQL = "SELECT cdUnidadeGestora FROM ParametrosIntegracaoLCCP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)

        ' These three probes pass option 128 and no recordset argument, so the code closes
        ' glbSnapShot straight away. They only check that the columns can be selected, and any
        ' failure shows the unit-initialization message and returns 0.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbExclamation + vbOKOnly)
            Exit Function
        Else
            glbSnapShot.Close()
        End If

        glbSQL = "SELECT cdUnidadeGestora FROM MovimentoIntegracaoPedidoLCCP"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbExclamation + vbOKOnly)
            Exit Function
        Else
            glbSnapShot.Close()
        End If

        ' nrReservaSaldoCP is probed the same way and fails with the same message.
        glbSQL = "SELECT nrReservaSaldoCP FROM MovimentoIntegracaoPedidoLCCP"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbExclamation + vbOKOnly)
            Exit Function
        Else
            glbSnapShot.Close()
        End If

        glbSQL = "SELECT * FROM ParametrosIntegracaoLCCP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rsParametrosIntegracaoLCCP) Then Exit Function

        Dim lUnidadeGestora As Short

        If Not rsParametrosIntegracaoLCCP.EOF Then
            ' A null path is stored in the shared locCaminho as a single space. The unit read here
            ' is replaced by the expense's unit below before any delete uses it.
            locCaminho = If(IsNull(rsParametrosIntegracaoLCCP("dsCaminho").Value), " ", rsParametrosIntegracaoLCCP("dsCaminho").Value)
            lUnidadeGestora = rsParametrosIntegracaoLCCP("cdUnidadeGestora").Value
        End If

        Call rsParametrosIntegracaoLCCP.Close()

        ' From here up to the Despesa lookup, a runtime error does not reach a handler; execution
        ' simply continues with the next statement.
        On Error Resume Next

        glbSQL = "SELECT nrVersao, nrVersaoRelease FROM Parametros"

        ' The version row comes from the CP parameter table, and an empty table ends the function
        ' with 0.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, locPlataformaCP, rsParametros) Then Exit Function

        If rsParametros.EOF Then
            Call rsParametros.Close()
            Exit Function
        End If

        ' Compared as numbers: nrVersao 5010400 is rejected with a message, while 5010401 passes.
        If rsParametros("nrVersao").Value < 5010401 Then
            Call rsParametros.Close()
            supSMsgBox(String.Format("Integração com o {0} bloqueada para esta versão. Liberado somente para versão 5010401 ou superior do {1}.", "GARMETIX CP", "GARMETIX CP"), vbExclamation + vbOKOnly)
            Exit Function
        End If

        ' The threshold is 5200100 followed by 310 padded to three digits, giving 5200100310. A
        ' release of 5200100309 shows the incompatibility message and returns 0; 5200100310
        ' continues.
        If rsParametros("nrVersaoRelease").Value < CDec(5200100 & VB6Methods.Format6(CShort(310), "000", 0, 0)) Then
            supSMsgBox("Atenção. Gravação não permitida." & vbCr & String.Format("A versão do {0} ", "GARMETIX LC") & Global.AS.Comum.clsVersaoSistema.SistemaFormatada & String.Format(" não está compatível com a versão do {0} ", "GARMETIX CP") & supEditaMascara(5200100, "###.##.##") & "." & vbCr & String.Format("Atualize a versão do {0} para que seja possível realizar o Estorno do Pedido de Empenho.", "GARMETIX CP"), vbExclamation + vbOKOnly)
            Call rsParametros.Close()
            Exit Function
        End If

        Call rsParametros.Close()

        ' The unit that filters both deletes comes from the expense in the CP movement database.
        ' If cdDespesa is not found there, the same code is tried as cdDespesaSecundaria, and if
        ' both fail a read error is shown and 0 returned.
        glbSQL = "SELECT cdUnidadeGestora FROM Despesa WHERE cdDespesa = " & parcdDespesa

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, locPlataformaCP, rsParametros) Then Exit Function

        If Not rsParametros.EOF Then
            lUnidadeGestora = rsParametros("cdUnidadeGestora").Value
        Else
            Call rsParametros.Close()

            glbSQL = "SELECT cdUnidadeGestora FROM DespesaSecundaria WHERE cdDespesaSecundaria = " & parcdDespesa

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, locPlataformaCP, rsParametros) Then Exit Function

            If Not rsParametros.EOF Then
                lUnidadeGestora = rsParametros("cdUnidadeGestora").Value
            Else
                Call rsParametros.Close()
                supSMsgBox(" Erro de Leitura da tabela Despesa!" & vbCr & "Despesa número " & parcdDespesa, vbOKOnly + vbExclamation)
                Exit Function
            End If
        End If

        Call rsParametros.Close()

        ' Later errors go to the Erro handler, which may retry the failing statement. Before the
        ' deletes, the year's integration version is refreshed and the process type is kept in the
        ' module field.
        On Error GoTo Erro_funIntExcluiLiquidacao_PCASP

        'Movimento de integração com o Contas Públicas
        AtualizaVersaoIntegracao(RetornaDadosIntegracao(Year(pardtMovimento)))

        'Guardando o tipo de processo
        locTipoProcesso = parTipoProcesso

        ' Rows qualify only when idAtualizacao is 0, idTipoLancamento is 1, nrEmpenho is a single
        ' space and every key matches. The movement date is written month first inside #
        ' delimiters as a Jet date literal.
        glbSQL = "SELECT nrProcesso FROM MovimentoIntegracaoPedidoLC WHERE idAtualizacao = 0"
        glbSQL = glbSQL & " And dtMovimento = #" & VB6Methods.Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & " And idTipoLancamento = 1"
        glbSQL = glbSQL & " And cdDespesa = " & parcdDespesa
        glbSQL = glbSQL & " And cdFornecedor = " & parCdFornecedor
        glbSQL = glbSQL & " And dtAnoProcesso = " & parAnoProcesso
        glbSQL = glbSQL & " And nrProcesso = " & parNrProcesso
        glbSQL = glbSQL & " And nrPedidoEmpenho = " & parnrPedido
        glbSQL = glbSQL & " And nrEmpenho = ' '"
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & lUnidadeGestora

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, locPlataformaCP, rsMovimentoIntegracaoPedidoLC) Then Exit Function

        If Not rsMovimentoIntegracaoPedidoLC.EOF Then
            ' The DELETE repeats the SELECT's filter word for word and is sent through
            ' supCreateRecordset with a Dynaset type rather than a separate execute call.
            glbSQL = "DELETE FROM MovimentoIntegracaoPedidoLC "
            glbSQL = glbSQL & "WHERE idAtualizacao = 0"
            glbSQL = glbSQL & " AND dtMovimento = #" & VB6Methods.Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & " AND idTipoLancamento = 1"
            glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
            glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
            glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
            glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
            glbSQL = glbSQL & " AND nrPedidoEmpenho = " & parnrPedido
            glbSQL = glbSQL & " AND nrEmpenho = ' '"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & lUnidadeGestora

            ' If the delete fails, the check recordset is closed before returning 0.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, locPlataformaCP) Then
                Call rsMovimentoIntegracaoPedidoLC.Close()
                Exit Function
            End If
        End If

        Call rsMovimentoIntegracaoPedidoLC.Close()

        ' Same filter against the LC-side table in glbDatabase with glbPlataforma. Because the
        ' CP-side rows were already deleted above, a failure from here on leaves those rows
        ' removed.
        glbSQL = "SELECT nrProcesso FROM MovimentoIntegracaoPedidoLCCP WHERE idAtualizacao = 0"
        glbSQL = glbSQL & " AND dtMovimento = #" & VB6Methods.Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & " AND idTipoLancamento = 1"
        glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
        glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
        glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
        glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
        glbSQL = glbSQL & " AND nrPedidoEmpenho = " & parnrPedido
        glbSQL = glbSQL & " AND nrEmpenho = ' '"
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & lUnidadeGestora

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rsMovimentoIntegracaoPedidoLCCP) Then Exit Function

        If Not rsMovimentoIntegracaoPedidoLCCP.EOF Then
            glbSQL = "DELETE FROM MovimentoIntegracaoPedidoLCCP "
            glbSQL = glbSQL & "WHERE idAtualizacao = 0"
            glbSQL = glbSQL & " AND dtMovimento = #" & VB6Methods.Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & " AND idTipoLancamento = 1"
            glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
            glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
            glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
            glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
            glbSQL = glbSQL & " AND nrPedidoEmpenho = " & parnrPedido
            glbSQL = glbSQL & " AND nrEmpenho = ' '"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & lUnidadeGestora

            ' As above, the check recordset is closed before the function returns 0.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Call rsMovimentoIntegracaoPedidoLCCP.Close()
                Exit Function
            End If
        End If

        Call rsMovimentoIntegracaoPedidoLCCP.Close()

        ' Reached only when both tables were checked and any matching rows were deleted without an
        ' error.
        funIntExcluiLiquidacao_PCASP = True

Fim_funIntExcluiLiquidacao_PCASP:
        Exit Function

' Restores the default mouse pointer. When supVerificaErro returns 1, Resume runs the failing
' statement again; any other answer exits with the result left as it was, normally 0.
Erro_funIntExcluiLiquidacao_PCASP:
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
        End Select

        GoTo Fim_funIntExcluiLiquidacao_PCASP

Trata_Erro_funIntExcluiLiquidacao_PCASP:
        ' Setup-phase failures show the translated error text with style 16 (critical) and exit,
        ' normally with 0.
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        GoTo Fim_funIntExcluiLiquidacao_PCASP

    End Function

End Module
