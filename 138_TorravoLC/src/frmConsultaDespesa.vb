' Provides a search form for expense (Despesa) records of one fiscal year, filtered by órgão,
' destino, projeto/atividade, categoria econômica and unidade gestora. Each filter field has a
' lookup button that fills a grid through supConsultaTabela2, and a Leave handler that checks the
' typed code and fills its description label. The Consulta button builds the final query and hands
' it over through shared globals (glbSQL, glbCampo, glbNomeColunas, glbTamanhoColunas, glbRetorno,
' glbConnect), then reads the user's pick back from glbItemSelect. Callers set the year, órgão and
' unit through InicializaParametros before the form loads, because Form_Load derives the year text
' and the automatic-lookup flag from globals that InicializaParametros writes.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SUControls
Imports SULibrary
Imports [AS].Comum

Public Class frmConsultaDespesa
    Inherits SUForm

    ''' <summary>
    ''' Category code mask, chosen in Form_Load from glbPortaria35. KeyPress, padding, trimming and
    ''' parent lookups all read it, so none of them work before Form_Load has run.
    ''' </summary>
    Private locMascaraCategoria As String
    ''' <summary>
    ''' Untyped value passed as the second argument to supTiraMascara in the category routines.
    ''' EliminaZerosDireita declares a local Short with the same name, which hides this field inside
    ''' that routine.
    ''' </summary>
    Private locRetorno
    ''' <summary>
    ''' Fiscal year as text, built in Form_Load from glbParametro. It is concatenated directly into
    ''' every WHERE clause on this form.
    ''' </summary>
    Private locDtAno As String
    ''' <summary>
    ''' Set in Form_Load and cleared on the first Paint, so supLimpaForm runs only once. Because the
    ''' field is a Short, True is stored as -1.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' 1 selects the 10-digit category mask and 2 the 12-digit one. ColocaZerosDireita pads the
    ''' unmasked code to 10 or 12 digits based on this value.
    ''' </summary>
    Private locPortaria35 As Short
    ''' <summary>
    ''' Nonzero when the form was opened with an órgão code. While it stays nonzero, entering
    ''' mskcdOrgao sends F2. A completed órgão lookup resets it to 0.
    ''' </summary>
    Private locChamaConsulta As Short
    ''' <summary>
    ''' Unit filter for Consulta. A negative value disables it; otherwise the query filters on this
    ''' code or on the user's permitted list. The field defaults to 0, so if neither
    ''' InicializaParametros nor the property sets it, the filter runs with unit 0.
    ''' </summary>
    Private glfCdUnidadeGestora As Short
    ''' <summary>
    ''' Filled by funRetornaUGsPermitidasXUsuario and placed verbatim inside the IN (...) clause of
    ''' the Consulta query.
    ''' </summary>
    Private glfUGsPermitidas As String

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' InicializaParametros overwrites this field too. To keep a specific unit, set this property
    ''' after calling InicializaParametros.
    ''' </summary>
    Public WriteOnly Property cdUnidadeGestora As Short
        Set(value As Short)
            glfCdUnidadeGestora = value
        End Set
    End Property


    ''' <summary>
    ''' Selects the field's contents on entry. When the form was opened for a given órgão, it also
    ''' sends F2 so the lookup opens by itself.
    ''' </summary>
    Private Sub mskcdOrgao_Enter() Handles mskcdOrgao.Enter

        Try
            supSelecionaCampo(mskcdOrgao)
            ' The field is selected again after the keystroke, so typing after the lookup replaces
            ' the whole code.
            If locChamaConsulta <> 0 Then
                Call SendKeys("{F2}", False)
                supSelecionaCampo(mskcdOrgao)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the main search. It picks grid columns based on the órgão hierarchy depth and the
    ''' Audesp flag, builds the filtered SQL, and opens the shared lookup grid. It then either
    ''' closes the form with a selection or resets the filters.
    ''' </summary>
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta

        Dim rec As DAORecordset

        On Error GoTo Trata_Erro
        On Error Resume Next

        DoEvents6()
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        glbTituloConsulta = "Consulta Despesa"
        glbNomeTabela = "Despesa"

        ' The deepest órgão level decides the sixth column's label and width: level 3 shows
        ' "Departamento" at width 12; any other depth shows "Unidade" at width 9.
        glbSQL = "Select Max(nrNivel) as Nivel from Orgao"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, rec) Then Exit Sub

        ' In all four branches glbCampo, glbNomeColunas and glbTamanhoColunas have the same count:
        ' 10 with Aplicação and 9 without. They also follow the SELECT column order built below,
        ' so adding a column means changing all three lists and the SELECT together.
        If rec("Nivel").value = 3 Then
            If glbUsaAudesp <> 0 Then
                'ACRESCENTADO IMPRESSAO DA FUNCIONAL - 14-05-99
                glbCampo = "cdUnidadeGestora" & " " & "Despesa.cdDespesa" & " " & "Despesa.cdFonteRecurso" & " " & _
                           "Despesa.cdAplicacao" & " " & "Despesa.cdOrgaoReduzido" & " " & "Orgao.cdOrgao" & " " & "Funcional" & " " & _
                           "ProjetoAtividade" & " " & "Despesa.cdCategoriaEconomica" & " " & "@CategoriaEconomica.dsCategoriaEconomica"
                glbNomeColunas = "[UG] [Despesa] [Fonte] [Aplicação] [Órgão] [Departamento] [Funcional] [Proj/Ativ] [Natureza] [Descrição da Natureza da Despesa] "
                glbTamanhoColunas = "6 9 9 10 6 12 11 8 12 40"
            Else
                'ACRESCENTADO IMPRESSAO DA FUNCIONAL - 14-05-99
                glbCampo = "cdUnidadeGestora" & " " & "Despesa.cdDespesa" & " " & "Despesa.cdFonteRecurso" & " " & _
                           "Despesa.cdOrgaoReduzido" & " " & "Orgao.cdOrgao" & " " & "Funcional" & " " & _
                           "ProjetoAtividade" & " " & "Despesa.cdCategoriaEconomica" & " " & "@CategoriaEconomica.dsCategoriaEconomica" & " "
                glbNomeColunas = "[UG] [Despesa] [Fonte] [Órgão] [Departamento] [Funcional] [Proj/Ativ] [Natureza] [Descrição da Natureza da Despesa] "
                glbTamanhoColunas = "6 9 9 6 12 11 8 12 40"
            End If
        Else
            If glbUsaAudesp <> 0 Then
                'ACRESCENTADO IMPRESSAO DA FUNCIONAL - 14-05-99
                glbCampo = "cdUnidadeGestora" & " " & "Despesa.cdDespesa" & " " & "Despesa.cdFonteRecurso" & " " & _
                           "Despesa.cdAplicacao" & " " & "Despesa.cdOrgaoReduzido" & " " & "Orgao.cdOrgao" & " " & "Funcional" & " " & _
                           "ProjetoAtividade" & " " & "Despesa.cdCategoriaEconomica" & " " & "@CategoriaEconomica.dsCategoriaEconomica" & " "
                glbNomeColunas = "[UG] [Despesa] [Fonte] [Aplicação] [Órgão] [Unidade] [Funcional] [Proj/Ativ] [Natureza] [Descrição da Natureza da Despesa] "
                glbTamanhoColunas = "6 9 9 10 6 9 11 8 12 40"
            Else
                'ACRESCENTADO IMPRESSAO DA FUNCIONAL - 14-05-99
                glbCampo = "cdUnidadeGestora" & " " & "Despesa.cdDespesa" & " " & "Despesa.cdFonteRecurso" & " " & _
                           "Despesa.cdOrgaoReduzido" & " " & "Orgao.cdOrgao" & " " & "Funcional" & " " & _
                           "ProjetoAtividade" & " " & "Despesa.cdCategoriaEconomica" & " " & "@CategoriaEconomica.dsCategoriaEconomica" & " "
                glbNomeColunas = "[UG] [Despesa] [Fonte] [Órgão] [Unidade] [Funcional] [Proj/Ativ] [Natureza] [Descrição da Natureza da Despesa] "
                glbTamanhoColunas = "6 9 9 6 9 11 8 12 40"
            End If
        End If

        ' The recordset is needed only for the level read above. It is closed before glbSQL is
        ' reused for the main query.
        rec.Close()

        glbRetorno = "cdDespesa"

        ' Left-pads the unit code to four characters, e.g. unit 7 becomes '0007'.
        glbSQL = "SELECT Right('0000' + Cast(Despesa.cdUnidadeGestora AS VARCHAR(4)),4) AS cdUnidadeGestora,"
        glbSQL = glbSQL & " Despesa.cdDespesa, Despesa.cdFonteRecurso"
        ' Must match the glbUsaAudesp test above; otherwise the SELECT columns and the header
        ' lists fall out of step.
        If glbUsaAudesp <> 0 Then
            glbSQL = glbSQL & ", Despesa.cdAplicacao"
        End If

        glbSQL = glbSQL & ", Despesa.cdOrgaoReduzido, Orgao.cdOrgao "

        'ACRESCENTADO IMPRESSAO DA FUNCIONAL - 14-05-99
        glbSQL = glbSQL & ", (Right('00' & Cast(Despesa.cdFuncao as varchar(2)),2) & '.' & Right('0000' & Cast(cdSubPrograma as varchar(4)),4) & '.' & Right('0000' & Cast(Despesa.cdPrograma as varchar(4)),4)) " & " as Funcional"
        ' Destino digit, a dot, then the project padded to three digits. For example, destino 2
        ' and project 5 give '2.005'.
        glbSQL = glbSQL & ", (Cast(cdDestino as varchar(1))  & '.' & Right('000' & Cast(cdProjetoAtividade as varchar(3)),3)) " & " as ProjetoAtividade"

        glbSQL = glbSQL & ", Despesa.cdCategoriaEconomica, CategoriaEconomica.dsCategoriaEconomica"
        glbSQL = glbSQL & " FROM Despesa, Orgao, CategoriaEconomica"

        ' The parameter is read three times: for the FROM table, the join conditions and the user
        ' filter. All three must stay controlled by the same test, or the query gets an unjoined
        ' table or a missing alias.
        If Val(funLeParametro("InControlaUsuarioOrgao")) Then
            glbSQL = glbSQL & ", UsuarioOrgao"
        End If

        glbSQL = glbSQL & " WHERE Despesa.DtAno = " + locDtAno
        glbSQL = glbSQL & " AND Despesa.dtAno = Orgao.dtAno"
        glbSQL = glbSQL & " AND Despesa.cdOrgaoReduzido = Orgao.cdOrgaoReduzido"
        glbSQL = glbSQL & " AND Despesa.dtAno = CategoriaEconomica.dtAno"
        glbSQL = glbSQL & " AND Despesa.cdCategoriaEconomica = CategoriaEconomica.cdCategoriaEconomica"


        If Val(funLeParametro("InControlaUsuarioOrgao")) Then
            glbSQL = glbSQL & " AND (Despesa.dtAno = UsuarioOrgao.dtAno)"
            glbSQL = glbSQL & " AND (Despesa.cdOrgaoReduzido = UsuarioOrgao.cdOrgaoReduzido)"
        End If

        ' Val of an empty field is 0, so an empty or zero órgão means no órgão filter.
        If Val(mskcdOrgao.Text) <> 0 Then
            glbSQL = glbSQL & " AND Despesa.cdOrgaoReduzido = " & Val(mskcdOrgao.Text)
        End If

        If mskDestino.Text <> "" Then
            glbSQL = glbSQL & " AND Despesa.cdDestino = " & Val(mskDestino.Text)
        End If

        If mskCdProjAtiv.Text <> "" Then
            glbSQL = glbSQL & " AND Despesa.cdProjetoAtividade = " & Val(mskCdProjAtiv.Text)
        End If

        ' Categories are compared as quoted text on the unmasked code, with single quotes doubled.
        If txtcdCategoriaEconomica.Text <> "" Then
            'necessidade de retirada da máscara pois no .DB está sem máscara.
            glbSQL = glbSQL & " AND Despesa.cdCategoriaEconomica = '" & Replace(supTiraMascara(txtcdCategoriaEconomica.Text, locRetorno), "'", "''") & "'"
        End If

        If Val(funLeParametro("InControlaUsuarioOrgao")) Then
            glbSQL = glbSQL & " AND UsuarioOrgao.cdUsuario = " & glbCdUsuario
        End If

        ' Unit type 1 widens the filter to every unit the user may access. Any other type matches
        ' the single code. If the permitted list cannot be fetched, the search stops without
        ' opening the grid.
        If glfCdUnidadeGestora >= 0 Then
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora"
            If funRetornaTipoUG(Val(locDtAno), glfCdUnidadeGestora) = 1 Then
                If Not funRetornaUGsPermitidasXUsuario(glfUGsPermitidas, glbCdUsuario, Val(locDtAno), True) Then Exit Sub
                glbSQL = glbSQL & " IN (" & glfUGsPermitidas & ")"
            Else
                glbSQL = glbSQL & " = " & glfCdUnidadeGestora
            End If
        End If

        ' Results are sorted by nature description rather than by expense code.
        glbSQL = glbSQL & " Order By CategoriaEconomica.dsCategoriaEconomica"

        ' When glbPlataforma is 1, glbConnect is left empty. Otherwise the lookup uses the ODBC
        ' connection string.
        If glbPlataforma = 1 Then
            glbConnect = ""
        Else
            glbConnect = glbDataBaseODBC.Connect
        End If

        frmConsultaTabela.Width = 9000

        Call supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

        Screen6.MousePointer = MousePointerConstants.vbDefault
        ' A selection closes the form, so the caller reads glbItemSelect. Without a selection,
        ' every filter and label is cleared the same way Limpa does, and focus returns to the
        ' órgão field.
        If glbItemSelect <> "" Then
            DoEvents6()
            Unload6(Me)
        Else
            Call supVoltaCampo(mskcdOrgao)
            mskcdOrgao.Text = ""
            lblDsOrgao.Caption = ""
            mskDestino.Text = ""
            lblDestino.Caption = ""
            mskCdProjAtiv.Text = ""
            lblDsProjetoAtividade.Caption = ""
            txtcdCategoriaEconomica.Text = ""
            lblDsCatEconomica.Caption = ""
        End If
        Exit Sub

