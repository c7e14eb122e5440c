''' <summary>
''' Supplies, per variant, a fixed table that maps integer codes to Portuguese labels of
''' current-account identifiers. The abstract base declares one function, and each subclass
''' overrides it by building and returning a new dictionary on every call, so a caller that edits
''' the result changes nothing seen by later calls. The tables differ in size and key range: most
''' run from 1 upward without gaps, while two add an isolated key such as 98 or 99. Only the _MG
''' variant reads global state, glbUFPrefeitura and glbExercicio; every other variant returns the
''' same content on every call.
''' </summary>
Public MustInherit Class IdentificadorContaCorrenteTCE

    ''' <summary>
    ''' Overrides must return a dictionary keyed by the integer code with the label as value; the
    ''' shown overrides allocate a fresh instance per call rather than caching one.
    ''' </summary>
    Public MustOverride Function ObterListaIdentificadorTCE() As Dictionary(Of Integer, String)

End Class

''' <summary>
''' Three entries, keys 1 to 3, with no conditions.
''' </summary>
Public Class IdentificadorContaCorrenteTCE_Padrao
    Inherits IdentificadorContaCorrenteTCE

    Public Overrides Function ObterListaIdentificadorTCE() As Dictionary(Of Integer, String)

        ' The collection initializer calls Add for each pair, so a repeated key would throw
        ' ArgumentException when the function runs, not at compile time; Dictionary enumeration
        ' order is not guaranteed by the type, so display order should not rely on the order
        ' written here.
        Dim DicionarioDados = New Dictionary(Of Integer, String) From {
            {1, "DDR - Disponibilidade por Destinação de Recurso"},
            {2, "Contratos"},
            {3, "Controle de Fonte de Recursos nas Contas Bancárias"}
        }

        Return DicionarioDados
    End Function

End Class

''' <summary>
''' Keys 1 to 19 are always present, plus key 98 only under the check below, so Count is 19 or 20.
''' </summary>
Public Class IdentificadorContaCorrenteTCE_MG
    Inherits IdentificadorContaCorrenteTCE

    Public Overrides Function ObterListaIdentificadorTCE() As Dictionary(Of Integer, String)

        Dim DicionarioDados = New Dictionary(Of Integer, String)

        ' Entries are added one by one with Add, which throws on a duplicate key, so a new code
        ' must not reuse any of 1 to 19 or 98.
        DicionarioDados.Add(1, "Controle por Fonte de Recursos e Atributo SF")
        DicionarioDados.Add(2, "Atributo de Superávit Financeiro")
        DicionarioDados.Add(3, "Célula da Despesa")
        DicionarioDados.Add(4, "Célula da Receita")
        DicionarioDados.Add(5, "Conta Bancária e Atributo SF")
        DicionarioDados.Add(6, "Controle por Consórcio e Classificação por Função, Natureza da Despesa e Fonte de Recursos")
        DicionarioDados.Add(7, "Controle por Fonte de Recursos")
        DicionarioDados.Add(8, "Controle por Fonte de Recursos, Atributo SF e Conta Bancária")
        DicionarioDados.Add(9, "Identificação do Consórcio")
        DicionarioDados.Add(10, "Identificação do Consórcio e Fonte de Recursos")
        DicionarioDados.Add(11, "Programa e Ação")
        DicionarioDados.Add(12, "Restos a Pagar")
        DicionarioDados.Add(13, "Natureza da Receita")
        DicionarioDados.Add(14, "Órgão")
        DicionarioDados.Add(15, "Natureza da Receita e Atributo SF")
        DicionarioDados.Add(16, "Pessoa e Atributo SF")
        DicionarioDados.Add(17, "Controle por Fonte de Recurso, Atributo SF e Dívida Consolidada")
        DicionarioDados.Add(18, "Célula da Despesa - Execução")
        DicionarioDados.Add(19, "Célula da Receita - Execução")
        ' Both globals are read on each call, so the result can change between calls. Worked case:
        ' glbUFPrefeitura = "MG" with glbExercicio = 2020 gives 19 entries; with 2021 or later key
        ' 98 is added, giving 20. Any other value of glbUFPrefeitura leaves 98 out whatever the
        ' year.
        If glbUFPrefeitura = "MG" AndAlso glbExercicio >= 2021 Then
            ' Key 98 breaks the 1..19 run, so code that loops from 1 to Count assuming contiguous
            ' keys would miss it.
            DicionarioDados.Add(98, "Contratos")
        End If
        Return DicionarioDados
    End Function

End Class

''' <summary>
''' Seven entries, keys 1 to 7, with no conditions.
''' </summary>
Public Class IdentificadorContaCorrenteTCE_PE
    Inherits IdentificadorContaCorrenteTCE

    Public Overrides Function ObterListaIdentificadorTCE() As Dictionary(Of Integer, String)

        Dim DicionarioDados = New Dictionary(Of Integer, String) From {
            {1, "Atributo Financeiro"},
            {2, "Célula da Despesa"},
            {3, "Célula da Receita"},
            {4, "Consórcios Públicos"},
            {5, "Restos a Pagar"},
            {6, "Domicílio Bancário"},
            {7, "Fonte de Recurso"}
        }

        Return DicionarioDados
    End Function

