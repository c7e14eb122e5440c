' Handles the print button of an accounting-integration statement. Before it generates anything it
' checks the form: the calculation type, the date range, whether the payroll is closed and the
' totalization level, and for a break organogram it finds where the "Local Contábil" level sits.
' It then selects employees, possibly into a snapshot work table, and builds temporary work
' tables. Next it runs either the provision step or the zero-account check, and it generates the
' entries into MovimentoContabilidade or MovimentoContabilidadeProv before printing. The
' module-level names locTabelaWork, locTabelaWorkSele, GlbSnpFuncionario and
' LocCdOrganogramaContabil are shared between these steps and FimGeracao, which closes and drops
' what generation opened. glbParametro is reused for several unrelated values along the way.
Imports GP.Dominio
Imports SUControls
Imports SULibrary
Imports VBLibrary
Partial Public Class clrDemonstrativoIntegracao
    Inherits SUControlador



#Region "Botao Imprime"
    ''' <summary>
    ''' Control moves through labels. R0 re-enters generation, FIM1 skips to checking the existing
    ''' movement table and printing it, and ERRO handles errors raised once On Error is switched on
    ''' further down.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim locPosicao As Short
        Dim snp As DAORecordset
        Dim locIndice As Short

        Dim strLotacao As String = ""
        Dim strLote As String = ""
        Dim locSQL As String = ""

        If Not supCampoPreenchido(cboTipoCalculo) Then Exit Sub

        ' Both dates are formatted as yyyy/mm/dd so that comparing the strings gives chronological
        ' order. Year comes first, then month, then day, so the text order matches the calendar.
        If VB6Methods.Format6(mskdtAte.FormattedText, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(mskdtDe.FormattedText, "yyyy/mm/dd", 0, 0) Then
            supSMsgBox("Data (Até) menor que Data (De).", vbExclamation + vbOKOnly)
            supVoltaCampo(mskdtAte)
            Return
        End If

        ' The open-payroll warning applies only when three things hold: the calculation is not
        ' closed, glbDtRef ("01/MM/YYYY") falls in the month of either date, and the type is Folha
        ' Mensal. With filter option "T" the run stops; otherwise the user may go on.
        If Not VerificaCalculoFechado(0, 9) _
        And (glbDtRef = "01/" & VB6Methods.Format6(mskdtDe.FormattedText, "MM/YYYY", 0, 0) Or glbDtRef = "01/" & VB6Methods.Format6(mskdtAte.FormattedText, "MM/YYYY", 0, 0)) _
        And cboTipoCalculo.ListIndex = Procura_listindex(cboTipoCalculo, "Folha Mensal") Then
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                supSMsgBox("Não existe Cálculo Total Fechado.", vbExclamation + vbOKOnly)
                Exit Sub
            ElseIf supFMsgBox("Folha não fechada. Deseja continuar?", vbExclamation + vbYesNo, 0) = vbNo Then
                Exit Sub
            End If
        End If

        If dadosSelecaoFuncionario.nrNivelTotalizacao = 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        ' Organogram codes above 100 take the break (quebra) path. That path needs the character
        ' position of the Local Contábil level inside cdLotacao.
        LocCdOrganogramaContabil = CShort(Val(BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "cdOrganogramaContabil", "")))

        If LocCdOrganogramaContabil > 100 Then

            ' The highest cdOrganogramaQuebra row comes first, and its cdNivelQuebra goes into
            ' glbParametro. If there is no such row, glbParametro stays "0" and the next query is
            ' not restricted.
            locSQL = " SELECT * " & vbNewLine
            locSQL = locSQL & "                          FROM Nivel" & vbNewLine
            locSQL = locSQL & "                         WHERE cdOrganograma ={0}" & vbNewLine
            locSQL = locSQL & "                           AND cdOrganogramaQuebra > 0" & vbNewLine
            locSQL = locSQL & "                         ORDER BY cdOrganogramaQuebra DESC"

            locSQL = String.Format(locSQL, LocCdOrganogramaContabil)

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Normal, glbPlataforma, snp) Then
                GoTo ERRO
            End If

            glbParametro = "0"
            If Not snp.EOF Then
                glbParametro = snp("cdNivelQuebra").Value
            End If
            snp.Close()

            ' Lists the levels in cdNivel order. When a break level exists, only levels with no
            ' break or with that break level are kept.
            locSQL = " SELECT * " & vbNewLine
            locSQL = locSQL & "                          FROM Nivel" & vbNewLine
            locSQL = locSQL & "                         WHERE cdOrganograma = {0}"

            locSQL = String.Format(locSQL, LocCdOrganogramaContabil)

            If Val(glbParametro) > 0 Then
                locSQL = locSQL & "   AND (cdNivelQuebra = 0 OR cdNivelQuebra = " & Val(glbParametro) & ")"
            End If
            locSQL = locSQL & " ORDER BY cdNivel "

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Normal, glbPlataforma, snp) Then
                GoTo ERRO
            End If

            ' Each level before Local Contábil overwrites glbParametro with its own stripped mask.
            ' The length of the last one plus 1 is where Local Contábil starts. Example: a
            ' stripped mask of 4 characters gives locPosicao 5, so Mid(cdLotacao, 5, 6) is used
            ' below.
            glbParametro = ""
            Do While Not snp.EOF
                If snp("dsNivel").Value = "Local Contábil" Then
                    locPosicao = VB6Methods.Len6(glbParametro) + 1
                    Exit Do
                Else
                    glbParametro = supTiraMascara(CStr(snp("dsMascara").Value), glbItemSelect)
                End If
                snp.MoveNext()
            Loop
            snp.Close()

            ' locPosicao stays 0 when no level is named "Local Contábil", and the run cannot
            ' continue.
            If locPosicao = 0 Then
                supSMsgBox("Local Contábil deve estar no Organograma Contábil.", vbExclamation + vbOKOnly)
                Exit Sub
            End If

        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' glbParametro now holds the organogram code as text, replacing the mask used above.
        glbParametro = BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "cdOrganogramaContabil", "")

        ' When filtering by organogram with no exclusions, the totalization level is capped at the
        ' organogram's own level.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" And dadosSelecaoFuncionario.inSelecionaExceto = 0 Then
            If (dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelOrganograma) Then
                dadosSelecaoFuncionario.nrNivelTotalizacao = dadosSelecaoFuncionario.nrNivelOrganograma
            End If
        End If

        locTotal = 0

        locSQL = " SELECT * " & vbNewLine
        locSQL = locSQL & "                      FROM TipoClassificacaoContabil" & vbNewLine
        locSQL = locSQL & "                     WHERE cdTipoIntegracao   = {0}" & vbNewLine
        locSQL = locSQL & "                       AND inObrigacaoEmpresa = 'S'"

        locSQL = String.Format(locSQL, Val(mskcdtipointegracao.Text))

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Normal, glbPlataforma, snpWork) Then
            GoTo ERRO
        End If

        ' Column 0 of the second dimension is never filled; each obligation row takes the next
        ' column from 1. Row 1 holds the code, row 2 the description and row 3 the column number
        ' times 2. Example: the third type gets 6. At ten types the column reaches 10 > 9, and the
        ' run stops with the limit of 18 (9 × 2) in the message.
        ReDim LocTipoObrigacao(7, 0)

        Do While Not snpWork.EOF
            ReDim Preserve LocTipoObrigacao(7, VB6ArrayMethods.UBound6(LocTipoObrigacao, 2) + 1)
            LocTipoObrigacao(1, VB6ArrayMethods.UBound6(LocTipoObrigacao, 2)) = snpWork("CdTipoClassificacao").Value
            LocTipoObrigacao(2, VB6ArrayMethods.UBound6(LocTipoObrigacao, 2)) = snpWork("dsTipoClassificacao").Value
            LocTipoObrigacao(3, VB6ArrayMethods.UBound6(LocTipoObrigacao, 2)) = VB6ArrayMethods.UBound6(LocTipoObrigacao, 2) * 2

            If VB6ArrayMethods.UBound6(LocTipoObrigacao, 2) > 9 Then
                supSMsgBox("Máximo de Seq. de Contas para Obrigações Patronais é 18.", vbExclamation + vbOKOnly)
                snpWork.Close()
                Exit Sub
            End If
            snpWork.MoveNext()
        Loop
        snpWork.Close()

        ' snpOrganograma is left open on purpose, because its dsMascara is read later in the
        ' ProcessaFichaFinanceira call.
        locSQL = "SELECT * FROM TipoIntegracao WHERE cdTipoIntegracao =" & Val(mskcdtipointegracao.Text)
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Normal, glbPlataforma, snpTipoIntegracao) Then
            Exit Sub
        End If

        If Not snpTipoIntegracao.EOF Then
            locSQL = "SELECT * FROM Organograma WHERE CdOrganograma = " & snpTipoIntegracao("cdOrganogramaContabil").Value
            snpTipoIntegracao.Close()
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Normal, glbPlataforma, snpOrganograma) Then
                supSMsgBox("Erro na leitura do Organograma.", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            If snpOrganograma.EOF Then
                supSMsgBox("Organograma Contábil do Tipo de Integração não encontrado.", vbExclamation + vbOKOnly)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If
        snpTipoIntegracao.Close()

        LocInTotalFilial = CShort(Val(BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "inTotalFilial", "")))

        lblmsg.Caption = "Aguarde... Selecionando Movimento"

        If supAmbienteDesktop() Then CObj(lblmsg).ForeColor = System.Drawing.Color.Blue 'Const Novo10 - definir forecolor.

        ' Length of the lotação mask at the chosen totalization level.
        locTamanhoMascaraAux = VB6Methods.Len6(Monta_Lotacao(LocCdOrganogramaContabil, dadosSelecaoFuncionario.nrNivelTotalizacao))

        ' A checked chkFolha writes to MovimentoContabilidade; otherwise the entries go to the
        ' provisioned table.
        If chkFolha.Value = 1 Then
            LocNomeTabela = "MovimentoContabilidade"
        Else
            LocNomeTabela = "MovimentoContabilidadeProv"
        End If

        ' Declining does not cancel the print. FIM1 prints whatever the movement table already
        ' holds.
        If supFMsgBox("Gera Movimento de Integração Contábil." & vbCr & vbCr & _
        "Confirma a geração?", vbYesNo + vbQuestion, 0) = vbNo Then GoTo FIM1

