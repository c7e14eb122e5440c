Imports JALTENOR.CP.Dominio.ESfingeConstantes
Imports Torravo.CP.modConstantesGerais
Imports SULibrary.modSUSQL
Imports VBLibrary
Public Class SituacaoTransmissaoDAO

    Public Function RetornaId(codigo As enuSituacaoTransmissao) As Integer
        ' The enum goes into the SQL as its Short number, so FENRETEC_SITUACAO_TRANSMISSAO.CODIGO
        ' must match it; values beyond Short throw OverflowException.
        Dim id As Integer = supValorSQL(CType(String.Format("SELECT ID FROM FENRETEC_SITUACAO_TRANSMISSAO WHERE CODIGO = {0}", CShort(codigo)), AutoStringBuilder), 512, glbDataBasePAODBC, "ID", -1)
        Return id
    End Function

End Class
