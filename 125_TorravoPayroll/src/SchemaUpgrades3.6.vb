' Upgrades the company payroll database schema in place. Each step is guarded by an
' AuditaBaseDados_AuditaDB check on one table and column, so a step only changes the database when
' that check calls for it. Columns added to InstalacaoRais and Responsavel are mostly followed by
' UPDATEs that set 0 where the new column is null, so existing rows hold a number instead of null.
' RaisAcerto is rebuilt inside a transaction: its rows are copied to RaisAcertoTemp, the table is
' dropped and recreated, and every row is reinserted through generated INSERT statements. All SQL
' passes through the shared glbSQL variable into supCreateRecordset, and a failure during the
' rebuild jumps to the fim label at the end, skipping every later step.
Imports SULibrary
Imports VBLibrary

Partial Module SchemaUpgrades3
    ''' <summary>
    ''' Steps run top to bottom in a fixed order. Only the RaisAcerto rebuild reacts to a failed
    ''' statement. The ALTER and UPDATE calls that pass 128 as the second argument have empty Then
    ''' blocks, so execution moves to the next statement whatever they return.
    ''' </summary>
    Private Sub subAtualizaRotinasAnuais()

        ' Runs when the audit call for inTotalizaFilial returns False. The ALTER must come before
        ' the UPDATE because the UPDATE names the new column.
        If Not AuditaBaseDados_AuditaDB("GP", "InstalacaoRais", "inTotalizaFilial", " ", 0) Then
            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN inTotalizaFilial SMALLINT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET inTotalizaFilial = 0 WHERE inTotalizaFilial IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If
        End If

        ' Repeats the null-to-0 fill outside the guard, so it runs on every pass and also clears
        ' nulls in a column that already existed before this routine ran.
        glbSQL = "UPDATE InstalacaoRais SET inTotalizaFilial = 0 WHERE inTotalizaFilial IS NULL"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
        End If

        ' These routines run one after another in this order, after the inTotalizaFilial step and
        ' before the Responsavel step. No result from them is checked here, so each runs
        ' regardless of how the previous one ended.
        Call CreateRaisGrauInstrucaoTable()

        Call AtualizaTabelaPrametroCompLaser()

        Call AtualizaCamposOBSATIX()

        Call DatabaseUpgrade2.zzz_AtualizaCamposOBSATIX1()

        Call AtualizaCampos2006()

        Call AcertoRais2007()

        ' NrPis is added as FLOAT. When the audit call returns True, neither the ALTER nor the
        ' fill below runs.
        If Not AuditaBaseDados_AuditaDB("GP", "Responsavel", "NrPis", " ", 0) Then
            glbSQL = "ALTER TABLE Responsavel ADD COLUMN NrPis FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If
            ' The WHERE clause is appended as a second piece of glbSQL, giving "UPDATE Responsavel
            ' set NrPis = 0 where NrPis is null". Only rows without a value are touched, so rows
            ' already holding a number keep it.
            glbSQL = "UPDATE Responsavel set NrPis = 0"
            glbSQL = glbSQL & " where NrPis is null"

            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If
        End If


        ' Only nrCGCAssociativa is audited, yet this branch adds thirteen columns: eight FLOAT
        ' nrCGC/vl columns and five INTEGER cdSindicato codes. When the audit returns True, none
        ' of the other twelve is added or filled, so a new column belongs in its own guarded
        ' block.
        If Not AuditaBaseDados_AuditaDB("GP", "InstalacaoRais", "nrCGCAssociativa", " ", 0) Then
            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN nrCGCAssociativa FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN vlAssociativa FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN nrCGCSindical FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN vlSindical FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN nrCGCAssistencial FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN vlAssistencial FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN nrCGCConfederativa FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN vlConfederativa FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN cdSindicatoAssociativa1 INTEGER"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN cdSindicatoAssociativa2 INTEGER"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN cdSindicatoSindical INTEGER"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN cdSindicatoAssistencial INTEGER"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN cdSindicatoConfederativa INTEGER"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            ' All ALTERs above finish before the first UPDATE, so every column named here exists
            ' by the time it is filled. Each UPDATE sets 0 only on the null rows of its own
            ' column.
            glbSQL = "UPDATE InstalacaoRais SET nrCGCAssociativa = 0 WHERE nrCGCAssociativa IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET vlAssociativa = 0 WHERE vlAssociativa IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET nrCGCSindical = 0 WHERE nrCGCSindical IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET vlSindical = 0 WHERE vlSindical IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET nrCGCAssistencial = 0 WHERE nrCGCAssistencial IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET vlAssistencial = 0 WHERE vlAssistencial IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET nrCGCConfederativa = 0 WHERE nrCGCConfederativa IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET vlConfederativa = 0 WHERE vlConfederativa IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET cdSindicatoAssociativa1 = 0 WHERE cdSindicatoAssociativa1 IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET cdSindicatoAssociativa2 = 0 WHERE cdSindicatoAssociativa2 IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET cdSindicatoSindical = 0 WHERE cdSindicatoSindical IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET cdSindicatoAssistencial = 0 WHERE cdSindicatoAssistencial IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET cdSindicatoConfederativa = 0 WHERE cdSindicatoConfederativa IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If
        End If

        ' Unlike the other guards, this one acts when the audit call returns True, passing "N" as
        ' the fourth argument. It then rebuilds RaisAcerto rather than altering it.
        If AuditaBaseDados_AuditaDB("GP", "RaisAcerto", "nrSerieCarteiraTrab", "N", 0) Then
            ' rs is filled by the supCreateRecordset call that reads RaisAcertoTemp, which passes
            ' it as the last argument.
            Dim rs As DAORecordset
            ' The copy, drop, recreate and reinsert all happen after supBeginTrans, and each
            ' failure path below calls supRollback before leaving.
            Call supBeginTrans()

            'gera cópia da tabela e verifica o sucesso da operação
            glbSQL = "SELECT * INTO RaisAcertoTemp FROM RaisAcerto"
            ' SELECT INTO creates RaisAcertoTemp holding every row. The original must not be
            ' dropped before this copy exists, so a failure here rolls back and jumps to fim
            ' before the DROP.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
                Call supRollback()
                GoTo fim
            End If

            'deleta a tabela original e verifica o sucesso da operação
            glbSQL = "DROP TABLE RaisAcerto"
            ' Dropping the original frees the name RaisAcerto for CreateRaisAcertoTables. If the
            ' drop fails, the routine rolls back and leaves through fim.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
                Call supRollback()
                GoTo fim
            End If

            'agora recria a tabela original
            Call CreateRaisAcertoTables()
            ' After CreateRaisAcertoTables, glbRelatorioCancelado decides whether to abandon the
            ' rebuild. The flag is reset to False before the rollback so it does not stay set for
            ' later code that reads it.
            If glbRelatorioCancelado Then
                glbRelatorioCancelado = False
                Call supRollback()
                GoTo fim
            End If

            ' Reads the saved rows back as a DAO recordset (TIPORS_DAO). This is the only call in
            ' the routine that returns rows into rs.
            glbSQL = "SELECT * FROM RaisAcertoTemp"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_DAO, glbPlataforma, rs) Then
                Call supRollback()
                GoTo fim
            End If

            ' One INSERT is built and executed per saved row. Any failed INSERT rolls back the
            ' whole rebuild, including rows already inserted in this loop.
            Do While Not rs.EOF

                ' Columns are named explicitly so values line up by name in the recreated table.
                ' Each of the 44 listed columns needs a value at the same position in the VALUES
                ' list below, so adding a column means adding it to both lists.
                glbSQL = "INSERT INTO RAISAcerto ("
                glbSQL = glbSQL & "dtAnoBase, "
                glbSQL = glbSQL & "NrCGC, "
                glbSQL = glbSQL & "NrPrefixo, "
                glbSQL = glbSQL & "NrMatricula, "
                glbSQL = glbSQL & "SqContrato, "
                glbSQL = glbSQL & "NrPISPASEP, "
                glbSQL = glbSQL & "NmEmpregado, "
                glbSQL = glbSQL & "DtNascimento, "
                glbSQL = glbSQL & "CdNacionalidade, "
                glbSQL = glbSQL & "DtAnoChegada, "
                glbSQL = glbSQL & "CdInstrucao, "
                glbSQL = glbSQL & "NrCPF, "
                glbSQL = glbSQL & "NrCarteiraTrabalho, "
                glbSQL = glbSQL & "NrSerieCarteiraTrab, "
                glbSQL = glbSQL & "DtAdmissao, "
                glbSQL = glbSQL & "CdTipoAdmissao, "
                glbSQL = glbSQL & "CdTipoSalario, "
                glbSQL = glbSQL & "QtHorasSemana, "
                glbSQL = glbSQL & "CdCBOGrupo, "
                glbSQL = glbSQL & "cdCboCargo, "
                glbSQL = glbSQL & "CdCBOGrupo94, "
                glbSQL = glbSQL & "cdCboCargo94, "
                glbSQL = glbSQL & "cdVinculo, "
                glbSQL = glbSQL & "CdDesligamento, "
                glbSQL = glbSQL & "DtDMDesligamento, "
                glbSQL = glbSQL & "dtMesAdDecimo13Sal, "
                glbSQL = glbSQL & "DtMesDecimo13Sal, "
                glbSQL = glbSQL & "CdRacaCor, "
                glbSQL = glbSQL & "CdDeficiente, "
                glbSQL = glbSQL & "InAlvara, "
                glbSQL = glbSQL & "cdmtAfast1, "
                glbSQL = glbSQL & "dtInicioAfast1, "
                glbSQL = glbSQL & "dtFimAfast1, "
                glbSQL = glbSQL & "cdmtAfast2, "
                glbSQL = glbSQL & "dtInicioAfast2, "
                glbSQL = glbSQL & "dtFimAfast2, "
                glbSQL = glbSQL & "cdmtAfast3, "
                glbSQL = glbSQL & "dtInicioAfast3, "
                glbSQL = glbSQL & "dtFimAfast3, "
                glbSQL = glbSQL & "qtTotalAfast, "
                glbSQL = glbSQL & "cdFilial, "
                glbSQL = glbSQL & "cdEmpresa, "
                glbSQL = glbSQL & "TpSexo,"
                glbSQL = glbSQL & "cdSindicato"

                glbSQL = glbSQL & ") VALUES ("
                ' Numeric fields are concatenated as they are, without quotes, so the text of each
                ' value becomes a literal in the SQL.
                glbSQL = glbSQL & rs("DtAnoBase").Value & ", "
                glbSQL = glbSQL & rs("NrCGC").Value & ", "
                glbSQL = glbSQL & rs("NrPrefixo").Value & ", "
                glbSQL = glbSQL & rs("NrMatricula").Value & ", "
                glbSQL = glbSQL & rs("Sqcontrato").Value & ", "
                glbSQL = glbSQL & rs("NrPISPASEP").Value & ", "
                ' Text is wrapped in double quotes, and any double quote inside is doubled so the
                ' literal does not end early. Appending "" turns the field into text before
                ' Replace, so a name like O"Hara becomes "O""Hara".
                glbSQL = glbSQL & """" & Replace(rs("NmEmpregado").Value & "", """", """""") & """, "
                ' Dates go in as #mm/dd/yyyy# literals, so 15 March 1985 becomes #03/15/1985#. A
                ' value that IsDate6 rejects is written as Null instead. The same pattern repeats
                ' for every date column below.
                If VB6Methods.IsDate6(rs("DtNascimento").Value) Then
                    glbSQL = glbSQL & "#" & VB6Methods.Format6(rs("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#, "
                Else
                    glbSQL = glbSQL & "Null, "
                End If
                glbSQL = glbSQL & rs("cdNacionalidade").Value & ", "
                glbSQL = glbSQL & rs("dtAnoChegada").Value & ", "
                glbSQL = glbSQL & rs("CdInstrucao").Value & ", "
                glbSQL = glbSQL & rs("nrCPF").Value & ", "
                glbSQL = glbSQL & rs("NrCarteiraTrabalho").Value & ", "
                ' NrSerieCarteiraTrab, the column named in the audit guard, is written as a quoted
                ' text literal with the same quote doubling as the employee name.
                glbSQL = glbSQL & """" & Replace(rs("NrSerieCarteiraTrab").Value & "", """", """""") & """, "
                If VB6Methods.IsDate6(rs("dtAdmissao").Value) Then
                    glbSQL = glbSQL & "#" & VB6Methods.Format6(rs("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#, "
                Else
                    glbSQL = glbSQL & "Null, "
                End If
                glbSQL = glbSQL & rs("cdTipoAdmissao").Value & ", "
                glbSQL = glbSQL & rs("CdTipoSalario").Value & ", "
                glbSQL = glbSQL & rs("QtHorasSemana").Value & ", "
                glbSQL = glbSQL & rs("CdCBOGrupo").Value & ", "
                glbSQL = glbSQL & rs("cdCboCargo").Value & ", "
                glbSQL = glbSQL & rs("cdCBOGrupo94").Value & ", "
                glbSQL = glbSQL & rs("cdCboCargo94").Value & ", "
                glbSQL = glbSQL & rs("cdVinculo").Value & ", "
                glbSQL = glbSQL & rs("cdDesligamento").Value & ", "
                If VB6Methods.IsDate6(rs("DtDMDesligamento").Value) Then
                    glbSQL = glbSQL & "#" & VB6Methods.Format6(rs("DtDMDesligamento").Value, "mm/dd/yyyy", 0, 0) & "#, "
                Else
                    glbSQL = glbSQL & "Null, "
                End If
                ' dtMesAdDecimo13Sal and DtMesDecimo13Sal go in unquoted and skip the IsDate6
                ' check, so they are written as plain literals rather than # dates.
                glbSQL = glbSQL & rs("dtMesAdDecimo13Sal").Value & ", "
                glbSQL = glbSQL & rs("DtMesDecimo13Sal").Value & ", "
                ' CdRacaCor, CdDeficiente, InAlvara and, further down, tpSexo are wrapped in
                ' quotes without doubling inner quotes, unlike the two fields passed through
                ' Replace.
                glbSQL = glbSQL & """" & rs("CdRacaCor").Value & """, "
                glbSQL = glbSQL & """" & rs("CdDeficiente").Value & """, "
                glbSQL = glbSQL & """" & rs("InAlvara").Value & """, "
                glbSQL = glbSQL & rs("cdmtAfast1").Value & ", "
                If VB6Methods.IsDate6(rs("dtInicioAfast1").Value) Then
                    glbSQL = glbSQL & "#" & VB6Methods.Format6(rs("dtInicioAfast1").Value, "mm/dd/yyyy", 0, 0) & "#, "
                Else
                    glbSQL = glbSQL & "Null, "
                End If
                If VB6Methods.IsDate6(rs("dtFimAfast1").Value) Then
                    glbSQL = glbSQL & "#" & VB6Methods.Format6(rs("dtFimAfast1").Value, "mm/dd/yyyy", 0, 0) & "#, "
                Else
                    glbSQL = glbSQL & "Null, "
                End If
                glbSQL = glbSQL & rs("cdmtAfast2").Value & ", "
                If VB6Methods.IsDate6(rs("dtInicioAfast2").Value) Then
                    glbSQL = glbSQL & "#" & VB6Methods.Format6(rs("dtInicioAfast2").Value, "mm/dd/yyyy", 0, 0) & "#, "
                Else
                    glbSQL = glbSQL & "Null, "
                End If
                If VB6Methods.IsDate6(rs("dtFimAfast2").Value) Then
                    glbSQL = glbSQL & "#" & VB6Methods.Format6(rs("dtFimAfast2").Value, "mm/dd/yyyy", 0, 0) & "#, "
                Else
                    glbSQL = glbSQL & "Null, "
                End If
                glbSQL = glbSQL & rs("cdmtAfast3").Value & ", "
                If VB6Methods.IsDate6(rs("dtInicioAfast3").Value) Then
                    glbSQL = glbSQL & "#" & VB6Methods.Format6(rs("dtInicioAfast3").Value, "mm/dd/yyyy", 0, 0) & "#, "
                Else
                    glbSQL = glbSQL & "Null, "
                End If
                If VB6Methods.IsDate6(rs("dtFimAfast3").Value) Then
                    glbSQL = glbSQL & "#" & VB6Methods.Format6(rs("dtFimAfast3").Value, "mm/dd/yyyy", 0, 0) & "#, "
                Else
                    glbSQL = glbSQL & "Null, "
                End If
                glbSQL = glbSQL & rs("qtTotalAfast").Value & ", "
                glbSQL = glbSQL & rs("cdFilial").Value & ", "
                glbSQL = glbSQL & rs("CdEmpresa").Value & ", "
                glbSQL = glbSQL & """" & rs("tpSexo").Value & """" & ", "
                ' cdSindicato is not read from the saved row, so every reinserted row gets the
                ' literal 0 whatever the old table held.
                glbSQL = glbSQL & 0
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
                    Call supRollback()
                    GoTo fim
                End If

                ' Advancing the recordset is what lets the loop reach EOF; without it the first
                ' row would be inserted again on every pass.
                rs.MoveNext()
            Loop

            rs.Close()


            'agora deleta a tabela temporária e verifica o sucesso da operação
            glbSQL = "DROP TABLE RaisAcertoTemp"
            ' The temporary copy is dropped only after all rows were reinserted. If the drop
            ' fails, supRollback is called but no jump follows, so supCommitTrans below still
            ' runs.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
                Call supRollback()
            End If

            ' Commits the rebuild. Reaching this line means none of the GoTo fim exits above was
            ' taken.
            Call supCommitTrans()
        End If

        ' dtNascimento is added with no fill step after it, so existing Responsavel rows are left
        ' without a value in it.
        If Not AuditaBaseDados_AuditaDB("GP", "Responsavel", "dtNascimento", " ", 0) Then
            glbSQL = "ALTER TABLE Responsavel ADD COLUMN dtNascimento DateTime"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If
        End If

        ' Like the inTotalizaFilial step, inTipoPonto is added as SMALLINT and set to 0 where
        ' null. Here, though, the fill sits inside the guard and only runs in the same pass that
        ' adds the column.
        If Not AuditaBaseDados_AuditaDB("GP", "InstalacaoRais", "inTipoPonto", " ", 0) Then
            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN inTipoPonto SMALLINT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET inTipoPonto = 0 WHERE inTipoPonto IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPORS_BACKUP, glbPlataforma) Then
            End If
        End If

' Every failure exit of the RaisAcerto rebuild lands here, so the dtNascimento and inTipoPonto
' steps above are skipped on those paths.
fim:

    End Sub

End Module
