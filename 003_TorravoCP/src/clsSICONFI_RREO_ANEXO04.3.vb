' Builds, for each of three report years, a fixed table that pairs every labelled row of the annex
' with two integers, and returns it as a new clsContainer. The three functions are independent and
' share no state. Each declares the same three columns, makes one subclsLinha call per row, and
' returns the container. In every table both integers rise from call to call. For a row present in
' more than one year, the second integer stays the same while the first shifts with that year's
' layout: "Receita Patrimonial" is (40, 24) in 2020 and 2019 but (41, 24) in 2018.
Imports SULibrary

Partial Public Class clsSICONFI_RREO_ANEXO04

#Region "Indices dos campos AD"

    ''' <summary>
    ''' Layout for 2020. Its first integers run in separate blocks (21–53, 63–75, 127–158, 168–180
    ''' and a few short runs), and its second integers leave values unused, such as 23, 29, 39 to
    ''' 44, 58 and 106 to 111. Neither number can be treated as a dense range from 1 or from the
    ''' first row.
    ''' </summary>
    Private Function funCarregarIndicesAnexo04_RREO_2020() As clsContainer

        ' Created fresh on each call, so every caller gets its own container, independent of any
        ' returned earlier.
        Dim objRetorno As New clsContainer

        ' The columns are declared before the first row is added. subclsLinha takes the label
        ' first and the two integers after it, which is the reverse of the column order declared
        ' here.
        objRetorno.AddField("nrLinhaContainer", enuContainerDataType.etdInteger)
        objRetorno.AddField("nrLinhaSIGAP", enuContainerDataType.etdInteger)
        objRetorno.AddField("dsLinha", enuContainerDataType.etdString)

        ' In this opening block the first integer climbs by exactly one per row from 21 to 53. The
        ' second starts at 4 and skips 23 and 29, so the two numbers drift apart by a growing
        ' offset (17 here, 20 by the total at 53).
        subclsLinha(objRetorno, "RECEITAS CORRENTES (I)", 21, 4)
        subclsLinha(objRetorno, "Receita de Contribuições dos Segurados", 22, 5)
        subclsLinha(objRetorno, "Civil", 23, 6)
        subclsLinha(objRetorno, "Ativo", 24, 7)
        subclsLinha(objRetorno, "Inativo", 25, 8)
        subclsLinha(objRetorno, "Pensionista", 26, 9)
        subclsLinha(objRetorno, "Militar", 27, 10)
        ' "Ativo", "Inativo" and "Pensionista" each appear four times in this block, under civil
        ' and military for both contribution groups. Only the two integers tell these rows apart;
        ' a search by label alone cannot single one out.
        subclsLinha(objRetorno, "Ativo", 28, 11)
        subclsLinha(objRetorno, "Inativo", 29, 12)
        subclsLinha(objRetorno, "Pensionista", 30, 13)
        subclsLinha(objRetorno, "Receitas de Contribuições Patronais", 31, 14)
        subclsLinha(objRetorno, "Civil", 32, 15)
        subclsLinha(objRetorno, "Ativo", 33, 16)
        subclsLinha(objRetorno, "Inativo", 34, 17)
        subclsLinha(objRetorno, "Pensionista", 35, 18)
        subclsLinha(objRetorno, "Militar", 36, 19)
        subclsLinha(objRetorno, "Ativo", 37, 20)
        subclsLinha(objRetorno, "Inativo", 38, 21)
        subclsLinha(objRetorno, "Pensionista", 39, 22)
        ' Second integer jumps from 22 to 24 here. The 2018 table uses 23 for an extra row that
        ' this year does not have.
        subclsLinha(objRetorno, "Receita Patrimonial", 40, 24)
        subclsLinha(objRetorno, "Receitas Imobiliárias", 41, 25)
        subclsLinha(objRetorno, "Receitas de Valores Mobiliários", 42, 26)
        subclsLinha(objRetorno, "Outras Receitas Patrimoniais", 43, 27)
        subclsLinha(objRetorno, "Receita de Serviços", 44, 28)
        ' Second integer jumps from 28 to 30, and 29 is left unused in all three years.
        subclsLinha(objRetorno, "Outras Receitas Correntes", 45, 30)
        subclsLinha(objRetorno, "Compensação Previdenciária do RGPS para o RPPS", 46, 31)
        ' The "(II)" row is the one that the label of the total at 53 names as subtracted. It
        ' keeps second integer 32 in every year's table.
        subclsLinha(objRetorno, "Apórtes Periódicos para Amortização de Déficit Atuarial do RPPS (II)", 47, 32)
        subclsLinha(objRetorno, "Demais Receitas Correntes", 48, 33)
        subclsLinha(objRetorno, "RECEITAS DE CAPITAL (III)", 49, 34)
        subclsLinha(objRetorno, "Alienação de Bens, Direitos e Ativos", 50, 35)
        subclsLinha(objRetorno, "Amortização de Empréstimos", 51, 36)
        subclsLinha(objRetorno, "Outras Receitas de Capital", 52, 37)
        ' After this total the first integer jumps to 63, leaving 54 to 62 unassigned, while the
        ' second moves from 38 to 45.
        subclsLinha(objRetorno, "TOTAL DAS RECEITAS PREVIDENCIÁRIAS RPPS - (IV) = (I + III - II)", 53, 38)
        ' Expenses start directly with "Benefícios - Civil" here. The "ADMINISTRAÇÃO" and
        ' "PREVIDÊNCIA" header rows of 2019 and 2018 are absent, so second integers 41 to 44 go
        ' unused. Rows 45 to 57 keep the same second integers as in those years.
        subclsLinha(objRetorno, "Benefícios - Civil", 63, 45)
        subclsLinha(objRetorno, "Aposentadorias", 64, 46)
        subclsLinha(objRetorno, "Pensões", 65, 47)
        subclsLinha(objRetorno, "Outros Benefícios Previdenciários", 66, 48)
        subclsLinha(objRetorno, "Benefícios - Militar", 67, 49)
        subclsLinha(objRetorno, "Reformas", 68, 50)
        subclsLinha(objRetorno, "Pensões", 69, 51)
        subclsLinha(objRetorno, "Outros Benefícios Previdenciários", 70, 52)
        subclsLinha(objRetorno, "Outras Despesas Previdenciárias", 71, 53)
        subclsLinha(objRetorno, "Compensação Previdenciária do RPPS para o RGPS", 72, 54)
        subclsLinha(objRetorno, "Demais Despesas Previdenciárias", 73, 55)
        subclsLinha(objRetorno, "TOTAL DAS DESPESAS PREVIDENCIÁRIAS RPPS (V)", 74, 56)
        ' This label uses an en dash in "(IV – V)", where the 2019 and 2018 labels use a plain
        ' hyphen. The label text therefore differs between years beyond the roman numbering.
        subclsLinha(objRetorno, "RESULTADO PREVIDENCIÁRIO (VI) = (IV – V)", 75, 57)
        ' Single rows with larger steps in the first integer (75 to 84 to 93), each paired with an
        ' odd second integer (59, 61).
        subclsLinha(objRetorno, "RECURSOS RPPS ARRECADADOS EM EXERCÍCIOS ANTERIORES", 84, 59)
        subclsLinha(objRetorno, "RESERVAS ORÇAMENTÁRIAS DO RPPS", 93, 61)
        ' These four amortization and aporte rows, second integers 63 to 66, exist only in the
        ' 2020 table. They fill the 98–105 stretch of first integers that 2019 leaves empty.
        subclsLinha(objRetorno, "Plano de Amortização - Contribuição Patronal Suplementar", 102, 63)
        subclsLinha(objRetorno, "Plano de Amortização - Aporte Periódico de Valores Predefinidos", 103, 64)
        subclsLinha(objRetorno, "Outros Aportes para o RPPS", 104, 65)
        subclsLinha(objRetorno, "Recursos para Cobertura de Déficit Financeiro", 105, 66)
        ' Second integers 68 to 70 are shared with the other years. The first integers here (115
        ' to 117) are four lower than in 2019 (119 to 121) because the administration headers are
        ' missing.
        subclsLinha(objRetorno, "Caixa e Equivalentes de Caixa", 115, 68)
        subclsLinha(objRetorno, "Investimentos e Aplicações", 116, 69)
        subclsLinha(objRetorno, "Outros Bens e Direitos", 117, 70)
        ' The second half repeats the first block's labels. For the contribution and patrimonial
        ' rows the second integer is the first block's plus 69 (4 → 73, 22 → 91, 24 → 93), and the
        ' first integer is the first block's plus 106 (21 → 127).
        subclsLinha(objRetorno, "RECEITAS CORRENTES (VII)", 127, 73)
        subclsLinha(objRetorno, "Receita de Contribuições dos Segurados", 128, 74)
        subclsLinha(objRetorno, "Civil", 129, 75)
        subclsLinha(objRetorno, "Ativo", 130, 76)
        subclsLinha(objRetorno, "Inativo", 131, 77)
        subclsLinha(objRetorno, "Pensionista", 132, 78)
        subclsLinha(objRetorno, "Militar", 133, 79)
        subclsLinha(objRetorno, "Ativo", 134, 80)
        subclsLinha(objRetorno, "Inativo", 135, 81)
        subclsLinha(objRetorno, "Pensionista", 136, 82)
        subclsLinha(objRetorno, "Receitas de Contribuições Patronais", 137, 83)
        subclsLinha(objRetorno, "Civil", 138, 84)
        subclsLinha(objRetorno, "Ativo", 139, 85)
        subclsLinha(objRetorno, "Inativo", 140, 86)
        subclsLinha(objRetorno, "Pensionista", 141, 87)
        subclsLinha(objRetorno, "Militar", 142, 88)
        subclsLinha(objRetorno, "Ativo", 143, 89)
        subclsLinha(objRetorno, "Inativo", 144, 90)
        subclsLinha(objRetorno, "Pensionista", 145, 91)
        subclsLinha(objRetorno, "Receita Patrimonial", 146, 93)
        subclsLinha(objRetorno, "Receitas Imobiliárias", 147, 94)
        subclsLinha(objRetorno, "Receitas de Valores Mobiliários", 148, 95)
        subclsLinha(objRetorno, "Outras Receitas Patrimoniais", 149, 96)
        subclsLinha(objRetorno, "Receita de Serviços", 150, 97)
        ' Second integer goes from 97 straight to 98 here, whereas the first block skipped 29 at
        ' this point, so the offset of 69 drops to 68 from here on.
        subclsLinha(objRetorno, "Outras Receitas Correntes", 151, 98)
        subclsLinha(objRetorno, "Compensação Previdenciária do RGPS para o RPPS", 152, 99)
        ' No aporte row sits between 152 and 153 as 47 did in the first block. "Demais Receitas
        ' Correntes" is therefore 153/100, and the first-integer offset to the first block drops
        ' from 106 to 105.
        subclsLinha(objRetorno, "Demais Receitas Correntes", 153, 100)
        subclsLinha(objRetorno, "RECEITAS DE CAPITAL (VIII)", 154, 101)
        subclsLinha(objRetorno, "Alienação de Bens, Direitos e Ativos", 155, 102)
        subclsLinha(objRetorno, "Amortização de Empréstimos", 156, 103)
        subclsLinha(objRetorno, "Outras Receitas de Capital", 157, 104)
        ' The total's label adds only (VII + VIII) and subtracts nothing, matching the missing
        ' aporte row in this block.
        subclsLinha(objRetorno, "TOTAL DAS RECEITAS PREVIDENCIÁRIAS RPPS - (IX) = (VII + VIII)", 158, 105)
        ' Same shape as the first expense block. Second integers 112 to 124 are used, with 106 to
        ' 111 left unused for lack of header rows.
        subclsLinha(objRetorno, "Benefícios - Civil", 168, 112)
        subclsLinha(objRetorno, "Aposentadorias", 169, 113)
        subclsLinha(objRetorno, "Pensões", 170, 114)
        subclsLinha(objRetorno, "Outros Benefícios Previdenciários", 171, 115)
        subclsLinha(objRetorno, "Benefícios - Militar", 172, 116)
        subclsLinha(objRetorno, "Reformas", 173, 117)
        subclsLinha(objRetorno, "Pensões", 174, 118)
        subclsLinha(objRetorno, "Outros Benefícios Previdenciários", 175, 119)
        subclsLinha(objRetorno, "Outras Despesas Previdenciárias", 176, 120)
        subclsLinha(objRetorno, "Compensação Previdenciária do RPPS para o RGPS", 177, 121)
        subclsLinha(objRetorno, "Demais Despesas Previdenciárias", 178, 122)
        subclsLinha(objRetorno, "TOTAL DAS DESPESAS PREVIDENCIÁRIAS RPPS (X)", 179, 123)
        subclsLinha(objRetorno, "RESULTADO PREVIDENCIÁRIO (XI) = (IX – X)", 180, 124)
        ' Last two rows with consecutive second integers (126, 127). Everything after them follows
        ' a different numbering.
        subclsLinha(objRetorno, "Recursos para Cobertura de Insuficiências Financeiras", 189, 126)
        subclsLinha(objRetorno, "Recursos para Formação de Reserva", 190, 127)
        ' The six administration rows that close the 2020 table use second integers in steps of
        ' ten (210, 220, 240, 250, 260, 270), not consecutive values, and 230 is skipped. None of
        ' the other years has these rows.
        subclsLinha(objRetorno, "RECEITAS CORRENTES", 200, 210)
        subclsLinha(objRetorno, "TOTAL DAS RECEITAS DA ADMINISTRAÇÃO RPPS - (XII)", 201, 220)
        ' First integer jumps from 201 to 211, then runs 211 to 214 for the expense, total and
        ' result rows.
        subclsLinha(objRetorno, "DESPESAS CORRENTES (XIII)", 211, 240)
        subclsLinha(objRetorno, "DESPESAS DE CAPITAL (XIV)", 212, 250)
        subclsLinha(objRetorno, "TOTAL DAS DESPESAS DA ADMINISTRAÇÃO RPPS (XV) = (XIII + XIV)", 213, 260)
        subclsLinha(objRetorno, "RESULTADO DA ADMINISTRAÇÃO RPPS (XVI) = (XII – XV)", 214, 270)
        Return objRetorno

    End Function

    ''' <summary>
    ''' Layout for 2019. Its first block (21 to 53) is identical to 2020. Expenses then open with
    ''' "ADMINISTRAÇÃO (V)" and "PREVIDÊNCIA (VI)" header rows at second integers 41 to 44, which
    ''' pushes every later first integer four above 2020 ("Benefícios - Civil" is 67 here, 63
    ''' there). The table has no amortization rows and no 210–270 rows.
    ''' </summary>
    Private Function funCarregarIndicesAnexo04_RREO_2019() As clsContainer

        Dim objRetorno As New clsContainer

        objRetorno.AddField("nrLinhaContainer", enuContainerDataType.etdInteger)
        objRetorno.AddField("nrLinhaSIGAP", enuContainerDataType.etdInteger)
        objRetorno.AddField("dsLinha", enuContainerDataType.etdString)

        ' Every pair from here to the total at 53 matches the 2020 table exactly.
        subclsLinha(objRetorno, "RECEITAS CORRENTES (I)", 21, 4)
        subclsLinha(objRetorno, "Receita de Contribuições dos Segurados", 22, 5)
        subclsLinha(objRetorno, "Civil", 23, 6)
        subclsLinha(objRetorno, "Ativo", 24, 7)
        subclsLinha(objRetorno, "Inativo", 25, 8)
        subclsLinha(objRetorno, "Pensionista", 26, 9)
        subclsLinha(objRetorno, "Militar", 27, 10)
        subclsLinha(objRetorno, "Ativo", 28, 11)
        subclsLinha(objRetorno, "Inativo", 29, 12)
        subclsLinha(objRetorno, "Pensionista", 30, 13)
        subclsLinha(objRetorno, "Receitas de Contribuições Patronais", 31, 14)
        subclsLinha(objRetorno, "Civil", 32, 15)
        subclsLinha(objRetorno, "Ativo", 33, 16)
        subclsLinha(objRetorno, "Inativo", 34, 17)
        subclsLinha(objRetorno, "Pensionista", 35, 18)
        subclsLinha(objRetorno, "Militar", 36, 19)
        subclsLinha(objRetorno, "Ativo", 37, 20)
        subclsLinha(objRetorno, "Inativo", 38, 21)
        subclsLinha(objRetorno, "Pensionista", 39, 22)
        subclsLinha(objRetorno, "Receita Patrimonial", 40, 24)
        subclsLinha(objRetorno, "Receitas Imobiliárias", 41, 25)
        subclsLinha(objRetorno, "Receitas de Valores Mobiliários", 42, 26)
        subclsLinha(objRetorno, "Outras Receitas Patrimoniais", 43, 27)
        subclsLinha(objRetorno, "Receita de Serviços", 44, 28)
        subclsLinha(objRetorno, "Outras Receitas Correntes", 45, 30)
        subclsLinha(objRetorno, "Compensação Previdenciária do RGPS para o RPPS", 46, 31)
        subclsLinha(objRetorno, "Apórtes Periódicos para Amortização de Déficit Atuarial do RPPS (II)", 47, 32)
        subclsLinha(objRetorno, "Demais Receitas Correntes", 48, 33)
        subclsLinha(objRetorno, "RECEITAS DE CAPITAL (III)", 49, 34)
        subclsLinha(objRetorno, "Alienação de Bens, Direitos e Ativos", 50, 35)
        subclsLinha(objRetorno, "Amortização de Empréstimos", 51, 36)
        subclsLinha(objRetorno, "Outras Receitas de Capital", 52, 37)
        subclsLinha(objRetorno, "TOTAL DAS RECEITAS PREVIDENCIÁRIAS RPPS - (IV) = (I + III - II)", 53, 38)
        ' Administration header and its two children take first integers 63 to 65 and second
        ' integers 41 to 43. "PREVIDÊNCIA (VI)" follows at 66/44.
        subclsLinha(objRetorno, "ADMINISTRAÇÃO (V)", 63, 41)
        subclsLinha(objRetorno, "Despesas Correntes", 64, 42)
        subclsLinha(objRetorno, "Despesas de Capital", 65, 43)
        subclsLinha(objRetorno, "PREVIDÊNCIA (VI)", 66, 44)
        subclsLinha(objRetorno, "Benefícios - Civil", 67, 45)
        subclsLinha(objRetorno, "Aposentadorias", 68, 46)
        subclsLinha(objRetorno, "Pensões", 69, 47)
        subclsLinha(objRetorno, "Outros Benefícios Previdenciários", 70, 48)
        subclsLinha(objRetorno, "Benefícios - Militar", 71, 49)
        subclsLinha(objRetorno, "Reformas", 72, 50)
        subclsLinha(objRetorno, "Pensões", 73, 51)
        subclsLinha(objRetorno, "Outros Benefícios Previdenciários", 74, 52)
        subclsLinha(objRetorno, "Outras Despesas Previdenciárias", 75, 53)
        subclsLinha(objRetorno, "Compensação Previdenciária do RPPS para o RGPS", 76, 54)
        subclsLinha(objRetorno, "Demais Despesas Previdenciárias", 77, 55)
        ' The label counts administration (V) inside this total. In 2020 the equivalent total (V)
        ' has no administration part, and administration appears separately at the end of the
        ' table.
        subclsLinha(objRetorno, "TOTAL DAS DESPESAS PREVIDENCIÁRIAS RPPS (VII) = (V + VI)", 78, 56)
        subclsLinha(objRetorno, "RESULTADO PREVIDENCIÁRIO (VIII) = (IV - VII)", 79, 57)
        ' As in 2020, isolated rows at 88 and 97 (four above 84 and 93) keep second integers 59
        ' and 61.
        subclsLinha(objRetorno, "RECURSOS RPPS ARRECADADOS EM EXERCÍCIOS ANTERIORES", 88, 59)
        subclsLinha(objRetorno, "RESERVAS ORÇAMENTÁRIAS DO RPPS", 97, 61)
        ' First integer jumps from 97 to 119 because no amortization rows exist in this year.
        ' Second integers 68 to 70 match 2020.
        subclsLinha(objRetorno, "Caixa e Equivalentes de Caixa", 119, 68)
        subclsLinha(objRetorno, "Investimentos e Aplicações", 120, 69)
        subclsLinha(objRetorno, "Outros Bens e Direitos", 121, 70)
        ' Second half starts at 131, four above 2020's 127. Its second integers 73 to 105 match
        ' 2020 row for row.
        subclsLinha(objRetorno, "RECEITAS CORRENTES (IX)", 131, 73)
        subclsLinha(objRetorno, "Receita de Contribuições dos Segurados", 132, 74)
        subclsLinha(objRetorno, "Civil", 133, 75)
        subclsLinha(objRetorno, "Ativo", 134, 76)
        subclsLinha(objRetorno, "Inativo", 135, 77)
        subclsLinha(objRetorno, "Pensionista", 136, 78)
        subclsLinha(objRetorno, "Militar", 137, 79)
        subclsLinha(objRetorno, "Ativo", 138, 80)
        subclsLinha(objRetorno, "Inativo", 139, 81)
        subclsLinha(objRetorno, "Pensionista", 140, 82)
        subclsLinha(objRetorno, "Receitas de Contribuições Patronais", 141, 83)
        subclsLinha(objRetorno, "Civil", 142, 84)
        subclsLinha(objRetorno, "Ativo", 143, 85)
        subclsLinha(objRetorno, "Inativo", 144, 86)
        subclsLinha(objRetorno, "Pensionista", 145, 87)
        subclsLinha(objRetorno, "Militar", 146, 88)
        subclsLinha(objRetorno, "Ativo", 147, 89)
        subclsLinha(objRetorno, "Inativo", 148, 90)
        subclsLinha(objRetorno, "Pensionista", 149, 91)
        subclsLinha(objRetorno, "Receita Patrimonial", 150, 93)
        subclsLinha(objRetorno, "Receitas Imobiliárias", 151, 94)
        subclsLinha(objRetorno, "Receitas de Valores Mobiliários", 152, 95)
        subclsLinha(objRetorno, "Outras Receitas Patrimoniais", 153, 96)
        subclsLinha(objRetorno, "Receita de Serviços", 154, 97)
        subclsLinha(objRetorno, "Outras Receitas Correntes", 155, 98)
        subclsLinha(objRetorno, "Compensação Previdenciária do RGPS para o RPPS", 156, 99)
        subclsLinha(objRetorno, "Demais Receitas Correntes", 157, 100)
        subclsLinha(objRetorno, "RECEITAS DE CAPITAL (X)", 158, 101)
        subclsLinha(objRetorno, "Alienação de Bens, Direitos e Ativos", 159, 102)
        subclsLinha(objRetorno, "Amortização de Empréstimos", 160, 103)
        subclsLinha(objRetorno, "Outras Receitas de Capital", 161, 104)
        subclsLinha(objRetorno, "TOTAL DAS RECEITAS PREVIDENCIÁRIAS RPPS - (XI) = (IX + X)", 162, 105)
        ' The second administration header adds four more rows (172 to 175 → 108 to 111). Second
        ' integers 106 and 107 are unused.
        subclsLinha(objRetorno, "ADMINISTRAÇÃO (XII)", 172, 108)
        subclsLinha(objRetorno, "Despesas Correntes", 173, 109)
        subclsLinha(objRetorno, "Despesas de Capital", 174, 110)
        subclsLinha(objRetorno, "PREVIDÊNCIA (XIII)", 175, 111)
        subclsLinha(objRetorno, "Benefícios - Civil", 176, 112)
        subclsLinha(objRetorno, "Aposentadorias", 177, 113)
        subclsLinha(objRetorno, "Pensões", 178, 114)
        subclsLinha(objRetorno, "Outros Benefícios Previdenciários", 179, 115)
        subclsLinha(objRetorno, "Benefícios - Militar", 180, 116)
        subclsLinha(objRetorno, "Reformas", 181, 117)
        subclsLinha(objRetorno, "Pensões", 182, 118)
        subclsLinha(objRetorno, "Outros Benefícios Previdenciários", 183, 119)
        subclsLinha(objRetorno, "Outras Despesas Previdenciárias", 184, 120)
        subclsLinha(objRetorno, "Compensação Previdenciária do RPPS para o RGPS", 185, 121)
        subclsLinha(objRetorno, "Demais Despesas Previdenciárias", 186, 122)
        subclsLinha(objRetorno, "TOTAL DAS DESPESAS PREVIDENCIÁRIAS RPPS (XIV) = (XII + XIII)", 187, 123)
        subclsLinha(objRetorno, "RESULTADO PREVIDENCIÁRIO (XV) = (XI - XIV)", 188, 124)
        ' The table ends at 197 and 198 (second 126, 127), eight above 2020's 189 and 190 after
        ' two sets of four header rows.
        subclsLinha(objRetorno, "Recursos para Cobertura de Insuficiências Financeiras", 197, 126)
        subclsLinha(objRetorno, "Recursos para Formação de Reserva", 198, 127)
        Return objRetorno

    End Function

    ''' <summary>
    ''' Layout for 2018. It has the same rows as 2019 plus an "Em Regime de Parcelamento de Débitos"
    ''' row in each contribution block. Each inserted row pushes all later first integers up by one:
    ''' "Receita Patrimonial" is 41 here against 40 in 2019, and the closing rows are 199 and 200
    ''' against 197 and 198.
    ''' </summary>
    Private Function funCarregarIndicesAnexo04_RREO_2018() As clsContainer

        Dim objRetorno As New clsContainer

        objRetorno.AddField("nrLinhaContainer", enuContainerDataType.etdInteger)
        objRetorno.AddField("nrLinhaSIGAP", enuContainerDataType.etdInteger)
        objRetorno.AddField("dsLinha", enuContainerDataType.etdString)

        subclsLinha(objRetorno, "RECEITAS CORRENTES (I)", 21, 4)
        subclsLinha(objRetorno, "Receita de Contribuições dos Segurados", 22, 5)
        subclsLinha(objRetorno, "Civil", 23, 6)
        subclsLinha(objRetorno, "Ativo", 24, 7)
        subclsLinha(objRetorno, "Inativo", 25, 8)
        subclsLinha(objRetorno, "Pensionista", 26, 9)
        subclsLinha(objRetorno, "Militar", 27, 10)
        subclsLinha(objRetorno, "Ativo", 28, 11)
        subclsLinha(objRetorno, "Inativo", 29, 12)
        subclsLinha(objRetorno, "Pensionista", 30, 13)
        subclsLinha(objRetorno, "Receitas de Contribuições Patronais", 31, 14)
        subclsLinha(objRetorno, "Civil", 32, 15)
        subclsLinha(objRetorno, "Ativo", 33, 16)
        subclsLinha(objRetorno, "Inativo", 34, 17)
        subclsLinha(objRetorno, "Pensionista", 35, 18)
        subclsLinha(objRetorno, "Militar", 36, 19)
        subclsLinha(objRetorno, "Ativo", 37, 20)
        subclsLinha(objRetorno, "Inativo", 38, 21)
        subclsLinha(objRetorno, "Pensionista", 39, 22)
        ' Uses second integer 23, the value that 2019 and 2020 skip. Its first integer 40 is the
        ' one "Receita Patrimonial" holds in those years.
        subclsLinha(objRetorno, "Em Regime de Parcelamento de Débitos", 40, 23)
        ' From here to the end of the first half, each first integer is one above the 2019 value
        ' for the same row. Second integers stay unchanged.
        subclsLinha(objRetorno, "Receita Patrimonial", 41, 24)
        subclsLinha(objRetorno, "Receitas Imobiliárias", 42, 25)
        subclsLinha(objRetorno, "Receitas de Valores Mobiliários", 43, 26)
        subclsLinha(objRetorno, "Outras Receitas Patrimoniais", 44, 27)
        subclsLinha(objRetorno, "Receita de Serviços", 45, 28)
        subclsLinha(objRetorno, "Outras Receitas Correntes", 46, 30)
        subclsLinha(objRetorno, "Compensação Previdenciária do RGPS para o RPPS", 47, 31)
        subclsLinha(objRetorno, "Apórtes Periódicos para Amortização de Déficit Atuarial do RPPS (II)", 48, 32)
        subclsLinha(objRetorno, "Demais Receitas Correntes", 49, 33)
        subclsLinha(objRetorno, "RECEITAS DE CAPITAL (III)", 50, 34)
        subclsLinha(objRetorno, "Alienação de Bens, Direitos e Ativos", 51, 35)
        subclsLinha(objRetorno, "Amortização de Empréstimos", 52, 36)
        subclsLinha(objRetorno, "Outras Receitas de Capital", 53, 37)
        subclsLinha(objRetorno, "TOTAL DAS RECEITAS PREVIDENCIÁRIAS RPPS - (IV) = (I + III - II)", 54, 38)
        ' Administration header rows at 64 to 67, one above 2019's 63 to 66. Second integers 41 to
        ' 44 are the same.
        subclsLinha(objRetorno, "ADMINISTRAÇÃO (V)", 64, 41)
        subclsLinha(objRetorno, "Despesas Correntes", 65, 42)
        subclsLinha(objRetorno, "Despesas de Capital", 66, 43)
        subclsLinha(objRetorno, "PREVIDÊNCIA (VI)", 67, 44)
        subclsLinha(objRetorno, "Benefícios - Civil", 68, 45)
        subclsLinha(objRetorno, "Aposentadorias", 69, 46)
        subclsLinha(objRetorno, "Pensões", 70, 47)
        subclsLinha(objRetorno, "Outros Benefícios Previdenciários", 71, 48)
        subclsLinha(objRetorno, "Benefícios - Militar", 72, 49)
        subclsLinha(objRetorno, "Reformas", 73, 50)
        subclsLinha(objRetorno, "Pensões", 74, 51)
        subclsLinha(objRetorno, "Outros Benefícios Previdenciários", 75, 52)
        subclsLinha(objRetorno, "Outras Despesas Previdenciárias", 76, 53)
        subclsLinha(objRetorno, "Compensação Previdenciária do RPPS para o RGPS", 77, 54)
        subclsLinha(objRetorno, "Demais Despesas Previdenciárias", 78, 55)
        subclsLinha(objRetorno, "TOTAL DAS DESPESAS PREVIDENCIÁRIAS RPPS (VII) = (V + VI)", 79, 56)
        subclsLinha(objRetorno, "RESULTADO PREVIDENCIÁRIO (VIII) = (IV - VII)", 80, 57)
        ' Isolated rows at 89 and 98, one above 2019.
        subclsLinha(objRetorno, "RECURSOS RPPS ARRECADADOS EM EXERCÍCIOS ANTERIORES", 89, 59)
        subclsLinha(objRetorno, "RESERVAS ORÇAMENTÁRIAS DO RPPS", 98, 61)
        ' Caixa rows at 120 to 122, one above 2019's 119 to 121 and five above 2020's 115 to 117.
        subclsLinha(objRetorno, "Caixa e Equivalentes de Caixa", 120, 68)
        subclsLinha(objRetorno, "Investimentos e Aplicações", 121, 69)
        subclsLinha(objRetorno, "Outros Bens e Direitos", 122, 70)
        ' Second half starts at 132, one above 2019, because of the single extra row in the first
        ' half.
        subclsLinha(objRetorno, "RECEITAS CORRENTES (IX)", 132, 73)
        subclsLinha(objRetorno, "Receita de Contribuições dos Segurados", 133, 74)
        subclsLinha(objRetorno, "Civil", 134, 75)
        subclsLinha(objRetorno, "Ativo", 135, 76)
        subclsLinha(objRetorno, "Inativo", 136, 77)
        subclsLinha(objRetorno, "Pensionista", 137, 78)
        subclsLinha(objRetorno, "Militar", 138, 79)
        subclsLinha(objRetorno, "Ativo", 139, 80)
        subclsLinha(objRetorno, "Inativo", 140, 81)
        subclsLinha(objRetorno, "Pensionista", 141, 82)
        subclsLinha(objRetorno, "Receitas de Contribuições Patronais", 142, 83)
        subclsLinha(objRetorno, "Civil", 143, 84)
        subclsLinha(objRetorno, "Ativo", 144, 85)
        subclsLinha(objRetorno, "Inativo", 145, 86)
        subclsLinha(objRetorno, "Pensionista", 146, 87)
        subclsLinha(objRetorno, "Militar", 147, 88)
        subclsLinha(objRetorno, "Ativo", 148, 89)
        subclsLinha(objRetorno, "Inativo", 149, 90)
        subclsLinha(objRetorno, "Pensionista", 150, 91)
        ' Second extra row, at second integer 92, which the other years leave unused. From the
        ' next row on, first integers sit two above 2019 (152 against 150 for "Receita
        ' Patrimonial").
        subclsLinha(objRetorno, "Em Regime de Parcelamento de Débitos", 151, 92)
        subclsLinha(objRetorno, "Receita Patrimonial", 152, 93)
        subclsLinha(objRetorno, "Receitas Imobiliárias", 153, 94)
        subclsLinha(objRetorno, "Receitas de Valores Mobiliários", 154, 95)
        subclsLinha(objRetorno, "Outras Receitas Patrimoniais", 155, 96)
        subclsLinha(objRetorno, "Receita de Serviços", 156, 97)
        subclsLinha(objRetorno, "Outras Receitas Correntes", 157, 98)
        subclsLinha(objRetorno, "Compensação Previdenciária do RGPS para o RPPS", 158, 99)
        subclsLinha(objRetorno, "Demais Receitas Correntes", 159, 100)
        subclsLinha(objRetorno, "RECEITAS DE CAPITAL (X)", 160, 101)
        subclsLinha(objRetorno, "Alienação de Bens, Direitos e Ativos", 161, 102)
        subclsLinha(objRetorno, "Amortização de Empréstimos", 162, 103)
        subclsLinha(objRetorno, "Outras Receitas de Capital", 163, 104)
        subclsLinha(objRetorno, "TOTAL DAS RECEITAS PREVIDENCIÁRIAS RPPS - (XI) = (IX + X)", 164, 105)
        ' Second administration header at 174 to 177, two above 2019's 172 to 175, with the same
        ' second integers 108 to 111.
        subclsLinha(objRetorno, "ADMINISTRAÇÃO (XII)", 174, 108)
        subclsLinha(objRetorno, "Despesas Correntes", 175, 109)
        subclsLinha(objRetorno, "Despesas de Capital", 176, 110)
        subclsLinha(objRetorno, "PREVIDÊNCIA (XIII)", 177, 111)
        subclsLinha(objRetorno, "Benefícios - Civil", 178, 112)
        subclsLinha(objRetorno, "Aposentadorias", 179, 113)
        subclsLinha(objRetorno, "Pensões", 180, 114)
        subclsLinha(objRetorno, "Outros Benefícios Previdenciários", 181, 115)
        subclsLinha(objRetorno, "Benefícios - Militar", 182, 116)
        subclsLinha(objRetorno, "Reformas", 183, 117)
        subclsLinha(objRetorno, "Pensões", 184, 118)
        subclsLinha(objRetorno, "Outros Benefícios Previdenciários", 185, 119)
        subclsLinha(objRetorno, "Outras Despesas Previdenciárias", 186, 120)
        subclsLinha(objRetorno, "Compensação Previdenciária do RPPS para o RGPS", 187, 121)
        subclsLinha(objRetorno, "Demais Despesas Previdenciárias", 188, 122)
        subclsLinha(objRetorno, "TOTAL DAS DESPESAS PREVIDENCIÁRIAS RPPS (XIV) = (XII + XIII)", 189, 123)
        subclsLinha(objRetorno, "RESULTADO PREVIDENCIÁRIO (XV) = (XI - XIV)", 190, 124)
        ' Closing rows at 199 and 200, second integers 126 and 127. As in 2019, no administration
        ' result rows follow.
        subclsLinha(objRetorno, "Recursos para Cobertura de Insuficiências Financeiras", 199, 126)
        subclsLinha(objRetorno, "Recursos para Formação de Reserva", 200, 127)
        Return objRetorno

    End Function

#End Region

End Class
