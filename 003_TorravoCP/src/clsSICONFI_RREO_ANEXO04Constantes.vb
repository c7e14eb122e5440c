''' <summary>
''' Os valores de célula e de borda que o plano financeiro e o previdenciário do Anexo 04 do RREO
''' passam às rotinas da planilha: "nenhum" é o não informado delas (o padrão 0 dos seus
''' parâmetros), 15 o fundo cinza; as bordas nos valores de SULibrary.
''' </summary>
Partial Public Class clsSICONFI_RREO_ANEXO04

    Private Const gcNENHUM As SULibrary.enuIndiceCores = 0
    Private Const COR_BRANCO As SULibrary.enuIndiceCores = SULibrary.enuIndiceCores.BRANCO
    Private Const gc15 As SULibrary.enuIndiceCores = SULibrary.enuIndiceCores.Cinza25
    Private Const xlEstiloNenhum As SULibrary.XL_ESTILO = SULibrary.XL_ESTILO.Normal
    Private Const xlFormatoNenhum As SULibrary.XL_FORMATO = SULibrary.XL_FORMATO.Geral
    Private Const xlBordaExternaNenhuma As SULibrary.XL_BORDAEXTERNA = SULibrary.XL_BORDAEXTERNA.Nenhuma
    Private Const xlBordaExternaNormal As SULibrary.XL_BORDAEXTERNA = SULibrary.XL_BORDAEXTERNA.Contorno
    Private Const xlBordaExternaDupla As SULibrary.XL_BORDAEXTERNA = SULibrary.XL_BORDAEXTERNA.Contorno Or SULibrary.XL_BORDAEXTERNA.Dupla
    Private Const xlBordaInternaNenhuma As SULibrary.XL_BORDAINTERNA = SULibrary.XL_BORDAINTERNA.Nenhuma
    Private Const xlBordaInternaFina As SULibrary.XL_BORDAINTERNA = SULibrary.modSUEXCEL.XL_BORDA_interna_fina

    ' As bordas pelos nomes do Excel (o contorno, a de cima, as verticais de dentro)
    Private Const xlEdgeOutline As SULibrary.XL_BORDAEXTERNA = SULibrary.XL_BORDAEXTERNA.Contorno
    Private Const xlEdgeTop As SULibrary.XL_BORDAEXTERNA = SULibrary.XL_BORDAEXTERNA.Superior
    Private Const xlInsideVertical As SULibrary.XL_BORDAINTERNA = SULibrary.XL_BORDAINTERNA.Vertical

End Class
