' Maintains pension fund records in the TipoFundoPrevidencia table from a form: it deletes a fund,
' steps to the first, previous or next fund by code, prints all funds and checks the supplementary
' contribution fields. Each navigation handler queries the table by the current value of
' mskcdFundoPrevidencia, writes the found code back into that field, calls ReabreArquivo to load
' the record, then locks the code field and enables Limpa. Deletion refuses funds still referenced
' elsewhere, then commits the delete, its logs and the TCE trigger before a second transaction
' updates formulas and queues the eSocial send.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrFundoPrevidencia
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Description masks for the two supplementary contributions, checked against verba fields 10
    ''' to 13 in ValidarCamposContribuicaoSuplementar.
    ''' </summary>
    Public WithEvents txtdssuplementar1 As SUControls.ISUMask
    Public WithEvents txtdssuplementar2 As SUControls.ISUMask

    ''' <summary>
    ''' The bar's Menu is passed both to the authorization check and to the update log in the delete
    ''' handler.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdFundoPrevidenciaAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdPrimeiroFundoPrevidencia As SUControls.ISUCommandButton
    Public WithEvents cmdProximoFundoPrevidencia As SUControls.ISUCommandButton

    ''' <summary>
    ''' Deletes the fund whose code is in mskcdFundoPrevidencia, after permission, payroll, usage,
    ''' confirmation and authorization checks, and leaves the form cleared on success.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        'Exclui registro

        Dim strSQL As String

        If Not supPermiteExclusao(Me.Form, False, True) Then Exit Sub

        ' Stops if the eSocial payroll check reports financial records that forbid the deletion.
        If eSocial_TemFichaFinanceira_FolhaPagamento() Then Exit Sub

        ' A non-empty description from BuscaDescricao means a row in the named table still uses
        ' this fund code, so the delete is refused. The same rule is applied to GRPM and RPPS
        ' settings below.
        If BuscaDescricao("HistoricoFundoPrevidencia", mskcdFundoPrevidencia.Text, "cdFundoPrevidencia", "cdFundoPrevidencia", "") <> "" Then
            supSMsgBox("Existe Funcionário com este Fundo de Previdência.", 48)
            supVoltaCampo(txtdsFundoPrevidencia)
            Exit Sub
        End If

        If BuscaDescricao("GrpmVerbas", mskcdFundoPrevidencia.Text, "cdFundo", "cdfundo", "") <> "" Then
            supSMsgBox("Existe parametrização de GRPM com este Fundo de Previdência.", 48)
            Exit Sub
        End If

        If BuscaDescricao("ParamVerbasBaseRelatorioRPPS", mskcdFundoPrevidencia.Text, "cdFundoPrevidencia", "cdFundoPrevidencia", "") <> "" Then
            supSMsgBox("Existe Parametrização de RPPS com este Fundo de Previdência.", 48)
            Exit Sub
        End If

        ' The reference checks above run before this handler is set, so PROC_ERR only covers the
        ' steps from confirmation onward.
        On Error GoTo PROC_ERR

        If supConfirmaExclusao() Then

            ' Failed authorization leaves the form as it is, while a declined confirmation returns
            ' focus to the description.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            ' The delete, both logs and the TCE trigger share this transaction and are committed
            ' together.
            supBeginTrans()

            strSQL = "DELETE FROM TipoFundoPrevidencia "

            ' Val turns the masked text into a number, so the code is placed in the SQL without
            ' quotes.
            strSQL = strSQL & " WHERE cdFundoPrevidencia = " & Val(mskcdFundoPrevidencia.Text)

            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo PROC_ERR

            supLogAtualizacao(Me.sbbButtonBar.Menu,
                              "EXC TIPOFUNDOPREVIDENCIA" &
                              " - cdFundoPrevidencia = " & mskcdFundoPrevidencia.Text &
                              ";dsFundoPrevidencia = " & supDuplicaAspas(txtdsFundoPrevidencia.Text))

            Call eSocial_LogParametrosCalculo_Grava("Fundo de Previdência - Verba",
                         "EXC TIPOFUNDOPREVIDENCIA" &
                         " - cdFundoPrevidencia: " & mskcdFundoPrevidencia.Text &
                         ";dsFundoPrevidencia = " & supDuplicaAspas(txtdsFundoPrevidencia.Text))

            locParametrosTCE.FieldByName("cdFundoPrevidencia").Value = mskcdFundoPrevidencia.Text
            If Not locFactoryTriggerTCE.Excluir(locParametrosTCE) Then GoTo PROC_ERR

            ' Committing here keeps the delete even if a formula update below fails. The three
            ' updates run in their own transaction.
            supCommitTrans()
            supBeginTrans()

            If Not Atualiza_Formula(1176) Then GoTo PROC_ERR
            If Not Atualiza_Formula(1177) Then GoTo PROC_ERR
            If Not Atualiza_Formula(1178) Then GoTo PROC_ERR

            supCommitTrans()

            ' Called only after both commits, so it never runs for a rolled-back delete.
            EnviarParaFilaEsocial()

            supLimpaForm(Me.Form)


        Else
            supVoltaCampo(txtdsFundoPrevidencia)
            Exit Sub
        End If

        supLimpaForm(Me.Form)

        Screen6.MousePointer = 0

        Exit Sub

