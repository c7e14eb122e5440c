' Brings the company payroll database up to version 5120100 by running a fixed series of
' idempotent schema steps and then recording the new version number. Each step asks
' AuditaBaseDados whether a table or column is already present and only when it is not sends
' CREATE/ALTER and any initial UPDATE or INSERT through supCreateRecordset as a command. A failed
' statement is written to locFile together with the Err number and text, and glbRelatorioCancelado
' is set; that flag is not read in this module. The last data step reclassifies GrpmVerbas rows of
' type 3 against the discount verbas stored in TipoFundoPrevidencia.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods

Module PayrollDatabaseUpgrade2

    ''' <summary>
    ''' Fills cdTipoVerba for every GrpmVerbas row with cdTipo 3, based on the TipoFundoPrevidencia
    ''' column that holds the same verba for that fund. A match in cdVerbaDescFolha gives 1,
    ''' otherwise cdVerbaDescFerias gives 2, otherwise cdVerbaDesc13Slr gives 3, and no match at all
    ''' also gives 1. For example, fund 5 with verba 120 that appears only as cdVerbaDescFerias is
    ''' set to 2. Any failed query stops the whole correction at once.
    ''' </summary>
    Private Sub sugCorrigeGRPMVerbas_VI()

        Dim loc_rs As DAORecordset
        Dim locAux_rs As DAORecordset
        Dim locAuxFundo As DAORecordset

        Dim loc_Sql As String

        ' Guard query: the correction runs only while at least one cdTipo 3 row still has no
        ' cdTipoVerba. Once it runs, it rewrites every cdTipo 3 row, including rows that already
        ' had a value.
        loc_Sql = "SELECT TOP 1 cdTipoVerba FROM GrpmVerbas WHERE cdTipo = 3 and cdTipoVerba is null "

        If Not supCreateRecordset(loc_Sql,
                                0,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                TipoRecordset.ADODB,
                                glbPlataforma,
                                locAux_rs) Then
            ' Standard failure handling used throughout the module: log the SQL text and the
            ' current error, flag the run as cancelled, and stop this step.
            FilePrintLine6(locFile, loc_Sql)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
            glbRelatorioCancelado = True
            Exit Sub
        ElseIf locAux_rs.EOF Then 'Caso base em versão posterior e realizando copia de grupo de movimentacao para ficha financeira,já foi executado o comando de correção
            locAux_rs.Close()
            Exit Sub
        End If
        locAux_rs.Close()

        ' Lists every fund/verba pair of type 3, ordered by fund and verba. Each row drives one
        ' round of lookups and one UPDATE, so the number of statements grows with the row count.
        loc_Sql = "SELECT "
        loc_Sql = loc_Sql & "GrpmVerbas.CdFundo as cdFundo, "
        loc_Sql = loc_Sql & "GrpmVerbas.CdVerba "
        loc_Sql = loc_Sql & "From GrpmVerbas "

        loc_Sql = loc_Sql & "Where GrpmVerbas.cdTipo = 3 "

        loc_Sql = loc_Sql & "ORDER BY cdFundo, cdVerba "

        If Not supCreateRecordset(loc_Sql,
                                0,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                TipoRecordset.ADODB,
                                glbPlataforma,
                                loc_rs) Then
            FilePrintLine6(locFile, loc_Sql)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
            glbRelatorioCancelado = True
            Exit Sub
        End If

        While Not loc_rs.EOF
            ' Declared inside the loop with an initializer, so it is reset to 0 for every row
            ' before it is classified.
            Dim locCdTipoVerba As Integer = 0
            loc_Sql = "SELECT TOP 1 cdVerbaDescFolha FROM TipoFundoPrevidencia "
            ' Fund and verba values are appended to the SQL without quotes, so the statement is
            ' only valid when both fields hold numbers.
            loc_Sql = loc_Sql & " WHERE cdFundoPrevidencia = " & loc_rs.Fields("cdFundo").Value
            loc_Sql = loc_Sql & " AND cdVerbaDescFolha = " & loc_rs.Fields("cdverba").Value
            If Not supCreateRecordset(loc_Sql,
                                    0,
                                    glbDataBaseEmpresa,
                                    glbDatabaseEmpresaODBC,
                                    TipoRecordset.ADODB,
                                    glbPlataforma,
                                    locAuxFundo) Then
                FilePrintLine6(locFile, loc_Sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            ElseIf locAuxFundo.EOF Then
                locAuxFundo.Close()
                loc_Sql = "SELECT TOP 1 cdVerbaDescFerias FROM TipoFundoPrevidencia "
                loc_Sql = loc_Sql & " WHERE cdFundoPrevidencia = " & loc_rs.Fields("cdFundo").Value
                loc_Sql = loc_Sql & " AND cdVerbaDescFerias = " & loc_rs.Fields("cdverba").Value
                If Not supCreateRecordset(loc_Sql,
                                        0,
                                        glbDataBaseEmpresa,
                                        glbDatabaseEmpresaODBC,
                                        TipoRecordset.ADODB,
                                        glbPlataforma,
                                        locAuxFundo) Then
                    FilePrintLine6(locFile, loc_Sql)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                    glbRelatorioCancelado = True
                    Exit Sub
                ElseIf locAuxFundo.EOF Then
                    locAuxFundo.Close()
                    loc_Sql = "SELECT TOP 1 cdVerbaDesc13Slr FROM TipoFundoPrevidencia "
                    loc_Sql = loc_Sql & " WHERE cdFundoPrevidencia = " & loc_rs.Fields("cdFundo").Value
                    loc_Sql = loc_Sql & " AND cdVerbaDesc13Slr = " & loc_rs.Fields("cdverba").Value
                    If Not supCreateRecordset(loc_Sql,
                                            0,
                                            glbDataBaseEmpresa,
                                            glbDatabaseEmpresaODBC,
                                            TipoRecordset.ADODB,
                                            glbPlataforma,
                                            locAuxFundo) Then
                        FilePrintLine6(locFile, loc_Sql)
                        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                        glbRelatorioCancelado = True
                        Exit Sub
                    ElseIf locAuxFundo.EOF Then
                        locAuxFundo.Close()

                        ' The verba was found in none of the three columns, and it gets the same
                        ' value, 1, as a payroll match.
                        locCdTipoVerba = 1
                    Else
                        locAuxFundo.Close()
                        ' Found only as the 13th-salary discount verba.
                        locCdTipoVerba = 3
                    End If

                Else
                    locAuxFundo.Close()
                    ' Found as the holiday discount verba, after the payroll column did not match.
                    locCdTipoVerba = 2
                End If

            Else
                locAuxFundo.Close()
                ' Found as the payroll discount verba; the other two columns are not checked.
                locCdTipoVerba = 1
            End If
            ' The UPDATE uses the same cdTipo, cdFundo and cdVerba values as the source row. Rows
            ' that share that pair all get the same value, and a repeated pair just writes it
            ' again.
            loc_Sql = "UPDATE GrpmVerbas SET cdTipoVerba = " & locCdTipoVerba
            loc_Sql = loc_Sql & " Where cdTipo = 3 "
            loc_Sql = loc_Sql & " AND cdFundo = " & loc_rs.Fields("cdFundo").Value
            loc_Sql = loc_Sql & " AND cdVerba = " & loc_rs.Fields("cdverba").Value
            ' Command mode with no recordset argument: the UPDATE is run and no rows are read
            ' back.
            If Not supCreateRecordset(loc_Sql,
                                    0,
                                    glbDataBaseEmpresa,
                                    glbDatabaseEmpresaODBC,
                                    TipoRecordset.ADODBCommand,
                                    glbPlataforma) Then
                FilePrintLine6(locFile, loc_Sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' The cursor moves only after the UPDATE succeeds; on any failure the loop has already
            ' left the routine.
            loc_rs.MoveNext()
        End While
        loc_rs.Close()

    End Sub
    ''' <summary>
    ''' Creates three absence and leave history tables, each only when AuditaBaseDados reports it
    ''' missing. A failure on one table is logged and flagged, but the next table is still
    ''' attempted, because these blocks do not exit early.
    ''' </summary>
    Public Sub AtualizaTabelas132183()


        ' A False result is treated as "table absent", so running the upgrade again does not try
        ' to create the table a second time.
        If Not AuditaBaseDados("GP", "HistoricoFaixaTempoFaltaAfast", "", "", 0) Then

            glbSQL = "CREATE TABLE HistoricoFaixaTempoFaltaAfast"
            glbSQL = glbSQL & " (cdMatricula Int Not Null,"
            glbSQL = glbSQL & " sqContrato SmallInt Not Null,"
            glbSQL = glbSQL & " cdFaixa SmallInt Not Null,"
            glbSQL = glbSQL & " dtInicioPeriodo DateTime Not Null,"
            glbSQL = glbSQL & " cdMotivo SmallInt Not Null,"
            glbSQL = glbSQL & " dtInicio DateTime Not Null,"
            glbSQL = glbSQL & " dtRef DateTime Not Null,"
            glbSQL = glbSQL & " dtFim DateTime Null,"
            glbSQL = glbSQL & " dsSituacao VarChar(2) Null,"
            glbSQL = glbSQL & " nrDias SmallInt Null,"
            glbSQL = glbSQL & " nrHoras Float Null,"
            glbSQL = glbSQL & " dsHistoricoCalendarioDia Text,"
            glbSQL = glbSQL & " dsFaixaTempoFalta Text,"
            glbSQL = glbSQL & " dsFaixaTempoAfast Text,"
            glbSQL = glbSQL & " dsFaixaTempoFaltaDia Text,"
            glbSQL = glbSQL & " dsFaixaTempoAfastamentoDia Text,"
            glbSQL = glbSQL & " dsFaixaTempoGrupoItem Text,"
            glbSQL = glbSQL & " dsFaixaTempoGrupoItemDia Text,"
            glbSQL = glbSQL & " inPerdePeriodoGrupo SmallInt Null,"
            glbSQL = glbSQL & " inSuspendePeriodoGrupo SmallInt Null,"
            ' Seven-column composite key: one row per employee, contract, range, period start,
            ' reason, start date and reference date. Inserting the same combination twice is
            ' rejected.
            glbSQL = glbSQL & " Constraint PK_HistoricoFaixaTempoFaltaAfast"
            glbSQL = glbSQL & " Primary Key ("
            glbSQL = glbSQL & "   cdMatricula,"
            glbSQL = glbSQL & "   sqContrato,"
            glbSQL = glbSQL & "   cdFaixa,"
            glbSQL = glbSQL & "   dtInicioPeriodo,"
            glbSQL = glbSQL & "   cdMotivo,"
            glbSQL = glbSQL & "   dtInicio,"
            glbSQL = glbSQL & "   dtRef))"


            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODBCommand, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If
        End If
        ' Same column layout and key as the previous table, with nrPeriodo in place of cdFaixa,
        ' plus holiday-specific text and single-character flag columns.
        If Not AuditaBaseDados("GP", "PeriodoAquisicaoFaltaAfast", "", "", 0) Then

            glbSQL = "CREATE TABLE dbo.PeriodoAquisicaoFaltaAfast "
            glbSQL = glbSQL & " (cdMatricula Int Not Null,"
            glbSQL = glbSQL & " sqContrato SmallInt Not Null,"
            glbSQL = glbSQL & " nrPeriodo SmallInt Not Null,"
            glbSQL = glbSQL & " DtInicioPeriodo DateTime Not Null,"
            glbSQL = glbSQL & " cdMotivo SmallInt Not Null,"
            glbSQL = glbSQL & " dtInicio DateTime Not Null,"
            glbSQL = glbSQL & " dtRef DateTime Not Null,"
            glbSQL = glbSQL & " dtFim DateTime Null,"
            glbSQL = glbSQL & " dsSituacao VarChar(2)  Null,"
            glbSQL = glbSQL & " nrDias SmallInt Null,"
            glbSQL = glbSQL & " nrHoras Float Null,"
            glbSQL = glbSQL & " dsHistoricoCalendarioDia Text  Null,"
            glbSQL = glbSQL & " dsInstalacaoAusenciaFerias Text  Null,"
            glbSQL = glbSQL & " dsInstalacaoAfastamentoFerias Text  Null, "
            glbSQL = glbSQL & " inPerdeFerias VarChar(1)  Null,"
            glbSQL = glbSQL & " inSuspendeFerias VarChar(1)  Null,"
            glbSQL = glbSQL & " inInterrompeFerias VarChar(1)  Null,"
            glbSQL = glbSQL & " inNaoAlteraPeriodoFerias VarChar(1)  Null,"
            glbSQL = glbSQL & " CONSTRAINT PK_PeriodoAquisicaoFaltaAfast "
            glbSQL = glbSQL & " Primary Key ("
            glbSQL = glbSQL & "   cdMatricula,"
            glbSQL = glbSQL & "   sqContrato,"
            glbSQL = glbSQL & "   nrPeriodo,"
            glbSQL = glbSQL & "   DtInicioPeriodo,"
            glbSQL = glbSQL & "   cdMotivo,"
            glbSQL = glbSQL & "   dtInicio,"
            glbSQL = glbSQL & "   dtRef))"


            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODBCommand, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If
        End If
        ' Thirteenth-salary version of the same table: the period is identified by nrAnoPeriodo,
        ' and only the shared day and hour columns are kept.
        If Not AuditaBaseDados("GP", "Periodo13SAquisicaoFaltaAfast", "", "", 0) Then

            glbSQL = "CREATE TABLE dbo.Periodo13SAquisicaoFaltaAfast "
            glbSQL = glbSQL & " (cdMatricula Int Not Null,"
            glbSQL = glbSQL & " sqContrato SmallInt Not Null,"
            glbSQL = glbSQL & " nrAnoPeriodo SmallInt Not Null,"
            glbSQL = glbSQL & " dtInicioPeriodo DateTime Not Null,"
            glbSQL = glbSQL & " cdMotivo SmallInt Not Null,"
            glbSQL = glbSQL & " dtInicio DateTime Not Null,"
            glbSQL = glbSQL & " dtRef DateTime Not Null,"
            glbSQL = glbSQL & " dtFim DateTime Null,"
            glbSQL = glbSQL & " dsSituacao VarChar(2)  Null,"
            glbSQL = glbSQL & " nrDias SmallInt Null,"
            glbSQL = glbSQL & " nrHoras Float Null,"
            glbSQL = glbSQL & " dsHistoricoCalendarioDia Text  Null, "
            glbSQL = glbSQL & " CONSTRAINT PK_Periodo13SAquisicaoFaltaAfast "
            glbSQL = glbSQL & " Primary Key ("
            glbSQL = glbSQL & "   cdMatricula,"
            glbSQL = glbSQL & "   sqContrato,"
            glbSQL = glbSQL & "   nrAnoPeriodo,"
            glbSQL = glbSQL & "   dtInicioPeriodo,"
            glbSQL = glbSQL & "   cdMotivo,"
            glbSQL = glbSQL & "   dtInicio,"
            glbSQL = glbSQL & "   dtRef))"


            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODBCommand, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Adds inImprimeSeparado to HistoricoTempoServico and sets it to 0 on all existing rows. The
    ''' early exit after a failed ALTER keeps the UPDATE from referring to a column that was not
    ''' created.
    ''' </summary>
    Private Sub subCriaCampos124280()
        Dim loc_Sql As String = ""

        If Not AuditaBaseDados("GP", "HistoricoTempoServico", "inImprimeSeparado", "", 0) Then

            loc_Sql = "ALTER TABLE HistoricoTempoServico ADD inImprimeSeparado SMALLINT "

            If Not supCreateRecordset(loc_Sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODBCommand, glbPlataforma) Then
                FilePrintLine6(locFile, loc_Sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' The new column starts as NULL on every existing row, so this UPDATE gives all of
            ' them an explicit 0.
            loc_Sql = "UPDATE HistoricoTempoServico SET inImprimeSeparado = 0"

            If Not supCreateRecordset(loc_Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODBCommand, glbPlataforma) Then
                FilePrintLine6(locFile, loc_Sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

        End If
    End Sub
    ''' <summary>
    ''' Adds DtInclusao to Funcionario and fills it from the admission date. It runs only when the
    ''' column is absent, so values already there are never recalculated.
    ''' </summary>
    Private Sub subCriaCamposDtInclusao()
        Dim loc_Sql As String = ""
        'DATA INCLUSÃO

        If Not AuditaBaseDados("GP", "Funcionario", "DtInclusao", "", 0) Then

            loc_Sql = "ALTER TABLE Funcionario ADD DtInclusao Datetime "

            If Not supCreateRecordset(loc_Sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODBCommand, glbPlataforma) Then
                FilePrintLine6(locFile, loc_Sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' Builds the first day of the admission month as a dd/mm/yyyy string and converts it
            ' with style 103. For example, an admission on 15 March 2010 gives '01/3/2010', which
            ' becomes 1 March 2010. With SQL Server's default null concatenation, a NULL
            ' dtAdmissao leaves DtInclusao NULL.
            loc_Sql = "UPDATE Funcionario SET DtInclusao = CONVERT(DATETIME, '01/' + CONVERT(varchar, MONTH(dtadmissao)) + '/' + CONVERT(varchar, YEAR(dtAdmissao)), 103) WHERE DtInclusao is Null"

            If Not supCreateRecordset(loc_Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODBCommand, glbPlataforma) Then
                FilePrintLine6(locFile, loc_Sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

        End If

    End Sub
    ''' <summary>
    ''' Adds three columns, one table after another, and sets an initial value for each. Every check
    ''' is made per column, so a failure ends this run early. Any columns not yet added are picked
    ''' up the next time the upgrade runs.
    ''' </summary>
    Private Sub subCriaCampos98753()
        Dim loc_Sql As String = ""

        If Not AuditaBaseDados("GP", "EntidadeExterna", "NrDigContaCorrente", "", 0) Then

            loc_Sql = "ALTER TABLE EntidadeExterna ADD NrDigContaCorrente VARCHAR(2) "

            If Not supCreateRecordset(loc_Sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODBCommand, glbPlataforma) Then
                FilePrintLine6(locFile, loc_Sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' Existing rows get a single space as the check digit instead of NULL.
            loc_Sql = "UPDATE EntidadeExterna SET NrDigContaCorrente = SPACE(1)"

            If Not supCreateRecordset(loc_Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODBCommand, glbPlataforma) Then
                FilePrintLine6(locFile, loc_Sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

        If Not AuditaBaseDados("GP", "EntidadeExternaPagamento", "VlTxExpediente", "", 0) Then

            ' Adds a money column for the processing fee. The UPDATE that follows sets it to 0 on
            ' every existing payment row.
            loc_Sql = "ALTER TABLE EntidadeExternaPagamento ADD VlTxExpediente money "

            If Not supCreateRecordset(loc_Sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODBCommand, glbPlataforma) Then
                FilePrintLine6(locFile, loc_Sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If

            loc_Sql = "UPDATE EntidadeExternaPagamento SET VlTxExpediente = 0"

            If Not supCreateRecordset(loc_Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODBCommand, glbPlataforma) Then
                FilePrintLine6(locFile, loc_Sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If


        ' Same fee column, added to the payment method table and set to 0 in the same way.
        If Not AuditaBaseDados("GP", "EntidadeExternaFormaPagamento", "VlTxExpediente", "", 0) Then

            loc_Sql = "ALTER TABLE EntidadeExternaFormaPagamento ADD VlTxExpediente money "

            If Not supCreateRecordset(loc_Sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODBCommand, glbPlataforma) Then
                FilePrintLine6(locFile, loc_Sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If

            loc_Sql = "UPDATE EntidadeExternaFormaPagamento SET VlTxExpediente = 0"

            If Not supCreateRecordset(loc_Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODBCommand, glbPlataforma) Then
                FilePrintLine6(locFile, loc_Sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If


        End If

    End Sub
    ''' <summary>
    ''' Creates ParamCamposFichaFinanceira in two statements: first the table, then a clustered
    ''' primary key on cdIdentificador. The column is declared NOT NULL, which the key requires.
    ''' </summary>
    Public Sub subCriaTabelaParamCamposFichaFinanceira()
        If Not AuditaBaseDados("GP", "ParamCamposFichaFinanceira", "", "", 0) Then

            glbSQL = "CREATE TABLE ParamCamposFichaFinanceira ("
            glbSQL = glbSQL & "cdIdentificador SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsIdentificador TEXT"
            glbSQL = glbSQL & ")"

            'Cria a tabela 
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODBCommand, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

            ' WITH NOCHECK skips checking rows already in the table; here the table has only just
            ' been created.
            glbSQL = "ALTER TABLE ParamCamposFichaFinanceira WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ParamCamposFichaFinanceira PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & " (cdIdentificador)"

            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODBCommand, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

        End If
    End Sub
    ''' <summary>
    ''' Creates ParamCamposFichaFinanceiraVerba with nullable columns and no key, so the database
    ''' does not stop duplicate rows.
    ''' </summary>
    Public Sub subCriaTabelaParamCamposFichaFinanceiraVerba()
        If Not AuditaBaseDados("GP", "ParamCamposFichaFinanceiraVerba", "", "", 0) Then

            glbSQL = "CREATE TABLE ParamCamposFichaFinanceiraVerba ("
            glbSQL = glbSQL & "cdIdentificador INT,"
            glbSQL = glbSQL & "cdVerba SMALLINT,"
            glbSQL = glbSQL & "cdInfVerba TEXT,"
            glbSQL = glbSQL & "inOperacao VARCHAR(1)"
            glbSQL = glbSQL & ")"

            'Cria a tabela 
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODBCommand, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

        End If
    End Sub
    ''' <summary>
    ''' Builds FiltroNovo and FiltroCondicaoNovo and copies into them the rows of Filtro and
    ''' FiltroCondicao, which this routine leaves unchanged. Only FiltroNovo is checked for
    ''' existence, so the whole block is skipped once that table is there. Any failure before the
    ''' last INSERT stops the routine.
    ''' </summary>
    Private Sub subCriaTabelas134306()

        Dim loc_Sql As String = ""
        If Not AuditaBaseDados("GP", "FiltroNovo", "", "", 0) Then
            'Cria a tabela de Filtro
            loc_Sql = "create table FiltroNovo (cdFiltro SMALLINT NOT NULL,DsFiltro VarChar(50))"

            If Not supCreateRecordset(loc_Sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODBCommand, glbPlataforma) Then
                FilePrintLine6(locFile, loc_Sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If

            'Cria a tabela de Filtro Condição
            loc_Sql = "Create table FiltroCondicaoNovo ("
            loc_Sql = loc_Sql & " cdFiltro SMALLINT NOT NULL,"
            loc_Sql = loc_Sql & " nrSequencia SMALLINT NOT NULL,"
            loc_Sql = loc_Sql & " nmTabela VARCHAR(50),"
            loc_Sql = loc_Sql & " nmCampo VARCHAR(50),"
            loc_Sql = loc_Sql & " dsCondicao VARCHAR (20),"
            loc_Sql = loc_Sql & " dsCriterio_Operacao VARCHAR(2),"
            loc_Sql = loc_Sql & " vlFiltro VARCHAR(100),"
            loc_Sql = loc_Sql & " idInicioBloco  smallint,"
            loc_Sql = loc_Sql & " idFimBloco SmallInt)"

            If Not supCreateRecordset(loc_Sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODBCommand, glbPlataforma) Then
                FilePrintLine6(locFile, loc_Sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If


            ' PASSANDO DADOS PARA AS NOVAS TABELAS
            loc_Sql = "INSERT INTO FiltroNovo (cdFiltro, dsFiltro) SELECT cdFiltro, dsFiltro FROM FILTRO"

            ' The filter codes and descriptions are copied unchanged.
            If Not supCreateRecordset(loc_Sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODBCommand, glbPlataforma) Then
                FilePrintLine6(locFile, loc_Sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
            ' Maps the old condition columns onto the new layout: dsOperadorMatematico becomes
            ' dsCondicao, and dsConteudo becomes vlFiltro.
            loc_Sql = "INSERT INTO FiltroCondicaoNovo (cdFiltro, nrSequencia, nmTabela, nmCampo, dsCondicao, dsCriterio_Operacao, vlFiltro, idInicioBloco, idFimBloco)"
            ' The logical operator is turned into a code: 'e' becomes '1', and any other value,
            ' including NULL, becomes '2'. Every copied condition starts with idInicioBloco and
            ' idFimBloco set to 0.
            loc_Sql = loc_Sql & " SELECT cdFiltro, nrSequencia, nmTabela, nmCampo, dsOperadorMatematico, CASE WHEN dsOperadorLogico = 'e' THEN '1' ELSE '2' END , dsConteudo, 0, 0 FROM FiltroCondicao"

            If Not supCreateRecordset(loc_Sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODBCommand, glbPlataforma) Then
                FilePrintLine6(locFile, loc_Sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs the steps for this version in a fixed order. The GrpmVerbas correction comes last,
    ''' after all schema changes. A runtime error raised anywhere in the sequence jumps to L0.
    ''' Failures that supCreateRecordset reports by returning False are logged by each step, and the
    ''' sequence carries on.
    ''' </summary>
    Public Sub AtualizaVersao5120100()
        ' Catches errors raised by the steps themselves. A statement failure reported by
        ' supCreateRecordset does not reach this handler.
        On Error GoTo L0

        subCriaCampos124280()

        subCriaCampos98753()

        subCriaTabelaParamCamposFichaFinanceira()
        subCriaTabelaParamCamposFichaFinanceiraVerba()

        AtualizaTabelas132183()

        sugCriaDtNascimentoResponsavel()
        subCriaCamposDtInclusao()

        sugCorrigeGRPMVerbas_VI()

        'a marca com a versão sempre será a última linha de cada bloco
        If supAtualizaVersao(5120100, 5120100) Then
            ' The routine ends normally only when both version updates return True. If either
            ' returns False, execution falls through to L0 and the message box is shown.
            If AtualizaVersaoEmpresa(5120100, 5120100) Then
                Exit Sub
            End If
        End If
' Reached by a raised error or by a failed version update. The Err object is translated and shown
' as a critical message.
L0:
        MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

    End Sub

    ''' <summary>
    ''' Adds a nullable dtNascimento column to Responsavel with no backfill, so existing responsible
    ''' persons keep NULL until a value is entered.
    ''' </summary>
    Private Sub sugCriaDtNascimentoResponsavel()
        If Not AuditaBaseDados("GP", "Responsavel", "dtNascimento", "", 0) Then

            glbSQL = " ALTER TABLE Responsavel ADD dtNascimento DATETIME "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODBCommand, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

End Module
