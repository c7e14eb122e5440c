' Builds one K250 line for the MANAD export from the current employee row in snpFuncionario and
' appends it to a work table. It reads the assignment history, the cargo's CBO code, the
' calculation bases loaded by LeituraBase and the dependant counts loaded by LeDep. Fields are
' joined with LocSeparador in a fixed order. The first part of the line, up to the payment date,
' becomes the record key in locchave. The full line is saved in LocRegistro_250 and inserted with
' the employee's identifiers and the competence date dtDe.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary

Partial Friend Class frmMANADGeracao
    Inherits frmBase

    Private Sub Gera_K250(ByVal parFolha13 As Boolean)
        Try

            ' Every field added below ends with LocSeparador except the last (the PS base), so the
            ' field count depends on the order of these steps.
            locRegistro = "K250" & LocSeparador.Value

            If chkIncluirTomador.Value <> 0 Then

                ' Looks for assignments (HistoricoCedencia) of this matricula/contract that
                ' overlap the selected period. The only effect of the result is which zero-padding
                ' width is used for the company number before its first 8 characters are taken.
                glbSQL = "Select EntidadeExterna.cdEntidade, EntidadeExterna.nmEntidade, EntidadeExterna.nrInscricao "
                glbSQL = glbSQL & " from HistoricoCedencia, EntidadeExterna "
                glbSQL = glbSQL & " where EntidadeExterna.cdEntidade = HistoricoCedencia.cdEntidade"
                glbSQL = glbSQL & " and inPagamento = 0"
                glbSQL = glbSQL & " AND inCedido = 0"
                glbSQL = glbSQL & " AND HistoricoCedencia.cdMatricula = " & snpFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " AND HistoricoCedencia.sqContrato = " & snpFuncionario("sqContrato").Value

                ' The upper bound is one day short of a month after dtAte. For example, dtAte
                ' 03/01/2020 gives 04/01/2020 and then 03/31/2020, which is the last day of March
                ' only because dtAte is the 1st.
                glbSQL = glbSQL & " and ((HistoricoCedencia.DtInicio Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#" & _
                               " and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#" & _
                               ")"

                glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#" & _
                                    " and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#" & _
                                    ")"

                ' Open-ended assignments count when they started by the end of the month of dtDe,
                ' not dtAte.
                glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= #" & _
                                     Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy", 0, 0) & "#" & _
                                     ")"

                glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim >= #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#" & _
                                    " and HistoricoCedencia.DtInicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#))"

                glbSQL = glbSQL & " group by EntidadeExterna.cdEntidade,EntidadeExterna.nrInscricao, nmEntidade"
                glbSQL = glbSQL & " order by EntidadeExterna.cdEntidade,EntidadeExterna.nmEntidade"

                ' If the query fails, the sub exits before anything is written, so no K250 is
                ' produced for this employee.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpWork) Then Exit Sub

                If Not snpWork.EOF Then
                    ' With a matching assignment the company number is padded to 12 digits; in the
                    ' other two branches it is padded to 14. A 14-digit number is unaffected
                    ' either way. The 6-digit branch suffix comes from the first 6 characters of
                    ' NrInscricaoFilial.
                    locRegistro = locRegistro & Mid(Format6(snpFuncionario("NrInscricaoEmpresa").Value, "000000000000", 0, 0), 1, 8) &
                                                Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) &
                                                LocSeparador.Value
                Else
                    locRegistro = locRegistro & Mid(Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) &
                                                Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) &
                                                LocSeparador.Value
                End If

            Else
                locRegistro = locRegistro & Mid(Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) &
                                            Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) &
                                            LocSeparador.Value
            End If

            ' Maps the calculation type to its MANAD payroll-type code through locTabTipoFolha. An
            ' empty or zero result falls back to 6.
            glbItemSelect = BuscaDescricao(locTabTipoFolha, locTpCalculo, "cdTipoFolha", "cdTipoFolhaManard", "")
            If Val(CStr(glbItemSelect)) = 0 Then glbItemSelect = 6

            locRegistro = locRegistro & Format6(Val(CStr(glbItemSelect)), "0", 0, 0) & LocSeparador.Value

            If locGeraAgrupado = 1 Then

                ' In grouped output the lotação is prefixed with the company as 4 digits, e.g.
                ' company 7 and lotação "12" give "000712". This keeps codes distinct across
                ' companies.
                locRegistro = locRegistro & Format6(Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) & Trim(snpFuncionario("cdLotacao").Value) & LocSeparador.Value

            Else

                locRegistro = locRegistro & Trim(snpFuncionario("cdLotacao").Value) & LocSeparador.Value

            End If

            If locGeraAgrupado = 1 Then

                ' The same 4-digit company prefix keeps matricula/contract pairs from different
                ' companies apart.
                locRegistro = locRegistro & Format6(Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) & snpFuncionario("cdMatricula").Value & "/" & _
                              snpFuncionario("sqContrato").Value & LocSeparador.Value
            Else

                locRegistro = locRegistro & snpFuncionario("cdMatricula").Value & "/" & _
                              snpFuncionario("sqContrato").Value & LocSeparador.Value

            End If

            ' The 13th-salary run (types 6 or 7) writes "13" plus the year instead of a month.
            ' When the selection spans more than one month, locDtControle supplies the year or
            ' month instead of dtDe.
            If parFolha13 And (locTpCalculo = 6 Or locTpCalculo = 7) Then

                If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) Then
                    locRegistro = locRegistro & "13" & Year(locDtControle) & LocSeparador.Value
                Else
                    locRegistro = locRegistro & "13" & Year(dadosSelecaoFuncionario.dtDe) & LocSeparador.Value
                End If

            Else
                If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) Then
                    locRegistro = locRegistro & Format6(locDtControle, "MMYYYY", 0, 0) & LocSeparador.Value
                Else
                    locRegistro = locRegistro & Format6(dadosSelecaoFuncionario.dtDe, "MMYYYY", 0, 0) & LocSeparador.Value
                End If
            End If

            ' An empty payment date still emits the separator, so the field stays in place.
            If LocDtPagto <> "" Then
                locRegistro = locRegistro & Format6(LocDtPagto, "DDMMYYYY", 0, 0) & LocSeparador.Value
            Else
                locRegistro = locRegistro & LocSeparador.Value
            End If

            Call TiraEnter()

            ' The key is the line as built so far (up to the payment date), before the CBO and
            ' value fields are added.
            locchave.Value = locRegistro

            glbSQL = "SELECT A.cdCargo, B.cdGrupoCboCargo, B.CdCboCargo FROM "
            glbSQL = glbSQL & "Funcionario A, Cargo B "
            glbSQL = glbSQL & " Where A.CdMatricula = " & snpFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " and A.sqContrato = " & snpFuncionario("sqContrato").Value
            glbSQL = glbSQL & " And A.CdCargo = B.CdCargo"

            ' On failure the mouse pointer is reset and no record is inserted.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpWorkManard) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not snpWorkManard.EOF Then
                ' CBO code as 4-digit group plus 2-digit subcode. A cargo with no row leaves the
                ' field empty.
                locRegistro = locRegistro & Format6(snpWorkManard("cdGrupoCboCargo").Value, "0000", 0, 0) & Format6(snpWorkManard("cdCboCargo").Value, "00", 0, 0) & LocSeparador.Value
            Else
                locRegistro = locRegistro & LocSeparador.Value
            End If

            snpWorkManard.Close()

            locRegistro = locRegistro & Format6(snpFuncionario("cdAgenteNocivo").Value, "00", 0, 0) & LocSeparador.Value

            locRegistro = locRegistro & Trim(snpFuncionario("dsCargo").Value) & LocSeparador.Value

            '*** Leitura dos Valores da Rubrica Anterior
            LeituraBase(If(parFolha13 = True, locTpCalculo * -1, locTpCalculo))

            ' A 13th-salary line with both bases at zero is dropped: the sub exits before the
            ' insert and locValor is zeroed.
            If LocBaseIRRF = 0 And LocBasePS = 0 And parFolha13 = True Then
                locValor = 0
                Exit Sub
            End If

            LeDep(locTpCalculo)

            ' Zero or negative dependant counts are written as "0".
            If LocVlDepIR > 0 Then
                locRegistro = locRegistro & LocVlDepIR & LocSeparador.Value
            Else
                locRegistro = locRegistro & "0" & LocSeparador.Value
            End If

            If LocVlDepSF > 0 Then
                locRegistro = locRegistro & LocVlDepSF & LocSeparador.Value
            Else
                locRegistro = locRegistro & "0" & LocSeparador.Value
            End If

            If LocBaseIRRF > 0 Then
                locRegistro = locRegistro & Format6(LocBaseIRRF, "######0.00", 0, 0) & LocSeparador.Value
            Else
                ' Missing bases are written as the literal "0,00", with a comma as the decimal
                ' mark.
                locRegistro = locRegistro & "0,00" & LocSeparador.Value
            End If

            If LocBasePS > 0 Then
                locRegistro = locRegistro & Format6(LocBasePS, "######0.00", 0, 0)
            Else
                locRegistro = locRegistro & "0,00"
            End If

            ' Keeps this PS base in LocBasePSAnt once the line is complete.
            LocBasePSAnt = LocBasePS

            Call TiraEnter()

            LocRegistro_250 = locRegistro

            ' Text values are double-quoted after supDuplicaAspas doubles embedded quotes.
            ' NrInscricao is inserted as a bare 14-digit number and DtCompetencia as dtDe.
            glbSQL = " INSERT INTO " & locTabelaWorkManad1 & " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"
            glbSQL = glbSQL & "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia )  VALUES ( "
            glbSQL = glbSQL & """" & supDuplicaAspas(locchave.Value) & ""","
            glbSQL = glbSQL & """" & supDuplicaAspas("K250") & ""","
            glbSQL = glbSQL & snpFuncionario("cdMatricula").Value & ","
            glbSQL = glbSQL & snpFuncionario("sqContrato").Value & ","
            glbSQL = glbSQL & """" & supDuplicaAspas(locRegistro) & ""","
            glbSQL = glbSQL & Mid(Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) &
                                            Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) & ","
            glbSQL = glbSQL & snpFuncionario("cdPessoa").Value & ","
            glbSQL = glbSQL & """" & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & ""","
            glbSQL = glbSQL & "#" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ")"

            ' The insert's success flag is not acted on; the sub continues either way.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alterável, glbPlataforma) Then
            End If

        Catch ex As Exception
            ' Any exception is handed to supTrataErro, and the line may be left only partly built.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
