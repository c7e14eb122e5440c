' Builds the SIPREV FUNCAOGRATIFICADA.XML export from the open working recordset snpWork and runs
' the form's lifecycle and selection handlers. GeraFuncaoGratificadaXML walks snpWork row by row
' and emits one funcaoGratificada element per row, each with nested servidor and
' vinculoFuncional/cargo/carreira/orgao elements. For each row it queries MovimentoFuncao,
' SiprevCargos and FUNCIONARIO. Form_Load loads locCdSiafi and LocCNPJ, which the export writes on
' the ente element. cmdSeleciona_Click and sbbButtonBar_Limpa set the competence month in
' mskdtCompetencia, which the export's date filter reads. Pressing Esc in Form_KeyDown sets the
' shared locCancela flag, which the export loop polls.
Imports VBLibrary
Imports SULibrary

Partial Class frmSiprevGeraXML
    Inherits frmBase

    ''' <summary>
    ''' Returns True (stored as a nonzero Short) only after the whole recordset is written and the
    ''' file saved. Every early exit returns False/0 and writes no file: failed validation, an empty
    ''' recordset, a cancel or a failed query.
    ''' </summary>
    Private Function GeraFuncaoGratificadaXML() As Short
        '/*------------------------------------------------------*/
        '/* ROTINA DE GERAR DADOS DO FUNCAO GRATIFICADA XML */
        '/*------------------------------------------------------*/

        Dim clsXML As New clsXML

        ' GERA o ARQUIVO XML
        Dim noSiprev, noEnte, noFuncaoGratificada As System.Xml.XmlElement
        Dim noServidorCargo, noVinculoFuncional, noServidorVinculoFuncional As System.Xml.XmlElement
        Dim noCargos, noCarreira, noOrgao As System.Xml.XmlElement
        Dim RGIT As DAORecordset
        Dim RGCargo As DAORecordset
        Dim dataExercicio As String

        dataExercicio = ""

        ' Validation runs before any progress caption or counter is touched, so a rejected run
        ' leaves the form unchanged.
        If Not ValidaParametrosFuncaoGratificada() Then
            Exit Function
        End If

        pnlAviso.Caption = "Aguarde... Gerando FUNCAOGRATIFICADA.XML "

        GeraFuncaoGratificadaXML = False

        ' Clears any earlier Esc press so that a previous cancel does not abort this run at the
        ' first loop check.
        locCancela = False

        LocTotalReg = 0

        clsXML.CriaDocumento()

        ' The declaration names ISO-8859-1, which must match how clsXML writes the bytes for
        ' accented names to read back correctly.
        clsXML.CriaInstrucaoProcessamento("xml", "version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "ISO-8859-1" & Chr(34) & " standalone=" & Chr(34) & "yes" & Chr(34))

        noSiprev = clsXML.CriaElemento("ns2:siprev", Nothing, Nothing)

        clsXML.CriaAtributo(noSiprev, "xmlns:ns2", "http://www.dataprev.gov.br/siprev")

        noEnte = clsXML.CriaElemento("ente", Nothing, noSiprev)

        clsXML.CriaAtributo(noEnte, "siafi", locCdSiafi)

        clsXML.CriaAtributo(noEnte, "cnpj", LocCNPJ)

        ' With no rows, the error goes only to the log and the function returns before saving, so
        ' no empty XML file is created.
        If snpWork.EOF Then
            log.AddMemError(arqFuncaoGratificada, "Não há funções gratificadas a gerar.")
            Exit Function
        Else
            Call snpWork.MoveFirst()

            While Not snpWork.EOF
                VB6Methods.DoEvents6()

                ' Form_KeyDown sets locCancela to -1 on Esc, and DoEvents6 just above lets that
                ' key event run. Exiting here skips closing snpWork and saving the document.
                If locCancela = -1 Then Exit Function

                noFuncaoGratificada = clsXML.CriaElemento("funcaoGratificada", Nothing, noSiprev)

                clsXML.CriaAtributo(noFuncaoGratificada, "operacao", "I")

                ' Looks up the position description in arqCargo by cdCargo and cuts it to 60
                ' characters.
                clsXML.CriaAtributo(noFuncaoGratificada, "descricao", Strings.Left((BuscaDescricao(arqCargo, snpWork("cdCargo").Value, "cdCargo", "dsCargo", "")), 60))

                clsXML.CriaAtributo(noFuncaoGratificada, "codigoFuncao", snpWork("cdCargo").Value)

                ' The attribute is 0 when the employee's current cargo in FUNCIONARIO equals this
                ' row's cdCargo and 1 otherwise. For example, a row with cdCargo 15 whose
                ' FUNCIONARIO row also holds 15 gets 0, and one holding 22 gets 1.
                clsXML.CriaAtributo(noFuncaoGratificada, "opcaoFuncaoGratificada", If(funVerificaCargoMovContrato(snpWork("cdCargo").Value, snpWork("cdMatricula").Value, snpWork("Sqcontrato").Value), 0, 1))

                ' Reset for every row so a movement start date from the previous employee cannot
                ' reach this row's dataExercicioCargo.
                dataExercicio = ""

                ' Selects the function movement active on the first day of the competence month.
                ' The text MM/yyyy gets "01/" in front, is parsed, and is rewritten month-first
                ' inside # delimiters for the database's date literal syntax.
                glbSQL = "SELECT * FROM MovimentoFuncao "
                glbSQL = glbSQL & " WHERE cdMatricula = " & CInt(snpWork("cdMatricula").Value)
                glbSQL = glbSQL & " AND   sqContrato = " & CShort(snpWork("Sqcontrato").Value)
                glbSQL = glbSQL & " AND   dtInicio <= #" & VB6Methods.Format6(VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText), "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " AND   dtFim  >= #" & VB6Methods.Format6(VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText), "mm/dd/yyyy") & "#"

                If Not supCreateRecordset(glbSQL, tpForward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpReadOnly, glbPlataforma, RGIT) Then
                    Exit Function
                End If

                ' Movement dates are used only when a movement exists and the selection asked for
                ' function data. Otherwise the nomination and dismissal dates fall back to the
                ' employee's possession and termination dates from snpWork.
                If RGIT.EOF = False And dadosSelecaoFuncionario.inFuncao Then
                    If (IsNull(RGIT("dtInicio").Value) = False) Then
                        If VB6Methods.IsDate6(RGIT("dtInicio").Value) Then
                            clsXML.CriaAtributo(noFuncaoGratificada, "dataNomeacao", VB6Methods.Format6(RGIT("dtInicio").Value, "yyyy-mm-dd"))
                        End If
                    End If
                    If (IsNull(RGIT("dtFim").Value) = False) Then
                        If VB6Methods.IsDate6(RGIT("dtFim").Value) Then
                            clsXML.CriaAtributo(noFuncaoGratificada, "dataDispensa", VB6Methods.Format6(RGIT("dtFim").Value, "yyyy-mm-dd"))
                        End If
                    End If

                    ' Keeps the movement start date so the vinculoFuncional element below can use
                    ' it as dataExercicioCargo.
                    dataExercicio = VB6Methods.Format6(RGIT("dtInicio").Value, "yyyy-mm-dd")
                Else
                    If (IsNull(snpWork("DtPosseCargo").Value) = False) Then
                        If VB6Methods.IsDate6(snpWork("DtPosseCargo").Value) Then
                            clsXML.CriaAtributo(noFuncaoGratificada, "dataNomeacao", VB6Methods.Format6(snpWork("DtPosseCargo").Value, "yyyy-mm-dd"))
                        End If
                    End If
                    If (IsNull(snpWork("dtRescisao").Value) = False) Then
                        If VB6Methods.IsDate6(snpWork("dtRescisao").Value) Then
                            clsXML.CriaAtributo(noFuncaoGratificada, "dataDispensa", VB6Methods.Format6(snpWork("dtRescisao").Value, "yyyy-mm-dd"))
                        End If
                    End If
                End If

                ' dedicacaoExclusiva is written only when SiprevCargos has a row for the cargo. If
                ' it has none, the attribute is left out entirely.
                If Not supCreateRecordset("SELECT inDedicacaoExclusiva FROM SiprevCargos WHERE cdCargo = " & CShort(snpWork("cdCargo").Value), tpForward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpReadOnly, glbPlataforma, RGCargo) Then
                    Exit Function
                End If

                If RGCargo.EOF Then

                Else
                    clsXML.CriaAtributo(noFuncaoGratificada, "dedicacaoExclusiva", RGCargo("inDedicacaoExclusiva").Value)

                End If

                RGCargo.Close()

                ' The same servidor data is written twice: once directly under funcaoGratificada
                ' and again under vinculoFuncional. A change to one block usually needs the same
                ' change in the other.
                noServidorCargo = clsXML.CriaElemento("servidor", Nothing, noFuncaoGratificada)

                If (IsNull(snpWork("DtNascimento").Value) = False) Then
                    If VB6Methods.IsDate6(snpWork("DtNascimento").Value) Then
                        clsXML.CriaAtributo(noServidorCargo, "dataNascimento", VB6Methods.Format6(snpWork("DtNascimento").Value, "YYYY-MM-DD"))
                    End If
                End If

                clsXML.CriaAtributo(noServidorCargo, "nome", Strings.Left(Trim(snpWork("NmPessoa").Value), 80))

                ' Only the first "€" in the mother's name becomes "C". For "AB€D", InStr gives 3,
                ' so the result is Left 2 chars "AB" & "C" & Mid from 4 "D", which is "ABCD". The
                ' name is then trimmed and cut to 50 characters.
                locString = snpWork("nmMae").Value
                If InStr(1, locString, "€") Then
                    locString = Strings.Left(snpWork("nmMae").Value, InStr(1, snpWork("nmMae").Value, "€") - 1) & "C" & Mid(snpWork("nmMae").Value, InStr(1, snpWork("nmMae").Value, "€") + 1)
                End If

                clsXML.CriaAtributo(noServidorCargo, "nomeMae", Strings.Left(Trim(locString), 50))

                ' A zero CPF or PIS is written as an empty attribute rather than being left out,
                ' so the attribute is always present.
                If (snpWork("nrCPF").Value = 0) Then
                    clsXML.CriaAtributo(noServidorCargo, "numeroCPF", "")
                Else
                    clsXML.CriaAtributo(noServidorCargo, "numeroCPF", snpWork("nrCPF").Value)
                End If

                If (snpWork("nrPis").Value = 0) Then
                    clsXML.CriaAtributo(noServidorCargo, "numeroNIT", "")
                Else
                    clsXML.CriaAtributo(noServidorCargo, "numeroNIT", snpWork("nrPis").Value)
                End If

                noVinculoFuncional = clsXML.CriaElemento("vinculoFuncional", Nothing, noFuncaoGratificada)

                ' Priority for the exercise date: first the movement start date found above, then
                ' the possession date. If neither is available, the attribute is left out.
                If dataExercicio <> "" Then
                    clsXML.CriaAtributo(noVinculoFuncional, "dataExercicioCargo", dataExercicio)
                ElseIf (IsNull(snpWork("DtPosseCargo").Value) = False) Then
                    If VB6Methods.IsDate6(snpWork("DtPosseCargo").Value) Then
                        clsXML.CriaAtributo(noVinculoFuncional, "dataExercicioCargo", VB6Methods.Format6(snpWork("DtPosseCargo").Value, "yyyy-mm-dd"))
                    End If
                End If

                ' Regime and server type are fixed at 1 for every row. Only tipoVinculo comes from
                ' the data.
                clsXML.CriaAtributo(noVinculoFuncional, "regime", 1)

                clsXML.CriaAtributo(noVinculoFuncional, "tipoServidor", 1)

                clsXML.CriaAtributo(noVinculoFuncional, "tipoVinculo", snpWork("cdVinculoEmpregaticioSiprev").Value)

                noServidorVinculoFuncional = clsXML.CriaElemento("servidor", Nothing, noVinculoFuncional)

                If (IsNull(snpWork("DtNascimento").Value) = False) Then
                    If VB6Methods.IsDate6(snpWork("DtNascimento").Value) Then
                        clsXML.CriaAtributo(noServidorVinculoFuncional, "dataNascimento", VB6Methods.Format6(snpWork("DtNascimento").Value, "YYYY-MM-DD"))
                    End If
                End If

                clsXML.CriaAtributo(noServidorVinculoFuncional, "nome", Strings.Left(Trim(snpWork("NmPessoa").Value), 80))

                locString = snpWork("nmMae").Value
                If InStr(1, locString, "€") Then
                    locString = Strings.Left(snpWork("nmMae").Value, InStr(1, snpWork("nmMae").Value, "€") - 1) & "C" & Mid(snpWork("nmMae").Value, InStr(1, snpWork("nmMae").Value, "€") + 1)
                End If

                clsXML.CriaAtributo(noServidorVinculoFuncional, "nomeMae", Strings.Left(Trim(locString), 50))

                If (snpWork("nrCPF").Value = 0) Then
                    clsXML.CriaAtributo(noServidorVinculoFuncional, "numeroCPF", "")
                Else
                    clsXML.CriaAtributo(noServidorVinculoFuncional, "numeroCPF", snpWork("nrCPF").Value)
                End If

                If (snpWork("nrPis").Value = 0) Then
                    clsXML.CriaAtributo(noServidorVinculoFuncional, "numeroNIT", "")
                Else
                    clsXML.CriaAtributo(noServidorVinculoFuncional, "numeroNIT", snpWork("nrPis").Value)
                End If

                ' The nesting goes cargo, then carreira, then orgao. Names are cut to 60, 60 and
                ' 100 characters.
                noCargos = clsXML.CriaElemento("cargo", Nothing, noVinculoFuncional)

                clsXML.CriaAtributo(noCargos, "nome", Strings.Left((BuscaDescricao(arqCargo, snpWork("cdCargo").Value, "cdCargo", "dsCargo", "")), 60))

                noCarreira = clsXML.CriaElemento("carreira", Nothing, noCargos)

                clsXML.CriaAtributo(noCarreira, "nome", Strings.Left(Trim(snpWork("dsCarreira").Value), 60))

                noOrgao = clsXML.CriaElemento("orgao", Nothing, noCarreira)

                clsXML.CriaAtributo(noOrgao, "nome", Strings.Left(Trim(snpWork("dsOrgao").Value), 100))

                clsXML.CriaAtributo(noOrgao, "poder", snpWork("cdPoderOrgao").Value)

                LocTotalReg += 1

                ' The counter is zero-padded to five digits in the progress caption, for example
                ' 42 becomes 00042.
                pnlAviso.Caption = "Aguarde...Gerando FUNCAOGRATIFICADA.XML " & VB6Methods.Format6(LocTotalReg, "00000")

                snpWork.MoveNext()
            End While

            snpWork.Close()

            ' Adds a backslash between the chosen directory and the file name only when the
            ' directory text does not already end in one.
            If Strings.Right(Me.txtNMArquivo.Text, 1) = "\" Then
                clsXML.SalvaDocumento(Me.txtNMArquivo.Text & "FUNCAOGRATIFICADA.XML ")
            Else
                clsXML.SalvaDocumento(Me.txtNMArquivo.Text & "\FUNCAOGRATIFICADA.XML ")
            End If

            clsXML.DestroiDocumento()
            clsXML = Nothing
            ' These selection flags are reset only on the success path, so an aborted run leaves
            ' them as cmdSeleciona_Click set them.
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inSituacaoFuncional(1) = 0
            GeraFuncaoGratificadaXML = True

        End If
    End Function

    ''' <summary>
    ''' Returns True only when the FUNCIONARIO query succeeds, returns a row for this registration
    ''' and contract, and that first row's cdCargo equals parCdCargo. It returns False when the
    ''' query fails, when no row is found, or when the cargo differs.
    ''' </summary>
    Private Function funVerificaCargoMovContrato(ByVal parCdCargo As Short, ByVal parcdMatricula As Integer, ByVal parsqContrato As Short) As Boolean
        Dim strSQL As String

        Dim v_cont As DAORecordset

        funVerificaCargoMovContrato = False

        strSQL = "SELECT cdCargo FROM FUNCIONARIO "
        strSQL = strSQL & " WHERE FUNCIONARIO.cdMatricula = " & parcdMatricula
        strSQL = strSQL & " AND FUNCIONARIO.sqContrato = " & parsqContrato

        ' When the query fails, the empty branch just returns the default False.
        If Not supCreateRecordset(strSQL, tpForward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpReadOnly, glbPlataforma, v_cont) Then
        ElseIf Not v_cont.EOF Then
            If v_cont("cdCargo").Value = parCdCargo Then
                funVerificaCargoMovContrato = True
                v_cont.Close()
            Else
                funVerificaCargoMovContrato = False
                v_cont.Close()
            End If
        Else
            v_cont.Close()
        End If
    End Function

    ''' <summary>
    ''' Restores the form to its initial state. The competence month comes from the last selection's
    ''' dtDe and stays disabled, and the output directory returns to the one captured in Form_Load.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            ' dtDe is shown as MM/yyyy, the format that ConsisteData and the export's date filter
            ' expect.
            mskdtCompetencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")

            locDtRef = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")

            mskdtCompetencia.Enabled = False
            locArquivo.Value = ""
            LocTotalReg = 0
            locTxtNomeArq = ""
            txtNMArquivo.Text = ""
            locSelecionou = 0

            chkOrgao.Value = VBRUN.CheckBoxConstants.vbUnchecked
            chkCargo.Value = VBRUN.CheckBoxConstants.vbUnchecked
            chkHistoricoFinanceiro.Value = VBRUN.CheckBoxConstants.vbUnchecked
            chkHistoricoFuncionalRGPS.Value = VBRUN.CheckBoxConstants.vbUnchecked
            chkServidor.Value = VBRUN.CheckBoxConstants.vbUnchecked
            chkHistoricoFuncionalRPPS.Value = VBRUN.CheckBoxConstants.vbUnchecked
            chkDependente.Value = VBRUN.CheckBoxConstants.vbUnchecked
            chkCarreiras.Value = VBRUN.CheckBoxConstants.vbUnchecked


            txtNMArquivo.Text = locNmDiretorio

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Turns on the function options in the shared selection screen before showing it, then copies
    ''' the chosen start date back into the competence field.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            mskdtCompetencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")

            ' Stores the competence as the first day of the chosen month in dd/MM/yyyy form.
            locDtCompetencia = "01/" & mskdtCompetencia.FormattedText

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Returns -1 when the competence is valid and 0 after showing a warning. It assumes the masked
    ''' text is MM/yyyy, with the month in characters 1–2 and the year in characters 4–7.
    ''' </summary>
    Private Function ConsisteData(ByVal parNomeCampo As String) As Short

        ConsisteData = -1

        ' This parse check runs first, so the month and year range checks below only see text that
        ' already parses as a date.
        If Not VB6Methods.IsDate6("01/" & mskdtCompetencia.FormattedText) Then
            supSMsgBox("Data de referência inválida.", vbExclamation)
            ConsisteData = 0
        ElseIf Val(Mid(mskdtCompetencia.FormattedText, 1, 2)) > 12 Then
            supSMsgBox("Data de referência fora do limite.", vbExclamation)
            ConsisteData = 0
        ElseIf Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) > Year(Now) Then
            supSMsgBox("Ano de referência é maior que ano corrente.", vbExclamation)
            ConsisteData = 0

        End If


    End Function


    ''' <summary>
    ''' Esc requests cancellation only while a progress caption is showing and no cancel is already
    ''' pending. Outside an export it does nothing.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            If KeyCode = Keys.Escape Then
                If pnlAviso.Caption <> "" And Not locCancela Then
                    locCancela = -1
                Else

                End If
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Prepares the log and criticism report, sets default selection options, and loads the SIAFI
    ''' code and CNPJ that the export writes on the ente element.
    ''' </summary>
    Private Sub Form_Load()

        Try

            log = New clsLog
            log.MontaCampos()

            clsRelatorioCriticasSIPREV = New clsRelatorioCriticasSIPREV

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(Me)

            ' Timer6 gives seconds since midnight, so the temporary table name gets a six-digit
            ' suffix based on the time of day.
            LocNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            ' Both the selection start date and the competence start from the global reference
            ' date until the user picks another one.
            dadosSelecaoFuncionario.dtDe = glbDtRef

            locDtCompetencia = glbDtRef

            mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy")

            glbSQL = "SELECT * FROM SiprevInstalacao"

            ' Called without a recordset argument, so the result is read from glbSnapShot below.
            ' An empty table leaves locCdSiafi unchanged.
            If Not supCreateRecordset(glbSQL, tpForward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpReadOnly, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot.EOF Then
            Else
                locCdSiafi = glbSnapShot("cdSIAFI").Value
            End If

            glbSnapShot.Close()

            locDtRef = VB6Methods.Format6(Now, "dd/mm/yyyy")

            locNmDiretorio = VB6VariantMethods.CurDir6("")

            Drive1.Drive = VB6VariantMethods.CurDir6("")

            Me.txtNMArquivo.Text = locNmDiretorio

            LocCNPJ = ""

            glbSQL = "SELECT nrInscricao FROM Empresa "

            ' The company's registration number becomes the CNPJ attribute. It stays empty when
            ' the Empresa table has no rows.
            If Not supCreateRecordset(glbSQL, tpForward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpReadOnly, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot.EOF Then
            Else
                LocCNPJ = glbSnapShot("nrInscricao").Value
            End If

            glbSnapShot.Close()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' glfInPrimeiraVez makes the first Form_Paint run supLimpaForm exactly once.
            glfPodeFecharForm = True
            glfInPrimeiraVez = True

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Clears the form on the first paint after load only. The flag stops the clear from running
    ''' again on repaints.
    ''' </summary>
    Private Sub Form_Paint()

        Try

            If glfInPrimeiraVez Then
                glfInPrimeiraVez = False

                Call supLimpaForm(Me)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Closes the working recordset if one exists. On Error Resume Next ignores the error from
    ''' closing a recordset that a finished export has already closed.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        VB6Methods.DoEvents6()

        On Error Resume Next

        If Not snpWork Is Nothing Then
            snpWork.Close()
        End If

    End Sub

End Class
