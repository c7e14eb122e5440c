' Maps an enuAssuntoTCE value, converted to Short, to the ID of the FENRETEC_ASSUNTO row whose
' CODIGO matches it.
Imports JALTENOR.CP.Dominio.ESfingeConstantes
Imports Torravo.CP.modConstantesGerais
Imports SULibrary.modSUSQL
Public Class AssuntoDAO

    Public Function RetornaIdEvento(codigo As enuAssuntoTCE) As Integer
        Dim id As Integer = supValorSQL(String.Format("SELECT ID FROM FENRETEC_ASSUNTO WHERE CODIGO = {0}", CShort(codigo)), 512, glbDataBasePAODBC, "ID", -1)
        Return id
    End Function

End Class
