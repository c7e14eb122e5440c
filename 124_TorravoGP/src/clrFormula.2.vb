' Validates and commits the component fields of a formula (launch type, content, month and
' operation) and keeps the verba-related parts of the screen in step with them. The Leave handlers
' of the month and operation combos skip validation while focus moves among the component fields,
' and cboOperacao_Leave is where an entry is checked against the grid and written into it. The
' calculation-base and complement check boxes each record one parcel row in a loc field, with -1
' meaning none. The retificação check boxes turn the extra verba list on and off, and helper
' functions read verba codes back out of the parcel grid.
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo.GP.modComum
Imports Torravo.GP.modRotinas

Partial Public Class clrFormula
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Checks the month once focus leaves it for a control outside the component fields, then sends
    ''' focus on to the operation combo.
    ''' </summary>
    Public Sub cboMes_Leave()
        Try
            If Not supValidaCampo(cboMes) Then Exit Sub

            ' Moving to another component field is not treated as finishing the entry, so no
            ' validation runs and the user can move freely among these fields.
            If Form.ActiveControl6 Is cboLancamento Then Exit Sub
            If Form.ActiveControl6 Is mskCdConteudo Then Exit Sub
            If Form.ActiveControl6 Is cboOperacao Then Exit Sub

            ' A ListIndex of -1 means no launch type is selected, and every check below depends on
            ' having one.
            If cboLancamento.ListIndex = -1 Then
                Call supSMsgBox("Lançamento Inválido.", vbExclamation)
                Call supVoltaCampo(cboLancamento)
                Exit Sub
            End If


            ' Filter entries always use the first month option, whatever the user picked.
            If cboLancamento.Text = "FI - Filtro" Then
                cboMes.ListIndex = 0
            End If

            ' These are the same twelve types that TipoLancamentoVerba accepts, so the content
            ' field holds a verba code, and that code must not be the one Verba_Associada reports
            ' as tied to this formula.
            If cboLancamento.Text = "ZP - Zera Positivo" _
            Or cboLancamento.Text = "ZN - Zera Negativo" _
            Or cboLancamento.Text = "VM - Valor Mensal" _
            Or cboLancamento.Text = "VB - Valor Base" _
            Or cboLancamento.Text = "VI - Valor Integral" _
            Or cboLancamento.Text = "VC - Valor Movimento" _
            Or cboLancamento.Text = "VL - Valor Lançado" _
            Or cboLancamento.Text = "QI - Qtde. Integral" _
            Or cboLancamento.Text = "QM - Qtde. Mensal" _
            Or cboLancamento.Text = "HI - Horas Integral" _
            Or cboLancamento.Text = "HM - Horas Mensal" _
            Or cboLancamento.Text = "VA - Valor Acumulado" Then

                If Verba_Associada(mskCdConteudo.Text, mskcdFormula.Text) = -1 Then
                    Call supSMsgBox("Esta verba está vinculada a esta fórmula.", vbExclamation)
                    Call supVoltaCampo(mskCdConteudo)
                    Exit Sub
                End If
            End If

            ' Only these month codes need the verba to be registered through
            ' Media_VerbaIncidencia, and the code text is passed to it as a number.
            If cboMes.Text = "81" _
            Or cboMes.Text = "91" _
            Or cboMes.Text = "82" _
            Or cboMes.Text = "92" _
            Or cboMes.Text = "93" _
            Or cboMes.Text = "94" _
            Or cboMes.Text = "95" Then
                If Media_VerbaIncidencia(mskCdConteudo.Text, Val(cboMes.Text)) <> True Then
                    Call supSMsgBox("Esta verba não está cadastrada para média.", vbExclamation)
                    Call supVoltaCampo(cboMes)
                    Exit Sub
                End If
            End If

            ' Reached only when every check passed.
            supVoltaCampo(cboOperacao)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills in defaults, checks the verba, and then asks Consiste_Componente_Grid whether the
    ''' entry can be stored; depending on the answer it either resets the selection or writes the
    ''' fields into the component grid.
    ''' </summary>
    Public Sub cboOperacao_Leave()
        Dim sRetorno As String

        sRetorno = ""

        Try
            If Not supValidaCampo(cboOperacao) Then Exit Sub

            If Form.ActiveControl6 Is cboLancamento Then Exit Sub
            If Form.ActiveControl6 Is mskCdConteudo Then Exit Sub
            If Form.ActiveControl6 Is cboMes Then Exit Sub

            If cboLancamento.ListIndex = -1 Then
                Call supSMsgBox("Lançamento Inválido.", vbExclamation)
                Call supVoltaCampo(cboLancamento)
                Exit Sub
            End If

            ' Blank fields get defaults before validation: content "0", and the first month and
            ' operation entries.
            If Trim(mskCdConteudo.Text) = "" Then
                mskCdConteudo.Text = "0"
            End If

            If Trim(cboMes.Text) = "" Then
                cboMes.ListIndex = 0
            End If

            If Trim(cboOperacao.Text) = "" Then
                cboOperacao.ListIndex = 0
            End If

            ' Filter entries always get the third operation option.
            If cboLancamento.Text = "FI - Filtro" Then
                cboOperacao.ListIndex = 2
            End If

            ' The verba lookup is skipped only for the zero-permitting types when the content is
            ' 0. For example, "QI - Qtde. Integral" with content 0 skips it, while "VM - Valor
            ' Mensal" with content 0 goes on to Pesquisa_Verba.
            If Not TipoLancamentoPermiteZero(cboLancamento.Text) OrElse Val(mskCdConteudo.Text) <> 0 Then
                If TipoLancamentoVerba(cboLancamento.Text) = True Then

                    mskCdConteudo.Description = Pesquisa_Verba(mskCdConteudo.Text)

                    ' An empty description means the lookup found nothing. The message is shown
                    ' only when the content is 0 and the type is not "VL - Valor Lançado".
                    If Trim(mskCdConteudo.Description) = "" Then
                        If cboLancamento.Text <> "VL - Valor Lançado" _
                        And Val(mskCdConteudo.Text) = 0 Then
                            If Val(mskCdConteudo.Text) = 0 Then
                                Call supSMsgBox("Verba não cadastrada.", vbExclamation)
                                Call supVoltaCampo(mskCdConteudo)
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If

            ' The result has three outcomes: "OK" resets the selection state, any other text is an
            ' error message to show, and an empty string means the entry is accepted and must be
            ' stored.
            sRetorno = Consiste_Componente_Grid()

            If sRetorno = "OK" Then
                locIndiceComponente = 0
                locSelecionouComponente = False
            Else
                ' On an error the typed fields are kept, so the user can correct them starting
                ' from the launch type.
                If sRetorno <> "" Then
                    Call supSMsgBox(sRetorno, vbExclamation)
                    Call supVoltaCampo(cboLancamento)
                    MostraLabelIncidenciaPessoa()
                Else
                    ' The fields are written into the component first and cleared only afterwards,
                    ' and the parcel is then rebuilt from the updated components.
                    Call MoveAreaDeDigitacaoParaComponente(locAlterouComponente)
                    LimpaCamposComponente()

                    Call supVoltaCampo(cboLancamento)
                    locSelecionouComponente = False
                    locIndiceComponente = 0
                    Call PopulaParcelaAPartirDoComponente()
                    MostraLabelIncidenciaPessoa()
                End If
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only for ZP, ZN, QI and QM, the types whose content may be 0. The empty Case
    ''' branch leaves the initial True in place.
    ''' </summary>
    Private Function TipoLancamentoPermiteZero(ByVal parTipo As String) As Boolean
        Dim funRetorno As Boolean

        funRetorno = True

        Select Case parTipo
            Case "ZP - Zera Positivo", "ZN - Zera Negativo" _
               , "QI - Qtde. Integral", "QM - Qtde. Mensal"
            Case Else
                funRetorno = False
        End Select

        TipoLancamentoPermiteZero = funRetorno
    End Function

    ''' <summary>
    ''' Returns True for the twelve types whose content is a verba code, and False for every other
    ''' type, including "FI - Filtro" and "CD - Casas Decimais".
    ''' </summary>
    Private Function TipoLancamentoVerba(ByVal parTipo As String) As Boolean
        Dim funRetorno As Boolean

        funRetorno = True

        Select Case parTipo
            Case "ZP - Zera Positivo", "ZN - Zera Negativo" _
            , "VM - Valor Mensal", "VB - Valor Base" _
            , "VI - Valor Integral", "VC - Valor Movimento" _
            , "VL - Valor Lançado" _
            , "QI - Qtde. Integral", "QM - Qtde. Mensal" _
            , "HI - Horas Integral", "HM - Horas Mensal" _
            , "VA - Valor Acumulado"

            Case Else
                funRetorno = False
        End Select

        TipoLancamentoVerba = funRetorno
    End Function

    ''' <summary>
    ''' locEtapaBaseCalculo holds the zero-based index of the single parcel row marked as
    ''' calculation base, or -1 when no row is marked.
    ''' </summary>
    Public Sub chkBaseCalculo_Click()
        Try
            ' Clicking on the row that is already marked clears the mark first, so unchecking
            ' leaves -1.
            If locEtapaBaseCalculo = (trgParcela.RowIndex - 1) Then
                locEtapaBaseCalculo = -1
            End If

            ' The base and base-result marks exclude each other: setting one clears the other's
            ' index and its box. For example, with RowIndex 3 the stored index is 2 and
            ' locEtapaBaseCalculoResultado becomes -1.
            If chkBaseCalculo.Value = 1 Then
                locEtapaBaseCalculo = trgParcela.RowIndex - 1
                locEtapaBaseCalculoResultado = -1
                chkBaseCalculoResultado.Value = 0
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors chkBaseCalculo_Click with the roles reversed, so at most one of the two base marks
    ''' is ever set.
    ''' </summary>
    Public Sub chkBaseCalculoResultado_Click()
        Try
            If locEtapaBaseCalculoResultado = (trgParcela.RowIndex - 1) Then
                locEtapaBaseCalculoResultado = -1
            End If

            If chkBaseCalculoResultado.Value = 1 Then
                locEtapaBaseCalculoResultado = trgParcela.RowIndex - 1
                locEtapaBaseCalculo = -1
                chkBaseCalculo.Value = 0
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as the base marks, applied to the complement step: one row index or -1, and it
    ''' excludes the complement-result mark.
    ''' </summary>
    Public Sub chkComplemento_Click()
        Try
            If locEtapaComplemento = (trgParcela.RowIndex - 1) Then
                locEtapaComplemento = -1
            End If

            If chkComplemento.Value = 1 Then
                locEtapaComplemento = trgParcela.RowIndex - 1
                locEtapaComplementoResultado = -1
                chkComplementoResultado.Value = 0
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors chkComplemento_Click, clearing the complement mark whenever the result mark is set.
    ''' </summary>
    Public Sub chkComplementoResultado_Click()
        Try
            If locEtapaComplementoResultado = (trgParcela.RowIndex - 1) Then
                locEtapaComplementoResultado = -1
            End If

            If chkComplementoResultado.Value = 1 Then
                locEtapaComplementoResultado = trgParcela.RowIndex - 1
                locEtapaComplemento = -1
                chkComplemento.Value = 0
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The two retificação options exclude each other; checking this one unchecks the complementar
    ''' one.
    ''' </summary>
    Public Sub chkConsiderarRetificacaoMovimento_Click()
        Try
            If chkConsiderarRetificacaoMovimento.Value = 1 Then
                chkConsiderarRetificacaoMovimentoComplementar.Value = 0
            End If

            Call subAtualizaVerbas()

            ' subVerificaVerbaTipoProcesso may already have forced the complementar box to 1, and
            ' in that case the verba grid is kept.
            If chkConsiderarRetificacaoMovimento.Value = 0 And chkConsiderarRetificacaoMovimentoComplementar.Value = 0 Then
                glfGridVerbas.Dados.DeleteAll()
                glfGridVerbas.Atualiza()
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkConsiderarRetificacaoMovimentoComplementar_Click()
        Try
            If chkConsiderarRetificacaoMovimentoComplementar.Value = 1 Then
                chkConsiderarRetificacaoMovimento.Value = 0
            End If

            Call subAtualizaVerbas()

            If chkConsiderarRetificacaoMovimento.Value = 0 And chkConsiderarRetificacaoMovimentoComplementar.Value = 0 Then
                glfGridVerbas.Dados.DeleteAll()
                glfGridVerbas.Atualiza()
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The verba code field and its grid are usable only while one of the retificação options is
    ''' checked. When both are off, the typed code is also cleared.
    ''' </summary>
    Private Sub subAtualizaVerbas()
        If chkConsiderarRetificacaoMovimento.Value = 1 Or chkConsiderarRetificacaoMovimentoComplementar.Value = 1 Then
            mskCdVerba.Enabled = True
            trgVerbas.Enabled = True
        Else
            mskCdVerba.Clear()
            mskCdVerba.Enabled = False
            trgVerbas.Enabled = False
        End If

        Call subVerificaVerbaTipoProcesso()
    End Sub

    ''' <summary>
    ''' Runs only when a formula code above 0 has been entered, because the query filters by that
    ''' code.
    ''' </summary>
    Private Sub subVerificaVerbaTipoProcesso()

        If Val(mskcdFormula.Text) > 0 Then

            glbSQL = "SELECT DISTINCT VerbaTipoProcesso.CdVerba, Verba.DsVerba "

            glbSQL = glbSQL & "FROM VerbaTipoProcesso "

            glbSQL = glbSQL & "INNER JOIN Verba "
            glbSQL = glbSQL & "ON VerbaTipoProcesso.cdVerba = Verba.CdVerba "

            ' The formula code is passed through Val, so it is concatenated into the SQL as a
            ' number.
            glbSQL = glbSQL & "WHERE Verba.CdFormula = " & Val(mskcdFormula.Text)
            glbSQL = glbSQL & " AND VerbaTipoProcesso.CdTipoProcesso = 5 "

            If supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork) Then

                ' Any matching verba forces the complementar option on and locks both boxes, so
                ' the user cannot change them afterwards.
                If Not snpWork.EOF Then
                    chkConsiderarRetificacaoMovimento.Value = 0
                    chkConsiderarRetificacaoMovimentoComplementar.Value = 1

                    chkConsiderarRetificacaoMovimento.Enabled = False
                    chkConsiderarRetificacaoMovimentoComplementar.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets up the linked-verba label from the result of ExisteVerbaVinculadaNaFormula.
    ''' </summary>
    Private Sub HabilitaVerbaUtilizada(ByVal parcdFormula As Short)
        Dim sConta As Short

        sConta = ExisteVerbaVinculadaNaFormula(parcdFormula)
        Select Case sConta
            ' A positive result is the single linked verba code, shown in the label. A result of
            ' -1 means several verbas are linked, so the label gets no code and the consult button
            ' is shown instead. Any other result, such as 0 for none, hides both.
            Case Is > 0
                lblVerba.Visible = True
                lblVerba.Caption = "Verba Vinculada: " & Format6(sConta, "####", 0, 0)
                cmdConsultaVerbaFormula.Visible = False
            Case (-1)
                lblVerba.Visible = True
                lblVerba.Caption = "Verba Vinculada: "
                cmdConsultaVerbaFormula.Visible = True
            Case Else
                lblVerba.Visible = False
                cmdConsultaVerbaFormula.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Returns 0 when the query fails or finds no verba, the verba code when exactly one verba uses
    ''' the formula, and -1 when more than one does.
    ''' </summary>
    Private Function ExisteVerbaVinculadaNaFormula(ByVal parcdFormula As Short) As Short
        Dim sqlSELECT As String
        Dim snpRecordSet As DAORecordset = Nothing
        Dim sValor As Short

        sqlSELECT = "SELECT CdVerba FROM Verba Where cdFormula = " & parcdFormula
        sValor = 0
        If supConsultaSQL(sqlSELECT, 0, glbDatabaseEmpresaODBC, snpRecordSet) Then
            If Not snpRecordSet.EOF Then
                If snpRecordSet.RecordCount = 1 Then
                    sValor = snpRecordSet("cdVerba").Value
                Else
                    sValor = -1
                End If
            End If
        End If

        ExisteVerbaVinculadaNaFormula = sValor
    End Function

    ''' <summary>
    ''' Fills the global consult parameters (title, table, columns, return field and SQL) that
    ''' supConsultaTabela reads, and then opens it to list every verba using this formula.
    ''' </summary>
    Public Sub cmdConsultaVerbaFormula_Click()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Verbas que utilizam a Fórmula " & mskcdFormula.Text
            glbNomeTabela = "Verba"
            glbCampo = "[CdVerba][DsVerba]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdVerba"
            glbSQL = "SELECT CdVerba, DsVerba FROM Verba Where cdFormula = " & Val(mskcdFormula.Text) & " ORDER BY cdVerba"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            Call supConsultaTabela("", Nothing)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Before a component row is deleted, its verba is removed from the retificação verba grid, but
    ''' only when this component is the last one in the parcels that uses the verba.
    ''' </summary>
    Public Sub glfGridComponente_AntesExcluir(ByVal Row As Integer) Handles glfGridComponente.AntesExcluir
        Try
            ' Only launch types whose code starts with "V" are handled here; ZP, ZN, QI, QM, HI
            ' and HM entries are not.
            If Left(glfGridComponente.Dados.FieldByName("Lançamento").AsString, 1) = "V" Then
                'Verifica se a verba está sendo utiliada em outro componente
                If funQtdeVerbaFormula(glfGridComponente.Dados.FieldByName("Conteúdo").AsString) = 1 Then
                    ' The cursor moves on only when a row is kept, because after a deletion the
                    ' loop checks the current record again.
                    glfGridVerbas.Dados.MoveFirst()
                    Do While Not glfGridVerbas.Dados.EOF
                        If glfGridVerbas.Dados.FieldByName("cdVerba").AsInteger = glfGridComponente.Dados.FieldByName("Conteúdo").AsString Then
                            glfGridVerbas.Dados.Delete()
                        Else
                            glfGridVerbas.Dados.MoveNext()
                        End If
                    Loop
                    glfGridVerbas.Atualiza()
                End If
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Once the component is gone, the current parcel row is selected and its text is rebuilt from
    ''' the remaining components.
    ''' </summary>
    Public Sub glfGridComponente_DepoisExcluir(ByVal Row As Integer) Handles glfGridComponente.DepoisExcluir
        Try
            glfGridParcela.Dados.Index = trgParcela.RowIndex
            Call PopulaParcelaAPartirDoComponente()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is checked while the formula description is empty, and otherwise a launch type must
    ''' be chosen before content is typed.
    ''' </summary>
    Public Sub mskCdConteudo_Enter()
        Try
            If txtdsFormula.Text = "" Then Exit Sub
            If cboLancamento.ListIndex = -1 Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call supVoltaCampo(cboLancamento)
                Exit Sub
            End If

            ' A decimal-places entry always uses the first month and operation options, so both
            ' combos and their labels are disabled.
            If cboLancamento.Text = "CD - Casas Decimais" Then
                locSelecionouComponente = True

                cboOperacao.ListIndex = 0
                cboMes.ListIndex = 0
                cboMes.Enabled = False
                Label5.Enabled = False
                cboOperacao.Enabled = False
                Label6.Enabled = False
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Counts how often a verba appears among the codes taken from the parcel grid. For example,
    ''' the list "0015,0020,0015" with parVerba "15" gives 2.
    ''' </summary>
    Private Function funQtdeVerbaFormula(ByVal parVerba As String) As Short
        Dim sContadorVerba As Short
        Dim sContador As Short
        Dim sVerba() As String

        sVerba = Split6(funRetornaVerbasFormula(), ",", -1, CompareMethod.Binary)

        sContadorVerba = 0
        For sContador = 0 To UBound6(sVerba, 1)
            ' Both sides are converted to Short, so "0015" and "15" count as equal.
            If CShort(sVerba(sContador)) = CShort(parVerba) Then
                sContadorVerba = sContadorVerba + 1
            End If
        Next

        funQtdeVerbaFormula = sContadorVerba
    End Function

    ''' <summary>
    ''' Returns True only when the typed verba is used in this formula, is not already in the verba
    ''' grid, and its description query succeeds. A blank field returns False without any message.
    ''' </summary>
    Private Function funVerificaVerbas() As Boolean
        Dim snpRecordSet As DAORecordset = Nothing
        Dim fOK As Boolean

        fOK = False

        If mskCdVerba.Text <> "" Then
            If funQtdeVerbaFormula(mskCdVerba.Text) = 0 Then
                Call supSMsgBox("Verba não utilizada nesta Fórmula.", vbExclamation)
                Call supVoltaCampo(mskCdVerba)
            Else
                ' The duplicate scan moves the grid cursor, so every exit below puts it back on
                ' trgVerbas.RowIndex.
                glfGridVerbas.Dados.MoveFirst()
                Do While Not glfGridVerbas.Dados.EOF
                    If glfGridVerbas.Dados.FieldByName("cdVerba").AsInteger = CShort(mskCdVerba.Text) Then
                        Call supSMsgBox("Verba já informada.", vbExclamation)
                        glfGridVerbas.Dados.Index = trgVerbas.RowIndex
                        Call supVoltaCampo(mskCdVerba)
                        Exit Function
                    Else
                        glfGridVerbas.Dados.MoveNext()
                    End If
                Loop

                ' If the verba is missing from the Verba table, the description is left unchanged
                ' but the result is still True.
                glfGridVerbas.Dados.Index = trgVerbas.RowIndex

                glbSQL = "SELECT DISTINCT Verba.DsVerba " _
                       & " FROM Verba " _
                       & " WHERE Verba.CdVerba = " & CShort(mskCdVerba.Text)
                If Not supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, snpRecordSet) Then
                    glfGridVerbas.Dados.Index = trgVerbas.RowIndex
                    Call supVoltaCampo(mskCdVerba)
                    Exit Function
                End If

                If snpRecordSet.EOF = False Then
                    mskCdVerba.Description = snpRecordSet("DsVerba").Value
                End If

                fOK = True
            End If
        End If

        funVerificaVerbas = fOK
    End Function

    ''' <summary>
    ''' Builds a comma-separated list of the verba codes found in every cell of every parcel row,
    ''' keeping duplicates.
    ''' </summary>
    Private Function funRetornaVerbasFormula() As String
        Dim nContador As Short
        Dim sVerbas As String

        sVerbas = ""
        glfGridParcela.Dados.MoveFirst()
        Do While Not glfGridParcela.Dados.EOF
            ' Fields are read by the names C1 up to C and FieldCount, so every field must follow
            ' that naming.
            For nContador = 1 To glfGridParcela.Dados.FieldCount
                ' A cell counts as a verba when its third character is "V", and the code is the
                ' four characters starting at position 5. For example, the cell "ABVx1234yz"
                ' yields "1234".
                If Mid(glfGridParcela.Dados.FieldByName("C" & nContador).AsString, 3, 1) = "V" Then
                    If sVerbas <> "" Then
                        sVerbas = sVerbas & ","
                    End If
                    sVerbas = sVerbas & Mid(glfGridParcela.Dados.FieldByName("C" & nContador).AsString, 5, 4)
                End If
            Next
            glfGridParcela.Dados.MoveNext()
        Loop
        ' The scan leaves the cursor at EOF, so it is returned to the row selected in trgParcela.
        glfGridParcela.Dados.Index = trgParcela.RowIndex

        funRetornaVerbasFormula = sVerbas
    End Function

End Class
