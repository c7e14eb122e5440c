' Fills the FD_FormataCampoQuery table with field-description rows for queries 5 through 16, one
' INSERT statement per field, 69 in all. Each row ties a query number and a field position within
' that query to a column name, a Portuguese label and a type code, and every value is written as a
' quoted literal. The single method builds each statement in the shared glbSQL string, runs it
' through supExecutaSQL against glbDataBaseODBC, and ends the application as soon as one statement
' reports failure. Statements run strictly in source order, so a failure leaves the earlier rows
' in the table and skips all the later ones.
Option Strict Off
Option Explicit On

Imports System.Data.Odbc
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUIO
Partial Module modCAMPOSFD

    ''' <summary>
    ''' Takes no parameters and returns nothing; its only effects are the inserted rows or the end
    ''' of the program. It never checks whether a row already exists, so a second call sends the
    ''' same 69 statements again. Whether those are accepted then depends on the table's own
    ''' constraints, and any rejected insert ends the application.
    ''' </summary>
    Sub Atualiza_FD_FormataCampoQuery3()

        ' Every statement repeats the same column list, so the five values map by position:
        ' nrQuery, nrCampo, nmCampo, dsCampoUsuario, tpCampo. In this method query 5 starts at
        ' field 10 and runs without gaps up to field 24.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' glbSQL is reassigned on the line above rather than appended to, so no text from the
        ' previous statement carries over. This line only adds the VALUES clause. Numeric-looking
        ' values such as '5' and '10' are also sent as quoted strings, so any conversion to the
        ' column types is left to the database.
        glbSQL = glbSQL & " values ('5','10','dtPublicacao','Data Publicação','8')"
        ' The result of supExecutaSQL is used as a success flag. The 0 and glbDataBaseODBC
        ' arguments are identical in all 69 calls, so changing either one means editing every
        ' block.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' This stops the whole application instead of skipping the row, so none of the later
            ' inserts runs. This method does not undo rows written by earlier successful calls, so
            ' a partial set of rows can remain.
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' Each block has the same shape, and a new field is added by copying one: set the column
        ' list, append the values, execute, and exit on failure. Field 11 follows field 10 of the
        ' same query.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('5','11','cdAtoPessoal','Código Ato Pessoal','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The type code is copied into tpCampo as written. This method does not read, check or map
        ' it.
        glbSQL = glbSQL & " values ('5','12','cdReferencia','Código Referência','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' nmCampo keeps the exact letter case written here, for example DtFinalValidade with a
        ' capital D next to dtPublicacao. Anything that later matches these names against real
        ' columns gets them exactly as stored.
        glbSQL = glbSQL & " values ('5','13','DtFinalValidade','Data Final Validade','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('5','14','NrOcorrencia','Número Ocorrência','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Fields 15 and 16 of query 5 have the same column name and label. Only nrCampo tells the
        ' two rows apart.
        glbSQL = glbSQL & " values ('5','15','nrDocumentoLegal','Número Documento Legal','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('5','16','nrDocumentoLegal','Número Documento Legal','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The label is stored exactly as written, accented characters included. The statement text
        ' is passed through without any escaping step.
        glbSQL = glbSQL & " values ('5','17','dtAnoDocumentoLegal','Ano Documento Legal','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('5','18','cdTipoDocumentoLegal','Código Tipo Documento Legal','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('5','19','cdTipoEfetividade','Código Tipo Efetividade','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Within a query the rows go in increasing nrCampo order, one step at a time. After this
        ' row query 5 has fields 10 to 20.
        glbSQL = glbSQL & " values ('5','20','sqMovimento','Sequência Movimento','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('5','21','cdTipoMovimentoAto','Código Tipo Movimento Ato Legal','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('5','22','dtInicioValidade','Data Início Validade','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The label may be longer than the column name suggests, as in 'Data Emissão Ato Legal'
        ' for dtEmissao. The two strings are set independently.
        glbSQL = glbSQL & " values ('5','23','dtEmissao','Data Emissão Ato Legal','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' This is the last field of query 5 in this method. The next statement starts query 6.
        glbSQL = glbSQL & " values ('5','24','nrOficial','Número Oficial','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 6 starts at field 1 and runs without gaps to field 25, so it has 25 rows, the most
        ' of any query here.
        glbSQL = glbSQL & " values ('6','1','CdCargo','Código Cargo','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('6','2','DsCargo','Descrição Cargo','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('6','3','CdCargoPromocao','Código Cargo Promocao','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('6','4','NrLeiCargo','Número Lei Cargo','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('6','5','DtLeiCargo','Data Lei Cargo','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' QtVagas is one of the rows in query 6 with type code '4', together with CdTribunal,
        ' cdCboCargo and cdGrupoCboCargo.
        glbSQL = glbSQL & " values ('6','6','QtVagas','Quantidade de Vagas','4')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('6','7','nrMesesPromocao','Número Meses Promoção','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('6','8','TpCargo','Tipo Cargo','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('6','9','cdCargoGrupo','Código Cargo Grupo','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Long labels such as this one are written in full in the statement. No labels are
        ' truncated or shortened in this method.
        glbSQL = glbSQL & " values ('6','10','cdEstruturaSalarialPromocao','Código Estrutura Salarial Promoção','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('6','11','cdGrupoFaixaSalarialPromocao','Código Grupo Faixa Salarial Promoção','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('6','12','nrSequenciaFaixaPromocao','Número Sequência Faixa Promoção','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' None of the labels contains an apostrophe. A label with one would need it written as two
        ' single quotes, because the text goes straight into the SQL literal.
        glbSQL = glbSQL & " values ('6','13','sgCargo','Sigla do Cargo','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('6','14','CdTribunal','Código Tribunal','4')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('6','15','dtDesativacao','Data Desativação Cargo','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('6','16','inQuadroVagas','Indicador Quadro Vagas','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' NrDocumentoLegal here starts with a capital N, while the same name in query 5 starts
        ' with a lowercase n. Each row stores its own spelling.
        glbSQL = glbSQL & " values ('6','17','NrDocumentoLegal','Número Documento Legal','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' cdAtoPessoal is field 11 of query 5 with type '7', and here it is field 18 of query 6
        ' with type '3'. The type code therefore belongs to each query row, not to the column
        ' name.
        glbSQL = glbSQL & " values ('6','18','cdAtoPessoal','Código Ato Pessoal','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('6','19','cdCboCargo','Código Cbo Cargo','4')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('6','20','cdGrupoCboCargo','Código Grupo Cbo Cargo','4')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('6','21','cdTipoDocumentoLegal','Código Tipo Documento Legal','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The label here differs from the one given to dtAnoDocumentoLegal in query 5, and both
        ' are kept as written.
        glbSQL = glbSQL & " values ('6','22','DtAnoDocumentoLegal','Data Ano Documento Legal','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('6','23','dsTipoCargo','Descrição Tipo Cargo','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('6','24','dsCargoGrupo','Descrição Grupo Cargo','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' This ends query 6 at field 25. From here on, each query restarts its field numbering at
        ' 1.
        glbSQL = glbSQL & " values ('6','25','dsGrupoCboCargo','Descrição Grupo Cbo Cargo','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 7 has just two rows, a code field and a description field. Queries 10 through 15
        ' follow the same two-row pattern.
        glbSQL = glbSQL & " values ('7','1','cdEstadoCivil','Código Estado Civil','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('7','2','dsEstadoCivil','Descrição Estado Civil','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 8 has seven fields, numbered 1 to 7, and mixes Local and Lotação columns in a
        ' single query.
        glbSQL = glbSQL & " values ('8','1','cdLocal','Código Local','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('8','2','dsLocal','Descrição Local','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' This is the longest label in query 8. It is stored unchanged, whatever display width a
        ' reader of the table may use.
        glbSQL = glbSQL & " values ('8','3','cdLocalDestino','Código Local Destino para Local Desativado','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('8','4','cdLotacao','Código Lotação','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The label starts with a lowercase letter, unlike the other labels in this query. The
        ' stored value keeps that exactly.
        glbSQL = glbSQL & " values ('8','5','nmLotacao','descrição Lotação','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('8','6','sgLotacao','Sigla Lotação','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' This is the last field of query 8. Query 9 follows with four fields.
        glbSQL = glbSQL & " values ('8','7','nrNivel','Número Nível Lotação','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The column name and the label are separate strings, and nothing in this method checks
        ' that they describe the same thing.
        glbSQL = glbSQL & " values ('9','1','cdOcorrencia','Código do Grau de Instrução','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('9','2','dsOcorrencia','Descrição do Grau Instrução','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The type code for each row is exactly what appears in its values list. Two date-named
        ' fields can carry different codes, as dtConclusao here and dtPublicacao in query 5 show.
        glbSQL = glbSQL & " values ('9','3','dtConclusao','Data de Conclusão','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('9','4','dsCurso','Curso do Grau de Instrução','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' From this point the query number has two digits. It is still sent as a quoted literal
        ' like the single-digit numbers above.
        glbSQL = glbSQL & " values ('10','1','cdNacionalidade','Código Nacionalidade','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('10','2','dsNacionalidade','Descrição Nacionalidade','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 11 has two rows, field 1 for the code and field 2 for the name.
        glbSQL = glbSQL & " values ('11','1','cdSindicato','Código Sindicato','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('11','2','dsSindicato','Nome Sindicato','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 12 follows the code-then-description pattern with fields 1 and 2.
        glbSQL = glbSQL & " values ('12','1','cdVinculoEmpregaticio','Código Vínculo Empregatício','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('12','2','dsVinculoEmpregaticio','Descrição Vínculo Empregatício','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 13 has two rows, a code and a description, numbered 1 and 2.
        glbSQL = glbSQL & " values ('13','1','cdVinculoRais','Código Vínculo Rais','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('13','2','dsVinculoRais','Descrição Vínculo Rais','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 14 has two rows, numbered 1 and 2.
        glbSQL = glbSQL & " values ('14','1','cdAdmissao','Código Tipo Admissão','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('14','2','dsAdmissao','Descrição Tipo Admissão','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 15 is the last two-row query in this method, with fields 1 and 2.
        glbSQL = glbSQL & " values ('15','1','cdDesligamento','Código Tipo Desligamento','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('15','2','dsDesligamento','Descrição Tipo Desligamento','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 16 has four fields and is the last query this method inserts. Its code field uses
        ' type '10', not the '3' used by the other code fields from query 7 onward.
        glbSQL = glbSQL & " values ('16','1','cdFaixaSalarial','Código Faixa Salarial','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('16','2','dsFaixaSalarial','Descrição Faixa Salarial','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('16','3','sgFaixaSalarial','Sigla Faixa Salarial','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' This is the only row in the method with type code '5'. Once it succeeds, the method
        ' returns normally, and glbSQL still holds this last statement text for any later reader
        ' of that shared variable.
        glbSQL = glbSQL & " values ('16','4','vlFaixaSalarial','Valor Faixa Salarial','5')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' When this last call fails, the exit happens after the 68 earlier rows have already
            ' been inserted.
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

    End Sub

End Module