End Class

''' <summary>
''' Nineteen entries, keys 1 to 19. Many labels resemble the first seventeen of the _RO table below,
''' but several differ (for example keys 5, 11, 16 and 17), so a code means different things in the
''' two tables and they are not interchangeable.
''' </summary>
Public Class IdentificadorContaCorrenteFENRETEC
    Inherits IdentificadorContaCorrenteTCE

    Public Overrides Function ObterListaIdentificadorTCE() As Dictionary(Of Integer, String)

        Dim DicionarioDados = New Dictionary(Of Integer, String) From {
            {1, "Célula da Receita"},
            {2, "Destinação de Recursos"},
            {3, "Célula da Despesa"},
            {4, "Fonte de Recursos para abertura de Créditos"},
            {5, "Conta Bancária"},
            {6, "Credor"},
            {7, "Empenho"},
            {8, "Dedução da Receita/Destinação de Recursos"},
            {9, "Especificação da Unidade Gestora"},
            {10, "Precatório"},
            {11, "Dívida Fundada"},
            {12, "Responsáveis"},
            {13, "Consórcios"},
            {14, "Contratos e Convênios"},
            {15, "Dívida Mobiliária"},
            {16, "Ano, Credor e Nome do Credor"},
            {17, "Projeto/Atividade"},
            {18, "Credor e Destinação de Recursos"},
            {19, "Despesas Executadas sem Prévio Empenho"}
        }

        Return DicionarioDados
    End Function

End Class


''' <summary>
''' Forty-three entries, keys 1 to 43 without gaps. Keys 1 to 41 carry exactly the same labels as
''' the _SP table further down; only 42 and 43 are extra here.
''' </summary>
Public Class IdentificadorContaCorrenteTCE_ES
    Inherits IdentificadorContaCorrenteTCE

    Public Overrides Function ObterListaIdentificadorTCE() As Dictionary(Of Integer, String)

        Dim DicionarioDados = New Dictionary(Of Integer, String)()

        ' Each class keeps its own literal copy of these labels, so a change to any of keys 1 to
        ' 41 here is not reflected in the _SP table.
        DicionarioDados.Add(1, "Disponibilidade Financeira")
        DicionarioDados.Add(2, "Domicílio Bancário")
        DicionarioDados.Add(3, "Credor/Fornecedor")
        DicionarioDados.Add(4, "Identificador de Receitas")
        DicionarioDados.Add(5, "Receita a Arrecadar")
        DicionarioDados.Add(6, "Previsão/Arrecadação da Receita Orçamentária")
        DicionarioDados.Add(7, "Dotação Orçamentária")
        DicionarioDados.Add(8, "Alteração da Dotação Orçamentária")
        DicionarioDados.Add(9, "Emissão de Empenho")
        DicionarioDados.Add(10, "Reforço de Empenho")
        DicionarioDados.Add(11, "Anulação de Empenho")
        DicionarioDados.Add(12, "Cronograma de Desembolso Mensal")
        DicionarioDados.Add(13, "Inscrição Genérica")
        DicionarioDados.Add(14, "Vencimento do Empenho")
        DicionarioDados.Add(15, "Inscrição do RP não Processado")
        DicionarioDados.Add(16, "Pagamento do Empenho")
        DicionarioDados.Add(17, "Cancelamento de RP")
        DicionarioDados.Add(18, "Arrecadação Diária")
        DicionarioDados.Add(19, "Adiantamentos-Concessão")
        DicionarioDados.Add(20, "Adiantamentos-Utilizado")
        DicionarioDados.Add(21, "Adiantamentos-Devolução")
        DicionarioDados.Add(22, "Convênios-Concessão")
        DicionarioDados.Add(23, "Convênios-Recebimento")
        DicionarioDados.Add(24, "Convênios-Quitação")
        DicionarioDados.Add(25, "Contratos")
        DicionarioDados.Add(26, "Pré-Empenho")
        DicionarioDados.Add(27, "Dotação Utilizada")
        DicionarioDados.Add(28, "Empenho Emitido")
        DicionarioDados.Add(29, "Liquidação do Empenho")
        DicionarioDados.Add(30, "Órgão Recebedor")
        DicionarioDados.Add(31, "Transferência Previdenciária")
        DicionarioDados.Add(32, "Órgão Concessor")
        DicionarioDados.Add(33, "Cronograma Transferências Financeiras")
        DicionarioDados.Add(34, "Cronograma Transferências Previdenciárias")
        DicionarioDados.Add(35, "Antecipação de Receita Orçamentária")
        DicionarioDados.Add(36, "Contribuições Previdenciárias Devidas")
        DicionarioDados.Add(37, "Contribuições Previdenciárias a Receber")
        DicionarioDados.Add(38, "Identificador de Contribuições - RPPS")
        DicionarioDados.Add(39, "Pagamento de RP Processados e Não Processados")
        DicionarioDados.Add(40, "Fonte de Recursos/Dívida Consolidada")
        DicionarioDados.Add(41, "Credor/Fornecedor/Fonte de Recursos/Dívida Consolidada")
        DicionarioDados.Add(42, "Identificador de Receita/Fonte de Recurso")
        DicionarioDados.Add(43, "Identificador de Contribuições - RPPS/Fonte de Recursos")

        Return DicionarioDados

    End Function

End Class
''' <summary>
''' Keys 1 to 17 plus 99, so Count is 18 while the highest key is 99.
''' </summary>
Public Class IdentificadorContaCorrenteTCE_RO
    Inherits IdentificadorContaCorrenteTCE

    Public Overrides Function ObterListaIdentificadorTCE() As Dictionary(Of Integer, String)

        Dim DicionarioDados = New Dictionary(Of Integer, String)()

        DicionarioDados.Add(1, "Célula da Receita")
        DicionarioDados.Add(2, "Destinação de Recursos")
        DicionarioDados.Add(3, "Célula da Despesa")
        DicionarioDados.Add(4, "Fonte de Recurso para abertura de créditos")
        DicionarioDados.Add(5, "Conta Bancária/Fonte de Recursos")
        DicionarioDados.Add(6, "Credor")
        DicionarioDados.Add(7, "Empenho")
        DicionarioDados.Add(8, "Dedução da Receita/Destinação de Recursos")
        DicionarioDados.Add(9, "Especificação da Unidade Gestora")
        DicionarioDados.Add(10, "Precatório")
        DicionarioDados.Add(11, "Dívida Consolidada")
        DicionarioDados.Add(12, "Responsáveis")
        DicionarioDados.Add(13, "Consórcios")
        DicionarioDados.Add(14, "Contratos e Convênios")
        DicionarioDados.Add(15, "Dívida Mobiliária")
        DicionarioDados.Add(16, "Ano/Credor")
        DicionarioDados.Add(17, "Ação Orçamentária")
        ' Same label as key 1 of the _Padrao table but stored under 99, so a code is only
        ' meaningful together with the variant that produced it.
        DicionarioDados.Add(99, "DDR - Disponibilidade por Destinação de Recurso")

        Return DicionarioDados

    End Function