' Re-entry point, used when FIM1 finds no movement table and the user asks to generate it.
R0:

        ' Employees are read straight from Funcionario unless one of these holds: the end date's
        ' month differs from the reference month, or cedência or função selection is on. Any of
        ' these needs a snapshot work table.
        locTabelaWorkSele = "Funcionario"

        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The name is "Work1" plus the Timer value (seconds since midnight) formatted to six
            ' digits, so runs started at different seconds get different tables.
            locTabelaWorkSele = "Work1" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(locTabelaWorkSele, dadosSelecaoFuncionario, False, False, False)
        End If

        locSQL = "SELECT cdMatricula" & vbNewLine
        locSQL = locSQL & "                         ,sqContrato" & vbNewLine
        locSQL = locSQL & "                         ,Funcionario.cdLocal" & vbNewLine
        locSQL = locSQL & "                         ,cdLocalContabil" & vbNewLine
        locSQL = locSQL & "                         ,cdFilial" & vbNewLine
        locSQL = locSQL & "                         ,cdTipoCargoEmprego " & vbNewLine
        locSQL = locSQL & "                    FROM Funcionario, "

        ' A break organogram joins the per-user TMPSELECAOMATRICULAQUEBRA rows, keyed by
        ' glbCdUsuario and glbNrUsuario. Otherwise Lotacao is joined on cdLocal within the
        ' contábil organogram.
        If LocCdOrganogramaContabil > 100 Then
            locSQL = locSQL & " Lotacao, TMPSELECAOMATRICULAQUEBRA "
        Else
            locSQL = locSQL & " Lotacao "
        End If

        If LocCdOrganogramaContabil > 100 Then
            locSQL = locSQL & String.Format(" WHERE cdMatriculaTMP    = cdMatricula" & vbNewLine & _
                                            "                           AND sqContratoTMP     = sqContrato" & vbNewLine & _
                                            "                           AND cdUsuario         = {0}" & vbNewLine & _
                                            "                           AND nrUsuario         = {1}" & vbNewLine & _
                                            "                           AND Lotacao.cdLotacao = TMPSELECAOMATRICULAQUEBRA.cdLotacaoQuebra", glbCdUsuario, glbNrUsuario)
        Else
            locSQL = locSQL & String.Format(" WHERE Lotacao.cdOrganograma = {0}" & vbNewLine & _
                                            "                           AND Lotacao.cdLocal       = Funcionario.cdLocal", LocCdOrganogramaContabil)
        End If

        If LocCdOrganogramaContabil > 100 Then
            ' This has to fill the temporary break table before the query below runs against it.
            GERATMPSELECAOMATRICULAQUEBRA(locTabelaWorkSele, LocCdOrganogramaContabil, dadosSelecaoFuncionario, False)
        End If

        locSQL = locSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

        ' With a snapshot table, its name replaces Funcionario inside the finished SQL.
        If locTabelaWorkSele <> "Funcionario" Then _
            locSQL = subTabWorkFuncionarioSubstituicao(locTabelaWorkSele, locSQL)

        If Not supCreateRecordset(locSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.Filtrado, glbPlataforma, GlbSnpFuncionario) Then
            Exit Sub
        End If

        ' VerificaCriticas sets LocIntOk. A false value stops the run with the cursor and message
        ' reset.
        VerificaCriticas()

        If Not LocIntOk Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            lblmsg.Caption = ""
            Exit Sub
        End If

        If supAmbienteDesktop() Then pnlPercentual.FloodPercent = 0 'Const Novo16

        ' Unlike locTamanhoMascaraAux, this length uses locNivelInteg.
        LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(LocCdOrganogramaContabil, locNivelInteg))

        ' A second Timer-named work table; it holds the work sheet built by CriaFichaTrabalho.
        locTabelaWork = "Work2" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        CriaTabelaTemp_Contabil(LocNomeTabela)

        CriaFichaTrabalho(locTabelaWork, locTabelaWorkSele, Val(mskcdtipointegracao.Text), locTpCalculo, cboSqCalculo.Text, mskdtDe.FormattedText, mskdtAte.FormattedText, optDtCompetencia.Value, CInt(CBool(chkFolha.Value)), LocCdOrganogramaContabil, dadosSelecaoFuncionario)

        'NA INTEGRAÇÃO CONTABIL PROVISIONADA
        If chkProvisao.Value = 1 Then

            If supAmbienteDesktop() Then pnlPercentual.Visible = True

            GravaProvisao()

        Else
            ' When ContasZeradasIC reports zeroed accounts, the user must confirm. Refusing runs
            ' FimGeracao and stops.
            If ContasZeradasIC(locTabelaWork, mskcdtipointegracao.Text, locTpCalculo, optDtCompetencia.Value, mskdtDe.FormattedText, mskdtAte.FormattedText, cboSqCalculo.Text) = True Then

                If supFMsgBox("Continua processo de Integração Contábil. Confirma geração?", vbYesNo + vbQuestion, 0) = vbYes Then
                Else
                    FimGeracao()
                    Exit Sub
                End If

            End If

        End If


        ' Builds a comma list of lotações from each non-empty selection prefix. Below 100 it
        ' collects cdLocalContabil values. Otherwise it collects the 6-character segment at
        ' locPosicao, skipping one already present. A final "0" closes the list, for example
        ' "12,15,0".
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" And dadosSelecaoFuncionario.inSelecionaExceto = 0 Then
            If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1) > 0 Then
                For locIndice = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
                    If dadosSelecaoFuncionario.SelecaoLotacao(locIndice) <> "" Then
                        locSQL = " SELECT * " & vbNewLine
                        locSQL = locSQL & "                                      FROM Lotacao" & vbNewLine
                        locSQL = locSQL & "                                     WHERE cdOrganograma = {0}" & vbNewLine
                        ' "*" is the Jet/DAO LIKE wildcard, so this matches every cdLotacao
                        ' starting with the selected prefix. Single quotes are doubled below.
                        locSQL = locSQL & "                                       AND cdLotacao LIKE '{1}*'"

                        locSQL = String.Format(locSQL, LocCdOrganogramaContabil, Replace(dadosSelecaoFuncionario.SelecaoLotacao(locIndice), "'", "''"))

                        If LocCdOrganogramaContabil < 100 Then
                            locSQL = locSQL & "   AND cdLocalContabil > 0"
                        End If

                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Normal, glbPlataforma, snp) Then
                            GoTo ERRO
                        End If

                        Do While Not snp.EOF
                            If LocCdOrganogramaContabil < 100 Then
                                strLotacao = strLotacao & snp("cdLocalContabil").Value & ","
                            Else
                                If InStr(strLotacao, Mid(snp("cdLotacao").Value, locPosicao, 6)) = 0 Then
                                    strLotacao = strLotacao & Mid(snp("cdLotacao").Value, locPosicao, 6) & ","
                                End If
                            End If
                            snp.MoveNext()
                        Loop
                        snp.Close()
                    End If
                Next

                strLotacao = strLotacao & "0"

            End If
        End If

        ' A third Timer-named table, passed as the batch to the account and entry generation.
        strLote = "Work3" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        ' Errors are routed to ERRO only from here on. Earlier failures of supCreateRecordset jump
        ' there explicitly.
        On Error GoTo ERRO

        lblmsg.Caption = "Aguarde... Atualizando Contas Retenção"

        GeraTabelaContasContabeis_Contabil(strLote, LocUsaCopias, mskcdtipointegracao.Text, locTabelaWork)

        lblmsg.Caption = "Aguarde... Gerando Lançamentos"

        ProcessaFichaFinanceira(locTabelaWork, strLote, LocNomeTabela, LocCdOrganogramaContabil, mskcdtipointegracao.Text, optDtCompetencia.Value, mskdtDe.FormattedText, mskdtAte.FormattedText, cboSqCalculo.Text, locTpCalculo, LocInTotalFilial, LocTamanhoMascara, snpOrganograma("dsMascara").Value, True)

        ' Only names containing "Work" are dropped, so the permanent tables are never deleted
        ' here.
        If InStr(strLote, "Work") > 0 Then
            subTabWorkFuncionarioDelecao(strLote)
        End If

        If InStr(locTabelaWork, "Work") > 0 Then
            subTabWorkFuncionarioDelecao(locTabelaWork)
        End If

        lblmsg.Caption = ""

