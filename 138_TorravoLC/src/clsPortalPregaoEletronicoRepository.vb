' Answers two integration questions for electronic auction portals: whether a process has a row in
' LCPE_PROCESSO, and whether a portal has an LCPE_INTEGRACAO row.
Imports [AS].Comum

Public Class clsPortalPregaoEletronicoRepository

    ''' <summary>
    ''' The values are explicit because they are compared with LCPE_PORTAL.CODIGO.
    ''' </summary>
    Public Enum enumTipoPortalLCPE
        PortalComprasPublicas = 1
        BolsaLicitacoesBrasilBLL = 2
        BolsaNacionalComprasBNC = 3
    End Enum

    Public Shared Function ProcessoIntegradoPortalPregaoEletronico(idProcesso As Integer) As Boolean

        ' A result of exactly 1 means a row exists; any other value counts as not integrated.
        Return Global.[AS].Comum.clsSQL.LerValorAsInteger("SELECT 1 FROM LCPE_PROCESSO WHERE ID_PROCESSOLICITATORIO = " & idProcesso & " ") = 1

    End Function

    Public Shared Function SistemaIntegradoLCPE(portal As enumTipoPortalLCPE) As Boolean

        Return clsSQL.ConsultaTemRegistros(
            "SELECT LP.CODIGO
                                             FROM LCPE_INTEGRACAO LI
                                             INNER JOIN LCPE_PORTAL LP ON LI.ID_LCPE_PORTAL = LP.ID
                                             WHERE LP.CODIGO = " & CShort(portal) & " ")

    End Function

End Class
