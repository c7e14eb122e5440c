Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils.FormatacaoStrings

''' <summary>
''' Classe que realiza o acesso aos dados da tabela TIPO_DOCUMENTO_FINANCEIRO
''' </summary>
Public Class TipoDocumentoFinanceiroDao
    Implements ITipoDocumentoFinanceiroDao

    ''' <summary>
    ''' The class keeps no state; the database is passed on each call.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' Nothing is owned, so disposal has nothing to release.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Método que realiza a inserção de um tipo de documento financeiro.
    ''' </summary>
    ''' <param name="parTipo">Parâmetro do tipo TipoDocumentoFinanceiro com os dados do tipo de documento financeiro a ser inserido</param>
    ''' <param name="parDataBasePPA">Parâmetro do tipo DAODatabase que contém o banco de dados.</param>
    ''' <returns>Retorna True caso o tipo de documento financeiro tenha sido inserido com sucesso, senão retorna False</returns>
    Public Function Adicionar(parTipo As TipoDocumentoFinanceiro, parDataBasePPA As DAODatabase) As Boolean Implements ITipoDocumentoFinanceiroDao.Adicionar

        Dim strSql As AutoStringBuilder

        ' Id and Codigo are inserted unquoted, so they must be numeric. Id comes from the caller
        ' and no key is generated here. Only Descricao is passed through
        ' fugAjustaConsultaSQLComString.
        strSql = ("INSERT INTO TIPO_DOCUMENTO_FINANCEIRO") _
                                        & ("(") _
                                        & ("    ID") _
                                        & ("  , CODIGO") _
                                        & ("  , DESCRICAO") _
                                        & (")") _
                                        & (" VALUES ") _
                                        & ("(") _
                                        & (String.Format("   {0}", parTipo.Id)) _
                                        & (String.Format(" , {0}", parTipo.Codigo)) _
                                        & (String.Format(" , {0}", fugAjustaConsultaSQLComString(parTipo.Descricao))) _
                                        & (")")

        ' The Boolean from supExecutaSQL is returned as is.
        Return supExecutaSQL(CStr(strSql), 512, parDataBasePPA)

    End Function

    ''' <summary>
    ''' Método que realiza a obtenção de um tipo de documento financeiro.
    ''' </summary>
    ''' <param name="parID">Parâmetro do tipo Integer com o ID do tipo de documento financeiro.</param>
    ''' <param name="parDataBasePPA">Parâmetro do tipo DAODatabase que contém o banco de dados.</param>
    ''' <returns>Retorna um objeto do tipo TipoDocumentoFinanceiro com os dados do tipo de documento financeiro, senão retorna nulo.</returns>
    Public Function Obter(parID As Integer, parDataBasePPA As DAODatabase) As TipoDocumentoFinanceiro Implements ITipoDocumentoFinanceiroDao.Obter

        Dim strSql As AutoStringBuilder

        strSql = ("  SELECT * FROM TIPO_DOCUMENTO_FINANCEIRO") _
                    & String.Format(" WHERE ID = {0}", parID)

        ' Nothing is returned when no row has this ID.
        Return supEnumeraSQL(Of TipoDocumentoFinanceiro)(CStr(strSql), 512, parDataBasePPA).FirstOrDefault

    End Function

    ''' <summary>
    ''' Método que realiza a obtenção de todos os tipo documentos financeiros
    ''' </summary>
    ''' <param name="parDataBasePPA">Parâmetro do tipo DAODatabase que contém o banco de dados.</param>
    ''' <returns>Retorna uma coleção de objetos do tipo TipoDocumentoFinanceiro</returns>
    Public Function ObterTodos(parDataBasePPA As DAODatabase) As ICollection(Of TipoDocumentoFinanceiro) Implements ITipoDocumentoFinanceiroDao.ObterTodos

        Dim strSql As AutoStringBuilder

        strSql = (" SELECT * FROM TIPO_DOCUMENTO_FINANCEIRO") _
                    & (" ORDER BY CODIGO")

        ' The list is empty, not Nothing, when the table has no rows, and it is ordered by CODIGO.
        Return supEnumeraSQL(Of TipoDocumentoFinanceiro)(CStr(strSql), 512, parDataBasePPA).ToList

    End Function

End Class
