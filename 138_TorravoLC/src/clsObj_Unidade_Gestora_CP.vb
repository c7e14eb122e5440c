' Plain data holder that clsRep_Unidade_Gestora_CP fills with one unidade gestora's CNPJ, TCE
' codes and accounting form.
Imports [AS].Comum

Public Class clsObj_Unidade_Gestora_CP

    Public Property NumeroCNPJ As Decimal

    Public Property CodigoUnidadeGestoraTce As Integer

    Public Property CodigoTipoInstituicaoTce As Short

    Public Property IdFormaContabilizacao As Short

End Class
