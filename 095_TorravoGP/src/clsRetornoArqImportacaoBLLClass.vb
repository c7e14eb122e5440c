''' <summary>
''' Implementation of the return-file contract whose AtualizarSituacao does nothing, so no
''' destination file is written; the factory picks it for every critique code except 3.
''' </summary>
Class clsRetornoArqImportacaoBLLClass
  Implements clsRetornoArqImportacaoBLL

  Public Sub AtualizarSituacao(ByVal parCompet As Date, ByVal partpCalculo As Short, ByVal parsqCalculo As Short, ByVal parIDVerba As Short, ByVal parPoscdMatricula As String, ByVal parPossqContrato As Object, ByVal parArqOrigem As String, ByVal parArqDestino As String) Implements clsRetornoArqImportacaoBLL.AtualizarSituacao
  End Sub
End Class
