' Field-level event handlers for the employee registration controller: when a masked field is left
' or its lookup button is clicked, the entered code is checked against a database table (external
' entity, PESSOA, CargoSalarioFaixa, ProcessoAdmJud, Funcionario) and the field's Description or
' Tag is filled from the matching row. On failure the handlers show a message and send focus back
' with supVoltaCampo. Lookup screens get their input through shared globals (glbParametro, glbSQL,
' glbNomeTabela and others) set before ConsultaTabela or supConsultaTabela runs, and return the
' choice in glbItemSelect, which is reset to Null6 once read. glfLogConsultaProcessoAdmJud is True
' only while a process lookup is open, so the contract-process Leave handler can skip its own
' query then. The substitute-copy handlers share glfCdMatriculaSubsCopia, glfSqContratoSubsCopia
' and glfDarExitSubSubsCopia between ButtonClick and Leave and run under On Error Resume Next.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GP
Imports GP.Comum.DAO
Imports GP.Dominio
Imports GP.Comum

Partial Public Class clrRegistroEmpregado
    Inherits SUControlador





    Public WithEvents msksqContCopia As ISUMask

    Public WithEvents mskcdDigitoCopia As ISUMask

    ''' <summary>
    ''' Tag and Description are cleared first, so a failed lookup leaves them empty; an empty field
    ''' skips the lookup and ends with Tag "0" and Description "", because cdEntidade keeps its
    ''' default of 0.
    ''' </summary>
    Public Sub mskAgenteIntegracao_Leave()
        Dim cdEntidade As Integer
        Dim dsEntidade As String = ""

        Try

            If Not supValidaCampo(mskAgenteIntegracao) Then Exit Sub
            mskAgenteIntegracao.Tag = ""
            mskAgenteIntegracao.Description = ""
            If mskAgenteIntegracao.Text <> "" Then
                ' ValidaEntidadeExterna returns -1 when the entity is not found and fills
                ' dsEntidade by reference; if CInt fails on the text, the error goes to the Catch
                ' block.
                cdEntidade = ValidaEntidadeExterna(CInt(mskAgenteIntegracao.Text), dsEntidade)
                If cdEntidade = -1 Then
                    supSMsgBox("Entidade externa não cadastrada!", 48)
                    supVoltaCampo(mskAgenteIntegracao)
                    Exit Sub
                End If
            End If
            mskAgenteIntegracao.Tag = CStr(cdEntidade)
            mskAgenteIntegracao.Description = dsEntidade

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns cdPessoa and sets pnmPessoa by reference when a row exists, or -1 and an empty name
    ''' when the query fails or finds nothing; PcdPessoa is an Integer, so only a number is
    ''' concatenated into the SQL.
    ''' </summary>
    Private Function ObtemPessoa(PcdPessoa As Integer, ByRef pnmPessoa As String) As Integer
        Dim csr As clsContainer
        Dim strSQL As String
        Dim retorno As Integer = -1
        csr = New clsContainer()
        strSQL = "" & _
                 " SELECT cdPessoa, nmPessoa  " & vbNewLine & _
                 "                       FROM PESSOA  " & vbNewLine & _
                 "                      WHERE cdPessoa = " & PcdPessoa
        ' Reset before the query so a caller never keeps a name from an earlier call when no row
        ' is found.
        pnmPessoa = ""
        retorno = -1
        If csr.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
            If Not csr.EOF Then
                pnmPessoa = csr.Fields("nmPessoa").AsString
                retorno = csr.Fields("cdPessoa").AsInteger
            End If
        End If
        Return retorno
    End Function


    Public Sub mskObjDetContr_Leave()
        Try

            ' The field is required only when cbotpContr has index 2; it then fails if
            ' supValidaCampo rejects it or if it is blank after trimming leading spaces, and Or
            ' evaluates both checks.
            If cbotpContr.ListIndex = 2 AndAlso (Not supValidaCampo(mskObjDetContr) Or LTrim(mskObjDetContr.Text) = "") Then
                supSMsgBox("Obrigatório informação de indicação do objeto determinante da contratação para Tipo de contrato.", 48)
                supVoltaCampo(mskObjDetContr)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskSupervisorEstagio_ButtonClick()
        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            Dim auxNmFunc As String
            ' glbnmFuncionario is blanked while the Pessoa lookup runs and then restored, so other
            ' code that reads it later still sees the earlier value.
            auxNmFunc = glbnmFuncionario
            glbnmFuncionario = ""
            Call ConsultaTabela("Pessoa", "")
            If glbItemSelect <> "" Then
                ' The TAB keystroke moves focus off the field, which fires
                ' mskSupervisorEstagio_Leave to check the chosen person and show the name.
                mskSupervisorEstagio.Text = supRetiraRetorno()
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
            glbnmFuncionario = auxNmFunc

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskSupervisorEstagio_Leave()
        Dim nmPessoa As String = ""

        Try

            If Not supValidaCampo(mskSupervisorEstagio) Then Exit Sub
            mskSupervisorEstagio.Description = ""
            If mskSupervisorEstagio.Text <> "" Then
                ' A -1 result means no PESSOA row; an empty field skips the query and leaves
                ' Description blank.
                If ObtemPessoa(CInt(mskSupervisorEstagio.Text), nmPessoa) = -1 Then
                    supSMsgBox("Pessoa não cadastrada!", 48)
                    supVoltaCampo(mskSupervisorEstagio)
                    Exit Sub
                End If
            End If
            mskSupervisorEstagio.Description = nmPessoa

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msknrNivelCargo_ButtonClick()
        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' supConsultaTabela is driven only by these globals: connection, title, table,
            ' columns, return column and glbSQL. The SQL limits levels to the cargo in mskCdCargo,
            ' and Val makes an empty or non-numeric cargo 0, so "12" gives WHERE cdCargo = 12.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Nível Salarial por Cargo"
            glbNomeTabela = "CargoSalarioFaixa"
            glbCampo = "[nrNivelCargo] [dsNivelCargo]"
            glbNomeColunas = "[Nível] [Descrição]"
            glbRetorno = "nrNivelcargo"

            glbSQL = String.Format("SELECT DISTINCT nrNivelCargo,dsNivelCargo " & vbNewLine & _
                                   "                         FROM CargoSalarioFaixa " & vbNewLine & _
                                   "                        WHERE cdCargo = {0}" & vbNewLine & _
                                   "                     ORDER BY dsNivelCargo", Val(mskCdCargo.Text))

            Call supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                msknrNivelCargo.Text = glbItemSelect
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            Else
                ' If the lookup is closed without a choice, focus returns to the level field and
                ' its text is left unchanged.
                supVoltaCampo(msknrNivelCargo)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msknrNivelCargo_Leave()
        Dim lrsCargos As DAORecordset

        Try

            msknrNivelCargo.Text = msknrNivelCargo.Text

            If Not supValidaCampo(msknrNivelCargo) Then Exit Sub

            ' An empty level is stored as "0", so the query below looks for nrNivelCargo = 0.
            If msknrNivelCargo.Text = "" Then
                msknrNivelCargo.Text = "0"
            End If

            ' If the recordset cannot be created, the handler leaves at once and Description keeps
            ' its earlier value.
            If Not supCreateRecordset(String.Format("SELECT * " & vbNewLine & _
                                                "                             FROM CargoSalarioFaixa " & vbNewLine & _
                                                "                            WHERE cdCargo      = {0}" & vbNewLine & _
                                                "                              AND nrNivelCargo = {1}", Val(mskCdCargo.Text), Val(msknrNivelCargo.Text)), 0, glbDataBaseEmpresa,
                                                                                                       glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma,
                                                                                                       lrsCargos) Then Exit Sub

            glbParametro = "" 'nome nivel
            msknrNivelCargo.Description = "" 'nome nivel
            ' On a matching row, dsNivelCargo (or "" when it is NULL) goes into both glbParametro
            ' and Description, and the handler ends there.
            If Not lrsCargos.EOF Then
                If IsNull(lrsCargos("dsNivelCargo").Value) Then
                    glbParametro = ""
                Else
                    glbParametro = lrsCargos("dsNivelCargo").Value
                End If
                msknrNivelCargo.Description = glbParametro 'nome nivel
                Exit Sub
            End If
            lrsCargos.Close()


            ' With no matching row, level 0 is accepted with a blank description, while any other
            ' level must pass possuiGrupoSeqFaixa. For example, cargo 12 with level 3, no row and
            ' a False result clears the field and shows the message.
            If msknrNivelCargo.Text <> "" And msknrNivelCargo.Text <> "0" Then
                If Not possuiGrupoSeqFaixa() Then
                    msknrNivelCargo.Description = "" 'nome nivel
                    msknrNivelCargo.Clear()
                    supSMsgBox("Nível Salarial por Cargo não cadastrado.", 48)
                    supVoltaCampo(msknrNivelCargo)
                End If
            End If

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskNrProcessoAdmissaoContrato_ButtonClick()
        Try
            ' The flag stays True while the lookup runs and supVoltaCampo moves focus, so
            ' mskNrProcessoAdmissaoContrato_Leave skips its ValidaProcesso query; it is set back
            ' to False both after the lookup and in the Catch block. glbParametro passes the
            ' process type to the lookup.
            glfLogConsultaProcessoAdmJud = True
            glbParametro = CStr(glfIDtpProcesso)
            glbParametro1 = ""


            ConsultaTabela_eSocial("ProcessoAdmJud ID", "")
            supVoltaCampo(mskNrProcessoAdmissaoContrato)

            If glbItemSelect <> "" Then

                mskNrProcessoAdmissaoContrato.Tag = supRetiraRetorno()
                mskNrProcessoAdmissaoContrato.Text = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
            End If
            glfLogConsultaProcessoAdmJud = False

        Catch ex As Exception
            glfLogConsultaProcessoAdmJud = False
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub


    Public Sub mskNrProcessoAdmissaoContrato_Leave()

        Try

            ' The handler leaves early when either helper returns False.
            If Not supValidaCampo(mskNrProcessoAdmissaoContrato) Then Exit Sub
            If Not supCampoPreenchido(mskNrProcessoAdmissaoContrato) Then Exit Sub

            If Not glfLogConsultaProcessoAdmJud Then
                If Trim(mskNrProcessoAdmissaoContrato.Text) <> "" Then
                    If Not ValidaProcesso(mskNrProcessoAdmissaoContrato, glfIDtpProcesso, mskNrProcessoAdmissaoContrato.Text) Then
                        supSMsgBox("Processo não cadastrado!", 48)
                        supVoltaCampo(mskNrProcessoAdmissaoContrato)
                    End If
                End If
            End If

            ' This runs whether or not the process was found; it only warns and does not move
            ' focus. "0001234-56.2020.5.01.0001" passes because it has 7+2+4+1+2+4 = 20 digits.
            If SoNumeros(mskNrProcessoAdmissaoContrato.Text).Length <> 20 Then
                supSMsgBox("O número do processo deve ter 20 dígitos conforme Resolução 16 do CNJ.", 48)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the number for the current company inscription (glbTpInscricao, glbNrInscricao) and
    ''' the given process type, doubling any double quote so the text stays inside the quoted SQL
    ''' literal. On a match it copies ID into the Tag of the control passed in, which is late-bound
    ''' through Object under Option Strict Off. It returns False when the query fails or no row
    ''' matches.
    ''' </summary>
    Private Function ValidaProcesso(PnrProcesso As Object, parTpPRocesso As Integer, parNroProcesso As String) As Boolean
        ValidaProcesso = False
        Dim lrsProcesso As DAORecordset
        If supCreateRecordset(String.Format("SELECT nrProcesso,ID " & vbNewLine & _
                                            "                                   FROM ProcessoAdmJud" & vbNewLine & _
                                            "                                  WHERE TpInscricao = {0}" & vbNewLine & _
                                            "                                    AND NrInscricao = {1}" & vbNewLine & _
                                            "                                    AND tpProcesso  = {2}" & vbNewLine & _
                                            "                                    AND nrProcesso  = ""{3}""", glbTpInscricao, glbNrInscricao, parTpPRocesso, Replace(parNroProcesso, """", """""")), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, lrsProcesso) Then
            If Not lrsProcesso.EOF Then
                ValidaProcesso = True
                PnrProcesso.Tag = lrsProcesso("ID").Value
            End If
            lrsProcesso.Close()
        End If

    End Function


    ''' <summary>
    ''' Same flow as the contract-process button, with one more supVoltaCampo after a value is
    ''' picked.
    ''' </summary>
    Public Sub msknrProcessoJudicialAdmissao_ButtonClick()
        Try
            glfLogConsultaProcessoAdmJud = True
            glbParametro = CStr(glfIDtpProcesso)
            glbParametro1 = ""
            ConsultaTabela_eSocial("ProcessoAdmJud ID", "")
            supVoltaCampo(msknrProcessoJudicialAdmissao)

            If glbItemSelect <> "" Then
                msknrProcessoJudicialAdmissao.Tag = supRetiraRetorno()
                msknrProcessoJudicialAdmissao.Text = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                supVoltaCampo(msknrProcessoJudicialAdmissao)
            End If
            glfLogConsultaProcessoAdmJud = False
        Catch ex As Exception
            glfLogConsultaProcessoAdmJud = False
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub


    Public Sub msknrProcessoJudicialAdmissao_Leave()
        Try

            If Not supValidaCampo(msknrProcessoJudicialAdmissao) Then Exit Sub

            ' When funValidaProcessoJudicialVinculo returns True, supCampoPreenchido runs with its
            ' result ignored, focus returns and the ProcessoAdmJud check is skipped.
            If funValidaProcessoJudicialVinculo() Then
                supCampoPreenchido(msknrProcessoJudicialAdmissao)
                supVoltaCampo(msknrProcessoJudicialAdmissao)
                Exit Sub
            End If

            ' This handler does not read glfLogConsultaProcessoAdmJud, so the check runs whenever
            ' the field has text, including during its own lookup.
            If Trim(msknrProcessoJudicialAdmissao.Text) <> "" Then
                If Not ValidaProcesso(msknrProcessoJudicialAdmissao, glfIDtpProcesso, msknrProcessoJudicialAdmissao.Text) Then
                    supSMsgBox("Processo não cadastrado!", 48)
                    supVoltaCampo(msknrProcessoJudicialAdmissao)
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Public Sub msksqContCopia_Leave()
        Dim rsConsulta As DAORecordset

        Try
            ' Leaving toward mskcdMatriculaCopia skips all processing, so the user can correct the
            ' matrícula first.
            If Me.Form.ActiveControl6 Is mskcdMatriculaCopia Then Exit Sub
            ' The key is the matrícula digits followed by the check-digit digits: "1234" and "5"
            ' give cdMatricula = 12345. DESC order puts the latest contract in the first row.
            If Not supCreateRecordset(String.Format("SELECT cdMatricula, sqContrato " & vbNewLine & _
                                                "                             FROM Funcionario " & vbNewLine & _
                                                "                            WHERE cdMatricula = {0}{1}" & vbNewLine & _
                                                "                         ORDER BY sqContrato DESC", SoNumeros(mskcdMatriculaCopia.Text), SoNumeros(mskcdDigitoCopia.Text)), 0, glbDataBaseEmpresa,
                                                                                                   glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsConsulta) Then Exit Sub

            ' The count of contracts found is handed to other code through glbParametro.
            glbParametro = rsConsulta.RecordCount

            ' With no contract, a False VerificaMatriculaInclusao(True) leads to
            ' IncluiMatriculaInclusao and a default sequence of 1, while True leads to
            ' AlteraMatricula(True) and an immediate exit.
            If rsConsulta.EOF Then
                If Not VerificaMatriculaInclusao(True) Then
                    Call IncluiMatriculaInclusao()
                Else
                    Call AlteraMatricula(True)
                    Exit Sub
                End If
                If msksqContCopia.Text = "" Then
                    msksqContCopia.Text = "1"
                End If
            Else
                ' In supplementary mode the next sequence after the latest is always proposed
                ' (latest 3 gives 4); otherwise the latest is filled in only when the field is
                ' empty or 0.
                If glfSuplementar Then
                    msksqContCopia.Text = rsConsulta("sqContrato").Value + 1
                Else
                    If Val(msksqContCopia.Text) = 0 Then
                        msksqContCopia.Text = rsConsulta("sqContrato").Value
                    End If
                End If
            End If
            rsConsulta.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msksqContSubsCopia_ButtonClick()
        Dim Vir As String = ""

        '-----------------------------
        On Error Resume Next
        '-----------------------------


        If Val(mskcdMatriculaSubsCopia.Text) = 0 Then

            '-----------------------------
            If Err.Number = 0 Then
                '-----------------------------

                supSMsgBox("Falta informar a matrícula.", 48)
                supVoltaCampo(mskcdMatriculaSubsCopia)
                Exit Sub

            End If

        End If

        ' Vir holds the InStr position as text, so "0" means no hyphen. With a hyphen, the
        ' character before the last one is dropped: "12345-6" gives Mid(…,1,5) "12345" plus "6",
        ' so "123456". Without a hyphen, glfCdMatriculaSubsCopia keeps whatever value it had.
        Vir = InStr(1, mskcdMatriculaSubsCopia.Text, "-")

        If Vir <> "0" Then
            glfCdMatriculaSubsCopia = Mid$(mskcdMatriculaSubsCopia.Text, 1, VB6Methods.Len6(mskcdMatriculaSubsCopia.Text) - 2) & Mid$(mskcdMatriculaSubsCopia.Text, VB6Methods.Len6(mskcdMatriculaSubsCopia.Text), 1)
        End If

        glfSqContratoSubsCopia = 0

        glfDarExitSubSubsCopia = ""

        ' The matrícula reaches the Contrato lookup through glbParametro. A choice becomes the
        ' sequence; no choice sets 0 and glfDarExitSubSubsCopia "S" for the code that reads it
        ' later.
        glbParametro = glfCdMatriculaSubsCopia

        Call ConsultaTabela("Contrato", "")
        If glbItemSelect <> "" Then
            glfSqContratoSubsCopia = CShort(glbItemSelect)
            glfDarExitSubSubsCopia = ""
        Else
            glfSqContratoSubsCopia = 0
            glfDarExitSubSubsCopia = "S"
        End If

        msksqContSubsCopia.Text = CStr(glfSqContratoSubsCopia)
        supVoltaCampo(msksqContSubsCopia)


    End Sub

    Public Sub msksqContSubsCopia_Enter()
        '         Esse procedimento é usado para colocar valor "1" 
        '         automaticamente caso não tenha sido informado outro

        Try
            ' For matrícula 9999990 the sequence is left as it is, so neither "" nor "0" is
            ' changed to "1".
            If mskcdMatriculaSubsCopia.Text = "9999990" Then Exit Sub

            If msksqContSubsCopia.Text = "" Then
                msksqContSubsCopia.Text = "1"
            End If

            If msksqContSubsCopia.Text = "0" Then
                msksqContSubsCopia.Text = "1"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msksqContSubsCopia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            'Não deixa consultar se a matrícula for 9999990
            If mskcdMatriculaSubsCopia.Text = "9999990" Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msksqContSubsCopia_Leave()
        Dim rsMatric As DAORecordset
        Dim fl_ContInstr As Short

        '-----------------------------
        On Error Resume Next
        '-----------------------------

        If Val(glfCdMatriculaSubsCopia) = 0 Then

            supSMsgBox("Falta informar a matrícula.", 48)
            supVoltaCampo(mskcdMatriculaSubsCopia)
            Call SaidaMskSqContSubsCopia()
            Exit Sub
        End If

        '-----------------------------
        If Me.Form.ActiveControl6 Is mskSqContrato Then
            If Err.Number = 0 Then
                Call SaidaMskSqContSubsCopia()
                Exit Sub
            End If
        End If
        '-----------------------------
        If Err.Number > 0 Then
            ' Under On Error Resume Next, any error raised so far, including one from reading
            ' ActiveControl6, skips the remaining focus checks and goes straight to
            ' ContInstrmsksqContSubsCopia.
            Call ContInstrmsksqContSubsCopia(rsMatric, fl_ContInstr)
            Exit Sub
        End If

        ' Err is cleared before each ActiveControl6 comparison, so each Err.Number test only
        ' reflects an error raised by that comparison.
        Err.Number = 0

        '-----------------------------
        If Me.Form.ActiveControl6 Is mskcdMatriculaCopia Then
            If Err.Number = 0 Then
                Call SaidaMskSqContSubsCopia()
                Exit Sub
            End If
        End If

        Err.Number = 0

        '-----------------------------
        If Me.Form.ActiveControl6 Is sbbButtonBar Then
            If Err.Number = 0 Then
                Call SaidaMskSqContSubsCopia()
                Exit Sub
            End If
        End If
        '-----------------------------

        Err.Number = 0

        ' After the focus checks, matrícula 9999990 leaves without defaulting; otherwise an empty
        ' or "0" sequence becomes "1" before ContInstrmsksqContSubsCopia runs.
        If mskcdMatriculaSubsCopia.Text = "9999990" Then
            Call SaidaMskSqContSubsCopia()
            Exit Sub
        End If

        If msksqContSubsCopia.Text = "" Then
            msksqContSubsCopia.Text = "1"
        End If

        If msksqContSubsCopia.Text = "0" Then
            msksqContSubsCopia.Text = "1"
        End If

        Call ContInstrmsksqContSubsCopia(rsMatric, fl_ContInstr)

    End Sub


End Class
