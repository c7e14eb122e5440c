' Drops the DATAVIEW_RECEBIMENTO_EXTRA view by running a statement through the shared SQL helper,
' then reports True.
Imports System.Data.SqlClient
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo.CP.modConstantesGerais
Imports Torravo.CP.modSQL
Imports Torravo.CP.modSQLParcelas
Imports SULibrary.modSUGeral
Imports Microsoft.VisualBasic
Imports Torravo.CP.modSQLOP


Partial Public Module modQuery

#Region "Recebimento Extra"
    Private Function fun_DATAVIEW_Recebimento_Extra() As Boolean

        ' The statement goes into the shared glbSQL, replacing whatever it held.
        glbSQL = "DROP VIEW DATAVIEW_RECEBIMENTO_EXTRA"
        Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trSomenteLeitura, glbPlataforma)

        ' Nothing from the call is checked, so every normal return gives True.
        Return True

    End Function
#End Region

End Module
