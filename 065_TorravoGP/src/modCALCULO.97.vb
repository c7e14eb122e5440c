' Loads and resets the shared arrayVerbaFicha table that holds the per-verba working figures for
' the employee currently in sncFuncionario. Every entry is reached through
' arrayVerbaApontador(code).Apontador, so any verba code read here must already have a pointer.
' LeituraDependenteIRRF reads the IR table row for the payment month and stores the per-dependent
' value and the 65-or-over deduction. LeituraVerbasFeriasAdto copies recorded FichaFinanceira rows
' for a fixed list of verbas into both the source entry and a linked entry. The two Limpa routines
' reset entries between calculations and share the module-level counter Y.
Imports VBLibrary
Imports SULibrary

Partial Public Module modCALCULO


    Public Sub LeituraDependenteIRRF()

        ' Reset first, so the value stays 0 when the employee is not subject to IR (inIR other
        ' than "S") or no table row is found.
        locVlDependente = 0
        If sncFuncionario("inIR").Value = "S" Then
            ' The filter date is the first day of the month of locDtEncargoIRRF. It is built as
            ' the text "01/mm/yyyy" and reformatted month-first inside # delimiters, so any day in
            ' March matches the table row dated the first of March.
            snpIRRF.Filter = "DtReferencia=#" & _
                             VB6Methods.Format6("01/" & VB6Methods.Format6(locDtEncargoIRRF, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#" & _
                             " and cdTabelaIR =" & sncFuncionario("cdTabelaIR").Value
            snpWork = snpIRRF.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

            ' With no table row for the month, the employee and contract are written to file
            ' number 1 and glcIgnoraCalculo is set to -1 (True), flagging that the calculation
            ' should not proceed.
            If snpWork.EOF Then
                VB6FileMethods.FilePrintLine6(1, VB6Methods.Str6(sncFuncionario("cdMatricula").Value) & "/" & _
                                 VB6Methods.Str6(sncFuncionario("Sqcontrato").Value) & " Mes/Ano Pagto (" & _
                                 VB6Methods.Format6(locDtEncargoIRRF, "mm/yyyy", 0, 0) & ") sem Tabela IR")

                glcIgnoraCalculo = -1
            Else
                ' Visiting the last row and returning to the first leaves the snapshot positioned
                ' on its first row before the fields are read.
                snpWork.MoveLast(0)
                snpWork.MoveFirst()
            End If

            ' EOF is checked again because the empty case above falls through to here.
            If Not snpWork.EOF Then
                locVlDependente = snpWork("vlDependente").Value

                'VERBA -> DEDUÇÃO IRF POR DEPENDENTE COM 65 OU MAIS NO ENCERRAMENTO DA FOLHA
                'RECUPERA O VALOR CONFORME DATA FORNECIDA ACIMA
                arrayVerbaFicha(arrayVerbaApontador(1225).Apontador).vlIntegral = snpWork("VDeducaoEstatutario65").Value

                ' The same 65-or-over deduction is also kept in locDeducaoIRRF65Anos, separately
                ' from the verba 1225 entry.
                locDeducaoIRRF65Anos = snpWork("VDeducaoEstatutario65").Value

            End If
            ' Both branches close snpWork, but only while inIR is "S"; otherwise no recordset is
            ' opened.
            snpWork.Close()

        End If

    End Sub

    ''' <summary>
    ''' PTipo 1 selects tpCalculo 3 rows and maps each verba through cdverbaDestino; any other value
    ''' selects tpCalculo 9 rows and maps through inOpcoesVerba(6). pNrPeriodo must match
    ''' sqHabilitacao.
    ''' </summary>
    Public Sub LeituraVerbasFeriasAdto(ByVal PDataInicio As Object, _
                                       ByVal PDataPgto As Object, _
                                       ByVal pNrPeriodo As Object, _
                                       ByVal PTipo As Object)

        ' Both dates are moved to the first of their month as dd/mm/yyyy text. The parameters are
        ' ByVal, so the caller's values do not change.
        PDataInicio = VB6Methods.Format6("01" & "/" & Month(PDataInicio) & "/" & Year(PDataInicio), "dd/mm/yyyy", 0, 0)
        PDataPgto = VB6Methods.Format6("01" & "/" & Month(PDataPgto) & "/" & Year(PDataPgto), "dd/mm/yyyy", 0, 0)

        glbSQL = "SELECT * FROM FichaFinanceira"
        glbSQL = glbSQL & (" Where (cdMatricula = " & sncFuncionario("cdMatricula").Value)
        glbSQL = glbSQL & ("    and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")")

        ' A row matches when its competency date falls in the month of PDataInicio or its payment
        ' date falls in the month of PDataPgto. Each month's end is computed as one month later
        ' minus one day, so the first of February gives the last day of February, 28 or 29.
        glbSQL = glbSQL & " and (((dtCompetencia "
        glbSQL = glbSQL & "        Between #" & VB6Methods.Format6(PDataInicio, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "            and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataInicio)), "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or  (dtPagamento "
        glbSQL = glbSQL & "        Between #" & VB6Methods.Format6(PDataPgto, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "           and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataPgto)), "mm/dd/yyyy", 0, 0) & "#))"

        ' The closing parenthesis added here ends the group opened before dtCompetencia, so the
        ' tpCalculo and sqHabilitacao tests are ANDed with the date alternatives.
        If PTipo = 1 Then
            glbSQL = glbSQL & ("   and tpCalculo = 3 and sqHabilitacao = " & pNrPeriodo & ")")
        Else
            glbSQL = glbSQL & ("   and tpCalculo = 9 and sqHabilitacao = " & pNrPeriodo & ")")
        End If

        glbSQL = glbSQL & "   and cdVerba in(1030,1031,1032,1033,1034,1036,1038,1092,1308,1312)"

        ' If the query cannot be opened, the routine leaves the array untouched.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork2) Then
            Exit Sub
        End If

        While snpWork2.EOF = False

            ' glbParametro receives the code of the linked entry that will also receive the row's
            ' figures.
            If PTipo = 1 Then
                glbParametro = arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).cdverbaDestino
            Else
                glbParametro = arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).inOpcoesVerba(6)
            End If

            ' A row is skipped only when locInVerbaProcesso20 is set and the linked entry has
            ' inVerbaFerNaoPagaNoRecibo set to "S".
            If locInVerbaProcesso20 = False OrElse arrayVerbaFicha(arrayVerbaApontador(glbParametro).Apontador).inVerbaFerNaoPagaNoRecibo.Value <> "S" Then
                'a verba de integralização da folha sempre é 1 e a mensal será informada caso existir outro tipo de
                'verba mensal diferente da 1. A conta será para qtde Integral exceto se a verba mensal for de horas
                'as verbas desta rotina já são inicializadas no arrayVerbaFicha

                arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).qtIntegral = snpWork2("qtIntegral").Value
                ' The source entry is overwritten with the row's figures and marked to be written
                ' to the ficha (inGravaFicha "S") but not enabled for processing.
                arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).QtMensal = snpWork2("QtMensal").Value
                arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).vlIntegral = snpWork2("vlIntegral").Value
                arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).vlMensal = snpWork2("vlMensal").Value
                arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).qtHorasIntegral = snpWork2("qtHorasIntegral").Value
                arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).qtHorasMensal = snpWork2("qtHorasMensal").Value
                arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).vlAuxiliar = snpWork2("vlAuxiliar").Value
                arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).vlComplemento.Value = snpWork2("vlComplemento").Value
                arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).vlBaseCalculo = snpWork2("vlBaseCalculo").Value
                arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "I"

                ' In the linked entry, quantities, hours and vlComplemento are overwritten, but
                ' vlIntegral, vlMensal, vlAuxiliar and vlBaseCalculo are added. Two rows mapped to
                ' the same entry with vlIntegral 100 and 50 therefore add 150 to what it already
                ' held.
                arrayVerbaFicha(arrayVerbaApontador(glbParametro).Apontador).qtIntegral = snpWork2("qtIntegral").Value
                arrayVerbaFicha(arrayVerbaApontador(glbParametro).Apontador).QtMensal = snpWork2("QtMensal").Value
                arrayVerbaFicha(arrayVerbaApontador(glbParametro).Apontador).vlIntegral += snpWork2("vlIntegral").Value
                arrayVerbaFicha(arrayVerbaApontador(glbParametro).Apontador).vlMensal += snpWork2("vlMensal").Value
                arrayVerbaFicha(arrayVerbaApontador(glbParametro).Apontador).qtHorasIntegral = snpWork2("qtHorasIntegral").Value
                arrayVerbaFicha(arrayVerbaApontador(glbParametro).Apontador).qtHorasMensal = snpWork2("qtHorasMensal").Value
                arrayVerbaFicha(arrayVerbaApontador(glbParametro).Apontador).vlAuxiliar += snpWork2("vlAuxiliar").Value
                arrayVerbaFicha(arrayVerbaApontador(glbParametro).Apontador).vlComplemento.Value = snpWork2("vlComplemento").Value
                arrayVerbaFicha(arrayVerbaApontador(glbParametro).Apontador).vlBaseCalculo += snpWork2("vlBaseCalculo").Value
                arrayVerbaFicha(arrayVerbaApontador(glbParametro).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(glbParametro).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(glbParametro).Apontador).InHabilitadoMovto.Value = "I"
                ' The links are cleared after the copy. If a later row with the same source code
                ' arrives while PTipo is 1, its cdverbaDestino is 0 and it maps to entry 0.
                arrayVerbaFicha(arrayVerbaApontador(glbParametro).Apontador).cdverbaOrigem = 0

                arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).cdverbaDestino = 0

                ' inOpcoesVerba(5) of the source names a further entry whose cdverbaOrigem is also
                ' cleared.
                glbParametro = arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).inOpcoesVerba(5)
                arrayVerbaFicha(arrayVerbaApontador(glbParametro).Apontador).cdverbaOrigem = 0

            End If

            ' Advance the cursor for each row, whether it was copied or skipped.
            snpWork2.MoveNext()
        End While

        snpWork2.Close()

    End Sub

    ''' <summary>
    ''' Resets the working fields of every entry from 0 to UBound before a new calculation. Flags
    ''' with a stored original (inGravaFichaProcesso, inProporcionalOri) are restored from it rather
    ''' than cleared. The routine leaves the shared Y at limiteArray + 1.
    ''' </summary>
    Public Sub LimpaArrayVerbaFicha()
        Dim limiteArray As Short

        limiteArray = VB6ArrayMethods.UBound6(arrayVerbaFicha, 1)
        Y = 0
        While Y <= limiteArray
            ' Entries with habilitation type "V" keep it; they are reset separately by
            ' LimpaArrayVerbaFichaVinculo.
            If arrayVerbaFicha(Y).tpHabilitacao.Value <> "V" Then
                arrayVerbaFicha(Y).tpHabilitacao.Value = " "
            End If
            arrayVerbaFicha(Y).InHabilitadoMovto.Value = "N"
            arrayVerbaFicha(Y).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(Y).inGravaFicha.Value = arrayVerbaFicha(Y).inGravaFichaProcesso.Value
            arrayVerbaFicha(Y).cdFaixaTempo = 0
            'pode ter cadastro de componentes com verbas bloqueadas para pagto na folha e desbloqueadas na CI
            arrayVerbaFicha(Y).vlComplemento.Value = " "
            arrayVerbaFicha(Y).vlAliquotaCompleta = 0
            arrayVerbaFicha(Y).MemoriaDeCalculo = ""
            arrayVerbaFicha(Y).vlComplementoFolhaComplC = 0
            arrayVerbaFicha(Y).vlComplementoFolhaComplD = 0
            arrayVerbaFicha(Y).vlBaseCalculo = 0
            arrayVerbaFicha(Y).vlIntegral = 0
            arrayVerbaFicha(Y).vlIntegralD = 0
            arrayVerbaFicha(Y).vlIntegralC = 0
            arrayVerbaFicha(Y).vlMensal = 0
            arrayVerbaFicha(Y).qtIntegral = 0
            arrayVerbaFicha(Y).QtMensal = 0
            arrayVerbaFicha(Y).vlAuxiliar = 0
            arrayVerbaFicha(Y).vlTemporario = 0
            arrayVerbaFicha(Y).qtHorasIntegral = 0
            arrayVerbaFicha(Y).qtHorasMensal = 0
            arrayVerbaFicha(Y).tpPensao = 0
            arrayVerbaFicha(Y).cdBeneficiario = 0
            arrayVerbaFicha(Y).inVerbaPensao = 0
            arrayVerbaFicha(Y).inMovtoVarNormal.Value = "N"
            arrayVerbaFicha(Y).inIncidenciaSemPagto = 0
            arrayVerbaFicha(Y).vlMedia = 0
            ' Only the inOpcoesVerba indices listed here are zeroed; indices not listed keep their
            ' values. cdverbaOrigem and cdverbaDestino are not reset here.
            arrayVerbaFicha(Y).inOpcoesVerba(1) = 0
            arrayVerbaFicha(Y).inOpcoesVerba(2) = 0
            arrayVerbaFicha(Y).inOpcoesVerba(5) = 0
            arrayVerbaFicha(Y).inOpcoesVerba(6) = 0
            arrayVerbaFicha(Y).inOpcoesVerba(7) = 0
            arrayVerbaFicha(Y).inOpcoesVerba(8) = 0
            arrayVerbaFicha(Y).inOpcoesVerba(9) = 0
            arrayVerbaFicha(Y).inOpcoesVerba(11) = 0
            arrayVerbaFicha(Y).inOpcoesVerba(13) = 0
            arrayVerbaFicha(Y).inVerbaFeriasFaltaAfast_FolhaCompl = 0
            arrayVerbaFicha(Y).tpCalculo = 0
            arrayVerbaFicha(Y).inRecalculoComplementar = False
            arrayVerbaFicha(Y).inVerbaSaldoSalarioNaFolhaComplementar = False
            arrayVerbaFicha(Y).inVerbaSomenteBaseFolhaComplementar = False

            arrayVerbaFicha(Y).vlComplementoMvtoVarImp = " "
            arrayVerbaFicha(Y).inVerbaFeriasvencidasRescisao = 0
            arrayVerbaFicha(Y).inProporcional.Value = arrayVerbaFicha(Y).inProporcionalOri.Value

            arrayVerbaFicha(Y).vlMediaBaseFeriasAber = 0
            arrayVerbaFicha(Y).vlMediaBaseFeriasFech = 0
            arrayVerbaFicha(Y).vlMediaBase13Slr = 0
            arrayVerbaFicha(Y).vlMediaBase13Slr = 0
            arrayVerbaFicha(Y).vlMediaBaseSalMater = 0
            arrayVerbaFicha(Y).vlMediaBaseAuxDoenca = 0
            arrayVerbaFicha(Y).inVerbaMediaBase = 0

            ' While GlfRecalculoparaMedias is set, vlMesdoCalculoparaMedia is kept, so a
            ' recalculation for averages still sees the month's value.
            If GlfRecalculoparaMedias = False Then
                arrayVerbaFicha(Y).vlMesdoCalculoparaMedia = 0
            End If

            arrayVerbaFicha(Y).vlMensalAnterior = 0

            arrayVerbaFicha(Y).vlIntegralDecimal = 0

            Y = Y + 1

        End While

    End Sub

    ''' <summary>
    ''' Resets only entries whose habilitation type is "V", plus entry 0. Unlike
    ''' LimpaArrayVerbaFicha, it also clears the origin and destination links and sets
    ''' inSomaRetificacao to -1 (True), but leaves inOpcoesVerba, MemoriaDeCalculo and tpHabilitacao
    ''' alone.
    ''' </summary>
    Public Sub LimpaArrayVerbaFichaVinculo()
        Dim limiteArray As Short

        limiteArray = VB6ArrayMethods.UBound6(arrayVerbaFicha, 1)
        Y = 0
        While Y <= limiteArray
            ' Entry 0 is always reset, including cdverbaOrigem and cdverbaDestino, whatever its
            ' habilitation type.
            If arrayVerbaFicha(Y).tpHabilitacao.Value = "V" Or Y = 0 Then
                arrayVerbaFicha(Y).cdverbaOrigem = 0
                arrayVerbaFicha(Y).cdverbaDestino = 0
                arrayVerbaFicha(Y).InHabilitadoMovto.Value = "N"
                arrayVerbaFicha(Y).inHabilitadoProcesso.Value = "N"
                ' inGravaFicha is restored from inGravaFichaProcesso, the same rule
                ' LimpaArrayVerbaFicha applies.
                arrayVerbaFicha(Y).inGravaFicha.Value = arrayVerbaFicha(Y).inGravaFichaProcesso.Value
                arrayVerbaFicha(Y).cdFaixaTempo = 0
                arrayVerbaFicha(Y).vlComplemento.Value = " "
                arrayVerbaFicha(Y).vlBaseCalculo = 0
                arrayVerbaFicha(Y).vlIntegral = 0
                arrayVerbaFicha(Y).vlIntegralD = 0
                arrayVerbaFicha(Y).vlIntegralC = 0
                arrayVerbaFicha(Y).vlMensal = 0
                arrayVerbaFicha(Y).qtIntegral = 0
                arrayVerbaFicha(Y).QtMensal = 0
                arrayVerbaFicha(Y).vlAuxiliar = 0
                arrayVerbaFicha(Y).vlTemporario = 0
                arrayVerbaFicha(Y).qtHorasIntegral = 0
                arrayVerbaFicha(Y).qtHorasMensal = 0
                arrayVerbaFicha(Y).tpPensao = 0
                arrayVerbaFicha(Y).cdBeneficiario = 0
                arrayVerbaFicha(Y).inVerbaPensao = 0
                arrayVerbaFicha(Y).inSomaRetificacao = -1
                arrayVerbaFicha(Y).inMovtoVarNormal.Value = "N"
                arrayVerbaFicha(Y).inIncidenciaSemPagto = 0

                arrayVerbaFicha(Y).vlMediaBaseFeriasAber = 0
                arrayVerbaFicha(Y).vlMediaBaseFeriasFech = 0
                arrayVerbaFicha(Y).vlMediaBase13Slr = 0
                arrayVerbaFicha(Y).vlMediaBase13Slr = 0
                arrayVerbaFicha(Y).vlMediaBaseSalMater = 0
                arrayVerbaFicha(Y).vlMediaBaseAuxDoenca = 0
                arrayVerbaFicha(Y).inVerbaMediaBase = 0

                ' vlMesdoCalculoparaMedia is kept during a recalculation for averages, matching
                ' LimpaArrayVerbaFicha.
                If GlfRecalculoparaMedias = False Then
                    arrayVerbaFicha(Y).vlMesdoCalculoparaMedia = 0
                End If

                arrayVerbaFicha(Y).vlMensalAnterior = 0
            End If
            ' Y is the shared module counter, so it is left at limiteArray + 1 after the loop.
            Y = Y + 1

        End While

    End Sub

End Module
