' Runs a form that looks up a selection process (public exam or selective process, chosen by combo
' index) by its number and shows two virtual grids. The cargo grid shows the positions and their
' vacancy counts, and the employee grid shows the people hired for the selected position. Leitura
' fills ArrayCargo and then calls LeituraContratado, which fills ArrayFuncionario for the current
' cargo row. Each grid reads its cells back through its Fetch handler. Both arrays are 1-based
' with an unused element 0, so grid row numbers index them directly. A separate print routine
' builds a 132-column report from the same tables.
Imports VBLibrary
Imports SULibrary

Public Class clrConcursoFuncionario
    Inherits SUControlador

    Private Declare Function GetSystemMetrics Lib "user32" (ByVal nIndex As Short) As Integer

    ''' <summary>
    ''' One cargo-grid row. livres is always computed as vagas minus ocupadas, where ocupadas comes
    ''' from the text result of Concurso.ConsisteVagasConcurso. idFuncao is 0 when the position has
    ''' no linked function.
    ''' </summary>
    Friend Structure typCargo
        Dim cdCargo As Short
        Dim dsCargo As String
        Dim cdFuncao As String
        Dim dsFuncao As String
        Dim idFuncao As Short
        Dim vagas As Double
        Dim ocupadas As Double
        Dim livres As Double
    End Structure
    ''' <summary>
    ''' Element 0 is never filled. Real rows start at index 1, so UBound equals the row count given
    ''' to trgCargo.
    ''' </summary>
    Private ArrayCargo() As typCargo

    ''' <summary>
    ''' One employee-grid row, joined from the contest hiring, classification, employee and person
    ''' tables. dtRescisao holds an empty string when the database value is null.
    ''' </summary>
    Friend Structure typFuncionario
        Dim cdMatricula As Integer
        Dim sqContrato As Short
        Dim nmFuncionario As String
        Dim dtAdmissao As String
        Dim dtRescisao As String
        Dim nrClassificacao As Double
        Dim nrNota As Double
        Dim cdInscricao As Double
        Dim dsNomeCandidato As String
        Dim cdTipoDeficiencia As Short
        Dim dsTipoDeficiencia As String
        Dim dsObs As String
    End Structure
    ''' <summary>
    ''' Like ArrayCargo, element 0 is a placeholder and data starts at index 1.
    ''' </summary>
    Private ArrayFuncionario() As typFuncionario

    Public WithEvents trgFuncionario As SUControls.ISUGrid
    Public WithEvents trgCargo As SUControls.ISUGrid
    Public WithEvents cboTipo As SUControls.ISUComboBox
    Public WithEvents mskConcurso As SUControls.ISUMask
    Public WithEvents lblTipo As SUControls.ISULabel
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Reloads the employee grid for the cargo row selected in trgCargo. The grid is emptied first,
    ''' so any early exit leaves it blank rather than showing the previous cargo's people.
    ''' </summary>
    Private Sub LeituraContratado()
        Dim sql2 As String = ""
        Dim rc2 As DAORecordset

        ReDim ArrayFuncionario(0)
        trgFuncionario.Rows = 0
        trgFuncionario.Refresh(0)

        ' With no cargo rows, or while the selected entry is still the zero-coded placeholder,
        ' there is nothing to query.
        If trgCargo.Rows = 0 Then Exit Sub
        If ArrayCargo(trgCargo.RowIndex).cdCargo = 0 Then Exit Sub

        sql2 = "Select CONC_ConcursoFuncionario.*, CONC_Classificacao.*, Pessoa.nmFuncionario, Funcionario.dtAdmissao, Funcionario.dtRescisao"
        sql2 = sql2 & " From CONC_ConcursoFuncionario, CONC_Classificacao, Funcionario, Pessoa"
        sql2 = sql2 & " Where CONC_ConcursoFuncionario.cdTipoConcurso = CONC_Classificacao.cdTipoConcurso"
        sql2 = sql2 & " and CONC_ConcursoFuncionario.cdNroAno = CONC_Classificacao.cdNroAno"
        sql2 = sql2 & " and CONC_ConcursoFuncionario.cdCargo = CONC_Classificacao.cdCargo"
        sql2 = sql2 & " and CONC_ConcursoFuncionario.cdInscricao = CONC_Classificacao.cdInscricao"
        sql2 = sql2 & " and (CONC_ConcursoFuncionario.cdMatricula = Funcionario.cdMatricula"
        sql2 = sql2 & " and CONC_ConcursoFuncionario.sqContrato = Funcionario.sqContrato)"
        sql2 = sql2 & " and Funcionario.cdPessoa = Pessoa.cdPessoa"
        ' The combo's ListIndex is used directly as cdTipoConcurso: 0 for the first item added in
        ' Form_Load, 1 for the second.
        sql2 = sql2 & " and (CONC_ConcursoFuncionario.cdTipoConcurso = " & cboTipo.ListIndex
        sql2 = sql2 & " and CONC_ConcursoFuncionario.cdNroAno = " & Val(mskConcurso.Text)
        sql2 = sql2 & " and CONC_ConcursoFuncionario.cdCargo = " & CStr(ArrayCargo(trgCargo.RowIndex).cdCargo)
        ' The function filter is added only when the cargo row has a linked function. For a row
        ' with cdCargo 12 and idFuncao 0, every hire for cargo 12 is returned, whatever its
        ' function.
        If ArrayCargo(trgCargo.RowIndex).idFuncao > 0 Then
            sql2 = sql2 & " and CONC_ConcursoFuncionario.id_CargoFuncao = " & CStr(ArrayCargo(trgCargo.RowIndex).idFuncao)
        End If
        sql2 = sql2 & " ) order by CONC_ConcursoFuncionario.cdMatricula, CONC_ConcursoFuncionario.sqContrato"

        If Not supCreateRecordset(sql2, 0, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.tpSmallOpen, _
            glbPlataforma, rc2) Then
            ' Resets the cursor and leaves the already-cleared grid empty when the query cannot be
            ' opened.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If rc2.EOF Then
            rc2.Close()
            Exit Sub
        End If

        Do While Not rc2.EOF()
            ' Grows the array by one per record, so the first record lands at index 1 and the
            ' placeholder at 0 stays untouched.
            ReDim Preserve ArrayFuncionario(UBound6(ArrayFuncionario, 1) + 1)
            ArrayFuncionario(UBound6(ArrayFuncionario, 1)).cdMatricula = rc2("cdMatricula").Value
            ArrayFuncionario(UBound6(ArrayFuncionario, 1)).sqContrato = rc2("sqContrato").Value
            ArrayFuncionario(UBound6(ArrayFuncionario, 1)).nmFuncionario = rc2("nmFuncionario").Value
            ArrayFuncionario(UBound6(ArrayFuncionario, 1)).dtAdmissao = rc2("dtAdmissao").Value
            ArrayFuncionario(UBound6(ArrayFuncionario, 1)).dtRescisao = If(IsNull(rc2("dtRescisao").Value), "", rc2("dtRescisao").Value)
            ArrayFuncionario(UBound6(ArrayFuncionario, 1)).nrClassificacao = rc2("nrClassificacao").Value
            ArrayFuncionario(UBound6(ArrayFuncionario, 1)).nrNota = rc2("nrNota").Value

            ArrayFuncionario(UBound6(ArrayFuncionario, 1)).cdInscricao = rc2("cdInscricao").Value
            ArrayFuncionario(UBound6(ArrayFuncionario, 1)).dsNomeCandidato = rc2("dsNome").Value
            ArrayFuncionario(UBound6(ArrayFuncionario, 1)).cdTipoDeficiencia = rc2("cdTipoDeficiencia").Value
            ' Runs a separate lookup for each record to turn the disability code into its
            ' description, so the row count drives the number of extra queries.
            ArrayFuncionario(UBound6(ArrayFuncionario, 1)).dsTipoDeficiencia = BuscaInformacaoTabela("GPG", "TipoDeficiencia", " cdTipoDeficiencia = " & rc2("cdTipoDeficiencia").Value, "dsTipoDeficiencia")
            ArrayFuncionario(UBound6(ArrayFuncionario, 1)).dsObs = rc2("dsObs").Value

            rc2.MoveNext()
        Loop
        rc2.Close()

        ' The row count equals UBound because element 0 is not shown. Selecting row 1 only makes
        ' sense when at least one record was read.
        trgFuncionario.Rows = UBound6(ArrayFuncionario, 1)
        trgFuncionario.Refresh(0)
        If UBound6(ArrayFuncionario, 1) > 0 Then
            trgFuncionario.RowIndex = 1
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to its initial state. It re-enables the selection fields that Leitura
    ''' disables after a successful lookup and empties both arrays and grids.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            cboTipo.Enabled = True
            lblTipo.Enabled = True
            mskConcurso.Enabled = True

            ' Leaves no type selected. cboTipo_Leave later forces it back to the first item if the
            ' user tabs away without choosing.
            cboTipo.ListIndex = -1
            mskConcurso.Clear()

            'Cargo (Requisições de Pessoal)
            ReDim ArrayCargo(0)
            trgCargo.Rows = 0
            trgCargo.Refresh(0)

            'Funcionários Contratação
            ReDim ArrayFuncionario(0)
            trgFuncionario.Rows = 0
            trgFuncionario.Refresh(0)

        Catch excExcecao As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Keeps a valid type selected, because the ListIndex is concatenated into SQL as the contest
    ''' type code and -1 would match nothing.
    ''' </summary>
    Public Sub cboTipo_Leave()
        Try
            If cboTipo.ListIndex = -1 Then
                cboTipo.ListIndex = 0
            End If
        Catch excExcecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The item order below defines the type codes: index 0 and index 1 are what the queries store
    ''' and compare as cdTipoConcurso.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call GetSystemMetrics(0)

            cboTipo.AddItem("Concurso Público", -1)
            cboTipo.AddItem("Processo Seletivo", -1)
            cboTipo.ListIndex = 0

            modGPLIB.ajustaPropriedadesPadrao(Form)
            ' Limpa_form runs after the default selection, so the combo ends the load with
            ' ListIndex -1.
            Call Limpa_form()

            ' Column 11 shows dsObs, the free-text observation, so it gets both scrollbars.
            trgFuncionario.Column(11).Scrollbar = SUControls.SUGridScrollBar.suScrollBarBoth

        Catch excExcecao As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Opens the contest lookup filtered by the current type. An empty glbItemSelect means the user
    ''' picked nothing, so focus returns to the field instead of filling it.
    ''' </summary>
    Public Sub mskConcurso_ButtonClick()
        Try
            VB6Methods.DoEvents6()

            Concurso.ConsultaTabelaConcurso("Concurso", cboTipo.ListIndex, "", "")
            If glbItemSelect <> "" Then
                mskConcurso.Text = glbItemSelect
            Else
                supVoltaCampo(mskConcurso)
            End If

        Catch excExcecao As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub mskConcurso_Leave()
        Try
            ' Leaving the field toward the button bar skips the lookup, so pressing Limpa or
            ' Imprime does not first trigger a database read and its messages.
            If Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            ' The lookup runs only when the field passes validation and actually holds a value.
            If Not supValidaCampo(mskConcurso) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskConcurso) Then
                Exit Sub
            End If

            Call Leitura()

        Catch excExcecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the positions of the selected contest and, for each, asks
    ''' Concurso.ConsisteVagasConcurso how many vacancies are taken. It then fills the employee grid
    ''' for the first position. The LEFT JOIN keeps positions that have no linked function, giving
    ''' null function columns.
    ''' </summary>
    Private Sub Leitura()

        Dim rc As DAORecordset

        If Not supCreateRecordset(("SELECT CC.*, C.dsCargo, CF.cdFuncao, CF.dsFuncao, cf.ID idfuncao " & _
                              "  FROM CONC_Cargo CC " & _
                              " INNER JOIN Cargo C on C.cdCargo = CC.cdCargo " & _
                              "  LEFT JOIN CargoFuncao CF on CF.ID = CC.ID_CARGOFUNCAO " & _
                              " WHERE CC.cdTipoConcurso = " & CStr(cboTipo.ListIndex) & _
                              "   AND CC.cdNroAno = " & Val(mskConcurso.Text) & _
                              " ORDER BY CC.cdCargo, CF.cdFuncao"), _
                              0, glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, TipoRecordset.tpSmallOpen, _
                              glbPlataforma, rc) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The array is reset before checking for rows, so a not-found contest also leaves
        ' ArrayCargo with only its placeholder.
        ReDim ArrayCargo(0)

        If rc.EOF Then
            ' The message is chosen by the combo's visible text, matching the two item captions
            ' added in Form_Load.
            If cboTipo.Text = "Concurso Público" Then
                Call supSMsgBox("Concurso Público não cadastrado.", vbExclamation)
                supVoltaCampo(mskConcurso)
            Else
                Call supSMsgBox("Processo Seletivo não cadastrado.", vbExclamation)
                supVoltaCampo(mskConcurso)
            End If
            rc.Close()
            Exit Sub
        Else
            ' Once a contest is found, the type and number are locked so the grids cannot drift
            ' from the selection. Only Limpa_form unlocks them.
            cboTipo.Enabled = False
            lblTipo.Enabled = False
            mskConcurso.Enabled = False
        End If

        Do While Not rc.EOF()
            ReDim Preserve ArrayCargo(UBound6(ArrayCargo, 1) + 1)
            ArrayCargo(UBound6(ArrayCargo, 1)).cdCargo = CShort(rc("cdCargo").Value)
            ArrayCargo(UBound6(ArrayCargo, 1)).dsCargo = CStr(rc("dsCargo").Value)
            ArrayCargo(UBound6(ArrayCargo, 1)).cdFuncao = If(IsNull(rc("cdFuncao").Value), "", rc("cdFuncao").Value)
            ArrayCargo(UBound6(ArrayCargo, 1)).dsFuncao = If(IsNull(rc("dsFuncao").Value), "", rc("dsFuncao").Value)
            ' A null function id becomes 0, which LeituraContratado reads as "do not filter by
            ' function".
            ArrayCargo(UBound6(ArrayCargo, 1)).idFuncao = If(IsNull(rc("idFuncao").Value), 0, rc("idFuncao").Value)
            ArrayCargo(UBound6(ArrayCargo, 1)).vagas = rc("nrVagas").Value
            glbRetorno = Concurso.ConsisteVagasConcurso(cboTipo.ListIndex, CDbl(mskConcurso.Text), rc("cdCargo").Value, ArrayCargo(UBound6(ArrayCargo, 1)).idFuncao)
            ' The service reports failure with a text starting "Error", with the message from
            ' character 7 onward. On failure, the rest of the load, including the grid refresh and
            ' LeituraContratado, is skipped.
            If Mid(glbRetorno, 1, 5) = "Error" Then
                supSMsgBox("Ocorreu o seguinte erro: " & Mid(glbRetorno, 7), vbExclamation)
                Exit Sub
            Else
                ' On success, the count is read from character 12 onward with Val. For example,
                ' with nrVagas 10 and a parsed count of 7, ocupadas is 7 and livres is 3.
                ArrayCargo(UBound6(ArrayCargo, 1)).ocupadas = Val(Mid(glbRetorno, 12))
                ArrayCargo(UBound6(ArrayCargo, 1)).livres = rc("nrVagas").Value - ArrayCargo(UBound6(ArrayCargo, 1)).ocupadas
            End If

            rc.MoveNext()
        Loop
        rc.Close()

        trgCargo.Rows = UBound6(ArrayCargo, 1)
        trgCargo.Refresh(0)
        If UBound6(ArrayCargo, 1) > 0 Then
            trgCargo.RowIndex = 1
        End If

        ' Loads the hires for row 1, because setting RowIndex above may not raise RowChange when
        ' the grid was just rebuilt.
        Call LeituraContratado()

    End Sub

    ''' <summary>
    ''' Prints the positions of the current type and, optionally, the hires under each one. If the
    ''' number field is empty, every contest number of that type is included. Unlike Leitura, the
    ''' function table is joined in the WHERE clause, so positions without a matching function are
    ''' not listed.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim vBuffer As String = ""
        Dim sql As String = ""
        Dim rc As DAORecordset
        Dim rc2 As DAORecordset
        Dim iTipo As Short
        Dim bImprime As Boolean
        Dim vQtdeOcupadaGeral As Double
        Dim iTipoConcursoAnt As Double
        Dim iCargoAnt As Double
        Dim iFuncaoAnt As Double

        Try

            '------------------------------------------------------------------------------------------------------------------------------
            'Criação da consulta para mostrar as funções de cada concurso
            '------------------------------------------------------------------------------------------------------------------------------
            sql = "Select CONC_Cargo.*, Cargo.dsCargo , CargoFuncao.dsFuncao "
            sql = sql & " From CONC_Cargo, Cargo, CargoFuncao "
            sql = sql & " Where CONC_Cargo.cdCargo = Cargo.cdCargo"
            sql = sql & " and CONC_Cargo.cdTipoConcurso = " & cboTipo.ListIndex
            If mskConcurso.Text <> "" Then
                sql = sql & " and CONC_Cargo.cdNroAno = " & Val(mskConcurso.Text)
            End If
            sql = sql & " and CONC_CARGO.ID_CARGOFUNCAO = CARGOFUNCAO.ID"
            sql = sql & " order by CONC_Cargo.cdTipoConcurso, CONC_Cargo.cdNroAno, CONC_Cargo.cdCargo"

            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.tpSmallOpen, _
                    glbPlataforma, rc) Then Exit Sub

            If rc.EOF Then
                Call supSMsgBox("Não existem registros para imprimir.", vbExclamation)
                rc.Close()
                Exit Sub
            End If

            ' The answer is asked once and applies to every position in the report, deciding
            ' whether each one gets a nested hires query.
            If supFMsgBox("Imprimir funcionário contratado ?", vbYesNo + vbQuestion, 0) = vbYes Then
                bImprime = True
            Else
                bImprime = False
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The report title uses the type of the first record. Every record shares it, because
            ' the query filters on a single cdTipoConcurso.
            If rc("cdTipoConcurso").Value = 0 Then
                vBuffer = "Concurso Público"
            Else
                vBuffer = "Processo Seletivo"
            End If

            ' The header string uses <@ and @> around each title segment, as expected by
            ' supInicializaRelatorio. On failure, the button is re-enabled, the form cleared and
            ' focus sent back to the type combo.
            If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & _
                                                                    "@><@" & vBuffer & _
                                                                    " - Funcionários por Concurso @><@" & _
                                                                    VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@  " & _
                                                                    "Nro/Ano Concurso@>", Nothing) Then

                sbbButtonBar.Buttons.Item("Imprime").Enabled = True
                Call Limpa_form()
                Call supVoltaCampo(cboTipo)
            End If

            vBuffer = Space(132)
            Call supMontaLinha(vBuffer, "  Cargo Descrição                       Vagas Ocupadas Livres  Função Descrição", 132, "E", 1)
            Call supImprimeLinha(vBuffer, "")

            vBuffer = Space(132)
            Call supMontaLinha(vBuffer, "   Contrato   Nome                                                          Admissão   Rescisão  Classif.   Nota          Inscrição", 132, "E", 1)
            Call supImprimeLinha(vBuffer, "")

            ' iTipo is read here but not used by the loop below.
            iTipo = rc("cdTipoConcurso").Value

            ' The variables hold the previous record's values for control breaks. iTipoConcursoAnt
            ' actually tracks cdNroAno, the contest number, not the type.
            iTipoConcursoAnt = 0
            iCargoAnt = 0
            iFuncaoAnt = 0

            Do While Not rc.EOF

                ' A cancel from the report engine stops the loop, but the report is still
                ' finalized after it.
                If glbRelatorioCancelado Then
                    Exit Do
                End If

                ' After a page break, the engine sets glbSaltouPagina, and both column headers are
                ' reprinted plus a blank line.
                If glbSaltouPagina Then
                    vBuffer = Space(132)
                    Call supMontaLinha(vBuffer, "  Cargo Descrição                       Vagas Ocupadas Livres  Função Descrição", 132, "E", 1)
                    Call supImprimeLinha(vBuffer, "")

                    vBuffer = Space(132)
                    Call supMontaLinha(vBuffer, "   Contrato   Nome                                                          Admissão   Rescisão  Classif.   Nota          Inscrição", 132, "E", 1)
                    Call supImprimeLinha(vBuffer, "")

                    vBuffer = Space(132)
                    Call supImprimeLinha(vBuffer, "")
                End If

                ' A new contest number prints a blank line and the number in 0000/0000 form. For
                ' example, 32023 prints as 0003/2023. Resetting iCargoAnt forces the next cargo
                ' line to print even if the same cargo code repeats under the new number.
                If iTipoConcursoAnt <> rc("cdNroAno").Value Then
                    vBuffer = Space(132)
                    Call supImprimeLinha(vBuffer, "")

                    vBuffer = Space(132)
                    Call supMontaLinha(vBuffer, VB6Methods.Format6(rc("cdNroAno").Value, "0000/0000", 0, 0), 9, "D", 2)
                    Call supImprimeLinha(vBuffer, "")

                    iTipoConcursoAnt = rc("cdNroAno").Value
                    iCargoAnt = 0
                End If

                ' A cargo line is printed when either the cargo or the function changes. This way
                ' each cargo/function pair gets its own summary line with its own vacancy counts.
                If iCargoAnt <> rc("cdCargo").Value Or iFuncaoAnt <> rc("ID_CargoFuncao").Value Then
                    vBuffer = Space(132)
                    ' The supMontaLinha arguments are text, width, E or D alignment and a 1-based
                    ' start column. These positions line up with the header text printed above.
                    Call supMontaLinha(vBuffer, VB6Methods.Format6(rc("cdCargo").Value, "###0", 0, 0), 4, "D", 4)
                    Call supMontaLinha(vBuffer, Mid(rc("dsCargo").Value, 1, 30), 30, "E", 9)
                    Call supMontaLinha(vBuffer, VB6Methods.Format6(rc("nrVagas").Value, "####0", 0, 0), 5, "D", 41)

                    glbRetorno = Concurso.ConsisteVagasConcurso(rc("cdTipoConcurso").Value, rc("cdNroAno").Value, rc("cdCargo").Value, rc("ID_CargoFuncao").Value)
                    If Mid(glbRetorno, 1, 5) = "Error" Then
                        Call supMontaLinha(vBuffer, "Erro", 5, "D", 49)
                        Call supMontaLinha(vBuffer, "Erro", 5, "D", 57)
                    Else
                        ' This is the same result format as in Leitura: occupied count from
                        ' character 12, free count as nrVagas minus occupied. When the service
                        ' fails, both columns show "Erro" instead.
                        vQtdeOcupadaGeral = Val(Mid(glbRetorno, 12))
                        Call supMontaLinha(vBuffer, VB6Methods.Format6(vQtdeOcupadaGeral, "####0", 0, 0), 5, "D", 49)
                        vQtdeOcupadaGeral = rc("nrVagas").Value - vQtdeOcupadaGeral
                        Call supMontaLinha(vBuffer, VB6Methods.Format6(vQtdeOcupadaGeral, "####0", 0, 0), 5, "D", 57)
                    End If

                    Call supMontaLinha(vBuffer, rc("ID_CargoFuncao").Value, 5, "D", 64)
                    Call supMontaLinha(vBuffer, rc("dsFuncao").Value, 30, "E", 71)


                    Call supImprimeLinha(vBuffer, "")

                    iTipoConcursoAnt = rc("cdNroAno").Value
                    iCargoAnt = rc("cdCargo").Value
                    iFuncaoAnt = rc("ID_CargoFuncao").Value
                End If

                If bImprime Then
                    ' The hires query is re-run for every cargo/function record and ordered by
                    ' classification, so people print in ranking order under their position.
                    sql = "Select CONC_ConcursoFuncionario.*, CONC_Classificacao.nrClassificacao, CONC_Classificacao.nrNota, Funcionario.dtAdmissao, Funcionario.dtRescisao, Pessoa.nmPessoa"
                    sql = sql & " From CONC_ConcursoFuncionario, CONC_Classificacao, Funcionario, Pessoa"
                    sql = sql & " Where (CONC_ConcursoFuncionario.cdTipoConcurso = " & rc("cdTipoConcurso").Value
                    sql = sql & " and CONC_ConcursoFuncionario.cdNroAno = " & rc("cdNroAno").Value
                    sql = sql & " and CONC_ConcursoFuncionario.cdCargo = " & rc("cdCargo").Value & ")"
                    sql = sql & " and (CONC_ConcursoFuncionario.cdTipoConcurso = CONC_Classificacao.cdTipoConcurso"
                    sql = sql & " and CONC_ConcursoFuncionario.cdNroAno = CONC_Classificacao.cdNroAno"
                    sql = sql & " and CONC_ConcursoFuncionario.cdCargo = CONC_Classificacao.cdCargo"
                    sql = sql & " and CONC_ConcursoFuncionario.cdInscricao = CONC_Classificacao.cdInscricao)"
                    sql = sql & " and (CONC_ConcursoFuncionario.cdMatricula = Funcionario.cdMatricula"
                    sql = sql & " and CONC_ConcursoFuncionario.sqContrato = Funcionario.sqContrato)"
                    sql = sql & " and CONC_ConcursoFuncionario.ID_CargoFuncao = " & rc("ID_CargoFuncao").Value
                    sql = sql & " and (Pessoa.cdPessoa = Funcionario.cdPessoa)"
                    sql = sql & " order by CONC_ConcursoFuncionario.cdTipoConcurso, CONC_ConcursoFuncionario.cdNroAno, CONC_ConcursoFuncionario.cdCargo, CONC_Classificacao.nrClassificacao"

                    If Not supCreateRecordset(sql, 0, _
                                glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, TipoRecordset.tpSmallOpen, _
                                glbPlataforma, rc2) Then
                        Exit Sub
                    End If

                    If Not rc2.EOF Then

                        Do While Not rc2.EOF

                            vBuffer = Space(132)

                            ' The #####0-0 format puts a hyphen before the last digit, so
                            ' matricula 12345 prints as 1234-5, followed by /contract sequence.
                            Call supMontaLinha(vBuffer, VB6Methods.Format6(rc2("cdMatricula").Value, "#####0-0", 0, 0), 8, "D", 5)
                            Call supMontaLinha(vBuffer, "/", 1, "D", 11)
                            Call supMontaLinha(vBuffer, VB6Methods.Format6(rc2("sqContrato").Value, "#0", 0, 0), 2, "D", 12)
                            Call supMontaLinha(vBuffer, Mid(rc2("NmPessoa").Value, 1, 60), 60, "E", 15)
                            Call supMontaLinha(vBuffer, VB6Methods.Format6(rc2("dtAdmissao").Value, "dd/mm/yyyy", 0, 0), 10, "D", 76)
                            ' A null termination date prints as blank padding so the later columns
                            ' keep their positions.
                            If IsNull(rc2("dtRescisao").Value) Then
                                Call supMontaLinha(vBuffer, "", 10, "D", 87)
                            Else
                                Call supMontaLinha(vBuffer, VB6Methods.Format6(rc2("dtRescisao").Value, "dd/mm/yyyy", 0, 0), 10, "D", 87)
                            End If
                            Call supMontaLinha(vBuffer, VB6Methods.Format6(rc2("nrClassificacao").Value, "####0", 0, 0), 5, "D", 99)
                            Call supMontaLinha(vBuffer, VB6Methods.Format6(rc2("nrNota").Value, "###0.0000", 0, 0), 9, "D", 107)
                            Call supMontaLinha(vBuffer, VB6Methods.Format6(rc2("cdInscricao").Value, "##############0", 0, 0), 15, "D", 117)

                            Call supImprimeLinha(vBuffer, "")

                            rc2.MoveNext()

                        Loop

                        ' A blank line separates one position's hires from the next summary line,
                        ' printed only when the position had hires.
                        vBuffer = Space(132)
                        Call supImprimeLinha(vBuffer, "")


                    End If

                    rc2.Close()

                End If

                rc.MoveNext()

            Loop

            Call supFinalizaRelatorio(Nothing)

            ' After a finished or cancelled report, the form is reset the same way as in the
            ' initialization failure path.
            sbbButtonBar.Buttons.Item("Imprime").Enabled = True
            Call Limpa_form()
            Call supVoltaCampo(cboTipo)

        Catch excExcecao As Exception
            supTrataErro(Err, Nothing)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' On an error, the main recordset is closed, but the form is not cleared.
            rc.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Clears both grids and unlocks the selection fields, then returns focus to the type combo so
    ''' a new contest can be chosen.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Call Limpa_form()
            Call supVoltaCampo(cboTipo)

        Catch excExcecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid pulls each cell on demand. Row is used directly as the array index, which works
    ''' because data starts at index 1. Columns 1 to 7 map in order to the typCargo fields, skipping
    ''' idFuncao.
    ''' </summary>
    Public Sub trgCargo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgCargo.Fetch

        Try

            Select Case Col

                Case 1
                    Value = CStr(ArrayCargo(Row).cdCargo)
                Case 2
                    Value = CStr(ArrayCargo(Row).dsCargo)
                Case 3
                    Value = CStr(ArrayCargo(Row).cdFuncao)
                Case 4
                    Value = CStr(ArrayCargo(Row).dsFuncao)
                Case 5
                    Value = CStr(ArrayCargo(Row).vagas)
                Case 6
                    Value = CStr(ArrayCargo(Row).ocupadas)
                Case 7
                    Value = CStr(ArrayCargo(Row).livres)

            End Select

        Catch excExcecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Every selection change in the cargo grid rebuilds the employee grid for the newly selected
    ''' position.
    ''' </summary>
    Public Sub trgCargo_RowChange() Handles trgCargo.RowChange
        Try
            Call LeituraContratado()

        Catch excExcecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Serves employee-grid cells by the same 1-based row indexing. Columns 1 to 11 follow the
    ''' typFuncionario fields in declaration order, except dsNomeCandidato, which is never shown.
    ''' </summary>
    Public Sub trgFuncionario_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgFuncionario.Fetch

        Try

            Select Case Col

                Case 1
                    Value = CStr(ArrayFuncionario(Row).cdMatricula)
                Case 2
                    Value = CStr(ArrayFuncionario(Row).sqContrato)
                Case 3
                    Value = CStr(ArrayFuncionario(Row).nmFuncionario)
                Case 4
                    Value = CStr(ArrayFuncionario(Row).dtAdmissao)
                Case 5
                    Value = CStr(ArrayFuncionario(Row).dtRescisao)
                Case 6
                    Value = CStr(ArrayFuncionario(Row).nrClassificacao)
                Case 7
                    Value = CStr(ArrayFuncionario(Row).nrNota)
                Case 8
                    Value = CStr(ArrayFuncionario(Row).cdInscricao)
                Case 9
                    Value = CStr(ArrayFuncionario(Row).cdTipoDeficiencia)
                Case 10
                    Value = CStr(ArrayFuncionario(Row).dsTipoDeficiencia)
                Case 11
                    Value = CStr(ArrayFuncionario(Row).dsObs)


            End Select


        Catch excExcecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
