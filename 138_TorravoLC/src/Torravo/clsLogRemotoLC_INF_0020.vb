' Loads under code LC_INF_0020 a column POSSUI that counts base tables named
' MOVIMENTOINTEGRACAOLCCP that have an identity column, using SQL Server's OBJECTPROPERTY
' TableHasIdentity check, so the value is 0 when there are none.
Imports Torravo.LC
Namespace Global.Torravo
Namespace LC


Public Class clsLogRemotoLC_INF_0020
    Inherits Global.[AS].Comum.clsLogRemoto

    Public Sub New()
        MyBase.New("LC_INF_0020")
    End Sub

    Protected Overrides Sub MontaContainer()
        Dim strAux As String
        strAux = " SELECT COUNT(*) AS POSSUI"
        strAux = strAux & " FROM INFORMATION_SCHEMA.TABLES tables "
        strAux = strAux & " WHERE OBJECTPROPERTY(OBJECT_ID(tables.TABLE_SCHEMA + '.' + tables.TABLE_NAME), 'TableHasIdentity') = 1"
        strAux = strAux & " AND tables.TABLE_TYPE = 'BASE TABLE'"
        strAux = strAux & " AND TABLES.TABLE_NAME = 'MOVIMENTOINTEGRACAOLCCP'"

        MyBase.glfContainer.LoadFromSQL(strAux, Nothing, 0, False)


    End Sub

End Class
End Namespace
End Namespace
