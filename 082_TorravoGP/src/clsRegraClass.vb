''' <summary>
''' An empty rule implementing clsRegra, whose Validar does nothing and returns False.
''' </summary>
Class clsRegraClass
    Implements clsRegra

    Public Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As VBLibrary.DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar

    End Function
End Class
