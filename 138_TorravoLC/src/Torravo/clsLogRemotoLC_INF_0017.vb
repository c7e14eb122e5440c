' Loads under code LC_INF_0017 a single count, QT_REGISTROS, of PEDIDO_EMPENHO rows linked to more
' than one PEDIDO_EMPENHO_DESPESA row. For example, rows with 1, 2 and 3 linked expense rows give
' 2.
Imports Torravo.LC
Namespace Global.Torravo
Namespace LC


Public Class clsLogRemotoLC_INF_0017
    Inherits Global.[AS].Comum.clsLogRemoto

    Public Sub New()
        MyBase.New("LC_INF_0017")
    End Sub

    Protected Overrides Sub MontaContainer()

        Dim strAux As String
        strAux = " SELECT COUNT(ID) AS QT_REGISTROS  FROM ("
        strAux = strAux & " SELECT PE.ID, COUNT(PED.ID) AS QT FROM PEDIDO_EMPENHO PE "
        strAux = strAux & "  INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON PED.ID_PEDIDO_EMPENHO = PE.ID"
        strAux = strAux & "  GROUP BY PE.ID"
        strAux = strAux & "  HAVING COUNT(PED.ID) > 1) AS REG"
        MyBase.glfContainer.LoadFromSQL(strAux, Nothing, 0, False)


    End Sub

End Class
End Namespace
End Namespace
