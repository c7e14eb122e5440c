' Upgrades a company database schema to the level stamped 5060300. Each routine adds a column or
' creates a table only when AuditaBaseDados returns False for it, then backfills existing rows.
' Where a new column joins a primary key, the routine drops the table's key objects and rebuilds
' the key. AtualizaVersao5060300 calls the routines in a fixed sequence and then stamps the
' version through supAtualizaVersao and AtualizaVersaoEmpresa. All SQL passes through the shared
' glbSQL string and supCreateRecordset, and query rows are read back from glbSnapShot or from a
' recordset passed in. DDL text branches on glbPlataforma, and most failed statements are written
' to locFile and set glbRelatorioCancelado.
Imports SULibrary
Imports VBLibrary

Module PayrollSchemaUpgrade3

  ''' <summary>
  ''' Adds a nullable DATETIME dtSuspensao column to DependenteVerba. Unlike most column additions
  ''' here it has no backfill, so existing rows keep a null value. A failed ALTER is logged, sets
  ''' glbRelatorioCancelado and leaves the routine at once.
  ''' </summary>
  Public Sub AtualizaTabelaDependenteVerba()

    ' The ALTER runs only when AuditaBaseDados returns False for this table and column; when it
    ' returns True the routine does nothing at all.
    If Not AuditaBaseDados("GP", "DependenteVerba", "dtSuspensao", " ", 0) Then

      ' Platform 1 gets the ADD COLUMN form and every other platform gets plain ADD; both declare
      ' the same DATETIME type.
      If glbPlataforma = 1 Then
        glbSQL = "ALTER TABLE DependenteVerba ADD COLUMN dtSuspensao DATETIME"
      Else
        glbSQL = "ALTER TABLE DependenteVerba ADD dtSuspensao DATETIME"
      End If
      ' supCreateRecordset runs DDL as well as queries in this module, and only its Boolean result
      ' is checked. On False, the statement text and the current Err number and message are
      ' written to locFile.
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
        Exit Sub
      Else
        ' On platform 1 the DAO TableDefs collection is refreshed after a successful ALTER, so
        ' later schema lookups through that collection see the new column.
        If glbPlataforma = 1 Then
          glbDatabase.TableDefs.Refresh()
        End If
      End If

    End If


  End Sub

  ''' <summary>
  ''' Adds cdIndicadorFuncional to InstalacaoCreditoBancario and sets it to 0 wherever it is null.
  ''' The ALTER text uses the ADD COLUMN form for every platform. The refresh and the UPDATE both
  ''' run even when the ALTER fails, in which case the UPDATE failure is logged as well.
  ''' </summary>
  Private Sub AtualizaInstalacaoCreditoBancario()

    If Not AuditaBaseDados("GP", "InstalacaoCreditoBancario", "cdIndicadorFuncional", " ", 0) Then

      glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD COLUMN cdIndicadorFuncional SMALLINT"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If
      If glbPlataforma = 1 Then
        glbDataBaseEmpresa.TableDefs.Refresh()
      End If

      ' Filtering on IS NULL means that, right after the column is added, every existing row
      ' becomes 0. A rerun of this statement leaves values that are already set untouched.
      glbSQL = "UPDATE InstalacaoCreditoBancario set cdIndicadorFuncional = 0"
      glbSQL = glbSQL & " where cdIndicadorFuncional is null"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

    End If

  End Sub

  ''' <summary>
  ''' Extends both EntidadeExternaFormaPagamento and EntidadeExternaPagamento with four
  ''' floating-point columns, each in its own AuditaBaseDados-gated block. Any subset that is
  ''' missing is added and backfilled independently of the others.
  ''' </summary>
  Sub AtualizaTabelaEntidadeExternaFormaPagamento()

    '''''''''''''''''''''''''
    ' EntidadeExternaFormaPagamento - vlAliquotaBaseINSS
    '''''''''''''''''''''''''
    If Not AuditaBaseDados("GP", "EntidadeExternaFormaPagamento", "vlAliquotaBaseINSS", " ", 0) Then

      ' Platform 1 gets DOUBLE and every other platform gets FLOAT for the same floating-point
      ' column.
      If glbPlataforma = 1 Then
        glbSQL = "ALTER TABLE EntidadeExternaFormaPagamento ADD COLUMN vlAliquotaBaseINSS DOUBLE"
      Else
        glbSQL = "ALTER TABLE EntidadeExternaFormaPagamento ADD vlAliquotaBaseINSS FLOAT"
      End If
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      Else
        If glbPlataforma = 1 Then
          glbDataBaseEmpresa.TableDefs.Refresh()
        End If
      End If

      ' Existing rows get 100 in vlAliquotaBaseINSS, not the 0 that the vlBruto columns below
      ' receive. This UPDATE runs even when the ALTER above failed.
      glbSQL = "Update EntidadeExternaFormaPagamento set vlAliquotaBaseINSS = 100 where vlAliquotaBaseINSS is null"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

    End If

    '''''''''''''''''''''''''
    ' EntidadeExternaFormaPagamento - vlAliquotaBaseIRRF
    '''''''''''''''''''''''''
    If Not AuditaBaseDados("GP", "EntidadeExternaFormaPagamento", "vlAliquotaBaseIRRF", " ", 0) Then

      ' Same platform split as the INSS rate column: ADD COLUMN with DOUBLE on platform 1, plain
      ' ADD with FLOAT elsewhere.
      If glbPlataforma = 1 Then
        glbSQL = "ALTER TABLE EntidadeExternaFormaPagamento ADD COLUMN vlAliquotaBaseIRRF DOUBLE"
      Else
        glbSQL = "ALTER TABLE EntidadeExternaFormaPagamento ADD vlAliquotaBaseIRRF FLOAT"
      End If
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      Else
        If glbPlataforma = 1 Then
          glbDataBaseEmpresa.TableDefs.Refresh()
        End If
      End If

      ' Uses the same 100 default as the INSS rate column, so a row that had neither column ends
      ' with 100 in both.
      glbSQL = "Update EntidadeExternaFormaPagamento set vlAliquotaBaseIRRF = 100 where vlAliquotaBaseIRRF is null"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

    End If

    '''''''''''''''''''''''''
    ' EntidadeExternaPagamento - vlBrutoINSS
    '''''''''''''''''''''''''
    If Not AuditaBaseDados("GP", "EntidadeExternaPagamento", "vlBrutoINSS", " ", 0) Then

      ' These two columns go to EntidadeExternaPagamento, not to EntidadeExternaFormaPagamento
      ' like the two rate columns above.
      If glbPlataforma = 1 Then
        glbSQL = "ALTER TABLE EntidadeExternaPagamento ADD COLUMN vlBrutoINSS DOUBLE"
      Else
        glbSQL = "ALTER TABLE EntidadeExternaPagamento ADD vlBrutoINSS FLOAT"
      End If
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      Else
        If glbPlataforma = 1 Then
          glbDataBaseEmpresa.TableDefs.Refresh()
        End If
      End If

      ' Existing EntidadeExternaPagamento rows start vlBrutoINSS at 0, and the next block does the
      ' same for vlBrutoIRRF.
      glbSQL = "Update EntidadeExternaPagamento set vlBrutoINSS = 0 where vlBrutoINSS is null"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

    End If

    '''''''''''''''''''''''''
    ' EntidadeExternaPagamento - vlBrutoIRRF
    '''''''''''''''''''''''''
    If Not AuditaBaseDados("GP", "EntidadeExternaPagamento", "vlBrutoIRRF", " ", 0) Then

      If glbPlataforma = 1 Then
        glbSQL = "ALTER TABLE EntidadeExternaPagamento ADD COLUMN vlBrutoIRRF DOUBLE"
      Else
        glbSQL = "ALTER TABLE EntidadeExternaPagamento ADD vlBrutoIRRF FLOAT"
      End If
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      Else
        If glbPlataforma = 1 Then
          glbDataBaseEmpresa.TableDefs.Refresh()
        End If
      End If

      glbSQL = "Update EntidadeExternaPagamento set vlBrutoIRRF = 0 where vlBrutoIRRF is null"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

    End If

  End Sub

  ''' <summary>
  ''' Adds vlAliquotaOutrasEntidades to EntidadeExternaFormaPagamento and vlOutrasEntidades to
  ''' EntidadeExternaPagamento, both floating-point and both backfilled with 0. The two blocks are
  ''' gated separately, so either may run alone.
  ''' </summary>
  Sub AtualizaTabelaEntidadeExternaPagamento()

    '''''''''''''''''''''''''
    ' EntidadeExternaFormaPagamento - vlAliquotaOutrasEntidades
    '''''''''''''''''''''''''
    If Not AuditaBaseDados("GP", "EntidadeExternaFormaPagamento", "vlAliquotaOutrasEntidades", " ", 0) Then

      If glbPlataforma = 1 Then
        glbSQL = "ALTER TABLE EntidadeExternaFormaPagamento ADD COLUMN vlAliquotaOutrasEntidades DOUBLE"
      Else
        glbSQL = "ALTER TABLE EntidadeExternaFormaPagamento ADD vlAliquotaOutrasEntidades FLOAT"
      End If
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      Else
        If glbPlataforma = 1 Then
          glbDataBaseEmpresa.TableDefs.Refresh()
        End If
      End If

      ' Unlike the INSS and IRRF rate columns, which default to 100, this rate column starts at 0
      ' on existing rows.
      glbSQL = "Update EntidadeExternaFormaPagamento set vlAliquotaOutrasEntidades = 0 where vlAliquotaOutrasEntidades is null"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

    End If

    '''''''''''''''''''''''''
    ' EntidadeExternaPagamento - vlOutrasEntidades
    '''''''''''''''''''''''''
    If Not AuditaBaseDados("GP", "EntidadeExternaPagamento", "vlOutrasEntidades", " ", 0) Then

      If glbPlataforma = 1 Then
        glbSQL = "ALTER TABLE EntidadeExternaPagamento ADD COLUMN vlOutrasEntidades DOUBLE"
      Else
        glbSQL = "ALTER TABLE EntidadeExternaPagamento ADD vlOutrasEntidades FLOAT"
      End If
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      Else
        If glbPlataforma = 1 Then
          glbDataBaseEmpresa.TableDefs.Refresh()
        End If
      End If

      glbSQL = "Update EntidadeExternaPagamento set vlOutrasEntidades = 0 where vlOutrasEntidades is null"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

    End If

  End Sub

  ''' <summary>
  ''' Adds nrSequenciaIndicador to HistoricoCalendarioDia and makes it part of the table's primary
  ''' key. The steps run in a required order: remove the existing indexes, add the column, turn
  ''' nulls into 0, make the column NOT NULL where the platform allows, then rebuild the six-column
  ''' key. A key column may hold no nulls, so the backfill has to come before the key.
  ''' </summary>
  Public Sub AtualizaTabelaHistoricoCalendarioDia()

    ''''''''''''''''''''''''''''''
    'HistoricoCalendarioDia - nrSequenciaIndicador
    ''''''''''''''''''''''''''''''
    If Not AuditaBaseDados("GP", "HistoricoCalendarioDia", "nrSequenciaIndicador", " ", 0) Then

      ' Judging by its log text, supTrataDependenciaTabela with 2 as its last argument removes the
      ' table's indexes. A failure here is only logged and flagged; the steps below still run.
      If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "HistoricoCalendarioDia", "", 2) Then
        VB6FileMethods.FilePrintLine6(locFile, "Erro ao excluir índices da tabela Histórico Calendário Dia")
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If


      ' Only the ALTER syntax differs by platform; the column is SMALLINT everywhere.
      If glbPlataforma = 1 Then
        glbSQL = "ALTER TABLE HistoricoCalendarioDia ADD COLUMN nrSequenciaIndicador SMALLINT"
      Else
        glbSQL = "ALTER TABLE HistoricoCalendarioDia ADD nrSequenciaIndicador SMALLINT"
      End If
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      Else
        If glbPlataforma = 1 Then
          glbDatabase.TableDefs.Refresh()
        End If
      End If

      ' Every existing row gets 0. Because all rows share that value, the rebuilt key stays unique
      ' only if the other five key columns were already unique per row. For example, two rows with
      ' the same matricula, contract, date, calendar type and adjustment sequence would both get 0
      ' and collide.
      glbSQL = "UPDATE HistoricoCalendarioDia SET nrSequenciaIndicador = 0 WHERE nrSequenciaIndicador is Null"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

      ' Platforms other than 1 turn the column NOT NULL, and only after the backfill has removed
      ' every null.
      If glbPlataforma <> 1 Then
        glbSQL = "ALTER TABLE HistoricoCalendarioDia ALTER COLUMN nrSequenciaIndicador SMALLINT NOT NULL"
      End If
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

      ' Builds the same six-column key in three forms. Platform 1 gets CREATE INDEX ... WITH
      ' PRIMARY, platform 2 gets the named clustered constraint PK_HistoricoCalendarioDia, and
      ' other platforms get an unnamed ADD PRIMARY KEY.
      If glbPlataforma = 1 Then
        glbSQL = "CREATE INDEX PrimaryKey ON HistoricoCalendarioDia"
        glbSQL = glbSQL & "(CdMatricula, SqContrato, dtAfastAusen, tpCalendario, nrSequenciaIndicador, nrSequenciaDiaAjuste) WITH PRIMARY"
      ElseIf glbPlataforma = 2 Then
        glbSQL = "ALTER TABLE HistoricoCalendarioDia WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_HistoricoCalendarioDia PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL & "(CdMatricula, SqContrato, dtAfastAusen, tpCalendario, nrSequenciaIndicador, nrSequenciaDiaAjuste)"
        glbSQL = glbSQL & " ON [PRIMARY]"
      Else
        glbSQL = "ALTER TABLE HistoricoCalendarioDia ADD PRIMARY KEY (CdMatricula, SqContrato, dtAfastAusen, tpCalendario, nrSequenciaIndicador, nrSequenciaDiaAjuste)"
      End If
      ' If the key cannot be rebuilt, the routine logs, flags and exits, skipping the final
      ' refresh.
      If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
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
  ''' Adds cdIndicadorFuncionalFeriado to InstalacaoGeral and sets it to 0 where null. The column is
  ''' not part of any key, so no index handling is needed.
  ''' </summary>
  Public Sub AtualizaTabelaInstalacaoGeral_5060300()

    If Not AuditaBaseDados("GP", "InstalacaoGeral", "cdIndicadorFuncionalFeriado", " ", 0) Then

      If glbPlataforma = 1 Then
        glbSQL = "ALTER TABLE InstalacaoGeral ADD COLUMN cdIndicadorFuncionalFeriado SMALLINT"
      Else
        glbSQL = "ALTER TABLE InstalacaoGeral ADD cdIndicadorFuncionalFeriado SMALLINT"
      End If
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      ElseIf glbPlataforma = 1 Then
        glbDatabase.TableDefs.Refresh()
      End If

      glbSQL = "UPDATE InstalacaoGeral SET cdIndicadorFuncionalFeriado = 0 WHERE cdIndicadorFuncionalFeriado is Null"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

    End If

  End Sub

  ''' <summary>
  ''' Applies the same sequence as the HistoricoCalendarioDia upgrade to Feriado. It removes the
  ''' indexes, adds nrSequenciaIndicador, backfills 0 and makes the column NOT NULL off platform 1.
  ''' It then rebuilds the key as (cdFilial, nrSequenciaIndicador, DtFeriado), placing the new
  ''' column between the branch and the date.
  ''' </summary>
  Public Sub AtualizaTabelaFeriado()

    ''''''''''''''''''''''''''''''
    'Feriado - nrSequenciaIndicador
    ''''''''''''''''''''''''''''''
    If Not AuditaBaseDados("GP", "Feriado", "nrSequenciaIndicador", " ", 0) Then

      ' A failure to remove the existing indexes is logged and flagged, but the column is still
      ' added below.
      If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "Feriado", "", 2) Then
        VB6FileMethods.FilePrintLine6(locFile, "Erro ao excluir índices da tabela Feriado")
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

      If glbPlataforma = 1 Then
        glbSQL = "ALTER TABLE Feriado ADD COLUMN nrSequenciaIndicador SMALLINT"
      Else
        glbSQL = "ALTER TABLE Feriado ADD nrSequenciaIndicador SMALLINT"
      End If
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      Else
        If glbPlataforma = 1 Then
          glbDatabase.TableDefs.Refresh()
        End If
      End If

      ' With every existing holiday at sequence 0, a branch and date pair that appeared once stays
      ' unique. Under the new key, rows can share a branch and date only if their sequence values
      ' differ.
      glbSQL = "UPDATE Feriado SET nrSequenciaIndicador = 0 WHERE nrSequenciaIndicador is Null"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

      If glbPlataforma <> 1 Then
        glbSQL = "ALTER TABLE Feriado ALTER COLUMN nrSequenciaIndicador SMALLINT NOT NULL"
      End If
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

      ' Same three key forms as for HistoricoCalendarioDia: CREATE INDEX ... WITH PRIMARY on
      ' platform 1, the named clustered PK_Feriado on platform 2, and unnamed ADD PRIMARY KEY
      ' elsewhere.
      If glbPlataforma = 1 Then
        glbSQL = "CREATE INDEX PrimaryKey ON Feriado"
        glbSQL = glbSQL & "(cdFilial, nrSequenciaIndicador, DtFeriado) WITH PRIMARY"
      ElseIf glbPlataforma = 2 Then
        glbSQL = "ALTER TABLE Feriado WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_Feriado PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL & "(cdFilial, nrSequenciaIndicador, DtFeriado)"
        glbSQL = glbSQL & " ON [PRIMARY]"
      Else
        glbSQL = "ALTER TABLE Feriado ADD PRIMARY KEY (CdFilial, nrSequenciaIndicador, DtFeriado)"
      End If
      If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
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
  ''' Adds two SMALLINT columns to TipoMediaIncidencia in separately gated blocks. The first block
  ''' also rewrites existing rows whose inRefBaseMedia is 6.
  ''' </summary>
  Public Sub AtualizaTipoMediaIncidencia_5060300()

    '''''''''''''''''''''''''
    ' Tabela TipoMediaIncidencia
    '''''''''''''''''''''''''

    If Not AuditaBaseDados("GP", "TipoMediaIncidencia", "inConsideraMovtoContr", " ", 0) Then

      ' The ALTER form depends on the platform, but the type is SMALLINT everywhere.
      If glbPlataforma = 1 Then
        glbSQL = "ALTER TABLE TipoMediaIncidencia ADD COLUMN inConsideraMovtoContr SMALLINT"
      Else
        glbSQL = "ALTER TABLE TipoMediaIncidencia ADD inConsideraMovtoContr  SMALLINT"
      End If
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      ElseIf glbPlataforma = 1 Then
        glbDatabase.TableDefs.Refresh()
      End If

      glbSQL = "UPDATE TipoMediaIncidencia SET inConsideraMovtoContr = 0 WHERE inConsideraMovtoContr is Null"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

      ' Runs only in the pass that adds inConsideraMovtoContr. Each row with inRefBaseMedia 6
      ' becomes reference 4, with inCorrecao 'H' and inConsideraMovtoContr -1, the value a VB True
      ' converts to. A row with reference 6 therefore ends with reference 4 and -1. A row with
      ' reference 2 keeps 2 and holds the 0 set by the backfill above.
      glbSQL = "Update TipoMediaIncidencia set inCorrecao = 'H', inRefBaseMedia = 4, inConsideraMovtoContr = -1 where inRefBaseMedia = 6"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

    End If

    '''''''''''''''''''''''''
    ' Tabela TipoMediaIncidencia - nrOcorrencias
    '''''''''''''''''''''''''

    If Not AuditaBaseDados("GP", "TipoMediaIncidencia", "nrOcorrencias", " ", 0) Then

      If glbPlataforma = 1 Then
        glbSQL = "ALTER TABLE TipoMediaIncidencia ADD COLUMN nrOcorrencias SMALLINT"
      Else
        glbSQL = "ALTER TABLE TipoMediaIncidencia ADD nrOcorrencias  SMALLINT"
      End If
      ' nrOcorrencias gets its own check, so it is added and zeroed even on a database that
      ' already has inConsideraMovtoContr.
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      ElseIf glbPlataforma = 1 Then
        glbDatabase.TableDefs.Refresh()
      End If

      glbSQL = "UPDATE TipoMediaIncidencia SET nrOcorrencias = 0 WHERE nrOcorrencias is Null"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

    End If


  End Sub

  ''' <summary>
  ''' Adds nrNivelCargo to QuadroLotacaoVagas, widens the primary key to (dtCompetencia, cdCargo,
  ''' cdLotacao, nrNivelCargo), and copies each cargo's level from CargoSalarioFaixa. Existing key
  ''' objects are dropped through platform-specific catalog lookups before the new key is added. The
  ''' level copy runs only after the key step.
  ''' </summary>
  Private Sub AlteraTabelaQuadroLotacaoVagas()

    ''''''''''''''''''''''''''''''
    'QuadroLotacaoVagas  - nrNivelCargo
    ''''''''''''''''''''''''''''''
    If Not AuditaBaseDados("GP", "QuadroLotacaoVagas", "nrNivelCargo", " ", 0) Then

      ' 4780XXXX Alterar campo nrNivelCargo para NOT NULL - PAFIN-2
      If glbPlataforma = 2 Then
        ' On platform 2 the column is declared NOT NULL with default 0, so it is ready to join the
        ' key at once. Other platforms get a nullable column that the UPDATE below fills.
        glbSQL = "ALTER TABLE QuadroLotacaoVagas ADD COLUMN nrNivelCargo SMALLINT not null Default 0"
      Else
        glbSQL = "ALTER TABLE QuadroLotacaoVagas ADD COLUMN nrNivelCargo SMALLINT"
      End If
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      ElseIf glbPlataforma = 1 Then
        glbDataBaseEmpresa.TableDefs.Refresh()
      End If

      If glbPlataforma = 1 Then
        glbDataBaseEmpresa.TableDefs.Refresh()
      End If

      ' Sets 0 where null so the column can join the primary key rebuilt below.
      glbSQL = "UPDATE QuadroLotacaoVagas set nrNivelCargo = 0"
      glbSQL = glbSQL & " where nrNivelCargo is null"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

      ' 4872XXXX - Ao alterar chave primária de tabela
      ' para incluir novos campos, o sistema não consegue gravar registros
      ' que viram com apenas um componente da chave na versão 5.07
      '(já está gerando para a nova versão) - PAFIN-175 Correção em TabelaBasica
      If glbPlataforma = 2 Then

        ' 4879XXXX - Exclusão de Restrição de Unicidade (Índice)
        '- Arquitetura do SQL Server - PAFIN-53 Index do tipo Unique
        '- Homologação Ambiente Gestão Pessoal
        glbSQL = "SELECT *"
        ' The query lists every sysobjects entry whose parent is QuadroLotacaoVagas, found through
        ' the table's id in sysindexes. Each such object is then dropped by name as a constraint
        ' of the table.
        glbSQL = glbSQL & " from sysobjects"
        glbSQL = glbSQL & " WHERE parent_obj in"
        glbSQL = glbSQL & " (Select sysindexes.id"
        glbSQL = glbSQL & " from sysindexes, sysobjects"
        glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
        glbSQL = glbSQL & " and sysobjects.name = 'QuadroLotacaoVagas')"
        ' The rows arrive in the shared glbSnapShot. If this lookup returns False, the else branch
        ' instead lists the table's sysindexes rows and drops each of those names.
        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
          While Not glbSnapShot.EOF
            glbSQL = "ALTER TABLE QuadroLotacaoVagas "
            ' The name is wrapped in brackets with any ] doubled, so a name such as a]b becomes
            ' [a]]b]. Appending "" turns a null name into empty text. A failed drop does not stop
            ' the loop.
            glbSQL = glbSQL & "DROP CONSTRAINT [" & Replace(glbSnapShot("Name").Value & "", "]", "]]") & "]"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
              If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
              End If
            End If
            glbSnapShot.MoveNext()
          End While
          ' The catalog recordset is closed only after every listed object has had a drop
          ' attempted.
          glbSnapShot.Close()
        Else
          glbSQL = "Select sysindexes.*"
          glbSQL = glbSQL & " from sysindexes, sysobjects"
          glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
          glbSQL = glbSQL & " and sysobjects.name = 'QuadroLotacaoVagas'"
          If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
            While Not glbSnapShot.EOF
              glbSQL = "ALTER TABLE QuadroLotacaoVagas "
              glbSQL = glbSQL & "DROP CONSTRAINT [" & Replace(glbSnapShot("Name").Value & "", "]", "]]") & "]"
              If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
              End If
              glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()
          End If
        End If
      ElseIf glbPlataforma = 3 Then
        ' Lists the table's unique indexes, one row per indexed column. upper() lets the table
        ' name match regardless of how its case is stored.
        glbSQL = "Select user_indexes.index_name, user_ind_columns.COLUMN_NAME"
        glbSQL = glbSQL & " from user_indexes, user_ind_columns"
        glbSQL = glbSQL & "  where upper(user_indexes.table_name) = 'QUADROLOTACAOVAGAS'"
        glbSQL = glbSQL & "  and UNIQUENESS = 'UNIQUE'"
        glbSQL = glbSQL & "  and user_indexes.index_name = user_ind_columns.index_name"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
          ' Only the first row is used, so a single index is dropped, even one that spans several
          ' columns and therefore appears on several rows.
          If Not glbSnapShot.EOF Then
            ' The name goes inside double quotes with any embedded quote doubled, so x"y becomes
            ' "x""y".
            glbSQL = "ALTER TABLE QuadroLotacaoVagas DROP CONSTRAINT """ & Replace(glbSnapShot("index_name").Value & "", """", """""") & """"
            ' glbSnapShot is closed before the DROP runs through the same shared call.
            glbSnapShot.Close()
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
            End If
          End If
        End If
      Else
        ' The remaining platforms drop the index named PrimaryKey, the name that the CREATE INDEX
        ' ... WITH PRIMARY statements in this module give.
        glbSQL = "Drop INDEX PrimaryKey ON QuadroLotacaoVagas"
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
          If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
          End If
        End If
      End If

      ' The new key appends nrNivelCargo to (dtCompetencia, cdCargo, cdLotacao). Here platform 3
      ' gets ADD PRIMARY KEY and the else branch, which covers platform 1, gets CREATE INDEX ...
      ' WITH PRIMARY.
      If glbPlataforma = 2 Then
        glbSQL = "ALTER TABLE QuadroLotacaoVagas WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_QuadroLotacaoVagas PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL & "(dtCompetencia,cdCargo,cdLotacao,nrNivelCargo)"
        glbSQL = glbSQL & " ON [PRIMARY]"
      ElseIf glbPlataforma = 3 Then
        glbSQL = "ALTER TABLE QuadroLotacaoVagas ADD Primary Key (dtCompetencia,cdCargo,cdLotacao,nrNivelCargo)"
      Else
        glbSQL = "CREATE INDEX PrimaryKey ON QuadroLotacaoVagas"
        glbSQL = glbSQL & "(dtCompetencia,cdCargo,cdLotacao,nrNivelCargo) WITH PRIMARY"
      End If
      ' A failure to add the key is logged and flagged, but the level copy below still runs.
      If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

      If glbPlataforma = 1 Then
        glbDataBaseEmpresa.TableDefs.Refresh()
      End If

      ' 10327XXXX Atualiza tabela QuadroLotacaoVagas com mesmo nrNivelCargo da tabela CargoSalarioFaixa
      glbSQL = "Select * from CargoSalarioFaixa"
      glbSQL = glbSQL & " Where nrNivelCargo <> 0"
      ' Only CargoSalarioFaixa rows with a nonzero level are read, and they go into snpWork rather
      ' than glbSnapShot. The loop therefore walks its own recordset while each UPDATE inside it
      ' goes through the shared call. For each row read, every QuadroLotacaoVagas row with the
      ' same cdCargo takes that level.
      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenDynaset, glbPlataforma, snpWork) Then
        While Not snpWork.EOF

          ' Val gives 0 for empty field text. When several faixa rows share a cdCargo with
          ' different levels, the row read last wins: levels 2 then 5 for cargo 12 leave every
          ' cargo-12 row at 5. All rows of one cargo get the same level, so rows that were unique
          ' before the copy stay unique under the new key.
          glbSQL = "UPDATE QuadroLotacaoVagas set nrNivelCargo = " & Val(snpWork("nrNivelCargo").Value & "")
          glbSQL = glbSQL & " where cdCargo = " & Val(snpWork("cdCargo").Value & "")
          If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
          End If
          snpWork.MoveNext()
        End While
        ' snpWork is closed only when the query succeeded; if the query returns False, nothing is
        ' copied and no failure is logged.
        snpWork.Close()
      End If

    End If

  End Sub

  ''' <summary>
  ''' Adds inValorPessoa to IncidenciaCalculo, using the ADD COLUMN form on every platform, and sets
  ''' it to 0 where null. The refresh and the UPDATE run whether or not the ALTER succeeded.
  ''' </summary>
  Public Sub AtualizaTabelaIncidenciaCalculo()

    ''''''''''''''''''''''''''''''
    'IncidenciaCalculo - inValorPessoa
    ''''''''''''''''''''''''''''''
    If Not AuditaBaseDados("GP", "IncidenciaCalculo", "inValorPessoa", " ", 0) Then

      glbSQL = "ALTER TABLE IncidenciaCalculo ADD COLUMN inValorPessoa SMALLINT"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If
      If glbPlataforma = 1 Then
        glbDataBaseEmpresa.TableDefs.Refresh()
      End If

      glbSQL = "UPDATE IncidenciaCalculo set inValorPessoa = 0"
      glbSQL = glbSQL & " where inValorPessoa is null"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

    End If

  End Sub

  ''' <summary>
  ''' Adds a one-character inSituacaoOrigem column to PeriodoAquisicao and fills existing rows with
  ''' a single space, so they hold a blank character rather than null. Failures are logged under a
  ''' descriptive label instead of the SQL text.
  ''' </summary>
  Sub AtualizaTabelaPeriodoAquisicao()

    '''''''''''''''''''''''''
    ' 5070XXXX - Modificar a ação de baixa - Opção Desligamento para que possa abrir lacuna também para os períodos de aquisição
    ' Atualização da tabela PeriodoAquisicao - inicio
    '''''''''''''''''''''''''
    If Not AuditaBaseDados("GP", "PeriodoAquisicao", "inSituacaoOrigem", " ", 0) Then

      glbSQL = "ALTER TABLE PeriodoAquisicao ADD COLUMN inSituacaoOrigem text(1)"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, "Tabela PeriodoAquisicao campo inSituacaoOrigem")
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If
      If glbPlataforma = 1 Then
        glbDataBaseEmpresa.TableDefs.Refresh()
      End If

      ' The fill value is one space, not an empty string, so code that compares this column with '
      ' ' matches the migrated rows.
      glbSQL = "UPDATE PeriodoAquisicao set inSituacaoOrigem = ' '"
      glbSQL = glbSQL & " where inSituacaoOrigem is null"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, "Tabela PeriodoAquisicao update campo inSituacaoOrigem")
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If
    End If

  End Sub

  ''' <summary>
  ''' Makes the same change to PeriodoConcessao as to PeriodoAquisicao: the same one-character
  ''' column and the same one-space fill.
  ''' </summary>
  Sub AtualizaTabelaPeriodoConcessao_5060300()

    '''''''''''''''''''''''''
    ' 5070XXXX - Modificar a ação de baixa - Opção Desligamento para que possa abrir lacuna também para os períodos de aquisição
    ' Atualização da tabela PeriodoConcessao - inicio
    '''''''''''''''''''''''''
    If Not AuditaBaseDados("GP", "PeriodoConcessao", "inSituacaoOrigem", " ", 0) Then

      glbSQL = "ALTER TABLE PeriodoConcessao ADD COLUMN inSituacaoOrigem text(1)"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, "Tabela PeriodoConcessao campo inSituacaoOrigem")
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If
      If glbPlataforma = 1 Then
        glbDataBaseEmpresa.TableDefs.Refresh()
      End If

      glbSQL = "UPDATE PeriodoConcessao set inSituacaoOrigem = ' '"
      glbSQL = glbSQL & " where inSituacaoOrigem is null"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, "Tabela PeriodoConcessao update campo inSituacaoOrigem")
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If
    End If

  End Sub

  ''' <summary>
  ''' Adds nrTelefoneRecado text(15) to both Pessoa and PessoaPadrao, each gated separately, and
  ''' fills nulls with a single space. Both checks pass "A" and 15 to AuditaBaseDados, matching the
  ''' text(15) column created, where the other routines pass a blank and 0.
  ''' </summary>
  Sub AtualizaTabelaPessoa_5060300()

    '''''''''''''''''''''''''
    'Tabela Pessoa - nrTelefoneRecado
    '''''''''''''''''''''''''

    If Not AuditaBaseDados("GP", "Pessoa", "nrTelefoneRecado", "A", 15) Then
      glbSQL = "ALTER TABLE Pessoa ADD COLUMN nrTelefoneRecado text(15)"

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, "Tabela Pessoa campo nrTelefoneRecado")
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If
      If glbPlataforma = 1 Then
        glbDataBaseEmpresa.TableDefs.Refresh()
      End If

      glbSQL = "UPDATE Pessoa set nrTelefoneRecado = ' '"
      glbSQL = glbSQL & " where nrTelefoneRecado is null"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, "Tabela Pessoa campo nrTelefoneRecado text(15)")
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

    End If

    ' PessoaPadrao receives the same column as Pessoa; if only one of the two tables lacks it,
    ' only that one is altered.
    If Not AuditaBaseDados("GP", "PessoaPadrao", "nrTelefoneRecado", "A", 15) Then
      glbSQL = "ALTER TABLE PessoaPadrao ADD COLUMN nrTelefoneRecado text(15)"

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, "Tabela PessoaPadrao campo nrTelefoneRecado")
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If
      If glbPlataforma = 1 Then
        glbDataBaseEmpresa.TableDefs.Refresh()
      End If

      glbSQL = "UPDATE PessoaPadrao set nrTelefoneRecado = ' '"
      glbSQL = glbSQL & " where nrTelefoneRecado is null"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, "Tabela PessoaPadrao campo nrTelefoneRecado text(15)")
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

    End If

  End Sub

  ''' <summary>
  ''' Runs every schema step for this version in a fixed order, then stamps the version.
  ''' LeDataReferencia runs before On Error is set, so this routine's handler does not catch an
  ''' error raised there. A runtime error raised in any called step of this module propagates here,
  ''' because none of them sets its own handler. The handler then skips the remaining steps and the
  ''' stamp.
  ''' </summary>
  Public Sub AtualizaVersao5060300()

    glbDtRef = LeDataReferencia()

    On Error GoTo ErrorHandler

    ' Steps only log and set glbRelatorioCancelado when a statement fails. Nothing here reads that
    ' flag, so a logged failure in one step does not stop the later steps or the version stamp.
    AtualizaTabelaIncidenciaCalculo()

    CriaTabelaExtratoContribuicao()

    AlteraTabelaQuadroLotacaoVagas()

    AtualizaTabelaPessoa_5060300()

    AtualizaTabelaPeriodoAquisicao()

    AtualizaTabelaPeriodoConcessao_5060300()

    CriaTabelaHistoricoSalarialLOG()

    AtualizaTipoMediaIncidencia_5060300()

    AtualizaInstalacaoCreditoBancario()

    AtualizaTabelaFeriado()

    AtualizaTabelaInstalacaoGeral_5060300()

    AtualizaTabelaHistoricoCalendarioDia()

    CriaTabelaConsultaTabela()

    AtualizaTabelaDependenteVerba()

    AtualizaTabelaEntidadeExternaPagamento()

    AtualizaTabelaEntidadeExternaFormaPagamento()

    CriaTabelaInstalacaoMovimento()

    ' The company stamp is attempted only when supAtualizaVersao returns True, and
    ' AtualizaVersaoEmpresa's own result is not acted on.
    If supAtualizaVersao(5060300, 5060300) Then
      If AtualizaVersaoEmpresa(5060300, 5060300) Then
      End If
    End If

    Exit Sub

ErrorHandler:

    ' The Err object is passed to supRetornaErroTraduzido, and the resulting text is shown as a
    ' critical message box; the routine then ends with the version unstamped.
    VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

  End Sub

  ''' <summary>
  ''' Creates InstalacaoMovimento, a one-column table with no key, and inserts a single row holding
  ''' 0. The column is SMALLINT on platform 2 and INTEGER elsewhere.
  ''' </summary>
  Public Sub CriaTabelaInstalacaoMovimento()

    '--------------------------------
    ' InstalacaoMovimento
    '--------------------------------
    If Not AuditaBaseDados("GP", "InstalacaoMovimento", " ", " ", 0) Then
      If glbPlataforma = 2 Then
        glbSQL = "CREATE TABLE InstalacaoMovimento ("
        glbSQL = glbSQL & "inCriticaMovimentoDuplicado SMALLINT)"
      Else
        glbSQL = "CREATE TABLE InstalacaoMovimento ("
        glbSQL = glbSQL & "inCriticaMovimentoDuplicado INTEGER)"
      End If


      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
      Else
        If glbPlataforma = 1 Then
          glbDataBaseEmpresa.TableDefs.Refresh()
        End If
      End If

      ' The insert runs only in the pass that creates the table, so a successful run leaves
      ' exactly one row. The insert is attempted even if the create failed, and in that case its
      ' own failure is logged.
      glbSQL = " INSERT INTO InstalacaoMovimento (inCriticaMovimentoDuplicado)"
      glbSQL = glbSQL & " values (0)"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If
    End If
  End Sub

  ''' <summary>
  ''' Creates and seeds three lookup tables in sequence. ConsultaTabela names table 1 as Cargo,
  ''' ConsultaTabelaCampo lists eight fields of that table, and ConsultaTabelaInstalacao selects
  ''' four of them by (cdTabela, cdCampo). Each table is checked and created independently, so a
  ''' database that already holds some of them receives only the missing ones with their seed rows.
  ''' </summary>
  Public Sub CriaTabelaConsultaTabela()

    ' 5031XXXX Painel Condicional - PAFIM-307 Mapear tabelas e
    ' campos que passarão a ser selecionados para que seja possível montar o
    ' comando SELECT


    '--------------------------------
    ' ConsultaTabela
    '--------------------------------
    If Not AuditaBaseDados("GP", "ConsultaTabela", " ", " ", 0) Then
      ' Platform 2 gets NOT NULL SMALLINT and VARCHAR columns; other platforms get nullable
      ' INTEGER and TEXT(50).
      If glbPlataforma = 2 Then
        glbSQL = "CREATE TABLE ConsultaTabela ("
        glbSQL = glbSQL & "cdTabela SMALLINT NOT NULL,"
        glbSQL = glbSQL & "dsTabela VARCHAR (50))"
      Else
        glbSQL = "CREATE TABLE ConsultaTabela ("
        glbSQL = glbSQL & "cdTabela INTEGER,"
        glbSQL = glbSQL & "dsTabela  TEXT(50))"
      End If


      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
      Else
        If glbPlataforma = 1 Then
          glbDataBaseEmpresa.TableDefs.Refresh()
        End If
      End If

      ' The key on cdTabela is added after the create, using a platform-specific statement. Only
      ' the seed inserts in this routine log their failures; the create and key steps do not.
      If glbPlataforma = 1 Then
        glbSQL = "CREATE INDEX PrimaryKey ON ConsultaTabela"
        glbSQL = glbSQL & "(cdTabela) WITH PRIMARY"
      ElseIf glbPlataforma = 2 Then
        glbSQL = "ALTER TABLE ConsultaTabela WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_ConsultaTabela PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL & "(cdTabela)"
        glbSQL = glbSQL & " ON [PRIMARY]"
      Else
        glbSQL = "ALTER TABLE ConsultaTabela ADD PRIMARY KEY (cdTabela)"
      End If
      If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
      Else
        If glbPlataforma = 1 Then
          glbDataBaseEmpresa.TableDefs.Refresh()
        End If
      End If

      ' Seeds table code 1, the code that every seed row of the two tables below refers to.
      glbSQL = " INSERT INTO ConsultaTabela (cdTabela, dsTabela)"
      glbSQL = glbSQL & " values (1, 'Cargo')"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

    End If
    ' 5032XXXX Painel Condicional - PAFIM-308 Montar interface para que
    'usuário possa selecionar tabelas e campos a comporem o comando SELECT

    '--------------------------------
    ' ConsultaTabelaCampo
    '--------------------------------
    If Not AuditaBaseDados("GP", "ConsultaTabelaCampo", " ", " ", 0) Then
      ' ConsultaTabelaCampo holds per-field entries: table code, field code, column width,
      ' description, field name and sequence. NOT NULL and SMALLINT apply only on platform 2.
      If glbPlataforma = 2 Then
        glbSQL = "CREATE TABLE ConsultaTabelaCampo ("
        glbSQL = glbSQL & "cdTabela SMALLINT NOT NULL,"
        glbSQL = glbSQL & "cdCampo SMALLINT NOT NULL,"
        glbSQL = glbSQL & "nrTamanhoColuna SMALLINT NOT NULL,"
        glbSQL = glbSQL & "dsCampo VARCHAR (50),"
        glbSQL = glbSQL & "nmCampo VARCHAR (30),"
        glbSQL = glbSQL & "sqCampo SMALLINT NOT NULL"
        glbSQL = glbSQL & ")"
      Else
        glbSQL = "CREATE TABLE ConsultaTabelaCampo ("
        glbSQL = glbSQL & "cdTabela INTEGER,"
        glbSQL = glbSQL & "cdCampo INTEGER,"
        glbSQL = glbSQL & "nrTamanhoColuna INTEGER,"
        glbSQL = glbSQL & "dsCampo  TEXT(50),"
        glbSQL = glbSQL & "nmCampo  TEXT(30),"
        glbSQL = glbSQL & "sqCampo INTEGER"
        glbSQL = glbSQL & ")"
      End If


      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
      Else
        If glbPlataforma = 1 Then
          glbDataBaseEmpresa.TableDefs.Refresh()
        End If
      End If

      ' The composite key (cdTabela, cdCampo) allows field codes to repeat across tables but not
      ' within one table.
      If glbPlataforma = 1 Then
        glbSQL = "CREATE INDEX PrimaryKey ON ConsultaTabelaCampo"
        glbSQL = glbSQL & "(cdTabela, cdCampo) WITH PRIMARY"
      ElseIf glbPlataforma = 2 Then
        glbSQL = "ALTER TABLE ConsultaTabelaCampo WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_ConsultaTabelaCampo PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL & "(cdTabela, cdCampo)"
        glbSQL = glbSQL & " ON [PRIMARY]"
      Else
        glbSQL = "ALTER TABLE ConsultaTabelaCampo ADD PRIMARY KEY (cdTabela, cdCampo)"
      End If
      If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
      Else
        If glbPlataforma = 1 Then
          glbDataBaseEmpresa.TableDefs.Refresh()
        End If
      End If

      ' Eight rows describe fields 1 to 8 of table 1. sqCampo holds 1 to 4 for the first four
      ' fields and 0 for the rest. nrTamanhoColuna gives each field's width, for example 40 for
      ' dsCargo.
      glbSQL = " INSERT INTO ConsultaTabelaCampo (cdTabela, cdCampo,nrTamanhoColuna,dsCampo,nmCampo,sqCampo)"
      glbSQL = glbSQL & " values (1, 1, 5,'Código Grupo', 'cdCargoGrupo', 1)"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

      glbSQL = " INSERT INTO ConsultaTabelaCampo (cdTabela, cdCampo,nrTamanhoColuna,dsCampo,nmCampo,sqCampo)"
      glbSQL = glbSQL & " values (1, 2, 20,'Descrição Grupo', 'dsCargoGrupo',2)"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

      glbSQL = " INSERT INTO ConsultaTabelaCampo (cdTabela, cdCampo,nrTamanhoColuna,dsCampo,nmCampo, sqCampo)"
      glbSQL = glbSQL & " values (1, 3, 6,'Código Cargo', 'cdCargo', 3)"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

      glbSQL = " INSERT INTO ConsultaTabelaCampo (cdTabela, cdCampo,nrTamanhoColuna,dsCampo,nmCampo, sqCampo)"
      glbSQL = glbSQL & " values (1, 4, 40,'Descrição Cargo', 'dsCargo', 4)"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

      ' From this row on, sqCampo is 0, and none of these four fields is among the pairs seeded
      ' into ConsultaTabelaInstalacao below.
      glbSQL = " INSERT INTO ConsultaTabelaCampo (cdTabela, cdCampo,nrTamanhoColuna,dsCampo,nmCampo, sqCampo)"
      glbSQL = glbSQL & " values (1, 5, 6,'CBO', 'cdCboCargo', 0)"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

      glbSQL = " INSERT INTO ConsultaTabelaCampo (cdTabela, cdCampo,nrTamanhoColuna,dsCampo,nmCampo, sqCampo)"
      glbSQL = glbSQL & " values (1, 6, 6,'Tipo Cargo', 'TpCargo', 0)"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

      glbSQL = " INSERT INTO ConsultaTabelaCampo (cdTabela, cdCampo,nrTamanhoColuna,dsCampo,nmCampo, sqCampo)"
      glbSQL = glbSQL & " values (1, 7, 6,'Código Cargo Promoção', 'CdCargoPromocao', 0)"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

      glbSQL = " INSERT INTO ConsultaTabelaCampo (cdTabela, cdCampo,nrTamanhoColuna,dsCampo,nmCampo, sqCampo)"
      glbSQL = glbSQL & " values (1, 8, 6, 'Est. Salarial Promoção', 'cdEstruturaSalarialPromocao', 0)"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

    End If

    '--------------------------------
    ' ConsultaTabelaInstalacao
    ' Define quais são as tabelas de consulta
    ' 'cdTabela' e 'cdCampo' armazenados na tabela 'ConsultaTabelaCampo'
    '--------------------------------
    If Not AuditaBaseDados("GP", "ConsultaTabelaInstalacao", " ", " ", 0) Then
      ' Columns are NOT NULL only on platform 2, and the key on (cdTabela, cdCampo) is added
      ' separately after the create.
      If glbPlataforma = 2 Then
        glbSQL = "CREATE TABLE ConsultaTabelaInstalacao ("
        glbSQL = glbSQL & "cdTabela SMALLINT NOT NULL,"
        glbSQL = glbSQL & "cdCampo SMALLINT NOT NULL"
        glbSQL = glbSQL & ")"
      Else
        glbSQL = "CREATE TABLE ConsultaTabelaInstalacao ("
        glbSQL = glbSQL & "cdTabela INTEGER,"
        glbSQL = glbSQL & "cdCampo INTEGER"
        glbSQL = glbSQL & ")"
      End If


      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
      Else
        If glbPlataforma = 1 Then
          glbDataBaseEmpresa.TableDefs.Refresh()
        End If
      End If

      If glbPlataforma = 1 Then
        glbSQL = "CREATE INDEX PrimaryKey ON ConsultaTabelaInstalacao"
        glbSQL = glbSQL & "(cdTabela, cdCampo) WITH PRIMARY"
      ElseIf glbPlataforma = 2 Then
        glbSQL = "ALTER TABLE ConsultaTabelaInstalacao WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_ConsultaTabelaInstalacao PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL & "(cdTabela, cdCampo)"
        glbSQL = glbSQL & " ON [PRIMARY]"
      Else
        glbSQL = "ALTER TABLE ConsultaTabelaInstalacao ADD PRIMARY KEY (cdTabela, cdCampo)"
      End If
      If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
      Else
        If glbPlataforma = 1 Then
          glbDataBaseEmpresa.TableDefs.Refresh()
        End If
      End If

      ' The four seeded pairs (1,1) to (1,4) are exactly the fields whose sqCampo is nonzero in
      ' ConsultaTabelaCampo: group code, group description, cargo code and cargo description.
      glbSQL = " INSERT INTO ConsultaTabelaInstalacao (cdTabela, cdCampo)"
      glbSQL = glbSQL & " values (1, 1)"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

      glbSQL = " INSERT INTO ConsultaTabelaInstalacao (cdTabela, cdCampo)"
      glbSQL = glbSQL & " values (1, 2)"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

      glbSQL = " INSERT INTO ConsultaTabelaInstalacao (cdTabela, cdCampo)"
      glbSQL = glbSQL & " values (1, 3)"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

      glbSQL = " INSERT INTO ConsultaTabelaInstalacao (cdTabela, cdCampo)"
      glbSQL = glbSQL & " values (1, 4)"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

    End If

  End Sub

  ''' <summary>
  ''' Creates HistoricoSalarialLOG with a fixed column list keyed by (CdMatricula, sqContrato,
  ''' DtLog), so two log rows for the same contract need different DtLog values.
  ''' </summary>
  Private Sub CriaTabelaHistoricoSalarialLOG()

    '----------------------------------------------
    ' 5014XXXX - LOG-40 Diagnóstico da causa de reajuste automático
    ' HistoricoSalarialLog
    '----------------------------------------------

    If Not AuditaBaseDados("GP", "HistoricoSalarialLOG", " ", " ", 0) Then

      ' The column types are written once for all platforms; only the key statement below branches
      ' on glbPlataforma.
      glbSQL = "CREATE TABLE HistoricoSalarialLOG"
      glbSQL = glbSQL & " ("
      glbSQL = glbSQL & " CdUsuario SmallInt Not Null,"
      glbSQL = glbSQL & " DtLog DATETIME Not Null,"
      glbSQL = glbSQL & " NmCompletoUsuario VarChar(50),"
      glbSQL = glbSQL & " inOrigemLog SmallInt Not Null,"
      glbSQL = glbSQL & " CdMatricula Int Not Null,"
      glbSQL = glbSQL & " sqContrato SmallInt Not Null,"
      glbSQL = glbSQL & " DtHistorico DATETIME,"
      glbSQL = glbSQL & " cdCargo SmallInt,"
      glbSQL = glbSQL & " nrNivelCargo SmallInt,"
      glbSQL = glbSQL & " cdFuncaoCargo VarChar(6),"
      glbSQL = glbSQL & " inSimulado SmallInt,"
      glbSQL = glbSQL & " cdMotivo SmallInt,"
      glbSQL = glbSQL & " inMovtoFuncao SmallInt,"
      glbSQL = glbSQL & " dtGravacao DATETIME,"
      glbSQL = glbSQL & " TpPagamento VarChar(1),"
      glbSQL = glbSQL & " cdEstruturaSalarial SmallInt,"
      glbSQL = glbSQL & " cdGrupoFaixaSalarial SmallInt,"
      glbSQL = glbSQL & " nrSequenciaFaixa SmallInt,"
      glbSQL = glbSQL & " VlSalarioFaixa Float,"
      glbSQL = glbSQL & " vlSalario Float,"
      glbSQL = glbSQL & " nrHorasSalarioFaixa SmallInt,"
      glbSQL = glbSQL & " dtInicioValidadeSalario DATETIME,"
      glbSQL = glbSQL & " dtFinalValidadeSalario DATETIME,"
      glbSQL = glbSQL & " dtValidade DATETIME,"
      glbSQL = glbSQL & " dtFinalValidade DATETIME,"
      glbSQL = glbSQL & " cdIndicadorSalarioFixo  SmallInt,"
      glbSQL = glbSQL & " vlCotacaoIndicadorFixo  Float,"
      glbSQL = glbSQL & " cdIndicadorSalarioFaixa SmallInt,"
      glbSQL = glbSQL & " vlCotacaoIndicadorFaixa Float,"
      glbSQL = glbSQL & " InSistema VarChar(1),"
      glbSQL = glbSQL & " DtGeracao DATETIME"
      glbSQL = glbSQL & ")"
      ' A failed create is logged and flagged, but the key step still runs. A failed key step
      ' logs, flags and ends the routine before the final refresh.
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      Else
        If glbPlataforma = 1 Then
          glbDatabase.TableDefs.Refresh()
        End If
      End If

      If glbPlataforma = 1 Then
        glbSQL = "CREATE INDEX PrimaryKey ON HistoricoSalarialLOG"
        glbSQL = glbSQL & "(CdMatricula,sqContrato,DtLog)"
      ElseIf glbPlataforma = 2 Then
        glbSQL = "ALTER TABLE HistoricoSalarialLOG WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_HistoricoSalarialLOG PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL & "(CdMatricula,sqContrato,DtLog)"
        glbSQL = glbSQL & " ON [PRIMARY]"
      Else
        glbSQL = "ALTER TABLE HistoricoSalarialLOG ADD PRIMARY KEY (CdMatricula,sqContrato,DtLog)"
      End If
      If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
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
  ''' Creates ExtContribuicaoVerbas keyed by (cdTipo, cdVerba) with no seed rows, so the table
  ''' starts empty. Column types follow the same split as the ConsultaTabela tables, with NOT NULL
  ''' only on platform 2. Neither the create nor the key step logs a failure.
  ''' </summary>
  Public Sub CriaTabelaExtratoContribuicao()

    '--------------------------------
    ' 4966XXXX Nova tabela ExtContribuicaoVerbas que receberá dados
    ' de verbas usadas no relatório Extrato de Contribuição
    ' ExtContribuicaoVerbas
    '--------------------------------
    If Not AuditaBaseDados("GP", "ExtContribuicaoVerbas", " ", " ", 0) Then

      If glbPlataforma = 2 Then
        glbSQL = "CREATE TABLE ExtContribuicaoVerbas ("
        glbSQL = glbSQL & "cdTipo SMALLINT NOT NULL,"
        glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
        glbSQL = glbSQL & "inOperacao VARCHAR (1),"
        glbSQL = glbSQL & "inDecimo SMALLINT,"
        glbSQL = glbSQL & "inValor VARCHAR (1))"
      Else
        glbSQL = "CREATE TABLE ExtContribuicaoVerbas ("
        glbSQL = glbSQL & "cdTipo INTEGER,"
        glbSQL = glbSQL & "cdVerba INTEGER,"
        glbSQL = glbSQL & "inOperacao  TEXT(1),"
        glbSQL = glbSQL & "inDecimo INTEGER,"
        glbSQL = glbSQL & "inValor  TEXT(1))"
      End If


      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
      Else
        If glbPlataforma = 1 Then
          glbDataBaseEmpresa.TableDefs.Refresh()
        End If
      End If

      ' The key statement follows the same three forms used throughout the module: CREATE INDEX
      ' ... WITH PRIMARY on platform 1, a named clustered constraint on platform 2, and unnamed
      ' ADD PRIMARY KEY elsewhere.
      If glbPlataforma = 1 Then
        glbSQL = "CREATE INDEX PrimaryKey ON ExtContribuicaoVerbas"
        glbSQL = glbSQL & "(cdTipo, cdVerba) WITH PRIMARY"
      ElseIf glbPlataforma = 2 Then
        glbSQL = "ALTER TABLE ExtContribuicaoVerbas WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_ExtContribuicaoVerbas PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL & "(cdTipo, cdVerba)"
        glbSQL = glbSQL & " ON [PRIMARY]"
      Else
        glbSQL = "ALTER TABLE ExtContribuicaoVerbas ADD PRIMARY KEY (cdTipo, cdVerba)"
      End If
      If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trOpenStatic, glbPlataforma) Then
      Else
        If glbPlataforma = 1 Then
          glbDataBaseEmpresa.TableDefs.Refresh()
        End If
      End If
    End If

  End Sub

End Module
