' Loads the Liquido rows for one registration, contract, calculation type and competence month
' into the LocMovimento grid rows and a parallel ArrayAnterior copy. Each row's displayed balance
' is computed while the rows are read. The save and delete buttons are then set from the
' permission checks. Rows are flagged up to the last one whose inPago differs from "N", and
' IncluiNovaLinha appends a final line before the grid row count is set.
Imports Torravo.GOV.BR.CNAB
Imports SUControls
Imports SULibrary
Imports VBLibrary
Partial Public Class clrLiquidoParcelamento
    Inherits SUControlador

    Private Sub FuncionarioEspecifico()
        Dim iErro As Short

        Dim X As Short
        Dim i As Short
        Dim rdc As VBLibrary.DAORecordset
        Dim locVlLiquido As Double

        Me.trgMovimento.Enabled = True

        ' Both arrays restart with only index 0, which stays unused; data rows begin at 1, so
        ' UBound6 always equals the number of loaded rows.
        ReDim LocMovimento(0)
        ReDim ArrayAnterior(0)
        glbSQL = "Select * from Liquido " & _
        "where cdMatricula = " & LoccdMatricula & " and sqContrato = " & (Val(mskSqContrato.Text))
        glbSQL = glbSQL & " and (TpCalculo = " & locTipoCalculo
        ' Calculation type 3 drops the sqHabilitacao filter; both branches close the parenthesis
        ' opened for TpCalculo.
        If locTipoCalculo <> 3 Then
            glbSQL = glbSQL & " and sqHabilitacao = " & Val(Me.cboSqHabilitacao.Text) & ")"
        Else
            glbSQL = glbSQL & ")"
        End If

        glbSQL = glbSQL & " and tpPensao in (" & Me.dadosSelecaoFuncionario.dsLiquido & ")"
        ' The masked reference text is prefixed with day 01 and reformatted as mm/dd/yyyy inside #
        ' delimiters, so the query matches the first day of the competence month.
        glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6("01/" & Me.mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        ' Ascending inLiquido puts rows with inLiquido 0 ahead of rows with higher values, so the
        ' balance is seeded before later rows subtract from it.
        glbSQL = glbSQL & " order by inLiquido, dtPagamento"

        ' If the recordset cannot be opened, only a blank line is added and the button states are
        ' left unchanged.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ssSnapshot, glbPlataforma, rdc) Then
            IncluiNovaLinha()
            Exit Sub
        End If

        ' With no matching rows the grid is disabled, but the code still falls through to the
        ' button, flag and new-line steps.
        If rdc.EOF Then
            Me.trgMovimento.Enabled = False
        Else
            While Not rdc.EOF
                ReDim Preserve LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1) + 1)
                ReDim Preserve ArrayAnterior(VB6ArrayMethods.UBound6(ArrayAnterior, 1) + 1)
                LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo1 = VB6Methods.Format6(rdc.Item("cdMatricula").Value, "######-#", 0, 0)
                LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo2 = rdc.Item("Sqcontrato").Value
                ' Each row overwrites the current registration and the contract textbox, so after
                ' the loop they hold the last row's values.
                LoccdMatricula = rdc.Item("cdMatricula").Value
                Me.mskSqContrato.Text = rdc.Item("Sqcontrato").Value

                locNomePessoa = ProcuraPessoa(LoccdMatricula)
                LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo3 = locNomePessoa
                ' campo4 is the zero-based position of the row: the first row read gets 0.
                LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo4 = VB6ArrayMethods.UBound6(LocMovimento, 1) - 1
                LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo5 = If(IsNull(rdc.Item("cdCriterio").Value) = True, 0, rdc.Item("cdCriterio").Value)

                ' Rows with inLiquido 0 seed locVlLiquido; a paid one (inPago not "N") seeds 0, an
                ' unpaid one seeds vlParcela. Later rows show the balance before, the installment,
                ' and the balance after subtracting it. Example: unpaid seed 1000, then
                ' installments 300 and 200, gives rows 1000→700 and 700→500.
                If rdc.Item("inLiquido").Value = 0 Then

                    If rdc.Item("inPago").Value <> "N" Then
                        locVlLiquido = 0
                        LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo6 = VB6Methods.Format6(rdc.Item("vlParcela").Value, "###,##0.00", 0, 0)
                        LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo7 = VB6Methods.Format6(rdc.Item("vlParcela").Value, "###,##0.00", 0, 0)
                        LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo8 = VB6Methods.Format6(0, "###,##0.00", 0, 0)
                        LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo9 = CStr(rdc.Item("dtPagamento").Value)
                    Else
                        locVlLiquido = rdc.Item("vlParcela").Value
                        LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo6 = VB6Methods.Format6(0, "###,##0.00", 0, 0)
                        LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo7 = VB6Methods.Format6(0, "###,##0.00", 0, 0)
                        LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo8 = VB6Methods.Format6(rdc.Item("vlParcela").Value, "###,##0.00", 0, 0)
                        LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo9 = CStr(rdc.Item("dtPagamento").Value)
                    End If
                Else
                    LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo6 = VB6Methods.Format6(locVlLiquido, "###,##0.00", 0, 0)
                    LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo7 = VB6Methods.Format6(rdc.Item("vlParcela").Value, "###,##0.00", 0, 0)
                    locVlLiquido = locVlLiquido - (rdc.Item("vlParcela").Value)
                    LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo8 = VB6Methods.Format6(locVlLiquido, "###,##0.00", 0, 0)
                    LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo9 = CStr(rdc.Item("dtPagamento").Value)
                End If

                LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo10 = rdc.Item("inPago").Value
                ' Paid rows and seed rows are flagged "S"; the remaining rows get an empty flag.
                If rdc.Item("inPago").Value <> "N" Or rdc.Item("inLiquido").Value = 0 Then
                    LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo11 = "S"
                Else
                    LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo11 = ""
                End If
                LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo12 = "0"
                LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo15 = rdc.Item("sqHabilitacao").Value

                ' The copy takes fields 1 to 11 as loaded and adds tpPensao in campo13; campo12
                ' and campo15 are not copied.
                ArrayAnterior(VB6ArrayMethods.UBound6(ArrayAnterior, 1)).campo1 = LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo1
                ArrayAnterior(VB6ArrayMethods.UBound6(ArrayAnterior, 1)).campo2 = LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo2
                ArrayAnterior(VB6ArrayMethods.UBound6(ArrayAnterior, 1)).campo3 = LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo3
                ArrayAnterior(VB6ArrayMethods.UBound6(ArrayAnterior, 1)).campo4 = LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo4
                ArrayAnterior(VB6ArrayMethods.UBound6(ArrayAnterior, 1)).campo5 = LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo5
                ArrayAnterior(VB6ArrayMethods.UBound6(ArrayAnterior, 1)).campo6 = LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo6
                ArrayAnterior(VB6ArrayMethods.UBound6(ArrayAnterior, 1)).campo7 = LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo7
                ArrayAnterior(VB6ArrayMethods.UBound6(ArrayAnterior, 1)).campo8 = LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo8
                ArrayAnterior(VB6ArrayMethods.UBound6(ArrayAnterior, 1)).campo9 = LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo9
                ArrayAnterior(VB6ArrayMethods.UBound6(ArrayAnterior, 1)).campo10 = LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo10
                ArrayAnterior(VB6ArrayMethods.UBound6(ArrayAnterior, 1)).campo11 = LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo11
                ArrayAnterior(VB6ArrayMethods.UBound6(ArrayAnterior, 1)).campo13 = rdc.Item("tpPensao").Value
                rdc.MoveNext()
            End While

            Me.trgMovimento.Rows = VB6ArrayMethods.UBound6(LocMovimento, 1)
        End If

        If iErro Then
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        Else
            ' Save and delete availability comes from the permission checks run against the form.
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        End If

        ' Walks back from the last row to the highest-indexed row whose inPago is not "N" and
        ' flags every row up to it with "S". Example: inPago N, S, N gives X = 2, so rows 1 and 2
        ' get "S" and row 3 keeps its flag. With no rows the loop does not run.
        For X = VB6ArrayMethods.UBound6(LocMovimento, 1) To 1 Step -1
            If LocMovimento(X).campo10 <> "N" Then
                For i = 1 To X
                    LocMovimento(i).campo11 = "S"
                Next
                Exit For
            End If
        Next


        IncluiNovaLinha()
        ' The count is read again after IncluiNovaLinha, so the grid matches whatever that call
        ' left in LocMovimento.
        Me.trgMovimento.Rows = VB6ArrayMethods.UBound6(LocMovimento, 1)
    End Sub
End Class
