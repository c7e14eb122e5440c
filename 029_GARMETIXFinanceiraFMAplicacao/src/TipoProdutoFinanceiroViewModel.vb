' Holds a Codigo and Descricao pair plus a FluentValidation CascadeMode value, all as
' auto-implemented properties.
Option Strict On
Option Explicit On

Public Class TipoProdutoFinanceiroViewModel

#Region "Propriedades"

	Property Codigo As Integer
	Property Descricao As String
	Property CascadeMode As FluentValidation.CascadeMode


#End Region

   End Class
