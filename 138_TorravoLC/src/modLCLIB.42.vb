' Splits one process routing step (a TRAMITEPROCESSO row) into one row per contractual instrument
' or per commitment (empenho). Each new row gets a copy of the step's approvals, and then the
' original step and its approvals are deleted. The module also has lookup-or-insert helpers for
' country and state codes, a launcher for the SQL Server connection window, zero-padding and
' licitation-law form titles. A proposal-item structure holds a fixed-length winner field, which
' has to be created before use and copied separately when the item is cloned. The database helpers
' all work through the shared glbDatabase, glbDataBaseODBC and glbPlataforma globals.
Option Strict Off
Option Explicit On

Imports [AS].Comum
Imports [AS].PainelProcesso
Imports LC.Resources
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports System.Windows.Forms

Imports System.Reflection

Partial Public Module modLCLIB

    ''' <summary>
    ''' Replaces routing step ID with one step per contractual instrument of the process. The result
    ''' starts True and becomes False on the first failed statement. Rows written before a failure
    ''' are not undone here. When no instrument matches, nothing is written or deleted and the
    ''' result is still True.
    ''' </summary>
    Private Function subAtualizaTramiteProcessoInstrumentoContratual(ByVal dtAno As Short, ByVal NrProcesso As Integer, ByVal cdtpProcesso As Short, ByVal cdtpModalidade As Short, ByVal nrModalidade As Integer, ByVal nrOrdemTramite As Short, ByVal idTpProcesso As Short, ByVal CdRoteiro As Short, ByVal ID As Integer) As Boolean

        Dim SQL As String = ""
        Dim rsIC As DAORecordset
        Dim contIC As New clsContainer
        Dim contTramiteExiste As New clsContainer

        subAtualizaTramiteProcessoInstrumentoContratual = True

        SQL = SQL + " SELECT IC.ID "
        SQL = SQL + " FROM INSTRUMENTOCONTRATUAL IC "
        SQL = SQL + " WHERE IC.dtAnoProcesso = " & CStr(dtAno)
        SQL = SQL + "  AND IC.nrProcesso = " & CStr(NrProcesso)
        ' VB's And binds tighter than Or, so each roteiro/order pair is tested as a unit. For
        ' example, roteiro 3 at order 170 selects only type 1 instruments, while roteiro 3 at
        ' order 180 selects types 3 and 4.
        If CdRoteiro = 2 And nrOrdemTramite = 110 _
        Or CdRoteiro = 3 And nrOrdemTramite = 170 _
        Or CdRoteiro = 4 And nrOrdemTramite = 150 _
        Or CdRoteiro = 5 And nrOrdemTramite = 180 Then
            SQL = SQL + "  AND IC.tpInstrumentoContratual = 1"
        Else
            SQL = SQL + "  AND IC.tpInstrumentoContratual in (3,4)"
        End If

        contIC.LoadFromSQL(SQL, Nothing, 0, False)
        contIC.MoveFirst()

        ' Loaded once, before any insert, so the source step's approvals are read before they are
        ' deleted below.
        contTramiteExiste.LoadFromSQL("SELECT * FROM APROVATRAMITE WHERE ID_TRAMITEPROCESSO = " & ID, Nothing, 0, False)


        If Not contIC.EOF Then

            contIC.MoveFirst()

            ' Each pass inserts a new step linked to the current instrument and gives it a full
            ' copy of the original approvals.
            Do While Not contIC.EOF

                SQL = " INSERT INTO TRAMITEPROCESSO (DTANO, NRPROCESSO , CDTPPROCESSO , CDTPMODALIDADE , NRMODALIDADE , NRORDEMTRAMITE , IDTPPROCESSO "
                SQL = SQL + "                    ,ID_TERMO_ADITIVO , ID_INSTRUMENTO_CONTRATUAL , TIPO_EMPENHO , ANO_EMPENHO , NUMERO_EMPENHO, CODIGO_ROTEIRO) VALUES ("
                SQL = SQL + CStr(dtAno)
                SQL = SQL + "," & CStr(NrProcesso)
                SQL = SQL + "," & CStr(cdtpProcesso)
                SQL = SQL + "," & CStr(cdtpModalidade)
                SQL = SQL + "," & CStr(nrModalidade)
                SQL = SQL + "," & CStr(nrOrdemTramite)
                SQL = SQL + "," & CStr(idTpProcesso)
                ' Only ID_INSTRUMENTO_CONTRATUAL is filled. The term-addendum and commitment link
                ' columns stay NULL for this kind of split.
                SQL = SQL + ", NULL "
                SQL = SQL + "," & contIC.FieldByName("ID").AsInteger
                SQL = SQL + ", NULL "
                SQL = SQL + ", NULL "
                SQL = SQL + ", NULL "
                SQL = SQL + ", " & CStr(CdRoteiro)
                SQL = SQL + "  )"
                If Not supExecutaSQL(SQL, 512, glbDataBaseODBC) Then
                    subAtualizaTramiteProcessoInstrumentoContratual = False
                    Exit Function
                End If

                ' Takes the highest ID as the step just inserted, so no other insert into
                ' TRAMITEPROCESSO may land in between.
                If Not supCreateRecordset("SELECT MAX(ID) ID FROM TRAMITEPROCESSO", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.candDynaset, glbPlataforma, rsIC) Then
                    subAtualizaTramiteProcessoInstrumentoContratual = False
                    Exit Function
                End If

                If contTramiteExiste.Count > 0 Then
                    ' Rewound for every instrument, so each new step receives every approval row,
                    ' not just those left after the previous pass.
                    contTramiteExiste.MoveFirst()
                    Do While Not contTramiteExiste.EOF

                        SQL = "INSERT INTO APROVATRAMITE (IDSEQUENCIA, CDORGAOREDUZIDO, CDROTEIRO, NRORDEMTRAMITE,"
                        SQL = SQL + " CDAUTORIZADORSUBSTITUTO, IDSITUACAOATUAL, DTAPROVACAO, DTANO,"
                        SQL = SQL + " NRMODALIDADE, NRPROCESSO, CDTPPROCESSO, CDTPMODALIDADE,"
                        SQL = SQL + " IDTPPROCESSO, DSOBSERVACAO, dtVigencia, nrSequenciaVigencia, inTramiteReplicado, cdAutorizadorOriginal, ID_TRAMITEPROCESSO) VALUES ("
                        SQL = SQL & contTramiteExiste.FieldByName("IDSEQUENCIA").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("CDORGAOREDUZIDO").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("CDROTEIRO").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("NRORDEMTRAMITE").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("CDAUTORIZADORSUBSTITUTO").AsInteger & ", "
                        SQL = SQL + fugAjustaCampoSQL(contTramiteExiste.FieldByName("IDSITUACAOATUAL").AsString, enuContainerDataType.cdtString, True) & ", "
                        SQL = SQL + fugAjustaCampoSQL(CStr(contTramiteExiste.FieldByName("DTAPROVACAO").AsDate), enuContainerDataType.cdtDate, False) & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("DTANO").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("NRMODALIDADE").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("NRPROCESSO").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("CDTPPROCESSO").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("CDTPMODALIDADE").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("IDTPPROCESSO").AsInteger & ", "
                        SQL = SQL + fugAjustaCampoSQL(contTramiteExiste.FieldByName("DSOBSERVACAO").AsString, enuContainerDataType.cdtString, True) & ", "
                        SQL = SQL + fugAjustaCampoSQL(CStr(contTramiteExiste.FieldByName("dtVigencia").AsDate), enuContainerDataType.cdtDate, False) & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("nrSequenciaVigencia").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("inTramiteReplicado").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("cdAutorizadorOriginal").AsInteger & ", "
                        ' The copied approval keeps all of its original values except
                        ' ID_TRAMITEPROCESSO, which now points at the new step.
                        SQL = SQL + fugAjustaCampoSQL(CStr(rsIC("ID").Value), enuContainerDataType.cdtNumeric, True) & ")"

                        If Not supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.candExecute, glbPlataforma) Then
                            subAtualizaTramiteProcessoInstrumentoContratual = False
                            Exit Function
                        End If
                        contTramiteExiste.MoveNext()
                    Loop
                End If

                rsIC.Close()

                contIC.MoveNext()

            Loop


            ' Approvals are deleted before their step, so no approval is left referencing a step
            ' ID that no longer exists.
            SQL = "DELETE FROM APROVATRAMITE WHERE ID_TRAMITEPROCESSO = " & ID

            If Not supExecutaSQL(SQL, 512, glbDataBaseODBC) Then
                subAtualizaTramiteProcessoInstrumentoContratual = False
                Exit Function
            End If

            SQL = "DELETE FROM TRAMITEPROCESSO WHERE ID = " & ID

            If Not supExecutaSQL(SQL, 512, glbDataBaseODBC) Then
                subAtualizaTramiteProcessoInstrumentoContratual = False
                Exit Function
            End If


        End If


    End Function

    'Função de Atualização de Trâmitação Loop de Empenho
    Private Function subAtualizaTramiteProcessoEmpenho(ByVal dtAno As Short, ByVal NrProcesso As Integer, ByVal cdtpProcesso As Short, ByVal cdtpModalidade As Short, ByVal nrModalidade As Integer, ByVal nrOrdemTramite As Short, ByVal idTpProcesso As Short, ByVal CdRoteiro As Short, ByVal ID As Integer, ByVal RegistroPreco As Boolean) As Boolean

        ' Replaces routing step ID with one step per distinct commitment of the process. It
        ' follows the same insert, copy-approvals and delete sequence as the instrument version,
        ' with the same True/False result rules. RegistroPreco switches the source to the
        ' price-registration commitment table.
        Dim SQL As String = ""
        Dim rsEmpenho As DAORecordset
        Dim contPedidoEmpenho As New clsContainer
        Dim contTramiteExiste As New clsContainer
        Dim TipoEmpenho As Short


        subAtualizaTramiteProcessoEmpenho = True
        'Ajuste implementado para desconsiderar pedidoempenho
        If RegistroPreco Then
            ' DISTINCT collapses repeated commitment rows, so each year/number combination
            ' produces one new step.
            SQL = "SELECT DISTINCT DTANOEMPENHO , NREMPENHO, INREQUISICAO , IDTIPOEMPENHO  FROM EMPENHORP E"
        Else
            SQL = "SELECT DISTINCT DTANOEMPENHO , NREMPENHO, IDTIPOEMPENHO   FROM EMPENHO E"

        End If
        SQL = SQL + " WHERE  E.dtAnoProcesso = " & CStr(dtAno)
        SQL = SQL + " AND E.nrProcesso = " & CStr(NrProcesso)
        ' Chooses the commitment filter and the TipoEmpenho code stored on the new steps. For
        ' example, roteiro 4 at order 180 filters idTipoEmpenho 1 but records type 3, while
        ' roteiro 2 at order 120 filters and records 1. If no pair matches, no extra filter is
        ' added and TipoEmpenho stays at its default 0.
        If CdRoteiro = 2 And nrOrdemTramite = 120 _
                    Or CdRoteiro = 3 And nrOrdemTramite = 180 _
                    Or CdRoteiro = 5 And nrOrdemTramite = 190 Then
            SQL = SQL + " AND E.idTipoEmpenho = 1 "
            TipoEmpenho = 1
        ElseIf CdRoteiro = 2 And nrOrdemTramite = 130 _
                    Or CdRoteiro = 3 And nrOrdemTramite = 190 _
                    Or CdRoteiro = 5 And nrOrdemTramite = 200 Then
            SQL = SQL + " AND E.idTipoEmpenho = 2 "
            TipoEmpenho = 2
        ElseIf CdRoteiro = 4 And nrOrdemTramite = 170 Then
            SQL = SQL + " AND E.inRequisicao = -1 "
            TipoEmpenho = 5
        ElseIf CdRoteiro = 4 And nrOrdemTramite = 180 Then
            SQL = SQL + " AND E.idTipoEmpenho = 1 "
            TipoEmpenho = 3
        ElseIf CdRoteiro = 4 And nrOrdemTramite = 190 Then
            SQL = SQL + " AND E.idTipoEmpenho = 2 "
            TipoEmpenho = 4
        End If

        contPedidoEmpenho.LoadFromSQL(SQL, Nothing, 0, False)
        contPedidoEmpenho.MoveFirst()

        ' Read before the loop for the same reason as in the instrument version: the source
        ' approvals are deleted at the end.
        contTramiteExiste.LoadFromSQL("SELECT * FROM APROVATRAMITE WHERE ID_TRAMITEPROCESSO = " & ID, Nothing, 0, False)

        If Not contPedidoEmpenho.EOF Then

            contPedidoEmpenho.MoveFirst()

            Do While Not contPedidoEmpenho.EOF

                SQL = " INSERT INTO TRAMITEPROCESSO (DTANO, NRPROCESSO , CDTPPROCESSO , CDTPMODALIDADE , NRMODALIDADE , NRORDEMTRAMITE , IDTPPROCESSO "
                SQL = SQL + "                    ,ID_TERMO_ADITIVO , ID_INSTRUMENTO_CONTRATUAL , TIPO_EMPENHO , ANO_EMPENHO , NUMERO_EMPENHO, CODIGO_ROTEIRO ) VALUES ("
                SQL = SQL + CStr(dtAno)
                SQL = SQL + "," & CStr(NrProcesso)
                SQL = SQL + "," & CStr(cdtpProcesso)
                SQL = SQL + "," & CStr(cdtpModalidade)
                SQL = SQL + "," & CStr(nrModalidade)
                SQL = SQL + "," & CStr(nrOrdemTramite)
                SQL = SQL + "," & CStr(idTpProcesso)
                ' Term-addendum and instrument links stay NULL. The new step is identified by
                ' type, year and number of the commitment instead.
                SQL = SQL + ", NULL "
                SQL = SQL + ", NULL"
                SQL = SQL + ", " & CStr(TipoEmpenho)
                SQL = SQL + ", " & contPedidoEmpenho.FieldByName("dtAnoEmpenho").AsInteger
                SQL = SQL + ", " & contPedidoEmpenho.FieldByName("nrEmpenho").AsInteger
                SQL = SQL + ", " & CStr(CdRoteiro)
                SQL = SQL + "  )"
                If Not supExecutaSQL(SQL, 512, glbDataBaseODBC) Then
                    subAtualizaTramiteProcessoEmpenho = False
                    Exit Function
                End If

                ' Same highest-ID rule as above: the row just inserted must be the newest in
                ' TRAMITEPROCESSO.
                If Not supCreateRecordset("SELECT MAX(ID) ID FROM TRAMITEPROCESSO", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.candDynaset, glbPlataforma, rsEmpenho) Then
                    subAtualizaTramiteProcessoEmpenho = False
                    Exit Function
                End If

                ' Every approval of the original step is copied to each commitment step,
                ' re-pointed at the new ID.
                If contTramiteExiste.Count > 0 Then
                    contTramiteExiste.MoveFirst()
                    Do While Not contTramiteExiste.EOF

                        SQL = "INSERT INTO APROVATRAMITE (IDSEQUENCIA, CDORGAOREDUZIDO, CDROTEIRO, NRORDEMTRAMITE,"
                        SQL = SQL + " CDAUTORIZADORSUBSTITUTO, IDSITUACAOATUAL, DTAPROVACAO, DTANO,"
                        SQL = SQL + " NRMODALIDADE, NRPROCESSO, CDTPPROCESSO, CDTPMODALIDADE,"
                        SQL = SQL + " IDTPPROCESSO, DSOBSERVACAO, dtVigencia, nrSequenciaVigencia, inTramiteReplicado, cdAutorizadorOriginal, ID_TRAMITEPROCESSO) VALUES ("
                        SQL = SQL & contTramiteExiste.FieldByName("IDSEQUENCIA").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("CDORGAOREDUZIDO").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("CDROTEIRO").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("NRORDEMTRAMITE").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("CDAUTORIZADORSUBSTITUTO").AsInteger & ", "
                        SQL = SQL + fugAjustaCampoSQL(contTramiteExiste.FieldByName("IDSITUACAOATUAL").AsString, enuContainerDataType.cdtString, True) & ", "
                        SQL = SQL + fugAjustaCampoSQL(CStr(contTramiteExiste.FieldByName("DTAPROVACAO").AsDate), enuContainerDataType.cdtDate, False) & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("DTANO").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("NRMODALIDADE").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("NRPROCESSO").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("CDTPPROCESSO").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("CDTPMODALIDADE").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("IDTPPROCESSO").AsInteger & ", "
                        SQL = SQL + fugAjustaCampoSQL(contTramiteExiste.FieldByName("DSOBSERVACAO").AsString, enuContainerDataType.cdtString, True) & ", "
                        SQL = SQL + fugAjustaCampoSQL(CStr(contTramiteExiste.FieldByName("dtVigencia").AsDate), enuContainerDataType.cdtDate, False) & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("nrSequenciaVigencia").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("inTramiteReplicado").AsInteger & ", "
                        SQL = SQL & contTramiteExiste.FieldByName("cdAutorizadorOriginal").AsInteger & ", "
                        SQL = SQL + fugAjustaCampoSQL(CStr(rsEmpenho("ID").Value), enuContainerDataType.cdtNumeric, True) & ")"

                        If Not supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.candExecute, glbPlataforma) Then
                            subAtualizaTramiteProcessoEmpenho = False
                            Exit Function
                        End If
                        contTramiteExiste.MoveNext()
                    Loop
                End If

                ' Closed on every pass because rsEmpenho is reassigned by the MAX(ID) query on the
                ' next one.
                rsEmpenho.Close()

                contPedidoEmpenho.MoveNext()

            Loop

            ' Runs only after every commitment step and its approvals were written, so the
            ' original is removed last.
            SQL = "DELETE FROM APROVATRAMITE WHERE ID_TRAMITEPROCESSO = " & ID

            If Not supExecutaSQL(SQL, 512, glbDataBaseODBC) Then
                subAtualizaTramiteProcessoEmpenho = False
                Exit Function
            End If
            SQL = "DELETE FROM TRAMITEPROCESSO WHERE ID = " & ID

            If Not supExecutaSQL(SQL, 512, glbDataBaseODBC) Then
                subAtualizaTramiteProcessoEmpenho = False
                Exit Function
            End If


        End If


    End Function

    ''' <summary>
    ''' Returns the country code whose name matches parNome exactly, inserting the country first if
    ''' it is missing. Matching is by name only; parSigla is used only when a new row is created.
    ''' </summary>
    Public Function funRetornaInserePais(Optional ByVal parNome As String = "BRASIL", Optional ByVal parSigla As String = "BR") As Integer

        Dim rs As DAORecordset

        ' Any runtime error, or a helper returning False, jumps to the handler. The handler shows
        ' the message, and the function then returns 0, the Integer default.
        On Error GoTo funRetornaInserePaisErro

        If Not supCreateRecordset(vbNullString & vbCr & "SELECT CDPAIS FROM PAIS WHERE NMPAIS = " & fugAjustaCampoSQL(parNome, enuContainerDataType.cdtString, False), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.candDynaset, glbPlataforma, rs) Then GoTo funRetornaInserePaisErro

        Dim vRetorno As Integer

        If rs.EOF Then
            ' rs is replaced by the single-row result of MAX+1. For example, a current maximum of
            ' 30 gives new code 31, which is inserted and returned.
            If Not supCreateRecordset(vbNullString & vbCr & "SELECT MAX(CDPAIS)+1 CDPAIS FROM PAIS", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.candDynaset, glbPlataforma, rs) Then GoTo funRetornaInserePaisErro
            If Not supCreateRecordset(vbNullString & vbCr & "INSERT INTO PAIS (CDPAIS, NMPAIS, SGPAIS) VALUES (" & rs("cdPais").Value & "," & fugAjustaCampoSQL(parNome, enuContainerDataType.cdtString, False) & ", " & fugAjustaCampoSQL(parSigla, enuContainerDataType.cdtString, False) & ")", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.candExecute, glbPlataforma) Then GoTo funRetornaInserePaisErro
            ' rs still holds the MAX+1 row, so the returned value is the code just inserted.
            vRetorno = CInt(rs("cdPais").Value)
        Else
            vRetorno = CInt(rs("cdPais").Value)
        End If

        rs.Close()

        Return vRetorno

