' UnidadeGestora pairs a string Codigo with a list of UnidadeGestoraLotacao, each made of two
' integers.
Imports System.Collections.Generic

Namespace GP.Dominio
    Public Class UnidadeGestora
        Public Property Codigo As String

        ''' <summary>
        ''' A new instance starts with an empty list, so Add needs no null check.
        ''' </summary>
        Public Property Lotacoes As List(Of UnidadeGestoraLotacao) = New List(Of UnidadeGestoraLotacao)()
    End Class

    Public Class UnidadeGestoraLotacao
        Public Property Codigo As Integer

        Public Property Organograma As Integer
    End Class
End Namespace
