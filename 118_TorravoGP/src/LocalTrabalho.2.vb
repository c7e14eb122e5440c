''' <summary>
''' The rest of LocalTrabalho for the budget unit screens (frmDORVOLIXLocalTrabalhoUnidadeOrcamentaria,
''' LocalTrabalhoxUnidadeOrcamentariaDAO): the GP project keeps 117's LocalTrabalho, the fuller copy of
''' the same record, and adds here the two fields only 118's copy held.
''' </summary>
Partial Public Class LocalTrabalho

    ''' <summary>
    ''' The budget unit code is text, like UnidadeOrcamentaria.Codigo, so leading zeros are kept.
    ''' </summary>
    Public Property CodigoUnidadeOrcamentaria As String

    Public Property DescricaoUnidadeOrcamentaria As String

End Class
