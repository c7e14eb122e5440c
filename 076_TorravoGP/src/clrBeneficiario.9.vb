' Validates beneficiary form fields as focus leaves each one, in the controller for that form. Two
' pay-item code fields are looked up in the Verba table. They are then checked against
' Beneficiario rows for the selected employee and contract, so that one item cannot be tied to two
' beneficiaries. Date, bank, branch and CPF fields get format and required-value checks.
' MskDtInclusao_Leave sets glfBeneficiarioDirf_31122499, and the two item handlers read it, so the
' inclusion date must be left before those checks take their current form. Each handler reports
' problems with supSMsgBox and sends focus back with supVoltaCampo.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrBeneficiario
   Inherits SULibrary.SUControlador

   Public Sub mskcdVerba13Slr_Leave()
      Dim rs As DAORecordset
      Dim RsBeneficiario As DAORecordset

      Try

         ' Leaving the field toward any of the four record-navigation buttons skips all checks, so
         ' browsing beneficiaries never stops on a validation message.
         If Form.ActiveControl6 Is cmdPrimeiroBeneficiario Then Exit Sub
         If Form.ActiveControl6 Is cmdBeneficiarioAnterior Then Exit Sub
         If Form.ActiveControl6 Is cmdProximoBeneficiario Then Exit Sub
         If Form.ActiveControl6 Is cmdUltimoBeneficiario Then Exit Sub

         If Not supValidaCampo(mskcdVerba13Slr) Then Exit Sub

         ' The item checks run only while the flag is False. MskDtInclusao_Leave sets it to True
         ' when the inclusion date is exactly "31/12/2499"; with that date the field is left
         ' unchecked.
         If glfBeneficiarioDirf_31122499 = False Then
            ' An empty code is rejected. A code of "0" is accepted as it is, with no table lookup
            ' and no duplicate check.
            If mskcdVerba13Slr.Text = "" Then

               supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
               supVoltaCampo(mskcdVerba13Slr)
               Exit Sub

            ElseIf mskcdVerba13Slr.Text = "0" Then

               Exit Sub

            End If

            If Not supValidaCampo(mskcdVerba13Slr) Then Exit Sub

            If Not supCampoPreenchido(mskcdVerba13Slr) Then Exit Sub

            ' CLng turns the text into a number before it is placed in the SQL. For example,
            ' "00123" becomes "CdVerba = 123". Text that is not numeric makes CLng throw, and the
            ' Catch block handles it.
            If Not supCreateRecordset("Select * from Verba" & _
                                " where " & " CdVerba = " & CStr(CLng(mskcdVerba13Slr.Text)), _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then Exit Sub

            If rs.EOF Then
               supSMsgBox("Verba inexistente.", vbExclamation)
               rs.Close()
               supVoltaCampo(mskcdVerba13Slr)
               Exit Sub
            Else
               ' On a match, the field's Description shows the item's short name from DsAbreviada.
               mskcdVerba13Slr.Description = rs.Item("DsAbreviada").Value
            End If

            rs.Close()

            ' Finds existing beneficiaries of the same employee registration and contract that
            ' already use this item. Val turns a registration like "0042" into 42 for the query.
            If Not supCreateRecordset("SELECT * FROM  Beneficiario where" &
                                  " cdmatricula = " &
                                  CStr(Val(SelecaoFuncionario.Matricula)) &
                                  " AND SqContrato = " &
                                  CStr(SelecaoFuncionario.Contrato) &
                                  " AND cdVerba = " &
                                  CStr(CLng(mskcdVerba13Slr.Text)),
                                  0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, RsBeneficiario) Then Exit Sub


            If Not RsBeneficiario.EOF Then
               ' Only the first returned row is examined. If it belongs to the beneficiary being
               ' edited (same cdBeneficiario as the form), the item is accepted. If it belongs to
               ' another one, that beneficiary's code and name are shown and focus returns to the
               ' field. An empty mskCdBeneficiario gives Val 0.
               If RsBeneficiario![cdBeneficiario].Value <> Val(mskCdBeneficiario.Text) Then
                  supSMsgBox("Funcionário já possui esta verba para o beneficiário: " & Chr(13) & _
                             RsBeneficiario.Item("cdBeneficiario").Value & " - " & _
                             RsBeneficiario.Item("nmBeneficiario").Value & ".", vbCritical)
                  supVoltaCampo(mskcdVerba13Slr)
                  Exit Sub
               End If
            End If

            RsBeneficiario.Close()

         End If

      Catch ex As Exception
         ' Every exception, including conversion failures from CLng, is passed to supTrataErro
         ' together with the VB Err object.
         Call supTrataErro(Err, vbNullString)
      End Try

   End Sub

   ''' <summary>
   ''' Same steps as the 13th-salary item handler, applied to the vacation item field: skip on
   ''' navigation buttons, flag-gated lookup in Verba, then the duplicate check against other
   ''' beneficiaries.
   ''' </summary>
   Public Sub mskcdVerbaFerias_Leave()
      Dim rs As DAORecordset
      Dim RsBeneficiario As DAORecordset

      Try

         If Form.ActiveControl6 Is cmdPrimeiroBeneficiario Then Exit Sub
         If Form.ActiveControl6 Is cmdBeneficiarioAnterior Then Exit Sub
         If Form.ActiveControl6 Is cmdProximoBeneficiario Then Exit Sub
         If Form.ActiveControl6 Is cmdUltimoBeneficiario Then Exit Sub

         If Not supValidaCampo(mskcdVerbaFerias) Then Exit Sub

         If glfBeneficiarioDirf_31122499 = False Then
            If mskcdVerbaFerias.Text = "" Then

               supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
               supVoltaCampo(mskcdVerbaFerias)
               Exit Sub

            ElseIf mskcdVerbaFerias.Text = "0" Then

               Exit Sub

            End If

            If Not supValidaCampo(mskcdVerbaFerias) Then Exit Sub

            If Not supCampoPreenchido(mskcdVerbaFerias) Then Exit Sub

            If Not supCreateRecordset("Select * from Verba" & _
                                " where " & " CdVerba = " & CStr(CLng(mskcdVerbaFerias.Text)), _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then Exit Sub

            ' A missing item closes the recordset before focus goes back, so the early exit does
            ' not leave it open.
            If rs.EOF Then
               supSMsgBox("Verba inexistente.", vbExclamation)
               rs.Close()
               supVoltaCampo(mskcdVerbaFerias)
               Exit Sub
            Else
               mskcdVerbaFerias.Description = rs.Item("DsAbreviada").Value
            End If

            rs.Close()

            If Not supCreateRecordset("SELECT * FROM  Beneficiario where" &
                                  " cdmatricula = " &
                                  CStr(Val(SelecaoFuncionario.Matricula)) &
                                  " AND SqContrato = " &
                                  CStr(SelecaoFuncionario.Contrato) &
                                  " AND cdVerba = " &
                                  CStr(CLng(mskcdVerbaFerias.Text)),
                                  0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, RsBeneficiario) Then Exit Sub

            ' A row for the current beneficiary code is accepted; only a different cdBeneficiario
            ' blocks the value.
            If Not RsBeneficiario.EOF Then
               If RsBeneficiario![cdBeneficiario].Value <> Val(mskCdBeneficiario.Text) Then
                  supSMsgBox("Funcionário já possui esta verba para o beneficiário: " & Chr(13) & _
                             RsBeneficiario.Item("cdBeneficiario").Value & " - " & _
                             RsBeneficiario.Item("nmBeneficiario").Value & ".", vbCritical)
                  supVoltaCampo(mskcdVerbaFerias)
                  Exit Sub
               End If
            End If

            RsBeneficiario.Close()

         End If

      Catch ex As Exception
         Call supTrataErro(Err, vbNullString)
      End Try

   End Sub

   Public Sub MskDtInclusao_Leave()
      Try

         If Not supValidaCampo(MskDtInclusao) Then Exit Sub

         ' ValidaData runs before the emptiness test, so the text checked next is whatever
         ' ValidaData leaves in the field.
         ValidaData(MskDtInclusao)

         If MskDtInclusao.Text = "" Then Exit Sub

         If Not VB6Methods.IsDate6(MskDtInclusao.Text) Then
            supSMsgBox("Data inválida " & MskDtInclusao.Text & ".", vbExclamation)
            supVoltaCampo(MskDtInclusao)
            Exit Sub
         ElseIf MskDtInclusao.Text = "31/12/2499" Then
            glfBeneficiarioDirf_31122499 = True
         Else
            glfBeneficiarioDirf_31122499 = False
         End If

         ' The dates are compared only when the limit field holds a valid date. CDate6 compares
         ' real dates, not strings, so "01/02/2020" counts as later than "31/01/2020".
         If VB6Methods.IsDate6(MskDtLimite.Text) Then
            If VB6Methods.CDate6(MskDtInclusao.Text) > VB6Methods.CDate6(MskDtLimite.Text) Then
               supSMsgBox("Data maior que data limite.", vbExclamation)
               supVoltaCampo(MskDtInclusao)
               Exit Sub
            End If
         End If

      Catch ex As Exception
         Call supTrataErro(Err, vbNullString)
      End Try

   End Sub

   Public Sub MskDtLimite_Leave()
      Try

         If Not supValidaCampo(MskDtLimite) Then Exit Sub

         ValidaData(MskDtLimite)

         If MskDtLimite.Text = "" Then Exit Sub

         ' An invalid limit date only reports and refocuses. It does not check the date against
         ' the inclusion date; that check happens only when the inclusion field is left.
         If Not VB6Methods.IsDate6(MskDtLimite.Text) Then
            supSMsgBox("Data limite inválida " & MskDtLimite.Text & ".", vbExclamation)
            supVoltaCampo(MskDtLimite)
         End If

      Catch ex As Exception
         Call supTrataErro(Err, vbNullString)
      End Try

   End Sub

   Public Sub mskDtNascimento_Leave()
      Try

         If Not supValidaCampo(mskDtNascimento) Then Exit Sub
         If Not supCampoPreenchido(mskDtNascimento) Then Exit Sub
         ValidaData(mskDtNascimento)

         If mskDtNascimento.Text = "" Then Exit Sub

         If Not VB6Methods.IsDate6(mskDtNascimento.Text) Then
            supSMsgBox("Data inválida " & mskDtNascimento.Text & ".", vbExclamation)
            supVoltaCampo(mskDtNascimento)
            Exit Sub
         ElseIf VB6Methods.CDate6(mskDtNascimento.Text) > Now Then
            supSMsgBox("Data de nascimento inválida.", vbExclamation)
            supVoltaCampo(mskDtNascimento)
            Exit Sub
         End If

      Catch ex As Exception
         Call supTrataErro(Err, vbNullString)
      End Try

   End Sub

   Public Sub msknrAgencia_Leave()
      Try

         If Not supValidaCampo(mskNrAgencia) Then Exit Sub


         ' A branch is looked up only when it is non-empty and numerically non-zero. An empty
         ' LeituraAgencia result is treated as "not registered". With bank "12" and branch "", the
         ' branch is required. With bank "0" and branch "", the branch is stored as "0" and its
         ' description is cleared.
         If (mskNrAgencia.Text <> "") And (Val(mskNrAgencia.Text) <> 0) Then
            mskNrAgencia.Description = LeituraAgencia(mskNrBanco.Text, mskNrAgencia.Text)
            If mskNrAgencia.Description = "" Then
               supSMsgBox("Agência da Conta não cadastrada.", vbExclamation)
               supVoltaCampo(mskNrAgencia)
            End If
         ElseIf (mskNrBanco.Text <> "") And (Val(mskNrBanco.Text) <> 0) Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(mskNrAgencia)
         Else
            mskNrAgencia.Description = ""
            mskNrAgencia.Text = "0"
         End If

      Catch ex As Exception
         Call supTrataErro(Err, vbNullString)
      End Try

   End Sub

   Public Sub mskNrAgenciaCheque_Leave()
      Try

         If Not supValidaCampo(mskNrAgenciaCheque) Then Exit Sub

         ' Trim makes a field of spaces count as empty. The field is cleared before focus returns
         ' to it.
         If Trim(mskNrAgenciaCheque.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            mskNrAgenciaCheque.Clear()
            supVoltaCampo(mskNrAgenciaCheque)
            Exit Sub
         End If

         ' A value such as "000" passes the blank test but has Val 0. It is then normalised to "0"
         ' with no lookup.
         If (mskNrAgenciaCheque.Text <> "") And (Val(mskNrAgenciaCheque.Text) <> 0) Then
            mskNrAgenciaCheque.Description = LeituraAgencia(MskNrBancoCheque.Text, mskNrAgenciaCheque.Text)
            If mskNrAgenciaCheque.Description = "" Then
               supSMsgBox("Agência do Cheque não cadastrado.", vbExclamation)
               supVoltaCampo(mskNrAgenciaCheque)
            End If
         Else
            mskNrAgenciaCheque.Description = ""
            mskNrAgenciaCheque.Text = "0"
         End If

      Catch ex As Exception
         Call supTrataErro(Err, vbNullString)
      End Try

   End Sub

   Public Sub msknrBanco_Leave()
      Try

         If Not supValidaCampo(mskNrBanco) Then Exit Sub

         ' A zero or empty bank is allowed only when cboPagamentoLiquido is at index 1 or 2. In
         ' that case it is stored as "0" and focus moves to sbbButtonBar; any other index makes
         ' the bank required.
         If (mskNrBanco.Text <> "") And (Val(mskNrBanco.Text) <> 0) Then
            mskNrBanco.Description = LeituraBanco(mskNrBanco.Text)
            If mskNrBanco.Description = "" Then
               supSMsgBox("Banco não cadastrado.", vbExclamation)
               supVoltaCampo(mskNrBanco)
            End If

         ElseIf (cboPagamentoLiquido.ListIndex = 1) Or (cboPagamentoLiquido.ListIndex = 2) Then
            mskNrBanco.Description = ""
            mskNrBanco.Text = "0"
            supVoltaCampo(sbbButtonBar)

         Else
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(mskNrBanco)

         End If

      Catch ex As Exception
         Call supTrataErro(Err, vbNullString)
      End Try

   End Sub

   Public Sub MskNrBancoCheque_Leave()
      Try

         If Not supValidaCampo(MskNrBancoCheque) Then Exit Sub

         ' A non-zero cheque bank must exist according to LeituraBanco. Otherwise the branches are
         ' tried in order. A cheque branch is filled while the payment index is 1: the bank is
         ' required. The index is 0 or 2: the bank becomes "0" and focus goes to mskNrBanco. Any
         ' other case: the bank is required.
         If (MskNrBancoCheque.Text <> "") And (Val(MskNrBancoCheque.Text) <> 0) Then
            MskNrBancoCheque.Description = LeituraBanco(MskNrBancoCheque.Text)
            If MskNrBancoCheque.Description = "" Then
               supSMsgBox("Banco do Cheque não cadastrado.", vbExclamation)
               supVoltaCampo(MskNrBancoCheque)
            End If

         ElseIf (mskNrAgenciaCheque.Text <> "") And (Val(mskNrAgenciaCheque.Text) <> 0) And _
                (cboPagamentoLiquido.ListIndex = 1) Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(MskNrBancoCheque)

         ElseIf (cboPagamentoLiquido.ListIndex = 0) Or (cboPagamentoLiquido.ListIndex = 2) Then
            MskNrBancoCheque.Description = ""
            MskNrBancoCheque.Text = "0"
            supVoltaCampo(mskNrBanco)

         Else
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(MskNrBancoCheque)

         End If

      Catch ex As Exception
         Call supTrataErro(Err, vbNullString)
      End Try

   End Sub

   Public Sub mskNrCpf_Leave()
      Try

         If Not supValidaCampo(mskNrCpf) Then Exit Sub

         ' An empty or all-zero CPF is normalised to "0" and never validated. Any other value must
         ' pass supValidaCPF, or focus returns to the field.
         If mskNrCpf.Text = "" Or Val(mskNrCpf.Text) = 0 Then

            mskNrCpf.Text = "0"

         Else

            If Not supValidaCPF(mskNrCpf) Then
               supSMsgBox("Número do CPF inválido.", vbExclamation)
               supVoltaCampo(mskNrCpf)
            End If

         End If

      Catch ex As Exception
         Call supTrataErro(Err, vbNullString)
      End Try

   End Sub


End Class
