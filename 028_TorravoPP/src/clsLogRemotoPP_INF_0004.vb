' Under the log code PP_INF_0004, fills a local container with the rows returned by the collection
' query that clsLogRemotoQtdeFornecedor builds.
Imports [AS].Comum
Imports MelroNex
Imports SULibrary

Public Class clsLogRemotoPP_INF_0004
    Inherits clsLogRemoto

    Public Sub New()
        MyBase.New("PP_INF_0004")
    End Sub

    Protected Overrides Sub MontaContainer()

        Dim _ListInscricao As New clsContainer
        Dim _consulta_InscricaoCMF As New clsLogRemotoQtdeFornecedor
        _ListInscricao.LoadFromSQL(_consulta_InscricaoCMF.MontaSqlColeta())

    End Sub

End Class
