' Writes one financial-record header per month for a contract movement, and inserts or updates
' bank-history rows for the contract held in the class's glf* globals.
' zzzGeraFFH_MovimentoContrato_GPCO walks the movement month by month, stopping at glbDtRef. For
' each month it gathers salary-band data, indicator quotations, the employment bond and
' cdAgenteNocivo, then passes them to zzzAtualizaFichaFinanceiraHeader. The two bank-history
' functions key their SQL on glfcdMatricula, glfSqcontrato and glfDtInicioHistorico, so those
' globals must be set before either is called. Each function signals failure by returning False,
' from a failed supCreateRecordset or from its error handler, and never raises.
Imports VBLibrary
Imports SULibrary

Partial Public Class clsHistorico

    ''' <summary>
    ''' Returns True only after every month in the range has been handled. The first failed query or
    ''' header call stops the loop and returns False. parcdVinculoEmpregaticio is ByRef, so a bond
    ''' found in one month is kept for later months and is handed back to the caller.
    ''' </summary>
    Private Function zzzGeraFFH_MovimentoContrato_GPCO(ByVal parCdFuncao, _
                                ByVal parnrNivelCargo, _
                                ByVal parcdFuncaoCargo, _
                                ByVal parcdLocal, _
                                ByVal parsqVaga, _
                                ByVal parcdMotivo, _
                                ByVal parnrFaixaSalarial, _
                                ByVal parnrFaixaSalarialLimite, _
                                ByVal parcdEstruturaSalarial, _
                                ByVal parcdGrupoFaixaSalarial, _
                                ByVal pardtInicio, _
                                ByVal PardtFim, _
                                ByVal parvlSalario, _
                                ByVal parVlSalarioAnterior, _
                                ByVal partpPagamentoFuncao, _
                                ByVal parcdSituacaoContrato, _
                                ByVal parcdMatriculaTitular, _
                                ByVal parsqContratoTitular, _
                                ByVal parinAvaliacao, _
                                ByVal parinSomenteBaseTpoServ, _
                                ByVal parcdTipoFerias, _
                                ByRef parcdVinculoEmpregaticio, _
                                ByVal parcdFundoPrevidencia, _
                                ByVal parnrInscricaoFundoPrev, _
                                ByVal pardtinicioFundoPrev, _
                                ByVal pardtFimFundoPrev, _
                                ByVal parcdLocalContraCheque) As Boolean
        ' rsTemp2 is a separate recordset used only for the bond lookup, so that query leaves the
        ' shared glbSnapShot used by the quotation queries alone.
        Dim dtCompetencia As String, rsTemp2 As DAORecordset
        ' These Object variables are zeroed each month and handed to
        ' zzzBuscaDadosHistoricoSalarialFaixa_Fixo; whatever they hold after that call is what the
        ' header receives.
        Dim vardtAdmissao As Object
        Dim varcdBanco As Object, varnrAgencia As Object, varnrContaCorrente As Object
        Dim vartpPensao As Object, varPercPensao As Object
        Dim vartpCarteira As Object
        Dim varSqNivelFaixaCategoria As Object
        '22571@89966, 26/01/2011, Inclusão do parâmetro parcdEstruturaSalarial, _
        'parcdGrupoFaixaSalarial na função zzzBuscaDadosHistoricoSalarialFaixa_Fixo caso contrário
        'ocorreria erro de parâmetros incorretos

        Dim varvlCotacaoMercadoINFLACAO As Decimal, varvlCotacaoMercadoBaseTpoServ As Decimal
        Dim varIndicadorINFLACAO As Object, varIndicadorBaseTpoServ As Object

        ' Any runtime error jumps to Trata_Erro, which leaves with the False assigned on the next
        ' line, so callers only ever see a Boolean.
        On Error GoTo Trata_Erro
        zzzGeraFFH_MovimentoContrato_GPCO = False
        ' Starts at pardtInicio and is replaced by day 01 of each processed month; if the loop
        ' body never runs it keeps pardtInicio.
        DataInicioHistorico = pardtInicio
        ' Both movement-date globals are emptied before the loop; the branch taken when verba 1294
        ' exists compares them, day for day, with pardtInicio and PardtFim.
        glfDtFimMovtoContrato = ""
        glfDtInicioMovtoContrato = ""


        dtCompetencia = pardtInicio
        ' Both sides are six-digit year-month strings, so text order matches calendar order,
        ' including across a change of year; the day part is ignored.
        While VB6Methods.Format6(dtCompetencia, "yyyymm", 0, 0) <= VB6Methods.Format6(PardtFim, "yyyymm", 0, 0)
            ' Months after glbDtRef are never processed, even when PardtFim is later: a
            ' January–December range with glbDtRef in June handles January to June only.
            If VB6Methods.Format6(dtCompetencia, "yyyymm", 0, 0) > VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) Then
                Exit While
            End If
            ' Always true here, because the opposite case has already left the loop above.
            If VB6Methods.Format6(dtCompetencia, "yyyymm", 0, 0) <= VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) Then
                ' Rebuilds the month as its first day, e.g. dtCompetencia on day 17 of month 05
                ' gives "01/05/" plus the year.
                DataInicioHistorico = VB6Methods.Format6("01/" & VB6Methods.Format6(dtCompetencia, "MM/YYYY", 0, 0), "dd/MM/YYYY", 0, 0)

                ' Resetting every output before the lookup stops values from the previous month
                ' carrying over if the lookup leaves some of them untouched.
                vardtAdmissao = 0
                varcdBanco = 0
                varnrAgencia = 0
                varnrContaCorrente = 0
                vartpPensao = 0
                varIndicadorINFLACAO = 0
                varIndicadorBaseTpoServ = 0
                varPercPensao = 0
                vartpCarteira = 0
                varSqNivelFaixaCategoria = 0

                varvlCotacaoMercadoINFLACAO = 0
                varvlCotacaoMercadoBaseTpoServ = 0

                ' Called with True and a literal 0 in one position; its return value is not
                ' checked, so the month continues with whatever the variables hold.
                zzzBuscaDadosHistoricoSalarialFaixa_Fixo(glfcdMatricula, glfSqcontrato, True, _
                                                        parCdFuncao, parnrNivelCargo, parnrFaixaSalarial, _
                                                        parcdGrupoFaixaSalarial, parcdEstruturaSalarial, _
                                                        vardtAdmissao, varcdBanco, varnrAgencia, _
                                                        varnrContaCorrente, 0, vartpPensao, varIndicadorINFLACAO, _
                                                        varIndicadorBaseTpoServ, varPercPensao, vartpCarteira, _
                                                        varSqNivelFaixaCategoria)

                ' Only a positive indicator is looked up. The query matches the exact day of
                ' dtCompetencia, not day 01, and if no Cotacao row exists the quotation stays 0.
                If varIndicadorINFLACAO > 0 Then
                    glbSQL = "Select * From Cotacao"
                    glbSQL = glbSQL & " Where cdIndicador = " & varIndicadorINFLACAO
                    glbSQL = glbSQL & " and DtCotacao = #" & VB6Methods.Format6(dtCompetencia, "mm/dd/yyyy", 0, 0) & "# "

                    ' supCreateRecordset in mode 2 fills the shared glbSnapShot; if it fails, the
                    ' function exits and returns False.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Function
                    If Not glbSnapShot.EOF Then
                        varvlCotacaoMercadoINFLACAO = glbSnapShot("VlCotacao").Value
                    End If
                    ' Closing here matters because the next quotation query reuses the same
                    ' glbSnapShot.
                    glbSnapShot.Close()
                Else
                    varvlCotacaoMercadoINFLACAO = 0
                End If

                ' Same lookup as above, for the indicator that feeds the header's
                ' base-time-of-service quotation.
                If varIndicadorBaseTpoServ > 0 Then
                    glbSQL = "Select * From Cotacao"
                    glbSQL = glbSQL & " Where cdIndicador = " & varIndicadorBaseTpoServ
                    glbSQL = glbSQL & " and DtCotacao = #" & VB6Methods.Format6(dtCompetencia, "mm/dd/yyyy", 0, 0) & "# "

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Function
                    If Not glbSnapShot.EOF Then
                        varvlCotacaoMercadoBaseTpoServ = glbSnapShot("VlCotacao").Value
                    End If
                    glbSnapShot.Close()
                Else
                    varvlCotacaoMercadoBaseTpoServ = 0
                End If

                ' Val turns an empty or non-numeric bond into 0, which triggers the lookup. Once a
                ' non-zero bond is found, later months skip this block.
                If Val(parcdVinculoEmpregaticio) = 0 Then
                    glbSQL = "Select cdVinculoEmpregaticio From FichaFinanceiraHeader "
                    glbSQL = glbSQL & " Where cdMatricula = " & glfcdMatricula
                    glbSQL = glbSQL & " and sqContrato = " & glfSqcontrato
                    ' The header lookup uses day 01 of the month and tpRegistro 0, unlike the
                    ' quotation lookup, which uses the exact day.
                    glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(dtCompetencia, "MM/YYYY", 0, 0), "mm/dd/yyyy", 0, 0) & "# "
                    glbSQL = glbSQL & " and tpRegistro = 0"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTemp2) Then Exit Function

                    If Not rsTemp2.EOF Then
                        parcdVinculoEmpregaticio = rsTemp2("cdVinculoEmpregaticio").Value
                    Else
                        ' Used when the month has no tpRegistro 0 header row: the bond is read
                        ' from the employee's own record instead.
                        parcdVinculoEmpregaticio = BuscaInformacaoFuncionario(glfcdMatricula, glfSqcontrato, "cdVinculoEmpregaticio")
                    End If
                    rsTemp2.Close()
                End If
                '57701@116240
                Dim intCdAgenteNocivo As Short
                ' Read again every month. The value is stored in a Short, so a result outside
                ' -32768..32767 raises an error and the function returns False.
                intCdAgenteNocivo = BuscaInformacaoFuncionario(glfcdMatricula, glfSqcontrato, "cdAgenteNocivo")


                '19/07/2013 - "Inclusao do Adiantamento 13. Salario" - Insercao das Verbas do 13 Salario na FFH - INICIO
                If Not zzzTemFichaFinanceira_Verba(1294) Then
                    ' When zzzTemFichaFinanceira_Verba(1294) is False, the header is built from
                    ' this month's lookups: vardtAdmissao, both quotations, pension, account,
                    ' bank, agency and card values, the bond and intCdAgenteNocivo. The literal 0
                    ' and -1 arguments are the same every month. Otherwise, one of the two
                    ' branches below sends the amounts from
                    ' zzzBuscaValorFichaFinanceira_Verba(1292) and (1288) in place of
                    ' vardtAdmissao and the pension value.
                    If Not zzzAtualizaFichaFinanceiraHeader(1, _
                                            parCdFuncao, _
                                            parcdFuncaoCargo, _
                                            parnrNivelCargo, _
                                            parcdMotivo, _
                                            0, _
                                            parcdLocal, _
                                            parcdLocalContraCheque, _
                                            parcdEstruturaSalarial, _
                                            parcdGrupoFaixaSalarial, _
                                            parnrFaixaSalarial, _
                                            partpPagamentoFuncao, _
                                            vardtAdmissao, _
                                            varvlCotacaoMercadoBaseTpoServ, _
                                            vartpPensao, _
                                            varPercPensao, _
                                            varnrContaCorrente, _
                                            varvlCotacaoMercadoINFLACAO, _
                                            varcdBanco, _
                                            varnrAgencia, _
                                            vartpCarteira, _
                                            parcdVinculoEmpregaticio, _
                                            0, _
                                            -1, _
                                            -1, _
                                            -1, _
                                            -1, _
                                            -1, _
                                            -1, _
                                            0, _
                                            intCdAgenteNocivo) Then
                        ' A failed header write ends the whole run with False; months already
                        ' written are not undone here.
                        Exit Function
                    Else
                        ' ProximoLote is the end of the month body, so this jump has the same
                        ' effect as falling through.
                        GoTo ProximoLote
                    End If
                Else
                    '06/02/2014 - Incluir o evento de 13o Salário no primeiro e segundo movimento somente #87878
                    If VB6Methods.Format6(glfDtInicioMovtoContrato, "YYYYMMDD", 0, 0) = VB6Methods.Format6(pardtInicio, "YYYYMMDD", 0, 0) And VB6Methods.Format6(glfDtFimMovtoContrato, "YYYYMMDD", 0, 0) = VB6Methods.Format6(PardtFim, "YYYYMMDD", 0, 0) Then

                        '28/10/2014 - Chamado #108874 - inclusão do campo intCdAgenteNocivo na inserção do movimento.
                        If Not zzzAtualizaFichaFinanceiraHeader(1, _
                                                parCdFuncao, _
                                                parcdFuncaoCargo, _
                                                parnrNivelCargo, _
                                                parcdMotivo, _
                                                0, _
                                                parcdLocal, _
                                                parcdLocalContraCheque, _
                                                parcdEstruturaSalarial, _
                                                parcdGrupoFaixaSalarial, _
                                                parnrFaixaSalarial, _
                                                partpPagamentoFuncao, _
                                                zzzBuscaValorFichaFinanceira_Verba(1292), _
                                                -1, _
                                                "01/" & VB6Methods.Format6(glfDtInicioHistorico, "mm/yyyy", 0, 0), _
                                                VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("M", 1, "01/" & VB6Methods.Format6(glfDtInicioHistorico, "mm/yyyy", 0, 0))), _
                                                zzzBuscaValorFichaFinanceira_Verba(1288), _
                                                -1, _
                                                "(Null Value)" & vbVerticalTab & vbFormFeed, _
                                                "(Null Value)" & vbVerticalTab & vbFormFeed, _
                                                vartpCarteira, _
                                                parcdVinculoEmpregaticio, _
                                                0, -1, -1, -1, -1, -1, -1, 0, intCdAgenteNocivo) Then
                            ' Reached when the header call fails in the branch where both
                            ' movement-date globals equal pardtInicio and PardtFim day for day.
                            ' That call covers the whole calendar month of glfDtInicioHistorico,
                            ' from day 01 to the day before day 01 of the next month (day 30 for a
                            ' 30-day month). It also passes the same marker string in two argument
                            ' positions.
                            Exit Function
                        Else
                            ' Success in the matching-dates case moves on to the next month.
                            GoTo ProximoLote
                        End If
                    Else
                        '06/02/2014 - Incluir o evento de 13o Salário no primeiro e segundo movimento somente #87878
                        If Not (VB6Methods.Format6(glfDtInicioMovtoContrato, "YYYYMMDD", 0, 0) = VB6Methods.Format6(pardtInicio, "YYYYMMDD", 0, 0) And VB6Methods.Format6(glfDtFimMovtoContrato, "YYYYMMDD", 0, 0) = VB6Methods.Format6(PardtFim, "YYYYMMDD", 0, 0)) Then
                            '28/10/2014 - Chamado #108874 - inclusão do campo intCdAgenteNocivo na inserção do movimento.
                            If Not zzzAtualizaFichaFinanceiraHeader(1, _
                                                    parCdFuncao, _
                                                    parcdFuncaoCargo, _
                                                    parnrNivelCargo, _
                                                    parcdMotivo, _
                                                    0, _
                                                    parcdLocal, _
                                                    parcdLocalContraCheque, _
                                                    parcdEstruturaSalarial, _
                                                    parcdGrupoFaixaSalarial, _
                                                    parnrFaixaSalarial, _
                                                    partpPagamentoFuncao, _
                                                    zzzBuscaValorFichaFinanceira_Verba(1292), _
                                                    -1, _
                                                    pardtInicio, _
                                                    PardtFim, _
                                                    zzzBuscaValorFichaFinanceira_Verba(1288), _
                                                    -1, _
                                                    "(Null Value)" & vbVerticalTab & vbFormFeed, _
                                                    "(Null Value)" & vbVerticalTab & vbFormFeed, _
                                                    vartpCarteira, _
                                                    parcdVinculoEmpregaticio, _
                                                    0, -1, -1, -1, -1, -1, -1, 0, intCdAgenteNocivo) Then
                                ' Reached when the header call fails in the remaining case, where
                                ' the movement-date globals differ from the parameters. The inner
                                ' test is the negation of the outer one, so it always holds here.
                                ' This call sends pardtInicio and PardtFim unchanged, and on
                                ' success control falls through to ProximoLote.
                                Exit Function
                            End If
                        End If
                    End If
                End If
                '19/07/2013 - "Inclusao do Adiantamento 13. Salario" - Insercao das Verbas do 13 Salario na FFH - FIM
ProximoLote:
            End If
            ' Advances from dtCompetencia itself, so the day part of pardtInicio carries into
            ' later months and into their quotation lookup dates.
            dtCompetencia = VB6VariantMethods.DateAdd6("m", 1, VB6Methods.Format6(dtCompetencia, "dd/mm/yyyy", 0, 0))
        End While
        ' Shrinks the shared locArray to a single element before reporting success.
        ReDim locArray(0)

        ' Reached only when every month up to PardtFim or glbDtRef was processed without an early
        ' exit.
        zzzGeraFFH_MovimentoContrato_GPCO = True
        Exit Function
Trata_Erro:
        ' Errors end here with the False set at entry.
        Exit Function
    End Function

    ''' <summary>
    ''' Inserts one HistoricoBancario row for the current contract, dated glfDtInicioHistorico.
    ''' Values come from parParametros by string key.
    ''' </summary>
    Private Function zzzGravaHistoricoBancarioP(ByVal parParametros) As Boolean
        Dim strSQL As String
        On Error GoTo trata_erro
        zzzGravaHistoricoBancarioP = False
        strSQL = "INSERT INTO HistoricoBancario (" & _
                    "CdMatricula, " & _
                    "SqContrato, " & _
                    "DtHistorico, " & _
                    "cdBeneficiario, " & _
                    "tpPensao, " & _
                    "NrBancoCC, " & _
                    "NrAgenciaCC, " & _
                    "NrContaCorrente, " & _
                    "DgContaCorrente, " & _
                    "TpContaCC" & _
                    ")"
        strSQL = strSQL & " VALUES ("
        strSQL = strSQL & glfcdMatricula
        strSQL = strSQL & ", " & glfSqcontrato
        ' The date is written as a #mm/dd/yyyy# literal, so the query does not depend on the
        ' regional day/month order.
        strSQL = strSQL & ", #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"
        ' CLng on a non-numeric entry raises an error, which goes to trata_erro and returns False;
        ' no row is inserted.
        strSQL = strSQL & ", " & CLng(parParametros("CdBeneficiario"))
        strSQL = strSQL & ", " & CLng(parParametros("tpPensao"))
        strSQL = strSQL & ", " & CLng(parParametros("nrBancoCC"))
        strSQL = strSQL & ", " & CLng(parParametros("nrAgenciaCC"))
        ' Account number and check digit are passed through supDuplicaAspas and wrapped in double
        ' quotes, as the SQL text literals require.
        strSQL = strSQL & ", " & "" & """" & supDuplicaAspas(parParametros("nrContaCorrente")) & """"
        strSQL = strSQL & ", " & "" & """" & supDuplicaAspas(parParametros("DgContaCorrente")) & """"
        strSQL = strSQL & ", " & CLng(parParametros("tpContaCC"))

        strSQL = strSQL & ")"

        ' The statement is sent with mode 4, where the SELECT lookups in this file use mode 2.
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Function

        zzzGravaHistoricoBancarioP = True
Exit Function
trata_erro:
Exit Function
End Function
    ''' <summary>
    ''' Overwrites the bank fields of the HistoricoBancario row with cdBeneficiario 0 for the
    ''' current contract and glfDtInicioHistorico. cdBeneficiario and tpPensao are left as they are.
    ''' </summary>
    Private Function zzzAtualizaHistoricoBancarioP(ByVal parParametros) As Boolean
        Dim strSQL As String
        On Error GoTo trata_erro
        zzzAtualizaHistoricoBancarioP = False
        ' Unlike the insert, the check digit is trimmed here. A row inserted with a non-zero
        ' CdBeneficiario is never matched by this WHERE clause.
        strSQL = "UPDATE HistoricoBancario SET " & _
                        " NrContaCorrente =" & """" & supDuplicaAspas(parParametros("nrContaCorrente")) & """" & _
                        " ,DgContaCorrente =" & """" & supDuplicaAspas(Trim(parParametros("DgContaCorrente"))) & """" & _
                        " ,NrBancoCC = " & CLng(parParametros("nrBancoCC")) & _
                        " ,NrAgenciaCC = " & CLng(parParametros("nrAgenciaCC")) & _
                        " ,TpContaCC = " & CLng(parParametros("tpContaCC")) & _
                        " Where cdBeneficiario = 0 and cdMatricula =" & glfcdMatricula & _
                        " And sqContrato = " & glfSqcontrato & _
                        " and DtHistorico = #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"
        ' A failed statement returns False, and so does any error while building the text, such as
        ' a non-numeric value reaching CLng.
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Function

        zzzAtualizaHistoricoBancarioP = True
        Exit Function
trata_erro:
        Exit Function

    End Function
End Class
