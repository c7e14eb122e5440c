''' <summary>
''' Row layout for the annual targets report: rows shown in bold, rows shaded, and formulas that
''' build total rows from other rows.
''' </summary>
Public Module ConstantesAnexo06MetasAnuais
    Public cntsLinhasReceitaNegrito2021 As Integer()
    Public cntsLinhasDespesasNegrito2021 As Integer()
    Public cntsLinhasRestosNegrito2021 As Integer()
    ''' <summary>
    ''' Row 1 here belongs to the total block, not revenue row 1; numbering is per block.
    ''' </summary>
    Public cntsLinhasTotalNegrito2021 As Integer()

    Public cntsLinhasReceitaPintada2021 As Integer()
    Public cntsLinhasDespesaPintada2021 As Integer()
    Public cntsLinhasRestosPintada2021 As Integer()
    Public cntsLinhasTotalPintada2021 As Integer()

    'Carrega dicionario com Array, para criar relacionamento de uma linha do quadro com uma lista de Linhas que a compoem
    'Tipagem do Dicionario
    'Estrutura do Dicionario: Dictionary of Numero Linha, Array de linhas
    Public cntsLinhasReceitaFormula2021 As Dictionary(Of Integer, Integer())
    Public cntsLinhasDespesaFormula2021 As Dictionary(Of Integer, Integer())
    ''' <summary>
    ''' Keyed by a string rather than a row number; with the signs below the result is row 300 minus
    ''' row 140 minus row 1000, as in the row 1 description XII - (XXIII + XXIV).
    ''' </summary>
    Public cntsLinhasTotalFormula2021 As Dictionary(Of String, Integer())

    Public cntsLinhasRestosDescricao2021 As Dictionary(Of Integer, String)
    Public cntsLinhasTotalDescricao2021 As Dictionary(Of Integer, String)

    ''' <summary>
    ''' A module's Sub New runs once, before the first use of any member, so these fields are
    ''' Nothing only until then.
    ''' </summary>
    Sub New()
        'BLOCO DE RECEITAS/FONTES DE RECURSO
        'RECEITA TOTAL (EXCETO INTRA) - LINHAS: 1, 
        'RECEITAS CORRENTES - LINHA: 163, 
        'Deduções RECEITA DE TRANSFERÊNCIAS CONSTITUCIONAIS E LEGAIS - LINHA: 165, 
        'RECEITA DE REMUNERAÇÃO DAS DISPONIBILIDADES DO TESOURO NACIONAL - LINHA: 290, 
        'TOTAL DAS RECEITAS - LINHA: 300
        cntsLinhasReceitaNegrito2021 = {1, 163, 165, 290, 300}

        'Linhas de Despesas 2021
        'DESPESA TOTAL (EXCETO INTRA) - LINHA: 5, 
        'SUBFUNÇÕES TÍPICAS DA ÁREA DE SEGURANÇA PÚBLICA - LINHA: 40, 
        'SUBFUNÇÕES TÍPICAS DA EDUCAÇÃO - LINHA: 50, 
        'SUBFUNÇÕES TÍPICAS DA SAÚDE - LINHA: 120, 
        'TOTAL DAS DESPESAS - LINHA: 140
        cntsLinhasDespesasNegrito2021 = {5, 40, 50, 120, 140}

        'RESTOS A PAGAR PROCESSADOS E NÃO PROCESSADOS PAGOS (XXIV)
        cntsLinhasRestosNegrito2021 = {1000}

        'Resultado Primário (XXV) = XII – (XXIII + XXIV)
        cntsLinhasTotalNegrito2021 = {1}

        'Pintar as linhas 
        'receita de remuneração das disponibilidades e total das receitas
        cntsLinhasReceitaPintada2021 = {290, 300}

        'Pintar as linhas
        'subfunções tipicas da saúde e total das despesas
        cntsLinhasDespesaPintada2021 = {120, 140}

        'Pintar as linhas
        'RESTOS A PAGAR PROCESSADOS E NÃO PROCESSADOS PAGOS (XXIV)
        cntsLinhasRestosPintada2021 = {1000}

        'Pintar as linhas
        'Resultado Primário (XXV) = XII – (XXIII + XXIV)
        cntsLinhasTotalPintada2021 = {1}

        'Criação do dicionário para mapeamento entre as linhas totais e suas parcelas referentes (incluindo subtrações)
        Dim locDicLinhas As New Dictionary(Of Integer, Integer())()
        ' A negative number subtracts that row. Keys may cite other totals (300 uses 163, which
        ' uses 1), so cited totals must be resolved first.
        locDicLinhas.Add(1, {10, 20, 30, 40, 50, 60, 90, 95, 100, 110, 120, 130, 134, 136, 138, 140, 150, 160})
        locDicLinhas.Add(5, {10, 20, 30, 40, 50})
        locDicLinhas.Add(80, {90, 95})
        locDicLinhas.Add(97, {100, 110, 120, 130, 134, 136, 138, 140})
        locDicLinhas.Add(145, {150, 160})
        ' 163 = row 1 - row 90 - row 150.
        locDicLinhas.Add(163, {1, -90, -150})
        locDicLinhas.Add(165, {170, 180, 200, 210, 220, 240, 250, 270, 280})
        locDicLinhas.Add(190, {200, 210, 220})
        locDicLinhas.Add(230, {240, 250})
        locDicLinhas.Add(260, {270, 280})
        ' 290 = 165 - 170 - 180 - 200 - 210 - 270.
        locDicLinhas.Add(290, {165, -170, -180, -200, -210, -270})
        locDicLinhas.Add(300, {163, 280})
        ' Carrega Dicionario de Receitas
        cntsLinhasReceitaFormula2021 = locDicLinhas

        'Criação do dicionário para mapeamento entre as linhas totais e suas parcelas referentes (incluindo subtrações)
        locDicLinhas = New Dictionary(Of Integer, Integer())()
        locDicLinhas.Add(5, {10, 20, 30})
        ' 40 = row 5 - row 20.
        locDicLinhas.Add(40, {5, -20})
        locDicLinhas.Add(50, {60, 80, 90, 95, 100})
        locDicLinhas.Add(70, {80, 90, 95, 100})
        locDicLinhas.Add(120, {50, -80, -90, -95, -110})
        locDicLinhas.Add(140, {40, 120, 130})

        ' Carrega Dicionario de Despesas
        cntsLinhasDespesaFormula2021 = locDicLinhas

        'Carrega Dicionário de linhas Totalizadoras
        cntsLinhasTotalFormula2021 = New Dictionary(Of String, Integer())() From {
            {"R", {300}},
            {"D", {-140}},
            {"M", {-1000}}
        }

        'Adicionar textos complementares nas linhas:
        cntsLinhasRestosDescricao2021 = New Dictionary(Of Integer, String) From {
            {1000, "RESTOS A PAGAR PROCESSADOS E NÃO PROCESSADOS PAGOS (XXIV)"}
        }


        'Adicionar textos complementares nas linhas:
        cntsLinhasTotalDescricao2021 = New Dictionary(Of Integer, String) From {
            {1, "RESULTADO PRIMÁRIO - Acima da Linha (XXV) = [XII - (XXIII+XXIV)]"}
        }
    End Sub
End Module
