' Holds an entity with an id, exercicio, programa, evaluation date and situacao code, filled
' through the five-argument constructor or set property by property.
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization


Public Class AvaliacaoSituacaoPrograma
    Inherits EntidadeBase(Of AvaliacaoSituacaoPrograma)

#Region " Construtores "

    Public Sub New()

    End Sub

    Public Sub New(id As Integer, exercicio As Integer, programa As Integer, dataAvaliacao As Date, situacao As Integer)
        MyBase.Id = id
        Me.exercicio = exercicio
        Me.programa = programa
        Me.dataAvaliacao = dataAvaliacao
        Me.situacao = situacao
    End Sub

#End Region

#Region "Propriedades"

    Public Property exercicio As Integer

    Public Property programa As Integer

    <DataMember(Name:="DATA_AVALIACAO")>
    Public Property dataAvaliacao As Date

    Public Property situacao As Integer

#End Region

#Region "Metodos"
    ''' <summary>
    ''' Accepts every instance because no rules are registered, so it returns True whatever the
    ''' field values are.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Return True
    End Function
#End Region

End Class
