' Two calculation routines share module-level globals such as glcDataCalculo and the database
' connections. One turns a person's matrícula and contract pairs into an OR-joined SQL filter on
' CD_MATRICULA and SQ_CONTRATO. Those pairs come from a named table, or, for calculation type 1,
' from FUNCIONARIO rows still active or terminated in the calculation month. The other reads the
' current employee's transport-voucher movements for the calculation date and totals spend,
' quantity and a discount percentage. It groups amounts by verba in arrays keyed by transport
' company code and writes them into arrayVerbaFicha through arrayVerbaApontador. Both need
' glcDataCalculo set first, and the second needs sncFuncionario positioned on the employee.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary

Partial Public Module modCALCULO


    ''' <summary>
    ''' Returns an empty string when no rows match. Example: rows (100,1) and (100,2) give " (
    ''' CD_MATRICULA = 100 AND SQ_CONTRATO = 1) OR  ( CD_MATRICULA = 100 AND SQ_CONTRATO = 2)".
    ''' Values are concatenated unquoted, so the fields must be numeric for the fragment to be valid
    ''' SQL.
    ''' </summary>
    Private Function RetornaStringMatriculasdaPessoaMultiContrato(codPessoa As Long, nomeTabela As String, cdTipoCalculo As Short) As String
        Dim strSql As String
        Dim recMatContr As New SULibrary.clsContainer

        ' Any type other than 1 reads distinct pairs from the caller-named table, sorted by
        ' matrícula then contract. nomeTabela is spliced in directly and must have codpessoa,
        ' CDMATRICULA and SQCONTRATO columns.
        If cdTipoCalculo <> 1 Then
            strSql = "Select DISTINCT CDMATRICULA, SQCONTRATO FROM  " & nomeTabela
            strSql = strSql & " Where codpessoa = " & codPessoa
            strSql = strSql & " ORDER BY CDMATRICULA,SQCONTRATO"
        Else
            ' Type 1 ignores nomeTabela and keeps FUNCIONARIO rows with no termination date or one
            ' in the same month and year as glcDataCalculo. The same mm/dd/yyyy text fills both
            ' placeholders, so a contract terminated earlier in the calculation month is kept and
            ' one terminated the month before is dropped.
            Dim slcRefDesc As String = VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0)
            strSql = String.Format("SELECT FUNC.CDMATRICULA, FUNC.SQCONTRATO FROM FUNCIONARIO AS FUNC WITH(NOLOCK) WHERE FUNC.CDPESSOA = {0} AND 
                  ((FUNC.DTRESCISAO IS NULL)  OR  (MONTH(FUNC.DTRESCISAO) = MONTH('{1}') AND YEAR(FUNC.DTRESCISAO) = YEAR('{2}')))",
                  codPessoa, slcRefDesc, slcRefDesc)
        End If

        With recMatContr

            .LoadFromSQL(strSql, glbDatabaseEmpresaODBC, 0, False)
            .MoveFirst()

            ' strSql is reused as the result accumulator once the query has run. Clearing it here
            ' lets the Trim6 test detect the first pair and skip the leading OR.
            strSql = ""
            Do While Not .EOF
                If VB6VariantMethods.Trim6(strSql) <> "" Then
                    strSql = strSql & " OR "
                End If
                strSql = strSql & " ( CD_MATRICULA = " & .Fields("CDMATRICULA").AsString & " AND SQ_CONTRATO = " & .Fields("SQCONTRATO").AsString & ")"

                .MoveNext()
            Loop

        End With

        recMatContr = Nothing

        Return strSql
    End Function

    ''' <summary>
    ''' Does nothing unless the employee's TemValeTransp flag is nonzero, and writes nothing to the
    ''' ficha unless total spend is positive. Running totals live in module-level globals:
    ''' glcValorAux sums VlGasto, glcValorAux2 sums non-null QtTotal, and glcValorAux1 holds the
    ''' discount percentage of the last row read. snpWork is also shared, not local.
    ''' </summary>
    Public Sub MovtoTemValeTransp()
        Dim iCont As Short
        Dim iContMaior As Short
        Dim arrayCdEmpresaTransp(,) As Double
        Dim arrayCdVerbaDesc(,) As Double
        Dim snpWork2 As DAORecordset

        'Verifica se o funcionario possui vale transporte
        'Se possuir efetua as regras do calculo

        If sncFuncionario("TemValeTransp").Value <> 0 Then
            ' Both arrays start as indices 0..2 by 0..0, and only the second dimension grows,
            ' since ReDim Preserve can resize only the last one. Column n belongs to transport
            ' company code n. Row 1 holds a verba code and row 2 an amount, and column 0 is never
            ' filled.
            ReDim arrayCdEmpresaTransp(2, 0)
            ReDim arrayCdVerbaDesc(2, 0)
            glbSQL = "Select InstalacaoValeTransporte.PcValeTransporte,InstalacaoValeTransporte.cdLotacao, MovimentoTransporte.nrVersaoCalculo, "
            glbSQL = glbSQL & " MovimentoTransporte.inSentido, MovimentoTransporte.vlGasto, MovimentoTransporte.cdVerba, MovimentoTransporte.CdEmpresaTransp, MovimentoTransporte.cdVerbaDesconto, "
            glbSQL = glbSQL & " MovimentoTransporte.qtdiascalculado, MovimentoTransporte.qtdiasinformado, "
            glbSQL = glbSQL & " MovimentoTransporte.qtValesPorDia, MovimentoTransporte.qtDiasDescontados, "
            glbSQL = glbSQL & " MovimentoTransporte.qtMensal, MovimentoTransporte.qtMensalInformado, "
            glbSQL = glbSQL & " MovimentoTransporte.qtExtra, MovimentoTransporte.qtExtraInformado, MovimentoTransporte.qtTotal "
            glbSQL = glbSQL & " From MovimentoTransporte, FuncionarioLinha, InstalacaoValeTransporte"
            glbSQL = glbSQL & (" Where ((MovimentoTransporte.cdMatricula =" & sncFuncionario("cdMatricula").Value)
            glbSQL = glbSQL & (" and MovimentoTransporte.sqContrato =" & sncFuncionario("Sqcontrato").Value & ")")
            glbSQL = glbSQL & " and ((MovimentoTransporte.cdMatricula = FuncionarioLinha.cdMatricula) "
            glbSQL = glbSQL & " and (MovimentoTransporte.sqContrato = FuncionarioLinha.sqContrato) "
            glbSQL = glbSQL & " and (MovimentoTransporte.CdEmpresaTransp = FuncionarioLinha.CdEmpresaTransp) "
            glbSQL = glbSQL & " and (MovimentoTransporte.CdLinhaTransp = FuncionarioLinha.CdLinhaTransp) "
            glbSQL = glbSQL & " and (MovimentoTransporte.cdLotacao = FuncionarioLinha.cdLotacao)) "
            ' Dates use #mm/dd/yyyy# literals, and this closing parenthesis ends the group opened
            ' after Where, so the cdLotacao join below sits outside it.
            glbSQL = glbSQL & " and MovimentoTransporte.dtRefDesconto = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " and (InstalacaoValeTransporte.cdLotacao = MovimentoTransporte.cdLotacao)"
            ' On failure the routine exits without touching the ficha.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub
            glcValorAux = 0 : glcValorAux2 = 0
            Do While Not snpWork.EOF
                glcValorAux = glcValorAux + snpWork("VlGasto").Value
                ' Rows whose lotação is blank or "0" fall back to the band table; otherwise the
                ' installation's PcValeTransporte is taken. Each row overwrites glcValorAux1, so
                ' the value after the loop comes from the last row.
                If Trim(snpWork("cdLotacao").Value) <> "" And Trim(snpWork("cdLotacao").Value) <> "0" Then
                    glcValorAux1 = snpWork("PcValeTransporte").Value
                Else
                    ' The band is chosen by the employee's total qtValesPorDia for the calculation
                    ' date, matched between NroPercursosDe and NroPercursosAte. For example, a
                    ' total of 4 falls in a band 3 to 5. With no matching band the lowest-starting
                    ' band is used, and an empty table gives 0.
                    If Not supCreateRecordset("SELECT PercLimiteDesconto FROM InstalacaoValeTranspPercursos" & (" WHERE (SELECT SUM(qtValesPorDia) FROM MovimentoTransporte WHERE CdMatricula = " & sncFuncionario("cdMatricula").Value & " AND SqContrato = " & sncFuncionario("Sqcontrato").Value) & "           AND dtRefDesconto = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#)" & "       BETWEEN NroPercursosDe And NroPercursosAte", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork2) Then Exit Sub
                    If snpWork2.EOF Then
                        If Not supCreateRecordset("SELECT TOP 1 PercLimiteDesconto FROM InstalacaoValeTranspPercursos ORDER BY NroPercursosDe", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork2) Then Exit Sub
                        If snpWork2.EOF Then
                            glcValorAux1 = 0
                        Else
                            glcValorAux1 = snpWork2("PercLimiteDesconto").Value
                        End If
                    Else
                        glcValorAux1 = snpWork2("PercLimiteDesconto").Value
                    End If
                    snpWork2.Close()
                End If
                If Not IsNull(snpWork("QtTotal").Value) Then
                    glcValorAux2 = glcValorAux2 + snpWork("QtTotal").Value
                End If
                If snpWork("cdVerba").Value > 0 Then
                    ' On the first earning row the array is grown to CdEmpresaTransp columns, one
                    ' ReDim per step.
                    If VB6ArrayMethods.UBound6(arrayCdEmpresaTransp, 2) = 0 Then
                        For iCont = 1 To snpWork("CdEmpresaTransp").Value
                            ReDim Preserve arrayCdEmpresaTransp(2, VB6ArrayMethods.UBound6(arrayCdEmpresaTransp, 2) + 1)
                        Next
                    End If
                    ' iContMaior is a Short used as a found flag (False is 0, True is -1). A verba
                    ' already present in any column has this row's VlGasto added there, whatever
                    ' company it came from.
                    iContMaior = False
                    For iCont = 1 To VB6ArrayMethods.UBound6(arrayCdEmpresaTransp, 2)
                        If snpWork("cdVerba").Value = arrayCdEmpresaTransp(1, iCont) Then
                            arrayCdEmpresaTransp(2, iCont) = arrayCdEmpresaTransp(2, iCont) + snpWork("VlGasto").Value
                            iContMaior = True
                            Exit For
                        End If
                    Next
                    If iContMaior = False Then
                        ' The For bounds are fixed on entry, so each step adds one column from the
                        ' current bound through the code. Bound 2 and code 4 run three times and
                        ' leave bound 5, enough for column 4.
                        If snpWork("CdEmpresaTransp").Value > VB6ArrayMethods.UBound6(arrayCdEmpresaTransp, 2) Then
                            For iCont = VB6ArrayMethods.UBound6(arrayCdEmpresaTransp, 2) To snpWork("CdEmpresaTransp").Value
                                ReDim Preserve arrayCdEmpresaTransp(2, VB6ArrayMethods.UBound6(arrayCdEmpresaTransp, 2) + 1)
                            Next
                        End If
                        ' A new verba is stored in its company's column, replacing whatever verba
                        ' and amount that column held.
                        arrayCdEmpresaTransp(1, snpWork("CdEmpresaTransp").Value) = snpWork("cdVerba").Value
                        arrayCdEmpresaTransp(2, snpWork("CdEmpresaTransp").Value) = snpWork("VlGasto").Value
                    End If
                End If
                ' Discount verbas follow the same column layout, but only row 1 is filled; row 2
                ' keeps its initial zero.
                If snpWork("cdVerbaDesconto").Value > 0 Then
                    If VB6ArrayMethods.UBound6(arrayCdVerbaDesc, 2) = 0 Then
                        For iCont = 1 To snpWork("CdEmpresaTransp").Value
                            ReDim Preserve arrayCdVerbaDesc(2, VB6ArrayMethods.UBound6(arrayCdVerbaDesc, 2) + 1)
                        Next
                    End If
                    iContMaior = False
                    For iCont = 1 To VB6ArrayMethods.UBound6(arrayCdVerbaDesc, 2)
                        If snpWork("cdVerbaDesconto").Value = arrayCdVerbaDesc(1, iCont) Then
                            iContMaior = True
                            Exit For
                        End If
                    Next
                    If iContMaior = False Then
                        If snpWork("CdEmpresaTransp").Value > VB6ArrayMethods.UBound6(arrayCdVerbaDesc, 2) Then
                            For iCont = VB6ArrayMethods.UBound6(arrayCdVerbaDesc, 2) To snpWork("CdEmpresaTransp").Value
                                ReDim Preserve arrayCdVerbaDesc(2, VB6ArrayMethods.UBound6(arrayCdVerbaDesc, 2) + 1)
                            Next
                        End If
                        arrayCdVerbaDesc(1, snpWork("CdEmpresaTransp").Value) = snpWork("cdVerbaDesconto").Value
                    End If
                End If
                snpWork.MoveNext()
            Loop
            ' The verbas below are written only when total spend is positive. arrayVerbaApontador
            ' maps a verba code to its slot in arrayVerbaFicha.
            If glcValorAux > 0 Then
                If VB6ArrayMethods.UBound6(arrayCdEmpresaTransp, 2) > 0 Then
                    For iCont = 1 To VB6ArrayMethods.UBound6(arrayCdEmpresaTransp, 2)
                        If arrayCdEmpresaTransp(1, iCont) > 0 Then
                            ' Each earning verba gets its accumulated amount as both integral and
                            ' monthly value, and is flagged "S" to be saved and enabled.
                            arrayVerbaFicha(arrayVerbaApontador(arrayCdEmpresaTransp(1, iCont)).Apontador).vlIntegral = arrayCdEmpresaTransp(2, iCont)
                            arrayVerbaFicha(arrayVerbaApontador(arrayCdEmpresaTransp(1, iCont)).Apontador).vlMensal = arrayCdEmpresaTransp(2, iCont)
                            arrayVerbaFicha(arrayVerbaApontador(arrayCdEmpresaTransp(1, iCont)).Apontador).vlComplemento.Value = " "
                            arrayVerbaFicha(arrayVerbaApontador(arrayCdEmpresaTransp(1, iCont)).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(arrayCdEmpresaTransp(1, iCont)).Apontador).InHabilitadoMovto.Value = "S"
                        End If
                    Next
                End If
                If VB6ArrayMethods.UBound6(arrayCdVerbaDesc, 2) > 0 Then
                    For iCont = 1 To VB6ArrayMethods.UBound6(arrayCdVerbaDesc, 2)
                        If arrayCdVerbaDesc(1, iCont) > 0 Then
                            ' Discount verbas get row 2 of their column, which this routine leaves
                            ' at zero, with vlMensal 0.
                            arrayVerbaFicha(arrayVerbaApontador(arrayCdVerbaDesc(1, iCont)).Apontador).vlIntegral = arrayCdVerbaDesc(2, iCont)
                            arrayVerbaFicha(arrayVerbaApontador(arrayCdVerbaDesc(1, iCont)).Apontador).vlMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(arrayCdVerbaDesc(1, iCont)).Apontador).vlComplemento.Value = " "
                            arrayVerbaFicha(arrayVerbaApontador(arrayCdVerbaDesc(1, iCont)).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(arrayCdVerbaDesc(1, iCont)).Apontador).InHabilitadoMovto.Value = "S"
                        End If
                    Next
                End If
                ' Verba 1010 carries total spend with total quantity in vlComplemento; 1011 and
                ' 1012 carry only that quantity, with zero value.
                arrayVerbaFicha(arrayVerbaApontador(1010).Apontador).vlIntegral = glcValorAux
                arrayVerbaFicha(arrayVerbaApontador(1010).Apontador).vlComplemento.Value = glcValorAux2
                arrayVerbaFicha(arrayVerbaApontador(1010).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1010).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1011).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1011).Apontador).vlComplemento.Value = glcValorAux2
                arrayVerbaFicha(arrayVerbaApontador(1011).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1011).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1012).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1012).Apontador).vlComplemento.Value = glcValorAux2
                arrayVerbaFicha(arrayVerbaApontador(1012).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1012).Apontador).InHabilitadoMovto.Value = "S"
                ' Verba 1131 gets the last row's percentage with InHabilitadoMovto "I" when it is
                ' positive, or zero with "S" otherwise.
                If glcValorAux1 > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1131).Apontador).vlIntegral = glcValorAux1
                    arrayVerbaFicha(arrayVerbaApontador(1131).Apontador).vlAuxiliar = 0
                    arrayVerbaFicha(arrayVerbaApontador(1131).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1131).Apontador).InHabilitadoMovto.Value = "I"
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1131).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1131).Apontador).vlAuxiliar = 0
                    arrayVerbaFicha(arrayVerbaApontador(1131).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1131).Apontador).InHabilitadoMovto.Value = "S"
                End If
            End If
            ' Reached whether or not total spend was positive, so the recordset is closed in both
            ' cases.
            snpWork.Close()
        End If

    End Sub

End Module
