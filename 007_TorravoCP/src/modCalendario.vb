' Date and calendar helpers for the financial module. The main job is deciding whether a movement
' date or month is open for a UG, by reading the MovimentoBloqueado table after an integrity
' check. Other helpers validate dates typed into masked fields, name standard reporting periods,
' and count business days. The business-day helpers read a module-level holiday array, so
' sugCarregaListaFeriados must run before fugVerificaDiaUtil or fugIncrementaDiasUteis give
' meaningful answers. The calendar popup passes its position and selected date to and from
' frmCalendario through global variables around a modal Show.
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao.SeguranceModule
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Support
Imports VisualBasic6_Support
Imports SULibrary
Imports SUControls

Public Module modCalendario

    ''' <summary>
    ''' Holiday dates loaded by sugCarregaListaFeriados. Slot 0 is never filled; real entries start
    ''' at index 1, matching the scan in fugVerificaDiaUtil.
    ''' </summary>
    Dim glfFeriados() As Date

    ''' <summary>
    ''' True only when glbUsaPCASP is set and the UF is exactly "SP". funVerificaMesBloqueado uses
    ''' it only in the December branch.
    ''' </summary>
    Private Function FunPermiteLancamentoEncerramentoParcial(parUF As String) As Boolean

        If glbUsaPCASP AndAlso parUF = "SP" Then
            FunPermiteLancamentoEncerramentoParcial = True
        Else
            FunPermiteLancamentoEncerramentoParcial = False
        End If

    End Function

    ''' <summary>
    ''' Returns True when the movement may proceed. The default date 1/1/1900 means no date was
    ''' given, which skips the future-date and 31/12 checks. parMensagem is written only when the
    ''' caller passed something other than the "#NULL#" sentinel, so callers that omit it get no
    ''' text back.
    ''' </summary>
    Public Function funVerificaMesBloqueado(parCdUG As Short, parMes As Short, Optional pardtMovimento As Date = #1/1/1900#, Optional parMostraMensagem As Boolean = True, Optional ByRef parMensagem As String = "#NULL#", Optional parValidaIntegridade As Boolean = True, Optional parFuncionalidade As GARMETIX.Financeira.Dominio.enumEngrenagem = 0) As Boolean

        Dim sgvMsgErro As String = ""
        Dim sglIdBloqueio As Integer

        Try
            ' Skipped for the Pagamento_IndexServidorWC functionality. A date later than the
            ' server date is rejected only when it falls in the same year. A later date in a
            ' following year passes here and goes on to the month-block check.
            If glbBloqueiaDataMovimentoFuturo AndAlso pardtMovimento <> #1/1/1900# AndAlso parFuncionalidade <> GARMETIX.Financeira.Dominio.enumEngrenagem.Pagamento_IndexServidorWC Then
                ' validação para nao permitir data futura de movimento ao se fazer um lancamento principalmente
                'Obtendo data do servidor
                Dim dtServidorData As Date = fugObterDataServidor()

                If pardtMovimento > dtServidorData Then
                    If Year(pardtMovimento) = Year(dtServidorData) Then
                        sgvMsgErro = "A data de movimento informada não pode ser maior que a data do servidor (" & Format6(dtServidorData, "dd/mm/yyyy", 0, 0) & ")." & vbCr & vbCr & _
                                     "Este controle visa impedir que movimentações sejam realizadas em data futura. Caso a entidade não tenha interesse em controlar a data, basta acessar os Parâmetros do Sistema (CP \ Utilitários \ Parâmetros) e alterar o parâmetro ""Bloqueia Data de Movimentação Futura""."
                        GoTo TrataMensagens
                    End If
                End If
            End If

            ' The MovimentoBloqueado table is integrity-checked before it is read. On failure,
            ' ValidacaoIntegridade supplies the message through sgvMsgErro.
            If parValidaIntegridade Then
                Dim objCripto As New CriptoGlobal
                objCripto.Inicializar(GARMETIX.Financeira.Dominio.enuCriptoTabela.MovimentoBloqueado)
                If Not objCripto.ValidacaoIntegridade(sgvMsgErro) Then GoTo TrataMensagens
            End If

            ' idMesBloqueado for this month and UG. The -1 default stands for "no row". For normal
            ' months 0 means open and any other value blocks.
            sglIdBloqueio = supValorSQL("SELECT idMesBloqueado FROM MovimentoBloqueado WHERE dtMesMovimento = " & parMes & " AND cdUnidadeGestora = " & parCdUG, 512, glbDatabaseMvtoODBC, "idMesBloqueado", -1)

            ' Month 0 uses its own rule: it passes only when idMesBloqueado is exactly 2.
            If parMes = 0 Then
                If sglIdBloqueio <> 2 Then
                    sgvMsgErro = "Orçamento não está Aprovado!"
                    GoTo TrataMensagens
                End If
            Else
                If sglIdBloqueio <> 0 Then
                    ' When no row exists, the message depends on idFormaContabilizacao: the
                    ' VersaoWeb mode asks for the cadastral import, and other modes ask to save
                    ' the UG record.
                    If sglIdBloqueio = -1 Then
                        sgvMsgErro = "Tabela de Encerramento Mensal sem dados para este mês de movimento."
                        If glbParametroDTO.idFormaContabilizacao = GARMETIX.Financeira.Dominio.enuTipoBaseDados.VersaoWeb Then
                            sgvMsgErro = "Efetue a Importação de Dados Cadastrais."
                        Else
                            sgvMsgErro = "Efetue a gravação do Cadastro de UG."
                        End If
                        GoTo TrataMensagens
                    End If

                    If parMes = 13 AndAlso sglIdBloqueio = -1 Then
                        sgvMsgErro = "Exercício Contábil já Encerrado."
                        GoTo TrataMensagens
                    End If

                    ' December with a real date and the partial-closing rule active: the row for
                    ' month 14 decides. Trace: month 12 status 1 and month 14 status 0, so 31/12
                    ' of glbExercicio jumps to LibMovimento and returns True, while 30/12 gets the
                    ' "somente para 31/12" message. A nonzero month 14 status blocks any date.
                    If parMes = 12 AndAlso pardtMovimento > #1/1/1900# Then
                        If FunPermiteLancamentoEncerramentoParcial(glbUFPrefeitura) Then
                            sglIdBloqueio = supValorSQL("SELECT idMesBloqueado FROM MovimentoBloqueado WHERE dtMesMovimento = " & 14 & " AND cdUnidadeGestora = " & parCdUG, 512, glbDatabaseMvtoODBC, "idMesBloqueado", -1)
                            If sglIdBloqueio = 0 Then
                                '  entidade converte PCASP
                                If pardtMovimento = CDate6("31/12/" & glbExercicio) Then
                                    ' se a data da movimentação for 31/12, não bloqueia
                                    GoTo LibMovimento
                                Else
                                    sgvMsgErro = "A data de movimento está liberada somente para 31/12."
                                    GoTo TrataMensagens
                                End If
                            Else
                                sgvMsgErro = "Mes de Movimento Bloqueado."
                                GoTo TrataMensagens
                            End If
                        End If
                    End If
                    ' Every other nonzero status for months 1 to 13 ends here as blocked.
                    sgvMsgErro = "Mês de Movimento Bloqueado."
                    GoTo TrataMensagens
                End If
            End If

' Reached by fall-through when the status is open (0, or 2 for month 0), or by the 31/12 jump
' above.
LibMovimento:
            funVerificaMesBloqueado = True

            Exit Function

TrataMensagens:
            ' The box appears only when the caller asked for messages and there is text to show.
            If parMostraMensagem AndAlso sgvMsgErro <> "" Then supSMsgBox(sgvMsgErro, vbExclamation)

            If parMensagem <> "#NULL#" Then
                parMensagem = sgvMsgErro
            End If

            funVerificaMesBloqueado = False

        Catch objException As Exception
            ' Any exception turns into a False result with a generic message, so callers cannot
            ' tell a database failure from a blocked month except through parMensagem.
            If parMostraMensagem Then sugTrataMensagensSistema("")
            If parMensagem <> "#NULL#" Then
                parMensagem = "Não foi possível verificar o encerramento mensal."
            End If
            funVerificaMesBloqueado = False
        End Try

    End Function

    ''' <summary>
    ''' Reads crdate for the named object from the SQL Server sysobjects catalog. Returns an empty
    ''' string when the query fails or no object matches.
    ''' </summary>
    Public Function funObtemDataCriacaoTabela(parTabela As String, parBancoDados As GARMETIX.Financeira.Dominio.enuBancoFinanceira) As String

        Dim rssSQL As New RecordSetFinanceira
        rssSQL.setSQL("SELECT crdate FROM sysobjects WHERE name = " & funSQLAjustaString(parTabela), parBancoDados)
        If rssSQL.Exec() = False Then
            funObtemDataCriacaoTabela = ""
        ElseIf Not rssSQL.EOF Then
            funObtemDataCriacaoTabela = rssSQL("crdate")
        Else
            funObtemDataCriacaoTabela = ""
        End If
    End Function

    Public Function fugRetornaDataCorrente() As Date

        fugRetornaDataCorrente = GARMETIX.Financeira.Utils.FuncoesCalendario.fugObterDataCorrente

    End Function

    Public Function fugRetornaPrimeiroDiaMes(parData As Date) As Date

        ' Keeps the year and month and replaces the day with 1.
        fugRetornaPrimeiroDiaMes = DateSerial(Year(parData), Month(parData), 1)

    End Function

    Public Function fugRetornaPrimeiroDiadoMes(parMes As Short) As Date

        ' Uses the global glbExercicio as the year.
        fugRetornaPrimeiroDiadoMes = fugRetornaPrimeiroDiadoMes(parMes, glbExercicio)

    End Function

    Public Function fugRetornaPrimeiroDiadoMes(parMes As Short, parAno As Short) As Date

        ' Months above 12 are clamped, so month 13 yields 1 December. Values below 1 are passed
        ' unchanged to DateSerial, which rolls them into the previous year.
        If parMes > 12 Then parMes = 12
        fugRetornaPrimeiroDiadoMes = DateSerial(parAno, parMes, 1)

    End Function

    Public Function fugRetornaUltimoDiadoMes(parMes As Short) As Date

        ' This overload and the two below delegate to FuncoesCalendario.FugObterUltimoDiaMes with
        ' the matching arguments.
        fugRetornaUltimoDiadoMes = GARMETIX.Financeira.Utils.FuncoesCalendario.FugObterUltimoDiaMes(parMes)

    End Function

    Public Function fugRetornaUltimoDiadoMes(parMes As Short, parAno As Short) As Date
        fugRetornaUltimoDiadoMes = GARMETIX.Financeira.Utils.FuncoesCalendario.FugObterUltimoDiaMes(parMes, parAno)
    End Function

    Public Function fugRetornaUltimoDiaMes(parData As Date) As Date

        fugRetornaUltimoDiaMes = GARMETIX.Financeira.Utils.FuncoesCalendario.FugObterUltimoDiaMes(parData)

    End Function

    ''' <summary>
    ''' Returns the name of a standard period (bimester, quarter, four-month period, semester, month
    ''' or whole year) when the range matches one of the 28 fixed entries for the start date's year.
    ''' Otherwise it returns the text "dd/mm/yyyy a dd/mm/yyyy". Example: 01/03 to 30/04 gives "2º
    ''' Bimestre de" plus the year.
    ''' </summary>
    Public Function fugRetornaDescricaoPeriodo(parDataInicial As Date, parDataFinal As Date) As String

        Dim sglAno As Short = Year(parDataInicial)
        Dim sglAnoFinal As Short
        Dim sglDiaInicio As Short = Day(parDataInicial)
        Dim sglMesFinal As Short
        Dim sglDiaFinal As Short
        Const sglMaxPeriodos As Short = 27
        ' Indices 0 to 27 give 28 rows. Column 1 holds the start date and column 2 the end date;
        ' column 0 is not used.
        Dim arrDatasListagem(sglMaxPeriodos, 2) As Date
        Dim arrDescricoes(sglMaxPeriodos) As String

        ' Last day of the end date's month. This feeds the gate below, which only attempts a match
        ' when the end date is a month end.
        Dim sglMaxDia As Short = Day(fugRetornaUltimoDiaMes(parDataFinal))

        sglAnoFinal = Year(parDataFinal)
        sglMesFinal = Month(parDataFinal)
        sglDiaFinal = Day(parDataFinal)

        'Bimestres
        arrDatasListagem(0, 1) = CDate6("01/01/" & sglAno)
        ' February's end is computed rather than typed, so leap years give 29. The same applies to
        ' the month entry at row 16.
        arrDatasListagem(0, 2) = CDate6(fugRetornaUltimoDiaMes(CDate6("01/02/" & sglAno)))
        arrDescricoes(0) = "1º Bimestre de " & sglAno
        arrDatasListagem(1, 1) = CDate6("01/03/" & sglAno)
        arrDatasListagem(1, 2) = CDate6("30/04/" & sglAno)
        arrDescricoes(1) = "2º Bimestre de " & sglAno
        arrDatasListagem(2, 1) = CDate6("01/05/" & sglAno)
        arrDatasListagem(2, 2) = CDate6("30/06/" & sglAno)
        arrDescricoes(2) = "3º Bimestre de " & sglAno
        arrDatasListagem(3, 1) = CDate6("01/07/" & sglAno)
        arrDatasListagem(3, 2) = CDate6("31/08/" & sglAno)
        arrDescricoes(3) = "4º Bimestre de " & sglAno
        arrDatasListagem(4, 1) = CDate6("01/09/" & sglAno)
        arrDatasListagem(4, 2) = CDate6("31/10/" & sglAno)
        arrDescricoes(4) = "5º Bimestre de " & sglAno
        arrDatasListagem(5, 1) = CDate6("01/11/" & sglAno)
        arrDatasListagem(5, 2) = CDate6("31/12/" & sglAno)
        arrDescricoes(5) = "6º Bimestre de " & sglAno

        'Trimestres
        arrDatasListagem(6, 1) = CDate6("01/01/" & sglAno)
        arrDatasListagem(6, 2) = CDate6("31/03/" & sglAno)
        arrDescricoes(6) = "1º Trimestre de " & sglAno
        arrDatasListagem(7, 1) = CDate6("01/04/" & sglAno)
        arrDatasListagem(7, 2) = CDate6("30/06/" & sglAno)
        arrDescricoes(7) = "2º Trimestre de " & sglAno
        arrDatasListagem(8, 1) = CDate6("01/07/" & sglAno)
        arrDatasListagem(8, 2) = CDate6("30/09/" & sglAno)
        arrDescricoes(8) = "3º Trimestre de " & sglAno
        arrDatasListagem(9, 1) = CDate6("01/10/" & sglAno)
        arrDatasListagem(9, 2) = CDate6("31/12/" & sglAno)
        arrDescricoes(9) = "4º Trimestre de " & sglAno

        'Quadrimestre
        arrDatasListagem(10, 1) = CDate6("01/01/" & sglAno)
        arrDatasListagem(10, 2) = CDate6("30/04/" & sglAno)
        arrDescricoes(10) = "1º Quadrimestre de " & sglAno
        arrDatasListagem(11, 1) = CDate6("01/05/" & sglAno)
        arrDatasListagem(11, 2) = CDate6("31/08/" & sglAno)
        arrDescricoes(11) = "2º Quadrimestre de " & sglAno
        arrDatasListagem(12, 1) = CDate6("01/09/" & sglAno)
        arrDatasListagem(12, 2) = CDate6("31/12/" & sglAno)
        arrDescricoes(12) = "3º Quadrimestre de " & sglAno

        'Semestres
        arrDatasListagem(13, 1) = CDate6("01/01/" & sglAno)
        arrDatasListagem(13, 2) = CDate6("30/06/" & sglAno)
        arrDescricoes(13) = "1º Semestre de " & sglAno
        arrDatasListagem(14, 1) = CDate6("01/07/" & sglAno)
        arrDatasListagem(14, 2) = CDate6("31/12/" & sglAno)
        arrDescricoes(14) = "2º Semestre de " & sglAno

        'Meses
        arrDatasListagem(15, 1) = CDate6("01/01/" & sglAno)
        arrDatasListagem(15, 2) = CDate6("31/01/" & sglAno)
        arrDescricoes(15) = "Janeiro de " & sglAno
        arrDatasListagem(16, 1) = CDate6("01/02/" & sglAno)
        arrDatasListagem(16, 2) = CDate6(fugRetornaUltimoDiaMes(CDate6("01/02/" & sglAno)))
        arrDescricoes(16) = "Fevereiro de " & sglAno
        arrDatasListagem(17, 1) = CDate6("01/03/" & sglAno)
        arrDatasListagem(17, 2) = CDate6("31/03/" & sglAno)
        arrDescricoes(17) = "Março de " & sglAno
        arrDatasListagem(18, 1) = CDate6("01/04/" & sglAno)
        arrDatasListagem(18, 2) = CDate6("30/04/" & sglAno)
        arrDescricoes(18) = "Abril de " & sglAno
        arrDatasListagem(19, 1) = CDate6("01/05/" & sglAno)
        arrDatasListagem(19, 2) = CDate6("31/05/" & sglAno)
        arrDescricoes(19) = "Maio de " & sglAno
        arrDatasListagem(20, 1) = CDate6("01/06/" & sglAno)
        arrDatasListagem(20, 2) = CDate6("30/06/" & sglAno)
        arrDescricoes(20) = "Junho de " & sglAno
        arrDatasListagem(21, 1) = CDate6("01/07/" & sglAno)
        arrDatasListagem(21, 2) = CDate6("31/07/" & sglAno)
        arrDescricoes(21) = "Julho de " & sglAno
        arrDatasListagem(22, 1) = CDate6("01/08/" & sglAno)
        arrDatasListagem(22, 2) = CDate6("31/08/" & sglAno)
        arrDescricoes(22) = "Agosto de " & sglAno
        arrDatasListagem(23, 1) = CDate6("01/09/" & sglAno)
        arrDatasListagem(23, 2) = CDate6("30/09/" & sglAno)
        arrDescricoes(23) = "Setembro de " & sglAno
        arrDatasListagem(24, 1) = CDate6("01/10/" & sglAno)
        arrDatasListagem(24, 2) = CDate6("31/10/" & sglAno)
        arrDescricoes(24) = "Outubro de " & sglAno
        arrDatasListagem(25, 1) = CDate6("01/11/" & sglAno)
        arrDatasListagem(25, 2) = CDate6("30/11/" & sglAno)
        arrDescricoes(25) = "Novembro de " & sglAno
        arrDatasListagem(26, 1) = CDate6("01/12/" & sglAno)
        arrDatasListagem(26, 2) = CDate6("31/12/" & sglAno)
        arrDescricoes(26) = "Dezembro de " & sglAno

        'Exercicio
        arrDatasListagem(27, 1) = CDate6("01/01/" & sglAno)
        arrDatasListagem(27, 2) = CDate6("31/12/" & sglAno)
        arrDescricoes(27) = "Exercício de " & sglAno

        ' The numeric range text is the default. It stays the result whenever the gate below fails
        ' or no row matches both ends.
        fugRetornaDescricaoPeriodo = Format6(parDataInicial, "DD/MM/YYYY", 0, 0) & " a " & Format6(parDataFinal, "DD/MM/YYYY", 0, 0)

        'Para executar esta rotina, deve possuir mesmo ano, início de mês e final de mês
        If sglAno = sglAnoFinal AndAlso sglDiaInicio <= 1 AndAlso sglDiaFinal = sglMaxDia Then
            Dim sglContador As Short
            For sglContador = 0 To UBound6(arrDescricoes, 1) Step 1
                ' Both ends must be equal to the row's dates. A time part on either input prevents
                ' a match.
                If arrDatasListagem(sglContador, 1) = parDataInicial Then
                    If arrDatasListagem(sglContador, 2) = parDataFinal Then
                        fugRetornaDescricaoPeriodo = arrDescricoes(sglContador)
                        Exit For
                    End If
                End If
            Next
        End If

    End Function

    ''' <summary>
    ''' Replaces glfFeriados with the holidays on or after parDataInicial, in ascending order. If
    ''' the recordset cannot be created, the previous contents are kept.
    ''' </summary>
    Public Sub sugCarregaListaFeriados(parDataInicial As Date)

        Dim rss As DAORecordset

        If supCreateRecordset("SELECT dtFeriado FROM Feriado " & _
                              " WHERE dtFeriado >= " & funSQLAjustaData(parDataInicial) & _
                              " ORDER BY dtFeriado", 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Records, glbPlataforma, rss) Then

            ReDim glfFeriados(0)
            ' Sized from RecordCount, so the last index equals the number of rows. This relies on
            ' RecordCount being complete when the recordset opens.
            ReDim Preserve glfFeriados(rss.RecordCount)

            Do Until rss.EOF
                ' AbsolutePosition is zero-based in DAO, so +1 places the first row at index 1.
                glfFeriados(rss.AbsolutePosition + 1) = rss.Fields("DtFeriado").Value
                rss.MoveNext()
            Loop

        End If

    End Sub

    Public Function fugVerificaDiaUtil(parData As Date) As Boolean

        Dim sglContador As Short

        ' Weekday6 with first day 1 counts from Sunday, so only Saturday and Sunday are weekends
        ' here.
        If Weekday6(parData, 1) = vbSunday OrElse Weekday6(parData, 1) = vbSaturday Then
            fugVerificaDiaUtil = False
            Exit Function
        End If

        ' Linear scan from index 1, since slot 0 is never filled. Matching is exact Date equality,
        ' so the time part of parData must equal that of the stored holiday.
        For sglContador = 1 To UBound6(glfFeriados, 1) Step 1
            If glfFeriados(sglContador) = parData Then
                fugVerificaDiaUtil = False
                Exit Function
            End If
        Next

        fugVerificaDiaUtil = True

    End Function

    ''' <summary>
    ''' Advances parDias business days and always ends on a business day. parDias is ByRef and ends
    ''' at -1, so the caller's variable is consumed. Trace with no holidays: Friday with parDias 1
    ''' steps to Saturday (parDias 0), skips Saturday and Sunday, lands on Monday, then sets parDias
    ''' to -1 and returns Monday. A negative parDias returns the start date unchanged.
    ''' </summary>
    Public Function fugIncrementaDiasUteis(parDataInicial As Date, ByRef parDias As Short) As Date

        fugIncrementaDiasUteis = parDataInicial

        Do While parDias > -1

            ' Non-business days are skipped without spending any of parDias.
            If Not fugVerificaDiaUtil(fugIncrementaDiasUteis) Then
                fugIncrementaDiasUteis = DateAdd6("d", 1, fugIncrementaDiasUteis)
            Else
                If parDias > 0 Then
                    fugIncrementaDiasUteis = DateAdd6("d", 1, fugIncrementaDiasUteis)
                    parDias = parDias - 1
                ElseIf parDias = 0 Then
                    Do While Not fugVerificaDiaUtil(fugIncrementaDiasUteis)
                        fugIncrementaDiasUteis = DateAdd6("d", 1, fugIncrementaDiasUteis)
                    Loop
                    parDias = parDias - 1
                End If
            End If

        Loop

    End Function

    Public Function funMesExtenso(parCampo As Short) As String

        funMesExtenso = GARMETIX.Financeira.Utils.FuncoesCalendario.FugMesExtenso(parCampo)

    End Function

    Public Function fugUltimoDiaExercicioSQL() As String

        ' SQL expression for the last moment of the glbExercicio year. SQL Server datetime is only
        ' accurate to about 1/300 s, so .998 stays on 31/12 where .999 would round to the next
        ' day.
        Return "CONVERT(DATETIME,'" & glbExercicio & "-12-31 23:59:59.998',102)"

    End Function

    Public Function fugUltimoDiaExercicio() As Date
        ' The last day of December of glbExercicio, that is 31/12 with no time part.
        Dim data As Date = ObterUltimoDiaMes(CDate6("31/12/" & glbExercicio))
        Return data
    End Function

    ''' <summary>
    ''' First day of the bimester's opening month in the glbExercicio year.
    ''' </summary>
    Public Function ObterPrimeiroMesBimestre(parBimeste As enuBimestre) As Date
        Dim strMes As String = ""
        Select Case parBimeste
            Case enuBimestre.PrimeiroBimestre
                strMes = "01"
            Case enuBimestre.SegundoBimestre
                strMes = "03"
            Case enuBimestre.TerceiroBimestre
                strMes = "05"
            Case enuBimestre.QuartoBimestre
                strMes = "07"
            Case enuBimestre.QuintoBimestre
                strMes = "09"
            Case enuBimestre.SextoBimestre
                strMes = "11"
        End Select
        Return CDate6("01/" & strMes & "/" & glbExercicio)
    End Function

    Public Function ObterPrimeiroMesBimestreAno(parBimeste As enuBimestre, parExercicio As Short) As Date
        ' Takes the day and month from ObterPrimeiroMesBimestre and rebuilds the date in
        ' parExercicio. Example: TerceiroBimestre gives 01/05 of parExercicio.
        Return CDate6(Format6(Day(ObterPrimeiroMesBimestre(parBimeste)), "00", 0, 0) & "/" & Format6(Month(ObterPrimeiroMesBimestre(parBimeste)), "00", 0, 0) & "/" & parExercicio)
    End Function

    ''' <summary>
    ''' Last day of the bimester's second month. A parExercicio of 0 or below falls back to
    ''' glbExercicio. PrimeiroBimestre gives 28 or 29 February depending on the year.
    ''' </summary>
    Public Function ObterUltimoDiaBimestre(parBimeste As enuBimestre, Optional parExercicio As Integer = 0) As Date
        Dim strMes As String = ""
        Select Case parBimeste
            Case enuBimestre.PrimeiroBimestre
                strMes = "02"
            Case enuBimestre.SegundoBimestre
                strMes = "04"
            Case enuBimestre.TerceiroBimestre
                strMes = "06"
            Case enuBimestre.QuartoBimestre
                strMes = "08"
            Case enuBimestre.QuintoBimestre
                strMes = "10"
            Case enuBimestre.SextoBimestre
                strMes = "12"
        End Select

        Dim iExercicio As Integer
        If parExercicio > 0 Then
            iExercicio = parExercicio
        Else
            iExercicio = glbExercicio
        End If

        Return ObterUltimoDiaMes(CDate6("01/" & strMes & "/" & iExercicio))
    End Function

    Public Function ObterUltimoDiaBimestreAno(parBimeste As enuBimestre, parExercicio As Short) As Date
        ' The day comes from the parExercicio year, which matters for February in leap years. The
        ' month comes from the call that uses glbExercicio.
        Return CDate6(Format6(Day(ObterUltimoDiaBimestre(parBimeste, parExercicio)), "00", 0, 0) & "/" & Format6(Month(ObterUltimoDiaBimestre(parBimeste)), "00", 0, 0) & "/" & parExercicio)
    End Function

    Public Function ObterUltimoDiaMes(parData As Date) As Date
        ObterUltimoDiaMes = fugRetornaUltimoDiaMes(parData)
    End Function

    Public Function ObterBimestreMes(parMes As Integer) As enuBimestre
        Select Case parMes
            ' Months 11 and 12, and any value outside 1 to 10 such as 0 or 13, fall to the Case
            ' Else and return SextoBimestre.
            Case Is = 1, 2
                ObterBimestreMes = enuBimestre.PrimeiroBimestre
            Case Is = 3, 4
                ObterBimestreMes = enuBimestre.SegundoBimestre
            Case Is = 5, 6
                ObterBimestreMes = enuBimestre.TerceiroBimestre
            Case Is = 7, 8
                ObterBimestreMes = enuBimestre.QuartoBimestre
            Case Is = 9, 10
                ObterBimestreMes = enuBimestre.QuintoBimestre
            Case Else
                ObterBimestreMes = enuBimestre.SextoBimestre
        End Select
    End Function

    ''' <summary>
    ''' Has no As clause, so the month number 2 to 12 is returned as Object. A value outside the six
    ''' cases returns Nothing.
    ''' </summary>
    Public Function ObterUltimoMesBimestre(parBimestre As enuBimestre)
        Select Case parBimestre
            Case enuBimestre.PrimeiroBimestre
                ObterUltimoMesBimestre = 2
            Case enuBimestre.SegundoBimestre
                ObterUltimoMesBimestre = 4
            Case enuBimestre.TerceiroBimestre
                ObterUltimoMesBimestre = 6
            Case enuBimestre.QuartoBimestre
                ObterUltimoMesBimestre = 8
            Case enuBimestre.QuintoBimestre
                ObterUltimoMesBimestre = 10
            Case enuBimestre.SextoBimestre
                ObterUltimoMesBimestre = 12
        End Select
    End Function

    ''' <summary>
    ''' An empty field opens the calendar on glbDtMovimento. A filled field is parsed with CDate in
    ''' the current culture. On confirmation the chosen date is written back using the field's own
    ''' Mask as the format.
    ''' </summary>
    Public Function fugMostraTelaCalendario(parFormulario As SUForm, parCampoData As SUMask) As Boolean
        Dim dtSelecionada As Date

        If parCampoData.Text = "" Then
            dtSelecionada = glbDtMovimento
        Else
            dtSelecionada = CDate(parCampoData.Text)
        End If

        If fugMostraTelaCalendario(CInt(parFormulario.Top), CInt(parFormulario.Left), CInt(parCampoData.Top), CInt(parCampoData.Left), CInt(parCampoData.Width), dtSelecionada, CInt(parFormulario.Width)) Then
            parCampoData.Text = Format6(dtSelecionada, parCampoData.Mask, 0, 0)

            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Computes the popup position into the globals, shows frmCalendario modally, then reads the
    ''' selection back from glbDtCalendario. It cannot run before a form gives its coordinates.
    ''' </summary>
    Public Function fugMostraTelaCalendario(parTopFormulario As Integer, parLeftFormulario As Integer, parTopCampoData As Integer, parLeftCampoData As Integer, parWidthCampoData As Integer, ByRef parDataSelecionada As Date, Optional parTamanhoFormulario As Integer = 0) As Boolean
        'Função criada para ser utilizada tanto em formularios .net quanto em formularios VB6

        glbDtCalendario = parDataSelecionada

        glbTopCalendario = parTopCampoData + parTopFormulario + 1260
        glbLeftCalendario = parLeftCampoData + (parWidthCampoData) + parLeftFormulario + 270

        If glbLeftCalendario > Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If

        ' Only when a form width is given and glbTopCalendario plus the calendar width exceeds it.
        ' In that case glbTopCalendario is lowered in steps of 10 until it fits or goes negative,
        ' and a negative result is clamped to 1.
        If parTamanhoFormulario > 0 AndAlso (parTamanhoFormulario < glbTopCalendario + frmCalendario.Width) Then
            While parTamanhoFormulario < glbTopCalendario + frmCalendario.Width AndAlso glbTopCalendario >= 0
                glbTopCalendario = glbTopCalendario - 10
            End While
            If glbTopCalendario < 0 Then
                glbTopCalendario = 1
            End If
        End If

        frmCalendario.Show(1, Nothing)

        ' A value at or before 01/01/1900 counts as no selection. parDataSelecionada is then left
        ' unchanged and False is returned.
        If IsDate6(glbDtCalendario) AndAlso glbDtCalendario > #01/01/1900# Then
            parDataSelecionada = glbDtCalendario
            Return True
        Else
            Return False
        End If
    End Function

    Public Function fugObterDataServidor()
        ' Server clock via GetDate(), with 01/01/1900 as the fallback. With no As clause the value
        ' comes back as Object.
        fugObterDataServidor = supValorSQL("SELECT GetDate() AS DataAtualServidor", 512, glbDatabaseMvtoODBC, "DataAtualServidor", #01/01/1900#)
    End Function

    ''' <summary>
    ''' Checks run in this order: the field is filled, the text is a valid date, it is not after the
    ''' expiration date, its year equals the current year, it is optionally confirmed when earlier
    ''' than glbDtMovimento, and its month is not blocked. The first failure returns False; the
    ''' checks from the expiration date on refocus the field with supVoltaCampo.
    ''' </summary>
    Public Function fugValidaDataMovimentoInformada(parcdUG As Short, parMskDtMovimento As SUMask, Optional parMostraMensagemDataAnterior As Boolean = True) As Boolean

        Dim strDtMovimento As String

        If Not supCampoPreenchido(parMskDtMovimento) Then
            fugValidaDataMovimentoInformada = False
            Exit Function
        End If

        If Not supValidaData(parMskDtMovimento, strDtMovimento) Then
            fugValidaDataMovimentoInformada = False
            Exit Function
        End If

        'Data do movimento maior que a data de expiração
        If DateDiff("d", CDate(strDtMovimento), glbDataExpiracao) < 0 Then
            supSMsgBox("Data do Movimento maior que Data Expiração!")
            supVoltaCampo(parMskDtMovimento)
            fugValidaDataMovimentoInformada = False
            Exit Function
        End If

        'Data do movimento com ano diferente do ano exercicio
        If Year(CDate(strDtMovimento)) <> Year(fugRetornaDataCorrente) Then
            supSMsgBox("Ano de movimento diferente do exercício!")
            supVoltaCampo(parMskDtMovimento)
            fugValidaDataMovimentoInformada = False
            Exit Function
        End If

        'Data do movimento menor que a data corrente
        If parMostraMensagemDataAnterior AndAlso DateDiff("d", CDate(strDtMovimento), glbDtMovimento) > 0 Then
            If supFMsgBox("M0052 - Data Anterior, Confirma?", vbYesNo) = vbNo Then
                supVoltaCampo(parMskDtMovimento)
                fugValidaDataMovimentoInformada = False
                Exit Function
            End If
        End If

        'Data do movimento dentro do mes bloqueado
        If Not funVerificaMesBloqueado(parcdUG, Month(CDate(strDtMovimento)), CDate(strDtMovimento)) Then
            fugValidaDataMovimentoInformada = False
            Exit Function
        End If

        fugValidaDataMovimentoInformada = True

    End Function

    ''' <summary>
    ''' Validates an end date against pardtInicial. When supValidaCampo returns False the checks are
    ''' skipped and True is returned. An end date earlier than the start is cleared rather than
    ''' refocused.
    ''' </summary>
    Public Function fugValidacoesPadraoData(parMskData As SUMask, pardtInicial As Date) As Boolean

        'Data preenchida
        If Not supValidaCampo(parMskData) Then
            fugValidacoesPadraoData = True
            Exit Function
        End If

        If Not fugValidacoesPadraoData(parMskData) Then
            fugValidacoesPadraoData = False
            Exit Function
        End If

        If DateDiff("d", pardtInicial, CDate(parMskData.Text)) < 0 Then
            supSMsgBox("Data Final é menor do que a Data Inicial.")
            parMskData.Text = ""
            fugValidacoesPadraoData = False
            Exit Function
        End If

        fugValidacoesPadraoData = True

    End Function

    ''' <summary>
    ''' Same as the two-argument overload, but the year must equal parExercicio. When
    ''' parValidaDataExpiracao is set, the date must also not be after glbDtExpiracao; that failure
    ''' refocuses the field instead of clearing it.
    ''' </summary>
    Public Function fugValidacoesPadraoData(parMskData As SUMask, pardtInicial As Date, parExercicio As Short, Optional parValidaDataExpiracao As Boolean = False) As Boolean

        'Data preenchida
        If Not supValidaCampo(parMskData) Then
            fugValidacoesPadraoData = True
            Exit Function
        End If

        If Not fugValidacoesPadraoData(parMskData, parExercicio) Then
            fugValidacoesPadraoData = False
            Exit Function
        End If

        If DateDiff("d", pardtInicial, CDate(parMskData.Text)) < 0 Then
            supSMsgBox(String.Format("Data informada [{0}] é menor do que a Data Inicial [{1:dd/MM/yyyy}].", parMskData.Text, pardtInicial))
            parMskData.Text = ""
            fugValidacoesPadraoData = False
            Exit Function
        End If

        If parValidaDataExpiracao AndAlso CDate(parMskData.Text) > CDate(glbDtExpiracao) Then
            supSMsgBox(String.Format("Data informada [{0}] é maior que a Data de Expiração [{1}].", parMskData.Text, glbDtExpiracao))
            supVoltaCampo(parMskData)
            fugValidacoesPadraoData = False
            Exit Function
        End If

        fugValidacoesPadraoData = True

    End Function

    ''' <summary>
    ''' Base check that the other overloads build on: skip when supValidaCampo is False, then
    ''' require a filled field holding a valid date.
    ''' </summary>
    Public Function fugValidacoesPadraoData(parMskData As SUMask) As Boolean

        Dim strDtInformada As String

        'Data preenchida
        If Not supValidaCampo(parMskData) Then
            fugValidacoesPadraoData = True
            Exit Function
        End If

        If Not supCampoPreenchido(parMskData) Then
            fugValidacoesPadraoData = False
            Exit Function
        End If

        If Not supValidaData(parMskData, strDtInformada) Then
            fugValidacoesPadraoData = False
            Exit Function
        End If

        fugValidacoesPadraoData = True

    End Function

    ''' <summary>
    ''' After the base check, empty text is accepted. Otherwise the year must equal parExercicio,
    ''' and a mismatch shows "Ano Inválido." and refocuses the field.
    ''' </summary>
    Public Function fugValidacoesPadraoData(parMskData As SUMask, parExercicio As Short) As Boolean

        If Not fugValidacoesPadraoData(parMskData) Then
            fugValidacoesPadraoData = False
            Exit Function
        End If

        If String.IsNullOrEmpty(parMskData.Text) Then
            fugValidacoesPadraoData = True
            Exit Function
        End If

        If Year(CDate(parMskData.Text)) <> parExercicio Then
            supSMsgBox("Ano Inválido.")
            supVoltaCampo(parMskData)
            fugValidacoesPadraoData = False
            Exit Function
        End If

        fugValidacoesPadraoData = True

    End Function

End Module
