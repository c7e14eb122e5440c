' Rebuilds the pension-fund history rows of a selection of employees so that they start at the
' first day of the admission month. After a yes/no confirmation, the code reads the selected
' employees along with their employment link's TpINSS code. For each employee it deletes and
' re-inserts HistoricoFundoPrevidencia rows: codes C, 1, T and 2 get a single row with fund code
' 0, and code E gets one row for each fund and inscription pair already stored. Progress is shown
' on the main form's status panel, using the module-level locTotal and LocSeq across iterations.
Imports SULibrary
Imports VBLibrary

Module modGPATU

    ''' <summary>
    ''' Percentage added to the progress bar for each employee, set only when the employee query
    ''' returns rows.
    ''' </summary>
    Dim locTotal As Double
    ''' <summary>
    ''' Running progress percentage shown on the status panel, reset before the loop.
    ''' </summary>
    Dim LocSeq As Double
    Public Sub AtualizaHistoricoFundoPrevidencia(ByVal dadosSelecaoFuncionario As Seleciona)

        ' Nothing is changed unless the user answers yes.
        If supFMsgBox("Acerta Históricos de Fundo de Previdência" & vbCr & " a partir da Data de Admissão", vbYesNo + vbQuestion, 0) = vbYes Then
            LocSeq = 0
            glbSQL = "Select cdMatricula,sqContrato, dtAdmissao, VinculoEmpregaticio.TpINSS from Funcionario, VinculoEmpregaticio"
            glbSQL = glbSQL & " Where VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio "
            ' funSQLSelecao appends the filter for the chosen employees to the join with
            ' VinculoEmpregaticio.
            glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
                If Not snpWork.EOF Then
                    frmPrincipal.panStatus.Visible = True
                    ' Moving to the last record before reading RecordCount makes the count cover
                    ' the whole dynaset, and MoveFirst returns to the start for the loop. With 4
                    ' employees, locTotal is 100 / 4 = 25, so the bar reads 25, 50, 75 and then
                    ' 100.
                    snpWork.MoveLast(0)
                    snpWork.MoveFirst()
                    locTotal = 100 / snpWork.RecordCount
                End If
                ' The bar is reset even when no employees were found, in which case the loop below
                ' does not run.
                frmPrincipal.panStatus.FloodPercent = 0
                LocSeq = 0
                frmPrincipal.pnlAviso.Caption = "Acerta Histórico de Fundo de Previdência"
                Do While Not snpWork.EOF
                    LocSeq = LocSeq + locTotal
                    frmPrincipal.panStatus.FloodPercent = LocSeq
                    ' Codes T and 2 match this test, so the ElseIf branch below is reached only
                    ' for code E.
                    If snpWork("TpInss").Value = "C" Or snpWork("TpInss").Value = "1" Or snpWork("TpInss").Value = "T" Or snpWork("TpInss").Value = "2" Then
                        glbSQL = "Select * from HistoricoFundoPrevidencia"
                        glbSQL = glbSQL & " where cdMatricula =" & snpWork("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato =" & snpWork("Sqcontrato").Value
                        glbSQL = glbSQL & "   and cdFundoPrevidencia = 0"
                        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork1)
                        If Not snpWork1.EOF Then
                            ' The inscription number of the existing fund-0 row is kept in
                            ' glbParametro, so the row can be recreated with that number after the
                            ' delete.
                            glbParametro = snpWork1("nrInscricaoFundoPrev").Value
                            glbSQL = "Delete from HistoricoFundoPrevidencia"
                            glbSQL = glbSQL & " where cdMatricula =" & snpWork("cdMatricula").Value
                            glbSQL = glbSQL & "   and sqContrato =" & snpWork("Sqcontrato").Value
                            glbSQL = glbSQL & "   and cdFundoPrevidencia = 0"
                            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
                        End If
                        snpWork1.Close()
                        glbSQL = "insert into HistoricoFundoPrevidencia"
                        glbSQL = glbSQL & " (cdMatricula,sqContrato,dtInicio,cdFundoPrevidencia,nrInscricaoFundoPrev) "
                        glbSQL = glbSQL & " values ("
                        glbSQL = glbSQL & snpWork("cdMatricula").Value
                        glbSQL = glbSQL & ", " & snpWork("Sqcontrato").Value
                        ' dtInicio is built from day 01 plus the admission month and year, then
                        ' rewritten as mm/dd/yyyy between # signs to form a date literal.
                        glbSQL = glbSQL & ",#" & VB6Methods.Format6("01/" & VB6Methods.Format6(snpWork("dtAdmissao").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & ",0"
                        glbSQL = glbSQL & "," & Val(glbParametro)
                        glbSQL = glbSQL & ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                        End If
                    ElseIf snpWork("TpInss").Value = "E" Or snpWork("TpInss").Value = "T" Or snpWork("TpInss").Value = "2" Then
                        glbSQL = "Select cdFundoPrevidencia,nrInscricaoFundoPrev from HistoricoFundoPrevidencia"
                        glbSQL = glbSQL & " where cdMatricula =" & snpWork("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato =" & snpWork("Sqcontrato").Value
                        glbSQL = glbSQL & "   and cdFundoPrevidencia > 0"
                        glbSQL = glbSQL & "   group by cdFundoPrevidencia,nrInscricaoFundoPrev "
                        ' The distinct fund and inscription pairs are read before the delete
                        ' below, so snpWork1 still holds them when the rows are re-inserted.
                        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork1)
                        glbSQL = "Delete from HistoricoFundoPrevidencia"
                        glbSQL = glbSQL & " where cdMatricula =" & snpWork("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato =" & snpWork("Sqcontrato").Value
                        glbSQL = glbSQL & "   and cdFundoPrevidencia > 0"
                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                        End If

                        ' Each stored pair yields a new row starting at the admission month. The
                        ' fund code written is the literal 1, and the inscription number comes
                        ' from the pair. The employee's inContribuiFundoPrev flag is set again on
                        ' every pass.
                        Do While Not snpWork1.EOF
                            glbSQL = "update Funcionario set inContribuiFundoPrev =" & True
                            glbSQL = glbSQL & " where cdMatricula =" & snpWork("cdMatricula").Value
                            glbSQL = glbSQL & "   and sqContrato =" & snpWork("Sqcontrato").Value
                            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

                            glbSQL = "insert into HistoricoFundoPrevidencia"
                            glbSQL = glbSQL & " (cdMatricula,sqContrato,dtInicio,cdFundoPrevidencia,nrInscricaoFundoPrev) "
                            glbSQL = glbSQL & " values ("
                            glbSQL = glbSQL & snpWork("cdMatricula").Value
                            glbSQL = glbSQL & ", " & snpWork("Sqcontrato").Value
                            glbSQL = glbSQL & ",#" & VB6Methods.Format6("01/" & VB6Methods.Format6(snpWork("dtAdmissao").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & ",1"
                            glbSQL = glbSQL & "," & Val(snpWork1("nrInscricaoFundoPrev").Value)
                            glbSQL = glbSQL & ")"
                            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
                            glbParametro = snpWork1("nrInscricaoFundoPrev").Value
                            snpWork1.MoveNext()
                        Loop
                        ' Closing snpWork1 here allows the next employee to reopen it with a new
                        ' query.
                        snpWork1.Close()
                    End If
                    ' Advancing the outer recordset makes the loop end at EOF after the last
                    ' selected employee.
                    snpWork.MoveNext()
                Loop
            End If
        End If
    End Sub

End Module