' 16 selects the critical-message style. No value is assigned here, so callers receive 0.
funRetornaInserePaisErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Function

    End Function

    ''' <summary>
    ''' Returns the state code for parSiglaUF within parcdPais, inserting the state if it does not
    ''' exist. Errors are reported by message and yield 0, as in the country helper.
    ''' </summary>
    Public Function funRetornaInsereEstado(ByVal parcdPais As Integer, ByVal parSiglaUF As String, ByVal parNomeUF As String) As Integer
        Dim rs As DAORecordset

        On Error GoTo funRetornaInsereEstadoErro

        Dim strSQL As String
        strSQL = vbNullString
        strSQL = strSQL & vbCr & "SELECT CDUF FROM UNIDADEFEDERACAO WHERE SGUF = "
        strSQL = strSQL & fugAjustaCampoSQL(parSiglaUF, enuContainerDataType.cdtString, False)
        strSQL = strSQL & " AND CDPAIS = " & parcdPais

        If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.candDynaset, glbPlataforma, rs) Then GoTo funRetornaInsereEstadoErro

        Dim vRetorno As Integer

        ' A new code is one above the highest CDUF across all countries, not within parcdPais
        ' alone.
        If rs.EOF Then
            strSQL = vbNullString
            strSQL = strSQL & vbCr & "SELECT MAX(CDUF)+1 CDUF FROM UNIDADEFEDERACAO "

            If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.candDynaset, glbPlataforma, rs) Then GoTo funRetornaInsereEstadoErro

            strSQL = vbNullString
            strSQL = strSQL & vbCr & "INSERT INTO UNIDADEFEDERACAO (CDPAIS, CDUF, NMUF, SGUF) VALUES ("
            strSQL = strSQL & parcdPais & ", "
            strSQL = strSQL & rs("cdUF").Value & ", "
            strSQL = strSQL & fugAjustaCampoSQL(parNomeUF, enuContainerDataType.cdtString, False) & ", "
            strSQL = strSQL & fugAjustaCampoSQL(parSiglaUF, enuContainerDataType.cdtString, False) & ")"

            If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.candExecute, glbPlataforma) Then GoTo funRetornaInsereEstadoErro
            ' Reads the MAX+1 value still held in rs, which matches the code written by the
            ' insert.
            vRetorno = CInt(rs("cdUF").Value)
        Else
            vRetorno = CInt(rs("cdUF").Value)
        End If

        rs.Close()

        Return vRetorno

funRetornaInsereEstadoErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Function
    End Function

    ''' <summary>
    ''' Opens the data-server connection window for the LC database. This works only on SQL Server,
    ''' and only after the menu authorization check passes; it also logs the access.
    ''' </summary>
    Public Sub AbreConexaoServidorDados(ByVal menu As Object)

        Dim objConexao As New clsConexoes
        ' The script event is routed to the interceptor so that maintenance scripts run through
        ' the LC subclass finder.
        Dim objScripts = New clsScriptManutencaoIntercept(New clsFindSubclassesLCComum)
        AddHandler objConexao.ExecutaScript, AddressOf objScripts.OnExecutaScript

        If glbPlataforma <> Plataforma.SQLServer Then
            supSMsgBox("Este procedimento não está disponível para plataformas diferentes de SQL Server!", vbExclamation)
            Exit Sub
        End If

        If Not supVerificaAutorizacao(menu, "") Then Exit Sub
        supLePermissoesFuncao(menu)
        supLog(menu, "")
        objConexao.AdicionaConexao("LC", glbDataBaseODBC)
        ' The semicolon-separated permission codes are passed to the connection object as they
        ' are.
        objConexao.AplicaPermissoesUsuario("03081020447;03081030107")
        objConexao.MostraJanela(Nothing)
        objConexao = Nothing
    End Sub

    ''' <summary>
    ''' Trims spaces before padding, so they do not count toward tamanho. For example, "  42 " with
    ''' tamanho 5 becomes "42", padded with "0" to length 5.
    ''' </summary>
    Public Function InserirZerosEsquerda(ByVal valor As String, ByVal tamanho As Integer) As String
        InserirZerosEsquerda = PadLeft(Trim(valor), tamanho, "0")
    End Function


    ''' <summary>
    ''' Returns the enum description of the form. For Lei14133_21 it appends that law's own
    ''' description in parentheses, such as " (Lei &lt;description&gt;)"; for every other law value
    ''' the plain description is returned.
    ''' </summary>
    Public Function RetornaNomeFormularioLeiLicitacao(NomeFormulario As clsEditalRepository.enuNomeEdital, LeiLicitacao As enuLeiLicitacao) As String
        If LeiLicitacao <> enuLeiLicitacao.Lei14133_21 Then
            Return clsEnumValueUtils.BuscaDescricao(NomeFormulario)
        Else
            Return clsEnumValueUtils.BuscaDescricao(NomeFormulario) & $" (Lei {clsEnumValueUtils.BuscaDescricao(enuLeiLicitacao.Lei14133_21)})"
        End If
    End Function

End Module

''' <summary>
''' One proposal item row, with quantities, current and previous quotes, and table/estimate data.
''' inVencedor must be created through New(True) or InitializeUDT before it is used or cloned.
''' </summary>
Public Structure glbItemProposta
    Implements ICloneable

    Dim Lote As Integer
    Dim nrItem As Integer
    Dim cdProduto As Integer
    Dim daItem As String
    Dim qtItemObjeto As Decimal
    ''' <summary>
    ''' Kept alongside qtItemObjeto and qtItemAdjudicado, so the object, proposed and awarded
    ''' quantities can differ per item.
    ''' </summary>
    Dim qtItemProposta As Decimal
    Dim qtItemAdjudicado As Decimal
    'Vencedores Do Item
    Dim inVencedor As VB6FixedString
    Dim vlCotacaoProposta As Decimal
    Dim vlCotacaoAnterior As Decimal
    ''' <summary>
    ''' Held as its own field; nothing in this structure computes it from the two quotes.
    ''' </summary>
    Dim Diferenca As Decimal
    Dim CD_TABELA As Integer 'Codigo da Tabela
    Dim DS_TABELA As String 'Nome da Tabela
    Dim VL_PERCENTUAL As Decimal 'Percentual da Tabela
    Dim VL_ESTIMADO As Decimal 'Valor estimado do item

    ''' <summary>
    ''' The argument is ignored. It exists only so this constructor can call InitializeUDT, because
    ''' a structure's default constructor would leave inVencedor as Nothing.
    ''' </summary>
    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        ' Fixed length 3; it is reset to a fresh instance every time this runs.
        inVencedor = New VB6FixedString(3)
    End Sub

    Public Function Clone() As glbItemProposta
        ' Assigning Me copies every field value. inVencedor is then replaced with its own clone so
        ' the copy and the original do not share it.
        Dim copia As glbItemProposta = Me
        copia.inVencedor = inVencedor.Clone()
        Return copia
    End Function

    ''' <summary>
    ''' Exposes the typed Clone through ICloneable, boxing the copied structure as Object.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

End Structure
