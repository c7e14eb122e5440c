
''' <summary>
''' Values start at 1, so a default zero matches no action.
''' </summary>
Public Enum AcaoIntegracaoGDEnum As Integer 
 
	Emissao = 1

	ReEmissao = 2

	' An alteration republishes: the re-emission.
	Alteracao = ReEmissao
End Enum
