' Only Dispose completes here. ObterTodos, Adicionar and Remover raise NotImplementedException for
' any exercise or object, so DaoFactory hands out an instance whose data methods all throw.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Class ValoresDigitaveisPASEPDaoMock
    Implements IValoresDigitaveisPASEPDao

    ''' <summary>
    ''' The class holds no fields, so disposing only suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterTodos(Exercicio As Integer, db As DAODatabase) As ICollection(Of ValoresDigitaveisPASEP) Implements IValoresDigitaveisPASEPDao.ObterTodos
        Throw New NotImplementedException()
    End Function

    Public Function Adicionar(obj As ValoresDigitaveisPASEP, db As DAODatabase) As Boolean Implements IValoresDigitaveisPASEPDao.Adicionar
        Throw New NotImplementedException()
    End Function

    Public Function Remover(obj As ValoresDigitaveisPASEP, db As DAODatabase) As Boolean Implements IValoresDigitaveisPASEPDao.Remover
        Throw New NotImplementedException()
    End Function
End Class
