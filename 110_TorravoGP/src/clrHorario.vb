' Maintains the Horario table of work schedules through a form controller. Codes are proposed,
' looked up, browsed first/previous/next/last, shown, inserted or updated, printed and deleted.
' Reads land in snpHorario, through Leitura or MontaSQLBotoes, and MostraDadosTela copies that row
' to the controls while setting LocInclui and LocCdTurno. Grava and Exclui later use those two
' fields to choose between insert and update and to detect a changed turno. Saving runs in one
' transaction that also rewrites the day slots of each Escala embedding this horario, clears
' filter results and calendar history, and rolls back on a failed SQL statement. Hour totals can
' be shown in decimal or clock form, and both conversions use the night-hours index read from
' InstalacaoFolha in Form_Load, which must run first.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Public Class clrHorario
    Inherits SUControlador

    ''' <summary>
    ''' Holds the Horario row read by Leitura or MontaSQLBotoes. MostraDadosTela consumes it and
    ''' closes it, so it has to be reopened before each display.
    ''' </summary>
    Dim snpHorario As DAORecordset
    ''' <summary>
    ''' InstalacaoFolha row opened in Form_Load and kept open; both hour conversions read its
    ''' vlIndiceHorasNoturnas on every call.
    ''' </summary>
    Dim snpInstalacaoFolha As DAORecordset
    ''' <summary>
    ''' True (-1) when the typed code has no Horario row, so Grava inserts. MostraDadosTela sets it
    ''' back to False, so Grava updates and Exclui is allowed.
    ''' </summary>
    Dim LocInclui As Short
    ''' <summary>
    ''' Outcome flag of Atualiza_Horario_Escala, which returns nothing; Grava rolls back while it is
    ''' still False (0).
    ''' </summary>
    Dim LocAtualiza_Horario_Escala As Short
    ''' <summary>
    ''' Turno of the row as loaded. Grava compares it with the turno on screen to decide whether
    ''' employees on this horario need their turno rewritten.
    ''' </summary>
    Dim LocCdTurno As Short

    ''' <summary>
    ''' Public so the owning form can assign its controls; the handler methods below follow the
    ''' control_Event naming, with no Handles clauses in this class.
    ''' </summary>
    Public WithEvents txtHrTotal As ISUMask
    Public WithEvents txtHrNoturna As ISUMask
    Public WithEvents txtHrDiurnaExcede As ISUMask
    Public WithEvents txtHrNoturnaExcede As ISUMask
    Public WithEvents mskCdHorario As ISUMask
    Public WithEvents mskCdTurno As ISUMask
    Public WithEvents mskHrEntrada As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents txtdsHorario As ISUMask
    Public WithEvents mskHrInicioIntervalo As ISUMask
    Public WithEvents mskHrFimIntervalo As ISUMask
    Public WithEvents mskHrSaida As ISUMask
    Public WithEvents cboHrFlexivel As ISUComboBox
    Public WithEvents cboJornada As ISUComboBox
    Public WithEvents optRelogio As ISUOptionButton
    Public WithEvents cmdHorarioAnterior As ISUCommandButton
    Public WithEvents cmdPrimeiroHorario As ISUCommandButton
    Public WithEvents cmdProximoHorario As ISUCommandButton
    Public WithEvents cmdUltimoHorario As ISUCommandButton
    Public WithEvents lblDsTurno As ISULabel
    Public WithEvents optDecimal As ISUOptionButton

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Pushes the hour totals on screen into each Escala row whose dsConteudo embeds this horario,
    ''' then recomputes that Escala's daily averages. dsConteudo holds one 33-character slot per
    ''' day: a situation letter, the four-digit horario code and four seven-character hour fields
    ''' (diurnal, nocturnal, diurnal excess, nocturnal excess). Runs inside the caller's transaction
    ''' and reports through LocAtualiza_Horario_Escala.
    ''' </summary>
    Private Sub Atualiza_Horario_Escala()
        Dim cpSNAP As DAORecordset

        Dim I As Short
        Dim novoHorario As String = ""
        Dim dsEscala As Object = Nothing
        Dim contder As Short
        Dim HrDia As Double
        Dim Hrnot As Double
        Dim Hr50 As Double
        Dim Hr50not As Double
        Dim Wdia As Short
        Dim Typ171() As typEscala
        Dim Wcont As Short
        Dim wres1 As Short
        Dim wres2 As Short
        Dim wres3 As Short
        Dim edHrDia As Double
        Dim edHrnot As Double
        Dim edHr50 As Double
        Dim edHr50not As Double
        Dim LenSQL As Short, sSQL As String = ""

        ' Stays False on every early exit, including a failed initial SELECT, so the caller rolls
        ' back.
        LocAtualiza_Horario_Escala = False
        '-----> Concatena o resto do Horario modelo p/ nao perder as nao usadas aqui
        novoHorario = novoHorario & Format6(txtHrTotal.Text, "00.0000", 0, 0)
        ' novoHorario collects the 28 characters that follow letter and code inside a slot. Each
        ' value must format to exactly seven characters, meaning under 100 hours, or the later
        ' slots of the text would shift.
        novoHorario = novoHorario & Format6(txtHrNoturna.Text, "00.0000", 0, 0)
        novoHorario = novoHorario & Format6(txtHrDiurnaExcede.Text, "00.0000", 0, 0)
        novoHorario = novoHorario & Format6(txtHrNoturnaExcede.Text, "00.0000", 0, 0)

        ' The '*' wildcards match the code anywhere in the text. The per-day check below only
        ' rewrites slots whose first five characters are exactly the letter and the code; for
        ' example, code 12 gives T0012 or C0012.
        sSQL = "SELECT * FROM Escala where dsConteudo like '*T" & Format6(mskCdHorario.Text, "0000", 0, 0) & "*'" & _
               " or dsConteudo like '*C" & Format6(mskCdHorario.Text, "0000", 0, 0) & "*'"
        ' cpSNAP is the Escala set walked below; a failed open leaves the flag False.
        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.tpPadrao, glbPlataforma, cpSNAP) Then
            Exit Sub
        End If

        ' Each matched Escala is rebuilt in full and gets its own UPDATE, one row per pass.
        While Not cpSNAP.EOF

            sSQL = "Update Escala Set "
            dsEscala = cpSNAP.Item("dsConteudo").Value

            For I = 1 To cpSNAP.Item("NrDias").Value
                '--------------------------- A T U A L I Z A   E S C A L A
                If Mid(CStr(dsEscala), (I * 33) - 32, 5) = "T" & Format6(mskCdHorario.Text, "0000", 0, 0) Or
                   Mid(CStr(dsEscala), (I * 33) - 32, 5) = "C" & Format6(mskCdHorario.Text, "0000", 0, 0) Then

                    ' Keeps the slot's letter and code (up to character I*33-28) and everything
                    ' after the slot, and replaces only the four hour fields. For day 2 that keeps
                    ' characters 1 to 38, inserts 28 characters for 39 to 66 and appends the text
                    ' from 67 on.
                    dsEscala = Left(CStr(dsEscala), (I * 33) - 28) & novoHorario & Mid(CStr(dsEscala), (I * 33) + 1)
                End If
            Next

            ' Indexes run from 0 to NrDias, one more than the number of days. Day Wdia is stored
            ' at Wdia-1, which leaves the top element empty; this is why the backward walk wraps
            ' to UBound minus one.
            ReDim Typ171(0)
            ReDim Preserve Typ171(cpSNAP.Item("NrDias").Value)
            '--------------------------- R E F A Z   A   T Y P 17 1
            For Wdia = 1 To cpSNAP.Item("NrDias").Value
                ' Days past the end of dsConteudo keep empty fields, and the later tests skip
                ' them.
                If Mid(CStr(dsEscala), (Wdia * 33) - 32, 33) = "" Then
                    Continue For
                End If
                ' Translates the slot letter into the situation text that the later loops compare
                ' against.
                Select Case Mid(CStr(dsEscala), (Wdia * 33) - 32, 1)
                    Case "T"
                        Typ171(Wdia - 1).cdSituacao = "Trabalhado"
                    Case "R"
                        Typ171(Wdia - 1).cdSituacao = "Repouso"
                    Case "C"
                        Typ171(Wdia - 1).cdSituacao = "Compensado"
                    Case "N"
                        Typ171(Wdia - 1).cdSituacao = "Não Trabalhado"
                    Case Else
                        Typ171(Wdia - 1).cdSituacao = ""
                End Select
                ' Parses the code and hour fields back out of the rewritten text at the same
                ' offsets the replacement used, so a changed slot is read with its new values.
                Typ171(Wdia - 1).cdHorario = Format6(Mid(CStr(dsEscala), (Wdia * 33) - 31, 4), "0", 0, 0)
                Typ171(Wdia - 1).nrHorasDiurnas = Format6(Mid(CStr(dsEscala), (Wdia * 33) - 27, 7), "0.0000", 0, 0)
                Typ171(Wdia - 1).nrHorasNoturnas = Format6(Mid(CStr(dsEscala), (Wdia * 33) - 20, 7), "0.0000", 0, 0)
                Typ171(Wdia - 1).nrHorasDiurnasExcede = Format6(Mid(CStr(dsEscala), (Wdia * 33) - 13, 7), "0.0000", 0, 0)
                Typ171(Wdia - 1).nrhorasNoturnasExcede = Format6(Mid(CStr(dsEscala), (Wdia * 33) - 6, 7), "0.0000", 0, 0)
            Next

            '--------------------------- G R U P O   D E   R E P O U S O
            contder = 0
            ' Accumulators for the rest-day pass. HrDia and contder are also reset for each rest
            ' day below; the nocturnal and excess sums are reset only here, once per Escala.
            wres2 = 0
            wres3 = 0
            HrDia = 0
            Hrnot = 0
            Hr50 = 0
            Hr50not = 0

            ' For each rest day, walks backwards through the days, wrapping from the first day to
            ' the last, and sums the hours of non-rest days until it meets the previous rest day.
            ' The walk always ends because the starting day is itself a rest day and is reached
            ' after at most one full cycle.
            For Wdia = 0 To cpSNAP.Item("NrDias").Value - 1
                If Typ171(Wdia).cdSituacao = "Repouso" Then
                    '------------------------------ Conta Repousos
                    wres2 = Wdia
                    wres1 = Wdia
                    HrDia = 0
                    contder = 0
                    While (True)
                        wres1 = wres1 - 1
                        If wres1 < 0 Then
                            ' Wraps to NrDias-1, the last real day.
                            wres1 = VB6ArrayMethods.UBound6(Typ171, 1) - 1
                        End If
                        ' Meeting a rest day ends the walk and closes the group of working days
                        ' just summed.
                        If Typ171(wres1).cdSituacao = "Repouso" And Trim(Typ171(wres1).cdSituacao) <> "" Then
                            '------------------------------ Encontra dia a ser usado
                            If contder > 0 Then
                                '--------------------------- \ \ \  C O N T A   1  / / /
                                Typ171(wres2).nrHorasDiurnas = Format6(HrDia / contder, "0.0000", 0, 0)
                                ' When working days were found, the rest day takes their average.
                                ' For example, with T 8, T 8, R, walking back from R sums 16 over
                                ' two days and assigns 8.0000. The code becomes 0, and wres3
                                ' remembers this day as the source for following rest days.
                                Typ171(wres2).nrHorasNoturnas = Format6(Hrnot / contder, "0.0000", 0, 0)
                                Typ171(wres2).nrHorasDiurnasExcede = Format6(0, "0.0000", 0, 0)
                                Typ171(wres2).nrhorasNoturnasExcede = Format6(0, "0.0000", 0, 0)
                                Typ171(wres2).cdHorario = Format6(0, "0", 0, 0)
                                wres3 = wres2
                            Else
                                '-------------------- \ \ \  C O N T A   0  / / /
                                Typ171(wres2).nrHorasDiurnas = Format6(Typ171(wres3).nrHorasDiurnas, "0.0000", 0, 0)
                                ' When two rest days are adjacent, contder is 0, so the second
                                ' copies all four values from the last rest day that received an
                                ' average (wres3, which starts at 0).
                                Typ171(wres2).nrHorasNoturnas = Format6(Typ171(wres3).nrHorasNoturnas, "0.0000", 0, 0)
                                Typ171(wres2).nrHorasDiurnasExcede = Format6(Typ171(wres3).nrHorasDiurnasExcede, "0.0000", 0, 0)
                                Typ171(wres2).nrhorasNoturnasExcede = Format6(Typ171(wres3).nrhorasNoturnasExcede, "0.0000", 0, 0)
                                Typ171(wres2).cdHorario = Format6(0, "0", 0, 0)
                            End If
                            Exit While
                        ElseIf Trim(Typ171(wres1).nrHorasDiurnas) <> "" Then
                            ' Only days with a diurnal value are counted. The string fields are
                            ' turned into numbers by the addition.
                            HrDia = HrDia + Typ171(wres1).nrHorasDiurnas
                            Hrnot = Hrnot + Typ171(wres1).nrHorasNoturnas
                            Hr50 = Hr50 + Typ171(wres1).nrHorasDiurnasExcede
                            Hr50not = Hr50not + Typ171(wres1).nrhorasNoturnasExcede
                            contder = contder + 1
                        End If
                    End While
                End If
            Next Wdia

            '---------------------------- Faz media dos Trabalhados
            contder = 0
            ' Averages over worked days, and the result becomes the Escala's per-day totals; rest
            ' days and empty slots are left out. For example, two T days of 8 and 6 diurnal hours
            ' give nrHorasDia 7.
            edHrDia = 0
            edHrnot = 0
            edHr50 = 0
            edHr50not = 0
            For Wdia = 0 To cpSNAP.Item("NrDias").Value - 1
                '--- 30/01/1998 - Tarefa 1030 - Inserido teste para verificar se o aplicativo ja gravou o horário ---
                If (Typ171(Wdia).cdSituacao <> "Repouso") And (Trim$(Typ171(Wdia).cdSituacao) <> "") AndAlso (Trim$(Typ171(Wdia).nrHorasDiurnas) <> "") Then
                    edHrDia = edHrDia + Typ171(Wdia).nrHorasDiurnas
                    edHrnot = edHrnot + Typ171(Wdia).nrHorasNoturnas
                    edHr50 = edHr50 + Typ171(Wdia).nrHorasDiurnasExcede
                    edHr50not = edHr50not + Typ171(Wdia).nrhorasNoturnasExcede
                    contder = contder + 1
                End If
            Next Wdia

            ' When no day qualifies, all four totals stay 0 instead of being divided by zero.
            If contder <> 0 Then
                edHrDia = (edHrDia / contder)
                edHrnot = (edHrnot / contder)
                edHr50 = (edHr50 / contder)
                edHr50not = (edHr50not / contder)
            End If

            ' Each average is rendered for the SQL text by supConverteNumeroFormatoAmericano. The
            ' rewritten dsConteudo goes in double quotes, with its own quotes doubled by
            ' supDuplicaAspas.
            sSQL = sSQL & "nrHorasDia = " & supConverteNumeroFormatoAmericano(edHrDia) & ","
            sSQL = sSQL & "nrHorasNoturnasDia = " & supConverteNumeroFormatoAmericano(edHrnot) & ","
            sSQL = sSQL & "nrHorasExcedeDia = " & supConverteNumeroFormatoAmericano(edHr50) & ","
            sSQL = sSQL & "nrHorasExcedeNoturnasDia = " & supConverteNumeroFormatoAmericano(edHr50not) & ","
            sSQL = sSQL & "dsConteudo = """ & supDuplicaAspas(CStr(dsEscala)) & """ "
            ' cdEscala comes from the current row, so each UPDATE touches only the Escala whose
            ' slots were just rebuilt.
            sSQL = sSQL & "Where CdEscala = " & cpSNAP("cdEscala").Value

            ' A failed UPDATE closes the set and leaves the flag False, so the caller rolls back
            ' any Escala already updated in this transaction.
            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            TipoRecordset.tpAtualizacao, glbPlataforma) Then
                LocAtualiza_Horario_Escala = False
                cpSNAP.Close()
                Exit Sub
            End If
            cpSNAP.MoveNext()
        End While
        cpSNAP.Close()
        ' Reached only after each matched row was updated; an empty match set also counts as
        ' success.
        LocAtualiza_Horario_Escala = True
    End Sub

    ''' <summary>
    ''' Opens the generic lookup by filling the glb* globals read by supConsultaTabela, and the
    ''' chosen code comes back in glbItemSelect. On Error Resume Next lets a failing step fall
    ''' through, so the mouse pointer is still reset at the end.
    ''' </summary>
    Public Sub mskCdHorario_ButtonClick()

        On Error Resume Next
        DoEvents6()
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        glbTituloConsulta = "Horário"

        glbNomeTabela = "Horario"
        ' glbCampo, glbNomeColunas and glbTamanhoColunas list five fields, titles and widths in
        ' the same order.
        glbCampo = "@cdHorario hrEntrada hrInicioIntervalo hrFimIntervalo hrSaida"
        glbNomeColunas = "[Código] [Entrada] [Intervalo de] [Até] [Saída]"
        glbTamanhoColunas = "10 10 10 10 10"
        glbRetorno = "cdHorario"
        ' Times are stored as HHMM integers, and each CASE pads them into HH:MM text. For example,
        ' 830 has three digits and becomes '0' + '8' + ':' + '30' = 08:30, while 1745 becomes
        ' 17:45.
        glbSQL = " SELECT "
        glbSQL = glbSQL & "CASE WHEN Len(hrentrada) > 3 THEN '' "
        glbSQL = glbSQL & "Else '0' END "
        glbSQL = glbSQL & " + "
        glbSQL = glbSQL & " Left(hrentrada, "
        glbSQL = glbSQL & " CASE WHEN Len(hrentrada) > 3 THEN 2 "
        glbSQL = glbSQL & " ELSE 1 END) "
        glbSQL = glbSQL & " + ':' + "
        glbSQL = glbSQL & " CASE WHEN Len(hrentrada) >= 3 THEN '' "
        glbSQL = glbSQL & " Else '0' END "
        glbSQL = glbSQL & " + "
        glbSQL = glbSQL & " Right(hrentrada, "
        glbSQL = glbSQL & " CASE WHEN Len(hrentrada) >= 3 THEN 2"
        glbSQL = glbSQL & " ELSE 1 END) AS hrentrada,"
        glbSQL = glbSQL & " CASE WHEN Len(hrsaida) > 3 THEN ''"
        glbSQL = glbSQL & " Else '0' END"
        glbSQL = glbSQL & " + "
        glbSQL = glbSQL & " Left(hrsaida, "
        glbSQL = glbSQL & " CASE WHEN Len(hrsaida) > 3 THEN 2"
        glbSQL = glbSQL & " ELSE 1 END)"
        glbSQL = glbSQL & " + ':' + "
        glbSQL = glbSQL & " Case WHEN Len(hrsaida) >= 3 THEN ''"
        glbSQL = glbSQL & " Else '0' END "
        glbSQL = glbSQL & " + Right(hrsaida, "
        glbSQL = glbSQL & " CASE WHEN Len(hrsaida) >= 3 THEN 2"
        glbSQL = glbSQL & " ELSE 1 END) AS hrsaida, "
        glbSQL = glbSQL & " CASE WHEN Len(hriniciointervalo) > 3 THEN ''"
        glbSQL = glbSQL & " Else '0' END "
        glbSQL = glbSQL & " + Left(hriniciointervalo, "
        glbSQL = glbSQL & " CASE WHEN Len(hriniciointervalo) > 3 THEN 2"
        glbSQL = glbSQL & " ELSE 1 END) "
        glbSQL = glbSQL & " + ':' + "
        glbSQL = glbSQL & " CASE WHEN Len(hriniciointervalo) >= 3 THEN ''"
        glbSQL = glbSQL & " Else '0' END "
        glbSQL = glbSQL & " + Right(hriniciointervalo, "
        glbSQL = glbSQL & " CASE WHEN Len(hriniciointervalo) >= 3 THEN 2"
        glbSQL = glbSQL & " ELSE 1 END) AS hriniciointervalo,"
        glbSQL = glbSQL & " CASE WHEN Len(hrfimintervalo) > 3 THEN ''"
        glbSQL = glbSQL & " Else '0' END "
        glbSQL = glbSQL & " + Left(hrfimintervalo, "
        glbSQL = glbSQL & " CASE WHEN Len(hrfimintervalo) > 3 THEN 2"
        glbSQL = glbSQL & " ELSE 1 END) "
        glbSQL = glbSQL & " + ':' + "
        glbSQL = glbSQL & " CASE WHEN Len(hrfimintervalo) >= 3 THEN ''"
        glbSQL = glbSQL & " Else '0' END "
        glbSQL = glbSQL & " + Right(hrfimintervalo, "
        glbSQL = glbSQL & " Case WHEN Len(hrfimintervalo) >= 3 THEN 2"
        glbSQL = glbSQL & " ELSE 1 END) AS hrfimintervalo, cdHorario, dshorario"
        glbSQL = glbSQL & " From horario"

        Call supConsultaTabela("", Nothing)

        ' An empty selection means the lookup was cancelled, so focus returns to the code field.
        If (glbItemSelect <> "") Then
            mskCdHorario.Text = glbItemSelect
        Else
            supVoltaCampo(mskCdHorario)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If mskCdHorario.Text = "" Then
            supVoltaCampo(mskCdHorario)
        Else
            ' Loads the chosen horario, or flags a new one when no row exists.
            Leitura()

            supVoltaCampo(mskCdTurno)
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Turno lookup. On a pick it refreshes lblDsTurno through LeituraTurno and moves on to the
    ''' entry time, but it skips that while no horario code is entered.
    ''' </summary>
    Public Sub mskcdTurno_ButtonClick()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ConsultaTabela("Turno", "")

            If (glbItemSelect <> "") Then
                mskCdTurno.Text = glbItemSelect
            Else
                supVoltaCampo(mskCdTurno)
                Exit Sub
            End If

            If mskCdHorario.Text = "" Then
                supVoltaCampo(mskCdTurno)
                Exit Sub
            End If

            LeituraTurno()

            supVoltaCampo(mskHrEntrada)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the loaded horario, but refuses when the eSocial check stops it, when an Escala
    ''' embeds the code or when an employee uses it. The delete, the filter cleanup and the
    ''' calendar-history deletion share one transaction, and a failed statement rolls it back before
    ''' the form is cleared.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim cpSQLSaida As String = ""

        On Error GoTo Exclui_Err
        '-------------------------------------
        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            Exit Sub
        End If

        '--------- Consiste se Existe Captura de Tempo com o Horario ----------
        If ProcuraHorarioEscala(mskCdHorario.Text) = True Then
            supSMsgBox("Existe Escala cadastrada com este Horário.", vbExclamation + vbOKOnly)
            supVoltaCampo(mskHrEntrada)
            Exit Sub
        End If

        ' BuscaDescricao returns the cdHorario of a Funcionario with this horario; any value above
        ' 0 means the horario is in use.
        If Val(BuscaDescricao("Funcionario", mskCdHorario.Text, "cdHorario", "cdHorario", "")) > 0 Then
            supSMsgBox("Existe Funcionário cadastrado com este Horário.", vbExclamation + vbOKOnly)
            supVoltaCampo(mskHrEntrada)
            Exit Sub
        End If

        ' LocInclui 0 means the row was read from the table; a code typed for a new horario cannot
        ' be deleted.
        If LocInclui = 0 Then
            If supConfirmaExclusao() Then

                ' Authorization is checked after confirmation and before the transaction, so a
                ' refusal leaves nothing to roll back.
                If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                    Exit Sub
                End If

                supBeginTrans()
                '--------- Exclui o Horario ----------
                cpSQLSaida = "Delete from Horario where CdHorario = " & Val(mskCdHorario.Text)
                If Not supCreateRecordset(cpSQLSaida, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                TipoRecordset.tpAtualizacao, glbPlataforma) Then
                    Call supRollback()
                    GoTo EndExclui
                Else
                    ' Audit entries are written only after the delete succeeds, still inside the
                    ' transaction.
                    supLogAtualizacao(sbbButtonBar.Menu, "EXC HORARIO-cdHorario:" & mskCdHorario.Text)

                    '## Grava log no registro de alterações realizadas ##
                    eSocial_LogParametrosCalculo_Grava("Horário", "EXC HORARIO - cdHorario:" & mskCdHorario.Text & ", Descrição: " & txtdsHorario.Text)

                    ' Clears stored filter results of the kinds named in the trailing notes,
                    ' inside the same transaction.
                    DeletaFiltroResultadoCod(0, 0, 5)  'método
                    DeletaFiltroResultadoCod(0, 0, 6)  'Funcionário
                    DeletaFiltroResultadoCod(0, 0, 26) 'Definir Período - Escala

                    '--------- deleta Histórico das Captura de Tempo para a Escala em todas as competências a partir da competência atual ----------
                    cpSQLSaida = "SELECT * FROM Escala where dsConteudo like '*T" & Format6(mskCdHorario.Text, "0000", 0, 0) & "*'" &
                                 " or dsConteudo like '*C" & Format6(mskCdHorario.Text, "0000", 0, 0) & "*'"
                    ' The result is read back through the shared glbSnapShot, so no other lookup
                    ' may run until the loop closes it.
                    If Not supCreateRecordset(cpSQLSaida, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                    TipoRecordset.tpPadrao, glbPlataforma) Then
                        Call supRollback()
                        GoTo EndExclui
                    End If
                    While Not glbSnapShot.EOF

                        ' Calendar history is keyed here by escala in sqContrato with cdMatricula
                        ' 0. Only rows from the year of glbDtRef onward are removed, and earlier
                        ' years stay.
                        cpSQLSaida = "Delete From HistoricoCalendarioDia"
                        cpSQLSaida = cpSQLSaida & " Where " &
                                     "(cdMatricula = 0 and sqContrato =" & glbSnapShot.Item("cdEscala").Value & ")"
                        cpSQLSaida = cpSQLSaida & " and (year(dtAfastAusen) >=" & Year(CDate(glbDtRef)) & ")"
                        If Not supCreateRecordset(cpSQLSaida, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                         TipoRecordset.tpAtualizacao, glbPlataforma) Then
                            Call supRollback()
                            GoTo EndExclui
                        End If
                        glbSnapShot.MoveNext()
                    End While
                    glbSnapShot.Close()

                    supCommitTrans()

                End If

' Reached both on success and after a failed statement; the form is cleared either way.
EndExclui:

                supLimpaForm(Me.Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Else
                supVoltaCampo(mskCdTurno)
            End If
        Else
            supSMsgBox("Registro não existe para exclusão.", vbExclamation + vbOKOnly)
            supVoltaCampo(mskCdTurno)
            Exit Sub
        End If
        Exit Sub
        '-------------------------------------
Exclui_Err:
        ' supVerificaErro decides what happens: 1 retries the failing statement with Resume, 2
        ' clears the form, and any other result just leaves the sub.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Validates the screen, then inserts or updates the horario in one transaction together with
    ''' the dependent updates. These are the employees' turno when it changed, the Escala slots and
    ''' averages, the filter results and the calendar history. A failed SQL statement rolls back and
    ''' jumps to EndGrava, which clears the form; runtime errors go to ErrorGrava.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim indirada As Short
        Dim cSQL As String = ""
        Dim indes As String

        On Error GoTo ErrorGrava

        '----------- Consistencia de Tela
        If supCampoPreenchido(txtdsHorario) = False Then Exit Sub
        If supCampoPreenchido(mskHrEntrada) = False Then Exit Sub
        If supCampoPreenchido(mskHrInicioIntervalo) = False Then Exit Sub
        If supCampoPreenchido(mskHrFimIntervalo) = False Then Exit Sub
        If supCampoPreenchido(mskHrSaida) = False Then Exit Sub
        If supCampoPreenchido(txtHrTotal) = False Then Exit Sub
        If supCampoPreenchido(mskCdTurno) = False Then Exit Sub
        If supCampoPreenchido(cboJornada) = False Then Exit Sub
        '----------------------------------------------------

        '-------------------------------------
        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            Exit Sub
        End If

        '------Valida Horas de Inicio do Intervalo com Hora de Entrada
        '------e Fim do Intervalo com Hora de Saida
        indirada = False
        ' Checks that entrada, início, fim and saída are in ascending order, comparing HHMM
        ' values. One step going backwards is taken as the schedule crossing midnight and sets
        ' indirada; a second one is rejected. For example, 2200, 0200, 0300, 0600 sets indirada at
        ' the first step and passes, while 0800, 1200, 1100, 0700 fails at the third step.
        If mskHrInicioIntervalo.Text <> "0" Or mskHrFimIntervalo.Text <> "0" Then

            If Val(mskHrEntrada.Text) > Val(mskHrInicioIntervalo.Text) Then
                indirada = True
            End If
            If Val(mskHrInicioIntervalo.Text) > Val(mskHrFimIntervalo.Text) Then

                If Not indirada Then
                    indirada = True
                Else
                    supSMsgBox("Horário de Início do Intervalo maior que Fim do Intervalo.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskHrInicioIntervalo)
                    Exit Sub
                End If

            End If
            If Val(mskHrFimIntervalo.Text) > Val(mskHrSaida.Text) Then

                If Not indirada Then
                    indirada = True
                Else
                    supSMsgBox("Horário de Fim do Intervalo maior que Horário de Saída.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskHrFimIntervalo)
                    Exit Sub
                End If

            End If

        Else
            ' Without an interval, only entrada against saída decides the midnight crossing.
            If Val(mskHrEntrada.Text) > Val(mskHrSaida.Text) Then
                indirada = True
            End If
        End If
        '<--------- Alerta qdo Horario passou de 24 horas
        indes = "n"
        ' Counts the minutes from today at entrada to today at saída, plus one day when indirada
        ' is set. Only a crossing schedule whose saída is later than its entrada can exceed 1440.
        ' For example, 0800, 1200, 1300, 0900 sets indirada at the last step and gives 1500
        ' minutes, which prompts for confirmation.
        If VB6VariantMethods.DateDiff6(indes, CDate6(Format6(Today, "d/m/yyyy", 0, 0) & " " & Format6(mskHrEntrada.Text, "00:00", 0, 0)), VB6Support.DoubleToDate6(VB6Support.DateToDouble6(CDate6(Format6(Today, "d/m/yyyy", 0, 0) & " " & Format6(mskHrSaida.Text, "00:00", 0, 0))) + If(indirada = 0, 0, 1)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 1440 Then
            '---------------- "1440=1DiaEm =60*24" Conversao em minutos
            If supFMsgBox("A duração deste horário é maior que 24 horas!" + Chr(13) + Chr(13) + "Confirma a gravação do horário ?", vbQuestion + vbYesNo, 0) <> vbYes Then
                supVoltaCampo(mskHrEntrada)
                Exit Sub
            End If
        End If

        '------Acerta as horas de Intervalo caso usuario deixe Vazio
        If mskHrInicioIntervalo.Text = "" Then mskHrInicioIntervalo.Text = "0"
        If mskHrFimIntervalo.Text = "" Then mskHrFimIntervalo.Text = "0"

        '------Acerta o total de Horas
        If txtHrTotal.Text = "" Then txtHrTotal.Text = "0"
        If txtHrNoturna.Text = "" Then txtHrNoturna.Text = "0"
        If txtHrDiurnaExcede.Text = "" Then txtHrDiurnaExcede.Text = "0"
        If txtHrNoturnaExcede.Text = "" Then txtHrNoturnaExcede.Text = "0"

        If txtHrTotal.Text = "0" Then
            supSMsgBox("Informe a quantidade de horas diárias.", vbExclamation + vbOKOnly)
            supVoltaCampo(txtHrTotal)
            Exit Sub
        End If
        If Val(txtHrNoturna.Text) > Val(txtHrTotal.Text) Then
            supSMsgBox("Horas de Adicional Noturno maiores que Horas Trabalhadas.", vbExclamation + vbOKOnly)
            supVoltaCampo(txtHrTotal)
            Exit Sub
        End If

        '----Formata as Horas para a tabela
        txtHrTotal.Text = Format6(txtHrTotal.Text, "0.0000", 0, 0)
        txtHrNoturna.Text = Format6(txtHrNoturna.Text, "0.0000", 0, 0)
        txtHrDiurnaExcede.Text = Format6(txtHrDiurnaExcede.Text, "0.0000", 0, 0)
        txtHrNoturnaExcede.Text = Format6(txtHrNoturnaExcede.Text, "0.0000", 0, 0)

        ' By this point the four hour fields hold four-decimal text. The non-clock branches below
        ' send that text to the SQL, and Atualiza_Horario_Escala reads the same text later in this
        ' save.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Checked before BeginTrans, so a refusal needs no rollback.
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
            Exit Sub
        End If
        '-------------------------------------
        Call supBeginTrans()
        'Inserir
        If LocInclui = True Then

            ' LocInclui True means Leitura found no row for this code, so a new row is inserted;
            ' otherwise the loaded row is updated by code.
            cSQL = "INSERT INTO Horario ("
            cSQL = cSQL & "CdHorario, "
            cSQL = cSQL & "dsHorario, "
            cSQL = cSQL & "cdTurno, "
            cSQL = cSQL & "HrEntrada, "
            cSQL = cSQL & "HrSaida, "
            cSQL = cSQL & "HrInicioIntervalo, "
            cSQL = cSQL & "HrFimIntervalo, "
            cSQL = cSQL & "nrHorasDiurnas, "
            cSQL = cSQL & "nrHorasNoturnas, "
            cSQL = cSQL & "nrHorasDiurnasExcede, "
            cSQL = cSQL & "nrhorasNoturnasExcede, "
            cSQL = cSQL & "InHorarioFlexivel, "
            cSQL = cSQL & "InIntervaloJornada) "

            cSQL = cSQL & " VALUES ("
            cSQL = cSQL & Val(mskCdHorario.Text)
            cSQL = cSQL & ", " & """" & supDuplicaAspas(txtdsHorario.Text) & """"
            cSQL = cSQL & ", " & Val(mskCdTurno.Text)
            ' Times go in as HHMM integers by joining the first two and next two characters of the
            ' masked text; for example, 0830 is read by the database as 830.
            cSQL = cSQL & ", " & Mid(mskHrEntrada.Text, 1, 2) &
                                 Mid(mskHrEntrada.Text, 3, 2)
            cSQL = cSQL & ", " & Mid(mskHrSaida.Text, 1, 2) &
                                 Mid(mskHrSaida.Text, 3, 2)
            cSQL = cSQL & ", " & Mid(mskHrInicioIntervalo.Text, 1, 2) &
                                 Mid(mskHrInicioIntervalo.Text, 3, 2)
            cSQL = cSQL & ", " & Mid(mskHrFimIntervalo.Text, 1, 2) &
                                 Mid(mskHrFimIntervalo.Text, 3, 2)
            ' In clock display the fields hold hours.minutes and are converted to decimal hours
            ' before storing. The nocturnal fields also get the night-hours index applied.
            If optRelogio.Value = True Then
                cSQL = cSQL & ", " & supConverteNumeroFormatoAmericano(Format6(ConverteHoraRelogioDecimal(txtHrTotal.Text, "H"), "0.0000", 0, 0))
                cSQL = cSQL & ", " & supConverteNumeroFormatoAmericano(Format6(ConverteHoraRelogioDecimal(txtHrNoturna.Text, "N"), "0.0000", 0, 0))
                cSQL = cSQL & ", " & supConverteNumeroFormatoAmericano(Format6(ConverteHoraRelogioDecimal(txtHrDiurnaExcede.Text, "H"), "0.0000", 0, 0))
                cSQL = cSQL & ", " & supConverteNumeroFormatoAmericano(Format6(ConverteHoraRelogioDecimal(txtHrNoturnaExcede.Text, "N"), "0.0000", 0, 0))
            Else
                cSQL = cSQL & ", " & supConverteNumeroFormatoAmericano(txtHrTotal.Text)
                cSQL = cSQL & ", " & supConverteNumeroFormatoAmericano(txtHrNoturna.Text)
                cSQL = cSQL & ", " & supConverteNumeroFormatoAmericano(txtHrDiurnaExcede.Text)
                cSQL = cSQL & ", " & supConverteNumeroFormatoAmericano(txtHrNoturnaExcede.Text)
            End If
            ' Stores the combo ItemData values, which are the same values MostraDadosTela uses to
            ' reselect the entries.
            cSQL = cSQL & ", " & cboHrFlexivel.ItemData(cboHrFlexivel.ListIndex)
            cSQL = cSQL & ", " & cboJornada.ItemData(cboJornada.ListIndex)

            'Cria Insert
            cSQL = cSQL & ")"
        Else
            'Cria Update
            cSQL = "UPDATE Horario SET "
            cSQL = cSQL & "CdHorario = " & Val(mskCdHorario.Text)
            cSQL = cSQL & ", cdTurno = " & Val(mskCdTurno.Text)
            cSQL = cSQL & ", dsHorario = """ & supDuplicaAspas(txtdsHorario.Text) & """"

            cSQL = cSQL & ", HrEntrada = " & Mid(mskHrEntrada.Text, 1, 2) &
                                             Mid(mskHrEntrada.Text, 3, 2)
            cSQL = cSQL & ", HrSaida = " & Mid(mskHrSaida.Text, 1, 2) &
                                           Mid(mskHrSaida.Text, 3, 2)
            cSQL = cSQL & ", HrInicioIntervalo = " & Mid(mskHrInicioIntervalo.Text, 1, 2) &
                                                     Mid(mskHrInicioIntervalo.Text, 3, 2)
            cSQL = cSQL & ", HrFimIntervalo = " & Mid(mskHrFimIntervalo.Text, 1, 2) &
                                                  Mid(mskHrFimIntervalo.Text, 3, 2)
            If optRelogio.Value = True Then
                cSQL = cSQL & ", nrHorasDiurnas = " & supConverteNumeroFormatoAmericano(Format6(ConverteHoraRelogioDecimal(txtHrTotal.Text, "H"), "0.0000", 0, 0))
                cSQL = cSQL & ", nrHorasNoturnas = " & supConverteNumeroFormatoAmericano(Format6(ConverteHoraRelogioDecimal(txtHrNoturna.Text, "N"), "0.0000", 0, 0))
                cSQL = cSQL & ", nrHorasDiurnasExcede = " & supConverteNumeroFormatoAmericano(Format6(ConverteHoraRelogioDecimal(txtHrDiurnaExcede.Text, "H"), "0.0000", 0, 0))
                cSQL = cSQL & ", nrhorasNoturnasExcede = " & supConverteNumeroFormatoAmericano(Format6(ConverteHoraRelogioDecimal(txtHrNoturnaExcede.Text, "N"), "0.0000", 0, 0))
            Else
                cSQL = cSQL & ", nrHorasDiurnas = " & supConverteNumeroFormatoAmericano(txtHrTotal.Text)
                cSQL = cSQL & ", nrHorasNoturnas = " & supConverteNumeroFormatoAmericano(txtHrNoturna.Text)
                cSQL = cSQL & ", nrHorasDiurnasExcede = " & supConverteNumeroFormatoAmericano(txtHrDiurnaExcede.Text)
                cSQL = cSQL & ", nrhorasNoturnasExcede = " & supConverteNumeroFormatoAmericano(txtHrNoturnaExcede.Text)
            End If
            cSQL = cSQL & ", InHorarioFlexivel = " & cboHrFlexivel.ItemData(cboHrFlexivel.ListIndex)
            cSQL = cSQL & ", InIntervaloJornada = " & cboJornada.ItemData(cboJornada.ListIndex)
            cSQL = cSQL & " WHERE "
            cSQL = cSQL & "CdHorario = " & Val(mskCdHorario.Text)
        End If
        '----------------Executa o SQL--------------
        If Not supCreateRecordset(cSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.tpAtualizacao, glbPlataforma) Then
            Call supRollback()
            GoTo EndGrava
        Else
            '--- 30/01/1998 - Tarefa 1030 - Programação para inserir a transação em um LOG ---

            If LocInclui Then
            Else
                ' Applies only to an update whose turno differs from the one loaded: employees on
                ' this horario get the new turno in the same transaction.
                If LocCdTurno <> mskCdTurno.Text Then
                    '---------------------------------------
                    InstanciaProgressoCria("Aguarde...", 0, False, "Atualizando Turno nos Funcionários", "", "", "", False)
                    '---------------------------------------
                    cSQL = "Update Funcionario "
                    cSQL = cSQL & " set cdTurno = " & Val(mskCdTurno.Text)
                    cSQL = cSQL & " where cdHorario = " & Val(mskCdHorario.Text)
                    If Not supCreateRecordset(cSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.tpAtualizacao, glbPlataforma) Then
                        Call supRollback()
                        GoTo EndGrava
                    End If

                    InstanciaProgressoDestroi()
                End If
            End If

            ' Logs INC for an insert and ALT for an update.
            supLogAtualizacao(sbbButtonBar.Menu, String.Concat(If(LocInclui = True, "INC", "ALT"), " HORARIO-CdHorario:", mskCdHorario.Text))

            '## Grava log no registro de alterações realizadas ##
            eSocial_LogParametrosCalculo_Grava("Horário", String.Concat(If(LocInclui = True, "INC", "ALT"), " HORARIO - cdHorario:", mskCdHorario.Text, ", Descrição: ", txtdsHorario.Text))

            '---------------------------------------------------------------------------------
            '-- Verifica se alterou os dados para atualizar fórmulas já definidas por escala
            '--Relatório e GCD - 06/02/1998 Tarefa 1043
            '---------------------------------------------------------------------------------
            Atualiza_Horario_Escala()
            ' Escala slots are rewritten with the new totals before commit. If that step fails,
            ' the whole save is rolled back, including the horario itself.
            If LocAtualiza_Horario_Escala = 0 Then
                Call supRollback()
                GoTo EndGrava
            End If

            DeletaFiltroResultadoCod(0, 0, 5)  'método
            DeletaFiltroResultadoCod(0, 0, 6)  'Funcionário
            DeletaFiltroResultadoCod(0, 0, 26) 'Definir Período - Escala

            '--------- deleta Histórico das Captura de Tempo para a Escala em todas as competências a partir da competência atual ----------
            cSQL = "SELECT * FROM Escala where dsConteudo like '*T" & Format6(mskCdHorario.Text, "0000", 0, 0) & "*'" &
                   " or dsConteudo like '*C" & Format6(mskCdHorario.Text, "0000", 0, 0) & "*'"
            ' Same calendar-history cleanup as in Exclui, repeated for each Escala that embeds
            ' this horario.
            If Not supCreateRecordset(cSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            TipoRecordset.tpPadrao, glbPlataforma) Then
                Call supRollback()
                GoTo EndGrava
            End If
            While Not glbSnapShot.EOF

                cSQL = "Delete From HistoricoCalendarioDia"
                cSQL = cSQL & " Where " &
                             "(cdMatricula = 0 and sqContrato =" & glbSnapShot.Item("cdEscala").Value & ")"
                cSQL = cSQL & " and (year(dtAfastAusen) >=" & Year(CDate(glbDtRef)) & ")"
                If Not supCreateRecordset(cSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.tpAtualizacao, glbPlataforma) Then
                    Call supRollback()
                    GoTo EndGrava
                End If
                glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()

            Call supCommitTrans()
        End If
' Reached after the commit and after any rollback; the form is cleared in both cases.
EndGrava:
        Call supLimpaForm(Me.Form)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
        '-------------------------------------
ErrorGrava:
        Call supTrataErro(Err, Nothing)
        '-------------------------------------
    End Sub

    ''' <summary>
    ''' Creates the eSocial S2200 layout object and asks it for the employees on the given horario.
    ''' The progress window is removed even when the call raises an error.
    ''' </summary>
    Private Sub EnviaeSocial(ByVal parCdHorario As Integer)
        Dim oDadosFirebird As clseSocialLayoutS2200

        Try
            InstanciaProgressoCria("Aguarde...", 3, False, "Gerando informações para o eSocial...", "", "", "", False)

            oDadosFirebird = New clseSocialLayoutS2200
            oDadosFirebird.ObtemFuncionario("CdHorario", parCdHorario, "")

        Finally
            InstanciaProgressoDestroi()

        End Try
    End Sub

    ''' <summary>
    ''' Previous button: MontaSQLBotoes(2) loads the nearest lower code into snpHorario. On success
    ''' the row is shown and the code field is locked, so only its data can change. The button is
    ''' disabled during the query to stop repeated clicks.
    ''' </summary>
    Public Sub cmdHorarioAnterior_Click()
        Try
            cmdHorarioAnterior.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If MontaSQLBotoes(2) Then
                mskCdHorario.Text = snpHorario.Item("cdHorario").Value
                Call MostraDadosTela()
                mskCdHorario.Enabled = False
                supVoltaCampo(mskCdTurno)
                cmdHorarioAnterior.Enabled = True
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                cmdHorarioAnterior.Enabled = True
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                ' When there is nothing to show, focus goes to the code field if it is still
                ' editable, otherwise to the turno.
                If mskCdHorario.Enabled Then supVoltaCampo(mskCdHorario) Else supVoltaCampo(mskCdTurno)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints one line per horario in code order. The form is cleared first, and a cancel from the
    ''' report window stops the loop.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim cpLocal As DAORecordset
        Dim sSQL As String

        Try

            Call supLimpaForm(Me.Form)

            sSQL = "Select * from Horario order by cdHorario"
            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            TipoRecordset.tpPadrao, glbPlataforma, cpLocal) Then
                Exit Sub
            End If

            If cpLocal.EOF Then
                supSMsgBox("Tabela Vazia.", vbExclamation + vbOKOnly)

            Else

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' Starts the report layout with the company name and reference month as header
                ' values; a failed start skips to closing the set.
                If supInicializaRelatorio(33, "<@" & glbNomeEmpresa & "@>" & "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) = False Then GoTo FimImprime

                While Not cpLocal.EOF
                    If glbRelatorioCancelado = True Then
                        Exit While
                    End If

                    ' Odd columns carry data and even columns a blank spacer. Times print as HH:MM
                    ' from HHMM; for example, 830 prints 08:30.
                    glbColunas(1).dsTexto = Format6(cpLocal.Item("cdHorario").Value, "000", 0, 0) & "-" & Mid$(cpLocal.Item("dsHorario").Value, 1, 26)
                    glbColunas(2).dsTexto = " "
                    glbColunas(3).dsTexto = cpLocal.Item("cdTurno").Value
                    glbColunas(4).dsTexto = " "
                    glbColunas(5).dsTexto = Format6(cpLocal.Item("HrEntrada").Value, "00:00", 0, 0)
                    glbColunas(6).dsTexto = " "
                    glbColunas(7).dsTexto = Format6(cpLocal.Item("HrInicioIntervalo").Value, "00:00", 0, 0)
                    glbColunas(8).dsTexto = " "
                    glbColunas(9).dsTexto = Format6(cpLocal.Item("HrFimIntervalo").Value, "00:00", 0, 0)
                    glbColunas(10).dsTexto = " "
                    glbColunas(11).dsTexto = Format6(cpLocal.Item("hrSaida").Value, "00:00", 0, 0)
                    supMontaImprimeLinhaDetalhe()
                    '-------------------------------------
                    cpLocal.MoveNext()
                End While
                '-------------------------------------
                supFinalizaRelatorio(Nothing)

            End If
FimImprime:
            cpLocal.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supVoltaCampo(mskCdHorario)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the screen and proposes the next free code.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Call Limpa_Form()
            sequencia()
            supVoltaCampo(mskCdHorario)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' First button: MontaSQLBotoes(1) loads the lowest code, with the same display and focus
    ''' handling as the other navigation buttons.
    ''' </summary>
    Public Sub cmdPrimeiroHorario_Click()

        Try
            cmdPrimeiroHorario.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If MontaSQLBotoes(1) Then
                mskCdHorario.Text = snpHorario.Item("cdHorario").Value
                Call MostraDadosTela()
                mskCdHorario.Enabled = False
                supVoltaCampo(mskCdTurno)
                cmdPrimeiroHorario.Enabled = True
            Else
                cmdPrimeiroHorario.Enabled = True
                If mskCdHorario.Enabled Then supVoltaCampo(mskCdHorario) Else supVoltaCampo(mskCdTurno)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Next button: loads the nearest code above the one on screen; at the highest code nothing
    ''' changes.
    ''' </summary>
    Public Sub cmdProximoHorario_Click()

        Try
            cmdProximoHorario.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If MontaSQLBotoes(3) Then
                mskCdHorario.Text = snpHorario.Item("cdHorario").Value
                Call MostraDadosTela()
                mskCdHorario.Enabled = False
                supVoltaCampo(mskCdTurno)
                cmdProximoHorario.Enabled = True
                Exit Sub
            Else
                cmdProximoHorario.Enabled = True
                If mskCdHorario.Enabled Then supVoltaCampo(mskCdHorario) Else supVoltaCampo(mskCdTurno)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Last button: MontaSQLBotoes(4) loads the highest code.
    ''' </summary>
    Public Sub cmdUltimoHorario_Click()

        Try
            cmdUltimoHorario.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If MontaSQLBotoes(4) Then
                mskCdHorario.Text = snpHorario.Item("cdHorario").Value
                Call MostraDadosTela()
                mskCdHorario.Enabled = False
                supVoltaCampo(mskCdTurno)
                cmdUltimoHorario.Enabled = True
            Else
                cmdUltimoHorario.Enabled = True
                If mskCdHorario.Enabled Then supVoltaCampo(mskCdHorario) Else supVoltaCampo(mskCdTurno)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Turns decimal hours into clock form, with the minutes written as hundredths. For H, 7.5
    ''' splits into 7 and 0.5, the fraction is scaled by 60/100 to 0.30, and the result is 7.30. N
    ''' first divides by vlIndiceHorasNoturnas, treating 0 as 1; for example, 15 with an index of 2
    ''' gives 7.5 and then 7.30.
    ''' </summary>
    Private Function ConverteHoraDecimalRelogio(ByVal PHoras As Double, ByVal ParReferencia As Object) As Double
        Dim pParteInteira As Double
        Dim pParteFracao As Double

        '03Jan2005 usa InstalacaoFolha ao invés de InstaParametro

        Select Case ParReferencia
            Case "H"
                ' Whole hours are cut from the formatted text up to its comma, so the formatted
                ' value must use a comma separator.
                pParteInteira = Mid(Format6(PHoras, "0.0000", 0, 0), 1, InStr(Format6(PHoras, "0.0000", 0, 0), ",") - 1)
                pParteFracao = PHoras - pParteInteira
                If pParteFracao > 0 Then
                    pParteFracao = pParteFracao * 60 / 100
                End If
                PHoras = CDbl(Format6(pParteInteira, "0.0000", 0, 0)) + CDbl(Format6(pParteFracao, "0.0000", 0, 0))
            Case "N"
                PHoras = PHoras / If(snpInstalacaoFolha.Item("vlIndiceHorasNoturnas").Value = 0, 1, snpInstalacaoFolha.Item("vlIndiceHorasNoturnas").Value)
                pParteInteira = Mid(Format6(PHoras, "0.0000", 0, 0), 1, InStr(Format6(PHoras, "0.0000", 0, 0), ",") - 1)
                pParteFracao = PHoras - pParteInteira
                If pParteFracao > 0 Then
                    pParteFracao = pParteFracao * 60 / 100
                End If
                If pParteFracao > 0 Then
                    PHoras = CDbl(Format6(pParteInteira, "0.0000", 0, 0)) + CDbl(Format6(pParteFracao, "0.0000", 0, 0))
                Else
                    PHoras = pParteInteira
                End If
        End Select
        Return PHoras
    End Function

    ''' <summary>
    ''' Inverse of ConverteHoraDecimalRelogio. For H, 7.30 becomes 7 plus 0.30×100/60 = 0.5, giving
    ''' 7.5. The 0.00004 nudge before rounding to four decimals makes 7.20 come out as 7.3334
    ''' instead of 7.3333. N converts the same way without the nudge and then multiplies by
    ''' vlIndiceHorasNoturnas, treating 0 as 1.
    ''' </summary>
    Private Function ConverteHoraRelogioDecimal(ByVal PHoras As Double, ByVal ParReferencia As Object) As Double

        Dim pParteInteira As Double
        Dim pParteFracao As Double

        Select Case ParReferencia
            Case "H"
                pParteInteira = Mid(Format6(PHoras, "0.0000", 0, 0), 1, InStr(Format6(PHoras, "0.0000", 0, 0), ",") - 1)
                pParteFracao = PHoras - pParteInteira
                If pParteFracao > 0 Then
                    pParteFracao = pParteFracao * 100 / 60
                End If
                If pParteFracao > 0 Then
                    PHoras = CDbl(Format6(pParteInteira, "0.0000", 0, 0)) + CDbl(Format6(pParteFracao + 0.00004, "0.0000", 0, 0))
                Else
                    PHoras = pParteInteira
                End If

            Case "N"
                pParteInteira = Mid(Format6(PHoras, "0.0000", 0, 0), 1, InStr(Format6(PHoras, "0.0000", 0, 0), ",") - 1)
                pParteFracao = PHoras - pParteInteira
                If pParteFracao > 0 Then
                    pParteFracao = pParteFracao * 100 / 60
                End If
                If pParteFracao > 0 Then
                    PHoras = CDbl(Format6(pParteInteira, "0.0000", 0, 0)) + CDbl(Format6(pParteFracao, "0.0000", 0, 0))
                Else
                    PHoras = pParteInteira
                End If

                PHoras = PHoras * If(snpInstalacaoFolha.Item("vlIndiceHorasNoturnas").Value = 0, 1, snpInstalacaoFolha.Item("vlIndiceHorasNoturnas").Value)

        End Select

        Return PHoras

    End Function

    ''' <summary>
    ''' Loads InstalacaoFolha before any hours are converted. If that fails, the sub exits before
    ''' the combos are filled and a code is proposed.
    ''' </summary>
    Public Sub Form_Load()

        Try
            Call ajustaPropriedadesPadrao(Me.Form)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

            If Not supCreateRecordset("select * from InstalacaoFolha", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            TipoRecordset.tpPadrao, glbPlataforma, snpInstalacaoFolha) Then
                Exit Sub
            End If

            CarregaCombo()
            Limpa_Form()
            sequencia()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the horario for the typed code into snpHorario. If found, it is shown and deletion is
    ''' allowed; if not, LocInclui marks a new horario. Either way the code field is locked and
    ''' saving follows the user's permission.
    ''' </summary>
    Private Sub Leitura()

        '-------------------------------------
        If Not supCreateRecordset("Select Top 1 * from Horario where CdHorario = " & Val(mskCdHorario.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.tpPadrao, glbPlataforma, snpHorario) Then
            Exit Sub
        End If
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        mskCdHorario.Enabled = False

        If Not snpHorario.EOF Then
            MostraDadosTela()
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            supVoltaCampo(txtdsHorario)
        Else
            LocInclui = True
            snpHorario.Close()
        End If

    End Sub

    ''' <summary>
    ''' Shows the turno description. An empty caption afterwards means the turno does not exist, and
    ''' mskCdTurno_Leave relies on that.
    ''' </summary>
    Private Sub LeituraTurno()

        Dim cpLocal As DAORecordset

        lblDsTurno.Caption = ""
        If Not supCreateRecordset("SELECT DsTurno FROM Turno where cdTurno = " & Val(mskCdTurno.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.tpPadrao, glbPlataforma, cpLocal) Then
        Else
            If Not cpLocal.EOF Then
                lblDsTurno.Caption = cpLocal.Item("DsTurno").Value
            End If
            cpLocal.Close()
        End If

    End Sub

    ''' <summary>
    ''' Fills both combos from the eSocial value tables through clseSocialValida; their ItemData
    ''' values are what Grava stores.
    ''' </summary>
    Private Sub CarregaCombo()
        Dim oValida As clseSocialValida

        oValida = New clseSocialValida

        ' -- Combo Horário Flexível
        cboHrFlexivel.Clear()
        oValida.CarregaItensCombo(cboHrFlexivel, "perHorFlexivel", "")

        ' -- Combo Jornada
        cboJornada.Clear()
        oValida.CarregaItensCombo(cboJornada, "tpInterv", "")

    End Sub

    ''' <summary>
    ''' Resets the inputs and buttons and sets LocCdTurno to 0. Both combos go back to their first
    ''' entry, so CarregaCombo must have filled them beforehand.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            mskCdHorario.Clear()
            txtdsHorario.Clear()
            mskCdTurno.Clear()
            lblDsTurno.Caption = ""
            mskHrEntrada.Clear()
            mskHrInicioIntervalo.Clear()
            mskHrFimIntervalo.Clear()
            mskHrSaida.Clear()
            txtHrTotal.Clear()
            txtHrNoturna.Clear()
            txtHrDiurnaExcede.Clear()
            txtHrNoturnaExcede.Clear()
            mskCdHorario.Enabled = True
            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = False
            LocCdTurno = False
            cboHrFlexivel.ListIndex = 0
            cboJornada.ListIndex = 0
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads snpHorario for a navigation button and returns -1 when a row is there, 0 otherwise.
    ''' Values 1 (first) and 4 (last) use an ordered Top 1; values 2 (previous) and 3 (next) work
    ''' relative to the code on screen, and for them the first query only proves the table is not
    ''' empty. For example, with codes 3, 5 and 9 and 5 on screen, 2 gives 3 and 3 gives 9; with 9
    ''' on screen, 3 finds nothing and returns 0 without a message.
    ''' </summary>
    Private Function MontaSQLBotoes(ByVal parBotao As Object) As Short
        Dim cpSQLSaida As String = ""

        MontaSQLBotoes = 0
        cpSQLSaida = "Select Top 1 "
        If parBotao = 1 Or parBotao = 4 Then
            cpSQLSaida = cpSQLSaida & "* "
        Else
            cpSQLSaida = cpSQLSaida & "CdHorario "
        End If
        cpSQLSaida = cpSQLSaida & "from Horario "
        If parBotao = 1 Or parBotao = 4 Then
            cpSQLSaida = cpSQLSaida & "Order by CdHorario "
            If parBotao = 4 Then
                cpSQLSaida = cpSQLSaida & "Desc"
            End If
        End If
        '----------------Executa o SQL--------------
        If Not supCreateRecordset(cpSQLSaida, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.tpPadrao, glbPlataforma) Then
        Else
            ' An empty table ends the search with a message, whichever button was used.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supSMsgBox("Tabela vazia.", vbExclamation + vbOKOnly)
                GoTo End_Function
            End If
            If parBotao = 1 Or parBotao = 4 Then
                GoTo InLine
            End If
            If parBotao = 2 Then
                cpSQLSaida = "Select * from Horario Where cdHorario in"
                cpSQLSaida = cpSQLSaida & " (Select max(cdHorario) from Horario where cdHorario < " & Val(mskCdHorario.Text) & ")"
            Else 'parBotao = 3 "Proximo"
                cpSQLSaida = "Select * from Horario Where cdHorario in"
                cpSQLSaida = cpSQLSaida & " (Select min(cdHorario) from Horario where cdHorario > " & Val(mskCdHorario.Text) & ")"
            End If
            '----------------Executa o SQL--------------
            If Not supCreateRecordset(cpSQLSaida, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            TipoRecordset.tpPadrao, glbPlataforma) Then
                GoTo End_Function
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                GoTo End_Function
            End If
InLine:
            MontaSQLBotoes = -1
            ' A copy is kept because glbSnapShot is shared, and it is closed here so it is free
            ' for the next query.
            snpHorario = glbSnapShot.Clone
            glbSnapShot.Close()

End_Function:

        End If

    End Function

    ''' <summary>
    ''' Copies snpHorario to the controls and marks the record as existing, while LocCdTurno keeps
    ''' the loaded turno for Grava. Hours appear in clock or decimal form depending on optRelogio,
    ''' and snpHorario is closed at the end.
    ''' </summary>
    Private Sub MostraDadosTela()

        Dim oValida As clseSocialValida

        oValida = New clseSocialValida

        LocInclui = False
        mskCdTurno.Text = snpHorario.Item("cdTurno").Value
        LocCdTurno = snpHorario.Item("cdTurno").Value
        txtdsHorario.Text = snpHorario.Item("dsHorario").Value
        Call LeituraTurno()
        ' Stored times are HHMM integers, so a value above 2359 is reported instead of being
        ' shown, and the field stays blank.
        If snpHorario.Item("HrEntrada").Value > 2359 Then
            mskHrEntrada.Clear()
            supSMsgBox("O horário de Entrada " & snpHorario.Item("HrEntrada").Value & " não deve ser maior que 23:59", vbExclamation + vbOKOnly)
        Else
            mskHrEntrada.Text = Format6(snpHorario.Item("HrEntrada").Value, "00:00", 0, 0)
        End If

        If snpHorario.Item("HrInicioIntervalo").Value > 2359 Then
            mskHrInicioIntervalo.Clear()
            supSMsgBox("O horário do Intervalo De " & snpHorario.Item("HrInicioIntervalo").Value & " não deve ser maior que 23:59", vbExclamation + vbOKOnly)
        Else
            mskHrInicioIntervalo.Text = Format6(snpHorario.Item("HrInicioIntervalo").Value, "00:00", 0, 0)
        End If

        If snpHorario.Item("HrFimIntervalo").Value > 2359 Then
            mskHrFimIntervalo.Clear()
            supSMsgBox("O horário do Intervalo Ate " & snpHorario.Item("HrFimIntervalo").Value & " não deve ser maior que 23:59", vbExclamation + vbOKOnly)
        Else
            mskHrFimIntervalo.Text = Format6(snpHorario.Item("HrFimIntervalo").Value, "00:00", 0, 0)
        End If

        If snpHorario.Item("hrSaida").Value > 2359 Then
            mskHrSaida.Clear()
            supSMsgBox("O horário de Saída " & snpHorario.Item("hrSaida").Value & " não deve ser maior que 23:59", vbExclamation + vbOKOnly)
        Else
            mskHrSaida.Text = Format6(snpHorario.Item("hrSaida").Value, "00:00", 0, 0)
        End If

        If optRelogio.Value = True Then
            txtHrTotal.Text = Format6(ConverteHoraDecimalRelogio(snpHorario.Item("nrHorasDiurnas").Value, "H"), "0.0000", 0, 0)
            txtHrNoturna.Text = Format6(ConverteHoraDecimalRelogio(snpHorario.Item("nrHorasNoturnas").Value, "N"), "0.0000", 0, 0)
            txtHrDiurnaExcede.Text = Format6(ConverteHoraDecimalRelogio(snpHorario.Item("nrHorasDiurnasExcede").Value, "H"), "0.0000", 0, 0)
            txtHrNoturnaExcede.Text = Format6(ConverteHoraDecimalRelogio(snpHorario.Item("nrhorasNoturnasExcede").Value, "N"), "0.0000", 0, 0)
        Else
            txtHrTotal.Text = Format6(snpHorario.Item("nrHorasDiurnas").Value, "0.0000", 0, 0)
            txtHrNoturna.Text = Format6(snpHorario.Item("nrHorasNoturnas").Value, "0.0000", 0, 0)
            txtHrDiurnaExcede.Text = Format6(snpHorario.Item("nrHorasDiurnasExcede").Value, "0.0000", 0, 0)
            txtHrNoturnaExcede.Text = Format6(snpHorario.Item("nrhorasNoturnasExcede").Value, "0.0000", 0, 0)
        End If

        ' Selects the combo entries whose ItemData equals the stored flags.
        oValida.DefinirComboBoxIndexPorItemData(cboHrFlexivel, snpHorario.Item("inHorarioFlexivel").Value)
        oValida.DefinirComboBoxIndexPorItemData(cboJornada, snpHorario.Item("inIntervaloJornada").Value)

        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        snpHorario.Close()

    End Sub

    Public Sub mskcdHorario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            If KeyCode <> 36 Then
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Leaving the code field reads the horario, except when focus moves to a navigation button; in
    ''' that case the button's own query decides what is shown.
    ''' </summary>
    Public Sub mskcdHorario_Leave()

        Try

            If Me.Form.ActiveControl6 Is cmdProximoHorario Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is cmdHorarioAnterior Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is cmdPrimeiroHorario Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is cmdUltimoHorario Then
                Exit Sub
            End If

            If supValidaCampo(mskCdHorario) = False Then Exit Sub

            If supCampoPreenchido(mskCdHorario) = False Then
                Exit Sub
            End If

            Call Leitura()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdTurno_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            If KeyCode <> 36 Then
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A nonzero turno must exist; a blank or zero turno is normalized to 0 with no description.
    ''' </summary>
    Public Sub mskCdTurno_Leave()

        Try
            If supValidaCampo(mskCdTurno) = False Then Exit Sub

            If supCampoPreenchido(mskCdTurno) = False Then Exit Sub

            If mskCdTurno.Text <> "" And Val(mskCdTurno.Text) <> 0 Then
                Call LeituraTurno()
                If lblDsTurno.Caption = "" Then
                    supSMsgBox("Turno não cadastrado.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskCdTurno)
                End If
            Else
                lblDsTurno.Caption = ""
                mskCdTurno.Text = "0"
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskHrEntrada_Leave()

        Try

            If supValidaCampo(mskHrEntrada) = False Then Exit Sub

            If supCampoPreenchido(mskHrEntrada) = False Then Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskHrFimIntervalo_Leave()

        Try

            If supValidaCampo(mskHrFimIntervalo) = False Then Exit Sub

            If supCampoPreenchido(mskHrFimIntervalo) = False Then Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskHrInicioIntervalo_Leave()
        Try

            If supValidaCampo(mskHrInicioIntervalo) = False Then Exit Sub

            If supCampoPreenchido(mskHrInicioIntervalo) = False Then Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskHrSaida_Leave()

        Try

            If supValidaCampo(mskHrSaida) = False Then Exit Sub

            If supCampoPreenchido(mskHrSaida) = False Then Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Switching to decimal converts the clock-form values already on screen. The pair of option
    ''' handlers relies on each click actually changing the mode, since converting twice in the same
    ''' direction would alter the values.
    ''' </summary>
    Public Sub optDecimal_Click()
        Try

            If txtHrTotal.Text <> "" Then txtHrTotal.Text = Format6(ConverteHoraRelogioDecimal(txtHrTotal.Text, "H"), "0.0000", 0, 0)
            If txtHrNoturna.Text <> "" Then txtHrNoturna.Text = Format6(ConverteHoraRelogioDecimal(txtHrNoturna.Text, "N"), "0.0000", 0, 0)
            If txtHrDiurnaExcede.Text <> "" Then txtHrDiurnaExcede.Text = Format6(ConverteHoraRelogioDecimal(txtHrDiurnaExcede.Text, "H"), "0.0000", 0, 0)
            If txtHrNoturnaExcede.Text <> "" Then txtHrNoturnaExcede.Text = Format6(ConverteHoraRelogioDecimal(txtHrNoturnaExcede.Text, "N"), "0.0000", 0, 0)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Switching to clock form converts the decimal values on screen; for example, 7.5000 becomes
    ''' 7.3000.
    ''' </summary>
    Public Sub optRelogio_Click()
        Try

            If txtHrTotal.Text <> "" Then txtHrTotal.Text = Format6(ConverteHoraDecimalRelogio(txtHrTotal.Text, "H"), "0.0000", 0, 0)
            If txtHrNoturna.Text <> "" Then txtHrNoturna.Text = Format6(ConverteHoraDecimalRelogio(txtHrNoturna.Text, "N"), "0.0000", 0, 0)
            If txtHrDiurnaExcede.Text <> "" Then txtHrDiurnaExcede.Text = Format6(ConverteHoraDecimalRelogio(txtHrDiurnaExcede.Text, "H"), "0.0000", 0, 0)
            If txtHrNoturnaExcede.Text <> "" Then txtHrNoturnaExcede.Text = Format6(ConverteHoraDecimalRelogio(txtHrNoturnaExcede.Text, "N"), "0.0000", 0, 0)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when any Escala text contains T or C followed by the four-digit code. The
    ''' parameter is the code value and shadows the control of the same name.
    ''' </summary>
    Private Function ProcuraHorarioEscala(ByVal mskCdHorario As Object) As Short

        Dim cpSNAP As DAORecordset
        ProcuraHorarioEscala = False
        '--------- Procura este horario na Escala----------------
        If Not supCreateRecordset("SELECT * FROM Escala where dsConteudo like '*T" & Format6(mskCdHorario, "0000", 0, 0) & "*'" &
                              " or dsConteudo like '*C" & Format6(mskCdHorario, "0000", 0, 0) & "*'", 0,
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TipoRecordset.tpPadrao, glbPlataforma, cpSNAP) Then Exit Function
        If Not cpSNAP.EOF Then
            ProcuraHorarioEscala = True
        End If
        cpSNAP.Close()
    End Function

    ''' <summary>
    ''' Proposes the first gap: the smallest code whose successor is missing, plus one. For example,
    ''' codes 1, 2, 3, 5 give 3 and so propose 4, while codes 1, 2, 3 give 4.
    ''' </summary>
    Private Sub sequencia()

        '-------------------------------------
        If Not supCreateRecordset("Select min(CdHorario) as SeqHorario from Horario H1 where not exists (select 1 from HORARIO H2 where (H1.CdHorario+1) = H2.CdHorario)", 0,
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpPadrao, glbPlataforma) Then
            Exit Sub
        End If
        ' Null comes back only when the table has no rows, and then the proposal is 1.
        If IsNull(glbSnapShot.Item("SeqHorario").Value) = False Then
            mskCdHorario.Text = glbSnapShot.Item("SeqHorario").Value + 1
        Else
            mskCdHorario.Text = "1"
        End If
        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Requires at least four characters of HHMM text, hours up to 23 and minutes up to 59. For
    ''' example, 2400 fails on the hour and 0960 on the minute; each failure shows its own message
    ''' and returns False.
    ''' </summary>
    Private Function TestaValidadeHora(ByVal valHora As Object) As Short

        TestaValidadeHora = False

        If Len6(valHora) < 4 Then
            supSMsgBox("Horário inválido informe de 0 a 23 p/ hora e de 0 a 59 p/ minuto.", vbExclamation + vbOKOnly)
            Exit Function
        End If

        If Mid(valHora, 1, 2) > 23 Then
            supSMsgBox("Hora inválida informe de 0 a 23", vbExclamation + vbOKOnly)
            Exit Function
        End If

        If Mid(valHora, 3, 2) > 59 Then
            supSMsgBox("Minuto inválido informe dem 0 a 59", vbExclamation + vbOKOnly)
            Exit Function
        End If

        TestaValidadeHora = True
    End Function

    Public Sub txtdsHorario_Leave()

        Try

            If supValidaCampo(txtdsHorario) = False Then Exit Sub

            If supCampoPreenchido(txtdsHorario) = False Then Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtHrDiurnaExcede_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            If KeyCode <> 36 Then
                Call supVerificaTeclasEspeciais(txtHrDiurnaExcede, KeyCode)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtHrDiurnaExcede_Leave()

        Try
            If supValidaCampo(txtHrDiurnaExcede) = False Then Exit Sub

            ' A blank field becomes 0,0000 so that later numeric checks have a value.
            If txtHrDiurnaExcede.Text = "" Then txtHrDiurnaExcede.Text = "0,0000"

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtHrNoturna_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            If KeyCode <> 36 Then
                Call supVerificaTeclasEspeciais(txtHrNoturna, KeyCode)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtHrNoturna_Leave()

        Try
            If supValidaCampo(txtHrNoturna) = False Then Exit Sub

            If txtHrNoturna.Text = "" Then txtHrNoturna.Text = "0,0000"

            ' Only warns and keeps the value; Grava repeats this check and blocks saving.
            If Val(txtHrNoturna.Text) > Val(txtHrTotal.Text) Then
                supSMsgBox("Horas de Adicional Noturno maiores que Horas Trabalhadas.", vbExclamation + vbOKOnly)
                supVoltaCampo(txtHrTotal)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtHrNoturnaExcede_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            If KeyCode <> 36 Then
                Call supVerificaTeclasEspeciais(txtHrNoturnaExcede, KeyCode)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtHrNoturnaExcede_Leave()
        Try
            If supValidaCampo(txtHrNoturnaExcede) = False Then Exit Sub

            If txtHrNoturnaExcede.Text = "" Then txtHrNoturnaExcede.Text = "0,0000"

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtHrTotal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            If KeyCode <> 36 Then
                Call supVerificaTeclasEspeciais(txtHrTotal, KeyCode)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtHrTotal_Leave()

        Try
            If supValidaCampo(txtHrTotal) = False Then Exit Sub
            If supCampoPreenchido(txtHrTotal) = False Then Exit Sub

            If txtHrTotal.Text = "" Then txtHrTotal.Text = "0,0000"
            If txtHrTotal.Text = "0" Then
                supSMsgBox("Informe a quantidade de horas diárias.", vbExclamation + vbOKOnly)
                supVoltaCampo(txtHrTotal)

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cboJornada_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            If supValidaCampo(cboJornada) = False Then Exit Sub
            If supCampoPreenchido(cboJornada) = False Then Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
