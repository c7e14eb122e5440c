Imports Torravo.AdmDados.Common


Namespace Contratacao
Partial Public Class MovimentoFuncao
    Implements IModel

    Public Property CdMatricula As Integer
    Public Property DsCargo As String
    Public Property DtInicio As Date
    Public Property SqContrato As Integer
    Public Property TpPagamentoFuncao As Integer
    Public Property TpVinculo As Integer

End Class
End Namespace
