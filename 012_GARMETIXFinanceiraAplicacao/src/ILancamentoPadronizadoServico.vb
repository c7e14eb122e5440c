' Declares the disposable contract that reads a standardized posting's configurations from the PPA
' database, as of a given validity or movement date.
Imports GARMETIX.Financeira.Dominio

Public Interface ILancamentoPadronizadoServico
    Inherits IDisposable

    Function ObterConfiguracoes(ByVal parIdLancamento As Integer,
                                ByVal pardtVigencia As Date,
                                ByVal parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of PPALancamentoPadronizadoConfiguracoesViewModel)

    ''' <summary>
    ''' Returns only the configuration types marked for the posting, as enum values rather than view
    ''' models.
    ''' </summary>
    Function ObterConfiguracoesMarcadas(ByVal parIdLancamento As Integer,
                                        ByVal pardtVigencia As Date,
                                        ByVal parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of enumTipoLancamentoPadronizado)

    Function PossuiConfiguracaoAjusteContaCorrente(ByVal parIdLancamento As Integer,
                                                   ByVal pardtMovimento As Date,
                                                   ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean
End Interface
