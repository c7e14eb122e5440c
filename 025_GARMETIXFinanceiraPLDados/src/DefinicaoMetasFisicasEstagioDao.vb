' Stores and reads the stage milestones of a physical goal in DEFINICAO_METASFISICAS_ESTAGIO. Each
' row is linked to a PPA and an LDO project/activity definition through
' ID_PPADefinicaoProjAtividade and ID_LDODefinicaoProjAtividade. Each method concatenates its SQL
' text, formats text, decimal and date values with the ToSqlCom* helpers, and runs it without
' cache on the DAODatabase given by the caller. Write methods return the Boolean from
' supExecutaSQL, and reads turn rows into DefinicaoMetasFisicasEstagio through supEnumeraSQL. The
' class holds no state between calls, and Dispose(Boolean) is empty.
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL
Imports VBLibrary
Public Class DefinicaoMetasFisicasEstagioDao

    Implements IDefinicaoMetasFisicasEstagioDAO

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Este código é adicionado por Visual Basic para implementar corretamente o padrão descartável.  
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The ID column is not in the column list, so its value is left to the database. The two link
    ''' IDs are concatenated as plain numbers, while the description, value and planned date go
    ''' through the ToSqlCom* formatters.
    ''' </summary>
    Public Function Adicionar(obj As DefinicaoMetasFisicasEstagio, parDataBasePPA As DAODatabase) As Boolean Implements IDefinicaoMetasFisicasEstagioDAO.Adicionar

        Dim sql As String

        sql = " INSERT INTO DEFINICAO_METASFISICAS_ESTAGIO " &
              " (" &
              "    ID_PPADefinicaoProjAtividade" &
              "   , ID_LDODefinicaoProjAtividade" &
              "   , DESCRICAO_MARCO_META_FISICA" &
              "   , VALOR_MARCO_META_FISICA" &
              "   , DATA_PREVISTA_META_FISICA" &
              " )" &
              "  VALUES " &
              " (" &
              "   " & obj.IDPPADefinicaoProjAtividade &
              "   , " & obj.IDLDODefinicaoProjAtividade &
              "   , " & obj.descricaoMarcoMetaFisica.ToSqlComString &
              "   , " & obj.valorMarcoMetaFisica.ToSqlComDecimal &
              "   , " & obj.dataPrevistaMetaFisica.ToSqlComDataHora &
              " )"

        Adicionar = supExecutaSQL(sql, DOMCONST_SUDataCache.SUDataCacheSemCache, parDataBasePPA)

    End Function

    ''' <summary>
    ''' Rewrites the two link IDs, the description and the value of the row whose ID equals obj.Id.
    ''' DATA_PREVISTA_META_FISICA is not in the SET list, so the stored date stays as it is.
    ''' </summary>
    Public Function Atualizar(obj As DefinicaoMetasFisicasEstagio, parDataBasePPA As DAODatabase) As Boolean Implements IDefinicaoMetasFisicasEstagioDAO.Atualizar

        Dim sql As String

        sql = "UPDATE DEFINICAO_METASFISICAS_ESTAGIO " &
              "  SET" &
              "   ID_PPADefinicaoProjAtividade = " & obj.IDPPADefinicaoProjAtividade &
              " , ID_LDODefinicaoProjAtividade = " & obj.IDLDODefinicaoProjAtividade &
              " , DESCRICAO_MARCO_META_FISICA = " & obj.descricaoMarcoMetaFisica.ToSqlComString &
              " , VALOR_MARCO_META_FISICA = " & obj.valorMarcoMetaFisica.ToSqlComDecimal &
              " WHERE ID = " & obj.Id

        Atualizar = supExecutaSQL(sql, DOMCONST_SUDataCache.SUDataCacheSemCache, parDataBasePPA)

    End Function

    ''' <summary>
    ''' Deletes at most the single row with this primary ID. The two methods below delete every row
    ''' of a whole LDO or PPA definition instead.
    ''' </summary>
    Public Function Remover(id As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IDefinicaoMetasFisicasEstagioDAO.Remover

        Dim sql As String

        sql = "DELETE FROM DEFINICAO_METASFISICAS_ESTAGIO " &
              " WHERE ID = " & id

        Remover = supExecutaSQL(sql, DOMCONST_SUDataCache.SUDataCacheSemCache, parDataBasePPA)

    End Function

    ''' <summary>
    ''' The id here is an LDO definition ID, not a row ID. All stage rows of that definition are
    ''' deleted in one statement.
    ''' </summary>
    Public Function RemoverMetasFisicasLDO(id As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IDefinicaoMetasFisicasEstagioDAO.RemoverMetasFisicasLDO
        Dim sql As String

        sql = "DELETE FROM DEFINICAO_METASFISICAS_ESTAGIO " &
              " WHERE ID_LDODefinicaoProjAtividade = " & id

        RemoverMetasFisicasLDO = supExecutaSQL(sql, DOMCONST_SUDataCache.SUDataCacheSemCache, parDataBasePPA)
    End Function
    ''' <summary>
    ''' The id here is a PPA definition ID. All stage rows of that definition are deleted.
    ''' </summary>
    Public Function RemoverMetasFisicasPPA(id As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IDefinicaoMetasFisicasEstagioDAO.RemoverMetasFisicasPPA
        Dim sql As String

        sql = "DELETE FROM DEFINICAO_METASFISICAS_ESTAGIO " &
              " WHERE ID_PPADefinicaoProjAtividade = " & id

        RemoverMetasFisicasPPA = supExecutaSQL(sql, DOMCONST_SUDataCache.SUDataCacheSemCache, parDataBasePPA)
    End Function
    ''' <summary>
    ''' Reads every stage row linked to the given PPA definition. supEnumeraSQL turns the selected
    ''' columns into objects, and ToList gathers them into a list for the caller.
    ''' </summary>
    Public Function ObterMetasFisicasPPA(id As Integer, db As DAODatabase) As List(Of DefinicaoMetasFisicasEstagio) Implements IDefinicaoMetasFisicasEstagioDAO.ObterMetasFisicasPPA
        Dim sql As String = New AutoStringBuilder()

        sql = "SELECT ID, " &
                   "ID_PPADefinicaoProjAtividade, " &
                   "ID_LDODefinicaoProjAtividade, " &
                   "DESCRICAO_MARCO_META_FISICA, " &
                   "VALOR_MARCO_META_FISICA, " &
                   "DATA_PREVISTA_META_FISICA " &
               "FROM DEFINICAO_METASFISICAS_ESTAGIO " &
               "WHERE ID_PPADefinicaoProjAtividade = " & id

        Return supEnumeraSQL(Of DefinicaoMetasFisicasEstagio)(sql, DOMCONST_SUDataCache.SUDataCacheSemCache, db).ToList
    End Function
    Public Function ObterMetasFisicasLDO(id As Integer, db As DAODatabase) As List(Of DefinicaoMetasFisicasEstagio) Implements IDefinicaoMetasFisicasEstagioDAO.ObterMetasFisicasLDO
        Dim sql As AutoStringBuilder = New AutoStringBuilder()

        ' The multi-line literal keeps its line breaks and indentation inside the SQL, which the
        ' database reads as whitespace. The statement selects the same columns as
        ' ObterMetasFisicasPPA but filters on the LDO link.
        sql = "SELECT ID
                    ,ID_PPADefinicaoProjAtividade
                    ,ID_LDODefinicaoProjAtividade 
                    ,DESCRICAO_MARCO_META_FISICA
                    ,VALOR_MARCO_META_FISICA
                    ,DATA_PREVISTA_META_FISICA
                FROM DEFINICAO_METASFISICAS_ESTAGIO
                WHERE ID_LDODefinicaoProjAtividade = " & id

        Return supEnumeraSQL(Of DefinicaoMetasFisicasEstagio)(sql, DOMCONST_SUDataCache.SUDataCacheSemCache, db).ToList
    End Function
End Class
