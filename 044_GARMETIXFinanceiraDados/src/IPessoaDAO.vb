' A disposable contract to look up PPAPessoa by code or CPF and get the next number. It also
' builds listing SQL and finds responsáveis by identifier type, unit, órgão, unidade, subunidade
' and date.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IPessoaDAO
Inherits IDisposable

Function ObterPorCodigo(ByVal parcdPessoa As Integer, ByVal parDataBasePPA As DAODatabase) As PPAPessoa
''' <summary>
''' CPF is passed as a Decimal, so leading zeros are not kept by the type.
''' </summary>
Function ObterPorCPF(ByVal parCPF As Decimal, ByVal parDataBasePPA As DAODatabase) As PPAPessoa
Function ObterProximaNumeracao(ByVal parDataBasePPA As DAODatabase) As Integer
Function ObterSQLConsulta(ByVal parOrdenaPorCPF As Boolean) As String
''' <summary>
''' ObterResponsavel and ObterResponsaveis take identical arguments; one returns a single PPAPessoa,
''' the other a List.
''' </summary>
Function ObterResponsavel(ByVal parIdentificadorPessoa As TipoIdentificadorPessoaEnum, ByVal parUnidadeGestora As Integer, ByVal parOrgao As Integer, ByVal parUnidade As Integer, ByVal parSubUnidade As Integer, ByVal parData As Date, ByVal parDataBasePPA As DAODatabase) As PPAPessoa
Function ObterResponsaveis(ByVal parIdentificadorPessoa As TipoIdentificadorPessoaEnum, ByVal parUnidadeGestora As Integer, ByVal parOrgao As Integer, ByVal parUnidade As Integer, ByVal parSubUnidade As Integer, ByVal parData As Date, ByVal parDataBasePPA As DAODatabase) As List(Of PPAPessoa)


End Interface
