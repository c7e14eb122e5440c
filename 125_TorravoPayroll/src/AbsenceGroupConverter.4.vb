' Upgrades the company payroll database schema and runs a time-band conversion that can resume
' partway through. The schema routines add missing columns to FAIXATEMPO, its history table and
' HistoricoTempoServicoContr. Each step is guarded by AuditaBaseDados, so a rerun skips columns
' that already exist. subConverteFaixaTempo reads the stage stored in CD_ETAPA of
' SegurancaVersao5140800 and runs only the stages from that point on;
' subAtualizaTabelaSegurancaConverte writes that stage value. All SQL goes through the shared
' glbSQL string and supCreateRecordset, and any failure logs the statement and error to locFile
' and sets glbRelatorioCancelado, which subConverteFaixaTempo checks before each stage.
Imports SULibrary
Imports VBLibrary

Partial Module AbsenceGroupConverter

   ''' <summary>
   ''' Adds nine payment and absence-average columns to FAIXATEMPO and FAIXATEMPO_HISTORICO where
   ''' they are absent, backfills their NULLs, then sets inFormaPagamento to 3 for rows with
   ''' inRetorno 'P'. There is no transaction here, so columns added before a failure stay in place.
   ''' </summary>
   Private Sub subAjusta_FAIXATEMPO()
      ' The container serves as a list of column name and type pairs; each Insert appends a row
      ' that the following Fields assignments fill.
      Dim rst As New SULibrary.clsContainer
      rst.Insert()
      rst.Fields("nmCampo").AsString = "nrPeriodosAntPagamento"
      rst.Fields("dsTipoCampo").AsString = "SMALLINT"
      rst.Insert()
      rst.Fields("nmCampo").AsString = "inFormaPagamento"
      rst.Fields("dsTipoCampo").AsString = "SMALLINT"

      rst.Insert()
      rst.Fields("nmCampo").AsString = "nrMesesPrescricao"
      rst.Fields("dsTipoCampo").AsString = "SMALLINT"

      rst.Insert()
      rst.Fields("nmCampo").AsString = "InPagamentoPecunia"
      rst.Fields("dsTipoCampo").AsString = "SMALLINT"

      rst.Insert()
      rst.Fields("nmCampo").AsString = "InContarDiasFaltaMedia"
      rst.Fields("dsTipoCampo").AsString = "SMALLINT"

      rst.Insert()
      rst.Fields("nmCampo").AsString = "inFormaArredFaltaMedia"
      rst.Fields("dsTipoCampo").AsString = "SMALLINT"

      rst.Insert()
      rst.Fields("nmCampo").AsString = "DsVerbaHoraAula"
      rst.Fields("dsTipoCampo").AsString = "VARCHAR(200)"

      rst.Insert()
      rst.Fields("nmCampo").AsString = "DsVerbaBaseLicenca"
      rst.Fields("dsTipoCampo").AsString = "VARCHAR(200)"

      rst.Insert()
      rst.Fields("nmCampo").AsString = "nrMesesMovimentoContrato"
      rst.Fields("dsTipoCampo").AsString = "SMALLINT"

      ' Rewinds so the loop visits every definition, starting with the first one inserted.
      rst.MoveFirst()
      Do While Not rst.EOF
         ' A False result leads to the ALTER, meaning the column was not found. Each table is
         ' checked on its own, so a column present in only one of the two tables is added just to
         ' the other.
         If Not AuditaBaseDados("GP", "FAIXATEMPO", rst.Fields("nmCampo").AsString, "", 0) Then
            ' The column is added as nullable so the ALTER works on a table that already holds
            ' rows; the UPDATE below then fills those rows.
            glbSQL = "ALTER TABLE FAIXATEMPO ADD " & rst.Fields("nmCampo").AsString & Space(1) _
                   & rst.Fields("dsTipoCampo").AsString & " NULL "
            ' On failure the statement and error go to the log, the run is marked cancelled, and
            ' the sub returns with the remaining columns unprocessed.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_Snapshot, glbPlataforma) Then
               VB6FileMethods.FilePrintLine6(locFile, glbSQL)
               VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
               glbRelatorioCancelado = True
               Exit Sub
            End If

            'UPDATE
            glbSQL = "UPDATE FAIXATEMPO SET " & rst.Fields("nmCampo").AsString & " = "
            If Left(rst.Fields("dsTipoCampo").AsString, 6) = "VARCHAR" Then
               glbSQL = glbSQL & " 0 "
            Else
               glbSQL = glbSQL & " SPACE(1) "
            End If
            ' Limiting the update to IS NULL means only rows left empty by the new column are
            ' touched.
            glbSQL = glbSQL & " WHERE " & rst.Fields("nmCampo").AsString & " IS NULL "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_Snapshot, glbPlataforma) Then
               VB6FileMethods.FilePrintLine6(locFile, glbSQL)
               VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
               glbRelatorioCancelado = True
               Exit Sub
            End If
         End If

         ' Repeats the add-and-backfill for the history table so both tables keep the same column
         ' set.
         If Not AuditaBaseDados("GP", "FAIXATEMPO_HISTORICO", rst.Fields("nmCampo").AsString, "", 0) Then
            glbSQL = "ALTER TABLE FAIXATEMPO_HISTORICO ADD " & rst.Fields("nmCampo").AsString & Space(1) _
                   & rst.Fields("dsTipoCampo").AsString & " NULL "
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_Snapshot, glbPlataforma) Then
               VB6FileMethods.FilePrintLine6(locFile, glbSQL)
               VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
               glbRelatorioCancelado = True
               Exit Sub
            End If

            'UPDATE
            glbSQL = "UPDATE FAIXATEMPO_HISTORICO SET " & rst.Fields("nmCampo").AsString & " = "
            If Left(rst.Fields("dsTipoCampo").AsString, 6) = "VARCHAR" Then
               glbSQL = glbSQL & " 0 "
            Else
               glbSQL = glbSQL & " SPACE(1) "
            End If
            glbSQL = glbSQL & " WHERE " & rst.Fields("nmCampo").AsString & " IS NULL "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_Snapshot, glbPlataforma) Then
               VB6FileMethods.FilePrintLine6(locFile, glbSQL)
               VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
               glbRelatorioCancelado = True
               Exit Sub
            End If
         End If

         rst.MoveNext()
      Loop

      ' Runs on every call, outside the audit checks; repeating it is harmless because it writes a
      ' constant value.
      glbSQL = "Update FaixaTempo set inFormaPagamento = 3 where inRetorno = 'P'"
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_Snapshot, glbPlataforma) Then
         VB6FileMethods.FilePrintLine6(locFile, glbSQL)
         VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
         glbRelatorioCancelado = True
         Exit Sub
      End If

      rst = Nothing
   End Sub

   ''' <summary>
   ''' Adds tpMovimento to HistoricoTempoServicoContr, rebuilds the primary key to include it, fills
   ''' it from HistoricoTempoServico and seeds HISTORICO_TEMPO_SERVICO_CONTR_FAIXA, then adds
   ''' inSituacao. Everything runs in one transaction, so any failure rolls back both blocks.
   ''' </summary>
   Private Sub subAjusta_HISTORICOTEMPOSERVICOCONTR()
      On Error GoTo ErrorHandler

      supBeginTrans()

      If Not AuditaBaseDados("GP", "HistoricoTempoServicoContr", "tpMovimento", " ", 0) Then

         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

         ' NOT NULL with default 0 gives existing rows a value at once, which the primary key
         ' rebuilt below needs because key columns cannot be null.
         glbSQL = "ALTER TABLE HistoricoTempoServicoContr ADD tpMovimento SMALLINT not NULL default 0"
         If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_Snapshot, glbPlataforma) Then GoTo ErrorHandler

         glbSQL = "UPDATE HistoricoTempoServicoContr SET tpMovimento = 0"
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_Snapshot, glbPlataforma) Then GoTo ErrorHandler

         'DROPAR CONSTRAINTS E INDEX
         glbSQL = "SELECT *"
         glbSQL = glbSQL & " from sysobjects"
         glbSQL = glbSQL & " WHERE parent_obj in"
         glbSQL = glbSQL & " (Select sysindexes.id"
         glbSQL = glbSQL & " from sysindexes, sysobjects"
         glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
         glbSQL = glbSQL & " and sysobjects.name = 'HistoricoTempoServicoContr')"
         ' Lists sysobjects whose parent is this table, that is, constraints attached to it. When
         ' none are found, the EOF branch falls back to the index names in sysindexes.
         If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_OpenKeySet, glbPlataforma) Then
            If glbSnapShot.EOF Then

               glbSnapShot.Close()

               glbSQL = "Select sysindexes.*"
               glbSQL = glbSQL & " from sysindexes, sysobjects"
               glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
               glbSQL = glbSQL & " and sysobjects.name = 'HistoricoTempoServicoContr'"
               If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_OpenKeySet, glbPlataforma) Then
                  While Not glbSnapShot.EOF

                     ' Rows without a name are skipped because there is nothing to drop by name.
                     If Not IsNull(glbSnapShot("Name").Value) Then
                        glbSQL = "ALTER TABLE HistoricoTempoServicoContr"
                        glbSQL = glbSQL & " DROP CONSTRAINT " & glbSnapShot("Name").Value
                        ' Each name is tried first as a constraint and then as an index; if both
                        ' fail, the failure is ignored and the loop moves on.
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_Snapshot, glbPlataforma) Then
                           glbSQL = "DROP INDEX HistoricoTempoServicoContr." & glbSnapShot("Name").Value
                           If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_Snapshot, glbPlataforma) Then
                              'PASSAR POR CIMA IDICE TEM QUE SER INATIVO POR OUTRA QUERRY
                           End If
                        End If
                     End If

                     glbSnapShot.MoveNext()
                  End While
               End If
            Else
               While Not glbSnapShot.EOF
                  glbSQL = "ALTER TABLE HistoricoTempoServicoContr"
                  glbSQL = glbSQL & " DROP CONSTRAINT " & glbSnapShot("Name").Value
                  If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_Snapshot, glbPlataforma) Then
                     glbSQL = "DROP INDEX HistoricoTempoServicoContr." & glbSnapShot("Name").Value
                     If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_Snapshot, glbPlataforma) Then
                        'PASSAR POR CIMA IDICE TEM QUE SER INATIVO POR OUTRA QUERRY
                     End If
                  End If

                  glbSnapShot.MoveNext()
               End While
            End If
            glbSnapShot.Close()
            ' The new clustered key covers nrSequencia, cdPessoa, dtDe, CdMatricula, SqContrato
            ' and tpMovimento, so two rows equal on the first five can coexist when tpMovimento
            ' differs.
            glbSQL = "ALTER TABLE HistoricoTempoServicoContr WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_HistoricoTempoServicoContr PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(nrSequencia,cdPessoa,dtDe,CdMatricula,SqContrato,tpMovimento)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_Snapshot, glbPlataforma) Then GoTo ErrorHandler

         End If

         glbSQL = " Update HistoricoTempoServicoContr"
         ' Copies the movement type from a HistoricoTempoServico row with the same person,
         ' sequence and start date; coalesce gives 0 when none matches, for example a person with
         ' no service-history row gets tpMovimento 0.
         glbSQL = glbSQL & "  SET tpMovimento = coalesce((SELECT TOP 1 tpMovimento FROM HistoricoTempoServico"
         glbSQL = glbSQL & "  Where HistoricoTempoServico.CdPessoa = HistoricoTempoServicoContr.CdPessoa"
         glbSQL = glbSQL & "  And HistoricoTempoServico.nrSequencia =   HistoricoTempoServicoContr.nrSequencia"
         glbSQL = glbSQL & "  And HistoricoTempoServico.cdPessoa =   HistoricoTempoServicoContr.cdPessoa"
         glbSQL = glbSQL & " And HistoricoTempoServico.dtDe =   HistoricoTempoServicoContr.dtDe),0)"
         If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_Snapshot, glbPlataforma) Then GoTo ErrorHandler

         glbSQL = "Update HistoricoTempoServicoContr SET tpMovimento = 2 WHERE tpMovimento Is Null"
         If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_Snapshot, glbPlataforma) Then GoTo ErrorHandler

         ' Inserts one row per distinct combination, with IN_SITUACAO -1. The inner join on
         ' FaixaTempo drops contract rows that lack a band whose period covers dtDe and whose
         ' inCriterioInicio is T or P. The positional INSERT relies on the target columns matching
         ' the select list in order.
         glbSQL = "INSERT INTO HISTORICO_TEMPO_SERVICO_CONTR_FAIXA"
         glbSQL = glbSQL & " SELECT DISTINCT HistoricoTempoServicoContr.CdPessoa As CD_PESSOA,"
         glbSQL = glbSQL & " HistoricoTempoServicoContr.DtDe As DT_DE,"
         glbSQL = glbSQL & " HistoricoTempoServicoContr.cdMatricula As CD_MATRICULA,"
         glbSQL = glbSQL & " HistoricoTempoServicoContr.sqContrato As SQ_CONTRATO,"
         glbSQL = glbSQL & " HistoricoTempoServicoContr.tpMovimento As CD_TIPO_MOVIMENTO,"
         glbSQL = glbSQL & " HistoricoFaixaTempo.cdFaixa As CD_FAIXA,"
         glbSQL = glbSQL & " -1 As IN_SITUACAO"
         glbSQL = glbSQL & " FROM HistoricoTempoServicoContr LEFT JOIN  HistoricoFaixaTempo On"
         glbSQL = glbSQL & " HistoricoFaixaTempo.cdMatricula = HistoricoTempoServicoContr.cdMatricula"
         glbSQL = glbSQL & " And  HistoricoFaixaTempo.SqContrato = HistoricoTempoServicoContr.SqContrato"
         glbSQL = glbSQL & " And dtDE between dtInicioPeriodo And dtFimPeriodo"
         glbSQL = glbSQL & " INNER JOIN FaixaTempo On"
         glbSQL = glbSQL & " FaixaTempo.cdFaixa = HistoricoFaixaTempo.cdFaixa"
         glbSQL = glbSQL & " And inCriterioInicio In('T','P')"
         If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_Snapshot, glbPlataforma) Then GoTo ErrorHandler

         ' Restores the normal pointer that was switched to hourglass before the work began.
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      End If

      ' A separate check, so inSituacao is added even when tpMovimento already existed and the
      ' block above was skipped.
      If Not AuditaBaseDados("GP", "HISTORICOTEMPOSERVICOCONTR", "inSituacao", "", 0) Then

         glbSQL = "ALTER TABLE HISTORICOTEMPOSERVICOCONTR ADD inSituacao SMALLINT NULL"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_Snapshot, glbPlataforma) Then GoTo ErrorHandler

         glbSQL = "UPDATE HISTORICOTEMPOSERVICOCONTR SET inSituacao = 0 WHERE inSituacao IS NULL"
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_Snapshot, glbPlataforma) Then GoTo ErrorHandler

      End If

      supCommitTrans()

      Exit Sub

