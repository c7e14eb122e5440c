' Builds a day-by-day attendance history for one employee contract in one reference month, shows
' it in a grid, and prints the same history for a selection of employees. Picking an employee,
' through the selection helper or the lookup button, fills the admission and rescission labels and
' then calls ReabreArquivo. Printing walks an employee recordset and calls ApuraHistorico for each
' employee. Both routines fill the shared LocFaltas array, one element per day, in a fixed order:
' scale calendar, admission and rescission limits, leaves, absences, vacation, indemnified
' rescission. Each later pass overwrites the earlier ones, and the grid's Fetch handlers read
' LocFaltas by row number.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUMANAGER
Imports VBLibrary.compat
Imports VBLibrary
Imports VBLibrary.VB6VariableMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6DateTimeMethods
Imports VBLibrary.VB6FinancialMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ValueFormattingMethods
Imports VBLibrary.VB6ValueConversionMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6StringMethods
Imports VBLibrary.VB6TextBoxMethods
Imports VBLibrary.VB6InformationMethods
Imports VBLibrary.VB6ConstantMethods

Imports SUControls
Imports SUControls.SUMask
Imports SUControls.SUPictureBox
Imports SUControls.SULabel

Imports VBLibrary.VBRUN
Imports VBLibrary.MorgAspDB
Imports VBLibrary.Controls.ImageList
Imports VBLibrary.Controls.Clipboard
Imports VBLibrary.Events

