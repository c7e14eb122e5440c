' Loads into glfContainer one row per ITEMOBJETO key (process year, process number, lot, item)
' that appears more than once, together with its count, under the base-class code LC_INF_0022.
Imports Torravo.LC
Namespace Global.Torravo
Namespace LC


Public Class clsLogRemotoLC_INF_0023
    Inherits Global.[AS].Comum.clsLogRemoto

    Public Sub New()
        MyBase.New("LC_INF_0022")
    End Sub

    Protected Overrides Sub MontaContainer()

        Dim strAux As String
        strAux = "SELECT  dtAnoProcesso, nrProcesso, Lote, nrItem, COUNT(*) FROM ITEMOBJETO GROUP BY dtAnoProcesso, nrProcesso, Lote, nrItem HAVING COUNT(*) > 1"

        MyBase.glfContainer.LoadFromSQL(strAux, Nothing, 0, False)
    End Sub

End Class
End Namespace
End Namespace
