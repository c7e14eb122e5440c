''' <summary>
''' Parameters are ByRef, so implementations can change the caller's variables.
''' </summary>
<VBLibrary.VB6AnnotationAttribute(UseClassSuffix:=True)>
Friend Interface ISIOPEGera

    ''' <summary>The competence (dd/mm/yyyy), the file's name and the movement's temporary table
    ''' the generation works on (clsSiopeComuns sets them).</summary>
    Property COMPETENCIA As String
    Property NOMEARQUIVO As String
    Property nomeTabelaTemporaria As String

    Function geraMovimento(ByRef parFrm As Object, ByRef nomeTabelaTemporariaUnificado As String, ByRef cdEmpresa As Short) As Boolean
    Function geraArquivo(ByRef parFrm As Object, ByRef nomeTabelaTemporariaUnificado As String) As Boolean

End Interface
