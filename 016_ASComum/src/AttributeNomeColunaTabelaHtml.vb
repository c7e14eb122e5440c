' Attribute that holds a name, a size percentage and a horizontal alignment, all fixed at
' construction and exposed read-only; the size defaults to 0 and the alignment to Left.
Option Explicit On

Imports System.Windows.Forms

Public Class AttributeNomeColunaTabelaHtml
	Inherits Attribute

	Private _Nome As String
	''' <summary>
	''' Stored as a Byte, so any value from 0 to 255 is accepted and nothing here limits it to 100.
	''' </summary>
	Private _PercTamanho As Byte
	Private _Alinhamento As HorizontalAlignment

	Public Sub New(ByVal nome As String, Optional ByVal percTamanho As Byte = 0, Optional ByVal alinhamento As HorizontalAlignment = HorizontalAlignment.Left)
		_Nome = nome
		_PercTamanho = percTamanho
		_Alinhamento = alinhamento
	End Sub

	Public ReadOnly Property Nome() As String
		Get
			Return _Nome
		End Get
	End Property
	Public ReadOnly Property PercTamanho() As Byte
		Get
			Return _PercTamanho
		End Get
	End Property
	Public ReadOnly Property Alinhamento() As HorizontalAlignment
		Get
			Return _Alinhamento
		End Get
	End Property
End Class
