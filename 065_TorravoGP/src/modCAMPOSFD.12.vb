' Adds display metadata for query columns to FD_FormataCampoQuery and relabels one existing entry.
' Each row links a query number and column position to a column name, a user-facing label and a
' type code. Every statement is built in the shared glbSQL string and run through supExecutaSQL on
' glbDataBaseODBC. When that returns False, ApplicationExit6 is called before the next statement
' is built. Nothing checks whether a row exists before inserting it, so a second run depends on
' the table's constraints and on what supExecutaSQL returns.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Module modCAMPOSFD
#Region "FD_FormataCampoQuery"
    ''' <summary>
    ''' Runs fourteen INSERTs and one UPDATE in a fixed order. Query 23 gets columns 23–24, query 32
    ''' gets 8–9, query 49 gets 1–6 and query 62 gets 1–5.
    ''' </summary>
    Public Sub Atualiza_FD_FormataCampoQuery9()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('23','23','nmBairro','Bairro da Filial','10')"
        ' This check follows every statement. Because glbSQL is overwritten for the next
        ' statement, a failed command's text stays available only until the next assignment.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('23','24','CI_CNPJ_N','Número de CNPJ (99.999.999/9999-9)','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        ' The UPDATE changes only column 22 of query 23. It writes the CNPJ mask without dots,
        ' while the column 24 inserted just above keeps the dotted mask. If no row matches,
        ' nothing changes.
        glbSQL = " UPDATE FD_FormataCampoQuery SET dsCampoUsuario = 'Número de CNPJ (99999999/9999-9)'"
        glbSQL = glbSQL & " where nrQuery = 23 and nrCampo = 22 "
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()


        ' All values are passed as quoted literals, including the numeric-looking nrQuery, nrCampo
        ' and tpCampo. The UPDATE's WHERE clause uses unquoted numbers instead.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('32','8','dsNatureza','Natureza do Evento','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('32','9','dsObservacao','Anotações','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('49','1','cdGrupoIndicador','Código do Grupo do Indicador Funcional','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('49','2','dsGrupoIndicador','Descrição do Grupo do Indicador Funcional','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' cdIndicador takes type code 3. Every other query 49 column takes 10.
        glbSQL = glbSQL & " values ('49','3','cdIndicador','Código do Indicador Funcional','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery ( nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('49','4','dsIndicador','Descrição do Indicador Funcional','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('49','5','nrSequencia','Código da Sequência do Indicador Funcional','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('49','6','dsSequencia','Descrição da Sequência do Indicador Funcional','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        ' Query 62 statements are written on one line each but use the same column list and
        ' failure check as the two-line statements above.
        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('62','1','cdOcorrencia','Código do Evento','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('62','2','dsOcorrencia','Descrição do Evento','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        ' dtEventoOcorrencia and dtFimOcorrencia form a start and end pair at positions 3 and 4.
        ' Both take type code 10.
        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('62','3','dtEventoOcorrencia','Data de Início','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('62','4','dtFimOcorrencia','Data de Término','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        ' This is the last statement. It runs only after every statement above has been built and
        ' checked in turn.
        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('62','5','dsNivel','Descrição da Ocorrência','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

    End Sub
#End Region
End Module
