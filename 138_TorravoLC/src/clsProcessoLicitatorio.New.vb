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

    ''' <summary>
    ''' The process's complement (its PROCESSOLICITATORIO_COMPLEMENTO row), built on first read with the
    ''' process's keys and kept in the container as the other classes of the process.
    ''' </summary>
    Public ReadOnly Property ProcessoComplemento As clsProcessoComplemento
        Get

            If Not cProcesso.FieldExists("PROCESSOLICITATORIO_COMPLEMENTO") Then
                Call subAdicionaClasse("PROCESSOLICITATORIO_COMPLEMENTO")
                cProcesso.FieldByName("PROCESSOLICITATORIO_COMPLEMENTO").AsObject = New clsProcessoComplemento
                CProcessoComplemento(cProcesso.FieldByName("PROCESSOLICITATORIO_COMPLEMENTO").AsObject).InicializaContainer(Me.NrProcesso, Me.DtAnoProcesso, Me.cdTipoProcesso, Me.cdTipoModalidade, Me.PKID)
            End If

            Return cProcesso.FieldByName("PROCESSOLICITATORIO_COMPLEMENTO").AsObject

        End Get
    End Property

End Class
