''' <summary>
''' Reads the requisition maximum-quotation flag from the general parameters on each access, with no
''' caching.
''' </summary>
Public Class clsParametrosRequisicao
    Public ReadOnly Property UtilizaCotacaoMaxima As Boolean
        Get
            Return CBool(glbParametrosGerais.RetornaValorParametro("inUsaCotacaoMaximaItensRequisicao"))
        End Get
    End Property
End Class
