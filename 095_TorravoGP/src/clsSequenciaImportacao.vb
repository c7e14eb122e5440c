' Contract whose one function, ObtemArquivo, returns a VBLibrary DAORecordset chosen by a string,
' a date and two Short values.
Imports VBLibrary

<VBLibrary.VB6Annotation(UseClassSuffix:=True)> _
Interface clsSequenciaImportacao
    Function ObtemArquivo(ByVal partpCalculo As String, ByVal pardtImport As Date, ByVal parsqHabilitacao As Short, _
                          ByVal parnrSequencia As Short) As DAORecordset
End Interface
