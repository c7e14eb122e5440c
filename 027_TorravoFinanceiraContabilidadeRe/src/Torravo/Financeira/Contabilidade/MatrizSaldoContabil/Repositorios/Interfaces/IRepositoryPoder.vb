Namespace Global.Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.Interfaces
    Public Interface IRepositoryPoder

        ''' <summary>
        ''' Read-only, and GetAll is the only operation.
        ''' </summary>
        Function GetAll() As IEnumerable(Of POCOEntities.Poder)

    End Interface
End Namespace
