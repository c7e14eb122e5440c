Imports SULibrary

Partial Public Class clsProcessoLicitatorio

    ''' <summary>
    ''' Reloads the process from the database under its own year, number and type (after the Audesp
    ''' screens save), keeping the integrated environment's roteiro.
    ''' </summary>
    Public Function AtualizaContainer() As Boolean
        Return InicializaContainer(Me.DtAnoProcesso, Me.NrProcesso, Me.cdTipoProcesso, False)
    End Function

    ''' <summary>The process's bidders (PROPONENTE rows), read when asked.</summary>
    Public ReadOnly Property Proponentes As clsProponente
        Get
            Dim dados As New clsContainer
            Dim lista As New clsProponente

            dados.LoadFromSQLParametros("SELECT * FROM PROPONENTE WHERE dtAnoProcesso = ? AND cdTipoProcesso = ? AND nrProcesso = ?",
                                        Nothing, Me.DtAnoProcesso, Me.cdTipoProcesso, Me.NrProcesso)
            dados.MoveFirst()
            Do While Not dados.EOF
                lista.LoadRecordFromContainer(dados)
                dados.MoveNext()
            Loop
            Return lista
        End Get
    End Property

End Class
