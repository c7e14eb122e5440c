' Upgrades a company's payroll database schema and data for version 5080300. AtualizaVersao5080300
' is the public entry point: it runs each step in a fixed order and then records the new version.
' Each step builds its SQL in the shared glbSQL and runs it through supCreateRecordset against
' glbDataBaseEmpresa or its ODBC counterpart, choosing syntax by glbPlataforma. Most steps first
' ask AuditaBaseDados whether a table or column is already there, so a rerun skips structure that
' already exists. Failures are written with their SQL and error to locFile and set
' glbRelatorioCancelado, and the step carries on with its next statement.
Imports SULibrary
Imports VBLibrary

Module SchemaUpgrade5080300
    ''' <summary>
    ''' Rebuilds up to three Beneficiario text columns (DsEndereco, NmBeneficiario, DsComplemento)
    ''' as TEXT(50). Each column is rebuilt only when AuditaBaseDados, checking it against type "A"
    ''' and size 50, returns 0. Every rebuild uses the same sequence: add a Work column, copy the
    ''' data into it, clear dependencies, drop the column, add it again, copy the data back, then
    ''' drop Work. The copy must come before the drop, or the column's values would be lost.
    ''' </summary>
    Private Sub AtualizaTabelaBeneficiario50803()

        'cria o novo campo

        If AuditaBaseDados("GP", "Beneficiario", " ", " ", 0) <> 0 Then
            ' This is the first of three independent blocks. Each is decided by its own audit
            ' call, so any mix of the three columns may be rebuilt in one run.
            If AuditaBaseDados("GP", "Beneficiario", "DsEndereco", "A", 50) = 0 Then

                ' A Work column left behind by an interrupted earlier run is dropped first,
                ' because the ADD COLUMN Work below fails if the column already exists. Only this
                ' block checks for it. The later blocks add Work without checking.
                If AuditaBaseDados("GP", "Beneficiario", "Work", " ", 0) <> 0 Then

                    glbSQL = "ALTER TABLE Beneficiario Drop COLUMN Work"
                    ' supCreateRecordset returns False on failure. The SQL text and the VB error
                    ' number and message are then written to locFile and glbRelatorioCancelado is
                    ' set, but execution goes on to the next statement.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                    Else
                        ' Only platform 1 works with a DAO TableDefs collection here. The other
                        ' platforms just run the statement.
                        If glbPlataforma = 1 Then
                            glbDataBaseEmpresa.TableDefs.Refresh()
                        End If
                    End If

                End If

                ' Work gets the same TEXT(50) type as the rebuilt column, so the values copied
                ' back at the end fit the new size.
                glbSQL = "ALTER TABLE Beneficiario ADD COLUMN Work TEXT(50)"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

                'refresh na tabela para ter certeza que enxerga o novo campo

                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

                ' There is no WHERE clause, so every row's value is saved into Work before the
                ' original column is dropped. An empty table simply copies nothing.
                glbSQL = "UPDATE Beneficiario set Work = DsEndereco"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

                'Se o campo contem uma for_¿ka referenciado destroi o FK

                If supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "Beneficiario", "DsEndereco", 2) = False Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

                ' Dropping and re-adding is how the column gets its new type. These statements use
                ' the ADD COLUMN / DROP COLUMN form for every platform.
                glbSQL = "ALTER TABLE Beneficiario Drop COLUMN DsEndereco"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

                ' The column comes back empty as TEXT(50). Every row holds NULL in it until the
                ' copy from Work below.
                glbSQL = "ALTER TABLE Beneficiario ADD COLUMN DsEndereco TEXT(50)"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

                'refresh na tabela para ter certeza que enxerga o novo campo

                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

                ' Puts each row's saved value back into the rebuilt column. This must run before
                ' Work is dropped, or the data is gone.
                glbSQL = "UPDATE Beneficiario set DsEndereco = Work"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

                ' Dropping Work here leaves the table ready for the next block, which adds Work
                ' again.
                glbSQL = "ALTER TABLE Beneficiario DROP COLUMN Work"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If

            ' Same rebuild for NmBeneficiario. It runs whether or not the DsEndereco block did.
            If AuditaBaseDados("GP", "Beneficiario", "NmBeneficiario", "A", 50) = 0 Then

                glbSQL = "ALTER TABLE Beneficiario ADD COLUMN Work TEXT(50)"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

                'refresh na tabela para ter certeza que enxerga o novo campo

                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

                ' The copy into Work must come before the dependency cleanup and the drop that
                ' follow.
                glbSQL = "UPDATE Beneficiario set Work = NmBeneficiario"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

                'Se o campo contem uma for_¿ka referenciado destroi o FK
                If supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "Beneficiario", "NmBeneficiario", 2) = False Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

                glbSQL = "ALTER TABLE Beneficiario Drop COLUMN NmBeneficiario"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

                glbSQL = "ALTER TABLE Beneficiario ADD COLUMN NmBeneficiario TEXT(50)"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

                'refresh na tabela para ter certeza que enxerga o novo campo
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

                ' The saved names return from Work before Work is removed below.
                glbSQL = "UPDATE Beneficiario set NmBeneficiario = Work"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

                glbSQL = "ALTER TABLE Beneficiario DROP COLUMN Work"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If

            ' Third and last rebuild, for DsComplemento, using the same sequence as the two blocks
            ' above.
            If AuditaBaseDados("GP", "Beneficiario", "DsComplemento", "A", 50) = 0 Then

                glbSQL = "ALTER TABLE Beneficiario ADD COLUMN Work TEXT(50)"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

                'refresh na tabela para ter certeza que enxerga o novo campo

                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

                ' With no WHERE clause, every row's DsComplemento is kept in Work.
                glbSQL = "UPDATE Beneficiario set Work = DsComplemento"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

                'Se o campo contem uma for_¿ka referenciado destroi o FK

                If supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "Beneficiario", "DsComplemento", 2) = False Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

                glbSQL = "ALTER TABLE Beneficiario Drop COLUMN DsComplemento"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

                glbSQL = "ALTER TABLE Beneficiario ADD COLUMN DsComplemento TEXT(50)"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

                'refresh na tabela para ter certeza que enxerga o novo campo
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

                glbSQL = "UPDATE Beneficiario set DsComplemento = Work"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

                glbSQL = "ALTER TABLE Beneficiario DROP COLUMN Work"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    ' Nothing follows in the method, so leaving here has the same effect as
                    ' falling through.
                    Exit Sub
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes verba codes 1225 and 1226 from VerbaTipoProcesso. If FichaFinanceira holds entries
    ''' for those codes before the cutoff date in the literal, it deletes those too. Unlike the
    ''' other steps, a failed statement here only exits: nothing is written to locFile and
    ''' glbRelatorioCancelado is not set.
    ''' </summary>
    Public Sub ExcluiVerbasnaFicha5080300()

        glbSQL = "Delete * from VerbaTipoProcesso"
        glbSQL = glbSQL & " where cdVerba in(1225,1226)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
            Exit Sub
        End If

        ' TOP 1 only probes whether any row exists, since one row is enough to decide that the
        ' delete below is needed.
        glbSQL = "select top 1 dtCompetencia from FichaFinanceira where dtCompetencia < #01/01/2005#"
        glbSQL = glbSQL & " and cdVerba in(1225,1226)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenSnapshot, glbPlataforma) Then
            Exit Sub
        End If
        ' EOF right after opening means no rows matched. The snapshot is closed before leaving so
        ' that it is not left open.
        If glbSnapShot.EOF = True Then
            glbSnapShot.Close()
            Exit Sub
        End If
        glbSnapShot.Close()

        ' Uses the same WHERE conditions as the probe, so it removes exactly the rows the probe
        ' found.
        glbSQL = "delete * from FichaFinanceira"
        glbSQL = glbSQL & " where dtCompetencia < #01/01/2005#"
        glbSQL = glbSQL & " and cdVerba in(1225,1226)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Adds three start-date columns to Funcionario and fills them from the most recent
    ''' HistoricoSalarial row for employees whose dtInicioCargo is NULL. It then adds
    ''' dtInicioPeriodo13S, fills it through a temporary work table from Periodo13sAquisicao or
    ''' dtAdmissao, and finally adds the same column to FuncionarioPadrao.
    ''' </summary>
    Private Sub AtualizaTabelaFuncionario()

        Dim locRsSqlHist As DAORecordset
        Dim locRsSqlFunc As DAORecordset
        Dim locWorkDataValida As Date
        Dim locNomeTabela As String

        locNomeTabela = ""

        ' Here AuditaBaseDados is tested as a Boolean, and a zero/False result means the column is
        ' missing. Platform 1 needs the ADD COLUMN keyword, while the other platforms use plain
        ' ADD.
        If Not AuditaBaseDados("GP", "Funcionario", "dtInicioCargo", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE Funcionario ADD COLUMN dtInicioCargo DATETIME"
            Else
                glbSQL = "ALTER TABLE Funcionario ADD dtInicioCargo  DATETIME"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

        ' Same add-if-missing pattern as above, for dtInicioNivel.
        If Not AuditaBaseDados("GP", "Funcionario", "dtInicioNivel", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE Funcionario ADD COLUMN dtInicioNivel DATETIME"
            Else
                glbSQL = "ALTER TABLE Funcionario ADD dtInicioNivel  DATETIME"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

        ' Same pattern, for dtInicioFaixa. All three columns must exist before the SELECT below
        ' names them.
        If Not AuditaBaseDados("GP", "Funcionario", "dtInicioFaixa", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE Funcionario ADD COLUMN dtInicioFaixa DATETIME"
            Else
                glbSQL = "ALTER TABLE Funcionario ADD dtInicioFaixa  DATETIME"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

        ' Reads every employee, including those whose dates are already set. The NULL test inside
        ' the loop skips those, so dates filled in an earlier run are kept.
        glbSQL = "Select dtInicioCargo, dtInicioNivel,  dtInicioFaixa, cdMatricula, sqContrato from Funcionario "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenSnapshot, glbPlataforma, locRsSqlFunc) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        While locRsSqlFunc.EOF = False

            ' Only dtInicioCargo is tested. When it is NULL, all three dates are written together
            ' from the same value.
            If IsNull(locRsSqlFunc!dtInicioCargo.Value) Then

                glbSQL = "Select * from HistoricoSalarial"
                glbSQL = glbSQL & " where cdMatricula =" & locRsSqlFunc!cdMatricula.Value
                glbSQL = glbSQL & " and sqContrato =" & locRsSqlFunc!sqContrato.Value
                ' Sorting by dtHistorico ascending means MoveLast lands on the newest history
                ' entry for this matricula and contract.
                glbSQL = glbSQL & " order by cdMatricula, sqContrato, dtHistorico"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenSnapshot, glbPlataforma, locRsSqlHist) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

                If locRsSqlHist.EOF = False Then
                    ' MoveLast moves to the final row of the ordered snapshot, which is the latest
                    ' history entry.
                    locRsSqlHist.MoveLast(0)
                    ' dtValidade takes precedence. When it is not a valid date, dtHistorico from
                    ' the same row is used instead.
                    If VB6Methods.IsDate6(locRsSqlHist!dtValidade.Value) Then
                        ' The value passes through day-first text into a Date. The UPDATE below
                        ' formats it again month first for the # literal, so day 5 of month 3 is
                        ' written as 03/05.
                        locWorkDataValida = VB6Methods.Format6(locRsSqlHist!dtValidade.Value, "dd/mm/yyyy", 0, 0)
                    Else
                        locWorkDataValida = VB6Methods.Format6(locRsSqlHist!DtHistorico.Value, "dd/mm/yyyy", 0, 0)
                    End If
                End If

                ' The history snapshot is closed on every pass, whether or not it returned rows.
                locRsSqlHist.Close()

                ' cdMatricula and sqContrato are concatenated without quotes, so both are compared
                ' as numbers in the WHERE clause.
                glbSQL = "UPDATE Funcionario set "
                glbSQL = glbSQL & "dtInicioCargo = #" & VB6Methods.Format6(locWorkDataValida, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ",dtInicioNivel = #" & VB6Methods.Format6(locWorkDataValida, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ",dtInicioFaixa = #" & VB6Methods.Format6(locWorkDataValida, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & " cdMatricula = " & locRsSqlFunc!cdMatricula.Value
                glbSQL = glbSQL & " AND sqContrato = " & locRsSqlFunc!sqContrato.Value
                ' Each employee is updated by its own statement, keyed on matricula and contract,
                ' while the outer snapshot is still open.
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
            End If

            locRsSqlFunc.MoveNext()
        End While

        locRsSqlFunc.Close()

        ' The whole fill, including the work table, runs only when dtInicioPeriodo13S is missing.
        ' The fill therefore happens once, in the run that creates the column.
        If Not AuditaBaseDados("GP", "Funcionario", "dtInicioPeriodo13S", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE Funcionario ADD COLUMN dtInicioPeriodo13S DATETIME"
            Else
                glbSQL = "ALTER TABLE Funcionario ADD dtInicioPeriodo13S  DATETIME"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' Timer gives seconds since midnight, and the "000000" format makes a six-digit
            ' suffix. For example, Timer 3725.4 yields Work003725, so a leftover work table only
            ' clashes if the upgrade runs at the same second of another day.
            locNomeTabela = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            ' Platform 3 builds the work table with CREATE TABLE ... AS SELECT. The others use
            ' SELECT ... INTO, which is why the INTO clause is spliced in just before FROM below.
            If glbPlataforma = 3 Then
                glbSQL = "Create Table " & locNomeTabela & " as Select Funcionario.cdmatricula,Funcionario.Sqcontrato, "
            Else
                glbSQL = "select funcionario.cdmatricula,Funcionario.Sqcontrato, "
            End If


            ' The correlated subquery takes the latest dtInicioPeriodo for each employee contract.
            ' It is NULL when there are no Periodo13sAquisicao rows for that contract.
            glbSQL = glbSQL & "(SELECT max(dtInicioPeriodo) from Periodo13sAquisicao "
            glbSQL = glbSQL & " where Periodo13sAquisicao.cdmatricula = funcionario.cdmatricula "
            glbSQL = glbSQL & " and   Periodo13sAquisicao.SqContrato = funcionario.SqContrato) as dtInicio13s"

            If glbPlataforma = 3 Then
                glbSQL = glbSQL & " FROM Funcionario "

            Else
                glbSQL = glbSQL & " Into " & locNomeTabela
                glbSQL = glbSQL & " FROM Funcionario "
            End If


            ' Only employees with in13Sal = 'S' get a row in the work table.
            glbSQL = glbSQL & " where in13Sal = 'S' "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' NULL start dates are backfilled with dtAdmissao. Platforms 2 and 3 use a correlated
            ' subquery; the remaining platform uses the multi-table UPDATE form with the join in
            ' the WHERE clause.
            If glbPlataforma = 2 Or glbPlataforma = 3 Then
                glbSQL = "Update " & locNomeTabela
                glbSQL = glbSQL & " set dtInicio13s = (Select dtAdmissao from Funcionario"
                glbSQL = glbSQL & " where Funcionario.cdMatricula = " & locNomeTabela & ".cdMatricula"
                glbSQL = glbSQL & " and Funcionario.sqContrato = " & locNomeTabela & ".sqContrato) "
                glbSQL = glbSQL & " where dtInicio13s is null"

            Else
                glbSQL = "Update Funcionario," & locNomeTabela
                glbSQL = glbSQL & " set dtInicio13s = dtAdmissao"
                glbSQL = glbSQL & " where dtInicio13s is null"
                glbSQL = glbSQL & " and Funcionario.cdMatricula = " & locNomeTabela & ".cdMatricula"
                glbSQL = glbSQL & " and Funcionario.sqContrato = " & locNomeTabela & ".sqContrato "
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If


            ' Copies the work table's dates into Funcionario. The subquery form has no outer
            ' WHERE, so employees missing from the work table get NULL. The join form touches only
            ' matching rows.
            If glbPlataforma = 2 Or glbPlataforma = 3 Then
                glbSQL = "UPDATE Funcionario SET "
                glbSQL = glbSQL & " dtInicioPeriodo13s = (Select dtInicio13s "
                glbSQL = glbSQL & " from " & locNomeTabela
                glbSQL = glbSQL & " Where Funcionario.cdMatricula = " & locNomeTabela & ".cdMatricula"
                glbSQL = glbSQL & " and Funcionario.sqContrato = " & locNomeTabela & ".sqContrato) "
            Else
                glbSQL = "UPDATE " & locNomeTabela & ", Funcionario SET "
                glbSQL = glbSQL & "Funcionario.dtInicioPeriodo13s = " & locNomeTabela & ".dtInicio13s "
                glbSQL = glbSQL & " Where Funcionario.cdMatricula = " & locNomeTabela & ".cdMatricula"
                glbSQL = glbSQL & " and Funcionario.sqContrato = " & locNomeTabela & ".sqContrato"
            End If

            ' A failure here jumps to the label at the end of the method without logging. The work
            ' table stays in place and the FuncionarioPadrao step is skipped.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                GoTo ErroAtualizacao
            End If

            'apagando a tabela work

            glbSQL = "Drop Table " & locNomeTabela
            ' A failed drop also jumps to the end, which skips the FuncionarioPadrao column.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                GoTo ErroAtualizacao
            End If

        End If

        ' FuncionarioPadrao gets the same column as Funcionario but no data fill.
        If Not AuditaBaseDados("GP", "FuncionarioPadrao", "dtInicioPeriodo13S", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE FuncionarioPadrao ADD COLUMN dtInicioPeriodo13S DATETIME"
            Else
                glbSQL = "ALTER TABLE FuncionarioPadrao ADD dtInicioPeriodo13S  DATETIME"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

' Target of the two jumps above. Nothing runs after it, so the method simply returns.
ErroAtualizacao:

    End Sub

    ''' <summary>
    ''' Adds the one-character inOpcaoRateio column to ProjetoVerba when it is missing. Platform 1
    ''' uses TEXT(1) with ADD COLUMN; the others use VARCHAR(1) NULL with plain ADD. Existing rows
    ''' hold NULL in the new column.
    ''' </summary>
    Private Sub AtualizaTabelaProjetoVerba()

        If Not AuditaBaseDados("GP", "ProjetoVerba", "inOpcaoRateio", " ", 0) Then

            'cria o novo campo

            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE ProjetoVerba ADD COLUMN inOpcaoRateio TEXT(1)"
            Else
                glbSQL = "ALTER TABLE ProjetoVerba ADD inOpcaoRateio  VARCHAR(1) NULL"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()

                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Sets glbDtRef, runs the structural and data steps in order, then records version 5080300
    ''' through supAtualizaVersao and AtualizaVersaoEmpresa.
    ''' </summary>
    Public Sub AtualizaVersao5080300()

        'Seta a data de referencia para efetuar pesquisa na FichaFinanceira

        glbDtRef = LeDataReferencia()

        ' A runtime error raised by any step below jumps to the label, which reports it and ends
        ' the upgrade. Steps that already ran are not undone.
        On Error GoTo ErroAtualizacao

        ' Steps that log a failure and set glbRelatorioCancelado do not raise an error, so
        ' execution still reaches the version update below.
        AtualizaTabelaFuncionario()

        'atualize chamar aqui as atualizações estruturais de tabela

        AtualizaTabelaProjetoVerba()

        Cria_Tabela_GPSFuncionarios()

        Cria_Tabela_GPSRateio()

        ' Runs before the Beneficiario rebuild. The two steps touch different tables, so their
        ' relative order carries no data dependency.
        ExcluiVerbasnaFicha5080300()

        AtualizaTabelaBeneficiario50803()


        ' The version is recorded even when a step has set glbRelatorioCancelado, because that
        ' flag is not checked here. Exit Sub is reached only when both calls return True;
        ' otherwise control falls into the label and the message box is shown.
        If supAtualizaVersao(5080300, 5080300) Then
            If AtualizaVersaoEmpresa(5080300, 5080300) Then
                Exit Sub
            End If
        End If

