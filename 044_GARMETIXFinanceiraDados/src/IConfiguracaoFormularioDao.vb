' Declares access to ConfiguracaoFormulario data filtered by a ParametrosFormularioDTO. It can
' list form ids or configurations, check whether a configuration exists, add one entity, or delete
' by the same parameter object.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IConfiguracaoFormularioDao
    Inherits IDisposable
    ''' <summary>
    ''' Returns query text for a management unit given as a String and needs no database.
    ''' </summary>
    Function ObterSQLVigencia(ByVal parUnidadeGestora As String) As String
    Function ObterIdsFormularios(parParametros As ParametrosFormularioDTO, parDataBasePPA As DAODatabase) As List(Of FormularioDTO)
    Function ObterConfiguracaoFormulario(parParametros As ParametrosFormularioDTO, parDataBasePPA As DAODatabase) As List(Of ConfiguracaoFormulario)
    Function ExisteConfiguracaoFormularioCadastrada(parParametros As ParametrosFormularioDTO, parDataBasePPA As DAODatabase) As Boolean
    Function Adicionar(parConfiguracaoFormulario As ConfiguracaoFormulario, parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Deletion is driven by the parameter DTO rather than an id, so it can affect more than one
    ''' configuration.
    ''' </summary>
    Function Excluir(parParametros As ParametrosFormularioDTO, parDataBasePPA As DAODatabase) As Boolean
End Interface
