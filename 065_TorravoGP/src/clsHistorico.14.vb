' Keeps one FichaFinanceiraHeader row in step with a parameter collection for the current
' matricula, contract and history start date. It looks the row up by glfcdMatricula,
' glfSqcontrato, glfDtInicioHistorico and tpRegistro. When no row exists it hands creation to
' zzzGeraFichaFinanceiraHeaderP; otherwise it builds an UPDATE column by column from the
' parameters. Both statements go through supCreateRecordset against glbDataBaseEmpresa, and the
' result is True only after a row was created or the update ran.
Imports SULibrary
Imports VBLibrary

Partial Public Class clsHistorico
    Private Function zzzAtualizaFichaFinanceiraHeaderP(ByVal parParametros As Object) As Boolean

        Dim rs As DAORecordset
        Dim strSQL As String = ""

        ' Any runtime error jumps to the label at the end, so the False set below stays the
        ' result.
        On Error GoTo AtualizaFichaFinanceiraHeader_Erro

        zzzAtualizaFichaFinanceiraHeaderP = False

        strSQL = "SELECT dtCompetencia "
        strSQL = strSQL & " FROM FICHAFINANCEIRAHEADER "
        strSQL = strSQL & " WHERE cdMatricula = " & glfcdMatricula
        strSQL = strSQL & " AND sqContrato = " & glfSqcontrato
        ' Val turns blank or non-numeric text into 0, so a missing tpRegistro searches for type 0.
        strSQL = strSQL & " AND tpRegistro = " & Val(parParametros("tpRegistro"))
        ' Dates are written as #mm/dd/yyyy# literals, month first whatever the machine locale, and
        ' the same format is used again in the UPDATE's WHERE.
        strSQL = strSQL & " AND dtCompetencia = #" & VB6Methods.Format6(Me.glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbForwardOnly, glbPlataforma, rs) Then
            Exit Function
        End If
        ' No row for these keys, so creation is delegated and its outcome becomes this function's
        ' result.
        If rs.EOF = True Then
            If zzzGeraFichaFinanceiraHeaderP(parParametros) = False Then
                ' Creation failed: the recordset is closed and control falls through to the end,
                ' returning False.
                rs.Close()
            Else
                rs.Close()
                zzzAtualizaFichaFinanceiraHeaderP = True
                Exit Function
            End If
        Else
            ' The existing row is rewritten only when zzzGeraFichaFinanceiraHeaderSistema approves
            ' this tpRegistro; otherwise the function ends with False and the row is untouched.
            If zzzGeraFichaFinanceiraHeaderSistema(parParametros("tpRegistro")) = True Then
                strSQL = "UPDATE FichaFinanceiraHeader SET "
                ' Assigning the key to itself gives the SET list a first item, so every optional
                ' clause below can start with a comma.
                strSQL = strSQL & " cdMatricula = " & glfcdMatricula
                ' For codes tested with > 0, a zero or blank parameter leaves the stored column as
                ' it is.
                If Val(parParametros("cdCargo")) > 0 Then
                    strSQL = strSQL & ", cdCargo = " & Val(parParametros("cdCargo"))
                End If
                ' Always written: & "" turns a Null into empty text and doubled quotes keep the
                ' literal intact, e.g. a'b becomes 'a''b'.
                strSQL = strSQL & ", cdFuncaoCargo = '" & Replace(parParametros("cdFuncaoCargo") & "", "'", "''") & "'"
                If Val(parParametros("nrNivelCargo")) > 0 Then
                    strSQL = strSQL & ", nrNivelCargo = " & Val(parParametros("nrNivelCargo"))
                End If
                If Val(parParametros("cdMotivoCargo")) > 0 Then
                    strSQL = strSQL & ", cdMotivoCargo  = " & Val(parParametros("cdMotivoCargo"))
                End If
                If Val(parParametros("cdFilial")) > 0 Then
                    strSQL = strSQL & ", cdFilial = " & Val(parParametros("cdFilial"))
                End If
                If Val(parParametros("cdLocalTrabalho")) > 0 Then
                    strSQL = strSQL & ", cdLocalTrabalho = " & Val(parParametros("cdLocalTrabalho"))
                End If
                If Val(parParametros("cdLocalContracheque")) > 0 Then
                    strSQL = strSQL & ", cdLocalContraCheque = " & Val(parParametros("cdLocalContracheque"))
                End If
                ' Tested with > -1, so 0 is stored as a real value while -1 (or anything lower)
                ' leaves the column unchanged.
                If Val(parParametros("cdEstruturaSalarial")) > -1 Then
                    strSQL = strSQL & ", cdEstruturaSalarial = " & Val(parParametros("cdEstruturaSalarial"))
                End If
                If Val(parParametros("cdGrupoFaixaSalarial")) > -1 Then
                    strSQL = strSQL & ", cdGrupoFaixaSalarial = " & Val(parParametros("cdGrupoFaixaSalarial"))
                End If
                If Val(parParametros("nrSequenciaFaixa")) > -1 Then
                    strSQL = strSQL & ", nrSequenciaFaixa =  " & Val(parParametros("nrSequenciaFaixa"))
                End If
                ' Text values here are wrapped in double quotes after supDuplicaAspas, unlike
                ' cdFuncaoCargo above, which uses single quotes.
                If Trim(parParametros("tpPagamento")) <> "" Then
                    strSQL = strSQL & ", tpPagamento = " & Chr(34) & supDuplicaAspas(parParametros("tpPagamento")) & Chr(34)
                End If
                ' cdEstruturaSalarial = 5 writes the band values if given; 0 or -1 forces both to
                ' 0; -99 writes the band values but, failing the > -1 test above, leaves
                ' cdEstruturaSalarial itself unchanged.
                If (Val(parParametros("cdEstruturaSalarial")) > 0) Or (Val(parParametros("cdEstruturaSalarial")) = -99) Then
                    If IsNumeric(parParametros("vlSalarioFaixa")) = True Then
                        If parParametros("vlSalarioFaixa") > -1 Then
                            ' supConverteNumeroFormatoAmericano is applied to every decimal so the
                            ' SQL gets a point separator regardless of locale.
                            strSQL = strSQL & ", VlSalarioFaixa = " & supConverteNumeroFormatoAmericano(parParametros("vlSalarioFaixa"))
                        End If
                    End If
                    If IsNumeric(parParametros("vlCotacaoIndicadorFaixa")) = True Then
                        If parParametros("vlCotacaoIndicadorFaixa") > -1 Then
                            strSQL = strSQL & ", vlCotacaoIndicadorFaixa = " & supConverteNumeroFormatoAmericano(parParametros("vlCotacaoIndicadorFaixa"))
                        End If
                    End If
                Else
                    strSQL = strSQL & ", VlSalarioFaixa = 0"
                    strSQL = strSQL & ", vlCotacaoIndicadorFaixa = 0"
                End If

                ' A valid date is written, the literal text NULO clears the column, and anything
                ' else leaves it unchanged.
                If VB6Methods.IsDate6(parParametros("dtInicioFaixa")) = True Then
                    strSQL = strSQL & ", dtInicioFaixa = #" & VB6Methods.Format6(parParametros("dtInicioFaixa"), "mm/dd/yyyy", 0, 0) & "#"
                Else
                    If (parParametros("dtInicioFaixa") & "") = "NULO" Then
                        strSQL = strSQL & ", dtInicioFaixa = NULL "
                    End If
                End If

                If VB6Methods.IsDate6(parParametros("dtFinalFaixa")) = True Then
                    strSQL = strSQL & ", dtFinalFaixa = #" & VB6Methods.Format6(parParametros("dtFinalFaixa"), "mm/dd/yyyy", 0, 0) & "#"
                Else
                    If (parParametros("dtFinalFaixa") & "") = "NULO" Then
                        strSQL = strSQL & ", dtFinalFaixa = NULL "
                    End If
                End If

                ' The whole fixed-salary group depends on vlSalarioFixo being numeric; if it is
                ' not, none of the four fixed fields is touched.
                If IsNumeric(parParametros("vlSalarioFixo")) = True Then
                    If parParametros("vlSalarioFixo") > -1 Then
                        strSQL = strSQL & ", vlSalarioFixo = " & supConverteNumeroFormatoAmericano(parParametros("vlSalarioFixo"))
                    End If
                    If parParametros("vlCotacaoIndicadorFixo") > -1 Then
                        strSQL = strSQL & ", vlCotacaoIndicadorFixo = " & supConverteNumeroFormatoAmericano(parParametros("vlCotacaoIndicadorFixo"))
                    End If
                    If VB6Methods.IsDate6(parParametros("dtInicioFixo")) = True Then
                        ' Here the exact string 01/01/0100 is the signal to clear the date, in
                        ' place of the NULO text used for the band dates.
                        If parParametros("dtInicioFixo") = "01/01/0100" Then
                            strSQL = strSQL & ", dtInicioFixo = NULL "
                        Else
                            strSQL = strSQL & ", dtInicioFixo = #" & VB6Methods.Format6(parParametros("dtInicioFixo"), "mm/dd/yyyy", 0, 0) & "#"
                        End If
                    End If
                    If VB6Methods.IsDate6(parParametros("dtFinalFixo")) = True Then
                        If parParametros("dtFinalFixo") = "01/01/0100" Then
                            strSQL = strSQL & ", dtFinalFixo = NULL "
                        Else
                            strSQL = strSQL & ", dtFinalFixo = #" & VB6Methods.Format6(parParametros("dtFinalFixo"), "mm/dd/yyyy", 0, 0) & "#"
                        End If
                    End If
                End If

                If Val(parParametros("cdMotivoSalario")) > 0 Then
                    strSQL = strSQL & ", cdMotivoSalario = " & Val(parParametros("cdMotivoSalario"))
                End If
                If Val(parParametros("cdVinculoEmpregaticio")) > 0 Then
                    strSQL = strSQL & ", cdVinculoEmpregaticio = " & Val(parParametros("cdVinculoEmpregaticio"))
                End If
                If Val(parParametros("cdGrupoFuncional")) > 0 Then
                    strSQL = strSQL & ", cdGrupoFuncional = " & Val(parParametros("cdGrupoFuncional"))
                End If
                ' The bank fields are written only when nrBancoCC is numeric; each is then checked
                ' separately with > -1.
                If IsNumeric(parParametros("nrBancoCC")) = True Then
                    If Val(parParametros("nrBancoCC")) > -1 Then
                        strSQL = strSQL & ", nrBancoCC = " & Val(parParametros("nrBancoCC"))
                    End If
                    If Val(parParametros("nrAgenciaCC")) > -1 Then
                        strSQL = strSQL & ", nrAgenciaCC = " & Val(parParametros("nrAgenciaCC"))
                    End If
                    If Val(parParametros("nrContaCC")) > -1 Then
                        ' Val only gates the account number; the original text is stored quoted,
                        ' so "0012" passes as 12 and is saved as "0012".
                        strSQL = strSQL & ", nrContaCC = " & Chr(34) & supDuplicaAspas(parParametros("nrContaCC")) & Chr(34)
                    End If
                    If Val(parParametros("dgContaCC")) > -1 Then
                        strSQL = strSQL & ", dgContaCC = " & Chr(34) & supDuplicaAspas(parParametros("dgContaCC")) & Chr(34)
                    End If
                    If Val(parParametros("tpContaCC")) > -1 Then
                        strSQL = strSQL & ", tpContaCC = " & Val(parParametros("tpContaCC"))
                    End If
                End If
                If Val(parParametros("cdAgenteNocivo")) > -1 Then
                    strSQL = strSQL & ", cdAgenteNocivo = " & Val(parParametros("cdAgenteNocivo"))
                End If
                ' Every successful update restamps dtGravacao with the current date and time.
                strSQL = strSQL & ", dtGravacao = #" & VB6Methods.Format6(Now, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#"
                ' The WHERE repeats the lookup keys, so the update hits the same row the SELECT
                ' found.
                strSQL = strSQL & " WHERE cdMatricula = " & glfcdMatricula
                strSQL = strSQL & " AND sqContrato = " & glfSqcontrato
                strSQL = strSQL & " AND dtCompetencia = #" & VB6Methods.Format6(Me.glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"
                strSQL = strSQL & " AND tpRegistro = " & Val(parParametros("tpRegistro"))
                ' Not True is False, which equals 0, so this branch runs when supCreateRecordset
                ' reports success; a failed execute falls through with False.
                If (Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecute, glbPlataforma)) = 0 Then
                    zzzAtualizaFichaFinanceiraHeaderP = True
                    Exit Function
                End If
            End If
        End If

' Reached by runtime errors and by every path that did not exit early; the result is still the
' False set at the start.
AtualizaFichaFinanceiraHeader_Erro:

    End Function
End Class
