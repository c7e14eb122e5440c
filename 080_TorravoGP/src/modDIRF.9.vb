' Adds and fills columns in the company databases, one company at a time. The first procedure
' reads every company code from RolEmpresas. For each one it checks that the company folder and
' SQL Server database exist and opens an ODBC connection to it. It then points the shared
' company-database globals at that connection, so the supCreateRecordset calls reach that
' company's tables. The caller's connections are saved first and put back after the loop. The
' second procedure works on whatever company the globals already point at: inside a transaction it
' moves the employee name in Rais and RaisAgrupada from nmPessoa into a new nmEmpregado column.
' Both procedures skip any column that AuditaBaseDados reports as present, so running them again
' leaves finished work alone.
Imports VBLibrary

Imports SULibrary

Imports GP.Comum

Partial Module modDIRF

  '** Correcao DIRF2007 **'

  Private Sub zzz_AtualizaCamposCLELIO1()

    'Variaveis de objeto
    Dim fdb As DAODatabase
    ' fdbODBC holds the per-company connection opened inside the loop. Off Windows it is placed in
    ' glbDatabaseEmpresaODBC and closed at the end of each pass.
    Dim fdbODBC As DAODatabase
    Dim Empresa As DAORecordset

    'Variaveis de tela
    Dim faux As DAODatabase
    Dim auxODBC As DAODatabase

    ' Company code read from the current RolEmpresas row; it names both the company folder and the
    ' database lookup.
    Dim iE As Short

    ' The progress window opened here is removed by InstanciaProgressoDestroi after the
    ' connections are restored.
    Call InstanciaProgressoCria("Aguarde...", 0, False, "Atualizando dados.", "", "", "", False)

    ' From here errors do not raise. Each stage tests Err.Number and jumps to ProximoRegistro, so
    ' one bad company does not stop the others.
    On Error Resume Next
    Err.Number = 0

    ' Keeps the caller's company connections, because the loop overwrites these globals. The ODBC
    ' one is saved only off Windows, the same condition used wherever it is switched or restored.
    faux = glbDataBaseEmpresa
    If glbPlataforma <> ePlataforma.Windows Then
      auxODBC = glbDatabaseEmpresaODBC
    End If

    'Vai ao cadastro de empresas disponiveis e cria as tabelas na pasta de cada uma
    'Efetua a leitura dos codigos de empresas do arquivo RolEmpresas
    glbSQL = "Select * from RolEmpresas "

    ' The company list is read through the main connections glbDatabase and glbDataBaseODBC, not a
    ' company one. If it cannot be opened, the procedure leaves at once.
    If Not supCreateRecordset(glbSQL, ePlataforma.Local, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, Empresa) Then
      Exit Sub
    End If

    ' With an empty list the loop is skipped and the code goes straight to closing Empresa and
    ' restoring the globals.
    If Empresa.EOF = False Then

      Do While Empresa.EOF = False

        'Pega o codigo da empresa
        iE = Empresa("cdEmpresa").Value

        ' Running On Error Resume Next again clears Err at the start of each pass, so an error
        ' left by the previous company does not send this one to ProximoRegistro.
        On Error Resume Next
        If Err.Number <> 0 Then

          GoTo ProximoRegistro

        End If

        'Verifica se o caminho fornecido existe.
        ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(iE, "0000", 0, 0))
        ' ChDir joins the database path, a backslash only when the path lacks one, and the code
        ' padded to four digits. For example, C:\Dados with code 7 gives C:\Dados\0007. If the
        ' folder is missing, the company is skipped.
        If Err.Number <> 0 Then

          GoTo ProximoRegistro

        End If

        'Traduz o nome do banco de dados da empresa.
        glbItemSelect = TraduzBancoDadosINI(iE, "")

        'Verifica se o banco de dados existe.
        glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & UCase(Replace(CStr(glbItemSelect), "'", "''")) & "'"
        ' Matches the translated name case-insensitively against the server's sysdatabases. Single
        ' quotes are doubled so a quote in the name stays inside the literal. No recordset is
        ' passed here, so the result is read from glbSnapShot.
        If Not supCreateRecordset(glbSQL, ePlataforma.Local, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
          Exit Sub
        End If

        'Caso nao encontre banco de dados, passa para proxima empresa.
        If glbSnapShot.EOF = True Then

          'Fecha arquivos aberto.
          glbSnapShot.Close()
          fdb.Close()

          GoTo ProximoRegistro

        End If

        'Fecha arquivo.
        glbSnapShot.Close()

        'Cria espaco de trabalho temporario para manipulacao de empresas.
        VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

        'Cria objeto de conexao com base de dados temporario para manipulacao de empresas.
        If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), "ODBC", fdbODBC) = False Then
          ' Opens fdbODBC with the connection string built for the translated name. A failed open
          ' ends the whole procedure instead of moving to the next company.
          Exit Sub
        Else

          'Seta time out da conexao como 0, sem limite de tempo.
          fdbODBC.QueryTimeout = 0

        End If

        'Atualiza o glbDataBaseEmpresa.
        glbDataBaseEmpresa = fdb

        'Se a plataforma nao for Windows atualiza variavel reservada para ODBC na base de dados da empresa.
        If glbPlataforma <> ePlataforma.Windows Then
          ' From here the company globals point at this company, which is how every
          ' supCreateRecordset below reaches its tables. On Windows only glbDataBaseEmpresa is
          ' switched.
          glbDatabaseEmpresaODBC = fdbODBC
        End If

        ' An error raised while opening or switching the connection skips the column work for this
        ' company.
        If Err.Number <> 0 Then

          GoTo ProximoRegistro

        End If

        'Inclui colunas nas tabelas de Byte para Short
        Dim auxAnoRef As Short
        ' The table year is two less than the year of glbDtRef. For example, a reference year of
        ' 2009 gives auxAnoRef 2007 and the table RaisValor2007.
        auxAnoRef = Year(glbDtRef) - 2
        ' AuditaBaseDados is called with a blank column and acts as a gate. Only a nonzero result
        ' lets the twelve column checks run; otherwise the company's tables are left untouched.
        If AuditaBaseDados("GP", "RaisValor" & CStr(auxAnoRef), " ", " ", ePlataforma.Local) <> 0 Then
          ' Each of VlHoras1 to VlHoras12 follows the same steps: it is added as SMALLINT only
          ' when missing, then its nulls are set to 0. The results of supCreateRecordset are not
          ' acted on, so a failed ALTER or UPDATE does not stop the other columns.
          If Not AuditaBaseDados("GP", "RaisValor" & CStr(auxAnoRef), "VlHoras1", " ", ePlataforma.Local) Then
            glbSQL = "ALTER TABLE RaisValor" & CStr(auxAnoRef) & " ADD COLUMN VlHoras1 SMALLINT"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If

            ' The UPDATE must follow the ALTER. The new column starts null in existing rows, and
            ' the where clause limits the write to exactly those rows.
            glbSQL = "UPDATE RaisValor" & CStr(auxAnoRef) & " set VlHoras1 = 0"
            glbSQL = glbSQL & " where VlHoras1 is null"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If
          End If

          ' Same add-then-zero steps as VlHoras1, repeated for each later column.
          If Not AuditaBaseDados("GP", "RaisValor" & CStr(auxAnoRef), "VlHoras2", " ", ePlataforma.Local) Then
            glbSQL = "ALTER TABLE RaisValor" & CStr(auxAnoRef) & " ADD COLUMN VlHoras2 SMALLINT"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisValor" & CStr(auxAnoRef) & " set VlHoras2 = 0"
            glbSQL = glbSQL & " where VlHoras2 is null"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If
          End If

          If Not AuditaBaseDados("GP", "RaisValor" & CStr(auxAnoRef), "VlHoras3", " ", ePlataforma.Local) Then
            glbSQL = "ALTER TABLE RaisValor" & CStr(auxAnoRef) & " ADD COLUMN VlHoras3 SMALLINT"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisValor" & CStr(auxAnoRef) & " set VlHoras3 = 0"
            glbSQL = glbSQL & " where VlHoras3 is null"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If
          End If

          If Not AuditaBaseDados("GP", "RaisValor" & CStr(auxAnoRef), "VlHoras4", " ", ePlataforma.Local) Then
            glbSQL = "ALTER TABLE RaisValor" & CStr(auxAnoRef) & " ADD COLUMN VlHoras4 SMALLINT"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisValor" & CStr(auxAnoRef) & " set VlHoras4 = 0"
            glbSQL = glbSQL & " where VlHoras4 is null"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If
          End If

          If Not AuditaBaseDados("GP", "RaisValor" & CStr(auxAnoRef), "VlHoras5", " ", ePlataforma.Local) Then
            glbSQL = "ALTER TABLE RaisValor" & CStr(auxAnoRef) & " ADD COLUMN VlHoras5 SMALLINT"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisValor" & CStr(auxAnoRef) & " set VlHoras5 = 0"
            glbSQL = glbSQL & " where VlHoras5 is null"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If
          End If

          If Not AuditaBaseDados("GP", "RaisValor" & CStr(auxAnoRef), "VlHoras6", " ", ePlataforma.Local) Then
            glbSQL = "ALTER TABLE RaisValor" & CStr(auxAnoRef) & " ADD COLUMN VlHoras6 SMALLINT"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisValor" & CStr(auxAnoRef) & " set VlHoras6 = 0"
            glbSQL = glbSQL & " where VlHoras6 is null"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If
          End If

          If Not AuditaBaseDados("GP", "RaisValor" & CStr(auxAnoRef), "VlHoras7", " ", ePlataforma.Local) Then
            glbSQL = "ALTER TABLE RaisValor" & CStr(auxAnoRef) & " ADD COLUMN VlHoras7 SMALLINT"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisValor" & CStr(auxAnoRef) & " set VlHoras7 = 0"
            glbSQL = glbSQL & " where VlHoras7 is null"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If
          End If

          If Not AuditaBaseDados("GP", "RaisValor" & CStr(auxAnoRef), "VlHoras8", " ", ePlataforma.Local) Then
            glbSQL = "ALTER TABLE RaisValor" & CStr(auxAnoRef) & " ADD COLUMN VlHoras8 SMALLINT"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisValor" & CStr(auxAnoRef) & " set VlHoras8 = 0"
            glbSQL = glbSQL & " where VlHoras8 is null"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If
          End If

          If Not AuditaBaseDados("GP", "RaisValor" & CStr(auxAnoRef), "VlHoras9", " ", ePlataforma.Local) Then
            glbSQL = "ALTER TABLE RaisValor" & CStr(auxAnoRef) & " ADD COLUMN VlHoras9 SMALLINT"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisValor" & CStr(auxAnoRef) & " set VlHoras9 = 0"
            glbSQL = glbSQL & " where VlHoras9 is null"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If
          End If

          If Not AuditaBaseDados("GP", "RaisValor" & CStr(auxAnoRef), "VlHoras10", " ", ePlataforma.Local) Then
            glbSQL = "ALTER TABLE RaisValor" & CStr(auxAnoRef) & " ADD COLUMN VlHoras10 SMALLINT"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisValor" & CStr(auxAnoRef) & " set VlHoras10 = 0"
            glbSQL = glbSQL & " where VlHoras10 is null"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If
          End If

          If Not AuditaBaseDados("GP", "RaisValor" & CStr(auxAnoRef), "VlHoras11", " ", ePlataforma.Local) Then
            glbSQL = "ALTER TABLE RaisValor" & CStr(auxAnoRef) & " ADD COLUMN VlHoras11 SMALLINT"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisValor" & CStr(auxAnoRef) & " set VlHoras11 = 0"
            glbSQL = glbSQL & " where VlHoras11 is null"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If
          End If

          ' Last of the twelve columns.
          If Not AuditaBaseDados("GP", "RaisValor" & CStr(auxAnoRef), "VlHoras12", " ", ePlataforma.Local) Then
            glbSQL = "ALTER TABLE RaisValor" & CStr(auxAnoRef) & " ADD COLUMN VlHoras12 SMALLINT"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If

            glbSQL = "UPDATE RaisValor" & CStr(auxAnoRef) & " set VlHoras12 = 0"
            glbSQL = glbSQL & " where VlHoras12 is null"
            If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
            End If
          End If

        End If

        ' An error anywhere in the column work skips the closing steps below and goes straight to
        ' the next company.
        If Err.Number <> 0 Then

          GoTo ProximoRegistro

        End If

        'Fecha banco de dados.
        fdb.Close()

        'Fecha banco de dados.
        If glbPlataforma <> ePlataforma.Windows Then
          ' The ODBC connection is closed only off Windows, the same condition under which it was
          ' placed in glbDatabaseEmpresaODBC.
          fdbODBC.Close()
        End If

