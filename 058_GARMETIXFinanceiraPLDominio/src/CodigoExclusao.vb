' Carries one exclusion code of a unit's additional-credit limit control. It has two constructors:
' a parameterless one, which lets AutoMapper create instances for the mapping in
' InicializarControleLimiteCreditoAdicional, and one that fills seven values. EhValido validates
' the instance through the base class.
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' Código de exclusão do controle do limite de créditos adicionais da unidade gestora (tabela
''' PR_ControleLimiteCreditoAdicional).
''' </summary>
Public Class CodigoExclusao
    Inherits EntidadeBase(Of CodigoExclusao)

#Region "Construtor"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Sets every property except Descricao, which stays Nothing until it is assigned separately.
    ''' </summary>
    Public Sub New(codigoUnidadeGestora As Short, codigoControleExclusao As Short, codigoTipoExclusao As Short, idConsideraLimite As Short,
                   tipoLei As Short, numeroArtigo As String, dataMesInclusao As Short)
        Me.CodigoUnidadeGestora = codigoUnidadeGestora
        Me.CodigoControleExclusao = codigoControleExclusao
        Me.CodigoTipoExclusao = codigoTipoExclusao
        Me.IdConsideraLimite = idConsideraLimite
        Me.TipoLei = tipoLei
        Me.NumeroArtigo = numeroArtigo
        Me.DataMesInclusao = dataMesInclusao
    End Sub

#End Region

#Region "Propriedades"

    Public Property CodigoUnidadeGestora As Short
    Public Property CodigoControleExclusao As Short
    Public Property CodigoTipoExclusao As Short
    Public Property IdConsideraLimite As Short
    Public Property TipoLei As Short
    Public Property NumeroArtigo As String
    Public Property DataMesInclusao As Short
    Public Property Descricao As String

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Keeps the result in ValidationResult, so the failed rules can be read after a False.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Me.ValidationResult = Me.Validate(Me)
        Return Me.ValidationResult.IsValid
    End Function

#End Region

End Class
