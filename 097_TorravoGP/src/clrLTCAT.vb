' Maintains an employee's exposure periods in PppLtcat and their EPI questionnaire answers in
' PppEPIQuestionario, using a grid backed by the 1-based array glfMovimento (index 0 is never
' used). When the employee selector raises AposSelecaoCompleta, ReabreArquivo loads the rows into
' glfMovimento and glbSelecaoEPI. The grid reads cells through trgMovimento_fetch and writes edits
' back through trgMovimento_CellValidate. Grava validates every row, then runs one transaction
' that deletes and reinserts all rows for the matricula/contract pair, rolling back if any
' inserted row has no questionnaire entry. Exclui deletes both tables. Limpa_form resets the
' arrays and buttons and runs once on the first Paint.
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports GP.Comum
Imports SulLibrary
Imports VBLibrary
Imports VBLibrary.VB6
Imports SUControls

Partial Public Class clrLTCAT
    Inherits SUControlador

    ''' <summary>
    ''' Set in Form_Load and cleared on the first Form_Paint, so Limpa_form runs exactly once when
    ''' the form is first drawn.
    ''' </summary>
    Private glfPrimeiraVez As Boolean
    ''' <summary>
    ''' Grid rows, indexed 1..UBound with an unused slot 0. campo1 is the start date, campo2 the end
    ''' date, campo3 the exposure type label, campo4 the agent, campo5 the intensity, campo6 the
    ''' technique, campo7 and campo8 the EPC and EPI S/N flags, campo9 the certificate, campo11 the
    ''' sequence number and campo15 dsAposentadoriaEspecial. Grid column numbers do not match campo
    ''' numbers; see trgMovimento_fetch.
    ''' </summary>
    Dim glfMovimento() As typQualquer
    ''' <summary>
    ''' Declared WithEvents so SelecaoFuncionario_AposSelecaoCompleta can handle the selector's
    ''' completion event and reload the grid.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    ''' <summary>
    ''' Returns True when PppLtcat has a row for the current glbCdMatricula/glbSqContrato and the
    ''' given sequence. Only whether the row exists decides the result; the value of inProtecaoEPI
    ''' is not looked at. Grava calls this after reinserting the LTCAT rows, so the globals must
    ''' already be set.
    ''' </summary>
    Public Function funTemProtecaoEPI(nrSequencia As Short) As Boolean
        Dim sql As String
        sql = "SELECT inProtecaoEPI 
            FROM PppLtcat 
            WHERE CdMatricula = " & glbCdMatricula & "
                AND SqContrato = " & glbSqContrato & "
                AND nrSequencia = " & nrSequencia

        ' If the query cannot be opened, the answer is False, and Grava then skips that
        ' questionnaire entry.
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpWork) Then
            funTemProtecaoEPI = False
            Exit Function
        End If

        Try
            If Not snpWork.EOF Then
                funTemProtecaoEPI = True
            Else
                funTemProtecaoEPI = False
            End If
        Finally
            ' Closes the shared snpWork recordset on both the True and the False path, so later
            ' queries can reuse it.
            snpWork.Close()
        End Try
    End Function

    ''' <summary>
    ''' Formats the date as year and month and compares the result with 175302. For example,
    ''' 15/03/2020 gives 202003 and passes, while 10/01/1753 gives 175301 and fails.
    ''' </summary>
    Private Function funVerificaDataLimite(parDataInformada As String) As Boolean
        Return VB6Methods.Format6(parDataInformada, "yyyymm", 0, 0) >= 175302
    End Function

    ''' <summary>
    ''' True when the typed employee/contract was admitted on or before the given date. The
    ''' parameter is ByRef, so the caller's variable comes back in month-day-year form.
    ''' </summary>
    Private Function funVerificaSeDataInformadaMaiorQueDataAdmissao(ByRef parDataInformada As String) As Boolean
        ' Text that is not a date fails at once, without a query.
        If Not VB6Methods.IsDate6(parDataInformada) Then
            funVerificaSeDataInformadaMaiorQueDataAdmissao = False
            Exit Function
        End If

        ' The date is rewritten in the MM-DD-YYYY order used in the quoted SQL literal below, and
        ' the caller sees this change.
        parDataInformada = VB6Methods.Format6(parDataInformada, "MM-DD-YYYY", 0, 0)

        Dim sql As String
        ' Uses the text boxes rather than the globals: Val of the matricula with dashes removed
        ' (for example "12345-6" becomes 123456) and Val of the contract.
        sql = String.Format("SELECT 
                dtAdmissao  
            FROM FUNCIONARIO 
            WHERE cdMatricula = {0}
                AND sqContrato = {1}
                AND dtAdmissao <= '{2}'",
                CStr(Val(Replace(txtCdMatricula.Text, "-", ""))),
                CStr(Val(mskSqContrato.Text)),
                parDataInformada)

        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpWork) Then
            funVerificaSeDataInformadaMaiorQueDataAdmissao = False
            Exit Function
        End If

        Try
            If Not snpWork.EOF Then
                funVerificaSeDataInformadaMaiorQueDataAdmissao = True
            Else
                funVerificaSeDataInformadaMaiorQueDataAdmissao = False
            End If
        Finally
            snpWork.Close()
        End Try
    End Function

    ''' <summary>
    ''' Fills the EPC flag (campo7, grid column 8) of the current row from the work location in the
    ''' payroll header of a matching competence month. It is called when the cursor enters column 3,
    ''' right after the end date in column 2 has been edited.
    ''' </summary>
    Private Sub subPreencheCampoProtecaoEficazEPC()
        Dim lngLinha As Integer
        Dim strDataCompetencia As String
        Dim rst As DAORecordset

        strDataCompetencia = ""
        Try
            lngLinha = trgMovimento.RowIndex
            ' Reads the current row's end date through the grid fetch routine, which is the same
            ' path the grid itself uses.
            trgMovimento_fetch(lngLinha, 2, strDataCompetencia)
            If strDataCompetencia <> "" Then
                ' Keeps the last seven characters (month/year) and prefixes day 01. For example,
                ' "15/06/2022" becomes "06/2022" and then "01/06/2022".
                strDataCompetencia = Right(strDataCompetencia, 7)
                strDataCompetencia = "01" & "/" & strDataCompetencia
            End If
            ' A competence on or after glbDtRef is replaced by glbDtRef. Both sides are compared
            ' as YYYYMMDD strings.
            If VB6Methods.Format6(strDataCompetencia, "YYYYMMDD", 0, 0) >= VB6Methods.Format6((glbDtRef), "YYYYMMDD", 0, 0) Then
                strDataCompetencia = glbDtRef
            End If
            ' Unless glbDtRef replaced it, an open or invalid end date leaves the method without
            ' touching the row.
            If Not VB6Methods.IsDate6(strDataCompetencia) Then
                Exit Sub
            End If
            Dim sql As String
            ' utilizaEPC equal to 35003 is reported as 'S' and anything else as 'N'. Sorting by
            ' tpRegistro descending lets the first row read below decide the flag.
            sql = String.Format("SELECT 
                    CASE l.utilizaEPC
                        WHEN 35003 THEN 'S' 
                        ELSE 'N'  
                    END AS protecaoEficazEpc 
                FROM FichaFinanceiraHeader FFH 
                LEFT JOIN LOCAL L 
                    ON L.cdLocal = FFH.cdLocalTrabalho 
                WHERE FFH.cdMatricula = {0}
                    AND FFH.sqContrato = {1}
                    AND dtCompetencia = #{2}#
                ORDER BY tpRegistro DESC",
                CStr(Val(Replace(txtCdMatricula.Text, "-", ""))),
                CStr(Val(mskSqContrato.Text)),
                VB6Methods.Format6(strDataCompetencia, "mm/dd/yyyy", 0, 0))

            ' If the query fails, the row keeps its current EPC flag.
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rst) Then
                Exit Sub
            End If

            ' With no payroll header for that month, the flag is set to empty instead of 'N'.
            If Not rst.EOF Then
                glfMovimento(trgMovimento.RowIndex).campo7 = rst("protecaoEficazEpc").Value
            Else
                glfMovimento(trgMovimento.RowIndex).campo7 = ""
            End If
            ' Redraws only the current row so the new flag shows in column 8.
            trgMovimento.Refresh(trgMovimento.RowIndex)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' rst stays Nothing if the method exits before the query opens, so it is closed only
            ' when it was assigned.
            If rst IsNot Nothing Then
                rst.Close()
            End If
        End Try
    End Sub

#Region "Novo processo de controle de formulários"

    'Suporte da propriedade Form para a classe clrLTCAT
    Public Sub New(parForm As ISUForm)
        ' Passes the form to the SUControlador base, which exposes the form's controls used
        ' throughout this class.
        MyBase.New(parForm)
    End Sub

    ' Evento Form_QueryUnload
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            ' Disables Grava while the form is unloading.
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' Evento sbbButtonBar_Exclui
    Public Sub sbbButtonBar_Exclui()
        ' Deletes every LTCAT period and questionnaire answer for the employee/contract in one
        ' transaction, after confirmation and permission checks.
        Try

            If supConfirmaExclusao() = False Then
                Exit Sub
            End If

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                Exit Sub
            End If

            If InStr(txtCdMatricula.Text, "-") Then
                ' InStr is nonzero when a dash exists. Drops the last two characters and
                ' re-appends the final one, which removes the separator before the check digit.
                ' For example, "12345-6" becomes "12345" & "6" = "123456", and CDbl strips leading
                ' zeros.
                glbCdMatricula = CStr(CDbl(Trim(Mid(txtCdMatricula.Text, 1, VB6Methods.Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, VB6Methods.Len6(txtCdMatricula.Text), 1))))
            Else
                glbCdMatricula = CStr(CDbl(Trim(txtCdMatricula.Text)))
            End If

            ' The contract is taken from the masked box as typed; it goes straight into the WHERE
            ' clauses below.
            glbSqContrato = mskSqContrato.Text

            ' Both deletes share one transaction, so a failure in either one undoes both.
            supBeginTrans()
            Try


                'exclui PPP LTCAT
                Dim strSql As String
                strSql = String.Format("DELETE FROM PppLtcat WHERE CdMatricula = {0} AND SqContrato = {1}",
                                       glbCdMatricula,
                                       glbSqContrato)
                ' TipoRecordset.Execucao runs the statement without returning rows. A False result
                ' rolls back and leaves the form as it is.
                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                'exclui PppEPIQuestionario
                strSql = String.Format("DELETE FROM PppEPIQuestionario WHERE cdMatricula = {0} AND sqContrato = {1}",
                                       glbCdMatricula,
                                       glbSqContrato)
                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' The log entry is written before the commit, so it belongs to the same
                ' transaction.
                supLogAtualizacao(sbbButtonBar.Menu, String.Format("EXC PPP LTCAT - Matrícula: {0}; Contrato: {1}", glbCdMatricula, glbSqContrato))
                supCommitTrans()

            Catch exx As Exception
                supRollback()
                Throw
            End Try
            ' The form is cleared only after a successful commit.
            supLimpaForm(Me.Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' Evento sbbButtonBar_Grava
    Public Sub sbbButtonBar_Grava()

        Dim x As Short, w As Short
        Dim intVerAcao As Short
        Dim strSql As String
        Dim blnEPISelecionado As Boolean

        Try
            'verifica se existe mais de 1 período sem data Até
            intVerAcao = 0
            For x = 1 To VB6ArrayMethods.UBound6(glfMovimento, 1)
                If VB6ArrayMethods.UBound6(glfMovimento, 1) = 1 OrElse Trim(glfMovimento(x).campo1) = "" Then
                    Exit For
                End If
                If Trim(glfMovimento(x).campo2) = "" Then
                    intVerAcao = intVerAcao + 1
                End If
            Next

            Dim lngLinha As Short
            ' Finds the first row with an empty end date so the cursor can be placed there if the
            ' save is refused.
            For x = 1 To VB6ArrayMethods.UBound6(glfMovimento, 1)
                If Trim(glfMovimento(x).campo2) = "" Then
                    lngLinha = x
                    Exit For
                End If
            Next

            If intVerAcao > 1 Then
                supSMsgBox("Existe mais de 1 período sem data Até informada!", vbExclamation)
                ' Resynchronises the grid's row count with the array before moving focus, keeping
                ' Rows equal to UBound(glfMovimento).
                trgMovimento.Rows = VB6ArrayMethods.UBound6(glfMovimento, 1)
                trgMovimento.Refresh(0)
                trgMovimento.RowIndex = lngLinha
                trgMovimento.ColumnIndex = 2
                supVoltaCampo(trgMovimento)
                Exit Sub
            End If

            'verificar tipo de exposição
            For x = 1 To VB6ArrayMethods.UBound6(glfMovimento, 1)
                If glfMovimento(x).campo1 = "" Then
                    Exit For
                End If

                If Trim(glfMovimento(x).campo3) = "" Then
                    supSMsgBox("Informe o tipo de exposição!", vbExclamation)
                    trgMovimento.Rows = VB6ArrayMethods.UBound6(glfMovimento, 1)
                    trgMovimento.Refresh(0)
                    trgMovimento.RowIndex = x
                    trgMovimento.ColumnIndex = 3
                    supVoltaCampo(trgMovimento)
                    Exit Sub
                End If

                'validação dos tipos
                If UCase(Trim(Mid(glfMovimento(x).campo3, 1, 1))) <> "F" AndAlso
                       UCase(Trim(Mid(glfMovimento(x).campo3, 1, 1))) <> "Q" AndAlso _
                       UCase(Trim(Mid(glfMovimento(x).campo3, 1, 1))) <> "B" AndAlso
                       UCase(Trim(Mid(glfMovimento(x).campo3, 1, 1))) <> "E" AndAlso
                       UCase(Trim(Mid(glfMovimento(x).campo3, 1, 1))) <> "N" AndAlso
                       UCase(Trim(Mid(glfMovimento(x).campo3, 1, 1))) <> "M" Then

                    supSMsgBox("Tipo exposição inválido!", vbExclamation)
                    trgMovimento.Rows = VB6ArrayMethods.UBound6(glfMovimento, 1)
                    trgMovimento.Refresh(0)
                    trgMovimento.RowIndex = x
                    trgMovimento.ColumnIndex = 3
                    supVoltaCampo(trgMovimento)
                    Exit Sub

                End If

                If Trim(glfMovimento(x).campo6) = "" Then
                    supSMsgBox("Informe a técnica utilizada.", vbExclamation)
                    trgMovimento.Rows = VB6ArrayMethods.UBound6(glfMovimento, 1)
                    trgMovimento.Refresh(0)
                    trgMovimento.RowIndex = x
                    trgMovimento.ColumnIndex = 7
                    supVoltaCampo(trgMovimento)
                    Exit Sub
                End If

            Next

            ' Permission is checked only after all rows pass validation.
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                Exit Sub
            End If

            ' Same matricula parsing as in Exclui: the dash before the last digit is removed, then
            ' the value goes through CDbl.
            If InStr(txtCdMatricula.Text, "-") Then
                glbCdMatricula = CStr(CDbl(Trim(Mid(txtCdMatricula.Text, 1, VB6Methods.Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, VB6Methods.Len6(txtCdMatricula.Text), 1))))
            Else
                glbCdMatricula = CStr(CDbl(Trim(txtCdMatricula.Text)))
            End If

            glbSqContrato = mskSqContrato.Text


            ' Rewrites the employee's data completely: delete all PppLtcat rows, insert each grid
            ' row, then delete and reinsert the questionnaire. Everything runs in one transaction.
            supBeginTrans()
            Try

                strSql = String.Format("DELETE FROM PppLtcat WHERE CdMatricula = {0} AND SqContrato = {1}",
                    glbCdMatricula,
                    glbSqContrato)

                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                'deleta os que não foram informados a data
                'no for acima foi verificado se existe mais de 1 período sem data como o delete
                'esta antes não haverá problema nenhum
                For x = 1 To VB6ArrayMethods.UBound6(glfMovimento, 1)
                    w = 1
                    ' Rows with an empty start date are skipped rather than ending the loop, so a
                    ' blank row in the middle does not stop later rows from being saved.
                    If Trim(glfMovimento(x).campo1) <> "" Then


                        'gravar os LTCATs informados
                        strSql = "INSERT INTO PppLtcat ("
                        strSql = strSql & "CdMatricula, "
                        strSql = strSql & "sqContrato, "
                        strSql = strSql & "DtInicio, "
                        strSql = strSql & "DtFim, "
                        strSql = strSql & "dsAgente, "
                        strSql = strSql & "DsIntensidade,"
                        strSql = strSql & "dsTecnica,"
                        strSql = strSql & "cdTipoExposicao,"
                        strSql = strSql & "inProtecaoEPC, "
                        strSql = strSql & "inProtecaoEPI, "
                        strSql = strSql & "nrCertificado, "
                        strSql = strSql & "dsAposentadoriaEspecial, "
                        strSql = strSql & "nrSequencia"
                        strSql = strSql & ")"
                        strSql = strSql & "VALUES ("

                        strSql = strSql & glbCdMatricula
                        strSql = strSql & ", " & glbSqContrato
                        ' Dates are written as #mm/dd/yyyy# literals. An end date that is not a
                        ' valid date is stored as NULL, meaning the period is open.
                        strSql = strSql & ",#" & VB6Methods.Format6(glfMovimento(x).campo1, "mm/dd/yyyy", 0, 0) & "#"

                        If VB6Methods.IsDate6(glfMovimento(x).campo2) Then
                            strSql = strSql & ",#" & VB6Methods.Format6(glfMovimento(x).campo2, "mm/dd/yyyy", 0, 0) & "#"
                        Else
                            strSql = strSql & ",NULL"
                        End If

                        ' Agent, intensity and technique are wrapped in double quotes after
                        ' supDuplicaAspas has been applied to them.
                        strSql = strSql & ", " & Chr(34) & supDuplicaAspas(TrataNulo(glfMovimento(x).campo4, "S")) & Chr(34)
                        strSql = strSql & ", " & Chr(34) & supDuplicaAspas(TrataNulo(glfMovimento(x).campo5, "S")) & Chr(34)
                        strSql = strSql & ", " & Chr(34) & supDuplicaAspas(TrataNulo(glfMovimento(x).campo6, "S")) & Chr(34)
                        ' Maps the first letter of the type label to its code: F=1, Q=2, B=3, E=4,
                        ' M=5, N=6, and 0 for anything else. ReabreArquivo maps these codes back
                        ' to labels that start with the same letters.
                        If UCase(Trim(Mid(glfMovimento(x).campo3, 1, 1))) = "F" Then
                            strSql = strSql & ",1 "
                        ElseIf UCase(Trim(Mid(glfMovimento(x).campo3, 1, 1))) = "Q" Then
                            strSql = strSql & ",2 "
                        ElseIf UCase(Trim(Mid(glfMovimento(x).campo3, 1, 1))) = "B" Then
                            strSql = strSql & ",3 "
                        ElseIf UCase(Trim(Mid(glfMovimento(x).campo3, 1, 1))) = "E" Then
                            strSql = strSql & ",4 "
                        ElseIf UCase(Trim(Mid(glfMovimento(x).campo3, 1, 1))) = "M" Then
                            strSql = strSql & ",5 "
                        ElseIf UCase(Trim(Mid(glfMovimento(x).campo3, 1, 1))) = "N" Then
                            strSql = strSql & ",6 "
                        Else
                            strSql = strSql & ",0 "
                        End If

                        ' An "S" flag is stored as -1 and anything else as 0. ReabreArquivo reads
                        ' -1 back as "S".
                        strSql = strSql & ", " & If(Trim(Mid(UCase(glfMovimento(x).campo7), 1, 1)) = "S", "-1", "0")
                        strSql = strSql & ", " & If(Trim(Mid(UCase(glfMovimento(x).campo8), 1, 1)) = "S", "-1", "0")

                        ' Val turns the certificate into a number, so an empty certificate is
                        ' stored as 0.
                        strSql = strSql & ", " & Val(glfMovimento(x).campo9)
                        ' dsAposentadoriaEspecial is single-quoted, with embedded single quotes
                        ' doubled.
                        strSql = strSql & ", " & "'" & Replace(glfMovimento(x).campo15, "'", "''") & "'"


                        ' nrSequencia comes from campo11. That value is the grid row number set
                        ' when column 9 is edited, or the stored sequence for loaded rows. It
                        ' links the row to its questionnaire entry.
                        strSql = strSql & ", " & Val(glfMovimento(x).campo11)
                        strSql = strSql & ")"

                        If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        Else
                            'verificação do questionario de ep
                            blnEPISelecionado = False
                            ' Each inserted row must have a questionnaire entry in glbSelecaoEPI
                            ' with the same sequence, whatever its EPI flag is.
                            For w = 1 To VB6ArrayMethods.UBound6(glbSelecaoEPI, 1)
                                If Val(glbSelecaoEPI(w).campo1) = Val(glfMovimento(x).campo11) Then
                                    blnEPISelecionado = True
                                End If
                            Next

                            ' A missing questionnaire undoes the whole save, including the
                            ' deletes. The cursor is then moved toward columns 8 and 11 of the
                            ' offending row so the user can open the questionnaire.
                            If Not blnEPISelecionado Then
                                supRollback()
                                supSMsgBox("É necessário preencher o questionário!", vbExclamation)
                                supVoltaCampo(trgMovimento)
                                trgMovimento.ColumnIndex = 1
                                trgMovimento.Refresh(0)
                                trgMovimento.ColumnIndex = 8
                                modRotinas.SendKeys("{TAB}", False)
                                trgMovimento.RowIndex = x
                                trgMovimento.Refresh(0)
                                trgMovimento.ColumnIndex = 8
                                Exit Sub
                            End If
                        End If


                    End If
                Next

                'grava a tabela PppEPIQuestionario
                'delata os que estão zerado no inProteção EPI
                strSql = String.Format("DELETE * FROM PppEPIQuestionario WHERE cdMatricula = {0} AND sqContrato = {1}",
                                       glbCdMatricula,
                                       glbSqContrato)
                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                'cadastra somente os que existe o LTCAT
                For x = 1 To VB6ArrayMethods.UBound6(glbSelecaoEPI, 1)
                    ' Inserts an entry only when its sequence is nonzero and a PppLtcat row with
                    ' that sequence now exists, so answers for deleted periods are dropped.
                    If Val(glbSelecaoEPI(x).campo1) <> 0 AndAlso funTemProtecaoEPI(Val(glbSelecaoEPI(x).campo1)) Then
                        strSql = "INSERT INTO PppEPIQuestionario ("
                        strSql = strSql & " cdmatricula, "
                        strSql = strSql & " sqContrato, "
                        strSql = strSql & " nrSequencia, "
                        strSql = strSql & " dsPergunta1, "
                        strSql = strSql & " dsPergunta2, "
                        strSql = strSql & " dsPergunta3, "
                        strSql = strSql & " dsPergunta4, "
                        strSql = strSql & " dsPergunta5 "
                        strSql = strSql & ") "
                        strSql = strSql + "VALUES ("
                        strSql = strSql & glbCdMatricula & ", "
                        strSql = strSql & glbSqContrato & ", "
                        strSql = strSql & Val(glbSelecaoEPI(x).campo1) & ", "
                        ' The five answers are double-quoted with supDuplicaAspas applied.
                        ' TrataNulo is called with "S" on each value first.
                        strSql = strSql & Chr(34) & supDuplicaAspas(TrataNulo(glbSelecaoEPI(x).campo2, "S")) & Chr(34) & ", "
                        strSql = strSql & Chr(34) & supDuplicaAspas(TrataNulo(glbSelecaoEPI(x).campo3, "S")) & Chr(34) & ", "
                        strSql = strSql & Chr(34) & supDuplicaAspas(TrataNulo(glbSelecaoEPI(x).campo4, "S")) & Chr(34) & ", "
                        strSql = strSql & Chr(34) & supDuplicaAspas(TrataNulo(glbSelecaoEPI(x).campo5, "S")) & Chr(34) & ", "
                        strSql = strSql & Chr(34) & supDuplicaAspas(TrataNulo(glbSelecaoEPI(x).campo6, "S")) & Chr(34)
                        strSql = strSql & ")"

                        If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If
                    End If
                Next

                ' The log is written before the commit, as in Exclui.
                supLogAtualizacao(sbbButtonBar.Menu, "INCPPP LTCAT - Matrícula: " & glbCdMatricula & "; Contrato: " & glbSqContrato)
                supCommitTrans()

            Catch exx As Exception
                supRollback()
                Throw
            End Try

            ' The form is cleared only after the commit succeeds. Every early exit leaves the grid
            ' untouched so the user can correct it.
            supLimpaForm(Me.Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' Evento sbbButtonBar_Limpa
    Public Sub sbbButtonBar_Limpa()

        Try
            ' Delegates to Limpa_form; errors are reported through supTrataErro.
            Call Limpa_form()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the current grid row by shifting the later entries down one slot, then shrinking the
    ''' array. For example, with 3 rows and row 2 deleted, glfMovimento(2) takes row 3's data and
    ''' the array is resized to UBound 2.
    ''' </summary>
    Private Sub ExcluiLinha()
        Dim Indice As Integer
        Dim Registro As Integer
        Dim Total As Integer

        ' Row 0 is the unused slot, so there is nothing to delete when no row is selected.
        If trgMovimento.RowIndex > 0 Then
            Registro = trgMovimento.RowIndex
            Total = trgMovimento.Rows
            For Indice = Registro + 1 To Total
                glfMovimento(Indice - 1) = glfMovimento(Indice)
            Next Indice
            ReDim Preserve glfMovimento(VB6ArrayMethods.UBound6(glfMovimento, 1) - 1)
            ' When the last row is removed, one blank row is added back so the grid always offers
            ' a line to type in.
            If VB6ArrayMethods.UBound6(glfMovimento, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                ' Keeps trgMovimento.Rows equal to UBound(glfMovimento), which the fetch and
                ' validate handlers rely on.
                trgMovimento.Rows = VB6ArrayMethods.UBound6(glfMovimento, 1)
                trgMovimento.Refresh(0)
            End If
        End If
    End Sub

    ' Evento CmdBotaoConsultaEspecifica_Click
    Public Sub CmdBotaoConsultaEspecifica_Click()

        ' Opens the shared lookup dialog, listing only employees that already have PppLtcat rows,
        ' and loads the chosen one.
        Try
            CmdBotaoConsultaEspecifica.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Platform 1 passes the database name to the lookup; any other platform passes the
            ' ODBC connect string.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "LTCAT(Exposição)"
            glbNomeTabela = "PppLtcat"
            ' These globals are the parameters read by supConsultaTabela: title, table, searchable
            ' fields, column headers, column widths and the fields returned.
            glbCampo = "@[nmFuncionario][cdMatricula][sqContrato]"
            glbNomeColunas = "[Nome] [Matr.] [Contr.]  "
            glbTamanhoColunas = "30 9 5 "
            glbRetorno = "cdmatricula sqContrato cdPessoa"

            glbSQL = "Select Distinct Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario, Pessoa.cdPessoa from Pessoa, Funcionario"
            glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & " and EXISTS(select PppLtcat.cdMatricula from PppLtcat "
            glbSQL = glbSQL & "                   where (Funcionario.cdMatricula = PppLtcat.cdMatricula"
            glbSQL = glbSQL & "                      and Funcionario.sqContrato = PppLtcat.sqContrato))"
            supConsultaTabela("", Nothing)

            CmdBotaoConsultaEspecifica.Enabled = True
            ' An empty glbItemSelect means the lookup was cancelled, so focus goes back to the
            ' matricula box.
            If glbItemSelect <> "" Then
                ' Each supRetiraRetorno call takes the next returned value in the order of
                ' glbRetorno, so the first two are matricula and contract, and glbItemSelect is
                ' left holding cdPessoa.
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = supRetiraRetorno()
                glbCdPessoa = glbItemSelect
                SelecaoFuncionario.CarregarFuncionario(glbCdPessoa, glbCdMatricula, glbSqContrato)
            Else
                supVoltaCampo(txtCdMatricula)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


#End Region

#Region "Form Load e Paint"

    ' Evento Form_Load
    Public Sub Form_Load()
        Try
            ' Binds the employee selector to the name, matricula and contract controls. Its
            ' completion event drives ReabreArquivo.
            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)
            glfPrimeiraVez = True
            ajustaPropriedadesPadrao(Me.Form)
            glbCdAtivo = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' Evento Form_Paint
    Public Sub Form_Paint()
        Try
            If glfPrimeiraVez Then
                ' The flag is cleared before calling Limpa_form, so later repaints do not clear
                ' the form again.
                glfPrimeiraVez = False
                Call Limpa_form()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' Evento Form_Unload
    Public Sub Form_Unload(ByRef Cancel As Short)
        ' Errors from Finalize are ignored so the form can always unload.
        On Error Resume Next
        SelecaoFuncionario.Finalize()
    End Sub

