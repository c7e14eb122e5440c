' Prints a fixed-width text description of a 240-byte CNAB bank file layout, line by line, through
' a single private routine. The output has an index, the services covered, the file's
' characteristics and composition, and field tables for the file header (record 0) and the batch
' header (record 1). Layout calls Cabecalho to open each section. It then passes every line as a
' literal string, with an empty second argument, to SULibrary.modSUPRINT.supImprimeLinha. No field
' of the class is read or written, so the output depends only on those two calls and on the order
' of the statements. Moving, adding or removing a line changes the printed document directly.
Partial Public Class clrGeraCNAB
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Layout takes no input and returns nothing; its whole result is the sequence of printed
    ''' lines. It calls Cabecalho five times, at the index, section 2.0, section 4.0, section 5.0
    ''' and section 5.2, so each of those starts after a fresh Cabecalho call. Sections 2.0 and 3.0
    ''' follow one call, and so do 5.0 and 5.1. Because every line is a hard-coded string, the
    ''' tables below are documentation only: none of the positions or lengths they list are used by
    ''' any computation in this method.
    ''' </summary>
    Private Sub Layout()

        ' This first Cabecalho call comes before anything else is printed, so the index appears
        ' only after whatever Cabecalho emits. The ruler comment below counts columns in groups of
        ' ten, as a guide when padding the literal strings.
        Cabecalho()
        ''1234567890-1234567890-1234567890-1234567890-1234567890-1234567890-1234567890-1234567890-1234567890-1234567890-123
        SULibrary.modSUPRINT.supImprimeLinha("  ÍNDICE                                                                                                                    ", "")
        ' Blank spacer lines are passed as a run of spaces rather than as an empty string. The
        ' spacing of the printed document therefore comes only from these literal lines, not from
        ' any logic.
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        ' Index entries align their number and title by literal spaces. When a title is changed,
        ' the trailing spaces have to be adjusted by hand so the line keeps its width next to its
        ' neighbours.
        SULibrary.modSUPRINT.supImprimeLinha("  1.0      APRESENTAÇÃO                                                                                                     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        ' Each top-level index number matches a heading printed later in this method, for example
        ' 2.0 here and "2.0   SERVIÇOS" at the start of the next section. Renaming one without the
        ' other leaves the index out of step with the body.
        SULibrary.modSUPRINT.supImprimeLinha("  2.0      SERVIÇOS / FORMAS DE LANÇAMENTO                                                                                  ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("  3.0      CARACTERÍSTICAS DO ARQUIVO                                                                                       ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("  4.0      COMPOSIÇÃO DO ARQUIVO                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        ' Second-level entries are indented one column further than the top-level numbers and push
        ' the title further right; the hierarchy is shown only by this spacing.
        SULibrary.modSUPRINT.supImprimeLinha("   4.1               ARQUIVO                                                                                                ", "")
        SULibrary.modSUPRINT.supImprimeLinha("   4.2               LOTE                                                                                                   ", "")
        SULibrary.modSUPRINT.supImprimeLinha("   4.3               DETALHE (LANÇAMENTO)                                                                                   ", "")
        SULibrary.modSUPRINT.supImprimeLinha("   4.4               ESTRUTURA DO ARQUIVO                                                                                   ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("  5.0      LAYOUT DO ARQUIVO                                                                                                ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        ' The 5.x entries name the record layouts by their record type, 0 for the file header and
        ' 9 for the trailer. These are the same codes listed under 3.0 and drawn in the 4.0
        ' diagram.
        SULibrary.modSUPRINT.supImprimeLinha("   5.1            REGISTRO HEADER DE ARQUIVO REG=0                                                                          ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        ' Entry 5.2 is too long for one line, so it continues on the next two lines with no
        ' number. Those continuation lines are indented to start under the title column rather
        ' than under the number.
        SULibrary.modSUPRINT.supImprimeLinha("   5.2            LOTE : DÉBITO / CRÉDITO EM CONTA CORRENTE,                                                                ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                         PAGAMENTO ATRAVÉS CHEQUE, OP , DOC E                                                               ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                         PAGAMENTO COM AUTENTICAÇÃO                                                                         ", "")
        ' The 5.2.x entries list the pieces of a batch in the order they occur in a file: batch
        ' header, detail segments A, B and C, then batch trailer.
        SULibrary.modSUPRINT.supImprimeLinha("   5.2.1             REGISTRO HEADER DE LOTE                                                                                ", "")
        SULibrary.modSUPRINT.supImprimeLinha("   5.2.2.1           REGISTRO DETALHE  (SEGMENTO A)                                                                         ", "")
        SULibrary.modSUPRINT.supImprimeLinha("   5.2.2.2           REGISTRO DETALHE  (SEGMENTO B)                                                                         ", "")
        SULibrary.modSUPRINT.supImprimeLinha("   5.2.2.3           REGISTRO DETALHE  (SEGMENTO C)                                                                         ", "")
        SULibrary.modSUPRINT.supImprimeLinha("   5.2.3             REGISTRO TRAILER DE LOTE                                                                               ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("   5.3            REGISTRO TRAILER DE ARQUIVO - REGISTRO 9                                                                  ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("   5.4            NOTAS / INFORMAÇÕES                                                                                       ", "")
        ' The second Cabecalho call opens section 2.0; the index ends at entry 5.4 just above.
        Cabecalho()

        ' Section 2.0 heading, indented two spaces like the index entries, with three spaces
        ' between number and title instead of the index's six.
        SULibrary.modSUPRINT.supImprimeLinha("  2.0   SERVIÇOS / FORMAS DE LANÇAMENTO                                                                                     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        ' The introductory text is printed as ordinary prose lines. Any wording change still needs
        ' the trailing padding kept, because each string is one printed line.
        SULibrary.modSUPRINT.supImprimeLinha("   A padronização apresentada a seguir visa atender todos os serviços possíveis.                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("   Assim, é possível efetuar :                                                                                              ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        ' Each bullet starts at column one with a dash. When its text wraps, the remainder is
        ' printed as a separate literal line indented by two spaces so it lines up after the dash.
        SULibrary.modSUPRINT.supImprimeLinha("- pagamentos de salários, fornecedores, dividendos, etc., na forma de crédito  em conta corrente ,DOC e pagamento           ", "")
        SULibrary.modSUPRINT.supImprimeLinha("  com autenticação;                                                                                                         ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        ' This bullet wraps onto the following line, which is indented by four spaces. The
        ' continuation indent is not uniform across bullets; it is whatever the literal string
        ' holds.
        SULibrary.modSUPRINT.supImprimeLinha("- liquidação de títulos em carteira de cobrança (no próprio banco do sacado) e pagamento de títulos em ou                   ", "")
        SULibrary.modSUPRINT.supImprimeLinha("    outros Bancos (no banco do cedente, via compensação);                                                                   ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("- geração de extrato de conta corrente para conciliação bancária.                                                           ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("- informações para títulos em carteira de cobrança (entrada de títulos, pedido de baixa, etc.).                             ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("- Informações ao sacado dos títulos capturados em carteira (bloqueto eletrônico).                                           ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        ' Section 3.0 is printed straight after section 2.0 with no Cabecalho call between them,
        ' so both share the same page opening.
        SULibrary.modSUPRINT.supImprimeLinha("  3.0   CARACTERÍSTICAS DO ARQUIVO:                                                                                         ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        ' The record type codes listed here (0, 1, 3, 5, 9) are the values later shown in the
        ' REGISTRO field at position 8 of each table. For example, field 03.0 of the file header
        ' holds '0', and field 03.1 of the batch header holds '1'.
        SULibrary.modSUPRINT.supImprimeLinha(".Tipos de Registros: 0 = 'Header de Arquivo'                                                                                ", "")
        ' The continuation lines for codes 1, 3, 5 and 9 are indented so each digit sits under the
        ' 0 of the first line; the alignment is purely by spaces.
        SULibrary.modSUPRINT.supImprimeLinha("                           1 = 'Header de Lote'                                                                             ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                           3 = 'Detalhe'                                                                                    ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                           5 = 'Trailer de Lote'                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                           9 = 'Trailer de Arquivo'                                                                         ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        ' This rule governs every NUMÉRICO field in the tables below. For example, agency 123 in
        ' the 5-digit field at positions 53 to 57 would be written 00123.
        SULibrary.modSUPRINT.supImprimeLinha("      .Alinhamento de campos numéricos: Sempre à direita e preenchidos com zeros à esquerda.                                ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        ' This rule governs every ALFANUMÉRICO field. For example, a company name of 3 characters
        ' in the 30-character field at positions 73 to 102 is followed by 27 spaces.
        SULibrary.modSUPRINT.supImprimeLinha("      .Alinhamento de campos alfanuméricos: Sempre à esquerda e preenchidos com brancos à direita.                          ", "")
        ' The third Cabecalho call opens section 4.0, so the composition diagram starts after a
        ' fresh Cabecalho.
        Cabecalho()

        ' The diagram that follows is ASCII art built from bars, dashes and spaces. Each bar must
        ' stay in the same character column from line to line, so any edit inside a row must keep
        ' that row's length and column positions.
        SULibrary.modSUPRINT.supImprimeLinha("  4.0   COMPOSIÇÃO DO ARQUIVO                                                                                               ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                   ----------------------------------------------------------------------------------------                 ", "")
        ' The outer frame runs from the file header row here to the file trailer row further down.
        ' It shows that record 0 opens the file and record 9 closes it, with batches nested
        ' between.
        SULibrary.modSUPRINT.supImprimeLinha("                  | Registro Header do Arquivo (5.1) ------------------ ( Reg.= 0 )                                         ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                  |              --------------------------------------------------------------------------                 ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                  |              --------------------------------------------------------------------------                 ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                  |             |                           --------                                                        ", "")
        ' The inner frame encloses one batch: batch header (record 1), detail records (record 3),
        ' then batch trailer (record 5). The numbers in parentheses point to the 5.2.x sections of
        ' the index.
        SULibrary.modSUPRINT.supImprimeLinha("                  |             | Registro Header do Lote  | (5.2.1) -- ( Reg.= 1 )                                         ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                  |             |                           --------                                --------------          ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                  |             |                                                                  | A - (5.2.2.1)          ", "")
        ' This middle row carries three labels on one line: ARQUIVO (5.0) on the left, the arrow
        ' into Lotes, and the arrow from detail records to the segment box. Its bars must line up
        ' with both the outer and inner frames above and below.
        SULibrary.modSUPRINT.supImprimeLinha("  ARQUIVO (5.0)-> | Lotes ----->| Registros de detalhe ---------------- ( Reg.= 3 ) ---->Segmentos | B - (5.2.2.2)          ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                  |             |                                                                  | C - (5.2.2.3)          ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                  |             |                                                                   --------------          ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                  |             |                           --------                                                        ", "")
        ' The batch trailer row mirrors the batch header row above, using the same bracket drawing
        ' around its section reference.
        SULibrary.modSUPRINT.supImprimeLinha("                  |             | Registro Trailer do Lote | (5.2.3) -- ( Reg.= 5 )                                         ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                  |             |                           --------                                                        ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                  |              --------------------------------------------------------------------------                 ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                  |              --------------------------------------------------------------------------                 ", "")
        ' The file trailer row closes the outer frame. It is written "Reg = 9" without the dot
        ' used in "Reg.= 0", so a search for one spelling will not find the other.
        SULibrary.modSUPRINT.supImprimeLinha("                  | Registro Trailer do Arquivo (5.3) ----------------- ( Reg = 9 )                                         ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                   ----------------------------------------------------------------------------------------                 ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        ' Section 4.1 restates the diagram in words: one file header, one or more service batches,
        ' one file trailer.
        SULibrary.modSUPRINT.supImprimeLinha("4.1  O Arquivo é composto de :                                                                                              ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("       . Um Header de Arquivo                                                                                               ", "")
        SULibrary.modSUPRINT.supImprimeLinha("       . Lotes de Serviço (Tipo de Serviço/Forma de Lançamento)                                                             ", "")
        SULibrary.modSUPRINT.supImprimeLinha("       . Um Trailer de Arquivo                                                                                              ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        ' One file may mix batches of different services. The constraint that follows applies per
        ' batch, not per file.
        SULibrary.modSUPRINT.supImprimeLinha("     Um único Arquivo pode conter Lotes de Serviços distintos.                                                              ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("     Os registros Header (0) e Trailer (9) de Arquivo tem uma composição fixa, padrão.                                      ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        ' Section 4.2 lists the three record kinds inside a batch, in the same order the diagram
        ' draws them.
        SULibrary.modSUPRINT.supImprimeLinha("4.2  Um Lote de Serviço é constituído de :                                                                                  ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("       . Um registro Header de Lote                                                                                         ", "")
        SULibrary.modSUPRINT.supImprimeLinha("       . Registros de Detalhe (Lançamento)                                                                                  ", "")
        SULibrary.modSUPRINT.supImprimeLinha("       . Um registro Trailer de Lote                                                                                        ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        ' A batch is restricted to one service type and one posting form. This is why service type
        ' and posting form are fields of the batch header (05.1 and 06.1 below) rather than of
        ' each detail record.
        SULibrary.modSUPRINT.supImprimeLinha("     Um Lote de Serviço só pode conter um único Tipo de Serviço e uma única Forma de Lançamento.                            ", "")
        ' This paragraph is one sentence hard-wrapped across three printed lines. The word "Tipos"
        ' is split with a hyphen at the end of the second line, so rewrapping it means editing all
        ' three strings together.
        SULibrary.modSUPRINT.supImprimeLinha("     Os registros Header (1) e Trailer (5) de Lote e os de Detalhe (3) são compostos de campos fixos, comuns                ", "")
        SULibrary.modSUPRINT.supImprimeLinha("     a todos os Tipos de Serviço e Formas de Lançamento, e campos específicos, padrões  para cada um dos Ti-                ", "")
        SULibrary.modSUPRINT.supImprimeLinha("     pos de Serviço e Formas de Lançamento.                                                                                 ", "")
        ' Section 4.3 has no blank line above it, unlike 4.1 and 4.2. It ends with a colon but is
        ' followed directly by a blank line and section 4.4.
        SULibrary.modSUPRINT.supImprimeLinha("4.3 Um registro de Detalhe é composto de 17 tipos de Segmento, estabelecidos conforme o Tipo de Serviço e a                 ", "")
        SULibrary.modSUPRINT.supImprimeLinha("    Forma de Lançamento:                                                                                                    ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        ' Section 4.4 gives the structure for a credit-to-account batch: segment A is marked
        ' mandatory, and segments B and C are marked optional, in that order.
        SULibrary.modSUPRINT.supImprimeLinha("4.4 Estrutura de Arquivo                                                                                                    ", "")
        SULibrary.modSUPRINT.supImprimeLinha("    REGISTRO DE HEADER DE ARQUIVO - REGISTRO = 0                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("    LOTE: CRÉDITO  EM CONTA CORRENTE                                                                                        ", "")
        SULibrary.modSUPRINT.supImprimeLinha("           Registro Header de lote                                                                                          ", "")
        SULibrary.modSUPRINT.supImprimeLinha("           Registro Detalhe - Segmento A /Obrigatório/                                                                      ", "")
        SULibrary.modSUPRINT.supImprimeLinha("           Registro Detalhe - Segmento B /Opcional/                                                                         ", "")
        SULibrary.modSUPRINT.supImprimeLinha("           Registro Detalhe - Segmento C /Opcional/                                                                         ", "")
        SULibrary.modSUPRINT.supImprimeLinha("           Registro Trailer de lote                                                                                         ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        ' The closing record of the structure is the file trailer, record 9, matching the outer
        ' frame of the diagram.
        SULibrary.modSUPRINT.supImprimeLinha("    REGISTRO TRAILER DE ARQUIVO - REGISTRO = 9                                           ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                            ", "")
        ' The observations close section 4. The second one says the coded notes in the NOTAS
        ' column of the tables are explained under 5.4.
        SULibrary.modSUPRINT.supImprimeLinha("OBSERVAÇÕES:                                                                                                                ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("  - A inclusão de qualquer novo Tipo de Serviço e/ou Forma de Lançamento, deverá ser aprovada pelo CNAB,                    ", "")
        SULibrary.modSUPRINT.supImprimeLinha("    bem como a definição e a constituição do seu Lote padrão.                                                               ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("  - As notas e informações complementares apresentadas em códigos alfanúmericos nos lay-outs dos arquivos                   ", "")
        SULibrary.modSUPRINT.supImprimeLinha("    a seguir serão esclarecidos no título 5.4 notas/informações complementares.                                             ", "")

        ' The fourth Cabecalho call opens section 5.0. Section 5.1 follows on the same page with
        ' no further call.
        Cabecalho()

        SULibrary.modSUPRINT.supImprimeLinha("5.0  LAYOUT DO ARQUIVO                                                                                                      ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                            ", "")

        ' The 5.1 table is bounded by '=' rules above and below its title line and set in fixed
        ' columns. Every row that follows must keep the bars in the same character positions as
        ' the two heading rows.
        SULibrary.modSUPRINT.supImprimeLinha("5.1-HEADER DE ARQUIVO                                                                                                       ", "")
        SULibrary.modSUPRINT.supImprimeLinha("=======================================================================================================================     ", "")
        ' The stated size of 240 bytes matches the field positions below: they run contiguously
        ' from 1 to 240, each field starting one past the previous field's end.
        SULibrary.modSUPRINT.supImprimeLinha("HEADER DE ARQUIVO     -     REGISTRO = 0                        TAMANHO = 240 BYTES                                         ", "")
        SULibrary.modSUPRINT.supImprimeLinha("=======================================================================================================================     ", "")
        ' The column heading spans two printed lines. Field number and name are under CAMPO, then
        ' meaning, start and end position (DE, ATÉ), digit count (Nº DIG), decimal count (Nº DEC),
        ' content, and note references (NOTAS, split as NO/TAS).
        SULibrary.modSUPRINT.supImprimeLinha("|            CAMPO          |          SIGNIFICADO            |  POSIÇÃO  | Nº  |Nº |         CONTEÚDO            |NO |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|Nº/RG|                     |                                 | DE  | ATÉ | DIG |DEC|                             |TAS|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----------------------------------------------------------------------------------------------------------------|---|     ", "")
        ' Within this table, a field's digit count equals end minus start plus one. For example,
        ' field 01.0 runs from 1 to 3, giving 3 digits. An edit to one position column must keep
        ' this relation and the contiguity with the next row.
        SULibrary.modSUPRINT.supImprimeLinha("|01.0 |   |BANCO            |CÓDIGO DO BANCO NA COMPENSAÇÃO   |   1 |   3 |   3 | - |NUMÉRICO                     |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|CON|-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The second column spells CONTROLE downward across rows (CON, TRO, LE) as a group label
        ' for fields 01.0 to 03.0. Reordering or removing a row in the group breaks the label.
        SULibrary.modSUPRINT.supImprimeLinha("|02.0 |TRO|LOTE             |LOTE DE SERVIÇO                  |   4 |   7 |   4 | - |'0000' -                     | 1 |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|LE |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The file header's record type is fixed at '0' in the single byte at position 8, matching
        ' code 0 listed under 3.0.
        SULibrary.modSUPRINT.supImprimeLinha("|03.0 |   |REGISTRO         |REGISTRO HEADER DE ARQUIVO       |   8 |   8 |   1 | - |'0'                          | 2 |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' Field 04.0 spans positions 9 to 17, which is 17 minus 9 plus 1, or 9 blank bytes.
        SULibrary.modSUPRINT.supImprimeLinha("|04.0 |CNAB                 |USO EXCLUSIVO FEBRABAN/CNAB      |   9 |  17 |   9 | - |BRANCOS                      |   |     ", "")
        ' A row of '=' marks the boundary between field groups. The control group ends here, and
        ' the company group (05.0 to 13.0) begins.
        SULibrary.modSUPRINT.supImprimeLinha("|=====================================================================================================================|     ", "")
        ' The group label for the company fields is written vertically: INSCRIÇÃO in pieces (INS,
        ' CRI, ÇÃO) and EMPRESA one letter per row down the second column. Each separator and
        ' filler row between fields carries one of those letters.
        SULibrary.modSUPRINT.supImprimeLinha("|05.0 |   |INS|TIPO         |TIPO DE INSCRIÇÃO DA EMPRESA     |  18 |  18 |   1 | - |'1'= CPF, '2'= CGC           | 6 |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|   |CRI|-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The registration number occupies positions 19 to 32, giving 14 digits. By the numeric
        ' alignment rule, a shorter number is right-aligned and padded with leading zeros.
        SULibrary.modSUPRINT.supImprimeLinha("|06.0 |   |ÇÃO|NÚMERO       |Nº DE INSCRIÇÃO DA EMPRESA       |  19 |  32 |  14 | - |NUMÉRICO                     | 6 |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----| E |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The agreement code spans 33 to 52, 20 characters, and is alphanumeric. It is therefore
        ' left-aligned and padded with trailing spaces.
        SULibrary.modSUPRINT.supImprimeLinha("|07.0 |   |CONVÊNIO         |CÓDIGO DO CONVÊNIO NO BANCO      |  33 |  52 |  20 | - |ALFANUMÉRICO                 |6,7|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----| M |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The agency code spans 53 to 57, 5 digits. Its decimal column shows an underscore rather
        ' than the dash used by most rows.
        SULibrary.modSUPRINT.supImprimeLinha("|08.0 |   |   |   |CÓDIGO   |AGÊNCIA MANTENEDORA DA CONTA     |  53 |  57 |   5 | _ |NUMÉRICO                     |6,8|     ", "")
        ' This row carries no field; it exists so the vertical labels, the P of EMPRESA and the
        ' agency/account labels, have a row to occupy.
        SULibrary.modSUPRINT.supImprimeLinha("|     | P |  C|A  |         |                                 |     |     |     |   |                             |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|   |C O|GÊN|---------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The agency check digit is a single alphanumeric byte at 58, directly after the 5-digit
        ' agency. Together they cover 53 to 58.
        SULibrary.modSUPRINT.supImprimeLinha("|09.0 | R |O R|CIA|DV       |DÍGITO VERIFICADOR DA AGÊNCIA    |  58 |  58 |   1 | - |ALFANUMÉRICO                 |6,8|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|   |N R|-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The account number spans 59 to 70, 12 digits. It is followed by its own check digit at
        ' 71 and a combined agency/account digit at 72.
        SULibrary.modSUPRINT.supImprimeLinha("|10.0 | E |T E|CON|NÚMERO   |NÚMERO DA CONTA CORRENTE         |  59 |  70 |  12 | _ |NUMÉRICO                     |6,8|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|   |  E|TA |---------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|11.0 | S |   |   |DV       |DÍGITO VERIFICADOR DA CONTA      |  71 |  71 |   1 | _ |ALFANUMÉRICO                 |6,8|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|   |   |-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|12.0 | A |   |DV           |DÍGITO VERIFICADOR DA AG/CONTA   |  72 |  72 |   1 | _ |ALFANUMÉRICO                 |6,8|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|   |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The company name spans 73 to 102, 30 characters. This range is identical in the batch
        ' header table below (field 17.1).
        SULibrary.modSUPRINT.supImprimeLinha("|13.0 |   |NOME             |NOME DA EMPRESA                  |  73 | 102 |  30 | - |ALFANUMÉRICO                 |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The bank name takes the next 30 characters, 103 to 132. The batch header uses this same
        ' range differently, for the start of a 40-character message.
        SULibrary.modSUPRINT.supImprimeLinha("|14.0 |NOME DO BANCO        |NOME DO BANCO                    | 103 | 132 |  30 | - |ALFANUMÉRICO                 |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' This blank field spans 133 to 142, 10 bytes, closing the company/bank group before the
        ' '=' rule.
        SULibrary.modSUPRINT.supImprimeLinha("|15.0 |CNAB                 |USO EXCLUSIVO FEBRABAN/CNAB      | 133 | 142 |  10 | - |BRANCOS                      |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|=====================================================================================================================|     ", "")
        ' The single byte at 143 distinguishes the two directions of the file: '1' for remessa,
        ' '2' for retorno.
        SULibrary.modSUPRINT.supImprimeLinha("|16.0 |   |CÓDIGO           |CÓDIGO REMESSA / RETORNO         | 143 | 143 |   1 | - |'1'= REMESSA, '2'= RETORNO   |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|   |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The generation date is 8 digits, 144 to 151, in day-month-year order. It is followed by
        ' a 6-digit time, 152 to 157, in hours-minutes-seconds order.
        SULibrary.modSUPRINT.supImprimeLinha("|17.0 | A |DATA DE GERAÇÃO  |DATA DE GERAÇÃO DO ARQUIVO       | 144 | 151 |   8 | - |NUMÉRICO (DDMMAAAA)          |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----| R |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|18.0 | Q |HORA DE GERAÇÃO  |HORA DE GERAÇÃO DO ARQUIVO       | 152 | 157 |   6 | - |NUMÉRICO (HHMMSS)            |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----| U |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The file sequence number takes 6 digits, 158 to 163, and references note 17 in the NOTAS
        ' column.
        SULibrary.modSUPRINT.supImprimeLinha("|19.0 | I |SEQUÊNCIA (NSA)  |Nº SEQUENCIAL DO ARQUIVO         | 158 | 163 |   6 | - |NUMÉRICO                     | 17|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----| V |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The layout version is a fixed 3-character literal at 164 to 166, and this row references
        ' note 9.
        SULibrary.modSUPRINT.supImprimeLinha("|20.0 | O |LAYOUT ARQUIVO   |Nº DA VERSÃO DO LAYOUT DO ARQUIVO| 164 | 166 |   3 | - |'030'                        | 9 |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|   |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The recording density takes 5 digits, 167 to 171, expressed in BPI.
        SULibrary.modSUPRINT.supImprimeLinha("|21.0 |   |DENSIDADE        |DENSIDADE DE GRAVAÇÃO DO ARQUIVO | 167 | 171 |   5 | - |NUMÉRICO (BPI)               |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|22.0 |RESERVADO BANCO      |PARA USO RESERVADO DO BANCO      | 172 | 180 |  9  | - |ALFANUMÉRICO                 |181|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' Field 22.1 spans 181 to 191, 11 characters, and holds one of the two words shown in the
        ' content column.
        SULibrary.modSUPRINT.supImprimeLinha("|22.1 |CONTROLE             |ETAPA DO PROCESSAMENTO           | 181 | 191 | 11  | - |PRÉVIA/CONSOLIDADA           | 56|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' This field reserved for the company takes 20 characters, 192 to 211.
        SULibrary.modSUPRINT.supImprimeLinha("|23.0 |RESERVADO EMPRESA    |PARA USO RESERVADO DA EMPRESA    | 192 | 211 |  20 | - |ALFANUMÉRICO                 |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' This blank field takes 11 bytes, 212 to 222.
        SULibrary.modSUPRINT.supImprimeLinha("|24.0 |CNAB                 |USO EXCLUSIVO FEBRABAN/CNAB      | 212 | 222 |  11 | - |BRANCOS                      |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The 3-byte identification at 223 to 225 is shown with the fixed content CSP.
        SULibrary.modSUPRINT.supImprimeLinha("|25.0 |IDENTIFICAÇÃO        |IDENTIFICAÇÃO COBRANÇA S/ PAPEL  | 223 | 225 |   3 | - |CSP                          |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' This 3-digit numeric field, 226 to 228, is labelled as exclusive to the VANs.
        SULibrary.modSUPRINT.supImprimeLinha("|26.0 |VANS                 |USO EXCLUSIVO DAS VANS           | 226 | 228 |   3 | - |NUMÉRICO                     |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The service type takes 2 characters, 229 to 230, and references note 52.
        SULibrary.modSUPRINT.supImprimeLinha("|27.0 |SERVIÇO              |TIPO DE SERVIÇO                  | 229 | 230 |   2 | - |ALFANUMÉRICO                 | 52|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|---------------------|---------------------------------|-----|-----|-----|---|---------------------------- |---|     ", "")
        ' The occurrence codes take 10 characters, 231 to 240. Ending at 240 completes the
        ' 240-byte record stated in the table title.
        SULibrary.modSUPRINT.supImprimeLinha("|28.0 |OCORRÊNCIAS          |CÓDIGOS DAS OCORRÊNCIAS          | 231 | 240 |  10 | - |ALFANUMÉRICO                 | 53|     ", "")
        ' The closing border uses asterisks at its corners, unlike the '=' and '-' rules inside
        ' the table.
        SULibrary.modSUPRINT.supImprimeLinha("*---------------------------------------------------------------------------------------------------------------------*     ", "")

        ' The fifth and last Cabecalho call opens section 5.2, so the batch header table starts
        ' after a fresh Cabecalho.
        Cabecalho()

        ' Section 5.2 is introduced by a title line here and repeated with slightly different
        ' wording two lines down, before the 5.2.1 table.
        SULibrary.modSUPRINT.supImprimeLinha(" 5.2-  DÉBITO / CRÉDITO EM CONTA CORRENTE PAGAMENTO ATRAVÉS CHEQUE, OP, DOC OU PAGAMENTO COM AUTENTICAÇÃO                   ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("   LOTE DE SERVIÇO                                                                                                          ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        SULibrary.modSUPRINT.supImprimeLinha("DÉBITO / CRÉDITO EM CONTA CORRENTE - PAGAMENTO ATRAVÉS CHEQUE, OP, DOC E PAGAMENTO COM AUTENTICAÇÃO                         ", "")
        SULibrary.modSUPRINT.supImprimeLinha("                                                                                                                            ", "")
        ' The 5.2.1 label stands alone on its line; the table title that follows names the record.
        SULibrary.modSUPRINT.supImprimeLinha("5.2.1-                                                                                                                      ", "")
        SULibrary.modSUPRINT.supImprimeLinha("=======================================================================================================================     ", "")
        ' The batch header is also 240 bytes. Its fields below run contiguously from 1 to 240, the
        ' same way the file header's do.
        SULibrary.modSUPRINT.supImprimeLinha("HEADER DE LOTE     -     REGISTRO = 1                           TAMANHO = 240 BYTES                                         ", "")
        SULibrary.modSUPRINT.supImprimeLinha("=======================================================================================================================     ", "")
        ' These heading rows are the same as the file header table's, so the two tables share one
        ' column layout.
        SULibrary.modSUPRINT.supImprimeLinha("|            CAMPO          |          SIGNIFICADO            |  POSIÇÃO  | Nº  |Nº |         CONTEÚDO            |NO |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|Nº/RG|                     |                                 | DE  | ATÉ | DIG |DEC|                             |TAS|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----------------------------------------------------------------------------------------------------------------|---|     ", "")
        ' Fields 01.1 to 03.1 occupy the same positions 1 to 8 as 01.0 to 03.0. The batch number
        ' is shown as NUMÉRICO here instead of the '0000' of the file header, and the record type
        ' is '1' instead of '0'.
        SULibrary.modSUPRINT.supImprimeLinha("|01.1 |   |BANCO            |CÓDIGO DO BANCO NA COMPENSAÇÃO   |   1 |   3 |   3 | - |NUMÉRICO                     |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|CON|-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|02.1 |TRO|LOTE             |LOTE DE SERVIÇO                  |   4 |   7 |   4 | - |NUMÉRICO                     | 1 |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|LE |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|03.1 |   |REGISTRO         |REGISTRO HEADER DE LOTE          |   8 |   8 |   1 | - |'1'                          | 2 |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The single byte at 9 gives the operation type; the content column shows 'C' for credit.
        SULibrary.modSUPRINT.supImprimeLinha("|04.1 |   |OPERAÇÃO         |TIPO DA OPERAÇÃO                 |   9 |   9 |   1 | - | 'C'=CRÉDITO                 | 3 |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----| S |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' Service type takes positions 10 to 11, and the next row is a filler. The filler exists
        ' so the vertical label SERVIÇO, spelled one letter per row from 235 to 241, has room for
        ' its R.
        SULibrary.modSUPRINT.supImprimeLinha("|05.1 | E |SERVIÇO          |TIPO DO SERVIÇO                  |  10 |  11 |   2 | - |NUMÉRICO                     | 4 |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|     | R |                 |                                 |     |     |     |   |                             |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----| V |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The posting form takes 12 to 13. Together with the service type, it identifies the
        ' single service and form that section 4.2 says a batch may contain.
        SULibrary.modSUPRINT.supImprimeLinha("|06.1 | I |FORMA LANÇAMENTO |FORMA DE LANÇAMENTO              |  12 |  13 |   2 | - |NUMÉRICO                     | 5 |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----| C |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The batch layout version is a fixed 3-character literal at 14 to 16, distinct from the
        ' file layout version at 164 to 166 of the file header.
        SULibrary.modSUPRINT.supImprimeLinha("|07.1 | O |LAYOUT DO LOTE   |Nº DA VERSÃO DO LAYOUT DO LOTE   |  14 |  16 |   3 | - |'020'                        | 45|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' This single blank byte at 17 closes the service group, so the company fields start at
        ' 18, exactly as in the file header.
        SULibrary.modSUPRINT.supImprimeLinha("|08.1 |CNAB                 |USO EXCLUSIVO FEBRABAN/CNAB      |  17 |  17 |   1 | - |BRANCOS                      |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|=====================================================================================================================|     ", "")
        ' Fields 09.1 to 17.1 mirror 05.0 to 13.0 of the file header position for position, 18 to
        ' 102. A change to one table's company block should be checked against the other.
        SULibrary.modSUPRINT.supImprimeLinha("|09.1 |   |INS|TIPO         |TIPO DE INSCRIÇÃO DA EMPRESA     |  18 |  18 |   1 | - |'1'= CPF, '2'= CGC           | 6 |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|   |CRI|-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|10.1 | E |ÇÃO|NÚMERO       |Nº DE INSCRIÇÃO DA EMPRESA       |  19 |  32 |  14 | - |NUMÉRICO                     | 6 |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|   |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|11.1 | M |CONVÊNIO         |CÓDIGO DO CONVÊNIO NO BANCO      |  33 |  52 |  20 | - |ALFANUMÉRICO                 |6,7|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|   |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The third column again spells the agency/account grouping vertically, so this block's
        ' separator rows carry letters and cannot be removed independently.
        SULibrary.modSUPRINT.supImprimeLinha("|12.1 | P |  C|A  |CÓDIGO   |AGÊNCIA MANTENEDORA DA CONTA     |  53 |  57 |   5 | _ |NUMÉRICO                     |6,8|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|   |C O|GÊN|---------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|13.1 | R |O R|CIA|DV       |DÍGITO VERIFICADOR DA AGÊNCIA    |  58 |  58 |   1 | - |ALFANUMÉRICO                 |6,8|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|   |N R|-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|14.1 | E |T E|CON|NÚMERO   |NÚMERO DA CONTA CORRENTE         |  59 |  70 |  12 | _ |NUMÉRICO                     |6,8|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|   |A N|TA |---------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|15.1 | S |  T|   |DV       |DÍGITO VERIFICADOR DA CONTA      |  71 |  71 |   1 | _ |ALFANUMÉRICO                 |6,8|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|   |  E|-------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|16.1 | A |   |DV           |DÍGITO VERIFICADOR DA AG/CONTA   |  72 |  72 |   1 | _ |ALFANUMÉRICO                 |6,8|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|   |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|17.1 |   |NOME             |NOME DA EMPRESA                  |  73 | 102 |  30 | - |ALFANUMÉRICO                 |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The 40-character message spans 103 to 142. That is the same 40 bytes the file header
        ' splits into a 30-character bank name and 10 blanks.
        SULibrary.modSUPRINT.supImprimeLinha("|18.1 |INFORMAÇÃO 1         |MENSAGEM                         | 103 | 142 |  40 | - |ALFANUMÉRICO                 | 16|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|=====================================================================================================================|     ", "")
        ' The address block spans 143 to 222, which is 80 bytes: street 30, number 5, complement
        ' 15, city 20, postcode 5, postcode suffix 3, state 2. The vertical label spells ENDEREÇO
        ' DA and EMPRESA in two columns down these rows.
        SULibrary.modSUPRINT.supImprimeLinha("|19.1 |   |LOGRADOURO       |NOME DA RUA,AV.,PÇA,ETC          | 143 | 172 |  30 | - |ALFANUMÉRICO                 |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|E  |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The street number is 5 digits, 173 to 177, so by the numeric rule number 12 is written
        ' 00012.
        SULibrary.modSUPRINT.supImprimeLinha("|20.1 |N  |NÚMERO           |Nº DO LOCAL                      | 173 | 177 |   5 | _ |NUMÉRICO                     |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|D E|-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|21.1 |E M|COMPLEMENTO      |CASA,APTO,SALA,ETC               | 178 | 192 |  15 | _ |ALFANUMÉRICO                 |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|R P|-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|22.1 |E R|CIDADE           |NOME DA CIDADE                   | 193 | 212 |  20 | - |ALFANUMÉRICO                 |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|Ç E|-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The postcode is split into 5 numeric digits, 213 to 217, and a 3-character suffix, 218
        ' to 220, which is alphanumeric.
        SULibrary.modSUPRINT.supImprimeLinha("|23.1 |O S|CEP              |CEP                              | 213 | 217 |   5 | - |NUMÉRICO                     |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|  A|-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|24.1 |D  |COMPLEMENTO CEP  |COMPLEMENTO DO CEP               | 218 | 220 |   3 | - |ALFANUMÉRICO                 |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|A  |-----------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The state abbreviation takes the last 2 bytes of the address block, 221 to 222.
        SULibrary.modSUPRINT.supImprimeLinha("|25.1 |   |ESTADO           |SIGLA DO ESTADO                  | 221 | 222 |   2 | - |ALFANUMÉRICO                 |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' This blank field takes 8 bytes, 223 to 230, which is shorter than the file header's
        ' fields over the same region.
        SULibrary.modSUPRINT.supImprimeLinha("|26.1 |CNAB                 |USO EXCLUSIVO FEBRABAN/CNAB      | 223 | 230 |   8 | - |BRANCOS                      |   |     ", "")
        SULibrary.modSUPRINT.supImprimeLinha("|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|---|     ", "")
        ' The return occurrence codes occupy 231 to 240, the same 10 bytes as field 28.0 of the
        ' file header, so both record types end at byte 240.
        SULibrary.modSUPRINT.supImprimeLinha("|27.1 |OCORRÊNCIAS          |CÓDIGOS DAS OCORRÊNCIAS P/RETORNO| 231 | 240 |  10 | - |ALFANUMÉRICO                 | 14|     ", "")
        ' This asterisk-cornered border closes the batch header table and is the last line Layout
        ' prints.
        SULibrary.modSUPRINT.supImprimeLinha("*---------------------------------------------------------------------------------------------------------------------*     ", "")

    End Sub

End Class
