' Opens a company's Access database, GPcetil.Mdb, in a folder named by the zero-padded company
' code. When a server database with the name returned by TraduzBancoDadosINI exists, it also opens
' an ODBC connection to that database. It reads single employee fields through those handles and
' fills a bank-history grid for the current employee. Abre_DataBaseEmpresaDestino must run first:
' BuscaInformacaoFuncionarioDestino relies on the handles it opens, and the grid loader copies
' glbItemSelect, which that routine sets, into every row. Open errors are handled by prompts that
' may loop back and retry.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SUControls

Partial Public Class clrHistoricoRegistro
  Inherits SUControlador


  Private glfTabItens() As String
  Private glfcdpessoa As Double
  Private glfCdFilial As Short
  Private glfSqcontrato As Short
  Private glfNumeroFile As Short
  Private SnpRelatorio As DAORecordset
  Private glfSalario As Double
  Private glfHorario() As String

  ''' <summary>
  ''' The Jet handle and its ODBC counterpart are always passed together, with glbPlataforma, to
  ''' supCreateRecordset.
  ''' </summary>
  Private glfWorkSpaceWork As DAOWorkspace
  Private glfDataBaseEmpresaDestino As DAODatabase
  Private glfDataBaseEmpresadestinoODBC As DAODatabase

  'Variaveis usadas pela Carga do GP
  Private glfCdEmpresa As Short
  Private glfCotacaoFaixa As Double
  Private glfCotacaoFixo As Double

  ''' <summary>
  ''' Declared WithEvents so grid events can be handled in this class; of these grids, only the bank
  ''' grid is filled in the code here.
  ''' </summary>
  Private WithEvents glfGridHistoricoBancario As clsGridData
  Private WithEvents glfGridHistoricoCargaHoraria As clsGridData
  Private WithEvents glfGridHistoricoDependentes As clsGridData
  Private WithEvents glfGridHistoricoEventos As clsGridData
  Private WithEvents glfGridHistoricoSindicatos As clsGridData
  Private WithEvents glfGridHistoricoServicosAnteriores As clsGridData
  Private WithEvents glfGridHistoricoTempoDeServico As clsGridData
  Private WithEvents glfGridHistoricoIndicadorFuncional As clsGridData

  Public WithEvents SelecaoFuncionario As clsSelecionarFuncionario

  Private Sub Abre_DataBaseEmpresaDestino()
