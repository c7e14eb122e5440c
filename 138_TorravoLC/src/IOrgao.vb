Public Interface IOrgao

#Region "Propriedades"

    ''' <summary>
    ''' Exposed as IProcesso, while Inicializa takes the concrete clsProcessoLicitatorio.
    ''' </summary>
    Property IProcesso As IProcesso

    ''' <summary>Dados do Órgão</summary>
    Property OrgaoProcesso As clsOrgaoProcesso

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Carrega os Órgãos  e define o Usa Aplicação
    ''' </summary>
    ''' <remarks>Data/Hora: 27/06/2016</remarks>
    Sub Inicializa(ByVal pProcesso As clsProcessoLicitatorio)

#End Region

End Interface
