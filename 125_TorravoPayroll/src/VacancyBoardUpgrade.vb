' Migrates a company database from the older vacancy tables (QUADROLOTACAOVAGAS,
' HistoricoQuadroVagas) to the QUADRO_VAGAS family of tables, copying the existing figures across
' and then renaming the old tables and CARGO columns with an _OLD suffix. AtualizaVersao5160107
' opens one transaction, runs subAtualizaQuadroVagas, records the version through
' supAtualizaVersao and AtualizaVersaoEmpresa, and commits only if all three return True.
' Otherwise it rolls back. subAtualizaQuadroVagas checks each table or column with
' AuditaBaseDados_AuditaDB before acting, so a step whose object already exists is skipped on a
' later run. It must fill QUADRO_VAGAS before the lotação and nível tables, because those look up
' QUADRO_VAGAS IDs by cargo and date. The Grava and AtualizaDataFim helpers each build one INSERT
' or UPDATE from their arguments and return whether supExecutaSQL succeeded.
Imports SULibrary
Imports VBLibrary

Module VacancyBoardUpgrade

    ''' <summary>
    ''' Entry point for this upgrade step. Success leaves the schema change, the copied data and the
    ''' version marks committed together, and any failure in between rolls all of them back.
    ''' </summary>
    Public Sub AtualizaVersao5160107()
        ' Runs before On Error is armed, so an error raised while reading the reference date goes
        ' to the caller instead of reaching the rollback below.
        glbDtRef = LeDataReferencia()
        On Error GoTo ErrorHandler

        ' A single transaction covers the migration and both version updates. A run that fails
        ' halfway therefore does not leave the version marked as applied.
        supBeginTrans()

        'Obrigatorias
        If Not subAtualizaQuadroVagas() Then
            ' subAtualizaQuadroVagas returns False on every failure path it detects. Runtime
            ' errors it raises also land here, because it has no handler of its own and this
            ' procedure's On Error catches them.
            GoTo ErrorHandler
        End If

        ' The same version number is passed as both arguments. The company-level record below is
        ' updated with the same pair.
        If Not supAtualizaVersao(5160107, 5160107) Then
            GoTo ErrorHandler
        End If

        If Not AtualizaVersaoEmpresa(5160107, 5160107) Then
            GoTo ErrorHandler
        End If

        ' Reached only when all three steps returned True.
        supCommitTrans()
        Exit Sub

