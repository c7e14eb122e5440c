' Runs four data fixes on the company database in order, then calls supAtualizaVersao and
' AtualizaVersaoEmpresa with 5130200. Two passes copy the employee's current work and paycheck
' locations from Funcionario into FichaFinanceiraHeader rows whose stored location no longer
' exists in LOCAL. Another pass copies the employment-link code into current-month headers. These
' passes first probe with a TOP 1 SELECT, so their UPDATE runs only when a row qualifies. The
' remaining steps cap VinculoEmpregaticio.vlTeto and add a clustered primary key to
' HistoricoLocalContraCheque when sysobjects shows none.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Module Version5130200Update

   Sub AtualizaVersao5130200()
      ' The step subs have no handler of their own, so an error raised in any of them propagates
      ' here. It skips the later steps and both version calls, and shows the translated message.
      On Error GoTo Erro_Atualizacao

      VI_FFH_Local_182166()
      VI_FFH_Vinculo_183336()
      VI_VinculoEmpregaticio_Teto()
      VI_PK_HistoricoLocalContraCheque_184417()

      If supAtualizaVersao(5130200, 5130200) Then
         If AtualizaVersaoEmpresa(5130200, 5130200) Then
            Exit Sub
         End If
      End If
Erro_Atualizacao:
      MsgBox6(supRetornaErroTraduzido(Err, True), vbCritical, Nothing)
   End Sub

   '>>> 182.166
   Private Sub VI_FFH_Local_182166()
      ' Each pass probes and exits on its own and touches a different column, so one pass finding
      ' nothing does not stop the other.
      VI_subSincronizaFuncionario_FFH_HistoricoLotacao_182166()

      VI_subSincronizaFuncionario_FFH_HistoricoLotacao_182166_cc()
   End Sub

   '>>> 182.166
   Private Sub VI_subSincronizaFuncionario_FFH_HistoricoLotacao_182166()

      Dim locRST As DAORecordset

      ' The probe looks for a header in the current payroll month (EMPRESA.dtFolha) whose work
      ' location differs from the employee's and is missing from LOCAL. The scalar subquery needs
      ' EMPRESA to yield at most one row, or the statement fails. The branch is entered when Not
      ' of the call's result equals 0, which holds for a True result.
      If (Not supCreateRecordset("SELECT TOP 1 FFH.cdmatricula FROM FichaFinanceiraHeader FFH" & _
                            " INNER JOIN Funcionario FUN ON (FUN.cdmatricula = FFH.cdmatricula AND FUN.sqContrato = FFH.sqContrato)" & _
                            " WHERE FUN.cdlocal <> FFH.cdLocalTrabalho" & _
                            " AND FFH.cdLocalTrabalho NOT IN (SELECT cdlocal FROM LOCAL)" & _
                            " AND FFH.dtCompetencia = (SELECT dtFolha FROM EMPRESA)", _
                            128, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.dbOpenDynaset, _
                            glbPlataforma, _
                            locRST)) = 0 Then
         ' If no current-month header qualifies, nothing is updated, even if headers from other
         ' months would match the UPDATE below.
         If locRST.EOF = True Then
            locRST.Close()
            Exit Sub
         Else
            locRST.Close()
         End If

         ' Copies FUN.cdlocal into matching headers of any month, and its result is not checked.
         ' Example: FUN.cdlocal 5 and a header with 9, where LOCAL has no 9, gives the header 5.
         ' If LOCAL holds 9, the header keeps 9.
         supCreateRecordset("UPDATE FichaFinanceiraHeader" & _
                            " SET cdLocalTrabalho = FUN.cdlocal" & _
                            " FROM FUNCIONARIO FUN" & _
                            " INNER JOIN FichaFinanceiraHeader FFH ON (FFH.cdmatricula = FUN.cdMatricula AND FFH.sqContrato = FUN.sqContrato)" & _
                            " WHERE FUN.cdlocal <> FFH.cdLocalTrabalho" & _
                            " AND FFH.cdLocalTrabalho NOT IN (SELECT cdlocal FROM LOCAL)", _
                            128, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.dbOpenSnapshot, _
                            glbPlataforma)
      End If

   End Sub

   '>>> 182.166
   Private Sub VI_subSincronizaFuncionario_FFH_HistoricoLotacao_182166_cc()
      Dim locRST As DAORecordset

      ' Same probe as the work-location pass, but it compares FUN.cdLocalCCheque with
      ' FFH.cdLocalContraCheque.
      If (Not supCreateRecordset("SELECT TOP 1 FFH.cdmatricula FROM FichaFinanceiraHeader FFH" & _
                            " INNER JOIN Funcionario FUN ON (FUN.cdmatricula = FFH.cdmatricula AND FUN.sqContrato = FFH.sqContrato)" & _
                            " WHERE FUN.cdLocalCCheque <> FFH.cdLocalContraCheque" & _
                            " AND FFH.cdLocalContraCheque NOT IN (SELECT cdlocal FROM LOCAL)" & _
                            " AND FFH.dtCompetencia = (SELECT dtFolha FROM EMPRESA)", _
                            128, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.dbOpenDynaset, _
                            glbPlataforma, _
                            locRST)) = 0 Then
         If locRST.EOF = True Then
            locRST.Close()
            Exit Sub
         Else
            locRST.Close()
         End If

         ' Mirrors the work-location UPDATE for the paycheck location, so headers whose
         ' cdLocalContraCheque still exists in LOCAL are left as they are.
         supCreateRecordset("UPDATE FichaFinanceiraHeader" & _
                            " SET cdLocalContraCheque = FUN.cdLocalCCheque" & _
                            " FROM FUNCIONARIO FUN" & _
                            " INNER JOIN FichaFinanceiraHeader FFH ON (FFH.cdmatricula = FUN.cdMatricula AND FFH.sqContrato = FUN.sqContrato)" & _
                            " WHERE FUN.cdLocalCCheque <> FFH.cdLocalContraCheque" & _
                            " AND FFH.cdLocalContraCheque NOT IN (SELECT cdlocal FROM LOCAL)", _
                            128, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.dbOpenSnapshot, _
                            glbPlataforma)
      End If

   End Sub

   '>>> 183.336
   Private Sub VI_VinculoEmpregaticio_Teto()
      ' Clamps oversized ceilings: 10000000000000.00 becomes 9999999999999.99. Values at or under
      ' the limit, and NULLs, are untouched because the comparison is not true for them.
      supCreateRecordset("UPDATE VINCULOEMPREGATICIO" & _
                         " SET vlTeto = 9999999999999.99" & _
                         " WHERE vlTeto > 9999999999999.99", _
                         128, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.dbOpenSnapshot, _
                         glbPlataforma)
   End Sub

   '>>> 183.336
   Private Sub VI_FFH_Vinculo_183336()
      Dim locRST As DAORecordset

      ' Probes for any current-month header whose employment-link code differs from the employee's
      ' record. There is no existence test against another table here, so every difference
      ' qualifies.
      If (Not supCreateRecordset("SELECT TOP 1 FFH.cdmatricula FROM FichaFinanceiraHeader FFH" & _
                            " INNER JOIN Funcionario FUN ON (FUN.cdmatricula = FFH.cdmatricula AND FUN.sqContrato = FFH.sqContrato)" & _
                            " WHERE FUN.cdvinculoempregaticio <> FFH.cdvinculoempregaticio" & _
                            " AND FFH.dtCompetencia = (SELECT dtfolha FROM empresa)", _
                            128, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.dbOpenDynaset, _
                            glbPlataforma, _
                            locRST)) = 0 Then

         If locRST.EOF = False Then

            ' Overwrites only current-month headers. Example: FUN code 3 and a dtFolha-month
            ' header with 2 gives that header 3, while an earlier-month header with 2 keeps it.
            ' When the update does not succeed, the recordset is closed here and the sub exits;
            ' otherwise it is closed below.
            If Not supCreateRecordset("UPDATE FichaFinanceiraHeader" & _
                                  " SET FichaFinanceiraHeader.cdVinculoEmpregaticio = FUN.cdVinculoEmpregaticio" & _
                                  " FROM FichaFinanceiraHeader " & _
                                  " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & _
                                  " WHERE FUN.cdvinculoempregaticio <> FichaFinanceiraHeader.cdvinculoempregaticio" & _
                                  " AND FichaFinanceiraHeader.dtCompetencia = (SELECT dtfolha FROM empresa)", _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, _
                                  glbPlataforma) Then

               locRST.Close()
               Exit Sub
            End If
         End If
         locRST.Close()
      End If
   End Sub

   '>>> 184.417
   Private Sub VI_PK_HistoricoLocalContraCheque_184417()
      Dim locRST As DAORecordset

      ' Looks the key up by name with xtype 'PK', so running the step again after the key exists
      ' changes nothing.
      If (Not supCreateRecordset("SELECT xtype, * from sysobjects" & _
                            " WHERE xtype = 'PK'" & _
                            " AND name = 'PK_HistoricoLocalContraCheque'", _
                            0, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.dbOpenDynaset, _
                            glbPlataforma, _
                            locRST)) = 0 Then


         ' EOF means no such key exists, so it is created on (cdMatricula, sqContrato,
         ' DtCompetencia). Existing rows must be unique on those three columns for the key to be
         ' built.
         If locRST.EOF = True Then
            If (Not supCreateRecordset("ALTER TABLE HistoricoLocalContraCheque WITH NOCHECK ADD" & _
                                  " CONSTRAINT PK_HistoricoLocalContraCheque PRIMARY KEY CLUSTERED" & _
                                  "(cdMatricula,sqContrato,DtCompetencia)" & _
                                  " ON [PRIMARY]", _
                                  512, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, _
                                  glbPlataforma)) = 0 Then
               locRST.Close()
            End If
         Else
            locRST.Close()
         End If
      End If
   End Sub

   Private Sub VI_Atualiza_Habilitacao_Calculo_173232()

      If supCreateRecordset("UPDATE HabilitacaoCalculo" & _
                            " SET inOpcaoFiltragem = 'T'" & _
                            " WHERE inSituacao = 'E' " & _
                            " AND tpCalculo = 9 " & _
                            " AND ( inOpcaoFiltragem = '' OR inOpcaoFiltragem = ' ' ) ", _
                            128, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.dbOpenSnapshot, _
                            glbPlataforma) = 0 Then

      End If

   End Sub

   Private Sub VI_Atualiza_ICEvento_173232()
      If AuditaBaseDados_AuditaDB("GP", "ICEvento", "cdReferencia", "", 0) Then
         If supCreateRecordset("ALTER TABLE ICEvento DROP COLUMN cdVinculoEmpregaticio, cdUnidadeGestora, cdDespesa", 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
         End If
      End If
   End Sub
End Module
