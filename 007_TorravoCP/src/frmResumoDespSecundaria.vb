' Builds and prints a per-month summary of secondary expenses grouped by expense nature,
' optionally split by organ, for the selected management unit group. Field handlers validate the
' organ, management unit and month, and sbbButtonBar_Limpa resets them to defaults. The print
' handler first logs the request, then opens three read-only recordsets in turn: the distinct
' natures with descriptions, the month's totals and the year-to-date totals. ImprimeRelatorio then
' merges the three into a container through PreencherContainerListagem and hands it to the report.
' The three recordsets are held in form fields, so they must be opened before ImprimeRelatorio
' runs and are closed by the print handler afterwards.
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary
Imports VBLibrary

Partial Public Class frmResumoDespSecundaria

    ''' <summary>
    ''' Distinct natures, plus organ when the per-organ option is chosen; this is the driving side
    ''' of the merge in PreencherContainerListagem.
    ''' </summary>
    Private snpRelatorio As VBLibrary.DAORecordset
    ''' <summary>
    ''' Totals for the selected month only (dtMesMovimento equal to the month), in the same order as
    ''' snpRelatorio.
    ''' </summary>
    Private snpSaldoMes As VBLibrary.DAORecordset
    ''' <summary>
    ''' Year-to-date totals (dtMesMovimento up to and including the month), in the same order as
    ''' snpRelatorio.
    ''' </summary>
    Private snpSaldoAno As VBLibrary.DAORecordset

    ''' <summary>
    ''' Selected management unit group, shared by the UG lookup and validation, by
    ''' sbbButtonBar_Limpa and by every query filter; Consolidado and inGrupoUnidadeGestora decide
    ''' whether the queries are restricted.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    Private locExercicio As String = ""
    ''' <summary>
    ''' Two characters per month, read by month position in ImprimeRelatorio to build the dsPeriodo
    ''' text.
    ''' </summary>
    Private Const Dia As String = "312931303130313130313031"
    ''' <summary>
    ''' Report code, set to 142 in sbbButtonBar_Limpa, copied to glbcdRelatorio before configuration
    ''' and passed to the report builder.
    ''' </summary>
    Private loccdRelatorio As Short

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOpcao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcao_001, optOpcao_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Clears the shared report variables before setting glbcdRelatorio, so the configuration form
    ''' sees only this report's code, then opens it modally in single-month selection mode.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        Dim objConfiguraRelatorio As clrConfiguracaoRelatorio

        Call VB6Methods.DoEvents6()

        Call supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio

        objConfiguraRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        objConfiguraRelatorio.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensalUnico
        Call supAbreFormModal(objConfiguraRelatorio, "", True)
        ' Returns focus to the first option button once the modal form closes.
        Call supVoltaCampo(optOpcao(0))
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        If SISTEMA_ENTRADA = "ORcetil" Then
            ' Parameters for the ORcetil entry system are registered only when that is the entry
            ' system; the CPcetil set below is registered in every case.
            Call funParametrosRelatorio("ORcetil", 142, 142, "A", "Resumo Desdobr.da Despesa", "<@                                      @> Resumo do Desdobramento da Despesa                <@                      @> Folha: " + Chr(14) + "####", "<@                                      @><@                      @>", " ")
        End If
        Call funParametrosRelatorio("CPcetil", 142, 142, "A", "Resumo Desdobr.da Despesa", "<@                                      @> Resumo do Desdobramento da Despesa                <@                      @> Folha: " + Chr(14) + "####", "<@                                      @><@                      @>", " ")

        Call subPoeHelpContexIdObjetos(Me)
        mskcdUG.HelpContextID = 880000003

        Call supAtribuiPermissaoBotoes(Me)

        Call supCentralizaForm(Me)

        Call supTornaLabelTransparente(Me)

        ' Marks the form so the first Paint clears it once; Form_Paint removes the mark so later
        ' repaints leave the fields alone.
        Tag = "#LIMPAR#"
    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        If Tag = "#LIMPAR#" Then
            Tag = ""
            Call supLimpaForm(Me)
            ' Key preview is switched on only in this one-time branch.
            KeyPreview = True
        End If
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Call Hide()
        ' Releases the group object, so the UG handlers must not run after unload.
        clsGrupoUnidadeGestora = Nothing
    End Sub
    Private Sub mskCdOrgao_ButtonClick() Handles mskcdOrgao.ButtonClick
        Dim objConsultaTabela As String

        objConsultaTabela = "Orgao"
        Call funConsultaTabela(objConsultaTabela, True)
        ' An empty glbItemSelect means the lookup was closed without a choice, and the field is
        ' left unchanged.
        If glbItemSelect <> "" Then
            mskcdOrgao.Text = CStr(glbItemSelect)
            ' Resets the shared selection so a later lookup does not reuse this value.
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskCdOrgao_Leave() Handles mskcdOrgao.Leave
        If supValidaCampo(mskcdOrgao) Then
            If supCampoPreenchido(mskcdOrgao) Then
                ' The permission check runs before any lookup, so a denied organ is rejected even
                ' if it exists.
                If funVerificaPermissaoNegadaOrgao(CShort(Val(mskcdOrgao.Text))) Then
                    Call supVoltaCampo(mskcdOrgao)
                    Exit Sub
                End If
                ' "99" is the all-organs code and is never looked up; any other code must resolve
                ' to a description or it is cleared and focus returns to the field.
                If mskcdOrgao.Text <> "99" Then
                    lbldsOrgao.Caption = funBuscaOrgaoUnidade(CInt(mskcdOrgao.Text), 0, 9999, False)
                    If lbldsOrgao.Caption = "" Then
                        Call supSMsgBox("M1312 - Órgao inexistente!", vbExclamation)
                        mskcdOrgao.Text = ""
                        Call supVoltaCampo(mskcdOrgao)
                        Exit Sub
                    End If
                End If
                If mskcdOrgao.Text = "99" Then
                    lbldsOrgao.Caption = "Todos"
                End If
            End If
        End If
    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        Call clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
            ' 9999 leaves the user unrestricted; any other permission value allows only that exact
            ' UG code, compared numerically, so "0012" and "12" are treated as equal.
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    Call supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    Call supVoltaCampo(mskcdUG)
                End If
            End If
        End If
    End Sub

    Private Sub mskdtMes_Leave() Handles mskdtMes.Leave
        If supValidaCampo(mskdtMes) Then
            If supCampoPreenchido(mskdtMes) Then
                ' Values above 12 are rejected first, then any month after the movement date's
                ' month, so for a movement date in May, 6 is refused and 5 is accepted.
                If Val(mskdtMes.Text) > 12 Then
                    Call supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
                    Call supVoltaCampo(mskdtMes)
                Else
                    If Val(mskdtMes.Text) > Month(glbDtMovimento) Then
                        Call supSMsgBox("M1626 - Mês maior que mês de movimento!", vbExclamation)
                        Call supVoltaCampo(mskdtMes)
                    Else
                        lbldsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskdtMes.Text)))) & " de " & Year(glbDtMovimento)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Index 0 is the per-organ option and shows the organ frame; index 1 hides it. The Enter and
    ''' Leave handlers below apply the same rule.
    ''' </summary>
    Private Sub optOpcao_Click(ByRef Index As Short)
        If Index = 0 Then
            fraOrgao.Visible = True
        ElseIf Index = 1 Then
            fraOrgao.Visible = False
        End If
    End Sub

    Private Sub optOpcao_Enter(ByRef Index As Short)
        If Index = 0 Then
            fraOrgao.Visible = True
        ElseIf Index = 1 Then
            fraOrgao.Visible = False
        End If
    End Sub

    Private Sub optOpcao_Leave(ByRef Index As Short)
        If Index = 0 Then
            fraOrgao.Visible = True
        ElseIf Index = 1 Then
            fraOrgao.Visible = False
        End If
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Call VB6Methods.DoEvents6()

        ' The month is required; the organ and UG are not, because the organ keeps its "99"
        ' default and an empty UG is filled just below.
        If mskdtMes.Text = "" Then
            Call supSMsgBox("M2605 - Informação Obrigatória!", vbExclamation)
            Call supVoltaCampo(mskdtMes)
            Exit Sub
        End If

        If mskcdUG.Text = "" Then
            mskcdUG.Text = glbCdUgCriacao
        End If

        ' glbFuncao and glbServico are the text stored by funIncluiLogConsulta; nothing is queried
        ' or printed unless that logging call returns True.
        glbFuncao = Caption

        If optOpcao(0).Value = True Then
            ' Example: month 3 with organ 5 gives "Relatório: mês 3, órgão 5"; with organ 99 only
            ' a trailing space follows the month.
            glbServico = "Relatório: mês " & mskdtMes.Text & If(mskcdOrgao.Text <> "99", ", órgão " & mskcdOrgao.Text, " ")
        ElseIf optOpcao(1).Value = True Then
            glbServico = "Relatório: mês " & mskdtMes.Text
        End If

        If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then

            ' Imprime is disabled for the run; sbbButtonBar_Limpa is the place in this form that
            ' enables it again.
            sbbButtonBar.ButtonEnabled("Imprime") = False
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbSQL = "SELECT DISTINCT "
            ' The organ column is added to the select, group and order lists only for the
            ' per-organ option; without it, natures from different organs fold into one row.
            If optOpcao(0).Value = True Then
                glbSQL = glbSQL & "cdOrgao,"
            End If
            glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa)" & " AS cdNaturezaDespesa,"
            ' The nature description is taken as of December 31 of the exercise year.
            glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatDespesa(idNaturezaDespesa, '12/31/" & glbExercicio & "')" & " AS dsNaturezaDespesa"
            glbSQL = glbSQL & " FROM DespesaSecundaria WHERE 1=1"
            ' When the group is not consolidated, every query restricts rows to the group's UG
            ' list; a consolidated group reads all units.
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND DespesaSecundaria.cdUnidadeGestora " & _
                      "IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            If Val(mskcdOrgao.Text) <> 99 Then
                glbSQL = glbSQL & " And cdOrgao = " & Val(mskcdOrgao.Text) & " "
            End If
            glbSQL = glbSQL & " ORDER BY "
            If optOpcao(0).Value = True Then
                glbSQL = glbSQL & "cdOrgao,"
            End If
            ' All three queries order by the same nature code expression, with organ first when
            ' requested; PreencherContainerListagem depends on that shared order.
            glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa)"

            ' Each query is built only after the previous recordset has been created, so any
            ' failure stops the chain before printing.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSSomenteLeitura, glbPlataforma, snpRelatorio)) = 0 Then

                glbSQL = "SELECT DISTINCT "
                If optOpcao(0).Value = True Then
                    glbSQL = glbSQL & "cdOrgao,"
                End If
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa) AS cdNaturezaDespesa,"
                ' Committed amounts are net of annulments: for example 1000 committed and 200
                ' annulled report as 800.
                glbSQL = glbSQL & "SUM(vlEmpenhado) - SUM(vlAnulado) AS EmpenhadoMes, " & _
                    "SUM(vlPago) AS PagoMes , SUM(vlLiquidado) as LiquidadoMes "
                glbSQL = glbSQL & "FROM DespesaSecundaria, SaldoDespesa "
                glbSQL = glbSQL & "WHERE cdDespesaSecundaria = SaldoDespesa.cdDespesa And "
                glbSQL = glbSQL & "dtMesMovimento = " & Val(mskdtMes.Text) & " "
                ' The join matches both the expense code and the UG, so one code used by several
                ' units does not mix their balances.
                glbSQL = glbSQL & " AND DespesaSecundaria.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
                If clsGrupoUnidadeGestora.Consolidado = False Then
                    glbSQL = glbSQL & " AND DespesaSecundaria.cdUnidadeGestora " & _
                      "IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If
                If mskcdOrgao.Text <> "99" Then
                    glbSQL = glbSQL & " And cdOrgao = " & Val(mskcdOrgao.Text)
                End If
                glbSQL = glbSQL & " GROUP BY "
                If optOpcao(0).Value = True Then
                    glbSQL = glbSQL & "cdOrgao,"
                End If
                glbSQL = glbSQL & "idNaturezaDespesa"
                glbSQL = glbSQL & " ORDER BY "
                If optOpcao(0).Value = True Then
                    glbSQL = glbSQL & "cdOrgao,"
                End If
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa)"

                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSSomenteLeitura, glbPlataforma, snpSaldoMes)) = 0 Then
                    glbSQL = "SELECT DISTINCT "
                    If optOpcao(0).Value = True Then
                        glbSQL = glbSQL & "cdOrgao,"
                    End If

                    glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa) AS cdNaturezaDespesa,"
                    glbSQL = glbSQL & "SUM(vlEmpenhado) - SUM(vlAnulado) AS EmpenhadoAno, SUM(vlLiquidado) as LiquidadoAno, "
                    glbSQL = glbSQL & "SUM(vlPago) AS PagoAno FROM DespesaSecundaria, SaldoDespesa "
                    glbSQL = glbSQL & "WHERE cdDespesaSecundaria = SaldoDespesa.cdDespesa And "
                    glbSQL = glbSQL & "dtMesMovimento <= " & Val(mskdtMes.Text) & " "
                    glbSQL = glbSQL & " AND DespesaSecundaria.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL = glbSQL & " AND DespesaSecundaria.cdUnidadeGestora " & _
                          "IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    If Val(mskcdOrgao.Text) <> 99 Then
                        glbSQL = glbSQL & " And cdOrgao = " & Val(mskcdOrgao.Text) & " "
                    End If
                    glbSQL = glbSQL & " GROUP BY "
                    If optOpcao(0).Value = True Then
                        glbSQL = glbSQL & "cdOrgao,"
                    End If
                    glbSQL = glbSQL & "idNaturezaDespesa "
                    glbSQL = glbSQL & "ORDER BY "
                    If optOpcao(0).Value = True Then
                        glbSQL = glbSQL & "cdOrgao,"
                    End If
                    glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa)"

                    If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSSomenteLeitura, glbPlataforma, snpSaldoAno)) = 0 Then

                        ' An empty nature list means nothing to print; the month and year
                        ' recordsets are not checked, because rows without balances are printed as
                        ' zeros.
                        If snpRelatorio.EOF Then
                            Call supSMsgBox("M1950 - Não possui registros a serem impressos!", vbExclamation)
                        Else
                            ImprimeRelatorio(mskcdUG.Text, glbDtMovimento, glbnmEstado, glbnmPrefeitura, loccdRelatorio, CShort(glbExercicio), CShort(Val(mskdtMes.Text)), optOpcao(0).Value, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora)
                        End If

                        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                        'Encerramento do recordset.
                        snpRelatorio.Close()
                        snpSaldoMes.Close()
                        snpSaldoAno.Close()

                        'Limpeza dos campos na tela e das variáveis dessa rotina.
                        supLimpaForm(Me)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        ' With unrestricted permission the default UG is the creation UG; otherwise it is the
        ' user's permitted UG, padded to four digits, so 12 becomes "0012".
        If glbPermissaoUG = 9999 Then
            'Carrega com codigo e descrição da Unidade Gestora de criação do registro
            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If

        ' The group object is reloaded from the default UG so later queries filter by it.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        loccdRelatorio = 142
        optOpcao(0).Value = True
        sbbButtonBar.ButtonEnabled("Imprime") = True
        ' Defaults to the movement date's month, which mskdtMes_Leave still accepts.
        mskdtMes.Text = CStr(Month(glbDtMovimento))
        lbldsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskdtMes.Text)))) & " de " & Year(glbDtMovimento)
        ' The organ defaults to "99", meaning all organs, and the per-organ option is selected.
        mskcdOrgao.Text = "99"
        lbldsOrgao.Caption = "99 - Todos"
        Call supVoltaCampo(mskcdUG)

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        'Comando CASE para chamar as procedures relacionadas ao botão que foi acionado.
        Try
            ' Only "Configura" has an action; any other event name does nothing.
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
                Case Else
            End Select

        Catch ex As Exception

            ' Any error from the configuration path is shown as a translated critical message
            ' instead of propagating.
            Call supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)

        End Try

    End Sub
    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick
        ' Diminuir data
        If Val(mskdtMes.Text) > 12 Then
            mskdtMes.Text = "12"
        Else
            If Val(mskdtMes.Text) > 1 Then
                mskdtMes.Text = CStr(Val(mskdtMes.Text) - 1)
            End If
        End If
        lbldsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskdtMes.Text)))) & " de " & Year(glbDtMovimento)

    End Sub
    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick
        ' Aumentar data
        If Val(mskdtMes.Text) < 12 Then
            mskdtMes.Text = CStr(Val(mskdtMes.Text) + 1)
        End If
        lbldsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskdtMes.Text)))) & " de " & Year(glbDtMovimento)

    End Sub

    ''' <summary>
    ''' Field names here are the ones PreencherContainerListagem writes; the container reaches the
    ''' report as "XML_Desdobramento".
    ''' </summary>
    Private Function CriarContainerListagem() As clsContainer
        Dim containerListagem As clsContainer = New clsContainer

        containerListagem.AddField("orgao", enuContainerDataType.CTN_INTEGER)
        containerListagem.AddField("descricaoOrgao", enuContainerDataType.CTN_STRING)
        containerListagem.AddField("nivel", enuContainerDataType.CTN_STRING)
        containerListagem.AddField("descricao", enuContainerDataType.CTN_STRING)
        containerListagem.AddField("valorEmpenhadoMes", enuContainerDataType.CTN_CURRENCY)
        containerListagem.AddField("valorEmpenhadoAno", enuContainerDataType.CTN_CURRENCY)
        containerListagem.AddField("valorLiquidadoMes", enuContainerDataType.CTN_CURRENCY)
        containerListagem.AddField("valorLiquidadoAno", enuContainerDataType.CTN_CURRENCY)
        containerListagem.AddField("valorPagoMes", enuContainerDataType.CTN_CURRENCY)
        containerListagem.AddField("valorPagoAno", enuContainerDataType.CTN_CURRENCY)

        containerListagem.Name = "desdobramentos"
        Return containerListagem
    End Function

    ''' <summary>
    ''' Merge join: one output row per nature row, while each balance recordset advances only when
    ''' its current nature code matches. Example: natures A, B, C with month balances A, C give A
    ''' its values, B zeros (C does not match and stays current), then C its values. Only the nature
    ''' code is compared, not the organ.
    ''' </summary>
    Private Sub PreencherContainerListagem(rsNatureza As DAORecordset,
                                        rsSaldoMes As DAORecordset,
                                        rsSaldoAno As DAORecordset,
                                        ByRef containerListagem As clsContainer)
        Dim codigoNaturezaSaldo As String
        Dim codigoNatureza As String
        ' Rewinds the driving recordset; the balance recordsets are read from their current
        ' position, so they must still be at their first row.
        rsNatureza.MoveFirst()
        Do While (rsNatureza.EOF = False) ' Looping principal percorre o recordset mais largo
            containerListagem.Insert()
            codigoNatureza = CStr(rsNatureza("cdNaturezaDespesa").Value)
            containerListagem.FieldByName("orgao").AsString = CStr(99)
            containerListagem.FieldByName("descricaoOrgao").AsString = "Todos"
            If optOpcao(0).Value = True Then
                containerListagem.FieldByName("orgao").AsString = CStr(rsNatureza("cdOrgao").Value)
                containerListagem.FieldByName("descricaoOrgao").AsString = funBuscaOrgaoUnidade(CInt(rsNatureza("cdOrgao").Value), 0, 9999, False)
            End If
            containerListagem.FieldByName("nivel").AsString = CStr(rsNatureza("cdNaturezaDespesa").Value)
            containerListagem.FieldByName("descricao").AsString = CStr(rsNatureza("dsNaturezaDespesa").Value)

            ' Zeros first, so a nature with no balance row in the month or year still prints with
            ' zero amounts.
            containerListagem.FieldByName("valorEmpenhadoMes").AsCurrency = 0D
            containerListagem.FieldByName("valorPagoMes").AsCurrency = 0D
            containerListagem.FieldByName("valorLiquidadoMes").AsCurrency = 0D
            containerListagem.FieldByName("valorEmpenhadoAno").AsCurrency = 0D
            containerListagem.FieldByName("valorPagoAno").AsCurrency = 0D
            containerListagem.FieldByName("valorLiquidadoAno").AsCurrency = 0D

            If rsSaldoMes.EOF = False Then
                codigoNaturezaSaldo = CStr(rsSaldoMes("cdNaturezaDespesa").Value)

                If codigoNatureza = codigoNaturezaSaldo Then
                    containerListagem.FieldByName("valorEmpenhadoMes").AsCurrency = CDec(rsSaldoMes("EmpenhadoMes").Value)
                    containerListagem.FieldByName("valorPagoMes").AsCurrency = CDec(rsSaldoMes("PagoMes").Value)
                    containerListagem.FieldByName("valorLiquidadoMes").AsCurrency = CDec(rsSaldoMes("LiquidadoMes").Value)
                    rsSaldoMes.MoveNext()
                End If
            End If

            If rsSaldoAno.EOF = False Then
                codigoNaturezaSaldo = CStr(rsSaldoAno("cdNaturezaDespesa").Value)

                If codigoNatureza = codigoNaturezaSaldo Then
                    containerListagem.FieldByName("valorEmpenhadoAno").AsCurrency = CDec(rsSaldoAno("EmpenhadoAno").Value)
                    containerListagem.FieldByName("valorPagoAno").AsCurrency = CDec(rsSaldoAno("PagoAno").Value)
                    containerListagem.FieldByName("valorLiquidadoAno").AsCurrency = CDec(rsSaldoAno("LiquidadoAno").Value)
                    rsSaldoAno.MoveNext()
                End If
            End If
            rsNatureza.MoveNext()
        Loop
    End Sub

    Private Sub ImprimeRelatorio(cdUG As String,
                                 dtMovimento As Date,
                                 dsEstado As String,
                                 dsPrefeitura As String,
                                 codigoRelatorio As Integer,
                                 exercicio As Short,
                                 mes As Short,
                                 opcao As Boolean,
                                 dsUnidadeGestora As String)

        ' The progress window cannot be cancelled.
        Dim barraProgresso As New clsProgresso
        barraProgresso.BotaoCancela = False
        barraProgresso.TipoImagem = enuImagemProgresso.Estatico
        barraProgresso.Titulo = "Aguarde"

        barraProgresso.Mensagem(1) = "Processando Dados..."

        Dim objRelatorio As clsRelatorioDesenvolvimento

        Dim containerListagem As clsContainer = CriarContainerListagem()
        PreencherContainerListagem(snpRelatorio, snpSaldoMes, snpSaldoAno, containerListagem)

        ' The period sent to the report runs from January 1 of the exercise to the last day of the
        ' chosen month.
        objRelatorio = fugCreateDevReport(CShort(codigoRelatorio),
                                          "CPRRDD142.MRT",
                                           mes,
                                           VB6Methods.CDate6(String.Format("{0}/{1}/{2}", "01", "01", exercicio)),
                                           fugRetornaUltimoDiadoMes(mes, exercicio),
                                           "",
                                           enuOrientacao.Retrato,
                                           False,
                                           0,
                                           0,
                                           #1/1/1900#)

        Dim usuarios As String = String.Empty
        ' Parameters are set and the report shown only when the signer publication returns True
        ' for this report code and UG.
        If FugPublicarAssinantesRelatorio(objRelatorio, CShort(codigoRelatorio), CShort(Val(cdUG)), usuarios) Then
            Call objRelatorio.ConfiguraVariavel("nrPaginaInicial", "1")
            ' True is the per-organ option, labelled "Resumo"; the general option is labelled
            ' "Resumo Geral".
            If opcao = True Then
                Call objRelatorio.ConfiguraVariavel("dsResumo", "Resumo")
            Else
                Call objRelatorio.ConfiguraVariavel("dsResumo", "Resumo Geral")
            End If
            Call objRelatorio.ConfiguraVariavel("dsUnidadeGestora", dsUnidadeGestora)
            Call objRelatorio.ConfiguraVariavel("dsEstado", dsEstado)
            ' The Dia slice starts at character (mes - 1) * 2 + 1: month 1 reads characters 1–2,
            ' and month 3 reads characters 5–6.
            Call objRelatorio.ConfiguraVariavel("dsPeriodo", Mid(Dia, ((mes - 1) * 2) + 1, 2) & " de " & Trim(funMesExtenso(CShort(Val(mes)))) & " de " & Year(dtMovimento))
            Call objRelatorio.ConfiguraVariavel("nmCliente", dsPrefeitura)

            Call objRelatorio.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())

            ' The progress window is hidden just before the report is shown.
            Call objRelatorio.AdicionaContainer("XML_Desdobramento", containerListagem)
            Call barraProgresso.EscondeJanela()
            Call objRelatorio.MostraRelatorio()
        End If
    End Sub

End Class
