' Maintains the RS_UnidadeOrcamentaria table, which holds one CNPJ number and one type code per
' year, órgão and unidade, and also prints it and rebuilds it by import. The user enters a year,
' then an órgão and a unidade. Leaving the unidade field loads any existing row and locks the key
' fields. Grava then inserts or updates rows inside a transaction, and Exclui deletes the loaded
' row. Years below glbExercicio are checked against the OrgaoUnidadeRestos and *Restos lookups,
' while the current year uses the live OrgaoUnidade and Orgao/Unidade lookups. Almost every
' handler overwrites shared globals such as glbSQL, glbWhere, glbItemSelect and the glbDatabase
' trio, so each step must finish using them before the next one runs.
Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports GARMETIX.Financeira.CP.Dominio

Public Class frmUnidadeOrcamentariaTCERS
    ''' <summary>
    ''' Cursor for the row of the selected key, reopened and closed by mskCdUnidade_Leave and inside
    ''' the Grava loop.
    ''' </summary>
    Private snpUnidadeOrcamentaria As DAORecordset
    ''' <summary>
    ''' Cursor over OrgaoUnidade or OrgaoUnidadeRestos rows, used by the year check and as the row
    ''' source for Grava.
    ''' </summary>
    Private snpOrgaoUnidade As DAORecordset
    ''' <summary>
    ''' Report cursor, opened by sbbButtonBar_Imprime before ImprimeTabela reads it and closed
    ''' afterwards.
    ''' </summary>
    Private snpRelatorio As DAORecordset
    ''' <summary>
    ''' Holds a Boolean in a Short: set True at the end of Form_Load and cleared by the first
    ''' Form_Paint, so the one-time setup there runs only once.
    ''' </summary>
    Private locPrimeiraVez As Short  'Indica se é a primeira vez que se executa o evento Paint

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' The report-parameter calls run while the globals point at the CP database when the entry
    ''' system is "IAcetil"; the globals are switched back to IA only after the caption is set, so
    ''' the two switches must stay around those calls.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Call subPoeHelpContexIdObjetos(Me)
        Call supTornaLabelTransparente(Me)
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDatabaseCP
            glbNomeDatabase = glbNomeDataBaseCP
            glbDataBaseODBC = glbDataBaseCPODBC

        End If

        If glbUFPrefeitura = "RS" Then
            ' For RS, layout 563 is registered twice, with "I" and with "A"; other states register
            ' only "I" and take the generic caption.
            Call funParametrosRelatorio("CPcetil", 563, 12, "I", "Unidades Orcamentárias do TCE", _
                                               "<@                                        @>   Unidades Orcamentárias do TCE                       Folha: " & _
                                               Chr(14) & "#### ", "<@                                          @> Exercício de <@                  @>", " ")
            If Not funParametrosRelatorio("CPcetil", 563, 563, "A", "Unidades Orcamentárias do TCE", _
                                           "<@                                        @>   Unidades Orcamentárias do TCE                       Folha: " & _
                                           Chr(14) & "#### ", "<@                                          @> Exercício de <@                  @>", " ") Then
            End If
        Else
            Call funParametrosRelatorio("CPcetil", 563, 12, "I", "Unidades Orcamentárias", _
                                               "<@                                        @>   Unidades Orcamentárias                              Folha: " & _
                                               Chr(14) & "#### ", "<@                                          @> Exercício de <@                  @>", " ")
            Me.Caption = "Unidades Orçamentárias"
        End If

        ' The caption set here overrides the one set above: RS gets the TCE-RS caption, and other
        ' states using Sigap get the TCE-RO caption.
        If glbUFPrefeitura = "RS" Then
            Me.Caption = "Unidades Orçamentárias TCE-RS"
        ElseIf glbUsaSigap = True Then
            Me.Caption = "Unidades Orçamentárias TCE-RO"
        End If
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDataBaseIA
            glbNomeDatabase = glbNomeDataBaseIA
            glbDataBaseODBC = glbDataBaseIAODBC
        End If

        ' Item order is the stored code: the saved idUnidOrcam is always ListIndex + 1, so "05 -
        ' RPPS (exceto Autarquia)" at index 4 is stored as 5. Reordering or inserting items would
        ' change the meaning of existing rows and of the printed type column.
        Call cbotpUnidOrcam.AddItem("01 - Prefeitura Municipal", -1)
        Call cbotpUnidOrcam.AddItem("02 - Câmara Municipal", -1)
        Call cbotpUnidOrcam.AddItem("03 - Secretaria da Educação", -1)
        Call cbotpUnidOrcam.AddItem("04 - Secretaria da Saúde", -1)
        Call cbotpUnidOrcam.AddItem("05 - RPPS (exceto Autarquia)", -1)
        Call cbotpUnidOrcam.AddItem("06 - Autarquia (exceto RPPS)", -1)
        Call cbotpUnidOrcam.AddItem("07 - Autarquia/Fund (RPPS)", -1)
        Call cbotpUnidOrcam.AddItem("08 - Fundação (exceto RPPS)", -1)
        Call cbotpUnidOrcam.AddItem("09 - Empresa Estatal Dependente", -1)
        Call cbotpUnidOrcam.AddItem("10 - Empresa Estatal Não Dependente", -1)
        Call cbotpUnidOrcam.AddItem("11 - Consórcio", -1)
        Call cbotpUnidOrcam.AddItem("12 - Outras", -1)
        cbotpUnidOrcam.ListIndex = -1
        locPrimeiraVez = True
        Me.Tag = "#LIMPAR#"
    End Sub


    Private Sub Form_Paint() Handles MyBase.Paint
        ' On the first paint, Tag is blanked only while supLimpaForm clears the controls and is
        ' then set back to "#LIMPAR#".
        If locPrimeiraVez <> False Then
            locPrimeiraVez = False
            Me.Tag = ""
            Call supLimpaForm(Me)
            Me.KeyPreview = True
            Me.Tag = "#LIMPAR#"
        End If
    End Sub

    ''' <summary>
    ''' Returns the description from OrgaoUnidadeRestos for the year typed in mskAnoEmpenho. Callers
    ''' pass unidade 0 to get the órgão name. The result is an empty string when the query cannot be
    ''' opened or finds no row, and callers treat empty as "not registered".
    ''' </summary>
    Private Function funBuscaOrgaoUnidadeRestos(parOrgao, parUnidade, parUnidadeGestora) As String
        funBuscaOrgaoUnidadeRestos = ""
        glbSQL = "Select dsOrgaoUnidade from OrgaoUnidadeRestos "
        glbSQL = glbSQL & "where cdOrgao = " & parOrgao & " and cdUnidade = " & parUnidade
        glbSQL = glbSQL & " AND dtExercicio = " & Val(mskAnoEmpenho.Text)
        Dim snpBuscaOrgaoUnidadeRestos As DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpBuscaOrgaoUnidadeRestos) Then Exit Function
        If Not snpBuscaOrgaoUnidadeRestos.EOF Then funBuscaOrgaoUnidadeRestos = snpBuscaOrgaoUnidadeRestos("dsOrgaoUnidade").Value
        snpBuscaOrgaoUnidadeRestos.Close()
    End Function
    ''' <summary>
    ''' The caller must have opened snpRelatorio and made sure it is not at EOF. Each record becomes
    ''' one 132-character line built by supMontaLinha. The loop stops early if glbRelatorioCancelado
    ''' becomes True. The column header is printed again whenever glbSaltouPagina reports a page
    ''' break.
    ''' </summary>
    Private Sub ImprimeTabela()
        Dim strLinha As String

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


        'Inicializa as variáveis do relatório
        Call subInicializaRelatorio()

        Do While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then Exit Do
            strLinha = VB6Methods.String6(132, " ")

            If glbSaltouPagina Then
                Call supImprimeLinha(" Ano               CNPJ  Unidade Orcamentária       Orgão                                   Unidade", "<N>")
            End If
            Call supMontaLinha(strLinha, VB6Methods.Format6(snpRelatorio("dtExercicio").Value, "0000", 0, 0), 4, "D", 1)
            ' Mask example: nrCNPJ 12345678000199 prints as "12.345.678/0001-99"; shorter numbers
            ' are padded with leading zeros.
            Call supMontaLinha(strLinha, VB6Methods.Format6(snpRelatorio("nrCNPJ").Value, "00\.000\.000/0000-00", 0, 0), 18, "D", 6)
            ' Turns the stored type code back into the combo text, which is why the list must
            ' already be filled; code 2 prints "02 - Câmara Municipal", cut to 25 characters.
            Call supMontaLinha(strLinha, Mid(cbotpUnidOrcam.List(snpRelatorio("idUnidOrcam").Value - 1), 1, 25), 25, "E", 26)
            ' Unidade 0 in the lookup returns the órgão name, so the órgão column reads, for
            ' example, "03-" followed by at most 35 characters of its description.
            Call supMontaLinha(strLinha, VB6Methods.Format6(snpRelatorio("cdOrgao").Value, "00", 0, 0) & "-" & Mid$(funBuscaOrgaoUnidade(snpRelatorio("cdOrgao").Value, 0, 9999, False), 1, 35), 39, "E", 53)

            Call supMontaLinha(strLinha, VB6Methods.Format6(snpRelatorio("cdUnidade").Value, "00", 0, 0) & "-" & Mid$(funBuscaOrgaoUnidade(snpRelatorio("cdOrgao").Value, snpRelatorio("cdUnidade").Value, 9999, False), 1, 35), 39, "E", 93)
            Call supImprimeLinha(strLinha, "")
            snpRelatorio.MoveNext()
        Loop
        Call ImprimeRodapeRelatorioRel()
        Call supFinalizaRelatorio(Nothing)
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub


    ''' <summary>
    ''' An empty year field is filled with the current fiscal year as soon as it receives focus.
    ''' </summary>
    Private Sub mskAnoEmpenho_Enter() Handles mskAnoEmpenho.Enter
        If mskAnoEmpenho.Text = "" Then
            mskAnoEmpenho.Text = VB.Val(glbExercicio)
        End If
    End Sub
    ''' <summary>
    ''' A year above glbExercicio is rejected. A year below it is accepted only if
    ''' OrgaoUnidadeRestos has at least one row with cdUnidade &gt; 0 for that year. The current
    ''' year passes with no query at all.
    ''' </summary>
    Private Sub mskAnoEmpenho_Leave() Handles mskAnoEmpenho.Leave
        If supValidaCampo(mskAnoEmpenho) Then
            If supCampoPreenchido(mskAnoEmpenho) Then
                If VB.Val(mskAnoEmpenho.Text) > VB.Val(glbExercicio) Then
                    Call supSMsgBox("Ano inválido!", vbInformation)
                    Call supVoltaCampo(mskAnoEmpenho)
                ElseIf VB.Val(mskAnoEmpenho.Text) < VB.Val(glbExercicio) Then
                    glbSQL = "Select * from OrgaoUnidadeRestos "
                    glbSQL = glbSQL & "WHERE cdUnidade > 0 "
                    glbSQL = glbSQL & "AND DtExercicio = " & mskAnoEmpenho.Text
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpOrgaoUnidade) Then Exit Sub
                    If snpOrgaoUnidade.EOF Then
                        snpOrgaoUnidade.Close()
                        Call supSMsgBox("Ano inválido, não existe Órgao Unidade de Restos cadastrado para este Ano!", vbInformation)
                        Call supVoltaCampo(mskAnoEmpenho)
                    Else
                        snpOrgaoUnidade.Close()
                    End If
                End If
            End If
        End If

    End Sub
    Private Sub mskCdOrgao_ButtonClick() Handles mskcdOrgao.ButtonClick

        ' Past years search the Restos órgão list filtered by year through glbWhere; the current
        ' year clears glbWhere and searches the live list.
        If mskAnoEmpenho.Text < VB.Val(glbExercicio) Then
            glbWhere = "DtExercicio = " & mskAnoEmpenho.Text
            Call funConsultaTabela("OrgaoRestos", True)
        Else
            glbWhere = ""
            Call funConsultaTabela("Orgao", True)
        End If
        ' The chosen code arrives in glbItemSelect. It is reset so that no later handler reads a
        ' stale pick, and the TAB moves focus on so the field's Leave validation runs.
        If glbItemSelect <> "" Then
            mskcdOrgao.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskCdOrgao_Leave() Handles mskcdOrgao.Leave
        If supValidaCampo(mskcdOrgao) Then
            If supCampoPreenchido(mskcdOrgao) Then
                If mskcdOrgao.Text <> "99" Then
                    If funVerificaPermissaoNegadaOrgao(VB.Val(mskcdOrgao.Text)) Then
                        Call supVoltaCampo(mskcdOrgao)
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        mskcdOrgao.Text = mskcdOrgao.Text
        If mskAnoEmpenho.Text < VB.Val(glbExercicio) Then
            ' For past years the Restos description is used, otherwise the live one; an empty
            ' result clears the code and returns focus.
            lbldsOrgao.Caption = funBuscaOrgaoUnidadeRestos(mskcdOrgao.Text, 0, 0)
        Else
            lbldsOrgao.Caption = funBuscaOrgaoUnidade(mskcdOrgao.Text, 0, 9999, False)
        End If
        If lbldsOrgao.Caption = "" Then
            Call supSMsgBox("Orgão não cadastrado", vbInformation)
            mskcdOrgao.Text = ""
            Call supVoltaCampo(mskcdOrgao)
        End If

    End Sub
    Private Sub mskCdUnidade_ButtonClick() Handles mskcdUnidade.ButtonClick

        ' An órgão is needed first, because glbWhere starts with the órgão code and the unidade
        ' search is filtered by it; past years append the year condition.
        If mskcdOrgao.Text = "" Or mskcdOrgao.Text = "0" Then
            Call supSMsgBox("Informe o código do Órgão!", vbInformation)
            Call supVoltaCampo(mskcdOrgao)
            Exit Sub
        Else
            If mskAnoEmpenho.Text < VB.Val(glbExercicio) Then
                glbWhere = mskcdOrgao.Text & " and DtExercicio = " & mskAnoEmpenho.Text
                Call funConsultaTabela("UnidadeRestos", True)
            Else
                glbWhere = mskcdOrgao.Text
                Call funConsultaTabela("Unidade", True)
            End If
        End If
        If glbItemSelect <> "" Then
            mskcdUnidade.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub
    ''' <summary>
    ''' Both codes must be valid and filled. Unidade "99" skips the lookup and the row load, but
    ''' still enables Grava and locks both key fields, so Grava then covers every unidade of the
    ''' órgão.
    ''' </summary>
    Private Sub mskCdUnidade_Leave() Handles mskcdUnidade.Leave
        If Not supValidaCampo(mskcdUnidade) Then Exit Sub
        If Not supCampoPreenchido(mskcdOrgao) Then Exit Sub
        If Not supCampoPreenchido(mskcdUnidade) Then Exit Sub

        If mskcdUnidade.Text <> "99" Then
            If funVerificaPermissaoNegadaUnidade(VB.Val(mskcdOrgao.Text), VB.Val(mskcdUnidade.Text)) Then
                Call supVoltaCampo(mskcdUnidade)
                Exit Sub
            End If
            mskcdUnidade.Text = mskcdUnidade.Text
            If mskAnoEmpenho.Text < VB.Val(glbExercicio) Then
                lbldsUnidade.Caption = funBuscaOrgaoUnidadeRestos(mskcdOrgao.Text, mskcdUnidade.Text, 0)
            Else
                lbldsUnidade.Caption = funBuscaOrgaoUnidade(mskcdOrgao.Text, mskcdUnidade.Text, 9999, False)
            End If
            If lbldsUnidade.Caption = "" Then
                Call supSMsgBox("Unidade não cadastrada", vbInformation)
                Call supVoltaCampo(mskcdUnidade)
                Exit Sub
            End If


            ' This table is read from the glbDataBaseTC database, while the órgão/unidade
            ' registers come from glbDatabaseMvto.
            glbSQL = "Select * From RS_UnidadeOrcamentaria "
            glbSQL = glbSQL & "Where cdOrgao = " & VB.Val(mskcdOrgao.Text)
            glbSQL = glbSQL & " AND cdUnidade = " & VB.Val(mskcdUnidade.Text)
            glbSQL = glbSQL & " AND DtExercicio = " & VB.Val(mskAnoEmpenho.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.snpForwardOnly, glbPlataforma, _
                snpUnidadeOrcamentaria) Then Exit Sub
            ' An existing row enables Exclui and fills the CNPJ field and the combo (stored code −
            ' 1). With no row, the fields keep their current values and a later Grava inserts.
            If Not snpUnidadeOrcamentaria.EOF Then
                sbbButtonBar.ButtonEnabled("Exclui") = True
                mskCgcUnidOrcam.Text = snpUnidadeOrcamentaria("nrCNPJ").Value
                Call supValidaCGC(mskCgcUnidOrcam)
                cbotpUnidOrcam.ListIndex = snpUnidadeOrcamentaria("idUnidOrcam").Value - 1
            End If
            snpUnidadeOrcamentaria.Close()
        End If

        ' Locking the key fields keeps Grava and Exclui working on the key that was just checked;
        ' only Limpa unlocks them.
        sbbButtonBar.ButtonEnabled("Grava") = True
        mskcdOrgao.Enabled = False
        mskcdUnidade.Enabled = False
    End Sub

    Private Sub mskCgcUnidOrcam_Leave() Handles mskCgcUnidOrcam.Leave
        mskCgcUnidOrcam.Text = mskCgcUnidOrcam.Text
        ' A zero CNPJ is blanked so the field counts as empty. The CNPJ check below runs only on a
        ' non-blank value.
        If Val(mskCgcUnidOrcam.Text) = 0 Then mskCgcUnidOrcam.Text = ""
        If Not supValidaCampo(mskCgcUnidOrcam) Then Exit Sub
        If Not supCampoPreenchido(mskCgcUnidOrcam) Then Exit Sub
        If Trim(mskCgcUnidOrcam.Text) <> "" Then
            If Not supValidaCGC(mskCgcUnidOrcam) Then
                Call supSMsgBox("CGC inválido!", vbInformation)
                Call supVoltaCampo(mskCgcUnidOrcam)
                Exit Sub
            End If
        End If
    End Sub

    '************************************************************************************************************************************************************************************************************
    'EVENTO CONSULTA
    '************************************************************************************************************************************************************************************************************
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
        ' Platform 1 addresses the TC database by name; other platforms pass its ODBC connect
        ' string instead.
        If glbPlataforma <> 1 Then
            glbConnect = glbDataBaseTCODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseTC
        End If
        glbTituloConsulta = "Unidades Orçamentárias"
        glbNomeTabela = "RS_UnidadeOrcamentaria"
        glbCampo = "DtExercicio cdOrgao cdUnidade CNPJ"
        glbNomeColunas = "[DtExercicio] [Órgão] [Unidade] [CNPJ]"
        glbRetorno = "DtExercicio cdOrgao cdUnidade"

        glbSQL = "SELECT DtExercicio, Cdorgao, CdUnidade,"
        ' Left-pads nrCNPJ with zeros to 20 characters for display, so 191 becomes seventeen zeros
        ' followed by "191".
        glbSQL = glbSQL & " ( CAST(REPLICATE(0,(20 - LEN(convert(varchar,nrCNPJ)))) + CAST(nrCNPJ AS VARCHAR) AS VARCHAR(20))) as cnpj"
        glbSQL = glbSQL & " FROM RS_UnidadeOrcamentaria "
        glbSQL = glbSQL & " ORDER BY DtExercicio, cdOrgao, cdUnidade"
        glbTamanhoColunas = "6 7 15"

        Call supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

        ' The form is cleared even when nothing was picked, which discards any half-filled entry.
        Call supLimpaForm(Me)

        If glbItemSelect <> "" Then
            ' The values come back in the order set by glbRetorno. The first two are taken with
            ' supRetiraRetorno, and the unidade is what then remains in glbItemSelect. The three
            ' TABs walk through year, órgão and unidade so their Leave handlers validate the key
            ' and load the row.
            mskAnoEmpenho.Text = supRetiraRetorno()
            mskcdOrgao.Text = supRetiraRetorno()
            mskcdOrgao.Text = VB6Methods.Format6(mskcdOrgao.Text, "00", 0, 0)
            mskcdUnidade.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call modRotinas.SendKeys("{TAB}", False)
            Call modRotinas.SendKeys("{TAB}", False)
            Call modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub
    ''' <summary>
    ''' Deletes only the row whose year, órgão and unidade match the form, inside a transaction with
    ''' multi-user locking, after the user confirms and authorization succeeds.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        On Error GoTo TrataErro
        If supConfirmaExclusao = False Then Exit Sub

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then Exit Sub
        Call sugBeginTrans()
        Call SugBloqueiaAcessoMultiUsuario()
        glbSQL = "DELETE FROM RS_UnidadeOrcamentaria "
        glbSQL = glbSQL & "WHERE cdOrgao = " & VB.Val(mskcdOrgao.Text)
        glbSQL = glbSQL & " AND cdUnidade = " & VB.Val(mskcdUnidade.Text)
        glbSQL = glbSQL & " AND DtExercicio = " & VB.Val(mskAnoEmpenho.Text)

        ' A failed DELETE is rolled back and then continues into TrataErro, which reports through
        ' sugTrataMensagensSistema and clears the form.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) Then
            Call sugRollback()
        Else
            Call sugCommitTrans()
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call supLimpaForm(Me)
            Exit Sub
        End If
TrataErro:
        Call sugRollback()
        Call sugTrataMensagensSistema("")
        Call supLimpaForm(Me)
    End Sub
    '************************************************************************************************************************************************************************************************************
    'EVENTO GRAVA
    '************************************************************************************************************************************************************************************************************
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        On Error GoTo TrataErro
        If Not supCampoPreenchido(mskcdOrgao) Then Exit Sub
        If Not supCampoPreenchido(mskcdUnidade) Then Exit Sub
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then Exit Sub

        Call sugBeginTrans()
        Call SugBloqueiaAcessoMultiUsuario()
        ' Past years draw the pairs from OrgaoUnidadeRestos, restricted to that year below; the
        ' current year uses OrgaoUnidade with no year filter.
        If mskAnoEmpenho.Text < VB.Val(glbExercicio) Then
            glbSQL = "Select * FROM OrgaoUnidadeRestos"
        Else
            glbSQL = "Select * FROM OrgaoUnidade"
        End If
        glbSQL = glbSQL & " WHERE cdUnidade > 0"
        If mskcdOrgao.Text <> "99" Then
            glbSQL = glbSQL & " AND cdOrgao = " & mskcdOrgao.Text
        End If
        If mskcdUnidade.Text <> "99" Then
            glbSQL = glbSQL & " AND cdUnidade = " & mskcdUnidade.Text
        End If
        If mskAnoEmpenho.Text < VB.Val(glbExercicio) Then
            glbSQL = glbSQL & " AND DtExercicio = " & mskAnoEmpenho.Text


        End If
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpOrgaoUnidade) Then Exit Sub
        ' For each pair, an existing row for the typed year is updated and a missing one is
        ' inserted, so running Grava again never duplicates a key.
        Do While Not snpOrgaoUnidade.EOF
            glbSQL = "SELECT * FROM RS_UnidadeOrcamentaria "
            glbSQL = glbSQL & "WHERE cdOrgao = " & snpOrgaoUnidade("cdOrgao").Value
            glbSQL = glbSQL & " AND cdUnidade = " & snpOrgaoUnidade("cdUnidade").Value
            glbSQL = glbSQL & " AND DtExercicio = " & mskAnoEmpenho.Text

            ' Any failed query rolls back and jumps to TrataErro, so pairs already written in this
            ' pass are undone together with the failing one.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpUnidadeOrcamentaria) Then
                Call sugRollback()
                GoTo TrataErro
            Else
                If snpUnidadeOrcamentaria.EOF Then
                    glbSQL = "INSERT INTO RS_UnidadeOrcamentaria ("
                    glbSQL = glbSQL & "DtExercicio, cdOrgao, cdUnidade, nrCNPJ, idUnidOrcam) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & VB.Val(mskAnoEmpenho.Text)
                    glbSQL = glbSQL & ", " & snpOrgaoUnidade("cdOrgao").Value
                    glbSQL = glbSQL & ", " & snpOrgaoUnidade("cdUnidade").Value
                    glbSQL = glbSQL & ", " & mskCgcUnidOrcam.Text
                    ' Stores the type code as ListIndex + 1, matching the combo order above.
                    glbSQL = glbSQL & ", " & cbotpUnidOrcam.ListIndex + 1
                    glbSQL = glbSQL & ")"
                Else
                    glbSQL = "UPDATE RS_UnidadeOrcamentaria SET "
                    glbSQL = glbSQL & "nrCNPJ = " & mskCgcUnidOrcam.Text
                    glbSQL = glbSQL & ", idUnidOrcam = " & cbotpUnidOrcam.ListIndex + 1
                    glbSQL = glbSQL & " WHERE DtExercicio = " & VB.Val(mskAnoEmpenho.Text)
                    glbSQL = glbSQL & " AND cdOrgao = " & snpOrgaoUnidade("cdOrgao").Value
                    glbSQL = glbSQL & " AND cdUnidade = " & snpOrgaoUnidade("cdUnidade").Value
                End If
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) Then
                    Call sugRollback()
                    snpUnidadeOrcamentaria.Close()
                    GoTo TrataErro
                End If

                snpUnidadeOrcamentaria.Close()

                ' The cursor advances only after the write for the current pair succeeds.
                snpOrgaoUnidade.MoveNext()
            End If
        Loop
        snpOrgaoUnidade.Close()


        ' The commit happens once, after every pair has been processed.
        Call sugCommitTrans()
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Call supLimpaForm(Me)
        Exit Sub
TrataErro:
        Call sugRollback()
        Call sugTrataMensagensSistema("")
        Call supLimpaForm(Nothing)
    End Sub
    '************************************************************************************************************************************************************************************************************
    'EVENTO IMPRIME
    '************************************************************************************************************************************************************************************************************
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        sbbButtonBar.ButtonEnabled("Imprime") = False
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbSQL = "SELECT * FROM RS_UnidadeOrcamentaria"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpRelatorio) Then Exit Sub
        ' An empty table shows a message instead of calling ImprimeTabela, which needs at least
        ' one record.
        If snpRelatorio.EOF Then
            Call supSMsgBox("Não possui registros a serem impressos!", vbExclamation)
        Else
            Call ImprimeTabela()
        End If
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        snpRelatorio.Close()
        sbbButtonBar.ButtonEnabled("Imprime") = True
        Call supLimpaForm(Me)
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        mskcdOrgao.Text = ""
        lbldsOrgao.Caption = "99 - Todos"
        mskcdUnidade.Text = ""
        lbldsUnidade.Caption = "99 - Todas"
        mskCgcUnidOrcam.Text = ""
        cbotpUnidOrcam.ListIndex = 0

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        mskcdOrgao.Enabled = True
        mskcdUnidade.Enabled = True

        Call supVoltaCampo(mskAnoEmpenho)
    End Sub
    ''' <summary>
    ''' For "IAcetil" and "ORcetil", the globals point at the CP database while
    ''' supInicializaRelatorio prepares layout 563 with state, prefeitura and year as header fields.
    ''' They are switched back to IA or OR only when that call returns True.
    ''' </summary>
    Private Sub subInicializaRelatorio()
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDatabaseCP
            glbNomeDatabase = glbNomeDataBaseCP
            glbDataBaseODBC = glbDataBaseCPODBC
        ElseIf SISTEMA_ENTRADA = "ORcetil" Then
            glbDatabase = glbDatabaseCP
            glbNomeDatabase = glbNomeDataBaseCP
            glbDataBaseODBC = glbDataBaseCPODBC
        End If

        If supInicializaRelatorio(563, "<@" & glbnmEstado & "@>" & "<@" & glbnmPrefeitura & "@>" & "<@" & VB.Val(glbExercicio) & "@>", Nothing) Then
            If SISTEMA_ENTRADA = "IAcetil" Then
                glbDatabase = glbDataBaseIA
                glbNomeDatabase = glbNomeDataBaseIA
                glbDataBaseODBC = glbDataBaseIAODBC
            ElseIf SISTEMA_ENTRADA = "ORcetil" Then
                glbDatabase = glbDataBaseOR
                glbNomeDatabase = glbNomeDataBaseOR
                glbDataBaseODBC = glbDataBaseORODBC
            End If
        End If
    End Sub

    ''' <summary>
    ''' The button bar's extra events arrive by name; "Importa" is the only one handled.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal name As String) Handles sbbButtonBar.OutrosEventos
        If name = "Importa" Then
            Call subImportaDados()
        End If
    End Sub
