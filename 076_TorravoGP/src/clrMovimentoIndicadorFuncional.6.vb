' Rebuilds a work table of one functional indicator's sequence entries per employee and shows it
' in a grid. The routine first empties the work table. Unless both the generate and substitute
' options are checked, it exits early when the indicator has no matching entries at all. It then
' walks the selected employees, loads each one's entries into the shared array glfMovimento,
' optionally substitutes or generates a sequence from txtValor, and inserts one work-table row per
' array row. Finally it reads the table back in key order, binds it to trgDataControl and sets the
' Exclui and Grava buttons.
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrMovimentoIndicadorFuncional
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Progress panel; it is hidden again when a query returns no rows.
    ''' </summary>
    Public WithEvents panAviso As SUControls.ISUPictureBox
    ''' <summary>
    ''' Receives the running "n de total" employee counter while the loop runs.
    ''' </summary>
    Public WithEvents lblAviso As SUControls.ISULabel

    Private Sub FuncionarioGeralTabela()
        ' Esta rotina faz a consulta geral de movimentação e gera uma tabela.

        Const cwTelaPequena As Short = 0

        Dim vsSQL As String
        Dim snpFuncionario As VBLibrary.DAORecordset
        Dim vsCriticaFile As String
        Dim viCount As Double   ' Contador de registros
        Dim viIndiceMovimento As Short

        ' Clears the cancel flag so that a flag left set by an earlier run does not stop this run
        ' at once; the employee loop checks it after each DoEvents6.
        glfCancelaProcesso = False
        ' Allocates columns 0..11 and rows 0..1, so slot (1,1) exists for the blank test made
        ' later for each employee.
        ReDim glfMovimento(11, 1)

        ' Empties the work table so rows from a previous run are not mixed with this one; the
        ' return value of the call is ignored.
        vsSQL = "DELETE * from " & glfNomeTabela

        If SULibrary.modSUSQL.supCreateRecordset(vsSQL, 0, _
            glbDatabaseWork, glbDataBaseWorkODBC, _
            SULibrary.TipoRecordset.snpActionQuery, SULibrary.modSUSQL.glbPlataforma) <> 0 Then
        End If

        ' The existence check runs unless both boxes are checked. With Gera=1 and Substitui=0 it
        ' still runs, so generation can only start when at least one matching entry already
        ' exists.
        If chkGera.Value = 0 Or _
            chkSubstitui.Value = 0 Then

            ' TOP 1 is enough because only the presence of a row matters here.
            vsSQL = "Select top 1 IndicadorFuncionalFuncionario.* from Funcionario, IndicadorFuncionalFuncionario "
            vsSQL = vsSQL & " WHERE (IndicadorFuncionalFuncionario.cdMatricula = Funcionario.cdMatricula"
            vsSQL = vsSQL & " and  IndicadorFuncionalFuncionario.sqContrato = Funcionario.sqContrato)"
            vsSQL = vsSQL & " and IndicadorFuncionalFuncionario.cdIndicador = " & Val(mskcdIndicador.Text)

            ' The range filter is added only when the bounds differ from the defaults 0 and
            ' 999999999.99. With De=0 and Ate=999999999.99 no BETWEEN clause is added.
            If (txtValorDe.Text > 0) Or (txtValorAte.Text < 999999999.99) Then
                vsSQL = vsSQL & " and (IndicadorFuncionalFuncionario.nrSequencia between " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(txtValorDe.Text) & " AND " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(txtValorAte.Text) & ")"
            End If

            ' Adds the same employee selection fragment used by the main employee query, so both
            ' queries cover the same employees.
            vsSQL = vsSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

            If SULibrary.modSUSQL.supCreateRecordset(vsSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenTypeForwardOnly, _
                       SULibrary.modSUSQL.glbPlataforma) <> 0 Then

                ' No matching entries: hides the progress controls and exits. The work table has
                ' already been emptied.
                If glbSnapShot.EOF Then
                    panAviso.Visible = False
                    cmdCancelaProcesso.Visible = False
                    supSMsgBox("Não há dados a serem consultados.", SULibrary.TipoMsgBox.msgInformation)
                    glbSnapShot.Close()
                    Exit Sub
                End If
                glbSnapShot.Close()
            End If
        End If

        ' Selects employees with no rescission date or with one on or after dtDe, formatted as a
        ' #mm/dd/yyyy# date literal. The LEFT JOIN keeps employees that have no Pessoa row.
        vsSQL = String.Format("
SELECT 
    Funcionario.*, 
    nmPessoa 
FROM Funcionario
    LEFT JOIN Pessoa ON Pessoa.cdPessoa = Funcionario.CdPessoa
WHERE((Funcionario.dtRescisao Is null) OR (Funcionario.dtRescisao >= #{0}# ))
    {1}
ORDER BY cdMatricula, sqContrato", Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy", 0, 0), funSQLSelecao("Funcionario", dadosSelecaoFuncionario))
        ' Not of the result is 0 only when the result is -1, so the loop runs only on that return
        ' value; any other value goes to the Else branch.
        If (Not SULibrary.modSUSQL.supCreateRecordset(vsSQL, 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenTypeForwardOnly, _
                   SULibrary.modSUSQL.glbPlataforma, snpFuncionario)) = 0 Then

            cmdCancelaProcesso.Visible = True

            ' The critique file is recreated empty for each run under the company directory on
            ' file number 1. Both the cancel exit and the normal end close that file number.
            vsCriticaFile = RetornaDiretorioEmpresa() & "\CritVar.txt"

            FileOpen6(1, vsCriticaFile, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            Do While Not snpFuncionario.EOF
                ' Lets the cancel button's handler run so that glfCancelaProcesso can become True
                ' between employees.
                DoEvents6()

                ' Cancel path: rows already inserted for earlier employees stay in the work table,
                ' but the form is cleared.
                If glfCancelaProcesso Then
                    snpFuncionario.Close()
                    FileClose6(1)
                    supLimpaForm(Me.Form)
                    Exit Sub
                End If

                ' Blanking (1,1) means an employee with no entries and Gera unchecked leaves the
                ' slot empty, and the insert loop then writes nothing for them.
                glfMovimento(1, 1) = ""
                viCount = viCount + 1
                lblAviso.Text = viCount & " de " & snpFuncionario.RecordCount
                ' Comma-joins the three tables and restricts each one to the typed indicator. The
                ' sequence range applies to IndicadorFuncionalSequencia, and the employee keys
                ' come from the current employee row.
                vsSQL = "Select IndicadorFuncionalFuncionario.*,dsSequencia,dsIndicador from IndicadorFuncionalFuncionario,IndicadorFuncionalSequencia,IndicadorFuncional "
                vsSQL = vsSQL & " where IndicadorFuncionalFuncionario.cdIndicador = " & Val(mskcdIndicador.Text)

                vsSQL = vsSQL & "   and IndicadorFuncionalSequencia.cdIndicador =" & Val(mskcdIndicador.Text)
                vsSQL = vsSQL & "   and IndicadorFuncional.cdIndicador =" & Val(mskcdIndicador.Text)

                If (txtValorDe.Text > 0) Or (txtValorAte.Text < 999999999.99) Then
                    vsSQL = vsSQL & " AND (IndicadorFuncionalSequencia.nrSequencia between " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(txtValorDe.Text) & " AND " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(txtValorAte.Text) & ")"
                End If


                vsSQL = vsSQL & " AND IndicadorFuncionalFuncionario.nrSequencia =  IndicadorFuncionalSequencia.nrSequencia"
                vsSQL = vsSQL & " AND IndicadorFuncionalFuncionario.cdMatricula = " & snpFuncionario.Fields("cdMatricula").Value
                vsSQL = vsSQL & " AND IndicadorFuncionalFuncionario.sqContrato = " & snpFuncionario.Fields("Sqcontrato").Value
                vsSQL = vsSQL & " order by IndicadorFuncionalFuncionario.cdIndicador, IndicadorFuncionalFuncionario.nrSequencia"

                If (Not SULibrary.modSUSQL.supCreateRecordset(vsSQL, 0, glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenTypeForwardOnly, _
                                       SULibrary.modSUSQL.glbPlataforma, snpMovimento)) = 0 Then

                    ' Resets the array for each employee so rows from the previous employee do not
                    ' survive into this one's inserts.
                    ReDim glfMovimento(11, 1)

                    If Not snpMovimento.EOF Then

                        ' Rows 1..RecordCount hold the entries; row 0 is unused. Columns used here
                        ' are 1 and 2 for the employee keys, 3 for the name, 6 and 7 for the
                        ' indicator, and 8 and 9 for the sequence and its description.
                        ReDim glfMovimento(11, snpMovimento.RecordCount)

                        viIndiceMovimento = 0

                        Do While Not snpMovimento.EOF
                            viIndiceMovimento = viIndiceMovimento + 1
                            glfMovimento(1, viIndiceMovimento) = snpMovimento.Fields("cdMatricula").Value
                            glfMovimento(2, viIndiceMovimento) = snpMovimento.Fields("Sqcontrato").Value
                            glfMovimento(3, viIndiceMovimento) = snpFuncionario.Fields("NmPessoa").Value
                            glfMovimento(6, viIndiceMovimento) = snpMovimento.Fields("cdIndicador").Value
                            glfMovimento(7, viIndiceMovimento) = snpMovimento.Fields("dsIndicador").Value
                            glfMovimento(8, viIndiceMovimento) = snpMovimento.Fields("nrSequencia").Value

                            ' Substitute mode overwrites each existing entry's sequence with
                            ' txtValor and looks up that sequence's description.
                            If chkSubstitui.Value Then
                                glfMovimento(8, viIndiceMovimento) = txtValor.Text
                                glfMovimento(9, viIndiceMovimento) = BuscaSequenciaIndicador(snpMovimento.Fields("cdIndicador").Value, txtValor.Text)
                            Else
                                glfMovimento(9, viIndiceMovimento) = snpMovimento.Fields("dsSequencia").Value
                            End If

                            snpMovimento.MoveNext()
                        Loop
                    Else
                        ' Generate mode with no existing entry builds one row from the typed
                        ' indicator and value, taking the name from ProcuraPessoa.
                        If chkGera.Value Then
                            glfMovimento(1, 1) = snpFuncionario.Fields("cdMatricula").Value
                            glfMovimento(2, 1) = snpFuncionario.Fields("Sqcontrato").Value
                            glfNomePessoa = ProcuraPessoa(snpFuncionario.Fields("cdMatricula").Value)
                            glfMovimento(3, 1) = glfNomePessoa
                            glfMovimento(6, 1) = Val(mskcdIndicador.Text)
                            glfMovimento(7, 1) = BuscaDescricao("IndicadorFuncional", Val(mskcdIndicador.Text), "cdIndicador", "dsIndicador", "")
                            glfMovimento(8, 1) = Val(txtValor.Text)
                            glfMovimento(9, 1) = BuscaSequenciaIndicador(Val(mskcdIndicador.Text), Val(txtValor.Text))
                        End If
                    End If

                    ' After an employee with 3 entries, UBound is 3, giving three inserts. With
                    ' none, UBound stays 1 and the single pass inserts only if row 1 was filled.
                    For viIndiceMovimento = 1 To UBound6(glfMovimento, 2)

                        If Trim(glfMovimento(1, 1)) <> "" Then
                            vsSQL = "INSERT INTO " & glfNomeTabela & "("
                            vsSQL = vsSQL & "cdPessoa,"
                            vsSQL = vsSQL & "CdMatricula, "
                            vsSQL = vsSQL & "SqContrato, "
                            vsSQL = vsSQL & "nrsequencia, "
                            vsSQL = vsSQL & "nmPessoa, "
                            vsSQL = vsSQL & "cdIndicador, "
                            vsSQL = vsSQL & "dsIndicador, "
                            vsSQL = vsSQL & "dsSequencia) "
                            vsSQL = vsSQL & "VALUES ("
                            ' cdPessoa comes from the employee recordset, not from the array.
                            vsSQL = vsSQL & snpFuncionario.Fields("cdPessoa").Value
                            vsSQL = vsSQL & ", " & glfMovimento(1, viIndiceMovimento)
                            vsSQL = vsSQL & ", " & glfMovimento(2, viIndiceMovimento)
                            ' CShort limits the sequence to -32768..32767; a larger value raises
                            ' an overflow error here. The indicator code at 176 follows the same
                            ' rule.
                            vsSQL = vsSQL & ", " & CInt(CShort(glfMovimento(8, viIndiceMovimento)))

                            ' Text values pass through supDuplicaAspas and are wrapped in double
                            ' quotes.
                            vsSQL = vsSQL & ", " & Chr(34) & SULibrary.modSULIB.supDuplicaAspas(snpFuncionario.Fields("NmPessoa").Value) & Chr(34)
                            vsSQL = vsSQL & ", " & CInt(CShort(glfMovimento(6, viIndiceMovimento)))

                            ' A blank description, as with generated rows, is looked up again from
                            ' IndicadorFuncional by the indicator code.
                            If glfMovimento(7, viIndiceMovimento) = "" Then
                                vsSQL = vsSQL & ", " & Chr(34) & supDuplicaAspas(BuscaDescricao("IndicadorFuncional", glfMovimento(6, viIndiceMovimento), "cdIndicador", "dsIndicador", "")) & Chr(34)
                            Else
                                vsSQL = vsSQL & ", " & Chr(34) & SULibrary.modSULIB.supDuplicaAspas(CStr(glfMovimento(7, viIndiceMovimento))) & Chr(34)
                            End If


                            ' A blank sequence description is looked up from the indicator code
                            ' and the sequence in column 8.
                            If glfMovimento(9, viIndiceMovimento) = "" Then
                                vsSQL = vsSQL & ", " & Chr(34) & supDuplicaAspas(BuscaSequenciaIndicador(glfMovimento(6, viIndiceMovimento), glfMovimento(8, viIndiceMovimento))) & Chr(34)
                            Else
                                vsSQL = vsSQL & ", " & Chr(34) & SULibrary.modSULIB.supDuplicaAspas(CStr(glfMovimento(9, viIndiceMovimento))) & Chr(34)
                            End If

                            vsSQL = vsSQL & ")"
                            If SULibrary.modSUSQL.supCreateRecordset(vsSQL, 0, _
                                glbDatabaseWork, glbDataBaseWorkODBC, _
                                SULibrary.TipoRecordset.snpActionQuery, SULibrary.modSUSQL.glbPlataforma) <> 0 Then
                            End If
                        End If
                    Next

                    ' Closes this employee's entry recordset before moving on; snpMovimento is
                    ' reused for the next employee and for the final read.
                    If snpMovimento IsNot Nothing Then
                        snpMovimento.Close()
                    End If
                End If
                snpFuncionario.MoveNext()
            Loop
            snpFuncionario.Close()
            FileClose6(1)

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' Reads the work table back, ordered by employee, contract, indicator and sequence, to
            ' feed the grid.
            vsSQL = "Select * from " & glfNomeTabela
            vsSQL = vsSQL & " ORDER BY cdMatricula,sqContrato,cdIndicador,nrSequencia"

            If SULibrary.modSUSQL.supCreateRecordset(vsSQL, 0, _
                glbDatabaseWork, glbDataBaseWorkODBC, _
                   SULibrary.TipoRecordset.snpOpenTypeForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpMovimento) <> 0 Then
            End If

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' No rows were inserted, for example when no employee had entries and Gera was
            ' unchecked.
            If snpMovimento.EOF Then
                panAviso.Visible = False
                cmdCancelaProcesso.Visible = False
                supSMsgBox("Não há dados a serem consultados.", SULibrary.TipoMsgBox.msgInformation)
                snpMovimento.Close()
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Binds the grid to the recordset; cwTelaPequena (0) is the argument passed to
            ' Refresh.
            Me.trgDataControl.Recordset = snpMovimento

            Me.trgDataControl.Refresh(cwTelaPequena)

            DoEvents6()

            ' A non-empty critique file leads to a notice asking the user to review entries that
            ' were not posted.
            If FileLen(vsCriticaFile) > 0 Then
                supSMsgBox("Verifique críticas para Indicador não lançado.", SULibrary.TipoMsgBox.msgInformation)
            End If

            ' Deleting is turned off in substitute mode; otherwise it follows the form's delete
            ' permission.
            If chkSubstitui.Value Then
                sbbButtonBar.Buttons("Exclui").Enabled = False
            Else
                sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(Me.Form, False, False)
            End If

            ' Saving is enabled only when generate or substitute is checked; with both unchecked
            ' the grid is read-only output.
            If chkGera.Value = 0 And chkSubstitui.Value = 0 Then
                sbbButtonBar.Buttons("Grava").Enabled = False
            Else
                sbbButtonBar.Buttons("Grava").Enabled = True
            End If


        Else
            ' Reached when the employee query does not return -1.
            supSMsgBox("Não há dados a serem consultados.", SULibrary.TipoMsgBox.msgInformation)
            snpMovimento.Close()
            supLimpaForm(Me.Form)
            Exit Sub
        End If

    End Sub
End Class
