' Registers in FormatacaoArquivoDirf the field-by-field layout of one fixed-width text record,
' under formatting code glbFormatoDestinoDirf, formatting type 3 and record type 1. The single sub
' builds each INSERT from two shared globals: glbSql1 holds the column list and glbSql2 holds the
' values. It passes their concatenation to supCreateRecordset against the company database named
' by glbDataBaseEmpresa, glbDatabaseEmpresaODBC and glbPlataforma, which must already be set. The
' 29 rows take nrSequencia 1 to 29, and each field starts at the column where the previous one
' ends, so the record covers positions 1 to 730.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports SULibrary.modSUSQL

Imports SULibrary
Imports GP.Comum

Partial Module modDIRF

    ''' <summary>
    ''' Runs 29 inserts in a fixed order, with no branching, no reads and no return value. No
    ''' existing rows are checked or removed here, so each call adds another full set of rows for
    ''' the current glbFormatoDestinoDirf. Every row has nrSequenciaTipoRegistro 0, nrLinha 0,
    ''' nrDecimaisCampo 0, nrCampoAcumulador 0 and vlConteudo 0. Only the sequence, field code,
    ''' description, mask, size, start column, type and repetition count vary.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2007_3()

        'Formatação do Arquivo Texto para Dirf 2007 - Registro inicial

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The value order must match the column order in glbSql1 exactly, because the INSERT maps
        ' by position. glbFormatoDestinoDirf is concatenated without quotes, so its text must be a
        ' literal that cdFormatacao accepts. This field is numeric with mask '#0', size 8,
        ' starting at column 1, so it fills positions 1 to 8 and the next field starts at 9.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,1,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"
        ' Each statement is sent as its own call with identical connection arguments, so rows are
        ' stored one at a time in nrSequencia order. Both globals are reassigned before every
        ' call, so nothing from the previous statement carries over.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Code 9008 puts the text '1' in dsCampo, as an alphanumeric field of size 1 at column 9.
        ' Worked check: 9 + 1 = 10, which is where field 3 starts.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,2,9008,'1',' ',1,0,9,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A numeric field of 14 positions at column 10 covers 10 to 23. The next start is 10 + 14
        ' = 24.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,3,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Four positions at column 24 end at 27, so field 5 starts at 28. Its tpCampo is '0',
        ' where the other rows use 'A' or 'N'.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,4,9011,'Nome do Arquivo',' ',4,0,24,0,'0',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
        "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A numeric field of 4 positions at column 28 covers 28 to 31. That leaves column 32 for
        ' the single blank that follows.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,5,9010,'Ano de Retenção','#0',4,0,28,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Code 9004 rows carry the description 'Brancos' and a blank mask, and are alphanumeric.
        ' Each one only reserves a run of positions: here one position at column 32.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,6,9004,'Brancos',' ',1,0,32,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The first row using code 9999. dsCampo holds the text '1' and nrRepeticoes is 1, where
        ' the coded fields use 0. It occupies column 33 alone.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,7,9999,'1',' ',1,0,33,0,'A',1,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A numeric field with mask '#' and size 1 at column 34. Only a single digit fits at that
        ' position.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,8,304,'Tipo Declarante','#',1,0,34,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' One blank position at column 35. It keeps the next fixed-text field at column 36.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,9,9004,'Brancos',' ',1,0,35,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Another code 9999 row with nrRepeticoes 1, this time with text '0' at column 36. That
        ' makes column 37 the start of field 11.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,10,9999,'0',' ',1,0,36,0,'A',1,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A code 9999 row with a four-character text and size 4 at column 37. It covers 37 to 40,
        ' and field 12 starts at 41.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,11,9999,'2008',' ',4,0,37,0,'A',1,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Code 9999 with text '0' at column 41. Unlike the other 9999 rows, this one has
        ' nrRepeticoes 0.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,12,9999,'0',' ',1,0,41,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' One blank at column 42. Field 14 then starts at 43.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,13,9004,'Brancos',' ',1,0,42,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' An alphanumeric field of 60 positions at column 43, covering 43 to 102. Worked check: 43
        ' + 60 = 103, the start of the next row.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,14,207,'Nome Empresa',' ',60,0,43,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The first of four consecutive blank runs. It takes 11 positions at column 103 and ends
        ' at 113.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,15,9004,'Brancos',' ',11,0,103,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Eight blanks at column 114, since 103 + 11 = 114. They reach position 121.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,16,9004,'Brancos',' ',8,0,114,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Twenty-nine blanks at column 122, reaching 150. Worked check: 122 + 29 = 151.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,17,9004,'Brancos',' ',29,0,122,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Fourteen blanks at column 151 end at 164. That leaves 165 for the longest blank run.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,18,9004,'Brancos',' ',14,0,151,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Two hundred forty-one blanks at column 165 fill positions 165 to 405. Worked check: 165
        ' + 241 = 406, where the numeric field with code 231 starts.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,19,9004,'Brancos',' ',241,0,165,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A numeric field with mask '#0', 11 positions at column 406. It ends at 416, so the next
        ' field begins at 417.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,20,231,'CPF Responsável','#0',11,0,406,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' An alphanumeric field of 60 positions at column 417. Worked check: 417 + 60 = 477.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,21,232,'Nome Responsável',' ',60,0,417,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' This numeric field has a blank mask instead of '#0', with 4 positions at column 477. The
        ' following field starts at 481.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,22,233,'DDD Responsável',' ',4,0,477,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' A numeric field of 8 positions at column 481 with a blank mask. It ends at 488.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,23,234,'Fone Responsável',' ',8,0,481,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Six numeric positions at column 489 end at 494. Field 25 therefore starts at 495.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,24,235,'Ramal Responsável',' ',6,0,489,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Eight numeric positions at column 495, reaching 502. That leaves 503 for the 50-position
        ' alphanumeric field.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,25,236,'Fax Responsável',' ',8,0,495,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Fifty alphanumeric positions at column 503 cover 503 to 552. Worked check: 503 + 50 =
        ' 553.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,26,237,'Email Responsável',' ',50,0,503,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' One hundred sixty-five blanks at column 553 cover positions 553 to 717.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,27,9004,'Brancos',' ',165,0,553,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Twelve blanks at column 718 cover 718 to 729. This places the closing field at 730.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,28,9004,'Brancos',' ',12,0,718,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo]," & _
                  "[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The last row: code 9999 with text '9', size 1 at column 730, with nrRepeticoes 1. Any
        ' field added after it would start at 731. Changing a size anywhere above means shifting
        ' every later nrColuna by the same amount to keep the fields contiguous.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,1,0,29,9999,'9',' ',1,0,730,0,'A',1,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

    End Sub
End Module
