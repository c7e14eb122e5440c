' Event handlers for a selection screen, bound to its form by the base controller. One grid lists
' employee registration numbers (matrículas), each with a contract number and a name. Another grid
' lists employment-link codes (vínculos), each with a description. Fetch handlers read cells from
' the in-memory arrays locMatrizMatricula and locMatrizVinculo, and CellValidate handlers write
' checked values back and redraw the grid. Lookups run through supCreateRecordset or helper
' functions. Several steps also pass data through shared glb* globals, which are set before and
' cleared after the calls that read them.
Imports GP.Dominio
Imports GP.Global.Biblioteca.Negocio
Imports GP.Global.Biblioteca.DAO
Imports GP.Calculo
Imports GARMETIX.GP.Utils.Comum
Imports SULibrary
Imports VBLibrary

Partial Public Class clrSeleciona
    Inherits Global.SULibrary.SUControlador

    Private LocDtDe As String = "" ' habillita data De

    Private formResult As Boolean = False

    Public WithEvents cmd_S As Global.SUControls.ISUCommandButton
    Public WithEvents cmdHide As Global.SUControls.ISUCommandButton

    ''' <summary>
    ''' Hands the form to the base controller, which the handlers below reach through members such
    ''' as trgmatricula and Me.Form.
    ''' </summary>
    Public Sub New(ByVal parForm As Global.SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#Region "Rotinas de Matrícula"
    ''' <summary>
    ''' Called by the grid for each cell it draws. Column 1 is the matrícula, 2 the contract, 3 the
    ''' name. Text is trimmed, and a field holding Nothing yields Nothing.
    ''' </summary>
    Public Sub trgMatricula_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
        Try

            Select Case Col

                Case 1
                    Value = If(Not IsNothing(locMatrizMatricula(Row).cdMatricula), Trim(locMatrizMatricula(Row).cdMatricula), Nothing)
                Case 2
                    Value = If(Not IsNothing(locMatrizMatricula(Row).Sqcontrato), Trim(locMatrizMatricula(Row).Sqcontrato), Nothing)
                Case 3
                    Value = If(Not IsNothing(locMatrizMatricula(Row).nmFuncionario), Trim(locMatrizMatricula(Row).nmFuncionario), Nothing)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The helper is called without the row index.
    ''' </summary>
    Public Sub trgMatricula_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinhaMatricula()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMatricula_RowDelete(ByVal Row As Integer)
        Try
            ExcluiLinhaMatricula()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Filters keystrokes in the matrícula grid. Backspace passes unchanged. Any other non-digit,
    ''' including a hyphen, becomes 0 so the key is dropped.
    ''' </summary>
    Public Sub trgMatricula_KeyPress(ByRef KeyAscii As Short)
        Try
            If KeyAscii = vbKeyBack Then
                Exit Sub
            End If
            If KeyAscii < Asc("0") Or KeyAscii > Asc("9") Then
                KeyAscii = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Column 1 resolves a typed matrícula to a name and a default contract, then reformats it.
    ''' Column 2 checks a typed contract for existence, duplicates and lotação access. Setting
    ''' Cancel to True keeps the edit from being accepted.
    ''' </summary>
    Public Sub trgMatricula_CellValidate(ByRef Row As Integer, _
                       ByRef Col As Short, _
                       ByRef Value As String, _
                       ByRef Cancel As Boolean)

        Try
            Dim locMascara As Short, loccdMatricula As String, locnmFuncionario As String
            locnmFuncionario = ""
            loccdMatricula = ""
            Dim locSQL As String = ""
            Dim locRecordset As VBLibrary.DAORecordset, locRs As VBLibrary.DAORecordset


            ' Field-level validation comes first. If it fails, the grid data is left untouched.
            If Not supValidaCampo(trgmatricula) Then
                Exit Sub
            End If

            ' With the matrícula frame hidden, the options are reset and no lookup is made.
            If Not fraMatricula.Visible Then
                Limpa_Options()
                Exit Sub
            End If
            Select Case Col
                Case 1
                    ' An unchanged matrícula returns at once, so the lookups don't run again.
                    If locMatrizMatricula(Row).cdMatricula = Value Then
                        Exit Sub
                    End If
                    locnmFuncionario = ""

                    ' The name is cleared before the lookup, so a failed lookup leaves no name
                    ' from an earlier value.
                    locMatrizMatricula(Row).nmFuncionario = locnmFuncionario
                    'se o usuario clicou no botao excluir

                    If Value = "" Then
                        ' An emptied cell deletes its row, but only for rows before the last one.
                        If Row < UBound(locMatrizMatricula) Then
                            Cancel = False
                            ExcluiLinhaMatricula()
                            Exit Sub
                        End If
                    Else
                        ' Removes the hyphen before the check digit. For example, "12345-6" gives
                        ' "12345" & "6" = "123456".
                        If InStr(Value, "-") Then
                            loccdMatricula = Mid(Value, 1, Len(Value) - 2) & Mid(Value, Len(Value))
                        Else
                            loccdMatricula = Value
                        End If

                        locMatrizMatricula(Row).cdMatricula = Value
                        'Procura nome da matricula (texto)

                        locnmFuncionario = ProcuraPessoa(loccdMatricula)
                        locMatrizMatricula(Row).nmFuncionario = locnmFuncionario
                        ' If glbSqContrato is nonzero after this call, that contract is used as
                        ' is. Otherwise the FUNCIONARIO query picks one.
                        Call Objeto_Consistir_Campo_TxtCdMatricula(Me.Form)
                        If glbSqContrato <> 0 Then
                            locMatrizMatricula(Row).Sqcontrato = CStr(glbSqContrato)
                            trgmatricula.Refresh(trgmatricula.RowIndex)
                        Else

                            ' Without the demitidos flag, only contracts with no rescission date
                            ' or one dated today or later are taken. With the flag, every contract
                            ' of the matrícula is taken.
                            If Not glbHabiltaConsultaDemAtivos Then

                                'não permite a habilitação na consulta de demitidos, quando ativo
                                locSQL = "SELECT cdMatricula, SqContrato"
                                locSQL = locSQL + " From FUNCIONARIO WHERE     "
                                locSQL = locSQL + " ((dtRescisao >= '" & VB6Methods.Format6(Now, "mm-dd-yyyy", 0, 0) & "') AND (cdMatricula = " & Val(loccdMatricula) & ")) OR("
                                locSQL = locSQL + " (dtRescisao IS NULL)  AND (cdMatricula = " & Val(loccdMatricula) & ")) ORDER BY SqContrato"

                            Else
                                locSQL = "SELECT cdMatricula, SqContrato"
                                locSQL = locSQL + " From FUNCIONARIO WHERE (cdMatricula = " & Val(loccdMatricula) & ")"
                                locSQL = locSQL + "ORDER BY SqContrato"
                            End If

                            ' Because of ORDER BY SqContrato, the first row holds the lowest
                            ' matching contract. If there is no row, or the query fails, contract
                            ' 1 is assumed.
                            If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, locRecordset) Then

                                If Not locRecordset.EOF Then
                                    locRecordset.MoveFirst()
                                    glbSqContrato = locRecordset("Sqcontrato").Value
                                    locMatrizMatricula(Row).Sqcontrato = locRecordset("Sqcontrato").Value
                                Else
                                    glbSqContrato = 1
                                    locMatrizMatricula(Row).Sqcontrato = "1"
                                End If
                                locRecordset.Close()
                            Else
                                glbSqContrato = 1
                                locMatrizMatricula(Row).Sqcontrato = "1"
                            End If
                            trgmatricula.Refresh(trgmatricula.RowIndex)
                        End If

                        ' An empty name means ProcuraPessoa found nobody, so the cell is rejected
                        ' with a message.
                        If locnmFuncionario <> "" Then

                            ' When no contract is set, the matrícula is left in glbCdMatricula for
                            ' LIB_SendKeys. The contract is typed into the grid only if
                            ' glbDarExitSub is still empty afterwards.
                            If glbSqContrato = 0 Then
                                glbCdMatricula = loccdMatricula

                                'Da sendkeys para informar o contrato automático quando habilitado
                                glbDarExitSub = ""
                                Call LIB_SendKeys()

                                If glbDarExitSub = "" Then
                                    locMatrizMatricula(Row).Sqcontrato = CStr(glbSqContrato)
                                    SendKeys(CStr(glbSqContrato), False)
                                    trgmatricula.Refresh(trgmatricula.RowIndex)
                                End If
                            End If


                            ' Shared values are reset, so the next validation doesn't inherit this
                            ' row's matrícula or contract.
                            glbCdMatricula = "" : glbSqContrato = 0
                        Else
                            'exibe mensagem de erro
                            supSMsgBox("Matrícula não cadastrada.", vbExclamation)

                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    ' Replaces the raw typed text with the digits reformatted through the
                    ' "######-#" mask, so the cell shows the hyphenated form.
                    locMatrizMatricula(Row).cdMatricula = VB6Methods.Format6(loccdMatricula, "######-#", 0, 0)
                    'Procura matricula
                    locSQL = "Select Pessoa.cdPessoa as cdPessoa, NmPessoa from Pessoa"
                    ' Matches people whose name starts with the found name. glbCdPessoa is set
                    ' only when exactly one person matches. A failed query exits before the
                    ' refresh.
                    locSQL = locSQL & " WHERE (Pessoa.NmPessoa LIKE """ & supDuplicaAspas(locnmFuncionario) & "*"")"

                    If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, locRs) Then
                        If locRs.RecordCount = 1 Then
                            glbCdPessoa = locRs("cdPessoa").Value
                        End If
                    Else
                        Exit Sub
                    End If
                    trgmatricula.Refresh(trgmatricula.RowIndex)
                ' Contract column. The stored matrícula is turned back into plain digits, the same
                ' way as in column 1, before the lookup.
                Case 2

                    If Value <> "" Then
                        If InStr(locMatrizMatricula(Row).cdMatricula, "-") Then
                            glbCdMatricula = Mid(locMatrizMatricula(Row).cdMatricula, 1, Len(locMatrizMatricula(Row).cdMatricula) - 2) & Mid(locMatrizMatricula(Row).cdMatricula, Len(locMatrizMatricula(Row).cdMatricula))
                        Else
                            glbCdMatricula = locMatrizMatricula(Row).cdMatricula
                        End If
                        loccdMatricula = glbCdMatricula
                        locnmFuncionario = ProcuraFuncionario(loccdMatricula, CShort(Value))

                        If locnmFuncionario <> "" Then
                            ' locMascara first holds the upper bound, then serves as the loop
                            ' counter. The For bound is read once, so reusing the variable doesn't
                            ' shorten the loop.
                            locMascara = UBound(locMatrizMatricula)
                            For locMascara = 1 To locMascara
                                ' Str puts a leading space before positive numbers, and Trim
                                ' removes it. For example, "02" becomes CShort 2, then " 2", then
                                ' "2", matching how contracts are stored. The same matrícula and
                                ' contract on another row is a duplicate.
                                If locMatrizMatricula(locMascara).cdMatricula = locMatrizMatricula(Row).cdMatricula And locMatrizMatricula(locMascara).Sqcontrato = Trim(Str(CShort(Value))) And locMascara <> Row Then
                                    supSMsgBox("Matrícula/Contrato já informado.", vbExclamation)
                                    Value = ""
                                    locMatrizMatricula(Row).Sqcontrato = Value
                                    trgmatricula.Refresh(trgmatricula.RowIndex)
                                    Exit Sub
                                End If
                            Next
                        Else
                            ' An unknown pair, a duplicate or a lotação refusal each clears the
                            ' contract cell and exits, leaving the name unchanged.
                            supSMsgBox("Matrícula/Contrato inválido.", vbExclamation)
                            Value = ""
                            locMatrizMatricula(Row).Sqcontrato = Value
                            trgmatricula.Refresh(trgmatricula.RowIndex)
                            Exit Sub

                        End If

                        'Verificação de Lotação
                        If LIB_PermiteLotacao(BuscaInformacaoFuncionario(loccdMatricula, Value, "cdPessoa")) = False Then
                            supSMsgBox("Usuário com acesso restrito por lotação.", vbExclamation)
                            Value = ""
                            locMatrizMatricula(Row).Sqcontrato = Value
                            trgmatricula.Refresh(trgmatricula.RowIndex)
                            Exit Sub
                        End If

                        ' The contract and name are stored only after all three checks pass.
                        locMatrizMatricula(Row).Sqcontrato = Value
                        locMatrizMatricula(Row).nmFuncionario = locnmFuncionario
                        trgmatricula.Refresh(trgmatricula.RowIndex)
                    End If

            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Rotinas de Vínculos"



    Public Sub trgVinculo_CellChange()
        Try
            Call supTGCellChange(trgVinculo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the description column moves the current column back to 1.
    ''' </summary>
    Public Sub trgVinculo_Click()
        Try
            If trgVinculo.ColumnIndex = 2 Then
                trgVinculo.ColumnIndex = 1
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only column 1 has a lookup. The glb* values describe the table, columns, widths, return
    ''' field, SQL and connection, and they are set before supConsultaTabela is called.
    ''' </summary>
    Public Sub trgVinculo_ButtonClick()
        Try
            Select Case trgVinculo.ColumnIndex
                Case 1
                    'abre a consulta
                    glbTituloConsulta = "Vínculo Empregatício"
                    glbNomeTabela = "VinculoEmpregaticio"
                    glbCampo = "[CdVinculoEmpregaticio][DsVinculoEmpregaticio]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "6 30"
                    glbRetorno = "CdVinculoEmpregaticio"
                    glbSQL = "Select * from VinculoEmpregaticio order by DsVinculoEmpregaticio"
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                Case Else
                    Exit Sub
            End Select

            supConsultaTabela("", Nothing)

            ' An empty selection means nothing was picked. Otherwise the grid validation runs, TAB
            ' moves focus on, and glbItemSelect is reset so a later call doesn't reuse the choice.
            If glbItemSelect <> "" Then
                ' chama rotina de validação
                Call supTGItemSelect(trgVinculo)
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Column 1 is the vínculo code and column 2 its description, both trimmed.
    ''' </summary>
    Public Sub trgVinculo_Fetch(ByRef Row As Integer, _
                             ByRef Col As Short, _
                             ByRef Value As String)
        Try
            Select Case Col
                Case 1
                    Value = Trim(locMatrizVinculo(Row).campo1)
                Case 2
                    Value = Trim(locMatrizVinculo(Row).campo2)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgVinculo_Enter()
        Try
            supTGGotFocus(trgVinculo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgVinculo_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinhaVinculo()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgVinculo_RowDelete(ByVal Row As Integer)
        Try
            excluiLinhaVinculo()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates a vínculo code typed in column 1. Duplicates and unknown codes set Cancel. A known
    ''' code gets its description from ProcuraVinculo.
    ''' </summary>
    Public Sub trgVinculo_CellValidate(ByRef Row As Integer, _
                       ByRef Col As Short, _
                       ByRef Value As String, _
                       ByRef Cancel As Boolean)

        Try
            If Not fraVinculo.Visible Then
                Limpa_Options()
                Exit Sub
            End If

            Dim locMascara As Short
            Select Case Col
                Case 1
                    ' As in the matrícula grid, an emptied cell deletes its row unless it is the
                    ' last row.
                    If Value = "" Then

                        If Row < UBound(locMatrizVinculo) Then
                            Cancel = False
                            excluiLinhaVinculo()
                            Exit Sub
                        End If

                    Else
                        'verifica se vínculo já foi informado
                        For locMascara = 1 To UBound(locMatrizVinculo)
                            If locMatrizVinculo(locMascara).campo1 = Trim(Value) And locMascara <> Row Then
                                supSMsgBox("Vínculo já informado.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        locMatrizVinculo(Row).campo2 = ProcuraVinculo(CShort(Value))
                        If locMatrizVinculo(Row).campo2 = "" Then
                            supSMsgBox("Vínculo não cadastrado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        'procura vinculo
                        locMatrizVinculo(Row).campo2 = ProcuraVinculo(CShort(Value))
                        trgVinculo.Refresh(0)
                    End If
                    ' Reached for accepted codes, and also for an empty value on the last row.
                    locMatrizVinculo(Row).campo1 = Value

            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Rotinas para o txtnmFiltro"
    ''' <summary>
    ''' On leaving the name box, an empty filter code does nothing. A blank name defaults from the
    ''' code, so "007" gives "Filtro 7".
    ''' </summary>
    Public Sub txtnmFiltro_Leave()
        Try
            If mskcdFiltro.Text = "" Then Exit Sub

            If Trim(txtnmFiltro.Text) = "" Then
                txtnmFiltro.Text = "Filtro " & CStr(Val(mskcdFiltro.Text))
            End If

            If Not supValidaCampo(txtnmFiltro) Then Exit Sub

            supCampoPreenchido(txtnmFiltro)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Each option is checked on its own: its frame is shown and focus goes back to its grid.
    ''' Lotação and indicador funcional share the organograma frame and trgLotacao. No frame is
    ''' hidden here.
    ''' </summary>
    Private Sub VerificaOption()

        If optLotacao.Value Then
            fraOrganograma.Visible = True
            supVoltaCampo(trgLotacao)
        End If

        If optMatricula.Value Then
            fraMatricula.Visible = True

            supVoltaCampo(trgmatricula)
        End If

        If optIndicadorFuncional.Value Then
            fraOrganograma.Visible = True
            supVoltaCampo(trgLotacao)
        End If

        If optEntidade.Value Then
            fraEntidade.Visible = True
            supVoltaCampo(trgEntidade)
        End If

    End Sub

    ''' <summary>
    ''' Blocks the tab switch whenever ValidaTab rejects the current form state.
    ''' </summary>
    Public Sub picTabs_Changing(ByRef NextTab As Short, _
                                   ByRef Cancel As Boolean)
        Try

            If Not ValidaTab(Me.Form, picTabs) Then
                Cancel = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
