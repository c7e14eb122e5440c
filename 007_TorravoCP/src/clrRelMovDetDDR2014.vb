' Drives the filter screen of a report that lists accounting movements and commitment balances
' whose resource source or application code is missing, or whose values differ from their
' retentions or balances, and writes them to a spreadsheet. The fields for management unit, dates,
' account, resource source and application code are checked as the user leaves them. The source
' and application fields each take either a single code or a group code, and the lookups record
' which kind was chosen in glfFonteRecurso and glfCodigoAplicacao. sbbButtonBar_Imprime turns the
' fields and flags into one UNION ALL query over several critique branches, filters the derived
' table FR and prints the rows. The lookups exchange data only through shared glb* globals: they
' set the SQL, title, column layout and glbRetorno, call sugConsultaTabela, and read the pick back
' from glbItemSelect and supRetiraRetorno.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Controller bound to an ISUForm through the base SUControlador. Each public Sub named
''' control_event serves one of the WithEvents controls declared below, and they share state through
''' the glf* fields and the glb* globals.
''' </summary>
Public Class clrRelMovDetDDR2014
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Report code 923 is used by funParametrosRelatorio in Form_Load, by cmdConfigura_Click
    ''' through glbcdRelatorio, and by supXLSInicializaRelatorio when printing. Changing it here
    ''' changes the report in all three places at once.
    ''' </summary>
    Const CDRELATORIO As Short = 923
    '
    '----------------------------------------------------------------------------------------------------
    '                                VARIAVEIS PARA USO GERAL NO FORMULARIO
    '----------------------------------------------------------------------------------------------------
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    Private glfidEncerramento As Short
    ''' <summary>
    ''' Report titles handed to the configuration screen by cmdConfigura_Click. sbbButtonBar_Limpa
    ''' sets title 1 to the report name and clears title 2.
    ''' </summary>
    Private glfdsTitulo1 As String = ""
    Private glfdsTitulo2 As String = ""
    Private glfnrSaltoLinhas As Short
    Private glfdsComentario1 As String = ""
    Private glfdsComentario2 As String = ""
    Private glfdsComentario3 As String = ""
    Private glfIdImprimeRodape As String = ""
    Private glfNrMargemSuperior As Short
    Private glfNrMargemEsquerda As Short
    ''' <summary>
    ''' True when the source field holds a single resource source code, False when it holds a source
    ''' group. The print uses it to choose between an equality test and membership through
    ''' QueryGrupoFonteRecurso_FonteRecurso. It is set by each source lookup and reset to False by
    ''' sbbButtonBar_Limpa.
    ''' </summary>
    Private glfFonteRecurso As Boolean
    ''' <summary>
    ''' True when the application field holds a single application code, False when it holds a group
    ''' of codes. The print uses it to choose between the direct PPACodigoAplicacao lookup and the
    ''' three-level group expansion.
    ''' </summary>
    Private glfCodigoAplicacao As Boolean
    ''' <summary>
    ''' Text of the field at the moment each Leave finished its check. Form_Load clears both.
    ''' </summary>
    Private glfFonteFocusEnded As String = ""
    Private glfAplicacaoFocusEnded As String = ""
    ''' <summary>
    ''' Gate for the Leave checks. Lookups that fill a field set it to False before sending TAB, so
    ''' the Leave that the TAB raises keeps the pick without querying again. Each Leave sets it back
    ''' to True at its end, and Form_Load starts it as True.
    ''' </summary>
    Private glfAtivaLostFocus As Boolean
    ''' <summary>
    ''' Text a field held when it received focus. It is shared by the source and application fields.
    ''' Their Change handlers clear it, so any typing makes the next Leave run its check even if the
    ''' final text equals the old one. Empty text never reaches that comparison, because it is
    ''' turned into the "all" sentinel first.
    ''' </summary>
    Private glfOldValue As String = ""
    ''' <summary>
    ''' Copy of the code/group flag taken at Enter. The source Leave compares it with
    ''' glfFonteRecurso, so a change of kind alone also triggers a new check.
    ''' </summary>
    Private glfOldValueIdGrupo As Boolean

    ''' <summary>
    ''' Controls of the bound form, declared WithEvents. Each mask with a button is paired with the
    ''' label that shows its description: the source pair, the application pair, the account, the
    ''' unit and the two dates.
    ''' </summary>
    Public WithEvents btnCodigoApp As SUControls.ISUCommandButton
    Public WithEvents mskCodigoAplicacao As SUControls.ISUMask
    Public WithEvents lbldsCodigoDeApp As SUControls.ISULabel
    Public WithEvents btnFonteDeRecurso As SUControls.ISUCommandButton
    Public WithEvents mskFonteDeRecurso As SUControls.ISUMask
    Public WithEvents lbldsFonteDeRecurso As SUControls.ISULabel
    Public WithEvents mskConta As SUControls.ISUMask
    Public WithEvents mskcdUG As SUControls.ISUMask
    Public WithEvents mskDataFinal As SUControls.ISUMask
    Public WithEvents mskDataInicial As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents optListar_000 As SUControls.ISUOptionButton
    Public WithEvents FraListar As SUControls.ISUFrame
    Public WithEvents FraFonteRecurso As SUControls.ISUFrame

    ''' <summary>
    ''' Opens the lookup of application-code groups and, when the user picks one, puts the group
    ''' code in the application field and its description in the label. It marks the field as a
    ''' group by setting glfCodigoAplicacao to False. sugConsultaTabela receives only the SQL as an
    ''' argument, so the connection, title, table, fields, return list and column layout must all be
    ''' set in the globals before the call.
    ''' </summary>
    Public Sub btnCodigoApp_Click()
        '--------------------------------------------------------------------------------------------------------------
        ' Objetivo:  abrir a tela de consulta de Grupo de Código de Aplicação.
        '--------------------------------------------------------------------------------------------------------------
        Try
            ' The database name is cleared, so the lookup is left with only the connect string
            ' taken from glbDataBasePAODBC.
            glbNomeDatabase = ""
            glbConnect = glbDataBasePAODBC.Connect

            '--------------------------------------------------------------------------
            ' Define o título da consulta
            '--------------------------------------------------------------------------
            glbTituloConsulta = "Grupo de Código de Aplicação"

            glbNomeTabela = "PPAGrupoCodigoAplicacao"
            '--------------------------------------------------------------------------
            '
            '--------------------------------------------------------------------------
            glbCampo = "@cdGrupoCodigoAplicacao dsGrupoCodigoAplicacao dtAnoExercicioGrupo"
            ' glbRetorno lists the fields handed back to the caller. The two supRetiraRetorno
            ' calls below take the first two of them in order: code, then description. The third
            ' field is not read.
            glbRetorno = "cdGrupoCodigoAplicacao dsGrupoCodigoAplicacao dtAnoExercicioGrupo "

            glbSQL = "SELECT DISTINCT cdGrupoCodigoAplicacao, dsGrupoCodigoAplicacao, dtAnoExercicioGrupo" &
                     " FROM PPAGrupoCodigoAplicacao"

            ' Only groups of the calendar year of glbDtMovimento are offered. A movement date in
            ' year Y gives the filter dtAnoExercicioGrupo = Y.
            glbSQL = glbSQL & " WHERE dtAnoExercicioGrupo = " & Year(VariaveisGlobais.glbDtMovimento)

            glbSQL = glbSQL & " ORDER BY cdGrupoCodigoAplicacao"
            '--------------------------------------------------------------------------------------
            ' Configuração de colunas da SQL
            '--------------------------------------------------------------------------------------
            glbNomeColunas = "[Código] [Descrição] [Exercício]"
            ' The widths pair one to one with the bracketed names in glbNomeColunas: Código 7,
            ' Descrição 40, Exercício 10.
            glbTamanhoColunas = "7 40 10"
            '
            sugConsultaTabela(glbSQL)
            ' A non-empty glbItemSelect means a row was picked. It is reset to Null6 below, so
            ' that a later lookup check does not see this pick again.
            If glbItemSelect <> "" Then
                mskCodigoAplicacao.Text = supRetiraRetorno()
                lbldsCodigoDeApp.Caption = supRetiraRetorno()
                ' A group code was chosen, so the print expands it to its member codes instead of
                ' comparing it directly.
                glfCodigoAplicacao = False

                glbItemSelect = Null6

                '------------------------------------------------------------------------------
                ' Pula para o próximo campo
                '------------------------------------------------------------------------------
                supSendKeys("{TAB}", False)
            Else
                ' Nothing was picked, so focus goes back to the application field and its current
                ' text stays as it was.
                supVoltaCampo(mskCodigoAplicacao)
            End If

        Catch ex As Exception
            ' The error is shown instead of being raised. Erl adds the line number only when it is
            ' above zero, and the Sub name in the message is fixed text.
            supSMsgBox("O seguinte erro aconteceu na Sub: btnGrupoCodigoAplicacao_Click" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err(), True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the lookup of resource-source groups, with no year filter. When the user picks one, it
    ''' fills the source field and label, marks the field as a group, and closes the Leave gate
    ''' before sending TAB. The Leave that follows therefore accepts the group without querying
    ''' again.
    ''' </summary>
    Public Sub btnFonteDeRecurso_Click()
        '--------------------------------------------------------------------------------------------------------------
        ' Objetivo:  abrir a tela de consulta de Grupo de Fonte de Recursos.
        '--------------------------------------------------------------------------------------------------------------
        Try
            ' Same connection setup as the application-group lookup: no database name, with the
            ' connect string taken from glbDataBasePAODBC.
            glbNomeDatabase = ""
            glbConnect = glbDataBasePAODBC.Connect

            '--------------------------------------------------------------------------
            ' Define o título da consulta
            '--------------------------------------------------------------------------
            glbTituloConsulta = "Grupo de Fonte de Recursos"

            glbNomeTabela = "PPAGrupoFonteRecurso"
            '--------------------------------------------------------------------------
            '
            '--------------------------------------------------------------------------
            glbCampo = "@cdGrupoFonteRecurso dsGrupoFonteRecurso dtVigencia idSituacao"
            ' Only code and description come back, and they are read in that order below. The
            ' vigência and situação columns are shown in the list but not returned.
            glbRetorno = "cdGrupoFonteRecurso dsGrupoFonteRecurso"

            ' idSituacao 0 is shown as Ativado and any other value as Desativado, so inactive
            ' groups are listed as well.
            glbSQL = "SELECT DISTINCT cdGrupoFonteRecurso, dsGrupoFonteRecurso, dtVigencia, iif(idSituacao = 0,'Ativado','Desativado') as idSituacao" &
                     " FROM PPAGrupoFonteRecurso"
            ' DISTINCT with ORDER BY code shows each group row once, sorted by its code.
            glbSQL = glbSQL & " ORDER BY cdGrupoFonteRecurso"
            '--------------------------------------------------------------------------------------
            ' Configuração de colunas da SQL
            '--------------------------------------------------------------------------------------
            glbNomeColunas = "[Código] [Descrição] [Vigência] [Situação]"
            ' Four widths for the four named columns: Código 8? No: Código 7, Descrição 40,
            ' Vigência 10, Situação 12.
            glbTamanhoColunas = "7 40 10 12"
            '
            sugConsultaTabela(glbSQL)
            ' The order of assignments matters: the code is taken first and the description
            ' second, matching glbRetorno.
            If glbItemSelect <> "" Then
                mskFonteDeRecurso.Text = supRetiraRetorno()
                lbldsFonteDeRecurso.Caption = supRetiraRetorno()
                glbItemSelect = Null6
                ' The group flag and the closed gate together mean that the TAB below leaves the
                ' field with the group accepted as it is.
                glfFonteRecurso = False
                glfAtivaLostFocus = False
                '------------------------------------------------------------------------------
                ' Pula para o próximo campo
                '------------------------------------------------------------------------------
                supSendKeys("{TAB}", False)
            Else
                ' Nothing was picked, so focus goes back to the source field.
                supVoltaCampo(mskFonteDeRecurso)
            End If

        Catch ex As Exception
            ' The error is shown with its translated text. The line number is added only when Erl
            ' reports one.
            supSMsgBox("O seguinte erro aconteceu na Sub: btnGrupoFonteRecurso_Click" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err(), True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Any edit clears glfOldValue, so the next Leave cannot treat the field as unchanged and
    ''' always runs its database check.
    ''' </summary>
    Public Sub mskCodigoAplicacao_Change()
        glfOldValue = ""
    End Sub

    ''' <summary>
    ''' Lookup of individual application codes. A pick holds a single code, so glfCodigoAplicacao
    ''' becomes True, and the gate is closed before TAB so the following Leave keeps the pick.
    ''' glbUsaAudesp changes the title and adds the idAplicacao column. glbWhere, when a caller has
    ''' set it, is added after WHERE exactly as it stands.
    ''' </summary>
    Public Sub mskCodigoAplicacao_ButtonClick()

        ' The code lookup reads CodigoAplicacao through the movement connection, while the group
        ' lookups use glbDataBasePAODBC.
        glbConnect = glbDatabaseMvtoODBC.Connect
        '--------------------------------------------------------------------------
        ' Define o título da consulta
        '--------------------------------------------------------------------------
        If glbUsaAudesp Then
            glbTituloConsulta = "Código de Aplicação"
        Else
            glbTituloConsulta = "Detalhamento da Fonte de Recursos"
        End If
        ' The table name stays the same in both layouts. Only the fields, the SQL and the columns
        ' differ.
        glbNomeTabela = "CodigoAplicacao"
        '--------------------------------------------------------------------------
        '
        '--------------------------------------------------------------------------
        If glbUsaAudesp Then
            ' The type column is listed for display, while the return list still gives code then
            ' description, which the assignments below rely on.
            glbCampo = "cdAplicacao idAplicacao nmAplicacao"
            glbRetorno = "cdAplicacao nmAplicacao"

            glbSQL = "SELECT cdAplicacao, idAplicacao, nmAplicacao "
            glbSQL = glbSQL & "FROM CodigoAplicacao "
            ' WHERE is written only when glbWhere has text, so an empty glbWhere lists every code.
            If glbWhere <> "" Then
                glbSQL = glbSQL & "WHERE " & glbWhere & " "
            End If
            glbSQL = glbSQL & "ORDER BY cdAplicacao"
            '--------------------------------------------------------------------------------------
            ' Configuração de colunas da SQL
            '--------------------------------------------------------------------------------------
            glbNomeColunas = "[Código] [Tipo] [Descrição]"
            glbTamanhoColunas = "10 4 52"

            ' Widens the lookup form to 8000 so the extra Tipo column fits beside the 52-wide
            ' description.
            CType(frmConsultaTabela, VB6Form).Width = 8000
        Else
            ' Without glbUsaAudesp, the list has two columns and the form width is not changed
            ' here.
            glbCampo = "cdAplicacao nmAplicacao"
            glbRetorno = "cdAplicacao nmAplicacao"

            glbSQL = "SELECT cdAplicacao, nmAplicacao "
            glbSQL = glbSQL & "FROM CodigoAplicacao "
            If glbWhere <> "" Then
                glbSQL = glbSQL & "WHERE " & glbWhere & " "
            End If
            glbSQL = glbSQL & "ORDER BY cdAplicacao"
            '--------------------------------------------------------------------------------------
            ' Configuração de colunas da SQL
            '--------------------------------------------------------------------------------------
            glbNomeColunas = "[Código] [Descrição]"
            ' Widths 7 and 52 match the two bracketed names above.
            glbTamanhoColunas = "7 52"

        End If
        ' sugConsultaTabela runs the SQL built above in the lookup form. The result arrives
        ' through glbItemSelect.
        sugConsultaTabela(glbSQL)
        ' When nothing is picked, the field keeps its text and no flag changes.
        If glbItemSelect <> "" Then
            mskCodigoAplicacao.Text = supRetiraRetorno()
            lbldsCodigoDeApp.Caption = supRetiraRetorno()

            glbItemSelect = Null6
            ' The flag marks a single code, so the print compares FR.cdAplicacao through
            ' PPACodigoAplicacao for this one value.
            glfCodigoAplicacao = True

            ' Focus is returned to the field first, so that the TAB sent below leaves it and moves
            ' on to the next control.
            supVoltaCampo(mskCodigoAplicacao)
            ' The gate is closed after focus returns, so the Leave raised by the TAB skips the
            ' database check.
            glfAtivaLostFocus = False
            '------------------------------------------------------------------------------
            ' Pula para o próximo campo
            '------------------------------------------------------------------------------
            supSendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Takes a snapshot of the text and of the code/group flag on entry. mskCodigoAplicacao_Leave
    ''' compares against them to skip the database check when nothing changed.
    ''' </summary>
    Public Sub mskCodigoAplicacao_Enter()
        glfOldValue = mskCodigoAplicacao.Text
        glfOldValueIdGrupo = glfCodigoAplicacao
    End Sub
    ''' <summary>
    ''' Resolves what was typed in the application field. Empty text or 9999999 means every code and
    ''' is shown as Todas. Otherwise, when the gate is open and the text changed, it counts matches
    ''' among individual codes and among groups. One code and no group fills the label; several
    ''' codes opens the code lookup; one group and no code fills it from the group; several groups
    ''' opens the group lookup; matches on both sides opens the combined picker; no match shows a
    ''' message and keeps focus.
    ''' </summary>
    Public Sub mskCodigoAplicacao_Leave()
        Dim rsRecordQuery As DAORecordset
        Dim rsRecordQuery2 As DAORecordset
        Dim strsql As String = ""

        ' Empty text is rewritten to the sentinel, because the print treats only 9999999 as "no
        ' application filter".
        If mskCodigoAplicacao.Text = "9999999" Or mskCodigoAplicacao.Text = "" Then
            mskCodigoAplicacao.Text = "9999999"
            lbldsCodigoDeApp.Caption = "Todas"
        Else
            ' The queries run only when the gate is open and the text differs from the value
            ' captured at Enter. A pick that arrives through a lookup comes with the gate closed
            ' and is kept as it is.
            If glfAtivaLostFocus And (glfOldValue <> mskCodigoAplicacao.Text Or glfOldValueIdGrupo <> glfOldValueIdGrupo) And mskCodigoAplicacao.Text <> "" Then
                ' Pesquisa se a chave existe em algum lugar
                strsql = ""
                ' Each query returns code, origin label, type and description, so both results can
                ' be read through the same field names.
                strsql = strsql & "  SELECT A.cdAplicacao  "
                strsql = strsql & "   ,'Cód. Aplicação' AS Origem  "
                strsql = strsql & "   ,A.idAplicacao  "
                strsql = strsql & "   ,A.nmAplicacao  "
                ' The database name is built from glbPrefixoSql, CPE and the exercise year, so the
                ' query reads that year's codes. Val turns the text into a number, so 0012 matches
                ' code 12 and non-numeric text becomes 0.
                strsql = strsql & " FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.CodigoAplicacao A  "
                strsql = strsql & " WHERE A.cdAplicacao = " & Val(mskCodigoAplicacao.Text)

                ' If the recordset cannot be created, the Sub returns at once. The gate is not
                ' reopened on this path.
                If Not supCreateRecordset(strsql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, rsRecordQuery) Then
                    Exit Sub
                End If

                strsql = ""
                ' Group codes are aliased to cdAplicacao and nmAplicacao, so the branches below
                ' can read either recordset with the same field names. The type column is a
                ' constant 0.
                strsql = strsql & " SELECT A.cdGrupoCodigoAplicacao cdAplicacao  "
                strsql = strsql & "   ,'Grupo' AS Origem  "
                strsql = strsql & "   ,0  "
                strsql = strsql & "   ,A.dsGrupoCodigoAplicacao nmAplicacao  "
                ' The groups come from the PPA database named by glbPrefixoPPA, not from the
                ' exercise database.
                strsql = strsql & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAGrupoCodigoAplicacao A  "
                strsql = strsql & " WHERE A.cdGrupoCodigoAplicacao = " & Val(mskCodigoAplicacao.Text)

                If Not supCreateRecordset(strsql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, rsRecordQuery2) Then
                    Exit Sub
                End If
                ' Decision on the two counts. For example, typing 12 when code 12 exists once and
                ' no group 12 exists fills the label from the code row.
                If rsRecordQuery.RecordCount = 1 And rsRecordQuery2.EOF Then
                    mskCodigoAplicacao.Text = rsRecordQuery("cdAplicacao").Value
                    lbldsCodigoDeApp.Caption = rsRecordQuery("nmAplicacao").Value
                Else
                    ' Several codes with the same number and no group: the code lookup is opened,
                    ' so the user can choose among them.
                    If rsRecordQuery.RecordCount > 1 And rsRecordQuery2.EOF Then
                        mskCodigoAplicacao_ButtonClick()
                    Else
                        ' No code and exactly one group: the field and label are filled from the
                        ' group row.
                        If rsRecordQuery.EOF And rsRecordQuery2.RecordCount = 1 Then
                            mskCodigoAplicacao.Text = rsRecordQuery2("cdAplicacao").Value
                            lbldsCodigoDeApp.Caption = rsRecordQuery2("nmAplicacao").Value
                        Else
                            ' No code and several groups: the group lookup is opened.
                            If rsRecordQuery.EOF And rsRecordQuery2.RecordCount > 1 Then
                                btnCodigoApp_Click()
                            Else
                                ' Matches on both sides, e.g. code 12 and group 12:
                                ' PesquisaCodigoAplicacaoEGrupos lets the user say which one is
                                ' meant, and sets the flag from the chosen origin.
                                If rsRecordQuery.RecordCount >= 1 And rsRecordQuery2.RecordCount >= 1 Then
                                    PesquisaCodigoAplicacaoEGrupos()
                                Else
                                    ' No match anywhere: the label is cleared, focus stays on the
                                    ' field and the Sub returns before its final lines.
                                    If rsRecordQuery.EOF And rsRecordQuery2.EOF Then
                                        supSMsgBox("O código de aplicação informado não existe.", vbExclamation)
                                        lbldsCodigoDeApp.Caption = ""
                                        supVoltaCampo(mskCodigoAplicacao)
                                        ' The Sub ends here. The gate was already True, since that
                                        ' was required to reach the queries.
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

            End If
            glfAplicacaoFocusEnded = mskFonteDeRecurso.Text
        End If
        ' The recordsets are released on every path that reaches the end, including the "all" path
        ' where they were never created.
        rsRecordQuery = Nothing
        rsRecordQuery2 = Nothing
        ' Reopens the gate for the next Leave, whichever branch ran above.
        glfAtivaLostFocus = True
    End Sub
    ''' <summary>
    ''' Clearing the account text also clears its description, so no old description stays beside an
    ''' empty field.
    ''' </summary>
    Public Sub mskConta_Change()
        If mskConta.Text = "" Then
            mskConta.Description = ""
        End If
    End Sub

    ''' <summary>
    ''' Opens the account lookup through frmArgumentosBanco, limited by glbWhere to accounts linked
    ''' to the typed unit, or linked to 9999 and belonging to the creation unit. For unit 0012 and
    ''' creation unit 1 the filter reads (cdUGVinculada = 12 OR (cdUGVinculada = 9999 AND
    ''' cdUnidadeGestora = 1)).
    ''' </summary>
    Public Sub mskConta_ButtonClick()
        '--------------------------------------------------------------------------
        ' Condição para apresentar as Contas Contábeis referentes à UG selecionada.
        '--------------------------------------------------------------------------
        glbWhere = "(ContaContabil.cdUGVinculada = " & Val(mskcdUG.Text) & " OR (ContaContabil.cdUGVinculada = 9999 " &
                   " AND ContaContabil.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
        ' The typed unit number in parentheses is passed as the first argument. glbItemSelect is
        ' read after this call returns.
        Call CPGeral.frmArgumentosBanco.MostraTelaModal("(" & Val(mskcdUG.Text) & ")", True)
        '-------------------------------------------------------------------------------
        ' Quando é selecionado algo na consulta
        '------------------------------------------------------------------------------
        If glbItemSelect <> "" Then
            ' Here glbItemSelect is taken whole as the account number. The other lookups read
            ' separate fields through supRetiraRetorno instead.
            mskConta.Text = glbItemSelect
            glbItemSelect = Null6
            '------------------------------------------------------------------------------
            ' Pula para o próximo campo
            '------------------------------------------------------------------------------
            supSendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Checks the typed account. 99999 means every account and is shown as Todas; 0 clears the
    ''' description. Any other number must exist in the plan of the creation unit, be linked to unit
    ''' 9999 or to the typed unit, and be analytic. A missing or synthetic account shows a message,
    ''' drops the record and keeps focus on the field.
    ''' </summary>
    Public Sub mskConta_Leave()
        '------------------------------------------------------------------------------------
        ' Caso se queira mostrar a descrição após a leitura da conta
        '------------------------------------------------------------------------------------
        Dim rsRecordQuery As clsContainer

        ' The sentinel returns before supValidaCampo, so 99999 is never looked up.
        If mskConta.Text = "99999" Then
            mskConta.Description = "Todas"
            Exit Sub
        End If
        ' The database lookup runs only when supValidaCampo accepts the field content.
        If supValidaCampo(mskConta) Then
            ' Zero, or text that Val reads as 0, only clears the description and shows no error.
            If Val(mskConta.Text) = 0 Then
                mskConta.Description = ""
            Else
                rsRecordQuery = New clsContainer
                ' The filter combines the account number, the creation unit and the link rule. For
                ' account 1111, creation unit 1 and typed unit 0012, it becomes
                ' PCO.cdContaContabil = 1111 AND PC.cdUnidadeGestora = 1 AND (PCO.cdUGVinculada =
                ' 9999 OR PCO.cdUGVinculada = 12).
                Dim strWhere As String = "PCO.cdContaContabil = " & Val(mskConta.Text)
                strWhere = strWhere & " AND PC.cdUnidadeGestora = " & Val(glbCdUgCriacao)
                strWhere = strWhere & " AND (PCO.cdUGVinculada = 9999 OR PCO.cdUGVinculada = " & Val(mskcdUG.Text) & ")"

                ' The plan is read with 31/12 of the exercise year as the reference date, and only
                ' the three listed fields are loaded into the container.
                sugCarregaCamposPlano("dsConta, idTipoConta, cdNivelContabil", "31/12/" & glbExercicio, strWhere, rsRecordQuery, False, False, False)
                ' No row means the account does not exist under these conditions.
                If rsRecordQuery.EOF Then
                    supSMsgBox("Conta Contábil não cadastrada.", vbCritical)
                    rsRecordQuery = Nothing
                    supVoltaCampo(mskConta)
                Else
                    ' An account with idTipoConta S is rejected. Any other type is accepted.
                    If rsRecordQuery.FieldByName("idTipoConta").AsString = "S" Then
                        supSMsgBox("Conta Contábil não pode ser Sintética.", vbCritical)
                        rsRecordQuery = Nothing
                        supVoltaCampo(mskConta)
                    Else
                        ' The description is the level code, a dash and the name. Level 1.1.1 and
                        ' name Caixa give "1.1.1 - Caixa".
                        mskConta.Description = rsRecordQuery.FieldByName("cdNivelContabil").AsString & " - " & rsRecordQuery.FieldByName("dsConta").AsString
                        rsRecordQuery = Nothing
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the shared calendar form seeded with the field's date. It copies the chosen date back
    ''' only when glbdtCalendario holds a valid date afterwards.
    ''' </summary>
    Public Sub mskDataFinal_ButtonClick()

        ' The calendar form starts from this value. If the field is empty or invalid, the check at
        ' the end keeps the field as it is.
        glbdtCalendario = mskDataFinal.Text

        '-----------------------------------------------------------------------------------
        ' Verifca se o ambiente em que o sistema esta rodando é desktop
        '-----------------------------------------------------------------------------------
        If supAmbienteDesktop() Then

            '------------------------------------------------------------------------------
            ' Calcula a posição top para o form de abertura do calendário
            ' logo abaixo do campo de procura.
            '------------------------------------------------------------------------------
            glbtopCalendario = CObj(mskDataFinal).Top + CObj(Me.Form).Top + 1260

            '------------------------------------------------------------------------------
            ' Calcula a posicao left para o form de abertura da consulta de código
            '------------------------------------------------------------------------------
            glbLeftCalendario = CObj(mskDataFinal).Left + CObj(mskDataFinal).Width + CObj(Me.Form).Left + 270

        End If
        ' On the desktop, the position was just computed as field top + form top + 1260, and field
        ' left + width + form left + 270. A field at left 2000, width 1500, on a form at left 500
        ' gives 4270. When that left exceeds Screen6.Height, it is moved back by 2655. Outside the
        ' desktop, the left from the previous call is compared.
        If glbleftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbleftCalendario = glbleftCalendario - 2655
        End If
        ' The calendar is shown with mode 1, and the date check below runs after this call
        ' returns.
        CType(CPGeral.frmCalendario, VB6Form).Show(1, Nothing)
        ' Only a valid date is written back, so a non-date left in the global never reaches the
        ' field.
        If IsDate6(glbdtCalendario) Then
            mskDataFinal.Text = glbdtCalendario
        End If
    End Sub
    ''' <summary>
    ''' The final date must fall in the exercise year and must not come before the initial date.
    ''' Each failure shows a message, resets the field to 31/12 of the exercise year and returns
    ''' focus. The two checks run one after the other, so after a year reset the order check uses
    ''' the new 31/12 value.
    ''' </summary>
    Public Sub mskDataFinal_Leave()
        If supCampoPreenchido(mskDataFinal) Then
            ' Only a filled field is checked. An empty final date passes without a message.
            If Year(mskDataFinal.Text) <> glbExercicio Then
                supSMsgBox("Ano Inválido.", vbExclamation)
                mskDataFinal.Text = "31/12/" & glbExercicio
                supVoltaCampo(mskDataFinal)
            End If
            ' DateDiff counts days from the initial to the final date. Initial 10/03 and final
            ' 05/03 give -5, which is rejected; equal dates give 0 and pass.
            If DateDiff6("d", mskDataInicial.Text, mskDataFinal.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                supSMsgBox("M1642 - Data Final menor que Data Inicial.", vbExclamation)
                mskDataFinal.Text = "31/12/" & glbExercicio
                supVoltaCampo(mskDataFinal)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same calendar flow as the final date, seeded with the initial date and writing back to it.
    ''' </summary>
    Public Sub mskDataInicial_ButtonClick()

        glbdtCalendario = mskDataInicial.Text

        '-----------------------------------------------------------------------------------
        ' Verifca se o ambiente em que o sistema esta rodando é desktop
        '-----------------------------------------------------------------------------------
        If supAmbienteDesktop() Then

            '------------------------------------------------------------------------------
            ' Calcula a posição top para o form de abertura do calendário
            ' logo abaixo do campo de procura.
            '------------------------------------------------------------------------------
            glbtopCalendario = CObj(mskDataInicial).Top + CObj(Me.Form).Top + 1260

            '------------------------------------------------------------------------------
            ' Calcula a posicao left para o form de abertura da consulta de código
            '------------------------------------------------------------------------------
            glbLeftCalendario = CObj(mskDataInicial).Left + CObj(mskDataInicial).Width + CObj(Me.Form).Left + 270

        End If
        If glbleftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbleftCalendario = glbleftCalendario - 2655
        End If
        ' The calendar is shown with mode 1, and the date check below runs after this call
        ' returns.
        CType(CPGeral.frmCalendario, VB6Form).Show(1, Nothing)
        If IsDate6(glbdtCalendario) Then
            mskDataInicial.Text = glbdtCalendario
        End If
    End Sub

    ''' <summary>
    ''' Only the year is checked here. The order against the final date is checked when the final
    ''' date field is left.
    ''' </summary>
    Public Sub mskDataInicial_Leave()
        If supCampoPreenchido(mskDataInicial) Then
            ' A year other than the exercise year resets the field to 31/12 of the exercise year
            ' and keeps focus.
            If Year(mskDataInicial.Text) <> glbExercicio Then
                supSMsgBox("Ano Inválido.", vbExclamation)
                mskDataInicial.Text = "31/12/" & glbExercicio
                supVoltaCampo(mskDataInicial)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any edit clears glfOldValue, so the next source Leave always runs its database check.
    ''' </summary>
    Public Sub mskFonteDeRecurso_Change()
        glfOldValue = ""
    End Sub

    ''' <summary>
    ''' Lookup of individual resource sources through the CP connection, ordered by description. A
    ''' pick sets glfFonteRecurso to True and closes the gate before TAB, so the Leave that follows
    ''' keeps the single code as it is.
    ''' </summary>
    Public Sub mskFonteDeRecurso_ButtonClick()

        ' The source lookup uses glbDataBaseCPODBC, unlike the source-group lookup, which uses the
        ' PA connection.
        glbConnect = glbDataBaseCPODBC.Connect
        '--------------------------------------------------------------------------
        ' Define o título da consulta
        '--------------------------------------------------------------------------
        glbTituloConsulta = "Fonte de Recursos"
        glbNomeTabela = "FonteRecurso"
        '--------------------------------------------------------------------------
        '
        '--------------------------------------------------------------------------
        glbCampo = "cdFonteRecurso @dsFonteRecurso"
        glbRetorno = "cdFonteRecurso dsFonteRecurso"

        ' No WHERE is written here, so a non-empty glbWhere is expected to bring its own WHERE
        ' keyword.
        glbSQL = "Select cdFonteRecurso, dsFonteRecurso from FonteRecurso "
        ' glbWhere is added exactly as it stands, directly after the table name.
        If glbWhere <> "" Then
            glbSQL = glbSQL & glbWhere
        End If
        ' With glbUsaAudesp and an exercise of 2007 or later, only sources 1 to 7 and 91 to 97 are
        ' listed.
        If glbUsaAudesp And glbExercicio >= 2007 Then
            ' InStr looks for Where in the text built so far, ignoring case, and chooses between
            ' opening the clause and adding AND to one that glbWhere already opened.
            If InStr(1, glbSQL, "Where", CompareMethod.Text) <= 0 Then
                glbSQL = glbSQL & " WHERE "
            Else
                glbSQL = glbSQL & " AND "
            End If
            glbSQL = glbSQL & " (cdFonteRecurso BETWEEN 1 and 7 "
            glbSQL = glbSQL & " OR cdFonteRecurso BETWEEN 91 and 97) "
        End If

        ' Sorting by description, not by code.
        glbSQL = glbSQL & " Order by dsFonteRecurso"
        '--------------------------------------------------------------------------------------
        ' Configuração de colunas da SQL
        '--------------------------------------------------------------------------------------
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "8 46"
        '
        sugConsultaTabela(glbSQL)
        ' The code and description are taken in glbRetorno order.
        If glbItemSelect <> "" Then
            mskFonteDeRecurso.Text = supRetiraRetorno()
            lbldsFonteDeRecurso.Caption = supRetiraRetorno()
            glbItemSelect = Null6
            supVoltaCampo(mskFonteDeRecurso)
            ' The flag marks a single source, so the print compares FR.cdFonteRecurso directly
            ' with this code.
            glfFonteRecurso = True
            glfAtivaLostFocus = False
            '------------------------------------------------------------------------------
            ' Pula para o próximo campo
            '------------------------------------------------------------------------------
            supSendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Takes a snapshot of the text and of glfFonteRecurso on entry, for comparison in
    ''' mskFonteDeRecurso_Leave.
    ''' </summary>
    Public Sub mskFonteDeRecurso_Enter()
        glfOldValue = mskFonteDeRecurso.Text
        glfOldValueIdGrupo = glfFonteRecurso
    End Sub

    ''' <summary>
    ''' Same resolution scheme as the application field, for resource sources and source groups.
    ''' Empty text or 9999 means every source and is shown as Todas. Otherwise, the counts of
    ''' matching sources in the CPC database and of groups in the PPA database decide between
    ''' filling the label, opening one of the lookups, opening the combined picker, or rejecting the
    ''' value.
    ''' </summary>
    Public Sub mskFonteDeRecurso_Leave()
        Dim rsRecordQuery As DAORecordset
        Dim rsRecordQuery2 As DAORecordset
        Dim strsql As String = ""

        ' Empty text is rewritten to the sentinel, because the print treats only 9999 as "no
        ' source filter".
        If mskFonteDeRecurso.Text = "9999" Or mskFonteDeRecurso.Text = "" Then
            mskFonteDeRecurso.Text = "9999"
            lbldsFonteDeRecurso.Caption = "Todas"
            ' The "all" case returns at once, before the final lines that release the recordsets,
            ' reopen the gate and record the value.
            Exit Sub
        Else
            ' Unlike the application field, this test also runs the check when only the code/group
            ' flag differs from the one captured at Enter.
            If glfAtivaLostFocus And (glfOldValue <> mskFonteDeRecurso.Text Or glfOldValueIdGrupo <> glfFonteRecurso) And mskFonteDeRecurso.Text <> "" Then
                ' Pesquisa se a chave existe em algum lugar
                strsql = ""
                strsql = strsql & "  SELECT A.cdFonteRecurso  "
                strsql = strsql & "   ,'Fonte Rec.' AS Origem  "
                strsql = strsql & "   ,A.dsFonteRecurso  "
                ' Sources are read from the CPC database named with glbPrefixoSql. Val makes 003
                ' match source 3.
                strsql = strsql & " FROM " & glbPrefixoSql & "CPC.dbo.FonteRecurso A  "
                strsql = strsql & " WHERE A.cdFonteRecurso = " & Val(mskFonteDeRecurso.Text)

                If Not supCreateRecordset(strsql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, rsRecordQuery) Then
                    Exit Sub
                End If

                strsql = ""
                strsql = strsql & " SELECT A.cdGrupoFonteRecurso cdFonteRecurso  "
                strsql = strsql & "   ,'Grupo' AS Origem  "
                strsql = strsql & "   ,A.dsGrupoFonteRecurso dsFonteRecurso  "
                ' Groups are aliased to the source field names, so both recordsets are read the
                ' same way below.
                strsql = strsql & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAGrupoFonteRecurso A  "
                strsql = strsql & " WHERE A.cdGrupoFonteRecurso = " & Val(mskFonteDeRecurso.Text)

                If Not supCreateRecordset(strsql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, rsRecordQuery2) Then
                    Exit Sub
                End If
                ' For typed 3: one source 3 and no group 3 fills the label from the source; no
                ' source 3 and one group 3 fills it from the group; both present opens
                ' PesquisaFontesEGrupos.
                If rsRecordQuery.RecordCount = 1 And rsRecordQuery2.EOF Then
                    mskFonteDeRecurso.Text = rsRecordQuery("cdFonteRecurso").Value
                    lbldsFonteDeRecurso.Caption = rsRecordQuery("dsFonteRecurso").Value
                Else
                    ' Several sources with the same number: the source lookup opens, and it sets
                    ' the flag to True on a pick.
                    If rsRecordQuery.RecordCount > 1 And rsRecordQuery2.EOF Then
                        mskFonteDeRecurso_ButtonClick()
                    Else
                        If rsRecordQuery.EOF And rsRecordQuery2.RecordCount = 1 Then
                            mskFonteDeRecurso.Text = rsRecordQuery2("cdFonteRecurso").Value
                            lbldsFonteDeRecurso.Caption = rsRecordQuery2("dsFonteRecurso").Value
                        Else
                            If rsRecordQuery.EOF And rsRecordQuery2.RecordCount > 1 Then
                                btnFonteDeRecurso_Click()
                            Else
                                ' Matches on both sides: the combined picker sets glfFonteRecurso
                                ' from the origin the user picks.
                                If rsRecordQuery.RecordCount >= 1 And rsRecordQuery2.RecordCount >= 1 Then
                                    PesquisaFontesEGrupos()
                                Else
                                    ' No match anywhere: the label is cleared, focus returns and
                                    ' the Sub ends before the gate line.
                                    If rsRecordQuery.EOF And rsRecordQuery2.EOF Then
                                        supSMsgBox("A fonte de recurso informada não existe.", vbExclamation)
                                        lbldsFonteDeRecurso.Caption = ""
                                        supVoltaCampo(mskFonteDeRecurso)
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' Keeps the value accepted when the source field was left.
            glfFonteFocusEnded = mskFonteDeRecurso.Text
        End If
        rsRecordQuery = Nothing
        rsRecordQuery2 = Nothing
        ' Reopens the gate for the next Leave.
        glfAtivaLostFocus = True
    End Sub

    ''' <summary>
    ''' Disables both the source field and the application field. optPorFonteDeRecurso_Click enables
    ''' them again.
    ''' </summary>
    Private Sub optPorDestDeRecurso_Click()

        mskFonteDeRecurso.Enabled = False
        mskCodigoAplicacao.Enabled = False

    End Sub
    ''' <summary>
    ''' Enables the source and application fields again.
    ''' </summary>
    Private Sub optPorFonteDeRecurso_Click()
        mskFonteDeRecurso.Enabled = True
        mskCodigoAplicacao.Enabled = True
    End Sub
    ''' <summary>
    ''' Prepares the shared report variables for this report and opens the report configuration
    ''' screen as a modal form.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        ' The shared report variables are cleared first. The assignments below then set this
        ' report's code and titles over those defaults.
        Call supLimpaVariaveisRelatorio()

        glbcdRelatorio = CDRELATORIO
        '-------------------------------------------------------------------------
        ' Parametros default para variaveis necessárias
        '-------------------------------------------------------------------------
        glbdsTitulo1.Value = glfdsTitulo1
        ' Title lengths 80 and 88 go with the two titles kept in glfdsTitulo1 and glfdsTitulo2.
        glbnrTitulo1 = 80
        glbdsTitulo2.Value = glfdsTitulo2
        glbnrTitulo2 = 88

        ' The configuration form and its controller are created together and opened modally.
        supAbreFormModal(supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)(), "", True)

    End Sub

    ''' <summary>
    ''' Hands the unit lookup to clsGrupoUnidadeGestora, which writes the chosen unit into mskcdUG.
    ''' Every group type is offered.
    ''' </summary>
    Public Sub mskcdUG_ButtonClick()
        '------------------------------------------------------------------------------------
        ' Rotina que consulta a Unidade Gestora
        '------------------------------------------------------------------------------------
        Call clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    ''' <summary>
    ''' Builds and runs the report query, then writes the spreadsheet. FR is made of six UNION ALL
    ''' branches, each tagged with idTipoCritica: missing source on financial-asset movements (1);
    ''' asset differences against retentions (1); missing source on financial-liability movements
    ''' (2); balances of the year's commitments to liquidate (3); unprocessed carried-over
    ''' commitments (4); liability differences (2). The outer WHERE applies the screen filters. The
    ''' row loop prints type 4 in its own eight-column layout.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim nrLinhaExcel As Integer
        Dim strSql As String = ""

        ' The whole statement is one string, so a missing space between two pieces breaks the SQL
        ' as a whole.
        strSql = ""
        ' The outer select names the columns. UNION ALL pairs the columns of the branches by
        ' position and takes the names from the first branch, so every branch has to produce the
        ' same number of columns.
        strSql = strSql & "   SELECT FR.idTipoCritica, "
        strSql = strSql & "          FR.dsTipoCritica, "
        strSql = strSql & "          FR.cdUnidadeGestora, "
        strSql = strSql & "          FR.nrSequencia, "
        strSql = strSql & "          FR.nrSequenciaSistema, "
        strSql = strSql & "          FR.idMovimento, "
        strSql = strSql & "          FR.dtMovimento, "
        strSql = strSql & "          FR.idTipo, "
        strSql = strSql & "          FR.cdContaContabil, "
        strSql = strSql & "          FR.cdContraPartida, "
        strSql = strSql & "          FR.cdReceita, "
        strSql = strSql & "          FR.cdDespesa, "
        strSql = strSql & "          FR.idTipoEmpenho, "
        strSql = strSql & "          FR.nrEmpenhoAno, "
        strSql = strSql & "          FR.nrSubempenho, "
        strSql = strSql & "          FR.SistemaOrigem, "
        strSql = strSql & "          FR.nmFatoContabil, "
        strSql = strSql & "          FR.nrControleFatoContabil, "
        strSql = strSql & "          FR.nmRegra, "
        strSql = strSql & "          FR.dsConjuntoLancamento, "
        strSql = strSql & "          FR.dsLancamento, "
        strSql = strSql & "          FR.DsHistoricoTela, "
        strSql = strSql & "          FR.dsComplHistorico, "
        strSql = strSql & "          FR.idSuperavitFinanceiro, "
        strSql = strSql & "          FR.idSistema, "
        strSql = strSql & "          FR.cdTipoMovimento, "
        strSql = strSql & "          FR.vlTotal, "
        strSql = strSql & "          FR.vlDiferenca, "
        strSql = strSql & "          FR.dsCritica, "
        strSql = strSql & "          FR.vlMovimento, "
        strSql = strSql & "          FR.cdFonteRecurso, "
        strSql = strSql & "          FR.nrProcessoCompra, "
        strSql = strSql & "          FR.cdFornecedor, "
        strSql = strSql & "          FR.cdObjetoDespesa "
        strSql = strSql & "     FROM ( "
        ' First branch: movements of types 460, 461, 464 and 465 with idSuperavitFinanceiro F, on
        ' accounts whose level starts with 1. The unit and date filters are added further down.
        strSql = strSql & "            SELECT 1 AS idTipoCritica, "
        strSql = strSql & "                        'Ativo Financeiro' AS dsTipoCritica, "
        strSql = strSql & "                        MOV.cdUnidadeGestora, "
        strSql = strSql & "                        MOV.nrSequencia, "
        strSql = strSql & "                        MOV.nrSequenciaSistema, "
        ' Any idEstorno above zero is labelled Estorno; zero or less is labelled Original.
        strSql = strSql & "                        IIF(MOV.idEstorno > 0, 'Estorno', 'Original') AS idMovimento, "
        strSql = strSql & "                        MOV.dtMovimento, "
        strSql = strSql & "                        MOV.cdContaContabil, "
        strSql = strSql & "                        MOV.cdContraPartida, "
        strSql = strSql & "                        MOV.cdReceita, "
        strSql = strSql & "                        MOV.cdDespesa, "
        ' Empenho type: blank when nrEmpenho is 000000; Extra when idEmpenho is 2; Orç when the
        ' issue year equals the exercise year; otherwise Restos. An empenho with idEmpenho 1
        ' issued two years before the exercise shows Restos.
        strSql = strSql & "                        IIF(MOV.nrEmpenho <> '000000', IIF(MOV.idEmpenho = 2, 'Extra', IIF(MOV.dtAnoEmissao = " & glbExercicio & ", 'Orç', 'Restos')), '') AS idTipoEmpenho, "
        ' Shown as issue year, a slash, then the number, and blank when there is no empenho.
        strSql = strSql & "                        IIF(MOV.nrEmpenho <> '000000', CAST(MOV.dtAnoEmissao AS VARCHAR(4)) + ' / ' + MOV.nrEmpenho, '') AS nrEmpenhoAno, "
        ' A subempenho sequence of 0 is shown blank.
        strSql = strSql & "                        IIF(MOV.nrEmpenho <> '000000', IIF(MOV.nrSequenciaSubempenho = 0, '', MOV.nrSequenciaSubempenho), '') AS nrSubempenho, "
        ' Maps idSistema to an origin label. Any value not listed gives NULL.
        strSql = strSql & "                        CASE MOV.idSistema"
        strSql = strSql & "                          WHEN 1 THEN 'GARMETIX CP' "
        strSql = strSql & "                          WHEN 2 THEN 'GARMETIX AR' "
        strSql = strSql & "                          WHEN 3 THEN 'GARMETIX PP' "
        strSql = strSql & "                          WHEN 4 THEN 'GARMETIX GP' "
        strSql = strSql & "                          WHEN 5 THEN 'GARMETIX CM' "
        strSql = strSql & "                          WHEN 99 THEN 'Terceiro' "
        strSql = strSql & "                        END AS SistemaOrigem, "
        ' Fact name. With idFatoContabil above zero, it is the PPAFatoContabil name. With a blank
        ' cdRegraMotor, it is the rule name of M1, reached in two steps: M2 has nrSequencia =
        ' MOV.nrSequenciaSistema, and M1 has nrSequencia = M2.nrSequenciaSistema in the same unit
        ' as M2. Otherwise it is MOV's own rule name. Each scalar subquery must return at most one
        ' row. Every movement branch repeats this expression.
        strSql = strSql & "                        IIF(MOV.idFatoContabil > 0, (SELECT nmFatoContabil FROM PPAFatoContabil "
        strSql = strSql & "                                                     WHERE cdFatoContabil = MOV.idFatoContabil), "
        strSql = strSql & "                                                    IIF(TRIM(MOV.cdRegraMotor) = '', "
        strSql = strSql & "                                                      (SELECT nmChamada FROM Regra "
        strSql = strSql & "                                                       WHERE cdRegra = (SELECT M1.cdRegraMotor FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M1, " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M2 "
        strSql = strSql & "                                                                        Where M1.cdUnidadeGestora = M2.cdUnidadeGestora AND M1.nrSequencia = M2.nrSequenciaSistema AND M2.nrSequencia = MOV.nrSequenciaSistema)), "
        strSql = strSql & "                                                      (SELECT nmChamada FROM Regra WHERE cdRegra = MOV.cdRegraMotor)) "
        strSql = strSql & "                        ) AS nmFatoContabil, "
        strSql = strSql & "                        MOV.nrControleFatoContabil, "
        strSql = strSql & "                        Regra.nmRegra, "

        ' For ESTADUAL institutions, the set and entry descriptions appear only for units with
        ' idFormaContabilizacao 1 and are blank for the others. Other institution types always
        ' show them. The same switch is repeated in every movement branch, so the column lists
        ' stay in step.
        If glbTipoInstituicao <> enuTipoInstituicao.ESTADUAL Then
            strSql = strSql & " Conjunto.dsConjuntoLancamento, "
            strSql = strSql & " Lancamento.dsLancamento, "
        Else
            strSql = strSql & " IIF(UnidadeGestora.idFormaContabilizacao = 1, Conjunto.dsConjuntoLancamento, '') dsConjuntoLancamento, "
            strSql = strSql & " IIF(UnidadeGestora.idFormaContabilizacao = 1, Lancamento.dsLancamento, '') dsLancamento, "
        End If

        ' These two columns have no table prefix, so each name must be unique among the tables
        ' joined in this branch.
        strSql = strSql & "                        DsHistoricoTela, "
        strSql = strSql & "                        DsComplHistorico, "
        strSql = strSql & "                        MOV.idSuperavitFinanceiro, "
        strSql = strSql & "                        MOV.idSistema, "
        strSql = strSql & "                        MOV.cdTipoMovimento, "
        ' Types 461, 462 and 465 are labelled C. Every other type is labelled D.
        strSql = strSql & "                        IIF(MOV.cdTipoMovimento IN (461,462,465), 'C', 'D') AS idTipo, "
        ' Source order for an asset movement: first the account's own source, when the account has
        ' a GA row with cdGrupoAssunto 6 and that source exists in FonteRecurso; then the
        ' retention's source, when a retention matched and its source exists; then the movement's
        ' source, when it exists; otherwise -9999. cdAplicacao follows the same order.
        strSql = strSql & "                        CASE WHEN (GA.cdGrupoAssunto = 6) "
        strSql = strSql & "                             AND (NOT FONTERECURSOCONTACONTABIL.cdFonteRecurso IS NULL) THEN "
        strSql = strSql & "                               CONTACONTABILMOV.cdFonteRecurso "
        strSql = strSql & "                             WHEN (NOT RetencaoFonteDocExtra.nrEmpenho IS NULL) "
        strSql = strSql & "                                  AND (NOT FONTERECURSORETENCAO.cdFonteRecurso IS NULL) THEN "
        strSql = strSql & "                               RetencaoFonteDocExtra.cdFonteRecurso "
        strSql = strSql & "                             WHEN (NOT FONTERECURSOMOVIMENTO.cdFonteRecurso IS NULL) THEN "
        strSql = strSql & "                               MOV.cdFonteRecurso "
        strSql = strSql & "                        ELSE -9999 "
        strSql = strSql & "                        END AS cdFonteRecurso, "
        strSql = strSql & "                        CASE WHEN (GA.cdGrupoAssunto = 6) "
        strSql = strSql & "                             AND (NOT FONTERECURSOCONTACONTABIL.cdFonteRecurso IS NULL) THEN "
        strSql = strSql & "                               CONTACONTABILMOV.cdAplicacao "
        strSql = strSql & "                             WHEN (NOT RetencaoFonteDocExtra.nrEmpenho IS NULL) "
        strSql = strSql & "                                  AND (NOT FONTERECURSORETENCAO.cdFonteRecurso IS NULL) THEN "
        strSql = strSql & "                               RetencaoFonteDocExtra.cdAplicacao "
        strSql = strSql & "                             WHEN (NOT FONTERECURSOMOVIMENTO.cdFonteRecurso IS NULL) THEN "
        strSql = strSql & "                               MOV.cdAplicacao "
        strSql = strSql & "                        ELSE -9999 "
        strSql = strSql & "                        END AS cdAplicacao, "
        ' The value is the retention value when a retention matched, otherwise the movement value.
        strSql = strSql & "                        CASE WHEN (NOT RetencaoFonteDocExtra.nrEmpenho IS NULL) THEN "
        strSql = strSql & "                               RetencaoFonteDocExtra.vlMovimento "
        strSql = strSql & "                        ELSE MOV.vlMovimento "
        ' Sign: +1 for types 460 and 464, -1 otherwise. A value of 500 on type 461 gives -500.
        strSql = strSql & "                        END * CASE WHEN MOV.cdTipoMovimento IN (460, 464) THEN "
        strSql = strSql & "                                     1 "
        strSql = strSql & "                              ELSE -1 "
        strSql = strSql & "                              END AS vlTotal, "
        strSql = strSql & "                        0 AS vlDiferenca, "
        ' The critique text puts a fixed prefix before the fact name, resolved the same way as
        ' nmFatoContabil.
        strSql = strSql & "                        'Fonte de Recurso não informada em ' "
        strSql = strSql & "                            + IIF(MOV.idFatoContabil > 0, (SELECT nmFatoContabil FROM PPAFatoContabil "
        strSql = strSql & "                                                           WHERE cdFatoContabil = MOV.idFatoContabil), "
        strSql = strSql & "                                                           IIF(TRIM(MOV.cdRegraMotor) = '', "
        strSql = strSql & "                                                              (SELECT nmChamada FROM Regra "
        strSql = strSql & "                                                               WHERE cdRegra = (SELECT M1.cdRegraMotor FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M1, " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M2 "
        strSql = strSql & "                                                                                Where M1.cdUnidadeGestora = M2.cdUnidadeGestora AND M1.nrSequencia = M2.nrSequenciaSistema AND M2.nrSequencia = MOV.nrSequenciaSistema)), "
        strSql = strSql & "                                                              (SELECT nmChamada FROM Regra WHERE cdRegra = MOV.cdRegraMotor)) "
        strSql = strSql & "                        ) AS dsCritica, "
        strSql = strSql & "                        MOV.vlMovimento, "
        strSql = strSql & "                        '' AS nrProcessoCompra, "
        strSql = strSql & "                        0 AS cdFornecedor, "
        strSql = strSql & "                        0 AS cdObjetoDespesa "
        ' MOVIMENTO and the other prefixed tables are read from the exercise database, built as
        ' glbPrefixoSql, CPE and the year.
        strSql = strSql & "                   FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.MOVIMENTO MOV "
        strSql = strSql & "                   JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO CONTACONTABILMOV "
        strSql = strSql & "                     ON (CONTACONTABILMOV.cdContaContabil = MOV.cdContaContabil) "
        ' Retentions are joined only when idEmpenho is 2, matching issue year, empenho and system
        ' sequence. A movement with several matching retentions appears once for each of them.
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.RetencaoFonteDocExtra RETENCAOFONTEDOCEXTRA "
        strSql = strSql & "                     ON ((RetencaoFonteDocExtra.dtAnoEmissao = MOV.dtAnoEmissao) "
        strSql = strSql & "                     AND (RetencaoFonteDocExtra.nrEmpenho = MOV.nrEmpenho) "
        strSql = strSql & "                     AND (RetencaoFonteDocExtra.nrSequencia = MOV.nrSequenciaSistema) "
        strSql = strSql & "                     AND (MOV.idEmpenho = 2)) "
        ' GA is joined only for group 6, so a NULL there means the account has no group 6 row.
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_GRUPO_ASSUNTO GA "
        strSql = strSql & "                     ON ((GA.cdContaContabil = MOV.cdContaContabil) "
        strSql = strSql & "                     AND (GA.cdGrupoAssunto = 6)) "
        ' The three FonteRecurso joins only test whether each candidate source exists. A NULL
        ' there makes the CASE above skip that candidate.
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPC.dbo.FonteRecurso FONTERECURSOCONTACONTABIL "
        strSql = strSql & "                     ON (FONTERECURSOCONTACONTABIL.cdFonteRecurso = CONTACONTABILMOV.cdFonteRecurso) "
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPC.dbo.FonteRecurso FONTERECURSOMOVIMENTO "
        strSql = strSql & "                     ON (FONTERECURSOMOVIMENTO.cdFonteRecurso = MOV.cdFonteRecurso) "
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPC.dbo.FonteRecurso FONTERECURSORETENCAO "
        strSql = strSql & "                     ON (FONTERECURSORETENCAO.cdFonteRecurso = RetencaoFonteDocExtra.cdFonteRecurso) "
        ' Regra and the two PPA tables have no database prefix, so they are read from the database
        ' of the connection the query runs on.
        strSql = strSql & "              LEFT JOIN Regra "
        strSql = strSql & "                     ON Regra.cdRegra = MOV.cdRegraMotor "
        strSql = strSql & "              LEFT JOIN PPACONJUNTOLANCAMENTOPADRONIZADO Conjunto "
        strSql = strSql & "                     ON Conjunto.dtVigencia = MOV.dtVigenciaConjunto "
        strSql = strSql & "                     AND Conjunto.idConjuntoLancamento = MOV.idConjuntoLancamento "
        strSql = strSql & "              LEFT JOIN PPALancamentoPadronizado Lancamento "
        strSql = strSql & "                     ON Lancamento.dtVigencia = MOV.dtVigenciaLancamento "
        strSql = strSql & "                     AND Lancamento.idLancamento = MOV.idLancamento "
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.UnidadeGestora UnidadeGestora "
        strSql = strSql & "                     ON UnidadeGestora.cdUnidadeGestora = MOV.cdUnidadeGestora "
        ' The parent movement is matched on MOV.nrSequencia when idSistema is above
        ' enuSistemaOrigem.SCC and differs from SGP, and on nrSequenciaSistema otherwise. The enum
        ' values are written into the SQL text as numbers.
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento MovimentoPai "
        strSql = strSql & "                     ON MovimentoPai.nrSequencia = (CASE WHEN ((MOV.idSistema > " & enuSistemaOrigem.SCC & " AND MOV.idSistema <> " & enuSistemaOrigem.SGP & ")) THEN MOV.nrSequencia ELSE MOV.nrSequenciaSistema END) "
        strSql = strSql & "                     AND MovimentoPai.cdUnidadeGestora = MOV.cdUnidadeGestora "
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.QueryHistoricoPadrao QueryHistoricoPadrao "
        ' History code used: the parent's cdHistoricoPadrao when its system history is 536 or 537
        ' and its standard history is 576 or 577; otherwise its cdHistoricoSistema.
        strSql = strSql & "                     ON QueryHistoricoPadrao.cdHistoricoPadrao = IIF(MovimentoPai.cdHistoricoSistema in (536,537) AND MovimentoPai.cdHistoricoPadrao in (576,577), MovimentoPai.cdHistoricoPadrao, MovimentoPai.cdHistoricoSistema) "
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.ComplementoHistorico ComplementoHistorico "
        strSql = strSql & "                     ON MOV.cdUnidadeGestora = ComplementoHistorico.cdUnidadeGestora "
        strSql = strSql & "                     AND MOV.nrComplHistorico = ComplementoHistorico.nrComplHistorico "
        ' Only movements of the four listed types marked F are considered.
        strSql = strSql & "              WHERE MOV.cdTipoMovimento IN (460, 461, 464, 465) "
        strSql = strSql & "                    AND (MOV.idSuperavitFinanceiro = 'F') "
        ' A unit selection of 9999 stands for every unit below 8000. Any other value is placed
        ' right after IN, so it must already be a parenthesized list.
        If clsGrupoUnidadeGestora.inGrupoUnidadeGestora = "9999" Then
            strSql = strSql & "              AND MOV.cdUnidadeGestora < 8000"
        Else
            strSql = strSql & "              AND MOV.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        ' funSQLAjustaData turns each date field into a literal for the SQL. BETWEEN includes both
        ' the first and the last day.
        strSql = strSql & "                    AND MOV.dtMovimento BETWEEN " & funSQLAjustaData(mskDataInicial.Text) & "AND " & funSQLAjustaData(mskDataFinal.Text)
        ' LIKE '1%' keeps accounts whose level code starts with 1.
        strSql = strSql & "                    AND (CONTACONTABILMOV.cdnivelcontabil LIKE '1%') "
        ' The comment inside the SQL text travels with the query and does not change its result.
        strSql = strSql & "              UNION ALL /* Críticas do Ativo Financeiro - Diferença de valores */ "
        ' Second branch, asset differences. It uses the same movement filter, limited to idEmpenho
        ' 2 with at least one retention. Source and application are -9999, and vlTotal equals
        ' vlDiferenca: the movement value minus the sum of its retentions, with the asset sign. A
        ' movement of 1000 on type 460 with retentions of 300 and 500 gives 200; on type 461 it
        ' gives -200.
        strSql = strSql & "              SELECT 1 AS idTipoCritica, "
        strSql = strSql & "                     'Ativo Financeiro' AS dsTipoCritica, "
        strSql = strSql & "                     MOV.cdUnidadeGestora, "
        strSql = strSql & "                     MOV.nrSequencia, "
        strSql = strSql & "                     MOV.nrSequenciaSistema, "
        strSql = strSql & "                     IIF(MOV.idEstorno > 0, 'Estorno', 'Original') AS idMovimento, "
        strSql = strSql & "                     MOV.dtMovimento, "
        strSql = strSql & "                     MOV.cdContaContabil, "
        strSql = strSql & "                     MOV.cdContraPartida, "
        strSql = strSql & "                     MOV.cdReceita, "
        strSql = strSql & "                     MOV.cdDespesa, "
        strSql = strSql & "                     IIF(MOV.nrEmpenho <> '000000', IIF(MOV.idEmpenho = 2, 'Extra', IIF(MOV.dtAnoEmissao = " & glbExercicio & ", 'Orç', 'Restos')), '') AS idTipoEmpenho, "
        strSql = strSql & "                     IIF(MOV.nrEmpenho <> '000000', CAST(MOV.dtAnoEmissao AS VARCHAR(4)) + ' / ' + MOV.nrEmpenho, '') AS nrEmpenhoAno, "
        strSql = strSql & "                     IIF(MOV.nrEmpenho <> '000000', IIF(MOV.nrSequenciaSubempenho = 0, '', MOV.nrSequenciaSubempenho), '') AS nrSubempenho, "
        strSql = strSql & "                     CASE MOV.idSistema"
        strSql = strSql & "                       WHEN 1 THEN 'GARMETIX CP' "
        strSql = strSql & "                       WHEN 2 THEN 'GARMETIX AR' "
        strSql = strSql & "                       WHEN 3 THEN 'GARMETIX PP' "
        strSql = strSql & "                       WHEN 4 THEN 'GARMETIX GP' "
        strSql = strSql & "                       WHEN 5 THEN 'GARMETIX CM' "
        strSql = strSql & "                       WHEN 99 THEN 'Terceiro' "
        strSql = strSql & "                     END AS SistemaOrigem, "
        strSql = strSql & "                     IIF(MOV.idFatoContabil > 0, (SELECT nmFatoContabil FROM PPAFatoContabil "
        strSql = strSql & "                                                  WHERE cdFatoContabil = MOV.idFatoContabil), "
        strSql = strSql & "                                                 IIF(TRIM(MOV.cdRegraMotor) = '', "
        strSql = strSql & "                                                   (SELECT nmChamada FROM Regra "
        strSql = strSql & "                                                    WHERE cdRegra = (SELECT M1.cdRegraMotor FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M1, " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M2 "
        strSql = strSql & "                                                                     Where M1.cdUnidadeGestora = M2.cdUnidadeGestora AND M1.nrSequencia = M2.nrSequenciaSistema AND M2.nrSequencia = MOV.nrSequenciaSistema)), "
        strSql = strSql & "                                                   (SELECT nmChamada FROM Regra WHERE cdRegra = MOV.cdRegraMotor)) "
        strSql = strSql & "                     ) AS nmFatoContabil, "
        strSql = strSql & "                     MOV.nrControleFatoContabil, "
        strSql = strSql & "                     Regra.nmRegra, "
        If glbTipoInstituicao <> enuTipoInstituicao.ESTADUAL Then
            strSql = strSql & " Conjunto.dsConjuntoLancamento, "
            strSql = strSql & " Lancamento.dsLancamento, "
        Else
            strSql = strSql & " IIF(UnidadeGestora.idFormaContabilizacao = 1, Conjunto.dsConjuntoLancamento, '') dsConjuntoLancamento, "
            strSql = strSql & " IIF(UnidadeGestora.idFormaContabilizacao = 1, Lancamento.dsLancamento, '') dsLancamento, "
        End If

        strSql = strSql & "                     DsHistoricoTela, "
        strSql = strSql & "                     DsComplHistorico, "
        strSql = strSql & "                     MOV.idSuperavitFinanceiro, "
        strSql = strSql & "                     MOV.idSistema, "
        strSql = strSql & "                     MOV.cdTipoMovimento, "
        strSql = strSql & "                     IIF(MOV.cdTipoMovimento IN (461,462,465), 'C', 'D') AS idTipo, "
        ' The -9999 constants mark these rows as having no known source, so the "not informed"
        ' filter keeps them too.
        strSql = strSql & "                     -9999 cdFonteRecurso, "
        strSql = strSql & "                     -9999 cdAplicacao, "
        ' The retention sum is computed by a correlated subquery instead of a join, so one row per
        ' movement remains here.
        strSql = strSql & "                     CASE WHEN MOV.idEmpenho = 2 THEN "
        strSql = strSql & "                            MOV.vlMovimento - (SELECT SUM(RetencaoFonteDocExtra.vlMovimento) "
        strSql = strSql & "                                                 FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.RetencaoFonteDocExtra RETENCAOFONTEDOCEXTRA "
        strSql = strSql & "                                                WHERE (MOV.idEmpenho = 2) "
        strSql = strSql & "                                                  AND (RetencaoFonteDocExtra.dtAnoEmissao = MOV.dtAnoEmissao) "
        strSql = strSql & "                                                  AND (RetencaoFonteDocExtra.nrSequencia = MOV.nrSequenciaSistema) "
        strSql = strSql & "                                                  AND (RetencaoFonteDocExtra.nrEmpenho = MOV.nrEmpenho)) "
        strSql = strSql & "                     ELSE 0 "
        strSql = strSql & "                     END * CASE WHEN MOV.cdTipoMovimento IN (460, 464) THEN "
        strSql = strSql & "                                  1 "
        strSql = strSql & "                           ELSE -1 "
        strSql = strSql & "                           END AS vlTotal, "
        ' Same expression as vlTotal, so the difference filter at the end can test this column.
        strSql = strSql & "                     CASE WHEN MOV.idEmpenho = 2 THEN "
        strSql = strSql & "                            MOV.vlMovimento - (SELECT SUM(RetencaoFonteDocExtra.vlMovimento) "
        strSql = strSql & "                                                 FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.RetencaoFonteDocExtra RETENCAOFONTEDOCEXTRA "
        strSql = strSql & "                                                WHERE (MOV.idEmpenho = 2) "
        strSql = strSql & "                                                  AND (RetencaoFonteDocExtra.dtAnoEmissao = MOV.dtAnoEmissao) "
        strSql = strSql & "                                                  AND (RetencaoFonteDocExtra.nrSequencia = MOV.nrSequenciaSistema) "
        strSql = strSql & "                                                  AND (RetencaoFonteDocExtra.nrEmpenho = MOV.nrEmpenho)) "
        strSql = strSql & "                     ELSE 0 "
        strSql = strSql & "                     END * CASE WHEN MOV.cdTipoMovimento IN (460, 464) THEN "
        strSql = strSql & "                                  1 "
        strSql = strSql & "                           ELSE -1 "
        strSql = strSql & "                           END AS vlDiferenca, "
        ' The prefix Diferença is what the final outer condition looks for to drop zero
        ' differences.
        strSql = strSql & "                     'Diferença de valores: '"
        strSql = strSql & "                         + IIF(MOV.idFatoContabil > 0, (SELECT nmFatoContabil FROM PPAFatoContabil "
        strSql = strSql & "                                                        WHERE cdFatoContabil = MOV.idFatoContabil), "
        strSql = strSql & "                                                        IIF(TRIM(MOV.cdRegraMotor) = '', "
        strSql = strSql & "                                                           (SELECT nmChamada FROM Regra "
        strSql = strSql & "                                                            WHERE cdRegra = (SELECT M1.cdRegraMotor FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M1, " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M2 "
        strSql = strSql & "                                                                             Where M1.cdUnidadeGestora = M2.cdUnidadeGestora AND M1.nrSequencia = M2.nrSequenciaSistema AND M2.nrSequencia = MOV.nrSequenciaSistema)), "
        strSql = strSql & "                                                           (SELECT nmChamada FROM Regra WHERE cdRegra = MOV.cdRegraMotor)) "
        strSql = strSql & "                        ) AS dsCritica, "
        strSql = strSql & "                     MOV.vlMovimento, "
        strSql = strSql & "                     '' AS nrProcessoCompra, "
        strSql = strSql & "                     0 AS cdFornecedor, "
        strSql = strSql & "                     0 AS cdObjetoDespesa "
        strSql = strSql & "                FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.MOVIMENTO MOV "
        strSql = strSql & "                JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO CONTACONTABILMOV "
        strSql = strSql & "                  ON (CONTACONTABILMOV.cdContaContabil = MOV.cdContaContabil) "
        strSql = strSql & "                LEFT JOIN Regra "
        strSql = strSql & "                  ON Regra.cdRegra = MOV.cdRegraMotor "
        strSql = strSql & "                LEFT JOIN PPACONJUNTOLANCAMENTOPADRONIZADO Conjunto "
        strSql = strSql & "                  ON Conjunto.dtVigencia = MOV.dtVigenciaConjunto "
        strSql = strSql & "                  AND Conjunto.idConjuntoLancamento = MOV.idConjuntoLancamento "
        strSql = strSql & "                LEFT JOIN PPALancamentoPadronizado Lancamento "
        strSql = strSql & "                  ON Lancamento.dtVigencia = MOV.dtVigenciaLancamento "
        strSql = strSql & "                  AND Lancamento.idLancamento = MOV.idLancamento "
        strSql = strSql & "                LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.UnidadeGestora UnidadeGestora "
        strSql = strSql & "                  ON UnidadeGestora.cdUnidadeGestora = MOV.cdUnidadeGestora "
        strSql = strSql & "                LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento MovimentoPai "
        strSql = strSql & "                  ON MovimentoPai.nrSequencia = (CASE WHEN ((MOV.idSistema > " & enuSistemaOrigem.SCC & " AND MOV.idSistema <> " & enuSistemaOrigem.SGP & ")) THEN MOV.nrSequencia ELSE MOV.nrSequenciaSistema END) "
        strSql = strSql & "                  AND MovimentoPai.cdUnidadeGestora = MOV.cdUnidadeGestora "
        strSql = strSql & "                LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.QueryHistoricoPadrao QueryHistoricoPadrao "
        strSql = strSql & "                  ON QueryHistoricoPadrao.cdHistoricoPadrao = IIF(MovimentoPai.cdHistoricoSistema in (536,537) AND MovimentoPai.cdHistoricoPadrao in (576,577), MovimentoPai.cdHistoricoPadrao, MovimentoPai.cdHistoricoSistema) "
        strSql = strSql & "                LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.ComplementoHistorico ComplementoHistorico "
        strSql = strSql & "                  ON MOV.cdUnidadeGestora = ComplementoHistorico.cdUnidadeGestora "
        strSql = strSql & "                  AND MOV.nrComplHistorico = ComplementoHistorico.nrComplHistorico "
        strSql = strSql & "               WHERE MOV.cdTipoMovimento IN (460, 461, 464, 465) "
        strSql = strSql & "                 AND (MOV.idSuperavitFinanceiro = 'F') "
        If clsGrupoUnidadeGestora.inGrupoUnidadeGestora = "9999" Then
            strSql = strSql & "              AND MOV.cdUnidadeGestora < 8000"
        Else
            strSql = strSql & "              AND MOV.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        strSql = strSql & "                 AND MOV.dtMovimento BETWEEN " & funSQLAjustaData(mskDataInicial.Text) & " AND " & funSQLAjustaData(mskDataFinal.Text)
        strSql = strSql & "                 AND (CONTACONTABILMOV.cdnivelcontabil LIKE '1%') "
        ' Only extra-budget movements (idEmpenho 2) can produce an asset difference.
        strSql = strSql & "                 AND (MOV.idEmpenho = 2) "
        ' TOP 1 1 returns 1 when a retention exists and NULL otherwise, so comparing with 1 works
        ' as an existence test.
        strSql = strSql & "                 AND (SELECT TOP 1 1 "
        strSql = strSql & "                        FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.RetencaoFonteDocExtra RETENCAOFONTEDOCEXTRA "
        strSql = strSql & "                       WHERE (RetencaoFonteDocExtra.dtAnoEmissao = MOV.dtAnoEmissao) "
        strSql = strSql & "                         AND (RetencaoFonteDocExtra.nrSequencia = MOV.nrSequenciaSistema) "
        strSql = strSql & "                         AND (RetencaoFonteDocExtra.nrEmpenho = MOV.nrEmpenho)) = 1 "
        strSql = strSql & "              UNION ALL "
        ' Third branch, financial liabilities: types 460 to 465 with superavit F, on accounts
        ' whose level starts with 2.1 or 2.2.
        strSql = strSql & "                 SELECT 2 AS idTipoCritica, "
        strSql = strSql & "                        'Passivo Financeiro' AS dsTipoCritica, "
        strSql = strSql & "                        MOV.cdUnidadeGestora, "
        strSql = strSql & "                        MOV.nrSequencia, "
        strSql = strSql & "                        MOV.nrSequenciaSistema, "
        strSql = strSql & "                        IIF(MOV.idEstorno > 0, 'Estorno', 'Original') AS idMovimento, "
        strSql = strSql & "                        MOV.dtMovimento, "
        strSql = strSql & "                        MOV.cdContaContabil, "
        strSql = strSql & "                        MOV.cdContraPartida, "
        strSql = strSql & "                        MOV.cdReceita, "
        strSql = strSql & "                        MOV.cdDespesa, "
        strSql = strSql & "                        IIF(MOV.nrEmpenho <> '000000', IIF(MOV.idEmpenho = 2, 'Extra', IIF(MOV.dtAnoEmissao = " & glbExercicio & ", 'Orç', 'Restos')), '') AS idTipoEmpenho, "
        strSql = strSql & "                        IIF(MOV.nrEmpenho <> '000000', CAST(MOV.dtAnoEmissao AS VARCHAR(4)) + ' / ' + MOV.nrEmpenho, '') AS nrEmpenhoAno, "
        strSql = strSql & "                        IIF(MOV.nrEmpenho <> '000000', IIF(MOV.nrSequenciaSubempenho = 0, '', MOV.nrSequenciaSubempenho), '') AS nrSubempenho, "
        strSql = strSql & "                        CASE MOV.idSistema"
        strSql = strSql & "                          WHEN 1 THEN 'GARMETIX CP' "
        strSql = strSql & "                          WHEN 2 THEN 'GARMETIX AR' "
        strSql = strSql & "                          WHEN 3 THEN 'GARMETIX PP' "
        strSql = strSql & "                          WHEN 4 THEN 'GARMETIX GP' "
        strSql = strSql & "                          WHEN 5 THEN 'GARMETIX CM' "
        strSql = strSql & "                          WHEN 99 THEN 'Terceiro' "
        strSql = strSql & "                        END AS SistemaOrigem, "
        strSql = strSql & "                        IIF(MOV.idFatoContabil > 0, (SELECT nmFatoContabil FROM PPAFatoContabil "
        strSql = strSql & "                                                     WHERE cdFatoContabil = MOV.idFatoContabil), "
        strSql = strSql & "                                                    IIF(TRIM(MOV.cdRegraMotor) = '', "
        strSql = strSql & "                                                      (SELECT nmChamada FROM Regra "
        strSql = strSql & "                                                       WHERE cdRegra = (SELECT M1.cdRegraMotor FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M1, " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M2 "
        strSql = strSql & "                                                                        Where M1.cdUnidadeGestora = M2.cdUnidadeGestora AND M1.nrSequencia = M2.nrSequenciaSistema AND M2.nrSequencia = MOV.nrSequenciaSistema)), "
        strSql = strSql & "                                                      (SELECT nmChamada FROM Regra WHERE cdRegra = MOV.cdRegraMotor)) "
        strSql = strSql & "                        ) AS nmFatoContabil, "
        strSql = strSql & "                        MOV.nrControleFatoContabil, "
        strSql = strSql & "                        Regra.nmRegra, "
        If glbTipoInstituicao <> enuTipoInstituicao.ESTADUAL Then
            strSql = strSql & " Conjunto.dsConjuntoLancamento, "
            strSql = strSql & " Lancamento.dsLancamento, "
        Else
            strSql = strSql & " IIF(UnidadeGestora.idFormaContabilizacao = 1, Conjunto.dsConjuntoLancamento, '') dsConjuntoLancamento, "
            strSql = strSql & " IIF(UnidadeGestora.idFormaContabilizacao = 1, Lancamento.dsLancamento, '') dsLancamento, "
        End If
        strSql = strSql & "                        DsHistoricoTela, "
        strSql = strSql & "                        DsComplHistorico, "
        strSql = strSql & "                        MOV.idSuperavitFinanceiro, "
        strSql = strSql & "                        MOV.idSistema, "
        strSql = strSql & "                        MOV.cdTipoMovimento, "
        strSql = strSql & "                        IIF(MOV.cdTipoMovimento IN (461,462,465), 'C', 'D') AS idTipo, "
        ' The liability source order adds a step. First the account source, but only when the
        ' account's cdAplicacao is above zero, otherwise -9999 even though group 6 held. Then the
        ' retention source, then the source of the empenho reached through SER, then the movement
        ' source, else -9999.
        strSql = strSql & "                        CASE WHEN (GA.cdGrupoAssunto = 6) "
        strSql = strSql & "                             AND (NOT FONTERECURSOCONTACONTABIL.cdFonteRecurso IS NULL) THEN "
        strSql = strSql & "                                CASE WHEN ( CONTACONTABILMOV.cdAplicacao > 0) THEN  CONTACONTABILMOV.cdFonteRecurso "
        strSql = strSql & "                                ELSE -9999 "
        strSql = strSql & "                                END "
        strSql = strSql & "                             WHEN (NOT RetencaoFonteDocExtra.nrEmpenho IS NULL) "
        strSql = strSql & "                                  AND (NOT FONTERECURSORETENCAO.cdFonteRecurso IS NULL) THEN "
        strSql = strSql & "                               RetencaoFonteDocExtra.cdFonteRecurso "
        ' SER is non-NULL only for fact 133 movements whose account is an empenho's
        ' cdRestosProcessados with earlier-year SER rows.
        strSql = strSql & "                             WHEN (NOT SER.nrEmpenho IS NULL) "
        strSql = strSql & "                                  AND (NOT FONTERECURSOEMPENHO.cdFonteRecurso IS NULL) THEN "
        strSql = strSql & "                               EMP.cdFonteRecurso "
        strSql = strSql & "                             WHEN (NOT FONTERECURSOMOVIMENTO.cdFonteRecurso IS NULL) THEN "
        strSql = strSql & "                               MOV.cdFonteRecurso "
        strSql = strSql & "                        ELSE -9999 "
        strSql = strSql & "                        END AS cdFonteRecurso, "
        strSql = strSql & "                        CASE WHEN (GA.cdGrupoAssunto = 6) "
        strSql = strSql & "                             AND (NOT FONTERECURSOCONTACONTABIL.cdFonteRecurso IS NULL) THEN "
        strSql = strSql & "                               CONTACONTABILMOV.cdAplicacao "
        strSql = strSql & "                             WHEN (NOT RetencaoFonteDocExtra.nrEmpenho IS NULL) "
        strSql = strSql & "                                  AND (NOT FONTERECURSORETENCAO.cdFonteRecurso IS NULL) THEN "
        strSql = strSql & "                               RetencaoFonteDocExtra.cdAplicacao "
        strSql = strSql & "                             WHEN (NOT SER.nrEmpenho IS NULL) "
        strSql = strSql & "                                  AND (NOT FONTERECURSOEMPENHO.cdFonteRecurso IS NULL) THEN "
        strSql = strSql & "                               EMP.cdAplicacao "
        strSql = strSql & "                             WHEN (NOT FONTERECURSOMOVIMENTO.cdFonteRecurso IS NULL) THEN "
        strSql = strSql & "                               MOV.cdAplicacao "
        strSql = strSql & "                        ELSE -9999 "
        strSql = strSql & "                        END AS cdAplicacao, "
        ' The value is the retention value, else SER liquidated minus paid, else the movement
        ' value.
        strSql = strSql & "                        CASE WHEN (NOT RetencaoFonteDocExtra.nrEmpenho IS NULL) THEN "
        strSql = strSql & "                               RetencaoFonteDocExtra.vlMovimento "
        strSql = strSql & "                             WHEN (NOT SER.nrEmpenho IS NULL) THEN "
        strSql = strSql & "                               SER.vlLiquidadoMenosEstorno - SER.vlPagoMenosEstorno "
        strSql = strSql & "                        ELSE MOV.vlMovimento "
        ' The liability sign is +1 for types 461, 462 and 465 and -1 otherwise, the opposite of
        ' the asset rule. Liquidated 800 and paid 300 on type 461 give +500.
        strSql = strSql & "                        END * CASE WHEN MOV.cdTipoMovimento IN (461, 462, 465) THEN "
        strSql = strSql & "                                     1 "
        strSql = strSql & "                              ELSE -1 "
        strSql = strSql & "                              END AS vlTotal, "
        strSql = strSql & "                        0 AS vlDiferenca, "
        strSql = strSql & "                        'Fonte de Recurso não informada em ' "
        strSql = strSql & "                            + IIF(MOV.idFatoContabil > 0, (SELECT nmFatoContabil FROM PPAFatoContabil "
        strSql = strSql & "                                                           WHERE cdFatoContabil = MOV.idFatoContabil), "
        strSql = strSql & "                                                           IIF(TRIM(MOV.cdRegraMotor) = '', "
        strSql = strSql & "                                                              (SELECT nmChamada FROM Regra "
        strSql = strSql & "                                                               WHERE cdRegra = (SELECT M1.cdRegraMotor FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M1, " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M2 "
        strSql = strSql & "                                                                                Where M1.cdUnidadeGestora = M2.cdUnidadeGestora AND M1.nrSequencia = M2.nrSequenciaSistema AND M2.nrSequencia = MOV.nrSequenciaSistema)), "
        strSql = strSql & "                                                              (SELECT nmChamada FROM Regra WHERE cdRegra = MOV.cdRegraMotor)) "
        strSql = strSql & "                        ) AS dsCritica, "
        strSql = strSql & "                        MOV.vlMovimento, "
        strSql = strSql & "                        '' AS nrProcessoCompra, "
        strSql = strSql & "                        0 AS cdFornecedor, "
        strSql = strSql & "                        0 AS cdObjetoDespesa "
        strSql = strSql & "                   FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.MOVIMENTO MOV "
        strSql = strSql & "                   JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO CONTACONTABILMOV "
        strSql = strSql & "                     ON (CONTACONTABILMOV.cdContaContabil = MOV.cdContaContabil) "
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.RetencaoFonteDocExtra RETENCAOFONTEDOCEXTRA "
        strSql = strSql & "                     ON ((RetencaoFonteDocExtra.dtAnoEmissao = MOV.dtAnoEmissao) "
        strSql = strSql & "                     AND (RetencaoFonteDocExtra.nrEmpenho = MOV.nrEmpenho) "
        strSql = strSql & "                     AND (RetencaoFonteDocExtra.nrSequencia = MOV.nrSequenciaSistema) "
        strSql = strSql & "                     AND (MOV.idEmpenho = 2)) "
        ' EMP is joined only for fact 133, matching empenhos whose cdRestosProcessados equals the
        ' movement account.
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.EMPENHO EMP "
        strSql = strSql & "                     ON ((MOV.idFatoContabil = 133) "
        strSql = strSql & "                     AND (EMP.cdRestosProcessados = MOV.cdContaContabil)) "
        ' SER takes those empenhos' rows from years before the movement year with inProcessado 0.
        ' Several matching rows give several output rows.
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_SALDO_EMPENHO_RESTOS SER "
        strSql = strSql & "                     ON ((SER.nrEmpenho = EMP.nrEmpenho) "
        strSql = strSql & "                     AND (SER.dtAnoMovimento < YEAR(MOV.dtMovimento)) "
        strSql = strSql & "                     AND (SER.inProcessado = 0)) "
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_GRUPO_ASSUNTO GA "
        strSql = strSql & "                     ON ((GA.cdContaContabil = MOV.cdContaContabil) "
        strSql = strSql & "                     AND (GA.cdGrupoAssunto = 6)) "
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPC.dbo.FonteRecurso FONTERECURSOCONTACONTABIL "
        strSql = strSql & "                     ON (FONTERECURSOCONTACONTABIL.cdFonteRecurso = CONTACONTABILMOV.cdFonteRecurso) "
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPC.dbo.FonteRecurso FONTERECURSOMOVIMENTO "
        strSql = strSql & "                     ON (FONTERECURSOMOVIMENTO.cdFonteRecurso = MOV.cdFonteRecurso) "
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPC.dbo.FonteRecurso FONTERECURSOEMPENHO "
        strSql = strSql & "                     ON (FONTERECURSOEMPENHO.cdFonteRecurso = EMP.cdFonteRecurso) "
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPC.dbo.FonteRecurso FONTERECURSORETENCAO "
        strSql = strSql & "                     ON (FONTERECURSORETENCAO.cdFonteRecurso = RetencaoFonteDocExtra.cdFonteRecurso) "
        strSql = strSql & "              LEFT JOIN Regra "
        strSql = strSql & "                     ON Regra.cdRegra = MOV.cdRegraMotor "
        strSql = strSql & "              LEFT JOIN PPACONJUNTOLANCAMENTOPADRONIZADO Conjunto "
        strSql = strSql & "                     ON Conjunto.dtVigencia = MOV.dtVigenciaConjunto "
        strSql = strSql & "                     AND Conjunto.idConjuntoLancamento = MOV.idConjuntoLancamento "
        strSql = strSql & "              LEFT JOIN PPALancamentoPadronizado Lancamento "
        strSql = strSql & "                     ON Lancamento.dtVigencia = MOV.dtVigenciaLancamento "
        strSql = strSql & "                     AND Lancamento.idLancamento = MOV.idLancamento "
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.UnidadeGestora UnidadeGestora "
        strSql = strSql & "                     ON UnidadeGestora.cdUnidadeGestora = MOV.cdUnidadeGestora "
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento MovimentoPai "
        strSql = strSql & "                     ON MovimentoPai.nrSequencia = (CASE WHEN ((MOV.idSistema > " & enuSistemaOrigem.SCC & " AND MOV.idSistema <> " & enuSistemaOrigem.SGP & ")) THEN MOV.nrSequencia ELSE MOV.nrSequenciaSistema END) "
        strSql = strSql & "                     AND MovimentoPai.cdUnidadeGestora = MOV.cdUnidadeGestora "
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.QueryHistoricoPadrao QueryHistoricoPadrao "
        strSql = strSql & "                     ON QueryHistoricoPadrao.cdHistoricoPadrao = IIF(MovimentoPai.cdHistoricoSistema in (536,537) AND MovimentoPai.cdHistoricoPadrao in (576,577), MovimentoPai.cdHistoricoPadrao, MovimentoPai.cdHistoricoSistema) "
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.ComplementoHistorico ComplementoHistorico "
        strSql = strSql & "                     ON MOV.cdUnidadeGestora = ComplementoHistorico.cdUnidadeGestora "
        strSql = strSql & "                     AND MOV.nrComplHistorico = ComplementoHistorico.nrComplHistorico "
        ' Types 462 and 463 are included here, unlike in the asset branches.
        strSql = strSql & "              WHERE MOV.cdTipoMovimento IN (460, 461, 462, 463, "
        strSql = strSql & "                                                464, 465) "
        If clsGrupoUnidadeGestora.inGrupoUnidadeGestora = "9999" Then
            strSql = strSql & "                 AND MOV.cdUnidadeGestora < 8000"
        Else
            strSql = strSql & "                 AND MOV.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        strSql = strSql & "                    AND MOV.dtMovimento BETWEEN " & funSQLAjustaData(mskDataInicial.Text) & " AND " & funSQLAjustaData(mskDataFinal.Text)
        strSql = strSql & "                    AND MOV.idSuperavitFinanceiro = 'F' "
        ' The first three characters of the level code must be 2.1 or 2.2.
        strSql = strSql & "                    AND (LEFT(CONTACONTABILMOV.cdNivelContabil, "
        strSql = strSql & "                              3) = '2.1' "
        strSql = strSql & "                          OR LEFT(CONTACONTABILMOV.cdNivelContabil, "
        strSql = strSql & "                                  3) = '2.2') "
        strSql = strSql & "              UNION ALL "
        ' Fourth branch, commitments to liquidate. It starts from SD and keeps a movement only
        ' when its source equals both SD.cdFonteRecurso and SD.cdFonteRecurso_d. It has no
        ' superavit or account-level filter, and its date and unit filters test SD's columns.
        strSql = strSql & "                 SELECT 3 AS idTipoCritica, "
        strSql = strSql & "                        'Empenhos a Liquidar do Exercício' AS dsTipoCritica, "
        strSql = strSql & "                        MOV.cdUnidadeGestora, "
        strSql = strSql & "                        MOV.nrSequencia, "
        strSql = strSql & "                        MOV.nrSequenciaSistema, "
        strSql = strSql & "                        IIF(MOV.idEstorno > 0, 'Estorno', 'Original') AS idMovimento, "
        strSql = strSql & "                        MOV.dtMovimento, "
        strSql = strSql & "                        MOV.cdContaContabil, "
        strSql = strSql & "                        MOV.cdContraPartida, "
        strSql = strSql & "                        MOV.cdReceita, "
        strSql = strSql & "                        MOV.cdDespesa, "
        strSql = strSql & "                        IIF(MOV.nrEmpenho <> '000000', IIF(MOV.idEmpenho = 2, 'Extra', IIF(MOV.dtAnoEmissao = " & glbExercicio & ", 'Orç', 'Restos')), '') AS idTipoEmpenho, "
        strSql = strSql & "                        IIF(MOV.nrEmpenho <> '000000', CAST(MOV.dtAnoEmissao AS VARCHAR(4)) + ' / ' + MOV.nrEmpenho, '') AS nrEmpenhoAno, "
        strSql = strSql & "                        IIF(MOV.nrEmpenho <> '000000', IIF(MOV.nrSequenciaSubempenho = 0, '', MOV.nrSequenciaSubempenho), '') AS nrSubempenho, "
        strSql = strSql & "                        CASE MOV.idSistema"
        strSql = strSql & "                          WHEN 1 THEN 'GARMETIX CP' "
        strSql = strSql & "                          WHEN 2 THEN 'GARMETIX AR' "
        strSql = strSql & "                          WHEN 3 THEN 'GARMETIX PP' "
        strSql = strSql & "                          WHEN 4 THEN 'GARMETIX GP' "
        strSql = strSql & "                          WHEN 5 THEN 'GARMETIX CM' "
        strSql = strSql & "                          WHEN 99 THEN 'Terceiro' "
        strSql = strSql & "                        END AS SistemaOrigem, "
        strSql = strSql & "                        IIF(MOV.idFatoContabil > 0, (SELECT nmFatoContabil FROM PPAFatoContabil "
        strSql = strSql & "                                                     WHERE cdFatoContabil = MOV.idFatoContabil), "
        strSql = strSql & "                                                    IIF(TRIM(MOV.cdRegraMotor) = '', "
        strSql = strSql & "                                                      (SELECT nmChamada FROM Regra "
        strSql = strSql & "                                                       WHERE cdRegra = (SELECT M1.cdRegraMotor FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M1, " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M2 "
        strSql = strSql & "                                                                        Where M1.cdUnidadeGestora = M2.cdUnidadeGestora AND M1.nrSequencia = M2.nrSequenciaSistema AND M2.nrSequencia = MOV.nrSequenciaSistema)), "
        strSql = strSql & "                                                      (SELECT nmChamada FROM Regra WHERE cdRegra = MOV.cdRegraMotor)) "
        strSql = strSql & "                        ) AS nmFatoContabil, "
        strSql = strSql & "                        MOV.nrControleFatoContabil, "
        strSql = strSql & "                        Regra.nmRegra, "
        If glbTipoInstituicao <> enuTipoInstituicao.ESTADUAL Then
            strSql = strSql & " Conjunto.dsConjuntoLancamento, "
            strSql = strSql & " Lancamento.dsLancamento, "
        Else
            strSql = strSql & " IIF(UnidadeGestora.idFormaContabilizacao = 1, Conjunto.dsConjuntoLancamento, '') dsConjuntoLancamento, "
            strSql = strSql & " IIF(UnidadeGestora.idFormaContabilizacao = 1, Lancamento.dsLancamento, '') dsLancamento, "
        End If
        strSql = strSql & "                        DsHistoricoTela, "
        strSql = strSql & "                        DsComplHistorico, "
        strSql = strSql & "                        MOV.idSuperavitFinanceiro, "
        strSql = strSql & "                        MOV.idSistema, "
        strSql = strSql & "                        MOV.cdTipoMovimento, "
        strSql = strSql & "                        IIF(MOV.cdTipoMovimento IN (461,462,465), 'C', 'D') AS idTipo, "
        ' The source and application come from SD when its source exists in FonteRecurso,
        ' otherwise -9999.
        strSql = strSql & "                        CASE WHEN (NOT FONTERECURSOSD.cdFonteRecurso IS NULL) THEN "
        strSql = strSql & "                               SD.cdFonteRecurso "
        strSql = strSql & "                        ELSE -9999 "
        strSql = strSql & "                        END AS cdFonteRecurso, "
        strSql = strSql & "                        CASE WHEN (NOT FONTERECURSOSD.cdFonteRecurso IS NULL) THEN "
        strSql = strSql & "                               SD.cdAplicacao "
        strSql = strSql & "                        ELSE -9999 "
        strSql = strSql & "                        END AS cdAplicacao, "
        ' Net committed minus liquidated less reversals, or 0 when either is NULL. For example,
        ' 1000 and 400 give 600.
        strSql = strSql & "                        COALESCE(SD.vlempenhadoliquido - SD.vlliquidadomenosestorno, "
        strSql = strSql & "                                 0) AS vlTotal, "
        strSql = strSql & "                        0 AS vlDiferenca, "
        strSql = strSql & "                        'Fonte de Recurso não Informada na Despesa' AS dsCritica, "
        strSql = strSql & "                        MOV.vlMovimento, "
        strSql = strSql & "                        '' AS nrProcessoCompra, "
        strSql = strSql & "                        0 AS cdFornecedor, "
        strSql = strSql & "                        0 AS cdObjetoDespesa "
        ' SD leads the FROM clause, so each SD row with a matching movement produces a row.
        strSql = strSql & "                   FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_SALDO_DESPESA SD "
        ' The join on unit, sequence and source drops SD rows with no matching movement.
        strSql = strSql & "                   JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.MOVIMENTO MOV "
        strSql = strSql & "                     ON (MOV.cdUnidadeGestora = SD.cdUnidadeGestora "
        strSql = strSql & "                     AND MOV.nrSequencia = SD.nrSequencia "
        strSql = strSql & "                     AND MOV.cdFonteRecurso = SD.cdFonteRecurso "
        strSql = strSql & "                     AND MOV.cdFonteRecurso = SD.cdFonteRecurso_d) "
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPC.dbo.FonteRecurso FONTERECURSOSD "
        strSql = strSql & "                     ON (FONTERECURSOSD.cdFonteRecurso = SD.cdFonteRecurso) "
        strSql = strSql & "              LEFT JOIN Regra "
        strSql = strSql & "                     ON Regra.cdRegra = MOV.cdRegraMotor "
        strSql = strSql & "              LEFT JOIN PPACONJUNTOLANCAMENTOPADRONIZADO Conjunto "
        strSql = strSql & "                     ON Conjunto.dtVigencia = MOV.dtVigenciaConjunto "
        strSql = strSql & "                     AND Conjunto.idConjuntoLancamento = MOV.idConjuntoLancamento "
        strSql = strSql & "              LEFT JOIN PPALancamentoPadronizado Lancamento "
        strSql = strSql & "                     ON Lancamento.dtVigencia = MOV.dtVigenciaLancamento "
        strSql = strSql & "                     AND Lancamento.idLancamento = MOV.idLancamento "
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.UnidadeGestora UnidadeGestora "
        strSql = strSql & "                     ON UnidadeGestora.cdUnidadeGestora = MOV.cdUnidadeGestora "
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento MovimentoPai "
        strSql = strSql & "                     ON MovimentoPai.nrSequencia = (CASE WHEN ((MOV.idSistema > " & enuSistemaOrigem.SCC & " AND MOV.idSistema <> " & enuSistemaOrigem.SGP & ")) THEN MOV.nrSequencia ELSE MOV.nrSequenciaSistema END) "
        strSql = strSql & "                     AND MovimentoPai.cdUnidadeGestora = MOV.cdUnidadeGestora "
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.QueryHistoricoPadrao QueryHistoricoPadrao "
        strSql = strSql & "                     ON QueryHistoricoPadrao.cdHistoricoPadrao = IIF(MovimentoPai.cdHistoricoSistema in (536,537) AND MovimentoPai.cdHistoricoPadrao in (576,577), MovimentoPai.cdHistoricoPadrao, MovimentoPai.cdHistoricoSistema) "
        strSql = strSql & "              LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.ComplementoHistorico ComplementoHistorico "
        strSql = strSql & "                     ON MOV.cdUnidadeGestora = ComplementoHistorico.cdUnidadeGestora "
        strSql = strSql & "                     AND MOV.nrComplHistorico = ComplementoHistorico.nrComplHistorico "
        ' The period is tested on SD's date, not on the movement's.
        strSql = strSql & "              WHERE SD.dtMovimento BETWEEN " & funSQLAjustaData(mskDataInicial.Text) & " AND " & funSQLAjustaData(mskDataFinal.Text)
        If clsGrupoUnidadeGestora.inGrupoUnidadeGestora = "9999" Then
            strSql = strSql & "              AND SD.cdUnidadeGestora < 8000"
        Else
            strSql = strSql & "              AND SD.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        strSql = strSql & "              UNION ALL "
        ' Fifth branch, unprocessed carried-over commitments. It gives one row per RNP row joined
        ' to its empenho. The movement columns are filled with constants or NULL, and only this
        ' branch fills the purchase process, supplier and expense object.
        strSql = strSql & "                  SELECT 4 AS idTipoCritica, "
        strSql = strSql & "                         'Restos a Pagar não Processados' AS dsTipoCritica, "
        strSql = strSql & "                         EMPRAP.cdUnidadeGestora, "
        ' Zero sequences and a NULL date take the place of the movement columns that the other
        ' branches fill.
        strSql = strSql & "                         0 AS nrSequencia, "
        strSql = strSql & "                         0 AS nrSequenciaSistema, "
        strSql = strSql & "                         '' AS idMovimento, "
        strSql = strSql & "                         NULL AS dtMovimento, "
        strSql = strSql & "                         0 AS cdContaContabil, "
        strSql = strSql & "                         0 AS cdContraPartida, "
        strSql = strSql & "                         0 AS cdReceita, "
        strSql = strSql & "                         0 AS cdDespesa, "
        strSql = strSql & "                         'Restos' AS idTipoEmpenho, "
        strSql = strSql & "                         CAST(EMPRAP.dtAnoEmissao AS VARCHAR(4)) + ' / ' + EMPRAP.nrEmpenho AS nrEmpenhoAno, "
        strSql = strSql & "                         0 AS nrSubempenho, "
        strSql = strSql & "                         'GARMETIX CP' AS SistemaOrigem, "
        strSql = strSql & "                         '' AS nmFatoContabil, "
        strSql = strSql & "                         '' AS nmRegra, "
        strSql = strSql & "                         '' AS dsConjuntoLancamento, "
        strSql = strSql & "                         '' AS dsLancamento, "
        strSql = strSql & "                         NULL AS nrControleFatoContabil, "
        strSql = strSql & "                         '' AS DsHistoricoTela, "
        strSql = strSql & "                         '' AS DsComplHistorico, "
        strSql = strSql & "                         '' AS idSuperavitFinanceiro, "
        strSql = strSql & "                         NULL AS idSistema, "
        strSql = strSql & "                         NULL AS cdTipoMovimento, "
        strSql = strSql & "                         '' AS idTipo, "
        strSql = strSql & "                         CASE WHEN (NOT FONTERECURSOEMP.cdFonteRecurso IS NULL) THEN "
        strSql = strSql & "                                EMPRAP.cdFonteRecurso "
        strSql = strSql & "                         ELSE -9999 "
        strSql = strSql & "                         END AS cdFonteRecurso, "
        strSql = strSql & "                         CASE WHEN (NOT FONTERECURSOEMP.cdFonteRecurso IS NULL) THEN "
        strSql = strSql & "                                EMPRAP.cdAplicacao "
        strSql = strSql & "                         ELSE -9999 "
        strSql = strSql & "                         END AS cdAplicacao, "
        ' vlTotal and vlMovimento hold the same balance. The type 4 layout prints vlMovimento.
        strSql = strSql & "                         COALESCE(vlempenhadoliquido - vlliquidadomenosestorno, "
        strSql = strSql & "                                  0) AS vlTotal, "
        strSql = strSql & "                         0 AS vlDiferenca, "
        strSql = strSql & "                         'Fonte de Recurso não Informada' AS dsCritica, "
        strSql = strSql & "                         COALESCE(vlempenhadoliquido - vlliquidadomenosestorno, "
        strSql = strSql & "                                  0) AS vlMovimento, "
        strSql = strSql & "                        EMPRAP.nrProcessoCompra, "
        strSql = strSql & "                        EMPRAP.cdFornecedor, "
        strSql = strSql & "                        EMPRAP.cdObjetoDespesa "
        ' RNP is joined to EMPRAP on unit, number and issue year, so rows without a matching
        ' empenho are dropped.
        strSql = strSql & "                    FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_SALDO_EMPENHO_RESTOS RNP "
        strSql = strSql & "              INNER JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.EMPENHO EMPRAP "
        strSql = strSql & "                      ON (RNP.cdUnidadeGestora = EMPRAP.cdUnidadeGestora "
        strSql = strSql & "                      AND RNP.nrEmpenho = EMPRAP.nrEmpenho "
        strSql = strSql & "                      AND RNP.dtAnoEmissao = EMPRAP.dtAnoEmissao) "
        ' A missing FonteRecurso row sets the source and application to -9999.
        strSql = strSql & "               LEFT JOIN " & glbPrefixoSql & "CPC.dbo.FonteRecurso FONTERECURSOEMP "
        strSql = strSql & "                      ON (FONTERECURSOEMP.cdFonteRecurso = EMPRAP.cdFonteRecurso) "
        ' Here the unit filter opens the WHERE clause, because this branch has no earlier
        ' conditions.
        If clsGrupoUnidadeGestora.inGrupoUnidadeGestora = "9999" Then
            strSql = strSql & "                WHERE RNP.cdUnidadeGestora < 8000"
        Else
            strSql = strSql & "                WHERE RNP.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        ' Keeps rows dated before the exercise year, or inside the chosen period.
        strSql = strSql & "                     AND (YEAR(RNP.dtMovimento) < " & glbExercicio
        strSql = strSql & "                           OR RNP.dtMovimento BETWEEN " & funSQLAjustaData(mskDataInicial.Text) & " AND " & funSQLAjustaData(mskDataFinal.Text) & ")"

        ' Sixth branch, liability differences. For idEmpenho 2 it is the movement value minus its
        ' retentions. For fact 133 it is the movement value minus liquidated less paid over the
        ' matching SER rows. Otherwise it is 0. The liability sign applies. A fact 133 movement of
        ' 900 against balances of 500 and 200 on type 461 gives 200.
        strSql = strSql & "           UNION ALL /* Críticas do Passivo Financeiro - Diferença de valores */ "
        strSql = strSql & "           SELECT 2 AS idTipoCritica, "
        strSql = strSql & "                  'Passivo Financeiro' AS dsTipoCritica, "
        strSql = strSql & "                  MOV.cdUnidadeGestora, "
        strSql = strSql & "                  MOV.nrSequencia, "
        strSql = strSql & "                  MOV.nrSequenciaSistema, "
        strSql = strSql & "                  IIF(MOV.idEstorno > 0, 'Estorno', 'Original') AS idMovimento, "
        strSql = strSql & "                  MOV.dtMovimento, "
        strSql = strSql & "                  MOV.cdContaContabil, "
        strSql = strSql & "                  MOV.cdContraPartida, "
        strSql = strSql & "                  MOV.cdReceita, "
        strSql = strSql & "                  MOV.cdDespesa, "
        strSql = strSql & "                  IIF(MOV.nrEmpenho <> '000000', IIF(MOV.idEmpenho = 2, 'Extra', IIF(MOV.dtAnoEmissao = " & glbExercicio & ", 'Orç', 'Restos')), '') AS idTipoEmpenho, "
        strSql = strSql & "                  IIF(MOV.nrEmpenho <> '000000', CAST(MOV.dtAnoEmissao AS VARCHAR(4)) + ' / ' + MOV.nrEmpenho, '') AS nrEmpenhoAno, "
        strSql = strSql & "                  IIF(MOV.nrEmpenho <> '000000', IIF(MOV.nrSequenciaSubempenho = 0, '', MOV.nrSequenciaSubempenho), '') AS nrSubempenho, "
        strSql = strSql & "                  CASE MOV.idSistema"
        strSql = strSql & "                    WHEN 1 THEN 'GARMETIX CP' "
        strSql = strSql & "                    WHEN 2 THEN 'GARMETIX AR' "
        strSql = strSql & "                    WHEN 3 THEN 'GARMETIX PP' "
        strSql = strSql & "                    WHEN 4 THEN 'GARMETIX GP' "
        strSql = strSql & "                    WHEN 5 THEN 'GARMETIX CM' "
        strSql = strSql & "                    WHEN 99 THEN 'Terceiro' "
        strSql = strSql & "                  END AS SistemaOrigem, "
        strSql = strSql & "                  IIF(MOV.idFatoContabil > 0, (SELECT nmFatoContabil FROM PPAFatoContabil "
        strSql = strSql & "                                               WHERE cdFatoContabil = MOV.idFatoContabil), "
        strSql = strSql & "                                              IIF(TRIM(MOV.cdRegraMotor) = '', "
        strSql = strSql & "                                                (SELECT nmChamada FROM Regra "
        strSql = strSql & "                                                 WHERE cdRegra = (SELECT M1.cdRegraMotor FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M1, " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M2 "
        strSql = strSql & "                                                                  Where M1.cdUnidadeGestora = M2.cdUnidadeGestora AND M1.nrSequencia = M2.nrSequenciaSistema AND M2.nrSequencia = MOV.nrSequenciaSistema)), "
        strSql = strSql & "                                                (SELECT nmChamada FROM Regra WHERE cdRegra = MOV.cdRegraMotor)) "
        strSql = strSql & "                  ) AS nmFatoContabil, "
        strSql = strSql & "                  MOV.nrControleFatoContabil, "
        strSql = strSql & "                  Regra.nmRegra, "
        If glbTipoInstituicao <> enuTipoInstituicao.ESTADUAL Then
            strSql = strSql & " Conjunto.dsConjuntoLancamento, "
            strSql = strSql & " Lancamento.dsLancamento, "
        Else
            strSql = strSql & " IIF(UnidadeGestora.idFormaContabilizacao = 1, Conjunto.dsConjuntoLancamento, '') dsConjuntoLancamento, "
            strSql = strSql & " IIF(UnidadeGestora.idFormaContabilizacao = 1, Lancamento.dsLancamento, '') dsLancamento, "
        End If
        strSql = strSql & "                  DsHistoricoTela, "
        strSql = strSql & "                  DsComplHistorico, "
        strSql = strSql & "                  MOV.idSuperavitFinanceiro, "
        strSql = strSql & "                  MOV.idSistema, "
        strSql = strSql & "                  MOV.cdTipoMovimento, "
        strSql = strSql & "                  IIF(MOV.cdTipoMovimento IN (461,462,465), 'C', 'D') AS idTipo, "
        ' Source and application are fixed at -9999, as in the asset difference branch.
        strSql = strSql & "                  -9999 cdFonteRecurso, "
        strSql = strSql & "                  -9999 cdAplicacao, "
        ' The idEmpenho test comes first, so a movement that is both idEmpenho 2 and fact 133 is
        ' measured against its retentions.
        strSql = strSql & "                  CASE WHEN MOV.idEmpenho = 2 THEN "
        strSql = strSql & "                         MOV.vlMovimento - (SELECT SUM(RetencaoFonteDocExtra.vlMovimento) "
        strSql = strSql & "                                              FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.RetencaoFonteDocExtra RETENCAOFONTEDOCEXTRA "
        strSql = strSql & "                                             WHERE (MOV.idEmpenho = 2) "
        strSql = strSql & "                                               AND (RetencaoFonteDocExtra.dtAnoEmissao = MOV.dtAnoEmissao) "
        strSql = strSql & "                                               AND (RetencaoFonteDocExtra.nrSequencia = MOV.nrSequenciaSistema) "
        strSql = strSql & "                                               AND (RetencaoFonteDocExtra.nrEmpenho = MOV.nrEmpenho)) "
        ' For fact 133, the subtrahend sums liquidated minus paid over every SER row of every
        ' empenho whose cdRestosProcessados equals the movement account.
        strSql = strSql & "                       WHEN MOV.idFatoContabil = 133 THEN "
        strSql = strSql & "                         MOV.vlMovimento - (SELECT SUM(vlLiquidadoMenosEstorno - vlPagoMenosEstorno) "
        strSql = strSql & "                                              FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.EMPENHO EMP, "
        strSql = strSql & "                                                   " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_SALDO_EMPENHO_RESTOS SER "
        strSql = strSql & "                                             WHERE EMP.cdRestosProcessados = MOV.cdContaContabil "
        strSql = strSql & "                                               AND SER.inProcessado = 0 "
        strSql = strSql & "                                               AND SER.dtAnoMovimento < YEAR(MOV.dtMovimento) "
        strSql = strSql & "                                               AND SER.nrEmpenho = EMP.nrEmpenho) "
        strSql = strSql & "                  ELSE 0 "
        ' The sign follows the liability rule: +1 for 461, 462 and 465.
        strSql = strSql & "                  END * CASE WHEN MOV.cdTipoMovimento IN (461, 462, 465) THEN "
        strSql = strSql & "                               1 "
        strSql = strSql & "                        ELSE -1 "
        strSql = strSql & "                        END AS vlTotal, "
        ' Same expression as vlTotal, so the outer difference filter can test it.
        strSql = strSql & "                  CASE WHEN MOV.idEmpenho = 2 THEN "
        strSql = strSql & "                         MOV.vlMovimento - (SELECT SUM(RetencaoFonteDocExtra.vlMovimento) "
        strSql = strSql & "                                              FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.RetencaoFonteDocExtra RETENCAOFONTEDOCEXTRA "
        strSql = strSql & "                                             WHERE (MOV.idEmpenho = 2) "
        strSql = strSql & "                                               AND (RetencaoFonteDocExtra.dtAnoEmissao = MOV.dtAnoEmissao) "
        strSql = strSql & "                                               AND (RetencaoFonteDocExtra.nrSequencia = MOV.nrSequenciaSistema) "
        strSql = strSql & "                                               AND (RetencaoFonteDocExtra.nrEmpenho = MOV.nrEmpenho)) "
        strSql = strSql & "                       WHEN MOV.idFatoContabil = 133 THEN "
        strSql = strSql & "                         MOV.vlMovimento - (SELECT SUM(vlLiquidadoMenosEstorno - vlPagoMenosEstorno) "
        strSql = strSql & "                                              FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.EMPENHO EMP, "
        strSql = strSql & "                                                   " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_SALDO_EMPENHO_RESTOS SER "
        strSql = strSql & "                                             WHERE EMP.cdRestosProcessados = MOV.cdContaContabil "
        strSql = strSql & "                                               AND SER.inProcessado = 0 "
        strSql = strSql & "                                               AND SER.dtAnoMovimento < YEAR(MOV.dtMovimento) "
        strSql = strSql & "                                               AND SER.nrEmpenho = EMP.nrEmpenho) "
        strSql = strSql & "                  ELSE 0 "
        strSql = strSql & "                  END * CASE WHEN MOV.cdTipoMovimento IN (461, 462, 465) THEN "
        strSql = strSql & "                               1 "
        strSql = strSql & "                        ELSE -1 "
        strSql = strSql & "                        END AS vlDiferenca, "
        strSql = strSql & "                  'Diferença de valores: ' "
        strSql = strSql & "                      + IIF(MOV.idFatoContabil > 0, (SELECT nmFatoContabil FROM PPAFatoContabil "
        strSql = strSql & "                                                   WHERE cdFatoContabil = MOV.idFatoContabil), "
        strSql = strSql & "                                                  IIF(TRIM(MOV.cdRegraMotor) = '', "
        strSql = strSql & "                                                    (SELECT nmChamada FROM Regra "
        strSql = strSql & "                                                     WHERE cdRegra = (SELECT M1.cdRegraMotor FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M1, " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M2 "
        strSql = strSql & "                                                                      Where M1.cdUnidadeGestora = M2.cdUnidadeGestora AND M1.nrSequencia = M2.nrSequenciaSistema AND M2.nrSequencia = MOV.nrSequenciaSistema)), "
        strSql = strSql & "                                                    (SELECT nmChamada FROM Regra WHERE cdRegra = MOV.cdRegraMotor)) "
        strSql = strSql & "                        ) AS dsCritica, "
        strSql = strSql & "                  MOV.vlMovimento, "
        strSql = strSql & "                  '' AS nrProcessoCompra, "
        strSql = strSql & "                  0 AS cdFornecedor, "
        strSql = strSql & "                  0 AS cdObjetoDespesa "
        strSql = strSql & "             FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.MOVIMENTO MOV "
        strSql = strSql & "             JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO CONTACONTABILMOV "
        strSql = strSql & "               ON (CONTACONTABILMOV.cdContaContabil = MOV.cdContaContabil) "
        strSql = strSql & "             LEFT JOIN Regra "
        strSql = strSql & "                   ON Regra.cdRegra = MOV.cdRegraMotor "
        strSql = strSql & "             LEFT JOIN PPACONJUNTOLANCAMENTOPADRONIZADO Conjunto "
        strSql = strSql & "                    ON Conjunto.dtVigencia = MOV.dtVigenciaConjunto "
        strSql = strSql & "                    AND Conjunto.idConjuntoLancamento = MOV.idConjuntoLancamento "
        strSql = strSql & "             LEFT JOIN PPALancamentoPadronizado Lancamento "
        strSql = strSql & "                    ON Lancamento.dtVigencia = MOV.dtVigenciaLancamento "
        strSql = strSql & "                    AND Lancamento.idLancamento = MOV.idLancamento "
        strSql = strSql & "             LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.UnidadeGestora UnidadeGestora "
        strSql = strSql & "                    ON UnidadeGestora.cdUnidadeGestora = MOV.cdUnidadeGestora "
        strSql = strSql & "             LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento MovimentoPai "
        strSql = strSql & "                    ON MovimentoPai.nrSequencia = (CASE WHEN ((MOV.idSistema > " & enuSistemaOrigem.SCC & " AND MOV.idSistema <> " & enuSistemaOrigem.SGP & ")) THEN MOV.nrSequencia ELSE MOV.nrSequenciaSistema END) "
        strSql = strSql & "                    AND MovimentoPai.cdUnidadeGestora = MOV.cdUnidadeGestora "
        strSql = strSql & "             LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.QueryHistoricoPadrao QueryHistoricoPadrao "
        strSql = strSql & "                    ON QueryHistoricoPadrao.cdHistoricoPadrao = IIF(MovimentoPai.cdHistoricoSistema in (536,537) AND MovimentoPai.cdHistoricoPadrao in (576,577), MovimentoPai.cdHistoricoPadrao, MovimentoPai.cdHistoricoSistema) "
        strSql = strSql & "             LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.ComplementoHistorico ComplementoHistorico "
        strSql = strSql & "                    ON MOV.cdUnidadeGestora = ComplementoHistorico.cdUnidadeGestora "
        strSql = strSql & "                    AND MOV.nrComplHistorico = ComplementoHistorico.nrComplHistorico "
        ' Same type set as the liability branch.
        strSql = strSql & "             WHERE MOV.cdTipoMovimento IN (460, 461, 462, 463, "
        strSql = strSql & "                                          464, 465) "
        If clsGrupoUnidadeGestora.inGrupoUnidadeGestora = "9999" Then
            strSql = strSql & "              AND MOV.cdUnidadeGestora < 8000"
        Else
            strSql = strSql & "              AND MOV.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        strSql = strSql & "              AND MOV.dtMovimento BETWEEN " & funSQLAjustaData(mskDataInicial.Text) & " AND " & funSQLAjustaData(mskDataFinal.Text)
        strSql = strSql & "              AND MOV.idSuperavitFinanceiro = 'F' "
        strSql = strSql & "              AND (LEFT(CONTACONTABILMOV.cdNivelContabil, "
        strSql = strSql & "                        3) = '2.1' "
        strSql = strSql & "                    OR LEFT(CONTACONTABILMOV.cdNivelContabil, "
        strSql = strSql & "                            3) = '2.2') "
        ' A row is kept only when its idEmpenho 2 has a retention or its fact 133 has matching SER
        ' rows.
        strSql = strSql & "              AND ((MOV.idEmpenho = 2) "
        strSql = strSql & "                    OR (MOV.idFatoContabil = 133)) "
        ' The TOP 1 1 subqueries are the existence tests for each of the two cases.
        strSql = strSql & "              AND ((MOV.idEmpenho = 2 "
        strSql = strSql & "                    AND (SELECT TOP 1 1 "
        strSql = strSql & "                           FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.RetencaoFonteDocExtra RETENCAOFONTEDOCEXTRA "
        strSql = strSql & "                          WHERE (RetencaoFonteDocExtra.dtAnoEmissao = MOV.dtAnoEmissao) "
        strSql = strSql & "                            AND (RetencaoFonteDocExtra.nrSequencia = MOV.nrSequenciaSistema) "
        strSql = strSql & "                            AND (RetencaoFonteDocExtra.nrEmpenho = MOV.nrEmpenho)) = 1) "
        strSql = strSql & "                    OR (MOV.idFatoContabil = 133 "
        strSql = strSql & "                        AND (SELECT TOP 1 1 "
        strSql = strSql & "                               FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.EMPENHO EMP, "
        strSql = strSql & "                                    " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_SALDO_EMPENHO_RESTOS SER "
        strSql = strSql & "                              WHERE EMP.cdRestosProcessados = MOV.cdContaContabil "
        strSql = strSql & "                                AND SER.inProcessado = 0 "
        strSql = strSql & "                                AND SER.dtAnoMovimento < YEAR(MOV.dtMovimento) "
        strSql = strSql & "                                AND SER.nrEmpenho = EMP.nrEmpenho) = 1))) FR "

        ' [fOr] records whether a condition has already been written, so that AND goes only
        ' between conditions. The brackets are needed because fOr spells the keyword For.
        Dim [fOr] As Boolean = False

        ' WHERE is written unconditionally. It never stays empty, because the difference condition
        ' at the end is always added.
        strSql = strSql & " Where "

        ' With the option set, only rows with no known source (-9999) are listed.
        If optListar_000.Value Then
            If [fOr] Then
                strSql = strSql & " AND "
            End If
            strSql = strSql & " FR.cdFonteRecurso = -9999 "
            [fOr] = True
        End If

        If Val(mskConta.Text) > 0 And Val(mskConta.Text <> "99999") Then
            If [fOr] Then
                strSql = strSql & " AND "
            End If
            strSql = strSql & " FR.cdContaContabil = " & Val(mskConta.Text)
            [fOr] = True
        End If
        ' A source other than 9999 filters the rows. A single code is compared directly, and a
        ' group is expanded to its member sources.
        If mskFonteDeRecurso.Text <> "9999" Then
            If [fOr] Then
                strSql = strSql & " and "
            End If
            ' The flag set by the lookups and the Leave decides which of the two filters is
            ' written.
            If glfFonteRecurso = True Then
                strSql = strSql & " FR.cdFonteRecurso = " & Val(mskFonteDeRecurso.Text)
            Else
                strSql = strSql & " FR.cdFonteRecurso IN (SELECT cdFonteRecurso FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.QueryGrupoFonteRecurso_FonteRecurso WHERE cdGrupoFonteRecurso = " & Val(mskFonteDeRecurso.Text) & ") "
            End If
            [fOr] = True

        End If
        ' An application code other than 9999999 filters the rows.
        If mskCodigoAplicacao.Text <> "9999999" Then
            If [fOr] Then
                strSql = strSql & " and "
            End If
            ' A single code is matched through its idCodigoAplicacao in PPACodigoAplicacao. The
            ' text is quoted, with single quotes doubled.
            If glfCodigoAplicacao = True Then
                strSql = strSql & " FR.cdAplicacao IN (SELECT idCodigoAplicacao FROM " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao WHERE cdAplicacao = '" & Replace(mskCodigoAplicacao.Text, "'", "''") & "')"
            Else
                ' A group goes through GrupoCodigoAplicacao_CodigoAplicacao to the ids of its
                ' members, then to their cdAplicacao values, then to every PPACodigoAplicacao id
                ' that shares those codes.
                strSql = strSql & " FR.cdAplicacao IN (SELECT CA2.idCodigoAplicacao FROM  " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CA2" _
                    & "                     WHERE CA2.cdAplicacao IN ( SELECT CA3.cdAplicacao from " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CA3" _
                    & "                                                WHERE CA3.idCodigoAplicacao IN (SELECT cdAplicacao FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.GrupoCodigoAplicacao_CodigoAplicacao" _
                    & "                                                                                WHERE cdGrupoCodigoAplicacao = " & Val(mskCodigoAplicacao.Text) & " )))"
            End If
            [fOr] = True

        End If
        ' At least one of the conditions above is always present when this is reached with [fOr]
        ' True, so AND joins it to them.
        If [fOr] Then
            strSql = strSql & " and "
        End If
        ' Difference rows are kept only when vlDiferenca is not zero. Every other row passes.
        strSql = strSql & " ((not FR.dsCritica like 'Diferença%') or ((FR.dsCritica like 'Diferença%') and (FR.vlDiferenca <> 0))) "
        [fOr] = True
        ' Rows are sorted by unit first, then by critique type, so each unit's type 4 rows come
        ' after its other rows.
        strSql = strSql & "    ORDER BY FR.cdUnidadeGestora, "
        strSql = strSql & "             FR.idTipoCritica, "
        strSql = strSql & "             FR.dsTipoCritica, "
        strSql = strSql & "             FR.nrSequencia, "
        strSql = strSql & "             FR.nrSequenciaSistema, "
        strSql = strSql & "             FR.cdContaContabil, "
        strSql = strSql & "             FR.nrEmpenhoAno, "
        strSql = strSql & "             FR.nrSubEmpenho  "

        ' The query runs on the PA connection. No recordset is passed, and the rows are read below
        ' through glbSnapShot.
        If Not supCreateRecordset(strSql, 0, Nothing, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            Exit Sub
        Else

            ' With no rows, the user is told, the screen is reset, and the Sub stops before any
            ' spreadsheet is created.
            If glbSnapShot.RecordCount = 0 Then
                supSMsgBox("M9999 - Não existem registros a serem impressos.", vbInformation)
                sbbButtonBar_Limpa()
                Exit Sub
            End If

            '------------------------------------------------------------------------------
            ' Ajuste da saída de dados para o EXCEL
            '------------------------------------------------------------------------------

            '
            ' Se imprime para Excel então cria o Controlador de Relatórios
            '
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Layout parameters for the spreadsheet controller.
            Dim dsParmRelat As String
            ' The tag string is passed to supXLSInicializaRelatorio exactly as written.
            dsParmRelat = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2>" & "<logo>" & "<REPETE:04>"
            ' The right header shows the current and total page numbers, then the date and time on
            ' the next line, after Chr(13).
            dsParmRelat = dsParmRelat & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & Chr(13) & "<@Data@> <@Hora@>>"
            ' If the spreadsheet cannot be started, the cursor is restored and the screen reset
            ' before the Sub returns.
            If Not supXLSInicializaRelatorio(CDRELATORIO, dsParmRelat, True) Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                sbbButtonBar_Limpa()

                Exit Sub
            End If

            ' nrLinhaExcel is the current row. supXLSPulaLinha moves it down by the count given,
            ' so every later write uses the new row.
            nrLinhaExcel = 1

            ' Three centred title lines, each merged over columns 1 to 24: client and state, the
            ' report name, and the period.
            supXLSImprimeCelula(Trim(glbGenericas.NomeCliente) & " - " & glbUFPrefeitura, nrLinhaExcel, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSAgrupaCelulas(nrLinhaExcel, 1, nrLinhaExcel, 24, 0, False)
            supXLSPulaLinha(1, nrLinhaExcel)
            supXLSImprimeCelula("Relatório de Movimentos Detalhados da DDR", nrLinhaExcel, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSAgrupaCelulas(nrLinhaExcel, 1, nrLinhaExcel, 24, 0, False)
            supXLSPulaLinha(1, nrLinhaExcel)
            supXLSImprimeCelula(mskDataInicial.Text & " a " & mskDataFinal.Text, nrLinhaExcel, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSAgrupaCelulas(nrLinhaExcel, 1, nrLinhaExcel, 24, 0, False)
            ' Two rows are skipped, leaving one blank row before the column header.
            supXLSPulaLinha(2, nrLinhaExcel)

            ' Header row. Each supXLSAjustaColuna sets the width of the column that the next cell
            ' is written to, for 24 columns in all.
            supXLSAjustaColuna(1, 40)
            supXLSImprimeCelula("Crítica", nrLinhaExcel, 1, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)
            supXLSAjustaColuna(2, 20)
            supXLSImprimeCelula("Diferença", nrLinhaExcel, 2, "D", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(3, 6)
            supXLSImprimeCelula("UG", nrLinhaExcel, 3, "D", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(4, 11)
            supXLSImprimeCelula("Lançamento", nrLinhaExcel, 4, "D", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(5, 9)
            supXLSImprimeCelula("Movimento", nrLinhaExcel, 5, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(6, 10)
            supXLSImprimeCelula("Data", nrLinhaExcel, 6, "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(7, 5)
            supXLSImprimeCelula("D/C", nrLinhaExcel, 7, "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(8, 7)
            supXLSImprimeCelula("Conta", nrLinhaExcel, 8, "D", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(9, 7)
            supXLSImprimeCelula("Contra", nrLinhaExcel, 9, "D", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(10, 22)
            supXLSImprimeCelula("Valor", nrLinhaExcel, 10, "D", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(11, 7.5)
            supXLSImprimeCelula("Receita", nrLinhaExcel, 11, "D", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(12, 7.5)
            supXLSImprimeCelula("Despesa", nrLinhaExcel, 12, "D", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(13, 5)
            supXLSImprimeCelula("Tipo", nrLinhaExcel, 13, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(14, 13)
            supXLSImprimeCelula("Empenho", nrLinhaExcel, 14, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(15, 4)
            supXLSImprimeCelula("Sub", nrLinhaExcel, 15, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(16, 16)
            supXLSImprimeCelula("Sistema de Origem", nrLinhaExcel, 16, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(17, 23)
            supXLSImprimeCelula("Fato Contábil", nrLinhaExcel, 17, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(18, 15)
            supXLSImprimeCelula("Controle", nrLinhaExcel, 18, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(19, 20)
            supXLSImprimeCelula("Regra de Contabilização", nrLinhaExcel, 19, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(20, 30)
            supXLSImprimeCelula("CLP", nrLinhaExcel, 20, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(21, 30)
            supXLSImprimeCelula("LCP", nrLinhaExcel, 21, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(22, 20)
            supXLSImprimeCelula("Histórico", nrLinhaExcel, 22, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(23, 40)
            supXLSImprimeCelula("Complemento Histórico", nrLinhaExcel, 23, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            supXLSAjustaColuna(24, 12)
            supXLSImprimeCelula("Atributo", nrLinhaExcel, 24, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)

            ' Borders and fill over the 24 header cells.
            supXLSPoeBordas(nrLinhaExcel, 1, nrLinhaExcel, 24, 12, 1, 0, 1, 1, 0, 0, 0)
            supXLSPintaCelulas(nrLinhaExcel, 1, nrLinhaExcel, 24, 15, 0)

            ' The data rows start on the row below the header.
            supXLSPulaLinha(1, nrLinhaExcel)

            ' fFirst stays True until the first type 4 row, so the type 4 section title and its
            ' header print only once.
            Dim fFirst As Boolean

            ' The cursor is placed on the first row before the loop.
            glbSnapShot.MoveFirst()
            fFirst = True
            ' Holds the Atributo text for the current row.
            Dim Origemtxt As String = ""

            ' Walks every row. Types 1 to 3 fill the 24-column layout, and type 4 fills the
            ' eight-column layout.
            While Not glbSnapShot.EOF
                ' When glbRelatorioCancelado is set, the cursor is moved to the last record and no
                ' row is written in that pass.
                If glbRelatorioCancelado = False Then
                    ' The layout depends only on idTipoCritica. 4 is the carried-over commitments
                    ' branch.
                    If glbSnapShot("idTipoCritica").Value <> 4 Then
                        supXLSImprimeCelula(glbSnapShot("dsCritica"), nrLinhaExcel, 1, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        ' The difference and value cells use a format with thousands separators
                        ' and two decimals, and zero prints as 0.00.
                        supXLSImprimeCelula(glbSnapShot("vlDiferenca"), nrLinhaExcel, 2, "D", 0, 0, "", 0, 0, "C", 99, "_( ###,###,###,##0.00_);_( -###,###,###,##0.00_);_(0.00_);_(@_)", False, 0)
                        supXLSImprimeCelula(glbSnapShot("cdUnidadeGestora"), nrLinhaExcel, 3, "D", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        supXLSImprimeCelula(glbSnapShot("nrSequencia"), nrLinhaExcel, 4, "D", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        supXLSImprimeCelula(glbSnapShot("idMovimento"), nrLinhaExcel, 5, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        ' CDate6 converts the stored movement date before it is written.
                        supXLSImprimeCelula(CDate6(glbSnapShot("dtMovimento").Value), nrLinhaExcel, 6, "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        supXLSImprimeCelula(glbSnapShot("idTipo"), nrLinhaExcel, 7, "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        supXLSImprimeCelula(glbSnapShot("cdContaContabil"), nrLinhaExcel, 8, "D", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        supXLSImprimeCelula(glbSnapShot("cdContrapartida"), nrLinhaExcel, 9, "D", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        supXLSImprimeCelula(glbSnapShot("vlMovimento"), nrLinhaExcel, 10, "D", 0, 0, "", 0, 0, "C", 99, "_( ###,###,###,##0.00_);_( -###,###,###,##0.00_);_(0.00_);_(@_)", False, 0)
                        supXLSImprimeCelula(glbSnapShot("cdReceita"), nrLinhaExcel, 11, "D", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        supXLSImprimeCelula(glbSnapShot("cdDespesa"), nrLinhaExcel, 12, "D", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        supXLSImprimeCelula(glbSnapShot("idTipoEmpenho"), nrLinhaExcel, 13, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        supXLSImprimeCelula(glbSnapShot("nrEmpenhoAno"), nrLinhaExcel, 14, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        supXLSImprimeCelula(glbSnapShot("nrSubempenho"), nrLinhaExcel, 15, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        supXLSImprimeCelula(glbSnapShot("SistemaOrigem"), nrLinhaExcel, 16, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        supXLSImprimeCelula(glbSnapShot("nmFatoContabil"), nrLinhaExcel, 17, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        supXLSImprimeCelula(glbSnapShot("nrControleFatoContabil"), nrLinhaExcel, 18, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)

                        supXLSImprimeCelula(glbSnapShot("nmRegra"), nrLinhaExcel, 19, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        supXLSImprimeCelula(glbSnapShot("dsConjuntoLancamento"), nrLinhaExcel, 20, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        supXLSImprimeCelula(glbSnapShot("dsLancamento"), nrLinhaExcel, 21, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)

                        supXLSImprimeCelula(glbSnapShot("dsHistoricoTela"), nrLinhaExcel, 22, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)

                        supXLSImprimeCelula(glbSnapShot("dsComplHistorico"), nrLinhaExcel, 23, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)

                        ' Atributo: F prints Financeiro, P prints Permanente, and anything else is
                        ' left blank.
                        If glbSnapShot("idSuperavitFinanceiro").Value = "F" Then
                            Origemtxt = "Financeiro"
                        ElseIf glbSnapShot("idSuperavitFinanceiro").Value = "P" Then
                            Origemtxt = "Permanente"
                        Else
                            Origemtxt = ""
                        End If

                        supXLSImprimeCelula(Origemtxt, nrLinhaExcel, 24, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)

                        ' Each data row gets borders over its 24 cells before the row advances.
                        supXLSPoeBordas(nrLinhaExcel, 1, nrLinhaExcel, 24, 11, 1, 0, 1, 1, 0, 0, 0)
                        supXLSPulaLinha(1, nrLinhaExcel)
                    Else
                        ' Section title merged over columns 1 to 8, followed by a header in which
                        ' the empenho spans columns 2 and 3 and the value spans 7 and 8.
                        If fFirst Then
                            supXLSPulaLinha(1, nrLinhaExcel)
                            supXLSAgrupaCelulas(nrLinhaExcel, 1, nrLinhaExcel, 8, 0, False)
                            supXLSImprimeCelula("Restos a Paga Não Processados", nrLinhaExcel, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
                            supXLSPintaCelulas(nrLinhaExcel, 1, nrLinhaExcel, 8, 15, 0)
                            supXLSPoeBordas(nrLinhaExcel, 1, nrLinhaExcel, 8, 11, 1, 0, 1, 1, 0, 0, 0)
                            supXLSPulaLinha(1, nrLinhaExcel)
                            ' Cleared right after the title, so later type 4 rows go straight to
                            ' their data row.
                            fFirst = False

                            supXLSImprimeCelula("Crítica", nrLinhaExcel, 1, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)

                            ' The empenho header is merged over columns 2 and 3 to match the data
                            ' cells below it.
                            supXLSImprimeCelula("Empenho", nrLinhaExcel, 2, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                            supXLSAgrupaCelulas(nrLinhaExcel, 2, nrLinhaExcel, 3, 0, False)

                            supXLSImprimeCelula("Proc. Compra", nrLinhaExcel, 4, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)

                            supXLSImprimeCelula("Credor", nrLinhaExcel, 5, "D", 0, 0, "", 0, 0, "C", 0, "", False, 0)

                            supXLSImprimeCelula("Obj.Desp.", nrLinhaExcel, 6, "D", 0, 0, "", 0, 0, "C", 0, "", False, 0)

                            supXLSImprimeCelula("Valor", nrLinhaExcel, 7, "D", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                            supXLSAgrupaCelulas(nrLinhaExcel, 7, nrLinhaExcel, 8, 0, False)

                            supXLSPoeBordas(nrLinhaExcel, 1, nrLinhaExcel, 8, 11, 1, 0, 1, 1, 0, 0, 0)
                            supXLSPintaCelulas(nrLinhaExcel, 1, nrLinhaExcel, 8, 15, 0)

                            supXLSPulaLinha(1, nrLinhaExcel)

                        End If

                        ' Type 4 data row: critique, empenho (merged over 2 and 3), purchase
                        ' process, supplier, expense object, and value (merged over 7 and 8).
                        supXLSImprimeCelula(glbSnapShot("dsCritica"), nrLinhaExcel, 1, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        supXLSImprimeCelula(glbSnapShot("nrEmpenhoAno"), nrLinhaExcel, 2, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        supXLSAgrupaCelulas(nrLinhaExcel, 2, nrLinhaExcel, 3, 0, False)
                        supXLSImprimeCelula(glbSnapShot("nrProcessoCompra"), nrLinhaExcel, 4, "E", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        supXLSImprimeCelula(glbSnapShot("cdFornecedor"), nrLinhaExcel, 5, "D", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        supXLSImprimeCelula(glbSnapShot("cdObjetoDespesa"), nrLinhaExcel, 6, "D", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                        supXLSImprimeCelula(glbSnapShot("vlMovimento"), nrLinhaExcel, 7, "D", 0, 0, "", 0, 0, "C", 99, "_( ###,###,###,##0.00_);_( -###,###,###,##0.00_);_(0.00_);_(@_)", False, 0)
                        supXLSAgrupaCelulas(nrLinhaExcel, 7, nrLinhaExcel, 8, 0, False)
                        supXLSPulaLinha(1, nrLinhaExcel)
                        supXLSPoeBordas(nrLinhaExcel, 1, nrLinhaExcel, 8, 12, 1, 0, 1, 1, 0, 0, 0)
                    End If
                    ' The cursor moves forward only on the printing path.
                    glbSnapShot.MoveNext()

                Else
                    ' On cancellation, the cursor is moved to the last record instead of writing
                    ' the row.
                    glbSnapShot.MoveLast(0)
                End If
            End While

            '------------------------------------------------------------------------------
            ' Ajuste da paginação do EXCEL
            '------------------------------------------------------------------------------
            supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 70)
            '------------------------------------------------------------------------------
            ' Finaliza a planilha do EXCEL
            '------------------------------------------------------------------------------
            supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)

            ' After page setup and finalization, the cursor is restored, the fields go back to
            ' their defaults and the form is cleared.
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            sbbButtonBar_Limpa()
            supLimpaForm(Form)

        End If
    End Sub

    ''' <summary>
    ''' Puts every field back to its default. Source and application get their "all" sentinels and
    ''' their Leave handlers run so the labels read Todas. The account becomes 99999, and the unit
    ''' is the creation unit or the user's permitted unit, which is then loaded into
    ''' clsGrupoUnidadeGestora for the print's unit filter.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        ' Title 1 is the report name handed to the configuration screen.
        glfdsTitulo1 = "Relatório de Movimentos Detalhados da DDR"
        glfdsTitulo2 = ""

        glfnrSaltoLinhas = 0
        glfdsComentario1 = ""
        glfdsComentario2 = ""
        glfdsComentario3 = ""
        ' Footer flag and margins are reset together with the comments and titles.
        glfIdImprimeRodape = "S"
        glfNrMargemSuperior = 0
        glfNrMargemEsquerda = 0

        ' The account is cleared first, then set to the "all" sentinel further down.
        mskConta.Clear()
        mskConta.Description = ""
        sbbButtonBar.Buttons("Imprime").Enabled = True
        ' Both dates start at 01/01 of the exercise year, so an immediate print covers that single
        ' day.
        mskDataInicial.Text = "01/01/" & glbExercicio
        mskDataFinal.Text = "01/01/" & glbExercicio
        ' 9999 is the source sentinel that the print treats as "no source filter".
        mskFonteDeRecurso.Text = "9999"
        ' Calling the Leave handler directly applies the same "all" logic and label as leaving the
        ' field.
        mskFonteDeRecurso_Leave()
        mskCodigoAplicacao.Text = "9999999"
        mskCodigoAplicacao_Leave()
        ' The flags and glfOldValue are reset after the Leave calls. While the sentinels are in
        ' place, the print writes neither filter.
        glfCodigoAplicacao = False
        glfFonteRecurso = False
        glfOldValue = ""
        ' 99999 means every account. The description is set to match, without a lookup.
        mskConta.Text = "99999"
        mskConta.Description = "Todas"
        '---------------------------------------------------------------------------------
        '' Inicialização da Unidade Gestora
        '---------------------------------------------------------------------------------
        If glbPermissaoUG = 9999 Then
            ' Format6 pads to four digits, so unit 12 shows as 0012.
            mskcdUG.Text = Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            ' A user limited to one unit starts with that unit and its description.
            mskcdUG.Text = Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If

        ' The unit object is loaded from the field value, so inGrupoUnidadeGestora matches the
        ' unit shown.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text

        ' Reads the unit group with every group type allowed, as the lookup and the Leave check
        ' do.
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        ' The listing starts limited to rows with no known source.
        optListar_000.Value = True

        ' Focus starts on the unit field.
        supVoltaCampo(mskcdUG)
    End Sub
    ''' <summary>
    ''' Prepares the form: help ids, button permissions, centring and transparent labels. It opens
    ''' the Leave gate and tags the form so the first Form_Paint clears it. glbidUtilizaAplicacao
    ''' sets the label of the application field or, for Nenhuma, hides that field with its button
    ''' and label and shrinks the layout on the desktop. It ends by registering the report
    ''' parameters under CDRELATORIO.
    ''' </summary>
    Public Sub Form_Load()
        '-----------------------------------------------------------------------------------
        ' Inicialização do formulário
        '-----------------------------------------------------------------------------------
        '
        ' Informa ao Visual Basic para chamar a subrotina de associação de help
        ' dos objetos.
        '
        subPoeHelpContexIdObjetos(Form)

        ' Button permissions are applied before the form is shown.
        supAtribuiPermissaoBotoes(Form)

        supCentralizaForm(Form)

        supTornaLabelTransparente(Form)

        ' The gate starts open, so the first Leave of the source and application fields runs its
        ' check.
        glfAtivaLostFocus = True
        '
        ' Inicializa o tag com o indicador de limpeza do formulário
        '
        Form.Tag = "#LIMPAR#"
        ' Nothing has been accepted on leaving either field yet.
        glfFonteFocusEnded = ""
        glfAplicacaoFocusEnded = ""
        ' The application field has three modes: a label for code or group, a label for the detail
        ' of the source, or hidden.
        Select Case glbidUtilizaAplicacao
            Case enuidAplicacao.Grupo
                mskCodigoAplicacao.Caption = "Cód. de Aplicação / Grupo:"
            Case enuidAplicacao.Detalhamento
                mskCodigoAplicacao.Caption = "Detalhamento da Fonte:"
            Case enuidAplicacao.Nenhuma
                ' Size and position changes are made only on the desktop. The hiding below applies
                ' everywhere.
                If supAmbienteDesktop() Then
                    ' Fixed positions in form units move the list frame up and shrink the source
                    ' frame and the form into the space left by the hidden field.
                    CObj(FraListar).Top = 4509.839
                    CObj(FraFonteRecurso).Height = 622.137
                    CObj(Form).Height = 5148
                End If
                ' Hiding the field leaves it at its default text, so the print applies no
                ' application filter from it.
                lbldsCodigoDeApp.Visible = False
                mskCodigoAplicacao.Visible = False
                btnCodigoApp.Visible = False
        End Select
        '---------------------------------------------------------------------------
        ' Inicialização dos dados para o Controlador de Relatórios
        '---------------------------------------------------------------------------
        Call funParametrosRelatorio(SISTEMA_ENTRADA, CDRELATORIO, 87, "I", "Movimentos Detalhados da DDR", "<@                                      @>" & "Movimentos Detalhados da DDR                          Folha: " & Chr(14) & "####", "<@                                      @>       <@                      @>", " ")
    End Sub

    ''' <summary>
    ''' Clears the form only on the first paint after load. The tag is emptied before clearing, so
    ''' later paints skip this block.
    ''' </summary>
    Public Sub Form_Paint()
        ' The tag check makes the clearing run only once.
        If Form.Tag = "#LIMPAR#" Then
            Form.Tag = ""
            supLimpaForm(Form)
            If supAmbienteDesktop() Then
                ' KeyPreview is turned on only on the desktop, so the form sees keys before its
                ' controls do.
                CObj(Form).KeyPreview = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes the form through supFechaForm, then releases the unit group object.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        ' The shared closing routine runs before the class is released.
        supFechaForm()

        '-----------------------------------------------------------------------------------
        ' Finalização das Classes
        '-----------------------------------------------------------------------------------

        clsGrupoUnidadeGestora = Nothing

    End Sub

    ''' <summary>
    ''' After clsGrupoUnidadeGestora accepts the unit, a user whose glbPermissaoUG is not 9999 must
    ''' have typed exactly that unit.
    ''' </summary>
    Public Sub mskcdUG_Leave()
        '------------------------------------------------------------------------------------
        ' Rotina que critica a Unidade Gestora informada
        '------------------------------------------------------------------------------------
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
            ' A permission of 9999 allows any unit, so the check below is skipped.
            If glbPermissaoUG <> 9999 Then
                ' Val drops leading zeros, so 0012 matches permission 12. Any other unit shows a
                ' message and keeps focus.
                If CDbl(Val(mskcdUG.Text)) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    supVoltaCampo(mskcdUG)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Routes the extra button-bar actions. Only Configura is handled, and any other event name
    ''' does nothing.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        '--------------------------------------------------------------------------------------
        'Objetivo: chamadas de funções/telas quando a opção "Outros ..." do buttonbar for
        'clicado.
        '--------------------------------------------------------------------------------------
        Try
            ' The event name is compared exactly, including case.
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
            End Select
        Catch ex As Exception
            ' The error is shown with its translated text and not raised further.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Combined picker for a number found both as an application code and as a group. One UNION
    ''' lists codes from the exercise database and groups from the PPA database, each tagged with
    ''' Origem. UNION drops duplicate rows. The list is not narrowed to the typed number; only
    ''' glbWhere, when set, filters it. The origin chosen sets glfCodigoAplicacao.
    ''' </summary>
    Private Sub PesquisaCodigoAplicacaoEGrupos()

        ' Both halves of the UNION are read through the movement connection, with their databases
        ' named in the SQL.
        glbConnect = glbDatabaseMvtoODBC.Connect
        '--------------------------------------------------------------------------
        ' Define o título da consulta
        '--------------------------------------------------------------------------
        If glbUsaAudesp Then
            glbTituloConsulta = "Código de Aplicação"
        Else
            glbTituloConsulta = "Detalhamento da Fonte de Recursos"
        End If
        glbNomeTabela = "CodigoAplicacao"
        '--------------------------------------------------------------------------
        '
        '--------------------------------------------------------------------------
        If glbUsaAudesp Then
            ' In this layout, origin and type are listed, and the return list gives code, origin
            ' and description in that order.
            glbCampo = "cdAplicacao Origem idAplicacao nmAplicacao"
            glbRetorno = "cdAplicacao Origem nmAplicacao"

            glbSQL = ""
            glbSQL = glbSQL & "  SELECT A.cdAplicacao  "
            glbSQL = glbSQL & "   ,'Cód. Aplicação' AS Origem  "
            glbSQL = glbSQL & "   ,A.idAplicacao Tipo "
            glbSQL = glbSQL & "   ,A.nmAplicacao  "
            glbSQL = glbSQL & " FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.CodigoAplicacao A  "
            ' glbWhere is added to the code half and again to the group half, so it has to be
            ' valid for both tables.
            If glbWhere <> "" Then
                glbSQL = glbSQL & "WHERE " & glbWhere & " "
            End If
            glbSQL = glbSQL & "   "
            ' UNION, not UNION ALL, so a code and a group with the same code, origin, type and
            ' name appear only once.
            glbSQL = glbSQL & " UNION  "
            glbSQL = glbSQL & "   "
            glbSQL = glbSQL & " SELECT A.cdGrupoCodigoAplicacao cdAplicacao  "
            glbSQL = glbSQL & "   ,'Grupo' AS Origem  "
            glbSQL = glbSQL & "   ,0 Tipo "
            glbSQL = glbSQL & "   ,A.dsGrupoCodigoAplicacao nmAplicacao  "
            glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAGrupoCodigoAplicacao A  "
            ' With glbUsaAudesp, groups are limited to the exercise year, and glbWhere is then
            ' joined with AND.
            glbSQL = glbSQL & " WHERE dtAnoExercicioGrupo = " & glbExercicio

            If glbWhere <> "" Then
                glbSQL = glbSQL & " AND " & glbWhere & " "
            End If
            glbSQL = glbSQL & " ORDER BY nmAplicacao  "
            '--------------------------------------------------------------------------------------
            ' Configuração de colunas da SQL
            '--------------------------------------------------------------------------------------
            glbNomeColunas = "[Código] [Origem] [Tipo] [Descrição]"
            glbTamanhoColunas = "10 8 4 52"

            ' Widens the picker to 8000 so the four columns fit.
            CType(frmConsultaTabela, VB6Form).Width = 8000
        Else
            ' Outside glbUsaAudesp, the origin column is listed, and the return list names code
            ' and description.
            glbCampo = "cdAplicacao Origem nmAplicacao"
            glbRetorno = "cdAplicacao nmAplicacao"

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
            ' Here glbWhere opens the group half's WHERE, because this layout has no year filter.
            If glbWhere <> "" Then
                glbSQL = glbSQL & "WHERE " & glbWhere & " "
            End If
            ' Sorted by description, across codes and groups together.
            glbSQL = glbSQL & " ORDER BY nmAplicacao  "
            '--------------------------------------------------------------------------------------
            ' Configuração de colunas da SQL
            '--------------------------------------------------------------------------------------
            glbNomeColunas = "[Código] [Origem] [Descrição]"
            glbTamanhoColunas = "7 8 52"

        End If
        ' In the glbUsaAudesp layout, the returned fields are read in glbRetorno order: code,
        ' origin, description.
        sugConsultaTabela(glbSQL)
        If glbItemSelect <> "" Then
            ' The code goes to the field before the origin is read.
            mskCodigoAplicacao.Text = supRetiraRetorno()
            ' Origin Grupo marks a group (False). Any other origin marks a single code (True).
            If supRetiraRetorno() = "Grupo" Then
                glfCodigoAplicacao = False
            Else
                glfCodigoAplicacao = True
            End If
            lbldsCodigoDeApp.Caption = supRetiraRetorno()

            ' The pick is cleared so later checks of glbItemSelect do not see it again.
            glbItemSelect = Null6


            '------------------------------------------------------------------------------
            ' Pula para o próximo campo
            '------------------------------------------------------------------------------
            supSendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Combined picker for a number found both as a resource source and as a source group. It is a
    ''' UNION of sources from CPC and groups from PPA, each filtered to the typed number and tagged
    ''' with Origem. With glbUsaAudesp from exercise 2007, sources are also limited to 1 to 7 and 91
    ''' to 97. The origin chosen sets glfFonteRecurso.
    ''' </summary>
    Private Sub PesquisaFontesEGrupos()

        ' Both halves are read through the CP connection, with their databases named in the SQL.
        glbConnect = glbDataBaseCPODBC.Connect
        '--------------------------------------------------------------------------
        ' Define o título da consulta
        '--------------------------------------------------------------------------
        glbTituloConsulta = "Fonte de Recursos"
        glbNomeTabela = "FonteRecurso"
        '--------------------------------------------------------------------------
        '
        '--------------------------------------------------------------------------
        glbCampo = "cdFonteRecurso @Origem @dsFonteRecurso"
        ' The return list is code, origin, description, and the reads below follow that order.
        glbRetorno = "cdFonteRecurso Origem dsFonteRecurso"

        glbSQL = ""
        glbSQL = glbSQL & "  SELECT A.cdFonteRecurso  "
        glbSQL = glbSQL & "   ,'Fonte Rec.' AS Origem  "
        glbSQL = glbSQL & "   ,A.dsFonteRecurso  "
        glbSQL = glbSQL & " FROM " & glbPrefixoSql & "CPC.dbo.FonteRecurso A  "

        ' The source restriction matches the one used in mskFonteDeRecurso_ButtonClick.
        If glbUsaAudesp And glbExercicio >= 2007 Then
            ' InStr looks for Where in the text built so far, ignoring case, to choose between
            ' WHERE and AND.
            If InStr(1, glbSQL, "Where", CompareMethod.Text) <= 0 Then
                glbSQL = glbSQL & " WHERE "
            Else
                glbSQL = glbSQL & " AND "
            End If
            glbSQL = glbSQL & " (cdFonteRecurso BETWEEN 1 and 7 "
            glbSQL = glbSQL & " OR cdFonteRecurso BETWEEN 91 and 97) "
            ' The typed number is joined with AND after the range restriction. Typed 3 keeps only
            ' source 3, and typed 50 gives no source row because 50 is outside both ranges.
            If mskFonteDeRecurso.Text <> "" Then
                glbSQL = glbSQL & " AND A.cdFonteRecurso = " & Val(mskFonteDeRecurso.Text)
            End If
        Else
            ' Without the restriction, the typed number opens the WHERE clause.
            If mskFonteDeRecurso.Text <> "" Then
                glbSQL = glbSQL & " WHERE A.cdFonteRecurso = " & Val(mskFonteDeRecurso.Text)
            End If
        End If
        glbSQL = glbSQL & "   "
        ' UNION drops duplicate rows across the two halves.
        glbSQL = glbSQL & " UNION  "
        glbSQL = glbSQL & "   "
        glbSQL = glbSQL & " SELECT A.cdGrupoFonteRecurso cdFonteRecurso  "
        glbSQL = glbSQL & "   ,'Grupo' AS Origem  "
        glbSQL = glbSQL & "   ,A.dsGrupoFonteRecurso dsFonteRecurso  "
        glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAGrupoFonteRecurso A  "
        ' The group half is filtered to the same typed number.
        If mskFonteDeRecurso.Text <> "" Then
            glbSQL = glbSQL & " WHERE A.cdGrupoFonteRecurso = " & Val(mskFonteDeRecurso.Text)
        End If
        ' Sorted by description across sources and groups.
        glbSQL = glbSQL & " ORDER BY dsFonteRecurso  "
        '--------------------------------------------------------------------------------------
        ' Configuração de colunas da SQL
        '--------------------------------------------------------------------------------------
        glbNomeColunas = "[Código] [Origem] [Descrição]"
        glbTamanhoColunas = "8 8 46"
        '
        sugConsultaTabela(glbSQL)
        ' The pick fills the code, the flag and the description in glbRetorno order, then TAB
        ' moves on.
        If glbItemSelect <> "" Then
            mskFonteDeRecurso.Text = supRetiraRetorno()
            ' Origin Grupo gives False. Fonte Rec. gives True.
            If supRetiraRetorno() = "Grupo" Then
                glfFonteRecurso = False
            Else
                glfFonteRecurso = True
            End If
            lbldsFonteDeRecurso.Caption = supRetiraRetorno()
            glbItemSelect = Null6
            '------------------------------------------------------------------------------
            ' Pula para o próximo campo
            '------------------------------------------------------------------------------
            supSendKeys("{TAB}", False)
        End If
    End Sub
    ''' <summary>
    ''' Passes the bound form to SUControlador. The handlers reach it through Form and Me.Form.
    ''' </summary>
    Public Sub New(parForm As ISUForm)

        ' The base constructor must run first, so that Form is available to the handlers.
        MyBase.New(parForm)

    End Sub
End Class
