' Supplies a fixed catalogue of payroll rubric natures and creates the ProcessoAdmJud table, as
' two private setup routines of this module. PopulaNaturezaRubrica makes one
' execSQLNATUREZARUBRICA call per catalogue entry, each with a numeric code, a short title and a
' long description, in ascending code order. subCriaTabelas_ProcessoAdmJud first asks
' AuditaBaseDados whether the table is already known and only then builds a CREATE TABLE statement
' in the shared glbSQL variable and runs it through supCreateRecordset. The table routine reads
' the globals glbSQL, glbDatabase, glbDataBaseODBC and glbPlataforma, so they must be set before
' it is called. Neither routine returns a value to its caller.
Imports SULibrary

''' <summary>
''' Module-level routines share globals rather than passing state around, so any routine that writes
''' glbSQL replaces whatever another routine left there.
''' </summary>
Module DatabaseSetup

    ''' <summary>
    ''' Walks the whole rubric-nature catalogue as a straight run of calls with no branching, loop
    ''' or error check here, so every entry is handed over on each run. Codes rise from 1000 to
    ''' 9989, and the thousands digit groups them: 1xxx earnings and allowances, 2xxx prizes and
    ''' miscellaneous items, 3xxx payments to individual contributors and partners, 4xxx sickness
    ''' and maternity pay, 5xxx thirteenth salary and advances, 6xxx termination items, 7001
    ''' pensions, 92xx deductions and 99xx informational totals. Adding an entry means one more call
    ''' with an unused code placed in its group.
    ''' </summary>
    Private Sub PopulaNaturezaRubrica()

        ' Argument order is code, title, description. The code is an integer and the two texts are
        ' plain Portuguese literals, so any title or description edit changes only the string
        ' passed, not the key.
        execSQLNATUREZARUBRICA(1000, "Salário, vencimento, soldo ou subsídio.", "Corresponde ao salário básico contratual do empregado contratado de acordo com a CLT e a remuneração mensal do servidor público, civil ou militar. Deve ser classificada nesse código também, a remuneração paga ao trabalhador afastado por motivo de doença ou acidente de trabalho, por período de até 15 dias.")
        ' DSR (1002) is the paid weekly rest computed over variable items such as overtime (1003);
        ' its deduction counterpart for absences and lateness is 9210 further down.
        execSQLNATUREZARUBRICA(1002, "Descanso semanal remunerado - DSR", "Valor correspondente a um dia de trabalho do empregado, incidente sobre as verbas de natureza variável, tais como: horas extras, adicional noturno, produção, comissão, etc.")
        execSQLNATUREZARUBRICA(1003, "Horas extraordinárias", "Valor correspondente a hora de trabalho do empregado, acrescido de percentual de no mínimo, 50%.")
        ' 1004 covers overtime first sent to the hour bank and then paid because it was never
        ' compensated. The hour-bank quantities themselves are the informational codes 9950 and
        ' 9951 at the end of the list.
        execSQLNATUREZARUBRICA(1004, "Horas extraordinárias – Indenização de banco de horas", "Valor correspondente a pagamento das horas extraordinárias, inicialmente destinadas para o banco de horas e que não foram compensadas.")
        execSQLNATUREZARUBRICA(1005, "Direito de arena", "Valores pagos ao atleta a título direito de arena decorrente do espetáculo. 1007 Luvas e premiações Valores pagos ao atleta a título de prêmios e luvas.")
        execSQLNATUREZARUBRICA(1009, "Salário-família – complemento", "Valor pago ao trabalhador, excedente ao valor do salário-família fixado pela previdência social.")
        execSQLNATUREZARUBRICA(1010, "Salário in natura - pagos em bens ou serviços", "Salário in natura, também conhecido por salário utilidade, que correspondente ao valor pago ao trabalhador em bens ou serviços.")
        execSQLNATUREZARUBRICA(1011, "Sobreaviso", "Valor correspondente a um percentual da hora normal de trabalho do empregado, estipulado em acordo ou convenção coletiva.")
        ' The 102x block splits vacation pay by how it is granted. 1021 and 1022 differ only by
        ' the 20-day threshold in their titles: an extra vacation bonus of 25 days of salary falls
        ' under 1021, one of 15 days under 1022.
        execSQLNATUREZARUBRICA(1020, "Férias – gozadas", "Valor correspondente a remuneração a que faz jus na época da concessão das férias e o adicional constitucional a que o empregado adquiriu direito, inclusive o adiantamento de férias, quando pagas antecipadamente.")
        execSQLNATUREZARUBRICA(1021, "Férias - abono ou gratificação de férias superior a 20 dias", "Remuneração a título de abono de férias, desde que excedente a 20 (vinte) dias do salário (art. 144 da CLT) e concedido em virtude de cláusula contratual, do regulamento da empresa, de convenção ou acordo coletivo.")
        execSQLNATUREZARUBRICA(1022, "Férias - abono ou gratificação de férias não excedente a 20 dias", "Remuneração a título de abono de férias, desde que não excedente a 20 (vinte) dias do salário (art. 144 da CLT) e concedido em virtude de cláusula contratual, do regulamento da empresa, de convenção ou acordo coletivo.")
        execSQLNATUREZARUBRICA(1023, "Férias - abono pecuniário", "Valor correspondente a conversão em dinheiro de 1/3 dos dias de férias a que o empregado adquiriu direito, inclusive o adicional constitucional.")
        execSQLNATUREZARUBRICA(1024, "Férias - o dobro na vigência do contrato", "Valor correspondente a remuneração a que faz jus na época da concessão das férias, concedidas após o prazo de concessão, inclusive o adicional constitucional.")
        ' Premium leave has two codes: 1040 for pay during the leave itself and 1041 for
        ' converting that leave into money.
        execSQLNATUREZARUBRICA(1040, "Licença-prêmio", "Valor da remuneração mensal do trabalhador, pago a título de licença-prêmio, em decorrência de afastamento do trabalho.")
        execSQLNATUREZARUBRICA(1041, "Licença-prêmio indenizada", "Valor correspondente à conversão em dinheiro da licença-prêmio.")
        ' Codes ending in 99 (1099, 1299, 9299) close their block as catch-all "other" entries. An
        ' item that fits no specific code in the 10xx salary range goes to 1099 rather than a new
        ' number.
        execSQLNATUREZARUBRICA(1099, "Outras verbas salariais", "Outras verbas salariais não previstas nos itens anteriores.")
        ' The 12xx block holds additions paid on top of salary: function, hazard, transfer, night
        ' work, seniority, commissions, tips and similar bonuses, ending with catch-all 1299.
        execSQLNATUREZARUBRICA(1201, "Adicional de função / cargo confiança", "Adicional ou gratificação concedida em virtude de cargo ou função de confiança. 1202 Adicional de insalubridade Adicional por serviços em condições de insalubridade.")
        execSQLNATUREZARUBRICA(1203, "Adicional de periculosidade", "Adicional por serviços em condições perigosas.")
        execSQLNATUREZARUBRICA(1204, "Adicional de transferência", "Adicional pago em razão de transferência de empregado, pago regularmente.")
        ' The night-work description names a minimum of 20% of the normal hour. For a normal hour
        ' of 10.00 that is at least 2.00 extra per night hour worked.
        execSQLNATUREZARUBRICA(1205, "Adicional noturno", "Valor correspondente a, no mínimo, 20% do valor da hora normal, trabalho realizado em horário noturno (de 22:00 hs. a 05:00 hs. na atividade urbana e de 20:00 hs. a 04:00 hs. na atividade rural) – conforme art. 7º, inciso IX.")
        execSQLNATUREZARUBRICA(1206, "Adicional por tempo de serviço", "Verba paga ao trabalhador em virtude do tempo de serviço para o mesmo empregador - convenção coletiva / estatuto da empresa (anuênio, quinquênio, etc.).")
        execSQLNATUREZARUBRICA(1207, "Comissões, porcentagens, produção", "Valor pago ao trabalhador pela contraprestação de serviço, normalmente baseada em um percentual sobre as vendas totais desse trabalhador.")
        execSQLNATUREZARUBRICA(1208, "Gueltas", "Gratificações pagas por fornecedores diretamente ao empregado, ou repassadas pelo empregador.")
        execSQLNATUREZARUBRICA(1209, "Gorjetas", "Gorjetas pagas por clientes diretamente ao empregado, ou repassadas pelo empregador.")
        execSQLNATUREZARUBRICA(1210, "Gratificação por acordo ou convenção coletiva", "Verba estabelecida em contrato ou convenção coletiva de trabalho.")
        execSQLNATUREZARUBRICA(1211, "Gratificações", "Gratificações pagas por liberalidade do empregador ou ajustadas, expressas ou tácitas não pactuadas em acordos ou convenções coletivas, tais como produtividade, etc.")
        execSQLNATUREZARUBRICA(1213, "Quebra de caixa", "Valor pago para cobrir os riscos assumidos pelo empregado que trabalha com manuseio de valores, para compensar eventuais descontos ou diferenças de numerários. 1215 Adicional de Unidocência Adicional de Unidocência para Professores de 1ª a 4ª série")
        ' 1230 is pay for a worker on leave for union duties, kept in the additions block rather
        ' than the salary block.
        execSQLNATUREZARUBRICA(1230, "Remuneração do dirigente sindical", "Remuneração paga ao trabalhador afastado, durante o exercício da atividade sindical.")
        execSQLNATUREZARUBRICA(1299, "Outros Adicionais", "Valores pagos a trabalhadores relativos a outros adicionais não previstos nos itens anteriores.")
        ' PLR is the single code in the 13xx range, between the additions and the scholarships.
        execSQLNATUREZARUBRICA(1300, "PLR – Participação em Lucros ou Resultados", "Valor pago ao empregado a título de participação em lucros ou resultados da empresa, de acordo com lei específica.")
        ' 1350 to 1352 separate scholarships by recipient: intern, medical resident, and any other
        ' researcher or professional. 1352 explicitly excludes the first two.
        execSQLNATUREZARUBRICA(1350, "Bolsa de estudo - estagiário", "Valor pago ao estagiário em atividades práticas de complementação do currículo escolar, inclusive os valores pagos a título de recesso remunerado. Lei nº 11.788 de 25/09/2008.")
        execSQLNATUREZARUBRICA(1351, "Bolsa de estudo – médico residente", "Valor pago ao médico residente a título de bolsa de estudo.")
        execSQLNATUREZARUBRICA(1352, "Bolsa de estudo ou pesquisa", "Valor pago a professores, pesquisadores e demais profissionais com a finalidade de estudos ou pesquisa, exceto pagamentos a estagiário e médico-residente.")
        ' The 14xx block holds bonuses and reimbursed aids: childcare, nanny, medical, education,
        ' family allowance and remote-site support.
        execSQLNATUREZARUBRICA(1401, "Abono", "Qualquer abono concedido de forma espontânea pelo empregador ou em virtude de acordo ou convenção coletiva, norma, etc.")
        execSQLNATUREZARUBRICA(1402, "Abono PIS / PASEP", "Abono e/ou rendimento do PIS / PASEP repassado pela empresa")
        execSQLNATUREZARUBRICA(1403, "Abono legal", "As importâncias recebidas a título de ganhos eventuais e os abonos expressamente desvinculados do salário, por força da lei.")
        ' The nanny and day-care texts (1404 and 1406) both carry an age limit of 6 years for the
        ' child.
        execSQLNATUREZARUBRICA(1404, "Auxílio babá", "O reembolso babá, limitado ao menor salário de contribuição mensal e condicionado à comprovação do registro na carteira de trabalho e previdência social da empregada, do pagamento da remuneração e do recolhimento da contribuição previdenciária, pago em conformidade com a legislação trabalhista, observado o limite máximo de 6 (seis) anos de idade da criança.")
        execSQLNATUREZARUBRICA(1405, "Assistência médica", "O valor pago diretamente ao trabalhador a título de assistência médica ou odontológica, inclusive o reembolso de despesas com medicamentos, óculos, aparelhos ortopédicos, despesas médico hospitalares e outras similares.")
        execSQLNATUREZARUBRICA(1406, "Auxílio-creche", "O reembolso creche pago em conformidade com a legislação trabalhista, observado o limite máximo de 6 (seis) anos de idade da criança, quando devidamente comprovadas as despesas realizadas.")
        execSQLNATUREZARUBRICA(1407, "Auxílio-educação", "Valor relativo a plano educacional, ou bolsa de estudo, que vise à educação básica de empregados e seus dependentes e, desde que vinculada às atividades desenvolvidas pela empresa, à educação profissional e tecnológica de empregados, nos termos da Lei nº 9.394, de 20 de dezembro de 1996, e: 1) não seja utilizado em substituição de parcela salarial; 2) o valor mensal do plano educacional ou bolsa de estuado, considerado individualmente, não ultrapasse 5% (cinco por cento) da remuneração do segurado a que se destina ou o valor correspondente a uma vez e meia o valor do limite mínimo mensal do salário de contribuição, o que for maior.")
        ' 1409 is the legal family allowance itself; any amount paid above it uses 1009 in the
        ' salary block instead.
        execSQLNATUREZARUBRICA(1409, "Salário-família", "Valor do salário-família, pago no valor limite legal, em virtude do número de filhos menores de 14 anos, ou inválidos de qualquer idade.")
        execSQLNATUREZARUBRICA(1410, "Auxílio – Locais de difícil acesso", "Valor correspondente a transporte, habitação e alimentação fornecido pelo empregador ao empregado contratado para trabalhar em localidade distante da sua residência, em canteiro de obras ou local que, por força da atividade, exija deslocamento e estada.")
        ' 16xx holds cost aids and expense reimbursements. 1602 is a single payment on transfer,
        ' unlike 1204 in the additions block, which is paid regularly.
        execSQLNATUREZARUBRICA(1601, "Ajuda de custo - aeronauta", "E o adicional mensal recebidos pelo aeronauta nos termos da lei nº 5.929, de 30 de outubro de 1973.")
        execSQLNATUREZARUBRICA(1602, "Ajuda de custo de transferência", "Valor pago ao trabalhador em parcela única, em razão de transferência de seu local trabalho (art. 470 CLT).")
        ' 1620, 1621 and 1629 split reimbursements into vehicle use, travel excluding vehicles,
        ' and any other expense.
        execSQLNATUREZARUBRICA(1620, "Ressarcimento de despesas pelo uso de veículo do empregado", "Ressarcimento de despesas ao trabalhador, pela utilização de veículo de sua propriedade.")
        execSQLNATUREZARUBRICA(1621, "Ressarcimento de despesas de viagem, exceto despesas com veículos", "Ressarcimento de despesas pagas com recursos do trabalhador em viagens a trabalho.")
        execSQLNATUREZARUBRICA(1629, "Ressarcimento de outras despesas", "Ressarcimento de outras despesas pagas pelo trabalhador, não previstas nos itens anteriores.")
        ' Per-diem codes depend on the 50% threshold in their titles. With a base salary of
        ' 2000.00, a per diem totalling 900.00 fits 1651 because it stays within 1000.00, while
        ' 1200.00 fits 1652.
        execSQLNATUREZARUBRICA(1651, "Diárias de viagem – até 50% do salário", "Valor pago ao empregado a título de diária de viagem, desde que não exceda a 50% do seu salário-base mensal.")
        execSQLNATUREZARUBRICA(1652, "Diárias de viagem – acima de 50% do salário", "Valor pago ao empregado a título de diária de viagem, superior a 50% do salário-base mensal.")
        ' 18xx holds in-kind support paid as money: food, maritime food, housing and transport.
        execSQLNATUREZARUBRICA(1801, "Alimentação", "Valor pago a título de auxílio alimentação.")
        execSQLNATUREZARUBRICA(1802, "Etapas (marítimos)", "Valor pago ao trabalhador marítimo, a título de alimentação.")
        execSQLNATUREZARUBRICA(1805, "Moradia", "Valor pago ao trabalhador a título de auxílio moradia")
        execSQLNATUREZARUBRICA(1810, "Transporte", "Valor pago ao trabalhador ou estagiário a título de auxílio transporte.")
        execSQLNATUREZARUBRICA(2501, "Prêmios", "Prêmios diversos pagos ao trabalhador.")
        ' 2901 is a loan paid out to the worker; its later recovery is deduction code 9255.
        execSQLNATUREZARUBRICA(2901, "Empréstimos", "Valor pago pelo empregador ao trabalhador a título de empréstimo para posterior desconto")
        execSQLNATUREZARUBRICA(2902, "Vestuário e equipamentos", "Valor correspondente a vestuários, equipamentos e outros acessórios fornecidos ao empregado e utilizados no local de trabalho para prestação dos respectivos serviços")
        execSQLNATUREZARUBRICA(2920, "Reembolsos diversos", "Valor relativo a reembolsos diversos referentes a descontos indevidos efetuados em competências anteriores")
        ' 2930 is used on both sides of a shortfall: as the credit in the month when deductions
        ' exceed earnings, and as the matching deduction in later months.
        execSQLNATUREZARUBRICA(2930, "Insuficiência de saldo", "Valor lançado em folha de pagamento para cobertura de excesso de descontos em relação a vencimentos. Classificar nessa opção, tanto o valor do vencimento no mês em que houver a insuficiência de saldo, como o respectivo desconto no(s) mês(es) posteriores.")
        ' The 35xx block covers people without an employment bond. 3501 and 3502 differ only by
        ' freight services, and 3505, 3506 and 3508 split pro-labore by employed directors,
        ' non-employed directors and owners.
        execSQLNATUREZARUBRICA(3501, "Prestação de serviços – Transportador Autônomo", "Valor pago a contribuintes individuais em trabalhos de natureza eventual e sem vínculo trabalhista, na prestação de serviços de fretes e carretos.")
        execSQLNATUREZARUBRICA(3502, "Prestação de serviços, exceto transportador autônomo", "Valores pagos a contribuintes individuais em trabalhos de natureza eventual e sem vínculo trabalhista, na prestação de serviços, exceto fretes e carretos.")
        execSQLNATUREZARUBRICA(3505, "Retiradas (pró-labore) de diretores empregados", "Pró-labore ou retirada (remuneração) paga a diretores empregados (CLT).")
        execSQLNATUREZARUBRICA(3506, "Retiradas (pró-labore) de diretores não empregados", "Pró-labore ou retirada (remuneração) paga a diretores não empregados.")
        execSQLNATUREZARUBRICA(3508, "Retiradas (pró-labore) de proprietários ou sócios", "Pró-labore ou retirada (remuneração) paga a proprietários ou sócios da empresa.")
        execSQLNATUREZARUBRICA(3509, "Honorários a conselheiros", "Valor correspondente a honorários pagos a membros de conselho")
        execSQLNATUREZARUBRICA(3520, "Remuneração de cooperado", "Pagamento de remuneração a cooperado vinculado a cooperativa de trabalho")
        ' 4010 is the employer's top-up of sickness pay; maternity pay paid by the employer is
        ' 4050, and its thirteenth-salary share is 4051.
        execSQLNATUREZARUBRICA(4010, "Complementação salarial de auxílio-doença", "Valor pago pela empresa relativo a complementação salarial de auxílio-doença, extensiva à totalidade dos empregados.")
        execSQLNATUREZARUBRICA(4050, "Salário maternidade", "Valor correspondente a remuneração mensal da trabalhadora empregada durante a licença maternidade, quando paga pelo empregador.")
        execSQLNATUREZARUBRICA(4051, "Salário maternidade – 13° salário", "Valor correspondente ao 13° salário pago pelo empregador, no período de licença maternidade.")
        ' 5001 excludes both the first installment (5504) and the amount paid on termination
        ' (6002), so one thirteenth-salary payment maps to exactly one of these codes.
        execSQLNATUREZARUBRICA(5001, "13º salário", "Valor relativo ao 13° salário pago ao empregado, exceto se relativo à primeira parcela ou se pago em rescisão contratual. Nessa opção devem ser classificadas também o valor pago mensalmente ao trabalhador avulso, a título de 13° salário.")
        execSQLNATUREZARUBRICA(5005, "13° salário complementar", "Valor do 13° salário complementar relativo a diferenças apuradas após o dia 20 de dezembro.")
        ' Advances in the 55xx block are matched by deductions later in the list. An advance paid
        ' under 5501 is recovered under 9200, and a first thirteenth-salary installment under 5504
        ' is taken back under 9214, which 9200 excludes.
        execSQLNATUREZARUBRICA(5501, "Adiantamento de salário", "Valor relativo a pagamento efetuado a título de adiantamento, antecipação ou pagamento parcial de folha de salários.")
        execSQLNATUREZARUBRICA(5504, "13º salário - 1ª parcela", "Valor relativo a pagamento da primeira parcela (adiantamento) do 13° salário.")
        execSQLNATUREZARUBRICA(5510, "Adiantamento de benefícios previdenciários", "Valor relativo a adiantamento de benefícios a serem pagos pela Previdência Social Oficial.")
        ' The 60xx block lists items paid on termination: salary balance, thirteenth salary on
        ' paid notice (6001) versus proportional thirteenth (6002), notice indemnity, and the
        ' different vacation cases.
        execSQLNATUREZARUBRICA(6000, "Saldo de salários na rescisão contratual", "Valor correspondente aos dias trabalhados no mês da rescisão contratual.")
        execSQLNATUREZARUBRICA(6001, "13º salário relativo ao aviso-prévio indenizado", "Valor correspondente ao 13° salário incidente sobre o aviso-prévio indenizado.")
        execSQLNATUREZARUBRICA(6002, "13° salário proporcional na rescisão", "Valor correspondente ao 13° salário proporcional pago na rescisão do contrato de trabalho, exceto o pago sobre o aviso-prévio indenizado.")
        execSQLNATUREZARUBRICA(6003, "Indenização compensatória do aviso-prévio", "Valor da maior remuneração do trabalhador, correspondente ao número de dias relativo ao aviso prévio, calculado de acordo com o tempo de serviço do empregado.")
        execSQLNATUREZARUBRICA(6004, "Férias - o dobro na rescisão", "Valor correspondente a remuneração a que faz jus a época da rescisão contratual, correspondente a férias não concedidas no prazo legal, inclusive o adicional constitucional.")
        ' The proportional-vacation text counts a month when more than 14 days were worked in it:
        ' 15 days in the final month adds one twelfth, 14 days adds nothing.
        execSQLNATUREZARUBRICA(6006, "Férias proporcionais", "Valor correspondente a 1/12 avos da remuneração a que faz jus a época da rescisão contratual, fração superior a 14 dias por mês de trabalho, inclusive a projeção do aviso-prévio indenizado.")
        execSQLNATUREZARUBRICA(6007, "Férias vencidas na rescisão", "Valor correspondente a remuneração a que faz jus a época da rescisão contratual, correspondente a férias vencidas, mas dentro do prazo concessivo, inclusive o adicional constitucional.")
        ' 61xx holds termination indemnities tied to specific legal articles, with 6129 as the
        ' catch-all for other indemnities.
        execSQLNATUREZARUBRICA(6101, "Indenização compensatória - multa rescisória 20 ou 40% (CF/88)", "Valor pago ao empregado a título de indenização por demissão sem justa causa ou culpa recíproca (essa reconhecida pela justiça do trabalho), por ocasião da rescisão do contrato de trabalho.")
        execSQLNATUREZARUBRICA(6102, "Indenização do art. 9º lei nº 7.238/84", "Valor pago ao empregado a título de indenização quando a dispensa ocorrer sem justa causa dentro dos trinta dias que antecedem a data base.")
        execSQLNATUREZARUBRICA(6103, "Indenização do art. 14 da lei nº 5.889, de 8 de junho de 1973", "Valor pago ao safrista, a título de indenização do tempo de serviço, importância correspondente a 1/12 (um doze avos) do salário mensal, por mês de serviço ou fração superior a 14 (quatorze) dias.")
        execSQLNATUREZARUBRICA(6104, "Indenização do art. 479 da CLT", "Valor correspondente a metade da remuneração devida ate o termino do contrato a prazo determinado em caso de rescisão antecipada.")
        execSQLNATUREZARUBRICA(6105, "Indenização recebida a título de incentivo a demissão.", "Valor pago a título de incentivo a demissão em Programas de Demissão Voluntária – PDV.")
        execSQLNATUREZARUBRICA(6106, "Multa do art. 477 da CLT.", "Valor pago ao trabalhador por atraso no pagamento de rescisão do contrato de trabalho (art. 477 da CLT, § 8º)")
        execSQLNATUREZARUBRICA(6107, "Indenização por quebra de estabilidade", "Valor pago ao empregado a título de indenização por desligamento durante período de estabilidade legal, ou estabilidade derivada de acordo ou convenção coletiva de trabalho.")
        execSQLNATUREZARUBRICA(6129, "Outras Indenizações", "Valor pago ao empregado a título de outras indenizações previstas em leis ou em Instrumentos Coletivos de Trabalho, exceto as previstas nos itens anteriores.")
        ' 69xx holds termination-time deductions taken from the worker: unserved notice (6901) and
        ' the early-exit fine on a fixed-term contract (6904).
        execSQLNATUREZARUBRICA(6901, "Desconto do aviso-prévio", "Valor correspondente a 30 dias de salário descontado do trabalhador que tenha pedido demissão e não cumpriu aviso-prévio.")
        execSQLNATUREZARUBRICA(6904, "Multa prevista no art. 480 da CLT", "Valor descontado do empregado pela rescisão antecipada, por iniciativa do empregado, do contrato de trabalho a termo.")
        ' 7001 stands alone for pensions and retirement pay from public social security.
        execSQLNATUREZARUBRICA(7001, "Proventos", "Proventos de Aposentadoria, Reserva, Reforma ou Pensão Pagos por Previdência Pública")
        ' From here the 92xx entries are deductions. 9200 recovers advances in general but leaves
        ' the first thirteenth-salary installment to 9214.
        execSQLNATUREZARUBRICA(9200, "Desconto de Adiantamentos", "Valor relativo a descontos a título de adiantamentos em geral, como de salários e outros, exceto a 1a. parcela do 13° salário.")
        ' 9201 and 9203 are the withheld social security contribution and income tax; 9207 is kept
        ' apart for tax on income received cumulatively.
        execSQLNATUREZARUBRICA(9201, "Contribuição Previdenciária", "Valor descontado a título de contribuição previdenciária.")
        execSQLNATUREZARUBRICA(9203, "Imposto de renda retido na fonte", "Valor descontado a título de imposto de renda retido na fonte – IRRF.")
        execSQLNATUREZARUBRICA(9207, "Imposto de renda sobre rendimentos recebidos acumuladamente", "Imposto de renda retido na fonte sobre rendimentos recebidos acumuladamente.")
        execSQLNATUREZARUBRICA(9208, "Atrasos", "Valor descontado, correspondente a atrasos no início da jornada de trabalho ou à saída antecipada do empregado.")
        ' 9208, 9209 and 9210 split absence deductions into lateness or early exit, full absences,
        ' and the rest-day pay lost over both; interns use 9211 instead.
        execSQLNATUREZARUBRICA(9209, "Faltas", "Valor descontado, correspondente a faltas do empregado ao trabalho.")
        execSQLNATUREZARUBRICA(9210, "DSR s/faltas e atrasos", "Valor descontado correspondente ao Descanso Semanal Remunerado – DSR, calculado sobre faltas e atrasos do empregado.")
        execSQLNATUREZARUBRICA(9211, "Faltas e atrasos - estagiários", "Valor descontado correspondente a faltas, atrasos no início da jornada ou à saída antecipada do estagiário.")
        execSQLNATUREZARUBRICA(9213, "Pensão alimentícia", "Valor descontado correspondente a pensão alimentícia sobre o salário mensal, 13° salário, PLR e férias.")
        execSQLNATUREZARUBRICA(9214, "13° salário – desconto da primeira parcela", "Valor correspondente ao desconto da antecipação (primeira parcela) do 13° salário.")
        ' Benefit cost-sharing deductions (transport, medical, food, pension plans, life
        ' insurance) appear as separate codes, so each benefit's share is kept under its own
        ' number.
        execSQLNATUREZARUBRICA(9216, "Desconto de valetransporte", "Valor do desconto do vale-transporte referente a participação do trabalhador no custo ou em virtude de concessão do benefício em valor maior.")
        execSQLNATUREZARUBRICA(9217, "Contribuição a Outras Entidades e Fundos", "Valor descontado de trabalhadores, relativo a contribuições destinadas a outras entidades e fundos (Terceiros), como por exemplo, Sest, Senat, etc., devidas por algumas categorias de contribuintes individuais.")
        execSQLNATUREZARUBRICA(9218, "Retenções judiciais", "Valor descontado relativo a retenções de verbas devidas a trabalhadores por ordem judicial, exceto pensão alimentícia")
        execSQLNATUREZARUBRICA(9219, "Desconto de assistência médica ou odontológica", "Valor descontado referente a participação do trabalhador no custo de assistência médica ou odontológica, ou em virtude de concessão do benefício em valor maior.")
        execSQLNATUREZARUBRICA(9220, "Alimentação – desconto", "Valor descontado referente a participação do trabalhador no custo ou em virtude de concessão do benefício em valor maior.")
        execSQLNATUREZARUBRICA(9221, "Desconto de férias", "Valor correspondente a remuneração (dias) de férias do mês corrente pago no mês anterior ou adiantamento de férias.")
        execSQLNATUREZARUBRICA(9222, "Desconto de outros impostos e contribuições", "Desconto de outros impostos, taxas e contribuições, exceto Imposto de Renda Retido na Fonte, contribuição previdenciária e contribuições destinadas a outras entidades e fundos (Terceiros).")
        execSQLNATUREZARUBRICA(9223, "Previdência complementar – parte do empregado", "Valor descontado referente a participação do trabalhador no custo ou em virtude de concessão do benefício em valor maior.")
        execSQLNATUREZARUBRICA(9224, "FAPI – parte do empregado", "Valor descontado referente a participação do trabalhador no custo de Fundo de Aposentadoria Programada Individual – FAPI, ou em virtude de concessão do benefício em valor maior.")
        execSQLNATUREZARUBRICA(9225, "Funpresp – parte do servidor", "Valor descontado referente a participação do trabalhador no custeio de Plano de Previdência Complementar do Servidor Público Federal.")
        ' 9230 to 9233 split union contributions into compulsory, membership, assistance and
        ' confederative kinds.
        execSQLNATUREZARUBRICA(9230, "Contribuição Sindical – Compulsória", "Valor correspondente ao desconto da contribuição do empregado correspondente a um dia de trabalho, efetuado no mês de março de cada ano a título de contribuição sindical obrigatória.")
        execSQLNATUREZARUBRICA(9231, "Contribuição Sindical – Associativa", "Valor correspondente ao desconto referente à mensalidade sindical do empregado associado ao sindicato.")
        execSQLNATUREZARUBRICA(9232, "Contribuição Sindical – Assistencial", "Valor correspondente ao desconto da contribuição destinada ao custeio das atividades assistenciais do sindicato.")
        execSQLNATUREZARUBRICA(9233, "Contribuição sindical – Confederativa", "Valor correspondente ao desconto da contribuição destinada ao custeio do sistema confederativo.")
        execSQLNATUREZARUBRICA(9250, "Seguro de vida – desconto", "Valor descontado referente a participação do trabalhador no custo ou em virtude de concessão do benefício em valor maior.")
        ' Loan deductions depend on who lent: 9254 for payroll-linked loans passed on to a
        ' financial institution, 9255 for loans the employer made.
        execSQLNATUREZARUBRICA(9254, "Empréstimos consignados – desconto", "Valor descontado de trabalhadores a título de empréstimos consignados, para repasse a instituição financeira consignatária.")
        execSQLNATUREZARUBRICA(9255, "Empréstimos do empregador – desconto", "Valor descontado de trabalhadores a título de empréstimos efetuados pelo empregador ao trabalhador.")
        execSQLNATUREZARUBRICA(9258, "Convênios", "Valor descontado relativos a convênios diversos com empresas para fornecimento de produtos ou serviços ao empregado, sem pagamento imediato, mas com posterior desconto em folha de pagamento como farmácias, supermercados, etc.")
        execSQLNATUREZARUBRICA(9270, "Danos e prejuízos causados pelo trabalhador", "Valor descontado do trabalhador para reparar danos e prejuízos causados pelo mesmo ao empregador.")
        ' 9290 recovers amounts paid in error in earlier months but excludes medical, food,
        ' pension plan and life insurance, which keep their own deduction codes.
        execSQLNATUREZARUBRICA(9290, "Desconto de pagamento indevido em meses anteriores", "Valor correspondente a desconto de verbas pagas indevidamente ao trabalhador em meses anteriores e que estão sendo descontadas no mês de referência, exceto valores relativos a assistência médica, alimentação, previdência complementar e seguro de vida.")
        execSQLNATUREZARUBRICA(9299, "Outros descontos", "Outros descontos não previstos nos itens anteriores")
        ' The 99xx block is neither earning nor deduction. 9901 to 9904 carry calculation bases,
        ' and later entries carry benefits, exemptions and quantities.
        execSQLNATUREZARUBRICA(9901, "Base de cálculo da contribuição previdenciária", "Valor total da base de cálculo da contribuição previdenciária.")
        execSQLNATUREZARUBRICA(9902, "Total da base de cálculo do FGTS", "Valor total da base de cálculo do FGTS.")
        execSQLNATUREZARUBRICA(9903, "Total da base de cálculo do IRRF", "Valor total da base de cálculo do Imposto de Renda Retido na Fonte.")
        execSQLNATUREZARUBRICA(9904, "Total da base de cálculo do FGTS rescisório", "Valor total da base de cálculo do FGTS rescisório.")
        execSQLNATUREZARUBRICA(9905, "Serviço militar", "Valor não relativo a vencimento ou desconto, relativo à remuneração a que teria direito, se em atividade, o trabalhador afastado do trabalho para prestação do serviço militar obrigatório.")
        execSQLNATUREZARUBRICA(9910, "Seguros", "Valor não relativo a vencimento ou desconto, relativo a prêmio de seguro de vida em grupo pago pelo empregador a empresa de seguros como benefício do trabalhador.")
        execSQLNATUREZARUBRICA(9911, "Assistência Médica", "Valor não relativo a vencimento ou desconto, relativo à assistência prestada por serviço médico ou odontológico, próprio da empresa ou por ela conveniado, como benefício ao trabalhador.")
        ' 9930 and 9931 mirror 4050 and 4051, but for maternity pay made by social security rather
        ' than the employer, so the amounts serve only the FGTS and social security bases.
        execSQLNATUREZARUBRICA(9930, "Salário maternidade pago pela Previdência Social", "Valor não relativo a vencimento ou desconto, correspondente a remuneração mensal da trabalhadora empregada durante a licença maternidade, quando paga pela Previdência Social, para informação das bases de cálculo do FGTS, e da contribuição previdenciária.")
        execSQLNATUREZARUBRICA(9931, "13° salário maternidade pago pela Previdência Social", "Valor não relativo a vencimento ou desconto, correspondente ao 13° salário da trabalhadora empregada durante a licença maternidade, quando paga pela Previdência Social, para informação das bases de cálculo do FGTS, e da contribuição previdenciária.")
        execSQLNATUREZARUBRICA(9932, "Auxílio-acidente do trabalho", "Valor do benefício previdenciário pago por Previdência Social Oficial em função de afastamento por motivo de acidente de trabalho, para fins de apuração da base de cálculo do FGTS.")
        execSQLNATUREZARUBRICA(9938, "Isenção IRRF – 65 anos", "Valor da parcela isenta dos rendimentos de aposentadoria e pensão, transferência para a reserva remunerada ou reforma, correspondente ao 13º salário, pagos por órgão público de previdência oficial ou por entidade de previdência complementar, no caso de contribuinte com idade igual ou superior a 65 anos.")
        execSQLNATUREZARUBRICA(9939, "Outros valores tributáveis", "Valor não relativo a vencimento ou desconto mas considerado como base de cálculo do FGTS, e/ou da contribuição previdenciária e/ou do Imposto de Renda Retido na Fonte.")
        ' 9950 and 9951 hold hour quantities in decimal with two digits rather than money. Ninety
        ' minutes of overtime is entered as 1.50.
        execSQLNATUREZARUBRICA(9950, "Horas extraordinárias – Banco de horas", "Quantidade (em número decimal com dois dígitos) de horas extraordinárias incorporadas ao banco de horas.")
        execSQLNATUREZARUBRICA(9951, "Horas compensadas – Banco de horas", "Quantidade (em número decimal com dois dígitos) de horas compensadas no banco de horas.")
        ' Last and highest code of the catalogue, the catch-all for informational values.
        execSQLNATUREZARUBRICA(9989, "Outros valores informativos", "Outros valores informativos, que não sejam vencimentos nem descontos.")

    End Sub

    ''' <summary>
    ''' Creates the ProcessoAdmJud table for administrative or judicial proceedings, one row per
    ''' registration type, registration number, process type and process number. AuditaBaseDados is
    ''' consulted first, so calling this routine when the table is already known builds no SQL and
    ''' calls nothing else. On a failed create it calls subTrataErro and then returns, since there
    ''' is nothing after the If.
    ''' </summary>
    Private Sub subCriaTabelas_ProcessoAdmJud()

        ' Creation runs only when AuditaBaseDados returns False for this table name under "GPG".
        ' The empty strings and the zero are passed as they stand for this table-level check.
        If Not AuditaBaseDados("GPG", "ProcessoAdmJud", "", "", 0) Then

            ' The first line assigns rather than appends, which discards any SQL that another
            ' routine left in the shared glbSQL. Each following line appends with a leading space
            ' so the columns stay separated.
            glbSQL = "CREATE TABLE ProcessoAdmJud ("
            ' The first two columns identify the registration and are the first two parts of the
            ' primary key declared at the end.
            glbSQL = glbSQL & " tpInscricao SMALLINT NOT NULL,"
            ' The registration number is declared FLOAT, a numeric column, so callers supply it as
            ' a number rather than formatted text.
            glbSQL = glbSQL & " nrInscricao FLOAT NOT NULL,"
            glbSQL = glbSQL & " tpProcesso INT NOT NULL,"
            ' The process number is text of at most 20 characters and is the last key column.
            glbSQL = glbSQL & " nrProcesso VARCHAR(20) NOT NULL,"
            ' The indicator columns are plain INT NOT NULL with no CHECK, so the table itself
            ' accepts any integer for them.
            glbSQL = glbSQL & " indSusp INT NOT NULL,"
            ' dtDecisao is the only nullable column; every insert must supply all the other ten
            ' values.
            glbSQL = glbSQL & " dtDecisao DATE NULL,"
            glbSQL = glbSQL & " indDeposito INT NOT NULL,"
            ' ufVara and idVara are both fixed to at most two characters, and codMunicipio sits
            ' between them as an integer.
            glbSQL = glbSQL & " ufVara VARCHAR(2) NOT NULL,"
            glbSQL = glbSQL & " codMunicipio INT NOT NULL,"
            glbSQL = glbSQL & " idVara VARCHAR(2) NOT NULL,"
            glbSQL = glbSQL & " indAutoria INT NOT NULL,"
            ' The composite key allows the same process number under a different process type or
            ' registration. For example, (1, 123, 1, "X") and (1, 123, 2, "X") can coexist, while
            ' a second (1, 123, 1, "X") is rejected as a duplicate.
            glbSQL = glbSQL & " PRIMARY KEY(tpInscricao, nrInscricao, tpProcesso, nrProcesso))"

            ' The finished DDL text goes to supCreateRecordset together with the shared database,
            ' ODBC and platform globals and the Snapshot recordset type. Only its Boolean result
            ' is checked here.
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                ' A False result from supCreateRecordset hands control to subTrataErro. Nothing
                ' here retries the create, and the routine ends right after it.
                Call subTrataErro()
            End If

        End If

    End Sub

End Module
