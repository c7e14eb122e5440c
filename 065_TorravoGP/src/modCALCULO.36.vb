Imports VBLibrary
Imports SULibrary

Partial Public Module modCALCULO
#Region " Declarações Variáveis Locais "

#End Region

#Region " Declarações Funções Públicas do Módulo "

    Public Sub Calendario_B1_RetornaDiaDeAte(ByVal PcdFilial As Short, ByVal PcdEscala As Short, ByVal PLimiteDe As Object, ByVal PLimiteAte As Object, ByVal PPeriodoHrsDe As Object, ByVal PPeriodoHrsAte As Object, ByRef PDataDe As Object, ByRef PDataAte As Object, ByRef PDiaDe As Object, ByRef PDiaAte As Object, ByVal PtpCalendario As Object, ByVal PnrSequenciaIndicador As Short)

        'Descrição: Esta função retorna o intervalo (dia/mes/ano, e apenas dia) limitado de horas
        '           para o período de cálculo de uma escala (em relação a matriz da mesma), ou seja, 
        '           ela vai limitar dentro do período de cálculo de uma escala o intervalo de
        '           horas que se deseja pesquisar. Por exemplo vamos imaginar que exista uma escala
        '           A cujo o seu o período de cálculo seja no intervalo de 01/02/2007 a 28/02/2007.
        '           Ex.) A função retorna, 01/02/2007 e 01/02/2007.

        PDiaDe = 0
        PDiaAte = 0

        'Verifica período de horas informado
        If Not IsDate6(PPeriodoHrsDe) Then
            PPeriodoHrsDe = PLimiteDe
        End If

        'Verifica período de horas informado
        If Format6(PPeriodoHrsDe, "yyyy/mm/dd", 0, 0) > Format6(PLimiteAte, "yyyy/mm/dd", 0, 0) Then
            Exit Sub
        End If

        'Verifica período de horas informado
        If Format6(PPeriodoHrsDe, "yyyy/mm/dd", 0, 0) < Format6(PLimiteDe, "yyyy/mm/dd", 0, 0) Then
            PPeriodoHrsDe = PLimiteDe
        End If

        ' Day numbers start at 1 when the start equals PLimiteDe.
        PDiaDe = DateDiff6("d", PLimiteDe, PPeriodoHrsDe, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

        If PtpCalendario = 7 And Month(PLimiteDe) = 2 Then
            If Month(PLimiteDe) <> Month(PLimiteAte) Then
                If MatrizInstalacaoEscala(PcdEscala).InAjusteFev30Dias And Format6(PPeriodoHrsDe, "mmdd", 0, 0) > "0228" Then
                    ' Counts February as 30 days for a start date after Feb 28. Example: limit
                    ' 01/02/2007, start 01/03/2007 gives 28 + 1 = 29, plus 30 - 28 = 2, so day 31.
                    PDiaDe = PDiaDe + (30 - Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(PLimiteDe, "mm/yyyy", 0, 0)))))
                End If
            End If
        End If

        'Verifica período de horas informado
        If Not IsDate6(PPeriodoHrsAte) Then
            PPeriodoHrsAte = PLimiteAte
        End If

        'Verifica período de horas informado
        If Format6(PPeriodoHrsAte, "yyyy/mm/dd", 0, 0) < Format6(PLimiteDe, "yyyy/mm/dd", 0, 0) Then
            Exit Sub
        End If

        'Verifica período de horas informado
        If Format6(PPeriodoHrsAte, "yyyy/mm/dd", 0, 0) > Format6(PLimiteAte, "yyyy/mm/dd", 0, 0) Then
            PPeriodoHrsAte = PLimiteAte
        End If

        PDataDe = PPeriodoHrsDe
        PDataAte = PPeriodoHrsAte

