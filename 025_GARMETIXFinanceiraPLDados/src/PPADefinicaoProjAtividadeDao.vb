' Updates and reads the metric settings kept in PPADefinicaoProjAtividade: quantitative type,
' periodicity, final physical-goal date, number of stages and stage metric type. Both methods
' build SQL text and pass it, with the caller's DAODatabase, to the shared sup* helpers.
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Imports System.Data.Common
Public Class PPADefinicaoProjAtividadeDao
    Implements IPPADefinicaoProjAtividadeDAO

#Region "# Métodos Públicos (Interface)"

    ''' <summary>
    ''' Holds no resources of its own; a subclass can override this for cleanup that runs through
    ''' the public Dispose.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IPPADefinicaoProjAtividadeDAO.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Changes only the five metric columns of the row whose ID is obj.Id. The final date goes
    ''' through ToSqlComDataHora instead of the fugAjustaConsultaSQLComData helper used by the
    ''' evaluation DAOs.
    ''' </summary>
    Public Function Atualizar(obj As PL.Dominio.PPADefinicaoProjAtividade, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IPPADefinicaoProjAtividadeDAO.Atualizar
        Return supExecutaSQL(
            "UPDATE PPADefinicaoProjAtividade " _
            & "  SET" _
            & "   CD_TIPO_QUANTITATIVO = " & obj.cdTipoQuantitativo _
            & " , CD_TIPO_PERIODICIDADE = " & obj.cdTipoPeriodicidade _
            & " , DATA_FINAL_META_FISICA = " & obj.dataFinalMetaFisica.ToSqlComDataHora _
            & " , QUANTIDADE_DE_ESTAGIOS = " & obj.quantidadedeEstagios _
            & " , CD_TIPO_METRICA_ESTAGIOS = " & obj.cdTipoMetricaEstagios _
            & " WHERE ID = " & obj.Id, 512, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Returns the row with the highest ID, filled only with ID and the five metric columns, or
    ''' Nothing when the table is empty. No filter is applied, so the result does not depend on any
    ''' program or version.
    ''' </summary>
    Public Function ObterID(parDataBasePPA As VBLibrary.DAODatabase) As PL.Dominio.PPADefinicaoProjAtividade Implements IPPADefinicaoProjAtividadeDAO.ObterID
        Dim vSQL As New VBLibrary.AutoStringBuilder

        vSQL = vSQL _
            & "SELECT top 1 PPADefinicaoProjAtividade.ID" _
            & ", CD_TIPO_QUANTITATIVO " _
            & ", CD_TIPO_PERIODICIDADE " _
            & ", DATA_FINAL_META_FISICA " _
            & ", QUANTIDADE_DE_ESTAGIOS " _
            & ", CD_TIPO_METRICA_ESTAGIOS " _
            & " FROM PPADefinicaoProjAtividade " _
            & " ORDER BY PPADefinicaoProjAtividade.ID DESC"

        Return vSQL.ToString.supEnumeraSQL(Of PL.Dominio.PPADefinicaoProjAtividade)(512, parDataBasePPA).FirstOrDefault
    End Function

#End Region

End Class
