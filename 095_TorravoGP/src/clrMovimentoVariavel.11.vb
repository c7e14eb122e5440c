' Saves the variable payroll movements held in the grid recordset and prints a report of rows
' rejected because the employee already has a fixed movement. GravaSeleciona walks snfDataControl
' inside one transaction, replacing each eligible MovimentoVariavel row with a delete followed by
' an insert. It then clears dependent filter and calculation data and, when a legal document is
' filled in, also writes a MovimentoAtoLegal row. glfLog is cleared at the start of a save; after
' the commit, ImprimeRelatorioCritica prints it if it is not empty.
Imports SUControls
Imports GP.DAO
Imports GP.Comum
Imports GARMETIX.GP.Utils
Imports VBLibrary

Partial Public Class clrMovimentoVariavel
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Points the shared SQL library connection at the work database's ODBC connection, so later
    ''' library queries run against it.
    ''' </summary>
    Private Sub funParametrosConsulta()
        SULibrary.modSUSQL.glbConnect = glbDataBaseWorkODBC.Connect
    End Sub
    ''' <summary>
    ''' Persists every eligible grid row, then optionally prints the rejection report and clears the
    ''' form. Any failed statement jumps to the error handler, which skips the commit, the report
    ''' and the form reset.
    ''' </summary>
    Private Sub GravaSeleciona()
        VB6Methods.DoEvents6()

        ' With an empty grid nothing happens: no transaction is opened and no state is reset.
        If snfDataControl.RecordCount = 0 Then Exit Sub

        ' Per-run state is reset before the loop; -1 is True in VB, marking the next write as the
        ' first of this run.
        glfMatriculaAnt = 0
        glfLog = ""
        glfPrimeiraGravação = -1

        ' All deletes and inserts for every row share this one transaction, which is committed
        ' only after the loop completes.
        Call SULibrary.modSUSQL.supBeginTrans()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        snfDataControl.MoveFirst()

        Do Until snfDataControl.EOF
            ' When rejection of fixed movements is enabled, the check sets glfFuncDuplicado and
            ' the row is skipped if it is set.
            If glfRejeitarFuncMovFixo Then

                'Verificação de Movimento Fixo
                Call VerificarFuncionarioMvtoFixo(snfDataControl("cdMatricula").Value, snfDataControl("Sqcontrato").Value, snfDataControl("cdVerba").Value)

                If glfFuncDuplicado Then
                    GoTo CONTINUA
                End If
            End If

            ' Rows whose dsCor is "Sim" or "Mov" are skipped, so their stored movement is left
            ' untouched.
            If snfDataControl("dsCor").Value = "Sim" Or snfDataControl("dsCor").Value = "Mov" Then
                GoTo CONTINUA
            Else

                ' For the holiday calculation type, employees for whom funDoisPeriodosVerbas
                ' returns true are skipped.
                If cboTpCalculo.Text = "Férias" And funDoisPeriodosVerbas(snfDataControl("cdMatricula").Value, snfDataControl("Sqcontrato").Value) Then
                    GoTo CONTINUA
                End If

                ' Deleting the row with the same full key before inserting makes saving
                ' repeatable: saving the same row twice leaves one record, not a duplicate.
                glbSQL = "DELETE FROM MovimentoVariavel"
                glbSQL = glbSQL & " WHERE (cdMatricula = " & snfDataControl("cdMatricula").Value
                glbSQL = glbSQL & " AND sqContrato = " & snfDataControl("Sqcontrato").Value & ")"
                glbSQL = glbSQL & " AND TpCalculo = " & glfTpCalculo
                glbSQL = glbSQL & " AND sqHabilitacao = " & CStr(Val(cboSqCalculo.Text))
                glbSQL = glbSQL & " AND SqIntegracao = " & snfDataControl("sqIntegracao").Value
                glbSQL = glbSQL & " AND CdVerba = " & snfDataControl("cdVerba").Value
                ' A null or blank inRetificacao becomes "B", and the insert applies the same rule,
                ' so the delete matches the key that is written.
                glbSQL = glbSQL & " AND InRetificacao = " & Chr(34) & supDuplicaAspas(If(IsNull(snfDataControl("inRetificacao").Value) Or Trim(snfDataControl("inRetificacao").Value) = "", "B", snfDataControl("inRetificacao").Value)) & Chr(34)
                glbSQL = glbSQL & " AND SqMovimento = " & snfDataControl("sqMovimento").Value
                ' The competence date is the first day of the month typed in mskDtMov. For example
                ' "MM/YYYY" becomes "01/MM/YYYY", which is then reformatted as the #MM/01/YYYY#
                ' date literal.
                glbSQL = glbSQL & " AND DtCompetencia = " & Chr(35) & VB6Methods.Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & Chr(35)

                ' If the statement fails, the jump to the handler leaves the remaining rows
                ' unprocessed and the transaction uncommitted.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUUm2Movimentos, glbPlataforma) Then GoTo Err_Renamed

                glbSQL = "INSERT INTO MovimentoVariavel ("
                glbSQL = glbSQL & "CdMatricula, "
                glbSQL = glbSQL & "SqContrato, "
                glbSQL = glbSQL & "TpCalculo, "
                glbSQL = glbSQL & "sqHabilitacao, "
                glbSQL = glbSQL & "SqIntegracao, "
                glbSQL = glbSQL & "SqMovimento, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "InRetificacao, "
                glbSQL = glbSQL & "DtCompetencia, "
                glbSQL = glbSQL & "vlMovimento, "
                glbSQL = glbSQL & "vlComplemento)"

                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & CInt(snfDataControl("cdMatricula").Value)
                glbSQL = glbSQL & ", " & CShort(snfDataControl("Sqcontrato").Value)
                glbSQL = glbSQL & ", " & glfTpCalculo
                glbSQL = glbSQL & ", " & CStr(Val(cboSqCalculo.Text))
                glbSQL = glbSQL & ", " & snfDataControl("sqIntegracao").Value
                glbSQL = glbSQL & ", " & snfDataControl("sqMovimento").Value
                glbSQL = glbSQL & ", " & snfDataControl("cdVerba").Value
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(IsNull(snfDataControl("inRetificacao").Value) Or Trim(snfDataControl("inRetificacao").Value) = "", "B", snfDataControl("inRetificacao").Value)) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(35) & VB6Methods.Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & Chr(35)
                ' The amount is converted to the American number format so the SQL literal uses a
                ' point as its decimal separator. vlComplemento is written as quoted text with its
                ' quotes doubled.
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snfDataControl("vlMovimento").Value)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snfDataControl("vlComplemento").Value) & Chr(34)

                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUUm2Movimentos, glbPlataforma) Then GoTo Err_Renamed

                'troca do modulo Rotinas para o modulo Filtro
                Call DeletaFiltroResultado(CInt(snfDataControl("cdMatricula").Value), CShort(snfDataControl("Sqcontrato").Value), "MovimentoVariavel", 0)

                ' After the movement is stored, the employee's filter results for
                ' MovimentoVariavel are cleared and the frequency movement is updated with the
                ' same verba, month and value.
                Call AtualizaMovimentoFrequencia(snfDataControl("cdMatricula").Value, snfDataControl("Sqcontrato").Value, CShort(snfDataControl("cdVerba").Value), "01/" & mskDtMov.FormattedText, snfDataControl("inRetificacao").Value, CDbl(snfDataControl("vlMovimento").Value), False, False, glfTpCalculo)

                ' Both sides are "yyyy/mm" strings. Because the year comes first and both parts
                ' are zero-padded, text order equals month order, so stored calculations are
                ' discarded only when the competence month is the reference month or later.
                If VB6Methods.Format6("01/" & mskDtMov.FormattedText, "yyyy/mm", 0, 0) >= VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    Call DeletaCalculoMatricula(BuscaInformacaoFuncionario(CInt(snfDataControl("cdMatricula").Value), CInt(snfDataControl("Sqcontrato").Value), "cdPessoa"), snfDataControl("cdMatricula").Value, snfDataControl("Sqcontrato").Value, VB6Methods.Format6("01/" & mskDtMov.FormattedText, "dd/mm/yyyy", 0, 0), glfTpCalculo, Val(cboSqCalculo.Text), False, False, False, 0, True, 0)
                End If

                'atualiza movimento de Ato Legal
                If (snfDataControl("cdTipoDocumentoLegal").Value > 0 And snfDataControl("dtAnoDocumentoLegal").Value > 0 And Val(snfDataControl("nrDocumentoLegal").Value) > 0) Then
                    glfContador = glfContador + 1

                    glbSQL = "INSERT INTO MovimentoAtoLegal ("
                    glbSQL = glbSQL & "CdMatricula, "
                    glbSQL = glbSQL & "SqContrato, "
                    glbSQL = glbSQL & "cdTipoMovimentoAto, "
                    glbSQL = glbSQL & "cdTipoEfetividade, "
                    glbSQL = glbSQL & "dtInicioValidade, "
                    glbSQL = glbSQL & "SqMovimento, "
                    glbSQL = glbSQL & "cdReferencia, "
                    glbSQL = glbSQL & "DtFinalValidade, "
                    glbSQL = glbSQL & "NrOcorrencia, "
                    glbSQL = glbSQL & "cdTipoDocumentoLegal, "
                    glbSQL = glbSQL & "DtAnoDocumentoLegal, "
                    glbSQL = glbSQL & "NrDocumentoLegal, "
                    glbSQL = glbSQL & "cdAtoPessoal)"

                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & CInt(snfDataControl("cdMatricula").Value)
                    glbSQL = glbSQL & ", " & snfDataControl("Sqcontrato").Value
                    ' The movement-act type is the fixed code 6, which the existing comment ties
                    ' to the financial origin.
                    glbSQL = glbSQL & ", " & "6" 'associada a origem financeiro
                    glbSQL = glbSQL & ", " & BuscaEfetividade(60, CShort(Val(snfDataControl("cdVerba").Value))) 'MovimentoAtoLegal.cdTipoEfetividade
                    glbSQL = glbSQL & ", " & Chr(35) & VB6Methods.Format6(snfDataControl("DtInicioValidadeLegal").Value, "mm/dd/yyyy", 0, 0) & Chr(35)
                    ' SqMovimento here is taken from the verba field on the form, not from the
                    ' row's sqMovimento column.
                    glbSQL = glbSQL & ", " & Val(mskcdVerba.Text)
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataNulo(snfDataControl("cdVerba").Value, "S")) & Chr(34)
                    ' The final validity is written as SQL null whenever the row's value is not a
                    ' valid date.
                    If VB6Methods.IsDate6(snfDataControl("dtFinalValidadeLegal").Value) Then
                        glbSQL = glbSQL & ", " & Chr(35) & VB6Methods.Format6(snfDataControl("dtFinalValidadeLegal").Value, "mm/dd/yyyy", 0, 0) & Chr(35)
                    Else
                        glbSQL = glbSQL & ", null"
                    End If

                    glbSQL = glbSQL & ", " & snfDataControl("nrOcorrencia").Value
                    glbSQL = glbSQL & ", " & snfDataControl("cdTipoDocumentoLegal").Value
                    glbSQL = glbSQL & ", " & snfDataControl("dtAnoDocumentoLegal").Value
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snfDataControl("nrDocumentoLegal").Value) & Chr(34)
                    glbSQL = glbSQL & ", " & snfDataControl("cdAtoPessoal").Value
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUUm2Movimentos, glbPlataforma) Then GoTo Err_Renamed

                    'troca do modulo Rotinas para o modulo Filtro
                    Call DeletaFiltroResultadoCod(CInt(snfDataControl("cdMatricula").Value), CShort(snfDataControl("Sqcontrato").Value), 35)
                End If
            End If
' Skipped rows jump here, so every path advances the recordset and the loop always ends at EOF.
CONTINUA:
            snfDataControl.MoveNext()
        Loop

        Call SULibrary.modSUSQL.supCommitTrans()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' The rejection report is printed only when the option is enabled and the loop logged at
        ' least one rejection.
        If glfRejeitarFuncMovFixo And glfLog <> "" Then
            Call ImprimeRelatorioCritica()
        End If

        Call Limpa_form()
        Exit Sub

Err_Renamed:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' supVerificaErro chooses the recovery. supReabrir re-executes the failing statement
        ' through Resume, supLimparForm clears the form, and any other result simply leaves the
        ' procedure.
        Select Case supVerificaErro(Err)
            Case SULibrary.Tratamento_erro.supReabrir

                Resume
            Case SULibrary.Tratamento_erro.supLimparForm

                Call supLimpaForm(Me.Form)
        End Select
    End Sub
    ''' <summary>
    ''' Prints a job heading as "code - description", for example 12 and "Analista" give "12 -
    ''' Analista", followed by a blank line. glbSQL serves only as a line buffer, and
    ''' glfQuebrouCargo is cleared so the heading is not repeated until the flag is set again.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)
        glbSQL = CStr(parCdCargo) & " - " & parDsCargo
        Call supImprimeLinha(glbSQL, "<N>")

        Call supImprimeLinha("", "")

        glfQuebrouCargo = False
    End Sub
    ''' <summary>
    ''' Prints levels 1 through parNivel of glfTabNiveis, indenting each name by its Nivel value in
    ''' spaces. A level with Nivel 2 and name "X" prints "  X"; a parNivel of 0 prints only the
    ''' trailing blank line.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim vlIndice As Short
        For vlIndice = 1 To parNivel
            glbSQL = VB6Methods.String6(glfTabNiveis(vlIndice).Nivel, " ")
            glbSQL = glbSQL + glfTabNiveis(vlIndice).nome
            Call supImprimeLinha(glbSQL, "<N>")

        Next vlIndice
        Call supImprimeLinha("", "")

    End Sub
    Private Sub ImprimeRelatorioCritica()

        ' Configures the report file before initialising it, and sets the configuration form's Tag
        ' to "#PROTEGE#".
        Call supParametrosConfiguracaoRelatorio("C", 0, "DemVa@@@.rel", True, True, CShort(1))
        frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
        glfLinha = Space(132)

        ' The title depends on the selection mode. By registration number, it names the employee
        ' and lists rejected verbas; otherwise it names the verba and lists rejected employees
        ' under a registration/sequence/name column header.
        If optMatricula.Value = True Then
            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Relação das Verbas rejeitadas por ter movimento Fixo!/Funcionário: " & CStr(glfCdMatricula) & " - " & txtNmFuncionario.Text & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@  @>", Nothing) = False Then
                Exit Sub 'da o inicio no arquivo no qual sera gerado o relatorio
            End If
        Else
            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Relação dos Funcionários rejeitados por ter movimento Fixo!/Verba: " & mskcdVerba.Text & " - " & glfMsg & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@Matrícula   Seq      Nome@>", Nothing) = False Then
                Exit Sub 'da o inicio no arquivo no qual sera gerado o relatorio
            End If
        End If

        ' The accumulated log is word-wrapped at 80 columns into glbParametro before a blank line
        ' is printed and the report is closed.
        glbParametro = supWordWrapString(glfLog, 80, 0, True)
        Call supImprimeLinha("", "")
        Call supFinalizaRelatorio(Nothing)
    End Sub

End Class
