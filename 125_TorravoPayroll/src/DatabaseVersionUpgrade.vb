' Upgrades a company payroll database schema to version 5120300. AtualizaVersao5120300 is the
' entry point and runs subCriaTabelas173232, subConverte173232 and subApaga173232 in that order,
' then records the new version. The routines share glbSQL, glbSnapShot, the log file locFile and
' the cancel flag glbRelatorioCancelado. A failed statement is logged to locFile with its error,
' sets the flag and normally ends its routine, and the entry point checks the flag before each
' next step. Schema changes are guarded by AuditaBaseDados checks, and ExcluiDependencias removes
' constraints, indexes and defaults before columns or keys change.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Module DatabaseVersionUpgrade

   ''' <summary>
   ''' Runs the three upgrade steps strictly in order: table changes, data conversion, then removal
   ''' of old tables. Each step runs only if no earlier step raised glbRelatorioCancelado. The
   ''' version is recorded only after all three succeed. The only quiet exit is the Exit Sub after
   ''' both version updates return True. Every other outcome, including a cancelled step or a False
   ''' from either version update, reaches L0 and shows a message.
   ''' </summary>
   Public Sub AtualizaVersao5120300()

      ' This runs before On Error GoTo L0 is set, so an error while reading the reference date is
      ' not routed to the L0 message.
      glbDtRef = LeDataReferencia()

      On Error GoTo L0

      ' The steps only ever set the flag to True on failure, so it has to start False here.
      ' ExcluiDependencias also writes the flag on each call, so it is not a one-way latch.
      glbRelatorioCancelado = False

      Call subCriaTabelas173232()
      If Not glbRelatorioCancelado Then

         Call subConverte173232()
         If Not glbRelatorioCancelado Then

            Call subApaga173232()
            If Not glbRelatorioCancelado Then

               ' The global version record is written first. The per-company record is written
               ' only if that succeeds, and both get the same number, 5120300, as their two
               ' arguments.
               If supAtualizaVersao(5120300, 5120300) Then
                  ' A successful version update exits here. Without this Exit Sub, execution would
                  ' fall into L0 and show an error box after a good upgrade.
                  If AtualizaVersaoEmpresa(5120300, 5120300) Then Exit Sub

               End If
            End If
         End If
      End If

' Reached by a runtime error, and also by plain fall-through when a step cancels or a version
' update returns False. In that case Err may carry no runtime error, and whatever
' supRetornaErroTraduzido makes of it is shown.
L0:
      MsgBox6(supRetornaErroTraduzido(Err, True), vbCritical, Nothing)

   End Sub

   ''' <summary>
   ''' Applies the table changes. Each block is guarded by AuditaBaseDados and runs only when the
   ''' check returns False, so blocks whose table or column already matches are skipped on a rerun.
   ''' Within a block, ExcluiDependencias clears constraints before columns or primary keys are
   ''' altered. Statements run in a fixed order because later ones read columns that earlier ones
   ''' add or fill. Any failure logs the SQL and error, sets glbRelatorioCancelado and leaves the
   ''' routine.
   ''' </summary>
   Public Sub subCriaTabelas173232()

      ' Despite its name, this receives the highest nrAnoExercicio from ICTipo and is used as the
      ' year of the rows generated into ICLotacao. It stays 0 when that query returns no value.
      Dim locMesExercicio As Short

      ' The ICTipo block runs only while ICTipo still lacks inReferencia. Adding that column is
      ' the first thing the block does, so a completed block is not repeated.
      If Not AuditaBaseDados("GP", "ICTipo", "inReferencia", "", 0) Then
         ' Dependencies tied to nrAnoExercicio are dropped because the primary key is rebuilt at
         ' the end of this block to include nrMesExercicio. The old key would stop the new one
         ' from being added.
         If Not ExcluiDependencias("ICTipo", "nrAnoExercicio") Then Exit Sub
         glbSQL = "ALTER TABLE dbo.ICTipo ADD "
         glbSQL = glbSQL & " inReferencia Varchar(1),"
         glbSQL = glbSQL & " cdIndicador SmallInt,"
         ' Not Null with Default 1 lets the column be added to a table that already has rows.
         ' Every existing row gets month 1, which keeps the later key unique as long as
         ' (cdTipoIntegracao, nrAnoExercicio) was unique before.
         glbSQL = glbSQL & " nrMesExercicio SmallInt Not Null Default 1,"
         glbSQL = glbSQL & " inSituacao VarChar(1),"
         glbSQL = glbSQL & " dsMascaraOrganograma VarChar(100),"
         glbSQL = glbSQL & " inOpcaoFiltragemFolha VarChar(1),"
         glbSQL = glbSQL & " dtEncerramento DateTime,"
         glbSQL = glbSQL & " inOpcaoFiltragemProvisao VarChar(1),"
         glbSQL = glbSQL & " dsMascaraCatEconomica VarChar(100)"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
         ' This sets every ICTipo row to integration level 3, month 1, a blank inReferencia and
         ' fixed default masks for the organogram and the economic category. The masks use # as
         ' the digit placeholder.
         glbSQL = "UPDATE ICTipo SET nrNivelIntegracao = 3, nrMesExercicio = 1, inReferencia = ' ', dsMascaraOrganograma = '######.###.####.##.###.####.############.############'"
         glbSQL = glbSQL & ", dsMascaraCatEconomica = '#.#.##.##.##.##.##'"
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
         ' Probes ICEvento for any row with a positive cdVinculoEmpregaticio. Only the presence of
         ' a row matters, not its contents.
         glbSQL = "SELECT 1 FROM ICEvento WHERE ICEvento.cdVinculoEmpregaticio > 0"
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
         ' If the probe found at least one row, every ICTipo row is marked with inReferencia 'V'.
         ' Otherwise the blank set just above stays in place.
         If Not glbSnapShot.EOF Then
            glbSQL = "UPDATE ICTipo SET inReferencia = 'V'"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
               FilePrintLine6(locFile, glbSQL)
               FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
               glbRelatorioCancelado = True
               Exit Sub
            End If
         End If
         ' The new key makes the month part of ICTipo's identity, so each integration type can
         ' have one row per year and month.
         glbSQL = "ALTER TABLE dbo.ICTipo ADD "
         glbSQL = glbSQL & " Constraint PK_ICTipo "
         glbSQL = glbSQL & " Primary Key (cdTipoIntegracao, nrAnoExercicio, nrMesExercicio)"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
      End If

      ' The same pattern is used here and in the blocks below: drop the dependencies on
      ' nrAnoExercicio, add nrMesExercicio defaulted to 1, and add a primary key that ends with
      ' the month in a single ALTER.
      If Not AuditaBaseDados("GP", "ICESTRUTURALANCAMENTO", "nrMesExercicio", "", 0) Then
         If Not ExcluiDependencias("ICESTRUTURALANCAMENTO", "nrAnoExercicio") Then Exit Sub
         glbSQL = "ALTER TABLE dbo.ICESTRUTURALANCAMENTO ADD "
         glbSQL = glbSQL & " nrMesExercicio SmallInt Not Null Default 1,"
         glbSQL = glbSQL & " Constraint PK_ICESTRUTURALANCAMENTO "
         glbSQL = glbSQL & " Primary Key (cdTipoIntegracao, cdNivelEstruturaLancamento, nrAnoExercicio, nrMesExercicio)"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
      End If

      ' Here AuditaBaseDados is also given a type code and a length. The column is widened to
      ' Varchar(100) only when the check with those values returns False.
      If Not AuditaBaseDados("GP", "ICESTRUTURALANCAMENTOCODIGO", "cdCodigoNivel", "A", 100) Then
         If Not ExcluiDependencias("ICESTRUTURALANCAMENTOCODIGO", "cdCodigoNivel") Then Exit Sub
         glbSQL = "ALTER TABLE dbo.ICESTRUTURALANCAMENTOCODIGO ALTER COLUMN cdCodigoNivel Varchar(100) not null"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
      End If
   
      ' This must come after the cdCodigoNivel widening above, because the new primary key
      ' includes cdCodigoNivel and is not null.
      If Not AuditaBaseDados("GP", "ICESTRUTURALANCAMENTOCODIGO", "nrMesExercicio", "", 0) Then
         If Not ExcluiDependencias("ICESTRUTURALANCAMENTOCODIGO", "nrAnoExercicio") Then Exit Sub
         glbSQL = "ALTER TABLE dbo.ICESTRUTURALANCAMENTOCODIGO ADD "
         glbSQL = glbSQL & " nrMesExercicio SmallInt Not Null Default 1,"
         glbSQL = glbSQL & " Constraint PK_ICESTRUTURALANCAMENTOCODIGO "
         glbSQL = glbSQL & " Primary Key (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, nrAnoExercicio, nrMesExercicio)"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
      End If
     
      ' Only the description column is widened here and it stays nullable. It is not part of the
      ' key.
      If Not AuditaBaseDados("GP", "ICESTRUTURALANCAMENTOCODIGO", "dsCodigoNivel", "A", 100) Then
         If Not ExcluiDependencias("ICESTRUTURALANCAMENTOCODIGO", "dsCodigoNivel") Then Exit Sub
         glbSQL = "ALTER TABLE dbo.ICESTRUTURALANCAMENTOCODIGO ALTER COLUMN dsCodigoNivel Varchar(100)"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
      End If

      ' The category code is widened to 100 characters and kept not null, because it is part of
      ' the ICCategoriaEconomica primary key built two blocks below.
      If Not AuditaBaseDados("GP", "ICCategoriaEconomica", "cdCategoriaEconomica", "A", 100) Then
         If Not ExcluiDependencias("ICCategoriaEconomica", "cdCategoriaEconomica") Then Exit Sub
         glbSQL = "ALTER TABLE dbo.ICCategoriaEconomica ALTER COLUMN cdCategoriaEconomica Varchar(100) not null"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
      End If

      ' The description column is widened without Not Null, so existing null descriptions stay
      ' valid.
      If Not AuditaBaseDados("GP", "ICCategoriaEconomica", "dsCategoriaEconomica", "A", 100) Then
         If Not ExcluiDependencias("ICCategoriaEconomica", "dsCategoriaEconomica") Then Exit Sub
         glbSQL = "ALTER TABLE dbo.ICCategoriaEconomica ALTER COLUMN dsCategoriaEconomica Varchar(100) "
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
      End If

      ' This key combines the widened cdCategoriaEconomica with the year and the new month column.
      ' It relies on the widening above having already run.
      If Not AuditaBaseDados("GP", "ICCategoriaEconomica", "nrMesExercicio", "", 0) Then
         If Not ExcluiDependencias("ICCategoriaEconomica", "nrAnoExercicio") Then Exit Sub
         glbSQL = "ALTER TABLE dbo.ICCategoriaEconomica ADD "
         glbSQL = glbSQL & " nrMesExercicio SmallInt Not Null Default 1,"
         glbSQL = glbSQL & " Constraint PK_ICCategoriaEconomica "
         glbSQL = glbSQL & " Primary Key (cdTipoIntegracao, nrAnoExercicio, cdCategoriaEconomica, nrMesExercicio)"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
      End If

      ' The registry structure gets the same month column and month-inclusive primary key as the
      ' other structure tables.
      If Not AuditaBaseDados("GP", "ICEstruturaLancamentoRegistro", "nrMesExercicio", "", 0) Then
         If Not ExcluiDependencias("ICEstruturaLancamentoRegistro", "nrAnoExercicio") Then Exit Sub
         glbSQL = "ALTER TABLE dbo.ICEstruturaLancamentoRegistro ADD "
         glbSQL = glbSQL & " nrMesExercicio SmallInt Not Null Default 1,"
         glbSQL = glbSQL & " Constraint PK_ICEstruturaLancamentoRegistro "
         glbSQL = glbSQL & " Primary Key (cdTipoIntegracao, cdNivelEstruturaLancamento, cdTpRegistro, nrAnoExercicio, nrMesExercicio)"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
      End If

      ' The guard tests for dsCategoriaEconomica, but the first statement widens
      ' cdCategoriaEconomica. Both changes therefore run together, or neither does. No
      ' ExcluiDependencias call comes before this ALTER COLUMN.
      If Not AuditaBaseDados("GP", "ICCfgCategoriaEconomica", "dsCategoriaEconomica", "", 0) Then
         glbSQL = "ALTER TABLE ICCfgCategoriaEconomica ALTER COLUMN cdCategoriaEconomica VARCHAR(100) "
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
         glbSQL = "ALTER TABLE ICCfgCategoriaEconomica ADD dsCategoriaEconomica VARCHAR(100) "
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
      End If

      ' Creates the table that receives the accounting organogram's lotações in subConverte173232.
      ' Its key is year, month, organogram and lotação code.
      If Not AuditaBaseDados("GP", "ICLotacaoOrganograma", "", "", 0) Then
         glbSQL = "CREATE TABLE ICLotacaoOrganograma ("
         glbSQL = glbSQL & " nrAnoExercicio  SmallInt, "
         glbSQL = glbSQL & " nrMesExercicio SmallInt, "
         glbSQL = glbSQL & " cdOrganograma SmallInt, "
         glbSQL = glbSQL & " cdLotacao VarChar(100), "
         glbSQL = glbSQL & " nmLotacao VarChar(100), "
         glbSQL = glbSQL & " nrNivel SmallInt, "
         glbSQL = glbSQL & " cdLocalContabil SmallInt, "
         glbSQL = glbSQL & " cdFonteRecurso Float, "
         glbSQL = glbSQL & " cdAplicacao Float, "
         glbSQL = glbSQL & " cdDespesa Float, "
         glbSQL = glbSQL & " cdUnidadeGestora Float, "
         glbSQL = glbSQL & " CONSTRAINT PK_ICLotacaoOrganograma PRIMARY KEY (nrAnoExercicio, nrMesExercicio, cdOrganograma, cdLotacao))"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
      End If

      ' Creates the table linking a local to an accounting local per year, month and cdReferencia.
      ' subConverte173232 fills it from ICLotacaoOrganograma.
      If Not AuditaBaseDados("GP", "ICLocalContabil", "", "", 0) Then
         glbSQL = "CREATE TABLE ICLocalContabil ("
         glbSQL = glbSQL & " nrAnoExercicio  SmallInt,"
         glbSQL = glbSQL & " nrMesExercicio SmallInt,"
         glbSQL = glbSQL & " cdLocal SmallInt,"
         glbSQL = glbSQL & " cdLocalContabil SmallInt,"
         glbSQL = glbSQL & " cdReferencia SmallInt,"
         glbSQL = glbSQL & " CONSTRAINT PK_ICLocalContabil PRIMARY KEY (nrAnoExercicio, nrMesExercicio, cdLocal, cdLocalContabil, cdReferencia))"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
      End If

      ' Reshapes ICEvento so each event is keyed by year, month and cdReferencia. The new columns
      ' are added as nullable, filled, then made Not Null, and only then is the key added. Adding
      ' them as Not Null without defaults would fail on a table that already has rows.
      If Not AuditaBaseDados("GP", "ICEvento", "nrMesExercicio", "", 0) Then
         ' The dependencies on both old columns are dropped first. A primary key that references
         ' them would block the key rebuild below.
         If Not ExcluiDependencias("ICEvento", "cdVinculoEmpregaticio") Then Exit Sub
         If Not ExcluiDependencias("ICEvento", "cdDespesa") Then Exit Sub
         'Excluindo a Constraint de cdVinculoEmpregaticio e de cdDespesa referentes ao PK_ICEvento
         glbSQL = "ALTER TABLE dbo.ICEvento ADD "
         glbSQL = glbSQL & " nrAnoExercicio SmallInt,"
         glbSQL = glbSQL & " nrMesExercicio SmallInt,"
         glbSQL = glbSQL & " cdReferencia SmallInt"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
      
         ' cdReferencia takes the old cdVinculoEmpregaticio, and the month is 1. The year is the
         ' maximum year in ICTIPO, so ICTIPO needs at least one year value, or the Not Null ALTER
         ' below finds nulls.
         glbSQL = "UPDATE ICEvento SET cdReferencia = cdVinculoEmpregaticio, nrMesExercicio = 1, nrAnoExercicio = (SELECT MAX(nrAnoExercicio) from ICTIPO)"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If

         ' Made Not Null only after the UPDATE above filled every row, because primary key columns
         ' cannot be nullable.
         glbSQL = "ALTER TABLE dbo.ICEvento ALTER COLUMN nrAnoExercicio SmallInt Not Null"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
         glbSQL = "ALTER TABLE dbo.ICEvento ALTER COLUMN nrMesExercicio SmallInt Not Null"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If

         glbSQL = "ALTER TABLE dbo.ICEvento ALTER COLUMN cdReferencia SmallInt  Not Null"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
         glbSQL = "ALTER TABLE dbo.ICEvento ALTER COLUMN cdCategoriaEconomica Varchar(100)"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
      
         ' For each event, one row per year, month and cdReferencia, which replaces identity by
         ' cdVinculoEmpregaticio.
         glbSQL = "ALTER TABLE dbo.ICEvento ADD "
         glbSQL = glbSQL & " Constraint PK_ICEvento Primary Key (cdEvento, nrAnoExercicio, nrMesExercicio, cdReferencia)"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If

         ' Dependencies on cdVinculoEmpregaticio are cleared again, and those on cdUnidadeGestora
         ' are cleared, after the new key is in place. The cdTipoDespesa alteration follows.
         If Not ExcluiDependencias("ICEvento", "cdVinculoEmpregaticio") Then Exit Sub
         If Not ExcluiDependencias("ICEvento", "cdUnidadeGestora") Then Exit Sub
         glbSQL = "ALTER TABLE ICEvento ALTER COLUMN cdTipoDespesa VARCHAR(2)"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
      End If

      ' Adds a nullable credor code to Beneficiario. Existing rows get NULL.
      If Not AuditaBaseDados("GP", "Beneficiario", "cdCredor", "", 0) Then
         glbSQL = "ALTER TABLE Beneficiario ADD cdCredor FLOAT"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
      End If

      ' The key on (cdVerbaOrigem, tpCalculo) allows one destination verba for each origin verba
      ' and calculation type.
      If Not AuditaBaseDados("GP", "VerbaVencimentoLiquido", "", "", 0) Then
         glbSQL = "CREATE TABLE VerbaVencimentoLiquido ("
         glbSQL = glbSQL & " cdVerbaOrigem  SmallInt,"
         glbSQL = glbSQL & " tpCalculo SmallInt,"
         glbSQL = glbSQL & " cdverbaDestino SmallInt,"
         glbSQL = glbSQL & " CONSTRAINT PK_VerbaVencimentoLiquido PRIMARY KEY (cdVerbaOrigem,tpCalculo))"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
      End If

      ' Converts ICLotacao from one packed cdLotacao code to separate key columns. New columns are
      ' added with defaults, filled by decoding cdLotacao, and then cdLotacao is dropped once the
      ' new key exists. The steps must stay in this order, because every decode reads cdLotacao
      ' before it is dropped.
      If Not AuditaBaseDados("GP", "ICLotacao", "nrMesExercicio", "", 0) Then
         If Not ExcluiDependencias("ICLotacao", "nrAnoExercicio") Then Exit Sub
         glbSQL = "ALTER TABLE dbo.ICLotacao ADD "
         glbSQL = glbSQL & " nrMesExercicio SmallInt Not Null Default 1,"
         ' These defaults of 0 make the new columns not null at once, so they can join the primary
         ' key. Rows that no decode updates keep 0.
         glbSQL = glbSQL & " cdReferencia SmallInt Not Null Default 0,"
         glbSQL = glbSQL & " cdverba SmallInt Not Null Default 0,"
         glbSQL = glbSQL & " cdLocalContabil SmallInt Not Null Default 0,"
         glbSQL = glbSQL & " dtValidade DateTime,"
         glbSQL = glbSQL & " cdCodigoInformado VarChar(50)"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
         'Atualizando os novos campos de acordo com os dados contidos no cdLotacao
         glbSQL = "UPDATE ICLotacao SET nrMesExercicio = 1, cdVerba = substring(cdLotacao,1,4), cdLocalContabil = RIGHT(cdlotacao,4), "
         ' The UPDATE decodes the 16-character cdLotacao. Characters 1–4 become cdVerba, 5–16 are
         ' matched against ICEVENTO.cdCategoriaEconomica to take cdReferencia (0 if none), and the
         ' last four become cdLocalContabil. For example, '0010000000000203' gives cdVerba 10,
         ' category '000000000203' and cdLocalContabil 203.
         glbSQL = glbSQL & " cdReferencia = ISNULL((SELECT TOP 1 cdReferencia FROM ICEVENTO WHERE cdCategoriaEconomica = substring(cdLotacao,5,12)),0)"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
         'Como o tamanho do cdLotacao permanecera o mesmo (16 posicoes)
         glbSQL = "ALTER TABLE dbo.ICLotacao ADD "
         ' cdWork is a temporary column. It stages the cdVinculoEmpregaticio of the matching event
         ' and is dropped again three statements later.
         glbSQL = glbSQL & " cdWork SmallInt "
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
         ' For each lotação, this takes the first event whose code equals characters 1–4 and whose
         ' category equals characters 5–16, and stores that event's cdVinculoEmpregaticio.
         glbSQL = "UPDATE ICLotacao SET cdWork =(SELECT TOP 1 cdVinculoEmpregaticio FROM ICEvento"
         glbSQL = glbSQL & " Where IcEvento.cdEvento = substring(ICLotacao.cdLotacao, 1, 4)"
         glbSQL = glbSQL & " And IcEvento.cdCategoriaEconomica = substring(ICLotacao.cdLotacao,5,12))"
         ' Rows whose category segment is all zeros are skipped, so they keep the cdReferencia
         ' from the earlier decode.
         glbSQL = glbSQL & " WHERE substring(cdLotacao,5,12) <> '000000000000'"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
         ' cdWork overrides cdReferencia only where a matching event was found. Where no match was
         ' found, cdWork stays NULL and the earlier value is kept.
         glbSQL = "Update ICLotacao set cdReferencia = cdWork where not(cdWork is null)"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
         ' The staging column is dropped once its value has moved to cdReferencia.
         glbSQL = "Alter table ICLotacao DROP COLUMN cdWork "
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If

         'Mudando a estrutura do cdLotacao e do cdTpRegistro
         If Not ExcluiDependencias("ICLotacao", "cdTpRegistro") Then Exit Sub
         ' cdTpRegistro becomes a not-null SmallInt because it is the last column of the new
         ' primary key.
         glbSQL = "ALTER TABLE ICLotacao ALTER COLUMN  cdTpRegistro SmallInt Not Null"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If

         ' The new key replaces identity by cdLotacao with its decoded parts plus type, year,
         ' month and level. It must be added before cdLotacao is dropped below.
         glbSQL = "ALTER TABLE dbo.ICLotacao ADD Constraint PK_ICLotacao"
         glbSQL = glbSQL & " Primary Key (cdTipoIntegracao, nrAnoExercicio, nrMesExercicio, cdReferencia, cdverba, cdLocalContabil, cdNivelEstruturaLancamento, cdTpRegistro)"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
   
         ' Dependencies on cdLotacao are cleared first, so the DROP COLUMN is not blocked by an
         ' index or constraint on it.
         If Not ExcluiDependencias("ICLotacao", "cdLotacao") Then Exit Sub
         glbSQL = "ALTER TABLE dbo.ICLotacao DROP COLUMN cdLotacao"
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
         'Verificando a possibilidade de enderecamento contabil
      
         If AuditaBaseDados("GP", "ICEvento", "cdDespesa", "", 0) Then
                  
            'Se chegou ate aqui, significa que existe possibilidade de enderecamento contabil no cadastro de eventos
            'Entao, obtendo o maior ano de exercicio da tabela ICTIPO
            glbSQL = "Select max(nrAnoExercicio) as UltimoAno from ICTipo"
            ' Reads the maximum year of ICTipo. The rows generated below are stamped with that
            ' year.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            End If
            ' If ICTipo is empty or the maximum is NULL, locMesExercicio keeps its default of 0,
            ' and the inserted rows get year 0.
            If Not glbSnapShot.EOF Then
               If Not IsNull(glbSnapShot("UltimoAno").Value) Then
                  locMesExercicio = CShort(glbSnapShot("UltimoAno").Value)
               End If
            End If
            ' glbSnapShot is closed before the next supCreateRecordset call reuses it.
            glbSnapShot.Close()
            ' CadastroTipoRegistro = 1 e CadastroTipoRegistro = 2
            glbSQL = "Insert into ICLotacao"
            ' INSERT ... SELECT without a column list matches by position. The select list must
            ' follow ICLotacao's physical column order: integration type, level, accounting code,
            ' register type, year, month, reference, verba, local, validity, informed code.
            glbSQL = glbSQL & " select "
            glbSQL = glbSQL & " 1 as cdTipoIntegracao,"
            glbSQL = glbSQL & " 5 as cdNivelEstruturaLancamento,"
            glbSQL = glbSQL & " 0 as cdCodigoContabil,"
            glbSQL = glbSQL & " 1 as cdTpRegistro,"
            ' The year is pasted into the SQL text. With the maximum year Y, the row gets
            ' nrAnoExercicio Y and dtValidade '12/31/Y'.
            glbSQL = glbSQL & locMesExercicio & " as nrAnoExercicio,"
            glbSQL = glbSQL & " 1 as nrMesExercicio,"
            glbSQL = glbSQL & " cdVinculoEmpregaticio as cdReferencia,"
            glbSQL = glbSQL & " cdEvento as cdverba,"
            glbSQL = glbSQL & " 0 as cdLocalContabil,"
            ' The validity date is built as a month/day/year string literal for the last day of
            ' that year, so the server has to read the literal in that order.
            glbSQL = glbSQL & "'" & "12/31/" & locMesExercicio & "' as dtValidade,"
            glbSQL = glbSQL & " cdDespesa as cdCodigoInformado from ICEvento"
            glbSQL = glbSQL & " where cdDespesa > 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
               FilePrintLine6(locFile, glbSQL)
               FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
               glbRelatorioCancelado = True
               Exit Sub
            End If
            ' This is the same insert as the one above, with cdTpRegistro 2 instead of 1. Each
            ' event with cdDespesa > 0 gets one row of each register type.
            glbSQL = "Insert into ICLotacao"
            glbSQL = glbSQL & " select "
            glbSQL = glbSQL & " 1 as cdTipoIntegracao,"
            glbSQL = glbSQL & " 5 as cdNivelEstruturaLancamento,"
            glbSQL = glbSQL & " 0 as cdCodigoContabil,"
            glbSQL = glbSQL & " 2 as cdTpRegistro,"
            glbSQL = glbSQL & locMesExercicio & " as nrAnoExercicio,"
            glbSQL = glbSQL & " 1 as nrMesExercicio,"
            glbSQL = glbSQL & " cdVinculoEmpregaticio as cdReferencia,"
            glbSQL = glbSQL & " cdEvento as cdverba,"
            glbSQL = glbSQL & " 0 as cdLocalContabil,"
            glbSQL = glbSQL & "'" & "12/31/" & locMesExercicio & "' as dtValidade,"
            glbSQL = glbSQL & " cdDespesa as cdCodigoInformado from ICEvento"
            glbSQL = glbSQL & " where cdDespesa > 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
               FilePrintLine6(locFile, glbSQL)
               FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
               glbRelatorioCancelado = True
               Exit Sub
            End If

            ' Tratando o local contabil caso exista a versao que trabalha por local contabil
        
            glbSQL = "INSERT INTO ICLOTACAO (cdTipoIntegracao,cdNivelEstruturaLancamento,cdCodigoContabil,cdTpRegistro,"
            ' Expands generic rows into one row per event. A row with cdverba 0 and a nonzero
            ' accounting code for the latest year and month 1 is copied for every ICEvento row of
            ' that year and month with cdReferencia 0. The copy takes that event's code as
            ' cdverba.
            glbSQL = glbSQL & "              nrAnoExercicio,nrMesExercicio,cdReferencia,cdverba,cdLocalContabil,dtValidade,"
            glbSQL = glbSQL & "              cdCodigoInformado)"
            glbSQL = glbSQL & " SELECT L.cdTipoIntegracao,L.cdNivelEstruturaLancamento,L.cdCodigoContabil,L.cdTpRegistro,"
            glbSQL = glbSQL & "                        L.nrAnoExercicio,L.nrMesExercicio,L.cdReferencia,E.cdEvento,L.cdLocalContabil,"
            glbSQL = glbSQL & "                        L.dtValidade , L.cdCodigoInformado"
            glbSQL = glbSQL & "   FROM ICLOTACAO L, ICEVENTO E"
            ' cdverba 0 marks a lotação that applies to all verbas. These are the rows that get
            ' expanded here and deleted next.
            glbSQL = glbSQL & "  WHERE L.cdverba = 0"
            glbSQL = glbSQL & "    AND L.nrAnoExercicio = (SELECT MAX(nrAnoExercicio) from ICTIPO)"
            glbSQL = glbSQL & "    AND L.nrMesExercicio = 1"
            glbSQL = glbSQL & "    AND L.cdCodigoContabil <> 0"
            glbSQL = glbSQL & "    AND E.cdReferencia = 0"
            glbSQL = glbSQL & "    AND E.nrAnoExercicio = L.nrAnoExercicio"
            glbSQL = glbSQL & "    AND E.nrMesExercicio = L.nrMesExercicio"
            ' NOT EXISTS skips any copy whose full primary key already exists. Without it, a
            ' specific row already present would make the insert violate PK_ICLotacao.
            glbSQL = glbSQL & "    AND NOT EXISTS(SELECT 1 FROM ICLOTACAO X WHERE X.cdTipoIntegracao = L.cdTipoIntegracao"
            glbSQL = glbSQL & "                                               AND X.nrAnoExercicio = L.nrAnoExercicio"
            glbSQL = glbSQL & "                                               AND X.nrMesExercicio = L.nrMesExercicio"
            glbSQL = glbSQL & "                                               AND X.cdReferencia = L.cdReferencia"
            glbSQL = glbSQL & "                                               AND X.cdverba = E.cdEvento"
            glbSQL = glbSQL & "                                               AND X.cdLocalContabil = L.cdLocalContabil"
            glbSQL = glbSQL & "                                               AND X.cdNivelEstruturaLancamento = L.cdNivelEstruturaLancamento"
            glbSQL = glbSQL & "                                               AND X.cdTpRegistro = L.cdTpRegistro)"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
               FilePrintLine6(locFile, glbSQL)
               FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
               glbRelatorioCancelado = True
               Exit Sub
            End If

            ' Once each generic row has been expanded into per-event rows, the cdVerba = 0
            ' originals are removed. Doing this before the expansion would lose them.
            glbSQL = "DELETE FROM ICLOTACAO WHERE cdVerba = 0"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
               FilePrintLine6(locFile, glbSQL)
               FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
               glbRelatorioCancelado = True
               Exit Sub
            End If
              
            'Excluindo as constraints que referenciavam o cdVinculoEmpregaticio e o cdDespesa
            If Not ExcluiDependencias("ICEvento", "cdDespesa") Then Exit Sub
            ' With their data now in ICLotacao, the old event columns are dropped. Each DROP
            ' COLUMN is guarded by an existence check and preceded by clearing its dependencies.
            If Not ExcluiDependencias("ICEvento", "cdVinculoEmpregaticio") Then Exit Sub
            If AuditaBaseDados("GP", "ICEvento", "cdVinculoEmpregaticio", "", 0) Then
               glbSQL = "ALTER TABLE ICEvento DROP COLUMN cdVinculoEmpregaticio"
               If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                  FilePrintLine6(locFile, glbSQL)
                  FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                  glbRelatorioCancelado = True
                  Exit Sub
               End If
            End If
            If AuditaBaseDados("GP", "ICEvento", "cdDespesa", "", 0) Then
               glbSQL = "ALTER TABLE ICEvento DROP COLUMN cdDespesa"
               If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                  FilePrintLine6(locFile, glbSQL)
                  FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                  glbRelatorioCancelado = True
                  Exit Sub
               End If
            End If
            If AuditaBaseDados("GP", "ICEvento", "cdUnidadeGestora", "", 0) Then
               glbSQL = "ALTER TABLE ICEvento DROP COLUMN cdUnidadeGestora"
               If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                  FilePrintLine6(locFile, glbSQL)
                  FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                  glbRelatorioCancelado = True
                  Exit Sub
               End If
            End If
         End If
      End If


      ' ICMovimento is always rebuilt. An existing table is dropped here with all its rows, and
      ' the next block recreates it with the new layout.
      If AuditaBaseDados("GP", "ICMovimento", "", "", 0) Then
         glbSQL = "DROP TABLE dbo.ICMovimento "
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
      End If
   
      ' After the drop succeeds, this check returns False, so the table is created. A failed drop
      ' exits above before reaching here.
      If Not AuditaBaseDados("GP", "ICMovimento", "", "", 0) Then
         glbSQL = " CREATE TABLE dbo.ICMovimento ("
         glbSQL = glbSQL & "   cdTipoIntegracao SmallInt Not Null,"
         glbSQL = glbSQL & "   cdVerba SmallInt Not Null,"
         glbSQL = glbSQL & "   cdCategoriaEconomica varchar(100) Not Null,"
         glbSQL = glbSQL & "   cdTipoDespesa VarChar(2)   Not Null,"
         glbSQL = glbSQL & "   dtLancamento DateTime Not Null,"
         glbSQL = glbSQL & "   idLancamento VarChar(1)   Not Null,"
         glbSQL = glbSQL & "   tpNatureza VarChar(1)   Not Null,"
         glbSQL = glbSQL & "   inRetificacao VarChar(1)   Not Null,"
         glbSQL = glbSQL & "   vlLotacao Float Null,"
         glbSQL = glbSQL & "   cdTipoDespesaRetencao SmallInt Null,"
         glbSQL = glbSQL & "   cdMatricula Int Not Null,"
         glbSQL = glbSQL & "   sqContrato SmallInt Not Null,"
         glbSQL = glbSQL & "   nrAnoExercicio SmallInt Not Null,"
         glbSQL = glbSQL & "   nrMesExercicio SmallInt Not Null,"
         glbSQL = glbSQL & "   tpCalculo SmallInt Not Null,"
         glbSQL = glbSQL & "   sqHabilitacao SmallInt Not Null,"
         glbSQL = glbSQL & "   cdContaContabil Int Null, "
         glbSQL = glbSQL & "   cdDespesa Int Null,"
         glbSQL = glbSQL & "   cdFornecedor Int Null,"
         glbSQL = glbSQL & "   cdUnidadeFinanceira Int Null,"
         glbSQL = glbSQL & "   cdObjetoDespesa Int Null,"
         glbSQL = glbSQL & "   cdContaExercicioAPagar Int Null,"
         glbSQL = glbSQL & "   cdBancoCaixa Int Null,"
         glbSQL = glbSQL & "   cdFonteRecurso Int Null,"
         glbSQL = glbSQL & "   cdContraFonteRecurso Int Null,"
         glbSQL = glbSQL & "   cdCentroCusto Int Null,"
         glbSQL = glbSQL & "   cdFornecedorRetencao Int Null,"
         glbSQL = glbSQL & "   cdUnidadeGestora Int Null,"
         glbSQL = glbSQL & "   cdConvenio VarChar(30) Null,"
         glbSQL = glbSQL & "   idEducacao Int Null,"
         glbSQL = glbSQL & "   nrContrato VarChar(16) Null,"
         glbSQL = glbSQL & "   cdAplicacao Int Null,"
         glbSQL = glbSQL & "   cdTCE Int Null,"
         glbSQL = glbSQL & "   cdLocalContabilVerba SmallInt Null,"
         glbSQL = glbSQL & "   cdLocalContabil SmallInt Null,"
         glbSQL = glbSQL & "   cdReferencia SmallInt Null,"
         glbSQL = glbSQL & "   cdVerbaRetencao SmallInt Not Null,"
         glbSQL = glbSQL & "   cdCategoriaRetencao varchar(100) Not Null,"
         ' The key covers period, contract, verba, retention verba, expense type, entry date and
         ' kind, calculation and retention category. Only rows that differ in at least one of
         ' these can coexist.
         glbSQL = glbSQL & "   CONSTRAINT PK_ICMovimento Primary Key ("
         glbSQL = glbSQL & "      nrAnoExercicio,"
         glbSQL = glbSQL & "      nrMesExercicio,"
         glbSQL = glbSQL & "      cdMatricula,"
         glbSQL = glbSQL & "      sqContrato,"
         glbSQL = glbSQL & "      cdTipoIntegracao,"
         glbSQL = glbSQL & "      cdVerba,"
         glbSQL = glbSQL & "      cdVerbaRetencao,"
         glbSQL = glbSQL & "      cdTipoDespesa,"
         glbSQL = glbSQL & "      dtLancamento,"
         glbSQL = glbSQL & "      idLancamento,"
         glbSQL = glbSQL & "      tpNatureza,"
         glbSQL = glbSQL & "      inRetificacao,"
         glbSQL = glbSQL & "      tpCalculo,"
         glbSQL = glbSQL & "      sqHabilitacao,"
         glbSQL = glbSQL & "      cdCategoriaRetencao"
         glbSQL = glbSQL & "      )"
         glbSQL = glbSQL & "   )"
         ' On this last statement, failure sets the flag without Exit Sub, because the routine
         ' ends right after.
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
         End If
      End If
   End Sub

   ''' <summary>
   ''' Runs parSQL as a dynaset and copies the result into parContainer. Field definitions are
   ''' loaded only while the container has none, so repeated calls add rows to one fixed layout. The
   ''' caller supplies both database handles, and the platform comes from glbPlataforma.
   ''' </summary>
   Private Sub CarregaSQL(ByVal parSQL As String, _
                          ByVal parDatabase As DAODatabase, _
                          ByVal parDatabaseODBC As DAODatabase, _
                          ByVal parContainer As clsContainer)

      Dim locSnapShot As DAORecordset

      On Error GoTo L0

      ' A False return exits quietly, with no message and no load.
      If Not supCreateRecordset(parSQL, 0, parDatabase, parDatabaseODBC, dbOpenDynaset, glbPlataforma, locSnapShot) Then
         Exit Sub
      End If
      GoTo L1

