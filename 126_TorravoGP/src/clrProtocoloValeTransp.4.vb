' Builds the summary tables for a transport voucher protocol in three class-level Object arrays:
' glfResumoGeralLotacao, glfResumoLotacao and glfResumoEmpresa. In each array, a column is one
' record with seven rows: 1 tariff, 2 summed quantity, 3 company, 4 line, 5 lotação, 6 count of
' calls with pconta true, and 7 count of all calls. CarregaEmpresaParaResumo seeds one zeroed
' column per LinhaPeriodo row into all three arrays together, so their column indexes line up.
' CarregaArrayResumo then adds one entry's quantity into the matching column, or appends a new
' one. glfResumoEmpresa only grows during seeding, so the seeding must run first for company
' totals to be counted.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SUControls
Imports GP.Comum

Partial Public Class clrProtocoloValeTransp
    Inherits SUControlador

    ''' <summary>
    ''' The period code mask; its Text, passed through Val, filters the LinhaPeriodo query, so
    ''' non-numeric text becomes period 0.
    ''' </summary>
    Public WithEvents mskCdPeriodoTransp As ISUMask

    ''' <summary>
    ''' Adds PQtde to the record matching PLotacao, PEmpresa and pLinha. The search runs over
    ''' glfResumoGeralLotacao, and the same column index is then updated in glfResumoLotacao, so
    ''' both arrays must hold the same records in the same order. The company total is found
    ''' separately by company and line alone. Example: a matching column holds quantity 10 and call
    ''' count 2, and a call with PQtde 4 and pconta True leaves quantity 14, row 6 one higher and
    ''' call count 3.
    ''' </summary>
    Private Sub CarregaArrayResumo(ByVal PLotacao As Object, ByVal PEmpresa As Object, ByVal pLinha As Object, ByVal PTarifa As Object, ByVal PQtde As Object, ByVal pconta As Object)
        'modificdo 19/05/2005 - para no caso do empregado funcionario pegar a quantidade de transportados pela lotação efetivo.
        'Se não carregar a informação e Não achar ele carrega
        'Adiciona uma opção para selecionar se deseja gerar o protocolo de forma simplificada.
        'Caso seja não relaciona os empregados e colocará a quantidade de transportados por lotação efetivo. 25/08/2005
        Dim lfIndice As Short
        Dim lfFlag As Short
        Dim lfIndice1 As Short

        ' lfFlag becomes -1 when a matching column is updated. If it is still 0 after the search,
        ' a new column is appended.
        lfFlag = 0
        ' In simplified mode with the functional indicator checked and a code above zero, lotação
        ' is always compared in full and glfTamanhoMascara is ignored. The Else branch applies the
        ' mask instead.
        If optSimplificado.Value = True And chkInFuncional.Value = 1 And Val(mskcdIndicadorFuncional.Text) > 0 Then
            ' Columns are scanned from 1 upward, so column 0 of each array is never used as a
            ' record.
            For lfIndice = 1 To UBound6(glfResumoGeralLotacao, 2)
                If PLotacao = glfResumoGeralLotacao(5, lfIndice) And PEmpresa = glfResumoGeralLotacao(3, lfIndice) And pLinha = glfResumoGeralLotacao(4, lfIndice) Then
                    glfResumoGeralLotacao(2, lfIndice) = glfResumoGeralLotacao(2, lfIndice) + PQtde
                    If pconta Then
                        glfResumoGeralLotacao(6, lfIndice) = glfResumoGeralLotacao(6, lfIndice) + 1
                    End If
                    glfResumoGeralLotacao(7, lfIndice) = glfResumoGeralLotacao(7, lfIndice) + 1


                    ' This reuses lfIndice from the general array without its own search, which
                    ' only holds while the two lotação arrays stay parallel.
                    glfResumoLotacao(2, lfIndice) = glfResumoLotacao(2, lfIndice) + PQtde
                    If pconta Then
                        glfResumoLotacao(6, lfIndice) = glfResumoLotacao(6, lfIndice) + 1
                    End If
                    glfResumoLotacao(7, lfIndice) = glfResumoLotacao(7, lfIndice) + 1
                    lfFlag = -1

                    ' Only the first glfResumoEmpresa column with the same company and line is
                    ' updated. If there is no such column, the quantity is not counted at company
                    ' level.
                    For lfIndice1 = 1 To UBound6(glfResumoEmpresa, 2)
                        If PEmpresa = glfResumoEmpresa(3, lfIndice1) And pLinha = glfResumoEmpresa(4, lfIndice1) Then
                            glfResumoEmpresa(2, lfIndice1) = glfResumoEmpresa(2, lfIndice1) + PQtde
                            If pconta Then
                                glfResumoEmpresa(6, lfIndice1) = glfResumoEmpresa(6, lfIndice1) + 1
                            End If
                            glfResumoEmpresa(7, lfIndice1) = glfResumoEmpresa(7, lfIndice1) + 1
                            Exit For

                        End If
                    Next
                    Exit For
                End If
            Next
            'Não encontrou ele acrescenta no array e aumenta a quantidade.
            If lfFlag = 0 Then
                ' ReDim Preserve can only resize the last dimension, which is why records are
                ' columns in the second dimension. Row 6 of the new column is set only when pconta
                ' is true; otherwise it keeps the array's default value.
                ReDim Preserve glfResumoGeralLotacao(7, UBound6(glfResumoGeralLotacao, 2) + 1)
                glfResumoGeralLotacao(1, UBound6(glfResumoGeralLotacao, 2)) = PTarifa
                glfResumoGeralLotacao(2, UBound6(glfResumoGeralLotacao, 2)) = PQtde
                glfResumoGeralLotacao(3, UBound6(glfResumoGeralLotacao, 2)) = PEmpresa
                glfResumoGeralLotacao(4, UBound6(glfResumoGeralLotacao, 2)) = pLinha
                If pconta Then
                    glfResumoGeralLotacao(6, UBound6(glfResumoGeralLotacao, 2)) = 1
                End If
                glfResumoGeralLotacao(7, UBound6(glfResumoGeralLotacao, 2)) = 1
                glfResumoGeralLotacao(5, UBound6(glfResumoGeralLotacao, 2)) = PLotacao

                ReDim Preserve glfResumoLotacao(7, UBound6(glfResumoLotacao, 2) + 1)
                glfResumoLotacao(1, UBound6(glfResumoLotacao, 2)) = PTarifa
                glfResumoLotacao(2, UBound6(glfResumoLotacao, 2)) = PQtde
                glfResumoLotacao(3, UBound6(glfResumoLotacao, 2)) = PEmpresa
                glfResumoLotacao(4, UBound6(glfResumoLotacao, 2)) = pLinha
                If pconta Then
                    glfResumoLotacao(6, UBound6(glfResumoLotacao, 2)) = 1
                End If
                glfResumoLotacao(7, UBound6(glfResumoLotacao, 2)) = 1
                glfResumoLotacao(5, UBound6(glfResumoLotacao, 2)) = PLotacao
                For lfIndice1 = 1 To UBound6(glfResumoEmpresa, 2)
                    If PEmpresa = glfResumoEmpresa(3, lfIndice1) And pLinha = glfResumoEmpresa(4, lfIndice1) Then
                        glfResumoEmpresa(2, lfIndice1) = glfResumoEmpresa(2, lfIndice1) + PQtde
                        If pconta Then
                            glfResumoEmpresa(6, lfIndice1) = glfResumoEmpresa(6, lfIndice1) + 1
                        End If
                        glfResumoEmpresa(7, lfIndice1) = glfResumoEmpresa(7, lfIndice1) + 1
                        Exit For
                    End If
                Next

            End If
        Else
            ' Outside simplified mode, the same search runs, but the lotação key may be shortened
            ' by the mask length.
            For lfIndice = 1 To UBound6(glfResumoGeralLotacao, 2)
                If glfTamanhoMascara > 0 Then
                    ' With glfTamanhoMascara = 3, PLotacao "12345" is compared as "123", so every
                    ' lotação starting with "123" for the same company and line rolls into one
                    ' column.
                    If Left(PLotacao, glfTamanhoMascara) = glfResumoGeralLotacao(5, lfIndice) And PEmpresa = glfResumoGeralLotacao(3, lfIndice) And pLinha = glfResumoGeralLotacao(4, lfIndice) Then
                        glfResumoGeralLotacao(2, lfIndice) = glfResumoGeralLotacao(2, lfIndice) + PQtde
                        If pconta Then
                            glfResumoGeralLotacao(6, lfIndice) = glfResumoGeralLotacao(6, lfIndice) + 1
                        End If
                        glfResumoGeralLotacao(7, lfIndice) = glfResumoGeralLotacao(7, lfIndice) + 1


                        glfResumoLotacao(2, lfIndice) = glfResumoLotacao(2, lfIndice) + PQtde
                        If pconta Then
                            glfResumoLotacao(6, lfIndice) = glfResumoLotacao(6, lfIndice) + 1
                        End If
                        glfResumoLotacao(7, lfIndice) = glfResumoLotacao(7, lfIndice) + 1
                        lfFlag = -1

                        For lfIndice1 = 1 To UBound6(glfResumoEmpresa, 2)
                            If PEmpresa = glfResumoEmpresa(3, lfIndice1) And pLinha = glfResumoEmpresa(4, lfIndice1) Then
                                glfResumoEmpresa(2, lfIndice1) = glfResumoEmpresa(2, lfIndice1) + PQtde
                                If pconta Then
                                    glfResumoEmpresa(6, lfIndice1) = glfResumoEmpresa(6, lfIndice1) + 1
                                End If
                                glfResumoEmpresa(7, lfIndice1) = glfResumoEmpresa(7, lfIndice1) + 1
                                Exit For
                            End If
                        Next
                        Exit For
                    End If
                Else
                    ' With no mask length set, this behaves like the simplified branch and
                    ' compares the full lotação.
                    If PLotacao = glfResumoGeralLotacao(5, lfIndice) And PEmpresa = glfResumoGeralLotacao(3, lfIndice) And pLinha = glfResumoGeralLotacao(4, lfIndice) Then
                        glfResumoGeralLotacao(2, lfIndice) = glfResumoGeralLotacao(2, lfIndice) + PQtde
                        If pconta Then
                            glfResumoGeralLotacao(6, lfIndice) = glfResumoGeralLotacao(6, lfIndice) + 1
                        End If
                        glfResumoGeralLotacao(7, lfIndice) = glfResumoGeralLotacao(7, lfIndice) + 1


                        glfResumoLotacao(2, lfIndice) = glfResumoLotacao(2, lfIndice) + PQtde
                        If pconta Then
                            glfResumoLotacao(6, lfIndice) = glfResumoLotacao(6, lfIndice) + 1
                        End If
                        glfResumoLotacao(7, lfIndice) = glfResumoLotacao(7, lfIndice) + 1
                        lfFlag = -1

                        For lfIndice1 = 1 To UBound6(glfResumoEmpresa, 2)
                            If PEmpresa = glfResumoEmpresa(3, lfIndice1) And pLinha = glfResumoEmpresa(4, lfIndice1) Then
                                glfResumoEmpresa(2, lfIndice1) = glfResumoEmpresa(2, lfIndice1) + PQtde
                                If pconta Then
                                    glfResumoEmpresa(6, lfIndice1) = glfResumoEmpresa(6, lfIndice1) + 1
                                End If
                                glfResumoEmpresa(7, lfIndice1) = glfResumoEmpresa(7, lfIndice1) + 1
                                Exit For
                            End If
                        Next
                        Exit For
                    End If
                End If
            Next
            'Não encontrou ele acrescenta no array e aumenta a quantidade.
            If lfFlag = 0 Then
                ' The appended column stores the lotação shortened by the mask length when one is
                ' set, so later calls with the same prefix match it.
                ReDim Preserve glfResumoGeralLotacao(7, UBound6(glfResumoGeralLotacao, 2) + 1)
                glfResumoGeralLotacao(1, UBound6(glfResumoGeralLotacao, 2)) = PTarifa
                glfResumoGeralLotacao(2, UBound6(glfResumoGeralLotacao, 2)) = PQtde
                glfResumoGeralLotacao(3, UBound6(glfResumoGeralLotacao, 2)) = PEmpresa
                glfResumoGeralLotacao(4, UBound6(glfResumoGeralLotacao, 2)) = pLinha
                If pconta Then
                    glfResumoGeralLotacao(6, UBound6(glfResumoGeralLotacao, 2)) = 1
                End If
                glfResumoGeralLotacao(7, UBound6(glfResumoGeralLotacao, 2)) = 1
                ' The same shortening is applied to both lotação arrays, which keeps their row 5
                ' keys identical column by column.
                If glfTamanhoMascara > 0 Then
                    glfResumoGeralLotacao(5, UBound6(glfResumoGeralLotacao, 2)) = Left(PLotacao, glfTamanhoMascara)
                Else
                    glfResumoGeralLotacao(5, UBound6(glfResumoGeralLotacao, 2)) = PLotacao
                End If
                ReDim Preserve glfResumoLotacao(7, UBound6(glfResumoLotacao, 2) + 1)
                glfResumoLotacao(1, UBound6(glfResumoLotacao, 2)) = PTarifa
                glfResumoLotacao(2, UBound6(glfResumoLotacao, 2)) = PQtde
                glfResumoLotacao(3, UBound6(glfResumoLotacao, 2)) = PEmpresa
                glfResumoLotacao(4, UBound6(glfResumoLotacao, 2)) = pLinha
                If pconta Then
                    glfResumoLotacao(6, UBound6(glfResumoLotacao, 2)) = 1
                End If
                glfResumoLotacao(7, UBound6(glfResumoLotacao, 2)) = 1
                If glfTamanhoMascara > 0 Then
                    glfResumoLotacao(5, UBound6(glfResumoLotacao, 2)) = Left(PLotacao, glfTamanhoMascara)
                Else
                    glfResumoLotacao(5, UBound6(glfResumoLotacao, 2)) = PLotacao
                End If
                ' The new lotação column still feeds the existing company and line total. No
                ' company column is created here, so company totals depend on columns seeded
                ' earlier.
                For lfIndice1 = 1 To UBound6(glfResumoEmpresa, 2)
                    If PEmpresa = glfResumoEmpresa(3, lfIndice1) And pLinha = glfResumoEmpresa(4, lfIndice1) Then
                        glfResumoEmpresa(2, lfIndice1) = glfResumoEmpresa(2, lfIndice1) + PQtde
                        If pconta Then
                            glfResumoEmpresa(6, lfIndice1) = glfResumoEmpresa(6, lfIndice1) + 1
                        End If
                        glfResumoEmpresa(7, lfIndice1) = glfResumoEmpresa(7, lfIndice1) + 1
                        Exit For
                    End If
                Next


            End If

        End If
    End Sub


    ''' <summary>
    ''' Reads every LinhaPeriodo row for the chosen period and glfDtRef, and appends one column per
    ''' row to each of the three summary arrays. Each column gets that row's tariff, company, line
    ''' and lotação, with quantity and both counters set to 0. The arrays must already exist, since
    ''' UBound6 reads their second dimension before each append.
    ''' </summary>
    Private Sub CarregaEmpresaParaResumo()
        Dim lrsEmpresaResumo As DAORecordset
        Dim lfSQL As String

        Try
            ' The date is written as a #mm/dd/yyyy# literal, so the query uses Jet/Access date
            ' syntax. The ordering by lotação, company and line fixes the column order that all
            ' three arrays share.
            lfSQL = $"SELECT *
                    FROM LinhaPeriodo
                    WHERE CdPeriodoTransp = {Val(mskCdPeriodoTransp.Text)}
                        AND DtRefPeriodo = #{Format6(glfDtRef, "mm/dd/yyyy", 0, 0)}#
                    ORDER BY CdLotacao ASC, CdEmpresaTransp, CdLinhaTransp "

            ' If the recordset cannot be opened or is empty, the sub leaves without changing the
            ' arrays. The Finally block still runs, and it checks for Nothing before closing.
            If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, lrsEmpresaResumo) Then Exit Sub
            If lrsEmpresaResumo.EOF Then Exit Sub

            Do While Not lrsEmpresaResumo.EOF


                ' All three arrays are appended in the same loop pass, which keeps the index
                ' alignment that CarregaArrayResumo relies on between the two lotação arrays.
                ReDim Preserve glfResumoLotacao(7, UBound6(glfResumoLotacao, 2) + 1)

                glfResumoLotacao(1, UBound6(glfResumoLotacao, 2)) = lrsEmpresaResumo!VlTarifa.Value
                glfResumoLotacao(2, UBound6(glfResumoLotacao, 2)) = 0
                glfResumoLotacao(3, UBound6(glfResumoLotacao, 2)) = lrsEmpresaResumo!CdEmpresaTransp.Value
                glfResumoLotacao(4, UBound6(glfResumoLotacao, 2)) = lrsEmpresaResumo!CdLinhaTransp.Value
                glfResumoLotacao(5, UBound6(glfResumoLotacao, 2)) = lrsEmpresaResumo!cdLotacao.Value
                glfResumoLotacao(6, UBound6(glfResumoLotacao, 2)) = 0
                glfResumoLotacao(7, UBound6(glfResumoLotacao, 2)) = 0

                ReDim Preserve glfResumoGeralLotacao(7, UBound6(glfResumoGeralLotacao, 2) + 1)

                glfResumoGeralLotacao(1, UBound6(glfResumoGeralLotacao, 2)) = lrsEmpresaResumo!VlTarifa.Value
                glfResumoGeralLotacao(2, UBound6(glfResumoGeralLotacao, 2)) = 0
                glfResumoGeralLotacao(3, UBound6(glfResumoGeralLotacao, 2)) = lrsEmpresaResumo!CdEmpresaTransp.Value
                glfResumoGeralLotacao(4, UBound6(glfResumoGeralLotacao, 2)) = lrsEmpresaResumo!CdLinhaTransp.Value
                glfResumoGeralLotacao(5, UBound6(glfResumoGeralLotacao, 2)) = lrsEmpresaResumo!cdLotacao.Value
                glfResumoGeralLotacao(6, UBound6(glfResumoGeralLotacao, 2)) = 0
                glfResumoGeralLotacao(7, UBound6(glfResumoGeralLotacao, 2)) = 0

                ' Each LinhaPeriodo row also gets its own company column, so the same company and
                ' line may appear in several columns. CarregaArrayResumo updates only the first of
                ' these.
                ReDim Preserve glfResumoEmpresa(7, UBound6(glfResumoEmpresa, 2) + 1)

                glfResumoEmpresa(1, UBound6(glfResumoEmpresa, 2)) = lrsEmpresaResumo!VlTarifa.Value
                glfResumoEmpresa(2, UBound6(glfResumoEmpresa, 2)) = 0
                glfResumoEmpresa(3, UBound6(glfResumoEmpresa, 2)) = lrsEmpresaResumo!CdEmpresaTransp.Value
                glfResumoEmpresa(4, UBound6(glfResumoEmpresa, 2)) = lrsEmpresaResumo!CdLinhaTransp.Value
                glfResumoEmpresa(5, UBound6(glfResumoEmpresa, 2)) = lrsEmpresaResumo!cdLotacao.Value
                glfResumoEmpresa(6, UBound6(glfResumoEmpresa, 2)) = 0
                glfResumoEmpresa(7, UBound6(glfResumoEmpresa, 2)) = 0

                lrsEmpresaResumo.MoveNext()

            Loop
        Finally
            ' The recordset is closed whether the loop ends normally, leaves early or throws.
            If lrsEmpresaResumo IsNot Nothing Then
                lrsEmpresaResumo.Close()
            End If
        End Try

    End Sub

End Class
