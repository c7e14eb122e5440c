' Builds and enables payroll entries in the shared arrayVerbaFicha table, where every entry is
' reached as arrayVerbaFicha(arrayVerbaApontador(code).Apontador), so a verba code first maps to
' its slot. Some routines query the company database through supConsultaSql, reusing one recordset
' and closing it between queries, and turn the results into quantities, values and the
' InHabilitadoMovto and inGravaFicha flags. Others copy day counts already computed in globals, or
' print the filled table to the open financial record file. All of them depend on state loaded
' elsewhere: sncFuncionario, snpWorkFerias, snpWorkCalculo, glcDataCalculo and both verba arrays
' must be ready before they are called. One routine briefly switches the calculation type and then
' puts it back.
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Imports System
Imports Microsoft.VisualBasic
Imports System.Security.Cryptography
Imports System.Math
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary
Imports SULibrary.clsContainer
Imports Torravo.GP.modComum
Imports Torravo.GP.modESCALA
Imports Torravo.GP.modGPLIB
Imports Torravo.GP.modulo
Imports Torravo.GP.modVERBA
Imports Torravo.GP.modRotinas
Imports Torravo.GP.modPARAMETRO


Partial Module modCALCULO

    '+++ Painel de Pagamento

    'Depois da instalacao estara associado com a instalacao13Salario


    Private Sub HabilitaRescisao_1468()

        ' Sums the unpaid-leave days granted for the current employee and contract, then sums the
        ' unpaid vacation balance days from the acquisition periods. Only the part of the balance
        ' above the granted days is paid through verba 1468. Example: balance 40 and granted 30
        ' gives 10 in both quantities and both values, with the complement "10 Dias". A balance of
        ' 20 against 30 granted clears and disables the entry.
        Dim locStrSql As String
        Dim locDiasCorridosConcMaiorTrint As Short
        Dim snpWork As DAORecordset = Nothing

        locStrSql = "Select sum(nrdias) as diasconcedidos"
        locStrSql = locStrSql & " From PERIODOCONCESSAOSEMREMUN"
        locStrSql = locStrSql & " Where cdMatricula = " & sncFuncionario!cdMatricula.Value
        locStrSql = locStrSql & " and SqContrato = " & sncFuncionario!Sqcontrato.Value

        ' On a failed query the routine returns before the verba 1468 entry is touched, so the
        ' entry keeps whatever it held.
        If Not supConsultaSql(locStrSql, 0, glbDatabaseEmpresaODBC, snpWork) Then Exit Sub

        ' SUM returns null when no rows match, so starting at zero treats that case as no days
        ' granted.
        locDiasCorridosConcMaiorTrint = 0
        If Not snpWork.EOF Then
            If Not IsNull(snpWork!DiasConcedidos.Value) Then
                locDiasCorridosConcMaiorTrint = snpWork!DiasConcedidos.Value
            End If
        End If
        ' Closed here because the same recordset variable receives the second query.
        snpWork.Close()

        locStrSql = "Select SUM(nrDiasSaldoSemRemuner) as SaldoDiasFeriasInterrompidas"
        locStrSql = locStrSql & " From PeriodoAquisicao"
        locStrSql = locStrSql & " Where cdMatricula = " & sncFuncionario!cdMatricula.Value
        locStrSql = locStrSql & " and SqContrato = " & sncFuncionario!Sqcontrato.Value

        If Not supConsultaSql(locStrSql, 0, glbDatabaseEmpresaODBC, snpWork) Then Exit Sub

        If Not snpWork.EOF Then
            ' A null sum means the contract has no acquisition-period rows, so the entry is
            ' cleared and excluded from both the movement and the record.
            If IsNull(snpWork!SaldoDiasFeriasInterrompidas.Value) Then
                arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).vlComplemento.Value = ""
                arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).inGravaFicha.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).InHabilitadoMovto.Value = "N"
            Else
                ' When the balance is fully covered by the granted days, nothing is left to pay.
                ' Equality also falls into this branch.
                If snpWork!SaldoDiasFeriasInterrompidas.Value <= locDiasCorridosConcMaiorTrint Then
                    arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).vlComplemento.Value = ""
                    arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).inGravaFicha.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).InHabilitadoMovto.Value = "N"
                Else
                    ' The quantity and the value fields both receive the plain day difference
                    ' rather than a money amount.
                    arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).qtIntegral = snpWork!SaldoDiasFeriasInterrompidas.Value - locDiasCorridosConcMaiorTrint
                    arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).QtMensal = snpWork!SaldoDiasFeriasInterrompidas.Value - locDiasCorridosConcMaiorTrint
                    ' Uses the QtMensal just assigned, so this line must stay after it. The "##0"
                    ' format prints the day count with no leading zeros, such as "10 Dias".
                    arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).vlComplemento.Value = VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).QtMensal, "##0", 0, 0) & " Dias"
                    arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).vlIntegral = snpWork!SaldoDiasFeriasInterrompidas.Value - locDiasCorridosConcMaiorTrint
                    arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).vlMensal = snpWork!SaldoDiasFeriasInterrompidas.Value - locDiasCorridosConcMaiorTrint
                    arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1468).Apontador).InHabilitadoMovto.Value = "S"
                End If
            End If
        End If
        ' If the second query returns no row at all, the entry keeps its earlier contents and only
        ' the recordset is closed.
        snpWork.Close()
    End Sub


    ''' <summary>
    ''' Compares month and year as "mm/yyyy" strings, so the year must match too. When the
    ''' concession starts in the calculation month, ValorFicha runs for the pairs 1163/1463 and
    ''' 1208/1462, dated the first of that month, and 1466 is enabled for proportional payments.
    ''' When the concession ends in the calculation month and started in an earlier one, the second
    ''' block handles 1463, 1464, 1465 and 1467. A concession that starts and ends in the same month
    ''' only ever reaches the first block.
    ''' </summary>
    Public Sub HabilitaVerbasFeriasEncargosFeriasAnaliticas()

        'Se tiver pg ferias e inicio concessao for desse mes
        If VB6Methods.Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(glcDataCalculo, "mm/yyyy", 0, 0) Then
            'Recupera dependentes habilitados para o processo em questao
            ValorFicha("G", 3, LocSqHabilitacaoFicha, "C", "01/" & VB6Methods.Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy", 0, 0), 1163, 1463, 0)
            ValorFicha("G", 3, LocSqHabilitacaoFicha, "C", "01/" & VB6Methods.Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy", 0, 0), 1208, 1462, 0)
            'dtInicioConcessao = dtFimConcessao e PG Férias desse mes
            'Paga proporcional 1466
            If snpWorkFerias!inFeriasProporcional.Value Or snpWorkFerias!inMediaProporcional.Value Then

                arrayVerbaFicha(arrayVerbaApontador(1466).Apontador).InHabilitadoMovto.Value = "S"
            End If
        End If

        If VB6Methods.Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy", 0, 0) <> VB6Methods.Format6(snpWorkFerias!dtFimConcessao.Value, "mm/yyyy", 0, 0) AndAlso VB6Methods.Format6(snpWorkFerias!dtFimConcessao.Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(glcDataCalculo, "mm/yyyy", 0, 0) Then

            ' This flag is set before the ValorFicha call below, so it is already in place while
            ' the 1463/1464 pair is processed.
            arrayVerbaFicha(arrayVerbaApontador(1463).Apontador).InHabilitadoMovto.Value = "I"

            ValorFicha("G", 3, LocSqHabilitacaoFicha, "C", "01/" & VB6Methods.Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy", 0, 0), 1463, 1464, 0)

            arrayVerbaFicha(arrayVerbaApontador(1465).Apontador).InHabilitadoMovto.Value = "S"

            'Recupera dependentes habilitados para o processo em questao
            If snpWorkFerias!inFeriasProporcional.Value Or snpWorkFerias!inMediaProporcional.Value Then

                arrayVerbaFicha(arrayVerbaApontador(1467).Apontador).InHabilitadoMovto.Value = "S"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs only when printing is switched on and a file number string is set. GlfArquivoFicha is
    ''' converted with CInt and used as the open file number. The first section lists the verbas of
    ''' the average base, and the second prints one fixed-width row for each ficha entry whose
    ''' integral value is positive.
    ''' </summary>
    Public Sub ImprimeFichaFinanceiraDuranteCalculo()
        'Apresenta vetores de media por verba na ficha financeira
        'Imprime ficha financeira com valores em questao
        Dim locMedia(10) As String
        ' Indexed directly by CD_TIPO_MEDIA, so only types 1 to 8 get a label. Element 0 is left
        ' empty.
        Dim locProVerba(8) As String
        locProVerba(1) = "1 - Férias Periodo Aberto  : "
        locProVerba(2) = "2 - Férias Periodo Fechado : "
        locProVerba(3) = "3 - Décimo Terceiro        : "
        locProVerba(4) = "4 - Aviso Prévio Indenizado: "
        locProVerba(5) = "5 - Salário Maternidade    : "
        locProVerba(6) = "6 - Licença Prêmio         : "
        locProVerba(7) = "7 - Décimo Quarto          : "
        locProVerba(8) = "8 - Auxílio Doença         : "
        If glbImprimeFichaFinanceira Then
            If GlfArquivoFicha <> "" Then
                VB6FileMethods.FilePrintLine6(CInt(GlfArquivoFicha), "Tipo Média                     Verba Valor    ")
                ' Rewinds the recordset so that rows already passed by earlier use of the cursor
                ' still get printed.
                GlfVerbasMediaBase.MoveFirst()

                Do While Not GlfVerbasMediaBase.EOF

                    ' Shows each verba's monthly value as it stands in the ficha at this point in
                    ' the calculation, with the code padded to four digits.
                    VB6FileMethods.FilePrintLine6(CInt(GlfArquivoFicha), locProVerba(GlfVerbasMediaBase.Fields("CD_TIPO_MEDIA").AsInteger) & " - " & VB6Methods.Format6(GlfVerbasMediaBase.Fields("CD_VERBA").AsInteger, "0000", 0, 0) & " " & funFormataValor(arrayVerbaFicha(arrayVerbaApontador(GlfVerbasMediaBase.Fields("CD_VERBA").AsInteger).Apontador).vlMensal, 2))
                    GlfVerbasMediaBase.MoveNext()
                Loop

                'Imprime media Por verba
                VB6FileMethods.FilePrintLine6(CInt(GlfArquivoFicha), "    ")
                VB6FileMethods.FilePrintLine6(CInt(GlfArquivoFicha), "     Verba" & Space(45) & "  Valor Integral    Valor Mensal   Base 13º Slr. Base Fér.1º Per Base Fér.2º Per   Base 14º Slr. Base Aux. Doenç Base Sal. Mater")
                ' Walks every slot in order. The pointer lookup on the slot's own cdVerba resolves
                ' back to that same entry.
                For Y = 1 To VB6ArrayMethods.UBound6(arrayVerbaFicha, 1)
                    ' Entries with a zero or negative integral value are left out of the report.
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).vlIntegral > 0 Then
                        locMedia(1) = funFormataValor(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).vlIntegral, 2)
                        locMedia(2) = funFormataValor(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).vlMensal, 2)
                        locMedia(3) = funFormataValor(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).vlMediaBase13Slr, 2)
                        locMedia(4) = funFormataValor(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).vlMediaBaseFeriasFech, 2)
                        locMedia(5) = funFormataValor(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).vlMediaBaseFeriasAber, 2)
                        locMedia(6) = funFormataValor(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).vlMediaBase14Slr, 2)
                        locMedia(7) = funFormataValor(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).vlMediaBaseAuxDoenca, 2)
                        locMedia(8) = funFormataValor(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).vlMediaBaseSalMater, 2)
                        ' The text returned by Procuraverba for the code with "A" fills the
                        ' description column, which is padded to 50 characters.
                        locMedia(9) = Procuraverba(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).cdVerba, "A")

                        ' Each amount is right-aligned in a 15-character column by adding 15 minus
                        ' its length in spaces. For example, a 9-character value gets 6 leading
                        ' spaces.
                        VB6FileMethods.FilePrintLine6(CInt(GlfArquivoFicha), VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).cdVerba, "0000", 0, 0) & Space(4 - VB6Methods.Len6(VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(Y).cdVerba).Apontador).cdVerba, "0000", 0, 0))) & " " & locMedia(9) &
                                      Space(50 - VB6Methods.Len6(locMedia(9))) & " " & Space(15 - VB6Methods.Len6(locMedia(1))) & locMedia(1) & " " & Space(15 - VB6Methods.Len6(locMedia(2))) & locMedia(2) & " " & Space(15 - VB6Methods.Len6(locMedia(3))) & locMedia(3) & " " & Space(15 - VB6Methods.Len6(locMedia(4))) & locMedia(4) &
                                      " " & Space(15 - VB6Methods.Len6(locMedia(5))) & locMedia(5) & " " & Space(15 - VB6Methods.Len6(locMedia(6))) & locMedia(6) & " " & Space(15 - VB6Methods.Len6(locMedia(7))) & locMedia(7) & " " & Space(15 - VB6Methods.Len6(locMedia(8))) & locMedia(8))
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns zero unless some verba has incidence 3370 and the 13th-salary installation row holds
    ''' a non-null absence and leave deduction group. In that case it returns that group code.
    ''' </summary>
    Public Function LeituraGrupo3370() As Short

        Dim locStrSql As String
        Dim snpWork As VBLibrary.DAORecordset = Nothing

        ' Set first so that an early exit after a failed query returns zero.
        LeituraGrupo3370 = 0

        '?Houve calculo da décimo terceiro deste contrato?
        locStrSql = "Select top 1 cdVerba From VERBAINCIDENCIA WITH(NOLOCK)" & " Where cdIncidencia = 3370"

        If Not supConsultaSql(locStrSql, 0, glbDatabaseEmpresaODBC, snpWork) Then Exit Function

        If snpWork.EOF Then
            LeituraGrupo3370 = 0
            snpWork.Close()
            Exit Function
        End If

        snpWork.Close()

        'Houve Incidencia 1211 na instalacao de 13S
        locStrSql = "Select cdGrupoFaltaAfastDeducao13S From INSTALACAO13SALARIO WITH(NOLOCK) "

        If Not supConsultaSql(locStrSql, 0, glbDatabaseEmpresaODBC, snpWork) Then Exit Function

        If snpWork.EOF Then
            LeituraGrupo3370 = 0
        Else
            If IsNull(snpWork!cdGrupoFaltaAfastDeducao13S.Value) Then
                LeituraGrupo3370 = 0
            Else
                LeituraGrupo3370 = snpWork!cdGrupoFaltaAfastDeducao13S.Value
            End If
        End If

        snpWork.Close()
    End Function

    ''' <summary>
    ''' Returns the inFeriasAnaliticas flag of the accounting integration type for the month being
    ''' calculated. Calculation dates later than glbDtRef are capped at it. Example: a calculation
    ''' date in May with glbDtRef in March reads March's row. With no matching row, the function
    ''' returns the default zero.
    ''' </summary>
    Public Function LeituraIntegracaoContabil(ByVal PGlcDataCalculo As String) As Short

        Dim locDataOrdenacao As String
        Dim snpWork As DAORecordset = Nothing

        locDataOrdenacao = PGlcDataCalculo

        If VB6Methods.CDate6(PGlcDataCalculo) > VB6Methods.CDate6(glbDtRef) Then
            locDataOrdenacao = glbDtRef
        End If

        ' Builds the query in the shared glbSQL string, so any earlier content of that string is
        ' overwritten.
        glbSQL = "Select inFeriasAnaliticas from ICTipo"
        glbSQL = glbSQL & " where nrAnoExercicio = "
        glbSQL = glbSQL & Year(CDate(locDataOrdenacao))
        glbSQL = glbSQL & " and nrMesExercicio = "
        glbSQL = glbSQL & Month(CDate(locDataOrdenacao))

        Call supConsultaSql(glbSQL, 0, glbDatabaseEmpresaODBC, snpWork)

        If Not snpWork.EOF Then
            LeituraIntegracaoContabil = snpWork!inFeriasAnaliticas.Value
        End If

        snpWork.Close()
    End Function
    ''' <summary>
    ''' Reads the key in the given section of GPVerbaDif1110.INI into a 255-character buffer through
    ''' GetPrivateProfileString. It returns only the number of characters the call reports as
    ''' copied, and an empty string when it reports zero, such as for a missing key.
    ''' </summary>
    Private Function LerIniVerba1110(ByRef section As String, ByRef key As String)
        Dim Buffer As String = VB6Methods.String6(255, 0)
        Dim Datalength As Short

        Datalength = GetPrivateProfileString(section, key, "", Buffer, VB6Methods.Len6(Buffer), "GPVerbaDif1110.INI")

        If Datalength = 0 Then
            LerIniVerba1110 = ""
        Else
            LerIniVerba1110 = Left(Buffer, Datalength)
        End If
    End Function

    ''' <summary>
    ''' Makes the destination verba fire its incidences using the origin's quantities while paying
    ''' nothing and writing nothing to the ficha. The destination's value fields are left as they
    ''' were.
    ''' </summary>
    Public Sub HabilitaIncidenciaSomenteBaseDeducaoBINSSFerias(ByVal PVerbaDestino, ByVal PVerbaOrigem)

        arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).qtIntegral
        arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(PVerbaOrigem).Apontador).QtMensal

        'disparar as 1422
        arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).InHabilitadoMovto.Value = "S"

        'nao pagar a verba
        arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).inIncidenciaSemPagto = True

        'nao gravar na ficha
        arrayVerbaFicha(arrayVerbaApontador(PVerbaDestino).Apontador).inGravaFicha.Value = "N"

    End Sub

    ''' <summary>
    ''' Loads the day-count verbas from globals computed earlier in the calculation. The integral
    ''' fields receive calendar days, and the monthly fields receive the working-day count chosen
    ''' for each verba. Every entry is enabled for the movement with inHabilitadoProcesso set to
    ''' "N". Verba 1023 is the only one here that is explicitly marked for recording.
    ''' </summary>
    Public Sub HabilitaVerbasAfastFaltaFerias()

        'Colocar dias corridos
        arrayVerbaFicha(arrayVerbaApontador(1021).Apontador).qtIntegral = glcDiasCorridosFalta
        ' Uses the working-day count with hour deductions, while verba 1451 below uses
        ' glcDiasUteisFalta for the same absences.
        arrayVerbaFicha(arrayVerbaApontador(1021).Apontador).QtMensal = glcDiasUteisFaltaComDedHrs

        arrayVerbaFicha(arrayVerbaApontador(1021).Apontador).vlIntegral = glcDiasCorridosFalta
        arrayVerbaFicha(arrayVerbaApontador(1021).Apontador).vlMensal = glcDiasUteisFaltaComDedHrs

        arrayVerbaFicha(arrayVerbaApontador(1021).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1021).Apontador).inHabilitadoProcesso.Value = "N"

        'Colocar dias corridos
        arrayVerbaFicha(arrayVerbaApontador(1022).Apontador).qtIntegral = glcDiasCorridosAfast
        arrayVerbaFicha(arrayVerbaApontador(1022).Apontador).QtMensal = glcDiasUteisAfastComDedHrs

        arrayVerbaFicha(arrayVerbaApontador(1022).Apontador).vlIntegral = glcDiasCorridosAfast
        arrayVerbaFicha(arrayVerbaApontador(1022).Apontador).vlMensal = glcDiasUteisAfastComDedHrs

        arrayVerbaFicha(arrayVerbaApontador(1022).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1022).Apontador).inHabilitadoProcesso.Value = "N"

        'Colocar dias corridos
        arrayVerbaFicha(arrayVerbaApontador(1023).Apontador).qtIntegral = glcDiasCorridosFerias
        arrayVerbaFicha(arrayVerbaApontador(1023).Apontador).QtMensal = glcDiasUteisFeriasVTrans

        arrayVerbaFicha(arrayVerbaApontador(1023).Apontador).vlIntegral = glcDiasCorridosFerias
        arrayVerbaFicha(arrayVerbaApontador(1023).Apontador).vlMensal = glcDiasUteisFeriasVTrans

        arrayVerbaFicha(arrayVerbaApontador(1023).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1023).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1023).Apontador).inHabilitadoProcesso.Value = "N"

        'Colocar numero de dias Uteis da Escala para Pagamento do Recibo de Ferias
        arrayVerbaFicha(arrayVerbaApontador(1049).Apontador).qtIntegral = locDiasUteisEscala
        arrayVerbaFicha(arrayVerbaApontador(1049).Apontador).QtMensal = locDiasUteisEscala

        arrayVerbaFicha(arrayVerbaApontador(1049).Apontador).vlIntegral = locDiasUteisEscala
        arrayVerbaFicha(arrayVerbaApontador(1049).Apontador).vlMensal = locDiasUteisEscala

        arrayVerbaFicha(arrayVerbaApontador(1049).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1049).Apontador).inHabilitadoProcesso.Value = "N"


        'Colocar dias corridos
        arrayVerbaFicha(arrayVerbaApontador(1451).Apontador).qtIntegral = glcDiasCorridosFalta
        arrayVerbaFicha(arrayVerbaApontador(1451).Apontador).QtMensal = glcDiasUteisFalta

        arrayVerbaFicha(arrayVerbaApontador(1451).Apontador).vlIntegral = glcDiasCorridosFalta
        arrayVerbaFicha(arrayVerbaApontador(1451).Apontador).vlMensal = glcDiasUteisFalta

        arrayVerbaFicha(arrayVerbaApontador(1451).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1451).Apontador).inHabilitadoProcesso.Value = "N"

        'Colocar dias corridos
        arrayVerbaFicha(arrayVerbaApontador(1452).Apontador).qtIntegral = glcDiasCorridosAfast
        arrayVerbaFicha(arrayVerbaApontador(1452).Apontador).QtMensal = glcDiasUteisAfast

        arrayVerbaFicha(arrayVerbaApontador(1452).Apontador).vlIntegral = glcDiasCorridosAfast
        arrayVerbaFicha(arrayVerbaApontador(1452).Apontador).vlMensal = glcDiasUteisAfast

        arrayVerbaFicha(arrayVerbaApontador(1452).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1452).Apontador).inHabilitadoProcesso.Value = "N"

    End Sub

    Public Sub EncargosFundoFeriascomProcesso20()
        ' Acts only when the process 20 verba is present and the calculation type is 9. Both type
        ' globals are set to 3 so that BuscaEncargosAnterior runs as a type 3 calculation, and its
        ' result becomes the integral value of verba 1163.
        If locInVerbaProcesso20 And GlcTipoCalculo = 9 Then
            GlcTipoCalculo = 3 '20/01/2011
            GlcTipoCalculoChamado = 3
            arrayVerbaFicha(arrayVerbaApontador(1163).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFerias, 1177, True, 1163, False, False, True)
            ' Restoring the literal 9 is correct for GlcTipoCalculo because the guard proved it
            ' was 9. GlcTipoCalculoChamado also ends at 9, whatever it held before.
            GlcTipoCalculo = 9 ' 20/01/2011
            GlcTipoCalculoChamado = 9
        End If
    End Sub

    Public Function ParametroPgtoDifFerias() As String
        'Retorna pagamento de ferias e encargos em aberto
        'Periodo aberto  - glcDataCalculo igual ao SaldoFerias do Periodo
        'Retorna integral da ficha
        If VB6Methods.Format6(snpWorkCalculo!dtFimPeriodo.Value, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo)), "yyyy/mm/dd", 0, 0) Then
            ParametroPgtoDifFerias = sncInstalacaoFerias!inPgtoDifFeriasProporcAberto.Value
        Else
            ParametroPgtoDifFerias = sncInstalacaoFerias!inPgtoDifFeriasProporc.Value
        End If
    End Function

End Module
