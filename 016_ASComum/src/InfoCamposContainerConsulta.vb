' Attribute that stores a caption, a Short size, a container data type and two Boolean flags in
' public fields; only the caption is required, and the others default to 0, ctnString and False.
Imports SULibrary

''' <summary>
''' Restricted to properties, so applying it to a class, field or method fails at compile time.
''' </summary>
<AttributeUsage(AttributeTargets.Property)>
Public Class InfoCamposContainerConsulta
	Inherits Attribute

	Public Sub New(descricaoColuna As String, Optional tamanhoColuna As Short = 0, Optional tipoDadoContainer As SULibrary.enuContainerDataType = SULibrary.enuContainerDataType.ctnString, Optional campoPesquisa As Boolean = False, Optional campoRetorno As Boolean = False)
		Me.DescricaoColuna = descricaoColuna
		Me.TamanhoColuna = tamanhoColuna
		Me.TipoDadoContainer = tipoDadoContainer
		Me.CampoPesquisa = campoPesquisa
		Me.CampoRetorno = campoRetorno
	End Sub

	Public DescricaoColuna As String
	Public TamanhoColuna As Short
	Public TipoDadoContainer As enuContainerDataType
	Public CampoPesquisa As Boolean
	Public CampoRetorno As Boolean
End Class
