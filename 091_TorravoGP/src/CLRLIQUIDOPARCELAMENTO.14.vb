' Builds and maintains a work table of installment rows for each beneficiary of an employee
' contract, and drives the grid that edits those rows. SelecionaBeneficiarios reads the
' beneficiaries of the current snpFuncionario record and appends one row per beneficiary to
' LocMovimento, with a copy in ArrayAnterior. It derives the installment and remaining balance
' from either a fixed value or a criterion, adds qualifying rows to TotalFuncionarios and
' TotalValor, and inserts each row into the table named by locNomeTabela. TabelaTempCria must have
' created that table first, and TabelaTempDestroi drops it. The grid handlers colour rows by their
' status column, delete rows from the same table and rebuild the grid.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports SUControls
Imports GP.Comum

Partial Public Class clrLiquidoParcelamento
    Inherits SUControlador


    ''' <summary>
    ''' Must run with snpFuncionario positioned on one employee contract, because every row built
    ''' here takes its registration number and contract from that record.
    ''' </summary>
    Private Sub SelecionaBeneficiarios()

        glbSQL = "Select Beneficiario.CdBeneficiario, Beneficiario.NmBeneficiario from Beneficiario "
        glbSQL = glbSQL & " Where cdMatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " and   sqContrato = " & snpFuncionario("Sqcontrato").Value
        If cboLetra.ListIndex > 0 Then
            ' Only applied when an entry other than the first is chosen in cboLetra; the trailing
            ' "*" is the LIKE wildcard, so names starting with that letter match.
            glbSQL = glbSQL & " and Beneficiario.nmBeneficiario like " & Chr(34) & supDuplicaAspas(cboLetra.Text & "*") & Chr(34)
        End If

        If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.AbreExclusivo, _
                                  glbPlataforma, _
                                  snpBeneficiario) Then
            ' If the query fails, nothing is appended and the totals are left unchanged.
            Exit Sub
        End If

        While snpBeneficiario.EOF = False

            ' Lets the form process events on each pass, so a cancel request can set
            ' locCancelaProcesso before the next beneficiary is handled.
            DoEvents6()

            If locCancelaProcesso Then
                Exit Sub
            End If


            ' Both arrays grow together, so index UBound6 in each refers to the same beneficiary
            ' row for the rest of the loop.
            ReDim Preserve LocMovimento(UBound6(LocMovimento, 1) + 1)
            ReDim Preserve ArrayAnterior(UBound6(ArrayAnterior, 1) + 1)


            ' The registration number is stored masked for display; the INSERT below reads the raw
            ' value from snpFuncionario instead, because the masked text with its dash cannot go
            ' into an int column.
            LocMovimento(UBound6(LocMovimento, 1)).campo1 = Format6(snpFuncionario("cdMatricula").Value, "######-#", 0, 0)
            LocMovimento(UBound6(LocMovimento, 1)).campo2 = snpFuncionario("Sqcontrato").Value
            locContador += 1

            LocMovimento(UBound6(LocMovimento, 1)).campo3 = snpBeneficiario("nmBeneficiario").Value
            LocMovimento(UBound6(LocMovimento, 1)).campo12 = snpBeneficiario("cdBeneficiario").Value

            If modSULIB.supAmbienteDesktop = True Then
                ' The progress text counts beneficiary rows against the record count of
                ' snpFuncionario.
                pnlAviso.Caption = locContador & " de " & snpFuncionario.RecordCount
            End If

            ' Receives the new row's index and the payment date range, so whatever it computes is
            ' written onto the row just appended before the installment logic below reads campo6,
            ' campo7 and campo11.
            Call LeituraSaldoSeleciona(snpFuncionario("cdMatricula").Value, _
                                       snpFuncionario("Sqcontrato").Value, _
                                       1, _
                                       snpBeneficiario("cdBeneficiario").Value, _
                                       UBound6(LocMovimento, 1), _
                                       mskDataPagamento.Text, _
                                       mskDataPagamentoAte.Text)

            ' Installment rules apply only when generating or replacing. A fixed value in txtValor
            ' takes precedence over a criterion in txtcdParcela.
            If chkGera.Value Or chkSubstitui.Value Then
                If Val(txtValor.Text) > 0 Then
                    'saldo menor que a parcela
                    If LocMovimento(UBound6(LocMovimento, 1)).campo6 > 0 And LocMovimento(UBound6(LocMovimento, 1)).campo11 <> "S" Then
                        ' The installment is capped at the balance (campo6). For example, a
                        ' balance of 150 and a value of 200 gives campo7 150.00 and campo8 0.00. A
                        ' balance of 500 and a value of 200 gives campo7 200.00 and campo8 300.00.
                        If CDbl(txtValor.Text) > CDbl(LocMovimento(UBound6(LocMovimento, 1)).campo6) Then
                            LocMovimento(UBound6(LocMovimento, 1)).campo7 = Format6(LocMovimento(UBound6(LocMovimento, 1)).campo6, "0.00", 0, 0)
                            LocMovimento(UBound6(LocMovimento, 1)).campo8 = Format6(0, "0.00", 0, 0)
                        Else
                            LocMovimento(UBound6(LocMovimento, 1)).campo7 = Format6(txtValor.Text, "0.00", 0, 0)
                            LocMovimento(UBound6(LocMovimento, 1)).campo8 = Format6(LocMovimento(UBound6(LocMovimento, 1)).campo6 - txtValor.Text, "0.00", 0, 0)
                        End If
                    End If
                    ' campo5 becomes the cdCriterio column, so a fixed value is recorded as
                    ' criterion 0.
                    LocMovimento(UBound6(LocMovimento, 1)).campo5 = "0"
                ElseIf Val(txtcdParcela.Text) > 0 Then

                    If LocMovimento(UBound6(LocMovimento, 1)).campo6 > 0 And LocMovimento(UBound6(LocMovimento, 1)).campo11 <> "S" Then
                        If Not CalculaCriterio(txtcdParcela.Text, UBound6(LocMovimento, 1), LocMovimento(UBound6(LocMovimento, 1)).campo6) Then
                            ' When the criterion cannot be applied, the row is flagged "S", which
                            ' keeps it out of the totals below, and its criterion is stored as 0.
                            LocMovimento(UBound6(LocMovimento, 1)).campo11 = "S"
                            LocMovimento(UBound6(LocMovimento, 1)).campo5 = "0"
                        Else
                            LocMovimento(UBound6(LocMovimento, 1)).campo5 = txtcdParcela.Text
                        End If
                    End If

                End If
            End If

            '   Caso o saldo seja zero
            If LocMovimento(UBound6(LocMovimento, 1)).campo7 > 0 Then

                ' Only rows with a positive installment that are not flagged "S" count toward
                ' TotalFuncionarios and TotalValor. A zero or negative installment forces the "S"
                ' flag.
                If Not LocMovimento(UBound6(LocMovimento, 1)).campo11 = "S" Then
                    TotalFuncionarios += 1
                    TotalValor = TotalValor + LocMovimento(UBound6(LocMovimento, 1)).campo7
                End If

            Else

                LocMovimento(UBound6(LocMovimento, 1)).campo11 = "S"

            End If
            '   Fim


            ArrayAnterior(UBound6(ArrayAnterior, 1)).campo1 = LocMovimento(UBound6(LocMovimento, 1)).campo1
            ' ArrayAnterior keeps a field-by-field copy of each row as it was first built.
            ArrayAnterior(UBound6(ArrayAnterior, 1)).campo2 = LocMovimento(UBound6(LocMovimento, 1)).campo2
            ArrayAnterior(UBound6(ArrayAnterior, 1)).campo3 = LocMovimento(UBound6(LocMovimento, 1)).campo3
            ArrayAnterior(UBound6(ArrayAnterior, 1)).campo4 = LocMovimento(UBound6(LocMovimento, 1)).campo4
            ArrayAnterior(UBound6(ArrayAnterior, 1)).campo5 = LocMovimento(UBound6(LocMovimento, 1)).campo5
            ArrayAnterior(UBound6(ArrayAnterior, 1)).campo6 = LocMovimento(UBound6(LocMovimento, 1)).campo6
            ArrayAnterior(UBound6(ArrayAnterior, 1)).campo7 = LocMovimento(UBound6(LocMovimento, 1)).campo7
            ArrayAnterior(UBound6(ArrayAnterior, 1)).campo8 = LocMovimento(UBound6(LocMovimento, 1)).campo8
            ArrayAnterior(UBound6(ArrayAnterior, 1)).campo9 = LocMovimento(UBound6(LocMovimento, 1)).campo9
            ArrayAnterior(UBound6(ArrayAnterior, 1)).campo10 = LocMovimento(UBound6(LocMovimento, 1)).campo10
            ArrayAnterior(UBound6(ArrayAnterior, 1)).campo11 = LocMovimento(UBound6(LocMovimento, 1)).campo11
            ArrayAnterior(UBound6(ArrayAnterior, 1)).campo12 = LocMovimento(UBound6(LocMovimento, 1)).campo12
            ArrayAnterior(UBound6(ArrayAnterior, 1)).campo13 = LocMovimento(UBound6(LocMovimento, 1)).campo13

            ' Field-to-column mapping: campo2 is the contract, campo12 the beneficiary, campo3 the
            ' name, campo4 cdParcela, campo5 cdCriterio, campo6 to campo8 the previous balance,
            ' installment and balance, campo9 the date, campo10 inPago, campo11 dsCor and campo13
            ' tpPensao.
            If LocMovimento(UBound6(LocMovimento, 1)).campo1 <> "" Then

                glbSQL = "INSERT INTO " & locNomeTabela & "("
                glbSQL = glbSQL & "CdMatricula, "
                glbSQL = glbSQL & "SqContrato, "
                glbSQL = glbSQL & "cdBeneficiario, "
                glbSQL = glbSQL & "NmFuncionario, "
                glbSQL = glbSQL & "cdParcela, "
                glbSQL = glbSQL & "cdCriterio, "
                glbSQL = glbSQL & "vlSaldoAnterior,"
                glbSQL = glbSQL & "vlParcela, "
                glbSQL = glbSQL & "vlSaldo, "
                glbSQL = glbSQL & "dtPagamento, "
                glbSQL = glbSQL & "inPago, "
                glbSQL = glbSQL & "dsCor, "
                glbSQL = glbSQL & "tpPensao"
                glbSQL = glbSQL & ")"
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & snpFuncionario("cdMatricula").Value
                glbSQL = glbSQL & ", " & LocMovimento(UBound6(LocMovimento, 1)).campo2
                glbSQL = glbSQL & ", " & LocMovimento(UBound6(LocMovimento, 1)).campo12
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(LocMovimento(UBound6(LocMovimento, 1)).campo3) & Chr(34)
                glbSQL = glbSQL & ", " & LocMovimento(UBound6(LocMovimento, 1)).campo4
                glbSQL = glbSQL & ", " & LocMovimento(UBound6(LocMovimento, 1)).campo5
                ' Money values are converted to the decimal format the SQL text expects,
                ' regardless of the regional format used in the fields.
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(LocMovimento(UBound6(LocMovimento, 1)).campo6)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(LocMovimento(UBound6(LocMovimento, 1)).campo7)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(LocMovimento(UBound6(LocMovimento, 1)).campo8)
                glbSQL = glbSQL & ", " & "#" & Format6(LocMovimento(UBound6(LocMovimento, 1)).campo9, "mm/dd/yyyy", 0, 0) & "#"
                ' inPago, dsCor and tpPensao are NOT NULL in the table built by TabelaTempCria.
                ' Blank fields are therefore written as "N", "N" and 0 rather than left empty.
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(Trim(LocMovimento(UBound6(LocMovimento, 1)).campo10) = "", "N", Trim(LocMovimento(UBound6(LocMovimento, 1)).campo10))) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(Trim(LocMovimento(UBound6(LocMovimento, 1)).campo11) = "", "N", Trim(LocMovimento(UBound6(LocMovimento, 1)).campo11))) & Chr(34)
                glbSQL = glbSQL & ", " & If(LocMovimento(UBound6(LocMovimento, 1)).campo13 = "", 0, LocMovimento(UBound6(LocMovimento, 1)).campo13)
                glbSQL = glbSQL & ")"


                ' A failed insert is not reported. Because the table's key is matricula, contract
                ' and beneficiary, a second row for the same beneficiary would fail here silently.
                If Not supCreateRecordset(glbSQL, 0, _
                                          glbDatabaseWork, _
                                          glbDataBaseWorkODBC, _
                                          TipoRecordset.AbreConcorrencia, _
                                          glbPlataforma) Then
                End If

            End If

            snpBeneficiario.MoveNext()

        End While

        ' The cancel exit inside the loop leaves this method before reaching this Close.
        snpBeneficiario.Close()

    End Sub


    ''' <summary>
    ''' Returns -1 when the table and its primary key are both created, and 0 otherwise.
    ''' </summary>
    Private Function TabelaTempCria() As Short

        TabelaTempCria = -1

        On Error GoTo Trata_Erro

        glbSQL = "CREATE TABLE [dbo].[" & locNomeTabela & "] ("
        glbSQL = glbSQL & "[cdMatricula] [int] NOT NULL, "
        glbSQL = glbSQL & "[sqContrato] [smallint] NOT NULL, "
        glbSQL = glbSQL & "[cdBeneficiario] [smallint] NOT NULL, "
        glbSQL = glbSQL & "[nmFuncionario] [varchar] (50) NOT NULL, "
        glbSQL = glbSQL & "[cdParcela] [smallint] NOT NULL, "
        glbSQL = glbSQL & "[cdCriterio] [smallint] NOT NULL, "
        glbSQL = glbSQL & "[vlSaldoAnterior] [money] NULL, "
        glbSQL = glbSQL & "[vlParcela] [money] NULL, "
        glbSQL = glbSQL & "[vlSaldo] [money] NULL, "
        glbSQL = glbSQL & "[dtPagamento] [datetime] NULL, "
        glbSQL = glbSQL & "[inPago] [varchar] (1) NOT NULL, "
        glbSQL = glbSQL & "[dsCor] [varchar] (1) NOT NULL, "
        glbSQL = glbSQL & "[tpPensao] [smallint] NOT NULL)"

        ' If the CREATE fails, the empty Then branch falls past End If into Trata_Erro, which sets
        ' the result to 0.
        If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDatabaseWork, _
                                  glbDataBaseWorkODBC, _
                                  TipoRecordset.AbreConcorrencia, _
                                  glbPlataforma) Then
        Else
            ' The clustered key on matricula, contract and beneficiary allows only one row per
            ' beneficiary of a contract. RowDelete also filters on cdParcela and cdCriterio.
            glbSQL = "ALTER TABLE " & locNomeTabela & " WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_" & locNomeTabela & " PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(cdMatricula,sqContrato, cdBeneficiario)"

            If Not supCreateRecordset(glbSQL, _
                                      0, _
                                      glbDatabaseWork, _
                                      glbDataBaseWorkODBC, _
                                      TipoRecordset.AbreConcorrencia, _
                                      glbPlataforma) Then
                TabelaTempCria = 0
            End If

            ' Leaves before the error label so a successful run keeps -1.
            Exit Function
        End If

Trata_Erro:

        TabelaTempCria = 0

        Resume Next

    End Function

    Private Sub TabelaTempDestroi()

        ' Failure of the DROP is ignored, for example when the table does not exist.
        glbSQL = "Drop Table " & locNomeTabela
        If Not supCreateRecordset(glbSQL, _
                                  128, _
                                  glbDatabaseWork, _
                                  glbDataBaseWorkODBC, _
                                  TipoRecordset.AbreConcorrencia, _
                                  glbPlataforma) Then
        End If

    End Sub

    Public Sub trgDataControl_CellChange()

        'Chamada à função de controle de edição das células do grid
        Try

            ' Cell edits are delegated to the shared grid routine, and any exception goes to the
            ' common error handler.
            Call supTGCellChange(trgDataControl)

        Catch Ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgDataControl_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)
        'Deve ser usada quando for necessário alterar as cores de fundo ou das letras em
        'determinadas células em tempo de execução.

        Try
            ' Points the grid at the row being painted, so ColumnText reads that row's values and
            ' not the current row's.
            trgDataControl.ReferenceRow = Row

            ' Column 12 carries the row status. "S" and "Mov" get their own background colours,
            ' while "Dup" only forces black text.
            If trgDataControl.ColumnText(12) = "S" Then
                FgColor = 0
                BgColor = 8454143

            ElseIf trgDataControl.ColumnText(12) = "Mov" Then
                FgColor = 0
                BgColor = 14745599

            ElseIf trgDataControl.ColumnText(12) = "Dup" Then
                FgColor = 0
            End If


        Catch Ex As Exception
        End Try


    End Sub


    Public Sub trgDataControl_Enter()

    End Sub


    Public Sub trgDataControl_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        'Atende aos eventos de teclado no grid
        Try

            ' Keyboard handling is delegated to the shared grid routine.
            Call supTGKeyDown(trgDataControl, KeyCode, Shift)

        Catch Ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgDataControl_RowChange() Handles trgDataControl.RowChange
        'Esta função é chamada toda vez que o foco de célula esta indo para uma nova linha.
        Try

            ' An upper bound of 0 means no rows have been appended after the initial slot, so
            ' there is nothing to check.
            If UBound6(LocMovimento, 1) = 0 Then
                Exit Sub
            End If


            ' Grid RowIndex is used directly as the LocMovimento index, so this relies on the grid
            ' rows matching the array order. Rows flagged "S" or "N" skip the shared row-change
            ' handling and the total refresh.
            If LocMovimento(trgDataControl.RowIndex).campo11 = "S" Or LocMovimento(trgDataControl.RowIndex).campo11 = "N" Then
                Exit Sub
            End If

            ' In registration-number mode, rows without a previous balance are also skipped.
            If optMatricula.Value Then
                If LocMovimento(trgDataControl.RowIndex).campo6 = "" Then
                    Exit Sub
                End If
            End If


            Call supTGRowChange(trgDataControl)

            'atualiza valores dos totais
            If Not optMatricula.Value Then
                ' Totals are refreshed only when not in registration-number mode.
                Call AtualizaTotal()
            End If

        Catch Ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgDataControl_RowDelete(Row As Integer)

        Try

            ' Removes the work-table row identified by the grid's columns 1, 2, 3, 5 and 6
            ' (matricula, contract, beneficiary, installment and criterion), then MontaGrid
            ' rebuilds the grid from the table.
            glbSQL = "DELETE from " & locNomeTabela
            glbSQL = glbSQL & " where cdMatricula = " & NumeroInteiroSQL(trgDataControl.ColumnText(1))
            glbSQL = glbSQL & " and   sqContrato = " & NumeroInteiroSQL(trgDataControl.ColumnText(2))
            glbSQL = glbSQL & " and   cdBeneficiario = " & NumeroInteiroSQL(trgDataControl.ColumnText(3))
            glbSQL = glbSQL & " and   cdParcela = " & NumeroInteiroSQL(trgDataControl.ColumnText(5))
            glbSQL = glbSQL & " and   cdCriterio = " & NumeroInteiroSQL(trgDataControl.ColumnText(6))

            If Not supCreateRecordset(glbSQL, _
                                      128, _
                                      glbDatabaseWork, _
                                      glbDataBaseWorkODBC, _
                                      TipoRecordset.AbreConcorrencia, _
                                      glbPlataforma) Then
            End If


            Call MontaGrid()

        Catch Ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Turns cell text into an integer literal: Val reads the leading number, CLng rounds it, and
    ''' the invariant culture keeps the digits free of regional formatting. For example, "12.7"
    ''' gives "13" and an empty cell gives "0".
    ''' </summary>
    Private Function NumeroInteiroSQL(ByVal Texto As Object) As String
        Return CLng(Val(Convert.ToString(Texto))).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function
End Class
