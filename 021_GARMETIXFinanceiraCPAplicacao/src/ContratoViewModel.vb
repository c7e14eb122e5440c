' Carries one contract: its keys, dates and values, the related management unit, contracting type,
' supplier and amendments, a movement grid, a balance, the source system, and inputs for an
' accounting posting plus an error text. It is marked Serializable, so every object placed in its
' properties must be serializable too.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio

<Serializable>
Public Class ContratoViewModel
    Public Property Id As Integer
    Public Property CodigoUnidadeGestora As Integer
    Public Property Ano As Integer
    Public Property Numero As String
    Public Property CodigoTipoContratacao As Integer
    Public Property CodigoFornecedor As Integer
    Public Property AnoProcesso As Integer
    Public Property NumeroProcesso As String
    Public Property DescricaoObjeto As String
    Public Property vlGarantia As Decimal
    Public Property DataAssinatura As Date
    Public Property DataTermino As Date
    Public Property vlContratoInicial As Decimal
    Public Property DataInicioVigencia As Date
    ''' <summary>
    ''' As a non-nullable Date, an unset rescission date reads as Date.MinValue rather than Nothing,
    ''' so an absent date can only be recognised by comparing against that value.
    ''' </summary>
    Public Property DataRescisao As Date
    Public Property AnoProcessoAdministrativo As Integer
    Public Property NumeroProcessoAdministrativo As String
    Public Property DataPublicacao As Date
    Public Property CodigoFonteRecurso As Integer
    Public Property CodigoAplicacao As Integer
    Public Property VinculadoArrecadacaoReceita As String

    'Relacionamentos
    Public Property UnidadeGestora As UnidadeGestoraViewModel
    Public Property TipoContratacao As TipoContratacaoViewModel
    Public Property Fornecedor As PPAFornecedorViewModel
    ''' <summary>
    ''' Typed as IEnumerable, so the binary serializability of the contract depends on the assigned
    ''' object: an array or List(Of T) serializes, but a deferred LINQ iterator makes serialization
    ''' throw.
    ''' </summary>
    Public Property TermosAditivos As IEnumerable(Of TermoAditivoContratoViewModel)

    'Grid Movimento
    Public Property Movimento As IEnumerable(Of ContratoMovimentoViewModel)

    'Grid Saldo
    Public Property Saldo As ContratoSaldoViewModel

    'Integração
    Public Property SistemaOrigem As enumSistemaOrigem


    Public Property DescricaoComplementoHistorico As String
    Public Property CodigoContaDebito As Integer
    Public Property CodigoContaCredito As Integer
    Public Property CodigoHistoricoPadrao As Integer
    Public Property EventoEngrenagem As Integer
    Public Property vlContabilizar As Decimal
    Public Property DataMovimento As Date
    Public Property ReduzValor As Boolean
    Public Property Erros As String

End Class
