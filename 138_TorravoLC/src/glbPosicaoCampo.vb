''' <summary>
''' Places one field in a grid with its names, row, column, typed content, length and type code.
''' </summary>
Public Structure glbPosicaoCampo
    Dim nmCampoApresenta As String
    Dim nmCampoTabela As String
    Dim nrLinha As Integer
    Dim nrColuna As Short
    Dim dsConteudoInformado As String
    Dim vlTamanhoCampo As Short
    Dim tpCampo As String
    Dim nrIndexTotal As Integer
End Structure
