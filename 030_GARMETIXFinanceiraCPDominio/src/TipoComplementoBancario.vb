' Describes a banking complement type and validates it with FluentValidation rules registered
' through the inherited RuleFor. EhValido calls Validar, which registers the date, description and
' Ativada rules, runs Validate(Me), and stores the outcome in the inherited ValidationResult
' before IsValid is read.
Imports System.Runtime.Serialization
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

Public Class TipoComplementoBancario
  Inherits EntidadeBase(Of TipoComplementoBancario)

  Property Codigo As Integer

  ''' <summary>
  ''' Only DataInicioVigencia has an explicit serialized name.
  ''' </summary>
  <DataMember(Name:="DATA_INICIO_VIGENCIA")>
  Property DataInicioVigencia As DateTime

  Property Descricao As String

  Property Ativada As String


#Region "Constructors"

  ''' <summary>
  ''' Leaves every property at its default, so DataInicioVigencia is Date.MinValue and the first
  ''' validation rule fails until it is set.
  ''' </summary>
  Public Sub New()

  End Sub
  Public Sub New(parID As Integer, parCodigo As Integer, parDataInicioVigencia As Date, parDescricao As String, parAtivada As String)
    ' Id is inherited from EntidadeBase and set alongside the local properties.
    Me.Id = parID
    Me.Codigo = parCodigo
    Me.DataInicioVigencia = parDataInicioVigencia
    Me.Descricao = parDescricao
    Me.Ativada = parAtivada
  End Sub

#End Region

#Region "Validate"

  Private Sub ValidarDataInicioVigencia()
    ' Date.MinValue is the default of an unassigned Date, so this rule rejects a date that was
    ' never set.
    RuleFor(Function(x) x.DataInicioVigencia).NotEqual(Date.MinValue).WithMessage("A data de inclusão deve ser informada.")
  End Sub

  Private Sub ValidarDescricao()
    RuleFor(Function(x) x.Descricao).NotEmpty().WithMessage("Não foi informado a descrição do complemento.")
    ' A 401-character Descricao fails this rule, while one of exactly 400 passes; Nothing or an
    ' empty string fails the NotEmpty rule above.
    RuleFor(Function(x) x.Descricao).MaximumLength(400).WithMessage("A descrição deve ter tamanho máximo de 400 caracteres.")
  End Sub

  Private Sub ValidarAtivada()
    RuleFor(Function(x) x.Ativada).NotEmpty().WithMessage("Não foi informada a situação do complemento.")
  End Sub

  Private Sub Validar()
    ValidarDataInicioVigencia()
    ValidarDescricao()
    ValidarAtivada()

    ' Validate runs every rule registered so far, so the three calls above must come first.
    ValidationResult = Validate(Me)
  End Sub

  Public Overrides Function EhValido() As Boolean
    Validar()
    ' IsValid is False if any single rule fails.
    Return ValidationResult.IsValid
  End Function

#End Region

End Class
