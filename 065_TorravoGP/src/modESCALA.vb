' Converts an absence given in hours into a number of days and an end date according to the
' employee's work schedule, and counts the days a schedule calendar holds in
' HistoricoCalendarioDia for a period. funConverteDiasEscalaHoras either walks the schedule's day
' pattern or divides by the hours of a single day, building the calendar first when
' glcHrsUnicoDiaEscala is still zero. BuscaDiasFaltaAfast first regenerates, through
' Calendario_A0_GeraEscala, any month whose first-day row is missing, and only then counts. Both
' functions share module fields such as glcHrsUnicoDiaEscala, MatrizInstalacaoEscala and
' GlbRefazerMatrizEscala, and global query state such as glbSQL, glbSnapShot and glbParametro.
Imports System.Data.Odbc

Imports GP.DAO.PDOManagerVB6
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.GP.AcessoDados.Dao
Imports GARMETIX.GP.AcessoDados.Model.GP
Imports GARMETIX.GP.AcessoDados.Dao.GP
Imports GP.Global.DadosGlobais
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Support
Imports System.Data.OleDb
Imports SULibrary
Imports GP.Utils

Partial Public Module modESCALA
    ' Modificacao: 18/12/2014

    ' Contem todos os procedimentos do sistema, utilizados para
    ' calculos, integrações e consistências do sistema.

    Private snpFilial As DAORecordset

    ''' <summary>
    ''' Both functions declare their own local i, so the counts they compute never reach this public
    ''' field.
    ''' </summary>
    Public z As Integer
    Public i As Integer
    Public glcInstalCalend As Short
    Public glcHrsMesDiaEscala As Double
    Public glcHrsMesNotEscala As Double
    Public glcHrsMesDiaExced As Double
    Public glcHrsMesNotExced As Double
    ''' <summary>
    ''' funConverteDiasEscalaHoras treats zero here as a sign that the calendar must be generated
    ''' first. When the schedule has no day-by-day rule, it divides the absence hours by this value.
    ''' </summary>
    Public glcHrsUnicoDiaEscala As Double
    Public glcHrsUnicoNotEscala As Double
    Public glcHrsUnicoDiaExced As Double
    Public glcHrsUnicoNotExced As Double
    ''' <summary>
    ''' BuscaDiasFaltaAfast sets this to -1 just before each Calendario_A0_GeraEscala call for a
    ''' month missing from the calendar table.
    ''' </summary>
    Public GlbRefazerMatrizEscala As Short
    Public locUltimoDiaMes As Short
    Public locHrsUnicoDiaEscala As Double
    Public locHrsUnicoNotEscala As Double
    Public locHrsUnicoDiaExced As Double
    Public locHrsUnicoNotExced As Double
    Public locCdEscalaAnt_B0 As Short
    Public locCdFilialAnt_B0 As Short
    Public locInAjusteFev30Dias As Short
    Public locinContaDiasNaoTrabalhados As Short
    Public glcDiasUteisValeTrans As Short
    Public glcDiasUteisFeriasVTrans As Short
    Public glcDiasUteisAfastVTrans As Short
    Public glcDiasUteisFaltaVTrans As Short
    Public glcDiasUteisFaltaComDedHrs As Short
    Public glcDiasUteisAfastComDedHrs As Short
    Public glcDiasCorridosAfast As Short
    Public glcDiasUteisFalta As Short
    Public glcDiasUteisAfast As Short
    Public glcDiasFeriadoValeTrans As Short
    Public glcDiasFeriadoFeriasVTrans As Short
    Public glcDiasFeriadoAfastVTrans As Short
    Private locHrsMesDiaEscala As Double
    Private locHrsMesNotEscala As Double
    Private locHrsMesDiaExced As Double
    Private locHrsMesNotExced As Double
    Private locCdFilialAnt As Short
    Private locNrDiasCiclo As Short
    Private locInHorario As Short
    Private locInAjusteMes30Dias As Short
    Private locInAjusteHorasJornada As Short
    Private locInJornadaMensal As Short
    Private locNrSeqDiaAjuste As Short
    Private locNrDiaInicioFalta As Short
    Private locInMesAntFalta As Short
    ''' <summary>
    ''' BuscaDiasFaltaAfast indexes this directly by schedule code, and a failing read there is
    ''' absorbed by On Error Resume Next.
    ''' </summary>
    Public MatrizInstalacaoEscala() As typInstalacaoEscala
    Public MatrizInstalacaoCalendario() As typInstalacaoCalendario

    '  ------------------------------ Variaveis conteudo Matriz Escala --------------------------------------------------
    Private LocSqlEscala As String = ""
    Public locPeriodoHrsDe As String = "" '  Variavel de controle periodo de calculo de Horas
    Public locPeriodoHrsAte As String = "" '  Variavel de controle periodo de calculo de Horas
    Public glcPeriodoDtRefDe As String = "" '  Variavel de controle Periodo de calculo de Dsr
    Public glcPeriodoDtRefAte As String = "" '  Variavel de controle Periodo de calculo de Dsr
    Public glcPeriodoPontoDe As String = "" '  Variavel de controle Periodo oco. ponto
    Public glcPeriodoPontoAte As String = "" '  Variavel de controle Periodo de calculo de ponto
    Public glcPeriodoFaltaDe As String = "" '  Variavel de controle Periodo de calculo de falta
    Public glcPeriodoFaltaAte As String = "" '  Variavel de controle Periodo de calculo de falta
    Public glcPeriodoFaltaAntDe As String = "" '  Variavel de controle periodo de calculo de falta
    Public glcPeriodoFaltaAntAte As String = "" '  Variavel de controle periodo de calculo de falta
    Private locDsConteudoEscala As String = ""
    Private locDtAfastAusen As String = ""
    Private locDataCalculoFimMes As String = ""
    Public dtMatrizInstalacaoCalendario As String = ""

    'Interface mudança de data de escala de 1/10/2003  para 1/04/2003
    Public Function funConverteDiasEscalaHoras(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short, ByVal parNrHoras As Double, ByVal parDataInicial As Date, ByRef parDataFinal As Date) As Integer
        ' Returns how many days an absence of parNrHoras hours covers from parDataInicial and
        ' writes the last covered day back into parDataFinal. Each early exit shows a message and
        ' leaves the result at 0.
        Try
            funConverteDiasEscalaHoras = 0
            Dim nrHoras As Double
            Dim i As Integer
            Dim nrDias As Integer
            Dim res As DAORecordset
            Dim i1 As Short
            Dim cdFilial As Short
            Dim cdEscala As Short
            Dim dataref As String = ""

            nrDias = 0
            If Not IsDate(parDataInicial) Then
                Call supSMsgBox("Data do movimento de falta deve ser informado. [funConverteDiasEscalaHoras] ", 48)
                GoTo Saida
            End If

            ' The employee's branch and work schedule decide which calendar is generated and which
            ' day-counting rule applies.
            If Not supCreateRecordset("SELECT TOP 1 cdFilial, cdEscalaTrabalho FROM Funcionario" &
                           " where cdMatricula =" & CStr(parCdMatricula) &
                           "   and sqContrato =" & CStr(parSqContrato),
                          0,
                          glbDataBaseEmpresa,
                          glbDatabaseEmpresaODBC,
                          TipoRecordset.dbOpenDynaset,
                          glbPlataforma,
                          res) Then
                GoTo Saida
            End If
            If res.EOF Then
                res.Close()
                Call supSMsgBox("Não foi possível ler informações do Funcionário [funConverteDiasEscalaHoras].", 48)
                GoTo Saida
            End If
            cdFilial = CShort(res("cdFilial").Value)
            cdEscala = CShort(res("cdEscalaTrabalho").Value)
            res.Close()

            If Not supCreateRecordset("SELECT TOP 1 InRegraFaltasDias FROM Escala" &
                          " WHERE CdEscala = " & CStr(cdEscala),
                          0,
                          glbDataBaseEmpresa,
                          glbDatabaseEmpresaODBC,
                          TipoRecordset.dbOpenDynaset,
                          glbPlataforma,
                          res) Then
                GoTo Saida
            End If
            If res.EOF Then
                res.Close()
                Call supSMsgBox("Não foi possível ler informações da escala de trabalho [funConverteDiasEscalaHoras].", 48)
                GoTo Saida
            End If
            ' A nonzero value selects the day-by-day walk through the schedule pattern below. Zero
            ' selects a plain division by the hours of one day.
            Dim InRegraDiasFalta As Short = CShort(res("InRegraFaltasDias").Value)
            res.Close()

            ' Before the holiday lookup and calendar generation run, glbParametro is set to
            ' parDataFinal, or to 30 days after the start when no final date was passed.
            If glcHrsUnicoDiaEscala = 0 Then
                If parDataFinal <> Nothing Then
                    glbParametro = Format6(parDataFinal, "dd/mm/yyyy")
                Else
                    glbParametro = CStr(DateAdd6("d", 30, parDataInicial))
                End If
                ' The lookup answers as "date@flag". A flag of "0" clears the branch code to 0
                ' before generation, and only the part before "@" is passed on as the date.
                dataref = BuscaInstalacaoFeriado(CStr(parCdMatricula), CStr(parSqContrato), CStr(cdFilial))
                If Mid(dataref, InStr(dataref, "@") + 1) = "0" Then
                    cdFilial = Nothing
                End If
                dataref = Mid(dataref, 1, InStr(dataref, "@") - 1)
                Call Calendario_A0_GeraEscala(Format6(parDataInicial, "dd/mm/yyyy"), cdEscala, cdFilial, dataref, False, True)
                Call Calendario_A0_HrsEscala(cdEscala)
            End If

            If InRegraDiasFalta <> 0 Then
                i = 0
                ' The schedule comes from the schedule movement covering the start date. When no
                ' movement covers it, the schedule in the employee record is used instead.
                If Not supCreateRecordset("Select * from Escala, MovimentoEscala" &
                              " where (MovimentoEscala.CdMatricula=" & CStr(parCdMatricula) &
                              " and MovimentoEscala.SqContrato=" & CStr(parSqContrato) & ")" &
                              " and Escala.cdEscala = MovimentoEscala.cdEscala" &
                              " and #" & Format6(parDataInicial, "mm/dd/yyyy") & "#" &
                              " between MovimentoEscala.dtInicio" &
                              " and MovimentoEscala.dtFim",
                             0,
                             glbDataBaseEmpresa,
                             glbDatabaseEmpresaODBC,
                             TipoRecordset.dbOpenDynaset,
                             glbPlataforma,
                             res) Then
                    GoTo Saida
                End If
                If res.EOF Then
                    res.Close()
                    If Not supCreateRecordset("SELECT Escala.* " &
                                    " FROM Escala, Funcionario" &
                                    " WHERE Escala.CdEscala = Funcionario.CdEscalaTrabalho" &
                                    " AND  (Funcionario.CdMatricula=" & CStr(parCdMatricula) &
                                    " AND   Funcionario.SqContrato=" & CStr(parSqContrato) & ")",
                                   0,
                                   glbDataBaseEmpresa,
                                   glbDatabaseEmpresaODBC,
                                   TipoRecordset.dbOpenDynaset,
                                   glbPlataforma,
                                   res) Then
                        GoTo Saida
                    End If
                    If res.EOF Then
                        res.Close()
                        Call supSMsgBox("Não foi possível ler informações da escala no cadastro do funcionário [funConverteDiasEscalaHoras].", 48)
                        GoTo Saida
                    End If
                End If
                ' VB array bounds are upper bounds, so the array has NrDias + 1 slots, but only
                ' indexes 0 to NrDias - 1 are filled, one per day of the cycle.
                Dim EscalaTemp(CInt(res("NrDias").Value)) As typEscala
                For i1 = 1 To CShort(res("NrDias").Value)
                    ' dsConteudo packs each day into 33 characters: situation (1), cdHorario (4),
                    ' then day hours, night hours, excess day hours and excess night hours (7
                    ' each). For day 2 the slot starts at 34, so situation is at 34, cdHorario at
                    ' 35-38 and day hours at 39-45.
                    EscalaTemp(i1 - 1).cdSituacao = Mid(CStr(res("dsConteudo").Value), (i1 * 33) - 32, 1)
                    EscalaTemp(i1 - 1).cdHorario = Format6(Mid(CStr(res("dsConteudo").Value), (i1 * 33) - 31, 4), "0")
                    EscalaTemp(i1 - 1).nrHorasDiurnas = Format6(Mid(CStr(res("dsConteudo").Value), (i1 * 33) - 27, 7), "0.0000")
                    EscalaTemp(i1 - 1).nrHorasNoturnas = Format6(Mid(CStr(res("dsConteudo").Value), (i1 * 33) - 20, 7), "0.0000")
                    EscalaTemp(i1 - 1).nrHorasDiurnasExcede = Format6(Mid(CStr(res("dsConteudo").Value), (i1 * 33) - 13, 7), "0.0000")
                    EscalaTemp(i1 - 1).nrhorasNoturnasExcede = Format6(Mid(CStr(res("dsConteudo").Value), (i1 * 33) - 6, 7), "0.0000")
                Next i1
                Dim nrAux As Double

                Dim NrDiasEscala As Short = CShort(res("NrDias").Value)
                Dim diasRodar As Short
                'Adicionamos a escala para ver o que acontece
                nrAux = parNrHoras
                Dim dataAtual As Date
                dataAtual = parDataInicial

                Do
                    ' The cycle position comes from the date's serial number modulo the cycle
                    ' length, so a given date always maps to the same pattern day whatever
                    ' parDataInicial is. For example, serial 41990 in a 7-day cycle gives position
                    ' 4.
                    diasRodar = CInt(DateToDouble6(DateSerial(Year(dataAtual), Month(dataAtual), Day(dataAtual)))) Mod NrDiasEscala
                    ' Only T and C days count as days and consume hours, and only their day-hour
                    ' field is subtracted. Any other day just moves the date forward.
                    If UCase(EscalaTemp(diasRodar).cdSituacao) Like "[TC]" Then 'Ignora Ausencia, Falta, Ferias, Folga e Nao cadastrado
                        nrDias = nrDias + 1
                        nrHoras = EscalaTemp(diasRodar).nrHorasDiurnas 'Somamos todos os dias da escala
                        nrAux = nrAux - nrHoras
                    End If

                    ' The date stops on the day that uses up the last hours. For example, 20 hours
                    ' over consecutive 8-hour T days leaves 12, then 4, then -4, so three days are
                    ' counted and the third day becomes parDataFinal.
                    If nrAux > 0 Then
                        dataAtual = DateAdd6("d", 1, dataAtual)
                    End If
                Loop While nrAux > 0

                ' Because nrDias counts only T and C days, the result can be smaller than the
                ' calendar span between parDataInicial and parDataFinal.
                i = nrDias

                parDataFinal = dataAtual
            Else
                'Faz a divisão inteira
                nrHoras = glcHrsUnicoDiaEscala

                Dim resultado As Double
                Dim resultadoint As Integer
                resultado = (parNrHoras / nrHoras)

                ' The quotient is rounded up. For example, 20 hours at 8 per day gives 2.5, which
                ' truncates to 2 and becomes 3 because of the remainder, while 16 hours gives
                ' exactly 2.
                resultadoint = CInt(Fix(resultado))

                If (resultado - resultadoint) <> 0 Then
                    i = resultadoint + 1
                Else
                    i = resultadoint
                End If

                'Adiciona os demais dias para completar as faltas por hora
                parDataFinal = DateAdd6("d", i - 1, parDataFinal)
            End If
            funConverteDiasEscalaHoras = i
            Exit Function
        Catch exc As Exception
            ' An exception is only reported, and the function then returns 0.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