PROC_ERR:
        Screen6.MousePointer = 0

        ' Result 1 uses Resume to run the failing statement again, 2 falls through to clear the
        ' form, and any other value exits with the form unchanged.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select
        supLimpaForm(Me.Form)

    End Sub

    ''' <summary>
    ''' Loads the fund with the nearest code below the current one. With codes 1, 3 and 5 on screen
    ''' at 5, the descending query returns 3 then 1.
    ''' </summary>
    Public Sub cmdFundoPrevidenciaAnterior_Click()

        Dim RstFundoprev As DAORecordset

        On Error GoTo PROC_ERR

        cmdFundoPrevidenciaAnterior.Enabled = False
        Screen6.MousePointer = 11

        glbSQL = "SELECT * FROM TipoFundoPrevidencia " & _
                  "WHERE CdFundoPrevidencia < " & Val(mskcdFundoPrevidencia.Text) & " " & _
                   "ORDER BY cdFundoPrevidencia DESC"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, RstFundoprev) Then
            Screen6.MousePointer = 0
            cmdFundoPrevidenciaAnterior.Enabled = True
            Exit Sub
        End If

        ' No lower code exists, so the current record stays on screen.
        If RstFundoprev.EOF Then
            cmdFundoPrevidenciaAnterior.Enabled = True
            Screen6.MousePointer = 0
            Exit Sub
        End If

        ' From the first row, MovePrevious lands on BOF, and the check below returns to that first
        ' row, which is the nearest lower code (3 in the example). With an empty code, MoveLast
        ' picks the lowest code in the result.
        If mskcdFundoPrevidencia.Text = "" Then
            RstFundoprev.MoveLast(0)
        Else
            RstFundoprev.MovePrevious()
        End If

        If RstFundoprev.BOF Then RstFundoprev.MoveFirst()


        mskcdFundoPrevidencia.Text = RstFundoprev("cdFundoPrevidencia").Value
        RstFundoprev.Close()

        ReabreArquivo()
        sbbButtonBar.Buttons("Limpa").Enabled = True
        mskcdFundoPrevidencia.Enabled = False

        supVoltaCampo(txtdsFundoPrevidencia)
        cmdFundoPrevidenciaAnterior.Enabled = True
        Screen6.MousePointer = 0


        Exit Sub

