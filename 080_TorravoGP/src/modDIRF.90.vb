Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Writes the layout of record type 3 (cdTipoFormatacao 3, cdTipoRegistro 3) for the format in
    ''' glbFormatoDestinoDirf as 47 rows, nrSequencia 78 to 124. All fields sit on nrLinha 0 and
    ''' tile columns 1 to 730 with no gap or overlap: each nrColuna equals the previous nrColuna
    ''' plus the previous nrTamanhoCampo. Changing one size or adding a field shifts every later
    ''' column, so all following rows must be renumbered together. This method does not delete or
    ''' check for existing rows first, so what a second run does depends on the table's own keys.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2008_7()

        'registro 3-FICHA - tipo 2
        'FICHA
        '027 cdCampo = 9006 - Número Sequêncial Fixo em 8bytes. Crescente de um em um a cada linha do arquivo.
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' First field of the record, 8 columns wide (1 to 8), so the next field starts at column
        ' 9. glbFormatoDestinoDirf is spliced into the SQL text unchanged, so it must already hold
        ' a literal that the VALUES list accepts in the cdFormatacao position.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,78,9006,'Número Sequêncial','#0',8,0,1,0,'N',0,0,0)"
        ' glbSql1 and glbSql2 are shared globals that every entry reassigns. Each call must follow
        ' right after both are set, because the next block overwrites them.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        '-----------------------------------------------------------------------------------------------------------------------

        'INSERT PARA IDENTIFICADOR DA DIRF 97/91 - NORMAL - 3 
        '028 cdCampo = 9008 - Valor Fixo
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 9 = 1 + 8. The text '3' is stored in dsCampo with width 1 and type 'A';
        ' vlConteudo stays 0, as in every other row here.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,79,9008,'3',' ',1,0,9,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        '-----------------------------------------------------------------------------------------------------------------------

        'Complemento do CNPJ
        '029
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 10 = 9 + 1. It is 14 columns wide, so it covers 10 to 23.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,80,215,'Complemento do Cgc','#0',14,0,10,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        ''-----------------------------------------------------------------------------------------------------------------------

        'Código Dirf
        '030 cdCampo = 257  Tipo "N", tamanho 4 bytes, linha 0 - decimais 0
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 24 = 10 + 14. It is 4 columns wide, covering 24 to 27.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,81,257,'Código Dirf','#0',4,0,24,0,'N',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        ''-----------------------------------------------------------------------------------------------------------------------

        'total de registros
        '031 cdCampo = 9014 - Tipo "0", tamanho 8 bytes, linha 0 - decimais 0
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 28 = 24 + 4. It is 8 columns wide, covering 28 to 35, and leaves column 36 for
        ' the blank filler.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,82,9014,'Total de Registros','#0',8,0,28,0,'0',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        ''-----------------------------------------------------------------------------------------------------------------------

        'espaco em branco
        '032
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 67 blank columns, 36 to 102, which pad the record up to the totalizer block at column
        ' 103 (36 + 67). Any change to this width moves all 39 totalizers and the trailing fields.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,83,9004,'Brancos',' ',67,0,36,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 0588 (TOTAL DE RENDIMENTOS TRIBUTAVEIS)
        '033 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Start of 39 totalizer fields, nrSequencia 84 to 122. Each is 15 columns wide with 2
        ' decimals, and its 15-zero mask matches that size. The column is 103 + 15 × (nrSequencia
        ' − 84); for example, 100 gives 103 + 240 = 343. Up to sequence 119, the accumulator
        ' cycles 241, 242, 243 by (nrSequencia − 84) mod 3; sequence 100 gives 16 mod 3 = 1, so
        ' 242. Reordering these rows changes which accumulator each column feeds.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,84,9005,'Campo Totalizador','000000000000000',15,0,103,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 0588 (IMPOSTO RETIDO NA FONTE)
        '034 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 118 = 103 + 15. Second step of the cycle, accumulator 242.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,85,9005,'Campo Totalizador','000000000000000',15,0,118,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        ''Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - RENDIMENTOS ISENTOS e NAO TRIBUTAVEIS  - PARTICIPACAO EM LUCROS OU RESULTADOS
        '035 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 133 = 103 + 30. Third step of the cycle, accumulator 243, after which the cycle
        ' repeats.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,86,9005,'Campo Totalizador','000000000000000',15,0,133,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)

        ''Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------

        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 3426 
        '036 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Column 148 = 103 + 45. The cycle restarts at 241, so this value goes to the same
        ' accumulator as sequence 84, even though the heading names a different code.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,87,9005,'Campo Totalizador','000000000000000',15,0,148,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 3426 
        '037 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,88,9005,'Campo Totalizador','000000000000000',15,0,163,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 3533 
        '038 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 89 gives 5 mod 3 = 2, so accumulator 243, and column 103 + 75 = 178.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,89,9005,'Campo Totalizador','000000000000000',15,0,178,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 5706 
        '039 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 90 gives 6 mod 3 = 0, so accumulator 241, and column 103 + 90 = 193.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,90,9005,'Campo Totalizador','000000000000000',15,0,193,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 5706 
        '040 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,91,9005,'Campo Totalizador','000000000000000',15,0,208,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 5987
        '041 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,92,9005,'Campo Totalizador','000000000000000',15,0,223,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 6190 
        '042 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,93,9005,'Campo Totalizador','000000000000000',15,0,238,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 6698 
        '043 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,94,9005,'Campo Totalizador','000000000000000',15,0,253,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 7230 
        '044 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,95,9005,'Campo Totalizador','000000000000000',15,0,268,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 7790 
        '045 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,96,9005,'Campo Totalizador','000000000000000',15,0,283,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 8045 
        '046 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 97 gives 13 mod 3 = 1, so accumulator 242, and column 103 + 195 = 298.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,97,9005,'Campo Totalizador','000000000000000',15,0,298,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 8500 
        '047 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,98,9005,'Campo Totalizador','000000000000000',15,0,313,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 9060 
        '048 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,99,9005,'Campo Totalizador','000000000000000',15,0,328,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 9500 
        '049 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Worked case from the block rule: (100 − 84) = 16, so column 103 + 240 = 343 and
        ' accumulator 242.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,100,9005,'Campo Totalizador','000000000000000',15,0,343,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 5936 
        '050 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,101,9005,'Campo Totalizador','000000000000000',15,0,358,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 8861
        '051 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 102 gives 18 mod 3 = 0, so accumulator 241, and column 103 + 270 = 373.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,102,9005,'Campo Totalizador','000000000000000',15,0,373,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 6107
        '052 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,103,9005,'Campo Totalizador','000000000000000',15,0,388,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 6952 
        '053 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,104,9005,'Campo Totalizador','000000000000000',15,0,403,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 7678 
        '054 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,105,9005,'Campo Totalizador','000000000000000',15,0,418,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 0561 
        '055 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,106,9005,'Campo Totalizador','000000000000000',15,0,433,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 0588 - 6022 
        '056 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 107 gives 23 mod 3 = 2, so accumulator 243, and column 103 + 345 = 448.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,107,9005,'Campo Totalizador','000000000000000',15,0,448,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 8045 
        '057 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,108,9005,'Campo Totalizador','000000000000000',15,0,463,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 8500
        '058 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,109,9005,'Campo Totalizador','000000000000000',15,0,478,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 9060
        '059 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,110,9005,'Campo Totalizador','000000000000000',15,0,493,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        '-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 3208 - CUIDADO AQUI Linha
        '060 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 111 gives 27 mod 3 = 0, so accumulator 241, and column 103 + 405 = 508.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,111,9005,'Campo Totalizador','000000000000000',15,0,508,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 5859
        '061 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,112,9005,'Campo Totalizador','000000000000000',15,0,523,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 5949
        '062 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,113,9005,'Campo Totalizador','000000000000000',15,0,538,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ' '-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 5755
        '063 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,114,9005,'Campo Totalizador','000000000000000',15,0,553,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 5952
        '064 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 115 gives 31 mod 3 = 1, so accumulator 242, and column 103 + 465 = 568.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,115,9005,'Campo Totalizador','000000000000000',15,0,568,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 6136
        '065 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,116,9005,'Campo Totalizador','000000000000000',15,0,583,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        '-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 6875
        '066 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,117,9005,'Campo Totalizador','000000000000000',15,0,598,2,'N',0,241,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        'Inicio - Campo Totalizador - Impostos Retidos 7798
        '067 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,118,9005,'Campo Totalizador','000000000000000',15,0,613,2,'N',0,242,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO 4110
        '068 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Sequence 119 gives 35 mod 3 = 2, so accumulator 243. This is the last row in the 241 to
        ' 243 cycle, at column 103 + 525 = 628.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,119,9005,'Campo Totalizador','000000000000000',15,0,628,2,'N',0,243,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        '-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO Outras 244
        '069 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' The three-way cycle stops here. Sequences 120, 121 and 122 get accumulators 244, 245 and
        ' 246, and no other row in this layout uses those numbers. Column 643 = 103 + 15 × 36.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,120,9005,'Campo Totalizador','000000000000000',15,0,643,2,'N',0,244,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO Outras 287
        '070 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Second of the rows with their own accumulator: 245, at column 658 = 643 + 15.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,121,9005,'Campo Totalizador','000000000000000',15,0,658,2,'N',0,245,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'Inicio - Campo Totalizador - Impostos Retidos CODIGO Outras 313
        ''071 cdCampo = 9005 - Tipo "N", tamanho 15 bytes, linha 0 - decimais 2
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Last totalizer, columns 673 to 687. The block holds 39 fields × 15 = 585 columns, and
        ' 103 + 585 = 688, where the trailing filler begins.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,122,9005,'Campo Totalizador','000000000000000',15,0,673,2,'N',0,246,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        'Final - Campo Totalizador - Impostos Retidos
        ''-----------------------------------------------------------------------------------------------------------------------
        'espaco em branco
        '071
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' 42 blank columns, 688 to 729. This filler uses the same cdCampo 9004, type 'A' and
        ' one-space mask as the block at column 36.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,123,9004,'Brancos',' ',42,0,688,0,'A',0,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)
        ''-----------------------------------------------------------------------------------------------------------------------
        '072 cdCampo = 9999 - LINHA 1
        glbSql1 = "INSERT INTO FormatacaoArquivoDirf([cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) "
        ' Final entry, at column 730 = 688 + 42. It is one column wide, so the record ends at
        ' column 730. It is the only row in this layout with nrRepeticoes 1; dsCampo holds the
        ' text '9' and cdCampo is 9999.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,3,0,124,9999,'9',' ',1,0,730,0,'A',1,0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma)

    End Sub

End Module
