' Brings a payroll database up to version 5150101 by adding missing columns and tables, correcting
' stored values and seeding lookup rows. AtualizaVersao5150101 runs six steps in a fixed order and
' records the new version only after all of them have returned. Most steps first call
' AuditaBaseDados_AuditaDB to ask whether a table or column exists and change the schema only when
' it is absent, so a second run adds only what is still missing. Each statement is built in the
' shared global glbSQL and run through supCreateRecordset against either the main database
' (glbDataBase) or the current company database (glbDataBaseEmpresa / glbDatabaseEmpresaOdbc). The
' two routines that walk every company in RolEmpresas point those company globals at each
' company's database in turn and restore the saved connections at the end. glbSQL, glbSnapShot and
' glbItemSelect are shared, so each statement must be run, and each snapshot read, before the
' global is reused.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Holds the 5150101 upgrade entry point and the steps it calls. Every step communicates only
''' through global connections, glbSQL and the database itself; none returns a value.
''' </summary>
Module DatabaseUpgrade2
    ''' <summary>
    ''' Entry point for the 5150101 upgrade. The steps run in this order, and each adds its own
    ''' columns before using them. zzz_subAtualizaRotinasAnuais adds RaisAcertoValor columns in the
    ''' current company database. The two per-company routines then repeat similar work on every
    ''' company listed in RolEmpresas.
    ''' </summary>
    Public Sub AtualizaVersao5150101()
        ' An error that escapes any step jumps to L0. That skips the remaining steps and the
        ' version update, so a failed upgrade is not recorded as done. The two per-company
        ' routines set On Error Resume Next themselves, so errors raised inside them are handled
        ' there and do not reach this handler.
        On Error GoTo L0

        ' Runs against the main database, not a company database. It inserts any missing
        ' employment-link codes into VINCULORAIS.
        Call zzz_AjusteVinculoEmpregaticio()

        Call zzz_AltDescricaoVerbasHomolog()

        ' Widens the xml column of WEB_COMPROVANTE_RENDIMENTOS_XML when the catalog shows it with
        ' the type code this step looks for. A failure inside this step rolls its own transaction
        ' back.
        Call zzz_AjustaTabelaRendimentoEletronico()

        ' Adds the yearly report columns and tables to the current company database and seeds
        ' InstalacaoRaisAssociativa. It also rebuilds the education-level lookup through
        ' CreateRaisEducationLevelTable.
        Call zzz_subAtualizaRotinasAnuais()

        ' Visits every company. It runs the one-time 2005 salary correction, normalizes
        ' cdDeficiente, and adds the CdSindicato and value columns to the report tables of the two
        ' years before glbDtRef's year.
        Call zzz_AtualizaCamposOBSATIX_5150101()

        ' Visits every company again and adds the twelve VlHoras columns to the report-values
        ' table of the year two before glbDtRef's year.
        Call zzz_AtualizaCamposOBSATIX1()

        ' The company version is stamped only when supAtualizaVersao(5150101, 5150101) returns
        ' True. If it returns False, the schema changes above stay in place but
        ' AtualizaVersaoEmpresa is not called.
        If supAtualizaVersao(5150101, 5150101) Then
            Call AtualizaVersaoEmpresa(5150101, 5150101)
        End If