#End Region

#Region "Rotinas Específicas do programa"

    ' Rotina especifica que inclui uma nova linha no grid
    Private Sub IncluiNovaLinha()
        'redimensiona o array 
        ReDim Preserve glfMovimento(VB6ArrayMethods.UBound6(glfMovimento, 1) + 1)

        ' Adds one empty slot at the end and matches the grid row count to the new UBound.
        trgMovimento.Rows = VB6ArrayMethods.UBound6(glfMovimento, 1)
    End Sub

    ' Rotina especifica que limpa o conteúdo do form
    Private Sub Limpa_form()
        Try

            ' Lets pending UI events run before the controls are reset.
            VB6Methods.DoEvents6()
            ' When both identification fields are editable, their text and the matching globals
            ' are cleared. Otherwise the fields and the lookup button are re-enabled without
            ' clearing them.
            If txtCdMatricula.Enabled = True And txtNmFuncionario.Enabled = True Then
                txtNmFuncionario.Text = ""
                txtCdMatricula.Text = ""
                mskSqContrato.Text = ""
                glbnmFuncionario = ""
                glbCdMatricula = ""
                glbSqContrato = 0
                txtNmFuncionario.Enabled = True
                supVoltaCampo(txtNmFuncionario)
            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                CmdBotaoConsultaEspecifica.Enabled = True
                supVoltaCampo(txtCdMatricula)
            End If

            ' Grava and Exclui stay disabled until ReabreArquivo loads an employee. This also
            ' blocks grid row deletion in trgMovimento_RowDelete.
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False

            ' Resets both arrays to a single unused slot 0, which means empty.
            ReDim glfMovimento(0)
            ReDim glbSelecaoEPI(0)

            trgMovimento.Rows = 0
            trgMovimento.Refresh(0)

            glbCdAtivo = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' Rotina especifica que reabre todos os arquivos com o cpf em questão
    Private Sub ReabreArquivo()
        Dim snpWork As DAORecordset

        ' Enables Grava and Exclui according to the user's permissions. The lookup button stays
        ' off while an employee is loaded.
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        CmdBotaoConsultaEspecifica.Enabled = False

        'fetch MOVIMENTO

        ReDim glfMovimento(0)
        ReDim glbSelecaoEPI(0)
        'preenche grid
        Dim sql As String
        sql = String.Format("SELECT * FROM PppLtcat WHERE cdMatricula = {0} AND sqContrato = {1}",
                            glbCdMatricula,
                            glbSqContrato)
        ' Reads all periods for glbCdMatricula/glbSqContrato, which the lookup or the selector
        ' must have set first.
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpWork) Then
            Exit Sub
        End If
        Try
            If Not snpWork.EOF Then
                ' Moves to the last record and back so RecordCount covers every row before the
                ' array is sized from it.
                snpWork.MoveLast(0)
                snpWork.MoveFirst()
                ' Sizing the array to RecordCount puts records in slots 1..N, leaving slot 0
                ' unused.
                ReDim glfMovimento(snpWork.RecordCount)
                Dim intCount As Integer
                For intCount = 1 To snpWork.RecordCount
                    glfMovimento(intCount).campo1 = VB6Methods.Format6((snpWork("dtInicio").Value), "dd/mm/yyyy", 0, 0)
                    glfMovimento(intCount).campo2 = VB6Methods.Format6((snpWork("dtFim").Value), "dd/mm/yyyy", 0, 0)

                    ' Turns the stored type code back into a label. The label's first letter is
                    ' what Grava and CellValidate check, so a code of 0 or an unknown code gives
                    ' an empty label, which Grava rejects.
                    If snpWork("cdTipoExposicao").Value = 1 Then
                        glfMovimento(intCount).campo3 = "Físico"
                    ElseIf snpWork("cdTipoExposicao").Value = 2 Then
                        glfMovimento(intCount).campo3 = "Químico"
                    ElseIf snpWork("cdTipoExposicao").Value = 3 Then
                        glfMovimento(intCount).campo3 = "Biológico"
                    ElseIf snpWork("cdTipoExposicao").Value = 4 Then
                        glfMovimento(intCount).campo3 = "Ergonômico/Psicossocial"
                    ElseIf snpWork("cdTipoExposicao").Value = 5 Then
                        glfMovimento(intCount).campo3 = "Mecânico/de Acidente"
                    ElseIf snpWork("cdTipoExposicao").Value = 6 Then
                        glfMovimento(intCount).campo3 = "Não Aplicável"
                    Else
                        glfMovimento(intCount).campo3 = ""
                    End If

                    glfMovimento(intCount).campo4 = snpWork("dsAgente").Value
                    glfMovimento(intCount).campo5 = snpWork("DsIntensidade").Value
                    glfMovimento(intCount).campo6 = snpWork("dsTecnica").Value
                    ' -1 becomes "S" and any other value becomes "N", mirroring what Grava writes.
                    glfMovimento(intCount).campo7 = If(snpWork("InProtecaoEPC").Value = -1, "S", "N")
                    glfMovimento(intCount).campo8 = If(snpWork("InProtecaoEPI").Value = -1, "S", "N")
                    glfMovimento(intCount).campo9 = snpWork("nrCertificado").Value
                    glfMovimento(intCount).campo10 = ""
                    ' The stored sequence is kept so that saving again links the row to the same
                    ' questionnaire entry.
                    glfMovimento(intCount).campo11 = snpWork("nrSequencia").Value
                    glfMovimento(intCount).campo15 = snpWork("dsAposentadoriaEspecial").Value
                    snpWork.MoveNext()
                Next

                'fecth questionário de EPI
                Dim snpWork2 As DAORecordset

                sql = String.Format("SELECT * FROM PppEPIQuestionario WHERE cdMatricula = {0} AND sqContrato = {1}",
                                    glbCdMatricula,
                                    glbSqContrato)

                ' Questionnaire answers are loaded only when periods exist. Each answer is
                ' appended to glbSelecaoEPI, growing it one slot at a time from slot 1.
                If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpWork2) Then
                    Exit Sub
                End If

                Try
                    While Not snpWork2.EOF
                        ReDim Preserve glbSelecaoEPI(VB6ArrayMethods.UBound6(glbSelecaoEPI, 1) + 1)
                        glbSelecaoEPI(VB6ArrayMethods.UBound6(glbSelecaoEPI, 1)).campo1 = snpWork2("nrSequencia").Value
                        glbSelecaoEPI(VB6ArrayMethods.UBound6(glbSelecaoEPI, 1)).campo2 = snpWork2("dsPergunta1").Value
                        glbSelecaoEPI(VB6ArrayMethods.UBound6(glbSelecaoEPI, 1)).campo3 = snpWork2("dsPergunta2").Value
                        glbSelecaoEPI(VB6ArrayMethods.UBound6(glbSelecaoEPI, 1)).campo4 = snpWork2("dsPergunta3").Value
                        glbSelecaoEPI(VB6ArrayMethods.UBound6(glbSelecaoEPI, 1)).campo5 = snpWork2("dsPergunta4").Value
                        glbSelecaoEPI(VB6ArrayMethods.UBound6(glbSelecaoEPI, 1)).campo6 = snpWork2("dsPergunta5").Value
                        snpWork2.MoveNext()
                    End While
                Finally
                    snpWork2.Close()
                End Try
            Else
                ' An employee with no periods gets one blank row to start typing in.
                Call IncluiNovaLinha()
            End If
        Finally
            snpWork.Close()
        End Try

        ' Matches the grid to the array and places the cursor on the last row.
        trgMovimento.Rows = VB6ArrayMethods.UBound6(glfMovimento, 1)
        If VB6ArrayMethods.UBound6(glfMovimento, 1) > 0 Then
            supTGPosicionaUltimaLinha(trgMovimento)
        End If
    End Sub

