' Inserts and reads GP appropriation records, each with a code and a description, in
' INTEGRACAO_GP_APROPRIACAO of the PPA database passed to each call. SQL is built as text for
' supExecutaSQL and supEnumeraSQL, and the class keeps no state between calls.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Public Class IntegracaoGPApropriacaoDao
  Implements IIntegracaoGPApropriacaoDao

#Region "Implementation of IDisposable"

  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    ' Do nothing.
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' Do not change this code. Put cleanup code in Dispose(disposing as Boolean)
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

#End Region

#Region "IIntegracaoGPApropriacaoDao Members"

  ''' <summary>
  ''' Codigo is appended as a bare number, while Descricao first passes through
  ''' fugAjustaConsultaSQLComString. ID is left out of the column list.
  ''' </summary>
  Public Function Adicionar(parApropriacao As IntegracaoGPApropriacao, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IIntegracaoGPApropriacaoDao.Adicionar
    Return supExecutaSQL("INSERT INTO INTEGRACAO_GP_APROPRIACAO" &
                       " (" &
                       "    CODIGO" &
                       "  , DESCRICAO" &
                       " )" &
                       " VALUES " &
                       " (" &
                       CStr(parApropriacao.Codigo) &
                       String.Format(", {0}", fugAjustaConsultaSQLComString(parApropriacao.Descricao)) &
                       " )" _
                       , 512, parDataBasePPA)
  End Function

  ''' <summary>
  ''' Sorted by description, the same order ObterTodosTelaParametros gives its rows.
  ''' </summary>
  Public Function ObterTodos(parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of IntegracaoGPApropriacao) Implements IIntegracaoGPApropriacaoDao.ObterTodos
    Return supEnumeraSQL(Of IntegracaoGPApropriacao)(
      " SELECT * FROM INTEGRACAO_GP_APROPRIACAO" &
      " ORDER BY DESCRICAO" _
      , 512, parDataBasePPA).ToList()
  End Function

  ''' <summary>
  ''' Looks up the row by the CODIGO column. If no row matches, FirstOrDefault returns the type's
  ''' default.
  ''' </summary>
  Public Function ObterPorCodigo(parCodigo As Integer, parDataBasePPA As VBLibrary.DAODatabase) As IntegracaoGPApropriacao Implements IIntegracaoGPApropriacaoDao.ObterPorCodigo
    Return supEnumeraSQL(Of IntegracaoGPApropriacao)(
      " SELECT * FROM INTEGRACAO_GP_APROPRIACAO" &
      String.Format(" WHERE CODIGO = {0}", parCodigo) _
      , 512, parDataBasePPA).FirstOrDefault()
  End Function

  ''' <summary>
  ''' Works like ObterPorCodigo but looks up by ID, the value the mapping table stores as
  ''' ID_INTEGRACAO_GP_APROPRIACAO.
  ''' </summary>
  Public Function ObterPorId(parID As Integer, parDataBasePPA As VBLibrary.DAODatabase) As IntegracaoGPApropriacao Implements IIntegracaoGPApropriacaoDao.ObterPorId
    Return supEnumeraSQL(Of IntegracaoGPApropriacao)(
      " SELECT * FROM INTEGRACAO_GP_APROPRIACAO" &
      String.Format(" WHERE ID = {0}", parID) _
      , 512, parDataBasePPA).FirstOrDefault()
  End Function

#End Region

End Class
