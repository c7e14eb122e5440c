' Produces the process-purpose rows for the RS state under the installation's country, giving the
' generic clsTabelaFixa base the table name, a three-column key and the data. GetDados starts an
' empty list and passes it to AdicionaDadosUFRS, which fills it only when the RS state code
' resolves to a nonzero value. Item builds each row from an enuFinalidadeProcesso member, so a
' row's code and description both come from the same enum value.
Imports [AS].Comum

''' <summary>
''' Não deve mais ser utilizado pois é um relacionamento de FINALIDADE COM TIPO EMPENHO que pode ser alterado pelo operador, sobrescrevendo o trabalho feito pelo usuário.
''' </summary>
<Obsolete("Não deve mais ser utilziada pois pode sobrescrever o relacionamento feito pelo usuário na tela de cadastro de Finaldiade do Processo")>
Public Class clsTabelaFixa_TCERS_FINALIDADE_PROCESSO
    Inherits clsTabelaFixa(Of clsTabelaFixa_TCERS_FINALIDADE_PROCESSO.clsItem)

    'Esta tabela-fixa faz parte do release 30 com data marcada de 30/09/2014
    'E a tela de manutenção de tabelas-fixas ainda não tinha controle de DT_INICIO_VALIDADE

    Private _Tabela As String = "FINALIDADE_PROCESSO"
    Public Overrides ReadOnly Property Tabela() As String
        Get
            Return _Tabela
        End Get
    End Property

    ''' <summary>
    ''' With this composite key, a purpose code can appear once for each pair of country and state.
    ''' </summary>
    Private _CamposKey As String() = {"CD_PAIS", "CD_UF", "CD_FINALIDADE_PROCESSO"}
    Public Overrides ReadOnly Property CamposKey() As String()
        Get
            Return _CamposKey
        End Get
    End Property

    ''' <summary>
    ''' The parameter is Object, so an enum member arrives boxed. CShort turns it into its numeric
    ''' value, which must fit in the Short range or the conversion throws. The same boxed value goes
    ''' to BuscaDescricao for the text.
    ''' </summary>
    Private Function Item(cdPais As Short, cdUF As Short, cdFinalidadeProcesso As Object) As clsItem
        Return New clsItem With
        {
            .CD_PAIS = cdPais,
            .CD_UF = cdUF,
            .CD_FINALIDADE_PROCESSO = CShort(cdFinalidadeProcesso),
            .DS_FINALIDADE_PROCESSO = clsEnumValueUtils.BuscaDescricao(cdFinalidadeProcesso)
        }
    End Function

    Public Overrides Function GetDados() As System.Collections.Generic.IEnumerable(Of clsItem)
        Dim dados As New List(Of clsItem)
        Me.AdicionaDadosUFRS(dados)
        Return dados
    End Function

    Private Sub AdicionaDadosUFRS(dados As List(Of clsItem))
        ' The RS code is requested within the prefeitura's country, whatever state the prefeitura
        ' itself is in.
        Dim cdUF As Short = clsUnidadeFederacaoRepository.RetornaCodigoUF(glbPrefeitura.cdPais, "RS")
        ' A zero code is treated as not found. Nothing is added, and GetDados returns an empty
        ' list instead of rows with CD_UF 0.
        If cdUF <> 0 Then
            ' Ten rows are added in the same way, each with the same country and state and a
            ' different enum member.
            dados.Add(Item(glbPrefeitura.cdPais, cdUF, enuFinalidadeProcesso.Infraestrutura))
            dados.Add(Item(glbPrefeitura.cdPais, cdUF, enuFinalidadeProcesso.Locacao_Veiculos))
            dados.Add(Item(glbPrefeitura.cdPais, cdUF, enuFinalidadeProcesso.Obras_Edificacoes))
            dados.Add(Item(glbPrefeitura.cdPais, cdUF, enuFinalidadeProcesso.Obras_Rodovias))
            dados.Add(Item(glbPrefeitura.cdPais, cdUF, enuFinalidadeProcesso.Servicos_Exceto_Limpeza))
            dados.Add(Item(glbPrefeitura.cdPais, cdUF, enuFinalidadeProcesso.Servicos_De_Alimentacao))
            dados.Add(Item(glbPrefeitura.cdPais, cdUF, enuFinalidadeProcesso.Material_De_Escritorio))
            dados.Add(Item(glbPrefeitura.cdPais, cdUF, enuFinalidadeProcesso.Material_De_Tecnologia_Da_Informacao))
            dados.Add(Item(glbPrefeitura.cdPais, cdUF, enuFinalidadeProcesso.Materiais_De_Construcao))
            dados.Add(Item(glbPrefeitura.cdPais, cdUF, enuFinalidadeProcesso.Medicamentos))
        End If
    End Sub

    Public Class clsItem
        Public Property CD_PAIS As Short
        Public Property CD_UF As Short
        Public Property CD_FINALIDADE_PROCESSO As Short
        Public Property DS_FINALIDADE_PROCESSO As String

    End Class

End Class
