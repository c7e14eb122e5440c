Imports SULibrary
Imports VBLibrary

Partial Module AbsenceGroupConverter
#Region "Versao 5.14.08.00"
    ''' <summary>
    ''' Copies FaixaTempoEvento rows into GRUPO_EVENTO with new sequential keys and repoints type-3
    ''' items of GRUPOFALTAAFASTITEM from the old nrSEQ to the new PKID. It then drops NRSEQ from
    ''' GRUPO_EVENTO, all inside one transaction.
    ''' </summary>
    Public Sub subConverteTabelaFaixaTempoEvento()

        ' The call with 7 comes before supBeginTrans, and the Erro path never makes the call with
        ' 0, so the reset near the end is reached only on success.
        Call subAtualizaTabelaSegurancaConverte(7)

        supBeginTrans()

        On Error GoTo Erro

        ' PKID starts as 0 on every row and is filled in client-side below. nrSEQ is carried along
        ' so the remap can match old codes, and the aliases give the target's column names.
        ' Ordering by nrSEQ makes new keys follow the old sequence: rows with nrSEQ 4, 9 and 12
        ' get PKID 1, 2 and 3.
        glbSQL = "SELECT 0 AS PKID, nrSEQ, cdEvento AS CD_EVENTO, cdOcorrencia AS CD_OCORRENCIA, cdNivel AS CD_NIVEL "
        glbSQL = glbSQL & "FROM FaixaTempoEvento "
        glbSQL = glbSQL & "ORDER BY nrSEQ"

        Dim clObjRotina As New clsContainerDB
        With clObjRotina
            ' Binds the container to GRUPO_EVENTO so that the INCLUIR service inserts the loaded
            ' rows there.
            Call .InicializarDB("GRUPO_EVENTO", glbDatabaseEmpresaODBC, 2)
            If Not .Data.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False) Then GoTo Erro
            ' With no source rows, nothing is inserted, remapped or dropped, yet the step is still
            ' reset to 0 and the transaction committed.
            If Not .Data.EOF Then
                .Data.MoveFirst()
                Dim objContadorID As Integer = 0
                While Not .Data.EOF
                    objContadorID = (objContadorID + 1)
                    .Data.Fields("PKID").AsInteger = objContadorID
                    .Data.MoveNext()
                End While
                ' Inserts all loaded rows in one call; a False result jumps to Erro, which rolls
                ' the transaction back.
                .Servico = enumContainerDBServico.INCLUIR
                If Not .Executar Then GoTo Erro
                clObjRotina = Nothing
                ' The codes are negated first, then matched on ABS(CDITEM), so the lookup still
                ' uses the original value. CDITEM 9 becomes -9, ABS gives 9, and the row takes the
                ' PKID of the GRUPO_EVENTO row with nrSeq 9 (2 in the example above). Only TPITEM
                ' 3 rows are touched.
                glbSQL = "UPDATE GRUPOFALTAAFASTITEM SET CDITEM = CDITEM * (-1) WHERE TPITEM = 3 "
                If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.SQLSer, glbPlataforma) Then GoTo Erro
                glbSQL = "UPDATE GRUPOFALTAAFASTITEM SET CDITEM = "
                glbSQL = glbSQL & "("
                ' If no GRUPO_EVENTO row has that nrSeq, the scalar subquery yields NULL for
                ' CDITEM; TOP 1 keeps the result to a single value if nrSeq repeats.
                glbSQL = glbSQL & "SELECT TOP 1 grupo_evento.pkid FROM GRUPO_EVENTO "
                glbSQL = glbSQL & "WHERE GRUPO_EVENTO.nrSeq = ABS(GRUPOFALTAAFASTITEM.CDITEM)"
                glbSQL = glbSQL & ") "
                glbSQL = glbSQL & "WHERE TPITEM = 3 "
                If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.SQLSer, glbPlataforma) Then GoTo Erro

                ' Has to come after the remap, whose subquery matches on this column.
                glbSQL = "ALTER TABLE GRUPO_EVENTO DROP COLUMN NRSEQ"
                If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.SQLSer, glbPlataforma) Then GoTo Erro
            End If
        End With

        ' Reached only when the insert and all three statements succeeded.
        Call subAtualizaTabelaSegurancaConverte(0)
        supCommitTrans()

Final:
        clObjRotina = Nothing
        Exit Sub

' Rolls back the insert and updates and logs glbSQL, which still holds the last statement built,
' so it names the one that failed.
Erro:
        supRollback()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
        GoTo Final

    End Sub
    ''' <summary>
    ''' Creates the table and its index only when AuditaBaseDados returns False for it. There is no
    ''' transaction: if CREATE TABLE fails, the method exits before attempting the index.
    ''' </summary>
    Public Sub subCriaTabela_HISTORICO_TEMPO_SERVICO_CONTR_FAIXA()

        If Not AuditaBaseDados("GP", "HISTORICO_TEMPO_SERVICO_CONTR_FAIXA", "", "", 0) Then
            glbSQL = "CREATE TABLE HISTORICO_TEMPO_SERVICO_CONTR_FAIXA ("
            glbSQL = glbSQL & "PKID                     BIGINT   IDENTITY (1,1) NOT NULL,   "
            glbSQL = glbSQL & "CONSTRAINT PK_HISTORICO_TEMPO_SERVICO_CONTR_FAIXA PRIMARY KEY (PKID),"
            glbSQL = glbSQL & "CD_PESSOA                BIGINT  NOT NULL,  "
            glbSQL = glbSQL & "DT_DE                    DATETIME NOT NULL,  "
            glbSQL = glbSQL & "CD_MATRICULA             INTEGER  NOT NULL,  "
            glbSQL = glbSQL & "SQ_CONTRATO              SMALLINT NOT NULL,  "
            glbSQL = glbSQL & "CD_TIPO_MOVIMENTO        SMALLINT NOT NULL,  "
            glbSQL = glbSQL & "CD_FAIXA                 SMALLINT,  "
            glbSQL = glbSQL & "IN_SITUACAO              SMALLINT  "
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLSer, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True

                Exit Sub
            End If

            ' Rejects a second row with the same person, start date, registration, contract,
            ' movement type and band; CD_FAIXA is nullable but still part of the key.
            glbSQL = "CREATE UNIQUE INDEX HISTORICO_TEMPO_SERVICO_CONTR_FAIXA_COD ON HISTORICO_TEMPO_SERVICO_CONTR_FAIXA "
            glbSQL = glbSQL & "(CD_PESSOA, DT_DE, CD_MATRICULA, SQ_CONTRATO, CD_TIPO_MOVIMENTO, CD_FAIXA)"

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLSer, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True

                Exit Sub
            End If

        End If

    End Sub
    ''' <summary>
    ''' Creates the table only when AuditaBaseDados returns False for it. The primary key spans nine
    ''' columns, and only VlMovimento, nrCPF and nrMesesAcumulados may be NULL.
    ''' </summary>
    Public Sub subCriaTabelaMovimentoVariavel_Historico()

        If Not AuditaBaseDados("GP", "MOVIMENTOVARIAVEL_Historico", "", "", 0) Then
            glbSQL = "CREATE TABLE MOVIMENTOVARIAVEL_Historico ("
            glbSQL = glbSQL & "   CdMatricula Int Not Null,"
            glbSQL = glbSQL & "   SqContrato SmallInt Not Null,"
            glbSQL = glbSQL & "   TpCalculo SmallInt Not Null,"
            glbSQL = glbSQL & "   sqHabilitacao SmallInt Not Null,"
            glbSQL = glbSQL & "   SqIntegracao SmallInt Not Null,"
            glbSQL = glbSQL & "   CdVerba SmallInt Not Null,"
            glbSQL = glbSQL & "   InRetificacao VarChar(1) Not Null,"
            glbSQL = glbSQL & "   SqMovimento Float Not Null,"
            glbSQL = glbSQL & "   DtCompetencia DateTime Not Null,"
            glbSQL = glbSQL & "   VlMovimento Float Null,"
            glbSQL = glbSQL & "   nrCPF Float Null,"
            glbSQL = glbSQL & "   nrMesesAcumulados SmallInt Null, "
            glbSQL = glbSQL & "   CONSTRAINT PK_MOVIMENTOVARIAVEL_Historico Primary Key ("
            glbSQL = glbSQL & "      CdMatricula,"
            glbSQL = glbSQL & "      SqContrato,"
            glbSQL = glbSQL & "      TpCalculo,"
            glbSQL = glbSQL & "      sqHabilitacao,"
            glbSQL = glbSQL & "      SqIntegracao,"
            glbSQL = glbSQL & "      CdVerba,"
            glbSQL = glbSQL & "      InRetificacao,"
            glbSQL = glbSQL & "      SqMovimento,"
            glbSQL = glbSQL & "      DtCompetencia"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLSer, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True

                Exit Sub
            End If

        End If

    End Sub
    'Criar tabela para controle das rotinas do projeto x
    Public Sub subCriaTabelaSegurancaConverte()

        ' A single SMALLINT column holds the step marker, and the insert below gives the table its
        ' one row. Failures here are logged but do not stop the following statements.
        glbSQL = "CREATE TABLE SegurancaVersao5140800 (CD_ETAPA SMALLINT NOT NULL DEFAULT 0)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLSer, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        glbSQL = "Insert into SegurancaVersao5140800 (CD_ETAPA) values (0)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLSer, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        ' Passes 0 so the marker starts in the finished state.
        Call subAtualizaTabelaSegurancaConverte(0)

    End Sub
    'Excluir tabela de segurança depois de converter
    Public Sub subExcluiTabelaSegurancaConverte()

        ' Reads the marker row through glbSnapShot; even if this select fails, the code below
        ' still reads glbSnapShot.
        glbSQL = "Select * from SegurancaVersao5140800"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        ' Drops the table only when the marker is 0. A nonzero value means some step passed its
        ' number and never reached its reset, so the table is kept. The snapshot is closed in both
        ' branches, before any drop.
        If glbSnapShot("CD_ETAPA").Value = 0 Then
            glbSnapShot.Close()
            glbSQL = "Drop Table SegurancaVersao5140800"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLSer, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True

                Exit Sub
            End If
        Else
            glbSnapShot.Close()
        End If

    End Sub
    ''' <summary>
    ''' Backs up eleven tables under step 1 in one transaction. The copies are nested so that each
    ''' runs only if the previous one returned True, and the transaction commits only when all
    ''' eleven succeed.
    ''' </summary>
    Public Sub subSalvaTabelasFaixaTempo()

        Call subAtualizaTabelaSegurancaConverte(1)

        supBeginTrans()

        On Error GoTo Erro

        ' SELECT INTO creates the target table, so each backup table name must not exist yet when
        ' this step runs.
        glbSQL = "Select * into FaixaTempoBackup from FaixaTempo"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLSer, glbPlataforma) = True Then
            glbSQL = "Select * into FaixaTempoEventoBackup from FaixaTempoEvento"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLSer, glbPlataforma) = True Then
                glbSQL = "Select * into FaixaTempoGrupoFXABackup from FaixaTempoGrupoFXA"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLSer, glbPlataforma) = True Then
                    glbSQL = "Select * into FaixaTempoGrupoBackup from FaixaTempoGrupo"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLSer, glbPlataforma) = True Then
                        glbSQL = "Select * into FaixaTempoGrupoItemBackup from FaixaTempoGrupoItem"
                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLSer, glbPlataforma) = True Then
                            glbSQL = "Select * into FaixaTempoGrupoItemDiaBackup from FaixaTempoGrupoItemDia"
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLSer, glbPlataforma) = True Then
                                glbSQL = "Select * into FaixaTempoAfastBackup from FaixaTempoAfast"
                                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLSer, glbPlataforma) = True Then
                                    glbSQL = "Select * into FaixaTempoAfastamentoDiaBackup from FaixaTempoAfastamentoDia"
                                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLSer, glbPlataforma) = True Then
                                        glbSQL = "Select * into FaixaTempoFaltaBackup from FaixaTempoFalta"
                                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLSer, glbPlataforma) = True Then
                                            glbSQL = "Select * into FaixaTempoFaltaDiaBackup from FaixaTempoFaltaDia"
                                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLSer, glbPlataforma) = True Then
                                                glbSQL = "Select * into CTCparametroBackup from CTCparametro"
                                                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLSer, glbPlataforma) = True Then
                                                    ' The only success path; Exit Sub keeps execution
                                                    ' out of the Erro block below.
                                                    Call subAtualizaTabelaSegurancaConverte(0)
                                                    supCommitTrans()
                                                    Exit Sub
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

' Reached both on a runtime error and by falling out of the If nest when any copy returns False;
' glbSQL then holds the copy that failed. Rolling back discards the backups this transaction
' already made.
Erro:
        supRollback()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True

    End Sub
#End Region
End Module
