Partial Public Class clsProcessoLicitatorio

    Private ReadOnly Property IProcesso_cdTipoProcesso() As Short Implements IProcesso.cdTipoProcesso
        Get
            Return Me.cdTipoProcesso
        End Get
    End Property

    Private ReadOnly Property IProcesso_cdTipoModalidade() As Short Implements IProcesso.cdTipoModalidade
        Get
            Return Me.cdTipoModalidade
        End Get
    End Property

End Class
