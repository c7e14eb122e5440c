' Seeds the FormatacaoArquivoDirf table with a fixed-width file layout for the format code held in
' locFormatoDestino, with cdTipoFormatacao 3. A single private method issues one INSERT per field
' through supCreateRecordset. Every call passes the same company database, ODBC handle, snapshot
' recordset type and platform value. Each row places a field by its start column (nrColuna) and
' width (nrTamanhoCampo), and within each record type every field starts where the previous one
' ends. Record type 1 is described first and record type 2 after it, with nrSequencia running on
' across both.
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports GP.Comum

Partial Public Class clrParametrizacaoDirf
    Inherits SUControlador

    ''' <summary>
    ''' Writes 34 rows: 25 for record type 1 and 9 for record type 2. Nothing here looks for rows
    ''' already stored under locFormatoDestino, so calling it again repeats the inserts unless the
    ''' table itself rejects them. locFormatoDestino is concatenated unquoted into every VALUES
    ''' list, so it must already hold a numeric format code when this runs.
    ''' </summary>
    Private Sub subInsertFormatacaoArquivo20023()

        ' Each VALUES tuple maps by position onto the sixteen listed columns, so a value placed
        ' out of order lands in the wrong column. In this row: nrSequencia 1, cdCampo 9006, mask
        ' '#0', width 8, nrLinha 0, start column 1, type 'N'. The next field therefore starts at
        ' 1+8=9.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
             " VALUES(" & locFormatoDestino & ",3,1,0,1,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' dsCampo holds '1', the same number as this row's cdTipoRegistro; the matching row for
        ' record type 2 holds '2'. Width 1 at column 9 moves the next start to 10.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
           " VALUES(" & locFormatoDestino & ",3,1,0,2,9008,'1',' ',1,0,9,0,'A',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' A 14-wide numeric field at column 10 covers columns 10 to 23, so the following field
        ' begins at 24.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
              " VALUES(" & locFormatoDestino & ",3,1,0,3,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' tpCampo is stored as '0' rather than 'N' or 'A', exactly as written in the literal.
        ' Width 4 at column 24 moves the next start to 28.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
              " VALUES(" & locFormatoDestino & ",3,1,0,4,9011,'Nome do Arquivo',' ',4,0,24,0,'0',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Four columns from 28 to 31, numeric with mask '#0', so the filler that follows sits at
        ' 32.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
              " VALUES(" & locFormatoDestino & ",3,1,0,5,9010,'Ano de Retenção','#0',4,0,28,0,'N',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
        ' The rows described as 'Brancos' share cdCampo 9004, a single-space mask and type 'A',
        ' and differ only in width and position. This one is 1 wide at column 32.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
              " VALUES(" & locFormatoDestino & ",3,1,0,6,9004,'Brancos',' ',1,0,32,0,'A',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Rows with cdCampo 9999 carry their literal text in dsCampo and set nrRepeticoes to 1.
        ' They are the only rows in this method with a nonzero nrRepeticoes. Their width equals
        ' the literal's length, here 1 for '1' at column 33.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
          " VALUES(" & locFormatoDestino & ",3,1,0,7,9999,'1',' ',1,0,33,0,'A',1,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Same literal pattern with '2' at column 34. A one-column 'Brancos' filler follows at 35,
        ' then another literal at 36.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
          " VALUES(" & locFormatoDestino & ",3,1,0,8,9999,'2',' ',1,0,34,0,'A',1,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
           " VALUES(" & locFormatoDestino & ",3,1,0,9,9004,'Brancos',' ',1,0,35,0,'A',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Literal '0', one column wide at 36, so the next literal starts at 37.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
          " VALUES(" & locFormatoDestino & ",3,1,0,10,9999,'0',' ',1,0,36,0,'A',1,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' The literal '2002' is four characters long, so nrTamanhoCampo is 4 and the field spans
        ' columns 37 to 40, leaving 41 as the next start.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
                          " VALUES(" & locFormatoDestino & ",3,1,0,11,9999,'2002',' ',4,0,37,0,'A',1,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)


        ' Two blank columns, 41 and 42, bring the position to 43, where the 60-wide name field
        ' begins.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
                          " VALUES(" & locFormatoDestino & ",3,1,0,12,9004,'Brancos',' ',2,0,41,0,'A',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' cdCampo 207, type 'A', 60 wide from column 43, so it ends at 102.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
                  " VALUES(" & locFormatoDestino & ",3,1,0,13,207,'Nome Empresa',' ',60,0,43,0,'A',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)


        ' nrSequencia jumps from 13 to 15 here, while the columns stay contiguous: 43+60=103 is
        ' exactly this filler's start. Eleven columns take the position to 114.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
                  " VALUES(" & locFormatoDestino & ",3,1,0,15,9004,'Brancos',' ',11,0,103,0,'A',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' 37 blank columns from 114 end at 150, so the next numeric field starts at 151.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
              " VALUES(" & locFormatoDestino & ",3,1,0,16,9004,'Brancos',' ',37,0,114,0,'A',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Fourteen numeric digits from 151 to 164, using the same cdCampo 214 position pattern as
        ' the other '#0' fields, so the next start is 165.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
          " VALUES(" & locFormatoDestino & ",3,1,0,17,214,'Número do Cgc da Empresa','#0',14,0,151,0,'N',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' The widest filler in the layout: 241 columns from 165 end at 405, and 165+241=406 is
        ' where the next field starts.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
           " VALUES(" & locFormatoDestino & ",3,1,0,18,9004,'Brancos',' ',241,0,165,0,'A',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' cdCampo 231 is numeric and 11 wide from 406, so the next start is 417.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
                  " VALUES(" & locFormatoDestino & ",3,1,0,19,231,'CPF Responsável','#0',11,0,406,0,'N',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' From here through nrSequencia 25, the fields described as the responsible person's data
        ' are all type 'A' with a blank mask. Their starts chain 417, 477, 481, 489, 495 and 503.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
                  " VALUES(" & locFormatoDestino & ",3,1,0,20,232,'Nome Responsável',' ',60,0,417,0,'A',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' 417+60=477. Four columns from 477 put the next start at 481.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
                  " VALUES(" & locFormatoDestino & ",3,1,0,21,233,'DDD Responsável',' ',4,0,477,0,'A',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Eight columns from 481 end at 488, so the next start is 489.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
                  " VALUES(" & locFormatoDestino & ",3,1,0,22,234,'Fone Responsável',' ',8,0,481,0,'A',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Six columns from 489 put the next start at 495.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
                  " VALUES(" & locFormatoDestino & ",3,1,0,23,235,'Ramal Responsável',' ',6,0,489,0,'A',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Eight columns from 495 end at 502; the next field starts at 503.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
                  " VALUES(" & locFormatoDestino & ",3,1,0,24,236,'Fax Responsável',' ',8,0,495,0,'A',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Fifty columns from 503 end at 552, so the closing filler starts at 553.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
          " VALUES(" & locFormatoDestino & ",3,1,0,25,237,'Email Responsável',' ',50,0,503,0,'A',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Closes record type 1: 178 columns from 553 end at 730, so type 1 lines laid out by these
        ' rows are 730 columns wide. The next statement switches cdTipoRegistro to 2.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
         " VALUES(" & locFormatoDestino & ",3,1,0,26,9004,'Brancos',' ',178,0,553,0,'A',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        'Segundo Registro
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
                   " VALUES(" & locFormatoDestino & ",3,2,0,27,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Record type 2 repeats type 1's first three fields at the same columns 1, 9 and 10. Only
        ' cdTipoRegistro and the dsCampo literal change, and nrSequencia continues from 27 instead
        ' of restarting.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
          " VALUES(" & locFormatoDestino & ",3,2,0,28,9008,'2',' ',1,0,9,0,'A',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Same cdCampo 215 and 14-wide slot from 10 to 23 as in record type 1, so both record
        ' types share their first 23 columns.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
                  " VALUES(" & locFormatoDestino & ",3,2,0,29,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' cdCampo 257 takes columns 24 to 27, where record type 1 had its 'Nome do Arquivo' field,
        ' so the two types diverge from column 24.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
                 " VALUES(" & locFormatoDestino & ",3,2,0,30,257,'Código Dirf','#0',4,0,24,0,'N',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' tpCampo is again '0' as written. One column at 28 moves the next start to 29.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
                  " VALUES(" & locFormatoDestino & ",3,2,0,31,9013,'Espécie de Beneficiário','#0',1,0,28,0,'0',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Fourteen columns from 29 end at 42. The 60-wide name that follows therefore starts at
        ' 43, the same column as the company name in record type 1.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
                 " VALUES(" & locFormatoDestino & ",3,2,0,32,13,'Número Cpf','#0',14,0,29,0,'N',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' cdCampo 2, 60 wide from 43, ending at 102, so the first amount field starts at 103.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
         " VALUES(" & locFormatoDestino & ",3,2,0,33,2,'Nome funcionario',' ',60,0,43,0,'A',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' The mask is fifteen zeros, matching width 15, and nrDecimaisCampo is 2. The two
        ' 'Rendimentos' and 'Deduções' rows are the only ones here with nonzero decimals. The
        ' field covers 103 to 117.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
        " VALUES(" & locFormatoDestino & ",3,2,0,34,285,'Rendimentos','000000000000000',15,0,103,2,'N',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' 103+15=118 is this field's start. Fifteen columns end at 132, so record type 2 as
        ' defined by these rows stops at column 132, while type 1 runs to 730.
        Call supCreateRecordset("INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " & _
       " VALUES(" & locFormatoDestino & ",3,2,0,35,286,'Deduções','000000000000000',15,0,118,2,'N',0,0,0)", 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

    End Sub

End Class
