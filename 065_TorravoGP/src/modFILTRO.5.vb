' Evaluates filter formula entries held in ArrayFormulaGerador against payroll rows from
' FichaFinanceira joined with Verba, and loads CadastroVariavel field definitions into TabBoletim.
' For each matching entry, BuscaValorFichaFiltro builds a query and runs it through
' supCreateRecordset, which fills the shared glbSnapShot. It then either takes a competence date
' from the rows or adds up a field with signs set by category and rectification flags. Slot 0 of
' ArrayFormulaGerador is reset on entry and holds the constant operation applied after the loop.
' Both routines reuse the module-level locSqlFiltro and glbSnapShot, so each recordset is closed
' before the next query is built.
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Module modFILTRO

    ''' <summary>
    ''' Returns a string: for codes 206, 120, 121, 118, 119 and 611 a competence date, for 371 a
    ''' month name, and for any other code the signed total as text. If a query fails it exits
    ''' before any return value is assigned.
    ''' </summary>
    Function BuscaValorFichaFiltro(ByVal FCampo As Object, ByVal FcdCampo As Object, ByVal FSequencia As Object, ByVal FTipoCalculo As Object, ByVal FSeqHabilitacao As Object, ByVal dadosSelecaoFuncionario As Seleciona) As String

        Dim locVlTotalizador As Double
        Dim locDtCompetencia As String
        Dim locMaxCompetencia As String
        Dim inCntForGer As Short
        Dim locSeqHabil As Short

        locDtCompetencia = ""
        locMaxCompetencia = ""

        locVlTotalizador = 0

        ' Clears the scratch slot so a constant from an earlier call cannot carry over, since the
        ' test further down only copies a constant while this slot is blank.
        ArrayFormulaGerador(0).inOperacaoConstante.Value = ""
        ArrayFormulaGerador(0).vlValorConstante = 0

        ' Starts at 1 because slot 0 is scratch. Every entry matching the code and sequence adds
        ' to the same running total, and only the date branch leaves the loop early.
        For inCntForGer = 1 To VB6ArrayMethods.UBound6(ArrayFormulaGerador, 1)

            ' For codes 206 and 371 the entry's own stored DtCompetencia is used as dd/mm/yyyy
            ' without any query, and the first match ends the search.
            If (ArrayFormulaGerador(inCntForGer).cdFormatacao = FcdCampo And ArrayFormulaGerador(inCntForGer).nrSequencia = FSequencia) And (FcdCampo = 206 Or FcdCampo = 371) Then

                locDtCompetencia = VB6Methods.Format6(ArrayFormulaGerador(inCntForGer).DtCompetencia, "dd/mm/yyyy", 0, 0)
                Exit For

            ElseIf ArrayFormulaGerador(inCntForGer).cdFormatacao = FcdCampo And ArrayFormulaGerador(inCntForGer).nrSequencia = FSequencia Then

                'FC-13694 Se for o Filtro de Variaveis vai buscar a sequencia das ferias considerando a data de inicio das ferias
                If FTipoCalculo = 3 Then
                    ' Reads the matricula and contract from the first ArraySnapshot row, so that
                    ' snapshot has to be loaded before this call.
                    locSeqHabil = BuscaSequenciaFerias(ArraySnapshot(0).Fields("cdMatricula").Value, ArraySnapshot(0).Fields("sqContrato").Value, dadosSelecaoFuncionario.dtDe)
                Else
                    locSeqHabil = FSeqHabilitacao
                End If


                locSqlFiltro = "SELECT FichaFinanceira.*, Verba.TpCategoria, Verba.dsVerba, Verba.dsAbreviada "
                locSqlFiltro = locSqlFiltro & " FROM FichaFinanceira, verba"
                locSqlFiltro = locSqlFiltro & " WHERE (cdMatricula = " & ArraySnapshot(0).Fields("cdMatricula").Value
                locSqlFiltro = locSqlFiltro & " AND sqContrato = " & ArraySnapshot(0).Fields("sqContrato").Value & ")"
                ' The IN list always holds FTipoCalculo and then extra types chosen by the
                ' selection's tpCalculo. For example, FTipoCalculo 1 with selection 131 gives "in
                ' (1 , 1 , 5, 6, 7 )", where the repeated 1 does not change the result.
                locSqlFiltro = locSqlFiltro & " AND tpCalculo in (" & FTipoCalculo
                If dadosSelecaoFuncionario.tpCalculo = 31 Then locSqlFiltro = locSqlFiltro & " , 5, 6, 7"
                If dadosSelecaoFuncionario.tpCalculo = 100 Then locSqlFiltro = locSqlFiltro & " , 1 "

                If dadosSelecaoFuncionario.tpCalculo = 131 Then locSqlFiltro = locSqlFiltro & " , 1 , 5, 6, 7 "

                locSqlFiltro = locSqlFiltro & " ) "

                locSqlFiltro = locSqlFiltro & " AND sqHabilitacao = " & locSeqHabil
                locSqlFiltro = locSqlFiltro & " AND Fichafinanceira.cdVerba = " & ArrayFormulaGerador(inCntForGer).cdVerba
                locSqlFiltro = locSqlFiltro & " AND FichaFinanceira.cdVerba = Verba.cdVerba"
                ' Modes 97, 98 and 99 cover the first day of dtDe's month through the first day of
                ' dtAte's month. With dtDe in March and dtAte in May, the range runs from 1 March
                ' to 1 May. Mode 98 sorts newest first, and any other value matches the entry's
                ' exact competence. The date literals use Access-style #mm/dd/yyyy#.
                Select Case ArrayFormulaGerador(inCntForGer).nrMes
                    Case 99
                        locSqlFiltro = locSqlFiltro & " AND dtCompetencia between #" & VB6Methods.Format6("01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6("01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                        locSqlFiltro = locSqlFiltro & " ORDER BY dtCompetencia"
                    Case 97
                        locSqlFiltro = locSqlFiltro & " AND dtCompetencia between #" & VB6Methods.Format6("01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6("01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                        locSqlFiltro = locSqlFiltro & " ORDER BY dtCompetencia"
                    Case 98
                        locSqlFiltro = locSqlFiltro & " AND dtCompetencia between #" & VB6Methods.Format6("01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6("01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                        locSqlFiltro = locSqlFiltro & " ORDER BY dtCompetencia Desc"
                    Case Else
                        locSqlFiltro = locSqlFiltro & " AND dtCompetencia = #" & VB6Methods.Format6(ArrayFormulaGerador(inCntForGer).DtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                End Select

                If Not supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBReadOnly, glbPlataforma) Then
                    Exit Function
                End If

                If Not glbSnapShot.EOF Then

                    ' The first row's competence becomes the reference: the earliest for 97 and
                    ' the latest for 98, while in the exact-date mode every row shares it.
                    locMaxCompetencia = glbSnapShot("DtCompetencia").Value

                End If

                Do While Not glbSnapShot.EOF
                    ' Date codes take the requested field from the first row only and sum nothing.
                    ' If no row comes back, locDtCompetencia keeps its earlier value.
                    If FcdCampo = 371 Or FcdCampo = 206 Or FcdCampo = 120 Or FcdCampo = 121 Or FcdCampo = 118 Or FcdCampo = 119 Or FcdCampo = 611 Then
                        locDtCompetencia = glbSnapShot(FCampo).Value
                        Exit Do
                    Else

                        ' For 97, 98 and exact-date mode, summing stops at the first row whose
                        ' competence differs from the reference, so 97 sums only the earliest
                        ' month and 98 only the latest. Mode 99 sums every row in the range.
                        Select Case ArrayFormulaGerador(inCntForGer).nrMes
                            Case 97
                                If locMaxCompetencia <> glbSnapShot("DtCompetencia").Value Then
                                    Exit Do
                                End If
                            Case 98
                                If locMaxCompetencia <> glbSnapShot("DtCompetencia").Value Then
                                    Exit Do
                                End If
                            Case 99
                            Case Else
                                If locMaxCompetencia <> glbSnapShot("DtCompetencia").Value Then
                                    Exit Do
                                End If
                        End Select

                        ' Rows whose field is not numeric are skipped but still advance the
                        ' cursor.
                        If VB6Methods.IsNumeric6(glbSnapShot(FCampo).Value) Then
                            ' Sign rules: for categories P, V and F, a rectification of "D"
                            ' reverses the entry's operation; for category D, a rectification of
                            ' "C" reverses it. Any other category or flag follows the operation as
                            ' is. Example: category D, flag C, operation "+" and a value of 100
                            ' lower the total by 100.
                            Select Case glbSnapShot("TpCategoria").Value
                                Case "P", "V"
                                    Select Case glbSnapShot("inRetificacao").Value
                                        Case "C"
                                            If ArrayFormulaGerador(inCntForGer).inOperacao.Value = "+" Then
                                                locVlTotalizador = locVlTotalizador + glbSnapShot(FCampo).Value
                                            Else
                                                locVlTotalizador = locVlTotalizador - glbSnapShot(FCampo).Value
                                            End If
                                        Case "D"
                                            If ArrayFormulaGerador(inCntForGer).inOperacao.Value = "+" Then
                                                locVlTotalizador = locVlTotalizador - glbSnapShot(FCampo).Value
                                            Else
                                                locVlTotalizador = locVlTotalizador + glbSnapShot(FCampo).Value
                                            End If
                                        Case Else
                                            If ArrayFormulaGerador(inCntForGer).inOperacao.Value = "+" Then
                                                locVlTotalizador = locVlTotalizador + glbSnapShot(FCampo).Value
                                            Else
                                                locVlTotalizador = locVlTotalizador - glbSnapShot(FCampo).Value
                                            End If
                                    End Select
                                Case "D"
                                    Select Case glbSnapShot("inRetificacao").Value
                                        Case "C"
                                            If ArrayFormulaGerador(inCntForGer).inOperacao.Value = "+" Then
                                                locVlTotalizador = locVlTotalizador - glbSnapShot(FCampo).Value
                                            Else
                                                locVlTotalizador = locVlTotalizador + glbSnapShot(FCampo).Value
                                            End If
                                        Case "D"
                                            If ArrayFormulaGerador(inCntForGer).inOperacao.Value = "+" Then
                                                locVlTotalizador = locVlTotalizador + glbSnapShot(FCampo).Value
                                            Else
                                                locVlTotalizador = locVlTotalizador - glbSnapShot(FCampo).Value
                                            End If
                                        Case Else
                                            If ArrayFormulaGerador(inCntForGer).inOperacao.Value = "+" Then
                                                locVlTotalizador = locVlTotalizador + glbSnapShot(FCampo).Value
                                            Else
                                                locVlTotalizador = locVlTotalizador - glbSnapShot(FCampo).Value
                                            End If
                                    End Select
                                Case "F"
                                    Select Case glbSnapShot("inRetificacao").Value
                                        Case "C"
                                            If ArrayFormulaGerador(inCntForGer).inOperacao.Value = "+" Then
                                                locVlTotalizador = locVlTotalizador + glbSnapShot(FCampo).Value
                                            Else
                                                locVlTotalizador = locVlTotalizador - glbSnapShot(FCampo).Value
                                            End If
                                        Case "D"
                                            If ArrayFormulaGerador(inCntForGer).inOperacao.Value = "+" Then
                                                locVlTotalizador = locVlTotalizador - glbSnapShot(FCampo).Value
                                            Else
                                                locVlTotalizador = locVlTotalizador + glbSnapShot(FCampo).Value
                                            End If
                                        Case Else
                                            If ArrayFormulaGerador(inCntForGer).inOperacao.Value = "+" Then
                                                locVlTotalizador = locVlTotalizador + glbSnapShot(FCampo).Value
                                            Else
                                                locVlTotalizador = locVlTotalizador - glbSnapShot(FCampo).Value
                                            End If
                                    End Select
                                Case Else
                                    If ArrayFormulaGerador(inCntForGer).inOperacao.Value = "+" Then
                                        locVlTotalizador = locVlTotalizador + glbSnapShot(FCampo).Value
                                    Else
                                        locVlTotalizador = locVlTotalizador - glbSnapShot(FCampo).Value
                                    End If
                            End Select

                            ' For vlMensal the running total goes through TruncaDecimal after
                            ' every row, not once at the end, so the result can differ from
                            ' truncating the final sum.
                            If FCampo = "vlMensal" Then
                                locVlTotalizador = TruncaDecimal(locVlTotalizador, 2)
                            End If

                        End If
                    End If

                    glbSnapShot.MoveNext()
                Loop
                ' Closing here matters because the next matching entry reopens glbSnapShot with a
                ' new query.
                glbSnapShot.Close()

                ' Only the first matching entry whose constant operation is not blank is kept. Any
                ' later entries' constants are ignored.
                If Trim(ArrayFormulaGerador(0).inOperacaoConstante.Value) = "" Then
                    ArrayFormulaGerador(0).inOperacaoConstante.Value = ArrayFormulaGerador(inCntForGer).inOperacaoConstante.Value
                    ArrayFormulaGerador(0).vlValorConstante = ArrayFormulaGerador(inCntForGer).vlValorConstante
                End If

            End If

        Next

        ' When no date was found, the first day of dtAte's month is used. The month number then
        ' selects a 9-character slice of the padded names. Month 3 starts at (3-1)*9+1 = 19 and
        ' gives "Março" with its trailing spaces kept.
        If FcdCampo = 371 Then
            If locDtCompetencia = "" Then
                locDtCompetencia = "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
            End If
            locDtCompetencia = Mid("Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ", (VB6Methods.Format6(locDtCompetencia, "mm", 0, 0) - 1) * 9 + 1, 9)
        End If

        ' The six non-371 date codes return the raw field value as read, which is empty when no
        ' entry matched or no row was returned.
        If FcdCampo = 206 Or FcdCampo = 120 Or FcdCampo = 121 Or FcdCampo = 371 Or FcdCampo = 118 Or FcdCampo = 119 Or FcdCampo = 611 Then
            BuscaValorFichaFiltro = locDtCompetencia
        Else
            ' The stored constant is applied once to the whole total, after all entries are
            ' summed. An operator outside these four leaves the total unchanged. CStr formats the
            ' number with the current culture.
            If ArrayFormulaGerador(0).inOperacaoConstante.Value <> "" Then
                Select Case ArrayFormulaGerador(0).inOperacaoConstante.Value
                    Case "+"
                        locVlTotalizador = locVlTotalizador + ArrayFormulaGerador(0).vlValorConstante
                    Case "-"
                        locVlTotalizador = locVlTotalizador - ArrayFormulaGerador(0).vlValorConstante
                    Case "/"
                        locVlTotalizador = locVlTotalizador / ArrayFormulaGerador(0).vlValorConstante
                    Case "*"
                        locVlTotalizador = locVlTotalizador * ArrayFormulaGerador(0).vlValorConstante
                End Select

                BuscaValorFichaFiltro = CStr(locVlTotalizador)
            Else
                BuscaValorFichaFiltro = CStr(locVlTotalizador)
            End If
        End If

    End Function

    ''' <summary>
    ''' For each ArrayVariavel index from 1 whose inTipoChave is 1 or 2, loads the Var_CampoBoletim
    ''' rows whose cdTipoCadastro equals that index, in nrCampoBoletim order. It appends one
    ''' TabBoletim entry per row.
    ''' </summary>
    Sub CarregaCamposCadastroVariavel()

        Dim locIndice As Short

        For locIndice = 1 To VB6ArrayMethods.UBound6(ArrayVariavel, 1)
            If ArrayVariavel(locIndice).inTipoChave = 1 Or ArrayVariavel(locIndice).inTipoChave = 2 Then
                locSqlFiltro = "Select * from Var_CampoBoletim where cdTipoCadastro = " & locIndice
                locSqlFiltro = locSqlFiltro & " order by nrCampoBoletim"

                ' A failed query skips that index silently and the loop goes on to the next one.
                If supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBReadOnly, glbPlataforma) Then
                    Do While Not glbSnapShot.EOF
                        ' Grows the array by one and writes to the new last slot, keeping earlier
                        ' entries. Calling the routine twice therefore appends the same fields
                        ' again.
                        ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
                        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = glbSnapShot("nrCampoBoletim").Value
                        ' Prefixes the screen label with the index, so index 2 and label X become
                        ' "2 - X". The same index is also stored in nrTabelaVariavel.
                        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = locIndice & " - " & glbSnapShot("dsLabelTela").Value
                        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CadastroVariavel"
                        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = glbSnapShot("tpCampo").Value
                        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = glbSnapShot("vlTamanhoCampo").Value
                        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = glbSnapShot("vlDecimaisCampo").Value
                        ' Every loaded field is marked with idRepeticao "S" and table name
                        ' "CadastroVariavel", whatever the row holds.
                        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).idRepeticao = "S"
                        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrTabelaVariavel = locIndice

                        glbSnapShot.MoveNext()
                    Loop
                    glbSnapShot.Close()
                End If
            End If
        Next locIndice

    End Sub

End Module
