' Stores and reads the remittance numbering for a unit and reference period. Grava persists the
' numbers through the DAO, and RetornaInformacoesUltimaRemessaGerada fetches the last stored
' numbering through the repository.
Imports [AS].Comum

Public Class clsSrv_Sicom_Numeracao_Remessa

    Public Function Grava(ByVal pMenu As Object, ByVal pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, ByVal pNumeroRemessa As Integer, ByVal pNumeroRemessaExterna As String) As Boolean

        Dim objDAO_ultimaNumeracaoRemessa As New clsDAO_Sicom_Ultima_Numeracao_Remessa(pOpcoesFiltro.CodigoUnidadeGestora, pOpcoesFiltro.AnoReferencia, pOpcoesFiltro.MesReferencia, pNumeroRemessa, pNumeroRemessaExterna)
        ' True is returned once the DAO's Grava call comes back; an exception from that call
        ' propagates to the caller instead.
        Call objDAO_ultimaNumeracaoRemessa.Grava(pMenu, False, "")

        Return True

    End Function

    Public Shared Function RetornaInformacoesUltimaRemessaGerada(ByVal pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro) As clsObj_Sicom_Numeracao_Remessa_Edital

        Dim objDadosUltimaNumeracao As clsObj_Sicom_Numeracao_Remessa_Edital = clsRep_Sicom_Ultima_Numeracao_Remessa.RetornaDados(pOpcoesFiltro)

        Return objDadosUltimaNumeracao

    End Function

End Class
