Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core
''' <summary>
'''  Classe de Domínio do Objetivo de Desenvolvimento Sustentável
''' </summary>
Public Class ObjetivoDesenvolvimentoSustentavel
    Inherits EntidadeBase(Of ObjetivoDesenvolvimentoSustentavel)

    ''' <summary>
    ''' Obtém ou define o código de um Objetivo de Desenvolvimento Sustentável.
    ''' </summary>
    ''' <value>
    ''' o código do Objetivo de Desenvolvimento Sustentável.
    ''' </value>
    Public Property Codigo As Integer

    ''' <summary>
    ''' Obtém ou define a descrição de um Objetivo de Desenvolvimento Sustentável.
    ''' </summary>
    ''' <value>
    ''' A descrição do Objetivo de Desenvolvimento Sustentável.
    ''' </value>
    Public Property Descricao As String


    ''' <summary>
    ''' Construtor de uma instância da classe. 
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Construtor de uma instância da classe.
    ''' </summary>
    ''' <param name="codigo">O código do Objetivo de Desenvolvimento Sustentável</param>
    ''' <param name="descricao">A descrição do Objetivo de Desenvolvimento Sustentável</param>
    Public Sub New(codigo As Integer, descricao As String)
        ' Neither constructor validates; bad values are only reported once EhValido is called.
        Me.Codigo = codigo
        Me.Descricao = descricao
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function

    ''' <summary>
    ''' Rules are registered before Validate(Me). The description rules come first, so their
    ''' messages appear before any code message.
    ''' </summary>
    Private Sub Validar()
        ValidarDescricao()
        ValidarCodigo()
        ValidationResult = Validate(Me)
    End Sub

    Private Sub ValidarDescricao()
        ' A Nothing description fails both this rule and the next one, so the same message is
        ' reported twice. Empty or blank text fails only NotEmpty.
        RuleFor(Function(r) r.Descricao).NotNull.WithMessage("A descrição deve ser informada.")
        RuleFor(Function(r) r.Descricao).NotEmpty.WithMessage("A descrição deve ser informada.")
    End Sub

    Private Sub ValidarCodigo()
        RuleFor(Function(r) r.Codigo).NotNull.WithMessage("O código deve ser informado.")
    End Sub
End Class
