' Checks candidate payroll payment dates and closes advance and complementary payroll
' calculations, working through the shared glbSQL text and supCreateRecordset against the company
' database. VerificaDataAnterior and VerificaFeriado are yes/no checks on a payment date and
' branch. ViradaAdiantamento and ViradaComplementar first confirm that matching financial records
' exist. They then require a save or backup confirmation and, inside a transaction, mark the
' competence month's HabilitacaoCalculo rows that are not yet 'E' as 'E'. All four read the
' competence month from mskDataCompetencia and take the calculation type and sequence from
' locArrayHabilitacaoCalculo. The closing routines report problems through glbErro and output file
' number 1.
Imports Torravo.GP.DAO.FichaFinanceira
Imports Torravo.GP.DataBaseComum
Imports Torravo.GP.Dominio
Imports Torravo.GP.DAO.Entidades
Imports Torravo.GP.Dominio.Webservices
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary

Partial Public Class frmDataFolha
    Inherits Torravo.GP.frmBase

#Region "VerificaDataAnterior"
    ''' <summary>
    ''' Reports whether the competence month already holds a DataPagamento row whose payment date
    ''' falls after PData. The calculation type and sequence come from the row selected in
    ''' trgHabilitacaoCalculo.
    ''' </summary>
    Private Function VerificaDataAnterior(PData, PFilial) As Short

        Dim lnpDataPagamento As DAORecordset
        Dim lin_tpCalculo As Short
        Dim lin_sqHabilitacaoCalculo As Short

        ' In a Short, False is 0 and True is -1. None of the three later queries resets the value,
        ' so the result is True if any one of them finds a row.
        VerificaDataAnterior = False

        ' Maps the selected row's label to a calculation type code: Adiantamento is 8, Mensal is 9
        ' and Complementar is 10. Any other label leaves 0, so the queries compare tpCalculo
        ' against 0.
        Select Case Me.locArrayHabilitacaoCalculo(Me.trgHabilitacaoCalculo.RowIndex).campo1
            Case "Adiantamento"
                lin_tpCalculo = 8
            Case "Mensal"
                lin_tpCalculo = 9
            Case "Complementar"
                lin_tpCalculo = 10
        End Select

        lin_sqHabilitacaoCalculo = Me.locArrayHabilitacaoCalculo(Me.trgHabilitacaoCalculo.RowIndex).campo2

        'procura cálculo de adiantamento abertos com data de pagamento posterior
        '****************************************************************************
        glbSQL = "SELECT * FROM DataPagamento"
        ' Prefixing "01/" to the month/year mask text gives the first day of the competence month.
        ' Format6 reorders it to mm/dd/yyyy because the #...# literal is read month-first.
        glbSQL &= " WHERE dtCompetencia = #" & _
                  Format6("01/" & Me.mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        ' A PFilial of zero or less adds no branch filter, so every branch is searched.
        If PFilial > 0 Then
            glbSQL &= " AND cdFilial = " & PFilial
        End If
        ' The parenthesised pair matches only rows that differ from the selection in both type and
        ' sequence. A row of the same type with another sequence does not match here.
        glbSQL &= " AND (tpCalculo <> " & lin_tpCalculo
        glbSQL &= " AND sqHabilitacao <> " & lin_sqHabilitacaoCalculo & ")"
        glbSQL &= " AND dtPagamento > #" & (Format6(PData, "mm/dd/yyyy", 0, 0)) & "#"

        ' If the recordset cannot be created, the function returns whatever it has found so far.
        If Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              DB_OPEN_DYNASET, _
                              glbPlataforma, _
            lnpDataPagamento) Then Exit Function

        'encontrou alguma data de pagamento de adiantamento anterior
        If Not lnpDataPagamento.EOF Then
            VerificaDataAnterior = True
        End If

        glbSQL = "SELECT * FROM DataPagamento"
        glbSQL &= " WHERE dtCompetencia = #" & _
                  Format6("01/" & Me.mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        If PFilial > 0 Then
            glbSQL &= " AND cdFilial = " & PFilial
        End If
        ' This query has no type or sequence filter, so any later payment date in the month and
        ' branch sets the result.
        glbSQL &= " AND dtPagamento > #" & (Format6(PData, "mm/dd/yyyy", 0, 0)) & "#"
        If Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              DB_OPEN_DYNASET, _
                              glbPlataforma, _
            lnpDataPagamento) Then Exit Function

        'encontrou alguma data de pagamento de adiantamento anterior
        If Not lnpDataPagamento.EOF Then
            VerificaDataAnterior = True
        End If

        '##################################################################################################
        'procura cálculo abertos com data de pagamento posterior padrão e filial
        '##################################################################################################
        glbSQL = "SELECT * FROM DataPagamento"
        glbSQL &= " WHERE dtCompetencia = #" & _
                  Format6("01/" & Me.mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        ' Branch 0 is always included. With PFilial 0, only branch 0 rows are matched, and with
        ' PFilial 5, branches 0 and 5 are.
        glbSQL &= " AND (cdFilial = 0"
        If PFilial > 0 Then
            glbSQL &= " OR cdFilial = " & PFilial
        End If
        glbSQL &= ") AND (tpCalculo = " & lin_tpCalculo
        glbSQL &= " AND sqHabilitacao <> " & lin_sqHabilitacaoCalculo & ")"
        glbSQL &= " AND dtPagamento > #" & (Format6(PData, "mm/dd/yyyy", 0, 0)) & "#"
        If Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              DB_OPEN_DYNASET, _
                              glbPlataforma, _
            lnpDataPagamento) Then Exit Function

        'encontrou alguma data de pagamento de adiantamento anterior
        If Not lnpDataPagamento.EOF Then
            VerificaDataAnterior = True
        End If

        lnpDataPagamento.Close()

    End Function

#End Region

#Region "VerificaFeriado"
    ''' <summary>
    ''' Returns True when a Feriado row exists for PData in branch PFilial, or in any branch when
    ''' PFilial is zero or less. It returns False if the query cannot be run.
    ''' </summary>
    Private Function VerificaFeriado(PData, PFilial) As Short

        Dim lnpFeriado As DAORecordset

        VerificaFeriado = False

        'verifica se pago é Feriado
        glbSQL = "SELECT * FROM Feriado"
        glbSQL &= " WHERE dtFeriado = #" & (Format6(PData, "mm/dd/yyyy", 0, 0)) & "#"
        If PFilial > 0 Then
            glbSQL &= " and cdFilial = " & PFilial
        End If
        If Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              DB_OPEN_DYNASET, _
                              glbPlataforma, _
            lnpFeriado) Then Exit Function

        'encontrou feriado
        If Not lnpFeriado.EOF Then

            VerificaFeriado = True

        End If

        lnpFeriado.Close()

    End Function

#End Region

#Region "ViradaAdiantamento"
    ''' <summary>
    ''' Closes the advance calculation (tpCalculo 8). It first checks every employee with verba 1119
    ''' against FichaFinanceira, then asks for a save or backup, and finally marks the month's open
    ''' calculations as closed.
    ''' </summary>
    Private Sub ViradaAdiantamento()

        'procura funcionário com adiantamento
        glbSQL = "SELECT * FROM MovimentoVariavel"
        glbSQL &= " WHERE tpcalculo = 8"
        ' Uses the last entry of locArrayHabilitacaoCalculo, not the grid's selected row, as the
        ' sequence to close.
        glbSQL &= " AND sqHabilitacao = " & Me.locArrayHabilitacaoCalculo(UBound6(Me.locArrayHabilitacaoCalculo, 1)).campo2
        ' Month and Year drop leading zeros from the parsed date. Format6 restores the fixed
        ' mm/dd/yyyy form used in the literal.
        glbSQL &= " AND dtCompetencia = #" & _
           Format6("01/" & Month(CDate("01/" & Me.mskDataCompetencia.FormattedText)) & "/" & Year(CDate("01/" & Me.mskDataCompetencia.FormattedText)), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL &= " AND cdVerba = 1119"
        'calcula
        If Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              DB_OPEN_DYNASET, _
                              glbPlataforma, _
            snpTrabalho) Then Exit Sub

        ' For each advance movement, looks up the employee's financial record with the same
        ' contract, type, sequence and competence.
        Do While Not snpTrabalho.EOF

            'dispensa afastado , licenciando
            glbSQL = "SELECT * FROM FichaFinanceira"
            glbSQL &= " WHERE cdMatricula =" & snpTrabalho("cdMatricula").Value
            glbSQL &= " AND sqContrato = " & snpTrabalho("Sqcontrato").Value
            glbSQL &= " AND tpcalculo = " & snpTrabalho("tpCalculo").Value
            glbSQL &= " AND sqHabilitacao = " & snpTrabalho("sqHabilitacao").Value
            glbSQL &= " AND dtCompetencia = #" & _
               Format6("01/" & Month(CDate("01/" & Me.mskDataCompetencia.FormattedText)) & "/" & Year(CDate("01/" & Me.mskDataCompetencia.FormattedText)), "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  DB_OPEN_DYNASET, _
                                  glbPlataforma, _
                snpTrabalho1) Then Exit Sub

            ' A missing record does not stop the loop, so every employee without a record is
            ' written out before the closing is decided.
            If snpTrabalho1.EOF Then
                glbErro = True
                ' Writes to file number 1, which must already be open for output.
                FilePrintLine6(1, "Funcionário " & _
                snpTrabalho("cdMatricula").Value & _
                " sem ficha financeira para este cálculo de adiantamento")

            End If

            snpTrabalho1.Close()

            snpTrabalho.MoveNext()

        Loop

        snpTrabalho.Close()


        ' glbErro is not cleared in this routine, so a nonzero value set earlier also blocks the
        ' closing.
        If glbErro = 0 Then

            ' The loop runs once unless the user asks for a backup on Access.
            Do While True
                If glbPlataforma = ePlataforma.ACCESS Then
                    InstanciaProgressoAtualiza("", "Salvando", "Base de Dados", " ", 0)
                    DoEvents6()
                    SalvaBaseDados()
                    If glbErro = 0 Then
                        MsgBox6("É necessário efetuar o Backup para " & _
                               "continuar o processo de Encerramento " & _
                               "do Adiantamento", MsgBoxStyle.Exclamation, Nothing)
                        If supFMsgBox("Deseja Fazer o Backup?", vbYesNo + vbQuestion, 0) = vbYes Then
                            ' Continue Do repeats the save and the question, so the process only
                            ' moves on after a save that leaves glbErro nonzero.
                            Continue Do
                        Else
                            MsgBox6("O processo de Encerramento do Adiantamento será cancelado.", MsgBoxStyle.Exclamation, Nothing)
                            Exit Sub
                        End If
                    End If
                Else
                    ' On other platforms no save is run here; the user must confirm that one was
                    ' already done.
                    If supFMsgBox("O Salvamento da base de dados foi efetuado ?", vbYesNo + vbQuestion, 0) <> vbYes Then
                        MsgBox6("O processo de Encerramento do Adiantamento será cancelado.", MsgBoxStyle.Exclamation, Nothing)
                        Exit Sub
                    End If
                End If
                Exit Do
            Loop

            'se a situação de habilitação do cálculo for Calculando, atualiza para encerrado
            glbSQL = "SELECT * FROM HabilitacaoCalculo WHERE dtCompetencia = #" & _
                   Format6("01/" & Me.mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "# AND inSituacao <> 'E'"
            If Not supCreateRecordset(glbSQL, _
                                      0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      DB_OPEN_DYNASET, _
                                      glbPlataforma, _
                snpWork) Then Exit Sub

            If snpWork.EOF Then
                supSMsgBox("Não existe cálculo para encerrar.", vbExclamation)
                supRollback()
                Exit Sub
            End If

            snpWork.Close()

            ' The SegurancaVerba reset and the HabilitacaoCalculo update share this transaction.
            supBeginTrans()

            ' With no WHERE clause, both flags are reset on every SegurancaVerba row.
            glbSQL = " UPDATE SegurancaVerba SET inViradaOk = 0, inViradaErro = 0 "
            If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  DB_OPEN_SNAPSHOT, _
                                  glbPlataforma) Then
                ' Closes the report file before leaving.
                FileClose6(1)
                Exit Sub
            End If

            ' Besides closing the calculation with 'E', this sets the filter option to 'T'.
            ' supDuplicaAspas doubles any quote inside the value.
            glbSQL = "UPDATE HabilitacaoCalculo SET"
            glbSQL &= " inSituacao = """ & supDuplicaAspas("E") & """"
            glbSQL &= ",inOpcaoFiltragem = """ & supDuplicaAspas("T") & """"
            glbSQL &= " WHERE "
            glbSQL &= " dtCompetencia = #" & _
               Format6("01/" & Me.mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL &= " AND inSituacao <> """ & supDuplicaAspas("E") & """"

            If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  DB_OPEN_SNAPSHOT, _
                                  glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            supCommitTrans()
        End If


    End Sub
#End Region

#Region "ViradaComplementar"
    ''' <summary>
    ''' Closes the complementary calculation (tpCalculo 10) for the sequence in the last
    ''' locArrayHabilitacaoCalculo entry. It requires at least one FichaFinanceira row before asking
    ''' for a backup.
    ''' </summary>
    Private Sub ViradaComplementar()

        'procura se existe ficha financeira para este cálculo
        glbSQL = "SELECT cdMatricula FROM FichaFinanceira"
        glbSQL &= " WHERE tpcalculo = 10"
        glbSQL &= " AND sqHabilitacao = " & Me.locArrayHabilitacaoCalculo(UBound6(Me.locArrayHabilitacaoCalculo, 1)).campo2
        glbSQL &= " AND dtCompetencia = #" & _
           Format6("01/" & Me.mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              DB_OPEN_DYNASET, _
                              glbPlataforma, _
            snpTrabalho) Then
            Exit Sub
        End If

        ' With no financial record, glbErro is set and a line goes to file 1. Nothing is updated.
        If snpTrabalho.EOF Then
            glbErro = True
            snpTrabalho.Close()
            FilePrintLine6(1, "Não existe ficha finaceira para este cálculo Complementar")
            Exit Sub
        End If

        snpTrabalho.Close()

        ' On Access, the routine saves and leaves the loop when SalvaBaseDados sets glbErro.
        ' Otherwise it asks for a backup, repeats the save on Yes and cancels on No. Other
        ' platforms leave at once without any prompt.
        Do While True
            If glbPlataforma = ePlataforma.ACCESS Then
                InstanciaProgressoAtualiza("", "Salvando", "Base de Dados", " ", 0)
                DoEvents6()
                SalvaBaseDados()
                If glbErro <> 0 Then
                    Exit Do
                End If
            Else
                Exit Do
            End If
            supSMsgBox("É necessário efetuar o Backup para " & _
                       "continuar o processo de Encerramento " & _
                       "do Adiantamento.", vbExclamation)
            If supFMsgBox("Deseja fazer o Backup?", vbYesNo + vbQuestion, 0) <> vbYes Then
                supSMsgBox("O processo de Encerramento da Folha Complementar será cancelado.", vbExclamation)
                Exit Sub
            End If
        Loop


        'se a situação de habilitação do cálculo for Calculando, atualiza para encerrado
        glbSQL = "SELECT * FROM HabilitacaoCalculo WHERE dtCompetencia = #" & _
               Format6("01/" & Me.mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "# AND inSituacao <> 'E'"

        If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  DB_OPEN_DYNASET, _
                                  glbPlataforma, _
            snpWork) Then Exit Sub

        ' The transaction opens before the EOF check, so the rollback below pairs with it.
        supBeginTrans()

        If snpWork.EOF Then
            supSMsgBox("Não existe cálculo complementar para encerrar.", vbExclamation)
            supRollback()
            Exit Sub
        End If

        ' CShort raises an error if campo2 is not numeric or lies outside -32768 to 32767.
        subSalvaMovimentoVariavel_ViradaFolhaComplementar("01/" & Me.mskDataCompetencia.FormattedText, _
                                                          CShort(Me.locArrayHabilitacaoCalculo(UBound6(Me.locArrayHabilitacaoCalculo, 1)).campo2))

        ' Unlike the advance closing, this update leaves inOpcaoFiltragem unchanged.
        glbSQL = "UPDATE HabilitacaoCalculo SET"
        glbSQL &= " inSituacao = """ & supDuplicaAspas("E") & """"
        glbSQL &= " WHERE "
        glbSQL &= " dtCompetencia = #" & _
            Format6("01/" & Me.mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL &= " AND inSituacao <> """ & supDuplicaAspas("E") & """"
        If Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              DB_OPEN_SNAPSHOT, _
                              glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        supCommitTrans()

        ' snpWork stays open through the transaction and is closed only after the commit.
        snpWork.Close()

    End Sub
#End Region


End Class
