' Extends the shared clrGeraCNAB class with a private routine that emits a fixed block of a text
' table documenting two layout fields, the currency code field (13) and the occurrence codes field
' (14). Each row is a literal string assigned to one reused variable and passed at once to
' supImprimeLinha with an empty second argument, so rows come out in exactly the order written.
' The block has no top border: it starts straight at field (13) and ends with its own closing
' border. Any output that comes before this block must therefore already have opened the table.
Imports SULibrary
Imports GARMETIX.Febraban.Arquivos.Cnab240

Partial Public Class clrGeraCNAB
    Inherits SUControlador

#Region "Funções Particulares"

    ''' <summary>
    ''' Writes every row as a hard-coded literal, with no parameters, loops or conditions, so each
    ''' call produces identical output. Changing a code or description means editing the literal
    ''' text, keeping the bar positions aligned with the other rows.
    ''' </summary>
    Private Sub Layout2()
        ' One buffer is reused for every row. Each assignment replaces the previous text entirely,
        ' so no row carries characters over from the one before it.
        Dim strLinha As String

        ' Rows follow a two-column layout. The first bar-delimited cell holds the field label and
        ' the second holds its description, padded with spaces so the closing bars and trailing
        ' spaces line up from row to row.
        strLinha = "| (13) - MOEDA                | : BTN - Bônus do Tesouro Nacional + TR                                               |      "
        supImprimeLinha(strLinha, "")
        ' The left cell continues a note across several rows while the right cell lists one
        ' currency code per row. Both columns therefore have to be read together when inserting or
        ' removing a row here.
        strLinha = "| OBS :                       |   BRL - Real                                                                         |      "
        supImprimeLinha(strLinha, "")
        strLinha = "| BASEADA EM TABELA PADRÃO    |   USD - Dólar Americano                                                              |      "
        supImprimeLinha(strLinha, "")
        strLinha = "| S.W.I.F.T., ACRESCIDA DOS   |   PTE - Escudo Português                                                             |      "
        supImprimeLinha(strLinha, "")
        strLinha = "| PRINCIPAIS ÍNDICES NACIONAIS|   FRF - Franco Francês                                                               |      "
        supImprimeLinha(strLinha, "")
        ' Once the note in the left cell ends, later rows leave that cell as spaces. This keeps
        ' each further currency code on its own line under the same field (13) label.
        strLinha = "|                             |   CHF - Franco Suíço                                                                 |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |   JPY - Ien Japonês                                                                  |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |   IGP - Índice Geral de Preços                                                       |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |   IGM - Índice Geral de Preços de Mercado                                            |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |   GBP - Libra Esterlina                                                              |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |   ITL - Lira Italiana                                                                |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |   DEM - Marco Alemão                                                                 |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |   TRD - Taxa Referencial Diária                                                      |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |   UPC - Unidade Padrão de Capital                                                    |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |   UPF - Unidade Padrão de Financiamento                                              |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |   UFR - Unidade Fiscal de Referência                                                 |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |   XEU - Unidade Monetária Européia.                                                  |      "
        supImprimeLinha(strLinha, "")
        ' A dash separator in the same column positions marks where the field (13) section ends
        ' and the field (14) section begins.
        strLinha = "|-----------------------------|--------------------------------------------------------------------------------------|      "
        supImprimeLinha(strLinha, "")
        ' The description for field (14) wraps over several rows. A word split at the end of one
        ' row continues at the start of the next row's right cell.
        strLinha = "| (14) - OCORRÊNCIAS          |: Campo utilizado no Retorno, para informação das  ocorrências detectadas no processa-|      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |  mento do arquivo Remessa, enviado pela empresa.                                     |      "
        supImprimeLinha(strLinha, "")
        ' The printed text says up to five codes of two characters each can be reported at once.
        ' Read that way, a field holding two codes such as 01 and HA would carry four characters,
        ' and a full field would carry ten.
        strLinha = "|                             |  Pode-se informar até 5 ocorrências  simultaneamente, cada uma  delas codificada  com|      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |  dois dígitos, conforme relação abaixo :                                             |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |  - Códigos de Ocorrência :                                                           |      "
        supImprimeLinha(strLinha, "")
        ' The two-digit numeric codes listed first describe the outcome of an individual credit or
        ' debit.
        strLinha = "|                             |    00 - Crédito ou Débito Efetuado                                                   |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |    01 - Insuficiência de Fundos - Débito Não Efetuado                                |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |    02 - Crédito ou Débito Cancelado pelo Pagador/Credor                              |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |    03 - Débito Autorizado pela Agência - Efetuado                                    |      "
        supImprimeLinha(strLinha, "")
        ' The codes starting with H describe problems with a lot or with the company's contract,
        ' such as an invalid registration, an invalid agreement or insufficient balance. They are
        ' printed as a group between the numeric codes and the A codes.
        strLinha = "|                             |    HA - Lote Não Aceito                                                              |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |    HB - Inscrição da Empresa Inválida para o Contrato                                |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |    HC - Convênio com a Empresa Inexistente/Inválido para o Contrato                  |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |    HD - Agência/Conta Corrente da Empresa Inexistente/Inválida para o Contrato       |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |    HE - Tipo de Serviço Inválido para o Contrato                                     |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |    HF - Conta Corrente da Empresa com Saldo Insuficiente                             |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |    HG - Lote de Serviço fora da sequência                                            |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |    HH - Lote de Serviço Inválido                                                            "
        supImprimeLinha(strLinha, "")
        ' The codes starting with A describe invalid values in individual record fields, such as
        ' control, operation type, segment or account data. The list ends with AK, just before the
        ' closing border.
        strLinha = "|                             |    AA - Controle Inválido                                                            |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |    AB - Tipo de Operação Inválido                                                    |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |    AC - Tipo de Serviço Inválido                                                     |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |    AD - Forma de Lançamento Inválida                                                 |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |    AE - Tipo/Número de Inscrição Inválido                                            |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |    AF - Código de Convênio Inválido                                                  |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |    AG - Agência/Conta Corrente/DV Inválido                                           |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |    AH - Nº Sequencial do Registro no Lote Inválido                                   |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |    AI - Código de Segmento de Detalhe Inválido                                       |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |    AJ - Tipo de Movimento Inválido                                                   |      "
        supImprimeLinha(strLinha, "")
        strLinha = "|                             |    AK - Código da Câmara de Compensação do Banco do Favorecido/Depositário Inválido  |      "
        supImprimeLinha(strLinha, "")
        ' This bottom border closes the whole table, so nothing belonging to the table should be
        ' printed after this method without opening a new frame.
        strLinha = "*--------------------------------------------------------------------------------------------------------------------*      "
        supImprimeLinha(strLinha, "")
    End Sub

#End Region

End Class
