''' <summary>
''' Os estilos, bordas, cores e o operador de lista que o Anexo 01 do RGF passa às suas rotinas da
''' planilha e de totalização, nos valores de SULibrary que elas recebem.
''' </summary>
Partial Public Class clsSICONFI_RGF_ANEXO01

    Private Const ESTILO_Negrito As SULibrary.XL_ESTILO = SULibrary.XL_ESTILO.Negrito
    Private Const xlEstiloNegrito As SULibrary.XL_ESTILO = SULibrary.XL_ESTILO.Negrito
    Private Const BORDA_Fina As SULibrary.XL_BORDAINTERNA = SULibrary.modSUEXCEL.XL_BORDA_interna_fina
    Private Const corBranco As SULibrary.enuIndiceCores = SULibrary.enuIndiceCores.BRANCO
    Private Const xlAzulClaro25 As SULibrary.enuIndiceCores = SULibrary.enuIndiceCores.AzulClaro
    ' "Contido em": a linha entra no total quando seu tipo está na lista ("1,3,6,...")
    Private Const xlContidoEm As SULibrary.enuContainerComparisonOperator = SULibrary.enuContainerComparisonOperator.ctnListHas
    ' "Igual": a linha entra no total quando sua conta é a dada
    Private Const xlIgual As SULibrary.enuContainerComparisonOperator = SULibrary.enuContainerComparisonOperator.ctnEqual
    Private Const TpRecSet_FwdOnly As SULibrary.TipoRecordset = SULibrary.TipoRecordset.ForwardOnly
    Private Const xlBordaFinaContinua As SULibrary.XL_BORDAEXTERNA = SULibrary.XL_BORDAEXTERNA.Contorno

End Class
