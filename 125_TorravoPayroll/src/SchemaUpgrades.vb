' Raises a payroll database's schema and reference data to level 5100300. AtualizaVersao5100300,
' the module's one public routine, runs nine private helpers in a fixed order and then records the
' level through supAtualizaVersao and AtualizaVersaoEmpresa. Every helper builds each SQL
' statement in the shared global glbSQL and passes it straight to supCreateRecordset, so each
' statement is handed over before the next one overwrites it. Most helpers add a column or table
' only when AuditaBaseDados returns False, and seed rows through chains where each INSERT waits on
' the previous one returning True. glbPlataforma selects between two SQL dialects throughout.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' The module keeps no fields of its own. Every helper reads and writes the globals glbSQL,
''' glbPlataforma and glbSnapShot, and uses the glbDatabase and glbDataBaseEmpresa connection pairs.
''' Those connections and glbPlataforma must therefore already be set up before
''' AtualizaVersao5100300 is called.
''' </summary>
Module SchemaUpgrades

  ''' <summary>
  ''' Registers field 1051 in CampoBaseDados and links it to report type 2, but only when no row
  ''' with that code exists yet. Unlike the other helpers, all of its statements go to glbDatabase
  ''' and glbDataBaseODBC rather than glbDataBaseEmpresa. It tests for existence with its own SELECT
  ''' instead of AuditaBaseDados, so a second run of the upgrade finds the row and adds nothing.
  ''' </summary>
  Private Sub VI_EtiquetaPonto()

    ' The filter is on cdCampo alone. Any row carrying 1051, whatever its other columns hold,
    ' counts as already present and suppresses both inserts below.
    glbSQL = "SELECT * FROM CampoBaseDados"
    glbSQL = glbSQL & " WHERE cdCampo = 1051"

    ' The recordset is opened as TipoRecordset.Snapshot, and the code then reads glbSnapShot, so
    ' this call is what fills that global. If it returns False, nothing is inserted and
    ' glbSnapShot is neither read nor closed here.
    If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) = True Then
      ' A count of 0 means the SELECT matched nothing, which is the only case that inserts. A
      ' count of 1 or more, for example after an earlier successful run, skips straight to closing
      ' the snapshot.
      If glbSnapShot.RecordCount = 0 Then

        ' All fourteen columns are listed explicitly, so the values line up by position. 1051 goes
        ' to cdCampo, 'GP' to nmBanco, 'HISTORICOSALARIAL' to nmTabela, 'DsCargo' to nmCampo, 'A'
        ' to tpCampo, 30 to nrTamanho and 0 to nrDecimais. A single space goes into dsArgumento
        ' and dsCamposSql, 'N' into idRepeticao, and 0 into the last two columns.
        glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
        glbSQL = glbSQL & " values (1051, 'Descrição do Cargo HS','GP','HISTORICOSALARIAL','DsCargo', 'A', 30, 0, 0, ' ', ' ', 'N', 0, 0)"

        ' The Boolean result is not acted on, so the link insert below still runs when this one
        ' returns False. The two inserts are not tied together as one unit.
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Table, glbPlataforma) = False Then
        End If

        ' Pairs report type 2 with the new field 1051. Because this sits inside the RecordCount =
        ' 0 branch, it is attempted only together with the CampoBaseDados insert, never on its own
        ' in a later run.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
        glbSQL = glbSQL & " values (2, 1051)"

        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Table, glbPlataforma) = False Then
        End If
      End If
      ' Closes the snapshot on every path where the SELECT returned True, whether or not rows were
      ' inserted. It sits after the inner End If so that both branches share it.
      glbSnapShot.Close()
    End If

  End Sub
  ''' <summary>
  ''' Public entry point for the 5100300 step. It runs the nine helpers one after another, then
  ''' records the level with supAtualizaVersao and AtualizaVersaoEmpresa. It returns quietly only
  ''' when both of those return True; any other outcome ends at the message box under L0.
  ''' </summary>
  Public Sub AtualizaVersao5100300()

    ' This call runs before On Error GoTo L0 is active, so an error raised by LeDataReferencia is
    ' not handled by L0 and leaves this routine before any helper runs. The value goes into the
    ' global glbDtRef; none of the routines in this module read it.
    glbDtRef = LeDataReferencia()
    ' The helpers have no handlers of their own, so a runtime error inside any of them unwinds
    ' back here and jumps to L0. The remaining helpers and both version calls are then skipped,
    ' which leaves the level unrecorded.
    On Error GoTo L0

    ' Each helper decides from its own check whether to act. Calling this routine again therefore
    ' repeats only the work whose check still comes out negative, plus the unguarded UPDATE at the
    ' end of VI_AtualizaSindicato, which rewrites the same value.
    VI_AtualizaSindicato()
    VI_AtualizaDadosRescisão()
    VI_AtualizaMotivosDesligamentoHomologanet()
    VI_AtualizaVerbasHomologanet()
    VI_AtualizaDeParaDesligamentoHomologanet()
    VI_AtualizaDeParaVerbasHomologanet()
    ' Runs between the Homologanet tables and the two column additions. It is the only helper all
    ' of whose statements go to glbDatabase.
    VI_EtiquetaPonto()
    ' The last two helpers are independent of each other. Each adds one column to a different
    ' table and then backfills it with 0.
    VI_IncidenciaCalculo()
    VI_ProdutorRural()

    ' The same number is passed as both arguments of each call. supAtualizaVersao is asked first
    ' and AtualizaVersaoEmpresa only if it returns True, so a False from the first skips the
    ' second.
    If supAtualizaVersao(5100300, 5100300) Then
      ' Exit Sub is the sole normal exit. It is reached only when both calls return True, which is
      ' what keeps the message box below from showing on success.
      If AtualizaVersaoEmpresa(5100300, 5100300) Then
        Exit Sub
      End If
    End If

' Reached two ways: by a runtime error routed through On Error GoTo, or by plain fall-through when
' either version call returns False. Both cases show the same message, built from whatever Err
' holds at that point.
L0:
    ' The text comes from supRetornaErroTraduzido applied to Err and is shown with the Critical
    ' style. The routine then ends without raising again, so its caller sees no error in either
    ' case.
    VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

  End Sub

  ''' <summary>
  ''' Adds up to three columns to Sindicato, each guarded by its own AuditaBaseDados call, so one
  ''' column already being present does not stop the others. It then sets NrColunas in
  ''' PARAMETROSRELATORIO for report 25 on every run.
  ''' </summary>
  Private Sub VI_AtualizaSindicato()

    ' The ALTER for CdSindicatoHomologanet is built and run only when AuditaBaseDados returns
    ' False for Sindicato and this column name. A True result skips the whole block.
    If Not AuditaBaseDados("GP", "Sindicato", "CdSindicatoHomologanet ", "", 0) Then
      ' Platform value 2 receives VARCHAR(15), and every other value receives TEXT(15). Either way
      ' the column is added without a default, so rows already in Sindicato hold Null there
      ' afterwards.
      If glbPlataforma = 2 Then
        glbSQL = " ALTER TABLE Sindicato ADD COLUMN CdSindicatoHomologanet VARCHAR(15) "
      Else
        glbSQL = " ALTER TABLE Sindicato ADD COLUMN CdSindicatoHomologanet TEXT(15) "
      End If
      ' The schema change goes to glbDataBaseEmpresa and its ODBC pair. The PARAMETROSRELATORIO
      ' update at the end of this routine goes to glbDatabase, so the two parts of this helper
      ' touch different connections.
      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
        ' Only for platform value 1 is a DAO TableDefs collection refreshed after a True result,
        ' so that object's table list reflects the column just added. Value 2 does no refresh
        ' here.
        If glbPlataforma = 1 Then
          glbDataBaseEmpresa.TableDefs.Refresh()
        End If
      End If
    End If

    ' Both branches send the identical DATETIME definition, so the platform test changes nothing
    ' in the statement sent. Only the refresh below still depends on glbPlataforma.
    If Not AuditaBaseDados("GP", "Sindicato", "DtBaseCategoria", " ", 0) Then
      If glbPlataforma = 2 Then
        glbSQL = " ALTER TABLE Sindicato ADD COLUMN DtBaseCategoria DATETIME "
      Else
        glbSQL = " ALTER TABLE Sindicato ADD COLUMN DtBaseCategoria DATETIME "
      End If
      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
        If glbPlataforma = 1 Then
          glbDatabase.TableDefs.Refresh()
        End If
      End If
    End If

    ' This column differs by platform in more than the type name. On value 2 it is SMALLINT NOT
    ' NULL with default 0, so every existing Sindicato row reads 0 right after the ALTER. On other
    ' values it is a nullable INTEGER with no default, so the same rows read Null until something
    ' writes them.
    If Not AuditaBaseDados("GP", "Sindicato", "InSindicatoEmpresa", " ", 0) Then
      If glbPlataforma = 2 Then
        glbSQL = " ALTER TABLE Sindicato ADD COLUMN InSindicatoEmpresa SMALLINT Not NULL default 0"
      Else
        glbSQL = " ALTER TABLE Sindicato ADD COLUMN InSindicatoEmpresa INTEGER "
      End If
      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
        If glbPlataforma = 1 Then
          glbDatabase.TableDefs.Refresh()
        End If
      End If
    End If

    ' No existence check guards this statement, so each run sets NrColunas to 15 for report 25.
    ' Running it twice leaves the same value, and if no row has cdRelatorio 25 the UPDATE matches
    ' nothing.
    glbSQL = "UPDATE PARAMETROSRELATORIO"
    glbSQL = glbSQL & " SET NrColunas = 15"
    glbSQL = glbSQL & " WHERE cdRelatorio = 25"
    ' The result is not acted on, so a False return does not stop the upgrade or the helpers that
    ' follow.
    If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Table, glbPlataforma) = False Then
    End If

  End Sub

  ''' <summary>
  ''' Adds three columns to HISTORICORESCISAO on glbDataBaseEmpresa, one integer and two double.
  ''' Each sits behind its own AuditaBaseDados check, so each is added independently of the others.
  ''' </summary>
  Private Sub VI_AtualizaDadosRescisão()

    ' CdTipoContrato is added only when AuditaBaseDados returns False. Platform value 2 spells out
    ' NULL, while other values leave nullability to the default; in both cases existing rows get
    ' Null in the new column.
    If Not AuditaBaseDados("GP", "HISTORICORESCISAO", "CdTipoContrato", "", 0) Then
      If glbPlataforma = 2 Then
        glbSQL = " ALTER TABLE HISTORICORESCISAO ADD COLUMN CdTipoContrato Integer NULL"
      Else
        glbSQL = " ALTER TABLE HISTORICORESCISAO ADD COLUMN CdTipoContrato Integer "
      End If
      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
        If glbPlataforma = 1 Then
          glbDataBaseEmpresa.TableDefs.Refresh()
        End If
      End If
    End If

    ' Both branches declare PerPensaoAlimenticiaTRCT as double, so the type is the same on every
    ' platform. Existing rows are left holding Null because no UPDATE follows.
    If Not AuditaBaseDados("GP", "HISTORICORESCISAO", "PerPensaoAlimenticiaTRCT ", "", 0) Then
      If glbPlataforma = 2 Then
        glbSQL = " ALTER TABLE HISTORICORESCISAO ADD COLUMN PerPensaoAlimenticiaTRCT double"
      Else
        glbSQL = " ALTER TABLE HISTORICORESCISAO ADD COLUMN PerPensaoAlimenticiaTRCT double "
      End If
      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
        If glbPlataforma = 1 Then
          glbDataBaseEmpresa.TableDefs.Refresh()
        End If
      End If
    End If

    ' Follows the same pattern as the TRCT column above, for the FGTS column: double on every
    ' platform, added only on a False from AuditaBaseDados, and with no backfill. Rows present
    ' before the upgrade therefore read Null here.
    If Not AuditaBaseDados("GP", "HISTORICORESCISAO", "PerPensaoAlimenticiaFGTS ", "", 0) Then
      If glbPlataforma = 2 Then
        glbSQL = " ALTER TABLE HISTORICORESCISAO ADD COLUMN PerPensaoAlimenticiaFGTS double"
      Else
        glbSQL = " ALTER TABLE HISTORICORESCISAO ADD COLUMN PerPensaoAlimenticiaFGTS double "
      End If
      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
        If glbPlataforma = 1 Then
          glbDataBaseEmpresa.TableDefs.Refresh()
        End If
      End If
    End If

  End Sub

  ''' <summary>
  ''' Adds inAvosProporcional13 to IncidenciaCalculo and then sets it to 0 on every row, so rows
  ''' present before the upgrade hold 0 rather than Null. Both statements sit inside the
  ''' AuditaBaseDados guard, so the backfill runs only on the run that adds the column.
  ''' </summary>
  Private Sub VI_IncidenciaCalculo()

    If Not AuditaBaseDados("GP", "IncidenciaCalculo", "inAvosProporcional13", "", 0) Then

      ' SMALLINT is sent unchanged to either platform. There is no glbPlataforma branch for the
      ' type here, only for the refresh.
      glbSQL = " ALTER TABLE IncidenciaCalculo ADD COLUMN inAvosProporcional13 SMALLINT "
      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
        If glbPlataforma = 1 Then
          glbDataBaseEmpresa.TableDefs.Refresh()
        End If
      End If

      ' There is no WHERE clause, so this writes 0 into every row. For example, a table of 40 rows
      ' that read Null after the ALTER ends up with 40 rows reading 0. The UPDATE follows the
      ' ALTER in sequence rather than inside its True branch, so it is still attempted when the
      ' ALTER returns False.
      glbSQL = " UPDATE IncidenciaCalculo SET inAvosProporcional13 = 0 "
      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = False Then
      End If

    End If

  End Sub

  ''' <summary>
  ''' Applies the same two-step shape as VI_IncidenciaCalculo to EntidadeExterna. It adds
  ''' inProdutorRural as SMALLINT when AuditaBaseDados returns False, then sets it to 0 in every
  ''' row, so no existing row is left with Null.
  ''' </summary>
  Private Sub VI_ProdutorRural()

    If Not AuditaBaseDados("GP", "EntidadeExterna", "inProdutorRural", "", 0) Then

      glbSQL = " ALTER TABLE EntidadeExterna ADD COLUMN inProdutorRural SMALLINT "
      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
        If glbPlataforma = 1 Then
          glbDataBaseEmpresa.TableDefs.Refresh()
        End If
      End If

      ' Runs on every row of EntidadeExterna, but only on the run that adds the column. A later
      ' run finds the column present and leaves any values written since then untouched.
      glbSQL = " UPDATE EntidadeExterna SET inProdutorRural = 0 "
      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = False Then
      End If

    End If

  End Sub

  ''' <summary>
  ''' Creates MotivoDesligamentoHomologanet, gives it a primary key on cdMotivoDesligamento and
  ''' seeds it with twelve codes. All of that sits inside one AuditaBaseDados guard, so the table is
  ''' keyed and filled only on the run that creates it. When the check returns True, nothing in this
  ''' routine executes.
  ''' </summary>
  Private Sub VI_AtualizaMotivosDesligamentoHomologanet()

    ' Called with a blank column argument, unlike the column checks in the earlier helpers. The
    ' table is created only when this returns False.
    If Not AuditaBaseDados("GP", "MotivoDesligamentoHomologanet", " ", " ", 0) Then

      ' Platform value 1 gets a TEXT(3) code and a TEXT(150) description with no NOT NULL.
      ' Uniqueness of the code comes only from the primary index created below.
      If glbPlataforma = 1 Then
        glbSQL = "CREATE TABLE MotivoDesligamentoHomologanet  ("
        glbSQL = glbSQL & "cdMotivoDesligamento TEXT(3),"
        glbSQL = glbSQL & "dscMotivoDesligamento TEXT(150))"
      Else
        ' Any value other than 1 takes this VARCHAR form, which marks cdMotivoDesligamento NOT
        ' NULL. The code is three characters wide on both platforms, which fits every seeded code,
        ' such as 'SJ2'.
        glbSQL = "CREATE TABLE MotivoDesligamentoHomologanet (" & _
        "cdMotivoDesligamento  VARCHAR(3) NOT NULL," & _
        "dscMotivoDesligamento VARCHAR(150))"
      End If
      ' The DDL goes to glbDataBaseEmpresa. After a True result, only platform value 1 refreshes
      ' the TableDefs of the object named on the next line.
      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
        If glbPlataforma = 1 Then
          glbDatabase.TableDefs.Refresh()
        End If
      End If

      ' The key is added before any seed row is inserted, so the table is still empty when the
      ' constraint is built and each later INSERT is checked against it. A second 'SJ2', for
      ' example, would be refused. Platform value 2 adds a named clustered constraint, and its
      ' result is not acted on.
      If glbPlataforma = 2 Then
        glbSQL = "ALTER TABLE MotivoDesligamentoHomologanet WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_MotivoDesligamentoHomologanet PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL & "(cdMotivoDesligamento)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) Then
        End If
      Else
        ' Other platform values use CREATE INDEX with WITH PRIMARY to make this index the table's
        ' primary key on cdMotivoDesligamento. The same index name appears on the two DePara
        ' tables created later, each on its own table.
        glbSQL = "CREATE INDEX PrimaryKeyCBDG ON MotivoDesligamentoHomologanet"
        glbSQL = glbSQL & "(cdMotivoDesligamento) WITH PRIMARY"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
          If glbPlataforma = 1 Then
            glbDatabase.TableDefs.Refresh()
          End If
        End If
      End If

      ' Twelve seed rows are inserted in a chain, and each INSERT is built only after the one
      ' before it returned True. The first False ends the chain: a failure on the third code,
      ' 'RA2', leaves only 'SJ2' and 'JC2' in the table. Because this routine is skipped once its
      ' check returns True, a later run does not add the missing ten.
      glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
      glbSQL = glbSQL & " values ('SJ2','Despedida sem justa causa, pelo empregador')"
      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
        glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
        glbSQL = glbSQL & " values ('JC2','Despedida por justa causa, pelo empregador')"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
          glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
          ' Descriptions are plain string literals concatenated into glbSQL. A description
          ' containing a single quote would need it doubled to stay inside the literal; none of
          ' the twelve contains one.
          glbSQL = glbSQL & " values ('RA2','Rescisão antecipada, pelo empregador, do contrato de trabalho por prazo determinado')"
          If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
            glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
            glbSQL = glbSQL & " values ('FE2','Rescisão do Contrato de trabalho por falecimento do empregador individual sem continuidade da atividade da empresa')"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
              glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
              glbSQL = glbSQL & " values ('FE1','Rescisão do Contrato de trabalho por falecimento do empregador individual por opção do empregado')"
              If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
                glbSQL = glbSQL & " values ('RA1','Rescisão antecipada, pelo empregado, do contrato de trabalho por prazo determinado')"
                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                  glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
                  glbSQL = glbSQL & " values ('SJ1','Rescisão contratual a pedido do empregado')"
                  If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                    glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
                    glbSQL = glbSQL & " values ('FT1','Rescisão do contrato de trabalho por falecimento do empregado')"
                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                      glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
                      glbSQL = glbSQL & " values ('PD0','Extinção normal do contrato de trabalho por prazo determinado')"
                      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                        glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
                        glbSQL = glbSQL & " values ('Rl2','Rescisão indireta')"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                          glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
                          glbSQL = glbSQL & " values ('CR0','Rescisão por culpa recíproca')"
                          If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                            glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
                            glbSQL = glbSQL & " values ('FM0','Rescisão por força maior')"
                            ' The twelfth and last code ends the chain. Its result is not acted
                            ' on, and control unwinds through the nested End If lines with no
                            ' further statements.
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = False Then
                            End If
                          End If
                        End If
                      End If
                    End If
                  End If
                End If
              End If
            End If
          End If
        End If
      End If

    End If

  End Sub

  ''' <summary>
  ''' Creates DeParaDesligamentoHomologanet with a two-column primary key and no seed rows, all
  ''' inside one AuditaBaseDados guard on the table name. The table is therefore created empty, and
  ''' nothing in this module fills it.
  ''' </summary>
  Private Sub VI_AtualizaDeParaDesligamentoHomologanet()

    If Not AuditaBaseDados("GP", "DeParaDesligamentoHomologanet", " ", " ", 0) Then

      If glbPlataforma = 1 Then
        glbSQL = "CREATE TABLE DeParaDesligamentoHomologanet   ("
        ' CdMotivoDesligamento is TEXT(3), the same width as the code column of
        ' MotivoDesligamentoHomologanet, and CdDesligamento is SMALLINT. No foreign key is
        ' declared, so a motive code missing from MotivoDesligamentoHomologanet is not refused by
        ' this table.
        glbSQL = glbSQL & "CdDesligamento  SMALLINT,"
        glbSQL = glbSQL & "CdMotivoDesligamento  TEXT(3))"
      Else
        ' Any value other than 1 marks both columns NOT NULL. The clustered primary key added
        ' below requires this, since a primary-key column cannot be nullable.
        glbSQL = "CREATE TABLE DeParaDesligamentoHomologanet  (" & _
        "CdDesligamento  SMALLINT NOT NULL," & _
        "CdMotivoDesligamento VARCHAR(3) NOT NULL)"
      End If
      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
        If glbPlataforma = 1 Then
          glbDatabase.TableDefs.Refresh()
        End If
      End If

      ' The key covers both columns together. The same CdDesligamento may appear with several
      ' motive codes, and the same motive code with several CdDesligamento values, but any exact
      ' pair only once. For example, (1,'SJ2') and (1,'JC2') may both exist, but a second
      ' (1,'SJ2') may not.
      If glbPlataforma = 2 Then
        glbSQL = "ALTER TABLE DeParaDesligamentoHomologanet WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_DEPARADesligHomologanet PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL & "(CdDesligamento,cdMotivoDesligamento)"
        ' The call is written as a statement, so its Boolean result is discarded. This branch does
        ' no refresh.
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma)
      Else
        ' Other platform values create the same two-column key as a primary index and refresh
        ' TableDefs afterwards only when the value is 1.
        glbSQL = "CREATE INDEX PrimaryKeyCBDG ON DeParaDesligamentoHomologanet "
        glbSQL = glbSQL & "(CdDesligamento,cdMotivoDesligamento) WITH PRIMARY"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
          If glbPlataforma = 1 Then
            glbDatabase.TableDefs.Refresh()
          End If
        End If
      End If

    End If

  End Sub

  ''' <summary>
  ''' Creates DeParaVerbasHomologanet with a primary key on the pair (CdVerbaHomologanet, CdVerba)
  ''' and leaves it empty. As in the other create helpers, everything depends on the single
  ''' AuditaBaseDados check on the table name.
  ''' </summary>
  Private Sub VI_AtualizaDeParaVerbasHomologanet()

    If Not AuditaBaseDados("GP", "DeParaVerbasHomologanet", " ", " ", 0) Then

      If glbPlataforma = 1 Then
        glbSQL = "CREATE TABLE DeParaVerbasHomologanet   ("
        ' CdVerbaHomologanet is six characters wide, the same as in VerbasHomologanet, so dotted
        ' codes such as '114.1' fit. CdVerba is SMALLINT, and no foreign key to VerbasHomologanet
        ' is declared here.
        glbSQL = glbSQL & "CdVerbaHomologanet  TEXT(6),"
        glbSQL = glbSQL & "CdVerba  SMALLINT)"
      Else
        glbSQL = "CREATE TABLE DeParaVerbasHomologanet  (" & _
        "CdVerbaHomologanet  VARCHAR(6) NOT NULL," & _
        "CdVerba SMALLINT NOT NULL)"
      End If
      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
        If glbPlataforma = 1 Then
          glbDatabase.TableDefs.Refresh()
        End If
      End If

      ' Because the key is the pair, one Homologanet code can map to several CdVerba values and
      ' one CdVerba to several Homologanet codes. Each exact pair can be stored only once. The
      ' result is discarded, as for the other DePara table.
      If glbPlataforma = 2 Then
        glbSQL = "ALTER TABLE DeParaVerbasHomologanet  WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_DeParaVerbasHomologanet PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL & "(CdVerbaHomologanet,CdVerba)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma)
      Else
        glbSQL = "CREATE INDEX PrimaryKeyCBDG ON DeParaVerbasHomologanet "
        glbSQL = glbSQL & "(CdVerbaHomologanet,CdVerba) WITH PRIMARY"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
          If glbPlataforma = 1 Then
            glbDatabase.TableDefs.Refresh()
          End If
        End If
      End If

    End If

  End Sub

  ''' <summary>
  ''' Creates VerbasHomologanet, keys it on CdVerbaHomologanet and seeds it with 69 rows, again all
  ''' behind one AuditaBaseDados check on the table. The rows are therefore inserted only on the run
  ''' that creates the table.
  ''' </summary>
  Private Sub VI_AtualizaVerbasHomologanet()

    If Not AuditaBaseDados("GP", "VerbasHomologanet", " ", " ", 0) Then

      ' Platform value 1 stores InVerbaProvento as INTEGER, and the code, description, operation
      ' and type as TEXT of widths 6, 150, 1 and 2. Every seeded value fits these widths; the
      ' longest code is five characters, for example '112.1'.
      If glbPlataforma = 1 Then
        glbSQL = "CREATE TABLE VerbasHomologanet   ("
        glbSQL = glbSQL & "CdVerbaHomologanet text(6),"
        glbSQL = glbSQL & "DscVerbaHomologanet  TEXT(150),"
        glbSQL = glbSQL & "InVerbaProvento INTEGER,"
        glbSQL = glbSQL & "inOperacao TEXT(1),"
        glbSQL = glbSQL & "TpLancamento TEXT(2))"
      Else
        ' Other values use VARCHAR with the same widths and SMALLINT for InVerbaProvento. Only
        ' CdVerbaHomologanet, the primary-key column, is NOT NULL.
        glbSQL = "CREATE TABLE VerbasHomologanet  (" & _
        "CdVerbaHomologanet  VARCHAR(6) not null," & _
        "DscVerbaHomologanet  VARCHAR(150)," & _
        "InVerbaProvento   SMALLINT," & _
        "inOperacao VARCHAR(1)," & _
        "TpLancamento VARCHAR(2))"
      End If
      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
        If glbPlataforma = 1 Then
          glbDatabase.TableDefs.Refresh()
        End If
      End If

      ' The key goes on before the 69 inserts, so a repeated code would be refused by the key. The
      ' chain below stops at the first INSERT that does not return True.
      If glbPlataforma = 2 Then
        glbSQL = "ALTER TABLE VerbasHomologanet WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_VerbasHomologanet PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL & "(CdVerbaHomologanet)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) Then
        End If
      Else
        glbSQL = "CREATE INDEX PrimaryKeyCBDG ON VerbasHomologanet"
        glbSQL = glbSQL & "(CdVerbaHomologanet) WITH PRIMARY"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
          If glbPlataforma = 1 Then
            glbDatabase.TableDefs.Refresh()
          End If
        End If
      End If

      ' Inserts 69 rows in one chain, each INSERT built only after the previous one returned True.
      ' The codes run '50' through '111', then '112.1', '112.2', '113', '114.1', '114.2', '115'
      ' and '116'. The first False stops all later rows, and since the routine is skipped once the
      ' table exists, a later run does not resume the chain.
      glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
      ' Each row fills the five columns in the listed order. inOperacao is '+' and TpLancamento is
      ' 'VM' in every row; only the code, description and InVerbaProvento vary.
      glbSQL = glbSQL & " values ('50','Saldo de Salário',-1,'+','VM')"
      ' Codes are stored as strings, so they compare as text. In an ORDER BY on
      ' CdVerbaHomologanet, '100' comes before '50' because '1' sorts before '5'.
      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
        glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
        glbSQL = glbSQL & " values ('51','Comissão',-1,'+','VM')"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
          glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
          glbSQL = glbSQL & " values ('52','Gratificação',-1,'+','VM')"
          If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('53','Adicional de Insalubridade',-1,'+','VM')"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
              glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
              glbSQL = glbSQL & " values ('54','Adicional de Periculosidade',-1,'+','VM')"
              If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL = glbSQL & " values ('55','Adicional Noturno',-1,'+','VM')"
                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                  glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                  glbSQL = glbSQL & " values ('56','Horas Extras',-1,'+','VM')"
                  If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                    glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                    glbSQL = glbSQL & " values ('57','Gorjetas',-1,'+','VM')"
                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                      glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                      glbSQL = glbSQL & " values ('58','Descanso Semanal Remunerado(DSR)',-1,'+','VM')"
                      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                        glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                        glbSQL = glbSQL & " values ('59','Reflexo do DSR sobre Salário Variável',-1,'+','VM')"
                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                          glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                          glbSQL = glbSQL & " values ('60','Multa Art. 477, § 8º/CLT',-1,'+','VM')"
                          If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                            glbSQL = glbSQL & " values ('61','Multa Art. 479/CLT',-1,'+','VM')"
                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                              glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                              glbSQL = glbSQL & " values ('62','Salário Família',-1,'+','VM')"
                              If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                glbSQL = glbSQL & " values ('63','Décimo Terceiro Salário Proporcional',-1,'+','VM')"
                                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                  glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                  glbSQL = glbSQL & " values ('64','Décimo Terceiro Salário Exercícios Anteriores',-1,'+','VM')"
                                  If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                    glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                    glbSQL = glbSQL & " values ('65','Férias Proporcionais',-1,'+','VM')"
                                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                      glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                      glbSQL = glbSQL & " values ('66','Férias Vencidas',-1,'+','VM')"
                                      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                        glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                        glbSQL = glbSQL & " values ('67','Férias Vencidas (Reflexo/Dobra)',-1,'+','VM')"
                                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                          glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                          glbSQL = glbSQL & " values ('68','Terço Constitucional de Férias',-1,'+','VM')"
                                          If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                            glbSQL = glbSQL & " values ('69','Aviso Prévio Indenizado',-1,'+','VM')"
                                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                              glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                              glbSQL = glbSQL & " values ('70','Décimo Terceiro Salário (Aviso-Prévio Indenizado)',-1,'+','VM')"
                                              If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                glbSQL = glbSQL & " values ('71','Férias(Aviso-Prévio Indenizado)',-1,'+','VM')"
                                                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                  glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                  glbSQL = glbSQL & " values ('72','Percentagem',-1,'+','VM')"
                                                  If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                    glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                    glbSQL = glbSQL & " values ('73','Prêmios',-1,'+','VM')"
                                                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                      glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                      glbSQL = glbSQL & " values ('74','Viagens',-1,'+','VM')"
                                                      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                        glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                        glbSQL = glbSQL & " values ('75','Sobreaviso',-1,'+','VM')"
                                                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                          glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                          glbSQL = glbSQL & " values ('76','Prontidão',-1,'+','VM')"
                                                          If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                            glbSQL = glbSQL & " values ('77','Adicional por Tempo de Serviço',-1,'+','VM')"
                                                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                              glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                              glbSQL = glbSQL & " values ('78','Adicional por Transferência de Localidade de Trabalho',-1,'+','VM')"
                                                              If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                glbSQL = glbSQL & " values ('79','Salário Família Excedente ao Valor Legal',-1,'+','VM')"
                                                                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                  glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                  glbSQL = glbSQL & " values ('80','Abono/Gratificação de Férias Excedente 20 Dias Salário',-1,'+','VM')"
                                                                  If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                    glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                    glbSQL = glbSQL & " values ('81','Valor Global Diárias para Viagem - Excedente 50% Salário',-1,'+','VM')"
                                                                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                      glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                      glbSQL = glbSQL & " values ('82','Ajuda de Custo Art. 470/CLT',-1,'+','VM')"
                                                                      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                        glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                        glbSQL = glbSQL & " values ('83','Etapas Marítimos',-1,'+','VM')"
                                                                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                          glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                          glbSQL = glbSQL & " values ('84','Licença Prêmio Indenizada',-1,'+','VM')"
                                                                          If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                            glbSQL = glbSQL & " values ('85','Quebra de Caixa',-1,'+','VM')"
                                                                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                              glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                              glbSQL = glbSQL & " values ('86','Participação nos Lucros ou Resultados',-1,'+','VM')"
                                                                              If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                glbSQL = glbSQL & " values ('87','Indenização a Título de Incentivo à Demissão',-1,'+','VM')"
                                                                                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                  glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                  glbSQL = glbSQL & " values ('88','Bolsa Aprendizagem',-1,'+','VM')"
                                                                                  If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                    glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                    glbSQL = glbSQL & " values ('89','Abonos Desvinculados do Salário',-1,'+','VM')"
                                                                                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                      glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                      glbSQL = glbSQL & " values ('90','Ganhos Eventuais Desvinculados do Salário',-1,'+','VM')"
                                                                                      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                        glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                        glbSQL = glbSQL & " values ('91','Reembolso Creche',-1,'+','VM')"
                                                                                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                          glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                          glbSQL = glbSQL & " values ('92','Reembolso Babá',-1,'+','VM')"
                                                                                          If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                            glbSQL = glbSQL & " values ('93','Gratificação Semestral',-1,'+','VM')"
                                                                                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                              glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                              glbSQL = glbSQL & " values ('94','Salário do Mês Anterior à Rescisão',-1,'+','VM')"
                                                                                              If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                glbSQL = glbSQL & " values ('95','Outras Verbas',-1,'+','VM')"
                                                                                                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                  glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                  glbSQL = glbSQL & " values ('96','Indenização Art. 9º, Lei n.º 7.238/84',-1,'+','VM')"
                                                                                                  If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                    glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                    glbSQL = glbSQL & " values ('97','Indenização Férias Escolares',-1,'+','VM')"
                                                                                                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                      glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                      glbSQL = glbSQL & " values ('98','Multa do Art. 476-A, § 5º, da CLT',-1,'+','VM')"
                                                                                                      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                        glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                        glbSQL = glbSQL & " values ('99','Ajuste do saldo devedor',-1,'+','VM')"
                                                                                                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                          glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                          ' From code '100' on, InVerbaProvento changes from
                                                                                                          ' -1 to 0. Visual Basic uses -1 for True, so the 50
                                                                                                          ' rows from '50' to '99' carry -1 and the 19 rows
                                                                                                          ' from '100' to '116' carry 0.
                                                                                                          glbSQL = glbSQL & " values ('100','Pensão Alimentícia',0,'+','VM')"
                                                                                                          If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                            glbSQL = glbSQL & " values ('101','Adiantamento Salarial',0,'+','VM')"
                                                                                                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                              glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                              glbSQL = glbSQL & " values ('102','Adiantamento de 13º Salário',0,'+','VM')"
                                                                                                              If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                                ' Code '103' repeats the description of '69' but
                                                                                                                ' with InVerbaProvento 0 instead of -1. Only
                                                                                                                ' CdVerbaHomologanet is keyed, so matching
                                                                                                                ' descriptions are accepted.
                                                                                                                glbSQL = glbSQL & " values ('103','Aviso Prévio Indenizado',0,'+','VM')"
                                                                                                                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                                  glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                                  glbSQL = glbSQL & " values ('104','Indenização Art. 480 CLT',0,'+','VM')"
                                                                                                                  If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                                    glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                                    glbSQL = glbSQL & " values ('105','Empréstimo em Consignação',0,'+','VM')"
                                                                                                                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                                      glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                                      glbSQL = glbSQL & " values ('106','Vale Transporte',0,'+','VM')"
                                                                                                                      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                                        glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                                        glbSQL = glbSQL & " values ('107','Reembolso do Vale Transporte',0,'+','VM')"
                                                                                                                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                                          glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                                          glbSQL = glbSQL & " values ('108','Vale Alimentação',0,'+','VM')"
                                                                                                                          If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                                            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                                            glbSQL = glbSQL & " values ('109','Reembolso do Vale Alimentação',0,'+','VM')"
                                                                                                                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                                              glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                                              glbSQL = glbSQL & " values ('110','Contribuição para o FAPI',0,'+','VM')"
                                                                                                                              If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                                                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                                                glbSQL = glbSQL & " values ('111','Contribuição Sindical Laboral',0,'+','VM')"
                                                                                                                                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                                                  glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                                                  ' This is the first dotted code. '112.1' and '112.2'
                                                                                                                                  ' are distinct strings under the key, and at five
                                                                                                                                  ' characters each they fit the six-character column.
                                                                                                                                  glbSQL = glbSQL & " values ('112.1','Previdência Social',0,'+','VM')"
                                                                                                                                  If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                                                    glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                                                    glbSQL = glbSQL & " values ('112.2','Previdência Social - 13º Salário',0,'+','VM')"
                                                                                                                                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                                                      glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                                                      glbSQL = glbSQL & " values ('113','Contribuição Previdência Complementar',0,'+','VM')"
                                                                                                                                      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                                                        glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                                                        glbSQL = glbSQL & " values ('114.1','IRRF',0,'+','VM')"
                                                                                                                                        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                                                          glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                                                          glbSQL = glbSQL & " values ('114.2','IRRF sobre 13º Salário',0,'+','VM')"
                                                                                                                                          If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                                                            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                                                            glbSQL = glbSQL & " values ('115','Outros Descontos',0,'+','VM')"
                                                                                                                                            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = True Then
                                                                                                                                              glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                                                                                                                                              ' At sixty characters this is the longest
                                                                                                                                              ' description in the chain, still well within the
                                                                                                                                              ' 150 allowed for DscVerbaHomologanet.
                                                                                                                                              glbSQL = glbSQL & " values ('116','Desconto de Valor Líquido de TRCT Quitado - Decisão Judicial',0,'+','VM')"
                                                                                                                                              ' This is the last row. Its result is not acted on,
                                                                                                                                              ' and no statement follows inside the guard.
                                                                                                                                              If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) = False Then
                                                                                                                                              End If
                                                                                                                                            End If
                                                                                                                                          End If
                                                                                                                                        End If
                                                                                                                                      End If
                                                                                                                                    End If
                                                                                                                                  End If
                                                                                                                                End If
                                                                                                                              End If
                                                                                                                            End If
                                                                                                                          End If
                                                                                                                        End If
                                                                                                                      End If
                                                                                                                    End If
                                                                                                                  End If
                                                                                                                End If
                                                                                                              End If
                                                                                                            End If
                                                                                                          End If
                                                                                                        End If
                                                                                                      End If
                                                                                                    End If
                                                                                                  End If
                                                                                                End If
                                                                                              End If
                                                                                            End If
                                                                                          End If
                                                                                        End If
                                                                                      End If
                                                                                    End If
                                                                                  End If
                                                                                End If
                                                                              End If
                                                                            End If
                                                                          End If
                                                                        End If
                                                                      End If
                                                                    End If
                                                                  End If
                                                                End If
                                                              End If
                                                            End If
                                                          End If
                                                        End If
                                                      End If
                                                    End If
                                                  End If
                                                End If
                                              End If
                                            End If
                                          End If
                                        End If
                                      End If
                                    End If
                                  End If
                                End If
                              End If
                            End If
                          End If
                        End If
                      End If
                    End If
                  End If
                End If
              End If
            End If
          End If
        End If
      End If

    End If

  End Sub


End Module
