' Writes one FichaFinanceiraHeader row for the employee and contract held in glfcdMatricula and
' glfSqcontrato, dated by glfDtInicioHistorico, so those fields and locServico must be filled
' before the call. zzzFFH_HEADER first checks that every field spliced into the SQL without quotes
' parses as a number, using zzzValorNumerico. It then asks zzzTemFichaFinanceiraHeader whether a
' header already exists, and builds an UPDATE or an INSERT from the same locServico values. The
' statement runs through supCreateRecordset, and the Boolean result reflects only that call.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports System.Globalization

Partial Public Class clsHistorico

    ''' <summary>
    ''' Returns False by default, and stays False if a numeric check fails or supCreateRecordset
    ''' does not give the expected result. Both branches write cdFilial as the constant 1 rather
    ''' than a locServico value.
    ''' </summary>
    Private Function zzzFFH_HEADER() As Boolean

        '-------------------------------------------------------------------------------------------
        ' FAZ O UPDATE NO HEADER
        '-------------------------------------------------------------------------------------------

        Dim strComando As String = ""
        ' Filled only on the INSERT path, from BuscaInformacaoFuncionario. The UPDATE path never
        ' touches dtAdmissao, so an existing row keeps its admission date.
        Dim dtaAdmissao As String = ""
        zzzFFH_HEADER = False

        ' Each field listed here is concatenated bare into the SQL in both branches, so it must be
        ' numeric. Text fields such as cdFuncaoCargo, tpPagamento, nrContaCC and DgContaCC are
        ' left out because they are quoted. Amounts and dates are also left out because they go
        ' through supConverteNumeroFormatoAmericano or IsDate6. A field added to either statement
        ' without quotes belongs in this list.
        For Each enuCampo As enuHeader In New enuHeader() {enuHeader.enuH_tpRegistro, enuHeader.enuH_cdCargo, enuHeader.enuH_nrNivelCargo,
                                                           enuHeader.enuH_cdMotivoCargo, enuHeader.enuH_cdLocalTrabalho, enuHeader.enuH_cdLocalContracheque,
                                                           enuHeader.enuH_cdEstruturaSalarial, enuHeader.enuH_cdGrupoFaixaSalarial, enuHeader.enuH_nrSequenciaFaixa,
                                                           enuHeader.enuH_cdMotivoSalario, enuHeader.enuH_cdVinculoEmpregaticio, enuHeader.enuH_cdGrupoFuncional,
                                                           enuHeader.enuH_nrBancoCC, enuHeader.enuH_nrAgenciaCC, enuHeader.enuH_tpContaCC,
                                                           enuHeader.enuH_cdAgenteNocivo}
            ' The first non-numeric field ends the function with False before any SQL is built or
            ' run. For example, a cdCargo of "12,5" fails under the invariant culture, and so does
            ' an empty value.
            If Not zzzValorNumerico(locServico(enuCampo)) Then
                Exit Function
            End If
        Next

        'OBJETIVO: AltERAÇÃO FICHA FINANCEIRA, ADICIONAR O HEADER

        If zzzTemFichaFinanceiraHeader(locServico(2)) Then

            ' The UPDATE sets every header column except the four key columns and dtAdmissao. The
            ' key columns reappear in the WHERE clause below.
            strComando = "UPDATE FichaFinanceiraHeader " &
                    "Set "
            strComando = strComando & " cdCargo = " & locServico(enuHeader.enuH_cdCargo)
            strComando = strComando & ",cdFuncaoCargo = """ & supDuplicaAspas(locServico(enuHeader.enuH_cdFuncaoCargo)) & """"
            strComando = strComando & ",nrNivelCargo = " & locServico(enuHeader.enuH_nrNivelCargo)
            strComando = strComando & ",cdMotivoCargo = " & locServico(enuHeader.enuH_cdMotivoCargo)
            strComando = strComando & ",cdFilial = 1 "
            strComando = strComando & ",cdLocalTrabalho = " & locServico(enuHeader.enuH_cdLocalTrabalho)
            strComando = strComando & ",cdLocalContraCheque = " & locServico(enuHeader.enuH_cdLocalContracheque)
            strComando = strComando & ",tpPagamento = """ & supDuplicaAspas(locServico(enuHeader.enuH_tpPagamento)) & """"
            strComando = strComando & ",cdEstruturaSalarial = " & locServico(enuHeader.enuH_cdEstruturaSalarial)
            strComando = strComando & ",cdGrupoFaixaSalarial = " & locServico(enuHeader.enuH_cdGrupoFaixaSalarial)
            strComando = strComando & ",nrSequenciaFaixa = " & locServico(enuHeader.enuH_nrSequenciaFaixa)
            ' Monetary and quotation values are not validated by the loop above. They are written
            ' exactly as supConverteNumeroFormatoAmericano returns them.
            strComando = strComando & ",vlSalarioFaixa = " & supConverteNumeroFormatoAmericano(locServico(enuHeader.enuH_vlSalarioFaixa))
            strComando = strComando & ",vlCotacaoIndicadorFaixa = " & supConverteNumeroFormatoAmericano(locServico(enuHeader.enuH_vlCotacaoIndicadorFaixa))
            strComando = strComando & ",dtInicioFaixa = "
            ' Each of the four date pairs follows one pattern. A value that IsDate6 accepts
            ' becomes a #month/day/year# literal, and anything else, including an empty value,
            ' writes NULL to the column.
            If IsDate6(locServico(enuHeader.enuH_dtInicioFaixa)) Then
                strComando = strComando & "#" & Format6(locServico(enuHeader.enuH_dtInicioFaixa), "mm/dd/yyyy", 0, 0) & "#"
            Else
                strComando = strComando & " NULL"
            End If
            strComando = strComando & ",dtFinalFaixa = "
            If IsDate6(locServico(enuHeader.enuH_dtFinalFaixa)) Then
                strComando = strComando & "#" & Format6(locServico(enuHeader.enuH_dtFinalFaixa), "mm/dd/yyyy", 0, 0) & "#"
            Else
                strComando = strComando & "NULL"
            End If
            strComando = strComando & ",vlSalarioFixo = " & supConverteNumeroFormatoAmericano(locServico(enuHeader.enuH_vlSalarioFixo))
            strComando = strComando & ",vlCotacaoIndicadorFixo = " & supConverteNumeroFormatoAmericano(locServico(enuHeader.enuH_vlCotacaoIndicadorFixo))
            strComando = strComando & ",dtInicioFixo = "
            If IsDate6(locServico(enuHeader.enuH_dtInicioFixo)) Then
                strComando = strComando & "#" & Format6(locServico(enuHeader.enuH_dtInicioFixo), "mm/dd/yyyy", 0, 0) & "#"
            Else
                strComando = strComando & "NULL"
            End If
            strComando = strComando & ",dtFinalFixo = "
            If IsDate6(locServico(enuHeader.enuH_dtFinalFixo)) Then
                strComando = strComando & "#" & Format6(locServico(enuHeader.enuH_dtFinalFixo), "mm/dd/yyyy", 0, 0) & "#"
            Else
                strComando = strComando & "NULL"
            End If
            strComando = strComando & ",cdMotivoSalario = " & locServico(enuHeader.enuH_cdMotivoSalario)
            strComando = strComando & ",cdVinculoEmpregaticio = " & locServico(enuHeader.enuH_cdVinculoEmpregaticio)
            strComando = strComando & ",cdGrupoFuncional = " & locServico(enuHeader.enuH_cdGrupoFuncional)
            strComando = strComando & ",nrBancoCC = " & locServico(enuHeader.enuH_nrBancoCC)
            strComando = strComando & ",nrAgenciaCC = " & locServico(enuHeader.enuH_nrAgenciaCC)
            strComando = strComando & ",nrContaCC = """ & supDuplicaAspas(locServico(enuHeader.enuH_nrContaCC)) & """"
            strComando = strComando & ",dgContaCC = """ & supDuplicaAspas(locServico(enuHeader.enuH_DgContaCC)) & """"
            strComando = strComando & ",tpContaCC = " & locServico(enuHeader.enuH_tpContaCC)
            strComando = strComando & ",cdAgenteNocivo = " & locServico(enuHeader.enuH_cdAgenteNocivo)
            ' dtGravacao always records the current time at the moment the statement is built,
            ' never a value from locServico.
            strComando = strComando & ",dtGravacao = #" & Format6(Now, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#"

            'Complementa o comando
            strComando = strComando & " WHERE cdMatricula = " & glfcdMatricula
            ' The WHERE clause must match the key written by the INSERT branch: matrícula,
            ' contract, tpRegistro, and dtCompetencia equal to glfDtInicioHistorico. If those
            ' drift apart, an UPDATE may touch no row even though zzzTemFichaFinanceiraHeader
            ' found one.
            strComando = strComando & " AND sqContrato = " & glfSqcontrato
            strComando = strComando & " AND tpRegistro = " & locServico(enuHeader.enuH_tpRegistro)
            strComando = strComando & " AND dtCompetencia = #" & Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"


            'Update no banco de dados
            If (Not supCreateRecordset(strComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuCreateSet, glbPlataforma)) = 0 Then
                ' True is set only when applying Not to the result of supCreateRecordset compares
                ' equal to 0. Any other outcome leaves the function False.
                zzzFFH_HEADER = True
            End If

        Else

            'Insert no banco de dados

            strComando = " INSERT INTO FichaFinanceiraHeader"
            ' The column list and the VALUES list below each hold 34 entries, matched by position.
            ' Adding, removing or reordering a column means changing both lists in step.
            strComando = strComando & " ("
            strComando = strComando & " cdMatricula,"
            strComando = strComando & " sqContrato,"
            strComando = strComando & " dtCompetencia,"
            strComando = strComando & " tpRegistro,"
            strComando = strComando & " dtAdmissao,"
            strComando = strComando & " cdCargo,"
            strComando = strComando & " cdFuncaoCargo,"
            strComando = strComando & " nrNivelCargo,"
            strComando = strComando & " cdMotivoCargo,"
            strComando = strComando & " cdFilial,"
            strComando = strComando & " cdLocalTrabalho,"
            strComando = strComando & " cdLocalContraCheque,"
            strComando = strComando & " tpPagamento,"
            strComando = strComando & " cdEstruturaSalarial,"
            strComando = strComando & " cdGrupoFaixaSalarial,"
            strComando = strComando & "  nrSequenciaFaixa,"
            strComando = strComando & " vlSalarioFaixa,"
            strComando = strComando & " vlCotacaoIndicadorFaixa,"
            strComando = strComando & " dtInicioFaixa,"
            strComando = strComando & " dtFinalFaixa,"
            strComando = strComando & " vlSalarioFixo,"
            strComando = strComando & " vlCotacaoIndicadorFixo,"
            strComando = strComando & " dtInicioFixo,"
            strComando = strComando & " dtFinalFixo,"
            strComando = strComando & " cdMotivoSalario,"
            strComando = strComando & " cdVinculoEmpregaticio,"
            strComando = strComando & " cdGrupoFuncional,"
            strComando = strComando & " nrBancoCC,"
            strComando = strComando & " nrAgenciaCC,"
            strComando = strComando & " nrContaCC,"
            strComando = strComando & " dgContaCC,"
            strComando = strComando & " tpContaCC,"
            strComando = strComando & " cdAgenteNocivo,"
            strComando = strComando & " dtGravacao"
            strComando = strComando & ") VALUES ( "
            strComando = strComando & glfcdMatricula & ","
            strComando = strComando & glfSqcontrato & ","
            ' dtCompetencia is taken from glfDtInicioHistorico, the same value the UPDATE branch
            ' uses to find the row.
            strComando = strComando & "#" & Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#" & ","
            strComando = strComando & locServico(enuHeader.enuH_tpRegistro) & ","
            ' The admission date is looked up for the same matrícula and contract. It is formatted
            ' without an IsDate6 check, unlike the other dates, so an unusable value is not turned
            ' into NULL here.
            dtaAdmissao = BuscaInformacaoFuncionario(glfcdMatricula, glfSqcontrato, "dtAdmissao")
            strComando = strComando & "#" & Format6(dtaAdmissao, "mm/dd/yyyy", 0, 0) & "#" & ","
            strComando = strComando & locServico(enuHeader.enuH_cdCargo) & ","
            strComando = strComando & "" & """" & supDuplicaAspas(locServico(enuHeader.enuH_cdFuncaoCargo)) & """" & ","
            strComando = strComando & locServico(enuHeader.enuH_nrNivelCargo) & ","
            strComando = strComando & locServico(enuHeader.enuH_cdMotivoCargo) & ","
            ' The literal 1 fills cdFilial, keeping the column position aligned with the same
            ' constant in the UPDATE branch.
            strComando = strComando & 1 & ","
            strComando = strComando & locServico(enuHeader.enuH_cdLocalTrabalho) & ","
            strComando = strComando & locServico(enuHeader.enuH_cdLocalContracheque) & ","
            strComando = strComando & "" & """" & supDuplicaAspas(locServico(enuHeader.enuH_tpPagamento)) & """" & ","
            strComando = strComando & locServico(enuHeader.enuH_cdEstruturaSalarial) & ","
            strComando = strComando & locServico(enuHeader.enuH_cdGrupoFaixaSalarial) & ","
            strComando = strComando & locServico(enuHeader.enuH_nrSequenciaFaixa) & ","
            strComando = strComando & supConverteNumeroFormatoAmericano(locServico(enuHeader.enuH_vlSalarioFaixa)) & ","
            strComando = strComando & supConverteNumeroFormatoAmericano(locServico(enuHeader.enuH_vlCotacaoIndicadorFaixa)) & ","
            ' The Faixa and Fixo dates each insert a NULL placeholder followed by a comma when the
            ' date is rejected. This keeps the value count at 34 whether or not a date is present.
            If IsDate6(locServico(enuHeader.enuH_dtInicioFaixa)) Then
                strComando = strComando & "#" & Format6(locServico(enuHeader.enuH_dtInicioFaixa), "mm/dd/yyyy", 0, 0) & "#" & ","
            Else
                strComando = strComando & " NULL" & ","
            End If
            If IsDate6(locServico(enuHeader.enuH_dtFinalFaixa)) Then
                strComando = strComando & "#" & Format6(locServico(enuHeader.enuH_dtFinalFaixa), "mm/dd/yyyy", 0, 0) & "#" & ","
            Else
                strComando = strComando & "NULL" & ","
            End If
            strComando = strComando & supConverteNumeroFormatoAmericano(locServico(enuHeader.enuH_vlSalarioFixo)) & ","
            strComando = strComando & supConverteNumeroFormatoAmericano(locServico(enuHeader.enuH_vlCotacaoIndicadorFixo)) & ","
            If IsDate6(locServico(enuHeader.enuH_dtInicioFixo)) Then
                strComando = strComando & "#" & Format6(locServico(enuHeader.enuH_dtInicioFixo), "mm/dd/yyyy", 0, 0) & "#" & ","
            Else
                strComando = strComando & "NULL" & ","
            End If
            If IsDate6(locServico(enuHeader.enuH_dtFinalFixo)) Then
                strComando = strComando & "#" & Format6(locServico(enuHeader.enuH_dtFinalFixo), "mm/dd/yyyy", 0, 0) & "#" & ","
            Else
                strComando = strComando & "NULL" & ","
            End If
            strComando = strComando & locServico(enuHeader.enuH_cdMotivoSalario) & ","
            strComando = strComando & locServico(enuHeader.enuH_cdVinculoEmpregaticio) & ","
            strComando = strComando & locServico(enuHeader.enuH_cdGrupoFuncional) & ","
            strComando = strComando & locServico(enuHeader.enuH_nrBancoCC) & ","
            strComando = strComando & locServico(enuHeader.enuH_nrAgenciaCC) & ","
            strComando = strComando & """" & supDuplicaAspas(locServico(enuHeader.enuH_nrContaCC)) & """" & ","
            strComando = strComando & """" & supDuplicaAspas(locServico(enuHeader.enuH_DgContaCC)) & """" & ","
            strComando = strComando & locServico(enuHeader.enuH_tpContaCC) & ","
            strComando = strComando & locServico(enuHeader.enuH_cdAgenteNocivo) & ","
            ' The closing parenthesis is attached here because dtGravacao is the last column in
            ' the list.
            strComando = strComando & "#" & Format6(Now, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#)"
            If (Not supCreateRecordset(strComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuCreateSet, glbPlataforma)) = 0 Then
                zzzFFH_HEADER = True
            End If

        End If

    End Function

    ''' <summary>
    ''' Reports whether objValor parses as a Decimal under the invariant culture. Allowed are
    ''' surrounding spaces, a leading sign and a "." decimal point, with no thousands separator,
    ''' currency symbol or exponent. For example, " -12.5 " passes, while "1,000", "12,5", "1e3" and
    ''' "" all fail.
    ''' </summary>
    Private Function zzzValorNumerico(ByVal objValor As Object) As Boolean
        Dim decValor As Decimal
        ' Nothing is mapped to an empty string rather than passed to CStr. Decimal.TryParse then
        ' fails on it, so a missing value counts as non-numeric.
        Dim strValor As String = If(objValor Is Nothing, "", CStr(objValor))
        ' The parsed Decimal in decValor is thrown away. Only the success flag matters to the
        ' caller.
        Return Decimal.TryParse(strValor, NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite Or NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, decValor)
    End Function


End Class
