' Serves funding sources from fixed in-code values instead of a database. Obter recognises only
' five codes and ObterTodos returns a separate list of three, so code 3 appears in the list but
' Obter returns Nothing for it.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Class FonteRecursoDAOMock : Implements IFonteRecursoDAO

    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub

    Public Sub Dispose() Implements IFonteRecursoDAO.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Obter(parCdFonteRecurso As Integer, parDataBaseCPC As DAODatabase) As FonteRecurso Implements IFonteRecursoDAO.Obter

        ' Each known code is echoed back as Codigo. The TC code equals the input except for 0,
        ' which maps to 300. Any other code, such as 3 or a negative value, falls to Case Else.
        Select Case parCdFonteRecurso
            Case 0
                Return New FonteRecurso With {.Codigo = parCdFonteRecurso, .CodigoFonteRecursoTC = 300, .Descricao = "Fonte 0"}
            Case 1
                Return New FonteRecurso With {.Codigo = parCdFonteRecurso, .CodigoFonteRecursoTC = 1, .Descricao = "Fonte 1"}
            Case 2
                Return New FonteRecurso With {.Codigo = parCdFonteRecurso, .CodigoFonteRecursoTC = 2, .Descricao = "Fonte 2"}
            Case 341
                Return New FonteRecurso With {.Codigo = parCdFonteRecurso, .CodigoFonteRecursoTC = 341, .Descricao = "Fonte 341"}
            Case 574
                Return New FonteRecurso With {.Codigo = parCdFonteRecurso, .CodigoFonteRecursoTC = 574, .Descricao = "Fonte 574"}
            Case Else
                Return Nothing
        End Select
    End Function

    Public Function ObterTodos(parDataBaseCPC As DAODatabase) As List(Of FonteRecurso) Implements IFonteRecursoDAO.ObterTodos

        ' These entries set Id but leave CodigoFonteRecursoTC at its default.
        Dim unidades As New List(Of FonteRecurso) From {
            New FonteRecurso With {.Id = 1, .Codigo = 1, .Descricao = "Fonte 1"},
            New FonteRecurso With {.Id = 2, .Codigo = 2, .Descricao = "Fonte 2"},
            New FonteRecurso With {.Id = 3, .Codigo = 3, .Descricao = "Fonte 3"}
        }

        Return unidades
    End Function

    Public Function ObterSQLConsulta() As String Implements IFonteRecursoDAO.ObterSQLConsulta
        Return "SELECT * FROM FONTERECURSO"
    End Function

    ''' <summary>
    ''' Ignores the functionality argument and returns the same query text as the parameterless
    ''' overload.
    ''' </summary>
    Public Function ObterSQLConsulta(parFuncionalidade As enumEngrenagem) As String Implements IFonteRecursoDAO.ObterSQLConsulta
        Return "SELECT * FROM FONTERECURSO"
    End Function

End Class
