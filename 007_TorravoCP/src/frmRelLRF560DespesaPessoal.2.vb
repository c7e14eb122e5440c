' Builds the option lists, labels and report headings for a personnel-expenditure (LRF) form. The
' choices depend on the fiscal year (glbExercicio), the movement-date year, the state code and the
' selected power. Picking a power rebuilds the table list, records the power in locIdPoder, shows
' the entity field only for the third power and then runs the table-click logic. The account
' combo's positions double as account codes, which both the duplicate-value check on leaving the
' combo and the printed headings rely on. Headings are printed per row of snpRelTabela, with
' locPoder and locEntidade carrying the last printed group.
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUDATE
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUFUNCTION
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmRelLRF560DespesaPessoal
  Inherits SUControls.SUForm

  Public WithEvents lblTabela As SUControls.SULabel
  Public WithEvents lbldsEntidade As SUControls.SULabel
  Public WithEvents Label2 As SUControls.SULabel
  Public WithEvents Label1 As SUControls.SULabel
  Public WithEvents lbldsMesExtenso As SUControls.SULabel
  Public WithEvents Label16 As SUControls.SULabel
  Public WithEvents lblMes As SUControls.SULabel

  ''' <summary>
  ''' Clears and refills cmbConta with the 2018+ list or the older list. Both lists always add
  ''' items, so selecting index 0 when nothing is selected leaves the combo with a valid choice
  ''' instead of ListIndex -1.
  ''' </summary>
  Private Sub subSetItensConta()

    cmbConta.Clear()

    If glbExercicio >= 2018 Then
      subSetItensConta2018()
    Else
      subSetItensConta2017()
    End If

    If cmbConta.ListIndex = -1 Then
      cmbConta.ListIndex = 0
    End If

  End Sub

  ''' <summary>
  ''' Item order matters: cmbConta_Leave uses ListIndex + 1 as cdConta, and CabecalhoTabela treats
  ''' codes 9, 10 and 11 as the executive subsidies (Prefeito, Secretários, Vice) from 2005 on.
  ''' </summary>
  Private Sub subSetItensConta2017()

    cmbConta.AddItem("Pessoal Ativo")
    cmbConta.AddItem("Mão de Obra Terceirizada")
    cmbConta.AddItem("Encargos Sociais")
    cmbConta.AddItem("Inativos")
    cmbConta.AddItem("Pensionistas")
    cmbConta.AddItem("Salário Família")
    cmbConta.AddItem("Sentenças Judiciais")
    cmbConta.AddItem("Outras Despesas com Pessoal")

    ' ListIndex 0 is "1-Legislativo" in subSetItensPoder's order. The legislative power or
    ' institution 2 gets a single subsidy item at position 9.
    If cmbidPoder.ListIndex = 0 Or locInstituicao = 2 Then
      cmbConta.AddItem("Subsídio dos Vereadores")
    Else

      ' Before 2005 the mayor and vice share one item, so the executive list ends at item 10; from
      ' 2005 it has three subsidy items, ending at 11.
      If Year(glbDtMovimento) < 2005 Then
        cmbConta.AddItem("Subsídio do Prefeito e Vice")
        cmbConta.AddItem("Subsídio Secretários Municipais")
      Else
        cmbConta.AddItem("Subsídio do Prefeito")
        cmbConta.AddItem("Subsídio Secretários Municipais")
        cmbConta.AddItem("Subsídio do Vice-Prefeito")
      End If

    End If

    ' This item's position varies with the branches above, so cmbConta_Leave recognizes it by its
    ' text and sends cdConta 13 instead of its index.
    If Year(glbDtMovimento) >= 2008 And glbUFPrefeitura = "MG" Then
      cmbConta.AddItem("Despesas de Exercícios Anteriores")
    End If

    ' PASEP is also matched by text in cmbConta_Leave and mapped to cdConta 14; MG and RJ exclude
    ' each other, so at most one of these extras is added.
    If funIsPrefeituraRioJaneiro() Then
      cmbConta.AddItem("PASEP")
    End If

  End Sub

  ''' <summary>
  ''' Seven fixed positions; from 2019 only the wording of item 7 changes, so its code stays 7.
  ''' </summary>
  Private Sub subSetItensConta2018()

    cmbConta.AddItem("Pessoal Ativo - Vencimentos, Vantagens e Outras Despesas Variáveis")
    cmbConta.AddItem("Pessoal Ativo - Obrigações Patronais")
    cmbConta.AddItem("Pessoal Ativo - Benefícios Previdenciários")
    cmbConta.AddItem("Pessoal Inativo e Pensionistas - Aposentadorias, Reserva e Reformas")
    cmbConta.AddItem("Pessoal Inativo e Pensionistas - Pensões")
    cmbConta.AddItem("Pessoal Inativo e Pensionistas - Outros Benefícios Previdenciários")
    If glbExercicio < 2019 Then
      cmbConta.AddItem("Contratos de Terceirização (§1º do art. 18 da LRF)")
    Else
      cmbConta.AddItem("Contratos de terceirização ou de contratação de forma indireta (§1º do art. 18 da LRF)")
    End If

  End Sub

  ''' <summary>
  ''' Item 4 appears only up to 2018, for SP with glbPortaria471 set and institution type other than
  ''' 2. Item 5 appears only for movement years before 2009; the number prefix keeps its label even
  ''' when item 4 is missing.
  ''' </summary>
  Private Sub subSetItensTabela()

    cmbTabela.AddItem("1-Despesas - Valores")
    cmbTabela.AddItem("2-Despesas - Natureza da Despesa")
    cmbTabela.AddItem("3-Deduções")
    If glbExercicio <= 2018 Then
      If glbUFPrefeitura = "SP" And glbPortaria471 And glbTipoInstituicao <> 2 Then
        cmbTabela.AddItem("4-Previdenciárias")
      End If
    End If

    If Year(glbDtMovimento) < 2009 Then
      cmbTabela.AddItem("5-Contribuição Patronal Exercício Anterior")
    End If

  End Sub

  ''' <summary>
  ''' Position + 1 gives idPoder 1 to 3, used as locIdPoder in queries and to pick a 22-character
  ''' slice of locdsPoder in CabecalhoTabela.
  ''' </summary>
  Private Sub subSetItensPoder()

    cmbidPoder.AddItem("1-Legislativo")
    cmbidPoder.AddItem("2-Executivo")
    cmbidPoder.AddItem("3-Adm. Indireta")

  End Sub

  ''' <summary>
  ''' Every input gets the same help context. The PASEP fields are set only for RJ, the only case in
  ''' which PASEP is offered in cmbConta.
  ''' </summary>
  Private Sub subSetHelpContextID()

    HelpContextID = 3992
    cmbConta.HelpContextID = 3992
    cmbidPoder.HelpContextID = 3992
    cmbTabela.HelpContextID = 3992
    mskcdEntidade.HelpContextID = 3992
    mskcdNivel.HelpContextID = 3992
    mskdtAno.HelpContextID = 3992
    mskdtMes.HelpContextID = 3992
    txtVlDeducao(1).HelpContextID = 3992
    txtVlDeducao(2).HelpContextID = 3992
    txtVlDeducao(3).HelpContextID = 3992
    txtVlDeducao(4).HelpContextID = 3992
    txtVlDeducao(5).HelpContextID = 3992
    txtVlDeducao(6).HelpContextID = 3992
    txtvlDespesa(1).HelpContextID = 3992
    txtvlDespesa(2).HelpContextID = 3992
    txtvlDespesa(3).HelpContextID = 3992
    txtvlDespesa(4).HelpContextID = 3992
    txtvlDespesa(5).HelpContextID = 3992
    txtvlDespesa(6).HelpContextID = 3992
    txtvlDespesa(7).HelpContextID = 3992
    txtvlDespesa(8).HelpContextID = 3992
    txtvlDespesa(9).HelpContextID = 3992
    txtvlDespesa(10).HelpContextID = 3992
    txtvlDespesa(11).HelpContextID = 3992
    txtvlFixacao.HelpContextID = 3992
    txtVlPrevidenciaria(1).HelpContextID = 3992
    txtVlPrevidenciaria(2).HelpContextID = 3992
    txtVlPrevidenciaria(3).HelpContextID = 3992
    txtVlPrevidenciaria(4).HelpContextID = 3992
    txtvlALiquidarAnt.HelpContextID = 3992
    txtvlLiquidadoAnt.HelpContextID = 3992
    If funIsPrefeituraRioJaneiro() Then
      txtValorPASEP.HelpContextID = 3392
      txtValorLiquidarPASEP.HelpContextID = 3392
    End If

  End Sub

  Function funIsPrefeituraRioJaneiro() As Boolean

    If glbUFPrefeitura = "RJ" Then
      funIsPrefeituraRioJaneiro = True
    Else
      funIsPrefeituraRioJaneiro = False
    End If

  End Function

  ''' <summary>
  ''' Prints the heading for the current snpRelTabela row. A blank line is printed first when its
  ''' power differs from the last printed locPoder, separating groups. The power name is a fixed
  ''' 22-character slot: idPoder 2 takes characters 23 to 44 of locdsPoder.
  ''' </summary>
  Private Sub CabecalhoTabela()

    If locPoder <> snpRelTabela("idPoder").Value Then
      supImprimeLinha(locLinha, "")
    End If
    supMontaLinha(locLinha, Mid(locdsPoder, ((snpRelTabela("idPoder").Value - 1) * 22) + 1, 22), 22, "E", 1)
    supImprimeLinha(locLinha, "")
    supImprimeLinha(locLinha, "")
    If locPoder = 3 Then
      supMontaLinha(locLinha, "Entidade :", 10, "E", 1)
      glbSQL = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " & snpRelTabela("cdEntidade").Value
      ' If the entity lookup fails, the sub exits before updating locEntidade and locPoder.
      If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma) = False Then Exit Sub
      If Not glbSnapShot.EOF Then
        supMontaLinha(locLinha, glbSnapShot("nmEntidade").Value, 66, "E", 12)
      End If
      glbSnapShot.Close()
    End If

    locEntidade = snpRelTabela("cdEntidade").Value
    locPoder = snpRelTabela("idPoder").Value
    supImprimeLinha(locLinha, "")

    ' Rows with dtMes 0 get the nature-of-expense heading. Other rows get a type title and month
    ' columns for the previous and current year: a 2017 movement date prints 2016 at column 74 and
    ' 2017 at column 124.
    If snpRelTabela("dtMes").Value = 0 Then
      supMontaLinha(locLinha, "Descrição", 10, "E", 4)
      supMontaLinha(locLinha, "Natureza da Despesa", 20, "E", 72)
    Else
      If snpRelTabela("idTipo").Value = 1 Then
        If glbExercicio >= 2018 Then
          supMontaLinha(locLinha, "Despesa com Pessoal", 20, "E", 3)
        Else
          supMontaLinha(locLinha, "Pessoal Ativo", 20, "E", 3)
        End If
      ElseIf snpRelTabela("idTipo").Value = 2 Then
        supMontaLinha(locLinha, "Deduções", 8, "E", 3)
      ElseIf snpRelTabela("idTipo").Value = 3 Then
        supMontaLinha(locLinha, "Contribuição Patronal", 22, "E", 3)
      End If
      supMontaLinha(locLinha, "Mês", 3, "E", 49)
      supMontaLinha(locLinha, "Ano ", 4, "E", 70)
      supMontaLinha(locLinha, Year(glbDtMovimento) - 1, 4, "D", 74)
      supMontaLinha(locLinha, "Ano ", 4, "E", 120)
      supMontaLinha(locLinha, Year(glbDtMovimento), 4, "D", 124)
    End If
    supImprimeLinha(locLinha, "")

    ' For type 1 rows, the executive from 2005 uses short fixed names for codes 9 to 11, and every
    ' other code reads cmbConta at locConta - 1. The text is 66 wide for dtMes 0 and 40 otherwise.
    ' Deduction names come from 40-character slots: locConta 3 takes characters 81 to 120 of
    ' locdsDeducoes.
    If locConta > 0 Then

      If snpRelTabela("idTipo").Value = 1 Then

        If Year(glbDtMovimento) >= 2005 And snpRelTabela("idPoder").Value = 2 Then

          If locConta = 9 Then
            supMontaLinha(locLinha, "Subsídio do Prefeito", 27, "E", 4)
          ElseIf locConta = 10 Then
            supMontaLinha(locLinha, "Subsídio de Secretários", 27, "E", 4)
          ElseIf locConta = 11 Then
            supMontaLinha(locLinha, "Subsídio do Vice", 27, "E", 4)
          Else
            supMontaLinha(locLinha, cmbConta.List(locConta - 1), IIf(snpRelTabela("dtMes").Value = 0, 66, 40), "E", 4)
          End If

        Else
          supMontaLinha(locLinha, cmbConta.List(locConta - 1), IIf(snpRelTabela("dtMes").Value = 0, 66, 40), "E", 4)
        End If

      ElseIf snpRelTabela("idTipo").Value = 2 Then

        supMontaLinha(locLinha, Mid(locdsDeducoes, (locConta - 1) * 40 + 1, 40), 40, "E", 4)

      End If

    End If

  End Sub

  ''' <summary>
  ''' From 2018, the first seven captions are rewritten, and rows 8 to 11, the fixation label and
  ''' the PASEP controls are hidden. Earlier years keep the captions set elsewhere.
  ''' </summary>
  Sub subSetLabelConta()

    '-Ajuste expansão ID_6110  Tela CP.frmRelLRF560DespesaPessoal
    If glbExercicio >= 2018 Then

      lbl1.Caption = "Pessoal Ativo - Vencimentos, Vantagens e Outras Despesas Variáveis:"
      lbl2.Caption = "Pessoal Ativo - Obrigações Patronais:"
      lbl3.Caption = "Pessoal Ativo - Benefícios Previdenciários:"
      lbl4.Caption = "Pessoal Inativo e Pensionistas - Aposentadorias, Reserva e Reformas:"
      lbl5.Caption = "Pessoal Inativo e Pensionistas - Pensões:"
      lbl6.Caption = "Pessoal Inativo e Pensionistas - Outros Benefícios Previdenciários:"
      lbl7.Caption = "Contratos de Terceirização (§1º do art. 18 da LRF):"
      lbl8.Visible = False
      lbl9.Visible = False
      lbl10.Visible = False
      lbl11.Visible = False
      txtvlDespesa(8).Visible = False
      txtvlDespesa(9).Visible = False
      txtvlDespesa(10).Visible = False
      txtvlDespesa(11).Visible = False
      txtvlALiquidar(8).Visible = False
      txtvlALiquidar(9).Visible = False
      txtvlALiquidar(10).Visible = False
      txtvlALiquidar(11).Visible = False
      lblFixacao.Visible = False
      lblPASEP.Visible = False
      txtValorPASEP.Visible = False
    End If
  End Sub

  Private Sub cmbConta_DropDown() Handles cmbConta.DropDown

    cmbConta.Tag = "Drop Down"

  End Sub

  ''' <summary>
  ''' Once a year is typed, year, power and table are locked, so the check in cmbConta_Leave runs
  ''' against fixed values.
  ''' </summary>
  Private Sub cmbConta_Enter() Handles cmbConta.Enter

    If mskdtAno.Text <> "" Then
      mskdtAno.Enabled = False
      cmbidPoder.Enabled = False
      cmbTabela.Enabled = False
    End If

  End Sub

  ''' <summary>
  ''' F2 returns focus and fires the account lookup button by setting its Value.
  ''' </summary>
  Private Sub cmbConta_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cmbConta.KeyDown

    If KeyCode = Keys.F2 Then
      supVoltaCampo(cmdConsultaConta)
      cmdConsultaConta.Value = True
      Exit Sub
    End If

  End Sub

  ''' <summary>
  ''' Runs only if validation passes and the typed year equals the movement year. It looks for a
  ''' monthly row (dtMes &lt;&gt; 0, idTipo 1, cdNivel 0) for the power, entity and account. If the
  ''' first row has a nonzero vlMes, it warns and sends focus back. For example, "Encargos Sociais"
  ''' at index 2 gives cdConta 3.
  ''' </summary>
  Private Sub cmbConta_Leave() Handles cmbConta.Leave

    If supValidaCampo(cmbConta) Then

      If Year(glbDtMovimento) = Val(mskdtAno.Text) Then
        glbSQL = "Select * FROM RelLRFDespesaPessoal " & _
             "WHERE idPoder = " & locIdPoder & " AND dtMes <> 0 AND dtAno = " & Val(mskdtAno.Text)
        glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text) & " And idTipo = 1 AND cdNivel = 0"
        If Year(glbDtMovimento) >= 2008 And glbUFPrefeitura = "MG" Then
          If cmbConta.Text = "Despesas de Exercícios Anteriores" Then
            glbSQL = glbSQL & " AND cdConta = 13"
          Else
            glbSQL = glbSQL & " AND cdConta = " & cmbConta.ListIndex + 1
          End If
        ElseIf (funIsPrefeituraRioJaneiro()) And (cmbConta.Text = "PASEP") Then
          glbSQL = glbSQL & " AND cdConta = 14"
        Else
          glbSQL = glbSQL & " AND cdConta = " & cmbConta.ListIndex + 1
        End If

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpRelTabela) = False Then Exit Sub
        If Not snpRelTabela.EOF Then
          If snpRelTabela("vlMes").Value <> 0 Then
            supSMsgBox("M1548 - Existe valor cadastrado para esta conta.", vbInformation)
            supVoltaCampo(cmbConta)
          End If
        End If
        snpRelTabela.Close()

      End If
    End If

  End Sub

  ''' <summary>
  ''' cmbTabela is rebuilt and reset to its first item only when the chosen power differs from
  ''' locIdPoder, so re-entering with the same power keeps the current table. Only the executive
  ''' (index 1) can receive item 4.
  ''' </summary>
  Private Sub cmbidPoder_Click() Handles cmbidPoder.Click

    If cmbidPoder.ListIndex = 1 Then
      If locIdPoder <> cmbidPoder.ListIndex + 1 Then
        cmbTabela.Clear()
        cmbTabela.AddItem("1-Despesas - Valores")
        cmbTabela.AddItem("2-Despesas - Natureza da Despesa")
        cmbTabela.AddItem("3-Deduções")
        If glbExercicio <= 2018 Then
          If glbUFPrefeitura = "SP" And glbPortaria471 And glbTipoInstituicao <> 2 Then
            cmbTabela.AddItem("4-Previdenciárias")
          End If
        End If

        If Year(glbDtMovimento) < 2009 Then
          cmbTabela.AddItem("5-Contribuição Patronal Exercício Anterior")
        End If

        cmbTabela.ListIndex = 0
      End If
    Else
      If locIdPoder <> (cmbidPoder.ListIndex + 1) Then
        cmbTabela.Clear()
        cmbTabela.AddItem("1-Despesas - Valores")
        cmbTabela.AddItem("2-Despesas - Natureza da Despesa")
        cmbTabela.AddItem("3-Deduções")

        If Year(glbDtMovimento) < 2009 Then
          cmbTabela.AddItem("5-Contribuição Patronal Exercício Anterior")
        End If

        cmbTabela.ListIndex = 0
      End If
    End If

    locIdPoder = cmbidPoder.ListIndex + 1

    ' The entity code is shown only for "3-Adm. Indireta"; for other powers, the entity
    ' description is cleared.
    If cmbidPoder.ListIndex = 2 Then
      Label2.Visible = True
      mskcdEntidade.Visible = True
    Else
      Label2.Visible = False
      mskcdEntidade.Visible = False
      lbldsEntidade.Caption = ""
    End If

    cmbTabela_Click()
  End Sub

  ''' <summary>
  ''' Reruns the click logic on focus; because rebuilding depends on a change of power, entering
  ''' alone does not reset the table selection.
  ''' </summary>
  Private Sub cmbidPoder_Enter() Handles cmbidPoder.Enter
    cmbidPoder_Click()
  End Sub

End Class
