''' <summary>
''' Um serviço de REINF prestado por fornecedores, referente a um retenção de INSS realizada por uma unidade gestora (Financeira)
''' </summary>
Public Class TipoServicoReinfViewModel

   ''' <summary>
   ''' The code is a Double because ITipoServicoReinfServico.Obter takes its lookup key as a
   ''' Double. Keep the two types the same.
   ''' </summary>
   Public Property Codigo As Double
   Public Property Descricao As String

End Class
