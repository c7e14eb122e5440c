' PopulaNaturezaRubrica hands execSQLNATUREZARUBRICA one fixed catalogue entry per payroll item
' nature: a four-digit code, a short title and a longer Portuguese description. The entries are
' grouped by code range into earnings, additions, profit sharing, grants, allowances, non-employee
' payments, 13th salary, advances, termination items, deductions, calculation bases and
' informative values. subCriaTabelas_ProcessoAdmJud builds a CREATE TABLE statement for
' ProcessoAdmJud in the shared glbSQL variable and runs it through supCreateRecordset, but only
' when AuditaBaseDados returns False. Both procedures are Private, so only code inside the
' GpSchemaUpgrades module can call them. If the create call returns False, the table routine calls
' subTrataErro.
Imports SULibrary

Partial Module GpSchemaUpgrades

    ''' <summary>
    ''' Each call passes its arguments in the order code, title, description, and nothing here
    ''' checks a result. Every code appears once and the codes rise steadily from 1000 to 9989, so a
    ''' new entry fits into the block for its range. The leading digits mark the family: for example
    ''' 10xx salary, 12xx additions, 6xxx termination, 92xx deductions and 99xx bases or informative
    ''' values.
    ''' </summary>
    Private Sub PopulaNaturezaRubrica()

        ' Valores de Remuneração com Natureza de Rendimentos Tributáveis
        execSQLNATUREZARUBRICA(1000, "Salário, vencimento, soldo ou subsídio.", "Corresponde ao salário básico contratual do empregado contratado de acordo com a CLT e a remuneração mensal do servidor público, civil ou militar. Deve ser classificada nesse código também, a remuneração paga ao trabalhador afastado por motivo de doença ou acidente de trabalho, por período de até 15 dias.")
        ' The codes are not contiguous (1001, 1006 and 1008 are absent). The value itself
        ' identifies an entry, not its position in this list. The DSR here is the earning side,
        ' and 9210 is the matching deduction of DSR on absences and lateness.
        execSQLNATUREZARUBRICA(1002, "Descanso semanal remunerado - DSR", "Valor correspondente a um dia de trabalho do empregado, incidente sobre as verbas de natureza variável, tais como: horas extras, adicional noturno, produção, comissão, etc.")
        ' Overtime paid in the month goes under 1003. Overtime first credited to the hour bank and
        ' later paid because it was never offset goes under 1004. Hour-bank quantities, as opposed
        ' to money, are reported separately under 9950 and 9951.
        execSQLNATUREZARUBRICA(1003, "Horas extraordinárias", "Valor correspondente a hora de trabalho do empregado, acrescido de percentual de no mínimo, 50%.")
        execSQLNATUREZARUBRICA(1004, "Horas extraordinárias - Indenização de banco de horas", "Valor correspondente a pagamento das horas extraordinárias, inicialmente destinadas para o banco de horas e que não foram compensadas.")
        execSQLNATUREZARUBRICA(1005, "Direito de arena", "Valores pagos ao atleta a título direito de arena decorrente do espetáculo.")
        ' Athlete payments are split in two: 1005 is the arena-rights share from the event itself,
        ' and 1007 covers bonuses and signing premiums.
        execSQLNATUREZARUBRICA(1007, "Luvas e premiações", "Valores pagos ao atleta a título de prêmios e luvas.")
        ' Only the part above the social-security amount belongs here. The legal amount itself is
        ' entry 1409.
        execSQLNATUREZARUBRICA(1009, "Salário-família - complemento", "Valor pago ao trabalhador, excedente ao valor do salário-família fixado pela previdência social.")
        execSQLNATUREZARUBRICA(1010, "Salário in natura - pagos em bens ou serviços", "Salário in natura, também conhecido por salário utilidade, que correspondente ao valor pago ao trabalhador em bens ou serviços.")
        execSQLNATUREZARUBRICA(1011, "Sobreaviso", "Valor correspondente a um percentual da hora normal de trabalho do empregado, estipulado em acordo ou convenção coletiva.")
        ' Holiday pay taken in the normal period includes the advance when paid early. Any later
        ' deduction of holiday pay paid in a previous month uses 9221.
        execSQLNATUREZARUBRICA(1020, "Férias - gozadas", "Valor correspondente a remuneração a que faz jus na época da concessão das férias e o adicional constitucional a que o empregado adquiriu direito, inclusive o adiantamento de férias, quando pagas antecipadamente.")
        ' Entries 1021 and 1022 split on 20 days of salary. A bonus worth 25 days of salary is
        ' 1021. A bonus worth 15 days, or exactly 20, is 1022, because 1022 reads "not exceeding
        ' 20".
        execSQLNATUREZARUBRICA(1021, "Férias - abono ou gratificação de férias superior a 20 dias", "Remuneração a título de abono de férias, desde que excedente a 20 (vinte) dias do salário (art. 144 da CLT) e concedido em virtude de cláusula contratual, do regulamento da empresa, de convenção ou acordo coletivo.")
        execSQLNATUREZARUBRICA(1022, "Férias - abono ou gratificação de férias não excedente a 20 dias", "Remuneração a título de abono de férias, desde que não excedente a 20 (vinte) dias do salário (art. 144 da CLT) e concedido em virtude de cláusula contratual, do regulamento da empresa, de convenção ou acordo coletivo.")
        ' The cash conversion covers one third of the entitled days. With 30 days earned, 10 days
        ' are paid in cash under this code and the remaining 20 are taken as leave under 1020.
        execSQLNATUREZARUBRICA(1023, "Férias - abono pecuniário", "Valor correspondente a conversão em dinheiro de 1/3 dos dias de férias a que o empregado adquiriu direito, inclusive o adicional constitucional.")
        ' Holidays granted during the contract but after the legal deadline are paid double here.
        ' The same situation at termination uses 6004.
        execSQLNATUREZARUBRICA(1024, "Férias - o dobro na vigência do contrato", "Valor correspondente a remuneração a que faz jus na época da concessão das férias, concedidas após o prazo de concessão, inclusive o adicional constitucional.")
        execSQLNATUREZARUBRICA(1040, "Licença-prêmio", "Valor da remuneração mensal do trabalhador, pago a título de licença-prêmio, em decorrência de afastamento do trabalho.")
        ' Premium leave has two codes: 1040 is pay while the worker is away on that leave, and
        ' 1041 is converting the leave into money.
        execSQLNATUREZARUBRICA(1041, "Licença-prêmio indenizada", "Valor correspondente à conversão em dinheiro da licença-prêmio.")
        ' This is a catch-all. Most families end in such an entry (1099, 1299, 1629, 6129, 9299,
        ' 9989), so an item goes there only when no specific code in its range fits.
        execSQLNATUREZARUBRICA(1099, "Outras verbas salariais", "Outras verbas salariais não previstas nos itens anteriores.")

        ' Adicionais de Remuneração com Natureza de Rendimentos Tributáveis
        execSQLNATUREZARUBRICA(1201, "Adicional de função / cargo confiança", "Adicional ou gratificação concedida em virtude de cargo ou função de confiança.")
        ' The health-hazard and danger premiums (1202, 1203) are kept as separate codes, so each
        ' is classified on its own.
        execSQLNATUREZARUBRICA(1202, "Adicional de insalubridade", "Adicional por serviços em condições de insalubridade.")
        execSQLNATUREZARUBRICA(1203, "Adicional de periculosidade", "Adicional por serviços em condições perigosas.")
        ' Entry 1204 is the recurring transfer premium. A one-off transfer allowance goes under
        ' 1602.
        execSQLNATUREZARUBRICA(1204, "Adicional de transferência", "Adicional pago em razão de transferência de empregado, pago regularmente.")
        ' The 20% minimum appears only in the description text and nothing here computes it. For
        ' an hourly rate of 10.00, the night premium would be at least 2.00 per hour.
        execSQLNATUREZARUBRICA(1205, "Adicional noturno", "Valor correspondente a, no mínimo, 20% do valor da hora normal, trabalho realizado em horário noturno (de 22:00 hs. a 05:00 hs. na atividade urbana e de 20:00 hs. a 04:00 hs. na atividade rural) - conforme art. 7º, inciso IX.")
        execSQLNATUREZARUBRICA(1206, "Adicional por tempo de serviço", "Verba paga ao trabalhador em virtude do tempo de serviço para o mesmo empregador - convenção coletiva / estatuto da empresa (anuênio, quinquênio, etc.).")
        execSQLNATUREZARUBRICA(1207, "Comissões, porcentagens, produção", "Valor pago ao trabalhador pela contraprestação de serviço, normalmente baseada em um percentual sobre as vendas totais desse trabalhador.")
        ' Entries 1208 and 1209 differ by who pays: suppliers for gueltas and customers for tips.
        ' In both cases the money may come directly or be passed on by the employer.
        execSQLNATUREZARUBRICA(1208, "Gueltas", "Gratificações pagas por fornecedores diretamente ao empregado, ou repassadas pelo empregador.")
        execSQLNATUREZARUBRICA(1209, "Gorjetas", "Gorjetas pagas por clientes diretamente ao empregado, ou repassadas pelo empregador.")
        ' Entry 1210 holds bonuses set in a collective agreement. Entry 1211 holds discretionary
        ' or individually agreed bonuses not set in such agreements, so each bonus fits only one
        ' of the two.
        execSQLNATUREZARUBRICA(1210, "Gratificação por acordo ou convenção coletiva", "Verba estabelecida em contrato ou convenção coletiva de trabalho.")
        execSQLNATUREZARUBRICA(1211, "Gratificações", "Gratificações pagas por liberalidade do empregador ou ajustadas, expressas ou tácitas não pactuadas em acordos ou convenções coletivas, tais como produtividade, etc.")
        ' This covers cash-handling risk pay. It is an earning, unlike the damage deduction in
        ' 9270.
        execSQLNATUREZARUBRICA(1213, "Quebra de caixa", "Valor pago para cobrir os riscos assumidos pelo empregado que trabalha com manuseio de valores, para compensar eventuais descontos ou diferenças de numerários.")
        execSQLNATUREZARUBRICA(1215, "Adicional de Unidocência", "Adicional de Unidocência para Professores de 1ª a 4ª série.")
        ' Union leaders are paid here while away from work for union duties, apart from ordinary
        ' salary in 1000.
        execSQLNATUREZARUBRICA(1230, "Remuneração do dirigente sindical", "Remuneração paga ao trabalhador afastado, durante o exercício da atividade sindical.")
        execSQLNATUREZARUBRICA(1299, "Outros Adicionais", "Valores pagos a trabalhadores relativos a outros adicionais não previstos nos itens anteriores.")

        ' Valores Relativos à Participação nos Lucros ou Resultados, com tributação definitiva, sem incidência de tribuição previdenciária
        execSQLNATUREZARUBRICA(1300, "PLR - Participação em Lucros ou Resultados", "Valor pago ao empregado a título de participação em lucros ou resultados da empresa, de acordo com lei específica.")

        ' Bolsas de Estudo ou Pesquisa (tributação definitiva na fonte)
        execSQLNATUREZARUBRICA(1350, "Bolsa de estudo - estagiário", "Valor pago ao estagiário em atividades práticas de complementação do currículo escolar, inclusive os valores pagos a título de recesso remunerado. Lei nº 11.788 de 25/09/2008.")
        ' Grant entries exclude each other: 1352 leaves out interns and medical residents, who
        ' belong to 1350 and 1351.
        execSQLNATUREZARUBRICA(1351, "Bolsa de estudo - médico residente", "Valor pago ao médico residente a título de bolsa de estudo.")
        execSQLNATUREZARUBRICA(1352, "Bolsa de estudo ou pesquisa", "Valor pago a professores, pesquisadores e demais profissionais com a finalidade de estudos ou pesquisa, exceto pagamentos a estagiário e médico-residente.")
        'Valores de Remuneração de Abono e Auxílios com Natureza de Rendimentos Tributáveis
        execSQLNATUREZARUBRICA(1401, "Abono", "Qualquer abono concedido de forma espontânea pelo empregador ou em virtude de acordo ou convenção coletiva, norma, etc.")
        ' The PIS/PASEP bonus has its own code instead of the general bonus in 1401. Entry 1403
        ' holds bonuses that the law unlinks from salary.
        execSQLNATUREZARUBRICA(1402, "Abono PIS / PASEP", "Abono e/ou rendimento do PIS / PASEP repassado pela empresa")
        execSQLNATUREZARUBRICA(1403, "Abono legal", "As importâncias recebidas a título de ganhos eventuais e os abonos expressamente desvinculados do salário, por força da lei.")
        ' The nanny and daycare reimbursements (1404, 1406) both stop at a child age of six years
        ' and depend on proof of the expense.
        execSQLNATUREZARUBRICA(1404, "Auxílio babá", "O reembolso babá, limitado ao menor salário de contribuição mensal e condicionado à comprovação do registro na carteira de trabalho e previdência social da empregada, do pagamento da remuneração e do recolhimento da contribuição previdenciária, pago em conformidade com a legislação trabalhista, observado o limite máximo de 6 (seis) anos de idade da criança.")
        execSQLNATUREZARUBRICA(1405, "Assistência médica", "O valor pago diretamente ao trabalhador a título de assistência médica ou odontológica, inclusive o reembolso de despesas com medicamentos, óculos, aparelhos ortopédicos, despesas médico hospitalares e outras similares.")
        execSQLNATUREZARUBRICA(1406, "Auxílio-creche", "O reembolso creche pago em conformidade com a legislação trabalhista, observado o limite máximo de 6 (seis) anos de idade da criança, quando devidamente comprovadas as despesas realizadas.")
        ' The education allowance cap is the greater of two figures. On a remuneration of 10,000,
        ' 5% gives 500, and if one and a half times the minimum contribution salary is higher,
        ' that higher figure is the cap.
        execSQLNATUREZARUBRICA(1407, "Auxílio-educação", "Valor relativo a plano educacional, ou bolsa de estudo, que vise à educação básica de empregados e seus dependentes e, desde que vinculada às atividades desenvolvidas pela empresa, à educação profissional e tecnológica de empregados, nos termos da Lei nº 9.394, de 20 de dezembro de 1996, e: 1) não seja utilizado em substituição de parcela salarial; 2) o valor mensal do plano educacional ou bolsa de estuado, considerado individualmente, não ultrapasse 5% (cinco por cento) da remuneração do segurado a que se destina ou o valor correspondente a uma vez e meia o valor do limite mínimo mensal do salário de contribuição, o que for maior.")
        ' This entry is the legal family allowance based on the number of children. Any excess the
        ' employer pays goes under 1009.
        execSQLNATUREZARUBRICA(1409, "Salário-família", "Valor do salário-família, pago no valor limite legal, em virtude do número de filhos menores de 14 anos, ou inválidos de qualquer idade.")
        execSQLNATUREZARUBRICA(1410, "Auxílio - Locais de difícil acesso", "Valor correspondente a transporte, habitação e alimentação fornecido pelo empregador ao empregado contratado para trabalhar em localidade distante da sua residência, em canteiro de obras ou local que, por força da atividade, exija deslocamento e estada.")

        'Outros Valores de Remuneração com Natureza de Rendimentos Tributáveis
        execSQLNATUREZARUBRICA(1601, "Ajuda de custo - aeronauta", "E o adicional mensal recebidos pelo aeronauta nos termos da lei nº 5.929, de 30 de outubro de 1973.")
        ' A single-payment transfer allowance goes here, while the recurring transfer premium is
        ' 1204.
        execSQLNATUREZARUBRICA(1602, "Ajuda de custo de transferência", "Valor pago ao trabalhador em parcela única, em razão de transferência de seu local trabalho (art. 470 CLT).")
        ' Expense refunds are split by kind: 1620 for the worker's own vehicle, 1621 for other
        ' travel costs excluding vehicles, and 1629 for anything else.
        execSQLNATUREZARUBRICA(1620, "Ressarcimento de despesas pelo uso de veículo do empregado", "Ressarcimento de despesas ao trabalhador, pela utilização de veículo de sua propriedade.")
        execSQLNATUREZARUBRICA(1621, "Ressarcimento de despesas de viagem, exceto despesas com veículos", "Ressarcimento de despesas pagas com recursos do trabalhador em viagens a trabalho.")
        execSQLNATUREZARUBRICA(1629, "Ressarcimento de outras despesas", "Ressarcimento de outras despesas pagas pelo trabalhador, não previstas nos itens anteriores.")
        ' Daily travel allowances split at 50% of base monthly salary. On a salary of 3,000,
        ' allowances of 1,200 (40%) or exactly 1,500 go to 1651, and 1,800 (60%) goes to 1652.
        execSQLNATUREZARUBRICA(1651, "Diárias de viagem - até 50% do salário", "Valor pago ao empregado a título de diária de viagem, desde que não exceda a 50% do seu salário-base mensal.")
        execSQLNATUREZARUBRICA(1652, "Diárias de viagem - acima de 50% do salário", "Valor pago ao empregado a título de diária de viagem, superior a 50% do salário-base mensal.")
        ' Benefit payments such as meals, maritime meals, housing and transport (1801 to 1810) are
        ' earnings. The worker's share of some benefits, such as meals, is deducted under separate
        ' 92xx codes.
        execSQLNATUREZARUBRICA(1801, "Alimentação", "Valor pago a título de auxílio alimentação.")
        execSQLNATUREZARUBRICA(1802, "Etapas (marítimos)", "Valor pago ao trabalhador marítimo, a título de alimentação.")
        execSQLNATUREZARUBRICA(1805, "Moradia", "Valor pago ao trabalhador a título de auxílio moradia")
        execSQLNATUREZARUBRICA(1810, "Transporte", "Valor pago ao trabalhador ou estagiário a título de auxílio transporte.")
        execSQLNATUREZARUBRICA(2501, "Prêmios", "Prêmios diversos pagos ao trabalhador.")
        ' A loan the employer pays out is recorded as an earning here. Its repayment is deducted
        ' later through 9255.
        execSQLNATUREZARUBRICA(2901, "Empréstimos", "Valor pago pelo empregador ao trabalhador a título de empréstimo para posterior desconto")
        execSQLNATUREZARUBRICA(2902, "Vestuário e equipamentos", "Valor correspondente a vestuários, equipamentos e outros acessórios fornecidos ao empregado e utilizados no local de trabalho para prestação dos respectivos serviços")
        execSQLNATUREZARUBRICA(2920, "Reembolsos diversos", "Valor relativo a reembolsos diversos referentes a descontos indevidos efetuados em competências anteriores")
        ' The same code is used in the month of the shortfall and in each later month when it is
        ' deducted. The two movements therefore share a code.
        execSQLNATUREZARUBRICA(2930, "Insuficiência de saldo", "Valor lançado em folha de pagamento para cobertura de excesso de descontos em relação a vencimentos. Classificar nessa opção, tanto o valor do vencimento no mês em que houver a insuficiência de saldo, como o respectivo desconto no(s) mês(es) posteriores.")

        ' Valores de Remuneração Recebidos Distribuição de Lucros ou Disponibilidades Financeiras (Antecipação de Lucros)
        execSQLNATUREZARUBRICA(3501, "Prestação de serviços - Transportador Autônomo", "Valor pago a contribuintes individuais em trabalhos de natureza eventual e sem vínculo trabalhista, na prestação de serviços de fretes e carretos.")
        ' Payments to self-employed providers split on freight: 3501 for freight and hauling, 3502
        ' for other services.
        execSQLNATUREZARUBRICA(3502, "Prestação de serviços, exceto transportador autônomo", "Valores pagos a contribuintes individuais em trabalhos de natureza eventual e sem vínculo trabalhista, na prestação de serviços, exceto fretes e carretos.")
        execSQLNATUREZARUBRICA(3505, "Retiradas (pró-labore) de diretores empregados", "Pró-labore ou retirada (remuneração) paga a diretores empregados (CLT).")
        ' Pró-labore is split by recipient: employed directors (3505), non-employed directors
        ' (3506) and owners or partners (3508).
        execSQLNATUREZARUBRICA(3506, "Retiradas (pró-labore) de diretores não empregados", "Pró-labore ou retirada (remuneração) paga a diretores não empregados.")
        execSQLNATUREZARUBRICA(3508, "Retiradas (pró-labore) de proprietários ou sócios", "Pró-labore ou retirada (remuneração) paga a proprietários ou sócios da empresa.")
        execSQLNATUREZARUBRICA(3509, "Honorários a conselheiros", "Valor correspondente a honorários pagos a membros de conselho")
        ' Cooperative members are paid here under their own code, separate from the service
        ' providers above.
        execSQLNATUREZARUBRICA(3520, "Remuneração de cooperado", "Pagamento de remuneração a cooperado vinculado a cooperativa de trabalho")

        'Valores de Remuneração de Auxílio-Doença, Auxílio-Reclusão e Salário-Maternidade (tributação definitiva na fonte, e somente na hipótese de pagamento direto à trabalhadora empregada pelo empregador)
        execSQLNATUREZARUBRICA(4010, "Complementação salarial de auxílio-doença", "Valor pago pela empresa relativo a complementação salarial de auxílio-doença, extensiva à totalidade dos empregados.")
        ' Maternity pay paid by the employer goes under 4050 and 4051. When social security pays
        ' it, the informative entries 9930 and 9931 carry the value instead.
        execSQLNATUREZARUBRICA(4050, "Salário maternidade", "Valor correspondente a remuneração mensal da trabalhadora empregada durante a licença maternidade, quando paga pelo empregador.")
        execSQLNATUREZARUBRICA(4051, "Salário maternidade - 13° salário", "Valor correspondente ao 13° salário pago pelo empregador, no período de licença maternidade.")

        'Valores de 13° Salário (tributação definitiva na fonte)
        execSQLNATUREZARUBRICA(5001, "13º salário", "Valor relativo ao 13° salário pago ao empregado, exceto se relativo à primeira parcela ou se pago em rescisão contratual. Nessa opção devem ser classificadas também o valor pago mensalmente ao trabalhador avulso, a título de 13° salário.")
        ' Entry 5005 is for 13th salary differences found after 20 December. Entry 5001 excludes
        ' the first installment (5504) and 13th salary paid at termination (6002).
        execSQLNATUREZARUBRICA(5005, "13° salário complementar", "Valor do 13° salário complementar relativo a diferenças apuradas após o dia 20 de dezembro.")

        'Adiantamentos
        execSQLNATUREZARUBRICA(5501, "Adiantamento de salário", "Valor relativo a pagamento efetuado a título de adiantamento, antecipação ou pagamento parcial de folha de salários.")
        ' The first 13th installment is an advance here, and its deduction is 9214. Entry 9200
        ' explicitly excludes it, so it cannot be deducted twice.
        execSQLNATUREZARUBRICA(5504, "13º salário - 1ª parcela", "Valor relativo a pagamento da primeira parcela (adiantamento) do 13° salário.")
        ' Benefits advanced on behalf of social security are kept apart from the salary advance in
        ' 5501.
        execSQLNATUREZARUBRICA(5510, "Adiantamento de benefícios previdenciários", "Valor relativo a adiantamento de benefícios a serem pagos pela Previdência Social Oficial.")

        'Valores de Remunerações Recebidas a Título de Rescisão de Contrato de Trabalho
        execSQLNATUREZARUBRICA(6000, "Saldo de salários na rescisão contratual", "Valor correspondente aos dias trabalhados no mês da rescisão contratual.")
        ' Two termination codes for 13th salary split on the notice period: 6001 covers only the
        ' part on paid-in-lieu notice, and 6002 covers the rest of the proportional amount.
        execSQLNATUREZARUBRICA(6001, "13º salário relativo ao aviso-prévio indenizado", "Valor correspondente ao 13° salário incidente sobre o aviso-prévio indenizado.")
        execSQLNATUREZARUBRICA(6002, "13° salário proporcional na rescisão", "Valor correspondente ao 13° salário proporcional pago na rescisão do contrato de trabalho, exceto o pago sobre o aviso-prévio indenizado.")
        ' Pay in lieu of notice uses the highest remuneration for the number of notice days, which
        ' depends on length of service.
        execSQLNATUREZARUBRICA(6003, "Indenização compensatória do aviso-prévio", "Valor da maior remuneração do trabalhador, correspondente ao número de dias relativo ao aviso prévio, calculado de acordo com o tempo de serviço do empregado.")
        execSQLNATUREZARUBRICA(6004, "Férias - o dobro na rescisão", "Valor correspondente a remuneração a que faz jus a época da rescisão contratual, correspondente a férias não concedidas no prazo legal, inclusive o adicional constitucional.")
        ' A month counts when more than 14 days were worked. Five months and 15 days gives 6/12,
        ' while five months and 14 days gives 5/12. The projected notice period is included.
        execSQLNATUREZARUBRICA(6006, "Férias proporcionais", "Valor correspondente a 1/12 avos da remuneração a que faz jus a época da rescisão contratual, fração superior a 14 dias por mês de trabalho, inclusive a projeção do aviso-prévio indenizado.")
        ' Entry 6004 is for leave past its legal deadline (paid double), while 6007 is for expired
        ' leave still within the granting period.
        execSQLNATUREZARUBRICA(6007, "Férias vencidas na rescisão", "Valor correspondente a remuneração a que faz jus a época da rescisão contratual, correspondente a férias vencidas, mas dentro do prazo concessivo, inclusive o adicional constitucional.")

        'Indenizações
        execSQLNATUREZARUBRICA(6101, "Indenização compensatória - multa rescisória 20 ou 40% (CF/88)", "Valor pago ao empregado a título de indenização por demissão sem justa causa ou culpa recíproca (essa reconhecida pela justiça do trabalho), por ocasião da rescisão do contrato de trabalho.")
        ' This indemnity applies only to dismissals without cause in the 30 days before the
        ' collective base date.
        execSQLNATUREZARUBRICA(6102, "Indenização do art. 9º lei nº 7.238/84", "Valor pago ao empregado a título de indenização quando a dispensa ocorrer sem justa causa dentro dos trinta dias que antecedem a data base.")
        ' The seasonal-worker indemnity uses the same rule as 6006: 1/12 of monthly salary per
        ' month or fraction above 14 days.
        execSQLNATUREZARUBRICA(6103, "Indenização do art. 14 da lei nº 5.889, de 8 de junho de 1973", "Valor pago ao safrista, a título de indenização do tempo de serviço, importância correspondente a 1/12 (um doze avos) do salário mensal, por mês de serviço ou fração superior a 14 (quatorze) dias.")
        ' The indemnity is half the pay still due to the end of a fixed-term contract. With four
        ' months left at 2,000, 8,000 is due and the indemnity is 4,000.
        execSQLNATUREZARUBRICA(6104, "Indenização do art. 479 da CLT", "Valor correspondente a metade da remuneração devida ate o termino do contrato a prazo determinado em caso de rescisão antecipada.")
        execSQLNATUREZARUBRICA(6105, "Indenização recebida a título de incentivo a demissão.", "Valor pago a título de incentivo a demissão em Programas de Demissão Voluntária - PDV.")
        ' The penalty is for paying termination late. Entry 6904 is the reverse case, deducted
        ' from the worker.
        execSQLNATUREZARUBRICA(6106, "Multa do art. 477 da CLT.", "Valor pago ao trabalhador por atraso no pagamento de rescisão do contrato de trabalho (art. 477 da CLT, § 8º)")
        execSQLNATUREZARUBRICA(6107, "Indenização por quebra de estabilidade", "Valor pago ao empregado a título de indenização por desligamento durante período de estabilidade legal, ou estabilidade derivada de acordo ou convenção coletiva de trabalho.")
        ' This is the catch-all for indemnities not listed in 6101 to 6107.
        execSQLNATUREZARUBRICA(6129, "Outras Indenizações", "Valor pago ao empregado a título de outras indenizações previstas em leis ou em Instrumentos Coletivos de Trabalho, exceto as previstas nos itens anteriores.")

        ' Valores de Descontos na Rescisão
        execSQLNATUREZARUBRICA(6901, "Desconto do aviso-prévio", "Valor correspondente a 30 dias de salário descontado do trabalhador que tenha pedido demissão e não cumpriu aviso-prévio.")
        ' Both termination deductions fall on the worker: 6901 takes 30 days of salary for notice
        ' not worked, and 6904 applies when the worker ends a fixed-term contract early.
        execSQLNATUREZARUBRICA(6904, "Multa prevista no art. 480 da CLT", "Valor descontado do empregado pela rescisão antecipada, por iniciativa do empregado, do contrato de trabalho a termo.")

        'Rendas de Aposentadorias e Pensões, inclusive de complementação de valores pagos pela previdência oficial
        execSQLNATUREZARUBRICA(7001, "Proventos", "Proventos de Aposentadoria, Reserva, Reforma ou Pensão Pagos por Previdência Pública")

        '9200 - Adiantamentos
        execSQLNATUREZARUBRICA(9200, "Desconto de Adiantamentos", "Valor relativo a descontos a título de adiantamentos em geral, como de salários e outros, exceto a 1a. parcela do 13° salário.")

        '9201 - Contribuição Previdenciária
        execSQLNATUREZARUBRICA(9201, "Contribuição Previdenciária", "Valor descontado a título de contribuição previdenciária.")

        '9203 - Imposto de renda retido na fonte
        execSQLNATUREZARUBRICA(9203, "Imposto de renda retido na fonte", "Valor descontado a título de imposto de renda retido na fonte - IRRF.")

        '9207 - Imposto de renda retido na fonte sobre rendimentos recebidos acumuladamente
        execSQLNATUREZARUBRICA(9207, "Imposto de renda sobre rendimentos recebidos acumuladamente", "Imposto de renda retido na fonte sobre rendimentos recebidos acumuladamente.")

        '9208 - Atrasos, faltas e outras ausências injustificadas
        execSQLNATUREZARUBRICA(9208, "Atrasos", "Valor descontado, correspondente a atrasos no início da jornada de trabalho ou à saída antecipada do empregado.")
        ' Absence deductions split by case: lateness (9208), full absences (9209), DSR on both
        ' (9210) and interns (9211), which are kept apart from employees.
        execSQLNATUREZARUBRICA(9209, "Faltas", "Valor descontado, correspondente a faltas do empregado ao trabalho.")
        execSQLNATUREZARUBRICA(9210, "DSR s/faltas e atrasos", "Valor descontado correspondente ao Descanso Semanal Remunerado - DSR, calculado sobre faltas e atrasos do empregado.")
        execSQLNATUREZARUBRICA(9211, "Faltas e atrasos - estagiários", "Valor descontado correspondente a faltas, atrasos no início da jornada ou à saída antecipada do estagiário.")

        '9213 - Pensões alimentícias sobre rendimentos tributáveis
        execSQLNATUREZARUBRICA(9213, "Pensão alimentícia", "Valor descontado correspondente a pensão alimentícia sobre o salário mensal, 13° salário, PLR e férias.")

        '9214 - 13° salário - Desconto da primeira parcela
        execSQLNATUREZARUBRICA(9214, "13° salário - desconto da primeira parcela", "Valor correspondente ao desconto da antecipação (primeira parcela) do 13° salário.")

        '9216 - Outros descontos
        execSQLNATUREZARUBRICA(9216, "Desconto de vale-transporte", "Valor do desconto do vale-transporte referente a participação do trabalhador no custo ou em virtude de concessão do benefício em valor maior.")
        ' Entry 9217 covers third-party contributions deducted from workers. Entry 9222 excludes
        ' these, together with income tax (9203) and social security (9201).
        execSQLNATUREZARUBRICA(9217, "Contribuição a Outras Entidades e Fundos", "Valor descontado de trabalhadores, relativo a contribuições destinadas a outras entidades e fundos (Terceiros), como por exemplo, Sest, Senat, etc., devidas por algumas categorias de contribuintes individuais.")
        ' Court-ordered withholdings go here, except alimony, which has its own code 9213.
        execSQLNATUREZARUBRICA(9218, "Retenções judiciais", "Valor descontado relativo a retenções de verbas devidas a trabalhadores por ordem judicial, exceto pensão alimentícia")
        ' Several benefit deductions (9219, 9220, 9223, 9250) use almost the same wording, so the
        ' benefit named in the title is what separates them.
        execSQLNATUREZARUBRICA(9219, "Desconto de assistência médica ou odontológica", "Valor descontado referente a participação do trabalhador no custo de assistência médica ou odontológica, ou em virtude de concessão do benefício em valor maior.")
        execSQLNATUREZARUBRICA(9220, "Alimentação - desconto", "Valor descontado referente a participação do trabalhador no custo ou em virtude de concessão do benefício em valor maior.")
        ' This reverses holiday pay for the current month that was paid in the previous month, or
        ' a holiday advance.
        execSQLNATUREZARUBRICA(9221, "Desconto de férias", "Valor correspondente a remuneração (dias) de férias do mês corrente pago no mês anterior ou adiantamento de férias.")
        ' Entry 9222 collects remaining taxes and contributions. Each major tax has its own code
        ' elsewhere in this list.
        execSQLNATUREZARUBRICA(9222, "Desconto de outros impostos e contribuições", "Desconto de outros impostos, taxas e contribuições, exceto Imposto de Renda Retido na Fonte, contribuição previdenciária e contribuições destinadas a outras entidades e fundos (Terceiros).")
        execSQLNATUREZARUBRICA(9223, "Previdência complementar - parte do empregado", "Valor descontado referente a participação do trabalhador no custo ou em virtude de concessão do benefício em valor maior.")
        execSQLNATUREZARUBRICA(9224, "FAPI - parte do empregado", "Valor descontado referente a participação do trabalhador no custo de Fundo de Aposentadoria Programada Individual - FAPI, ou em virtude de concessão do benefício em valor maior.")
        ' The public-servant supplementary pension is kept apart from the private plan in 9223 and
        ' from FAPI in 9224.
        execSQLNATUREZARUBRICA(9225, "Funpresp - parte do servidor", "Valor descontado referente a participação do trabalhador no custeio de Plano de Previdência Complementar do Servidor Público Federal.")
        '9230 - Contribuição sindical
        execSQLNATUREZARUBRICA(9230, "Contribuição Sindical - Compulsória", "Valor correspondente ao desconto da contribuição do empregado correspondente a um dia de trabalho, efetuado no mês de março de cada ano a título de contribuição sindical obrigatória.")
        ' Union deductions split into four kinds: compulsory (9230, one day's work taken in
        ' March), membership dues (9231), assistance fee (9232) and confederation fee (9233).
        execSQLNATUREZARUBRICA(9231, "Contribuição Sindical - Associativa", "Valor correspondente ao desconto referente à mensalidade sindical do empregado associado ao sindicato.")
        execSQLNATUREZARUBRICA(9232, "Contribuição Sindical - Assistencial", "Valor correspondente ao desconto da contribuição destinada ao custeio das atividades assistenciais do sindicato.")
        execSQLNATUREZARUBRICA(9233, "Contribuição sindical - Confederativa", "Valor correspondente ao desconto da contribuição destinada ao custeio do sistema confederativo.")

        '9250 - Seguro de vida
        execSQLNATUREZARUBRICA(9250, "Seguro de vida - desconto", "Valor descontado referente a participação do trabalhador no custo ou em virtude de concessão do benefício em valor maior.")

        '9254 - Empréstimos consignados (descontos)
        execSQLNATUREZARUBRICA(9254, "Empréstimos consignados - desconto", "Valor descontado de trabalhadores a título de empréstimos consignados, para repasse a instituição financeira consignatária.")

        '9255 - Empréstimos do empregador
        execSQLNATUREZARUBRICA(9255, "Empréstimos do empregador - desconto", "Valor descontado de trabalhadores a título de empréstimos efetuados pelo empregador ao trabalhador.")

        '9258 - Convênio desconto
        execSQLNATUREZARUBRICA(9258, "Convênios", "Valor descontado relativos a convênios diversos com empresas para fornecimento de produtos ou serviços ao empregado, sem pagamento imediato, mas com posterior desconto em folha de pagamento como farmácias, supermercados, etc.")

        '9270 - Danos e prejuízos causados pelo trabalhador
        execSQLNATUREZARUBRICA(9270, "Danos e prejuízos causados pelo trabalhador", "Valor descontado do trabalhador para reparar danos e prejuízos causados pelo mesmo ao empregador.")

        '9290 - Reembolso de verba indevidamente paga
        execSQLNATUREZARUBRICA(9290, "Desconto de pagamento indevido em meses anteriores", "Valor correspondente a desconto de verbas pagas indevidamente ao trabalhador em meses anteriores e que estão sendo descontadas no mês de referência, exceto valores relativos a assistência médica, alimentação, previdência complementar e seguro de vida.")

        '9299 - Outros descontos
        execSQLNATUREZARUBRICA(9299, "Outros descontos", "Outros descontos não previstos nos itens anteriores")

        '9901 - Bases de Cálculo dos Encargos Previdenciários e do FGTS
        execSQLNATUREZARUBRICA(9901, "Base de cálculo da contribuição previdenciária", "Valor total da base de cálculo da contribuição previdenciária.")
        ' Codes 9901 to 9904 hold totals of calculation bases, not earnings or deductions. Entry
        ' 9904 covers the termination FGTS base and 9902 the ordinary one.
        execSQLNATUREZARUBRICA(9902, "Total da base de cálculo do FGTS", "Valor total da base de cálculo do FGTS.")
        execSQLNATUREZARUBRICA(9903, "Total da base de cálculo do IRRF", "Valor total da base de cálculo do Imposto de Renda Retido na Fonte.")
        execSQLNATUREZARUBRICA(9904, "Total da base de cálculo do FGTS rescisório", "Valor total da base de cálculo do FGTS rescisório.")

        '9905 - Remuneração do Serviço Militar
        execSQLNATUREZARUBRICA(9905, "Serviço militar", "Valor não relativo a vencimento ou desconto, relativo à remuneração a que teria direito, se em atividade, o trabalhador afastado do trabalho para prestação do serviço militar obrigatório.")

        '9910 - Desconto de Prêmios de Seguros de Vida
        execSQLNATUREZARUBRICA(9910, "Seguros", "Valor não relativo a vencimento ou desconto, relativo a prêmio de seguro de vida em grupo pago pelo empregador a empresa de seguros como benefício do trabalhador.")

        '9911 - Serviços médico ou odontológico (empresas com menos de 20 empregados)
        execSQLNATUREZARUBRICA(9911, "Assistência Médica", "Valor não relativo a vencimento ou desconto, relativo à assistência prestada por serviço médico ou odontológico, próprio da empresa ou por ela conveniado, como benefício ao trabalhador.")

        '9930 - Salário Maternidade pago diretamente pela Previdência Social
        execSQLNATUREZARUBRICA(9930, "Salário maternidade pago pela Previdência Social", "Valor não relativo a vencimento ou desconto, correspondente a remuneração mensal da trabalhadora empregada durante a licença maternidade, quando paga pela Previdência Social, para informação das bases de cálculo do FGTS, e da contribuição previdenciária.")
        ' Maternity values paid by social security are informative only. They feed the FGTS and
        ' social-security bases, unlike 4050 and 4051, which the employer pays.
        execSQLNATUREZARUBRICA(9931, "13° salário maternidade pago pela Previdência Social", "Valor não relativo a vencimento ou desconto, correspondente ao 13° salário da trabalhadora empregada durante a licença maternidade, quando paga pela Previdência Social, para informação das bases de cálculo do FGTS, e da contribuição previdenciária.")

        ' 9932 - Auxílio Acidente do Trabalho
        execSQLNATUREZARUBRICA(9932, "Auxílio-acidente do trabalho", "Valor do benefício previdenciário pago por Previdência Social Oficial em função de afastamento por motivo de acidente de trabalho, para fins de apuração da base de cálculo do FGTS.")

        '9938 - Isenção IRRF Rendimentos 65 anos
        execSQLNATUREZARUBRICA(9938, "Isenção IRRF - 65 anos", "Valor da parcela isenta dos rendimentos de aposentadoria e pensão, transferência para a reserva remunerada ou reforma, correspondente ao 13º salário, pagos por órgão público de previdência oficial ou por entidade de previdência complementar, no caso de contribuinte com idade igual ou superior a 65 anos.")

        '9939 - Outros valores tributáveis
        execSQLNATUREZARUBRICA(9939, "Outros valores tributáveis", "Valor não relativo a vencimento ou desconto mas considerado como base de cálculo do FGTS, e/ou da contribuição previdenciária e/ou do Imposto de Renda Retido na Fonte.")

        ' Valores de Carácter Informativo

        '9950 - Horas extraordinárias - Banco de horas
        execSQLNATUREZARUBRICA(9950, "Horas extraordinárias - Banco de horas", "Quantidade (em número decimal com dois dígitos) de horas extraordinárias incorporadas ao banco de horas.")

        '9951 - Horas Extraordinárias / Banco de Horas
        execSQLNATUREZARUBRICA(9951, "Horas compensadas - Banco de horas", "Quantidade (em número decimal com dois dígitos) de horas compensadas no banco de horas.")

        '9989 - Outros valores informativos
        execSQLNATUREZARUBRICA(9989, "Outros valores informativos", "Outros valores informativos, que não sejam vencimentos nem descontos.")

    End Sub

    ''' <summary>
    ''' Criação da tabela: ProcessoAdmJud
    ''' </summary>
    Private Sub subCriaTabelas_ProcessoAdmJud()

        ' The table is built only when AuditaBaseDados returns False for the GPG and
        ' ProcessoAdmJud arguments. When it returns True, the procedure does nothing.
        If Not AuditaBaseDados("GPG", "ProcessoAdmJud", "", "", 0) Then

            ' glbSQL is shared state and this assignment replaces whatever it held. The statement
            ' is built by concatenating pieces, and every column piece ends with a comma.
            glbSQL = "CREATE TABLE ProcessoAdmJud ("
            glbSQL = glbSQL & " tpInscricao SMALLINT NOT NULL,"
            ' The inscription type and number are the first two key columns. Every row is
            ' therefore tied to one inscription.
            glbSQL = glbSQL & " nrInscricao FLOAT NOT NULL,"
            'S-2610
            glbSQL = glbSQL & " tpProcesso INT NOT NULL,"
            ' The process number is stored as text of up to 20 characters. Digit strings therefore
            ' keep any leading zeros.
            glbSQL = glbSQL & " nrProcesso VARCHAR(20) NOT NULL,"
            glbSQL = glbSQL & " indSusp INT NOT NULL,"
            ' The decision date is the only nullable column. Every insert must supply all the
            ' other columns.
            glbSQL = glbSQL & " dtDecisao DATE NULL,"
            glbSQL = glbSQL & " indDeposito INT NOT NULL,"
            ' The state and court columns are fixed at two characters, so longer values do not
            ' fit.
            glbSQL = glbSQL & " ufVara VARCHAR(2) NOT NULL,"
            glbSQL = glbSQL & " codMunicipio INT NOT NULL,"
            glbSQL = glbSQL & " idVara VARCHAR(2) NOT NULL,"
            'S-2698
            glbSQL = glbSQL & " indAutoria INT NOT NULL,"

            ' The four-column key allows the same process number under another process type or
            ' inscription, for example type 1 and type 2 with one number. A second row repeating
            ' all four values is rejected. New columns go above this line, each ending with a
            ' comma.
            glbSQL = glbSQL & " PRIMARY KEY(tpInscricao, nrInscricao, tpProcesso, nrProcesso))"

            ' The statement runs through supCreateRecordset with the global database and ODBC
            ' handles, a dynamic recordset type and the platform value. A False result calls
            ' subTrataErro and nothing more is done.
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RSOpenDynamic, glbPlataforma) Then subTrataErro()

        End If

    End Sub

End Module
