''' <summary>
''' Os estilos, bordas e cores de célula que o Anexo 01 do RREO dá à planilha, nos valores dos
''' parâmetros de SULibrary que recebem cada um (XL_ESTILO, XL_BORDAEXTERNA, XL_BORDAINTERNA,
''' enuIndiceCores).
''' </summary>
Public Enum enuXLS
    xlsRegular = SULibrary.XL_ESTILO.Normal
    xlsBold = SULibrary.XL_ESTILO.Negrito
    xlsBordaNenhum = SULibrary.XL_BORDAEXTERNA.Nenhuma
    xlsBordaSuperior = SULibrary.XL_BORDAEXTERNA.Superior
    xlsBordaInferior = SULibrary.XL_BORDAEXTERNA.Inferior
    xlsBordaVertical = SULibrary.XL_BORDAINTERNA.Vertical
    xlsShadeColor15 = SULibrary.enuIndiceCores.Cinza25
End Enum
