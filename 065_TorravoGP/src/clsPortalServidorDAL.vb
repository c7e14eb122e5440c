''' <summary>
''' Both queries join GPview_eSocial_Empresa to PORTAL_INSTANCIA_CNPJ on inscription type and
''' number, then to PORTAL_INSTANCIA, going from a company to its instance or from an instance to
''' all its companies. Neither checks LoadFromSQL's result and the container is returned either way,
''' so callers test EOF.
''' </summary>
Public Class clsPortalServidorDAL

    Public Function ObtemInstancia(parEmpresa As Short) As SULibrary.clsContainer

        Dim lSQL As String
        Dim lobjR As SULibrary.clsContainer

        lSQL = "Select PI.ID, PI.NM_INSTANCIA From GPview_eSocial_Empresa E"
        lobjR = New SULibrary.clsContainer

        lSQL = lSQL & " INNER JOIN PORTAL_INSTANCIA_CNPJ PC ON (PC.TP_INSCRICAO = E.TpInscricao AND PC.NR_INSCRICAO = E.NrInscricao)"
        lSQL = lSQL & " INNER JOIN PORTAL_INSTANCIA PI ON (PI.ID = PC.ID_INSTANCIA)"

        lSQL = lSQL & " Where E.cdEmpresa = " & parEmpresa

        lobjR.LoadFromSQL(lSQL, SULibrary.modSUSQL.glbDataBaseODBC)

        ObtemInstancia = lobjR

    End Function

    Public Function ObtemEmpresas(parInstancia As Double) As SULibrary.clsContainer

        Dim lSQL As String
        Dim lobjR As SULibrary.clsContainer

        lSQL = "Select E.cdempresa, E.NmEmpresa From GPview_eSocial_Empresa E"
        lobjR = New SULibrary.clsContainer

        lSQL = lSQL & " INNER JOIN PORTAL_INSTANCIA_CNPJ PC ON (PC.TP_INSCRICAO = E.TpInscricao AND PC.NR_INSCRICAO = E.NrInscricao)"
        lSQL = lSQL & " INNER JOIN PORTAL_INSTANCIA PI ON (PI.ID = PC.ID_INSTANCIA)"

        lSQL = lSQL & " Where PI.ID = " & parInstancia

        lobjR.LoadFromSQL(lSQL, SULibrary.modSUSQL.glbDataBaseODBC)

        ObtemEmpresas = lobjR

    End Function

End Class
