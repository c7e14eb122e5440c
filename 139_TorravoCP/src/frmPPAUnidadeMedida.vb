' Maintains the measure units stored in PPAUnidadesMedida. The user types or looks up a code, and
' leaving the code field loads that row into the four text fields and locks the code. The button
' bar then saves, deletes or clears. Saving replaces the row by a delete followed by an insert
' inside one transaction; deleting is refused while PPAProdutos or PPAIndicadoresProg still use
' the code. SQL text and lookup results pass through the shared globals glbSQL and glbSnapShot, so
' each result is read before the next query is built.
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports SULibrary

Public Class frmPPAUnidadeMedida

  ''' <summary>
  ''' Key column of the table, used both when proposing a code on entering the field and when
  ''' printing each report row.
  ''' </summary>
  Private Const glfCampo As String = "cdCodigo"
  Private Const glfTabela As String = "PPAUnidadesMedida"
  ''' <summary>
  ''' Passed as the limit to funRetornaIntervaloValido when a code is proposed for an empty code
  ''' field.
  ''' </summary>
  Private Const glfLimite As Short = 9999


  ''' <summary>
  ''' Read and reset in Form_Paint so the form is cleared on the first paint only.
  ''' </summary>
  Private locPrimeiraVez As Short
  ''' <summary>
  ''' Current spreadsheet row, passed to the XLS helpers and advanced by supXLSPulaLinha.
  ''' </summary>
  Private glfLinhaXLS As Integer
  Private locParametro As String

  ''' <summary>
  ''' Recordset owned by SubImprimeRelAntigo, which opens and closes it within one call.
  ''' </summary>
  Dim snpPPAUnidade As VBLibrary.DAORecordset

  Public Sub New()
    MyBase.New()
    InitializeComponent()
    ' The Imprime event is wired here with AddHandler, while the other button bar events use
    ' Handles clauses.
    AddHandler sbbButtonBar.Imprime, AddressOf sbbButtonBar_Imprime
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    MyBase.ObjectIsInitializing = False
  End Sub

  ''' <summary>
  ''' Writes the spreadsheet header row: five bold captions with the same alignment codes and widths
  ''' (10, 50, 15, 15, 30) as the text report columns. It then moves glfLinhaXLS to the next row for
  ''' the data.
  ''' </summary>
  Private Sub SubCabecalho()
    supXLSImprimeCelula("Código", glfLinhaXLS, 1, "D", 10, XL_NEGRITO) 
    supXLSImprimeCelula("Descrição", glfLinhaXLS, 2, "E", 10, XL_NEGRITO) 
    supXLSImprimeCelula("Símbolo", glfLinhaXLS, 3, "E", 10, XL_NEGRITO) 
    supXLSImprimeCelula("Grandeza", glfLinhaXLS, 4, "E", 10, XL_NEGRITO)
    supXLSImprimeCelula("Equivalência", glfLinhaXLS, 5, "E", 10, XL_NEGRITO)
    supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 5)
    supXLSAjustaColuna(1, 10)
    supXLSAjustaColuna(2, 50)
    supXLSAjustaColuna(3, 15)
    supXLSAjustaColuna(4, 15)
    supXLSAjustaColuna(5, 30)
    supXLSPulaLinha(1, glfLinhaXLS)
  End Sub

  Private Sub SubImprimeRelAntigo()
    Dim strLinha As String

    strLinha = ""
    glbSQL = "SELECT * FROM PPAUnidadesMedida"
    glbSQL = glbSQL & " ORDER BY dsDescricao"
    ' The recordset goes into snpPPAUnidade. On failure nothing is open yet, so the routine can
    ' simply leave.
    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpPPAUnidade) Then Exit Sub

    ' An empty table closes the recordset, warns the user and clears the form before any report is
    ' started.
    If snpPPAUnidade.EOF Then
      snpPPAUnidade.Close()
      supSMsgBox("M9999 - Não existem registros a serem impressos!", 64)
      supLimpaForm(Me)
      Exit Sub
    End If

    ' Fixed 132-column buffer that supMontaLinha fills by start column. For example, the
    ' description takes 50 columns from column 12, ending at 61, so the symbol starts at 63 after
    ' one blank column; the last field ends at 95+30-1=124.
    strLinha = Space(132)

    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
    ' If the report cannot start, the recordset is closed and the pointer restored here; otherwise
    ' the hourglass would remain.
    If supInicializaRelatorio(792, "<@ " & VBLibrary.VB6Methods.Format6(Now, "hh:mm", 0, 0) & "@><@" & "Relação Cadastral das Unidades de Medida" & "@>") = False Then
      snpPPAUnidade.Close()
      VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
      Exit Sub
    End If
    supMontaLinha(strLinha, glbnmPrefeitura, 130, "C", 2)
    supImprimeLinha(strLinha)
    supMontaLinha(strLinha, "Relação Cadastral das Unidades de Medida", 130, "C", 2)
    supImprimeLinha(strLinha)
    Dim strBranco = ""
    supImprimeLinha(strBranco)
    supMontaLinha(strLinha, "Código", 10, "D", 1)
    supMontaLinha(strLinha, "Descrição", 50, "E", 12)
    supMontaLinha(strLinha, "Símbolo", 15, "E", 63)
    supMontaLinha(strLinha, "Grandeza", 15, "E", 79)
    supMontaLinha(strLinha, "Equivalência", 30, "E", 95)
    supImprimeLinha(strLinha)

    While snpPPAUnidade.EOF = False
        ' Cancellation is checked once per row and only leaves the loop, so the footer, finalize
        ' and close below still run.
        If glbRelatorioCancelado = True Then Exit While
        supMontaLinha(strLinha, CStr(snpPPAUnidade(glfCampo).Value), 10, "D", 1)
        supMontaLinha(strLinha, CStr(snpPPAUnidade("dsDescricao").Value), 50, "E", 12)
        supMontaLinha(strLinha, CStr(snpPPAUnidade("dsSimbolo").Value), 15, "E", 63)
        supMontaLinha(strLinha, CStr(snpPPAUnidade("dsGrandeza").Value), 15, "E", 79)
        supMontaLinha(strLinha, CStr(snpPPAUnidade("dsEquivalencia").Value), 30, "E", 95)

        supImprimeLinha(strLinha)
        snpPPAUnidade.MoveNext()
    End While
    ' Footer and finalization run only after the loop, then the recordset is closed and the
    ' pointer reset, in that order.
    modImpressaoRelatorios.ImprimeRodapeRelatorioRel()
    Call supFinalizaRelatorio()
    snpPPAUnidade.Close()
    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
  End Sub

  Private Sub Form_Load()
    subPoeHelpContexIdObjetos(Me)
    ' Report setup uses the same 792 and title that SubImprimeRelAntigo passes to
    ' supInicializaRelatorio.
    funParametrosRelatorio("ORcetil", 792, 126, "I", "Relação Cadastral das Unidades de Medida", "                                                                                                                       Página: " & ChrW(14) & "####", "                                                                                                                       " & ChrW(14) & "DDMMYYYY> <@  @>", " ")

    supAtribuiPermissaoBotoes(Me)
    supCentralizaForm(Me)
    Me.Tag = "#LIMPAR#"
  End Sub

  Private Sub Form_Paint()
    'PRIMEIRA VEZ QUE ENTRA NO FORM INICIALIZA A VARIAVEL LOCPRIMEIRAVEZ E LIMPA TODOS OS CAMPOS
    'NAS OUTRAS VEZES NÃO LIMPA NADA
    If locPrimeiraVez = True Then
      locPrimeiraVez = False
      supLimpaForm(Me)
    End If
  End Sub

  ''' <summary>
  ''' Opens the table browser. A chosen code is copied into the field, and the global is reset so a
  ''' later lookup cannot reuse it. The TAB then moves focus so the Leave handler loads the record.
  ''' </summary>
  Private Sub mskCdUnidade_ButtonClick() Handles mskcdUnidade.ButtonClick
    funConsultaTabela(glfTabela, True)

    If glbItemSelect <> "" Then
      mskcdUnidade.Text = glbItemSelect
      glbItemSelect = VBLibrary.VB6VariantMethods.Null6
      modRotinas.SendKeys("{TAB}", False)
    End If
  End Sub

  Private Sub mskcdUnidade_Enter() Handles mskcdUnidade.Enter
    If mskcdUnidade.Text = "" Then
      ' Only an empty field gets a proposed code, so a typed code is never overwritten.
      mskcdUnidade.Text = funRetornaIntervaloValido(glfTabela, glfCampo, glfLimite)
    End If
  End Sub

  ''' <summary>
  ''' The detail fields are cleared and Exclui is disabled before the query, so values from a
  ''' previous code cannot remain. A code that is not found leaves the fields empty, which makes the
  ''' save an insert. In both cases the code field is locked so the key cannot change while editing.
  ''' </summary>
  Private Sub mskCdUnidade_Leave() Handles mskcdUnidade.Leave
    mskcdUnidade.Text = mskcdUnidade.Text
    If supValidaCampo(mskcdUnidade) = False Then Exit Sub
    If supCampoPreenchido(mskcdUnidade) = False Then Exit Sub

    mskdsUnidade.Text = ""
    mskdsSimbolo.Text = ""
    mskdsGrandeza.Text = ""
    mskdsEquivalencia.Text = ""
    sbbButtonBar.ButtonEnabled("Exclui") = False

    glbSQL = "Select * FROM PPAUnidadesMedida"
    ' Val turns the text into a number, so a non-numeric entry becomes 0 and only a number is
    ' placed in the SQL.
    glbSQL = glbSQL & " WHERE cdCodigo = " & Val(mskcdUnidade.Text)
    ' No recordset argument is passed here, so the result is read from glbSnapShot.
    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
    If glbSnapShot.EOF = False Then
      mskdsUnidade.Text = CStr(glbSnapShot("dsDescricao").Value)
      mskdsSimbolo.Text = CStr(glbSnapShot("dsSimbolo").Value)
      mskdsGrandeza.Text = CStr(glbSnapShot("dsGrandeza").Value)
      mskdsEquivalencia.Text = CStr(glbSnapShot("dsEquivalencia").Value)
      sbbButtonBar.ButtonEnabled("Exclui") = True
    End If
    glbSnapShot.Close()
    mskcdUnidade.Enabled = False
  End Sub

  ''' <summary>
  ''' Checks description and symbol again but, unlike mskdsSimbolo_Leave, never enables Grava.
  ''' </summary>
  Private Sub mskdsEquivalencia_Leave() Handles mskdsEquivalencia.Leave
    If supValidaCampo(mskdsUnidade) = False Then Exit Sub
    If supCampoPreenchido(mskdsUnidade) = False Then Exit Sub


    If supValidaCampo(mskdsSimbolo) = False Then Exit Sub
    If supCampoPreenchido(mskdsSimbolo) = False Then Exit Sub

  End Sub

  Private Sub mskdsGrandeza_Leave() Handles mskdsGrandeza.Leave
    If supValidaCampo(mskdsUnidade) = False Then Exit Sub
    If supCampoPreenchido(mskdsUnidade) = False Then Exit Sub


    If supValidaCampo(mskdsSimbolo) = False Then Exit Sub
    If supCampoPreenchido(mskdsSimbolo) = False Then Exit Sub


  End Sub


  ''' <summary>
  ''' Grava is enabled only here, after both description and symbol pass validation and are filled.
  ''' </summary>
  Private Sub mskdsSimbolo_Leave() Handles mskdsSimbolo.Leave
    If supValidaCampo(mskdsUnidade) = False Then Exit Sub
    If supCampoPreenchido(mskdsUnidade) = False Then Exit Sub

    If supValidaCampo(mskdsSimbolo) = False Then Exit Sub
    If supCampoPreenchido(mskdsSimbolo) = False Then Exit Sub
    sbbButtonBar.ButtonEnabled("Grava") = True
  End Sub

  Private Sub mskdsUnidade_Leave() Handles mskdsUnidade.Leave
    If supValidaCampo(mskdsUnidade) = False Then Exit Sub
    If supCampoPreenchido(mskdsUnidade) = False Then Exit Sub


  End Sub

  ''' <summary>
  ''' The reference checks run before the permission, confirmation and authorization checks, so a
  ''' unit still in use is rejected without asking the user anything. Each rejection unlocks the
  ''' code field and returns focus to it.
  ''' </summary>
  Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
    Dim snp As VBLibrary.DAORecordset

    On Error GoTo TrataErro

    '--------Buscar referencia existente na tabela PPAProdutos
    glbSQL = "SELECT * FROM PPAProdutos"
    glbSQL = glbSQL & " Where cdUnidade = " & Val(mskcdUnidade.Text)
    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snp) Then Exit Sub

    If snp.EOF = False Then
      'apresenta mensagem e sai do processo
      supSMsgBox("Esta Unidade de Medida está sendo utilizada por um ou mais Produtos. " & vbCr & _
                 "Portanto não pode ser excluída!", 64)

      snp.Close()
      VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
      mskcdUnidade.Enabled = True
      supVoltaCampo(mskcdUnidade)
      Exit Sub
    Else
      snp.Close()
    End If

    '--------Verifica se existe referência na tabela PPAIndicadoresProg
    glbSQL = "SELECT * FROM PPAIndicadoresProg "
    glbSQL = glbSQL & " Where cdUnidade = " & Val(mskcdUnidade.Text)
    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snp) Then Exit Sub

    If snp.EOF = False Then
      'apresenta mensagem e sai do processo
      supSMsgBox("Esta Unidade de Medida está sendo utilizada por um ou mais Indicadores. " & vbCr & _
                 "Portanto não pode ser excluída!", 64)

      snp.Close()
      VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
      mskcdUnidade.Enabled = True
      supVoltaCampo(mskcdUnidade)
      Exit Sub
    Else
      snp.Close()
    End If

    'Verifica se ha permisao
    If supPermiteExclusao(Me, False, True) = False Then Exit Sub

    'Verifica se o Usuario Confirma a Exclusao
    If supConfirmaExclusao() = False Then Exit Sub

    'Veerifica se o Usuario tem permissão para Executar esta Rotina
    If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then Exit Sub

    'DELETA OS REGISTROS DA TABELA
    sugBeginTrans()
    ' The lock is taken after the transaction begins, so the rollback path covers it.
    SugBloqueiaAcessoMultiUsuario()
    glbSQL = "DELETE FROM PPAUnidadesMedida "
    glbSQL = glbSQL & " Where cdCodigo = " & Val(mskcdUnidade.Text)
    ' When supCreateRecordset returns True, Not gives False, and False = 0 is True, so the
    ' transaction commits. On failure, Not gives True, the test is False, and control falls
    ' through to TrataErro.
    If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
      sugCommitTrans()
      supLimpaForm(Me)
      Exit Sub
    End If

