' Extends FuncionarioModel with one enum-typed Sexo property, adding no logic.
Namespace GP.Dominio
Public Class FuncionarioMovimentoAfastamentoViewModel : Inherits FuncionarioModel

    Public Property Sexo As Enums.MotivoAfastamentoSexo

End Class
End Namespace
