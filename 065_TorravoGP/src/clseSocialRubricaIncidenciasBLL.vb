Imports SULibrary

''' <summary>
''' Business layer over clseSocialRubricaIncidenciasDAL. Errors are reported through glfErro and
''' TemErro or ObtemErro instead of exceptions, and all field access goes to the current row of
''' glfDados.
''' </summary>
Friend Class clseSocialRubricaIncidenciasBLL
    ''' <summary>
    ''' Each instance owns its own DAL object, and every error text copied into glfErro comes from
    ''' it.
    ''' </summary>
    Private glfRubricaIncidenciasDAL As New clseSocialRubricaIncidenciasDAL()

#Region "Rotinas de comunicação de erro"
    'Rotina usada para verificar se o último método executado retornou erro
    Public Function TemErro() As Boolean
        ' In VB a Nothing string compares equal to "", so a Nothing error from the DAL also reads
        ' as no error.
        If glfErro <> "" Then
            Return True
        Else
            Return False
        End If
    End Function

    'Rotina usada para obter o último erro ocorrido
    Public Function ObtemErro() As String
        Return glfErro
    End Function

    Private glfErro As String = ""
#End Region

#Region "Construtor"
    Public Sub New()
        MyBase.New()
        ' The Boolean from Inicializa is discarded. After constructing, call TemErro to learn
        ' whether table creation or the first load failed.
        Class_Initialize_VB6()
    End Sub

    Private Sub Class_Initialize_VB6()
        Inicializa()
    End Sub

    Private Function Inicializa() As Boolean
        ' Initialisation starts with no error recorded, so TemErro reflects only what happens in
        ' this method.
        glfErro = ""

        Inicializa = False

        ' The table must exist before it can be read, so creation comes before loading. If it
        ' fails, glfDados is never assigned and the navigation and field members must not be used.
        If Not CriaTabela() Then
            glfErro = glfRubricaIncidenciasDAL.ObtemErro
            Inicializa = False
            Exit Function
        End If

        ' The container loaded here is the one that Popula inserts into and Grava saves.
        glfDados = glfRubricaIncidenciasDAL.Obtem(0)
        If glfRubricaIncidenciasDAL.TemErro Then
            glfErro = glfRubricaIncidenciasDAL.ObtemErro
            Inicializa = False
            Exit Function
        End If

        Inicializa = True
    End Function

#End Region

#Region "Propriedades"
    ''' <summary>
    ''' Holds the rows for the last Obtem, or the initial load. All properties and Move methods act
    ''' on its current position.
    ''' </summary>
    Private glfDados As clsContainer

    Public ReadOnly Property EOF() As Boolean
        Get
            Return glfDados.EOF
        End Get
    End Property

    ''' <summary>
    ''' Setting Index moves the current row, which changes which record the field properties read
    ''' and write.
    ''' </summary>
    Public Property Index() As Integer
        Get
            Return glfDados.Index
        End Get
        Set(ByVal Value As Integer)
            glfDados.Index = Value
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return glfDados.Count
        End Get
    End Property

    Public Sub MoveFirst()
        glfDados.MoveFirst()
    End Sub

    Public Sub MoveLast()
        glfDados.MoveLast()
    End Sub

    Public Sub MoveNext()
        glfDados.MoveNext()
    End Sub

    Public Sub MovePrevious()
        glfDados.MovePrevious()
    End Sub

    Public Sub Insert()
        glfDados.Insert()
    End Sub

    ''' <summary>
    ''' The field is read as Integer but exposed as Short. A stored value outside -32768 to 32767
    ''' overflows on read.
    ''' </summary>
    Public Property IDOLD() As Short
        Get
            Return glfDados.FieldByName("IDOLD").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfDados.FieldByName("IDOLD").AsInteger = Value
        End Set
    End Property

    Public Property IDATUAL() As Short
        Get
            Return glfDados.FieldByName("IDATUAL").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfDados.FieldByName("IDATUAL").AsInteger = Value
        End Set
    End Property

    Public Property DS_BASELEGAL() As String
        Get
            Return glfDados.FieldByName("DS_BASELEGAL").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("DS_BASELEGAL").AsString = Value
        End Set
    End Property

    ''' <summary>
    ''' The property is typed String but the field is integer. Setting it converts the text, so "-1"
    ''' or "0" works and non-numeric text throws. Getting it returns the number as text, for example
    ''' "-1".
    ''' </summary>
    Public Property IN_FGTS() As String
        Get
            Return glfDados.FieldByName("IN_FGTS").AsInteger
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("IN_FGTS").AsInteger = Value
        End Set
    End Property

    Public Property IN_INSS() As String
        Get
            Return glfDados.FieldByName("IN_INSS").AsInteger
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("IN_INSS").AsInteger = Value
        End Set
    End Property

    Public Property IN_IRRF() As String
        Get
            Return glfDados.FieldByName("IN_IRRF").AsInteger
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("IN_IRRF").AsInteger = Value
        End Set
    End Property