' Reached only through the error handler set above. It restores the pointer and shows the
' translated error.
Trata_Erro:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
    End Sub

    ''' <summary>
    ''' Resets every filter and its label, then puts focus back on órgão. It must stay in step with
    ''' the reset branch of the Consulta handler.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        mskcdOrgao.Text = ""
        lblDsOrgao.Caption = ""
        mskDestino.Text = ""
        lblDestino.Caption = ""
        mskCdProjAtiv.Text = ""
        lblDsProjetoAtividade.Caption = ""
        txtcdCategoriaEconomica.Text = ""
        lblDsCatEconomica.Caption = ""
        Call supVoltaCampo(mskcdOrgao)

    End Sub

    ''' <summary>
    ''' Category lookup. With no órgão and no project it lists every nature of the year; otherwise
    ''' it lists only natures used by matching expenses.
    ''' </summary>
    Private Sub txtcdCategoriaEconomica_ButtonClick() Handles txtcdCategoriaEconomica.ButtonClick

        Try
            DoEvents6()
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Consulta Natureza da Despesa"
            glbNomeTabela = "CategoriaEconomica"
            glbCampo = "dtAnoSemFormato" & " " & "CategoriaEconomica.CdCategoriaEconomica" & " " & "CategoriaEconomica.DsCategoriaEconomica"
            glbNomeColunas = "[Exercício] [Código] [Descrição]"
            glbTamanhoColunas = "11 18 100"

            glbRetorno = "CdCategoriaEconomica"

            ' Destino alone does not narrow the list. For example, órgão 0, empty project and
            ' destino 2 still bring every nature of the year.
            If (mskcdOrgao.Text = "" Or Val(mskcdOrgao.Text) = 0) And mskCdProjAtiv.Text = "" Then
                'se o campo Órgão ou o campo Projeto/Atividade não estão preenchidos
                ' então trazer todas as naturezas para consulta
                glbSQL = "select Space(13) + CAST(dtAno AS varchar(4)) as dtAnoSemFormato, CdCategoriaEconomica,DsCategoriaEconomica "
                glbSQL = glbSQL & " FROM CategoriaEconomica "
                glbSQL += " WHERE dtAno = " & locDtAno
                glbSQL = glbSQL & " ORDER BY dsCategoriaEconomica"
            Else
                'caso o campo Órgão ou o campo Projeto/Atividade estejam preenchidos
                ' então apenas as naturezas relacionadas com a despesa

                glbSQL = "SELECT Space(13) + Completa(CategoriaEconomica.dtAno, '0000') as dtAnoSemFormato, CategoriaEconomica.cdCategoriaEconomica as cdCategoriaEconomica, "
                glbSQL = glbSQL & " CategoriaEconomica.dsCategoriaEconomica as dsCategoriaEconomica"

                glbSQL = glbSQL & " FROM CategoriaEconomica, Despesa, ProjetoAtividade "
                glbSQL = glbSQL & " WHERE Despesa.cdCategoriaEconomica = CategoriaEconomica.cdCategoriaEconomica"
                glbSQL = glbSQL & " AND Despesa.dtAno = CategoriaEconomica.dtAno"
                glbSQL = glbSQL & " AND Despesa.cdSubProjetoSubAtividade = ProjetoAtividade.cdSubProjetoSubAtividade "
                glbSQL = glbSQL & " AND Despesa.cdProjetoAtividade = ProjetoAtividade.cdProjetoAtividade"
                glbSQL = glbSQL & " AND Despesa.dtAno = ProjetoAtividade.dtAno"
                glbSQL = glbSQL & " AND Despesa.cdDestino = ProjetoAtividade.cdDestino"

                ' Each optional filter is appended only when its field has text. The órgão filter
                ' also requires a nonzero value.
                glbSQL += " AND ProjetoAtividade.dtAno=" & locDtAno

                If mskDestino.Text <> "" Then
                    glbSQL += " AND ProjetoAtividade.cdDestino = " & Val(mskDestino.Text)
                End If

                If mskCdProjAtiv.Text <> "" Then
                    glbSQL += " AND ProjetoAtividade.cdProjetoAtividade=" & Val(mskCdProjAtiv.Text)
                End If
                If mskcdOrgao.Text <> "" And Val(mskcdOrgao.Text) <> 0 Then
                    glbSQL += " AND Despesa.cdOrgaoReduzido=" & Val(mskcdOrgao.Text)
                End If

                ' Grouping collapses the many expense rows that share a nature into one line per
                ' category.
                glbSQL = glbSQL & " GROUP BY CategoriaEconomica.dtAno , CategoriaEconomica.cdCategoriaEconomica, "
                glbSQL = glbSQL & " CategoriaEconomica.dsCategoriaEconomica"
                glbSQL = glbSQL & " ORDER BY CategoriaEconomica.dsCategoriaEconomica"
            End If

            If glbPlataforma = 1 Then
                glbConnect = ""
            Else
                glbConnect = glbDataBaseODBC.Connect
            End If

            DoEvents6()
            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)
            DoEvents6()

            Screen6.MousePointer = MousePointerConstants.vbDefault

            Call supVoltaCampo(txtcdCategoriaEconomica)

            ' A pick is written into the box, glbItemSelect is cleared so later lookups start
            ' empty, and TAB moves focus on so the Leave validation runs.
            If glbItemSelect <> "" Then
                txtcdCategoriaEconomica.Text = glbItemSelect
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            Screen6.MousePointer = MousePointerConstants.vbDefault
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Órgão lookup. When the form was opened for a specific órgão, it gathers that órgão and its
    ''' ancestors into a per-user temporary table and shows that table. Otherwise it uses the
    ''' standard órgão query from subMontaSqlOrgao.
    ''' </summary>
    Private Sub mskCdOrgao_ButtonClick() Handles mskcdOrgao.ButtonClick

        Dim rec As DAORecordset
        Dim locNomeTabela As String = ""

        Try
            DoEvents6()
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Consulta Órgão"
            glbCampo = "cdOrgao" & " " & "nrnivel" & " " & "cdOrgaoReduzido" & " " & "naOrgao"
            glbNomeColunas = "[Código] [Nivel] [Reduzido] [Órgão]"
            glbTamanhoColunas = "12 4 9 30"
            glbRetorno = "cdOrgaoReduzido"

            If glbIParametroSqlOrgao <> "" Then
                ' The recursive CTE starts from the given reduced codes in the year and climbs
                ' through CdOrgaoPai, adding each parent in the same year until no parent matches.
                glbSQL = "        WITH Niveis"
                glbSQL = glbSQL & "     AS (SELECT OrgaoFilho.CdOrgao, OrgaoFilho.DtAno, OrgaoFilho.NaOrgao, OrgaoFilho.NmOrgao, OrgaoFilho.CdOrgaoPai, OrgaoFilho.SgOrgao, OrgaoFilho.NrNivel, OrgaoFilho.CdOrgaoReduzido"
                glbSQL = glbSQL & "        FROM   Orgao AS OrgaoFilho"
                glbSQL = glbSQL & "        WHERE  OrgaoFilho.CdOrgaoReduzido IN (" & glbIParametroSqlOrgao & ")"
                glbSQL = glbSQL & "           AND OrgaoFilho.DtAno = " & locDtAno
                glbSQL = glbSQL & "         UNION ALL"
                glbSQL = glbSQL & "         SELECT OrgaoPai.CdOrgao, OrgaoPai.DtAno, OrgaoPai.NaOrgao,  OrgaoPai.NmOrgao, OrgaoPai.CdOrgaoPai, OrgaoPai.SgOrgao, OrgaoPai.NrNivel, OrgaoPai.CdOrgaoReduzido"
                glbSQL = glbSQL & "         FROM   Orgao AS OrgaoPai"
                glbSQL = glbSQL & "                INNER JOIN Niveis"
                glbSQL = glbSQL & "                        ON OrgaoPai.CdOrgao = Niveis.CdOrgaoPai"
                glbSQL = glbSQL & "                           AND OrgaoPai.DtAno = Niveis.DtAno)"
                glbSQL = glbSQL & " SELECT cdOrgao,"
                ' The nrnivel column is replaced by 'S' when another órgão of the same year has a
                ' code starting with this one, and by 'A' otherwise.
                glbSQL = glbSQL & "       CASE WHEN (SELECT Count (*)"
                glbSQL = glbSQL & "         FROM   Orgao T1"
                glbSQL = glbSQL & "         WHERE  T1.DtAno = Niveis.DtAno"
                glbSQL = glbSQL & "         AND T1.CdOrgao LIKE Niveis.CdOrgao + '%'"
                glbSQL = glbSQL & "          AND t1.cdorgao <> Niveis.cdorgao) > 0 THEN 'S'"
                glbSQL = glbSQL & "       ELSE 'A'"
                glbSQL = glbSQL & "       END AS nrnivel,"
                glbSQL = glbSQL & "       cdOrgaoReduzido,"
                glbSQL = glbSQL & "       naOrgao"
                glbSQL = glbSQL & " FROM   Niveis order by Niveis.CdOrgao"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, rec) Then Exit Sub

                ' Cria tabela temporária no usuário
                locNomeTabela = "Tmp_" & Format6(glbCdUsuario, "000", 0, 0) & Format6(Now(), "ddmmyyyyHHMMSS", 0, 0)

                glbSQL = "Create Table " & locNomeTabela & "("
                glbSQL = glbSQL & "CdOrgao varchar(12) NULL,"
                glbSQL = glbSQL & "NrNivel varchar(1) NULL,"
                glbSQL = glbSQL & "CdOrgaoReduzido int NULL,"
                glbSQL = glbSQL & "NaOrgao varchar(50) NULL)"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then Exit Sub

                ' Preenche tabela temporária
                If Not rec.EOF Then
                    ' Copies each CTE row into the temporary table one INSERT at a time. A failed
                    ' insert closes the source recordset and abandons the lookup before the table
                    ' is dropped.
                    Do While True
                        glbSQL = "Insert into " & locNomeTabela & "("
                        glbSQL = glbSQL & "CdOrgaoReduzido,"
                        glbSQL = glbSQL & "CdOrgao,"
                        glbSQL = glbSQL & "NrNivel,"
                        glbSQL = glbSQL & "NaOrgao) Values ("
                        glbSQL = glbSQL & rec("cdOrgaoReduzido").value & ","
                        glbSQL = glbSQL & """" & supDuplicaAspas(rec("cdOrgao").value) & ""","
                        glbSQL = glbSQL & """" & supDuplicaAspas(rec("nrNivel").value) & ""","
                        glbSQL = glbSQL & """" & supDuplicaAspas(rec("NaOrgao").value) & """)"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then
                            rec.Close()
                            Exit Sub
                        End If
                        rec.MoveNext()
                        If rec.EOF Then
                            Exit Do
                        End If
                    Loop
                End If
                rec.Close()

                'Monta Select para mostrar as dependencias cadastradas.

                glbSQL = "Select CdOrgaoReduzido,CdOrgao,NrNivel,NaOrgao from " & locNomeTabela & " order by CdOrgao"

            Else
                ' Without a preset órgão, subMontaSqlOrgao leaves the standard órgão query in
                ' glbSQL.
                subMontaSqlOrgao(locDtAno, -1, False, False)
            End If

            ' Unlike the other lookups, this one always uses the ODBC connection string, whatever
            ' glbPlataforma is.
            glbConnect = glbDataBaseODBC.Connect

            'ativa consulta de tabela.
            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

            ' Apaga tabela temporária
            If glbIParametroSqlOrgao <> "" Then
                ' The temporary table is dropped only after the grid has closed.
                glbSQL = "Drop Table " & locNomeTabela

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault

            Call supVoltaCampo(mskcdOrgao)

            If glbItemSelect <> "" Then
                mskcdOrgao.Text = glbItemSelect
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If

            ' After the first lookup finishes, entering the órgão field no longer sends F2 by
            ' itself.
            locChamaConsulta = 0

        Catch ex As Exception
            Screen6.MousePointer = MousePointerConstants.vbDefault
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Project/activity lookup. It returns both destino and project, filtered by destino and, when
    ''' an órgão is given, by expenses of that órgão.
    ''' </summary>
    Private Sub mskCdProjAtiv_ButtonClick() Handles mskCdProjAtiv.ButtonClick

        Try
            DoEvents6()
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "ProjetoAtividade"
            glbNomeTabela = "ProjetoAtividade"
            glbCampo = "cdDestino" & " " & "@cdProjetoAtividade" & " " & "dsProjetoAtividade"
            glbNomeColunas = "[Destino] [Projeto] [Nome]"
            glbTamanhoColunas = "8 8 50"
            ' Two return columns. Below, the values are taken out with two supRetiraRetorno calls
            ' in this same order.
            glbRetorno = "cdDestino cdProjetoAtividade"

            ' Treats zero and empty the same, so typing 0 in órgão still lists every project of
            ' the year.
            If Val(mskcdOrgao.Text) = 0 Or mskcdOrgao.Text = "" Then
                'se o campo Órgão não estão preenchidos
                ' então trazer todos os projetos/atividades para consulta

                glbSQL = "SELECT cdDestino,cdProjetoAtividade,dsProjetoAtividade "
                glbSQL = glbSQL & " FROM ProjetoAtividade "
                glbSQL = glbSQL & " WHERE 1 = 1 "
                If mskDestino.Text <> "" Then
                    glbSQL = glbSQL & " AND cdDestino = " & Val(mskDestino.Text)
                End If
                glbSQL = glbSQL & " AND dtAno = " & locDtAno
                glbSQL = glbSQL & " ORDER BY cdProjetoAtividade "

            Else
                'caso o campo Órgão esteja preenchido
                ' então apenas os projetos/atividades relacionados com a despesa

                glbSQL = "SELECT ProjetoAtividade.cdDestino as cdDestino, ProjetoAtividade.cdProjetoAtividade as cdProjetoAtividade, "
                glbSQL = glbSQL & " ProjetoAtividade.dsProjetoAtividade as dsProjetoAtividade FROM ProjetoAtividade "
                glbSQL = glbSQL & " INNER JOIN Despesa ON (ProjetoAtividade.dtAno = "
                glbSQL = glbSQL & " Despesa.dtAno) AND (ProjetoAtividade.cdDestino = "
                glbSQL = glbSQL & " Despesa.cdDestino) AND (ProjetoAtividade.cdProjetoAtividade = "
                glbSQL = glbSQL & " Despesa.cdProjetoAtividade) AND (ProjetoAtividade.cdSubProjetoSubAtividade = "
                glbSQL = glbSQL & " Despesa.cdSubProjetoSubAtividade)"
                ' The parenthesis opened here is closed after the year condition, so the destino
                ' filter is appended outside it.
                glbSQL = glbSQL & " WHERE ((1 = 1) "

                If mskcdOrgao.Text <> "" Then
                    glbSQL += " AND (Despesa.cdOrgaoReduzido=" & Val(mskcdOrgao.Text) & ")"
                End If

                glbSQL += " AND (Despesa.dtAno=" & locDtAno & "))"

                If mskDestino.Text <> "" Then
                    glbSQL += " AND ProjetoAtividade.cdDestino = " & Val(mskDestino.Text)
                End If

                ' cdOrgaoReduzido is in the GROUP BY, but the WHERE pins it to a single órgão, so
                ' each project still appears once.
                glbSQL = glbSQL & " GROUP BY ProjetoAtividade.cdDestino, "
                glbSQL = glbSQL & " ProjetoAtividade.cdProjetoAtividade, "
                glbSQL = glbSQL & " ProjetoAtividade.dsProjetoAtividade, "
                glbSQL = glbSQL & " Despesa.cdOrgaoReduzido"
                glbSQL = glbSQL & " ORDER BY ProjetoAtividade.cdProjetoAtividade"
            End If

            If glbPlataforma = 1 Then
                glbConnect = ""
            Else
                glbConnect = glbDataBaseODBC.Connect
            End If

            Call supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

            Screen6.MousePointer = MousePointerConstants.vbDefault

            Call supVoltaCampo(mskCdProjAtiv)

            If glbItemSelect <> "" Then
                ' The first supRetiraRetorno call yields destino and the second yields the
                ' project, matching the glbRetorno order. Swapping them would swap the fields.
                mskDestino.Text = CShort(supRetiraRetorno())
                mskCdProjAtiv.Text = supRetiraRetorno()
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            Screen6.MousePointer = MousePointerConstants.vbDefault
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Pads a masked category code to full length. It completes the mask, strips it, right-fills
    ''' with zeros to 10 digits (locPortaria35 = 1) or 12, then applies the mask again. The result
    ''' goes back through the ByRef argument.
    ''' </summary>
    Private Sub ColocaZerosDireita(ByRef ptxtCdCategoriaEconomica)
        '-----------------------------------------------------------------
        ' Esta Função Coloca 00000 a direita da Categoria
        '-----------------------------------------------------------------

        Dim texto As String = ""

        Try
            ptxtCdCategoriaEconomica = supCompletaMascara(ptxtCdCategoriaEconomica, locMascaraCategoria, "0")
            texto = supTiraMascara(ptxtCdCategoriaEconomica, locRetorno)
            ' For example, 3 unmasked digits with the 10-digit mask get 7 zeros appended, for 10
            ' digits in total. Text already at full length gets none.
            texto = Mid(texto, 1, Len6(texto)) & String6((If(locPortaria35 = 1, 10, 12) - Len6(texto)), "0")
            ptxtCdCategoriaEconomica = supEditaMascara(texto, locMascaraCategoria)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Drops trailing all-zero levels of the category code and returns the unmasked remainder
    ''' through the argument. If every level is zero, the argument is left unchanged.
    ''' </summary>
    Private Sub EliminaZerosDireita(ByRef ptxtCdCategoriaEconomica)
        '-------------------------------------------------------
        ' Retira os zeros da direita até que encontre um digito
        ' diferente de zero
        '-------------------------------------------------------

        Dim iCont1 As Short
        Dim N As Short
        Dim locTexto As String = ""
        Dim locRetorno As Short

        Try
            ' The scan starts from the text box, not from the value passed in; the argument is
            ' used only as the output.
            locTexto = txtcdCategoriaEconomica.Text

            ' Walks the last level from the right. Reaching a dot or the start without a nonzero
            ' digit means the level is empty, so one level is removed and the scan repeats. For
            ' example, a code ending in .00.00 loses both of those levels before a nonzero digit
            ' stops the scan.
            Do While locTexto <> ""
                iCont1 = Len6(locTexto)
                N = -1
                Do While iCont1 <> 0
                    If Mid(locTexto, iCont1, 1) = "." Then Exit Do
                    If Mid(locTexto, iCont1, 1) <> 0 Then
                        N = 0
                        Exit Do
                    End If
                    iCont1 = iCont1 - 1
                Loop
                If N = 0 Then
                    ptxtCdCategoriaEconomica = supTiraMascara(locTexto, locRetorno)
                    Exit Sub
                Else
                    locTexto = supEditaMascara(supDesceNivelMascara(supTiraMascara(locTexto, locRetorno), locMascaraCategoria), locMascaraCategoria)
                End If
            Loop
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Enter is ignored here. Every other key is passed to supForm_KeyDown for the form-wide key
    ''' checks.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            If KeyCode = 13 Then Exit Sub

            'aciona verificação de teclas de segurança
            Call supForm_KeyDown(KeyCode, Shift, Me)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Must run after InicializaParametros, because it converts glbParametro into the year text and
    ''' reads glbIParametroSqlOrgao to decide whether the órgão lookup opens by itself.
    ''' </summary>
    Private Sub Form_Load()
        '----------------------------------------------------------------------
        ' EVENTO Load do form
        '----------------------------------------------------------------------

        Try
            locDtAno = Str6(glbParametro)
            locPrimeiraVez = True

            If glbIParametroSqlOrgao <> "" Then
                locChamaConsulta = True
            Else
                locChamaConsulta = 0
            End If

            '---------------------------------------------------
            'ATRIBUI A MASCARA DO CAMPO CategoriaEconomica
            '---------------------------------------------------
            If glbPortaria35 = 0 Then
                ' Ten digits across seven levels. The other mask below spreads twelve digits
                ' across seven levels, and locPortaria35 records which one is in use.
                locMascaraCategoria = "#.#.#.#.##.##.##"
                locPortaria35 = 1
            Else
                locMascaraCategoria = "#.#.##.##.##.##.##"
                locPortaria35 = 2
            End If

            Call subInicializaForm(Me)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the form on the first paint only, after the controls are shown.
    ''' </summary>
    Private Sub Form_Paint()

        '----------------------------------------------------------------------
        ' EVENTO Paint do form
        '----------------------------------------------------------------------

        Try
            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                Call supLimpaForm(Me)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    ''' <summary>
    ''' Validates the órgão code in two steps: first that it exists in the year, then that the
    ''' current user may use it. Only then does it show the name; zero means all órgãos.
    ''' </summary>
    Private Sub mskCdOrgao_Leave() Handles mskcdOrgao.Leave
        '-------------------------------------------------------------------------
        ' Evento de Validação do CdOrgao
        '-------------------------------------------------------------------------
        Dim rec As DAORecordset
        Try
            If Not supValidaCampo(mskcdOrgao) Then Exit Sub

            ' Empty and zero both count as "all", so no lookup is done.
            If Val(mskcdOrgao.Text) = 0 Then
                lblDsOrgao.Caption = "Todos"
                Exit Sub
            End If

            ' Verifica se o código informado pertence ao
            ' exercício informado
            glbSQL = "SELECT dtAno FROM Orgao WHERE cdOrgaoReduzido = " & Val(mskcdOrgao.Text)
            glbSQL = glbSQL & " AND dtAno = " & locDtAno
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, rec) Then Exit Sub

            If rec.EOF Then
                ' não encontrado
                supSMsgBox("Órgão não cadastrado.", vbOKOnly + vbExclamation)
                lblDsOrgao.Caption = ""
                supVoltaCampo(mskcdOrgao)
                rec.Close()
                Exit Sub
            End If
            rec.Close()

            ' resolvido inconsistência
            glbSQL = fugValidaCodigoOrgaoInformado(Val(mskcdOrgao.Text), locDtAno, False)

            ' The second query comes from fugValidaCodigoOrgaoInformado. An empty result means the
            ' code exists but is not permitted for this user.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, rec) Then Exit Sub

            If rec.EOF Then
                ' não encontrado
                supSMsgBox("Usuário " & glbnmUsuario & " sem permissão para uso deste Órgão/Unidade.", vbOKOnly + vbExclamation)
                lblDsOrgao.Caption = ""
                supVoltaCampo(mskcdOrgao)
                rec.Close()
                Exit Sub
            End If
            rec.Close()

            ' The label is filled only after both checks pass. A failure clears it and returns
            ' focus to the field.
            lblDsOrgao.Caption = ProcuraNmOrgao(mskcdOrgao.Text, locDtAno)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Validates the project code. With órgão, destino and project all filled, it first checks that
    ''' the project exists and then that some expense links it to that órgão. Otherwise it checks
    ''' the project alone, narrowed by destino when given.
    ''' </summary>
    Private Sub mskCdProjAtiv_Leave() Handles mskCdProjAtiv.Leave
        Dim rec As DAORecordset
        Try
            'SE O CAMPO ESTA BRANCO SAIR DO PROCEDIMENTO
            If mskCdProjAtiv.Text = "" Then
                lblDsProjetoAtividade.Caption = "Todos"
                Exit Sub
            End If

            'caso o campo Órgão esteja preenchido
            ' então apenas os projetos/atividades relacionados com o órgão e a despesa
            If mskcdOrgao.Text <> "" And Val(mskcdOrgao.Text) <> 0 And _
                mskDestino.Text <> "" And _
                 mskCdProjAtiv.Text <> "" Then
                ' Existence is checked first, so an unknown project gets "não cadastrado" instead
                ' of the órgão-mismatch message.
                glbSQL = "SELECT DsProjetoAtividade "
                glbSQL = glbSQL & " FROM ProjetoAtividade "
                glbSQL = glbSQL & " WHERE dtAno = " & locDtAno
                glbSQL = glbSQL & "   AND cdDestino = " & Val(mskDestino.Text)
                glbSQL = glbSQL & "   AND cdProjetoAtividade = " & Val(mskCdProjAtiv.Text)

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, rec) Then Exit Sub

                If rec.EOF Then
                    supSMsgBox("Projeto/Atividade não cadastrado!", vbOKOnly + vbExclamation)
                    rec.Close()
                    Call supVoltaCampo(mskCdProjAtiv)
                    Exit Sub
                End If
                rec.Close()

                glbSQL = "SELECT ProjetoAtividade.DsProjetoAtividade"
                glbSQL = glbSQL & " FROM ProjetoAtividade "
                glbSQL = glbSQL & " INNER JOIN Despesa ON (ProjetoAtividade.dtAno = Despesa.dtAno) "
                glbSQL = glbSQL & "                   AND (ProjetoAtividade.cdDestino = Despesa.cdDestino)"
                glbSQL = glbSQL & "                   AND (ProjetoAtividade.cdProjetoAtividade = Despesa.cdProjetoAtividade)"
                glbSQL = glbSQL & "                   AND (ProjetoAtividade.cdSubProjetoSubAtividade = Despesa.cdSubProjetoSubAtividade)"
                glbSQL = glbSQL & " WHERE ProjetoAtividade.dtAno = " & locDtAno
                glbSQL = glbSQL & "   AND ProjetoAtividade.cdDestino = " & Val(mskDestino.Text)
                glbSQL = glbSQL & "   AND ProjetoAtividade.cdProjetoAtividade = " & Val(mskCdProjAtiv.Text)
                glbSQL = glbSQL & "   AND Despesa.cdOrgaoReduzido = " & Val(mskcdOrgao.Text)
                glbSQL = glbSQL & " GROUP BY ProjetoAtividade.DsProjetoAtividade"

            Else

                ' Without destino, the same project number may match several destinos; the label
                ' then takes the first row returned.
                glbSQL = "SELECT DsProjetoAtividade FROM ProjetoAtividade "
                glbSQL = glbSQL & " WHERE cdProjetoAtividade = " & Val(mskCdProjAtiv.Text)
                glbSQL = glbSQL & " AND dtAno = " & locDtAno

                If mskDestino.Text <> "" Then
                    glbSQL += " AND cdDestino = " & Val(mskDestino.Text)
                End If

            End If
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, rec) Then Exit Sub

            ' The message depends on which query ran: the joined one reports a missing link to the
            ' órgão, and the plain one reports an unknown project.
            If rec.EOF Then
                If mskcdOrgao.Text <> "" And Val(mskcdOrgao.Text) <> 0 And _
                    mskDestino.Text <> "" And _
                    mskCdProjAtiv.Text <> "" Then
                    supSMsgBox("Projeto/Atividade não relacionado ao Órgão informado.", vbOKOnly + vbExclamation)
                Else
                    supSMsgBox("Projeto/Atividade não cadastrado!", vbOKOnly + vbExclamation)
                End If

                rec.Close()
                Call supVoltaCampo(mskCdProjAtiv)
                Exit Sub
            End If
            lblDsProjetoAtividade.Caption = rec("dsProjetoAtividade").value
            rec.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Validates destino. Zero or non-numeric text becomes empty; digits 1 to 9 get a Projeto or
    ''' Atividade label by parity; any other number returns focus to the field.
    ''' </summary>
    Private Sub mskDestino_Leave() Handles mskDestino.Leave
        '-------------------------------------------------------------------------
        ' Evento de Validação do Destino
        '-------------------------------------------------------------------------
        Try
            If Val(mskDestino.Text) = 0 Then
                mskDestino.Text = ""
            End If

            ' For example, 4 shows "Atividade", 7 shows "Projeto", and 12 returns focus while the
            ' label shows "Todas".
            Select Case Val(mskDestino.Text)
                Case 2, 4, 6, 8
                    lblDestino.Caption = "Atividade"
                Case 1, 3, 5, 7, 9
                    lblDestino.Caption = "Projeto"
                Case Else
                    If mskDestino.Text <> "" Then
                        supVoltaCampo(mskDestino)
                    End If

                    lblDestino.Caption = "Todas"
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try

    End Sub
    ''' <summary>
    ''' Returns True when the category one level above the given code exists in the year, or when
    ''' the code has only one significant digit. Database failures leave it False.
    ''' </summary>
    Private Function ProcuraCategoriaPai(ByVal ptxtCdCategoriaEconomica As String)
        '-------------------------------------------------------------------------
        ' verifica se existe o pai de ptxtCdCategoriaEconomica retorna .f. ou .t.
        '----------------------------------------------------------------------
        Dim rec As DAORecordset

        Try
            ProcuraCategoriaPai = False
            Call EliminaZerosDireita(ptxtCdCategoriaEconomica)
            ' After trailing zero levels are dropped, a single digit is a top-level category with
            ' no parent to check.
            If Len6(ptxtCdCategoriaEconomica) = 1 Then
                ProcuraCategoriaPai = True
                Exit Function
            End If

            ' Removes the last level, pads the parent back to full length and strips the mask, so
            ' the query compares the parent's full unmasked code.
            ptxtCdCategoriaEconomica = supDesceNivelMascara(ptxtCdCategoriaEconomica, locMascaraCategoria)
            Call ColocaZerosDireita(ptxtCdCategoriaEconomica)
            ptxtCdCategoriaEconomica = supTiraMascara(ptxtCdCategoriaEconomica, locRetorno)
            If Not supCreateRecordset("SELECT dtAno FROM CategoriaEconomica " & " WHERE cdCategoriaEconomica = " & Val(ptxtCdCategoriaEconomica) & " AND dtAno = " & locDtAno, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, rec) Then Exit Function

            ' Any row for that code in the year counts as the parent being registered.
            If rec.RecordCount > 0 Then ProcuraCategoriaPai = True

            rec.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' The Delete key (code 46) is swallowed, and Chr6(255) is sent in its place.
    ''' </summary>
    Private Sub txtcdCategoriaEconomica_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtcdCategoriaEconomica.KeyDown
        '-------------------------------------------------------
        ' Rotina para tirar o Delete
        '-------------------------------------------------------

        Try
            ' Setting KeyCode to 0 through the ByRef parameter cancels the key for the control.
            If KeyCode = 46 Then
                KeyCode = 0
                SendKeys(Chr6(255), False)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Every typed key goes through supDigitaMascara, which uses the mask chosen in Form_Load.
    ''' </summary>
    Private Sub txtcdCategoriaEconomica_KeyPress(ByRef KeyAscii As Short) Handles txtcdCategoriaEconomica.KeyPress

        '-------------------------------------------------------
        ' Rotina para o usuário preencher a máscara corretamente
        '-------------------------------------------------------

        Try
            Call supDigitaMascara(txtcdCategoriaEconomica, KeyAscii, locMascaraCategoria)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the category. An empty box means all; otherwise the code is padded, rejected if
    ''' the mask is invalid, and rejected if its parent level is missing. Only then is the
    ''' description fetched for the year.
    ''' </summary>
    Private Sub txtcdCategoriaEconomica_Leave() Handles txtcdCategoriaEconomica.Leave
        '-------------------------------------------------------------------------
        ' Evento de Validação do código da categoria econômica
        ' Verifica se categoria comtempla a ligação com as despesas
        '-------------------------------------------------------------------------
        Dim rec As DAORecordset

        Try
            If Not supValidaCampo(txtcdCategoriaEconomica) Then Exit Sub

            'SE o campo estiver BRANCO, SAIR DA ROTINA
            If txtcdCategoriaEconomica.Text = "" Then
                lblDsCatEconomica.Caption = "Todas"
                Exit Sub
            End If

            'Coloca as eventuais partes faltantes do Código
            ColocaZerosDireita(txtcdCategoriaEconomica.Text)

            ' The preceding ColocaZerosDireita call receives Text ByRef, and VB copies the padded
            ' value back into the property, so from here on the box holds the full-length code.
            If VerificaMascaraZerada(txtcdCategoriaEconomica.Text) Then
                '------------------------------------------
                ' VALIDA Máscara contra todos zeros
                '------------------------------------------
                supSMsgBox("Máscara inválida!", vbOKOnly + vbExclamation)
                supVoltaCampo(txtcdCategoriaEconomica)
                Exit Sub
            End If

            ' Runs after padding, so the parent search starts from a full-length code.
            If Not ProcuraCategoriaPai(supTiraMascara(txtcdCategoriaEconomica.Text, locRetorno)) Then
                ' o nível superior não está cadastrado
                supSMsgBox("Nível superior não cadastrado!", vbOKOnly + vbExclamation)
                supVoltaCampo(txtcdCategoriaEconomica)
                Exit Sub
            End If

            glbSQL = "SELECT dsCategoriaEconomica FROM CategoriaEconomica "
            ' The year condition limits the lookup to one row, since the same code can exist in
            ' several years.
            glbSQL = glbSQL & " WHERE cdCategoriaEconomica = '" & Replace(supTiraMascara(txtcdCategoriaEconomica.Text, locRetorno), "'", "''") & "'"
            'não traz a categoria pelo código mais sim pela chave primária cd e dtano pois estava trazendo 2 registros.
            'ou existe algum código repetido.
            glbSQL = glbSQL & " AND dtAno = " & locDtAno

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, rec) Then Exit Sub

            ' When no description is found, the label keeps its previous text and no message is
            ' shown.
            If Not rec.EOF Then
                lblDsCatEconomica.Caption = rec("dsCategoriaEconomica").value
            End If
            rec.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the unmasked code is zero. Otherwise it scans levels from the right and
    ''' returns True when an all-zero level sits to the left of a level holding a nonzero digit.
    ''' Reaching position 5 or 7 of the current text counts as a digit and does not update the flag.
    ''' </summary>
    Private Function VerificaMascaraZerada(ByVal txtcdCategoriaEconomica)
        Dim locAux As String = ""
        Dim locCont As Short
        Dim locTem As Short
        Dim locAchouDigito As Short

        Try
            ' locAchouDigito ends up -1 after an all-zero level and 0 after a level with a digit.
            ' The early exit fires only for a zero level that comes right after a level with a
            ' digit.
            locAchouDigito = True
            VerificaMascaraZerada = True
            locAux = txtcdCategoriaEconomica
            ' tirando a mascara e vendo se o resto é 0
            If Val(supTiraMascara(txtcdCategoriaEconomica, locRetorno)) <> 0 Then
                While locAux <> ""
                    locCont = Len6(locAux)
                    locTem = -1
                    Do While locCont <> 0
                        If Mid(locAux, locCont, 1) = "." Then Exit Do
                        If locCont = 5 Or locCont = 7 Then
                            locTem = 0
                            Exit Do
                        End If
                        If Mid(locAux, locCont, 1) <> 0 Then
                            locTem = 0
                            Exit Do
                        End If
                        locCont = locCont - 1
                    Loop
                    If locAchouDigito = False And locTem = -1 Then
                        Exit Function
                    End If
                    If locCont <> 5 And locCont <> 7 Then
                        locAchouDigito = locTem
                    End If
                    locAux = supEditaMascara(supDesceNivelMascara(supTiraMascara(locAux, locRetorno), ProcuraMascaraOrgao(glbExercicio)), ProcuraMascaraOrgao(glbExercicio))
                End While
                VerificaMascaraZerada = False
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Marks the form as an MDI child and shows it through clsFormModalMdi under the given parent.
    ''' </summary>
    Public Sub ChamaFormulario(ByVal parFormPai As Object)
        MDIChild = True
        Call New clsFormModalMdi().ExibeFormulario(parFormPai, Me, Nothing, Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Opens the form for a year with no preset órgão and no unit filter; -1 makes Consulta skip
    ''' the unit condition.
    ''' </summary>
    Public Sub InicializaParametros(ByVal pAno As Short)
        glbParametro = pAno
        glbIParametroSqlOrgao = String.Empty
        mskcdOrgao.Text = String.Empty
        glfCdUnidadeGestora = -1
    End Sub

    ''' <summary>
    ''' Opens the form for a year with a preset órgão. The nonempty glbIParametroSqlOrgao makes
    ''' Form_Load turn on the automatic órgão lookup and makes the lookup use the ancestor-tree
    ''' query.
    ''' </summary>
    Public Sub InicializaParametros(ByVal pAno As Short, ByVal pCdOrgaoReduzido As Integer, pCdUnidadeGestora As Short)
        glbParametro = pAno
        glbIParametroSqlOrgao = pCdOrgaoReduzido.ToString()
        mskcdOrgao.Text = pCdOrgaoReduzido.ToString()
        glfCdUnidadeGestora = pCdUnidadeGestora
    End Sub

End Class
