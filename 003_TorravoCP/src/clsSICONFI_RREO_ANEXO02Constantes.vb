''' <summary>O estilo negrito das células do Anexo 02 do RREO (o valor de SULibrary); "nenhum" é o não informado
''' das rotinas da planilha (o padrão 0 dos seus parâmetros).</summary>
Partial Public Class clsSICONFI_RREO_ANEXO02

    Private Const estNegrito As SULibrary.XL_ESTILO = SULibrary.XL_ESTILO.Negrito
    Private Const corNENHUM As SULibrary.enuIndiceCores = 0
    Private Const BORDA_CIMA As SULibrary.XL_BORDAEXTERNA = SULibrary.XL_BORDAEXTERNA.Superior
    Private Const fmtMilhar As SULibrary.XL_FORMATO = SULibrary.XL_FORMATO.XL_FORMATO_NUMERO_MILHAR

End Class
