''' <summary>
''' Date helpers built around month ends and the fiscal year held in ParametrosSistema.Exercicio.
''' The FugObterUltimoDiaMes overloads all funnel into the month-and-year version, where month 0
''' means December of the previous year (month 0 of year N gives 31 December of N-1). The month-only
''' overload caps months above 12 at 12 and uses the exercise year. The SQL helper builds a CONVERT
''' expression for 23:59:59.998 on 31 December, so a &lt;= comparison takes in the whole last day.
''' FugMesExtenso maps 1 to 12 to Portuguese month names, 13 and 14 to "Encerramento", and anything
''' else to an empty string. FugDataEhMenorQueAtual compares yyyyMMdd strings with yesterday, so it
''' ignores the time and returns True for any date up to yesterday.
''' </summary>
Public Module FuncoesCalendario
   Public Function fugObterDataCorrente() As Date
      Return Now
   End Function
   Public Function FugObterUltimoDiaMes(parData As Date) As Date
      Return FugObterUltimoDiaMes(CShort(Month(parData)), CShort(Year(parData)))
   End Function
   Public Function FugObterUltimoDiaMes(parMes As Short) As Date
      Dim parMes1 As Integer = If(parMes <= 12, parMes, 12)
      Return FugObterUltimoDiaMes(CShort(parMes1), ParametrosSistema.Exercicio)
   End Function
   Public Function FugObterUltimoDiaMes(parMes As Short, parAno As Short) As Date
      If parMes = 0 Then
         parMes = 12
         parAno = parAno - 1 'Ultimo dia do mês anterior
      End If
      Return New Date(parAno, parMes, Date.DaysInMonth(parAno, parMes))
   End Function
   Public Function FugObterUltimoDiaExercicioSQL() As String
      Return FugObterUltimoDiaExercicioSQL(ParametrosSistema.Exercicio)
   End Function
   Public Function FugObterUltimoDiaExercicioSQL(parExercicio As Integer) As String
      Return "CONVERT(DATETIME,'" & parExercicio & "-12-31 23:59:59.998',102)"
   End Function
   Public Function FugMostrarCalendario(parDataInicial As Date, ByRef parDataSelecionada As Date) As Boolean
      Dim frmCalend As FrmConsultaCalendario = New FrmConsultaCalendario
      parDataSelecionada = frmCalend.MostrarCalendario(parDataInicial)
      Return parDataSelecionada > Date.MinValue
   End Function
   Public Function FugMesExtenso(parCampo As Short) As String
      Select Case parCampo
         Case 1
            Return "Janeiro"
         Case 2
            Return "Fevereiro"
         Case 3
            Return "Março"
         Case 4
            Return "Abril"
         Case 5
            Return "Maio"
         Case 6
            Return "Junho"
         Case 7
            Return "Julho"
         Case 8
            Return "Agosto"
         Case 9
            Return "Setembro"
         Case 10
            Return "Outubro"
         Case 11
            Return "Novembro"
         Case 12
            Return "Dezembro"
         Case 13, 14
            Return "Encerramento"
         Case Else
            Return ""
      End Select
   End Function

   Public Function FugDataEhMenorQueAtual(parData As Date) As Boolean
      Dim vcConverteHojeString As String = String.Format("{0:yyyyMMdd}", Today.AddDays(-1))
      Dim vcConverteDataString As String = String.Format("{0:yyyyMMdd}", parData)
      If vcConverteDataString > vcConverteHojeString Then
         Return False
      End If
      Return True
   End Function
End Module
