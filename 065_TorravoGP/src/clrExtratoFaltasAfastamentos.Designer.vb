Partial Class clrExtratoFaltasAfastamentos
    Inherits SULibrary.SUControlador

#Region " Controles SUMask "

    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents txtCdMatricula As SUControls.ISUMask
#End Region

End Class
