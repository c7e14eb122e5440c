' Holds a contract's function description, start date and function payment type.
Namespace Contratacao
Public Class MovimentoFuncao

    Public Property CdMatricula As Int32
    Public Property SqContrato As Int32
    Public Property DsCargo As String
    Public Property DtInicio As DateTime
    Public Property TpPagamentoFuncao As String


End Class
End Namespace
