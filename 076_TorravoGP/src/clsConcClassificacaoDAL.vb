' Reads, writes and deletes contest classification rows in the CONC_Classificacao table by
' building SQL text and running it on the shared ODBC company connection. The read methods filter
' by contest type, year and position. When a function code is given, a private lookup query first
' turns it into a CARGOFUNCAO ID. Grava and Exclui walk a clsContainer from its first row, run one
' statement per row and log each change under the given menu name. Failures leave a message in
' glfErro, which callers check with TemErro and ObtemErro after the call.
Imports GP.Comum
Imports SULibrary
Friend Class clsConcClassificacaoDAL
    ''' <summary>
    ''' Last error message, formatted as "number - description". TemErro reports True whenever it is
    ''' non-empty. Obtem, ObtemPorCPF, MaiorClassificacao and Exclui clear it at the start, while
    ''' Grava only sets it.
    ''' </summary>
    Private glfErro As String

    Public Sub New()
        glfErro = ""
    End Sub
    ''' <summary>
    ''' Read after every call, because a failed read returns Nothing or 0 and a failed write returns
    ''' False without raising.
    ''' </summary>
    Public Function TemErro() As Boolean
        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If
    End Function

    '--------------------------------------------------------------------------------------------------------------
    ' Função..: ObtemErro()
    ' Objetivo: Obtem o texto do erro
    ' Retorno.: Texto do Erro
    '--------------------------------------------------------------------------------------------------------------
    Public Function ObtemErro() As String
        ObtemErro = glfErro
    End Function

    '--------------------------------------------------------------------------------------------------------------
    ' Função..: Obtem()
    ' Objetivo: Obtem as classificações do concurso
    ' Retorno.: clsContainer com os dados
    '--------------------------------------------------------------------------------------------------------------
    Public Function Obtem(ByVal parTipo As Short, ByVal parNrAno As Double, ByVal parCargo As Short, ByVal parFuncao As String) As clsContainer

        ' --- Declaração de variáveis ------------------------------------------------------------------------------
        Dim objDados As New clsContainer
        Dim strSQL As String

        ' --- Montagem do SQL ------------------------------------------------------------------------------

        strSQL = "Select * From CONC_Classificacao"

        ' Cleared before the query so that a message left by an earlier call does not make TemErro
        ' report this call as failed.
        glfErro = ""

        ' Numeric keys are concatenated as text. For example, type 1, year 2023 and position 15
        ' give "Where cdTipoConcurso = 1 and cdNroAno = 2023 and cdCargo = 15".
        strSQL = strSQL & " Where cdTipoConcurso = " & CStr(parTipo)
        strSQL = strSQL & " and cdNroAno = " & CStr(parNrAno)
        strSQL = strSQL & " and cdCargo = " & CStr(parCargo)
        ' An empty function code keeps the rows of every function of the position. Otherwise an
        ' extra query first resolves position plus function code to the CARGOFUNCAO ID that rows
        ' are filtered on.
        If parFuncao <> "" Then
            strSQL = strSQL & " and ID_CARGOFUNCAO = " & BuscarIDFuncaoCargo(CStr(parCargo), parFuncao)
        End If
        ' Ascending nrClassificacao, so the container's rows come back in ranking order.
        strSQL = strSQL & " order by nrClassificacao"

        ' --- Obtem os dados ---------------------------------------------------------------------------------------
        If Not objDados.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
            ' Err is read straight after the failed load so that the number and text describe that
            ' failure.
            glfErro = Err.Number & " - " & ErrorToString()
            ' Exit Function without Return leaves the result as Nothing, so callers must check
            ' TemErro before using the container.
            Exit Function
        End If

        Return objDados

    End Function

    '--------------------------------------------------------------------------------------------------------------
    ' Função..: ObtemPorCPF()
    ' Objetivo: Obtem as classificações do concurso pelo CPF
    ' Retorno.: clsContainer com os dados
    '--------------------------------------------------------------------------------------------------------------
    Public Function ObtemPorCPF(ByVal parTipo As Short, ByVal parNrAno As Double, ByVal parCargo As Short, ByVal parFuncao As String, ByVal parCPF As Double) As clsContainer

        ' --- Declaração de variáveis ------------------------------------------------------------------------------
        Dim objDados As New clsContainer
        Dim strSQL As String

        ' --- Montagem do SQL ------------------------------------------------------------------------------

        strSQL = "Select * From CONC_Classificacao"

        glfErro = ""

        strSQL = strSQL & " Where cdTipoConcurso = " & CStr(parTipo)
        strSQL = strSQL & " and cdNroAno = " & CStr(parNrAno)
        ' Same filters as Obtem plus the CPF, which narrows the result to one candidate's rows
        ' within that contest and position.
        strSQL = strSQL & " and nrCPF = " & CStr(parCPF)
        strSQL = strSQL & " and cdCargo = " & CStr(parCargo)
        If parFuncao <> "" Then
            strSQL = strSQL & " and ID_CARGOFUNCAO = " & BuscarIDFuncaoCargo(CStr(parCargo), parFuncao)
        End If
        strSQL = strSQL & " order by nrClassificacao"

        ' --- Obtem os dados ---------------------------------------------------------------------------------------
        If Not objDados.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
            ' On failure this method also returns Nothing, with the message left in glfErro.
            glfErro = Err.Number & " - " & ErrorToString()
            Exit Function
        End If

        Return objDados

    End Function

    '--------------------------------------------------------------------------------------------------------------
    ' Função..: MaiorClassificacao()
    ' Objetivo: Obtem maior classificação obtida
    ' Retorno.: Maior classificação
    '--------------------------------------------------------------------------------------------------------------
    Public Function MaiorClassificacao(ByVal parTipo As Short, ByVal parNrAno As Double, ByVal parCargo As Short, ByVal parFuncao As String) As Double

        ' --- Declaração de variáveis ------------------------------------------------------------------------------
        Dim strSQL As String
        ' Recordset filled by supConsultaSQL and closed at the end of the success path.
        Dim rdoDados As VBLibrary.DAORecordset

        strSQL = "Select MAX(nrClassificacao) as maior From CONC_Classificacao"
        ' Default result. It stays 0 when the query fails or when no row comes back.
        MaiorClassificacao = 0

        glfErro = ""

        strSQL = strSQL & " Where cdTipoConcurso = " & CStr(parTipo)
        strSQL = strSQL & " and cdNroAno = " & CStr(parNrAno)
        strSQL = strSQL & " and cdCargo = " & CStr(parCargo)

        ' Unlike Obtem and ObtemPorCPF, the function code is trimmed first. A code of only spaces
        ' therefore skips the function filter here but still triggers the lookup there.
        If Trim(parFuncao) <> "" Then
            strSQL = strSQL & " and ID_CARGOFUNCAO = " & BuscarIDFuncaoCargo(CStr(parCargo), parFuncao)
        End If

        ' rdoDados is passed so supConsultaSQL can fill it. On failure the method leaves with 0
        ' and glfErro set.
        If Not supConsultaSQL(strSQL, 0, glbDatabaseEmpresaODBC, rdoDados) Then
            glfErro = Err.Number & " - " & ErrorToString()
            Exit Function
        End If

        If Not rdoDados.EOF Then
            ' MAX over no matching rows yields a single row with a NULL value, which IsNull maps
            ' to 0. For example, ranks 1 to 7 stored give 7, and none stored gives 0.
            MaiorClassificacao = If(IsNull(rdoDados("maior").Value), 0, rdoDados("maior").Value)
        End If
        ' Closed only on the success path, because the early exit above returns before this line.
        rdoDados.Close()

    End Function

    ''' <summary>
    ''' Translates a position code and a function code into the ID of the matching CARGOFUNCAO row.
    ''' All three read methods use it to filter on ID_CARGOFUNCAO.
    ''' </summary>
    Private Function BuscarIDFuncaoCargo(cdCargo As String, cdFuncao As String) As Double
        Dim strSQL As String = "SELECT ID FROM CARGOFUNCAO"
        Dim obj As New clsContainer

        strSQL = strSQL & " WHERE cdCargo = " & cdCargo
        ' Val, Str and Trim normalise the function code to a plain number. For example, "05"
        ' becomes 5, Str gives " 5" with a leading sign space, and Trim leaves "5". Text that does
        ' not start with digits becomes 0.
        strSQL = strSQL & "   AND cdFuncao = " & Trim(Str(Val(cdFuncao)))

        ' The Boolean result of LoadFromSQL is discarded, and this method never touches glfErro.
        obj.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)

        ' The integer ID is widened to the Double return type and then concatenated by the caller
        ' into its WHERE clause as text.
        Return obj.Fields("ID").AsInteger
    End Function

    '--------------------------------------------------------------------------------------------------------------
    ' Função..: Grava()
    ' Objetivo: Grava os dados da classificação
    ' Retorno.: True / False
    '--------------------------------------------------------------------------------------------------------------
    Public Function Grava(ByVal parObj As clsContainer, ByVal parMenu As String) As Boolean
        ' Stays False unless every row of the container is written and logged.
        Grava = False

        Dim strSQL As String
        Dim strOperacao As String

        Dim strLog As String

        ' --- Grava os dados ----------------------------------------------------------------------------------

        strSQL = ""
        strOperacao = ""
        ' Starts from the first row wherever the caller left the cursor. On return the cursor is
        ' at EOF after success, or on the failing row otherwise.
        parObj.MoveFirst()
        Do While Not parObj.EOF
            ' ID 0 marks a row not yet stored, so it gets an INSERT. Any other ID updates the
            ' stored row with that ID.
            If parObj.FieldByName("ID").AsDouble = 0 Then
                ' The 27 column names listed here must stay in the same order as the 27 values
                ' appended below, because INSERT matches them by position. ID is not among them.
                strSQL = "INSERT INTO CONC_Classificacao ("
                strSQL = strSQL & "cdTipoConcurso,"
                strSQL = strSQL & "cdNroAno,"
                strSQL = strSQL & "cdCargo,"
                strSQL = strSQL & "cdInscricao,"
                strSQL = strSQL & "nrClassificacao,"
                strSQL = strSQL & "nrNota,"
                strSQL = strSQL & "dsNome,"
                strSQL = strSQL & "cdTipoDeficiencia,"
                strSQL = strSQL & "dsObs,"
                strSQL = strSQL & "nrCpf,"
                strSQL = strSQL & "NR_RG,"
                strSQL = strSQL & "inHomologado,"
                strSQL = strSQL & "inDeferido,"
                strSQL = strSQL & "inConvocado,"
                strSQL = strSQL & "inAprovado,"
                strSQL = strSQL & "inAdmitido, "
                strSQL = strSQL & "DtDesistencia, "
                strSQL = strSQL & "inIndio, "
                strSQL = strSQL & "inAfrodescendente, "
                strSQL = strSQL & "inCotaRacial, "
                strSQL = strSQL & "DtPedidoProrrogacaoPosse, "
                strSQL = strSQL & "DtPrevistaPosse, "
                strSQL = strSQL & "DtPrevistaExercicio, "
                strSQL = strSQL & "DtPedidoProrrogacaoExercicio, "
                strSQL = strSQL & "DtPrevistaExercicioProrrogado, "
                strSQL = strSQL & "DtOcorrenciaExercicio, "
                strSQL = strSQL & "ID_CARGOFUNCAO "
                strSQL = strSQL & ") VALUES ("
                ' Numbers go in through CStr, text through funSQLAjustaString and dates through
                ' funSQLAjustaData. Every value after the first is preceded by a comma.
                strSQL = strSQL & CStr(parObj.FieldByName("cdTipoConcurso").AsInteger)
                strSQL = strSQL & "," & CStr(parObj.FieldByName("cdNroAno").AsDouble)
                strSQL = strSQL & "," & CStr(parObj.FieldByName("cdCargo").AsInteger)
                strSQL = strSQL & "," & CStr(parObj.FieldByName("cdInscricao").AsDouble)
                strSQL = strSQL & "," & CStr(parObj.FieldByName("nrClassificacao").AsDouble)
                strSQL = strSQL & "," & CStr(parObj.FieldByName("nrNota").AsDouble)
                strSQL = strSQL & "," & funSQLAjustaString(parObj.FieldByName("dsNome").AsString)
                strSQL = strSQL & "," & CStr(parObj.FieldByName("cdTipoDeficiencia").AsInteger)
                strSQL = strSQL & "," & funSQLAjustaString(parObj.FieldByName("dsObs").AsString)
                strSQL = strSQL & "," & CStr(parObj.FieldByName("nrCpf").AsDouble)
                strSQL = strSQL & "," & funSQLAjustaString(parObj.FieldByName("NR_RG").AsString)
                strSQL = strSQL & "," & CStr(parObj.FieldByName("inHomologado").AsInteger)
                strSQL = strSQL & "," & CStr(parObj.FieldByName("inDeferido").AsInteger)
                strSQL = strSQL & "," & CStr(parObj.FieldByName("inConvocado").AsInteger)
                strSQL = strSQL & "," & CStr(parObj.FieldByName("inAprovado").AsInteger)
                strSQL = strSQL & "," & CStr(parObj.FieldByName("inAdmitido").AsInteger)
                strSQL = strSQL & "," & funSQLAjustaData(parObj.FieldByName("DtDesistencia").AsString)
                strSQL = strSQL & "," & CStr(parObj.FieldByName("inIndio").AsInteger)
                strSQL = strSQL & "," & CStr(parObj.FieldByName("inAfrodescendente").AsInteger)
                strSQL = strSQL & "," & CStr(parObj.FieldByName("inCotaRacial").AsInteger)
                strSQL = strSQL & "," & funSQLAjustaData(parObj.FieldByName("DtPedidoProrrogacaoPosse").AsString)
                strSQL = strSQL & "," & funSQLAjustaData(parObj.FieldByName("DtPrevistaPosse").AsString)
                strSQL = strSQL & "," & funSQLAjustaData(parObj.FieldByName("DtPrevistaExercicio").AsString)
                strSQL = strSQL & "," & funSQLAjustaData(parObj.FieldByName("DtPedidoProrrogacaoExercicio").AsString)
                strSQL = strSQL & "," & funSQLAjustaData(parObj.FieldByName("DtPrevistaExercicioProrrogado").AsString)
                strSQL = strSQL & "," & funSQLAjustaData(parObj.FieldByName("DtOcorrenciaExercicio").AsString)

                ' An ID_CARGOFUNCAO of 0 is written as SQL NULL rather than 0.
                If parObj.FieldByName("ID_CARGOFUNCAO").AsDouble = 0 Then
                    strSQL = strSQL & ",NULL"
                Else
                    strSQL = strSQL & "," & CStr(parObj.FieldByName("ID_CARGOFUNCAO").AsDouble)
                End If

                strSQL = strSQL & ")"

                ' Prefix for the log line below. Its trailing space separates it from the rest of
                ' the text.
                strOperacao = "INC "
            Else
                ' The UPDATE rewrites every column from the container, so fields left empty there
                ' overwrite the stored values.
                strSQL = "Update CONC_Classificacao SET "
                strSQL = strSQL & " cdTipoConcurso = " & CStr(parObj.FieldByName("cdTipoConcurso").AsInteger)
                strSQL = strSQL & ",cdNroAno =" & CStr(parObj.FieldByName("cdNroAno").AsDouble)
                strSQL = strSQL & ",cdCargo =" & CStr(parObj.FieldByName("cdCargo").AsInteger)
                strSQL = strSQL & ",cdInscricao =" & CStr(parObj.FieldByName("cdInscricao").AsDouble)
                strSQL = strSQL & ",nrClassificacao =" & CStr(parObj.FieldByName("nrClassificacao").AsDouble)
                strSQL = strSQL & ",nrNota =" & CStr(parObj.FieldByName("nrNota").AsDouble)
                strSQL = strSQL & ",dsNome =" & funSQLAjustaString(parObj.FieldByName("dsNome").AsString)
                strSQL = strSQL & ",cdTipoDeficiencia =" & CStr(parObj.FieldByName("cdTipoDeficiencia").AsInteger)
                strSQL = strSQL & ",dsObs =" & funSQLAjustaString(parObj.FieldByName("dsObs").AsString)
                strSQL = strSQL & ",nrCpf =" & CStr(parObj.FieldByName("nrCpf").AsDouble)
                strSQL = strSQL & ",NR_RG =" & funSQLAjustaString(parObj.FieldByName("NR_RG").AsString)
                strSQL = strSQL & ",inHomologado =" & CStr(parObj.FieldByName("inHomologado").AsInteger)
                strSQL = strSQL & ",inDeferido =" & CStr(parObj.FieldByName("inDeferido").AsInteger)
                strSQL = strSQL & ",inConvocado =" & CStr(parObj.FieldByName("inConvocado").AsInteger)
                strSQL = strSQL & ",inAprovado =" & CStr(parObj.FieldByName("inAprovado").AsInteger)
                strSQL = strSQL & ",inAdmitido =" & CStr(parObj.FieldByName("inAdmitido").AsInteger)
                strSQL = strSQL & ",DtDesistencia =" & funSQLAjustaData(parObj.FieldByName("DtDesistencia").AsString)
                strSQL = strSQL & ",inIndio =" & CStr(parObj.FieldByName("inIndio").AsInteger)
                strSQL = strSQL & ",inAfrodescendente =" & CStr(parObj.FieldByName("inAfrodescendente").AsInteger)
                strSQL = strSQL & ",inCotaRacial =" & CStr(parObj.FieldByName("inCotaRacial").AsInteger)
                strSQL = strSQL & ",DtPedidoProrrogacaoPosse =" & funSQLAjustaData(parObj.FieldByName("DtPedidoProrrogacaoPosse").AsString)
                strSQL = strSQL & ",DtPrevistaPosse =" & funSQLAjustaData(parObj.FieldByName("DtPrevistaPosse").AsString)
                strSQL = strSQL & ",DtPrevistaExercicio =" & funSQLAjustaData(parObj.FieldByName("DtPrevistaExercicio").AsString)
                strSQL = strSQL & ",DtPedidoProrrogacaoExercicio =" & funSQLAjustaData(parObj.FieldByName("DtPedidoProrrogacaoExercicio").AsString)
                strSQL = strSQL & ",DtPrevistaExercicioProrrogado =" & funSQLAjustaData(parObj.FieldByName("DtPrevistaExercicioProrrogado").AsString)
                strSQL = strSQL & ",DtOcorrenciaExercicio =" & funSQLAjustaData(parObj.FieldByName("DtOcorrenciaExercicio").AsString)

                ' Same 0-to-NULL rule as in the insert branch.
                If parObj.FieldByName("ID_CARGOFUNCAO").AsDouble = 0 Then
                    strSQL = strSQL & ",ID_CARGOFUNCAO = NULL"
                Else
                    strSQL = strSQL & ",ID_CARGOFUNCAO =" & CStr(parObj.FieldByName("ID_CARGOFUNCAO").AsDouble)
                End If

                ' Only the row with this ID is changed, although the key columns of that row are
                ' also rewritten from the container.
                strSQL = strSQL & " Where ID = " & CStr(parObj.FieldByName("ID").AsDouble)

                strOperacao = "ALT "
            End If

            ' --- Atualiza os dados ----------------------------------------------------------------------------------
            If Not supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC) Then
                glfErro = Err.Number & " - " & ErrorToString()
                Exit Function
            End If

            ' --- Gera log de atualização --------------------------------------------------------------------------
            strLog = strOperacao & " Concurso Classificação Tipo: " & CStr(parObj.FieldByName("cdTipoConcurso").AsInteger)
            strLog = strLog & " NroAno: " & CStr(parObj.FieldByName("cdNroAno").AsDouble)
            strLog = strLog & " Cargo: " & CStr(parObj.FieldByName("cdCargo").AsInteger)
            strLog = strLog & " CPF =" & CStr(parObj.FieldByName("nrCpf").AsDouble)
            supLogAtualizacao(parMenu, strLog)

            ' Advancing here is what ends the loop. An early exit above leaves the cursor on the
            ' current row.
            parObj.MoveNext()
        Loop

        Grava = True

    End Function

    '--------------------------------------------------------------------------------------------------------------
    ' Função..: Exclui()
    ' Objetivo: Exclui as classificações
    ' Retorno.: True / False
    '--------------------------------------------------------------------------------------------------------------
    Public Function Exclui(ByVal parObj As clsContainer, ByVal parMenu As String) As Boolean
        Dim strSQL As String
        Exclui = False

        Dim strLog As String
        ' Built up across all rows and never reset inside the loop, so each log call also carries
        ' the text of rows deleted earlier in the same call.
        strLog = ""
        glfErro = ""
        parObj.MoveFirst()
        Do While Not parObj.EOF
            ' Rows with ID 0 were never stored, so they are skipped without a statement or a log
            ' entry.
            If parObj.FieldByName("ID").AsDouble <> 0 Then
                strSQL = "DELETE CONC_Classificacao "
                ' The row is chosen by ID only. The other fields of the container row are used
                ' just for the log text.
                strSQL = strSQL & " Where ID = " & CStr(parObj.FieldByName("ID").AsDouble)

                ' --- Executa o SQL de exclusão ----------------------------------------------------------
                If Not supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC) Then
                    ' A failure stops the loop and returns False. Rows already deleted in this
                    ' call are not restored here.
                    glfErro = Err.Number & " - " & ErrorToString()
                    Exit Function
                End If

                ' --- Gera log de atualização --------------------------------------------------------------------------
                strLog = strLog & " EXC Concurso Classificação Tipo: " & CStr(parObj.FieldByName("cdTipoConcurso").AsInteger)
                strLog = strLog & " NroAno: " & CStr(parObj.FieldByName("cdNroAno").AsDouble)
                strLog = strLog & " Cargo: " & CStr(parObj.FieldByName("cdCargo").AsInteger)
                strLog = strLog & " CPF =" & CStr(parObj.FieldByName("nrCpf").AsDouble)
                supLogAtualizacao(parMenu, strLog)
            End If

            parObj.MoveNext()
        Loop

        ' Reached only when every row with a non-zero ID was deleted, and also when the container
        ' holds no such rows.
        Exclui = True

    End Function


End Class