' Reached by a raised error or by falling through after a failed delete. It rolls back, reports
' the message and clears the form.
TrataErro:
    'DESFAZ TODAS AS ALTERACOES
    sugRollback()

    Call sugTrataMensagensSistema()

    supLimpaForm(Me)
  End Sub

  ''' <summary>
  ''' Saves by deleting any row with this code and inserting the form values in one transaction. An
  ''' existing code is replaced, and a new code is only inserted.
  ''' </summary>
  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    On Error GoTo TrataErro
    If supPermiteGravacao(Me, False, True) = False Then Exit Sub

    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

    If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then Exit Sub

    sugBeginTrans()
    SugBloqueiaAcessoMultiUsuario()

    glbSQL = "DELETE FROM PPAUnidadesMedida "
    glbSQL = glbSQL & " Where cdCodigo = " & Val(mskcdUnidade.Text)
    ' A failed delete jumps to TrataErro so the insert is never attempted.
    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro

    glbSQL = "INSERT INTO PPAUnidadesMedida (cdCodigo, dsDescricao, dsSimbolo, dsGrandeza, dsEquivalencia)"
    glbSQL = glbSQL & " VALUES ("
    glbSQL = glbSQL & Val(mskcdUnidade.Text) & ","
    ' Each text value passes through supDuplicaAspas and is then wrapped in double quotes inside
    ' the SQL.
    glbSQL = glbSQL & """" & supDuplicaAspas(mskdsUnidade.Text) & ""","
    glbSQL = glbSQL & """" & supDuplicaAspas(mskdsSimbolo.Text) & ""","
    glbSQL = glbSQL & """" & supDuplicaAspas(mskdsGrandeza.Text) & ""","
    glbSQL = glbSQL & """" & supDuplicaAspas(mskdsEquivalencia.Text) & """)"
    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro

    ' The commit happens only after both statements succeed. The form is then cleared and the
    ' pointer restored.
    sugCommitTrans()
    supLimpaForm(Me)
    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    Exit Sub

' Undoes the delete if the insert failed, so the old row is kept.
TrataErro:
    'DESFAZ TODAS AS ALTERACOES
    sugRollback()
    Call sugTrataMensagensSistema()
    supLimpaForm(Me)
  End Sub

  ''' <summary>
  ''' Returns the form to its starting state: empty fields, both action buttons off, and the code
  ''' field unlocked with focus on it.
  ''' </summary>
  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    mskcdUnidade.Clear()
    mskdsUnidade.Clear()
    mskdsSimbolo.Clear()
    mskdsGrandeza.Clear()
    mskdsEquivalencia.Clear()
    sbbButtonBar.ButtonEnabled("Grava") = False
    sbbButtonBar.ButtonEnabled("Exclui") = False
    mskcdUnidade.Enabled = True
    supVoltaCampo(mskcdUnidade)
  End Sub
End Class