Repetir:

        If locUtilizaTabelasRetroativas = True Then
            glbSQL = "Select * From HistoricoCalendarioDia_Historico"
        Else
            glbSQL = "Select * From HistoricoCalendarioDia"
        End If

        glbSQL = glbSQL & " Where (cdMatricula = 0 and sqContrato =" & PcdEscala & ")"
        ' The #...# date literals are read month first.
        glbSQL = glbSQL & " and (dtAfastAusen Between #" & Format6(PPeriodoHrsDe, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PPeriodoHrsAte, "mm/dd/yyyy", 0, 0) & "#)"

        If locUtilizaTabelasRetroativas = True Then
            glbSQL = glbSQL & "   and nrMes =" & Month(PPeriodoHrsDe)
            glbSQL = glbSQL & "   and nrAno =" & Year(PPeriodoHrsDe)
        End If

        If PtpCalendario > 3 And PtpCalendario < 8 Then
            glbSQL = glbSQL & " and (nrSequenciaDiaAjuste = 0)"
        Else
            ' Calendar types 4 to 7 read base rows only. Other types also read February rows with
            ' nrSequenciaDiaAjuste other than 0.
            glbSQL = glbSQL & " and (nrSequenciaDiaAjuste = 0 or month(dtAfastAusen) = 02)"
        End If

        glbSQL = glbSQL & " and (tpCalendario =" & PcdFilial & ")"
        glbSQL = glbSQL & " and (nrSequenciaIndicador =" & PnrSequenciaIndicador & ")"
        glbSQL = glbSQL & " order by dtAfastAusen, nrSequenciaDiaAjuste"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.EOF Then
            'Change no ticket 3192
            'Acessava uma tabela que pode ou não existir no banco, para identificar dados anteriores
            If PDiaAte = 99 Then
                PDiaAte = glcUltimoDiaMes
                GoTo PorContrato
            Else
                glbSnapShot.Close()
                ' 99 marks that the schedule's hours were already rebuilt once, so a second empty
                ' read ends here instead of rebuilding again.
                PDiaAte = 99
                Calendario_A1_HrsDiaEscala(PcdFilial, PcdEscala, glcPeriodoPontoDe, glcPeriodoPontoAte, PnrSequenciaIndicador)
                Calendario_B1_HrsEscalaPonto(PcdFilial, PcdEscala, glcPeriodoPontoDe, glcPeriodoPontoAte, PnrSequenciaIndicador)
                Calendario_B1_HrsEscalaFalta(PcdFilial, PcdEscala, glcPeriodoPontoDe, glcPeriodoPontoAte, PnrSequenciaIndicador)
                glbRotinaBeginTrans = ""
                GoTo Repetir
            End If
        End If

        ' Assumes one row per day from PDiaDe. Example: PDiaDe 3 with 10 rows gives 12. February
        ' adjustment rows can raise the count, hence the cap at 31.
        PDiaAte = PDiaDe + glbSnapShot.RecordCount - 1

        If PDiaAte > 31 Then
            PDiaAte = 31
        End If

        If Not ((PDiaAte <> glcUltimoDiaMes) And Month(glcPeriodoPontoDe) = 2 And PtpCalendario = 1) Then
            GoTo PorContrato
        ElseIf Not (Format6(PPeriodoHrsDe, "yyyy/mm/dd", 0, 0) = Format6(glcPeriodoPontoDe, "yyyy/mm/dd", 0, 0) And
                Format6(PPeriodoHrsAte, "yyyy/mm/dd", 0, 0) = Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0)) Then
            GoTo PorContrato
        End If

        ' Reached only for calendar type 1 in a February period, when the whole calculation period
        ' was asked for and the day count differs from glcUltimoDiaMes. The hours are rebuilt and
        ' read again.
        glbSnapShot.Close()
        Calendario_A1_HrsDiaEscala(PcdFilial, PcdEscala, glcPeriodoPontoDe, glcPeriodoPontoAte, PnrSequenciaIndicador)
        Calendario_B1_HrsEscalaPonto(PcdFilial, PcdEscala, glcPeriodoPontoDe, glcPeriodoPontoAte, PnrSequenciaIndicador)
        Calendario_B1_HrsEscalaFalta(PcdFilial, PcdEscala, glcPeriodoPontoDe, glcPeriodoPontoAte, PnrSequenciaIndicador)
        GoTo Repetir

PorContrato:

        ' Every path reaching here has glbSnapShot open.
        glbSnapShot.Close()

    End Sub

#End Region

End Module
