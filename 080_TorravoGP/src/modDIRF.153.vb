' Inserts into FormatacaoArquivoDirf one fixed-width record layout of 47 fields for the formatting
' code held in glbFormatoDestinoDirf. Each field becomes one row with cdTipoFormatacao 3,
' cdTipoRegistro 3, nrSequenciaTipoRegistro 0 and nrLinha 0, and nrSequencia runs from 78 to 124.
' Each field's starting column, width, mask, decimals, type code and accumulator number are stored
' in its own row. Every step uses the same pattern: fill glbSql1 with the column list, fill
' glbSql2 with the VALUES part, then pass their concatenation to supCreateRecordset with the same
' company-database arguments. The columns chain end to end from 1 to 730, so changing one width
' means shifting every later nrColuna.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSUSQL

Partial Module modDIRF

    ''' <summary>
    ''' Runs 47 INSERT statements one after another and returns nothing. The layout is fixed by the
    ''' literal values in each row rather than by the order of the statements. The rule to keep is
    ''' that each nrColuna equals the previous nrColuna plus the previous nrTamanhoCampo. For
    ''' example, 1+8=9, 9+1=10, 10+14=24. Nothing here checks for existing rows, so calling the sub
    ''' again for the same glbFormatoDestinoDirf issues the same inserts a second time. The sub has
    ''' no error handler of its own, so supCreateRecordset's behaviour on failure decides whether
    ''' later rows are still attempted.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2012_7()

        '-- Complemento do Número Seqüencial
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The first field, nrSequencia 78, starts at column 1 and is 8 wide, so it fills columns 1
        ' to 8. Mask '#0', type 'N' and 0 decimals describe a plain integer. glbFormatoDestinoDirf
        ' is joined into the text without quotes, so it must render as a valid numeric SQL literal
        ' or the statement is malformed.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,78,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"

        ' The full statement is glbSql1 followed by glbSql2. glbSql1 ends with a space and glbSql2
        ' starts with one, so the two parts never run together. Every call in this sub passes the
        ' same five trailing arguments, including the literal 128 and the read-only recordset
        ' kind, and only the SQL text changes between steps.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        '-- Complemento do Tipo da Entrega
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Width 1 at column 9 takes the single column left after the 8-wide field above. dsCampo
        ' holds the literal '3' rather than a wording like the other rows. The last row of the sub
        ' does the same with '9'.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,79,9008,'3',' ',1,0,9,0,'A',0,0,0)"

        ' Both glbSql1 and glbSql2 are shared globals that are rebuilt before each call. Anything
        ' else that reads them after this sub returns sees only the last field's statement.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)
        '-- Complemento do Cgc da Pessoa Jurídica
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' nrSequencia 80 is 14 wide starting at column 10, so it fills columns 10 to 23. cdCampo
        ' 215 is a low code like the 257 used next, while most other rows here use codes of 9000
        ' and above.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,80,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)
        '-- Código da DIRF
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The 4-wide field at column 24 fills columns 24 to 27. The next field therefore starts at
        ' 28, and it does.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,81,257,'Código Dirf','#0',4,0,24,0,'N',0,0,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)
        '-- Total de Registros Tipo 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The 8-wide field at column 28 fills columns 28 to 35. tpCampo here is the character '0',
        ' while the other rows in this sub use 'N' or 'A'. Any code that branches on tpCampo will
        ' see this value as it stands.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,82,9014,'Total de Registros','#0',8,0,28,0,'0',0,0,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        '--Brancos
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The filler of spaces is 67 wide starting at column 36, so it fills columns 36 to 102.
        ' The totalizer block can therefore begin exactly at 103. The same cdCampo 9004 and mask '
        ' ' come back in the second filler near the end.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,83,9004,'Brancos',' ',67,0,36,0,'A',0,0,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        '-- Totalizadores
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The first of 39 totalizer fields, nrSequencia 84 to 122. Each is 15 wide with mask
        ' '000000000000000', 2 decimals and type 'N'. Only nrSequencia, nrColuna and
        ' nrCampoAcumulador change from one to the next. This one takes columns 103 to 117 and is
        ' linked to accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,84,9005,'Campo Totalizador','000000000000000',15,0,103,2,'N',0,241,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        ' Reassigning glbSql1 to the same column list before each insert keeps every step
        ' self-contained. Any one step can be moved or removed without depending on the text left
        ' behind by the step before it.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 118 comes from 103+15. Accumulator 242 continues the repeating 241, 242, 243
        ' pattern that the totalizer rows follow up to nrSequencia 119.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,85,9005,'Campo Totalizador','000000000000000',15,0,118,2,'N',0,242,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 133 is 103+2*15. Accumulator 243 closes the first group of three.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,86,9005,'Campo Totalizador','000000000000000',15,0,133,2,'N',0,243,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The accumulator pattern restarts at 241. This row's column follows the formula
        ' 103+15*(nrSequencia-84): for nrSequencia 87 that is 103+45=148.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,87,9005,'Campo Totalizador','000000000000000',15,0,148,2,'N',0,241,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' For nrSequencia 88, (88-84) mod 3 = 1, which selects 242 in the 241/242/243 cycle. The
        ' column is 103+15*4=163.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,88,9005,'Campo Totalizador','000000000000000',15,0,163,2,'N',0,242,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' For nrSequencia 89, (89-84) mod 3 = 2, which gives 243. The column is 103+75=178,
        ' matching the value in the row.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,89,9005,'Campo Totalizador','000000000000000',15,0,178,2,'N',0,243,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' nrSequencia 90 gives column 103+15*6=193 and accumulator 241, because 6 mod 3 = 0.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,90,9005,'Campo Totalizador','000000000000000',15,0,193,2,'N',0,241,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Every totalizer keeps nrRepeticoes 0 and vlConteudo 0. The only per-row difference apart
        ' from position is which of the accumulator numbers it carries.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,91,9005,'Campo Totalizador','000000000000000',15,0,208,2,'N',0,242,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' nrSequencia 92 gives column 103+120=223, so the field ends at 237 and the next one
        ' starts at 238.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,92,9005,'Campo Totalizador','000000000000000',15,0,223,2,'N',0,243,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' nrSequencia 93 is the tenth totalizer: column 103+135=238 and accumulator 241, since 9
        ' mod 3 = 0.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,93,9005,'Campo Totalizador','000000000000000',15,0,238,2,'N',0,241,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 253 and accumulator 242. If a totalizer is inserted or removed here, every later
        ' nrSequencia, nrColuna and accumulator in the cycle must be renumbered to keep the chain.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,94,9005,'Campo Totalizador','000000000000000',15,0,253,2,'N',0,242,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 268 is 253+15 and accumulator 243 follows 242, so both the column chain and the
        ' accumulator cycle still hold.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,95,9005,'Campo Totalizador','000000000000000',15,0,268,2,'N',0,243,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' nrSequencia 96 gives (96-84)=12 steps: column 103+180=283, and 12 mod 3 = 0 gives
        ' accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,96,9005,'Campo Totalizador','000000000000000',15,0,283,2,'N',0,241,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 298 and accumulator 242, in step with the formula for nrSequencia 97.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,97,9005,'Campo Totalizador','000000000000000',15,0,298,2,'N',0,242,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 313 for nrSequencia 98, accumulator 243, which closes the fifth group of three.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,98,9005,'Campo Totalizador','000000000000000',15,0,313,2,'N',0,243,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' nrSequencia 99 is 15 steps in: column 103+225=328, and 15 mod 3 = 0 gives 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,99,9005,'Campo Totalizador','000000000000000',15,0,328,2,'N',0,241,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 343 and accumulator 242. Each 15-wide totalizer with 2 decimals is laid out the
        ' same way, so the 2 decimals always sit inside the same 15 positions.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,100,9005,'Campo Totalizador','000000000000000',15,0,343,2,'N',0,242,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 358 and accumulator 243 for nrSequencia 101.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,101,9005,'Campo Totalizador','000000000000000',15,0,358,2,'N',0,243,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' nrSequencia 102 is 18 steps in: column 103+270=373, accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,102,9005,'Campo Totalizador','000000000000000',15,0,373,2,'N',0,241,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 388 and accumulator 242. These rows differ only in their numbers, so a misplaced
        ' value breaks the layout without any error from the SQL itself.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,103,9005,'Campo Totalizador','000000000000000',15,0,388,2,'N',0,242,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 403 and accumulator 243 for nrSequencia 104.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,104,9005,'Campo Totalizador','000000000000000',15,0,403,2,'N',0,243,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' nrSequencia 105 is 21 steps in: column 103+315=418, and 21 mod 3 = 0 gives 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,105,9005,'Campo Totalizador','000000000000000',15,0,418,2,'N',0,241,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 433 and accumulator 242 for nrSequencia 106.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,106,9005,'Campo Totalizador','000000000000000',15,0,433,2,'N',0,242,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 448 and accumulator 243, in step with 103+15*23.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,107,9005,'Campo Totalizador','000000000000000',15,0,448,2,'N',0,243,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' nrSequencia 108 is 24 steps in: column 103+360=463, accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,108,9005,'Campo Totalizador','000000000000000',15,0,463,2,'N',0,241,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 478 and accumulator 242 for nrSequencia 109.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,109,9005,'Campo Totalizador','000000000000000',15,0,478,2,'N',0,242,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 493 and accumulator 243 for nrSequencia 110.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,110,9005,'Campo Totalizador','000000000000000',15,0,493,2,'N',0,243,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' nrSequencia 111 is 27 steps in: column 103+405=508, accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,111,9005,'Campo Totalizador','000000000000000',15,0,508,2,'N',0,241,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 523 and accumulator 242 for nrSequencia 112.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,112,9005,'Campo Totalizador','000000000000000',15,0,523,2,'N',0,242,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 538 and accumulator 243 for nrSequencia 113.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,113,9005,'Campo Totalizador','000000000000000',15,0,538,2,'N',0,243,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' nrSequencia 114 is 30 steps in: column 103+450=553, accumulator 241.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,114,9005,'Campo Totalizador','000000000000000',15,0,553,2,'N',0,241,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 568 and accumulator 242 for nrSequencia 115.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,115,9005,'Campo Totalizador','000000000000000',15,0,568,2,'N',0,242,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 583 and accumulator 243 for nrSequencia 116.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,116,9005,'Campo Totalizador','000000000000000',15,0,583,2,'N',0,243,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' nrSequencia 117 is 33 steps in: column 103+495=598, accumulator 241. This is the start
        ' of the last full 241/242/243 group.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,117,9005,'Campo Totalizador','000000000000000',15,0,598,2,'N',0,241,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 613 and accumulator 242 for nrSequencia 118.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,118,9005,'Campo Totalizador','000000000000000',15,0,613,2,'N',0,242,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' nrSequencia 119 is the 36th totalizer and the last one in the repeating cycle: column
        ' 628, accumulator 243.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,119,9005,'Campo Totalizador','000000000000000',15,0,628,2,'N',0,243,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' From here the accumulator numbers stop cycling and each row gets its own: 244 here, then
        ' 245 and 246. The column still follows the formula: 103+15*36=643.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,120,9005,'Campo Totalizador','000000000000000',15,0,643,2,'N',0,244,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Accumulator 245 at column 658, which is 643+15.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,121,9005,'Campo Totalizador','000000000000000',15,0,658,2,'N',0,245,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Last totalizer, nrSequencia 122: column 103+15*38=673, so the block ends at 687. In
        ' total there are 39 totalizers, 36 in twelve 241/242/243 groups plus 244, 245 and 246.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,122,9005,'Campo Totalizador','000000000000000',15,0,673,2,'N',0,246,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The second filler starts at 688, just after the last totalizer, and is 42 wide, filling
        ' columns 688 to 729. Its cdCampo 9004, mask ' ' and type 'A' are the same as the filler
        ' at column 36.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,123,9004,'Brancos',' ',42,0,688,0,'A',0,0,0)"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The final field is 1 wide at column 730, so the record spans columns 1 to 730. It is the
        ' only row with nrRepeticoes 1. Like the row at column 9, it stores a single character,
        ' '9', in dsCampo, and it uses cdCampo 9999.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,124,9999,'9',' ',1,0,730,0,'A',1,0,0)"

        ' This is the last insert. After it returns, glbSql1 and glbSql2 still hold the statement
        ' for the column-730 field.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_para_Leitura, glbPlataforma)

    End Sub

End Module
