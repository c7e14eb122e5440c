' Prepares query 150 for printing. When supUtilizaQuery(150) is False, nothing is built and the
' result is True. Otherwise the result is whether supCreateRecordsetMatrizSnapshot accepted the
' SQL from MontaSqlQueryINSCON_Orgao.
Imports SULibrary

Public Class clsINSCON_SrvOrgao

    Public Shared Function MontaImpressaoQueryOrgao_150(ByVal pIdProcesso As Integer,
                                                        ByVal pAnoexercicio As Int16) As Boolean

        If Not supUtilizaQuery(150) Then
            Return True
        End If

        If Not supCreateRecordsetMatrizSnapshot(Torravo.LC.clsINSCON_RepOrgao.MontaSqlQueryINSCON_Orgao(pIdProcesso, pAnoexercicio), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SnapShot, glbPlataforma, UBoundGlbMatrizSnapShot) Then
            Return False
        Else
            Return True
        End If
    End Function


End Class
