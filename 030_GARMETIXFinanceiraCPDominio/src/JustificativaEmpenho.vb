' Records the justification text attached to an empenho, keyed by CodigoUnidadeGestora, AnoEmissao
' and NumeroEmpenho, along with Indicador and the IdTipoJustificativa type id. All six values are
' written once in the constructor and then only read through getters, so the object is effectively
' immutable after construction. EhValido accepts every instance.
Imports GARMETIX.Financeira.Dominio

Public Class JustificativaEmpenho
  Inherits Core.EntidadeBase(Of JustificativaEmpenho)

  Private _CodigoUnidadeGestora As Integer
  Private _AnoEmissao As Integer
  Private _NumeroEmpenho As String
  Private _Indicador As Integer
  Private _IdTipoJustificativa As Integer
  Private _Justificativa As String

  ''' <summary>
  ''' Assigns each argument to its field with no range or null checks; for example an AnoEmissao of
  ''' 0 or a Nothing Justificativa is kept as given.
  ''' </summary>
  Public Sub New(CodigoUnidadeGestora As Integer, AnoEmissao As Integer, NumeroEmpenho As String, Indicador As Integer, IdTipoJustificativa As Integer, Justificativa As String)
    _CodigoUnidadeGestora = CodigoUnidadeGestora
    _AnoEmissao = AnoEmissao
    _NumeroEmpenho = NumeroEmpenho
    _Indicador = Indicador
    _IdTipoJustificativa = IdTipoJustificativa
    _Justificativa = Justificativa
  End Sub

  Public ReadOnly Property CodigoUnidadeGestora As Integer
    Get
      Return _CodigoUnidadeGestora
    End Get
  End Property

  Public ReadOnly Property AnoEmissao As Integer
    Get
      Return _AnoEmissao
    End Get
  End Property

  Public ReadOnly Property NumeroEmpenho As String
    Get
      Return _NumeroEmpenho
    End Get
  End Property

  Public ReadOnly Property Indicador As Integer
    Get
      Return _Indicador
    End Get
  End Property

  Public ReadOnly Property IdTipoJustificativa As Integer
    Get
      Return _IdTipoJustificativa
    End Get
  End Property

  Public ReadOnly Property Justificativa As String
    Get
      Return _Justificativa
    End Get
  End Property

  ''' <summary>
  ''' Returns True unconditionally; no field is inspected.
  ''' </summary>
  Public Overrides Function EhValido() As Boolean
    Return True
  End Function

End Class
