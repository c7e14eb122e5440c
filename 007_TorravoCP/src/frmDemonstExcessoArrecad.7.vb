' Drives the form for the excess-revenue statement. The clear-button handler resets every field
' from session globals and the report configuration. It also decides whether the excess value is
' computed automatically or typed by the user. Two lookup routines each show one list that joins
' single codes with their groups and record which kind was picked. The month spin buttons, the S/N
' key filter and the value-box events keep the inputs within range. Several handlers share
' form-level state: the automatic flag, the changed-value flag and the two group-type indicators.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUFORMS
Imports VBLibrary.VB6Objects


Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.REINF.Dominio


Partial Public Class frmDemonstExcessoArrecad
    Inherits SUControls.SUForm

#Region "Controls"

#Region "Declarações de variáveis"

    '* Propriedade de impressao comum a todos os relatorios
    'Impressao do titulo

#End Region

#Region "Outros Eventos"
    'Outros Eventos da BarraBotaoPersonalizada são programados nessa função
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        ' Any exception from the dispatched handlers is caught here and shown as a translated
        ' error message instead of escaping the button bar event.
        Try

            ' Event names other than the two listed are ignored.
            Select Case parEvento

                Case "Configura"
                    cmdConfigura_Click()

                Case "Tabela"
                    cmdTabela_Click()

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub
#End Region

#Region "Botão Imprime"
#End Region

#Region "Botão Limpa"

