' Holds an XML payload and a table name under an Id. EhValido runs Validar, which registers the Id
' and XML rules and stores the Validate result in ValidationResult.
Imports FluentValidation

Public Class CertificadoDigitalBackup
	Inherits GARMETIX.Financeira.Dominio.Core.EntidadeBase(Of CertificadoDigitalBackup)

#Region "Propriedades e Validações"

	Public Property XML As String

	Public Property NomeTabela As String

	Private Sub ValidarID()
		' An Id of zero fails.
		RuleFor(Function(x) x.Id).NotEqual(0).WithMessage("O ID é obrigatório.")
	End Sub

	Private Sub ValidarXML()
		' The custom message is tied to NotNull only. An empty string fails NotEmpty with the
		' library's default message.
		RuleFor(Function(x) x.XML).NotEmpty().NotNull().WithMessage("O XML é obrigatório.")
	End Sub

	Private Sub Validar()
		ValidarID()
		ValidarXML()
		ValidationResult = Validate(Me)
	End Sub

	Public Overrides Function EhValido() As Boolean
		Validar()
		Return ValidationResult.IsValid
	End Function

#End Region

End Class
