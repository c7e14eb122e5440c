''' <summary>
''' Keeps one in-memory container of rubric nature rows and exposes it through cursor navigation and
''' per-field properties, while a data-access object does the table creation, reading and writing.
''' Construction creates the table and loads an initial container. After that, Obtem replaces the
''' container with the rows for one code, and the field properties read and write whichever row the
''' cursor is on. Grava, DeleteTodosRegistros and Popula hand the whole container back to the
''' data-access object, and Popula first fills it with a fixed catalogue of codes, names and
''' descriptions through Monta. Failures reported by the data-access object are copied into a shared
''' error string that callers read through TemErro and ObtemErro, in place of a returned message.
''' </summary>
Public Class clsNaturezaRubricaBLL
    ''' <summary>
    ''' Created together with this object and used by every database method. After each call the
    ''' class asks this object for its error state and copies its message into glfErro.
    ''' </summary>
    Private glfNaturezaRubricaDAL As New clsNaturezaRubricaDAL

    ''' <summary>
    ''' The container every cursor and field member works on. It stays Nothing until Inicializa's
    ''' load runs, and Obtem replaces it wholesale, so any cursor position or pending Insert is lost
    ''' each time Obtem runs.
    ''' </summary>
    Private glfDados As SULibrary.clsContainer
    ''' <summary>
    ''' Cleared only in Inicializa. Every other method only overwrites it on failure and never
    ''' resets it on success, so once a call has failed, TemErro keeps returning True after later
    ''' successful calls.
    ''' </summary>
    Private glfErro$ = ""
    ''' <summary>
    ''' Reports whether any message has been recorded since construction, not whether the most
    ''' recent call failed, because glfErro is never cleared after Inicializa.
    ''' </summary>
    Function TemErro() As Boolean
        If glfErro <> "" Then TemErro = True Else TemErro = False
    End Function
    ''' <summary>
    ''' Returns the last recorded message, or an empty string when nothing has failed since
    ''' construction.
    ''' </summary>
    Function ObtemErro() As String
        ObtemErro = glfErro
    End Function
    ''' <summary>
    ''' Called only from New. It discards Inicializa's Boolean result, so a failed table creation or
    ''' initial load shows up only through TemErro.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        Call Inicializa()
    End Sub
    ''' <summary>
    ''' Runs table creation before the first load so that the load has a table to read. It returns
    ''' False and stops at the first failure, leaving the message in glfErro.
    ''' </summary>
    Private Function Inicializa() As Boolean

        ' Clearing the message here is the only place it is ever reset.
        glfErro = ""
        Inicializa = False

        ' When table creation fails, the function exits before the load, so glfDados stays
        ' Nothing. Callers should therefore check TemErro after construction before using the
        ' cursor or field members.
        If Not CriaTabela() Then
            glfErro = glfNaturezaRubricaDAL.ObtemErro()
            Inicializa = False
            Exit Function
        End If

        ' Loads the starting container with the same DAL call that Obtem uses, with arguments 0
        ' and False. Unlike Obtem, an empty result is not treated as an error here.
        glfDados = glfNaturezaRubricaDAL.Obtem(0, False)
        ' The DAL call returns a container rather than a success flag, so failure is detected
        ' through the DAL's error state after the call.
        If glfNaturezaRubricaDAL.TemErro() Then
            glfErro = glfNaturezaRubricaDAL.ObtemErro()
            Inicializa = False
            Exit Function
        End If

        Inicializa = True
    End Function

#Region "METODOS DE MANIPULAÇÃO DO RECORDSET EM MEMÓRIA"
    ''' <summary>
    ''' True once the cursor has no current row. Obtem uses it right after a load to decide that a
    ''' code was not found.
    ''' </summary>
    ReadOnly Property EOF() As Boolean
        Get
            EOF = glfDados.EOF
        End Get
    End Property
    ''' <summary>
    ''' Reading and writing the cursor position directly lets a caller jump to a row by position.
    ''' The field properties below then act on that row.
    ''' </summary>
    Property Index() As Integer
        Get
            Index = glfDados.Index
        End Get
        Set(ByVal piValue As Integer)
            glfDados.Index = piValue
        End Set
    End Property
    ''' <summary>
    ''' Number of rows held in the current container. It changes when Obtem replaces the container
    ''' or when Insert adds a row.
    ''' </summary>
    ReadOnly Property Count() As Integer
        Get
            Count = glfDados.Count
        End Get
    End Property
    ''' <summary>
    ''' These cursor moves only change which row the field properties and Grava's code check look
    ''' at. They do not touch the database.
    ''' </summary>
    Sub MoveFirst()
        glfDados.MoveFirst()
    End Sub
    Sub MoveLast()
        glfDados.MoveLast()
    End Sub
    Sub MoveNext()
        glfDados.MoveNext()
    End Sub
    Sub MovePrevious()
        glfDados.MovePrevious()
    End Sub
    ''' <summary>
    ''' Adds a row to the in-memory container only. Nothing reaches the database until Grava or
    ''' Popula passes the container to the DAL.
    ''' </summary>
    Sub Insert()
        Call glfDados.Insert
    End Sub

#End Region

#Region "PROPRIEDADES DA TABELA"
    ''' <summary>
    ''' Code of the current row, read and written through FieldByName. Grava checks this value for
    ''' zero before saving. As an Int16 it holds values up to 32767, and the highest code that
    ''' Popula writes, 9989, fits in that range.
    ''' </summary>
    Property cdNaturezaRubrica() As Int16
        Get
            cdNaturezaRubrica = glfDados.FieldByName("cdNaturezaRubrica").AsInteger
        End Get
        Set(ByVal piValue As Int16)
            glfDados.FieldByName("cdNaturezaRubrica").AsInteger = piValue
        End Set
    End Property
    ''' <summary>
    ''' Name of the current row, read through the container's default indexer rather than
    ''' FieldByName. Monta sets it from the catalogue's short title.
    ''' </summary>
    Property NM_CAMPO() As String
        Get
            NM_CAMPO = glfDados("NM_CAMPO").AsString
        End Get
        Set(ByVal psValue As String)
            glfDados("NM_CAMPO").AsString = psValue
        End Set
    End Property
    ''' <summary>
    ''' Description of the current row, accessed the same way as NM_CAMPO. Monta fills it with the
    ''' catalogue's long text.
    ''' </summary>
    Property DS_CAMPO() As String
        Get
            DS_CAMPO = glfDados("DS_CAMPO").AsString
        End Get
        Set(ByVal psValue As String)
            glfDados("DS_CAMPO").AsString = psValue
        End Set
    End Property
    ''' <summary>
    ''' Read-only. Neither Monta nor any setter in this class writes it, so its value comes only
    ''' from rows loaded through the DAL.
    ''' </summary>
    ReadOnly Property TpVerba() As String
        Get
            TpVerba = glfDados.FieldByName("TpVerba").AsString
        End Get
    End Property
