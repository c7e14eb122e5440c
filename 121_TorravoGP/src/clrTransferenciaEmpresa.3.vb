' Moves one employee contract's service-time history from the source company database to a
' destination company, and queues the related eSocial events. The four funGravaTransfere_*
' functions share one pattern: drop the work table glfNomeWork, copy the source rows into it with
' SELECT INTO, and rewrite the keys to the destination matrícula and contract. Some of them also
' remap lookup codes through the correspondence helpers, and all log a row count through
' CarregaResumo. Only when OptAtualizar is set do they delete the destination rows and push the
' work rows into the destination database. They rely on shared class state: glfCdMatricula,
' glfSqContrato, glfMatriculaNova, glfSqContratoDestino, glfNomeWork, glfMsg and
' glfIdTeveOcorrencia.
Imports System.Data.Odbc
Imports Torravo
Imports GP
Imports GARMETIX.eSocial.Layouts
Imports VBLibrary
Imports SULibrary

Partial Public Class clrTransferenciaEmpresa
    Inherits SUControlador

    '----------------------------------------------------------------------------------------------------------------------------------
    '   Componentes
    '----------------------------------------------------------------------------------------------------------------------------------

    Public WithEvents OptAtualizar As SUControls.ISUOptionButton
    ''' <summary>
    ''' When this option is selected, each funGravaTransfere_* function returns True at once, so
    ''' none of the history tables below is copied.
    ''' </summary>
    Public WithEvents OptLegal As SUControls.ISUOptionButton
    ''' <summary>
    ''' Status panel; each history function sets its Caption to the table being processed and calls
    ''' Refresh so the text shows during the long copy.
    ''' </summary>
    Public WithEvents pnlAviso As SUControls.SUSSPanel

    '------------------------------------------------------------------------------------------------------------------------------
    '   Variáveis globais
    '------------------------------------------------------------------------------------------------------------------------------


    '------------------------------------------------------------------------------------------------------------------------------
    '   Funções
    '------------------------------------------------------------------------------------------------------------------------------

    Private Sub LimpaTabelaCor()

        ' ReDim without Preserve throws away the current contents of every correspondence array,
        ' leaving each with a single element at index 0.
        ReDim glfLogradCorr(0)
        ReDim glfBairroCorr(0)
        ReDim glfEscalaCorr(0)
        ReDim glfSindicatoCorr(0)
        ReDim glfTipoFeriasCorr(0)
        ReDim glfVinculoEmprCorr(0)
        ReDim glfVerbaCorr(0)
        ReDim glfFaixaCorr(0)
        ReDim glfTempoCorr(0)
        ReDim glfPeriodoCorr(0)
        ReDim glfLinhaCorr(0)
        ReDim glfHorarioCorr(0)
        ReDim glfFundoCorr(0)
        ReDim glfFaltaCorr(0)
        ReDim glfFilialCorr(0)
        ReDim glfLocalCorr(0)

    End Sub

    ''' <summary>
    ''' Returns True when eSocial events are enabled, the S2200 initial load was sent for company 0
    ''' and the worker has no employment bond; in that case it optionally warns the user, and
    ''' otherwise returns False.
    ''' </summary>
    Private Function EhFuncionarioSemVinculoEmpregaticioComAEmprera(parcdMatricula As Integer, parsqContrato As Int16, Optional parMsg As Boolean = True) As Boolean

        ' And does not short-circuit, so eSocial_EnviadoCargaInicialEvento is called even when
        ' funHabilitaeSocial returns False.
        If funHabilitaeSocial("Eventos", False) And eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2200, 0) Then

            'INICIO - #60096 - Incluir mensagem sobre vínculo empregatício.
            If eSocial_EhFuncionarioSemVinculoEmpregaticioComAEmprera(parcdMatricula, parsqContrato) Then
                ' parMsg = False lets a caller run the check silently, for example inside a batch,
                ' and still get the True result.
                If parMsg Then supSMsgBox("Atenção! Não é permitido transferir um trabalhador que não possui vínculo empregatício. A transferência de um trabalhador exige vínculo de emprego.", vbExclamation)
                EhFuncionarioSemVinculoEmpregaticioComAEmprera = True
                Exit Function
            End If
        End If

        ' Reached when eSocial is off, the initial load was not sent, or the worker does have a
        ' bond.
        EhFuncionarioSemVinculoEmpregaticioComAEmprera = False

    End Function

    ''' <summary>
    ''' Queues an S2200 for the transferred contract in the destination company, but only when
    ''' eSocial events are enabled there and its S2200 initial load has been sent.
    ''' </summary>
    Private Sub IncluirFila2200(parcdMatricula As Int32, parsqContrato As Int16, parcdEmpresaDestino As Int16)

        Dim obje2200 As New clseSocialLayoutS2200
        Dim obje1000 As New clseSocialLayoutS1000

        If funHabilitaeSocial("Eventos", False) Then
            ' Unlike the other eSocial checks in this file, this one tests the destination company
            ' code instead of 0.
            If eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2200, parcdEmpresaDestino) Then
                'INICIO - #74018 - Fila2200 parou de enviar todos os eventos de S2200 que possui enviado para o destino validando o final S1000 de carga inicial ou desligamento.
                'd.	Eventos 2200/2206 a partir da carga inicial ou desligamento do S1000 para cada estabelecimento/empresa.
                If obje1000.ConsultaSituacaoEventoInicialOutraEmpresaS1000(parcdEmpresaDestino) = "" Then
                    ' Runs only when ConsultaSituacaoEventoInicialOutraEmpresaS1000 returns an
                    ' empty string for the destination; any other text skips the queueing with no
                    ' message.
                    obje2200.IncluirEmpresaTransferencia(parcdMatricula, parsqContrato, parcdEmpresaDestino)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Queues the S2299 for the contract leaving the source company, gated on eSocial being enabled
    ''' and the S2200 initial load for company 0.
    ''' </summary>
    Private Sub IncluirViaTranferenciaEmpresaS2299(parcdMatricula As Int32, parsqContrato As Int16)

        Dim obje2299 As New clseSocialLayoutS2299
        If funHabilitaeSocial("Eventos", False) Then
            If eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2200, 0) Then
                obje2299.IncluirViaTranferenciaEmpresa(parcdMatricula, parsqContrato)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies HISTORICOTEMPOSERVICO rows for the source contract into the destination; returns True
    ''' when nothing needs copying or everything succeeds, and False on SQL failure or exception.
    ''' </summary>
    Private Function funGravaTransfere_HistoricoTempoServico() As Boolean

        Dim objContainerDB As clsContainerDB
        Dim objContainerWork As New clsContainer
        Dim strSQLOrigem As String, strSQLWork As String, strTabela As String
        Dim intvalor As Object

        Try

            strTabela = "HISTORICOTEMPOSERVICO"
            ' The occurrence flag is reset per table, so a mapping problem recorded in an earlier
            ' table does not block the code rewrites here.
            glfIdTeveOcorrencia = 0

            ' In legal mode this table is skipped and reported as success.
            If OptLegal.Value Then
                funGravaTransfere_HistoricoTempoServico = True
                Exit Function
            End If

            ' SELECT INTO below fails if the target table already exists, so the work table is
            ' dropped first; the result is ignored so a missing table does not stop the transfer.
            strSQLOrigem = "DROP TABLE " & glfNomeWork
            supCreateRecordset(strSQLOrigem, 128, glbDatabaseWork, glbDataBaseWorkODBC, CType(4, TipoRecordset), glbPlataforma)
            glfNrProcedimento = 3001

            'Monta o select 
            strSQLWork = "SELECT *" & vbCrLf _
                       & "                FROM {0}" & vbCrLf _
                       & "                WHERE cdPessoa = {1}"

            strSQLWork = Replace(strSQLWork, "{0}", strTabela)
            ' The existence check filters by the source person code, while the copy below filters
            ' by matrícula and contract, so the two queries can select different rows.
            strSQLWork = Replace(strSQLWork, "{1}", glfCdPessoaOrigem)

            ' An Exit Function here leaves the Boolean result at its default, so a load failure
            ' returns False.
            If Not objContainerWork.LoadFromSQL(strSQLWork, glbDatabaseEmpresaODBC, 0, False) Then
                Exit Function
            End If
            ' No history for the person means there is nothing to transfer, which counts as
            ' success.
            If objContainerWork.Count = 0 Then
                funGravaTransfere_HistoricoTempoServico = True
                Exit Function
            End If
            ' The container is released here and rebuilt below from the work table, so the loop
            ' reads the copied rows, not this source query.
            objContainerWork = Nothing

            'Alterando o nome do arquivo no AVISO
            pnlAviso.Caption = "HistóricoTempoServico"
            pnlAviso.Refresh()

            ' Three-part name {1}.DBO.{2}: the statement runs on the source company database and
            ' creates the work table inside the work database in one step.
            strSQLOrigem = "SELECT {0}.*" & vbCrLf _
                         & "                INTO {1}.DBO.{2}" & vbCrLf _
                         & "                FROM {3}" & vbCrLf _
                         & "                WHERE cdMatricula = {4}" & vbCrLf _
                         & "                " & vbTab & "AND SqContrato = {5}"

            strSQLOrigem = Replace(strSQLOrigem, "{0}", strTabela)
            strSQLOrigem = Replace(strSQLOrigem, "{1}", NomeDatabaseGPWork)
            strSQLOrigem = Replace(strSQLOrigem, "{2}", glfNomeWork)
            strSQLOrigem = Replace(strSQLOrigem, "{3}", strTabela)
            strSQLOrigem = Replace(strSQLOrigem, "{4}", glfCdMatricula)
            strSQLOrigem = Replace(strSQLOrigem, "{5}", glfSqContrato)

            ' Example: source matrícula 150, contract 1 copies only those rows into glfNomeWork.
            If Not supCreateRecordset(strSQLOrigem, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                funGravaTransfere_HistoricoTempoServico = False
                Exit Function
            End If

            ' Updates every row of the work table, so all copied rows take the destination person,
            ' matrícula and contract; with new matrícula 820 and contract 2, each row becomes
            ' 820/2.
            strSQLWork = "UPDATE {0}" & vbCrLf _
                       & "                SET cdPessoa = {1}," & vbCrLf _
                       & "                    cdMatricula = {2}," & vbCrLf _
                       & "                " & vbTab & "sqContrato = {3}"

            strSQLWork = Replace(strSQLWork, "{0}", glfNomeWork)
            strSQLWork = Replace(strSQLWork, "{1}", CStr(glfCdPessoaDestino))
            strSQLWork = Replace(strSQLWork, "{2}", CStr(glfMatriculaNova))
            strSQLWork = Replace(strSQLWork, "{3}", CStr(glfSqContratoDestino))

            'Executa a tabela work
            If Not supCreateRecordset(strSQLWork, 0, glbDatabaseWork, glbDataBaseWorkODBC, CType(4, TipoRecordset), glbPlataforma) Then
                funGravaTransfere_HistoricoTempoServico = False
                Exit Function
            End If

            strSQLWork = "SELECT * FROM " & glfNomeWork
            objContainerWork = New clsContainer
            ' Reloads the rewritten rows from the work database so the bond codes can be checked
            ' against the destination.
            If Not objContainerWork.LoadFromSQL(strSQLWork, glbDataBaseWorkODBC, 0, False) Then
                Exit Function
            End If
            If objContainerWork.Count = 0 Then
                funGravaTransfere_HistoricoTempoServico = True
                Exit Function
            End If

            If objContainerWork.Count > 0 Then
                objContainerWork.MoveFirst()
            End If

            While Not objContainerWork.EOF

                intvalor = 0

                ' A zero or negative bond code is left untouched and raises no occurrence.
                If objContainerWork.Fields("cdVinculoEmpregaticio").AsInteger > 0 Then
                    intvalor = VerificaVinculoCorr(objContainerWork.Fields("cdVinculoEmpregaticio").AsInteger)
                    ' ProcuraVinculoEmpregaticioDestino returns its text in glfMsg; an empty
                    ' result means the mapped code was not found in the destination, and it is
                    ' logged as an occurrence for the source contract.
                    glfMsg = ProcuraVinculoEmpregaticioDestino(intvalor)
                    If glfMsg = "" Then
                        glfMsg = "Vínculo Empregatício não Cadastrado: " & CStr(intvalor)
                        Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    End If
                End If

                ' The mapped code is written back only when the occurrence test passes, the code
                ' actually changes and it is positive; for example, 4 mapped to 9 sets the field
                ' to 9.
                If Not glfIdTeveOcorrencia Then
                    If intvalor <> objContainerWork.Fields("cdVinculoEmpregaticio").AsInteger AndAlso intvalor > 0 Then
                        objContainerWork.Fields("cdVinculoEmpregaticio").AsInteger = CInt(intvalor)
                    End If
                End If

                objContainerWork.MoveNext()
            End While

            objContainerWork = Nothing

            ' COALESCE guards the count so NrRegistros is read as a number for the summary line.
            strSQLWork = "SELECT COALESCE(COUNT(*), 0) AS NrRegistros FROM " & glfNomeWork
            objContainerWork = New clsContainer
            If Not objContainerWork.LoadFromSQL(strSQLWork, glbDataBaseWorkODBC, 0, False) Then
                Exit Function
            End If

            'Incluido Linha de texto para verificar a quantidade de registros para Transferencia de Empresa
            glfMsg = "Registros na tabela HistoricoTempoServico: " & objContainerWork.Fields("NrRegistros").AsInteger
            ' CarregaResumo consumes the glfMsg just built and attaches it to the source matrícula
            ' and contract.
            Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

            objContainerWork = Nothing

            ' Without OptAtualizar the work table is prepared and counted, but the destination
            ' database is left unchanged.
            If OptAtualizar.Value = True Then
                strSQLOrigem = "DELETE FROM {0} " & vbCrLf _
                             & "                    WHERE CDMATRICULA = {1}" & vbCrLf _
                             & "                    AND SQCONTRATO = {2}"

                strSQLOrigem = Replace(strSQLOrigem, "{0}", strTabela)
                strSQLOrigem = Replace(strSQLOrigem, "{1}", CStr(glfMatriculaNova))
                strSQLOrigem = Replace(strSQLOrigem, "{2}", CStr(glfSqContratoDestino))

                ' Removes any rows already held by the destination matrícula/contract, so
                ' re-running the transfer replaces them instead of adding duplicates.
                If Not supCreateRecordset(strSQLOrigem, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    funGravaTransfere_HistoricoTempoServico = False
                    Exit Function
                End If

                ' The container is bound to the destination table and connection, emptied with
                ' DeleteAll, filled from the work table and then run through Executar with service
                ' DB_APAGAR.
                objContainerDB = New clsContainerDB
                With objContainerDB
                    .InicializarDB(strTabela, glfDataBaseEmpresaDestinoODBC, 2)
                    .Servico = DB_APAGAR
                    .Data.DeleteAll()

                    ' A failed load or Executar returns False without further cleanup; the
                    ' destination DELETE above has already run by then.
                    If Not .Data.LoadFromSQL("SELECT * FROM " & glfNomeWork, glbDataBaseWorkODBC, 0, False) Then
                        Exit Function
                    End If

                    If Not .Executar Then
                        Exit Function
                    End If

                End With

            End If

            funGravaTransfere_HistoricoTempoServico = True

        Catch
            ' Any exception is passed to supTrataErro and reported as False; the Finally block
            ' releases both containers in every path.
            Call supTrataErro(Err, Nothing)
            funGravaTransfere_HistoricoTempoServico = False
        Finally
            If Not objContainerDB Is Nothing Then
                objContainerDB = Nothing
            End If
            If Not objContainerWork Is Nothing Then
                objContainerWork = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Same copy pattern for HISTORICOTEMPOSERVICOCONTR, keyed by matrícula and contract, with no
    ''' code remapping: the rows only get new keys.
    ''' </summary>
    Private Function funGravaTransfere_HistTempoServicoContr() As Boolean

        Dim objContainerDB As clsContainerDB
        Dim objContainerWork As New clsContainer
        Dim strSQLOrigem As String, strSQLWork As String, strTabela As String

        Try

            strTabela = "HISTORICOTEMPOSERVICOCONTR"
            glfIdTeveOcorrencia = 0

            If OptLegal.Value Then
                funGravaTransfere_HistTempoServicoContr = True
                Exit Function
            End If

            strSQLOrigem = "DROP TABLE " & glfNomeWork
            Call supCreateRecordset(strSQLOrigem, 128, glbDatabaseWork, glbDataBaseWorkODBC, CType(4, TipoRecordset), glbPlataforma)

            ' The existence check uses the same matrícula/contract filter as the copy, so an empty
            ' result means the SELECT INTO would copy nothing.
            strSQLWork = "SELECT *" & vbCrLf _
                       & "                FROM {0}" & vbCrLf _
                       & "                WHERE CDMATRICULA = {1}" & vbCrLf _
                       & "                " & vbTab & "AND SqContrato = {2}"

            strSQLWork = Replace(strSQLWork, "{0}", strTabela)
            strSQLWork = Replace(strSQLWork, "{1}", glfCdMatricula)
            strSQLWork = Replace(strSQLWork, "{2}", glfSqContrato)

            If Not objContainerWork.LoadFromSQL(strSQLWork, glbDatabaseEmpresaODBC, 0, False) Then
                Exit Function
            End If
            If objContainerWork.Count = 0 Then
                funGravaTransfere_HistTempoServicoContr = True
                Exit Function
            End If
            ' The container is dropped after the existence check, because this table has no
            ' per-row loop.
            objContainerWork = Nothing

            'Alterando o nome do arquivo no AVISO
            pnlAviso.Caption = "Matrículas para HistoricoTempoServicoContr"
            pnlAviso.Refresh()


            ' Builds the work table in the work database from the source company rows, using the
            ' same three-part name form as the other functions.
            strSQLOrigem = "SELECT {0}.*" & vbCrLf _
                         & "                INTO {1}.DBO.{2}" & vbCrLf _
                         & "                FROM {3}" & vbCrLf _
                         & "                WHERE CDMATRICULA = {4}" & vbCrLf _
                         & "                " & vbTab & "AND SQCONTRATO = {5}"

            strSQLOrigem = Replace(strSQLOrigem, "{0}", strTabela)
            strSQLOrigem = Replace(strSQLOrigem, "{1}", NomeDatabaseGPWork)
            strSQLOrigem = Replace(strSQLOrigem, "{2}", glfNomeWork)
            strSQLOrigem = Replace(strSQLOrigem, "{3}", strTabela)
            strSQLOrigem = Replace(strSQLOrigem, "{4}", glfCdMatricula)
            strSQLOrigem = Replace(strSQLOrigem, "{5}", glfSqContrato)

            If Not supCreateRecordset(strSQLOrigem, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                funGravaTransfere_HistTempoServicoContr = False
                Exit Function
            End If

            'Grava dados
            glfNrProcedimento = 3003

            ' Every work row gets the destination matrícula and contract; this table has no person
            ' column to rewrite.
            strSQLWork = "UPDATE {0}" & vbCrLf _
                       & "                SET CDMATRICULA = {1}" & vbCrLf _
                       & "                " & vbTab & ",SQCONTRATO = {2}"

            strSQLWork = Replace(strSQLWork, "{0}", glfNomeWork)
            strSQLWork = Replace(strSQLWork, "{1}", CStr(glfMatriculaNova))
            strSQLWork = Replace(strSQLWork, "{2}", CStr(glfSqContratoDestino))

            'Executa a tabela work
            If Not supCreateRecordset(strSQLWork, 0, glbDatabaseWork, glbDataBaseWorkODBC, CType(4, TipoRecordset), glbPlataforma) Then
                funGravaTransfere_HistTempoServicoContr = False
                Exit Function
            End If

            ' The count of work rows goes into the summary message that follows.
            strSQLWork = "SELECT COUNT(*) AS NrRegistros FROM " & glfNomeWork
            objContainerWork = New clsContainer

            If Not objContainerWork.LoadFromSQL(strSQLWork, glbDataBaseWorkODBC, 0, False) Then
                Exit Function
            End If


            'Incluido Linha de texto para verificar a quantidade de registros para Transferencia de Empresa
            glfMsg = "Registros na tabela HistoricoTempoServicoContr: " & objContainerWork.Fields("NrRegistros").AsInteger
            Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

            objContainerWork = Nothing

            ' The destination is only written when OptAtualizar is set; the order is delete the
            ' destination rows, then load and execute from the work table.
            If OptAtualizar.Value Then
                strSQLOrigem = "DELETE" & vbCrLf _
                             & "                    FROM {0}" & vbCrLf _
                             & "                    WHERE CDMATRICULA = {1}" & vbCrLf _
                             & "                    " & vbTab & "AND SQCONTRATO = {2}"

                strSQLOrigem = Replace(strSQLOrigem, "{0}", strTabela)
                strSQLOrigem = Replace(strSQLOrigem, "{1}", CStr(glfMatriculaNova))
                strSQLOrigem = Replace(strSQLOrigem, "{2}", CStr(glfSqContratoDestino))

                If Not supCreateRecordset(strSQLOrigem, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    funGravaTransfere_HistTempoServicoContr = False
                    Exit Function
                End If

                ' Same container sequence as the other tables: bind to the destination, set
                ' service DB_APAGAR, clear, load the work rows, Executar.
                objContainerDB = New clsContainerDB
                With objContainerDB
                    .InicializarDB(strTabela, glfDataBaseEmpresaDestinoODBC, 2)
                    .Servico = DB_APAGAR
                    .Data.DeleteAll()

                    If Not .Data.LoadFromSQL("SELECT * FROM " & glfNomeWork, glbDataBaseWorkODBC, 0, False) Then
                        Exit Function
                    End If

                    If Not .Executar Then
                        Exit Function
                    End If

                End With

            End If

            funGravaTransfere_HistTempoServicoContr = True

        Catch
            Call supTrataErro(Err, Nothing)
            funGravaTransfere_HistTempoServicoContr = False
        Finally
            If Not objContainerDB Is Nothing Then
                objContainerDB = Nothing
            End If
            If Not objContainerWork Is Nothing Then
                objContainerWork = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Copies HISTORICO_TEMPO_SERVICO_CONTR_FAIXA for the source contract and rewrites its CD_FAIXA
    ''' codes to the destination's codes in the work table before pushing the rows.
    ''' </summary>
    Private Function funGravaTransfere_HistoricoTSContrFaixa() As Boolean

        Dim objContainerDB As clsContainerDB
        Dim objContainerWork As New clsContainer
        Dim strSQLOrigem As String, strSQLWork As String, strTabela As String
        Dim intFaixaCorr As Int16

        Try

            strTabela = "HISTORICO_TEMPO_SERVICO_CONTR_FAIXA"
            glfIdTeveOcorrencia = 0

            If OptLegal.Value Then
                funGravaTransfere_HistoricoTSContrFaixa = True
                Exit Function
            End If

            strSQLOrigem = "DROP TABLE " & glfNomeWork
            Call supCreateRecordset(strSQLOrigem, 128, glbDatabaseWork, glbDataBaseWorkODBC, CType(4, TipoRecordset), glbPlataforma)
            glfNrProcedimento = 3001

            ' This table uses underscored column names, CD_MATRICULA and SQ_CONTRATO, unlike the
            ' two tables above.
            strSQLWork = "SELECT *" & vbCrLf _
                       & "                FROM {0}" & vbCrLf _
                       & "                WHERE CD_MATRICULA = {1}" & vbCrLf _
                       & "                " & vbTab & "AND Sq_Contrato = {2}"

            strSQLWork = Replace(strSQLWork, "{0}", strTabela)
            strSQLWork = Replace(strSQLWork, "{1}", glfCdMatricula)
            strSQLWork = Replace(strSQLWork, "{2}", glfSqContrato)

            If Not objContainerWork.LoadFromSQL(strSQLWork, glbDatabaseEmpresaODBC, 0, False) Then
                Exit Function
            End If
            ' Unlike the first two functions, this container is kept, and the loop below walks
            ' these source rows.
            If objContainerWork.Count = 0 Then
                funGravaTransfere_HistoricoTSContrFaixa = True
                Exit Function
            End If

            'Alterando o nome do arquivo no AVISO
            pnlAviso.Caption = "Matrículas para HISTORICO_TEMPO_SERVICO_CONTR_FAIXA"
            pnlAviso.Refresh()

            strSQLOrigem = "SELECT {0}.*" & vbCrLf _
                         & "                INTO {1}.DBO.{2}" & vbCrLf _
                         & "                FROM {3}" & vbCrLf _
                         & "                WHERE CD_MATRICULA = {4}" & vbCrLf _
                         & "                " & vbTab & "AND SQ_CONTRATO = {5}"

            strSQLOrigem = Replace(strSQLOrigem, "{0}", strTabela)
            strSQLOrigem = Replace(strSQLOrigem, "{1}", NomeDatabaseGPWork)
            strSQLOrigem = Replace(strSQLOrigem, "{2}", glfNomeWork)
            strSQLOrigem = Replace(strSQLOrigem, "{3}", strTabela)
            strSQLOrigem = Replace(strSQLOrigem, "{4}", glfCdMatricula)
            strSQLOrigem = Replace(strSQLOrigem, "{5}", glfSqContrato)


            If Not supCreateRecordset(strSQLOrigem, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                funGravaTransfere_HistoricoTSContrFaixa = False
                Exit Function
            End If

            strSQLWork = "UPDATE {0}" & vbCrLf _
                       & "                SET CD_MATRICULA = {1}" & vbCrLf _
                       & "                " & vbTab & ",SQ_CONTRATO = {2}"

            strSQLWork = Replace(strSQLWork, "{0}", glfNomeWork)
            strSQLWork = Replace(strSQLWork, "{1}", CStr(glfMatriculaNova))
            strSQLWork = Replace(strSQLWork, "{2}", CStr(glfSqContratoDestino))

            'Executa a tabela work
            If Not supCreateRecordset(strSQLWork, 0, glbDatabaseWork, glbDataBaseWorkODBC, CType(4, TipoRecordset), glbPlataforma) Then
                funGravaTransfere_HistoricoTSContrFaixa = False
                Exit Function
            End If

            ' The loop walks the source rows loaded earlier, while the UPDATE statements inside
            ' act on the work table by code value.
            objContainerWork.MoveFirst()

            While Not objContainerWork.EOF

                intFaixaCorr = 0

                If objContainerWork.Fields("CD_FAIXA").AsInteger > 0 Then
                    ' VerificaTempoCorr gives the corresponding code and ProcuraFaixaTempoDestino
                    ' checks it in the destination; an empty glfMsg logs an occurrence naming the
                    ' mapped code.
                    intFaixaCorr = VerificaTempoCorr(objContainerWork.Fields("CD_FAIXA").AsInteger)
                    glfMsg = ProcuraFaixaTempoDestino(intFaixaCorr)
                    If glfMsg = "" Then
                        glfMsg = "Faixa Tempo no Historico não Cadastrada: " & intFaixaCorr
                        Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    End If
                End If
                ' This uses And, not AndAlso, so all three tests are evaluated; the work table is
                ' rewritten only when all of them are non-zero, and the mapped code must differ
                ' from the original and be positive.
                If Not glfIdTeveOcorrencia And intFaixaCorr <> objContainerWork.Fields("CD_FAIXA").AsInteger And intFaixaCorr > 0 Then
                    strSQLOrigem = "UPDATE {0}" & vbCrLf _
                                 & "                        SET CD_FAIXA = {1}" & vbCrLf _
                                 & "                        WHERE CD_FAIXA = {2}"

                    strSQLOrigem = Replace(strSQLOrigem, "{0}", glfNomeWork)
                    strSQLOrigem = Replace(strSQLOrigem, "{1}", CStr(intFaixaCorr))
                    ' The WHERE matches on the old code, so one statement changes every work row
                    ' with that code; for example, code 3 mapped to 7 turns all rows with 3 into
                    ' 7. A later source row with the same code runs the same statement again.
                    strSQLOrigem = Replace(strSQLOrigem, "{2}", CStr(objContainerWork.Fields("CD_FAIXA").AsInteger))
                    If Not supCreateRecordset(strSQLOrigem, 0, glbDatabaseWork, glbDataBaseWorkODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        funGravaTransfere_HistoricoTSContrFaixa = False
                        Exit Function
                    End If
                End If

                objContainerWork.MoveNext()

            End While

            objContainerWork = Nothing
            strSQLWork = "SELECT COUNT(*) AS NrRegistros FROM " & glfNomeWork
            objContainerWork = New clsContainer

            ' The count is taken after the remapping, from the work table that will be pushed.
            If Not objContainerWork.LoadFromSQL(strSQLWork, glbDataBaseWorkODBC, 0, False) Then
                Exit Function
            End If

            'Incluido Linha de texto para verificar a quantidade de registros para Transferencia de Empresa
            glfMsg = "Registros na tabela HISTORICO_TEMPO_SERVICO_CONTR_FAIXA: " & objContainerWork.Fields("NrRegistros").AsInteger
            Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

            objContainerWork = Nothing

            ' Replaces the destination rows for the new matrícula/contract with the remapped work
            ' rows, only when OptAtualizar is set.
            If OptAtualizar.Value Then
                strSQLOrigem = "DELETE" & vbCrLf _
                             & "                    FROM {0}" & vbCrLf _
                             & "                    WHERE CD_MATRICULA = {1}" & vbCrLf _
                             & "                    " & vbTab & "AND SQ_CONTRATO = {2}"

                strSQLOrigem = Replace(strSQLOrigem, "{0}", strTabela)
                strSQLOrigem = Replace(strSQLOrigem, "{1}", CStr(glfMatriculaNova))
                strSQLOrigem = Replace(strSQLOrigem, "{2}", CStr(glfSqContratoDestino))

                If Not supCreateRecordset(strSQLOrigem, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    funGravaTransfere_HistoricoTSContrFaixa = False
                    Exit Function
                End If

                objContainerDB = New clsContainerDB
                With objContainerDB
                    .InicializarDB(strTabela, glfDataBaseEmpresaDestinoODBC, 2)
                    .Servico = DB_APAGAR
                    .Data.DeleteAll()

                    If Not .Data.LoadFromSQL("SELECT * FROM " & glfNomeWork, glbDataBaseWorkODBC, 0, False) Then
                        Exit Function
                    End If

                    If Not .Executar Then
                        Exit Function
                    End If

                End With

            End If

            ' Success is reported even if occurrences were logged during remapping; those rows
            ' keep their original CD_FAIXA.
            funGravaTransfere_HistoricoTSContrFaixa = True

        Catch
            Call supTrataErro(Err, Nothing)
            funGravaTransfere_HistoricoTSContrFaixa = False
        Finally
            If Not objContainerDB Is Nothing Then
                objContainerDB = Nothing
            End If
            If Not objContainerWork Is Nothing Then
                objContainerWork = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Same flow as the CONTR_FAIXA function, applied to HIST_TEMPO_SERVICO_PARCELA: copy the
    ''' source contract's rows, rewrite the keys, remap CD_FAIXA, log the count and optionally
    ''' replace the destination rows.
    ''' </summary>
    Private Function funGravaTransfere_HistoricoTSParcela() As Boolean

        Dim objContainerDB As clsContainerDB
        Dim objContainerWork As New clsContainer
        Dim strSQLOrigem As String, strSQLWork As String, strTabela As String
        Dim intFaixaCorr As Int16

        Try

            strTabela = "HIST_TEMPO_SERVICO_PARCELA"
            glfIdTeveOcorrencia = 0

            If OptLegal.Value Then
                funGravaTransfere_HistoricoTSParcela = True
                Exit Function
            End If

            strSQLOrigem = "DROP TABLE " & glfNomeWork
            Call supCreateRecordset(strSQLOrigem, 128, glbDatabaseWork, glbDataBaseWorkODBC, CType(4, TipoRecordset), glbPlataforma)

            strSQLWork = "SELECT *" & vbCrLf _
                       & "                FROM {0}" & vbCrLf _
                       & "                WHERE CD_MATRICULA = {1}" & vbCrLf _
                       & "                " & vbTab & "AND Sq_Contrato = {2}"

            strSQLWork = Replace(strSQLWork, "{0}", strTabela)
            strSQLWork = Replace(strSQLWork, "{1}", glfCdMatricula)
            strSQLWork = Replace(strSQLWork, "{2}", glfSqContrato)

            If Not objContainerWork.LoadFromSQL(strSQLWork, glbDatabaseEmpresaODBC, 0, False) Then
                Exit Function
            End If
            ' No rows for the source contract means success with nothing copied; the loaded rows
            ' are kept for the CD_FAIXA loop.
            If objContainerWork.Count = 0 Then
                funGravaTransfere_HistoricoTSParcela = True
                Exit Function
            End If

            'Alterando o nome do arquivo no AVISO
            pnlAviso.Caption = "Matrículas para " & strTabela
            pnlAviso.Refresh()

            strSQLOrigem = "SELECT {0}.*" & vbCrLf _
                         & "                INTO {1}.DBO.{2}" & vbCrLf _
                         & "                FROM {3}" & vbCrLf _
                         & "                WHERE CD_MATRICULA = {4}" & vbCrLf _
                         & "                " & vbTab & "AND SQ_CONTRATO = {5}"

            strSQLOrigem = Replace(strSQLOrigem, "{0}", strTabela)
            strSQLOrigem = Replace(strSQLOrigem, "{1}", NomeDatabaseGPWork)
            strSQLOrigem = Replace(strSQLOrigem, "{2}", glfNomeWork)
            strSQLOrigem = Replace(strSQLOrigem, "{3}", strTabela)
            strSQLOrigem = Replace(strSQLOrigem, "{4}", glfCdMatricula)
            strSQLOrigem = Replace(strSQLOrigem, "{5}", glfSqContrato)

            If Not supCreateRecordset(strSQLOrigem, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                funGravaTransfere_HistoricoTSParcela = False
                Exit Function
            End If

            'Grava dados
            glfNrProcedimento = 3003

            strSQLWork = "UPDATE {0}" & vbCrLf _
                       & "                SET CD_MATRICULA = {1}" & vbCrLf _
                       & "                " & vbTab & ",SQ_CONTRATO = {2}"

            strSQLWork = Replace(strSQLWork, "{0}", glfNomeWork)
            strSQLWork = Replace(strSQLWork, "{1}", CStr(glfMatriculaNova))
            strSQLWork = Replace(strSQLWork, "{2}", CStr(glfSqContratoDestino))

            'Executa a tabela work
            If Not supCreateRecordset(strSQLWork, 0, glbDatabaseWork, glbDataBaseWorkODBC, CType(4, TipoRecordset), glbPlataforma) Then
                funGravaTransfere_HistoricoTSParcela = False
                Exit Function
            End If

            ' Iterates the source rows from the existence check; each positive CD_FAIXA is mapped
            ' and checked against the destination.
            objContainerWork.MoveFirst()

            While Not objContainerWork.EOF

                intFaixaCorr = 0

                If objContainerWork.Fields("CD_FAIXA").AsInteger > 0 Then
                    intFaixaCorr = VerificaTempoCorr(objContainerWork.Fields("CD_FAIXA").AsInteger)
                    glfMsg = ProcuraFaixaTempoDestino(intFaixaCorr)
                    If glfMsg = "" Then
                        glfMsg = "Faixa Tempo no Historico não Cadastrada: " & intFaixaCorr
                        Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                    End If
                End If
                ' For example, if CD_FAIXA 2 maps to 5 and the destination knows 5, the work
                ' table's rows with 2 are changed to 5 in one UPDATE.
                If Not glfIdTeveOcorrencia And intFaixaCorr <> objContainerWork.Fields("CD_FAIXA").AsInteger And intFaixaCorr > 0 Then
                    strSQLOrigem = "UPDATE {0}" & vbCrLf _
                                 & "                        SET CD_FAIXA = {1}" & vbCrLf _
                                 & "                        WHERE CD_FAIXA = {2}"

                    strSQLOrigem = Replace(strSQLOrigem, "{0}", glfNomeWork)
                    strSQLOrigem = Replace(strSQLOrigem, "{1}", CStr(intFaixaCorr))
                    strSQLOrigem = Replace(strSQLOrigem, "{2}", CStr(objContainerWork.Fields("CD_FAIXA").AsInteger))
                    If Not supCreateRecordset(strSQLOrigem, 0, glbDatabaseWork, glbDataBaseWorkODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        funGravaTransfere_HistoricoTSParcela = False
                        Exit Function
                    End If
                End If

                objContainerWork.MoveNext()

            End While


            objContainerWork = Nothing
            strSQLWork = "SELECT COUNT(*) as NrRegistros FROM " & glfNomeWork
            objContainerWork = New clsContainer

            If Not objContainerWork.LoadFromSQL(strSQLWork, glbDataBaseWorkODBC, 0, False) Then
                Exit Function
            End If

            'Incluido Linha de texto para verificar a quantidade de registros para Transferencia de Empresa
            glfMsg = "Registros na tabela Matrículas para Geração dos Benefícios: " & objContainerWork.Fields("NrRegistros").AsInteger
            ' The count message built just above is attached to the source contract's summary.
            Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

            objContainerWork = Nothing

            If OptAtualizar.Value Then
                strSQLOrigem = "DELETE" & vbCrLf _
                             & "                    FROM {0}" & vbCrLf _
                             & "                    WHERE CD_MATRICULA = {1}" & vbCrLf _
                             & "                    " & vbTab & "AND SQ_CONTRATO = {2}"

                strSQLOrigem = Replace(strSQLOrigem, "{0}", strTabela)
                strSQLOrigem = Replace(strSQLOrigem, "{1}", CStr(glfMatriculaNova))
                strSQLOrigem = Replace(strSQLOrigem, "{2}", CStr(glfSqContratoDestino))

                If Not supCreateRecordset(strSQLOrigem, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    funGravaTransfere_HistoricoTSParcela = False
                    Exit Function
                End If

                objContainerDB = New clsContainerDB
                With objContainerDB
                    .InicializarDB(strTabela, glfDataBaseEmpresaDestinoODBC, 2)
                    .Servico = DB_APAGAR
                    .Data.DeleteAll()

                    If Not .Data.LoadFromSQL("SELECT * FROM " & glfNomeWork, glbDataBaseWorkODBC, 0, False) Then
                        Exit Function
                    End If

                    If Not .Executar Then
                        Exit Function
                    End If

                End With

            End If

            ' Reached only after every step succeeded, or when OptAtualizar is not set and the
            ' work table was prepared without touching the destination.
            funGravaTransfere_HistoricoTSParcela = True

        Catch
            Call supTrataErro(Err, Nothing)
            funGravaTransfere_HistoricoTSParcela = False
        Finally
            If Not objContainerDB Is Nothing Then
                objContainerDB = Nothing
            End If
            If Not objContainerWork Is Nothing Then
                objContainerWork = Nothing
            End If
        End Try

    End Function

End Class
