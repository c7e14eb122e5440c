' Brings a company database up to version 5160108. It adds columns to Instalacao14Salario and
' Var_TiposDeCadastro, creates GRUPO_FALTAS_AFAST_14SAL, and moves the inPerde14Sal flags of
' Ausencia and MOTIVOAFASTAMENTOINTERVALO into a new GRUPOFALTAAFAST group before dropping that
' column. AtualizaVersao5160108 runs the steps in a fixed order and stamps the version only if no
' runtime error jumped to ProcError. Each step it calls first checks the schema through
' AuditaBaseDados_AuditaDB, so a rerun skips work already done. Statements share the global
' glbSQL, and subTrataErro logs whatever glbSQL holds together with Err into locFile.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6FileMethods

Module Version5160108Upgrade
    ''' <summary>
    ''' GRUPO_FALTAS_AFAST_14SAL is created before VI_ConverteGrupoFaltasAfast14Salario inserts into
    ''' it. A statement that returns False is only logged, so later steps still run. A runtime error
    ''' instead jumps to ProcError, which skips both version updates.
    ''' </summary>
    Public Sub AtualizaVersao5160108()
        glbDtRef = LeDataReferencia

        On Error GoTo ProcError

        VI_AtualizaTabelaInstalacao14Salario()
        VI_CriaTabelaGRUPO_FALTAS_AFAST_14SAL()
        VI_ConverteGrupoFaltasAfast14Salario()
        Atualiza_Tabelas_CadVariavel()
        If supAtualizaVersao(5160108, 5160108) Then
            Call AtualizaVersaoEmpresa(5160108, 5160108)
        End If

' Reached both after a runtime error and after normal completion; it performs no cleanup or
' rollback.
ProcError:

    End Sub
    ''' <summary>
    ''' Adds each Var_TiposDeCadastro column only when the audit reports it missing. The NOT NULL
    ''' columns need their DEFAULT so that rows already in the table receive a value (a single
    ''' space, or 0) when the ALTER runs.
    ''' </summary>
    Public Sub Atualiza_Tabelas_CadVariavel()
        If Not modAUDITADB.AuditaBaseDados_AuditaDB("GP", "Var_TiposDeCadastro", "dsTipoCadastroAbreviado", " ", 0) Then
            glbSQL = "Alter table Var_TiposDeCadastro add dsTipoCadastroAbreviado varchar(30) not null default ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                subTrataErro()
            End If
        End If

        If Not modAUDITADB.AuditaBaseDados_AuditaDB("GP", "Var_TiposDeCadastro", "inManutencaoCadastro", " ", 0) Then
            glbSQL = "Alter table Var_TiposDeCadastro add inManutencaoCadastro smallint not null default 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                subTrataErro()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Drops every default constraint bound to parTabela.parCampo, which SQL Server requires before
    ''' ALTER TABLE ... DROP COLUMN can remove that column. Constraints are found by joining
    ''' sys.default_constraints to sys.columns on object id and column id, and single quotes in the
    ''' arguments are doubled so they stay inside the literals. The query tags every row
    ''' 'CONSTRAINT', which selects the DROP CONSTRAINT form below. With no default present, the
    ''' loop runs zero times between an empty begin and commit.
    ''' </summary>
    Public Sub ExcluiDefault(parTabela As String, parCampo As String)

        Dim locSQL As String = "SELECT 'CONSTRAINT' as Type, C.Name "
        locSQL += " from sys.default_constraints c"
        locSQL += " inner join sys.columns o on c.parent_object_id = o.object_id and o.column_id = c.parent_column_id"
        locSQL += " where OBJECT_NAME(c.parent_object_id) = '" & Replace(parTabela, "'", "''") & "'"
        locSQL += "  and O.Name = '" & Replace(parCampo, "'", "''") & "'"

        Dim rsCampos As DAORecordset

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsCampos) Then
            subTrataErro()
        End If

        supBeginTrans()

        Do While Not rsCampos.EOF
            Select Case rsCampos("Type").Value
                Case "CONSTRAINT"
                    locSQL = "ALTER TABLE " & UCase(parTabela) & " DROP CONSTRAINT " & UCase(rsCampos("Name").Value)
                Case "INDEX"
                    locSQL = "DROP INDEX " & UCase(parTabela) & "." & UCase(rsCampos("Name").Value)
                Case "STATISTICS"
                    locSQL = "DROP STATISTICS " & UCase(parTabela) & "." & UCase(rsCampos("Name").Value)
            End Select

            If Not supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                subTrataErro()
            End If

            rsCampos.MoveNext()
        Loop
        supCommitTrans()
        rsCampos.Close()
    End Sub
    ''' <summary>
    ''' Adds inPagamentoProporcional with default 0, then sets every existing row to -1 (True in
    ''' VB). Installations present before the upgrade are therefore flagged, while rows inserted
    ''' later without a value get 0. The update sits inside the same column-missing check, so
    ''' rerunning never overwrites values changed after the column was added.
    ''' </summary>
    Public Sub VI_AtualizaTabelaInstalacao14Salario()
        If Not modAUDITADB.AuditaBaseDados_AuditaDB("GP", "Instalacao14Salario", "inPagamentoProporcional", " ", 0) Then
            glbSQL = "Alter table Instalacao14Salario add inPagamentoProporcional smallint not null default 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                subTrataErro()
            End If

            glbSQL = "Update Instalacao14Salario set inPagamentoProporcional = -1"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                subTrataErro()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Appends the text currently in glbSQL, then the current Err number and message, to locFile.
    ''' </summary>
    Private Sub subTrataErro()
        FilePrintLine6(locFile, glbSQL)
        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
    End Sub

    ''' <summary>
    ''' Runs only when the audit finds no such table. CD_GRUPO is the primary key, so each group
    ''' code can be listed once; ID is a separate identity column that the server fills.
    ''' </summary>
    Public Sub VI_CriaTabelaGRUPO_FALTAS_AFAST_14SAL()
        If Not AuditaBaseDados_AuditaDB("GP", "GRUPO_FALTAS_AFAST_14SAL", " ", " ", 0) Then
            glbSQL = " CREATE TABLE dbo.GRUPO_FALTAS_AFAST_14SAL"
            glbSQL = glbSQL & " ("
            glbSQL = glbSQL & " ID            BIGINT IDENTITY NOT NULL,"
            glbSQL = glbSQL & " CD_GRUPO      SMALLINT,"
            glbSQL = glbSQL & " CONSTRAINT PK_GRUPO_FALTAS_AFAST_14SAL PRIMARY KEY (CD_GRUPO)"
            glbSQL = glbSQL & " )"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                subTrataErro()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Runs only while Ausencia still has the old inPerde14Sal column, and that column is dropped
    ''' at the end, so a completed conversion is not repeated. Flagged absences and leave intervals
    ''' become items of one new GRUPOFALTAAFAST group. That group is then registered in
    ''' GRUPO_FALTAS_AFAST_14SAL before the flag column is removed from the four tables that carried
    ''' it.
    ''' </summary>
    Public Sub VI_ConverteGrupoFaltasAfast14Salario()
        Dim locGrupoTemp As Integer
        If AuditaBaseDados_AuditaDB("GP", "AUSENCIA", "inPerde14Sal", " ", 0) Then
            ' Probes group codes from 1 upward and stops at the first code with no GRUPOFALTAAFAST
            ' row. For example, with groups 1, 2 and 4 present, the probes of 1 and 2 find rows
            ' and 3 is chosen. Called without a recordset argument, supCreateRecordset leaves its
            ' result in glbSnapShot, which each pass closes.
            Do
                locGrupoTemp = locGrupoTemp + 1

                glbSQL = "Select CdGrupo from GRUPOFALTAAFAST"
                glbSQL = glbSQL & " where cdGrupo =" & locGrupoTemp

                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma)

                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    Exit Do
                End If
                glbSnapShot.Close()
            Loop
            ' The flagged Ausencia rows are opened into glbSnapShot here but read only after the
            ' two header inserts below. The loop relies on those inserts leaving glbSnapShot on
            ' this result.
            glbSQL = "Select * from Ausencia "
            glbSQL += " where inPerde14Sal = -1"

            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma)

            glbSQL = "INSERT INTO dbo.GRUPOFALTAAFAST (CdGrupo, NmGrupo)"
            glbSQL = glbSQL & " VALUES ("
            glbSQL = glbSQL & locGrupoTemp & ","
            glbSQL = glbSQL & """" & supDuplicaAspas("Grupo para 14º Salário") & """"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                subTrataErro()
            End If

            glbSQL = "INSERT INTO dbo.GRUPOFALTAAFASTITEMDIA (CdGrupo, nrSequencia, NrDiasDe, NrDiasAte, NrDiasTabela)"
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & locGrupoTemp & ","
            glbSQL = glbSQL & "1,"
            glbSQL = glbSQL & "1,"
            glbSQL = glbSQL & "9999,"
            glbSQL = glbSQL & "99999"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                subTrataErro()
            End If

            ' Each flagged absence becomes a type-1 item keyed by cdAusencia. Its sqIntervalo is
            ' fixed at 0, unlike the type-2 items below, which copy theirs.
            Do While Not glbSnapShot.EOF
                'Para que não afete o período aquisitivo de férias...
                glbSQL = "INSERT INTO dbo.GRUPOFALTAAFASTITEM (CdGrupo, tpItem, cdItem, sqIntervalo, inNaoAlteraPeriodoFerias)"
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & locGrupoTemp & " , "
                glbSQL = glbSQL & " 1, "
                glbSQL = glbSQL & glbSnapShot("cdAusencia").Value & ", "
                glbSQL = glbSQL & "0, "
                glbSQL = glbSQL & "-1 "
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    subTrataErro()
                End If

                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()

            glbSQL = "Select * from MOTIVOAFASTAMENTOINTERVALO "
            glbSQL += " where inPerde14Sal = -1"

            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma)

            ' Flagged leave intervals become type-2 items that keep their own sqIntervalo, so one
            ' cdAfastamento yields one item per flagged interval.
            Do While Not glbSnapShot.EOF
                glbSQL = "INSERT INTO dbo.GRUPOFALTAAFASTITEM (CdGrupo, tpItem, cdItem, sqIntervalo, inNaoAlteraPeriodoFerias)"
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & locGrupoTemp & " , "
                glbSQL = glbSQL & " 2, "
                glbSQL = glbSQL & glbSnapShot("cdAfastamento").Value & ", "
                glbSQL = glbSQL & glbSnapShot("sqIntervalo").Value & ", "
                glbSQL = glbSQL & "-1 "
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    subTrataErro()
                End If

                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()

            ' Links the new group to GRUPO_FALTAS_AFAST_14SAL, replacing the per-row inPerde14Sal
            ' flags converted above.
            glbSQL = "INSERT INTO dbo.GRUPO_FALTAS_AFAST_14SAL (CD_GRUPO)"
            glbSQL = glbSQL & " VALUES ("
            glbSQL = glbSQL & locGrupoTemp
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                subTrataErro()
            End If

            ' supTrataDependenciaTabela is called for all four tables holding inPerde14Sal before
            ' any of them is altered. The history tables are treated the same way as the live
            ' ones.
            Call supTrataDependenciaTabela(glbDataBaseEmpresa, _
                                           glbDatabaseEmpresaODBC, _
                                           glbPlataforma, _
                                           "Ausencia", _
                                           "inPerde14Sal", _
                                           2)

            Call supTrataDependenciaTabela(glbDataBaseEmpresa, _
                                           glbDatabaseEmpresaODBC, _
                                           glbPlataforma, _
                                           "MOTIVOAFASTAMENTOINTERVALO", _
                                           "inPerde14Sal", _
                                           2)


            Call supTrataDependenciaTabela(glbDataBaseEmpresa, _
                                           glbDatabaseEmpresaODBC, _
                                           glbPlataforma, _
                                           "Ausencia_Historico", _
                                           "inPerde14Sal", _
                                           2)

            Call supTrataDependenciaTabela(glbDataBaseEmpresa, _
                                           glbDatabaseEmpresaODBC, _
                                           glbPlataforma, _
                                           "MOTIVOAFASTAMENTOINTERVALO_Historico", _
                                           "inPerde14Sal", _
                                           2)
            ' For each table, the column's defaults are dropped first, because the DROP COLUMN
            ' would otherwise fail on the bound default. This happens only after the flags have
            ' been copied into group items, since the values are lost once the column is gone.
            Call ExcluiDefault("Ausencia", "inPerde14Sal")
            glbSQL = "Alter Table Ausencia Drop Column inPerde14Sal"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                subTrataErro()
            End If
            Call ExcluiDefault("MOTIVOAFASTAMENTOINTERVALO", "inPerde14Sal")

            glbSQL = "Alter Table MOTIVOAFASTAMENTOINTERVALO Drop Column inPerde14Sal"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                subTrataErro()
            End If


            Call ExcluiDefault("Ausencia_Historico", "inPerde14Sal")
            glbSQL = "Alter Table Ausencia_Historico Drop Column inPerde14Sal"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                subTrataErro()
            End If


            Call ExcluiDefault("MOTIVOAFASTAMENTOINTERVALO_Historico", "inPerde14Sal")
            glbSQL = "Alter Table MOTIVOAFASTAMENTOINTERVALO_Historico Drop Column inPerde14Sal"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                subTrataErro()
            End If

        End If

    End Sub
End Module