' Retry target after waiting for an exclusive lock to clear or after a repair.
Inicio:
    Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
    ' Err is cleared so the check below reflects only the OpenDatabase call; under Resume Next a
    ' failed open leaves the handle unassigned.
    Err.Number = 0
    On Error Resume Next
    ' Example: a glbPathDatabase of C:\Dados and a company code of 7 give
    ' C:\Dados\0007\GPcetil.Mdb. A path that already ends in a backslash does not get a second
    ' one.
    glfDataBaseEmpresaDestino = _
        DBEngine6.OpenDatabase(glbPathDatabase & _
        If(Right(glbPathDatabase, 1) = "\", "", "\") & _
        Format6(glfCdEmpresa, "0000", 0, 0) & "\GPcetil.Mdb", False, False, Nothing)
    If Err.Number Then
      Select Case Err.Number
      ' Error 3044 returns with no message, and no ODBC connection is attempted.
      Case 3044
        Exit Sub
      Case 3029
        supSMsgBox("Senha de acesso ao banco de dados da Empresa inválida.", vbExclamation)
        ApplicationExit6()
      Case 3024
        supSMsgBox("Arquivo de controle do acesso ao banco de dados da Empresa não encontrado.", vbExclamation)
        ApplicationExit6()
      Case 3000
        ' Each Yes answer retries the open, so the loop continues for as long as the user keeps
        ' waiting.
        If supFMsgBox("O Banco de Dados da Empresa está sendo usado de forma Exclusiva. Deseja aguardar sua liberação?", vbQuestion + vbYesNo, 0) = vbYes Then
          GoTo Inicio
        Else
          ApplicationExit6()
        End If
      Case Else
        ' Every unlisted error is treated as corruption. Answering Yes runs RepairDatabase on the
        ' same path and then retries from Inicio.
        If supFMsgBox("Banco de dados da Empresa corrompido! Deseja reorganizá-lo?", vbQuestion + vbYesNo, 0) = vbNo Then
          ApplicationExit6()
        Else
          Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
          DBEngine6.RepairDatabase(glbPathDatabase & _
              If(Right(glbPathDatabase, 1) = "\", "", "\") & _
              Format6(glfCdEmpresa, "0000", 0, 0) & "\GPcetil.Mdb")
          Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
          GoTo Inicio
        End If
      End Select
    End If

    ChDir(glbPathDatabase & _
        If(Right(glbPathDatabase, 1) = "\", "", "\") & _
        Format6(glfCdEmpresa, "0000", 0, 0))

    ' The value set here is the server database name searched below, and it is reused as the
    ' beneficiary text in the bank grid.
    glbItemSelect = TraduzBancoDadosINI(glfCdEmpresa, "")

    Dim osql As String
    Dim corg As DAORecordset

    ' The comparison is case-insensitive because both sides are uppercased. Single quotes are
    ' doubled, so a name of ab'c is searched as 'AB''C'.
    osql = String.Format("SELECT * " & vbCrLf & _
           "                         FROM master.dbo.sysdatabases " & vbCrLf & _
           "                        WHERE UPPER(name) = '{0}'", Replace(UCase(CStr(glbItemSelect)), "'", "''"))

    corg = glbDataBaseODBC.OpenRecordset(osql, 64, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot, Nothing)

    ' If no such server database exists, the Jet database is closed and no ODBC connection is
    ' made.
    If corg.EOF Then
      corg.Close()
      glfDataBaseEmpresaDestino.Close()
      Exit Sub
    End If

    corg.Close()

    glfWorkSpaceWork = DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

    If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", glfDataBaseEmpresadestinoODBC) Then
      Exit Sub
    End If

    ' A timeout of 0 lets queries on this connection run without a time limit.
    glfDataBaseEmpresadestinoODBC.QueryTimeout = 0

    ' Fixes the server session language, which controls how SQL Server interprets date strings and
    ' formats messages on this connection.
    osql = "SET LANGUAGE us_english"

    If Not supCreateRecordset(osql, 128, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, TipoRecordset.scrExecute, glbPlataforma) Then
      Exit Sub
    End If

    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

  End Sub

  ''' <summary>
  ''' Returns the named column of the employee's row as text. An empty string means the database is
  ''' not open, the query failed, or no row matched. The arguments are inserted into the SQL
  ''' unquoted, so PMatricula and PContrato must be numeric and PCampo must be a column name.
  ''' </summary>
  Private Function BuscaInformacaoFuncionarioDestino(PMatricula, PContrato, PCampo) As String

    Dim cOrg As DAORecordset
    Dim oSql As String

    ' Any runtime error makes the following statements run in turn, and the function keeps its
    ' empty default.
    On Error Resume Next

    'Se não abriu o banco de dados da empresa
    If glfDataBaseEmpresaDestino.Name = "" Then
      Exit Function
    End If

    oSql = String.Format("SELECT {0} " & vbCrLf & _
           "                         FROM Funcionario " & vbCrLf & _
           "                        WHERE CdMatricula = {1}" & vbCrLf & _
           "                          AND SqContrato  = {2}", PCampo, PMatricula, PContrato)

    If Not supCreateRecordset(oSql, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, TipoRecordset.scrOpen, glbPlataforma, cOrg) Then
      Exit Function
    End If

    If Not cOrg.EOF Then
      ' Appending "" turns a Null field into an empty string.
      BuscaInformacaoFuncionarioDestino = cOrg.Fields(PCampo).Value & ""
    End If

    cOrg.Close()

  End Function

  'Carrega o grid de Histórico Bancário
  Private Sub CarregaGridHistoricoBancario()

    ' The grid is cleared first so that repeated loads do not accumulate rows.
    glfGridHistoricoBancario.Dados.DeleteAll()

    ' For each exact bank, agency, account, digit and type combination in type-0 headers, the
    ' query keeps the row at the earliest competence date. For an account seen in Jan, Feb and
    ' Mar, that is the Jan row. It also keeps any row for which no row of the same account has a
    ' dtAdmissao different from that row's dtCompetencia. Results are sorted newest first.
    locSQL = String.Format("SELECT A.dtCompetencia, A.nrBancoCC, A.nrAgenciaCC, A.nrContaCC, A.dgContaCC, A.tpContaCC, 0 AS cdBeneficiario" & vbCrLf & _
             "                     FROM FichaFinanceiraHeader A " & vbCrLf & _
             "                    WHERE A.cdMatricula = {0}" & vbCrLf & _
             "                      And A.sqContrato  = {1}" & vbCrLf & _
             "                      AND A.tpRegistro  = 0" & vbCrLf & _
             "                      AND (A.dtCompetencia = (" & vbCrLf & _
             "                                                SELECT MIN(X.dtCompetencia) " & vbCrLf & _
             "                                                  FROM FichaFinanceiraHeader X" & vbCrLf & _
             "                                                 Where x.cdMatricula = A.cdMatricula" & vbCrLf & _
             "                                                   AND X.sqContrato  = A.sqContrato" & vbCrLf & _
             "                                                   AND X.tpRegistro  = A.tpRegistro" & vbCrLf & _
             "                                                   AND X.nrBancoCC   = A.nrBancoCC" & vbCrLf & _
             "                                                   AND X.nrAgenciaCC = A.nrAgenciaCC" & vbCrLf & _
             "                                                   AND X.nrContaCC   = A.nrContaCC" & vbCrLf & _
             "                                                   AND X.dgContaCC   = A.dgContaCC" & vbCrLf & _
             "                                                   AND X.tpContaCC   = A.tpContaCC" & vbCrLf & _
             "                                             )" & vbCrLf & _
             "                           OR" & vbCrLf & _
             "                          (NOT EXISTS (" & vbCrLf & _
             "                                         SELECT 1 " & vbCrLf & _
             "                                           FROM FichaFinanceiraHeader X" & vbCrLf & _
             "                                          WHERE x.cdMatricula = A.cdMatricula" & vbCrLf & _
             "                                            AND X.sqContrato  = A.sqContrato" & vbCrLf & _
             "                                            AND X.tpRegistro  = A.tpRegistro" & vbCrLf & _
             "                                            AND X.dtAdmissao  <> A.dtCompetencia" & vbCrLf & _
             "                                            AND X.nrBancoCC   = A.nrBancoCC" & vbCrLf & _
             "                                            AND X.nrAgenciaCC = A.nrAgenciaCC" & vbCrLf & _
             "                                            AND X.nrContaCC   = A.nrContaCC" & vbCrLf & _
             "                                            AND X.dgContaCC   = A.dgContaCC" & vbCrLf & _
             "                                            AND X.tpContaCC   = A.tpContaCC))" & vbCrLf & _
             "                                      )" & vbCrLf & _
             "                    ORDER BY A.dtCompetencia DESC", glbCdMatricula, glbSqContrato)
    ' The rows come from the main company connection, glbDatabaseEmpresaODBC, not from the
    ' destination handles opened above.
    glfGridHistoricoBancario.Dados.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC, 0, False)

    glfGridHistoricoBancario.Dados.MoveFirst()

    While Not glfGridHistoricoBancario.Dados.EOF
      ' The SQL placeholder 0 is replaced in each row by glbItemSelect, cut to its first 30
      ' characters and then trimmed.
      glfGridHistoricoBancario.Dados.FieldByName("cdBeneficiario").Value = Trim(Left((glbItemSelect), 30))
      glfGridHistoricoBancario.Dados.MoveNext()
    End While

    ' The cursor is rewound before Atualiza so the refreshed grid starts at the newest row.
    glfGridHistoricoBancario.Dados.MoveFirst()
    glfGridHistoricoBancario.Atualiza()

  End Sub
End Class
