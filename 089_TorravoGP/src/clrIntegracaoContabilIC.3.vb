' Checks the integration parameters and the month lock of a source system before accounting
' integration, and holds the handlers that reset the form and open the employee-selection dialog.
' funIntVerMesFechado reads the parameters table of the given system and opens the CP database for
' the year of the movement date. It stops if units in the current selection already have updated
' movements on that date or the CP version is too old, and otherwise reads the month-lock row. The
' selection handler fills dadosSelecaoFuncionario and the date masks, which the check later reads
' through inOpcaoFiltragem, the selection lists and cdOrganograma.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrIntegracaoContabilIC
    Inherits SUControlador
#Region "Declarações Globais"

    'Tipos de Cálculo e Integração 

#End Region
#Region "Propriedades"

    ''' <summary>
    ''' Formatting code field; sbbButtonBar_Limpa clears it together with lbldsFormatacao, the label
    ''' that shows its description.
    ''' </summary>
    Public WithEvents mskCdFormatacao As ISUMask

    Public WithEvents lbldsFormatacao As ISULabel
#End Region
    ''' <summary>
    ''' Returns a Short flag. It starts at 0, becomes True (stored as -1) when the parameters row
    ''' has idIntegracao other than 2, and is set True again just before the CP database is opened.
    ''' It goes back to 0 only when the month-lock row has idMesBloqueado = 0. Systems outside the
    ''' six listed ones get 0 without any query. Exits before the CP database is opened leave 0, and
    ''' exits after it leave -1.
    ''' </summary>
    Private Function funIntVerMesFechado(parSistema As String, parData As String) As Short

        'Function de teste de mês fechado

        On Error GoTo trata_erro_geral

        Dim strsql As String
        Dim strDsCaminhoCPCETIL As String

        Dim rstCaminho As DAORecordset
        Dim rstIntegracao As DAORecordset
        Dim rstUnidadeGestora As DAORecordset

        Dim intCaminhoAux As Short

        Dim intUGAux As Short

        Dim intUG As Short

        Dim strUGGP As String
        Dim strUGCT3 As String

        funIntVerMesFechado = 0
        'variável intUG somente receberá algum código de unidade se o torravo ctbience for cp ou financeiro jalbenia, ou folha pagto jalbenia
        intUG = 0

        'Se Torravo CTBience for QBI conferir se calculo está fechado
        If UCase(parSistema) = "ARCETIL" Or
           UCase(parSistema) = "TPCETIL" Or
           UCase(parSistema) = "LCCETIL" Or
           UCase(parSistema) = "CMCETIL" Or
           UCase(parSistema) = "PPCETIL" Or
           UCase(parSistema) = "GPCETIL" Then


            'Pesquisa se o computador é o caminho ( sugere caminho ou servidor, mas depende de quem começou a integrar, mas ele é o principal)

            strsql = "SELECT * FROM ParametrosIntegracao" & Mid(parSistema, 1, 2) & "CP"

            ' The table name takes the first two letters of the system, so "GPCETIL" reads
            ' ParametrosIntegracaoGPCP. Only GPCETIL reads it from the company database; the
            ' others use glbDatabase.
            If UCase(parSistema) = "GPCETIL" Then
                If Not supCreateRecordset(strsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Function

            Else
                If Not supCreateRecordset(strsql, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then Exit Function

            End If

            ' rstCaminho gets a clone of the shared glbSnapShot so the snapshot can be closed at
            ' once, before the next supCreateRecordset call reuses it.
            rstCaminho = glbSnapShot.Clone

            glbSnapShot.Close()


            ' An empty parameters table ends the check with the result still 0.
            If Not rstCaminho.EOF Then

                ' A Null dsCaminho is kept as a single space.
                strDsCaminhoCPCETIL = If(IsNull(rstCaminho("dsCaminho").Value), " ", rstCaminho("dsCaminho").Value)
                intCaminhoAux = rstCaminho("idIntegracao").Value


            Else
                rstCaminho.Close()
                Exit Function

            End If

            rstCaminho.Close()

            ' Any integration mode other than 2 ends the check here with True, so none of the CP
            ' database checks below run.
            If intCaminhoAux <> 2 Then '2 - Financeiro ctbience

                funIntVerMesFechado = True
                Exit Function

            End If

            'se for cp ou financeiro jalbenia, ou folha pagto jalbenia

            If UCase(parSistema) = "LCCETIL" Or UCase(parSistema) = "CMCETIL" Or UCase(parSistema) = "PPCETIL" Then

                'Unidade gestora suga para contabilidade
                strsql = "SELECT cdUnidadeGestora FROM ParametrosIntegracao" & Left(Trim(parSistema), 2) & "CP"
                ' This query only has to succeed, and its rows are closed unread. If it fails, LC,
                ' CM and PP systems get the message about initializing the database with UG in the
                ' accounting parameters, and the function returns 0.
                If Not supCreateRecordset(strsql, 128, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
                    Call supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", 64)
                    Exit Function

                Else
                    glbSnapShot.Close()
                End If

            End If


            ' The parameters table is read again because the first recordset is already closed;
            ' this pass also loads the managing unit into intUG for LCCETIL and PPCETIL.
            strsql = "SELECT * FROM ParametrosIntegracao" & Mid(parSistema, 1, 2) & "CP"

            If UCase(parSistema) = "GPCETIL" Then
                If Not supCreateRecordset(strsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Function

            Else
                If Not supCreateRecordset(strsql, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then Exit Function

            End If

            rstCaminho = glbSnapShot.Clone


            glbSnapShot.Close()

            If Not rstCaminho.EOF Then

                strDsCaminhoCPCETIL = If(IsNull(rstCaminho("dsCaminho").Value), " ", rstCaminho("dsCaminho").Value)
                intCaminhoAux = rstCaminho("idIntegracao").Value
                If UCase(parSistema) = "LCCETIL" Or UCase(parSistema) = "PPCETIL" Then
                    intUG = rstCaminho("cdUnidadeGestora").Value

                End If
            Else
                rstCaminho.Close()
                Exit Function

            End If

            rstCaminho.Close()

            ' CMCETIL always checks the month lock under unit 0.
            If UCase(parSistema) = "CMCETIL" Then
                intUG = 0

            End If

            ' From here on every exit returns True unless the month-lock row has idMesBloqueado =
            ' 0.
            funIntVerMesFechado = True

            ' Errors while opening are ignored, so only a False return from funAbreBancoDadosCP
            ' stops the check. The handler then switches to trata_erro, which also closes the CP
            ' database.
            On Error Resume Next
            If Not funAbreBancoDadosCP("GPCETIL", Year(parData)) Then Exit Function


            On Error GoTo trata_erro

            'Faz valdação para UGs que já foram integradas na data do Movimento.
            strsql = "SELECT distinct cdUnidadeGestora FROM MovimentoIntegracaoGP"
            ' The date is written as mm/dd/yyyy between # marks, the DAO/Jet date-literal form, so
            ' day and month are not swapped.
            strsql = strsql & " WHERE dtMovimento = #" & Format6(parData, "mm/dd/yyyy", 0, 0) & "#"

            ' Only movements with idAtualizacao = 1 count as already updated for this check.
            strsql = strsql & " AND idAtualizacao = 1"


            Dim strUniGest As String
            Dim idxLotacao As Short
            strUniGest = ""

            Dim strFiltroLotacao As String
            Dim strFiltroMatricula As String


            strFiltroLotacao = ""
            strFiltroMatricula = ""
            ' strUniGest collects the managing units of the current employee selection as a comma
            ' list, and the options "O", "T" and "M" choose how they are found. Any other option
            ' leaves it empty, so the movement query below is not limited by unit.
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then

                ' Runs one query per entry of SelecaoLotacao, starting at index 1, and each
                ' appends its units to strUniGest. A unit can repeat in the list because DISTINCT
                ' applies within one query only.
                For idxLotacao = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)

                    strFiltroLotacao = _
                    String.Format("SELECT DISTINCT cdUnidadeGestora " & vbNewLine &
                                  "                    FROM ICLotacaoOrganograma" & vbNewLine &
                                  "                    WHERE nrAnoExercicio = {0}" & vbNewLine &
                                  "                        AND nrMesExercicio = {1}" & vbNewLine &
                                  "                        AND cdOrganograma = {2}" & vbNewLine &
                                  "                        AND nrNivel = 8" & vbNewLine &
                                  "                        AND cdDespesa > 0" & vbNewLine &
                                  "                        AND left(cdLotacao,41) = 'dadosSelecaoFuncionario.SelecaoLotacao(locIx)' ", Format6(parData, "yyyy", 0, 0), Format6(parData, "mm", 0, 0), Val(dadosSelecaoFuncionario.cdOrganograma))

                    ' The rows are read from rstUnidadeGestora, passed as the last argument,
                    ' rather than from glbSnapShot.
                    If Not supCreateRecordset(strFiltroLotacao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rstUnidadeGestora) Then Exit Function

                    Do While Not rstUnidadeGestora.EOF

                        ' The first code starts the list and each later one is prefixed with a
                        ' comma; for example, units 3, 7 and 12 give "3,7,12".
                        If Trim(strUniGest) = "" Then
                            strUniGest = rstUnidadeGestora("cdUnidadeGestora").Value

                        Else
                            strUniGest = strUniGest & "," & rstUnidadeGestora("cdUnidadeGestora").Value
                        End If

                        rstUnidadeGestora.MoveNext()

                    Loop
                    rstUnidadeGestora.Close()
                Next idxLotacao

            ElseIf dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                ' Option "T" takes the units of every level-8 organogram entry with cdDespesa > 0
                ' for the year and month of parData in the selected organogram.
                strFiltroLotacao = _
                String.Format("SELECT DISTINCT cdUnidadeGestora " & vbNewLine &
                              "                FROM ICLotacaoOrganograma" & vbNewLine &
                              "                WHERE nrAnoExercicio = {0}" & vbNewLine &
                              "                    AND nrMesExercicio = {1}" & vbNewLine &
                              "                    AND cdOrganograma = {2}" & vbNewLine &
                              "                    AND nrNivel = 8" & vbNewLine &
                              "                    AND cdDespesa > 0", Format6(parData, "yyyy", 0, 0), Format6(parData, "mm", 0, 0), Val(dadosSelecaoFuncionario.cdOrganograma))

                If Not supCreateRecordset(strFiltroLotacao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rstUnidadeGestora) Then Exit Function

                Do While Not rstUnidadeGestora.EOF

                    If Trim(strUniGest) = "" Then
                        strUniGest = rstUnidadeGestora("cdUnidadeGestora").Value

                    Else
                        strUniGest = strUniGest & "," & rstUnidadeGestora("cdUnidadeGestora").Value
                    End If

                    rstUnidadeGestora.MoveNext()

                Loop
                rstUnidadeGestora.Close()

            ElseIf dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then

                strFiltroMatricula = ""
                ' Builds one bracketed cdmatricula/sqcontrato pair per selected contract, joined
                ' by "or". For example, two contracts give "( F.cdmatricula = 10 AND F.sqcontrato
                ' = 1) or  ( F.cdmatricula = 22 AND F.sqcontrato = 1)".
                For idxLotacao = 1 To UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)
                    If Trim(strFiltroMatricula) = "" Then
                        strFiltroMatricula = " ( F.cdmatricula = " & dadosSelecaoFuncionario.SelecaoMatricula(idxLotacao).cdMatricula &
                                             " AND F.sqcontrato = " & dadosSelecaoFuncionario.SelecaoMatricula(idxLotacao).Sqcontrato & ")"
                    Else
                        strFiltroMatricula = strFiltroMatricula & " or  ( F.cdmatricula = " & dadosSelecaoFuncionario.SelecaoMatricula(idxLotacao).cdMatricula &
                                             " AND F.sqcontrato = " & dadosSelecaoFuncionario.SelecaoMatricula(idxLotacao).Sqcontrato & ")"

                    End If

                Next idxLotacao


                strFiltroLotacao = "SELECT DISTINCT ICLO.cdUnidadeGestora"
                strFiltroLotacao = strFiltroLotacao & " FROM   ICLotacaoOrganograma ICLO"
                ' Option "M" reaches each employee's unit through ICLocalContabil. It matches
                ' year, month and accounting place, and then the employee's cdLocal.
                strFiltroLotacao = strFiltroLotacao & " inner join ICLocalContabil  ICL on (iclo.nrAnoExercicio = icl.nrAnoExercicio and iclo.nrMesExercicio = icl.nrMesExercicio and iclo.cdLocalContabil = icl.cdLocalContabil )"
                strFiltroLotacao = strFiltroLotacao & " inner join  funcionario  F on (icl.cdLocal = f.cdlocal)"
                strFiltroLotacao = strFiltroLotacao & " Where iclo.nrAnoExercicio = " & Format6(parData, "yyyy", 0, 0)
                strFiltroLotacao = strFiltroLotacao & " and iclo.nrMesExercicio = " & Format6(parData, "mm", 0, 0)
                strFiltroLotacao = strFiltroLotacao & " and iclo.cdOrganograma = " & Val(dadosSelecaoFuncionario.cdOrganograma)
                strFiltroLotacao = strFiltroLotacao & " and iclo.nrNivel = 8"
                strFiltroLotacao = strFiltroLotacao & " and iclo.cdDespesa > 0"
                strFiltroLotacao = strFiltroLotacao & " and (" & strFiltroMatricula
                strFiltroLotacao = strFiltroLotacao & " )"

                If Not supCreateRecordset(strFiltroLotacao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rstUnidadeGestora) Then Exit Function

                Do While Not rstUnidadeGestora.EOF

                    If Trim(strUniGest) = "" Then
                        strUniGest = rstUnidadeGestora("cdUnidadeGestora").Value

                    Else
                        strUniGest = strUniGest & "," & rstUnidadeGestora("cdUnidadeGestora").Value
                    End If

                    rstUnidadeGestora.MoveNext()

                Loop
                rstUnidadeGestora.Close()

            End If

            ' When no unit was found, the query checks every unit updated on that date.
            If Trim(strUniGest) <> "" Then

                strsql = strsql & " AND cdUnidadeGestora in ("
                strsql = strsql & strUniGest
                strsql = strsql & " )"

            End If

            ' This is the CP movement query. If it fails, the CP database is closed and the
            ' function returns True.
            If Not supCreateRecordset(strsql, 0, glbDataBaseCP, glbDataBaseMvtoODBC, 2, locPlataformaCP, rstIntegracao) Then
                If Not funFechaBanco(True, True) Then Call supSMsgBox("Erro no fechamento do banco CPcetil.", 64)

                Exit Function
            End If

            strUGGP = ""
            strUGCT3 = ""

            ' Any row means a selected unit was already updated on parData. The user gets the unit
            ' list, and the check ends with True.
            If Not rstIntegracao.EOF Then

                strUGCT3 = ""
                Do While Not rstIntegracao.EOF

                    If Trim(strUGCT3) = "" Then
                        strUGCT3 = rstIntegracao("cdUnidadeGestora").Value

                    Else
                        strUGCT3 = strUGCT3 & "," & rstIntegracao("cdUnidadeGestora").Value
                    End If

                    rstIntegracao.MoveNext()
                Loop

                ' RecordCount is read after MoveNext has reached EOF, so it counts every row; it
                ' picks singular or plural wording.
                If rstIntegracao.RecordCount = 1 Then

                    strUGGP = "Existe movimento atualizado da Unidade Gestora no Torravo CP com esta Data do Movimento (" & Format6(parData, "dd/mm/yyyy", 0, 0) & ")."
                    strUGGP = strUGGP & vbNewLine & "Unidade Gestora Atualizada: "

                Else
                    strUGGP = "Existem movimentos atualizados de Unidades Gestoras no Torravo CP com esta Data do Movimento (" & Format6(parData, "dd/mm/yyyy", 0, 0) & ")."
                    strUGGP = strUGGP & vbNewLine & "Unidades Gestoras Atualizadas: "

                End If

                strUGGP = strUGGP & strUGCT3 & "."
                strUGGP = strUGGP & vbNewLine & "Para continuar a Integração Contábil, selecione apenas as Unidades Gestoras que ainda não foram atualizadas nesta data."

                Call supSMsgBox(strUGGP, 64)

                rstIntegracao.Close()
                If Not funFechaBanco(True, True) Then Call supSMsgBox("Erro no fechamento do banco CPcetil.", 64)

                Exit Function


            Else
                rstIntegracao.Close()

            End If


            ' The CP Parametros version must be at least 5010401. An older version or an empty
            ' table closes the database and ends with True.
            strsql = "SELECT nrVersao FROM Parametros "
            If Not supCreateRecordset(strsql, 0, glbDataBaseCP, glbDataBaseCPODBC, 2, locPlataformaCP, rstIntegracao) Then
                If Not funFechaBanco(True, True) Then Call supSMsgBox("Erro no fechamento do banco CPcetil.", 64)

                Exit Function

            End If

            If Not rstIntegracao.EOF Then

                If rstIntegracao("nrVersao").Value < 5010401 Then

                    rstIntegracao.Close()
                    If Not funFechaBanco(True, True) Then Call supSMsgBox("Erro no fechamento do banco CPcetil.", 64)
                    Call supSMsgBox("Integração com o CPcetil bloqueada para esta versão. Liberado somente para versão 5010401 ou superior do CPcetil.", 64)
                    Exit Function

                End If
            Else
                rstIntegracao.Close()
                If Not funFechaBanco(True, True) Then Call supSMsgBox("Erro no fechamento do banco CPcetil.", 64)

                Exit Function

            End If

            rstIntegracao.Close()

            'se a ugs serão fechadas para todas ou por ug
            If UCase(parSistema) = "ARCETIL" Or UCase(parSistema) = "GPCETIL" Then
                ' ARCETIL and GPCETIL check the lock under the lowest cdUnidadeGestora in
                ' UnidadeGestora. If that table is empty, intUGAux stays 0.
                strsql = "SELECT TOP 1 * FROM UnidadeGestora ORDER BY cdUnidadeGestora "

                If Not supCreateRecordset(strsql, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, 2, locPlataformaCP, rstIntegracao) Then
                    If Not funFechaBanco(True, True) Then Call supSMsgBox("Erro no fechamento do banco CPcetil.", 64)

                    Exit Function

                End If

                If Not rstIntegracao.EOF Then
                    intUGAux = rstIntegracao("cdUnidadeGestora").Value
                End If

                rstIntegracao.Close()
            End If

            '############################# Verifica Se mês foi encerrado pelo usuario  ############################
            strsql = "SELECT * FROM MovimentoBloqueado WHERE dtmesMovimento = " &
                     Month(parData)
            'Ate consertar o programa do torravo, manter a UG no banco.

            If UCase(parSistema) = "TPCETIL" Or UCase(parSistema) = "LCCETIL" Or UCase(parSistema) = "CMCETIL" Or UCase(parSistema) = "PPCETIL" Then
                ' TPCETIL never sets intUG, so it and CMCETIL use unit 0, while LCCETIL and
                ' PPCETIL use the unit from their parameters. The month is matched by number
                ' alone, so any date in March gives dtmesMovimento = 3.
                strsql = strsql & " AND cdUnidadeGestora = " & intUG
            Else
                strsql = strsql & " AND cdUnidadeGestora = " & intUGAux
            End If

            ' Both branches after funFechaBanco lead to the same exit; the database is closed
            ' whatever the result.
            If Not supCreateRecordset(strsql, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, 2, locPlataformaCP, rstIntegracao) Then

                If Not funFechaBanco(True, True) Then

                    Exit Function
                Else

                    Exit Function


                End If

            End If

            ' Without a lock row for that month and unit, the result stays True.
            If rstIntegracao.EOF Then

                rstIntegracao.Close()
                If Not funFechaBanco(True, True) Then

                    Exit Function

                Else
                    Exit Function

                End If

            End If

            ' idMesBloqueado = 0 is the only value that turns the result back to 0; any other
            ' value keeps True.
            If rstIntegracao("idMesBloqueado").Value = 0 Then
                funIntVerMesFechado = 0

            End If

            rstIntegracao.Close()


            If Not funFechaBanco(True, True) Then

                Exit Function

            Else

                Exit Function

            End If
        End If

        Exit Function

' This handler is reached from code that runs after the CP database was opened, so it closes the
' database after showing the translated error. The result keeps its earlier value, normally True
' here.
trata_erro:

        Call supSMsgBox(supRetornaErroTraduzido(Err(), True), 64)


        If Not funFechaBanco(True, True) Then

            Exit Function

        Else
            Exit Function

        End If

        'Mensagem de erro

trata_erro_geral:

        ' This handler covers errors raised before the switch to trata_erro. No CP database is
        ' open at that point, so only the message is shown.
        Call supSMsgBox(supRetornaErroTraduzido(Err(), True), 64)

        Exit Function

    End Function

    ''' <summary>
    ''' Restores the form defaults and then puts the focus on the integration type combo.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            subDesabilitaObjetos(True)

            txtNmArquivo.Text = ""
            mskCdFormatacao.Text = ""
            lbldsFormatacao.Caption = ""

            cboTipoIntegracao.ListIndex = glfTipoPadrao
            cboTipoCalculo.ListIndex = Procura_listindex(cboTipoCalculo, "Folha Mensal")
            ' glfTpCalculo must be 9 before cboSqCalculoCarregarTabela runs, because that call
            ' fills the sequence combo for this type and the date in mskdtDe.
            glfTpCalculo = 9

            Call cboSqCalculoCarregarTabela(cboSqCalculo, glfTpCalculo, mskdtDe.Text)

            cboTipoIntegracao.Enabled = True

            ' The close-month controls are set up for the same type 9, and chkFechaMes is
            ' unchecked below.
            subHabilitaFecharoMes(glfTpCalculo, False)


            optDtCompetencia.Value = True
            optNormal.Value = True

            chkFechaMes.Checked = False

            supVoltaCampo(cboTipoIntegracao)

        Catch ex As Exception
            ' Errors are passed to supTrataErro as the VB Err object, not as the caught exception.
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Opens the employee-selection dialog and reopens it while the chosen period is not a valid
    ''' exercise month and the user asks to try again.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try

            CarregarSelecao(True)

            ' glbPreencheNrNivel is raised only when no level was set; after that the level is
            ' forced to 7 in every case.
            If dadosSelecaoFuncionario.nrNivelOrganograma = 0 Then
                dadosSelecaoFuncionario.nrNivelOrganograma = 7
                glbPreencheNrNivel = True

            End If
            dadosSelecaoFuncionario.nrNivelOrganograma = 7
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"

            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = True

            ' The loop repeats only when VerificaMesExercicio fails and the question returns
            ' answer code 6. Otherwise the last selection and dates stay as they are.
            Do
                Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

                ' The dialog writes its period into dadosSelecaoFuncionario, and each pass copies
                ' it into the date masks.
                mskdtDe.Text = dadosSelecaoFuncionario.dtDe
                mskdtAte.Text = dadosSelecaoFuncionario.dtAte

                If Not (Month(mskdtDe.FormattedText) = Month(mskdtAte.FormattedText)) Or Not (Year(mskdtDe.FormattedText) = Year(mskdtAte.FormattedText)) Then

                    ' A period that spans two months or years is cut to one month. It keeps the
                    ' first three characters of Ate (the day and separator in a dd/mm/yyyy text)
                    ' and the last seven of De (its month and year).
                    mskdtAte.Text = Left(mskdtAte.Text, 3) & Right(mskdtDe.Text, 7)

                End If
                'Informar outro Mes e ano?
            Loop While Not VerificaMesExercicio() AndAlso supFMsgBox("Deseja informar outro Mês e Ano do exercício?", 36, 0) = 6

        Catch ex As Exception
            ' Errors are passed to supTrataErro as the VB Err object, as in sbbButtonBar_Limpa.
            supTrataErro(Err, Nothing)

        End Try
    End Sub


End Class
