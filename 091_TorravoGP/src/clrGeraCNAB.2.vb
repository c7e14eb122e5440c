' Validates the bank-credit form, then writes a bank remittance file and a text summary from the
' net-pay rows gathered into a temporary table. Gera first checks the movement date, the bank, the
' agreement and account fields, the file name and the account type for each payment form. It stops
' at the first failed check, shows a message and returns focus to that field. It then opens both
' output files and builds the selection from employees, beneficiaries or both, reading work tables
' where needed, and sorts it. The same recordset is then walked in one pass per payment form
' enabled for the bank code in locBanco. Each pass filters rows, opens a lot on its first accepted
' row and hands each row to GeraDetalheSegmentoA, and the finishing labels write the trailers, log
' the run, drop the run's tables and restore the form.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Public Class clrGeraCNAB
  Inherits SULibrary.SUControlador

  ''' <summary>
  ''' Gera is one long routine driven by GoTo labels: validation, setup, selection, then a chain of
  ''' passes joined by labels (checking, savings, DOC, OP, checking segment B, two salary-card
  ''' variants), ending at finaliza_no_ponto, Cancela_saida and finaliza_sem_sair. The passes share
  ''' snpSelecao, locchave, locPriVez2, locSqRegistro and locCancela, so each later pass rewinds the
  ''' recordset and resets the key and first-row flag before looping. Moving a label or an early
  ''' GoTo changes which passes run for a given bank code.
  ''' </summary>
  Private Sub Gera()

    ' Holds the selection query built by funMontaSQLCadastro or funMontaSQLBeneficiario, after any
    ' table-name substitution, until GravaTabelaTemp loads it into the temporary table.
    Dim locStrSQL As String = ""


    ' Lets pending window messages run before validation begins, so the form repaints after the
    ' button press.
    VB6Methods.DoEvents6()

    ' Brings tab 0 to the front before validating; only the holerite days check further down
    ' switches to tab 1.
    Call TrocaTab(picTabs, 0)

    ' A blank movement date ends the run; this line itself shows no message.
    If Not supCampoPreenchido(mskdtMovimento) Then
      Exit Sub
    End If
    If Not CalculoFechado("01/" & mskdtMovimento.Text, locTpCalculo) Then
    End If

    ' Counts calendar-month boundaries from the payroll reference date to the movement date, and a
    ' difference of 0 or 1 is accepted. A reference in March with a movement in May gives 2 and is
    ' rejected, while a movement in April gives 1 and passes. A movement before the reference
    ' gives a negative value, which is also accepted.
    If VB6VariantMethods.DateDiff6("m", VB6Methods.CDate6(glbDtRef), VB6Methods.CDate6(locDtMovimento), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 1 Then
      Call supSMsgBox("Data do Movimento maior que a Data da Folha (mês seguinte).", vbExclamation)
      Exit Sub
    End If

    ' ListIndex -1 means nothing is chosen in the bank combo. The bank code used by every later
    ' branch is locBanco, which is not read from the combo here.
    If cboInBanco.ListIndex = -1 Then
      Call supSMsgBox("Informe o Banco que deseja efetuar o crédito.", vbExclamation)
      Call supVoltaCampo(cboInBanco)
      Exit Sub
    End If

    ' FormattedText includes the mask literals, so IsDate6 sees a complete day/month/year string
    ' rather than bare digits.
    locData = mskdtCredito.FormattedText
    If Not VB6Methods.IsDate6(locData) Then
      Call supSMsgBox("Data de crédito inválida.", vbExclamation)
      Call supVoltaCampo(mskdtCredito)
      Exit Sub
    End If

    ' Bank codes 1, 2 and 4 are the only ones exempt from the company agreement number; every
    ' other locBanco value requires it.
    If Not locBanco = 1 _
        And Not locBanco = 2 _
        And Not locBanco = 4 Then
      If Not supCampoPreenchido(txtNrConvenioEmpresa) Then
        Call supVoltaCampo(txtNrConvenioEmpresa)
        Exit Sub
      End If
    End If


    ' The lot agreement number is required for every bank except codes 1 and 4, so code 2 needs it
    ' even though it skips the company agreement.
    If Not locBanco = 1 _
        And Not locBanco = 4 Then
      If Not supCampoPreenchido(txtNrConvenioLote) Then
        Call supVoltaCampo(txtNrConvenioLote)
        Exit Sub
      End If
    End If

    ' The debit agency, debit account and file sequence number are required for all banks, checked
    ' in that order, so focus lands on the first empty one.
    If Not supCampoPreenchido(txtNrAgenciadebito) Then
      Call supVoltaCampo(txtNrAgenciadebito)
      Exit Sub
    End If

    If Not supCampoPreenchido(txtNrContaDebito) Then
      Call supVoltaCampo(txtNrContaDebito)
      Exit Sub
    End If

    If Not supCampoPreenchido(txtNrSqArquivo) Then
      Call supVoltaCampo(txtNrSqArquivo)
      Exit Sub
    End If

    ' Val returns 0 for blank or non-numeric text, so an empty or invalid bank code becomes "0",
    ' which later means no bank filter.
    If Val(mskcdBanco.Text) = 0 Then

      mskcdBanco.Text = "0"

    End If

    ' A non-zero bank code must exist in the Banco table. The same code later restricts the passes
    ' to rows whose nrBancoContaCorrente equals it.
    If Val(mskcdBanco.Text) > 0 Then

      glbSQL = "Select * from Banco where "
      glbSQL = glbSQL & " nrBanco = " & Val(mskcdBanco.Text)

      If Not supCreateRecordset(glbSQL,
                                0,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                TipoRecordset.dbOpenDynaset,
                                glbPlataforma,
                                snpWork) Then
        Exit Sub
      End If

      ' EOF right after opening means no row matched. snpWork is closed before focus returns, so
      ' the shared recordset is free for the next query.
      If snpWork.EOF Then

        Call supSMsgBox("Banco não Cadastrado!", vbExclamation)
        snpWork.Close()
        Call supVoltaCampo(mskcdBanco)
        Exit Sub
      End If

      snpWork.Close()

    End If

    ' The agency follows the same pattern as the bank: blank or zero means no filter, and a
    ' non-zero value must exist in Agencia for the typed bank. With bank code 0 the lookup
    ' searches nrBanco = 0.
    If Val(mskcdAgencia.Text) = 0 Then

      mskcdAgencia.Text = "0"

    End If

    If Val(mskcdAgencia.Text) > 0 Then

      glbSQL = "Select * from Agencia"
      glbSQL = glbSQL & " where nrBanco = " & Val(mskcdBanco.Text)
      glbSQL = glbSQL & " and nrAgencia = " & Val(mskcdAgencia.Text)

      If Not supCreateRecordset(glbSQL,
                                0,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                TipoRecordset.dbOpenDynaset,
                                glbPlataforma,
                                snpWork) Then
        Exit Sub
      End If

      If snpWork.EOF Then

        Call supSMsgBox("Agência não Cadastrada!", vbExclamation)
        snpWork.Close()
        Call supVoltaCampo(mskcdAgencia)
        Exit Sub
      End If

      snpWork.Close()

    End If

    ' The file name is required for every bank, but its extension check below is skipped for bank
    ' code 15.
    If Not supCampoPreenchido(txtNmArquivo) Then Exit Sub

    If locBanco <> 15 Then
      ' Measures how many characters follow the first dot. "folha.txt" has trimmed length 9 and
      ' the dot at 6, giving 3, which passes; "folha.text" gives 4 and is rejected. A name with
      ' two dots such as "a.b.txt" gives 7 - 2 = 5 and is also rejected.
      If (VB6Methods.Len6(Trim(txtNmArquivo.Text)) - InStr(txtNmArquivo.Text, ".")) > 3 Then
        Call supSMsgBox("Extensão do arquivo inválida.", vbExclamation)
        Call supVoltaCampo(txtNmArquivo)
        Exit Sub
      End If
      ' Catches short names with no dot that the previous test lets through: "abc" gives 3 - 0 =
      ' 3, which is not above 3, so only this test rejects it.
      If InStr(1, txtNmArquivo.Text, ".", vbTextCompare) <= 0 Then
        Call supSMsgBox("Extensão do arquivo inválida.", vbExclamation)
        Call supVoltaCampo(txtNmArquivo)
        Exit Sub
      End If
    End If

    ' For bank code 15 the payment reason may be left empty, but any text typed there must have at
    ' least 20 characters.
    If locBanco = 15 _
    And txtMotivoPagamento.Text <> "" _
    And VB6Methods.Len6(txtMotivoPagamento.Text) < 20 Then
      Call supSMsgBox("Campo 'Motivo de Pagamento' deve ter no mínimo 20 caracteres", vbExclamation)
      Call supVoltaCampo(txtMotivoPagamento)
      Exit Sub
    End If

    ' Bank codes 0, 4, 10, 14, 15 and 18 choose forms through the check boxes and need at least
    ' one of the four forms or the holerite option checked.
    If locBanco = 0 _
        Or locBanco = 14 _
        Or locBanco = 4 _
        Or locBanco = 10 _
        Or locBanco = 15 _
        Or locBanco = 18 _
        Then
      If chkForma_000.Value = 0 _
          And chkForma_001.Value = 0 _
          And chkForma_002.Value = 0 _
          And chkForma_003.Value = 0 _
          And chkHolerite.Value = 0 Then
        Call supSMsgBox("Indique o Tipo de Conta.", vbExclamation)
        Call supVoltaCampo(chkForma_000)
        Exit Sub
      End If
    Else

      ' Bank code 11 only offers checking (form 000) and the salary card (form 004).
      If locBanco = 11 Then
        If chkForma_000.Value = 0 _
            And chkForma_004.Value = 0 Then
          Call supSMsgBox("Indique o Tipo de Conta.", vbExclamation)
          Call supVoltaCampo(chkForma_000)
          Exit Sub
        End If
      Else

        ' Codes 2, 3, 6, 7 and 9 take the form from cboInForma instead of the check boxes. For any
        ' other code the combo is cleared, so an earlier choice is not carried over.
        If locBanco = 2 _
            Or locBanco = 3 _
            Or locBanco = 6 _
            Or locBanco = 7 _
            Or locBanco = 9 _
            Then
          If cboInForma.ListIndex = -1 Then
            Call supSMsgBox("Indique o Tipo de Conta.", vbExclamation)
            Call supVoltaCampo(cboInForma)
            Exit Sub
          End If
        Else
          cboInForma.Clear()

        End If

      End If

    End If

    ' For each checked form, a zero type is stored as "0" with a blank description, and a non-zero
    ' type must resolve through LeituraTipoContaCorrente; an empty description counts as an
    ' unregistered type. For bank code 15 the form 000 check is skipped when dados_gravados_000 is
    ' set, because that case is matched against ParametroGeracaoBanco instead.
    If chkForma_000.Value = 1 Then
      If locBanco = 15 Then
        If Not dados_gravados_000 Then

          If Val(mskcdTipoContaCorrente_000.Text) = 0 Then
            mskcdTipoContaCorrente_000.Text = "0"
            mskcdTipoContaCorrente_000.Description = ""
          Else
            mskcdTipoContaCorrente_000.Description = LeituraTipoContaCorrente(mskcdTipoContaCorrente_000.Text)
            If mskcdTipoContaCorrente_000.Description = "" Then
              Call supSMsgBox("Tipo de Conta Corrente não Cadastrado!", vbExclamation)
              Call supVoltaCampo(mskcdTipoContaCorrente_000)
              Exit Sub
            End If
          End If

        End If
      Else
        If Val(mskcdTipoContaCorrente_000.Text) = 0 Then
          mskcdTipoContaCorrente_000.Text = "0"
          mskcdTipoContaCorrente_000.Description = ""
        Else
          mskcdTipoContaCorrente_000.Description = LeituraTipoContaCorrente(mskcdTipoContaCorrente_000.Text)
          If mskcdTipoContaCorrente_000.Description = "" Then
            Call supSMsgBox("Tipo de Conta Corrente não Cadastrado!", vbExclamation)
            Call supVoltaCampo(mskcdTipoContaCorrente_000)
            Exit Sub
          End If
        End If
      End If
    End If

    ' Savings (form 001) is validated for every bank except code 11. Code 15 validates the typed
    ' type whether or not parameters are saved, and the branch for the other codes uses a
    ' savings-specific message.
    If locBanco <> 11 Then
      If locBanco = 15 Then
        If chkForma_001.Value = 1 Then

          If dados_gravados_001 Then

            If chkForma_001.Value = 1 Then
              If Val(mskcdTipoContaCorrente_001.Text) = 0 Then
                mskcdTipoContaCorrente_001.Text = "0"
                mskcdTipoContaCorrente_001.Description = ""
              Else
                mskcdTipoContaCorrente_001.Description = LeituraTipoContaCorrente(mskcdTipoContaCorrente_001.Text)
                If mskcdTipoContaCorrente_001.Description = "" Then
                  Call supSMsgBox("Tipo de Conta Corrente não Cadastrado!", vbExclamation)
                  Call supVoltaCampo(mskcdTipoContaCorrente_001)
                  Exit Sub
                End If
              End If
            End If
            If dados_gravados_000 And Not dados_gravados_001 Then
              If chkForma_000.Value = 1 And chkForma_001.Value = 1 Then
                If Val(mskcdTipoContaCorrente_000.Text) = 0 And Val(mskcdTipoContaCorrente_001.Text) = 0 Then
                  Call supSMsgBox("É preciso diferenciar pelo Tipo de Conta para uma das opções conta corrente ou poupança.", vbExclamation)
                  Call supVoltaCampo(mskcdTipoContaCorrente_001)
                  Exit Sub
                End If
              End If
            End If
          Else
            If Val(mskcdTipoContaCorrente_001.Text) = 0 Then
              mskcdTipoContaCorrente_001.Text = "0"
              mskcdTipoContaCorrente_001.Description = ""
            Else
              mskcdTipoContaCorrente_001.Description = LeituraTipoContaCorrente(mskcdTipoContaCorrente_001.Text)
              If mskcdTipoContaCorrente_001.Description = "" Then
                Call supSMsgBox("Tipo de Conta Corrente não Cadastrado!", vbExclamation)
                Call supVoltaCampo(mskcdTipoContaCorrente_001)
                Exit Sub
              End If
            End If
            ' When both checking and savings are checked, at least one of them must name a type,
            ' because with both at zero the two passes could not be told apart.
            If chkForma_000.Value = 1 And chkForma_001.Value = 1 Then
              If Val(mskcdTipoContaCorrente_000.Text) = 0 And Val(mskcdTipoContaCorrente_001.Text) = 0 Then
                Call supSMsgBox("É preciso diferenciar pelo Tipo de Conta para uma das opções conta corrente ou poupança.", vbExclamation)
                Call supVoltaCampo(mskcdTipoContaCorrente_001)
                Exit Sub
              End If
            End If
          End If
        End If
      Else
        If chkForma_001.Value = 1 Then
          If Val(mskcdTipoContaCorrente_001.Text) = 0 Then
            mskcdTipoContaCorrente_001.Text = "0"
            mskcdTipoContaCorrente_001.Description = ""
          Else
            mskcdTipoContaCorrente_001.Description = LeituraTipoContaCorrente(mskcdTipoContaCorrente_001.Text)
            If mskcdTipoContaCorrente_001.Description = "" Then
              Call supSMsgBox("Tipo de Conta Poupança não Cadastrado!", vbExclamation)
              Call supVoltaCampo(mskcdTipoContaCorrente_001)
              Exit Sub
            End If
          End If
        End If
        ' The same rule holds for banks other than 15: checking and savings together need a
        ' non-zero type on at least one side.
        If chkForma_000.Value = 1 And chkForma_001.Value = 1 Then
          If Val(mskcdTipoContaCorrente_000.Text) = 0 And Val(mskcdTipoContaCorrente_001.Text) = 0 Then
            Call supSMsgBox("É preciso diferenciar pelo Tipo de Conta para uma das opções conta corrente ou poupança.", vbExclamation)
            Call supVoltaCampo(mskcdTipoContaCorrente_001)
            Exit Sub
          End If
        End If
      End If
      ' DOC (form 002) and OP (form 003) types are validated only for bank codes 0, 13, 14, 15, 17
      ' and 18.
      If locBanco = 0 _
          Or locBanco = 13 _
          Or locBanco = 14 _
          Or locBanco = 17 _
          Or locBanco = 15 _
          Or locBanco = 18 _
          Then
        If locBanco = 15 Then
          If chkForma_002.Value = 1 Then
            If Not dados_gravados_002 Then
              If Val(mskcdTipoContaCorrente_002.Text) = 0 Then
                mskcdTipoContaCorrente_002.Text = "0"
                mskcdTipoContaCorrente_002.Description = ""
              Else
                If Val(mskcdTipoContaCorrente_002.Text) = 99 Then
                  mskcdTipoContaCorrente_002.Description = "Todos"
                Else
                  mskcdTipoContaCorrente_002.Description = LeituraTipoContaCorrente(mskcdTipoContaCorrente_002.Text)
                  If mskcdTipoContaCorrente_002.Description = "" Then
                    Call supSMsgBox("Tipo de Conta Corrente não Cadastrado!", vbExclamation)
                    Call supVoltaCampo(mskcdTipoContaCorrente_002)
                    Exit Sub
                  End If
                End If
              End If
            End If
          End If
          If chkForma_003.Value = 1 Then
            If Not dados_gravados_003 Then
              If Val(mskcdTipoContaCorrente_003.Text) = 0 Then
                mskcdTipoContaCorrente_003.Text = "0"
                mskcdTipoContaCorrente_003.Description = ""
              Else
                If Val(mskcdTipoContaCorrente_003.Text) = 99 Then
                  mskcdTipoContaCorrente_003.Description = "Todos"
                Else
                  mskcdTipoContaCorrente_003.Description = LeituraTipoContaCorrente(mskcdTipoContaCorrente_003.Text)
                  If mskcdTipoContaCorrente_003.Description = "" Then
                    Call supSMsgBox("Tipo de Conta Corrente não Cadastrado!", vbExclamation)
                    Call supVoltaCampo(mskcdTipoContaCorrente_003)
                    Exit Sub
                  End If
                End If
              End If
            End If
          End If
          ' When both DOC and OP are checked for bank code 15, one of them needs a non-zero type
          ' unless both have saved parameters.
          If chkForma_002.Value = 1 And chkForma_003.Value = 1 Then
            If (Not dados_gravados_002) Or (Not dados_gravados_003) Then
              If chkForma_002.Value = 1 And chkForma_003.Value = 1 Then
                If Val(mskcdTipoContaCorrente_002.Text) = 0 And Val(mskcdTipoContaCorrente_003.Text) = 0 Then
                  Call supSMsgBox("É preciso diferenciar pelo Tipo de Conta para uma das opções DOC ou OP.", vbExclamation)
                  Call supVoltaCampo(mskcdTipoContaCorrente_003)
                  Exit Sub
                End If
              End If
            End If
          End If

        Else
          If chkForma_002.Value = 1 Then
            If Val(mskcdTipoContaCorrente_002.Text) = 0 Then
              mskcdTipoContaCorrente_002.Text = "0"
              mskcdTipoContaCorrente_002.Description = ""
            Else
              If Val(mskcdTipoContaCorrente_002.Text) = 99 Then
                mskcdTipoContaCorrente_002.Description = "Todos"
              Else
                mskcdTipoContaCorrente_002.Description = LeituraTipoContaCorrente(mskcdTipoContaCorrente_002.Text)
                If mskcdTipoContaCorrente_002.Description = "" Then
                  Call supSMsgBox("Tipo de Conta Corrente não Cadastrado!", vbExclamation)
                  Call supVoltaCampo(mskcdTipoContaCorrente_002)
                  Exit Sub
                End If
              End If
            End If
          End If
          If chkForma_003.Value = 1 Then
            If Val(mskcdTipoContaCorrente_003.Text) = 0 Then
              mskcdTipoContaCorrente_003.Text = "0"
              mskcdTipoContaCorrente_003.Description = ""
            Else
              If Val(mskcdTipoContaCorrente_003.Text) = 99 Then
                mskcdTipoContaCorrente_003.Description = "Todos"
              Else
                mskcdTipoContaCorrente_003.Description = LeituraTipoContaCorrente(mskcdTipoContaCorrente_003.Text)
                If mskcdTipoContaCorrente_003.Description = "" Then
                  Call supSMsgBox("Tipo de Conta Corrente não Cadastrado!", vbExclamation)
                  Call supVoltaCampo(mskcdTipoContaCorrente_003)
                  Exit Sub
                End If
              End If
            End If
          End If
          ' The same DOC/OP rule applies to the other banks of this group, without the
          ' saved-parameter exemption.
          If chkForma_002.Value = 1 And chkForma_003.Value = 1 Then
            If Val(mskcdTipoContaCorrente_002.Text) = 0 And Val(mskcdTipoContaCorrente_003.Text) = 0 Then
              Call supSMsgBox("É preciso diferenciar pelo Tipo de Conta para uma das opções DOC ou OP.", vbExclamation)
              Call supVoltaCampo(mskcdTipoContaCorrente_003)
              Exit Sub
            End If
          End If

        End If

      End If

    End If

    ' The salary-card form 004 exists only for bank code 11 and accepts 99 in the same way as DOC
    ' and OP.
    If locBanco = 11 Then
      If chkForma_004.Value = 1 Then
        If Val(mskcdTipoContaCorrente_004.Text) = 0 Then
          mskcdTipoContaCorrente_004.Text = "0"
          mskcdTipoContaCorrente_004.Description = ""
        Else
          If Val(mskcdTipoContaCorrente_004.Text) = 99 Then
            mskcdTipoContaCorrente_004.Description = "Todos"
          Else
            mskcdTipoContaCorrente_004.Description = LeituraTipoContaCorrente(mskcdTipoContaCorrente_004.Text)
            If mskcdTipoContaCorrente_004.Description = "" Then
              Call supSMsgBox("Tipo de Conta Corrente não Cadastrado!", vbExclamation)
              Call supVoltaCampo(mskcdTipoContaCorrente_004)
              Exit Sub
            End If
          End If
        End If

      End If

    End If

    ' For bank code 15, each checked form whose parameters are flagged as saved needs at least one
    ' ParametroGeracaoBanco row. The row must have cdRegistro 1, the bank's code from loccdBACEN
    ' and cdSequencia equal to the form number, 0 to 4. Here only existence is tested; the passes
    ' later match each row's type against cdTipo in the same table.
    If locBanco = 15 Then
      If chkForma_000.Value = 1 Then
        If dados_gravados_000 Then
          glbSQL = "SELECT * FROM ParametroGeracaoBanco" & " where cdRegistro = 1" & " and cdBanco = " & CDbl(loccdBACEN(locBanco).Value) & " and cdSequencia = " & "0" & " and cdTipoPara1 >= " & 0
          If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub
          If snpWork.EOF Then
            Call supSMsgBox("Falta selecionar o Tipo de Conta e indicar a operação.", vbExclamation)
            Call supVoltaCampo(chkForma_000)
            snpWork.Close()
            Exit Sub
          End If
          snpWork.Close()
        End If
      End If
      If chkForma_001.Value = 1 Then
        If dados_gravados_001 Then
          glbSQL = "SELECT * FROM ParametroGeracaoBanco" & " where cdRegistro = 1" & " and cdBanco = " & CDbl(loccdBACEN(locBanco).Value) & " and cdSequencia = " & "1" & " and cdTipoPara1 >= " & 0
          If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub
          If snpWork.EOF Then
            Call supSMsgBox("Falta selecionar o Tipo de Conta e indicar a operação.", vbExclamation)
            Call supVoltaCampo(chkForma_001)
            snpWork.Close()
            Exit Sub
          End If
          snpWork.Close()
        End If
      End If
      If chkForma_002.Value = 1 Then
        If dados_gravados_002 Then
          glbSQL = "SELECT * FROM ParametroGeracaoBanco" & " where cdRegistro = 1" & " and cdBanco = " & CDbl(loccdBACEN(locBanco).Value) & " and cdSequencia = " & "2" & " and cdTipoPara1 >= " & 0
          If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub
          If snpWork.EOF Then
            Call supSMsgBox("Falta selecionar o Tipo de Conta e indicar a operação.", vbExclamation)
            Call supVoltaCampo(chkForma_002)
            snpWork.Close()
            Exit Sub
          End If
          snpWork.Close()
        End If
      End If
      If chkForma_003.Value = 1 Then
        If dados_gravados_003 Then
          glbSQL = "SELECT * FROM ParametroGeracaoBanco" & " where cdRegistro = 1" & " and cdBanco = " & CDbl(loccdBACEN(locBanco).Value) & " and cdSequencia = " & "3" & " and cdTipoPara1 >= " & 0
          If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub
          If snpWork.EOF Then
            Call supSMsgBox("Falta selecionar o Tipo de Conta e indicar a operação.", vbExclamation)
            Call supVoltaCampo(chkForma_003)
            snpWork.Close()
            Exit Sub
          End If
          snpWork.Close()
        End If
      End If
      If chkForma_004.Value = 1 Then
        If dados_gravados_004 Then
          glbSQL = "SELECT * FROM ParametroGeracaoBanco" & " where cdRegistro = 1" & " and cdBanco = " & CDbl(loccdBACEN(locBanco).Value) & " and cdSequencia = " & "4" & " and cdTipoPara1 >= " & 0
          If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub

          If snpWork.EOF Then
            Call supSMsgBox("Falta selecionar o Tipo de Conta e indicar a operação.", vbExclamation)
            Call supVoltaCampo(chkForma_004)
            snpWork.Close()
            Exit Sub
          End If
          snpWork.Close()
        End If
      End If
    End If


    ' Both ends of the payment-date range must be valid dates; their order is not compared here.
    If Not VB6Methods.IsDate6(mskDataPagamentoDe.Text) Then
      Call supSMsgBox("Data Pagamento (De) Inválida.", vbExclamation)
      Call supVoltaCampo(mskDataPagamentoDe)
      Exit Sub
    End If

    If Not VB6Methods.IsDate6(mskDataPagamentoAte.Text) Then
      Call supSMsgBox("Data Pagamento (Até) Inválida.", vbExclamation)
      Call supVoltaCampo(mskDataPagamentoAte)
      Exit Sub
    End If

    ' cboEmissao drives the paid filter in every pass. Index 0 emits only rows whose inPago is not
    ' "N", index 1 only rows with inPago = "N", and any other index applies no filter.
    If cboEmissao.ListIndex = -1 Then
      Call supSMsgBox("Informe a emissão da parcela do líquido.", vbExclamation)
      cboEmissao.Enabled = True
      Call supVoltaCampo(cboEmissao)
      Exit Sub
    End If

    ' The blocked-credit choice is required only when the blocked-credit frame is enabled and the
    ' ignore box is clear. The same two conditions switch on the per-row HistoricoCreditoBloqueado
    ' check in each pass.
    If glffraCreditoBloqueadoEnable And chkIgnoraBloqueado.Value = 0 Then
      If cboEmissaoBloq.ListIndex = -1 Then
        Call supSMsgBox("Informe a seleção do Crédito bloqueado.", vbExclamation)
        cboEmissaoBloq.Enabled = True
        Call supVoltaCampo(cboEmissaoBloq)
        Exit Sub
      End If
    End If

    ' The holerite option requires the availability-days field. When that field is zero, tab 1 is
    ' shown first so the field is visible when supCampoPreenchido reports it.
    If chkHolerite.Value = 1 Then
      If Val(msknrDiasDisponibilizacao.Text) = 0 Then
        Call TrocaTab(picTabs, 1)
      End If

      If Not supCampoPreenchido(msknrDiasDisponibilizacao) Then
        Exit Sub
      End If
    End If

    ' The summary file sits in the current directory, so its location depends on the process's
    ' working directory at run time.
    locnmResumo = VB6VariantMethods.CurDir6("") & "\cnabres.txt"

    ' From here runtime errors are recorded in Err instead of being raised, until the On Error
    ' GoTo 0 further down.
    On Error Resume Next
    Err.Number = 0
    ' Channel 1 is closed before FreeFile6 is asked for a channel, so a file left open on it by an
    ' earlier run does not hold the number.
    locNumeroArquivo = 1
    LocNaoTransitaResciFolha = False
    ' Copies inNaoTransitaResciFolha from the first InstalacaoRescisao row into
    ' LocNaoTransitaResciFolha. With no row the run stops silently before any file is opened.
    glbSQL = "Select * from InstalacaoRescisao "
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
    If glbSnapShot.EOF Then Exit Sub
    LocNaoTransitaResciFolha = glbSnapShot("inNaoTransitaRescFolha").Value
    glbSnapShot.Close()

    On Error Resume Next
    VB6FileMethods.FileClose6(locNumeroArquivo)
    On Error GoTo 0
    ' FreeFile6 returns an unused channel, which becomes the output file's channel; the summary
    ' uses the fixed channel 2.
    locNumeroArquivo = VB6FileMethods.FreeFile6(0)
    Err.Number = 0

    ' Output mode creates the file named in txtNmArquivo, or truncates it if it exists.
    VB6FileMethods.FileOpen6(locNumeroArquivo, Trim(txtNmArquivo.Text), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
    ' If Err.Number is set after the open, the user is told and the channel is closed before focus
    ' returns to the file-name field.
    If Err.Number <> 0 Then
      Call supSMsgBox("Erro na Criação do Arquivo " & Trim(txtNmArquivo.Text) & ".", vbExclamation)
      Call supVoltaCampo(txtNmArquivo)
      VB6FileMethods.FileClose6(locNumeroArquivo)
      Exit Sub
    End If

    Err.Number = 0

    ' Opens the summary file on channel 2. When an error is recorded, the existing file is deleted
    ' before the next attempt, and the loop ends only once an open records no error.
    Do While True
      VB6FileMethods.FileOpen6(2, Trim(locnmResumo), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
      If Err.Number <> 0 Then

        Kill(Trim(locnmResumo))

      Else
        Exit Do
      End If
    Loop


    ' Writes the fixed heading of the summary; the counts and values under it are not written by
    ' this method.
    VB6FileMethods.FilePrintLine6(2, "                         Resumo Quantidade Funcionário Gerado no Processa Crédito Bancário-CNAB             ")
    VB6FileMethods.FilePrintLine6(2, " ")
    VB6FileMethods.FilePrintLine6(2, "                                 Qtde Reg.Tipo 3                           Valor                   ")
    VB6FileMethods.FilePrintLine6(2, " ")

    ' Cancellation starts cleared, and the button bar and tabs are disabled so the form cannot
    ' change mid-run; finaliza_sem_sair enables them again.
    locCancela = False

    sbbButtonBar.Enabled = False
    picTabs.Enabled = False

    locSegmentoB = 0

    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

    ' snpEmpresa stays open through all passes and is closed in finaliza_sem_sair. An empty
    ' Empresa table ends the run at Cancela_saida.
    glbSQL = "Select nmEmpresa, tpInscricao, nrInscricao, cdFilial"
    glbSQL = glbSQL & " from Empresa"

    If Not supCreateRecordset(glbSQL,
                              0,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.dbOpenDynaset,
                              glbPlataforma,
                              snpEmpresa) Then Exit Sub

    If snpEmpresa.EOF Then

      Call supSMsgBox("Faltam dados na instalação da Empresa.", vbCritical)

      GoTo Cancela_saida

    End If

    ' The process and progress panels appear only in the desktop environment, but the cancel
    ' button is shown in any environment.
    If supAmbienteDesktop() Then
      pnlProcesso.Visible = True
      pnlProgresso.Visible = True
    End If
    cmdCancela.Visible = True

    locAviso = "Aguarde Selecionando Funcionários..."

    If supAmbienteDesktop() Then
      pnlProcesso.Caption = locAviso
      pnlProcesso.Refresh()
      pnlProgresso.FloodPercent = 0
    End If

    ' The lot number, record sequence and all totals start at zero on each run. A locSqRegistro
    ' above zero later tells a pass that a lot is already open and needs its trailer first.
    locNrLote = 0
    locSomaNrLote = 0
    locSqRegistro = 0
    locTotalRegistro = 0
    locTotalRegSantander = 0
    locTotalCreditos = 0
    locqtResumo = 0
    locvlResumo = 0

    ' glbTrataBeneficiario is set whenever dsLiquido contains "1", as in "1" or "01", matching the
    ' cases below that add beneficiary rows.
    glbTrataBeneficiario = False
    If dadosSelecaoFuncionario.dsLiquido = "1" _
          Or InStr(dadosSelecaoFuncionario.dsLiquido, "1") > 0 Then
      glbTrataBeneficiario = True
    End If

    locTabelaWork = "Funcionario"

    ' Switches to a work table when the selection ends before the reference month, or when the
    ' cedência or function options are on. The "yyyy/mm" strings compare in time order as text
    ' because the year leads and months have two digits.
    If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte,
                          "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef,
                                                                "yyyy/mm", 0, 0) _
           Or dadosSelecaoFuncionario.inCedencia _
           Or dadosSelecaoFuncionario.inFuncao Then

      ' The work table name is "Work" plus the seconds since midnight padded to six digits, so
      ' 3725.4 seconds gives "Work003725".
      locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

      subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)

    End If

    ' A cancel requested while the work table was built is confirmed here. A Yes goes straight to
    ' finaliza_sem_sair, skipping Cancela_saida and its GravaInstalacaoCredito call.
    If locCancela Then

      If supFMsgBox("Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
        GoTo finaliza_sem_sair
      End If

      locCancela = False

    End If

    ' The temporary table uses the same seconds-since-midnight suffix with the prefix "TMP".
    ' CriaTabelaTemp creates it, and DestroiTabelaTemp in finaliza_sem_sair drops it.
    LocTabelaLiquidoTemp = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
    CriaTabelaTemp()

    Dim locNivelMaximo As Short
    ' Takes the larger of the totalisation and page-break levels; any level above zero adds a
    ' leading sort on the lotação prefix.
    locNivelMaximo = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

    Dim locWorkIndicador As String = ""
    Dim locIndicador As String = ""

    ' Bank code 4 builds a per-run indicator table named with the same time suffix, and the code
    ' after Cancela_saida drops it.
    If locBanco = 4 Then
      locnmIndicadorFuncionalFuncionario = "WorkIndicadorCNAB" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
      ' SELECT INTO creates the table with the five listed columns. With the filter cdMatricula =
      ' -1 it copies at most one row, and only if such a matricula exists.
      locIndicador = "Select Top 1" _
          & " cdMatricula," _
          & "sqContrato," _
          & "CdPessoa," _
          & "cdIndicador," _
          & "nrSequencia" _
          & " into " & locnmIndicadorFuncionalFuncionario _
          & " from HistoricoIndicadorFuncional WITH(NOLOCK) where cdMatricula = -1"
      If Not supCreateRecordset(locIndicador,
                                0,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                TipoRecordset.dbOpenSnapshot,
                                glbPlataforma) Then
        Exit Sub
      End If

      ' Only a positive indicator code adds rows; otherwise the table keeps just what the SELECT
      ' INTO copied.
      If Val(txtIndFuncional.Text) > 0 Then
        locWorkIndicador = "WorkIndicadorY" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        ' For a selection ending before the reference month, the indicator movement covers that
        ' whole month, from day 01 up to the day before the first of the next month. An end date
        ' in April therefore covers the 1st to the 30th. A non-zero return from
        ' GeraMovimentoIndicador aborts the run.
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
          If GeraMovimentoIndicador("", _
                                  locWorkIndicador, _
                                  locTabelaWork, _
                                  Val(txtIndFuncional.Text), _
                                  True, _
                                  "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0), _
                                  VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)))) <> 0 Then
            Exit Sub
          End If
        Else
          If GeraMovimentoIndicador("", _
                                  locWorkIndicador, _
                                  locTabelaWork, _
                                  Val(txtIndFuncional.Text), _
                                  False, _
                                  "", _
                                  "") <> 0 Then
            Exit Sub
          End If
        End If


        ' Copies only the rows for the typed indicator from the intermediate table into the
        ' per-run table, and then drops the intermediate table.
        locIndicador = "Insert Into " & locnmIndicadorFuncionalFuncionario
        locIndicador = locIndicador & " Select * from " & locWorkIndicador
        locIndicador = locIndicador & " where cdIndicador = " & Val(txtIndFuncional.Text)
        If Not supCreateRecordset(locIndicador,
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.dbOpenSnapshot,
                                  glbPlataforma) Then
          Exit Sub
        End If

        locIndicador = "Drop Table " & locWorkIndicador
        If Not supCreateRecordset(locIndicador,
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.dbOpenSnapshot,
                                  glbPlataforma) Then
          Exit Sub
        End If
      End If

    End If

    ' dsLiquido exactly "1" selects beneficiaries only. Any other value selects employees first
    ' and adds beneficiaries when "1" appears anywhere in it. Each selection is appended to the
    ' same temporary table by GravaTabelaTemp.
    If dadosSelecaoFuncionario.dsLiquido = "1" Then
      locStrSQL = funMontaSQLBeneficiario()
      ' When a work table replaced Funcionario, the generated SQL is rewritten to read it, and
      ' beneficiary references are pointed at glbTabelaWorkBeneficiario.
      If locTabelaWork <> "Funcionario" Then
        locStrSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, locStrSQL)
        locStrSQL = subTabWorkBeneficiarioSubstituicao(glbTabelaWorkBeneficiario, locStrSQL)
      End If
      GravaTabelaTemp(locStrSQL)

      If locCancela Then

        GoTo finaliza_sem_sair

      End If
    Else
      locStrSQL = funMontaSQLCadastro()
      If locTabelaWork <> "Funcionario" Then
        locStrSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, locStrSQL)
      End If
      GravaTabelaTemp(locStrSQL)

      If locCancela Then

        GoTo finaliza_sem_sair

      End If

      If InStr(dadosSelecaoFuncionario.dsLiquido, "1") > 0 Then

        locStrSQL = funMontaSQLBeneficiario()
        If locTabelaWork <> "Funcionario" Then
          locStrSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, locStrSQL)
          locStrSQL = subTabWorkBeneficiarioSubstituicao(glbTabelaWorkBeneficiario, locStrSQL)
        End If
        GravaTabelaTemp(locStrSQL)

        If locCancela Then

          GoTo finaliza_sem_sair

        End If

      End If

    End If

    ' The sort order matters to every pass. Rows with the same matricula, contrato, pensão type
    ' and beneficiary end up next to each other with the highest inLiquido first, so locchave can
    ' skip the repeats that follow the first.
    glbSQL = "Select * from " & LocTabelaLiquidoTemp
    glbSQL = glbSQL & " ORDER BY "

    If locNivelMaximo > 0 Then
      glbSQL = glbSQL & "substring(cdLotacao,1, " & LocTamanhoMascara & "), "
    End If

    ' Bank code 12 also groups by account type, ahead of bank and agency.
    If locBanco = 12 Then
      glbSQL = glbSQL & " cdTipoContaCorrente, "
    End If

    glbSQL = glbSQL & " nrBancoContaCorrente, nrAgenciaContaCorrente, "

    If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
      glbSQL = glbSQL & " nmFuncionario,  cdMatricula, sqContrato, tpPensao, cdBeneficiario, inLiquido DESC"
    Else
      glbSQL = glbSQL & " cdMatricula, sqContrato, tpPensao, cdBeneficiario, inLiquido DESC "
    End If

    If Not supCreateRecordset(glbSQL,
                              0,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.dbOpenDynaset,
                              glbPlataforma,
                              snpSelecao) Then
      Exit Sub
    End If

    ' An empty selection goes to Cancela_saida, where a locTotalRegistro of 0 leads to the "no
    ' data" message.
    If snpSelecao.EOF Then  ' não há dados selecionados
      GoTo Cancela_saida
    End If

    locProcessando = ""

    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

    ' Bank code 12 is written entirely by ProcessaBanrisul. Afterwards the run either cancels or
    ' jumps to the trailers, skipping all passes below.
    If locBanco = 12 Then
      Call ProcessaBanrisul()

      If locCancela Then
        GoTo Cancela_saida
      Else
        GoTo finaliza_no_ponto
      End If
    End If


    ' Decides whether the checking-account pass runs. For codes 0, 4, 10, 11, 14, 15, 17 and 18 it
    ' is skipped when form 000 is unchecked, unless code 4 has holerite checked. With form 000
    ' checked it is skipped only for codes 0 and 14 with chkSegBparaCC set, whose checking credits
    ' are written by the segment B pass. Every other code runs it.
    If locBanco = 0 _
      Or locBanco = 4 _
      Or locBanco = 10 _
      Or locBanco = 11 _
      Or locBanco = 14 _
      Or locBanco = 15 _
      Or locBanco = 17 _
      Or locBanco = 18 _
      Then
      If chkForma_000.Value = 1 Then
        If (locBanco = 0 And chkSegBparaCC.Value) _
            Or (locBanco = 14 And chkSegBparaCC.Value) _
            Then
          GoTo credito_em_conta_corrente
        End If
      Else
        If chkHolerite.Value = 1 _
            And locBanco = 4 Then
        Else
          GoTo credito_em_conta_corrente
        End If
      End If
    End If

    ' credito em conta corrente.

    locAviso = "Aguarde Gravando Arquivo de Saída(crédito CC)..."

    If supAmbienteDesktop() Then
      pnlProcesso.Caption = locAviso
      pnlProcesso.Refresh()
    End If

    LocCdContador = 0

    locchave = ""

    ' Checking-account pass: each row is filtered by key, type, paid status, blocked credits,
    ' account, bank and agency before GeraDetalheSegmentoA writes it. Unlike the later passes,
    ' this one never calls GeraHeaderLote or GeraTraillerLote itself.
    While Not snpSelecao.EOF

      VB6Methods.DoEvents6()

      locProcessando = "CREDITO"

      locSegmentoB = 0

      ' The cancel flag is checked once per row. A No answer clears it, and processing continues
      ' with the same row.
      If locCancela Then

        If supFMsgBox("Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then

          GoTo Cancela_saida

        End If

        locCancela = False

      End If


      ' A row whose joined key equals the last key taken is skipped. The key is stored before the
      ' filters run, so a row rejected by a filter also causes its following duplicates to be
      ' skipped. Two adjacent rows with matricula 123, contrato 1, pensão 0, beneficiary 0 and
      ' habilitação 1 are handled once, through the first.
      If locchave = snpSelecao("cdMatricula").Value _
          & snpSelecao("sqContrato").Value _
           & snpSelecao("tpPensao").Value _
            & snpSelecao("cdBeneficiario").Value _
             & snpSelecao("sqHabilitacao").Value Then
        ' não executa o metodo
      Else
        locchave = snpSelecao("cdMatricula").Value _
            & snpSelecao("sqContrato").Value _
             & snpSelecao("tpPensao").Value _
              & snpSelecao("cdBeneficiario").Value _
               & snpSelecao("sqHabilitacao").Value

        ' The listed codes do not compare the typed checking type here. For the other codes a
        ' positive type must equal the row's type as text, with a null row type compared as an
        ' empty string.
        If locBanco = 15 _
          Or locBanco = 1 _
          Or locBanco = 2 _
          Or locBanco = 3 _
          Or locBanco = 8 _
          Or locBanco = 5 _
          Or locBanco = 6 _
          Or locBanco = 9 _
          Or locBanco = 19 _
          Then
          ' nao precisa ver a conta corrente, só o banco onde vai ocorrer o crédito.
        Else
          If Val(mskcdTipoContaCorrente_000.Text) > 0 Then
            If mskcdTipoContaCorrente_000.Text <> CStr(If(IsNull(snpSelecao("cdTipoContaCorrente").Value), "", snpSelecao("cdTipoContaCorrente").Value)) Then
              GoTo proximo_registro_crédito_cc ' nao é o tipo de conta corrente digitado.
            End If
          End If
        End If


        ' Case 0 keeps only rows whose inPago is not "N", case 1 keeps only "N", and other indices
        ' keep everything.
        Select Case cboEmissao.ListIndex
          Case 0
            If snpSelecao("inPago").Value = "N" Then GoTo proximo_registro_crédito_cc ' nao emite o liquido não pago
          Case 1
            If snpSelecao("inPago").Value <> "N" Then GoTo proximo_registro_crédito_cc ' nao emite o liquido pago
        End Select

        ' Looks up the uncancelled blocks for this matricula and contrato in the movement month.
        ' The #mm/dd/yyyy# literal puts the month first whatever the machine's locale. A row with
        ' no matching block record passes unchanged.
        If glffraCreditoBloqueadoEnable And chkIgnoraBloqueado.Value = 0 Then
          locRejeita = 0
          glbSQL = "SELECT distinct" _
              & " dtFimBloqueio," _
              & " dtEnvio" _
              & " from HistoricoCreditoBloqueado"
          glbSQL = glbSQL & " Where DtCompetencia  = #" & VB6Methods.Format6(locDtMovimento,
                                                                             "mm/dd/yyyy", 0, 0) & "#"
          glbSQL = glbSQL & "   and inCancelado = 0"
          glbSQL = glbSQL & "   and cdMatricula = " & snpSelecao("cdMatricula").Value

          glbSQL = glbSQL & "   and sqContrato = " & snpSelecao("sqContrato").Value
          If Not supCreateRecordset(glbSQL,
                                    0,
                                    glbDataBaseEmpresa,
                                    glbDatabaseEmpresaODBC,
                                    TipoRecordset.dbOpenDynaset,
                                    glbPlataforma,
                                    snpbloqueado) Then
          End If
          ' A block rejects the row when it has no end date, or when its end date is not before
          ' the credit date. An end on the 10th with a credit on the 15th passes this test, while
          ' an end on the 15th or the 20th rejects. The cboEmissaoBloq tests then reject on a
          ' missing dtEnvio (index 0) or a present one (index 1), and the first rejecting block
          ' ends the loop.
          While Not snpbloqueado.EOF
            If Not VB6Methods.IsDate6(snpbloqueado("dtFimBloqueio").Value) Then
              locRejeita = -1
              Exit While
            Else
              If VB6Methods.IsDate6(mskdtCredito.Text) Then
                If VB6Methods.CDate6(snpbloqueado("dtFimBloqueio").Value) < VB6Methods.CDate6(mskdtCredito.FormattedText) Then

                Else
                  locRejeita = -1
                  Exit While
                End If
              End If
            End If
            Select Case cboEmissaoBloq.ListIndex
              Case 0 ' nao emite o liquido não bloqueado
                If Not VB6Methods.IsDate6(snpbloqueado("dtEnvio").Value) Then
                  locRejeita = -1
                  Exit While
                End If
              Case 1 ' nao emite o liquido bloqueado
                If VB6Methods.IsDate6(snpbloqueado("dtEnvio").Value) Then
                  locRejeita = -1
                  Exit While
                End If
            End Select
            snpbloqueado.MoveNext()
          End While
          snpbloqueado.Close()
          If locRejeita = -1 Then
            GoTo proximo_registro_crédito_cc
          End If
        End If

        ' For codes 0, 4, 10, 15 and 18, rows without an account number are dropped unless
        ' chkGeraFuncionarioSemCC is checked.
        If locBanco = 0 _
            Or locBanco = 4 _
            Or locBanco = 10 _
            Or locBanco = 15 _
            Or locBanco = 18 _
            Then
          If chkGeraFuncionarioSemCC.Value = 0 Then
            If Val(snpSelecao("NrContaCorrente").Value) = 0 Then GoTo proximo_registro_crédito_cc
          End If
          ' With saved parameters, bank code 15 accepts the row only if its account type appears
          ' as cdTipo in ParametroGeracaoBanco sequence 0, and then jumps to passa_ok_cc. Without
          ' saved parameters, a positive typed type must equal the row's type. In this block code
          ' 0 does no type check at all.
          If chkForma_000.Value = 1 Then
            If locBanco = 15 Then
              If dados_gravados_000 Then
                glbSQL = "SELECT Distinct cdTipoPara1 FROM ParametroGeracaoBanco" _
                      & " where cdRegistro = 1" _
                      & " and cdBanco = " & CDbl(loccdBACEN(locBanco).Value) _
                      & " and cdSequencia = " & "0" _
                      & " And cdTipo = " & snpSelecao("cdTipoContaCorrente").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                  Exit Sub
                End If
                If glbSnapShot.EOF Then
                  glbSnapShot.Close()
                  GoTo proximo_registro_crédito_cc
                End If
                glbSnapShot.Close()
                GoTo passa_ok_cc
              Else
                If Val(mskcdTipoContaCorrente_000.Text) > 0 Then
                  If Val(snpSelecao("cdTipoContaCorrente").Value) <> Val(mskcdTipoContaCorrente_000.Text) Then
                    GoTo proximo_registro_crédito_cc
                  End If
                End If
              End If
            Else
              If Val(mskcdTipoContaCorrente_000.Text) > 0 Then
                If Not locBanco = 0 Then
                  If Val(snpSelecao("cdTipoContaCorrente").Value) _
                      <> Val(mskcdTipoContaCorrente_000.Text) Then
                    GoTo proximo_registro_crédito_cc
                  End If
                End If
              End If
            End If
          End If

        Else
          ' credito em conta corrente apenas....
          If locBanco = 1 Then
            ' In this pass bank code 1 needs an account number whatever chkGeraFuncionarioSemCC
            ' says.
            If Val(snpSelecao("NrContaCorrente").Value) = 0 Then GoTo proximo_registro_crédito_cc
          End If
        End If

' Every code reaches this point, where a row without an account number still passes only if
' chkGeraFuncionarioSemCC is checked.
passa_ok_cc:

        If Val(snpSelecao("NrContaCorrente").Value) = 0 Then
          If chkGeraFuncionarioSemCC.Value = 1 Then
          Else
            GoTo proximo_registro_crédito_cc
          End If
        End If

        ' The bank and agency validated at the start restrict output to rows at that bank and
        ' agency; zero means no restriction.
        If Val(mskcdBanco.Text) > 0 Then
          If snpSelecao("nrBancoContaCorrente").Value <> Val(mskcdBanco.Text) Then
            GoTo proximo_registro_crédito_cc
          End If
        End If

        If Val(mskcdAgencia.Text) > 0 Then
          If snpSelecao("nrAgenciaContaCorrente").Value <> Val(mskcdAgencia.Text) Then
            GoTo proximo_registro_crédito_cc
          End If
        End If

        ' GeraDetalheSegmentoA may set locRejeitaSelecao, so the flag is cleared first and only a
        ' rejection of this row skips the parcel updates.
        locRejeitaSelecao = False

        'Chama rotina de gravação
        Call GeraDetalheSegmentoA()

        If locRejeitaSelecao Then GoTo proximo_registro_crédito_cc

        ' atualiza parcela
        If chkAtualiza.Value = 1 Then
          ' Parcel updates run only for rows actually written, using the row's payment date.
          Call AtualizaParcela(snpSelecao("DtPagamento").Value)
        End If

        If chkAtualizaBloq.Value = 1 Then
          Call AtualizaParcelaBloqueado()
        End If

      End If

' Every row, written or skipped, advances the cursor and the counter. Progress is counter × 100 /
' RecordCount, so 50 rows out of 200 show 25 percent.
proximo_registro_crédito_cc:

      snpSelecao.MoveNext()
      LocCdContador += 1
      If supAmbienteDesktop() Then
        pnlProcesso.Caption = locAviso
        pnlProcesso.Refresh()
      End If
      glbItemSelect = LocCdContador * 100 / snpSelecao.RecordCount
      pnlProgresso.FloodPercent = glbItemSelect

    End While

' Savings pass, for codes 0, 4, 10, 14, 15, 17 and 18 with form 001 checked. It rewinds the same
' recordset, and its duplicate key leaves out sqHabilitacao.
credito_em_conta_corrente:

    If locBanco = 0 _
      Or locBanco = 4 _
      Or locBanco = 10 _
      Or locBanco = 14 _
      Or locBanco = 17 _
      Or locBanco = 15 _
      Or locBanco = 18 _
      Then

      If chkForma_001.Value = 1 Then

        ' credito em poupança.

        locPriVez2 = True

        ' MoveFirst restarts the recordset that the previous pass left at EOF, and clearing
        ' locchave keeps the first row from being taken as a duplicate.
        snpSelecao.MoveFirst()
        locchave = ""
        locAviso = "Aguarde Gravando Arquivo de Saída(crédito CP)..."

        If supAmbienteDesktop() Then
          pnlProcesso.Caption = locAviso
          pnlProcesso.Refresh()
        End If

        LocCdContador = 0

        While Not snpSelecao.EOF

          VB6Methods.DoEvents6()

          locProcessando = "POUPANCA"

          locSegmentoB = 0

          If locCancela Then

            If supFMsgBox("Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then

              GoTo Cancela_saida

            End If

            locCancela = False

          End If

          If locchave = snpSelecao("cdMatricula").Value _
              & snpSelecao("sqContrato").Value _
               & snpSelecao("tpPensao").Value _
                & snpSelecao("cdBeneficiario").Value Then
            ' não executa o metodo
          Else
            locchave = snpSelecao("cdMatricula").Value _
                  & snpSelecao("sqContrato").Value _
                   & snpSelecao("tpPensao").Value _
                    & snpSelecao("cdBeneficiario").Value

            If locBanco = 0 _
                Or locBanco = 4 _
                Or locBanco = 10 _
                Or locBanco = 14 _
                Or locBanco = 17 _
                Or locBanco = 15 _
                Or locBanco = 18 _
                Then
              ' The typed savings type is compared as text with the row's type. A field holding
              ' "0" keeps only rows whose type is 0, and a null row type only matches an empty
              ' field.
              If mskcdTipoContaCorrente_001.Text <> CStr(If(IsNull(snpSelecao("cdTipoContaCorrente").Value), "", snpSelecao("cdTipoContaCorrente").Value)) Then
                GoTo proximo_registro_crédito_cp ' nao é o tipo de conta corrente digitado.
              End If
            End If

            Select Case cboEmissao.ListIndex
              Case 0
                If snpSelecao("inPago").Value = "N" Then GoTo proximo_registro_crédito_cp ' nao emite o liquido
              Case 1
                If snpSelecao("inPago").Value <> "N" Then GoTo proximo_registro_crédito_cp ' nao emite o liquido
            End Select

            ' Same blocked-credit rule as in the checking pass. An uncancelled block in the
            ' movement month rejects the row when it has no end date, ends on or after the credit
            ' date, or fails the cboEmissaoBloq test.
            If glffraCreditoBloqueadoEnable And chkIgnoraBloqueado.Value = 0 Then
              locRejeita = 0
              glbSQL = "SELECT distinct" _
                  & " dtFimBloqueio," _
                  & " dtEnvio" _
                  & " from HistoricoCreditoBloqueado"
              glbSQL = glbSQL & " Where DtCompetencia  = #" & VB6Methods.Format6(locDtMovimento,
                                                                                 "mm/dd/yyyy", 0, 0) & "#"
              glbSQL = glbSQL & "   and inCancelado = 0"
              glbSQL = glbSQL & "   and cdMatricula = " & snpSelecao("cdMatricula").Value

              glbSQL = glbSQL & "   and sqContrato = " & snpSelecao("sqContrato").Value
              If Not supCreateRecordset(glbSQL,
                                        0,
                                        glbDataBaseEmpresa,
                                        glbDatabaseEmpresaODBC,
                                        TipoRecordset.dbOpenDynaset,
                                        glbPlataforma,
                                        snpbloqueado) Then
              End If
              While Not snpbloqueado.EOF

                If Not VB6Methods.IsDate6(snpbloqueado("dtFimBloqueio").Value) Then
                  locRejeita = -1
                  Exit While
                Else
                  If VB6Methods.IsDate6(mskdtCredito.Text) Then
                    If VB6Methods.CDate6(snpbloqueado("dtFimBloqueio").Value) < VB6Methods.CDate6(mskdtCredito.FormattedText) Then

                    Else
                      locRejeita = -1
                      Exit While
                    End If
                  End If
                End If
                Select Case cboEmissaoBloq.ListIndex
                  Case 0 ' nao emite o liquido não bloqueado
                    If Not VB6Methods.IsDate6(snpbloqueado("dtEnvio").Value) Then
                      locRejeita = -1
                      Exit While
                    End If
                  Case 1 ' nao emite o liquido bloqueado
                    If VB6Methods.IsDate6(snpbloqueado("dtEnvio").Value) Then
                      locRejeita = -1
                      Exit While
                    End If
                End Select
                snpbloqueado.MoveNext()
              End While
              snpbloqueado.Close()
              If locRejeita = -1 Then
                GoTo proximo_registro_crédito_cp
              End If
            End If

            ' Rows without an account number are dropped here unless chkGeraFuncionarioSemCC is
            ' checked, and passa_ok_cp repeats the same test.
            If chkGeraFuncionarioSemCC.Value = 0 Then
              If Val(snpSelecao("NrContaCorrente").Value) = 0 Then GoTo proximo_registro_crédito_cp
            End If

            ' Bank code 15 with saved savings parameters accepts the row only if its type appears
            ' as cdTipo in sequence 1. Without saved parameters, a positive typed type must equal
            ' the row's type.
            If locBanco = 15 Then
              If dados_gravados_001 Then
                If chkForma_001.Value = 1 Then
                  If dados_gravados_001 Then
                    glbSQL = "SELECT Distinct cdTipoPara1 FROM ParametroGeracaoBanco" _
                        & " where cdRegistro = 1" _
                        & " and cdBanco = " & CDbl(loccdBACEN(locBanco).Value) _
                        & " and cdSequencia = " & "1" _
                        & " And cdTipo = " & snpSelecao("cdTipoContaCorrente").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

                    If glbSnapShot.EOF Then
                      glbSnapShot.Close()
                      GoTo proximo_registro_crédito_cp
                    End If
                    glbSnapShot.Close()
                    GoTo passa_ok_cp
                  End If
                End If
              Else
                If Val(mskcdTipoContaCorrente_001.Text) > 0 Then
                  If Val(snpSelecao("cdTipoContaCorrente").Value) _
                          <> Val(mskcdTipoContaCorrente_001.Text) Then
                    GoTo proximo_registro_crédito_cp
                  End If
                End If
              End If
            Else
              If Val(mskcdTipoContaCorrente_001.Text) > 0 Then
                If Val(snpSelecao("cdTipoContaCorrente").Value) <> Val(mskcdTipoContaCorrente_001.Text) Then
                  GoTo proximo_registro_crédito_cp
                End If
              End If
            End If

passa_ok_cp:

            If Val(snpSelecao("NrContaCorrente").Value) = 0 Then
              If chkGeraFuncionarioSemCC.Value = 1 Then
              Else
                GoTo proximo_registro_crédito_cp
              End If
            End If

            If Val(mskcdBanco.Text) > 0 Then
              If snpSelecao("nrBancoContaCorrente").Value <> Val(mskcdBanco.Text) Then
                GoTo proximo_registro_crédito_cp
              End If
            End If

            If Val(mskcdAgencia.Text) > 0 Then
              If snpSelecao("nrAgenciaContaCorrente").Value <> Val(mskcdAgencia.Text) Then
                GoTo proximo_registro_crédito_cp
              End If
            End If

            ' The first accepted row of this pass closes any lot already open (locSqRegistro > 0)
            ' with GeraTraillerLote and opens a new one with GeraHeaderLote. Later rows of the
            ' pass go into that lot, and when no row is accepted no lot is opened.
            If locPriVez2 Then

              locPriVez2 = False

              locAviso = "Aguarde Gravando Arquivo de Saída(crédito CP)..."

              If supAmbienteDesktop() Then
                pnlProcesso.Caption = locAviso
                pnlProcesso.Refresh()
              End If

              If locSqRegistro > 0 Then

                Call GeraTraillerLote()

              End If

              Call GeraHeaderLote()
            End If

            locRejeitaSelecao = False

            'Chama rotina de gravação
            Call GeraDetalheSegmentoA()

            If locRejeitaSelecao Then GoTo proximo_registro_crédito_cp

            ' atualiza parcela
            If chkAtualiza.Value = 1 Then
              Call AtualizaParcela(snpSelecao("DtPagamento").Value)
            End If

            If chkAtualizaBloq.Value = 1 Then
              Call AtualizaParcelaBloqueado()
            End If

          End If

proximo_registro_crédito_cp:

          snpSelecao.MoveNext()
          LocCdContador += 1
          If supAmbienteDesktop() Then
            pnlProcesso.Caption = locAviso
            pnlProcesso.Refresh()
          End If
          glbItemSelect = LocCdContador * 100 / snpSelecao.RecordCount
          ' Unlike the checking and DOC passes, this pass updates the bar only in the desktop
          ' environment.
          If supAmbienteDesktop() Then
            pnlProgresso.FloodPercent = glbItemSelect
          End If

        End While

      End If

    End If


    ' Within this group, bank code 4 with holerite ends the passes through the holerite routine,
    ' and an unchecked form 002 skips the DOC pass for every listed code.
    If locBanco = 0 _
        Or locBanco = 4 _
        Or locBanco = 10 _
        Or locBanco = 13 _
        Or locBanco = 14 _
        Or locBanco = 17 _
        Or locBanco = 15 _
        Or locBanco = 18 _
        Then
      If locBanco = 4 And chkHolerite.Value = 1 Then
        ' The holerite routine runs only while snpSelecao is not at EOF, and both branches then go
        ' to the trailers.
        If Not snpSelecao.EOF Then
          subGeraHoleriteItau()
          GoTo finaliza_no_ponto
        Else
          GoTo finaliza_no_ponto
        End If
      End If

      ' segmento B DOC
      If chkForma_002.Value = 1 Then
      Else
        GoTo proximo_segmento1
      End If
    End If

    ' DOC pass. Bank code 1 joins the group here, and for it DOC handles only rows with no account
    ' number.
    If locBanco = 0 _
      Or locBanco = 4 _
      Or locBanco = 1 _
      Or locBanco = 10 _
      Or locBanco = 13 _
      Or locBanco = 14 _
      Or locBanco = 17 _
      Or locBanco = 15 _
      Or locBanco = 18 _
      Then

      locPriVez2 = True

      snpSelecao.MoveFirst()
      locchave = ""

      LocCdContador = 0

      While Not snpSelecao.EOF

        VB6Methods.DoEvents6()

        locProcessando = "DOC"

        ' Bank code 1 skips the type filters and goes straight to the shared checks.
        If locBanco = 1 Then
          If Val(snpSelecao("NrContaCorrente").Value) > 0 Then GoTo proximo_registro_credito_doc
          GoTo passa_ok_doc
        End If

        If locBanco = 0 _
        Or locBanco = 13 _
        Or locBanco = 14 _
        Or locBanco = 17 _
        Or locBanco = 15 _
        Or locBanco = 18 _
        Then

          ' For code 15 with saved DOC parameters, the row's cdTipoContaDOCOP must appear as
          ' cdTipo in sequence 2. Otherwise, as for the rest of the group, a typed 99 accepts any
          ' non-zero DOC/OP type and any other positive type must match exactly.
          If locBanco = 15 Then

            If dados_gravados_002 Then
              If chkForma_002.Value = 1 Then
                If dados_gravados_002 Then
                  glbSQL = "SELECT Distinct cdTipoPara1 FROM ParametroGeracaoBanco" _
                      & " where cdRegistro = 1" _
                      & " and cdBanco = " & CDbl(loccdBACEN(locBanco).Value) _
                      & " and cdSequencia = " & "2" _
                      & " And cdTipo = " & snpSelecao("cdTipoContaDOCOP").Value
                  If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

                  If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    GoTo proximo_registro_credito_doc
                  End If
                  glbSnapShot.Close()
                End If
              End If
            Else
              If Val(mskcdTipoContaCorrente_002.Text) > 0 Then
                If Val(mskcdTipoContaCorrente_002.Text) = 99 Then
                  If Val(snpSelecao("cdTipoContaDOCOP").Value) = 0 Then
                    GoTo proximo_registro_credito_doc
                  End If
                Else
                  If Val(snpSelecao("cdTipoContaDOCOP").Value) _
                              <> Val(mskcdTipoContaCorrente_002.Text) Then
                    GoTo proximo_registro_credito_doc
                  End If
                End If
              End If
            End If

          Else
            If Val(mskcdTipoContaCorrente_002.Text) > 0 Then
              If Val(mskcdTipoContaCorrente_002.Text) = 99 Then
                If Val(snpSelecao("cdTipoContaDOCOP").Value) = 0 Then
                  GoTo proximo_registro_credito_doc
                End If
              Else
                If Val(snpSelecao("cdTipoContaDOCOP").Value) _
                                  <> Val(mskcdTipoContaCorrente_002.Text) Then
                  GoTo proximo_registro_credito_doc
                End If
              End If
            End If
          End If

          ' Without chkGeraFuncionarioSemCC, rows with no account number are dropped before the
          ' shared checks.
          If chkGeraFuncionarioSemCC.Value = 0 Then
            If Val(snpSelecao("NrContaCorrente").Value) = 0 Then GoTo proximo_registro_credito_doc
          End If

          GoTo passa_ok_doc

        End If


        ' Only codes 4 and 10 reach here. They filter on the checking type, with 99 meaning any
        ' non-zero type, and with no type typed they keep only rows with no account number.
        If Val(mskcdTipoContaCorrente_002.Text) > 0 Then

          If Val(mskcdTipoContaCorrente_002.Text) = 99 Then
            If Val(snpSelecao("cdTipoContaCorrente").Value) = 0 Then
              GoTo proximo_registro_credito_doc
            End If
          Else
            If Val(snpSelecao("cdTipoContaCorrente").Value) _
                    <> Val(mskcdTipoContaCorrente_002.Text) Then
              GoTo proximo_registro_credito_doc
            End If
          End If
        Else
          If Val(snpSelecao("NrContaCorrente").Value) > 0 Then GoTo proximo_registro_credito_doc
        End If

' The cancel prompt comes after the type filters, so rows skipped above are passed over without a
' check for cancellation.
passa_ok_doc:

        If locCancela Then

          If supFMsgBox("Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then

            GoTo Cancela_saida

          End If

          locCancela = False

        End If

        If locchave = snpSelecao("cdMatricula").Value _
            & snpSelecao("sqContrato").Value _
             & snpSelecao("tpPensao").Value _
              & snpSelecao("cdBeneficiario").Value Then
          ' não executa o metodo
        Else
          locchave = snpSelecao("cdMatricula").Value _
                & snpSelecao("sqContrato").Value _
                 & snpSelecao("tpPensao").Value _
                  & snpSelecao("cdBeneficiario").Value

          If locBanco = 0 _
            Or locBanco = 4 _
            Or locBanco = 10 _
            Or locBanco = 13 _
            Or locBanco = 14 _
            Or locBanco = 17 _
            Or locBanco = 15 _
            Or locBanco = 18 _
            Then
            ' A second, text-based check on the DOC/OP type: the field text must equal the row
            ' value converted to text, with null treated as empty.
            If mskcdTipoContaCorrente_002.Text <> CStr(If(IsNull(snpSelecao("cdTipoContaDOCOP").Value), "", snpSelecao("cdTipoContaDOCOP").Value)) Then
              GoTo proximo_registro_credito_doc
            End If
          End If

          Select Case cboEmissao.ListIndex
            Case 0
              If snpSelecao("inPago").Value = "N" Then GoTo proximo_registro_credito_doc ' nao emite o liquido
            Case 1
              If snpSelecao("inPago").Value <> "N" Then GoTo proximo_registro_credito_doc ' nao emite o liquido
          End Select

          If glffraCreditoBloqueadoEnable And chkIgnoraBloqueado.Value = 0 Then
            locRejeita = 0
            glbSQL = "SELECT distinct" _
                & " dtFimBloqueio," _
                & " dtEnvio" _
                & " from HistoricoCreditoBloqueado"
            glbSQL = glbSQL & " Where DtCompetencia  = #" & VB6Methods.Format6(locDtMovimento,
                                                                               "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "   and inCancelado = 0"
            glbSQL = glbSQL & "   and cdMatricula = " & snpSelecao("cdMatricula").Value

            glbSQL = glbSQL & "   and sqContrato = " & snpSelecao("sqContrato").Value
            If Not supCreateRecordset(glbSQL,
                                      0,
                                      glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC,
                                      TipoRecordset.dbOpenDynaset,
                                      glbPlataforma,
                                      snpbloqueado) Then
            End If
            While Not snpbloqueado.EOF
              If Not VB6Methods.IsDate6(snpbloqueado("dtFimBloqueio").Value) Then
                locRejeita = -1
                Exit While
              Else
                If VB6Methods.IsDate6(mskdtCredito.Text) Then
                  If VB6Methods.CDate6(snpbloqueado("dtFimBloqueio").Value) < VB6Methods.CDate6(mskdtCredito.FormattedText) Then

                  Else
                    locRejeita = -1
                    Exit While
                  End If
                End If
              End If
              Select Case cboEmissaoBloq.ListIndex
                Case 0 ' nao emite o liquido não bloqueado
                  If Not VB6Methods.IsDate6(snpbloqueado("dtEnvio").Value) Then
                    locRejeita = -1
                    Exit While
                  End If
                Case 1 ' nao emite o liquido bloqueado
                  If VB6Methods.IsDate6(snpbloqueado("dtEnvio").Value) Then
                    locRejeita = -1
                    Exit While
                  End If
              End Select
              snpbloqueado.MoveNext()
            End While
            snpbloqueado.Close()
            If locRejeita = -1 Then
              GoTo proximo_registro_credito_doc
            End If
          End If

          If Val(snpSelecao("NrContaCorrente").Value) = 0 Then
            If chkGeraFuncionarioSemCC.Value = 1 Then
            Else
              GoTo proximo_registro_credito_doc
            End If
          End If

          ' The first accepted DOC row closes any open lot and opens a new one with locSegmentoB
          ' set. The flag stays set for the rest of this pass, since DOC rows do not reset it.
          If locPriVez2 Then

            locPriVez2 = False

            locAviso = "Aguarde Gerando Arquivo de Saída(DOC)..."

            If supAmbienteDesktop() Then
              pnlProcesso.Caption = locAviso
              pnlProcesso.Refresh()
            End If

            If locSqRegistro > 0 Then

              Call GeraTraillerLote()
            End If

            locSegmentoB = True
            Call GeraHeaderLote()
          End If

          ' rotina de grava registro de detalhe
          locRejeitaSelecao = False
          'Chama rotina de gravação
          Call GeraDetalheSegmentoA()

          If locRejeitaSelecao Then GoTo proximo_registro_credito_doc

          ' atualiza parcela
          If chkAtualiza.Value = 1 Then
            Call AtualizaParcela(snpSelecao("DtPagamento").Value)
          End If
          If chkAtualizaBloq.Value = 1 Then
            Call AtualizaParcelaBloqueado()
          End If

        End If

proximo_registro_credito_doc:

        snpSelecao.MoveNext()
        LocCdContador += 1
        If supAmbienteDesktop() Then
          pnlProcesso.Caption = locAviso
          pnlProcesso.Refresh()
        End If
        glbItemSelect = LocCdContador * 100 / snpSelecao.RecordCount
        pnlProgresso.FloodPercent = glbItemSelect

      End While

    End If

' Routes to the OP, checking segment B or salary-card passes. Within the group, codes 0 and 14
' with chkSegBparaCC go to the checking segment B pass whether or not OP is checked, skipping the
' OP pass. The rest of the group runs OP only when form 003 is checked, and codes outside the
' group go to the salary-card sections, code 11 to its own.
proximo_segmento1:

    If locBanco = 0 _
      Or locBanco = 4 _
      Or locBanco = 10 _
      Or locBanco = 13 _
      Or locBanco = 14 _
      Or locBanco = 17 _
      Or locBanco = 15 _
      Or locBanco = 18 _
      Then

      ' segmento B
      If chkForma_003.Value = 1 Then
        If locBanco = 0 _
          And chkSegBparaCC.Value = 1 Then
          GoTo credito_em_conta_corrente_OP
        End If
        If locBanco = 14 _
          And chkSegBparaCC.Value = 1 Then
          GoTo credito_em_conta_corrente_OP
        End If
      Else
        ' chkSegBparaCC.Value is used directly as a condition, so any non-zero value counts as
        ' set.
        If (locBanco = 0 _
          Or locBanco = 14) And chkSegBparaCC.Value Then
          GoTo credito_em_conta_corrente_OP
        End If
        GoTo finaliza_no_ponto
      End If
    Else
      If locBanco = 11 Then
        GoTo credito_cartao_salario_cef
      Else
        GoTo credito_cartao_salario
      End If
    End If

    ' credito OP

    locPriVez2 = True
    snpSelecao.MoveFirst()
    locchave = ""

    LocCdContador = 0

    ' OP pass, mirroring DOC with sequence 3 and form 003. It lacks DOC's text comparison of the
    ' type, but it adds bank and agency filters, which bank code 0 skips.
    While Not snpSelecao.EOF

      VB6Methods.DoEvents6()

      locProcessando = "OP"

      If locBanco = 0 _
      Or locBanco = 13 _
      Or locBanco = 14 _
      Or locBanco = 17 _
      Or locBanco = 15 _
      Or locBanco = 18 _
      Then

        ' For code 15 with saved OP parameters, the row's DOC/OP type must appear as cdTipo in
        ' sequence 3. Otherwise 99 accepts any non-zero type, and other positive values must
        ' match.
        If locBanco = 15 Then
          If dados_gravados_003 Then
            If chkForma_003.Value = 1 Then
              If dados_gravados_003 Then
                glbSQL = "SELECT Distinct cdTipoPara1 FROM ParametroGeracaoBanco" _
                    & " where cdRegistro = 1" _
                    & " and cdBanco = " & CDbl(loccdBACEN(locBanco).Value) _
                    & " and cdSequencia = " & "3" _
                    & " And cdTipo = " & snpSelecao("cdTipoContaDOCOP").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

                If glbSnapShot.EOF Then
                  glbSnapShot.Close()
                  GoTo proximo_registro_credito_op
                End If
                glbSnapShot.Close()
              End If
            End If
          Else
            If Val(mskcdTipoContaCorrente_003.Text) > 0 Then
              If Val(mskcdTipoContaCorrente_003.Text) = 99 Then
                If Val(snpSelecao("cdTipoContaDOCOP").Value) = 0 Then
                  GoTo proximo_registro_credito_op
                End If
              Else
                If Val(snpSelecao("cdTipoContaDOCOP").Value) _
                               <> Val(mskcdTipoContaCorrente_003.Text) Then
                  GoTo proximo_registro_credito_op
                End If
              End If
            End If
          End If
        Else
          If Val(mskcdTipoContaCorrente_003.Text) > 0 Then
            If Val(mskcdTipoContaCorrente_003.Text) = 99 Then
              If Val(snpSelecao("cdTipoContaDOCOP").Value) = 0 Then
                GoTo proximo_registro_credito_op
              End If
            Else
              If Val(snpSelecao("cdTipoContaDOCOP").Value) _
                             <> Val(mskcdTipoContaCorrente_003.Text) Then
                GoTo proximo_registro_credito_op
              End If
            End If
          End If
        End If
        If chkGeraFuncionarioSemCC.Value = 0 Then
          If Val(snpSelecao("NrContaCorrente").Value) = 0 Then GoTo proximo_registro_credito_op
        End If
        GoTo passa_ok_op
      End If

      ' Codes 4 and 10 filter on the checking type here, and with no OP type typed they keep only
      ' rows without an account number.
      If Val(mskcdTipoContaCorrente_003.Text) > 0 Then
        If Val(mskcdTipoContaCorrente_003.Text) = 99 Then
          If Val(snpSelecao("cdTipoContaCorrente").Value) = 0 Then
            GoTo proximo_registro_credito_op
          End If
        Else
          If Val(snpSelecao("cdTipoContaCorrente").Value) _
                        <> Val(mskcdTipoContaCorrente_003.Text) Then
            GoTo proximo_registro_credito_op
          End If
        End If
      Else
        If Val(snpSelecao("NrContaCorrente").Value) > 0 Then GoTo proximo_registro_credito_op
      End If

passa_ok_op:

      If locCancela Then

        If supFMsgBox("Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then

          GoTo Cancela_saida

        End If

        locCancela = False

      End If

      If locchave = snpSelecao("cdMatricula").Value _
          & snpSelecao("sqContrato").Value _
           & snpSelecao("tpPensao").Value _
            & snpSelecao("cdBeneficiario").Value Then
        ' não executa o metodo
      Else
        locchave = snpSelecao("cdMatricula").Value _
              & snpSelecao("sqContrato").Value _
               & snpSelecao("tpPensao").Value _
                & snpSelecao("cdBeneficiario").Value

        ' nao precisa ver a conta corrente, só o banco onde vai ocorrer o crédito.

        Select Case cboEmissao.ListIndex
          Case 0
            If snpSelecao("inPago").Value = "N" Then GoTo proximo_registro_credito_op ' nao emite o liquido
          Case 1
            If snpSelecao("inPago").Value <> "N" Then GoTo proximo_registro_credito_op ' nao emite o liquido
        End Select

        If glffraCreditoBloqueadoEnable And chkIgnoraBloqueado.Value = 0 Then
          locRejeita = 0
          glbSQL = "SELECT distinct" _
              & " dtFimBloqueio," _
              & " dtEnvio" _
              & " from HistoricoCreditoBloqueado"
          glbSQL = glbSQL & " Where DtCompetencia  = #" & VB6Methods.Format6(locDtMovimento,
                                                                             "mm/dd/yyyy", 0, 0) & "#"
          glbSQL = glbSQL & "   and inCancelado = 0"
          glbSQL = glbSQL & "   and cdMatricula = " & snpSelecao("cdMatricula").Value

          glbSQL = glbSQL & "   and sqContrato = " & snpSelecao("sqContrato").Value
          If Not supCreateRecordset(glbSQL,
                                    0,
                                    glbDataBaseEmpresa,
                                    glbDatabaseEmpresaODBC,
                                    TipoRecordset.dbOpenDynaset,
                                    glbPlataforma,
                                    snpbloqueado) Then
          End If
          While Not snpbloqueado.EOF
            If Not VB6Methods.IsDate6(snpbloqueado("dtFimBloqueio").Value) Then
              locRejeita = -1
              Exit While
            Else
              If VB6Methods.IsDate6(mskdtCredito.Text) Then
                If VB6Methods.CDate6(snpbloqueado("dtFimBloqueio").Value) < VB6Methods.CDate6(mskdtCredito.FormattedText) Then

                Else
                  locRejeita = -1
                  Exit While
                End If
              End If
            End If
            Select Case cboEmissaoBloq.ListIndex
              Case 0 ' nao emite o liquido não bloqueado
                If Not VB6Methods.IsDate6(snpbloqueado("dtEnvio").Value) Then
                  locRejeita = -1
                  Exit While
                End If
              Case 1 ' nao emite o liquido bloqueado
                If VB6Methods.IsDate6(snpbloqueado("dtEnvio").Value) Then
                  locRejeita = -1
                  Exit While
                End If
            End Select
            snpbloqueado.MoveNext()
          End While
          snpbloqueado.Close()
          If locRejeita = -1 Then
            GoTo proximo_registro_credito_op
          End If
        End If

        If Val(snpSelecao("NrContaCorrente").Value) = 0 Then
          If chkGeraFuncionarioSemCC.Value = 1 Then
          Else
            GoTo proximo_registro_credito_op
          End If
        End If

        ' Bank code 0 writes OP credits for any bank and agency, ignoring the bank and agency
        ' fields.
        If Not locBanco = 0 Then
          If Val(mskcdBanco.Text) > 0 Then
            If snpSelecao("nrBancoContaCorrente").Value <> Val(mskcdBanco.Text) Then
              GoTo proximo_registro_credito_op
            End If
          End If

          If Val(mskcdAgencia.Text) > 0 Then
            If snpSelecao("nrAgenciaContaCorrente").Value <> Val(mskcdAgencia.Text) Then
              GoTo proximo_registro_credito_op
            End If
          End If
        End If

        ' As in the DOC pass, the first accepted row closes the open lot and starts a new one with
        ' locSegmentoB set.
        If locPriVez2 Then
          locPriVez2 = False
          locAviso = "Aguarde Gerando Arquivo de Saída(OP)..."

          If supAmbienteDesktop() Then
            pnlProcesso.Caption = locAviso
            pnlProcesso.Refresh()
          End If

          If locSqRegistro > 0 Then

            Call GeraTraillerLote()

          End If

          locSegmentoB = True

          Call GeraHeaderLote()
        End If

        ' rotina de grava registro de detalhe
        locRejeitaSelecao = False

        Call GeraDetalheSegmentoA() ' grava crédito em conta corrente

        If locRejeitaSelecao Then GoTo proximo_registro_credito_op

        ' atualiza parcela
        If chkAtualiza.Value = 1 Then
          Call AtualizaParcela(snpSelecao("DtPagamento").Value)
        End If

        If chkAtualizaBloq.Value = 1 Then
          Call AtualizaParcelaBloqueado()
        End If

      End If


proximo_registro_credito_op:

      snpSelecao.MoveNext()

      LocCdContador += 1
      If supAmbienteDesktop() Then
        pnlProcesso.Caption = locAviso
        pnlProcesso.Refresh()
      End If
      glbItemSelect = LocCdContador * 100 / snpSelecao.RecordCount
      pnlProgresso.FloodPercent = glbItemSelect

    End While

' Checking-account segment B pass, run only for codes 0, 14 and 18 with chkSegBparaCC checked; any
' other case goes straight to the trailers.
credito_em_conta_corrente_OP:

    If locBanco = 0 _
        Or locBanco = 14 _
        Or locBanco = 18 Then
      If chkSegBparaCC.Value = 0 Then
        GoTo finaliza_no_ponto
      End If

      locPriVez2 = True
      snpSelecao.MoveFirst()
      locchave = ""

      LocCdContador = 0

      While Not snpSelecao.EOF

        VB6Methods.DoEvents6()

        locProcessando = "CC"

        If locCancela Then

          If supFMsgBox("Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then

            GoTo Cancela_saida

          End If

          locCancela = False

        End If

        If locchave = snpSelecao("cdMatricula").Value _
            & snpSelecao("sqContrato").Value _
             & snpSelecao("tpPensao").Value _
              & snpSelecao("cdBeneficiario").Value Then
          ' não executa o metodo
        Else
          locchave = snpSelecao("cdMatricula").Value _
                & snpSelecao("sqContrato").Value _
                 & snpSelecao("tpPensao").Value _
                  & snpSelecao("cdBeneficiario").Value

          Select Case cboEmissao.ListIndex
            Case 0
              If snpSelecao("inPago").Value = "N" Then GoTo proximo_registro_credito_cc_segb ' nao emite o liquido
            Case 1
              If snpSelecao("inPago").Value <> "N" Then GoTo proximo_registro_credito_cc_segb ' nao emite o liquido
          End Select

          If glffraCreditoBloqueadoEnable And chkIgnoraBloqueado.Value = 0 Then
            locRejeita = 0
            glbSQL = "SELECT distinct" _
                & " dtFimBloqueio," _
                & " dtEnvio" _
                & " from HistoricoCreditoBloqueado"
            glbSQL = glbSQL & " Where DtCompetencia  = #" & VB6Methods.Format6(locDtMovimento,
                                                                               "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "   and inCancelado = 0"
            glbSQL = glbSQL & "   and cdMatricula = " & snpSelecao("cdMatricula").Value

            glbSQL = glbSQL & "   and sqContrato = " & snpSelecao("sqContrato").Value
            If Not supCreateRecordset(glbSQL,
                                      0,
                                      glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC,
                                      TipoRecordset.dbOpenDynaset,
                                      glbPlataforma,
                                      snpbloqueado) Then
            End If
            While Not snpbloqueado.EOF
              If Not VB6Methods.IsDate6(snpbloqueado("dtFimBloqueio").Value) Then
                locRejeita = -1
                Exit While
              Else
                If VB6Methods.IsDate6(mskdtCredito.Text) Then
                  If VB6Methods.CDate6(snpbloqueado("dtFimBloqueio").Value) < VB6Methods.CDate6(mskdtCredito.FormattedText) Then

                  Else
                    locRejeita = -1
                    Exit While
                  End If
                End If
              End If
              Select Case cboEmissaoBloq.ListIndex
                Case 0 ' nao emite o liquido não bloqueado
                  If Not VB6Methods.IsDate6(snpbloqueado("dtEnvio").Value) Then
                    locRejeita = -1
                    Exit While
                  End If
                Case 1 ' nao emite o liquido bloqueado
                  If VB6Methods.IsDate6(snpbloqueado("dtEnvio").Value) Then
                    locRejeita = -1
                    Exit While
                  End If
              End Select
              snpbloqueado.MoveNext()
            End While
            snpbloqueado.Close()
            If locRejeita = -1 Then
              GoTo proximo_registro_credito_cc_segb
            End If
          End If

          ' This pass requires a positive checking type and keeps only rows of exactly that type.
          ' With type 0 every row is skipped and nothing is written.
          If locBanco = 0 _
              Or locBanco = 14 _
              Or locBanco = 18 Then
            If Val(mskcdTipoContaCorrente_000.Text) > 0 Then
              If Val(snpSelecao("cdTipoContaCorrente").Value) <> Val(mskcdTipoContaCorrente_000.Text) Then
                GoTo proximo_registro_credito_cc_segb
              End If
              If chkGeraFuncionarioSemCC.Value = 0 Then
                If Val(snpSelecao("NrContaCorrente").Value) = 0 Then GoTo proximo_registro_credito_cc_segb
              End If
            Else
              GoTo proximo_registro_credito_cc_segb
            End If
          End If

          If Val(snpSelecao("NrContaCorrente").Value) = 0 Then
            If chkGeraFuncionarioSemCC.Value = 1 Then
            Else
              GoTo proximo_registro_credito_cc_segb
            End If
          End If

          ' As in the OP pass, bank code 0 ignores the bank and agency filters.
          If Not locBanco = 0 Then
            If Val(mskcdBanco.Text) > 0 Then
              If snpSelecao("nrBancoContaCorrente").Value <> Val(mskcdBanco.Text) Then
                GoTo proximo_registro_credito_cc_segb
              End If
            End If

            If Val(mskcdAgencia.Text) > 0 Then
              If snpSelecao("nrAgenciaContaCorrente").Value <> Val(mskcdAgencia.Text) Then
                GoTo proximo_registro_credito_cc_segb
              End If
            End If
          End If

          ' The first accepted row closes any lot already open and opens a new one with
          ' locSegmentoB set.
          If locPriVez2 Then
            locPriVez2 = False
            locAviso = "Aguarde Gerando Arquivo de Saída(CC)..."

            If supAmbienteDesktop() Then
              pnlProcesso.Caption = locAviso
              pnlProcesso.Refresh()
            End If

            If locSqRegistro > 0 Then

              Call GeraTraillerLote()

            End If

            locSegmentoB = True

            Call GeraHeaderLote()
          End If

          ' rotina de grava registro de detalhe
          locRejeitaSelecao = False

          Call GeraDetalheSegmentoA() ' grava crédito em conta corrente

          If locRejeitaSelecao Then GoTo proximo_registro_credito_cc_segb

          ' atualiza parcela
          If chkAtualiza.Value = 1 Then
            Call AtualizaParcela(snpSelecao("DtPagamento").Value)
          End If

          If chkAtualizaBloq.Value = 1 Then
            Call AtualizaParcelaBloqueado()
          End If

        End If

proximo_registro_credito_cc_segb:

        snpSelecao.MoveNext()

        LocCdContador += 1
        If supAmbienteDesktop() Then
          pnlProcesso.Caption = locAviso
          pnlProcesso.Refresh()
        End If
        glbItemSelect = LocCdContador * 100 / snpSelecao.RecordCount
        pnlProgresso.FloodPercent = glbItemSelect

      End While
    Else
      GoTo finaliza_no_ponto
    End If

' Salary-card pass for bank code 2 when cboInForma index 0 is chosen; any other bank or choice
' falls through to the trailers by way of proximo_segmento2.
credito_cartao_salario:

    If locBanco = 2 Then

      If cboInForma.ListIndex = 0 Then

        locPriVez2 = True
        snpSelecao.MoveFirst()
        locchave = ""

        While Not snpSelecao.EOF

          VB6Methods.DoEvents6()

          locProcessando = "BEMGE60"

          If locCancela Then

            If supFMsgBox("Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then

              GoTo Cancela_saida

            End If

            locCancela = False

          End If

          If locchave = snpSelecao("cdMatricula").Value _
              & snpSelecao("sqContrato").Value _
               & snpSelecao("tpPensao").Value _
                & snpSelecao("cdBeneficiario").Value Then
            ' não executa o metodo
          Else
            locchave = snpSelecao("cdMatricula").Value _
                & snpSelecao("sqContrato").Value _
                 & snpSelecao("tpPensao").Value _
                  & snpSelecao("cdBeneficiario").Value

            ' nao precisa ver a conta corrente, só o banco onde vai ocorrer o crédito.

            Select Case cboEmissao.ListIndex
              Case 0
                If snpSelecao("inPago").Value = "N" Then GoTo proximo_registro_credito_cartao ' nao emite o liquido
              Case 1
                If snpSelecao("inPago").Value <> "N" Then GoTo proximo_registro_credito_cartao ' nao emite o liquido
            End Select

            If glffraCreditoBloqueadoEnable And chkIgnoraBloqueado.Value = 0 Then
              locRejeita = 0
              glbSQL = "SELECT distinct" _
                  & " dtFimBloqueio," _
                  & " dtEnvio" _
                  & " from HistoricoCreditoBloqueado"
              glbSQL = glbSQL & " Where DtCompetencia  = #" & VB6Methods.Format6(locDtMovimento,
                                                                                 "mm/dd/yyyy", 0, 0) & "#"
              glbSQL = glbSQL & "   and inCancelado = 0"
              glbSQL = glbSQL & "   and cdMatricula = " & snpSelecao("cdMatricula").Value

              glbSQL = glbSQL & "   and sqContrato = " & snpSelecao("sqContrato").Value
              If Not supCreateRecordset(glbSQL,
                                        0,
                                        glbDataBaseEmpresa,
                                        glbDatabaseEmpresaODBC,
                                        TipoRecordset.dbOpenDynaset,
                                        glbPlataforma,
                                        snpbloqueado) Then
              End If
              While Not snpbloqueado.EOF
                If Not VB6Methods.IsDate6(snpbloqueado("dtFimBloqueio").Value) Then
                  locRejeita = -1
                  Exit While
                Else
                  If VB6Methods.IsDate6(mskdtCredito.Text) Then
                    If VB6Methods.CDate6(snpbloqueado("dtFimBloqueio").Value) < VB6Methods.CDate6(mskdtCredito.FormattedText) Then

                    Else
                      locRejeita = -1
                      Exit While
                    End If
                  End If
                End If
                Select Case cboEmissaoBloq.ListIndex
                  Case 0 ' nao emite o liquido não bloqueado
                    If Not VB6Methods.IsDate6(snpbloqueado("dtEnvio").Value) Then
                      locRejeita = -1
                      Exit While
                    End If
                  Case 1 ' nao emite o liquido bloqueado
                    If VB6Methods.IsDate6(snpbloqueado("dtEnvio").Value) Then
                      locRejeita = -1
                      Exit While
                    End If
                End Select
                snpbloqueado.MoveNext()
              End While
              snpbloqueado.Close()
              If locRejeita = -1 Then
                GoTo proximo_registro_credito_cartao
              End If
            End If

            ' Only rows whose account type is 60 are written in this pass.
            If Val(snpSelecao("cdTipoContaCorrente").Value) <> 60 Then
              GoTo proximo_registro_credito_cartao
            End If

            ' Rows without an account number still need chkGeraFuncionarioSemCC, and the bank and
            ' agency filters then apply as in the checking pass.
            If Val(snpSelecao("NrContaCorrente").Value) = 0 Then
              If chkGeraFuncionarioSemCC.Value = 1 Then
              Else
                GoTo proximo_registro_credito_cartao
              End If
            End If

            If Val(mskcdBanco.Text) > 0 Then
              If snpSelecao("nrBancoContaCorrente").Value <> Val(mskcdBanco.Text) Then
                GoTo proximo_registro_credito_cartao
              End If
            End If

            If Val(mskcdAgencia.Text) > 0 Then
              If snpSelecao("nrAgenciaContaCorrente").Value <> Val(mskcdAgencia.Text) Then
                GoTo proximo_registro_credito_cartao
              End If
            End If

            If locPriVez2 Then

              locPriVez2 = False

              locAviso = "Aguarde Gerando Arquivo de Saída(Cartao Sal.)..."

              If supAmbienteDesktop() Then
                pnlProcesso.Caption = locAviso
                pnlProcesso.Refresh()
              End If

              If locSqRegistro > 0 Then

                Call GeraTraillerLote()

              End If

              Call GeraHeaderLote()

            End If

            ' rotina de grava registro de detalhe
            locRejeitaSelecao = False

            Call GeraDetalheSegmentoA() ' grava crédito em conta corrente

            If locRejeitaSelecao Then GoTo proximo_registro_credito_cartao

            ' atualiza parcela
            If chkAtualiza.Value = 1 Then
              Call AtualizaParcela(snpSelecao("DtPagamento").Value)
            End If
            If chkAtualizaBloq.Value = 1 Then
              Call AtualizaParcelaBloqueado()
            End If

          End If

' This pass only moves the cursor; it updates neither the counter nor the progress bar.
proximo_registro_credito_cartao:

          snpSelecao.MoveNext()

        End While

      Else

        GoTo proximo_segmento2

      End If

    Else

      GoTo proximo_segmento2

    End If

' Salary-card pass for bank code 11 with form 004, filtered by the type in
' mskcdTipoContaCorrente_004.
credito_cartao_salario_cef:

    ' cartao salario
    If locBanco = 11 Then
      If chkForma_004.Value = 1 Then
        locPriVez2 = True
        snpSelecao.MoveFirst()
        locchave = ""
        locAviso = "Aguarde Gerando Arquivo de Saída(Cartao Sal.)..."

        If supAmbienteDesktop() Then
          pnlProcesso.Caption = locAviso
          pnlProcesso.Refresh()
        End If

        LocCdContador = 0

        While Not snpSelecao.EOF

          VB6Methods.DoEvents6()

          locProcessando = "CARTAOSALARIO"

          locSegmentoB = 0

          If locCancela Then

            If supFMsgBox("Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then

              GoTo Cancela_saida

            End If

            locCancela = False

          End If

          If locchave = snpSelecao("cdMatricula").Value _
              & snpSelecao("sqContrato").Value _
               & snpSelecao("tpPensao").Value _
                & snpSelecao("cdBeneficiario").Value Then
            ' não executa o metodo
          Else
            locchave = snpSelecao("cdMatricula").Value _
                  & snpSelecao("sqContrato").Value _
                   & snpSelecao("tpPensao").Value _
                    & snpSelecao("cdBeneficiario").Value

            If locBanco = 11 Then
              ' The typed type must equal the row's type as text, so the numeric check further
              ' down only repeats it for positive values.
              If mskcdTipoContaCorrente_004.Text <> CStr(If(IsNull(snpSelecao("cdTipoContaCorrente").Value), "", snpSelecao("cdTipoContaCorrente").Value)) Then
                GoTo proximo_registro_credito_cartao_sal ' nao é o tipo de conta corrente digitado.
              End If
            End If

            Select Case cboEmissao.ListIndex
              Case 0
                If snpSelecao("inPago").Value = "N" Then GoTo proximo_registro_credito_cartao_sal ' nao emite o liquido
              Case 1
                If snpSelecao("inPago").Value <> "N" Then GoTo proximo_registro_credito_cartao_sal ' nao emite o liquido
            End Select

            If glffraCreditoBloqueadoEnable And chkIgnoraBloqueado.Value = 0 Then
              locRejeita = 0
              glbSQL = "SELECT distinct" _
                  & " dtFimBloqueio," _
                  & " dtEnvio" _
                  & " from HistoricoCreditoBloqueado"
              glbSQL = glbSQL & " Where DtCompetencia  = #" & VB6Methods.Format6(locDtMovimento,
                                                                                 "mm/dd/yyyy", 0, 0) & "#"
              glbSQL = glbSQL & "   and inCancelado = 0"
              glbSQL = glbSQL & "   and cdMatricula = " & snpSelecao("cdMatricula").Value

              glbSQL = glbSQL & "   and sqContrato = " & snpSelecao("sqContrato").Value
              If Not supCreateRecordset(glbSQL,
                                        0,
                                        glbDataBaseEmpresa,
                                        glbDatabaseEmpresaODBC,
                                        TipoRecordset.dbOpenDynaset,
                                        glbPlataforma,
                                        snpbloqueado) Then
              End If
              While Not snpbloqueado.EOF
                If Not VB6Methods.IsDate6(snpbloqueado("dtFimBloqueio").Value) Then
                  locRejeita = -1
                  Exit While
                Else
                  If VB6Methods.IsDate6(mskdtCredito.Text) Then
                    If VB6Methods.CDate6(snpbloqueado("dtFimBloqueio").Value) < VB6Methods.CDate6(mskdtCredito.FormattedText) Then

                    Else
                      locRejeita = -1
                      Exit While
                    End If
                  End If
                End If
                Select Case cboEmissaoBloq.ListIndex
                  Case 0 ' nao emite o liquido não bloqueado
                    If Not VB6Methods.IsDate6(snpbloqueado("dtEnvio").Value) Then
                      locRejeita = -1
                      Exit While
                    End If
                  Case 1 ' nao emite o liquido bloqueado
                    If VB6Methods.IsDate6(snpbloqueado("dtEnvio").Value) Then
                      locRejeita = -1
                      Exit While
                    End If
                End Select
                snpbloqueado.MoveNext()
              End While
              snpbloqueado.Close()
              If locRejeita = -1 Then
                GoTo proximo_registro_credito_cartao_sal
              End If
            End If

            ' nao há opção de trocar o tipo conta.
            If Val(mskcdTipoContaCorrente_004.Text) > 0 Then
              If Val(snpSelecao("cdTipoContaCorrente").Value) _
                   <> Val(mskcdTipoContaCorrente_004.Text) Then
                GoTo proximo_registro_credito_cartao_sal
              End If
            End If

            If Val(snpSelecao("NrContaCorrente").Value) = 0 Then
              If chkGeraFuncionarioSemCC.Value = 1 Then
              Else
                GoTo proximo_registro_credito_cartao_sal
              End If
            End If

            If Val(mskcdBanco.Text) > 0 Then
              If snpSelecao("nrBancoContaCorrente").Value <> Val(mskcdBanco.Text) Then
                GoTo proximo_registro_credito_cartao_sal
              End If
            End If

            If Val(mskcdAgencia.Text) > 0 Then
              If snpSelecao("nrAgenciaContaCorrente").Value <> Val(mskcdAgencia.Text) Then
                GoTo proximo_registro_credito_cartao_sal
              End If
            End If

            ' The first accepted row closes any open lot and opens a new one; locSegmentoB stays 0
            ' because this pass resets it on every row.
            If locPriVez2 Then

              locPriVez2 = False

              locAviso = "Aguarde Gravando Arquivo de Saída(cartão Salário)..."

              If supAmbienteDesktop() Then
                pnlProcesso.Caption = locAviso
                pnlProcesso.Refresh()
              End If

              If locSqRegistro > 0 Then

                Call GeraTraillerLote()

              End If

              Call GeraHeaderLote()

            End If

            ' rotina de grava registro de detalhe
            locRejeitaSelecao = False

            Call GeraDetalheSegmentoA() ' grava crédito em conta corrente

            If locRejeitaSelecao Then GoTo proximo_registro_credito_cartao_sal

            ' atualiza parcela
            If chkAtualiza.Value = 1 Then
              Call AtualizaParcela(snpSelecao("DtPagamento").Value)
            End If
            If chkAtualizaBloq.Value = 1 Then
              Call AtualizaParcelaBloqueado()
            End If

          End If

proximo_registro_credito_cartao_sal:

          snpSelecao.MoveNext()
          LocCdContador += 1
          If supAmbienteDesktop() Then
            pnlProcesso.Caption = locAviso
            pnlProcesso.Refresh()
          End If
          glbItemSelect = LocCdContador * 100 / snpSelecao.RecordCount
          If supAmbienteDesktop() Then
            pnlProgresso.FloodPercent = glbItemSelect
          End If

        End While

      End If
    End If

' Both labels fall through to the same code, where the passes that run to their end finish.
proximo_segmento2:

finaliza_no_ponto:

    ' LOF6 gives the output file's length. A non-empty file gets the closing lot trailer and the
    ' file trailer, while an empty one is closed and handled as a run with no data.
    If VB6FileMethods.LOF6(locNumeroArquivo) > 0 Then
      Call GeraTraillerLote()
      Call GeraTraillerArquivo()
    Else
      VB6FileMethods.FileClose6(locNumeroArquivo)
      VB6FileMethods.FileClose6(2)
      GoTo Cancela_saida
    End If

    ' Both channels are closed before the run is logged and before the file is offered for
    ' viewing.
    VB6FileMethods.FileClose6(locNumeroArquivo)
    VB6FileMethods.FileClose6(2)

    ' Logs the run with the movement date, bank, calculation type, bank code and agency typed on
    ' the form.
    Call supLogAtualizacao(sbbButtonBar.Menu, _
                                     "INC CREDITO(CNAB)-" & _
                                     "dtMovimento:" & mskdtMovimento.Text & _
                                     ";Banco:" & cboInBanco.Text & _
                                     ";tpCalculo:" & cboTpCalculo.Text & _
                                     ";cdBanco:" & mskcdBanco.Text & _
                                     ";cdAgencia:" & mskcdAgencia.Text)


' Reached after a normal finish, an empty result or a cancel confirmed inside a pass, and
' GravaInstalacaoCredito runs in all three cases.
Cancela_saida:

    Call GravaInstalacaoCredito()

    If locCancela Then
      Call supSMsgBox("Processo cancelado.", vbExclamation)
    Else

      ' locTotalRegistro decides between offering the written file and the "no data" message.
      ' Apart from the resets, this method never changes it.
      If locTotalRegistro > 0 Then

        If supFMsgBox("Processo concluído. Deseja visualizar o arquivo?", vbYesNo + vbQuestion, 0) = vbYes Then

          glbNomeArquivoDisco = txtNmArquivo.Text

          Call supVisualizacaoRelatorio(True, _
                                        glbNomeArquivoDisco)

          locTotalRegistro = 0
        End If

      Else
        ' With no records written, the selection is closed and the form reset here. The jump to
        ' finaliza_sem_sair skips the work-table drops and the summary display below.
        Call supSMsgBox("Não existem dados para processamento.", vbExclamation)

        snpSelecao.Close()
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        If supAmbienteDesktop() Then
          pnlProcesso.Visible = False
          pnlProgresso.Visible = False
        End If

        cmdCancela.Visible = False

        locCancela = False

        Call InstanciaProgressoDestroi()

        GoTo finaliza_sem_sair

      End If
    End If


    snpSelecao.Close()

    ' Work tables are dropped only when their names differ from the base table names, so
    ' Funcionario and Beneficiario themselves are never removed.
    If locTabelaWork <> "Funcionario" Then
      subTabWorkFuncionarioDelecao(locTabelaWork)
    End If

    If glbTabelaWorkBeneficiario <> "Beneficiario" Then
      subTabWorkFuncionarioDelecao(glbTabelaWorkBeneficiario)
    End If

    ' Drops the per-run indicator table created for bank code 4; a failed drop is ignored.
    If locBanco = 4 Then
      locIndicador = "Drop Table " & locnmIndicadorFuncionalFuncionario
      If Not supCreateRecordset(locIndicador,
                                128,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                TipoRecordset.dbOpenSnapshot,
                                glbPlataforma) Then

      End If
    End If

    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

    ' The summary file is shown only when the run was not cancelled.
    If locCancela Then

    Else
      glbNomeArquivoDisco = locnmResumo
      Call supVisualizacaoRelatorio(True, _
                           glbNomeArquivoDisco)
    End If

' Cleanup shared by every ending that reaches it: both channels are closed, totals cleared,
' Empresa closed, the temporary table dropped and the form's controls enabled again.
finaliza_sem_sair:

    VB6FileMethods.FileClose6(locNumeroArquivo)
    VB6FileMethods.FileClose6(2)

    locTotalRegistro = 0

    snpEmpresa.Close()

    Call DestroiTabelaTemp()

    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

    If supAmbienteDesktop() Then
      pnlProcesso.Visible = False
      pnlProgresso.Visible = False
    End If

    cmdCancela.Visible = False

    sbbButtonBar.Enabled = True
    picTabs.Enabled = True

    locCancela = False

    ' Recomputes the blocked-credit frame, which is enabled only when HistoricocreditoBloqueado
    ' has at least one row. glffraCreditoBloqueadoEnable follows it and switches the blocked
    ' checks on or off for the next run.
    fraCreditoBloqueado.Enabled = False
    glffraCreditoBloqueadoEnable = False
    lblSelecao.Enabled = fraCreditoBloqueado.Enabled
    chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
    glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "
    If Not supCreateRecordset(glbSQL,
                              0,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.dbOpenDynaset,
                              glbPlataforma) Then
      Exit Sub
    End If
    If Not glbSnapShot.EOF Then
      fraCreditoBloqueado.Enabled = True
      glffraCreditoBloqueadoEnable = True
      chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
      lblSelecao.Enabled = fraCreditoBloqueado.Enabled
    End If
    glbSnapShot.Close()

    ' Leaves locPriVez2 set, so the next run starts each pass in the first-row state.
    locPriVez2 = True

    Exit Sub

TrataErro:
    Select Case supVerificaErro(Err)
      Case 1
        Resume

      Case 2

      Case Else
        Exit Sub

    End Select
    Call supLimpaForm(MyBase.Form)

    VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

  End Sub

End Class