#End Region

#Region "METODOS DE MANIPULAÇÃO DO BD"
    ''' <summary>
    ''' Loads the rows for one code and returns False either on a DAL failure or when no row comes
    ''' back. For example, Obtem(1003) against an empty table reaches the EOF check and records
    ''' "Natureza da Rubrica 1003 não cadastrada.".
    ''' </summary>
    Overloads Function Obtem(ByVal parcdNaturezaRubrica As Int16) As Boolean

        Obtem = False

        ' glfDados is replaced before any check, so after a failed lookup the cursor and field
        ' members act on whatever the DAL returned rather than on the rows held before the call.
        glfDados = glfNaturezaRubricaDAL.Obtem(parcdNaturezaRubrica, False)
        If glfNaturezaRubricaDAL.TemErro Then
            glfErro = glfNaturezaRubricaDAL.ObtemErro
            Obtem = False
            Exit Function
        End If

        ' A lookup that succeeds at the DAL level but yields no row is still reported as a
        ' failure, with a message built from the requested code.
        If glfDados.EOF() Then
            glfErro = "Natureza da Rubrica " & CStr(parcdNaturezaRubrica) & " não cadastrada."
            Obtem = False
            Exit Function
        End If

        Obtem = True
    End Function


    ''' <summary>
    ''' Returns a separate container straight from the DAL and leaves glfDados untouched. Any error
    ''' the DAL records during this call is not copied into glfErro, so TemErro does not reflect it.
    ''' </summary>
    Function ObtemTodos(Optional incluiExpirados As Boolean = False) As SULibrary.clsContainer
        ObtemTodos = glfNaturezaRubricaDAL.ObtemTodos(incluiExpirados)
    End Function

    ''' <summary>
    ''' Validates only the current row's code and then passes the whole container to the DAL. Rows
    ''' other than the current one are not checked here.
    ''' </summary>
    Function Grava() As Boolean

        ' A current row whose code reads as 0 is rejected before any database call, the message is
        ' recorded, and glfDados is left exactly as it was.
        If Me.cdNaturezaRubrica = 0 Then
            glfErro = "Natureza da Rubrica igual a 0 é inválida."
            Grava = False
            Exit Function
        End If

        ' The DAL decides which rows of the container to write. On failure, its message replaces
        ' whatever glfErro held before.
        If Not glfNaturezaRubricaDAL.Grava(glfDados) Then
            glfErro = glfNaturezaRubricaDAL.ObtemErro()
            Grava = False
            Exit Function
        End If

        Grava = True
    End Function

    ''' <summary>
    ''' Hands the current container to the DAL and reports success or failure in the same way as
    ''' Grava. Which records are removed is decided by the DAL, using that container.
    ''' </summary>
    Function DeleteTodosRegistros() As Boolean

        If Not glfNaturezaRubricaDAL.DeleteTodosRegistros(glfDados) Then
            glfErro = glfNaturezaRubricaDAL.ObtemErro()
            DeleteTodosRegistros = False
            Exit Function
        End If

        DeleteTodosRegistros = True
    End Function

    ''' <summary>
    ''' Starts from True and becomes False only when the DAL reports a failure. Only Inicializa
    ''' calls it, before any data is loaded.
    ''' </summary>
    Private Function CriaTabela() As Boolean
        CriaTabela = True

        If Not glfNaturezaRubricaDAL.CriaTabela() Then
            glfErro = glfNaturezaRubricaDAL.ObtemErro()
            CriaTabela = False
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Appends the fixed catalogue to glfDados and then persists the container in one DAL call. It
    ''' returns True unless that final save fails, and nothing is written if an exception occurs
    ''' partway through the inserts.
    ''' </summary>
    Function Popula() As Boolean
        Popula = True

        '1000
        Monta(1000, "Salário, vencimento, soldo ou subsídio", "Corresponde ao salário básico contratual do empregado contratado de acordo com a CLT e o vencimento mensal do servidor público e do militar")
        Monta(1002, "Descanso semanal remunerado - DSR", "Valor correspondente a um dia de trabalho incidente sobre as verbas de natureza variável, tais como: horas extras, adicional noturno, produção, comissão, etc.")
        Monta(1003, "Horas extraordinárias", "Valor correspondente a hora extraordinária de trabalho, acrescido de percentual de no mínimo 50%")
        Monta(1004, "Horas extraordinárias - Indenização de banco de horas", "Valor correspondente a pagamento das horas extraordinárias, inicialmente destinadas para o banco de horas e que não foram compensadas")
        Monta(1005, "Direito de arena", "Valores relativos a direito de arena decorrente do espetáculo, devidos ao atleta")
        Monta(1006, "Intervalos intra e inter jornadas não concedidos", "Valores relativos a intervalos não concedidos de intrajornada ou interjornada")
        Monta(1007, "Luvas e premiações", "Valores correspondentes a prêmios e luvas, devidos ao atleta")
        Monta(1009, "Salário-família - complemento", "Valor excedente ao do fixado pela previdência social para o salário-família")
        Monta(1010, "Salário in natura - pagos em bens ou serviços", "Salário in natura, também conhecido por salário utilidade, correspondente a remunerações pagas em bens ou serviços")
        Monta(1011, "Sobreaviso e prontidão", "Valor correspondente a um percentual da hora normal de trabalho")
        '1020
        Monta(1020, "Férias - gozadas", "Valor correspondente a remuneração a que faz jus na época da concessão das férias e o adicional constitucional a que o trabalhador adquiriu direito, inclusive o adiantamento de férias, quando pagas antecipadamente")
        Monta(1021, "Férias - abono ou gratificação de férias superior a 20 dias", "Remuneração a título de abono de férias, desde que excedente a 20 (vinte) dias do salário e concedido em virtude de cláusula contratual, do regulamento da empresa, de convenção ou acordo coletivo, como por exemplo, o art. 144 da CLT")
        Monta(1022, "Férias - abono ou gratificação de férias não excedente a 20 dias", "Remuneração a título de abono de férias, desde que não excedente a 20 (vinte) dias do salário e concedido em virtude de cláusula contratual, do regulamento da empresa, de convenção ou acordo coletivo, como por exemplo o art. 144 da CLT")
        Monta(1023, "Férias - abono pecuniário", "Valor correspondente a conversão em dinheiro de parte dos dias de férias a que o trabalhador adquiriu direito, inclusive o adicional constitucional")
        Monta(1024, "Férias - o dobro na vigência do contrato", "Valor correspondente a remuneração a que faz jus na época da concessão das férias, concedidas após o prazo de concessão, inclusive o adicional constitucional")
        '1040
        Monta(1040, "Licença-prêmio", "Valor relativo a licença-prêmio, em decorrência de afastamento do trabalho")
        Monta(1041, "Licença-prêmio indenizada", "Valor correspondente à conversão em dinheiro da licença-prêmio")
        '1050
        Monta(1050, "Remuneração de dias de afastamento", "Remuneração de dias nos quais o trabalhador esteja afastado do trabalho sem prejuízo de sua remuneração")
        Monta(1080, "Stock Option", "Remuneração pelo exercício de opção de compra de ações da empresa")
        Monta(1099, "Outras verbas salariais", "Outras verbas salariais não previstas nos itens anteriores")
        '1201
        Monta(1201, "Adicional de função / cargo confiança", "Adicional ou gratificação concedida em virtude de cargo ou função de confiança")
        Monta(1202, "Adicional de insalubridade", "Adicional por serviços em condições de insalubridade")
        Monta(1203, "Adicional de periculosidade", "Adicional por serviços em condições perigosas")
        Monta(1204, "Adicional de transferência", "Adicional em razão de transferência de trabalhador, enquanto durar a transferência")
        Monta(1205, "Adicional noturno", "Adicional por trabalho em horário noturno")
        Monta(1206, "Adicional por tempo de serviço", "Adicional em virtude do tempo de serviço (anuênio, quinquênio, etc.)")
        Monta(1207, "Comissões, porcentagens, produção", "Valor correspondente a contraprestação de serviço, normalmente baseada em um percentual sobre as vendas totais desse trabalhador")
        '1208
        Monta(1208, "Gueltas ou gorjetas - repassadas por fornecedores ou clientes", "Valores pagos diretamente por fornecedores a trabalhador a título de incentivos de vendas (gueltas) ou por clientes a título de recompensa por bons serviços prestados (gorjetas)")
        Monta(1209, "Gueltas ou gorjetas - repassadas pelo empregador", "Valores pagos relativos a gueltas ou gorjetas, por meio de repasse ao empregador")
        Monta(1210, "Gratificação por acordo ou convenção coletiva", "Verba estabelecida em acordo ou convenção coletiva de trabalho")
        Monta(1211, "Gratificações", "Verba não estabelecida em acordo ou convenção coletiva, mas paga para o empregado em decorrência de ajuste entre as partes ou por liberalidade do empregador, como por exemplo produtividade, assiduidade, etc.")
        Monta(1212, "Gratificações ou outras verbas de natureza permanente", "Órgão Público - Parcelas remuneratórias reconhecidamente inerentes às funções do cargo efetivo, cujo valor integra a remuneração do cargo efetivo")
        Monta(1213, "Gratificações ou outras verbas de natureza transitória", "Órgão Público - Parcelas remuneratórias vinculadas à atividade cujo recebimento dependa de avaliação de desempenho ou determinadas condições")
        Monta(1214, "Adicional de penosidade", "Adicional pela realização de atividade árdua que exija do trabalhador esforço, atenção ou vigilância acima do comum")
        Monta(1215, "Adicional de unidocência", "Adicional de Unidocência para Professores de 1ª a 4ª série")
        Monta(1225, "Quebra de caixa", "Valor destinado a cobrir os riscos assumidos por quem trabalha com manuseio de valores, para compensar eventuais descontos ou diferenças de numerários")
        Monta(1230, "Remuneração do dirigente sindical", "Remuneração paga ao trabalhador afastado, durante o exercício da atividade sindical")
        Monta(1299, "Outros adicionais", "Valores relativos a outros adicionais não previstos nos itens anteriores")
        '1300
        Monta(1300, "PLR - Participação em Lucros ou Resultados", "Valor correspondente a participação em lucros ou resultados da empresa, de acordo com lei específica")
        '1350
        Monta(1350, "Bolsa de estudo - estagiário", "Valor devido ao estagiário em atividades práticas de complementação do currículo escolar, inclusive os valores pagos a título de recesso remunerado - Lei nº 11.788 de 25/09/2008")
        Monta(1351, "Bolsa de estudo - médico residente", "Bolsa de estudo ao médico residente")
        Monta(1352, "Bolsa de estudo ou pesquisa", "Remuneração a professores, pesquisadores e demais profissionais com a finalidade de estudos ou pesquisa, exceto pagamentos a estagiário e médico-residente")
        '1400
        Monta(1401, "Abono", "Qualquer abono concedido de forma espontânea ou em virtude de acordo ou convenção coletiva, norma, etc.")
        Monta(1402, "Abono PIS / PASEP", "Abono e/ou rendimento do PIS / PASEP repassado pelo empregador ou órgão público")
        Monta(1403, "Abono legal", "As importâncias recebidas a título de ganhos eventuais e os abonos expressamente desvinculados do salário, por força da lei")
        Monta(1404, "Auxílio babá", "Valor relativo a reembolso de despesas com babá, limitado ao menor salário de contribuição mensal e condicionado à comprovação do registro na carteira de trabalho e previdência social da empregada, do pagamento da remuneração e do recolhimento da contribuição previdenciária, pago em conformidade com a legislação trabalhista, observado o limite máximo de 6 (seis) anos de idade da criança. Caso haja previsão em acordo coletivo da categoria, este limite de idade poderá ser maior.")
        Monta(1405, "Assistência médica", "Valor pago diretamente ao trabalhador a título de assistência médica ou odontológica, inclusive o reembolso de despesas com medicamentos, óculos, aparelhos ortopédicos, despesas médico-hospitalares e outras similares")
        Monta(1406, "Auxílio-creche", "O reembolso creche pago em conformidade com a legislação trabalhista, observado o limite máximo de 6 (seis) anos de idade da criança, quando devidamente comprovadas as despesas realizadas. Caso haja previsão em acordo coletivo da categoria, este limite de idade poderá ser maior.")
        Monta(1407, "Auxílio-educação", "Valor relativo a plano educacional, ou bolsa de estudo, que vise à educação básica de trabalhadores e seus dependentes e, desde que vinculada às atividades desenvolvidas pela empresa, à educação profissional e tecnológica de trabalhadores, nos termos da Lei nº 9.394, de 20 de dezembro de 1996, e: 1) não seja utilizado em substituição de parcela salarial; 2) o valor mensal do plano educacional ou bolsa de estudo, considerado individualmente, não ultrapasse 5% (cinco por cento) da remuneração do segurado a que se destina ou o valor correspondente a uma vez e meia o valor do limite mínimo mensal do salário de contribuição, o que for maior")
        Monta(1409, "Salário-família", "Valor do salário-família, conforme limite legal, em virtude do número de filhos menores de 14 anos, ou inválidos de qualquer idade")
        Monta(1410, "Auxílio - Locais de difícil acesso", "Valor correspondente a transporte, habitação e alimentação fornecido ao trabalhador contratado para prestar serviço em localidade distante da sua residência, em canteiro de obras ou local que, por força da atividade, exija deslocamento e estada")
        '1601
        Monta(1601, "Ajuda de custo - aeronauta", "Adicional mensal recebidos pelo aeronauta nos termos da lei nº 5.929, de 30 de outubro de 1973")
        Monta(1602, "Ajuda de custo de transferência", "Ajuda de custo em parcela única, em razão de transferência de local de trabalho")
        Monta(1620, "Ressarcimento de despesas pelo uso de veículo próprio", "Ressarcimento de despesas ao trabalhador, pela utilização de veículo de sua propriedade")
        Monta(1621, "Ressarcimento de despesas de viagem, exceto despesas com veículos", "Ressarcimento de despesas pagas com recursos do trabalhador em viagens a trabalho")
        Monta(1623, "Ressarcimento de provisão", "Ressarcimento de desconto efetuado em recibos de férias relativo a provisão de contribuição previdenciária e IRRF")
        Monta(1629, "Ressarcimento de outras despesas", "Ressarcimento de outras despesas pagas pelo trabalhador, não previstas nos itens anteriores")
        '1651
        Monta(1651, "Diárias de viagem - até 50% do salário", "Diárias de viagem ao trabalhador, desde que não exceda a 50% do seu salário-base mensal")
        Monta(1652, "Diárias de viagem - acima de 50% do salário", "Diárias de viagem superior a 50% do salário-base mensal")
        '1801
        Monta(1801, "Alimentação", "Auxílio-alimentação")
        Monta(1802, "Etapas (marítimos)", "Auxílio-alimentação ao trabalhador marítimo")
        Monta(1805, "Moradia", "Auxílio-moradia")
        Monta(1810, "Transporte", "Auxílio-transporte")
        '2501
        Monta(2501, "Prêmios", "Prêmios diversos")
        Monta(2510, "Direitos autorais e intelectuais", "Valor correspondente a participação em produção científica, intelectual ou artística")
        Monta(2801, "Quarentena remunerada", "Valor equivalente a remuneração se em exercício estivesse, devida ao trabalhador desligado, em período de quarentena")
        '2901
        Monta(2901, "Empréstimos", "Empréstimos ao trabalhador para posterior desconto")
        Monta(2902, "Vestuário e equipamentos", "Valor correspondente a vestuários, equipamentos e outros acessórios fornecidos ao trabalhador e utilizados no local de trabalho para prestação dos respectivos serviços")
        '2920
        Monta(2920, "Reembolsos diversos", "Valor relativo a reembolsos diversos referentes a descontos indevidos efetuados em competências anteriores")
        Monta(2930, "Insuficiência de saldo", "Valor lançado em folha de pagamento para cobertura de excesso de descontos em relação a vencimentos, tanto o valor do vencimento no mês em que houver a insuficiência de saldo, como o respectivo desconto no(s) mês(es) posteriores")
        Monta(2999, "Arredondamentos", "Valor lançado em folha de pagamento, não superior a 99 centavos, relativo a arrendamentos")
        '3501
        Monta(3501, "Remuneração por prestação de serviços", "Remuneração (inclusive adiantamentos) a contribuintes individuais, inclusive honorários, em trabalhos de natureza eventual e sem vínculo trabalhista")
        Monta(3505, "Retiradas (pró-labore) de diretores empregados", "Pró-labore ou retirada (remuneração) a diretores empregados (CLT)")
        Monta(3506, "Retiradas (pró-labore) de diretores não empregados", "Pró-labore ou retirada (remuneração) a diretores não empregados")
        Monta(3508, "Retiradas (pró-labore) de proprietários ou sócios", "Pró-labore ou retirada (remuneração) a proprietários ou sócios da empresa")
        Monta(3509, "Honorários a conselheiros", "Valor correspondente a honorários pagos a membros de conselho")
        Monta(3520, "Remuneração de cooperado", "Remuneração a cooperado vinculado a cooperativa de trabalho")
        '4010
        Monta(4010, "Complementação salarial de auxílio-doença", "Complementação salarial de auxílio-doença, extensiva à totalidade dos trabalhadores")
        Monta(4050, "Salário maternidade", "Remuneração mensal da trabalhadora empregada durante a licença maternidade, quando paga pelo contratante ou órgão público")
        Monta(4051, "Salário maternidade - 13° salário", "Valor correspondente ao 13° salário pago pelo contratante ou órgão público, no período de licença maternidade")
        '5001
        Monta(5001, "13º salário", "Valor relativo ao 13° salário de trabalhador, inclusive as médias de 13° salário (horas extras, adicional noturno, etc.), exceto se relativo à primeira parcela ou se pago em rescisão contratual - nessa opção devem ser classificadas também o valor pago mensalmente ao trabalhador avulso, a título de 13° salário")
        Monta(5005, "13° salário complementar", "Valor do 13° salário complementar relativo a diferenças apuradas não consideradas na folha de fechamento do 13° salário")
        '5501
        Monta(5501, "Adiantamento de salário", "Valor relativo a adiantamento, antecipação ou pagamento parcial de folha de salários")
        Monta(5504, "13º salário - Adiantamento", "Valor relativo a adiantamento do 13° salário")
        Monta(5510, "Adiantamento de benefícios previdenciários", "Valor relativo a adiantamento de benefícios a serem pagos pela Previdência Social Oficial")
        '6000
        Monta(6000, "Saldo de salários na rescisão contratual", "Valor correspondente aos dias trabalhados no mês da rescisão contratual")
        Monta(6001, "13º salário relativo ao aviso-prévio indenizado", "Valor correspondente ao 13° salário incidente sobre o aviso-prévio indenizado")
        Monta(6002, "13° salário proporcional na rescisão", "Valor correspondente ao 13° salário proporcional pago na rescisão do contrato de trabalho, exceto o pago sobre o aviso-prévio indenizado")
        Monta(6003, "Indenização compensatória do aviso-prévio", "Valor da maior remuneração do trabalhador, correspondente ao número de dias relativo ao aviso prévio, calculado de acordo com o tempo de serviço do empregado")
        Monta(6004, "Férias - o dobro na rescisão", "Valor correspondente a remuneração a que faz jus a época da rescisão contratual, correspondente a férias não concedidas no prazo legal, inclusive o adicional constitucional")
        Monta(6006, "Férias proporcionais", "Valor correspondente a 1/12 avos da remuneração a que faz jus a época da rescisão contratual, fração superior a 14 dias por mês de trabalho e a projeção do aviso-prévio indenizado, inclusive o adicional constitucional")
        Monta(6007, "Férias vencidas na rescisão", "Valor correspondente a remuneração a que faz jus a época da rescisão contratual, correspondente a férias vencidas, mas dentro do prazo concessivo, inclusive o adicional constitucional")
        '6101
        Monta(6101, "Indenização compensatória - multa rescisória 20 ou 40% (CF/88)", "Valor correspondente a indenização por demissão sem justa causa ou culpa recíproca (essa reconhecida pela justiça do trabalho), por ocasião da rescisão do contrato de trabalho")
        Monta(6102, "Indenização do art. 9º lei nº 7.238/84", "Valor correspondente a indenização quando a dispensa ocorrer sem justa causa dentro dos trinta dias que antecedem a data base")
        Monta(6103, "Indenização do art. 14 da lei nº 5.889, de 8 de junho de 1973", "Valor correspondente a indenização do tempo de serviço ao safrista, importância correspondente a 1/12 (um doze avos) do salário mensal, por mês de serviço ou fração superior a 14 (quatorze) dias")
        Monta(6104, "Indenização do art. 479 da CLT", "Valor correspondente a metade da remuneração devida ate o termino do contrato a prazo determinado em caso de rescisão antecipada")
        Monta(6105, "Indenização recebida a título de incentivo a demissão", "Valor correspondente a incentivo a demissão em Programas de Demissão Voluntária - PDV")
        Monta(6106, "Multa do art. 477 da CLT", "Valor devido ao trabalhador por atraso no pagamento de rescisão do contrato de trabalho (art. 477 da CLT, § 8º)")
        Monta(6107, "Indenização por quebra de estabilidade", "Valor correspondente a indenização por desligamento durante período de estabilidade legal, ou estabilidade derivada de acordo ou convenção coletiva de trabalho")
        Monta(6129, "Outras Indenizações", "Valor correspondente a outras indenizações previstas em leis ou em Instrumentos Coletivos de Trabalho, exceto as previstas nos itens anteriores")
        '6901
        Monta(6901, "Desconto do aviso-prévio", "Valor descontado do trabalhador que tenha pedido demissão e não cumpriu aviso-prévio, total ou parcialmente")
        Monta(6904, "Multa prevista no art. 480 da CLT", "Valor descontado do empregado pela rescisão antecipada, por iniciativa do empregado, do contrato de trabalho a termo")
        '7001
        Monta(7001, "Proventos", "Valor dos proventos de Aposentadoria a servidor público vinculado a Regime Próprio de Previdência Social")
        Monta(7002, "Proventos - Pensão por morte Civil", "Valor dos proventos por morte a beneficiário de servidor público vinculado a Regime Próprio de Previdência Social")
        Monta(7003, "Proventos - Reserva", "Valor dos proventos a militar da reserva remunerada")
        Monta(7004, "Proventos - Reforma", "Valor dos proventos a militar reformado")
        Monta(7005, "Pensão Militar", "Valor da pensão a beneficiário de militar")
        '9200
        Monta(9200, "Desconto de Adiantamentos", "Valor relativo a descontos a título de adiantamentos em geral, como de salários e outros, exceto a 1ª parcela do 13° salário")
        Monta(9201, "Contribuição Previdenciária", "Desconto a título de contribuição previdenciária")
        Monta(9203, "Imposto de renda retido na fonte", "Desconto a título de imposto de renda retido na fonte - IRRF")
        Monta(9205, "Provisão de contribuição previdenciária e IRRF", "Desconto efetuado em recibos de férias relativo a provisão de contribuição previdenciária e IRRF")
        Monta(9209, "Faltas ou atrasos", "Desconto correspondente a faltas, atrasos no início da jornada de trabalho ou à saída antecipada do trabalhador")
        Monta(9210, "DSR s/faltas e atrasos", "Desconto correspondente ao Descanso Semanal Remunerado - DSR, calculado sobre faltas e atrasos do trabalhador")
        Monta(9213, "Pensão alimentícia", "Desconto correspondente a pensão alimentícia sobre o salário mensal, 13° salário, PLR e férias")
        Monta(9214, "13° salário - desconto de adiantamento", "Desconto de antecipação do 13° salário")
        Monta(9216, "Desconto de vale-transporte", "Desconto do vale-transporte referente a participação do trabalhador no custo ou em virtude de concessão do benefício em valor maior")
        '9217
        Monta(9217, "Contribuição a Outras Entidades e Fundos", "Desconto relativo a contribuições destinadas a outras entidades e fundos (Terceiros), como por exemplo, Sest, Senat, etc., devidas por algumas categorias de contribuintes individuais")
        Monta(9218, "Retenções judiciais", "Desconto relativo a retenções de verbas devidas a trabalhadores por ordem judicial, exceto pensão alimentícia")
        Monta(9219, "Desconto de assistência médica ou odontológica", "Desconto referente a participação do trabalhador no custo de assistência médica ou odontológica, ou em virtude de concessão do benefício em valor maior")
        Monta(9220, "Alimentação - desconto", "Desconto referente a participação do trabalhador no custo ou em virtude de concessão do benefício em valor maior")
        Monta(9221, "Desconto de férias", "Valor correspondente a remuneração (dias) de férias do mês corrente pago no mês anterior ou adiantamento de férias")
        '9222
        Monta(9222, "Desconto de outros impostos e contribuições", "Desconto de outros impostos, taxas e contribuições, exceto Imposto de Renda Retido na Fonte, contribuição previdenciária e contribuições destinadas a outras entidades e fundos (Terceiros)")
        Monta(9223, "Previdência complementar - parte do empregado", "Desconto referente a participação do trabalhador no custo ou em virtude de concessão do benefício em valor maior")
        Monta(9224, "FAPI - parte do empregado", "Desconto referente a participação do trabalhador no custo de Fundo de Aposentadoria Programada Individual - FAPI, ou em virtude de concessão do benefício em valor maior")
        Monta(9225, "Previdência complementar - parte do servidor", "Desconto referente a participação do trabalhador no custeio de Plano de Previdência Complementar do Servidor Público")
        Monta(9226, "Desconto de férias - abono", "Desconto correspondente ao abono de férias pago no mês anterior ou adiantamento de férias")
        Monta(9230, "Contribuição Sindical - Compulsória", "Valor correspondente ao desconto da contribuição laboral correspondente a um dia de trabalho a título de contribuição sindical obrigatória")
        Monta(9231, "Contribuição Sindical - Associativa", "Valor correspondente ao desconto referente a mensalidade sindical do trabalhador")
        Monta(9232, "Contribuição Sindical - Assistencial", "Valor correspondente ao desconto da contribuição destinada ao custeio das atividades assistenciais do sindicato")
        Monta(9233, "Contribuição sindical - Confederativa", "Valor correspondente ao desconto da contribuição destinada ao custeio do sistema confederativo")
        Monta(9250, "Seguro de vida - desconto", "Desconto referente a participação do trabalhador no custo ou em virtude de concessão do benefício em valor maior")
        Monta(9254, "Empréstimos consignados - desconto", "Desconto de trabalhadores a título de empréstimos consignados, para repasse a instituição financeira consignatária")
        Monta(9255, "Empréstimos do empregador - desconto", "Desconto de trabalhadores a título de empréstimos efetuados pelo empregador ao trabalhador")
        Monta(9258, "Convênios", "Desconto relativos a convênios diversos com empresas para fornecimento de produtos ou serviços ao empregado, sem pagamento imediato, mas com posterior desconto em folha de pagamento como farmácias, supermercados, etc.")
        Monta(9270, "Danos e prejuízos causados pelo trabalhador", "Desconto do trabalhador para reparar danos e prejuízos por ele causados")
        '9290
        Monta(9290, "Desconto de pagamento indevido em meses anteriores", "Valor correspondente a desconto de verbas pagas indevidamente ao trabalhador em meses anteriores e que estão sendo descontadas no mês de referência, exceto valores relativos a assistência médica, alimentação, previdência complementar e seguro de vida")
        Monta(9299, "Outros descontos", "Outros descontos não previstos nos itens anteriores")
        '9901
        Monta(9901, "Base de cálculo da contribuição previdenciária", "Valor total da base de cálculo da contribuição previdenciária")
        Monta(9902, "Total da base de cálculo do FGTS", "Valor total da base de cálculo do FGTS")
        Monta(9903, "Total da base de cálculo do IRRF", "Valor total da base de cálculo do Imposto de Renda Retido na Fonte")
        Monta(9904, "Total da base de cálculo do FGTS rescisório", "Valor total da base de cálculo do FGTS rescisório")
        '9905
        Monta(9905, "Serviço militar", "Valor não relativo a vencimento ou desconto, relativo à remuneração a que teria direito, se em atividade, o trabalhador afastado do trabalho para prestação do serviço militar obrigatório")
        Monta(9906, "Remuneração no exterior", "Remuneração recebida no exterior por trabalhador expatriado sobre a qual incida contribuição previdenciária e/ou IRRF e/ou FGTS")
        Monta(9908, "FGTS - depósito", "Valor do depósito do FGTS")
        '9910
        Monta(9910, "Seguros", "Valor relativo a prêmio de seguro de vida em grupo pago a empresa de seguros como benefício do trabalhador")
        '9911
        Monta(9911, "Assistência Médica", "Valor não relativo a vencimento ou desconto, relativo à assistência prestada por serviço médico ou odontológico, próprio da empresa ou por ela conveniado, como benefício ao trabalhador")
        '9930
        Monta(9930, "Salário maternidade pago pela Previdência Social", "Valor correspondente a remuneração mensal do(a) trabalhador(a) durante a licença maternidade, quando paga pela Previdência Social")
        Monta(9931, "13° salário maternidade pago pela Previdência Social", "Valor correspondente ao 13° salário do(a) trabalhador(a) durante a licença maternidade, quando pago pela Previdência Social")
        Monta(9932, "Auxílio-doença acidentário", "Valor relativo a base de cálculo do FGTS incidente sobre benefício previdenciário pago por Previdência Social Oficial a trabalhador afastado por acidente de trabalho")
        Monta(9933, "Auxílio-doença", "Valor de benefício previdenciário pago por Regime Próprio de Previdência Social")
        '9938
        Monta(9938, "Isenção IRRF - 65 anos", "Valor da parcela isenta dos rendimentos de aposentadoria e pensão, transferência para a reserva remunerada ou reforma, pagos por órgão público de previdência oficial ou por entidade de previdência complementar, no caso de contribuinte com idade igual ou superior a 65 anos")
        Monta(9939, "Outros valores tributáveis", "Valor não relativo a vencimento ou desconto mas considerado como base de cálculo do FGTS, e/ou da contribuição previdenciária e/ou do Imposto de Renda Retido na Fonte inclusive suas deduções e isenções")
        '9950
        Monta(9950, "Horas extraordinárias - Banco de horas", "Quantidade (em número decimal com dois dígitos) de horas extraordinárias incorporadas ao banco de horas")
        Monta(9951, "Horas compensadas - Banco de horas", "Quantidade (em número decimal com dois dígitos) de horas compensadas no banco de horas")
        ' This is the last row appended. After it, the container holds the whole catalogue after
        ' any rows it held before Popula began.
        Monta(9989, "Outros valores informativos", "Outros valores informativos, que não sejam vencimentos nem descontos")


        ' GravaTodos receives the entire container, including rows that were loaded or inserted
        ' before Popula ran, not only the catalogue rows just added.
        If Not glfNaturezaRubricaDAL.GravaTodos(glfDados) Then
            glfErro = glfNaturezaRubricaDAL.ObtemErro()
            Popula = False
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Appends one row and fills its code, name and description. It goes through the public
    ''' properties, so it writes to whichever row the container treats as current.
    ''' </summary>
    Private Sub Monta(ByVal parcdNaturezaRubrica As Int16, ByVal parNM_CAMPO As String, ByVal parDS_CAMPO As String)
        ' Insert must come before the property assignments, because the setters write to the
        ' current row. Setting the fields first would overwrite the row the cursor was on.
        glfDados.Insert()
        Me.cdNaturezaRubrica = parcdNaturezaRubrica
        Me.NM_CAMPO = parNM_CAMPO
        Me.DS_CAMPO = parDS_CAMPO
    End Sub
#End Region

    ''' <summary>
    ''' Construction immediately creates the table and loads the first container through
    ''' Class_Initialize_VB6. A new instance therefore touches the database before any other member
    ''' is called.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' Any failure during this setup is kept in glfErro rather than stopping construction, so
        ' the instance exists even when its container was never loaded.
        Class_Initialize_VB6()
    End Sub

End Class
