' Copies one employee's records from the source database into the destination database through
' temporary tables in the NomeDatabaseGPWork work database. Each function follows the same path:
' it copies the selected rows with SELECT INTO, rewrites the registration, contract or person
' keys, and maps linked codes through VerificaVinculoCorr or VerificaTempoCorr. A code that is not
' found in the destination is logged with CarregaOcorrencia, and a row count is reported with
' CarregaResumo. Only when OptAtualizar is set are the old destination rows deleted and the work
' rows inserted through glfDataBaseEmpresaDestinoODBC. Source and destination keys come from the
' shared glf fields, and glfMsg must be filled before each CarregaOcorrencia or CarregaResumo
' call, which reads it.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrTransferenciaEmpresa
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Transfers the reversal service-time history (parent rows) and its range rows (child rows) to
    ''' the new registration and contract. Children are linked to parents by
    ''' FK_HISTORICO_TEMPO_SERVICO_REVERSAO, so the parent copy keeps its source PKID in
    ''' PKID_ANTERIOR, and the destination's newly generated PKIDs are matched back through that
    ''' column before the children are inserted. Returns True when OptLegal is set, when either work
    ''' table is empty, or when every step succeeds; returns False otherwise.
    ''' </summary>
    Private Function funGravaTransfere_HistoricoTSReversao() As Boolean

        Dim objInfo As clsContainer

        ' Used only to label the row-count message sent to CarregaResumo.
        Const cwTabMov = "HISTORICO_TEMPO_SERVICO_REVERSAO"
        Dim clsContainer As clsContainerDB
        Dim sSQL As String = ""
        Dim clsContainerEmp As clsContainerDB

        Try
            ' Cleared here so that occurrences from an earlier transfer step do not affect this
            ' one; the code-mapping conditions below test it.
            glfIdTeveOcorrencia = 0

            ' With OptLegal selected, nothing is read or written and the method reports success.
            If OptLegal.Value Then GoTo Final_os

            pnlAviso.Caption = "Matrículas para HISTORICO_TEMPO_SERVICO_REVERSAO"

            ' Both names are kept in shared fields and used by every later statement, including
            ' the final DROP TABLE statements.
            glfNmTabelaPai = GeraNomeTabelaTemporaria("workTransfPai_", "")
            glfNmTabelaFilha = GeraNomeTabelaTemporaria("workTransfFilha_", "")

            ' PKID_ANTERIOR is a second copy of the source PKID. After the destination insert
            ' assigns new PKIDs, it is the only link from a new parent back to the old FK values
            ' held by the child rows.
            sSQL = "SELECT " & vbNewLine & "" & _
                    "	HISTORICO_TEMPO_SERVICO_REVERSAO.*" & vbNewLine & "" & _
                    "	,HISTORICO_TEMPO_SERVICO_REVERSAO.PKID AS PKID_ANTERIOR" & vbNewLine & "" & _
                    "INTO " & NomeDatabaseGPWork & ".DBO." & glfNmTabelaPai & "" & vbNewLine & "" & _
                    "FROM HISTORICO_TEMPO_SERVICO_REVERSAO" & vbNewLine & "" & _
                    "WHERE CD_MATRICULA = " & glfCdMatricula & "" & vbNewLine & "" & _
                    "	AND SQ_CONTRATO = " & glfSqContrato

            If Not supCreateRecordset(sSQL, 0, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_OPEN_TableType, glbPlataforma) Then GoTo Err_Trata

            ' Runs on the source connection, so the work table has to be named with its database
            ' and schema prefix.
            sSQL = " update " & NomeDatabaseGPWork & ".dbo." & glfNmTabelaPai
            sSQL = sSQL & " set CD_PESSOA =" & glfCdPessoaDestino

            If Not supCreateRecordset(sSQL, 0, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_OPEN_TableType, glbPlataforma) Then GoTo Err_Trata

            sSQL = "SELECT HISTORICO_TEMPO_SERVICO_REV_FAIXA.*" & vbNewLine & "" & _
                    "INTO " & NomeDatabaseGPWork & ".DBO." & glfNmTabelaFilha & vbNewLine & "" & _
                    "FROM HISTORICO_TEMPO_SERVICO_REV_FAIXA" & vbNewLine & "" & _
                    "INNER JOIN " & NomeDatabaseGPWork & ".DBO." & glfNmTabelaPai & " AS TabelaPai" & vbNewLine & "" & _
                    "	ON TabelaPai.pkid = HISTORICO_TEMPO_SERVICO_REV_FAIXA.FK_HISTORICO_TEMPO_SERVICO_REVERSAO" & vbNewLine & "" & _
                    "WHERE TabelaPai.CD_MATRICULA = " & glfCdMatricula & vbNewLine & "" & _
                    "	AND TabelaPai.SQ_CONTRATO = " & glfSqContrato

            If Not supCreateRecordset(sSQL, 0, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_OPEN_TableType, glbPlataforma) Then GoTo Err_Trata

            'Altera Matricula e Contrato
            'Tabela Work - Tabela Pai
            sSQL = "UPDATE " & glfNmTabelaPai & vbNewLine & _
                    "SET " & _
                    "	CD_MATRICULA = " & CStr(glfMatriculaNova) & vbNewLine & _
                    "	,SQ_CONTRATO = " & CStr(glfSqContratoDestino) & vbNewLine
            ' Runs on the work connection, so the bare table name is enough here.
            If Not SULibrary.supCreateRecordset(sSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.DB_OPEN_TableType, glbPlataforma) Then GoTo Err_Trata

            sSQL = "SELECT * FROM " & glfNmTabelaPai

            objInfo = New clsContainer
            If Not objInfo.LoadFromSQL(sSQL, glbDataBaseWorkODBC, 0, False) Then GoTo Err_Trata

            ' Returns success without touching the child table or the destination.
            If objInfo.Count = 0 Then GoTo Final_os

            If objInfo.Count <> 0 Then objInfo.MoveFirst()

            Dim vCdVinculoEmpregaticio As Object = Nothing

            While Not objInfo.EOF

                vCdVinculoEmpregaticio = 0
                ' Only positive codes are mapped. A row with code 0 keeps vCdVinculoEmpregaticio
                ' at 0, so the > 0 test below leaves it unchanged.
                If objInfo.Fields("CD_VINCULO_EMPREGATICIO").AsInteger > 0 Then

                    vCdVinculoEmpregaticio = VerificaVinculoCorr(objInfo.Fields("CD_VINCULO_EMPREGATICIO").AsInteger)

                    glfMsg = ProcuraVinculoEmpregaticioDestino(vCdVinculoEmpregaticio)

                    ' An empty result from ProcuraVinculoEmpregaticioDestino is treated as "not
                    ' registered in the destination". glfMsg is overwritten with the error text
                    ' before CarregaOcorrencia reads it.
                    If glfMsg = vbNullString Then
                        glfMsg = "Vínculo Empregatício não Cadastrado: " & CStr(vCdVinculoEmpregaticio)

                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    End If

                End If


                ' Rewrites the in-memory field only when the mapped code is positive and differs
                ' from the stored one. For example, stored 5 mapped to 12 becomes 12, while stored
                ' 5 mapped to 5 is left alone. The condition also tests the occurrence flag that
                ' was reset at the start of the method.
                If Not glfIdTeveOcorrencia And vCdVinculoEmpregaticio <> objInfo.Fields("CD_VINCULO_EMPREGATICIO").AsInteger And _
                    vCdVinculoEmpregaticio > 0 Then
                    objInfo.Fields("CD_VINCULO_EMPREGATICIO").AsInteger = vCdVinculoEmpregaticio
                End If

                objInfo.MoveNext()
            End While


            ' Writes the edited container back into the parent work table, using PKID as the key
            ' field, so the edits land on the same rows that were loaded.
            clsContainer = New clsContainerDB
            clsContainer.InicializarDB(glfNmTabelaPai, glbDataBaseWorkODBC, EnumGeraSQL.GeraInsert)
            clsContainer.CamposChave = "PKID"
            clsContainer.Servico = enumContainerDBServico.Alteracao
            clsContainer.Data.LoadFromContainer(objInfo, "", False)
            If Not clsContainer.Executar() Then GoTo Err_Trata
            objInfo = Nothing

            sSQL = "SELECT * FROM " & glfNmTabelaFilha

            objInfo = New clsContainer
            If Not objInfo.LoadFromSQL(sSQL, glbDataBaseWorkODBC, 0, False) Then GoTo Err_Trata

            ' An empty child table also ends in success. At that point the parent work table has
            ' already been edited but nothing has been sent to the destination.
            If objInfo.Count = 0 Then GoTo Final_os

            If objInfo.Count <> 0 Then objInfo.MoveFirst()


            Dim vCdFaixaTempo_Hist As Object = Nothing

            While Not objInfo.EOF

                vCdFaixaTempo_Hist = 0
                ' Same mapping as the parent loop, applied to CD_FAIXA through VerificaTempoCorr
                ' and ProcuraFaixaTempoDestino.
                If objInfo.Fields("CD_FAIXA").AsInteger > 0 Then

                    vCdFaixaTempo_Hist = VerificaTempoCorr(objInfo.Fields("CD_FAIXA").AsInteger)

                    glfMsg = ProcuraFaixaTempoDestino(vCdFaixaTempo_Hist)

                    ' In Visual Basic string comparison, "" and vbNullString compare equal, so
                    ' this test matches the vbNullString tests used elsewhere.
                    If glfMsg = "" Then
                        glfMsg = "Faixa Tempo no Historico não Cadastrada: " & vCdFaixaTempo_Hist

                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    End If

                End If

                If Not glfIdTeveOcorrencia And vCdFaixaTempo_Hist <> objInfo.Fields("CD_FAIXA").AsInteger And vCdFaixaTempo_Hist > 0 Then
                    objInfo.Fields("CD_FAIXA").AsInteger = vCdFaixaTempo_Hist
                End If

                objInfo.MoveNext()

            End While

            ' Saves the remapped CD_FAIXA values back into the child work table, with PKID as the
            ' key field.
            clsContainer = New clsContainerDB
            clsContainer.InicializarDB(glfNmTabelaFilha, glbDataBaseWorkODBC, EnumGeraSQL.GeraInsert)
            clsContainer.CamposChave = "PKID"
            clsContainer.Servico = enumContainerDBServico.Alteracao
            clsContainer.Data.LoadFromContainer(objInfo, "", False)
            If Not clsContainer.Executar() Then GoTo Err_Trata
            objInfo = Nothing

            ' Adds the counts of both work tables into a single total. For example, 3 parent rows
            ' and 5 child rows give 8. COALESCE keeps the result at 0 rather than NULL.
            sSQL = "SELECT COALESCE(SUM(nrRegistros), 0) AS nrRegistros" & vbNewLine & _
                    "FROM (" & vbNewLine & _
                    "	SELECT COUNT(*) AS NrRegistros" & vbNewLine & _
                    "	FROM " & glfNmTabelaPai & vbNewLine & _
                    "	" & vbNewLine & _
                    "	UNION ALL" & vbNewLine & _
                    "	" & vbNewLine & _
                    "	SELECT COUNT(*) AS NrRegistros" & vbNewLine & _
                    "	FROM " & glfNmTabelaFilha & vbNewLine & _
                    "	) AS TbRegistros" & vbNewLine & _
                    ""

            objInfo = New clsContainer
            If Not objInfo.LoadFromSQL(sSQL, glbDataBaseWorkODBC, 0, False) Then GoTo Err_Trata
            ' The message must be set before CarregaResumo is called.
            glfMsg = "Registros na tabela " & cwTabMov & ": " & objInfo.Fields("NrRegistros").AsInteger
            CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

            objInfo = Nothing

            If OptAtualizar.Value Then

                ' Clears any rows already held by the destination registration and contract, so
                ' that repeating the transfer does not duplicate them.
                sSQL = "DELETE" & vbNewLine & _
                        "FROM HISTORICO_TEMPO_SERVICO_REVERSAO" & vbNewLine & _
                        "WHERE CD_MATRICULA = " & glfMatriculaNova & vbNewLine & _
                        "	AND SQ_CONTRATO = " & glfSqContratoDestino
                If Not supCreateRecordset(sSQL, 0, _
                                          Nothing, glfDataBaseEmpresaDestinoODBC, TipoRecordset.DB_OPEN_TableType, glbPlataforma) Then GoTo Err_Trata

                'Check if it previously has the column PKID_ANTERIOR, otherwise adds it
                If Not supCreateRecordset("SELECT PKID_ANTERIOR FROM HISTORICO_TEMPO_SERVICO_REVERSAO", _
                                TipoCreateRecordset.DB_OPEN_CreateRecordOptions, Nothing, glfDataBaseEmpresaDestinoODBC, _
                                TipoRecordset.DB_OPEN_DynasetType, glbPlataforma) Then
                    ' The destination insert below copies every work-table column, including
                    ' PKID_ANTERIOR, so the column has to exist in the destination before that
                    ' insert.
                    sSQL = "ALTER TABLE HISTORICO_TEMPO_SERVICO_REVERSAO ADD PKID_ANTERIOR BIGINT "
                    If Not supCreateRecordset(sSQL, 0, _
                                              Nothing, glfDataBaseEmpresaDestinoODBC, TipoRecordset.DB_OPEN_TableType, glbPlataforma) Then GoTo Err_Trata
                Else
                    ' The shared glbSnapShot is closed only on this branch, where the probe query
                    ' returned True.
                    SULibrary.glbSnapShot.Close()
                End If

                ' Inserts the parent rows as new destination rows. Each new row keeps its source
                ' PKID in PKID_ANTERIOR for the child remapping below.
                clsContainerEmp = New clsContainerDB
                With clsContainerEmp
                    .InicializarDB("HISTORICO_TEMPO_SERVICO_REVERSAO", glfDataBaseEmpresaDestinoODBC, EnumGeraSQL.GeraInsert)
                    .Servico = enumContainerDBServico.Inclusao
                    .Data.DeleteAll()

                    If Not .Data.LoadFromSQL("SELECT * FROM " & glfNmTabelaPai, glbDataBaseWorkODBC, 0, False) Then
                        GoTo Err_Trata
                    End If


                    If Not .Executar() Then
                        GoTo Err_Trata
                    End If
                End With
                clsContainerEmp = Nothing

                ' Runs on the destination connection, so the unqualified Funcionario table
                ' resolves in the destination database. Each parent work row gets the cdpessoa of
                ' the first employee with the same registration and contract. If no employee
                ' matches, the subquery yields NULL.
                sSQL = "UPDATE " & NomeDatabaseGPWork & ".DBO." & glfNmTabelaPai & "" & vbNewLine & _
                        "SET cd_Pessoa = (" & vbNewLine & _
                        "		SELECT TOP 1 cdpessoa" & vbNewLine & _
                        "		FROM Funcionario" & vbNewLine & _
                        "		WHERE funcionario.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & glfNmTabelaPai & ".CD_MATRICULA" & vbNewLine & _
                        "			AND funcionario.SQCONTRATO = " & NomeDatabaseGPWork & ".DBO." & glfNmTabelaPai & ".SQ_CONTRATO)"
                If Not supCreateRecordset(sSQL, 0, _
                                          Nothing, glfDataBaseEmpresaDestinoODBC, TipoRecordset.DB_OPEN_TableType, glbPlataforma) Then GoTo Err_Trata

                ' Points each child row at its new parent. For example, a source parent with PKID
                ' 10 inserted as destination PKID 57 carries PKID_ANTERIOR 10, so a child whose FK
                ' was 10 now gets 57. A child with no matching parent gets NULL.
                sSQL = "UPDATE " & NomeDatabaseGPWork & ".DBO." & glfNmTabelaFilha & "" & vbNewLine & _
                        "SET " & NomeDatabaseGPWork & ".DBO." & glfNmTabelaFilha & ".FK_HISTORICO_TEMPO_SERVICO_REVERSAO = (" & vbNewLine & _
                        "		SELECT TOP 1 HISTORICO_TEMPO_SERVICO_REVERSAO.PKID" & vbNewLine & _
                        "		FROM HISTORICO_TEMPO_SERVICO_REVERSAO" & vbNewLine & _
                        "		WHERE HISTORICO_TEMPO_SERVICO_REVERSAO.PKID_ANTERIOR = " & NomeDatabaseGPWork & ".DBO." & glfNmTabelaFilha & ".FK_HISTORICO_TEMPO_SERVICO_REVERSAO)"
                If Not supCreateRecordset(sSQL, 0, _
                                          Nothing, glfDataBaseEmpresaDestinoODBC, TipoRecordset.DB_OPEN_TableType, glbPlataforma) Then GoTo Err_Trata

                ' Deletes destination child rows whose FK equals any PKID_ANTERIOR value. This
                ' reads the column, so it must run before the DROP COLUMN that follows.
                sSQL = "DELETE" & vbNewLine & _
                            "FROM HISTORICO_TEMPO_SERVICO_REV_FAIXA" & vbNewLine & _
                            "WHERE FK_HISTORICO_TEMPO_SERVICO_REVERSAO IN (" & vbNewLine & _
                            "		SELECT PKID_ANTERIOR" & vbNewLine & _
                            "		FROM HISTORICO_TEMPO_SERVICO_REVERSAO)"

                If Not supCreateRecordset(sSQL, 0, _
                                          Nothing, glfDataBaseEmpresaDestinoODBC, TipoRecordset.DB_OPEN_TableType, glbPlataforma) Then GoTo Err_Trata

                ' Removes the helper column once the FK remapping no longer needs it.
                sSQL = "ALTER TABLE HISTORICO_TEMPO_SERVICO_REVERSAO DROP COLUMN PKID_ANTERIOR"
                If Not supCreateRecordset(sSQL, 0, _
                                          Nothing, glfDataBaseEmpresaDestinoODBC, TipoRecordset.DB_OPEN_TableType, glbPlataforma) Then GoTo Err_Trata

                ' Runs only after the FK update, so the inserted children reference the
                ' destination PKIDs.
                clsContainerEmp = New clsContainerDB
                With clsContainerEmp
                    .InicializarDB("HISTORICO_TEMPO_SERVICO_REV_FAIXA", glfDataBaseEmpresaDestinoODBC, EnumGeraSQL.GeraInsert)
                    .Servico = enumContainerDBServico.Inclusao
                    .Data.DeleteAll()

                    If Not .Data.LoadFromSQL("SELECT * FROM " & glfNmTabelaFilha, glbDataBaseWorkODBC, 0, False) Then
                        GoTo Err_Trata
                    End If

                    If Not .Executar() Then
                        GoTo Err_Trata
                    End If
                End With
                clsContainerEmp = Nothing
            End If

            ' Both work tables are dropped whether or not OptAtualizar was set, as long as every
            ' earlier step succeeded.
            sSQL = "DROP TABLE " & glfNmTabelaFilha
            If Not SULibrary.supCreateRecordset(sSQL, 0, Nothing, glbDataBaseWorkODBC, TipoRecordset.DB_OPEN_TableType, glbPlataforma) Then GoTo Err_Trata

            sSQL = "DROP TABLE " & glfNmTabelaPai
            If Not SULibrary.supCreateRecordset(sSQL, 0, Nothing, glbDataBaseWorkODBC, TipoRecordset.DB_OPEN_TableType, glbPlataforma) Then GoTo Err_Trata

