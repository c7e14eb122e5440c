' Runs a one-time cleanup for database version 5190107 that removes repeated salary history rows.
' AtualizaVersao5190107 opens a transaction, calls VI_AcertoHistoricoSalarialDuplicado2parte, and
' commits only if the cleanup and the two version-recording calls succeed; otherwise it rolls
' back. The cleanup uses the inControleVersaoInterm column of InstalacaoGeral as a progress flag.
' It finds employee contracts whose history repeats the same salary data, then moves each repeated
' row into HistoricoSalarialBKP and deletes it from HistoricoSalarial. Errors are logged by
' subTrataErro and raised again, so they reach the rollback path of the caller.
Imports SULibrary
Imports VBLibrary

Module SalaryHistoryMigration
    Dim locID As Integer

    ''' <summary>
    ''' Entry point for this version step. glbDtRef is refreshed before the error handler is armed,
    ''' so a failure inside LeDataReferencia is not caught by the rollback label below.
    ''' </summary>
    Public Sub AtualizaVersao5190107()
        glbDtRef = LeDataReferencia()
        On Error GoTo L_modVERSAO_5_19_01_07_AtualizaVersao
        ' Outer transaction for the whole step. The cleanup routine calls supBeginTrans and
        ' supCommitTrans again while this one is open.
        supBeginTrans()

        'Chamada da rotina que atualiza o banco de acordo com a demanda
        'Deve criar uma função que reside no final deste arquivo para correção
        'Os erros devem ser tratados com a GOTO.
        VI_AcertoHistoricoSalarialDuplicado2parte()

        ' Commit needs both version calls to return True. If either returns False, control falls
        ' through to the label and the work is rolled back, which is the same path taken when any
        ' error is raised.
        If supAtualizaVersao(5190107, 5190107) Then
            If AtualizaVersaoEmpresa(5190107, 5190107) Then
                supCommitTrans()
                Exit Sub
            End If
        End If
