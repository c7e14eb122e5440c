' Validates and stores what the user types into two grids and several text fields on an employee
' registration screen. The bank grid works by row: each row is a separate field. An accepted value
' goes into glfBancos(Row).campo2, a looked-up description goes into campo3, and then the row is
' refreshed. Some bank rows read rows above them, so those rows must be filled first. The pension
' fund grid works by column: each glfFundoPrevidencia entry is one fund period with code,
' description, column 3, start month and end month in campo1 to campo5. CellValidate writes to
' that array and Fetch reads from it. Every handler sends runtime errors to supTrataErro.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports System.Security.Cryptography

#If (GPWEB <> 1) Then
Partial Public Class clrRegistroEmpregado
    Inherits SUControlador

    'Controles, Variáveis e funções
#Region "Controles, Variáveis e Funções"

#Region "Variaveis"

    ''' <summary>
    ''' Its Value decides whether TxtDsCargoCipa is enabled each time that field is entered.
    ''' </summary>
    Public WithEvents ChkParticipaCIPA As ISUCheckBox
    ''' <summary>
    ''' Enabled only while ChkParticipaCIPA is checked, and trimmed on Leave.
    ''' </summary>
    Public WithEvents TxtDsCargoCipa As ISUMask

    ''' <summary>
    ''' Its mask is stripped with supTiraMascara whenever it gains focus.
    ''' </summary>
    Public WithEvents txtnrConcurso As ISUMask
    Public WithEvents txtDsConselhoRegional As ISUMask

#End Region

    ''' <summary>
    ''' The Row argument picks the field being edited, and Col is not used. Setting Cancel keeps the
    ''' edit open in the cell, and sending HOME puts the caret back at the start. The value is not
    ''' stored when supValidaCampo fails.
    ''' </summary>
    Public Sub trgBancos_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef value As String, ByRef Cancel As Boolean) Handles trgBancos.CellValidate

        On Error GoTo TrataErro

        'Consiste o preenchimento do grid
        If Not supValidaCampo(trgBancos) Then
            Exit Sub
        End If

        ' With no matricula the handler returns without storing the value and without setting
        ' Cancel, so the grid accepts the edit but glfBancos is not updated.
        If mskCdMatricula.Text = "" Then
            Exit Sub
        End If

        'Verifica qual linha está sendo acessada. 
        Select Case Row

            'Modalidade
            Case 1

                ' value is ByRef, so the uppercase text is also what the grid keeps; for example
                ' "b" becomes "B".
                value = UCase(value)

                ' A blank entry gets the mandatory-field message and any other letter gets the
                ' allowed-values message; both cancel the edit.
                If value <> "C" And value <> "B" And value <> "D" Then

                    If Trim(value) = "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                    Else
                        supSMsgBox("Modalidade deve ser: 'C', 'B' ou 'D'.", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                    End If
                    Exit Sub

                End If

                'Preenche o array
                glfBancos(Row).campo2 = value

                'Atualiza a linha
                trgBancos.Refresh(trgBancos.RowIndex)


            'Banco do Cheque
            Case 2

                ' Val gives 0 for blank or non-numeric text, so "", "0" or "abc" clear the
                ' description and are accepted without a lookup; only positive codes are checked.
                If Val(value) = 0 Then
                    glfBancos(Row).campo3 = ""
                Else
                    glfBancos(Row).campo3 = LeituraBanco(Val(value))
                End If

                ' A positive code whose lookup returns an empty description is treated as not
                ' registered and rejected.
                If Val(value) > 0 And glfBancos(Row).campo3 = "" Then
                    supSMsgBox("Banco do Cheque não cadastrado.", vbExclamation)
                    SendKeys("{HOME}", False)
                    Cancel = True
                    Exit Sub
                End If

                'Preenche o array
                glfBancos(Row).campo2 = value

                'Atualiza a linha
                trgBancos.Refresh(trgBancos.RowIndex)


            'Agência do Cheque
            Case 3

                If Val(value) = 0 Then
                    glfBancos(Row).campo3 = ""
                Else
                    ' The agency lookup uses the bank code stored in the row above, so row 2 must
                    ' already hold the bank.
                    glfBancos(Row).campo3 = LeituraAgencia(Val(glfBancos(Row - 1).campo2), Val(value))
                End If

                If Val(value) > 0 And glfBancos(Row).campo3 = "" Then
                    supSMsgBox("Agência do Cheque não cadastrado.", vbExclamation)
                    SendKeys("{HOME}", False)
                    Cancel = True
                    Exit Sub
                End If

                'Preenche o array
                glfBancos(Row).campo2 = value

                'Atualiza a linha
                trgBancos.Refresh(trgBancos.RowIndex)


                'Banco da Conta
            Case 4, 15

                ' Rows 4 and 15 share this bank check and differ only in the message shown.
                If Val(value) = 0 Then
                    glfBancos(Row).campo3 = ""
                Else
                    glfBancos(Row).campo3 = LeituraBanco(Val(value))
                End If

                If Val(value) > 0 And glfBancos(Row).campo3 = "" Then
                    If Row = 4 Then
                        supSMsgBox("Banco da Conta Corrente não cadastrado.", vbExclamation)
                    ElseIf Row = 15 Then
                        supSMsgBox("Banco do Crédito Adiantamento não cadastrado.", vbExclamation)
                    End If
                    SendKeys("{HOME}", False)
                    Cancel = True
                    Exit Sub
                End If

                'Preenche o array
                glfBancos(Row).campo2 = value

                'Atualiza a linha
                trgBancos.Refresh(trgBancos.RowIndex)


                'Agência da Conta
            Case 5, 16

                ' The agency is looked up under the bank in Row - 1, so row 5 uses row 4 and row
                ' 16 uses row 15.
                If Val(value) = 0 Then
                    glfBancos(Row).campo3 = ""
                Else
                    glfBancos(Row).campo3 = LeituraAgencia(Val(glfBancos(Row - 1).campo2), Val(value))
                End If

                If Val(value) > 0 And glfBancos(Row).campo3 = "" Then
                    If Row = 5 Then
                        supSMsgBox("Agência da Conta Corrente não cadastrada.", vbExclamation)
                    ElseIf Row = 16 Then
                        supSMsgBox("Agência do Crédito Adiantamento não cadastrada.", vbExclamation)
                    End If
                    SendKeys("{HOME}", False)
                    Cancel = True
                    Exit Sub
                End If

                'Preenche o array
                glfBancos(Row).campo2 = value

                'Atualiza a linha
                trgBancos.Refresh(trgBancos.RowIndex)


            'Número da Conta
            Case 6

                'Preenche o array
                glfBancos(Row).campo2 = value

                'Atualiza a linha
                trgBancos.Refresh(trgBancos.RowIndex)


                'Dígito da Conta Conta Corrente
            Case 7, 18

                'Preenche o array
                glfBancos(Row).campo2 = value

                ' The digit is checked against the bank in Row - 3 and the account in Row - 1. For
                ' row 7 these are rows 4 and 6, and for row 18 they are rows 15 and 17. campo2 is
                ' written before the check so VerificaDigitoContaCorrente reads the new digit,
                ' which means the array already holds it when the edit is cancelled.
                If Not VerificaDigitoContaCorrente(Val(glfBancos(Row - 3).campo2), Val(glfBancos(Row - 1).campo2), Val(glfBancos(Row).campo2)) Then

                    supSMsgBox("Dígito da Conta Corrente não confere.", vbExclamation)
                    SendKeys("{HOME}", False)
                    Cancel = True
                    Exit Sub

                End If

                'Atualiza a linha
                trgBancos.Refresh(trgBancos.RowIndex)


            'Tipo de Conta Corrente
            Case 8

                ' Same rule as the bank rows: zero clears the description, and only a positive
                ' code is looked up.
                If Val(value) = 0 Then
                    glfBancos(Row).campo3 = ""
                Else
                    glfBancos(Row).campo3 = LeituraTipoContaCorrente(Val(value))
                End If

                If Val(value) > 0 And glfBancos(Row).campo3 = "" Then
                    supSMsgBox("Tipo de Conta Corrente não cadastrado.", vbExclamation)
                    SendKeys("{HOME}", False)
                    Cancel = True
                    Exit Sub
                End If

                'Preenche o array
                glfBancos(Row).campo2 = value

                'Atualiza a linha
                trgBancos.Refresh(trgBancos.RowIndex)


            'Banco do FGTS
            Case 9

                If Val(value) = 0 Then
                    glfBancos(Row).campo3 = ""
                Else
                    glfBancos(Row).campo3 = LeituraBanco(Val(value))
                End If

                If Val(value) > 0 And glfBancos(Row).campo3 = "" Then
                    supSMsgBox("Banco do FGTS não cadastrado.", vbExclamation)
                    SendKeys("{HOME}", False)
                    Cancel = True
                    Exit Sub
                End If

                'Preenche o array
                glfBancos(Row).campo2 = value

                'Atualiza a linha
                trgBancos.Refresh(trgBancos.RowIndex)


            'Agência do FGTS
            Case 10

                If Val(value) = 0 Then
                    glfBancos(Row).campo3 = ""
                Else
                    glfBancos(Row).campo3 = LeituraAgencia(Val(glfBancos(Row - 1).campo2), Val(value))
                End If

                If Val(value) > 0 And glfBancos(Row).campo3 = "" Then
                    supSMsgBox("Agência do FGTS não cadastrado.", vbExclamation)
                    SendKeys("{HOME}", False)
                    Cancel = True
                    Exit Sub
                End If

                'Preenche o array
                glfBancos(Row).campo2 = value

                'Atualiza a linha
                trgBancos.Refresh(trgBancos.RowIndex)


            'Número da Conta FGTS
            Case 11, 12, 17

                'Preenche o array
                glfBancos(Row).campo2 = value

                'Atualiza a linha
                trgBancos.Refresh(trgBancos.RowIndex)


            'Tipo da Conta FGTS/DOC/Salário/Credito de adiantamento
            Case 13, 14, 19

                ' Unlike the other lookup rows, these rows look up the type even when Val(value)
                ' is 0, and they cancel without sending HOME.
                glfBancos(Row).campo3 = LeituraTipoContaCorrente(Val(value))

                If Val(value) > 0 And glfBancos(Row).campo3 = "" Then

                    If Row = 13 Then
                        supSMsgBox("Tipo da Conta DOC/OP não cadastrado.", vbExclamation)
                    ElseIf Row = 14 Then
                        supSMsgBox("Tipo da Conta Salário não cadastrado.", vbExclamation)
                    ElseIf Row = 19 Then
                        supSMsgBox("Tipo da Conta Crédito de Adiantamento não cadastrado.", vbExclamation)
                    End If
                    Cancel = True
                    Exit Sub
                End If

                'Preenche o array
                glfBancos(Row).campo2 = value

                'Atualiza a linha
                trgBancos.Refresh(trgBancos.RowIndex)

        End Select

        ' Leaves before the error label so a normal run does not reach supTrataErro.
        Exit Sub

' Any runtime error in the handler lands here; Cancel keeps whatever value it had at that moment.
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Passes every cell change to supTGCellChange for the fund grid.
    ''' </summary>
    Public Sub trgFundoPrevidencia_CellChange()

        On Error GoTo TrataErro

        Call supTGCellChange(trgFundoPrevidencia)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Only column 1 has a lookup button. It loads the glb search settings that supConsultaTabela
    ''' uses, opens the consultation, and copies any chosen item into the grid.
    ''' </summary>
    Public Sub trgFundoPrevidencia_ButtonClick()

        On Error GoTo TrataErro

        'Caso o campo utilize o ButtonClick, deverá ser utilizado o comando SELECT CASE, para eventuais tratamentos em outros ButtonClick.
        Select Case trgFundoPrevidencia.ColumnIndex

            Case 1

                ' The database name is cleared and the connection string is taken from
                ' glbDatabaseEmpresaODBC.
                glbNomeDatabase = ""

                glbConnect = glbDatabaseEmpresaODBC.Connect

                glbTituloConsulta = "Tipo Fundo de Previdência"

                glbNomeTabela = "TipoFundoPrevidencia"

                'Coluna(s) que será(ão) utilizada(s) para efetuar a pesquisa
                glbCampo = "[cdFundoPrevidencia] [dsFundoPrevidencia]"

                'Coluna(s) que será(ão) exibida(s)
                glbNomeColunas = "[Código] [Descrição]"

                ' The two widths pair in order with the two headings in glbNomeColunas.
                glbTamanhoColunas = "6 30"

                'Coluna que deverá ter o valor atualizado, após a escolha, com o valor selecionado
                glbRetorno = "cdFundoPrevidencia"

                'Ordenação
                glbSQL = "SELECT * " & vbCrLf & _
                            "                                FROM TipoFundoPrevidencia " & vbCrLf & _
                            "                            ORDER BY dsFundoPrevidencia"

                Call supConsultaTabela("", Nothing)

                ' A non-empty glbItemSelect counts as a choice. It is put into the current cell,
                ' TAB moves focus on, and the value is reset to Null6 so a later consultation does
                ' not reuse it.
                If glbItemSelect <> "" Then
                    Call supTGItemSelect(trgFundoPrevidencia)
                    SendKeys("{TAB}", False)
                    glbItemSelect = VB6VariantMethods.Null6
                End If

        End Select

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' Supplies the display text of each cell from glfFundoPrevidencia. Column 1 is returned as
    ''' stored and columns 2 to 5 are trimmed. An upper bound of 0 means there are no data rows,
    ''' because the array is used from index 1, so the cell keeps what the grid gave it.
    ''' </summary>
    Public Sub trgFundoPrevidencia_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef value As String) Handles trgFundoPrevidencia.Fetch

        'DECLARAÇÃO DE VARIÁVEIS

        On Error GoTo TrataErro

        'Caso exista alguma cláusula no Array, então atualiza a linha
        If VB6ArrayMethods.UBound6(glfFundoPrevidencia, 1) = 0 Then Exit Sub

        'Verifica o número de colunas que o grid [ grid_name ] possuí, para que possa ser atualizada a linha ( Row ) com as informações do Array
        Select Case Col

            Case 1
                value = glfFundoPrevidencia(Row).campo1

            Case 2
                value = Trim(glfFundoPrevidencia(Row).campo2)

            Case 3
                value = Trim(glfFundoPrevidencia(Row).campo3)

            Case 4
                value = Trim(glfFundoPrevidencia(Row).campo4)

            Case 5
                value = Trim(glfFundoPrevidencia(Row).campo5)

        End Select

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Passes the focus event to supTGGotFocus for the fund grid.
    ''' </summary>
    Public Sub trgFundoPrevidencia_Enter()

        On Error GoTo TrataErro

        Call supTGGotFocus(trgFundoPrevidencia)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Adding a row is left entirely to IncluiNovaLinha; the Row argument is not used.
    ''' </summary>
    Public Sub trgFundoPrevidencia_RowInsert(ByVal Row As Integer)

        On Error GoTo TrataErro

        IncluiNovaLinha()

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Deletes only while the Exclui button is enabled, and only when the current row's start month
    ''' gives a date once "01/" is put in front ("03/2020" becomes "01/03/2020"). Otherwise nothing
    ''' happens and no message is shown. It reads the current row from RowIndex, not from Row.
    ''' </summary>
    Public Sub trgFundoPrevidencia_RowDelete(ByVal Row As Integer)

        On Error GoTo TrataErro

        If Not sbbButtonBar.Buttons("Exclui").Enabled Then Exit Sub

        If VB6Methods.IsDate6("01/" & glfFundoPrevidencia(trgFundoPrevidencia.RowIndex).campo4) Then
            If supFMsgBox("Confirma a exclusão deste movimento do Histórico de Previdência?", vbYesNo + vbQuestion, 0) = vbYes Then
                excluilinha()
            End If
        End If


        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Walks every row above the current grid row that has this fund code and an end month. Each
    ''' match overwrites the result, so the last earlier period wins, and the suggestion is that
    ''' period's end plus one month. With no match, DataAtual is returned unchanged. It uses the
    ''' shared glfContador counter, which CellValidate calls it with only after its own loop over
    ''' that counter has finished.
    ''' </summary>
    Public Function DataInicioSugerida(ByVal cdFundo As String, ByVal DataAtual As String) As String

        DataInicioSugerida = DataAtual
        For glfContador = 1 To VB6ArrayMethods.UBound6(glfFundoPrevidencia, 1)
            If glfFundoPrevidencia(glfContador).campo1 = cdFundo And glfContador < trgFundoPrevidencia.RowIndex Then
                If Trim(glfFundoPrevidencia(glfContador).campo5) <> "" Then
                    DataInicioSugerida = VB6VariantMethods.DateAdd6("M", 1, glfFundoPrevidencia(glfContador).campo5)
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Checks each column as it is edited. Column 2 has no case because it only holds the
    ''' description that column 1 fills in.
    ''' </summary>
    Public Sub trgFundoPrevidencia_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef value As String, ByRef Cancel As Boolean) Handles trgFundoPrevidencia.CellValidate

        'DECLARAÇÃO DE VARIÁVEIS
        Dim Arrrs As DAORecordset

        On Error GoTo TrataErro

        'Consiste o preenchimento do grid
        If Not supValidaCampo(trgFundoPrevidencia) Then Exit Sub

        'Para cada coluna ( Col ) do grid [grid_name], verifica-se a validade do campo
        Select Case Col

            'Código do Fundo de Previdência
            Case 1

                ' BuscaDescricao returns the fund description for the code, and an empty result
                ' means the code is not registered.
                glbParametro = BuscaDescricao("TipoFundoPrevidencia", value, "cdFundoPrevidencia", "dsFundoPrevidencia", "")

                'Caso o código não esteja cadastrado, emite aviso e seta os valores para sulável.
                If glbParametro = "" Then

                    supSMsgBox("Código do Fundo de Previdência não cadastrado.", vbExclamation)
                    SendKeys("{HOME}", False)
                    Cancel = True
                    Exit Sub

                End If

                ' The same code may appear twice only if one of the two periods has an end month.
                ' It is rejected when another row with this code has no end month and the current
                ' row has none either. For example, row 1 with code 5 and no end rejects code 5 on
                ' a row 2 with no end, but if row 1 ended 06/2020 the code is accepted.
                For glfContador = 1 To VB6ArrayMethods.UBound6(glfFundoPrevidencia, 1)
                    If glfFundoPrevidencia(glfContador).campo1 = value And glfContador <> trgFundoPrevidencia.RowIndex AndAlso (Trim(glfFundoPrevidencia(glfContador).campo5) = "" And Trim(glfFundoPrevidencia(trgFundoPrevidencia.RowIndex).campo5) = "") Then
                        supSMsgBox("Código do Fundo de Previdência já informado. Finalize período anterior ou informe outro Código.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                Next

                '// Preenche o array
                glfFundoPrevidencia(Row).campo2 = glbParametro

                ' The start month is filled in only when it is empty. It takes the later of
                ' CTCParametro.dtLeiRPPS (first record) and the admission date, compared as
                ' yyyy/mm/dd text so that text order matches date order. For example, a law date
                ' of 2010-01-15 against an admission of 2005-03-10 gives "01/2010".
                ' DataInicioSugerida can then move it past an earlier period of the same fund.
                If Trim(glfFundoPrevidencia(Row).campo4) = "" Then                                       '// data inicio
                    ' If the recordset cannot be created, the handler returns without storing the
                    ' code and without setting Cancel.
                    If Not supCreateRecordset("SELECT * " & vbCrLf & _
                                        "                                        FROM CTCParametro", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Arrrs) Then Exit Sub
                    If Not Arrrs.EOF Then
                        If VB6Methods.Format6(Arrrs("dtLeiRPPS").Value, "YYYY/MM/DD", 0, 0) > VB6Methods.Format6(mskDtAdmissao.Text, "YYYY/MM/DD", 0, 0) Then
                            glfFundoPrevidencia(Row).campo4 = VB6Methods.Format6(Arrrs("dtLeiRPPS").Value, "mm/yyyy", 0, 0)
                        Else
                            glfFundoPrevidencia(Row).campo4 = VB6Methods.Format6(mskDtAdmissao.Text, "mm/yyyy", 0, 0)
                        End If
                    Else
                        glfFundoPrevidencia(Row).campo4 = VB6Methods.Format6(mskDtAdmissao.Text, "mm/yyyy", 0, 0)
                    End If
                    Arrrs.Close()
                    glfFundoPrevidencia(Row).campo4 = VB6Methods.Format6(DataInicioSugerida(value, glfFundoPrevidencia(Row).campo4), "mm/yyyy", 0, 0)
                End If

                ' The code is written only after the lookup, the duplicate check and the
                ' start-month default have all passed.
                glfFundoPrevidencia(Row).campo1 = value

                'Atualiza a linha
                trgFundoPrevidencia.Refresh(trgFundoPrevidencia.RowIndex)

            Case 3

                glfFundoPrevidencia(Row).campo3 = value

                'Atualiza a linha
                trgFundoPrevidencia.Refresh(trgFundoPrevidencia.RowIndex)

            Case 4

                ' Digits typed without a slash are masked as month/year, so 032020 shows as
                ' 03/2020. A value that already has a slash is kept as typed.
                If InStr(value, "/") = 0 Then value = VB6Methods.Format6(value, "00/0000", 0, 0)
                If Trim(value) <> "" Then
                    ' The month is checked as the first day of that month; a blank start is
                    ' allowed.
                    If Not VerificarDataValida("01/" & value, True) Then
                        Cancel = True
                        Exit Sub
                    End If
                End If

                '// Preenche o array
                glfFundoPrevidencia(Row).campo4 = value

                'Atualiza a linha
                trgFundoPrevidencia.Refresh(trgFundoPrevidencia.RowIndex)

            Case 5

                ' Unlike column 4, the end month is always passed through the mask, even when it
                ' already contains a slash.
                value = VB6Methods.Format6(value, "00/0000", 0, 0)

                If Trim(value) <> "" Then
                    If Not VerificarDataValida("01/" & value, True) Then
                        Cancel = True
                        Exit Sub
                    End If
                End If

                ' Both months are compared as yyyy/mm/dd text of the first day. Start 05/2020 with
                ' end 04/2020 is rejected, while an equal month is accepted.
                If VB6Methods.IsDate6("01/" & value) Then
                    If VB6Methods.Format6("01/" & value, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6("01/" & glfFundoPrevidencia(Row).campo4, "yyyy/mm/dd", 0, 0) Then
                        supSMsgBox("Data de Fim deve ser maior que Data de Início.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                End If

                '// Preenche o array
                glfFundoPrevidencia(Row).campo5 = value

                'Atualiza a linha
                trgFundoPrevidencia.Refresh(trgFundoPrevidencia.RowIndex)

        End Select

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' The function is looked up under the cargo code in mskCdCargo, so a function counts as valid
    ''' only for the current cargo. An unknown one shows a message, and supVoltaCampo returns focus
    ''' to the field. A blank field just clears the description.
    ''' </summary>
    Public Sub txtcdFuncaoCargo_Leave()

        On Error GoTo TrataErro

        If Not supValidaCampo(txtcdFuncaoCargo) Then Exit Sub

        If Trim(txtcdFuncaoCargo.Text) = "" Then
            txtcdFuncaoCargo.Description = ""
        Else
            txtcdFuncaoCargo.Description = LeituraCargoFuncao(Val(mskCdCargo.Text), txtcdFuncaoCargo.Text)
            If Trim(txtcdFuncaoCargo.Description) = "" Then
                supSMsgBox("Função não cadastrada.", vbExclamation + vbOKOnly)
                supVoltaCampo(txtcdFuncaoCargo)
            End If
        End If


        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' The enabled state is set again on every entry, so it follows the checkbox as it is at that
    ''' moment.
    ''' </summary>
    Public Sub TxtDsCargoCipa_Enter()

        On Error GoTo TrataErro

        If ChkParticipaCIPA.Value Then
            TxtDsCargoCipa.Enabled = True
        Else
            TxtDsCargoCipa.Enabled = False
        End If


        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' The trimmed text is written back only after supValidaCampo accepts the field.
    ''' </summary>
    Public Sub TxtDsCargoCipa_Leave()

        On Error GoTo TrataErro

        If Not supValidaCampo(TxtDsCargoCipa) Then Exit Sub

        TxtDsCargoCipa.Text = Trim(TxtDsCargoCipa.Text)


        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' The trimmed text is written back only after supValidaCampo accepts the field.
    ''' </summary>
    Public Sub txtDsConselhoRegional_Leave()

        On Error GoTo TrataErro

        If Not supValidaCampo(txtDsConselhoRegional) Then Exit Sub

        txtDsConselhoRegional.Text = Trim(txtDsConselhoRegional.Text)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' The only check on leaving this field is supValidaCampo.
    ''' </summary>
    Public Sub TxtDsDescansoRemunerado_Leave()

        On Error GoTo TrataErro

        'CONSISTE O PREENCHIMENTO DO CAMPO
        If Not supValidaCampo(TxtDsDescansoRemunerado) Then Exit Sub


        Exit Sub

TrataErro:

        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' The mask is removed so the raw text can be edited; glfRetorno is passed through to
    ''' supTiraMascara.
    ''' </summary>
    Public Sub txtnrConcurso_Enter()

        On Error GoTo TrataErro

        txtnrConcurso.Text = supTiraMascara(txtnrConcurso.Text, glfRetorno)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' supVerificaTeclasEspeciais handles the special keys, and the handler does nothing else with
    ''' the key whichever result comes back.
    ''' </summary>
    Public Sub txtnrConcurso_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        On Error GoTo TrataErro

        If supVerificaTeclasEspeciais(txtnrConcurso, KeyCode) Then Exit Sub

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The only check on leaving is supValidaCampo, and nothing is reformatted here.
    ''' </summary>
    Public Sub txtnrConcurso_Leave()

        On Error GoTo TrataErro

        'CONSISTE O PREENCHIMENTO DO CAMPO
        If Not supValidaCampo(txtnrConcurso) Then Exit Sub

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

#End Region

End Class
#End If
