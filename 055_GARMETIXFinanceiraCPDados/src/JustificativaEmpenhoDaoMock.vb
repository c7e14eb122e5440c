' Fakes JustificativaEmpenho storage. Adicionar, Atualizar and Remover report success without
' using the passed object or database. ObterDadosJustificativaEmpenho raises
' NotImplementedException for any unit, year or number, so code that reads justifications through
' this class gets an exception rather than a collection.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Class JustificativaEmpenhoDaoMock
    Implements IJustificativaEmpenhoDao

    Public Function Adicionar(obj As JustificativaEmpenho, db As DAODatabase) As Boolean Implements IJustificativaEmpenhoDao.Adicionar
        Dim justificativa As New JustificativaEmpenho(1, 2019, CStr(1), 1, 1, "Teste de Justificativa de Empenho")
        Return True
    End Function

    Public Function Atualizar(obj As JustificativaEmpenho, db As DAODatabase) As Boolean Implements IJustificativaEmpenhoDao.Atualizar
        Dim justificativa As New JustificativaEmpenho(1, 2019, CStr(1), 1, 1, "Teste de Justificativa de Empenho")
        Return True
    End Function

    Public Function Remover(obj As JustificativaEmpenho, db As DAODatabase) As Boolean Implements IJustificativaEmpenhoDao.Remover
        Return True
    End Function

    ''' <summary>
    ''' Only suppresses finalization; the class holds no fields.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterDadosJustificativaEmpenho(cdUnidadeGestora As Integer, dtAnoEmissao As Short, nrEmpenho As String, db As DAODatabase) As ICollection(Of JustificativaEmpenho) Implements IJustificativaEmpenhoDao.ObterDadosJustificativaEmpenho
        Throw New NotImplementedException()
    End Function
End Class
