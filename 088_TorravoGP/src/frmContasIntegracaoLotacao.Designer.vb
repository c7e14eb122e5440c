Partial Class frmContasIntegracaoLotacao
	Inherits SULibrary.frmMasterIntegrador

End Class
