' Stands in for the CampoGerador data access with fixed answers. Writes and deletes report success
' and never touch the database argument. Both Obter overloads build the same CampoGerador whatever
' code or date is asked for.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Class CampoGeradorDaoMock
    Implements ICampoGeradorDao

    ''' <summary>
    ''' Empty hook of the dispose pattern. A subclass can override it to free resources when the
    ''' public Dispose passes True.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Adicionar(parCampo As CampoGerador, parDatabasePPA As DAODatabase) As Boolean Implements ICampoGeradorDao.Adicionar
        Return True
    End Function

    Public Function Atualizar(parCampo As CampoGerador, parDatabasePPA As DAODatabase) As Boolean Implements ICampoGeradorDao.Atualizar
        Return True
    End Function

    ''' <summary>
    ''' Ignores all three arguments: Obter(999, any date, db) still yields Codigo 175 with
    ''' dtVigencia 1 January 2013, because "01/01/2013" reads the same day-first or month-first. A
    ''' new object is built on each call, so changing it does not affect the next call.
    ''' </summary>
    Public Function Obter(parCodigo As Integer, parVigencia As Date, parDatabasePPA As DAODatabase) As CampoGerador Implements ICampoGeradorDao.Obter
        Return New CampoGerador With {.Codigo = 175, .Descricao = "Tipo da Conta padrão do Credor", .TipoCampoGerador = 0, .TamanhoPadrao = 10, .NumeroDecimais = 0, .TipoMascara = 0, .TamanhoMinimo = 1, .TamanhoMaximo = 30, .dtVigencia = CDate("01/01/2013"), .idSituacao = 0, .Alinhamento = "E"}
    End Function

    ''' <summary>
    ''' Returns the same values as the dated overload; only the parameter list differs.
    ''' </summary>
    Public Function Obter(parCodigo As Integer, parDatabasePPA As DAODatabase) As CampoGerador Implements ICampoGeradorDao.Obter
        Return New CampoGerador With {.Codigo = 175, .Descricao = "Tipo da Conta padrão do Credor", .TipoCampoGerador = 0, .TamanhoPadrao = 10, .NumeroDecimais = 0, .TipoMascara = 0, .TamanhoMinimo = 1, .TamanhoMaximo = 30, .dtVigencia = CDate("01/01/2013"), .idSituacao = 0, .Alinhamento = "E"}
    End Function

    Public Function Excluir(parCodigo As Integer, parDatabasePPA As DAODatabase) As Boolean Implements ICampoGeradorDao.Excluir
        Return True
    End Function
End Class
