' Registers field-description rows in the FD_FormataCampoQuery table for several query numbers,
' one hard-coded INSERT at a time over the glbDataBaseODBC connection. Each statement is built in
' the shared global glbSQL, which is overwritten before every execution, so after either routine
' it holds only the last INSERT issued. Every execution goes through supExecutaSQL, and a False
' result is passed straight to VB6Methods.ApplicationExit6 rather than returned to the caller.
' Atualiza_FD_FormataCampoQuery13 also chains to funCriaCamposQuery58 through 61 and
' funCriaCamposQuery12, adding rows for queries 63 and 2 only when those calls succeed;
' Atualiza_FD_FormataCampoQuery64 is a flat list for query 64.
Imports SULibrary
Imports VBLibrary

Partial Public Module modCAMPOSFD

    ''' <summary>
    ''' Inserts sixteen field rows for query 57 (nrCampo 1 to 16), then calls the other creation
    ''' functions, and only after they succeed adds four rows for query 63 and three for query 2.
    ''' Nothing checks for existing rows first, so a second run issues every INSERT again and the
    ''' outcome depends on the table's own constraints.
    ''' </summary>
    Public Sub Atualiza_FD_FormataCampoQuery13()
        ' Each row supplies nrQuery, nrCampo (numbered from 1 within each query), nmCampo, the
        ' Portuguese description dsCampoUsuario and tpCampo; all five values are written as quoted
        ' string literals, the numeric-looking ones included.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('57','1','NrPeriodo','Número do Período Aquisitivo','3')"
        ' The result is checked right after each statement, so ApplicationExit6 is called at the
        ' row that failed, ahead of any later INSERT in this routine.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('57','2','DtInicioPeriodo','Início do Período Aquisitivo','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('57','3','DtFimPeriodo','Fim do Período Aquisitivo','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('57','4','DtInicioConcessao','Início do Período de Concessão','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('57','5','DtFimConcessao','Fim do Período de Concessão','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('57','6','NrDiasFeriasConcedidas','Número de Dias de Férias','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('57','7','NrDiasAbonoConcedidas','Número de Dias de Abono Pecuniário','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('57','8','NrDiasFeriasDireito','Quantidade de Dias de Férias de Direito','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('57','9','NrDiasPerdeAfastamento','Quantidade de Dias Perdidos no Afastamento','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('57','10','NrDiasPerdeAusencia','Quantidade de Dias Perdidos nas Faltas','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('57','11','NrDiasAusencia','Número de Faltas no Período','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('57','12','NrDiasAfastamento','Número de Dias Afastado no Período','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('57','13','DtRetornoFerias','Data de Retorno de Férias','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('57','14','dsTexto','Texto','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('57','15','dsTextoparaDepartamento','Texto para Departamento','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('57','16','dsLotacaoTodosNiveis','Descrição de todos os Níveis da Lotação','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        ' AndAlso evaluates left to right and stops at the first False: if funCriaCamposQuery59
        ' returns False, funCriaCamposQuery60 and 61 are never called and control goes to the Else
        ' branch. The query 57 rows above have already been executed by the time this test runs.
        If funCriaCamposQuery58() AndAlso funCriaCamposQuery59() AndAlso funCriaCamposQuery60() AndAlso funCriaCamposQuery61() Then

            ' Reached only when funCriaCamposQuery58, 59, 60 and 61 have all returned True; each
            ' of these single-line statements gets the same per-statement check as above.
            glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('63','1','DtInicio','Data de Início na Função','10')"
            If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

            glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('63','2','DtFim','Data de Fim na Função','10')"
            If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

            glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('63','3','cdFuncao','Código da Função(Cargo)','3')"
            If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

            glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('63','4','DsCargo','Descrição da Função(Cargo)','10')"
            If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

            ' funCriaCamposQuery12 runs only after the four query 63 rows have been executed, so
            ' its work is always ordered after them; a False return skips the query 2 rows and
            ' goes to the Else branch.
            If funCriaCamposQuery12() Then
                glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
                ' The nrCampo values 135, 136 and 137 are fixed in the text, so any existing query
                ' 2 rows with those numbers would sit alongside or clash with them depending on
                ' the table's keys.
                glbSQL = glbSQL & " values ('2','135','dgAgenciaBancoCheque','Dígito Agência Banco Cheque','10')"
                If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

                glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
                glbSQL = glbSQL & " values ('2','136','dgAgenciaContaCorrente','Dígito Agência Conta Corrente','10')"
                If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

                glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
                glbSQL = glbSQL & " values ('2','137','dgAgenciaContaFgts','Dígito Agência Conta Fgts','10')"
                If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()
            Else
                ' Reached only when funCriaCamposQuery12 returns False; no query 2 row is
                ' attempted on this path.
                Call VB6Methods.ApplicationExit6()
            End If
        Else
            ' Reached when any of funCriaCamposQuery58 to 61 returns False; neither the query 63
            ' nor the query 2 rows are attempted on this path.
            Call VB6Methods.ApplicationExit6()
        End If


    End Sub

    ''' <summary>
    ''' Inserts nineteen field rows for query 64 (nrCampo 1 to 19) in order, with no preceding
    ''' function calls to gate them; each statement is still checked and routed to ApplicationExit6
    ''' on failure.
    ''' </summary>
    Public Sub Atualiza_FD_FormataCampoQuery64()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('64','1','dsTipoConcurso','Tipo do Concurso','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('64','2','cdNroAno','Número e Ano do Concurso','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('64','3','nrConcurso','Número do Concurso','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('64','4','anoConcurso','Ano do Concurso','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('64','5','cdCargo','Cargo','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('64','6','dsCargo','Descrição do Cargo','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('64','7','cdFuncao','Cargo Função','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('64','8','dsFuncao','Descrição da Função','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('64','9','dsNome','Nome do Candidato','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        ' Per their descriptions, nrCPF, CI_CPF_CANDIDATO and CI_CPF_CANDIDATO_ZEROS present the
        ' same number three ways, so each has its own nrCampo (10, 11, 12) and tpCampo, and
        ' changing one row leaves the other two untouched.
        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('64','10','nrCPF','Número CPF','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('64','11','CI_CPF_CANDIDATO','Número CPF (Formatado)','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('64','12','CI_CPF_CANDIDATO_ZEROS','Número CPF (0 Esq)','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('64','13','NR_RG','RG do Candidato','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('64','14','nrClassificacao','Classificação','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('64','15','nrNota','Nota','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('64','16','cdInscricao','Número de Inscrição','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('64','17','dsTipoDeficiencia','Descrição da Deficiência','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('64','18','dsObs','Observação','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        ' The only row in query 64 with tpCampo '8', the value every Dt-prefixed row in query 57
        ' also uses; a field added after it would continue the sequence at nrCampo 20.
        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) Values ('64','19','DtPrevistaPosse','Data Prevista para Posse','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

    End Sub

End Module
