' Builds a bank-balance report for one management unit over a month or part of a month, with
' optional filters for fonte de recurso and código de aplicação, each of which may be a single
' code or a group. Every lookup works by filling the shared glb* globals and calling
' sugConsultaTabela, then reading the chosen row back with successive supRetiraRetorno calls in
' the order set by glbRetorno. The Leave handlers resolve a typed code against both the code table
' and the group table and set the locEhGrupo* flags. Printing turns month and day into a period,
' passes the flags and filters to RelatoriodeSaldosBancariosService, feeds the result to a report
' template, logs the query and clears the form. Form_Load computes the "all sources" code and
' defers the first form clear to the first Paint.
Imports GARMETIX.Financeira.CP.Dominio
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUFORMS
Imports SULibrary.modSUPRINT
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core.Componentes
Imports GARMETIX.Financeira.FM.Aplicacao
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN.CheckBoxConstants

''' <summary>
''' Form class; all state lives in the private fields below and in the shared glb* globals used by
''' the lookup and report helpers.
''' </summary>
Public Class frmSaldoBanco
    Inherits SUControls.SUForm
    ''' <summary>
    ''' Code that means "every fonte de recurso": all nines, as long as the unmasked fonte mask for
    ''' the exercise year; both the Leave handler and the print path treat it as "Todas", and the
    ''' print path sends it to the service as an empty filter.
    ''' </summary>
    Dim glfTodasFonteRecurso As String
    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    ''' <summary>
    ''' Set while printing to 1 for a whole month (day 99) or to the typed day otherwise.
    ''' </summary>
    Dim locDia As Short
    ''' <summary>
    ''' These three are untyped; Form_Load fills them with the year, month and day of the movement
    ''' date as formatted text, and locMesMvto is compared numerically with the month field.
    ''' </summary>
    Dim locAnoMvto
    Dim locMesMvto
    Dim locDiaMvto
    ''' <summary>
    ''' Period of the report, computed in sbbButtonBar_Imprime before subImprimeStimulsoft runs; the
    ''' template receives them both as report dates and inside dsPeriodo.
    ''' </summary>
    Dim locdtInicial As Date
    Dim locdtFinal As Date
    Dim locDataInicioPeriodo As Date
    ''' <summary>
    ''' Holds the fonte field text once its Leave handler has accepted a value.
    ''' </summary>
    Dim locFonteFocusEnded As String = ""
    Dim locAplicacaoFocusEnded As String = ""
    ''' <summary>
    ''' Comma-separated list of three enuGrupoFinanceiroControle values built in Form_Load and
    ''' passed unchanged to the service.
    ''' </summary>
    Dim glfGruposBanco As String
    ''' <summary>
    ''' True when mskFonteRecursoGrupo holds a group code rather than a single fonte; every fonte
    ''' lookup and the fonte Leave handler set it, and the service receives it so it can read the
    ''' code the right way.
    ''' </summary>
    Dim locEhGrupoFonte As Boolean = False
    ''' <summary>
    ''' Same role as locEhGrupoFonte, for the código de aplicação field.
    ''' </summary>
    Dim locEhGrupoCodigoAplicacaoDetalhamento As Boolean = False
    ''' <summary>
    ''' Report number, set to 166 when the form is cleared; it keys the configuration read, the
    ''' title read, report creation and signer publishing.
    ''' </summary>
    Dim loccdRelatorio As Short
    Dim locdsTitulo1 As String = ""

    Dim locdsTitulo2 As String = ""

    ''' <summary>
    ''' Keeps the option checkboxes consistent: "contas sem saldo" and "lista extrato" exclude the
    ''' conciliation choices, and choosing conciliados or não conciliados locks and clears the
    ''' source filters.
    ''' </summary>
    Private Sub subHabilitaValores()
        ' First block: either listing option disables the conciliation frame and its checkboxes.
        If chkContaSemSaldo.Value = vbChecked Or chkListaExtrato.Value = vbChecked Then
            fraValoresConciliacao.Enabled = False
            chkConciliados.Enabled = False
            chkNaoConciliados.Enabled = False
            chkConsiderarSaldoExtratoDia.Enabled = False
        Else
            fraValoresConciliacao.Enabled = True
            chkConciliados.Enabled = True
            chkNaoConciliados.Enabled = True
            chkConsiderarSaldoExtratoDia.Enabled = False
        End If

        ' Second block runs after the first, so it alone decides the final state of
        ' chkConsiderarSaldoExtratoDia: enabled only while conciliados or não conciliados is
        ' checked.
        If chkConciliados.Value = vbChecked Or chkNaoConciliados.Value = vbChecked Then
            chkContaSemSaldo.Enabled = False
            chkListaExtrato.Enabled = False
            fraListar.Enabled = False
            frameFonteRecurso.Enabled = False
            mskFonteRecursoGrupo.Enabled = False
            mskCodigoAplicacaoGrupo.Enabled = False
            frameTotalizar.Enabled = False
            chkTotalizarPorFonteRecurso.Enabled = False
            ' Filters are cleared as well as disabled, so a value that can no longer be seen or
            ' edited does not flow into the report call.
            mskFonteRecursoGrupo.Text = ""
            lblDsFonteRecurso.Caption = ""
            mskCodigoAplicacaoGrupo.Text = ""
            lblDsCodigoAplicacao.Caption = ""
            chkTotalizarPorFonteRecurso.Value = vbUnchecked
            chkConsiderarSaldoExtratoDia.Enabled = True
        Else
            chkContaSemSaldo.Enabled = True
            chkListaExtrato.Enabled = True
            fraListar.Enabled = True
            frameFonteRecurso.Enabled = True
            mskFonteRecursoGrupo.Enabled = True
            mskCodigoAplicacaoGrupo.Enabled = True
            frameTotalizar.Enabled = True
            chkTotalizarPorFonteRecurso.Enabled = True
            chkConsiderarSaldoExtratoDia.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Lookup over código de aplicação groups only; a chosen row is always treated as a group.
    ''' </summary>
    Private Sub btnGrupoCodigoAplicacao_Click() Handles btnGrupoCodigoAplicacao.Click
        Try
            ' These globals are the input contract of sugConsultaTabela and must all be set before
            ' the call; the query runs on the PA connection.
            glbNomeDatabase = ""
            glbConnect = glbDataBasePAODBC.Connect
    
            glbTituloConsulta = "Grupo de Código de Aplicação"
            glbNomeTabela = "PPAGrupoCodigoAplicacao"
            glbCampo = "@cdGrupoCodigoAplicacao dsGrupoCodigoAplicacao dtAnoExercicioGrupo"
            ' The two supRetiraRetorno calls below take the values in this order: code first, then
            ' description.
            glbRetorno = "cdGrupoCodigoAplicacao dsGrupoCodigoAplicacao dtAnoExercicioGrupo "
            glbSQL = "SELECT DISTINCT cdGrupoCodigoAplicacao, dsGrupoCodigoAplicacao, dtAnoExercicioGrupo FROM PPAGrupoCodigoAplicacao"
            ' Only groups of the movement date's year are offered.
            glbSQL = glbSQL & " WHERE dtAnoExercicioGrupo = " & Year(VariaveisGlobais.glbDtMovimento)
            glbSQL = glbSQL & " ORDER BY cdGrupoCodigoAplicacao"
            glbNomeColunas = "[Código] [Descrição] [Exercício]"
            glbTamanhoColunas = "7 40 10"

            sugConsultaTabela(glbSQL)

            ' An empty selection means the lookup closed without a choice, so focus goes back to
            ' the field.
            If glbItemSelect <> "" Then
                mskCodigoAplicacaoGrupo.Text = supRetiraRetorno()
                lblDsCodigoAplicacao.Caption = supRetiraRetorno()
                locEhGrupoCodigoAplicacaoDetalhamento = True
                ' Resetting the selection keeps a later lookup from reading this row again.
                glbItemSelect = Null6
                ' A Tab keystroke moves focus on from the field once a value is filled in.
                modRotinas.SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskCodigoAplicacaoGrupo)
            End If

        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: btnGrupoCodigoAplicacao_Click" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Each checkbox reruns subHabilitaValores on both Click and Leave, so the enable state also
    ''' follows changes made without a mouse click.
    ''' </summary>
    Private Sub chkConciliados_Click() Handles chkConciliados.Click
        Call subHabilitaValores()
    End Sub

    Private Sub chkConciliados_Leave() Handles chkConciliados.Leave
        Call subHabilitaValores()
    End Sub

    Private Sub chkContaSemSaldo_Click() Handles chkContaSemSaldo.Click
        Call subHabilitaValores()
    End Sub

    Private Sub chkContaSemSaldo_Leave() Handles chkContaSemSaldo.Leave
        Call subHabilitaValores()
    End Sub

    Private Sub chkListaExtrato_Click() Handles chkListaExtrato.Click
        Call subHabilitaValores()
    End Sub

    Private Sub chkListaExtrato_Leave() Handles chkListaExtrato.Leave
        Call subHabilitaValores()
    End Sub

    Private Sub chkNaoConciliados_Click() Handles chkNaoConciliados.Click
        Call subHabilitaValores()
    End Sub

    Private Sub chkNaoConciliados_Leave() Handles chkNaoConciliados.Leave
        Call subHabilitaValores()
    End Sub

    ''' <summary>
    ''' Lookup over single códigos de aplicação; with glbUsaAudesp the grid gains the idAplicacao
    ''' column and a wider window, and the title changes too.
    ''' </summary>
    Private Sub mskCodigoAplicacaoGrupo_ButtonClick() Handles mskCodigoAplicacaoGrupo.ButtonClick
        glbConnect = glbDatabaseMvtoODBC.Connect
        If glbUsaAudesp = True Then
            glbTituloConsulta = "Código de Aplicação"
        Else
            glbTituloConsulta = "Detalhamento da Fonte de Recursos"
        End If
        glbNomeTabela = "CodigoAplicacao"
        If glbUsaAudesp = True Then
            glbCampo = "cdAplicacao idAplicacao nmAplicacao"
            glbRetorno = "cdAplicacao nmAplicacao"
            glbSQL = "SELECT cdAplicacao, idAplicacao, nmAplicacao "
            glbSQL = glbSQL & "FROM CodigoAplicacao "
            ' glbWhere is a shared global; whatever filter it holds when this runs is added as the
            ' WHERE clause.
            If glbWhere <> "" Then
                glbSQL = glbSQL & "WHERE " & glbWhere & " "
            End If
            glbSQL = glbSQL & "ORDER BY cdAplicacao"
            glbNomeColunas = "[Código] [Tipo] [Descrição]"
            glbTamanhoColunas = "10 4 52"
            frmConsultaTabela.Width = 8000
        Else
            glbCampo = "cdAplicacao nmAplicacao"
            glbRetorno = "cdAplicacao nmAplicacao"
            glbSQL = "SELECT cdAplicacao, nmAplicacao "
            glbSQL = glbSQL & "FROM CodigoAplicacao "
            If glbWhere <> "" Then
                glbSQL = glbSQL & "WHERE " & glbWhere & " "
            End If
            glbSQL = glbSQL & "ORDER BY cdAplicacao"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "7 52"
        End If
        sugConsultaTabela(glbSQL)
        If glbItemSelect <> "" Then
            mskCodigoAplicacaoGrupo.Text = supRetiraRetorno()
            lblDsCodigoAplicacao.Caption = supRetiraRetorno()
            ' A row picked here is a single code, never a group.
            locEhGrupoCodigoAplicacaoDetalhamento = False
            glbItemSelect = Null6
            supVoltaCampo(mskCodigoAplicacaoGrupo)
            modRotinas.SendKeys("{TAB}", False)
        End If
  
    End Sub

    ''' <summary>
    ''' Combined lookup used when a typed number exists both as a código de aplicação and as a
    ''' group; the literal Origem column tells the two kinds of rows apart in the grid and in the
    ''' result.
    ''' </summary>
    Private Sub PesquisaCodigoAplicacaoEGrupos()

        glbConnect = glbDatabaseMvtoODBC.Connect
        If glbUsaAudesp = True Then
            glbTituloConsulta = "Código de Aplicação"
        Else
            glbTituloConsulta = "Detalhamento da Fonte de Recursos"
        End If
        glbNomeTabela = "CodigoAplicacao"
        If glbUsaAudesp = True Then
            glbCampo = "cdAplicacao Origem idAplicacao nmAplicacao"
            glbRetorno = "cdAplicacao nmAplicacao Origem"
            glbSQL = ""
            glbSQL = glbSQL & "  SELECT A.cdAplicacao  "
            glbSQL = glbSQL & "   ,'Cód. Aplicação' AS Origem  "
            glbSQL = glbSQL & "   ,A.idAplicacao Tipo "
            glbSQL = glbSQL & "   ,A.nmAplicacao  "
            ' Codes come from the exercise-specific CPE database, named from glbPrefixoSql plus
            ' the year; groups come from the PPA database.
            glbSQL = glbSQL & " FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.CodigoAplicacao A  "
            If glbWhere <> "" Then
                glbSQL = glbSQL & "WHERE " & glbWhere & " "
            End If
            glbSQL = glbSQL & "   "
            glbSQL = glbSQL & " UNION  "
            glbSQL = glbSQL & "   "
            glbSQL = glbSQL & " SELECT A.cdGrupoCodigoAplicacao cdAplicacao  "
            glbSQL = glbSQL & "   ,'Grupo' AS Origem  "
            glbSQL = glbSQL & "   ,0 Tipo "
            glbSQL = glbSQL & "   ,A.dsGrupoCodigoAplicacao nmAplicacao  "
            glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAGrupoCodigoAplicacao A  "
            ' In this branch the group half is limited to the current exercise; the other branch
            ' applies only glbWhere.
            glbSQL = glbSQL & " WHERE dtAnoExercicioGrupo = " & glbExercicio
            If glbWhere <> "" Then
                glbSQL = glbSQL & " AND " & glbWhere & " "
            End If
            ' In a UNION the ORDER BY sorts the combined rows, so codes and groups appear
            ' interleaved by description.
            glbSQL = glbSQL & " ORDER BY nmAplicacao  "
            glbNomeColunas = "[Código] [Origem] [Tipo] [Descrição]"
            glbTamanhoColunas = "10 8 4 52"
            frmConsultaTabela.Width = 8000
        Else
            glbCampo = "cdAplicacao Origem nmAplicacao"
            glbRetorno = "cdAplicacao nmAplicacao Origem"
            glbSQL = ""
            glbSQL = glbSQL & "  SELECT A.cdAplicacao  "
            glbSQL = glbSQL & "   ,'Cód. Aplicação' AS Origem  "
            glbSQL = glbSQL & "   ,A.idAplicacao  Tipo "
            glbSQL = glbSQL & "   ,A.nmAplicacao  "
            glbSQL = glbSQL & " FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.CodigoAplicacao A  "
            If glbWhere <> "" Then
                glbSQL = glbSQL & "WHERE " & glbWhere & " "
            End If
            glbSQL = glbSQL & "   "
            glbSQL = glbSQL & " UNION  "
            glbSQL = glbSQL & "   "
            glbSQL = glbSQL & " SELECT A.cdGrupoCodigoAplicacao cdAplicacao  "
            glbSQL = glbSQL & "   ,'Grupo' AS Origem  "
            glbSQL = glbSQL & "   ,0  Tipo "
            glbSQL = glbSQL & "   ,A.dsGrupoCodigoAplicacao nmAplicacao  "
            glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAGrupoCodigoAplicacao A  "
            If glbWhere <> "" Then
                glbSQL = glbSQL & "WHERE " & glbWhere & " "
            End If
            glbSQL = glbSQL & " ORDER BY nmAplicacao  "
            glbNomeColunas = "[Código] [Origem] [Descrição]"
            glbTamanhoColunas = "7 14 46"
        End If

        sugConsultaTabela(glbSQL)
        If glbItemSelect <> "" Then
            mskCodigoAplicacaoGrupo.Text = supRetiraRetorno()
            lblDsCodigoAplicacao.Caption = supRetiraRetorno()
            ' glbRetorno lists Origem third, so this third read returns "Grupo" or "Cód.
            ' Aplicação" and sets the group flag.
            If supRetiraRetorno() = "Grupo" Then
                locEhGrupoCodigoAplicacaoDetalhamento = True
            Else
                locEhGrupoCodigoAplicacaoDetalhamento = False
            End If
            glbItemSelect = Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Resolves a typed código de aplicação by querying the code table and the group table
    ''' separately, then choosing by how many rows each returned.
    ''' </summary>
    Private Sub mskCodigoAplicacaoGrupo_Leave() Handles mskCodigoAplicacaoGrupo.Leave
      Dim rs As VBLibrary.DAORecordset
      Dim rsGrupo As VBLibrary.DAORecordset
      Dim strSQL As String
      strSQL = ""
      ' An empty field or 9999999 both mean "all"; the print path sends an empty filter whenever
      ' the caption reads "Todas".
      If mskCodigoAplicacaoGrupo.Text = "9999999" Or mskCodigoAplicacaoGrupo.Text = "" Then
         mskCodigoAplicacaoGrupo.Text = "9999999"
         lblDsCodigoAplicacao.Caption = "Todas"
      Else
         If mskCodigoAplicacaoGrupo.Text <> "" Then
            strSQL = ""
            strSQL = strSQL & "  SELECT A.cdAplicacao  "
            strSQL = strSQL & "   ,'Cód. Aplicação' AS Origem  "
            strSQL = strSQL & "   ,A.idAplicacao  "
            strSQL = strSQL & "   ,A.nmAplicacao  "
            strSQL = strSQL & " FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.CodigoAplicacao A  "
            strSQL = strSQL & " WHERE A.cdAplicacao = " & mskCodigoAplicacaoGrupo.Text
            ' A True return from supCreateRecordset ends the handler at once, leaving the field as
            ' typed.
            If supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, snNoAction, glbPlataforma, rs) Then Exit Sub
            strSQL = ""
            strSQL = strSQL & " SELECT A.cdGrupoCodigoAplicacao cdAplicacao  "
            strSQL = strSQL & "   ,'Grupo' AS Origem  "
            strSQL = strSQL & "   ,0  "
            strSQL = strSQL & "   ,A.dsGrupoCodigoAplicacao nmAplicacao  "
            strSQL = strSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAGrupoCodigoAplicacao A  "
            strSQL = strSQL & " WHERE A.cdGrupoCodigoAplicacao = " & mskCodigoAplicacaoGrupo.Text
            If supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, snNoAction, glbPlataforma, rsGrupo) Then Exit Sub
            ' Decision table: exactly one code row and no group accepts the code; several code
            ' rows open the code lookup; one group and no code accepts the group; several groups
            ' open the group lookup; rows in both open the combined lookup; none shows a message.
            ' For example, 110 present once as a code and absent as a group is filled in directly
            ' with its name.
            If rs.RecordCount = 1 And rsGrupo.EOF Then
                mskCodigoAplicacaoGrupo.Text = rs!cdAplicacao.Value
                lblDsCodigoAplicacao.Caption = rs!nmAplicacao.Value
                locEhGrupoCodigoAplicacaoDetalhamento = False
            ElseIf rs.RecordCount > 1 And rsGrupo.EOF Then
                Call mskCodigoAplicacaoGrupo_ButtonClick()
            ElseIf rs.EOF And rsGrupo.RecordCount = 1 Then
                mskCodigoAplicacaoGrupo.Text = rsGrupo!cdAplicacao.Value
                lblDsCodigoAplicacao.Caption = rsGrupo!nmAplicacao.Value
                locEhGrupoCodigoAplicacaoDetalhamento = True
            ElseIf rs.EOF And rsGrupo.RecordCount > 1 Then
                Call btnGrupoCodigoAplicacao_Click()
            ElseIf rs.RecordCount >= 1 And rsGrupo.RecordCount >= 1 Then
               Call PesquisaCodigoAplicacaoEGrupos()
            ElseIf rs.EOF And rsGrupo.EOF Then
               supSMsgBox("O código de aplicação informado não existe.", vbInformation)
               lblDsCodigoAplicacao.Caption = ""
               supVoltaCampo(mskCodigoAplicacaoGrupo)
               Exit Sub
            End If
         End If
      End If
      locAplicacaoFocusEnded = mskFonteRecursoGrupo.Text
    End Sub

    ''' <summary>
    ''' The UG lookup and check are handled by clsGrupoUnidadeGestora, which writes into mskcdUG and
    ''' keeps the group data that printing reads (Consolidado, inGrupoUnidadeGestora).
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False)
    End Sub

    ''' <summary>
    ''' Lookup over fonte de recurso groups only; a chosen row is always treated as a group.
    ''' </summary>
    Private Sub btnGrupoFonteRecurso_Click() Handles btnGrupoFonteRecurso.Click

        Try
            glbNomeDatabase = ""
            glbConnect = glbDataBasePAODBC.Connect

            glbTituloConsulta = "Grupo de Fonte de Recursos"
            glbNomeTabela = "PPAGrupoFonteRecurso"
            glbCampo = "@cdGrupoFonteRecurso dsGrupoFonteRecurso dtVigencia idSituacao"
            glbRetorno = "cdGrupoFonteRecurso dsGrupoFonteRecurso"
            ' Shows every group with its situation, where idSituacao 0 is shown as Ativado and any
            ' other value as Desativado; it is not limited by year.
            glbSQL = "SELECT DISTINCT cdGrupoFonteRecurso, dsGrupoFonteRecurso, dtVigencia, iif(idSituacao = 0,'Ativado','Desativado') as idSituacao FROM PPAGrupoFonteRecurso"
            glbSQL = glbSQL & " ORDER BY cdGrupoFonteRecurso"
            glbNomeColunas = "[Código] [Descrição] [Vigência] [Situação]"
            glbTamanhoColunas = "7 40 10 12"

            sugConsultaTabela(glbSQL)

            If glbItemSelect <> "" Then
                mskFonteRecursoGrupo.Text = supRetiraRetorno()
                lblDsFonteRecurso.Caption = supRetiraRetorno()
                locEhGrupoFonte = True
                glbItemSelect = Null6
                modRotinas.SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskFonteRecursoGrupo)
            End If

        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: btnGrupoFonteRecurso_Click" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Combined lookup of single fontes and fonte groups, both limited to the typed code; used when
    ''' that code exists in both tables.
    ''' </summary>
    Private Sub PesquisaFontesEGrupos()

        glbConnect = glbDataBaseCPODBC.Connect

        glbTituloConsulta = "Fonte de Recursos"
        glbNomeTabela = "FonteRecurso"
        glbCampo = "cdFonteRecurso @Origem @dsFonteRecurso"
        glbRetorno = "cdFonteRecurso dsFonteRecurso Origem"
        glbSQL = ""
        glbSQL = glbSQL & "  SELECT A.cdFonteRecurso  "
        glbSQL = glbSQL & "   ,'Fonte Rec.' AS Origem  "
        glbSQL = glbSQL & "   ,A.dsFonteRecurso  "
        glbSQL = glbSQL & " FROM " & glbPrefixoSql & "CPC.dbo.FonteRecurso A  "
        ' With glbUsaAudesp and exercise 2007 or later, single fontes are limited to two ranges:
        ' up to 2017, 1–7 and 91–97; from 2018, 1–8 and 91–98. So code 8 is offered in 2019 but
        ' not in 2015.
        If glbUsaAudesp And (glbExercicio >= 2007) Then
            ' The case-insensitive search for "Where" decides whether the range condition opens
            ' the WHERE clause or is joined with AND.
            If InStr(1, glbSQL, "Where", vbTextCompare) <= 0 Then
                glbSQL = glbSQL & " WHERE "
            Else
                glbSQL = glbSQL & " AND "
            End If
            If glbExercicio <= 2017 Then
                glbSQL = glbSQL & " (cdFonteRecurso BETWEEN 1 and 7 "
                glbSQL = glbSQL & " OR cdFonteRecurso BETWEEN 91 and 97) "
            Else
                glbSQL = glbSQL & " (cdFonteRecurso BETWEEN 1 and 8 "
                glbSQL = glbSQL & " OR cdFonteRecurso BETWEEN 91 and 98) "
            End If
            ' The typed code is added after the range, so a code outside the range returns no
            ' single-fonte rows.
            If mskFonteRecursoGrupo.Text <> "" Then
                glbSQL = glbSQL & " AND A.cdFonteRecurso = " & mskFonteRecursoGrupo.Text
            End If
        Else
            If mskFonteRecursoGrupo.Text <> "" Then
                glbSQL = glbSQL & " WHERE A.cdFonteRecurso = " & mskFonteRecursoGrupo.Text
            End If
        End If
        
        glbSQL = glbSQL & "   "
        glbSQL = glbSQL & " UNION  "
        glbSQL = glbSQL & "   "
        glbSQL = glbSQL & " SELECT A.cdGrupoFonteRecurso cdFonteRecurso  "
        glbSQL = glbSQL & "   ,'Grupo' AS Origem  "
        glbSQL = glbSQL & "   ,A.dsGrupoFonteRecurso dsFonteRecurso  "
        glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAGrupoFonteRecurso A  "
        ' The group half gets its own WHERE with the same typed code.
        If mskFonteRecursoGrupo.Text <> "" Then
            glbSQL = glbSQL & " WHERE A.cdGrupoFonteRecurso = " & mskFonteRecursoGrupo.Text
        End If
        glbSQL = glbSQL & " ORDER BY dsFonteRecurso  "
        glbNomeColunas = "[Código] [Origem] [Descrição]"
        glbTamanhoColunas = "8 10 44"
        sugConsultaTabela(glbSQL)
        If glbItemSelect <> "" Then
            mskFonteRecursoGrupo.Text = supRetiraRetorno()
            lblDsFonteRecurso.Caption = supRetiraRetorno()
            ' Third value per glbRetorno is Origem, which sets the group flag.
            If supRetiraRetorno() = "Grupo" Then
                locEhGrupoFonte = True
            Else
                locEhGrupoFonte = False
            End If
            glbItemSelect = Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Lookup over single fontes; unlike the other lookups, glbWhere is added with no WHERE keyword
    ''' of its own, so it must carry one, and the InStr check then joins the Audesp range with AND.
    ''' </summary>
    Private Sub mskFonteRecursoGrupo_ButtonClick() Handles mskFonteRecursoGrupo.ButtonClick

        glbConnect = glbDataBaseCPODBC.Connect

    
        glbTituloConsulta = "Fonte de Recursos"
        glbNomeTabela = "FonteRecurso"
        glbCampo = "cdFonteRecurso @dsFonteRecurso"
        glbRetorno = "cdFonteRecurso dsFonteRecurso"
        glbSQL = "Select cdFonteRecurso, dsFonteRecurso from FonteRecurso "
    
        If glbWhere <> "" Then
            glbSQL = glbSQL & glbWhere
        End If
    
        If glbUsaAudesp And (glbExercicio >= 2007) Then
            If InStr(1, glbSQL, "Where", vbTextCompare) <= 0 Then
                glbSQL = glbSQL & " WHERE "
            Else
                glbSQL = glbSQL & " AND "
            End If
            If glbExercicio <= 2017 Then
                glbSQL = glbSQL & " (cdFonteRecurso BETWEEN 1 and 7 "
                glbSQL = glbSQL & " OR cdFonteRecurso BETWEEN 91 and 97) "
        
            Else
                glbSQL = glbSQL & " (cdFonteRecurso BETWEEN 1 and 8 "
                glbSQL = glbSQL & " OR cdFonteRecurso BETWEEN 91 and 98) "
        
            End If
        End If
        ' ORDER BY comes last, after any glbWhere text and the range condition.
        glbSQL = glbSQL & " Order by dsFonteRecurso"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "8 46"
        sugConsultaTabela(glbSQL)
        If glbItemSelect <> "" Then
            mskFonteRecursoGrupo.Text = supRetiraRetorno()
            lblDsFonteRecurso.Caption = supRetiraRetorno()
            locEhGrupoFonte = False
            glbItemSelect = Null6
            supVoltaCampo(mskFonteRecursoGrupo)
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Same resolution as the código de aplicação field: query fontes and fonte groups for the
    ''' typed code and decide from the row counts.
    ''' </summary>
    Private Sub mskFonteRecursoGrupo_Leave() Handles mskFonteRecursoGrupo.Leave
      Dim rs As VBLibrary.DAORecordset
      Dim rsGrupo As VBLibrary.DAORecordset

      ' The "all" code or an empty field means every fonte; Exit Sub here also skips recording
      ' locFonteFocusEnded.
      If mskFonteRecursoGrupo.Text = glfTodasFonteRecurso Or mskFonteRecursoGrupo.Text = "" Then
         mskFonteRecursoGrupo.Text = glfTodasFonteRecurso
         lblDsFonteRecurso.Caption = "Todas"
         Exit Sub
      Else
         If mskFonteRecursoGrupo.Text <> "" Then
            If supCreateRecordset(" " & _
                                  "  SELECT A.cdFonteRecurso  " & _
                                  "   ,'Fonte Rec.' AS Origem  " & _
                                  "   ,A.dsFonteRecurso  " & _
                                  " FROM " & glbPrefixoSql & "CPC.dbo.FonteRecurso A  " & _
                                  " WHERE A.cdFonteRecurso = " & mskFonteRecursoGrupo.Text, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, snNoAction, glbPlataforma, rs) Then Exit Sub
            If supCreateRecordset(" " & _
                                  " SELECT A.cdGrupoFonteRecurso cdFonteRecurso  " & _
                                  "   ,'Grupo' AS Origem  " & _
                                  "   ,A.dsGrupoFonteRecurso dsFonteRecurso  " & _
                                  " FROM " & glbPrefixoPPA & "PPA.dbo.PPAGrupoFonteRecurso A  " & _
                                  " WHERE A.cdGrupoFonteRecurso = " & mskFonteRecursoGrupo.Text, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, snNoAction, glbPlataforma, rsGrupo) Then Exit Sub
            ' Same decision table as for the código de aplicação: one single match is accepted,
            ' several open the matching lookup, hits in both tables open PesquisaFontesEGrupos,
            ' and no hits bring back focus.
            If rs.RecordCount = 1 And rsGrupo.EOF Then
               mskFonteRecursoGrupo.Text = rs!cdFonteRecurso.Value
               lblDsFonteRecurso.Caption = rs!dsFonteRecurso.Value
               locEhGrupoFonte = False
            ElseIf rs.RecordCount > 1 And rsGrupo.EOF Then
               Call mskFonteRecursoGrupo_ButtonClick()
            ElseIf rs.EOF And rsGrupo.RecordCount = 1 Then
               mskFonteRecursoGrupo.Text = rsGrupo!cdFonteRecurso.Value
               lblDsFonteRecurso.Caption = rsGrupo!dsFonteRecurso.Value
               locEhGrupoFonte = True
            ElseIf rs.EOF And rsGrupo.RecordCount > 1 Then
               Call btnGrupoFonteRecurso_Click()
            ElseIf rs.RecordCount >= 1 And rsGrupo.RecordCount >= 1 Then
               Call PesquisaFontesEGrupos()
            ElseIf rs.EOF And rsGrupo.EOF Then
               supSMsgBox("A fonte de recurso informada não existe.", vbInformation)
               lblDsFonteRecurso.Caption = ""
               supVoltaCampo(mskFonteRecursoGrupo)
               Exit Sub
            End If
         End If
      End If
      locFonteFocusEnded = mskFonteRecursoGrupo.Text
    End Sub

    ''' <summary>
    ''' Extra toolbar events; only "Configura" is acted on, and errors are shown rather than raised.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Configura"
                    Call cmdConfigura_Click()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the shared report-configuration globals for report 166 and opens the configuration
    ''' form modally.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        Call supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50

        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80

        ' Parameter 1 takes a single S/N answer; subImprimeStimulsoft reads parameter 1 for this
        ' report from ConfiguracaoRelatorio to decide whether the previous balance is listed.
        glbdsParametro1.Value = "Lista Saldo Anterior (S/N) ?"
        glbcdValidaParametro1.Value = "SsNn"
        ' The local variable reuses the class name but holds the configuration form; the period
        ' picker is limited to days within one month.
        Dim frmSaldoBanco As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        frmSaldoBanco.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelDiarioUnicoMes
        supAbreFormModal(frmSaldoBanco, "", True)
        supVoltaCampo(mskdtMes)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Checks month and day, works out the period, prints, logs the query and clears the form.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Try
            If mskdtMes.Text = "" Then
                supSMsgBox("Informação Obrigatória.", vbExclamation)
                supVoltaCampo(mskdtMes)
                Exit Sub
            End If
            If mskdtDia.Text = "" Then
                supSMsgBox("Informação Obrigatória.", vbExclamation)
                supVoltaCampo(mskdtDia)
                Exit Sub
            End If
            ' Day 99 means the whole month: from the 1st to the movement date when the month is
            ' the movement month, otherwise to the month's end. With movement date 15/06, month 6
            ' gives 01/06–15/06 and month 4 gives 01/04 up to the end of April.
            If mskdtDia.Text = "99" Then
                locdtInicial = "01/" & Format6(mskdtMes.Text, "00", 0, 0) & "/" & locAnoMvto
                If Val(mskdtMes.Text) = locMesMvto Then
                    locdtFinal = VariaveisGlobais.glbDtMovimento
                Else
                    locdtFinal = fugRetornaUltimoDiaMes(CDate(locdtInicial))
                End If
                locDia = 1
            Else
                ' Any other day gives a period from the 1st up to that day, for example month 3,
                ' day 10 gives 01/03–10/03 of the movement year.
                locdtInicial = "01/" & Format6(mskdtMes.Text, "00", 0, 0) & "/" & locAnoMvto
                locdtFinal = Format6(mskdtDia.Text, "00", 0, 0) & "/" & Format6(mskdtMes.Text, "00", 0, 0) & "/" & locAnoMvto
                locDia = Val(mskdtDia.Text)
            End If

            ' This call returns normally even when there are no rows to print, so the log entry
            ' and the form clear below still run.
            Call subImprimeStimulsoft()

            glbFuncao = Me.Caption
            ' Logged description, for example "Relatório: mês 6, dia 15"; for day 99 only the
            ' month is included.
            glbServico = "Relatório: mês " & mskdtMes.Text & If(mskdtDia.Text <> "99", ", dia " & mskdtDia.Text, " ")

            ' If the log entry cannot be written the handler stops here, before the cursor reset
            ' and form clear.
            If Not funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then
                Exit Sub
            End If

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            supLimpaForm(Me)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)
            ' After an error, the footer and end-of-report calls still run so the report output is
            ' closed.
            ImprimeRodapeRelatorioRel()
            supFinalizaRelatorio(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resets every field to its default: UG of creation, report 166, movement month and day, all
    ''' options cleared except "considerar saldo extrato dia", ordering by conta contábil and no
    ''' source filters.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        mskcdUG.Text = glbCdUgCriacao
        mskcdUG.Description = glbdsUGCriacao
        ' The UG group record is reread so Consolidado and inGrupoUnidadeGestora match the default
        ' UG before any print.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)
        loccdRelatorio = 166
        locdsTitulo1 = "Saldos de Bancos"
        locdsTitulo2 = ""
         
        sbbButtonBar.ButtonEnabled("Imprime") = True

        mskdtMes.Text = Month(VariaveisGlobais.glbDtMovimento)
        mskdtDia.Text = Day(VariaveisGlobais.glbDtMovimento)
        lbldsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMes.Text))) & "/" & Year(VariaveisGlobais.glbDtMovimento)
        chkListaExtrato.Value = vbUnchecked
        chkContaSemSaldo.Value = vbUnchecked
        chkConciliados.Value = vbUnchecked
        chkNaoConciliados.Value = vbUnchecked
        chkConsiderarSaldoExtratoDia.Value = vbChecked
        opt_OrdenaContaContabil.Checked = True
        mskFonteRecursoGrupo.Text = glfTodasFonteRecurso
        lblDsFonteRecurso.Caption = "Todas"
        ' The código de aplicação starts empty; leaving the field turns it into 9999999 with
        ' caption "Todas".
        mskCodigoAplicacaoGrupo.Text = ""
        lblDsCodigoAplicacao.Caption = ""
        chkTotalizarPorFonteRecurso.Value = vbUnchecked
        supVoltaCampo(mskcdUG)
        Exit Sub
    End Sub

    ''' <summary>
    ''' One-time setup: movement date parts, permissions, the código de aplicação label for the
    ''' current mode, the bank group list and the "all fontes" code.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        subPoeHelpContexIdObjetos(Me)
        locAnoMvto = Format6(VariaveisGlobais.glbDtMovimento, "yyyy", 0, 0)
        locMesMvto = Format6(VariaveisGlobais.glbDtMovimento, "mm", 0, 0)
        locDiaMvto = Format6(VariaveisGlobais.glbDtMovimento, "dd", 0, 0)

        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)
        ' glbidUtilizaAplicacao picks the label of the código de aplicação field, or hides the
        ' field and its group button when the feature is not used.
        Select Case glbidUtilizaAplicacao
            Case enuidAplicacao.Aplicacao '1
                mskCodigoAplicacaoGrupo.Caption = "Cód. de Aplicação / Grupo:"
            Case enuidAplicacao.Fonte ' 2
                mskCodigoAplicacaoGrupo.Caption = "Detalhamento da Fonte:"
            Case enuidAplicacao.Nao_Utiliza ' 0
                mskCodigoAplicacaoGrupo.Visible = False
                btnGrupoCodigoAplicacao.Visible = False
        End Select
        locFonteFocusEnded = ""
        locAplicacaoFocusEnded = ""
        glfGruposBanco = enuGrupoFinanceiroControle.gfcGrupoBanco & "," & enuGrupoFinanceiroControle.gfcGrupoPessoaFisica & "," & enuGrupoFinanceiroControle.gfcGrupoPessoaJuridica
        ' The fonte mask for 31 December of the exercise is stripped of its literal characters and
        ' its length is filled with nines; for example, a mask with 7 input characters gives
        ' "9999999".
        glfTodasFonteRecurso = String6(Len6(supTiraMascara(fugRetornaMascara(enuMascara.enumsk_fonterecurso, CDate6("12/31/" & glbExercicio)), 1)), "9")

        mskFonteRecursoGrupo.Mask = glbMascaraFonteRecurso
        ' The Tag marks the form so the first Paint clears it once it is visible.
        Me.Tag = "#LIMPAR#"
        Exit Sub
    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        ' Paint fires repeatedly; clearing the Tag first makes the clear and KeyPreview setup
        ' happen only once.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Me.Hide()
        ' When glbChamadoIGcetil is set, an Alt+F4 keystroke is also sent after the form hides.
        If glbChamadoIGcetil Then
            modRotinas.SendKeys("%{F4}", False)
        End If
        clsGrupoUnidadeGestora = Nothing
    End Sub

    ''' <summary>
    ''' Checks that the typed day exists in the chosen month of the movement year; 99 skips the date
    ''' test. For example, day 31 with month 4 is rejected and focus returns.
    ''' </summary>
    Private Sub mskdtDia_Leave() Handles mskdtDia.Leave
        If supCampoPreenchido(mskdtDia) Then
            If supValidaCampo(mskdtDia) Then
                mskdtDia.Text = mskdtDia.Text
                If Val(mskdtDia.Text) <> 99 Then
                    If Not IsDate6(Format6(mskdtDia.Text, "00", 0, 0) & "/" & Format6(mskdtMes.Text, "00", 0, 0) & "/" & Year(VariaveisGlobais.glbDtMovimento)) Then
                        supSMsgBox("Dia Inválido.", vbExclamation)
                        supVoltaCampo(mskdtDia)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rejects months above 12 and months after the movement month; for example, with a movement
    ''' date in June, typing 7 is refused. Valid months refresh the month-name label.
    ''' </summary>
    Private Sub mskdtMes_Leave() Handles mskdtMes.Leave
        If supValidaCampo(mskdtMes) Then
            If supCampoPreenchido(mskdtMes) Then
                mskdtMes.Text = mskdtMes.Text
                If Val(mskdtMes.Text) > 12 Then
                    supSMsgBox("Mês Inválido.", vbExclamation)
                    supVoltaCampo(mskdtMes)
                    Exit Sub
                Else
                    If Val(mskdtMes.Text) > locMesMvto Then
                        supSMsgBox("Mês maior que mês de movimento.", vbExclamation)
                        supVoltaCampo(mskdtMes)
                        Exit Sub
                    Else
                        lbldsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMes.Text))) & "/" & Year(VariaveisGlobais.glbDtMovimento)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Spin down: from 99 it jumps to the last day of the chosen month, found as the 1st plus one
    ''' month minus one day, for example month 2 of 2024 gives 29; otherwise it steps down to a
    ''' minimum of 1. Nothing happens while the month is 0 or above 12.
    ''' </summary>
    Private Sub spndtDia_DownClick() Handles spndtDia.DownClick
        If Not (Val(mskdtMes.Text) = 0 Or Val(mskdtMes.Text) > 12) Then
            If Val(mskdtDia.Text) = 99 Then
                mskdtDia.Text = Format6(Day(DateAdd6("d", -1, DateAdd6("m", 1, Format6(1, "00", 0, 0) & "/" & Format6(mskdtMes.Text, "00", 0, 0) & "/" & Year(VariaveisGlobais.glbDtMovimento)))), "00", 0, 0)
            ElseIf Val(mskdtDia.Text) > 1 Then
                mskdtDia.Text = Val(mskdtDia.Text) - 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Spin up stops at 31 whatever the month, and leaves 99 unchanged; mskdtDia_Leave catches days
    ''' that do not exist.
    ''' </summary>
    Private Sub spndtDia_UpClick() Handles spndtDia.UpClick
        If Val(mskdtDia.Text) <> 99 Then
            If Val(mskdtDia.Text) < 31 Then
                mskdtDia.Text = Val(mskdtDia.Text) + 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' A month above 12 snaps to 12, otherwise it steps down to a minimum of 1; the month-name
    ''' label always follows.
    ''' </summary>
    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick
        If Val(mskdtMes.Text) > 12 Then
            mskdtMes.Text = "12"
        Else
            If Val(mskdtMes.Text) > 1 Then
                mskdtMes.Text = Val(mskdtMes.Text) - 1
            End If
        End If
        lbldsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMes.Text))) & "/" & Year(VariaveisGlobais.glbDtMovimento)
    End Sub

    ''' <summary>
    ''' Steps up to at most 12; the check against the movement month is left to mskdtMes_Leave.
    ''' </summary>
    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick
        If Val(mskdtMes.Text) < 12 Then
            mskdtMes.Text = Val(mskdtMes.Text) + 1
        End If
        lbldsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMes.Text))) & "/" & Year(VariaveisGlobais.glbDtMovimento)
    End Sub

    ''' <summary>
    ''' Loads the data through the service, stops with a message when there are no rows, then builds
    ''' the report from the template with header, filter and option variables and shows it.
    ''' </summary>
    Private Sub subImprimeStimulsoft()
        Dim rel As SULibrary.clsRelatorioDesenvolvimento
        ' Parameter 1 of this report's configuration; it is compared with "S" for the service, and
        ' the idListaSdant variable below sends N when it is blank.
        Dim strListaSdant As String = supValorSQL("SELECT cdItemInformadoParametro1 From ConfiguracaoRelatorio WHERE cdRelatorio = " & loccdRelatorio, 512, glbDataBaseODBC, "cdItemInformadoParametro1", "N")
        Dim service As New RelatoriodeSaldosBancariosService(glbidUtilizaAplicacao, glbUtilizaMultiplasFontes)
        Dim colldtRelatorioSaldosBancarios As List(Of RelatoriodeSaldosBancariosDTO)
        ' Filters are turned into service arguments: the "all" fonte code and a "Todas" código de
        ' aplicação both become empty strings, and the two group flags say whether the remaining
        ' codes are groups.
        colldtRelatorioSaldosBancarios = service.ObterSaldosBancarios(clsGrupoUnidadeGestora.Consolidado,
                                                                    clsGrupoUnidadeGestora.inGrupoUnidadeGestora,
                                                                    Val(mskdtDia.Text), Val(mskdtMes.Text), Year(VariaveisGlobais.glbDtMovimento),
                                                                    VariaveisGlobais.glbDtMovimento, chkContaSemSaldo.Value = vbChecked,
                                                                    chkTotalizarPorFonteRecurso.Value = vbChecked, chkListaExtrato.Value = vbChecked, chkConciliados.Value = vbChecked,
                                                                    chkNaoConciliados.Value = vbChecked, chkListaExtrato.Value = vbChecked, strListaSdant = "S",
                                                                    If(mskFonteRecursoGrupo.Text = glfTodasFonteRecurso, "", mskFonteRecursoGrupo.Text), If(lblDsCodigoAplicacao.Caption = "Todas", "", mskCodigoAplicacaoGrupo.Text), glfGruposBanco,
                                                                    locEhGrupoFonte, locEhGrupoCodigoAplicacaoDetalhamento)

        ' The container wraps the returned list, so EOF here means the service found no rows.
        Dim rs As SULibrary.clsContainer = service.RetornaContainer(colldtRelatorioSaldosBancarios)
        Dim strTitulo As String = supValorSQL("SELECT nmRelatorio From PARAMETROSRELATORIO WHERE cdRelatorio = " & loccdRelatorio, 512, glbDataBaseODBC, "nmRelatorio", "Saldos de Bancos")

        If rs.EOF Then
            supSMsgBox("Não possui registros a serem impressos.", vbInformation)
            Exit Sub
        End If

        Dim strtb1 As String
        ' The period string is built before the report so it can be passed to both signer
        ' publishing and rel.Parametros.
        strtb1 = funPublicaTB()
        rel = fugCreateDevReport(loccdRelatorio, _
                                 "TesourariaSaldosBancos.mrt", _
                                 mskcdUG.Text, _
                                 locdtInicial,
                                 locdtFinal)

        ' The report is filled and shown only when signer publishing returns True; otherwise the
        ' method ends without showing anything.
        If FugPublicarAssinantesRelatorio(rel, loccdRelatorio, mskcdUG.Text, strtb1) Then
            rel.ConfiguraVariavel("cdUG", mskcdUG.Text)
            rel.ConfiguraVariavel("dsUnidadeGestora", Format6(mskcdUG.Text, "0000", 0, 0) & " - " & mskcdUG.Description)
            rel.ConfiguraVariavel("inUG", clsGrupoUnidadeGestora.inGrupoUnidadeGestora)
            rel.ConfiguraVariavel("dsPeriodo", Format6(locdtInicial, "DD/MM/YYYY", 0, 0) & " até " & Format6(locdtFinal, "DD/MM/YYYY", 0, 0))
            rel.ConfiguraVariavel("nmEstadoPrefeitura", glbnmEstado)
            rel.ConfiguraVariavel("nmCidadePrefeitura", glbnmPrefeitura)
            rel.ConfiguraVariavel("dsTitulo", strTitulo)
            rel.ConfiguraVariavel("nrPaginaInicial", 1)
            rel.ConfiguraVariavel("idListaSdant", If(String.IsNullOrWhiteSpace(strListaSdant), "N", strListaSdant))
            ' Totals by fonte apply only when that option is checked and conciliados is not.
            rel.ConfiguraVariavel("idAgrupaPorFonte", If(chkTotalizarPorFonteRecurso.Value = vbChecked And chkConciliados.Value = vbUnchecked, "S", "N"))
            rel.ConfiguraVariavel("idUsaCodigoAplicacao", If(glbidUtilizaAplicacao <> enuidAplicacao.Nao_Utiliza, "S", "N"))
            rel.ConfiguraVariavel("idContaSemSaldo", If(chkContaSemSaldo.Value = vbChecked, "S", "N"))
            rel.ConfiguraVariavel("idSaldoExtrato", If(chkListaExtrato.Value = vbChecked, "S", "N"))
            ' S whenever either conciliation option is checked, so the template takes the same
            ' path for both.
            rel.ConfiguraVariavel("idConciliados", If(chkConciliados.Value = vbChecked Or chkNaoConciliados.Value = vbChecked, "S", "N"))
            ' Ordering is "BancoCC" only when that option is selected; every other case orders by
            ' "Conta".
            rel.ConfiguraVariavel("idOrdenacao", If(opt_OrdenaBancoCC.Checked = True, "BancoCC", "Conta"))
            rel.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())
            ' The container name is set to match the name it is registered under.
            rs.Name = "SaldosBancarios"
            rel.AdicionaContainer("SaldosBancarios", rs)
            rel.Parametros = strtb1
            rel.MostraRelatorio()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Builds the period argument for fugPublicaTB from glbExercicio, while the printed period uses
    ''' the year of the movement date.
    ''' </summary>
    Private Function funPublicaTB() As String
        Dim dtInicial As Date = New Date(glbExercicio, mskdtMes.Text, "01")
        Dim dtFinal As Date
        ' Day 99 never reaches the Date constructor: that case passes the 1st of the month to
        ' fugRetornaUltimoDiaMes, and any other day passes that date.
        If mskdtDia.Text = "99" Then
            dtFinal = fugRetornaUltimoDiaMes(New Date(glbExercicio, mskdtMes.Text, "01"))
        Else
            dtFinal = fugRetornaUltimoDiaMes(New Date(glbExercicio, mskdtMes.Text, mskdtDia.Text))
        End If

        Dim strtb1 As String

        strtb1 = fugPublicaTB(strtb1, glbExercicio, 4, 2, 8, dtInicial, dtFinal, mskcdUG.Text)

        funPublicaTB = strtb1

    End Function

End Class
