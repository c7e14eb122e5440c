''' <summary>
''' Parameters are ByRef, so implementations can change the caller's variables.
''' </summary>
<VBLibrary.VB6AnnotationAttribute(UseClassSuffix:=True)>
Friend Interface ISIOPEGera

    Function geraMovimento(ByRef parFrm As Object, ByRef nomeTabelaTemporariaUnificado As String, ByRef cdEmpresa As Short) As Boolean
    Function geraArquivo(ByRef parFrm As Object, ByRef nomeTabelaTemporariaUnificado As String) As Boolean

End Interface
