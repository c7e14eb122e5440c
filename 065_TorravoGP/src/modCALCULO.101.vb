' Fills the payroll financial-record array (arrayVerbaFicha) from values already stored in the
' company database: 14th-salary instalments and complementary-payroll differences with their
' retroactive INSS and FGTS bases. Each routine reads the current employee from sncFuncionario and
' the installation settings, builds its SQL in the shared glbSQL, and opens a snapshot recordset.
' It then writes quantities, values and "S" flags into the array slot that arrayVerbaApontador
' maps for each eVerba. Results pass only through shared state (the array, glcIgnoraCalculo and
' the loc* totals), so the employee record and the calculation dates must be loaded before these
' routines run.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Linq
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports GP.DAO
Imports GP.Dominio

Partial Public Module modCALCULO

    ''' <summary>
    ''' Returns dtParcela from the PERIODO13SPARCELAS row of type 'D' for the given employee,
    ''' contract and year, read through supValorSQL on the ODBC connection; parAno is concatenated
    ''' without quotes, so it must hold numeric text such as "2013".
    ''' </summary>
    Private Function BuscaCompetenciaDecimoTerceiroAnual(ByVal parMatricula As Long, ByVal parContrato As Integer, ByVal parAno As String) As String

        BuscaCompetenciaDecimoTerceiroAnual = supValorSQL("Select dtParcela From PERIODO13SPARCELAS" & " Where cdMatricula = " & CStr(parMatricula) & " And sqContrato = " & CStr(parContrato) & " And NrAnoPeriodo = " & parAno & " And Tp13Salario = 'D'", 512, glbDatabaseEmpresaODBC, "dtParcela", "")


    End Function
    'BUSCAR EXATAMENTE DEVIDO VALORES NA TABELA DA VERBA E INSERIRA OS VALORES NA FICHA DESSA FORMA AQUI 04/10/2007

    Public Sub MovtoTemDecimoQuarto()
        ' The installation-wide In14sal flag and the employee's In14sal flag must both be
        ' non-zero; if either is zero the array is left untouched.
        If snpInstalacaoGeral.datum("In14sal").Value = 0 Then Exit Sub
        If sncFuncionario.datum("In14sal").Value = 0 Then Exit Sub

        ' The "yyyy/mm" texts compare correctly as strings because the year comes first and months
        ' are zero-padded, so "2013/11" < "2014/01". Stored instalments are loaded when the
        ' calculation month is before locGlcDataCalculo's month or when the employee has TemMov14s
        ' set.
        If Format6(glcDataCalculo, "yyyy/mm", 0, 0) < Format6(locGlcDataCalculo, "yyyy/mm", 0, 0) OrElse sncFuncionario.datum("TemMov14s").Value <> 0 Then   'BUSCA OS VALORES JA CALCULOS PARA ESTE FUNCIONARIO EXIBE NA FICHA
            glbSQL = "Select Periodo14SParcelas.*,dtInicioPeriodo,dtFimPeriodo " & " FROM Periodo14SParcelas, Periodo14SAquisicao"
            glbSQL = glbSQL & " Where (Periodo14SParcelas.cdMatricula =" & sncFuncionario.datum("cdMatricula").Value
            glbSQL = glbSQL & " and Periodo14SParcelas.sqContrato =" & sncFuncionario.datum("Sqcontrato").Value & ")"
            ' Normal and Bonificado calculations select instalments by the termination date; every
            ' other calculation type selects them by the point period.
            If GlcTipoCalculo = eTipoCalculo.Normal Or GlcTipoCalculo = eTipoCalculo.Bonificado Then

                If Format6(glcDataCalculo, "yyyy/mm", 0, 0) >= Format6(locGlcDataCalculo, "yyyy/mm", 0, 0) Then
                    ' When the calculation month is not before locGlcDataCalculo's, the
                    ' termination date must lie inside glcPeriodoPontoDe..glcPeriodoPontoAte,
                    ' compared as yyyy/mm/dd text with both ends included. Otherwise the whole
                    ' calculation is marked to be skipped and no instalment is read.
                    If Format6(glcDtCalcRescisao, "yyyy/mm/dd", 0, 0) < Format6(glcPeriodoPontoDe, "yyyy/mm/dd", 0, 0) Or Format6(glcDtCalcRescisao, "yyyy/mm/dd", 0, 0) > Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) Then
                        glcIgnoraCalculo = True
                        Exit Sub
                    End If
                End If

                'Mudado para permitir buscar as competerncias posteriores do 14 salrio, pois se for necessrio pagar ao funcionrio 
                'que apresentar o marco zero em 2013 ou 2014, deve-se obter para pagamento os dois meses referentes  competencia
                ' 11 e 13 caso contrrio, ao tentar fechar os meses fica impossibilitada pois um clculo nunca calcular um 
                ' periodo antes do mesmo melhor dizer que o sistema no computa eventuais valores do periodo de rescisao
                ' 20110926
                glbSQL = glbSQL & " and ((Periodo14SParcelas.inParcela <> 'R' "

                ' Keeps non-'R' instalments dated in the termination month and year that have a
                ' calculated value or average above zero, plus any 'R' instalment dated exactly on
                ' the termination day; dates use # literals in mm/dd/yyyy form.
                glbSQL = glbSQL & "  and (year(Periodo14SParcelas.dtParcela) = " & Year(sncFuncionario.datum("dtRescisao").Value)

                glbSQL = glbSQL & "  and  month(Periodo14SParcelas.dtParcela) = " & Month(sncFuncionario.datum("dtRescisao").Value) & ")"

                glbSQL = glbSQL & "  and (vlCalculado > 0 or vlMediaCalculado > 0))"

                glbSQL = glbSQL & " or (Periodo14SParcelas.inParcela='R' and " & "Periodo14SParcelas.dtParcela = #" & Format6(sncFuncionario.datum("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "#))"

            Else

                glbSQL = glbSQL & "  and (Periodo14SParcelas.dtParcela "

                ' Between includes both ends of the point period.
                glbSQL = glbSQL & "        Between #" & Format6(glcPeriodoPontoDe, "mm/dd/yyyy", 0, 0) & "#"

                glbSQL = glbSQL & "            and #" & Format6(glcPeriodoPontoAte, "mm/dd/yyyy", 0, 0) & "#)"

            End If

            ' Pairs each instalment with its acquisition period by employee, contract and period
            ' year, which supplies dtInicioPeriodo and dtFimPeriodo for the average calculation.
            glbSQL = glbSQL & " and ((Periodo14SAquisicao.cdMatricula = Periodo14SParcelas.cdMatricula"

            glbSQL = glbSQL & "   and Periodo14SAquisicao.sqContrato = Periodo14SParcelas.sqContrato)"

            glbSQL = glbSQL & "   and Periodo14SAquisicao.nrAnoPeriodo = Periodo14SParcelas.nrAnoPeriodo)"

            glbSQL = glbSQL & " order by Periodo14SParcelas.InParcela"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, snpWorkDecimo) Then
                Exit Sub
            End If

            ' Every row writes the same Tp14salinsa slot, so after the loop the slot holds the
            ' last row in InParcela order. A row with nrAvosParcela 7 gives QtMensal 7, vlAuxiliar
            ' 7 and vlComplemento "7/12" against qtIntegral 12, and resets vlIntegral and vlMensal
            ' to zero.
            While Not snpWorkDecimo.EOF
                arrayVerbaFicha(arrayVerbaApontador(eVerba.Tp14salinsa).Apontador).qtIntegral = 12.0#

                arrayVerbaFicha(arrayVerbaApontador(eVerba.Tp14salinsa).Apontador).QtMensal = snpWorkDecimo.datum("nrAvosParcela").Value

                arrayVerbaFicha(arrayVerbaApontador(eVerba.Tp14salinsa).Apontador).vlIntegral = 0.0#

                arrayVerbaFicha(arrayVerbaApontador(eVerba.Tp14salinsa).Apontador).vlMensal = 0.0#

                arrayVerbaFicha(arrayVerbaApontador(eVerba.Tp14salinsa).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(eVerba.Tp14salinsa).Apontador).QtMensal & "/12"

                arrayVerbaFicha(arrayVerbaApontador(eVerba.Tp14salinsa).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(eVerba.Tp14salinsa).Apontador).QtMensal

                arrayVerbaFicha(arrayVerbaApontador(eVerba.Tp14salinsa).Apontador).inGravaFicha.Value = "S"

                arrayVerbaFicha(arrayVerbaApontador(eVerba.Tp14salinsa).Apontador).InHabilitadoMovto.Value = "S"

                ' Averages are enabled when the row has a cdTipoMedia above zero or the employee's
                ' pay type is H or T. The average type passed comes from snpInstalacao14s, not
                ' from the row, while the period bounds come from the row's acquisition period.
                If snpWorkDecimo.datum("cdTipoMedia").Value > 0 Or sncFuncionario.datum("tpPagamento").Value = "H" Or sncFuncionario.datum("tpPagamento").Value = "T" Then

                    HabilitaMedia(snpInstalacao14s.datum("cdTipoMedia").Value, snpWorkDecimo.datum("dtInicioPeriodo").Value, snpWorkDecimo.datum("dtFimPeriodo").Value, 0, 0)

                End If

                ' The average slot is filled in the same way, but only for instalments marked to
                ' pay their average.
                If snpWorkDecimo.datum("InPagaMediaParcela").Value = "S" Then

                    arrayVerbaFicha(arrayVerbaApontador(eVerba.Tp14salmedia).Apontador).qtIntegral = 12.0#

                    arrayVerbaFicha(arrayVerbaApontador(eVerba.Tp14salmedia).Apontador).QtMensal = snpWorkDecimo.datum("nrAvosParcela").Value

                    arrayVerbaFicha(arrayVerbaApontador(eVerba.Tp14salmedia).Apontador).vlIntegral = 0.0#

                    arrayVerbaFicha(arrayVerbaApontador(eVerba.Tp14salmedia).Apontador).vlMensal = 0.0#

                    arrayVerbaFicha(arrayVerbaApontador(eVerba.Tp14salmedia).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(eVerba.Tp14salmedia).Apontador).QtMensal & "/12"

                    arrayVerbaFicha(arrayVerbaApontador(eVerba.Tp14salmedia).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(eVerba.Tp14salmedia).Apontador).QtMensal

                    arrayVerbaFicha(arrayVerbaApontador(eVerba.Tp14salmedia).Apontador).inGravaFicha.Value = "S"

                    arrayVerbaFicha(arrayVerbaApontador(eVerba.Tp14salmedia).Apontador).InHabilitadoMovto.Value = "S"

                End If


                snpWorkDecimo.MoveNext()

            End While

            snpWorkDecimo.Close()

        End If

    End Sub

    ''' <summary>
    ''' Adds the complementary-payroll net difference and the retroactive INSS and FGTS values to
    ''' the array for an employee with TemDifComplem set, unless they were already paid in the
    ''' calculation month.
    ''' </summary>
    Public Sub MovtoTemDifComplem()

        If sncFuncionario.datum("TemDifComplem").Value = 0 Then Exit Sub

        glbSQL = "SELECT * FROM FichaFinanceira AS F1"

        glbSQL = glbSQL & " WHERE F1.cdMatricula = " & sncFuncionario.datum("cdMatricula").Value

        glbSQL = glbSQL & " AND F1.sqContrato = " & sncFuncionario.datum("Sqcontrato").Value

        glbSQL = glbSQL & " AND F1.dtPagamento"

        ' The window runs from glcDataCalculo to the day before the same day of the next month;
        ' for example, 03/01/2013 gives 03/01/2013 through 03/31/2013.
        glbSQL = glbSQL & " BETWEEN #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"

        glbSQL = glbSQL & "     AND #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo)), "mm/dd/yyyy", 0, 0) & "#"

        glbSQL = glbSQL & " AND F1.tpCalculo = 10"

        glbSQL = glbSQL & " AND F1.cdVerba = 1403"

        glbSQL = glbSQL & " AND F1.vlComplemento = 'C.Encarg'"

        ' If the recordset cannot be created, nothing is added.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        ' A matching 'C.Encarg' entry in this month means the difference was already posted, so
        ' the method stops to avoid paying it twice.
        If Not snpWork.EOF Then
            snpWork.Close()
            Exit Sub

        End If

        ' The loc* values tested below are shared fields that this method does not assign; they
        ' hold whatever this call or earlier steps of the calculation left in them.
        snpWork.Close()   ' TEM QUE BUSCAR CASO O MES ANTERIOR JA TIVER SIDO PAGO
        ' It's necessary to recover values inserted in DifComplem table as months off. In these cases we have to search for these values
        ' 20130124 Ticket 10604
        Call BuscaDifFolhaComplementar(sncFuncionario.datum("cdMatricula").Value, sncFuncionario.datum("Sqcontrato").Value, glcDataCalculo)
        ' A complementary calculation checks the installation setting inPagaCompJuntoFolha
        ' directly. Every other calculation type checks the module flag locinPagaCompJuntoFolha
        ' instead. In both cases the net amount goes into vlIntegral only when it is positive.
        If GlcTipoCalculo = eTipoCalculo.Complementar Then

            If locLiquidoComplementar > 0 And snpInstalacaoGeral.datum("inPagaCompJuntoFolha").Value <> True Then

                arrayVerbaFicha(arrayVerbaApontador(eVerba.DifComplem).Apontador).vlIntegral = locLiquidoComplementar

                arrayVerbaFicha(arrayVerbaApontador(eVerba.DifComplem).Apontador).vlMensal = 0.0#

                arrayVerbaFicha(arrayVerbaApontador(eVerba.DifComplem).Apontador).vlBaseCalculo = 0.0#

                arrayVerbaFicha(arrayVerbaApontador(eVerba.DifComplem).Apontador).vlComplemento.Value = " "

                arrayVerbaFicha(arrayVerbaApontador(eVerba.DifComplem).Apontador).inGravaFicha.Value = "S"

                arrayVerbaFicha(arrayVerbaApontador(eVerba.DifComplem).Apontador).InHabilitadoMovto.Value = "S"

            End If

        ElseIf locLiquidoComplementar > 0 And Not locinPagaCompJuntoFolha Then

            arrayVerbaFicha(arrayVerbaApontador(eVerba.DifComplem).Apontador).vlIntegral = locLiquidoComplementar

            arrayVerbaFicha(arrayVerbaApontador(eVerba.DifComplem).Apontador).vlMensal = 0.0#

            arrayVerbaFicha(arrayVerbaApontador(eVerba.DifComplem).Apontador).vlBaseCalculo = 0.0#

            arrayVerbaFicha(arrayVerbaApontador(eVerba.DifComplem).Apontador).vlComplemento.Value = " "

            arrayVerbaFicha(arrayVerbaApontador(eVerba.DifComplem).Apontador).inGravaFicha.Value = "S"

            arrayVerbaFicha(arrayVerbaApontador(eVerba.DifComplem).Apontador).InHabilitadoMovto.Value = "S"

        End If
        ' The retroactive INSS difference is posted only when it is positive and
        ' locInssComplementar equals -1, the numeric value Visual Basic gives to True.
        If locInssRetroativo > 0 And locInssComplementar = -1 Then

            arrayVerbaFicha(arrayVerbaApontador(eVerba.DifRetroInss).Apontador).vlIntegral = locInssRetroativo

            arrayVerbaFicha(arrayVerbaApontador(eVerba.DifRetroInss).Apontador).vlMensal = 0.0#

            arrayVerbaFicha(arrayVerbaApontador(eVerba.DifRetroInss).Apontador).vlBaseCalculo = 0.0#

            arrayVerbaFicha(arrayVerbaApontador(eVerba.DifRetroInss).Apontador).vlComplemento.Value = " "

            arrayVerbaFicha(arrayVerbaApontador(eVerba.DifRetroInss).Apontador).inGravaFicha.Value = "S"

            arrayVerbaFicha(arrayVerbaApontador(eVerba.DifRetroInss).Apontador).InHabilitadoMovto.Value = "S"

        End If

        ' Each retroactive base is copied into the vlIntegralD column of its base slot only when
        ' it is positive; a zero or negative total leaves that slot as it was.
        If locBInssFolRetroativo > 0 Then

            arrayVerbaFicha(arrayVerbaApontador(eVerba.BINSSerie).Apontador).vlIntegralD = locBInssFolRetroativo

        End If

        If locBInss13sRetroativo > 0 Then

            arrayVerbaFicha(arrayVerbaApontador(eVerba.BINSS13sal).Apontador).vlIntegralD = locBInss13sRetroativo

        End If

        If locBInssFe1Retroativo > 0 Then

            arrayVerbaFicha(arrayVerbaApontador(eVerba.BINSSFe1).Apontador).vlIntegralD = locBInssFe1Retroativo

        End If

        If locBInssFe2Retroativo > 0 Then

            arrayVerbaFicha(arrayVerbaApontador(eVerba.BINSSFe2).Apontador).vlIntegralD = locBInssFe2Retroativo

        End If

        If locBFgtsFolRetroativo > 0 Then

            arrayVerbaFicha(arrayVerbaApontador(eVerba.bFGTS).Apontador).vlIntegralD = locBFgtsFolRetroativo

        End If
        If locBFgts13sRetroativo > 0 Then

            arrayVerbaFicha(arrayVerbaApontador(eVerba.bfgts13s).Apontador).vlIntegralD = locBFgts13sRetroativo

        End If

    End Sub

End Module