#Region " Rotinas Para Importação "
    ''' <summary>
    ''' Removes the last character of glbPrefixoPPA and appends (glbExercicio − 2001), "_CPI" and
    ''' (glbExercicio − 1). For example, prefix "BASE1" with exercise 2025 gives "BASE24_CPI2024",
    ''' used as the previous year's database name.
    ''' </summary>
    Private Function funMontaPrefixoBaseAnterior() As String
        funMontaPrefixoBaseAnterior = Mid$(glbPrefixoPPA, 1, VB6Methods.Len6(glbPrefixoPPA) - 1) & _
                                     CStr(glbExercicio - 2001) & "_CPI" & CStr(glbExercicio - 1)
    End Function

    ''' <summary>
    ''' The dialog defaults to No. Import is allowed only after Yes and when the previous year's
    ''' database exists.
    ''' </summary>
    Private Function funPodeImportar() As Boolean
        Dim mResp As Integer
        mResp = supFMsgBox("Deseja importar as informações do exercício anterior e o cadastro de Classificação Institucional atual?" & vbNewLine & vbNewLine & _
                           "Os cadastros existentes serão excluídos.", vbYesNo + vbQuestion + vbDefaultButton2, 0)
        If mResp <> vbYes Then
            funPodeImportar = False
            Exit Function
        End If
        If Not fugExisteBancoDadosExercicioInformado(glbExercicio - 1) Then
            Call supSMsgBox("Não foi localizada a base de dados do exercício de " & CStr(glbExercicio - 1) & ". Importação interrompida.", vbInformation)
            funPodeImportar = False
            Exit Function
        End If

        funPodeImportar = True
    End Function
    ''' <summary>
    ''' Deletes every row of the table, whatever its DtExercicio, so import fully replaces the
    ''' contents.
    ''' </summary>
    Private Function funApagaTodoCadastroExercicio() As Boolean
        funApagaTodoCadastroExercicio = supExecutaSQL("DELETE FROM RS_UnidadeOrcamentaria", 512, glbDataBaseTCODBC)
    End Function
    ''' <summary>
    ''' The container targets RS_UnidadeOrcamentaria in the TC database, keyed on year, órgão and
    ''' unidade, with the enuUpdateInsert service and a progress bar.
    ''' </summary>
    Private Sub subCriaObjetoInsercao(ByRef parInsereTabela As clsContainerDB)
        parInsereTabela = New clsContainerDB
        parInsereTabela.Inicializar("RS_UnidadeOrcamentaria", enuBancoFinanceira.TC, TipoParametro.dbSeeChanges)
        parInsereTabela.CamposChave = "dtExercicio,cdOrgao,cdUnidade"
        parInsereTabela.Servico = enumContainerDBServico.enuUpdateInsert
        parInsereTabela.UsaBarraProgresso = True
        parInsereTabela.DescricaoBarraProgresso = "Inserindo dados importados"
    End Sub
    ''' <summary>
    ''' Empties the container's data first, then loads the previous year's table from the database
    ''' named by funMontaPrefixoBaseAnterior through a three-part name.
    ''' </summary>
    Private Function funSelecionaCadastroAnterior(ByRef parInsereTabela As clsContainerDB) As Boolean
        Dim lSQL As String = ""
        parInsereTabela.Data.DeleteAll()
        lSQL = "SELECT * FROM " & funMontaPrefixoBaseAnterior() & ".dbo.RS_UnidadeOrcamentaria"
        funSelecionaCadastroAnterior = parInsereTabela.Data.LoadFromSQL(lSQL, Nothing, 0, False)
    End Function
    ''' <summary>
    ''' Takes the current classification from OrgaoUnidade, stamped with glbExercicio as the year,
    ''' and keeps only rows with a non-empty nrCNPJ. The stored idUnidOrcam is shifted by one, so a
    ''' source value of 0 becomes code 1.
    ''' </summary>
    Private Function funSelecionaClassificacaoInstitucional(ByRef parInsereTabela As clsContainerDB) As Boolean
        Dim lSQL As String = ""
        lSQL = "SELECT " & CStr(glbExercicio) & " dtExercicio"
        lSQL &= "      , cdOrgao"
        lSQL &= "      , cdUnidade"
        lSQL &= "      , nrCNPJ"
        lSQL &= "      , idUnidOrcam + 1 idUnidOrcam"
        lSQL &= " FROM OrgaoUnidade"
        lSQL &= " WHERE nrCNPJ <> '' "
        funSelecionaClassificacaoInstitucional = parInsereTabela.Data.LoadFromSQL(lSQL, glbDatabaseMvtoODBC, 512, True)
    End Function
    Private Function funInsereDadosImportados(ByRef parInsereTabela As clsContainerDB) As Boolean
        funInsereDadosImportados = parInsereTabela.Executar()

    End Function
    ''' <summary>
    ''' The steps run in a fixed order: confirm, begin the transaction, build the container, delete
    ''' everything, load the previous year, load the current classification, then execute. Any False
    ''' result raises the current Err, and the Catch rolls back and reports. The commit and the
    ''' success message come only after the container has run.
    ''' </summary>
    Private Sub subImportaDados()
        If Not funPodeImportar() Then Exit Sub
        Dim lInsereTabela As clsContainerDB
        Try
            Call sugBeginTrans()
            subCriaObjetoInsercao(lInsereTabela)
            If Not funApagaTodoCadastroExercicio() Then
                Err.Raise(Err.Number, Err.Source, Err.Description)
            End If
            If Not funSelecionaCadastroAnterior(lInsereTabela) Then
                Err.Raise(Err.Number, Err.Source, Err.Description)
            End If
            If Not funSelecionaClassificacaoInstitucional(lInsereTabela) Then
                Err.Raise(Err.Number, Err.Source, Err.Description)
            End If
            If Not funInsereDadosImportados(lInsereTabela) Then
                Err.Raise(Err.Number, Err.Source, Err.Description)
            End If
            Call sugCommitTrans()
            Call supSMsgBox("Processo concluído com sucesso.", vbInformation)
            Call supLimpaForm(Nothing)
        Catch ex As Exception
            Call sugRollback()
            Call sugTrataMensagensSistema("")
        End Try
    End Sub
#End Region

End Class
