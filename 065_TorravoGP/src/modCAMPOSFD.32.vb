' Seeds the document-formatting configuration tables: it inserts rows that tie a query number and
' a field number to a nmCampoWord name for given document types and numbers, and stores a template
' file into the database when it is missing. ChamaAtualizacaoFD runs the whole update as an
' explicit list of steps, in order: document types, documents, queries, query fields,
' document-query links, document-query-field links, and finally the template import. The
' literal-SQL steps reuse the shared global glbSQL for each statement and call ApplicationExit6
' when supExecutaSQL reports failure. The container-based steps queue rows in a clsContainerDB and
' write them all in a single Executar call, returning that call's Boolean.
Imports Torravo.GP.modRotinas
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUFDLIB
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Module modCAMPOSFD
    ''' <summary>
    ''' Inserts fixed link rows for cdTipoDocumento 7, documents 5 and 6, into
    ''' FD_FormataDocumentoCampoQuery. The nmCampoWord value is built from a prefix, a four-digit
    ''' query number, a four-digit field number and a suffix. For example, query 2 field 34 gives
    ''' 'Tab0002_0034_2'. Each insert is checked on its own. When every literal insert succeeds, the
    ''' document 9 rows are added through funAtualizaFDFormataDocCampQueryCLP.
    ''' </summary>
    Public Sub Atualiza_FD_FormataDocumentoCampoQuery6()

        ' glbSQL is rebuilt from scratch for every statement: this line sets the column list and
        ' the next line appends the values. All values are quoted string literals, and dsPergunta
        ' is a single space rather than an empty string.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('7','5','0','1','6','Tab0001_0006_2',' ')"
        ' A False result from supExecutaSQL on connection glbDataBaseODBC sends control to
        ' ApplicationExit6. This happens before any later insert is attempted.
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('7','5','0','2','4','Tab0002_0004_2',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('7','5','0','2','34','Tab0002_0034_2',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('7','5','0','1','24','Tab0001_0024_2',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('7','5','0','1','80','Tab0001_0080_2',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Rows for query 41 use the 'Rep' prefix instead of 'Tab', for fields 1 through 6, all
        ' with suffix _1.
        glbSQL = glbSQL & " values ('7','5','0','41','1','Rep0041_0001_1',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('7','5','0','41','2','Rep0041_0002_1',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('7','5','0','41','3','Rep0041_0003_1',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('7','5','0','41','4','Rep0041_0004_1',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('7','5','0','41','5','Rep0041_0005_1',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('7','5','0','41','6','Rep0041_0006_1',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' nrDocumento switches to 6 here. These rows cover queries 6, 1, 37 and 23, which are not
        ' in numeric order.
        glbSQL = glbSQL & " values ('7','6','0','6','2','Tab0006_0002_1',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('7','6','0','1','2','Tab0001_0002_1',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('7','6','0','37','1','Tab0037_0001_1',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('7','6','0','37','2','Tab0037_0002_1',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('7','6','0','37','4','Tab0037_0004_1',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('7','6','0','23','19','Tab0023_0019_1',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('7','6','0','37','5','Tab0037_0005_1',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' nrDocumento returns to 5 for query 42, fields 2 through 6, each with suffix _1.
        glbSQL = glbSQL & " values ('7','5','0','42','2','Tab0042_0002_1',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('7','5','0','42','3','Tab0042_0003_1',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('7','5','0','42','4','Tab0042_0004_1',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('7','5','0','42','5','Tab0042_0005_1',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('7','5','0','42','6','Tab0042_0006_1',' ')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        ' The document 9 rows go through the container path instead of literal SQL. A False result
        ' is treated the same way as a failed insert above.
        If funAtualizaFDFormataDocCampQueryCLP() = False Then
            ApplicationExit6()
        End If

    End Sub
    ''' <summary>
    ''' Runs every formatting-table update in the listed order, from document types through to the
    ''' document-query-field links, then imports the template. A step runs only if it is named here,
    ''' so a new Atualiza_ routine has to be added to this list.
    ''' </summary>
    Public Sub ChamaAtualizacaoFD()

        Atualiza_FD_TipoDocumento1()
        Atualiza_FD_FormataDocumento1()

        Atualiza_FD_FormataQuery1()
        Atualiza_FD_FormataQuery2()

        Atualiza_FD_FormataCampoQuery1()
        Atualiza_FD_FormataCampoQuery2()
        Atualiza_FD_FormataCampoQuery3()
        Atualiza_FD_FormataCampoQuery4()
        Atualiza_FD_FormataCampoQuery5()
        Atualiza_FD_FormataCampoQuery6()
        Atualiza_FD_FormataCampoQuery7()
        Atualiza_FD_FormataCampoQuery8()
        Atualiza_FD_FormataCampoQuery9()
        Atualiza_FD_FormataCampoQuery10()
        Atualiza_FD_FormataCampoQuery11()
        Atualiza_FD_FormataCampoQuery12()
        Atualiza_FD_FormataCampoQuery13()
        Atualiza_FD_FormataCampoQuery64()

        Atualiza_FD_FormataDocumentoQuery1()
        Atualiza_FD_FormataDocumentoQuery2()
        Atualiza_FD_FormataDocumentoQuery3()
        Atualiza_FD_FormataDocumentoQuery4()
        Atualiza_FD_FormataDocumentoQuery5()
        Atualiza_FD_FormataDocumentoQuery6()
        Atualiza_FD_FormataDocumentoQuery7()
        Atualiza_FD_FormataDocumentoQuery8()
        Atualiza_FD_FormataDocumentoQuery9()
        Atualiza_FD_FormataDocumentoQuery10()
        Atualiza_FD_FormataDocumentoQuery11()
        Atualiza_FD_FormataDocumentoQuery13()
        Atualiza_FD_FormataDocumentoQueryConc_Classificacao()

        Atualiza_FD_FormataDocumentoCampoQuery1()
        Atualiza_FD_FormataDocumentoCampoQuery2()
        Atualiza_FD_FormataDocumentoCampoQuery3()
        Atualiza_FD_FormataDocumentoCampoQuery4()
        Atualiza_FD_FormataDocumentoCampoQuery5()
        Atualiza_FD_FormataDocumentoCampoQuery6()
        ' This is the last step, and its Boolean result is discarded. A failed or skipped template
        ' import therefore does not trigger ApplicationExit6 here; the user only sees the message
        ' shown inside funImportaGravaDocBanco.
        funImportaGravaDocBanco()

    End Sub
    ''' <summary>
    ''' Builds one FD_FormataCampoQuery row for query 12, naming the column CI_dsTpRegimeContrato as
    ''' a description-type field. The field number is derived from dsCampoItem and works out to 3.
    ''' That is the same query 12 field 3 that funAtualizaFDFormataDocCampQueryCLP maps to
    ''' 'Tab0012_0003_1'.
    ''' </summary>
    Private Function funCriaCamposQuery12() As Boolean

        ' Any runtime error jumps to the handler at the end, which shows a translated critical
        ' message. Because the result was set to False beforehand, it stays False.
        On Error GoTo funCriaCamposQueryErr
        funCriaCamposQuery12 = False

        Dim objContainerDB As New clsContainerDB
        Dim dsCampoItem As Short
        Dim nrQuery As Integer

        'FD_FormataCampoQuery

        objContainerDB.InicializarDB("FD_FormataCampoQuery", glbDataBaseODBC, enumTipoRelacionamentoDB.enuRelDB_Principal)
        ' The container must be initialised for the table and switched to insert mode before rows
        ' are queued in Data.
        objContainerDB.Servico = enumContainerDBServico.enuinsert

        dsCampoItem = 2
        With objContainerDB.Data

            ' When Data holds no rows, an extra Insert happens before the real row.
            ' funAtualizaFDFormataDocCampQueryCLP uses the same guard.
            If .Count = 0 Then
                .Insert()
            End If

            nrQuery = 12
            ' dsCampoItem starts at 2 and is incremented once before use, so the nrCampo written
            ' is 3.
            dsCampoItem = dsCampoItem + 1
            .Insert()
            .FieldByName("nrQuery").AsInteger = nrQuery
            .FieldByName("nrCampo").AsInteger = dsCampoItem
            .FieldByName("nmCampo").AsString = "CI_dsTpRegimeContrato"
            .FieldByName("dsCampoUsuario").AsString = "Descrição do Regime de Contrato"
            ' tpCampo is set to the description member of enumTipoCampoFD, not the code member.
            .FieldByName("tpCampo").AsInteger = enumTipoCampoFD.enuTipoCampoFD_Descricao  'Enumerado Código/Descrição

        End With

        ' Nothing reaches the database until Executar runs. Its Boolean becomes the function
        ' result, and Exit Function keeps a successful run out of the error handler.
        funCriaCamposQuery12 = objContainerDB.Executar
        Exit Function

