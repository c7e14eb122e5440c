' Plain data holders for budget and commitment records. The three ESfinge classes each carry a
' record code, a return-control code and a UG, along with their own amounts and dates. The DTO
' classes group codes, descriptions, values or file bytes. No type here calls another or shares
' state. Each DTO can be built empty and filled property by property, or filled in one step by its
' parameterized constructor, which copies its arguments positionally into properties.
Imports [AS].Comum
Imports System.Windows.Forms

Public Class ESfingeInfoEstornoEmpenho

    Public Property CodigoRegistroInfo As String

    Public Property CodigoControleRetorno As String
    ''' <summary>
    ''' The attribute receives the header text "UG", the number 5 and left alignment.
    ''' HorizontalAlignment is the only Windows Forms type used, which is why that namespace is
    ''' imported.
    ''' </summary>
    <AttributeNomeColunaTabelaHtml("UG", 5, HorizontalAlignment.Left)>
    Public Property ug As String
    Public Property nrEmpenho As String

    ''' <summary>
    ''' The year and dtEstorno are independent values; nothing here derives one from the other or
    ''' checks that they agree.
    ''' </summary>
    Public Property dtAnoEmissao As Integer
    Public Property dtEstorno As Date

    Public Property dsMotivo As String
    ''' <summary>
    ''' Decimal stores the amount in base ten, so a value such as 0.10 is held exactly.
    ''' </summary>
    Public Property vlEstorno As Decimal

End Class
Public Class ESfingeInfoEmpenho

    Public Property CodigoRegistroInfo As String

    Public Property CodigoControleRetorno As String
    <AttributeNomeColunaTabelaHtml("UG", 5, HorizontalAlignment.Left)>
    Public Property ug As String
    Public Property nrEmpenho As String

    Public Property cdTipoEmpenho As Integer
    Public Property dtEmissaoEmpenho As Date
    ''' <summary>
    ''' Held apart from dtEmissaoEmpenho; no code keeps the two in step, so whoever fills this
    ''' record sets both.
    ''' </summary>
    Public Property AnoEmissaoEmpenho As Integer
    Public Property cdTipoLicitacao As Integer
    Public Property cdFornecedor As Integer
    Public Property nmFornecedor As String
    Public Property vlEmpenho As Decimal

End Class
Public Class ESfingeInfoAlteracaoOrcamentaria

    Public Property CodigoRegistroInfo As String

    Public Property CodigoControleRetorno As String

    <AttributeNomeColunaTabelaHtml("UG", 5, HorizontalAlignment.Left)>
    Public Property ug As String
    Public Property Sequencia As Long

    Public Property dtMovimento As Date
    Public Property dtPublicacao As Date

    Public Property nrFundamentoLegal As String
    Public Property cddespesa As Integer
    ''' <summary>
    ''' Decimal here, while AlteracaoOrcamentariaDTO holds its movement value as Double.
    ''' </summary>
    Public Property vlMovimento As Decimal


End Class
Public Class AlteracaoOrcamentariaDTO
    ''' <summary>
    ''' The empty constructor leaves every property at its default (Nothing for strings, zero for
    ''' numbers), so callers can set properties one by one, for example with a With initializer.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Arguments map one-to-one onto the properties in declaration order. All but cdNaturezaDespesa
    ''' are integers, so swapping two integer codes still compiles and stores the values under the
    ''' wrong properties.
    ''' </summary>
    Public Sub New(idTipoDotacao As Int32, cdOrgao As Int32, cdUnidade As Int32, cdDestino As Int32, cdProjetoAtividade As Int32, _
                           cdNaturezaDespesa As String, cdFonteRecursoTC As Int32, vlMovimento As Double)
        Me.ID_TIPO_DOTACAO = idTipoDotacao
        Me.CODIGO_ORGAO = cdOrgao
        Me.CODIGO_UNIDADE = cdUnidade
        Me.CODIGO_DESTINO = cdDestino
        Me.CODIGO_PROJETO_ATIVIDADE = cdProjetoAtividade
        Me.CODIGO_NATUREZA_DESPESA = cdNaturezaDespesa
        Me.CODIGO_FONTE_RECURSO_TC = cdFonteRecursoTC
        Me.VALOR_MOVIMENTO = vlMovimento

    End Sub

    Public Property ID_TIPO_DOTACAO As Int32
    Public Property CODIGO_ORGAO As Int32
    Public Property CODIGO_UNIDADE As Int32
    Public Property CODIGO_DESTINO As Int32
    Public Property CODIGO_PROJETO_ATIVIDADE As Int32
    ''' <summary>
    ''' Held as String, unlike the other codes, so the text is kept exactly as given, including
    ''' leading zeros.
    ''' </summary>
    Public Property CODIGO_NATUREZA_DESPESA As String
    Public Property CODIGO_FONTE_RECURSO_TC As Int32
    ''' <summary>
    ''' Converting from Decimal to Double is a widening conversion in VB. However, binary floating
    ''' point cannot hold every decimal fraction exactly; 0.1, for example, is stored as a nearby
    ''' value.
    ''' </summary>
    Public Property VALOR_MOVIMENTO As Double