PROC_ERR:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Returns the origin verba linked to the given destination verba in VinculoEmpregaticioVerba.
    ''' It returns 0 when the query fails or finds no row, and only the first row is read.
    ''' </summary>
    Private Function FunGetCdVerbaOrigem(parCodigoVerba As String) As Integer

        Dim rst As DAORecordset

        If Not supCreateRecordset(String.Format("SELECT cdverbaOrigem FROM VinculoEmpregaticioVerba WHERE cdVerbaDestino = {0}", Val(parCodigoVerba)), 0, glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC, 2, glbPlataforma, rst) Then
            Return 0
        End If

        Try
            If Not rst.EOF Then
                Return rst("cdverbaOrigem").Value
            Else
                Return 0
            End If
        Finally
            ' Finally closes the recordset on both return paths once the query has succeeded.
            rst.Close()
        End Try

    End Function

    ''' <summary>
    ''' Returns False on the first rule broken and moves focus to the offending field. Verbas 10 and
    ''' 11 belong to Suplementar 1 (folha+férias and 13th salary) and verbas 12 and 13 to
    ''' Suplementar 2.
    ''' </summary>
    Private Function ValidarCamposContribuicaoSuplementar() As Boolean

        ' A supplementary description is required as soon as either of its two verbas is filled.
        If (txtdssuplementar1.Text = "" And (mskcdVerba10.Text <> "" Or mskcdVerba11.Text <> "")) Then

            supSMsgBox("O campo Suplementar 1 deverá ser preenchido.", 48)
            supVoltaCampo(txtdssuplementar1)
            Return False

        ElseIf (txtdssuplementar2.Text = "" And (mskcdVerba12.Text <> "" Or mskcdVerba13.Text <> "")) Then

            supSMsgBox("O campo Suplementar 2 deverá ser preenchido.", 48)
            supVoltaCampo(txtdssuplementar2)
            Return False


        ElseIf (mskcdVerba10.Text <> "" And mskcdVerba10.Text = mskcdVerba11.Text) Then

            supSMsgBox("A verba da suplementar folha+férias não pode ser igual a verba de 13 Salário", 48)
            supVoltaCampo(mskcdVerba10)
            Return False

        ElseIf (mskcdVerba10.Text <> "" And mskcdVerba10.Text = mskcdVerba12.Text) Then

            supSMsgBox("A verba da 'Suplementar 1'  não pode ser igual a verba da 'Suplementar 2' folha+férias", 48)
            supVoltaCampo(mskcdVerba10)
            Return False

        ElseIf (mskcdVerba10.Text <> "" And mskcdVerba10.Text = mskcdVerba13.Text) Then

            supSMsgBox("A verba da 'Suplementar 1' folha+férias não pode ser igual a verba da 'Suplementar 2' 13 salario", 48)
            supVoltaCampo(mskcdVerba10)
            Return False

        ElseIf (mskcdVerba11.Text <> "" And mskcdVerba11.Text = mskcdVerba12.Text) Then

            supSMsgBox("A verba da 'Suplementar 1' 13 Salário não pode ser igual a verba da 'Suplementar 2' folha+férias", 48)
            supVoltaCampo(mskcdVerba11)
            Return False

        ElseIf (mskcdVerba11.Text <> "" And mskcdVerba11.Text = mskcdVerba13.Text) Then

            supSMsgBox("A verba da 'Suplementar 1' 13 Salario não pode ser igual a verba da 'Suplementar 2' 13 Salario", 48)
            supVoltaCampo(mskcdVerba11)
            Return False

        ElseIf (mskcdVerba12.Text <> "" And mskcdVerba12.Text = mskcdVerba13.Text) Then

            supSMsgBox("A verba da suplementar folha+férias não pode ser igual a verba de 13 Salário", 48)
            supVoltaCampo(mskcdVerba12)
            Return False

        Else

            ' On success a description whose two verbas are both empty is cleared, so no
            ' description is kept without verbas.
            If txtdssuplementar1.Text <> "" And (mskcdVerba10.Text = "" And mskcdVerba11.Text = "") Then
                txtdssuplementar1.Clear()
            End If

            If txtdssuplementar2.Text <> "" And (mskcdVerba12.Text = "" And mskcdVerba13.Text = "") Then
                txtdssuplementar2.Clear()
            End If

            Return True
        End If

    End Function

    ''' <summary>
    ''' Prints every fund in code order as report 179, with three lines per fund: identification,
    ''' then contract and verba codes, then a dashed separator.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim rstFundoPrev As DAORecordset

        On Error GoTo PROC_ERR

        If Not supCreateRecordset("SELECT * FROM TipoFundoPrevidencia ORDER BY cdFundoPrevidencia", 0, _
         glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rstFundoPrev) Then
            Exit Sub
        End If

        ' An empty table only shows a message, and no report is started.
        If rstFundoPrev.EOF Then
            supSMsgBox("Tabela Vazia.", 48)
        Else
            Screen6.MousePointer = 11
            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & " @>" & _
                                       "<@ Fundos de Previdência @>" & _
                                       "<@" & Format6(glbDtRef, " mm/yyyy", 0, 0) & "@>" & _
                                       "<@@>", Nothing) Then

                glfLinha = Space(132)
                Call Cabecalho()

                Do While Not rstFundoPrev.EOF
                    ' Stops at the current fund when the user cancels, but the report is still
                    ' finalized.
                    If glbRelatorioCancelado Then
                        Exit Do
                    End If
                    glfLinha = Space(96)

                    ' The last two arguments of supMontaLinha appear to give the alignment and
                    ' starting column, and the one before them the width.
                    supMontaLinha(glfLinha, rstFundoPrev("cdFundoPrevidencia").Value, 6, "E", 1)
                    supMontaLinha(glfLinha, rstFundoPrev("dsFundoPrevidencia").Value, 50, "E", 8)

                    'SE CATEGORIZACAO FOR PREVIDENCIA (1 -> e-Social; 2 -> S2005.tipoPlano) -> 1 REGIME PREVIDENCIARIO; NAO PODE SER CAMPO NULO NA BASE DE DADOS
                    If rstFundoPrev("cdTipoPlano").Value = 1 Then
                        supMontaLinha(glfLinha, "1-Fundo de Previdência(RPPS)", 30, "E", 52)
                    ElseIf rstFundoPrev("cdTipoPlano").Value = 2 Then
                        supMontaLinha(glfLinha, "2-Previdência Complementar", 30, "E", 52)
                    ElseIf rstFundoPrev("cdTipoPlano").Value = 3 Then
                        supMontaLinha(glfLinha, "3-Seguro de Saúde", 30, "E", 52)
                    End If

                    supImprimeLinha(glfLinha, "")

                    ' Cabecalho is called after each printed line, not only once per fund.
                    Call Cabecalho()

                    ' Contract numbers are zero-padded to 15 digits and verba codes to 4. Verba 12
                    ' prints as "0012".
                    supMontaLinha(glfLinha, Format6(rstFundoPrev("nrContrato").Value, "000000000000000", 0, 0), 26, "E", 1)
                    supMontaLinha(glfLinha, Format6(rstFundoPrev("cdVerbaBaseFolha").Value, "0000", 0, 0), 4, "E", 19)
                    supMontaLinha(glfLinha, Format6(rstFundoPrev("cdVerbaBaseFerias").Value, "0000", 0, 0), 4, "E", 26)
                    supMontaLinha(glfLinha, Format6(rstFundoPrev("cdVerbaBase13Slr").Value, "0000", 0, 0), 4, "E", 32)
                    supMontaLinha(glfLinha, Format6(rstFundoPrev("cdVerbaBaseEmpFolFer").Value, "0000", 0, 0), 4, "E", 40)
                    supMontaLinha(glfLinha, Format6(rstFundoPrev("cdVerbaBaseEmp13Slr").Value, "0000", 0, 0), 4, "E", 51)
                    supMontaLinha(glfLinha, Format6(rstFundoPrev("cdVerbaDescFolha").Value, "0000", 0, 0), 4, "E", 62)
                    supMontaLinha(glfLinha, Format6(rstFundoPrev("cdVerbaDescFerias").Value, "0000", 0, 0), 4, "E", 69)
                    supMontaLinha(glfLinha, Format6(rstFundoPrev("cdVerbaDesc13Slr").Value, "0000", 0, 0), 4, "E", 75)
                    supMontaLinha(glfLinha, Format6(rstFundoPrev("cdVerbaDescEmpFolFer").Value, "0000", 0, 0), 4, "E", 84)
                    supMontaLinha(glfLinha, Format6(rstFundoPrev("cdverbaDescEmp13Slr").Value, "0000", 0, 0), 4, "E", 93)

                    ' The four supplementary contribution verbas print only when nonzero, so a
                    ' zero code leaves its column blank instead of showing "0000".
                    If rstFundoPrev("CD_VERBA_CONSUP_FOLFER").Value <> 0 Then
                        supMontaLinha(glfLinha, Format6(rstFundoPrev("CD_VERBA_CONSUP_FOLFER").Value, "0000", 0, 0), 4, "E", 119)
                    End If

                    If rstFundoPrev("CD_VERBA_CONSUP_13S").Value <> 0 Then
                        supMontaLinha(glfLinha, Format6(rstFundoPrev("CD_VERBA_CONSUP_13S").Value, "0000", 0, 0), 4, "E", 128)
                    End If

                    If rstFundoPrev("CD_VERBA_CONSUP_FOLFER_PARAM_2").Value <> 0 Then
                        supMontaLinha(glfLinha, Format6(rstFundoPrev("CD_VERBA_CONSUP_FOLFER_PARAM_2").Value, "0000", 0, 0), 4, "E", 168)
                    End If

                    If rstFundoPrev("CD_VERBA_CONSUP_13S_PARAM_2").Value <> 0 Then
                        supMontaLinha(glfLinha, Format6(rstFundoPrev("CD_VERBA_CONSUP_13S_PARAM_2").Value, "0000", 0, 0), 4, "E", 177)
                    End If

                    supImprimeLinha(glfLinha, "")

                    Call Cabecalho()

                    supImprimeLinha(String6(196, "-"), "")

                    Call Cabecalho()

                    rstFundoPrev.MoveNext()

                Loop

                Call supFinalizaRelatorio(Nothing)
            End If
        End If
        rstFundoPrev.Close()

        Screen6.MousePointer = 0
        supVoltaCampo(txtdsFundoPrevidencia)

        Exit Sub

