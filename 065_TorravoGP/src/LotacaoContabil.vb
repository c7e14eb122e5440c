''' <summary>
''' A value structure pairing a lotação with its accounting code, mask and event settings.
''' </summary>
Public Structure LotacaoContabil
    Dim cdLotacao As String
    Dim nmLotacao As String
    Dim cdNivelLotacao As Short
    Dim cdCodigoContabil As String
    Dim inMascara As String
    Dim cdLotacaoOrg As String
    Dim cdLotacaoGrava As String
    Dim inEventoTotalizacao As Short
    Dim tpRegistroEvento As Short
End Structure
