' Log entry LC_INF_0038 returns one COUNT row of instruments whose type is CartaContrato and whose
' instrument year is 2021.
Imports [AS].Comum
Imports VBLibrary

Public Class clsLogRemotoLC_INF_0038
    Inherits clsLogRemoto

    Public Sub New()
        MyBase.New("LC_INF_0038")
    End Sub

    Protected Overrides Sub MontaContainer()
        Me.glfContainer.LoadFromSQL(String.Format("SELECT COUNT(ID) AS QT_REGISTROS_CARTA_CONTRATO FROM INSTRUMENTOCONTRATUAL WHERE tpInstrumentoContratual = {0} AND dtAnoInstrumentoContratual = 2021", CShort(enuTipoInstrumentoContratual.CartaContrato)), Nothing, 0, False)
    End Sub

End Class
