' Works out a service period as years, months and days, nets out overlapping days between
' work-history entries, and handles the certificate form's checkbox, option, lookup and toolbar
' events. The period routine reads the start date, end date and day count from class fields and
' writes its results to glfNrAnos, glfNrMeses and glfnrDias. It uses either the INSS date routine
' or plain calendar arithmetic. The overlap routine walks glfMtzHistoricoTempo from index 1 and
' adds per-entry and total counts into shared fields. Leave handlers pass each control through
' supValidaCampo, and errors go to supTrataErro or a message box.
Imports GP.Dominio
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrCertidaoTempoServico
    Inherits SUControlador

    ''' <summary>
    ''' Declared WithEvents so the handlers below can respond to these controls.
    ''' </summary>
    Public WithEvents chkFormatador As ISUCheckBox
    Public WithEvents optTempContrato As ISUOptionButton
    Public WithEvents mskcdAgenteNocivo As ISUMask

    ''' <summary>
    ''' Splits the period from glfdtInicioPeriodo into whole years, then leftover months, then
    ''' leftover days. Any error, including a count too large for Short, goes to the catch and a
    ''' message box.
    ''' </summary>
    Private Sub subCalculaTempoAnosMesesDias()

        Try

            ' The checked box selects the INSS calculation: the start date and glfNrDiasCalcular
            ' go to RetornaDataFimINSS instead of using glfdtFimPeriodo.
            If chkApuracaoPadraoINSS.Value = 1 Then

                modSULIB.glbItemSelect = CType(modDOCUMENT.RetornaDataFimINSS(glfdtInicioPeriodo, VB6VariantMethods.Null6, glfNrDiasCalcular, "dtFim"), VB6Variant)

                ' Years and months come from two successive supRetiraRetorno calls, and days from
                ' what glbItemSelect then holds, so these three reads must stay in this order.
                glfNrAnos = CShort(Val(modSULIB.supRetiraRetorno()))
                glfNrMeses = CShort(Val(modSULIB.supRetiraRetorno()))
                glfnrDias = CShort(Val(CStr(modSULIB.glbItemSelect)))

            Else

                ' DateDiff "m" counts month boundaries crossed, so this first count can be one too
                ' high. The years are the whole twelve-month groups in it.
                glfNrMeses = CShort(VB6VariantMethods.DateDiff6("m", glfdtInicioPeriodo, glfdtFimPeriodo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
                glfNrAnos = CShort(glfNrMeses \ 12)

                Dim dtPeriodoAuxiliar As Date

                dtPeriodoAuxiliar = VB6VariantMethods.DateAdd6("yyyy", glfNrAnos, glfdtInicioPeriodo)

                glfNrMeses = CShort(VB6VariantMethods.DateDiff6("m", dtPeriodoAuxiliar, glfdtFimPeriodo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))

                dtPeriodoAuxiliar = VB6VariantMethods.DateAdd6("m", glfNrMeses, dtPeriodoAuxiliar)

                ' The yyyy/mm/dd strings sort in date order and ignore time of day. Example:
                ' 2020-01-31 to 2020-03-15 first lands on 03-31, which is past the end, so it
                ' steps back to 02-29 with 1 month.
                If VB6Methods.Format6(dtPeriodoAuxiliar, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(glfdtFimPeriodo, "yyyy/mm/dd", 0, 0) Then

                    dtPeriodoAuxiliar = VB6VariantMethods.DateAdd6("m", -1, dtPeriodoAuxiliar)

                    glfNrMeses -= 1

                    ' This happens when whole years overshoot the end. Example: 2019-03-20 to
                    ' 2020-03-10 gives 1 year but lands on 2020-03-20. Repeating with the end
                    ' moved back a month gives 0 years, 11 months, ending at 2020-02-20.
                    If glfNrMeses = -1 Then

                        glfNrMeses = CShort(VB6VariantMethods.DateDiff6("m", glfdtInicioPeriodo, VB6VariantMethods.DateAdd6("m", -1, glfdtFimPeriodo), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
                        glfNrAnos = CShort(glfNrMeses \ 12)

                        dtPeriodoAuxiliar = VB6VariantMethods.DateAdd6("yyyy", glfNrAnos, glfdtInicioPeriodo)

                        glfNrMeses = CShort(VB6VariantMethods.DateDiff6("m", dtPeriodoAuxiliar, VB6VariantMethods.DateAdd6("m", -1, glfdtFimPeriodo), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))

                        dtPeriodoAuxiliar = VB6VariantMethods.DateAdd6("m", glfNrMeses, dtPeriodoAuxiliar)

                    End If

                End If

                ' A day count of zero forces zero leftover days, whatever the dates.
                If glfNrDiasCalcular = 0 Then

                    glfnrDias = 0

                Else

                    ' The +1 counts both ends. In the 2019-03-20 example, 2020-02-20 to 2020-03-10
                    ' is 19 days, giving 20.
                    glfnrDias = CShort(VB6VariantMethods.DateDiff6("d", dtPeriodoAuxiliar, glfdtFimPeriodo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1L)

                End If

            End If

        Catch ex As Exception

            modSULIB.supSMsgBox(modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    ''' <summary>
    ''' For each entry flagged InImprimeSeparado, counts the days its range shares with later
    ''' entries, then derives net days and totals.
    ''' </summary>
    Private Sub subVerificaDiasConcomitantes()

        ' An upper bound of 0 skips all work. Index 0 is never read.
        If VB6ArrayMethods.UBound6(glfMtzHistoricoTempo, 1) > 0 Then

            Dim iAuxiliar As Short
            Dim jAuxiliar As Short
            Dim nrDias As Integer
            Dim dtAuxiliar As Date

            For iAuxiliar = 1 To VB6ArrayMethods.UBound6(glfMtzHistoricoTempo, 1)

                If glfMtzHistoricoTempo(iAuxiliar).InImprimeSeparado = True Then

                    nrDias = 0

                    ' Only later entries are compared, whatever their flag. A day inside two later
                    ' ranges is counted twice.
                    For jAuxiliar = iAuxiliar + 1 To VB6ArrayMethods.UBound6(glfMtzHistoricoTempo, 1)

                        dtAuxiliar = glfMtzHistoricoTempo(iAuxiliar).dtInicial

                        Do While dtAuxiliar <= glfMtzHistoricoTempo(iAuxiliar).dtFinal

                            ' Example: entry 1 from Jan 1 to Jan 10 and a later entry from Jan 5
                            ' to Jan 20 share Jan 5 to Jan 10, so this adds 6.
                            If dtAuxiliar >= glfMtzHistoricoTempo(jAuxiliar).dtInicial And
                               dtAuxiliar <= glfMtzHistoricoTempo(jAuxiliar).dtFinal Then

                                nrDias += 1

                            End If

                            dtAuxiliar = VB6VariantMethods.DateAdd6("d", 1, dtAuxiliar)

                        Loop

                    Next

                    glfMtzHistoricoTempo(iAuxiliar).nrDiasComcomitantes = nrDias

                End If

            Next

            For iAuxiliar = 1 To VB6ArrayMethods.UBound6(glfMtzHistoricoTempo, 1)

                If glfMtzHistoricoTempo(iAuxiliar).InImprimeSeparado = True Then

                    glfMtzHistoricoTempo(iAuxiliar).nrDiasLiquido = glfMtzHistoricoTempo(iAuxiliar).nrDiasBruto - glfMtzHistoricoTempo(iAuxiliar).nrDiasComcomitantes
                    ' These totals are not reset here, so they add onto whatever they held before
                    ' the call.
                    glfNrDiasBrutoSeparado += glfMtzHistoricoTempo(iAuxiliar).nrDiasBruto
                    glfNrDiasConcomitantes += glfMtzHistoricoTempo(iAuxiliar).nrDiasComcomitantes

                End If

            Next

            glfNrDiasLiquidoSeparado = glfNrDiasBrutoSeparado - glfNrDiasConcomitantes

        End If

    End Sub

    Public Sub chkApuracaoPadraoINSS_Leave()

        Try

            modSULIB.supValidaCampo(chkApuracaoPadraoINSS)

        Catch ex As Exception

            modRotinas.supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub chkFormatador_Leave()

        Try

            modSULIB.supValidaCampo(chkFormatador)

        Catch ex As Exception

            modRotinas.supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub chkOutrosEmpregos_Click()

        Try

            ' Checking the box enables the three options and preselects optTempPessoa. Unchecking
            ' it disables and clears all three.
            If chkOutrosEmpregos.Value = 1 Then

                optTempContrato.Enabled = True
                optTempPessoa.Enabled = True
                optTempPessoa.Value = True
                optTempPessoaINSS.Enabled = True

            Else

                optTempContrato.Enabled = False
                optTempContrato.Value = False
                optTempPessoa.Enabled = False
                optTempPessoa.Value = False
                optTempPessoaINSS.Enabled = False
                optTempPessoaINSS.Value = False

            End If

        Catch ex As Exception

            modRotinas.supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub chkOutrosEmpregos_Leave()

        Try

            modSULIB.supValidaCampo(chkOutrosEmpregos)

        Catch ex As Exception

            modRotinas.supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub optTempContrato_Leave()

        Try

            modSULIB.supValidaCampo(optTempContrato)

        Catch ex As Exception

            modRotinas.supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub optTempPessoa_Leave()

        Try

            modSULIB.supValidaCampo(optTempPessoa)

        Catch ex As Exception

            modRotinas.supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub optTempPessoaINSS_Leave()

        Try

            modSULIB.supValidaCampo(optTempPessoaINSS)

        Catch ex As Exception

            modRotinas.supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)

        Try

            ' Only "Seleciona" is acted on. Other event names are ignored.
            Select Case parEvento

                Case "Seleciona"

                    Call subSeleciona()

            End Select

        Catch ex As Exception

            modSULIB.supSMsgBox(modSULIB.supRetornaErroTraduzido(Err, True), 48)

        End Try

    End Sub

    Public Sub mskcdAgenteNocivo_ButtonClick()

        Try

            ' The lookup returns its choice in glbItemSelect. An empty value means nothing was
            ' picked.
            modGPLIB.ConsultaTabela("AgenteNocivo", "")

            If modSULIB.glbItemSelect <> "" Then

                mskcdAgenteNocivo.Enabled = True
                modSULIB.supVoltaCampo(mskcdAgenteNocivo)
                mskcdAgenteNocivo.Text = CStr(modSULIB.glbItemSelect)
                ' After the chosen code is filled in, the TAB moves focus on, just as if the user
                ' had typed it.
                Call modRotinas.SendKeys("{TAB}", False)

            Else

                modSULIB.supVoltaCampo(mskcdAgenteNocivo)

            End If

            ' The mouse pointer goes back to the default on both paths.
            VB6Methods.Screen6.MousePointer = 0

        Catch ex As Exception

            modRotinas.supTrataErro(Err, vbNullString)

        End Try

    End Sub

End Class
