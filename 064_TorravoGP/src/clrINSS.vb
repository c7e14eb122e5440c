' Maintains the INSS contribution table for one reference month (month/year). Each month is a list
' of value intervals, and each interval has a final value, an employee rate and an IR rate; a
' virtual grid shows them and reads its cells from the in-memory array locINSS. A month is chosen
' by typing it and leaving the mask field, by the lookup button, or by the
' first/previous/next/last buttons. Each of these paths puts matching rows in snpINSS and calls
' Le_RegINSS, which fills locINSS and may offer to copy the previous month's intervals. Grid
' events keep each row's start value equal to the previous row's final value plus 0.01. Saving
' rewrites every row of the month in one transaction, deleting removes the whole month, and
' printing lists one month or all of them; queries without an output argument leave their result
' in the shared glbSnapShot, which is cloned or read before it is closed.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GP.dominio

Public Class clrINSS
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Recordset handed from the navigation handlers and mskDtReferencia_Leave to Le_RegINSS, which
    ''' tests its EOF to choose between loading the month and offering a copy, then closes it.
    ''' </summary>
    Private snpINSS As DAORecordset
    ''' <summary>
    ''' Grid backing store, indexed from 1: element 0 is unused, so UBound equals the number of grid
    ''' rows. campo1 holds the interval's final value, campo2 the employee rate, campo3 the IR rate
    ''' and campo4 the derived start value, all kept as formatted text.
    ''' </summary>
    Private locINSS() As typQualquer

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskDtReferencia As SUControls.ISUMask
    Public WithEvents trgContribPrev As SUControls.ISUGrid
    Public WithEvents cmdINSSAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdPrimeiroINSS As SUControls.ISUCommandButton
    Public WithEvents cmdProximoINSS As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoINSS As SUControls.ISUCommandButton

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Only switches the save button off; Cancel is never set here, so this handler does not stop
    ''' the form from closing.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try

            sbbButtonBar.Buttons.Item("Grava").Enabled = False

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub mskDtReferencia_ButtonClick()

        Try

            ' Platform 1 gives the lookup a database name; other platforms give it the ODBC
            ' connect string instead.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDatabase.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
            End If

            ' supConsultaTabela takes its title, table, query, return field and column layout from
            ' these globals, so all of them must be set before the call.
            glbTituloConsulta = "Data de Referência"
            glbNomeTabela = "INSS"
            glbCampo = "@DtReferencia" 'utilizada em glbSQL
            glbRetorno = "DtReferencia"
            ' Filtering on sqIntervalo = 1 lists each month once, because sbbButtonBar_Grava
            ' numbers every saved month's intervals from 1.
            glbSQL = "Select * from INSS where INSS.sqINtervalo = 1 order by DtReferencia"
            ' Overwrites the earlier glbCampo value, so only this bracketed form is in place when
            ' supConsultaTabela runs.
            glbCampo = "[DtReferencia]" 'utilizada em glbSelect
            glbNomeColunas = "[Data Referência]"
            glbTamanhoColunas = "10"
            supConsultaTabela("", Nothing)
            ' An empty glbItemSelect means nothing was picked, and the form is reset.
            If glbItemSelect <> "" Then
                mskDtReferencia.Enabled = True
                supVoltaCampo(mskDtReferencia)
                ' The TAB keystroke moves focus off the mask, which fires mskDtReferencia_Leave
                ' and loads the chosen month.
                mskDtReferencia.Text = VB6Methods.Format6(glbItemSelect, "mmyyyy", 0, 0)
                SendKeys("{TAB}", False)
            Else
                Limpa_Form()
            End If


        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_Exclui()

        Try

            ' In MsgBox codes, 36 is a Yes/No question and 7 is the No answer; this exit, like the
            ' later ones, still runs Finally, which clears the form.
            If supFMsgBox("Excluir todos os intervalos do INSS?", 36, 0) = 7 Then
                Exit Sub
            End If

            ' The hourglass is set before the checks, and Finally restores the default pointer on
            ' every path.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            ' A True result from eSocial_TemFichaFinanceira_FolhaPagamento stops the deletion, and
            ' this handler shows no message for it.
            If eSocial_TemFichaFinanceira_FolhaPagamento() Then
                Exit Sub
            End If

            ' On platform 1 nothing is deleted: the method leaves before the transaction starts.
            If glbPlataforma = 1 Then
                Exit Sub
            End If

            ' Delete, both log entries and the commit form one transaction; the inner Catch rolls
            ' back and rethrows, so the outer Catch reports the error.
            Try

                supBeginTrans()

                ' "01/" plus the mm/yyyy text gives the first day of the month, written mm/dd/yyyy
                ' between # marks as an Access date literal, e.g. MM/YYYY becomes #MM/01/YYYY#.
                ' Every interval of that month is removed.
                If Not supCreateRecordset("DELETE * FROM INSS WHERE DtReferencia = #" & VB6Methods.Format6("01/" & mskDtReferencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                eSocial_LogParametrosCalculo_GPG_Grava("Contribuição Previdenciária", "EXC INSS - DtReferencia :" & VB6Methods.Format6("01/" & mskDtReferencia.FormattedText, "mm/dd/yyyy", 0, 0))

                supLogAtualizacao(sbbButtonBar.Menu, "EXC INSS-dtReferencia:" & VB6Methods.Format6(mskDtReferencia.Text, "##/####", 0, 0))

                supCommitTrans()

            Catch ex As Exception
                supRollback()
                Throw
            End Try


        Catch
            supTrataErro(Err, Nothing)
        Finally
            ' Runs on every exit, including the No answer and the refused checks, so the screen is
            ' cleared after this handler in all cases.
            supLimpaForm(Form)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    Public Sub sbbButtonBar_Grava()

        Try

            ' A grid with a single row whose final-value column is empty counts as no intervals
            ' entered.
            If trgContribPrev.Rows() = 1 And trgContribPrev.ColumnText(2) = "" Then
                supSMsgBox("Os intervalos do INSS devem ser informados!", MsgBoxStyle.Exclamation)
                supVoltaCampo(trgContribPrev)
                Exit Sub
            End If

            If eSocial_TemFichaFinanceira_FolhaPagamento() Then
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            ' This lookup only decides whether the month already exists, which chooses the INC or
            ' ALT tag for the audit log; its recordset stays in glbSnapShot and is closed in
            ' Finally.
            If Not supCreateRecordset("SELECT TOP 1 DtReferencia FROM INSS WHERE DtReferencia = #" & VB6Methods.Format6("01/" & mskDtReferencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Exit Sub
            End If

            Dim InsertFlag As Short

            ' -1 (True) marks a new month and 0 an existing one; IIf below reads the Short as a
            ' Boolean.
            If glbSnapShot.EOF Then
                Dim lngTemp = -1
                InsertFlag = lngTemp
            Else
                Dim lngTemp = 0
                InsertFlag = lngTemp
            End If

            ' The month is rewritten rather than updated: all its rows are deleted and locINSS is
            ' inserted again, inside one transaction so that a failed insert also undoes the
            ' delete.
            Try

                supBeginTrans()

                If Not supCreateRecordset("DELETE * FROM INSS WHERE DtReferencia = #" & VB6Methods.Format6("01/" & mskDtReferencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                Dim i As Short
                ' Rows are inserted in array order and numbered by i, so SqIntervalo runs 1, 2, 3
                ' and so on. The first row with an empty final value ends the loop, and rows after
                ' it are not saved.
                For i = 1 To UBound(locINSS)

                    If locINSS(i).campo1 = "" Then
                        Exit For 'Fim do Loop
                    End If

                    ' The date is built as dd/mm/yyyy and then reformatted to mm/dd/yyyy; each
                    ' value passes through supConverteNumeroFormatoAmericano before it goes into
                    ' the SQL text.
                    If Not supCreateRecordset("INSERT INTO INSS (" & _
                                          "DtReferencia, " & _
                                          "SqIntervalo, " & _
                                          "VlFinalIntervalo, " & _
                                          "PcEmpregado, " & _
                                          "PcIR) VALUES (" & _
                                          "#" & VB6Methods.Format6(VB6Methods.Format6("01/" & mskDtReferencia.FormattedText, "dd/mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#, " & _
                                          CStr(i) & ", " & _
                                          supConverteNumeroFormatoAmericano(locINSS(i).campo1) & "," & _
                                          supConverteNumeroFormatoAmericano(locINSS(i).campo2) & "," & _
                                          supConverteNumeroFormatoAmericano(locINSS(i).campo3) & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    ' One parameter-log entry is written for each inserted interval, and every
                    ' entry has the same text.
                    eSocial_LogParametrosCalculo_GPG_Grava("Contribuição Previdenciária", "INC INSS - DtReferencia :" & VB6Methods.Format6("01/" & mskDtReferencia.FormattedText, "mm/dd/yyyy", 0, 0))

                Next i

                supLogAtualizacao(sbbButtonBar.Menu, IIf(InsertFlag, "INC", "ALT") & " INSS-dtReferencia:" & VB6Methods.Format6(mskDtReferencia.Text, "##/####", 0, 0))

                supCommitTrans()

            Catch ex As Exception
                supRollback()
                Throw
            End Try

            ' Reached only after a commit; a refused or failed save leaves the grid as it was.
            supLimpaForm(Form)

        Catch
            supTrataErro(Err, Nothing)
        Finally
            'se tiver o SnapShot aberto ou outras propriedades deverao ser fechadas
            If Not glbSnapShot Is Nothing Then
                ' Closes whatever recordset glbSnapShot holds at this point, on every exit path of
                ' the handler.
                glbSnapShot.Close()
            End If
        End Try

    End Sub

    Public Sub sbbButtonBar_Imprime()

        Dim lngRegistroGRADE As String
        Dim SQL As String
        Dim dblVigencia As Double
        Dim dtReferencia As String

        ' This local recordset hides the snpINSS field, so printing leaves the state used by
        ' navigation untouched.
        Dim snpINSS As DAORecordset = Nothing

        Try

            SQL = "Select * from INSS "

            ' An empty mask prints every month; otherwise only the typed month is printed.
            ' Ordering by date and then by sqIntervalo lets the loops below group the rows by
            ' month.
            If mskDtReferencia.Text <> "" Then
                SQL = SQL & " where dtReferencia =#" & VB6Methods.Format6("01/" & VB6Methods.Format6(mskDtReferencia.Text, "00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
            End If

            SQL = SQL & " Order by dtreferencia,sqIntervalo"

            If Not supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpINSS) Then
                Exit Sub
            End If
            If snpINSS.EOF Then
                supSMsgBox("Não há dados para impressão.", vbExclamation)
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The report's layout and settings are configured here, before the report is started.
            supParametrosConfiguracaoRelatorio("C", 0, "CPrev@@@.rel", -1, -1, 1)

            frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
            ' The header is passed as <@...@> segments: company name, title, and the month of
            ' glbDtRef (not of the mask), followed by a blank segment.
            If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "naEmpresa", "") & "@><@" & "Contribuição Previdenciária" & " @><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then
                Exit Sub
            End If

            ' Work buffer of 96 spaces; supMontaLinha writes each column into it at a fixed
            ' position, and the same buffer is reused for every line.
            lngRegistroGRADE = Space(96)

            ' Prints one block per month and stops at EOF or when the user cancels the report.
            While Not snpINSS.EOF

                If glbRelatorioCancelado Then
                    Exit While
                End If

                'Campo Data de Referência
                supImprimeLinha("Data de Referência: " & VB6Methods.Format6(snpINSS("DtReferencia").Value, "mm/yyyy", 0, 0), "")
                supImprimeLinha("", "")

                ' Start value of the first interval; each later start is the previous final value
                ' plus 0.01, e.g. final values 1000.00 and 2000.00 print as 0.01 to 1000.00 and
                ' 1000.01 to 2000.00.
                dblVigencia = 0.01

                dtReferencia = snpINSS("DtReferencia").Value

                supMontaLinha(lngRegistroGRADE, "De", 17, "D", 16)
                supMontaLinha(lngRegistroGRADE, "Até", 16, "D", 37)
                supMontaLinha(lngRegistroGRADE, "Alíquota(%)", 11, "D", 56)
                supMontaLinha(lngRegistroGRADE, "Alíquota(%IR)", 15, "D", 69)
                supImprimeLinha(lngRegistroGRADE, "")

                ' Consumes every row of the current month; at EOF it leaves with Exit While, so
                ' the month comparison never reads past the last record.
                While dtReferencia = snpINSS("DtReferencia").Value

                    supMontaLinha(lngRegistroGRADE, VB6Methods.Format6(dblVigencia, "###,###,##0.00", 0, 0), 17, "D", 16)
                    supMontaLinha(lngRegistroGRADE, VB6Methods.Format6(snpINSS("vlFinalIntervalo").Value, "###,###,##0.00", 0, 0), 16, "D", 37)
                    supMontaLinha(lngRegistroGRADE, VB6Methods.Format6(snpINSS("PcEmpregado").Value, "0.00", 0, 0), 11, "D", 56)
                    supMontaLinha(lngRegistroGRADE, VB6Methods.Format6(snpINSS("pcIR").Value, "0.00", 0, 0), 15, "D", 69)
                    dblVigencia = snpINSS("vlFinalIntervalo").Value + 0.01
                    supImprimeLinha(lngRegistroGRADE, "")
                    snpINSS.MoveNext()
                    If snpINSS.EOF Then
                        Exit While
                    End If
                End While

                supImprimeLinha("", "")

            End While

            supFinalizaRelatorio(Nothing)

        Catch
            supTrataErro(Err, Nothing)
        Finally

            ' Closed on every path. The mask gets focus back only when it is enabled, since the
            ' navigation handlers disable it.
            If Not snpINSS Is Nothing Then
                snpINSS.Close()
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If mskDtReferencia.Enabled Then supVoltaCampo(mskDtReferencia)

        End Try

    End Sub

    Public Sub cmdINSSanterior_Click()
        Dim CompareStr As String

        Try

            ' The button stays disabled while the query runs and is enabled again on the normal
            ' path and on the no-record path.
            cmdINSSAnterior.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            'Tratamento caso o usuário apague a data de referencia e volte clicar
            If mskDtReferencia.FormattedText = "" Then
                'Tratamento caso o usuário apague a data de referencia e volte clicar
                mskDtReferencia.Text = VB6Methods.Format6(glbDtRef, "MM/YYYY", 0, 0)
            End If
            'COPIA PARA O CampoTEXTO
            CompareStr = mskDtReferencia.Text
            mskDtReferencia.Text = CompareStr
            ' Earlier months, newest first, so the first record belongs to the month immediately
            ' before the mask's.
            If Not supCreateRecordset("SELECT * FROM INSS WHERE DtReferencia < #" & VB6Methods.Format6("01/" & mskDtReferencia.FormattedText, "mm/dd/yyyy", 0, 0) & "# ORDER BY DtReferencia DESC", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' No earlier month exists: the current screen is kept and the button is enabled again.
            If glbSnapShot.EOF() = True Then
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdINSSAnterior.Enabled = True
                If mskDtReferencia.Enabled Then supVoltaCampo(mskDtReferencia)
                Exit Sub
            End If
            ' glbSnapShot is shared by every query, so it is cloned into snpINSS before being
            ' closed; Le_RegINSS reads the clone.
            snpINSS = glbSnapShot.Clone
            glbSnapShot.Close()

            ' Limpa_Form resets the mask to glbDtRef and empties the grid, so the found month has
            ' to be written after this call.
            Limpa_Form()

            mskDtReferencia.Text = VB6Methods.Format6(snpINSS("DtReferencia").Value, "mmyyyy", 0, 0)

            ' The clone's month matches the mask, so Le_RegINSS enables Exclui and reloads every
            ' interval of that month in sqIntervalo order.
            Le_RegINSS()

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)

            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

            ' The mask stays locked while a loaded month is shown; Limpa_Form unlocks it.
            mskDtReferencia.Enabled = False
            cmdINSSAnterior.Enabled = True

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            ' ReDim to 0 keeps only the unused element 0, which means zero intervals.
            ReDim locINSS(0)

            trgContribPrev.Rows = 0
            trgContribPrev.Refresh(0)
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            Limpa_Form()
            supVoltaCampo(mskDtReferencia)

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cmdPrimeiroINSS_Click()

        Try

            cmdPrimeiroINSS.Enabled = False

            ' Clearing the form first means that if no row is found, the form stays empty with the
            ' mask on glbDtRef.
            Limpa_Form()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Ascending order with TOP 1 returns the oldest month; this query uses
            ' glbDataBaseEmpresa, while the previous, next and last handlers query glbDatabase.
            If Not supCreateRecordset("SELECT TOP 1 * FROM INSS ORDER BY DtReferencia", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supVoltaCampo(mskDtReferencia)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdPrimeiroINSS.Enabled = True
                Exit Sub
            End If

            snpINSS = glbSnapShot.Clone
            glbSnapShot.Close()

            mskDtReferencia.Text = VB6Methods.Format6(snpINSS("DtReferencia").Value, "mmyyyy", 0, 0)

            Le_RegINSS()
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            mskDtReferencia.Enabled = False

            eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

            cmdPrimeiroINSS.Enabled = True

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cmdProximoINSS_Click()

        Try

            cmdProximoINSS.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            'Tratamento caso o usuário apague a data de referencia e volte clicar
            If mskDtReferencia.FormattedText = "" Then
                'Tratamento caso o usuário apague a data de referencia e volte clicar
                mskDtReferencia.Text = VB6Methods.Format6(glbDtRef, "MM/YYYY", 0, 0)
            End If

            'COPIA PARA O CampoTEXTO
            Dim CompareStr = mskDtReferencia.Text
            mskDtReferencia.Text = CompareStr

            ' Ascending order with TOP 1 and a strict > picks the month right after the mask's.
            If Not supCreateRecordset("SELECT TOP 1 * FROM INSS WHERE DtReferencia > #" & VB6Methods.Format6("01/" & mskDtReferencia.FormattedText, "mm/dd/yyyy", 0, 0) & "# ORDER BY DtReferencia ", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF() = True Then
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdProximoINSS.Enabled = True

                If mskDtReferencia.Enabled Then supVoltaCampo(mskDtReferencia)
                Exit Sub
            End If
            snpINSS = glbSnapShot.Clone
            glbSnapShot.Close()
            Limpa_Form()

            mskDtReferencia.Text = VB6Methods.Format6(snpINSS("DtReferencia").Value, "mmyyyy", 0, 0)

            Le_RegINSS()

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

            mskDtReferencia.Enabled = False
            cmdProximoINSS.Enabled = True


            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cmdUltimoINSS_Click()

        Try

            cmdUltimoINSS.Enabled = False

            Limpa_Form()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Descending order with TOP 1 returns the newest month.
            If Not supCreateRecordset("SELECT TOP 1 * FROM INSS ORDER BY DtReferencia DESC", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supVoltaCampo(mskDtReferencia)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdUltimoINSS.Enabled = True
                Exit Sub
            End If

            snpINSS = glbSnapShot.Clone
            glbSnapShot.Close()

            mskDtReferencia.Text = VB6Methods.Format6(snpINSS("DtReferencia").Value, "mmyyyy", 0, 0)

            Le_RegINSS()

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

            mskDtReferencia.Enabled = False
            cmdUltimoINSS.Enabled = True

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the current grid row by moving each later row up one place, recomputing each moved
    ''' row's start from the row before it, and then shrinking the array. Example: finals 1000, 2000
    ''' and 3000 with row 2 deleted leave finals 1000 and 3000, and the second start becomes
    ''' 1000.01. RowIndex 0 means no row is selected, and focus goes back to the mask.
    ''' </summary>
    Private Sub excluilinha()

        Dim i As Short

        If trgContribPrev.RowIndex > 0 Then
            For i = trgContribPrev.RowIndex + 1 To trgContribPrev.Rows
                locINSS(i - 1).campo4 = locINSS(i).campo4
                locINSS(i - 1).campo1 = locINSS(i).campo1
                locINSS(i - 1).campo2 = locINSS(i).campo2
                locINSS(i - 1).campo3 = locINSS(i).campo3
                ' i - 2 = 0 means the moved row became row 1, whose start is fixed at 0.01.
                If i - 2 = 0 Then
                    locINSS(i - 1).campo4 = "0.01"
                Else
                    ' With Option Strict Off, the campo1 text is converted to a number before 0.01
                    ' is added.
                    locINSS(i - 1).campo4 = locINSS(i - 2).campo1 + 0.01
                End If
            Next i

            ReDim Preserve locINSS(UBound(locINSS) - 1)
            ' Deleting the only remaining row adds a blank one in its place.
            If UBound(locINSS) = 0 Then
                Call IncluiNovaLinha()
            Else
                trgContribPrev.Rows = UBound(locINSS)
                trgContribPrev.Refresh(0)
            End If
        Else
            supVoltaCampo(mskDtReferencia)
        End If

    End Sub


    Public Sub Form_Load()

        Try

            'FIXAR TAMANHOS DOS CONTROLES
            ajustaPropriedadesPadrao(Form)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The grid has no data of its own; it reads every cell from locINSS through
            ' trgContribPrev_Fetch.
            ReDim locINSS(0)

            trgContribPrev.Rows = 0

            trgContribPrev.Refresh(0)

            Limpa_Form()

            mskDtReferencia.Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Appends one blank interval at the end of locINSS and grows the grid to match. When the
    ''' current grid row is beyond row 1, its start is the final value of the row before the current
    ''' row plus 1; otherwise it is the fixed text 0,01. The row events later rewrite starts as the
    ''' previous final value plus 0.01.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve locINSS(UBound(locINSS) + 1)

        If trgContribPrev.RowIndex > 1 Then
            locINSS(UBound(locINSS)).campo4 = VB6Methods.Str6(locINSS(trgContribPrev.RowIndex - 1).campo1 + 1)
        Else
            locINSS(UBound(locINSS)).campo4 = "0,01"
        End If
        trgContribPrev.Rows = UBound(locINSS)
        trgContribPrev.Refresh(0)

    End Sub
    ''' <summary>
    ''' Fills locINSS from the month held in snpINSS. If snpINSS is empty, it asks whether to copy
    ''' the previous month; on Yes it finds the latest earlier month, puts that month's rows in
    ''' snpINSS and runs the loop again, so those rows appear under the mask's month. On No, or when
    ''' there is no earlier month, it leaves a blank row.
    ''' </summary>
    Private Sub Le_RegINSS()

        Try

            Dim msTemp As String

            Dim i As Short
            Dim dblVigencia As Double

            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)

            ' The mask's month is saved here and written back at the end, because the loop may
            ' load rows that belong to another month.
            Dim var_DtReferencia = mskDtReferencia.FormattedText

            Me.mskDtReferencia.Text = var_DtReferencia

            ' Runs at most twice: once for the given rows or the copy question, and once more to
            ' load a copied month.
            Do While True


                If Not snpINSS.EOF Then

                    msTemp = VB6Methods.Format6(snpINSS("DtReferencia").Value, "mm/yyyy", 0, 0)
                    ' Exclui is enabled only when the rows belong to the mask's month; rows copied
                    ' from an earlier month leave it off.
                    If var_DtReferencia = msTemp Then
                        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                    End If
                    snpINSS.Close()

                    ' The incoming recordset may lack columns or intervals (mskDtReferencia_Leave
                    ' selects only the date), so all intervals of that month are fetched again in
                    ' sqIntervalo order.
                    glbSQL = "SELECT * FROM INSS WHERE INSS.DtReferencia = #" & VB6Methods.Format6("01/" & msTemp, "mm/dd/yyyy", 0, 0) & "# ORDER BY sqIntervalo"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpINSS) Then
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    If Not snpINSS.EOF Then


                        ' In DAO, RecordCount is complete only after MoveLast; MoveFirst then
                        ' returns to the first interval.
                        snpINSS.MoveLast(0)
                        snpINSS.MoveFirst()
                        ' Gives elements 1 to RecordCount, plus the unused element 0.
                        ReDim locINSS(snpINSS.RecordCount)
                        For i = 1 To snpINSS.RecordCount
                            locINSS(i).campo1 = VB6Methods.Format6(snpINSS("vlFinalIntervalo").Value, "0.00", 0, 0)
                            locINSS(i).campo2 = VB6Methods.Format6(snpINSS("PcEmpregado").Value, "0.00", 0, 0)
                            locINSS(i).campo3 = VB6Methods.Format6(snpINSS("pcIR").Value, "0.00", 0, 0)
                            If i = 1 Then
                                dblVigencia = 0.01
                            Else
                                ' e.g. a previous final value of 1000.00 gives a start value of
                                ' 1000.01.
                                dblVigencia = locINSS(i - 1).campo1 + 0.01
                            End If
                            locINSS(i).campo4 = VB6Methods.Format6(dblVigencia, "0.00", 0, 0)
                            snpINSS.MoveNext()
                        Next i
                        trgContribPrev.Rows = UBound(locINSS)
                        trgContribPrev.Refresh(0)
                    Else
                        Call IncluiNovaLinha()
                    End If

                    Call snpINSS.Close()

                    Exit Do
                End If

                ' Reached only when snpINSS is empty, that is, when the month has no saved
                ' intervals.
                snpINSS.Close()

                ' 36 asks a Yes/No question; any answer other than 6 (Yes) leaves one blank row
                ' when the grid is empty.
                If supFMsgBox("Deseja copiar os valores do mês anterior?", 36, 0) <> 6 Then

                    If trgContribPrev.Rows = 0 Then
                        Call IncluiNovaLinha()
                    End If

                    Exit Do
                End If

                ' max() always returns one row, and its value is Null when no earlier month
                ' exists.
                If Not supCreateRecordset("SELECT max(dtReferencia) as xdtReferencia FROM INSS WHERE " & "DtReferencia < #" & VB6Methods.Format6("01/" & var_DtReferencia, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If IsNull(glbSnapShot("xdtReferencia").Value) Then
                    Call IncluiNovaLinha()
                    glbSnapShot.Close()
                    ' This exit skips eSocial_Desabilita_Botoes_CalculoFechado and the final
                    ' rewrite of the mask.
                    Exit Sub
                End If

                Dim strSQLQuery As String
                ' This query has no ORDER BY; the next pass of the loop reloads the month ordered
                ' by sqIntervalo.
                strSQLQuery = "SELECT * FROM INSS WHERE " & "DtReferencia = #" & VB6Methods.Format6(glbSnapShot("xdtReferencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                Call glbSnapShot.Close()

                If Not supCreateRecordset(strSQLQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                ' The cloned rows feed the next pass of the loop, where their month differs from
                ' the mask's.
                snpINSS = glbSnapShot.Clone
                glbSnapShot.Close()

            Loop

            Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

            Me.mskDtReferencia.Text = var_DtReferencia

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Puts the form back in its entry state: no intervals, the mask on glbDtRef's month and
    ''' editable, and save and delete switched off.
    ''' </summary>
    Private Sub Limpa_Form()

        Try

            ReDim locINSS(0)

            trgContribPrev.Rows = 0

            trgContribPrev.Refresh(0)

            mskDtReferencia.Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False

            mskDtReferencia.Enabled = True

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskDtReferencia_Leave()
        Try
            'Quando o botão novo for pressionado, não deve ser feita a validação do campo

            If Form.ActiveControl6 Is cmdProximoINSS Then Exit Sub
            ' When focus moves to a navigation button, loading is skipped, because those handlers
            ' load their own month.
            If Form.ActiveControl6 Is cmdINSSAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdPrimeiroINSS Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoINSS Then Exit Sub

            ' An invalid field, an empty field or a bad month each stop here; of these three, only
            ' the bad month shows a message in this handler.
            If Not supValidaCampo(mskDtReferencia) Then Exit Sub
            If Not supCampoPreenchido(mskDtReferencia) Then Exit Sub

            If Not ValidaMesAno(mskDtReferencia.FormattedText) Then
                supSMsgBox("Data de referência do INSS inválida!", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskDtReferencia)
                Exit Sub
            End If


            ' Only whether rows exist matters here: snpINSS's EOF tells Le_RegINSS whether to load
            ' the month or offer to copy the previous one.
            If Not supCreateRecordset("SELECT DtReferencia FROM INSS WHERE DtReferencia = #" & VB6Methods.Format6("01/" & mskDtReferencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpINSS) Then
                Exit Sub
            End If

            Le_RegINSS()

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgContribPrev_CellChange()

        Try

            supTGCellChange(trgContribPrev)
            ' Column 1 shows the derived start value, so the cursor is moved to column 2.
            If trgContribPrev.ColumnIndex = 1 Then
                trgContribPrev.ColumnIndex = 2
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgContribPrev_Click()

        Try

            ' Same redirect as in trgContribPrev_CellChange: the start column is never left as the
            ' active column.
            Select Case trgContribPrev.ColumnIndex
                Case 1
                    trgContribPrev.ColumnIndex = 2
            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgContribPrev_ColumnChange()

        Try

            Dim dblVigencia As Double
            Dim lActualRow As Object

            lActualRow = trgContribPrev.RowIndex
            ' With the cursor in column 3, the current row's final value plus 0.01 becomes the
            ' next row's start; the last row has no next row and is skipped.
            If trgContribPrev.ColumnIndex = 3 Then
                If lActualRow < UBound(locINSS) Then
                    ' A non-numeric or empty final value leaves the next row's start unchanged.
                    If lActualRow > 0 And VB6Methods.IsNumeric6(locINSS(lActualRow).campo1) Then
                        dblVigencia = locINSS(lActualRow).campo1 + 0.01
                        locINSS(lActualRow + 1).campo4 = VB6Methods.Format6(dblVigencia, "0.00", 0, 0)
                        trgContribPrev.Refresh(0)
                    End If
                End If
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgContribPrev_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgContribPrev.Fetch

        Try

            ' Column map: 1 is the start (campo4), 2 the final value (campo1), 3 the employee rate
            ' (campo2), 4 the IR rate (campo3). Row indexes locINSS directly.
            Select Case col
                Case 1
                    Value = locINSS(Row).campo4
                Case 2
                    Value = locINSS(Row).campo1
                Case 3
                    Value = locINSS(Row).campo2
                Case 4
                    Value = locINSS(Row).campo3
            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgContribPrev_Enter()

        Try

            supTGGotFocus(trgContribPrev)

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgContribPrev_RowInsert(ByVal Row As Integer)

        Try

            ' Always appends at the end of locINSS, whatever Row holds.
            Call IncluiNovaLinha()

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgContribPrev_RowDelete(ByVal Row As Integer)

        Try

            ' Row deletion follows the Exclui button: when deletion is not allowed, the row stays.
            If Not (sbbButtonBar.Buttons.Item("Exclui").Enabled) Then
                Exit Sub
            End If

            Call excluilinha()

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgContribPrev_RowChange() Handles trgContribPrev.RowChange

        Try

            Dim dblVigencia As Double
            Dim lActualRow As Object

            ' On entering a row, its start is recomputed from the previous row's final value, or
            ' set to 0.01 for row 1.
            lActualRow = trgContribPrev.RowIndex
            If lActualRow > 0 Then
                If lActualRow = 1 Then
                    dblVigencia = 0.01
                Else
                    dblVigencia = locINSS(lActualRow - 1).campo1 + 0.01
                End If
                locINSS(lActualRow).campo4 = VB6Methods.Format6(dblVigencia, "0.00", 0, 0)
                trgContribPrev.Refresh(0)
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgContribPrev_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgContribPrev.CellValidate

        Try

            Dim dblVigencia As Double

            If Not supValidaCampo(trgContribPrev) Then Exit Sub

            Select Case col
                Case 2
                    ' The formatted value is stored before the checks, so it stays in locINSS even
                    ' when Cancel is set.
                    locINSS(Row).campo1 = VB6Methods.Format6(Value, "0.00", 0, 0)
                    If Value <> "" Then
                        ' The final value must exceed this row's start; e.g. a start of 1000.01
                        ' rejects 1000.00.
                        If CDbl(Value) <= locINSS(Row).campo4 Then
                            supSMsgBox("O valor final deve ser maior do que o valor inicial!", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            If Row <> 1 Then
                                ' It also may not fall below the previous row's final value.
                                If CDbl(Value) < locINSS(Row - 1).campo1 Then
                                    supSMsgBox("O valor final deve ser maior do que o valor anterior!", MsgBoxStyle.Exclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                            If Row < UBound(locINSS) Then
                                If locINSS(Row + 1).campo1 <> "" Then
                                    ' It must leave room for the next row: with a next final value
                                    ' of 3000.00, the largest accepted value is 2999.98.
                                    If CDbl(Value) > CDbl(locINSS(Row + 1).campo1) - 0.02 Then
                                        supSMsgBox("O valor final deve ser menor que o próximo valor!", MsgBoxStyle.Exclamation)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                    ' Unless the value is exactly 0.01 below the next final value,
                                    ' the next row's start is moved to value + 0.01; e.g. 2999.98
                                    ' gives 2999.99.
                                    If CDbl(Value) <> CDbl(locINSS(Row + 1).campo1) - 0.01 Then
                                        locINSS(Row + 1).campo4 = CDbl(Value) + 0.01
                                        trgContribPrev.Refresh(0)
                                    End If
                                End If
                            End If

                            ' The row's own start is rewritten from the previous final value,
                            ' which keeps the intervals contiguous.
                            If Row = 1 Then
                                dblVigencia = 0.01
                            Else
                                dblVigencia = locINSS(Row - 1).campo1 + 0.01
                            End If
                            locINSS(Row).campo4 = VB6Methods.Format6(dblVigencia, "0.00", 0, 0)

                            trgContribPrev.Refresh(0)
                        End If
                    End If
                ' The rate columns are only formatted to two decimals; no range check is made on
                ' them.
                Case 3
                    locINSS(Row).campo2 = VB6Methods.Format6(Value, "0.00", 0, 0)
                Case 4
                    locINSS(Row).campo3 = VB6Methods.Format6(Value, "0.00", 0, 0)
            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
