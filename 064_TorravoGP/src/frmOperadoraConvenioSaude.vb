' Maintains health-plan operators month by month: each operator has a description, CNPJ and ANS
' number, and for each month a set of verba codes and a grid of plans kept in OperadoraPlano.
' Entering an operator code runs Leitura, which loads the header from the operator's latest month.
' Choosing a month then runs LeituraDetalhes, which fills the verba fields and the in-memory plan
' table locTabPlano, or offers to copy the previous month through funCopiaDadosMesAnterior. The
' grid reads and writes locTabPlano through its Fetch and CellValidate events, and the toolbar's
' Grava and Exclui write or delete a whole month inside a transaction. LocInclui is shared between
' loading and saving and decides whether Grava inserts or updates; lookups and queries pass their
' parameters through global glb variables.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SUControls

Friend Class frmOperadoraConvenioSaude
  Inherits frmBase

  ''' <summary>
  ''' Set True in Form_Load and cleared by the first Form_Paint, so Limpa_Form's full reset runs
  ''' once when the form first shows. Limpa_Form also reads it to decide whether to go on past its
  ''' detail-only clear.
  ''' </summary>
  Private locPrimeiraVez As Short
  Private snpFuncionario As DAORecordset
  Private snpMovimentoFuncao As DAORecordset
  Private LocMovimento() As TypQualquer
  Private ArrayAnterior() As TypQualquer
  Private locMsg As String
  Private locRetorno As Short
  Private LocNivel As Short
  Private locContador As Short
  Private locDescricaoLog As String
  Private locLen As Short
  ''' <summary>
  ''' Plan rows behind the virtual grid trgPlanoSaude. Element 0 is never used, so UBound6 equals
  ''' the row count and grid row n maps to element n. campo1 to campo6 hold cdPlano, dsPlano,
  ''' vlInscricao, vlMensalidade, inEmpresaParticipa and vlSOS, matching grid columns 1 to 6.
  ''' </summary>
  Private locTabPlano() As TypQualquer
  ''' <summary>
  ''' -1 makes Grava INSERT a new OperadoraConvenio row. 0, which LeituraDetalhes sets once the
  ''' chosen month exists, makes Grava UPDATE instead. The participation-band window in
  ''' sbbButtonBar_OutrosEventos also opens only when the value is 0.
  ''' </summary>
  Private LocInclui As Short

#Region "Funções API"
  Private Declare Function GetSystemMetrics Lib "User" (ByVal nIndex As Short) As Short
#End Region

  ''' <summary>
  ''' Opens the generic lookup (supConsultaTabela) over OperadoraConvenio. The title, table,
  ''' columns, return field and SQL are handed over in glb globals, and the chosen code comes back
  ''' in glbItemSelect.
  ''' </summary>
  Private Sub mskcdOperadora_ButtonClick() Handles mskcdOperadora.ButtonClick
    Try
      Screen6.MousePointer = MousePointerConstants.vbHourglass
      glbTituloConsulta = "Operadora de Convênio"
      glbNomeTabela = "OperadoraConvenio"
      glbCampo = "[cdOperadora] [dsOperadora]"
      glbNomeColunas = "[Código] [Descrição]"
      glbRetorno = "cdOperadora"
      glbSQL = ""

      ' Platform 1 passes the lookup the database name with an empty connect string; any other
      ' platform passes the ODBC connect string and leaves the name empty.
      If glbPlataforma = 1 Then
        glbConnect = ""
        glbNomeDatabase = glbDatabase.Name
      Else
        glbNomeDatabase = ""
        glbConnect = glbDataBaseODBC.Connect
      End If

      ' Distinct is needed because OperadoraConvenio holds one row per operator per month, so
      ' without it each operator would be listed once per month.
      glbSQL = "Select Distinct cdOperadora, dsOperadora from OperadoraConvenio Order by dsOperadora"

      supConsultaTabela("", Nothing)

      ' An empty selection means the lookup was cancelled. Focus returns to the code field and the
      ' pointer is reset before leaving.
      If glbItemSelect <> "" Then
        mskcdOperadora.Text = glbItemSelect
      Else
        supVoltaCampo(mskcdOperadora)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
      End If

      If mskcdOperadora.Text = "" Then
        supVoltaCampo(mskcdOperadora)
      End If

      Screen6.MousePointer = MousePointerConstants.vbDefault
    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Each time a code is confirmed, the form goes back to insert mode and the operator header is
  ''' read. Any month already stored switches it to update mode later, in LeituraDetalhes.
  ''' </summary>
  Private Sub mskcdOperadora_Leave() Handles mskcdOperadora.Leave
    Try
      If Not supValidaCampo(mskcdOperadora) Then
        Exit Sub
      End If

      If Not supCampoPreenchido(mskcdOperadora) Then
        Exit Sub
      End If

      LocInclui = -1

      Leitura()

      ' Moves focus to the description, which Leitura may just have filled from the operator's
      ' latest month.
      supVoltaCampo(mskdsOperadora)
    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Verba lookup against the company database (glbDataBaseEmpresa). The other four verba buttons
  ''' repeat this pattern and differ only in the field they fill.
  ''' </summary>
  Private Sub mskcdVerbaBaseEmpresa_ButtonClick() Handles mskcdVerbaBaseEmpresa.ButtonClick
    Try
      glbTituloConsulta = "Verba"
      glbNomeTabela = "Verba"
      glbCampo = "cdVerba dsVerba"
      glbNomeColunas = "[Código] [Descrição]"
      glbRetorno = "cdVerba"
      glbSQL = "SELECT cdVerba,dsVerba FROM Verba "
      glbSQL = glbSQL & " ORDER BY dsVerba"

      If glbPlataforma = 1 Then
        glbConnect = ""
        glbNomeDatabase = glbDataBaseEmpresa.Name
      Else
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
      End If

      supConsultaTabela("", Nothing)

      If glbItemSelect <> "" Then
        mskcdVerbaBaseEmpresa.Text = glbItemSelect
        ' Sending TAB moves focus out of the field, so its Leave handler runs and validates the
        ' chosen verba and fills its description.
        Call SendKeys("{TAB}", False)
        ' Cleared so that a later lookup cannot pick up this selection as a stale result.
        glbItemSelect = Null6
      End If
    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub mskcdVerbaBaseEmpresa_Leave() Handles mskcdVerbaBaseEmpresa.Leave
    Try
      If Not supValidaCampo(mskcdVerbaBaseEmpresa) Then
        Exit Sub
      End If

      ' A blank or zero code is accepted without any lookup, so this verba may be left empty;
      ' Grava then stores 0 for it.
      If Val(mskcdVerbaBaseEmpresa.Text) = 0 Then
        Exit Sub
      End If

      ' Procuraverba returns the verba description, or an empty string when no verba has that
      ' code. CShort throws on text that is not numeric, and the Catch block reports the error.
      mskcdVerbaBaseEmpresa.Description = Procuraverba(CStr(CShort(mskcdVerbaBaseEmpresa.Text)), "")

      If mskcdVerbaBaseEmpresa.Description = "" Then
        supSMsgBox("Verba não cadastrada!", vbExclamation)
        supVoltaCampo(mskcdVerbaBaseEmpresa)
      End If

    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Verba lookup for the participation-band base verba; same flow as the company verba button.
  ''' </summary>
  Private Sub mskcdVerbaBaseFaixaPart_ButtonClick() Handles mskcdVerbaBaseFaixaPart.ButtonClick
    Try
      glbTituloConsulta = "Verba"
      glbNomeTabela = "Verba"
      glbCampo = "cdVerba dsVerba"
      glbNomeColunas = "[Código] [Descrição]"
      glbRetorno = "cdVerba"
      glbSQL = "SELECT cdVerba,dsVerba FROM Verba "
      glbSQL = glbSQL & " ORDER BY dsVerba"

      If glbPlataforma = 1 Then
        glbConnect = ""
        glbNomeDatabase = glbDataBaseEmpresa.Name
      Else
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
      End If

      supConsultaTabela("", Nothing)

      If glbItemSelect <> "" Then
        mskcdVerbaBaseFaixaPart.Text = glbItemSelect
        Call SendKeys("{TAB}", False)
        glbItemSelect = Null6
      End If
    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Validates the participation-band base verba. Zero is allowed, which matches LeituraDetalhes
  ''' filling this field only when the stored value is nonzero.
  ''' </summary>
  Private Sub mskcdVerbaBaseFaixaPart_Leave() Handles mskcdVerbaBaseFaixaPart.Leave
    Try
      If Not supValidaCampo(mskcdVerbaBaseFaixaPart) Then
        Exit Sub
      End If

      If Val(mskcdVerbaBaseFaixaPart.Text) = 0 Then
        Exit Sub
      End If

      mskcdVerbaBaseFaixaPart.Description = Procuraverba(CStr(CShort(Val(mskcdVerbaBaseFaixaPart.Text))), "")

      If mskcdVerbaBaseFaixaPart.Description = "" Then
        supSMsgBox("Verba não cadastrada!", vbExclamation)
        supVoltaCampo(mskcdVerbaBaseFaixaPart)
      End If

    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Verba lookup for the employee base verba; same flow as the company verba button.
  ''' </summary>
  Private Sub mskcdVerbaBaseFuncionario_ButtonClick() Handles mskcdVerbaBaseFuncionario.ButtonClick
    Try
      glbTituloConsulta = "Verba"
      glbNomeTabela = "Verba"
      glbCampo = "cdVerba dsVerba"
      glbNomeColunas = "[Código] [Descrição]"
      glbRetorno = "cdVerba"
      glbSQL = "SELECT cdVerba,dsVerba FROM Verba "
      glbSQL = glbSQL & " ORDER BY dsVerba"

      If glbPlataforma = 1 Then
        glbConnect = ""
        glbNomeDatabase = glbDataBaseEmpresa.Name
      Else
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
      End If

      supConsultaTabela("", Nothing)

      If glbItemSelect <> "" Then
        mskcdVerbaBaseFuncionario.Text = glbItemSelect
        Call SendKeys("{TAB}", False)
        glbItemSelect = Null6
      End If
    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Validates the employee base verba. Unlike the optional verbas it uses supCampoPreenchido
  ''' rather than a zero test, and LeituraDetalhes always fills it.
  ''' </summary>
  Private Sub mskcdVerbaBaseFuncionario_Leave() Handles mskcdVerbaBaseFuncionario.Leave
    Try
      If Not supValidaCampo(mskcdVerbaBaseFuncionario) Then
        Exit Sub
      End If

      If Not supCampoPreenchido(mskcdVerbaBaseFuncionario) Then
        Exit Sub
      End If

      mskcdVerbaBaseFuncionario.Description = Procuraverba(CStr(CShort(mskcdVerbaBaseFuncionario.Text)), "")

      If mskcdVerbaBaseFuncionario.Description = "" Then
        supSMsgBox("Verba não cadastrada!", vbExclamation)
        supVoltaCampo(mskcdVerbaBaseFuncionario)
      End If

    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Verba lookup for the employee difference verba; same flow as the company verba button.
  ''' </summary>
  Private Sub mskcdVerbaDifFuncionario_ButtonClick() Handles mskcdVerbaDifFuncionario.ButtonClick
    Try
      glbTituloConsulta = "Verba"
      glbNomeTabela = "Verba"
      glbCampo = "cdVerba dsVerba"
      glbNomeColunas = "[Código] [Descrição]"
      glbRetorno = "cdVerba"
      glbSQL = "SELECT cdVerba,dsVerba FROM Verba "
      glbSQL = glbSQL & " ORDER BY dsVerba"

      If glbPlataforma = 1 Then
        glbConnect = ""
        glbNomeDatabase = glbDataBaseEmpresa.Name
      Else
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
      End If

      supConsultaTabela("", Nothing)

      If glbItemSelect <> "" Then
        mskcdVerbaDifFuncionario.Text = glbItemSelect
        Call SendKeys("{TAB}", False)
        glbItemSelect = Null6
      End If
    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Validates the difference verba, which may be zero; LeituraDetalhes fills it only when the
  ''' stored value is nonzero.
  ''' </summary>
  Private Sub mskcdVerbaDifFuncionario_Leave() Handles mskcdVerbaDifFuncionario.Leave
    Try
      If Not supValidaCampo(mskcdVerbaDifFuncionario) Then
        Exit Sub
      End If

      If Val(mskcdVerbaDifFuncionario.Text) = 0 Then
        Exit Sub
      End If

      mskcdVerbaDifFuncionario.Description = Procuraverba(CStr(CShort(Val(mskcdVerbaDifFuncionario.Text))), "")

      If mskcdVerbaDifFuncionario.Description = "" Then
        supSMsgBox("Verba não cadastrada!", vbExclamation)
        supVoltaCampo(mskcdVerbaDifFuncionario)
      End If

    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Verba lookup for the employee enrollment verba; same flow as the company verba button.
  ''' </summary>
  Private Sub mskcdVerbaInscricaoFunc_ButtonClick() Handles mskcdVerbaInscricaoFunc.ButtonClick
    Try
      glbTituloConsulta = "Verba"
      glbNomeTabela = "Verba"
      glbCampo = "cdVerba dsVerba"
      glbNomeColunas = "[Código] [Descrição]"
      glbRetorno = "cdVerba"
      glbSQL = "SELECT cdVerba,dsVerba FROM Verba "
      glbSQL = glbSQL & " ORDER BY dsVerba"

      If glbPlataforma = 1 Then
        glbConnect = ""
        glbNomeDatabase = glbDataBaseEmpresa.Name
      Else
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
      End If

      supConsultaTabela("", Nothing)

      If glbItemSelect <> "" Then
        mskcdVerbaInscricaoFunc.Text = glbItemSelect
        Call SendKeys("{TAB}", False)
        glbItemSelect = Null6
      End If
    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Validates the enrollment verba, the last verba field. When validation passes, it hands focus
  ''' on to the plan grid.
  ''' </summary>
  Private Sub mskcdVerbaInscricaoFunc_Leave() Handles mskcdVerbaInscricaoFunc.Leave
    Try
      If Not supValidaCampo(mskcdVerbaInscricaoFunc) Then
        Exit Sub
      End If

      If Val(mskcdVerbaInscricaoFunc.Text) = 0 Then
        Exit Sub
      End If

      mskcdVerbaInscricaoFunc.Description = Procuraverba(CStr(CShort(Val(mskcdVerbaInscricaoFunc.Text))), "")

      If mskcdVerbaInscricaoFunc.Description = "" Then
        supSMsgBox("Verba não cadastrada!", vbExclamation)
        supVoltaCampo(mskcdVerbaInscricaoFunc)
        Exit Sub
      End If

      ' When the user has moved to the toolbar, for example to press Limpa or Grava, focus is not
      ' pulled into the grid.
      If Me.ActiveControl6 Is sbbButtonBar Then
        Exit Sub
      End If

      trgPlanoSaude.Enabled = True

      ' The grid is given one blank row when the table is empty, so there is always a row to type
      ' into.
      If trgPlanoSaude.Rows = 0 Then
        IncluiNovaLinha()
      End If

      supVoltaCampo(trgPlanoSaude)

    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Validates the operator description. The description is only required to be filled; its value
  ''' is saved later by Grava.
  ''' </summary>
  Private Sub mskdsOperadora_Leave() Handles mskdsOperadora.Leave
    Try
      If Not supValidaCampo(mskdsOperadora) Then
        Exit Sub
      End If

      If Me.ActiveControl6 Is sbbButtonBar Then
        Exit Sub
      End If

      If Not supCampoPreenchido(mskdsOperadora) Then
        Exit Sub
      End If

    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Lists the months already stored for the typed operator. glbCampo carries an "@" prefix on
  ''' dtMesAno, which the generic lookup receives as given.
  ''' </summary>
  Private Sub mskdtMesAno_ButtonClick() Handles mskdtMesAno.ButtonClick
    Try
      Screen6.MousePointer = MousePointerConstants.vbHourglass
      glbTituloConsulta = "Mês/Ano"
      glbNomeTabela = "OperadoraConvenio"
      glbCampo = "@dtMesAno"
      glbNomeColunas = "[Mês/Ano]"
      glbTamanhoColunas = "30"
      glbRetorno = "dtMesAno"
      glbSQL = ""

      If glbPlataforma = 1 Then
        glbConnect = ""
        glbNomeDatabase = glbDataBaseEmpresa.Name
      Else
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
      End If

      ' The filter comes from Val of the code field, so an empty field gives 0 and lists the
      ' months stored under code 0.
      glbSQL = "Select Distinct dtMesAno as dtMesAno from OperadoraConvenio where cdOperadora = " & Val(mskcdOperadora.Text)

      supConsultaTabela("", Nothing)

      If glbItemSelect <> "" Then
        ' Takes characters 4 to 10 of the selected item. For text in dd/mm/yyyy form, that is the
        ' mm/yyyy part the month mask expects.
        mskdtMesAno.Text = Mid(glbItemSelect, 4, 7)
      Else
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
      End If

      ' With an operator code present, the selected month is loaded at once instead of waiting for
      ' the field's Leave event.
      If mskcdOperadora.Text = "" Then
        supVoltaCampo(mskdtMesAno)
      Else
        LeituraDetalhes(mskdtMesAno.FormattedText)
      End If

      Screen6.MousePointer = MousePointerConstants.vbDefault
    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Confirms the month and then loads that month's verbas and plans. Every check here has to pass
  ''' before the detail area is enabled.
  ''' </summary>
  Private Sub mskdtMesAno_Leave() Handles mskdtMesAno.Leave
    Try
      If Not supValidaCampo(mskdtMesAno) Then
        Exit Sub
      End If

      If Not supCampoPreenchido(mskdtMesAno) Then
        Exit Sub
      End If

      ' As in the other fields, leaving toward the toolbar skips loading so that toolbar actions
      ' are not interrupted.
      If Me.ActiveControl6 Is sbbButtonBar Then
        Exit Sub
      End If

      If Not ValidaData(mskdtMesAno) Then
        Exit Sub
      End If

      If mskdtMesAno.Text <> "" Then
        ' The mask holds only month and year, so day 01 is prefixed to build a full date for
        ' IsDate6.
        If Not IsDate6("01/" & mskdtMesAno.FormattedText) Then
          supSMsgBox("Data inválida " & mskdtMesAno.FormattedText, vbExclamation)
          supVoltaCampo(mskdtMesAno)
          Exit Sub
        End If
      Else
        supSMsgBox("Informe a data!", vbExclamation)
        supVoltaCampo(mskdtMesAno)
      End If

      If mskdtMesAno.Mask = "MM/YYYY" Then
        If Not IsDate6("01/" & mskdtMesAno.FormattedText) Then
          Exit Sub
        End If
      End If

      ' The detail controls are enabled before LeituraDetalhes fills them, and focus then goes to
      ' the first verba field.
      HabilitaDetalhes(True)
      LeituraDetalhes(mskdtMesAno.FormattedText)

      supVoltaCampo(mskcdVerbaBaseEmpresa)

    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Enables or disables the five verba fields and their frame together. Limpa_Form and
  ''' LeituraDetalhes set the same controls directly.
  ''' </summary>
  Private Sub HabilitaDetalhes(ByVal parAcao As Boolean)
    mskcdVerbaBaseEmpresa.Enabled = parAcao
    mskcdVerbaBaseFaixaPart.Enabled = parAcao
    mskcdVerbaBaseFuncionario.Enabled = parAcao
    mskcdVerbaDifFuncionario.Enabled = parAcao
    mskcdVerbaInscricaoFunc.Enabled = parAcao
    fraVerba.Enabled = parAcao
  End Sub

  ''' <summary>
  ''' Requires the ANS number to have at least 6 characters after trimming. For example, "12345" is
  ''' rejected and focus returns to the field.
  ''' </summary>
  Private Sub msknrANS_Leave() Handles msknrANS.Leave
    Try

      If Not supValidaCampo(msknrANS) Then
        Exit Sub
      End If

      If Me.ActiveControl6 Is sbbButtonBar Then
        Exit Sub
      End If

      If Not supCampoPreenchido(msknrANS) Then
        Exit Sub
      End If

      If Len6(Trim(msknrANS.Text)) < 6 Then

        supSMsgBox("O código ANS tem menos de 6 posições!", vbInformation)
        supVoltaCampo(msknrANS)

      End If

    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Checks the CNPJ with supValidaCGC once the field is filled. A rejected number brings a message
  ''' and returns focus to the field.
  ''' </summary>
  Private Sub msknrCNPJ_Leave() Handles msknrCNPJ.Leave
    Try

      If Not supValidaCampo(msknrCNPJ) Then
        Exit Sub
      End If

      If Me.ActiveControl6 Is sbbButtonBar Then
        Exit Sub
      End If

      If Not supCampoPreenchido(msknrCNPJ) Then
        Exit Sub
      End If

      If Not supValidaCGC(msknrCNPJ) Then
        supSMsgBox("Número CNPJ não está correto.", vbExclamation)
        supVoltaCampo(msknrCNPJ)
      End If

    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Deletes the chosen month for the operator. It needs a month, a confirmation and toolbar
  ''' authorization before touching the database.
  ''' </summary>
  Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
    If Not supCampoPreenchido(mskdtMesAno) Then
      Exit Sub
    End If

    If Not supConfirmaExclusao() Then
      Exit Sub
    End If

    On Error GoTo Erro_sbbButtonBar_Exclui

    If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
      Exit Sub
    End If

    ' The check has no month filter, so a beneficiary linked to this operator in any month blocks
    ' the deletion.
    glbSQL = "Select TOP 1 cdOperadora from PlanoBeneficiarioDep where cdOperadora = " & Val(mskcdOperadora.Text)

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DbOpenSnapshot, glbPlataforma) Then
      Exit Sub
    End If

    If Not glbSnapShot.EOF Then
      supSMsgBox("Existe algum beneficiário que tem este convênio! Não será possível excluí-lo!", vbInformation)
      Exit Sub
    End If

    ' The three DELETEs and the log entries run inside one transaction, which is committed only
    ' after all of them have run.
    supBeginTrans()

    glbSQL = "DELETE * "
    glbSQL = glbSQL & " FROM OperadoraPlano "
    glbSQL = glbSQL & " WHERE cdOperadora = " & Val(mskcdOperadora.Text)
    ' Day 01 is prefixed to the mm/yyyy text and the result is reformatted as mm/dd/yyyy. That is
    ' the month-first order that Jet date literals inside # delimiters are read in.
    glbSQL = glbSQL & " AND dtMesAno = #" & Format6("01/" & mskdtMesAno.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DbOpenTable, glbPlataforma) Then
      Exit Sub
    End If

    glbSQL = "DELETE * "
    glbSQL = glbSQL & " FROM OperadoraConvenio "
    glbSQL = glbSQL & " WHERE cdOperadora = " & Val(mskcdOperadora.Text)
    glbSQL = glbSQL & " AND dtMesAno = #" & Format6("01/" & mskdtMesAno.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DbOpenTable, glbPlataforma) Then
      Exit Sub
    End If

    glbSQL = "DELETE * "
    glbSQL = glbSQL & " FROM FaixaParticipacaoEmpresaFaixa "
    glbSQL = glbSQL & " WHERE cdOperadora = " & Val(mskcdOperadora.Text)
    glbSQL = glbSQL & " AND dtMesAno = #" & Format6("01/" & mskdtMesAno.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

    ' The participation bands are deleted through glbDatabase/glbDataBaseODBC, while the first two
    ' DELETEs go through the company connection.
    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenTable, glbPlataforma) Then
      Exit Sub
    End If

    supLogAtualizacao(sbbButtonBar.Menu, "EXCOperadoraPlano - cdOperadora: " & Val(mskcdOperadora.Text))
    supLogAtualizacao(sbbButtonBar.Menu, "EXCOperadoraConvenio - cdOperadora: " & Val(mskcdOperadora.Text))

    supCommitTrans()

    supLimpaForm(Me)

    Exit Sub

