''' <summary>
''' Groups codes, a lot, dates and quantities for one material entry; dates and quantities are
''' Strings that callers must parse, while nrLancamento is a Double.
''' </summary>
Public Structure glbTabMaterial
    Public cdAlmoxarifado As Short
    Public cdMaterial As Integer
    Public cdLocalFisico As Integer
    Public lote As String
    Public dtValidade As String
    Public qtdeMaterial As String
    Public sldMaterial As String
    Public nrLancamento As Double
    Public dtFabricacao As String
End Structure
