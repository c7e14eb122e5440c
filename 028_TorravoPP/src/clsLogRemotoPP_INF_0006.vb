' Sends the PP_INF_0006 remote log listing contact types, each tagged with the UF parameter value,
' and adds a placeholder row when none qualify.
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

Public Class clsLogRemotoPP_INF_0006
    Inherits clsLogRemoto

    Public Sub New()
        MyBase.New("PP_INF_0006")
    End Sub

    Protected Overrides Sub MontaContainer()

        ' Only type codes above 10 are kept, and only those that some supplier contact in
        ' ContatosFornecedor actually uses.
        glfContainer.LoadFromSQL("SELECT (select dsvalor from PARAMETROSGERAIS where dsChave = 'UF') as UF, CDTIPOCONTATO, DSTIPOCONTATO, INPADRAO FROM TIPOCONTATO WHERE CDTIPOCONTATO > 10 AND cdTipoContato IN (SELECT C.cdTipoContato FROM ContatosFornecedor C WHERE C.cdTipoContato = TipoContato.cdTipoContato)")

        ' The placeholder row leaves UF unset.
        If glfContainer.Count = 0 Then
            glfContainer.Insert()
            glfContainer.FieldByName("CDTIPOCONTATO").AsString = "0"
            glfContainer.FieldByName("DSTIPOCONTATO").AsString = "N/A"
            glfContainer.FieldByName("INPADRAO").AsString = "0"
        End If


    End Sub

End Class