PROC_ERR:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Disables Grava and Exclui because the cleared form holds no loaded record, then focuses the
    ''' code field for a new entry.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Limpa_form()
            supVoltaCampo(mskcdFundoPrevidencia)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the fund with the lowest code. TOP 1 with ascending order returns only that row.
    ''' </summary>
    Public Sub cmdPrimeiroFundoPrevidencia_Click()

        Dim RstFundoprev As DAORecordset

        On Error GoTo PROC_ERR

        cmdPrimeiroFundoPrevidencia.Enabled = False

        Screen6.MousePointer = 11

        If Not supCreateRecordset("SELECT TOP 1 * FROM TipoFundoPrevidencia ORDER BY CdFundoPrevidencia", 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, RstFundoprev) Then
            Screen6.MousePointer = 0
            cmdPrimeiroFundoPrevidencia.Enabled = True
            Exit Sub
        End If

        ' An empty table keeps the current form and only shows a message.
        If RstFundoprev.EOF Then
            supSMsgBox("Tabela Vazia.", 48)
            supVoltaCampo(txtdsFundoPrevidencia)
            cmdPrimeiroFundoPrevidencia.Enabled = True
            Screen6.MousePointer = 0
            Exit Sub
        End If

        ' Clears the form before the new code is set, so no field from the previous record remains
        ' while ReabreArquivo loads the new one.
        Limpa_form()
        mskcdFundoPrevidencia.Text = RstFundoprev("cdFundoPrevidencia").Value
        RstFundoprev.Close()

        ReabreArquivo()
        sbbButtonBar.Buttons("Limpa").Enabled = True
        mskcdFundoPrevidencia.Enabled = False

        supVoltaCampo(txtdsFundoPrevidencia)
        cmdPrimeiroFundoPrevidencia.Enabled = True
        Screen6.MousePointer = 0

        Exit Sub

