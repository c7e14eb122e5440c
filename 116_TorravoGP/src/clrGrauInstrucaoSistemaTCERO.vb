' Maintains the table PELDEVEXGrauInstrucao, which links each occurrence of the company's
' instruction event in EventoOcorrencia to one of the codes 1, 2, 3 or 0 offered in the grid's
' third column. Leitura loads the occurrences and their current links into glfArray, the grid
' pulls its cells from that array through Fetch, and CellValidate writes edits back into it. Grava
' then rebuilds the whole table from the array inside one transaction, while Exclui empties the
' table and reloads. Code 0 is stored as 9 in the table and turned back into 0 when read.
Option Explicit On
Imports SULibrary
Imports VBLibrary

Public Class clrGrauInstrucaoSistemaTCERO
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Element 0 is never shown; grid row N reads element N, so UBound equals the number of data
    ''' rows. campo1 is the occurrence code, campo2 its description and campo3 the chosen code as
    ''' text, blank when the occurrence is not linked.
    ''' </summary>
    Dim glfArray() As typQualquer
    ''' <summary>
    ''' glfColunaFoco keeps the grid column to restore after ClickOnPoint; glfColunaAnterior takes
    ''' the clicked column only while it is still zero.
    ''' </summary>
    Dim glfColunaFoco, glfColunaAnterior, glfColuna As Short

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgVinculo As SUControls.ISUGrid

    ''' <summary>
    ''' Confirmation is asked before authorization is checked. The DELETE has no filter, so every
    ''' link is removed.
    ''' </summary>
    Sub sbbButtonBar_Exclui()
        Try
            Dim strSQL As String
            Dim intCont As Short

            If supFMsgBox("Confirma a exclusão ?", MB_YESNO + MB_ICONQUESTION, 0) = IDNO Then
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            strSQL = "DELETE FROM PELDEVEXGrauInstrucao"
            supBeginTrans()
            Try
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSExecute, glbPlataforma) Then
                    ' A failed statement rolls back and returns without clearing or reloading the
                    ' form.
                    supRollback()
                    Exit Sub
                End If

                supCommitTrans()
            Catch
                ' Rolls back before rethrowing, so the outer Catch reports the error only after
                ' the transaction is closed.
                supRollback()
                Throw
            End Try

            'Desabilita o botão de exclusão novamente
            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = False

            Limpa_form()

            Leitura()
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saves by deleting every row and inserting one row per linked occurrence, all in one
    ''' transaction, so the table always matches the array as a whole.
    ''' </summary>
    Sub sbbButtonBar_Grava()
        Try
            Dim strSQL As String
            Dim i As Short
            Dim intCont As Short

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            strSQL = "DELETE FROM PELDEVEXGrauInstrucao"
            supBeginTrans()
            Try
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSExecute, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
                For i = 0 To UBound(glfArray)
                    ' Occurrences whose third column is blank are skipped and end up unlinked.
                    If Trim(glfArray(i).campo3) <> "" Then

                        strSQL = "INSERT into PELDEVEXGrauInstrucao (CdGrauGP,CdGrauTC) "
                        ' Val turns the text into a number: "2" is inserted as 2, while "0" gives
                        ' 0 and is inserted as 9. Any text that does not start with a digit also
                        ' gives 0 and is stored as 9.
                        strSQL = strSQL & "Values (" & glfArray(i).campo1 & "," & If(Val(glfArray(i).campo3) = 0, 9, Val(glfArray(i).campo3)) & ")"

                        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSExecute, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If

                    End If
                Next i

                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try

            'Desabilita o botão de Gravação novamente
            sbbButtonBar.Buttons("Grava").Enabled = False

            ' After saving, the cursor moves up one row unless it is already on row 1 or 0.
            If trgVinculo.RowIndex > 1 Then
                trgVinculo.RowIndex -= 1
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Discards unsaved edits by reloading from the database, then puts the cursor on the first
    ''' data row.
    ''' </summary>
    Sub sbbButtonBar_Limpa()
        Try
            Limpa_form()

            Leitura()

            trgVinculo.RowIndex = 1
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' VListColumn makes column 3 pick its value from the list filled in Leitura.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            trgVinculo.VListColumn = 3
            trgVinculo.VListStyle = 17

            Limpa_form()

            Leitura()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            trgVinculo.RowIndex = 0
            SendKeys("{TAB}", False)
            supCentralizaForm(Form)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds glfArray and the grid's value list from the database. The grid's row count is set
    ''' only at the end, so an early exit when the first query fails leaves the grid empty.
    ''' </summary>
    Private Sub Leitura()
        Dim rslGrauInstrucao, rslPELDEVEXGrauInstrucao As DAORecordset

        Dim intContRows As Short
        intContRows = 1
        ReDim glfArray(0)

        'descarrega grid
        trgVinculo.Clear()
        trgVinculo.Refresh(0)

        'Zera propriedade Tag
        trgVinculo.VListData(intContRows) = ""
        trgVinculo.VListText(intContRows) = ""

        'Carrega todos os campos do Grid

        intContRows = 2
        trgVinculo.VListData(2) = "1"
        trgVinculo.VListText(2) = "1 - Nível superior completo ou nível médio com especialização, exceto quando se enquadrar nos códigos 2 ou 3"

        trgVinculo.VListData(3) = "2"
        trgVinculo.VListText(3) = "2 - Profissão regulamentada privativa de profissionais de saúde "

        trgVinculo.VListData(4) = "3"
        trgVinculo.VListText(4) = "3 - Professor"

        trgVinculo.VListData(5) = "0"
        trgVinculo.VListText(5) = "0 - Outros"

        'Atribui registros à propriedade Tag do Vertical List Box
        If Not supCreateRecordset("SELECT * FROM EventoOcorrencia WHERE cdEvento = (SELECT CdEventoInstrucao FROM EMPRESA) ORDER BY CdOcorrencia ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSDataReadOnly, glbPlataforma, rslGrauInstrucao) Then
            Exit Sub
        End If

        Try

            ' With no occurrences a warning is shown and Grava keeps its current state.
            If rslGrauInstrucao.EOF Then
                supSMsgBox("Falta Informação na tabela Evento Ocorrencia para efetuar esse cadastramento!", MB_ICONEXCLAMATION)
            Else
                'Habilita o botão de Gravação se acaso seja permitido gravar
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            End If

            Do While Not rslGrauInstrucao.EOF
                ' Occurrences with a blank description are left out, so array rows follow only the
                ' listed occurrences.
                If Trim(rslGrauInstrucao("dsOcorrencia").Value) <> "" Then
                    'Dimensiona um elemento á mais no array
                    ReDim Preserve glfArray(UBound(glfArray) + 1)

                    glfArray(UBound(glfArray)).campo1 = rslGrauInstrucao("cdOcorrencia").Value
                    glfArray(UBound(glfArray)).campo2 = rslGrauInstrucao("dsOcorrencia").Value
                    'verifica de existe algum motivo cadastrado
                    If Not supCreateRecordset("Select * from PELDEVEXGrauInstrucao Where CdGrauGP = " & (rslGrauInstrucao("cdOcorrencia").Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSDataReadOnly, glbPlataforma, rslPELDEVEXGrauInstrucao) Then
                        glfArray(UBound(glfArray)).campo3 = ""

                    Else

                        Try

                            If rslPELDEVEXGrauInstrucao.EOF Then
                                glfArray(UBound(glfArray)).campo3 = ""
                            Else
                                ' Reverses the mapping in Grava: a stored 9 shows as 0, any other
                                ' stored code shows unchanged.
                                glfArray(UBound(glfArray)).campo3 = If(rslPELDEVEXGrauInstrucao("CdGrauTC").Value = 9, 0, rslPELDEVEXGrauInstrucao("CdGrauTC").Value)
                            End If

                        Finally
                            rslPELDEVEXGrauInstrucao.Close()
                        End Try
                    End If
                End If

                rslGrauInstrucao.MoveNext()

            Loop

        Finally
            rslGrauInstrucao.Close()
        End Try

        ' Element 0 is not a row, so three loaded occurrences give Rows = 3.
        trgVinculo.Rows = UBound(glfArray)
        trgVinculo.Tag = Trim(VB6Methods.Str6(trgVinculo.RowIndex))
        trgVinculo.RowIndex = 1
        trgVinculo.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgVinculo)
        trgVinculo.Refresh(0)

    End Sub

    Private Sub Limpa_form()
        Try
            ReDim glfArray(0)
            trgVinculo.Clear()
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgVinculo_Click()
        Try
            trgVinculo.ColumnIndex = 3
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgVinculo_ClickOnPoint(Row As Integer, col As Short, Botao As Short, ByRef Cancel As Boolean)
        Try
            Dim intCont As Short

            ' Nothing is loaded, so clicks are ignored.
            If UBound(glfArray) = 0 Then Exit Sub

            If trgVinculo.ColumnIndex > 0 Then glfColunaFoco = trgVinculo.ColumnIndex
            ' ColumnIndex is held at 0 while the click is handled and restored afterwards, falling
            ' back to column 3.
            trgVinculo.ColumnIndex = 0

            intCont = Row
            glfColuna = col

            ' A click on row 0 reloads the grid, but only when there is more than one data row.
            If intCont = 0 Then ' Clique no Botão do Lado Direito

                If UBound(glfArray) > 1 Then
                    ' coluna a ordenar
                    If Val(glfColunaAnterior) = 0 Then glfColunaAnterior = glfColuna

                    Call Leitura()
                End If

            End If

            trgVinculo.ColumnIndex = glfColunaFoco

            If trgVinculo.ColumnIndex = 0 Then
                trgVinculo.ColumnIndex = 3
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row is used directly as the array index, which works because element 0 is skipped.
    ''' </summary>
    Sub trgVinculo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVinculo.Fetch
        Try
            Select Case col
                Case 1 : Value = Trim(glfArray(Row).campo1)
                Case 2 : Value = glfArray(Row).campo2
                Case 3 : Value = glfArray(Row).campo3
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgVinculo_Leave()
        Try
            If Not supValidaCampo(trgVinculo) Then Exit Sub
            ' Leaving from the last row sends the cursor back to row 1 after the column is
            ' validated.
            If trgVinculo.RowIndex = trgVinculo.Rows Then trgVinculo.RowIndex = 1
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only column 3 is editable. Any edit enables Grava according to permission; an unchanged
    ''' value exits before Refresh, so the grid is redrawn only when the array changes.
    ''' </summary>
    Sub trgVinculo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVinculo.CellValidate
        Try


            Select Case col
                Case 3
                    'Habilita o botão de Gravação se acaso seja permitido gravar
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

                    If glfArray(Row).campo3 = Value Then
                        Exit Sub
                    End If

                    glfArray(Row).campo3 = Value
            End Select

            trgVinculo.Refresh(0)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The form is handed to SUControlador, which supplies Form to the other methods.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
