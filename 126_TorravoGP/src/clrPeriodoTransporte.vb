' Maintains the transport periods table, where each row is keyed by a reference month (stored as
' day 1 of that month) and a period code and holds a start date and an end date. Choosing a
' reference month stores it in glfDtRef and lets sequencia propose the next free code. Leaving the
' code field, or using a navigation button, loads the row through Leitura into the shared
' recordset SnpPeriodoTransporte and locks the key fields. The button bar then saves, deletes,
' clears or prints. Grava and Exclui rely on that recordset to decide between insert and update
' and to know which keys to delete, so Leitura must have run first.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN

Public Class clrPeriodoTransporte
    Inherits SUControlador

    ''' <summary>
    ''' Holds the PeriodoTransporte row read by Leitura, and sequencia also fills it with its
    ''' ProximoCodigo result. Grava inserts when it is at EOF and updates otherwise. Exclui, Grava's
    ''' update and the log lines read DtRefPeriodo and CdPeriodoTransp from it, so it must hold
    ''' Leitura's result when those run. Form_Unload closes it.
    ''' </summary>
    Private SnpPeriodoTransporte As DAORecordset
    ''' <summary>
    ''' Reference month as the text "01/mm/yyyy", with day 1 prepended to the masked month. Every
    ''' query formats it as mm/dd/yyyy inside # delimiters, the Jet/Access date literal form.
    ''' Limpa_Form resets it from the global glbDtRef, and sbbButtonBar_Imprime overwrites it with
    ''' the last printed month.
    ''' </summary>
    Private glfDtRef As String = ""
    ''' <summary>
    ''' Untyped holders for the start and end dates, which Verifica_Intervalo formats as mm/dd/yyyy
    ''' before building its overlap query.
    ''' </summary>
    Private glfDataI, glfDataf
    Public WithEvents mskDtFimPeriodo As SUControls.ISUMask
    Public WithEvents mskDtInicioPeriodo As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskDtRefPeriodo As SUControls.ISUMask
    Public WithEvents mskCdPeriodoTransp As SUControls.ISUMask
    Public WithEvents cmdPeriodoAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdPrimeiroPeriodo As SUControls.ISUCommandButton
    Public WithEvents cmdProximoPeriodo As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoPeriodo As SUControls.ISUCommandButton

    ''' <summary>
    ''' Opens the modal calendar preset with the end date and copies a valid pick back.
    ''' glbdtCalendario is the global that carries the date in and out, so a cancelled or invalid
    ''' pick leaves the field as it was. The checks then reject a year below 1753, an end before the
    ''' start, and an end month more than one past the reference month. Focus goes to the button bar
    ''' only when all checks pass.
    ''' </summary>
    Public Sub mskDtFimPeriodo_ButtonClick()
        Try
            glbdtCalendario = mskDtFimPeriodo.Text
            ' Only on desktop is the calendar placed beside the field, using offsets added to the
            ' form and field positions.
            If supAmbienteDesktop() Then
                glbTopCalendario = Form.Top + mskDtFimPeriodo.Top + 1610
                glbLeftCalendario = Form.Left + mskDtFimPeriodo.Left + 10
            End If

            Call GPForms.frmCalendario.Show(1, Nothing)

            If IsDate6(glbdtCalendario) Then
                mskDtFimPeriodo.Text = glbdtCalendario
            End If

            If mskDtFimPeriodo.Text <> "" Then

                ' Format6 turns the date into a yyyymm number, so any month before the first month
                ' of 1753 gives a smaller value, e.g. 175212 < 175301.
                If Format6(mskDtFimPeriodo.Text, "yyyymm", 0, 0) < 175301 Then
                    Call supSMsgBox("Data de Fim do Período não pode ser menor que 01/1753 (" & mskDtFimPeriodo.Text & ").", vbExclamation)
                    Call supVoltaCampo(mskDtFimPeriodo)
                    Exit Sub
                ElseIf Mid(mskDtFimPeriodo.Text, 7) < 1753 Then
                    Call supSMsgBox("Data de Fim do Período não pode ser menor que 01/1753 (" & Mid(mskDtFimPeriodo.Text, 4) & ").", vbExclamation)
                    Call supVoltaCampo(mskDtFimPeriodo)
                    Exit Sub
                ElseIf CDate6(mskDtFimPeriodo.FormattedText) < CDate6(mskDtInicioPeriodo.FormattedText) Then
                    Call supSMsgBox("Data de Fim do Período deve ser Maior ou Igual a Data de Início do Período.", vbExclamation)
                    Call supVoltaCampo(mskDtFimPeriodo)
                    Exit Sub
                ElseIf Month(mskDtFimPeriodo.FormattedText) > (Month(glfDtRef) + 1) _
                Then
                    Call supSMsgBox("Data de Fim do Período pode ser Maior (um mês) do que a Data de referência.", vbExclamation)
                    Call supVoltaCampo(mskDtFimPeriodo)
                    Exit Sub
                End If
            End If
            Call supVoltaCampo(sbbButtonBar)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same calendar flow for the start date. Besides the 1753 floor, it requires the
    ''' start's month number to equal the reference month's; the year is not compared. On success
    ''' focus moves to the end date, whose Enter handler may then propose a default end.
    ''' </summary>
    Public Sub mskDtInicioPeriodo_ButtonClick()
        Try
            glbdtCalendario = mskDtInicioPeriodo.Text
            If supAmbienteDesktop() Then
                glbTopCalendario = Form.Top + mskDtInicioPeriodo.Top + 1610
                glbLeftCalendario = Form.Left + mskDtInicioPeriodo.Left + 10
            End If

            Call GPForms.frmCalendario.Show(1, Nothing)

            If IsDate6(glbdtCalendario) Then
                mskDtInicioPeriodo.Text = glbdtCalendario
            End If

            If mskDtInicioPeriodo.Text <> "" Then

                If Format6(mskDtInicioPeriodo.Text, "yyyymm", 0, 0) < 175301 Then
                    Call supSMsgBox("Data de Início do Período não pode ser menor que 01/1753 (" & mskDtInicioPeriodo.Text & ").", vbExclamation)
                    Call supVoltaCampo(mskDtInicioPeriodo)
                    Exit Sub
                ElseIf Mid(mskDtInicioPeriodo.Text, 7) < 1753 Then
                    Call supSMsgBox("Data de Início do Período não pode ser menor que 01/1753 (" & Mid(mskDtInicioPeriodo.Text, 4) & ").", vbExclamation)
                    Call supVoltaCampo(mskDtInicioPeriodo)
                    Exit Sub
                ElseIf Month(CDate(mskDtInicioPeriodo.Text)) <> Month(CDate(glfDtRef)) Then
                    Call supSMsgBox("Data de Início do Período deve ser dentro do mês de referência.", vbExclamation)
                    Call supVoltaCampo(mskDtInicioPeriodo)
                    Exit Sub
                End If

            End If
            Call supVoltaCampo(mskDtFimPeriodo)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Presets the calendar from glfDtRef, not from the field, and on a valid pick keeps only month
    ''' and year. The field gets "mmyyyy", glfDtRef becomes day 1 of that month, and sequencia
    ''' proposes the next free code before focus moves to the code field. The 1753 checks below then
    ''' run on whatever the field holds, including after a cancelled pick.
    ''' </summary>
    Public Sub mskDtRefPeriodo_ButtonClick()
        Try
            glbdtCalendario = Format6(glfDtRef, "dd/mm/yyyy", 0, 0)
            If supAmbienteDesktop() Then
                glbTopCalendario = Form.Top + mskDtRefPeriodo.Top + 1610
                glbLeftCalendario = Form.Left + mskDtRefPeriodo.Left + 10
            End If

            Call GPForms.frmCalendario.Show(1, Nothing)

            If IsDate6(glbdtCalendario) Then
                mskDtRefPeriodo.Text = Format6(glbdtCalendario, "mmyyyy", 0, 0)
                ' Prefixing "01/" to the masked month text gives the day-1 form that IsDate6 and
                ' the queries expect.
                glfDtRef = "01/" & mskDtRefPeriodo.FormattedText
                Call sequencia()
                Call supVoltaCampo(mskCdPeriodoTransp)
            Else
                Call supVoltaCampo(mskDtRefPeriodo)
            End If

            ' Format6 with "00/0000" turns the six digits "mmyyyy" into "mm/yyyy". Prefixing "01/"
            ' makes it a date whose yyyymm value is compared with 175301, and Mid from position 4
            ' of "mm/yyyy" is the year.
            If Format6("01/" & Format6(mskDtRefPeriodo.Text, "00/0000", 0, 0), "yyyymm", 0, 0) < 175301 Then
                Call supSMsgBox("Data de Referência não pode ser menor que 01/1753 (" & (Format6(mskDtRefPeriodo.Text, "00/0000", 0, 0)) & ").", vbExclamation)
                Call supVoltaCampo(mskDtRefPeriodo)
                Exit Sub
            ElseIf Mid(Format6(mskDtRefPeriodo.Text, "00/0000", 0, 0), 4) < 1753 Then
                Call supSMsgBox("Data de Referência não pode ser menor que 01/1753 (" & (Format6(mskDtRefPeriodo.Text, "00/0000", 0, 0)) & ").", vbExclamation)
                Call supVoltaCampo(mskDtRefPeriodo)
                Exit Sub
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the generic lookup, which reads its parameters from globals: title, table, columns
    ''' with their captions, the returned column, and SQL that lists only the current reference
    ''' month's periods in code order. The chosen code comes back in glbItemSelect. An empty result
    ''' keeps focus on the code field; otherwise Leitura loads the row and focus moves to the start
    ''' date.
    ''' </summary>
    Public Sub mskCdPeriodoTransp_ButtonClick()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbTituloConsulta = "Período"
            glbNomeTabela = "PeriodoTransporte"
            glbCampo = "[CdPeriodoTransp] [DtInicioPeriodo] [DtFimPeriodo]"
            glbNomeColunas = "[Código] [Data de Início do Período] [Data de Fim do Período]"
            glbRetorno = "CdPeriodoTransp"
            glbSQL = "SELECT * " & vbNewLine & _
                     "  FROM PeriodoTransporte " & vbNewLine & _
                     " WHERE DtRefPeriodo = #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine & _
                     " ORDER BY CdPeriodoTransp"
            ' glbNomeDatabase is left empty and the connection string is taken from the company
            ' ODBC database, so supConsultaTabela runs the query there.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskCdPeriodoTransp.Text = glbItemSelect
            Else
                Call supVoltaCampo(mskCdPeriodoTransp)
                Exit Sub
            End If

            If mskCdPeriodoTransp.Text = "" Then
                Call supVoltaCampo(mskCdPeriodoTransp)
            Else
                Call Leitura()
                Call supVoltaCampo(mskDtInicioPeriodo)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the loaded period after validating the three dates and requiring a start and an end.
    ''' The cascade depends on what refers to the period: with transport movements, it removes
    ''' movements, LinhaPeriodo tariff rows and the period; with only tariffs, it removes tariffs
    ''' and the period; otherwise only the period, after the standard confirmation. Each path checks
    ''' authorization, deletes dependants before the period inside one transaction, logs the keys
    ''' and clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim strSQL As String

        'Verifica se existem campos não validados

        On Error GoTo TrataErro

        If Not supValidaData(mskDtRefPeriodo, Nothing) Then
            Call supVoltaCampo(mskDtRefPeriodo)
            Exit Sub
        End If
        If Not supValidaData(mskDtInicioPeriodo, Nothing) Then
            Call supVoltaCampo(mskDtInicioPeriodo)
            Exit Sub
        End If
        If Not supValidaData(mskDtFimPeriodo, Nothing) Then
            Call supVoltaCampo(mskDtFimPeriodo)
            Exit Sub
        End If

        'Verifica Obrigatoriedade dos demais campos

        If mskDtInicioPeriodo.Text = "" Or Val(mskDtInicioPeriodo.Text) = 0 Then
            Call supSMsgBox("Informe a Data de Início do Período", vbExclamation)
            Call supVoltaCampo(mskDtInicioPeriodo)
            Exit Sub
        End If
        If mskDtInicioPeriodo.Text = "" Then
            Call supSMsgBox("Falta informar Data de Início do Período", vbExclamation)
            Call supVoltaCampo(mskDtInicioPeriodo)
            Exit Sub
        End If
        If mskDtFimPeriodo.Text = "" Or Val(mskDtFimPeriodo.Text) = 0 Then
            Call supSMsgBox("Informe a Data de Fim do Período", vbExclamation)
            Call supVoltaCampo(mskDtFimPeriodo)
            Exit Sub
        End If
        If mskDtFimPeriodo.Text = "" Then
            Call supSMsgBox("Falta informar Data de Fim do Período", vbExclamation)
            Call supVoltaCampo(mskDtFimPeriodo)
            Exit Sub
        End If

        ' EOF means Leitura found no row, so there is nothing to delete.
        If Not SnpPeriodoTransporte.EOF Then
            If ProcuranoMovimento(mskCdPeriodoTransp.Text) = True Then
                If supFMsgBox("Existe movimento Transporte para este Período. Confirma a exclusão do Período, tarifa deste período e movimento de transporte deste período", vbYesNo + vbQuestion, 0) = vbYes Then
                    Screen6.MousePointer = MousePointerConstants.vbHourglass

                    If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

                    Call supBeginTrans()
                    ' Dependants are deleted before the period row. ExcluiOsDemais and
                    ' ExcluiTarifa key on glfDtRef and the code field, while the period DELETE
                    ' keys on the values in SnpPeriodoTransporte. The two agree because Leitura
                    ' locks the reference and code fields after loading.
                    Call ExcluiOsDemais()
                    Call ExcluiTarifa()
                    Call supLogAtualizacao(sbbButtonBar.Menu, "EXC  PERIODOTRANSPORTE - DtRefPeriodo:" & SnpPeriodoTransporte("DtRefPeriodo").Value & "; CdPeriodoTransp:" & SnpPeriodoTransporte("CdPeriodoTransp").Value)

                    strSQL = "DELETE FROM PeriodoTransporte " & vbNewLine & _
                             "             WHERE DtRefPeriodo    = #" & Format6(SnpPeriodoTransporte("DtRefPeriodo").Value, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine & _
                             "               AND CdPeriodoTransp =  " & SnpPeriodoTransporte("CdPeriodoTransp").Value

                    ' Type 4 is used here for every INSERT, UPDATE and DELETE, while SELECTs use
                    ' type 2 and receive a recordset. A failure leaves the sub before the commit
                    ' is reached.
                    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then Exit Sub

                    ' Called with these same arguments after every delete and every save in this
                    ' class.
                    Call modFILTRO.DeletaFiltroResultadoCod(0, 0, 39)

                    Call supCommitTrans()
                    Call supLimpaForm(Form)
                Else
                    Call supVoltaCampo(mskDtInicioPeriodo)
                End If
            Else
                ' ProcuraPeriodonaTarifa looks for LinhaPeriodo rows of the same reference month
                ' and code.
                If ProcuraPeriodonaTarifa(mskCdPeriodoTransp.Text) Then
                    If supFMsgBox("Existe tarifa de transporte para este Período. Confirma a exclusão do período e tarifa deste período?", vbYesNo + vbQuestion, 0) = vbYes Then
                        Screen6.MousePointer = MousePointerConstants.vbHourglass

                        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

                        Call supBeginTrans()
                        Call ExcluiTarifa()

                        Call supLogAtualizacao(sbbButtonBar.Menu, "EXC  PERIODOTRANSPORTE - DtRefPeriodo:" & SnpPeriodoTransporte("DtRefPeriodo").Value & "; CdPeriodoTransp:" & SnpPeriodoTransporte("CdPeriodoTransp").Value)

                        strSQL = "DELETE FROM PeriodoTransporte " & vbNewLine & _
                                 "             WHERE DtRefPeriodo    = #" & Format6(SnpPeriodoTransporte("DtRefPeriodo").Value, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine & _
                                 "               And CdPeriodoTransp =  " & SnpPeriodoTransporte("CdPeriodoTransp").Value

                        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then Exit Sub

                        Call modFILTRO.DeletaFiltroResultadoCod(0, 0, 39)

                        Call supCommitTrans()
                        Call supLimpaForm(Form)
                    Else
                        Call supVoltaCampo(mskDtInicioPeriodo)
                        Exit Sub
                    End If
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                Else
                    ' With no movement and no tariff, the standard confirmation is shown, and
                    ' ExcluiTarifa still runs before the period DELETE, as in the other paths.
                    If supConfirmaExclusao() Then
                        Screen6.MousePointer = MousePointerConstants.vbHourglass

                        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

                        Call supBeginTrans()
                        Call ExcluiTarifa()
                        Call supLogAtualizacao(sbbButtonBar.Menu, "EXC  PERIODOTRANSPORTE - DtRefPeriodo:" & SnpPeriodoTransporte("DtRefPeriodo").Value & "; CdPeriodoTransp:" & SnpPeriodoTransporte("CdPeriodoTransp").Value)

                        strSQL = "DELETE FROM PeriodoTransporte " & vbNewLine & _
                                 "             WHERE DtRefPeriodo    = #" & Format6(SnpPeriodoTransporte("DtRefPeriodo").Value, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine & _
                                 "               AND CdPeriodoTransp =  " & SnpPeriodoTransporte("CdPeriodoTransp").Value

                        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then Exit Sub
                        Call modFILTRO.DeletaFiltroResultadoCod(0, 0, 39)
                        Call supCommitTrans()
                        Call supLimpaForm(Form)
                    End If
                End If
            End If
        Else
            Call supSMsgBox("Registro não existe para exclusão.", vbOKOnly)
            Call supVoltaCampo(mskDtInicioPeriodo)
        End If
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
' The value from supVerificaErro decides the outcome: 1 resumes at the failing statement and
' retries it, 2 clears the form, and any other value ends the sub.
TrataErro:

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
        End Select
    End Sub

    ''' <summary>
    ''' Saves the period after checks run in order, each stopping at the first failure with focus on
    ''' the field at fault. The checks are: a valid reference month, a valid start within it, a
    ''' valid end not before the start, an end month at most one past the reference month, and no
    ''' overlap with another period. It then checks authorization, opens a transaction, inserts or
    ''' updates, logs and clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim strSQL As String

        Try
            If mskDtRefPeriodo.Text = "" Or Val(mskDtRefPeriodo.Text) = 0 Then
                Call supSMsgBox("Informe a Data de Referência", vbExclamation)
                Call supVoltaCampo(mskDtRefPeriodo)
                Exit Sub
            End If
            If mskDtRefPeriodo.Text = "" Then
                Call supSMsgBox("Falta informar Data de Referência", vbExclamation)
                Call supVoltaCampo(mskDtRefPeriodo)
            End If

            ' glfDtRef is rebuilt from the field here, so the checks and SQL below use the month
            ' shown on screen.
            glfDtRef = "01/" & mskDtRefPeriodo.FormattedText

            If Not IsDate6(glfDtRef) Then
                Call supSMsgBox("Data inválida.", vbExclamation)
                Call supVoltaCampo(mskDtRefPeriodo)
                Exit Sub
            End If
            If mskDtInicioPeriodo.Text = "" Or Val(mskDtInicioPeriodo.Text) = 0 Then
                Call supSMsgBox("Informe a Data de Início do Período.", vbExclamation)
                Call supVoltaCampo(mskDtInicioPeriodo)
                Exit Sub
            End If
            If mskDtInicioPeriodo.Text = "" Then
                Call supSMsgBox("Falta informar Data de Início do Período.", vbExclamation)
                Call supVoltaCampo(mskDtInicioPeriodo)
                Exit Sub
            End If
            If mskDtFimPeriodo.Text = "" Or Val(mskDtFimPeriodo.Text) = 0 Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call supVoltaCampo(mskDtFimPeriodo)
                Exit Sub
            End If

            If mskDtInicioPeriodo.Text <> "" Then
                If IsDate6(mskDtInicioPeriodo.FormattedText) = False Then
                    Call supSMsgBox("Data de Início do Período inválida.", vbExclamation)
                    Call supVoltaCampo(mskDtInicioPeriodo)
                    Exit Sub
                End If
            End If

            If mskDtInicioPeriodo.Text <> "" Then
                ' Month applied to the raw text compares month numbers only, as in the field
                ' handlers, so the year is not checked against the reference.
                If Month(mskDtInicioPeriodo.Text) <> Month(glfDtRef) Then
                    Call supSMsgBox("Data de Início do Período deve ser dentro do mês de referência.", vbExclamation)
                    Call supVoltaCampo(mskDtInicioPeriodo)
                    Exit Sub
                End If
            End If

            If mskDtFimPeriodo.Text = "" Then
                Call supSMsgBox("Falta informar Data de Fim do Período.", vbExclamation)
                Call supVoltaCampo(mskDtFimPeriodo)
                Exit Sub
            End If

            If mskDtFimPeriodo.Text <> "" Then
                If IsDate6(mskDtFimPeriodo.Text) = False Then
                    Call supSMsgBox("Data de Fim do Período inválida.", vbExclamation)
                    Call supVoltaCampo(mskDtFimPeriodo)
                    Exit Sub
                End If
            End If

            If mskDtInicioPeriodo.Text <> "" AndAlso mskDtFimPeriodo.Text <> "" Then
                If CDate6(mskDtFimPeriodo.Text) < CDate6(mskDtInicioPeriodo.Text) Then
                    Call supSMsgBox("Data de Fim do Período deve ser Maior ou Igual a Data de Início do Período.", vbExclamation)
                    Call supVoltaCampo(mskDtFimPeriodo)
                    Exit Sub
                End If
            End If

            If mskDtInicioPeriodo.Text <> "" AndAlso mskDtFimPeriodo.Text <> "" Then
                If Month(mskDtFimPeriodo.Text) > (Month(glfDtRef) + 1) Then
                    Call supSMsgBox("Data de Fim do Período pode ser Maior (um mês) do que a Data de referência.", vbExclamation)
                    Call supVoltaCampo(mskDtFimPeriodo)
                    Exit Sub
                End If
            End If

            ' Verifica_Intervalo returns -1, which VB treats as True, when a period with another
            ' code overlaps the entered dates.
            If (Verifica_Intervalo()) Then
                Call supSMsgBox("Já existe um Período cadastrado com estas datas.", vbExclamation)
                Call supVoltaCampo(mskDtInicioPeriodo)
                Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Call supBeginTrans()

            ' EOF here means Leitura found no row for this reference month and code, so the pair
            ' is new.
            If SnpPeriodoTransporte.EOF Then ' Inclusao ******************************
                ' Empty dates would become NULL, but the checks above already require both. Val
                ' turns the code text into a number, so it is written unquoted.
                strSQL = "INSERT INTO PeriodoTransporte " & vbNewLine & _
                         "            (" & vbNewLine & _
                         "               DtRefPeriodo, " & vbNewLine & _
                         "               CdPeriodoTransp, " & vbNewLine & _
                         "               dtInicioPeriodo, " & vbNewLine & _
                         "               dtFimPeriodo" & vbNewLine & _
                         "            ) " & vbNewLine & _
                         "       VALUES " & vbNewLine & _
                         "            (" & vbNewLine & _
                         "               #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                         "               ," & Val(mskCdPeriodoTransp.Text) & vbNewLine & _
                         "               " & If(mskDtInicioPeriodo.Text = "", ", NULL", ", #" & Format6(mskDtInicioPeriodo.Text, "mm/dd/yyyy", 0, 0) & "#") & vbNewLine & _
                         "               " & If(mskDtFimPeriodo.Text = "", ", NULL", ", #" & Format6(mskDtFimPeriodo.Text, "mm/dd/yyyy", 0, 0) & "#") & vbNewLine & _
                         "            )"

                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then Exit Sub
                If Not supLogAtualizacao(sbbButtonBar.Menu, "INC  PERIODOTRANSPORTE - DtRefPeriodo:" & glfDtRef & "; CdPeriodoTransp:" & mskCdPeriodoTransp.Text) Then
                End If
            Else 'A L T E R A C A O   *************************************************
                ' SET writes the values on screen, and WHERE takes the keys from the loaded row,
                ' which match the locked key fields.
                strSQL = "UPDATE PeriodoTransporte " & vbNewLine & _
                         "      SET " & vbNewLine & _
                         "          DtRefPeriodo     = #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                         "         , CdPeriodoTransp = " & Val(mskCdPeriodoTransp.Text) & vbNewLine & _
                         "         , dtInicioPeriodo = " & If(mskDtInicioPeriodo.Text = "", "NULL", "#" & Format6(mskDtInicioPeriodo.Text, "mm/dd/yyyy", 0, 0) & "#") & vbNewLine & _
                         "         , dtFimPeriodo    = " & If(mskDtFimPeriodo.Text = "", "NULL", "#" & Format6(mskDtFimPeriodo.Text, "mm/dd/yyyy", 0, 0) & "#") & vbNewLine & _
                         "   WHERE DtRefPeriodo    = #" & Format6(SnpPeriodoTransporte("DtRefPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                         "     And CdPeriodoTransp =  " & SnpPeriodoTransporte("CdPeriodoTransp").Value
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then Exit Sub

                Call supLogAtualizacao(sbbButtonBar.Menu, "ALT  PERIODOTRANSPORTE - DtRefPeriodo:" & SnpPeriodoTransporte("DtRefPeriodo").Value & "; CdPeriodoTransp:" & SnpPeriodoTransporte("CdPeriodoTransp").Value)
            End If

            Call modFILTRO.DeletaFiltroResultadoCod(0, 0, 39)
            Call supCommitTrans()

            Call supLimpaForm(Form)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Prints every period of all reference months, ordered by month and code, with the company
    ''' name and the global reference month in the header. glfDtRef serves as the group-break value:
    ''' it is emptied first, and a row whose month differs from the previous one prints that month
    ''' in column 1, while later rows of the same month leave it blank. A final line gives the row
    ''' count, and the loop stops early if the report is cancelled.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim lngPeriodos As Short
        Dim rsRelatorio As DAORecordset

        Try
            If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                      "  FROM PeriodoTransporte " & vbNewLine & _
                                      " ORDER BY DtRefPeriodo, CdPeriodoTransp", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rsRelatorio) Then Exit Sub

            If rsRelatorio.EOF Then
                Call supSMsgBox("Não há dados a serem impressos.", vbExclamation)
                Call FimRelatorio(rsRelatorio)
                Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If supInicializaRelatorio(41, "<@" & glbNomeEmpresa & "@><@Data Ref. " & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) = False Then
                Call FimRelatorio(rsRelatorio)
                Exit Sub
            End If

            ' After the loop, glfDtRef holds the last printed row's DtRefPeriodo instead of the
            ' day-1 text from the field, and later queries use that value.
            glfDtRef = ""

            While Not rsRelatorio.EOF

                If glbRelatorioCancelado Then
                    Exit While
                End If

                ' Appending "" turns the field value into text so it compares with the string kept
                ' from the previous row. The first row always differs from the emptied value.
                If glfDtRef <> rsRelatorio("DtRefPeriodo").Value & "" Then
                    glfDtRef = rsRelatorio("DtRefPeriodo").Value
                    glbColunas(1).dsTexto = Format6(rsRelatorio("DtRefPeriodo").Value, "mm/yyyy", 0, 0)
                    glbColunas(2).dsTexto = " "
                Else
                    glbColunas(1).dsTexto = " "
                    glbColunas(2).dsTexto = " "
                End If

                glbColunas(3).dsTexto = rsRelatorio("CdPeriodoTransp").Value
                glbColunas(4).dsTexto = " "
                glbColunas(5).dsTexto = Format6(rsRelatorio("dtInicioPeriodo").Value, "dd/mm/yyyy", 0, 0)
                glbColunas(6).dsTexto = " "
                glbColunas(7).dsTexto = Format6(rsRelatorio("dtFimPeriodo").Value, "dd/mm/yyyy", 0, 0)

                Call supMontaImprimeLinhaDetalhe()

                ' Counts every printed row; as a Short it holds up to 32767.
                lngPeriodos += 1
                rsRelatorio.MoveNext()
            End While

            Call supImprimeLinha("", "")
            Call supImprimeLinha("Total de Períodos listados........... " & lngPeriodos, "")

            Call supFinalizaRelatorio(Nothing)

            Call FimRelatorio(rsRelatorio)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Closes the report recordset and returns focus: to the start date when the code field is
    ''' locked because a row is loaded, to the code field when a code is typed, and otherwise to the
    ''' reference month.
    ''' </summary>
    Private Sub FimRelatorio(ByVal SnpRelatorio As DAORecordset)
        SnpRelatorio.Close()

        If mskCdPeriodoTransp.Enabled = False Then
            Call supVoltaCampo(mskDtInicioPeriodo)
            Exit Sub
        End If

        If mskCdPeriodoTransp.Text <> "" Then
            Call supVoltaCampo(mskCdPeriodoTransp)
            Exit Sub
        End If
        Call supVoltaCampo(mskDtRefPeriodo)

    End Sub

    ''' <summary>
    ''' Disables Grava and Exclui, resets the fields and reference month through Limpa_Form, and
    ''' returns focus to the reference month.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            Call Limpa_Form()
            Call supVoltaCampo(mskDtRefPeriodo)

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the period with the largest code below the typed one in the current reference month,
    ''' and ignores the click unless the button holds focus. When there is no such period, the code
    ''' field is re-enabled and focused; with an empty code, Val gives 0 and nothing lies below it.
    ''' The query returns only rows with that single code, so MovePrevious from the first row
    ''' reaches BOF and MoveFirst puts the cursor back on it.
    ''' </summary>
    Public Sub cmdPeriodoAnterior_Click()
        Dim rs As DAORecordset
        Try
            If Form.ActiveControl6 IsNot cmdPeriodoAnterior Then Exit Sub

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                      "  FROM PeriodoTransporte " & vbNewLine & _
                                      " WHERE DtRefPeriodo    = #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                                      "   AND CdPeriodoTransp IN (" & vbNewLine & _
                                      "                              SELECT max(CdPeriodoTransp) " & vbNewLine & _
                                      "                                FROM PeriodoTransporte " & vbNewLine & _
                                      "                               WHERE DtRefPeriodo    = #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine & _
                                      "                                 AND CdPeriodoTransp <  " & Val(mskCdPeriodoTransp.Text) & vbNewLine & _
                                      "                           )", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rs) Then Exit Sub

            If rs.EOF Then
                mskCdPeriodoTransp.Enabled = True
                Call supVoltaCampo(mskCdPeriodoTransp)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskCdPeriodoTransp.Text = "" Then
                rs.MoveFirst()
            Else
                rs.MovePrevious()
            End If

            If rs.BOF Then
                rs.MoveFirst()
            End If

            ' The reference and code fields are filled from the row before Leitura, which queries
            ' with them and then locks them.
            glfDtRef = rs("DtRefPeriodo").Value
            mskDtRefPeriodo.Text = Format6(rs("DtRefPeriodo").Value, "mmyyyy", 0, 0)
            mskCdPeriodoTransp.Text = rs("CdPeriodoTransp").Value
            rs.Close()

            Call Leitura()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the smallest code of the current reference month, behind the same focus guard as the
    ''' other navigation buttons. An empty month re-enables the code field.
    ''' </summary>
    Public Sub cmdPrimeiroPeriodo_Click()
        Dim rs As DAORecordset

        Try
            If Me.Form.ActiveControl6 IsNot cmdPrimeiroPeriodo Then Exit Sub

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                      "  FROM PeriodoTransporte" & vbNewLine & _
                                      " WHERE DtRefPeriodo    = #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                                      "   AND CdPeriodoTransp IN (" & vbNewLine & _
                                      "                              SELECT MIN(CdPeriodoTransp) " & vbNewLine & _
                                      "                                FROM PeriodoTransporte " & vbNewLine & _
                                      "                               WHERE DtRefPeriodo = #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine & _
                                      "                           )", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rs) Then Exit Sub

            If rs.EOF Then
                mskCdPeriodoTransp.Enabled = True
                Call supVoltaCampo(mskCdPeriodoTransp)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            glfDtRef = rs("DtRefPeriodo").Value
            mskDtRefPeriodo.Text = Format6(rs("DtRefPeriodo").Value, "mmyyyy", 0, 0)
            mskCdPeriodoTransp.Text = rs("CdPeriodoTransp").Value
            rs.Close()

            Call Leitura()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the smallest code above the typed one. The inner query limits the search to the
    ''' current reference month, but the outer query matches on code alone, so rows with that code
    ''' from any reference month can come back. The first row is taken when the code field is empty;
    ''' otherwise the cursor moves one row and falls back to the last row on EOF. The chosen row's
    ''' month then becomes glfDtRef and fills the reference field.
    ''' </summary>
    Public Sub cmdProximoPeriodo_Click()
        Dim rs As DAORecordset
        Try
            If Me.Form.ActiveControl6 IsNot cmdProximoPeriodo Then Exit Sub

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                      "  FROM PeriodoTransporte " & vbNewLine & _
                                      " WHERE CdPeriodoTransp IN (" & vbNewLine & _
                                      "                              SELECT MIN(CdPeriodoTransp) " & vbNewLine & _
                                      "                                FROM PeriodoTransporte " & vbNewLine & _
                                      "                               WHERE DtRefPeriodo    = #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine & _
                                      "                                 AND CdPeriodoTransp >  " & Val(mskCdPeriodoTransp.Text) & vbNewLine & _
                                      "                           )", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rs) Then Exit Sub

            If rs.EOF Then
                mskCdPeriodoTransp.Enabled = True
                Call supVoltaCampo(mskCdPeriodoTransp)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskCdPeriodoTransp.Text = "" Then
                rs.MoveFirst()
            Else
                rs.MoveNext()
            End If

            If rs.EOF Then
                rs.MoveLast(0)
            End If

            glfDtRef = rs("DtRefPeriodo").Value
            mskDtRefPeriodo.Text = Format6(rs("DtRefPeriodo").Value, "mmyyyy", 0, 0)
            mskCdPeriodoTransp.Text = rs("CdPeriodoTransp").Value
            rs.Close()

            Call Leitura()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the largest code of the current reference month, mirroring cmdPrimeiroPeriodo.
    ''' </summary>
    Public Sub cmdUltimoPeriodo_Click()
        Dim rs As DAORecordset
        Try
            If Me.Form.ActiveControl6 IsNot cmdUltimoPeriodo Then Exit Sub

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                      "  FROM PeriodoTransporte" & vbNewLine & _
                                      " WHERE DtRefPeriodo     = #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                                      "   AND CdPeriodoTransp IN (" & vbNewLine & _
                                      "                              SELECT MAX(CdPeriodoTransp) " & vbNewLine & _
                                      "                                FROM PeriodoTransporte " & vbNewLine & _
                                      "                               WHERE DtRefPeriodo = #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine & _
                                      "                           )", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rs) Then Exit Sub

            If rs.EOF Then
                mskCdPeriodoTransp.Enabled = True
                Call supVoltaCampo(mskCdPeriodoTransp)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            glfDtRef = rs("DtRefPeriodo").Value
            mskDtRefPeriodo.Text = Format6(rs("DtRefPeriodo").Value, "mmyyyy", 0, 0)
            mskCdPeriodoTransp.Text = rs("CdPeriodoTransp").Value
            rs.Close()

            Call Leitura()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the transport movements of the current reference month and code. It is called only
    ''' inside Exclui's transaction, before the period row is deleted.
    ''' </summary>
    Private Sub ExcluiOsDemais()
        If Not supCreateRecordset("DELETE " & vbNewLine & _
                                  "  FROM movimentotransporte " & vbNewLine & _
                                  " WHERE MovimentoTransporte.DtRefPeriodo    = #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                                  "   And MovimentoTransporte.CdPeriodoTransp =  " & Val(mskCdPeriodoTransp.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then Exit Sub
    End Sub

    ''' <summary>
    ''' Deletes the LinhaPeriodo rows of the current reference month and code. Exclui calls it in
    ''' every path before deleting the period.
    ''' </summary>
    Private Sub ExcluiTarifa()
        If Not supCreateRecordset("DELETE " & vbNewLine & _
                                  "  FROM LinhaPeriodo " & vbNewLine & _
                                  " WHERE LinhaPeriodo.DtRefPeriodo    = #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                                  "   AND LinhaPeriodo.CdPeriodoTransp =  " & Val(mskCdPeriodoTransp.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then Exit Sub
    End Sub

    ''' <summary>
    ''' Needs a valid global reference date. Without one, it shows a message and sends Ctrl+F4 to
    ''' close the form; otherwise Limpa_Form fills the reference month from it. Grava and Exclui
    ''' start disabled in both cases.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call modGPLIB.ajustaPropriedadesPadrao(Me.Form)

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            If Not IsDate6(glbDtRef) Then
                Call supSMsgBox("Falta a data de referência", vbExclamation)
                Call modRotinas.SendKeys("^{F4}", False)
            Else
                Call Limpa_Form()
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Errors are ignored because the recordset may never have been opened.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        SnpPeriodoTransporte.Close()

    End Sub

    ''' <summary>
    ''' Reads the row for glfDtRef and the typed code into SnpPeriodoTransporte, then locks the
    ''' reference and code fields so the keys cannot change while editing. Grava is enabled by
    ''' permission. When a row is found, its dates are shown, a NULL clearing the field, and Exclui
    ''' is enabled by permission. With no row, the dates stay as typed for a new period.
    ''' </summary>
    Private Sub Leitura()

        If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                  "  FROM PeriodoTransporte " & vbNewLine & _
                                  " WHERE DtRefPeriodo    = #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine & _
                                  "   AND CdPeriodoTransp = " & Val(mskCdPeriodoTransp.Text) & " " & vbNewLine & _
                                  " ORDER BY CdPeriodoTransp", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, SnpPeriodoTransporte) Then Exit Sub

        mskDtRefPeriodo.Enabled = False
        mskCdPeriodoTransp.Enabled = False

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

        If Not SnpPeriodoTransporte.EOF Then

            If modRotinas.IsNull(SnpPeriodoTransporte("dtInicioPeriodo").Value) Then
                mskDtInicioPeriodo.Clear()
            Else
                mskDtInicioPeriodo.Text = SnpPeriodoTransporte("dtInicioPeriodo").Value
            End If
            If modRotinas.IsNull(SnpPeriodoTransporte("dtFimPeriodo").Value) Then
                mskDtFimPeriodo.Clear()
            Else
                mskDtFimPeriodo.Text = SnpPeriodoTransporte("dtFimPeriodo").Value
            End If

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

            ' A period referenced by movements or tariffs cannot be saved, and if its month is
            ' also earlier than the global reference month it cannot be deleted either. Both
            ' yyyymm strings have equal length, so string order matches date order.
            If ProcuranoMovimento(mskCdPeriodoTransp.Text) Or ProcuraPeriodonaTarifa(mskCdPeriodoTransp.Text) Then
                If Format6(glfDtRef, "yyyymm", 0, 0) < Format6(glbDtRef, "yyyymm", 0, 0) Then
                    sbbButtonBar.Buttons("Grava").Enabled = False
                    sbbButtonBar.Buttons("Exclui").Enabled = False
                Else
                    sbbButtonBar.Buttons("Grava").Enabled = False
                End If
            End If
        End If

        Screen6.MousePointer = MousePointerConstants.vbDefault

        Call supVoltaCampo(mskDtInicioPeriodo)

    End Sub

    ''' <summary>
    ''' Resets the reference month to the global glbDtRef, clears the code and dates, disables Grava
    ''' and Exclui, and unlocks the key fields. The reference field gets glfDtRef as "mmyyyy",
    ''' falling back to glbDtRef when glfDtRef is not a date.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            glfDtRef = glbDtRef

            mskCdPeriodoTransp.Clear()
            mskDtInicioPeriodo.Clear()
            mskDtFimPeriodo.Clear()

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            mskDtRefPeriodo.Enabled = True
            mskCdPeriodoTransp.Enabled = True

            If IsDate6(glfDtRef) Then
                mskDtRefPeriodo.Text = Format6(glfDtRef, "mmyyyy", 0, 0)
            Else
                mskDtRefPeriodo.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdPeriodoTransp_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Select Case KeyCode
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the typed code unless focus is moving to a navigation button, the reference field or
    ''' the button bar, which skips the read here. The field must also pass validation and be
    ''' filled.
    ''' </summary>
    Public Sub mskCdPeriodoTransp_Leave()
        Try
            If Me.Form.ActiveControl6 Is cmdProximoPeriodo Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPeriodoAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiroPeriodo Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoPeriodo Then Exit Sub
            If Me.Form.ActiveControl6 Is mskDtRefPeriodo Then Exit Sub
            If Me.Form.ActiveControl6 Is sbbButtonBar Then Exit Sub

            If supValidaCampo(mskCdPeriodoTransp) = False Then Exit Sub

            If supCampoPreenchido(mskCdPeriodoTransp) = False Then Exit Sub

            Call Leitura()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sends focus back to the start when both dates are empty. When only the end is empty and the
    ''' start is a valid date in the reference month from 1753 on, it proposes the day before the
    ''' same day one month later. A start on day 1 of month 4 gives the last day of month 4, and a
    ''' start on day 15 gives day 14 of month 5.
    ''' </summary>
    Public Sub mskDtFimPeriodo_Enter()
        Try
            If mskDtInicioPeriodo.Text = "" And mskDtFimPeriodo.Text = "" Then
                Call supVoltaCampo(mskDtInicioPeriodo)
                Exit Sub
            ElseIf mskDtFimPeriodo.Text = "" _
            AndAlso Not (Format6(mskDtInicioPeriodo.Text, "yyyymm", 0, 0) < 175301 Or Mid(mskDtInicioPeriodo.Text, 7) < 1753 Or Month(mskDtInicioPeriodo.Text) <> Month(glfDtRef)) _
            AndAlso IsDate6(mskDtInicioPeriodo.Text) Then
                mskDtFimPeriodo.Text = Format6(DateAdd6("d", -1, DateAdd6("m", 1, mskDtInicioPeriodo.FormattedText)), "dd/mm/yyyy", 0, 0)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDtFimPeriodo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Select Case KeyCode
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same checks as the end date's calendar button, once the field passes supValidaCampo
    ''' and is filled. Unlike that handler, it does not move focus when all checks pass.
    ''' </summary>
    Public Sub mskDtFimPeriodo_Leave()
        Try
            If supValidaCampo(mskDtFimPeriodo) = False Then Exit Sub

            If supCampoPreenchido(mskDtFimPeriodo) = False Then Exit Sub

            If mskDtFimPeriodo.Text <> "" Then
                If Format6(mskDtFimPeriodo.Text, "yyyymm", 0, 0) < 175301 Then
                    Call supSMsgBox("Data de Fim do Período não pode ser menor que 01/01/1753 (" & mskDtFimPeriodo.Text & ").", vbExclamation)
                    Call supVoltaCampo(mskDtFimPeriodo)
                    Exit Sub
                ElseIf Mid(mskDtFimPeriodo.Text, 7) < 1753 Then
                    Call supSMsgBox("Data de Fim do Período não pode ser menor que 01/01/1753 (" & Mid(mskDtFimPeriodo.Text, 4) & ").", vbExclamation)
                    Call supVoltaCampo(mskDtFimPeriodo)
                    Exit Sub
                ElseIf CDate6(mskDtFimPeriodo.FormattedText) < CDate6(mskDtInicioPeriodo.FormattedText) Then
                    Call supSMsgBox("Data de Fim do Período deve ser Maior ou Igual a Data de Início do Período.", vbExclamation)
                    Call supVoltaCampo(mskDtFimPeriodo)
                    Exit Sub
                ElseIf Month(mskDtFimPeriodo.FormattedText) > (Month(glfDtRef) + 1) Then
                    Call supSMsgBox("Data de Fim do Período pode ser Maior (um mês) do que a Data de referência.", vbExclamation)
                    Call supVoltaCampo(mskDtFimPeriodo)
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An empty start defaults to day 1 of the reference month, built from "01/" and the masked
    ''' month.
    ''' </summary>
    Public Sub mskdtInicioPeriodo_Enter()
        Try
            If mskDtInicioPeriodo.Text = "" Then
                mskDtInicioPeriodo.Text = "01/" & mskDtRefPeriodo.FormattedText
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskdtInicioPeriodo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Select Case KeyCode
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' After validation, checks that the start is not before 1753 and falls in the reference month,
    ''' comparing month numbers only.
    ''' </summary>
    Public Sub mskdtInicioPeriodo_Leave()
        Try
            If supValidaCampo(mskDtInicioPeriodo) = False Then Exit Sub

            If supCampoPreenchido(mskDtInicioPeriodo) = False Then Exit Sub

            If mskDtInicioPeriodo.Text <> "" Then
                If Format6(mskDtInicioPeriodo.Text, "yyyymm", 0, 0) < 175301 Then
                    Call supSMsgBox("Data de Início do Período não pode ser menor que 01/01/1753 (" & mskDtInicioPeriodo.Text & ").", vbExclamation)
                    Call supVoltaCampo(mskDtInicioPeriodo)
                    Exit Sub
                ElseIf Mid(mskDtInicioPeriodo.Text, 7) < 1753 Then
                    Call supSMsgBox("Data de Início do Período não pode ser menor que 01/01/1753 (" & mskDtInicioPeriodo.Text & ").", vbExclamation)
                    Call supVoltaCampo(mskDtInicioPeriodo)
                    Exit Sub
                End If
            End If

            If mskDtInicioPeriodo.Text <> "" Then
                If Month(CDate(mskDtInicioPeriodo.Text)) <> Month(CDate(glfDtRef)) Then
                    Call supSMsgBox("Data de Início do Período deve ser dentro do mês de referência.", vbExclamation)
                    Call supVoltaCampo(mskDtInicioPeriodo)
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An empty reference field is filled with glfDtRef's month, or glbDtRef's when glfDtRef is not
    ''' a date, and its text is then selected.
    ''' </summary>
    Public Sub mskDtRefPeriodo_Enter()
        Try
            If mskDtRefPeriodo.Text = "" Then
                If IsDate6(glfDtRef) Then
                    mskDtRefPeriodo.Text = Format6(glfDtRef, "mmyyyy", 0, 0)
                Else
                    mskDtRefPeriodo.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
                End If
            End If

            Call supSelecionaCampo(mskDtRefPeriodo)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDtRefPeriodo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Select Case KeyCode
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Skipped when focus goes to the button bar. After validation and the 1753 checks, it stores
    ''' day 1 of the chosen month in glfDtRef and lets sequencia propose the next free code.
    ''' </summary>
    Public Sub mskDtRefPeriodo_Leave()
        Try
            If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub

            If supValidaCampo(mskDtRefPeriodo) = False Then Exit Sub

            If supCampoPreenchido(mskDtRefPeriodo) = False Then Exit Sub

            If Format6("01/" & Format6(mskDtRefPeriodo.Text, "00/0000", 0, 0), "yyyymm", 0, 0) < 175301 Then
                Call supSMsgBox("Data de Referência não pode ser menor que 01/1753 (" & (Format6(mskDtRefPeriodo.Text, "00/0000", 0, 0)) & ").", vbExclamation)
                Call supVoltaCampo(mskDtRefPeriodo)
                Exit Sub
            ElseIf Mid(Format6(mskDtRefPeriodo.Text, "00/0000", 0, 0), 4) < 1753 Then
                Call supSMsgBox("Data de Referência não pode ser menor que 01/1753 (" & (Format6(mskDtRefPeriodo.Text, "00/0000", 0, 0)) & ").", vbExclamation)
                Call supVoltaCampo(mskDtRefPeriodo)
                Exit Sub
            Else
                glfDtRef = "01/" & mskDtRefPeriodo.FormattedText
                Call sequencia()
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when MovimentoTransporte has a row for glfDtRef and the given code, and False
    ''' when there is none or the query fails. The parameter shares its name with the field and
    ''' takes its text, which Val makes numeric. The result is typed Object, and callers use it
    ''' directly in If tests.
    ''' </summary>
    Private Function ProcuranoMovimento(ByVal mskCdPeriodoTransp) As Object
        Dim rs As DAORecordset

        ProcuranoMovimento = False
        If Not supCreateRecordset("SELECT MovimentoTransporte.CdPeriodoTransp " & vbNewLine & _
                                  "  FROM MovimentoTransporte" & vbNewLine & _
                                  " WHERE MovimentoTransporte.DtRefPeriodo    = #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine & _
                                  "   AND MovimentoTransporte.CdPeriodoTransp =  " & Val(mskCdPeriodoTransp), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rs) Then Exit Function
        If rs.EOF = False Then
            ProcuranoMovimento = True
        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' Applies the same test to LinhaPeriodo, where a found row means tariffs exist for the period,
    ''' and returns False also when the query fails.
    ''' </summary>
    Private Function ProcuraPeriodonaTarifa(ByVal mskCdPeriodoTransp) As Object
        Dim rs As DAORecordset

        ProcuraPeriodonaTarifa = False
        If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                  "  FROM LinhaPeriodo " & vbNewLine & _
                                  " WHERE DtRefPeriodo    = #" & Format6(glfDtRef, "yyyy/mm/dd", 0, 0) & "# " & vbNewLine & _
                                  "   AND CdPeriodoTransp =  " & Val(mskCdPeriodoTransp), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rs) Then Exit Function
        If rs.EOF = False Then
            ProcuraPeriodonaTarifa = True
        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' Proposes the lowest free code for glfDtRef's month. The first SELECT yields 1 when code 1 is
    ''' unused in that month, provided the table has any rows. The second yields, plus one, the
    ''' smallest code whose successor is unused. UNION merges duplicates and the first row is taken:
    ''' codes 1, 2 and 4 give candidates 2 and 4, so the result is 3. The result replaces
    ''' SnpPeriodoTransporte, which Leitura later reloads.
    ''' </summary>
    Private Sub sequencia()

        If Not supCreateRecordset("SELECT 1 AS ProximoCodigo " & vbNewLine & _
                                  "  FROM PeriodoTransporte" & vbNewLine & _
                                  " WHERE NOT EXISTS (" & vbNewLine & _
                                  "                     SELECT 1 " & vbNewLine & _
                                  "                       FROM PeriodoTransporte " & vbNewLine & _
                                  "                      WHERE CdPeriodoTransp = 1 " & vbNewLine & _
                                  "                        AND DtRefPeriodo    = #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine & _
                                  "                  ) " & vbNewLine & _
                                  " UNION " & vbNewLine & _
                                  "SELECT MIN(CdPeriodoTransp)+1 AS ProximoCodigo " & vbNewLine & _
                                  "  FROM PeriodoTransporte H1 " & vbNewLine & _
                                  " WHERE Not Exists (" & vbNewLine & _
                                  "                     SELECT 1 " & vbNewLine & _
                                  "                       FROM PeriodoTransporte H2 " & vbNewLine & _
                                  "                      WHERE (H1.CdPeriodoTransp+1) = H2.CdPeriodoTransp " & vbNewLine & _
                                  "                        AND DtRefPeriodo           = #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine & _
                                  "                  )" & vbNewLine & _
                                  "   AND DtRefPeriodo = #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, SnpPeriodoTransporte) Then Exit Sub

        ' A NULL comes from MIN over no matching rows, and it falls back to 1 just like an empty
        ' result.
        If Not SnpPeriodoTransporte.EOF Then
            SnpPeriodoTransporte.MoveFirst()
            If Not modRotinas.IsNull(SnpPeriodoTransporte("ProximoCodigo").Value) Then
                mskCdPeriodoTransp.Text = SnpPeriodoTransporte("ProximoCodigo").Value
            Else
                mskCdPeriodoTransp.Text = "1"
            End If
        Else
            mskCdPeriodoTransp.Text = "1"
        End If

    End Sub

    ''' <summary>
    ''' Returns -1 when a period with a different code overlaps the entered start and end. An
    ''' overlap is a new start or end inside an existing range, an existing start inside the new
    ''' range, or an existing end inside it unless a boundary coincides. All reference months are
    ''' searched, and every row with the same code is excluded. Existing days 10 to 20 against new
    ''' days 15 to 25 match the first test, while new days 21 to 30 match none.
    ''' </summary>
    Private Function Verifica_Intervalo() As Short
        Dim strSQL As String

        glfDataI = Format6(mskDtInicioPeriodo.Text, "mm/dd/yyyy", 0, 0)
        glfDataf = Format6(mskDtFimPeriodo.Text, "mm/dd/yyyy", 0, 0)

        strSQL = "SELECT * " & vbNewLine & _
                 "  FROM PeriodoTransporte" & vbNewLine & _
                 " WHERE (" & vbNewLine & _
                 "            (#" & glfDataI & "#    BETWEEN DtInicioPeriodo AND DtFimPeriodo)" & vbNewLine & _
                 "         OR (#" & glfDataf & "#    BETWEEN DtInicioPeriodo AND DtFimPeriodo)" & vbNewLine & _
                 "         OR (DtInicioPeriodo BETWEEN #" & glfDataI & "#    AND #" & glfDataf & "#)" & vbNewLine & _
                 "         OR (" & vbNewLine & _
                 "               (DtFimPeriodo BETWEEN #" & glfDataI & "#   AND #" & glfDataf & "#)" & vbNewLine & _
                 "               AND (DtInicioPeriodo <> #" & glfDataI & "# AND DtFimPeriodo <> #" & glfDataf & "#)" & vbNewLine & _
                 "            )" & vbNewLine & _
                 "      )" & vbNewLine & _
                 "  AND CdPeriodoTransp <> " & Val(mskCdPeriodoTransp.Text)
        Verifica_Intervalo = False
        Dim rs As DAORecordset
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rs) Then Exit Function
        If rs.EOF = False Then
            Verifica_Intervalo = -1
        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' Passes the hosting form to SUControlador.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
