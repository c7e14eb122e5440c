' Disposable read-only contract for Dominio.Receita: fetches a revenue by code and unit, forecast
' lists up to a movement date, balances by sequence number or accumulated to a date, and revenues
' by nature id.
Imports VBLibrary

Public Interface IReceitaDao
    Inherits IDisposable

    Function ObterReceita(cdReceita As Integer, cdUnidadeGestora As Integer, db As DAODatabase) As Dominio.Receita
    Function ObterPrevisaoReceita(parcdReceita As Integer, parcdUnidadeGestora As Integer, pardtMovimento As Date, parDatabaseMovto As DAODatabase) As ICollection (Of Dominio.Receita)
    Function ObterSaldoReceita(cdReceita As Integer, cdUnidadeGestora As Integer, nrSequencia As Integer, db As DAODatabase) As Dominio.Receita
    Function ObterSaldoAcumuladoReceita(cdReceita As Integer, dtMovimento As Date, db As DAODatabase) As Dominio.Receita
    Function ObterSaldoAcumuladoPosReceita(cdReceita As Integer, db As DAODatabase) As Dominio.Receita
    ''' <summary>
    ''' Takes no database: it returns SQL text built from the list, which the caller must run
    ''' itself.
    ''' </summary>
    Function ObterSqlConsultaPrevisaoReceita(parLista As ICollection(Of Dominio.Receita)) As String
    Function ObterPorNatureza(parIdNaturezaReceita As Integer, parDatabaseMovto As DAODatabase) As ICollection(Of Dominio.Receita)

End Interface
