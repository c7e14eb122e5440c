Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Dominio.Dao
Imports GARMETIX.Financeira.Utils.FormatacaoStrings
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Data access for agreement types. Only insertion is offered; each call gets the database to use
''' as a parameter.
''' </summary>
Public Class TipoConvenioDao
  Implements ITipoConvenioDao

#Region "Métodos públicos"

  ''' <summary>
  ''' Insere novo tipo de convênio
  ''' </summary>
  ''' <param name="parTipo">Tipo de convênio para inserir</param>
  Public Function Adicionar(parTipo As TipoConvenio, parDataBasePPA As DAODatabase) As Boolean Implements ITipoConvenioDao.Adicionar

    ' The code is written as the number GetHashCode returns. No lookup for an existing code is
    ' made first.
    Return supExecutaSQL("INSERT INTO PPATIPOCONVENIO" +
                         "(" +
                         "   cdTipoConvenio" +
                         " , nmTipoConvenio" +
                         " , dtVigencia" +
                         " , idSituacao" +
                         " , inTipoconvenio" +
                         ")" +
                         " VALUES " +
                         "(" +
                         String.Format("  {0}", parTipo.Codigo.GetHashCode()) +
                         String.Format(", {0}", fugAjustaConsultaSQLComString(parTipo.Descricao)) +
                         String.Format(", {0}", fugAjustaConsultaSQLComData(parTipo.DataVigencia)) +
                         String.Format(", {0}", parTipo.Situacao) +
                         String.Format(", {0}", parTipo.InTipoConvenio) +
                         ")",
                         512, parDataBasePPA)

  End Function

  ''' <summary>
  ''' Limpa area de memória
  ''' </summary>
  ''' <param name="disposing">Disposing</param>
  Protected Overridable Sub Dispose(disposing As Boolean)
    ' opções a executar ao descartar a  classe

  End Sub

  ''' <summary>
  ''' Libera memória
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose

    ' Não altere este código. Coloque as opções de limpeza em Dispose(ByVal disposing As Boolean).
    Dispose(True)
    ' Stops the runtime from finalizing this instance. Subclasses put their cleanup in
    ' Dispose(Boolean).
    GC.SuppressFinalize(Me)
  End Sub

#End Region

End Class
