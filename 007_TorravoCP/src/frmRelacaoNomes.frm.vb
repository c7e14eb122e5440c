' Prints a listing of one reference table, chosen in the cboTabelas combo, when the button bar
' raises its Imprime event. The selected item's ItemData value drives the whole run. It is first
' mapped to a report code and title (loccdRelatorio, locdsTitulo1); some of these mappings depend
' on glbUFPrefeitura, the year of glbDtMovimento and configuration enums. The same value then
' picks the SQL that is opened into snpRelatorio. The steps run in a fixed order: check the
' selection, map the report, write the consultation log, load the report configuration, lock the
' controls, open the recordset, print or warn when it is empty, then restore the controls and
' clear the form. Query text and log names travel through the shared globals glbSQL, glbFuncao and
' glbServico.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Partial Public Class frmRelacaoNomes
    Inherits SUControls.SUForm

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        VBLibrary.VB6Methods.DoEvents6()

        ' A ListIndex of -1 means no item is selected, so ItemData cannot be read. The method
        ' stops here before any global or control state has been touched.
        If cboTabelas.ListIndex = -1 Then
            supSMsgBox("M2100 - Tabela para impressão não informada!", vbExclamation)
            Exit Sub
        End If

        ' The default report code is the ItemData value itself. Any item that none of the
        ' following branches match keeps that code. For example, ItemData 6 outside Paraná stays
        ' report 6, and locdsTitulo1 is not assigned anywhere in this method for it.
        loccdRelatorio = Val(cboTabelas.ItemData(cboTabelas.ListIndex))

        ' This chain maps the table items to their own report codes and titles. For example,
        ' ItemData 21 becomes report 23 with the title "Evento", and ItemData 25 becomes report
        ' 245.
        If Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 21 Then

            loccdRelatorio = 23
            locdsTitulo1 = "Evento"

        ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 22 Then

            loccdRelatorio = 24
            locdsTitulo1 = "Evento com Lançamentos"

        ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 23 Then

            loccdRelatorio = 25
            ' The title for item 23 depends on which bank-order mode glbUsaOrdemBancaria holds.
            ' The report code is 25 in both cases.
            If glbUsaOrdemBancaria = enuOrdemBancariaEletronica.enuProcessaRetornoOBE Then
                locdsTitulo1 = "Campos da Ordem Bancária Eletrônica"
            Else
                locdsTitulo1 = "Campos do Borderô Magnético"
            End If

        ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 24 Then

            loccdRelatorio = 39
            locdsTitulo1 = "Relação Geral de Campos p/ Formatação de Formulários"

        ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 25 Then

            loccdRelatorio = 245
            locdsTitulo1 = "Relação de Igualdades Contábeis"

        ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 26 Then

            loccdRelatorio = 246
            locdsTitulo1 = "Relação de Lançamentos de Igualdades Contábeis"

        ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 29 Then

            loccdRelatorio = 394
            locdsTitulo1 = "Operações Especiais"

        ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 30 Then

            loccdRelatorio = 395
            locdsTitulo1 = "Operações Especiais com Objetivo"

        ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 31 Then

            loccdRelatorio = 503
            locdsTitulo1 = "Relação da Unidade Gestora"

        ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 32 Then

            loccdRelatorio = 504
            locdsTitulo1 = "Relação da Unidade Gestora e Órgão"

        ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 33 Then

            loccdRelatorio = 296
            locdsTitulo1 = "Unidades Orçamentárias com Campo de Atuação e Legislação"

        ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 34 Then

            ' Items 34 and 35 share report 12 and differ only in their title. Their SQL below
            ' differs only in how the codes are sorted.
            loccdRelatorio = 12
            locdsTitulo1 = "Fonte de Recursos por Especificação"

        ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 35 Then

            loccdRelatorio = 12
            locdsTitulo1 = "Fonte de Recursos por Identificador de Uso"

        ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 36 Then

            loccdRelatorio = 608
            locdsTitulo1 = "Relação de Grupo de Unidade Gestora"

        End If

        ' This block runs after the general chain, so for Paraná from the 2004 movement year on
        ' its assignments win. For example, item 29 first gets 394 above and is then changed here
        ' to 590 "Operações Especiais". Items 6 and 7 get their codes only here.
        If glbUFPrefeitura = "PR" And Year(glbDtMovimento) >= 2004 Then

            If Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 6 Then

                loccdRelatorio = 588
                locdsTitulo1 = "Projetos"

            ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 7 Then

                loccdRelatorio = 589
                locdsTitulo1 = "Atividades"

            ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 29 Then

                loccdRelatorio = 590
                locdsTitulo1 = "Operações Especiais"

            End If

        End If

        ' These items get their dedicated report codes only from the 2009 movement year on. In an
        ' earlier year, item 37 keeps report code 37 from the default, while the query below still
        ' runs.
        If Year(glbDtMovimento) >= 2009 Then

            If Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 37 Then

                loccdRelatorio = 814
                locdsTitulo1 = "Gastos com Educação"

            ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 38 Then

                loccdRelatorio = 815
                locdsTitulo1 = "Gastos com Saúde"

            ElseIf Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 41 Then

                loccdRelatorio = 899
                locdsTitulo1 = "Gastos com Pessoal"

            End If

        End If

        ' Item 42 is mapped with no year or state condition.
        If Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 42 Then

            loccdRelatorio = 901
            locdsTitulo1 = "Grupo de Fonte de Recursos"

        End If

        ' Item 43 always gets report 902. Its title depends on whether the installation groups by
        ' application code or by detailed resource source. If glbidUtilizaAplicacao matches
        ' neither enum value, locdsTitulo1 is left unchanged.
        If Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 43 Then

            loccdRelatorio = 902

            If glbidUtilizaAplicacao = enuidAplicacao.CodigoDeAplicacao Then

                locdsTitulo1 = "Grupo do Código de Aplicação"

            ElseIf glbidUtilizaAplicacao = enuidAplicacao.DetalhamentoDaFonteDeRecursos Then

                locdsTitulo1 = "Grupo do Detalhamento da Fonte de Recursos"

            End If

        End If

        ' Items 39 and 40 are gated on the 2010 movement year. As with the 2009 block, an earlier
        ' year leaves the report code equal to the ItemData value.
        If Year(glbDtMovimento) >= 2010 Then
            If Val(cboTabelas.ItemData(cboTabelas.ListIndex)) = 39 Then
                loccdRelatorio = 806
                locdsTitulo1 = "Gastos com Alienação de Ativos"
            End If

            If cboTabelas.ItemData(cboTabelas.ListIndex) = 40 Then
                loccdRelatorio = 867
                locdsTitulo1 = "Relatório de Gastos com precatório"
            End If

        End If

        ' Item 44 receives report 817 only from the 2016 movement year on.
        If Year(glbDtMovimento) >= 2016 Then
            If cboTabelas.ItemData(cboTabelas.ListIndex) = 44 Then
                loccdRelatorio = 817
                locdsTitulo1 = "Rendimentos de Aplicações Financeiras"
            End If
        End If

        ' The form caption and the visible combo text identify this consultation in the log. For
        ' example, choosing an item shown as "Bancos" gives the service text "Relatório: Bancos".
        glbFuncao = Me.Caption

        glbServico = "Relatório: " & cboTabelas.List(cboTabelas.ListIndex)

        ' The log entry must succeed before anything is printed. When it returns False the method
        ' leaves before the controls are disabled, so the form stays usable.
        If Not funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then

            Exit Sub

        End If

        ' The report configuration is loaded from the final loccdRelatorio, so every remapping
        ' above must already be done at this point.
        ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseODBC)

        ' The print button and the combo are disabled while the query and printing run. They are
        ' re-enabled at the end of the normal path.
        sbbButtonBar.ButtonEnabled("Imprime") = False

        cboTabelas.Enabled = False

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' Each Case builds glbSQL for one ItemData value and opens it into snpRelatorio. Each case
        ' passes one database/ODBC pair (glbDatabaseMvto, glbDatabaseCP or glbDataBasePA), chosen
        ' by where that table lives. A False return from the open call ends the method at once.
        Select Case cboTabelas.ItemData(cboTabelas.ListIndex)

            Case 1 'Entidades

                ' Entities are the OrgaoUnidade rows whose cdUnidade is 0. The units in Case 2 are
                ' the rows above 0.
                glbSQL = "SELECT cdOrgao, cdUnidade, dsOrgaoUnidade "

                ' The cdTCE column is added only when glbUsaAudesp is set. It is appended before
                ' the FROM clause, so the column list stays valid.
                If glbUsaAudesp Then

                    glbSQL = glbSQL & ", cdTCE"

                End If

                glbSQL = glbSQL & " FROM OrgaoUnidade where cdUnidade = 0 "

                glbSQL = glbSQL & " ORDER BY cdOrgao"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 2 'Unidades

                glbSQL = "SELECT cdOrgao, cdUnidade, cdDepartamento, dsOrgaoUnidade"

                If glbUsaAudesp Then

                    glbSQL = glbSQL & ", cdTCE"

                End If

                glbSQL = glbSQL & " FROM OrgaoUnidade Where cdUnidade > 0"

                glbSQL = glbSQL & " ORDER BY cdOrgao, cdUnidade, cdDepartamento"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 3 'Funções

                ' Functions, programs and subprograms are filtered by glbPortaria42, which is
                ' concatenated as a number into the WHERE clause.
                glbSQL = "SELECT * FROM Funcao WHERE idPortaria42 = " & glbPortaria42 & " Order By cdFuncao "

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 4 'Programas

                glbSQL = "SELECT * FROM Programa WHERE idPortaria42 = " & glbPortaria42 & " Order By cdPrograma"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 5 'SubProgramas

                glbSQL = "SELECT * FROM Subprograma WHERE idPortaria42 = " & glbPortaria42 & " Order By cdSubprograma"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 6

                glbSQL = "SELECT * FROM ProjetoAtividade "

                ' Case 6 lists the ProjetoAtividade rows with odd cdDestino values 1 to 9. Case 7
                ' lists the even values 2 to 8, and Cases 29 and 30 list cdDestino 0.
                glbSQL = glbSQL & "WHERE cdDestino = 1 Or cdDestino = 3 Or cdDestino = 5 Or cdDestino = 7 Or cdDestino = 9 "

                glbSQL = glbSQL & "ORDER BY cdDestino, cdProjetoAtividade, cdSubprojetoSubatividade"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 7

                glbSQL = "SELECT * FROM ProjetoAtividade "

                glbSQL = glbSQL & "WHERE cdDestino = 2 Or cdDestino = 4 Or cdDestino = 6 Or cdDestino = 8 "

                glbSQL = glbSQL & "ORDER BY cdDestino, cdProjetoAtividade, cdSubprojetoSubatividade"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 8

                ' This query inner-joins ProjetoAtividade to Objetivo on all three key columns
                ' through the WHERE clause. A project with no Objetivo row does not appear, and a
                ' project with several Objetivo rows appears once per row.
                glbSQL = "SELECT ProjetoAtividade.cdDestino, ProjetoAtividade.cdProjetoAtividade, ProjetoAtividade.cdSubprojetoSubatividade, ProjetoAtividade.dsProjetoAtividade, Objetivo.dsObjetivo "

                glbSQL = glbSQL & "FROM ProjetoAtividade, Objetivo "

                glbSQL = glbSQL & "WHERE (ProjetoAtividade.cdDestino = 1 Or Projetoatividade.cdDestino = 3 Or ProjetoAtividade.cdDestino = 5 Or ProjetoAtividade.cdDestino = 7 Or ProjetoAtividade.cdDestino = 9) "

                glbSQL = glbSQL & "AND ProjetoAtividade.cdDestino = Objetivo.cdDestino And ProjetoAtividade.cdProjetoAtividade = Objetivo.cdProjetoAtividade And ProjetoAtividade.cdSubprojetoSubatividade = Objetivo.cdSubprojetoSubatividade "

                glbSQL = glbSQL & "ORDER BY ProjetoAtividade.cdDestino, ProjetoAtividade.cdProjetoAtividade, ProjetoAtividade.cdSubprojetoSubatividade "

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 9

                glbSQL = "SELECT ProjetoAtividade.cdDestino, ProjetoAtividade.cdProjetoAtividade, ProjetoAtividade.cdSubprojetoSubatividade, ProjetoAtividade.dsProjetoAtividade, Objetivo.dsObjetivo "

                glbSQL = glbSQL & "FROM ProjetoAtividade, Objetivo "

                ' Case 9 is the same join as Case 8, restricted to the even cdDestino values.
                glbSQL = glbSQL & "WHERE (ProjetoAtividade.cdDestino = 2 Or Projetoatividade.cdDestino = 4 Or ProjetoAtividade.cdDestino = 6 Or ProjetoAtividade.cdDestino = 8) "

                glbSQL = glbSQL & "AND ProjetoAtividade.cdDestino = Objetivo.cdDestino And ProjetoAtividade.cdProjetoAtividade = Objetivo.cdProjetoAtividade And ProjetoAtividade.cdSubprojetoSubatividade = Objetivo.cdSubprojetoSubatividade "

                glbSQL = glbSQL & "ORDER BY ProjetoAtividade.cdDestino, ProjetoAtividade.cdProjetoAtividade, ProjetoAtividade.cdSubprojetoSubatividade "

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 12

                glbSQL = "SELECT * FROM FonteRecurso "

                glbSQL = glbSQL & "ORDER BY cdFonteRecurso"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 13

                glbSQL = "SELECT * FROM AtividadeFornecedor "

                glbSQL = glbSQL & "ORDER BY cdAtividade"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 14

                glbSQL = "SELECT cdGrupoContabil, dsGrupoContabil "

                glbSQL = glbSQL & "FROM GrupoContabil "

                glbSQL = glbSQL & "ORDER BY cdGrupoContabil"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 15

                ' Banks are joined to their agencies, so a bank with no agency row is not listed.
                ' The rows are ordered by bank, then by agency code.
                glbSQL = "SELECT Banco.cdBanco, nmBanco, cdAgencia, dgAgencia, nmAgencia, Nmmunicipio, NmUF, Agencia.cdAgenciaTC "

                glbSQL = glbSQL & "FROM Banco, Agencia "

                glbSQL = glbSQL & "WHERE Banco.cdBanco = Agencia.cdBanco "

                glbSQL = glbSQL & "ORDER BY Banco.cdBanco, cdAgencia "

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 16

                glbSQL = "SELECT * FROM ObjetoDespesa "

                glbSQL = glbSQL & " ORDER BY dsObjetoDespesa "

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 17

                glbSQL = "SELECT * FROM ItemPadrao"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 18

                glbSQL = "SELECT * FROM HistoricoPadrao "

                ' Only standard history codes below 400 are listed.
                glbSQL = glbSQL & "WHERE cdHistoricoPadrao < 400 "

                glbSQL = glbSQL & "ORDER BY cdHistoricoPadrao "

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 19

                glbSQL = "SELECT cdLogradouro, nmLogradouro FROM Logradouro "

                glbSQL = glbSQL & "Order By nmLogradouro "

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 20

                glbSQL = "SELECT cdBairro, nmBairro FROM Bairro "

                glbSQL = glbSQL & "Order By nmBairro "

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 23

                glbSQL = "SELECT * FROM CampoBaseDados"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 24

                ' For Paraná, the form-field list leaves out cdCampoGerador 435 and 436. In every
                ' other state the full table is listed.
                If glbUFPrefeitura = "PR" Then

                    glbSQL = "SELECT * "

                    glbSQL = glbSQL & "FROM CampoGerador "

                    glbSQL = glbSQL & "WHERE cdCampoGerador NOT IN(435,436) "

                    glbSQL = glbSQL & "Order By cdCampoGerador"

                Else

                    glbSQL = "SELECT * "

                    glbSQL = glbSQL & "FROM CampoGerador "

                    glbSQL = glbSQL & "Order By cdCampoGerador"

                End If

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 25

                ' The correlated subquery keeps, for each CD_IGUALDADE_CONTABIL, only the row with
                ' the latest DATA_INICIO_VIGENCIA on or before the last day of glbExercicio. For
                ' example, a code with one vigência starting before the exercise year and another
                ' starting after it is listed with the earlier row only.
                glbSQL = "SELECT IGUALDADE_CONTABIL.CD_IGUALDADE_CONTABIL, IGUALDADE_CONTABIL.DESCRICAO, IGUALDADE_CONTABIL.DATA_INICIO_VIGENCIA FROM IGUALDADE_CONTABIL "

                glbSQL = glbSQL & " WHERE DATA_INICIO_VIGENCIA = ("
                glbSQL = glbSQL & "                       SELECT MAX(DATA_INICIO_VIGENCIA)"
                glbSQL = glbSQL & "                         FROM IGUALDADE_CONTABIL Vigencia"
                glbSQL = glbSQL & "                        WHERE Vigencia.CD_IGUALDADE_CONTABIL = IGUALDADE_CONTABIL.CD_IGUALDADE_CONTABIL"
                ' funSQLAjustaData converts the day/month/year text into the date literal form
                ' used in the SQL.
                glbSQL = glbSQL & "                          AND Vigencia.DATA_INICIO_VIGENCIA <= " & funSQLAjustaData("31/12/" & glbExercicio)
                glbSQL = glbSQL & "                              )"

                glbSQL = glbSQL & "ORDER BY CD_IGUALDADE_CONTABIL "

                ' The accounting-equality tables are read through supConsultaSQL with only the PA
                ' ODBC connection, not through supCreateRecordset like the other cases.
                If Not supConsultaSQL(glbSQL, 0, glbDataBasePAODBC, snpRelatorio) Then Exit Sub

            Case 26

                glbSQL = "SELECT IGUALDADE_CONTABIL.CD_IGUALDADE_CONTABIL, IGUALDADE_CONTABIL.DESCRICAO, IGUALDADE_CONTABIL.DATA_INICIO_VIGENCIA, "
                glbSQL = glbSQL & "       IGUALDADE_CONTABIL_RELACIONAMENTO.TIPO, "
                glbSQL = glbSQL & "       Conta.cdContaContabil, Conta.cdNivelContabil, Conta.dsConta"
                glbSQL = glbSQL & "  FROM IGUALDADE_CONTABIL_RELACIONAMENTO"
                glbSQL = glbSQL & " INNER JOIN IGUALDADE_CONTABIL ON IGUALDADE_CONTABIL.ID = IGUALDADE_CONTABIL_RELACIONAMENTO.ID_IGUALDADE_CONTABIL"
                ' The account view is read from another database whose name is built at run time
                ' from glbPrefixoSql, "CPE" and the exercise year. The INNER JOIN drops
                ' relationship rows whose account is not found in that view.
                glbSQL = glbSQL & " INNER JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".DBO.DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO Conta ON Conta.cdContaContabil = IGUALDADE_CONTABIL_RELACIONAMENTO.ID_CONTA_CONTABIL"
                glbSQL = glbSQL & " WHERE DATA_INICIO_VIGENCIA = ("
                glbSQL = glbSQL & "                       SELECT MAX(DATA_INICIO_VIGENCIA)"
                glbSQL = glbSQL & "                         FROM IGUALDADE_CONTABIL Vigencia"
                glbSQL = glbSQL & "                        WHERE Vigencia.CD_IGUALDADE_CONTABIL = IGUALDADE_CONTABIL.CD_IGUALDADE_CONTABIL"
                glbSQL = glbSQL & "                          AND Vigencia.DATA_INICIO_VIGENCIA <= " & funSQLAjustaData("31/12/" & glbExercicio)
                glbSQL = glbSQL & "                              )"

                ' Rows are grouped by equality code, and within each code TIPO is sorted in
                ' descending order. The vigência filter is the same as in Case 25.
                glbSQL = glbSQL & "ORDER BY CD_IGUALDADE_CONTABIL, TIPO Desc "

                If Not supConsultaSQL(glbSQL, 0, glbDataBasePAODBC, snpRelatorio) Then Exit Sub

            Case 29

                glbSQL = "SELECT * FROM ProjetoAtividade "

                glbSQL = glbSQL & "WHERE cdDestino = 0 "

                glbSQL = glbSQL & " ORDER BY cdDestino, cdProjetoAtividade, cdSubprojetoSubatividade "

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 30

                glbSQL = "SELECT ProjetoAtividade.cdDestino, ProjetoAtividade.cdProjetoAtividade, ProjetoAtividade.cdSubprojetoSubatividade, ProjetoAtividade.dsProjetoAtividade, Objetivo.dsObjetivo "

                glbSQL = glbSQL & " FROM ProjetoAtividade, Objetivo "

                glbSQL = glbSQL & " WHERE ProjetoAtividade.cdDestino = 0  "

                glbSQL = glbSQL & " AND ProjetoAtividade.cdDestino = Objetivo.cdDestino And ProjetoAtividade.cdProjetoAtividade = Objetivo.cdProjetoAtividade And ProjetoAtividade.cdSubprojetoSubatividade = Objetivo.cdSubprojetoSubatividade "

                glbSQL = glbSQL & " ORDER BY ProjetoAtividade.cdDestino, ProjetoAtividade.cdProjetoAtividade, ProjetoAtividade.cdSubprojetoSubatividade "

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 31

                ' Only management units with codes below 9998 are listed. The same limit applies
                ' to the joined list in Case 32.
                glbSQL = "SELECT * FROM UnidadeGestora WHERE cdUnidadeGestora < 9998 "

                glbSQL = glbSQL & "ORDER BY cdUnidadeGestora "

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 32

                ' Each organ/unit row is paired with its management unit's description and ordered
                ' by management unit first. Rows whose unit code has no UnidadeGestora row drop
                ' out of the join.
                glbSQL = "SELECT cdOrgao, cdUnidade, cdDepartamento, dsOrgaoUnidade,"

                glbSQL = glbSQL & " OrgaoUnidade.cdUnidadeGestora, dsUnidadeGestora"

                glbSQL = glbSQL & " FROM OrgaoUnidade, UnidadeGestora"

                glbSQL = glbSQL & " WHERE OrgaoUnidade.cdUnidadegestora < 9998"

                glbSQL = glbSQL & " AND OrgaoUnidade.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"

                glbSQL = glbSQL & " ORDER BY OrgaoUnidade.cdUnidadeGestora, cdOrgao, cdUnidade, cdDepartamento"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 33

                ' Activity fields and legislation are joined to OrgaoUnidade on organ, unit and
                ' department. Only unit-level rows (cdUnidade > 0) are kept.
                glbSQL = "SELECT OrgaoUnidadeAtuacao.cdOrgao, OrgaoUnidadeAtuacao.cdUnidade,"

                glbSQL = glbSQL & " OrgaoUnidade.cdDepartamento, OrgaoUnidadeAtuacao.dsCampoAtuacao,"

                glbSQL = glbSQL & " OrgaoUnidadeAtuacao.dsLegislacao, OrgaoUnidade.dsOrgaoUnidade"

                glbSQL = glbSQL & " FROM OrgaoUnidadeAtuacao, OrgaoUnidade"

                glbSQL = glbSQL & " WHERE OrgaoUnidadeAtuacao.cdOrgao = OrgaoUnidade.cdOrgao"

                glbSQL = glbSQL & " AND OrgaoUnidadeAtuacao.cdUnidade = OrgaoUnidade.cdUnidade"

                glbSQL = glbSQL & " AND OrgaoUnidadeAtuacao.cdDepartamento = OrgaoUnidade.cdDepartamento"

                glbSQL = glbSQL & " AND OrgaoUnidadeAtuacao.cdUnidade > 0"

                glbSQL = glbSQL & " ORDER BY OrgaoUnidadeAtuacao.cdOrgao, OrgaoUnidadeAtuacao.cdUnidade,"

                glbSQL = glbSQL & " OrgaoUnidade.cdDepartamento"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 34

                ' The code is left-padded with zeros to the length of glbMascaraFonteRecurso.
                ' Quotes in the mask are doubled, so it stays a valid SQL string literal. For
                ' example, with a five-character mask, cdFonteRecurso 123 becomes "00123".
                glbSQL = "SELECT replicate(0, len('" & Replace(glbMascaraFonteRecurso, "'", "''") & "') - len(cdFonteRecurso)) + cast(cdFonteRecurso as varchar) as codFonteRecurso, FonteRecurso.* FROM FonteRecurso"

                ' The sort uses slices of the padded code. From "00123", the main key is
                ' characters 3–4 ("12"), or 3–5 ("123") for Paraná after 2004, and the tie-break
                ' is characters 1–2 ("00"). The year test here is strictly after 2004.
                If glbUFPrefeitura = "PR" And Year(glbDtMovimento) > 2004 Then
                    glbSQL = glbSQL & " ORDER BY substring( replicate(0, len('" & Replace(glbMascaraFonteRecurso, "'", "''") & "') - len(cdFonteRecurso)) + cast(cdFonteRecurso as varchar) ,3,3)"
                Else
                    glbSQL = glbSQL & " ORDER BY substring( replicate(0, len('" & Replace(glbMascaraFonteRecurso, "'", "''") & "') - len(cdFonteRecurso)) + cast(cdFonteRecurso as varchar) ,3,2)"
                End If
                glbSQL = glbSQL & ", substring( replicate(0, len('" & Replace(glbMascaraFonteRecurso, "'", "''") & "') - len(cdFonteRecurso)) + cast(cdFonteRecurso as varchar) ,1,2)"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 35
                ' Case 35 uses the same padded code as Case 34 but swaps the sort keys. Characters
                ' 1–2 come first, and characters 3–4 (or 3–5 for Paraná after 2004) come second.
                glbSQL = "SELECT replicate(0, len('" & Replace(glbMascaraFonteRecurso, "'", "''") & "') - len(cdFonteRecurso)) + cast(cdFonteRecurso as varchar) as codFonteRecurso, FonteRecurso.* FROM FonteRecurso "
                glbSQL = glbSQL & "ORDER BY substring( replicate(0, len('" & Replace(glbMascaraFonteRecurso, "'", "''") & "') - len(cdFonteRecurso)) + cast(cdFonteRecurso as varchar) ,1,2)"
                If glbUFPrefeitura = "PR" And Year(glbDtMovimento) > 2004 Then
                    glbSQL = glbSQL & ", substring( replicate(0, len('" & Replace(glbMascaraFonteRecurso, "'", "''") & "') - len(cdFonteRecurso)) + cast(cdFonteRecurso as varchar) ,3,3)"
                Else
                    glbSQL = glbSQL & ", substring( replicate(0, len('" & Replace(glbMascaraFonteRecurso, "'", "''") & "') - len(cdFonteRecurso)) + cast(cdFonteRecurso as varchar) ,3,2)"
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub
            Case 36

                glbSQL = "SELECT * FROM GrupoUnidadeGestora "

                glbSQL = glbSQL & "ORDER BY cdGrupoUnidadeGestora "

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 37 ' Limite de Gastos com Educação

                glbSQL = "SELECT * FROM RelGastosEducacao "

                ' Only idTipo values 1, 2, 7 and 8 of the education table are listed, with no
                ' ORDER BY, so row order is left to the database.
                glbSQL = glbSQL & "WHERE idTipo IN(1,2,7,8) "

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 38 ' Limite de Gastos com Saúde

                glbSQL = "SELECT * FROM RelLRFGastosSaude "

                ' The health listing keeps idTipo 1 and 2 and sorts by type, level and
                ' idTipoSaudeSUS.
                glbSQL = glbSQL & "WHERE idTipo IN(1,2) ORDER BY idTipo, idNivel, idTipoSaudeSUS"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 39 ' Limite de Gastos com Alienação de Ativos
                ' The alienation listing reads the same table as the health listing, restricted to
                ' idTipo 9.
                glbSQL = "SELECT * FROM RelLRFGastosSaude "

                glbSQL = glbSQL & "WHERE idTipo IN(9) ORDER BY idTipo, idNivel"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 40 'Precatório
                ' This builds a dotted economic-category string. Levels 1 and 2 are written as
                ' they are, and levels 3 to 8 are padded to two digits with right('00' + …, 2).
                ' For example, levels 3, 1, 9 and zeros give "3.1.09.00.00.00.00.00".
                glbSQL = "select cdDespesa, cast (Despesas.cdCategoriaNivel1 AS VARCHAR ( 2 ) ) + '.' + cast (Despesas.cdCategoriaNivel2 AS VARCHAR ( 2 ) ) + '.' "
                glbSQL = glbSQL & "+right ( '00' + cast (Despesas.cdCategoriaNivel3 AS VARCHAR ( 2 ) ) , 2 ) + '.' + right ( '00' + cast (Despesas.cdCategoriaNivel4 AS VARCHAR ( 2 ) ) , 2 ) + '.' +"
                glbSQL = glbSQL & "right ( '00' + cast (Despesas.cdCategoriaNivel5 AS VARCHAR ( 2 ) ) , 2 ) + '.' + right ( '00' + cast (Despesas.cdCategoriaNivel6 AS VARCHAR ( 2 ) ) , 2 ) + '.' +"
                glbSQL = glbSQL & "right ( '00' + cast (Despesas.cdCategoriaNivel7 AS VARCHAR ( 2 ) ) , 2 ) + '.' + right ( '00' + cast (Despesas.cdCategoriaNivel8 AS VARCHAR ( 2 ) ) , 2 )"
                glbSQL = glbSQL & " As CategoriaEconomica, "
                glbSQL = glbSQL & " c.dsCatEconomica as dsCatEconomica "
                glbSQL = glbSQL & " from "
                ' Main and secondary expenses flagged with IdPrecatorio = -1 are merged with UNION
                ' ALL under one column set. The INNER JOIN to queryCatEconomica then supplies the
                ' description and drops any expense whose eight levels have no matching category.
                glbSQL = glbSQL & " (select Despesa.cdDespesa  as CdDespesa, "
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel1, Despesa.cdCategoriaNivel2, Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4, Despesa.cdCategoriaNivel5, Despesa.cdCategoriaNivel6, Despesa.cdCategoriaNivel7, Despesa.cdCategoriaNivel8 "
                glbSQL = glbSQL & " from despesa  "
                glbSQL = glbSQL & " where despesa.IdPrecatorio = -1 "
                glbSQL = glbSQL & " union all "
                glbSQL = glbSQL & " select DespesaSecundaria.cdDespesaSecundaria as CdDespesa,"
                glbSQL = glbSQL & " DespesaSecundaria.cdCategoriaNivel1, DespesaSecundaria.cdCategoriaNivel2, DespesaSecundaria.cdCategoriaNivel3, DespesaSecundaria.cdCategoriaNivel4, DespesaSecundaria.cdCategoriaNivel5, DespesaSecundaria.cdCategoriaNivel6, DespesaSecundaria.cdCategoriaNivel7, DespesaSecundaria.cdCategoriaNivel8 "
                glbSQL = glbSQL & " from despesaSecundaria "
                glbSQL = glbSQL & " where DespesaSecundaria.IdPrecatorio = -1) Despesas "
                glbSQL = glbSQL & " inner join queryCatEconomica c on "
                glbSQL = glbSQL & " c.cdCategoriaNivel1 = Despesas.cdCategoriaNivel1 and c.cdCategoriaNivel2 = Despesas.cdCategoriaNivel2 and c.cdCategoriaNivel3 = Despesas.cdCategoriaNivel3 and c.cdCategoriaNivel4 = Despesas.cdCategoriaNivel4 "
                glbSQL = glbSQL & " and c.cdCategoriaNivel5 = Despesas.cdCategoriaNivel5 and c.cdCategoriaNivel6 = Despesas.cdCategoriaNivel6 and c.cdCategoriaNivel7 = Despesas.cdCategoriaNivel7 and c.cdCategoriaNivel8 = Despesas.cdCategoriaNivel8 "
                glbSQL = glbSQL & " ORDER BY cdDespesa"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 41 ' Relatório de Gastos com Pessoal

                ' DISTINCT removes repeated rows produced by the join with RelLRFDespesaPessoal.
                ' The nature code is split by dbo.funRetornaNivel into eight columns named like
                ' the category levels in Case 40.
                glbSQL = "SELECT DISTINCT cdConta, cdReduzido, cdOrgao, cdUnidade, cdDepartamento, cdFuncao,"
                glbSQL = glbSQL & "cdPrograma, cdSubPrograma, cdDestino, cdProjetoAtividade, cdSubProjetoSubAtividade,"

                glbSQL = glbSQL & "dbo.funRetornaNivel(cdNaturezaDespesa,1) cdCategoriaNivel1,"
                glbSQL = glbSQL & "dbo.funRetornaNivel(cdNaturezaDespesa,2) cdCategoriaNivel2,"
                glbSQL = glbSQL & "dbo.funRetornaNivel(cdNaturezaDespesa,3) cdCategoriaNivel3,"
                glbSQL = glbSQL & "dbo.funRetornaNivel(cdNaturezaDespesa,4) cdCategoriaNivel4,"
                glbSQL = glbSQL & "dbo.funRetornaNivel(cdNaturezaDespesa,5) cdCategoriaNivel5,"
                glbSQL = glbSQL & "dbo.funRetornaNivel(cdNaturezaDespesa,6) cdCategoriaNivel6,"
                glbSQL = glbSQL & "dbo.funRetornaNivel(cdNaturezaDespesa,7) cdCategoriaNivel7,"
                glbSQL = glbSQL & "dbo.funRetornaNivel(cdNaturezaDespesa,8) cdCategoriaNivel8,"
                glbSQL = glbSQL & "dsNaturezaDespesa dsCatEconomica"

                glbSQL = glbSQL & "  FROM DATAVIEW_DESPESA_DESPESASECUNDARIA Despesa, RelLRFDespesaPessoal Rel"
                ' An expense is listed when its cdDespesa appears as cdReduzido in the personnel
                ' table.
                glbSQL = glbSQL & " WHERE Despesa.cdDespesa = Rel.cdReduzido"

                glbSQL = glbSQL & " ORDER  BY cdConta"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 42 ' Relação de Grupo de Fonte de Recursos

                glbSQL = "SELECT Grupo.cdGrupoFonteRecurso, Grupo.dsGrupoFonteRecurso, Fonte.cdFonteRecurso, Fonte.dsFonteRecurso"
                glbSQL = glbSQL & " FROM PPAGrupoFonteRecurso Grupo"
                ' LEFT JOINs keep every group, even one with no sources, which then appears with
                ' null source columns. Links are matched on the year of vigência, not the exact
                ' date.
                glbSQL = glbSQL & " LEFT JOIN PPAGrupoFonteRecurso_PPAFonteRecurso GFR on (Grupo.cdGrupoFonteRecurso = GFR.cdGrupoFonteRecurso AND year(Grupo.dtVigencia) = year(GFR.dtVigencia))"
                glbSQL = glbSQL & " LEFT JOIN PPAFonteRecurso Fonte ON (GFR.cdFonteRecurso = Fonte.cdFonteRecurso)"
                ' This condition sits in the JOIN, so it only limits which source row is attached.
                ' That row is the latest dtVigencia whose year is not after the group's year and
                ' whose idSituacao is 0.
                glbSQL = glbSQL & " AND Fonte.dtVigencia = "
                glbSQL = glbSQL & "( SELECT MAX(dtVigencia) FROM PPAFonteRecurso PPAFR"
                glbSQL = glbSQL & "  WHERE YEAR(PPAFR.dtVigencia) <= Year(Grupo.dtVigencia)"
                glbSQL = glbSQL & "  AND PPAFR.cdFonteRecurso = Fonte.cdFonteRecurso "
                glbSQL = glbSQL & "  AND PPAFR.idSituacao = 0)"
                glbSQL = glbSQL & " ORDER BY Grupo.cdGrupoFonteRecurso"

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 43 ' Relação de Grupo de Cod de Aplicação ou Detalhamento de Fonte de Recursos

                glbSQL = "SELECT Grupo.cdGrupoCodigoAplicacao, Grupo.dsGrupoCodigoAplicacao, Apli.cdAplicacao, Apli.nmAplicacao"
                glbSQL = glbSQL & " FROM PPAGrupoCodigoAplicacao Grupo "
                ' Groups, links and application codes are matched on code plus exercise year. The
                ' LEFT JOINs keep groups that have no linked codes.
                glbSQL = glbSQL & " LEFT JOIN PPAGrupoCodigoAplicacao_PPACodigoAplicacao GA ON(Grupo.cdGrupoCodigoAplicacao = GA.cdGrupoCodigoAplicacao AND Grupo.dtAnoExercicioGrupo = GA.dtAnoExercicioGrupo)"
                glbSQL = glbSQL & " LEFT JOIN PPACodigoAplicacao Apli ON (GA.cdAplicacao = Apli.cdAplicacao AND GA.dtAnoExercicio = Apli.dtAnoExercicio)"
                glbSQL = glbSQL & " ORDER BY Grupo.cdGrupoCodigoAplicacao"

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case 44 ' Aplicações Financeiras
                glbSQL = "SELECT * FROM RelLRFAplicFinanceira "

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinâmico, glbPlataforma, snpRelatorio) Then Exit Sub

            Case Else

                ' Any ItemData without a Case above, such as 10, ends here. The form is reset
                ' through sbbButtonBar_Limpa before leaving.
                supSMsgBox("A tabela " & cboTabelas.List(cboTabelas.ListIndex) & " não está disponível para impressão.", vbInformation)

                sbbButtonBar_Limpa()

                Exit Sub

        End Select

        ' EOF right after opening means the query returned no rows. In that case a message is
        ' shown instead of printing.
        If snpRelatorio.EOF Then

            supSMsgBox("M2150 - A tabela " & cboTabelas.List(cboTabelas.ListIndex) & " não possui registros a serem impressos!", vbInformation)

        Else

            ImprimeTabela()

        End If

        ' Cleanup runs whether or not rows were printed. It restores the cursor, closes the
        ' recordset, re-enables the print button and combo, and clears the form through
        ' supLimpaForm.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        snpRelatorio.Close()

        sbbButtonBar.ButtonEnabled("Imprime") = True

        cboTabelas.Enabled = True

        supLimpaForm(Me)

    End Sub

End Class
