' Answers Receita queries with fixed results and never reads the database argument. Single-record
' lookups return a default-constructed Receita, ObterPrevisaoReceita returns an empty list, and
' ObterPorNatureza filters three preset records. ObterSqlConsultaPrevisaoReceita throws, and
' Dispose only suppresses finalization.
Imports System
Imports GARMETIX.Financeira.PL.Dominio

Public Class ReceitaDaoMock
    Implements IReceitaDao

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterReceita(cdReceita As Integer, cdUnidadeGestora As Integer, db As VBLibrary.DAODatabase) As Receita Implements IReceitaDao.ObterReceita
        ' A new Receita from the parameterless constructor; callers see its default field values
        ' whatever code or unit they pass.
        Return New Receita()
    End Function

    Public Function ObterPrevisaoReceita(parcdReceita As Integer, parcdUnidadeGestora As Integer, pardtMovimento As Date, parDatabaseMovto As VBLibrary.DAODatabase) As ICollection(Of Receita) Implements IReceitaDao.ObterPrevisaoReceita
        ' Always empty, so code iterating forecasts runs zero times.
        Return New List(Of Receita)()
    End Function

    Public Function ObterSaldoReceita(cdReceita As Integer, cdUnidadeGestora As Integer, nrSequencia As Integer, db As VBLibrary.DAODatabase) As Receita Implements IReceitaDao.ObterSaldoReceita
        Return New Receita()
    End Function

    Public Function ObterSaldoAcumuladoReceita(cdReceita As Integer, dtMovimento As Date, db As VBLibrary.DAODatabase) As Receita Implements IReceitaDao.ObterSaldoAcumuladoReceita
        Return New Receita()
    End Function

    Public Function ObterSaldoAcumuladoPosReceita(cdReceita As Integer, db As VBLibrary.DAODatabase) As Receita Implements IReceitaDao.ObterSaldoAcumuladoPosReceita
        Return New Receita()
    End Function

    Public Function ObterPorNatureza(parIdNaturezaReceita As Integer, parDatabaseMovto As VBLibrary.DAODatabase) As ICollection(Of Receita) Implements IReceitaDao.ObterPorNatureza
        ' Builds three Receita values with the 22-argument constructor, differing in the two
        ' numeric arguments shown and the description texts. It keeps those whose
        ' IdNaturezaReceita equals the argument, so the result can hold all, some or none of the
        ' three depending on which argument that constructor stores as IdNaturezaReceita.
        Return New List(Of Receita) From {
         New Receita(1, 1, 1, 1, 1, 1, 1, 1, "1", "1", 1, 1, 100, "1", 10, "1", "NATUREZA DE RECEITA MOCK 10", "", "FONTE DE RECURSO 100 MOCK", 1, 1, ""),
         New Receita(1, 1, 1, 1, 1, 1, 1, 1, "1", "1", 1, 1, 101, "1", 11, "1", "NATUREZA DE RECEITA MOCK 11", "", "FONTE DE RECURSO 101 MOCK", 1, 1, ""),
         New Receita(1, 1, 1, 1, 1, 1, 1, 1, "1", "1", 1, 1, 103, "1", 12, "1", "NATUREZA DE RECEITA MOCK 12", "", "FONTE DE RECURSO 103 MOCK", 1, 1, "")
        }.Where(Function(r) r.IdNaturezaReceita = parIdNaturezaReceita).ToList()
    End Function

    Public Function ObterSqlConsultaPrevisaoReceita(parLista As ICollection(Of Dominio.Receita)) As String Implements IReceitaDao.ObterSqlConsultaPrevisaoReceita
        ' Throws NotImplementedException for any list.
        Throw New NotImplementedException
    End Function

End Class
