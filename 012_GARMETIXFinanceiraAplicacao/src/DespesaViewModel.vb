''' <summary>
''' Holds one expense record's budget classification as plain properties, with no logic of its own.
''' Organization and unit codes are Short, funding and application codes are Integer, and the nature
''' code with its description is text. The program-of-work code is stored as a string, while its
''' function, program and project parts are separate Short fields that nothing here keeps in step. A
''' FluentValidation result and cascade mode can ride along with the data.
''' </summary>
Public Class DespesaViewModel

    Public Property CodigoDespesa As Integer
    Public Property CodigoUnidadeGestora As Integer
    Public Property CodigoOrgao As Short
    Public Property CodigoUnidadeOrcamentaria As Short
    Public Property CodigoUnidadeExecutora As Short

    Public Property IdTipoDotacao As Short
    Public Property CodigoFonteRecurso As Integer
    Public Property CodigoAplicacao As Integer
    Public Property IdIncorporacaoPatrimonial As String

    Public Property CodigoProgramaTrabalho As String

    Public Property CodigoNaturezaDespesa As String
    Public Property DescricaoNaturezaDespesa As String

    Public Property TipoTransferencia As Short

    Public Property ValidationResult As FluentValidation.Results.ValidationResult
    Public Property CascadeMode As FluentValidation.CascadeMode

    Public Property CodigoFuncao As Short
    Public Property CodigoPrograma As Short
    Public Property CodigoDestino As Short
    Public Property CodigoProjetoAtividade As Short
    Public Property CodigoSubProjetoSubAtividade As Short
    Public Property CodigoSubPrograma As Short

End Class
