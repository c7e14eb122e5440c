' Rebuilds a scratch SQL Server table of payroll ledger rows for one base year and then tags each
' row with related source and destination verb codes. The steps run in a fixed order: drop
' whatever table and constraints already carry the generated name, fill it with SELECT INTO when
' the RAIS option is checked, keep only contracts listed in locTabelaValidaRAIS, add a clustered
' key, then add and fill the two code columns. Every statement goes through supCreateRecordset and
' shares glbSQL and glbSnapShot. locAnoBase and locTabelaValidaRAIS must already be set when the
' method is called.
Imports VB = Microsoft.VisualBasic
Imports GP
Imports VBLibrary
Imports SULibrary

Partial Public Class clrAtualizacaoRotinas
    Inherits SUControlador
    ''' <summary>
    ''' Any step whose supCreateRecordset call returns False ends the method, so every later step is
    ''' skipped and the table stays only partly built.
    ''' </summary>
    Private Sub CriaFichaFinanceiraRAIS()
        ' The work table name is "Work3" followed by Timer6 + 1 formatted with a six-digit
        ' zero-padded pattern; for example, if Timer6 yielded 4520, the table would be
        ' Work3004521.
        locFichaFinanceiraRAIS = "Work3" & Format6((Timer6 + 1), "000000")
        ' From here on, run-time errors move on to the next statement instead of raising, which is
        ' why the Err check further down is the only error test apart from the function results.
        On Error Resume Next
        ' Lists objects whose parent is the work table, such as constraints, so they can be
        ' dropped before the table itself.
        glbSQL = "SELECT *"
        glbSQL = glbSQL & " from sysobjects"
        glbSQL = glbSQL & " WHERE parent_obj in"
        glbSQL = glbSQL & " (Select sysindexes.id"
        glbSQL = glbSQL & " from sysindexes, sysobjects"
        glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
        glbSQL = glbSQL & " and sysobjects.name = '" & locFichaFinanceiraRAIS & "')"
        If supCreateRecordset(glbSQL, adOpenDynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC) Then
            ' When the table has no child objects, its sysindexes entries are used instead, and
            ' each index name is dropped as a constraint.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                glbSQL = "Select sysindexes.*"
                glbSQL = glbSQL & " from sysindexes, sysobjects"
                glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
                glbSQL = glbSQL & " and sysobjects.name = '" & locFichaFinanceiraRAIS & "'"
                If supCreateRecordset(glbSQL, adOpenDynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC) Then
                    Do Until glbSnapShot.EOF
                        glbSQL = "ALTER TABLE " & locFichaFinanceiraRAIS & " "
                        glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot("Name").Value
                        Call supCreateRecordset(glbSQL, adOpenDynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adExecuteNoRecords)
                        glbSnapShot.MoveNext()
                    Loop
                End If
            Else
                ' Drops each child object by name, with one ALTER TABLE statement per row in the
                ' recordset.
                Do Until glbSnapShot.EOF
                    glbSQL = "ALTER TABLE " & locFichaFinanceiraRAIS & " "
                    glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot("Name").Value
                    Call supCreateRecordset(glbSQL, adOpenDynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adExecuteNoRecords)
                    glbSnapShot.MoveNext()
                Loop
            End If
            glbSnapShot.Close()
        End If

        ' The table is dropped only if sysobjects shows one with this name, so a first run with no
        ' leftover table passes through without a DROP.
        glbSQL = "Select count(*) as numero from sysobjects "
        glbSQL = glbSQL & " Where Name = '" & locFichaFinanceiraRAIS & "'"
        If Not supCreateRecordset(glbSQL, adOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC) Then Exit Sub
        If glbSnapShot("Numero").Value > 0 Then
            glbSQL = "Drop Table " & locFichaFinanceiraRAIS & ""
            Call supCreateRecordset(glbSQL, adOpenDynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adExecuteNoRecords)
        End If
        glbSnapShot.Close()

        
        ' The table is created and filled only when the RAIS checkbox is checked.
        If chkRAIS.Value = vbChecked Then


            
            ' DISTINCT combined with INTO creates the table with exactly these columns. Rows come
            ' from FichaFinanceira entries whose verba is listed in RaisVerbaTopico for the base
            ' year.
            glbSQL = "SELECT Distinct FichaFinanceira.cdMatricula , FichaFinanceira.sqContrato, FichaFinanceira.dtCompetencia, FichaFinanceira.tpCalculo,"
            glbSQL = glbSQL & " FichaFinanceira.sqHabilitacao, FichaFinanceira.cdVerba, FichaFinanceira.inRetificacao, FichaFinanceira.dtPagamento, FichaFinanceira.vlComplemento, "
            glbSQL = glbSQL & " FichaFinanceira.vlBaseCalculo, FichaFinanceira.vlIntegral, FichaFinanceira.vlMensal, FichaFinanceira.qtIntegral, FichaFinanceira.qtMensal,"
            glbSQL = glbSQL & " FichaFinanceira.inGerado, FichaFinanceira.vlAuxiliar, FichaFinanceira.qtHorasIntegral, FichaFinanceira.qtHorasMensal, FichaFinanceira.InHabilitadoMovto, FichaFinanceira.vlMedia    "
            glbSQL = glbSQL & "  INTO " & locFichaFinanceiraRAIS & " "
            glbSQL = glbSQL & "  FROM FichaFinanceira, RaisVerbaTopico "
            ' locAnoBase is inserted as a bare number and compared with Year() of both the payment
            ' date and the competence date, so a row qualifies if either date falls in that year.
            glbSQL = glbSQL & "   WHERE (RaisVerbaTopico.dtAnoBase = " & locAnoBase
            glbSQL = glbSQL & "   and RaisVerbaTopico.cdVerba = FichaFinanceira.cdVerba)"
            glbSQL = glbSQL & "   and ((Year(FichaFinanceira.dtPagamento) = " & locAnoBase & ")"
            glbSQL = glbSQL & "    or (Year(FichaFinanceira.dtCompetencia) = " & locAnoBase & "))"
            ' em 07/01/2012 em virtude da instrução da RAIS que passa a considerar os valores das Férias Indenizadas referentes ao 1/3 constitucional
            ' devem ser considerados os valores dos complementos de férias de tipo de cálculo de folha de complemento pois são pagos no ano-base seguinte
            glbSQL = glbSQL & " and (FichaFinanceira.tpCalculo = 9 "
            ' Calculation type 10 rows qualify only when HABILITACAOCALCULO has at least one row
            ' for the same competence and sqHabilitacao with inTransitaFolhaComp = 0.
            glbSQL = glbSQL & "   or(FichaFinanceira.tpCalculo = 10 AND (SELECT COUNT(*) FROM HABILITACAOCALCULO WHERE dtCompetencia = FichaFinanceira.dtCompetencia and tpCalculo = 10 and sqHabilitacao = FichaFinanceira.sqHabilitacao and inTransitaFolhaComp = 0) > 0)"
            glbSQL = glbSQL & "   or FichaFinanceira.tpCalculo = 6 or FichaFinanceira.tpcalculo = 7"
            glbSQL = glbSQL & "   or FichaFinanceira.tpCalculo = 5"
            glbSQL = glbSQL & "   or FichaFinanceira.tpCalculo = 1)"

            ' Rows with sqHabilitacao of zero or below are left out.
            glbSQL = glbSQL & "   and FichaFinanceira.sqHabilitacao > 0 "
            ' The subquery is correlated on the same matricula, contract and verba, paid in a
            ' later month of the same year, together with the calculation-type and rectification
            ' conditions that follow.
            glbSQL = glbSQL & " and not exists ("
            glbSQL = glbSQL & " Select ff2.*"
            glbSQL = glbSQL & " from FICHAFINANCEIRA FF2"
            glbSQL = glbSQL & " Where FF2.cdMatricula = FichaFinanceira.cdMatricula And FF2.sqContrato = FichaFinanceira.sqContrato"
            glbSQL = glbSQL & " and  ( Year(FF2.dtPagamento) = year(FichaFinanceira.dtpagamento)"
            glbSQL = glbSQL & " and   month(FF2.dtPagamento) > month(FichaFinanceira.dtpagamento) )"
            glbSQL = glbSQL & " and FF2.cdverba = FichaFinanceira.cdverba"
            glbSQL = glbSQL & " and ( ff2.tpCalculo = 10 and FichaFinanceira.inRetificacao = 'B' )"
            glbSQL = glbSQL & " and (FichaFinanceira.tpcalculo = 9 and FichaFinanceira.inRetificacao <> 'B')"
            glbSQL = glbSQL & ")"


            If Not supCreateRecordset(glbSQL, adOpenDynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adExecuteNoRecords) Then Exit Sub
            
            ' Removes every row whose matricula and contract pair has no match in
            ' locTabelaValidaRAIS.
            glbSQL = " DELETE from " & locFichaFinanceiraRAIS & " WHERE "
            glbSQL = glbSQL & "NOT Exists( SELECT cdmatricula, sqcontrato FROM " & locTabelaValidaRAIS & " As ww WHERE"
            glbSQL = glbSQL & "            ww.cdmatricula = " & locFichaFinanceiraRAIS & ".cdmatricula And"
            glbSQL = glbSQL & "            ww.sqcontrato = " & locFichaFinanceiraRAIS & ".sqcontrato) "
            If Not supCreateRecordset(glbSQL, adOpenDynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adExecuteNoRecords) Then Exit Sub
            ' locTemRais is set only when Err shows no error at this point. It is never set back
            ' to False in this method, so a True from an earlier call carries over.
            If Err().Number = 0 Then
                locTemRais = True
            End If

        End If

        ' DISTINCT removes only fully identical rows. Two rows that share these seven key values
        ' but differ in amounts make this step fail, and the method then exits.
        If locTemRais Or locTemDirf Then
            glbSQL = "ALTER TABLE " & locFichaFinanceiraRAIS & " WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT IDX" & locFichaFinanceiraRAIS & " PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & " (cdMatricula,sqContrato,dtCompetencia,tpCalculo,sqHabilitacao,cdVerba,inRetificacao) ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, adOpenDynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adExecuteNoRecords) Then Exit Sub
        End If

        ' New rows get cdVerbaDestino set to 0 so the lookups below, which filter on = 0, can find
        ' them.
        glbSQL = "ALTER TABLE " & locFichaFinanceiraRAIS & " ADD COLUMN cdVerbaDestino SMALLINT"
        If Not supCreateRecordset(glbSQL, adOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adExecuteNoRecords) Then Exit Sub
        glbSQL = "UPDATE " & locFichaFinanceiraRAIS & " set cdVerbaDestino = 0"
        glbSQL = glbSQL & " where cdVerbaDestino is null"
        If Not supCreateRecordset(glbSQL, adOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adExecuteNoRecords) Then Exit Sub

        glbSQL = "ALTER TABLE " & locFichaFinanceiraRAIS & " ADD COLUMN cdVerbaOrigem SMALLINT"
        If Not supCreateRecordset(glbSQL, adOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adExecuteNoRecords) Then Exit Sub
        glbSQL = "UPDATE " & locFichaFinanceiraRAIS & " set cdVerbaOrigem = 0"
        glbSQL = glbSQL & " where cdVerbaOrigem is null"
        If Not supCreateRecordset(glbSQL, adOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adExecuteNoRecords) Then Exit Sub
        ' Maps the row's verba as an origin through the contract's own employment bond. For
        ' example, a row with verba 120 on a contract whose bond is 3, together with a
        ' VinculoEmpregaticioVerba row (3, origin 120, destination 450), gets cdVerbaDestino 450.
        ' The scalar subquery gives NULL when nothing matches, and the statement fails if more
        ' than one row matches.
        glbSQL = "UPDATE " & locFichaFinanceiraRAIS & " SET "
        glbSQL = glbSQL & locFichaFinanceiraRAIS & ".cdVerbaDestino = (Select VinculoEmpregaticioVerba.cdVerbaDestino "
        glbSQL = glbSQL & " from " & locTabelaValidaRAIS & ", VinculoEmpregaticioVerba"
        glbSQL = glbSQL & " Where " & locTabelaValidaRAIS & ".cdMatricula = " & locFichaFinanceiraRAIS & ".cdMatricula"
        glbSQL = glbSQL & "   and " & locTabelaValidaRAIS & ".sqContrato = " & locFichaFinanceiraRAIS & ".sqContrato "
        glbSQL = glbSQL & "   and " & locTabelaValidaRAIS & ".cdVinculoEmpregaticio = VinculoEmpregaticioVerba.cdVinculoEmpregaticio "
        glbSQL = glbSQL & "   and " & locFichaFinanceiraRAIS & ".cdVerba = VinculoEmpregaticioVerba.cdVerbaOrigem) "
        glbSQL = glbSQL & " where " & locFichaFinanceiraRAIS & ".cdVerbaDestino = 0     "
        If Not supCreateRecordset(glbSQL, adOpenDynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adExecuteNoRecords) Then Exit Sub
        ' Repeats the lookup using the mapping rows with cdVinculoEmpregaticio 0. It applies only
        ' to rows whose cdVerbaDestino is still 0 at this point.
        glbSQL = "UPDATE " & locFichaFinanceiraRAIS & " SET "
        glbSQL = glbSQL & locFichaFinanceiraRAIS & ".cdVerbaDestino = (Select VinculoEmpregaticioVerba.cdVerbaDestino "
        glbSQL = glbSQL & " from " & locTabelaValidaRAIS & ", VinculoEmpregaticioVerba"
        glbSQL = glbSQL & " Where " & locTabelaValidaRAIS & ".cdMatricula = " & locFichaFinanceiraRAIS & ".cdMatricula"
        glbSQL = glbSQL & "   and " & locTabelaValidaRAIS & ".sqContrato = " & locFichaFinanceiraRAIS & ".sqContrato "
        glbSQL = glbSQL & "   and VinculoEmpregaticioVerba.cdVinculoEmpregaticio = 0 "
        glbSQL = glbSQL & "   and " & locFichaFinanceiraRAIS & ".cdVerba = VinculoEmpregaticioVerba.cdVerbaOrigem) "
        glbSQL = glbSQL & " where " & locFichaFinanceiraRAIS & ".cdVerbaDestino = 0"
        If Not supCreateRecordset(glbSQL, adOpenDynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adExecuteNoRecords) Then Exit Sub
        ' Works in the opposite direction: the row's verba is matched as a destination, and the
        ' origin is stored. Continuing the example, a row with verba 450 on the same bond 3
        ' contract gets cdVerbaOrigem 120.
        glbSQL = "UPDATE " & locFichaFinanceiraRAIS & " SET "
        glbSQL = glbSQL & locFichaFinanceiraRAIS & ".cdVerbaOrigem = (Select VinculoEmpregaticioVerba.cdVerbaOrigem "
        glbSQL = glbSQL & " from " & locTabelaValidaRAIS & ", VinculoEmpregaticioVerba"
        glbSQL = glbSQL & " Where " & locTabelaValidaRAIS & ".cdMatricula = " & locFichaFinanceiraRAIS & ".cdMatricula"
        glbSQL = glbSQL & "   and " & locTabelaValidaRAIS & ".sqContrato = " & locFichaFinanceiraRAIS & ".sqContrato "
        glbSQL = glbSQL & "   and " & locTabelaValidaRAIS & ".cdVinculoEmpregaticio = VinculoEmpregaticioVerba.cdVinculoEmpregaticio "
        glbSQL = glbSQL & "   and " & locFichaFinanceiraRAIS & ".cdVerba = VinculoEmpregaticioVerba.cdVerbaDestino) "
        glbSQL = glbSQL & " where " & locFichaFinanceiraRAIS & ".cdVerbaOrigem = 0 "
        If Not supCreateRecordset(glbSQL, adOpenDynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adExecuteNoRecords) Then Exit Sub
        ' Runs the origin lookup against the bond 0 mapping rows, for rows whose cdVerbaOrigem is
        ' still 0.
        glbSQL = "UPDATE " & locFichaFinanceiraRAIS & " SET "
        glbSQL = glbSQL & locFichaFinanceiraRAIS & ".cdVerbaOrigem = (Select VinculoEmpregaticioVerba.cdVerbaOrigem "
        glbSQL = glbSQL & " from " & locTabelaValidaRAIS & ", VinculoEmpregaticioVerba"
        glbSQL = glbSQL & " Where " & locTabelaValidaRAIS & ".cdMatricula = " & locFichaFinanceiraRAIS & ".cdMatricula"
        glbSQL = glbSQL & "   and " & locTabelaValidaRAIS & ".sqContrato = " & locFichaFinanceiraRAIS & ".sqContrato "
        glbSQL = glbSQL & "   and VinculoEmpregaticioVerba.cdVinculoEmpregaticio = 0 "
        glbSQL = glbSQL & "   and " & locFichaFinanceiraRAIS & ".cdVerba = VinculoEmpregaticioVerba.cdVerbaDestino) "
        glbSQL = glbSQL & " where " & locFichaFinanceiraRAIS & ".cdVerbaOrigem = 0 "
        If Not supCreateRecordset(glbSQL, adOpenDynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adExecuteNoRecords) Then Exit Sub
        ' Turns every NULL left by unmatched subqueries back into 0, so both code columns end with
        ' no NULL values.
        glbSQL = "UPDATE " & locFichaFinanceiraRAIS & " set cdVerbaOrigem = 0"
        glbSQL = glbSQL & " where cdVerbaOrigem is null"
        If Not supCreateRecordset(glbSQL, adOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adExecuteNoRecords) Then Exit Sub
        glbSQL = "UPDATE " & locFichaFinanceiraRAIS & " set cdVerbaDestino = 0"
        glbSQL = glbSQL & " where cdVerbaDestino is null"
        If Not supCreateRecordset(glbSQL, adOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adExecuteNoRecords) Then Exit Sub
       
    End Sub

End Class