Public Class clrHistoricoMensalAfastFalta
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Selection options shared by printing and cmdSeleciona_Click. The month of its dtAte becomes
    ''' the reference month written into mskDtRef.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona

    Dim locPrimeiraVez As Short    'garante que o método "paint" seja executado
    'uma única vez
    Dim snpHistoricoCalendario As DAORecordset 'SNAPSHOT DE HISTORICO CALENDARIO
    Dim snpFuncionario As DAORecordset
    ''' <summary>
    ''' Element n holds day n of the reference month, so element 0 is never filled and an empty
    ''' history is ReDim LocFaltas(0). The fields hold: campo1 the date text, campo2 the day type,
    ''' campo3 a code, campo4 a description, campo5 and campo6 the Sim/Não flags, campo7 a QBColor
    ''' index for the grid text, and campo8 the raw tpDia letter.
    ''' </summary>
    Dim LocFaltas() As typQualquer 'ARRAY DE SAIDA DE DADOS PARA O GRID
    Dim locOrdem As Object
    Dim locDiasMes As Short                               'DIAS DO MÊS SELECIONADO
    Dim locLen As Short
    ''' <summary>
    ''' Employee number and contract for the history being built. They are set by the selection
    ''' event and by the print loop before each ApuraHistorico call, and ApuraHistorico reads them
    ''' instead of the screen fields.
    ''' </summary>
    Dim LoccdMatricula As String = ""
    Dim locsqContrato As String = ""

    ''' <summary>
    ''' Bound in Form_Load to the name, number and contract fields. Its AposSelecaoCompleta event
    ''' loads the chosen employee.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    Public WithEvents lblDtAdmissao As ISULabel
    Public WithEvents mskDtRef As ISUMask
    Public WithEvents lblDtRescisao As ISULabel
    Public WithEvents CmdBotaoConsultaEspecifica As ISUCommandButton
    Public WithEvents txtCdMatricula As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskSqContrato As ISUMask
    Public WithEvents txtNmFuncionario As ISUMask
    ''' <summary>
    ''' Grid that holds no data of its own: Fetch and FetchAttributes read LocFaltas for each row,
    ''' and ReabreArquivo sets Rows to the number of days in the month.
    ''' </summary>
    Public WithEvents trgFaltas As ISUGrid
    Public WithEvents lblRescisao As ISULabel

    ''' <summary>
    ''' Fills LocFaltas for LoccdMatricula and locsqContrato in the reference month and does not
    ''' touch the grid, so the print loop can call it per employee. It runs the same passes as
    ''' ReabreArquivo. A failed vacation or rescission query jumps to Achou, and a month outside the
    ''' admission–rescission range leaves LocFaltas as the caller sized it.
    ''' </summary>
    Private Sub ApuraHistorico()
        On Error GoTo TrataErro

        Dim locSQL As String
        Dim locDtI As String
        Dim locDtF As String
        Dim XI As Short
        Dim locdtini As String
        Dim LOCCDESCALA As Short
        Dim LOCCDFILIAL As Short
        Dim LocNrFeriadoFils As String

        XI = 0
        locSQL = ""
        locDtI = ""
        locDtF = ""

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' Both sides are formatted as yyyy/mm so that plain string comparison follows the
        ' calendar. For a reference of 03/2024, "01/03/2024" gives "2024/03", which sorts before
        ' an admission month of "2024/05" and makes this check reject the month.
        If Format6("01/" & mskDtRef.FormattedText, "yyyy/mm", 0, 0) < Format6(lblDtAdmissao.Caption, "yyyy/mm", 0, 0) Then
            supSMsgBox("Data Referência Menor que Data Admissão", 48)
            supVoltaCampo(mskDtRef)
            GoTo Fim
        End If

        'Se a Data de Demissão estiver informada e o mês de referencia
        'for maior do que o mês da Rescisão não carrega o HISTÓRICO MENSAL
        If IsDate6(lblDtRescisao.Caption) Then
            If Format6("01/" & mskDtRef.FormattedText, "yyyy/mm", 0, 0) > Format6(lblDtRescisao.Caption, "yyyy/mm", 0, 0) Then
                SULibrary.modSULIB.supSMsgBox("Data Referência Maior que Data Rescisão", 48)
                GoTo Fim
            End If
        End If

        ' Lets pending window messages, such as the hourglass cursor change, be processed before
        ' the database work starts.
        DoEvents6()

        'Calendário - Cria TmpCalendarioDia pelo Mês de Referencia e Tipo de
        '             Calendário.
        LOCCDESCALA = BuscaInformacaoFuncionario(LoccdMatricula, locsqContrato, "cdEscalaTrabalho")
        LOCCDFILIAL = BuscaInformacaoFuncionario(LoccdMatricula, locsqContrato, "cdFilial")
        ' The returned text is split at "@". The part before it is used as nrSequenciaIndicador in
        ' the calendar queries, and a "0" after it makes the queries use branch code 0 instead of
        ' the employee's branch. Example: "3@0" gives sequence "3" and LOCCDFILIAL 0.
        LocNrFeriadoFils = modComum.BuscaInstalacaoFeriado(LoccdMatricula, locsqContrato, LOCCDFILIAL)
        If Mid(LocNrFeriadoFils, InStr(LocNrFeriadoFils, "@") + 1) = "0" Then
            LOCCDFILIAL = 0
        End If
        LocNrFeriadoFils = Mid(LocNrFeriadoFils, 1, InStr(LocNrFeriadoFils, "@") - 1)

        ' Sizes the array so Day() of any date in the month is a valid index. For 01/02/2024 the
        ' last day is 29/02/2024, DateDiff gives 28, and adding 1 makes the upper bound 29;
        ' element 0 stays unused.
        ReDim LocFaltas(DateDiff6("d", "01/" & mskDtRef.FormattedText, DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
        ' Called with the month's first day, scale, branch and sequence, before the queries that
        ' read the scale's days for this month.
        Calendario_A0_GeraEscala("01/" & mskDtRef.FormattedText, LOCCDESCALA, LOCCDFILIAL, LocNrFeriadoFils, False, True)

        '------------ TRABALHADO ------------------------
        locSQL = "Select * from HistoricoCalendarioDia"
        ' Scale days come from rows with cdMatricula 0 and the scale code in sqContrato, filtered
        ' by branch through tpCalendario and by the holiday sequence, from the first to the last
        ' day of the month.
        locSQL = locSQL & " where cdMatricula = 0"
        locSQL = locSQL & "   and sqContrato =" & CStr(LOCCDESCALA)
        locSQL = locSQL & "   and dtAfastAusen between #" & Format6("01/" &
            mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #"
        ' Last day of the month: add one month to the first day, then step back one day. Example:
        ' 01/04/2024 becomes 01/05/2024, then 30/04/2024.
        locSQL = locSQL & Format6(DateAdd6("d", -1,
            DateAdd6("m", 1, "01/" & mskDtRef.FormattedText)), "mm/dd/yyyy", 0, 0) & "#"
        locSQL = locSQL & "   and tpCalendario =" & CStr(LOCCDFILIAL)
        locSQL = locSQL & "   and nrSequenciaIndicador =" & LocNrFeriadoFils

        ' This six-argument form leaves its result in glbSnapShot, which the loop below reads. If
        ' the query fails, the routine ends at Fim.
        If Not supCreateRecordset(locSQL, _
                          0, _
                          glbDataBaseEmpresa, _
                          glbDatabaseEmpresaODBC, _
                          TipoRecordset.OpenSnapshot, _
                          glbPlataforma) Then GoTo Fim
        While Not glbSnapShot.EOF
            ' Types T, C and R become Trabalhado, Compensado and Repouso. Any other letter leaves
            ' campo2 unchanged. Rest days get colour index 1.
            glbParametro = glbSnapShot.Fields("tpDia").Value
            If glbParametro = "T" Then
                LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo2 = "Trabalhado"
            ElseIf glbParametro = "C" Then
                LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo2 = "Compensado"
            ElseIf glbParametro = "R" Then
                LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo2 = "Repouso"
                LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo7 = "1"
            End If
            ' A holiday flag overrides the type set just above and also gets colour index 1.
            If glbSnapShot.Fields("inFeriado").Value = "S" Then
                LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo2 = "Feriado"
                LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo7 = "1"
            End If
            ' The raw letter is kept for the final rescission pass, which blanks only days whose
            ' letter is T.
            LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo8 = glbParametro
            glbSnapShot.MoveNext()
        End While

        glbSnapShot.Close()

        ' Every day gets its date text. When the reference month is the admission month, days
        ' before admission are blanked. When it is the rescission month, days from the rescission
        ' on become Demitido. Example: admission on 15/03/2024 viewed in 03/2024 blanks days 1 to
        ' 14.
        For XI = 1 To UBound6(LocFaltas, 1)
            ' campo1 is both the printed date and the value later compared with vacation and
            ' rescission dates. Example: XI 5 in 03/2024 gives "05/03/2024".
            LocFaltas(XI).campo1 = Format6(XI, "00", 0, 0) & "/" & mskDtRef.FormattedText

            If Format6("01/" & mskDtRef.FormattedText, "yyyy/mm", 0, 0) = _
                Format6(lblDtAdmissao.Caption, "yyyy/mm", 0, 0) And _
               Format6(LocFaltas(XI).campo1, "yyyy/mm/dd", 0, 0) < _
                Format6(lblDtAdmissao.Caption, "yyyy/mm/dd", 0, 0) Then

                LocFaltas(XI).campo2 = " "

            ElseIf Format6("01/" & mskDtRef.FormattedText, "yyyy/mm", 0, 0) = _
           Format6(lblDtRescisao.Caption, "yyyy/mm", 0, 0) And _
          Format6(LocFaltas(XI).campo1, "yyyy/mm/dd", 0, 0) >= _
           Format6(lblDtRescisao.Caption, "yyyy/mm/dd", 0, 0) Then

                LocFaltas(XI).campo2 = "Demitido"
            End If

        Next

        '------------ AFASTAMENTO ------------------------
        locSQL = "Select HistoricoAfastamento.*,DsAfastamento From HistoricoAfastamento,MotivoAfastamento"
        ' Selects the contract's leaves that touch the month: those that start in it, end in it,
        ' are still open and started by its last day, or end after it and started by its last day.
        ' Each leave is joined to the description of its reason.
        locSQL = locSQL & " Where (HistoricoAfastamento.CdMatricula=" & LoccdMatricula
        locSQL = locSQL & "    and HistoricoAfastamento.SqContrato=" & locsqContrato & ")"
        locSQL = locSQL & " and ((HistoricoAfastamento.DtInicioAfastamento Between #" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & _
            Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText)), "mm/dd/yyyy", 0, 0) & "#)"
        locSQL = locSQL & "   or (HistoricoAfastamento.DtFimAfastamento Between #" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & _
            Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText)), "mm/dd/yyyy", 0, 0) & "#)"
        locSQL = locSQL & "   or (HistoricoAfastamento.DtFimAfastamento is null"
        locSQL = locSQL & "   and HistoricoAfastamento.DtInicioAfastamento <= #" & _
            Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText)), "mm/dd/yyyy", 0, 0) & "#)"
        locSQL = locSQL & "   or (HistoricoAfastamento.DtFimAfastamento >  #" & _
            Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText)), "mm/dd/yyyy", 0, 0) & "#"
        locSQL = locSQL & "   and HistoricoAfastamento.DtInicioAfastamento <= #" & _
            Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText)), "mm/dd/yyyy", 0, 0) & "#))"
        locSQL = locSQL & "   and (MotivoAfastamento.CdAfastamento = HistoricoAfastamento.CdMotivoAfastamento)"

        ' Results go into snpHistoricoCalendario because the per-leave day query below reuses
        ' glbSnapShot.
        If Not supCreateRecordset(locSQL, _
                          0, _
                          glbDataBaseEmpresa, _
                          glbDatabaseEmpresaODBC, _
                          TipoRecordset.OpenSnapshot, _
                          glbPlataforma, _
                          snpHistoricoCalendario) Then GoTo Fim
        While Not snpHistoricoCalendario.EOF

            locDtI = snpHistoricoCalendario.Fields("dtInicioAfastamento").Value
            locDtF = snpHistoricoCalendario.Fields("dtFimAfastamento").Value

            ' Clips each leave to the month. A start before the first day becomes the first day,
            ' and a missing end or an end after the month becomes the last day. Example: a leave
            ' from 20/02 with no end, viewed in 03/2024, covers 01/03 to 31/03.
            If ((Format6(snpHistoricoCalendario.Fields("dtInicioAfastamento").Value, "yyyy/mm/dd", 0, 0) < _
                 Format6("01/" & mskDtRef.FormattedText, "yyyy/mm/dd", 0, 0))) Then

                locDtI = "01/" & mskDtRef.FormattedText
            End If

            If IsDate6(snpHistoricoCalendario.Fields("dtFimAfastamento").Value) = False Then
                locDtF = DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText))
            ElseIf Format6(snpHistoricoCalendario.Fields("dtFimAfastamento").Value, "yyyy/mm/dd", 0, 0) > _
                Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText)), "yyyy/mm/dd", 0, 0) Then
                locDtF = DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText))
            End If

            ' Reads every scale day in the clipped range, working and rest days alike, so each one
            ' is marked Afastado.
            locSQL = "Select  * From HistoricoCalendarioDia"
            locSQL = locSQL & " Where (cdMatricula = 0 and sqContrato =" & CStr(LOCCDESCALA) & ")"
            locSQL = locSQL & " and (dtAfastAusen between #" & Format6(locDtI, "mm/dd/yyyy", 0, 0) & "# and #"
            locSQL = locSQL & Format6(locDtF, "mm/dd/yyyy", 0, 0) & "#)"
            locSQL = locSQL & " and (tpCalendario =" & CStr(LOCCDFILIAL) & ")"
            locSQL = locSQL & " and (nrSequenciaIndicador =" & LocNrFeriadoFils & ")"

            If Not supCreateRecordset(locSQL, _
                          0, _
                          glbDataBaseEmpresa, _
                          glbDatabaseEmpresaODBC, _
                          TipoRecordset.OpenSnapshot, _
                          glbPlataforma) Then GoTo Fim
            While Not glbSnapShot.EOF
                ' Each day gets the reason code, the reason description and colour index 4,
                ' replacing what the calendar pass wrote.
                LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo2 = "Afastado"
                LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo3 = snpHistoricoCalendario.Fields("cdMotivoAfastamento").Value
                LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo4 = snpHistoricoCalendario.Fields("dsAfastamento").Value
                LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo7 = "4"
                glbSnapShot.MoveNext()
            End While
            ' The inner snapshot is closed before the next leave reopens glbSnapShot.
            glbSnapShot.Close()
            snpHistoricoCalendario.MoveNext()
        End While

        snpHistoricoCalendario.Close()

        '------------ AUSÊNCIA
        locSQL = "Select MovimentoFrequencia.*,dsAusencia,inPerdeRepouso,inPerdeFeriado From MovimentoFrequencia, Ausencia "
        ' Selects the contract's absence records with a code above zero that start or end in the
        ' month. The join to Ausencia adds the description and the lost-rest and lost-holiday
        ' flags.
        locSQL = locSQL & " Where (MovimentoFrequencia.CdMatricula =" & LoccdMatricula
        locSQL = locSQL & "    and MovimentoFrequencia.SqContrato =" & locsqContrato & ")"
        locSQL = locSQL & "   and ((MovimentoFrequencia.DtInicio Between #" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & _
            Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText)), "mm/dd/yyyy", 0, 0) & "#)"
        locSQL = locSQL & "     or (MovimentoFrequencia.DtFim Between #" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & _
            Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText)), "mm/dd/yyyy", 0, 0) & "#))"
        locSQL = locSQL & "   and (Ausencia.cdAusencia = MovimentoFrequencia.CdAusencia)"
        locSQL = locSQL & "   and MovimentoFrequencia.CdAusencia > 0 "

        If Not supCreateRecordset(locSQL, _
                          0, _
                          glbDataBaseEmpresa, _
                          glbDatabaseEmpresaODBC, _
                          TipoRecordset.OpenSnapshot, _
                          glbPlataforma, _
                          snpHistoricoCalendario) Then GoTo Fim
        While Not snpHistoricoCalendario.EOF

            locDtI = snpHistoricoCalendario.Fields("dtInicio").Value
            locDtF = snpHistoricoCalendario.Fields("dtFim").Value

            ' Same clipping as for leaves, with one difference: the end date has no branch for a
            ' missing value, so only an end after the last day is replaced.
            If ((Format6(snpHistoricoCalendario.Fields("dtInicio").Value, "yyyy/mm/dd", 0, 0) < _
                Format6("01/" & mskDtRef.FormattedText, "yyyy/mm/dd", 0, 0))) Then
                locDtI = "01/" & mskDtRef.FormattedText
            End If

            If Format6(snpHistoricoCalendario.Fields("dtFim").Value, "yyyy/mm/dd", 0, 0) > _
                Format6(DateAdd6("d", -1, DateAdd6("m", 1,
                    "01/" & mskDtRef.FormattedText)), "yyyy/mm/dd", 0, 0) Then
                locDtF =
                  (DateAdd6("d", -1, DateAdd6("m", 1, "01/" &
                    mskDtRef.FormattedText)))

            End If

            ' Unlike leaves, only T or C days that are not holidays are read. Rest days and
            ' holidays inside the absence keep their earlier type.
            locSQL = "Select  * From HistoricoCalendarioDia"
            locSQL = locSQL & " Where (cdMatricula = 0 and sqContrato =" & CStr(LOCCDESCALA) & ")"
            locSQL = locSQL & " and (dtAfastAusen between #" & Format6(locDtI, "mm/dd/yyyy", 0, 0) & "# and #"
            locSQL = locSQL & Format6(locDtF, "mm/dd/yyyy", 0, 0) & "#)"
            locSQL = locSQL & " and ((tpDia = 'T' or tpDia = 'C') and inFeriado = 'N')"
            locSQL = locSQL & " and (tpCalendario =" & CStr(LOCCDFILIAL) & ")"
            locSQL = locSQL & " and (nrSequenciaIndicador =" & LocNrFeriadoFils & ")"

            If Not supCreateRecordset(locSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.OpenSnapshot, _
                              glbPlataforma) Then GoTo Fim

            While Not glbSnapShot.EOF
                LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo2 = "Falta"
                LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo3 = snpHistoricoCalendario.Fields("CdAusencia").Value
                LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo4 = snpHistoricoCalendario.Fields("dsAusencia").Value
                ' An N flag shows as Não and any other value as Sim, for both lost rest and lost
                ' holiday.
                LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo5 = If(snpHistoricoCalendario.Fields("inPerdeRepouso").Value = "N", "Não", "Sim")
                LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo6 = If(snpHistoricoCalendario.Fields("inPerdeFeriado").Value = "N", "Não", "Sim")
                LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo7 = "4"
                glbSnapShot.MoveNext()
            End While

            glbSnapShot.Close()
            snpHistoricoCalendario.MoveNext()

        End While

        snpHistoricoCalendario.Close()

        ' locDtF is reused here as the month's end, computed by AchaDataValida from day 31. It
        ' bounds both the vacation query and the rescission query.
        locdtini = "01/" & mskDtRef.FormattedText
        locDtF = AchaDataValida("31/" & mskDtRef.FormattedText)

        ' Concession periods of type N that contain the first day, contain the end day, or enclose
        ' the whole month.
        locSQL = "Select * from PeriodoConcessao"
        locSQL = locSQL & " where cdMatricula =" & LoccdMatricula
        locSQL = locSQL & "   and sqContrato =" & locsqContrato
        locSQL = locSQL & "   and (#" & Format6(locdtini, "mm/dd/yyyy", 0, 0) & "#"
        locSQL = locSQL & "   between dtInicioConcessao and dtFimConcessao"
        locSQL = locSQL & "   or #" & Format6(locDtF, "mm/dd/yyyy", 0, 0) & "#"
        locSQL = locSQL & "   between dtInicioConcessao and dtFimConcessao"
        locSQL = locSQL & "   or (dtInicioConcessao < #" & Format6(locdtini, "mm/dd/yyyy", 0, 0) & "#"
        locSQL = locSQL & "     and dtFimConcessao > #" & Format6(locDtF, "mm/dd/yyyy", 0, 0) & "#))"
        locSQL = locSQL & " and InTipoConcessao = 'N'"

        If Not supCreateRecordset(locSQL, _
                          0, _
                          glbDataBaseEmpresa, _
                          glbDatabaseEmpresaODBC, _
                          TipoRecordset.OpenSnapshot, _
                          glbPlataforma) Then
            ' A failed vacation query skips both the vacation pass and the rescission pass.
            GoTo Achou
        End If

        ' Only the first returned period is applied. Each day from its start to its end,
        ' inclusive, becomes Férias with colour index 5, overriding every earlier type including
        ' Falta and Afastado.
        If Not glbSnapShot.EOF Then

            For XI = 1 To UBound6(LocFaltas, 1)
                If Format6(LocFaltas(XI).campo1, "yyyy/mm/dd", 0, 0) >= Format6(glbSnapShot.Fields("dtInicioConcessao").Value, "yyyy/mm/dd", 0, 0) And _
                    Format6(LocFaltas(XI).campo1, "yyyy/mm/dd", 0, 0) <= Format6(glbSnapShot.Fields("DtFimConcessao").Value, "yyyy/mm/dd", 0, 0) Then

                    LocFaltas(XI).campo2 = "Férias"
                    LocFaltas(XI).campo7 = "5"
                End If
            Next

        End If

        glbSnapShot.Close()

        ' Rescissions dated inside this month that have at least one indemnified month.
        locSQL = "Select * from HistoricoRescisao"
        locSQL = locSQL & " where cdMatricula =" & LoccdMatricula
        locSQL = locSQL & "   and sqContrato =" & locsqContrato
        locSQL = locSQL & "   and dtRescisao between #" & Format6(locdtini, "mm/dd/yyyy", 0, 0) & "#"
        locSQL = locSQL & "   and #" & Format6(locDtF, "mm/dd/yyyy", 0, 0) & "#"
        locSQL = locSQL & "   and NrMesesIndenizado > 0"

        If Not supCreateRecordset(locSQL, _
                                               0, _
                                               glbDataBaseEmpresa, _
                                               glbDatabaseEmpresaODBC, _
                                               TipoRecordset.OpenSnapshot, _
                                               glbPlataforma) Then
            GoTo Achou
        End If

        ' Only the first row is used. Days with raw type T, dated no later than dtRescisao plus
        ' NrMesesIndenizado months, are blanked. Example: a rescission on 10/03/2024 with 1 month
        ' gives a limit of 10/04/2024, so every T day of March is blanked, including days marked
        ' Demitido, Falta or Férias.
        If Not glbSnapShot.EOF Then
            For XI = 1 To UBound6(LocFaltas, 1)
                If Format6(LocFaltas(XI).campo1, "yyyy/mm/dd", 0, 0) <= Format6(DateAdd6("m", glbSnapShot.Fields("NrMesesIndenizado").Value, glbSnapShot.Fields("dtRescisao").Value), "yyyy/mm/dd", 0, 0) And _
                LocFaltas(XI).campo8 = "T" Then

                    LocFaltas(XI).campo2 = " "
                End If
            Next

        End If

        glbSnapShot.Close()
' Achou only forwards to Fim, so both the normal path and the skipped path restore the default
' cursor.
Achou:

        GoTo Fim

Fim:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Opens the generic table lookup, configured entirely through globals. It lists employees that
    ''' have calendar rows with tpCalendario 4 to 7 in the reference month, then loads the chosen
    ''' employee through the selection helper. The button stays disabled while the lookup runs.
    ''' </summary>
    Sub CmdBotaoConsultaEspecifica_Click()
        On Error GoTo TrataErro


        CmdBotaoConsultaEspecifica.Enabled = False
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        'Preenche propriedades e configura ODBC
        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If

        glbTituloConsulta = "Funcionários com Variações"

        glbNomeTabela = "Funcionario"

        ' The displayed columns, column titles and returned fields must all be set before
        ' supConsultaTabela is called.
        glbCampo = "[CdMatricula]@[NmFuncionario]"

        glbNomeColunas = "[Matrícula] [Nome]"
        glbRetorno = "cdMatricula sqContrato"

        glbSQL = "SELECT Funcionario.cdMatricula, nmFuncionario "
        glbSQL = glbSQL & " FROM funcionario, Pessoa, HistoricoCalendarioDia"
        glbSQL = glbSQL & " WHERE funcionario.cdPessoa = Pessoa.cdPessoa"
        glbSQL = glbSQL & " and HistoricoCalendarioDia.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " and HistoricoCalendarioDia.sqContrato = Funcionario.sqContrato"
        glbSQL = glbSQL & " and (HistoricoCalendarioDia.tpCalendario = 4"
        glbSQL = glbSQL & " or   HistoricoCalendarioDia.tpCalendario = 5"
        glbSQL = glbSQL & " or   HistoricoCalendarioDia.tpCalendario = 6"
        glbSQL = glbSQL & " or   HistoricoCalendarioDia.tpCalendario = 7)"
        glbSQL = glbSQL & " and  HistoricoCalendarioDia.dtAfastAusen "
        glbSQL = glbSQL & " between #" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and     #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText)), "mm/dd/yyyy", 0, 0) & "#"
        ' Grouping collapses the many calendar days of each employee into a single lookup row.
        glbSQL = glbSQL & " group by nmFuncionario, Funcionario.cdMatricula"

        glbMensagemConsulta = "Não há funcionários com variação de freqüência para a data selecionada"

        supConsultaTabela("", Nothing)

        ' An empty glbItemSelect means nothing was chosen. Otherwise supRetiraRetorno supplies the
        ' number and the text left in glbItemSelect is taken as the contract, matching the two
        ' fields named in glbRetorno.
        If glbItemSelect <> "" Then
            glbCdMatricula = supRetiraRetorno()
            glbSqContrato = glbItemSelect

            SelecaoFuncionario.CarregarFuncionario(glbCdMatricula, glbSqContrato)

        Else
            'Limpa o campo de matricula que possui sujeira sem funcionalidade
            txtCdMatricula.Clear()
            supLimpaForm(Me.Form)
        End If

        ' Reset so that a later lookup elsewhere does not show this screen's empty-result message.
        glbMensagemConsulta = ""
        CmdBotaoConsultaEspecifica.Enabled = True
        Screen6.MousePointer = 0
        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Routes the button bar's extra Seleciona event to cmdSeleciona_Click and ignores other event
    ''' names. Errors here are shown as a translated message rather than through supTrataErro.
    ''' </summary>
    Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        On Error GoTo ErrorHandler
        Select Case parEvento
            Case "Seleciona"
                cmdSeleciona_Click()
        End Select
        Exit Sub
