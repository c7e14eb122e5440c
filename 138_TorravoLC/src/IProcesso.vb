''' <summary>
''' Read-only contract; nothing here lets a caller change the process.
''' </summary>
Public Interface IProcesso

#Region "Propriedades"

    ''' <summary>
    ''' Exposed alongside the process properties below.
    ''' </summary>
    ReadOnly Property TipoIProcesso As enuTipoIProcesso

    ''' <summary>Código da Característica do Objeto</summary>
    ReadOnly Property FKCARACTERISTICAOBJETO As Integer

    ''' <summary>Processo contempla Lei Complementar 12.306/20</summary>
    ReadOnly Property inLC12306 As String

    ''' <summary>Informa se permite utilização de percentual de cotas</summary>
    ''' <returns>Caracter S = Sim ou N = Nao</returns>
    ReadOnly Property PERMITECOTA As String

#End Region

End Interface