#End Region
    ''' <summary>
    ''' Restores the form to its default state; later steps read values that earlier steps set, so
    ''' the order matters.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        'Preenche o cód da Unidade do usuário que está logado.
        If glbPermissaoUG = 9999 Then
            ' The creation unit is used when the permission value is 9999, and the user's own
            ' permission unit otherwise; the "0000" pattern pads the code, so a unit of 12 shows
            ' as 0012.
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If
        ' The group code must be set from the unit box before the group record is read on the next
        ' line.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text

        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        ' The report code chooses which configuration is loaded below, and the automatic decision
        ' for earlier exercises depends on that configuration.
        loccdRelatorio = 109                                               'Códio Demonstrativo "DEMONSTRATIVO DO EXCESSO DE ARRECADACAO"
        locdsTitulo1 = "Desmonstrativo do Excesso de Arrecadação"
        locdsTitulo2 = ""

        'Preenche os dados de configuração do Relat. que está sendo impresso
        ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(loccdRelatorio), SULibrary.modSUSQL.glbDataBaseODBC)

        ' For later exercises the automatic flag comes from the S/N box; for earlier ones it comes
        ' from the second parameter of the configuration just loaded.
        If glbExercicio > 2013 Then
            locAutomatico = If(txtAutomatico.Text = "S", "S", "N")
        Else
            'SMS 81110 - Devolve que o valor do Excesso de Arrecadação vem Automático E só pode calcular saldo acumulado
            locAutomatico = If(ConfiguracaoRelatorio.CodigoItemInformadoParametro2 = "S", "S", "N")
        End If


        ' In automatic mode the value box is locked; in manual mode it is unlocked and reset to
        ' zero, written with a comma decimal.
        If locAutomatico = "S" Then
            'GFT 4966 - O excesso de Arrecadação passou a ser Automatico mesmo
            txtvlExcesso.Enabled = False
        Else
            txtvlExcesso.Enabled = True
            txtvlExcesso.Text = "0,00"
        End If

        ' Liga o botão imprime
        sbbButtonBar.ButtonEnabled("Imprime") = True

        ' The month defaults to the month of the movement date, and the label pairs that month's
        ' name with the movement year.
        mskdtMesInicial.Text = CStr(Month(glbDtMovimento))
        lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskdtMesInicial.Text)))) & "/" & CStr(Year(glbDtMovimento))
        ' Zerar a variável, para começar a pesquisar desde o começo
        locTipoGrupoFonteRecurso = 0
        ' Zero means nothing has been picked yet; the lookups later set 1 for a single code and 2
        ' for a group.
        locTipoGrupoCodAplicacao = 0

        'Caixa Fonte Recursos inicia vazio para pesquisa.
        optArrecadacaoAcumulada(2).Value = True

        'Caixa por Grupo inicia vazio para pesquisa.
        mskFonteRecursoGrupo.Text = CStr(locTodasFonteRecurso)
        lblDsFonteRecurso.Caption = " Todas"
        ' The application-code box is only reset when the form uses application codes.
        If locUsaCodAplicacao Then
            mskCodigoAplicacaoGrupo.Text = CStr(locTodasCodigoAplicacao)
            lblDsCodigoAplicacao.Caption = " Todas"
        End If

        'Caixa Excesso Arrecadação inicia valorizado pelo sistema.
        If locValorExcessoAlterado Or (txtAutomatico.Text = "S" And Val(txtvlExcesso.Text) = 0) Then

            ' The value is reloaded if it was changed before, or if automatic mode still shows
            ' zero; because the flag is set to true here and this method never clears it, later
            ' clears keep reloading.
            locValorExcessoAlterado = True
            subCarregarExcessoArrecadacaoGeral()

        End If

        ' Focus goes back to the unit box, the first field of the form.
        supVoltaCampo(mskcdUG)

    End Sub

#Region "Botão Seleção"
#End Region

#Region "Caixa Ano Base Mês inicial"
#End Region

#Region "Spin Button MES"
    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick

        ' Steps the month down and clamps it: "13" becomes 12, "5" becomes 4, and 1 or an empty
        ' box stays unchanged.
        If Val(mskdtMesInicial.Text) > 12 Then
            mskdtMesInicial.Text = "12"

        ElseIf Val(mskdtMesInicial.Text) > 1 Then
            mskdtMesInicial.Text = CStr(Val(mskdtMesInicial.Text) - 1)

        End If
        ' The label is rebuilt even when the month did not change, so it always matches the box.
        lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskdtMesInicial.Text)))) & "/" & CStr(Year(glbDtMovimento))

        supVoltaCampo(mskdtMesInicial)

    End Sub

    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick

        ' Steps the month up and stops at 12; an empty box reads as 0 and becomes 1.
        If Val(mskdtMesInicial.Text) < 12 Then
            mskdtMesInicial.Text = CStr(Val(mskdtMesInicial.Text) + 1)
        End If
        lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskdtMesInicial.Text)))) & "/" & CStr(Year(glbDtMovimento))

        supVoltaCampo(mskdtMesInicial)

    End Sub

#End Region
    ''' <summary>
    ''' Accepts only S or N, in either case, plus Backspace.
    ''' </summary>
    Private Sub txtAutomatico_KeyPress(ByRef KeyAscii As Short) Handles txtAutomatico.KeyPress
        Dim locKey As Short

        ' Lowercase input is uppercased, so the code can be compared with Keys.N and Keys.S, whose
        ' values equal the uppercase letter codes.
        locKey = Asc(UCase(VBLibrary.VB6VariantMethods.Chr6(KeyAscii)))
        Select Case locKey

            ' Each accepted key reloads the excess value at once. The automatic flag is passed
            ' from the key itself, because the box text has not changed yet while this handler
            ' runs.
            Case System.Windows.Forms.Keys.N, System.Windows.Forms.Keys.S
                KeyAscii = locKey
                If KeyAscii = System.Windows.Forms.Keys.N Then
                    locValorExcessoAlterado = True
                    funCarregarExcessoArrecadacao(False, EnumTipoSQL.EnumParaCampo)
                    'Verifica se vai habilitar ou desabilitar o txtvlExcesso
                    HabilitarDesabilitar(False)

                Else
                    locValorExcessoAlterado = True
                    funCarregarExcessoArrecadacao(True, EnumTipoSQL.EnumParaCampo)
                    'Verifica se vai habilitar ou desabilitar o txtvlExcesso
                    HabilitarDesabilitar(True)

                End If

            Case System.Windows.Forms.Keys.Back

            Case Else
                ' Setting the code to zero discards every other character.
                KeyAscii = 0

        End Select
    End Sub
    Private Sub txtAutomatico_Leave() Handles txtAutomatico.Leave

        ' An empty box falls back to S, so the automatic mode is the default.
        If txtAutomatico.Text = "" Then
            txtAutomatico.Text = "S"
        End If

    End Sub

#End Region

#Region "Caixa Excesso Arrecadação"
#End Region

    Private Sub txtvlExcesso_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtvlExcesso.KeyDown
        'Rotina de verificação das teclas especiais
        supVerificaTeclasEspeciais(txtvlExcesso, KeyCode)
    End Sub


    Private Sub txtvlExcesso_KeyPress(ByRef KeyAscii As Short) Handles txtvlExcesso.KeyPress

        ' Rotina que determina que apenas numeros sejam digitados
        supInputNumerico(txtvlExcesso, KeyAscii)

    End Sub
    Private Sub txtvlExcesso_Leave() Handles txtvlExcesso.Leave

        ' Leaving the box stops before formatting if general validation fails, or if a non-empty
        ' value is not numeric.
        If Not supValidaCampo(txtvlExcesso) Then Exit Sub

        If txtvlExcesso.Text <> "" Then
            If Not supNumericoPreenchido(txtvlExcesso, True) Then Exit Sub
        End If

        ' Groups thousands and forces two decimal places.
        txtvlExcesso.Text = VBLibrary.VB6Methods.Format6(txtvlExcesso.Text, "####,###,###,##0.00", 0, 0)

        'Tudo OK

    End Sub