ErrorHandler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub


    ''' <summary>
    ''' Prints the monthly history of every employee matched by the selection options, one page per
    ''' employee. A typed number and contract narrow the selection to that single employee with
    ''' filter M. The selection form opens only while dtAte is empty, and the month of dtAte becomes
    ''' the reference month for all employees.
    ''' </summary>
    Sub sbbButtonBar_Imprime()
        On Error GoTo TrataErro

        Dim LocASelecionar As String
        Dim locTabWork As Object

        Dim I As Short

        glbCdMatricula = txtCdMatricula.Text
        glbSqContrato = Val(mskSqContrato.Text)
        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
        dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

        If Trim(txtCdMatricula.Text) <> "" And Trim(mskSqContrato.Text) <> "" Then
            ' With upper bound 1, the single employee sits at index 1.
            ReDim dadosSelecaoFuncionario.SelecaoMatricula(1)
            dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula = glbCdMatricula
            dadosSelecaoFuncionario.SelecaoMatricula(1).Sqcontrato = CStr(glbSqContrato)
            dadosSelecaoFuncionario.SelecaoMatricula(1).nmFuncionario = txtNmFuncionario.Text
            dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M"
        End If

        If dadosSelecaoFuncionario.dtAte = String.Empty Then
            ' Shown only when no end date has been chosen yet, so later prints reuse the previous
            ' choice without asking again.
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        End If

        mskDtRef.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        If supInicializaRelatorio(126, "<@" & glbNomeEmpresa & "@>", Nothing) Then

            ' An 80-character buffer passed to supMontaLinha and supImprimeLinha for every printed
            ' line.
            LocASelecionar = Space(80)
            locTabWork = "Funcionario"

            ' If the chosen month differs from glbDtRef's month, or the cedência or função options
            ' are on, a work table is built. Its name is Work plus the six-digit Timer6 value, and
            ' subTabWorkFuncionarioSubstituicao later puts it into the query in place of
            ' Funcionario. Otherwise Funcionario is read directly.
            If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) _
                Or dadosSelecaoFuncionario.inCedencia _
                Or dadosSelecaoFuncionario.inFuncao Then
                locTabWork = "Work" & Format6(Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(locTabWork, dadosSelecaoFuncionario, False, False, False)
            End If

            glbSQL = "Select Pessoa.CdPessoa, Pessoa.NmFuncionario,"
            glbSQL = glbSQL & "Funcionario.CdMatricula, Funcionario.SqContrato, Funcionario.dtAdmissao, Funcionario.dtRescisao, "
            glbSQL = glbSQL & " Funcionario.CdLocal, CdCargo, Lotacao.cdOrganograma, "
            glbSQL = glbSQL & " Lotacao.CdLotacao "
            glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao "
            glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            glbSQL = glbSQL & " AND Funcionario.CdLocal = Lotacao.cdLocal"
            ' Only employees whose location belongs to the selected organograma are kept;
            ' funSQLSelecao appends the remaining selection filters.
            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            glbSQL = glbSQL & funSQLSelecao(CStr(locTabWork), dadosSelecaoFuncionario)
            glbSQL = glbSQL & " ORDER BY"


            ' Order A sorts by name, then number and contract. Any other value sorts by number and
            ' contract only.
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                glbSQL = glbSQL & " Pessoa.NmFuncionario, Funcionario.cdmatricula, Funcionario.SqContrato"
            Else
                glbSQL = glbSQL & " Funcionario.cdmatricula, Funcionario.SqContrato "
            End If

            If locTabWork <> CStr("Funcionario") Then
                glbSQL = subTabWorkFuncionarioSubstituicao(CStr(locTabWork), glbSQL)
            End If

            If Not supCreateRecordset(glbSQL, _
                                         0, _
                                         glbDataBaseEmpresa, _
                                         glbDatabaseEmpresaODBC, _
                                         TipoRecordset.OpenSnapshot, _
                                         glbPlataforma, _
                                         snpFuncionario) Then GoTo Fim

            ' An empty result closes the recordset, shows a message, and leaves without finalizing
            ' the report.
            If snpFuncionario.EOF Then
                snpFuncionario.Close()
                supSMsgBox("Não foram Selecionados Registros", 48)
                GoTo Fim
            End If

            While Not snpFuncionario.EOF

                ' Each employee starts from an empty array. The module fields are set first
                ' because ApuraHistorico reads them to build that employee's month.
                ReDim LocFaltas(0)
                glbCdMatricula = snpFuncionario.Fields("cdMatricula").Value
                glbSqContrato = Val(snpFuncionario.Fields("sqContrato").Value)
                LoccdMatricula = glbCdMatricula
                locsqContrato = CStr(glbSqContrato)

                ApuraHistorico()

                'Imprime cabeçalho
                supMontaLinha(LocASelecionar, "Data Referência :" & Format6(mskDtRef.FormattedText, "mm/yyyy", 0, 0), 24, "E", 1)
                supImprimeLinha(LocASelecionar, "")
                ' The mask @@@@@@-@ puts a dash before the last character. Example: 1234567 prints
                ' as 123456-7.
                supMontaLinha(LocASelecionar, Format6(glbCdMatricula, "@@@@@@-@", 0, 0) & "/" & CStr(glbSqContrato) & " - " & _
                              snpFuncionario.Fields("nmFuncionario").Value, 80, "E", 1)
                supImprimeLinha(LocASelecionar, "")
                supMontaLinha(LocASelecionar, "Data Admissão : " & Format6(snpFuncionario.Fields("dtAdmissao").Value, "dd/mm/yyyy", 0, 0) & _
                  If(IsDate6(snpFuncionario.Fields("dtRescisao").Value), "  Data Rescisão : " & Format6(snpFuncionario.Fields("dtRescisao").Value, "dd/mm/yyyy", 0, 0), ""), 80, "E", 1)
                supImprimeLinha(LocASelecionar, "")
                supImprimeLinha(LocASelecionar, "")
                ' The header columns line up with the detail columns below: date at 1, type at 12,
                ' code at 31, description at 34, lost rest at 79, lost holiday at 92.
                supMontaLinha(LocASelecionar, "Data       Tipo                Descrição ", 41, "E", 1)
                supMontaLinha(LocASelecionar, "Perde Repouso Perde Feriado", 27, "E", 74)
                supImprimeLinha(LocASelecionar, "")
                supImprimeLinha(LocASelecionar, "")

                ' Rows start at 1 because element 0 is never filled. If ApuraHistorico rejected
                ' the month, the bound stays 0 and only the header prints for that employee.
                For I = 1 To UBound6(LocFaltas, 1)

                    ' Cancelling the report leaves through Fim, which skips supFinalizaRelatorio
                    ' and the form clearing.
                    If glbRelatorioCancelado = True Then GoTo Fim

                    supMontaLinha(LocASelecionar, LocFaltas(I).campo1, 10, "E", 1)
                    supMontaLinha(LocASelecionar, LocFaltas(I).campo2, 19, "E", 12)
                    supMontaLinha(LocASelecionar, LocFaltas(I).campo3, 3, "E", 31)
                    supMontaLinha(LocASelecionar, LocFaltas(I).campo4, 40, "E", 34)
                    supMontaLinha(LocASelecionar, LocFaltas(I).campo5, 3, "E", 79)
                    supMontaLinha(LocASelecionar, LocFaltas(I).campo6, 3, "E", 92)
                    supImprimeLinha(LocASelecionar, "")
                Next


                ' Each employee's history ends its own page.
                supNovaPagina()

                snpFuncionario.MoveNext()
            End While

            ' After the last employee the report is finalized, then the screen form and grid are
            ' cleared.
            supFinalizaRelatorio(Nothing)
            supLimpaForm(Me.Form)
            trgFaltas.Clear()

        End If

        Screen6.MousePointer = MousePointerConstants.vbDefault
        If txtCdMatricula.Enabled Then
            supVoltaCampo(txtCdMatricula)
        End If
        Exit Sub

Fim:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Shows the selection form with the same option flags as printing and copies the month of the
    ''' chosen dtAte into mskDtRef. It does not rebuild the history.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        On Error GoTo TrataErro

        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
        dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

        GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        mskDtRef.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub


    Sub sbbButtonBar_Limpa()
        On Error GoTo TrataErro

        ' Each press removes one stage of what is on screen; see Limpa_form.
        Limpa_form()

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

        Exit Sub

    End Sub

    ''' <summary>
    ''' Builds the selection helper over the name, number and contract fields. Starts with an empty
    ''' LocFaltas so the grid fetches nothing. Runs Calendario_A0_GeraEscala for glbDtRef with zero
    ''' codes, and shows glbDtRef's month in mskDtRef.
    ''' </summary>
    Sub Form_Load()
        On Error GoTo TrataErro

        SelecaoFuncionario = New clsSelecionarFuncionario(Me.Form, txtNmFuncionario, txtCdMatricula, mskSqContrato,
                                                            "", False)

        ajustaPropriedadesPadrao(Me.Form)

        locOrdem = 1

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' -1 marks the first paint as still pending; Form_Paint uses it to clear the form exactly
        ' once.
        locPrimeiraVez = -1
        ReDim LocFaltas(0)

        trgFaltas.Refresh(0)

        Calendario_A0_GeraEscala(glbDtRef, 0, 0, 0, False, True)

        ' The text is set as six digits, e.g. 032024 for March 2024.
        mskDtRef.Text = Format6(glbDtRef, "mmyyyy", 0, 0)

        Screen6.MousePointer = MousePointerConstants.vbDefault

        glbCdAtivo = 0

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' On the first paint only, resets the flag and clears the form; every later paint returns at
    ''' once.
    ''' </summary>
    Sub Form_Paint()
        On Error GoTo TrataErro

        If locPrimeiraVez = -1 Then
            locPrimeiraVez = 0
            supLimpaForm(Me.Form)
            Exit Sub
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets unload go on when the recordset is already closed or was never
    ''' opened, so the selection helper is still finalized.
    ''' </summary>
    Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next

        snpHistoricoCalendario.Close()
        SelecaoFuncionario.Finalize()

        Exit Sub
    End Sub

    ''' <summary>
    ''' Each call removes one stage of what is on screen. With the month editable, it clears the
    ''' month. With the employee fields editable, it clears them and re-enables the month. Otherwise
    ''' it re-enables the employee fields, clears the dates, restores the month from dtAte or
    ''' glbDtRef, and empties the grid and LocFaltas.
    ''' </summary>
    Private Sub Limpa_form()

        glbCdMatricula = ""
        If mskDtRef.Enabled Then
            mskDtRef.Clear()
            supVoltaCampo(mskDtRef)
        Else
            If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
                mskDtRef.Enabled = True
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                supVoltaCampo(txtNmFuncionario)
            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                CmdBotaoConsultaEspecifica.Enabled = True

                supVoltaCampo(txtCdMatricula)
                lblDtAdmissao.Caption = ""
                lblDtRescisao.Caption = ""
                ' The month comes back from the last selection, or from glbDtRef when dtAte
                ' formats to empty.
                mskDtRef.Text = Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)
                If mskDtRef.Text = "" Then
                    mskDtRef.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
                End If
                trgFaltas.Clear()
                ReDim LocFaltas(0)
                ' Setting zero rows together with ReDim LocFaltas(0) keeps grid and array in step,
                ' so Fetch and RowChange see an empty list.
                trgFaltas.Rows = 0
                trgFaltas.Refresh(0)
                ' From here to the end of the routine, errors are ignored, including those from
                ' closing an unopened or already closed recordset.
                On Error Resume Next

                snpHistoricoCalendario.Close()

            End If

            glbCdAtivo = 0

        End If


    End Sub

    ''' <summary>
    ''' Once supValidaCampo accepts the field, the text is replaced by the month of
    ''' dadosSelecaoFuncionario.dtAte, or by glbDtRef's month when that formats to empty. The field
    ''' is then disabled; Limpa_form enables it again.
    ''' </summary>
    Public Sub mskDtRef_Leave()
        On Error GoTo TrataErro

        If supValidaCampo(mskDtRef) = False Then Exit Sub

        mskDtRef.Text = Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)
        If mskDtRef.Text = "" Then
            mskDtRef.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
        End If

        mskDtRef.Enabled = False

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Returns the reason description for a leave code. The result is an empty string when no row
    ''' matches, the query fails, or any error occurs, because the handler jumps straight to the
    ''' return. Val keeps only the leading number, e.g. "12A" gives 12.
    ''' </summary>
    Private Function ProcuraAfastamento(ByVal PAfastamento) As String
        On Error GoTo Fim
        Dim locTexto As String
        Dim snpData As DAORecordset
        locTexto = ""

        glbSQL = "Select DsAfastamento from MotivoAfastamento where cdAfastamento = " _
                        & Val(PAfastamento)
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapshot, glbPlataforma, snpData) = True _
                    Then
            If Not snpData.EOF Then
                locTexto = snpData.Fields("dsAfastamento").Value
            End If
            snpData.Close()
        End If

