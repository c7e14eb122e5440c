Imports VBLibrary
Imports GARMETIX.Financeira.REINF.Dominio

''' <summary>
''' Returns domain entities, fully qualified, instead of view models. The interface does not
''' inherit IDisposable.
''' </summary>
Public Interface IProcessoReinfTipoSuspensaoServico
   ''' <summary>
   ''' obtem todos os tipos de suspensoes
   ''' </summary>
   ''' <param name="parDataBasePPA">conexao com PP</param>
   ''' <returns>lista de tipo de suspensão</returns>
   ''' <remarks></remarks>
   Function ObterTiposSuspensao(ByVal parDataBasePPA As DAODatabase) As ICollection(Of GARMETIX.Financeira.REINF.Dominio.ProcessoReinfTipoSuspensao)

End Interface