#Region "Pesquisas"

    ''' <summary>
    ''' Opens one lookup that lists single application codes and application-code groups together,
    ''' then stores the chosen code, its description and which kind was picked.
    ''' </summary>
    Private Sub subPesquisaCodigoAplicacaoEGrupos()
        Dim locOrigem As String = ""

        glbConnect = glbDatabaseMvtoODBC.Connect

        If glbUsaAudesp Then
            glbTituloConsulta = "Código de Aplicação"
        Else
            glbTituloConsulta = "Detalhamento da Fonte de Recursos"
        End If

        glbNomeTabela = "CodigoAplicacao"

        If glbUsaAudesp = True Then
            glbCampo = "cdAplicacao Origem idAplicacao nmAplicacao"
            glbRetorno = "cdAplicacao nmAplicacao"
            glbSQL = ""
            glbSQL = glbSQL & "  SELECT A.cdAplicacao  "
            glbSQL = glbSQL & "   ,'Cód. Aplicação' AS Origem  "
            glbSQL = glbSQL & "   ,A.idAplicacao Tipo "
            glbSQL = glbSQL & "   ,A.nmAplicacao  "
            ' The database name is built from the prefix, "CPE" and the exercise number, so each
            ' exercise reads its own database.
            glbSQL = glbSQL & " FROM " & glbPrefixoSql & "CPE" & CStr(glbExercicio) & ".dbo.CodigoAplicacao A  "
            If glbWhere <> "" Then
                glbSQL = glbSQL & "WHERE " & glbWhere & " "
            End If
            glbSQL = glbSQL & "   "
            ' UNION merges the two sources into one list; the literal Origem column tells a single
            ' code from a group after selection.
            glbSQL = glbSQL & " UNION  "
            glbSQL = glbSQL & "   "
            glbSQL = glbSQL & " SELECT A.cdGrupoCodigoAplicacao cdAplicacao  "
            glbSQL = glbSQL & "   ,'Grupo' AS Origem  "
            glbSQL = glbSQL & "   ,0 Tipo "
            glbSQL = glbSQL & "   ,A.dsGrupoCodigoAplicacao nmAplicacao  "
            glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAGrupoCodigoAplicacao A  "
            ' In this branch the groups are limited to the current exercise, and the extra Tipo
            ' column needs the wider form.
            glbSQL = glbSQL & " WHERE dtAnoExercicioGrupo = " & glbExercicio
            If glbWhere <> "" Then
                glbSQL = glbSQL & " AND " & glbWhere & " "
            End If
            glbSQL = glbSQL & " ORDER BY nmAplicacao  "
            glbNomeColunas = "[Código] [Origem] [Tipo] [Descrição]"
            glbTamanhoColunas = "10 8 4 52"
            frmConsultaTabela.Width = 8000
        Else
            glbCampo = "cdAplicacao Origem nmAplicacao"
            glbRetorno = "cdAplicacao nmAplicacao"
            glbSQL = ""
            glbSQL = glbSQL & "  SELECT A.cdAplicacao  "
            glbSQL = glbSQL & "   ,'Cód. Aplicação' AS Origem  "
            glbSQL = glbSQL & "   ,A.idAplicacao  Tipo "
            glbSQL = glbSQL & "   ,A.nmAplicacao  "
            glbSQL = glbSQL & " FROM " & glbPrefixoSql & "CPE" & CStr(glbExercicio) & ".dbo.CodigoAplicacao A  "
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
            glbTamanhoColunas = "7 8 52"
        End If

        sugConsultaTabela(glbSQL)

        If glbItemSelect <> "" Then
            ' Successive calls return the code, the description and the origin, in that order.
            mskCodigoAplicacaoGrupo.Text = supRetiraRetorno()
            lblDsCodigoAplicacao.Caption = supRetiraRetorno()
            locOrigem = supRetiraRetorno()

            locOrigem = LCase(locOrigem)
            ' The origin decides the group type: "grupo" gives 2, any other non-empty origin gives
            ' 1, and an empty origin gives 0.
            If locOrigem = "grupo" Then
                locTipoGrupoCodAplicacao = 2

            ElseIf locOrigem <> "" Then
                locTipoGrupoCodAplicacao = 1
            Else
                locTipoGrupoCodAplicacao = 0
            End If
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6

            ' The TAB keystroke moves focus past the box once a value has been chosen.
            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Reloads the excess value using the automatic flag read from the S/N box. For earlier
    ''' exercises nothing is reloaded; only the value box's enabled state is set from locAutomatico.
    ''' </summary>
    Private Sub subCarregarExcessoArrecadacaoGeral()

        If glbExercicio > 2013 Then
            If txtAutomatico.Text = "S" Then
                funCarregarExcessoArrecadacao(True, EnumTipoSQL.EnumParaCampo)
            Else
                funCarregarExcessoArrecadacao(False, EnumTipoSQL.EnumParaCampo)
            End If
        Else
            txtvlExcesso.Enabled = (locAutomatico = "S")
        End If
    End Sub

    ''' <summary>
    ''' Same lookup pattern as the application-code search, but over funding sources and their
    ''' groups, and focus does not move afterwards.
    ''' </summary>
    Private Sub subPesquisaFontesEGrupos()
        Dim locOrigem As String = ""

        glbConnect = glbDataBaseCPODBC.Connect

        glbTituloConsulta = "Fonte de Recursos"

        glbNomeTabela = "FonteRecurso"

        glbCampo = "cdFonteRecurso @Origem @dsFonteRecurso"
        glbRetorno = "cdFonteRecurso dsFonteRecurso Origem"
        glbSQL = ""
        glbSQL = glbSQL & "  SELECT A.cdFonteRecurso  "
        glbSQL = glbSQL & "   ,'Fonte Rec.' AS Origem  "
        glbSQL = glbSQL & "   ,A.dsFonteRecurso"
        glbSQL = glbSQL & " FROM " & glbPrefixoSql & "CPC.dbo.FonteRecurso A  "

        ' For Audesp from exercise 2007 on, single sources are limited to the two code ranges
        ' below.
        If glbUsaAudesp = True And glbExercicio >= 2007 Then
            If InStr(1, glbSQL, "Where", vbTextCompare) <= 0 Then
                glbSQL = glbSQL & " WHERE "
            Else
                glbSQL = glbSQL & " AND "
            End If

            glbSQL = glbSQL & " (cdFonteRecurso BETWEEN 1 and 7 "
            glbSQL = glbSQL & " OR cdFonteRecurso BETWEEN 91 and 97) "
            If mskFonteRecursoGrupo.Text <> "" Then
                ' Val followed by CLng turns the box text into a whole number, so non-numeric text
                ' such as "abc" filters on 0.
                glbSQL = glbSQL & " AND A.cdFonteRecurso = " & CStr(CLng(Val(mskFonteRecursoGrupo.Text)))
            End If
        Else
            If mskFonteRecursoGrupo.Text <> "" Then
                glbSQL = glbSQL & " WHERE A.cdFonteRecurso = " & CStr(CLng(Val(mskFonteRecursoGrupo.Text)))
            End If
        End If

        glbSQL = glbSQL & "   "
        glbSQL = glbSQL & " UNION  "
        glbSQL = glbSQL & "   "
        glbSQL = glbSQL & " SELECT A.cdGrupoFonteRecurso cdFonteRecurso  "
        glbSQL = glbSQL & "   ,'Grupo' AS Origem  "
        glbSQL = glbSQL & "   ,A.dsGrupoFonteRecurso dsFonteRecurso "
        glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAGrupoFonteRecurso A  "
        If mskFonteRecursoGrupo.Text <> "" Then
            ' The same typed code also filters the group half of the union.
            glbSQL = glbSQL & " WHERE A.cdGrupoFonteRecurso = " & CStr(CLng(Val(mskFonteRecursoGrupo.Text)))
        End If
        glbSQL = glbSQL & " ORDER BY dsFonteRecurso  "

        glbNomeColunas = "[Código] [Origem] [Descrição]"
        glbTamanhoColunas = "8 8 46"

        sugConsultaTabela(glbSQL)

        If glbItemSelect <> "" Then
            mskFonteRecursoGrupo.Text = supRetiraRetorno()
            lblDsFonteRecurso.Caption = supRetiraRetorno()
            locOrigem = supRetiraRetorno()

            locOrigem = LCase(locOrigem)
            ' The group type is set the same way as for application codes: "grupo" gives 2, any
            ' other non-empty origin gives 1, and an empty origin gives 0.
            If locOrigem = "grupo" Then
                locTipoGrupoFonteRecurso = 2

            ElseIf locOrigem <> "" Then
                locTipoGrupoFonteRecurso = 1

            Else
                locTipoGrupoFonteRecurso = 0

            End If
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6

        End If

    End Sub

#End Region

End Class