FIM1:

        ' The select is run with option 128 and its result is read as a code. "3078" or "208" are
        ' handled as "no movement table", which offers to regenerate through R0.
        locSQL = "SELECT * FROM " & LocNomeTabela

        glbParametro = supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Normal, glbPlataforma)

        If (glbParametro = "3078") Or (glbParametro = "208") Then
            If supFMsgBox("Não existe Movimento de Integração Contábil." & vbCr & vbCr & _
             "Confirma a geração?", vbYesNo + vbQuestion, 0) = vbYes Then
                GoTo R0
            End If
            FimGeracao()
            Exit Sub
        Else
            ' The report is skipped when glbRelatorioCancelado is set, but cleanup still runs.
            If Not glbRelatorioCancelado Then ImprimeRelatorio1()
        End If

        FimGeracao()

        Exit Sub

' Resets the UI first. A supVerificaErro result of 1 retries the failing statement, 2 falls
' through to clearing the form, and anything else just exits.
ERRO:
        If supAmbienteDesktop() Then pnlPercentual.Visible = False 'Const Novo17
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        lblmsg.Caption = ""
        InstanciaProgressoDestroi()

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select

        supLimpaForm(MyBase.Form)

    End Sub

    ''' <summary>
    ''' Resume Next lets every cleanup step run even when GlbSnpFuncionario was never opened or the
    ''' progress instance is already gone. The snapshot table is dropped only if one was created.
    ''' </summary>
    Private Sub FimGeracao()

        On Error Resume Next

        GlbSnpFuncionario.Close()

        InstanciaProgressoDestroi()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        lblmsg.Caption = ""

        If supAmbienteDesktop() Then pnlPercentual.Visible = False 'Const Novo17

        If locTabelaWorkSele <> "Funcionario" Then subTabWorkFuncionarioDelecao(locTabelaWorkSele)

    End Sub
