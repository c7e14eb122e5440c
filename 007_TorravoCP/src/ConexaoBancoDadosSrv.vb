' Keeps one DAODatabase connection to another fiscal year's database. Inicializar closes any
' current connection, checks that the year's database exists, then opens it through
' FugRetornarDAOOutroExercicio, and ObterConexao hands the result out.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Class ConexaoBancoDadosSrv

    Private glfConexao As DAODatabase

    Public Function EstahConectado() As Boolean
        ' This only checks that a connection was assigned; FecharConexao does not clear the field,
        ' so this stays True after a close.
        Return glfConexao IsNot Nothing
    End Function

    Public Function FecharConexao() As Boolean
        If glfConexao IsNot Nothing Then
            glfConexao.Close()
        End If

        Return True
    End Function

    Public Function ExisteBancoDadosOutroExercicio(ByVal parExercicio As Short) As Boolean
        Return fugExisteBancoDadosExercicioInformado(parExercicio)
    End Function

    Public Function Inicializar(ByVal parExercicio As Short, ByVal parBancoFinanceira As enuBancoFinanceira) As Boolean

        Try
            If FecharConexao() = False Then
                Return False
            End If

            If ExisteBancoDadosOutroExercicio(parExercicio) = False Then
                Return False
            End If

            glfConexao = FugRetornarDAOOutroExercicio(parExercicio, parBancoFinanceira)

            ' Any exception becomes False.
            Return glfConexao IsNot Nothing
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Function ObterConexao() As DAODatabase
        Return glfConexao
    End Function

End Class
