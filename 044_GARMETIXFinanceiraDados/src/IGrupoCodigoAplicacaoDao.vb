Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' Contrato de acesso a dados implementado por GrupoCodigoAplicacaoDao.
''' </summary>
Public Interface IGrupoCodigoAplicacaoDao
    Inherits IDisposable

    Function Obter(parCodigo As Integer, parDataBaseMovto As DAODatabase) As GrupoCodigoAplicacao
    Function ObterSQLConsulta() As String

End Interface
