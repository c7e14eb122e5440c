' Writes and reads the lines of RF_ANEXO06_LINHA by building SQL text and passing it, with the
' caller's database object, to the sup* helpers available to the class. Adicionar inserts one line
' for an exercise, and ObterTodos lists the lines in force for a requested exercise. The methods
' keep no shared state, so they may be called in any order.
Imports System.Data.SqlClient
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports SULibrary

Public Class Anexo06LinhaDAO
  Implements IAnexo06LinhaDAO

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

#Region "Implementação IAnexo06LinhaDAO"

  Public Function Adicionar(ByVal anexo06linha As Anexo06Linha,
                            ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean _
    Implements IAnexo06LinhaDAO.Adicionar

    ' Values go straight into the statement text. NumeroLinha and Exercicio are unquoted.
    ' Descricao is quoted with each single quote doubled, so O'Neil is written as 'O''Neil'. Tipo
    ' and Analitica are quoted as given.
    Dim sape As AutoStringBuilder = "INSERT INTO RF_ANEXO06_LINHA" &
                                     "(" &
                                     " NUM_LINHA " &
                                     ",EXERCICIO " &
                                     ",DESCRICAO " &
                                     ",TIPO " &
                                     ",ANALITICA " &
                                     ")" &
                                    " VALUES " &
                                    "(" &
                                    String.Format(" {0}",
                                                  anexo06linha.NumeroLinha) &
                                    String.Format(", {0} ",
                                                  anexo06linha.Exercicio) &
                                    String.Format(", '{0}'",
                                                  Replace(anexo06linha.Descricao, "'", "''")) &
                                    String.Format(", '{0}'",
                                                  anexo06linha.Tipo) &
                                    String.Format(", '{0}'",
                                                  anexo06linha.Analitica) &
                                    ")"

    Return supExecutaSQL(sape,
                         512,
                         parDataBasePPA)
  End Function

  Public Function ObterTodos(ByVal parExercicio As Integer,
                    ByVal parTipo As String,
                    ByVal parSomenteAnaliticas As Boolean,
                    ByVal parDataBasePPA As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of Anexo06Linha) _
    Implements IAnexo06LinhaDAO.ObterTodos

    Dim sql As AutoStringBuilder = ""

    sql &= " SELECT * "
    sql &= "   FROM RF_ANEXO06_LINHA "
    ' The subquery picks the latest stored exercise that is not after the one asked for. With
    ' lines stored for 2019 and 2022, a request for 2021 returns the 2019 lines and a request for
    ' 2018 returns none.
    sql &= String.Format(" WHERE EXERCICIO = (SELECT MAX(EXERCICIO) FROM RF_ANEXO06_LINHA WHERE EXERCICIO <= {0}) ",
                         parExercicio)

    ' An empty type adds no filter, so lines of every type are returned.
    If parTipo <> "" Then
      sql &= String.Format(" AND TIPO = '{0}' ",
                           Replace(parTipo, "'", "''"))
    End If

    If parSomenteAnaliticas = True Then
      sql &= " AND ANALITICA = 'S' "
    End If

    sql &= "  ORDER BY NUM_LINHA "

    Return supEnumeraSQL(Of Anexo06Linha)(sql,
                                         512,
                                         parDataBasePPA).ToList
  End Function

#End Region

End Class
