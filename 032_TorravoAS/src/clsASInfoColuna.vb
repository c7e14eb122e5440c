' Groups the data a column uses to turn raw cell values into display: its name, a list of
' value-to-image entries and a dictionary from value to text. The constructor creates both
' collections empty, so callers can add entries at once without checking for Nothing.
Imports System.Collections.Generic

Public Class clsASInfoColuna

#Region "Propriedades Privadas"

    Private _NomeColuna As String
    Private _Imagens As List(Of clsASImagemColuna)
    ''' <summary>
    ''' Keys are Object, so lookups compare boxed values by type as well: a Short 1 and an Integer 1
    ''' are different keys, and adding an existing key throws ArgumentException.
    ''' </summary>
    Private _Valores As Dictionary(Of Object, String)

#End Region

#Region "Propriedades Públicas"

    Public Sub New(nome As String)
        Me.Imagens = New List(Of clsASImagemColuna)
        Me.Valores = New Dictionary(Of Object, String)
        Me.NomeColuna = nome
    End Sub

    Public Property NomeColuna As String
        Get
            Return _NomeColuna
        End Get
        Set(value As String)
            _NomeColuna = value
        End Set
    End Property

    Public Property Imagens As List(Of clsASImagemColuna)
        Get
            Return _Imagens
        End Get
        Set(value As List(Of clsASImagemColuna))
            _Imagens = value
        End Set
    End Property

    Public Property Valores As Dictionary(Of Object, String)
        Get
            Return _Valores
        End Get
        Set(value As Dictionary(Of Object, String))
            _Valores = value
        End Set
    End Property

#End Region

End Class