#End Region

#Region "Trata o Movimento LTCAT "

    ' Evento trgMovimento_Click
    Public Sub trgMovimento_Click()

        Try
            ' Until the row has a start date, clicks send the cursor to column 1. Val reads only
            ' leading digits, so "15/03/2020" gives 15 and passes.
            If glfMovimento(trgMovimento.RowIndex).campo1 = "" Or Val(glfMovimento(trgMovimento.RowIndex).campo1) = 0 Then
                trgMovimento.ColumnIndex = 1
                Exit Sub
            End If
            Select Case trgMovimento.ColumnIndex
                Case 5
                    ' Column 5 cannot be used until the agent in column 4 (campo4) is filled in.
                    If glfMovimento(trgMovimento.RowIndex).campo4 = "" Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        trgMovimento.ColumnIndex = 4
                    End If
                Case 11
                    ' Column 11 works as a button: when the row has a numeric sequence, the EPI
                    ' questionnaire form opens modally with that sequence in glbItemSelect, and
                    ' the form is unloaded afterwards.
                    If VB6Methods.IsNumeric6(glfMovimento(trgMovimento.RowIndex).campo11) Then
                        glbItemSelect = glfMovimento(trgMovimento.RowIndex).campo11
                        trgMovimento.ColumnIndex = 10
                        supAbreFormModal(supInicializaFormModal(Of frmCadastraEPI, clrCadastraEPI)(), "", True)
                        trgMovimento.ColumnIndex = 10
                        VB6Methods.Unload6(PPPForms.frmCadastraEPI)
                    End If
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' Evento trgMovimento_CellChange
    Public Sub trgMovimento_CellChange()

        Try
            supTGCellChange(trgMovimento)
            ' Sending TAB moves the cursor off column 11, so the column never stays in edit mode.
            If (trgMovimento.ColumnIndex = 11) Then
                'força o evento TAB 
                modRotinas.SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' Evento trgMovimento_ColumnChange
    Public Sub trgMovimento_ColumnChange()

        Try
            ' Same guard as the click handler: without a start date, the cursor is kept in column
            ' 1.
            If glfMovimento(trgMovimento.RowIndex).campo1 = "" Or Val(glfMovimento(trgMovimento.RowIndex).campo1) = 0 Then
                trgMovimento.ColumnIndex = 1
                Exit Sub
            End If
            ' Entering column 3 comes right after the end date is edited, so this is where the EPC
            ' flag is filled in.
            If trgMovimento.ColumnIndex = 3 Then
                subPreencheCampoProtecaoEficazEPC()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' Evento trgMovimento_fetch
    Public Sub trgMovimento_fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgMovimento.Fetch

        Try
            ' Maps grid columns to array fields: 1-2 are the dates, 3 the type, 4 the agent, 5
            ' campo15, 6 the intensity, 7 the technique, 8-9 the EPC/EPI flags, 10 the
            ' certificate, 11 is always blank, 12 the sequence and 13 campo12.
            Select Case col
                Case 1
                    Value = glfMovimento(Row).campo1
                Case 2
                    Value = glfMovimento(Row).campo2
                Case 3
                    Value = Trim(glfMovimento(Row).campo3)
                Case 4
                    Value = Trim(glfMovimento(Row).campo4)
                Case 5
                    Value = Trim(glfMovimento(Row).campo15)
                Case 6
                    Value = Trim(glfMovimento(Row).campo5)
                Case 7
                    Value = Trim(glfMovimento(Row).campo6)
                Case 8
                    Value = glfMovimento(Row).campo7
                Case 9
                    Value = glfMovimento(Row).campo8
                Case 10
                    Value = Trim(glfMovimento(Row).campo9)
                Case 11
                    Value = ""
                Case 12
                    Value = Trim(glfMovimento(Row).campo11)
                Case 13
                    Value = Trim(glfMovimento(Row).campo12)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' Evento trgMovimento_Enter
    Public Sub trgMovimento_Enter()

        Try
            ' Runs the shared grid focus routine on entry.
            supTGGotFocus(trgMovimento)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' Evento trgMovimento_RowInsert
    Public Sub trgMovimento_RowInsert(Row As Integer)

        Try
            ' Each row inserted in the grid grows the array by one, keeping Rows equal to UBound.
            Call IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' Evento trgMovimento_KeyPress
    Public Sub trgMovimento_KeyPress(ByRef KeyAscii As Short)

        Try
            If trgMovimento.ColumnIndex = 11 Then
                ' Keystrokes are swallowed in column 11, so it can only be used by clicking.
                KeyAscii = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' Evento trgMovimento_RowDelete
    Public Sub trgMovimento_RowDelete(Row As Integer)

        Try
            ' Rows can be removed only while Exclui is enabled, that is, after an employee is
            ' loaded by a user with delete permission.
            If Not sbbButtonBar.Buttons.Item("Exclui").Enabled Then
                Exit Sub
            End If
            Call ExcluiLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' Evento trgMovimento_Leave
    Public Sub trgMovimento_Leave()

        Try
            ' Runs the shared field validation when focus leaves the grid.
            supValidaCampo(trgMovimento)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Writes an accepted cell value into glfMovimento. Setting Cancel to True keeps the user in
    ''' the cell.
    ''' </summary>
    Public Sub trgMovimento_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMovimento.CellValidate

        Try
            If supValidaCampo(trgMovimento) = False Then
                Exit Sub
            End If
            Select Case col
                Case 1
                    ' An unchanged start date skips the limit and admission checks.
                    If glfMovimento(Row).campo1 = Value Then
                        Exit Sub
                    End If
                    ' Val must be positive, for example "15/03/2020" gives 15. The value is stored
                    ' before the date check, so invalid text stays in campo1 while Cancel is set.
                    If (Trim(Value) <> "" And Val(Value) > 0) Then
                        glfMovimento(Row).campo1 = Value
                        If Not VB6Methods.IsDate6(Value) Then
                            supSMsgBox("Data inválida!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        glfMovimento(Row).campo1 = ""
                    End If
                    ' Dates whose year and month fall below 175302 are rejected and the stored
                    ' start date is cleared.
                    If funVerificaDataLimite(Value) = False Then
                        supSMsgBox("A data informada não pode ser menor que 01/01/1753 (" & Value & ").", vbExclamation)
                        Cancel = True
                        glfMovimento(Row).campo1 = ""
                        Exit Sub
                    End If
                    ' Value is passed ByRef here and comes back in month-day-year form, while
                    ' campo1 keeps the typed text.
                    If funVerificaSeDataInformadaMaiorQueDataAdmissao(Value) = False Then
                        supSMsgBox("A data informada é menor que a data de admissão.", vbExclamation)
                        Cancel = True
                        glfMovimento(Row).campo1 = ""
                        Exit Sub
                    End If

                Case 2
                    ' A non-empty end date must be a valid date and not earlier than the start
                    ' date. For example, a start of 10/05/2020 with an end of 01/05/2020 is
                    ' rejected.
                    If (Trim(Value) <> "" And Val(Value) > 0) Then
                        glfMovimento(Row).campo2 = Value
                        If Not VB6Methods.IsDate6(Value) Then
                            supSMsgBox("Data inválida!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        ElseIf VB6Methods.CDate6(Value) < VB6Methods.CDate6(glfMovimento(Row).campo1) Then
                            supSMsgBox("Data de fim do período deve ser maior ou igual a data de início do período.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        glfMovimento(Row).campo2 = glfMovimento(Row).campo1
                    End If

                    ' Whatever passes the checks, campo2 ends up as the typed value. An empty
                    ' value leaves the period open, and Grava stores it as NULL.
                    glfMovimento(Row).campo2 = Value

                Case 3 'cod. exposição'
                    ' Only the first letter is checked, so "f", "Físico" and "Fx" are all accepted
                    ' as the physical type.
                    If Not (UCase(Trim(Mid(Value, 1, 1))) = "F" Or UCase(Trim(Mid(Value, 1, 1))) = "Q" Or UCase(Trim(Mid(Value, 1, 1))) = "B" Or UCase(Trim(Mid(Value, 1, 1))) = "E" Or UCase(Trim(Mid(Value, 1, 1))) = "M" Or UCase(Trim(Mid(Value, 1, 1))) = "N") Then
                        supSMsgBox("Tipo exposição inválido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfMovimento(Row).campo3 = Value
                    trgMovimento.Refresh(trgMovimento.RowIndex)
                Case 4
                    glfMovimento(Row).campo4 = Value
                Case 5
                    glfMovimento(Row).campo15 = Value
                Case 6
                    glfMovimento(Row).campo5 = Value
                Case 7
                    glfMovimento(Row).campo6 = Value
                Case 8
                    ' The flag is uppercased before checking, so "s" is stored as "S"; Grava reads
                    ' only its first letter.
                    Value = UCase(Value)
                    If Not (UCase(Trim(Mid(Value, 1, 1))) = "S" Or UCase(Trim(Mid(Value, 1, 1))) = "N") Then
                        supSMsgBox("Indicador de proteção inválido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfMovimento(Row).campo7 = Value
                Case 9
                    Value = UCase(Value)
                    If Not (UCase(Trim(Mid(Value, 1, 1))) = "S" Or UCase(Trim(Mid(Value, 1, 1))) = "N") Then
                        supSMsgBox("Indicador de proteção inválido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfMovimento(Row).campo8 = Value
                    'pega a linha que foi selecionada
                    glfMovimento(Row).campo11 = Row
                Case 10
                    'informe o número da protecao
                    glfMovimento(Row).campo9 = Value
            End Select

            ' Redraws the whole grid because a row edit can change values shown in other columns.
            trgMovimento.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Trata o Controle SelecaoFuncionario"
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try
            ' Reloads the periods and questionnaire of the employee just selected, then shows the
            ' situation text using the coordinates given in the call.
            ReabreArquivo()
            SelecaoFuncionario.MostrarSituacao("", "", 242, 68)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

End Class
