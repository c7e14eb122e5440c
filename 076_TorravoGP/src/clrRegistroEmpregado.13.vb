' Handles grid and list events for an employee-registration controller: checking, showing and
' looking up values in the concurso grid and the functional indicator grid, and switching which
' variable table trgTabela edits. Cell-validation handlers check each typed value against database
' tables, write accepted values into the row arrays locArrayConcurso and
' locArrayIndicadorFuncional, and then refresh the grid row; most rejections show a message and
' set Cancel. For concurso type "1", the year column can create a classification record through
' zzzIncluirConcursoClassificacao. The glfMensagemI flag, set during indicator validation, decides
' where the Enter handler places the cursor. Errors in the Try blocks go to supTrataErro.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrRegistroEmpregado
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' mskCdDigito goes into the observation text of a new classification, txtcdFuncaoCargo
    ''' supplies the function code copied into concurso rows, and lstTabela's ListIndex picks the
    ''' variable table shown in trgTabela.
    ''' </summary>
    Public WithEvents mskCdDigito As SUControls.ISUMask
    Public WithEvents txtcdFuncaoCargo As SUControls.ISUMask
    Public WithEvents lstTabela As SUControls.ISUListBox
    Public WithEvents trgTabela As SUControls.ISUGrid

    ''' <summary>
    ''' Checks one concurso grid cell and copies accepted data into locArrayConcurso(Row). Cargo and
    ''' function always come from the form fields mskCdCargo and txtcdFuncaoCargo, not from the
    ''' grid.
    ''' </summary>
    Public Sub trgConcurso_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef value As String, ByRef Cancel As Boolean) Handles trgConcurso.CellValidate
        Dim Cursor As New SULibrary.clsContainer

        Try
            Select Case Col
                Case 1
                    ' Changing the type refreshes the whole grid, because rows already shown may
                    ' depend on it.
                    Me.locArrayConcurso(Row).cdTipoConcurso = CStr(value)

                    Me.trgConcurso.Refresh()

                ' Column 21 repeats the year checks of column 2 but skips the CONC_Cargo check and
                ' the duplicate-year check, and never offers to add a classification: the employee
                ' must already be classified.
                Case 21
                    If Trim(value) = "" Then
                        SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' An empty result from BuscaInformacaoTabela means no concurso matches. Val
                    ' turns the text into a number, so non-numeric text counts as 0.
                    glbRetorno = BuscaInformacaoTabela("GP", "CONC_Concurso", " cdTipoConcurso = " & Val(Me.locArrayConcurso(Row).cdTipoConcurso) & " and cdNroAno = " & Val(value), "cdNroAno")
                    If glbRetorno = "" Then
                        SULibrary.modSULIB.supSMsgBox("Concurso não cadastrado.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    If Me.ExisteFuncionarioNoConcurso(Val(Me.locArrayConcurso(Row).cdTipoConcurso), value, CShort(Me.mskCdCargo.Text), Me.txtcdFuncaoCargo.Text) = False Then
                        SULibrary.modSULIB.supSMsgBox("Funcionário não classificado para este concurso no Cargo " & Me.mskCdCargo.Text & ".", vbInformation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Once the year is accepted, the row's cargo, function, their descriptions,
                    ' the inscription number and the cargo-function id are filled from the form
                    ' fields and lookups.
                    Me.locArrayConcurso(Row).cdCargo = CShort(Me.mskCdCargo.Text)
                    Me.locArrayConcurso(Row).dsCargo = BuscarDsCargo(Me.locArrayConcurso(Row).cdCargo)
                    Me.locArrayConcurso(Row).cdFuncao = Me.txtcdFuncaoCargo.Text
                    Me.locArrayConcurso(Row).dsFuncao = BuscarDsFuncao(Me.locArrayConcurso(Row).cdCargo, Me.locArrayConcurso(Row).cdFuncao)
                    Me.locArrayConcurso(Row).cdInscricao = BuscarNroInscricao(locArrayConcurso(Row).cdTipoConcurso, value, Me.locArrayConcurso(Row).cdCargo)
                    Me.locArrayConcurso(Row).idCargoFuncao = BuscarIdCargoFuncao(Me.locArrayConcurso(Row).cdCargo, locArrayConcurso(Row).cdFuncao)

                    ' The year is written before the duplicate cargo check runs, so the row
                    ' already holds the new year during ValidaDuplicidadeConcursoCargo.
                    Me.locArrayConcurso(Row).cdNroAno = value

                    If Me.ValidaDuplicidadeConcursoCargo(Me.locArrayConcurso(Row).cdCargo) = False Then
                        SULibrary.modSULIB.supSMsgBox("Concurso e Cargo já Informado.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    Me.locArrayConcurso(Row).cdNroAno = value

                    Me.trgConcurso.Refresh(Me.trgConcurso.RowIndex)

                ' Column 2 is the concurso year. It must exist in CONC_Concurso, the form's cargo
                ' must be registered for it in CONC_Cargo, and no other row may have the same type
                ' and year.
                Case 2

                    If Trim(value) = "" Then
                        SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    glbRetorno = BuscaInformacaoTabela("GP", "CONC_Concurso", " cdTipoConcurso = " & Val(Me.locArrayConcurso(Row).cdTipoConcurso) & " and cdNroAno = " & Val(value), "cdNroAno")
                    If glbRetorno = "" Then
                        SULibrary.modSULIB.supSMsgBox("Concurso não cadastrado.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' CShort(mskCdCargo.Text) raises an error when the field is blank or not
                    ' numeric, and control then passes to the Catch block.
                    glbRetorno = BuscaInformacaoTabela("GP", "CONC_Cargo", " cdTipoConcurso = " & Val(Me.locArrayConcurso(Row).cdTipoConcurso) & " and cdNroAno = " & Val(value) & " and cdCargo = " & CShort(mskCdCargo.Text), "cdNroAno")
                    If glbRetorno = "" Then
                        SULibrary.modSULIB.supSMsgBox("Cargo " & CShort(mskCdCargo.Text) & " não cadastrado para o Concurso " & Format6(value, "0000/0000"), vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' ValidaDuplicidadeConcurso compares against every row except
                    ' trgConcurso.RowIndex, so re-entering the year in its own row is not a
                    ' duplicate.
                    If Me.ValidaDuplicidadeConcurso(value) = False Then
                        SULibrary.modSULIB.supSMsgBox("Concurso já Informado.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    'Valida se existe servidor classificado para o concurso/cargo/função selecionado no campo.    
                    If Me.ExisteFuncionarioNoConcurso(Val(Me.locArrayConcurso(Row).cdTipoConcurso), value, CShort(Me.mskCdCargo.Text), Me.txtcdFuncaoCargo.Text) = False Then
                        'Não existe servidor classificado no concurso/cargo/função, verifica se é convocação.
                        If Me.locArrayConcurso(Row).cdTipoConcurso = "1" Then 'É convocação?
                            ' Only type "1" may add the employee to the classification. Answering
                            ' No, or a failed insert, rejects the cell.
                            If supFMsgBox("Deseja incluir o Funcionário na Classificação para este Processo Seletivo?", vbYesNo + vbQuestion) = vbYes Then

                                ' value is converted to the Double parameter and cdTipoConcurso to
                                ' Short when passed in.
                                If Not Me.zzzIncluirConcursoClassificacao(Me.locArrayConcurso(Row).cdTipoConcurso, value, CShort(Me.mskCdCargo.Text), Me.txtcdFuncaoCargo.Text) Then
                                    supSMsgBox("Ocorreu erro ao incluir a classificação para o concurso " & value & " no Cargo " & Me.mskCdCargo.Text & ".", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Else
                                Cancel = True
                                Exit Sub
                            End If
                        Else
                            SULibrary.modSULIB.supSMsgBox("Funcionário não classificado para o concurso " & Format6(value, "0000/0000") & " no Cargo " & Me.mskCdCargo.Text & ".", vbInformation)
                            Cancel = True
                            Exit Sub
                        End If

                    End If

                    Me.locArrayConcurso(Row).cdCargo = CShort(Me.mskCdCargo.Text)
                    Me.locArrayConcurso(Row).dsCargo = BuscarDsCargo(Me.locArrayConcurso(Row).cdCargo)
                    Me.locArrayConcurso(Row).cdFuncao = Me.txtcdFuncaoCargo.Text
                    Me.locArrayConcurso(Row).dsFuncao = BuscarDsFuncao(Me.locArrayConcurso(Row).cdCargo, Me.locArrayConcurso(Row).cdFuncao)
                    Me.locArrayConcurso(Row).cdInscricao = BuscarNroInscricao(locArrayConcurso(Row).cdTipoConcurso, value, Me.locArrayConcurso(Row).cdCargo)
                    Me.locArrayConcurso(Row).idCargoFuncao = BuscarIdCargoFuncao(Me.locArrayConcurso(Row).cdCargo, locArrayConcurso(Row).cdFuncao)

                    Me.locArrayConcurso(Row).cdNroAno = value

                    If Me.ValidaDuplicidadeConcursoCargo(Me.locArrayConcurso(Row).cdCargo) = False Then
                        SULibrary.modSULIB.supSMsgBox("Concurso e Cargo já Informado.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    Me.locArrayConcurso(Row).cdNroAno = value

                    Me.trgConcurso.Refresh(Me.trgConcurso.RowIndex)


                ' Column 8 is the row's validity date, stored in dtInclusao. A blank value skips
                ' the database checks and is stored as blank.
                Case 8

                    'Concurso Cargo
                    Dim Qtd As Short
                    ' The count of valid rows is read before this row changes and decides below
                    ' whether this is the last row.
                    Qtd = Me.ObtemQtdRegistrosValidosTrgConcurso()

                    If Not value = "" Then
                        ' Loads the CONC_Cargo record for the type, year and cargo already in this
                        ' row, so columns 2 and 8 must be filled in that order.
                        If supCreateRecordset("SELECT * " & _
                                              "  FROM CONC_Cargo CC" & vbNewLine & _
                                              " WHERE CC.cdTipoConcurso = " & Val(Me.locArrayConcurso(Row).cdTipoConcurso) & vbNewLine & _
                                              "   AND CC.cdNroAno       = " & Val(Me.locArrayConcurso(Row).cdNroAno) & vbNewLine & _
                                              "   AND CC.cdCargo        = " & Me.locArrayConcurso(Row).cdCargo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpSnapShot, glbPlataforma, snpWork) <> 0 Then
                            ' A nonzero return ends the handler without setting Cancel and without
                            ' storing the date.
                            Exit Sub
                        End If
                        If Not IsDate(snpWork("dtHomologacao").Value) Then
                            SULibrary.modSULIB.supSMsgBox("Cargo do Concurso não está homologado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            ' Dates are compared as yyyymmdd text, so text order is date order:
                            ' "20230315" < "20230401" rejects 15/03/2023 against a result on
                            ' 01/04/2023.
                            If Format6(value, "yyyymmdd") < Format6(snpWork("dtResultado").Value, "yyyymmdd") Then
                                SULibrary.modSULIB.supSMsgBox("Data menor que a data de publicação do resultado do concurso.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                        ' The date may not fall before the admission date in mskDtAdmissao.
                        If Format6(value, "yyyymmdd") < Format6(Me.mskDtAdmissao.Text, "yyyymmdd") Then
                            SULibrary.modSULIB.supSMsgBox("Data menor que a data de admissão.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        ' Nor may it fall after the payroll reference date glbDtRef.
                        If Format6(value, "yyyymmdd") > Format6(glbDtRef, "yyyymmdd") Then
                            SULibrary.modSULIB.supSMsgBox("Data maior que a data de referência da folha.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        snpWork.Close()
                    End If

                    ' Row ordering rules apply only when there is more than one valid row and this
                    ' is not the first row.
                    If Qtd > 1 And Row > 1 Then
                        Dim bAnterior As Boolean, bAtual As Boolean, bUltimo As Boolean
                        bAnterior = IsDate(Me.locArrayConcurso(Row - 1).dtInclusao)
                        bAtual = IsDate(value)
                        bUltimo = Row = Qtd
                        ' With no date in the previous row, a warning is shown but the value is
                        ' still stored and Cancel stays False.
                        If bAnterior = False Then
                            SULibrary.modSULIB.supSMsgBox("Data do registro anterior não está preenchida.", vbExclamation)
                            Me.locArrayConcurso(Row).dtInclusao = value
                            Me.trgConcurso.Refresh(Me.trgConcurso.RowIndex)
                            Exit Sub
                        End If
                        ' The last row is the employee's current concurso and cargo, so its date
                        ' must stay blank. With Qtd = 3 and Row = 3, any date is cleared.
                        If bAtual And bUltimo Then
                            SULibrary.modSULIB.supSMsgBox("Data de validade deve ficar em branco, pois indica o cargo e concurso atual do servidor.", vbExclamation)
                            Me.locArrayConcurso(Row).dtInclusao = ""
                            Me.trgConcurso.Refresh(Me.trgConcurso.RowIndex)
                            Exit Sub
                        End If
                        ' Dates must not decrease down the rows. With row 1 = 10/05/2023, entering
                        ' 01/05/2023 in row 2 (not last) clears the cell.
                        If bAnterior And bUltimo = False And bAtual Then
                            If Format6(value, "yyyymmdd") < Format6(Me.locArrayConcurso(Row - 1).dtInclusao, "yyyymmdd") Then
                                SULibrary.modSULIB.supSMsgBox("Data de validade não pode ser inferior a data de validade anterior.", vbExclamation)
                                Me.locArrayConcurso(Row).dtInclusao = ""
                                Me.trgConcurso.Refresh(Me.trgConcurso.RowIndex)
                                Exit Sub
                            End If
                        End If
                    End If

                    ' Reached when all checks pass, or when the value is blank.
                    Me.locArrayConcurso(Row).dtInclusao = value

                    Me.trgConcurso.Refresh(Me.trgConcurso.RowIndex)

            End Select


        Catch ex As Exception
            ' supTrataErro receives the VB Err object, not ex.
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Adds the person glfcdpessoa to the classification of the given concurso and cargo, using the
    ''' CPF as the inscription. Returns True when the record already exists or was written, and
    ''' False after a read or save error that was reported.
    ''' </summary>
    Private Function zzzIncluirConcursoClassificacao(parTipo As Short, parNroAno As Double, parCargo As Short, parFuncao As String) As Boolean

        Dim fcClassificacao As New clsConcClassificacaoBLL
        Dim snpPessoa As DAORecordset
        ' False is the result of every early Exit Function below.
        zzzIncluirConcursoClassificacao = False

        'Busca cadastro de pessoa
        If Not supConsultaSQL("SELECT *" & vbNewLine &
                               "  FROM Pessoa " & vbNewLine &
                               " WHERE cdPessoa = " & glfcdpessoa, 0, glbDatabaseEmpresaODBC, snpPessoa) Then
            supSMsgBox("Ocorreu erro ao ler o cadastro da pessoa.", vbExclamation)
            Exit Function
        Else
            ' The person record supplies CPF, name and identity number, so a missing row stops the
            ' insert.
            If snpPessoa.EOF Then
                supSMsgBox("Registro de Pessoa não encontrato.", vbExclamation)
                Exit Function
            End If
        End If

        ' A False result without TemErro is taken to mean no record was found, not a failure, and
        ' processing continues.
        If fcClassificacao.ObtemPorCPF(parTipo, parNroAno, parCargo, "", snpPessoa.Fields("nrCPF").Value) = False Then
            'Não conseguiu obter por CPF;
            If fcClassificacao.TemErro Then
                'Errou ao ler
                supSMsgBox(fcClassificacao.ObtemErro(), vbExclamation)
                Exit Function
            End If
        End If

        ' An existing classification for this CPF is left unchanged, and the function still
        ' returns True.
        If fcClassificacao.Dados.Count = 0 Then
            'Não existe registro, inclui
            fcClassificacao.Dados.Insert()

            fcClassificacao.cdTipoConcurso = parTipo
            fcClassificacao.cdNroAno = parNroAno
            fcClassificacao.cdCargo = parCargo
            fcClassificacao.cdInscricao = snpPessoa.Fields("nrCPF").Value
            ' The new entry goes after the current last place: if the highest classification is
            ' 12, this one becomes 13.
            fcClassificacao.nrClassificacao = fcClassificacao.MaiorClassificacao(parTipo, parNroAno, parCargo, "") + 1
            fcClassificacao.nrNota = 1
            fcClassificacao.dsNome = snpPessoa.Fields("NmPessoa").Value
            fcClassificacao.NR_RG = snpPessoa.Fields("NrIdentidade").Value
            ' Records which contract created the entry, in the form matricula-digit/sequence.
            fcClassificacao.dsObs = "Classificação incluída por registro de contrato " & mskCdMatricula.FormattedText & "-" & mskCdDigito.FormattedText & "/" & mskSqContrato.Text
            fcClassificacao.cdTipoDeficiencia = 0
            fcClassificacao.nrCPF = snpPessoa.Fields("nrCPF").Value
            fcClassificacao.inHomologado = eSimNao.Sim
            fcClassificacao.inDeferido = eSimNao.Sim
            fcClassificacao.inConvocado = eSimNao.Sim
            fcClassificacao.inAprovado = eSimNao.Sim
            fcClassificacao.inAdmitido = eSimNao.Sim
            fcClassificacao.DtDesistencia = ""
            fcClassificacao.inCotaRacial = eSimNao.Nao
            fcClassificacao.inIndio = eSimNao.Nao
            fcClassificacao.inAfrodescendente = eSimNao.Nao
            fcClassificacao.DtPedidoProrrogacaoPosse = ""
            ' Planned start and exercise dates both take the admission date typed on the form.
            fcClassificacao.DtPrevistaPosse = mskDtAdmissao.Text
            fcClassificacao.DtPrevistaExercicio = mskDtAdmissao.Text
            fcClassificacao.DtPedidoProrrogacaoExercicio = ""
            fcClassificacao.DtPrevistaExercicioProrrogado = ""
            fcClassificacao.DtOcorrenciaExercicio = ""

            ' A blank function stores id 0. Otherwise the CARGOFUNCAO id is looked up, with single
            ' quotes doubled so the code stays a valid SQL literal.
            If supCompara(Trim(parFuncao), "") = 0 Then
                fcClassificacao.ID_CARGOFUNCAO = 0
            Else
                fcClassificacao.ID_CARGOFUNCAO = BuscaInformacaoTabela("GP", "CARGOFUNCAO", " cdCargo = " & parCargo & " and cdFuncao = '" & Replace(parFuncao, "'", "''") & "'", "ID")
            End If

            ' A failed save is reported and returns False only when TemErro is set. Otherwise the
            ' function falls through to True.
            If fcClassificacao.Grava("menuContratosR") = False Then
                If fcClassificacao.TemErro Then
                    supSMsgBox(fcClassificacao.ObtemErro(), vbExclamation)
                    Exit Function
                End If
            End If
        End If

        zzzIncluirConcursoClassificacao = True
    End Function

    ''' <summary>
    ''' Returns False when any row other than trgConcurso.RowIndex has the same concurso type as
    ''' that row and the year parNroAno. The loop does not stop at the first match, but the result
    ''' is the same.
    ''' </summary>
    Private Function ValidaDuplicidadeConcurso(parNroAno As Double) As Boolean

        ValidaDuplicidadeConcurso = True

        ' Rows are 1-based and go up to the upper bound of the array, including empty trailing
        ' rows, whose Val values are 0.
        For I As Short = 1 To UBound6(Me.locArrayConcurso, 1)
            If I <> Me.trgConcurso.RowIndex Then

                If Val(Me.locArrayConcurso(I).cdTipoConcurso) = Val(Me.locArrayConcurso(Me.trgConcurso.RowIndex).cdTipoConcurso) And
                    Val(Me.locArrayConcurso(I).cdNroAno) = parNroAno And
                    I <> Me.trgConcurso.RowIndex Then

                    ValidaDuplicidadeConcurso = False

                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' For column 5, opens the shared lookup dialog on the sequences of the row's indicator by
    ''' setting the glb* globals that supConsultaTabela reads. Those globals must all be set before
    ''' the call.
    ''' </summary>
    Public Sub trgIndicadorFuncional_ButtonClick()

        Try
            Select Case Me.trgIndicadorFuncional.ColumnIndex
                Case 5
                    'Sequencia
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Sequência"
                    glbNomeTabela = "IndicadorFuncionalSequencia"
                    glbCampo = "[nrSequencia] [dsSequencia]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "nrSequencia"
                    glbSQL = "SELECT * " & _
                             "  FROM IndicadorFuncionalSequencia  " & vbNewLine & _
                             " WHERE cdIndicador = " & Me.locArrayIndicadorFuncional(Me.trgIndicadorFuncional.RowIndex).Indicador & vbNewLine & _
                             " ORDER BY dsSequencia"
                    Call supConsultaTabela("", Nothing)
                    ' A non-empty glbItemSelect means the user picked a sequence. It is written
                    ' into the cell and Tab is sent so the grid leaves the cell as if it had been
                    ' typed.
                    If glbItemSelect <> "" Then
                        Me.trgIndicadorFuncional.Text = glbItemSelect
                        SendKeys("{TAB}", False)
                        ' Reset so a later lookup does not see the stale selection.
                        glbItemSelect = Null6
                    End If
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Supplies the display text of each indicator grid column from locArrayIndicadorFuncional.
    ''' Columns outside 1 to 6 keep the value passed in.
    ''' </summary>
    Public Sub trgIndicadorFuncional_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef value As String) Handles trgIndicadorFuncional.Fetch

        Try
            Select Case Col
                Case 1 : value = Me.locArrayIndicadorFuncional(Row).Grupo
                Case 2 : value = Me.locArrayIndicadorFuncional(Row).dsGrupo
                Case 3 : value = Me.locArrayIndicadorFuncional(Row).Indicador
                Case 4 : value = Me.locArrayIndicadorFuncional(Row).dsIndicador
                Case 5 : value = Me.locArrayIndicadorFuncional(Row).Sequencia
                Case 6 : value = Me.locArrayIndicadorFuncional(Row).dsSequencia

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Rows whose inObrigatorio is -1 (VB True) get the highlight colours so required indicators
    ''' stand out.
    ''' </summary>
    Public Sub trgIndicadorFuncional_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)

        ' Any error jumps to the empty label, so the cell keeps its default colours and no message
        ' is shown.
        On Error GoTo ErrorHandler

        Me.trgIndicadorFuncional.ReferenceRow = Row

        If Me.locArrayIndicadorFuncional(Row).inObrigatorio = -1 Then
            FgColor = 0
            BgColor = &HE0FFFF
        End If

ErrorHandler:

    End Sub


    ''' <summary>
    ''' Places the cursor on column 4. It moves to row 1 only when the last validation did not
    ''' reject a required indicator, so after a rejection the cursor stays on that row.
    ''' </summary>
    Public Sub trgIndicadorFuncional_Enter()
        Try
            Me.trgIndicadorFuncional.ColumnIndex = 4

            If Me.glfMensagemI = False Then
                Me.trgIndicadorFuncional.RowIndex = 1
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Lets only the digits 0 to 9 (ASCII 48 to 57) through. Every other key, control keys
    ''' included, is set to 0 and discarded.
    ''' </summary>
    Public Sub trgIndicadorFuncional_keyPress(ByRef KeyAscii As Short)
        Try
            If (KeyAscii < 48 Or KeyAscii > 57) Then
                KeyAscii = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Checks the sequence typed in column 5 against IndicadorFuncionalSequencia for the row's
    ''' indicator, and stores the number with its description.
    ''' </summary>
    Public Sub trgIndicadorFuncional_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef value As String, ByRef Cancel As Boolean) Handles trgIndicadorFuncional.CellValidate

        Try

            Select Case Col

                Case 5
                    ' The required-field rule applies only while the Grava button is enabled. It
                    ' sets glfMensagemI so the Enter handler does not move the cursor back to row
                    ' 1.
                    If sbbButtonBar.Buttons.Item("Grava").Enabled = True Then
                        If Me.locArrayIndicadorFuncional(Row).inObrigatorio = -1 Then
                            If Trim(value) = "" Then
                                SULibrary.modSULIB.supSMsgBox("Indicador funcional é obrigatório.", vbExclamation)
                                Me.locArrayIndicadorFuncional(Row).dsSequencia = ""
                                Me.trgIndicadorFuncional.Refresh()
                                Me.glfMensagemI = True
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If

                    Me.glfMensagemI = False

                    ' The description is cleared first, so a blank or rejected sequence never
                    ' keeps the old text.
                    Me.locArrayIndicadorFuncional(Row).dsSequencia = ""

                    If value <> "" Then

                        If supCreateRecordset("SELECT * " & _
                                             "  FROM IndicadorFuncionalSequencia  " & vbNewLine & _
                                             " WHERE cdIndicador = " & Me.locArrayIndicadorFuncional(Row).Indicador & vbNewLine & _
                                             "   AND nrSequencia = " & Val(value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpSnapShot, glbPlataforma, snpWork) <> 0 Then
                            SULibrary.modSULIB.supSMsgBox("Ocorreu erro de acesso a base de dados.", vbCritical)
                            Cancel = True
                            Exit Sub

                        End If

                        ' No matching row for this indicator means the number is not a valid
                        ' sequence.
                        If snpWork.EOF Then
                            SULibrary.modSULIB.supSMsgBox("Sequência não cadastrada.", vbExclamation)
                            Cancel = True
                            Exit Sub

                        End If

                        Me.locArrayIndicadorFuncional(Row).dsSequencia = snpWork("dsSequencia").Value

                        snpWork.Close()

                    End If

                    ' A blank value reaches this point only when the row is not required, or when
                    ' saving is disabled, and is stored as blank.
                    Me.locArrayIndicadorFuncional(Row).Sequencia = value

                    Me.trgIndicadorFuncional.Refresh(Me.trgIndicadorFuncional.RowIndex)

            End Select


        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Columns 5 and 6 show a tooltip built from the row's indicator and sequence. Rows without a
    ''' sequence get an empty tooltip.
    ''' </summary>
    Public Sub trgIndicadorFuncional_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgIndicadorFuncional.FetchToolTip

        Try

            Value = ""

            If Col = 5 Or Col = 6 Then
                If Me.locArrayIndicadorFuncional(Row).Sequencia <> "" Then
                    Value = zzzMontaTooltipLotacaoIndicadorFuncional(Me.locArrayIndicadorFuncional(Row).Indicador, Me.locArrayIndicadorFuncional(Row).Sequencia)

                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Switches trgTabela to the variable table chosen in lstTabela, resetting it to a single plain
    ''' column before the new table builds its own layout.
    ''' </summary>
    Public Sub lstTabela_Click()

        Try

            trgTabela.Columns = 1
            trgTabela.VListColumn = 1
            trgTabela.VListStyle = 0

            ' The previous table object releases the grid before the new one takes it, so only one
            ' object is linked to trgTabela at a time.
            If Not objCadastroVariavelVisual Is Nothing Then
                objCadastroVariavelVisual.GridDados.Grid = Nothing
            End If

            ' ListIndex is used directly as the index into objCadastrosVariavelVisual, so list
            ' order must match collection order.
            objCadastroVariavelVisual = objCadastrosVariavelVisual(lstTabela.ListIndex)

            objCadastroVariavelVisual.GridDados.Grid = trgTabela

            If supAmbienteDesktop() Then
                CObj(trgTabela).ExitMode = SUControls.SUGridSelectionExitMode.ExitOnBottom
            End If

            ' The order matters: the columns are built first, then an empty last row is added for
            ' new entries, then the data is shown.
            objCadastroVariavelVisual.GridDados.MontaGrid()

            objCadastroVariavelVisual.InserirLinhaFinal()

            objCadastroVariavelVisual.GridDados.Atualiza()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Runs supVoltaCampo on trgTabela whenever the list gets focus.
    ''' </summary>
    Public Sub lstTabela_Enter()


        Try
            'Correção ReturnEntry
            Call supVoltaCampo(trgTabela)


        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The table list is enabled only while the row being left passes ValidarLinha, so the user
    ''' cannot switch tables with an invalid row pending.
    ''' </summary>
    Public Sub trgTabela_CellWillChange(ByRef Row As Integer, ByRef Col As Short, ByRef GoNext As Boolean, ByRef Cancel As Boolean)

        Try

            If Not objCadastroVariavelVisual Is Nothing Then

                lstTabela.Enabled = objCadastroVariavelVisual.ValidarLinha(Row)

            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
