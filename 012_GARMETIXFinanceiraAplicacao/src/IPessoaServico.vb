' Declares a disposable lookup service for PPAPessoaViewModel records in a caller-supplied PPA
' database: by code, by CPF, a listing, the next free code, and responsible persons filtered by
' identifier type, the management unit hierarchy and a date.
Imports GARMETIX.Financeira.Dominio

Public Interface IPessoaServico
    Inherits IDisposable
    Function ObterPorCodigo(parcdPessoa As Integer, parDataBasePPA As VBLibrary.DAODatabase) As PPAPessoaViewModel
    ''' <summary>
    ''' The CPF is passed as a Decimal, so formatting and leading zeros are not part of the value.
    ''' </summary>
    Function ObterPorCPF(ByVal parCPF As Decimal, parDataBasePPA As VBLibrary.DAODatabase) As PPAPessoaViewModel
    Function ObterProximaNumeracao(parDataBasePPA As VBLibrary.DAODatabase) As Integer
    Function Consultar(ByVal parOrdenaPorCPF As Boolean, ByVal parDataBasePPA As VBLibrary.DAODatabase) As PPAPessoaViewModel
    ''' <summary>
    ''' ObterResponsaveis takes the same arguments in the same order and returns a List instead of
    ''' one view model.
    ''' </summary>
    Function ObterResponsavel(parIdentificadorPessoa As TipoIdentificadorPessoaEnum, parUnidadeGestora As Integer, parOrgao As Integer, parUnidade As Integer, parSubUnidade As Integer, parData As Date, parDataBasePPA As VBLibrary.DAODatabase) As PPAPessoaViewModel
    Function ObterResponsaveis(parIdentificadorPessoa As TipoIdentificadorPessoaEnum, parUnidadeGestora As Integer, parOrgao As Integer, parUnidade As Integer, parSubUnidade As Integer, parData As Date, parDataBasePPA As VBLibrary.DAODatabase) As List(Of PPAPessoaViewModel)
End Interface