' On a runtime error, the translated message is shown, then execution continues into L1.
L0:
      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

L1:
      ' FieldCount 0 means the container has never been given a layout, so the columns are copied
      ' from this recordset.
      If parContainer.FieldCount = 0 Then
         parContainer.LoadFieldsFromRecordset(locSnapShot)
      End If

      ' The rows are loaded with False as the second argument to LoadFromRecordset.
      parContainer.LoadFromRecordset(locSnapShot, False)

      ' The recordset is local to this call, so it is closed here after loading.
      locSnapShot.Close()

   End Sub

   ''' <summary>
   ''' Drops the three tables the new layout no longer uses, each only if AuditaBaseDados reports it
   ''' present. This runs after subConverte173232, so conversion reads finish before any table is
   ''' dropped.
   ''' </summary>
   Private Sub subApaga173232()
      If AuditaBaseDados("GP", "ICESTRUTURALOTACAO", "", "", 0) Then
         glbSQL = "DROP TABLE dbo.ICESTRUTURALOTACAO "
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
      End If

      If AuditaBaseDados("GP", "ICESTRUTURALOTACAONIVEIS", "", "", 0) Then
         glbSQL = "DROP TABLE dbo.ICESTRUTURALOTACAONIVEIS "
         If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
      End If

      ' This drop is passed 640 as its option value, unlike the 512 used for the other two drops.
      If AuditaBaseDados("GP", "ICMovimentoArquivo", "", "", 0) Then
         glbSQL = "DROP TABLE dbo.ICMovimentoArquivo "
         ' As the last statement, a failure here only sets the flag, because the routine ends
         ' anyway.
         If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
         End If
      End If

   End Sub


   ''' <summary>
   ''' Converts data after the schema change. It relabels two structure levels and merges expense
   ''' types 4 and 5 into 45. If ICEvento has rows, it also moves the accounting organogram into
   ''' ICLotacaoOrganograma and ICLocalContabil, deletes the old organogram data, and renumbers
   ''' cdLocalContabil consistently across three tables.
   ''' </summary>
   Private Sub subConverte173232()

      Dim locSQL As String
      ' locAno is used as a flag: 0 when ICEvento is empty and -1 when it has rows. As a Short,
      ' Not -1 is 0 (False) and Not 0 is -1 (True), so the If and If Not tests below work on it.
      Dim locAno As Short

      ' Sets all three descriptive columns of level 17 of integration type 1 to the same label.
      ' The next statement does the same for level 18.
      locSQL = "UPDATE ICESTRUTURALANCAMENTO SET dsNivelEstruturaLancamento = 'Código Convênio',"
      locSQL = locSQL & " dsLegendalTela = 'Código Convênio',"
      locSQL = locSQL & " dsLegendaRelatorio = 'Código Convênio'"
      locSQL = locSQL & "   Where cdNivelEstruturaLancamento = 17"
      locSQL = locSQL & "   And cdTipoIntegracao = 1"
      If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
         FilePrintLine6(locFile, locSQL)
         FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
         glbRelatorioCancelado = True
         Exit Sub
      End If

      locSQL = "UPDATE ICESTRUTURALANCAMENTO SET dsNivelEstruturaLancamento = 'Id Educação',"
      locSQL = locSQL & " dsLegendalTela = 'Id Educação',"
      locSQL = locSQL & " dsLegendaRelatorio = 'Id Educação'"
      locSQL = locSQL & "   Where cdNivelEstruturaLancamento = 18"
      locSQL = locSQL & "   And cdTipoIntegracao = 1"
      If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
         FilePrintLine6(locFile, locSQL)
         FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
         glbRelatorioCancelado = True
         Exit Sub
      End If

      ' Where an event has rows with both expense type 4 and type 5, the type 4 row becomes 45.
      ' For example, event 100 with types 4 and 5 ends up with types 45 and 5.
      locSQL = "UPDATE ICEVENTO SET cdTipoDespesa = 45"
      locSQL = locSQL & " WHERE cdTipoDespesa = 4"
      locSQL = locSQL & "   AND EXISTS (SELECT 1 FROM ICEVENTO E2 WHERE E2.cdTipoDespesa = 5 AND ICEVENTO.cdEvento = E2.cdEvento)"
      If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
         FilePrintLine6(locFile, locSQL)
         FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
         glbRelatorioCancelado = True
         Exit Sub
      End If

      ' This must run after the update above. It deletes the type 5 row of each event that now has
      ' a 45, so event 100 keeps only its 45 row. Events with only type 5 are left as they are.
      locSQL = "DELETE ICEVENTO"
      locSQL = locSQL & "  WHERE cdTipoDespesa = 5"
      locSQL = locSQL & "    AND EXISTS (SELECT * FROM ICEVENTO E2 WHERE E2.cdTipoDespesa = 45 AND ICEVENTO.cdEvento = E2.cdEvento)"
      If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
         FilePrintLine6(locFile, locSQL)
         FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
         glbRelatorioCancelado = True
         Exit Sub
      End If

      'Verificando se o sistema trabalha com Estrutura e Local Contabil
      locSQL = "Select * from ICEvento"
      ' Checks whether ICEvento has any row. If the recordset is not at EOF, locAno becomes -1.
      If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
      End If
      If Not glbSnapShot.EOF Then
         locAno = -1
      End If
      glbSnapShot.Close()
      
      'Se trabalha, entao passo os dados das Tabelas: NIVEL, LOTACAO e ORGANOGRAMA para as Tabelas: ICLotacaoOrganograma, ICTIpo.cdOrganogramaContabil
      'e ICLocalContabil
      If locAno Then
         ' This copy must run before cdOrganogramaContabil is reset below, because the subquery
         ' reads ICTIPO's current accounting organogram. Every copied lotação is stored under
         ' organogram 1.
         locSQL = " INSERT INTO ICLotacaoOrganograma (nrAnoExercicio, nrMesExercicio, cdOrganograma, cdLotacao, nmLotacao, nrNivel,"
         locSQL = locSQL & "             cdLocalContabil, cdFonteRecurso, cdAplicacao, cdDespesa,cdUnidadeGestora)"
         locSQL = locSQL & " SELECT T.nrAnoExercicio, T.nrMesExercicio, 1, L.cdLotacao, L.nmLotacao, L.nrNivel, L.cdLocalContabil, L.cdFonteRecurso, L.cdAplicacao, L.cdDespesa, L.cdUnidadeGestora"
         locSQL = locSQL & "   FROM LOTACAO L, ICTIPO T"
         ' The organogram chosen is the one on the latest-year ICTIPO row of integration type 1.
         ' TOP 1 with ORDER BY nrAnoExercicio DESC picks that row.
         locSQL = locSQL & "  WHERE L.cdOrganograma = (SELECT TOP 1 cdOrganogramaContabil from ICTIPO where cdTipoIntegracao = 1 ORDER BY nrAnoExercicio DESC)"
         locSQL = locSQL & "    AND T.cdOrganogramaContabil = L.cdOrganograma"
         ' The join with ICTIPO takes year and month from rows of the maximum year only, so the
         ' copy is not repeated for earlier years.
         locSQL = locSQL & "    AND T.nrAnoExercicio = (SELECT MAX(nrAnoExercicio) from ICTIPO)"
         locSQL = locSQL & "    AND T.cdTipoIntegracao = 1"
         If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, locSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
      End If

      'Setando o campo cdOrganogramaContabil da tabela ICTIpo.
      If locAno Then
         ' With data the organogram becomes 1, matching the code given to the rows copied above.
         ' Without data it becomes 0.
         locSQL = "UPDATE ICTipo SET cdOrganogramaContabil = 1"
      Else
         locSQL = "UPDATE ICTipo SET cdOrganogramaContabil = 0"
      End If
      If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
         FilePrintLine6(locFile, locSQL)
         FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
         glbRelatorioCancelado = True
         Exit Sub
      End If

      ' The empty Then branch makes this run only when locAno is nonzero, which is the same
      ' condition as the copy above.
      If Not locAno Then
      Else
         'Se trabalhava, entao eh melhor mudar a Estrutura e a carga do Local Contabil.
         locSQL = "DELETE FROM NIVEL WHERE cdOrganograma IN (SELECT cdOrganograma FROM ORGANOGRAMA WHERE inOrganogramaContabil = -1)"
         ' The deletes go from NIVEL to LOTACAO to ORGANOGRAMA, removing the rows that reference
         ' an organogram before the organogram itself. Their data now lives in
         ' ICLotacaoOrganograma.
         If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, locSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
         locSQL = "DELETE FROM LOTACAO WHERE cdOrganograma IN (SELECT cdOrganograma FROM ORGANOGRAMA WHERE inOrganogramaContabil = -1)"
         If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, locSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If
         ' Organograms flagged -1 as accounting organograms are deleted last, because the two
         ' subqueries above still select on this table.
         locSQL = "DELETE FROM ORGANOGRAMA WHERE inOrganogramaContabil = -1"
         If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, locSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If

         'ICLocalContabil
         locSQL = "INSERT INTO ICLocalContabil (nrAnoExercicio, nrMesExercicio, cdLocal, cdLocalContabil, cdReferencia)"
         ' Links each local to the accounting local of the level-7 lotações that share its
         ' cdLocalContabil, with cdReferencia 0. Locals with cdLocalContabil 0 are left out.
         locSQL = locSQL & " SELECT O.nrAnoExercicio, O.nrMesExercicio, L.cdLocal, O.cdLocalContabil, 0"
         locSQL = locSQL & "   FROM ICLotacaoOrganograma O, Local L"
         locSQL = locSQL & "  Where O.nrNivel = 7 And O.cdLocalContabil = L.cdLocalContabil And L.cdLocalContabil > 0"
         If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, locSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
         End If

         'Alterando o cdLocalContabil para garantir sua unicidade
         locSQL = "SELECT RANK() OVER (order by T.cdLocalContabil) RANK, T.cdLocalContabil INTO RANK"
         locSQL = locSQL & "  FROM ICLocalContabil T"
         locSQL = locSQL & " Where T.cdLocalContabil <> 0"
         locSQL = locSQL & " GROUP BY T.cdLocalContabil"
         ' The SELECT INTO creates RANK with one row per distinct nonzero code in ICLocalContabil,
         ' numbered 1..n by code. If this statement fails, the renumbering below is skipped and
         ' nothing is logged.
         If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
         Else
            ' Codes found only in ICLotacao are numbered after the highest existing rank. For
            ' example, ICLocalContabil codes 203 and 510 get ranks 1 and 2, and an ICLotacao-only
            ' code 777 gets 1 + 2 = 3.
            locSQL = "INSERT INTO RANK (RANK, cdLocalContabil) "
            locSQL = locSQL & " SELECT RANK() OVER (order by T.cdLocalContabil) + (SELECT MAX(RANK) FROM RANK) RANK, T.cdLocalContabil"
            locSQL = locSQL & "   FROM ICLotacao T"
            locSQL = locSQL & "  Where T.cdLocalContabil <> 0 AND NOT EXISTS (SELECT * FROM RANK WHERE cdLocalContabil = T.cdLocalContabil)"
            locSQL = locSQL & " GROUP BY T.cdLocalContabil"
            If Not supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
               FilePrintLine6(locFile, locSQL)
               FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
               glbRelatorioCancelado = True
               Exit Sub
            End If
            ' Codes found only in ICLotacaoOrganograma are appended the same way, after everything
            ' numbered so far. Each nonzero code then has exactly one rank.
            locSQL = "INSERT INTO RANK (RANK, cdLocalContabil) "
            locSQL = locSQL & " SELECT RANK() OVER (order by T.cdLocalContabil) + (SELECT MAX(RANK) FROM RANK) RANK, T.cdLocalContabil"
            locSQL = locSQL & "   FROM ICLotacaoOrganograma T"
            locSQL = locSQL & "  Where T.cdLocalContabil <> 0 AND NOT EXISTS (SELECT * FROM RANK WHERE cdLocalContabil = T.cdLocalContabil)"
            locSQL = locSQL & " GROUP BY T.cdLocalContabil"
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
               FilePrintLine6(locFile, locSQL)
               FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
               glbRelatorioCancelado = True
               Exit Sub
            End If
            ' Each table's cdLocalContabil is replaced by its rank. The mapping is one-to-one, so
            ' rows that were distinct stay distinct. Zeros are not in RANK and stay 0.
            locSQL = " UPDATE T SET T.cdLocalContabil = R.RANK"
            locSQL = locSQL & "   FROM ICLotacaoOrganograma T"
            locSQL = locSQL & "  INNER JOIN RANK R ON T.cdLocalContabil = R.cdLocalContabil"
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
               FilePrintLine6(locFile, locSQL)
               FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
               glbRelatorioCancelado = True
               Exit Sub
            End If
            locSQL = " UPDATE T SET T.cdLocalContabil = R.RANK"
            locSQL = locSQL & "   FROM ICLocalContabil T"
            locSQL = locSQL & "  INNER JOIN RANK R ON T.cdLocalContabil = R.cdLocalContabil"
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
               FilePrintLine6(locFile, locSQL)
               FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
               glbRelatorioCancelado = True
               Exit Sub
            End If
            ' ICLotacao is renumbered through the same RANK table, so its codes still match those
            ' in the other two tables.
            locSQL = " UPDATE T SET T.cdLocalContabil = R.RANK"
            locSQL = locSQL & "   FROM ICLotacao T"
            locSQL = locSQL & "  INNER JOIN RANK R ON T.cdLocalContabil = R.cdLocalContabil"
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
               FilePrintLine6(locFile, locSQL)
               FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
               glbRelatorioCancelado = True
               Exit Sub
            End If
            ' RANK is a work table. It is dropped so a later run's SELECT INTO can create it
            ' again.
            locSQL = "DROP TABLE RANK"
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
               FilePrintLine6(locFile, locSQL)
               FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
               glbRelatorioCancelado = True
            End If
         End If
      End If
   End Sub

   ''' <summary>
   ''' Removes every object supTrataDependenciaTabela reports for a table column, then every default
   ''' constraint on the whole table. A failed drop is logged, but the loops carry on. Returns True
   ''' only if every step succeeded, and copies the inverse of that result into
   ''' glbRelatorioCancelado, so a successful call also resets the flag to False.
   ''' </summary>
   Private Function ExcluiDependencias(ByVal locTabela As String, _
                                       ByVal locCampo As String) As Boolean

      Dim locSQL As String
      Dim locFlagOk As Boolean

      locSQL = ""

      locFlagOk = True

      ' The rows this call leaves in glbSnapShot are read by the loop below. Each row has a Type
      ' and a Name.
      If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, locTabela, locCampo, 2) Then
         FilePrintLine6(locFile, locSQL)
         FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
         locFlagOk = False
      End If

      ' The error number is cleared so the next logged error reflects a later failure, not this
      ' call.
      Err.Number = 0

      ' Each listed object is dropped in turn. Another failure only marks the result, so the loop
      ' does not stop early.
      While Not glbSnapShot.EOF
         ' Constraints are dropped with ALTER TABLE ... DROP CONSTRAINT. Any other type is dropped
         ' with DROP <Type> table.name, which covers types such as INDEX.
         If glbSnapShot("Type").Value = "CONSTRAINT" Then
            locSQL = "ALTER TABLE " & locTabela & " DROP CONSTRAINT " & glbSnapShot("Name").Value
         Else
            locSQL = "DROP " & glbSnapShot("Type").Value & "  " & locTabela & "." & glbSnapShot("Name").Value
         End If
         If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, locSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            locFlagOk = False
         End If
         glbSnapShot.MoveNext()
      End While

      glbSnapShot.Close()

      ' In SQL Server, sysobjects rows with xtype 'D' are default constraints. This query picks
      ' those belonging to locTabela regardless of column, so every default on the table is
      ' dropped.
      locSQL = "SELECT * FROM sysobjects WHERE parent_obj = (SELECT id FROM sysobjects WHERE name = '" & locTabela & "') AND xtype = 'D'"

      If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
         FilePrintLine6(locFile, locSQL)
         FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
         locFlagOk = False
      End If

      While Not glbSnapShot.EOF
         ' Without a DROP keyword, ALTER TABLE ... DROP name treats name as a constraint, which is
         ' what each row here is.
         locSQL = "ALTER TABLE " & locTabela & " DROP " & glbSnapShot("Name").Value
         If Not supCreateRecordset(locSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            FilePrintLine6(locFile, locSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            locFlagOk = False
         End If
         glbSnapShot.MoveNext()
      End While

      glbSnapShot.Close()

      ' The shared flag is set both ways from this result, so a success clears a cancel set by an
      ' earlier call.
      glbRelatorioCancelado = Not locFlagOk

      ExcluiDependencias = locFlagOk

   End Function

End Module
