' Fakes TipoDocumentoFinanceiro access with one record (Id 1, Codigo 1). Obter returns it for any
' id, and ObterTodos returns it as the only list item. Adicionar reports success without storing,
' so an added type never appears in later reads.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Class TipoDocumentoFinanceiroDaoMock
    Implements ITipoDocumentoFinanceiroDao

    ''' <summary>
    ''' Empty dispose hook; a subclass can override it to free resources when Dispose passes True.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Adicionar(parTipo As TipoDocumentoFinanceiro, parDataBasePPA As DAODatabase) As Boolean Implements ITipoDocumentoFinanceiroDao.Adicionar
        Return True
    End Function

    Public Function Obter(parID As Integer, parDataBasePPA As DAODatabase) As TipoDocumentoFinanceiro Implements ITipoDocumentoFinanceiroDao.Obter
        Dim o As New TipoDocumentoFinanceiro
        o.Id = 1
        o.Codigo = 1
        o.Descricao = "Descrição"
        Return o
    End Function

    Public Function ObterTodos(parDataBasePPA As DAODatabase) As ICollection(Of TipoDocumentoFinanceiro) Implements ITipoDocumentoFinanceiroDao.ObterTodos
        Dim o As New List(Of TipoDocumentoFinanceiro)
        With o
            .Add(New TipoDocumentoFinanceiro With {.Id = 1, .Codigo = 1, .Descricao = "Descrição"})
        End With
        Return o
    End Function
End Class
