' Xunit tests that drive SULibrary's database helpers against an in-memory SQLite connection or a
' database opened from a temporary INI file. They check the licence checks, silent errors, omitted
' recordset arguments, transactions, formatted documents, text reports, column dependencies, the
' in-memory container, spreadsheet output, amounts in words and code masks. Much of the library
' works through shared globals (glbDataBaseODBC, glbSnapShot, glbPathDatabase,
' glbMensagemErroODBC), so each test sets what it needs and closes or clears it in Finally. The
' tests that open the database from the INI call supAbreBancoDadosODBC first, because the helpers
' called without a database argument use glbDataBaseODBC.
Imports Mono.Data.Sqlite
Imports SULibrary
Imports VBLibrary
Imports Xunit

Namespace Testes.SULib

    ''' <summary>
    ''' Classes in one xUnit collection never run in parallel with each other, and each of them
    ''' replaces the global connection glbDataBaseODBC.
    ''' </summary>
    <Collection("SULibrary.glbDataBaseODBC")>
    Public Class LicencaTestes

        ''' <summary>The licence checks refuse whatever the database holds (here a licence date far ahead).</summary>
        <Fact>
        Public Sub VerificaLicencaUsoSempreRecusa()
            ' An in-memory SQLite database lives only while this connection stays open, so the
            ' table created below disappears on Close.
            Dim banco As New DAODatabase(New SqliteConnection("Data Source=:memory:"))
            banco.Execute("CREATE TABLE PARAMETROSGERAIS (dsChave VARCHAR(30), dsValor VARCHAR(60))")
            ' The single parameter row holds a validity date far in the future, and the assertions
            ' still expect every check to refuse.
            banco.Execute("INSERT INTO PARAMETROSGERAIS VALUES ('dtValidadeLicenca', '31/12/2099')")
            ' The licence functions take no database argument and read through the global
            ' connection, so the global is pointed at the in-memory database before the calls.
            modSUSQL.glbDataBaseODBC = banco
            Try
                Assert.False(supVerificaLicencaUso(True, True))
                Assert.False(supVerificaLicencaUso(True, False))
                Assert.False(supVerificaLicencaUso2(True, False))
                Assert.False(supLeLicencaModulos(5, False))
            Finally
                ' The global is cleared before closing so that later tests never find a closed
                ' connection in it.
                modSUSQL.glbDataBaseODBC = Nothing
                banco.Close()
            End Try
        End Sub
    End Class

    Public Class SilencioTestes

        ''' <summary>A failed statement run with option 128 is reported by False and the error kept,
        ''' with no message box (which would stop an unattended run).</summary>
        <Fact>
        Public Sub ErroSilenciosoComOpcao128()
            ' Nothing is created here, so dropping the missing table is bound to fail.
            Dim banco As New DAODatabase(New SqliteConnection("Data Source=:memory:"))
            Try
                ' With option 128 the failure comes back as False with no message box, and the
                ' error text is kept in glbMensagemErroODBC, which the next line checks for the
                ' table name.
                Assert.False(supExecutaSQL("DROP TABLE NaoExiste", 128, banco))
                Assert.Contains("NaoExiste", glbMensagemErroODBC)
                ' The same failing statement is sent through supCreateRecordset as an action query
                ' with option value 640, and it must also return False rather than raise.
                Assert.False(supCreateRecordset("DROP TABLE NaoExiste", 640, Nothing, banco, TipoRecordset.ActionQuery, glbPlataforma))
            Finally
                banco.Close()
            End Try
        End Sub

        ''' <summary>supCreateRecordset with its middle arguments left out: the rows go to the
        ''' recordset given, or to glbSnapShot without one.</summary>
        <Fact>
        Public Sub ArgumentosOmitidosDoCreateRecordset()
            Dim banco As New DAODatabase(New SqliteConnection("Data Source=:memory:"))
            Try
                ' The options, recordset and type are all omitted here, and a DDL statement still
                ' runs and reports True.
                Assert.True(supCreateRecordset("CREATE TABLE T (n INT)", , , banco))
                Assert.True(supCreateRecordset("INSERT INTO T VALUES (7)", 0, Nothing, banco, TipoRecordset.ActionQuery, 0))
                Dim rs As DAORecordset = Nothing
                ' A recordset passed in the last position receives the rows, here the single row
                ' holding the 7 inserted above.
                Assert.True(supCreateRecordset("SELECT n FROM T", , , banco, , , rs))
                Assert.Equal(7, CInt(rs("n").Value))
                ' glbSnapShot is cleared so the assertion below proves that this call filled it,
                ' rather than a leftover from earlier.
                glbSnapShot = Nothing
                ' When no recordset is given the rows land in glbSnapShot, and 7 * 2 gives the 14
                ' checked next.
                Assert.True(supCreateRecordset("SELECT n * 2 AS d FROM T", , , banco))
                Assert.Equal(14, CInt(glbSnapShot("d").Value))
            Finally
                banco.Close()
            End Try
        End Sub
    End Class

    ''' <summary>modSUSQL on the program's database opened from its INI through the DSN GP (the
    ''' SQL Server stand-in, stubs/SqlServer).</summary>
    <Collection("SULibrary.glbDataBaseODBC")>
    Public Class ModSUSQLTestes

        <Fact>
        Public Sub ConsultaEAtualizacao_PeloDSN_DesfeitaOuConfirmada()
            ' The temporary INI has an ODBC section naming the DSN, the database and the user.
            ' supAbreBancoDadosODBC reads the section named by its second argument and puts the
            ' opened connection into glbDataBaseODBC.
            Dim ini = IO.Path.GetTempFileName()
            IO.File.WriteAllText(ini, "[ODBC]" & vbCrLf & "DSN=GP" & vbCrLf & "Database=SULIBRARY" & vbCrLf & "UID=sa")
            Assert.True(supAbreBancoDadosODBC(ini, "ODBC", glbDataBaseODBC))
            ' The file is needed only while the database opens, so it is deleted straight away.
            IO.File.Delete(ini)
            Try
                ' DROP TABLE IF EXISTS lets the test run again on a database that a previous run
                ' left behind.
                Assert.True(supExecutaSQL("DROP TABLE IF EXISTS Parametro; CREATE TABLE Parametro (nmChave VARCHAR(30), vlParametro INT, dtAlteracao DATETIME)"))
                Assert.True(supExecutaSQL("INSERT INTO Parametro VALUES ('Versao', 1, GETDATE())"))

                ' The update to 5 runs inside a transaction that is rolled back, so the value read
                ' back stays 1.
                supBeginTrans()
                Assert.True(supExecutaSQL("UPDATE Parametro SET vlParametro = 5"))
                supRollback()
                Assert.Equal(1, CInt(supValorSQL("SELECT vlParametro FROM Parametro WHERE nmChave = 'Versao'")))

                ' This transaction is committed, so vlParametro + 1 turns 1 into 2. The bracketed
                ' schema name here and the three-part upper-case name in the read both refer to
                ' the same table.
                supBeginTrans()
                supExecutaSQL("UPDATE [dbo].[Parametro] SET vlParametro = vlParametro + 1")
                supCommitTrans()
                Assert.Equal(2, CInt(supValorSQL("SELECT TOP 1 vlParametro FROM SULIBRARY.DBO.PARAMETRO")))
            Finally
                ' The connection is closed and cleared so the next test in the collection opens
                ' its own.
                glbDataBaseODBC.Close()
                glbDataBaseODBC = Nothing
            End Try
        End Sub
    End Class

    ''' <summary>The formatted documents and the table dependencies on the SQL Server stand-in.</summary>
    <Collection("SULibrary.glbDataBaseODBC")>
    Public Class FormataDocumentoTestes

        ''' <summary>
        ''' Opens glbDataBaseODBC the same way as ModSUSQLTestes does, from a temporary INI that is
        ''' deleted once the database is open.
        ''' </summary>
        Private Shared Sub AbreBanco()
            Dim ini = IO.Path.GetTempFileName()
            IO.File.WriteAllText(ini, "[ODBC]" & vbCrLf & "DSN=GP" & vbCrLf & "Database=SULIBRARY" & vbCrLf & "UID=sa")
            Assert.True(supAbreBancoDadosODBC(ini, "ODBC", glbDataBaseODBC))
            IO.File.Delete(ini)
        End Sub

        ''' <summary>A model's fields are filled from the current row of their query's snapshot
        ''' (dates as dd/mm/yyyy), once per repetition, into the output file.</summary>
        <Fact>
        Public Sub DocumentoPreenchidoPelasQuerysDoModelo()
            AbreBanco()
            ' This folder stands as the database path. The model sits in its Documentos subfolder,
            ' matching the nmSubDiretorio of the document row inserted below.
            Dim pasta = IO.Path.Combine(IO.Path.GetTempPath(), "fdtestes")
            IO.Directory.CreateDirectory(IO.Path.Combine(pasta, "Documentos"))
            ' The model text holds two fields marked with « », NOME and ADMISSAO.
            IO.File.WriteAllText(IO.Path.Combine(pasta, "Documentos", "CERTID.EDC"), "Certificamos que «NOME», admitida em «ADMISSAO».")
            Try
                ' Three tables describe a document: its header row (key, folder, file name,
                ' formatting type, field count), the fields each query supplies to it, and each
                ' query's fields with their column and type.
                supExecutaSQL("DROP TABLE IF EXISTS FD_FormataDocumento; CREATE TABLE FD_FormataDocumento (cdTipoDocumento INT, nrDocumento INT, nrSequencia INT, dsDocumento VARCHAR(50), nmSubDiretorio VARCHAR(250), nmArquivoFisico VARCHAR(8), inTipoFormatacao INT, nrTotalCampos INT)")
                supExecutaSQL("DROP TABLE IF EXISTS FD_FormataDocumentoCampoQuery; CREATE TABLE FD_FormataDocumentoCampoQuery (cdTipoDocumento INT, nrDocumento INT, nrSequencia INT, nrQuery INT, nrCampo INT, nmCampoWord VARCHAR(16), dsPergunta VARCHAR(255))")
                supExecutaSQL("DROP TABLE IF EXISTS FD_FormataCampoQuery; CREATE TABLE FD_FormataCampoQuery (nrQuery INT, nrCampo INT, nmCampo VARCHAR(50), dsCampoUsuario VARCHAR(50), tpCampo INT)")
                ' Document 7/5/0 lives in Documentos/CERTID, with formatting type 2 and 2 fields.
                supExecutaSQL("INSERT INTO FD_FormataDocumento VALUES (7, 5, 0, 'Certidão', 'Documentos', 'CERTID', 2, 2)")
                ' Both fields come from query 2, with NOME as field 1 and ADMISSAO as field 2.
                supExecutaSQL("INSERT INTO FD_FormataDocumentoCampoQuery VALUES (7, 5, 0, 2, 1, 'NOME', ''), (7, 5, 0, 2, 2, 'ADMISSAO', '')")
                ' Field 1 of query 2 reads nmPessoa (type 10) and field 2 reads dtAdmissao (type
                ' 8). The date is expected printed as dd/mm/yyyy, so 2024-03-01 becomes
                ' 01/03/2024.
                supExecutaSQL("INSERT INTO FD_FormataCampoQuery VALUES (2, 1, 'nmPessoa', 'Nome', 10), (2, 2, 'dtAdmissao', 'Admissão', 8)")
                supExecutaSQL("DROP TABLE IF EXISTS FDPessoa; CREATE TABLE FDPessoa (cdPessoa INT, nmPessoa VARCHAR(20), dtAdmissao DATETIME)")
                supExecutaSQL("INSERT INTO FDPessoa VALUES (1, 'Ana', '2024-03-01'), (2, 'Rui', '2001-12-31')")
                ' supInicializaImpressaoFormatacao looks for the model under glbPathDatabase, so
                ' the path is set before the call and reset in Finally.
                glbPathDatabase = pasta
                ' The output name is given without an extension, and the file read at the end is
                ' saida.EDC, which carries the model's extension.
                Assert.True(supInicializaImpressaoFormatacao(7, 5, 0, IO.Path.Combine(pasta, "saida"), 0, False))
                glbFormataDocumento.nrRepeticoes = 2
                ' Query 3 feeds none of this document's fields, so supUtilizaQuery reports False,
                ' while query 2 reports True.
                Assert.False(supUtilizaQuery(3))
                For pessoa = 1 To 2
                    Assert.True(supUtilizaQuery(2))
                    ' This loads one person's row into the snapshot matrix at index
                    ' UBoundGlbMatrizSnapShot, and a non-zero return means success.
                    ' supProcessaImpressaoFormatacao then fills the fields from the current row of
                    ' that snapshot.
                    Assert.True(supCreateRecordsetMatrizSnapshot("SELECT * FROM FDPessoa WHERE cdPessoa = " & pessoa, 0, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, UBoundGlbMatrizSnapShot) <> 0)
                    supProcessaImpressaoFormatacao()
                    ' The matrix is shrunk back to 0 so the next person's snapshot takes the same
                    ' slot.
                    ReDimGlbMatrizSnapShot(0)
                Next
                ' The expected text shows the two repetitions separated by a form feed, in the
                ' order the people were processed.
                supFinalizaImpressaoFormatacao(True)
                Assert.Equal("Certificamos que Ana, admitida em 01/03/2024." & vbFormFeed & "Certificamos que Rui, admitida em 31/12/2001.", IO.File.ReadAllText(IO.Path.Combine(pasta, "saida.EDC")))
            Finally
                glbPathDatabase = ""
                ' Deleting the folder recursively removes both the model and the output.
                IO.Directory.Delete(pasta, True)
                glbDataBaseODBC.Close()
                glbDataBaseODBC = Nothing
            End Try
        End Sub

        ''' <summary>A text report: the header's values and the columns' titles open each page, the
        ''' columns' texts are laid out in their widths and alignments, a full page is turned (the
        ''' program told by glbSaltouPagina), and the report asked to a file stays there.</summary>
        <Fact>
        Public Sub RelatorioEmArquivoComPaginas()
            AbreBanco()
            Try
                ' The report parameters are the title, two header lines with @ placeholders, the
                ' lines per page, the output option, the footer flag and the closing text.
                supExecutaSQL("DROP TABLE IF EXISTS ParametrosRelatorio; CREATE TABLE ParametrosRelatorio (cdRelatorio INT, nmRelatorio VARCHAR(40), dsTituloPrincipal VARCHAR(80), dsCabecalho1 VARCHAR(80), dsCabecalho2 VARCHAR(80), nrLinhasPagina INT, inSaidaPadrao INT, inImprimeRodape VARCHAR(1), dsTextoFinal VARCHAR(80))")
                supExecutaSQL("DROP TABLE IF EXISTS ColunasRelatorio; CREATE TABLE ColunasRelatorio (cdRelatorio INT, nrColuna INT, inColunaVisivel VARCHAR(1), dsTituloColuna VARCHAR(30), inAlinhamentoTitulo INT, tmColuna INT, inAlinhamentoDados INT)")
                ' For report 179, the bare @ title and 'Referência: @' are filled in order from
                ' the <@...@> values given to supInicializaRelatorio, Prefeitura and 03/2024. Each
                ' page holds 10 lines and the closing text is Fim.
                supExecutaSQL("INSERT INTO ParametrosRelatorio VALUES (179, 'Geral', '@', 'Referência: @', ' ', 10, 2, 'N', 'Fim.')")
                ' Column 1, Nome, is 10 wide with left-aligned data. Column 2, Valor, is 8 wide
                ' with its title and data right-aligned.
                supExecutaSQL("INSERT INTO ColunasRelatorio VALUES (179, 1, 'S', 'Nome', 0, 10, 0), (179, 2, 'S', 'Valor', 1, 8, 1)")
                ' The file name pattern TESTE@@@.rel decides the disk file, and
                ' glbNomeArquivoDisco gives its final path after the run.
                supParametrosConfiguracaoRelatorio("C", 0, "TESTE@@@.rel", -1, -1, 1)
                Assert.True(supInicializaRelatorio(179, "<@Prefeitura@><@03/2024@><SR>", Nothing))
                Dim saltos = 0
                ' Five header lines plus five items fill the 10-line page 1 (Item 1 at index 5,
                ' Item 5 at index 9). One page turn is therefore counted, and the closing text
                ' falls onto page 2.
                For i = 1 To 5
                    glbColunas(1).dsTexto = "Item " & i
                    glbColunas(2).dsTexto = (i * 10).ToString("0.00")
                    supMontaImprimeLinhaDetalhe()
                    If glbSaltouPagina Then saltos += 1
                Next
                supFinalizaRelatorio(Nothing)
                ' The text is split into pages at the form feeds, and it is read as code page 1252
                ' so that the accented titles match.
                Dim paginas = IO.File.ReadAllText(glbNomeArquivoDisco, Text.Encoding.GetEncoding(1252)).Split(vbFormFeed(0))
                Assert.Equal(1, saltos)
                ' The title and page number fill 80 columns: 10 characters of Prefeitura, then 58
                ' spaces, then the 12 of 'Página: 0001'. A row is 'Item 1' padded to 10, one
                ' separator space, then '10,00' right-aligned in 8, which gives 8 spaces between
                ' them.
                Assert.Equal({"Prefeitura" & Space(58) & "Página: 0001", "Referência: 03/2024", New String("-"c, 80), "Nome          Valor", New String("-"c, 80), "Item 1        10,00"},
                             paginas(0).Split({vbCrLf}, StringSplitOptions.None).Take(6).ToArray())
                Assert.Equal("Item 5        50,00", paginas(0).Split({vbCrLf}, StringSplitOptions.None)(9))
                Assert.Equal({"Prefeitura" & Space(58) & "Página: 0002", "", "Fim."}, paginas(1).Split({vbCrLf}, StringSplitOptions.None).Where(Function(l, i) i = 0 OrElse i >= 5).Take(3).ToArray())
            Finally
                glbDataBaseODBC.Close()
                glbDataBaseODBC = Nothing
            End Try
        End Sub

        ''' <summary>The constraints on a column are listed (function 1) as the callers drop them.</summary>
        <Fact>
        Public Sub DependenciasDaColunaListadas()
            AbreBanco()
            Try
                ' The only constraint is the primary key PK_DepTeste, which lies on cdItem.
                Assert.True(supExecutaSQL("DROP TABLE IF EXISTS DepTeste; CREATE TABLE DepTeste (cdItem INT NOT NULL CONSTRAINT PK_DepTeste PRIMARY KEY, nmItem VARCHAR(10))"))
                ' Function 1 lists the column's constraints into glbSnapShot. nmItem has none, so
                ' the snapshot is at EOF straight away.
                Assert.True(supTrataDependenciaTabela(Nothing, glbDataBaseODBC, glbPlataforma, "DepTeste", "nmItem", 1))
                Assert.True(glbSnapShot.EOF)
                Assert.True(supTrataDependenciaTabela(Nothing, glbDataBaseODBC, glbPlataforma, "DepTeste", "cdItem", 1))
                ' The name is compared in upper case because the stored case may differ from the
                ' declared one.
                Assert.Equal({"CONSTRAINT", "PK_DEPTESTE"}, {CStr(glbSnapShot("Type").Value), CStr(glbSnapShot("Name").Value).ToUpperInvariant()})
                glbSnapShot.MoveNext()
                ' Moving past the single row reaches EOF, so cdItem has exactly one dependency.
                Assert.True(glbSnapShot.EOF)
            Finally
                glbDataBaseODBC.Close()
                glbDataBaseODBC = Nothing
            End Try
        End Sub
    End Class

    Public Class ContainerTestes

        ''' <summary>Callers add fields by the type's number (5 text, 4 integer, 2 currency, 3 date, 1 Boolean).</summary>
        <Fact>
        Public Sub AddFieldPeloNumeroDoTipo()
            Dim c As New clsContainer
            c.AddField("NOME_BOTAO", 5) : c.AddField("ID", 4) : c.AddField("vlTermo", 2) : c.AddField("DT_DE", 3) : c.AddField("inDescontou", 1)
            ' Insert adds a row that becomes the current one, and FieldByName reads and writes
            ' that row.
            c.Insert()
            c.FieldByName("NOME_BOTAO").AsString = "Salvar"
            Assert.Equal("Salvar", c.FieldByName("NOME_BOTAO").AsString)
            ' The 14-digit value is beyond the range of a 32-bit integer, yet it reads back as
            ' text with no digit lost.
            c.FieldByName("ID").Value = 12345678000195D ' a CNPJ: integer fields are 64-bit
            Assert.Equal("12345678000195", c.FieldByName("ID").AsString)
            Assert.Equal(New enuContainerDataType() {enuContainerDataType.ctnInteger, enuContainerDataType.ctnCurrency, enuContainerDataType.ctnDate, enuContainerDataType.ctnBoolean},
                         {"ID", "vlTermo", "DT_DE", "inDescontou"}.Select(Function(n) c.FieldByName(n).DataType).ToArray())
        End Sub

        ''' <summary>A filter keeps the matching rows (the query's aliases dropped, AND adding to the
        ''' filter before); GroupBy keeps one row per distinct lot; a formula computes a field.</summary>
        <Fact>
        Public Sub FiltroAgrupamentoEFormula()
            Dim c As New clsContainer
            ' Four rows: lots 1 and 2, tables 10 to 12, VL of 2.5 on each, and QT equal to the
            ' table code.
            c.AddField("NR_LOTE", 4) : c.AddField("CD_TABELA", 4) : c.AddField("VL", 2) : c.AddField("QT", 2) : c.AddField("TOTAL", 2)
            For Each l In {({1, 10}), ({1, 11}), ({2, 10}), ({2, 12})}
                c.Insert() : c.FieldByName("NR_LOTE").AsInteger = l(0) : c.FieldByName("CD_TABELA").AsInteger = l(1) : c.FieldByName("VL").AsCurrency = 2.5D : c.FieldByName("QT").AsCurrency = l(1)
            Next
            ' The formula is worked out per row: 2.5 × (10 + 11 + 10 + 12) = 2.5 × 43 = 107.5.
            c.FieldByName("TOTAL").Formula = "VL * QT"
            Assert.Equal(107.5D, c.FieldByName("TOTAL").Sum)
            ' The alias prefixes TPP. and TP. are dropped. The second where starts with AND, so it
            ' narrows the first to lot 2 and table 12, leaving one row.
            c.FilterApplyWhere(" TPP.NR_LOTE = 2")
            c.FilterApplyWhere(" AND TP.CD_TABELA = 12")
            Assert.Equal(1, c.Count)
            ' A where with no leading AND replaces the filter: table 10 appears in lots 1 and 2,
            ' giving two rows.
            c.FilterApplyWhere("CD_TABELA = 10")
            Assert.Equal(2, c.Count)
            ' The empty where removes the filter, so GroupBy sees all four rows and keeps lots 1
            ' and 2.
            c.FilterApplyWhere("")
            c.GroupBy("NR_LOTE", False)
            Assert.Equal("1,2", c.FieldByName("NR_LOTE").Join(","))
        End Sub

        ''' <summary>The filter by field values (104's DIRF leaves contract 9999 out): each field
        ''' compared by its operator; FilterClear brings the rows back.</summary>
        <Fact>
        Public Sub FiltroPorValoresDosCampos()
            Dim c As New clsContainer
            c.AddField("sqContrato", 4) : c.AddField("nmFuncionario", 5)
            For Each l In {({1, "ANA"}), ({9999, "BIA"}), ({2, "CAIO"})}
                c.Insert() : c.FieldByName("sqContrato").AsInteger = CInt(l(0)) : c.FieldByName("nmFuncionario").AsString = CStr(l(1))
            Next
            ' FilterFields names the fields to compare, and Filter holds a row with the values
            ' they are compared against.
            c.FilterFields = "sqContrato"
            c.Filter.FieldByName("sqContrato").AsInteger = 9999
            ' The not-equal operator keeps every contract except 9999, leaving ANA and CAIO.
            c.FilterComparisonOperator("sqContrato") = enuContainerComparisonOperator.coNotEqualTo
            c.FilterApply()
            Assert.Equal("ANA,CAIO", c.FieldByName("nmFuncionario").Join(","))
            c.FilterClear()
            ' After FilterClear all three rows count again.
            Assert.Equal(3, c.RecCount)
        End Sub
    End Class

    Public Class ExcelTestes

        ''' <summary>An Excel report: the cells with their format, a merge, borders and fill end in the
        ''' workbook file, the handler's footer with the page codes.</summary>
        <Fact>
        Public Sub PlanilhaGravadaComFormatosEBordas()
            ' The workbook is written as spreadsheet XML at this path, and the assertions read it
            ' back with XDocument.
            Dim arquivo = IO.Path.Combine(IO.Path.GetTempPath(), "xlsteste.xml")
            Assert.True(supXLSInicializaRelatorio(1, arquivo, False))
            ' The text TOTAL goes into row 2, column 1, in bold. The number 1234.5 goes into row
            ' 2, column 3, with grey fill and the thousands number format.
            supXLSImprimeCelula("TOTAL", 2, 1, "C", 8, XL_NEGRITO, , , , , XL_GERAL)
            supXLSImprimeCelula(1234.5D, 2, 3, XL_ALINHA_DIR, 8, , , , XL_CINZA, , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
            ' Merging columns 1 to 2 of row 2 gives the first cell MergeAcross 1, and the number
            ' cell keeps Index 3.
            supXLSAgrupaCelulas(2, 1, 2, 2)
            ' Only the top outer border, at weight 2, ends up on the number cell's style.
            supXLSPoeBordas(2, 1, 2, 3, XL_BORDAEXTERNA.xlBordaSuperior, -4138, 0, XL_BORDAINTERNA.Vertical)
            ' In the footer parameter, <@PaginaAtual@> and <@PaginaFinal@> become &P and &N, and
            ' the right-footer key prefixes &R, giving &R(&P/&N).
            supXLSGravaParametros("<RODAPEDIREITO=(<@PaginaAtual@>/<@PaginaFinal@>)>")
            supXLSFinalizaRelatorio(False, "", "", False, False)
            Dim xml = XDocument.Load(arquivo)
            Dim ss As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
            Dim celulas = xml.Descendants(ss + "Cell").ToList()
            ' Only the two written cells appear in the file, each placed by its column index.
            Assert.Equal({"1", "3"}, celulas.Select(Function(c) CStr(c.Attribute(ss + "Index"))).ToArray())
            Assert.Equal("1", CStr(celulas(0).Attribute(ss + "MergeAcross")))
            ' The number is stored with a dot as its decimal separator.
            Assert.Equal("1234.5", celulas(1).Value)
            Dim estilo = xml.Descendants(ss + "Style").First(Function(e) CStr(e.Attribute(ss + "ID")) = CStr(celulas(1).Attribute(ss + "StyleID")))
            Assert.Equal("#,##0.00", CStr(estilo.Element(ss + "NumberFormat").Attribute(ss + "Format")))
            Assert.Equal("#C0C0C0", CStr(estilo.Element(ss + "Interior").Attribute(ss + "Color")))
            Assert.Equal({"Top|2"}, estilo.Descendants(ss + "Border").Select(Function(b) CStr(b.Attribute(ss + "Position")) & "|" & CStr(b.Attribute(ss + "Weight"))).ToArray())
            Dim x As XNamespace = "urn:schemas-microsoft-com:office:excel"
            Assert.Equal("&R(&P/&N)", CStr(xml.Descendants(x + "Footer").Single().Attribute(x + "Data")))
        End Sub
    End Class

    Public Class RotinasTestes

        ''' <summary>Amounts in words as the documents print them: "e" before a last group under a
        ''' hundred or a round hundred, "de reais" after whole millions, centavos.</summary>
        <Fact>
        Public Sub NumeroPorExtenso()
            Dim g As New clsGenericas
            ' 1100 gives "mil e cem" because "e" comes before a last group that is a round
            ' hundred.
            Assert.Equal("mil e cem reais", g.NumeroPorExtenso(1100D, True))
            ' In 2345.01 the last group, 345, is neither under a hundred nor a round hundred, so
            ' no "e" follows "mil". A single centavo is written in the singular.
            Assert.Equal("dois mil trezentos e quarenta e cinco reais e um centavo", g.NumeroPorExtenso(2345.01D, True))
            ' A whole million takes "de reais".
            Assert.Equal("um milhão de reais", g.NumeroPorExtenso(1000000D, True))
            Assert.Equal("um real", g.NumeroPorExtenso(1D, True))
            ' With False the currency words are left out.
            Assert.Equal("dezessete", g.NumeroPorExtenso(17D, False))
        End Sub

        ''' <summary>A code goes one level up in its mask and is completed with zeros to the mask's length.</summary>
        <Fact>
        Public Sub NiveisDaMascara()
            ' A code with no dots counts its levels by digits: 3100 holds 3, 1 and 00 under
            ' #.#.##. Dropping the last level leaves 31, and dropping one more from 31 leaves 3.
            Assert.Equal("31", supDesceNivelMascara("3100", "#.#.##"))
            Assert.Equal("3", supDesceNivelMascara("31", "#.#.##"))
            ' A code written with dots keeps them, so 3.1.05 goes up to 3.1.
            Assert.Equal("3.1", supDesceNivelMascara("3.1.05", "#.#.##"))
            ' The dots are removed and zeros fill the code to the mask's 4 digits: 3.1 becomes
            ' 3100.
            Assert.Equal("3100", supCompletaMascara("3.1", "#.#.##", "0"))
        End Sub
    End Class
End Namespace
