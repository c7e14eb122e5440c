' Prints criticisms through a Stimulsoft report built from the embedded FENRETEC_Criticas
' template, given a title and fed the list as source CRITICAS, then displayed.
Imports [AS].Comum
Public Class clsESfingeCriticasService
    Friend Shared Sub Imprimir(listaCriticas As clsEsfingeCriticaViewModel.clsListaCritica)
        Dim relatorio = New clsRelatorioStimulsoftLC("FENRETEC_Criticas.mrt", Global.Torravo.LC.My.Resources.Resources.FENRETEC_Criticas)

        relatorio.MontaCabecalho("Críticas dos Assuntos")
        relatorio.AdicionaLista(listaCriticas, "CRITICAS", "", False, "c:\temp")
        relatorio.MostraRelatorio()
    End Sub
End Class