' Reached on normal completion and on any error caught by the handler. Either way the sub simply
' ends, so the caller sees no error.
L0:
    End Sub

    ''' <summary>
    ''' Changes the xml column of WEB_COMPROVANTE_RENDIMENTOS_XML to VARCHAR(max), but only when the
    ''' system catalog lists that column with type code 241. The check and the ALTER both use the
    ''' company database globals, so they act on whichever company database is current when the
    ''' upgrade runs.
    ''' </summary>
    Public Sub zzz_AjustaTabelaRendimentoEletronico()

        ' Holds the catalog lookup. It is opened only when the lookup succeeds, and it is closed
        ' at the end of the normal path.
        Dim rs As DAORecordset

        ' Joins syscolumns to sysobjects on id, restricted to the one table and the column named
        ' xml. The id join appears more than once; that changes nothing in the result, since the
        ' conditions are identical.
        glbSQL = "Select syscolumns.* , length , sysobjects.xtype"
        glbSQL = glbSQL & " From syscolumns, sysobjects"
        glbSQL = glbSQL & " where syscolumns.id = sysobjects.id and syscolumns.id = sysobjects.id "
        glbSQL = glbSQL & " and sysobjects.Name = 'WEB_COMPROVANTE_RENDIMENTOS_XML'"
        glbSQL = glbSQL & " and syscolumns.name = 'xml'"
        glbSQL = glbSQL & " and sysobjects.id = syscolumns.id "
        ' The type-code filter means the ALTER below runs only when the column currently has that
        ' exact type. A column that is missing, or that already has another type, produces an
        ' empty result.
        glbSQL = glbSQL & " and syscolumns.xtype = 241"
        ' If the catalog query cannot be run, the step ends without any schema change, and rs is
        ' never opened or closed.
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Logico_Aberto, _
         glbPlataforma, rs) Then
            Exit Sub
        End If

        ' A row here means the column exists with the filtered type, so it is the only case in
        ' which the ALTER is issued.
        If Not rs.EOF Then
            ' The ALTER runs inside its own transaction. A failure can then be rolled back before
            ' the step exits, leaving the column unchanged.
            Call supBeginTrans()
            glbSQL = "ALTER TABLE WEB_COMPROVANTE_RENDIMENTOS_XML ALTER COLUMN xml VARCHAR(max)"
            ' The DDL is run as a command (TipoRecordset.Cript) with option value 128, the same
            ' pattern used for schema changes throughout this module.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
                ' On failure the transaction is rolled back and the sub returns straight away. The
                ' commit and the rs.Close below are not reached on this path.
                Call supRollback()
                Exit Sub
            End If
            ' Commits the widened column. Only reached when the ALTER reported success.
            Call supCommitTrans()
        End If
        ' Releases the catalog recordset, both when the column was changed and when no matching
        ' column was found.
        Call rs.Close()
    End Sub

    ''' <summary>
    ''' Fills in missing employment-link codes in VINCULORAIS, in the main database. The step acts
    ''' only when the CdVinculoRais column exists and the six codes 55, 65, 75, 95, 96 and 97 are
    ''' not all present. It then probes each of the nineteen codes 10, 15, 20, 25, 30, 31, 35, 40,
    ''' 50, 55, 60, 65, 70, 75, 80, 90, 95, 96 and 97 with an exact-match SELECT. A code is inserted
    ''' only when its probe returns no row, so codes that are already present are never duplicated.
    ''' </summary>
    Sub zzz_AjusteVinculoEmpregaticio()
        ' Reused for every probe below. Each supCreateRecordset call replaces rs with a new
        ' recordset, so the EOF test that follows always refers to the most recent query.
        Dim rs As DAORecordset

        ' The audit call checks that VINCULORAIS has a CdVinculoRais column. Without it, none of
        ' the queries below could run, so the whole step is skipped.
        If AuditaBaseDados_AuditaDB("GPG", "VINCULORAIS", "CdVinculoRais", " ", 0) Then
            ' Counts rows, not distinct codes, whose code is one of the six newer values. The
            ' column is aliased qtd so it can be read by name below.
            glbSQL = "select count (v.CdVinculoRais) as qtd from VINCULORAIS v "
            glbSQL = glbSQL & "where v.CdVinculoRais in (55, 65, 75, 95, 96, 97)"
            ' The return value of supCreateRecordset is not used. The code goes straight on to
            ' read rs, as every probe in this routine does.
            If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                  glbPlataforma, rs) Then
            End If
            ' A COUNT query normally returns exactly one row. This test only guards against an
            ' empty result before the count is read.
            If Not rs.EOF Then
                ' Six rows means all six newer codes are present, and the whole insert pass is
                ' skipped. Example: a table holding every code except 96 gives a count of 5. All
                ' nineteen probes then run, but only 96 is inserted, because the other eighteen
                ' probes find their row.
                If rs("qtd").Value <> 6 Then
                    ' Each probe selects exactly one code. An empty result (rs.EOF) is the only
                    ' trigger for inserting that code.
                    glbSQL = "select CdVinculoRais from vinculorais where CdVinculoRais = 10"
                    If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                        glbPlataforma, rs) Then
                    End If
                    If rs.EOF Then
                        ' Column list first, then the numeric code and the description. The pieces
                        ' are concatenated into glbSQL one at a time.
                        glbSQL = "insert into vinculorais ("
                        glbSQL = glbSQL & "CdVinculoRais, DsVinculoRais)"
                        glbSQL = glbSQL & "values ("
                        glbSQL = glbSQL & "10, "
                        ' The description is passed through supDuplicaAspas and wrapped in
                        ' double-quote characters, not single quotes. Every insert in this routine
                        ' uses the same delimiter, so a new code should follow it.
                        glbSQL = glbSQL & """" & supDuplicaAspas("Trab.Urb. de Pes.Juridica Cont.Trab.CLT Prazo Ind.") & """)"
                        ' The insert runs as a command against the main database. Its result is
                        ' not checked, so a failed insert leaves that code absent and the next
                        ' code is still processed.
                        If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If
                    ' Same probe-then-insert for code 15. The codes are not contiguous, so each
                    ' one has its own exact-match query rather than a range.
                    glbSQL = "select CdVinculoRais from vinculorais where CdVinculoRais = 15"
                    If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                        glbPlataforma, rs) Then
                    End If
                    If rs.EOF Then
                        glbSQL = "insert into vinculorais ("
                        glbSQL = glbSQL & "CdVinculoRais, DsVinculoRais)"
                        glbSQL = glbSQL & "values ("
                        glbSQL = glbSQL & "15, "
                        glbSQL = glbSQL & """" & supDuplicaAspas("Trab.Urb.Pes.Fisica.Cont.Trab.CLT Prazo Ind.") & """)"
                        If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If
                    ' Code 20: inserted only if the exact-match probe finds no row.
                    glbSQL = "select CdVinculoRais from vinculorais where CdVinculoRais = 20"
                    If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                        glbPlataforma, rs) Then
                    End If
                    If rs.EOF Then
                        glbSQL = "insert into vinculorais ("
                        glbSQL = glbSQL & "CdVinculoRais, DsVinculoRais)"
                        glbSQL = glbSQL & "values ("
                        glbSQL = glbSQL & "20, "
                        glbSQL = glbSQL & """" & supDuplicaAspas("TRAB.RUR.PES.JURIDICA.CONT.TRAB.CLT PRAZO.IND.") & """)"
                        If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If
                    ' Code 25 follows the same pattern; only the code and the description text
                    ' change from block to block.
                    glbSQL = "select CdVinculoRais from vinculorais where CdVinculoRais = 25"
                    If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                        glbPlataforma, rs) Then
                    End If
                    If rs.EOF Then
                        glbSQL = "insert into vinculorais ("
                        glbSQL = glbSQL & "CdVinculoRais, DsVinculoRais)"
                        glbSQL = glbSQL & "values ("
                        glbSQL = glbSQL & "25, "
                        glbSQL = glbSQL & """" & supDuplicaAspas("TRAB.RUR.PES.FISICA CONT.TRAB.CLT PRAZO IND.") & """)"
                        If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If
                    ' Code 30. The description contains an accented character, which is kept as is
                    ' inside the quoted literal.
                    glbSQL = "select CdVinculoRais from vinculorais where CdVinculoRais = 30"
                    If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                        glbPlataforma, rs) Then
                    End If
                    If rs.EOF Then
                        glbSQL = "insert into vinculorais ("
                        glbSQL = glbSQL & "CdVinculoRais, DsVinculoRais)"
                        glbSQL = glbSQL & "values ("
                        glbSQL = glbSQL & "30, "
                        glbSQL = glbSQL & """" & supDuplicaAspas("SERVIDOR REGIDO REGIME JURIDICO ÚNICO (RPP)") & """)"
                        If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If
                    ' Code 31 sits next to 30 and is probed separately, so having one of them does
                    ' not stop the other from being inserted.
                    glbSQL = "select CdVinculoRais from vinculorais where CdVinculoRais = 31"
                    If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                        glbPlataforma, rs) Then
                    End If
                    If rs.EOF Then
                        glbSQL = "insert into vinculorais ("
                        glbSQL = glbSQL & "CdVinculoRais, DsVinculoRais)"
                        glbSQL = glbSQL & "values ("
                        glbSQL = glbSQL & "31, "
                        glbSQL = glbSQL & """" & supDuplicaAspas("SERVIDOR REGIDO PELO REGIME JURIDICO UNICO (RGPS}") & """)"
                        If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If
                    ' Code 35: same probe and conditional insert.
                    glbSQL = "select CdVinculoRais from vinculorais where CdVinculoRais = 35"
                    If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                        glbPlataforma, rs) Then
                    End If
                    If rs.EOF Then
                        glbSQL = "insert into vinculorais ("
                        glbSQL = glbSQL & "CdVinculoRais, DsVinculoRais)"
                        glbSQL = glbSQL & "values ("
                        glbSQL = glbSQL & "35, "
                        glbSQL = glbSQL & """" & supDuplicaAspas("SERVIDOR PUBLICO NAO-EFETIVO") & """)"
                        If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If
                    ' Code 40. Each block reassigns glbSQL from scratch, so nothing from the
                    ' previous statement carries over.
                    glbSQL = "select CdVinculoRais from vinculorais where CdVinculoRais = 40"
                    If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                        glbPlataforma, rs) Then
                    End If
                    If rs.EOF Then
                        glbSQL = "insert into vinculorais ("
                        glbSQL = glbSQL & "CdVinculoRais, DsVinculoRais)"
                        glbSQL = glbSQL & "values ("
                        glbSQL = glbSQL & "40, "
                        glbSQL = glbSQL & """" & supDuplicaAspas("TRAB. AVULSO COM DEP. FGTS LEI-5480") & """)"
                        If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If
                    ' Code 50. The gaps in the list (no 45, for instance) come from the fixed set
                    ' of codes inserted here; the routine never computes codes.
                    glbSQL = "select CdVinculoRais from vinculorais where CdVinculoRais = 50"
                    If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                        glbPlataforma, rs) Then
                    End If
                    If rs.EOF Then
                        glbSQL = "insert into vinculorais ("
                        glbSQL = glbSQL & "CdVinculoRais, DsVinculoRais)"
                        glbSQL = glbSQL & "values ("
                        glbSQL = glbSQL & "50, "
                        glbSQL = glbSQL & """" & supDuplicaAspas("TRABALHADOR TEMPORÁRIO REGIDO LEI-6.019") & """)"
                        If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If
                    ' Code 55 is one of the six counted above. Probing it again means it is
                    ' inserted only if it is one of the missing ones.
                    glbSQL = "select CdVinculoRais from vinculorais where CdVinculoRais = 55"
                    If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                        glbPlataforma, rs) Then
                    End If
                    If rs.EOF Then
                        glbSQL = "insert into vinculorais ("
                        glbSQL = glbSQL & "CdVinculoRais, DsVinculoRais)"
                        glbSQL = glbSQL & "values ("
                        glbSQL = glbSQL & "55, "
                        glbSQL = glbSQL & """" & supDuplicaAspas("APRENDIZ CONTRATADO NOS TERMOS DO ART. 428 DA CLT") & """)"
                        If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If
                    ' Code 60: same pattern as the other codes.
                    glbSQL = "select CdVinculoRais from vinculorais where CdVinculoRais = 60"
                    If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                        glbPlataforma, rs) Then
                    End If
                    If rs.EOF Then
                        glbSQL = "insert into vinculorais ("
                        glbSQL = glbSQL & "CdVinculoRais, DsVinculoRais)"
                        glbSQL = glbSQL & "values ("
                        glbSQL = glbSQL & "60, "
                        glbSQL = glbSQL & """" & supDuplicaAspas("TRAB.URB.CONT.TRAB.CLT TEMPO DET. OU OBRA CERTA") & """)"
                        If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If
                    ' Code 65, also one of the six counted codes, is re-probed before insertion.
                    glbSQL = "select CdVinculoRais from vinculorais where CdVinculoRais = 65"
                    If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                        glbPlataforma, rs) Then
                    End If
                    If rs.EOF Then
                        glbSQL = "insert into vinculorais ("
                        glbSQL = glbSQL & "CdVinculoRais, DsVinculoRais)"
                        glbSQL = glbSQL & "values ("
                        glbSQL = glbSQL & "65, "
                        glbSQL = glbSQL & """" & supDuplicaAspas("TRAB. URBANO VINCULADO A EMPREGADOR PESSOA FÍSICA") & """)"
                        If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If
                    ' Code 70: conditional insert like the others.
                    glbSQL = "select CdVinculoRais from vinculorais where CdVinculoRais = 70"
                    If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                        glbPlataforma, rs) Then
                    End If
                    If rs.EOF Then
                        glbSQL = "insert into vinculorais ("
                        glbSQL = glbSQL & "CdVinculoRais, DsVinculoRais)"
                        glbSQL = glbSQL & "values ("
                        glbSQL = glbSQL & "70, "
                        glbSQL = glbSQL & """" & supDuplicaAspas("TRAB.RURAL CONT.TRAB.CLT TEMPO DET.OU OBRA CERTA") & """)"
                        If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If
                    ' Code 75, the third of the six counted codes, is re-probed the same way.
                    glbSQL = "select CdVinculoRais from vinculorais where CdVinculoRais = 75"
                    If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                        glbPlataforma, rs) Then
                    End If
                    If rs.EOF Then
                        glbSQL = "insert into vinculorais ("
                        glbSQL = glbSQL & "CdVinculoRais, DsVinculoRais)"
                        glbSQL = glbSQL & "values ("
                        glbSQL = glbSQL & "75, "
                        glbSQL = glbSQL & """" & supDuplicaAspas("TRAB. RURAL VINCULADO A EMPREGADOR PESSOA FÍSICA") & """)"
                        If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If
                    ' Code 80: same probe-then-insert.
                    glbSQL = "select CdVinculoRais from vinculorais where CdVinculoRais = 80"
                    If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                        glbPlataforma, rs) Then
                    End If
                    If rs.EOF Then
                        glbSQL = "insert into vinculorais ("
                        glbSQL = glbSQL & "CdVinculoRais, DsVinculoRais)"
                        glbSQL = glbSQL & "values ("
                        glbSQL = glbSQL & "80, "
                        glbSQL = glbSQL & """" & supDuplicaAspas("DIRETOR SEM VINC.EMPR. COM DEP.FGTS") & """)"
                        If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If
                    ' Code 90: same probe-then-insert.
                    glbSQL = "select CdVinculoRais from vinculorais where CdVinculoRais = 90"
                    If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                        glbPlataforma, rs) Then
                    End If
                    If rs.EOF Then
                        glbSQL = "insert into vinculorais ("
                        glbSQL = glbSQL & "CdVinculoRais, DsVinculoRais)"
                        glbSQL = glbSQL & "values ("
                        glbSQL = glbSQL & "90, "
                        glbSQL = glbSQL & """" & supDuplicaAspas("CONTR.TRABALHO TEMPO DETERMINADO LEI 9.601") & """)"
                        If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If
                    ' Code 95, first of the last three counted codes.
                    glbSQL = "select CdVinculoRais from vinculorais where CdVinculoRais = 95"
                    If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                        glbPlataforma, rs) Then
                    End If
                    If rs.EOF Then
                        glbSQL = "insert into vinculorais ("
                        glbSQL = glbSQL & "CdVinculoRais, DsVinculoRais)"
                        glbSQL = glbSQL & "values ("
                        glbSQL = glbSQL & "95, "
                        glbSQL = glbSQL & """" & supDuplicaAspas("CONTR. POR PRAZO DETERMINADO PELA lei 8745/1993") & """)"
                        If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If
                    ' Code 96. When it is the only code missing, the count above is 5, and this is
                    ' the one insert that actually runs.
                    glbSQL = "select CdVinculoRais from vinculorais where CdVinculoRais = 96"
                    If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                        glbPlataforma, rs) Then
                    End If
                    If rs.EOF Then
                        glbSQL = "insert into vinculorais ("
                        glbSQL = glbSQL & "CdVinculoRais, DsVinculoRais)"
                        glbSQL = glbSQL & "values ("
                        glbSQL = glbSQL & "96, "
                        glbSQL = glbSQL & """" & supDuplicaAspas("CONTR. PRAZO DETERMINADO REGIDO POR LEI ESTADUAL") & """)"
                        If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If
                    ' Code 97, last of the nineteen. After this block the routine returns without
                    ' closing rs.
                    glbSQL = "select CdVinculoRais from vinculorais where CdVinculoRais = 97"
                    If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                        glbPlataforma, rs) Then
                    End If
                    If rs.EOF Then
                        glbSQL = "insert into vinculorais ("
                        glbSQL = glbSQL & "CdVinculoRais, DsVinculoRais)"
                        glbSQL = glbSQL & "values ("
                        glbSQL = glbSQL & "97, "
                        glbSQL = glbSQL & """" & supDuplicaAspas("CONTR. PRAZO DETERMINADO REGIDO POR LEI MUNICIPAL") & """)"
                        If supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the description of verb code '50' in VerbasHomologanet in the company database. The
    ''' UPDATE writes the same fixed text on every run, so running it again changes nothing further.
    ''' It runs only when the audit reports the CdVerbaHomologanet column as present.
    ''' </summary>
    Sub zzz_AltDescricaoVerbasHomolog()
        ' Without this column the WHERE clause below could not be evaluated, so the update is
        ' skipped entirely.
        If AuditaBaseDados_AuditaDB("GP", "VerbasHomologanet", "CdVerbaHomologanet", " ", 0) Then
            ' The code is compared as the string literal '50'. A row stored under another code, or
            ' a table with no such row, is left untouched and no error is raised. The statement is
            ' run as a command, and its result is not used.
            If supCreateRecordset(
                 "UPDATE VerbasHomologanet " &
                 " SET DscVerbaHomologanet = 'Saldo de /dias Salário (líquido de /faltas e DSR).'" &
                 " WHERE CdVerbaHomologanet = '50'",
                 Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, glbPlataforma) Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the report columns to InstalacaoRais and RaisAcertoValor, then builds the
    ''' education-level tables and the per-branch InstalacaoRaisAssociativa table. Each added column
    ''' is followed by an UPDATE that turns NULL into 0, so rows that existed before the column was
    ''' added get a defined value. All statements target the current company database through
    ''' glbDataBaseEmpresa / glbDatabaseEmpresaOdbc.
    ''' </summary>
    Private Sub zzz_subAtualizaRotinasAnuais()

        ' The fourteen InstalacaoRais columns below are gated as a group on nrCGCAssociativa
        ' alone. If that column exists, none of the other thirteen are checked or added. So this
        ' block assumes the group is either wholly present or wholly absent.
        If Not AuditaBaseDados_AuditaDB("GP", "InstalacaoRais", "nrCGCAssociativa", " ", 0) Then
            ' The FLOAT columns hold the nrCGC and vl values. The cdSindicato columns further down
            ' are INTEGER, and nrCNPJCentralizadora is DOUBLE.
            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN nrCGCAssociativa FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            ' Each ALTER is a separate command. A failure on one column does not stop the later
            ' columns, because results are not checked.
            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN vlAssociativa FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN nrCGCSindical FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN vlSindical FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN nrCGCAssistencial FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN vlAssistencial FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN nrCGCConfederativa FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN vlConfederativa FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            ' First of the five cdSindicato code columns. Their values are copied into
            ' InstalacaoRaisAssociativa at the end of this routine.
            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN cdSindicatoAssociativa1 INTEGER"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN cdSindicatoAssociativa2 INTEGER"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN cdSindicatoSindical INTEGER"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN cdSindicatoAssistencial INTEGER"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN cdSindicatoConfederativa INTEGER"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            ' The last column of the group, using the DOUBLE type name instead of FLOAT.
            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN nrCNPJCentralizadora DOUBLE"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            ' The NULL-to-0 updates run only after all fourteen ALTERs. Running an UPDATE on a
            ' column before it exists would fail. Each update touches only rows where the column
            ' is still NULL.
            glbSQL = "UPDATE InstalacaoRais SET nrCGCAssociativa = 0 WHERE nrCGCAssociativa IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET vlAssociativa = 0 WHERE vlAssociativa IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET nrCGCSindical = 0 WHERE nrCGCSindical IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET vlSindical = 0 WHERE vlSindical IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET nrCGCAssistencial = 0 WHERE nrCGCAssistencial IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET vlAssistencial = 0 WHERE vlAssistencial IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET nrCGCConfederativa = 0 WHERE nrCGCConfederativa IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET vlConfederativa = 0 WHERE vlConfederativa IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            ' The cdSindicato columns are set to 0 here. These are the values that the seeding of
            ' InstalacaoRaisAssociativa will copy when no other code has been stored yet.
            glbSQL = "UPDATE InstalacaoRais SET cdSindicatoAssociativa1 = 0 WHERE cdSindicatoAssociativa1 IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET cdSindicatoAssociativa2 = 0 WHERE cdSindicatoAssociativa2 IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET cdSindicatoSindical = 0 WHERE cdSindicatoSindical IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET cdSindicatoAssistencial = 0 WHERE cdSindicatoAssistencial IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE InstalacaoRais SET cdSindicatoConfederativa = 0 WHERE cdSindicatoConfederativa IS NULL"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            ' Same NULL-to-0 rule for nrCNPJCentralizadora, written with lower-case keywords. That
            ' makes no difference to the statement.
            glbSQL = "UPDATE InstalacaoRais set nrCNPJCentralizadora = 0 where nrCNPJCentralizadora is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

        End If

        ' inTotalizaFilial has its own gate, separate from the fourteen-column group, so it is
        ' added even when that group already exists.
        If Not AuditaBaseDados_AuditaDB("GP", "InstalacaoRais", "inTotalizaFilial", " ", 0) Then
            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN inTotalizaFilial SMALLINT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        ' Unlike the other defaults, this UPDATE is outside the gate and runs on every call. A
        ' NULL in inTotalizaFilial from any source is reset to 0 each time.
        glbSQL = "UPDATE InstalacaoRais SET inTotalizaFilial = 0 WHERE inTotalizaFilial IS NULL"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
         glbPlataforma) Then
        End If

        ' Each RaisAcertoValor column has its own gate. A table that already has some of them gets
        ' only the missing ones, and each new column's NULLs are set to 0 straight after it is
        ' added.
        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlFeriasIndenizadas", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlFeriasIndenizadas FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlFeriasIndenizadas = 0 where VlFeriasIndenizadas is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        ' The BancoHoras pair: the Vl column is FLOAT and the qt column is SMALLINT. The same
        ' split is used for DissidioColetivo and Gratificacoes.
        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlBancoHoras", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlBancoHoras FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlBancoHoras = 0 where VlBancoHoras is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "qtBancoHoras", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN qtBancoHoras SMALLINT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set qtBancoHoras = 0 where qtBancoHoras is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        ' Same check-add-default sequence for the DissidioColetivo value.
        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlDissidioColetivo", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlDissidioColetivo FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlDissidioColetivo = 0 where VlDissidioColetivo is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "qtDissidioColetivo", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN qtDissidioColetivo SMALLINT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set qtDissidioColetivo = 0 where qtDissidioColetivo is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        ' Same check-add-default sequence for the Gratificacoes value.
        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlGratificacoes", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlGratificacoes FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlGratificacoes = 0 where VlGratificacoes is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "qtGratificacoes", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN qtGratificacoes SMALLINT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set qtGratificacoes = 0 where qtGratificacoes is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        ' VlMultaRescisao follows the same per-column gate and default.
        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlMultaRescisao", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlMultaRescisao FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlMultaRescisao = 0 where VlMultaRescisao is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        ' The four contribution values (Associativa1, Associativa2, Sindical, Assistencial,
        ' Confederativa) are added as FLOAT, one gate each.
        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlContAssociativa1", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlContAssociativa1 FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlContAssociativa1 = 0 where VlContAssociativa1 is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlContAssociativa2", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlContAssociativa2 FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlContAssociativa2 = 0 where VlContAssociativa2 is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlContSindical", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlContSindical FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlContSindical = 0 where VlContSindical is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlContAssistencial", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlContAssistencial FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlContAssistencial = 0 where VlContAssistencial is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlContConfederativa", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlContConfederativa FLOAT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlContConfederativa = 0 where VlContConfederativa is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        ' The twelve VlHoras columns are added as SMALLINT, not FLOAT, each behind its own gate.
        ' zzz_AtualizaCamposOBSATIX1 adds the same twelve columns to the per-year RaisValor table.
        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlHoras1", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras1 SMALLINT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlHoras1 = 0 where VlHoras1 is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlHoras2", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras2 SMALLINT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlHoras2 = 0 where VlHoras2 is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlHoras3", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras3 SMALLINT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlHoras3 = 0 where VlHoras3 is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlHoras4", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras4 SMALLINT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlHoras4 = 0 where VlHoras4 is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        ' VlHoras5: same pattern as the other eleven.
        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlHoras5", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras5 SMALLINT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlHoras5 = 0 where VlHoras5 is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlHoras6", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras6 SMALLINT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlHoras6 = 0 where VlHoras6 is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlHoras7", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras7 SMALLINT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlHoras7 = 0 where VlHoras7 is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlHoras8", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras8 SMALLINT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlHoras8 = 0 where VlHoras8 is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlHoras9", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras9 SMALLINT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlHoras9 = 0 where VlHoras9 is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlHoras10", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras10 SMALLINT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlHoras10 = 0 where VlHoras10 is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlHoras11", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras11 SMALLINT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlHoras11 = 0 where VlHoras11 is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        ' VlHoras12 is the last of the twelve.
        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "VlHoras12", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras12 SMALLINT"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set VlHoras12 = 0 where VlHoras12 is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        ' inSindicalizado is added as INTEGER with the same NULL-to-0 default.
        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "inSindicalizado", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN inSindicalizado INTEGER"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisAcertoValor set inSindicalizado = 0 where inSindicalizado is null"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If

        ' Runs before InstalacaoRaisAssociativa is built. It sets its own On Error Resume Next, so
        ' errors inside it are handled there.
        Call CreateRaisEducationLevelTable()

        ' Only used to read InstalacaoRais when InstalacaoRaisAssociativa is first created.
        Dim rs As DAORecordset

        ' The audit result is compared with 0, meaning the table is reported absent. So creation,
        ' the key and the seed row happen only once per database.
        If AuditaBaseDados_AuditaDB("GP", "InstalacaoRaisAssociativa", " ", " ", 0) = 0 Then
            ' CdFilial is the only NOT NULL column, because it becomes the primary key. The five
            ' sindicato codes are SMALLINT here, although the matching InstalacaoRais columns are
            ' INTEGER.
            glbSQL = "CREATE TABLE InstalacaoRaisAssociativa ("
            glbSQL = glbSQL & "CdFilial SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdSindicatoAssociativa1 SMALLINT,"
            glbSQL = glbSQL & "cdSindicatoAssociativa2 SMALLINT,"
            glbSQL = glbSQL & "cdSindicatoSindical SMALLINT,"
            glbSQL = glbSQL & "cdSindicatoAssistencial SMALLINT,"
            glbSQL = glbSQL & "cdSindicatoConfederativa SMALLINT"
            glbSQL = glbSQL & ")"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
                                  glbPlataforma) Then
            End If

            ' Adds the clustered primary key on cdFilial after the table is created. Each branch
            ' can then appear at most once; a second insert for the same branch would fail.
            glbSQL = "ALTER TABLE InstalacaoRaisAssociativa WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_InstalacaoRaisAssociativa PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdFilial)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            ' The key is added with option value 640, not the 128 used for the other DDL.
            If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If

            ' Reads InstalacaoRais to seed the new table. Only the first row returned is used,
            ' since there is no loop.
            glbSQL = "Select * from InstalacaoRais "
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                  TipoRecordset.Logico_Aberto, glbPlataforma, rs) Then
            End If

            ' When InstalacaoRais is empty, the new table stays empty. Otherwise exactly one row
            ' is inserted.
            If Not rs.EOF Then
                glbSQL = "INSERT INTO InstalacaoRaisAssociativa ("
                glbSQL = glbSQL & "CdFilial, "
                glbSQL = glbSQL & "cdSindicatoAssociativa1, "
                glbSQL = glbSQL & "cdSindicatoAssociativa2, "
                glbSQL = glbSQL & "cdSindicatoSindical, "
                glbSQL = glbSQL & "cdSindicatoAssistencial, "
                glbSQL = glbSQL & "cdSindicatoConfederativa) "

                glbSQL = glbSQL & "VALUES ("
                ' The seed row always gets CdFilial 0, whatever branch the copied InstalacaoRais
                ' row belongs to.
                glbSQL = glbSQL & 0 & ","
                ' The five sindicato codes are concatenated as raw numbers. Example: a first row
                ' holding 3, 0, 7, 0, 0 gives VALUES (0,3, 0, 7, 0, 0).
                glbSQL = glbSQL & rs("cdSindicatoAssociativa1").Value & ", "
                glbSQL = glbSQL & rs("cdSindicatoAssociativa2").Value & ", "
                glbSQL = glbSQL & rs("cdSindicatoSindical").Value & ", "
                glbSQL = glbSQL & rs("cdSindicatoAssistencial").Value & ", "
                glbSQL = glbSQL & rs("cdSindicatoConfederativa").Value
                glbSQL = glbSQL & ")"

                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
                 glbPlataforma) Then
                End If
            End If
            ' rs is opened and closed inside this block only, so it is not touched when the table
            ' already existed.
            rs.Close()
        End If

    End Sub

    ''' <summary>
    ''' Builds the education-level lookup tables. RaisGrauInstrucao is created with a primary key
    ''' only if it is missing. RaisGrauInstrucao2 is dropped, recreated and refilled with eleven
    ''' rows (codes 1 to 11) on every call, so its contents always match the list below after a run.
    ''' On Error Resume Next lets every step continue even when a statement raises.
    ''' </summary>
    Public Sub CreateRaisEducationLevelTable()
        ' Two local buffers hold the fixed INSERT prefix and the VALUES part. They are joined in
        ' each call, while the shared glbSQL is still used for the DDL.
        Dim glbSQL1 As String
        Dim glbSQL2 As String

        ' Each statement's failure is ignored, so the drop, create and inserts are attempted in
        ' turn whatever the earlier ones did.
        On Error Resume Next

        glbSQL1 = ""
        glbSQL2 = ""

        ' The Then branch is empty on purpose, so only the Else (table missing) does any work. An
        ' existing RaisGrauInstrucao and its data are never changed.
        If AuditaBaseDados_AuditaDB("GP", "RaisGrauInstrucao", " ", " ", 0) Then
        Else
            ' cdGrauInstrucao is the key column. cdGrauInstrucaoRais holds the matching code and
            ' is left nullable.
            glbSQL = "CREATE TABLE RaisGrauInstrucao ("
            glbSQL = glbSQL & "cdGrauInstrucao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdGrauInstrucaoRais SMALLINT)"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript,
                                glbPlataforma) Then
            End If

            ' Clustered primary key on cdGrauInstrucao, so each code can appear only once in this
            ' table.
            glbSQL = "ALTER TABLE RaisGrauInstrucao WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_RaisGrauInstrucao PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdGrauInstrucao)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript, _
             glbPlataforma) Then
            End If
        End If
        ' Dropped unconditionally. On a first run the table does not exist, and the routine goes
        ' on whether the call raises or returns False.
        glbSQL = "Drop Table RaisGrauInstrucao2"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
      TipoRecordset.Cript, glbPlataforma) Then
        End If

        ' Recreated every time with a code column and a description of at most 200 characters. Any
        ' new description must stay within that length.
        glbSQL = "CREATE TABLE RaisGrauInstrucao2 ("
        glbSQL = glbSQL & "cdGrauInstrucao2 SMALLINT NOT NULL,"
        glbSQL = glbSQL & "dsGrauInstrucao2 VARCHAR(200))"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript,
                              glbPlataforma) Then
        End If

        glbSQL = "ALTER TABLE RaisGrauInstrucao2 WITH NOCHECK ADD"
        ' The key constraint is given the table's own name, RaisGrauInstrucao2, and is placed on
        ' cdGrauInstrucao2.
        glbSQL = glbSQL & " CONSTRAINT RaisGrauInstrucao2 PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL & "(cdGrauInstrucao2)"
        glbSQL = glbSQL & " ON [PRIMARY]"
        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript,
                              glbPlataforma) Then
        End If

        ' The prefix is reassigned before each insert even though it never changes, so each block
        ' can be moved or removed on its own.
        glbSQL1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        ' Numeric literals such as 01 are stored as 1. None of the eleven texts contains a single
        ' quote, so they are embedded as literals without escaping. A new text with an apostrophe
        ' would need it doubled.
        glbSQL2 = " VALUES(01,'Analfabeto, inclusive o que, embora tenha recebido instrução, não se alfabetizou.')"
        If supCreateRecordset(glbSQL1 & glbSQL2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript,
                              glbPlataforma) Then
        End If

        glbSQL1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        ' Code 2 has the longest description in the list, still under the 200-character limit.
        glbSQL2 = " VALUES(02,'Até o 5º ano incompleto do ensino fundamental (antiga 4º série) que se tenha alfabetizado sem ter frequentado escola regular.')"
        If supCreateRecordset(glbSQL1 & glbSQL2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript,
                              glbPlataforma) Then
        End If

        glbSQL1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        ' Code 3. The texts keep accented letters and ordinal signs exactly as written.
        glbSQL2 = " VALUES(03,'5º ano completo do ensino fundamental.')"
        If supCreateRecordset(glbSQL1 & glbSQL2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript,
                              glbPlataforma) Then
        End If

        glbSQL1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        ' Code 4 covers a range of school years in one row.
        glbSQL2 = " VALUES(04,'do 6º ao 9º ano do ensino fundamental incompleto (antiga 5º à 8º série).')"
        If supCreateRecordset(glbSQL1 & glbSQL2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript,
                              glbPlataforma) Then
        End If

        glbSQL1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        ' Code 5: each row is its own command, so a failure here does not block codes 6 to 11.
        glbSQL2 = " VALUES(05,'Ensino Fundamental completo.')"
        If supCreateRecordset(glbSQL1 & glbSQL2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript,
                              glbPlataforma) Then
        End If

        glbSQL1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        ' Code 6, first of the secondary-level rows.
        glbSQL2 = " VALUES(06,'Ensino médio incompleto.')"
        If supCreateRecordset(glbSQL1 & glbSQL2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript,
                              glbPlataforma) Then
        End If

        glbSQL1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        ' Code 7: same insert pattern.
        glbSQL2 = " VALUES(07,'Ensino médio completo.')"
        If supCreateRecordset(glbSQL1 & glbSQL2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript,
                              glbPlataforma) Then
        End If

        glbSQL1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        ' Code 8, first of the higher-education rows.
        glbSQL2 = " VALUES(08,'Educação superior incompleta.')"
        If supCreateRecordset(glbSQL1 & glbSQL2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript,
                              glbPlataforma) Then
        End If

        glbSQL1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        ' Code 9: same insert pattern.
        glbSQL2 = " VALUES(09,'Educação superior completa.')"
        If supCreateRecordset(glbSQL1 & glbSQL2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript,
                              glbPlataforma) Then
        End If

        glbSQL1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        ' Codes 10 and 11 are the two highest levels. Their texts have no trailing period, unlike
        ' the rows above.
        glbSQL2 = " VALUES(10,'Mestrado Completo')"
        If supCreateRecordset(glbSQL1 & glbSQL2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript,
                              glbPlataforma) Then
        End If

        glbSQL1 = "INSERT INTO RaisGrauInstrucao2(cdGrauInstrucao2,dsGrauInstrucao2) "
        ' Code 11 is the last row. After it the table holds exactly eleven rows, provided every
        ' insert succeeded.
        glbSQL2 = " VALUES(11,'Doutorado Completo')"
        If supCreateRecordset(glbSQL1 & glbSQL2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc, TipoRecordset.Cript,
                              glbPlataforma) Then
        End If

    End Sub
    ''' <summary>
    ''' For every company in RolEmpresas, opens that company's database and points the global
    ''' company connections at it. On each company it runs a one-time correction of 2005 contractual
    ''' salaries and normalizes cdDeficiente in Rais. It then adds CdSindicato and the value columns
    ''' to the report tables for the two years before glbDtRef's year. InstalacaoRais.Incontrole2 =
    ''' 100 records that the 2005 correction has already run, so later calls skip it. Branching uses
    ''' Err.Number checks and labels under On Error Resume Next. The saved connections are put back
    ''' once every company has been visited.
    ''' </summary>
    Public Sub zzz_AtualizaCamposOBSATIX_5150101()
        ' Company list read from the main database. Each loop pass advances it with MoveNext at
        ' Prox.
        Dim rs As DAORecordset
        ' Rows from the 2005 comparison query. Only opened when the correction runs for a company.
        Dim rsAcerto As DAORecordset
        ' Hold the company connections that were current on entry, so they can be restored after
        ' the loop.
        Dim tmpDataBase1 As DAODatabase, tmpDataBase2 As DAODatabase
        Dim dbEmpresa As DAODatabase
        ' Receives the stored salary scaled down by a power of ten before comparing it with the
        ' 2005 value.
        Dim VlSalarioContratual As Decimal
        ' Base year of the per-year RaisValor table currently being extended.
        Dim inBase As Short

        ' Errors never stop the routine; each statement continues to the next. Control goes to
        ' Prox or FechaEmpresa only where Err.Number is tested explicitly.
        On Error Resume Next
        Err.Number = 0

        ' Saves the current company connections before any company's database replaces them.
        tmpDataBase1 = glbDataBaseEmpresa
        ' The ODBC connection is saved, and later swapped and restored, only when the platform is
        ' not Access.
        If glbPlataforma <> TipoPlataforma.Access Then tmpDataBase2 = glbDatabaseEmpresaOdbc

        ' Company codes come from RolEmpresas in the main database (glbDataBase), not from a
        ' company database.
        glbSQL = "Select * from RolEmpresas "
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                              glbPlataforma, rs) Then
            ' If the company list cannot be read, nothing is changed and the globals are still the
            ' originals.
            Exit Sub
        End If

        If Not rs.EOF Then
            Do While Not rs.EOF
                Dim CdEmpresa As Short
                ' CdEmpresa picks the company's folder and is passed to TraduzBancoDadosINI to
                ' obtain the database name.
                CdEmpresa = rs("CdEmpresa").Value

                On Error Resume Next
                If Err.Number <> 0 Then
                    GoTo Prox
                End If

                ' Changes into the company's folder, adding a backslash only when glbPathDatabase
                ' lacks one. Example: glbPathDatabase "C:\Dados" and company 7 give
                ' "C:\Dados\0007".
                ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") &
                      VB6Methods.Format6(CdEmpresa, "0000", 0, 0))
                ' A missing folder sets Err.Number, and the company is skipped without opening any
                ' database.
                If Err.Number <> 0 Then GoTo Prox

                ' glbItemSelect now holds the company's database name. It is overwritten further
                ' down, so it must be used for the catalog query and the connection first.
                glbItemSelect = TraduzBancoDadosINI(CdEmpresa, "")

                ' Looks the name up in master.dbo.sysdatabases, comparing upper-cased names.
                ' Single quotes are doubled so the name stays one literal.
                glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" &
                         Replace(UCase(CStr(glbItemSelect)), "'", "''") & "'"
                ' A failed catalog query ends the whole routine, and the companies that follow are
                ' not processed. The result lands in glbSnapShot, which is read next.
                If Not supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                      glbPlataforma) Then
                    Exit Sub
                End If

                ' No matching database means this company is skipped. The snapshot is closed first
                ' so glbSnapShot can be reused.
                If glbSnapShot.EOF Then
                    Call glbSnapShot.Close()
                    Call dbEmpresa.Close()
                    GoTo Prox
                End If

                ' The catalog result has served its purpose and is closed before the connection is
                ' opened.
                Call glbSnapShot.Close()

                Dim ws As DAOWorkspace
                Dim db As DAODatabase
                ' A fresh ODBC workspace is created for each company.
                ws = VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)
                ' Connects with the global DSN, user and password, selecting the company's
                ' database by the name found above.
                db = ws.OpenDatabase("", False, False,
                                     "ODBC;DSN=" & glbDSN & ";UID=" & glbUID & ";PWD=" & glbPWD &
                                     ";DATABASE=" & glbItemSelect)
                ' In DAO, a QueryTimeout of 0 means statements on this connection have no timeout,
                ' so long ALTERs and UPDATEs are not cut off.
                db.QueryTimeout = 0

                ' From here on, every supCreateRecordset call that passes glbDataBaseEmpresa /
                ' glbDatabaseEmpresaOdbc, including those inside AuditaBaseDados_AuditaDB, acts on
                ' this company.
                glbDataBaseEmpresa = dbEmpresa
                If glbPlataforma <> TipoPlataforma.Access Then glbDatabaseEmpresaOdbc = db

                ' Any error raised while connecting sends control to FechaEmpresa, which moves on
                ' to the next company.
                If Err.Number <> 0 Then
                    GoTo FechaEmpresa
                End If

                ' Cleared so that a missing 2005 row leaves it empty. Val("") is 0, which is not
                ' 100, so the correction then runs.
                glbItemSelect = ""
                ' Reads the Incontrole2 marker for base year 2005. The result is read from
                ' glbSnapShot straight after.
                If supCreateRecordset("select InControle2 from InstalacaoRais where dtAnoBase = 2005", 128,
                                      glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                      TipoRecordset.Logico_Aberto, glbPlataforma) Then
                End If
                If Not glbSnapShot.EOF Then
                    glbItemSelect = CStr(glbSnapShot("InControle2").Value)
                End If
                glbSnapShot.Close()


                ' 100 means the 2005 correction has already been applied to this company. Any
                ' other value, including a missing row, runs it.
                If Val(CStr(glbItemSelect)) <> 100 Then
                    ' The correction needs RaisValor2005. Without that table it jumps to L0 and
                    ' goes straight to the steps every company gets.
                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor2005", " ", " ", 0) Then
                        GoTo L0
                    End If

                    ' The column add, the value updates and the marker update share this
                    ' transaction and are committed together below.
                    supBeginTrans()

                    ' Adds the marker column. When it already exists the statement fails, the
                    ' failure is ignored, and the step continues.
                    glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN Incontrole2 smallint"
                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                          TipoRecordset.Cript, glbPlataforma) Then
                    End If

                    ' Sets the marker to 0 where it is NULL, so the final UPDATE that matches
                    ' Incontrole2 = 0 can find those rows.
                    glbSQL = "UPDATE InstalacaoRais set Incontrole2 = 0"
                    glbSQL = glbSQL & " where Incontrole2 is null"
                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                          TipoRecordset.Cript, glbPlataforma) Then
                    End If

                    ' Selects 2005 RaisAcertoValor rows joined to Funcionario and RaisValor2005 by
                    ' cdMatricula and sqContrato. Only hourly-paid rows (tpPagamento = 'H') are
                    ' kept, and only where the two contractual salaries differ and the
                    ' RaisValor2005 one is positive. DISTINCT keeps one row per matching
                    ' combination; vl carries the RaisValor2005 salary.
                    glbSQL =
                        "Select distinct RaisAcertoValor.*, RaisValor2005.VlSalarioContratual as vl from RaisAcertoValor, Funcionario, RaisValor2005 "
                    glbSQL = glbSQL & " WHERE   RaisAcertoValor.cdMatricula = Funcionario.CdMatricula"
                    glbSQL = glbSQL & " and     RaisAcertoValor.sqContrato = Funcionario.SqContrato"
                    glbSQL = glbSQL & " and     RaisValor2005.cdMatricula = Funcionario.CdMatricula"
                    glbSQL = glbSQL & " and     RaisValor2005.sqContrato = Funcionario.SqContrato"
                    glbSQL = glbSQL & " and     RaisValor2005.cdMatricula = RaisAcertoValor.CdMatricula"
                    glbSQL = glbSQL & " and     RaisValor2005.sqContrato = RaisAcertoValor.SqContrato"
                    glbSQL = glbSQL &
                             " and   RaisValor2005.VlSalarioContratual <> RaisAcertoValor.VlSalarioContratual"
                    glbSQL = glbSQL & " and   RaisValor2005.VlSalarioContratual > 0"
                    glbSQL = glbSQL & " and   RaisAcertoValor.dtAnoBase = 2005"
                    glbSQL = glbSQL & " and   tpPagamento = 'H'"
                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                          TipoRecordset.Logico_Aberto, glbPlataforma, rsAcerto) Then
                    End If

                    ' Each candidate row is checked against the 2005 value. rsAcerto must have
                    ' been opened by the query above.
                    Do While Not rsAcerto.EOF
                        ' Divides the stored salary by the power of ten that brings it into [1,
                        ' 10), for values from 1 up to 10,000,000. Example: 4567 falls in the <
                        ' 10000 band and becomes 4.567. 85 becomes 8.5. Values below 10 are kept
                        ' as they are.
                        If rsAcerto("vlSalarioContratual").Value < 10 Then
                            VlSalarioContratual = rsAcerto("vlSalarioContratual").Value / 1
                        ElseIf rsAcerto("vlSalarioContratual").Value < 100 Then
                            VlSalarioContratual = rsAcerto("vlSalarioContratual").Value / 10
                        ElseIf rsAcerto("vlSalarioContratual").Value < 1000 Then
                            VlSalarioContratual = rsAcerto("vlSalarioContratual").Value / 100
                        ElseIf rsAcerto("vlSalarioContratual").Value < 10000 Then
                            VlSalarioContratual = rsAcerto("vlSalarioContratual").Value / 1000
                        ElseIf rsAcerto("vlSalarioContratual").Value < 100000 Then
                            VlSalarioContratual = rsAcerto("vlSalarioContratual").Value / 10000
                        ElseIf rsAcerto("vlSalarioContratual").Value < 1000000 Then
                            VlSalarioContratual = rsAcerto("vlSalarioContratual").Value / 100000
                        Else
                            VlSalarioContratual = rsAcerto("vlSalarioContratual").Value / 1000000
                        End If

                        ' Rewrites a row only when its scaled value equals the 2005 value exactly.
                        ' Example: a stored 4567 with vl 4.567 is rewritten to 4.567. With vl
                        ' 45.67 the row is left alone, because the scaled value 4.567 does not
                        ' match.
                        If VlSalarioContratual = rsAcerto("vl").Value Then
                            ' Writes the 2005 value formatted with fourteen decimals and passed
                            ' through supConverteNumeroFormatoAmericano before it is embedded as a
                            ' numeric literal.
                            glbSQL = "UPDATE RaisAcertoValor set vlSalarioContratual = " &
                                     supConverteNumeroFormatoAmericano(VB6Methods.Format6(rsAcerto("vl").Value,
                                                                               "0.00000000000000", 0, 0))
                            glbSQL = glbSQL & " where dtAnoBase = 2005"
                            ' The key is the 2005 base year plus the employee's cdMatricula and
                            ' sqContrato from the current row, so only that contract's row
                            ' changes.
                            glbSQL = glbSQL & " and cdMatricula = " & rsAcerto("cdMatricula").Value
                            glbSQL = glbSQL & " and sqContrato = " & rsAcerto("Sqcontrato").Value
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If
                        End If
                        rsAcerto.MoveNext()
                    Loop

                    ' Marks the 2005 row as done. Later calls then read 100 and skip the whole
                    ' correction for this company.
                    glbSQL = "UPDATE InstalacaoRais set Incontrole2 = 100"
                    glbSQL = glbSQL & " where Incontrole2 = 0 AND dtAnoBase = 2005"
                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                          TipoRecordset.Cript, glbPlataforma) Then
                    End If

                    ' Commits the marker column, the rewritten salaries and the marker value
                    ' together.
                    Call supCommitTrans()
                    rsAcerto.Close()
                End If

