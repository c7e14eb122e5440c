' Moves an employee lookup form to the next or the last employee contract by building a SQL query,
' reading the first matching row and writing the result back to the form. Both routines read the
' form's controls and its Caption, store the found person, name, registration number and contract
' in shared module globals (glbCdPessoa, glbnmFuncionario, glbCdMatricula, glbSqContrato), and
' reuse the shared GlbSnpFuncionario recordset. Access to employees is narrowed by the clause from
' LIB_FuncionarioPermissao. Terminated contracts are left out unless glbHabiltaConsultaDemAtivos
' is set. Each routine disables its button while it works and enables it again once a result, or
' no result, comes back.
Option Strict Off
Option Explicit On

Imports GARMETIX.Framework
Imports SUControls
Imports VBLibrary.VBRUN
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.modComum
Imports VBLibrary

Partial Public Module modGPLIB
    '
    ' Variaveis utilizadas exclusivamente do Nome do Funcionário para a Parte Fixa - inicio

    '
    ' Variaveis utilizadas exclusivamente do Nome do Funcionário para a Parte Fixa - fim
    '
    '===============================================================================================
    Sub Objeto_cmdFuncionarioProximo(ByVal PForm As Object, ByVal PinDependente As Short)

      ' Disabling the button first stops a second click from starting another query while this one
      ' runs.
      CObj(PForm).cmdFuncionarioProximo.Enabled = False
      glbnmFuncionario = CObj(PForm).txtNmFuncionario.Text
      VB6Methods.Screen6.MousePointer = ERROR_BAD_FORMAT
      ' The registration number is shown with a check digit after a dash, so the dash has to come
      ' out before the number is compared.
      GlblocLen = InStr(1, CObj(PForm).txtCdMatricula.Text, "-")
      If GlblocLen <> 0 Then
         ' Keeps everything before the last two characters and adds the last one: "123456-7"
         ' becomes "1234567". With no dash, glbCdMatricula keeps its earlier value.
         glbCdMatricula = Mid(CObj(PForm).txtCdMatricula.Text, 1, VB6Methods.Len6(CObj(PForm).txtCdMatricula.Text) - 2) & Mid(CObj(PForm).txtCdMatricula.Text, VB6Methods.Len6(CObj(PForm).txtCdMatricula.Text), 1)
      End If
      glbSqContrato = Val(CObj(PForm).mskSqContrato.Text)
      glbSQL = "Select Funcionario.CdMatricula, Funcionario.SqContrato, NmPessoa, Pessoa.CdPessoa"
      glbSQL = glbSQL & " from Pessoa, Funcionario"
      glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")
      ' Every name at or after the current one is read, and the current row is skipped further
      ' down. The name is placed between double-quote characters after going through
      ' supDuplicaAspas.
      glbSQL = glbSQL & " Where (Pessoa.NmPessoa >= " & Chr(34) & supDuplicaAspas(glbnmFuncionario) & Chr(34) & ")"
      If Not glbHabiltaConsultaDemAtivos Then
         ' The reference date is written as a #mm/dd/yyyy# literal, so contracts ending on or
         ' after glbDtRef still count as active.
         glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
      End If
      ' The three registration forms skip this exists subquery. Every other form adds it, so the
      ' person must have a permitted, and when filtered an active, contract.
      If PForm.Caption <> "Registro de Pessoa" And PForm.Caption <> "Registro de Contrato" And PForm.Caption <> "Registro de Dependente" Then
         glbSQL = glbSQL & " and exists(Select Funcionario.cdMatricula from Funcionario"
         glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")
         glbSQL = glbSQL & "  where Funcionario.cdPessoa = Pessoa.cdPessoa"
         If Not glbHabiltaConsultaDemAtivos Then
            glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
         End If
         glbSQL = glbSQL & ")"
      End If
      glbSQL = glbSQL & " and Funcionario.CdPessoa = Pessoa.cdPessoa "
      glbSQL = glbSQL & " order by Pessoa.NmPessoa, Funcionario.CdMatricula, Funcionario.SqContrato"
      ' If the recordset cannot be created, the routine returns at once and leaves the button and
      ' mouse pointer as they are.
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CroDynaset, glbPlataforma, GlbSnpFuncionario) Then
         Exit Sub
      End If
      With GlbSnpFuncionario
         If .EOF Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            CObj(PForm).cmdFuncionarioProximo.Enabled = True
         Else
            ' The first row is passed over without a test, because with the ordering used it is
            ' taken to be the record already on screen.
            .MoveNext()
            Do While Not .EOF
               ' Rows come sorted by name, registration number and then contract. The loop stops
               ' at the first row with a later name, a higher registration number, or the same
               ' number with a higher contract.
               If .Fields("NmPessoa").Value > glbnmFuncionario OrElse .Fields("cdMatricula").Value > Val(glbCdMatricula) OrElse (.Fields("cdMatricula").Value = Val(glbCdMatricula) And .Fields("Sqcontrato").Value > glbSqContrato) Then
                  Exit Do
               End If
               .MoveNext()
            Loop
            ' When nothing later is found, the last row is shown again, so pressing Next at the
            ' end stays on the final record.
            If .EOF Then
               .MoveLast(0)
            End If
            glbCdPessoa = .Fields("cdPessoa").Value
            glbnmFuncionario = .Fields("NmPessoa").Value
            glbCdMatricula = .Fields("cdMatricula").Value
            glbSqContrato = .Fields("Sqcontrato").Value
            .Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            CObj(PForm).txtNmFuncionario.Text = glbnmFuncionario
            ' These three forms show the plain registration number. The others use the "######-#"
            ' mask, so 1234567 is shown as "123456-7".
            If PForm.Caption = "Ficha Financeira do Plano de Saúde" Or PForm.Caption = "Beneficiários do Plano de Saúde" Or PForm.Caption = "Lançamento de Despesas" Then
               CObj(PForm).txtCdMatricula.Text = glbCdMatricula
            Else
               CObj(PForm).txtCdMatricula.Text = VB6Methods.Format6(glbCdMatricula, "######-#", 0, 0)
            End If
            CObj(PForm).mskSqContrato.Text = glbSqContrato
            CObj(PForm).cmdFuncionarioProximo.Enabled = True
            ' Focus returns to the contract field only when that field can take it.
            If CObj(PForm).mskSqContrato.Enabled = True Then
               supVoltaCampo(CObj(PForm).mskSqContrato)
            End If
         End If
      End With
   End Sub
