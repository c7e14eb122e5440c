' Carries a revenue nature's description and code as read-only values, fixed through the
' constructor, plus CodigoReceita and CodigoUnidadeGestora getters. Nothing in the class
' recomputes or checks these values, and EhValido accepts every instance.
Imports GARMETIX.Financeira.Dominio

Public Class ContabilizacaoReceita
    Inherits Core.EntidadeBase(Of ContabilizacaoReceita)

#Region "Properties"
    Private ReadOnly _DescricaoNaturezaReceita As String
    Public ReadOnly Property DescricaoNaturezaReceita() As String
        Get
            Return _DescricaoNaturezaReceita
        End Get
    End Property

    Private ReadOnly _CodigoNaturezaReceita As String
    Public ReadOnly Property CodigoNaturezaReceita() As String
        Get
            Return _CodigoNaturezaReceita
        End Get
    End Property

    ''' <summary>
    ''' New assigns neither _CodigoReceita nor _CodigoUnidadeGestora, so after construction both
    ''' read 0.
    ''' </summary>
    Private _CodigoReceita As Integer
    Public ReadOnly Property CodigoReceita() As Integer
        Get
            Return _CodigoReceita
        End Get
    End Property

    Private _CodigoUnidadeGestora As Short
    Public ReadOnly Property CodigoUnidadeGestora() As Short
        Get
            Return _CodigoUnidadeGestora
        End Get
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Both strings are stored as passed, including Nothing or an empty string.
    ''' </summary>
    Public Sub New(dsNaturezaReceita As String, cdNaturezaReceita As String)
        _DescricaoNaturezaReceita = dsNaturezaReceita
        _CodigoNaturezaReceita = cdNaturezaReceita
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Validation always succeeds for this entity.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Return True
    End Function

#End Region

End Class