End Class
''' <summary>
''' Forty-one entries, keys 1 to 41, identical in content to the first 41 of the _ES table.
''' </summary>
Public Class IdentificadorContaCorrenteTCE_SP
    Inherits IdentificadorContaCorrenteTCE

    Public Overrides Function ObterListaIdentificadorTCE() As Dictionary(Of Integer, String)

        Dim DicionarioDados = New Dictionary(Of Integer, String)()

        DicionarioDados.Add(1, "Disponibilidade Financeira")
        DicionarioDados.Add(2, "Domicílio Bancário")
        DicionarioDados.Add(3, "Credor/Fornecedor")
        DicionarioDados.Add(4, "Identificador de Receitas")
        DicionarioDados.Add(5, "Receita a Arrecadar")
        DicionarioDados.Add(6, "Previsão/Arrecadação da Receita Orçamentária")
        DicionarioDados.Add(7, "Dotação Orçamentária")
        DicionarioDados.Add(8, "Alteração da Dotação Orçamentária")
        DicionarioDados.Add(9, "Emissão de Empenho")
        DicionarioDados.Add(10, "Reforço de Empenho")
        DicionarioDados.Add(11, "Anulação de Empenho")
        DicionarioDados.Add(12, "Cronograma de Desembolso Mensal")
        DicionarioDados.Add(13, "Inscrição Genérica")
        DicionarioDados.Add(14, "Vencimento do Empenho")
        DicionarioDados.Add(15, "Inscrição do RP não Processado")
        DicionarioDados.Add(16, "Pagamento do Empenho")
        DicionarioDados.Add(17, "Cancelamento de RP")
        DicionarioDados.Add(18, "Arrecadação Diária")
        DicionarioDados.Add(19, "Adiantamentos-Concessão")
        DicionarioDados.Add(20, "Adiantamentos-Utilizado")
        DicionarioDados.Add(21, "Adiantamentos-Devolução")
        DicionarioDados.Add(22, "Convênios-Concessão")
        DicionarioDados.Add(23, "Convênios-Recebimento")
        DicionarioDados.Add(24, "Convênios-Quitação")
        DicionarioDados.Add(25, "Contratos")
        DicionarioDados.Add(26, "Pré-Empenho")
        DicionarioDados.Add(27, "Dotação Utilizada")
        DicionarioDados.Add(28, "Empenho Emitido")
        DicionarioDados.Add(29, "Liquidação do Empenho")
        DicionarioDados.Add(30, "Órgão Recebedor")
        DicionarioDados.Add(31, "Transferência Previdenciária")
        DicionarioDados.Add(32, "Órgão Concessor")
        DicionarioDados.Add(33, "Cronograma Transferências Financeiras")
        DicionarioDados.Add(34, "Cronograma Transferências Previdenciárias")
        DicionarioDados.Add(35, "Antecipação de Receita Orçamentária")
        DicionarioDados.Add(36, "Contribuições Previdenciárias Devidas")
        DicionarioDados.Add(37, "Contribuições Previdenciárias a Receber")
        DicionarioDados.Add(38, "Identificador de Contribuições - RPPS")
        DicionarioDados.Add(39, "Pagamento de RP Processados e Não Processados")
        DicionarioDados.Add(40, "Fonte de Recursos/Dívida Consolidada")
        DicionarioDados.Add(41, "Credor/Fornecedor/Fonte de Recursos/Dívida Consolidada")

        Return DicionarioDados

    End Function

End Class