ErroAtualizacao:
        ' supRetornaErroTraduzido turns the current Err into the message shown in a critical
        ' dialog.
        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err(), True), MsgBoxStyle.Critical, Nothing)

    End Sub

    ''' <summary>
    ''' Creates GPSFuncionarios with an eight-column composite primary key when the table is
    ''' missing. The key is a separate statement because its syntax differs by platform: platform 1
    ''' uses CREATE INDEX ... WITH PRIMARY, platform 2 a named clustered constraint, and the others
    ''' an unnamed ALTER TABLE ADD PRIMARY KEY.
    ''' </summary>
    Private Sub Cria_Tabela_GPSFuncionarios()


        ' A blank column name checks for the table itself, so an existing GPSFuncionarios is left
        ' untouched.
        If Not AuditaBaseDados("GP", "GPSFuncionarios", " ", " ", 0) Then

            glbSQL = "CREATE TABLE GPSFuncionarios ("
            glbSQL = glbSQL & "cdFilial SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "inAutonomo SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "pcSAT SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "cdTomador SMALLINT NOT NULL ,"
            ' cdMatricula is FLOAT here, the same type it has in GPSRateio.
            glbSQL = glbSQL & "cdMatricula FLOAT NOT NULL ,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "tpCalculo SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "inCompetencia13 SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "vlBase FLOAT,"
            glbSQL = glbSQL & "vlEmpresa FLOAT,"
            glbSQL = glbSQL & "vlRAT FLOAT NULL ,"
            glbSQL = glbSQL & "vlOutrasEntidades FLOAT,"
            glbSQL = glbSQL & "vlSegurado FLOAT)"


            ' If CREATE TABLE fails, the failure is logged and the key statement below is still
            ' attempted.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Every key column is declared NOT NULL above, which a primary key requires. The value
            ' columns stay nullable.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON GPSFuncionarios"
                glbSQL = glbSQL & "(cdFilial,inAutonomo,pcSAT,cdTomador,cdMatricula,sqContrato,tpCalculo,inCompetencia13) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE GPSFuncionarios WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_GPSFuncionarios PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdFilial,inAutonomo,pcSAT,cdTomador,cdMatricula,sqContrato,tpCalculo,inCompetencia13)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE GPSFuncionarios ADD PRIMARY KEY (cdFilial,inAutonomo,pcSAT,cdTomador,cdMatricula,sqContrato,tpCalculo,inCompetencia13)"

            End If

            If Not supCreateRecordset(glbSQL, &H200, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates GPSRateio in the same way as GPSFuncionarios. Its seven-column key adds cdVerba and
    ''' leaves out pcSAT and tpCalculo.
    ''' </summary>
    Private Sub Cria_Tabela_GPSRateio()

        If Not AuditaBaseDados("GP", "GPSRateio", " ", " ", 0) Then

            glbSQL = "CREATE TABLE GPSRateio ("
            glbSQL = glbSQL & "cdFilial SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "cdTomador SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "inAutonomo SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "cdMatricula FLOAT NOT NULL ,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "inCompetencia13 SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "vlRateio FLOAT)"

            ' If the create fails, the failure is logged and the key statement is still attempted.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Key syntax is chosen per platform, as for GPSFuncionarios, with the column order
            ' matching the table definition above.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON GPSRateio"
                glbSQL = glbSQL & "(cdFilial,cdTomador,inAutonomo,cdMatricula,sqContrato,cdVerba,inCompetencia13) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE GPSRateio WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_GPSRateio PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdFilial,cdTomador,inAutonomo,cdMatricula,sqContrato,cdVerba,inCompetencia13)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE GPSRateio ADD PRIMARY KEY (cdFilial,cdTomador,inAutonomo,cdMatricula,sqContrato,cdVerba,inCompetencia13)"

            End If

            If Not supCreateRecordset(glbSQL, &H200, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If


    End Sub

End Module
