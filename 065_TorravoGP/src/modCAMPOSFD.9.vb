' Seeds the FD_FormataCampoQuery table with the field layout of several queries, one row per
' field, keyed by nrQuery and a position nrCampo, with a column name, a user-facing label and a
' tpCampo code. A single method runs the inserts one after another in a fixed order. Each time it
' rebuilds the shared glbSQL string in two steps and passes it to supExecutaSQL on the
' glbDataBaseODBC connection. Any insert that reports failure leads to a call to
' VB6Methods.ApplicationExit6. The module is partial, and glbSQL, glbDataBaseODBC and
' supExecutaSQL are declared outside this file.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Public Module modCAMPOSFD

    ''' <summary>
    ''' Inserts 67 rows for queries 26, 27, 28, 29, 30, 32, 31 and 33, in that order, and takes no
    ''' parameters. Every row reuses glbSQL, so afterwards that global holds only the last
    ''' statement. No DELETE or existence check runs first, so a second call sends the same 67
    ''' inserts again. Whether those rows are rejected or duplicated depends on the table's keys.
    ''' </summary>
    Public Sub Atualiza_FD_FormataCampoQuery6()

        ' The column list is repeated word for word in every block. The values are positional, so
        ' nrQuery, nrCampo, nmCampo, dsCampoUsuario and tpCampo must keep the same order in the
        ' column list and in the values tuple.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Every value is sent as a quoted string literal, including the numeric-looking nrQuery,
        ' nrCampo and tpCampo, so the database converts them to the column types. Text is
        ' concatenated without escaping, so a label containing a single quote would end the
        ' literal early and make the statement fail.
        glbSQL = glbSQL & " values ('26','1','CdPessoa','Código Pessoa','7')"
        ' A False result from supExecutaSQL takes this branch. The second argument is 0 in every
        ' call here. Each insert is checked on its own, and no transaction is opened in this
        ' method, so the rows written before a failing insert are not removed here.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' No Exit Sub follows this call, so the remaining inserts are skipped only if
            ' ApplicationExit6 does not return to this method.
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Within query 26, nrCampo runs from 1 to 20 with no gaps. Each block sets the position by
        ' hand, so a field inserted in the middle means renumbering every later block of that
        ' query.
        glbSQL = glbSQL & " values ('26','2','CdDependente','Código Dependente','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' In this query, tpCampo '3' goes to the code and indicator columns, except CdPessoa and
        ' cdPessoaDependente, which carry '7'.
        glbSQL = glbSQL & " values ('26','3','CdGrauDependencia','Código Grau Dependência','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('26','4','InEstuda','Indicador Estuda','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('26','5','InTrabalha','Indicador Trabalha','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' cdMotivoFimRelacao and cdMotivoInicioRelacao sit at positions 6 and 7, ahead of the two
        ' relation dates at 9 and 10. The positions follow the order of these blocks, not the
        ' start/end pairing.
        glbSQL = glbSQL & " values ('26','6','cdMotivoFimRelacao','Código Motivo Fim Relação','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('26','7','cdMotivoInicioRelacao','Código Motivo Início Relação','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('26','8','cdPessoaDependente','Código Pessoa Dependente','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The date columns of queries 26 to 32 carry tpCampo '8'. Besides these two, that covers
        ' dtNascimento, dtRegistro, dtInicio, dtFim, DtInicioAfastamento, DtFimAfastamento and
        ' dtEventoOcorrencia.
        glbSQL = glbSQL & " values ('26','9','DtFimRelacao','Data Fim Relação','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('26','10','DtInicioRelacao','Data Início Relação','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Name and description columns carry tpCampo '10'. tpSexoDependente on the next insert
        ' also uses '10'.
        glbSQL = glbSQL & " values ('26','11','nmDependente','Nome Dependente','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('26','12','tpSexoDependente','Tipo Sexo Dependente','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('26','13','dtNascimento','Data Nascimento','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' nmCampo is stored exactly as written, prefix and casing included. The same style of
        ' column appears with different casing across blocks, such as CdPessoa next to
        ' cdPessoaDependente.
        glbSQL = glbSQL & " values ('26','14','CI_nrRegistro','Número Registro','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' nrLivro and nrFolha carry '7', like CI_nrRegistro before them and CdPessoa at position
        ' 1.
        glbSQL = glbSQL & " values ('26','15','nrLivro','Número Livro','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('26','16','nrFolha','Número Folha','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('26','17','nmCartorio','Nome Cartório','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' dtRegistro takes '8' like the other dates of this query, even though it sits among the
        ' registry fields at position 18.
        glbSQL = glbSQL & " values ('26','18','dtRegistro','Data Registro','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' cdTipoDeficiencia and cdDeficiente at positions 19 and 20 both use '3', even though one
        ' label reads Tipo and the other Indicador.
        glbSQL = glbSQL & " values ('26','19','cdTipoDeficiencia','Tipo Deficiência','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('26','20','cdDeficiente','Indicador Deficiente','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' Field 20 closes query 26, and the next block starts query 27.
            VB6Methods.ApplicationExit6()
        End If

        '''''' ***** FIM Dependentes *****

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 27 repeats query 26 field for field: the same 20 nmCampo values, labels and
        ' tpCampo codes at the same nrCampo positions. A change to one list leaves the other as it
        ' was unless both are edited.
        glbSQL = glbSQL & " values ('27','1','CdPessoa','Código Pessoa','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('27','2','CdDependente','Código Dependente','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('27','3','CdGrauDependencia','Código Grau Dependência','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('27','4','InEstuda','Indicador Estuda','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('27','5','InTrabalha','Indicador Trabalha','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('27','6','cdMotivoFimRelacao','Código Motivo Fim Relação','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('27','7','cdMotivoInicioRelacao','Código Motivo Início Relação','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('27','8','cdPessoaDependente','Código Pessoa Dependente','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' As in query 26, positions 9 and 10 hold the end date before the start date.
        glbSQL = glbSQL & " values ('27','9','DtFimRelacao','Data Fim Relação','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('27','10','DtInicioRelacao','Data Início Relação','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Accented characters in the labels go into the SQL text unchanged. How they end up stored
        ' depends on the source file encoding and on the ODBC connection.
        glbSQL = glbSQL & " values ('27','11','nmDependente','Nome Dependente','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('27','12','tpSexoDependente','Tipo Sexo Dependente','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('27','13','dtNascimento','Data Nascimento','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('27','14','CI_nrRegistro','Número Registro','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('27','15','nrLivro','Número Livro','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Positions 14 to 16 again carry '7' for the registry, book and page numbers, matching
        ' query 26.
        glbSQL = glbSQL & " values ('27','16','nrFolha','Número Folha','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('27','17','nmCartorio','Nome Cartório','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('27','18','dtRegistro','Data Registro','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('27','19','cdTipoDeficiencia','Tipo Deficiência','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Field 20 ends query 27 at the same count as query 26.
        glbSQL = glbSQL & " values ('27','20','cdDeficiente','Indicador Deficiente','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        'FALTA 
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 28 holds five fields. cdAusencia and nrDias carry '3', dsAusencia carries '10',
        ' and the two dates carry '8'.
        glbSQL = glbSQL & " values ('28','1','cdAusencia','Código da Falta','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('28','2','dsAusencia','Descrição da Falta','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('28','3','dtInicio','Data de início da Falta','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('28','4','dtFim','Data de Fim da Falta','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The label says nrDias follows the interval between dtInicio and dtFim. This table stores
        ' only the label and tpCampo, and nothing in this method computes that count.
        glbSQL = glbSQL & " values ('28','5','nrDias','Número de dias conforme o intervalo das datas','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        '''''' ***** Afastamento Pessoal *****

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 29 has four fields in this order: a code, a description and two dates, typed '3',
        ' '10', '8' and '8'.
        glbSQL = glbSQL & " values ('29','1','cdMotivoAfastamento','Código do Motivo do Afastamento','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('29','2','dsAfastamento','Descrição do Motivo do Afastamento','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' DtInicioAfastamento and DtFimAfastamento use a capital D, while query 28 writes its
        ' dates as dtInicio and dtFim.
        glbSQL = glbSQL & " values ('29','3','DtInicioAfastamento','Data de Início do Afastamento','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('29','4','DtFimAfastamento','Data de fim do Afastamento','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        '''''' ***** FIM Afastamento *****

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 30 puts its two dates first, at nrCampo 1 and 2, with the code and description at
        ' 3 and 4. That is the reverse of query 29's order.
        glbSQL = glbSQL & " values ('30','1','DtInicio','Data de início na Função','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('30','2','DtFim','Data de fim na Função','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Labels may contain parentheses, as in this one. Only a single quote would break the
        ' literal.
        glbSQL = glbSQL & " values ('30','3','cdFuncao','Código da função(Cargo)','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' DsCargo is the last field of query 30, so this query has four rows.
        glbSQL = glbSQL & " values ('30','4','DsCargo','Descrição da função(Cargo)','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 32 is inserted before query 31. Each insert stands alone, so nothing in this
        ' method depends on nrQuery order.
        glbSQL = glbSQL & " values ('32','1','dtEventoOcorrencia','Data do Evento','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('32','2','cdEvento','Código do Evento','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('32','3','dsEvento','Descrição do Evento','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 32 lists three code and description pairs (event, occurrence and level) after its
        ' date. Each code carries '3' and is followed by its description with '10' at the next
        ' position.
        glbSQL = glbSQL & " values ('32','4','cdOcorrencia','Código da Ocorrência','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('32','5','dsOcorrencia','Descrição da Ocorrência','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('32','6','cdNivel','Código do Nível','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' dsNivel at position 7 closes query 32.
        glbSQL = glbSQL & " values ('32','7','dsNivel','Descrição do Nível','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 31 writes dtInicio and dtFim in lowercase, as query 28 does, while query 30 uses
        ' DtInicio and DtFim.
        glbSQL = glbSQL & " values ('31','1','dtInicio','Data de início na lotação','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('31','2','dtFim','Data de fim na lotação','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' cdLotacao carries tpCampo '10', unlike the other code columns in this method, which
        ' carry '3' or '7'.
        glbSQL = glbSQL & " values ('31','3','cdLotacao','Código da Lotação','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('31','4','dsLotacao','Descrição da Lotação','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 33 has three fields, and all of them carry tpCampo '10'. Its labels, parentheses
        ' included, are stored exactly as written.
        glbSQL = glbSQL & " values ('33','1','nrSerieCarteiraProf','Número Série Carteira de Trabalho (3)','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' dtAdmissao and dtRescisao take '10' rather than the '8' given to the date columns of
        ' queries 26 to 32, and their labels spell out a ddmmaa layout.
        glbSQL = glbSQL & " values ('33','2','dtAdmissao','Data de Admissão (ddmmaa)','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('33','3','dtRescisao','Data de Rescisão (ddmmaa)','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' This is the last insert. After it the method returns, with glbSQL still holding this
            ' statement.
            VB6Methods.ApplicationExit6()
        End If

    End Sub

End Module
