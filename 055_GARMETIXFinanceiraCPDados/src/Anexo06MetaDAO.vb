' Reads and writes yearly target values in META_ANUAL_VALOR, keyed by management unit, exercise,
' line number and type. The single-key methods let a caller check for a row with ExisteValor,
' choose AdicionaValor or AtualizaValor, and read the value back with ObterValor. ObterTodos and
' ExisteRegistro cover a list of units over a range of exercises. Each method builds SQL text and
' hands it, with the database object, to a sup* helper, and FormatarListaSQL turns the unit list
' into the parenthesized IN list.
Imports System.Data.SqlClient
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports SULibrary

Public Class Anexo06MetaDAO
  Implements IAnexo06MetaDAO

#Region " Dispose "
  ''' <summary>
  ''' Libera a memória alocada.
  ''' </summary>
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    'Liberar
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' Não altere este código faça a limpeza em Dispose(ByVal que disposing As Boolean).
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

#End Region

  ''' <summary>
  ''' Tests for a row matching all four key parts. The integers are placed unquoted and the type is
  ''' quoted with single quotes doubled, the same way each single-key method here builds its WHERE
  ''' clause.
  ''' </summary>
  Public Function ExisteValor(ByVal parExercicio As Integer,
                              ByVal parUnidadeGestora As Integer,
                              ByVal parNumLinha As Integer,
                              ByVal parTipo As String,
                              ByVal parDataBaseCPE As VBLibrary.DAODatabase) As Boolean Implements IAnexo06MetaDAO.ExisteValor
    Return supExisteSQL("" _
                        & "SELECT ID " _
                        & "FROM META_ANUAL_VALOR " _
                        & String.Format("WHERE UNIDADE_GESTORA = {0}",
                                        parUnidadeGestora) _
                        & String.Format("  AND EXERCICIO = {0}",
                                        parExercicio) _
                        & String.Format("  AND NUM_LINHA = {0}",
                                        parNumLinha) _
                        & String.Format("  AND TIPO = '{0}'",
                                        Replace(parTipo, "'", "''")),
                        512,
                        parDataBaseCPE)
  End Function

  ''' <summary>
  ''' No existing row is looked up here. A caller that wants one value per key checks ExisteValor
  ''' first and calls AtualizaValor instead when it returns True.
  ''' </summary>
  Public Function AdicionaValor(ByVal parExercicio As Integer,
                                ByVal parUnidadeGestora As Integer,
                                ByVal parNumLinha As Integer,
                                ByVal parTipo As String,
                                ByVal parValor As Decimal,
                                ByVal parDataBaseCPE As VBLibrary.DAODatabase) As Boolean Implements IAnexo06MetaDAO.AdicionaValor
    ' The decimal goes through supConverteNumeroFormatoAmericano and is written unquoted, after
    ' unit, exercise and line, in the same order as the column list.
    Return supExecutaSQL("" _
                         & "INSERT INTO META_ANUAL_VALOR " _
                         & "( " _
                         & " UNIDADE_GESTORA, " _
                         & " EXERCICIO, " _
                         & " NUM_LINHA, " _
                         & " TIPO, " _
                         & " VALOR" _
                         & ") VALUES " _
                         & "( " _
                         & String.Format("  {0}, ",
                                         parUnidadeGestora) _
                         & String.Format("  {0}, ",
                                         parExercicio) _
                         & String.Format("  {0}, ",
                                         parNumLinha) _
                         & String.Format("  '{0}', ",
                                         Replace(parTipo, "'", "''")) _
                         & String.Format("  {0}",
                                         supConverteNumeroFormatoAmericano(parValor)) _
                         & ") ",
                         512,
                         parDataBaseCPE)
  End Function

  Public Function AtualizaValor(ByVal parExercicio As Integer,
                                ByVal parUnidadeGestora As Integer,
                                ByVal parNumLinha As Integer,
                                ByVal parTipo As String,
                                ByVal parValor As Decimal,
                                ByVal parDataBaseCPE As VBLibrary.DAODatabase) As Boolean Implements IAnexo06MetaDAO.AtualizaValor
    ' Only VALOR changes. A key with no row leaves the table as it was, since the WHERE matches
    ' nothing.
    Return supExecutaSQL("" _
                         & "UPDATE META_ANUAL_VALOR SET " _
                         & String.Format(" VALOR = {0}",
                                         supConverteNumeroFormatoAmericano(parValor)) _
                         & String.Format(" WHERE UNIDADE_GESTORA = {0}",
                                         parUnidadeGestora) _
                         & String.Format("   And EXERCICIO = {0}",
                                         parExercicio) _
                         & String.Format("   And NUM_LINHA = {0} ",
                                         parNumLinha) _
                         & String.Format("   And TIPO = '{0}' ",
                                         Replace(parTipo, "'", "''")),
                         512,
                         parDataBaseCPE)
  End Function

  Public Function ObterValor(ByVal parExercicio As Integer,
                             ByVal parUnidadeGestora As Integer,
                             ByVal parNumLinha As Integer,
                             ByVal parTipo As String,
                             ByVal parDataBaseCPE As VBLibrary.DAODatabase) As Decimal Implements IAnexo06MetaDAO.ObterValor
    ' For this single-key read, the column name VALOR and 0 are passed to supValorSQL along with
    ' the query.
    Return supValorSQL("" _
                       & "SELECT VALOR " _
                       & "FROM META_ANUAL_VALOR " _
                       & String.Format("WHERE UNIDADE_GESTORA = {0}",
                                       parUnidadeGestora) _
                       & String.Format("  AND EXERCICIO = {0}",
                                       parExercicio) _
                       & String.Format("  AND NUM_LINHA = {0}",
                                       parNumLinha) _
                       & String.Format("  AND TIPO = '{0}'",
                                       Replace(parTipo, "'", "''")),
                       512,
                       parDataBaseCPE,
                       "VALOR",
                       0)
  End Function

  Public Function ObterTodos(ByVal parUnidadesGestoras As String,
                             ByVal parExercicioInicial As Integer,
                             ByVal parExercicioFinal As Integer,
                             ByVal parDataBaseCPE As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of Anexo06Meta) _
    Implements IAnexo06MetaDAO.ObterTodos

    ' Units are filtered through FormatarListaSQL and exercises through an inclusive BETWEEN.
    ' Units "1, 2" with 2022 to 2025 give UNIDADE_GESTORA IN (1,2) AND EXERCICIO BETWEEN 2022 AND
    ' 2025, and an initial exercise after the final one matches nothing. Rows are ordered by line,
    ' then type, then exercise, which keeps each line's yearly values together.
    Return supEnumeraSQL(Of Anexo06Meta)("" _
                                          & "SELECT * " _
                                          & "FROM META_ANUAL_VALOR " _
                                          & String.Format("WHERE UNIDADE_GESTORA IN {0} ",
                                                          FormatarListaSQL(parUnidadesGestoras)) _
                                          & String.Format("AND EXERCICIO BETWEEN {0} AND {1} ",
                                                          parExercicioInicial,
                                                          parExercicioFinal) _
                                          & "ORDER BY NUM_LINHA, TIPO, EXERCICIO ",
                                         512,
                                         parDataBaseCPE).ToList
  End Function

  Public Function ExisteRegistro(parUnidadesGestoras As String,
                                 parExercicioInicial As Integer,
                                 parExercicioFinal As Integer,
                                 parDataBaseCPE As DAODatabase) As Boolean _
   Implements IAnexo06MetaDAO.ExisteRegistro
    ' Uses the same unit and exercise filters as ObterTodos but asks for TOP 1, so the database
    ' can stop at the first match instead of returning every row.
    Return supExisteSQL("" _
                        & "SELECT TOP 1 1" _
                        & " FROM META_ANUAL_VALOR" _
                        & String.Format(" WHERE EXERCICIO  BETWEEN {0} AND {1} AND ", parExercicioInicial, parExercicioFinal) _
                        & String.Format(" UNIDADE_GESTORA IN {0}", FormatarListaSQL(parUnidadesGestoras)),
                        512,
                        parDataBaseCPE)
  End Function

  ''' <summary>
  ''' Accepts a comma-separated list with or without enclosing parentheses and always returns it
  ''' wrapped in one pair. For " (10, 'A', B'C) ", the text is trimmed and unwrapped, 10 stays bare,
  ''' 'A' keeps its quotes and B'C is quoted with its quote doubled, giving (10,'A','B''C').
  ''' </summary>
  Private Shared Function FormatarListaSQL(ByVal parLista As String) As String
    ' A Nothing list is treated as empty. An empty list yields one empty item that fails the
    ' number test, so the result is ('').
    Dim lista As String = If(parLista, "").Trim()
    If lista.StartsWith("(") AndAlso lista.EndsWith(")") AndAlso lista.Length >= 2 Then
      lista = lista.Substring(1, lista.Length - 2)
    End If
    Dim partes As String() = lista.Split(","c)
    Dim numero As Long
    For i As Integer = 0 To partes.Length - 1
      Dim valor As String = partes(i).Trim()
      ' Quotes inside an already-quoted item are first collapsed and then doubled, so 'O''Neil'
      ' and 'O'Neil' both come out as 'O''Neil'.
      If valor.Length >= 2 AndAlso valor.StartsWith("'") AndAlso valor.EndsWith("'") Then
        partes(i) = "'" & valor.Substring(1, valor.Length - 2).Replace("''", "'").Replace("'", "''") & "'"
      ElseIf Long.TryParse(valor, System.Globalization.NumberStyles.AllowLeadingSign, System.Globalization.CultureInfo.InvariantCulture, numero) Then
        partes(i) = valor
      Else
        partes(i) = "'" & valor.Replace("'", "''") & "'"
      End If
    Next
    Return "(" & String.Join(",", partes) & ")"
  End Function


End Class
