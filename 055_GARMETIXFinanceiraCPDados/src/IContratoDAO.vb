' Declares contract persistence. A contract is found either by its integer id or by three values
' together: managing unit, contract year and contract number.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Interface IContratoDAO

    ''' <summary>
    ''' Adicionar hands back a Contrato rather than a success flag. Atualizar is a Sub and reports
    ''' no result.
    ''' </summary>
    Function Adicionar(ByVal parContrato As Contrato, ByVal parDataBasePPA As DAODatabase) As Contrato
    Sub Atualizar(ByVal parContrato As Contrato, ByVal parDataBasePPA As DAODatabase)
    ''' <summary>
    ''' Removal and the existence check identify a contract only by the three-part key, never by its
    ''' id.
    ''' </summary>
    Function Remover(ByVal parUnidadeGestora As Integer, ByVal parAnoContrato As Integer, ByVal parNumeroContrato As String, ByVal parDataBasePPA As DAODatabase) As Boolean

    Function Obter(ByVal contratoID As Integer, ByVal parDatabasePPA As DAODatabase) As Contrato
    Function Obter(ByVal parUnidadeGestora As Integer, ByVal parAnoContrato As Integer, ByVal parNumeroContrato As String, ByVal parDataBasePPA As DAODatabase) As Contrato

    Function ObterTodos(ByVal parDataBasePPA As DAODatabase) As ICollection(Of Contrato)
    Function ExisteContrato(ByVal parUnidadeGestora As Integer, ByVal parAnoContrato As Integer, ByVal parNumeroContrato As String, ByVal parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' This declares no return type, so under Visual Basic rules it returns Object.
    ''' </summary>
    Function AtualizarDataTerminoContrato(parCodigoUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parDataTerminoTermoAditivo As DateTime, parDataBasePPA As DAODatabase)

End Interface