#End Region

#Region "Funções"
    Public Function Obtem(ByVal parID As Int16) As Boolean
        ' glfErro is not cleared here, so TemErro can still report an earlier failure after this
        ' returns True. Rely on the return value for this call's outcome.
        Obtem = False

        ' glfDados is replaced before any check. On a DAL error or an empty result, the previously
        ' loaded rows and position are lost.
        glfDados = glfRubricaIncidenciasDAL.Obtem(parID)
        If glfRubricaIncidenciasDAL.TemErro Then
            glfErro = glfRubricaIncidenciasDAL.ObtemErro
            Return False
        End If

        ' An empty result counts as failure, with the requested id in the message, for example
        ' "Rúbrica/Incidência 7 não cadastrada."
        If glfDados.EOF Then
            glfErro = "Rúbrica/Incidência " & parID & " não cadastrada."
            Return False
        End If

        Obtem = True
    End Function

    ''' <summary>
    ''' Saves every row of glfDados, not only the current one. The current row must have a nonzero
    ''' IDOLD.
    ''' </summary>
    Public Function Grava() As Boolean

        ' Only the current row's IDOLD is checked, yet GravaTodos below saves every row in
        ' glfDados. A zero IDOLD on any other row is not caught here.
        If Me.IDOLD = 0 Then
            glfErro = "Rúbrica/Incidência inválida."
            Grava = False
            Exit Function
        End If

        If Not glfRubricaIncidenciasDAL.GravaTodos(glfDados) Then
            glfErro = glfRubricaIncidenciasDAL.ObtemErro
            Grava = False
            Exit Function
        End If

        Grava = True
    End Function

    ''' <summary>
    ''' Returns True unless the DAL reports a failure, in which case its error text is copied to
    ''' glfErro.
    ''' </summary>
    Private Function CriaTabela() As Boolean
        CriaTabela = True

        If Not glfRubricaIncidenciasDAL.CriaTabela() Then
            glfErro = glfRubricaIncidenciasDAL.ObtemErro
            CriaTabela = False
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Rows are appended to whatever glfDados already holds, with no check for existing entries. A
    ''' second call adds all 63 rows again before saving.
    ''' </summary>
    Public Function Popula() As Boolean

        ' The result is True unless GravaTodos fails. Nothing in the Monta calls can make it
        ' False.
        Popula = True

        ' Flags are 0 or -1. On every row whose trailing note says "Não incide", that tax is 0, so
        ' -1 marks incidence. -1 is also the integer value of True in VB.
        Monta(1, 1, "Abono do Programa de Integração Social PIS e do Programa de Assistência ao Servidor Público PASEP", 0, 0, 0)                   ' - Não incide FGTS Art28_I_h, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) Art 62_1_XXXIII IRRF
        Monta(2, 2, "Abono Pecuniário de Férias", 0, 0, 0)                                                                                          ' - Não incide FGTS Art28_I_c, Não tem INSS Art214_2_VI,) Art 62_1_III IRRF
        Monta(3, 3, "Abonos Eventuais - as importâncias recebidas a título de ganhos eventuais e os abonos expressamente desvinculados do salário, por força da lei", 0, 0, -1)      ' - Não incide FGTS Art28_I_h, Não tem INSS, Art 12_XXI - IRRF
        Monta(4, 4, "Adicionais de insalubridade, periculosidade e do trabalho noturno", -1, -1, -1)
        Monta(5, 5, "Adicional por tempo de serviço (quinquênios, triênios, etc)", -1, -1, -1)
        Monta(6, 6, "Adicional por transferência de local de trabalho", -1, -1, -1)
        Monta(7, 7, "Ajuda de custo, em parcela única, recebida exclusivamente em decorrência de mudança de local de trabalho do empregado, na forma do art. 470 da CLT", 0, 0, 0)             ' - Não incide FGTS Art28_I_g, Não tem INSS (Não tem imposto sindical Art 214_2_XII_b,) - lei não prevê IRRF - Art62-I-IV
        Monta(8, 8, "Ajudas de custo e o adicional mensal recebidos pelo aeronauta nos termos da Lei nº 5.929, de 30 de outubro de 1973", 0, 0, -1)                                     ' - Não incide FGTS Art 28_I_c, Não tem INSS Art214_2_VI,) - Art12_XXIII
        Monta(9, 9, "Ajudas de custo em geral", -1, -1, -1)
        Monta(10, 10, "Assistência - as parcelas destinadas à assistência ao trabalhador da agroindústria canavieira, de que trata o art. 36 da Lei nº 4.870, de 1º de dezembro de 1965", 0, 0, -1)          ' - Não incide FGTS Art28_I_b, Não tem INSS Art214_2_VI,) - Art12-XXXII-SERÁ REVOGADO
        ' The trailing spaces inside this description are part of the stored text.
        Monta(11, 11, "Auxílio-Alimentação, dado de acordo com o PAT (Lei 6.321/76 - Programa de Alimentação do Trabalhador) e cadastro no site www.mte.gov.br. Ou dado IN NATURA (o próprio alimento), MESMO SEM CADASTRO NO PAT (ADI RFB 03/2015 DOU 16/04/2015). Órgãos públicos podem se inscrever no PAT para evitar a tributação (desde que o Auxílio seja dado em ticket ou carga em cartão e não em dinheiro)    ", 0, 0, 0)                   ' - Não incide FGTS Art28_I_ d, Não tem INSS Art214_2_VI,) - não tributa, Art 50_6_f_j
        Monta(12, 12, "Auxílio-Alimentação dado em espécie/pecúnia (ou carga em cartão sem inscrição no PAT), segundo a legislação previdenciária (exceto para servidores temporários federais). IRRF: isento para servidores públicos federais (IN RFB 1.500/14, 5º, II)", -1, -1, -1)
        Monta(13, 13, "Auxílio Doença - a importância paga ao empregado a título de complementação ao valor do auxílio-doença, desde que este direito seja extensivo à totalidade dos empregados da empresa", 0, 0, -1)          ' - Não incide FGTS Art28_I_b, Não tem INSS Art214_2_IV, IV,) - Art 12-IX
        Monta(14, 14, "Auxílio-Transporte (valor dado em dinheiro, desvinculado do valor das passagens e em desacordo com a Lei do Vale-Transporte) ou Auxílio-Combustível. (*) IRRF: Isento para servidores da União (IN RFB 1.500/14, 5º, IV). ver tópico Vale - Transporte!", -1, -1, -1)
        Monta(15, 15, "Aviso prévio, trabalhado", -1, -1, -1)
        ' Here FGTS and INSS are -1 but IRRF is 0, a mix that differs from the all-or-nothing rows
        ' around it.
        Monta(16, 16, "Aviso prévio indenizado (Dec. 6727/09 - revoga alínea f do inciso V do § 9o do art. 214 do dec. 3.048/99); Segundo o TST (RR - 107100-40.2008.5.15.0018, publicado em 15/02/2013 não incide contribuição, por ser de caráter indenizatório, mesma decisão do CARF (Conselho Administrativo de Recursos Ficais, do Ministério da Fazenda), mas a legislação básica ainda não foi alterada e nem reconhecida a não tributação pela PGFN até o momento. Obs: Segundo a IN RFB 925/09, o Aviso não deve ser informado na GFIP, mas incluir para o pagamento da GPS, desprezando a GPS emitida pelo SEFIP", -1, -1, 0)   ' - INCIDÊNCIA DE FGTS, INFORMAR EM SÉPARADO NA GFIP E NÃO INFORMAR FATOR. 
        Monta(17, 17, "Babá - o reembolso-babá, limitado ao menor salário-de-contribuição mensal e condicionado à comprovação do registro na Carteira de Trabalho e Previdência Social da empregada, do pagamento da remuneração e do recolhimento da contribuição previdenciária, pago em conformidade com a legislação trabalhista, observado o limite máximo de 6 (seis) anos de idade da criança", 0, 0, 0)          ' - Não incide FGTS Art28_I_a, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - Art62-I-VI sem limite de idade
        Monta(18, 18, "Bolsa - Importância recebida a título de bolsa de complementação educacional de estagiário, quando paga nos termos da Lei nº 6.494, de 7 de dezembro de 1977 ou 11.788 de 25/09/08", 0, 0, -1)          ' - Não incide FGTS Art28_I_j, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - Art12-VIII
        Monta(19, 22, "Comissões", -1, -1, -1)
        Monta(20, 23, "Convênios Médicos - o valor relativo à assistência prestada por serviço médico ou odontológico, próprio da empresa ou por ela conveniado, inclusive o reembolso de despesas com medicamentos, óculos, aparelhos ortopédicos, despesas médico-hospitalares e outras similares, desde que a cobertura abranja a totalidade dos empregados e dirigentes da empresa", 0, 0, 0)      ' - Não incide FGTS Art28_I_n, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - art62-I-II
        Monta(21, 24, "Creche - o reembolso-creche pago em conformidade com a legislação trabalhista, observado o limite máximo de 6 (seis) anos de idade da criança (para fins de RGPS e FGTS), quando devidamente comprovadas as despesas realizadas; IRRF: limite de 5 anos (IN RFB 1.500/14, ART 62, inciso XIV)", 0, 0, 0)          ' - Não incide FGTS Art28_I_a, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - art62-I-VI - DE 0 A 6 ANOS DE IDADE
        Monta(22, 25, "Despesas com Veículos - o ressarcimento de despesas pelo uso de veículo do empregado", 0, 0, 0)         ' - Não incide FGTS Art28_I_p,  Não tem INSS - Art 12-XXIII
        Monta(23, 26, "Diárias para viagem, desde que não excedam a 50% (cinquenta por cento) da remuneração", 0, 0, 0)        ' - Não incide FGTS Art28_I_g, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - art62-I-IV-não há limite de 50% da remuneração desde a LEI 12.341
        Monta(24, 27, "Diárias para viagem, pelo seu valor global, quando excederem a 50 (cinquenta por cento) da remuneração do empregado (exceto para comissionados federais)", -1, -1, 0)
        Monta(25, 28, "Direitos Autorais - os valores recebidos em decorrência da cessão de direitos autorais", 0, 0, -1)      ' - Não incide FGTS Art28_I_o, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - art 12-XIV
        Monta(26, 29, "Dispensa - a importância prevista do inciso I do art. 10 do Ato das Disposições Constitucionais Transitórias, pela dispensa imotivada", 0, 0, 0)      ' - Não incide FGTS Art28_ III_3, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,)  - Art 12-I_a
        Monta(27, 30, "Etapas (marítimos)", -1, -1, -1)
        Monta(28, 31, "Férias gozadas e seu respectivo 1/3 Constitucional, inclusive se dobradas (art. 137 clt)", -1, -1, -1)
        Monta(29, 32, "Férias - Abono Pecuniário correspondente à conversão de 1/3 (um terço) das férias em pecúnia (art. 143 da CLT) e seu respectivo 1/3 (um terço) de adicional constitucional", 0, 0, 0)     ' - Não incide FGTS 28_III_2, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - Art 12 IV
        Monta(30, 33, "Férias Indenizadas - as importâncias recebidas a título de férias e respectivo 1/3 constitucional", 0, 0, 0)           ' - Não incide FGTS 28_III_2, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - Art 12 V
        Monta(31, 34, "Férias - valor correspondente à dobra da remuneração de férias, prevista no art. 137, caput, da CLT, quando indenizadas em rescisão (se dobradas na vigência do contrato incide tudo)", 0, 0, 0) ' - Não incide FGTS 28_III_2, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - Art 12 idem V
        Monta(32, 35, "Gorjetas", -1, -1, -1)
        Monta(33, 36, "Gratificação de natal (2ª PARCELA - 13º salário), inclusive quando indenizadas em rescisão: tributação em separado da remuneração habitual", -1, -1, -1)
        ' Only FGTS applies to the first instalment. INSS and IRRF are 0.
        Monta(34, 37, "Gratificação de Natal - 1ª parcela (adiantamento)", -1, 0, 0)
        Monta(35, 38, "Gratificações ajustadas expressas ou tácitas, tais como de produtividade, de balanço, de função ou cargo de confiança", -1, -1, -1)
        Monta(36, 39, "Horas extras", -1, -1, -1)
        Monta(37, 40, "Honorários pagos por serviços prestados por contribuintes individuais (autônomos, conselheiros, etc)", 0, -1, -1)
        Monta(38, 41, "Indenização de que trata o art. 14 da Lei nº 5.889, de 8 de junho de 1973", 0, 0, -1)                        ' - Não incide FGTS Art28_I_d, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - Art 62_1, XXXIII - Lei rural - trabalhador da cana
        Monta(39, 42, "Indenização de que trata o art. 479 da CLT", 0, 0, 0)                                                        ' - Não incide FGTS 28_III_2, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - Art 12 IV_b
        Monta(40, 43, "Indenização de que trata o art. 9º da Lei nº 7.238, de 29 de outubro de 1984, relativa à dispensa no período de 30 (trinta) dias que antecede a database do empregado", 0, 0, 0)     ' - Não incide FGTS 28_III_2, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - Art 12_I_d - lei setorial

        'O valor recebido a título de incentivo à demissão, concedido por meio de Programa de Demissão Voluntária (PDV), por liberalidade por parte do empregador, não pode ser considerado salário, pois não possui natureza de contraprestação devida em virtude de trabalho prestado - decisão unânime da Sexta Turma do Tribunal Superior do Trabalho, em processo no qual uma operadora de crédito pleiteava que não incidisse imposto de renda retido na fonte (IRRF) sobre as verbas pagas. A empregada se desligou da empresa pelo PDV durante o pré-aviso.
        'Conforme explicou o ministro, relator, o item V do parágrafo 9º do Artigo 28 da lei 8212/91 define uma série de verbas de cunho indenizatório que não integram o salário de contribuição, entre elas, "a indenização por tempo de serviço, anterior a 5/10/1988, de oito por cento do montante de todos os depósitos recebidos e a título de rescisão do contrato de trabalho, à época da dispensa,wtoda a parcela recebida a título de incentivo à demissão".
        'Maurício Godinho observou, ainda, que a parcela relativa ao PDV deve ser considerada de natureza indenizatória, pois não tem relação com os serviços prestados. Segundo o ministro, jurídica e materialmente é impossível considerar incentivo à demissão como "salário" ou "contraprestação" a trabalho (TST-RR-1227/2006-017-10-00-4).

        Monta(41, 44, "Indenização recebida a título de incentivo a demissão", 0, 0, 0)                                    ' - Não incide FGTS 28_III_2, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - Art 12 IV_c
        Monta(42, 45, "Licença-prêmio indenizada ou não gozada por necessidade de serviço; (IRRF: IN RFB 1.500/14, art 62, VI, RGPS: IN RFB 971/09, art 58, V, j)", 0, 0, 0)       ' - Não incide FGTS 28_III_3, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - Art 12 V
        Monta(43, 46, "Licença-prêmio", -1, -1, -1)
        Monta(44, 47, "Multa - valor da multa prevista no § 8º do art. 477 da CLT; (IRRF: sim, IN RFB 1.500/14, art 12, XII)", 0, 0, -1)                                          ' - Não incide FGTS 28_III_11, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - art 12 XI
        Monta(45, 48, "Parcela in natura (o próprio alimento) recebida ou não de acordo com o PAT - Programa de Alimentação do Trabalhador. Se for dado em DINHEIRO (Auxílio alimentação), integra a remuneração para todos os efeitos legais e tributa para INSS, IRRF e FGTS, exceto para servidores temporários federais.", 0, 0, 0)      ' - Não incide FGTS 28_I_d, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - art 50_VI_f_j
        Monta(46, 49, "Participações do empregado nos lucros ou resultados da empresa, quando pagas ou creditadas de acordo com lei específica; (Lei 10.101/2000) (ver limites anuais de isenção para IRRF)", 0, 0, -1)       ' - Não incide FGTS 28_III_8, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - Art 12 XII
        Monta(47, 50, "Plano Educacional - o valor relativo a plano educacional, ou bolsa de estudo, que vise à educação básica de empregados e seus dependentes e, desde que vinculada às atividades desenvolvidas pela empresa, à educação profissional e tecnológica de empregados, nos termos da Lei no 9.394, de 20 de dezembro de 1996, e: 1. não seja utilizado em substituição de parcela salarial; e 2. o valor mensal do plano educacional ou bolsa de estudo, considerado individualmente, não ultrapasse 5% (cinco por cento) da remuneração do segurado a que se destina ou o valor correspondente a uma vez e meia o valor do limite mínimo mensal do salário-de-contribuição, o que for maior", 0, 0, -1)     ' - Não incide FGTS 28_III_18, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - Art 62_XVI_B
        Monta(48, 51, "Previdência Complementar - o valor das contribuições efetivamente pago pela pessoa jurídica relativo a programa de previdência complementar, aberto ou fechado, desde que disponível à totalidade de seus empregados e dirigentes, observados, no que couber, os arts. 9º e 468 da CLT", 0, 0, 0)        ' - Não incide FGTS 28_III_9, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - Art 62_I_V 
        Monta(49, 52, "Quebra de caixa do bancário e do comerciário", -1, -1, -1)
        Monta(50, 53, "Repouso semanal e feriados civis e religiosos", -1, -1, -1)
        Monta(51, 54, "Retiradas de diretores não empregados, quando haja deliberação da empresa, garantindo-lhes os direitos decorrentes do contrato de trabalho (art. 16 da Lei nº 8.036/90)", -1, -1, -1)           ' INCIDÊNCIA FGTS, Incidência NO INSS CONTR INDIV e IRRF, Art 20_I_d_2_II  
        Monta(52, 55, "Salário em dinheiro, inclusive Salário-maternidade", -1, -1, -1)
        Monta(53, 56, "Salário in natura (em bens ou serviços)", -1, -1, -1)
        Monta(54, 57, "Salário-família e os demais benefícios pagos pela Previdência Social, nos termos e limites legais, salvo o salário-maternidade", 0, 0, 0)            ' - Não incide FGTS 28_III_12, Não tem INSS
        Monta(55, 58, "Salário-família, no que exceder do valor legal obrigatório", -1, -1, -1)
        Monta(56, 59, "Seguro - o valor das contribuições efetivamente pago pela pessoa jurídica relativo a prêmio de seguro de vida em grupo, desde que previsto em acordo ou convenção coletiva de trabalho e disponível à totalidade de seus empregados e dirigentes, observados, no que couber, os arts. 9º e 468 da CLT    ", 0, 0, -1)      ' - Não incide FGTS Art28_I_m, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - Art 12_XXI
        Monta(57, 60, "Transporte - Alimentação e Habitação - Os valores correspondentes a transporte, alimentação e habitação fornecidos pela empresa ao empregado contratado para trabalhar em localidade distante da de sua residência, em canteiro de obras ou local que, por força da atividade, exija deslocamento e estada, observadas as normas de proteção estabelecidas pelo Ministério do Trabalho e Emprego", 0, 0, 0)                              ' - Não incide FGTS Art28_I_h, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - Art 12_xxi - SERÁ REVOGADO
        Monta(58, 61, "Vale-transporte, nos termos e limites legais; (se for auxílio-transporte - valor fixo não compatível com o transporte - integra a remuneração para todos os efeitos legais). Lei 7.418/85 e Dec. 95.247/87", 0, 0, 0)                                                                        ' - Não incide FGTS Art28_I_k, Não tem INSS (Não tem imposto sindical Art 214_2_XII_c,) - Lei 10.243 DE 19/06/2001
        Monta(59, 62, "Vestuário e Equipamentos - o valor correspondente a vestuários, equipamentos e outros acessórios fornecidos ao empregado e utilizados no local de trabalho para prestação dos respectivos serviços", 0, 0, 0)
        ' INSS and IRRF apply but FGTS is 0, which is the reverse of the first 13th-salary
        ' instalment.
        Monta(60, 63, "Pro-labore (remuneração do sócio que trabalha na empresa). (*) O FGTS sobre pro-labore é opcional", 0, -1, -1)

        ' IDOLD 19, 20 and 21 were already used above with IDATUAL 22, 23 and 24. These three rows
        ' therefore repeat an IDOLD value, and IDOLD is not unique across the 63 rows. IDATUAL is
        ' unique and covers 1 to 63 exactly once, with 19 to 21 appended last.
        Monta(19, 19, "Outras bolsas de Estudos: ISENTAS também de IMPOSTO DE RENDA, como a do médico residente, mestrado, etc. Obs: Bolsa de veterinário-residente é tributável, a RFB não aceita analogia - Solução de Consulta 42, de 12/09/2014)", 0, 0, 0)
        Monta(20, 20, "Bolsa - Programa Mais Médicos (contribuintes individuais) Lei 12.871/2013", 0, -1, 0)
        Monta(21, 21, "Bolsa Pronatec: Não há desconto previdenciário se for recebida por servidor público federal dos Institutos Federais. Se for recebida por outra pessoa, é tributável SIM para fins previdenciários e IRRF", 0, 0, 0)

        ' Rows are only in memory until this call persists the whole container. If it fails, the
        ' 63 inserted rows stay in glfDados unsaved.
        If Not glfRubricaIncidenciasDAL.GravaTodos(glfDados) Then
            glfErro = glfRubricaIncidenciasDAL.ObtemErro
            Return False
        End If

    End Function

    ''' <summary>
    ''' Appends one legal-basis row and fills it. The Int16 flags are stored through the
    ''' String-typed IN_ properties.
    ''' </summary>
    Private Sub Monta(ByVal parcdOLD As Int16, ByVal parcdAtual As Int16, ByVal parDS_BASELEGAL As String, ByVal parIN_FGTS As Int16, ByVal parIN_INSS As Int16, ByVal parIN_IRRF As Int16)
        ' Insert must come first. The setters below write to whatever row is current, so without
        ' it they would overwrite the previously inserted item.
        glfDados.Insert()

        Me.IDOLD = parcdOLD
        Me.IDATUAL = parcdAtual
        Me.DS_BASELEGAL = parDS_BASELEGAL
        ' The Int16 argument goes through the String-typed property and back to an integer field,
        ' so -1 becomes "-1" and is stored as -1 again.
        Me.IN_FGTS = parIN_FGTS
        Me.IN_INSS = parIN_INSS
        Me.IN_IRRF = parIN_IRRF
    End Sub

#End Region

End Class
