' Sends the PP_INF_0005 remote log with one row per distinct management unit, each tagged with the
' UF value from the general parameters.
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

Public Class clsLogRemotoPP_INF_0005
    Inherits clsLogRemoto

    Public Sub New()
        MyBase.New("PP_INF_0005")
    End Sub

    Protected Overrides Sub MontaContainer()

        glfContainer.LoadFromSQL("select distinct (select dsvalor from PARAMETROSGERAIS where dsChave = 'UF') as UF,cdUnidadeGestora, dsUnidadeGestora, idTipoInstituicao, nrCNPJ  from UNIDADEGESTORA")

        ' With no units, one row of N/A and 0 values is added so the log still has a row; UF is
        ' left unset in that row.
        If glfContainer.Count = 0 Then
            glfContainer.Insert()
            glfContainer.FieldByName("cdUnidadeGestora").AsString = "N/A"
            glfContainer.FieldByName("dsUnidadeGestora").AsString = "N/A"
            glfContainer.FieldByName("idTipoInstituicao").AsString = "0"
            glfContainer.FieldByName("nrCNPJ").AsString = "0"
        End If

    End Sub

End Class