funCriaCamposQueryErr:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function
    ''' <summary>
    ''' Stores the file at pardsCaminhoArquivoDOC in the database through supGravaDocumentoBanco,
    ''' keyed by type and document number, with fixed trailing arguments 0 and 1. parnrDocumento is
    ''' narrowed with CShort, so a value above 32767 throws. That throw is caught below and leaves
    ''' the result False.
    ''' </summary>
    Private Function funImportaDocumento(ByVal parCdTipoDocumento As Short, ByVal parnrDocumento As Integer, ByVal pardsCaminhoArquivoDOC As String) As Boolean

        funImportaDocumento = False

        Try
            funImportaDocumento = supGravaDocumentoBanco(pardsCaminhoArquivoDOC, parCdTipoDocumento, CShort(parnrDocumento), 0, 1)
        Catch exc As Exception
            ' Any exception, including that CShort overflow, shows a critical message. The
            ' function then returns False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Imports the template for cdTipoDocumento 7, nrDocumento 9, but only when its stored content
    ''' is null. If a FD_FormataArquivo row exists and sbDocumento is filled, it returns True and
    ''' changes nothing. If the row exists with null content, it looks for CTLICPRE.DOC under
    ''' Documentos, first beside glbPathDatabase and then beside App6.Path, and imports the first
    ''' file found. If the query fails or returns no row, it returns False without importing.
    ''' </summary>
    Private Function funImportaGravaDocBanco() As Boolean
        Dim rstTemp As DAORecordset

        Dim pardsCaminhoArquivoDOC As String = ""
        Dim parCdTipoDocumento As Integer
        Dim parnrDocumento As Integer

        Try
            parCdTipoDocumento = 7
            parnrDocumento = 9

            ' A return value of 0 from supCreateRecordset is treated as success. Any other value
            ' skips everything, and the function returns False. The two integer keys are
            ' concatenated directly into the WHERE clause, and TOP 1 limits the snapshot to a
            ' single row.
            If supCreateRecordset("SELECT TOP 1 FD_FormataArquivo.sbDocumento " & _
                                  "FROM FD_FormataArquivo " & _
                                  "WHERE cdTipoDocumento = " & parCdTipoDocumento & " AND  nrDocumento = " & parnrDocumento, _
                                  glbDaoAbreNormal, Nothing, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, rstTemp) = 0 Then
                If Not rstTemp.EOF Then
                    ' A non-null sbDocumento means the document is already stored. Returning True
                    ' here keeps repeated runs of ChamaAtualizacaoFD from importing the file
                    ' again.
                    If Not IsNull(rstTemp("sbDocumento").Value) Then
                        rstTemp.Close()
                        funImportaGravaDocBanco = True
                        Exit Function
                    Else
                        rstTemp.Close()
                        ' A backslash is added only when the base path lacks one. For example,
                        ' 'C:\Dados' becomes 'C:\Dados\Documentos\', and 'C:\Dados\' becomes
                        ' 'C:\Dados\Documentos\' without a doubled separator.
                        pardsCaminhoArquivoDOC = glbPathDatabase & _
                        IIf(Right(glbPathDatabase, 1) <> "\", "\", "") & _
                            "Documentos\"
                        pardsCaminhoArquivoDOC = pardsCaminhoArquivoDOC & _
                                    "CTLICPRE.DOC"

                        ' An empty string from Dir6 means the file is not at the database-path
                        ' location. The path is then rebuilt the same way from the application
                        ' folder.
                        If Dir6(pardsCaminhoArquivoDOC, vbNormal) = "" Then
                            pardsCaminhoArquivoDOC = ""
                            pardsCaminhoArquivoDOC = App6.Path & _
                            IIf(Right(App6.Path, 1) <> "\", "\", "") & _
                                    "Documentos\"
                            pardsCaminhoArquivoDOC = pardsCaminhoArquivoDOC & _
                                        "CTLICPRE.DOC"
                            ' If the second location also lacks the file, a warning naming the
                            ' last path tried is shown. The function returns False without
                            ' importing anything.
                            If Dir6(pardsCaminhoArquivoDOC, vbNormal) = "" Then
                                supSMsgBox("Não foi encontrado o arquivo: " & pardsCaminhoArquivoDOC, vbExclamation)
                                Exit Function
                            End If
                        End If
                        ' The result comes straight from funImportaDocumento. The Integer type
                        ' code is implicitly converted to that function's Short parameter.
                        funImportaGravaDocBanco = funImportaDocumento(parCdTipoDocumento, parnrDocumento, pardsCaminhoArquivoDOC)
                    End If
                End If
            End If

        Catch exc As Exception
            ' Any exception during the lookup or import shows a critical message and leaves the
            ' result False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Queues fifteen FD_FormataDocumentoCampoQuery rows for cdTipoDocumento 7, nrDocumento 9, all
    ''' with nrSequencia 0 and an empty dsPergunta. The rows cover query 1 (fields 7 and 79), query
    ''' 6 (field 2), query 12 (field 3), query 58 (fields 1–6), query 59 (fields 1–2) and query 60
    ''' (fields 1–3). They are written in one Executar call.
    ''' </summary>
    Private Function funAtualizaFDFormataDocCampQueryCLP() As Boolean

        On Error GoTo funAtualizaFDFormataDocCampQueryCLPErr
        funAtualizaFDFormataDocCampQueryCLP = False

        Dim objContainerDB As New clsContainerDB

        Dim lngCdTipoDocumento As Integer
        Dim lngnrDocumento As Integer
        Dim lngcdEvento As Integer
        'FD_FormataDocumentoCampoQuery
        objContainerDB.InicializarDB("FD_FormataDocumentoCampoQuery", glbDataBaseODBC, enumContainerDB_RelacionamentoDB.enuRelDB_Principal)
        ' Insert mode is set before any row is queued. Executar then writes every queued row as a
        ' new record.
        objContainerDB.Servico = enumContainerDBServico.enuinsert

        ' Type 7 and document 9 are the same keys that funImportaGravaDocBanco uses to look up and
        ' import the template.
        lngCdTipoDocumento = 7
        lngnrDocumento = 9

        With objContainerDB.Data

            ' This is the same empty-Data guard as in funCriaCamposQuery12, with an extra Insert
            ' when Count is 0.
            If .Count = 0 Then .Insert()

            ' Each Insert starts a new row, and the FieldByName assignments that follow fill that
            ' row. A row's field settings must therefore come after its own Insert and before the
            ' next one.
            .Insert()
            .FieldByName("cdTipoDocumento").AsInteger = lngCdTipoDocumento
            .FieldByName("nrDocumento").AsInteger = lngnrDocumento
            .FieldByName("nrSequencia").AsInteger = 0
            .FieldByName("nrQuery").AsInteger = 1
            .FieldByName("nrCampo").AsInteger = 7
            .FieldByName("nmCampoWord").AsString = "Tab0001_0007_1"
            .FieldByName("dsPergunta").AsString = ""

            .Insert()
            .FieldByName("cdTipoDocumento").AsInteger = lngCdTipoDocumento
            .FieldByName("nrDocumento").AsInteger = lngnrDocumento
            .FieldByName("nrSequencia").AsInteger = 0
            .FieldByName("nrQuery").AsInteger = 1
            .FieldByName("nrCampo").AsInteger = 79
            ' This is the only row in this list whose nmCampoWord ends in _2 instead of _1.
            .FieldByName("nmCampoWord").AsString = "Tab0001_0079_2"
            .FieldByName("dsPergunta").AsString = ""

            .Insert()
            .FieldByName("cdTipoDocumento").AsInteger = lngCdTipoDocumento
            .FieldByName("nrDocumento").AsInteger = lngnrDocumento
            .FieldByName("nrSequencia").AsInteger = 0
            .FieldByName("nrQuery").AsInteger = 6
            .FieldByName("nrCampo").AsInteger = 2
            .FieldByName("nmCampoWord").AsString = "Tab0006_0002_1"
            .FieldByName("dsPergunta").AsString = ""

            .Insert()
            .FieldByName("cdTipoDocumento").AsInteger = lngCdTipoDocumento
            .FieldByName("nrDocumento").AsInteger = lngnrDocumento
            .FieldByName("nrSequencia").AsInteger = 0
            .FieldByName("nrQuery").AsInteger = 12
            .FieldByName("nrCampo").AsInteger = 3
            .FieldByName("nmCampoWord").AsString = "Tab0012_0003_1"
            .FieldByName("dsPergunta").AsString = ""

            .Insert()
            .FieldByName("cdTipoDocumento").AsInteger = lngCdTipoDocumento
            .FieldByName("nrDocumento").AsInteger = lngnrDocumento
            .FieldByName("nrSequencia").AsInteger = 0
            ' Query 58 takes six consecutive rows, fields 1 through 6, each named 'Tab0058_' plus
            ' the four-digit field number and '_1'.
            .FieldByName("nrQuery").AsInteger = 58
            .FieldByName("nrCampo").AsInteger = 1
            .FieldByName("nmCampoWord").AsString = "Tab0058_0001_1"
            .FieldByName("dsPergunta").AsString = ""

            .Insert()
            .FieldByName("cdTipoDocumento").AsInteger = lngCdTipoDocumento
            .FieldByName("nrDocumento").AsInteger = lngnrDocumento
            .FieldByName("nrSequencia").AsInteger = 0
            .FieldByName("nrQuery").AsInteger = 58
            .FieldByName("nrCampo").AsInteger = 2
            .FieldByName("nmCampoWord").AsString = "Tab0058_0002_1"
            .FieldByName("dsPergunta").AsString = ""

            .Insert()
            .FieldByName("cdTipoDocumento").AsInteger = lngCdTipoDocumento
            .FieldByName("nrDocumento").AsInteger = lngnrDocumento
            .FieldByName("nrSequencia").AsInteger = 0
            .FieldByName("nrQuery").AsInteger = 58
            .FieldByName("nrCampo").AsInteger = 3
            .FieldByName("nmCampoWord").AsString = "Tab0058_0003_1"
            .FieldByName("dsPergunta").AsString = ""

            .Insert()
            .FieldByName("cdTipoDocumento").AsInteger = lngCdTipoDocumento
            .FieldByName("nrDocumento").AsInteger = lngnrDocumento
            .FieldByName("nrSequencia").AsInteger = 0
            .FieldByName("nrQuery").AsInteger = 58
            .FieldByName("nrCampo").AsInteger = 4
            .FieldByName("nmCampoWord").AsString = "Tab0058_0004_1"
            .FieldByName("dsPergunta").AsString = ""

            .Insert()
            .FieldByName("cdTipoDocumento").AsInteger = lngCdTipoDocumento
            .FieldByName("nrDocumento").AsInteger = lngnrDocumento
            .FieldByName("nrSequencia").AsInteger = 0
            .FieldByName("nrQuery").AsInteger = 58
            .FieldByName("nrCampo").AsInteger = 5
            .FieldByName("nmCampoWord").AsString = "Tab0058_0005_1"
            .FieldByName("dsPergunta").AsString = ""

            .Insert()
            .FieldByName("cdTipoDocumento").AsInteger = lngCdTipoDocumento
            .FieldByName("nrDocumento").AsInteger = lngnrDocumento
            .FieldByName("nrSequencia").AsInteger = 0
            .FieldByName("nrQuery").AsInteger = 58
            .FieldByName("nrCampo").AsInteger = 6
            .FieldByName("nmCampoWord").AsString = "Tab0058_0006_1"
            .FieldByName("dsPergunta").AsString = ""

            .Insert()
            .FieldByName("cdTipoDocumento").AsInteger = lngCdTipoDocumento
            .FieldByName("nrDocumento").AsInteger = lngnrDocumento
            .FieldByName("nrSequencia").AsInteger = 0
            .FieldByName("nrQuery").AsInteger = 59
            .FieldByName("nrCampo").AsInteger = 1
            .FieldByName("nmCampoWord").AsString = "Tab0059_0001_1"
            .FieldByName("dsPergunta").AsString = ""

            .Insert()
            .FieldByName("cdTipoDocumento").AsInteger = lngCdTipoDocumento
            .FieldByName("nrDocumento").AsInteger = lngnrDocumento
            .FieldByName("nrSequencia").AsInteger = 0
            .FieldByName("nrQuery").AsInteger = 59
            .FieldByName("nrCampo").AsInteger = 2
            .FieldByName("nmCampoWord").AsString = "Tab0059_0002_1"
            .FieldByName("dsPergunta").AsString = ""

            .Insert()
            .FieldByName("cdTipoDocumento").AsInteger = lngCdTipoDocumento
            .FieldByName("nrDocumento").AsInteger = lngnrDocumento
            .FieldByName("nrSequencia").AsInteger = 0
            .FieldByName("nrQuery").AsInteger = 60
            .FieldByName("nrCampo").AsInteger = 1
            .FieldByName("nmCampoWord").AsString = "Tab0060_0001_1"
            .FieldByName("dsPergunta").AsString = ""

            .Insert()
            .FieldByName("cdTipoDocumento").AsInteger = lngCdTipoDocumento
            .FieldByName("nrDocumento").AsInteger = lngnrDocumento
            .FieldByName("nrSequencia").AsInteger = 0
            .FieldByName("nrQuery").AsInteger = 60
            .FieldByName("nrCampo").AsInteger = 2
            .FieldByName("nmCampoWord").AsString = "Tab0060_0002_1"
            .FieldByName("dsPergunta").AsString = ""

            .Insert()
            .FieldByName("cdTipoDocumento").AsInteger = lngCdTipoDocumento
            .FieldByName("nrDocumento").AsInteger = lngnrDocumento
            .FieldByName("nrSequencia").AsInteger = 0
            .FieldByName("nrQuery").AsInteger = 60
            .FieldByName("nrCampo").AsInteger = 3
            .FieldByName("nmCampoWord").AsString = "Tab0060_0003_1"
            .FieldByName("dsPergunta").AsString = ""

        End With

        ' Executar writes all queued rows. Its Boolean returns to
        ' Atualiza_FD_FormataDocumentoCampoQuery6, where False leads to ApplicationExit6.
        funAtualizaFDFormataDocCampQueryCLP = objContainerDB.Executar()
        Exit Function

' The error handler shows a translated critical message. The result keeps the False set at entry,
' so the caller treats it as a failure.
funAtualizaFDFormataDocCampQueryCLPErr:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function


End Module
