' Holds one outsourced-labour record. With no XmlRoot attribute, XmlSerializer names the root
' element after the class, terceirizacaoMaoObra.
Imports System.Xml.Serialization

Namespace Layout
	Public Class terceirizacaoMaoObra

		Public Property idRetorno As Integer
		Public Property anoMes As String
		Public Property nomePosto As String
		Public Property quantidadePostos As Integer
		Public Property valorDespesaLiquidada As Decimal


	End Class
End Namespace
