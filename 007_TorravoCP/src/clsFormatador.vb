' Keeps which formatting mode is active, anexo or regra, and derives from it the source and item
' table names and a display name. It also reads PPAAnexoFonte data from the PA database.
' Inicializar must run first: it stores the mode, then maps it to the two table enums and the
' display name, and the read-only properties only report that stored state. The two lookups do not
' depend on the mode. One finds a source code by description and validity date, and the other
' loads that source's current items into a clsContainer.
Imports SULibrary.clsConexao
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports SULibrary.modSUSQL
Imports SULibrary.clsDataHora
Imports System.Data.SqlClient
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core

Public Class clsFormatador

  ''' <summary>
  ''' Both table fields start at 0, which neither enum defines, so before Inicializar the table-name
  ''' properties return Nothing.
  ''' </summary>
  Private glfTabelaFonte As eTabelaFonte
  Private glfTabelaFonteItem As eTabelaFonteItem
  Private glfNomeTabela As String = ""
  Private glfNomeFuncionalidade As String = ""
  Private glfFuncionalidade As eFuncionalidadeFormatador

  Public ReadOnly Property GetFuncionalidade As eFuncionalidadeFormatador
    Get
      Return glfFuncionalidade
    End Get
  End Property

  Public ReadOnly Property GetNomeTabelaFonte As String
    Get
      Return getNomeTabela()
    End Get
  End Property

  Public ReadOnly Property GetNomeTabelaFonteItem As String
    Get
      Return getNomeTabelaItem()
    End Get
  End Property

  Public ReadOnly Property GetNomeFuncionalidade As String
    Get
      Return glfNomeFuncionalidade
    End Get
  End Property

  ''' <summary>
  ''' Both flags compare the stored mode, so an unrecognized mode makes both False.
  ''' </summary>
  Public ReadOnly Property IsFormataAnexo As Boolean
    Get
      Return glfFuncionalidade = eFuncionalidadeFormatador.FormataAnexo
    End Get
  End Property

  Public ReadOnly Property IsFormataRegra As Boolean
    Get
      Return glfFuncionalidade = eFuncionalidadeFormatador.FormataRegra
    End Get
  End Property

  ''' <summary>
  ''' Any mode other than FormataRegra, including unknown values, selects the anexo tables.
  ''' </summary>
  Private Sub setTabelasByFuncionalidade(ByVal parFuncionalidade As eFuncionalidadeFormatador)

    Select Case parFuncionalidade
      Case eFuncionalidadeFormatador.FormataAnexo
        glfTabelaFonte = eTabelaFonte.PPAAnexoFonte
        glfTabelaFonteItem = eTabelaFonteItem.PPAAnexoFonteItem
      Case eFuncionalidadeFormatador.FormataRegra
        glfTabelaFonte = eTabelaFonte.PPARegraFonte
        glfTabelaFonteItem = eTabelaFonteItem.PPARegraFonteItem
      Case Else
        glfTabelaFonte = eTabelaFonte.PPAAnexoFonte
        glfTabelaFonteItem = eTabelaFonteItem.PPAAnexoFonteItem
    End Select

  End Sub

  ''' <summary>
  ''' Only FormataAnexo gets "Formata Anexos"; every other value, including unknown ones, gets
  ''' "Formata Regras".
  ''' </summary>
  Private Sub setNomeFuncionalidade(ByVal parFuncionalidade As eFuncionalidadeFormatador)

    Select Case parFuncionalidade
      Case eFuncionalidadeFormatador.FormataAnexo
        glfNomeFuncionalidade = "Formata Anexos"
      Case eFuncionalidadeFormatador.FormataRegra
        glfNomeFuncionalidade = "Formata Regras"
      Case Else
        glfNomeFuncionalidade = "Formata Regras"
    End Select

  End Sub

  Private Function getNomeTabela() As String

    Select Case glfTabelaFonte
      Case eTabelaFonte.PPAAnexoFonte : getNomeTabela = "PPAAnexoFonte"
      Case eTabelaFonte.PPARegraFonte : getNomeTabela = "PPARegraFonte"
    End Select

  End Function

  Private Function getNomeTabelaItem() As String

    Select Case glfTabelaFonteItem
      Case eTabelaFonteItem.PPAAnexoFonteItem : getNomeTabelaItem = "PPAAnexoFonteItem"
      Case eTabelaFonteItem.PPARegraFonteItem : getNomeTabelaItem = "PPARegraFonteItem"
    End Select

  End Function

  Private Function SetFuncionalidade(ByVal parFuncionalidade As eFuncionalidadeFormatador) As Object
    glfFuncionalidade = parFuncionalidade
  End Function

  ''' <summary>
  ''' The mode is stored first because the two setters read it back through GetFuncionalidade.
  ''' </summary>
  Public Sub Inicializar(ByVal parTipoFuncionalidade As eFuncionalidadeFormatador)
    SetFuncionalidade(parTipoFuncionalidade)
    setTabelasByFuncionalidade(GetFuncionalidade)
    setNomeFuncionalidade(GetFuncionalidade)
  End Sub

  ''' <summary>
  ''' Returns the cdFonte of the non-deleted PPAAnexoFonte row with classification 50 whose
  ''' description equals the name and whose dtVigencia is the latest one not after the given date
  ''' for that description and classification. For example, versions dated before and after
  ''' parDtVigencia resolve to the latest one dated on or before it. The result is 0 when the query
  ''' fails or no row matches.
  ''' </summary>
  Public Function GetCodigoFonteByNomeEVigencia(ByVal parNomeRegra As String, ByVal parDtVigencia As Date) As Decimal

    Dim objDAORecordset As DAORecordset

    If supCreateRecordset("SELECT cdFonte FROM PPAAnexoFonte " &
                          "WHERE dsFonte = " & modFuncoesString.funSQLAjustaString(parNomeRegra) &
                          "  AND idClassificacao = " & 50 &
                          "  AND lgRegistroExcluido <> 'S'" &
                          "  AND dtVigencia = " &
                          " (SELECT MAX(dtVigencia) FROM PPAAnexoFonte Vigencia" &
                          "   WHERE Vigencia.dsFonte = PPAAnexoFonte.dsFonte" &
                          "     AND Vigencia.idClassificacao = PPAAnexoFonte.idClassificacao" &
                          "     AND Vigencia.dtVigencia <= " & modFuncoesString.funSQLAjustaData(parDtVigencia) & ")",
                          0, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.LeituraComCursor, SULibrary.modSUSQL.glbPlataforma, objDAORecordset) <> 0 Then
      GetCodigoFonteByNomeEVigencia = 0
      Exit Function
    End If

    If objDAORecordset.EOF Then
      GetCodigoFonteByNomeEVigencia = 0
    Else
      GetCodigoFonteByNomeEVigencia = objDAORecordset("cdFonte").Value
      objDAORecordset.Close()
    End If

  End Function

  Public Function GetItensByCodigo(ByVal parCdFonte As Decimal) As SULibrary.clsContainer

    Dim strSQL As String = ""
    Dim colItens As New SULibrary.clsContainer

    ' Each item of the source is returned in its latest non-deleted version not after the cutoff,
    ' with the correlated subquery matching on both cdFonte and cdItem. For example, an item with
    ' two versions before the cutoff and one after yields the later of the two earlier ones.
    strSQL = "SELECT * FROM PPAAnexoFonteItem "
    strSQL = strSQL & " WHERE cdFonte = " & parCdFonte
    strSQL = strSQL & "   AND lgRegistroExcluido <> " & modFuncoesString.funSQLAjustaString("S")
    strSQL = strSQL & "   AND dtVigencia = (SELECT MAX(dtVigencia) "
    strSQL = strSQL & "                       FROM PPAAnexoFonteItem Vigencia "
    strSQL = strSQL & "                      WHERE Vigencia.cdFonte = PPAAnexoFonteItem.cdFonte "
    strSQL = strSQL & "                        AND Vigencia.cdItem = PPAAnexoFonteItem.cdItem"
    ' The cutoff is January 1 of glbExercicio, built as text and quoted as a string literal.
    strSQL = strSQL & "                        AND dtVigencia <= " & modFuncoesString.funSQLAjustaString("01/01/" & modConstantesGerais.glbExercicio) & ")"

    ' Rows are loaded through the PA ODBC connection into the new container, which is returned as
    ' it stands after the load.
    colItens.LoadFromSQL(strSQL, modConstantesGerais.glbDataBasePAODBC, 0, False)

    GetItensByCodigo = colItens

  End Function

  ''' <summary>
  ''' Values 1 and 2 back the table fields: setTabelasByFuncionalidade assigns them and the name
  ''' getters translate them back to table names.
  ''' </summary>
  Friend Enum eTabelaFonte As Integer
    PPAAnexoFonte = 1
    PPARegraFonte = 2
  End Enum

  Friend Enum eTabelaFonteItem As Integer
    PPAAnexoFonteItem = 1
    PPARegraFonteItem = 2
  End Enum

End Class
