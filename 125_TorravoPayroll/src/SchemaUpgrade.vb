' Brings a company database's schema and seed data up to version 5160110 inside one transaction
' opened by AtualizaVersao5160110. That entry point first runs
' ATUALIZACOES_INTERMEDIARIAS_5160109_10, a fixed sequence of catch-up steps whose outcomes are
' not checked. It then runs three Boolean steps that create tables, columns and indexes, and it
' rolls back at the first one that returns False. Most steps gate their DDL on
' AuditaBaseDados_AuditaDB, build SQL in the shared glbSQL string and read results through the
' shared glbSnapShot, so a step must be done with that recordset before the next step reuses it.
' State-specific trigger work picks a clsTriggerTCE_DB implementation from the company's sgUF
' code.
Imports SULibrary
Imports VBLibrary

Module SchemaUpgrade

  ''' <summary>
  ''' Holds the state-specific trigger object chosen by Atualiza_TCE or
  ''' VI_AtualizaTabelaTCE_5160109_10. Each of them assigns it, calls AtualizaVersao and sets it
  ''' back to Nothing, so it only has a value during one of those calls.
  ''' </summary>
  Private locFactoryTriggerTCE          As clsTriggerTCE_DB
  Private glbSql1                       As String = ""
  Private glbSql2                       As String = ""

  Public Sub AtualizaVersao5160110()

         ' The reference date is read before the error handler is installed, so a failure in
         ' LeDataReferencia goes to the caller instead of to the rollback label.
         glbDtRef = LeDataReferencia()

         On Error GoTo L_Err_AtualizaVersao5160110

         '-----Ok------ TRATAMENTO ALTERAÇÕES COM AMBIENTE DESATUALIZADOS  -----Ok------ 
         supBeginTrans()

         ' The catch-up steps run inside the transaction opened just above. They return no status,
         ' so a quiet failure among them does not stop the Boolean steps that follow.
         ATUALIZACOES_INTERMEDIARIAS_5160109_10()

         ' Each Boolean step returns False after subTrataErro has logged the failing statement.
         ' The whole transaction is then undone, including the catch-up steps, and neither the
         ' later steps nor the version stamp run.
         If VI_CriaTabelasMargemReal() = False Then
             glbRelatorioCancelado = True
             supRollback()
             Exit Sub
         End If

         If AtualizaBloqueioVerbasSaldoNegativo() = False Then
             glbRelatorioCancelado = True
             supRollback()
             Exit Sub
         End If

         If AtualizaConcursoClassificacao() = False Then
             glbRelatorioCancelado = True
             supRollback()
             Exit Sub
         End If

         'TCE
         Atualiza_TCE()

         ' The version is stamped first through supAtualizaVersao and then through
         ' AtualizaVersaoEmpresa, each given 5160110 for both arguments. The commit happens only
         ' when both return True. If either returns False, execution falls through into the error
         ' label below, so a failed stamp and a run-time error end in the same rollback. The
         ' result of Atualiza_TCE just above plays no part in this decision.
         If supAtualizaVersao(5160110, 5160110) Then
            If AtualizaVersaoEmpresa(5160110, 5160110) Then
               supCommitTrans()
               Exit Sub
            End If
         End If

' This label is reached in two ways: by On Error from any statement after the handler was
' installed, or by falling through from a failed version stamp. Both paths undo everything done
' since supBeginTrans.
L_Err_AtualizaVersao5160110:
         supRollback()

  End Sub

  ''' <summary>
  ''' Looks up the company's sgUF code. The first row of the Empresa–Filial join supplies cdPais and
  ''' cdUF, which then select a UnidadeFederacao row from glbDatabase rather than from the company
  ''' database. The function returns an empty string when the join is empty, when no
  ''' UnidadeFederacao row matches, or when either query cannot be opened. In those cases a caller
  ''' comparing against "PR" falls to its default branch.
  ''' </summary>
  Private Function RetornaSiglaUFEmpresa() As String

         Dim locRs As DAORecordset

         RetornaSiglaUFEmpresa = ""

         glbSQL = "SELECT * " & _
                  "FROM Empresa, Filial " & _
                  "WHERE Filial.cdFilial = Empresa.cdFilial "

         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                   RECORDSET_TYPE_SNAPSHOT, glbPlataforma, locRs) Then Exit Function
         ' Only the first joined row is read. When the join returns several rows, the rest have no
         ' effect on the result.
         If Not locRs.EOF Then
            glbSQL = "SELECT * FROM UnidadeFederacao"
            glbSQL = glbSQL & " WHERE cdPais = " & locRs("cdPais").Value
            glbSQL = glbSQL & " AND   cdUF =" & locRs("cdUF").Value
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC,
                                      RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then Exit Function
            ' The second query fills the shared glbSnapShot rather than a local recordset, so it
            ' is closed here before another step reuses it.
            If Not glbSnapShot.EOF Then
               RetornaSiglaUFEmpresa = glbSnapShot("sgUF").Value
            End If
            glbSnapShot.Close()
         End If
         locRs.Close()

  End Function

  ''' <summary>
  ''' Creates SALDO_NEGATIVO_BLOQUEIO_PARAMETRO and then SALDO_NEGATIVO_BLOQUEIO_VERBA. The order
  ''' matters because the foreign key on ID_PARAMETRO needs the parameter table to exist first. Each
  ''' CREATE runs only when AuditaBaseDados_AuditaDB returns False for that table and is sent with
  ''' supExecutaSQL on glbDatabaseEmpresaODBC. The first False result is logged through subTrataErro
  ''' and ends the function.
  ''' </summary>
  Private Function AtualizaBloqueioVerbasSaldoNegativo() As Boolean

         ' The result starts as False, so every Exit Function below reports failure. Only the
         ' final assignment reports success, and it is reached when each block either was skipped
         ' or succeeded.
         AtualizaBloqueioVerbasSaldoNegativo = False

         If Not AuditaBaseDados_AuditaDB("GP", "SALDO_NEGATIVO_BLOQUEIO_PARAMETRO", "", "", 0) Then

             glbSQL = " CREATE TABLE SALDO_NEGATIVO_BLOQUEIO_PARAMETRO ( "
             glbSQL = glbSQL & "  ID INTEGER NOT NULL "
             glbSQL = glbSQL & " ,OPCAO_DESCONTO SMALLINT "
             glbSQL = glbSQL & "  CONSTRAINT PK_SALDO_NEGATIVO_BLOQUEIO_PARAMETRO PRIMARY KEY (ID)) "

             If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                 subTrataErro()
                 Exit Function
             End If
         End If

         If Not AuditaBaseDados_AuditaDB("GP", "SALDO_NEGATIVO_BLOQUEIO_VERBA", "", "", 0) Then

             glbSQL = " CREATE TABLE SALDO_NEGATIVO_BLOQUEIO_VERBA ( "
             glbSQL = glbSQL & "  ID INTEGER NOT NULL "
             glbSQL = glbSQL & " ,ID_PARAMETRO INTEGER NOT NULL "
             glbSQL = glbSQL & " ,ID_VERBA SMALLINT NOT NULL "
             glbSQL = glbSQL & " ,NR_PRIORIDADE SMALLINT NOT NULL "
             glbSQL = glbSQL & " CONSTRAINT PK_SALDO_NEGATIVO_BLOQUEIO_VERBA PRIMARY KEY (ID), "
             glbSQL = glbSQL & " CONSTRAINT [FK_SALDO_NEGATIVO_BLOQUEIO_PARAMETRO-SALDO_NEGATIVO_BLOQUEIO_VERBA] FOREIGN KEY (ID_PARAMETRO) REFERENCES SALDO_NEGATIVO_BLOQUEIO_PARAMETRO (ID)) "

             If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                 subTrataErro()
                 Exit Function
             End If

             ' The unique index on (ID_PARAMETRO, ID_VERBA) lets each ID_VERBA appear at most once
             ' per parameter row. It is built only in the same pass that creates the table, so a
             ' table that already existed is not given the index here.
             glbSQL = "CREATE UNIQUE INDEX UX_SALDO_NEGATIVO_BLOQUEIO_VERBA ON SALDO_NEGATIVO_BLOQUEIO_VERBA (ID_PARAMETRO,ID_VERBA)"
             If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                 subTrataErro()
                 Exit Function
             End If

         End If

         AtualizaBloqueioVerbasSaldoNegativo = True

  End Function

  ''' <summary>
  ''' Chooses the trigger implementation for the company's state. "PR" gets clsTriggerTCEPR_Versao,
  ''' and every other value gets clsTriggerTCE_DBClass, including the empty string from a failed
  ''' lookup. Either object is used through the clsTriggerTCE_DB field and released as soon as
  ''' AtualizaVersao returns.
  ''' </summary>
  Private Sub Atualiza_TCE()
    Dim locSiglaUF As String

    locSiglaUF = RetornaSiglaUFEmpresa()
    If locSiglaUF = "PR" Then
        locFactoryTriggerTCE = New clsTriggerTCEPR_Versao
    Else
        locFactoryTriggerTCE = New clsTriggerTCE_DBClass
    End If

    locFactoryTriggerTCE.AtualizaVersao()
    locFactoryTriggerTCE = Nothing

  End Sub

  ''' <summary>
  ''' Creates the MARGEM_REAL tables in the order their foreign keys need: MARGEM_REAL_PARAMETRO
  ''' before MARGEM_REAL_VERBA_DESCONTO, and MARGEM_REAL_VERBA_REJEIT before
  ''' MARGEM_REAL_VERBA_REJEIT_FUNC. It then extends SEQUENCIAIMPORTACAO and creates
  ''' SEQUENCIA_IMPORTACAO_HISTORICO. Each block runs only when AuditaBaseDados_AuditaDB returns
  ''' False for its table or column. The first failing statement is logged and the function returns
  ''' False, leaving the later blocks undone.
  ''' </summary>
  Private Function VI_CriaTabelasMargemReal() As Boolean

         VI_CriaTabelasMargemReal = False

         If Not AuditaBaseDados_AuditaDB("GP", "MARGEM_REAL_PARAMETRO", "", "", 0) Then

             glbSQL = " CREATE TABLE MARGEM_REAL_PARAMETRO ( "
             glbSQL = glbSQL & "     [ID] SMALLINT IDENTITY(1, 1) NOT NULL, "
             glbSQL = glbSQL & "     [ID_VERBA_MARGEM_REAL] SMALLINT NOT NULL, "
             glbSQL = glbSQL & "     [OPCAO_DESCONTO] SMALLINT NOT NULL, "
             glbSQL = glbSQL & "     CONSTRAINT [PK_MARGEM_REAL_PARAMETRO] PRIMARY KEY (ID)) "

             If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                 subTrataErro()
                 Exit Function
             End If

         End If

         If Not AuditaBaseDados_AuditaDB("GP", "MARGEM_REAL_VERBA_DESCONTO", "", "", 0) Then

             glbSQL = " CREATE TABLE MARGEM_REAL_VERBA_DESCONTO ( "
             glbSQL = glbSQL & "     [ID] SMALLINT IDENTITY(1, 1) NOT NULL, "
             glbSQL = glbSQL & "     [ID_MARGEM_REAL_PARAMETRO] SMALLINT NOT NULL, "
             glbSQL = glbSQL & "     [SEQUENCIA] SMALLINT NOT NULL, "
             glbSQL = glbSQL & "     [ID_VERBA] SMALLINT NOT NULL, "
             glbSQL = glbSQL & "     CONSTRAINT [PK_MARGEM_REAL_VERBA_DESCONTO] PRIMARY KEY (ID), "
             glbSQL = glbSQL & "     CONSTRAINT [FK_MAR_RE_PAR-VER_DESC_MAR_RE] FOREIGN KEY (ID_MARGEM_REAL_PARAMETRO) REFERENCES MARGEM_REAL_PARAMETRO (ID)) "

             If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                 subTrataErro()
                 Exit Function
             End If

         End If

         ' The foreign key points at VERBA(cdVerba), so that table must already exist and ID_VERBA
         ' must hold an existing verba code. ID is a SMALLINT identity, which caps the row numbers
         ' at 32767.
         If Not AuditaBaseDados_AuditaDB("GP", "MARGEM_REAL_VERBA_REJEIT", "", "", 0) Then

             glbSQL = " CREATE TABLE MARGEM_REAL_VERBA_REJEIT (  "
             glbSQL = glbSQL & "     [ID] SMALLINT IDENTITY(1, 1) NOT NULL  "
             glbSQL = glbSQL & "     ,[COMPETENCIA] DATETIME NOT NULL  "
             glbSQL = glbSQL & "     ,[ID_VERBA] SMALLINT NOT NULL "
             glbSQL = glbSQL & "     ,[INDICADOR_TIPO] SMALLINT NOT NULL "
             glbSQL = glbSQL & "     ,CONSTRAINT [PK_MAR_REAL_VERBA_REJEIT] PRIMARY KEY (ID)  "
             glbSQL = glbSQL & "     ,CONSTRAINT [FK_VERBA-MAR_REAL_VERBA_REJEIT] FOREIGN KEY ([ID_VERBA]) REFERENCES VERBA (cdVerba))  "

             If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                 subTrataErro()
                 Exit Function
             End If

         End If

         ' A MARGEM_REAL_VERBA_REJEIT created just above already has INDICADOR_TIPO, so this block
         ' only acts on a table that existed earlier without that column; the check passes type
         ' "N" and size 2. Because the column is NOT NULL, the DEFAULT (1) is what gives existing
         ' rows a value. SQL Server rejects adding a NOT NULL column without a default to a table
         ' that has rows.
         If Not AuditaBaseDados_AuditaDB("GP", "MARGEM_REAL_VERBA_REJEIT", "INDICADOR_TIPO", "N", 2) Then

             glbSQL = "ALTER TABLE MARGEM_REAL_VERBA_REJEIT ADD INDICADOR_TIPO SMALLINT NOT NULL DEFAULT (1)"
             If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                 subTrataErro()
                 Exit Function
             End If
         End If

         If Not AuditaBaseDados_AuditaDB("GP", "MARGEM_REAL_VERBA_REJEIT_FUNC", "", "", 0) Then

             glbSQL = " CREATE TABLE MARGEM_REAL_VERBA_REJEIT_FUNC (  "
             glbSQL = glbSQL & "     [ID] SMALLINT IDENTITY(1, 1) NOT NULL  "
             glbSQL = glbSQL & "     ,[ID_MARGEM_REAL_VERBA_REJEIT] SMALLINT NOT NULL  "
             glbSQL = glbSQL & "     ,[CD_MATRICULA] INTEGER NOT NULL  "
             glbSQL = glbSQL & "     ,[SQ_CONTRATO] SMALLINT NOT NULL "
             glbSQL = glbSQL & "     ,[VALOR] FLOAT NOT NULL "
             glbSQL = glbSQL & "     ,CONSTRAINT [PK_MAR_REAL_VERBA_REJEIT_FUNC] PRIMARY KEY (ID)  "
             glbSQL = glbSQL & "     ,CONSTRAINT [FK_M_R_VER_R-M_R_VER_R_FUNC] FOREIGN KEY ([ID_MARGEM_REAL_VERBA_REJEIT]) REFERENCES MARGEM_REAL_VERBA_REJEIT (ID)) "

             If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                 subTrataErro()
                 Exit Function
             End If

         End If

         ' The three SEQUENCIAIMPORTACAO columns are nullable, so adding them needs no default and
         ' existing rows get NULL. The two position columns are stored as VARCHAR(10) text rather
         ' than numbers.
         If Not AuditaBaseDados_AuditaDB("GP", "SEQUENCIAIMPORTACAO", "ArqImportado", "B", 0) Then
             glbSQL = "ALTER TABLE SEQUENCIAIMPORTACAO ADD ArqImportado IMAGE NULL"
             If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                 subTrataErro()
                 Exit Function
             End If
         End If

         If Not AuditaBaseDados_AuditaDB("GP", "SEQUENCIAIMPORTACAO", "PoscdMatricula", "A", 10) Then
             glbSQL = "ALTER TABLE SEQUENCIAIMPORTACAO ADD PoscdMatricula VARCHAR(10) NULL"
             If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                 subTrataErro()
                 Exit Function
             End If
         End If

         If Not AuditaBaseDados_AuditaDB("GP", "SEQUENCIAIMPORTACAO", "PossqContrato", "A", 10) Then
             glbSQL = "ALTER TABLE SEQUENCIAIMPORTACAO ADD PossqContrato VARCHAR(10) NULL"
             If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                 subTrataErro()
                 Exit Function
             End If
         End If

         ' CODIGO_CRITICA is the only NOT NULL column given a default (0). Inserts into this table
         ' must therefore supply ID_CALENDARIO, DATA_IMPORTACAO, TIPO_CALCULO,
         ' SEQUENCIA_HABILITACAO and NUMERO_SEQUENCIA, while ID comes from the identity starting
         ' at 1.
         If Not AuditaBaseDados_AuditaDB("GP", "SEQUENCIA_IMPORTACAO_HISTORICO", "", "", 0) Then
             glbSQL = " CREATE TABLE [SEQUENCIA_IMPORTACAO_HISTORICO]( "
             glbSQL = glbSQL & "  [ID] [int] IDENTITY(1,1) NOT NULL, "
             glbSQL = glbSQL & "  [ID_CALENDARIO] [int] NOT NULL, "
             glbSQL = glbSQL & "  [DATA_IMPORTACAO] [datetime] NOT NULL, "
             glbSQL = glbSQL & "  [TIPO_CALCULO] [smallint] NOT NULL, "
             glbSQL = glbSQL & "  [SEQUENCIA_HABILITACAO] [smallint] NOT NULL, "
             glbSQL = glbSQL & "  [NUMERO_SEQUENCIA] [float] NOT NULL, "
             glbSQL = glbSQL & "  [DESCRICAO_SEQUENCIA] [varchar](50) NULL, "
             glbSQL = glbSQL & "  [ID_VERBA] [smallint] NULL, "
             glbSQL = glbSQL & "  [CODIGO_CRITICA] [smallint] NOT NULL DEFAULT (0), "
             glbSQL = glbSQL & "  [POSICAO_CODIGO_MATRICULA] [varchar](10) NULL, "
             glbSQL = glbSQL & "  [POSICAO_SEQUENCIA_CONTRATO] [varchar](10) NULL, "
             glbSQL = glbSQL & "  [ARQUIVO_IMPORTADO] [Image] NULL, "
             glbSQL = glbSQL & "  CONSTRAINT [PK_SEQUENCIA_IMPORTACAO_HIST] PRIMARY KEY (ID),  "
             glbSQL = glbSQL & "  CONSTRAINT [FK_VERBA-SEQUENCIA_IMPORT_HIST] FOREIGN KEY ([ID_VERBA]) REFERENCES VERBA (cdVerba)) "

             If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                 subTrataErro()
                 Exit Function
             End If

         End If

         VI_CriaTabelasMargemReal = True

  End Function

  ''' <summary>
  ''' Adds inIndio and inAfrodescendente to CONC_Classificacao. Both the ALTER and the UPDATE are
  ''' sent through supCreateRecordset dynaset calls instead of supExecutaSQL, and a failure of
  ''' either is logged and returns False.
  ''' </summary>
  Private Function AtualizaConcursoClassificacao() As Boolean

         AtualizaConcursoClassificacao = False

         If Not AuditaBaseDados_AuditaDB("GP", "CONC_Classificacao", "inIndio", " ", 0) Then
             glbSQL = "ALTER TABLE CONC_Classificacao ADD COLUMN inIndio SMALLINT"
             If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
                 subTrataErro()
                 Exit Function
             End If

             ' The column was just added as nullable with no default, so every existing row is
             ' NULL at this point and this UPDATE sets all of them to 0. It sits inside the same
             ' guard, so NULLs written later are left alone.
             glbSQL = "UPDATE CONC_Classificacao set inIndio = 0"
             glbSQL = glbSQL & " where inIndio is null"
             If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
                 subTrataErro()
                 Exit Function
             End If
         End If

         If Not AuditaBaseDados_AuditaDB("GP", "CONC_Classificacao", "inAfrodescendente", " ", 0) Then
             glbSQL = "ALTER TABLE CONC_Classificacao ADD COLUMN inAfrodescendente SMALLINT"
             If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
                 subTrataErro()
                 Exit Function
             End If

             glbSQL = "UPDATE CONC_Classificacao set inAfrodescendente = 0"
             glbSQL = glbSQL & " where inAfrodescendente is null"
             If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
                 subTrataErro()
                 Exit Function
             End If
         End If

         AtualizaConcursoClassificacao = True

  End Function

  ''' <summary>
  ''' Records a failed step by setting glbRelatorioCancelado and writing glbSQL plus the current Err
  ''' number and message to locFile. It must run while glbSQL still holds the failing statement and
  ''' before Err is cleared. That is why each caller invokes it right after the call that failed.
  ''' </summary>
  Private Sub subTrataErro()
      glbRelatorioCancelado = True
      VB6FileMethods.FilePrintLine6(locFile, glbSQL)
      VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
  End Sub

  ''' <summary>
  ''' Runs the catch-up steps in a fixed order. None of them returns a status, so only an unhandled
  ''' run-time error can interrupt the sequence. Steps that use Try/Catch deal with their own
  ''' exceptions and never reach the handler below.
  ''' </summary>
  Public Sub ATUALIZACOES_INTERMEDIARIAS_5160109_10()

    On Error GoTo L_Err_ATUALIZACOES_INTERMEDIARIAS_5160109_10

    VI_IncluiIndicadorFuncional1004_5160109_10()
    VI_AtualizaTabelaInstalacao13Salario_5160109_10()
    VI_AtualizaTabelaTCE_5160109_10()

    VI_AtualizaTabelaEventoFuncional_5160109_10()
    VI_AtualizaTabelaPessoa_5160109_10()
    VI_DeletaRegistrosDuplicadosTCESPCargoGP_5160109_10()
    VI_AtualizaTabelaLotacao_5160109_10()
    VI_AtualizaTabelaCampoBaseDadosGerador_5160109_10()
    VI_AtualizaTabelaLocal_5160109_10()
    VI_AtualizaTabelaLocalContabil_5160109_10()
    VI_AjustaCampoEntidade_Audesp_5160109_10()
    VI_Ajusta_AgentePublico_5160109_10()

    VI_Completa_Calendário_5160109_10()

    VI_AcertaIndiceFichaFinanceira_5160109_10()

    Exit Sub

