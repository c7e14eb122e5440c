''' <summary>
''' Contract with a single operation, AtualizarSituacao, taking a date, three Short identifiers, a
''' String and an Object key, and two strings named for origin and destination files.
''' </summary>
<VBLibrary.VB6Annotation(UseClassSuffix:=True)> _
Interface clsRetornoArqImportacaoBLL
    Sub AtualizarSituacao(ByVal parCompet As Date, ByVal partpCalculo As Short, ByVal parsqCalculo As Short, _
                          ByVal parIDVerba As Short, ByVal parPoscdMatricula As String, ByVal parPossqContrato As Object, _
                          ByVal parArqOrigem As String, ByVal parArqDestino As String)
End Interface