End Class
Public Class PublicidadeDTO
    Public Sub New()
    End Sub
    ''' <summary>
    ''' This constructor does not set INDICATIVO_REABERTURA_PRAZO, which stays Nothing until
    ''' assigned separately.
    ''' </summary>
    Public Sub New(dataPublicacao As Date, numeroSequencial As Int32, tipoMeioComunicacao As Int32, _
                           nomeVeiculoComunicacao As String, url As String)
        Me.DATA_PUBLICACAO = dataPublicacao
        Me.NUMERO_SEQUENCIAL = numeroSequencial
        Me.TIPO_MEIO_COMUNICACAO = tipoMeioComunicacao
        Me.NOME_VEICULO_COMUNICACAO = nomeVeiculoComunicacao
        ' VB names are case-insensitive, so the parameter url hides the property of the same name.
        ' The Me qualifier makes this assign the property rather than assign the parameter to
        ' itself.
        Me.URL = url
    End Sub

    Public Property DATA_PUBLICACAO As Date
    Public Property NUMERO_SEQUENCIAL As Int32
    Public Property TIPO_MEIO_COMUNICACAO As Int32
    Public Property NOME_VEICULO_COMUNICACAO As String
    Public Property INDICATIVO_REABERTURA_PRAZO As String
    Public Property URL As String
End Class
Public Class ArquivoDTO
    Public Sub New()
    End Sub
    Public Sub New(id As Int32, nomeArquivo As String, arquivo As Byte())
        Me.ID = id
        Me.NOME = nomeArquivo
        ' Stores the reference to the caller's array rather than a copy, so later changes to that
        ' array are visible through ARQUIVO.
        Me.ARQUIVO = arquivo
    End Sub
    Public Property ID As Int32
    Public Property NOME As String
    Public Property ARQUIVO As Byte()
End Class
Public Class ProjetoAtividadeDTO
    Public Sub New()
    End Sub
    Public Sub New(cdFuncao As Int32, cdPrograma As Int32, cdDestino As Int32, cdProjetoAtividade As Int32, dsProjetoAtividade As String, _
                           dsObjetivo As String)

        Me.CODIGO_FUNCAO = cdFuncao
        Me.CODIGO_PROGRAMA = cdPrograma
        Me.CODIGO_DESTINO = cdDestino
        Me.CODIGO_PROJETO_ATIVIDADE = cdProjetoAtividade
        Me.DESCRICAO_PROJETO_ATIVIDADE = dsProjetoAtividade
        Me.DESCRICAO_OBJETIVO = dsObjetivo
    End Sub

    Public Property CODIGO_FUNCAO As Int32
    Public Property CODIGO_PROGRAMA As Int32
    Public Property CODIGO_DESTINO As Int32
    Public Property CODIGO_PROJETO_ATIVIDADE As Int32
    Public Property DESCRICAO_PROJETO_ATIVIDADE As String
    Public Property DESCRICAO_OBJETIVO As String
End Class
Public Class FonteRecursoDTO

    Public Sub New()

    End Sub
    Public Sub New(cdEmenta As Int32, idTipo As Int32, vlFonteRecurso As Double)
        Me.CODIGO_EMENTA = cdEmenta
        Me.ID_TIPO = idTipo
        ' VALOR_FONTE_RECURSO is Double, so the same fraction limits noted for VALOR_MOVIMENTO
        ' apply here.
        Me.VALOR_FONTE_RECURSO = vlFonteRecurso

    End Sub

    Public Property CODIGO_EMENTA As Int32
    Public Property ID_TIPO As Int32
    Public Property VALOR_FONTE_RECURSO As Double
End Class
Public Class UnidadeOrcamentariaDTO

    Public Sub New()

    End Sub
    Public Sub New(cdOrgao As Int32, cdUnidade As Int32, dsOrgaoUnidade As String, cdUnidadeGestoraTCE As Int32)
        Me.CODIGO_ORGAO = cdOrgao
        Me.CODIGO_UNIDADE = cdUnidade
        Me.DESCRICAO_ORGAO_UNIDADE = dsOrgaoUnidade
        Me.CODIGO_UNIDADE_GESTORA_TCE = cdUnidadeGestoraTCE
    End Sub

    Public Property CODIGO_ORGAO As Int32
    Public Property CODIGO_UNIDADE As Int32
    Public Property DESCRICAO_ORGAO_UNIDADE As String
    ''' <summary>
    ''' Int32 here, whereas the ESfinge classes hold their ug as String, so comparing the two needs
    ''' a conversion.
    ''' </summary>
    Public Property CODIGO_UNIDADE_GESTORA_TCE As Int32
End Class
Public Class AlteracaoOrcamentariaEnvioDTO

    Public Sub New()

    End Sub
    Public Sub New(AnoOrcamento As Int32, TipoTextoJuridico As Int32, NaturezaTextoJuridico As String, NumeroTextoJuridico As String, _
                   DescricaoEmenta As String, IndicativoLeiOriginal As String, NumeroLeiAutorizativa As String,
                  DataLeiAutorizativa As DateTime)

        Me.ANO_ORCAMENTO = AnoOrcamento
        Me.TIPO_TEXTO_JURIDICO = TipoTextoJuridico
        Me.NUMERO_TEXTO_JURIDICO = NumeroTextoJuridico

        Me.NATUREZA_TEXTO_JURIDICO = NumeroTextoJuridico

        Me.DESCRICAO_EMENTA = DescricaoEmenta
        Me.INDICATIVO_LEI_ORIGINAL = IndicativoLeiOriginal
        Me.NUMERO_LEI_AUTORIZATIVA = NumeroLeiAutorizativa
        ' DateTime and Date are the same type in VB, so this property is compatible with the Date
        ' fields of the other classes.
        Me.DATA_LEI_AUTORIZATIVA = DataLeiAutorizativa

    End Sub
    Public Property ANO_ORCAMENTO As Int32
    Public Property TIPO_TEXTO_JURIDICO As Int32
    Public Property NATUREZA_TEXTO_JURIDICO As Int32
    Public Property NUMERO_TEXTO_JURIDICO As String
    Public Property DESCRICAO_EMENTA As String
    Public Property INDICATIVO_LEI_ORIGINAL As String
    Public Property NUMERO_LEI_AUTORIZATIVA As String
    Public Property DATA_LEI_AUTORIZATIVA As DateTime

End Class
