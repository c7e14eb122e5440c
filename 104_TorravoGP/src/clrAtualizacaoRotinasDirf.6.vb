' Builds a per-run work table of payroll records (FichaFinanceira) for the base year glfAnoBase,
' then trims it and adds extra columns to it. The table name is generated first and kept in
' locFichaFinanceiraDirf. Any leftover table with that name has its constraints and the table
' itself dropped before a SELECT INTO creates it again. A fixed chain of DELETE statements then
' removes overlapping calculation rows. The method sets locTemDirf, which decides whether a
' primary key is added. It fills cdVerbaDestino and cdVerbaOrigem from VinculoEmpregaticioVerba
' through locTabelaValidaDIRF, which must already exist with cdMatricula, sqContrato and
' cdVinculoEmpregaticio. In cash regime (loctpRegimeIRCaixa), tpCalculo 3 records are also merged
' in as tpCalculo 9 rows.
Imports VBLibrary
Imports SULibrary
Imports GP.Comum

Partial Public Class clrAtualizacaoRotinasDirf
  Inherits SUControlador

  ''' <summary>
  ''' Every statement runs against glbDataBaseEmpresa through supCreateRecordset. Each step depends
  ''' on the table and columns made by the steps before it, so the order of the blocks below must be
  ''' kept.
  ''' </summary>
  Private Sub CriaFichaFinanceiraDirf()

    ' Holds two different result sets in turn: first the child objects of the work table, then, if
    ' there are none, its sysindexes rows.
    Dim rcConstraint As DAORecordset
    Dim rcDirfTopico As DAORecordset
    Dim rcFichaFinanceiraDirf As DAORecordset
    ' Holds one row per employee, contract, competence and habilitação whose lowest tpCalculo 10
    ' verba falls in the ranges tested further down.
    Dim rcMixDirf As DAORecordset
    ' Holds every matrícula/contract pair of the same person as one selected employee.
    Dim rcWork As DAORecordset
    Dim sql As String

    ' Gives each run its own table name: "Work2" followed by Timer6 formatted to six digits. For
    ' example, a formatted value of 045123 gives the table Work2045123. Every later statement is
    ' built from this field.
    locFichaFinanceiraDirf = "Work2" & Format6(Timer6(), "000000", 0, 0)
    ' From here on, a failing statement does not stop the method; execution moves to the next
    ' line. The empty If Not ... Then End If blocks therefore ignore failures, and Err.Number is
    ' the only error state the code reads.
    On Error Resume Next

    ' Lists the sysobjects rows whose parent_obj is the work table, that is, objects attached to
    ' it. The table's id is found through sysindexes, so the list is empty when no such table
    ' exists.
    sql = "SELECT *"
    sql = sql & " from sysobjects"
    sql = sql & " WHERE parent_obj in"
    sql = sql & " (Select sysindexes.id"
    sql = sql & " from sysindexes, sysobjects"
    sql = sql & " where sysobjects.id = sysindexes.id"
    sql = sql & String.Format(" and sysobjects.name = '{0}')", locFichaFinanceiraDirf)
    If supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinâmico, glbPlataforma, rcConstraint) Then

      ' With no attached objects, the code reopens rcConstraint on the sysindexes rows of the
      ' table and issues DROP CONSTRAINT for each index name. A name that is not a constraint just
      ' fails and is skipped under Resume Next.
      If rcConstraint.EOF Then
        rcConstraint.Close()
        sql = "Select sysindexes.*"
        sql = sql & " from sysindexes, sysobjects"
        sql = sql & " where sysobjects.id = sysindexes.id"
        sql = sql & String.Format(" and sysobjects.name = '{0}'", locFichaFinanceiraDirf)
        If supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinâmico, glbPlataforma, rcConstraint) Then

          Do While Not rcConstraint.EOF
            sql = String.Format("ALTER TABLE {0} ", locFichaFinanceiraDirf)
            sql = sql & String.Format("DROP CONSTRAINT {0}", rcConstraint!Name.Value)
            If Not supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
            End If
            rcConstraint.MoveNext()
          Loop
        End If
      Else
        ' Drops every attached object by name as a constraint, one ALTER TABLE per row, so the
        ' table can be dropped afterwards.
        Do While Not rcConstraint.EOF
          sql = String.Format("ALTER TABLE {0} ", locFichaFinanceiraDirf)
          sql = sql & String.Format("DROP CONSTRAINT {0}", rcConstraint!Name.Value)
          If Not supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
          End If
          rcConstraint.MoveNext()
        Loop
      End If
      rcConstraint.Close()
    End If


    ' Checks whether the work table already exists. The SELECT INTO further down creates the table
    ' and would fail if one with this name were still present.
    sql = "Select count(*) as numero from sysobjects "
    sql = sql & String.Format(" Where Name = '{0}'", locFichaFinanceiraDirf)
    ' All remaining work is nested in this If, so a failed existence query leaves the work table
    ' untouched and unbuilt.
    If supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinâmico, glbPlataforma, rcFichaFinanceiraDirf) Then
      If rcFichaFinanceiraDirf!Numero.Value > 0 Then
        sql = String.Format("Drop Table {0}", locFichaFinanceiraDirf)
        If Not supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
        End If
      End If
      rcFichaFinanceiraDirf.Close()

      ' Creates the work table from the listed FichaFinanceira columns, keeping only verbas mapped
      ' in DirfVerbaTopico for glfAnoBase. DISTINCT removes the duplicates that appear when one
      ' verba matches several topic rows.
      sql = "SELECT Distinct FichaFinanceira.cdMatricula , FichaFinanceira.sqContrato, FichaFinanceira.dtCompetencia, FichaFinanceira.tpCalculo,"
      sql = sql & " FichaFinanceira.sqHabilitacao, FichaFinanceira.cdVerba, FichaFinanceira.inRetificacao, FichaFinanceira.dtPagamento, FichaFinanceira.vlComplemento, "
      sql = sql & " FichaFinanceira.vlBaseCalculo, FichaFinanceira.vlIntegral, FichaFinanceira.vlMensal, FichaFinanceira.qtIntegral, FichaFinanceira.qtMensal,"
      sql = sql & " FichaFinanceira.inGerado, FichaFinanceira.vlAuxiliar, FichaFinanceira.qtHorasIntegral, FichaFinanceira.qtHorasMensal, FichaFinanceira.InHabilitadoMovto, FichaFinanceira.vlMedia    "
      sql = sql & String.Format("  INTO {0} ", locFichaFinanceiraDirf)
      sql = sql & "  FROM FichaFinanceira, DirfVerbaTopico "
      ' From base year 2010 on, the verba's topic and subtopic must also exist in DirfTopico for
      ' the same year, so mappings to unknown topics drop the record.
      If glfAnoBase >= 2010 Then
        sql = sql & " , DirfTopico "
      End If
      sql = sql & String.Format("   WHERE (DirfVerbaTopico.dtAnoBase = {0}", glfAnoBase)
      sql = sql & "   and DirfVerbaTopico.cdVerba = FichaFinanceira.cdVerba)"
      If glfAnoBase >= 2010 Then
        sql = sql & "   and DirfTopico.dtAnoBase  = DirfVerbaTopico.dtAnoBase and DirfTopico.cdTopico = DirfVerbaTopico.cdTopico"
        sql = sql & "   and DirfTopico.cdSuBTopico = DirfVerbaTopico.cdSubTopico"
      End If
      ' In cash regime only the payment year counts; otherwise the payment year or the competence
      ' year counts. For example, with glfAnoBase 2020, competence 12/2020 paid in 01/2021 is kept
      ' only outside cash regime. The parenthesis opened here stays open until the closing ")"
      ' after the NOT EXISTS block.
      If loctpRegimeIRCaixa Then
        sql = sql & String.Format("   and  ((Year(FichaFinanceira.dtPagamento) = {0})", glfAnoBase)
      Else
        sql = sql & String.Format("   and ( ((Year(FichaFinanceira.dtPagamento) = {0})", glfAnoBase)
        sql = sql & String.Format("    or (Year(FichaFinanceira.dtCompetencia) = {0}))", glfAnoBase)
      End If
      ' tpCalculo 1, 2, 6, 7, 9 and 10 are always accepted. 8 is added only in cash regime, and 5
      ' only from base year 2016.
      sql = sql & " and (FichaFinanceira.tpCalculo = 9 or  FichaFinanceira.tpCalculo = 10 "
      If loctpRegimeIRCaixa Then
        sql = sql & "     or  FichaFinanceira.tpCalculo = 8    "
      End If
      sql = sql & "     or  FichaFinanceira.tpCalculo = 6 or FichaFinanceira.tpcalculo = 7"
      If glfAnoBase >= 2016 Then
        sql = sql & "     or  FichaFinanceira.tpCalculo = 5 "
      End If
      sql = sql & "     or  FichaFinanceira.tpCalculo = 1 or  FichaFinanceira.tpCalculo = 2)"
      sql = sql & "   and FichaFinanceira.sqHabilitacao > 0 "

      ' Employee filtering applies only for option "M" with at least one selection. The array is
      ' read from index 1 to UBound6, so index 0 is never used.
      If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
        If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) > 0 Then
          sql = sql & "   and ( "
          For i As Short = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)
            ' Each selected employee contributes a group of terms, and the groups are joined by
            ' OR.
            If i > 1 Then
              sql = sql & " OR "
            End If
            ' Looks up every FUNCIONARIO row that shares CDPESSOA with the selected matrícula and
            ' contract. This also brings in the same person's other matrículas and contracts.
            glfSql = "SELECT FUNCIONARIO.cdMatricula, FUNCIONARIO.sqContrato FROM FUNCIONARIO "
            glfSql += String.Format("  WHERE  FUNCIONARIO.CDPESSOA IN (SELECT DISTINCT CDPESSOA FROM FUNCIONARIO WHERE CDMATRICULA = {0}", dadosSelecaoFuncionario.SelecaoMatricula(i).cdMatricula)
            glfSql += String.Format(" and sqContrato  =  {0} )", dadosSelecaoFuncionario.SelecaoMatricula(i).Sqcontrato)

            ' A failed lookup leaves the method before the SELECT INTO runs. The old work table
            ' has already been dropped at this point.
            If Not supCreateRecordset(glfSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinâmico, glbPlataforma, rcWork) Then
              Exit Sub
            End If

            ' Appends one matrícula/contract pair per lookup row. AbsolutePosition and RecordCount
            ' are compared so that OR is written only when another row follows.
            Do While Not rcWork.EOF
              sql = sql & String.Format("   (FichaFinanceira.cdMatricula =  {0}", rcWork!cdMatricula.Value)
              sql = sql & String.Format("   and FichaFinanceira.sqContrato  =  {0} )", rcWork!sqContrato.Value)
              If rcWork.AbsolutePosition + 1 < rcWork.RecordCount Then
                sql = sql & "   OR "
              End If
              rcWork.MoveNext()
            Loop
          Next i
          ' In the same parenthesis, AND is followed by the selected pairs joined by OR. SQL binds
          ' AND tighter than OR, so any edit to this list must account for that precedence across
          ' the whole parenthesis.
          sql = sql & "   and "
          For i As Short = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)
            sql = sql & String.Format("   (FichaFinanceira.cdMatricula =  {0}", dadosSelecaoFuncionario.SelecaoMatricula(i).cdMatricula)
            sql = sql & String.Format("   and FichaFinanceira.sqContrato  =  {0} )", dadosSelecaoFuncionario.SelecaoMatricula(i).Sqcontrato)
            If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) > i Then
              sql = sql & "   OR "
            End If
          Next i
          sql = sql & " )"
        End If
      End If

      ' Excludes a record when a second FichaFinanceira row (FF2) for the same matrícula, contract
      ' and verba meets every condition listed. These conditions cover the payment month, the base
      ' year, the tpCalculo and inRetificacao pair, and a verba below 1000 or between 4000 and
      ' 5999.
      sql = sql & " and not exists ("
      sql = sql & " Select ff2.*"
      sql = sql & " from FICHAFINANCEIRA FF2"

      sql = sql & " Where FF2.cdMatricula = FichaFinanceira.cdMatricula And FF2.sqContrato = FichaFinanceira.sqContrato"
      sql = sql & " and  ( Year(FF2.dtPagamento) = year(FichaFinanceira.dtpagamento)"
      sql = sql & String.Format(" and   month(FF2.dtPagamento) > month(FichaFinanceira.dtpagamento)  and   year(FF2.dtcompetencia) = {0}", glfAnoBase)
      sql = sql & String.Format(" and Year(FF2.dtPagamento) = {0} and   year(FichaFinanceira.dtcompetencia) = {1}", glfAnoBase, glfAnoBase)
      sql = sql & String.Format(" and Year(FichaFinanceira.dtPagamento) = {0})", glfAnoBase)
      sql = sql & " and FF2.cdverba = FichaFinanceira.cdverba "
      sql = sql & " and ( ff2.tpCalculo = 10 and FichaFinanceira.inRetificacao = 'B' )"
      sql = sql & " and (FichaFinanceira.tpcalculo = 9 and FichaFinanceira.inRetificacao <> 'B')"
      sql = sql & " and (ff2.cdverba < 1000 or ff2.cdverba between 4000 and 5999) "
      sql = sql & " )"
      sql = sql & "   )"
      ' Runs the SELECT INTO. A failure is ignored, and the following statements then act on a
      ' table that may not exist.
      If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
      End If

      ' Deletes tpCalculo 9 rows of an employee in two cases. The verba must also appear in a work
      ' row joined to an FF row of tpCalculo 1 with the same competence. Because the join equates
      ' tpCalculo, that work row is tpCalculo 1 too. The employee must also have a
      ' HISTORICORESCISAO row with InPagtoJuntoFolha 'S'. The row's competence must equal the one
      ' returned by the TOP 1 subquery.
      sql = "    DELETE FROM " & locFichaFinanceiraDirf
      sql = sql & " Where " & locFichaFinanceiraDirf & ".tpCalculo = 9 "
      sql = sql & "        AND " & locFichaFinanceiraDirf & ".cdVerba IN (SELECT w.cdverba"
      sql = sql & "                                    FROM   " & locFichaFinanceiraDirf & " w"

      sql = sql & "                               INNER JOIN FICHAFINANCEIRA  FF"
      sql = sql & "                                  on (ff.tpcalculo = w.tpcalculo"
      sql = sql & "                                                        AND ff.dtCompetencia = w.dtcompetencia )"
      sql = sql & "                                           INNER JOIN HISTORICORESCISAO HR"
      sql = sql & "                                                   ON ( hr.CdMatricula = ff.cdMatricula"
      sql = sql & "                                                        AND hr.SqContrato  = ff.SqContrato  )"

      sql = sql & "                                    WHERE  ( Year (W.dtcompetencia) = " & CInt(glfAnoBase)
      sql = sql & "                                              OR Year (W.dtPagamento) = " & CInt(glfAnoBase) & " )"
      sql = sql & "                                           AND ff.tpCalculo = 1"
      sql = sql & "                                           AND hr.InPagtoJuntoFolha = 'S'"
      sql = sql & "                                           AND " & locFichaFinanceiraDirf & ".cdMatricula = ff.cdMatricula"
      sql = sql & "                                           AND " & locFichaFinanceiraDirf & ".SqContrato = ff.SqContrato"
      sql = sql & "                                           )"
      ' Limits the deletion to the single competence returned by the TOP 1 subquery. That subquery
      ' uses the same joins and filters as the verba list above.
      sql = sql & "        AND " & locFichaFinanceiraDirf & ".dtCompetencia = (SELECT top 1 w.dtCompetencia "
      sql = sql & "                                    FROM   " & locFichaFinanceiraDirf & " w"

      sql = sql & "                               INNER JOIN FICHAFINANCEIRA  FF"
      sql = sql & "                                  on (ff.tpcalculo = w.tpcalculo"
      sql = sql & "                                                        AND ff.dtCompetencia = w.dtcompetencia )"
      sql = sql & "                                           INNER JOIN HISTORICORESCISAO HR"
      sql = sql & "                                                   ON ( hr.CdMatricula = ff.cdMatricula"
      sql = sql & "                                                        AND hr.SqContrato  = ff.SqContrato  )"

      sql = sql & "                                    WHERE  ( Year (W.dtcompetencia) = " & CInt(glfAnoBase)
      sql = sql & "                                              OR Year (W.dtPagamento) = " & CInt(glfAnoBase) & " )"
      sql = sql & "                                           AND ff.tpCalculo = 1"
      sql = sql & "                                           AND hr.InPagtoJuntoFolha = 'S'"
      sql = sql & "                                           AND " & locFichaFinanceiraDirf & ".cdMatricula = ff.cdMatricula"
      sql = sql & "                                           AND " & locFichaFinanceiraDirf & ".SqContrato = ff.SqContrato"
      sql = sql & "                                           )"
      If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
      End If
      ' This method only ever sets locTemDirf to True. Any step that finishes with Err.Number at 0
      ' is enough to enable the primary key step further down.
      If Err.Number = 0 Then
        locTemDirf = True
      End If
      ' Repeats the previous deletion without the InPagtoJuntoFolha condition. It adds the
      ' requirement that some FichaFinanceira row of the same competence carries verba 1359 with
      ' vlmensal above 0. That EXISTS test is not tied to the employee.
      sql = "    DELETE FROM " & locFichaFinanceiraDirf
      sql = sql & " Where " & locFichaFinanceiraDirf & ".tpCalculo = 9 "
      sql = sql & "        AND " & locFichaFinanceiraDirf & ".cdVerba IN (SELECT w.cdverba"
      sql = sql & "                                    FROM   " & locFichaFinanceiraDirf & " w"

      sql = sql & "                               INNER JOIN FICHAFINANCEIRA  FF"
      sql = sql & "                                  on (ff.tpcalculo = w.tpcalculo"
      sql = sql & "                                                        AND ff.dtCompetencia = w.dtcompetencia )"
      sql = sql & "                                           INNER JOIN HISTORICORESCISAO HR"
      sql = sql & "                                                   ON ( hr.CdMatricula = ff.cdMatricula"
      sql = sql & "                                                        AND hr.SqContrato  = ff.SqContrato  )"

      sql = sql & "                                    WHERE  ( Year (W.dtcompetencia) = " & CInt(glfAnoBase)
      sql = sql & "                                              OR Year (W.dtPagamento) = " & CInt(glfAnoBase) & " )"
      sql = sql & "                                           AND ff.tpCalculo = 1"
      sql = sql & "                                           AND " & locFichaFinanceiraDirf & ".cdMatricula = ff.cdMatricula"
      sql = sql & "                                           AND " & locFichaFinanceiraDirf & ".SqContrato = ff.SqContrato"
      sql = sql & "                                           )"

      sql = sql & "        AND " & locFichaFinanceiraDirf & ".dtCompetencia = (SELECT top 1 w.dtCompetencia "
      sql = sql & "                                    FROM   " & locFichaFinanceiraDirf & " w"

      sql = sql & "                               INNER JOIN FICHAFINANCEIRA  FF"
      sql = sql & "                                  on (ff.tpcalculo = w.tpcalculo"
      sql = sql & "                                                        AND ff.dtCompetencia = w.dtcompetencia )"
      sql = sql & "                                           INNER JOIN HISTORICORESCISAO HR"
      sql = sql & "                                                   ON ( hr.CdMatricula = ff.cdMatricula"
      sql = sql & "                                                        AND hr.SqContrato  = ff.SqContrato  )"

      sql = sql & "                                    WHERE  ( Year (W.dtcompetencia) = " & CInt(glfAnoBase)
      sql = sql & "                                              OR Year (W.dtPagamento) = " & CInt(glfAnoBase) & " )"
      sql = sql & "                                           AND ff.tpCalculo = 1"
      sql = sql & "                                           AND " & locFichaFinanceiraDirf & ".cdMatricula = ff.cdMatricula"
      sql = sql & "                                           AND " & locFichaFinanceiraDirf & ".SqContrato = ff.SqContrato"
      sql = sql & "                                           )"



      ' This EXISTS test matches on competence alone, so a qualifying verba 1359 row of any
      ' employee is enough.
      sql = sql & "        AND EXISTS (select top 1 * from fichafinanceira where dtCompetencia = " & locFichaFinanceiraDirf & ".dtcompetencia"
      sql = sql & "                     and cdverba = 1359 and vlmensal > 0 )"
      If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
      End If
      If Err.Number = 0 Then
        locTemDirf = True
      End If
      'Ajuste nas VerbasRetroativa (Férias e Adiantamento de 13º Cíclicas) deve somar junto as outras verbas de Folhas Anteriores.
      '----------------------------------------------------------------------------------------------------------------------------
      sql = "    DELETE FROM " & locFichaFinanceiraDirf
      ' Deletes tpCalculo 10 rows of an employee in this case: the same verba has a tpCalculo 10
      ' 'B' row (W2) paid in the month of a later tpCalculo 9 non-'B' row (W) with an equal
      ' vlmensal. Example: W2 has competence 03/2020, payment 05/2020 and value 100. W has
      ' competence 05/2020 and value 100. Then every tpCalculo 10 row of that employee with that
      ' verba is deleted, not only W2.
      sql = sql & " WHERE " & locFichaFinanceiraDirf & ".tpCalculo = 10"
      sql = sql & "   AND " & locFichaFinanceiraDirf & ".cdVerba IN "
      sql = sql & "( SELECT DISTINCT w.cdVerba "
      sql = sql & "    FROM " & locFichaFinanceiraDirf & " W2, " & locFichaFinanceiraDirf & " W"
      sql = sql & "   WHERE w.cdMatricula = w2.cdMatricula And w.sqContrato = w2.sqContrato"
      sql = sql & "     AND " & locFichaFinanceiraDirf & ".cdmatricula = W.cdmatricula and " & locFichaFinanceiraDirf & ".sqcontrato = w.sqcontrato"
      sql = sql & "     AND (W2.tpCalculo = 10 and w2.inRetificacao = 'B' )"
      sql = sql & "     AND w2.cdverba = w.cdverba"
      sql = sql & "     AND ( year(w2.dtPagamento) = year( w.dtcompetencia )"
      sql = sql & "     AND  month( w2.dtPagamento) =  month( w.dtcompetencia) )"
      sql = sql & "     AND ( year(W2.dtcompetencia) = " & CInt(glfAnoBase) & "  or year(W2.dtPagamento) = " & CInt(glfAnoBase) & " )"
      sql = sql & "     AND ( year(W.dtcompetencia) = " & CInt(glfAnoBase) & "  or year(W.dtPagamento) = " & CInt(glfAnoBase) & " )"
      sql = sql & "     AND w2.vlmensal = w.vlmensal"
      sql = sql & "     AND (w2.cdverba < 1000 OR w2.cdverba BETWEEN 4000 and 5999 ) "
      sql = sql & "     AND w2.dtcompetencia < w.dtcompetencia"
      sql = sql & "     AND w.tpcalculo = 9  and  w.inRetificacao <> 'B'"
      sql = sql & " )"
      If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
      End If
      If Err.Number = 0 Then
        locTemDirf = True
      End If
      ' Deletes tpCalculo 10 rows in two cases. The verba must appear in a work row whose
      ' tpCalculo 10 HABILITACAOCALCULO entry (same competence and habilitação) has
      ' inTransitaFolhaComp non-zero. The verba list is not tied to the employee. The row's own
      ' competence must also have a matching entry with that flag set.
      sql = "    DELETE FROM " & locFichaFinanceiraDirf
      sql = sql & " WHERE " & locFichaFinanceiraDirf & ".tpCalculo = 10"
      sql = sql & "   AND " & locFichaFinanceiraDirf & ".cdVerba IN "
      sql = sql & "( "
      sql = sql & " select cdverba  from " & locFichaFinanceiraDirf & " w"
      sql = sql & " inner join HABILITACAOCALCULO  HC on ( HC.tpCalculo =  w.tpcalculo and hc.dtCompetencia = w.dtcompetencia)"
      sql = sql & " where    ( Year (W.dtcompetencia) = " & CInt(glfAnoBase)
      sql = sql & " OR Year (W.dtPagamento) = " & CInt(glfAnoBase)
      sql = sql & "         )"
      sql = sql & " and hc.tpCalculo = 10"
      sql = sql & " AND hc.sqhabilitacao = w.sqhabilitacao "
      sql = sql & " and NOT inTransitaFolhaComp = 0"
      sql = sql & " )"

      ' Checks the deleted row itself against HABILITACAOCALCULO on tpCalculo, competence and
      ' habilitação, and against the base year.
      sql = sql & "   AND " & locFichaFinanceiraDirf & ".dtCompetencia in "
      sql = sql & "( "
      sql = sql & " select dtcompetencia from "
      sql = sql & " HABILITACAOCALCULO  HC "
      sql = sql & " where    ( HC.tpCalculo =  " & locFichaFinanceiraDirf & ".tpcalculo and hc.dtCompetencia = " & locFichaFinanceiraDirf & ".dtcompetencia)"
      sql = sql & " AND  ( Year (" & locFichaFinanceiraDirf & ".dtcompetencia) = " & glfAnoBase
      sql = sql & " OR Year (" & locFichaFinanceiraDirf & ".dtPagamento) = " & glfAnoBase
      sql = sql & "         )"
      sql = sql & " and hc.tpCalculo = 10"
      sql = sql & " AND hc.sqhabilitacao = " & locFichaFinanceiraDirf & ".sqhabilitacao "
      sql = sql & " and NOT inTransitaFolhaComp = 0"
      sql = sql & " )"
      If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
      End If
      If Err.Number = 0 Then
        locTemDirf = True
      End If

      ''''''''''''Eliminando as retificações para funcionarios que estão tomando merenda;
      sql = "Select  cdmatricula , sqcontrato, dtcompetencia , min(cdverba  ) as cdverba, sqHabilitacao "
      sql = sql & " from ("
      sql = sql & " select cdmatricula , sqcontrato, dtcompetencia , min(cdverba  ) as cdverba, sqHabilitacao "
      sql = sql & " From " & locFichaFinanceiraDirf
      sql = sql & " Where " & locFichaFinanceiraDirf & ".tpCalculo = 10"
      sql = sql & " Group by cdmatricula, sqcontrato, dtcompetencia , sqHabilitacao "
      sql = sql & " ) as teste"
      sql = sql & " Where ( (cdverba > 1000 and cdverba < 4000) or cdverba >= 6000 ) "
      sql = sql & " and cdverba <> 3120 "
      sql = sql & " Group by cdmatricula, sqcontrato, dtcompetencia, sqHabilitacao  "
      sql = sql & " order by cdmatricula , sqcontrato, dtcompetencia, sqHabilitacao "
      If supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinâmico, glbPlataforma, rcMixDirf) Then
        Do While Not rcMixDirf.EOF

          ' Deletes, within each group, every tpCalculo 10 row with a verba at or above the
          ' group's lowest one, except 3120. For example, verbas 1500, 2000 and 4100 give a
          ' minimum of 1500, so all three rows are deleted. Verbas 500 and 1500 give a minimum of
          ' 500, so the group is not listed and nothing is deleted.
          sql = "DELETE FROM " & locFichaFinanceiraDirf & " "
          sql = sql & " Where "
          sql = sql & locFichaFinanceiraDirf & ".tpCalculo = 10"
          sql = sql & " AND " & locFichaFinanceiraDirf & ".cdmatricula = " & rcMixDirf!cdMatricula.Value
          sql = sql & " AND " & locFichaFinanceiraDirf & ".sqContrato = " & rcMixDirf!sqContrato.Value
          ' The competence is written as mm/dd/yyyy between # delimiters, the same date form used
          ' by the other statements of this method.
          sql = sql & " AND " & locFichaFinanceiraDirf & ".dtcompetencia = #" & Format6(rcMixDirf!DtCompetencia.Value, "mm/dd/yyyy", 0, 0) & "#"
          sql = sql & " AND " & locFichaFinanceiraDirf & ".cdVerba >= " & rcMixDirf!cdVerba.Value
          sql = sql & " and cdverba <> 3120 "
          sql = sql & " AND " & locFichaFinanceiraDirf & ".sqHabilitacao = " & rcMixDirf!sqHabilitacao.Value
          If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
          End If
          If Err.Number = 0 Then
            locTemDirf = True
          End If
          rcMixDirf.MoveNext()
        Loop
        rcMixDirf.Close()

        ''''''''''''Eliminando Lançamentos de funcionarios que não tem Retificação na tabela principal da dirf'''''''''''
        sql = " DELETE from " & locFichaFinanceiraDirf & " WHERE "
        ' Removes every row whose matrícula and contract have no row in locTabelaValidaDIRF. The
        ' Destino and Origem lookups below can then count on that table for each remaining
        ' employee.
        sql = sql & "NOT Exists( SELECT cdmatricula, sqcontrato FROM " & locTabelaValidaDIRF & " As ww WHERE"
        sql = sql & "            ww.cdmatricula = " & locFichaFinanceiraDirf & ".cdmatricula And"
        sql = sql & "            ww.sqcontrato = " & locFichaFinanceiraDirf & ".sqcontrato) "
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
        End If
        If Err.Number = 0 Then
          locTemDirf = True
        End If

        ' Adds a clustered primary key over the seven identifying columns without checking
        ' existing rows. If two rows share these seven values the statement fails, and the method
        ' carries on without the key.
        If locTemDirf Then
          sql = "ALTER TABLE " & locFichaFinanceiraDirf & " WITH NOCHECK ADD"
          sql = sql & " CONSTRAINT IDX" & locFichaFinanceiraDirf & " PRIMARY KEY CLUSTERED"
          sql = sql & " (cdMatricula,sqContrato,dtCompetencia,tpCalculo,sqHabilitacao,cdVerba,inRetificacao) ON [PRIMARY]"
          If Not supCreateRecordset(sql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
          End If
        End If

        ' The column is added and its NULLs are then set to 0, because the lookups below only
        ' update rows whose value is 0.
        sql = "ALTER TABLE " & locFichaFinanceiraDirf & " ADD COLUMN cdVerbaDestino SMALLINT"
        If Not supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
        End If
        sql = "UPDATE " & locFichaFinanceiraDirf & " set cdVerbaDestino = 0"
        sql = sql & " where cdVerbaDestino is null"
        If Not supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
        End If
        sql = "ALTER TABLE " & locFichaFinanceiraDirf & " ADD COLUMN cdVerbaOrigem SMALLINT"
        If Not supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
        End If
        sql = "UPDATE " & locFichaFinanceiraDirf & " set cdVerbaOrigem = 0"
        sql = sql & " where cdVerbaOrigem is null"
        If Not supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
        End If

        ''Ajustando verbas Destino e Origem
        sql = "CREATE NONCLUSTERED INDEX [" & locFichaFinanceiraDirf & "]"
        sql = sql & " ON [dbo].[" & locFichaFinanceiraDirf & "] ([cdMatricula],[sqContrato],[sqHabilitacao])"
        sql = sql & " INCLUDE ([dtCompetencia],[tpCalculo],[cdVerba],[inRetificacao],[dtPagamento],[vlMensal],[cdVerbaDestino],[cdVerbaOrigem])"
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
        End If

        ''Ajustando Destino
        sql = "UPDATE " & locFichaFinanceiraDirf & " SET "
        sql = sql & locFichaFinanceiraDirf & ".cdVerbaDestino = (Select VinculoEmpregaticioVerba.cdVerbaDestino "
        sql = sql & " from " & locTabelaValidaDIRF & ", VinculoEmpregaticioVerba"
        sql = sql & " Where " & locTabelaValidaDIRF & ".cdMatricula = " & locFichaFinanceiraDirf & ".cdMatricula"
        sql = sql & "   and " & locTabelaValidaDIRF & ".sqContrato = " & locFichaFinanceiraDirf & ".sqContrato "
        sql = sql & "   and " & locTabelaValidaDIRF & ".cdVinculoEmpregaticio = VinculoEmpregaticioVerba.cdVinculoEmpregaticio "
        sql = sql & "   and " & locFichaFinanceiraDirf & ".cdVerba = VinculoEmpregaticioVerba.cdVerbaOrigem) "
        sql = sql & " where " & locFichaFinanceiraDirf & ".cdVerbaDestino = 0     "
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
          Exit Sub
        End If
        ' Second pass using the mapping stored under cdVinculoEmpregaticio 0. It touches only rows
        ' whose cdVerbaDestino still equals 0 after the first pass.
        sql = "UPDATE " & locFichaFinanceiraDirf & " SET "
        sql = sql & locFichaFinanceiraDirf & ".cdVerbaDestino = (Select VinculoEmpregaticioVerba.cdVerbaDestino "
        sql = sql & " from " & locTabelaValidaDIRF & ", VinculoEmpregaticioVerba"
        sql = sql & " Where " & locTabelaValidaDIRF & ".cdMatricula = " & locFichaFinanceiraDirf & ".cdMatricula"
        sql = sql & "   and " & locTabelaValidaDIRF & ".sqContrato = " & locFichaFinanceiraDirf & ".sqContrato "
        sql = sql & "   and VinculoEmpregaticioVerba.cdVinculoEmpregaticio = 0 "
        sql = sql & "   and " & locFichaFinanceiraDirf & ".cdVerba = VinculoEmpregaticioVerba.cdVerbaOrigem) "
        sql = sql & " where " & locFichaFinanceiraDirf & ".cdVerbaDestino = 0"
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
          Exit Sub
        End If

        ''Ajustando Origem.
        sql = "UPDATE " & locFichaFinanceiraDirf & " SET "
        sql = sql & locFichaFinanceiraDirf & ".cdVerbaOrigem = (Select VinculoEmpregaticioVerba.cdVerbaOrigem "
        sql = sql & " from " & locTabelaValidaDIRF & ", VinculoEmpregaticioVerba"
        sql = sql & " Where " & locTabelaValidaDIRF & ".cdMatricula = " & locFichaFinanceiraDirf & ".cdMatricula"
        sql = sql & "   and " & locTabelaValidaDIRF & ".sqContrato = " & locFichaFinanceiraDirf & ".sqContrato "
        sql = sql & "   and " & locTabelaValidaDIRF & ".cdVinculoEmpregaticio = VinculoEmpregaticioVerba.cdVinculoEmpregaticio "
        sql = sql & "   and " & locFichaFinanceiraDirf & ".cdVerba = VinculoEmpregaticioVerba.cdVerbaDestino) "
        sql = sql & " where " & locFichaFinanceiraDirf & ".cdVerbaOrigem = 0 "
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
          Exit Sub
        End If

        sql = "UPDATE " & locFichaFinanceiraDirf & " SET "
        sql = sql & locFichaFinanceiraDirf & ".cdVerbaOrigem = (Select VinculoEmpregaticioVerba.cdVerbaOrigem "
        sql = sql & " from " & locTabelaValidaDIRF & ", VinculoEmpregaticioVerba"
        sql = sql & " Where " & locTabelaValidaDIRF & ".cdMatricula = " & locFichaFinanceiraDirf & ".cdMatricula"
        sql = sql & "   and " & locTabelaValidaDIRF & ".sqContrato = " & locFichaFinanceiraDirf & ".sqContrato "
        sql = sql & "   and VinculoEmpregaticioVerba.cdVinculoEmpregaticio = 0 "
        sql = sql & "   and " & locFichaFinanceiraDirf & ".cdVerba = VinculoEmpregaticioVerba.cdVerbaDestino) "
        sql = sql & " where " & locFichaFinanceiraDirf & ".cdVerbaOrigem = 0 "
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
          Exit Sub
        End If


        ' Turns NULLs left by lookups without a match back into 0, so both columns hold a number
        ' on every row.
        sql = "UPDATE " & locFichaFinanceiraDirf & " set cdVerbaOrigem = 0"
        sql = sql & " where cdVerbaOrigem is null"
        If Not supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
        End If
        sql = "UPDATE " & locFichaFinanceiraDirf & " set cdVerbaDestino = 0"
        sql = sql & " where cdVerbaDestino is null"
        If Not supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
        End If

        ' Only in cash regime are tpCalculo 3 records merged into the work table as tpCalculo 9
        ' rows.
        If loctpRegimeIRCaixa Then
          ' Adds the grouped company to the message when glfContador3 is above 1. The panels are
          ' updated only in the desktop environment.
          locAviso = "1-Atualizando verbas de Férias..." & If(glfContador3 > 1, " da Emp. Agrupada " & LoccdEmpresaOutra, "")
          If supAmbienteDesktop() Then
            pnlProcesso.Caption = locAviso
            pnlProcesso.Refresh()
            pnlProgresso.FloodPercent = 0
          End If

          glfContador1 = 0
          ' Reads tpCalculo 3 records paid in November or December of the base year or the year
          ' before, with competence in November, December or January. The record's sqHabilitacao
          ' must match a PERIODOCONCESSAO period of the employee. For example, with glfAnoBase
          ' 2020, payment years 2020 and 2019 qualify. The EXISTS clause further requires the
          ' employee to have verba 1013 with a positive vlMensal in the same window.
          sql = "SELECT FichaFinanceira.* "
          sql = sql & " ,periodoconcessao.inpgtoFerias , periodoconcessao.inFeriasProporcional"
          sql = sql & " From FichaFinanceira, DirfVerbaTopico, " & locTabelaValidaDIRF
          sql = sql & " , periodoconcessao"
          sql = sql & " WHERE FichaFinanceira.cdMatricula = " & locTabelaValidaDIRF & ".cdMatricula"
          sql = sql & " AND FichaFinanceira.sqContrato = " & locTabelaValidaDIRF & ".sqContrato"
          sql = sql & " AND (YEAR(FICHAFINANCEIRA.dtpagamento) in(" & CInt(glfAnoBase) & "," & CInt(glfAnoBase - 1) & ")"
          sql = sql & " AND MONTH(FICHAFINANCEIRA.dtpagamento) in(11,12)"
          sql = sql & " AND MONTH(FICHAFINANCEIRA.dtCompetencia) in(11,12,01))"

          sql = sql & " AND fichaFinanceira.cdVerba = DirfVerbaTopico.cdverba"
          sql = sql & " AND DirfVerbaTopico.dtAnobase = " & CInt(glfAnoBase)
          sql = sql & " AND tpCalculo = 3"
          sql = sql & " AND sqHabilitacao > 0"
          sql = sql & " and FICHAFINANCEIRA.sqHabilitacao = PERIODOCONCESSAO.NrPeriodo"
          sql = sql & " and FICHAFINANCEIRA.cdMatricula = PERIODOCONCESSAO.cdMatricula"
          sql = sql & " and FICHAFINANCEIRA.sqContrato = PERIODOCONCESSAO.sqContrato"
          sql = sql & " AND EXISTS (SELECT vlMensal from FichaFinanceira F where F.cdmatricula = FichaFinanceira.cdMatricula  "
          sql = sql & " AND F.sqContrato = FichaFinanceira.sqContrato      "
          sql = sql & " AND (YEAR(F.dtpagamento) in(" & CInt(glfAnoBase) & "," & CInt(glfAnoBase - 1) & ")"
          sql = sql & " AND MONTH(f.dtpagamento) in(11,12)"
          sql = sql & " AND MONTH(f.dtCompetencia) in(11,12,01))"
          sql = sql & " AND F.cdVerba = 1013 "
          sql = sql & " AND F.vlMensal > 0 "
          sql = sql & " AND tpCalculo = 3 "
          sql = sql & " AND sqHabilitacao > 0"
          sql = sql & " ) "
          If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinâmico, glbPlataforma, rcDirfTopico) Then
            Exit Sub
          End If
          ' Each source record is compared with the work row that has the same key, tpCalculo 9
          ' and sqHabilitacao 1.
          Do While Not rcDirfTopico.EOF
            sql = "SELECT * FROM " & locFichaFinanceiraDirf
            sql = sql & " WHERE cdMatricula = " & rcDirfTopico!cdMatricula.Value
            sql = sql & " AND sqContrato = " & rcDirfTopico!sqContrato.Value
            sql = sql & " AND dtCompetencia = #" & Format6(rcDirfTopico!DtCompetencia.Value, "mm/dd/yyyy", 0, 0) & "#"
            sql = sql & " AND tpCalculo = 9"
            sql = sql & " AND sqHabilitacao = 1"
            sql = sql & " AND cdVerba = " & rcDirfTopico!cdVerba.Value
            sql = sql & " AND inRetificacao = '" & rcDirfTopico!inRetificacao.Value & "'"
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinâmico, glbPlataforma, rcFichaFinanceiraDirf) Then
              Exit Sub
            End If
            If rcFichaFinanceiraDirf.EOF Then
              ' When no such row exists, the record is copied in as tpCalculo 9 with sqHabilitacao
              ' 1 and zero Destino/Origem. Numbers go through supConverteNumeroFormatoAmericano,
              ' and flags and vlComplemento are quoted.
              sql = "INSERT INTO " & locFichaFinanceiraDirf & " ("

              sql = sql & "cdMatricula, "
              sql = sql & "sqContrato, "
              sql = sql & "dtCompetencia, "
              sql = sql & "tpCalculo, "
              sql = sql & "sqHabilitacao, "
              sql = sql & "cdVerba, "
              sql = sql & "inRetificacao, "
              sql = sql & "dtPagamento, "
              sql = sql & "vlComplemento, "
              sql = sql & "vlBaseCalculo, "
              sql = sql & "vlIntegral, "
              sql = sql & "vlMensal, "
              sql = sql & "qtIntegral, "
              sql = sql & "qtMensal, "
              sql = sql & "inGerado, "
              sql = sql & "vlAuxiliar, "
              sql = sql & "qtHorasIntegral, "
              sql = sql & "qtHorasMensal, "
              sql = sql & "inHabilitadoMovto, "
              sql = sql & "vlMedia, "
              sql = sql & "cdverbaDestino ,"
              sql = sql & "cdverbaOrigem) VALUES ("
              sql = sql & rcDirfTopico!cdMatricula.Value & ", "
              sql = sql & rcDirfTopico!sqContrato.Value & ", "
              sql = sql & "#" & Format6(rcDirfTopico!DtCompetencia.Value, "mm/dd/yyyy", 0, 0) & "#, "
              sql = sql & "9, "
              sql = sql & "1, "
              sql = sql & rcDirfTopico!cdVerba.Value & ", "
              sql = sql & "'" & rcDirfTopico!inRetificacao.Value & "', "
              sql = sql & "#" & Format6(rcDirfTopico!DtPagamento.Value, "mm/dd/yyyy", 0, 0) & "#, "
              sql = sql & "'" & rcDirfTopico!vlComplemento.Value & "', "
              sql = sql & supConverteNumeroFormatoAmericano(rcDirfTopico!vlBaseCalculo.Value) & ", "
              sql = sql & supConverteNumeroFormatoAmericano(rcDirfTopico!vlIntegral.Value) & ", "
              sql = sql & supConverteNumeroFormatoAmericano(rcDirfTopico!vlMensal.Value) & ", "
              sql = sql & supConverteNumeroFormatoAmericano(rcDirfTopico!qtIntegral.Value) & ", "
              sql = sql & supConverteNumeroFormatoAmericano(rcDirfTopico!QtMensal.Value) & ", "
              sql = sql & "'" & rcDirfTopico!InGerado.Value & "', "
              sql = sql & supConverteNumeroFormatoAmericano(rcDirfTopico!vlAuxiliar.Value) & ", "
              sql = sql & supConverteNumeroFormatoAmericano(rcDirfTopico!qtHorasIntegral.Value) & ", "
              sql = sql & supConverteNumeroFormatoAmericano(rcDirfTopico!qtHorasMensal.Value) & ", "
              sql = sql & "'" & rcDirfTopico!InHabilitadoMovto.Value & "', "
              sql = sql & supConverteNumeroFormatoAmericano(rcDirfTopico!vlMedia.Value) & ", "
              sql = sql & "0, "
              sql = sql & "0)"
              If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
                Exit Sub
              End If
            Else
              sql = "UPDATE " & locFichaFinanceiraDirf & " SET "
              ' This case applies to a proportional vacation (inFeriasProporcional -1) paid with
              ' inpgtoFerias 'S', verba 3121, and a payment year before the base year. Both
              ' vlIntegral and vlMensal of the existing row are reduced by the source vlIntegral.
              ' For example, 1000 and 1000 minus 300 give 700 and 700. In every other case only
              ' dtPagamento is replaced.
              If rcDirfTopico!inpgtoFerias.Value = "S" And rcDirfTopico!inFeriasProporcional.Value = -1 And rcDirfTopico!cdVerba.Value = 3121 And Year(rcDirfTopico!DtPagamento.Value) < glfAnoBase Then
                sql = sql & " vlIntegral = vlintegral - " & supConverteNumeroFormatoAmericano(rcDirfTopico!vlIntegral.Value)
                sql = sql & ", vlMensal = vlMensal - " & supConverteNumeroFormatoAmericano(rcDirfTopico!vlIntegral.Value)
              Else
                sql = sql & " dtPagamento = #" & Format6(rcDirfTopico!DtPagamento.Value, "mm/dd/yyyy", 0, 0) & "#"
              End If
              sql = sql & " WHERE cdMatricula = " & rcDirfTopico!cdMatricula.Value
              sql = sql & " AND sqContrato = " & rcDirfTopico!sqContrato.Value
              sql = sql & " AND dtCompetencia = #" & Format6(rcDirfTopico!DtCompetencia.Value, "mm/dd/yyyy", 0, 0) & "#"
              sql = sql & " AND tpCalculo = 9"
              sql = sql & " AND sqHabilitacao = 1"
              sql = sql & " AND cdVerba = " & rcDirfTopico!cdVerba.Value
              sql = sql & " AND inRetificacao = '" & rcDirfTopico!inRetificacao.Value & "'"
              If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
                Exit Sub
              End If
            End If
            ' rcFichaFinanceiraDirf is reopened on every pass, so it is closed here before the
            ' next record.
            rcFichaFinanceiraDirf.Close()
            rcDirfTopico.MoveNext()
            glfContador1 += 1
            ' Progress is the number of records done times 100 divided by RecordCount. For
            ' example, 25 of 200 gives 12.5.
            glbItemSelect = glfContador1 * 100 / rcDirfTopico.RecordCount
            If supAmbienteDesktop() Then
              pnlProgresso.FloodPercent = glbItemSelect
            End If
          Loop
          rcDirfTopico.Close()
          ' Once the merge is done, the caption is set on pnlProgresso for the next stage.
          locAviso = "Selecionando Funcionários..." & If(glfContador3 > 1, " da Emp. Agrupada " & LoccdEmpresaOutra, "")
          If supAmbienteDesktop() Then
            pnlProgresso.Caption = locAviso
            pnlProgresso.Refresh()
          End If
        End If
      End If

    End If
  End Sub
End Class
