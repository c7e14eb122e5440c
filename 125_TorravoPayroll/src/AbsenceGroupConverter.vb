' Upgrades a company's payroll database schema to version 5140800: the entry routine runs a fixed
' list of schema steps in order and then stamps the version number. Most steps first ask an audit
' function whether a table or column exists, and they issue CREATE or ALTER statements only when
' that call returns False. Statements go through supCreateRecordset, which returns False on
' failure. Most routines then write the statement and the Err details to locFile and set
' glbRelatorioCancelado. The routines share the glbSQL and glbSnapShot globals, so one statement
' or result set must be used up before the next one is built.
Imports SULibrary
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods

Partial Module AbsenceGroupConverter

  ''' <summary>
  ''' The routines shown below report a failed statement through locFile and glbRelatorioCancelado
  ''' rather than raising an error, so a failed statement does not jump to TrataErro and the
  ''' remaining steps still run.
  ''' </summary>
  Sub AtualizaVersao5140800()
    On Error GoTo TrataErro

    Call subCriaTabela_HISTORICO_TEMPO_SERVICO_CONTR_FAIXA()
    Call subAjusta_HISTORICOTEMPOSERVICO()
    Call subAjusta_HISTORICOTEMPOSERVICOCONTR()
    Call subAjusta_HISTORICO_TEMPO_SERVICO_REVERSAO()
    Call subAjusta_FAIXATEMPO()
    Call subAjusta_FAIXA_TEMPO_PARCELA_ANUAL()
    Call subAjusta_GRUPO_EVENTO()
    Call subAjusta_HISTORICO_FAIXA_TEMPO_CONCESSAO_REV()
    Call subAjusta_MOVIMENTOFAIXATEMPO()
    Call subAjusta_MOVIMENTO_GERACAO_BENEFICIO()
    Call subAjusta_HIST_TEMPO_SERVICO_PARCELA()
    Call subAjusta_FAIXATEMPOGRUPOFXA()
    Call subConverteFaixaTempo()
    Call subAjusta_HistoricoFaixaTempo()
    Call subAjusta_CamposGerador()
    Call subCriaTabelaMovimentoFixo_Historico()
    Call subCriaTabelaMovimentoVariavel_Historico()
    Call subAtualizaHistoricoFaixaTempoConcessao()
    Call subAlteraChaveHistoricoFaixaTempo()

    Call eSocial_Parametros()
    Call eSocial_AtualizaEmpresa()
    Call VI_AtualizaCAGED()

    ' The version is stamped only after every step has been called; AtualizaVersaoEmpresa runs
    ' only if supAtualizaVersao returns True, and only both returning True reaches Exit Sub.
    If supAtualizaVersao(5140800, 5140800) Then
      If AtualizaVersaoEmpresa(5140800, 5140800) Then
        Exit Sub
      End If
    End If

' Reached either through On Error or by falling through when a version-stamp call returns False;
' in both cases the translated Err text is shown as a critical message.
TrataErro:
    MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)
  End Sub

  ''' <summary>
  ''' Adds two SMALLINT flag columns to both Funcionario and FuncionarioPadrao, plus inTpGeracao to
  ''' Caged, and backfills each new column with 0.
  ''' </summary>
  Public Sub VI_AtualizaCAGED()
    If Not AuditaBaseDados_AuditaDB("GP", "Funcionario", "inPossuiSeguroDesemprego", " ", 0) Then
      ' The column is added as nullable, so the UPDATE that follows sets 0 on every existing row;
      ' the ADD result is not checked, so the UPDATE is attempted either way.
      glbSQL = "ALTER TABLE Funcionario ADD COLUMN inPossuiSeguroDesemprego SMALLINT"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
      End If

      glbSQL = "UPDATE Funcionario SET inPossuiSeguroDesemprego = 0 WHERE inPossuiSeguroDesemprego IS NULL"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
      End If
    End If

    If Not AuditaBaseDados_AuditaDB("GP", "Funcionario", "inPossuiAcaoFiscal", " ", 0) Then
      glbSQL = "ALTER TABLE Funcionario ADD COLUMN inPossuiAcaoFiscal SMALLINT"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
      End If

      glbSQL = "UPDATE Funcionario SET inPossuiAcaoFiscal = 0 WHERE inPossuiAcaoFiscal IS NULL"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
      End If
    End If

    If Not AuditaBaseDados_AuditaDB("GP", "FuncionarioPadrao", "inPossuiSeguroDesemprego", " ", 0) Then
      glbSQL = "ALTER TABLE FuncionarioPadrao ADD COLUMN inPossuiSeguroDesemprego SMALLINT"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
      End If

      glbSQL = "UPDATE FuncionarioPadrao SET inPossuiSeguroDesemprego = 0 WHERE inPossuiSeguroDesemprego IS NULL"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
      End If
    End If

    If Not AuditaBaseDados_AuditaDB("GP", "FuncionarioPadrao", "inPossuiAcaoFiscal", " ", 0) Then
      glbSQL = "ALTER TABLE FuncionarioPadrao ADD COLUMN inPossuiAcaoFiscal SMALLINT"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
      End If

      glbSQL = "UPDATE FuncionarioPadrao SET inPossuiAcaoFiscal = 0 WHERE inPossuiAcaoFiscal IS NULL"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
      End If
    End If
    If Not AuditaBaseDados_AuditaDB("GP", "Caged", "inTpGeracao", " ", 0) Then
      glbSQL = "ALTER TABLE Caged ADD COLUMN inTpGeracao SMALLINT"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
      End If

      glbSQL = "UPDATE Caged SET inTpGeracao = 0 WHERE inTpGeracao IS NULL"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
      End If
    End If

    ' Runs on every upgrade without an audit check and sets dsCabecalho2 of report 139 to one
    ' space; unlike the statements above, glbDatabase is passed as the first database argument.
    glbSQL = "UPDATE ParametrosRelatorio SET dsCabecalho2 = SPACE(1) WHERE cdRelatorio = 139"
    If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseEmpresa, TipoRecordset.Comando, glbPlataforma) Then

    End If
  End Sub

  ''' <summary>
  ''' Adds inEmpresaCopia to EMPRESA and fills it with a SHA1 digest, so a stored row records
  ''' whether the company was a copy when the column was created.
  ''' </summary>
  Private Sub eSocial_AtualizaEmpresa()
    Dim comando As String = ""

    If Not AuditaBaseDados("GP", "EMPRESA", "inEmpresaCopia", "", 0) Then
      comando = "ALTER TABLE EMPRESA ADD inEmpresaCopia varchar(256) "
      ' Unlike eSocial_Parametros, a failed ADD does not exit here, so the UPDATE below is still
      ' tried.
      If Not supCreateRecordset(comando, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
        FilePrintLine6(locFile, comando)
        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

      ' The hashed text joins the literal 'Senha', then 'Original' or 'Cópia', then the creation
      ' date that sysobjects holds for the Empresa table. A company named "X (Cópia)" gives
      ' CHARINDEX > 0 and so hashes 'Cópia'. The inner SELECT ... FROM EMPRESA is a scalar
      ' subquery, so SQL Server rejects the statement if EMPRESA holds more than one row.
      comando = "UPDATE Empresa"
      comando += " SET inEmpresaCopia ="
      comando += " (SELECT HASHBYTES('SHA1',"
      comando += " CONVERT(varchar,('Senha')) +"
      comando += " CONVERT(varchar,(SELECT CASE CHARINDEX('(Cópia)',NmEmpresa) WHEN 0 THEN 'Original' ELSE 'Cópia' END FROM EMPRESA)) +"
      comando += " CONVERT(varchar,(SELECT crdate FROM sysobjects WHERE name = 'Empresa'))"
      comando += " ))"

      If Not supCreateRecordset(comando, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
        FilePrintLine6(locFile, comando)
        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If
    End If

  End Sub

  ''' <summary>
  ''' Creates eSocial_Parametros through glbDatabase and glbDataBaseODBC, not the company
  ''' connection; the audit uses "GPG" instead of "GP".
  ''' </summary>
  Private Sub eSocial_Parametros()
    Dim comando As String = ""

    If Not AuditaBaseDados("GPG", "eSocial_Parametros", "", "", 0) Then
      comando = "CREATE TABLE eSocial_Parametros ("
      comando += " PKID BIGINT IDENTITY (1, 1) NOT NULL,"
      comando += " tpInscricao SMALLINT NOT NULL,"
      comando += " nrInscricao FLOAT NOT NULL,"
      comando += " cdEmpresaAgrupadora  SMALLINT)"
      ' A failed CREATE exits at once, so the index is never attempted on a missing table.
      If Not supCreateRecordset(comando, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Comando, glbPlataforma) Then
        FilePrintLine6(locFile, comando)
        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
        Exit Sub
      End If

      ' A second row with the same tpInscricao and nrInscricao is rejected; nrInscricao is FLOAT,
      ' so equality is on float values.
      comando = "CREATE UNIQUE INDEX UX_eSocial_Parametros ON eSocial_Parametros (tpInscricao, nrInscricao)"
      If Not supCreateRecordset(comando, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Comando, glbPlataforma) Then
        FilePrintLine6(locFile, comando)
        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If

    End If
  End Sub

  ''' <summary>
  ''' Rebuilds the primary key of HistoricoFaixaTempo to include nrSequencia. It makes that column
  ''' NOT NULL, drops each constraint or index found for the table, and then adds a clustered key.
  ''' It runs only when AuditaCampoChave returns False and supTrataDependenciaTabela returns True.
  ''' </summary>
  Private Sub subAlteraChaveHistoricoFaixaTempo()
    If Not AuditaCampoChave("HistoricoFaixaTempo", "nrSequencia", 0) Then
      If supTrataDependenciaTabela(Nothing, glbDatabaseEmpresaODBC, glbPlataforma, "HistoricoFaixaTempo", "nrsequencia", 2) = True Then
        glbSQL = " ALTER TABLE  HISTORICOFAIXATEMPO"
        ' SQL Server does not allow nullable primary key columns, so nrSequencia is altered first;
        ' if this fails, supRollback is called and nothing is dropped.
        glbSQL += " ALTER COLUMN nrSequencia SmallInt Not Null"
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
          supRollback()
          FilePrintLine6(locFile, glbSQL)
          FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
          glbRelatorioCancelado = True
        Else
          ' Lists objects whose parent is this table, which covers its constraints such as the
          ' current primary key.
          glbSQL = "SELECT *"
          glbSQL += " from sysobjects"
          glbSQL += " WHERE parent_obj in"
          glbSQL += " (Select sysindexes.id"
          glbSQL += " from sysindexes, sysobjects"
          glbSQL += " where sysobjects.id = sysindexes.id"
          glbSQL += " and sysobjects.name = 'HistoricoFaixaTempo')"
          If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
            If (glbSnapShot.EOF = False) Then
              While (glbSnapShot.EOF = False)
                glbSQL = "ALTER TABLE HistoricoFaixaTempo"
                ' Each name is wrapped in brackets with every ] doubled, so a name PK]A becomes
                ' [PK]]A]. If DROP CONSTRAINT fails, the same name is tried as an index, and a
                ' failure of both is ignored before moving to the next row.
                glbSQL &= " DROP CONSTRAINT " & "[" & Replace(glbSnapShot!Name.Value & "", "]", "]]") & "]"
                If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
                  glbSQL = "DROP INDEX HistoricoFaixaTempo." & "[" & Replace(glbSnapShot!Name.Value & "", "]", "]]") & "]"
                  If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
                  End If
                End If
                glbSnapShot.MoveNext()
              End While
            Else
              ' Only when no child objects were found, the result set is closed so glbSnapShot can
              ' be reused, and index names are read from sysindexes instead; rows with a NULL name
              ' are skipped.
              glbSnapShot.Close()
              glbSQL = "Select sysindexes.*"
              glbSQL += " from sysindexes, sysobjects"
              glbSQL += " where sysobjects.id = sysindexes.id"
              glbSQL += " and sysobjects.name = 'HistoricoFaixaTempo'"
              If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
                While (glbSnapShot.EOF = False)
                  If Not IsNull(glbSnapShot!Name.Value) Then
                    glbSQL = "ALTER TABLE HistoricoFaixaTempo"
                    glbSQL &= "DROP CONSTRAINT " & "[" & Replace(glbSnapShot!Name.Value & "", "]", "]]") & "]"
                    If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
                      glbSQL = "DROP INDEX HistoricoFaixaTempo." & "[" & Replace(glbSnapShot!Name.Value & "", "]", "]]") & "]"
                      If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
                      End If
                    End If
                  End If
                  glbSnapShot.MoveNext()
                End While
              End If
            End If
            ' Closes whichever result set the two branches left open before glbSnapShot is reused.
            glbSnapShot.Close()
            ' The new key covers cdMatricula, sqContrato, cdFaixa, dtInicioPeriodo and
            ' nrSequencia, so rows may share the first four values when nrSequencia differs. Rows
            ' equal on all five make the statement fail, which triggers rollback and logging.
            glbSQL = "ALTER TABLE HistoricoFaixaTempo WITH NOCHECK ADD"
            glbSQL += " CONSTRAINT PK_HistoricoFaixaTempo PRIMARY KEY CLUSTERED"
            glbSQL += "(cdMatricula, sqContrato, cdFaixa, dtInicioPeriodo, nrSequencia)"
            glbSQL += " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
              supRollback()
              FilePrintLine6(locFile, glbSQL)
              FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
              glbRelatorioCancelado = True
            End If
          End If
        End If
      End If
    End If

  End Sub
  ''' <summary>
  ''' Adds inMovimentoFuncao as nullable FLOAT and sets 0 where it is NULL; a failed ADD exits
  ''' before the UPDATE runs.
  ''' </summary>
  Public Sub subAtualizaHistoricoFaixaTempoConcessao()
    Dim comando As String = ""

    If Not AuditaBaseDados("GP", "HistoricoFaixaTempoConcessao", "inMovimentoFuncao", "", 0) Then
      comando = "ALTER TABLE HistoricoFaixaTempoConcessao ADD inMovimentoFuncao FLOAT NULL"
      ' glbSQL is kept equal to comando because the error lines print glbSQL, so the log shows the
      ' statement that failed.
      glbSQL = comando
      If Not supCreateRecordset(comando, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
        FilePrintLine6(locFile, glbSQL)
        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
        Exit Sub
      End If

      comando = "UPDATE HistoricoFaixaTempoConcessao SET inMovimentoFuncao = 0 WHERE inMovimentoFuncao IS NULL"
      glbSQL = comando
      If Not supCreateRecordset(comando, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
        FilePrintLine6(locFile, glbSQL)
        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If
    End If

  End Sub

  ''' <summary>
  ''' Creates MOVIMENTOFIXO_Historico with a key that starts with DtCompetencia. The same movement
  ''' (CdMatricula, SqContrato, CdVerba, TpCalculo, DtInicioMovto) can then be stored once per
  ''' competency, so two competency months give two rows. A repeat within one competency breaks the
  ''' key.
  ''' </summary>
  Public Sub subCriaTabelaMovimentoFixo_Historico()
    If Not AuditaBaseDados("GP", "MOVIMENTOFIXO_Historico", "", "", 0) Then
      glbSQL = "CREATE TABLE MOVIMENTOFIXO_Historico ("
      glbSQL += "   in13Slr SmallInt Null,"
      glbSQL += "   inFerias SmallInt Null,"
      glbSQL += "   inIncidencia SmallInt Null,"
      glbSQL += "   CdMatricula Int Not Null,"
      glbSQL += "   SqContrato SmallInt Not Null,"
      glbSQL += "   CdVerba SmallInt Not Null,"
      glbSQL += "   TpCalculo SmallInt Not Null,"
      glbSQL += "   DtInicioMovto DateTime Not Null,"
      glbSQL += "   DtCompetencia DateTime Not Null,"
      glbSQL += "   VlMovimento Float Null,"
      glbSQL += "   NrOcorrencia SmallInt Null,"
      glbSQL += "   NrOcorrido SmallInt Null,"
      glbSQL += "   InSuspenso VarChar(1) Null,"
      glbSQL += "   vlSimulado Float Null,"
      glbSQL += "   dtInicioSimulado DateTime Null,"
      glbSQL += "   DtInicioValidade DateTime Null,"
      glbSQL += "   DtFinalValidade DateTime Null,"
      glbSQL += "   vlAnterior Float Null,"
      glbSQL += "   inVlIntegralProp SmallInt Null,"
      glbSQL += "   inRescisao SmallInt Null,"
      glbSQL += "   nrCPF Float Null, "
      glbSQL += "   CONSTRAINT PK_MOVIMENTOFIXO_Historico Primary Key ("
      glbSQL += "      DtCompetencia,"
      glbSQL += "      CdMatricula,"
      glbSQL += "      SqContrato,"
      glbSQL += "      CdVerba,"
      glbSQL += "      TpCalculo,"
      glbSQL += "      DtInicioMovto"
      glbSQL += "      )"
      glbSQL += "   )"

      ' On failure the CREATE statement and the error go to locFile and glbRelatorioCancelado is
      ' set; the other upgrade steps still run.
      If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
        FilePrintLine6(locFile, glbSQL)
        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
      End If
    End If
  End Sub

End Module
