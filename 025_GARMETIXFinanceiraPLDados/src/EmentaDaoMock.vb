' Satisfies IEmentaDao without reading a database. Every query returns a newly built Ementa, and
' every existence check or write reports True, whatever the arguments. Three lookups return the
' same record whose first constructor value is 58, while ObterEmentaPorCodigo returns one with 14.
' Callers therefore see different values depending on which lookup they call, not on the code or
' filters they pass.
Imports GARMETIX.Financeira.PL.Dominio

Public Class EmentaDaoMock
    Implements IEmentaDao

#Region " IDisposable Support "

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza em Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Always True, so code that checks for an existing ementa before adding or updating takes the
    ''' exists branch for any cdEmenta.
    ''' </summary>
    Public Function ExisteEmenta(cdEmenta As Integer, db As VBLibrary.DAODatabase) As Boolean Implements IEmentaDao.ExisteEmenta
        Return True
    End Function

    ''' <summary>
    ''' Reports success without storing obj, so a later ObterPorId does not reflect it.
    ''' </summary>
    Public Function Adicionar(obj As Ementa, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IEmentaDao.Adicionar
        Return True
    End Function

    Public Function ObterPorId(id As Integer, db As VBLibrary.DAODatabase) As Ementa Implements IEmentaDao.ObterPorId
        Return New Ementa(58, "Abre Crédito Extraordinário - Excesso Arrecadação", #1/1/2013#, #1/1/2013#, "SC")
    End Function

    Public Function Atualizar(obj As Ementa, db As VBLibrary.DAODatabase) As Boolean Implements IEmentaDao.Atualizar
        Return True
    End Function

    Public Function ObterEmentaPorCodigo(cdEmenta As Integer, db As VBLibrary.DAODatabase) As Ementa Implements IEmentaDao.ObterEmentaPorCodigo
        Return New Ementa(14, "Abre Crédito Suplementar - Reserva de Contingência", #1/1/2013#, #1/1/2013#, "SC")
    End Function

    Public Function ObterModalEmenta(ufPrefeitura As String, anoExercicio As Integer, dataMovimento As Date, sicom As GARMETIX.Financeira.Dominio.enuSICOM, db As VBLibrary.DAODatabase) As Ementa Implements IEmentaDao.ObterModalEmenta
        Return New Ementa(58, "Abre Crédito Extraordinário - Excesso Arrecadação", #1/1/2013#, #1/1/2013#, "SC")
    End Function

    Public Function ObterModalEmentaFundamentoLegal(nrFundamentoLegal As String, tipoFundamento As Short, anoExercicio As Integer, db As VBLibrary.DAODatabase) As Ementa Implements IEmentaDao.ObterModalEmentaFundamentoLegal
        Return New Ementa(58, "Abre Crédito Extraordinário - Excesso Arrecadação", #1/1/2013#, #1/1/2013#, "SC")
    End Function
End Class
