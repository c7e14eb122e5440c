' Loads under code LC_INF_0022 the count QT of CONTRATO rows for which NOT EXISTS finds no
' INSTRUMENTOCONTRATUAL with tpInstrumentoContratual 1 sharing the same instrument year,
' instrument number and managing unit. Each contract is tested on its own.
Imports Torravo.LC
Namespace Global.Torravo
Namespace LC


Public Class clsLogRemotoLC_INF_0022
    Inherits Global.[AS].Comum.clsLogRemoto

    Public Sub New()
        MyBase.New("LC_INF_0022")
    End Sub

    Protected Overrides Sub MontaContainer()

        Dim strAux As String
        strAux = "SELECT COUNT(C.PKID) AS QT FROM CONTRATO C" & _
                 " WHERE NOT EXISTS (" & _
                      "	SELECT * FROM INSTRUMENTOCONTRATUAL WHERE dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual " & _
                      "	AND nrInstrumentoContratual = C.nrInstrumentoContratual" & _
                      "	AND cdUnidadeGestora = C.cdUnidadeGestora" & _
                      "	AND tpInstrumentoContratual = 1)"

        MyBase.glfContainer.LoadFromSQL(strAux, Nothing, 0, False)
    End Sub

End Class
End Namespace
End Namespace