' Reached after the correction and also when RaisValor2005 is missing. Everything below runs for
' every company whose database opened.
L0:
                ' Turns NULL cdDeficiente values in Rais into 0. The next statement does the same
                ' for rows holding the empty string.
                glbSQL = "UPDATE Rais set cdDeficiente = 0 where cdDeficiente is null"
                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                      TipoRecordset.Cript, glbPlataforma) Then
                End If
                glbSQL = "UPDATE Rais set cdDeficiente = 0 where cdDeficiente = ''"
                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                      TipoRecordset.Cript, glbPlataforma) Then
                End If

                ' Starts one year before glbDtRef's year. The loop condition lets exactly two
                ' passes run: year-1, then year-2. Example: a 2016 reference date extends
                ' RaisValor2015 and then RaisValor2014.
                inBase = Year(glbDtRef) - 1
                Do
                    ' Rais gets CdSindicato only when the table exists and lacks the column. On
                    ' the second pass the column is already there, so nothing is repeated.
                    If AuditaBaseDados_AuditaDB("GP", "Rais", " ", " ", 0) Then
                        If Not AuditaBaseDados_AuditaDB("GP", "Rais", "CdSindicato", " ", 0) Then
                            glbSQL = "ALTER TABLE Rais ADD COLUMN CdSindicato SMALLINT"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If

                            ' Sets the new CdSindicato to 0 wherever it is still NULL.
                            glbSQL = "UPDATE Rais set CdSindicato = 0"
                            glbSQL = glbSQL & " where CdSindicato is null"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If
                        End If
                    End If

                    ' Same check-add-default for RaisAcerto's CdSindicato.
                    If AuditaBaseDados_AuditaDB("GP", "RaisAcerto", " ", " ", 0) Then

                        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcerto", "CdSindicato", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisAcerto ADD COLUMN CdSindicato SMALLINT"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If

                            glbSQL = "UPDATE RaisAcerto set CdSindicato = 0"
                            glbSQL = glbSQL & " where CdSindicato is null"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If
                        End If
                    End If

                    ' Same check-add-default for RaisAcertoValor's CdSindicato.
                    If AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", " ", " ", 0) Then

                        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "CdSindicato", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN CdSindicato SMALLINT"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If

                            glbSQL = "UPDATE RaisAcertoValor set CdSindicato = 0"
                            glbSQL = glbSQL & " where CdSindicato is null"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If
                        End If
                    End If

                    ' Same check-add-default for RaisAgrupada's CdSindicato.
                    If AuditaBaseDados_AuditaDB("GP", "RaisAgrupada", " ", " ", 0) Then

                        If Not AuditaBaseDados_AuditaDB("GP", "RaisAgrupada", "CdSindicato", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisAgrupada ADD COLUMN CdSindicato SMALLINT"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If

                            glbSQL = "UPDATE RaisAgrupada set CdSindicato = 0"
                            glbSQL = glbSQL & " where CdSindicato is null"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If
                        End If
                    End If

                    ' The per-year table name is "RaisValor" followed by the base year. Every
                    ' column below is added only when that year's table exists.
                    If AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), " ", " ", 0) Then

                        ' CdSindicato goes on the per-year table too, with the same NULL-to-0
                        ' default.
                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "CdSindicato", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN CdSindicato SMALLINT"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If

                            glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set CdSindicato = 0"
                            glbSQL = glbSQL & " where CdSindicato is null"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If
                        End If

                        ' The value columns mirror those added to RaisAcertoValor in
                        ' zzz_subAtualizaRotinasAnuais, with the same types, each behind its own
                        ' gate.
                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlFeriasIndenizadas", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlFeriasIndenizadas FLOAT"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If

                            glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlFeriasIndenizadas = 0"
                            glbSQL = glbSQL & " where VlFeriasIndenizadas is null"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If
                        End If

                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlBancoHoras", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlBancoHoras FLOAT"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If

                            glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlBancoHoras = 0"
                            glbSQL = glbSQL & " where VlBancoHoras is null"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If
                        End If

                        ' qtBancoHoras is SMALLINT, like the matching RaisAcertoValor column.
                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "qtBancoHoras", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN qtBancoHoras smallint"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If

                            glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set qtBancoHoras = 0"
                            glbSQL = glbSQL & " where qtBancoHoras is null"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If
                        End If

                        ' DissidioColetivo value and count follow, with the same FLOAT and
                        ' SMALLINT split.
                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlDissidioColetivo", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlDissidioColetivo Float"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If

                            glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlDissidioColetivo = 0"
                            glbSQL = glbSQL & " where VlDissidioColetivo is null"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If
                        End If

                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "qtDissidioColetivo", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN qtDissidioColetivo smallint"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If

                            glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set qtDissidioColetivo = 0"
                            glbSQL = glbSQL & " where qtDissidioColetivo is null"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If
                        End If

                        ' Gratificacoes value and count, each gated separately.
                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlGratificacoes", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlGratificacoes Float"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If

                            glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlGratificacoes = 0"
                            glbSQL = glbSQL & " where VlGratificacoes is null"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If
                        End If

                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "qtGratificacoes", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN qtGratificacoes smallint"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If

                            glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set qtGratificacoes = 0"
                            glbSQL = glbSQL & " where qtGratificacoes is null"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If
                        End If

                        ' VlMultaRescisao, then the five contribution values, all FLOAT.
                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlMultaRescisao", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlMultaRescisao Float"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If

                            glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlMultaRescisao = 0"
                            glbSQL = glbSQL & " where VlMultaRescisao is null"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If
                        End If

                        ' First of the five contribution columns on the per-year table.
                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlContAssociativa1", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlContAssociativa1 Float"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If

                            glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlContAssociativa1 = 0"
                            glbSQL = glbSQL & " where VlContAssociativa1 is null"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If
                        End If

                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlContAssociativa2", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlContAssociativa2 Float"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If

                            glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlContAssociativa2 = 0"
                            glbSQL = glbSQL & " where VlContAssociativa2 is null"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If
                        End If

                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlContSindical", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlContSindical Float"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If

                            glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlContSindical = 0"
                            glbSQL = glbSQL & " where VlContSindical is null"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If
                        End If

                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlContAssistencial", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlContAssistencial Float"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If

                            glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlContAssistencial = 0"
                            glbSQL = glbSQL & " where VlContAssistencial is null"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If
                        End If

                        ' VlContConfederativa is the last column added per year. VlHoras is left
                        ' to zzz_AtualizaCamposOBSATIX1.
                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlContConfederativa", " ", 0) Then
                            glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlContConfederativa Float"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If

                            glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlContConfederativa = 0"
                            glbSQL = glbSQL & " where VlContConfederativa is null"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                                  TipoRecordset.Cript, glbPlataforma) Then
                            End If
                        End If
                    End If
                    ' Steps back one year. The loop stops once the base year is more than one year
                    ' before the starting year.
                    inBase = inBase - 1
                Loop While Year(glbDtRef) - 1 - inBase <= 1

