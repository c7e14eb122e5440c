Partial Public Class clrImportacaoMvAfastamento
	Inherits SULibrary.SUControlador

#Region "Atributos do from"

#End Region

End Class
