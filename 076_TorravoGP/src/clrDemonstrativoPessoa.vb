' Prints a report of registered persons (PESSOA), optionally with each person's employment
' contracts (FUNCIONARIO), filtered by four option buttons: all, no contract, with contract, or
' two or more contracts. Selection criteria live in one shared Seleciona object: Form_Load seeds
' its date range, cmdSeleciona_Click passes it to frmSeleciona to fill in, and
' sbbButtonBar_Imprime reads it. Imprime builds a temporary work table from the criteria and runs
' a person query. For each person it runs a contract query and looks up the cargo and local
' descriptions of every contract row. The work table is dropped in the Finally block of the same
' call.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Public Class clrDemonstrativoPessoa
	Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Shared selection criteria: Form_Load sets dtDe/dtAte, cmdSeleciona_Click sets its display
    ''' flags before the selection form fills it, and Imprime reads its dates, dismissal flags and
    ''' organograma.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Name of the work table created for one print run: "Work" plus the seconds since midnight as
    ''' six digits, e.g. Timer 3600 gives "Work003600".
    ''' </summary>
    Private glfTabelaWork As String

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents optSemContrato As SUControls.ISUOptionButton
    Public WithEvents optComContrato As SUControls.ISUOptionButton
    Public WithEvents optDoisContratos As SUControls.ISUOptionButton
    Public WithEvents chkAlfabetica As SUControls.ISUCheckBox
    Public WithEvents optTodos As SUControls.ISUOptionButton

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub


    ''' <summary>
    ''' Returns dsCargo for the code, or an empty string when the recordset cannot be opened or has
    ''' no row. The Finally closes the recordset even on the early Exit Function after a hit. It
    ''' runs one query per printed contract line.
    ''' </summary>
    Private Function AchaCargo(pCargo As Short) As String

        Dim rs As DAORecordset

        If Not supCreateRecordset("SELECT " & vbCrLf & _
                "dsCargo " & vbCrLf & _
            "FROM Cargo " & vbCrLf & _
            "WHERE cdCargo = " & pCargo, _
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only Or TipoRecordset.ReadOnly, glbPlataforma, rs) Then
            AchaCargo = ""
            Exit Function
        End If
        With rs
            Try
                If Not .EOF Then
                    AchaCargo = !DsCargo.Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
            AchaCargo = ""
        End With
    End Function

    ''' <summary>
    ''' Same pattern as AchaCargo for dsLocal in table Local: empty string when the query fails or
    ''' finds no row, and the recordset is always closed once opened.
    ''' </summary>
    Private Function AchaLocal(PLocal As Short) As String

        Dim rs As DAORecordset

        If Not supCreateRecordset("SELECT " & vbCrLf & _
                "dsLocal " & vbCrLf & _
            "FROM Local " & vbCrLf & _
            "WHERE cdLocal = " & PLocal, _
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only Or TipoRecordset.ReadOnly, glbPlataforma, rs) Then
            AchaLocal = ""
            Exit Function
        End If
        With rs
            Try
                If Not .EOF Then
                    AchaLocal = !dsLocal.Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
            AchaLocal = ""
        End With
    End Function

    ''' <summary>
    ''' Dispatches named toolbar events; only "Seleciona" is handled and any other name is ignored.
    ''' Errors go to a critical message box instead of supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)

        Try

            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select

        Catch Excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    Public Sub sbbButtonBar_Imprime()


        Dim lf_Linha As New VB6FixedString(132)
        Dim contador As Short
        Dim Conta_Cargo As Short
        Dim dtInicialMes As String = ""
        Dim dtFinalMes As String = ""

        Dim strSQL As String
        Dim rs As DAORecordset
        Dim rs1 As DAORecordset
        Dim Pula_Pag As Short

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' An organograma of 0 means none was chosen, so the main one is used before the work
            ' table is built.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()

            glfTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            ' Fills the work table from the selection criteria; funSQLSelecao and the substitution
            ' step below refer to it by name.
            subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, False, False, False)

            strSQL = " SELECT DISTINCT PESSOA.CDPESSOA , PESSOA.NMPESSOA , PESSOA.NRCPF FROM PESSOA "

            ' "Sem contrato" means no FUNCIONARIO row at all for the person, regardless of dates
            ' or selection criteria.
            If optSemContrato.Checked Then
                strSQL = strSQL & " WHERE PESSOA.CDPESSOA NOT IN (SELECT FUNCIONARIO.CDPESSOA FROM FUNCIONARIO) "
            ElseIf optComContrato.Checked Or optDoisContratos.Checked Then
                ' The subquery opens two parentheses here: one for IN and one for the WHERE group.
                ' The " ) " after the selection criteria closes the WHERE group, and the final " >
                ' 0)" or " > 1)" closes the IN.
                strSQL = strSQL & " WHERE PESSOA.CDPESSOA IN ( SELECT FUNCIONARIO.CDPESSOA FROM FUNCIONARIO "
                strSQL = strSQL & " WHERE ( (FUNCIONARIO.DTRESCISAO IS NULL)  "
                ' Day 01 of dtDe's month and year, written mm/dd/yyyy for the #date# literals
                ' below; dtInicialMes and dtFinalMes are reused by the per-person contract query.
                dtInicialMes = VB6Methods.Format6("01/" & Month(dadosSelecaoFuncionario.dtDe) & "/" & Year(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy", 0, 0)
                ' dtDe plus one month, minus one day as a date serial. When dtDe is 1 March this
                ' gives 31 March; for a mid-month dtDe it is not the month end.
                dtFinalMes = VB6Methods.Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)) - 1, "mm/dd/yyyy", 0, 0)

                If dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S" Then
                    ' With dismissed employees included, a contract also qualifies when its
                    ' dismissal date falls outside the dtInicialMes..dtFinalMes range.
                    strSQL = strSQL & " OR   (FUNCIONARIO.DTRESCISAO NOT BETWEEN #" & dtInicialMes & "# AND #" & dtFinalMes & "#) "
                End If

                If Not dadosSelecaoFuncionario.inDemitidosMes Then
                    ' When dismissals in the month are not wanted, the cut-off is dtAte plus one
                    ' month less one day; only contracts open or dismissed after that date pass.
                    strSQL = strSQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & VB6Methods.Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
                End If

                strSQL = strSQL & funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)
                strSQL = strSQL & " ) "

                ' Groups the subquery by person so HAVING can count contracts: more than 0 for
                ' "com contrato", more than 1 for "dois contratos".
                strSQL = strSQL & " GROUP BY FUNCIONARIO.CDPESSOA HAVING COUNT ( FUNCIONARIO.CDPESSOA ) "

                If optComContrato.Checked Then
                    strSQL = strSQL & " > 0)"
                Else
                    strSQL = strSQL & " > 1)"
                End If
            End If

            If chkAlfabetica.Checked Then

                strSQL = strSQL & " ORDER BY Pessoa.nmPessoa"

            Else

                strSQL = strSQL & " ORDER BY Pessoa.cdPessoa"

            End If


            ' Only the contract options get their SQL rewritten to the work table; the other two
            ' queries read FUNCIONARIO directly.
            If (optComContrato.Checked Or optDoisContratos.Checked) AndAlso glfTabelaWork <> "Funcionario" Then

                strSQL = subTabWorkFuncionarioSubstituicao(glfTabelaWork, strSQL)

            End If

            ' On a failed query or an empty result the sub exits, but the Finally still closes rs
            ' and drops the work table.
            If Not supCreateRecordset(strSQL, _
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only Or TipoRecordset.ReadOnly, glbPlataforma, rs) Then
                Exit Sub
            Else
                With rs
                    If .EOF Then
                        supSMsgBox("Não existem dados para impressão.", vbExclamation)
                        Exit Sub
                    End If

                    ' Report 207 is started with the company name and the reference month
                    ' (mm/yyyy) as header parameters; if it cannot start, nothing is printed.
                    If Not supInicializaRelatorio(207, _
                            "<@" & glbNomeEmpresa & "@><@@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                        Exit Sub
                    End If


                    ' glbSaltouPagina is the shared page-break flag; setting it here makes the
                    ' first person get the column headers, and the test below reduces to that flag
                    ' alone.
                    glbSaltouPagina = True
                    Pula_Pag = True

                    Do While Not .EOF
                        If glbRelatorioCancelado Then
                            Exit Do
                        End If

                        If (glbSaltouPagina Or Pula_Pag) AndAlso glbSaltouPagina Then

                            supMontaLinha(lf_Linha, "Nome da Pessoa" & Space(45) & "Código da Pessoa  CPF", 132, "E", 1)
                            supImprimeLinha(lf_Linha.Value, "")

                            ' The second header row, with contract columns, is omitted when the
                            ' report lists persons without contracts.
                            If Not optSemContrato.Checked Then
                                supMontaLinha(lf_Linha, Space(18) & "Matrícula   Data de Admissão   Cargo" & Space(30) & "Local", 132, "E", 1)
                                supImprimeLinha(lf_Linha.Value, "")
                            End If


                        End If
                        strSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.dtAdmissao, Funcionario.CdCargo, Funcionario.cdLocal"

                        ' For the contract options the per-person query keeps open contracts plus
                        ' dismissed ones according to the two dismissal flags. Here the dates are
                        ' quoted strings instead of #literals#.
                        If optComContrato.Checked Or optDoisContratos.Checked Then
                            strSQL = strSQL & " FROM Funcionario"
                            strSQL = strSQL & " WHERE (Funcionario.cdPessoa = " & !cdPessoa.Value & ") "
                            strSQL = strSQL & " AND ((FUNCIONARIO.DTRESCISAO IS NULL)  "

                            If dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S" Then
                                strSQL = strSQL & " OR (FUNCIONARIO.DTRESCISAO NOT BETWEEN '" & dtInicialMes & "' AND '" & dtFinalMes & "') "
                            End If

                            If dadosSelecaoFuncionario.inDemitidosMes Then
                                strSQL = strSQL & " OR (FUNCIONARIO.DTRESCISAO BETWEEN '" & dtInicialMes & "' AND '" & dtFinalMes & "') "
                            End If

                            strSQL = strSQL & ")"
                        Else
                            strSQL = strSQL & " FROM Funcionario"
                            strSQL = strSQL & " WHERE Funcionario.cdPessoa = " & !cdPessoa.Value
                        End If


                        If Not supCreateRecordset(strSQL, _
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only Or TipoRecordset.ReadOnly, glbPlataforma, rs1) Then
                            Exit Sub
                        Else
                            With rs1


                                Try
                                    If optSemContrato.Checked Or optTodos.Checked Then
                                        If .EOF Then

                                            supMontaLinha(lf_Linha, rs!NmPessoa.Value, 60, "E", 1)
                                            supMontaLinha(lf_Linha, VB6Methods.Format6(rs!cdPessoa.Value, "############0", 0, 0), 14, "D", 62)

                                            ' CPF formatting: 0 prints a zero placeholder.
                                            ' Otherwise all digits except the last two are grouped
                                            ' with "000,000,000" and the last two follow a dash;
                                            ' e.g. 123456789 gives 001,234,567-89 with the locale
                                            ' separator.
                                            If rs!nrCPF.Value = 0 Then
                                                supMontaLinha(lf_Linha, "000.000.000-00", 14, "E", 78)

                                            ElseIf VB6Methods.Len6(rs!nrCPF.Value) < 10 Then
                                                supMontaLinha(lf_Linha, VB6Methods.Format6(Mid(rs!nrCPF.Value, 1, 7), "000,000,000", 0, 0) & "-" & VB6Methods.Format6(Mid(rs!nrCPF.Value, 8, 2), "00", 0, 0), 14, "E", 78)

                                            ElseIf VB6Methods.Len6(rs!nrCPF.Value) < 11 Then
                                                supMontaLinha(lf_Linha, VB6Methods.Format6(Mid(rs!nrCPF.Value, 1, 8), "000,000,000", 0, 0) & "-" & VB6Methods.Format6(Mid(rs!nrCPF.Value, 9, 2), "00", 0, 0), 14, "E", 78)

                                            Else

                                                supMontaLinha(lf_Linha, VB6Methods.Format6(Mid(rs!nrCPF.Value, 1, 9), "000,000,000", 0, 0) & "-" & VB6Methods.Format6(Mid(rs!nrCPF.Value, 10, 2), "00", 0, 0), 14, "E", 78)
                                            End If

                                            supImprimeLinha(lf_Linha.Value, "")
                                            supImprimeLinha("", "")
                                            rs.MoveNext()

                                            Continue Do
                                        ElseIf optSemContrato.Checked Then

                                            rs.MoveNext()

                                            Continue Do
                                        End If

                                    End If
                                    ' contador and Conta_Cargo are Short flags assigned True (-1).
                                    ' contador prints the person line once, before that person's
                                    ' first contract; Conta_Cargo records that at least one
                                    ' contract line was printed.
                                    contador = True
                                    Conta_Cargo = 0

                                    Do While Not .EOF
                                        If contador Then
                                            supMontaLinha(lf_Linha, rs!NmPessoa.Value, 60, "E", 1)
                                            supMontaLinha(lf_Linha, VB6Methods.Format6(rs!cdPessoa.Value, "############0", 0, 0), 14, "D", 62)

                                            If rs!nrCPF.Value = 0 Then
                                                supMontaLinha(lf_Linha, "000.000.000-00", 14, "E", 78)

                                            ElseIf VB6Methods.Len6(rs!nrCPF.Value) < 10 Then
                                                supMontaLinha(lf_Linha, VB6Methods.Format6(Mid(rs!nrCPF.Value, 1, 7), "000,000,000", 0, 0) & "-" & VB6Methods.Format6(Mid(rs!nrCPF.Value, 8, 2), "00", 0, 0), 14, "E", 78)

                                            ElseIf VB6Methods.Len6(rs!nrCPF.Value) < 11 Then
                                                supMontaLinha(lf_Linha, VB6Methods.Format6(Mid(rs!nrCPF.Value, 1, 8), "000,000,000", 0, 0) & "-" & VB6Methods.Format6(Mid(rs!nrCPF.Value, 9, 2), "00", 0, 0), 14, "E", 78)

                                            Else

                                                supMontaLinha(lf_Linha, VB6Methods.Format6(Mid(rs!nrCPF.Value, 1, 9), "000,000,000", 0, 0) & "-" & VB6Methods.Format6(Mid(rs!nrCPF.Value, 10, 2), "00", 0, 0), 14, "E", 78)
                                            End If

                                            supImprimeLinha(lf_Linha.Value, "")

                                            ' If printing the person line caused a page break, the
                                            ' column headers are repeated on the new page.
                                            If glbSaltouPagina Then
                                                supMontaLinha(lf_Linha, "Nome da Pessoa" & Space(48) & "Código da Pessoa  CPF", 132, "E", 1)
                                                supImprimeLinha(lf_Linha.Value, "")

                                                supMontaLinha(lf_Linha, Space(18) & "Matrícula  Data da Admissão Cargo" & Space(30) & "Local", 132, "E", 1)
                                                supImprimeLinha(lf_Linha.Value, "")
                                            End If

                                            contador = False

                                        End If

                                        ' Contract line columns: matrícula shaped by the
                                        ' "@@@@@@-@" mask plus "/" and the contract sequence,
                                        ' admission date, cargo code and description, then local
                                        ' code and description.
                                        supMontaLinha(lf_Linha, VB6Methods.Format6(rs1!cdMatricula.Value, "@@@@@@-@", 0, 0) & "/" & rs1!SqContrato.Value, 11, "D", 17)
                                        supMontaLinha(lf_Linha, VB6Methods.Format6(rs1!dtAdmissao.Value, "dd/mm/yyyy", 0, 0), 10, "E", 31)
                                        supMontaLinha(lf_Linha, VB6Methods.Format6(rs1!cdCargo.Value, "###0", 0, 0) & "-", 5, "E", 50)
                                        supMontaLinha(lf_Linha, AchaCargo(rs1!cdCargo.Value), 30, "E", 55)
                                        supMontaLinha(lf_Linha, VB6Methods.Format6(rs1!cdlocal.Value, "###0", 0, 0) & "-", 5, "E", 85)
                                        supMontaLinha(lf_Linha, AchaLocal(rs1!cdlocal.Value), 30, "E", 90)

                                        supImprimeLinha(lf_Linha.Value, "")

                                        ' Headers are reprinted after any contract line that
                                        ' triggers a page break, so every page starts with them.
                                        If glbSaltouPagina Then
                                            supMontaLinha(lf_Linha, "Nome da Pessoa" & Space(51) & "Código da Pessoa  CPF", 132, "E", 1)
                                            supImprimeLinha(lf_Linha.Value, "")

                                            supMontaLinha(lf_Linha, Space(18) & "Matrícula  Data de Admissão do Cargo" & Space(30) & "Local", 132, "E", 1)
                                            supImprimeLinha(lf_Linha.Value, "")

                                        End If

                                        Conta_Cargo = True

                                        rs1.MoveNext()
                                    Loop

                                    ' A blank line separates one person's block of contracts from
                                    ' the next.
                                    If Conta_Cargo Then

                                        supImprimeLinha("", "")

                                    End If


                                Finally
                                    ' Runs on every exit from the Try, including both Continue Do
                                    ' paths, so each person's contract recordset is closed before
                                    ' the next one is opened.
                                    rs1.Close()
                                End Try
                            End With
                        End If


                        ' The outer cursor advances here only for persons that reached the
                        ' contract loop; the early paths above call MoveNext themselves before
                        ' Continue Do.
                        rs.MoveNext()
                    Loop

                    Call supFinalizaRelatorio(Nothing)
                End With
            End If
        Catch Excecao As Exception

            ' Any error ends the report through supTrataErro. The Finally then closes rs if
            ' opened, drops the work table unless its name is "Funcionario", and restores the
            ' mouse pointer.
            supTrataErro(Err, Nothing)

        Finally
            If Not (rs Is Nothing) Then rs.Close()
            If glfTabelaWork <> "Funcionario" Then Call subTabWorkFuncionarioDelecao(glfTabelaWork)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try
            Call LimpaFormNovo(Me.Form)

            optTodos.Checked = True
            optComContrato.Checked = False
            optDoisContratos.Checked = False
            optSemContrato.Checked = False
            Call supVoltaCampo(optTodos)

            sbbButtonBar.Buttons.Item("Seleciona").Enabled = False
        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Sets the flags that control which parts the selection form shows, then passes the shared
    ''' criteria object for it to fill.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Load()

        Try

            Call ajustaPropriedadesPadrao(Me.Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


            ' The default period is the month starting at glbDtRef: e.g. 01/03/2024 gives dtDe
            ' 01/03/2024 and dtAte 31/03/2024 (one month later, less one day).
            dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)

            optTodos.Checked = True
            optComContrato.Checked = False
            optDoisContratos.Checked = False
            optSemContrato.Checked = False

            sbbButtonBar.Buttons.Item("Seleciona").Enabled = False

        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Selection criteria only affect the contract queries, so entering either contract option
    ''' enables Seleciona.
    ''' </summary>
    Public Sub optComContrato_Enter()

        Try

            sbbButtonBar.Buttons.Item("Seleciona").Enabled = True

        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub optDoisContratos_Enter()

        Try

            sbbButtonBar.Buttons.Item("Seleciona").Enabled = True

        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub optSemContrato_Enter()

        Try

            sbbButtonBar.Buttons.Item("Seleciona").Enabled = False

        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub optTodos_Enter()

        Try

            sbbButtonBar.Buttons.Item("Seleciona").Enabled = False

        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
End Class
