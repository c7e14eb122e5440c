' Schema-upgrade routines for the payroll databases. Most of them create or alter a table only
' when AuditaBaseDados reports that the table or column is missing, so a rerun skips work that is
' already done. Each statement is built in the shared global glbSQL and run through
' supCreateRecordset, and subTrataErro handles any failure. The 'GP' checks go with
' glbDataBaseEmpresa and the 'GPG' checks with glbDatabase. One routine copies
' variable-registration definitions out of every company database into the FD_ query and document
' formatting tables inside a single transaction.
Imports SULibrary
Imports VBLibrary

Partial Module DatabaseSchemaUpgrades2

  ''' <summary>
  ''' Creates the per-calculation header table, fills it from the existing fichafinanceira rows, and
  ''' then gives each header a receipt number using a temporary staging table.
  ''' </summary>
  Private Sub subCriaTabela_FichaFinanceiraHeaderCalculo()

    ' The whole block runs only when the table is missing, so the backfill and numbering steps
    ' below happen once, together with the CREATE.
    If Not AuditaBaseDados("GP", "FichaFinanceiraHeaderCalculo", , ) Then

      glbSQL = "CREATE TABLE FichaFinanceiraHeaderCalculo ("
      glbSQL = glbSQL + " ID INT IDENTITY (1,1) NOT NULL,"
      glbSQL = glbSQL + " cdMatricula INT NOT NULL,"
      glbSQL = glbSQL + " sqContrato SMALLINT NOT NULL,"
      glbSQL = glbSQL + " dtCompetencia DATETIME NOT NULL,"
      glbSQL = glbSQL + " tpCalculo SMALLINT NOT NULL,"
      glbSQL = glbSQL + " sqHabilitacao SMALLINT NOT NULL,"
      glbSQL = glbSQL + " nrReciboPagto SMALLINT,"
      glbSQL = glbSQL + " dtEnvioFila_eSocial DATETIME"
      glbSQL = glbSQL + " CONSTRAINT PK_FichaFinanceiraHeaderCalculo PRIMARY KEY (ID))"

      If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
        Call subTrataErro()
        Exit Sub
      End If

      ' The unique index on the five key columns allows one header per calculation. The DISTINCT
      ' in the backfill below is what keeps it from being violated.
      glbSQL = "CREATE UNIQUE INDEX UX_FichaFinanceiraHeaderCalculo ON FichaFinanceiraHeaderCalculo (cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao)"

      If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
        Call subTrataErro()
        Exit Sub
      End If

      ' There is no column list, so SQL Server fills the non-identity columns in table order,
      ' skipping ID. The SELECT must keep the same column order as the CREATE above.
      glbSQL = "Insert into FichaFinanceiraHeaderCalculo"
      glbSQL = glbSQL + " SELECT DISTINCT cdMatricula,"
      glbSQL = glbSQL + " sqContrato,"
      glbSQL = glbSQL + " dtcompetencia,"
      glbSQL = glbSQL + " tpCalculo,"
      glbSQL = glbSQL + " sqhabilitacao,"
      ' 0 is only a placeholder. The row_number step below overwrites it for every header.
      glbSQL = glbSQL + " 0 as nrReciboPagto,"
      glbSQL = glbSQL + " Null As dtEnvioFila_eSocial"
      glbSQL = glbSQL + " FROM fichafinanceira F1"
      ' Rows with sqhabilitacao 0 or below get no header.
      glbSQL = glbSQL + " Where F1.sqhabilitacao > 0"
      ' In SQL Server, an ORDER BY on INSERT...SELECT governs the order in which identity values
      ' are assigned, so IDs follow the key order.
      glbSQL = glbSQL + " order by cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao"


      If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
        Call subTrataErro()
        Exit Sub
      End If

      glbSQL = "SELECT"
      glbSQL = glbSQL + " cdMatricula,"
      glbSQL = glbSQL + " sqContrato,"
      glbSQL = glbSQL + " dtCompetencia,"
      glbSQL = glbSQL + " tpCalculo,"
      glbSQL = glbSQL + " sqHabilitacao,"
      ' Numbering restarts for each employee, contract and competence month, in tpCalculo order.
      ' Example: one month with tpCalculo 1 and 3 yields receipts 1 and 2. Rows that share a
      ' tpCalculo but differ in sqHabilitacao get distinct numbers in no fixed order.
      glbSQL = glbSQL + " row_number() OVER(PARTITION BY cdmatricula,sqContrato,dtCompetencia ORDER BY tpCalculo) AS nrReciboPagto"
      ' SELECT INTO creates the staging table and fails if it already exists, for example if an
      ' earlier run was interrupted.
      glbSQL = glbSQL + " INTO TABELA_TEMP_HeaderCalculo"
      glbSQL = glbSQL + " FROM FichaFinanceiraHeaderCalculo"

      If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
        Call subTrataErro()
        Exit Sub
      End If

      ' The correlated subquery matches all five unique-key columns, so each header picks up
      ' exactly one staged number.
      glbSQL = "UPDATE FichaFinanceiraHeaderCalculo"
      glbSQL = glbSQL + " SET nrReciboPagto = (SELECT TT.nrReciboPagto"
      glbSQL = glbSQL + "                  FROM TABELA_TEMP_HeaderCalculo TT"
      glbSQL = glbSQL + "                  WHERE FichaFinanceiraHeaderCalculo.cdMatricula = TT.cdMatricula"
      glbSQL = glbSQL + "                  AND FichaFinanceiraHeaderCalculo.sqContrato = TT.sqContrato"
      glbSQL = glbSQL + "                  AND FichaFinanceiraHeaderCalculo.dtCompetencia = TT.dtCompetencia"
      glbSQL = glbSQL + "                  AND FichaFinanceiraHeaderCalculo.tpCalculo = TT.tpCalculo"
      glbSQL = glbSQL + "                  AND FichaFinanceiraHeaderCalculo.sqHabilitacao = TT.sqHabilitacao)"

      If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
        Call subTrataErro()
        Exit Sub
      End If

      glbSQL = glbSQL + "DROP TABLE TABELA_TEMP_HeaderCalculo"

      If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
        Call subTrataErro()
        Exit Sub
      End If

    End If

  End Sub

  ''' <summary>
  ''' Creates the eSocial event queue in the general database. Each row holds an event name, an
  ''' inclusion time, the inscription type and number, and the event payload as XML.
  ''' </summary>
  Private Sub subCriaTabela_eSocial_Fila()

    If Not AuditaBaseDados("GPG", "eSocial_Fila", , ) Then

      glbSQL = "CREATE TABLE eSocial_Fila ("
      glbSQL = glbSQL + " ID BIGINT IDENTITY (1,1) NOT NULL,"
      glbSQL = glbSQL + " NM_EVENTO VARCHAR (10) NOT NULL,"
      glbSQL = glbSQL + " DT_INCLUSAO DATETIME NOT NULL,"
      glbSQL = glbSQL + " TP_INSCRICAO SMALLINT NOT NULL,"
      glbSQL = glbSQL + " NR_INSCRICAO FLOAT NOT NULL,"
      glbSQL = glbSQL + " XML_EVENTO XML NOT NULL,"
      glbSQL = glbSQL + " CONSTRAINT PK_eSocial_Fila PRIMARY KEY (ID))"

      If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, TipoRecordset.snpExecute, glbPlataforma) Then
        Call subTrataErro()
      End If

    End If

  End Sub

  ''' <summary>
  ''' Adds DT_COMPETENCIA as a computed column, so it always reflects nrAno and nrMes and needs no
  ''' backfill.
  ''' </summary>
  Private Sub subAlteraTabela_VinculoEmpregaticio_Historico()

    If Not AuditaBaseDados("GP", "VinculoEmpregaticio_Historico", "DT_COMPETENCIA") Then

      ' First DATEADD(YEAR, nrAno-1900) moves the base to the first of January of nrAno, then
      ' nrMes-1 months are added. For nrMes 3 the result is two months later, the first of March.
      ' The base literal has 01 for both day and month, so it reads the same under dd/mm and mm/dd
      ' settings.
      glbSQL = "ALTER TABLE vinculoempregaticio_historico ADD DT_COMPETENCIA as (DATEADD(MONTH,nrMes-1, DATEADD(YEAR,nrAno-1900,'01/01/1900')))"

      If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
        Call subTrataErro()
      End If

    End If

  End Sub


  ''' <summary>
  ''' Adds two independent columns. A failure on the first exits before the second is attempted. The
  ''' next run retries both, because each one is audited separately.
  ''' </summary>
  Private Sub subAlteraTabela_eSocial_Parametros()

    If Not AuditaBaseDados("GPG", "eSocial_Parametros", "dtHabilitaEventos") Then

      ' Rows that exist when the column is added get a single space through the DEFAULT.
      ' DT_CARGA_INICIAL below has no default and stays NULL.
      glbSQL = "ALTER TABLE eSocial_Parametros ADD dtHabilitaEventos VARCHAR(256) NULL DEFAULT ' '"

      If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, TipoRecordset.snpExecute, glbPlataforma) Then
        Call subTrataErro()
        Exit Sub
      End If

    End If

    If Not AuditaBaseDados("GPG", "eSocial_Parametros", "DT_CARGA_INICIAL") Then

      glbSQL = "ALTER TABLE eSocial_Parametros ADD DT_CARGA_INICIAL VARCHAR(256) NULL"

      If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, TipoRecordset.snpExecute, glbPlataforma) Then
        Call subTrataErro()
      End If

    End If

  End Sub

  Sub subAtualizaVerbaHomologNet()

    ' Unlike the other checks, this one runs only when the table already exists. Rerunning just
    ' writes the same description again.
    If AuditaBaseDados("GP", "VerbasHomologanet", , ) Then


      glbSQL = "UPDATE VerbasHomologanet SET DscVerbaHomologanet = 'Férias Vencidas (Refl./Dobra)'"
      glbSQL = glbSQL + " WHERE CdVerbaHomologanet = '67'"

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
        Call subTrataErro()
      End If


    End If


  End Sub


  ''' <summary>
  ''' Renumbers each company's registration types, then publishes their fields, the queries, and the
  ''' query-to-document links into the general database's FD_ tables. A company-side staging table
  ''' is rebuilt twice for this.
  ''' </summary>
  Sub subExportaDadosCadastroVariavel()

    Dim rsTipoCadastro As DAORecordset
    Dim nmServerDB As String = ""
    Dim rsNmTabela As DAORecordset
    Dim rsDocumento As DAORecordset
    ' The counter starts at 1999 and is incremented before use, so the first type gets 2000. It is
    ' not reset per company, so every type across all companies gets a distinct number.
    Dim ctLast As Integer = 1999

    ' Commit is reached only at the end of the routine, after every step has succeeded.
    supBeginTrans()

    ' Result lands in glbSnapShot. Its rows drive both UNION builds below.
    glbSQL = "SELECT cdEmpresa, nmFisicoDB From GPview_eSocial_Empresa"

    If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma) Then
      Call subTrataErro()
      Exit Sub
    End If

    glbSQL = ""
    ' One SELECT INTO is assembled, with a UNION of every company's rows. It runs once, after the
    ' loop.
    glbSQL = glbSQL + " SELECT * INTO TABELA_TEMP_EXPORTA_CADASTRO_VARIAVEL from("

    While Not glbSnapShot.EOF

      If Not supCreateRecordset("SELECT * FROM " & glbSnapShot("nmFisicoDB").Value & ".dbo.VAR_TIPOSDECADASTRO", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, rsTipoCadastro) Then
        Call subTrataErro()
        Exit Sub
      End If

      ' Example: a company with three types gets 2000–2002, and the next company's first type gets
      ' 2003. These values later become NrQuery in the FD_ tables.
      While Not rsTipoCadastro.EOF
        ctLast = ctLast + 1
        If Not supCreateRecordset(CStr("UPDATE  " & glbSnapShot("nmFisicoDB").Value & ".dbo.VAR_TIPOSDECADASTRO SET CdFormaDocto = (" & ctLast & ")") & (" WHERE CdTipoCadastro = " & rsTipoCadastro("cdTipoCadastro").Value), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
          Call subTrataErro()
          Exit Sub
        End If

        rsTipoCadastro.MoveNext()
      End While
      rsTipoCadastro.Close()

      glbSQL = glbSQL + " SELECT VT.CdFormaDocto,"
      glbSQL = glbSQL + "     VT.DsTipoCadastro,"
      glbSQL = glbSQL + "     VC.NmTabela,"
      glbSQL = glbSQL + "     VC.NrCampoBoletim,"
      glbSQL = glbSQL + "     VC.DsIdentificacaoCampo,"
      glbSQL = glbSQL + "     VC.DsLabelTela,"
      ' The field-type letters map to numeric codes. Any other letter gives NULL, because the CASE
      ' has no ELSE.
      glbSQL = glbSQL + "     ( CASE VC.TpCampo"
      glbSQL = glbSQL + "           WHEN 'N' THEN 7"
      glbSQL = glbSQL + "           WHEN 'A' THEN 10"
      glbSQL = glbSQL + "           WHEN 'D' THEN 8"
      glbSQL = glbSQL + "     END ) AS TpCampo,"
      ' The company code is inlined as a literal, so rows from different companies stay distinct
      ' under UNION.
      glbSQL = glbSQL & (glbSnapShot("CdEmpresa").Value & " as cdEmpresa")
      glbSQL = glbSQL & (" FROM " & glbSnapShot("nmFisicoDB").Value & ".dbo.VAR_TIPOSDECADASTRO VT")
      glbSQL = glbSQL & ("     INNER JOIN " & glbSnapShot("nmFisicoDB").Value & ".dbo.VAR_CAMPOBOLETIM VC")
      glbSQL = glbSQL + "           ON VT.cdTipoCadastro = VC.cdTipoCadastro"
      glbSQL = glbSQL + " WHERE  VT.Idtipotabela IN ( 1, 2 )"

      ' Peeks one row ahead to choose between UNION and the closing parenthesis, steps back, and
      ' then advances normally. With no companies the loop never runs, the parenthesis stays open,
      ' and the statement below fails into subTrataErro.
      glbSnapShot.MoveNext()

      If Not glbSnapShot.EOF Then
        glbSQL = glbSQL + " Union "
        glbSnapShot.MovePrevious()
      Else
        glbSQL = glbSQL + ") as Temp"
        glbSnapShot.MovePrevious()
      End If

      glbSnapShot.MoveNext()
    End While

    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
      Call subTrataErro()
      Exit Sub
    End If

    glbSnapShot.Close()

    ' The company database name is read from the connect string. The general-database inserts then
    ' reach the staging table with a three-part name.
    nmServerDB = supRetornaParametro(glbDatabaseEmpresaODBC.Connect, "DATABASE")

    ' Writes one FD_FORMATACAMPOQUERY row per field: NrQuery comes from the renumbered
    ' CdFormaDocto, NrCampo from NrCampoBoletim, and the name and label from the identification
    ' and screen-label columns.
    glbSQL = "INSERT INTO FD_FORMATACAMPOQUERY"
    glbSQL = glbSQL + "             (NrQuery,"
    glbSQL = glbSQL + "             NrCampo,"
    glbSQL = glbSQL + "             NmCampo,"
    glbSQL = glbSQL + "             DsCampoUsuario,"
    glbSQL = glbSQL + "             TpCampo)"


    glbSQL = glbSQL + " SELECT CdFormaDocto,"
    glbSQL = glbSQL + "       NrCampoBoletim,"
    glbSQL = glbSQL + "       DsIdentificacaoCampo,"
    glbSQL = glbSQL + "       DsLabelTela,"
    glbSQL = glbSQL + "       tpCampo"
    glbSQL = glbSQL + " FROM " + nmServerDB + ".DBO.TABELA_TEMP_EXPORTA_CADASTRO_VARIAVEL"

    If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, TipoRecordset.snpExecute, glbPlataforma) Then
      Call subTrataErro()
      Exit Sub
    End If


    ' The staging table is dropped so that the second SELECT INTO below can create it again.
    glbSQL = "DROP TABLE TABELA_TEMP_EXPORTA_CADASTRO_VARIAVEL"

    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
      Call subTrataErro()
      Exit Sub
    End If
    'Fecha a exportação dos itens.
    'Início da exportação dos Quries para o documento solicitado.

    glbSQL = "SELECT cdEmpresa, nmFisicoDB From GPview_eSocial_Empresa"

    If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma) Then
      Call subTrataErro()
      Exit Sub
    End If

    ' The second build reuses the CdFormaDocto values assigned earlier in this transaction and
    ' does not renumber.
    glbSQL = ""
    glbSQL = glbSQL + " SELECT * INTO TABELA_TEMP_EXPORTA_CADASTRO_VARIAVEL from("

    While Not glbSnapShot.EOF

      glbSQL = glbSQL + " SELECT VT.CdFormaDocto,"
      glbSQL = glbSQL + "     VT.DsTipoCadastro,"
      glbSQL = glbSQL + "     VC.NmTabela,"
      glbSQL = glbSQL + "     VC.NrCampoBoletim,"
      glbSQL = glbSQL + "     VC.DsIdentificacaoCampo,"
      glbSQL = glbSQL + "     VC.DsLabelTela,"
      glbSQL = glbSQL + "     ( CASE VC.TpCampo"
      glbSQL = glbSQL + "           WHEN 'N' THEN 7"
      glbSQL = glbSQL + "           WHEN 'A' THEN 10"
      glbSQL = glbSQL + "           WHEN 'D' THEN 8"
      glbSQL = glbSQL + "     END ) AS TpCampo"

      glbSQL = glbSQL & (" FROM " & glbSnapShot("nmFisicoDB").Value & ".dbo.VAR_TIPOSDECADASTRO VT")
      glbSQL = glbSQL & ("     INNER JOIN " & glbSnapShot("nmFisicoDB").Value & ".dbo.VAR_CAMPOBOLETIM VC")
      glbSQL = glbSQL + "           ON VT.cdTipoCadastro = VC.cdTipoCadastro"
      glbSQL = glbSQL + " WHERE  VT.Idtipotabela IN ( 1, 2 )"
      ' Keeps only the field whose number equals the one TOP 1 returns for its type, so each type
      ' contributes one row. With no ORDER BY, which field that is is not fixed.
      glbSQL = glbSQL + " AND nrCampoBoletim = (SELECT TOP 1 nrCampoBoletim "
      glbSQL = glbSQL & ("                       FROM  " & glbSnapShot("nmFisicoDB").Value & ".dbo.VAR_CAMPOBOLETIM")
      glbSQL = glbSQL + "                       WHERE VT.cdTipoCadastro = VAR_CAMPOBOLETIM.cdTipoCadastro)"

      glbSnapShot.MoveNext()

      If Not glbSnapShot.EOF Then
        glbSQL = glbSQL + " Union "
        glbSnapShot.MovePrevious()
      Else
        glbSQL = glbSQL + ") as Temp"
        glbSnapShot.MovePrevious()
      End If

      glbSnapShot.MoveNext()
    End While

    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
      glbSnapShot.Close()
      Call subTrataErro()
      Exit Sub
    End If

    glbSnapShot.Close()

    ' Writes one FD_FORMATAQUERY row per registration type, with the type description and table
    ' name as the query's user label and name.
    glbSQL = "INSERT INTO FD_FORMATAQUERY"
    glbSQL = glbSQL + "             (NrQuery,"
    glbSQL = glbSQL + "              DsQueryUsuario,"
    glbSQL = glbSQL + "              NmQuery)"

    glbSQL = glbSQL + " SELECT CdFormaDocto,"
    glbSQL = glbSQL + "        DsTipoCadastro,"
    glbSQL = glbSQL + "        nmTabela"
    glbSQL = glbSQL + " FROM " + nmServerDB + ".DBO.TABELA_TEMP_EXPORTA_CADASTRO_VARIAVEL"

    If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpExecute, glbPlataforma) Then
      glbSnapShot.Close()
      Call subTrataErro()
      Exit Sub
    End If

    glbSQL = "SELECT * FROM TABELA_TEMP_EXPORTA_CADASTRO_VARIAVEL"

    If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, rsNmTabela) Then
      Call subTrataErro()
      Exit Sub
    End If

    ' Reads the distinct document pairs once. Every registration type is linked to each of them
    ' below.
    glbSQL = "SELECT DISTINCT cdTipoDocumento, nrDocumento FROM FD_FORMATADOCUMENTOQUERY ORDER BY cdTipoDocumento"

    If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, rsDocumento) Then
      Call subTrataErro()
      Exit Sub
    End If

    ' A nested loop acts as a cross join. Example: three types and four document pairs give twelve
    ' inserts, each with inMultiplosRegistros 0. If there are no documents, nothing is inserted.
    While Not rsNmTabela.EOF
      ' Rewinds the document list for each type, because the inner loop leaves it at EOF.
      rsDocumento.MoveFirst()
      While Not rsDocumento.EOF
        glbSQL = "INSERT INTO FD_FORMATADOCUMENTOQUERY(cdTipoDocumento, nrDocumento, nrQuery, inMultiplosRegistros)"
        glbSQL = glbSQL + " VALUES("
        glbSQL = glbSQL & rsDocumento("cdTipoDocumento").Value
        glbSQL = glbSQL & ("," & rsDocumento("nrDocumento").Value)
        glbSQL = glbSQL & ("," & rsNmTabela("CdFormaDocto").Value)
        glbSQL = glbSQL + ",0)"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpExecute, glbPlataforma) Then
          Call subTrataErro()
          Exit Sub
        End If
        rsDocumento.MoveNext()
      End While
      rsNmTabela.MoveNext()
    End While

    rsNmTabela.Close()
    rsDocumento.Close()
    'F腴秎 da exportac竪 do item QUERY e do documento.

    glbSQL = "DROP TABLE TABELA_TEMP_EXPORTA_CADASTRO_VARIAVEL"

    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
      Call subTrataErro()
      Exit Sub
    End If

    supCommitTrans()

  End Sub
  ''' <summary>
  ''' Adds two termination-history columns. NOT NULL with DEFAULT 0 lets SQL Server fill existing
  ''' rows with 0.
  ''' </summary>
  Sub subAlteraTabelaHistoricorescisao()

    If Not AuditaBaseDados("GP", "HistoricoRescisao", "InPagarFeriasDobro") Then

      glbSQL = "ALTER TABLE HistoricoRescisao ADD InPagarFeriasDobro INTEGER NOT NULL DEFAULT 0"

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
        Call subTrataErro()
        Exit Sub
      End If

    End If

    ' Audited separately from the first column, so a run that stopped after InPagarFeriasDobro
    ' still adds this one.
    If Not AuditaBaseDados("GP", "HistoricoRescisao", "nrPeriodosVencidos") Then

      glbSQL = "ALTER TABLE HistoricoRescisao ADD nrPeriodosVencidos INTEGER NOT NULL DEFAULT 0"

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
        Call subTrataErro()
      End If

    End If

  End Sub

End Module
