' Log entry LC_INF_0042 lists contact types with a code above 10 that at least one supplier
' contact uses, together with the client's UF.
Imports VBLibrary
Imports [AS].Comum

Public Class clsLogRemotoLC_INF_0042
    Inherits clsLogRemoto

    Public Sub New()
        MyBase.New("LC_INF_0042")
    End Sub

    Protected Overrides Sub MontaContainer()
        ' The IN subquery is correlated to TipoContato, so it only checks that some
        ' ContatosFornecedor row has the same cdTipoContato.
        Me.glfContainer.LoadFromSQL("SELECT (select top 1 sguf from prefeitura) as UF, CDTIPOCONTATO, DSTIPOCONTATO, INPADRAO FROM TIPOCONTATO WHERE CDTIPOCONTATO > 10 AND cdTipoContato IN (SELECT C.cdTipoContato FROM ContatosFornecedor C WHERE C.cdTipoContato = TipoContato.cdTipoContato)")

        If Me.glfContainer.Count = 0 Then
            Me.glfContainer.Insert()
            Me.glfContainer.FieldByName("CDTIPOCONTATO").AsString = "0"
            Me.glfContainer.FieldByName("DSTIPOCONTATO").AsString = "N/A"
            Me.glfContainer.FieldByName("INPADRAO").AsString = "0"
        End If
    End Sub

End Class