' Rolls back everything since supBeginTrans, then logs glbSQL, which still holds the statement
' that failed.
ErrorHandler:

      supRollback()
      VB6FileMethods.FilePrintLine6(locFile, glbSQL)
      VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
      glbRelatorioCancelado = True

   End Sub

   ''' <summary>
   ''' Stores the conversion stage in CD_ETAPA; with no WHERE clause, every row of the control table
   ''' is updated. On failure it logs and sets the cancel flag.
   ''' </summary>
   Public Sub subAtualizaTabelaSegurancaConverte(ByVal PSequencia As Object)

      glbSQL = "update SegurancaVersao5140800 set CD_ETAPA  = " & PSequencia
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_Snapshot, glbPlataforma) Then
         VB6FileMethods.FilePrintLine6(locFile, glbSQL)
         VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
         glbRelatorioCancelado = True
      End If

   End Sub

   ''' <summary>
   ''' Runs the time-band conversion as eight ordered stages, resuming from the stage stored in
   ''' SegurancaVersao5140800.CD_ETAPA.
   ''' </summary>
   Public Sub subConverteFaixaTempo()

      If glbRelatorioCancelado Then Exit Sub
      ' When the audit on FaixaTempoFaltaDia returns False, the whole conversion is skipped.
      If Not AuditaBaseDados("GP", "FaixaTempoFaltaDia", "", "", 0) Then Exit Sub

      If Not AuditaBaseDados("GP", "SegurancaVersao5140800", "", "", 0) Then
         ' Creates the control table when it is absent, before its stage is read below.
         subCriaTabelaSegurancaConverte()
      End If

      'defini o ponto inicial onde o script tem que comecar
      glbSQL = "Select * from SegurancaVersao5140800"
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_OpenKeySet, glbPlataforma) Then
         VB6FileMethods.FilePrintLine6(locFile, glbSQL)
         VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
         glbRelatorioCancelado = True
      End If

      Dim pSequencia As Short
      pSequencia = CShort(glbSnapShot("CD_ETAPA").Value)

      glbSnapShot.Close()

      ' Each stage runs only while no earlier step has cancelled and the stored stage is at or
      ' below its number. For example, CD_ETAPA 4 skips stages 1 to 3 and runs 4 through 8, while
      ' CD_ETAPA 1 runs all eight.
      If Not glbRelatorioCancelado And (pSequencia <= 1) Then
         subSalvaTabelasFaixaTempo()
      End If

      If Not glbRelatorioCancelado And (pSequencia <= 2) Then
         subConverteTabelaFaixaTempoOpcaoGrupo()
      End If

      If Not glbRelatorioCancelado And (pSequencia <= 3) Then
         subConverteTabelaFaixaTempoOpcaoSeparadoAfastamento()
      End If

      If Not glbRelatorioCancelado And (pSequencia <= 4) Then
         subConverteTabelaFaixaTempoOpcaoSeparadoFalta()
      End If

      If Not glbRelatorioCancelado And (pSequencia <= 5) Then
         ConvertTimeBandsWithoutAbsenceOption()
      End If

      If Not glbRelatorioCancelado And (pSequencia <= 6) Then
         MigrateTimeRangeAbsenceGroups()
      End If

      If Not glbRelatorioCancelado And (pSequencia <= 7) Then
         subConverteTabelaFaixaTempoEvento()
      End If

      If Not glbRelatorioCancelado And (pSequencia <= 8) Then
         subExcluiTabelasFaixaTempo()
      End If

      'defini o ponto inicial onde o script tem que comecar
      glbSQL = "Select * from SegurancaVersao5140800"
      ' The stage is read again after the stages have run, so the decision below uses the value
      ' the run ended with.
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gc_OpenKeySet, glbPlataforma) Then
         VB6FileMethods.FilePrintLine6(locFile, glbSQL)
         VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
         glbRelatorioCancelado = True
      End If

      pSequencia = CShort(glbSnapShot("CD_ETAPA").Value)

      glbSnapShot.Close()

      ' Only a stored stage of 0 deletes the control table; any other value keeps it so a later
      ' call resumes from that stage.
      If Not glbRelatorioCancelado And (pSequencia = 0) Then
         subExcluiTabelaSegurancaConverte()
      End If

   End Sub

End Module
