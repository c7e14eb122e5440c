''' <summary>
''' One bulletin field: shown name, table column, type code, length and decimals.
''' </summary>
Public Structure glbBoletim
    Dim nmCampoApresenta As String
    Dim nmCampoTabela As String
    Dim tpCampo As String
    Dim vlTamanhoCampo As Short
    Dim vlDecimaisCampo As Short
End Structure
