''' <summary>
''' The kinds of GrpmVerbas rows (cdTipo), one grid each in clrParametrizacaoGRPM: 5 is the
''' supplementary contribution.
''' </summary>
Public Class ClassificacaoProventosDescontosEmprestimos

    Public Enum ClassificacaoDescontoEmprestimosFinanciamentos As Short
        Suplementar = 5
    End Enum

End Class

''' <summary>
''' GrpmVerbas.cdTipoProvidenciaSuplementar of a supplementary verba, as
''' RecuperarCdTipoProvidenciaSuplementar stores it: 1 when the verba is in the fund's main
''' supplementary column, 2 when it is in its second column (the second supplementary rate).
''' </summary>
Public Enum TiposProvidenciasSuplementares As Short
    AtivarSuplementacaoContratoSuplAmbasFontes = 2
End Enum