L_Err_ATUALIZACOES_INTERMEDIARIAS_5160109_10:
    ' supVerificaErro decides what happens next. A result of 1 makes Resume retry the statement
    ' that raised the error. A result of 2 clears the form and restores the default mouse pointer.
    ' In every case that does not retry, the remaining steps are skipped and the sub returns
    ' normally, so AtualizaVersao5160110 carries on with its own steps instead of rolling back.
    Select Case supVerificaErro(Err)
      Case 1
        Resume
      Case 2
        supLimpaForm(Nothing)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Select
  End Sub

  ''' <summary>
  ''' Makes sure row cdCampo 203 of CAMPOBASEDADOSGERADOR has nrTamanho 40. The SELECT finds a row
  ''' only when that size is already set, and an empty result triggers the UPDATE. If no row with
  ''' cdCampo 203 exists, the UPDATE changes nothing. Failures of both calls are ignored through the
  ''' empty If blocks.
  ''' </summary>
  Sub VI_AtualizaTabelaCampoBaseDadosGerador_5160109_10()

    glbSQL = "Select nrTamanho from CAMPOBASEDADOSGERADOR"
    glbSQL = glbSQL & " Where cdCampo = 203"
    glbSQL = glbSQL & "   and nrTamanho = 40"

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
    End If
    If glbSnapShot.EOF Then
        glbSQL = " Update CAMPOBASEDADOSGERADOR"
        glbSQL = glbSQL & " Set nrTamanho = 40"
        glbSQL = glbSQL & " Where cdCampo = 203"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
        End If
    End If

    ' This Close acts on the snapshot from the SELECT. The dynaset UPDATE between the two is
    ' therefore expected to leave glbSnapShot as it was.
    glbSnapShot.Close()

  End Sub

  ''' <summary>
  ''' Adds dtFimOcorrencia as a nullable column, so existing EVENTOFUNCIONAL rows hold NULL there. A
  ''' failed ALTER is ignored.
  ''' </summary>
  Public Sub VI_AtualizaTabelaEventoFuncional_5160109_10()

    If Not AuditaBaseDados_AuditaDB("GP", "EVENTOFUNCIONAL", "dtFimOcorrencia", " ", 0) Then
        glbSQL = "Alter table EVENTOFUNCIONAL add dtFimOcorrencia DATETIME"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET,
                                  glbPlataforma) Then
        End If
    End If

  End Sub

  ''' <summary>
  ''' Adds dsLocalEstendido and seeds it from dsLocal. The copy must follow the ALTER and sits
  ''' inside the same guard, so it happens only in the pass that creates the column and never
  ''' overwrites values edited later. Because the column is nullable, the single-space DEFAULT
  ''' applies only to rows inserted afterwards without a value.
  ''' </summary>
  Public Sub VI_AtualizaTabelaLocal_5160109_10()

    If Not AuditaBaseDados_AuditaDB("GP", "Local", "dsLocalEstendido", " ", 0) Then
        glbSQL = "Alter table Local add dsLocalEstendido VARCHAR (50) DEFAULT ' '"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET,
                                  glbPlataforma) Then
        End If

        glbSQL = "Update Local set dsLocalEstendido = dsLocal"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET,
                                  glbPlataforma) Then
        End If
    End If

  End Sub

  ''' <summary>
  ''' Uses the same two-step pattern for LocalContabil: the column is added, then DsLocalContabil is
  ''' copied into dsLocalContEstendido once, in the pass that adds it.
  ''' </summary>
  Public Sub VI_AtualizaTabelaLocalContabil_5160109_10()

    If Not AuditaBaseDados_AuditaDB("GP", "LocalContabil", "dsLocalContEstendido", " ", 0) Then
        glbSQL = "Alter table LocalContabil add dsLocalContEstendido VARCHAR (50) DEFAULT ' '"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET,
                                  glbPlataforma) Then
        End If

        glbSQL = "Update LocalContabil set dsLocalContEstendido = DsLocalContabil"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET,
                                  glbPlataforma) Then
        End If
    End If

  End Sub

  ''' <summary>
  ''' Unlike the add-column checks, this one passes type "A" and size 50, and it issues ALTER COLUMN
  ''' rather than ADD. Whenever the check returns False, the existing sgLotacao column is redefined
  ''' as VARCHAR(50).
  ''' </summary>
  Public Sub VI_AtualizaTabelaLotacao_5160109_10()

    If Not AuditaBaseDados_AuditaDB("GP", "Lotacao", "sgLotacao", "A", 50) Then
        glbSQL = "Alter table Lotacao alter column sgLotacao VARCHAR (50) "
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET,
                                  glbPlataforma) Then
        End If

    End If

  End Sub

  ''' <summary>
  ''' The new column is nullable, so existing PESSOA rows keep NULL. The single-space DEFAULT only
  ''' applies to rows inserted later without a value.
  ''' </summary>
  Public Sub VI_AtualizaTabelaPessoa_5160109_10()

    If Not AuditaBaseDados_AuditaDB("GP", "PESSOA", "dsOrgaoEmissoCartReserv", " ", 0) Then
        glbSQL = "Alter table PESSOA add dsOrgaoEmissoCartReserv VARCHAR (50) DEFAULT ' '"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET,
                                  glbPlataforma) Then
        End If
    End If

  End Sub

  ''' <summary>
  ''' Replaces the inPerde14Sal flag on Ausencia and MOTIVOAFASTAMENTOINTERVALO with a new
  ''' GRUPOFALTAAFAST group, and runs only while the check on Ausencia.inPerde14Sal returns True.
  ''' The group collects every flagged absence and interval and is registered in
  ''' GRUPO_FALTAS_AFAST_14SAL. The flag column is then dropped from both tables and their
  ''' _Historico copies. GRUPO_FALTAS_AFAST_14SAL must already exist for that INSERT.
  ''' </summary>
  Public Sub VI_ConverteGrupoFaltasAfast14Salario_5160109_10()

    Dim nrCdGrupo As Integer

    If AuditaBaseDados_AuditaDB("GP", "AUSENCIA", "inPerde14Sal", " ", 0) Then
        ' Probes codes 1, 2, 3 and so on until a SELECT comes back empty, then uses that code. The
        ' result is the lowest unused positive code, not one past the highest. For example, with
        ' groups 1, 2 and 4 present, the loop stops at 3. Each probe closes its snapshot before
        ' the next one opens.
        Do While True
           nrCdGrupo = nrCdGrupo + 1
           glbSQL = "Select CdGrupo from GRUPOFALTAAFAST"
           glbSQL = glbSQL & " where cdGrupo =" & nrCdGrupo
           If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
           End If
           If glbSnapShot.EOF Then
               glbSnapShot.Close()
               Exit Do
           Else
               glbSnapShot.Close()
           End If
        Loop

        ' This snapshot of flagged Ausencia rows stays open across the two INSERTs below and is
        ' read only in the loop after them. Those dynaset calls must therefore leave glbSnapShot
        ' untouched.
        glbSQL = "Select * from Ausencia "
        glbSQL = glbSQL & " where inPerde14Sal = -1"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO dbo.GRUPOFALTAAFAST (CdGrupo, NmGrupo)"
        glbSQL = glbSQL & " VALUES ("
        glbSQL = glbSQL & nrCdGrupo & ","
        ' The group name goes through supDuplicaAspas and is wrapped in double-quote characters,
        ' not single quotes.
        glbSQL = glbSQL & """" & supDuplicaAspas("Grupo para 14º Salário") & """"
        glbSQL = glbSQL & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
        End If

        ' A single day-range row, sequence 1, spans NrDiasDe 1 through NrDiasAte 9999, with 99999
        ' as NrDiasTabela.
        glbSQL = "INSERT INTO dbo.GRUPOFALTAAFASTITEMDIA (CdGrupo, nrSequencia, NrDiasDe, NrDiasAte, NrDiasTabela)"
        glbSQL = glbSQL & "VALUES ("
        glbSQL = glbSQL & nrCdGrupo & ","
        glbSQL = glbSQL & "1,"
        glbSQL = glbSQL & "1,"
        glbSQL = glbSQL & "9999,"
        glbSQL = glbSQL & "99999"
        glbSQL = glbSQL & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
        End If

        ' Each flagged absence becomes an item of tpItem 1 with sqIntervalo 0. The
        ' MOTIVOAFASTAMENTOINTERVALO loop below adds tpItem 2 items that carry their own
        ' sqIntervalo. Both loops set inNaoAlteraPeriodoFerias to -1, the same true value the
        ' flags use in this module.
        Do While Not glbSnapShot.EOF

           glbSQL = "INSERT INTO dbo.GRUPOFALTAAFASTITEM (CdGrupo, tpItem, cdItem, sqIntervalo, inNaoAlteraPeriodoFerias)"
           glbSQL = glbSQL & " VALUES ("
           glbSQL = glbSQL & nrCdGrupo & " , "
           glbSQL = glbSQL & " 1, "
           glbSQL = glbSQL & glbSnapShot("cdAusencia").Value & ", "
           glbSQL = glbSQL & "0, "
           glbSQL = glbSQL & "-1 "
           glbSQL = glbSQL & ")"
           If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
           End If
           glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        glbSQL = "Select * from MOTIVOAFASTAMENTOINTERVALO "
        glbSQL = glbSQL & " where inPerde14Sal = -1"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
        End If

        Do While Not glbSnapShot.EOF

           glbSQL = "INSERT INTO dbo.GRUPOFALTAAFASTITEM (CdGrupo, tpItem, cdItem, sqIntervalo, inNaoAlteraPeriodoFerias)"
           glbSQL = glbSQL & " VALUES ("
           glbSQL = glbSQL & nrCdGrupo & " , "
           glbSQL = glbSQL & " 2, "
           glbSQL = glbSQL & glbSnapShot("cdAfastamento").Value & ", "
           glbSQL = glbSQL & glbSnapShot("sqIntervalo").Value & ", "
           glbSQL = glbSQL & "-1 "
           glbSQL = glbSQL & ")"
           If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
           End If
           glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        glbSQL = "INSERT INTO dbo.GRUPO_FALTAS_AFAST_14SAL (CD_GRUPO)"
        glbSQL = glbSQL & " VALUES ("
        glbSQL = glbSQL & nrCdGrupo
        glbSQL = glbSQL & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
        End If

        ' Dependencies on inPerde14Sal are handled for all four tables before any column is
        ' dropped, because SQL Server refuses to drop a column that an index, constraint or
        ' default still references. The results of these calls and of the drops are not checked.
        supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "Ausencia", "inPerde14Sal", 2)
        supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "MOTIVOAFASTAMENTOINTERVALO", "inPerde14Sal", 2)
        supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "Ausencia_Historico", "inPerde14Sal", 2)
        supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "MOTIVOAFASTAMENTOINTERVALO_Historico", "inPerde14Sal", 2)

        glbSQL = "Alter Table Ausencia Drop Column inPerde14Sal"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
        End If
        glbSQL = "Alter Table MOTIVOAFASTAMENTOINTERVALO Drop Column inPerde14Sal"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
        End If
        glbSQL = "Alter Table Ausencia_Historico Drop Column inPerde14Sal"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
        End If
        glbSQL = "Alter Table MOTIVOAFASTAMENTOINTERVALO_Historico Drop Column inPerde14Sal"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
        End If

    End If

  End Sub

  ''' <summary>
  ''' Both columns are NOT NULL smallints. The DEFAULT 0 is what lets each ALTER succeed on a table
  ''' that has rows, and it gives every existing row 0.
  ''' </summary>
  Public Sub VI_AtualizaTabelaInstalacao13Salario_5160109_10()

    If Not AuditaBaseDados_AuditaDB("GP", "Instalacao13Salario", "cdVerbaAdtoProvento", " ", 0) Then
        glbSQL = "Alter table Instalacao13Salario add cdVerbaAdtoProvento smallint not null default 0"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET,
                                  glbPlataforma) Then
        End If
    End If

    If Not AuditaBaseDados_AuditaDB("GP", "Instalacao13Salario", "cdVerbaAdtoDesconto", " ", 0) Then
        glbSQL = "Alter table Instalacao13Salario add cdVerbaAdtoDesconto smallint not null default 0"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET,
                                  glbPlataforma) Then
        End If
    End If

  End Sub

  ''' <summary>
  ''' Adds inPagamentoProporcional with DEFAULT 0 and then sets every existing row to -1. As a
  ''' result, rows present at upgrade time hold -1, while rows inserted later without a value get 0.
  ''' The UPDATE must follow the ALTER and runs only in the pass that adds the column.
  ''' </summary>
  Public Sub VI_AtualizaTabelaInstalacao14Salario_5160109_10()

    If Not AuditaBaseDados_AuditaDB("GP", "Instalacao14Salario", "inPagamentoProporcional", " ", 0) Then
        glbSQL = "Alter table Instalacao14Salario add inPagamentoProporcional smallint not null default 0"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET,
                                  glbPlataforma) Then
        End If

        glbSQL = "Update Instalacao14Salario set inPagamentoProporcional = -1"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET,
                                  glbPlataforma) Then
        End If
    End If

  End Sub

  ''' <summary>
  ''' Picks the trigger implementation by state. "SP" gets clsTriggerTCESP_Versao, "ES" gets
  ''' clsTriggerTCEES_Versao, and anything else gets clsTriggerTCE_DBClass, including an empty
  ''' lookup. The state lookup can run twice, once per comparison, and each run costs two queries.
  ''' </summary>
  Public Sub VI_AtualizaTabelaTCE_5160109_10()

    If RetornaSiglaUFEmpresa_5160109_10() = "SP" Then
        locFactoryTriggerTCE = New clsTriggerTCESP_Versao
    ElseIf RetornaSiglaUFEmpresa_5160109_10() = "ES" Then
        locFactoryTriggerTCE = New clsTriggerTCEES_Versao
    Else
        locFactoryTriggerTCE = New clsTriggerTCE_DBClass
    End If

    locFactoryTriggerTCE.AtualizaVersao()
    locFactoryTriggerTCE = Nothing

  End Sub

  ''' <summary>
  ''' The primary key is on CD_GRUPO, not on the identity ID. Each group code can be registered only
  ''' once, and a second INSERT of the same code fails. ID is a BIGINT identity that only numbers
  ''' the rows.
  ''' </summary>
  Public Sub VI_CriaTabelaGRUPO_FALTAS_AFAST_14SAL_5160109_10()

    If Not AuditaBaseDados_AuditaDB("GP", "GRUPO_FALTAS_AFAST_14SAL", " ", " ", 0) Then
        glbSQL = " CREATE TABLE dbo.GRUPO_FALTAS_AFAST_14SAL"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " ID            BIGINT IDENTITY NOT NULL,"
        glbSQL = glbSQL & " CD_GRUPO      SMALLINT,"
        glbSQL = glbSQL & " CONSTRAINT PK_GRUPO_FALTAS_AFAST_14SAL PRIMARY KEY (CD_GRUPO)"
        glbSQL = glbSQL & " )"
        If Not supCreateRecordset(glbSQL, 128,
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
        End If
    End If

  End Sub

  ''' <summary>
  ''' Inserts indicator 1004 and its sequences 1 and 2 only when no IndicadorFuncional row with that
  ''' code exists. The state is looked up first because inObrigatorioFuncionario is -1 for "ES" and
  ''' 0 otherwise. The sequence rows have no existence check of their own, so they are inserted only
  ''' in the pass that inserts the indicator.
  ''' </summary>
  Public Sub VI_IncluiIndicadorFuncional1004_5160109_10()

    Dim locSiglaUF As String

    locSiglaUF = RetornaSiglaUFEmpresa_5160109_10()
    glbSQL = "Select * from IndicadorFuncional"
    glbSQL = glbSQL & " where cdIndicador = 1004"
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
    End If
    If glbSnapShot.EOF Then
        glbSQL = "INSERT INTO dbo.IndicadorFuncional (cdIndicador, dsIndicador, cdGrupoIndicador, nrSequenciaGrupo, inObrigatorioFuncionario)"
        glbSQL = glbSQL & " VALUES (1004, 'Tipo de Fundo Prev. (ES)', 0, 0,"
        If locSiglaUF = "ES" Then
            glbSQL = glbSQL & "-1"
        Else
            glbSQL = glbSQL & "0"
        End If
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO dbo.IndicadorFuncionalSequencia (cdIndicador, nrSequencia, dsSequencia)"
        glbSQL = glbSQL & "VALUES (1004, 1, 'Previdenciário')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO dbo.IndicadorFuncionalSequencia (cdIndicador, nrSequencia, dsSequencia)"
        glbSQL = glbSQL & " VALUES (1004, 2, 'Financeiro')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
        End If
    End If
    glbSnapShot.Close()

  End Sub

  ''' <summary>
  ''' Performs the same lookup as RetornaSiglaUFEmpresa, for use by the catch-up steps. It returns
  ''' sgUF, or an empty string when the join is empty, when no UnidadeFederacao row matches, or when
  ''' either query cannot be opened.
  ''' </summary>
  Private Function RetornaSiglaUFEmpresa_5160109_10() As String

         Dim locRs As DAORecordset

         RetornaSiglaUFEmpresa_5160109_10 = ""

         glbSQL = "SELECT * " & _
                  "FROM Empresa, Filial " & _
                  "WHERE Filial.cdFilial = Empresa.cdFilial "

         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                   RECORDSET_TYPE_SNAPSHOT, glbPlataforma, locRs) Then Exit Function
         If Not locRs.EOF Then
            glbSQL = "SELECT * FROM UnidadeFederacao"
            glbSQL = glbSQL & " WHERE cdPais = " & locRs("cdPais").Value
            glbSQL = glbSQL & " AND   cdUF =" & locRs("cdUF").Value
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC,
                                      RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then Exit Function
            If Not glbSnapShot.EOF Then
               RetornaSiglaUFEmpresa_5160109_10 = glbSnapShot("sgUF").Value
            End If
            glbSnapShot.Close()
         End If
         locRs.Close()

  End Function

  ''' <summary>
  ''' Runs only for "SP". For every cdcargo in TCSPCargoGP that has more than one row, the
  ''' correlated subquery yields the highest id, and that row is deleted. One pass removes one row
  ''' per repeated code. For example, a cdcargo with ids 3, 8 and 12 loses 12 and keeps 3 and 8.
  ''' </summary>
  Public Sub VI_DeletaRegistrosDuplicadosTCESPCargoGP_5160109_10()

    If RetornaSiglaUFEmpresa_5160109_10() = "SP" Then
        glbSQL = " Delete t1 From TCSPCargoGP t1"
        glbSQL = glbSQL & " Where id in (Select max(id) From TCSPCargoGP t2"
        glbSQL = glbSQL & "             Where t1.cdcargo = t2.cdcargo"
        glbSQL = glbSQL & " HAVING count(*) > 1"
        glbSQL = glbSQL & "           )"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
        End If
    End If

  End Sub

  ''' <summary>
  ''' Looks for a cdEntidade column on TCSPEntidadeAudesp whose stored length is 2. If one is found,
  ''' its dependencies are handled, it becomes int NOT NULL, and it gets a clustered primary key.
  ''' Once converted, the int column has length 4, so the query comes back empty and later runs do
  ''' nothing. This work uses its own supBeginTrans/supCommitTrans pair while the caller's
  ''' transaction is open.
  ''' </summary>
  Public Sub VI_AjustaCampoEntidade_Audesp_5160109_10()

    glbSQL = " SELECT syscolumns.name, length, syscolumns.type " & _
             "   FROM syscolumns, sysobjects " & _
             "  WHERE syscolumns.id = sysobjects.id " & _
             "    AND sysobjects.xtype = 'U' and sysobjects.Name = 'TCSPEntidadeAudesp' " & _
             "    AND syscolumns.name = 'cdEntidade' " & _
             "    AND syscolumns.length = 2 "

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
    End If

    If Not glbSnapShot.EOF Then
        ' -- Existem dependências que precisam ser tratadas
        If supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "TCSPEntidadeAudesp", "cdEntidade", 2) = True Then
            supBeginTrans()
            glbSQL = "ALTER TABLE TCSPEntidadeAudesp ALTER COLUMN cdEntidade int  NOT NULL  "
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                supRollback()
                Exit Sub
            End If

            glbSQL = "ALTER TABLE TCSPEntidadeAudesp WITH NOCHECK ADD"
            ' A failure of either ALTER rolls back this step's transaction before the primary key
            ' is in place.
            glbSQL = glbSQL & " CONSTRAINT PK_TCSPEntidadeAudesp PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdEntidade)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                supRollback()
                Exit Sub
            End If

            supCommitTrans()
        End If
    End If

  End Sub

  ''' <summary>
  ''' Drops every constraint, index and statistics object of the named table except primary keys.
  ''' The catalog query labels a sysindexes entry CONSTRAINT when a sysobjects row of the table with
  ''' the same name has xtype PK, FK, U or UX. It labels the entry STATISTICS when its status has
  ''' either bit of the mask set, and INDEX otherwise. A UNION adds every foreign key constraint of
  ''' the table. The function returns True after processing the whole list, and False when the query
  ''' or a DROP CONSTRAINT fails or when an exception is shown.
  ''' </summary>
  Private Function funRemoveStatisticsConstraintsTabela_5160109_10(ByVal parnmTabela As String) As Boolean

         Dim locRs As DAORecordset
         Dim locSQL As String

         locSQL = ""
         funRemoveStatisticsConstraintsTabela_5160109_10 = False
         Try

             locSQL = "SELECT"
             locSQL = locSQL & "   CASE"
             locSQL = locSQL & "     WHEN EXISTS (SELECT"
             locSQL = locSQL & "                    '*'"
             locSQL = locSQL & "                  FROM"
             locSQL = locSQL & "                     Sysobjects AS Sysobjects "
             locSQL = locSQL & "                  WHERE  Sysobjects.Name = Sysindexes.Name"
             locSQL = locSQL & "                     AND Sysobjects.Parent_obj =  Object_Id('" & parnmTabela & " ')"
             locSQL = locSQL & "                     AND Sysobjects.Xtype IN ('PK', 'FK', 'U', 'UX'))"
             locSQL = locSQL & "       THEN 'CONSTRAINT'"
             locSQL = locSQL & "     WHEN Sysindexes.Status & (64 | 8388608) > 0"
             locSQL = locSQL & "       THEN 'STATISTICS'"
             locSQL = locSQL & "     ELSE 'INDEX'"
             locSQL = locSQL & "   END             AS TYPE,"
             locSQL = locSQL & "   Sysindexes.Name AS Name"
             locSQL = locSQL & " FROM"
             locSQL = locSQL & "   Sysindexes AS Sysindexes,"
             locSQL = locSQL & "   Sysindexkeys AS Sysindexkeys"
             locSQL = locSQL & " WHERE  Sysindexes.Id = Object_Id('" & parnmTabela & " ')"
             locSQL = locSQL & "    AND Sysindexes.Indid > 0"
             locSQL = locSQL & "    AND Sysindexes.Indid < 255"
             locSQL = locSQL & "    AND Sysindexes.Id = Sysindexkeys.Id"
             locSQL = locSQL & " GROUP  BY"
             locSQL = locSQL & "   Sysindexes.Id,"
             locSQL = locSQL & "   Sysindexes.Name,"
             locSQL = locSQL & "   Sysindexes.Status"
             locSQL = locSQL & " UNION"
             locSQL = locSQL & " SELECT"
             locSQL = locSQL & "   'CONSTRAINT',"
             locSQL = locSQL & "   Object_Name(Sysconstraints.Constid)"
             locSQL = locSQL & " FROM"
             locSQL = locSQL & "   Sysconstraints AS Sysconstraints,"
             locSQL = locSQL & "   Sysforeignkeys AS Sysforeignkeys"
             locSQL = locSQL & " WHERE  Sysconstraints.Id = Object_Id('" & parnmTabela & " ')"
             locSQL = locSQL & "    AND Sysconstraints.Constid = Sysforeignkeys.Constid"
             locSQL = locSQL & " GROUP  BY Sysconstraints.Constid "

             If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                                       glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma,
                                       locRs) Then Exit Function

             Do While Not locRs.EOF
                locSQL = ""
                Select Case locRs("Type").Value
                   Case "CONSTRAINT"
                      ' Names starting with "PK_" are skipped, so primary keys survive. Every
                      ' other constraint is dropped with ALTER TABLE, and a failure closes the
                      ' list and returns False.
                      If Left(UCase(locRs("Name").Value), 3) = "PK_" Then
                          ' Não remove PK do BDas_Indexes
                          GoTo L_locRsMoveNext_funRemoveStatisticsConstraintsTabela_5160109_10
                      End If
                      locSQL = "ALTER TABLE " & UCase(parnmTabela) & " DROP CONSTRAINT " & UCase(locRs("Name").Value)
                      If locSQL <> "" Then
                          If Not supCreateRecordset(locSQL, 512, glbDataBaseEmpresa,
                                                    glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET,
                                                    glbPlataforma) Then
                              locRs.Close()
                              Exit Function
                          End If
                      End If
                   ' INDEX and STATISTICS entries are handled alike. DROP INDEX and DROP
                   ' STATISTICS are both tried with their results ignored, so whichever statement
                   ' matches the object removes it and the other one simply fails.
                   Case "INDEX", "STATISTICS"
                      locSQL = " DROP INDEX dbo." & UCase(parnmTabela) & "." & UCase(locRs("Name").Value)
                      If supCreateRecordset(locSQL, 640, glbDataBaseEmpresa,
                                            glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
                      End If
                      locSQL = " DROP STATISTICS dbo." & UCase(parnmTabela) & "." & UCase(locRs("Name").Value)
                      If supCreateRecordset(locSQL, 640, glbDataBaseEmpresa,
                                            glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
                      End If
                End Select

L_locRsMoveNext_funRemoveStatisticsConstraintsTabela_5160109_10:
                locRs.MoveNext()
             Loop
             locRs.Close()

             funRemoveStatisticsConstraintsTabela_5160109_10 = True

         Catch ex As Exception
             supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
         End Try
  End Function

  ''' <summary>
  ''' Replaces the unique index UX_TCSPCargaInicialLotAgentePublico with
  ''' UX_TCSPCargaInicialLotAgentePublico1 on (cdEmpresa, cdMatricula, sqContrato), inside its own
  ''' transaction. When the table check returns False, the empty transaction is committed. It rolls
  ''' back when the catalog query fails or returns no rows. Because the new index has a different
  ''' name, the name filter below does not match it on later runs.
  ''' </summary>
  Private Sub VI_Ajusta_AgentePublico_5160109_10()
    Dim locRs As DAORecordset
    Dim locSQL As String

    locSQL = ""

    Try

        supBeginTrans()

        If AuditaBaseDados_AuditaDB("GP", "TCSPCargaInicialLotAgentePublico", " ", " ", 0) Then
            locSQL = "SELECT"
            locSQL = locSQL & "   CASE"
            locSQL = locSQL & "     WHEN EXISTS (SELECT"
            locSQL = locSQL & "                    '*'"
            locSQL = locSQL & "                  FROM"
            locSQL = locSQL & "                     Sysobjects AS Sysobjects "
            locSQL = locSQL & "                  WHERE  Sysobjects.Name = Sysindexes.Name"
            locSQL = locSQL & "                     AND Sysobjects.Parent_obj =  Object_Id('TCSPCargaInicialLotAgentePublico')"
            locSQL = locSQL & "                     AND Sysobjects.Xtype IN ('PK', 'FK', 'U', 'UX'))"
            locSQL = locSQL & "       THEN 'CONSTRAINT'"
            locSQL = locSQL & "     WHEN Sysindexes.Status & (64 | 8388608) > 0"
            locSQL = locSQL & "       THEN 'STATISTICS'"
            locSQL = locSQL & "     ELSE 'INDEX'"
            locSQL = locSQL & "   END             AS TYPE,"
            locSQL = locSQL & "   Sysindexes.Name AS Name"
            locSQL = locSQL & " FROM"
            locSQL = locSQL & "   Sysindexes AS Sysindexes,"
            locSQL = locSQL & "   Sysindexkeys AS Sysindexkeys"
            locSQL = locSQL & " WHERE  Sysindexes.Id = Object_Id('TCSPCargaInicialLotAgentePublico')"
            locSQL = locSQL & "    AND Sysindexes.Indid > 0"
            locSQL = locSQL & "    AND Sysindexes.Indid < 255"
            locSQL = locSQL & "    AND Sysindexes.Id = Sysindexkeys.Id"
            ' The name filter applies only to the sysindexes half of the query. The UNION half
            ' still returns every foreign key of the table, so the list can be non-empty after the
            ' old index is gone, and those foreign keys are then dropped as well.
            locSQL = locSQL & "    AND Sysindexes.Name = 'UX_TCSPCargaInicialLotAgentePublico'"
            locSQL = locSQL & " GROUP  BY"
            locSQL = locSQL & "   Sysindexes.Id,"
            locSQL = locSQL & "   Sysindexes.Name,"
            locSQL = locSQL & "   Sysindexes.Status"
            locSQL = locSQL & " UNION"
            locSQL = locSQL & " SELECT"
            locSQL = locSQL & "   'CONSTRAINT',"
            locSQL = locSQL & "   Object_Name(Sysconstraints.Constid)"
            locSQL = locSQL & " FROM"
            locSQL = locSQL & "   Sysconstraints AS Sysconstraints,"
            locSQL = locSQL & "   Sysforeignkeys AS Sysforeignkeys"
            locSQL = locSQL & " WHERE  Sysconstraints.Id = Object_Id('TCSPCargaInicialLotAgentePublico')"
            locSQL = locSQL & "    AND Sysconstraints.Constid = Sysforeignkeys.Constid"
            locSQL = locSQL & " GROUP  BY Sysconstraints.Constid "

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma,
                                      locRs) Then
                supRollback()
                Exit Sub
            End If

            ' An empty list means neither the old index nor any foreign key was found, and the
            ' step ends without creating the new index.
            If locRs.EOF Then
                supRollback()
                Exit Sub
            End If

            Do While Not locRs.EOF
               locSQL = ""
               Select Case locRs("Type").Value
                  Case "CONSTRAINT"
                     If Left(UCase(locRs("Name").Value), 3) = "PK_" Then
                         ' Não remove PK do BDas_Indexes
                         GoTo L_locRsMoveNext_VI_Ajusta_AgentePublico_5160109_10
                     End If
                     locSQL = "ALTER TABLE TCSPCargaInicialLotAgentePublico DROP CONSTRAINT " & UCase(locRs("Name").Value)
                     If locSQL <> "" Then
                         If Not supCreateRecordset(locSQL, 512, glbDataBaseEmpresa,
                                                   glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET,
                                                   glbPlataforma) Then
                             locRs.Close()
                             supRollback()
                             Exit Sub
                         End If
                     End If
                  Case "INDEX", "STATISTICS"
                     locSQL = " DROP INDEX dbo.TCSPCargaInicialLotAgentePublico." & UCase(locRs("Name").Value)
                     If supCreateRecordset(locSQL, 640, glbDataBaseEmpresa,
                                           glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
                     End If
                     locSQL = " DROP STATISTICS dbo.TCSPCargaInicialLotAgentePublico." & UCase(locRs("Name").Value)
                     If supCreateRecordset(locSQL, 640, glbDataBaseEmpresa,
                                           glbDatabaseEmpresaODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
                     End If
               End Select

L_locRsMoveNext_VI_Ajusta_AgentePublico_5160109_10:
               locRs.MoveNext()
            Loop
            locRs.Close()

            ' Creating the new index is the last statement. If it fails, the drops above are
            ' rolled back with it, so the table keeps its earlier indexes and constraints.
            glbSQL = "CREATE UNIQUE INDEX UX_TCSPCargaInicialLotAgentePublico1 ON TCSPCargaInicialLotAgentePublico (cdEmpresa, cdMatricula, sqContrato)"
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) = False Then
                supRollback()
                Exit Sub
            End If

        End If

        supCommitTrans()

    Catch ex As Exception
        supRollback()
    End Try

  End Sub

  ''' <summary>
  ''' Extends the Calendario table in glbDatabase, not in the company database, by one row per day.
  ''' It stops early when the "GPG" table check returns False or the count query cannot be opened.
  ''' It also stops when the table holds exactly 51500 rows. Any other count, higher or lower, lets
  ''' the script run.
  ''' </summary>
  Private Sub VI_Completa_Calendário_5160109_10()
    Dim locRs                           As DAORecordset
    Dim locQtdRegistros                 As Integer

    Try

        If Not AuditaBaseDados_AuditaDB("GPG", "Calendario", " ", " ", 0) Then
            Exit Sub
        End If

        If Not supCreateRecordset("Select COUNT(*) as nroRegistros FROM Calendario",
                                  0, glbDatabase, glbDataBaseODBC,
                                  RECORDSET_TYPE_SNAPSHOT, glbPlataforma, locRs) Then
            Exit Sub
        End If

        If Not locRs.EOF Then
            locQtdRegistros = locRs("nroRegistros").Value
        Else
            locQtdRegistros = 0
        End If
        locRs.Close()

        If locQtdRegistros = 51500 Then
            Exit Sub
        End If

        ' The T-SQL batch starts on the day after the latest DT_DIAMESANO, or after '12-31-1899'
        ' when the table is empty, and steps one day at a time to the fixed final date. Days
        ' before the current maximum are never filled. ID_DIAMESANO joins year, month and day text
        ' with zero padding. For example, day 5 of month 3 pads to '05' and '03', so the ID is the
        ' four year digits followed by 0305. Each insert has its own BEGIN/COMMIT and is skipped
        ' when that ID already exists.
        If Not supCreateRecordset("DECLARE @DATA_INICIAL DATETIME," & _
                                  " @DATA_FINAL   DATETIME," & _
                                  " @DIA          CHAR(2)," & _
                                  " @MES          CHAR(2)," & _
                                  "         @ANO          CHAR(4)," & _
                                  " @ID           CHAR(8)," & _
                                  " @ID_TEMPO     INT," & _
                                  " @DS_MES       VARCHAR(20)" & _
                                  " SET @DATA_INICIAL = (SELECT COALESCE(MAX(DT_DIAMESANO),'12-31-1899') FROM CALENDARIO)" & _
                                  " SET @DATA_INICIAL = Dateadd(DD, 1, @DATA_INICIAL)" & _
                                  " SET @DATA_FINAL = '2040-12-31 23:59:59.000'" & _
                                  " WHILE @DATA_INICIAL <= @DATA_FINAL" & _
                                  "   BEGIN" & _
                                  "       SELECT @DIA = Datepart(DD, @DATA_INICIAL)," & _
                                  "              @MES = Datepart(MM, @DATA_INICIAL)," & _
                                  "              @ANO = Datepart(YYYY, @DATA_INICIAL)" & _
                                  "       IF @DIA < 10" & _
                                  "         SET @DIA = '0' + @DIA" & _
                                  "       IF @MES < 10" & _
                                  "         SET @MES = '0' + @MES" & _
                                  "       SET @ID = ( @ANO + @MES + @DIA )" & _
                                  "       SET @ID_TEMPO = CONVERT(INT, @ID)" & _
                                  "       SELECT @DS_MES = CASE" & _
                                  "                          WHEN @MES = 01 THEN 'JANEIRO'" & _
                                  "                          WHEN @MES = 02 THEN 'FEVEREIRO'" & _
                                  "                          WHEN @MES = 03 THEN 'MARÇO'" & _
                                  "                          WHEN @MES = 04 THEN 'ABRIL'" & _
                                  "                          WHEN @MES = 05 THEN 'MAIO'" & _
                                  "                          WHEN @MES = 06 THEN 'JUNHO'" & _
                                  "                          WHEN @MES = 07 THEN 'JULHO'" & _
                                  "                          WHEN @MES = 08 THEN 'AGOSTO'" & _
                                  "                          WHEN @MES = 09 THEN 'SETEMBRO'" & _
                                  "                          WHEN @MES = 10 THEN 'OUTUBRO'" & _
                                  "                          WHEN @MES = 11 THEN 'NOVEMBRO'" & _
                                  "                          WHEN @MES = 12 THEN 'DEZEMBRO'" & _
                                  "                        End" & _
                                  "       BEGIN TRANSACTION" & _
                                  "       IF NOT EXISTS (SELECT 1" & _
                                  "                      From [Calendario]" & _
                                  "                      WHERE  [ID_DIAMESANO] = @ID_TEMPO)" & _
                                  "         BEGIN" & _
                                  "             INSERT INTO [DBO].[CALENDARIO]" & _
                                  "                         ([ID_DIAMESANO]," & _
                                  "                          [NR_ANO]," & _
                                  "                          [NR_MES]," & _
                                  "                          [NR_DIA]," & _
                                  "                          [DS_MES]," & _
                                  "                          [DT_DIAMESANO])" & _
                                  "             VALUES      (@ID_TEMPO," & _
                                  "                          @ANO," & _
                                  "                          @MES," & _
                                  "                          @DIA," & _
                                  "                          @DS_MES," & _
                                  "                          @DATA_INICIAL)" & _
                                  "         End" & _
                                  "       COMMIT TRANSACTION" & _
                                  "       SET @DATA_INICIAL = Dateadd(DD, 1, @DATA_INICIAL)" & _
                                  "   End", _
                                  640, glbDatabase, _
                                  glbDataBaseODBC, RECORDSET_TYPE_DYNASET, glbPlataforma) Then
        End If

    Catch ex As Exception
        ' Errors are shown in a message box and not rethrown, so the remaining catch-up step still
        ' runs.
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
    End Try
  End Sub

  '-- Atualiza índice da Tabela FichaFinanceira
  Private Sub VI_AcertaIndiceFichaFinanceira_5160109_10()
    Dim locRs As DAORecordset

    ' Proceeds only when the catalog query lists CHMATRICULAFichaFinCalc on FichaFinanceira, or
    ' any foreign key of FichaFinanceira through the UNION. The rebuild drops
    ' CHMATRICULAFichaFinCalc and CHMatricula1 from FichaFinanceira, ignoring whether those drops
    ' succeed. It then creates three indexes in a chain: CHMATRICULA1 on FICHAFINANCEIRA with
    ' VlMensal as its ninth key, CHMATRICULAFichaFinCalc on FICHAFINANCEIRACALCULO, and
    ' IDX_MOVIMENTOFIXO_Historico_01 on MOVIMENTOFIXO_Historico.
    If Not supCreateRecordset("SELECT" & _
                              "   CASE" & _
                              "     WHEN EXISTS (SELECT" & _
                              "                    '*'" & _
                              "                  FROM" & _
                              "                     Sysobjects AS Sysobjects " & _
                              "                  WHERE  Sysobjects.Name = Sysindexes.Name" & _
                              "                     AND Sysobjects.Parent_obj =  Object_Id('FichaFinanceira')" & _
                              "                     AND Sysobjects.Xtype IN ('PK', 'FK', 'U', 'UX'))" & _
                              "       THEN 'CONSTRAINT'" & _
                              "     WHEN Sysindexes.Status & (64 | 8388608) > 0" & _
                              "       THEN 'STATISTICS'" & _
                              "     ELSE 'INDEX'" & _
                              "   END             AS TYPE," & _
                              "   Sysindexes.Name AS Name" & _
                              " FROM" & _
                              "   Sysindexes AS Sysindexes," & _
                              "   Sysindexkeys AS Sysindexkeys" & _
                              " WHERE  Sysindexes.Id = Object_Id('FichaFinanceira')" & _
                              "    AND Sysindexes.Indid > 0" & _
                              "    AND Sysindexes.Indid < 255" & _
                              "    AND Sysindexes.Id = Sysindexkeys.Id" & _
                              "    AND Sysindexes.Name = 'CHMATRICULAFichaFinCalc'" & _
                              " GROUP  BY" & _
                              "   Sysindexes.Id," & _
                              "   Sysindexes.Name," & _
                              "   Sysindexes.Status" & _
                              " UNION" & _
                              " SELECT" & _
                              "   'CONSTRAINT'," & _
                              "   Object_Name(Sysconstraints.Constid)" & _
                              " FROM" & _
                              "   Sysconstraints AS Sysconstraints," & _
                              "   Sysforeignkeys AS Sysforeignkeys" & _
                              " WHERE  Sysconstraints.Id = Object_Id('FichaFinanceira')" & _
                              "    AND Sysconstraints.Constid = Sysforeignkeys.Constid" & _
                              " GROUP  BY Sysconstraints.Constid ", 0, glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma, locRs) Then
        supRollback()
        Exit Sub
    End If

    If Not locRs.EOF Then

        ' This step's own transaction opens only after the catalog query has succeeded and
        ' returned at least one row.
        supBeginTrans()

        If supCreateRecordset(" DROP INDEX dbo.FichaFinanceira.CHMATRICULAFichaFinCalc", _
                              640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              RECORDSET_TYPE_DYNASET, glbPlataforma) Then
        End If

        If supCreateRecordset(" DROP INDEX dbo.FichaFinanceira.CHMatricula1", _
                              640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              RECORDSET_TYPE_DYNASET, glbPlataforma) Then
        End If

        glbSQL = " CREATE NONCLUSTERED INDEX [CHMATRICULA1] ON [dbo].[FICHAFINANCEIRA]("
        glbSQL = glbSQL & " [cdMatricula] ASC,"
        glbSQL = glbSQL & " [sqContrato] ASC,"
        glbSQL = glbSQL & " [dtCompetencia] ASC,"
        glbSQL = glbSQL & " [tpCalculo] ASC,"
        glbSQL = glbSQL & " [sqHabilitacao] ASC,"
        glbSQL = glbSQL & " [cdVerba] ASC,"
        glbSQL = glbSQL & " [inRetificacao] ASC,"
        glbSQL = glbSQL & " [dtPagamento] Asc, "
        glbSQL = glbSQL & " [VlMensal] Asc "
        glbSQL = glbSQL & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 95)"

        ' Each CREATE runs only if the previous one succeeded. The first failure rolls back this
        ' transaction, including the two drops, and the commit is reached only when all three
        ' indexes have been created.
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  RECORDSET_TYPE_DYNASET, glbPlataforma) Then
           supRollback()
        Else

           ' After this statement, the index named CHMATRICULAFichaFinCalc lives on
           ' FICHAFINANCEIRACALCULO. The lookup above names FichaFinanceira, so it no longer finds
           ' the index under that name.
           glbSQL = " CREATE NONCLUSTERED INDEX [CHMATRICULAFichaFinCalc] ON [dbo].[FICHAFINANCEIRACALCULO]("
           glbSQL = glbSQL & " [cdMatricula] ASC,"
           glbSQL = glbSQL & " [sqContrato] ASC,"
           glbSQL = glbSQL & " [dtCompetencia] ASC,"
           glbSQL = glbSQL & " [tpCalculo] ASC,"
           glbSQL = glbSQL & " [sqHabilitacao] ASC,"
           glbSQL = glbSQL & " [cdVerba] ASC,"
           glbSQL = glbSQL & " [inRetificacao] ASC,"
           glbSQL = glbSQL & " [dtPagamento] Asc"
           glbSQL = glbSQL & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 95)"

           If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                     RECORDSET_TYPE_DYNASET, glbPlataforma) Then
              supRollback()
           Else

              glbSQL = " CREATE NONCLUSTERED INDEX IDX_MOVIMENTOFIXO_Historico_01 ON [dbo].[MOVIMENTOFIXO_Historico] ("
              glbSQL = glbSQL & "     [cdMatricula]"
              glbSQL = glbSQL & "     ,[SqContrato]"
              glbSQL = glbSQL & "     ,[CdVerba]"
              glbSQL = glbSQL & "     ,[DtInicioMovto]"
              glbSQL = glbSQL & "     ,[InSuspenso]"
              glbSQL = glbSQL & "     )"

              If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                        RECORDSET_TYPE_DYNASET, glbPlataforma) Then
                 supRollback()
              Else
                 supCommitTrans()
              End If
           End If
        End If
    End If

    ' The catalog recordset stays open through the rebuild and is closed here on both the empty
    ' and the non-empty path.
    locRs.Close()
  End Sub

End Module
