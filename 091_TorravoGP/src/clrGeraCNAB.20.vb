' Prints the closing part of a CNAB layout reference as fixed-width text. Layout5 finishes the
' table of occurrence codes for monthly-renewal collection and then prints notes 45 to 54, while
' Layout6 prints notes 55 and 56 followed by general observations on collection titles. Both
' methods put each line into the local string lin and pass it straight to supImprimeLinha with an
' empty second argument, so the printed order is exactly the statement order. Each method calls
' Cabecalho before repeating the "5.4 - NOTAS / INFORMAÇÕES COMPLEMENTARES (cont.)" title. No
' values are computed: every code and rule exists only as text, and the note numbers run from
' Layout5 into Layout6, so the notes read in sequence when Layout5 runs first.
Imports SULibrary.modConstantes
Imports SULibrary.modSUPRINT

Partial Public Class clrGeraCNAB
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Prints the tail rows of the occurrence table for codes 0606 to 0617, then notes 45 to 54 of
    ''' section 5.4, always in the same order. Its first output is a row divider with no heading
    ''' above it, so the lines only read as a table when this method runs right after the lines that
    ''' open that table. It takes no arguments and reads no fields, so every call prints identical
    ''' text.
    ''' </summary>
    Private Sub Layout5()


        ' Single buffer reused for every line. Each assignment overwrites the previous text, so
        ' each supImprimeLinha call must come directly after its own assignment; otherwise a line
        ' would be printed twice and another lost.
        Dim lin As String
        'CODIGOS DE OCORRENCIAS ACEITOS PELO BANCO COM ROTINA DE RENOVAÇÃO MENSAL
        lin = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        ' Every call in both methods passes an empty string as the second argument; only lin
        ' changes from call to call.
        Call supImprimeLinha(lin, "")
        ' Each code row has the same shape: a description, the four-digit code, then the literal
        ' words "branco", "zeros" and "brancos" printed in the remaining sub-columns.
        lin = "|                             |  Sacado recusou-se a aceitar o título              | 0606 |branco| zeros |  brancos  |      "
        Call supImprimeLinha(lin, "")
        ' A divider is printed between every pair of code rows, so adding a code takes both a
        ' divider assignment and a row assignment, each followed by its own print call.
        lin = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |  Sacado sustou protesto judicialmente              | 0607 |branco| zeros |  brancos  |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |  Empregado recusou-se a receber o título           | 0608 |branco| zeros |  brancos  |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |  Título reapresentaddo ao sacado                   | 0609 |branco| zeros |  brancos  |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |  Estamos nos dirigindo ao nosso correspondente     | 0610 |branco| zeros |  brancos  |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |  Correspondente não se interessa pelo protesto     | 0611 |branco| zeros |  brancos  |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        Call supImprimeLinha(lin, "")
        ' The description for 0612 is longer than its cell, so it is hyphenated and carried onto
        ' the next line, whose code and value sub-columns are left blank so that the frame stays
        ' unbroken.
        lin = "|                             |  Sacado não atende aos avisos de nossos  correspon-| 0612 |branco| zeros |  brancos  |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |  dentes                                            |      |      |       |           |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |  Título está sendo encaminhado ao correspondente   | 0613 |branco| zeros |  brancos  |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |  Entrega franco de pagamento ao sacado             | 0614 |branco| zeros |  brancos  |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |  Entrega franco de pagamento ao representante      | 0615 |branco| zeros |  brancos  |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |  A entrega franco de pagamento é difícil           | 0616 |branco| zeros |  brancos  |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |----------------------------------------------------|------|------|-------|-----------|      "
        Call supImprimeLinha(lin, "")
        ' 0617 is the only row whose last sub-column reads "mot. recusa" instead of "brancos", and
        ' it is the last code row: the next printed line closes the table.
        lin = "|                             |  Título recusado pelo cartório:                    | 0617 |branco| zeros |mot. recusa|      "
        Call supImprimeLinha(lin, "")
        'DEMAIS CAMPOS
        lin = "|--------------------------------------------------------------------------------------------------------------------*      "
        Call supImprimeLinha(lin, "")
        'INFORMACOES GERAIS
        lin = "| (45) - LAYOUT DO LOTE       | : Identifica o Nº da Versão do Layout do Lote, composto de :                         |      "
        Call supImprimeLinha(lin, "")
        ' Continuation lines of a note leave the label cell blank or put a short remark such as
        ' "OBS :" in it, padded to the same width.
        lin = "| OBS :                       |   Versão  = 2 dígitos                                                                |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |   Release = 1 dígito.                                                                |      "
        Call supImprimeLinha(lin, "")
        ' Blank framed lines add vertical space inside a note while keeping both bars of the
        ' frame.
        lin = "|                             |                                                                                      |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |   Somente poderá ser modificado quando houver alteração nos lotes de serviço e desde |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |   que aprovadas pelo CNAB.                                                           |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |                                                                                      |      "
        Call supImprimeLinha(lin, "")


        ' Separator drawn between notes; each following note starts after a line like this one.
        lin = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        Call supImprimeLinha(lin, "")

        ' Note 46 is a single text line, closed by a separator before the Cabecalho call.
        lin = "| (46) - CNAB                 |   Para uso futuro da Característica da Cobrança.                                     |      "
        Call supImprimeLinha(lin, "")
        lin = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        Call supImprimeLinha(lin, "")

        ' Cabecalho runs between the closing separator of note 46 and the repeated section title.
        ' Whatever it prints therefore lands between the two halves of this method's notes, and
        ' the title is marked "(cont.)" because the notes carry on after it.
        Call Cabecalho()

        ' The title and the blank line after it are printed outside the two-cell frame, so they
        ' start at the left margin with no bar.
        lin = "  5.4 -   NOTAS / INFORMAÇÕES COMPLEMENTARES (cont.)                                                                        "
        Call supImprimeLinha(lin, "")
        lin = "                                                                                                                            "
        Call supImprimeLinha(lin, "")

        'NOTA 47
        lin = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        Call supImprimeLinha(lin, "")
        ' Note 47 lists the font codes 01 to 04 as documentation only; nothing in this method
        ' checks or applies them.
        lin = "| (47) - TIPO DE FONTE        |   Formato do caracter a ser impresso.                                                |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |   01 - Normal                                                                        |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |   02 - Itálico                                                                       |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |   03 - Normal negrito                                                                |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |   04 - Itálico negrito                                                               |      "
        Call supImprimeLinha(lin, "")

        'NOTA 48
        lin = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        Call supImprimeLinha(lin, "")
        ' The fill values for "a vista" and "contra-apresentação" appear only as printed text;
        ' this method stores and validates nothing.
        lin = "| (48) - VENCIMENTO           |   a vista             - preencher com 11111111                                       |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |   contra-apresentação - preencher com 99999999                                       |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |                                                                                      |      "
        Call supImprimeLinha(lin, "")
        ' The 15-day rule is part of the printed note only, set off from the two fill values by a
        ' blank framed line.
        lin = "|                             |   OBS: O prazo legal para vencimento A VISTA ou CONTRA-APRESENTAÇÃO é de 15 dias     |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |   da data do registro no banco.                                                      |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |                                                                                      |      "
        Call supImprimeLinha(lin, "")

        'NOTA 49
        lin = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        Call supImprimeLinha(lin, "")
        ' Note 49 has a single line and no closing separator of its own; the separator before note
        ' 50 closes it.
        lin = "| (49) - AGÊNCIA COBRADORA    |   Informação opcional - na ausência será atribuída pelo CEP.                         |      "
        Call supImprimeLinha(lin, "")

        'NOTA 50
        lin = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        Call supImprimeLinha(lin, "")
        ' After its first line, note 50 indents each two-letter code under "Códigos de
        ' Ocorrência", with one code per print call.
        lin = "| (50) - OCORRÊNCIAS          |: Ocorrências específicas para o serviço cobrança sem papel.                          |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |  - Códigos de Ocorrência :                                                           |      "
        Call supImprimeLinha(lin, "")
        ' HA is the first code of the list and TA the last; the codes between them are printed in
        ' alphabetical order of their letters.
        lin = "|                             |    HA - Lote Não Aceito                                                              |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    AA - Controle Inválido                                                            |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    AB - Tipo de Operação Inválido                                                    |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    AC - Tipo de Serviço Inválido                                                     |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    AE - Tipo/Número de Inscrição do Cedente Inválido                                 |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    AG - Agência/Conta Corrente/DV do Sacado Inválido                                 |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    AH - Nº Sequencial do Registro no Lote Inválido                                   |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    AI - Código de Segmento de Detalhe Inválido                                       |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    AL - Código do Banco do Sacado Inválido                                           |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    AO - Nome do Cedente não Informado                                                |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    AP - Data para o débito Inválida                                                  |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    AR - Valor do Lançamento para Débito Inválido                                     |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    AT - Tipo/Número de Inscrição do Sacado Inválido                                  |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    BF - Código de Barras Inválido                                                    |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    BG - Código do Banco Remetente Inválido                                           |      "
        Call supImprimeLinha(lin, "")
        ' The explanation for BH does not fit on one line, so its parenthetical is carried onto
        ' the next line with deeper indentation.
        lin = "|                             |    BH - Remessa de débito para agendamento em duplicidade                            |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |         (código de barras/data de vencimento existentes)                             |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    BI - Retirada de débito para agendamento inexistente(código de barras inexistente)|      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    BJ - Recusa do Banco sacado                                                       |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    BK - Contra ordem do débito pelo sacado.                                          |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    BL - Conta Corrente para débito encerrada.                                        |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    BM - Conta Corrente para débito bloqueada.                                        |      "
        Call supImprimeLinha(lin, "")
        ' TA closes the code list of note 50; the separator that follows opens note 51.
        lin = "|                             |    TA - Lote não Aceito - Totais do Lote com Diferença.                              |      "
        Call supImprimeLinha(lin, "")

        'NOTA 51
        lin = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        Call supImprimeLinha(lin, "")
        ' Note 51 lists movement codes 01 to 04; the line after them is a "*" closing line, not a
        ' plain separator.
        lin = "| (51) - CÓDIGO DE MOVIMENTO  |   01 - Remessa para débito                                                           |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |   02 - Retirada de débito                                                            |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |   03 - Remessa para débito rejeitada                                                 |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |   04 - Retirada de débito rejeitada                                                  |      "
        Call supImprimeLinha(lin, "")

        ' After this full-width closing, note 52 starts directly with no "|---|" separator line,
        ' unlike the notes before it.
        lin = "*--------------------------------------------------------------------------------------------------------------------*      "
        Call supImprimeLinha(lin, "")


        'NOTA 52
        lin = "| (52) - TIPO DE SERVIÇO      | : Indica o tipo de serviço que o arquivo contém :                                    |      "
        Call supImprimeLinha(lin, "")
        ' The service type '02' is printed inside single quotes, which are ordinary characters
        ' within the double-quoted literal.
        lin = "|                             |   '02' - Cobrança sem Papel                                                          |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             | OBS:Este campo só deverá ser utilizado para a cobrança sem papel                     |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |                                                                                      |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |                                                                                      |      "
        Call supImprimeLinha(lin, "")

        'NOTA 53
        lin = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        Call supImprimeLinha(lin, "")
        ' The label of note 53 is split over two lines, "OCORRÊNCIAS COBRANÇA" and "SEM PAPEL",
        ' because it is wider than the 29-character label cell; the codes 01 to 08 continue in the
        ' wide cell.
        lin = "| (53) - OCORRÊNCIAS COBRANÇA |: Ocorrências específicas para o arquivo com lote de serviço cobrança sem papel       |      "
        Call supImprimeLinha(lin, "")
        lin = "| SEM PAPEL                   |    01 - Controle do registro header inválido                                         |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    02 - Código de remessa diferente de 1                                             |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    03 - Data de geração inválida ou diferente de D+0                                 |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    04 - Número sequencial do arquivo não numérico ou fora de sequência               |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    05 - Número da versão do layout do arquivo inválido                               |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    06 - Tipo de serviço diferente de  02                                             |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    07 - Controle do registro trailer inválido                                        |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |    08 - Arquivo não aceito - Totais do arquivo com diferença                         |      "
        Call supImprimeLinha(lin, "")
        ' Another "*" closing line; note 54 follows it directly, again with no separator.
        lin = "*--------------------------------------------------------------------------------------------------------------------*      "
        Call supImprimeLinha(lin, "")

        'NOTA 54
        lin = "| (54) - CÓDIGO DA OCORRÊNCIA |  Deverá conter o(s) código(s) da ocorrência de sacado (nota 44) a(s) qual(is) o ce-  |      "
        Call supImprimeLinha(lin, "")
        lin = "|        DO SACADO            |  dente não concorda. Somente será utilizado para o código de mvimento 30 (nota 20)   |      "
        Call supImprimeLinha(lin, "")
        ' This final separator closes the frame, so Layout5 ends with its table closed.
        lin = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        Call supImprimeLinha(lin, "")

    End Sub

    ''' <summary>
    ''' Prints notes 55 and 56, then the general observations on collection titles, and ends with
    ''' the variable-currency rule. It opens with Cabecalho and the "(cont.)" title, so its output
    ''' reads as a continuation of the notes printed by Layout5, whose last note is 54.
    ''' </summary>
    Private Sub Layout6()


        Dim lin As String

        ' Called before any line of this method, so its output comes ahead of the repeated section
        ' title.
        Call Cabecalho()

        lin = "  5.4 -   NOTAS / INFORMAÇÕES COMPLEMENTARES (cont.)                                                                        "
        Call supImprimeLinha(lin, "")
        lin = "                                                                                                                            "
        Call supImprimeLinha(lin, "")

        'NOTA 55 
        lin = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        Call supImprimeLinha(lin, "")
        ' The ranges 03 to 05 (business days) and 06 to 45 (calendar days) are printed text only;
        ' no date arithmetic happens here.
        lin = "| (55) - DIAS PARA PROTESTO   |  -Prazos compreendidos entre 03 a 05 dias, sempre serão contados os dias úteis.      |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |  -Prazos compreendidos entre 06 a 45, serão considerados dias corridos.              |      "
        Call supImprimeLinha(lin, "")
        lin = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        Call supImprimeLinha(lin, "")

        'NOTA 56 
        lin = "| (56) - ETAPA DO PROCESSAMEN-|  -Informações geradas no arquivo retorno.                                            |      "
        Call supImprimeLinha(lin, "")
        lin = "|        TO                   |   -Quando constar a informação prévia, significa que o retorno refere-se à depuração |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |   do arquivo enviado pela empresa.                                                   |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |   -Quando constar apenas brancos neste campo, o arquivo refere-se à previsão de paga-|      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |   mentos.                                                                            |      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |   -Quando constar a expressão  CONSOLIDADO , o arquivo refere-se à efetivação dos pa-|      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |   mentos, contendo, se for o caso, devoluções de DOC's. Normalmente é disponibilizado|      "
        Call supImprimeLinha(lin, "")
        lin = "|                             |   em D+2 em relação a data de pagamento                                              |      "
        Call supImprimeLinha(lin, "")
        ' This separator closes the framed notes for good; everything printed after it is plain
        ' indented text with no bars.
        lin = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        Call supImprimeLinha(lin, "")
        ' Two blank lines, each printed by its own call with a literal of spaces rather than an
        ' empty string, separate the framed notes from the observations.
        lin = "                                                                                                                            "
        Call supImprimeLinha(lin, "")

        lin = "                                                                                                                            "
        Call supImprimeLinha(lin, "")

        ' The observations are numbered 01 to 07 only inside the strings, with a blank line
        ' printed between items, so inserting an item means renumbering the later literals by
        ' hand.
        lin = "     OBSERVAÇÕES GERAIS PARA TÍTULOS EM CARTEIRA DE COBRANÇA:                                                               "
        Call supImprimeLinha(lin, "")
        lin = "                                                                                                                            "
        Call supImprimeLinha(lin, "")
        ' The field names are quoted with single quotes, which are plain characters within the
        ' Visual Basic string.
        lin = "            01. O CONTROLE ENTRE UM  GRUPO DE  SEGMENTOS  PARA UM MESMO TÍTULO,                                             "
        Call supImprimeLinha(lin, "")
        lin = "                SERÁ PELOS CAMPOS 'CÓDIGO DE MOVIMENTO' E 'NÚMERO DO REGISTRO'.                                             "
        Call supImprimeLinha(lin, "")
        lin = "                                                                                                                            "
        Call supImprimeLinha(lin, "")
        ' Items 02 and 03 state the fill rule for unused fields: zeros for numeric fields, blanks
        ' for alphanumeric ones, matching the "zeros" and "brancos" entries in the code rows of
        ' Layout5.
        lin = "            02. CAMPOS NUMÉRICOS NÃO UTILIZADOS     : PREENCHER COM ZEROS.                                                  "
        Call supImprimeLinha(lin, "")
        lin = "                                                                                                                            "
        Call supImprimeLinha(lin, "")
        lin = "            03. CAMPOS ALFANUMÉRICOS NÃO UTILIZADOS : PREENCHER COM BRANCOS.                                                "
        Call supImprimeLinha(lin, "")
        lin = "                                                                                                                            "
        Call supImprimeLinha(lin, "")
        ' Multi-line items continue with their text aligned under the first word after the item
        ' number: twelve spaces plus "04. " put it at column sixteen, which is the indent of the
        ' next two lines.
        lin = "            04. OS CAMPOS REFERENTES AS TAXAS/PERCENTUAIS DEVERÃO SER PREENCHIDOS COM DUAS CA-                              "
        Call supImprimeLinha(lin, "")
        lin = "                SAS DECIMAIS E SERÃO IMPRESSOS NO BLOQUETO EM VALOR DA MOEDA CORRENTE OU QUAN-                              "
        Call supImprimeLinha(lin, "")
        lin = "                TIDADE (PARA MOEDA VARIÁVEL).                                                                               "
        Call supImprimeLinha(lin, "")
        lin = "                                                                                                                            "
        Call supImprimeLinha(lin, "")
        ' Item 05 is a hanging list. Twelve spaces, "05. " and "REJEIÇÕES DO ARQUIVO :  " add up
        ' to 40 characters before the first dash, so each following bullet line starts with 40
        ' spaces to sit under it.
        lin = "            05. REJEIÇÕES DO ARQUIVO :  - Código do banco inválido                                                          "
        Call supImprimeLinha(lin, "")
        lin = "                                        - Código de serviço inválido                                                        "
        Call supImprimeLinha(lin, "")
        lin = "                                        - Código do convênio inválido                                                       "
        Call supImprimeLinha(lin, "")
        lin = "                                        - Código da agência/conta inválida                                                  "
        Call supImprimeLinha(lin, "")
        lin = "                                        - Código do número de remessa inválida                                              "
        Call supImprimeLinha(lin, "")
        lin = "                                        - Número sequencial do registro dentro do arquivo inválido                          "
        Call supImprimeLinha(lin, "")
        lin = "                                        - Quantidade de registros do lote inválido ou divergente.                           "
        Call supImprimeLinha(lin, "")
        lin = "                                                                                                                            "
        Call supImprimeLinha(lin, "")
        ' Item 06 prints sample instruction lines with a blank line before them; they are layout
        ' examples, not values produced by the program.
        lin = "            06. SUGESTÃO PARA IMPRESSÃO NOS BLOQUETOS : (INSTRUÇÕES DE RECEBIMENTO)                                         "
        Call supImprimeLinha(lin, "")
        lin = "                                                                                                                            "
        Call supImprimeLinha(lin, "")
        ' These lines are print masks: DD/MM/AAAA marks a date and the Z and 9 characters mark
        ' digit positions of an amount in the usual picture-edit style. Nothing here fills them
        ' in.
        lin = "                ATÉ DD/MM/AAAA DESCONTO DE ZZZZZZZ.ZZZ.ZZ9,99                                                               "
        Call supImprimeLinha(lin, "")
        lin = "                APÓS DD/MM/AAAA JUROS DIA DE ZZZZZZZZZ.ZZ9,99                                                               "
        Call supImprimeLinha(lin, "")
        lin = "                APÓS DD/MM/AAAA MULTA DE Z.ZZZ.ZZZ.ZZZ.ZZ9,99                                                               "
        Call supImprimeLinha(lin, "")
        lin = "                CONCEDER ABATIMENTO DE Z.ZZZ.ZZZ.ZZZ.ZZ9,99                                                                 "
        Call supImprimeLinha(lin, "")
        lin = "                DESC. ZZZZZZZ.ZZZ.ZZ9,99 P/DIA CORRIDO ANTEC.                                                               "
        Call supImprimeLinha(lin, "")
        lin = "                DESC. ZZZZZZZ.ZZZ.ZZ9,99 P/DIA ÚTIL    ANTEC.                                                               "
        Call supImprimeLinha(lin, "")
        lin = "                                                                                                                            "
        Call supImprimeLinha(lin, "")
        ' Item 07 gives the rules for segments P to U, one segment per printed line with a blank
        ' line after each.
        lin = "            07. UTILIZAÇÃO DOS SEGMENTOS 'P' A 'U'.                                                                         "
        Call supImprimeLinha(lin, "")
        lin = "                                                                                                                            "
        Call supImprimeLinha(lin, "")
        lin = "                - O SEGMENTO 'P' É OBRIGATÓRIO.                                                                             "
        Call supImprimeLinha(lin, "")
        lin = "                                                                                                                            "
        Call supImprimeLinha(lin, "")
        ' The rule for segment Q runs onto a second line, indented two more spaces so that it
        ' reads under the rule text rather than under the dash.
        lin = "                - O SEGMENTO 'Q' É OBRIGATÓRIO SOMENTE PARA O CÓDIGO DE MOVIMENTO '01'                                      "
        Call supImprimeLinha(lin, "")
        lin = "                  (ENTRADA DE TÍTULOS).                                                                                     "
        Call supImprimeLinha(lin, "")
        lin = "                                                                                                                            "
        Call supImprimeLinha(lin, "")
        lin = "                - O SEGMENTO 'R' É OPCIONAL.                                                                                "
        Call supImprimeLinha(lin, "")
        lin = "                                                                                                                            "
        Call supImprimeLinha(lin, "")
        lin = "                - O SEGMENTO 'S' SÓ SERÁ UTILIZADO PARAA MENSAGENS NOS BLOQUETOS.                                           "
        Call supImprimeLinha(lin, "")
        lin = "                                                                                                                            "
        Call supImprimeLinha(lin, "")
        lin = "                - O SEGMENTO 'T' É OBRIGATÓRIO.                                                                             "
        Call supImprimeLinha(lin, "")
        lin = "                                                                                                                            "
        Call supImprimeLinha(lin, "")
        lin = "              - O SEGMENTO 'U' É OBRIGATÓRIO                                                                                "
        Call supImprimeLinha(lin, "")
        lin = "                                                                                                                            "
        Call supImprimeLinha(lin, "")
        ' The variable-currency rule is printed with a smaller indent than the numbered items, and
        ' its second line is the last output of the method.
        lin = "         - UTILIZAÇÃO DE MOEDA VARIÁVEL:                                                                                    "
        Call supImprimeLinha(lin, "")
        lin = "           TODOS OS VALORES DEVERÃO ESTAR NA MESMA MOEDA E A EDIÇÃO TERÁ (CINCO) CASAS DECIMAIS.                            "
        Call supImprimeLinha(lin, "")

    End Sub

End Class
