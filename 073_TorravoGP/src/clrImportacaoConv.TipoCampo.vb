Partial Public Class clrImportacaoConv

    ''' <summary>
    ''' The kinds of a destination field (ImportacaoDestinoCampo.tpCampo, DAO's type codes), under
    ''' the names the record builder uses: the two text kinds are quoted, the numbers converted as
    ''' the sibling builder does for codes 12, 10, 3, 4, 5, 6, 8 and 7.
    ''' </summary>
    Private Enum eTpCampo
        kTpCampoSelecao = 12
        kTpCampoSmallInt = 10
        kTpCampoLogic = 3
        kTpCampoInteger = 4
        kTpCampoCurrency = 5
        kTpCampoDouble = 6
        kTpCampoDateTime = 8
        kTpCampoNumeric = 7
    End Enum

End Class
