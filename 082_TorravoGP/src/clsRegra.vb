''' <summary>
''' Contract for one validation rule, which receives the item, recordset and report service by
''' reference.
''' </summary>
<VBLibrary.VB6Annotation(UseClassSuffix:=True)>
Friend Interface clsRegra

    Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As VBLibrary.DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean

End Interface
