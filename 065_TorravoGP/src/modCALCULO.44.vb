' Procedures that share global calculation state: item records in arrayVerbaFicha, always reached
' through the index held in arrayVerbaApontador(code).Apontador, the current employee row in
' sncFuncionario, the date glcDtRescisao and the reusable recordset glbSnapShot.
' CarregaVerbaVinculo copies one item's computed values onto another. ContaPeriodoFerias queries
' PeriodoAquisicao and PeriodoConcessao to total open day balances up to glcDtRescisao. The two
' Converte functions turn hour amounts between decimal fractions and an hours-plus-minutes form.
' TestaExistenciaTabela sets glcAbortaCalculo when a table has no row for a month.
Imports VBLibrary
Imports SULibrary

Partial Module modCALCULO


    ''' <summary>
    ''' Copies the values of item PVerbaOrigem onto item PVerbaCarga. When PinVerbaDestino is true
    ''' it also syncs the control flags and builds the vlComplemento text. Both codes must already
    ''' be mapped in arrayVerbaApontador.
    ''' </summary>
    Public Sub CarregaVerbaVinculo(PVerbaCarga, PVerbaOrigem, PinVerbaDestino)
        glcValorAux = arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).vlIntegral
        glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).vlIntegralC
        glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).vlIntegralD
        ' The origin's three integral values sum to zero, so nothing is copied and the target
        ' keeps its values. If they cancel out, for example 100 and -100, the copy is skipped as
        ' well.
        If glcValorAux <> 0 Then
            ' The empty Then branch skips the whole copy for this one case: the target is the
            ' destination of item 2200, glfTemVerbaDestino2200_MovtoFixo is false, GlcTipoCalculo
            ' is 10 and GlcOpcaoCalculo is 3.
            If PVerbaCarga = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).cdverbaDestino And
               glfTemVerbaDestino2200_MovtoFixo = False And GlcTipoCalculo = 10 And GlcOpcaoCalculo = 3 Then
            Else
                If PinVerbaDestino Then
                    ' If the target's process flag is "R", the origin first takes the target's two
                    ' flags and has inGravaFicha set to "N". The bulk copy below then writes those
                    ' values back, so the target keeps its own flags and gets inGravaFicha "N".
                    ' Moving this block after the copy would overwrite the target's flags.
                    If arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).inHabilitadoProcesso.Value = "R" Then
                        arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).inGravaFicha.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).InHabilitadoMovto.Value = arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).InHabilitadoMovto.Value
                        arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).inHabilitadoProcesso.Value = arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).inHabilitadoProcesso.Value
                    End If
                End If

                arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).vlIntegral
                arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).qtIntegral

                ' vlIntegralC and vlIntegralD keep any nonzero value already on the target. They
                ' are filled from the origin only when they are zero, while vlIntegral and
                ' qtIntegral are always overwritten.
                If arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).vlIntegralC = 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).vlIntegralC = arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).vlIntegralC
                End If

                If arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).vlIntegralD = 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).vlIntegralD = arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).vlIntegralD
                End If

                ' When the origin's movement flag is "I", the target's monthly value and quantity
                ' come from the origin's integral figures rather than its monthly ones.
                If arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).InHabilitadoMovto.Value = "I" Then
                    arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).vlIntegral
                    arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).qtIntegral
                Else
                    arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).vlMensal
                    arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).QtMensal
                End If

                arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).vlBaseCalculo

                arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).vlAuxiliar
                arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).vlTemporario = arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).vlTemporario
                arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).inGravaFicha.Value = arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).inGravaFicha.Value
                arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).InHabilitadoMovto.Value = arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).InHabilitadoMovto.Value
                arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).inHabilitadoProcesso.Value = arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).inHabilitadoProcesso.Value
                ' Without PinVerbaDestino the complement text is left untouched.
                If PinVerbaDestino = False Then
                    Exit Sub
                End If
                ' When the origin has inVerbaCalendario -1 and the target's reference type is "D",
                ' QtMensal is divided by the hours per day picked by tpHoraCalendario (1 to 4).
                ' Adding 0.009 lets a quotient such as 1.9999 reach 2 before truncation, so 16
                ' hours over 8 gives "2 Dias". Any other tpHoraCalendario leaves vlComplemento
                ' unchanged.
                If arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).inVerbaCalendario = -1 And arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).TpReferencia.Value = "D" Then
                    If arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).tpHoraCalendario = 1 Then
                        arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).vlComplemento.Value = CStr(TruncaDecimal((arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).QtMensal / glcHrsUnicoDiaEscala) + 0.009, 0)) + " Dias"
                    End If
                    If arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).tpHoraCalendario = 2 Then
                        arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).vlComplemento.Value = CStr(TruncaDecimal((arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).QtMensal / glcHrsUnicoNotEscala) + 0.009, 0)) + " Dias"
                    End If
                    If arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).tpHoraCalendario = 3 Then
                        arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).vlComplemento.Value = CStr(TruncaDecimal((arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).QtMensal / glcHrsUnicoDiaExced) + 0.009, 0)) + " Dias"
                    End If
                    If arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).tpHoraCalendario = 4 Then
                        arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).vlComplemento.Value = CStr(TruncaDecimal((arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).QtMensal / glcHrsUnicoNotExced) + 0.009, 0)) + " Dias"
                    End If
                Else
                    arrayVerbaFicha(arrayVerbaApontador(PVerbaCarga).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).vlComplemento.Value
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the open day balance of periods ending on or before glcDtRescisao. Periods with a
    ''' balance above zero add NrDiasSaldoFeriasPeriodo. Periods with a zero balance add
    ''' NrDiasFeriasConcedidas from their 'R' concession rows. Periods with dtPrescricao before the
    ''' date are left out. The queries use the employee in sncFuncionario, and PMatricula and
    ''' PContrato are passed only to RefazPeriodosFerias. Any failed query jumps to Sair and returns
    ''' 0.
    ''' </summary>
    Public Function ContaPeriodoFerias(PMatricula As Object, PContrato As Object, Optional PCalculo As Short = 0) As Short
        Dim lcNrDiasFeriasConcedido As Short
        ' Selects periods without any concession row. Dates are written as #mm/dd/yyyy# literals.
        ' This recordset is used only to decide whether sncInstalacaoFerias is loaded, and it is
        ' closed right after.
        locSQL = "Select * From PeriodoAquisicao"
        locSQL = locSQL & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
        locSQL = locSQL & " and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
        locSQL = locSQL & " and dtFimPeriodo <=#" & VB6Methods.Format6(glcDtRescisao, "mm/dd/yyyy", 0, 0) & "#"
        locSQL = locSQL & " and not exists(Select * from PeriodoConcessao"
        locSQL = locSQL & "  where PeriodoConcessao.cdMatricula = PeriodoAquisicao.cdMatricula"
        locSQL = locSQL & "  and   PeriodoConcessao.sqContrato = PeriodoAquisicao.sqContrato"
        locSQL = locSQL & "  and   PeriodoConcessao.nrPeriodo = PeriodoAquisicao.nrPeriodo"
        locSQL = locSQL & "  and   PeriodoConcessao.dtInicioPeriodo = PeriodoAquisicao.dtInicioPeriodo)"
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbTipoSnapshot, glbPlataforma, snpPeriodoAquisicao) Then
            GoTo Sair
        End If

        '---Se cursor ativo então está sendo executado pela projeção de calcular então não grava----------
        If PCalculo Then
            ' With PCalculo set, the periods are rebuilt only while snpWorkFerias is at position
            ' 0. Without PCalculo they are always rebuilt.
            If snpWorkFerias.AbsolutePosition = 0 Then
                RefazPeriodosFerias(PMatricula, PContrato, glbDtRef, False)
            End If
        Else
            RefazPeriodosFerias(PMatricula, PContrato, glbDtRef, False)
        End If

        ' sncInstalacaoFerias is loaded only when at least one such period exists, for the
        ' employee's cdTipoFerias with SqAusencia 1. It stays open for other code.
        If snpPeriodoAquisicao.RecordCount > 0 Then
            locSQL = "Select * from InstalacaoFerias, InstalacaoAusenciaFerias "
            locSQL = locSQL & " Where InstalacaoFerias.cdTipoFerias =" & sncFuncionario("cdTipoFerias").Value
            locSQL = locSQL & " and InstalacaoAusenciaFerias.cdTipoFerias = Instalacaoferias.cdTipoFerias"
            locSQL = locSQL & " and InstalacaoAusenciaFerias.SqAusencia = 1"
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbTipoSnapshot, glbPlataforma, sncInstalacaoFerias) Then
                GoTo Sair
            End If
        End If

        snpPeriodoAquisicao.Close()

        ' Sums the positive balances. SUM returns Null when no row matches, and then the total
        ' stays 0.
        locSQL = "Select sum(NrDiasSaldoFeriasPeriodo) AS TOTALREGISTROS From PeriodoAquisicao"
        locSQL = locSQL & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
        locSQL = locSQL & " and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
        locSQL = locSQL & " and dtFimPeriodo <=#" & VB6Methods.Format6(glcDtRescisao, "mm/dd/yyyy", 0, 0) & "#"
        locSQL = locSQL & " and NrDiasSaldoFeriasPeriodo > 0 "
        locSQL = locSQL & " and (dtPrescricao >= #" & VB6Methods.Format6(glcDtRescisao, "mm/dd/yyyy", 0, 0) & "#"
        locSQL = locSQL & " or dtPrescricao is Null)"
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbTipoSnapshot, glbPlataforma) Then
            GoTo Sair
        End If

        If Not IsNull(glbSnapShot("TOTALREGISTROS").Value) Then
            lcNrDiasFeriasConcedido = glbSnapShot("TOTALREGISTROS").Value
        End If

        glbSnapShot.Close()

        ' Zero-balance periods that are not prescribed are joined to their 'R' concessions, and
        ' each matching concession row adds its granted days.
        locSQL = "Select * from PeriodoAquisicao, PeriodoConcessao "
        locSQL = locSQL & " Where (PeriodoAquisicao.cdMatricula = " & sncFuncionario("cdMatricula").Value
        locSQL = locSQL & " and PeriodoAquisicao.sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
        locSQL = locSQL & " and dtFimPeriodo <=#" & VB6Methods.Format6(glcDtRescisao, "mm/dd/yyyy", 0, 0) & "#"
        locSQL = locSQL & " and NrDiasSaldoFeriasPeriodo = 0 "
        locSQL = locSQL & " and (dtPrescricao >= #" & VB6Methods.Format6(glcDtRescisao, "mm/dd/yyyy", 0, 0) & "#"
        locSQL = locSQL & " or dtPrescricao is Null)"
        locSQL = locSQL & "  and PeriodoConcessao.cdMatricula = PeriodoAquisicao.cdMatricula"
        locSQL = locSQL & "  and   PeriodoConcessao.sqContrato = PeriodoAquisicao.sqContrato"
        locSQL = locSQL & "  and   PeriodoConcessao.nrPeriodo = PeriodoAquisicao.nrPeriodo"
        locSQL = locSQL & "  and   PeriodoConcessao.dtInicioPeriodo = PeriodoAquisicao.dtInicioPeriodo"
        locSQL = locSQL & "  and   InTipoConcessao = 'R'"
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbTipoSnapshot, glbPlataforma) Then
            GoTo Sair
        End If

        While Not glbSnapShot.EOF
            lcNrDiasFeriasConcedido += glbSnapShot("NrDiasFeriasConcedidas").Value
            glbSnapShot.MoveNext()
        End While

        ' The result is assigned only after all three queries succeed.
        ContaPeriodoFerias = lcNrDiasFeriasConcedido

        glbSnapShot.Close()

Sair:

    End Function
    ''' <summary>
    ''' Converts decimal hours to an hours.minutes value truncated to 2 places. For 7.5, the whole
    ''' part is 7 and 0.5*60/100 = 0.3, plus 0.00009 against binary error, which gives 7.30. An item
    ''' flagged inNaoConverteHrsRelogio "S" returns PHoras unchanged, and a PcdVerba of zero or less
    ''' skips that lookup.
    ''' </summary>
    Public Function ConverteHoraDecimalRelogio(ByVal PHoras As Double, ParReferencia As Object, PcdVerba As Object) As Double
        Dim lcScan As Double
        Dim lcSegmento As Double

        If PcdVerba > 0 Then
            If arrayVerbaFicha(arrayVerbaApontador(PcdVerba).Apontador).inNaoConverteHrsRelogio.Value = "S" Then
                ConverteHoraDecimalRelogio = PHoras
                GoTo Sair
            End If
        End If

        ' Reference "N" divides by 1.142857143 before conversion. ConverteHoraRelogioDecimal
        ' multiplies by the same factor.
        If ParReferencia = "N" Then
            PHoras = PHoras / 1.142857143
        End If

        ' The whole part is the text before "," in the value formatted to four places, so a comma
        ' must be the decimal separator. Formatting rounds, so 7.99996 yields 8 and a negative
        ' fraction.
        lcScan = CDbl(Mid(VB6Methods.Format6(PHoras, "0.0000", 0, 0), 1, InStr(VB6Methods.Format6(PHoras, "0.0000", 0, 0), ",") - 1))

        lcSegmento = PHoras - lcScan
        ' Only a positive fraction is rescaled. Zero and negative fractions, including those of
        ' negative inputs, are added back unchanged.
        If lcSegmento > 0 Then
            lcSegmento = (lcSegmento * 60) / 100 + 0.00009
        End If

        ConverteHoraDecimalRelogio = TruncaDecimal(lcScan + lcSegmento, 2)

Sair:

    End Function
    ''' <summary>
    ''' Reverse conversion, from hours.minutes to decimal, truncated to 4 places. For 7.30, the
    ''' fraction 0.3 becomes 0.3*100/60 = 0.5, and adding 0.00009 keeps a float such as 0.29999 from
    ''' truncating to 7.4999, so the result is 7.5. The "S" flag and a nonpositive PcdVerba behave
    ''' as in ConverteHoraDecimalRelogio.
    ''' </summary>
    Public Function ConverteHoraRelogioDecimal(ByVal PHoras As Double, ParReferencia As Object, PcdVerba As Object) As Double
        Dim lcScan As Double
        Dim lcSegmento As Double

        If PcdVerba > 0 Then
            If arrayVerbaFicha(arrayVerbaApontador(PcdVerba).Apontador).inNaoConverteHrsRelogio.Value = "S" Then
                ConverteHoraRelogioDecimal = PHoras
                Exit Function
            End If
        End If

        If ParReferencia = "N" Then
            ' Unlike the forward conversion, the "N" factor is applied to the hours.minutes value
            ' before the minute fraction is rescaled.
            PHoras = PHoras * 1.142857143
        End If

        lcScan = CDbl(Mid(VB6Methods.Format6(PHoras, "0.0000", 0, 0), 1, InStr(VB6Methods.Format6(PHoras, "0.0000", 0, 0), ",") - 1))

        lcSegmento = PHoras - lcScan
        If lcSegmento > 0 Then
            lcSegmento = (lcSegmento * 100) / 60 + 0.00009
        End If

        ConverteHoraRelogioDecimal = TruncaDecimal(lcScan + lcSegmento, 4)

    End Function

    ''' <summary>
    ''' Checks that the given table has a row whose DtReferencia equals mes. Either a failed query
    ''' or a missing row sets glcAbortaCalculo to -1.
    ''' </summary>
    Private Sub TestaExistenciaTabela(tabela As String, mes As Date)
        Dim snapShot As DAORecordset
        ' The table name is inserted into the SQL text as given. TOP 1 is enough because only the
        ' existence of a row is tested.
        If Not supCreateRecordset($"SELECT TOP 1 DtReferencia FROM {tabela} WITH (NOLOCK) WHERE DtReferencia = {mes.ToSqlComAspas()}", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbTipoSnapshot, glbPlataforma, snapShot) Then
            glcAbortaCalculo = -1
            Exit Sub
        ElseIf snapShot.EOF Then
            ' Falta cadastrar a tabela. Retorna erro.
            glcAbortaCalculo = -1
            ' Only the missing-row case writes a message to file number 1, so that file must
            ' already be open. A failed query exits earlier without writing anything.
            VB6FileMethods.FilePrintLine6(1, $"Falta Cadastrar Tabela do {tabela} de {mes:MM/yyyy}")
        End If
        snapShot.Close()
    End Sub

End Module
