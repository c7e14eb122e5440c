Partial Public Class clsOrgaoProcesso

    ''' <summary>
    ''' Carrega os Órgãos do processo informado, que passa a ser o processo destes órgãos.
    ''' </summary>
    Public Sub Inicializa(ByVal pProcesso As clsProcessoLicitatorio) Implements IOrgao.Inicializa
        glfIProcesso = pProcesso
        Inicializa(pProcesso.DtAnoProcesso, pProcesso.cdTipoProcesso, pProcesso.NrProcesso)
    End Sub

End Class