Saida:
    End Function

    ''' <summary>
    ''' Counts the calendar days stored for a schedule between PDtInicio and PdtFim. Schedule
    ''' calendar rows carry cdMatricula 0, the schedule code in sqContrato and the branch in
    ''' tpCalendario. Returns 0 when a query cannot be opened.
    ''' </summary>
    Public Function BuscaDiasFaltaAfast(ByVal PDtInicio As String, ByVal PdtFim As String,
            ByVal PcdFilial As Short, ByVal PcdEscala As Short, ByVal PTipoCalendario As Short, ByVal PnrSequenciaIndicador As String) As Short
        ' 27/06/2003 - Calcula o numero de faltas e afast em um determinado período
        'Verifica período dentro de 12 meses
        Dim locSqlDias As String = ""

        ' Any end date in a later year than glbDtRef becomes 31 December of the year after
        ' glbDtRef. For example, with glbDtRef in 2014, both 15/03/2015 and 10/06/2016 become
        ' 31/12/2015.
        If Year(PdtFim) > Year(glbDtRef) Then
            locSqlDias = "31/12/" & Year(DateAdd6("yyyy", 1, glbDtRef))
        Else
            locSqlDias = PdtFim
        End If
        ' glcDataCalculo falls back to glbDtRef so that the month comparison below always has a
        ' date.
        If Not IsDate6(glcDataCalculo) Then
            glcDataCalculo = glbDtRef
        End If

        Dim contFaltas As Short = 0

        Dim mesesparaadicionar As String = ""

        If PcdEscala > 0 Or Format6(PDtInicio, "yyyy/mm") <> Format6(glcDataCalculo, "yyyy/mm") Then
            'Entra qnd não é escala 0 ou o primeiro mês de cálculo foir diferente do mês corrente, se o mês inicial de cálculo for o mês corrente
            'não entra, uma vez que o função irá ser executada no momento anterior e o calendario da escala já deve estar gerado completo,
            'a partir da variável dtMatrizInstalacaoCalendario
            glbSQL = "Select * From HistoricoCalendarioDia"
            ' Only first-of-month rows are read here, and each one marks a month that has already
            ' been generated.
            glbSQL &= " Where cdMatricula = 0 "
            glbSQL = glbSQL & " and sqContrato =" & CStr(PcdEscala)
            glbSQL = glbSQL & " and dtAfastAusen between #" & Format6("01/" & Format6(PDtInicio, "mm/yyyy"), "mm/dd/yyyy")
            glbSQL = glbSQL & "# and #" & Format6("01/" & Format6(locSqlDias, "mm/yyyy"), "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " and tpCalendario =" & CStr(PcdFilial)
            glbSQL = glbSQL & " and nrSequenciaIndicador =" & PnrSequenciaIndicador
            glbSQL &= " and day(dtAfastAusen) = 1"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Exit Function
            End If

            glbParametro = glbSnapShot.RecordCount
            ' This is the expected number of months, counted inclusively. For example, March to
            ' June gives DateDiff 3 plus 1, which is 4.
            glbParametro1 = CStr(DateDiff6("m", "01/" & Format6(PDtInicio, "mm/yyyy"), "01/" & Format6(locSqlDias, "mm/yyyy")) + 1)

            ' When the row count equals the month count and is nonzero, the calendar is taken as
            ' complete and no month is generated.
            If CStr(glbParametro) <> glbParametro1 Or CStr(glbParametro) = "0" Then
                'Se não o achou a varíavel está a mais
                mesesparaadicionar = "01/" & Format6(PDtInicio, "mm/yyyy")
                ' Slot 0 stays empty. Missing months are appended from index 1, which is where the
                ' generation loop starts.
                Dim mesesadicionados(0) As String
                Do
                    Dim rafd As Short = 0
                    If CDbl(glbParametro) > 0 Then
                        glbSnapShot.MoveFirst()
                        While Not glbSnapShot.EOF
                            If mesesparaadicionar = glbSnapShot("dtAfastAusen").Value Then
                                rafd = -1
                                Exit While
                            End If
                            glbSnapShot.MoveNext()
                        End While
                    End If
                    ' rafd is -1 when the month was found, and Not -1 is 0, so only months without
                    ' a first-day row are collected.
                    If Not rafd Then
                        ReDim Preserve mesesadicionados(UBound6(mesesadicionados, 1) + 1)
                        mesesadicionados(UBound6(mesesadicionados, 1)) = mesesparaadicionar
                    End If
                    ' The loop steps one month at a time from the first of the start month through
                    ' the month of the capped end date.
                    mesesparaadicionar = DateAdd6("m", 1, mesesparaadicionar)
                Loop While Format6(mesesparaadicionar, "yyyy/mm") <= Format6(locSqlDias, "yyyy/mm")
                glbSnapShot.Close()
                Dim i As Short
                For i = 1 To UBound6(mesesadicionados, 1)
                    ' Each missing month is generated separately, with the rebuild flag raised
                    ' before every call.
                    GlbRefazerMatrizEscala = -1
                    Call Calendario_A0_GeraEscala(mesesadicionados(i), PcdEscala, PcdFilial, PnrSequenciaIndicador, False, True)
                Next
            End If
        End If

        contFaltas = 0

        Dim scInContaDiasNaoTrabalhados As Short
        ' A failed read of the in-memory schedule array does not stop the function, and Err.Number
        ' then shows whether the flag must be read from the database.
        On Error Resume Next
        scInContaDiasNaoTrabalhados = MatrizInstalacaoEscala(PcdEscala).inContaDiasNaoTrabalhados

        If Err.Number > 0 Then
            ' Only calendar type 7 falls back to the Escala row dated 01/01/1900. For any other
            ' type the flag stays 0 after a failed read.
            If PTipoCalendario = 7 Then
                glbSQL = "Select inContaDiasNaoTrabalhados from Escala"
                glbSQL &= " Where cdEscala =" & CStr(PcdEscala)
                glbSQL &= " and dtEscala = #01/01/1900#"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    Exit Function
                End If
                If glbSnapShot.EOF = False Then
                    scInContaDiasNaoTrabalhados = CShort(glbSnapShot("inContaDiasNaoTrabalhados").Value)
                End If
                glbSnapShot.Close()
            End If
        End If

        On Error GoTo 0
        glbSQL = "Select  * From HistoricoCalendarioDia"
        glbSQL = glbSQL & " Where (cdMatricula = 0 and sqContrato =" & PcdEscala & ")"
        ' Only rows with nrSequenciaDiaAjuste 0 are counted, and the cap on the end date applies
        ' here as well.
        glbSQL = glbSQL & " and nrSequenciaDiaAjuste = 0"
        glbSQL = glbSQL & " and (dtAfastAusen between #" & Format6(PDtInicio, "mm/dd/yyyy") & "# and #"
        glbSQL = glbSQL & Format6(locSqlDias, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & " and (tpCalendario =" & PcdFilial & ")"
        glbSQL = glbSQL & " and nrSequenciaIndicador =" & PnrSequenciaIndicador
        If PTipoCalendario = 7 And scInContaDiasNaoTrabalhados = 0 Then 'Irá contar as faltas mesmo com o parâmetro de contar como dia normal de trabalho, tem que contar esses dias por último
            'ptc.inContaDiasNaoTrabalhador tem maior precedência
            glbSQL = glbSQL & " and ((tpDia = 'T' or tpDia = 'C') and inFeriado = 'N')" ' Atualização 20/2/2008
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            ' MoveLast makes the DAO recordset fetch every row, so that RecordCount gives the full
            ' number of matching days.
            glbSnapShot.MoveLast(0)
            contFaltas = glbSnapShot.RecordCount
        End If
        glbSnapShot.Close()

        ' Each row is one day, so the result is a day count. With type 7 and the flag at 0, only
        ' non-holiday T and C days are counted.
        BuscaDiasFaltaAfast = contFaltas

    End Function

End Module
