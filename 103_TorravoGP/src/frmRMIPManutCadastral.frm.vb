' Maintains each employee contract's cargo code, which is stored as a tpRegistro 0 row of
' RMIPManutencaoCadastral, through a grid backed by the two-dimensional array LocMovimento.
' FuncionarioEspecifico loads one contract's rows into that array for editing, and IncluiNovaLinha
' appends entry rows to it. FuncionarioGeralTabela fills the work table named by LocNomeTabela for
' the selected employees in generate, substitute or plain consult mode, then shows it through
' MontaGridDatacontrol. GravaSeleciona writes the rows shown in snpDataControl back to
' RMIPManutencaoCadastral. Every statement is built in the shared glbSQL string, so each one must
' be run before the next is built.
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports VB6 = VBLibrary.VB6Methods
Imports VBRUN = VBLibrary.VBRUN

Partial Class frmRMIPManutCadastral
  Inherits frmBase

  ''' <summary>
  ''' Panel whose caption shows the "n of total" progress while FuncionarioGeralTabela walks the
  ''' employee recordset.
  ''' </summary>
  Public WithEvents pnlAviso As SUControls.SUSSPanel

  Private Sub FuncionarioEspecifico()

    Dim lgStrCdEstabelecimento As String
    Dim ADORempresa            As VBLibrary.DAORecordset

    lgStrCdEstabelecimento = BuscaInformacaoFuncionario(CStr(LoccdMatricula),
                                                        mskSqContrato.Text,
                                                        "dtRescisao")

    ' Arrays are indexed (field, row) with row 0 left empty, so the upper bound of dimension 2
    ' equals the number of grid rows. Fields 1 to 5 hold matricula, contract, name, cargo code and
    ' cargo description, and ArrayAnterior keeps a copy of each row exactly as loaded.
    ReDim LocMovimento(5, 0)
    ReDim ArrayAnterior(5, 0)

    glbSQL = "Select * from RMIPManutencaoCadastral where cdMatricula = "
    glbSQL = glbSQL & LoccdMatricula
    glbSQL = glbSQL & " and sqContrato = "
    glbSQL = glbSQL & Val(mskSqContrato.Text)
    glbSQL = glbSQL & " AND tpRegistro = 0"

    ' When the query itself fails, the grid still gets an entry row through IncluiNovaLinha and
    ' the method stops here.
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lgConstADOUseClientBatchCursor, glbPlataforma, ADORempresa) Then
      IncluiNovaLinha()
      trgMovimento.Rows = UBound6(LocMovimento, 2)
      If UBound6(LocMovimento, 2) > 0 Then
        supTGPosicionaUltimaLinha(trgMovimento)
      End If
      Return
    End If

    If Not ADORempresa.EOF Then

      Do While Not ADORempresa.EOF

        ' Each record grows both arrays by one column. ReDim Preserve can only change the last
        ' dimension, which is why rows are the second index.
        ReDim Preserve LocMovimento(5, UBound6(LocMovimento, 2) + 1)
        ReDim Preserve ArrayAnterior(5, UBound6(ArrayAnterior, 2) + 1)

        LocMovimento(1, UBound6(LocMovimento, 2)) = ADORempresa("cdMatricula").Value
        LocMovimento(2, UBound6(LocMovimento, 2)) = ADORempresa("Sqcontrato").Value
        ' The record values overwrite the current matricula and the contract field, so after the
        ' loop both reflect the last record read.
        LoccdMatricula = ADORempresa("cdMatricula").Value
        mskSqContrato.Text = ADORempresa("Sqcontrato").Value

        locNomePessoa                            = ProcuraPessoa(LoccdMatricula)

        LocMovimento(3, UBound6(LocMovimento, 2)) = locNomePessoa
        ' Format6 with "00" pads the stored code to two digits, so a stored 3 shows as 03, while
        ' BuscaDescricao looks the description up in RMIPCargoComConf by the unformatted value.
        LocMovimento(4, UBound6(LocMovimento, 2)) = VB6.Format6(ADORempresa("DsConteudo").Value, "00", 0, 0)
        LocMovimento(5, UBound6(LocMovimento, 2)) = BuscaDescricao("RMIPCargoComConf", CStr(ADORempresa("DsConteudo").Value), "cdCargo", "dsCargo", "")


        ArrayAnterior(1, UBound6(ArrayAnterior, 2)) =  LocMovimento(1, UBound6(LocMovimento, 2))
        ArrayAnterior(2, UBound6(ArrayAnterior, 2)) =  LocMovimento(2, UBound6(LocMovimento, 2))
        ArrayAnterior(3, UBound6(ArrayAnterior, 2)) =  LocMovimento(3, UBound6(LocMovimento, 2))
        ArrayAnterior(4, UBound6(ArrayAnterior, 2)) =  LocMovimento(4, UBound6(LocMovimento, 2))
        ArrayAnterior(5, UBound6(ArrayAnterior, 2)) =  LocMovimento(5, UBound6(LocMovimento, 2))


        ADORempresa.MoveNext()

      Loop

    End If

    ' With no stored record the grid would be empty, so one entry row is added, unless
    ' optSeleciona is on, in which case IncluiNovaLinha adds nothing.
    If UBound6(LocMovimento, 2) = 0 Then
      IncluiNovaLinha()
    End If

    trgMovimento.Rows = UBound6(LocMovimento, 2)
    If UBound6(LocMovimento, 2) > 0 Then
      supTGPosicionaUltimaLinha(trgMovimento)
    End If

    VB6.DoEvents6()

    ADORempresa.Close()
    ' Saving is enabled only as far as supPermiteGravacao allows for this form.
    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

  End Sub

  Private Sub FuncionarioGeralTabela()

    Dim resultado               As Boolean
    Dim LocArquivo              As String
    Dim LocBuffer               As VB6FixedString
    Dim LocAuxiliar(,)          As Object
    Dim ADORempresa             As VBLibrary.DAORecordset
    Dim ADORTipo                As VBLibrary.DAORecordset
    Dim LocLinhas               As Double
    Dim locIntCount             As Short
    Dim lgStrSubstiTabela       As String

    ' Reset before the run. The loop checks it after DoEvents6 lets the form process events, and
    ' abandons the run when it is nonzero.
    locCancelaProcesso = 0

    LocBuffer = New VB6FixedString(132)
    ReDim LocAuxiliar(5, 0)

    ReDim LocMovimento(5, 1)

    ' The work table is emptied first so the grid shows only the rows of this run.
    glbSQL = "DELETE * from " & LocNomeTabela
    resultado = supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, lgConstADOUseServerCursor, glbPlataforma)

    ' In generate or substitute mode no existence check is made. In plain consult mode the run
    ' stops with a message when no selected employee has any RMIPManutencaoCadastral row.
    If chkgera.Value Or chkSubstitui.Value Then

    Else
      glbSQL = "Select top 1 RMIPManutencaoCadastral.* from Funcionario,RMIPManutencaoCadastral "
      glbSQL = glbSQL & " WHERE (RMIPManutencaoCadastral.cdMatricula = Funcionario.cdMatricula"
      glbSQL = glbSQL & " and RMIPManutencaoCadastral.sqContrato = Funcionario.sqContrato)"
      glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
      If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lgConstADOUseClientBatchCursor, glbPlataforma) Then
        If glbSnapShot.EOF Then
          supSMsgBox("Não há dados a serem consultados!", vbExclamation)
          glbSnapShot.Close()
          glbItemSelect = "XXXXXXXXX"
          Limpa_form()
          VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
          Exit Sub
        End If
        glbSnapShot.Close()
      End If
    End If

    glbItemSelect = ""
    ' Only employees not dismissed before glbDtRef are taken. The date is written as a
    ' #mm/dd/yyyy# literal for the query.
    glbSQL = "SELECT Funcionario.*,Pessoa.nmFuncionario FROM Funcionario,Pessoa "
    glbSQL = glbSQL & " WHERE Funcionario.cdPessoa = Pessoa.cdPessoa "
    glbSQL = glbSQL & " AND ((Funcionario.dtRescisao is null) "
    glbSQL = glbSQL & " OR (Funcionario.dtRescisao >= #" & VB6.Format6(VB6.CDate6(glbDtRef), "mm/dd/yyyy", 0, 0) & "# ))"


    'se opção substituição estiver ativada a seleção só trará os
    'funcionários que exercem o cargo selecionado
    If chkSubstitui.Value Then
      ' Substitute mode keeps only employees whose stored code equals cboExerceCargo's ListIndex,
      ' so the combo's list position serves as the cargo code. Generate mode instead keeps only
      ' employees with no row at all.
      glbSQL = glbSQL & " and EXISTS(select RMIPManutencaoCadastral.cdMatricula from RMIPManutencaoCadastral "
      glbSQL = glbSQL & "                   where (Funcionario.cdMatricula = RMIPManutencaoCadastral.cdMatricula"
      glbSQL = glbSQL & "                      and Funcionario.sqContrato = RMIPManutencaoCadastral.sqContrato) "
      glbSQL = glbSQL & "                      and RMIPManutencaoCadastral.dsConteudo = " & cboExerceCargo.ListIndex
      glbSQL = glbSQL & ")"

    Else
      If chkgera.Value Then
        glbSQL = glbSQL & " and NOT EXISTS(select RMIPManutencaoCadastral.cdMatricula from RMIPManutencaoCadastral "
        glbSQL = glbSQL & "                   where (Funcionario.cdMatricula = RMIPManutencaoCadastral.cdMatricula"
        glbSQL = glbSQL & "                      and Funcionario.sqContrato = RMIPManutencaoCadastral.sqContrato) "
        glbSQL = glbSQL & ")"
      End If
    End If

    glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
    glbSQL = glbSQL & " ORDER BY cdMatricula, sqContrato"

    resultado = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lgConstADOUseClientBatchCursor, glbPlataforma, ADORempresa)

    If Not resultado Then
      Exit Sub
    End If

    cmdCancelaProcesso.Visible = True

    lgStrSubstiTabela = "CritDIA.txt"

    LocArquivo = RetornaDiretorioEmpresa() & "\" & lgStrSubstiTabela

    Do While Not ADORempresa.EOF

      VB6.DoEvents6()

      ' On cancel the recordset is closed and the form cleared, leaving whatever rows were already
      ' inserted in the work table.
      If locCancelaProcesso Then

        ADORempresa.Close()
        supLimpaForm(Me)
        Exit Sub

      End If

      LocMovimento(1, 1) = ""
      LocLinhas = LocLinhas + 1

      pnlAviso.Caption = "Aguarde... Gerando Arquivo " & LocLinhas & " de " & ADORempresa.RecordCount

      VB6.DoEvents6()


      glbSQL = "Select * from RMIPManutencaoCadastral "
      glbSQL = glbSQL & " where RMIPManutencaoCadastral.cdMatricula = " & ADORempresa("cdMatricula").Value
      glbSQL = glbSQL & " AND RMIPManutencaoCadastral.sqContrato = " & ADORempresa("Sqcontrato").Value

      ' Outside generate mode, a selected cboExerceCargo limits the employee's rows to that code,
      ' compared as a quoted text value.
      If Not chkgera.Value Then
        If cboExerceCargo.ListIndex <> -1 Then
          glbSQL = glbSQL & " and dsConteudo = """ & cboExerceCargo.ListIndex & """"
        End If
      End If

      resultado = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lgConstADOUseClientBatchCursor, glbPlataforma, ADORTipo)

      If resultado Then

        ReDim LocMovimento(5, 1)

        If Not ADORTipo.EOF Then

          ' The array is sized to exactly RecordCount rows, which are filled from index 1 through
          ' locIntCount.
          ReDim LocMovimento(5, ADORTipo.RecordCount)
          locIntCount = 0

          Do While Not ADORTipo.EOF

            locIntCount = locIntCount + 1

            LocMovimento(1, locIntCount) = ADORTipo("cdMatricula").Value
            LocMovimento(2, locIntCount) = ADORTipo("Sqcontrato").Value

            locNomePessoa = ProcuraPessoa(CStr(ADORTipo("cdMatricula").Value))

            LocMovimento(3, locIntCount) = locNomePessoa


            ' se opção substituição estiver marcada utiliza os códigos para a substituição
            If chkSubstitui.Value Then
              ' Substitute mode replaces every loaded code with cboExerceCargoPara's ListIndex.
              ' For example, with ListIndex 4 selected, every row goes to the work table with
              ' cdCargo 4 and the description of code 4.
              LocMovimento(4, locIntCount) = Val(cboExerceCargoPara.ListIndex)
              LocMovimento(5, locIntCount) = BuscaDescricao("RMIPCargoComConf", Val(cboExerceCargoPara.ListIndex), "cdCargo", "dsCargo", "")

            Else
              'caso contrário trata de maneira normal
              LocMovimento(4, locIntCount) = Val(ADORTipo("DsConteudo").Value)
              LocMovimento(5, locIntCount) = BuscaDescricao("RMIPCargoComConf", Val(ADORTipo("DsConteudo").Value), "cdCargo", "dsCargo", "")
            End If

            ADORTipo.MoveNext()

          Loop
        Else
          ' An employee with no matching row still gets one entry, carrying the cboExerceCargo
          ' code when one is chosen. With no choice, field 4 stays empty and the insert below
          ' skips the row.
          LocMovimento(1, 1) = ADORempresa("cdMatricula").Value
          LocMovimento(2, 1) = ADORempresa("Sqcontrato").Value

          locNomePessoa = ProcuraPessoa(CStr(ADORempresa("cdMatricula").Value))

          LocMovimento(3, 1) = locNomePessoa


          If cboExerceCargo.ListIndex <> -1 Then
            LocMovimento(4, 1) = cboExerceCargo.ListIndex
            LocMovimento(5, 1) = BuscaDescricao("RMIPCargoComConf", CStr(cboExerceCargo.ListIndex), "cdCargo", "dsCargo", "")

          End If

        End If

        For locIntCount = 1 To UBound6(LocMovimento, 2)

          ' Rows lacking a matricula or a code are not copied. Text values pass through
          ' supDuplicaAspas so that embedded double quotes do not end the literal.
          If Trim(LocMovimento(1, locIntCount)) <> "" And CStr(LocMovimento(4, locIntCount)) <> "" Then
            'INSERINDO DADOS NA TABELA TEMPORARIA

            glbSQL = "INSERT INTO " & LocNomeTabela & "("
            glbSQL = glbSQL & "CdMatricula, "
            glbSQL = glbSQL & "SqContrato, "
            glbSQL = glbSQL & "nmFuncionario, "
            glbSQL = glbSQL & "cdCargo, "
            glbSQL = glbSQL & "dsCargo) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & LocMovimento(1, locIntCount)
            glbSQL = glbSQL & ", " & LocMovimento(2, locIntCount)
            glbSQL = glbSQL & ", " & """" & supDuplicaAspas(CStr(LocMovimento(3, locIntCount))) & """"
            glbSQL = glbSQL & ", " & LocMovimento(4, locIntCount)
            glbSQL = glbSQL & ", " & """" & supDuplicaAspas(CStr(LocMovimento(5, locIntCount))) & """"
            glbSQL = glbSQL & ")"

            resultado = supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, lgConstADOUseServerCursor, glbPlataforma)

          End If

        Next locIntCount

        ADORTipo.Close()

      End If

      ADORempresa.MoveNext()

    Loop

    ADORempresa.Close()

    ' If the grid cannot be built, the form is cleared and the pointer restored.
    If Not MontaGridDatacontrol() Then
      supLimpaForm(Me)
      VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      Exit Sub
    End If

    ' Deleting is disabled in substitute mode. Saving is enabled only in generate or substitute
    ' mode, so plain consult only displays the stored rows.
    If chkSubstitui.Value Then
      sbbButtonBar.ButtonEnabled("Exclui") = False
    Else
      sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
    End If

    If chkgera.Value Or chkSubstitui.Value Then
      sbbButtonBar.ButtonEnabled("Grava") = True
    Else
      sbbButtonBar.ButtonEnabled("Grava") = False
    End If

  End Sub

  Private Sub GravaSeleciona()

    VB6.DoEvents6()

    ' Nothing is written when the grid has no rows, or when the active button is not authorized
    ' for the menu.
    If snpDataControl.RecordCount = 0 Then
      Exit Sub
    End If

    If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
      Exit Sub
    End If

    ' All deletes and inserts run inside one transaction, which is committed only after the last
    ' grid row.
    supBeginTrans()

    VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

    snpDataControl.MoveFirst()

    Do While Not snpDataControl.EOF

      'delete na tabela

      glbSQL = "DELETE FROM RMIPManutencaoCadastral"
      ' The delete before the insert replaces whatever tpRegistro 0 rows the contract had with the
      ' single row written next, so saving twice does not duplicate it.
      glbSQL = glbSQL & " WHERE (cdMatricula = " & snpDataControl("cdMatricula").Value
      glbSQL = glbSQL & " AND sqContrato = " &  snpDataControl("Sqcontrato").Value  & ")"
      glbSQL = glbSQL & " AND tpRegistro = 0"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lgConstADOUseServerCursor, glbPlataforma) Then
        GoTo BugProcedure
      End If


      glbSQL = "INSERT INTO RMIPManutencaoCadastral ("
      glbSQL = glbSQL & "CdMatricula, "
      glbSQL = glbSQL & "SqContrato, "
      glbSQL = glbSQL & "tpRegistro, "
      glbSQL = glbSQL & "nmConteudo, "
      glbSQL = glbSQL & "dsConteudo) "
      glbSQL = glbSQL & "VALUES ("
      ' CInt and CShort raise an overflow exception for values outside the Integer and Short
      ' ranges. The cargo code is stored as quoted text in dsConteudo, and nmConteudo is an empty
      ' string.
      glbSQL = glbSQL & CInt(snpDataControl("cdMatricula").Value)
      glbSQL = glbSQL & ", " & CShort(snpDataControl("Sqcontrato").Value)
      'codigo representa os contratos com todas as mat. da manutcad.
      glbSQL = glbSQL & ", 0"
      glbSQL = glbSQL & ", """""
      glbSQL = glbSQL & ", """ & snpDataControl("cdCargo").Value & """"
      glbSQL = glbSQL & ")"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lgConstADOUseServerCursor, glbPlataforma) Then
        GoTo BugProcedure
      End If

      snpDataControl.MoveNext()

    Loop

    supCommitTrans()

    VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    Limpa_form()
    Exit Sub

BugProcedure:

    VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    ' supVerificaErro decides the outcome: 1 resumes execution and 2 clears the form, while any
    ' other result just ends the method.
    Select Case supVerificaErro(Err)
      Case 1
        Resume
      Case 2
        supLimpaForm(Me)
    End Select

  End Sub

  Private Sub IncluiNovaLinha()

    ' In optSeleciona mode no rows are added by hand.
    If optSeleciona.Value Then
      Exit Sub
    End If

    ' Appends one column to LocMovimento, keeping the earlier rows, and sets the grid row count to
    ' the new upper bound, so a bound of 2 becomes 3 rows.
    ReDim Preserve LocMovimento(5, UBound6(LocMovimento, 2) + 1)
    trgMovimento.Rows = UBound6(LocMovimento, 2)

    ' In optMatricula mode the new row is prefilled with the matricula and contract typed on the
    ' form.
    If optMatricula.Value Then
      LocMovimento(1, UBound6(LocMovimento, 2)) = txtCdMatricula.Text
      LocMovimento(2, UBound6(LocMovimento, 2)) = mskSqContrato.Text
    End If

    VB6.DoEvents6()

    trgMovimento.Refresh(0)


  End Sub


End Class
