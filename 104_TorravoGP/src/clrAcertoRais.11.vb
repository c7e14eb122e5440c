' Writes one month's remuneration for a given matricula and contract into the report line held in
' locLinha, through supMontaLinha. The value comes from one of two sources. When chkSoAcerto is
' checked or locInAcerto is set, it reads RaisAcertoValor joined to the table named in
' LocNometabelaRAIS. Otherwise it reads that named table alone. The record is read into
' snpRaisValor, which is closed before a normal exit. The printed amount is a real value only when
' the month lies between the months of locDtInicioTrab and locdtFimTrab; otherwise, or when
' nothing is found, a zero amount is written.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports VBLibrary
Imports SULibrary

Partial Public Class clrAcertoRais
	Inherits SUControlador

    ''' <summary>
    ''' PMes is expected to be 1 to 12. Other values pass the column choice (they fall to the last
    ''' column) but match none of the month branches below, so a found record writes nothing for
    ''' them.
    ''' </summary>
    Private Sub MontaSalario(ByVal PMatricula As Double, ByVal PContrato As Short, ByVal PMes As Short)
        ' Start column passed to supMontaLinha. Months cycle through four columns spaced 15 apart,
        ' so each group of four months shares one output line layout.
        Dim lFonte As Short

        ' Example: PMes = 6 matches the second group, giving lFonte = 91. PMes = 12 falls to the
        ' Else branch and gets 121.
        If (PMes = 1 Or PMes = 5 Or PMes = 9) Then
            lFonte = 76
        ElseIf (PMes = 2 Or PMes = 6 Or PMes = 10) Then
            lFonte = 91
        ElseIf (PMes = 3 Or PMes = 7 Or PMes = 11) Then
            lFonte = 106
        Else
            lFonte = 121
        End If

        Dim sSQL As String
        ' Table name used to qualify cdMatricula and sqContrato in the WHERE clause. It must match
        ' the FROM source of whichever query is built.
        Dim AliasTabela As String
        ' The joined query is used when either the checkbox value is 1 or locInAcerto is True.
        ' Only when both are off does the plain table read below apply.
        If chkSoAcerto.Value = 1 Or locInAcerto Then
            sSQL = "" & vbNewLine
            sSQL = sSQL & "Select " & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.dtAnoBase," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.cdMatricula," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.sqContrato," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.CdPessoa," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlSalarioContratual," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlDecimoAdiantamento," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlDecimoFinal," & vbNewLine
            ' A negative monthly amount in RaisAcertoValor is replaced by the same month's column
            ' from the joined table. Zero and positive amounts from RaisAcertoValor are kept as
            ' they are. The same CASE pattern repeats for all twelve months, with placeholders {0}
            ' to {11}.
            sSQL = sSQL & "	CASE WHEN RaisAcertoValor.VlRemuneracaoMes1 < 0" & vbNewLine
            sSQL = sSQL & "		THEN {0}.VlRemuneracaoMes1" & vbNewLine
            sSQL = sSQL & "		ELSE RaisAcertoValor.VlRemuneracaoMes1" & vbNewLine
            sSQL = sSQL & "	END VlRemuneracaoMes1," & vbNewLine
            sSQL = sSQL & "	CASE WHEN RaisAcertoValor.VlRemuneracaoMes2 < 0" & vbNewLine
            sSQL = sSQL & "		THEN {1}.VlRemuneracaoMes2" & vbNewLine
            sSQL = sSQL & "		ELSE RaisAcertoValor.VlRemuneracaoMes2" & vbNewLine
            sSQL = sSQL & "	END VlRemuneracaoMes2," & vbNewLine
            sSQL = sSQL & "	CASE WHEN RaisAcertoValor.VlRemuneracaoMes3 < 0" & vbNewLine
            sSQL = sSQL & "		THEN {2}.VlRemuneracaoMes3" & vbNewLine
            sSQL = sSQL & "		ELSE RaisAcertoValor.VlRemuneracaoMes3" & vbNewLine
            sSQL = sSQL & "	END VlRemuneracaoMes3," & vbNewLine
            sSQL = sSQL & "	CASE WHEN RaisAcertoValor.VlRemuneracaoMes4 < 0" & vbNewLine
            sSQL = sSQL & "		THEN {3}.VlRemuneracaoMes4" & vbNewLine
            sSQL = sSQL & "		ELSE RaisAcertoValor.VlRemuneracaoMes4" & vbNewLine
            sSQL = sSQL & "	END VlRemuneracaoMes4," & vbNewLine
            sSQL = sSQL & "	CASE WHEN RaisAcertoValor.VlRemuneracaoMes5 < 0" & vbNewLine
            sSQL = sSQL & "		THEN {4}.VlRemuneracaoMes5" & vbNewLine
            sSQL = sSQL & "		ELSE RaisAcertoValor.VlRemuneracaoMes5" & vbNewLine
            sSQL = sSQL & "	END VlRemuneracaoMes5," & vbNewLine
            sSQL = sSQL & "	CASE WHEN RaisAcertoValor.VlRemuneracaoMes6 < 0" & vbNewLine
            sSQL = sSQL & "		THEN {5}.VlRemuneracaoMes6" & vbNewLine
            sSQL = sSQL & "		ELSE RaisAcertoValor.VlRemuneracaoMes6" & vbNewLine
            sSQL = sSQL & "	END VlRemuneracaoMes6," & vbNewLine
            sSQL = sSQL & "	CASE WHEN RaisAcertoValor.VlRemuneracaoMes7 < 0" & vbNewLine
            sSQL = sSQL & "		THEN {6}.VlRemuneracaoMes7" & vbNewLine
            sSQL = sSQL & "		ELSE RaisAcertoValor.VlRemuneracaoMes7" & vbNewLine
            sSQL = sSQL & "	END VlRemuneracaoMes7," & vbNewLine
            sSQL = sSQL & "	CASE WHEN RaisAcertoValor.VlRemuneracaoMes8 < 0" & vbNewLine
            sSQL = sSQL & "		THEN {7}.VlRemuneracaoMes8" & vbNewLine
            sSQL = sSQL & "		ELSE RaisAcertoValor.VlRemuneracaoMes8" & vbNewLine
            sSQL = sSQL & "	END VlRemuneracaoMes8," & vbNewLine
            sSQL = sSQL & "	CASE WHEN RaisAcertoValor.VlRemuneracaoMes9 < 0" & vbNewLine
            sSQL = sSQL & "		THEN {8}.VlRemuneracaoMes9" & vbNewLine
            sSQL = sSQL & "		ELSE RaisAcertoValor.VlRemuneracaoMes9" & vbNewLine
            sSQL = sSQL & "	END VlRemuneracaoMes9," & vbNewLine
            sSQL = sSQL & "	CASE WHEN RaisAcertoValor.VlRemuneracaoMes10 < 0" & vbNewLine
            sSQL = sSQL & "		THEN {9}.VlRemuneracaoMes10" & vbNewLine
            sSQL = sSQL & "		ELSE RaisAcertoValor.VlRemuneracaoMes10" & vbNewLine
            sSQL = sSQL & "	END VlRemuneracaoMes10," & vbNewLine
            sSQL = sSQL & "	CASE WHEN RaisAcertoValor.VlRemuneracaoMes11 < 0" & vbNewLine
            sSQL = sSQL & "		THEN {10}.VlRemuneracaoMes11" & vbNewLine
            sSQL = sSQL & "		ELSE RaisAcertoValor.VlRemuneracaoMes11" & vbNewLine
            sSQL = sSQL & "	END VlRemuneracaoMes11," & vbNewLine
            sSQL = sSQL & "	CASE WHEN RaisAcertoValor.VlRemuneracaoMes12 < 0" & vbNewLine
            sSQL = sSQL & "		THEN {11}.VlRemuneracaoMes12" & vbNewLine
            sSQL = sSQL & "		ELSE RaisAcertoValor.VlRemuneracaoMes12" & vbNewLine
            sSQL = sSQL & "	END VlRemuneracaoMes12," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlAvisoPrevio," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.MesAdiantamentoDecimo," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.MesDecimo," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.cdSindicato," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlFeriasIndenizadas," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlBancoHoras," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.qtBancoHoras," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlDissidioColetivo," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.qtDissidioColetivo," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlGratificacoes," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.qtGratificacoes," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlMultaRescisao," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlContAssociativa1," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlContAssociativa2," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlContSindical," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlContAssistencial," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlContConfederativa," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlHoras1," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlHoras2," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlHoras3," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlHoras4," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlHoras5," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlHoras6," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlHoras7," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlHoras8," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlHoras9," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlHoras10," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlHoras11," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.VlHoras12," & vbNewLine
            sSQL = sSQL & "	RaisAcertoValor.inSindicalizado" & vbNewLine
            sSQL = sSQL & "from RaisAcertoValor" & vbNewLine
            ' The join pairs rows on both matricula and contract number, so the fallback values
            ' come from the same contract's row in the named table.
            sSQL = sSQL & "	INNER JOIN {12} ON RaisAcertoValor.cdMatricula = {13}.cdMatricula " & vbNewLine
            sSQL = sSQL & "                                  AND RaisAcertoValor.sqContrato = {14}.sqContrato" & vbNewLine
            ' All fifteen placeholders, {0} through {14}, receive the same table name. The
            ' argument count must stay at fifteen; a placeholder without a matching argument makes
            ' String.Format throw.
            sSQL = String.Format(sSQL, LocNometabelaRAIS, LocNometabelaRAIS, LocNometabelaRAIS, LocNometabelaRAIS, LocNometabelaRAIS, LocNometabelaRAIS, LocNometabelaRAIS, LocNometabelaRAIS, LocNometabelaRAIS, LocNometabelaRAIS, LocNometabelaRAIS, LocNometabelaRAIS, LocNometabelaRAIS, LocNometabelaRAIS, LocNometabelaRAIS)
            ' Filters in this branch are applied to RaisAcertoValor's own key columns.
            AliasTabela = "RaisAcertoValor"
        Else
            ' Without the join, the named table is both the source and the filter alias, and all
            ' of its columns are returned.
            AliasTabela = LocNometabelaRAIS
            sSQL = "Select * from " & LocNometabelaRAIS
        End If

        ' The key values are inserted into the SQL text by String.Format rather than passed as
        ' parameters. PMatricula is a Double, so the WHERE text shows its default string form. For
        ' example, 1234 becomes "cdMatricula = 1234".
        sSQL = sSQL & String.Format(vbNewLine & "WHERE {0}.cdMatricula = {1}" & vbNewLine & "  and {2}.sqContrato = {3}", AliasTabela, PMatricula, AliasTabela, PContrato)

        ' The recordset is opened read-only into snpRaisValor. The numeric argument 128 and the
        ' database and platform globals are passed through as supCreateRecordset expects.
        If Not supCreateRecordset(sSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpRaisValor) Then
            ' If the query cannot be opened, the column still receives a zero amount so the line
            ' layout stays aligned. The method then exits before reaching snpRaisValor.Close.
            supMontaLinha(locLinha, "0,00", 12, "D", lFonte)
            Exit Sub
        Else
            ' Only the first returned row is read. If several rows match the key pair, the rest
            ' are ignored.
            If Not snpRaisValor.EOF Then
                ' Exactly one of the twelve blocks below matches PMes. Each block reads the
                ' VlRemuneracaoMes column of the same number.
                If PMes = 1 Then
                    ' Only month numbers are compared, not years. Example: a start date in March
                    ' and an end date in October give months 3 to 10. PMes = 2 then prints 0 and
                    ' PMes = 5 prints the stored value. If the end date's month is earlier than
                    ' the start date's month, no month passes and every month prints 0.
                    If (PMes >= Month(locDtInicioTrab) And PMes <= Month(locdtFimTrab)) Then
                        supMontaLinha(locLinha, VB6Methods.Format6(snpRaisValor.Item("VlRemuneracaoMes1").Value, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    Else
                        ' Months outside the working range are printed as zero through the same
                        ' format mask as real values, so both render alike.
                        supMontaLinha(locLinha, VB6Methods.Format6(0, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    End If
                End If
                If PMes = 2 Then
                    If (PMes >= Month(locDtInicioTrab) And PMes <= Month(locdtFimTrab)) Then
                        supMontaLinha(locLinha, VB6Methods.Format6(snpRaisValor.Item("VlRemuneracaoMes2").Value, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    Else
                        supMontaLinha(locLinha, VB6Methods.Format6(0, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    End If
                End If
                If PMes = 3 Then
                    If (PMes >= Month(locDtInicioTrab) And PMes <= Month(locdtFimTrab)) Then
                        supMontaLinha(locLinha, VB6Methods.Format6(snpRaisValor.Item("VlRemuneracaoMes3").Value, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    Else
                        supMontaLinha(locLinha, VB6Methods.Format6(0, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    End If
                End If
                If PMes = 4 Then
                    If (PMes >= Month(locDtInicioTrab) And PMes <= Month(locdtFimTrab)) Then
                        supMontaLinha(locLinha, VB6Methods.Format6(snpRaisValor.Item("VlRemuneracaoMes4").Value, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    Else
                        supMontaLinha(locLinha, VB6Methods.Format6(0, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    End If
                End If
                If PMes = 5 Then
                    If (PMes >= Month(locDtInicioTrab) And PMes <= Month(locdtFimTrab)) Then
                        supMontaLinha(locLinha, VB6Methods.Format6(snpRaisValor.Item("VlRemuneracaoMes5").Value, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    Else
                        supMontaLinha(locLinha, VB6Methods.Format6(0, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    End If
                End If
                If PMes = 6 Then
                    If (PMes >= Month(locDtInicioTrab) And PMes <= Month(locdtFimTrab)) Then
                        supMontaLinha(locLinha, VB6Methods.Format6(snpRaisValor.Item("VlRemuneracaoMes6").Value, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    Else
                        supMontaLinha(locLinha, VB6Methods.Format6(0, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    End If
                End If
                If PMes = 7 Then
                    If (PMes >= Month(locDtInicioTrab) And PMes <= Month(locdtFimTrab)) Then
                        supMontaLinha(locLinha, VB6Methods.Format6(snpRaisValor.Item("VlRemuneracaoMes7").Value, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    Else
                        supMontaLinha(locLinha, VB6Methods.Format6(0, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    End If
                End If
                If PMes = 8 Then
                    If (PMes >= Month(locDtInicioTrab) And PMes <= Month(locdtFimTrab)) Then
                        supMontaLinha(locLinha, VB6Methods.Format6(snpRaisValor.Item("VlRemuneracaoMes8").Value, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    Else
                        supMontaLinha(locLinha, VB6Methods.Format6(0, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    End If
                End If
                If PMes = 9 Then
                    If (PMes >= Month(locDtInicioTrab) And PMes <= Month(locdtFimTrab)) Then
                        supMontaLinha(locLinha, VB6Methods.Format6(snpRaisValor.Item("VlRemuneracaoMes9").Value, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    Else
                        supMontaLinha(locLinha, VB6Methods.Format6(0, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    End If
                End If
                If PMes = 10 Then
                    If (PMes >= Month(locDtInicioTrab) And PMes <= Month(locdtFimTrab)) Then
                        supMontaLinha(locLinha, VB6Methods.Format6(snpRaisValor.Item("VlRemuneracaoMes10").Value, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    Else
                        supMontaLinha(locLinha, VB6Methods.Format6(0, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    End If
                End If
                If PMes = 11 Then
                    If (PMes >= Month(locDtInicioTrab) And PMes <= Month(locdtFimTrab)) Then
                        supMontaLinha(locLinha, VB6Methods.Format6(snpRaisValor.Item("VlRemuneracaoMes11").Value, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    Else
                        supMontaLinha(locLinha, VB6Methods.Format6(0, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    End If
                End If
                ' The December block is the last branch. There is no fallback for a PMes outside 1
                ' to 12.
                If PMes = 12 Then
                    If (PMes >= Month(locDtInicioTrab) And PMes <= Month(locdtFimTrab)) Then
                        supMontaLinha(locLinha, VB6Methods.Format6(snpRaisValor.Item("VlRemuneracaoMes12").Value, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    Else
                        supMontaLinha(locLinha, VB6Methods.Format6(0, "#,###,##0.00", 0, 0), 12, "D", lFonte)
                    End If
                End If
            Else
                ' No row for this matricula and contract writes the same literal zero text as the
                ' failed-query path. That literal is written as is, not passed through Format6.
                supMontaLinha(locLinha, "0,00", 12, "D", lFonte)
            End If
        End If

        ' Closing the recordset here means snpRaisValor is free before the next call reuses it.
        ' This line is reached after both the found and the not-found cases.
        snpRaisValor.Close()
    End Sub


End Class
