' Fills two lookup tables, eSocial_Campo and eSocial_CampoItem, with a fixed catalog of field
' names, descriptions, notes and the coded options allowed for each field. Atualiza opens a
' transaction and calls one private routine per field, in field-number order 1 to 131. Each
' routine stages a header with AdicionaCampo, appends options with AdicionaItem into the shared
' glcCampo and glcItem buffers, then calls Grava with a hard-coded field number to emit the INSERT
' statements. Field n gets row ID n*1000 and its k-th option gets n*1000+k. A failure rolls the
' run back and leaves a message for TemErro and ObtemErro.
Option Explicit

Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

''' <summary>
''' The class keeps state between calls: one header buffer and one option buffer are reused for
''' every field, so only one field can be staged at a time. The staging, appending and writing calls
''' for one field must finish before the next field starts.
''' </summary>
Friend Class clseSocialPopula020000
    
    ''' <summary>
    ''' One field header as Grava writes it: nmCampo goes to NM_CAMPO, dsCampo to DS_CAMPO and
    ''' dsTexto to DS_TEXTO. Routines pass an empty string when there is no note, and that empty
    ''' string is still written as a quoted literal.
    ''' </summary>
    Friend Structure typCampo
        Dim nmCampo As String
        Dim dsCampo As String
        Dim dsTexto As String
    End Structure
    
    ''' <summary>
    ''' One allowed option of the staged field, written to CD_ITEM, DS_ITEM and DS_OBS. cdItem is
    ''' kept as text, so '01' and '1' stay distinct values and leading zeros survive.
    ''' </summary>
    Friend Structure typItem
        Dim cdItem As String
        Dim dsItem As String
        Dim dsObs As String
    End Structure
    
    ''' <summary>
    ''' Header of the field being staged. AdicionaCampo overwrites it and Grava reads it.
    ''' </summary>
    Dim glcCampo As typCampo
    ''' <summary>
    ''' Options of the staged field, used from index 1. IniciaCampoItem leaves slot 0 empty, so
    ''' after n AdicionaItem calls the upper bound is n and Grava reads slots 1 to n.
    ''' </summary>
    Dim glcItem() As typItem
    Dim glcValorID As Integer
    ''' <summary>
    ''' Message from a failed Atualiza; it is empty until a failure is recorded. Only the Catch in
    ''' Atualiza assigns it, and nothing in this class sets it back to empty afterwards.
    ''' </summary>
    Dim glcErroGravacao As String = ""
    
    ''' <summary>
    ''' Reports a recorded failure by testing whether the stored message has any text. It reflects
    ''' the latest failed run even if a later run succeeded, because success does not reset the
    ''' message.
    ''' </summary>
    Public Function TemErro() As Boolean
        If glcErroGravacao <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If
    End Function
    
    ''' <summary>
    ''' Returns the text captured from the failing exception. For example, it returns
    ''' 'Campo:indCoop' when the header insert for that field is rejected.
    ''' </summary>
    Public Function ObtemErro() As String
        ObtemErro = glcErroGravacao
    End Function
    
    ''' <summary>
    ''' Field 1 is written as header ID 1000, with its three options at 1001 to 1003 in the order
    ''' they are added. Item IDs follow position, not the option code.
    ''' </summary>
    Private Sub tpAmb()
        AdicionaCampo("tpAmb", "Identificação do ambiente", "")
        AdicionaItem("1", "Produção", "")
        AdicionaItem("2", "Pré-produção - dados reais", "")
        AdicionaItem("3", "Pré-produção - dados fictícios", "")
        Grava(1)
    End Sub
    
    ''' <summary>
    ''' Field 2 has a single option, so Grava writes header 2000 and one item row, 2001.
    ''' </summary>
    Private Sub procEmi()
        AdicionaCampo("procEmi", "Processo de emissão do evento", "")
        AdicionaItem("1", "Emissão com aplicativo do empregador", "")
        Grava(2)
    End Sub
    
    ''' <summary>
    ''' Field 3 passes its long validation note as the third argument, so the note lands in
    ''' DS_TEXTO. Code '0' sits at position 1, so the four options 0 to 3 become rows 3001 to 3004,
    ''' one above each code.
    ''' </summary>
    Private Sub indCoop()
        AdicionaCampo("indCoop", "Indicativo de Cooperativa", "Validação: O preenchimento do campo é exclusivo e obrigatório para PJ. Somente pode ser diferente de ZERO se natJuridend sub for igual a [2143] e classTribend sub for igual a [06, 07, 99]. Para classTribend sub for igual a [06,07] o campo deverá ser preenchido apenas com [0,2]")
        AdicionaItem("0", "Não é Cooperativa", "")
        AdicionaItem("1", "Cooperativa de Trabalho", "")
        AdicionaItem("2", "Cooperativa de Produção", "")
        AdicionaItem("3", "Outras Cooperativas", "")
        Grava(3)
    End Sub
    
    ''' <summary>
    ''' Field 4 writes header 4000 with a DS_TEXTO note, and items 4001 and 4002 for codes '0' and
    ''' '1'.
    ''' </summary>
    Private Sub indConstr()
        AdicionaCampo("indConstr", "Indicativo de Construtora", "Validação: O preenchimento do campo é exclusivo e obrigatório para PJ")
        AdicionaItem("0", "Não é Construtora", "")
        AdicionaItem("1", "Empresa Construtora", "")
        Grava(4)
    End Sub
    
    ''' <summary>
    ''' Field 5 has labels with 'º', '/' and '.' characters, which pass through untouched. Grava
    ''' alters only apostrophes.
    ''' </summary>
    Private Sub indDesFolha()
        AdicionaCampo("indDesFolha", "Indicativo de Desoneração da Folha", "Validação: Pode ser igual a [1,2] apenas se a classificação tributária for igual a [02,03,99]. Nos demais casos, deve ser igual a [0]")
        AdicionaItem("0", "Não Aplicável", "")
        AdicionaItem("1", "Empresa enquadrada no Art. 14 da Lei 11.774/2008", "")
        AdicionaItem("2", "Empresa enquadrada nos Art. 7º a 9º da Lei 12.546/2011, exceto aquelas enquadradas no Art. 14 da Lei 11.774/2008", "")
        Grava(5)
    End Sub
    
    ''' <summary>
    ''' Field 6 stores codes '0' and '1' at IDs 6001 and 6002, so each ID's last digit is one more
    ''' than its code.
    ''' </summary>
    Private Sub indOptRegEletron()
        AdicionaCampo("indOptRegEletron", "Indica se houve opção pelo registro eletrônico de empregados", "")
        AdicionaItem("0", "Não optou pelo registro eletrônico de empregados", "")
        AdicionaItem("1", "Optou pelo registro eletrônico de empregados", "")
        Grava(6)
    End Sub
    
    ''' <summary>
    ''' Field 7 is a yes/no field with letter codes 'S' and 'N'. Many later routines repeat this
    ''' two-option pattern, each under its own field number and ID block.
    ''' </summary>
    Private Sub multTabRubricas()
        AdicionaCampo("multTabRubricas", "Informar se a empresa utiliza mais de uma tabela de rubricas", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(7)
    End Sub
    
    ''' <summary>
    ''' Field 8 stores codes '1' and '2' as items 8001 and 8002. The DS_TEXTO note written later by
    ''' indSusp refers to these codes, but only as text.
    ''' </summary>
    Private Sub tpProc()
        AdicionaCampo("tpProc", "Preencher com o código correspondente ao tipo de processo", "")
        AdicionaItem("1", "Administrativo", "")
        AdicionaItem("2", "Judicial", "")
        Grava(8)
    End Sub
    
    ''' <summary>
    ''' Field 9 uses abbreviations of different lengths instead of digits as codes. CD_ITEM receives
    ''' them as plain text, for example 'CNAS' at ID 9001 and 'LEI' at 9005.
    ''' </summary>
    Private Sub siglaMin()
        AdicionaCampo("siglaMin", "Identificação do Ministério/Lei que concedeu o Certificado", "")
        AdicionaItem("CNAS", "Conselho Nacional de Assistência Social", "")
        AdicionaItem("MEC", "Ministério da Educação", "")
        AdicionaItem("MS", "Ministério da Saúde", "")
        AdicionaItem("MDS", "Ministério do Desenvolvimento Social e Combate à Fome", "")
        AdicionaItem("LEI", "Lei Específica", "")
        Grava(9)
    End Sub
    
    ''' <summary>
    ''' Field 10 writes header 10000 with two items. A two-digit field number just widens the ID,
    ''' and it still cannot collide with field 9's block.
    ''' </summary>
    Private Sub indAcordoIsenMulta()
        AdicionaCampo("indAcordoIsenMulta", "Indicativo da existência de acordo internacional para isenção de multa", "")
        AdicionaItem("0", "Sem acordo", "")
        AdicionaItem("1", "Com acordo", "")
        Grava(10)
    End Sub
    
    ''' <summary>
    ''' Field 11 has five options at IDs 11001 to 11005. Header 11000 stays clear of field 10's
    ''' items, which end at 10002.
    ''' </summary>
    Private Sub indSitPJ()
        AdicionaCampo("indSitPJ", "Indicativo da Situação da Pessoa Jurídica", "")
        AdicionaItem("0", "Situação Normal", "")
        AdicionaItem("1", "Extinção", "")
        AdicionaItem("2", "Fusão", "")
        AdicionaItem("3", "Cisão", "")
        AdicionaItem("4", "Incorporação", "")
        Grava(11)
    End Sub
    
    ''' <summary>
    ''' Field 12 has three options at IDs 12001 to 12003, for codes '0' to '2'.
    ''' </summary>
    Private Sub indSitPF()
        AdicionaCampo("indSitPF", "Indicativo da Situação da Pessoa Física", "")
        AdicionaItem("0", "Situação Normal", "")
        AdicionaItem("1", "Encerramento de espólio", "")
        AdicionaItem("2", "Saída do país em caráter permanente", "")
        Grava(12)
    End Sub
    
    ''' <summary>
    ''' Field 13 writes another 'S'/'N' pair as items 13001 and 13002.
    ''' </summary>
    Private Sub indRPPS()
        AdicionaCampo("indRPPS", "Informar se o ente público possui Regime Próprio de Previdência Social", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(13)
    End Sub
    
    ''' <summary>
    ''' Field 14 has six options at IDs 14001 to 14006.
    ''' </summary>
    Private Sub tpPublAlvo()
        AdicionaCampo("tpPublAlvo", "Preencher com o código correspondente ao tipo de público alvo para o qual a alíquota é aplicada", "")
        AdicionaItem("1", "Servidor Ativo", "")
        AdicionaItem("2", "Aposentado", "")
        AdicionaItem("3", "Aposentado por invalidez", "")
        AdicionaItem("4", "Pensionista", "")
        AdicionaItem("5", "Militar Ativo (e o Reformado)", "")
        AdicionaItem("6", "Segurado Diferenciado", "")
        Grava(14)
    End Sub
    
    ''' <summary>
    ''' Field 15 has four options at IDs 15001 to 15004.
    ''' </summary>
    Private Sub ideSubteto()
        AdicionaCampo("ideSubteto", "Preencher com o poder a que se refere o subteto", "")
        AdicionaItem("1", "Executivo", "")
        AdicionaItem("2", "Legislativo", "")
        AdicionaItem("3", "Judiciário", "")
        AdicionaItem("4", "Todos os poderes", "")
        Grava(15)
    End Sub
    
    ''' <summary>
    ''' Field 16 starts its codes at '1', so code matches position and ID 16001 holds '1'.
    ''' </summary>
    Private Sub indSubstPatrObra()
        AdicionaCampo("indSubstPatrObra", "Indicativo de Substituição da Contribuição Patronal de Obra de Construção Civil", "")
        AdicionaItem("1", "Contribuição Patronal Substituída", "")
        AdicionaItem("2", "Contribuição Patronal Não Substituída", "")
        Grava(16)
    End Sub
    
    ''' <summary>
    ''' Field 17 has four options at 17001 to 17004. Its DS_TEXTO is written as an empty literal.
    ''' </summary>
    Private Sub tpRubr()
        AdicionaCampo("tpRubr", "Tipo de rubrica", "")
        AdicionaItem("1", "Vencimento", "")
        AdicionaItem("2", "Desconto", "")
        AdicionaItem("3", "Informativa", "")
        AdicionaItem("4", "Informativa dedutora", "")
        Grava(17)
    End Sub
    
    ''' <summary>
    ''' Field 18 passes its validation note as the description, so the note is stored in DS_CAMPO
    ''' and DS_TEXTO is empty. Its sixteen options become IDs 18001 to 18016. Code '91' is the 13th
    ''' option and is stored at 18013, not at 18091.
    ''' </summary>
    Private Sub codIncCP()
        AdicionaCampo("codIncCP", "Validação: Para utilização dos códigos [91,92,93,94], é necessária a existência de registro complementar com informações do processo", "")
        AdicionaItem("00", "Não é Base de Cálculo", "")
        AdicionaItem("11", "Base de Cálculo do Salário de Contribuição Mensal", "")
        AdicionaItem("12", "Base de Cálculo da Contrib. Prev. sobre 13o Salário", "")
        AdicionaItem("21", "Base de Cálculo da Contrib. Prev. Sal. Maternidade", "")
        AdicionaItem("22", "Base de Cálculo da Contrib. Prev. Sal. Maternidade - 13o Salário", "")
        AdicionaItem("23", "Base de Cálculo da Contrib. Prev. Auxilio Doença - Regime Próprio de Previdência Social", "")
        AdicionaItem("24", "Base de Cálculo da Contrib. Prev. Auxilio Doença - 13o Salário Doença - Regime Próprio de Previdência Social", "")
        AdicionaItem("31", "Contribuição Descontada do Segurado - SC Mensal", "")
        AdicionaItem("32", "Contribuição Descontada do Segurado - 13o Salário", "")
        AdicionaItem("34", "Contribuição Descontada do Segurado - SEST + SENAT", "")
        AdicionaItem("51", "Salário-Família", "")
        AdicionaItem("61", "Complemento de salário-mínimo - Regime Próprio de Previdência Social", "")
        AdicionaItem("91", "Incid. suspensa em decorrência de decisão judicial ou consulta interna RFB (BC SC Mensal)", "")
        AdicionaItem("92", "Incid. suspensa em decorrência de decisão judicial ou consulta interna RFB (BC 13o Salário)", "")
        AdicionaItem("93", "Incid. suspensa em decorrência de decisão judicial ou consulta interna RFB (BC Sal. Maternidade)", "")
        AdicionaItem("94", "Incid. suspensa em decorrência de decisão judicial ou consulta interna RFB (BC Sal. Maternidade 13o Salário)", "")
        Grava(18)
    End Sub
    
    ''' <summary>
    ''' Field 19 has the longest list: 45 options at IDs 19001 to 19045. Here the third AdicionaItem
    ''' argument carries a group heading, such as 'BASES DE CÁLCULO' for codes 11 to 15, repeated on
    ''' each row in DS_OBS. The first option has an empty heading. No separate group row is written,
    ''' so readers get the grouping only from DS_OBS.
    ''' </summary>
    Private Sub codIncIRRF()
        AdicionaCampo("codIncIRRF", "Código de incidência tributária da rubrica para o IRRF", "Validação: Deve ser um dos códigos disponibilizados nesse campo. No caso de preenchimento com os códigos [91,92,93,94,95], é necessária a existência de registro complementar com as informações do processo")
        AdicionaItem("00", "Não é Base de Cálculo", "")
        AdicionaItem("11", "Base de Cálculo do IRRF - Remuneração Mensal", "BASES DE CÁLCULO")
        AdicionaItem("12", "Base de Cálculo do IRRF - 13o Salário", "BASES DE CÁLCULO")
        AdicionaItem("13", "Base de Cálculo do IRRF - Férias", "BASES DE CÁLCULO")
        AdicionaItem("14", "Base de Cálculo do IRRF - PLR", "BASES DE CÁLCULO")
        AdicionaItem("15", "Base de Cálculo do IRRF - Rendimentos Recebidos Acumuladamente - RRA", "BASES DE CÁLCULO")
        AdicionaItem("31", "Valor do IRRF - Remuneração Mensal", "VALOR DO DESCONTO DO IRRF")
        AdicionaItem("32", "Valor do IRRF - 13o Salário", "VALOR DO DESCONTO DO IRRF")
        AdicionaItem("33", "Valor do IRRF - Férias", "VALOR DO DESCONTO DO IRRF")
        AdicionaItem("34", "Valor do IRRF - PLR", "VALOR DO DESCONTO DO IRRF")
        AdicionaItem("35", "Valor do IRRF - RRA", "VALOR DO DESCONTO DO IRRF")
        AdicionaItem("41", "Previdência Social Oficial - Remuneração Mensal", "DEDUÇÕES DA BASE DO IRRF")
        AdicionaItem("42", "Previdência Social Oficial - 13° salário", "DEDUÇÕES DA BASE DO IRRF")
        AdicionaItem("43", "Previdência Social Oficial - Férias", "DEDUÇÕES DA BASE DO IRRF")
        AdicionaItem("44", "Previdência Social Oficial - RRA", "DEDUÇÕES DA BASE DO IRRF")
        AdicionaItem("46", "Previdência Privada - salário mensal", "DEDUÇÕES DA BASE DO IRRF")
        AdicionaItem("47", "Previdência Privada - 13° salário", "DEDUÇÕES DA BASE DO IRRF")
        AdicionaItem("51", "Pensão Alimentícia - Remuneração Mensal", "DEDUÇÕES DA BASE DO IRRF")
        AdicionaItem("52", "Pensão Alimentícia - 13° salário", "DEDUÇÕES DA BASE DO IRRF")
        AdicionaItem("53", "Pensão Alimentícia - Férias", "DEDUÇÕES DA BASE DO IRRF")
        AdicionaItem("54", "Pensão Alimentícia - RRA", "DEDUÇÕES DA BASE DO IRRF")
        AdicionaItem("56", "Dependente - Remuneração Mensal", "DEDUÇÕES DA BASE DO IRRF")
        AdicionaItem("57", "Dependente - 13° salário", "DEDUÇÕES DA BASE DO IRRF")
        AdicionaItem("58", "Dependente - Férias", "DEDUÇÕES DA BASE DO IRRF")
        AdicionaItem("61", "Fundo de Aposentadoria Programada Individual - FAPI - Remuneração Mensal", "DEDUÇÕES DA BASE DO IRRF")
        AdicionaItem("62", "Fundo de Aposentadoria Programada Individual - FAPI - 13° salário", "DEDUÇÕES DA BASE DO IRRF")
        AdicionaItem("63", "Fundação de Previdência Complementar do Servidor Público Federal - Funpresp - Remuneração Mensal", "DEDUÇÕES DA BASE DO IRRF")
        AdicionaItem("64", "Fundação de Previdência Complementar do Servidor Público Federal - Funpresp - 13° salário", "DEDUÇÕES DA BASE DO IRRF")
        AdicionaItem("71", "Parcela Isenta 65 anos - Remuneração Mensal", "ISENÇÕES DO IRRF")
        AdicionaItem("72", "Parcela Isenta 65 anos - 13° salário", "ISENÇÕES DO IRRF")
        AdicionaItem("73", "Diária e Ajuda de Custo", "ISENÇÕES DO IRRF")
        AdicionaItem("74", "Indenização e rescisão de contrato, inclusive a título de PDV", "ISENÇÕES DO IRRF")
        AdicionaItem("75", "Abono pecuniário", "ISENÇÕES DO IRRF")
        AdicionaItem("76", "Pensão, aposentadoria ou reforma por moléstia grave ou acidente em serviço - Remuneração Mensal", "ISENÇÕES DO IRRF")
        AdicionaItem("77", "Pensão, aposentadoria ou reforma por moléstia grave ou acidente em serviço - 13° salário", "ISENÇÕES DO IRRF")
        AdicionaItem("78", "Valores pagos a titular ou sócio de microempresa ou empresa de pequeno porte, exceto pró-labore e alugueis", "ISENÇÕES DO IRRF")
        AdicionaItem("79", "Outros (o nome da rubrica deve ser claro para identificação)", "ISENÇÕES DO IRRF")
        AdicionaItem("81", "Depósito Judicial", "ISENÇÕES DO IRRF")
        AdicionaItem("82", "Compensação Judicial do ano calendário", "ISENÇÕES DO IRRF")
        AdicionaItem("83", "Compensação Judicial de anos anteriores", "ISENÇÕES DO IRRF")
        AdicionaItem("91", "Incidência suspensa em decorrência de decisão judicial ou Consulta Interna RFB (BC IRRF Remuneração Mensal)", "INCIDÊNCIA SUSPENSA")
        AdicionaItem("92", "Incidência suspensa em decorrência de decisão judicial ou Consulta Interna RFB (BC IRRF 13o Salário)", "INCIDÊNCIA SUSPENSA")
        AdicionaItem("93", "Incidência suspensa em decorrência de decisão judicial ou Consulta Interna RFB (BC IRRF Férias)", "INCIDÊNCIA SUSPENSA")
        AdicionaItem("94", "Incidência suspensa em decorrência de decisão judicial ou Consulta Interna RFB (BC IRRF PLR)", "INCIDÊNCIA SUSPENSA")
        AdicionaItem("95", "Incidência suspensa em decorrência de decisão judicial ou Consulta Interna RFB (BC IRRF RRA)", "INCIDÊNCIA SUSPENSA")
        Grava(19)
    End Sub
    
    ''' <summary>
    ''' Field 20 uses the same layout as codIncCP: the validation note sits in DS_CAMPO and DS_TEXTO
    ''' is empty. Items 20001 to 20003 hold codes '00', '11' and '91'.
    ''' </summary>
    Private Sub codIncFGTS()
        AdicionaCampo("codIncFGTS", "Validação: No caso de preenchimento com o código 91, é necessária a existência de registro complementar com informações relativas ao processo", "")
        AdicionaItem("00", "Não é Base de Cálculo", "")
        AdicionaItem("11", "Base de Cálculo do FGTS", "")
        AdicionaItem("91", "Incidência suspensa em decorrência de decisão judicial", "")
        Grava(20)
    End Sub
    
    ''' <summary>
    ''' Field 21 differs from codIncFGTS in that its description and validation note are split
    ''' between DS_CAMPO and DS_TEXTO. Its four options are at 21001 to 21004.
    ''' </summary>
    Private Sub codIncSIND()
        AdicionaCampo("codIncSIND", "Código de incidência tributária da rubrica para a Contribuição Sindical Laboral", "Validação: No caso de preenchimento com o código 91, é necessária a existência de registro complementar com informações do processo")
        AdicionaItem("00", "Não é Base de Cálculo", "")
        AdicionaItem("11", "Base de Cálculo da Contribuição Sindical", "")
        AdicionaItem("31", "Valor da contribuição sindical laboral descontada", "")
        AdicionaItem("91", "Incidência suspensa em decorrência de decisão judicial", "")
        Grava(21)
    End Sub
    
    ''' <summary>
    ''' This routine and the next three write fields 22 to 25, all with the 'S'/'N' pair. Each
    ''' writes its own header and two item rows, so the pair is stored four times under different
    ''' IDs.
    ''' </summary>
    Private Sub repDSR()
        AdicionaCampo("repDSR", "Indicar se a rubrica repercute no cálculo do Descanso Semanal Remunerado", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(22)
    End Sub
    
    Private Sub rep13()
        AdicionaCampo("rep13", "Indicar se a rubrica repercute no cálculo do 13º Salário", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(23)
    End Sub
    
    Private Sub repFerias()
        AdicionaCampo("repFerias", "Indicar se a rubrica repercute no cálculo das Férias", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(24)
    End Sub
    
    Private Sub repResc()
        AdicionaCampo("repResc", "Indicar se a rubrica repercute no cálculo da Rescisão", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(25)
    End Sub
    
    ''' <summary>
    ''' Field 26 has two options at 26001 and 26002.
    ''' </summary>
    Private Sub extDecisao()
        AdicionaCampo("extDecisao", "Extensão da Decisão/Sentença", "")
        AdicionaItem("1", "Contribuição Previdenciária Patronal", "")
        AdicionaItem("2", "Contribuição Previdenciária Patronal + Descontada dos Segurados", "")
        Grava(26)
    End Sub
    
    ''' <summary>
    ''' Field 27 has codes '1' and '2' at 27001 and 27002.
    ''' </summary>
    Private Sub tpInscContrat()
        AdicionaCampo("tpInscContrat", "Tipo de Inscrição do contratante", "")
        AdicionaItem("1", "CNPJ", "")
        AdicionaItem("2", "CPF", "")
        Grava(27)
    End Sub
    
    ''' <summary>
    ''' Field 28 has four options at IDs 28001 to 28004.
    ''' </summary>
    Private Sub acumCargo()
        AdicionaCampo("acumCargo", "Preencher com o código correspondente à possibilidade de acumulação de cargos", "")
        AdicionaItem("1", "Não acumulável", "")
        AdicionaItem("2", "Profissional de Saúde", "")
        AdicionaItem("3", "Professor", "")
        AdicionaItem("4", "Técnico/Científico", "")
        Grava(28)
    End Sub
    
    ''' <summary>
    ''' Field 29 has three options at 29001 to 29003. The third label is long, but it is still a
    ''' single DS_ITEM value.
    ''' </summary>
    Private Sub contagemEsp()
        AdicionaCampo("contagemEsp", "Preencher com o código correspondente a possibilidade de contagem de tempo especial", "")
        AdicionaItem("1", "Não", "")
        AdicionaItem("2", "Professor (Infantil, Fundamental e Médio)", "")
        AdicionaItem("3", "Professor de Ensino Superior, Magistrado, Membro de Ministério Público, Membro do Tributnal de Contas (com ingresso anterior a 16/12/2008 EC nr. 20/98)", "")
        Grava(29)
    End Sub
    
    ''' <summary>
    ''' Field 30 stores an 'S'/'N' pair at 30001 and 30002.
    ''' </summary>
    Private Sub dedicExcl()
        AdicionaCampo("dedicExcl", "Indicar se é cargo de dedicação exclusiva", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(30)
    End Sub
    
    ''' <summary>
    ''' Field 31 has three options at IDs 31001 to 31003.
    ''' </summary>
    Private Sub sitCargo()
        AdicionaCampo("sitCargo", "Situação gerada pela Lei. Preencher com uma das opções", "")
        AdicionaItem("1", "Criação", "")
        AdicionaItem("2", "Extinção", "")
        AdicionaItem("3", "Reestruturação", "")
        Grava(31)
    End Sub
    
    ''' <summary>
    ''' Fields 32 and 33, written by this routine and tpInterv, each get two options.
    ''' </summary>
    Private Sub perHorFlexivel()
        AdicionaCampo("perHorFlexivel", "Indicar se é permitida a flexibilidade", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(32)
    End Sub
    
    Private Sub tpInterv()
        AdicionaCampo("tpInterv", "Tipo de Intervalo da Jornada", "")
        AdicionaItem("1", "Intervalo em Horário Fixo", "")
        AdicionaItem("2", "Intervalo em Horário Variável", "")
        Grava(33)
    End Sub
    
    ''' <summary>
    ''' This routine is Public, unlike most field routines, so it can be run on its own. Called
    ''' outside Atualiza, no transaction is opened, and a failed insert raises straight to the
    ''' caller instead of being stored in glcErroGravacao.
    ''' </summary>
    Public Sub localAmb()
        AdicionaCampo("localAmb", "Preencher com uma das opções", "")
        AdicionaItem("1", "Estabelecimento do próprio empregador", "")
        AdicionaItem("2", "Estabelecimento de Terceiros", "")
        Grava(34)
    End Sub
    
    ''' <summary>
    ''' This routine is Public too, with the same caveat. Called directly, it writes rows 35000 to
    ''' 35004 without the transaction and error capture that Atualiza provides.
    ''' </summary>
    Public Sub utilizEPC()
        AdicionaCampo("utilizEPC", "Utilização de EPC", "")
        AdicionaItem("0", "Não se aplica", "")
        AdicionaItem("1", "Não utilizado", "")
        AdicionaItem("2", "Eficaz", "")
        AdicionaItem("3", "Não Eficaz", "")
        Grava(35)
    End Sub
    
    ''' <summary>
    ''' This routine is also Public. Field 36 has 15 options at IDs 36001 to 36015. The codes jump
    ''' from '05' to '08' and from '14' to '90', but the IDs stay consecutive because they follow
    ''' position.
    ''' </summary>
    Public Sub indSusp()
        AdicionaCampo("indSusp", "Indicativo de suspensão da exigibilidade", "Validação: Se tpProcend sub = [1], o indicativo de decisão deve ser igual a [05, 14, 90, 91, 92]. Se tpProcend sub = [2], o indicativo de decisão deve ser igual a [01, 02, 03, 04, 08, 09, 10, 11, 12, 13, 90, 92]")
        AdicionaItem("01", "Liminar em Mandado de Segurança", "")
        AdicionaItem("02", "Depósito Judicial no montante integral", "")
        AdicionaItem("03", "Antecipação de Tutela", "")
        AdicionaItem("04", "Liminar em Medida Cautelar", "")
        AdicionaItem("05", "Depósito Administrativo no Montante Integral", "")
        AdicionaItem("08", "Sentença em Mandado de Segurança Favorável ao Contribuinte", "")
        AdicionaItem("09", "Sentença em Ação Ordinária Favorável ao Contribuinte e Confirmada pelo TRF", "")
        AdicionaItem("10", "Acórdão do TRF Favorável ao Contribuinte", "")
        AdicionaItem("11", "Acórdão do STJ em Recurso Especial Favorável ao Contribuinte", "")
        AdicionaItem("12", "Acórdão do STF em Recurso Extraordinário Favorável ao Contribuinte", "")
        AdicionaItem("13", "Sentença 1ª instância não transitada em julgado com efeito suspensivo", "")
        AdicionaItem("14", "Contestação Administrativa FAP", "")
        AdicionaItem("90", "Decisão Definitiva a favor do contribuinte (Transitada em Julgado)", "")
        AdicionaItem("91", "Solução de Consulta Interna da RFB", "")
        AdicionaItem("92", "Sem suspensão da exigibilidade", "")
        Grava(36)
    End Sub
    
    ''' <summary>
    ''' Field 37 stores the 'S'/'N' pair. The note written by indAutoria refers to this field's 'S'
    ''' answer, which is stored here as item 37001.
    ''' </summary>
    Private Sub indDeposito()
        AdicionaCampo("indDeposito", "Indicativo de Depósito do Montante Integral", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(37)
    End Sub
    
    ''' <summary>
    ''' Field 38 has options '1' and '2' at 38001 and 38002.
    ''' </summary>
    Private Sub indApuracao()
        AdicionaCampo("indApuracao", "Indicativo de período de apuração", "")
        AdicionaItem("1", "Mensal", "")
        AdicionaItem("2", "Anual (13° salário)", "")
        Grava(38)
    End Sub
    
    ''' <summary>
    ''' Field 39 has three options at 39001 to 39003.
    ''' </summary>
    Private Sub indMV()
        AdicionaCampo("indMV", "Indicador de desconto da contribuição previdenciária do trabalhador, de acordo com as seguintes opções", "")
        AdicionaItem("1", "Contribuição descontada pelo empregador declarante", "")
        AdicionaItem("2", "Contribuição descontada por outra(s) empresa(s) sobre valor inferior ao limite máximo do salário de contribuição", "")
        AdicionaItem("3", "Contribuição sobre o limite máximo de salário de contribuição já descontada em outra(s) empresa(s)", "")
        Grava(39)
    End Sub
    
    ''' <summary>
    ''' Fields 40 and 41, written by this routine and tpTrib, receive the same validation note, so
    ''' DS_TEXTO holds identical text in rows 40000 and 41000.
    ''' </summary>
    Private Sub natAtividade()
        AdicionaCampo("natAtividade", "Natureza da atividade, conforme opções", "Validação: O campo deve ser preenchido apenas se atendida uma das condições a seguir apresentadas: a) a classificação tributária for igual a [06, 07, 08]; b) a classificação tributária for igual a [21,22] e exista remuneração para o trabalhador vinculada a um CAEPF de atividade rural")
        AdicionaItem("1", "Trabalho Urbano", "")
        AdicionaItem("2", "Trabalho Rural", "")
        Grava(40)
    End Sub
    
    Private Sub tpTrib()
        AdicionaCampo("tpTrib", "Tributo/Contribuição abrangida pela decisão", "Validação: O campo deve ser preenchido apenas se atendida uma das condições a seguir apresentadas: a) a classificação tributária for igual a [06, 07, 08]; b) a classificação tributária for igual a [21,22] e exista remuneração para o trabalhador vinculada a um CAEPF de atividade rural")
        AdicionaItem("1", "IRRF", "")
        AdicionaItem("2", "Contribuição Previdenciária do Trabalhador", "")
        Grava(41)
    End Sub
    
    ''' <summary>
    ''' Field 42 stores an 'S'/'N' pair at 42001 and 42002.
    ''' </summary>
    Private Sub indResBr()
        AdicionaCampo("indResBr", "Indicar se o beneficiário do pagamento reside no Brasil", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(42)
    End Sub
    
    ''' <summary>
    ''' Field 43's note names other fields and events as plain text. Grava stores the text as
    ''' written and does not interpret or link it.
    ''' </summary>
    Private Sub indSimples()
        AdicionaCampo("indSimples", "Indicador de Contribuição Substituída", "Validação: O preenchimento do campo é obrigatório apenas no caso das empresas enquadradas no regime de tributação Simples Nacional, com tributação previdenciária substituída e não substituída, (classTribend sub do evento S-1000 -Informações do Empregador = [03]). Para os demais empregadores, não deve ser informado")
        AdicionaItem("1", "Contribuição Substituída Integralmente", "")
        AdicionaItem("2", "Contribuição não substituída", "")
        AdicionaItem("3", "Contribuição não substituída concomitante com contribuição substituída", "")
        Grava(43)
    End Sub
    
    ''' <summary>
    ''' Field 44 has sparse codes ('1', '2', '14', '17', '18', '29'), yet its item IDs run 44001 to
    ''' 44006. For example, code '29' is stored at 44006.
    ''' </summary>
    Private Sub relDep()
        AdicionaCampo("relDep", "Relação de Dependência", "")
        AdicionaItem("1", "Cônjuge", "")
        AdicionaItem("2", "Companheiro(a)", "")
        AdicionaItem("14", "Pai/Mãe", "")
        AdicionaItem("17", "Filho(a)", "")
        AdicionaItem("18", "Enteado(a)", "")
        AdicionaItem("29", "Agregado/Outros", "")
        Grava(44)
    End Sub
    
    ''' <summary>
    ''' Field 45 has three options at 45001 to 45003.
    ''' </summary>
    Private Sub indNIF()
        AdicionaCampo("indNIF", "Indicativo do Número de Identificação Fiscal", "")
        AdicionaItem("1", "Beneficiário com NIF", "")
        AdicionaItem("2", "Beneficiário dispensado do NIF", "")
        AdicionaItem("3", "País não exige NIF", "")
        Grava(45)
    End Sub
    
    ''' <summary>
    ''' Field 46 has an empty description, so DS_CAMPO is written as the empty literal ''. Its
    ''' options use letter codes 'A' to 'E' at 46001 to 46005.
    ''' </summary>
    Private Sub tpAcConv()
        AdicionaCampo("tpAcConv", "", "")
        AdicionaItem("A", "Acordo Coletivo de Trabalho", "")
        AdicionaItem("B", "Comissão de Conciliação Prévia - CCP", "")
        AdicionaItem("C", "Convenção Coletiva de Trabalho", "")
        AdicionaItem("D", "Sentença Normativa - Dissídio", "")
        AdicionaItem("E", "Conversão de Licença Saúde em Acidente de Trabalho", "")
        Grava(46)
    End Sub
    
    ''' <summary>
    ''' Field 47's option labels mention other event codes as plain text. Its IDs are 47001 to
    ''' 47003.
    ''' </summary>
    Private Sub tpPgto()
        AdicionaCampo("tpPgto", "Informar o tipo de pagamento, de acordo com as opções a seguir", "")
        AdicionaItem("1", "Pagamento de valor líquido apurado em folha de pagamento, informado em vlrLiqend sub do S-1200", "")
        AdicionaItem("2", "Pagamento de valor líquido apurado em rescisão contratual de empregado, informado em recPgtos/vlrPgtoend sub do S-2299", "")
        AdicionaItem("3", "Pagamento de valor líquido apurado em rescisão contratual de trabalhador sem vínculo, informado em recPgtos/vlrPgtoend sub do S-2399", "")
        Grava(47)
    End Sub
    
    ''' <summary>
    ''' Field 48 has three options at 48001 to 48003.
    ''' </summary>
    Private Sub indAquis()
        AdicionaCampo("indAquis", "Indicativo da Aquisição", "")
        AdicionaItem("1", "Aquisição da produção de produtor rural pessoa física ou segurado especial em geral", "")
        AdicionaItem("2", "Aquisição da produção de produtor rural pessoa física ou segurado especial em geral por Entidade do PAA", "")
        AdicionaItem("3", "Aquisição da produção de produtor rural pessoa jurídica por Entidade do PAA", "")
        Grava(48)
    End Sub
    
    ''' <summary>
    ''' Field 49 stores codes '1', '2' and '9' in positions 1 to 3, giving IDs 49001 to 49003.
    ''' </summary>
    Private Sub indComerc()
        AdicionaCampo("indComerc", "Indicativo de Comercialização", "")
        AdicionaItem("1", "Comercialização da Produção por Prod. Rural Pessoa Física, inclusive por Segurado Especial, efetuada diretamente no varejo a consumidor final ou a outro produtor rural pessoa física", "")
        AdicionaItem("2", "Comercialização da Produção por Prod. Rural PF/Seg. Especial - Vendas a PJ ou a Intermediário PF", "")
        AdicionaItem("9", "Comercialização da Produção no Mercado Externo", "")
        Grava(49)
    End Sub
    
    ''' <summary>
    ''' Fields 50 and 51, written by this routine and the next, have identical descriptions and
    ''' options. Only the field name and number differ, so each keeps its own header and item rows.
    ''' </summary>
    Private Sub indSubstPatr()
        AdicionaCampo("indSubstPatr", "Indicativo de substituição da contribuição previdenciária patronal", "")
        AdicionaItem("1", "Integralmente substituída", "")
        AdicionaItem("2", "Parcialmente substituída", "")
        Grava(50)
    End Sub
    
    Private Sub indSubstPatrOpPort()
        AdicionaCampo("indSubstPatrOpPort", "Indicativo de substituição da contribuição previdenciária patronal", "")
        AdicionaItem("1", "Integralmente substituída", "")
        AdicionaItem("2", "Parcialmente substituída", "")
        Grava(51)
    End Sub
    
    ''' <summary>
    ''' Field 52 has two options at 52001 and 52002.
    ''' </summary>
    Private Sub indApurAliqFap()
        AdicionaCampo("indApurAliqFap", "Forma de apuração do FAP", "")
        AdicionaItem("1", "FAP atribuído à Empresa", "")
        AdicionaItem("2", "FAP atribuído a cada Estabelecimento", "")
        Grava(52)
    End Sub
    
    ''' <summary>
    ''' This routine and the next three write fields 53 to 56. Each is a yes/no question whose
    ''' DS_TEXTO note ties an 'S' answer to the presence of another event. The table stores only the
    ''' note, and nothing here enforces it.
    ''' </summary>
    Private Sub evtRemun()
        AdicionaCampo("evtRemun", "Possui informações relativas remuneração de trabalhadores no período de apuração?", "Validação: Se for igual a [S], deve existir evento de remuneração (S-1200) enviado para o período de apuração. Caso contrário, não deve existir evento de remuneração para o período de apuração")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(53)
    End Sub
    
    Private Sub evtAqProd()
        AdicionaCampo("evtAqProd", "Possui informações sobre a aquisição de produto rural de pessoas físicas?", "Validação: Se for igual a [S], deve existir o evento S-1250 para o período de apuração. Caso contrário, não deve existir o evento")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(54)
    End Sub
    
    Private Sub evtComProd()
        AdicionaCampo("evtComProd", "Possui informações de comercialização de produção?", "Validação: Se for igual a [S], deve existir o evento S-1260 no período de apuração. Caso contrário, não deve existir o evento")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(55)
    End Sub
    
    Private Sub evtContratAvNP()
        AdicionaCampo("evtContratAvNP", "Contratou, por intermédio de sindicato, serviços de trabalhadores avulsos não portuários?", "Validação: Se for igual a [S], deve existir evento transmitido para o período de apuração, relativo a contratação de avulsos não portuários (S-1270). Caso contrário o evento não deve existir")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(56)
    End Sub
    
    ''' <summary>
    ''' Field 57 stores 'S'/'N' with no DS_TEXTO note, unlike the four fields before it.
    ''' </summary>
    Private Sub movFinancSocios()
        AdicionaCampo("movFinancSocios", "Houve repasse financeiro de qualquer natureza da empresa para os sócios no ano anterior?", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(57)
    End Sub
    
    ''' <summary>
    ''' Field 58 has four options at 58001 to 58004.
    ''' </summary>
    Private Sub tpContribSind()
        AdicionaCampo("tpContribSind", "Tipo de contribuição sindical, conforme opções", "")
        AdicionaItem("1", "Contribuição Sindical Compulsória", "")
        AdicionaItem("2", "Contribuição Associativa", "")
        AdicionaItem("3", "Contribuição Assistencial", "")
        AdicionaItem("4", "Contribuição Confederativa", "")
        Grava(58)
    End Sub
    
    ''' <summary>
    ''' Field 59 uses letter codes 'M' and 'F' at 59001 and 59002.
    ''' </summary>
    Private Sub sexo()
        AdicionaCampo("sexo", "Sexo do Trabalhador", "")
        AdicionaItem("M", "Masculino", "")
        AdicionaItem("F", "Feminino", "")
        Grava(59)
    End Sub
    
    ''' <summary>
    ''' Field 60 has long labels with parentheses and commas, which sit inside single-quoted SQL
    ''' literals unchanged. Only an apostrophe would be altered, and Grava doubles any it finds.
    ''' </summary>
    Private Sub racaCor()
        AdicionaCampo("racaCor", "Raça e cor do trabalhador, conforme opções", "")
        AdicionaItem("1", "Branca", "")
        AdicionaItem("2", "Negra", "")
        AdicionaItem("3", "Parda (parda ou declarada como mulata, cabocla, cafuza, mameluca ou mestiça de negro com pessoa de outra cor ou raça)", "")
        AdicionaItem("4", "Amarela (de origem japonesa, chinesa, coreana etc)", "")
        AdicionaItem("5", "Indígena", "")
        AdicionaItem("6", "Não informado", "")
        Grava(60)
    End Sub
    
    ''' <summary>
    ''' Field 61 has five options at IDs 61001 to 61005.
    ''' </summary>
    Private Sub estCiv()
        AdicionaCampo("estCiv", "Estado civil do trabalhador, conforme opções", "")
        AdicionaItem("1", "Solteiro", "")
        AdicionaItem("2", "Casado", "")
        AdicionaItem("3", "Divorciado", "")
        AdicionaItem("4", "Separado", "")
        AdicionaItem("5", "Viúvo", "")
        Grava(61)
    End Sub
    
    ''' <summary>
    ''' Field 62 uses zero-padded codes '01' to '12'. CD_ITEM receives text, so the leading zero is
    ''' kept.
    ''' </summary>
    Private Sub grauInstr()
        AdicionaCampo("grauInstr", "Grau de instrução do trabalhador, conforme opções", "")
        AdicionaItem("01", "Analfabeto, inclusive o que, embora tenha recebido instrução, não se alfabetizou", "")
        AdicionaItem("02", "Até o 5º ano incompleto do Ensino Fundamental (antiga 4ª série) ou que se tenha alfabetizado sem ter frequentado escola regular", "")
        AdicionaItem("03", "5º ano completo do Ensino Fundamental", "")
        AdicionaItem("04", "Do 6º ao 9º ano do Ensino Fundamental incompleto (antiga 5ª a 8ª série)", "")
        AdicionaItem("05", "Ensino Fundamental Completo", "")
        AdicionaItem("06", "Ensino Médio incompleto", "")
        AdicionaItem("07", "Ensino Médio completo", "")
        AdicionaItem("08", "Educação Superior incompleta", "")
        AdicionaItem("09", "Educação Superior completa", "")
        AdicionaItem("10", "Pós-Graduação completa", "")
        AdicionaItem("11", "Mestrado completo", "")
        AdicionaItem("12", "Doutorado completo", "")
        Grava(62)
    End Sub
    
    ''' <summary>
    ''' Field 63 has twelve options at IDs 63001 to 63012. Its codes '1' to '12' are unpadded,
    ''' unlike grauInstr.
    ''' </summary>
    Private Sub classTrabEstrang()
        AdicionaCampo("classTrabEstrang", "Classificação da condição do trabalhador estrangeiro no Brasil", "")
        AdicionaItem("1", "Visto permanente", "")
        AdicionaItem("2", "Visto temporário", "")
        AdicionaItem("3", "Asilado", "")
        AdicionaItem("4", "Refugiado", "")
        AdicionaItem("5", "Solicitante de Refúgio", "")
        AdicionaItem("6", "Residente em país fronteiriço ao Brasil", "")
        AdicionaItem("7", "Deficiente físico e com mais de 51 anos", "")
        AdicionaItem("8", "Com residência provisória e anistiado, em situação irregular", "")
        AdicionaItem("9", "Permanência no Brasil em razão de filhos ou cônjuge brasileiro", "")
        AdicionaItem("10", "Beneficiado pelo acordo entre países do Mercosul", "")
        AdicionaItem("11", "Dependente de agente diplomático e/ou consular de países que mantém convênio de reciprocidade para o exercício de atividade remunerada no Brasil", "")
        AdicionaItem("12", "Beneficiado pelo Tratado de Amizade, Cooperação e Consulta entre a República Federativa do Brasil e a República Portuguesa", "")
        Grava(63)
    End Sub
    
    ''' <summary>
    ''' Fields 64 and 65, written by this routine and filhosBr, are 'S'/'N' pairs at 64001–64002 and
    ''' 65001–65002.
    ''' </summary>
    Private Sub casadoBr()
        AdicionaCampo("casadoBr", "Casado com brasileiro(a)", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(64)
    End Sub
    
    Private Sub filhosBr()
        AdicionaCampo("filhosBr", "Indicar se o trabalhador estrangeiro tem filhos brasileiros", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(65)
    End Sub
    
    ''' <summary>
    ''' This routine and the next four write fields 66 to 70. Each repeats the 'S'/'N' pair under
    ''' its own field number.
    ''' </summary>
    Private Sub defFisica()
        AdicionaCampo("defFisica", "Deficiência Física", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(66)
    End Sub
    
    Private Sub defVisual()
        AdicionaCampo("defVisual", "Deficiência visual", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(67)
    End Sub
    
    Private Sub defAuditiva()
        AdicionaCampo("defAuditiva", "Deficiência auditiva", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(68)
    End Sub
    
    Private Sub defMental()
        AdicionaCampo("defMental", "Deficiência Mental", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(69)
    End Sub
    
    Private Sub defIntelectual()
        AdicionaCampo("defIntelectual", "Deficiência Intelectual", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(70)
    End Sub
    
    ''' <summary>
    ''' Field 71 passes its whole explanation as the description, so it ends up in DS_CAMPO while
    ''' DS_TEXTO stays empty.
    ''' </summary>
    Private Sub reabReadap()
        AdicionaCampo("reabReadap", "Informar se o trabalhador é reabilitado (empregado) ou readaptado (servidor público/militar). Reabilitado: estando o empregado incapacitado parcial ou totalmente para o trabalho, cumpriu Programa de Reabilitação Profissional no INSS, recebendo certificado, sendo proporcionado os meios indicados para participar do mercado de trabalho. Readaptado: o servidor está investido em cargo de atribuições e responsabilidades compatíveis com a limitação que tenha sofrido em sua capacidade física ou mental verificada em inspeção médica", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(71)
    End Sub
    
    ''' <summary>
    ''' Field 72 has twelve zero-padded options at IDs 72001 to 72012. Its note about duplicate
    ''' dependents is stored only as DS_TEXTO text.
    ''' </summary>
    Private Sub tpDep()
        AdicionaCampo("tpDep", "Tipo de dependente conforme opções", "Validação: Não pode haver mais de um dependente com o mesmo conjunto tpDepend sub, nmDepend sub e dtNasctoend sub para o mesmo trabalhador")
        AdicionaItem("01", "Cônjuge", "")
        AdicionaItem("02", "Companheiro(a) com o(a) qual tenha filho ou viva há mais de 5 (cinco) anos", "")
        AdicionaItem("03", "Filho(a) ou enteado(a) até 21 (vinte e um) anos", "")
        AdicionaItem("04", "Filho(a) ou enteado(a) universitário(a) ou cursando escola técnica de 2º grau, até 24 (vinte e quatro) anos", "")
        AdicionaItem("05", "Filho(a) ou enteado(a) em qualquer idade, quando incapacitado física e/ou mentalmente para o trabalho", "")
        AdicionaItem("06", "Irmão(ã), neto(a) ou bisneto(a) sem arrimo dos pais, do(a) qual detenha a guarda judicial, até 21 (vinte e um) anos", "")
        AdicionaItem("07", "Irmão(ã), neto(a) ou bisneto(a) sem arrimo dos pais, com idade até 24 anos, se ainda estiver cursando estabelecimento de nível superior ou escola técnica de 2º grau, desde que tenha detido sua guarda judicial até os 21 anos", "")
        AdicionaItem("08", "Irmão(ã), neto(a) ou bisneto(a) sem arrimo dos pais, do(a) qual detenha a guarda judicial, em qualquer idade, quando incapacitado física e/ou mentalmente para o trabalho", "")
        AdicionaItem("09", "Pais, avós e bisavós", "")
        AdicionaItem("10", "Menor pobre, até 21 (vinte e um) anos, que crie e eduque e do qual detenha a guarda judicial", "")
        AdicionaItem("11", "A pessoa absolutamente incapaz, da qual seja tutor ou curador", "")
        AdicionaItem("12", "Ex-cônjuge que Receba Pensão de Alimentos", "")
        Grava(72)
    End Sub
    
    ''' <summary>
    ''' This routine and the next three write fields 73 to 76 as 'S'/'N' pairs. Only depRPPS adds a
    ''' DS_TEXTO note.
    ''' </summary>
    Private Sub depIRRF()
        AdicionaCampo("depIRRF", "Informar se é dependente para fins de dedução do IRRF", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(73)
    End Sub
    
    Private Sub depSF()
        AdicionaCampo("depSF", "Informar se é dependente para fins de recebimento do benefício de salário-família", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(74)
    End Sub
    
    Private Sub depRPPS()
        AdicionaCampo("depRPPS", "Informar se é dependente para fins previdenciários (pensão por morte ou Auxílio-Reclusão)", "Validação: Preenchimento obrigatório para trabalhadores vinculados a Regime Próprio de Previdência Social")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(75)
    End Sub
    
    Private Sub trabAposent()
        AdicionaCampo("trabAposent", "Informar se o trabalhador já recebe o benefício previdenciário da aposentadoria por tempo de contribuição ou por idade", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(76)
    End Sub
    
    ''' <summary>
    ''' Field 77 has two options at 77001 and 77002.
    ''' </summary>
    Private Sub tpRegTrab()
        AdicionaCampo("tpRegTrab", "Tipo de regime trabalhista", "")
        AdicionaItem("1", "CLT - Consolidação das Leis de Trabalho e legislações trabalhistas específicas", "")
        AdicionaItem("2", "RJP - Regime Jurídico Próprio", "")
        Grava(77)
    End Sub
    
    ''' <summary>
    ''' Field 78 has three options at 78001 to 78003.
    ''' </summary>
    Private Sub tpRegPrev()
        AdicionaCampo("tpRegPrev", "Tipo de regime previdenciário conforme opções", "")
        AdicionaItem("1", "RGPS - Regime Geral da Previdência Social", "")
        AdicionaItem("2", "RPPS - Regime Próprio de Previdência Social no Brasil", "")
        AdicionaItem("3", "RPPE - Regime Próprio de Previdência Social no Exterior", "")
        Grava(78)
    End Sub
    
    ''' <summary>
    ''' Field 79's DS_TEXTO note lists codes [2,3,4] as text. Nothing here checks that those codes
    ''' exist among the items, though they do, at 79002 to 79004.
    ''' </summary>
    Private Sub tpAdmissao()
        AdicionaCampo("tpAdmissao", "Tipo de admissão do trabalhador, conforme opções", "Validação: Se for igual a [2,3,4] é obrigatório o preenchimento do registro de Sucessão de Vínculo Trabalhista")
        AdicionaItem("1", "Admissão", "")
        AdicionaItem("2", "Transferência de empresa do mesmo grupo econômico", "")
        AdicionaItem("3", "Transferência de empresa consorciada ou de consórcio", "")
        AdicionaItem("4", "Transferência por motivo de sucessão, incorporação, cisão ou fusão", "")
        Grava(79)
    End Sub
    
    ''' <summary>
    ''' Field 80 has three options at 80001 to 80003.
    ''' </summary>
    Private Sub indAdmissao()
        AdicionaCampo("indAdmissao", "Indicativo de Admissão", "")
        AdicionaItem("1", "Normal", "")
        AdicionaItem("2", "Decorrente de Ação Fiscal", "")
        AdicionaItem("3", "Decorrente de Decisão Judicial", "")
        Grava(80)
    End Sub
    
    ''' <summary>
    ''' Field 81 has three options at 81001 to 81003.
    ''' </summary>
    Private Sub tpRegJor()
        AdicionaCampo("tpRegJor", "Identifica o regime de jornada do empregado", "")
        AdicionaItem("1", "Submetidos a Horário de Trabalho (Cap. II da CLT)", "")
        AdicionaItem("2", "Atividade Externa especificada no Inciso I do Art. 62 da CLT", "")
        AdicionaItem("3", "Funções especificadas no Inciso II do Art. 62 da CLT", "")
        Grava(81)
    End Sub
    
    ''' <summary>
    ''' Field 82 has two options. Its DS_TEXTO note is stored as text and is not applied here.
    ''' </summary>
    Private Sub opcFGTS()
        AdicionaCampo("opcFGTS", "Opção pelo FGTS", "Validação: Para trabalhador admitido a partir de 04/10/1988, o campo deve ser preenchido com [1] (Optante)")
        AdicionaItem("1", "Optante", "")
        AdicionaItem("2", "Não Optante", "")
        Grava(82)
    End Sub
    
    ''' <summary>
    ''' Field 83 has two options at 83001 and 83002.
    ''' </summary>
    Private Sub mtvContrat()
        AdicionaCampo("mtvContrat", "Motivo da contratação de trabalhador temporário", "")
        AdicionaItem("1", "Necessidade transitória de substituição de seu pessoal regular", "")
        AdicionaItem("2", "Acréscimo extraordinário de serviços", "")
        Grava(83)
    End Sub
    
    ''' <summary>
    ''' Field 84 has three options at 84001 to 84003.
    ''' </summary>
    Private Sub indProvim()
        AdicionaCampo("indProvim", "Preencher de acordo com as opções", "")
        AdicionaItem("1", "Normal", "")
        AdicionaItem("2", "Decorrente de Decisão Judicial", "")
        AdicionaItem("3", "Tomou posse mas não entrou exercício", "")
        Grava(84)
    End Sub
    
    ''' <summary>
    ''' Field 85 has codes '1' to '5' and then '9', stored at IDs 85001 to 85006.
    ''' </summary>
    Private Sub tpProv()
        AdicionaCampo("tpProv", "Preencher com o tipo de provimento, de acordo com as opções", "Validação: Valor igual a [3,4,5] só é permitido se natureza jurídica do declarante for igual a [101-5, 104-0, 107-4, 116-3]")
        AdicionaItem("1", "Nomeação em cargo efetivo", "")
        AdicionaItem("2", "Nomeação em cargo em comissão", "")
        AdicionaItem("3", "Incorporação (militar)", "")
        AdicionaItem("4", "Matrícula (militar)", "")
        AdicionaItem("5", "Reinclusão (militar)", "")
        AdicionaItem("9", "Outros não relacionados acima", "")
        Grava(85)
    End Sub
    
    ''' <summary>
    ''' Field 86 has seven options at IDs 86001 to 86007.
    ''' </summary>
    Private Sub undSalFixo()
        AdicionaCampo("undSalFixo", "Unidade de pagamento da parte fixa da remuneração", "")
        AdicionaItem("1", "Por Hora", "")
        AdicionaItem("2", "Por Dia", "")
        AdicionaItem("3", "Por Semana", "")
        AdicionaItem("4", "Por Quinzena", "")
        AdicionaItem("5", "Por Mês", "")
        AdicionaItem("6", "Por Tarefa", "")
        AdicionaItem("7", "Não aplicável - salário exclusivamente variável", "")
        Grava(86)
    End Sub
    
    ''' <summary>
    ''' Field 87 has two options at 87001 and 87002.
    ''' </summary>
    Private Sub tpContr()
        AdicionaCampo("tpContr", "Tipo de contrato de trabalho", "")
        AdicionaItem("1", "Prazo indeterminado", "")
        AdicionaItem("2", "Prazo determinado", "")
        Grava(87)
    End Sub
    
    ''' <summary>
    ''' Field 88 has two options with long descriptive labels, at 88001 and 88002.
    ''' </summary>
    Private Sub tpJornada()
        AdicionaCampo("tpJornada", "Tipo da Jornada", "")
        AdicionaItem("1", "Jornada Semanal (segunda a domingo) com apenas um horário padrão por dia da semana e folga fixa", "")
        AdicionaItem("2", "Demais tipos de jornada (escala, turno de revezamento, permutas, horários rotativos, etc.)", "")
        Grava(88)
    End Sub
    
    ''' <summary>
    ''' Field 89 has eight options; the last, code '8', is at ID 89008.
    ''' </summary>
    Private Sub dia()
        AdicionaCampo("dia", "Preencher com o código relativo ao dia do horário", "")
        AdicionaItem("1", "Segunda-Feira", "")
        AdicionaItem("2", "Terça-Feira", "")
        AdicionaItem("3", "Quarta-Feira", "")
        AdicionaItem("4", "Quinta-Feira", "")
        AdicionaItem("5", "Sexta-Feira", "")
        AdicionaItem("6", "Sábado", "")
        AdicionaItem("7", "Domingo", "")
        AdicionaItem("8", "Dia variável", "")
        Grava(89)
    End Sub
    
    ''' <summary>
    ''' Field 90 stores an 'S'/'N' pair at 90001 and 90002.
    ''' </summary>
    Private Sub indPriEmpr()
        AdicionaCampo("indPriEmpr", "Indicar se trata-se do primeiro emprego do trabalhador", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(90)
    End Sub
    
    ''' <summary>
    ''' Field 91 has nine options at IDs 91001 to 91009.
    ''' </summary>
    Private Sub tpRegistrador()
        AdicionaCampo("tpRegistrador", "Preencher com o código correspondente ao tipo de registrador da CAT", "")
        AdicionaItem("1", "Empregador", "")
        AdicionaItem("2", "Cooperativa", "")
        AdicionaItem("3", "Sindicato de trabalhadores avulsos não portuários", "")
        AdicionaItem("4", "Órgão Gestor de Mão de Obra", "")
        AdicionaItem("5", "Empregado", "")
        AdicionaItem("6", "Dependente do empregado", "")
        AdicionaItem("7", "Entidade Sindical competente", "")
        AdicionaItem("8", "Médico assistente", "")
        AdicionaItem("9", "Autoridade Pública", "")
        Grava(91)
    End Sub
    
    ''' <summary>
    ''' Field 92 has three options at 92001 to 92003.
    ''' </summary>
    Private Sub tpAcid()
        AdicionaCampo("tpAcid", "Tipo de Acidente de Trabalho, conforme opções", "")
        AdicionaItem("1", "Típico", "")
        AdicionaItem("2", "Doença", "")
        AdicionaItem("3", "Trajeto para o local de trabalho ou entre o local de trabalho e a residência do empregado", "")
        Grava(92)
    End Sub
    
    ''' <summary>
    ''' Field 93 writes code '3' as item 93003, the option that indCatObito's note refers to.
    ''' </summary>
    Private Sub tpCat()
        AdicionaCampo("tpCat", "Tipo de CAT, conforme opções", "")
        AdicionaItem("1", "Inicial", "")
        AdicionaItem("2", "Reabertura", "")
        AdicionaItem("3", "Comunicação de Óbito", "")
        Grava(93)
    End Sub
    
    ''' <summary>
    ''' Field 94 stores an 'S'/'N' pair at 94001 and 94002.
    ''' </summary>
    Private Sub indCatParcial()
        AdicionaCampo("indCatParcial", "Indicar se trata-se de CAT parcial ou não", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(94)
    End Sub
    
    ''' <summary>
    ''' Field 95's DS_TEXTO note links this field to tpCat's code '3', which tpCat has already
    ''' written. The link exists only in the stored text.
    ''' </summary>
    Private Sub indCatObito()
        AdicionaCampo("indCatObito", "Houve Óbito?", "Validação: Se o tpCatend sub for igual a [3], o campo deverá sempre ser preenchido com S")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(95)
    End Sub
    
    ''' <summary>
    ''' Field 96 stores an 'S'/'N' pair at 96001 and 96002.
    ''' </summary>
    Private Sub indComunPolicia()
        AdicionaCampo("indComunPolicia", "Houve comunicação à autoridade policial", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(96)
    End Sub
    
    ''' <summary>
    ''' Field 97 has three options at 97001 to 97003.
    ''' </summary>
    Private Sub iniciatCAT()
        AdicionaCampo("iniciatCAT", "A CAT foi emitida por", "")
        AdicionaItem("1", "Iniciativa do empregador", "")
        AdicionaItem("2", "Ordem judicial", "")
        AdicionaItem("3", "Determinação de órgão fiscalizador", "")
        Grava(97)
    End Sub
    
    ''' <summary>
    ''' Field 98 has codes '1' to '5' and '9', so code '9' sits at ID 98006.
    ''' </summary>
    Private Sub tpLocal()
        AdicionaCampo("tpLocal", "Tipo do Local do acidente", "")
        AdicionaItem("1", "Estabelecimento do Empregador", "")
        AdicionaItem("2", "Empresa onde o Empregador Presta Serviço", "")
        AdicionaItem("3", "Via Pública", "")
        AdicionaItem("4", "Área Rural", "")
        AdicionaItem("5", "Embarcação", "")
        AdicionaItem("9", "Outros", "")
        Grava(98)
    End Sub
    
    ''' <summary>
    ''' Field 99 uses the short text 'Preencher com' as its description, while the longer example
    ''' goes into DS_TEXTO. Its four options are at 99001 to 99004.
    ''' </summary>
    Private Sub lateralidade()
        AdicionaCampo("lateralidade", "Preencher com", "Nos casos de órgãos bilaterais, ou seja, que se situam dos lados do corpo, assinalar a lado (direito ou esquerdo). Exemplo: no caso do órgão atingido ser uma perna, apontar qual foi a atingida, se a perna direita, se a perna esquerda, ou se ambas. Se o órgão atingido é único, como por exemplo, a cabeça, assinalar este campo como não aplicável")
        AdicionaItem("0", "Não aplicável", "")
        AdicionaItem("1", "Esquerda", "")
        AdicionaItem("2", "Direita", "")
        AdicionaItem("3", "Ambas", "")
        Grava(99)
    End Sub
    
    ''' <summary>
    ''' Field 100 is the first with a three-digit number: header ID 100000 and items 100001 and
    ''' 100002.
    ''' </summary>
    Private Sub indInternacao()
        AdicionaCampo("indInternacao", "Indicativo de Internação", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(100)
    End Sub
    
    ''' <summary>
    ''' Field 101 stores an 'S'/'N' pair at 101001 and 101002.
    ''' </summary>
    Private Sub indAfast()
        AdicionaCampo("indAfast", "Indicativo do afastamento", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(101)
    End Sub
    
    ''' <summary>
    ''' Field 102 has two options at 102001 and 102002.
    ''' </summary>
    Private Sub ideOC()
        AdicionaCampo("ideOC", "Órgão de classe", "")
        AdicionaItem("1", "Conselho Regional de Medicina (CRM)", "")
        AdicionaItem("2", "Conselho Regional de Odontologia (CRO)", "")
        Grava(102)
    End Sub
    
    ''' <summary>
    ''' Field 103 has four options at 103001 to 103004. Its labels start in lower case and are
    ''' stored as written.
    ''' </summary>
    Private Sub tpAso()
        AdicionaCampo("tpAso", "Tipo de Atestado de Saúde Ocupacional emitido, conforme opções", "")
        AdicionaItem("1", "periódico, conforme planejamento do PCMSO", "")
        AdicionaItem("2", "de retorno ao trabalho", "")
        AdicionaItem("3", "de mudança de função", "")
        AdicionaItem("4", "de monitoração pontual, não enquadrado nos casos anteriores", "")
        Grava(103)
    End Sub
    
    ''' <summary>
    ''' Field 104 has two options at 104001 and 104002.
    ''' </summary>
    Private Sub resAso()
        AdicionaCampo("resAso", "Resultado do ASO, conforme opções", "")
        AdicionaItem("1", "Apto", "")
        AdicionaItem("2", "Inapto", "")
        Grava(104)
    End Sub
    
    ''' <summary>
    ''' Field 105's DS_TEXTO refers to another table by number, only as text. Grava stores it
    ''' unchanged.
    ''' </summary>
    Private Sub matBiolog()
        AdicionaCampo("matBiolog", "Material Biológico", "Validação: Deve ser compatível com o agente químico, conforme tabela 7")
        AdicionaItem("1", "Urina", "")
        AdicionaItem("2", "Sangue", "")
        Grava(105)
    End Sub
    
    ''' <summary>
    ''' Field 106 has digit codes and short abbreviation labels, one ending in '+', all stored as
    ''' written.
    ''' </summary>
    Private Sub interprExm()
        AdicionaCampo("interprExm", "Preencher com o código, de acordo com quadro I da NR07, a saber", "")
        AdicionaItem("1", "EE", "")
        AdicionaItem("2", "SC", "")
        AdicionaItem("3", "SC+", "")
        Grava(106)
    End Sub
    
    ''' <summary>
    ''' Field 107 has two options at 107001 and 107002.
    ''' </summary>
    Private Sub ordExame()
        AdicionaCampo("ordExame", "Ordem do Exame", "")
        AdicionaItem("1", "Referencial", "")
        AdicionaItem("2", "Sequencial", "")
        Grava(107)
    End Sub
    
    ''' <summary>
    ''' Field 108 has four options at 108001 to 108004.
    ''' </summary>
    Private Sub indResult()
        AdicionaCampo("indResult", "Indicação dos Resultados", "")
        AdicionaItem("1", "Normal", "")
        AdicionaItem("2", "Alterado", "")
        AdicionaItem("3", "Estável", "")
        AdicionaItem("4", "Agravamento", "")
        Grava(108)
    End Sub
    
    ''' <summary>
    ''' Fields 109 and 110, written by this routine and infOnus, receive the same DS_TEXTO note.
    ''' </summary>
    Private Sub tpAcidTransito()
        AdicionaCampo("tpAcidTransito", "Tipo de Acidente de Trânsito", "Validação: Somente pode ser preenchido se codMotAfastend sub for igual a [01, 02, 03, 04]")
        AdicionaItem("1", "Atropelamento", "")
        AdicionaItem("2", "Colisão", "")
        AdicionaItem("3", "Outros", "")
        Grava(109)
    End Sub
    
    Private Sub infOnus()
        AdicionaCampo("infOnus", "Ônus da Cessão", "Validação: Somente pode ser preenchido se codMotAfastend sub for igual a [01, 02, 03, 04]")
        AdicionaItem("1", "Ônus do Cedente", "")
        AdicionaItem("2", "Ônus do Cessionário", "")
        AdicionaItem("3", "Ônus do Cedente e Cessionário", "")
        Grava(110)
    End Sub
    
    ''' <summary>
    ''' Field 111 has three options at 111001 to 111003.
    ''' </summary>
    Private Sub infOnusRemun()
        AdicionaCampo("infOnusRemun", "Ônus da Remuneração", "")
        AdicionaItem("1", "Apenas do Empregador", "")
        AdicionaItem("2", "Apenas do Sindicato", "")
        AdicionaItem("3", "Parte do Empregador, sendo a diferença e/ou complementação salarial paga pelo Sindicato", "")
        Grava(111)
    End Sub
    
    ''' <summary>
    ''' Field 112 stores an 'S'/'N' pair at 112001 and 112002.
    ''' </summary>
    Private Sub indEfRetroativo()
        AdicionaCampo("indEfRetroativo", "Informar se a alteração de motivo tem efeito retroativo à data de afastamento original", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(112)
    End Sub
    
    ''' <summary>
    ''' Field 113 has the same four options as utilizEPC but is Private, so it runs only through
    ''' Atualiza.
    ''' </summary>
    Private Sub utilizEPI()
        AdicionaCampo("utilizEPI", "Utilização de EPI", "")
        AdicionaItem("0", "Não se aplica", "")
        AdicionaItem("1", "Não utilizado", "")
        AdicionaItem("2", "Eficaz", "")
        AdicionaItem("3", "Não Eficaz", "")
        Grava(113)
    End Sub
    
    ''' <summary>
    ''' This routine and the next four write fields 114 to 118 as 'S'/'N' questions. The full
    ''' question goes into DS_CAMPO, with the trailing '?' kept as part of the literal.
    ''' </summary>
    Private Sub medProtecao()
        AdicionaCampo("medProtecao", "Foi tentada a implementação de medidas de proteção coletiva, de caráter administrativo ou de organização, optando-se pelo EPI por inviabilidade técnica, insuficiência ou interinidade, ou ainda em caráter complementar ou emergencial?", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(114)
    End Sub
    
    Private Sub condFuncto()
        AdicionaCampo("condFuncto", "Foram observadas as condições de funcionamento e do uso ininterrupto do EPI ao logo do tempo, conforme especificação técnica do fabricante, ajustada às condições do tempo?", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(115)
    End Sub
    
    Private Sub przValid()
        AdicionaCampo("przValid", "Foi observado o prazo de validade, conforme Certificado de Aprovação - CA do MTE?", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(116)
    End Sub
    
    Private Sub periodicTroca()
        AdicionaCampo("periodicTroca", "Foi observada a periodicidade de troca definida pelos programas ambientais, comprovada mediante recibo assinado pelo usuário em época própria?", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(117)
    End Sub
    
    Private Sub higienizacao()
        AdicionaCampo("higienizacao", "Foi observada a higienização?", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(118)
    End Sub
    
    ''' <summary>
    ''' Field 119 has labels with bracketed legal references and the '§' sign, stored verbatim
    ''' inside single quotes.
    ''' </summary>
    Private Sub tpAvPrevio()
        AdicionaCampo("tpAvPrevio", "Tipo de Aviso Prévio. Indica quem avisou o desligamento, conforme opções", "")
        AdicionaItem("1", "Aviso prévio trabalhado dado pelo empregador ao empregado, que optou pela redução de duas horas diárias [caput do Art. 488 da CLT]", "")
        AdicionaItem("2", "Aviso prévio trabalhado dado pelo empregador ao empregado, que optou pela redução de dias corridos [parágrafo único do Art. 488 da CLT]", "")
        AdicionaItem("3", "Aviso prévio dado pelo empregado (pedido de demissão), dispensado de seu cumprimento", "")
        AdicionaItem("4", "Aviso prévio dado pelo empregado (pedido de demissão), não dispensado de seu cumprimento, sob pena de desconto, pelo empregador, dos salários correspondentes ao prazo respectivo (§2º do Art. 487 da CLT)", "")
        Grava(119)
    End Sub
    
    ''' <summary>
    ''' Field 120 has codes '1' to '3' and then '9', at IDs 120001 to 120004.
    ''' </summary>
    Private Sub mtvCancAvPrevio()
        AdicionaCampo("mtvCancAvPrevio", "Motivo do Cancelamento do Aviso Prévio", "")
        AdicionaItem("1", "Reconsideração prevista no artigo 489 da CLT", "")
        AdicionaItem("2", "Determinação Judicial", "")
        AdicionaItem("3", "Cumprimento de norma legal", "")
        AdicionaItem("9", "Outros", "")
        Grava(120)
    End Sub
    
    ''' <summary>
    ''' Field 121 has six options with codes '1' to '5' and '9'. The next routine's note refers to
    ''' code '2' of this field, written as item 121002.
    ''' </summary>
    Private Sub tpReint()
        AdicionaCampo("tpReint", "Tipo de Reintegração", "Validação: Os tipos [3,4,5] só podem ser informados por órgãos públicos")
        AdicionaItem("1", "Reintegração por Decisão Judicial", "")
        AdicionaItem("2", "Reintegração por Anistia Legal", "")
        AdicionaItem("3", "Reversão de Servidor Público", "")
        AdicionaItem("4", "Recondução de Servidor Público", "")
        AdicionaItem("5", "Reinclusão de Militar", "")
        AdicionaItem("9", "Outros", "")
        Grava(121)
    End Sub
    
    ''' <summary>
    ''' Field 122 has option labels holding slash-separated references as text, at IDs 122001 to
    ''' 122006.
    ''' </summary>
    Private Sub nrLeiAnistia()
        AdicionaCampo("nrLeiAnistia", "Preencher com uma das opções relativas a Leis de Anistia", "Validação: Deve ser preenchido se tpReintend sub for igual a [2]. Neste caso, deve ser um dos valores válidos para o campo, conforme lista")
        AdicionaItem("1", "LEI 6.683/1979", "")
        AdicionaItem("2", "LEI 8.632/1993", "")
        AdicionaItem("3", "LEI 8.878/1994", "")
        AdicionaItem("4", "LEI 10.559/2002", "")
        AdicionaItem("5", "LEI 10.790/2003", "")
        AdicionaItem("6", "LEI 11.282/2006", "")
        Grava(122)
    End Sub
    
    ''' <summary>
    ''' Fields 123 and 124, written by this routine and indPagtoAPI, are 'S'/'N' pairs at
    ''' 123001–123002 and 124001–124002.
    ''' </summary>
    Private Sub indPagtoJuizo()
        AdicionaCampo("indPagtoJuizo", "Indicar se as remunerações e correspondentes contribuições do período compreendido entre o desligamento e a reintegração foram pagas em juízo", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(123)
    End Sub
    
    Private Sub indPagtoAPI()
        AdicionaCampo("indPagtoAPI", "Indicativo de pagamento de Aviso Prévio Indenizado pelo empregador, ao empregado", "")
        AdicionaItem("S", "Sim", "")
        AdicionaItem("N", "Não", "")
        Grava(124)
    End Sub
    
    ''' <summary>
    ''' Field 125 has two options at 125001 and 125002.
    ''' </summary>
    Private Sub indRetif()
        AdicionaCampo("indRetif", "Informe [1] para arquivo original ou [2] para arquivo de retificação", "")
        AdicionaItem("1", "Arquivo original", "")
        AdicionaItem("2", "Arquivo de retificação", "")
        Grava(125)
    End Sub
    
    ''' <summary>
    ''' Field 126 has six options with letter codes 'A' to 'F', at IDs 126001 to 126006.
    ''' </summary>
    Private Sub dtInicio()
        AdicionaCampo("dtInicio", "Data de início, que pode ser", "Validação: Deve ser sempre posterior a data de nascimento do trabalhador")
        AdicionaItem("A", "Para o Cooperado, a data de ingresso na cooperativa", "")
        AdicionaItem("B", "Para o Diretor Não Empregado, a data de posse no cargo", "")
        AdicionaItem("C", "Para o Dirigente Sindical, a data de início do mandato no sindicato", "")
        AdicionaItem("D", "Para o Estagiário, a data de início do estágio", "")
        AdicionaItem("E", "Para o trabalhador avulso, a data de ingresso no ogmo ou no Sindicato", "")
        AdicionaItem("F", "Para os demais trabalhadores, a data de início das atividades no empregador", "")
        Grava(126)
    End Sub
    
    ''' <summary>
    ''' Field 127 uses letter codes 'O' and 'N'. Codes are stored as text, so 'O' here is the
    ''' letter, not zero.
    ''' </summary>
    Private Sub natEstagio()
        AdicionaCampo("natEstagio", "Natureza do Estágio", "")
        AdicionaItem("O", "Obrigatório", "")
        AdicionaItem("N", "Não Obrigatório", "")
        Grava(127)
    End Sub
    
    ''' <summary>
    ''' Field 128 has four options at 128001 to 128004.
    ''' </summary>
    Private Sub nivEstagio()
        AdicionaCampo("nivEstagio", "Informar o nível do estágio", "")
        AdicionaItem("1", "Fundamental", "")
        AdicionaItem("2", "Médio", "")
        AdicionaItem("3", "Formação Profissional", "")
        AdicionaItem("4", "Superior", "")
        Grava(128)
    End Sub
    
    ''' <summary>
    ''' Field 129 has zero-padded codes '01' to '06' plus '99', at IDs 129001 to 129007.
    ''' </summary>
    Private Sub mtvDesligTSV()
        AdicionaCampo("mtvDesligTSV", "Motivo do desligamento do Diretor Não Empregado, conforme opções", "")
        AdicionaItem("01", "Exoneração do Diretor Não Empregado sem justa causa, por deliberação da assembléia, dos sócios cotistas ou da autoridade competente", "")
        AdicionaItem("02", "Término de Mandato do Diretor Não Empregado que não tenha sido reconduzido ao cargo", "")
        AdicionaItem("03", "Exoneração a pedido de Diretor Não Empregado", "")
        AdicionaItem("04", "Exoneração do Diretor Não Empregado por culpa recíproca ou força maior", "")
        AdicionaItem("05", "Morte do Diretor Não Empregado", "")
        AdicionaItem("06", "Exoneração do Diretor Não Empregado por falência, encerramento ou supressão de parte da empresa", "")
        AdicionaItem("99", "Outros", "")
        Grava(129)
    End Sub
    
    ''' <summary>
    ''' Field 130's codes are event identifiers and ranges such as 'S-2190 a S-2399'. Each is stored
    ''' whole in CD_ITEM as one string per option.
    ''' </summary>
    Private Sub tpEvento()
        AdicionaCampo("tpEvento", "Preencher com o tipo de evento, conforme tabela 9", "Validação: Deve existir na tabela 9 e ser um dos seguintes eventos. Não pode ser um dos eventos de tabelas (S-1000 a S-1080)")
        AdicionaItem("S-2100", "Cadastramento inicial do vínculo", "")
        AdicionaItem("S-2190 a S-2399", "Não periódicos", "")
        AdicionaItem("S-1200 a S-1298", "Periódicos", "")
        Grava(130)
    End Sub
    
    ''' <summary>
    ''' Field 131 is the last and highest number: header 131000 and items 131001 and 131002. Its
    ''' description begins with a space and contains bracket and brace markers. Grava stores these
    ''' unchanged, including the leading space.
    ''' </summary>
    Private Sub indAutoria()
        AdicionaCampo("indAutoria", " Preencher com [1] se o próprio contribuinte é o autor da ação, ou [2], caso outra entidade, empresa ou empregado seja o autor da ação.", "Validação: Se {indDeposito} = [S], autoria da ação deve ser igual a [1].")
        AdicionaItem("1", "Contribuinte", "")
        AdicionaItem("2", "Outra Entidade (Empresa ou Empregado)", "")
        Grava(131)
    End Sub
    
    ''' <summary>
    ''' Clears the staging buffers before a new field. The ReDim discards every option from the
    ''' previous field and leaves one empty slot at index 0, so the next AdicionaItem lands at index
    ''' 1.
    ''' </summary>
    Private Sub IniciaCampoItem()
        ReDim glcItem(0)
        
        glcCampo.nmCampo = ""
        glcCampo.dsCampo = ""
        glcCampo.dsTexto = ""
    End Sub
    
    ''' <summary>
    ''' Starts a new field and must come before that field's AdicionaItem calls. It resets glcItem,
    ''' so calling it after adding options would drop those options before Grava sees them.
    ''' </summary>
    Private Sub AdicionaCampo(ByVal parnmCampo As String, ByVal parDsCampo As String, ByVal parDsTexto As String)
        Call IniciaCampoItem()
        
        glcCampo.nmCampo = parnmCampo
        glcCampo.dsCampo = parDsCampo
        glcCampo.dsTexto = parDsTexto
    End Sub
    
    ''' <summary>
    ''' Appends one option by growing glcItem by one and filling the new last slot. For indCoop, the
    ''' bound is 0 after AdicionaCampo, and the four calls raise it to 1, 2, 3 and 4, so code '3'
    ''' ends up in slot 4.
    ''' </summary>
    Private Sub AdicionaItem(ByVal parCdItem As String, ByVal parDsItem As String, ByVal parDsObs As String)
        ' Preserve keeps the options already added. Without it, the earlier slots would be reset
        ' to empty structures and Grava would write blank items.
        ReDim Preserve glcItem(VB6ArrayMethods.UBound6(glcItem, 1) + 1)
        
        ' Each of the three assignments re-reads the upper bound, which after the ReDim is the
        ' index of the slot just created.
        glcItem(VB6ArrayMethods.UBound6(glcItem, 1)).cdItem = parCdItem
        glcItem(VB6ArrayMethods.UBound6(glcItem, 1)).dsItem = parDsItem
        glcItem(VB6ArrayMethods.UBound6(glcItem, 1)).dsObs = parDsObs
    End Sub
    
    ''' <summary>
    ''' Writes the staged field and its options, with IDs derived from the number passed in. Each
    ''' text value is wrapped in single quotes with embedded apostrophes doubled, so it stays one
    ''' literal; for example, a label d'x would be sent as 'd''x'. Any rejected insert raises an
    ''' error naming the field, which Atualiza turns into a rollback.
    ''' </summary>
    Private Sub Grava(ByVal par_cdCampo)
        
        ' Header row: the ID is par_cdCampo*1000, so 19 gives 19000. The remaining arguments
        ' select the database, ODBC connection, statement mode and platform from globals. A False
        ' return from supCreateRecordset is treated as a failure.
        If Not supCreateRecordset("INSERT INTO eSocial_Campo (" & " ID, " & " NM_CAMPO, " & " DS_CAMPO, " & " DS_TEXTO " & " ) VALUES ( " & (par_cdCampo * 1000) & ", " & "'" & Replace(glcCampo.nmCampo, "'", "''") & "', " & "'" & Replace(glcCampo.dsCampo, "'", "''") & "', " & "'" & Replace(glcCampo.dsTexto, "'", "''") & "' " & " )", 512,
        glbDatabase, glbDataBaseODBC, TipoRecordset.SQL_Manipulacao_BancoDados, glbPlataforma) Then
            ' The raised text names the field, for example 'Campo:tpRubr'. Atualiza stores this
            ' text as the message that ObtemErro returns.
            Err.Raise(1, "", "Campo:" & glcCampo.nmCampo, Nothing, Nothing)
        End If
        
        ' Starts at 1 because slot 0 is the empty slot left by IniciaCampoItem. A field with no
        ' options has bound 0, so only its header row would be written.
        For i As Short = 1 To VB6ArrayMethods.UBound6(glcItem, 1)
            
            ' Item row: the ID is par_cdCampo*1000 + i, and ID_CAMPO points back to the header.
            ' For field 3 with i = 2, the row gets ID 3002 and ID_CAMPO 3000. IDs stay inside the
            ' field's block only while it has fewer than 1000 options; the largest list here has
            ' 45.
            If Not supCreateRecordset("INSERT INTO eSocial_CampoItem (" & " ID, " & " ID_CAMPO, " & " CD_ITEM, " & " DS_ITEM, " & " DS_OBS " & " ) VALUES ( " & (par_cdCampo * 1000) + i & ", " & (par_cdCampo * 1000) & ", " & "'" & Replace(glcItem(i).cdItem, "'", "''") & "', " & "'" & Replace(glcItem(i).dsItem, "'", "''") & "', " & "'" & Replace(glcItem(i).dsObs, "'", "''") & "'" & ")", 512,
            glbDatabase, glbDataBaseODBC, TipoRecordset.SQL_Manipulacao_BancoDados, glbPlataforma) Then
                ' The error text names both the field and the option, for example 'Campo:indCoop
                ' Item: 1 - Cooperativa de Trabalho'.
                Err.Raise(1, "", "Campo:" & glcCampo.nmCampo & " Item: " & glcItem(i).cdItem & " - " & glcItem(i).dsItem, Nothing, Nothing)
            End If
            
        Next
        
    End Sub
    
    ''' <summary>
    ''' Writes the whole catalog in one transaction and returns True when every insert succeeds. On
    ''' the first exception, the remaining routines are skipped, supRollback is called and False is
    ''' returned. The message is kept for ObtemErro, and the exception is not rethrown.
    ''' </summary>
    Public Function Atualiza() As Boolean
        
        ' Preset to True so that only the Catch path has to change it.
        Atualiza = True
        
        Try
            
            ' Opened before any insert so that the rows of all fields below are committed
            ' together, or are never committed if any routine fails.
            Call supBeginTrans()
            
            ' Call order sets the order of the inserts but not the IDs, which come from the number
            ' each routine passes to Grava. Reordering these calls leaves every stored ID
            ' unchanged.
            Call tpAmb()
            Call procEmi()
            
            Call indCoop()
            Call indConstr()
            Call indDesFolha()
            Call indOptRegEletron()
            Call multTabRubricas()
            
            Call tpProc()
            Call siglaMin()
            Call indAcordoIsenMulta()
            
            Call indSitPJ()
            Call indSitPF()
            
            Call indRPPS()
            
            Call tpPublAlvo()
            Call ideSubteto()
            
            Call indSubstPatrObra()
            
            Call tpRubr()
            
            ' These four routines write fields 18 to 21, which include the longest lists. A
            ' rejected option in any of them stops the run at that option.
            Call codIncCP()
            Call codIncIRRF()
            Call codIncFGTS()
            Call codIncSIND()
            
            Call repDSR()
            Call rep13()
            Call repFerias()
            Call repResc()
            
            Call extDecisao()
            Call tpInscContrat()
            
            Call acumCargo()
            Call contagemEsp()
            Call dedicExcl()
            Call sitCargo()
            
            Call perHorFlexivel()
            Call tpInterv()
            
            ' localAmb, utilizEPC and indSusp are Public but are also called here, so a full run
            ' writes them inside the same transaction as the rest.
            Call localAmb()
            Call utilizEPC()
            
            Call indSusp()
            
            Call indDeposito()
            Call indApuracao()
            Call indMV()
            
            Call natAtividade()
            Call tpTrib()
            
            Call indResBr()
            Call indSimples()
            
            Call relDep()
            Call indNIF()
            
            Call tpAcConv()
            Call tpPgto()
            
            Call indAquis()
            Call indComerc()
            
            Call indSubstPatr()
            Call indSubstPatrOpPort()
            Call indApurAliqFap()
            
            Call evtRemun()
            Call evtAqProd()
            Call evtComProd()
            Call evtContratAvNP()
            Call movFinancSocios()
            
            Call tpContribSind()
            
            ' The routines from sexo to reabReadap write fields 59 to 71 in sequence. Each field
            ' starts from buffers cleared by its own AdicionaCampo.
            Call sexo()
            Call racaCor()
            Call estCiv()
            Call grauInstr()
            Call classTrabEstrang()
            Call casadoBr()
            Call filhosBr()
            Call defFisica()
            Call defVisual()
            Call defAuditiva()
            Call defMental()
            Call defIntelectual()
            Call reabReadap()
            
            Call tpDep()
            Call depIRRF()
            Call depSF()
            Call depRPPS()
            Call trabAposent()
            
            Call tpRegTrab()
            Call tpRegPrev()
            Call tpAdmissao()
            Call indAdmissao()
            
            Call tpRegJor()
            
            Call opcFGTS()
            
            Call mtvContrat()
            Call indProvim()
            Call tpProv()
            
            Call undSalFixo()
            Call tpContr()
            
            Call tpJornada()
            Call dia()
            Call indPriEmpr()
            
            ' The calls from here to higienizacao cover fields 91 to 118 in numeric order. No
            ' state carries over between them, because each AdicionaCampo resets the buffers.
            Call tpRegistrador()
            Call tpAcid()
            Call tpCat()
            Call indCatParcial()
            Call indCatObito()
            Call indComunPolicia()
            Call iniciatCAT()
            Call tpLocal()
            Call lateralidade()
            Call indInternacao()
            Call indAfast()
            Call ideOC()
            Call tpAso()
            Call resAso()
            Call matBiolog()
            Call interprExm()
            Call ordExame()
            Call indResult()
            Call tpAcidTransito()
            Call infOnus()
            Call infOnusRemun()
            Call indEfRetroativo()
            Call utilizEPI()
            Call medProtecao()
            Call condFuncto()
            Call przValid()
            Call periodicTroca()
            Call higienizacao()
            
            Call tpAvPrevio()
            Call mtvCancAvPrevio()
            
            Call tpReint()
            Call nrLeiAnistia()
            Call indPagtoJuizo()
            Call indPagtoAPI()
            
            Call indRetif()
            
            Call dtInicio()
            
            Call natEstagio()
            Call nivEstagio()
            
            Call mtvDesligTSV()
            
            Call tpEvento()
            
            ' This is the last field before the commit. If it fails, the rows inserted earlier in
            ' this run are not committed either.
            Call indAutoria()
            
            ' Reached only when no routine has raised an error; it commits every row of the run at
            ' once.
            Call supCommitTrans()
            
        Catch ex As Exception
            
            ' Called on any failure so that the inserts made since supBeginTrans are not
            ' committed.
            Call supRollback()
            
            ' VB.NET fills Err from the caught exception in a Catch block. This holds either the
            ' text from Err.Raise in Grava or the message of any other exception thrown inside the
            ' Try.
            glcErroGravacao = Err.Description
            ' Callers learn of the failure through this return value or through TemErro, since the
            ' exception is not passed on.
            Atualiza = False
            
        End Try
        
    End Function
    
End Class
