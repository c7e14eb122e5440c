' Applies the 5140700 upgrade to the payroll databases: AtualizaVersao5140700 runs five steps in a
' fixed order and then stamps the version, first with supAtualizaVersao and then with
' AtualizaVersaoEmpresa. Each step builds SQL, mostly in the shared glbSQL string, and runs it
' through supCreateRecordset against either the main connection (glbDatabase) or the company
' connection (glbDataBaseEmpresa). Column additions run only when AuditaBaseDados_AuditaDB returns
' False for that column. The key rework on WEB_Comprovante_Rendimentos_xml goes ahead only after
' funRemovePKTabela has cleared the table's constraints and indexes.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Module VersionUpgrade5140700

    Public Sub AtualizaVersao5140700()

        On Error GoTo AtualizaVersao5140700_Err

        ' The steps run in this order before any version stamp is written, so a failure in a step
        ' lands in the error label with no version recorded.
        Call VI_AtualizaTabelaRolEmpresas()
        Call VI_AtualizaRais()
        Call VI_AtualizaIntXmlDirf()
        Call VI_ExcluiEmpresaMatricula()
        Call VI_RecriaHistoricoCargo_AlteraDataAdmissao()

        ' The sub ends quietly only when both stamps return True; if either returns False, control
        ' falls through into the error label and the translated message is shown, as for a runtime
        ' error.
        If supAtualizaVersao(5140700, 5140700) Then
            If AtualizaVersaoEmpresa(5140700, 5140700) Then
                Exit Sub
            End If
        End If

