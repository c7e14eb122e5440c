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

    ''' <summary>
    ''' Writes the change log line of an operation on this process: the command, the process's keys,
    ''' then the given "name = value" pairs, separated as the other process logs are.
    ''' </summary>
    Public Sub GravarLog(pMenu As Object, pComando As String, ParamArray pInfos() As String)

        Dim texto As String = pComando & " - ID_PROCESSO = " & Me.PKID & "; " &
                              "dtAnoProcesso = " & Me.DtAnoProcesso & "; " &
                              "nrProcesso = " & Me.NrProcesso & "; " &
                              "cdTipoProcesso = " & CShort(Me.cdTipoProcesso)

        For Each info As String In pInfos
            texto &= "; " & info
        Next

        supLogAtualizacao(pMenu, texto)

    End Sub

    ''' <summary>
    ''' Loads the process by the year, number and type already set on it.
    ''' </summary>
    Public Function InicializaContainer() As Boolean
        Return InicializaContainer(Me.DtAnoProcesso, Me.NrProcesso, Me.cdTipoProcesso)
    End Function

    ''' <summary>
    ''' Reloads the process's data by its ID before an edital save, keeping the phases already built.
    ''' </summary>
    Public Sub CarregaSemID(ByVal parID As Integer)
        funInicializa("P.PKID = " & parID, False)
    End Sub

    ''' <summary>
    ''' An item's kind of execution as the INSCON item repository names it through the process: by
    ''' quantity or by (fixed) value, the codes of LC's enuTipoExecucaoItem.
    ''' </summary>
    Public Enum enuTipoExecucaoItem
        Quantidade = Global.Torravo.LC.enuTipoExecucaoItem.Quantidade
        ValorFixo = Global.Torravo.LC.enuTipoExecucaoItem.ValorFixo
        PorQuantidade = Quantidade
        PorValor = ValorFixo
    End Enum

End Class