PROC_ERR:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Loads the fund with the nearest code above the current one. With codes 1, 3 and 5 on screen
    ''' at 3, the query returns 3 and 5, and MoveNext lands on 5.
    ''' </summary>
    Public Sub cmdProximoFundoPrevidencia_Click()

        Dim RstFundoprev As DAORecordset

        On Error GoTo PROC_ERR

        cmdProximoFundoPrevidencia.Enabled = False

        Screen6.MousePointer = 11

        If Not supCreateRecordset("SELECT * FROM TipoFundoPrevidencia " & _
                              "WHERE CdFundoPrevidencia >= " & Val(mskcdFundoPrevidencia.Text) & " " & _
                               "ORDER BY CdFundoPrevidencia", 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, RstFundoprev) Then
            Screen6.MousePointer = 0
            cmdProximoFundoPrevidencia.Enabled = True
            Exit Sub
        End If

        ' No code at or above the current one exists, so focus returns to the code field and
        ' nothing is loaded.
        If RstFundoprev.EOF Then
            supVoltaCampo(mskcdFundoPrevidencia)
            cmdProximoFundoPrevidencia.Enabled = True
            RstFundoprev.Close()
            Screen6.MousePointer = 0
            Exit Sub
        End If

        ' An empty code is read as 0 by Val, so MoveFirst picks the lowest code. Otherwise the
        ' first row is the current code itself and is skipped.
        If mskcdFundoPrevidencia.Text = "" Then
            RstFundoprev.MoveFirst()
        Else
            RstFundoprev.MoveNext()
        End If

        ' At the last fund, or when the typed code does not exist (4 among 1, 3 and 5 returns only
        ' 5), MoveNext reaches EOF and MoveLast returns to the last row. The highest code
        ' therefore stays put.
        If RstFundoprev.EOF Then
            RstFundoprev.MoveLast(0)
        End If

        mskcdFundoPrevidencia.Text = RstFundoprev("cdFundoPrevidencia").Value

        RstFundoprev.Close()

        ReabreArquivo()
        sbbButtonBar.Buttons("Limpa").Enabled = True
        mskcdFundoPrevidencia.Enabled = False

        supVoltaCampo(txtdsFundoPrevidencia)
        cmdProximoFundoPrevidencia.Enabled = True
        Screen6.MousePointer = 0

        Exit Sub

PROC_ERR:
        supTrataErro(Err, Nothing)
    End Sub

End Class
