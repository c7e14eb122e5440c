''' <summary>Evaluates an expression written with numbers, texts, True/False, arithmetic,
''' comparisons and And/Or/Not ("(True And False Or True)", "1500.5 * 0.11 > 100"); a failure is
''' kept in OcorreuErro and DescricaoUltimoErro.</summary>
Public Class clsAnalisadorExpressoes

    Public Property OcorreuErro As Boolean
    Public Property DescricaoUltimoErro As String = ""

    ''' <summary>The expression's value; Null (DBNull) when it cannot be evaluated. The callers
    ''' pass Nothing for the other two arguments (no variables).</summary>
    Public Function AvaliaExpressao(ByVal parExpressao As String, ByVal parVariaveis As Object, ByVal parValores As Object) As Object
        OcorreuErro = False
        DescricaoUltimoErro = ""
        Try
            Using tabela As New DataTable
                Return tabela.Compute(If(parExpressao, ""), "")
            End Using
        Catch ex As Exception
            OcorreuErro = True
            DescricaoUltimoErro = ex.Message
            Return DBNull.Value
        End Try
    End Function

    ''' <summary>Whether the expression can be evaluated (OcorreuErro/DescricaoUltimoErro say why not).</summary>
    Public Function VerificaSintaxeExpressao(ByVal parExpressao As String) As Boolean
        Return Not IsDBNull(AvaliaExpressao(parExpressao, Nothing, Nothing))
    End Function
End Class