' Exit Function inside the Try still runs the Finally block.
Final_os:
            funGravaTransfere_HistoricoTSReversao = True
            Exit Function

' Reached by every failed GoTo Err_Trata; only exceptions go through supTrataErro.
Err_Trata:
            funGravaTransfere_HistoricoTSReversao = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            funGravaTransfere_HistoricoTSReversao = False
        Finally

            ' Releases the local containers on every exit path.
            If clsContainerEmp IsNot Nothing Then
                clsContainerEmp = Nothing
            End If

            If objInfo IsNot Nothing Then
                objInfo = Nothing
            End If

        End Try

    End Function

    ''' <summary>
    ''' Moves the benefit-generation rows of the source registration and contract to the new
    ''' registration and contract, and remaps CD_FAIXA_TEMPO along the way. Unlike the first method,
    ''' it edits the work table with SQL UPDATE statements instead of writing a container back.
    ''' </summary>
    Private Function funGravaTransfere_MovtoGeracaoBenef() As Boolean

        Dim sSQL As String = ""
        Dim objContainer As clsContainerDB
        Dim vlTabela1 As New clsContainer
        Const cwTabMov = "MOVIMENTO_GERACAO_BENEFICIO"

        Try
            ' glfNrProcedimento is advanced from 3000 to 3007 before each stage, so its value
            ' reflects the last stage that was started.
            glfNrProcedimento = 3000
            glfIdTeveOcorrencia = 0

            If OptLegal.Value Then GoTo Final_os

            ' Drops a table left under the same name by an earlier run. The result is ignored
            ' because the table may not exist.
            sSQL = "DROP TABLE " & glfNomeWork
            SULibrary.supCreateRecordset(sSQL, TipoCreateRecordset.DB_OPEN_CreateRecordOptions, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.DB_OPEN_TableType, glbPlataforma)

            glfNrProcedimento = 3001
            sSQL = "SELECT *" & vbNewLine & _
                    "FROM " & cwTabMov & "" & vbNewLine & _
                    "WHERE CD_MATRICULA = " & glfCdMatricula & vbNewLine & _
                    "	AND Sq_Contrato " & "= " & glfSqContrato

            ' The source rows are kept in vlTabela1 and drive the mapping loop below, while the
            ' work table receives the changes.
            If Not vlTabela1.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False) Then GoTo Err_Trata

            ' With no source rows, no work table is created and the method reports success.
            If vlTabela1.Count = 0 Then GoTo Final_os

            glfNrProcedimento = 3002
            pnlAviso.Caption = "Matrículas para Geração dos Benefícios"
            pnlAviso.Refresh()

            ' Runs on the source connection, so the work table name carries its database and
            ' schema prefix.
            sSQL = "SELECT " & cwTabMov & ".*" & vbNewLine & _
                    "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine & _
                    "FROM " & cwTabMov & vbNewLine & _
                    "WHERE CD_MATRICULA = " & glfCdMatricula & vbNewLine & _
                    "	AND SQ_CONTRATO = " & glfSqContrato
            If Not SULibrary.supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.DB_OPEN_TableType, glbPlataforma) Then GoTo Err_Trata

            glfNrProcedimento = 3003
            'Altera Matricula
            sSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                    "SET " & _
                    "	CD_MATRICULA = " & CStr(glfMatriculaNova) & vbNewLine & _
                    "	,SQ_CONTRATO = " & CStr(glfSqContratoDestino)
            If Not SULibrary.supCreateRecordset(sSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.DB_OPEN_TableType, glbPlataforma) Then GoTo Err_Trata

            Dim vCdFaixaTempo_Mov As Int16
            vlTabela1.MoveFirst()
            While Not vlTabela1.EOF
                vCdFaixaTempo_Mov = 0
                ' Only positive codes are looked up. A code of 0 keeps vCdFaixaTempo_Mov at 0,
                ' which fails the > 0 test below.
                If vlTabela1.Fields("CD_FAIXA_TEMPO").AsInteger > 0 Then
                    glfNrProcedimento = 3004
                    vCdFaixaTempo_Mov = VerificaTempoCorr(vlTabela1.Fields("CD_FAIXA_TEMPO").AsInteger)

                    glfMsg = ProcuraFaixaTempoDestino(vCdFaixaTempo_Mov)
                    ' An empty return value means the mapped range is not registered in the
                    ' destination. The error text is put into glfMsg before the occurrence is
                    ' logged.
                    If glfMsg = vbNullString Then
                        glfMsg = "Faixa Tempo no Historico não Cadastrada: " & vCdFaixaTempo_Mov
                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    End If
                End If

                ' The update matches by the old code value, not by row, so one statement changes
                ' every work row with that code. For example, old code 4 mapped to 9 turns all
                ' rows with 4 into 9. A later source row with the same old code 4 reissues the
                ' same UPDATE.
                If Not glfIdTeveOcorrencia And vCdFaixaTempo_Mov <> vlTabela1.Fields("CD_FAIXA_TEMPO").AsInteger And vCdFaixaTempo_Mov > 0 Then
                    glfNrProcedimento = 3005
                    sSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                            "SET CD_FAIXA_TEMPO = " & vCdFaixaTempo_Mov & vbNewLine & _
                            "WHERE CD_FAIXA_TEMPO = " & vlTabela1.Fields("CD_FAIXA_TEMPO").AsInteger
                    If Not SULibrary.supCreateRecordset(sSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.DB_OPEN_TableType, glbPlataforma) Then GoTo Err_Trata
                End If

                vlTabela1.MoveNext()
            End While

            vlTabela1 = Nothing
            glfNrProcedimento = 3006
            ' Counted from the work table after remapping, and reported through glfMsg and
            ' CarregaResumo.
            sSQL = "SELECT COUNT(*) as NrRegistros FROM " & glfNomeWork

            vlTabela1 = New clsContainer
            If Not vlTabela1.LoadFromSQL(sSQL, glbDataBaseWorkODBC, 0, False) Then GoTo Err_Trata

            glfMsg = "Registros na tabela Matrículas para Geração dos Benefícios: " & vlTabela1.Fields("NrRegistros").AsInteger
            CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
            vlTabela1 = Nothing
            If OptAtualizar.Value Then
                glfNrProcedimento = 3007
                ' Removes the destination's current rows for the new registration and contract
                ' before the insert, so a repeated transfer replaces them.
                sSQL = "DELETE" & vbNewLine & _
                        "FROM " & cwTabMov & "" & vbNewLine & _
                        "WHERE CD_MATRICULA = " & glfMatriculaNova & vbNewLine & _
                        "	AND SQ_CONTRATO = " & glfSqContratoDestino

                If Not supCreateRecordset(sSQL, 0, _
                                                   glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.DB_OPEN_TableType, glbPlataforma) Then GoTo Err_Trata

                ' Transfere para nova empresa

                objContainer = New clsContainerDB
                ' Inserts every work-table row into the destination as a new row. The work table
                ' itself stays in place until the DROP at the start of the next call.
                With objContainer
                    .InicializarDB(cwTabMov, glfDataBaseEmpresaDestinoODBC, EnumGeraSQL.GeraInsert)
                    .Servico = enumContainerDBServico.Inclusao
                    .Data.DeleteAll()

                    If Not .Data.LoadFromSQL("SELECT * FROM " & glfNomeWork, glbDataBaseWorkODBC, 0, False) Then
                        GoTo Err_Trata
                    End If

                    If Not .Executar() Then
                        GoTo Err_Trata
                    End If
                End With
            End If

' The OptLegal path, the empty-source path and the success path all end here with True.
Final_os:
            funGravaTransfere_MovtoGeracaoBenef = True
            Exit Function

Err_Trata:
            funGravaTransfere_MovtoGeracaoBenef = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            funGravaTransfere_MovtoGeracaoBenef = False
        Finally

            If objContainer IsNot Nothing Then
                objContainer = Nothing
            End If

            If vlTabela1 IsNot Nothing Then
                vlTabela1 = Nothing
            End If

        End Try

    End Function

    ''' <summary>
    ''' Moves the person-level service-time rows, those whose cdMatricula is 0, from parcdPessoa to
    ''' parcdPessoaDestino. The rows are staged in a work table named for this call, and the
    ''' function follows the same stage, rewrite, map, count and optional-insert sequence as the
    ''' other methods.
    ''' </summary>
    Private Function funTransfereHISTORICOTEMPOSERVICO_Pessoa(parcdPessoa As Integer, parcdPessoaDestino As Integer) As Boolean

        Const cwTabMov = "HISTORICOTEMPOSERVICO"
        Dim objContainer As clsContainerDB
        Dim sSQL As String = ""
        Dim vlTabela As clsContainer = New clsContainer

        Try
            ' The work table name is built from Timer6 formatted with the nine-zero mask. It is
            ' stored in the shared glfNomeWork, so it replaces whatever name an earlier method
            ' left there.
            glfNomeWork = "wkPessoa_" & Format6(Timer6(), "000000000", 0, 0)
            glfIdTeveOcorrencia = 0

            If OptLegal.Value Then GoTo Final_os

            ' Drops any stale table with this name. The result is ignored because the table
            ' normally does not exist.
            sSQL = "DROP TABLE " & glfNomeWork
            SULibrary.supCreateRecordset(sSQL, TipoCreateRecordset.DB_OPEN_CreateRecordOptions, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.DB_OPEN_TableType, glbPlataforma)

            glfNrProcedimento = 3001

            ' This first query only checks that rows exist. Its container is discarded and the
            ' same rows are copied with SELECT INTO below.
            sSQL = "SELECT *" & vbNewLine & _
                "FROM " & cwTabMov & "" & vbNewLine & _
                "WHERE cdPessoa = " & parcdPessoa & vbNewLine & _
                "	AND cdMatricula = 0"

            If Not vlTabela.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False) Then GoTo Err_Trata

            If vlTabela.Count = 0 Then GoTo Final_os

            vlTabela = Nothing

            pnlAviso.Caption = "HistóricoTempoServico"
            pnlAviso.Refresh()

            ' Runs on the source connection, so the work table name is fully qualified.
            sSQL = "SELECT " & cwTabMov & ".*" & vbNewLine & _
                    "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine & _
                    "FROM " & cwTabMov & vbNewLine & _
                    "WHERE cdPessoa = " & parcdPessoa & vbNewLine & _
                    "	AND cdMatricula = 0"

            If Not SULibrary.supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.DB_OPEN_TableType, glbPlataforma) Then GoTo Err_Trata


            'Altera Matricula-Pessoa
            sSQL = "UPDATE " & glfNomeWork & vbNewLine & _
                "SET cdPessoa = " & parcdPessoaDestino

            If Not SULibrary.supCreateRecordset(sSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.DB_OPEN_TableType, glbPlataforma) Then GoTo Err_Trata

            sSQL = "SELECT * FROM " & glfNomeWork
            vlTabela = New clsContainer

            If Not vlTabela.LoadFromSQL(sSQL, glbDataBaseWorkODBC, 0, False) Then GoTo Err_Trata

            If vlTabela.Count = 0 Then GoTo Final_os

            If vlTabela.Count <> 0 Then vlTabela.MoveFirst()

            Dim vCdVinculoEmpregaticio As Object = Nothing

            ' Same vínculo mapping as in the reversal history, applied to the in-memory rows
            ' loaded from the work table.
            While Not vlTabela.EOF
                vCdVinculoEmpregaticio = 0
                If vlTabela.Fields("cdVinculoEmpregaticio").AsInteger > 0 Then
                    vCdVinculoEmpregaticio = VerificaVinculoCorr(vlTabela.Fields("cdVinculoEmpregaticio").AsInteger)
                    glfMsg = ProcuraVinculoEmpregaticioDestino(vCdVinculoEmpregaticio)
                    ' Occurrences are logged against glfCdMatricula and glfSqContrato even though
                    ' rows here are selected by person.
                    If glfMsg = vbNullString Then
                        glfMsg = "Vínculo Empregatício não Cadastrado: " & CStr(vCdVinculoEmpregaticio)
                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    End If
                End If

                If Not glfIdTeveOcorrencia And vCdVinculoEmpregaticio <> vlTabela.Fields("cdVinculoEmpregaticio").AsInteger And vCdVinculoEmpregaticio > 0 Then
                    vlTabela.Fields("cdVinculoEmpregaticio").AsInteger = vCdVinculoEmpregaticio
                End If

                vlTabela.MoveNext()
            End While

            vlTabela = Nothing

            ' COUNT never returns NULL, so the total is 0 for an empty table. That case does not
            ' reach this point, because of the earlier empty check.
            sSQL = "SELECT COALESCE(COUNT(*), 0) AS NrRegistros FROM " & glfNomeWork

            vlTabela = New clsContainer
            If Not vlTabela.LoadFromSQL(sSQL, glbDataBaseWorkODBC, 0, False) Then GoTo Err_Trata
            glfMsg = "Registros na tabela HISTORICOTEMPOSERVICO: " & vlTabela.Fields("NrRegistros").AsInteger
            ' glfMsg was set just before this call, as CarregaResumo reads it.
            CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

            vlTabela = Nothing

            If OptAtualizar.Value Then

                ' Deletes only the destination person's rows with cdMatricula 0, which are the
                ' same subset that is inserted next.
                sSQL = "DELETE" & vbNewLine & _
                        "FROM " & cwTabMov & "" & vbNewLine & _
                        "WHERE cdPessoa = " & parcdPessoaDestino & vbNewLine & _
                        "	AND cdMatricula = 0"
                If Not supCreateRecordset(sSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, _
                                            TipoRecordset.DB_OPEN_TableType, glbPlataforma) Then GoTo Err_Trata

                ' Transfere para nova empresa

                objContainer = New clsContainerDB
                ' Inserts the staged rows, now carrying parcdPessoaDestino, into the destination
                ' as new rows.
                With objContainer
                    .InicializarDB(cwTabMov, glfDataBaseEmpresaDestinoODBC, EnumGeraSQL.GeraInsert)
                    .Servico = enumContainerDBServico.Inclusao
                    .Data.DeleteAll()

                    If Not .Data.LoadFromSQL("SELECT * FROM " & glfNomeWork, glbDataBaseWorkODBC, 0, False) Then
                        GoTo Err_Trata
                    End If

                    If Not .Executar() Then
                        GoTo Err_Trata
                    End If
                End With


            End If

' The OptLegal path, both empty-table paths and the completed path all return True here.
Final_os:
            funTransfereHISTORICOTEMPOSERVICO_Pessoa = True
            Exit Function

Err_Trata:
            funTransfereHISTORICOTEMPOSERVICO_Pessoa = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            funTransfereHISTORICOTEMPOSERVICO_Pessoa = False

        Finally

            If objContainer IsNot Nothing Then
                objContainer = Nothing
            End If

            If vlTabela IsNot Nothing Then
                vlTabela = Nothing
            End If

        End Try

    End Function

End Class
