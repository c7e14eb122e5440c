' Records one event of an accounting queue entry: the entry id, when it was added, its status and
' a message. Values are fixed by the constructor and exposed read-only. EhValido registers the id,
' date and message rules and runs them, and it also requires the base Erros text to be empty.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' Classe de domínio de ContabilizacaoEvento
''' </summary>
Public Class ContabilizacaoEvento
    Inherits EntidadeBase(Of ContabilizacaoEvento)

    Public Sub New(idContabilizacaoFila As Integer, dataInclusao As Date, status As StatusContabilizacaoEnum, mensagem As String)
        Me._IdContabilizacaoFila = idContabilizacaoFila
        Me._DataInclusao = dataInclusao
        Me._Status = status
        Me._Mensagem = mensagem
    End Sub

#Region "Propriedades"
    Private _IdContabilizacaoFila As Int32

    Public ReadOnly Property IdContabilizacaoFila As Int32
        Get
            Return _IdContabilizacaoFila
        End Get
    End Property

    Private _DataInclusao As Date

    Public ReadOnly Property DataInclusao As Date
        Get
            Return _DataInclusao
        End Get
    End Property

    Private _Status As StatusContabilizacaoEnum

    Public ReadOnly Property Status As StatusContabilizacaoEnum
        Get
            Return _Status
        End Get
    End Property

    Private _Mensagem As String

    Public ReadOnly Property Mensagem As String
        Get
            Return _Mensagem
        End Get
    End Property

#End Region

#Region "Métodos Privados"

    Private Sub ValidarIdContabilizacaoFila()
        ' Zero or any negative id fails.
        RuleFor(Function(x) x.IdContabilizacaoFila).GreaterThan(0).WithMessage("Registro da contabilização inválido.")
    End Sub

    Private Sub ValidarDataInclusao()
        ' Date.MinValue is what an unset Date holds, so passing Nothing for dataInclusao fails
        ' here.
        RuleFor(Function(x) x.DataInclusao).NotEqual(Date.MinValue).WithMessage("A data de inclusão deve ser informada.")
    End Sub

    ''' <summary>
    ''' A null message fails both NotNull and NotEmpty, giving two entries with the same text; a
    ''' 1001-character message fails only the length rule. Status gets no rule.
    ''' </summary>
    Private Sub ValidarMensagem()
        RuleFor(Function(x) x.Mensagem).NotNull().WithMessage("A mensagem deve ser informada.")
        RuleFor(Function(x) x.Mensagem).NotEmpty().WithMessage("A mensagem deve ser informada.")
        RuleFor(Function(x) x.Mensagem).MaximumLength(1000).WithMessage("A mensagem não pode ter mais de 1000 caracteres.")
    End Sub

    Private Sub Validar()

        'Validar id da contabilização na fila.
        ValidarIdContabilizacaoFila()

        'Validar data da inclusão.
        ValidarDataInclusao()

        'Validar mensagem.
        ValidarMensagem()

        Me.ValidationResult = Me.Validate(Me)
    End Sub

#End Region

#Region "Métodos Públicos"

    Public Overrides Function EhValido() As Boolean

        'Chamada de métodos de validação.
        Validar()

        ' And evaluates both sides, so the result is False when either the rules fail or Erros
        ' holds any text.
        Return Me.ValidationResult.IsValid And String.IsNullOrEmpty(Me.Erros)
    End Function

#End Region

End Class
