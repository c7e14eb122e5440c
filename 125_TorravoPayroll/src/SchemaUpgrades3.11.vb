' Runs a schema and data upgrade over every company listed in RolEmpresas. For each company whose
' folder and server database both exist, it opens that company's database, points the global
' company connections at it, and sends ALTER and UPDATE statements through supCreateRecordset. A
' control flag in InstalacaoRais (InControle2 for base year 2005) gates a one-time correction of
' RaisAcertoValor salaries inside a transaction. The null-to-zero fixes on Rais and the
' missing-column checks on the Rais tables and on the RaisValor tables for the two years before
' the year of glbDtRef run every time a company reaches that block. AuditaBaseDados_AuditaDB
' reports which tables and columns are present, and errors are absorbed by On Error Resume Next
' and tested through Err.Number at a few points. The global connections saved at the start are put
' back when the company loop finishes.
Imports SULibrary
Imports VBLibrary

Partial Module SchemaUpgrades3

    ''' <summary>
    ''' Takes no arguments and returns nothing. It works through globals: glbDatabase and
    ''' glbDataBaseODBC to list companies, glbDataBaseEmpresa and glbDatabaseEmpresaODBC as the
    ''' target of every statement, glbPlataforma to choose the ODBC path, glbSQL and glbSnapShot as
    ''' scratch, and glbDtRef to pick the year tables.
    ''' </summary>
    Public Sub AtualizaCamposOBSATIX()

        Dim vdbDataBaseDestino As DAODatabase
        ' Saved copy of glbDataBaseEmpresa from before the loop, written back to the global at the
        ' end.
        Dim vdbDataBaseEmpresaO As DAODatabase
        ' Saved copy of glbDatabaseEmpresaODBC, captured and restored only when glbPlataforma is
        ' not 1.
        Dim vdbDataBaseEmpresaODBC As DAODatabase
        ' Company list read from RolEmpresas; one pass of the outer loop per row.
        Dim rsEmpresa As DAORecordset
        Dim vCdEmpresa As Short
        ' Connection opened for the current company's server database; it is closed at the end of
        ' each company's pass when glbPlataforma is not 1.
        Dim vdbDataBaseEmpresa As DAODatabase
        ' Rows that the 2005 salary correction reads; it is opened and closed only inside the
        ' flag-guarded block.
        Dim rsInstalacao As DAORecordset
        ' Year suffix for the RaisValor tables; it starts one year before glbDtRef and goes down
        ' by one on each pass of the inner Do loop.
        Dim vAno As Short

        rsInstalacao = Nothing

        ' From here on, a failing statement does not stop the routine; execution goes on with the
        ' next line. Only the explicit Err.Number tests below react to a failure, so an ALTER on a
        ' column that already exists, or a failed UPDATE, is passed over quietly.
        On Error Resume Next

        Err.Number = 0

        ' The loop repoints the company globals at each company's database, so the current values
        ' are kept here and restored at the end. Code that runs after this routine then sees the
        ' connection it had before.
        vdbDataBaseEmpresaO = glbDataBaseEmpresa
        If glbPlataforma <> 1 Then vdbDataBaseEmpresaODBC = glbDatabaseEmpresaODBC


        ' The company list is read from the main database, not from a company database.
        glbSQL = "Select * from RolEmpresas "

        ' If the list cannot be read, the routine leaves before any global has been changed.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsEmpresa) Then
            Exit Sub
        End If

        If Not rsEmpresa.EOF Then

            Do While Not rsEmpresa.EOF

                ' The company code is used both for the folder name and for resolving the database
                ' name through TraduzBancoDadosINI.
                vCdEmpresa = rsEmpresa("CdEmpresa").Value

                ' Running On Error Resume Next again resets Err for each company, so an error left
                ' over from the previous company does not send this one down the error paths
                ' below.
                On Error Resume Next
                If Err.Number <> 0 Then

                Else

                    ' Changes into the company's folder under glbPathDatabase. A backslash is
                    ' added only when the path does not already end with one, and the code is
                    ' formatted with the "0000" mask. The call is used as a presence test: if the
                    ' folder cannot be entered, Err is set and the company is skipped.
                    ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(vCdEmpresa, "0000", 0, 0))

                    ' A missing folder jumps to proximo with Err still set, so the close steps
                    ' there are also skipped, and the loop moves to the next company.
                    If Err.Number <> 0 Then
                        GoTo proximo
                    Else
                        ' Monta o database da empresa
                        glbItemSelect = TraduzBancoDadosINI(vCdEmpresa, "")

                        ' Looks the resolved name up in the server's database catalog without
                        ' regard to case. Any single quote in the name is doubled so it stays
                        ' inside the SQL string literal.
                        glbSQL = "Select * from master.dbo.sysdatabases " & "where upper(name) = '" & Replace(UCase$(glbItemSelect), "'", "''") & "'"
                        ' This call has no recordset argument; its result is read from glbSnapShot
                        ' right after. An early exit here or at the open below also skips the
                        ' remaining companies and the restore of the saved connections at the end.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
                            Exit Sub
                        End If

                        ' No matching database on the server means this company gets no upgrade,
                        ' and its pass ends here.
                        If glbSnapShot.EOF Then

                            glbSnapShot.Close()

                            vdbDataBaseDestino.Close()

                        Else

                            glbSnapShot.Close()

                            ' An ODBC workspace is created before the company database is opened
                            ' by supAbreBancoDadosODBC.
                            VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

                            If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", vdbDataBaseEmpresa) Then
                                ' APROVEITA NOVO WORKSPACE E ABRE BANCO DE DADOS ODBC, DIRECIONANDO GLOBALMENTE
                                Exit Sub
                            End If

                            ' In DAO a QueryTimeout of 0 means no time limit, so the long ALTER
                            ' and UPDATE statements below are not cut off.
                            vdbDataBaseEmpresa.QueryTimeout = 0

                            glbDataBaseEmpresa = vdbDataBaseDestino

                            ' Pointing the ODBC global at the newly opened company database makes
                            ' every supCreateRecordset call below, which passes
                            ' glbDatabaseEmpresaODBC, run against this company.
                            If glbPlataforma <> 1 Then
                                glbDatabaseEmpresaODBC = vdbDataBaseEmpresa
                            End If

                            ' Any error raised while opening or switching the connection skips the
                            ' entire upgrade for this company.
                            If Err.Number <> 0 Then

                            Else

                                'Rais
                                glbItemSelect = ""

                                ' Reads the control flag for base year 2005. Its result lands in
                                ' glbSnapShot, and glbItemSelect was cleared just before, so a
                                ' missing row leaves it without the value 100.
                                If Not supCreateRecordset("select InControle2 from InstalacaoRais where dtAnoBase = 2005", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then

                                End If

                                If Not glbSnapShot.EOF Then
                                    glbItemSelect = CStr(glbSnapShot("InControle2").Value)
                                End If

                                glbSnapShot.Close()

                                ' The salary correction runs only while the flag is not 100.
                                ' Because the flag is set to 100 at the end of the block, the
                                ' correction is done once per company database.
                                If Val(CStr(glbItemSelect)) <> 100 Then

                                    ' The correction is attempted only when
                                    ' AuditaBaseDados_AuditaDB returns True for RaisValor2005. The
                                    ' table test is the only one here; no column is checked.
                                    If Not AuditaBaseDados_AuditaDB("GP", "RaisValor2005", " ", " ", 0) Then

                                    Else

                                        ' The column add, the salary rewrite and the flag update
                                        ' are grouped in one transaction, committed at
                                        ' supCommitTrans below.
                                        supBeginTrans()

                                        ' raisvalor
                                        glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN Incontrole2 smallint"
                                        ' Adds the flag column when it is missing; if it is
                                        ' already present, the error is absorbed by On Error
                                        ' Resume Next.
                                        If Not supCreateRecordset(glbSQL, 128,
                                                               glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                        End If

                                        ' New or empty flag cells become 0, which is the value the
                                        ' final UPDATE looks for when it marks the correction as
                                        ' done.
                                        glbSQL = "UPDATE InstalacaoRais set Incontrole2 = 0"
                                        glbSQL = glbSQL & " where Incontrole2 is null"
                                        If Not supCreateRecordset(glbSQL, 128,
                                                               glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                        End If

                                        ' Selects RaisAcertoValor rows for base year 2005 that
                                        ' match an employee and contract in both Funcionario and
                                        ' RaisValor2005, where tpPagamento is 'H', the
                                        ' RaisValor2005 contract salary is positive and differs
                                        ' from the RaisAcertoValor one. That RaisValor2005 salary
                                        ' comes back as column vl, and DISTINCT collapses repeated
                                        ' join rows.
                                        glbSQL = "Select distinct RaisAcertoValor.*, RaisValor2005.VlSalarioContratual as vl from RaisAcertoValor, Funcionario, RaisValor2005 "
                                        glbSQL = glbSQL & " WHERE   RaisAcertoValor.cdMatricula = Funcionario.CdMatricula"
                                        glbSQL = glbSQL & " and     RaisAcertoValor.sqContrato = Funcionario.SqContrato"

                                        glbSQL = glbSQL & " and     RaisValor2005.cdMatricula = Funcionario.CdMatricula"
                                        glbSQL = glbSQL & " and     RaisValor2005.sqContrato = Funcionario.SqContrato"

                                        glbSQL = glbSQL & " and     RaisValor2005.cdMatricula = RaisAcertoValor.CdMatricula"
                                        glbSQL = glbSQL & " and     RaisValor2005.sqContrato = RaisAcertoValor.SqContrato"

                                        glbSQL = glbSQL & " and   RaisValor2005.VlSalarioContratual <> RaisAcertoValor.VlSalarioContratual"
                                        glbSQL = glbSQL & " and   RaisValor2005.VlSalarioContratual > 0"
                                        glbSQL = glbSQL & " and   RaisAcertoValor.dtAnoBase = 2005"
                                        glbSQL = glbSQL & " and   tpPagamento = 'H'"

                                        ' Mode 2 with rsInstalacao returns the rows to this
                                        ' routine, while the statements that change data use mode
                                        ' 4 and need no recordset back.
                                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
                                                              glbDatabaseEmpresaODBC, 2, glbPlataforma, rsInstalacao) Then

                                        End If

                                        Dim vSalario As Decimal

                                        Do While Not rsInstalacao.EOF

                                            ' Divides the stored salary by the power of ten that
                                            ' brings it below 10 (values of one million and up are
                                            ' divided by 1,000,000). For example, 1550 falls in
                                            ' the under-10000 branch and becomes 1.55, and 7 stays
                                            ' 7.
                                            If rsInstalacao("vlSalarioContratual").Value < 10 Then
                                                vSalario = rsInstalacao("vlSalarioContratual").Value / 1
                                            ElseIf rsInstalacao("vlSalarioContratual").Value < 100 Then
                                                vSalario = rsInstalacao("vlSalarioContratual").Value / 10
                                            ElseIf rsInstalacao("vlSalarioContratual").Value < 1000 Then
                                                vSalario = rsInstalacao("vlSalarioContratual").Value / 100
                                            ElseIf rsInstalacao("vlSalarioContratual").Value < 10000 Then
                                                vSalario = rsInstalacao("vlSalarioContratual").Value / 1000
                                            ElseIf rsInstalacao("vlSalarioContratual").Value < 100000 Then
                                                vSalario = rsInstalacao("vlSalarioContratual").Value / 10000
                                            ElseIf rsInstalacao("vlSalarioContratual").Value < 1000000 Then
                                                vSalario = rsInstalacao("vlSalarioContratual").Value / 100000
                                            Else
                                                vSalario = rsInstalacao("vlSalarioContratual").Value / 1000000
                                            End If

                                            ' The row is rewritten only when the scaled value
                                            ' equals the RaisValor2005 salary exactly. With
                                            ' RaisAcertoValor at 1550 and vl at 1.55, the row is
                                            ' set to 1.55; with vl at 1.5 it is left alone.
                                            If vSalario = rsInstalacao("vl").Value Then

                                                ' The new value is vl itself, formatted with
                                                ' fourteen decimals and passed through
                                                ' supConverteNumeroFormatoAmericano before it goes
                                                ' into the SQL text.
                                                glbSQL = "UPDATE RaisAcertoValor set vlSalarioContratual = " & supConverteNumeroFormatoAmericano(VB6Methods.Format6(rsInstalacao("vl").Value, "0.00000000000000", 0, 0))
                                                glbSQL = glbSQL & " where dtAnoBase = 2005"

                                                ' Matricula and contract are joined in as bare
                                                ' numbers, which together with the base year select
                                                ' the row to change.
                                                glbSQL = glbSQL & " and cdMatricula = " & rsInstalacao("cdMatricula").Value
                                                glbSQL = glbSQL & " and sqContrato = " & rsInstalacao("Sqcontrato").Value

                                                If Not supCreateRecordset(glbSQL, 128,
                                                                       glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                                End If

                                            End If

                                            ' Every row returned is visited once, whether or not
                                            ' it was rewritten.
                                            rsInstalacao.MoveNext()

                                        Loop

                                        ' Marks the correction as done for 2005 so the flag test
                                        ' above skips this block on later runs. Only rows still
                                        ' holding 0 are changed.
                                        glbSQL = "UPDATE InstalacaoRais set Incontrole2 = 100"
                                        glbSQL = glbSQL & " where Incontrole2 = 0 AND dtAnoBase = 2005"
                                        If Not supCreateRecordset(glbSQL, 128,
                                                               glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                        End If

                                        supCommitTrans()

                                        ' The recordset is closed after the commit, so it stays
                                        ' open for the whole transaction.
                                        rsInstalacao.Close()

                                    End If

                                End If

                                ' These two null-to-zero fixes for cdDeficiente are outside the
                                ' flag test, so they run for every company that reaches this point
                                ' on every run. One catches NULL, the other an empty string.
                                glbSQL = "UPDATE Rais set cdDeficiente = 0 where cdDeficiente is null"
                                If Not supCreateRecordset(glbSQL, 128,
                                                       glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                End If


                                glbSQL = "UPDATE Rais set cdDeficiente = 0 where cdDeficiente = ''"
                                If Not supCreateRecordset(glbSQL, 128,
                                                       glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                End If

                                ' The year tables are checked for the two years before the year of
                                ' glbDtRef, starting with the more recent one.
                                vAno = Year(glbDtRef) - 1

                                'Rais
                                zzz_CriaTabelaInstalacaoAssociativa()

                                ' Each pass works on Rais, RaisAcerto, RaisAcertoValor,
                                ' RaisAgrupada and the RaisValor table for the current vAno. The
                                ' first four do not depend on vAno, so they are visited on both
                                ' passes and the column check decides again whether anything is
                                ' added.
                                Do

                                    ' A table is touched only when it is reported present, and a
                                    ' column is added only when its own check returns False.
                                    If AuditaBaseDados_AuditaDB("GP", "Rais", " ", " ", 0) Then

                                        If Not AuditaBaseDados_AuditaDB("GP", "Rais", "CdSindicato", " ", 0) Then


                                            ' Adds CdSindicato and then sets NULL cells to 0, so
                                            ' rows that existed before the column carry 0 rather
                                            ' than NULL.
                                            glbSQL = "ALTER TABLE Rais ADD COLUMN CdSindicato SMALLINT"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                            glbSQL = "UPDATE Rais set CdSindicato = 0"
                                            glbSQL = glbSQL & " where CdSindicato is null"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                        End If

                                    End If

                                    ' Same add-then-fill pattern as for Rais, applied to
                                    ' RaisAcerto.
                                    If AuditaBaseDados_AuditaDB("GP", "RaisAcerto", " ", " ", 0) Then

                                        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcerto", "CdSindicato", " ", 0) Then


                                            glbSQL = "ALTER TABLE RaisAcerto ADD COLUMN CdSindicato SMALLINT"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                            glbSQL = "UPDATE RaisAcerto set CdSindicato = 0"
                                            glbSQL = glbSQL & " where CdSindicato is null"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                        End If

                                    End If

                                    ' Same add-then-fill pattern, applied to RaisAcertoValor.
                                    If AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", " ", " ", 0) Then

                                        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", "CdSindicato", " ", 0) Then


                                            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN CdSindicato SMALLINT"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                            glbSQL = "UPDATE RaisAcertoValor set CdSindicato = 0"
                                            glbSQL = glbSQL & " where CdSindicato is null"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                        End If

                                    End If

                                    ' Same add-then-fill pattern, applied to RaisAgrupada.
                                    If AuditaBaseDados_AuditaDB("GP", "RaisAgrupada", " ", " ", 0) Then

                                        If Not AuditaBaseDados_AuditaDB("GP", "RaisAgrupada", "CdSindicato", " ", 0) Then


                                            glbSQL = "ALTER TABLE RaisAgrupada ADD COLUMN CdSindicato SMALLINT"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                            glbSQL = "UPDATE RaisAgrupada set CdSindicato = 0"
                                            glbSQL = glbSQL & " where CdSindicato is null"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                        End If

                                    End If

                                    ' The table name is built from vAno, so the first pass checks
                                    ' the table for the year before glbDtRef and the second pass
                                    ' the one before that. A year whose table is not reported
                                    ' present is skipped entirely.
                                    If AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(vAno), " ", " ", 0) Then

                                        ' Each column block below follows the same steps: check
                                        ' that the column is present, add it if not, then set NULL
                                        ' values to 0. Amount columns are added as FLOAT and count
                                        ' columns as smallint.
                                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(vAno), "CdSindicato", " ", 0) Then

                                            ' raisvalor
                                            glbSQL = "ALTER TABLE RaisValor" & CStr(vAno) & " ADD COLUMN CdSindicato SMALLINT"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                            glbSQL = "UPDATE RaisValor" & CStr(vAno) & " set CdSindicato = 0"
                                            glbSQL = glbSQL & " where CdSindicato is null"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                        End If

                                        ' Amount column for indemnified vacation, added as FLOAT.
                                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(vAno), "VlFeriasIndenizadas", " ", 0) Then

                                            ' raisvalor
                                            glbSQL = "ALTER TABLE RaisValor" & CStr(vAno) & " ADD COLUMN VlFeriasIndenizadas FLOAT"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                            glbSQL = "UPDATE RaisValor" & CStr(vAno) & " set VlFeriasIndenizadas = 0"
                                            glbSQL = glbSQL & " where VlFeriasIndenizadas is null"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                        End If

                                        ' The bank-of-hours amount (VlBancoHoras) and its count
                                        ' (qtBancoHoras) are added as a FLOAT and smallint pair.
                                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(vAno), "VlBancoHoras", " ", 0) Then

                                            ' raisvalor
                                            glbSQL = "ALTER TABLE RaisValor" & CStr(vAno) & " ADD COLUMN VlBancoHoras FLOAT"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                            glbSQL = "UPDATE RaisValor" & CStr(vAno) & " set VlBancoHoras = 0"
                                            glbSQL = glbSQL & " where VlBancoHoras is null"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                        End If

                                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(vAno), "qtBancoHoras", " ", 0) Then

                                            ' raisvalor
                                            glbSQL = "ALTER TABLE RaisValor" & CStr(vAno) & " ADD COLUMN qtBancoHoras smallint"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                            glbSQL = "UPDATE RaisValor" & CStr(vAno) & " set qtBancoHoras = 0"
                                            glbSQL = glbSQL & " where qtBancoHoras is null"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                        End If

                                        ' The collective agreement amount and its count are added
                                        ' as a pair, the same way as the bank-of-hours columns.
                                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(vAno), "VlDissidioColetivo", " ", 0) Then

                                            ' raisvalor
                                            glbSQL = "ALTER TABLE RaisValor" & CStr(vAno) & " ADD COLUMN VlDissidioColetivo Float"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                            glbSQL = "UPDATE RaisValor" & CStr(vAno) & " set VlDissidioColetivo = 0"
                                            glbSQL = glbSQL & " where VlDissidioColetivo is null"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                        End If

                                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(vAno), "qtDissidioColetivo", " ", 0) Then

                                            ' raisvalor
                                            glbSQL = "ALTER TABLE RaisValor" & CStr(vAno) & " ADD COLUMN qtDissidioColetivo smallint"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                            glbSQL = "UPDATE RaisValor" & CStr(vAno) & " set qtDissidioColetivo = 0"
                                            glbSQL = glbSQL & " where qtDissidioColetivo is null"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                        End If

                                        ' The bonus amount and its count (VlGratificacoes and
                                        ' qtGratificacoes) form another FLOAT and smallint pair.
                                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(vAno), "VlGratificacoes", " ", 0) Then

                                            ' raisvalor
                                            glbSQL = "ALTER TABLE RaisValor" & CStr(vAno) & " ADD COLUMN VlGratificacoes Float"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                            glbSQL = "UPDATE RaisValor" & CStr(vAno) & " set VlGratificacoes = 0"
                                            glbSQL = glbSQL & " where VlGratificacoes is null"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                        End If

                                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(vAno), "qtGratificacoes", " ", 0) Then

                                            ' raisvalor
                                            glbSQL = "ALTER TABLE RaisValor" & CStr(vAno) & " ADD COLUMN qtGratificacoes smallint"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                            glbSQL = "UPDATE RaisValor" & CStr(vAno) & " set qtGratificacoes = 0"
                                            glbSQL = glbSQL & " where qtGratificacoes is null"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                        End If

                                        ' Amount column for the termination fine, added as FLOAT.
                                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(vAno), "VlMultaRescisao", " ", 0) Then

                                            ' raisvalor
                                            glbSQL = "ALTER TABLE RaisValor" & CStr(vAno) & " ADD COLUMN VlMultaRescisao Float"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                            glbSQL = "UPDATE RaisValor" & CStr(vAno) & " set VlMultaRescisao = 0"
                                            glbSQL = glbSQL & " where VlMultaRescisao is null"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                        End If

                                        ' The next five columns, VlContAssociativa1,
                                        ' VlContAssociativa2, VlContSindical, VlContAssistencial
                                        ' and VlContConfederativa, are contribution amounts, each
                                        ' added as FLOAT and filled with 0.
                                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(vAno), "VlContAssociativa1", " ", 0) Then

                                            ' raisvalor

                                            glbSQL = "ALTER TABLE RaisValor" & CStr(vAno) & " ADD COLUMN VlContAssociativa1 Float"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                            glbSQL = "UPDATE RaisValor" & CStr(vAno) & " set VlContAssociativa1 = 0"
                                            glbSQL = glbSQL & " where VlContAssociativa1 is null"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                        End If

                                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(vAno), "VlContAssociativa2", " ", 0) Then

                                            ' raisvalor

                                            glbSQL = "ALTER TABLE RaisValor" & CStr(vAno) & " ADD COLUMN VlContAssociativa2 Float"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                            glbSQL = "UPDATE RaisValor" & CStr(vAno) & " set VlContAssociativa2 = 0"
                                            glbSQL = glbSQL & " where VlContAssociativa2 is null"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                        End If

                                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(vAno), "VlContSindical", " ", 0) Then

                                            ' raisvalor

                                            glbSQL = "ALTER TABLE RaisValor" & CStr(vAno) & " ADD COLUMN VlContSindical Float"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                            glbSQL = "UPDATE RaisValor" & CStr(vAno) & " set VlContSindical = 0"
                                            glbSQL = glbSQL & " where VlContSindical is null"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                        End If

                                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(vAno), "VlContAssistencial", " ", 0) Then

                                            ' raisvalor

                                            glbSQL = "ALTER TABLE RaisValor" & CStr(vAno) & " ADD COLUMN VlContAssistencial Float"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                            glbSQL = "UPDATE RaisValor" & CStr(vAno) & " set VlContAssistencial = 0"
                                            glbSQL = glbSQL & " where VlContAssistencial is null"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                        End If

                                        If Not AuditaBaseDados_AuditaDB("GP", "RaisValor" & CStr(vAno), "VlContConfederativa", " ", 0) Then

                                            ' raisvalor

                                            glbSQL = "ALTER TABLE RaisValor" & CStr(vAno) & " ADD COLUMN VlContConfederativa Float"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                            glbSQL = "UPDATE RaisValor" & CStr(vAno) & " set VlContConfederativa = 0"
                                            glbSQL = glbSQL & " where VlContConfederativa is null"
                                            If Not supCreateRecordset(glbSQL, 128,
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                            End If

                                        End If

                                    End If

                                    ' Moves to the earlier year. With a reference year Y, vAno
                                    ' goes from Y-1 to Y-2 and the difference is 1, so the loop
                                    ' repeats; after the second pass vAno is Y-3, the difference
                                    ' is 2, and the loop stops.
                                    vAno = vAno - 1

                                Loop While (Year(glbDtRef) - 1) - vAno <= 1

                            End If

                            ' Puts vAno back to the year before glbDtRef once this company's
                            ' passes are done.
                            vAno = Year(glbDtRef) - 1

' Reached after a normal pass, and also by the jump from a failed ChDir with Err still set.
proximo:

                            ' When Err is set, the connections are left unclosed and the loop goes
                            ' on to the next company.
                            If Err.Number <> 0 Then

                            Else

                                vdbDataBaseDestino.Close()

                                If glbPlataforma <> 1 Then

                                    ' The company connection is closed only on the path where it
                                    ' was assigned to the ODBC global.
                                    vdbDataBaseEmpresa.Close()


                                End If


                            End If

                        End If

                    End If

                End If

                ' The next company is read whether this one was upgraded, skipped or failed.
                rsEmpresa.MoveNext()

            Loop

        End If

        ' Restores the connections saved before the loop, so the company globals point again at
        ' what was open before this routine ran.
        rsEmpresa.Close()

        glbDataBaseEmpresa = vdbDataBaseEmpresaO

        ' Restores the ODBC connection only under the same glbPlataforma condition as when it was
        ' saved.
        If glbPlataforma <> 1 Then glbDatabaseEmpresaODBC = vdbDataBaseEmpresaODBC

    End Sub

End Module
