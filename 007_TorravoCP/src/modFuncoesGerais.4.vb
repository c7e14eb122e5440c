' Helpers that find ledger accounts by subject group and nature hierarchy, check SQL Server
' catalog tables for tables, views, columns, indexes, keys, constraints and sequences, drop
' objects and their dependencies, and build edit masks. Each account lookup creates a
' plan-account-by-subject object and initializes it with the plan vigência found for the movement
' date before asking it for accounts. Empty results become a caller default, 0 or the sentinel
' "-1". Catalog checks run a query through a clsContainer loader picked by enuBancoFinanceira or
' through a DAO recordset on a DAODatabase, and report whether any row came back. Several queries
' filter by glbExercicio or pass glbPlataforma, and dependency removal reads the shared
' glbSnapShot recordset.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.DAODatabase
Imports SULibrary
Imports GARMETIX.Financeira.PL.Aplicacao
Imports ExportadorStimulsoft
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports System
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Dominio.Core.Enumeradores
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.REINF.Dominio
Imports System.Data.OleDb


Partial Public Module modFuncoesGerais

  ''' <summary>
  ''' Returns the accounts that belong to any of several subject groups. parGrupoAssunto is
  ''' enumerated, so it must be a collection of group codes. Those codes are joined into one
  ''' comma-separated string, for example {3, 8} gives "3, 8", before the lookup. parConsultaSQL is
  ''' passed by reference straight through to the lookup together with parExecutaConsulta. A blank
  ''' result is replaced by parValorVazio.
  ''' </summary>
  Public Function fugRetornaContaContabilVariosGrupos(parGrupoAssunto As Object,
                                                      pardtMovimento As Date,
                                                      parCdUnidadeGestora As String,
                                                      parContaContabil As Integer,
                                                      Optional parValorVazio As String = "",
                                                      Optional parTipoConta As String = "A",
                                                      Optional ByRef parConsultaSQL As String = "",
                                                      Optional parExecutaConsulta As Boolean = True) As String

    ' The object must be initialized with the vigência for the movement date before any account
    ' query is made on it.
    Dim xgrpPlanoContaSellenorAssunto As New clsPlanoCtaSellenorAssunto
    Dim vGrupoAssunto As String = ""
    Dim objGrupo As Object = Nothing

    'torravo 21-4618 - Adiciona verificação da conta Bens que Representam Credito a Curto Prazo/Longo Prazo - Pordem Recebimento
    Dim parTrataBemRepresentativoCredito As Boolean

    ' Late-bound loop, allowed because Option Strict is Off. Each element is compared to an enum
    ' value and then concatenated as text.
    For Each objGrupo In parGrupoAssunto

      ' The separator goes in only once something has been appended, so the list never starts with
      ' ", ".
      If Trim(vGrupoAssunto) <> "" Then
        vGrupoAssunto += ", "
      End If

      'torravo 21-4618
      If objGrupo = enuCodigoGruposAssuntoPlano.enuCGA_BensRepresentativosCredito Then
        ' The flag is set if the credit-bearing assets group appears anywhere in the list, and it
        ' stays set for the rest of the loop.
        parTrataBemRepresentativoCredito = True
      End If

      vGrupoAssunto &= objGrupo

    Next

    ' "0" and the two empty strings go into the remaining initialization arguments. parTipoConta,
    ' "A" by default, sets the account type, and the date fixes the plan vigência.
    xgrpPlanoContaSellenorAssunto.Inicializar(modPlanoConta.fugBuscaVigenciaPlanoConta(pardtMovimento), "0", "", "", parTipoConta, pardtMovimento)

    ' The lookup gets the joined group list, "," as the separator, the unit and account filters,
    ' the credit-asset flag, and "PPAGC" with "cdContaContabil" as table and field names.
    fugRetornaContaContabilVariosGrupos = xgrpPlanoContaSellenorAssunto.funRetornaContasVariosGrupos(vGrupoAssunto,
                                                                                                ",",
                                                                                                pardtMovimento,
                                                                                                parCdUnidadeGestora,
                                                                                                parContaContabil,
                                                                                                parConsultaSQL,
                                                                                                parExecutaConsulta,
                                                                                                parTrataBemRepresentativoCredito,
                                                                                                "PPAGC",
                                                                                                "cdContaContabil")

    ' Trim means a result made only of spaces also counts as empty.
    If Trim(fugRetornaContaContabilVariosGrupos) = "" Then
      fugRetornaContaContabilVariosGrupos = parValorVazio

    End If

  End Function


  ''' <summary>
  ''' Returns the subject groups that a given account belongs to, joined with parSeparador, for the
  ''' vigência of the movement date. An empty answer is replaced by parValorPadrao.
  ''' </summary>
  Public Function fugRetornaGrupoContaContabil(ByVal pardtMovimento As Date,
                                               ByVal parCdUnidadeGestora As Short,
                                               ByVal parcdContaContabil As Integer,
                                               ByVal parSeparador As String,
                                               ByVal parValorPadrao As String) As String

    Dim xgrpPlanoContaSellenorAssunto As New clsPlanoCtaSellenorAssunto

    ' No account type is given here, unlike the other lookups, which pass "A".
    xgrpPlanoContaSellenorAssunto.Inicializar(modPlanoConta.fugBuscaVigenciaPlanoConta(pardtMovimento), "0", "", "", "", pardtMovimento)

    fugRetornaGrupoContaContabil = xgrpPlanoContaSellenorAssunto.fugRetornaGrupoContaContabil(pardtMovimento,
                                                                             parCdUnidadeGestora,
                                                                             parcdContaContabil,
                                                                             parSeparador)

    ' Only an exact empty string is replaced. A whitespace result is returned as is, because there
    ' is no Trim here, unlike in fugRetornaContaContabilVariosGrupos.
    If fugRetornaGrupoContaContabil = "" Then
      fugRetornaGrupoContaContabil = parValorPadrao
    End If

  End Function

  ''' <summary>
  ''' Returns one account of a subject group as an Integer. When the group has no accounts, nothing
  ''' is assigned and the function returns 0, the Integer default.
  ''' </summary>
  Public Function fugRetornaContaContabilGrupo(ByVal parTipoConta As GARMETIX.Financeira.Dominio.enuCodigoGruposAssuntoPlano, ByRef pardtMovimento As Date) As Integer

    Dim xgrpPlanoContaSellenorAssunto As New clsPlanoCtaSellenorAssunto
    Dim vContas As String = ""
    Dim arrayContas As New SULibrary.clsContainer

    xgrpPlanoContaSellenorAssunto.Inicializar(modPlanoConta.fugBuscaVigenciaPlanoConta(pardtMovimento), "0", "", "", "A", pardtMovimento)

    ' The comma-separated account list is split into a container field named "Conta", and only the
    ' current value of that field is converted and returned. So a list such as "111,112" gives
    ' back a single account, not all of them.
    vContas = xgrpPlanoContaSellenorAssunto.funRetornaContas(parTipoConta, ",", pardtMovimento) 'evitando nothing

    If vContas <> "" Then
      arrayContas.SplitS("Conta", ",", vContas)
      fugRetornaContaContabilGrupo = arrayContas.FieldByName("Conta").AsInteger
    End If

  End Function

  ''' <summary>
  ''' Returns all accounts of a subject group as one comma-separated string. An empty list becomes
  ''' "-1", so callers always get a list that is not empty.
  ''' </summary>
  Public Function fugRetornaContasGrupo(ByVal parTipoConta As GARMETIX.Financeira.Dominio.enuCodigoGruposAssuntoPlano, ByRef pardtMovimento As Date) As String

    Dim xgrpPlanoContaSellenorAssunto As New clsPlanoCtaSellenorAssunto
    Dim vContas As String = ""
    Dim arrayContas As New SULibrary.clsContainer

    xgrpPlanoContaSellenorAssunto.Inicializar(modPlanoConta.fugBuscaVigenciaPlanoConta(pardtMovimento), "0", "", "", "A", pardtMovimento)

    vContas = xgrpPlanoContaSellenorAssunto.funRetornaContas(parTipoConta, ",", pardtMovimento) 'evitando nothing

    If vContas = "" Then
      fugRetornaContasGrupo = "-1"
    Else
      fugRetornaContasGrupo = vContas
    End If

  End Function

  ''' <summary>
  ''' Lists, without duplicates, the accounts set up for the "empenhado, liquidado, to pay" option
  ''' in the current exercise glbExercicio. The result is comma-joined, or "-1" when no account is
  ''' set up.
  ''' </summary>
  Public Function fugRetornaContasMontagemPagar() As String
    'torravo 72588 - Montagem de Empenho. Padronizar o retorno e evitar repetição de instrução no sistema.
    Dim sql As String
    sql = "SELECT DISTINCT cdContaContabil " &
          "  FROM PPAContasControleEmpenho " &
          " WHERE dtExercicio = " & glbExercicio &
          "   AND idOpcao = " & enuOpcoesControleEmpenho.enuCEG_EmpenhadoLiquidadoAPagar

    Dim vContas As String = ""
    Dim arrayContas As New SULibrary.clsContainer

    ' The query runs on the planning database loader. Join then concatenates the cdContaContabil
    ' values of every loaded row.
    SULibrary.modContainer.CarregaSQL_PA(sql, arrayContas, False)

    fugRetornaContasMontagemPagar = arrayContas.FieldByName("cdContaContabil").Join(",")

    If Trim(fugRetornaContasMontagemPagar) = "" Then
      fugRetornaContasMontagemPagar = "-1"
    End If
  End Function

  ''' <summary>
  ''' Returns the single account set up for one specific empenho, identified by unit, issue year and
  ''' number, under the same option and exercise as fugRetornaContasMontagemPagar. Returns 0 when no
  ''' row matches.
  ''' </summary>
  Public Function fugRetornaContaMontagemPagarEmpenho(ByVal parCdUnidadeGestora As Integer,
                                                      ByVal parDtAnoEmissao As Integer,
                                                      ByVal parNrEmpenho As String) As Integer

    'torravo 72588 - Montagem de Empenho. Padronizar o retorno e evitar repetição de instrução no sistema.
    Dim sql As String = " SELECT TOP 1 cdContaContabil" &
                        "  FROM PPAContasControleEmpenho" &
                        " WHERE dtExercicio = " & glbExercicio &
                        "   AND idOpcao = " & enuOpcoesControleEmpenho.enuCEG_EmpenhadoLiquidadoAPagar &
                        "   AND cdUnidadeGestora  = " & parCdUnidadeGestora &
                        "   AND dtAnoEmissao = " & parDtAnoEmissao &
                        "   AND nrEmpenho = " & modFuncoesString.funSQLAjustaString(parNrEmpenho)

    Dim rstQuery As New clsContainer
    Dim cdContaContabil As Integer = 0

    SULibrary.modContainer.CarregaSQL_PA(sql, rstQuery, False)

    ' TOP 1 means that if several rows match, only the first one the database returns is used.
    If Not rstQuery.EOF Then cdContaContabil = rstQuery.FieldByName("cdContaContabil").AsInteger

    Return cdContaContabil
  End Function

  ''' <summary>
  ''' Returns the children of a revenue or expense nature as a comma-separated id list, or "-1" when
  ''' there are none. For any other parTpNatureza it exits early and returns Nothing.
  ''' </summary>
  Public Function fugRetornaNaturezasFilhas(ByVal parIdNatureza As Short,
                                            parTpNatureza As Short,
                                            Optional parRetornaPai As Boolean = True) As String

    Dim vNaturezas As String = ""
    Dim arrayNatureza As New SULibrary.clsContainer
    Dim strTipo As String = ""
    Dim strSQL As String = ""

    Select Case parTpNatureza
      Case enuTipoNatureza.Receita
        strTipo = "Receita"

      Case enuTipoNatureza.Despesa
        strTipo = "Despesa"

      Case Else
        Exit Function

    End Select

    ' Column and table names are built from the type. For example, Receita with parent 10 gives
    ' "SELECT idNaturezaReceita FROM PPAHierarquiaNaturezaReceita WHERE idNaturezaReceitaPai =
    ' 10".
    strSQL = "SELECT idNatureza" & strTipo &
             " FROM PPAHierarquiaNatureza" & strTipo &
             " WHERE idNatureza" & strTipo & "Pai = " & parIdNatureza

    ' The hierarchy query can return the parent's own id. With parRetornaPai False, the row whose
    ' id equals the parent is filtered out, so only true descendants remain.
    If Not parRetornaPai Then strSQL &= " AND idNatureza" & strTipo & " <> " & parIdNatureza

    SULibrary.modContainer.CarregaSQL_PA(strSQL, arrayNatureza, False)

    vNaturezas = arrayNatureza.FieldByName("idNatureza" & strTipo).Join(",")
    If Trim(vNaturezas) = "" Then vNaturezas = "-1"

    fugRetornaNaturezasFilhas = vNaturezas

  End Function

  ''' <summary>
  ''' Checks whether a user table (xtype 'U') in the chosen database has a column with the given
  ''' name. The name match is made case-insensitive by applying ucase on both sides.
  ''' </summary>
  Public Function fugExisteCampoTabela(parnmCampo As String, parnmTabela As String, parBanco As GARMETIX.Financeira.Dominio.enuBancoFinanceira) As Boolean
    ' Parâmetros
    '   parnmCampo
    '     Nome do campo
    Dim vsqlFind As String
    Dim xRst As New clsContainer

    vsqlFind = "select name" _
             + " from syscolumns" _
             + " where ucase(name) = ucase(" + funSQLAjustaString(parnmCampo) + ") "

    fugExisteCampoTabela = False

    vsqlFind = vsqlFind + "and id = (SELECT id FROM SYSOBJECTS WHERe XTYPE = 'U' AND name = " + funSQLAjustaString(parnmTabela) + " )"

    ' Each enuBancoFinanceira value sends the query to its own container loader. A value not
    ' listed here runs no query, so the container stays empty and the result stays False.
    If parBanco = GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoCP Then
      CarregaSQL_CP(vsqlFind, xRst, False)
    ElseIf parBanco = GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoMovimentacao Then
      CarregaSQL_Mvto(vsqlFind, xRst, False)
    ElseIf parBanco = GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoSIAFEM Then
      CarregaSQL_ST(vsqlFind, xRst, False)
    ElseIf parBanco = GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoTC Then
      CarregaSQL_TC(vsqlFind, xRst, False)
    ElseIf parBanco = GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoPlanejamento Then
      CarregaSQL_PA(vsqlFind, xRst, False)
    ElseIf parBanco = GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoOrcamento Then
      CarregaSQL_OR(vsqlFind, xRst, False)
    ElseIf parBanco = GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoPLConsignado Then
      CarregaSQL_IA(vsqlFind, xRst, False)
    End If

    If xRst.Count > 0 Then
      fugExisteCampoTabela = True
    End If

  End Function

  ''' <summary>
  ''' Maps a table column's SQL Server xtype code to a container field type through the given DAO
  ''' database. It returns Nothing, the enum's zero value, when the query fails, the column is not
  ''' found, or the code is not handled here, for example 106 decimal.
  ''' </summary>
  Public Function fugRetornaTipoCampoTabela(parnmTabela As String,
                                            ByVal parnmCampo As String,
                                            parDataBase As DAODatabase) As enuContainerDataType
    ' Parâmetros
    '   parnmCampo
    '     Nome do campo
    Dim vsqlFind As String
    Dim rstFind As DAORecordset

    fugRetornaTipoCampoTabela = Nothing

    'TIPO DA COLUNA
    '56	integer, int
    '62	real
    '106	decimal
    '167 varchar

    vsqlFind = " SELECT xtype" & _
               " from syscolumns " & _
                " WHERE Name = " + funSQLAjustaString_SQLSemConversao(parnmCampo) + _
                "  and id = (SELECT id FROM SYSOBJECTS WHERe XTYPE = 'U' AND name = " + funSQLAjustaString_SQLSemConversao(parnmTabela) + " )"

    ' If the query fails, the function exits before touching rstFind, so Close is only reached
    ' once a recordset exists.
    If Not supConsultaSQL(vsqlFind, 512, parDataBase, rstFind) Then
      Exit Function
    End If

    If Not rstFind.EOF Then
      Select Case rstFind.Fields("xtype").Value
        Case 56  ''integer, int
          fugRetornaTipoCampoTabela = enuFieldType.enuFieldInteger
        Case 62
          fugRetornaTipoCampoTabela = enuFieldType.enuFieldSingle
        Case 167
          fugRetornaTipoCampoTabela = enuFieldType.enuFieldString
      End Select
    End If

    rstFind.Close()

  End Function

  ''' <summary>
  ''' Same check as fugExisteCampoTabela, but the column is looked up under a view (xtype 'V')
  ''' instead of a table. The result stays False unless a row is found.
  ''' </summary>
  Public Function fugExisteCampoView(parnmCampo As String, parnmTabela As String, parBanco As GARMETIX.Financeira.Dominio.enuBancoFinanceira) As Boolean
    ' Parâmetros
    '   parnmCampo
    '     Nome do campo
    Dim vsqlFind As String
    Dim xRst As New clsContainer

    vsqlFind = "select name" _
             + " from syscolumns" _
             + " where ucase(name) = ucase(" + funSQLAjustaString(parnmCampo) + ") "

    vsqlFind = vsqlFind + "and id = (SELECT id FROM SYSOBJECTS WHERe XTYPE = 'V' AND name = " + funSQLAjustaString(parnmTabela) + " )"

    If parBanco = GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoCP Then
      CarregaSQL_CP(vsqlFind, xRst, False)
    ElseIf parBanco = GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoMovimentacao Then
      CarregaSQL_Mvto(vsqlFind, xRst, False)
    ElseIf parBanco = GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoSIAFEM Then
      CarregaSQL_ST(vsqlFind, xRst, False)
    ElseIf parBanco = GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoTC Then
      CarregaSQL_TC(vsqlFind, xRst, False)
    ElseIf parBanco = GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoPlanejamento Then
      CarregaSQL_PA(vsqlFind, xRst, False)
    ElseIf parBanco = GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoOrcamento Then
      CarregaSQL_OR(vsqlFind, xRst, False)
    ElseIf parBanco = GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoPLConsignado Then
      CarregaSQL_IA(vsqlFind, xRst, False)
    End If

    If xRst.Count > 0 Then
      fugExisteCampoView = True
    End If

  End Function


  ''' <summary>
  ''' Drops the named object as a table if one exists, otherwise as a view. It returns True when the
  ''' drop succeeds or when neither object exists, and False only when a DROP statement fails.
  ''' </summary>
  Public Function fugExcluiObjeto(parnmObjeto As String, parBanco As DAODatabase) As Boolean

    If fugExisteTabela(parnmObjeto, parBanco) Then
      If Not supExecutaSQL("DROP TABLE " & parnmObjeto, 0, parBanco) Then Exit Function
    ElseIf fugExisteView(parnmObjeto, parBanco) Then
      If Not supExecutaSQL("DROP VIEW  " & parnmObjeto, 0, parBanco) Then Exit Function
    End If

    fugExcluiObjeto = True

  End Function


  ''' <summary>
  ''' True when a user table with this exact name is listed in SYSOBJECTS. If the recordset cannot
  ''' be opened, it stays False.
  ''' </summary>
  Public Function fugExisteTabela(parnmTabela As String, parBanco As DAODatabase) As Boolean
    Dim Sql As String
    Dim vRst As DAORecordset

    Sql = "SELECT id FROM SYSOBJECTS WHERe XTYPE = 'U' AND name = " & funSQLAjustaString(parnmTabela)

    fugExisteTabela = False

    ' Not applied to the Boolean result gives False when the recordset opened, and False equals 0.
    ' So this branch runs only on success, and only then is vRst read and closed.
    If (Not supCreateRecordset(Sql, 0, Nothing, parBanco, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRst)) = 0 Then
      fugExisteTabela = Not vRst.EOF
      vRst.Close()
    End If

  End Function


  ''' <summary>
  ''' True when the table has at least one row. "TOP 1 1" stops at the first row and selects no
  ''' data.
  ''' </summary>
  Public Function fugExisteRegistroTabela(parnmTabela As String, parBanco As DAODatabase) As Boolean
    Dim Sql As String
    Dim vRst As DAORecordset

    Sql = "SELECT TOP 1 1 FROM " & parnmTabela

    fugExisteRegistroTabela = False

    If (Not supCreateRecordset(Sql, 0, Nothing, parBanco, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRst)) = 0 Then
      fugExisteRegistroTabela = Not vRst.EOF
      vRst.Close()
    End If
  End Function

  ''' <summary>
  ''' True when a view with this name exists. Close runs in the Finally block, so it is reached both
  ''' after a normal read and after the early exit.
  ''' </summary>
  Public Function fugExisteView(parnmView As String, parBanco As DAODatabase) As Boolean
    Dim Sql As String
    Dim vRst As DAORecordset

    Try
      Sql = "SELECT id FROM SYSOBJECTS WHERE XTYPE = 'V' AND name = " & funSQLAjustaString(parnmView)

      If Not supCreateRecordset(Sql, 0, Nothing, parBanco, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRst) Then
        fugExisteView = False
        Exit Function
      End If

      fugExisteView = Not vRst.EOF

    Finally
      vRst.Close()
    End Try

  End Function

  ''' <summary>
  ''' xtype 'IF' marks an inline table-valued function in SQL Server, so only functions of that kind
  ''' are detected.
  ''' </summary>
  Public Function fugExisteFunction(parnmFunction As String, parBanco As DAODatabase) As Boolean

    fugExisteFunction = supExisteSQL("SELECT id FROM SYSOBJECTS WHERE XTYPE = 'IF' AND name = " & funSQLAjustaString_SQLSemConversao(parnmFunction), 512, parBanco)

  End Function


  ''' <summary>
  ''' Looks up the index by name, case-insensitively, on the table resolved by OBJECT_ID. Single
  ''' quotes in both names are doubled so they stay inside the SQL string literals.
  ''' </summary>
  Public Function fugExisteIndice(parnmTabela As String, parnmIndice As String, parBanco As DAODatabase) As Boolean
    Dim Sql As String
    Dim vRst As DAORecordset

    Sql = "SELECT object_id from sys.Indexes WHERE " &
              "UPPER(name) = UPPER('" & Replace(parnmIndice, "'", "''") & "') " &
                "AND object_id = OBJECT_ID('" & Replace(parnmTabela, "'", "''") & "')"

    fugExisteIndice = False

    If (Not supCreateRecordset(Sql, 0, Nothing, parBanco, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRst)) = 0 Then
      fugExisteIndice = Not vRst.EOF
      vRst.Close()
    End If

  End Function


  ''' <summary>
  ''' Same pattern as fugExisteIndice, applied to sys.foreign_keys: the key name is compared
  ''' case-insensitively and the table is resolved with OBJECT_ID.
  ''' </summary>
  Public Function fugExisteChaveEstrangeira(parnmTabela As String, parnmChave As String, parBanco As DAODatabase) As Boolean
    Dim Sql As String
    Dim vRst As DAORecordset

    Sql = "SELECT object_id from sys.foreign_keys WHERE " & _
            "UPPER(name) = UPPER('" & Replace(parnmChave, "'", "''") & "') " & _
              "AND object_id = OBJECT_ID('" & Replace(parnmTabela, "'", "''") & "')"

    fugExisteChaveEstrangeira = False

    If (Not supCreateRecordset(Sql, 0, Nothing, parBanco, TipoRecordset.dbOpenSnapshot, glbPlataforma, vRst)) = 0 Then
      fugExisteChaveEstrangeira = Not vRst.EOF
      vRst.Close()
    End If

  End Function


  ''' <summary>
  ''' True only when the column exists on the object and allows nulls (isnullable = 1). UPPER is
  ''' applied only to the catalog names, so callers must pass table and column names in upper case
  ''' for a match.
  ''' </summary>
  Public Function fugExisteCampoChaveNullable(parnmTabela As String, parnmCampo As String, parBanco As DAODatabase) As Boolean
    Dim Sql As String

    Sql = " SELECT SYSCOLUMNS.name, SYSCOLUMNS.xtype, SYSCOLUMNS.length, SYSCOLUMNS.isnullable" & _
          "  FROM SYSCOLUMNS" & _
          "       INNER JOIN SYSOBJECTS" & _
          "        ON SYSOBJECTS.ID = SYSCOLUMNS.ID" & _
          " WHERE UPPER(OBJECT_NAME(SYSOBJECTS.ID)) = '" & Replace(parnmTabela, "'", "''") & "'" & _
          "   AND UPPER(SYSCOLUMNS.NAME) = '" & Replace(parnmCampo, "'", "''") & "'" & _
          "   AND SYSCOLUMNS.isnullable = 1"

    fugExisteCampoChaveNullable = supExisteSQL(Sql, 512, parBanco)

  End Function


  'Retorna se determinada constraint/chave já foi criada
  Public Function fugExisteConstraint(parNmConstraint As String, ByVal parBanco As DAODatabase) As Boolean
    Dim vRst As DAORecordset

    ' OBJECT_ID resolves the constraint name to its object id, which is then matched against
    ' constid. A query failure exits with the default False.
    If Not supConsultaSQL("SELECT TOP 1 1 " &
                          "  FROM sysconstraints " &
                          " WHERE constid = OBJECT_ID(" & funSQLAjustaString(parNmConstraint) & ") ",
                           0, parBanco, vRst) Then
      Exit Function
    End If

    fugExisteConstraint = Not vRst.EOF
    vRst.Close()

  End Function


  ''' <summary>
  ''' Drops the constraint only if it exists. An absent constraint counts as success, so the call
  ''' can safely be repeated.
  ''' </summary>
  Public Function fugRemoveConstraint(parnmTabela As String, parnmConstraint As String, parBanco As DAODatabase) As Boolean

    'Valida se a constraint existe antes do drop
    If Not fugExisteConstraint(parnmConstraint, parBanco) Then
      fugRemoveConstraint = True
      Exit Function
    End If

    fugRemoveConstraint = supExecutaSQL("ALTER TABLE " & parnmTabela & " DROP CONSTRAINT " & parnmConstraint, 512, parBanco)

  End Function


  ''' <summary>
  ''' True when a sequence with this name exists in sys.sequences. It stays False if the query
  ''' cannot run.
  ''' </summary>
  Public Function fugExisteSequence(ByVal parNmSequence As String, ByVal parBanco As DAODatabase) As Boolean
    Dim vRst As DAORecordset

    If Not supConsultaSQL("select name From sys.sequences where object_id = OBJECT_ID(" & funSQLAjustaString(parNmSequence) & ") ", 0, parBanco, vRst) Then
      Exit Function
    End If

    fugExisteSequence = Not vRst.EOF
    vRst.Close()

  End Function

  ''' <summary>
  ''' Removes the table's dependencies in two passes. First it goes through the dependency rows
  ''' reported for the table, dropping either all of them or only the one named parnmDependencia.
  ''' Then it drops every default constraint attached to the table. Any failed statement stops the
  ''' work and returns False, leaving the drops already done in place.
  ''' </summary>
  Public Function fugExcluiDependenciasTabela(parnmTabela As String, parBanco As DAODatabase, Optional parnmDependencia As String = "") As Boolean

    Dim vSQL As String
    Dim vRst As DAORecordset

    ' The loop below reads glbSnapShot right after this call, so it depends on this call having
    ' loaded the dependency rows, with Name and Type fields, into that shared recordset.
    If Not supTrataDependenciaTabela(Nothing, parBanco, glbPlataforma, parnmTabela, "", enuFuncaoDependencia.enuRemover) Then
      Exit Function
    End If

    Do While Not glbSnapShot.EOF

      ' An empty parnmDependencia matches every row. Otherwise the names are compared without
      ' regard to case.
      If Trim(parnmDependencia) = "" _
      Or UCase(parnmDependencia) = UCase(glbSnapShot.Fields("Name").Value) Then

        If glbSnapShot.Fields("Type").Value = "CONSTRAINT" Then
          vSQL = "ALTER TABLE " & parnmTabela & " DROP CONSTRAINT " & glbSnapShot.Fields("Name").Value
        Else
          ' Non-constraint dependencies are dropped as "DROP <Type> table.name". For example, Type
          ' INDEX and Name IX_A on table T give "DROP INDEX T.IX_A".
          vSQL = "DROP " & glbSnapShot.Fields("Type").Value & " " & parnmTabela & "." & glbSnapShot.Fields("Name").Value
        End If

        If Not supExecutaSQL(vSQL, 0, parBanco) Then Exit Function

      End If

      glbSnapShot.MoveNext()

    Loop

    glbSnapShot.Close()

    ' Second pass: this finds the default constraints (xtype 'D') whose parent object is the
    ' table. They are dropped even when parnmDependencia names something else.
    vSQL = "SELECT A.name"

    vSQL = vSQL & "  FROM SYSOBJECTS A, SYSOBJECTS B"
    vSQL = vSQL & " WHERE A.parent_obj = B.id"
    vSQL = vSQL & "   AND B.name = '" & Replace(parnmTabela, "'", "''") & "'"
    'torravo 46207 início - Continua não removendo a constraint CONSTRAINT QUALIFICADORA DE CLIENTE
    vSQL = vSQL & "   AND A.XTYPE = 'D'"
    'torravo 46207 fim
    If Not supConsultaSQL(vSQL, 0, parBanco, vRst) Then Exit Function

    Do While Not vRst.EOF

      vSQL = "ALTER TABLE " & parnmTabela & " DROP CONSTRAINT " & vRst.Fields("Name").Value
      If Not supExecutaSQL(vSQL, 0, parBanco) Then Exit Function

      vRst.MoveNext()

    Loop

    fugExcluiDependenciasTabela = True

  End Function


  ''' <summary>
  ''' Returns the edit mask for the chosen kind of code, using the setup in force for the movement
  ''' date or its year. A kind not listed returns an empty string.
  ''' </summary>
  Public Function fugRetornaMascara(parTipoMascara As enuMascara, pardtMovimento As Date) As String
    Dim parobjPlanoContaVigencia As clsPlanoContaVigencia
    Dim parobjNaturezaReceita As clsNaturezaReceita
    Dim parobjNaturezaDespesa As clsNaturezaDespesa
    Dim parobjParametroFP As clsParametrosPL
    Select Case parTipoMascara
      Case enuMascara.enuMSK_ContaContabil
        Dim objBanco As New clsObjBancoDados
        parobjPlanoContaVigencia = New clsPlanoContaVigencia
        objBanco.Inicializar(parobjPlanoContaVigencia, enuBancoFinanceira.enuBancoPlanejamento)
        ' The plan vigência is loaded with dtReferencia on or before 1 January of the movement
        ' year. Each "9" in its mask is turned into "#", so "9.9.99" becomes "#.#.##". If no
        ' vigência loads, the result stays Nothing.
        If objBanco.CarregaRegistro("dtReferencia <= " & funSQLAjustaData("01/01/" & Year(pardtMovimento)), True, False) Then
          fugRetornaMascara = Replace(parobjPlanoContaVigencia.funRetornaMascara(), "9", "#")
        End If
      Case enuMascara.enumsk_Receita
        parobjNaturezaReceita = New clsNaturezaReceita()
        parobjNaturezaReceita.CarregaVigenciaNatureza("01/01/" & Year(pardtMovimento))
        fugRetornaMascara = parobjNaturezaReceita.VigenciaNaturezaReceita.funRetornaMascaraEdicao
      Case enuMascara.enumsk_Despesa
        parobjNaturezaDespesa = New clsNaturezaDespesa()
        parobjNaturezaDespesa.CarregaVigenciaNatureza("01/01/" & Year(pardtMovimento))
        fugRetornaMascara = parobjNaturezaDespesa.VigenciaNaturezaDespesa.funRetornaMascaraEdicao
      Case enuMascara.enumsk_fonterecurso
        parobjParametroFP = New clsParametrosPL()
        parobjParametroFP.CarregaVigencia(pardtMovimento)
        fugRetornaMascara = parobjParametroFP.MascaraFonteRecursos
      ' Priority order: the application-code mask if that feature is in use, then the detailing
      ' mask, otherwise empty.
      Case enuMascara.enumsk_codigoaplicacao
        parobjParametroFP = New clsParametrosPL()
        parobjParametroFP.CarregaVigencia(pardtMovimento)
        If parobjParametroFP.UtilizaCodigoAplicacao Then
          fugRetornaMascara = parobjParametroFP.MascaraCodigoAplicacao
        ElseIf parobjParametroFP.UtilizaDetalhamentoFR Then
          fugRetornaMascara = parobjParametroFP.MascaraDetalhamentoFR
        Else
          fugRetornaMascara = String.Empty
        End If
      Case Else
        fugRetornaMascara = String.Empty
    End Select
  End Function
  ''' <summary>
  ''' Reads nrSerie from Parametros through the CP ODBC connection, with 0 as the fallback value. It
  ''' returns False only when the serial equals the number fixed below, and True for every other
  ''' value, including 0.
  ''' </summary>
  Private Function funLicencaUsoEhCliente() As Boolean

    Dim nrSerie As Double

    nrSerie = supValorSQL("SELECT nrSerie FROM Parametros", 512, glbDataBaseCPODBC, "nrSerie", 0)

    funLicencaUsoEhCliente = Not (nrSerie = 9852017353)

  End Function

  ''' <summary>
  ''' Retorna a String da Máscara do Código da Unidade
  ''' OBS.: Padrão, usado nas constantes das comparações
  ''' </summary>
  ''' <param name="parTamanhoMascara"> Tamanho da Mascara (Constante da Classe de Negócio do Órgão)</param>
  Public Function FugMontarMascaraUnidade(ByVal parTamanhoMascara As Short) As String
    ' For example, a length of 3 gives "000".
    Return VB6Methods.String6(parTamanhoMascara, "0")
  End Function

  ''' <summary>
  ''' Retorna a String da Máscara do Código do Departamento
  ''' OBS.: Padrão, usado nas constantes das comparações
  ''' </summary>
  ''' <param name="parIdUsaDepartamento"> Indica se usa Departamento</param>
  ''' <param name="parTamanhoMascara"> Tamanho da Mascara (Constante da Classe de Negócio do Órgão)</param>
  Public Function FugMontarMascaraDepartamento(ByVal parIdUsaDepartamento As String, ByVal parTamanhoMascara As Short) As String

    'Se o Órgão utiliza departamento
    If parIdUsaDepartamento = "S" Then
      ' Only an upper-case "S" turns the department mask on. Any other value, including "s", gives
      ' an empty mask.
      Return VB6Methods.String6(parTamanhoMascara, "0")
    End If

    Return ""

  End Function

  ''' <summary>
  ''' Retorna a String da Máscara da Classificação Institucional
  ''' OBS.: Padrão, usado nas constantes das comparações
  ''' </summary>
  ''' <param name="parMascaraUnidade">String da Máscara da Unidade</param>
  ''' <param name="parMascaraDepartamento">String da Máscara do Departamento</param>
  Public Function FugMontarMascaraClassificacaoInstitucional(ByVal parMascaraUnidade As String, ByVal parMascaraDepartamento As String) As String
    ' Unit "000" with department "00" gives "00.000.00", and with an empty department it gives
    ' "00.000". The department mask must not be Nothing, because its Length is read.
    Return String.Format("00.{0}{1}", parMascaraUnidade, If(parMascaraDepartamento.Length > 0, String.Format(".{0}", parMascaraDepartamento), ""))
  End Function

End Module
