''' <summary>
''' Os dados do processo que clsProcessoLicitatorio expõe por IProcesso, os mesmos que
''' IProcessoClass repete, vazios.
''' </summary>
Partial Public Interface IProcesso

    ''' <summary>
    ''' Items and expenses come back as interfaces, so a caller of IProcesso reaches them without
    ''' the classes that implement them.
    ''' </summary>
    ReadOnly Property ProcessoItens As IProcessoItens
    ReadOnly Property ProcessoDespesas As IProcessoDespesas
    ReadOnly Property Orgao As IOrgao
    ''' <summary>
    ''' Year, type and number are the process key that the counting queries filter on; PKID is the
    ''' key that executions join by.
    ''' </summary>
    ReadOnly Property dtAnoProcesso As Short
    ReadOnly Property cdTipoProcesso As Short
    ReadOnly Property nrProcesso As Integer
    ReadOnly Property cdTipoModalidade As Short
    ReadOnly Property PKID As Integer
    ReadOnly Property EhPregaoEletronico As Short
    ReadOnly Property inEletronica As Short
    ReadOnly Property dtExpedicao As Date
    ReadOnly Property cdRegimeContratacao As Short
    ReadOnly Property cdUnidadeGestora As String
    ReadOnly Property EhConcessao As Boolean
    ReadOnly Property EhRegistroPreco As Boolean
    ReadOnly Property idForma As Short
    ReadOnly Property ProcessoAdjudicado As Boolean
    ReadOnly Property PossuiProposta As Boolean
    ReadOnly Property dsPrazoExecucao As String
    ''' <summary>
    ''' Global makes the name resolve from the root namespace, so a nearer AS namespace cannot
    ''' shadow AS.Comum.
    ''' </summary>
    ReadOnly Property TipoCredenciamento As Global.AS.Comum.modEnuProcessoLC.enuTipoCredenciamento
    ReadOnly Property tpCompra As Short

End Interface
