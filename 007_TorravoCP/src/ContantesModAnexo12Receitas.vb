''' <summary>
''' Holds a shared dictionary, keyed by year, whose values are comma-separated lists of
''' single-quoted codes; from 2022 the codes use a different, shorter format than earlier years.
''' </summary>
Public Module ContantesModAnexo12Receitas

    Public cntsDicFonteRecursosDespesasExecutadasRecursosTransferênciasRecursosOutrosEntes As New Dictionary(Of Integer, String) From {
        {2020, "'212.0000', '213.0000', '214.0000', '215.0000', '220.0000', '290.0000'"},
        {2021, "'212.0000', '213.0000', '214.0000', '215.0000', '220.0000', '290.0000','214.2100','215.2100','560.0000'"},
        {2022, "'600', '601', '602', '603', '621', '622', '631', '632', '633', '635', '659', '706', '707', '710', '749'"}
    }

End Module
