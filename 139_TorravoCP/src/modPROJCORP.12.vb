' Prepares and runs a pick-list lookup over the PPA registry views. subConsultaCadastro picks a
' reference year, then fills the shared glb settings for the requested parTabela: connection,
' database, title, view name, return column, column spec, headers, widths and SQL. It then hands
' glbSQL to supConsultaTabela2. Parent codes for filtered lookups come from successive
' supRetiraRetorno calls, and callers set glbWhere and, for projects/activities, glbTituloConsulta
' beforehand. Afterwards the database name is reset for the entry system and glbWhere is cleared.
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio


Partial Module modPROJCORP

    ''' <summary>
    ''' parTabela selects the lookup, and parsufixoview is appended to every view name. parAnoPeca,
    ''' when non-zero, replaces the module year in the pre-2010 tests. parApenasUsadosPelaPeca is
    ''' not read here.
    ''' </summary>
    Sub subConsultaCadastro(ByVal parTabela As String, ByVal parsufixoview As String, _
        Optional ByVal parAnoPeca As Short = 0, _
        Optional ByVal parApenasUsadosPelaPeca As Boolean = False)

        Dim sglAno As Short
        Dim strDestino As String = ""
        Dim sglProjetoAtividade As Short
        Dim strUnidade As String = ""
        Dim sglUnidade As Short
        Dim sglCodUnidade As Short

        ' Without a suffix every view name would be incomplete, so the call stops with a message
        ' before any global is changed.
        If Trim(parsufixoview) = "" Then
            supSMsgBox("Erro na chamada da consulta de cadastros (subConsultaCadastro), faltou definir o sufixo das views!", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        ' The year comes from the first module flag that is set, checked in the order PPA, LDO,
        ' LOA. If none is set, sglAno stays 0, but each pre-2010 test also requires glbModuloPPA,
        ' so that test then fails.
        If parAnoPeca = 0 Then
            If glbModuloPPA Then
                sglAno = glbDadosPPA.DataInicial
            ElseIf glbModuloLDO Then
                sglAno = glbDadosLDO.DtAnoReferencia
            ElseIf glbModuloLOA Then
                ' LOA uses the calendar year of the movement date, so a movement date in 2009
                ' gives 2009.
                sglAno = Year(VariaveisGlobais.glbDtMovimento)
            End If
        Else
            sglAno = parAnoPeca
        End If

        ' On platforms other than 1 the database name is cleared and each case supplies the ODBC
        ' connect string. On platform 1 each case clears glbConnect and names glbNomeDataBasePA
        ' instead.
        If glbPlataforma <> 1 Then
            glbNomeDatabase = ""
        End If

        ' An unmatched parTabela sets nothing, so supConsultaTabela2 receives whatever glbSQL
        ' already held.
        Select Case parTabela

            Case "PPAPrograma"

                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBasePAODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBasePA
                End If
                glbTituloConsulta = "Programa"
                glbNomeTabela = "QueryPPAPrograma" & parsufixoview
                glbRetorno = "cdPrograma"
                ' The pre-2010 PPA layout adds a status column. glbCampo, glbNomeColunas and
                ' glbTamanhoColunas list one entry per shown column, three each here.
                If glbModuloPPA And sglAno < 2010 Then
                    glbCampo = "cdPrograma @dsPrograma idOperacao"
                    glbNomeColunas = "[Código] [Nome] [Situação]"
                    glbTamanhoColunas = "7 50 7"
                    ' Descriptions are cut to 150 characters in the query. The CASE turns the
                    ' one-letter idOperacao codes O, I, A and E into labels, and any other code
                    ' comes back NULL.
                    glbSQL = "SELECT cdPrograma, left(dsPrograma, 150) as dsPrograma, "
                    glbSQL = glbSQL & "(Case When idOperacao = 'O' then 'Inicial'"
                    glbSQL = glbSQL & " When idOperacao = 'I' then 'Incluído'"
                    glbSQL = glbSQL & " When idOperacao = 'A' then 'Alterado'"
                    glbSQL = glbSQL & " When idOperacao = 'E' then 'Extinto'"
                    glbSQL = glbSQL & " End) as idOperacao FROM QueryPPAPrograma" & parsufixoview
                    ' glbWhere is used only in this case. It is appended right after WHERE, so it
                    ' must be a complete condition.
                    If glbWhere <> "" Then
                        glbSQL = glbSQL & " WHERE " & glbWhere
                    End If
                    ' The legacy layout sorts by cdChavePrimaria first, then by name.
                    glbSQL = glbSQL & " Order By cdChavePrimaria, dsPrograma"
                Else
                    glbCampo = "cdPrograma @dsPrograma"
                    glbNomeColunas = "[Código] [Nome]"
                    glbTamanhoColunas = "7 50"
                    glbSQL = "SELECT cdPrograma, left(dsPrograma, 150) as dsPrograma"
                    glbSQL = glbSQL & " FROM QueryPPAPrograma" & parsufixoview
                    If glbWhere <> "" Then
                        glbSQL = glbSQL & " WHERE " & glbWhere
                    End If
                    glbSQL = glbSQL & " Order By dsPrograma"
                End If

            Case "PPAOrgao"

                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBasePAODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBasePA
                End If
                ' Organs, units and departments share one view and are told apart by which codes
                ' are zero. For example, a row with cdOrgao 3, cdUnidade 0 and cdDepartamento 0 is
                ' the organ, (3, 2, 0) is a unit of it, and (3, 2, 5) is a department of that
                ' unit.
                glbNomeTabela = "QueryPPAOrgaoUnidade" & parsufixoview
                glbRetorno = "cdOrgao"
                If glbModuloPPA And sglAno < 2010 Then
                    glbTituloConsulta = "Órgão"
                    glbCampo = "cdOrgao @dsOrgaoUnidade dtExercicio idOperacao"
                    glbNomeColunas = "[Código] [Nome] [Exercicio] [Situação]"
                    glbTamanhoColunas = "7 42 8 7"
                    glbSQL = "SELECT cdOrgao, dsOrgaoUnidade, dtExercicio, "
                    glbSQL = glbSQL & " (Case When idOperacao = 'O' then 'Inicial'"
                    glbSQL = glbSQL & " When idOperacao = 'I' then 'Incluído'"
                    glbSQL = glbSQL & " When idOperacao = 'A' then 'Alterado'"
                    glbSQL = glbSQL & " When idOperacao = 'E' then 'Extinto'"
                    glbSQL = glbSQL & " End) as idOperacao FROM QueryPPAOrgaoUnidade" & parsufixoview
                    ' Only the legacy layout restricts rows to the PPA starting year; the newer
                    ' query returns organ rows of every year.
                    glbSQL = glbSQL & " WHERE dtExercicio = " & glbDadosPPA.DataInicial
                    glbSQL = glbSQL & " and cdUnidade = 0"
                    glbSQL = glbSQL & " and cdDepartamento = 0"
                Else
                    glbTituloConsulta = "Órgão"
                    glbCampo = "cdOrgao @dsOrgaoUnidade"
                    glbNomeColunas = "[Código] [Nome]"
                    glbTamanhoColunas = "7 42"
                    glbSQL = "SELECT cdOrgao, dsOrgaoUnidade"
                    glbSQL = glbSQL & " FROM QueryPPAOrgaoUnidade" & parsufixoview
                    glbSQL = glbSQL & " WHERE cdUnidade = 0"
                    glbSQL = glbSQL & " and cdDepartamento = 0"
                End If

            Case "PPAUnidade"

                ' The value taken here is the parent organ code and is used as the cdOrgao filter.
                ' Val turns a blank or non-numeric return into 0.
                sglUnidade = Val(supRetiraRetorno())
                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBasePAODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBasePA
                End If
                glbNomeTabela = "QueryPPAOrgaoUnidade" & parsufixoview
                glbRetorno = "cdUnidade"
                ' Both layouts keep rows with a non-zero cdUnidade and a zero cdDepartamento; only
                ' the legacy one also narrows to the PPA starting year.
                If glbModuloPPA And sglAno < 2010 Then
                    glbTituloConsulta = "Unidade"
                    glbCampo = "cdUnidade @dsOrgaoUnidade dtExercicio idOperacao"
                    glbNomeColunas = "[Código] [Nome] [Exercicio] [Situação]"
                    glbTamanhoColunas = "7 45 8 3"
                    glbSQL = "SELECT cdUnidade, dsOrgaoUnidade, dtExercicio, "
                    glbSQL = glbSQL & " (Case When idOperacao = 'O' then 'Inicial'"
                    glbSQL = glbSQL & " When idOperacao = 'I' then 'Incluído'"
                    glbSQL = glbSQL & " When idOperacao = 'A' then 'Alterado'"
                    glbSQL = glbSQL & " When idOperacao = 'E' then 'Extinto'"
                    glbSQL = glbSQL & " End) as idOperacao FROM QueryPPAOrgaoUnidade" & parsufixoview
                    glbSQL = glbSQL & " WHERE cdOrgao = " & sglUnidade
                    glbSQL = glbSQL & " AND dtExercicio = " & glbDadosPPA.DataInicial
                    glbSQL = glbSQL & " AND cdUnidade <> 0"
                    glbSQL = glbSQL & " and cdDepartamento = 0"
                Else
                    glbTituloConsulta = "Unidade"
                    glbCampo = "cdUnidade @dsOrgaoUnidade"
                    glbNomeColunas = "[Código] [Nome]"
                    glbTamanhoColunas = "7 45"
                    glbSQL = "SELECT cdUnidade, dsOrgaoUnidade"
                    glbSQL = glbSQL & " FROM QueryPPAOrgaoUnidade" & parsufixoview
                    glbSQL = glbSQL & " WHERE cdOrgao = " & sglUnidade
                    glbSQL = glbSQL & " AND cdUnidade <> 0"
                    glbSQL = glbSQL & " AND cdDepartamento = 0"
                End If

            Case "PPADepartamento"

                ' Three values are taken in this order: the unit text used as the window title,
                ' the organ code, then the unit code. Reordering these calls would swap the
                ' filters.
                strUnidade = supRetiraRetorno()

                sglUnidade = Val(supRetiraRetorno())
                sglCodUnidade = Val(supRetiraRetorno())
                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBasePAODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBasePA
                End If
                glbNomeTabela = "QueryPPAOrgaoUnidade" & parsufixoview
                glbRetorno = "cdDepartamento"
                If glbModuloPPA And sglAno < 2010 Then
                    ' The legacy title prefixes "PPA - " to the unit text, while the newer one
                    ' shows the text alone.
                    glbTituloConsulta = "PPA - " & strUnidade
                    glbCampo = "cdDepartamento @dsOrgaoUnidade dtExercicio idOperacao"
                    glbNomeColunas = "[Código] [Nome] [Exercicio] [Situação]"
                    glbTamanhoColunas = "7 45 8 3"
                    glbSQL = "SELECT cdDepartamento, dsOrgaoUnidade, dtExercicio, "
                    glbSQL = glbSQL & " (Case When idOperacao = 'O' then 'Inicial'"
                    glbSQL = glbSQL & " When idOperacao = 'I' then 'Incluído'"
                    glbSQL = glbSQL & " When idOperacao = 'A' then 'Alterado'"
                    glbSQL = glbSQL & " When idOperacao = 'E' then 'Extinto'"
                    glbSQL = glbSQL & " End) as idOperacao FROM QueryPPAOrgaoUnidade" & parsufixoview
                    glbSQL = glbSQL & " WHERE cdOrgao = " & sglUnidade
                    glbSQL = glbSQL & " AND cdUnidade = " & sglCodUnidade
                    glbSQL = glbSQL & " AND dtExercicio = " & glbDadosPPA.DataInicial
                    glbSQL = glbSQL & " and cdDepartamento <> 0"
                Else
                    glbTituloConsulta = strUnidade
                    glbCampo = "cdDepartamento @dsOrgaoUnidade"
                    glbNomeColunas = "[Código] [Nome]"
                    glbTamanhoColunas = "7 45"
                    glbSQL = "SELECT cdDepartamento, dsOrgaoUnidade"
                    glbSQL = glbSQL & " FROM QueryPPAOrgaoUnidade" & parsufixoview
                    glbSQL = glbSQL & " WHERE cdOrgao = " & sglUnidade
                    glbSQL = glbSQL & " AND cdUnidade = " & sglCodUnidade
                    glbSQL = glbSQL & " and cdDepartamento <> 0"
                End If

            Case "PPAProjetoAtividade"

                ' strDestino stores Val of the first return as text, so CDbl below can read it
                ' back. The second return is the project/activity code, used only by the
                ' subproject query.
                strDestino = Val(supRetiraRetorno())
                sglProjetoAtividade = Val(supRetiraRetorno())
                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBasePAODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBasePA
                End If
                glbNomeTabela = "QueryPPAProjetoAtividade" & parsufixoview
                ' The headers follow sglAno, so a parAnoPeca before 2010 in the PPA module adds
                ' the operation column.
                If glbModuloPPA And sglAno < 2010 Then
                    glbNomeColunas = "[Código] [Nome] [Operação]"
                    glbTamanhoColunas = "7 50 5"
                Else
                    glbNomeColunas = "[Código] [Nome]"
                    glbTamanhoColunas = "7 50"
                End If

                ' The caller chooses the level through glbTituloConsulta. The title "AÇÕES DE
                ' GOVERNO", compared in upper case, lists actions by cdProjetoAtividade; any other
                ' title lists subprojects by cdSubprojetoSubAtividade.
                If UCase(glbTituloConsulta) = "AÇÕES DE GOVERNO" Then
                    glbRetorno = "cdProjetoAtividade"
                    ' This test uses glbDadosPPA.DataInicial rather than sglAno, so parAnoPeca
                    ' changes the headers above but not this query.
                    If glbModuloPPA And glbDadosPPA.DataInicial < 2010 Then
                        glbCampo = "cdProjetoAtividade @dsProjetoAtividade idOperacao"
                        glbSQL = "SELECT cdDestino,cdProjetoAtividade,"
                        glbSQL = glbSQL & "dsProjetoAtividade, "
                        glbSQL = glbSQL & " (Case When idOperacao = 'O' then 'Inicial'"
                        glbSQL = glbSQL & " When idOperacao = 'I' then 'Incluído'"
                        glbSQL = glbSQL & " When idOperacao = 'A' then 'Alterado'"
                        glbSQL = glbSQL & " When idOperacao = 'E' then 'Extinto'"
                        glbSQL = glbSQL & " End) as idOperacao "
                        glbSQL = glbSQL & " FROM QueryPPAProjetoAtividade" & parsufixoview
                        ' A destination of -1 or less drops both conditions, so actions of every
                        ' destination are listed, along with rows that have subproject codes.
                        ' Otherwise only rows of that destination with cdSubprojetoSubAtividade 0
                        ' are listed.
                        If CDbl(strDestino) > -1 Then
                            glbSQL = glbSQL & " WHERE cdDestino = " & strDestino
                            glbSQL = glbSQL & " AND cdSubprojetoSubAtividade = 0 "
                        End If
                        glbSQL = glbSQL & " Order By cdProjetoAtividade"
                    Else
                        glbCampo = "cdProjetoAtividade @dsProjetoAtividade"
                        glbCampo = "cdProjetoAtividade @dsProjetoAtividade"
                        glbSQL = "SELECT cdDestino,cdProjetoAtividade,dsProjetoAtividade "
                        glbSQL = glbSQL & " FROM QueryPPAProjetoAtividade" & parsufixoview
                        If CDbl(strDestino) > -1 Then
                            glbSQL = glbSQL & " WHERE cdDestino = " & strDestino
                            glbSQL = glbSQL & " AND cdSubprojetoSubAtividade = 0 "
                        End If
                        glbSQL = glbSQL & " Order By dsProjetoAtividade"
                    End If

                Else
                    glbRetorno = "cdSubprojetoSubAtividade"
                    If glbModuloPPA And glbDadosPPA.DataInicial < 2010 Then
                        glbCampo = "cdSubprojetoSubAtividade @dsProjetoAtividade idOperacao"
                        glbSQL = "SELECT cdDestino,cdProjetoAtividade,cdSubprojetoSubatividade,"
                        glbSQL = glbSQL & "dsProjetoAtividade, "
                        glbSQL = glbSQL & " (Case When idOperacao = 'O' then 'Inicial'"
                        glbSQL = glbSQL & " When idOperacao = 'I' then 'Incluído'"
                        glbSQL = glbSQL & " When idOperacao = 'A' then 'Alterado'"
                        glbSQL = glbSQL & " When idOperacao = 'E' then 'Extinto'"
                        glbSQL = glbSQL & " End) as idOperacao "
                        glbSQL = glbSQL & " FROM QueryPPAProjetoAtividade" & parsufixoview
                        ' WHERE 1=1 lets the optional filters start with AND. The
                        ' cdSubprojetoSubAtividade > 0 condition applies whether or not a
                        ' destination was given. For example, destination 4 and action 12 give
                        ' "WHERE 1=1 AND cdDestino = 4 AND cdProjetoAtividade = 12 AND
                        ' cdSubprojetoSubAtividade > 0".
                        glbSQL = glbSQL & " WHERE 1=1"
                        If CDbl(strDestino) > -1 Then
                            glbSQL = glbSQL & " AND cdDestino = " & Val(strDestino)
                            glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(sglProjetoAtividade)
                        End If
                        glbSQL = glbSQL & " AND cdSubprojetoSubAtividade > 0 "
                        glbSQL = glbSQL & " Order By cdSubProjetoSubatividade"
                    Else
                        ' Unlike the legacy branch, no operation column is shown here, matching
                        ' the two headers set above.
                        glbCampo = "cdSubprojetoSubAtividade @dsProjetoAtividade"
                        glbSQL = "SELECT cdDestino,cdProjetoAtividade,cdSubprojetoSubatividade,"
                        glbSQL = glbSQL & "dsProjetoAtividade FROM QueryPPAProjetoAtividade" & parsufixoview
                        glbSQL = glbSQL & " WHERE 1=1 "
                        If CDbl(strDestino) > -1 Then
                            glbSQL = glbSQL & " AND cdDestino = " & Val(strDestino)
                            glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(sglProjetoAtividade)
                        End If
                        glbSQL = glbSQL & " AND cdSubprojetoSubAtividade > 0 "
                        glbSQL = glbSQL & " Order By cdSubProjetoSubatividade"
                    End If

                End If

        End Select

        ' Every setting above reaches the lookup through globals; glbSQL is also passed directly.
        supConsultaTabela2("", glbSQL, 0, Nothing)

        ' After the lookup, the database name is set to the entry system's MDB file under
        ' glbCaminhoDiretorio. For any other SISTEMA_ENTRADA it keeps the value set above.
        If SISTEMA_ENTRADA = "CPcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio + "\CPC.MDB"
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio + "\CPT.MDB"
        ElseIf SISTEMA_ENTRADA = "ORcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio + "\CPO.MDB"
        End If

        ' Clearing glbWhere keeps a filter set for this lookup from applying to the next one.
        glbWhere = ""
        Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

End Module
