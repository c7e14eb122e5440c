Namespace Global.Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.Interfaces
    Public Interface IRepositoryInformacaoComplementar

        ''' <summary>
        ''' Read-only, and GetAll is the only operation.
        ''' </summary>
        Function GetAll() As IEnumerable(Of POCOEntities.InformacaoComplementar)

    End Interface
End Namespace