' Shared failure path for a False result or a raised error. It undoes the transaction and sets
' glbRelatorioCancelado to True; that flag is set only on this path.
L_modVERSAO_5_19_01_07_AtualizaVersao:
        supRollback()
        glbRelatorioCancelado = True
    End Sub

    ''' <summary>
    ''' Writes the failing statement held in glbSQL, then the current error number and description,
    ''' to locFile. It then raises vbObjectError with glbMensagemErroODBC. Because it always raises,
    ''' control never returns to the line after the call; it continues in the nearest active error
    ''' handler up the call chain, which ends at the rollback label of AtualizaVersao5190107 when
    ''' the cleanup is called from there.
    ''' </summary>
    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & Err.Description)
        Err.Raise(vbObjectError, "", glbMensagemErroODBC)
    End Sub

    ''' <summary>
    ''' Deletes salary history rows that repeat the row recorded just before them for the same
    ''' employee and contract, keeping a copy of each one in HistoricoSalarialBKP.
    ''' inControleVersaoInterm guards it, so a finished run is not repeated.
    ''' </summary>
    Public Sub VI_AcertoHistoricoSalarialDuplicado2parte()
        Dim rstRecordset As DAORecordset
        Dim rstRecordset1 As DAORecordset

        ' Variáveis a serem usados
        Dim nrNivelCargo As Short
        ' These locals hold the previous row of rstRecordset1; the next row is compared with them
        ' field by field.
        Dim cdMatricula As Integer
        ' sqox holds the SqContrato value of the previous row.
        Dim sqox, cdCargo As Short
        Dim cdFuncaoCargo As String
        Dim cdMotivo As Short
        Dim vlSalarioFaixa, vlSalario As Double
        Dim inMovtoFuncao As Short
        Dim inSimulado As Short

        Dim tpPagamento As String

        ' The date columns are kept as strings. dtValidade is reformatted as yyyy/mm/dd before it
        ' is compared; the other three dates are compared as strings, unchanged.
        Dim dtFinalValidadeSalario As String
        Dim dtInicioValidadeSalario As String
        Dim dtValidade As String
        Dim dtFinalValidade As String
        Dim cdIndicadorSalarioFixo As Short
        Dim cdIndicadorSalarioFaixa As Short
        Dim vlCotacaoIndicadorFixo As Double
        Dim vlCotacaoIndicadorFaixa As Double
        Dim cdEstruturaSalarial As Short
        Dim cdGrupoFaixaSalarial As Short
        Dim nrHorasSalarioFaixa As Short
        Dim nrSequenciaFaixa As Short
        Dim inSistema As String

        On Error GoTo L_Erro

        ' If AuditaBaseDados_AuditaDB returns False for the flag column, the column is added with
        ' default 0. Existing rows then read 0, and the cleanup runs on the first pass.
        If Not AuditaBaseDados_AuditaDB("GP", "InstalacaoGeral", "inControleVersaoInterm", "N", 1) Then

            glbSQL = "ALTER TABLE InstalacaoGeral ADD inControleVersaoInterm INT NOT NULL DEFAULT 0"

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                GoTo L_Erro
            End If
        End If

        ' Reads the progress flag from InstalacaoGeral.
        glbSQL = "Select inControleVersaoInterm from InstalacaoGeral"

        If Not supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, rstRecordset) Then
            Call subTrataErro()
            Exit Sub
        End If

        ' The value 4 is written at the end of a completed run below. Finding it here means the
        ' cleanup has already finished, so the routine returns without touching any data.
        If rstRecordset("inControleVersaoInterm").Value = 4 Then
            rstRecordset.Close()
            Exit Sub
        End If

        ' The transaction opened here is committed only after the flag is set to 4, so the
        ' deletions and the flag change are kept or lost together.
        supBeginTrans()

        'Cria Tabelas de backup das tabelas 
        If Not AuditaBaseDados_AuditaDB("GP", "HistoricoSalarialBKP", " ", " ", 0) Then

            ' Creates HistoricoSalarialBKP with the same columns as HISTORICOSALARIAL by using
            ' SELECT INTO. The cdMatricula = -1 filter copies the column layout, plus only those
            ' rows whose cdMatricula is -1. This column list must match the INSERT below.
            glbSQL = "Select  "
            glbSQL = glbSQL & " nrNivelCargo "
            glbSQL = glbSQL & ", CdMatricula "
            glbSQL = glbSQL & ", SqContrato "
            glbSQL = glbSQL & ", CdCargo "
            glbSQL = glbSQL & ", cdFuncaoCargo "
            glbSQL = glbSQL & ", DtHistorico "
            glbSQL = glbSQL & ", inSimulado "
            glbSQL = glbSQL & ", CdMotivo "
            glbSQL = glbSQL & ", inMovtoFuncao "
            glbSQL = glbSQL & ", TpPagamento "
            glbSQL = glbSQL & ", VlSalarioFaixa "
            glbSQL = glbSQL & ", VlSalario "
            glbSQL = glbSQL & ", dtFinalValidadeSalario "
            glbSQL = glbSQL & ", dtInicioValidadeSalario "
            glbSQL = glbSQL & ", dtValidade "
            glbSQL = glbSQL & ", dtFinalValidade "
            glbSQL = glbSQL & ", cdIndicadorSalarioFixo "
            glbSQL = glbSQL & ", cdIndicadorSalarioFaixa "
            glbSQL = glbSQL & ", vlCotacaoIndicadorFixo "
            glbSQL = glbSQL & ", vlCotacaoIndicadorFaixa "
            glbSQL = glbSQL & ", cdEstruturaSalarial "
            glbSQL = glbSQL & ", cdGrupoFaixaSalarial "
            glbSQL = glbSQL & ", dtGravacao "
            glbSQL = glbSQL & ", nrHorasSalarioFaixa "
            glbSQL = glbSQL & ", nrSequenciaFaixa "
            glbSQL = glbSQL & ", InSistema "
            glbSQL = glbSQL & ", DtGeracao "
            glbSQL = glbSQL & " into HistoricoSalarialBKP from HISTORICOSALARIAL where cdMatricula = -1"

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

        End If

        ' Finds each combination of employee, contract and salary data that occurs more than once.
        ' The grouping leaves out DtHistorico, dtGravacao, DtGeracao and the four validity dates,
        ' so rows that differ only in those columns fall into one group. The subquery adds the
        ' earliest dtGravacao of each group as DataGravacao.
        glbSQL = "SELECT [nrNivelCargo]"
        glbSQL = glbSQL & "      ,[CdMatricula]"
        glbSQL = glbSQL & "      ,[SqContrato]"
        glbSQL = glbSQL & "      ,[CdCargo]"
        glbSQL = glbSQL & "      ,[cdFuncaoCargo]"
        glbSQL = glbSQL & "      ,[inSimulado]"
        glbSQL = glbSQL & "      ,[CdMotivo]"
        glbSQL = glbSQL & "      ,[inMovtoFuncao]"
        glbSQL = glbSQL & "      ,[TpPagamento]"
        glbSQL = glbSQL & "      ,[VlSalarioFaixa]"
        glbSQL = glbSQL & "      ,[VlSalario]"
        glbSQL = glbSQL & "      ,[cdIndicadorSalarioFixo]"
        glbSQL = glbSQL & "      ,[cdIndicadorSalarioFaixa]"
        glbSQL = glbSQL & "      ,[vlCotacaoIndicadorFixo]"
        glbSQL = glbSQL & "      ,[vlCotacaoIndicadorFaixa]"
        glbSQL = glbSQL & "      ,[cdEstruturaSalarial]"
        glbSQL = glbSQL & "      ,[cdGrupoFaixaSalarial]"
        glbSQL = glbSQL & "      ,[nrHorasSalarioFaixa]"
        glbSQL = glbSQL & "      ,[nrSequenciaFaixa]"
        glbSQL = glbSQL & "      ,[InSistema]"
        glbSQL = glbSQL & "      ,(Select min(HS1.dtGravacao) from HISTORICOSALARIAL HS1"
        glbSQL = glbSQL & "   where "
        glbSQL = glbSQL & "           HS1.nrNivelCargo                =HS0.nrNivelCargo "
        glbSQL = glbSQL & "      and  HS1.CdMatricula                   = HS0.CdMatricula "
        glbSQL = glbSQL & "      and  HS1.SqContrato                    = HS0.SqContrato "
        glbSQL = glbSQL & "      and  HS1.CdCargo                       = HS0.CdCargo "
        glbSQL = glbSQL & "      and  HS1.cdFuncaoCargo                 = HS0.cdFuncaoCargo "
        glbSQL = glbSQL & "      and  HS1.inSimulado                    = HS0.inSimulado "
        glbSQL = glbSQL & "      and  HS1.CdMotivo                      = HS0.CdMotivo "
        glbSQL = glbSQL & "      and  HS1.inMovtoFuncao                 = HS0.inMovtoFuncao "
        glbSQL = glbSQL & "      and  HS1.TpPagamento                   = HS0.TpPagamento "
        glbSQL = glbSQL & "      and  HS1.VlSalarioFaixa                = HS0.VlSalarioFaixa "
        glbSQL = glbSQL & "      and  HS1.VlSalario                     = HS0.VlSalario "
        glbSQL = glbSQL & "      and  HS1.cdIndicadorSalarioFixo        = HS0.cdIndicadorSalarioFixo "
        glbSQL = glbSQL & "      and  HS1.cdIndicadorSalarioFaixa       = HS0.cdIndicadorSalarioFaixa"
        glbSQL = glbSQL & "      and  HS1.vlCotacaoIndicadorFixo        = HS0.vlCotacaoIndicadorFixo "
        glbSQL = glbSQL & "      and  HS1.vlCotacaoIndicadorFaixa       = HS0.vlCotacaoIndicadorFaixa"
        glbSQL = glbSQL & "      and  HS1.cdEstruturaSalarial           = HS0.cdEstruturaSalarial "
        glbSQL = glbSQL & "      and  HS1.cdGrupoFaixaSalarial          = HS0.cdGrupoFaixaSalarial "
        glbSQL = glbSQL & "      and  HS1.nrHorasSalarioFaixa           = HS0.nrHorasSalarioFaixa "
        glbSQL = glbSQL & "      and  HS1.nrSequenciaFaixa              = HS0.nrSequenciaFaixa "
        glbSQL = glbSQL & "      and  HS1.InSistema                     = HS0.InSistema  "
        glbSQL = glbSQL & "   )   as DataGravacao"
        glbSQL = glbSQL & "  FROM [dbo].[HISTORICOSALARIAL] HS0"
        glbSQL = glbSQL & "  group by"
        glbSQL = glbSQL & "       [nrNivelCargo]"
        glbSQL = glbSQL & "      ,[CdMatricula]"
        glbSQL = glbSQL & "      ,[SqContrato]"
        glbSQL = glbSQL & "      ,[CdCargo]"
        glbSQL = glbSQL & "      ,[cdFuncaoCargo]"
        glbSQL = glbSQL & "      ,[inSimulado]"
        glbSQL = glbSQL & "      ,[CdMotivo]"
        glbSQL = glbSQL & "      ,[inMovtoFuncao]"
        glbSQL = glbSQL & "      ,[TpPagamento]"
        glbSQL = glbSQL & "      ,[VlSalarioFaixa]"
        glbSQL = glbSQL & "      ,[VlSalario]"
        glbSQL = glbSQL & "      ,[cdIndicadorSalarioFixo]"
        glbSQL = glbSQL & "      ,[cdIndicadorSalarioFaixa]"
        glbSQL = glbSQL & "      ,[vlCotacaoIndicadorFixo]"
        glbSQL = glbSQL & "      ,[vlCotacaoIndicadorFaixa]"
        glbSQL = glbSQL & "      ,[cdEstruturaSalarial]"
        glbSQL = glbSQL & "      ,[cdGrupoFaixaSalarial]"
        glbSQL = glbSQL & "      ,[nrHorasSalarioFaixa]"
        glbSQL = glbSQL & "      ,[nrSequenciaFaixa]"
        glbSQL = glbSQL & "      ,[InSistema]"
        glbSQL = glbSQL & " having count(*) > 1  "

        If Not supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, rstRecordset) Then
            Call subTrataErro()
            Exit Sub
        End If

        ' An employee and contract with several repeated groups is handled once per group. Each
        ' later pass queries the history again and sees the deletions made by earlier passes.
        While Not rstRecordset.EOF

            ' Loads all history of the employee and contract in recording order. Each row can then
            ' be compared with the row recorded just before it.
            glbSQL = "Select * from HistoricoSalarial"
            glbSQL = glbSQL & " where cdMatricula =" & rstRecordset("cdMatricula").Value
            glbSQL = glbSQL & " and SqContrato =" & rstRecordset("sqContrato").Value
            glbSQL = glbSQL & " order by dtGravacao "

            If Not supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, rstRecordset1) Then
                Call subTrataErro()
                Exit Sub
            End If

            While Not rstRecordset1.EOF

                ' Loads the first row as the baseline for the comparison loop.
                nrNivelCargo = TrataNulo(rstRecordset1("nrNivelCargo").Value, "V")
                cdMatricula = rstRecordset1("cdMatricula").Value
                sqox = rstRecordset1("sqContrato").Value
                cdCargo = TrataNulo(rstRecordset1("cdCargo").Value, "V")
                cdFuncaoCargo = TrataNulo(rstRecordset1("cdFuncaoCargo").Value, "S")
                inSimulado = TrataNulo(rstRecordset1("inSimulado").Value, "V")
                cdMotivo = TrataNulo(rstRecordset1("cdMotivo").Value, "V")
                inMovtoFuncao = TrataNulo(rstRecordset1("inMovtoFuncao").Value, "V")
                tpPagamento = TrataNulo(rstRecordset1("tpPagamento").Value, "S")
                vlSalarioFaixa = TrataNulo(rstRecordset1("vlSalarioFaixa").Value, "V")
                vlSalario = TrataNulo(rstRecordset1("vlSalario").Value, "V")
                dtFinalValidadeSalario = TrataNulo(rstRecordset1("dtFinalValidadeSalario").Value, "S")
                dtInicioValidadeSalario = TrataNulo(rstRecordset1("dtInicioValidadeSalario").Value, "S")
                dtValidade = TrataNulo(rstRecordset1("dtValidade").Value, "S")
                dtFinalValidade = TrataNulo(rstRecordset1("DtFinalValidade").Value, "S")
                cdIndicadorSalarioFixo = TrataNulo(rstRecordset1("cdIndicadorSalarioFixo").Value, "V")
                cdIndicadorSalarioFaixa = TrataNulo(rstRecordset1("cdIndicadorSalarioFaixa").Value, "V")
                vlCotacaoIndicadorFixo = TrataNulo(rstRecordset1("vlCotacaoIndicadorFixo").Value, "V")
                vlCotacaoIndicadorFaixa = TrataNulo(rstRecordset1("vlCotacaoIndicadorFaixa").Value, "V")
                cdEstruturaSalarial = TrataNulo(rstRecordset1("cdEstruturaSalarial").Value, "V")
                cdGrupoFaixaSalarial = TrataNulo(rstRecordset1("cdGrupoFaixaSalarial").Value, "V")
                nrHorasSalarioFaixa = TrataNulo(rstRecordset1("nrHorasSalarioFaixa").Value, "V")
                nrSequenciaFaixa = TrataNulo(rstRecordset1("nrSequenciaFaixa").Value, "V")
                inSistema = TrataNulo(rstRecordset1("InSistema").Value, "S")

                ' Moves to the second row. The inner loop below runs to the end of the recordset,
                ' so the body of this enclosing loop runs only once for each recordset.
                rstRecordset1.MoveNext()

                While Not rstRecordset1.EOF

                    ' A row counts as a repeat when every field matches the previous row except
                    ' dtValidade, which must be strictly later. Both sides of dtValidade are
                    ' formatted as yyyy/mm/dd, so string order follows date order. Example: rows
                    ' A, B and C, in dtGravacao order, carry identical data with rising
                    ' dtValidade. B matches A and is removed, then C matches B and is removed,
                    ' which leaves only A. A row with an equal or earlier dtValidade, or with any
                    ' other difference, is kept.
                    If nrNivelCargo = rstRecordset1("nrNivelCargo").Value And
                      cdMatricula = rstRecordset1("cdMatricula").Value And
                      sqox = rstRecordset1("sqContrato").Value And
                      cdCargo = rstRecordset1("cdCargo").Value And
                      cdFuncaoCargo = rstRecordset1("cdFuncaoCargo").Value And
                      inSimulado = rstRecordset1("inSimulado").Value And
                      cdMotivo = rstRecordset1("cdMotivo").Value And
                      inMovtoFuncao = rstRecordset1("inMovtoFuncao").Value And
                      tpPagamento = rstRecordset1("tpPagamento").Value And
                      vlSalarioFaixa = rstRecordset1("vlSalarioFaixa").Value And
                      vlSalario = rstRecordset1("vlSalario").Value And
                      dtFinalValidadeSalario = TrataNulo(rstRecordset1("dtFinalValidadeSalario").Value, "S") And
                      dtInicioValidadeSalario = TrataNulo(rstRecordset1("dtInicioValidadeSalario").Value, "S") And
                      VB6Methods.Format6(CStr(TrataNulo(rstRecordset1("dtValidade").Value, "S")), "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(dtValidade, "yyyy/mm/dd", 0, 0) And
                      dtFinalValidade = TrataNulo(rstRecordset1("DtFinalValidade").Value, "S") And
                      cdIndicadorSalarioFixo = rstRecordset1("cdIndicadorSalarioFixo").Value And
                      cdIndicadorSalarioFaixa = rstRecordset1("cdIndicadorSalarioFaixa").Value And
                      vlCotacaoIndicadorFixo = rstRecordset1("vlCotacaoIndicadorFixo").Value And
                      vlCotacaoIndicadorFaixa = rstRecordset1("vlCotacaoIndicadorFaixa").Value And
                      cdEstruturaSalarial = rstRecordset1("cdEstruturaSalarial").Value And
                      cdGrupoFaixaSalarial = rstRecordset1("cdGrupoFaixaSalarial").Value And
                      nrHorasSalarioFaixa = rstRecordset1("nrHorasSalarioFaixa").Value And
                      nrSequenciaFaixa = rstRecordset1("nrSequenciaFaixa").Value And
                      inSistema = rstRecordset1("InSistema").Value Then

                        ' Copies the repeat into the backup before it is deleted. Every row of
                        ' this employee and contract that has the same dtGravacao is copied, not
                        ' just the current one.
                        glbSQL = "Insert Into HistoricoSalarialBKP "
                        glbSQL = glbSQL & " Select "
                        glbSQL = glbSQL & " nrNivelCargo "
                        glbSQL = glbSQL & ", CdMatricula "
                        glbSQL = glbSQL & ", SqContrato "
                        glbSQL = glbSQL & ", CdCargo "
                        glbSQL = glbSQL & ", cdFuncaoCargo "
                        glbSQL = glbSQL & ", DtHistorico "
                        glbSQL = glbSQL & ", inSimulado "
                        glbSQL = glbSQL & ", CdMotivo "
                        glbSQL = glbSQL & ", inMovtoFuncao "
                        glbSQL = glbSQL & ", TpPagamento "
                        glbSQL = glbSQL & ", VlSalarioFaixa "
                        glbSQL = glbSQL & ", VlSalario "
                        glbSQL = glbSQL & ", dtFinalValidadeSalario "
                        glbSQL = glbSQL & ", dtInicioValidadeSalario "
                        glbSQL = glbSQL & ", dtValidade "
                        glbSQL = glbSQL & ", dtFinalValidade "
                        glbSQL = glbSQL & ", cdIndicadorSalarioFixo "
                        glbSQL = glbSQL & ", cdIndicadorSalarioFaixa "
                        glbSQL = glbSQL & ", vlCotacaoIndicadorFixo "
                        glbSQL = glbSQL & ", vlCotacaoIndicadorFaixa "
                        glbSQL = glbSQL & ", cdEstruturaSalarial "
                        glbSQL = glbSQL & ", cdGrupoFaixaSalarial "
                        glbSQL = glbSQL & ", dtGravacao "
                        glbSQL = glbSQL & ", nrHorasSalarioFaixa "
                        glbSQL = glbSQL & ", nrSequenciaFaixa "
                        glbSQL = glbSQL & ", InSistema "
                        glbSQL = glbSQL & ", DtGeracao "
                        glbSQL = glbSQL & " from HistoricoSalarial"
                        glbSQL = glbSQL & " where cdMatricula =" & rstRecordset("cdMatricula").Value
                        glbSQL = glbSQL & " and SqContrato =" & rstRecordset("sqContrato").Value
                        ' dtGravacao is written as a #-delimited literal, month first. The copy
                        ' and the delete build the same text, so both pick the same rows.
                        glbSQL = glbSQL & " and dtGravacao = " & "#" & VB6Methods.Format6(rstRecordset1("dtGravacao").Value, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#"

                        If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                            Call subTrataErro()
                            Exit Sub
                        End If

                        ' Deletes exactly the rows just copied, using the same three-part filter.
                        ' A row is removed only after its INSERT has succeeded.
                        glbSQL = "Delete * from HistoricoSalarial"
                        glbSQL = glbSQL & " where cdMatricula =" & rstRecordset("cdMatricula").Value
                        glbSQL = glbSQL & " and SqContrato =" & rstRecordset("sqContrato").Value
                        glbSQL = glbSQL & " and dtGravacao = " & "#" & VB6Methods.Format6(rstRecordset1("dtGravacao").Value, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#"

                        If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                            Call subTrataErro()
                            Exit Sub
                        End If

                    End If

                    ' The current row becomes the baseline for the next comparison. A run of
                    ' repeats is therefore checked pair by pair, and a row that differs starts a
                    ' new baseline.
                    nrNivelCargo = TrataNulo(rstRecordset1("nrNivelCargo").Value, "V")
                    cdMatricula = rstRecordset1("cdMatricula").Value
                    sqox = rstRecordset1("sqContrato").Value
                    cdCargo = TrataNulo(rstRecordset1("cdCargo").Value, "V")
                    cdFuncaoCargo = TrataNulo(rstRecordset1("cdFuncaoCargo").Value, "S")
                    inSimulado = TrataNulo(rstRecordset1("inSimulado").Value, "V")
                    cdMotivo = TrataNulo(rstRecordset1("cdMotivo").Value, "V")
                    inMovtoFuncao = TrataNulo(rstRecordset1("inMovtoFuncao").Value, "V")
                    tpPagamento = TrataNulo(rstRecordset1("tpPagamento").Value, "S")
                    vlSalarioFaixa = TrataNulo(rstRecordset1("vlSalarioFaixa").Value, "V")
                    vlSalario = TrataNulo(rstRecordset1("vlSalario").Value, "V")
                    dtFinalValidadeSalario = TrataNulo(rstRecordset1("dtFinalValidadeSalario").Value, "S")
                    dtInicioValidadeSalario = TrataNulo(rstRecordset1("dtInicioValidadeSalario").Value, "S")
                    dtValidade = TrataNulo(rstRecordset1("dtValidade").Value, "S")
                    dtFinalValidade = TrataNulo(rstRecordset1("DtFinalValidade").Value, "S")
                    cdIndicadorSalarioFixo = TrataNulo(rstRecordset1("cdIndicadorSalarioFixo").Value, "V")
                    cdIndicadorSalarioFaixa = TrataNulo(rstRecordset1("cdIndicadorSalarioFaixa").Value, "V")
                    vlCotacaoIndicadorFixo = TrataNulo(rstRecordset1("vlCotacaoIndicadorFixo").Value, "V")
                    vlCotacaoIndicadorFaixa = TrataNulo(rstRecordset1("vlCotacaoIndicadorFaixa").Value, "V")
                    cdEstruturaSalarial = TrataNulo(rstRecordset1("cdEstruturaSalarial").Value, "V")
                    cdGrupoFaixaSalarial = TrataNulo(rstRecordset1("cdGrupoFaixaSalarial").Value, "V")
                    nrHorasSalarioFaixa = TrataNulo(rstRecordset1("nrHorasSalarioFaixa").Value, "V")
                    nrSequenciaFaixa = TrataNulo(rstRecordset1("nrSequenciaFaixa").Value, "V")
                    inSistema = TrataNulo(rstRecordset1("InSistema").Value, "S")

                    rstRecordset1.MoveNext()
                End While
            End While

            ' Closes the history of this employee and contract and moves on to the next repeated
            ' group.
            rstRecordset1.Close()
            rstRecordset.MoveNext()
        End While

        rstRecordset.Close()

        ' Marks the cleanup as complete. This is the last write before the commit, so a run that
        ' stops earlier leaves the flag below 4, and the check above lets the cleanup run again
        ' later.
        glbSQL = "Update InstalacaoGeral set inControleVersaoInterm = 4"

        If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
            subTrataErro()
            Exit Sub
        End If

        supCommitTrans()
        Exit Sub
' Any error raised in the body lands here; subTrataErro logs it and raises it again. The
' transaction opened above is not committed on this path.
L_Erro:
        subTrataErro()

    End Sub

End Module
