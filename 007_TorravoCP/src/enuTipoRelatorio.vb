''' <summary>
''' Annexes V, VI and VII map to 1, 2 and 3 in that order.
''' </summary>
Public Enum enuTipoRelatorio
    trAnexoV = 1
    trAnexoVI = 2
    trAnexoVII = 3
    ' The RGF annexes' names: Anexo 5 (cash availability) and Anexo 6 (the simplified report built on it)
    Disponibilidade = trAnexoV
    Anexo6 = trAnexoVI
    DemonstrativoSimplificadoGestaoFiscalAnexo6 = trAnexoVI
End Enum
