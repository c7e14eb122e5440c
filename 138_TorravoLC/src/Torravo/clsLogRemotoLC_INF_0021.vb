' Loads under code LC_INF_0021 the count QT of INSTRUMENTOCONTRATUAL rows whose process year, type
' and number match no PROCESSOLICITATORIO row. These are the rows where the LEFT JOIN leaves
' PL.PKID NULL.
Imports Torravo.LC
Namespace Global.Torravo
Namespace LC


Public Class clsLogRemotoLC_INF_0021
    Inherits Global.[AS].Comum.clsLogRemoto

    Public Sub New()
        MyBase.New("LC_INF_0021")
    End Sub

    Protected Overrides Sub MontaContainer()

        Dim strAux As String
        strAux = "SELECT COUNT(ID) AS QT   FROM INSTRUMENTOCONTRATUAL IC   LEFT JOIN PROCESSOLICITATORIO PL ON PL.dtAnoProcesso = IC.dtAnoProcesso                                  AND PL.cdTipoProcesso = IC.cdTipoProcesso								  AND PL.nrProcesso = IC.nrProcesso WHERE PL.PKID  IS NULL "

        MyBase.glfContainer.LoadFromSQL(strAux, Nothing, 0, False)

    End Sub

End Class
End Namespace
End Namespace