#End Region

    ''' <summary>
    ''' Resets the fields; the date boxes stay disabled and are filled only from the selection
    ''' screen or by Limpa_Form.
    ''' </summary>
    Private Sub LimpaCampos()
        mskcdtipointegracao.Text = ""
        mskcdtipointegracao.Description = ""
        mskdtDe.Text = ""
        mskdtAte.Text = ""
        mskcdtipointegracao.Enabled = True
        mskdtDe.Enabled = False
        mskdtAte.Enabled = False
        optDtCompetencia.Value = True
        supVoltaCampo(mskcdtipointegracao)
    End Sub


    Public Sub sbbButtonBar_Limpa()

        Try

            LimpaCampos()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets which options the employee selection screen shows, opens it, then copies back the
    ''' chosen dates.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inOrganogramaQuebra = -1

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            mskdtDe.Text = dadosSelecaoFuncionario.dtDe
            mskdtAte.Text = dadosSelecaoFuncionario.dtAte

            ' In provision mode, the provision frame is shown only when the provision start month
            ' equals the month of the De date.
            If chkProvisao.Value = 1 Then

                If VB6Methods.Format6(LocdtInicioProvisao, "yyyy/mm", 0, 0) = VB6Methods.Format6(mskdtDe.FormattedText, "yyyy/mm", 0, 0) Then
                    frmProvisao.Visible = True
                Else
                    frmProvisao.Visible = False
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Drops the Work2 table; a failure is ignored.
    ''' </summary>
    Private Sub DestroiTabelaTemp()
        If Not supCreateRecordset("DROP TABLE " & locTabelaWork, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Loads the default integration type (inIntegracaoPadrao = -1, the VB True value) with its
    ''' organogram and totalization level. It also sets the default dates and calculation type.
    ''' </summary>
    Private Sub Limpa_Form()

        Dim snp As DAORecordset

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT * FROM TipoIntegracao WHERE inIntegracaoPadrao = -1", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Normal, glbPlataforma, snp) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not snp.EOF Then
                mskcdtipointegracao.Text = snp("CdTipoIntegracao").Value
                mskcdtipointegracao.Description = snp("dsTipoIntegracao").Value
                dadosSelecaoFuncionario.cdOrganograma = snp("cdOrganogramaContabil").Value
                dadosSelecaoFuncionario.nrNivelTotalizacao = snp("NrNivelIntegracao").Value
            End If

            ' Break organograms need GeraOrganogramaQuebra run before selection.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                GeraOrganogramaQuebra()
            End If

            If VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) Then
                mskdtDe.Text = dadosSelecaoFuncionario.dtDe
                mskdtAte.Text = dadosSelecaoFuncionario.dtAte
            Else
                ' With no valid selection dates, the range is the reference month. Adding one
                ' month and subtracting one day gives the month's last day, for example the 30th
                ' for a 30-day month.
                mskdtDe.Text = glbDtRef
                mskdtAte.Text = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))
                dadosSelecaoFuncionario.dtDe = mskdtDe.Text
                dadosSelecaoFuncionario.dtAte = mskdtAte.Text
            End If

            cboTipoCalculo.ListIndex = Procura_listindex(cboTipoCalculo, "Folha Mensal")
            mskcdtipointegracao.Enabled = True
            mskdtDe.Enabled = False
            mskdtAte.Enabled = False
            optDtCompetencia.Value = True

            ' Focus is not moved while the form is still loading.
            If LocLoading = False Then supVoltaCampo(mskcdtipointegracao)

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            ' Finally closes the recordset on every path, including the Exit Sub inside Try.
            If snp IsNot Nothing Then
                snp.Close()
            End If
        End Try
    End Sub

End Class
