''' <summary>
''' Reads report rows for comparing TCE and MSC data from a given movement database. Three of the
''' methods restrict their results through parListaContas, which is passed as a single string.
''' </summary>
Public Interface IRelConferenciaDDRDAO
    Function ObterDadosConferenciaTceMsc(ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of RelConferenciaMscTceDTO)
    Function ObterListaConta(ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of RelContaContabil)
    Function ObterConferenciaContaContabil(ByVal parListaContas As String, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of RelConferenciaContaContabilDTO)
    Function ObterDadosConferenciaTce(ByVal parListaContas As String, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of RelConferenciaTceDTO)
    Function ObterDadosConferenciaMsc(ByVal parListaContas As String, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of RelConferenciaMscDTO)

End Interface
