' Seeds the layout rows of a report form in the PosicaoCampoRelatorio table. There is one public
' routine per year suffix, and each writes five rows for the report code passed in as prelatorio,
' always under cdTipoRelatorio 2. Every routine repeats the same cycle five times: it puts the
' fixed column list into glbSql1, puts one VALUES tuple into glbSql2, and passes their
' concatenation to supCreateRecordset with TipoRecordset.Somente_Insert and the company database,
' ODBC and platform globals. Because glbSql1 and glbSql2 are shared module-level strings, each
' step overwrites the previous statement, and when a routine returns they hold only its last
' insert. The routines read no existing rows, take no year argument and open no transaction; all
' positions, widths, masks and label texts are literals in the code.
Imports SULibrary

Partial Module modDIRF

#Region "Formulário do Relatório"

    Public Sub subInsertPosicaoCampoRelatorio2010(ByVal prelatorio)

        ' This column list is the same in all twenty-five inserts of the module. Its eighteen
        ' names must stay in step with the eighteen values glbSql2 supplies in the same order.
        ' Adding, removing or reordering a column therefore means editing every glbSql1/glbSql2
        ' pair in every routine.
        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "9999," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "10," & _
                   "0," & _
                   "0," & _
                   "'#'," & _
                   "'DIRF:2010'," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        ' Runs the first insert for the concatenated statement. Nothing here checks a result or
        ' catches an error. If this call raises, the routine ends before its remaining inserts,
        ' and rows written by earlier calls are left in place by this code.
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

        ' glbSql1 is assigned the same column list again before each insert. That way every
        ' statement is built in full at its own step and does not depend on what the previous step
        ' left in the shared global.
        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "9999," & _
                   "450," & _
                   "30," & _
                   "' '," & _
                   "' '," & _
                   "5," & _
                   "0," & _
                   "0," & _
                   "'#'," & _
                   "'CNPJ:'," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        ' The rows go in a fixed order, but each insert is independent and none reads back an
        ' earlier row. The order matters only for which rows exist if the routine stops partway.
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        ' Row 214 sits on the same line as the CNPJ label (450) at column 825, with width 20. Its
        ' mask is '#0' instead of '#', and its dsConteudoInformado is a single space, so unlike
        ' the label rows it carries no fixed text from this code. The label starts at column 30
        ' and is 5 wide, so this row lies well to its right.
        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "214," & _
                   "450," & _
                   "825," & _
                   "' '," & _
                   "' '," & _
                   "20," & _
                   "0," & _
                   "0," & _
                   "'#0'," & _
                   "' '," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "207," & _
                   "900," & _
                   "15," & _
                   "' '," & _
                   "' '," & _
                   "45," & _
                   "0," & _
                   "0," & _
                   "'#'," & _
                   "' '," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "9999," & _
                   "0," & _
                   "1530," & _
                   "' '," & _
                   "' '," & _
                   "20," & _
                   "0," & _
                   "0," & _
                   "'#'," & _
                   "'ANO CALENDARIO: 2010'," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        ' After this last call, glbSql1 and glbSql2 still hold the fifth statement. Any later
        ' reader of those globals sees that statement until they are reassigned.
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Writes the same five rows as the 2010 routine, with identical positions, widths and masks;
    ''' only the two label literals differ, reading 2011. Callers choose the routine by name, and
    ''' nothing inside checks the year or whether rows for prelatorio already exist. Calling two of
    ''' these routines, or one routine twice, for the same report issues five more inserts.
    ''' </summary>
    Public Sub subInsertPosicaoCampoRelatorio2011(ByVal prelatorio)

        ' Column order here fixes the meaning of each value below. Position eleven,
        ' inMascaraCampo, receives the mask strings such as '#' and '#0'. Position twelve,
        ' dsConteudoInformado, receives the visible label text or a single space.
        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "9999," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "10," & _
                   "0," & _
                   "0," & _
                   "'#'," & _
                   "'DIRF:2011'," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        ' The statement is built by concatenation with prelatorio unquoted. A report code of 15,
        ' for example, yields VALUES(2,15,9999,0,0,... A value whose text is not a plain number
        ' would not form a numeric literal in that slot.
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "9999," & _
                   "450," & _
                   "30," & _
                   "' '," & _
                   "' '," & _
                   "5," & _
                   "0," & _
                   "0," & _
                   "'#'," & _
                   "'CNPJ:'," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "214," & _
                   "450," & _
                   "825," & _
                   "' '," & _
                   "' '," & _
                   "20," & _
                   "0," & _
                   "0," & _
                   "'#0'," & _
                   "' '," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "207," & _
                   "900," & _
                   "15," & _
                   "' '," & _
                   "' '," & _
                   "45," & _
                   "0," & _
                   "0," & _
                   "'#'," & _
                   "' '," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "9999," & _
                   "0," & _
                   "1530," & _
                   "' '," & _
                   "' '," & _
                   "20," & _
                   "0," & _
                   "0," & _
                   "'#'," & _
                   "'ANO CALENDARIO: 2011'," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Issues five inserts with the same positions, widths and masks as the other routines. The two
    ''' label texts are the string literals in its first and fifth VALUES lists. They are not
    ''' computed from the method name or a parameter, so exactly those literals are stored.
    ''' </summary>
    Public Sub subInsertPosicaoCampoRelatorio2012(ByVal prelatorio)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "9999," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "10," & _
                   "0," & _
                   "0," & _
                   "'#'," & _
                   "'DIRF:2011'," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        ' CNPJ label row: the 5-character text and the width of 5 match. vlDecimaisCampo and
        ' inImprimeDescricao are 0, as in every row of the module.
        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "9999," & _
                   "450," & _
                   "30," & _
                   "' '," & _
                   "' '," & _
                   "5," & _
                   "0," & _
                   "0," & _
                   "'#'," & _
                   "'CNPJ:'," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "214," & _
                   "450," & _
                   "825," & _
                   "' '," & _
                   "' '," & _
                   "20," & _
                   "0," & _
                   "0," & _
                   "'#0'," & _
                   "' '," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        ' Row 207, width 45, with blank content. nrRepeticoes, cdVerba and cdTipoVerba are 0 and
        ' nmTabela is a single space, as in every row of the module.
        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "207," & _
                   "900," & _
                   "15," & _
                   "' '," & _
                   "' '," & _
                   "45," & _
                   "0," & _
                   "0," & _
                   "'#'," & _
                   "' '," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "9999," & _
                   "0," & _
                   "1530," & _
                   "' '," & _
                   "' '," & _
                   "20," & _
                   "0," & _
                   "0," & _
                   "'#'," & _
                   "'ANO CALENDARIO: 2011'," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        ' Last of the five inserts. Once it returns, the routine has issued exactly five
        ' statements for prelatorio, and glbSql1/glbSql2 hold this one.
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Writes the five layout rows with the labels 'DIRF:2013' and 'ANO CALENDARIO: 2013'. All
    ''' positions, widths and masks equal those of the other routines.
    ''' </summary>
    Public Sub subInsertPosicaoCampoRelatorio2013(ByVal prelatorio)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        ' DIRF label row. 'DIRF:2013' already uses 9 of the 10 characters of vlTamanhoCampo, so
        ' longer text here would need the width raised as well.
        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "9999," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "10," & _
                   "0," & _
                   "0," & _
                   "'#'," & _
                   "'DIRF:2013'," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        ' The statement goes to the database named by glbDataBaseEmpresa and
        ' glbDatabaseEmpresaODBC under glbPlataforma. Those globals must point to the intended
        ' company before the routine is called.
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "9999," & _
                   "450," & _
                   "30," & _
                   "' '," & _
                   "' '," & _
                   "5," & _
                   "0," & _
                   "0," & _
                   "'#'," & _
                   "'CNPJ:'," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "214," & _
                   "450," & _
                   "825," & _
                   "' '," & _
                   "' '," & _
                   "20," & _
                   "0," & _
                   "0," & _
                   "'#0'," & _
                   "' '," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "207," & _
                   "900," & _
                   "15," & _
                   "' '," & _
                   "' '," & _
                   "45," & _
                   "0," & _
                   "0," & _
                   "'#'," & _
                   "' '," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "9999," & _
                   "0," & _
                   "1530," & _
                   "' '," & _
                   "' '," & _
                   "20," & _
                   "0," & _
                   "0," & _
                   "'#'," & _
                   "'ANO CALENDARIO: 2013'," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Writes the same five rows with 'DIRF:2014' and 'ANO CALENDARIO: 2014' as the label texts.
    ''' Every other value is shared with the other routines, so a routine for a further year would
    ''' differ only in those two literals.
    ''' </summary>
    Public Sub subInsertPosicaoCampoRelatorio2014(ByVal prelatorio)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "9999," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "10," & _
                   "0," & _
                   "0," & _
                   "'#'," & _
                   "'DIRF:2014'," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        ' No result is checked and no error is caught here. A failure stops the routine before the
        ' four remaining inserts.
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "9999," & _
                   "450," & _
                   "30," & _
                   "' '," & _
                   "' '," & _
                   "5," & _
                   "0," & _
                   "0," & _
                   "'#'," & _
                   "'CNPJ:'," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "214," & _
                   "450," & _
                   "825," & _
                   "' '," & _
                   "' '," & _
                   "20," & _
                   "0," & _
                   "0," & _
                   "'#0'," & _
                   "' '," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "207," & _
                   "900," & _
                   "15," & _
                   "' '," & _
                   "' '," & _
                   "45," & _
                   "0," & _
                   "0," & _
                   "'#'," & _
                   "' '," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( " & _
                  "cdTipoRelatorio, " & _
                  "cdRelatorio, " & _
                  "nrCampoBoletim, " & _
                  "nrLinha, " & _
                  "nrColuna, " & _
                  "inTotal, " & _
                  "dsLabelCabecalho, " & _
                  "vlTamanhoCampo, " & _
                  "vlDecimaisCampo, " & _
                  "inImprimeDescricao, " & _
                  "inMascaraCampo, " & _
                  "dsConteudoInformado, " & _
                  "nrRepeticoes, " & _
                  "cdVerba, " & _
                  "cdTipoVerba, " & _
                  "nmTabela, " & _
                  "idImpressao, " & _
                  "dsCaracterInutilizacao) "

        glbSql2 = " VALUES(" & _
                   "2," & _
                   "" & prelatorio & "," & _
                   "9999," & _
                   "0," & _
                   "1530," & _
                   "' '," & _
                   "' '," & _
                   "20," & _
                   "0," & _
                   "0," & _
                   "'#'," & _
                   "'ANO CALENDARIO: 2014'," & _
                   "0," & _
                   "0," & _
                   "0," & _
                   "' '," & _
                   "' '," & _
                   "' ')"

        ' After this call the routine ends. It has written five rows for prelatorio and returns no
        ' status to the caller.
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.Somente_Insert, glbPlataforma)

    End Sub

#End Region 'Formulário do Relatório

End Module
