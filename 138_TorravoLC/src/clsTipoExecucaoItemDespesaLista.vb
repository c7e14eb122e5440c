' Runs one query over every TIPO_EXECUCAO row, lets supEnumeraSQL produce
' clsTipoExecucaoItemDespesa objects from it, and returns them as a list.
Imports VBLibrary

Public Class clsTipoExecucaoItemDespesaLista

    Public Shared Function Lista() As List(Of clsTipoExecucaoItemDespesa)

        Dim sqlTemp As String
        Dim enumerablewcodigo As IEnumerable(Of clsTipoExecucaoItemDespesa)


        sqlTemp = "SELECT ID, CODIGO, DESCRICAO FROM TIPO_EXECUCAO"


        enumerablewcodigo = SULibrary.modSUSQL.supEnumeraSQL(Of clsTipoExecucaoItemDespesa)(sqlTemp, 0, SULibrary.modSUSQL.glbDataBaseODBC)

        Return enumerablewcodigo.ToList

    End Function

End Class