AtualizaVersao5140700_Err:
        Call MsgBox6(supRetornaErroTraduzido(Err, True), vbCritical, Nothing)
        Exit Sub

    End Sub


    Public Sub VI_ExcluiEmpresaMatricula()

        Dim rdocmd As DAORecordset

        'Verifiar se existe a Tabela no Banco de Dados de Pessoal das Empresas
        glbSQL = "SELECT Name FROM sysobjects Where Name LIKE 'EmpresaMatricula%' AND xtype = 'U'"

        ' Lists user tables (xtype 'U') in the main database whose names start with
        ' EmpresaMatricula; when none match, the loop never runs.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snapshotRecordset, glbPlataforma, rdocmd) Then

            If Not rdocmd.EOF Then

                Do While Not rdocmd.EOF

                    ' Doubling any ']' keeps the whole name inside the brackets. Overwriting
                    ' glbSQL is harmless here because the listing recordset is already open.
                    glbSQL = "DROP TABLE [" & Replace(rdocmd("Name").Value, "]", "]]") & "]"

                    ' The result is not checked, so a table that fails to drop does not stop the
                    ' others.
                    supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.actionSQL, glbPlataforma)

                    rdocmd.MoveNext()

                Loop

            End If

        End If

        rdocmd.Close()

    End Sub

    Public Sub VI_AtualizaTabelaRolEmpresas()

        ' The column is added only when the audit of RolEmpresas.nmFisicoDB returns False, so
        ' running the upgrade again does not add it twice.
        If Not AuditaBaseDados_AuditaDB("GPG", "RolEmpresas", "nmFisicoDB", " ", False) Then

            glbSQL = "ALTER TABLE RolEmpresas ADD COLUMN nmFisicoDB VARCHAR(256)"

            supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.actionSQL, glbPlataforma)

            TORRAVO_GP_GrupoUsuarios(False)

        End If

    End Sub

    Public Sub VI_AtualizaRais()

        If Not AuditaBaseDados_AuditaDB("GP", "InstalacaoRais", "inTipoPonto", " ", False) Then

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN inTipoPonto SMALLINT"

            ' Unlike the previous step, this runs on the company connection.
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.actionSQL, glbPlataforma)

            ' Rows that existed before the column was added get 0 instead of NULL, so old and new
            ' rows hold a defined value.
            glbSQL = "UPDATE InstalacaoRais SET inTipoPonto = 0 WHERE inTipoPonto IS NULL"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.actionSQL, glbPlataforma)

        End If

    End Sub

    Public Sub VI_AtualizaIntXmlDirf()

        'mar/2011 - iten 8: tratando a retirada das novas PKs
        If AuditaBaseDados_AuditaDB("GP", "WEB_Comprovante_Rendimentos_xml", "cdPessoa", "N", 4) Then
            ' If the existing keys and indexes cannot all be removed, the column and key changes
            ' below are skipped and the table stays as it was.
            If Not funRemovePKTabela("WEB_Comprovante_Rendimentos_xml") Then
                Exit Sub
            End If

            ' SQL Server refuses to alter a column that belongs to a key or index, so this has to
            ' follow the removal above. NOT NULL is needed because the column goes into the
            ' primary key next.
            glbSQL = "ALTER TABLE WEB_Comprovante_Rendimentos_xml ALTER COLUMN cdPessoa FLOAT NOT NULL"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.actionSQL, glbPlataforma)

            ' Recreates the primary key over four columns, with cdPessoa now stored as FLOAT.
            glbSQL = "ALTER TABLE WEB_Comprovante_Rendimentos_xml ADD CONSTRAINT chWEB_Comprovante_Rendimentos_xml PRIMARY KEY ("
            glbSQL = glbSQL & "cdEmpresa, cdPessoa, nrAnoBase, cdArquivo)"
            supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.actionSQL, glbPlataforma)
        End If
    End Sub

    ''' <summary>
    ''' Drops every constraint, index and statistics object on the named table in the company
    ''' database. Returns True only when all listed rows were processed; a failed listing query, a
    ''' failed constraint drop or an exception returns False.
    ''' </summary>
    Private Function funRemovePKTabela(ByVal parnmtabela As String) As Boolean

        Dim rdo As DAORecordset
        Dim sSql As String
        Dim bRet As Boolean

        sSql = ""
        bRet = False

        Try
            sSql = "SELECT"
            sSql = sSql & "   CASE"
            sSql = sSql & "     WHEN EXISTS (SELECT"
            sSql = sSql & "                    '*'"
            sSql = sSql & "                  FROM"
            sSql = sSql & "                     Sysobjects AS Sysobjects "
            sSql = sSql & "                  WHERE  Sysobjects.Name = Sysindexes.Name"
            ' The table name has its single quotes doubled so it stays inside the Object_Id string
            ' literal.
            sSql = sSql & "                     AND Sysobjects.Parent_obj =  Object_Id('" & Replace(parnmtabela, "'", "''") & " ')"
            sSql = sSql & "                     AND Sysobjects.Xtype IN ('PK', 'FK', 'U'))"
            sSql = sSql & "       THEN 'CONSTRAINT'"
            ' An index whose status has either bit of this mask set is reported as STATISTICS; one
            ' that matches a PK, FK or U object of the same name under this table is reported as
            ' CONSTRAINT.
            sSql = sSql & "     WHEN Sysindexes.Status & (64 | 8388608) > 0"
            sSql = sSql & "       THEN 'STATISTICS'"
            sSql = sSql & "     ELSE 'INDEX'"
            sSql = sSql & "   END             AS TYPE,"
            sSql = sSql & "   Sysindexes.Name AS Name"
            sSql = sSql & " FROM"
            sSql = sSql & "   Sysindexes AS Sysindexes,"
            sSql = sSql & "   Sysindexkeys AS Sysindexkeys"
            sSql = sSql & " WHERE  Sysindexes.Id = Object_Id('" & Replace(parnmtabela, "'", "''") & " ')"
            ' Legacy sysindexes uses indid 0 for a heap and 255 for text/image data, so only real
            ' indexes between them are listed.
            sSql = sSql & "    AND Sysindexes.Indid > 0"
            sSql = sSql & "    AND Sysindexes.Indid < 255"
            ' The join to Sysindexkeys is on the table id only, so it repeats each index once per
            ' key row; the GROUP BY collapses these to one row per index.
            sSql = sSql & "    AND Sysindexes.Id = Sysindexkeys.Id"
            sSql = sSql & " GROUP  BY"
            sSql = sSql & "   Sysindexes.Id,"
            sSql = sSql & "   Sysindexes.Name,"
            sSql = sSql & "   Sysindexes.Status"
            ' The second query adds the table's foreign key constraints by name; UNION also drops
            ' any row that the first query already returned.
            sSql = sSql & " UNION"
            sSql = sSql & " SELECT"
            sSql = sSql & "   'CONSTRAINT',"
            sSql = sSql & "   Object_Name(Sysconstraints.Constid)"
            sSql = sSql & " FROM"
            sSql = sSql & "   Sysconstraints AS Sysconstraints,"
            sSql = sSql & "   Sysforeignkeys AS Sysforeignkeys"
            sSql = sSql & " WHERE  Sysconstraints.Id = Object_Id('" & Replace(parnmtabela, "'", "''") & " ')"
            sSql = sSql & "    AND Sysconstraints.Constid = Sysforeignkeys.Constid"
            sSql = sSql & " GROUP  BY Sysconstraints.Constid "

            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshotRecordset, glbPlataforma, rdo) Then
                ' Exit Try leaves bRet False, so the caller skips its changes.
                Exit Try
            End If
            rdo.MoveFirst()

            Do While Not rdo.EOF
                sSql = ""
                Select Case rdo("Type").Value
                    Case "CONSTRAINT"
                        sSql = "ALTER TABLE [" & Replace(UCase(parnmtabela), "]", "]]") & "] DROP CONSTRAINT [" & Replace(UCase(rdo("Name").Value), "]", "]]") & "]"
                        ' A failed constraint drop stops the whole removal and returns False,
                        ' because the key cannot be rebuilt while it still exists.
                        If sSql <> "" AndAlso Not supCreateRecordset(sSql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.actionSQL, glbPlataforma) Then
                            rdo.Close()
                            Exit Try
                        End If
                    Case "INDEX", "STATISTICS"
                        ' The row may be either an index or a statistics object, so both drops are
                        ' tried and their results ignored; whichever does not apply simply fails.
                        sSql = " DROP INDEX dbo.[" & Replace(UCase(parnmtabela), "]", "]]") & "].[" & Replace(UCase(rdo("Name").Value), "]", "]]") & "]"
                        supCreateRecordset(sSql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.actionSQL, glbPlataforma)

                        sSql = " DROP STATISTICS dbo.[" & Replace(UCase(parnmtabela), "]", "]]") & "].[" & Replace(UCase(rdo("Name").Value), "]", "]]") & "]"
                        supCreateRecordset(sSql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.actionSQL, glbPlataforma)
                End Select

                rdo.MoveNext()
            Loop
            rdo.Close()
            ' Reached only after every row has been handled.
            bRet = True

        Catch ex As Exception
            ' Exceptions are reported to the user, and the function returns False.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

        funRemovePKTabela = bRet
    End Function

    ''' <summary>
    ''' Inserts one admission-month row into HistoricoCargo, with cdMotivo 1 and zeros in the
    ''' document and contest fields, for each employee contract that the conditions below select.
    ''' </summary>
    Private Sub VI_RecriaHistoricoCargo_AlteraDataAdmissao()

        glbSQL = "Insert into HistoricoCargo"
        glbSQL = glbSQL & " (CdMatricula,SqContrato,DtHistorico,"
        glbSQL = glbSQL & " CdMotivo,CdCargo,nrNivelCargo,dtValidade,"
        glbSQL = glbSQL & " cdFuncaoCargo,sqVaga,cdAtoPessoal,cdTipoDocumentoLegal,"
        glbSQL = glbSQL & " DtAnoDocumentoLegal,NrDocumentoLegal,nrConcurso,"
        glbSQL = glbSQL & " nrInscricaoConcurso,cdAgenteNocivo)"
        glbSQL = glbSQL & " SELECT F.CDMATRICULA  ,"
        glbSQL = glbSQL & " F.SQCONTRATO   ,"
        ' Builds a month/day/year string for the first day of the admission month; an admission in
        ' month 3 gives '3/01/' followed by the year. Reading it correctly depends on the
        ' session's date format.
        glbSQL = glbSQL & " cast( cast(month(f.dtadmissao) as varchar(2)) + '/' + '01' + '/' + cast(year(f.dtadmissao) as varchar(4))  as DATETIME)   as dtHistorico ,"
        glbSQL = glbSQL & " 1 as cdMotivo ,"
        ' Each of these scalar subqueries reads the FichaFinanceiraHeader row for the same
        ' registration and contract at that month with tpregistro 0. It gives NULL when no row
        ' exists, and the statement fails if more than one row matches.
        glbSQL = glbSQL & " ( SELECT FFH.cdCargo from  FichaFinanceiraHeader FFH"
        glbSQL = glbSQL & " Where ffh.cdMatricula = F.cdMatricula And ffh.sqContrato = F.sqContrato"
        glbSQL = glbSQL & " and ffh.dtcompetencia = cast( cast(month(f.dtadmissao) as varchar(2)) + '/' + '01' + '/' + cast(year(f.dtadmissao) as varchar(4))  as DATETIME) and ffh.tpregistro = 0"
        glbSQL = glbSQL & " )  as cdCargo   ,"
        glbSQL = glbSQL & " ( SELECT FFH.nrNivelCargo from FichaFinanceiraHeader FFH"
        glbSQL = glbSQL & " Where ffh.cdMatricula = F.cdMatricula And ffh.sqContrato = F.sqContrato"
        glbSQL = glbSQL & " and ffh.dtcompetencia = cast( cast(month(f.dtadmissao) as varchar(2)) + '/' + '01' + '/' + cast(year(f.dtadmissao) as varchar(4))  as DATETIME) and ffh.tpregistro = 0"
        glbSQL = glbSQL & "    )  as nrNivelCargo   ,"
        ' dtValidade keeps the exact admission date, while dtHistorico is the first of that month.
        glbSQL = glbSQL & "  F.DTADMISSAO   as dtValidade   ,"
        glbSQL = glbSQL & " ( SELECT FFH.cdFuncaoCargo from FichaFinanceiraHeader FFH"
        glbSQL = glbSQL & " Where ffh.cdMatricula = F.cdMatricula And ffh.sqContrato = F.sqContrato"
        glbSQL = glbSQL & " and ffh.dtcompetencia = cast( cast(month(f.dtadmissao) as varchar(2)) + '/' + '01' + '/' + cast(year(f.dtadmissao) as varchar(4))  as DATETIME) and ffh.tpregistro = 0"
        glbSQL = glbSQL & "   )"
        glbSQL = glbSQL & " as cdFuncaoCargo   ,"
        glbSQL = glbSQL & " 0 as sqVaga,"
        glbSQL = glbSQL & " 0 as cdAtoPessoal,"
        glbSQL = glbSQL & " 0 as cdTipoDocumentoLegal,"
        glbSQL = glbSQL & " 0 as DtAnoDocumentoLegal,"
        glbSQL = glbSQL & " 0 as NrDocumentoLegal,"
        glbSQL = glbSQL & " 0 as nrConcurso,"
        glbSQL = glbSQL & " 0 as nrInscricaoConcurso,"
        glbSQL = glbSQL & " ( SELECT FFH.cdAgenteNocivo from FichaFinanceiraHeader FFH"
        glbSQL = glbSQL & " Where ffh.cdMatricula = F.cdMatricula And ffh.sqContrato = F.sqContrato"
        glbSQL = glbSQL & " and ffh.dtcompetencia = cast( cast(month(f.dtadmissao) as varchar(2)) + '/' + '01' + '/' + cast(year(f.dtadmissao) as varchar(4))  as DATETIME) and ffh.tpregistro = 0"
        glbSQL = glbSQL & "   )  as cdAgenteNocivo"
        glbSQL = glbSQL & " From funcionario F"
        glbSQL = glbSQL & " Where"
        glbSQL = glbSQL & " ("
        ' A contract is picked when it lacks a history row with dtValidade in the admission month,
        ' or lacks one with dtHistorico in that month. An inserted row meets both tests, so
        ' running this again does not insert it a second time.
        glbSQL = glbSQL & "    f.cdMatricula not in ("
        glbSQL = glbSQL & "    select cdMatricula from HistoricoCargo"
        glbSQL = glbSQL & "     Where HistoricoCargo.cdMatricula = F.cdMatricula"
        glbSQL = glbSQL & "    and HistoricoCargo.sqContrato = F.SqContrato"
        glbSQL = glbSQL & "       and (YEAR(dtvalidade ) = YEAR(F.DTADMISSAO)"
        glbSQL = glbSQL & "       AND MONTH(dtvalidade ) = MONTH(F.DTADMISSAO)    )"
        glbSQL = glbSQL & "       )"
        glbSQL = glbSQL & " OR"
        glbSQL = glbSQL & "    f.cdMatricula not in ("
        glbSQL = glbSQL & "    select cdMatricula from HistoricoCargo"
        glbSQL = glbSQL & "     Where HistoricoCargo.cdMatricula = F.cdMatricula"
        glbSQL = glbSQL & "    and HistoricoCargo.sqContrato = F.SqContrato"
        glbSQL = glbSQL & "       and ( (YEAR(dthistorico ) = YEAR(F.DTADMISSAO)"
        glbSQL = glbSQL & "       AND MONTH(dthistorico ) = MONTH(F.DTADMISSAO) ) )"
        glbSQL = glbSQL & "       )"
        glbSQL = glbSQL & " )"
        ' Also requires an entry in the log table of the database named in the main connection
        ' string, written from option menuContratosHDA, whose text contains the registration
        ' followed by ' ;Contrato:' and the contract number.
        glbSQL = glbSQL & " and exists (Select * from [" & Replace(supRetornaParametro(glbDataBaseODBC.Connect, "Database", ""), "]", "]]") & "].dbo.log L"
        glbSQL = glbSQL & " where L.dsAtualizacao like '%' + cast(F.cdmatricula as varchar) + ' ;Contrato:' + cast(F.sqcontrato as varchar) + '%'"
        glbSQL = glbSQL & " and L.chOpcao = 'menuContratosHDA' )"

        ' Runs on the company connection, and the result is not checked.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.actionSQL, glbPlataforma)

    End Sub

End Module