Erro_sbbButtonBar_Exclui:

    Screen6.MousePointer = MousePointerConstants.vbDefault

    ' supVerificaErro decides the outcome: 1 re-executes the failing statement with Resume, 2
    ' clears the form, and any other value just ends the handler.
    Select Case supVerificaErro(Err)
      Case 1
        Resume
      Case 2
        supLimpaForm(Me)
    End Select
  End Sub

  ''' <summary>
  ''' Saves the month shown on the form. It writes the OperadoraConvenio row, then replaces all of
  ''' that month's OperadoraPlano rows with the contents of locTabPlano, all inside one transaction.
  ''' </summary>
  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    Screen6.MousePointer = MousePointerConstants.vbHourglass

    On Error GoTo Erro_sbbButtonBar_Grava

    If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
      Exit Sub
    End If

    supBeginTrans()

    ' LocInclui is -1 for a month that is not yet stored, so a new row is inserted. Otherwise the
    ' existing month row is updated.
    If LocInclui = -1 Then

      glbSQL = "INSERT INTO OperadoraConvenio ("
      glbSQL = glbSQL & "cdOperadora, "
      glbSQL = glbSQL & "dsOperadora,"
      glbSQL = glbSQL & "nrCNPJ,"
      glbSQL = glbSQL & "nrANS, "
      glbSQL = glbSQL & "dtMesAno, "
      glbSQL = glbSQL & "cdVerbaEmpresa, "
      glbSQL = glbSQL & "cdVerbaBaseFuncionario, "
      glbSQL = glbSQL & "cdVerbaDifBaseFuncionario, "
      glbSQL = glbSQL & "cdVerbaBaseFaixaPart,"
      glbSQL = glbSQL & "cdVerbaInscricaoFuncionario)"

      glbSQL = glbSQL & " VALUES ("
      glbSQL = glbSQL & Val(mskcdOperadora.Text)
      ' supDuplicaAspas doubles any embedded double quotes, so the text stays inside its
      ' double-quoted SQL literal.
      glbSQL = glbSQL & ", " & """" & supDuplicaAspas(Trim(mskdsOperadora.Text)) & """"
      glbSQL = glbSQL & ", " & Val(msknrCNPJ.Text)
      glbSQL = glbSQL & ", " & Val(msknrANS.Text)
      glbSQL = glbSQL & ",#" & Format6("01/" & mskdtMesAno.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
      glbSQL = glbSQL & ", " & Val(mskcdVerbaBaseEmpresa.Text)
      glbSQL = glbSQL & ", " & Val(mskcdVerbaBaseFuncionario.Text)
      glbSQL = glbSQL & ", " & Val(mskcdVerbaDifFuncionario.Text)
      glbSQL = glbSQL & ", " & Val(mskcdVerbaBaseFaixaPart.Text)
      glbSQL = glbSQL & ", " & Val(mskcdVerbaInscricaoFunc.Text)

      glbSQL = glbSQL & ")"

      If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenTable, glbPlataforma) Then
        Exit Sub
      End If

      If Not supLogAtualizacao(sbbButtonBar.Menu, "INCOPERADORA CONVENIO - cdOperadora: " & Val(mskcdOperadora.Text)) Then
        Exit Sub
      End If

    Else
      ' Updates this operator's row for this month. The key columns are set to the same values
      ' used in the WHERE clause, so in effect only the verba columns change.
      glbSQL = "UPDATE OperadoraConvenio SET "
      glbSQL = glbSQL & "cdOperadora = " & Val(mskcdOperadora.Text)
      glbSQL = glbSQL & ", dsOperadora= " & """" & supDuplicaAspas(Trim(mskdsOperadora.Text)) & """"
      glbSQL = glbSQL & ", nrCNPJ = " & Val(msknrCNPJ.Text)
      glbSQL = glbSQL & ", nrANS = " & Val(msknrANS.Text)
      glbSQL = glbSQL & ", dtMesAno = #" & Format6("01/" & mskdtMesAno.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
      glbSQL = glbSQL & ", cdVerbaEmpresa = " & Val(mskcdVerbaBaseEmpresa.Text)
      glbSQL = glbSQL & ", cdVerbaBaseFuncionario = " & Val(mskcdVerbaBaseFuncionario.Text)
      glbSQL = glbSQL & ", cdVerbaDifBaseFuncionario = " & Val(mskcdVerbaDifFuncionario.Text)
      glbSQL = glbSQL & ", cdVerbaBaseFaixaPart = " & Val(mskcdVerbaBaseFaixaPart.Text)
      glbSQL = glbSQL & ", cdVerbaInscricaoFuncionario = " & Val(mskcdVerbaInscricaoFunc.Text)
      glbSQL = glbSQL & " WHERE cdOperadora = " & Val(mskcdOperadora.Text)
      glbSQL = glbSQL & " AND dtMesAno = #" & Format6("01/" & mskdtMesAno.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

      If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenTable, glbPlataforma) Then
        Exit Sub
      End If

      ' This second UPDATE has no month filter. The description, CNPJ and ANS therefore change on
      ' every month row of the operator; an operator with three stored months gets all three rows
      ' renamed.
      glbSQL = "UPDATE OperadoraConvenio SET "
      glbSQL = glbSQL & "cdOperadora = " & Val(mskcdOperadora.Text)
      glbSQL = glbSQL & ", dsOperadora= " & """" & supDuplicaAspas(Trim(mskdsOperadora.Text)) & """"
      glbSQL = glbSQL & ", nrCNPJ = " & Val(msknrCNPJ.Text)
      glbSQL = glbSQL & ", nrANS = " & Val(msknrANS.Text)
      glbSQL = glbSQL & " WHERE cdOperadora = " & Val(mskcdOperadora.Text)

      If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenTable, glbPlataforma) Then
        Exit Sub
      End If

      If Not supLogAtualizacao(sbbButtonBar.Menu, "ALTOPERADORA CONVENIO - cdOperadora: " & Val(mskcdOperadora.Text)) Then
        Exit Sub
      End If

    End If

    ' Plans are saved by deleting every row for this operator and month and then inserting the
    ' current grid. Rows removed from the grid therefore disappear from the table.
    glbSQL = "DELETE * "
    glbSQL = glbSQL & " FROM OperadoraPlano "
    glbSQL = glbSQL & "WHERE cdOperadora = " & Val(mskcdOperadora.Text)
    glbSQL = glbSQL & " AND dtMesAno = #" & Format6("01/" & mskdtMesAno.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenTable, glbPlataforma) Then
      Exit Sub
    End If

    ' The loop starts at 1 because element 0 of locTabPlano is unused.
    For locIndice As Short = 1 To UBound6(locTabPlano, 1)

      ' Rows whose plan code is blank or zero are skipped, so empty grid lines are never saved.
      If Val(locTabPlano(locIndice).campo1) = 0 Then
      Else
        glbSQL = "INSERT INTO OperadoraPlano ("
        glbSQL = glbSQL & "cdOperadora,"
        glbSQL = glbSQL & "cdPlano,"
        glbSQL = glbSQL & "dsPlano ,"
        glbSQL = glbSQL & "dtMesAno,"
        glbSQL = glbSQL & "vlInscricao ,"
        glbSQL = glbSQL & "vlMensalidade ,"
        glbSQL = glbSQL & "vlSOS ,"
        glbSQL = glbSQL & "inEmpresaParticipa )"

        glbSQL = glbSQL & " VALUES ("
        glbSQL = glbSQL & Val(mskcdOperadora.Text)
        glbSQL = glbSQL & ", " & CShort(locTabPlano(locIndice).campo1)
        glbSQL = glbSQL & ", " & """" & supDuplicaAspas(Trim(locTabPlano(locIndice).campo2)) & """"
        glbSQL = glbSQL & ",#" & Format6("01/" & mskdtMesAno.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        ' supConverteNumeroFormatoAmericano formats the grid's numeric text for SQL. campo6
        ' (vlSOS) comes before campo5 (inEmpresaParticipa) so the values match the column list
        ' above.
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locTabPlano(locIndice).campo3)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locTabPlano(locIndice).campo4)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locTabPlano(locIndice).campo6)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locTabPlano(locIndice).campo5)

        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenTable, glbPlataforma) Then
          Exit Sub
        End If

        If Not supLogAtualizacao(sbbButtonBar.Menu, "INCOPERADORA PLANO- cdOperadora: " & Val(mskcdOperadora.Text) & "; cdplano: " & locTabPlano(locIndice).campo1) Then
          Exit Sub
        End If
      End If

    Next locIndice

    ' The commit is reached only when every statement above succeeded. The form is then cleared
    ' for the next entry.
    supCommitTrans()

    supLimpaForm(Me)

    Screen6.MousePointer = MousePointerConstants.vbDefault

    Exit Sub

