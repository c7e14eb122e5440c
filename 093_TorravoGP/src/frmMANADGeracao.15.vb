' Builds one MANAD K300 line for the employee and contract row that snpFuncionario currently
' points at, and stores it in a work table. Gera_K300 appends separator-terminated fields to the
' shared locRegistro, reading module-level values that it never sets itself: locValor,
' loctpCategoria, locinBaseIRRF, locinBasePS, locverbaant, locEmpresaAtual, locGeraAgrupado and
' locDtControle. The part of the line up to the rubrica code is copied into locchave as the row
' key. Value and tax-incidence fields follow, and the complete line is kept in LocRegistro_300 and
' inserted into the table named by locTabelaWorkManad1.
Imports SULibrary
Imports VBLibrary

Partial Friend Class frmMANADGeracao
    Inherits frmBase

    '*******************************************************************************
    '*                                                                             *
    '* Tipo.........: Sub                                                          *
    '*                                                                             *
    '* Objetivo.....: Geração do Arquivo para o Registro K300                      *
    '*                                                                             *
    '*                                                                             *
    '* Chamada......: Por Rotina : Gera_Arquivo;                                   *
    '*                                                                             *
    '* Parametros...:                                                              *
    '*                                                                             *
    '*******************************************************************************

    Private Sub Gera_K300(ByVal parFolha13 As Boolean)
        ' Field order matters because the line is positional: K300, establishment number, folha
        ' type, lotação, matrícula/contract, competence, rubrica, value, category, IRRF base, then
        ' INSS base. LocSeparador follows every field except the last.
        Try

            'Levantando o Registro K300
            locRegistro = "K300" & LocSeparador.Value

            'Tomador
            If chkIncluirTomador.Value <> 0 Then
                'localizando o tomador na tabela "Histórico da cedencia"
                glbSQL = "Select EntidadeExterna.cdEntidade, EntidadeExterna.nmEntidade, EntidadeExterna.nrInscricao "
                ' The tomador lookup keeps only HistoricoCedencia rows with inPagamento and
                ' inCedido both 0 for this matrícula and contract. The group by collapses
                ' duplicate entities to one row each.
                glbSQL = glbSQL & " from HistoricoCedencia, EntidadeExterna "
                glbSQL = glbSQL & " where EntidadeExterna.cdEntidade = HistoricoCedencia.cdEntidade"
                glbSQL = glbSQL & " and inPagamento = 0"
                glbSQL = glbSQL & " AND inCedido = 0"
                glbSQL = glbSQL & " AND HistoricoCedencia.cdMatricula = " & snpFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " AND HistoricoCedencia.sqContrato = " & snpFuncionario("sqContrato").Value
                ' The window ends one day before the date one month after dtAte, e.g. dtAte
                ' 01/03/2024 gives 31/03/2024. A cession matches if it starts or ends in the
                ' window, is open-ended and started by the end of dtDe's month, or spans the
                ' window. Dates use Jet #mm/dd/yyyy# literals.
                glbSQL = glbSQL & " and ((HistoricoCedencia.DtInicio Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy") & "#)"
                glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy") & "#)"
                glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy") & "#)"
                glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy") & "#))"
                glbSQL = glbSQL & " group by EntidadeExterna.cdEntidade,EntidadeExterna.nrInscricao, nmEntidade"
                glbSQL = glbSQL & " order by EntidadeExterna.cdEntidade,EntidadeExterna.nmEntidade"
                ' A failed query leaves the sub silently, with locRegistro half built and no row
                ' inserted.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.rsSnapshot, glbPlataforma, snpWork) Then Exit Sub

                'Se o tomador existir, pega-se CNPJ
                '---------------------------------------------------------------------------------------
                'Inicio
                'Alterando para não buscar o CNPJ do tomador, ISSo no manad deverá ser sempre
                'do cliente.
                '---------------------------------------------------------------------------------------
                If Not snpWork.EOF Then
                    ' With a tomador row, the company number is padded to 12 digits instead of 14
                    ' before its first eight characters are taken. The client's own number is used
                    ' either way, e.g. 345678000190 gives "34567800" here but "00345678" with the
                    ' 14-digit mask.
                    locRegistro = locRegistro & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "000000000000"), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000") & LocSeparador.Value
                Else
                    locRegistro = locRegistro & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000"), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000") & LocSeparador.Value
                End If
                '---------------------------------------------------------------------------------------
                'Não havendo tomador atribui-se CNPJ do Cliente
                '---------------------------------------------------------------------------------------
            Else
                locRegistro = locRegistro & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000"), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000") & LocSeparador.Value
            End If
            'Final
            '---------------------------------------------------------------------------------------

            'Ano/Mês ou Ano/13o Salario
            glbItemSelect = BuscaDescricao(locTabTipoFolha, locTpCalculo, "cdTipoFolha", "cdTipoFolhaManard", "")
            ' Val returns 0 when BuscaDescricao finds no mapping or returns non-numeric text, so
            ' type 6 becomes the fallback.
            If Val(CStr(glbItemSelect)) = 0 Then
                glbItemSelect = 6 'uInss
            End If

            ' The "0" mask prints the code with no padding, e.g. 6 becomes "6".
            locRegistro = locRegistro & VB6Methods.Format6(Val(CStr(glbItemSelect)), "0") & LocSeparador.Value

            'Identificacao do estabelecimento
            'No caso de pagamento em conjunto acrescentar código da empresa
            If (locGeraAgrupado = 1) Then
                ' Grouped generation prefixes the company code padded to four digits, e.g. company
                ' 7 and lotação "A12" give "0007A12".
                locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(locEmpresaAtual, "0000"), "@@@@") & Trim(snpFuncionario("cdLotacao").Value) & LocSeparador.Value
            Else
                locRegistro = locRegistro & Trim(snpFuncionario("cdLotacao").Value) & LocSeparador.Value
            End If

            'Proc. 31139 e 27511
            '"Em conjunto" o Q001 está vindo com a Matrícula repetida em vários códigos para vários funcionários
            ' - Passou a enviar como pedem que enviar - Matrícula do Funcionário/Sequencia do Contrato

            If (locGeraAgrupado = 1) Then
                ' The same four-digit prefix keeps matrículas from different companies distinct,
                ' e.g. "0007" & "123/1" gives "0007123/1".
                locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(locEmpresaAtual, "0000"), "@@@@") &
                              snpFuncionario("cdMatricula").Value & "/" & snpFuncionario("sqContrato").Value & LocSeparador.Value
            Else
                'PROC-4222 - esse campo tem que ser no padrão Matricula / Sequencia
                locRegistro = locRegistro & snpFuncionario("cdMatricula").Value & "/" & snpFuncionario("sqContrato").Value & LocSeparador.Value
            End If
            'FIM Alteração Proc. 31139 e 27511

            If parFolha13 Then
                ' When dtDe and dtAte fall in different months, the year comes from locDtControle
                ' rather than from the selection start.
                If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") Then
                    ' A 13th-salary competence is "13" followed by the year, e.g. "132024".
                    locRegistro = locRegistro & "13" & Year(locDtControle) & LocSeparador.Value
                Else
                    locRegistro = locRegistro & "13" & Year(dadosSelecaoFuncionario.dtDe) & LocSeparador.Value
                End If
            Else
                If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") Then
                    ' A monthly competence is two-digit month plus four-digit year, e.g. March
                    ' 2024 gives "032024".
                    locRegistro = locRegistro & VB6Methods.Format6(locDtControle, "MMYYYY") & LocSeparador.Value
                Else
                    locRegistro = locRegistro & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "MMYYYY") & LocSeparador.Value
                End If
            End If

            'Código da Rubrica
            If locverbaant = 0 Then
                ' This writes back to the shared locverbaant, so the default 4 persists after the
                ' call.
                locverbaant = 4 'Salario
            End If
            ' funVerificaVerba's result is appended unchanged as the rubrica code.
            locAuxVerba = funVerificaVerba(locEmpresaAtual, locverbaant, "")
            locRegistro = locRegistro & locAuxVerba & LocSeparador.Value

            '+++ Gravando a chave para o vetor K100 +++
            TiraEnter()
            ' locchave holds everything up to and including the rubrica field. It later becomes
            ' cdChave in the insert, so lines that share these fields share a key.
            locchave.Value = locRegistro
            ' For a 13th salary with a zero value the key is still recorded, but no value is
            ' appended, LocRegistro_300 is not updated and nothing is inserted.
            If locValor = 0 And parFolha13 Then
                Exit Sub
            End If

            ' The mask keeps two decimals and at least one integer digit, e.g. 1234.5 gives
            ' "1234.50" and 0 gives "0.00".
            locRegistro = locRegistro & VB6Methods.Format6(locValor, "######0.00") & LocSeparador.Value

            ' Category codes are rewritten in the shared loctpCategoria itself, so V stays P and F
            ' stays O after this call.
            If loctpCategoria = "V" Then
                loctpCategoria = "P"
            End If

            If loctpCategoria = "F" Then
                loctpCategoria = "O"
            End If

            locRegistro = locRegistro & loctpCategoria & LocSeparador.Value

            If Trim(locinBaseIRRF) <> "" Then
                ' Stored codes are shifted down by one except two special cases: "0" gives 9, "9"
                ' gives 3 and "2" gives 1. Non-numeric text evaluates to 0 and so gives 9.
                Select Case Val(locinBaseIRRF)
                    Case 0
                        locRegistro = locRegistro & "9" & LocSeparador.Value
                    Case 9
                        locRegistro = locRegistro & "3" & LocSeparador.Value
                    Case Else
                        locRegistro = locRegistro & Val(locinBaseIRRF) - 1 & LocSeparador.Value
                End Select
            Else
                ' A blank IRRF base still emits its separator so the following INSS field keeps
                ' its position.
                locRegistro = locRegistro & LocSeparador.Value
            End If

            '----------------------------------------------------------------------------------------------------
            'PROC-8652 - Quando na simulação do calculo o item "Verba p/ base de INSS" =
            'não pagou INSS", então enviar campo 9, ao invés de 0, para o Manad
            '----------------------------------------------------------------------------------------------------
            If Trim(locinBasePS) <> "" Then
                ' This is the last field and has no trailing separator. A stored 0 becomes 9 and
                ' any other value n becomes n-1, e.g. "3" gives 2.
                If Val(locinBasePS) = 0 Then
                    locRegistro = locRegistro & "9"
                Else
                    locRegistro = locRegistro & Val(locinBasePS) - 1
                End If
            Else
                ' With a blank INSS base nothing is appended, so the line ends with the IRRF
                ' field's separator.
                locRegistro = locRegistro
            End If

            TiraEnter()
            ' LocRegistro_300 keeps the full line, whereas locchave kept only the prefix.
            LocRegistro_300 = locRegistro

            'Gravando na Work do manad
            glbSQL = " INSERT INTO " & locTabelaWorkManad1 & " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"
            glbSQL = glbSQL & "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia )  VALUES ( "

            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locchave.Value) & Chr(34) & ","
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas("K300") & Chr(34) & ","
            glbSQL = glbSQL & snpFuncionario("cdMatricula").Value & ","
            glbSQL = glbSQL & snpFuncionario("sqContrato").Value & ","
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locRegistro) & Chr(34) & ","
            ' NrInscricao always uses the 14-digit padding, regardless of whether a tomador row
            ' was found above.
            glbSQL = glbSQL & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000"), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000") & ","
            glbSQL = glbSQL & snpFuncionario("cdPessoa").Value & "," & Chr(34) & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & Chr(34) & ","
            ' DtCompetencia is always dtDe, even when the competence field used locDtControle.
            glbSQL = glbSQL & "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#" & ")"

            ' The action query returns no recordset; on failure the sub exits without reporting
            ' beyond what supCreateRecordset does.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsActionQuery, glbPlataforma) Then Exit Sub
            'FIM - Gravando na Work do manad
        Catch ex As Exception
            ' Errors are passed to supTrataErro and not rethrown, so the caller carries on with
            ' whatever locRegistro and locchave hold.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
