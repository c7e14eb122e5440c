' Handles part of the employee registration form: it works out and checks the registration-sheet
' number, switches controls on and off as the functional situation and the check boxes change, and
' loads the pension fund history into arrays. Each numbering helper first reads InFichaRegistro
' from Empresa. When it is "G", numbers are counted across all employees; any other value counts
' them per branch (CdFilial). chkGeraNrFichaRegistro_Leave calls VerificaMaiorNumeroFichaRegistro
' to fill txtNrFichaRegistro. chkExibeHistFundos_Click fills glfFundoPrevidencia and a twin
' snapshot, glfFundoPrevidenciaAnt, and AlterouFundos compares the two to detect edits before the
' data is reloaded.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrRegistroEmpregado
    Inherits SULibrary.SUControlador

    '-------------------------------------------------------------------------------
    'Declarações
    '-------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------
    'Variáveis
    '-------------------------------------------------------------------------------
    Public WithEvents frmOrigem                   As SUControls.ISUFrame
    ''' <summary>
    ''' frmOrigem and the controls from here through cmdAtoLegal_004 are switched on and off
    ''' together by cboSituacaoFuncional_Click.
    ''' </summary>
    Public WithEvents mskcdEntidade               As SUControls.ISUMask
    Public WithEvents mskcdMatriculaTit           As SUControls.ISUMask
    Public WithEvents msksqContratoTit            As SUControls.ISUMask
    Public WithEvents mskcdVerbaSalario           As SUControls.ISUMask
    Public WithEvents mskcdCargoOrigem            As SUControls.ISUMask
    Public WithEvents txtObsAposent               As SUControls.ISUMask
    Public WithEvents cmdAtoLegal_004             As SUControls.ISUCommandButton

    ''' <summary>
    ''' These retirement controls, together with Frame8, are enabled by cboSituacaoFuncional_Leave
    ''' when the chosen situation needs a retirement date that is missing.
    ''' </summary>
    Public WithEvents mskDtAposentadoria          As SUControls.ISUMask
    Public WithEvents mskcdTipoAposentadoria      As SUControls.ISUMask
    Public WithEvents trgMolestia                 As SUControls.ISUGrid


    Public WithEvents Frame8                      As SUControls.ISUFrame
    Public WithEvents cboTipoReabilitacao         As SUControls.ISUComboBox
    Public WithEvents cboTpPagamento              As SUControls.ISUComboBox

    ''' <summary>
    ''' chkConcursado decides whether mskDtConcurso can be edited; unticking it also clears the
    ''' date.
    ''' </summary>
    Public WithEvents chkConcursado               As SUControls.ISUCheckBox
    Public WithEvents mskDtConcurso               As SUControls.ISUMask
    Public WithEvents chkExibeHistFundos          As SUControls.ISUCheckBox

    ''' <summary>
    ''' Read by chkExibeHistFundos_Click: when unticked, only fund rows that start on or before
    ''' glbDtRef are loaded.
    ''' </summary>
    Public WithEvents chkinContribuiFundoPrev     As SUControls.ISUCheckBox

    ''' <summary>
    ''' Ticking this box lets the number in txtNrFichaRegistro be generated; mskCdFilial supplies
    ''' the branch when numbering is per branch.
    ''' </summary>
    Public WithEvents chkGeraNrFichaRegistro      As SUControls.ISUCheckBox
    Public WithEvents txtNrFichaRegistro          As SUControls.ISUMask
    Public WithEvents mskCdFilial                 As SUControls.ISUMask


    '-------------------------------------------------------------------------------
    Private Function VerificaProximoNumeroFichaRegistro(PFilial, Pultimo) As Object

        ' The numbering mode read from Empresa decides whether the next query covers all employees
        ' or only one branch.
        Dim SnpFR                                 As DAORecordset
        Dim snpEmpresa                            As DAORecordset
        Dim locUltimo                             As Object

        ' Stays 0 unless one of the branches below assigns a number.
        VerificaProximoNumeroFichaRegistro = 0
        locUltimo = Nothing
        Dim stp As String

        stp = "SELECT InFichaRegistro " & _
              "FROM Empresa"

        ' Comparing the negated call with 0 makes the block run when the recordset was opened.
        If (Not supCreateRecordset(stp, _
            0, _
            glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, _
            DB_OPEN_DYNASET, _
            glbPlataforma, _
            snpEmpresa)) = 0 Then

            If Not snpEmpresa.EOF Then

                If snpEmpresa("InFichaRegistro").Value = "G" Then

                    ' Mode "G": looks at every number above Pultimo in the whole Funcionario
                    ' table.
                    stp = "SELECT NrFichaRegistro " & _
                          "FROM Funcionario  " & _
                          "WHERE NrFichaRegistro > " & Val(Pultimo)

                Else

                    ' Other modes: looks only at numbers above Pultimo within the given branch.
                    stp = String.Format("SELECT NrFichaRegistro " & _
                          "FROM Funcionario  " & _
                          "WHERE NrFichaRegistro > {0}" & vbNewLine & _
                          "  AND CdFilial        = {1}", Val(Pultimo), Val(PFilial))

                End If

                ' Ascending order lets the loop below find the first gap by walking upward from
                ' Pultimo.
                stp = stp & " ORDER BY NrFichaRegistro"

                If Not supCreateRecordset(stp, _
                    0, _
                    glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, _
                    DB_OPEN_DYNASET, _
                    glbPlataforma, _
                    SnpFR) Then

                    ' If the query cannot be opened, the number right after Pultimo is offered
                    ' without checking it.
                    VerificaProximoNumeroFichaRegistro = Pultimo + 1

                ElseIf SnpFR.EOF Then

                    ' No higher numbers exist, so Pultimo + 1 is free.
                    VerificaProximoNumeroFichaRegistro = Pultimo + 1
                    snpEmpresa.Close()
                    SnpFR.Close()

                Else

                    SnpFR.MoveFirst()
                    locUltimo = Pultimo

                    ' Walks the sorted numbers and stops at the first gap. For example, with
                    ' Pultimo = 10 and rows 11, 12 and 15, the checks are 11<11, 12<12 and 13<15,
                    ' so the result is 13. If every row follows the previous one, no gap is found
                    ' and the result stays 0.
                    Do Until SnpFR.EOF

                        If locUltimo + 1 < SnpFR("NrFichaRegistro").Value Then
                            VerificaProximoNumeroFichaRegistro = locUltimo + 1
                            snpEmpresa.Close()
                            SnpFR.Close()
                            Exit Do
                        End If

                        ' Advances the expected number by one for each row read, whether or not a
                        ' gap was found.
                        locUltimo = locUltimo + 1
                        SnpFR.MoveNext()

                    Loop

                End If

            End If

        End If

    End Function

    '-------------------------------------------------------------------------------
    Private Function VerificaNrFichaRegistro(PFilial, PCodigo, PMatricula) As Boolean

        Dim SnpFR                                 As DAORecordset
        Dim snpEmpresa                            As DAORecordset

        ' The result stays False if either query fails or Empresa has no row.
        VerificaNrFichaRegistro = False

        Dim stp As String

        stp = "SELECT InFichaRegistro " & _
              "FROM Empresa"

        If Not supCreateRecordset(stp, _
            0, _
            glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, _
            DB_OPEN_DYNASET, _
            glbPlataforma, _
            snpEmpresa) Then

            Exit Function
        Else
            If Not snpEmpresa.EOF Then
                ' Mode "G" checks the number across all employees; the Else branch below checks it
                ' only within PFilial.
                If snpEmpresa("InFichaRegistro").Value = "G" Then

                    stp = "SELECT * " & _
                          "FROM funcionario " & _
                          "WHERE NrFichaRegistro = " & Val(PCodigo)

                    If Not supCreateRecordset(stp, _
                        0, _
                        glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, _
                        DB_OPEN_DYNASET, _
                        glbPlataforma, _
                        SnpFR) Then

                        Exit Function

                    End If

                    ' No employee has this number yet, so it can be used.
                    If SnpFR.EOF Then

                        VerificaNrFichaRegistro = True
                    Else
                        ' A number already taken is still accepted when it belongs to the same
                        ' employee (PMatricula), so re-saving an existing record passes the check.
                        If SnpFR("cdMatricula").Value = PMatricula Then

                            VerificaNrFichaRegistro = True
                        Else

                            VerificaNrFichaRegistro = False
                        End If
                    End If
                Else

                    stp = String.Format("SELECT * " & _
                          "FROM funcionario " & _
                          "WHERE NrFichaRegistro = {0}" & vbNewLine & _
                          "  AND CdFilial        = {1}", Val(PCodigo), Val(PFilial))

                    If Not supCreateRecordset(stp, _
                        0, _
                        glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, _
                        DB_OPEN_DYNASET, _
                        glbPlataforma, _
                        SnpFR) Then

                        Exit Function
                    End If

                    If SnpFR.EOF Then

                        VerificaNrFichaRegistro = True

                    Else
                        If SnpFR("cdMatricula").Value = PMatricula Then

                            VerificaNrFichaRegistro = True
                        Else

                            VerificaNrFichaRegistro = False
                        End If
                    End If
                End If
            Else

                ' With no Empresa row the numbering mode is unknown, so the user is warned and the
                ' check returns False.
                supSMsgBox("Forma de preenchimento da Ficha de Registro não parametrizada.", vbExclamation)
                Exit Function
            End If
        End If


        ' Both recordsets are closed only on this path; the early exits above return without
        ' closing them.
        snpEmpresa.Close()
        SnpFR.Close()

    End Function

    '-------------------------------------------------------------------------------
    Private Function VerificaMaiorNumeroFichaRegistro(PFilial) As Object

        Dim SnpFR                                 As DAORecordset
        Dim snpEmpresa                            As DAORecordset
        Dim locValorFilial                        As Object
        Dim locValor                              As Object
        Dim stp                                   As String

        ' Returns the next number to use: the current maximum plus one, or a starting value when
        ' nothing has been numbered yet.
        VerificaMaiorNumeroFichaRegistro = Nothing

        locValorFilial = Nothing
        locValor = Nothing

        stp = "SELECT InFichaRegistro " & _
              "FROM Empresa"

        If (Not supCreateRecordset(stp, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              DB_OPEN_DYNASET, _
                              glbPlataforma, _
                              snpEmpresa)) = 0 Then

            If Not snpEmpresa.EOF Then

                If snpEmpresa("InFichaRegistro").Value = "G" Then

                    ' Mode "G": the maximum is taken over all employees.
                    stp = "SELECT MAX(NrFichaRegistro) AS MAIORFR " & _
                          "FROM Funcionario"

                    If Not supCreateRecordset(stp, _
                                          0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          DB_OPEN_DYNASET, _
                                          glbPlataforma, _
                                          SnpFR) Then

                        ' If the query cannot be opened, numbering starts at 1.
                        VerificaMaiorNumeroFichaRegistro = 1

                    ElseIf snpEmpresa.EOF Then
                        'O If abaixo foi incluído para validação de arquivo vindo de outras remunerações
                        'que não tenha BuscaRegistroInicial = 0
                        locValor = BuscaRegistroInicialEmpresa()
                        ' A configured starting value of 0 is turned into 1, so 1 is the lowest
                        ' number this path hands out.
                        If locValor = 0 Then
                            locValor = 1
                        End If
                        VerificaMaiorNumeroFichaRegistro = locValor

                    ElseIf IsNull(SnpFR("maiorfr").Value) Then

                        VerificaMaiorNumeroFichaRegistro = locValor

                    Else

                        ' For example, a highest stored number of 57 gives 58.
                        VerificaMaiorNumeroFichaRegistro = SnpFR("maiorfr").Value + 1
                    End If

                Else
                    ' Per-branch mode: the maximum is taken only over employees of PFilial.
                    stp = "SELECT MAX(NrFichaRegistro) AS MAIORFR " & _
                          "FROM Funcionario " & _
                          "WHERE CdFilial = " & Val(PFilial)

                    If Not supCreateRecordset(stp, _
                                          0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          DB_OPEN_DYNASET, _
                                          glbPlataforma, _
                                          SnpFR) Then

                        VerificaMaiorNumeroFichaRegistro = 1

                    Else
                        ' The branch's configured starting number is fetched first and is used
                        ' when the branch has no numbered employees yet.
                        locValorFilial = BuscaRegistroInicialFilial(PFilial)
                        'O If abaixo foi incluído para validação de arquivo vindo de outras remunerações
                        'que não tenha BuscaRegistroInicial = 0
                        If locValorFilial = 0 Then
                            locValorFilial = 1
                        End If
                        If snpEmpresa.EOF Then

                            VerificaMaiorNumeroFichaRegistro = locValor

                        ElseIf IsNull(SnpFR("maiorfr").Value) Then

                            ' The branch has no numbered employee, so its starting number (at
                            ' least 1) is used.
                            VerificaMaiorNumeroFichaRegistro = locValorFilial

                        Else

                            VerificaMaiorNumeroFichaRegistro = SnpFR("maiorfr").Value + 1
                        End If
                    End If
                End If

            End If

            ' Closed only when the Empresa query was opened; the result is returned in either
            ' case.
            SnpFR.Close()
            snpEmpresa.Close()
        End If

    End Function
    '-------------------------------------------------------------------------------
    Public Sub cboSituacaoFuncional_Click()

        Try

            ' ListIndex above 1 means the third item or later; items 0 and 1, or no selection
            ' (-1), switch all these origin controls off.
            frmOrigem.Enabled = cboSituacaoFuncional.ListIndex > 1
            mskcdEntidade.Enabled = cboSituacaoFuncional.ListIndex > 1
            mskcdMatriculaTit.Enabled = cboSituacaoFuncional.ListIndex > 1
            msksqContratoTit.Enabled = cboSituacaoFuncional.ListIndex > 1
            mskcdVerbaSalario.Enabled = cboSituacaoFuncional.ListIndex > 1
            mskcdCargoOrigem.Enabled = cboSituacaoFuncional.ListIndex > 1
            txtObsAposent.Enabled = cboSituacaoFuncional.ListIndex > 1
            cmdAtoLegal_004.Enabled = cboSituacaoFuncional.ListIndex > 1

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


    '-------------------------------------------------------------------------------
    Public Sub cboSituacaoFuncional_Leave()

        Try

            ' Stops when the control does not pass supValidaCampo, before any further checks are
            ' made.
            If Not supValidaCampo(cboSituacaoFuncional) Then
                Exit Sub
            End If

            ' Matricula 999999 skips the rule that the field must be filled.
            If Val(mskCdMatricula.Text) <> 999999.0# Then
                If Not supCampoPreenchido(cboSituacaoFuncional) Then
                    Exit Sub
                End If
            End If

            ' The check runs only for ListIndex 2 (above 1 and below 3). Only that situation needs
            ' a valid retirement date.
            If Not VB6Methods.IsDate6(mskDtAposentadoria.Text) And _
                cboSituacaoFuncional.ListIndex > 1 And cboSituacaoFuncional.ListIndex < 3 Then

                supSMsgBox("Funcionário deve ter Data de Aposentadoria para situação.", vbExclamation)

                mskDtAposentadoria.Enabled = True
                mskcdTipoAposentadoria.Enabled = True
                trgMolestia.Editable = True
                Frame8.Enabled = True

                ' Switches to the retirement tab and puts focus on the date. The trigger below
                ' still runs with the chosen index.
                TrocaTab(SSTab1, 7)
                supVoltaCampo(mskDtAposentadoria)

            End If

            ' Passes the chosen index and the name of this handler to the TCE trigger factory,
            ' which acts on these parameters.
            locParametrosTCE.FieldByName("inSituacaoFuncional").AsInteger = cboSituacaoFuncional.ListIndex
            locParametrosTCE.FieldByName("EVENTO").AsString = "cboSituacaoFuncional_Leave"
            glfFactoryTriggerTCE.Evento(locParametrosTCE)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    Public Sub cboTipoReabilitacao_Leave()

        Try

            If Not supValidaCampo(cboTipoReabilitacao) Then
                Exit Sub
            End If

            ' As in cboSituacaoFuncional_Leave, matricula 999999 may leave this field empty; for
            ' others an empty field sends the user to tab 2.
            If Val(mskCdMatricula.Text) <> 999999.0# Then
                If Not supCampoPreenchido(cboTipoReabilitacao) Then
                    TrocaTab(SSTab1, 2)
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    Public Sub cboTpPagamento_Leave()

        Try

            If Not supValidaCampo(cboTpPagamento) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    Public Sub chkConcursado_Click()

        Try

            ' Unticking clears the date so that no contest date remains for a non-contest
            ' employee.
            If chkConcursado.Value Then
                mskDtConcurso.Enabled = True
            Else
                mskDtConcurso.Enabled = False
                mskDtConcurso.Clear()
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    Public Sub chkConcursado_Leave()

        Try

            ' Repeats the Click logic on leave, so the date field stays in line with the box even
            ' if no click was handled.
            If chkConcursado.Value Then
                mskDtConcurso.Enabled = True
            Else
                mskDtConcurso.Enabled = False
                mskDtConcurso.Clear()
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    Public Function NroFichaRegistro() As Short

        Dim SnpFR As DAORecordset

        ' Returns 0 when the query fails or the current employee and contract have no row.
        NroFichaRegistro = 0

        If Not supCreateRecordset(String.Format("SELECT NrFichaRegistro " & _
                        "FROM Funcionario " & _
                       "WHERE (" & vbNewLine & _
                            "cdMatricula    = {0}" & vbNewLine & _
                            "AND sqContrato = {1}" & vbNewLine & _
                          ")", glfcdMatricula, Val(mskSqContrato.Text)), _
                               0, _
                               glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, _
                               DB_OPEN_DYNASET, _
                               glbPlataforma, _
                               SnpFR) Then
            Exit Function
        End If

        If Not SnpFR.EOF Then
            ' CShort keeps the result within the Short range; a stored number above 32767 raises
            ' an overflow exception, and this function does not catch it.
            NroFichaRegistro = CShort(SnpFR("NrFichaRegistro").Value)
        End If
        SnpFR.Close()
        Exit Function

    End Function

    '-------------------------------------------------------------------------------
    Public Sub chkExibeHistFundos_Click()

        Dim stp                                   As String
        Dim snpHistoricoFundoPrevidencia          As DAORecordset

        Try

            ' Without a contract number there is no history to load.
            If Val(mskSqContrato.Text) = 0 Then
                Exit Sub
            End If

            ' locChecking is set while the box is flipped back below, so a click raised by that
            ' flip returns here and does not reload.
            If locChecking Then Exit Sub

            ' Unsaved edits in the fund grid would be lost by the reload, so the user is asked
            ' first; answering No restores the box to its previous state.
            If AlterouFundos() Then
                If supFMsgBox("Ao alterar a visualização, os dados serão recarregados perdendo suas alterações. " & "Confirma?", vbQuestion + vbYesNo, 0) = vbNo Then
                    locChecking = True

                    If chkExibeHistFundos.Value = 1 Then
                        chkExibeHistFundos.Value = 0
                    Else
                        chkExibeHistFundos.Value = 1
                    End If

                    locChecking = False
                    Exit Sub
                End If
            End If

            stp = "SELECT * " & _
                  "FROM HistoricoFundoPrevidencia  " & _
                  "WHERE cdMatricula =" & glfcdMatricula
            stp = stp & " AND sqContrato =" & Val(mskSqContrato.Text)

            ' When history is hidden, rows are kept only if they have no end date, end on or after
            ' glbDtRef, or end exactly one month before glbDtRef. Dates are written as
            ' #mm/dd/yyyy# literals in the SQL.
            If chkExibeHistFundos.Value = 0 Then

                stp = stp & String.Format(" AND (" & vbNewLine & _
                            "    dtFim IS NULL" & vbNewLine & _
                            "    OR dtFim >= #{0}#" & vbNewLine & _
                            "    OR dtFim  = #{1}#" & vbNewLine & _
                            " )", VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mm/dd/yyyy", 0, 0))

            End If

            If chkinContribuiFundoPrev.Value = 0 Then
                stp = stp & " AND (dtInicio <= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
            End If

            ' Sorting by fund and then start date keeps each fund's periods together and in order.
            stp = stp & " ORDER BY CdFundoPrevidencia, DtInicio"

            If Not supCreateRecordset(stp, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  DB_OPEN_DYNASET, _
                                  glbPlataforma, _
                                  snpHistoricoFundoPrevidencia) Then
                Exit Sub
            End If

            ' Both arrays are reset to a single unused element 0. Each record is appended with
            ' ReDim Preserve, so data starts at index 1.
            ReDim glfFundoPrevidencia(0)
            ReDim glfFundoPrevidenciaAnt(0)

            Do While Not snpHistoricoFundoPrevidencia.EOF

                ReDim Preserve glfFundoPrevidencia(VB6ArrayMethods.UBound6(glfFundoPrevidencia, 1) + 1)
                glfFundoPrevidencia(VB6ArrayMethods.UBound6(glfFundoPrevidencia, 1)).campo1 = snpHistoricoFundoPrevidencia("cdFundoPrevidencia").Value

                ' Fund code 0 is shown as "INSS"; any other code gets its description from
                ' TipoFundoPrevidencia.
                If snpHistoricoFundoPrevidencia("cdFundoPrevidencia").Value = 0 Then
                    glfFundoPrevidencia(VB6ArrayMethods.UBound6(glfFundoPrevidencia, 1)).campo2 = "INSS"
                Else
                    glfFundoPrevidencia(VB6ArrayMethods.UBound6(glfFundoPrevidencia, 1)).campo2 = BuscaDescricao("TipoFundoPrevidencia", _
                                                         CStr(snpHistoricoFundoPrevidencia("cdFundoPrevidencia").Value), _
                                                         "cdFundoPrevidencia", _
                                                         "dsFundoPrevidencia", _
                                                         "")
                End If

                glfFundoPrevidencia(VB6ArrayMethods.UBound6(glfFundoPrevidencia, 1)).campo3 = snpHistoricoFundoPrevidencia("nrInscricaoFundoPrev").Value
                ' Start and end dates are kept as mm/yyyy text; an end value that is not a date
                ' becomes a single space.
                glfFundoPrevidencia(VB6ArrayMethods.UBound6(glfFundoPrevidencia, 1)).campo4 = VB6Methods.Format6(snpHistoricoFundoPrevidencia("dtInicio").Value, "mm/yyyy", 0, 0)
                glfFundoPrevidencia(VB6ArrayMethods.UBound6(glfFundoPrevidencia, 1)).campo5 = If(VB6Methods.IsDate6(snpHistoricoFundoPrevidencia("dtFim").Value), VB6Methods.Format6(snpHistoricoFundoPrevidencia("dtFim").Value, "mm/yyyy", 0, 0), " ")

                ' The same values go into glfFundoPrevidenciaAnt as the loaded snapshot, which
                ' AlterouFundos compares against later.
                ReDim Preserve glfFundoPrevidenciaAnt(VB6ArrayMethods.UBound6(glfFundoPrevidenciaAnt, 1) + 1)
                glfFundoPrevidenciaAnt(VB6ArrayMethods.UBound6(glfFundoPrevidenciaAnt, 1)).campo1 = snpHistoricoFundoPrevidencia("cdFundoPrevidencia").Value
                glfFundoPrevidenciaAnt(VB6ArrayMethods.UBound6(glfFundoPrevidenciaAnt, 1)).campo2 = glfFundoPrevidencia(VB6ArrayMethods.UBound6(glfFundoPrevidencia, 1)).campo2
                glfFundoPrevidenciaAnt(VB6ArrayMethods.UBound6(glfFundoPrevidenciaAnt, 1)).campo3 = snpHistoricoFundoPrevidencia("nrInscricaoFundoPrev").Value
                glfFundoPrevidenciaAnt(VB6ArrayMethods.UBound6(glfFundoPrevidenciaAnt, 1)).campo4 = VB6Methods.Format6(snpHistoricoFundoPrevidencia("dtInicio").Value, "mm/yyyy", 0, 0)
                glfFundoPrevidenciaAnt(VB6ArrayMethods.UBound6(glfFundoPrevidenciaAnt, 1)).campo5 = If(VB6Methods.IsDate6(snpHistoricoFundoPrevidencia("dtFim").Value), VB6Methods.Format6(snpHistoricoFundoPrevidencia("dtFim").Value, "mm/yyyy", 0, 0), " ")
                snpHistoricoFundoPrevidencia.MoveNext()

            Loop

            snpHistoricoFundoPrevidencia.Close()
            ' Called only after both arrays are rebuilt.
            IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    Private Function AlterouFundos() As Boolean

        Dim intcont As Short

        AlterouFundos = False

        ' Compares entries 1 up to the snapshot's upper bound with the same positions in the
        ' edited array; index 0 is skipped because it holds no data.
        For intcont = 1 To VB6ArrayMethods.UBound6(glfFundoPrevidenciaAnt, 1)

            ' Any difference in any of the five fields counts as a change. Rows past the
            ' snapshot's last index are not compared.
            If glfFundoPrevidenciaAnt(intcont).campo1 <> glfFundoPrevidencia(intcont).campo1 Or _
               glfFundoPrevidenciaAnt(intcont).campo2 <> glfFundoPrevidencia(intcont).campo2 Or _
               glfFundoPrevidenciaAnt(intcont).campo3 <> glfFundoPrevidencia(intcont).campo3 Or _
               glfFundoPrevidenciaAnt(intcont).campo4 <> glfFundoPrevidencia(intcont).campo4 Or _
               glfFundoPrevidenciaAnt(intcont).campo5 <> glfFundoPrevidencia(intcont).campo5 Then

                AlterouFundos = True
                Exit Function

            End If

        Next

    End Function

    '-------------------------------------------------------------------------------
    Public Sub chkExibeHistFundos_Leave()

        Try

            If Not supValidaCampo(chkExibeHistFundos) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
    '-------------------------------------------------------------------------------
    Public Sub chkGeraNrFichaRegistro_Leave()

        Dim SnpFR                                 As DAORecordset
        Dim intInFichaRegistroPreenchimento       As Object

        intInFichaRegistroPreenchimento = Nothing

        Try

            If Not supValidaCampo(chkGeraNrFichaRegistro) Then
                Exit Sub
            End If

            ' inFichaRegistroPreenchimento decides whether the number is typed in by the user (1)
            ' or generated.
            If Not supCreateRecordset("SELECT inFichaRegistroPreenchimento" & vbNewLine & _
                                "FROM empresa", _
                                   0, _
                                   glbDataBaseEmpresa, _
                                   glbDatabaseEmpresaODBC, _
                                   DB_OPEN_DYNASET, _
                                   glbPlataforma, _
                                   SnpFR) Then

                Exit Sub
            Else

                If Not SnpFR.EOF Then
                    intInFichaRegistroPreenchimento = SnpFR("inFichaRegistroPreenchimento").Value
                Else
                    ' With no Empresa row the numbering mode is unknown, so the user is warned and
                    ' the field is left as it is.
                    supSMsgBox("Forma de preenchimento da Ficha de Registro não parametrizada.", vbExclamation)
                    Exit Sub
                End If
            End If

            SnpFR.Close()

            If chkGeraNrFichaRegistro.Value = 1 Then

                ' Mode 1: the user types the number, so the field is enabled and focused.
                If intInFichaRegistroPreenchimento = 1 Then

                    txtNrFichaRegistro.Enabled = True
                    supVoltaCampo(txtNrFichaRegistro)
                    Exit Sub
                Else

                    ' snpEmpresa here is not declared in this method; the InFichaRegistro value of
                    ' its current row picks whether numbering covers all employees or one branch.
                    If snpEmpresa!InFichaRegistro.Value = "G" Then

                        ' Branch 0 is passed, but in mode "G" the helper counts all employees
                        ' regardless of branch.
                        glfRetornoRegistro = VerificaMaiorNumeroFichaRegistro(0)
                        ' 9999999999 is the ceiling for the number; reaching it puts "0" in the
                        ' field, locks it and warns the user.
                        If glfRetornoRegistro >= 9999999999.0# Then
                            txtNrFichaRegistro.Text = "0"
                            txtNrFichaRegistro.Enabled = False
                            supSMsgBox("Quantidade máxima de Número de Ficha de Registro atingida.", vbExclamation)
                            Exit Sub
                        End If
                        ' Calls the helper a second time, which queries the maximum again, rather
                        ' than reusing glfRetornoRegistro.
                        txtNrFichaRegistro.Text = VerificaMaiorNumeroFichaRegistro(0)

                    Else

                        ' In per-branch mode no number can be generated until a branch is entered,
                        ' so the field is left unchanged.
                        If mskCdFilial.Text = "" Or mskCdFilial.Text = "0" Then
                            Exit Sub
                        End If

                        glfRetornoRegistro = VerificaMaiorNumeroFichaRegistro(mskCdFilial.Text)
                        If glfRetornoRegistro >= 9999999999.0# Then
                            txtNrFichaRegistro.Text = "0"
                            txtNrFichaRegistro.Enabled = False
                            supSMsgBox("Número máximo da Ficha de Registro atingido.", vbExclamation)
                            Exit Sub
                        End If
                        txtNrFichaRegistro.Text = glfRetornoRegistro
                    End If

                    ' A generated number is shown read-only so it cannot be edited by hand.
                    txtNrFichaRegistro.Enabled = False
                End If

            Else

                ' Unticked: no number is generated, so the field is cleared and locked.
                txtNrFichaRegistro.Clear()
                txtNrFichaRegistro.Enabled = False

            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


End Class