ErrorHandler:

        ' Discards the work done inside the transaction opened above. Nothing is logged or
        ' re-raised here, so the caller sees a normal return whether or not the upgrade applied.
        supRollback()

    End Sub

    ''' <summary>
    ''' Appends the current text of glbSQL and the active Err number and message to locFile. When a
    ''' Grava helper fails, glbSQL still holds the last statement built by subAtualizaQuadroVagas,
    ''' not the helper's own statement.
    ''' </summary>
    Private Sub subTrataErro()

        VB6FileMethods.FilePrintLine6(locFile, glbSQL)

        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

    End Sub

    'Atualizacao 116
    Public Function subAtualizaQuadroVagas()

        ' The result stays False until the final assignment. Every Exit Function and GoTo
        ' ErrorHandler before that point therefore reports failure to AtualizaVersao5160107.
        subAtualizaQuadroVagas = False

        ' Reused for several successive queries: the lotação source rows, the lotação period list,
        ' the nível source rows and the nível period list.
        Dim rsQuadroVagasPreenchidas As DAORecordset
        Dim rsAux As DAORecordset

        ' The obj* variables below keep the key of the previous recordset row, so each loop can
        ' spot where a new cargo or date group begins.
        Dim objIDLotacao As Integer
        Dim objIDCargo As Integer
        Dim objIDQuadroVagas As Integer
        Dim objQTVagas As Integer
        Dim objQuadroVagasLotacao As Integer
        Dim objQuadroVagasNivel As Integer

        Dim objDtHistorico As Date
        Dim objDtInicio As Date
        Dim objDataTMP As Date
        Dim objNomeTMP As String

        ' Holds the name of the scratch table created while QUADRO_VAGAS is first filled. It stays
        ' empty when QUADRO_VAGAS already exists.
        objNomeTMP = ""

        'Funcao que audita a BASE GP(SEMPARM).CARGO(ID) (L:Y:512)
        If Not AuditaBaseDados_AuditaDB("GP", "CARGO", "ID", "L", 1) Then
            'Texto SQL
            glbSQL = "ALTER TABLE CARGO ADD ID int IDENTITY(1,1) NOT NULL"

            'Cria objeto
            If Not modSUSQL.supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                ' Adds an identity ID column to CARGO. QUADRO_VAGAS.IDF_CARGO and every migration
                ' query below join on CARGO.ID. On failure the statement and error are logged and
                ' the function returns False.
                subTrataErro()
                Exit Function
            End If
        End If

        'Funcao que audita a BASE GP(SEMPARM).MOVIMENTOATOLEGALTABELA(ID) (L:Y:512)
        If Not AuditaBaseDados_AuditaDB("GP", "MOVIMENTOATOLEGALTABELA", "ID", "L", 1) Then
            'Texto SQL
            glbSQL = "ALTER TABLE MOVIMENTOATOLEGALTABELA ADD ID int IDENTITY(1,1) NOT NULL"

            'Cria objeto
            If Not modSUSQL.supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                ' Adds an identity ID column to MOVIMENTOATOLEGALTABELA. The scratch-table load
                ' reads that ID into IDF_MOV_ATO_LEGAL_TAB through a LEFT JOIN.
                subTrataErro()
                Exit Function
            End If
        End If

        'Funcao que audita a BASE GP(SEMPARM).LOTACAO(ID) (L:Y:512)
        If Not AuditaBaseDados_AuditaDB("GP", "LOTACAO", "ID", "L", 1) Then
            'Texto SQL
            glbSQL = "ALTER TABLE LOTACAO ADD ID int IDENTITY(1,1) NOT NULL"

            'Cria objeto
            If Not modSUSQL.supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                ' Adds an identity ID column to LOTACAO. RetornaIDLotacao returns that ID for the
                ' QUADRO_VAGAS_LOTACAO_RATEIO rows.
                subTrataErro()
                Exit Function
            End If
        End If

        'Funcao que audita a BASE GP(SEMPARM).QUADRO_VAGAS() (L:Y:0)
        If Not AuditaBaseDados_AuditaDB("GP", "QUADRO_VAGAS", "", "", 0) Then

            ' The whole block, table creation and data load, runs only when QUADRO_VAGAS is
            ' absent, so the header history is copied once.
            glbSQL = " CREATE TABLE QUADRO_VAGAS( "
            glbSQL = glbSQL & "  ID int IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL & "  IDF_CARGO int NOT NULL, "
            glbSQL = glbSQL & "  DT_HISTORICO datetime NOT NULL, "
            glbSQL = glbSQL & "  QT_VAGAS smallint NULL, "
            glbSQL = glbSQL & "  IDF_MOV_ATO_LEGAL_TAB int " '02/02/2024
            glbSQL = glbSQL & "  CONSTRAINT PK_QUADRO_VAGAS PRIMARY KEY (ID)) "
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            ' Allows at most one vacancy row per cargo per history date. A second insert for the
            ' same pair fails, which the loop below tries to steer around by moving the date.
            glbSQL = "CREATE UNIQUE INDEX UX_QUADRO_VAGAS ON QUADRO_VAGAS (IDF_CARGO, DT_HISTORICO)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            ' Builds the scratch-table name from the Timer value padded to six digits. For
            ' example, a value of 3725.4 formats as TMP003725.
            objNomeTMP = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            ' Tipo marks the source of each row: 1 for header rows of QUADROLOTACAOVAGAS and 2 for
            ' header rows of HistoricoQuadroVagas. nrNivel is not filled by the insert below.
            glbSQL = " CREATE TABLE " & objNomeTMP & " (Tipo smallint not null, "
            glbSQL = glbSQL & " IDF_CARGO INT not null, "
            glbSQL = glbSQL & " dtHistorico DateTime not null, "
            glbSQL = glbSQL & " qtVagas smallint, "
            glbSQL = glbSQL & " IDF_MOVATOLEGALTAB INT, "
            glbSQL = glbSQL & " nrNivel smallint) "
            ' Jumps to the end label, so the function returns False without calling subTrataErro.
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then GoTo ErrorHandler

            ' Type 1 rows take the competência date and budgeted quantity of each 'Header' row,
            ' with 0 as the legal-act ID. Type 2 rows take each 'Header' history row together with
            ' the ID of the MOVIMENTOATOLEGALTABELA row that matches it on cargo code, table 1,
            ' validity start, movement type and sequence. That ID is NULL when nothing matches.
            ' UNION drops rows that are identical in every column.
            glbSQL = " INSERT INTO " & objNomeTMP & " (Tipo, IDF_CARGO, dtHistorico, qtVagas, IDF_MOVATOLEGALTAB) "
            glbSQL = glbSQL & " SELECT 1 Tipo, "
            glbSQL = glbSQL & "        B.ID IDF_Cargo, "
            glbSQL = glbSQL & "        HLV.dtCompetencia dtHistorico, "
            glbSQL = glbSQL & "        HLV.qtVagasOrcadas qtVagas, "
            'Alimentado segundo a atualizacao.
            glbSQL = glbSQL & "        0 IDF_MOV_ATO_LEGAL_TAB "
            glbSQL = glbSQL & "   FROM QUADROLOTACAOVAGAS HLV "
            glbSQL = glbSQL & "  INNER JOIN CARGO B ON B.cdCargo = HLV.cdCargo "
            glbSQL = glbSQL & "  WHERE HLV.cdLotacao = 'Header'  "
            glbSQL = glbSQL & "  UNION "

            glbSQL = glbSQL & "  SELECT 2 Tipo, "
            glbSQL = glbSQL & "         B.ID IDF_Cargo, "
            glbSQL = glbSQL & "         HQV.dtHistorico, "
            glbSQL = glbSQL & "         HQV.qtVagasOrcadas qtVagas, "
            glbSQL = glbSQL & "         MALT.ID IDF_MOV_ATO_LEGAL_TAB "
            glbSQL = glbSQL & "    FROM HistoricoQuadroVagas HQV "
            glbSQL = glbSQL & "   INNER JOIN CARGO B ON B.cdCargo = HQV.cdCargo "
            glbSQL = glbSQL & "    LEFT JOIN MOVIMENTOATOLEGALTABELA MALT ON MALT.cdChave = HQV.cdCargo "
            glbSQL = glbSQL & "                                          AND MALT.cdTabela = 1 "
            glbSQL = glbSQL & "                                          AND MALT.DtInicioValidade = HQV.DtInicioValidade "
            glbSQL = glbSQL & "                                          AND MALT.cdTipoMovimentoAto = HQV.cdTipoMovimentoAto "
            glbSQL = glbSQL & "                                          AND MALT.SqMovimento = HQV.sqMovimento "
            glbSQL = glbSQL & "   WHERE HQV.cdLotacao = 'Header' "

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                glbSQL = "DROP TABLE " & objNomeTMP
                GoTo ErrorHandler
            End If

            ' Stores each type 2 row with the quantity of the earliest scratch row of the same
            ' cargo dated strictly after it, of either type. Rows whose next quantity is missing
            ' or not positive are dropped. For a cargo with type 2 rows at d1 (3) and d2 (4) and a
            ' type 1 row at d3 (6), QUADRO_VAGAS receives d1 with 4 and d2 with 6. The GROUP BY
            ' with MAX collapses rows repeated by the legal-act join into one per cargo, date and
            ' quantity.
            glbSQL = " INSERT INTO QUADRO_VAGAS (IDF_CARGO, DT_HISTORICO, QT_VAGAS, IDF_MOV_ATO_LEGAL_TAB) "
            glbSQL = glbSQL & " SELECT distinct A.IDF_Cargo, "
            glbSQL = glbSQL & "        A.dtHistorico, "
            glbSQL = glbSQL & "        A.qtVagas, "
            glbSQL = glbSQL & "        MAX(A.IDF_MOVATOLEGALTAB) "
            glbSQL = glbSQL & "   FROM (SELECT A.IDF_Cargo, "
            glbSQL = glbSQL & "                A.dtHistorico,  "
            glbSQL = glbSQL & "                (SELECT TOP 1 qtVagas  "
            glbSQL = glbSQL & "                   FROM " & objNomeTMP & " QV  "
            glbSQL = glbSQL & "                  WHERE QV.IDF_Cargo = A.IDF_Cargo  "
            glbSQL = glbSQL & "                    AND QV.dtHistorico > A.dtHistorico  "
            glbSQL = glbSQL & "                  ORDER BY dtHistorico) qtVagas, "
            glbSQL = glbSQL & "                A.IDF_MOVATOLEGALTAB "
            glbSQL = glbSQL & "           FROM " & objNomeTMP & " A  "
            glbSQL = glbSQL & "          WHERE A.Tipo = 2  "
            glbSQL = glbSQL & "            AND (SELECT TOP 1 qtVagas  "
            glbSQL = glbSQL & "                   FROM " & objNomeTMP & " WSQ  "
            glbSQL = glbSQL & "                  WHERE WSQ.IDF_Cargo = a.IDF_Cargo "
            glbSQL = glbSQL & "                    AND WSQ.dtHistorico > A.dtHistorico  "
            glbSQL = glbSQL & "                  ORDER BY WSQ.dtHistorico) > 0) A GROUP BY A.IDF_Cargo, A.dtHistorico, A.qtVagas "


            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                glbSQL = "DROP TABLE " & objNomeTMP
                GoTo ErrorHandler
            End If

            ' Picks the type 1 rows with a positive quantity for cargos that have no type 2 row
            ' and no QUADRO_VAGAS row yet. DTValidade is the legal act's validity start when it is
            ' earlier than CARGO.DtLeiCargo. Otherwise it is DtLeiCargo when that is earlier than
            ' the row's date, and NULL in all other cases. The LEFT JOIN on cargo code alone can
            ' return several rows per scratch row.
            glbSQL = "  Select A.IDF_Cargo,A.dtHistorico,A.qtVagas,A.IDF_MOVATOLEGALTAB,  "
            glbSQL = glbSQL & "    CASE    "
            glbSQL = glbSQL & "       WHEN MALT.DtInicioValidade < CG.DtLeiCargo THEN MALT.DtInicioValidade "
            glbSQL = glbSQL & "       WHEN CG.DtLeiCargo < dthistorico   THEN CG.DtLeiCargo    "
            glbSQL = glbSQL & "    END as DTValidade "
            glbSQL = glbSQL & "    from " & objNomeTMP & " A  "
            glbSQL = glbSQL & " INNER JOIN CARGO CG ON (CG.ID = A.IDF_CARGO) "
            glbSQL = glbSQL & " LEFT JOIN MOVIMENTOATOLEGALTABELA MALT ON (MALT.cdChave = CG.cdCargo AND MALT.cdTabela = 1)  "
            glbSQL = glbSQL & "   Where A.qtVagas > 0 AND A.TIPO = 1  "
            glbSQL = glbSQL & "     AND NOT EXISTS (SELECT qtVagas  "
            glbSQL = glbSQL & "                             FROM " & objNomeTMP & " WSQ  "
            glbSQL = glbSQL & "                            WHERE WSQ.TIPO = 2  AND WSQ.IDF_Cargo = a.IDF_Cargo)   "
            glbSQL = glbSQL & "    AND NOT EXISTS (SELECT * FROM QUADRO_VAGAS QG WHERE QG.IDF_CARGO = A.IDF_CARGO) "


            If Not modSUSQL.supCreateRecordset(glbSQL, 512, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsAux) Then
                GoTo ErrorHandler
            End If

            ' Start values that no real row matches, so the first row is always written.
            objIDCargo = 0
            objQTVagas = 0

            Do While Not rsAux.EOF

                ' Skips a row when it repeats both the cargo and the quantity of the row just
                ' before it, such as the copies produced by the legal-act join. Only adjacent rows
                ' are compared.
                If rsAux.Fields("IDF_CARGO").Value <> objIDCargo Or rsAux.Fields("QTVAGAS").Value <> objQTVagas Then

                    ' With a validity date, the history date becomes day 1 of that date's month,
                    ' so day 17 of month 8 gives day 1 of month 8 of the same year. Without one,
                    ' it becomes 1 January of the year of the source row's date.
                    If rsAux.Fields("DtValidade").Value > 0 Then
                        objDtHistorico = VB6Methods.CDate6(VB6Methods.Format6("01/" & VB6Methods.Format6(rsAux.Fields("DtValidade").Value, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0))
                    Else
                        objDtHistorico = VB6Methods.CDate6(VB6Methods.Format6("01/01/" & VB6Methods.Format6(rsAux.Fields("dtHistorico").Value, "yyyy", 0, 0), "dd/mm/yyyy", 0, 0))
                    End If

                    'Atualiza Tabela QUADRO_VAGAS
                    If rsAux.Fields("IDF_CARGO").Value = objIDCargo Then

                        ' A further row for the same cargo means its quantity changed. If
                        ' QUADRO_VAGAS already holds that cargo on the computed date, the date
                        ' falls back to 1 January of the source row's year instead of reusing the
                        ' taken date.
                        glbSQL = "SELECT * FROM QUADRO_VAGAS " & _
                                    " WHERE IDF_CARGO = " & rsAux.Fields("IDF_CARGO").Value & _
                                    "  AND DT_HISTORICO  = #" & VB6Methods.Format6(objDtHistorico, "MM/DD/YYYY", 0, 0) & "#" & _
                                    " ORDER BY DT_HISTORICO DESC"

                        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsQuadroVagasPreenchidas) Then
                            GoTo ErrorHandler
                        End If

                        If Not rsQuadroVagasPreenchidas.EOF Then
                            objDtHistorico = VB6Methods.CDate6(VB6Methods.Format6("01/01/" & VB6Methods.Format6(rsAux.Fields("dtHistorico").Value, "yyyy", 0, 0), "dd/mm/yyyy", 0, 0))
                        End If
                    End If

                    ' An ID of 0 selects the INSERT branch. Type 1 rows carry 0 as the legal-act
                    ' ID, so the insert leaves IDF_MOV_ATO_LEGAL_TAB NULL.
                    GravaQuadroVagas(0, rsAux.Fields("IDF_CARGO").Value, objDtHistorico, rsAux.Fields("QTVAGAS").Value, rsAux.Fields("IDF_MOVATOLEGALTAB").Value)

                    ' Remembered so that the next row can be compared with this one by the skip
                    ' test above.
                    objIDCargo = rsAux.Fields("IDF_CARGO").Value
                    objQTVagas = rsAux.Fields("QTVAGAS").Value
                End If

                rsAux.MoveNext()
            Loop

            ' Dropped only after both the type 2 insert and the type 1 loop have read from it.
            glbSQL = "DROP TABLE " & objNomeTMP
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                GoTo ErrorHandler
            End If

        End If

        'Funcao que audita a BASE GP(SEMPARM).QUADRO_VAGAS_LOTACAO() (L:Y:0)
        If Not AuditaBaseDados_AuditaDB("GP", "QUADRO_VAGAS_LOTACAO", "", "", 0) Then

            ' One row per period during which a QUADRO_VAGAS row applies to lotações. DT_INICIO
            ' opens the period and DT_FIM closes it, with NULL meaning still open.
            glbSQL = " CREATE TABLE QUADRO_VAGAS_LOTACAO( "
            glbSQL = glbSQL & "  ID int IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL & "  IDF_QUADRO_VAGAS int NOT NULL, "
            glbSQL = glbSQL & "  DT_INICIO datetime NOT NULL, "
            glbSQL = glbSQL & "  DT_FIM datetime "
            glbSQL = glbSQL & "  CONSTRAINT PK_QUADRO_VAGAS_LOTACAO PRIMARY KEY (ID),"
            glbSQL = glbSQL & "  CONSTRAINT FK_QUADRO_VAGAS_LOTACAO_QUADRO_VAGAS FOREIGN KEY (IDF_QUADRO_VAGAS)"
            glbSQL = glbSQL & "             REFERENCES QUADRO_VAGAS (ID))"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            ' At most one period per vacancy row per start date. A duplicate makes
            ' GravaQuadroVagasLotacao return False, and the loop then skips that group.
            glbSQL = "CREATE UNIQUE INDEX UX_QUADRO_VAGAS_LOTACAO ON QUADRO_VAGAS_LOTACAO (IDF_QUADRO_VAGAS, DT_INICIO)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

        End If

        'Funcao que audita a BASE GP(SEMPARM).QUADRO_VAGAS_LOTACAO_RATEIO() (L:Y:0)
        If Not AuditaBaseDados_AuditaDB("GP", "QUADRO_VAGAS_LOTACAO_RATEIO", "", "", 0) Then

            ' Splits the vacancies of one lotação period across individual lotações. ON DELETE
            ' CASCADE removes the splits when their period row is deleted.
            glbSQL = " CREATE TABLE QUADRO_VAGAS_LOTACAO_RATEIO( "
            glbSQL = glbSQL & "  ID int IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL & "  IDF_QUADRO_VAGAS_LOTACAO int NOT NULL, "
            glbSQL = glbSQL & "  IDF_LOTACAO int NOT NULL, "
            glbSQL = glbSQL & "  QT_VAGAS smallint NULL "
            glbSQL = glbSQL & "  CONSTRAINT PK_QUADRO_VAGAS_LOTACAO_RATEIO PRIMARY KEY (ID),"
            glbSQL = glbSQL & "  CONSTRAINT FK_QUADRO_VAGAS_LOTACAO_RATEIO_QUADRO_VAGAS_LOTACAO FOREIGN KEY (IDF_QUADRO_VAGAS_LOTACAO)"
            glbSQL = glbSQL & "             REFERENCES QUADRO_VAGAS_LOTACAO (ID)"
            glbSQL = glbSQL & "             ON DELETE CASCADE)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            ' Allows a lotação only once in each period.
            glbSQL = "CREATE UNIQUE INDEX UX_QUADRO_VAGAS_LOTACAO_RATEIO ON QUADRO_VAGAS_LOTACAO_RATEIO (IDF_QUADRO_VAGAS_LOTACAO, IDF_LOTACAO)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            ' The first part takes the non-header rows at level 0 with a positive quantity as they
            ' are. The second part sums the positive level rows per cargo, competência and
            ' lotação, but only for cargo and competência pairs that have no positive level-0
            ' non-header row. For example, lotação L with level 1 = 2 and level 2 = 3 and no
            ' level-0 row gives one row with 5.
            glbSQL = ""

            glbSQL = glbSQL & " SELECT B.ID IDF_Cargo, "
            glbSQL = glbSQL & "        HLV.dtCompetencia dtHistorico, "
            glbSQL = glbSQL & "        HLV.cdLotacao, "
            glbSQL = glbSQL & "        HLV.qtVagasOrcadas qtVagas "
            glbSQL = glbSQL & "   FROM QUADROLOTACAOVAGAS HLV "
            glbSQL = glbSQL & "  INNER JOIN CARGO B ON B.cdCargo = HLV.cdCargo "
            glbSQL = glbSQL & "  WHERE HLV.cdLotacao <> 'Header' "
            glbSQL = glbSQL & "    AND HLV.nrNivelCargo = 0 "
            glbSQL = glbSQL & "    AND HLV.qtVagasOrcadas > 0 "
            glbSQL = glbSQL & "  UNION "
            glbSQL = glbSQL & " SELECT B.ID IDF_Cargo, "
            glbSQL = glbSQL & "        HLV.dtCompetencia dtHistorico, "
            glbSQL = glbSQL & "        HLV.cdLotacao, "
            glbSQL = glbSQL & "        SUM(HLV.qtVagasOrcadas) qtVagas "
            glbSQL = glbSQL & "   FROM QUADROLOTACAOVAGAS HLV "
            glbSQL = glbSQL & "  INNER JOIN CARGO B ON B.cdCargo = HLV.cdCargo "
            glbSQL = glbSQL & "  WHERE HLV.cdLotacao <> 'Header' "
            glbSQL = glbSQL & "    AND HLV.nrNivelCargo > 0 "
            glbSQL = glbSQL & "    AND (SELECT COUNT(*) "
            glbSQL = glbSQL & "           FROM QUADROLOTACAOVAGAS A "
            glbSQL = glbSQL & "          WHERE A.cdCargo = HLV.cdCargo "
            glbSQL = glbSQL & "            AND A.dtCompetencia = HLV.dtCompetencia "
            glbSQL = glbSQL & "            AND A.cdLotacao <> 'Header'"
            glbSQL = glbSQL & "            AND A.nrNivelCargo = 0 "
            glbSQL = glbSQL & "            AND A.qtVagasOrcadas > 0) = 0 "
            glbSQL = glbSQL & "  GROUP BY B.ID, HLV.dtCompetencia, HLV.cdLotacao "
            glbSQL = glbSQL & " HAVING SUM(HLV.qtVagasOrcadas) > 0 "

            ' The query has no ORDER BY. The loop treats a run of adjacent rows with the same
            ' cargo and date as one group.
            If Not modSUSQL.supCreateRecordset(glbSQL, 512, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsQuadroVagasPreenchidas) Then
                GoTo ErrorHandler
            End If


            ' #12/30/1899# serves as the "no date" value. It differs from every real competência,
            ' and the Grava helpers write it as a NULL DT_FIM.
            objIDCargo = 0
            objDtInicio = #12/30/1899#
            objIDQuadroVagas = 0
            objQuadroVagasLotacao = 0

            Do While Not rsQuadroVagasPreenchidas.EOF

                ' At the start of each cargo and date group, the vacancy row that applies is the
                ' latest QUADRO_VAGAS row dated on or before the competência. With rows at d1 and
                ' d3 and a competência d2 between them, the d1 row is used. When none exists, the
                ' whole group is skipped.
                If rsQuadroVagasPreenchidas.Fields("IDF_CARGO").Value <> objIDCargo Or rsQuadroVagasPreenchidas.Fields("dtHistorico").Value <> objDtInicio Then
                    glbSQL = "SELECT TOP 1 ID " & _
                             "  FROM QUADRO_VAGAS " & _
                             " WHERE IDF_CARGO = " & rsQuadroVagasPreenchidas.Fields("IDF_CARGO").Value & _
                             "   AND DT_HISTORICO <= #" & VB6Methods.Format6(rsQuadroVagasPreenchidas.Fields("dtHistorico").Value, "MM/DD/YYYY", 0, 0) & "#" & _
                             " ORDER BY DT_HISTORICO DESC"

                    If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsAux) Then
                        GoTo ErrorHandler
                    End If

                    'Verifica se existe quadro de vagas para o cargo
                    objIDQuadroVagas = 0
                    If Not rsAux.EOF Then
                        objIDQuadroVagas = rsAux.Fields("id").Value
                    End If

                    'Quando Entrou aqui é porque linha alterada é diferente da anterior. 
                    'Verifica se existe registro indicando que o cargo esta em dois locais ao mesmo tempo, evitar havia duplicidade.
                    'Desta forma nao vai ser necessario inserir a segunda linha.
                    objQuadroVagasLotacao = 0
                    If objIDQuadroVagas > 0 Then
                        ' Opens a period starting at the competência with no end date. Its ID is
                        ' then read back by vacancy row and start date, because the insert does
                        ' not return the identity value. If the insert fails, the ID stays 0 and
                        ' the group's rows are not split.
                        If GravaQuadroVagasLotacao(0, objIDQuadroVagas, rsQuadroVagasPreenchidas.Fields("dtHistorico").Value, #12/30/1899#) Then
                            'Rcupera o idf do registro.
                            glbSQL = "SELECT ID  " & _
                                     " FROM QUADRO_VAGAS_LOTACAO" & _
                                     " WHERE IDF_QUADRO_VAGAS = " & CStr(objIDQuadroVagas) & _
                                     "   AND DT_INICIO = #" & VB6Methods.Format6(rsQuadroVagasPreenchidas.Fields("dtHistorico").Value, "MM/DD/YYYY", 0, 0) & "#"

                            If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsAux) Then
                                GoTo ErrorHandler
                            End If

                            If Not rsAux.EOF Then
                                objQuadroVagasLotacao = rsAux.Fields("id").Value
                            End If

                        End If

                    End If

                    ' Updated even when no period was created, so the remaining rows of an
                    ' unmatched group are still recognised as the same group and skipped.
                    objIDCargo = rsQuadroVagasPreenchidas.Fields("IDF_CARGO").Value
                    objDtInicio = rsQuadroVagasPreenchidas.Fields("dtHistorico").Value

                End If

                'Insere quadro lotação com as quantidade de vagas por lotação.
                If objQuadroVagasLotacao > 0 Then
                    ' Turns the lotação code into LOTACAO.ID. A code with no match returns 0, and
                    ' that row is left out.
                    objIDLotacao = RetornaIDLotacao(rsQuadroVagasPreenchidas.Fields("cdLotacao").Value)
                    If objIDLotacao > 0 Then
                        ' Each row of the current group adds one split under the period opened for
                        ' the group. Failure logs and returns False.
                        If Not GravaQuadroVagasLotacaoRateio(0, objQuadroVagasLotacao, objIDLotacao, rsQuadroVagasPreenchidas.Fields("QTVAGAS").Value) Then
                            subTrataErro()
                            Exit Function
                        End If
                    End If
                End If

                rsQuadroVagasPreenchidas.MoveNext()

            Loop

            '14/02/2022 Não havia uma rotina para atualizar a data fim de quando o cargo sai da lotação, precisa completar os espaços em branco.
            glbSQL = "SELECT B.ID ID_QUADRO_VAGAS, " &
                            "       B.IDF_CARGO, " &
                            "       B.DT_HISTORICO, " &
                            "       A.ID ID_QUADRO_VAGAS_LOTACAO, " &
                            "       A.DT_INICIO " &
                            "  FROM QUADRO_VAGAS_LOTACAO A" &
                            " INNER JOIN QUADRO_VAGAS B ON B.ID = A.IDF_QUADRO_VAGAS " &
                            " ORDER BY B.IDF_CARGO, B.DT_HISTORICO, A.DT_INICIO"

            ' Lists every lotação period ordered by cargo, vacancy date and start date, so that
            ' each period is followed by the one that replaces it.
            If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsQuadroVagasPreenchidas) Then
                GoTo ErrorHandler
            End If

            objIDCargo = 0
            objIDQuadroVagas = 0
            objQuadroVagasLotacao = 0

            ' Each pass reads the current row, moves to the next one and closes the current period
            ' against it. The last period of each cargo, including the last row overall, keeps a
            ' NULL DT_FIM.
            Do While Not rsQuadroVagasPreenchidas.EOF
                objIDCargo = rsQuadroVagasPreenchidas.Fields("IDF_CARGO").Value
                objIDQuadroVagas = rsQuadroVagasPreenchidas.Fields("ID_Quadro_Vagas").Value
                objQuadroVagasLotacao = rsQuadroVagasPreenchidas.Fields("ID_Quadro_Vagas_Lotacao").Value
                rsQuadroVagasPreenchidas.MoveNext()
                If rsQuadroVagasPreenchidas.EOF Then
                    Exit Do
                End If
                ' If the next period belongs to the same vacancy row, the end date is one calendar
                ' month before its DT_INICIO. If it belongs to a later vacancy row, the end date
                ' is one month before that row's DT_HISTORICO. For example, a next start on day 1
                ' of month 7 gives an end on day 1 of month 6.
                If rsQuadroVagasPreenchidas.Fields("IDF_CARGO").Value = objIDCargo Then
                    '07/02/2022 Quando o cargo está em duas lotações, a quantidade de linhas fica duplicado e quando cargo  é afastado de uma das lotações
                    'era preciso atualizar a data fim. para as duas linhas, ocorria erro quando buscava a segunda linha.
                    'Utilizada ológica de ID desconsiderando a quantidade de lotações que tem uma mseam vaga.
                    If rsQuadroVagasPreenchidas.Fields("ID_Quadro_Vagas").Value = objIDQuadroVagas Then
                        objDataTMP = VB6VariantMethods.DateAdd6("m", -1, VB6Methods.Format6(rsQuadroVagasPreenchidas.Fields("DT_INICIO").Value, "DD/MM/YYYY", 0, 0))
                    Else
                        objDataTMP = VB6VariantMethods.DateAdd6("m", -1, VB6Methods.Format6(rsQuadroVagasPreenchidas.Fields("DT_HISTORICO").Value, "DD/MM/YYYY", 0, 0))
                    End If
                    If Not AtualizaDataFimQuadroVagasLotacao(objQuadroVagasLotacao, objDataTMP) Then
                        subTrataErro()
                        Exit Function
                    End If
                End If
            Loop

        End If


        'Data: 01/09/2021
        'Incluir Novas tabelas para Incluir Níveis do Cargo na Lotação, substituindo o atributo nrNivelFuncao que será retirado da 
        'Tabela QUADROLOTACAOVAGAS
        If Not AuditaBaseDados_AuditaDB("GP", "QUADRO_VAGAS_NIVEL", "", "", 0) Then

            ' Same shape as QUADRO_VAGAS_LOTACAO: a period per vacancy row, with the quantities
            ' split by cargo level instead of by lotação.
            glbSQL = " CREATE TABLE QUADRO_VAGAS_NIVEL( "
            glbSQL = glbSQL & "  ID int IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL & "  IDF_QUADRO_VAGAS int NOT NULL, "
            glbSQL = glbSQL & "  DT_INICIO datetime NOT NULL, "
            glbSQL = glbSQL & "  DT_FIM datetime "
            glbSQL = glbSQL & "  CONSTRAINT PK_QUADRO_VAGAS_NIVEL PRIMARY KEY (ID),"
            glbSQL = glbSQL & "  CONSTRAINT FK_QUADRO_VAGAS_NIVEL_QUADRO_VAGAS FOREIGN KEY (IDF_QUADRO_VAGAS)"
            glbSQL = glbSQL & "             REFERENCES QUADRO_VAGAS (ID))"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_QUADRO_VAGAS_NIVEL ON QUADRO_VAGAS_NIVEL (IDF_QUADRO_VAGAS, DT_INICIO)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If
        End If

        'Funcao que audita a BASE GP(SEMPARM).QUADRO_VAGAS_NIVEL_RATEIO() (L:Y:0)
        If Not AuditaBaseDados_AuditaDB("GP", "QUADRO_VAGAS_NIVEL_RATEIO", "", "", 0) Then

            ' The unique index on (period, level) means that a period and level pair identifies a
            ' single row. GravaQuadroVagasNivelRateio relies on this in its -1 mode.
            glbSQL = " CREATE TABLE QUADRO_VAGAS_NIVEL_RATEIO( "
            glbSQL = glbSQL & "  ID int IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL & "  IDF_QUADRO_VAGAS_NIVEL int NOT NULL, "
            glbSQL = glbSQL & "  NR_NIVEL smallint NOT NULL, "
            glbSQL = glbSQL & "  QT_VAGAS smallint NULL "
            glbSQL = glbSQL & "  CONSTRAINT PK_QUADRO_VAGAS_NIVEL_RATEIO PRIMARY KEY (ID),"
            glbSQL = glbSQL & "  CONSTRAINT FK_QUADRO_VAGAS_NIVEL_RATEIO_QUADRO_VAGAS_NIVEL FOREIGN KEY (IDF_QUADRO_VAGAS_NIVEL)"
            glbSQL = glbSQL & "             REFERENCES QUADRO_VAGAS_NIVEL (ID)"
            glbSQL = glbSQL & "             ON DELETE CASCADE)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_QUADRO_VAGAS_NIVEL_RATEIO ON QUADRO_VAGAS_NIVEL_RATEIO (IDF_QUADRO_VAGAS_NIVEL, NR_NIVEL)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = ""

            ' The DATEADD/DATEDIFF expression moves each competência to 1 January of its year. The
            ' month count from the base date, minus the month number, plus one, gives January of
            ' the same year. Header rows with a positive level quantity come first. Non-header
            ' level rows are summed per cargo, year and level only when the cargo has no positive
            ' header level row for that exact competência.
            glbSQL = glbSQL & " SELECT B.ID IDF_Cargo, "
            glbSQL = glbSQL & "        DATEADD(mm, DATEDIFF(mm, 0, HLV.dtCompetencia) - MONTH(HLV.dtCompetencia) + 1, 0) dtHistorico, "
            glbSQL = glbSQL & "        HLV.nrNivelCargo, "
            glbSQL = glbSQL & "        HLV.qtVagasOrcadas qtVagas "
            glbSQL = glbSQL & "   FROM QUADROLOTACAOVAGAS HLV "
            glbSQL = glbSQL & "  INNER JOIN CARGO B ON B.cdCargo = HLV.cdCargo "
            glbSQL = glbSQL & "  WHERE HLV.cdLotacao = 'Header' "
            glbSQL = glbSQL & "    AND HLV.nrNivelCargo > 0 "
            glbSQL = glbSQL & "    AND HLV.qtVagasOrcadas > 0 "
            glbSQL = glbSQL & "  UNION "
            glbSQL = glbSQL & " SELECT B.ID IDF_Cargo, "
            glbSQL = glbSQL & "        DATEADD(mm, DATEDIFF(mm, 0, HLV.dtCompetencia) - MONTH(HLV.dtCompetencia) + 1, 0) dtHistorico, "
            glbSQL = glbSQL & "        HLV.nrNivelCargo, "
            glbSQL = glbSQL & "        SUM(HLV.qtVagasOrcadas) qtVagas "
            glbSQL = glbSQL & "   FROM QUADROLOTACAOVAGAS HLV "
            glbSQL = glbSQL & "  INNER JOIN CARGO B ON B.cdCargo = HLV.cdCargo "
            glbSQL = glbSQL & "  WHERE HLV.cdLotacao <> 'Header' "
            glbSQL = glbSQL & "    AND HLV.nrNivelCargo > 0 "
            glbSQL = glbSQL & "    AND (SELECT COUNT(*) "
            glbSQL = glbSQL & "           FROM QUADROLOTACAOVAGAS A "
            glbSQL = glbSQL & "          WHERE A.cdCargo = HLV.cdCargo "
            glbSQL = glbSQL & "            AND A.dtCompetencia = HLV.dtCompetencia "
            glbSQL = glbSQL & "            AND A.cdLotacao = 'Header'"
            glbSQL = glbSQL & "            AND A.nrNivelCargo > 0 "
            glbSQL = glbSQL & "            AND A.qtVagasOrcadas > 0) = 0 "
            glbSQL = glbSQL & "  GROUP BY B.ID, DATEADD(mm, DATEDIFF(mm, 0, HLV.dtCompetencia) - MONTH(HLV.dtCompetencia) + 1, 0), HLV.nrNivelCargo "
            glbSQL = glbSQL & " HAVING SUM(HLV.qtVagasOrcadas) > 0 "

            ' As with the lotação list, groups are formed from adjacent rows only, since the query
            ' has no ORDER BY.
            If Not modSUSQL.supCreateRecordset(glbSQL, 512, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsQuadroVagasPreenchidas) Then
                GoTo ErrorHandler
            End If

            objIDCargo = 0
            objDtInicio = #12/30/1899#
            objIDQuadroVagas = 0
            objQuadroVagasNivel = 0

            Do While Not rsQuadroVagasPreenchidas.EOF

                ' A new cargo and year group opens a nível period on the latest vacancy row dated
                ' on or before it and writes the group's first level as a new split.
                If rsQuadroVagasPreenchidas.Fields("IDF_CARGO").Value <> objIDCargo Or rsQuadroVagasPreenchidas.Fields("dtHistorico").Value <> objDtInicio Then
                    glbSQL = "SELECT TOP 1 ID " & _
                             "  FROM QUADRO_VAGAS " & _
                             " WHERE IDF_CARGO = " & rsQuadroVagasPreenchidas.Fields("IDF_CARGO").Value & _
                             "   AND DT_HISTORICO <= #" & VB6Methods.Format6(rsQuadroVagasPreenchidas.Fields("dtHistorico").Value, "MM/DD/YYYY", 0, 0) & "#" & _
                             " ORDER BY DT_HISTORICO DESC"

                    If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsAux) Then
                        GoTo ErrorHandler
                    End If

                    'Verifica se existe quadro de vagas para o cargo
                    objIDQuadroVagas = 0
                    If Not rsAux.EOF Then
                        objIDQuadroVagas = rsAux.Fields("id").Value
                    End If

                    objQuadroVagasNivel = 0
                    If objIDQuadroVagas > 0 Then
                        ' The period's ID is read back by vacancy row and start date. The same
                        ' start date cannot be inserted twice for one vacancy row.
                        If GravaQuadroVagasNivel(0, objIDQuadroVagas, rsQuadroVagasPreenchidas.Fields("dtHistorico").Value, #12/30/1899#) Then
                            'Rcupera o idf do registro.
                            glbSQL = "SELECT ID  " & _
                                     " FROM QUADRO_VAGAS_NIVEL" & _
                                     " WHERE IDF_QUADRO_VAGAS = " & CStr(objIDQuadroVagas) & _
                                     "   AND DT_INICIO = #" & VB6Methods.Format6(rsQuadroVagasPreenchidas.Fields("dtHistorico").Value, "MM/DD/YYYY", 0, 0) & "#"

                            If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsAux) Then
                                GoTo ErrorHandler
                            End If

                            If Not rsAux.EOF Then
                                objQuadroVagasNivel = rsAux.Fields("id").Value
                            End If

                        End If

                    End If

                    objIDCargo = rsQuadroVagasPreenchidas.Fields("IDF_CARGO").Value
                    objDtInicio = rsQuadroVagasPreenchidas.Fields("dtHistorico").Value

                    ' The first row of a group inserts its split, with ID 0 selecting the INSERT
                    ' branch.
                    If objQuadroVagasNivel > 0 Then
                        If Not GravaQuadroVagasNivelRateio(0, objQuadroVagasNivel, rsQuadroVagasPreenchidas.Fields("nrNivelCargo").Value, rsQuadroVagasPreenchidas.Fields("QTVAGAS").Value) Then
                            subTrataErro()
                            Exit Function
                        End If
                    End If

                Else

                    ' Later rows of the same group pass -1, which overwrites QT_VAGAS on the split
                    ' matching this period and level. For example, two header rows for level 2 in
                    ' one year with 4 and then 6 leave 6.
                    If objQuadroVagasNivel > 0 Then
                        If Not GravaQuadroVagasNivelRateio(-1, objQuadroVagasNivel, rsQuadroVagasPreenchidas.Fields("nrNivelCargo").Value, rsQuadroVagasPreenchidas.Fields("QTVAGAS").Value) Then
                            subTrataErro()
                            Exit Function
                        End If
                    End If

                End If

                rsQuadroVagasPreenchidas.MoveNext()

            Loop

            ' Closes nível periods with the same one-month-earlier rule used for the lotação
            ' periods.
            glbSQL = "SELECT B.ID ID_QUADRO_VAGAS, " &
                            "       B.IDF_CARGO, " &
                            "       B.DT_HISTORICO, " &
                            "       A.ID ID_QUADRO_VAGAS_NIVEL, " &
                            "       A.DT_INICIO " &
                            "  FROM QUADRO_VAGAS_NIVEL A" &
                            " INNER JOIN QUADRO_VAGAS B ON B.ID = A.IDF_QUADRO_VAGAS " &
                            " ORDER BY B.IDF_CARGO, B.DT_HISTORICO, A.DT_INICIO"

            If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsQuadroVagasPreenchidas) Then
                GoTo ErrorHandler
            End If

            objIDCargo = 0
            objIDQuadroVagas = 0
            objQuadroVagasNivel = 0

            Do While Not rsQuadroVagasPreenchidas.EOF
                objIDCargo = rsQuadroVagasPreenchidas.Fields("IDF_CARGO").Value
                objIDQuadroVagas = rsQuadroVagasPreenchidas.Fields("ID_Quadro_Vagas").Value
                objQuadroVagasNivel = rsQuadroVagasPreenchidas.Fields("ID_Quadro_Vagas_Nivel").Value
                rsQuadroVagasPreenchidas.MoveNext()
                If rsQuadroVagasPreenchidas.EOF Then
                    Exit Do
                End If
                If rsQuadroVagasPreenchidas.Fields("IDF_CARGO").Value = objIDCargo Then
                    '07/02/2022 Quando o cargo está em duas lotações, a quantidade de linhas fica duplicado e quando cargo  é afastado de uma das lotações
                    'era preciso atualizar a data fim. para as duas linhas, ocorria erro quando buscava a segunda linha.
                    'Utilizada ológica de ID desconsiderando a quantidade de lotações que tem uma mseam vaga.
                    If rsQuadroVagasPreenchidas.Fields("ID_Quadro_Vagas").Value = objIDQuadroVagas Then
                        objDataTMP = VB6VariantMethods.DateAdd6("m", -1, VB6Methods.Format6(rsQuadroVagasPreenchidas.Fields("DT_INICIO").Value, "DD/MM/YYYY", 0, 0))
                    Else
                        objDataTMP = VB6VariantMethods.DateAdd6("m", -1, VB6Methods.Format6(rsQuadroVagasPreenchidas.Fields("DT_HISTORICO").Value, "DD/MM/YYYY", 0, 0))
                    End If
                    If Not AtualizaDataFimQuadroVagasNivel(objQuadroVagasNivel, objDataTMP) Then
                        subTrataErro()
                        Exit Function
                    End If
                End If
            Loop

        End If

        'Renomear tabelas antigas
        If AuditaBaseDados_AuditaDB("GP", "HistoricoQuadroVagas", "", "", 0) Then
            'Rotina que tem a funcao de alterar os nomes das tabelas
            glbSQL = "exec sp_rename 'HistoricoQuadroVagas', 'HistoricoQuadroVagas_OLD'"

            ' Renames each old table only when it still exists, after every read from it above has
            ' finished. A repeated run therefore finds nothing to rename.
            If Not modSUSQL.supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If
        End If

        If AuditaBaseDados_AuditaDB("GP", "HISTORICOQUADROVAGASVACANCIA", "", "", 0) Then
            glbSQL = "exec sp_rename 'HISTORICOQUADROVAGASVACANCIA', 'HISTORICOQUADROVAGASVACANCIA_OLD'"

            If Not modSUSQL.supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If
        End If


        ' QUADROLOTACAOVAGAS is renamed last among the tables, because the QUADRO_VAGAS, lotação
        ' and nível loads all read from it.
        If AuditaBaseDados_AuditaDB("GP", "QUADROLOTACAOVAGAS", "", "", 0) Then
            glbSQL = "exec sp_rename 'QUADROLOTACAOVAGAS', 'QUADROLOTACAOVAGAS_OLD'"

            If Not modSUSQL.supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If
        End If

        If AuditaBaseDados_AuditaDB("GP", "CARGO", "QTVAGAS", "", 0) Then
            ' Renames the CARGO column rather than dropping it, so its values are kept under the
            ' new name.
            glbSQL = "sp_rename 'Cargo.QTVAGAS', 'QTVAGAS_Old', 'COLUMN'"

            If Not modSUSQL.supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If
        End If

        If AuditaBaseDados_AuditaDB("GP", "CARGO", "inQuadroVagas", "", 0) Then
            glbSQL = "sp_rename 'Cargo.inQuadroVagas', 'inQuadroVagas_Old', 'COLUMN'"
            If Not modSUSQL.supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If
        End If


        ' Reached only after every step, including the renames, has succeeded.
        subAtualizaQuadroVagas = True

' Both the GoTo jumps and the normal flow end here. On a jump the result is still False and
' nothing is logged.
ErrorHandler:

    End Function

    ''' <summary>
    ''' A positive parID rewrites all three columns of that row. Any other value inserts a new row.
    ''' A parDT_FIM no later than #12/30/1899# is written as NULL, and dates are sent as mm/dd/yyyy
    ''' between # marks.
    ''' </summary>
    Public Function GravaQuadroVagasLotacao(parID As Integer, _
                                       parIDF_QUADROVAGAS As Integer, _
                                       parDT_INICIO As Date, _
                                       parDT_FIM As Date) As Boolean

        Dim objSQL As String

        objSQL = ""

        If parID > 0 Then
            objSQL = "UPDATE QUADRO_VAGAS_LOTACAO SET "
            objSQL = objSQL & "IDF_QUADRO_VAGAS = " & CStr(parIDF_QUADROVAGAS) & ", "
            objSQL = objSQL & "DT_INICIO = #" & VB6Methods.Format6(parDT_INICIO, "mm/dd/yyyy", 0, 0) & "#, "
            If parDT_FIM > #12/30/1899# Then
                objSQL = objSQL & "DT_FIM = #" & VB6Methods.Format6(parDT_FIM, "mm/dd/yyyy", 0, 0) & "# "
            Else
                objSQL = objSQL & "DT_FIM = null"
            End If
            objSQL = objSQL & " WHERE ID = " & CStr(parID)
        Else
            objSQL = "INSERT INTO QUADRO_VAGAS_LOTACAO "
            objSQL = objSQL & " (IDF_QUADRO_VAGAS, DT_INICIO, DT_FIM) VALUES ("
            objSQL = objSQL & CStr(parIDF_QUADROVAGAS) & ", #" & VB6Methods.Format6(parDT_INICIO, "mm/dd/yyyy", 0, 0) & "#,"
            If parDT_FIM > #12/30/1899# Then
                objSQL = objSQL & " #" & VB6Methods.Format6(parDT_FIM, "mm/dd/yyyy", 0, 0) & "#)"
            Else
                objSQL = objSQL & " null)"
            End If
        End If

        GravaQuadroVagasLotacao = supExecutaSQL(objSQL, 0, glbDatabaseEmpresaODBC)

    End Function

    ''' <summary>
    ''' The UPDATE sets IDF_MOV_ATO_LEGAL_TAB only when it is positive, leaving the stored value
    ''' untouched otherwise. The INSERT omits the column only when it is exactly 0, so the column
    ''' keeps its default.
    ''' </summary>
    Public Function GravaQuadroVagas(parID As Integer, _
                                     parIDF_CARGO As Integer, _
                                     parDT_HISTORICO As Date, _
                                     parQT_VAGAS As Short, _
                                     parIDF_MOV_ATO_LEGAL_TAB As Integer) As Boolean

        Dim objSQL As String

        objSQL = ""

        If parID > 0 Then
            objSQL = "UPDATE QUADRO_VAGAS SET "
            objSQL = objSQL & "IDF_CARGO = " & CStr(parIDF_CARGO) & ", "
            objSQL = objSQL & "DT_HISTORICO = #" & VB6Methods.Format6(parDT_HISTORICO, "mm/dd/yyyy", 0, 0) & "#, "
            objSQL = objSQL & "QT_VAGAS = " & CStr(parQT_VAGAS)
            If parIDF_MOV_ATO_LEGAL_TAB > 0 Then
                objSQL = objSQL & ", IDF_MOV_ATO_LEGAL_TAB = " & CStr(parIDF_MOV_ATO_LEGAL_TAB)
            End If

            objSQL = objSQL & " WHERE ID = " & CStr(parID)
        Else
            objSQL = "INSERT INTO QUADRO_VAGAS "
            objSQL = objSQL & " (IDF_CARGO, DT_HISTORICO, QT_VAGAS"
            If parIDF_MOV_ATO_LEGAL_TAB = 0 Then
                objSQL = objSQL & ") VALUES ("
                objSQL = objSQL & CStr(parIDF_CARGO) & ", #" & VB6Methods.Format6(parDT_HISTORICO, "mm/dd/yyyy", 0, 0) & "#, " & CStr(parQT_VAGAS) & ")"
            Else
                objSQL = objSQL & ", IDF_MOV_ATO_LEGAL_TAB) VALUES ("
                objSQL = objSQL & CStr(parIDF_CARGO) & ", #" & VB6Methods.Format6(parDT_HISTORICO, "mm/dd/yyyy", 0, 0) & "#, " & CStr(parQT_VAGAS) & ", " & CStr(parIDF_MOV_ATO_LEGAL_TAB) & ")"
            End If
        End If

        GravaQuadroVagas = supExecutaSQL(objSQL, 0, glbDatabaseEmpresaODBC)

    End Function

    ''' <summary>
    ''' Returns the ID of the first LOTACAO row with the given code whose organogram appears in
    ''' EMPRESA. It returns 0 when nothing matches or the query fails. Single quotes in the code are
    ''' doubled before being placed in the SQL text.
    ''' </summary>
    Private Function RetornaIDLotacao(parcdLotacao As String) As Integer

        Dim objSQL As String
        Dim rs As DAORecordset

        RetornaIDLotacao = 0

        objSQL = " SELECT ID "

        objSQL = objSQL & "  FROM LOTACAO A "
        objSQL = objSQL & " INNER JOIN EMPRESA B ON B.cdOrganograma = A.cdOrganograma "
        objSQL = objSQL & " WHERE A.cdLotacao = '" & Replace(parcdLotacao, "'", "''") & "'"

        ' Not True is False, which compares equal to 0, so the block runs only when the recordset
        ' was created.
        If (Not modSUSQL.supCreateRecordset(objSQL, 512, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rs)) = 0 Then
            If Not rs.EOF Then
                RetornaIDLotacao = rs.Fields("id").Value
            End If
            rs.Close()
        End If

    End Function

    ''' <summary>
    ''' A positive parID rewrites the split with that ID. Any other value inserts a new split for
    ''' the given period and lotação, and the unique index rejects a second split for the same pair.
    ''' </summary>
    Public Function GravaQuadroVagasLotacaoRateio(parID As Integer, _
                                                  parIDF_QuadroVagasLotacao As Integer, _
                                                  parIDF_Lotacao As Integer, _
                                                  parQtVagas As Short) As Boolean

        Dim objSQL As String

        objSQL = ""

        If parID > 0 Then
            objSQL = "UPDATE QUADRO_VAGAS_LOTACAO_RATEIO SET "
            objSQL = objSQL & "IDF_QUADRO_VAGAS_LOTACAO = " & CStr(parIDF_QuadroVagasLotacao) & ", "
            objSQL = objSQL & "IDF_LOTACAO = " & CStr(parIDF_Lotacao) & ", "
            objSQL = objSQL & "QT_VAGAS = " & CStr(parQtVagas)
            objSQL = objSQL & " WHERE ID = " & CStr(parID)
        Else
            objSQL = "INSERT INTO QUADRO_VAGAS_LOTACAO_RATEIO "
            objSQL = objSQL & " (IDF_QUADRO_VAGAS_LOTACAO, IDF_LOTACAO, QT_VAGAS) VALUES ("
            objSQL = objSQL & CStr(parIDF_QuadroVagasLotacao) & ", " & CStr(parIDF_Lotacao) & ", " & CStr(parQtVagas) & ")"
        End If

        GravaQuadroVagasLotacaoRateio = supExecutaSQL(objSQL, 0, glbDatabaseEmpresaODBC)

    End Function

    ''' <summary>
    ''' Changes only DT_FIM of the lotação period with the given ID. A date no later than
    ''' #12/30/1899# reopens the period by writing NULL.
    ''' </summary>
    Public Function AtualizaDataFimQuadroVagasLotacao(parID As Integer, _
                                                      parDT_FIM As Date) As Boolean

        Dim objSQL As String

        objSQL = ""

        If parID > 0 Then

            objSQL = "UPDATE QUADRO_VAGAS_LOTACAO SET "

            If parDT_FIM > #12/30/1899# Then
                objSQL = objSQL & "DT_FIM = #" & VB6Methods.Format6(parDT_FIM, "mm/dd/yyyy", 0, 0) & "# "
            Else
                objSQL = objSQL & "DT_FIM = null"
            End If

            objSQL = objSQL & " WHERE ID = " & CStr(parID)

        End If

        AtualizaDataFimQuadroVagasLotacao = supExecutaSQL(objSQL, 0, glbDatabaseEmpresaODBC)

    End Function

    'Data: 01/09/2021
    'Incluir Novas tabelas para Incluir Níveis do Cargo na Lotação, substituindo o atributo nrNivelFuncao que será retirado da 
    'Tabela QUADROLOTACAOVAGAS
    Public Function GravaQuadroVagasNivel(parID As Integer, _
                                          parIDF_QUADROVAGAS As Integer, _
                                          parDT_INICIO As Date, _
                                          parDT_FIM As Date) As Boolean

        Dim objSQL As String

        objSQL = ""

        If parID > 0 Then
            objSQL = "UPDATE QUADRO_VAGAS_NIVEL SET "
            objSQL = objSQL & "IDF_QUADRO_VAGAS = " & CStr(parIDF_QUADROVAGAS) & ", "
            objSQL = objSQL & "DT_INICIO = #" & VB6Methods.Format6(parDT_INICIO, "mm/dd/yyyy", 0, 0) & "#, "
            If parDT_FIM > #12/30/1899# Then
                objSQL = objSQL & "DT_FIM = #" & VB6Methods.Format6(parDT_FIM, "mm/dd/yyyy", 0, 0) & "# "
            Else
                objSQL = objSQL & "DT_FIM = null"
            End If
            objSQL = objSQL & " WHERE ID = " & CStr(parID)
        Else
            objSQL = "INSERT INTO QUADRO_VAGAS_NIVEL "
            objSQL = objSQL & " (IDF_QUADRO_VAGAS, DT_INICIO, DT_FIM) VALUES ("
            objSQL = objSQL & CStr(parIDF_QUADROVAGAS) & ", #" & VB6Methods.Format6(parDT_INICIO, "mm/dd/yyyy", 0, 0) & "#,"
            If parDT_FIM > #12/30/1899# Then
                objSQL = objSQL & " #" & VB6Methods.Format6(parDT_FIM, "mm/dd/yyyy", 0, 0) & "#)"
            Else
                objSQL = objSQL & " null)"
            End If
        End If

        GravaQuadroVagasNivel = supExecutaSQL(objSQL, 0, glbDatabaseEmpresaODBC)

    End Function

    ''' <summary>
    ''' parID selects the mode. -1 updates only QT_VAGAS on the row matching the period and level,
    ''' which is unique by index. A positive value rewrites the row with that ID. 0 or any other
    ''' negative value inserts.
    ''' </summary>
    Public Function GravaQuadroVagasNivelRateio(parID As Integer, _
                                                parIDF_QuadroVagasNivel As Integer, _
                                                parNrNivel As Short, _
                                                parQtVagas As Short) As Boolean

        Dim objSQL As String

        objSQL = ""

        If parID = -1 Then
            'SE FOR -1 O UPDATE ACONTECERA SEM IDENTIFICADOR.
            objSQL = "UPDATE QUADRO_VAGAS_NIVEL_RATEIO SET QT_VAGAS = " & CStr(parQtVagas)
            objSQL = objSQL & " WHERE IDF_QUADRO_VAGAS_NIVEL = " & CStr(parIDF_QuadroVagasNivel)
            objSQL = objSQL & "   AND NR_NIVEL = " & CStr(parNrNivel)
        ElseIf parID > 0 Then
            objSQL = "UPDATE QUADRO_VAGAS_NIVEL_RATEIO SET "
            objSQL = objSQL & "IDF_QUADRO_VAGAS_NIVEL = " & CStr(parIDF_QuadroVagasNivel) & ", "
            objSQL = objSQL & "NR_NIVEL = " & CStr(parNrNivel) & ", "
            objSQL = objSQL & "QT_VAGAS = " & CStr(parQtVagas)
            objSQL = objSQL & " WHERE ID = " & CStr(parID)
        Else
            objSQL = "INSERT INTO QUADRO_VAGAS_NIVEL_RATEIO "
            objSQL = objSQL & " (IDF_QUADRO_VAGAS_NIVEL, NR_NIVEL, QT_VAGAS) VALUES ("
            objSQL = objSQL & CStr(parIDF_QuadroVagasNivel) & ", " & CStr(parNrNivel) & ", " & CStr(parQtVagas) & ")"
        End If

        GravaQuadroVagasNivelRateio = supExecutaSQL(objSQL, 0, glbDatabaseEmpresaODBC)

    End Function

    ''' <summary>
    ''' Changes only DT_FIM of the nível period with the given ID, writing NULL for dates no later
    ''' than #12/30/1899#.
    ''' </summary>
    Public Function AtualizaDataFimQuadroVagasNivel(parID As Integer, _
                                                      parDT_FIM As Date) As Boolean

        Dim objSQL As String

        objSQL = ""

        If parID > 0 Then

            objSQL = "UPDATE QUADRO_VAGAS_NIVEL SET "

            If parDT_FIM > #12/30/1899# Then
                objSQL = objSQL & "DT_FIM = #" & VB6Methods.Format6(parDT_FIM, "mm/dd/yyyy", 0, 0) & "# "
            Else
                objSQL = objSQL & "DT_FIM = null "
            End If

            objSQL = objSQL & " WHERE ID = " & CStr(parID)

        End If

        AtualizaDataFimQuadroVagasNivel = supExecutaSQL(objSQL, 0, glbDatabaseEmpresaODBC)

    End Function

End Module