Fim:
        ProcuraAfastamento = locTexto

    End Function

    ''' <summary>
    ''' Same lookup against Ausencia for an absence code, with the same empty-string result when
    ''' nothing matches or an error occurs.
    ''' </summary>
    Private Function ProcuraAusencia(ByVal PAusencia) As String
        On Error GoTo Fim
        Dim locTexto As String
        Dim snpData As DAORecordset
        locTexto = ""

        glbSQL = "Select DsAusencia from Ausencia where cdAusencia = " _
                        & Val(PAusencia)
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapshot, glbPlataforma, snpData) = True _
                    Then
            If Not snpData.EOF Then
                locTexto = snpData.Fields("dsAusencia").Value
            End If
            snpData.Close()
        End If

Fim:
        ProcuraAusencia = locTexto

    End Function

    ''' <summary>
    ''' Screen form of ApuraHistorico: rebuilds LocFaltas for LoccdMatricula and the contract typed
    ''' in mskSqContrato, then sizes the grid. It does nothing unless the number and contract fields
    ''' and their globals are all non-blank. It clears the form when the month lies outside the
    ''' admission–rescission range, and sizes the grid only when both the vacation and rescission
    ''' queries succeed.
    ''' </summary>
    Private Sub ReabreArquivo()
        On Error GoTo TrataErro
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        Dim locSQL As String
        Dim locDtI As String
        Dim locDtF As String
        Dim XI As Short
        Dim locdtini As String
        Dim locdtfim As String
        Dim LOCCDESCALA As Short
        Dim LOCCDFILIAL As Short
        Dim LocNrFeriadoFils As String
        Dim locSqContratoNum As String

        '*[06/06/2005]Se o campo estiver em branco nao acessar o BD

        XI = 0
        locSQL = ""
        locDtI = ""
        locDtF = ""
        ' The month field is locked as soon as a load starts.
        mskDtRef.Enabled = False


        If Trim(txtCdMatricula.Text) <> "" And Trim(mskSqContrato.Text) <> "" And _
           Trim(glbCdMatricula) <> "" And Trim(CStr(glbSqContrato)) <> "" Then

            ' Val turns the masked contract text into a plain number for the SQL, e.g. "02" gives
            ' "2".
            locSqContratoNum = CStr(Val(mskSqContrato.Text))

            If Format6("01/" & mskDtRef.FormattedText, "yyyy/mm", 0, 0) < Format6(lblDtAdmissao.Caption, "yyyy/mm", 0, 0) Then
                supSMsgBox("Data Referência Menor que Data Admissão", 48)
                ' A rejected month also clears the screen through Limpa_form before leaving.
                Limpa_form()
                GoTo Fim
            End If

            'Se a Data de Demissão estiver informada e o mês de referencia
            'for maior do que o mês da Rescisão não carrega o HISTÓRICO MENSAL
            If IsDate6(lblDtRescisao.Caption) Then
                If Format6("01/" & mskDtRef.FormattedText, "yyyy/mm", 0, 0) > Format6(lblDtRescisao.Caption, "yyyy/mm", 0, 0) Then
                    SULibrary.modSULIB.supSMsgBox("Data Referência Maior que Data Rescisão", 48)
                    Limpa_form()
                    GoTo Fim
                End If
            End If

            DoEvents6()

            'Calendário - Cria TmpCalendarioDia pelo Mês de Referencia e Tipo de
            '             Calendário.
            LOCCDESCALA = BuscaInformacaoFuncionario(LoccdMatricula, locSqContratoNum, "cdEscalaTrabalho")
            LOCCDFILIAL = BuscaInformacaoFuncionario(LoccdMatricula, locSqContratoNum, "cdFilial")
            LocNrFeriadoFils = modComum.BuscaInstalacaoFeriado(LoccdMatricula, locSqContratoNum, LOCCDFILIAL)
            If Mid(LocNrFeriadoFils, InStr(LocNrFeriadoFils, "@") + 1) = "0" Then
                LOCCDFILIAL = 0
            End If
            LocNrFeriadoFils = Mid(LocNrFeriadoFils, 1, InStr(LocNrFeriadoFils, "@") - 1)

            ' Same sizing as ApuraHistorico: one element per day, plus the unused element 0.
            ReDim LocFaltas(DateDiff6("d", "01/" & mskDtRef.FormattedText, DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
            Calendario_A0_GeraEscala("01/" & mskDtRef.FormattedText, LOCCDESCALA, LOCCDFILIAL, LocNrFeriadoFils, False, True)


            '------------ TRABALHADO ------------------------
            locSQL = "Select * from HistoricoCalendarioDia"
            locSQL = locSQL & " where cdMatricula = 0"
            locSQL = locSQL & "   and sqContrato =" & CStr(LOCCDESCALA)
            locSQL = locSQL & "   and dtAfastAusen between #" & Format6("01/" &
                mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #"
            locSQL = locSQL & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" &
                mskDtRef.FormattedText)), "mm/dd/yyyy", 0, 0) & "#"
            locSQL = locSQL & "   and tpCalendario =" & CStr(LOCCDFILIAL)
            locSQL = locSQL & "   and nrsequenciaindicador =" & LocNrFeriadoFils

            If Not supCreateRecordset(locSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.OpenSnapshot, _
                              glbPlataforma) Then GoTo Fim
            While Not glbSnapShot.EOF
                glbParametro = glbSnapShot.Fields("tpDia").Value
                If glbParametro = "T" Then
                    LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo2 = "Trabalhado"
                ElseIf glbParametro = "C" Then
                    LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo2 = "Compensado"
                ElseIf glbParametro = "R" Then
                    LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo2 = "Repouso"
                    LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo7 = "1"
                End If
                If glbSnapShot.Fields("inFeriado").Value = "S" Then
                    LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo2 = "Feriado"
                    LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo7 = "1"
                End If
                LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo8 = glbParametro
                glbSnapShot.MoveNext()
            End While

            glbSnapShot.Close()

            ' The date text and the admission and rescission overrides must run after the calendar
            ' pass so that the blank and Demitido values win over it.
            For XI = 1 To UBound6(LocFaltas, 1)
                LocFaltas(XI).campo1 = Format6(XI, "00", 0, 0) & "/" & mskDtRef.FormattedText

                If Format6("01/" & mskDtRef.FormattedText, "yyyy/mm", 0, 0) = _
                    Format6(lblDtAdmissao.Caption, "yyyy/mm", 0, 0) And _
                   Format6(LocFaltas(XI).campo1, "yyyy/mm/dd", 0, 0) < _
                    Format6(lblDtAdmissao.Caption, "yyyy/mm/dd", 0, 0) Then

                    LocFaltas(XI).campo2 = " "

                ElseIf Format6("01/" & mskDtRef.FormattedText, "yyyy/mm", 0, 0) = _
               Format6(lblDtRescisao.Caption, "yyyy/mm", 0, 0) And _
              Format6(LocFaltas(XI).campo1, "yyyy/mm/dd", 0, 0) >= _
               Format6(lblDtRescisao.Caption, "yyyy/mm/dd", 0, 0) Then

                    LocFaltas(XI).campo2 = "Demitido"
                End If

            Next

            '------------ AFASTAMENTO ------------------------
            locSQL = "Select HistoricoAfastamento.*,DsAfastamento From HistoricoAfastamento,MotivoAfastamento"
            locSQL = locSQL & " Where (HistoricoAfastamento.CdMatricula=" & LoccdMatricula
            locSQL = locSQL & "    and HistoricoAfastamento.SqContrato=" & locSqContratoNum & ")"
            locSQL = locSQL & " and ((HistoricoAfastamento.DtInicioAfastamento Between #" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & _
                Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText)), "mm/dd/yyyy", 0, 0) & "#)"
            locSQL = locSQL & "   or (HistoricoAfastamento.DtFimAfastamento Between #" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & _
                Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText)), "mm/dd/yyyy", 0, 0) & "#)"
            locSQL = locSQL & "   or (HistoricoAfastamento.DtFimAfastamento is null"
            locSQL = locSQL & "   and HistoricoAfastamento.DtInicioAfastamento <= #" & _
                Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText)), "mm/dd/yyyy", 0, 0) & "#)"
            locSQL = locSQL & "   or (HistoricoAfastamento.DtFimAfastamento >  #" & _
                Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText)), "mm/dd/yyyy", 0, 0) & "#"
            locSQL = locSQL & "   and HistoricoAfastamento.DtInicioAfastamento <= #" & _
                Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText)), "mm/dd/yyyy", 0, 0) & "#))"
            locSQL = locSQL & "   and (MotivoAfastamento.CdAfastamento = HistoricoAfastamento.CdMotivoAfastamento)"

            ' Leave pass as in ApuraHistorico, with the outer recordset kept apart from
            ' glbSnapShot because each leave reopens glbSnapShot for its days.
            If Not supCreateRecordset(locSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.OpenSnapshot, _
                              glbPlataforma, _
                              snpHistoricoCalendario) Then GoTo Fim
            While Not snpHistoricoCalendario.EOF

                locDtI = snpHistoricoCalendario.Fields("dtInicioAfastamento").Value
                locDtF = snpHistoricoCalendario.Fields("dtFimAfastamento").Value

                If ((Format6(snpHistoricoCalendario.Fields("dtInicioAfastamento").Value, "yyyy/mm/dd", 0, 0) < _
                     Format6("01/" & mskDtRef.FormattedText, "yyyy/mm/dd", 0, 0))) Then

                    locDtI = "01/" & mskDtRef.FormattedText

                End If

                If IsDate6(snpHistoricoCalendario.Fields("dtFimAfastamento").Value) = False Then
                    locDtF = DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText))
                ElseIf Format6(snpHistoricoCalendario.Fields("dtFimAfastamento").Value, "yyyy/mm/dd", 0, 0) > _
                    Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText)), "yyyy/mm/dd", 0, 0) Then
                    locDtF = DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText))
                End If

                locSQL = "Select  * From HistoricoCalendarioDia"
                locSQL = locSQL & " Where (cdMatricula = 0 and sqContrato =" & CStr(LOCCDESCALA) & ")"
                locSQL = locSQL & " and (dtAfastAusen between #" & Format6(locDtI, "mm/dd/yyyy", 0, 0) & "# and #"
                locSQL = locSQL & Format6(locDtF, "mm/dd/yyyy", 0, 0) & "#)"
                locSQL = locSQL & " and (tpCalendario =" & CStr(LOCCDFILIAL) & ")"
                locSQL = locSQL & " and (nrSequenciaIndicador =" & LocNrFeriadoFils & ")"

                If Not supCreateRecordset(locSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.OpenSnapshot, _
                              glbPlataforma) Then GoTo Fim
                While Not glbSnapShot.EOF
                    LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo2 = "Afastado"
                    LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo3 = snpHistoricoCalendario.Fields("cdMotivoAfastamento").Value
                    LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo4 = snpHistoricoCalendario.Fields("dsAfastamento").Value
                    LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo7 = "4"
                    glbSnapShot.MoveNext()
                End While
                glbSnapShot.Close()
                snpHistoricoCalendario.MoveNext()
            End While


            snpHistoricoCalendario.Close()

            '------------ AUSÊNCIA
            locSQL = "Select MovimentoFrequencia.*,dsAusencia,inPerdeRepouso,inPerdeFeriado From MovimentoFrequencia, Ausencia "
            locSQL = locSQL & " Where (MovimentoFrequencia.CdMatricula =" & LoccdMatricula
            locSQL = locSQL & "    and MovimentoFrequencia.SqContrato =" & locSqContratoNum & ")"
            locSQL = locSQL & "   and ((MovimentoFrequencia.DtInicio Between #" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & _
                Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText)), "mm/dd/yyyy", 0, 0) & "#)"
            locSQL = locSQL & "     or (MovimentoFrequencia.DtFim Between #" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & _
                Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtRef.FormattedText)), "mm/dd/yyyy", 0, 0) & "#))"
            locSQL = locSQL & "   and (Ausencia.cdAusencia = MovimentoFrequencia.CdAusencia)"
            locSQL = locSQL & "   and MovimentoFrequencia.CdAusencia > 0 "

            If Not supCreateRecordset(locSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.OpenSnapshot, _
                              glbPlataforma, _
                              snpHistoricoCalendario) Then GoTo Fim
            While Not snpHistoricoCalendario.EOF

                locDtI = snpHistoricoCalendario.Fields("dtInicio").Value
                locDtF = snpHistoricoCalendario.Fields("dtFim").Value

                If ((Format6(snpHistoricoCalendario.Fields("dtInicio").Value, "yyyy/mm/dd", 0, 0) < _
                    Format6("01/" & mskDtRef.FormattedText, "yyyy/mm/dd", 0, 0))) Then
                    locDtI = "01/" & mskDtRef.FormattedText
                End If

                If Format6(snpHistoricoCalendario.Fields("dtFim").Value, "yyyy/mm/dd", 0, 0) > _
                    Format6(DateAdd6("d", -1, DateAdd6("m", 1,
                        "01/" & mskDtRef.FormattedText)), "yyyy/mm/dd", 0, 0) Then
                    locDtF =
                      (DateAdd6("d", -1, DateAdd6("m", 1, "01/" &
                        mskDtRef.FormattedText)))

                End If

                locSQL = "Select  * From HistoricoCalendarioDia"
                locSQL = locSQL & " Where (cdMatricula = 0 and sqContrato =" & CStr(LOCCDESCALA) & ")"
                locSQL = locSQL & " and (dtAfastAusen between #" & Format6(locDtI, "mm/dd/yyyy", 0, 0) & "# and #"
                locSQL = locSQL & Format6(locDtF, "mm/dd/yyyy", 0, 0) & "#)"
                ' Absences mark only non-holiday T or C days as Falta.
                locSQL = locSQL & " and ((tpDia = 'T' or tpDia = 'C') and inFeriado = 'N')"
                locSQL = locSQL & " and (tpCalendario =" & CStr(LOCCDFILIAL) & ")"
                locSQL = locSQL & " and (nrSequenciaIndicador =" & LocNrFeriadoFils & ")"

                If Not supCreateRecordset(locSQL, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.OpenSnapshot, _
                                  glbPlataforma) Then GoTo Fim

                While Not glbSnapShot.EOF
                    LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo2 = "Falta"
                    LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo3 = snpHistoricoCalendario.Fields("CdAusencia").Value
                    LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo4 = snpHistoricoCalendario.Fields("dsAusencia").Value
                    LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo5 = If(snpHistoricoCalendario.Fields("inPerdeRepouso").Value = "N", "Não", "Sim")
                    LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo6 = If(snpHistoricoCalendario.Fields("inPerdeFeriado").Value = "N", "Não", "Sim")
                    LocFaltas(Day(CDate(glbSnapShot.Fields("dtAfastAusen").Value))).campo7 = "4"
                    glbSnapShot.MoveNext()
                End While

                glbSnapShot.Close()
                snpHistoricoCalendario.MoveNext()
            End While

            snpHistoricoCalendario.Close()

            locdtini = "01/" & mskDtRef.FormattedText
            locdtfim = AchaDataValida("31/" & mskDtRef.FormattedText)

            locSQL = "Select * from PeriodoConcessao"
            locSQL = locSQL & " where cdMatricula =" & LoccdMatricula
            locSQL = locSQL & "   and sqContrato =" & locSqContratoNum
            locSQL = locSQL & "   and (#" & Format6(locdtini, "mm/dd/yyyy", 0, 0) & "#"
            locSQL = locSQL & "   between dtInicioConcessao and dtFimConcessao"
            locSQL = locSQL & "   or #" & Format6(locdtfim, "mm/dd/yyyy", 0, 0) & "#"
            locSQL = locSQL & "   between dtInicioConcessao and dtFimConcessao"
            locSQL = locSQL & "   or (dtInicioConcessao < #" & Format6(locdtini, "mm/dd/yyyy", 0, 0) & "#"
            locSQL = locSQL & "     and dtFimConcessao > #" & Format6(locdtfim, "mm/dd/yyyy", 0, 0) & "#))"
            locSQL = locSQL & " and InTipoConcessao = 'N'"

            ' Unlike ApuraHistorico, a failed vacation query here also skips the rescission pass
            ' and the grid sizing, leaving the grid showing what it had before.
            If supCreateRecordset(locSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.OpenSnapshot, _
                              glbPlataforma) = True Then

                If Not glbSnapShot.EOF Then

                    For XI = 1 To UBound6(LocFaltas, 1)
                        If Format6(LocFaltas(XI).campo1, "yyyy/mm/dd", 0, 0) >= Format6(glbSnapShot.Fields("dtInicioConcessao").Value, "yyyy/mm/dd", 0, 0) And _
                            Format6(LocFaltas(XI).campo1, "yyyy/mm/dd", 0, 0) <= Format6(glbSnapShot.Fields("DtFimConcessao").Value, "yyyy/mm/dd", 0, 0) Then

                            LocFaltas(XI).campo2 = "Férias"
                            LocFaltas(XI).campo7 = "5"
                        End If
                    Next

                End If
                glbSnapShot.Close()

                locSQL = "Select * from HistoricoRescisao"
                locSQL = locSQL & " where cdMatricula =" & LoccdMatricula
                locSQL = locSQL & "   and sqContrato =" & locSqContratoNum
                locSQL = locSQL & "   and dtRescisao between #" & Format6(locdtini, "mm/dd/yyyy", 0, 0) & "#"
                locSQL = locSQL & "   and #" & Format6(locdtfim, "mm/dd/yyyy", 0, 0) & "#"
                locSQL = locSQL & "   and NrMesesIndenizado > 0"

                If supCreateRecordset(locSQL, _
                                                       0, _
                                                       glbDataBaseEmpresa, _
                                                       glbDatabaseEmpresaODBC, _
                                                       TipoRecordset.OpenSnapshot, _
                                                       glbPlataforma) = True Then
                    If Not glbSnapShot.EOF Then
                        For XI = 1 To UBound6(LocFaltas, 1)
                            If Format6(LocFaltas(XI).campo1, "yyyy/mm/dd", 0, 0) <= Format6(DateAdd6("m", glbSnapShot.Fields("NrMesesIndenizado").Value, glbSnapShot.Fields("dtRescisao").Value), "yyyy/mm/dd", 0, 0) And _
                            LocFaltas(XI).campo8 = "T" Then

                                LocFaltas(XI).campo2 = " "
                            End If
                        Next

                    End If
                    glbSnapShot.Close()


                    ' One grid row per day of the month. Moving to row 1 and refreshing makes the
                    ' grid fetch each row from LocFaltas at that same index.
                    trgFaltas.Rows = UBound6(LocFaltas, 1)
                    trgFaltas.RowIndex = 1
                    trgFaltas.Refresh(0)
                End If

            End If
        End If

        GoTo Fim

Fim:
        Screen6.MousePointer = 0
        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    Sub trgFaltas_CellChange()
        On Error GoTo TrataErro

        ' Cell edits are handled entirely by supTGCellChange.
        supTGCellChange(trgFaltas)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' From the code column, opens the Ausencia or Afastamento lookup, chosen by the row's type
    ''' text. A chosen item is written into the grid by supTGItemSelect, focus moves on with a TAB,
    ''' and glbItemSelect is reset so the same choice is not applied twice.
    ''' </summary>
    Sub trgFaltas_ButtonClick()
        On Error GoTo TrataErro

        Dim LocGrid As Integer

        LocGrid = trgFaltas.ColumnIndex

        Select Case LocGrid
            Case 3
                If LocFaltas(trgFaltas.RowIndex).campo2 = "Ausência" Then
                    ConsultaTabela("Ausencia", "")
                ElseIf LocFaltas(trgFaltas.RowIndex).campo2 = "Afastamento" Then
                    ConsultaTabela("Afastamento", "")
                End If
        End Select

        If glbItemSelect <> "" Then
            supTGItemSelect(trgFaltas)
            SendKeys("{TAB}", False)
            glbItemSelect = Null6
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Supplies cell text on demand: columns 1 to 6 return campo1 to campo6 of LocFaltas(Row),
    ''' trimmed. Each of these columns also asks for FetchAttributes so the row colour is applied.
    ''' Any other column number leaves value untouched.
    ''' </summary>
    Sub trgFaltas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef value As String) Handles trgFaltas.Fetch
        On Error GoTo TrataErro

        Select Case Col
            Case 1
                value = Trim(LocFaltas(Row).campo1)
                trgFaltas.Column(Col).FetchAttributes = True
            Case 2
                value = Trim(LocFaltas(Row).campo2)
                trgFaltas.Column(Col).FetchAttributes = True
            Case 3
                value = Trim(LocFaltas(Row).campo3)
                trgFaltas.Column(Col).FetchAttributes = True
            Case 4
                value = Trim(LocFaltas(Row).campo4)
                trgFaltas.Column(Col).FetchAttributes = True
            Case 5
                value = Trim(LocFaltas(Row).campo5)
                trgFaltas.Column(Col).FetchAttributes = True
            Case 6
                value = Trim(LocFaltas(Row).campo6)
                trgFaltas.Column(Col).FetchAttributes = True
        End Select

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    Sub trgFaltas_FetchAttributes(ByVal Status As SUGridCellStatusFlags, _
                                  ByVal Split As Short, _
                                  ByVal Row As Integer, _
                                  ByVal Col As Short, _
                                  ByRef FgColor As Integer, _
                                  ByRef BgColor As Integer, _
                                  ByRef FontStyle As SUGridFontStyle)
        On Error GoTo TrataErro

        trgFaltas.ReferenceRow = Row

        ' Text colour is QBColor of campo7. Days never given an index convert Val("") to 0, which
        ' is black. The indexes set elsewhere are 1 for rest days and holidays, 4 for leave and
        ' absence, and 5 for vacation.
        FgColor = QBColor(Val(LocFaltas(Row).campo7))

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    Sub trgFaltas_Enter()
        On Error GoTo TrataErro

        supTGGotFocus(trgFaltas)

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Sub trgFaltas_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo TrataErro

        ' A result of 1200 from supTGKeyDown runs the same lookup as a click on the cell button.
        Select Case supTGKeyDown(trgFaltas, KeyCode, Shift)
            Case 1200
                trgFaltas_ButtonClick()
        End Select

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    Sub trgFaltas_RowInsert(ByVal Row As Integer)

    End Sub

    Sub trgFaltas_RowDelete(ByVal Row As Integer)

    End Sub

    Sub trgFaltas_KeyPress(ByRef keyAscii As Short)
        On Error GoTo TrataErro

        ' Key presses go straight to supTGKeyPress.
        supTGKeyPress(trgFaltas, keyAscii)

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Sub trgFaltas_Leave()

        On Error GoTo TrataErro

        ' A result of 1 from supTGLostFocus sends focus back to the grid.
        Select Case supTGLostFocus(trgFaltas)
            Case 1
                supVoltaCampo(trgFaltas)
        End Select

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    Sub trgFaltas_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        On Error GoTo TrataErro

        MsgBox6("Revisar Procedimento", vbCritical, Nothing)

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    Sub trgFaltas_RowChange() Handles trgFaltas.RowChange
        On Error GoTo TrataErro

        'Condição é usada para evitar de executar o evento
        'GotFocus depois de um limpa, quando não existe dados
        'na tela, ou seja, lista vazia.
        If UBound6(LocFaltas, 1) = 0 Then Exit Sub

        supTGRowChange(trgFaltas)

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Runs after the selection helper finishes. Stores its number and contract in the module
    ''' fields, then fills the admission and rescission labels that ReabreArquivo compares the month
    ''' against. The rescission labels are shown only when the rescission is a valid date. Then the
    ''' lookup button is disabled and the history is rebuilt.
    ''' </summary>
    Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

        On Error GoTo TrataErro

        LoccdMatricula = SelecaoFuncionario.Matricula
        locsqContrato = SelecaoFuncionario.Contrato
        lblDtAdmissao.Caption = BuscaInformacaoFuncionario(LoccdMatricula, locsqContrato, "dtAdmissao")
        lblDtRescisao.Caption = BuscaInformacaoFuncionario(LoccdMatricula, locsqContrato, "dtRescisao")

        If IsDate6(lblDtRescisao.Caption) Then
            lblRescisao.Visible = True
            lblDtRescisao.Visible = True
        Else
            lblRescisao.Visible = False
            lblDtRescisao.Visible = False
        End If

        CmdBotaoConsultaEspecifica.Enabled = False
        ' Must come after the labels are filled, because the range checks and the Demitido marking
        ' read their captions.
        ReabreArquivo()

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Hands the form interface to the SUControlador constructor.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)

    End Sub

End Class
