Imports VBLibrary

''' <summary>
''' Implementation of the sequence-lookup contract whose empty ObtemArquivo returns Nothing.
''' </summary>
Class clsSequenciaImportacaoClass
  Implements clsSequenciaImportacao

  Public Function ObtemArquivo(ByVal partpCalculo As String, ByVal pardtImport As Date, ByVal parsqHabilitacao As Short, ByVal parnrSequencia As Short) As DAORecordset Implements clsSequenciaImportacao.ObtemArquivo

  End Function
End Class
