' Builds and prints a revenue-excess demonstrative from two screen actions. The source field
' accepts either a funding source code or a source group code. Its lookup button fills a shared
' pick-list query, and its Leave handler checks the typed code against both the source table and
' the group table, then reloads the general excess figures through
' subCarregarExcessoArrecadacaoGeral. The print button clears the report containers and seeds
' ArrecadacaoAcumulada when the table is empty. It then loads yearly accumulated collections or
' current-exercise revenue into the containers and hands off to ImprimeDemonstrativo2 or
' ImprimeRelatorio.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Dominio.Enumerations
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio


Partial Public Class frmDemonstExcessoArrecad
	Inherits SUControls.SUForm

    ''' <summary>
    ''' Opens the generic lookup for funding sources. Every setting is passed through modSULIB
    ''' globals, which sugConsultaTabela reads, so they must all be set before that call.
    ''' </summary>
    Private Sub mskFonteRecursoGrupo_ButtonClick() Handles mskFonteRecursoGrupo.ButtonClick
        modSUSQL.glbConnect = modConstantesGerais.glbDataBaseCPODBC.Connect
        modSULIB.glbTituloConsulta = "Fonte de Recursos"
        modSULIB.glbNomeTabela = "FonteRecurso"
        modSULIB.glbCampo = "cdFonteRecurso @dsFonteRecurso"
        modSULIB.glbRetorno = "cdFonteRecurso dsFonteRecurso"
        modSULIB.glbSQL = "Select cdFonteRecurso, dsFonteRecurso from FonteRecurso "
        ' glbWhere is appended straight after the table name, so a non-empty value is expected to
        ' carry its own WHERE keyword.
        If Not modConstantesGerais.glbWhere = "" Then
            modSULIB.glbSQL = modSULIB.glbSQL & modConstantesGerais.glbWhere
        End If
        ' The code range filter needs WHERE or AND depending on whether glbWhere already added a
        ' clause. The InStr check is case-insensitive. For example, an existing "where cdX = 1"
        ' yields " AND (cdFonteRecurso BETWEEN ...)", and an empty glbWhere yields " WHERE (...)".
        If modConstantesGerais.glbUsaAudesp And modConstantesGerais.glbExercicio >= 2007 Then
            If InStr(1, modSULIB.glbSQL, "Where", CompareMethod.Text) <= 0 Then
                modSULIB.glbSQL = modSULIB.glbSQL & " WHERE "
            Else
                modSULIB.glbSQL = modSULIB.glbSQL & " AND "
            End If
            modSULIB.glbSQL = modSULIB.glbSQL & " (cdFonteRecurso BETWEEN 1 and 7 "
            modSULIB.glbSQL = modSULIB.glbSQL & " OR cdFonteRecurso BETWEEN 91 and 97) "
        End If
        ' ORDER BY is appended last because any filter clause must come before it in the final
        ' SQL.
        modSULIB.glbSQL = modSULIB.glbSQL & " Order by dsFonteRecurso"
        modSULIB.glbNomeColunas = "[Código] [Descrição]"
        modSULIB.glbTamanhoColunas = "8 46"

        ' sugConsultaTabela shows the pick list and leaves the chosen row in glbItemSelect, which
        ' is empty when nothing is picked.
        modFuncoesGerais.sugConsultaTabela(modSULIB.glbSQL)

        If modSULIB.glbItemSelect <> "" Then
            ' supRetiraRetorno is called twice. The first result goes to the code field and the
            ' second to the description label, matching the field order in glbRetorno.
            mskFonteRecursoGrupo.Text = modSULIB.supRetiraRetorno
            lblDsFonteRecurso.Caption = modSULIB.supRetiraRetorno
            ' Resetting the shared selection keeps a later lookup on another field from seeing
            ' this row.
            modSULIB.glbItemSelect = VB6VariantMethods.Null6
            ' Focus advances automatically only when no external filter was applied through
            ' glbWhere.
            If modConstantesGerais.glbWhere = "" Then
                modSULIB.supProximoCampo(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Validates the typed code against both sources and groups. It then either fixes the field,
    ''' opens a pick list, or rejects the value. Some paths finish by recomputing the excess totals
    ''' at the trata_redefine_campo_ValorExcesso label.
    ''' </summary>
    Private Sub mskFonteRecursoGrupo_Leave() Handles mskFonteRecursoGrupo.Leave
        Dim snp As VBLibrary.DAORecordset
        Dim snpGrupo As VBLibrary.DAORecordset

        ' OrElse short-circuits, so an empty field never reaches CDbl. Both an empty field and the
        ' "all" code are normalised to locTodasFonteRecurso with the " Todas" caption.
        If mskFonteRecursoGrupo.Text = "" OrElse _
           CDbl(mskFonteRecursoGrupo.Text) = locTodasFonteRecurso Then
            mskFonteRecursoGrupo.Text = locTodasFonteRecurso
            lblDsFonteRecurso.Caption = " Todas"

            ' With "all" selected, the totals are recomputed only if locValorExcessoAlterado shows
            ' an earlier change. Otherwise the handler leaves without touching locFonteFocusEnded.
            If Not locValorExcessoAlterado Then
                Exit Sub
            End If

            GoTo trata_redefine_campo_ValorExcesso
        Else
            If mskFonteRecursoGrupo.Text <> "" Then
                ' The same code is searched as a funding source in CPC and as a source group in
                ' PPA. If either query fails to open, the handler exits at once and the field
                ' stays unvalidated.
                If Not modSUSQL.supCreateRecordset("" & _
                                                       "  SELECT A.cdFonteRecurso  " & _
                                                       "   ,'Fonte Rec.' AS Origem  " & _
                                                       "   ,A.dsFonteRecurso  " & _
                                                       " FROM " & glbPrefixoSql & "CPC.dbo.FonteRecurso A  " & _
                                                       " WHERE A.cdFonteRecurso = " & CStr(CLng(mskFonteRecursoGrupo.Text)) _
                                                   , 0, modConstantesGerais.glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, TipoRecordset.tpOpenDynaset, glbPlataforma, snp) _
                        OrElse _
                   Not modSUSQL.supCreateRecordset("" & _
                                                       " SELECT A.cdGrupoFonteRecurso cdFonteRecurso  " & _
                                                       "   ,'Grupo' AS Origem  " & _
                                                       "   ,A.dsGrupoFonteRecurso dsFonteRecurso  " & _
                                                       " FROM " & glbPrefixoPPA & "PPA.dbo.PPAGrupoFonteRecurso A  " & _
                                                       " WHERE A.cdGrupoFonteRecurso = " & CStr(CLng(mskFonteRecursoGrupo.Text)) _
                                                    , 0, modConstantesGerais.glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, _
                                                                 TipoRecordset.tpOpenDynaset, glbPlataforma, snpGrupo) _
                        Then
                    Exit Sub
                End If

                ' A single source match with no group match is the only case that sets
                ' locValorExcessoAlterado and recomputes the totals immediately.
                If snp.RecordCount = 1 And snpGrupo.EOF Then
                    mskFonteRecursoGrupo.Text = snp("cdFonteRecurso").Value
                    lblDsFonteRecurso.Caption = snp("dsFonteRecurso").Value
                    locValorExcessoAlterado = True

                    GoTo trata_redefine_campo_ValorExcesso
                End If

                ' The remaining match combinations are resolved here. Multiple hits in one table
                ' reopen the lookup. A single group hit fills the field and description without
                ' recomputing.
                If snp.RecordCount > 1 And snpGrupo.EOF Then
                    mskFonteRecursoGrupo_ButtonClick()

                ElseIf snp.EOF And snpGrupo.RecordCount = 1 Then
                    mskFonteRecursoGrupo.Text = snpGrupo("cdFonteRecurso").Value
                    lblDsFonteRecurso.Caption = snpGrupo("dsFonteRecurso").Value

                ElseIf snp.EOF And snpGrupo.RecordCount > 1 Then
                    mskFonteRecursoGrupo_ButtonClick()

                ElseIf (snp.RecordCount >= 1 And snpGrupo.RecordCount >= 1) Then
                    subPesquisaFontesEGrupos()

                ElseIf snp.EOF And snpGrupo.EOF Then
                    modSULIB.supSMsgBox("A fonte de recurso informada não existe.", vbInformation)
                    lblDsFonteRecurso.Caption = ""
                    modSULIB.supVoltaCampo(mskFonteRecursoGrupo)
                    GoTo Sair
                End If

            End If
            ' Remembers the code that was in the field when focus left, for every path that
            ' reaches here.
            locFonteFocusEnded = mskFonteRecursoGrupo.Text
        End If
' Sair ends in Exit Sub, so the recompute block below runs only when reached by one of the GoTo
' statements.
Sair:
        snp = Nothing
        snpGrupo = Nothing
        Exit Sub

trata_redefine_campo_ValorExcesso:

        subCarregarExcessoArrecadacaoGeral()

    End Sub

	
	''' <summary>
	''' Produces the printed demonstrative. Each early exit before the hourglass is set leaves the
	''' form untouched. Later failures restore the cursor and stop.
	''' </summary>
	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim cdAplicacao As Integer
        Dim cdFonteRecurso As Integer

        ' -1 means "no filter" for both codes. The SQL filters below are added only when a value
        ' above -1 was entered.
        cdAplicacao = -1
        cdFonteRecurso = -1

        ' Lets pending UI messages run before the containers are cleared and the long queries
        ' start.
        VB6Methods.DoEvents6()

        ' All report containers are emptied so rows from a previous print never mix into this one.
        locContainerRelatorio1.DeleteAll()
        locContainerRelatorio1.DeleteFields()

        locContainerRelatorio2.DeleteAll()
        locContainerRelatorio2.DeleteFields()

        locContainerRelatorio3.DeleteAll()
        locContainerRelatorio3.DeleteFields()

        locFonteRecursoExcessoArrecadacao.DeleteAll()


        ' The application code filter applies only when the form uses application codes, and it is
        ' skipped for empty or "all" input. Val turns non-numeric text into 0.
        If locUsaCodAplicacao = True Then
            If mskCodigoAplicacaoGrupo.Text <> locTodasCodigoAplicacao And mskCodigoAplicacaoGrupo.Text <> "" Then
                cdAplicacao = Val(mskCodigoAplicacaoGrupo.Text)
            End If
        End If


        If mskFonteRecursoGrupo.Text <> locTodasFonteRecurso And mskFonteRecursoGrupo.Text <> "" Then
            cdFonteRecurso = Val(mskFonteRecursoGrupo.Text)
        End If

        ' For newer exercises the mode comes from the option button: option 1 selected means "S"
        ' (previous-year accumulated), otherwise "N". Older exercises take it from the report
        ' configuration below, so exactly one of the two paths sets locidExercicioAnt.
        If modConstantesGerais.glbExercicio > 2013 Then
            If Not optArrecadacaoAcumulada(1).Value Then
                locidExercicioAnt = "N"
            Else
                locidExercicioAnt = "S"
            End If
        End If

        ' Only values above 12 are rejected here, for example "13". Empty or zero months are
        ' stopped by the supCampoPreenchido check further down.
        If (Val(mskdtMesInicial.Text)) > 12 Then
            modSULIB.supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
            modSULIB.supVoltaCampo(mskdtMesInicial)
            Exit Sub
        End If

        ' An empty unit field falls back to the unit that created the login.
        If mskcdUG.Text = "" Then
            mskcdUG.Text = modConstantesGerais.glbCdUgCriacao
        End If


        Dim locSQLString As AutoStringBuilder
        Dim snp As VBLibrary.DAORecordset

        ' Nothing is printed unless the month field is filled. The consultation must also be
        ' logged successfully under this form's caption and the chosen month.
        If modSULIB.supCampoPreenchido(mskdtMesInicial) Then

            modConstantesGerais.glbFuncao = Me.Caption
            modConstantesGerais.glbServico = "Relatório: mês " & mskdtMesInicial.Text


            If modFuncoesGerais.funIncluiLogConsulta(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, modConstantesGerais.glbFuncao, modConstantesGerais.glbServico, "G") Then

                ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, modSUSQL.glbDataBaseODBC)

                ' For older exercises, configuration parameter 1 drives locidExercicioAnt and
                ' parameter 2 drives locAutomatico. Any value other than "S" becomes "N".
                If modConstantesGerais.glbExercicio < 2014 Then
                    locidExercicioAnt = If(ConfiguracaoRelatorio.CodigoItemInformadoParametro1 = "S", "S", "N")
                    locAutomatico = If(ConfiguracaoRelatorio.CodigoItemInformadoParametro2 = "S", "S", "N")
                End If

                ' Disables the print button and shows the hourglass cursor while the report is
                ' built.
                sbbButtonBar.ButtonEnabled("Imprime") = False
                VisualBasic6_Support.Screen6.MousePointer = 11

                'Verifica se já executou o relatório , para evitar re-cadastro na tabela ArrecadacaoAcumulada
                '-------------------------------------------------------------------------------------------
                locSQLString = "SELECT * FROM ArrecadacaoAcumulada "

                ' Seeding runs only when ArrecadacaoAcumulada has no rows at all. The seeded rows
                ' are inserted inside one transaction.
                If modSUSQL.supConsultaSQL(locSQLString, 0, modConstantesGerais.glbDatabaseMvtoODBC, snp) Then
                    If snp.EOF Then
                        snp.Close()

                        Call modFuncoesGerais.sugBeginTrans()

                        ' Inserts 36 rows: three years times twelve months. If the movement year
                        ' is Y, the rows are for Y-3, Y-2 and Y-1, each month from 1 to 12.
                        For i As Integer = 0 To 2
                            For w As Integer = 1 To 12
                                locSQLString = "INSERT INTO ArrecadacaoAcumulada ("
                                locSQLString = locSQLString & "DtAnoMovimento, "
                                locSQLString = locSQLString & "DtMesMovimento, "
                                locSQLString = locSQLString & "VlArrecadado "
                                locSQLString = locSQLString & ") VALUES ("
                                locSQLString = locSQLString & CStr(CInt(Val(Year(glbDtMovimento) - 3 + i))) & ", "
                                locSQLString = locSQLString & CStr(CShort(w)) & ", "

                                ' Every month branch writes the same zero amount. The rows exist
                                ' only so that later sums and monthly listings have a row to find.
                                Select Case w
                                    Case 1
                                        locSQLString = locSQLString & supConverteNumeroFormatoAmericano(0)
                                    Case 2
                                        locSQLString = locSQLString & supConverteNumeroFormatoAmericano(0)
                                    Case 3
                                        locSQLString = locSQLString & supConverteNumeroFormatoAmericano(0)
                                    Case 4
                                        locSQLString = locSQLString & supConverteNumeroFormatoAmericano(0)
                                    Case 5
                                        locSQLString = locSQLString & supConverteNumeroFormatoAmericano(0)
                                    Case 6
                                        locSQLString = locSQLString & supConverteNumeroFormatoAmericano(0)
                                    Case 7
                                        locSQLString = locSQLString & supConverteNumeroFormatoAmericano(0)
                                    Case 8
                                        locSQLString = locSQLString & supConverteNumeroFormatoAmericano(0)
                                    Case 9
                                        locSQLString = locSQLString & supConverteNumeroFormatoAmericano(0)
                                    Case 10
                                        locSQLString = locSQLString & supConverteNumeroFormatoAmericano(0)
                                    Case 11
                                        locSQLString = locSQLString & supConverteNumeroFormatoAmericano(0)
                                    Case 12
                                        locSQLString = locSQLString & supConverteNumeroFormatoAmericano(0)
                                End Select

                                locSQLString = locSQLString & ")"
                                ' A single failed insert rolls back every seeded row and ends the
                                ' print.
                                If Not modSUSQL.supExecutaSQL(locSQLString, 0, modConstantesGerais.glbDatabaseMvtoODBC) Then
                                    modFuncoesGerais.sugRollback()
                                    Exit Sub
                                End If
                            Next w
                        Next i

                        Call modFuncoesGerais.sugCommitTrans()

                    Else
                        snp.Close()
                    End If

                    ' "S" mode reads the accumulated collections of the two oldest years, three
                    ' and two years before locAnoMvto. It reads each year's total and its
                    ' month-by-month rows.
                    If locidExercicioAnt = "S" Then
                        glbSQL = "SELECT SUM(vlArrecadado) AS Total FROM ArrecadacaoAcumulada "
                        glbSQL = glbSQL & " WHERE dtAnoMovimento = " & (locAnoMvto - 3)
                        If Not modSUSQL.supCreateRecordset(glbSQL, 0, modConstantesGerais.glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, _
                                           TipoRecordset.tpOpenDynaset, glbPlataforma, snp) Then
                            VisualBasic6_Support.Screen6.MousePointer = 0
                            Exit Sub
                        End If
                        ' SUM returns NULL when no row matches the year, so the total falls back
                        ' to 0.
                        locvlAcumulado1 = If(modRotinas.IsNull(snp("Total").Value), 0, snp("Total").Value)

                        glbSQL = "SELECT dtMesMovimento, vlArrecadado FROM ArrecadacaoAcumulada "
                        glbSQL = glbSQL & " WHERE dtAnoMovimento = " & (locAnoMvto - 3)
                        glbSQL = glbSQL & " ORDER BY dtMesMovimento"
                        ' The monthly rows for the oldest year go to container 1. Container 2
                        ' receives the next year below.
                        modContainer.CarregaSQL_Mvto(glbSQL, locContainerRelatorio1, True)
                        snp.Close()

                        glbSQL = "SELECT SUM(vlArrecadado) AS Total FROM ArrecadacaoAcumulada "
                        glbSQL = glbSQL & " WHERE dtAnoMovimento = " & (locAnoMvto - 2)
                        If Not modSUSQL.supCreateRecordset(glbSQL, 0, modConstantesGerais.glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, _
                                           TipoRecordset.tpOpenDynaset, glbPlataforma, snp) Then
                            VisualBasic6_Support.Screen6.MousePointer = 0
                            Exit Sub
                        End If
                        locvlAcumulado2 = If(modRotinas.IsNull(snp("Total").Value), 0, snp("Total").Value)


                        glbSQL = "SELECT dtMesMovimento, vlArrecadado FROM ArrecadacaoAcumulada "
                        glbSQL = glbSQL & " WHERE dtAnoMovimento = " & (locAnoMvto - 2)
                        glbSQL = glbSQL & " ORDER BY dtMesMovimento"
                        modContainer.CarregaSQL_Mvto(glbSQL, locContainerRelatorio2, True)
                        snp.Close()

                    ElseIf locidExercicioAnt = "N" Then

                        ' "N" mode skips the accumulated table for earlier years. Container 2
                        ' instead gets the current exercise's planned and collected revenue,
                        ' grouped by month from SaldoReceita. Container 1 stays empty in this
                        ' mode.
                        glbSQL = "Select 0 dtAnoMovimento,Sald.dtMesMovimento, " & _
                                 "Sum(Sald.vlReceitaPrevista) As ReceitaPrevista, " & _
                                 "Sum(Sald.vlReceitaArrecadada) As ReceitaArrecadada "
                        glbSQL = glbSQL & " from Receita Rec "
                        glbSQL = glbSQL & " INNER JOIN SaldoReceita Sald ON Rec.cdReceita = Sald.cdReceita AND"
                        glbSQL = glbSQL & "                                 Rec.cdUnidadeGestora = Sald.cdUnidadeGestora"
                        glbSQL = glbSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CA ON CA.idCodigoAplicacao = Rec.cdAplicacao"
                        ' Only months from 1 up to the typed month are summed. For example, "5"
                        ' keeps months 1 through 5.
                        glbSQL = glbSQL & " Where dtMesMovimento Between 1 And " & CInt(Val(mskdtMesInicial.Text))
                        glbSQL = glbSQL & " And cdCategoriaNivel1 = 2 And cdCategoriaNivel2 = 1 "

                        ' Unless the unit group is consolidated, revenues are limited to the units
                        ' in the selected group.
                        If Not clsGrupoUnidadeGestora.Consolidado Then
                            glbSQL = glbSQL & " AND Rec.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                        End If
                        ' locTipoGrupoFonteRecurso picks how the code is matched. 0 takes the
                        ' source itself or any source of a group with that code. 1 takes only the
                        ' source. Any other value takes only the group's member sources.
                        If cdFonteRecurso > -1 Then
                            If locTipoGrupoFonteRecurso = 0 Then
                                glbSQL = glbSQL & " AND ((Rec.cdFonteRecurso = " & cdFonteRecurso & ") OR "
                                glbSQL = glbSQL & " (Rec.cdFonteRecurso IN (SELECT QueryGrupoFonteRecurso_FonteRecurso.cdFonteRecurso " & _
                                                  "  FROM QueryGrupoFonteRecurso_FonteRecurso "
                                glbSQL = glbSQL & " WHERE cdGrupoFonteRecurso = " & cdFonteRecurso & "))) "

                            ElseIf locTipoGrupoFonteRecurso = 1 Then
                                glbSQL = glbSQL & " AND ((Rec.cdFonteRecurso = " & cdFonteRecurso & "))"

                            Else
                                glbSQL = glbSQL & " and(Rec.cdFonteRecurso IN (SELECT QueryGrupoFonteRecurso_FonteRecurso.cdFonteRecurso " & _
                                                  "  FROM QueryGrupoFonteRecurso_FonteRecurso "
                                glbSQL = glbSQL & " WHERE cdGrupoFonteRecurso = " & cdFonteRecurso & ")) "
                            End If
                        End If

                        ' Group members are stored as idCodigoAplicacao. They are mapped to their
                        ' cdAplicacao values, and every id sharing one of those values is
                        ' accepted. Type 0 also accepts the code itself, and type 1 accepts only
                        ' the code.
                        If cdAplicacao > -1 Then
                            If locTipoGrupoCodAplicacao = 0 Then
                                glbSQL = glbSQL & " AND ((CA.cdAplicacao = " & cdAplicacao & ") OR "
                                glbSQL = glbSQL & "         (CA.idCodigoAplicacao IN ("
                                glbSQL = glbSQL & "                                   SELECT CA2.idCodigoAplicacao "
                                glbSQL = glbSQL & "                                     FROM " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CA2 "
                                glbSQL = glbSQL & "                                    WHERE CA2.cdAplicacao in ( "
                                glbSQL = glbSQL & "                                                          SELECT CA3.cdAplicacao from " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CA3 "
                                glbSQL = glbSQL & "                                                           WHERE   CA3.idCodigoAplicacao IN (  "
                                glbSQL = glbSQL & "                                                                                             SELECT GrupoCodigoAplicacao_CodigoAplicacao.cdAplicacao  "
                                glbSQL = glbSQL & "                                                                                               FROM GrupoCodigoAplicacao_CodigoAplicacao  "
                                glbSQL = glbSQL & "                                                                                              WHERE cdGrupoCodigoAplicacao = " & cdAplicacao & "  "
                                glbSQL = glbSQL & "                                                                                            )"
                                glbSQL = glbSQL & "                                                         )  "

                                glbSQL = glbSQL & "                                  ))) "

                            ElseIf locTipoGrupoCodAplicacao = 1 Then
                                glbSQL = glbSQL & " AND ((CA.cdAplicacao = " & cdAplicacao & "))  "
                            Else
                                glbSQL = glbSQL & " AND     (CA.idCodigoAplicacao IN ("
                                glbSQL = glbSQL & "                                   SELECT CA2.idCodigoAplicacao "
                                glbSQL = glbSQL & "                                     FROM " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CA2 "
                                glbSQL = glbSQL & "                                    WHERE CA2.cdAplicacao in ( "
                                glbSQL = glbSQL & "                                                          SELECT CA3.cdAplicacao from " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CA3 "
                                glbSQL = glbSQL & "                                                           WHERE   CA3.idCodigoAplicacao IN (  "
                                glbSQL = glbSQL & "                                                                                             SELECT GrupoCodigoAplicacao_CodigoAplicacao.cdAplicacao  "
                                glbSQL = glbSQL & "                                                                                               FROM GrupoCodigoAplicacao_CodigoAplicacao  "
                                glbSQL = glbSQL & "                                                                                              WHERE cdGrupoCodigoAplicacao = " & cdAplicacao & "  "
                                glbSQL = glbSQL & "                                                                                            )"
                                glbSQL = glbSQL & "                                                         )  "

                                glbSQL = glbSQL & "                                  )) "

                            End If
                        End If

                        ' One row per month, in month order, matching the layout of the
                        ' accumulated containers.
                        glbSQL = glbSQL & " Group By Sald.dtMesMovimento Order by Sald.dtMesMovimento"


                        modContainer.CarregaSQL_Mvto(glbSQL, locContainerRelatorio2, True)
                    End If


                    ' In both modes the year before locAnoMvto is read into locvlAcumulado3 and
                    ' container 3, with a NULL sum treated as 0.
                    glbSQL = "SELECT SUM(vlArrecadado) AS Total FROM ArrecadacaoAcumulada "
                    glbSQL = glbSQL & " WHERE dtAnoMovimento = " & (locAnoMvto - 1)
                    If Not modSUSQL.supCreateRecordset(glbSQL, 0, modConstantesGerais.glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, _
                                       TipoRecordset.tpOpenDynaset, glbPlataforma, snp) Then
                        VisualBasic6_Support.Screen6.MousePointer = 0
                        Exit Sub
                    End If

                    locvlAcumulado3 = If(modRotinas.IsNull(snp("Total").Value), 0, snp("Total").Value)
                    snp.Close()

                    glbSQL = ""
                    glbSQL = "SELECT dtMesMovimento, vlArrecadado FROM ArrecadacaoAcumulada "
                    glbSQL = glbSQL & " WHERE dtAnoMovimento = " & (locAnoMvto - 1)
                    glbSQL = glbSQL & " ORDER BY dtMesMovimento"
                    modContainer.CarregaSQL_Mvto(glbSQL, locContainerRelatorio3, True)


                    ' snpRelatorio must return at least one row for anything to print. Its query
                    ' comes from funCarregarSQLQuerySaldoReceita, built without a source filter
                    ' and keyed by movement month.
                    If Not modSUSQL.supCreateRecordset(CStr(funCarregarSQLQuerySaldoReceita(EnumTipoFonteRecurso.EnumNenhumDado, _
                                                                                            EnumTipoCampoSaldoReceita.EnumMesMovimento)), _
                                                        0, _
                                                        glbDatabaseMvto, _
                                                        glbDatabaseMvtoODBC, _
                                                        TipoRecordset.tpOpenDynaset, _
                                                        glbPlataforma, _
                                                        snpRelatorio) _
                        Then
                        VisualBasic6_Support.Screen6.MousePointer = 0
                        Exit Sub
                    End If

                    ' Since locidExercicioAnt is always "S" or "N" by this point, the else branch
                    ' handles "S" and prints through ImprimeRelatorio.
                    If locidExercicioAnt = "N" Then
                        If snpRelatorio.EOF Then
                            modSULIB.supSMsgBox("M1950 - Não possui registros a serem impressos!", vbExclamation)
                        Else
                            ImprimeDemonstrativo2()
                        End If
                    Else
                        If snpRelatorio.EOF Then
                            modSULIB.supSMsgBox("M1950 - Não possui registros a serem impressos!", vbExclamation)
                        Else
                            ImprimeRelatorio()
                        End If
                    End If


                    snpRelatorio.Close()
                    VisualBasic6_Support.Screen6.MousePointer = 0

                    ' The form is reset after every completed run, including one that showed the
                    ' no-records message.
                    modSULIB.supLimpaForm(Me)
                End If

            End If
        End If

    End Sub
End Class
