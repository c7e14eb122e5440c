Imports GARMETIX.Financeira.Dominio.Core
Imports FluentValidation

''' <summary>
''' Representação da entidade de ParametroIntegracaoContratoBackup
''' </summary>
''' <remarks></remarks>
Public Class ParametroIntegracaoContratoBackup

    Inherits EntidadeBase(Of ParametroIntegracaoContratoBackup)

    ''' <summary>
    ''' Construtor padrão da entidade
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' XML backup dos dados apagados
    ''' </summary>
    Public Property XML As String
    ''' <summary>
    ''' Nome da tabela deletada
    ''' </summary>
    Public Property NomeTabela As String

    ''' <summary>
    ''' WithMessage applies only to NotNull. An empty string fails NotEmpty with FluentValidation's
    ''' default message, and Nothing fails both rules.
    ''' </summary>
    Private Sub ValidarXML()
        RuleFor(Function(x) x.XML).NotEmpty().NotNull() _
                                  .WithMessage("O XML é obrigatório.")
    End Sub


    Private Sub Validar()
        ValidarXML()

        ' The result is kept on the entity so callers can read the errors after EhValido.
        ValidationResult = Me.Validate(Me)
    End Sub

    ''' <summary>
    ''' Execução da regra de négocio de validação antes de salvar a entidade
    '''  </summary>
    ''' <returns>
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function EhValido() As Boolean
        ' ValidationResult is only set by Validar, so it must run before IsValid is read.
        Validar()

        Return ValidationResult.IsValid
    End Function

End Class
