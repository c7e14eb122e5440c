''' <summary>
''' Carries one budgeted allocation line from the annual budget law, with year, economic category,
''' budget unit, expense group, application modality and element codes, resource destination codes,
''' project or activity number, action and appropriation types, and the budgeted amount. The full
''' constructor copies each argument into its property. Three properties are left for callers to set
''' separately: ORGAO, NATUREZA_DESPESA and CODIGO_FONTE_RECURSO_TC. Most codes are Integers, while
''' the amount is a Double rather than a Decimal.
''' </summary>
Public Class FonteRecursoLOADTO

    Public Sub New()

    End Sub

    Public Sub New(ByVal anoOrcamento As Integer, _
                   ByVal categoriaEconomica As Integer, _
                   ByVal codigoUnidadeOrcamentaria As Integer, _
                   ByVal elemento As Integer, _
                   ByVal especificacaoDestinacaoRecursos As Integer, _
                   ByVal grupoDestinacaoRecursos As Integer, _
                   ByVal grupoNaturezaDespesa As Integer, _
                   ByVal idUso As Integer, _
                   ByVal modalidadeAplicacao As Integer, _
                   ByVal numeroProjetoAtividade As Integer, _
                   ByVal tipoAcao As Integer, _
                   ByVal tipoDotacao As Integer, _
                   ByVal valorOrcado As Double)

        Me.ANO_ORCAMENTO = anoOrcamento
        Me.CATEGORIA_ECONOMICA = categoriaEconomica
        ' The parameter codigoUnidadeOrcamentaria is stored under UNIDADE_ORCAMENTARIA.
        Me.UNIDADE_ORCAMENTARIA = codigoUnidadeOrcamentaria
        Me.ELEMENTO = elemento
        Me.ESPECIFICACAO_DESTINACAO_RECURSO = especificacaoDestinacaoRecursos
        Me.GRUPO_DESTINACAO_RECURSO = grupoDestinacaoRecursos
        Me.GRUPO_NATUREZA_DESPESA = grupoNaturezaDespesa
        Me.IDUSO = idUso
        Me.MODALIDADE_APLICACAO = modalidadeAplicacao
        Me.NUMERO_PROJETO_ATIVIDADE = numeroProjetoAtividade
        Me.TIPO_ACAO = tipoAcao
        Me.TIPO_DOTACAO = tipoDotacao
        Me.VALOR_ORCADO = valorOrcado

    End Sub

    Public Property ANO_ORCAMENTO() As Integer
    Public Property CATEGORIA_ECONOMICA() As Integer
    ''' <summary>
    ''' No constructor sets this, so it stays 0 until a caller assigns it.
    ''' </summary>
    Public Property ORGAO() As Integer
    Public Property UNIDADE_ORCAMENTARIA() As Integer
    Public Property ELEMENTO() As Integer
    Public Property ESPECIFICACAO_DESTINACAO_RECURSO() As Integer
    Public Property GRUPO_DESTINACAO_RECURSO() As Integer
    Public Property GRUPO_NATUREZA_DESPESA() As Integer
    ''' <summary>
    ''' No constructor sets this or CODIGO_FONTE_RECURSO_TC, so both stay Nothing until a caller
    ''' assigns them.
    ''' </summary>
    Public Property NATUREZA_DESPESA() As String
    Public Property CODIGO_FONTE_RECURSO_TC() As String
    Public Property IDUSO() As Integer
    Public Property MODALIDADE_APLICACAO() As Integer
    Public Property NUMERO_PROJETO_ATIVIDADE() As Integer
    Public Property TIPO_ACAO() As Integer
    Public Property TIPO_DOTACAO() As Integer
    Public Property VALOR_ORCADO() As Double

End Class
