''' <summary>
''' Declares the disposable contract for targets linked to a PPA program. Targets are listed and
''' removed by program id and are added as a whole list at once.
''' </summary>
Public Interface IPPAProgramaObjetivoMetaServico
    Inherits IDisposable

    Function ObterMetaPorPrograma(ByVal parIDPPAPrograma As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As List(Of PPAPRogramaObjetivoMetaViewModel)

    Function Adicionar(ByVal parPPAProgramaObjetivoMeta As List(Of PPAPRogramaObjetivoMetaViewModel), ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean

    Function Remover(ByVal parIDPPAPrograma As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean
End Interface
