' Lists the employees matching the current selection, computes each one's instalment amount, and
' writes one row per employee into a work table that then feeds the grid and totals.
' FuncionarioGeral picks either the Funcionario table or a temporary work table, builds and runs
' the query, and walks the records. For each record it appends parallel entries to LocMovimento
' and ArrayAnterior and fills the saldo through LeituraSaldoSeleciona. It then applies either a
' fixed value or a parcel criterion, updates the running totals and inserts the row. A cancel
' request is checked on every pass and also after beneficiary selection.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports System.Windows.Forms
Partial Public Class clrLiquidoParcelamento
    Inherits SULibrary.SUControlador

    Private Sub FuncionarioGeral()

        Dim Cont As Double
        Dim locMxDtCompetencia As Date
        Dim locNmTabela As Object

        ' The competence date starts as glbDtRef and changes only when a work table is built. It
        ' is used in the dismissal filter below.
        locMxDtCompetencia = glbDtRef
        locCancelaProcesso = 0

        ReDim LocMovimento(0)
        ReDim ArrayAnterior(0)

        TotalFuncionarios = 0
        TotalValor = 0

        locNmTabela = "Funcionario"
        ' A work table is needed when dtAte falls in a different month/year from glbDtRef, or when
        ' the cedência or função selections are set. Its name is "Work" plus the current Timer
        ' value formatted to six digits.
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locNmTabela = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            ' The competence date becomes the first day of dtAte's month, so the dismissal filter
            ' compares against that month instead of the reference date.
            locMxDtCompetencia = "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
            subTabWorkFuncionarioCriacao(locNmTabela, dadosSelecaoFuncionario, False, False, False)
        End If

        glbSQL = "Select * from Funcionario, Pessoa"
        glbSQL = glbSQL & " Where Pessoa.cdPessoa = Funcionario.cdPessoa"
        glbSQL = glbSQL & funSQLSelecao(locNmTabela, dadosSelecaoFuncionario)

        ' Index 0 of cboLetra applies no filter. Any other entry keeps only names that start with
        ' the chosen text, with "*" as the wildcard.
        If cboLetra.ListIndex > 0 Then
            glbSQL = glbSQL & " and Pessoa.nmFuncionario like """ & supDuplicaAspas(cboLetra.Text & "*") & """"
        End If
        If Not glbHabiltaConsultaDemAtivos Then
            ' Employees with no rescission date, or one on or after the competence date, stay in
            ' the list. Dismissed employees are therefore excluded only when the flag is off.
            glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & VB6Methods.Format6(locMxDtCompetencia, "mm/dd/yyyy", 0, 0) & "#) "
        End If

        glbSQL = glbSQL & " order by cdMatricula, sqContrato"
        ' The query is written against Funcionario, so it must be rewritten to read the work table
        ' instead when one was created.
        If locNmTabela <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locNmTabela, glbSQL)
        End If

        ' The body runs only when supCreateRecordset returns True, because Not True is 0.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma, snpFuncionario)) = 0 Then
            If supAmbienteDesktop Then
                cmdCancelaProcesso.Visible = True
            End If

            Do While Not snpFuncionario.EOF
                ' Yielding here lets the now-visible cancel button be handled between records,
                ' which is what sets locCancelaProcesso.
                VB6Methods.DoEvents6()

                ' On cancel, the recordset is closed, any work table is dropped and the form is
                ' cleared before leaving. Nothing after this point runs for the remaining records.
                If locCancelaProcesso Then
                    snpFuncionario.Close()
                    If locNmTabela <> "Funcionario" Then
                        subTabWorkFuncionarioDelecao(locNmTabela)
                    End If
                    supLimpaForm(Form)
                    Exit Sub
                End If

                ' A dsLiquido containing "1" triggers beneficiary selection. When it is exactly
                ' "1", only beneficiaries are wanted, so the employee's own row is skipped.
                If InStr(dadosSelecaoFuncionario.dsLiquido, "1") > 0 Then
                    SelecionaBeneficiarios()

                    If locCancelaProcesso Then
                        snpFuncionario.Close()
                        If locNmTabela <> "Funcionario" Then
                            subTabWorkFuncionarioDelecao(locNmTabela)
                        End If
                        supLimpaForm(Form)
                        Exit Sub
                    End If

                    If dadosSelecaoFuncionario.dsLiquido = "1" Then
                        GoTo Proximo
                    End If
                End If

                ' Both arrays grow together and share an index, and element 0 is never filled
                ' here. For that reason trgMovimento.Rows is set to UBound rather than UBound + 1.
                ReDim Preserve LocMovimento(UBound(LocMovimento) + 1)
                ReDim Preserve ArrayAnterior(UBound(ArrayAnterior) + 1)

                LocMovimento(UBound(LocMovimento)).campo1 = VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "######-#", 0, 0)
                LocMovimento(UBound(LocMovimento)).campo2 = snpFuncionario("Sqcontrato").Value
                Cont = Cont + 1

                LocMovimento(UBound(LocMovimento)).campo3 = snpFuncionario("nmFuncionario").Value
                LocMovimento(UBound(LocMovimento)).campo12 = "0"

                If supAmbienteDesktop Then
                    pnlAviso.Caption = CStr(Cont) & " de " & CStr(snpFuncionario.RecordCount)
                End If

                ' The new row's index is passed in. campo6 and campo11, tested below, are read
                ' only after this call returns.
                LeituraSaldoSeleciona(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, 0, 0, UBound(LocMovimento), mskDataPagamento.Text, mskDataPagamentoAte.Text)

                If chkGera.Value Or chkSubstitui.Value Then
                    ' A typed value takes priority over a parcel code. The instalment is the
                    ' lesser of the value and the saldo in campo6, and the remainder goes to
                    ' campo8. For example, saldo 500 and value 200 give 200.00 and 300.00, while a
                    ' value of 800 gives 500.00 and 0.00.
                    If Val(txtValor.Text) > 0 Then
                        If LocMovimento(UBound(LocMovimento)).campo6 > 0 And LocMovimento(UBound(LocMovimento)).campo11 <> "S" Then
                            If CDbl(txtValor.Text) > LocMovimento(UBound(LocMovimento)).campo6 Then
                                LocMovimento(UBound(LocMovimento)).campo7 = VB6Methods.Format6(LocMovimento(UBound(LocMovimento)).campo6, "0.00", 0, 0)
                                LocMovimento(UBound(LocMovimento)).campo8 = VB6Methods.Format6(0, "0.00", 0, 0)
                            Else
                                LocMovimento(UBound(LocMovimento)).campo7 = VB6Methods.Format6(txtValor.Text, "0.00", 0, 0)
                                LocMovimento(UBound(LocMovimento)).campo8 = VB6Methods.Format6(LocMovimento(UBound(LocMovimento)).campo6 - CDbl(txtValor.Text), "0.00", 0, 0)
                            End If
                        End If
                        LocMovimento(UBound(LocMovimento)).campo5 = "0"
                    ElseIf Val(txtcdParcela.Text) > 0 Then
                        If LocMovimento(UBound(LocMovimento)).campo6 > 0 And LocMovimento(UBound(LocMovimento)).campo11 <> "S" Then
                            ' When the criterion cannot be applied, the row is marked "S" with
                            ' parcel 0, so it is left out of the totals below.
                            If Not CalculaCriterio(txtcdParcela.Text, UBound(LocMovimento), LocMovimento(UBound(LocMovimento)).campo6) Then
                                LocMovimento(UBound(LocMovimento)).campo11 = "S"
                                LocMovimento(UBound(LocMovimento)).campo5 = "0"
                            Else
                                LocMovimento(UBound(LocMovimento)).campo5 = txtcdParcela.Text
                            End If
                        End If
                    End If
                End If

                ' Only rows with a positive instalment that are not marked "S" are counted and
                ' summed. A zero instalment forces the "S" mark.
                If LocMovimento(UBound(LocMovimento)).campo7 > 0 Then
                    If LocMovimento(UBound(LocMovimento)).campo11 <> "S" Then
                        TotalFuncionarios = TotalFuncionarios + 1
                        TotalValor = TotalValor + LocMovimento(UBound(LocMovimento)).campo7
                    End If
                Else
                    LocMovimento(UBound(LocMovimento)).campo11 = "S"
                End If

                ' ArrayAnterior keeps a field-by-field copy of each row as first computed, at the
                ' same index as in LocMovimento.
                ArrayAnterior(UBound(ArrayAnterior)).campo1 = LocMovimento(UBound(LocMovimento)).campo1
                ArrayAnterior(UBound(ArrayAnterior)).campo2 = LocMovimento(UBound(LocMovimento)).campo2
                ArrayAnterior(UBound(ArrayAnterior)).campo3 = LocMovimento(UBound(LocMovimento)).campo3
                ArrayAnterior(UBound(ArrayAnterior)).campo4 = LocMovimento(UBound(LocMovimento)).campo4
                ArrayAnterior(UBound(ArrayAnterior)).campo5 = LocMovimento(UBound(LocMovimento)).campo5
                ArrayAnterior(UBound(ArrayAnterior)).campo6 = LocMovimento(UBound(LocMovimento)).campo6
                ArrayAnterior(UBound(ArrayAnterior)).campo7 = LocMovimento(UBound(LocMovimento)).campo7
                ArrayAnterior(UBound(ArrayAnterior)).campo8 = LocMovimento(UBound(LocMovimento)).campo8
                ArrayAnterior(UBound(ArrayAnterior)).campo9 = LocMovimento(UBound(LocMovimento)).campo9
                ArrayAnterior(UBound(ArrayAnterior)).campo10 = LocMovimento(UBound(LocMovimento)).campo10
                ArrayAnterior(UBound(ArrayAnterior)).campo11 = LocMovimento(UBound(LocMovimento)).campo11
                ArrayAnterior(UBound(ArrayAnterior)).campo12 = LocMovimento(UBound(LocMovimento)).campo12
                ArrayAnterior(UBound(ArrayAnterior)).campo13 = LocMovimento(UBound(LocMovimento)).campo13
                ' Rows without a formatted registration number are not written.
                If LocMovimento(UBound(LocMovimento)).campo1 <> "" Then


                    ' The insert goes to the table named by locNomeTabela in the work database,
                    ' which is the same table CarregaDataControl loads at the end.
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

                    ' The raw cdMatricula from the recordset is written, not the "######-#"
                    ' formatted text held in campo1.
                    glbSQL = glbSQL & snpFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & ", " & LocMovimento(UBound(LocMovimento)).campo2
                    glbSQL = glbSQL & ", " & LocMovimento(UBound(LocMovimento)).campo12
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(LocMovimento(UBound(LocMovimento)).campo3) & """"
                    glbSQL = glbSQL & ", " & LocMovimento(UBound(LocMovimento)).campo4
                    glbSQL = glbSQL & ", " & LocMovimento(UBound(LocMovimento)).campo5
                    ' Amounts pass through supConverteNumeroFormatoAmericano so the SQL gets a dot
                    ' decimal separator whatever the regional setting. Following the column list,
                    ' campo6, campo7 and campo8 become vlSaldoAnterior, vlParcela and vlSaldo.
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(LocMovimento(UBound(LocMovimento)).campo6)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(LocMovimento(UBound(LocMovimento)).campo7)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(LocMovimento(UBound(LocMovimento)).campo8)
                    glbSQL = glbSQL & ", #" & VB6Methods.Format6(LocMovimento(UBound(LocMovimento)).campo9, "mm/dd/yyyy", 0, 0) & "#"
                    ' A blank inPago or dsCor is stored as "N".
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Trim(LocMovimento(UBound(LocMovimento)).campo10) = "", "N", Trim(LocMovimento(UBound(LocMovimento)).campo10))) & """"
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Trim(LocMovimento(UBound(LocMovimento)).campo11) = "", "N", Trim(LocMovimento(UBound(LocMovimento)).campo11))) & """"

                    ' A blank tpPensao is stored as 0 so the numeric column still receives a
                    ' value.
                    glbSQL &= ", " & If(LocMovimento(UBound(LocMovimento)).campo13 = "", 0, LocMovimento(UBound(LocMovimento)).campo13)

                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma) Then
                    End If

                End If

Proximo:
                snpFuncionario.MoveNext()

            Loop

            snpFuncionario.Close()
            ' The work table is dropped only after the loop has finished reading from it.
            If locNmTabela <> "Funcionario" Then
                subTabWorkFuncionarioDelecao(locNmTabela)
            End If

            ' In substitution mode deletion is disabled. Otherwise, the delete and save buttons
            ' follow the form's permissions.
            If chkSubstitui.Value Then
                sbbButtonBar.Buttons("Exclui").Enabled = False

            Else
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            End If

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            trgMovimento.Rows = UBound(LocMovimento)
            ' The totals shown are only those accumulated from rows counted above, so rows marked
            ' "S" are excluded.
            lblTotalFuncionarios.Caption = VB6Methods.Format6(TotalFuncionarios, "###,##0", 0, 0)
            lblValorTotal.Caption = VB6Methods.Format6(TotalValor, "###,##0.00", 0, 0)

            CarregaDataControl(locNomeTabela)

        End If

    End Sub
End Class