' Every skip lands here, so the cursor always advances and the loop cannot stall on one company.
ProximoRegistro:

        Empresa.MoveNext()

      Loop

    End If

    'Fecha arquivos aberto.
    Empresa.Close()

    'Restaura o valor de glbDataBaseEmpresa original.
    glbDataBaseEmpresa = faux

    'Restaura o valor de glbDatabaseEmpresaODBC original.
    If glbPlataforma <> ePlataforma.Windows Then
      ' Puts back the connections saved before the loop, so callers see their own company again.
      glbDatabaseEmpresaODBC = auxODBC
    End If

    Call InstanciaProgressoDestroi()

  End Sub

  ''' <summary>
  ''' Opens no connection of its own; every statement runs against the company that
  ''' glbDataBaseEmpresa and glbDatabaseEmpresaODBC already point at.
  ''' </summary>
  Private Sub zzz_AcertoRais2007()

    ' The presence of nmEmpregado is the guard. Once the column exists the block is skipped, so a
    ' second run does not copy again or try to drop nmPessoa twice.
    If Not AuditaBaseDados("GP", "Rais", "nmEmpregado", " ", ePlataforma.Local) Then
      supBeginTrans()

      ' The steps must run in this order: add nmEmpregado, copy the names, then drop nmPessoa.
      glbSQL = "ALTER TABLE Rais ADD nmEmpregado VARCHAR(50)"
      If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
        supRollback()
      End If

      glbSQL = "UPDATE Rais SET nmEmpregado = NmPessoa"
      ' Each condition compares a column with itself, so it holds for every row where nrCgc,
      ' nrPrefixo, nrMatricula and sqContrato are all non-null. A row with a null in any of them
      ' keeps nmEmpregado null.
      glbSQL = glbSQL & " WHERE nrCgc = nrCgc"
      glbSQL = glbSQL & " AND nrPrefixo = nrPrefixo"
      glbSQL = glbSQL & " AND nrMatricula = nrMatricula"
      glbSQL = glbSQL & " AND sqContrato = SqContrato"
      If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
        supRollback()
      End If

      ' The drop comes last so the names are already copied when nmPessoa goes. Moving it earlier
      ' would lose them.
      glbSQL = "ALTER TABLE Rais DROP COLUMN nmPessoa"
      If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
        supRollback()
      End If

      ' The commit closes the transaction opened by supBeginTrans for the Rais changes.
      supCommitTrans()

    End If

    ' RaisAgrupada gets the same guarded add, copy and drop, in its own transaction.
    If Not AuditaBaseDados("GP", "RaisAgrupada", "nmEmpregado", " ", ePlataforma.Local) Then
      supBeginTrans()

      glbSQL = "ALTER TABLE RaisAgrupada ADD nmEmpregado VARCHAR(50)"
      If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
        supRollback()
      End If

      glbSQL = "UPDATE RaisAgrupada SET nmEmpregado = NmPessoa"
      ' The same self-comparison applies here, so rows with a null in any key column are not
      ' copied.
      glbSQL = glbSQL & " WHERE nrCgc = nrCgc"
      glbSQL = glbSQL & " AND nrPrefixo = nrPrefixo"
      glbSQL = glbSQL & " AND nrMatricula = nrMatricula"
      glbSQL = glbSQL & " AND sqContrato = SqContrato"
      If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
        supRollback()
      End If

      ' As with Rais, nmPessoa is dropped only after its values are in nmEmpregado.
      glbSQL = "ALTER TABLE RaisAgrupada DROP COLUMN nmPessoa"
      If Not supCreateRecordset(glbSQL, DataBaseAccess.dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Actions, glbPlataforma) Then
        supRollback()
      End If

      ' The commit closes the RaisAgrupada transaction.
      supCommitTrans()

    End If

  End Sub

End Module
