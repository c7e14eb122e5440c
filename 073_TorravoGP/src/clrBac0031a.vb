' Runs a one-time update that recomputes the value fields of selected previous-year
' FichaFinanceira entries from the IR table, after the user confirms. Form_Load tags the form, and
' Form_Paint uses that tag once to fire cmdGrava_Click. The click runs Atualiza and then closes
' the form. Queries share the glbSQL string and the glbSnapShot recordset, so each recordset is
' closed before the next query reuses them; snpWork holds the outer list of entries while inner
' lookups use glbSnapShot.
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports GP.Comum
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods

Public Class clrBac0031a
    Inherits SULibrary.SUControlador

#Region "Declarações"

    ''' <summary>
    ''' Button whose Click handler runs the whole process; Form_Paint also calls that handler
    ''' directly on the first paint.
    ''' </summary>
    Public WithEvents cmdGrava As ISUCommandButton

#End Region

#Region "Construtor"

    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Updates vlIntegral and vlMensal on matching entries, but only after checking that the IR
    ''' table for cdTabelaIr 1 exists for all twelve months of the reference period. If any month is
    ''' missing, it cancels without writing anything.
    ''' </summary>
    Private Sub Atualiza()

        ' Left at its default 0 unless a month's IR table is missing; -1 then blocks the update.
        Dim wkSemFicha As Short

        ' Holds -1 (True) when the company's tpRegimeIR is "C". In that case entries are selected
        ' by payment date and the month window shifts back by one.
        Dim wkSalta As Short
        Dim wkMes As Short

        wkSalta = 0
        glbSQL = "Select tpRegimeIR from Empresa"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
        If Not glbSnapShot.EOF Then
            If glbSnapShot("tpRegimeIR").Value = "C" Then
                wkSalta = -1
            End If
        End If
        glbSnapShot.Close()

        glbSQL = "Select Funcionario.cdTabelaIR, FichaFinanceira.* " _
              & "from FichaFinanceira,Funcionario "

        ' Picks entries from the year before glbDtRef, e.g. reference 2024 gives 2023, by payment
        ' date or by competence date.
        If wkSalta Then
            glbSQL = glbSQL _
                    & " where (year(dtpagamento) = " & CStr(DateAndTime.Year(CDate(glbDtRef)) - 1)
        Else
            glbSQL = glbSQL _
                    & " where (year(dtCompetencia) = " & CStr(DateAndTime.Year(CDate(glbDtRef)) - 1)
        End If
        glbSQL = glbSQL _
                & " and tpCalculo = 9"
        glbSQL = glbSQL _
                & " and cdVerba = 1158"
        ' Only unrevised ('B') entries whose vlMensal is still 0 are picked up, so entries already
        ' filled in here are not selected on a second run.
        glbSQL = glbSQL _
              & " AND inRetificacao = 'B')  and vlMensal = 0"

        glbSQL = glbSQL _
                & " and Funcionario.cdMatricula = FichaFinanceira.cdMatricula"
        glbSQL = glbSQL _
                & " and Funcionario.sqContrato = FichaFinanceira.sqContrato"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then Exit Sub
        ' The table check runs only when there is at least one entry; with none, both the check
        ' and the update loop are skipped.
        If Not snpWork.EOF Then

            For wkMes = 1 To 12

                glbSQL = "Select * from IR"
                glbSQL = glbSQL _
                      & " where cdTabelaIr = 1"

                ' With the shifted window and reference year 2024, wkMes 1 checks 12/2022 and
                ' wkMes 2..12 check 01/2023..11/2023. Otherwise wkMes 1..12 check
                ' 01/2023..12/2023.
                If wkSalta Then
                    If wkMes = 1 Then
                        glbSQL = glbSQL _
                              & "   and year(DtReferencia) = " & CStr(DateAndTime.Year(CDate(glbDtRef)) - 2)
                        glbSQL = glbSQL _
                              & "   and month(DtReferencia) = " & CStr(wkMes + 11)
                    Else
                        glbSQL = glbSQL _
                              & "   and year(DtReferencia) = " & CStr(DateAndTime.Year(CDate(glbDtRef)) - 1)
                        glbSQL = glbSQL _
                              & "   and month(DtReferencia) = " & CStr(wkMes - 1)
                    End If
                Else
                    glbSQL = glbSQL _
                          & "   and year(DtReferencia) = " & CStr(DateAndTime.Year(CDate(glbDtRef)) - 1)
                    glbSQL = glbSQL _
                          & "   and month(DtReferencia) = " & CStr(wkMes)
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
                If glbSnapShot.EOF Then
                    If wkSalta Then
                        If wkMes = 1 Then
                            supSMsgBox("Falta Tabela do IR do Mês " & Format6(wkMes + 11, "00", 0, 0) & "/" & CStr(DateAndTime.Year(CDate(glbDtRef)) - 2), 48)
                        Else
                            supSMsgBox("Falta Tabela do IR do Mês " & Format6(wkMes - 1, "00", 0, 0) & "/" & CStr(DateAndTime.Year(CDate(glbDtRef)) - 1), 48)
                        End If
                    Else
                        supSMsgBox("Falta Tabela do IR do Mês " & Format6(wkMes, "00", 0, 0) & "/" & CStr(DateAndTime.Year(CDate(glbDtRef)) - 1), 48)
                    End If
                    ' The loop keeps going after a gap, so every missing month is reported before
                    ' the cancel.
                    wkSemFicha = -1
                End If
                glbSnapShot.Close()
            Next wkMes

        End If

        If wkSemFicha = -1 Then
            snpWork.Close()
            supSMsgBox("Atualização Cancelada", 48)
            Exit Sub
        End If

        ' Called before the loop so that GlbDtNBCASP can serve as the cutoff date in the
        ' comparison below.
        subBuscaDtNbcasp()

        Do While Not snpWork.EOF

            'Verificar se a Ficha é Intelir e não NBCASP
            If (Format6(snpWork("DtCompetencia").Value, "yyyymm", 0, 0) < Format6(GlbDtNBCASP, "yyyymm", 0, 0)) Then


                glbSQL = "Select * from IR"
                glbSQL = glbSQL _
                      & " where cdTabelaIr =" & snpWork("cdTabelaIR").Value
                ' Looks up the employee's own IR table row for the first day of the entry's
                ' payment month, built as dd/mm text and then rewritten in mm/dd/yyyy between #
                ' delimiters.
                glbSQL = glbSQL _
                      & "   and DtReferencia = #" & Format6("01" & "/" & Format6(snpWork("DtPagamento").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub

                ' A non-numeric vlComplemento skips the update, but the lookup recordset is still
                ' closed below.
                If IsNumeric6(snpWork("vlComplemento").Value) Then

                    If Not glbSnapShot.EOF Then

                        glbSQL = "UPDATE FichaFinanceira SET "
                        ' The same product goes into both fields. For example, vlComplemento 2 and
                        ' vlDependente 189.59 give 379.18, written in American decimal format so
                        ' that the SQL uses a dot.
                        glbSQL = glbSQL _
                              & " vlIntegral = " _
                              & supConverteNumeroFormatoAmericano(Val(snpWork("vlComplemento").Value) * glbSnapShot("vlDependente").Value) & ", "
                        glbSQL = glbSQL _
                              & " vlMensal =" _
                              & supConverteNumeroFormatoAmericano(Val(snpWork("vlComplemento").Value) * glbSnapShot("vlDependente").Value)
                        'vlComplemento é campo auxiliar não considera a quantidade
                        glbSQL = glbSQL _
                              & " WHERE cdMatricula = " & snpWork("cdMatricula").Value
                        glbSQL = glbSQL _
                              & " AND sqContrato = " & snpWork("sqContrato").Value
                        glbSQL = glbSQL _
                              & " AND dtCompetencia = #" & Format6(snpWork("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL _
                              & " AND tpCalculo = " & snpWork("tpCalculo").Value
                        glbSQL = glbSQL _
                              & " AND sqHabilitacao = " & snpWork("sqHabilitacao").Value
                        glbSQL = glbSQL _
                              & " AND cdVerba = " & snpWork("cdverba").Value
                        glbSQL = glbSQL _
                              & " AND inRetificacao = 'B'"

                        ' Passes mode 4 for this UPDATE statement, while the reads above use mode
                        ' 2.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub

                    End If

                End If
                glbSnapShot.Close()

            End If
            snpWork.MoveNext()

        Loop

        snpWork.Close()

    End Sub

    ''' <summary>
    ''' Returns one numeric field of a single financial entry, chosen by PTipoValor (QI, QM, VI, VM
    ''' or BC). It returns 0 when no row matches, when the code is not one of these, or when the
    ''' query cannot be opened.
    ''' </summary>
    Private Function BuscaValorFicha(pInRetificacao, _
                                     PTipoValor, _
                                     PcdMatricula, _
                                     PsqContrato, _
                                     PData, _
                                     PtpCalculo, _
                                     PsqHabilitacao, _
                                     PVerba, _
                                     PFicha) As Double

        'Busca Valor da Lançado na Ficha

        BuscaValorFicha = 0

        ' Moves the date to the first day of its month, because entries are keyed by competence
        ' month.
        PData = Format6("01/" & Month(CDate(PData)) & "/" & Year(CDate(PData)), "dd/mm/yyyy", 0, 0)

        ' For a "W" record whose tpCalculo is not 10, months before the one preceding
        ' glcDataCalculo are read from FichaFinanceira, and later months from FichaFinanceiraWork.
        ' With glcDataCalculo in 03/2024, 2024/01 reads FichaFinanceira and 2024/02 reads the Work
        ' table.
        If PFicha = "W" And PtpCalculo <> 10 Then
            'Calculo na Work
            If Format6(PData, "yyyy/mm", 0, 0) < Format6(DateAdd6("m", -1, glcDataCalculo), "yyyy/mm", 0, 0) Then
                glbSQL = "Select vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal from FichaFinanceira "
            Else
                glbSQL = "Select vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal from FichaFinanceiraWork "
            End If

        Else
            'Calculo não esta na Work
            glbSQL = "Select vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal from FichaFinanceira "
        End If
        glbSQL = glbSQL _
                  & " Where (cdMatricula = " & PcdMatricula
        glbSQL = glbSQL _
                & "    and sqContrato = " & PsqContrato & ")"
        glbSQL = glbSQL _
                & "   and dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL _
               & "   and (tpCalculo = " & PtpCalculo _
               & " and sqHabilitacao = " & PsqHabilitacao & ")"
        glbSQL = glbSQL _
               & "   and cdVerba = " & PVerba _
               & " and inRetificacao = '" & pInRetificacao & "'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Function
        If Not glbSnapShot.EOF Then
            Select Case PTipoValor
                Case "QI"
                    BuscaValorFicha = glbSnapShot("QtIntegral").Value
                Case "QM"
                    BuscaValorFicha = glbSnapShot("QtMensal").Value
                Case "VI"
                    BuscaValorFicha = glbSnapShot("VlIntegral").Value
                Case "VM"
                    BuscaValorFicha = glbSnapShot("VlMensal").Value
                Case "BC"
                    BuscaValorFicha = glbSnapShot("vlBaseCalculo").Value
            End Select
        End If
        glbSnapShot.Close()

    End Function