'
'===============================================================================================
   Sub Objeto_cmdFuncionarioUltimo(ByVal PForm As Object, ByVal PinDependente As Short)
      CObj(PForm).cmdFuncionarioUltimo.Enabled = False
      glbnmFuncionario = CObj(PForm).txtNmFuncionario.Text
      VB6Methods.Screen6.MousePointer = ERROR_BAD_FORMAT
      glbSQL = "SELECT Funcionario.CdMatricula, Funcionario.SqContrato, NmPessoa, Pessoa.CdPessoa"
      glbSQL = glbSQL & " FROM Pessoa, Funcionario "
      glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")
      glbSQL = glbSQL & " where Funcionario.CdPessoa = Pessoa.cdPessoa "
      If Not glbHabiltaConsultaDemAtivos Then
         glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
      End If
      ' Only rows carrying the greatest permitted name are returned. The query has no ORDER BY, so
      ' which contract of that person comes first depends on the database.
      glbSQL = glbSQL & " and Pessoa.NmPessoa in"
      glbSQL = glbSQL & " (Select max(Pessoa.NmPessoa) From Pessoa, Funcionario"
      glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")
      glbSQL = glbSQL & "  Where Pessoa.NmPessoa > 'AA'"
      glbSQL = glbSQL & "  and Funcionario.cdPessoa = Pessoa.cdPessoa"
      ' On the three registration forms, the maximum name is taken without the termination filter.
      ' Other forms apply it inside the subquery as well.
      If PForm.Caption = "Registro de Pessoa" Or PForm.Caption = "Registro de Contrato" Or PForm.Caption = "Registro de Dependente" Then
         glbSQL = glbSQL & ")"
      Else
         If Not glbHabiltaConsultaDemAtivos Then
            glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
         End If
         glbSQL = glbSQL & ")"
      End If
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CroDynaset, glbPlataforma, GlbSnpFuncionario) Then
         Exit Sub
      End If
      With GlbSnpFuncionario
         ' With no row found, focus goes straight to the contract field without checking whether
         ' it is enabled.
         If .EOF Then
            .Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            CObj(PForm).cmdFuncionarioUltimo.Enabled = True
            supVoltaCampo(CObj(PForm).mskSqContrato)
            Exit Sub
         End If
         ' Only the first returned row is copied into the shared globals before the recordset is
         ' closed.
         glbCdPessoa = .Fields("cdPessoa").Value
         glbnmFuncionario = .Fields("NmPessoa").Value
         glbCdMatricula = .Fields("cdMatricula").Value
         glbSqContrato = .Fields("Sqcontrato").Value
         .Close()
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
         CObj(PForm).txtNmFuncionario.Text = glbnmFuncionario
         If PForm.Caption = "Ficha Financeira do Plano de Saúde" Or PForm.Caption = "Beneficiários do Plano de Saúde" Or PForm.Caption = "Lançamento de Despesas" Then
            CObj(PForm).txtCdMatricula.Text = glbCdMatricula
         Else
            CObj(PForm).txtCdMatricula.Text = VB6Methods.Format6(glbCdMatricula, "######-#", 0, 0)
         End If
         CObj(PForm).mskSqContrato.Text = glbSqContrato
         CObj(PForm).cmdFuncionarioUltimo.Enabled = True
         If CObj(PForm).mskSqContrato.Enabled = True Then
            supVoltaCampo(CObj(PForm).mskSqContrato)
         End If
      End With
   End Sub
   '===============================================================================================
End Module
