''' <summary>
''' Holds one education spending subgroup: its id, description, display order and the group it
''' belongs to. Inicializar attaches a new empty group, so GrupoDespesaEducacao is not Nothing
''' before a loader assigns the real group. The service compares subgroups by
''' SubGrupoDespesaEducacaoId and reaches their group through GrupoDespesaEducacao.
''' </summary>
Public Class clsSubGrupoDespesaEducacao
    'PROPRIEDADES'
    Private glfSubGrupoDespesaEducacaoId As Short
    Private glfDescricao As String = ""
    Private glfOrdemExibicao As Short
    Private glfGrupoDespesaEducacao As clsGrupoDespesaEducacao

    'METODOS'
    Public Function Inicializar() As Boolean
        Try
            ' Without this call the group stays Nothing, and code that reads
            ' GrupoDespesaEducacao.GrupoId would fail.
            glfGrupoDespesaEducacao = New clsGrupoDespesaEducacao
            Inicializar = True
        Catch ex As Exception
            Inicializar = False
            glfGrupoDespesaEducacao = Nothing
        End Try
    End Function

    ' GET E SET DAS PROPRIEDADES '
    Public Property SubGrupoDespesaEducacaoId() As Short
        Get
            SubGrupoDespesaEducacaoId = glfSubGrupoDespesaEducacaoId
        End Get
        Set(ByVal parSubGrupoDespesaEducacaoId As Short)
            glfSubGrupoDespesaEducacaoId = parSubGrupoDespesaEducacaoId
        End Set
    End Property

    Public Property Descricao() As String
        Get
            Descricao = glfDescricao
        End Get
        Set(ByVal parDescricao As String)
            glfDescricao = parDescricao
        End Set
    End Property

    Public Property OrdemExibicao() As Short
        Get
            OrdemExibicao = glfOrdemExibicao
        End Get
        Set(ByVal parOrdemExibicao As Short)
            glfOrdemExibicao = parOrdemExibicao
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the given object itself, so several subgroups can share the same group
    ''' instance.
    ''' </summary>
    Public Property GrupoDespesaEducacao As clsGrupoDespesaEducacao
        Get
            GrupoDespesaEducacao = glfGrupoDespesaEducacao
        End Get
        Set(ByVal parGrupoDespesaEducacao As clsGrupoDespesaEducacao)
            glfGrupoDespesaEducacao = parGrupoDespesaEducacao
        End Set
    End Property
End Class
