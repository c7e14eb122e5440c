' Seeds the FD_FormataCampoQuery table with the field layout of several numbered queries, one
' INSERT per field, giving the query number, the field's position within that query, its column
' name, the caption shown to the user and a type code. Both routines follow the same cycle. Each
' builds a statement in the shared global glbSQL, runs it through supExecutaSQL against
' glbDataBaseODBC, and ends the application through VB6Methods.ApplicationExit6 as soon as one
' statement reports failure. Atualiza_FD_FormataCampoQuery11 writes queries 50 and 51, and
' Atualiza_FD_FormataCampoQuery12 writes queries 52 to 56. Rows are sent strictly in the order
' listed.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Module modCAMPOSFD


    '-----------------------------------------------------------------------------------
    Public Sub Atualiza_FD_FormataCampoQuery11()
        ' The first assignment replaces whatever glbSQL held from any earlier caller, and the
        ' second appends the VALUES clause. The leading space on each part keeps the joined text
        ' from running tokens together. The column order here must match the value order below:
        ' query number, field position, column name, caption, type code.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Every value, numbers included, is written as a quoted literal. Captions sit inside
        ' single quotes, so a new caption containing an apostrophe must double it or the statement
        ' text breaks.
        glbSQL = glbSQL & " VALUES ('50','1','nmEmpresa','Nome da Empresa do Tempo Anterior','10')"

        ' A False result from supExecutaSQL stops the whole application at once. Rows already
        ' inserted by earlier statements are not undone here, so a rerun after a failure begins by
        ' repeating them. The arguments 0 and glbDataBaseODBC are the same in every call in this
        ' module.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The period's start and end take positions 2 and 3, ahead of the day counts at positions
        ' 4 to 6.
        glbSQL = glbSQL & " VALUES ('50','2','dtDe','Data de Início do Período','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('50','3','dtAte','Data de Término do Período','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('50','4','nrDias','Número Total de Dias do Período','3')"
        ' Within query 50, nrCampo runs from 1 to 10 with no gaps. A new field for this query
        ' would take position 11 unless the existing positions are shifted.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('50','5','nrConcomitante','Número de Dias Concomitantes do Período','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('50','6','nrLiquido','Número de Dias Líquido do Período','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Positions 7 to 10 split the earlier period into days, months, years and a day total.
        ' nmCampo is stored exactly as typed, capitals included, so code matching these names must
        ' use the same spelling.
        glbSQL = glbSQL & " VALUES ('50','7','NrDiasTempoAnterior','Dias Período Tempo Anterior','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('50','8','NrMesesTempoAnterior','Meses Período Tempo Anterior','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('50','9','nrAnosTempoAnterior','Anos Período Tempo Anterior','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('50','10','nrTotalDiasTempoAnterior','Total Dias Tempo Anterior','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 51 restarts numbering at 1 because nrCampo is a position within one nrQuery, not
        ' across the table. The numeric totals of this query use type '7', while the text fields
        ' at positions 4, 5, 7 and 8 use '12'.
        glbSQL = glbSQL & " VALUES ('51','1','nrTotalDias','Total de Dias do Tempo Anterior','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('51','2','nrTotalConcomitante','Total de Dias Concomitantes do Tempo Anterior','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('51','3','nrTotalLiquido','Total de Dias Líquido do Tempo Anterior','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The space after the comma lies outside the quotes, so the stored caption has no leading
        ' space. The same holds for the later statements written this way.
        glbSQL = glbSQL & " VALUES ('51','4','dsTotalLiquidoExtenso', 'Tempo Anterior Total Líquido por Extenso','12')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('51','5','dsTotalLiquidoDescritivo', 'Tempo Anterior Total Líquido Descritivo','12')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('51','6','nrTotalAposentadoria','Tempo Aposentadoria','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('51','7','dsTotalAposentadoriaDescritivoExt', 'Tempo Aposentadoria por Extenso','12')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('51','8','dsTotalAposentadoriaDescritivo', 'Tempo Aposentadoria Descritivo','12')"
        ' This is the eighteenth and last insert of the routine (ten rows for query 50, eight for
        ' query 51). A failure here still ends the application after the seventeen earlier rows
        ' have been sent.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

    End Sub

    '-----------------------------------------------------------------------------------
    Public Sub Atualiza_FD_FormataCampoQuery12()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Same build, execute and exit-on-failure cycle, for queries 52 to 56.
        ' Atualiza_FD_FormataCampoQuery11 writes none of these, so the two routines never insert
        ' the same (nrQuery, nrCampo) pair, whatever order they run in.
        glbSQL = glbSQL & " VALUES ('52','1','cdOrgaoEmpresaINSS','Orgão/Empresa/INSS','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('52','2','dtPeriodo','Período','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('52','3','nrTempoLiquido','Tempo Líquido','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 53 has only two fields, at positions 1 and 2, both with type code '8'.
        glbSQL = glbSQL & " VALUES ('53','1','nrPeriodoContagem','Período de Contagem','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('53','2','dsContagem','Descrição da Contagem','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 54 likewise holds two fields, starting again at position 1.
        glbSQL = glbSQL & " VALUES ('54','1','nrPeriodoFicticio','Período Fictício','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The column name contains an accented í and is stored exactly as written, so anything
        ' reading it back by name must match that spelling character for character.
        glbSQL = glbSQL & " VALUES ('54','2','dsPeríodoFicticio','Descrição Tempo Fictício','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 55 has a single field, at position 1.
        glbSQL = glbSQL & " VALUES ('55','1','dsConcessao','Descrição da Concessão','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 56 holds three fields, all with type '7', and is the last query this module
        ' writes.
        glbSQL = glbSQL & " VALUES ('56','1','nrComputoTotal','Computo Total','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('56','2','nrQuinquenio', 'Quinquenio','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' ======================================================================
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('56','3','vlTotalINSS', 'Total/INSS','7')"
        ' This is the eleventh insert of the routine. A False result here still ends the
        ' application after the ten earlier rows have been executed. Running either routine twice
        ' repeats every insert, and whatever the database does with a repeat, a False result ends
        ' the run.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
    End Sub

End Module
