' Builds application-code records from the requested number and returns a fixed query text. Both
' lookups copy their argument into ID and Codigo, so Obter(7) gives ID 7 and Codigo 7. Every call
' gets the same exercise year and description.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class CodigoAplicacaoDaoMock : Implements ICodigoAplicacaoDAO

#Region "IDisposable"

    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    Public Function Obter(parID As Integer, parDatabaseMovto As DAODatabase) As CodigoAplicacao Implements ICodigoAplicacaoDAO.Obter
        Return New CodigoAplicacao With {.ID = parID, .Codigo = parID, .Exercicio = 2020, .Descricao = "Código de Aplicação"}
    End Function

    Public Function ObterPorCodigoAplicacao(parCdAplicacao As Integer, parDataBaseMovto As DAODatabase) As CodigoAplicacao Implements ICodigoAplicacaoDAO.ObterPorCodigoAplicacao
        Return New CodigoAplicacao With {.ID = parCdAplicacao, .Codigo = parCdAplicacao, .Exercicio = 2020, .Descricao = "Código de Aplicação"}
    End Function

    ''' <summary>
    ''' The same SELECT text comes back for any parcdUG value.
    ''' </summary>
    Public Function ObterSQLConsulta(parcdUG As Short) As String Implements ICodigoAplicacaoDAO.ObterSQLConsulta
        Return "SELECT * FROM CodigoAplicacao"
    End Function

End Class