' Reached after the normal steps or straight after a connection error. inBase is reset to its
' starting value here.
FechaEmpresa:
                inBase = Year(glbDtRef) - 1

                ' With an error pending, the close calls are skipped and control goes directly to
                ' the next company.
                If Err.Number <> 0 Then
                    GoTo Prox
                End If

                ' Closes the company connections before the next company replaces them in the
                ' globals.
                Call dbEmpresa.Close()
                If glbPlataforma <> TipoPlataforma.Access Then Call db.Close()
' Every skip path ends here. The cursor advances so the loop visits each RolEmpresas row once.
Prox:
                rs.MoveNext()
            Loop
        End If

        ' The company list is released only after every company has been visited.
        Call rs.Close()

        ' Puts back the connections saved on entry, so code that runs after the upgrade targets
        ' the original company again.
        glbDataBaseEmpresa = tmpDataBase1
        If glbPlataforma <> TipoPlataforma.Access Then glbDatabaseEmpresaOdbc = tmpDataBase2

    End Sub
    ''' <summary>
    ''' Walks the companies the same way as zzz_AtualizaCamposOBSATIX_5150101: folder, catalog
    ''' lookup, connection swap and restore. The only change made here is adding the twelve VlHoras
    ''' columns to the RaisValor table two years before glbDtRef.
    ''' </summary>
    Friend Sub zzz_AtualizaCamposOBSATIX1()
        ' The company list from the main database; the loop advances it at Prox.
        Dim rs As DAORecordset
        ' The company connections current on entry, restored after the loop.
        Dim tmpDataBase1 As DAODatabase, tmpDataBase2 As DAODatabase
        Dim dbEmpresa As DAODatabase
        ' Holds the single base year handled by this routine.
        Dim inBase As Short

        ' Every statement continues after an error. Only the explicit Err.Number checks redirect
        ' to Prox or FechaEmpresa.
        On Error Resume Next
        Err.Number = 0

        ' Saves the current company connections before the loop swaps them.
        tmpDataBase1 = glbDataBaseEmpresa
        If glbPlataforma <> TipoPlataforma.Access Then tmpDataBase2 = glbDatabaseEmpresaOdbc

        ' Reads the company codes from RolEmpresas in the main database.
        glbSQL = "Select * from RolEmpresas "
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                              glbPlataforma, rs) Then
            ' A failed company list leaves everything unchanged.
            Exit Sub
        End If

        If Not rs.EOF Then
            Do While Not rs.EOF
                Dim CdEmpresa As Short
                ' Picks the company folder and database name for this pass.
                CdEmpresa = rs("CdEmpresa").Value

                On Error Resume Next
                If Err.Number <> 0 Then
                    GoTo Prox
                End If

                ' Same folder rule as in the other per-company routine. Company 12 under
                ' "C:\Dados" gives "C:\Dados\0012".
                ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") &
                      VB6Methods.Format6(CdEmpresa, "0000", 0, 0))
                ' A missing folder skips the company.
                If Err.Number <> 0 Then GoTo Prox

                ' glbItemSelect holds the database name until the connection string below is
                ' built.
                glbItemSelect = TraduzBancoDadosINI(CdEmpresa, "")

                ' Upper-cased catalog lookup with single quotes doubled. The result is read from
                ' glbSnapShot.
                glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" &
                         Replace(UCase(CStr(glbItemSelect)), "'", "''") & "'"
                ' A failed catalog query ends the routine; the remaining companies are not
                ' processed.
                If Not supCreateRecordset(glbSQL, Nothing, glbDataBase, glbDataBaseODBC, TipoRecordset.Logico_Aberto,
                                      glbPlataforma) Then
                    Exit Sub
                End If

                ' A database not found in the catalog means the company is skipped.
                If glbSnapShot.EOF Then
                    Call glbSnapShot.Close()
                    Call dbEmpresa.Close()
                    GoTo Prox
                End If

                Call glbSnapShot.Close()

                Dim ws As DAOWorkspace
                Dim db As DAODatabase
                ' New ODBC workspace and connection for each company, using the global DSN
                ' credentials.
                ws = VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)
                db = ws.OpenDatabase("", False, False,
                                     "ODBC;DSN=" & glbDSN & ";UID=" & glbUID & ";PWD=" & glbPWD &
                                     ";DATABASE=" & glbItemSelect)
                ' In DAO, 0 means no query timeout on this connection.
                db.QueryTimeout = 0

                ' Redirects the company globals, so the audit checks and DDL below act on this
                ' company.
                glbDataBaseEmpresa = dbEmpresa
                If glbPlataforma <> TipoPlataforma.Access Then glbDatabaseEmpresaOdbc = db

                ' A connection error skips the work and goes straight to FechaEmpresa.
                If Err.Number <> 0 Then
                    GoTo FechaEmpresa
                End If

                ' The table used is two years before glbDtRef's year. Example: a 2016 reference
                ' date gives RaisValor2014. Nothing is done when that table is absent.
                inBase = Year(glbDtRef) - 2
                If AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), " ", " ", 0) Then

                    ' Each of the twelve columns is checked on its own, so a table that already
                    ' has some of them gets only the rest.
                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlHoras1", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlHoras1 SMALLINT"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If

                        ' Sets the new column to 0 where it is still NULL, straight after adding
                        ' it.
                        glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlHoras1 = 0"
                        glbSQL = glbSQL & " where VlHoras1 is null"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If

                    ' VlHoras2: same check, add and default.
                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlHoras2", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlHoras2 SMALLINT"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If

                        glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlHoras2 = 0"
                        glbSQL = glbSQL & " where VlHoras2 is null"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If

                    ' VlHoras3: same check, add and default.
                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlHoras3", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlHoras3 SMALLINT"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If

                        glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlHoras3 = 0"
                        glbSQL = glbSQL & " where VlHoras3 is null"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If

                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlHoras4", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlHoras4 SMALLINT"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If

                        glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlHoras4 = 0"
                        glbSQL = glbSQL & " where VlHoras4 is null"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If

                    ' VlHoras5: same check, add and default.
                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlHoras5", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlHoras5 SMALLINT"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If

                        glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlHoras5 = 0"
                        glbSQL = glbSQL & " where VlHoras5 is null"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If

                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlHoras6", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlHoras6 SMALLINT"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If

                        glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlHoras6 = 0"
                        glbSQL = glbSQL & " where VlHoras6 is null"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If

                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlHoras7", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlHoras7 SMALLINT"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If

                        glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlHoras7 = 0"
                        glbSQL = glbSQL & " where VlHoras7 is null"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If

                    ' VlHoras8: same check, add and default.
                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlHoras8", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlHoras8 SMALLINT"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If

                        glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlHoras8 = 0"
                        glbSQL = glbSQL & " where VlHoras8 is null"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If

                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlHoras9", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlHoras9 SMALLINT"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If

                        glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlHoras9 = 0"
                        glbSQL = glbSQL & " where VlHoras9 is null"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If

                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlHoras10", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlHoras10 SMALLINT"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If

                        glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlHoras10 = 0"
                        glbSQL = glbSQL & " where VlHoras10 is null"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If

                    ' VlHoras11: same check, add and default.
                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlHoras11", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlHoras11 SMALLINT"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If

                        glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlHoras11 = 0"
                        glbSQL = glbSQL & " where VlHoras11 is null"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If

                    ' VlHoras12 is the last column. The same SMALLINT type is used as for
                    ' RaisAcertoValor.
                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(inBase), "VlHoras12", " ", 0) Then
                        glbSQL = "ALTER TABLE RaisValor" & CStr(inBase) & " ADD COLUMN VlHoras12 SMALLINT"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If

                        glbSQL = "UPDATE RaisValor" & CStr(inBase) & " set VlHoras12 = 0"
                        glbSQL = glbSQL & " where VlHoras12 is null"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaOdbc,
                                              TipoRecordset.Cript, glbPlataforma) Then
                        End If
                    End If
                End If

' Reached after the work or after a connection error. With an error pending, the closes are
' skipped.
FechaEmpresa:
                If Err.Number <> 0 Then
                    GoTo Prox
                End If

                ' Closes the company connections before moving on.
                Call dbEmpresa.Close()
                If glbPlataforma <> TipoPlataforma.Access Then Call db.Close()
' Every skip path joins here to move to the next company.
Prox:
                rs.MoveNext()
            Loop
        End If

        ' The company list is released after the last company.
        Call rs.Close()

        ' Restores the connections saved on entry, so later code targets the original company
        ' database.
        glbDataBaseEmpresa = tmpDataBase1
        If glbPlataforma <> TipoPlataforma.Access Then glbDatabaseEmpresaOdbc = tmpDataBase2
    End Sub
End Module
