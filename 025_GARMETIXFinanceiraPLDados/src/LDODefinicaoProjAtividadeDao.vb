' Updates and reads the physical goal settings of LDODefinicaoProjAtividade rows: quantity type,
' periodicity, final date, number of stages and stage metric type. Atualizar rewrites these
' settings on the row whose ID equals obj.Id and returns the supExecutaSQL result. ObterID returns
' the row with the highest ID. Both run SQL without cache on the DAODatabase given by the caller,
' and Dispose(Boolean) is empty.
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL
Imports VBLibrary
Public Class LDODefinicaoProjAtividadeDao

    Implements ILDODefinicaoProjAtividadeDAO

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Este código é adicionado por Visual Basic para implementar corretamente o padrão descartável.  
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Only the five goal settings are in the SET list, and the row is found by obj.Id. The final
    ''' date is formatted with ToSqlComDataHora, and the other settings are concatenated as bare
    ''' values.
    ''' </summary>
    Public Function Atualizar(obj As LDODefinicaoProjAtividade, parDataBasePPA As DAODatabase) As Boolean Implements ILDODefinicaoProjAtividadeDAO.Atualizar

        Dim sql As String

        sql = "UPDATE LDODefinicaoProjAtividade " &
              "  SET" &
              "   CD_TIPO_QUANTITATIVO = " & obj.cdTipoQuantitativo &
              " , CD_TIPO_PERIODICIDADE = " & obj.cdTipoPeriodicidade &
              " , DATA_FINAL_META_FISICA = " & obj.dataFinalMetaFisica.ToSqlComDataHora &
              " , QUANTIDADE_DE_ESTAGIOS = " & obj.quantidadedeEstagios &
              " , CD_TIPO_METRICA_ESTAGIOS = " & obj.cdTipoMetricaEstagios &
              " WHERE ID = " & obj.Id

        Atualizar = supExecutaSQL(sql, DOMCONST_SUDataCache.SUDataCacheSemCache, parDataBasePPA)

    End Function

    ''' <summary>
    '''  Obtém o último Id gerado do LDO
    ''' </summary>
    Public Function ObterID(parDataBasePPA As DAODatabase) As LDODefinicaoProjAtividade Implements ILDODefinicaoProjAtividadeDAO.ObterID
        Dim sql As String = New AutoStringBuilder

        ' TOP 1 with ORDER BY ID DESC picks the row with the largest ID in the whole table. No
        ' caller value filters it, so it is that row whichever connection inserted it.
        sql = "SELECT top 1 LDODefinicaoProjAtividade.ID" &
              ", CD_TIPO_QUANTITATIVO " &
              ", CD_TIPO_PERIODICIDADE " &
              ", DATA_FINAL_META_FISICA " &
              ", QUANTIDADE_DE_ESTAGIOS " &
              ", CD_TIPO_METRICA_ESTAGIOS " &
              " FROM LDODefinicaoProjAtividade " &
              " ORDER BY LDODefinicaoProjAtividade.ID DESC "

        Dim result = supEnumeraSQL(Of LDODefinicaoProjAtividade)(sql, DOMCONST_SUDataCache.SUDataCacheSemCache, parDataBasePPA)

        ' FirstOrDefault gives Nothing when the table has no rows.
        Return result.FirstOrDefault

    End Function

End Class
