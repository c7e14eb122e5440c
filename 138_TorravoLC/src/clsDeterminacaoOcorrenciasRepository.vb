' Holds the SQL for the determination-of-occurrence table. It supplies the combo query the service
' runs, and scalar reads that map an ID to its enum code and a code to its description.
Imports [AS].Comum

Public Class clsDeterminacaoOcorrenciasRepository

    Public Shared Function RetornaSQLCarregaCombo() As String
        Return "SELECT ID, DESCRICAO FROM FENRETEC_DETERMINACAO_OCORRENCIA"
    End Function

    ''' <summary>
    ''' The row's CODIGO, not its ID, becomes the returned enum value.
    ''' </summary>
    Public Shared Function RetornaDeterminacaoPorID(ByVal id As Integer) As clsESfingeEnumerator.enuTab93TipoDetOcorrencia
        Return clsSQL.LerValorAsEnum(Of clsESfingeEnumerator.enuTab93TipoDetOcorrencia)("SELECT CODIGO FROM FENRETEC_DETERMINACAO_OCORRENCIA WHERE ID = " & id)
    End Function

    Public Shared Function RetornaDescricaoPorCodigo(ByVal codigo As Byte) As String
        Return clsSQL.LerValorAsString("SELECT DESCRICAO FROM FENRETEC_DETERMINACAO_OCORRENCIA WHERE CODIGO = " & codigo)
    End Function

End Class
