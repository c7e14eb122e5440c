' Form configuration contract keyed by a ParametrosFormularioDTO. Listing ids, reading
' configurations, the existence check, insert and delete all go through the PPA database.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IConfiguracaoFormularioServico
    Inherits IDisposable

    ''' <summary>
    ''' This is the only member with no database handle. It receives the unit as a String and
    ''' returns a String.
    ''' </summary>
    Function ObterSQLVigencia(parUnidadeGestora As String) As String
    Function ObterIdsFormularios(parParametros As ParametrosFormularioDTO, parDataBasePPA As DAODatabase) As List(Of FormularioDTO)
    Function ObterConfiguracaoFormulario(parParametros As ParametrosFormularioDTO, parDataBasePPA As DAODatabase) As List(Of ConfiguracaoFormularioViewModel)
    Function ExisteConfiguracaoFormularioCadastrada(parParametros As ParametrosFormularioDTO, parDataBasePPA As DAODatabase) As Boolean
    Function Adicionar(parConfiguracaoFormulario As ConfiguracaoFormularioViewModel, parDataBasePPA As DAODatabase) As Boolean
    Function Excluir(parParametros As ParametrosFormularioDTO, parDataBasePPA As DAODatabase) As Boolean

End Interface