Erro_sbbButtonBar_Grava:

    ' Same error policy as Exclui: 1 retries the failing statement, 2 clears the form and restores
    ' the pointer.
    Select Case supVerificaErro(Err)
      Case 1
        Resume
      Case 2
        supLimpaForm(Me)
        Screen6.MousePointer = MousePointerConstants.vbDefault
    End Select


  End Sub

  ''' <summary>
  ''' Disables the save, delete and participation-band buttons until a month is loaded again, then
  ''' resets the form.
  ''' </summary>
  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Try
      sbbButtonBar.ButtonEnabled("Grava") = False
      sbbButtonBar.ButtonEnabled("Exclui") = False
      sbbButtonBar.ButtonEnabled("Faixa de Participação") = False

      Limpa_Form()

    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Removes the grid's current row from locTabPlano. Each later element moves down one place and
  ''' the array shrinks by one.
  ''' </summary>
  Private Sub excluilinha()

    If trgPlanoSaude.RowIndex > 0 Then

      ' For example, with 3 rows and row 2 selected, element 3 is copied into element 2 and the
      ' array is then cut to 2 elements.
      For locContador = trgPlanoSaude.RowIndex + 1 To trgPlanoSaude.Rows
        locTabPlano(locContador - 1) = locTabPlano(locContador)
      Next locContador

      ReDim Preserve locTabPlano(UBound6(locTabPlano, 1) - 1)

      ' When the last row is removed, IncluiNovaLinha adds one blank row and also sets the grid
      ' row count and refreshes the grid. Otherwise the row count is set here and the grid
      ' refreshed.
      If UBound6(locTabPlano, 1) = 0 Then
        IncluiNovaLinha()
      Else
        trgPlanoSaude.Rows = UBound6(locTabPlano, 1)
        trgPlanoSaude.Refresh(0)
      End If

    End If

  End Sub

  ''' <summary>
  ''' Sets up initial state: an empty plan table, insert mode, the standard control properties and
  ''' the CNPJ mask. The visible reset is left to the first Form_Paint.
  ''' </summary>
  Private Sub Form_Load()
    Try
      Screen6.MousePointer = MousePointerConstants.vbHourglass

      locPrimeiraVez = True
      ReDim locTabPlano(0)

      ajustaPropriedadesPadrao(Me)

      LocInclui = -1

      Screen6.MousePointer = MousePointerConstants.vbDefault

      ' The thousands delimiter is turned off so it does not interfere with the punctuation that
      ' the CNPJ mask supplies.
      msknrCNPJ.ThousandDelimiter = False
      msknrCNPJ.Mask = "000.000.000/0000-00"

      ReDim locTabPlano(0)

    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try


  End Sub

  ''' <summary>
  ''' Runs Limpa_Form only on the first paint. Clearing the flag afterwards stops later repaints
  ''' from wiping what the user typed.
  ''' </summary>
  Private Sub Form_Paint()
    Try
      If locPrimeiraVez = True Then
        Limpa_Form()
        locPrimeiraVez = False
      End If

    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub Form_Unload(ByRef Cancel As Short)

  End Sub

  ''' <summary>
  ''' Appends one blank row to locTabPlano and keeps the grid's row count equal to the array's upper
  ''' bound.
  ''' </summary>
  Private Sub IncluiNovaLinha()

    ReDim Preserve locTabPlano(UBound6(locTabPlano, 1) + 1)
    trgPlanoSaude.Rows = UBound6(locTabPlano, 1)

    trgPlanoSaude.Refresh(0)

  End Sub

  ''' <summary>
  ''' Resets the form in two stages. While the verba frame is enabled, a call clears only the month
  ''' detail and returns focus to the month field. A further call, or the first call after the form
  ''' opens, also clears the operator fields and proposes a new code.
  ''' </summary>
  Private Sub Limpa_Form()
    Try
      ' Lets pending window events be processed before the controls are cleared.
      DoEvents6()

      If fraVerba.Enabled = True Then

        trgPlanoSaude.Clear()
        mskcdVerbaBaseEmpresa.Clear()
        mskcdVerbaBaseFaixaPart.Clear()
        mskcdVerbaBaseFuncionario.Clear()
        mskcdVerbaDifFuncionario.Clear()
        mskcdVerbaInscricaoFunc.Clear()
        mskcdVerbaBaseEmpresa.Enabled = False
        mskcdVerbaBaseFaixaPart.Enabled = False
        mskcdVerbaBaseFuncionario.Enabled = False
        mskcdVerbaDifFuncionario.Enabled = False
        mskcdVerbaInscricaoFunc.Enabled = False
        fraVerba.Enabled = False
        mskdtMesAno.Enabled = True
        supVoltaCampo(mskdtMesAno)

        ' Outside the first paint this stops after the detail clear, so the operator stays loaded
        ' and another month can be chosen.
        If Not locPrimeiraVez Then
          Exit Sub
        End If
      End If

      mskcdOperadora.Enabled = True
      mskdsOperadora.Clear()

      mskdtMesAno.Clear()
      msknrANS.Clear()
      msknrCNPJ.Clear()
      mskcdOperadora.Clear()

      ' Proposes the next operator code from fugBuscaProximoCodigo on
      ' OPERADORACONVENIO.CDOPERADORA, so a new operator can be keyed in at once.
      mskcdOperadora.Text = fugBuscaProximoCodigo(glbDatabase, glbDataBaseODBC, "OPERADORACONVENIO", "CDOPERADORA", "")
      fraPlano.Enabled = True
      trgPlanoSaude.Enabled = True

      fraVerba.Enabled = True
      mskcdVerbaBaseEmpresa.Enabled = True
      mskcdVerbaBaseFaixaPart.Enabled = True
      mskcdVerbaBaseFuncionario.Enabled = True
      mskcdVerbaDifFuncionario.Enabled = True
      mskcdVerbaInscricaoFunc.Enabled = True

      supVoltaCampo(mskcdOperadora)

    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub trgMovimento_Click()

  End Sub

  ''' <summary>
  ''' Opens the participation-band form for the loaded operator and month. parEvento is not
  ''' inspected, so any extra toolbar event takes this path.
  ''' </summary>
  Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

    Try
      ' Runs only for a positive operator code whose month was found by LeituraDetalhes (LocInclui
      ' = 0), that is, for months already stored.
      If Val(mskcdOperadora.Text) > 0 And LocInclui = 0 Then

        ' The band form gets the operator code and the first day of the month as a Date, and is
        ' shown modally.
        frmFaixaParticipacao.Inicializa_Objeto(CShort(Val(mskcdOperadora.Text)), CDate(Format6("01/" & mskdtMesAno.FormattedText, "MM/DD/YYYY", 0, 0)))
        frmFaixaParticipacao.Show(1, Nothing)

      End If
    Catch E As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' The grid calls this for each visible cell. Columns 1 to 6 are read from campo1 to campo6 of
  ''' the element with the same row number.
  ''' </summary>
  Private Sub trgPlanoSaude_fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgPlanoSaude.Fetch
    Try
      Select Case col

        Case 1
          Value = locTabPlano(Row).campo1
        Case 2
          Value = Trim(locTabPlano(Row).campo2)
        Case 3
          Value = Trim(locTabPlano(Row).campo3)
        Case 4
          Value = Trim(locTabPlano(Row).campo4)
        Case 5
          Value = Trim(locTabPlano(Row).campo5)
        Case 6
          Value = Trim(locTabPlano(Row).campo6)
      End Select
    Catch E As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' When the grid gets focus while the table is empty, one blank row is added so it can be edited.
  ''' </summary>
  Private Sub trgPlanoSaude_Enter() Handles trgPlanoSaude.Enter
    Try
      If UBound6(locTabPlano, 1) = 0 Then
        IncluiNovaLinha()
      End If
    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' A grid row insert always appends a blank row at the end, whatever the Row position.
  ''' </summary>
  Private Sub trgPlanoSaude_RowInsert(ByVal Row As Integer) Handles trgPlanoSaude.RowInsert
    Try
      IncluiNovaLinha()
    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Rows can be deleted only while the Exclui button is enabled, which LeituraDetalhes sets after
  ''' loading a stored month.
  ''' </summary>
  Private Sub trgPlanoSaude_RowDelete(ByVal Row As Integer) Handles trgPlanoSaude.RowDelete
    Try
      If sbbButtonBar.ButtonEnabled("Exclui") = False Then
        Exit Sub
      End If
      excluilinha()
    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub trgPlanoSaude_Leave() Handles trgPlanoSaude.Leave
    Try
      supValidaCampo(trgPlanoSaude)
    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Copies each edited cell into locTabPlano. The plan code column also rejects a code that
  ''' another row already uses.
  ''' </summary>
  Private Sub trgPlanoSaude_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgPlanoSaude.CellValidate
    Try
      If Not supValidaCampo(trgPlanoSaude) Then
        Exit Sub
      End If

      Select Case col
        Case 1

          ' An empty plan code leaves the stored value unchanged, and re-entering the same value
          ' is ignored.
          If Trim(Value) = "" Then
            Exit Sub
          End If

          If locTabPlano(Row).campo1 = Value Then
            Exit Sub
          End If

          ' The value is stored first and then compared with every other row. For example, with
          ' rows holding codes 5 and 7, typing 5 in row 2 finds row 1, clears row 2's code and
          ' cancels the edit.
          If Trim(Value) <> "" And Val(Value) > 0 Then
            locTabPlano(Row).campo1 = Value
            For locIndice As Short = 1 To UBound6(locTabPlano, 1)
              If CStr(locTabPlano(locIndice).campo1) = CStr(locTabPlano(Row).campo1) And Not locIndice = Row Then
                locTabPlano(Row).campo1 = ""
                supSMsgBox("Plano já cadastrado!", vbExclamation)
                Cancel = True
                Exit Sub
              End If
            Next locIndice
          Else
            ' Non-numeric or non-positive input clears the code, and Grava then skips the row.
            locTabPlano(Row).campo1 = ""
          End If
        Case 2
          locTabPlano(Row).campo2 = Value
        Case 3
          locTabPlano(Row).campo3 = Value
        Case 4
          locTabPlano(Row).campo4 = Value
        Case 5
          locTabPlano(Row).campo5 = Value
        Case 6
          locTabPlano(Row).campo6 = Value
      End Select

      trgPlanoSaude.Refresh(0)

    Catch e As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Loads the operator header from its most recent month. Saving is disabled and the code field is
  ''' locked until a month is chosen.
  ''' </summary>
  Private Sub Leitura()
    sbbButtonBar.ButtonEnabled("Grava") = False
    mskcdOperadora.Enabled = False

    ' Sorted newest first, so the first record holds the latest description, CNPJ, ANS and month.
    glbSQL = "Select * from OperadoraConvenio where cdOperadora = " & Val(mskcdOperadora.Text)
    glbSQL = glbSQL & " ORDER BY  dtMesAno DESC"

    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenSnapshot, glbPlataforma) Then
      Exit Sub
    End If

    ' When the operator has no rows, the fields keep whatever the user typed, and the operator is
    ' treated as new.
    If Not glbSnapShot.EOF Then
      fraPlano.Enabled = True
      trgPlanoSaude.Enabled = True
      mskdsOperadora.Text = glbSnapShot("dsOperadora").Value
      msknrCNPJ.Text = glbSnapShot("nrCNPJ").Value
      msknrANS.Text = glbSnapShot("nrANS").Value
      mskdtMesAno.Text = Format6(glbSnapShot("dtMesAno").Value, "MM/YYYY", 0, 0)
    End If

    glbSnapShot.Close()

    supVoltaCampo(mskdtMesAno)

  End Sub

  ''' <summary>
  ''' Loads the verbas and plans for one month, given as mm/yyyy. If the month is not stored, it
  ''' offers to copy the previous month.
  ''' </summary>
  Private Sub LeituraDetalhes(ByVal pardtMesAno As String)
    Dim snpPlano As DAORecordset

    ' Saving is allowed only when supPermiteGravacao permits it, whether or not the month already
    ' exists.
    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
    mskcdOperadora.Enabled = False

    glbSQL = "Select * from OperadoraConvenio where cdOperadora = " & Val(mskcdOperadora.Text)
    glbSQL = glbSQL & " AND dtMesAno = #" & Format6("01/" & pardtMesAno, "MM/DD/YYYY", 0, 0) & "#"

    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenSnapshot, glbPlataforma) Then
      Exit Sub
    End If

    ' The plan table is emptied before reading, so plans from a month shown earlier do not carry
    ' over.
    ReDim locTabPlano(0)

    If Not glbSnapShot.EOF Then
      fraPlano.Enabled = True
      trgPlanoSaude.Enabled = True
      fraVerba.Enabled = True
      mskcdVerbaBaseEmpresa.Enabled = True
      mskcdVerbaBaseFaixaPart.Enabled = True
      mskcdVerbaBaseFuncionario.Enabled = True
      mskcdVerbaDifFuncionario.Enabled = True
      mskcdVerbaInscricaoFunc.Enabled = True

      mskcdVerbaBaseEmpresa.Text = glbSnapShot("cdVerbaEmpresa").Value
      mskcdVerbaBaseEmpresa.Description = Procuraverba(CStr(CShort(mskcdVerbaBaseEmpresa.Text)), "")
      mskcdVerbaBaseFuncionario.Text = glbSnapShot("cdVerbaBaseFuncionario").Value
      mskcdVerbaBaseFuncionario.Description = Procuraverba(CStr(CShort(mskcdVerbaBaseFuncionario.Text)), "")

      ' The difference, band and enrollment verbas are filled only when stored as nonzero, which
      ' matches their Leave handlers accepting zero.
      If Val(glbSnapShot("cdVerbaDifbaseFuncionario").Value) <> 0 Then
        mskcdVerbaDifFuncionario.Text = glbSnapShot("cdVerbaDifbaseFuncionario").Value
        mskcdVerbaDifFuncionario.Description = Procuraverba(CStr(CShort(mskcdVerbaDifFuncionario.Text)), "")
      End If

      If Val(glbSnapShot("cdVerbaBaseFaixaPart").Value) <> 0 Then
        mskcdVerbaBaseFaixaPart.Text = glbSnapShot("cdVerbaBaseFaixaPart").Value
        mskcdVerbaBaseFaixaPart.Description = Procuraverba(CStr(CShort(mskcdVerbaBaseFaixaPart.Text)), "")
      End If

      If Val(glbSnapShot("cdVerbaInscricaoFuncionario").Value) <> 0 Then
        mskcdVerbaInscricaoFunc.Text = glbSnapShot("cdVerbaInscricaoFuncionario").Value
        mskcdVerbaInscricaoFunc.Description = Procuraverba(CStr(CShort(mskcdVerbaInscricaoFunc.Text)), "")
      End If

      glbSQL = "Select * from OperadoraPlano where cdOperadora = " & Val(mskcdOperadora.Text)
      glbSQL = glbSQL & " AND dtMesAno = #" & Format6("01/" & pardtMesAno, "MM/DD/YYYY", 0, 0) & "#"

      If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenSnapshot, glbPlataforma, snpPlano) Then
        Exit Sub
      End If

      ' Each plan record is appended at a new upper bound, so the rows fill elements 1 to n.
      Do Until snpPlano.EOF
        ReDim Preserve locTabPlano(UBound6(locTabPlano, 1) + 1)
        locTabPlano(UBound6(locTabPlano, 1)).campo1 = snpPlano("cdPlano").Value
        locTabPlano(UBound6(locTabPlano, 1)).campo2 = snpPlano("dsPlano").Value
        locTabPlano(UBound6(locTabPlano, 1)).campo3 = snpPlano("vlinscricao").Value
        locTabPlano(UBound6(locTabPlano, 1)).campo4 = snpPlano("vlmensalidade").Value
        locTabPlano(UBound6(locTabPlano, 1)).campo5 = snpPlano("inEmpresaParticipa").Value
        locTabPlano(UBound6(locTabPlano, 1)).campo6 = snpPlano("vlSOS").Value

        ' The participation-band button is enabled only when at least one plan has
        ' inEmpresaParticipa equal to "1".
        If locTabPlano(UBound6(locTabPlano, 1)).campo5 = "1" Then
          sbbButtonBar.ButtonEnabled("Faixa de Participação") = True
        End If

        snpPlano.MoveNext()
      Loop

      sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

      ' False converts to 0 here, which switches Grava to UPDATE for this month.
      LocInclui = False

    Else

      glbSQL = "Select * from OperadoraConvenio where cdOperadora = " & Val(mskcdOperadora.Text)
      ' Subtracts one month from the first day of the chosen month. For month 01 this gives month
      ' 12 of the previous year.
      glbSQL = glbSQL & " AND dtMesAno = #" & Format6(DateAdd6("M", -1, Format6("01/" & pardtMesAno, "DD/MM/YYYY", 0, 0)), "MM/DD/YYYY", 0, 0) & "#"

      If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenSnapshot, glbPlataforma) Then
        Exit Sub
      End If

      If Not glbSnapShot.EOF Then
        ' The copy is only offered when the previous month exists, and only runs if the user
        ' confirms.
        If supFMsgBox("Deseja copiar as verbas e os planos configurados do mês anterior para o mês informado?", vbYesNo, 0) = vbYes Then

          If funCopiaDadosMesAnterior(glbSQL) Then
            supSMsgBox("A cópia dos dados do mês anterior foi feita com sucesso!", vbInformation)
          End If

        End If
      End If

    End If

    ' Keeps the grid row count in step with the number of rows loaded, which is 0 when no plans
    ' were read.
    trgPlanoSaude.Rows = UBound6(locTabPlano, 1)

  End Sub

  ''' <summary>
  ''' Copies the previous month's OperadoraConvenio row, plans and participation bands to the chosen
  ''' month. It returns True only when every statement succeeds.
  ''' </summary>
  Private Function funCopiaDadosMesAnterior(ByVal parglbSQL As String) As Boolean
    Dim lngcdOperadora As Short
    Dim snpPlano As DAORecordset

    On Error GoTo Erro_funCopiaDadosMesAnterior

    ' The result stays False on any early exit. It also stays False when a runtime error jumps to
    ' the handler label.
    funCopiaDadosMesAnterior = False

    ' parglbSQL is the previous-month query built by LeituraDetalhes. Running it again refreshes
    ' the shared glbSnapShot before its values are read.
    If Not supCreateRecordset(parglbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenSnapshot, glbPlataforma) Then
      Exit Function
    End If

    If Not glbSnapShot.EOF Then

      ' The operator code is kept here because glbSnapShot and glbSQL are reused below, and it is
      ' needed to find the previous month's plans and bands.
      lngcdOperadora = CShort(Val(glbSnapShot("cdOperadora").Value))

      glbSQL = "INSERT INTO OperadoraConvenio ("
      glbSQL = glbSQL & "cdOperadora, "
      glbSQL = glbSQL & "dsOperadora,"
      glbSQL = glbSQL & "nrCNPJ,"
      glbSQL = glbSQL & "nrANS, "
      glbSQL = glbSQL & "dtMesAno, "
      glbSQL = glbSQL & "cdVerbaEmpresa, "
      glbSQL = glbSQL & "cdVerbaBaseFuncionario, "
      glbSQL = glbSQL & "cdVerbaDifBaseFuncionario, "
      glbSQL = glbSQL & "cdVerbaBaseFaixaPart,"
      glbSQL = glbSQL & "cdVerbaInscricaoFuncionario)"

      glbSQL = glbSQL & " VALUES ("
      glbSQL = glbSQL & Val(glbSnapShot("cdOperadora").Value)
      glbSQL = glbSQL & ", " & """" & supDuplicaAspas(Trim(glbSnapShot("dsOperadora").Value)) & """"
      glbSQL = glbSQL & ", " & Val(glbSnapShot("nrCNPJ").Value)
      glbSQL = glbSQL & ", " & Val(glbSnapShot("nrANS").Value)
      ' Every copied row gets the chosen month's date; all other values come from the previous
      ' month's row.
      glbSQL = glbSQL & ",#" & Format6("01/" & mskdtMesAno.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
      glbSQL = glbSQL & ", " & Val(glbSnapShot("cdVerbaEmpresa").Value)
      glbSQL = glbSQL & ", " & Val(glbSnapShot("cdVerbaBaseFuncionario").Value)
      glbSQL = glbSQL & ", " & Val(glbSnapShot("cdVerbaDifbaseFuncionario").Value)
      glbSQL = glbSQL & ", " & Val(glbSnapShot("cdVerbaBaseFaixaPart").Value)
      glbSQL = glbSQL & ", " & Val(glbSnapShot("cdVerbaInscricaoFuncionario").Value)

      glbSQL = glbSQL & ")"

      If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenTable, glbPlataforma) Then
        Exit Function
      End If

      If Not supLogAtualizacao(sbbButtonBar.Menu, "INCOPERADORA CONVENIO - cdOperadora: " & Val(glbSnapShot("cdOperadora").Value)) Then
        Exit Function
      End If

    End If

    ' The chosen month's plans are deleted first, so the copy does not add to rows that are
    ' already there.
    glbSQL = "DELETE * "
    glbSQL = glbSQL & " FROM OperadoraPlano "
    glbSQL = glbSQL & "WHERE cdOperadora = " & Val(mskcdOperadora.Text)
    glbSQL = glbSQL & " AND dtMesAno = #" & Format6("01/" & mskdtMesAno.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenTable, glbPlataforma) Then
      Exit Function
    End If

    ' Reads the previous month's plans and inserts each one again under the chosen month, with its
    ' values passed through supConverteNumeroFormatoAmericano.
    glbSQL = "SELECT * "
    glbSQL = glbSQL & " FROM OperadoraPlano "
    glbSQL = glbSQL & "WHERE cdOperadora = " & Val(lngcdOperadora)
    glbSQL = glbSQL & " AND dtMesAno = #" & Format6(DateAdd6("M", -1, Format6("01/" & mskdtMesAno.FormattedText, "DD/MM/YYYY", 0, 0)), "MM/DD/YYYY", 0, 0) & "#"

    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenSnapshot, glbPlataforma, snpPlano) Then
      Exit Function
    End If

    Do Until snpPlano.EOF

      glbSQL = "INSERT INTO OperadoraPlano ("
      glbSQL = glbSQL & "cdOperadora,"
      glbSQL = glbSQL & "cdPlano,"
      glbSQL = glbSQL & "dsPlano ,"
      glbSQL = glbSQL & "dtMesAno,"
      glbSQL = glbSQL & "vlInscricao ,"
      glbSQL = glbSQL & "vlMensalidade ,"
      glbSQL = glbSQL & "vlSOS ,"
      glbSQL = glbSQL & "inEmpresaParticipa )"

      glbSQL = glbSQL & " VALUES ("
      glbSQL = glbSQL & Val(snpPlano("cdOperadora").Value)
      glbSQL = glbSQL & ", " & CShort(snpPlano("cdPlano").Value)
      glbSQL = glbSQL & ", " & """" & supDuplicaAspas(Trim(snpPlano("dsPlano").Value)) & """"
      glbSQL = glbSQL & ",#" & Format6("01/" & mskdtMesAno.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
      glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpPlano("vlinscricao").Value)
      glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpPlano("vlmensalidade").Value)
      glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpPlano("vlSOS").Value)
      glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpPlano("inEmpresaParticipa").Value)

      glbSQL = glbSQL & ")"

      If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenTable, glbPlataforma) Then
        Exit Function
      End If

      If Not supLogAtualizacao(sbbButtonBar.Menu, "INCOPERADORA PLANO- cdOperadora: " & Val(snpPlano("cdOperadora").Value) & "; cdplano: " & snpPlano("cdPlano").Value & "; dtMesAno: " & mskdtMesAno.FormattedText) Then
        Exit Function
      End If

      snpPlano.MoveNext()

    Loop

    ' Copies the previous month's participation bands (vlDe, vlAte, vlValor per plan) to the
    ' chosen month in the same way.
    glbSQL = "SELECT * "
    glbSQL = glbSQL & " FROM FaixaParticipacaoEmpresaFaixa "
    glbSQL = glbSQL & "WHERE cdOperadora = " & Val(lngcdOperadora)
    glbSQL = glbSQL & " AND dtMesAno = #" & Format6(DateAdd6("M", -1, Format6("01/" & mskdtMesAno.FormattedText, "DD/MM/YYYY", 0, 0)), "MM/DD/YYYY", 0, 0) & "#"

    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenSnapshot, glbPlataforma, snpPlano) Then
      Exit Function
    End If

    Do Until snpPlano.EOF

      glbSQL = "INSERT INTO FaixaParticipacaoEmpresaFaixa ("
      glbSQL = glbSQL & "cdOperadora, "
      glbSQL = glbSQL & "cdPlano, "
      glbSQL = glbSQL & "dtMesAno, "
      glbSQL = glbSQL & "vlDe, "
      glbSQL = glbSQL & "vlAte, "
      glbSQL = glbSQL & "vlValor) "
      glbSQL = glbSQL & "VALUES ("
      glbSQL = glbSQL & Val(snpPlano("cdOperadora").Value)
      glbSQL = glbSQL & ", " & CShort(snpPlano("cdPlano").Value)
      glbSQL = glbSQL & ",#" & Format6("01/" & mskdtMesAno.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
      glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpPlano("vlDe").Value)
      glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpPlano("vlAte").Value)
      glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpPlano("vlValor").Value)

      glbSQL = glbSQL & ")"

      If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenTable, glbPlataforma) Then
        Exit Function
      End If

      If Not supLogAtualizacao(sbbButtonBar.Menu, "INCOPERADORA FAIXA DE PARTICIPAÇÃO- cdOperadora: " & Val(snpPlano("cdOperadora").Value) & "; cdplano: " & snpPlano("cdPlano").Value & "; dtMesAno: " & mskdtMesAno.FormattedText) Then
        Exit Function
      End If

      snpPlano.MoveNext()

    Loop

    ' Reached only after the header, plans and bands have all been copied.
    funCopiaDadosMesAnterior = True

    Exit Function

' The error label sits at the end of the function, so any runtime error returns with the result
' still False.
Erro_funCopiaDadosMesAnterior:

  End Function

End Class