#End Region

#Region "Eventos Controladores"

    ''' <summary>
    ''' Drives the process: it confirms with the user, runs Atualiza, and always shows the end
    ''' message and closes the form, whether or not the user said yes.
    ''' </summary>
    Public Sub cmdGrava_Click()
        On Error GoTo Erro

        ' Lets pending events run first. The handler then continues only when cmdGrava is the
        ' active control, so the automatic call from Form_Paint depends on that focus.
        DoEvents6()
        If Me.Form.ActiveControl6 IsNot cmdGrava Then Exit Sub
        ' Hides the button so that the process cannot be started a second time while it runs.
        cmdGrava.Visible = False

        ' 36 is Yes/No buttons plus the question icon.
        If supFMsgBox("Confirma Atualização", 36, 0) = MsgBoxResult.Yes Then 'vbyes
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call Atualiza()

        End If

        supSMsgBox("Fim do Processo", 48)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Call InstanciaProgressoDestroi()
        supFechaForm()
        Exit Sub

Erro:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' The value returned by supVerificaErro decides the outcome: 1 retries the failing
        ' statement, 2 clears the form and closes file number 1, and anything else simply leaves.
        Select Case supVerificaErro(Err)
            Case 1 'Constants.vbRetry
                Resume
            Case 2 'Constants.vbCancel
                supLimpaForm(Me.Form)
                FileClose6(1)
                Exit Sub
            Case Else
                Exit Sub
        End Select

        supTrataErro(Err, Nothing)

    End Sub

    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            supForm_KeyDown(KeyCode, Shift, Me.Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On desktop, places the form near the top-left corner. It sets the "#INICIO#" tag that
    ''' Form_Paint looks for to start the process.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me.Form)
            If supAmbienteDesktop() Then
                CObj(Me.Form).Top = 1
                CObj(Me.Form).Left = 25
            End If
            Me.Form.Tag = "#INICIO#"
            supTornaLabelTransparente(Me.Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Paint()
        Try
            ' The tag is cleared before acting, so later repaints do not start the update again.
            If Me.Form.Tag = "#INICIO#" Then
                Me.Form.Tag = ""
                If supAmbienteDesktop() Then
                    ' On desktop, the click is queued with BeginInvoke so that it runs after the
                    ' current paint finishes, instead of inside the paint handler.
                    CObj(Me.Form).BeginInvoke(Sub() cmdGrava_Click())
                Else
                    cmdGrava_Click()
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

End Class
