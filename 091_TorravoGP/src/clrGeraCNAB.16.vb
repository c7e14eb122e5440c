Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.clsGlobaliza
Imports SULibrary.modSUPRINT
Imports GPLI.GPLI
Imports GP.GP
Imports GARMETIX.Febraban.CNAB


Partial Public Class clrGeraCNAB
    Inherits SULibrary.SUControlador

    Private Sub Layout1()
        Dim linha As String

        Cabecalho()
        linha = "DÉBITO / CRÉDITO EM CONTA CORRENTE - PAGAMENTO ATRAVÉS CHEQUE, OP, DOC E PAGAMENTO COM AUTENTICAÇÃO                         "
        supImprimeLinha(linha, "")
        linha = "                                                                                                                            "
        supImprimeLinha(linha, "")
        linha = "5.2.2.1-                                                                                                                    "
        supImprimeLinha(linha, "")
        linha = "=======================================================================================================================     "
        supImprimeLinha(linha, "")
        linha = "DETALHE     -     REGISTRO = 3  /  SEGMENTO = A  (OBRIGATÓRIO)  TAMANHO = 240 BYTES                                         "
        supImprimeLinha(linha, "")
        linha = "=======================================================================================================================     "
        supImprimeLinha(linha, "")
        linha = "|            CAMPO          |         SIGNIFICADO             |  POSIÇÃO  | Nº  |Nº |     CONTEÚDO                |NO |     "
        supImprimeLinha(linha, "")
        linha = "|Nº/RG|                     |                                 | DE  | ATÉ | DIG |DEC|                             |TAS|     "
        supImprimeLinha(linha, "")
        linha = "|-----------------------------------------------------------------------------------------------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|01.3A|   |BANCO            |CÓDIGO DO BANCO NA COMPENSAÇÃO   |   1 |   3 |   3 | - |NUMÉRICO                     |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|CON|-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|02.3A|TRO|LOTE             |LOTE DE SERVIÇO                  |   4 |   7 |   4 | - |NUMÉRICO                     | 1 |     "
        supImprimeLinha(linha, "")
        linha = "|-----|LE |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|03.3A|   |REGISTRO         |REGISTRO DETALHE DO LOTE         |   8 |   8 |   1 | - |'3'                          | 2 |     "
        supImprimeLinha(linha, "")
        linha = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|04.3A|   |Nº DO REGISTRO   |Nº SEQUENCIAL DO REGISTRO NO LOTE|   9 |  13 |   5 | - |NUMÉRICO                     | 10|     "
        supImprimeLinha(linha, "")
        linha = "|-----| S |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|05.3A| E |SEGMENTO         |CÓDIGO DE SEGMENTO DO REG.DETALHE|  14 |  14 |   1 | - |'A'                          | 11|     "
        supImprimeLinha(linha, "")
        linha = "|-----| V |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|06.3A| I |    |TIPO        |TIPO DE MOVIMENTO                |  15 |  15 |   1 | - |                             | 12|     "
        supImprimeLinha(linha, "")
        linha = "|     | Ç |MOVI|            |                                 |     |     |     |   |                             |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----| O |MEN |------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|07.3A|   |TO  |CÓDIGO      |CÓDIGO DA INSTRUÇÃO P/MOVIMENTO  |  16 |  17 |   2 | - |NUMÉRICO                     | 12|     "
        supImprimeLinha(linha, "")
        linha = "|=====================================================================================================================|     "
        supImprimeLinha(linha, "")
        linha = "|08.3A|   |COMPENSAÇÃO      |CÓDIGO DA CÂMARA DE COMPENSAÇÃO  |  18 |  20 |   3 | - |NUMÉRICO                     | 18|     "
        supImprimeLinha(linha, "")
        linha = "|-----|   |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|09.3A| F |BANCO            |CÓDIGO DO BANCO DO FAVORECIDO    |  21 |  23 |   3 | - |NUMÉRICO                     |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----| A |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|10.3A| V |  C|A  |CÓDIGO   |AG. MANTENEDORA DA CTA DO FAVOR. |  24 |  28 |   5 | - |NUMÉRICO                     | 8 |     "
        supImprimeLinha(linha, "")
        linha = "|-----| O |C O|GÊN|---------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|11.3A| R |O R|CIA|DV       |DÍGITO VERIFICADOR DA AGÊNCIA    |  29 |  29 |   1 | - |ALFANUMÉRICO                 | 8 |     "
        supImprimeLinha(linha, "")
        linha = "|-----| E |N R|-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|12.3A| C |T E|CON|NÚMERO   |NÚMERO DA CONTA CORRENTE         |  30 |  41 |  12 | - |NUMÉRICO                     | 8 |     "
        supImprimeLinha(linha, "")
        linha = "|-----| I |A N|TA |---------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|13.3A| D |  T|   |DV       |DÍGITO VERIFICADOR DA CONTA      |  42 |  42 |   1 | - |ALFANUMÉRICO                 | 8 |     "
        supImprimeLinha(linha, "")
        linha = "|-----| O |  E|-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|14.3A|   |   |DV           |DÍGITO VERIFICADOR DA AG/CONTA   |  43 |  43 |   1 | - |ALFANUMÉRICO                 | 8 |     "
        supImprimeLinha(linha, "")
        linha = "|-----|   |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|15.3A|   |NOME             |NOME DO FAVORECIDO               |  44 |  73 |  30 | - |ALFANUMÉRICO                 |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|16.3A|   |SEU NÚMERO       |Nº DO DOCUM. ATRIBUÍDO P/EMPRESA |  74 |  93 |  20 | - |ALFANUMÉRICO(NºDOC,NF,NP,etc)|   |     "
        supImprimeLinha(linha, "")
        linha = "|-----| D |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|17.3A| É |DATA LANÇAMENTO  |DATA PARA LANCTO DO DÉB. OU CRÉD.|  94 | 101 |   8 | - |NUMÉRICO  (DDMMAAAA)         |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----| B |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|18.3A| I |MOE| TIPO        |TIPO DA MOEDA                    | 102 | 104 |   3 | - |ALFANUMÉRICO                 | 13|     "
        supImprimeLinha(linha, "")
        linha = "|-----| T |DA |-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|19.3A| O |   |QUANTIDADE   |QUANTIDADE DA MOEDA              | 105 | 119 |  10 | 5 |NUMÉRICO                     | 13|     "
        supImprimeLinha(linha, "")
        linha = "|-----| / |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|20.3A| C |VALOR LANÇAMENTO |VALOR PARA DEBITAR OU CREDITAR   | 120 | 134 |  13 | 2 |NUMÉRICO                     |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----| R |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|21.3A| E |NOSSO NÚMERO     |Nº DO DOCUM. ATRIBUÍDO PELO BANCO| 135 | 154 |  20 | - |ALFANUMÉRICO                 | R |     "
        supImprimeLinha(linha, "")
        linha = "|-----| D |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|22.3A| I |DATA REAL        |DATA REAL DA EFETIVAÇÃO DO LANCTO| 155 | 162 |   8 | - |NUMÉRICO  (DDMMAAAA)         | R |     "
        supImprimeLinha(linha, "")
        linha = "|-----| T |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|23.3A| O |VALOR REAL       |VALOR REAL DA EFETIVAÇÃO DO LANCT| 163 | 177 |  13 | 2 |NUMÉRICO                     | R |     "
        supImprimeLinha(linha, "")
        linha = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|24.3A|INFORMAÇÃO 2         |OUTRAS INFORMAÇÕES               | 178 | 217 |  40 | - |ALFANUMÉRICO                 | 16|     "
        supImprimeLinha(linha, "")
        linha = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|25.3A|CNAB                 |USO EXCLUSIVO FEBRABAN/CNAB      | 218 | 229 |  12 | - |BRANCOS                      |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|26.3A|AVISO                |AVISO AO FAVORECIDO              | 230 | 230 |   1 | - |'0'=NÃO, '5'=SIM,            |   |     "
        supImprimeLinha(linha, "")
        linha = "|     |                     |                                 |     |     |     |   |'7'=COM CÓPIA P/ O FAVORECIDO|   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|27.3A|OCORRÊNCIAS          |CÓDIGOS DAS OCORRÊNCIAS P/RETORNO| 231 | 240 |  10 | - |ALFANUMÉRICO                 | 14|     "
        supImprimeLinha(linha, "")
        linha = "*---------------------------------------------------------------------------------------------------------------------*     "
        supImprimeLinha(linha, "")

        Cabecalho()
        linha = "DÉBITO / CRÉDITO EM CONTA CORRENTE - PAGAMENTO ATRAVÉS CHEQUE, OP, DOC E PAGAMENTO COM AUTENTICAÇÃO                         "
        supImprimeLinha(linha, "")
        linha = "                                                                                                                            "
        supImprimeLinha(linha, "")
        linha = "5.2.2.2-                                                                                                                    "
        supImprimeLinha(linha, "")
        linha = "=======================================================================================================================     "
        supImprimeLinha(linha, "")
        linha = "DETALHE     -     REGISTRO = 3  /  SEGMENTO = B  (OPCIONAL)     TAMANHO = 240 BYTES                                         "
        supImprimeLinha(linha, "")
        linha = "=======================================================================================================================     "
        supImprimeLinha(linha, "")
        linha = "|            CAMPO          |         SIGNIFICADO             |  POSIÇÃO  | Nº  |Nº |     CONTEÚDO                |NO |     "
        supImprimeLinha(linha, "")
        linha = "|Nº/RG|                     |                                 | DE  | ATÉ | DIG |DEC|                             |TAS|     "
        supImprimeLinha(linha, "")
        linha = "|-----------------------------------------------------------------------------------------------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|01.3B|   |BANCO            |CÓDIGO DO BANCO NA COMPENSAÇAO   |   1 |   3 |   3 | - |NUMÉRICO                     |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|CON|-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|02.3B|TRO|LOTE             |LOTE DE SERVIÇO                  |   4 |   7 |   4 | - |NUMÉRICO                     | 1 |     "
        supImprimeLinha(linha, "")
        linha = "|-----|LE |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|03.3B|   |REGISTRO         |REGISTRO DETALHE DO LOTE         |   8 |   8 |   1 | - |'3'                          | 2 |     "
        supImprimeLinha(linha, "")
        linha = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|04.3B|SER|Nº DO REGISTRO   |Nº SEQUENCIAL DO REGISTRO NO LOTE|   9 |  13 |   5 | - |NUMÉRICO                     | 10|     "
        supImprimeLinha(linha, "")
        linha = "|-----|VI |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|05.3B|ÇO |SEGMENTO         |CÓDIGO DE SEGMENTO DO REG.DETALHE|  14 |  14 |   1 | - |'B'                          | 11|     "
        supImprimeLinha(linha, "")
        linha = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|06.3B|CNAB                 |USO EXCLUSIVO FEBRABAN/CNAB      |  15 |  17 |   3 | - |BRANCOS                      |   |     "
        supImprimeLinha(linha, "")
        linha = "|=====================================================================================================================|     "
        supImprimeLinha(linha, "")
        linha = "|07.3B|   |   |   |TIPO     |TIPO DE INSCRIÇÃO DO FAVORECIDO  |  18 |  18 |   1 | - |'1'= CPF, '2'= CGC,          |   |     "
        supImprimeLinha(linha, "")
        linha = "|     |   |   |INS|         |                                 |     |     |     |   |'3'= Pis/Pasep               |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|   |   |CRI|---------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|08.3B|   |   |ÇÃO|NÚMERO   |Nº DE INSCRIÇÃO DO FAVORECIDO    |  19 |  32 |  14 | - |NUMÉRICO                     |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|   |   |-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|09.3B| D |   |LOGRADOURO   |NOME DA RUA,AV.,PÇA,ETC          |  33 |  62 |  30 | - |ALFANUMÉRICO                 |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----| A | F |-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|10.3B| D | A |NÚMERO       |Nº DO LOCAL                      |  63 |  67 |   5 | - |NUMÉRICO                     |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----| O | V |-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|11.3B| S | O |COMPLEMENTO  |CASA,APTO,ETC                    |  68 |  82 |  15 | - |ALFANUMÉRICO                 |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|   | R |-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|12.3B|   | E |BAIRRO       |BAIRRO                           |  83 |  97 |  15 | - |ALFANUMÉRICO                 |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|   | C |-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|13.3B|   | I |CIDADE       |NOME DA CIDADE                   |  98 | 117 |  20 | - |ALFANUMÉRICO                 |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----| C | D |-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|14.3B| O | O |CEP          |CEP                              | 118 | 122 |   5 | - |NUMÉRICO                     |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----| M |   |-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|15.3B| P |   |COMPLEM. CEP |COMPLEMENTO DO CEP               | 123 | 125 |   3 | - |ALFANUMÉRICO                 |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----| L |   |-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|16.3B| E |   |ESTADO       |SIGLA DO ESTADO                  | 126 | 127 |   2 | - |ALFANUMÉRICO                 |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----| M |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|17.3B| E |   |VENCIMENTO   |DATA DO VENCIMENTO (NOMINAL)     | 128 | 135 |   8 | - |NUMÉRICO  (DDMMAAAA)         |   |     "
        supImprimeLinha(linha, "")
        linha = "|     | N |   |             |                                 |     |     |     |   |                             |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----| T | P |-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|18.3B| T | A |VALOR DOCUM. |VALOR DO DOCUMENTO (NOMINAL)     | 136 | 150 |  13 | 2 |NUMÉRICO                     |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----| A | G |-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|19.3B| R | A |ABATIMENTO   |VALOR DO ABATIMENTO              | 151 | 165 |  13 | 2 |NUMÉRICO                     |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----| E | M |-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|20.3B| S | E |DESCONTO     |VALOR DO DESCONTO                | 166 | 180 |  13 | 2 |NUMÉRICO                     |   |     "
        supImprimeLinha(linha, "")
        linha = "|     |   | N |             |                                 |     |     |     |   |                             |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|   | T |-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|21.3B|   | O |MORA         |VALOR DA MORA                    | 181 | 195 |  13 | 2 |NUMÉRICO                     |   |     "
        supImprimeLinha(linha, "")
        linha = "|     |   |   |             |                                 |     |     |     |   |                             |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|   |   |-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|22.3B|   |   |MULTA        |VALOR DA MULTA                   | 196 | 210 |  13 | 2 |NUMÉRICO                     |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|   |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|23.3B|   |CÓD. FAVORECIDO  |CÓDIGO DO FAVORECIDO             | 211 | 225 |  15 | - |ALFANUMÉRICO                 |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|24.3B|CNAB                 |USO EXCLUSIVO FEBRABAN/CNAB      | 226 | 240 |  15 | - |BRANCOS                      |   |     "
        supImprimeLinha(linha, "")
        linha = "*---------------------------------------------------------------------------------------------------------------------*     "
        supImprimeLinha(linha, "")

        Cabecalho()
        linha = "DÉBITO / CRÉDITO EM CONTA CORRENTE - PAGAMENTO ATRAVÉS CHEQUE, OP, DOC E PAGAMENTO COM AUTENTICAÇÃO                         "
        supImprimeLinha(linha, "")
        linha = "                                                                                                                            "
        supImprimeLinha(linha, "")
        linha = "5.2.2.3-                                                                                                                    "
        supImprimeLinha(linha, "")
        linha = "=======================================================================================================================     "
        supImprimeLinha(linha, "")
        linha = "DETALHE     -     REGISTRO = 3  /  SEGMENTO = C  (OPCIONAL)     TAMANHO = 240 BYTES                                         "
        supImprimeLinha(linha, "")
        linha = "=======================================================================================================================     "
        supImprimeLinha(linha, "")
        linha = "|            CAMPO          |         SIGNIFICADO             |  POSIÇÃO  | Nº  |Nº |     CONTEÚDO                |NO |     "
        supImprimeLinha(linha, "")
        linha = "|Nº/RG|                     |                                 | DE  | ATÉ | DIG |DEC|                             |TAS|     "
        supImprimeLinha(linha, "")
        linha = "|-----------------------------------------------------------------------------------------------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|01.3C|   |BANCO            |CÓDIGO DO BANCO NA COMPENSAÇAO   |   1 |   3 |   3 | - |NUMÉRICO                     |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|CON|-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|02.3C|TRO|LOTE             |LOTE DE SERVIÇO                  |   4 |   7 |   4 | - |NUMÉRICO                     | 1 |     "
        supImprimeLinha(linha, "")
        linha = "|-----|LE |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|03.3C|   |REGISTRO         |REGISTRO DETALHE DO LOTE         |   8 |   8 |   1 | - |'3'                          | 2 |     "
        supImprimeLinha(linha, "")
        linha = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|04.3C|SER|Nº DO REGISTRO   |Nº SEQUENCIAL DO REGISTRO NO LOTE|   9 |  13 |   5 | - |NUMÉRICO                     | 10|     "
        supImprimeLinha(linha, "")
        linha = "|-----|VI |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|05.3C|ÇO |SEGMENTO         |CÓDIGO DE SEGMENTO DO REG.DETALHE|  14 |  14 |   1 | - |'C'                          | 11|     "
        supImprimeLinha(linha, "")
        linha = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|06.3C|CNAB                 |USO EXCLUSIVO FEBRABAN/CNAB      |  15 |  17 |   3 | - |BRANCOS                      |   |     "
        supImprimeLinha(linha, "")
        linha = "|=====================================================================================================================|     "
        supImprimeLinha(linha, "")
        linha = "|07.3C|   | P |VALOR IR     |VALOR DO IR                      |  18 |  32 |  13 | 2 |NUMÉRICO                     |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|DA | A |-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|08.3C|DOS| G |VALOR ISS    |VALOR DO ISS                     |  33 |  47 |  13 | 2 |NUMÉRICO                     |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|   | A |-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|09.3C|COM| M |VALOR IOF    |VALOR DO IOF                     |  48 |  62 |  13 | 2 |NUMÉRICO                     |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|PLE| E |-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|10.3C|MEN| N |OUTRAS DEDUÇ.|VALOR OUTRAS DEDUÇÕES            |  63 |  77 |  13 | 2 |NUMÉRICO                     |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|TA | T |-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|11.3C|RES| O |OUTROS ACRÉSC|VALOR OUTROS ACRÉSCIMOS          |  78 |  92 |  13 | 2 |NUMÉRICO                     |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|12.3C|CNAB                 |USO EXCLUSIVO FEBRABAN/CNAB      |  93 | 240 | 148 | - |BRANCOS                      |   |     "
        supImprimeLinha(linha, "")
        linha = "*---------------------------------------------------------------------------------------------------------------------*     "
        supImprimeLinha(linha, "")

        linha = "                                                                                                                            "
        supImprimeLinha(linha, "")
        linha = "DÉBITO / CRÉDITO EM CONTA CORRENTE - PAGAMENTO ATRAVÉS CHEQUE, OP, DOC E PAGAMENTO COM AUTENTICAÇÃO                         "
        supImprimeLinha(linha, "")
        linha = "                                                                                                                            "
        supImprimeLinha(linha, "")
        linha = "5.2.3-                                                                                                                      "
        supImprimeLinha(linha, "")
        linha = "=======================================================================================================================     "
        supImprimeLinha(linha, "")
        linha = "TRAILER DE LOTE     -     REGISTRO = 5                          TAMANHO = 240 BYTES                                         "
        supImprimeLinha(linha, "")
        linha = "=======================================================================================================================     "
        supImprimeLinha(linha, "")
        linha = "|            CAMPO          |         SIGNIFICADO             |  POSIÇÃO  | Nº  |Nº |     CONTEÚDO                |NO |     "
        supImprimeLinha(linha, "")
        linha = "|Nº/RG|                     |                                 | DE  | ATÉ | DIG |DEC|                             |TAS|     "
        supImprimeLinha(linha, "")
        linha = "|-----|-----------------------------------------------------------------------------------------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|01.5 |   |BANCO            |CÓDIGO DO BANCO NA COMPENSAÇÃO   |   1 |   3 |   3 | - |NUMÉRICO                     |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|CON|-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|02.5 |TRO|LOTE             |LOTE DE SERVIÇO                  |   4 |   7 |   4 | - |NUMÉRICO                     | 1 |     "
        supImprimeLinha(linha, "")
        linha = "|-----|LE |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|03.5 |   |REGISTRO         |REGISTRO TRAILER DO LOTE         |   8 |   8 |   1 | - |'5'                          | 2 |     "
        supImprimeLinha(linha, "")
        linha = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|04.5 |CNAB                 |USO EXCLUSIVO FEBRABAN/CNAB      |   9 |  17 |   9 | - |BRANCOS                      |   |     "
        supImprimeLinha(linha, "")
        linha = "|=====================================================================================================================|     "
        supImprimeLinha(linha, "")
        linha = "|05.5 |   |QTDE DE REGISTROS|QTDADE DE REGISTROS DO LOTE      |  18 |  23 |   6 | - |NUMÉRICO (REG.TIPOS=1+3+5)   |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|TO |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|06.5 |TA |VALOR DE DÉB/CRÉD|SOMATÓRIA DOS VALORES (DÉB/CRÉD) |  24 |  41 |  16 | 2 |NUMÉRICO (REG.TIPO=3,SEGM.=A)|   |     "
        supImprimeLinha(linha, "")
        linha = "|     |IS |                 |                                 |     |     |     |   |                             |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|   |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|07.5 |   |QTDE DE MOEDA    |SOMATÓRIA DE QUANTIDADE DE MOEDAS|  42 |  59 |  13 | 5 |NUMÉRICO (REG.TIPO=3,SEGM.=A)|   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|08.5 |CNAB                 |USO EXCLUSIVO FEBRABAN/CNAB      |  60 | 230 | 171 | - |BRANCOS                      |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|09.5 |OCORRÊNCIAS          |CÓDIGOS DAS OCORRÊNCIAS P/RETORNO| 231 | 240 |  10 | - |ALFANUMÉRICO                 | 14|     "
        supImprimeLinha(linha, "")
        linha = "*---------------------------------------------------------------------------------------------------------------------*     "
        supImprimeLinha(linha, "")

        Cabecalho()
        linha = "5.3                                                                                                                         "
        supImprimeLinha(linha, "")
        linha = "=======================================================================================================================     "
        supImprimeLinha(linha, "")
        linha = "|TRAILER DE ARQUIVO    -   REGISTRO = 9                                                                               |     "
        supImprimeLinha(linha, "")
        linha = "*---------------------------------------------------------------------------------------------------------------------*     "
        supImprimeLinha(linha, "")
        linha = "|            CAMPO          |          SIGNIFICADO            |  POSIÇÃO  | Nº  |Nº |         CONTEÚDO            |NO |     "
        supImprimeLinha(linha, "")
        linha = "|Nº/RG|                     |                                 | DE  | ATÉ | DIG |DEC|                             |TAS|     "
        supImprimeLinha(linha, "")
        linha = "|-----------------------------------------------------------------------------------------------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|01.9 | C  |BANCO           | CÓDIGO DO BANCO NA COMPENSAÇÃO  |  1  |  3  |  3  | - |NUMERICO                     |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----| O  |----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|02.9 | N  |LOTE            | LOTE DE SERVIÇO                 |  4  |  7  |  4  | - |9999                         | 1 |     "
        supImprimeLinha(linha, "")
        linha = "|-----| T  |----------------|---------------------------------|-----|-----|-----| - |-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|03.9 | R  |REGISTRO        | REGISTRO TRAILER DE ARQUIVO     |  8  |  8  |  1  | - |9                            | 2 |     "
        supImprimeLinha(linha, "")
        linha = "|     | O  |                |                                 |     |     |     | - |-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|     | L  |                |                                 |     |     |     |   |                             |   |     "
        supImprimeLinha(linha, "")
        linha = "|     |    |                |                                 |     |     |     |   |                             |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|----|----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|04.9 |CNAB|                | USO EXCLUSIVO FEBRAPAN/CNAB     |  9  |  17 |  9  | - |BRANCOS                      |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|05.9 | T  |LOTES           | QUANTIDADE DE LOTES DO ARQUIVO  |  18 |  23 |  6  | - |NUM.REGIST.TIPO - 1          |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----| 0  |----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|06.9 | T  |REGISTRO        | QUANTIDADE DE REGISTROS DO      |  24 |  29 |  6  | - |NUM.REG.TIPOS 0+1+3+5+9      |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----| A  |----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|07.9 | I  |LOTES           | QUANTIDADE DE CONTAS P/CONC. -  |  30 |  35 |  6  | - |NUM.REG.TIPO-1 OPER-E        | E |     "
        supImprimeLinha(linha, "")
        linha = "|     | S  |                | LOTES                           |     |     |     | - |                             |   |     "
        supImprimeLinha(linha, "")
        linha = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     "
        supImprimeLinha(linha, "")
        linha = "|08.9 |CNAB                 | USO EXCLUSIVO FEBRAPAN/CNAB     |  36 | 240 | 205 | - |BRANCOS                      |   |     "
        supImprimeLinha(linha, "")
        linha = "*--------------------------------------------------------------------------------------------------------------------*      "
        supImprimeLinha(linha, "")

        Cabecalho()
        linha = "  5.4 -   NOTAS / INFORMAÇÕES COMPLEMENTARES                                                                                "
        supImprimeLinha(linha, "")
        linha = "                                                                                                                            "
        supImprimeLinha(linha, "")
        linha = "     (B) - Código de Barras : Especificações do Código de Barras do Bloqueto de Cobrança-Ficha de  Compensação (Modelo      "
        supImprimeLinha(linha, "")
        linha = "                              CADOC 24044-4, Carta Circular Nº 2414, de 07.10.93, do Banco Central do Brasil). Altera-      "
        supImprimeLinha(linha, "")
        linha = "                              ção nas  especificações do Código  de Barras - Introdução  de Dígito de Auto Conferência      "
        supImprimeLinha(linha, "")
        linha = "                              (Carta Circular Nº 2531, de 24.02.95).                                                        "
        supImprimeLinha(linha, "")
        linha = "                                                                                                                            "
        supImprimeLinha(linha, "")
        linha = "     (E) - Campo específico para o serviço Conciliação Bancária.                                                            "
        supImprimeLinha(linha, "")
        linha = "                                                                                                                            "
        supImprimeLinha(linha, "")
        linha = "     (R) - Campos a serem preenchidos quando o arquivo é Retorno (Código=2 no Header de Arquivo)                            "
        supImprimeLinha(linha, "")
        linha = "                                                                                                                            "
        supImprimeLinha(linha, "")
        linha = "                                                                                                                            "
        supImprimeLinha(linha, "")
        linha = "*--------------------------------------------------------------------------------------------------------------------*      "
        supImprimeLinha(linha, "")
        linha = "| (01) - LOTE                 | : Identifica um Lote de Serviço.                                                     |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   Sequencial e não deve ser repetido dentro do arquivo.                              |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   As numerações 0000 e 9999 são exclusivas  para o Header e o Trailer do Arquivo res-|      "
        supImprimeLinha(linha, "")
        linha = "|                             |   pectivamente.                                                                      |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   Campo sequencial e consecutivo a partir de 1.                                      |      "
        supImprimeLinha(linha, "")
        linha = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        supImprimeLinha(linha, "")
        linha = "| (02) - REGISTRO             | : Identifica o tipo do Registro. Ver 4.0 - COMPOSIÇÃO DO ARQUIVO.                    |      "
        supImprimeLinha(linha, "")
        linha = "|                             | : Tipos de registro:                                                                 |      "
        supImprimeLinha(linha, "")
        linha = "|                             | : 0 - header de arquivo                                                              |      "
        supImprimeLinha(linha, "")
        linha = "|                             | : 1 - header de lote                                                                 |      "
        supImprimeLinha(linha, "")
        linha = "|                             | : 3 - detalhes                                                                       |      "
        supImprimeLinha(linha, "")
        linha = "|                             | : 5 - header de lote                                                                 |      "
        supImprimeLinha(linha, "")
        linha = "|                             | : 9 - trailler de arquivo                                                            |      "
        supImprimeLinha(linha, "")
        linha = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        supImprimeLinha(linha, "")
        linha = "| (03) - TIPO DE OPERAÇÃO     | : Indica a operação que deverá ser realizada com os registros Detalhe do Lote.       |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   Deve constar apenas um tipo por Lote:                                              |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   C = Lançamento a Crédito                                                           |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   D = Lançamento a Débito                                                            |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   E = Extrato para Conciliação                                                       |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   R = Arquivo Remessa                                                                |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   T = Arquivo Retorno.                                                               |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   I = Informações de títulos capturados do próprio banco.                            |      "
        supImprimeLinha(linha, "")
        linha = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        supImprimeLinha(linha, "")
        linha = "| (04) - TIPO DE SERVIÇO      | : Indica o tipo de serviço que o lote contém :                                       |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   01 - Cobrança                                                                      |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   02 - Cobrança sem Papel                                                            |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   03 - Bloqueto Eletrônico                                                           |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   04 - Conciliação Bancária                                                          |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   05 - Débitos                                                                       |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   10 - Pagamento Dividendos                                                          |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   20 - Pagamento Fornecedor                                                          |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   30 - Pagamento Salários                                                            |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   50 - Pagamento Sinistros Segurados                                                 |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   60 - Pagamento Despesas Viajante em Trânsito                                       |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   70 - Pagamento Autorizado                                                          |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   75 - Pagamento Credenciados                                                        |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   80 - Pagamento Representantes/Vendedores Autorizados                               |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   90 - Pagamento Benefícios                                                          |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   98 - Pagamento Diversos.                                                           |      "
        supImprimeLinha(linha, "")
        linha = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        supImprimeLinha(linha, "")
        linha = "| (5) - FORMA DE LANÇAMENTO   | : Indica a forma de lançamento que o lote contém :                                   |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   01 - Crédito em Conta Corrente                                                     |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   02 - Cheque Pagamento/Administrativo                                               |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   03 - DOC                                                                           |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   05 - Crédito em Conta Poupança                                                     |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   10 - OP à Disposição                                                               |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   20 - Pagamento com autenticação                                                    |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   30 - Liquidação de Títulos do Próprio Banco.                                       |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   31 - Pagamento de Títulos em outros Bancos                                         |      "
        supImprimeLinha(linha, "")
        linha = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        supImprimeLinha(linha, "")
        linha = "|                             |   40 - Extrato de Conta Corrente                                                     |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   50 - Débito em Conta Corrente.                                                     |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   04 - Pagamento p/ cartão.                                                          |      "
        supImprimeLinha(linha, "")
        linha = "*--------------------------------------------------------------------------------------------------------------------*      "
        supImprimeLinha(linha, "")

        Cabecalho()
        linha = "  5.4 -   NOTAS / INFORMAÇÕES COMPLEMENTARES (cont.)                                                                        "
        supImprimeLinha(linha, "")
        linha = "                                                                                                                            "
        supImprimeLinha(linha, "")
        linha = "*--------------------------------------------------------------------------------------------------------------------*      "
        supImprimeLinha(linha, "")
        linha = "| (6) - EMPRESA               | : Identificação da Empresa no Banco.                                                 |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   Inscrição: Tipo e Número (CPF ou CGC), e/ou.                                       |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   Convênio : Código do convênio Empresa/Banco, e/ou Conta Corrente.                  |      "
        supImprimeLinha(linha, "")
        linha = "|                             |                                                                                      |      "
        supImprimeLinha(linha, "")
        linha = "|                             |  Pessoa física  : 1 - CPF                                                            |      "
        supImprimeLinha(linha, "")
        linha = "|                             |  Pessoa jurídica: 2 - CGC                                                            |      "
        supImprimeLinha(linha, "")
        linha = "|                             |                                                                                      |      "
        supImprimeLinha(linha, "")
        linha = "|                             |  OBS: A IDENTIFICAÇÃO DA EMPRESA NO REGISTRO HEADER DE ARQUIVO PODE SER DA EMPRESA   |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   MÃE DO GRUPO OU DA MATRIZ . A IDENTIFICAÇÃO DA EMPRESA NO REGISTRO HEADER DE LOTE  |      "
        supImprimeLinha(linha, "")
        linha = "|                             |  PODE SER EMPRESA COLIGADA OU POR FILIAL. A IDENTIFICAÇÃO PODE SE REPETIR QUANDO FOR |      "
        supImprimeLinha(linha, "")
        linha = "|                             |  ÚNICA                                                                               |      "
        supImprimeLinha(linha, "")
        linha = "|                             |                                                                                      |      "
        supImprimeLinha(linha, "")
        linha = "|                             | Identifica a Empresa no Banco para determinados tipos de serviços. Observar as       |      "
        supImprimeLinha(linha, "")
        linha = "|                             | regras de preenchimento abaixo no que se refere ao header de serviço/lote:           |      "
        supImprimeLinha(linha, "")
        linha = "|                             | 9999999994444CCVVV (20 bytes), onde:                                                 |      "
        supImprimeLinha(linha, "")
        linha = "|                             |                                                                                      |      "
        supImprimeLinha(linha, "")
        linha = "|                             | 999999999 - Código de convênio, numérico, alinhado a direita, preenchido com zeros a |      "
        supImprimeLinha(linha, "")
        linha = "|                             |        esquerda. Para serviços de pagamentos PGR e cobrança cedente é obrigatorio    |      "
        supImprimeLinha(linha, "")
        linha = "|                             |                                                                                      |      "
        supImprimeLinha(linha, "")
        linha = "|                             | 4444 - Códido do produto:                                                            |      "
        supImprimeLinha(linha, "")
        linha = "|                             |      - Cobrança Cedente - 0014                                                       |      "
        supImprimeLinha(linha, "")
        linha = "|                             |      - Cobrança Sacada  - 0019                                                       |      "
        supImprimeLinha(linha, "")
        linha = "|                             |      - Pagamento fornecedores - PGT -0126                                            |      "
        supImprimeLinha(linha, "")
        linha = "|                             |      - Desconto de Cheques - 0024                                                    |      "
        supImprimeLinha(linha, "")
        linha = "|                             |                                                                                      |      "
        supImprimeLinha(linha, "")
        linha = "|                             | CCC  - Carteira de cobrança para o caso de cobrança cedente - obrigatório            |      "
        supImprimeLinha(linha, "")
        linha = "|                             |                                                                                      |      "
        supImprimeLinha(linha, "")
        linha = "| (7) - CONVÊNIO              | VVV    Cobrança cedente - obrigatório variação da carteira de cobrança para o caso de|      "
        supImprimeLinha(linha, "")
        linha = "|                             |        cobrança cedente obrigatório.                                                 |      "
        supImprimeLinha(linha, "")
        linha = "|                             |        As duas últimas posições deixar em branco. Para usuários so sistema SAP R.3,  |      "
        supImprimeLinha(linha, "")
        linha = "|                             |        informar os campos acima nas remessas de cobrança cedente. Nos lotes de Crédi |      "
        supImprimeLinha(linha, "")
        linha = "|                             |        to em conta , DOC ou pagamento eletrônico de títulos, deixar obrigatoriamente |      "
        supImprimeLinha(linha, "")
        linha = "|                             |        em branco                                                                     |      "
        supImprimeLinha(linha, "")
        linha = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        supImprimeLinha(linha, "")
        linha = "| (8) - CONTA CORRENTE        | : Código da Agência mantenedora da Conta e seu DV.                                   |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   Número da Conta e seu DV.                                                          |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   DV dos campos Agência e Conta.                                                     |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   OBS.: Para os bancos que utilizam duas posições para o DV (dígito verificador),    |      "
        supImprimeLinha(linha, "")
        linha = "|                             |         preencher a 1ª posição no campo DV da conta e a 2º posição no campo DV da    |      "
        supImprimeLinha(linha, "")
        linha = "|                             |         agência/conta.                                                               |      "
        supImprimeLinha(linha, "")
        linha = "|                             | Para os bancos que possuírem conta-corrente com dois dígitos, o primeiro virá no     |      "
        supImprimeLinha(linha, "")
        linha = "|                             | campo dígito da conta, e o segundo no campo dígito da agência/conta                  |      "
        supImprimeLinha(linha, "")
        linha = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        supImprimeLinha(linha, "")
        linha = "| (9) - LAYOUT                | : Identifica o Nº da Versão do Layout do Arquivo, composto de :                      |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   Versão  = 2 dígitos                                                                |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   Release = 1 dígito.                                                                |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   OBS: Somente podera ser modificado quando houver alterações no HEADER/TRAILER de   |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   de arquivo e desde que aprovadas pelo CNAB.                                        |      "
        supImprimeLinha(linha, "")
        linha = "|                             |                                                                                      |      "
        supImprimeLinha(linha, "")
        linha = "|                             | Atualmente, são utilizados alguns segmentos com 020 e outros com 030.                |      "
        supImprimeLinha(linha, "")
        linha = "|                             |                                                                                      |      "
        supImprimeLinha(linha, "")
        linha = "|                             |                                                                                      |      "
        supImprimeLinha(linha, "")
        linha = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        supImprimeLinha(linha, "")
        linha = "| (10) - Nº DO REG. DETALHE   | : Número de sequência do registro no lote inicializado sempre em 1.                  |      "
        supImprimeLinha(linha, "")
        linha = "|                             | : Se houverem registros A e B, a sequência deles será 1 e 2, ou seja, sequencial e   |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   consecutivo a partir de 1, sem repetição.                                          |      "
        supImprimeLinha(linha, "")
        linha = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        supImprimeLinha(linha, "")
        linha = "| (11) - CÓDIGO DE SEGMENTO   | : Ver 4.0 - COMPOSIÇÃO DO ARQUIVO.                                                   |      "
        supImprimeLinha(linha, "")
        linha = "|                             | : Códigos existentes em cada registro detalhe, por layout.                           |      "
        supImprimeLinha(linha, "")
        linha = "*--------------------------------------------------------------------------------------------------------------------*      "
        supImprimeLinha(linha, "")

        Cabecalho()
        linha = "  5.4 -   NOTAS / INFORMAÇÕES COMPLEMENTARES (cont.)                                                                        "
        supImprimeLinha(linha, "")
        linha = "                                                                                                                            "
        supImprimeLinha(linha, "")
        linha = "*--------------------------------------------------------------------------------------------------------------------*      "
        supImprimeLinha(linha, "")
        linha = "| (12) - MOVIMENTO            | : - TIPO: Indica o tipo de movimentação a que o detalhe se destina :                 |      "
        supImprimeLinha(linha, "")
        linha = "|                             |     0 = Indica INCLUSÃO                                                              |      "
        supImprimeLinha(linha, "")
        linha = "|                             |     3 = Indica ESTORNO                                                               |      "
        supImprimeLinha(linha, "")
        linha = "|                             |     5 = Indica ALTERAÇÃO                                                             |      "
        supImprimeLinha(linha, "")
        linha = "|                             |     9 = Indica EXCLUSÃO.                                                             |      "
        supImprimeLinha(linha, "")
        linha = "|                             |                                                                                      |      "
        supImprimeLinha(linha, "")
        linha = "|                             |   - CÓDIGO: Indica a movimentação a ser efetuada, conforme tabela :                  |      "
        supImprimeLinha(linha, "")
        linha = "|                             |     00 = Inclusão do registro detalhe                                                |      "
        supImprimeLinha(linha, "")
        linha = "|                             |     01 = Alteração da Forma de Pagamento para DOC                                    |      "
        supImprimeLinha(linha, "")
        linha = "|                             |     03 = Alteração da Forma de Pagamento para OP                                     |      "
        supImprimeLinha(linha, "")
        linha = "|                             |     05 = Alteração da Forma de Pagamento para CHQ                                    |      "
        supImprimeLinha(linha, "")
        linha = "|                             |     07 = Alteração da Forma de Pagamento para C/C                                    |      "
        supImprimeLinha(linha, "")
        linha = "|                             |     17 = Alteração do Valor do Título                                                |      "
        supImprimeLinha(linha, "")
        linha = "|                             |     19 = Alteração da Data de Pagamento                                              |      "
        supImprimeLinha(linha, "")
        linha = "|                             |     23 = Pagamento Direto ao Fornecedor - Baixar                                     |      "
        supImprimeLinha(linha, "")
        linha = "|                             |     25 = Manutenção em Carteira - Não Pagar                                          |      "
        supImprimeLinha(linha, "")
        linha = "|                             |     27 = Retirada de Carteira - Não Pagar                                            |      "
        supImprimeLinha(linha, "")
        linha = "|                             |     99 = Exclusão do registro detalhe incluído anteriormente                         |      "
        supImprimeLinha(linha, "")

    End Sub

End Class
