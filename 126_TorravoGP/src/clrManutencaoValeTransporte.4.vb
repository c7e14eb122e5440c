' Saves one employee contract's transport-voucher movement for a discount month when the button
' bar's Grava action runs. It checks the month field and turns the registration and contract
' fields into numbers. If the discount month equals glbDtRef, it offers to delete an existing type
' 9 calculation. Inside one transaction it deletes the stored rows, then inserts a row for each
' grid line in glfMovimento that has a positive spend, using the fare and daily voucher counts it
' looks up, and updates each line's suspension data. After commit it fills in missing discount
' dates and clears the form.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrManutencaoValeTransporte
    Inherits SUControlador

    ''' <summary>
    ''' Any exception outside the inner transaction block goes to the outer Catch and supTrataErro.
    ''' Each early Exit Sub before the transaction leaves the form as it is, so the user can correct
    ''' the field that was focused.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim rs As DAORecordset

        'Vou fixar o valor de inMensal = 0 por enquanto
        Try
            ' Reset on every save. The insert loop sets it to -1 when an inserted line has a
            ' monthly quantity, so afterwards it shows whether any saved line was monthly.
            glfInMensal = 0

            If mskDtRefDesconto.Text = "" Or mskDtRefDesconto.Text = "" Then
                supSMsgBox("Data inválida ", 48)
                supVoltaCampo(mskDtRefDesconto)
                Exit Sub
            End If
            ' The mask holds only month and year. Prefixing "01/" makes it the first day of that
            ' month, which IsDate6 can check, which can be compared with glbDtRef, and which can
            ' be formatted as mm/dd/yyyy for the SQL below.
            glfDtRefDesconto = "01/" & mskDtRefDesconto.FormattedText
            ' 48 in supSMsgBox follows the MsgBox exclamation-icon value. The same code is used
            ' for the other validation messages here.
            If Not VB6Methods.IsDate6(glfDtRefDesconto) Then
                supSMsgBox("Data inválida ", 48)
                supVoltaCampo(mskDtRefDesconto)
                Exit Sub
            End If
            Dim glfIteracao As Short
            Dim inAtualiza As Short
            Dim s As String
            If Not supValidaData(mskDtRefDesconto) Then
                supVoltaCampo(mskDtRefDesconto)
                Exit Sub
            End If
            ' A hyphen marks a check digit. For "1234-5" (length 6), Mid(1, 4) gives "1234" and
            ' the last character gives "5", so only the hyphen is dropped and the result is
            ' "12345". Going through CDbl also removes leading zeros: "0012-3" becomes "123".
            If InStr(txtCdMatricula.Text, "-") <> 0 Then
                glbCdMatricula = CStr(CDbl(Trim(Mid(txtCdMatricula.Text, 1, VB6Methods.Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, VB6Methods.Len6(txtCdMatricula.Text), 1))))
            Else
                glbCdMatricula = CStr(CDbl(Trim(txtCdMatricula.Text)))
            End If
            ' CInt throws on an empty or non-numeric contract field, and the outer Catch handles
            ' it.
            glbSqContrato = CStr(CInt(Trim(mskSqContrato.Text)))

            ' The financial record check applies only when the discount month is the current
            ' reference month. It looks for any type 9 calculation from that month onward.
            If VB6Methods.CDate6(glfDtRefDesconto) = VB6Methods.CDate6(glbDtRef) Then

                s = String.Format("SELECT 
                        tpcalculo
                    FROM FichaFinanceira
                    WHERE cdMatricula = {0}
                    	AND sqContrato = {1}
                    	AND tpCalculo = 9
                    	AND dtCompetencia >= '{2}'",
                    glbCdMatricula,
                    glbSqContrato,
                    VB6Methods.Format6(glfDtRefDesconto, "mm/dd/yyyy", 0, 0))
                If Not supCreateRecordset(s,
                                          0,
                                          glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC,
                                          TipoRecordset.SOMENTE_LEITURA,
                                          glbPlataforma,
                                          rs) Then
                    Exit Sub
                End If
                Try
                    If Not rs.EOF Then
                        ' 36 is the MsgBox Yes/No button set with the question icon, and 7 is the
                        ' No answer. Choosing No ends the save without writing anything.
                        If supFMsgBox("M0002 - Funcionário com Ficha Financeira. Confirma a exclusão da Ficha Financeira?", 36, 0) = 7 Then
                            Exit Sub
                        End If

                        ' This deletion runs before supBeginTrans, so it is not part of the
                        ' transaction below. Its log entry is written at once.
                        DeletaCalculoMatricula(glbCdPessoa, glbCdMatricula, glbSqContrato, glfDtRefDesconto, 9, 1, False, False, False, 0, True, 0)

                        supLogAtualizacao(sbbButtonBar.Menu, "EXC  MovimentoTransporte  - Matrícula:" & glbCdMatricula)

                        'FILTRO
                        DeletaFiltroResultadoCod(glbCdMatricula, glbSqContrato, 39)
                    End If
                Finally
                    rs.Close()
                End Try
            End If

            ' glfTeste is the lotação value used in every query and insert below. Without voucher
            ' breakdown it is a single space, so lookups and stored rows use that blank lotação.
            If glfInQuebraVale Then
                glfTeste = supTiraMascara(glfCdLotacao, glfRetorno)
            Else
                glfTeste = Space(1)
            End If
            ' If authorization is refused, the save ends before the transaction opens.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            supBeginTrans()
            Try
                ' inAtualiza records whether rows already existed for this movement. It only
                ' chooses "ALT" or "INC" in the log entry after the loop.
                inAtualiza = False
                If glfTemMovimentoTransporte Then
                    inAtualiza = True
                    ' Delete-then-insert replaces the whole stored set for this contract, discount
                    ' month and glfDtRef period. Grid lines that were removed or skipped therefore
                    ' disappear from the table.
                    s = String.Format("DELETE
                        FROM MovimentoTransporte
                        WHERE cdMatricula = {0}
                        	AND SqContrato = {1}
                        	AND DtRefDesconto = '{2}'
                        	AND DtRefPeriodo = '{3}'",
                        glbCdMatricula, glbSqContrato, VB6Methods.Format6(glfDtRefDesconto, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(glfDtRef, "mm/dd/yyyy", 0, 0))
                    If Not supCreateRecordset(s,
                                              0,
                                              glbDataBaseEmpresa,
                                              glbDatabaseEmpresaODBC,
                                              TipoRecordset.Transacao,
                                              glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                End If

                ' The loop starts at index 1, so any element at index 0 is never read. Lines whose
                ' transport company is blank or "0" are skipped completely: no fare lookup, no
                ' insert and no FuncionarioLinha update.
                For glfIteracao = 1 To VB6ArrayMethods.UBound6(glfMovimento, 1)
                    If Trim(glfMovimento(glfIteracao).CdEmpresaTransp) = "" OrElse glfMovimento(glfIteracao).CdEmpresaTransp = "0" Then
                        Continue For
                    End If

                    ' The fare comes from LinhaPeriodo for this lotação, company, line and
                    ' transport period, dated at the line's period start. If no row matches,
                    ' glfVlTarifa becomes 0 and that value is inserted.
                    s = String.Format("SELECT *
                            FROM LinhaPeriodo
                            WHERE CdLotacao = '{0}'
                            	AND DtRefPeriodo = '{1}'
                            	AND CdEmpresaTransp = {2}
                            	AND CdLinhaTransp = {3}
                            	AND CdPeriodoTransp = {4}",
                        glfTeste,
                        VB6Methods.Format6(glfMovimento(glfIteracao).dtInicioPeriodo, "mm/dd/yyyy", 0, 0),
                        glfMovimento(glfIteracao).CdEmpresaTransp,
                        glfMovimento(glfIteracao).CdLinhaTransp,
                        glfMovimento(glfIteracao).CdPeriodoTransp)
                    If Not supCreateRecordset(s,
                                              0,
                                              glbDataBaseEmpresa,
                                              glbDatabaseEmpresaODBC,
                                              TipoRecordset.SOMENTE_LEITURA,
                                              glbPlataforma,
                                              rs) Then
                        Exit Sub
                    End If
                    Try
                        glfVlTarifa = If(rs.EOF, 0, rs!VlTarifa.Value)
                    Finally
                        rs.Close()
                    End Try

                    ' This query filters only by lotação and contract, not by company or line.
                    ' Every grid line in one save therefore reads the same FuncionarioLinha rows.
                    s = String.Format("SELECT * 
                            FROM FuncionarioLinha 
                            WHERE CdLotacao = '{0}' 
                                AND CdMatricula = {1} 
                                AND SqContrato = {2}", glfTeste, glbCdMatricula, glbSqContrato)
                    If Not supCreateRecordset(s,
                                              0,
                                              glbDataBaseEmpresa,
                                              glbDatabaseEmpresaODBC,
                                              TipoRecordset.SOMENTE_LEITURA,
                                              glbPlataforma,
                                              rs) Then
                        Exit Sub
                    End If
                    Try
                        If Not rs.EOF Then
                            ' Only positive values overwrite the counts, so the last positive
                            ' value of each column wins. For rows holding (2, 0) and then (0, 3),
                            ' ResEmp ends as 2 and EmpRes as 3. If rows exist but all are zero,
                            ' the counts from the previous grid line stay.
                            While Not rs.EOF
                                If rs!qtResEmp.Value > 0 Then
                                    glfQtValesResEmp = rs!qtResEmp.Value
                                End If
                                If rs!qtEmpRes.Value > 0 Then
                                    glfQtValesEmpRes = rs!qtEmpRes.Value
                                End If
                                rs.MoveNext()
                            End While
                        Else
                            glfQtValesResEmp = 0
                            glfQtValesEmpRes = 0
                        End If
                    Finally
                        rs.Close()
                    End Try

                    ' When both voucher numbers are given, the start must be below the end. Column
                    ' 23 is focused so the user lands on the numbering cell, and the transaction
                    ' is rolled back.
                    If Val(glfMovimento(glfIteracao).NrFinalValeTransporte) > 0 And Val(glfMovimento(glfIteracao).NrInicioValeTransporte) > 0 Then
                        If Val(glfMovimento(glfIteracao).NrInicioValeTransporte) >= Val(glfMovimento(glfIteracao).NrFinalValeTransporte) Then
                            supSMsgBox("Número Final deve ser maior que o Número Inicial", 48)
                            trgMovimento.ColumnIndex = 23
                            supVoltaCampo(trgMovimento)
                            supRollback()
                            Exit Sub
                        End If
                    End If

                    ' This check also covers a start number given with a blank or zero end.
                    ' Val("") is 0, so a start of 100 with no end fails, because 100 >= 0. A start
                    ' of 0 skips the check.
                    If Val(glfMovimento(glfIteracao).NrInicioValeTransporte) > 0 Then
                        If Val(glfMovimento(glfIteracao).NrInicioValeTransporte) >= Val(glfMovimento(glfIteracao).NrFinalValeTransporte) Then
                            supSMsgBox("Número Final deve ser maior que o Número Inicial", 48)
                            trgMovimento.ColumnIndex = 23
                            supVoltaCampo(trgMovimento)
                            supRollback()
                            Exit Sub
                        End If
                    End If

                    ' Only lines with a positive spend are inserted. Lines that pass the company
                    ' check but have no spend still get the suspension update below.
                    If glfMovimento(glfIteracao).VlGasto > 0 Then
                        s = "INSERT INTO MovimentoTransporte ("
                        s = s & "DtRefPeriodo, "
                        s = s & "cdLotacao, "
                        s = s & "cdMatricula, "
                        s = s & "SqContrato, "
                        s = s & "CdEmpresaTransp, "
                        s = s & "CdLinhaTransp, "
                        s = s & "CdPeriodoTransp, "
                        s = s & "InSentido, "
                        s = s & "QtDiasPeriodo, "
                        s = s & "QtDiasCalculado, "
                        s = s & "QtDiasInformado, "
                        s = s & "VlGasto, "
                        s = s & "QtValesPorDia, "
                        s = s & "VlTarifa, "
                        s = s & "inTarifaMensal, "
                        s = s & "QtMensal, "
                        s = s & "QtMensalInformado, "
                        s = s & "QtExtra, "
                        s = s & "QtExtraInformado, "
                        s = s & "QtCedido, "
                        s = s & "QtDevolvida, "
                        s = s & "QtDiasDescontados, "
                        s = s & "QtFeriasDesc, "
                        s = s & "QtFeriadoDesc, "
                        s = s & "QtAfastDesc, "
                        s = s & "QtFaltaDesc, "
                        s = s & "QtVales, "
                        s = s & "nrVersaoCalculo, "
                        s = s & "nrCartao, "
                        s = s & "cdVerba, "
                        s = s & "cdVerbaDesconto, "
                        s = s & "qtTotal, "
                        s = s & "DtRefDesconto, "
                        s = s & "NrInicioValeTransporte, "
                        s = s & "NrFinalValeTransporte) "
                        s = s & "VALUES ("
                        s = s & "'" & VB6Methods.Format6(glfMovimento(glfIteracao).dtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "'"
                        s = s & ", " & Chr(34) & supDuplicaAspas(glfTeste) & Chr(34)
                        s = s & ", " & CStr(glbCdMatricula)
                        s = s & ", " & CStr(CInt(glbSqContrato))
                        s = s & ", " & CStr(CShort(glfMovimento(glfIteracao).CdEmpresaTransp))
                        s = s & ", " & CStr(CDbl(glfMovimento(glfIteracao).CdLinhaTransp))
                        s = s & ", " & CStr(CShort(glfMovimento(glfIteracao).CdPeriodoTransp))
                        ' InSentido is stored as "0" for a monthly line (either monthly quantity
                        ' above zero). Otherwise it is "1" for "Res/Emp" and "2" for any other
                        ' direction text.
                        If CShort(glfMovimento(glfIteracao).QtMensal) > 0 Or CShort(glfMovimento(glfIteracao).QtMensalInformado) > 0 Then
                            glfInMensal = -1
                            s = s & ", " & Chr(34) & supDuplicaAspas("0") & Chr(34)
                        Else
                            If glfMovimento(glfIteracao).InSentido = "Res/Emp" Then
                                s = s & ", " & Chr(34) & supDuplicaAspas("1") & Chr(34)
                            Else
                                s = s & ", " & Chr(34) & supDuplicaAspas("2") & Chr(34)
                            End If
                        End If
                        s = s & ", " & CStr(CShort(glfMovimento(glfIteracao).QtDiasPeriodo))
                        s = s & ", " & CStr(CShort(glfMovimento(glfIteracao).QtDiasCalculado))
                        s = s & ", " & CStr(CShort(glfMovimento(glfIteracao).QtDiasInformado))
                        ' Money values go through supConverteNumeroFormatoAmericano before they
                        ' are placed in the SQL text. Counts are converted with CShort, so a
                        ' non-numeric cell throws and rolls back the whole save.
                        s = s & ", " & supConverteNumeroFormatoAmericano(glfMovimento(glfIteracao).VlGasto)
                        ' QtValesPorDia follows the same split as InSentido. A monthly line stores
                        ' 0, and other lines store the ResEmp or EmpRes count read from
                        ' FuncionarioLinha, depending on direction.
                        If CShort(glfMovimento(glfIteracao).QtMensal) > 0 Or CShort(glfMovimento(glfIteracao).QtMensalInformado) > 0 Then
                            s = s & ", " & CStr(0)
                        Else
                            If glfMovimento(glfIteracao).InSentido = "Res/Emp" Then
                                s = s & ", " & CStr(glfQtValesResEmp)
                            Else
                                s = s & ", " & CStr(glfQtValesEmpRes)
                            End If
                        End If
                        s = s & ", " & supConverteNumeroFormatoAmericano(glfVlTarifa)
                        s = s & ", " & CStr(CShort(glfMovimento(glfIteracao).inTarifaMensal))
                        s = s & ", " & CStr(CShort(glfMovimento(glfIteracao).QtMensal))
                        s = s & ", " & CStr(CShort(glfMovimento(glfIteracao).QtMensalInformado))
                        s = s & ", " & CStr(CShort(glfMovimento(glfIteracao).QtExtra))
                        s = s & ", " & CStr(CShort(glfMovimento(glfIteracao).QtExtraInformado))
                        s = s & ", " & CStr(CShort(glfMovimento(glfIteracao).QtCedido))
                        s = s & ", " & CStr(CShort(glfMovimento(glfIteracao).QtDevolvida))
                        s = s & ", " & CStr(CShort(glfMovimento(glfIteracao).QtDiasDescontados))
                        s = s & ", " & CStr(CShort(glfMovimento(glfIteracao).QtFeriasDesc))
                        s = s & ", " & CStr(CShort(glfMovimento(glfIteracao).QtFeriadoDesc))
                        s = s & ", " & CStr(CShort(glfMovimento(glfIteracao).QtAfastDesc))
                        s = s & ", " & CStr(CShort(glfMovimento(glfIteracao).QtFaltaDesc))
                        s = s & ", " & CStr(CShort(glfMovimento(glfIteracao).QtVales))
                        ' nrVersaoCalculo is always written as 3 for rows saved here.
                        s = s & ", " & CStr(3)
                        ' From the current reference month onward, every line gets the single card
                        ' number in glfNrCartao. Earlier discount months keep each line's own card
                        ' number.
                        If VB6Methods.CDate6(glfDtRefDesconto) >= VB6Methods.CDate6(glbDtRef) Then
                            s = s & ", " & CStr(glfNrCartao)
                        Else
                            s = s & ", " & CStr(CDbl(glfMovimento(glfIteracao).nrCartao))
                        End If
                        s = s & ", " & CStr(CShort(glfMovimento(glfIteracao).cdverba))
                        s = s & ", " & CStr(CShort(glfMovimento(glfIteracao).cdverbaDesconto))
                        s = s & ", " & CStr(CShort(glfMovimento(glfIteracao).QtTotal))
                        ' A line without its own discount date takes its period start date, so
                        ' DtRefDesconto is never left empty by this insert.
                        If glfMovimento(glfIteracao).DtRefDesconto = "" Then
                            s = s & ", '" & VB6Methods.Format6(glfMovimento(glfIteracao).dtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "'"
                        Else
                            s = s & ", '" & VB6Methods.Format6(glfMovimento(glfIteracao).DtRefDesconto, "mm/dd/yyyy", 0, 0) & "'"
                        End If
                        s = s & ", " & CStr(CInt(glfMovimento(glfIteracao).NrInicioValeTransporte))
                        s = s & ", " & CStr(CInt(glfMovimento(glfIteracao).NrFinalValeTransporte))
                        s = s & ")"
                        If Not supCreateRecordset(s,
                                                  0,
                                                  glbDataBaseEmpresa,
                                                  glbDatabaseEmpresaODBC,
                                                  TipoRecordset.Transacao,
                                                  glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If
                        ' glfAviso becomes True once at least one row has been inserted, and
                        ' nothing here sets it back.
                        glfAviso = True
                    End If
                    ' The suspension flag is written for every line that was not skipped. The end
                    ' date is kept only when the flag is "S" and the date is valid; in every other
                    ' case it is set to Null.
                    s = String.Format("UPDATE FuncionarioLinha SET 
                                inSuspenso = ""{0}""", supDuplicaAspas(glfMovimento(glfIteracao).inSuspenso))

                    If Trim(glfMovimento(glfIteracao).inSuspenso) = "S" Then
                        s = s & String.Format(", dtFimSuspenso = {0}", If(Not VB6Methods.IsDate6(glfMovimento(glfIteracao).dtFimSuspenso), "Null", String.Format("'{0}'", VB6Methods.Format6(glfMovimento(glfIteracao).dtFimSuspenso, "mm/dd/yyyy", 0, 0))))
                    Else
                        s = s & ", dtFimSuspenso = null "
                    End If
                    ' The update matches the line by contract, company, line and lotação, but not
                    ' by transport period. It therefore applies to every FuncionarioLinha row of
                    ' that line.
                    s = s & String.Format("WHERE CdMatricula = {0}
	                            AND SqContrato = {1}
	                            AND CdEmpresaTransp = {2}
	                            AND CdLinhaTransp = {3}
	                            AND cdLotacao = '{4}'", glbCdMatricula, glbSqContrato, CShort(glfMovimento(glfIteracao).CdEmpresaTransp), CDbl(glfMovimento(glfIteracao).CdLinhaTransp), glfTeste)

                    If Not supCreateRecordset(s,
                                              0,
                                              glbDataBaseEmpresa,
                                              glbDatabaseEmpresaODBC,
                                              TipoRecordset.Transacao,
                                              glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                Next

                ' The log entry is "ALT" when old rows were deleted first and "INC" when none
                ' existed.
                supLogAtualizacao(sbbButtonBar.Menu, If(inAtualiza, "ALT", "INC") & "  MovimentoTransporte  - Matrícula:" & glbCdMatricula)

                'FILTRO
                DeletaFiltroResultadoCod(glbCdMatricula, glbSqContrato, 39)
                ' Commit happens only after every line has been written and the filter results for
                ' code 39 have been cleared. Any failure before that rolls back.
                supCommitTrans()
            Catch exTrans As Exception
                ' The rollback runs before the exception is rethrown, so the outer handler reports
                ' the error with the transaction already undone.
                supRollback()
                Throw
            End Try

            ' After commit, rows with no discount date from any employee in the table are
            ' collected by distinct period date.
            s = "SELECT DISTINCT 
                    dtrefperiodo
                    ,dtrefdesconto  
                FROM MovimentoTransporte  
                WHERE dtrefdesconto IS NULL 
                ORDER BY dtrefperiodo, dtrefdesconto DESC"
            If Not supCreateRecordset(s,
                                      0,
                                      glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC,
                                      TipoRecordset.SOMENTE_LEITURA,
                                      glbPlataforma,
                                      rs) Then
                Exit Sub
            End If
            Try
                If Not rs.EOF Then
                    rs.MoveFirst()
                    While Not rs.EOF
                        ' Each row with an empty discount date gets its own period date as its
                        ' discount date. The same DtRefPeriodo value fills both placeholders.
                        s = String.Format("UPDATE MovimentoTransporte SET 
                            DtRefDesconto = '{0}' 
                        WHERE dtrefdesconto IS NULL 
                            AND dtrefperiodo = '{1}'", VB6Methods.Format6(rs!DtRefPeriodo.Value, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(rs!DtRefPeriodo.Value, "mm/dd/yyyy", 0, 0))
                        ' The return value is ignored here, so one failed update does not stop the
                        ' loop over the remaining period dates.
                        supCreateRecordset(s, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transacao, glbPlataforma)
                        rs.MoveNext()
                    End While
                End If
            Finally
                rs.Close()
            End Try

            ' The form is cleared only when the whole save succeeds. Every early exit above keeps
            ' the entered data on screen.
            supLimpaForm(MyBase.Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
