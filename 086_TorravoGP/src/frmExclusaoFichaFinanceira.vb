Option Explicit On

Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Public Class frmExclusaoFichaFinanceira
    Inherits frmBase


    '--------------------------------------------------------------------------------
    ' frmExclusaoFichaFinanceira
    '
    ' Exclusão da Ficha Financeira
    '--------------------------------------------------------------------------------

    Private dadosSelecaoFuncionario As Seleciona

    Private locMascara As String
    Private LocTamanhoMascara As Short
    Private locSaltaLinhasCabecalho As Short
    Private locNivelCabecalho As Short

    '--------------------------------------------------------------------------------

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    '------------------------------------
    ' Rotina......: mskcdTipoCalculo_Enter
    '------------------------------------
Private Sub mskcdTipoCalculo_Enter() Handles mskCdTipoCalculo.Enter

  Try

    ' The period is compared as zero-padded "yyyy/mm" text, so string order matches date order.
    ' For example, with glbDtRef in May 2023, year 2022 and month 3 give "2022/03" < "2023/05",
    ' which counts as a past period.
    If (Format6(mskAno.Text & "/" & Format6(mskMes.Text, "00", 0, 0), "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0)) Then

      If mskMes.Text = "0" Then
        mskCdTipoCalculo.Text = "0"
        mskCdTipoCalculo.Description = "Todos"
        mskCdTipoCalculo.Enabled = False

        mskMes.Text = "0"
        mskMes.Description = "Todos"
        mskMes.Enabled = False

      End If

    Else

      ' For a current or later period, a month of "0" is not kept: both fields are re-enabled and
      ' cleared, and focus returns to the type field so the user must fill them again.
      If mskMes.Text = "0" Then
        mskCdTipoCalculo.Enabled = True
        mskCdTipoCalculo.Text = ""
        mskCdTipoCalculo.Description = ""

        mskMes.Text = ""
        mskMes.Description = ""
        mskMes.Enabled = True

        supVoltaCampo(mskCdTipoCalculo)

      End If

    End If

  Catch ex As Exception

    supTrataErro(Err, Nothing)

  End Try

End Sub
'------------------------------------
' Rotina......: sbbButtonBar_OutrosEventos
'------------------------------------
Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

  Try

    ' Nos parEventos abaixo, não é necessário avaliar seus estados,
    ' nem tratar se a origem do parEvento não estiver habilitada no menu,
    ' pois o próprio botão já faz isso automáticamente.
    Select Case parEvento
      ' Only the "Seleciona" event is routed here; any other event name is ignored.
      Case "Seleciona"
        cmdSeleciona_Click()
    End Select

  Catch ex As Exception

    ' Errors here are shown as a translated message box instead of going through supTrataErro.
    supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

  End Try

End Sub

Private Sub mskcdTipoCalculo_ButtonClick() Handles mskCdTipoCalculo.ButtonClick

    Try

      Screen6.MousePointer = MousePointerConstants.vbHourglass

      ' These globals are the parameters read by supConsultaTabela. glbCampo and glbNomeColunas
      ' are bracketed lists paired by position, and glbRetorno names the column whose value comes
      ' back in glbItemSelect.
      glbNomeDatabase = ""
      glbConnect = glbDataBaseODBC.Connect

      glbTituloConsulta = "Tipo de Cálculo"
      glbNomeTabela = "TipoCalculo"
      glbCampo = "[cdTipoCalculo]" & "[dsTipoCalculo]"
      glbNomeColunas = "[Código]" & " " & "[Descrição]"
      glbRetorno = "cdTipoCalculo"
      glbSQL = "SELECT * FROM TipoCalculo"
      supConsultaTabela("", Nothing)

      supVoltaCampo(mskCdTipoCalculo)
      ' An empty glbItemSelect means nothing was chosen. Otherwise the code is placed in the field
      ' and a TAB is sent, so the Leave handler runs and fills in the description.
      If glbItemSelect <> "" Then
        mskCdTipoCalculo.Text = glbItemSelect
        modRotinas.SendKeys("{TAB}", False)
      End If
      Screen6.MousePointer = MousePointerConstants.vbDefault

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    End Try

End Sub
'------------------------------------
' Rotina......: sbbButtonBar_Exclui
'------------------------------------
Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

    Dim SnapShotFuncionarios As DAORecordset

    ' Passo is the percentage of the progress bar that each processed employee adds.
    Dim Passo, Percentual As Double

    'declaração - Work -----------------------------------------------------------------
    Dim vgTabela As Object
    Dim vgChave As String


      vgChave = ""

    '-----------------------------------------------------------------------------------

      If Val(mskAno.Text) = 0 Then
        ' The year is required; this check is repeated here because the button can be reached
        ' without leaving the year field.
        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
        supVoltaCampo(mskAno)
        Exit Sub
      End If

      With New clsHistorico
        ' vgChave receives a date from clsHistorico, and every reference from that month onward is
        ' refused.
        vgChave = .NBCASPData_Leitura()
      End With

      ' Comparison is on "yyyymm" text. With month 0 the year is tested from January. For example,
      ' with vgChave in July 2021, year 2021 with month 0 gives "202101" < "202107" and passes,
      ' while month 8 gives "202108" and is refused.
      If Val(mskMes.Text) = 0 Then
        If (Format6("01/01/" & mskAno.Text, "yyyymm", 0, 0) >= Format6(vgChave, "yyyymm", 0, 0)) Then
          supSMsgBox("Referência deve ser menor que a data da NBCASP (" & Format6(vgChave, "mm/yyyy", 0, 0) & ").", vbExclamation)
          supVoltaCampo(mskAno)
          Exit Sub
        End If
      Else
        If (Format6("01/" & mskMes.Text & "/" & mskAno.Text, "yyyymm", 0, 0) >= Format6(vgChave, "yyyymm", 0, 0)) Then
          supSMsgBox("Referência deve ser menor que a data da NBCASP (" & Format6(vgChave, "mm/yyyy", 0, 0) & ").", vbExclamation)
          supVoltaCampo(mskAno)
          Exit Sub
        End If
      End If

      ' This is only a warning and deletion continues. With month 0 it always fires for the
      ' reference year, because 0 is below every month number.
      If Val(mskAno.Text) = Year(glbDtRef) Then
        If Val(mskMes.Text) < Month(glbDtRef) Then
          supSMsgBox("Atenção: Mês informado é menor que o mês da data da folha (" & Format6(Month(glbDtRef), "00", 0, 0) & ").", vbExclamation)
        End If
      End If

      If Not LocValidaData("01/01/" & CStr(Val(mskAno.Text))) Then
        supSMsgBox("Data inválida.", vbExclamation)
        supVoltaCampo(mskAno)
        Exit Sub
      End If

      ' The equality only holds when glbDtRef is the first day of the entered month. When it holds
      ' and VerificaCalculoFechado(0, 9) reports a closed calculation, deletion is blocked.
      If Val(mskMes.Text) > 0 Then
        If CDate6(glbDtRef) = CDate6(Format6("01/" & mskMes.Text & "/" & mskAno.Text, "dd/mm/yyyy", 0, 0)) Then
          If VerificaCalculoFechado(0, 9) Then
            supSMsgBox("Cálculo Total fechado na competência atual!", vbExclamation)
            supVoltaCampo(mskAno)
            Exit Sub
          End If
        End If
      Else
        ' With all months selected, the closed-calculation block applies whenever the year matches
        ' glbDtRef's year.
        Dim AnoBase As String
        AnoBase = CStr(Year(glbDtRef))

        If AnoBase = mskAno.Text Then
          If VerificaCalculoFechado(0, 9) Then
            supSMsgBox("Cálculo Total fechado na competência atual!", vbExclamation)
            supVoltaCampo(mskAno)
            Exit Sub
          End If
        End If
      End If

      ' From here on, runtime errors jump to Trata_Erro. The validations above run without this
      ' handler.
      On Error GoTo Trata_Erro

      ' Declining the confirmation leaves everything unchanged.
      If Not supConfirmaExclusao() Then
        Exit Sub
      End If

      Screen6.MousePointer = MousePointerConstants.vbHourglass
      ' The Funcionario table is queried directly unless the selection's end date falls in a
      ' different month than glbDtRef, or the cedência or função filters are set.
      vgTabela = "Funcionario"

        If ((Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao) Then
          ' The work table name comes from Timer6() formatted to six digits; for example, 45296.7
          ' gives "Work045297".
          vgTabela = "Work" & Format6(Timer6(), "000000", 0, 0)
          subTabWorkFuncionarioCriacao(vgTabela, dadosSelecaoFuncionario, False, False, False)
        End If

      glbSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato,Funcionario.cdPessoa "
      glbSQL = glbSQL & " FROM Funcionario, Pessoa"
      glbSQL = glbSQL & " WHERE  Pessoa.cdPessoa = Funcionario.cdPessoa"
      ' funSQLSelecao appends the WHERE conditions for the chosen selection criteria.
      glbSQL = glbSQL & funSQLSelecao(vgTabela, dadosSelecaoFuncionario)

      If vgTabela <> "Funcionario" Then
        ' When a work table was built, the query text is rewritten to read from that table instead
        ' of Funcionario.
        glbSQL = subTabWorkFuncionarioSubstituicao(vgTabela, glbSQL)
      End If

      ' A dynaset is opened so that RecordCount can be made exact below.
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, SnapShotFuncionarios) Then Exit Sub

      If SnapShotFuncionarios.EOF Then
        supSMsgBox("Não existem funcionários para exclusão.", vbExclamation)

        ' No matching employees clears the form and leaves without deleting anything.
        GoTo Sair
      End If


      If Not SnapShotFuncionarios.EOF Then
        ' MoveLast forces the full record count and MoveFirst rewinds. For example, 40 employees
        ' give Passo = 2.5.
        SnapShotFuncionarios.MoveLast(0)
        SnapShotFuncionarios.MoveFirst()
        Passo = 100 / SnapShotFuncionarios.RecordCount
      End If

      Percentual = 0
      pnlPercentual.Visible = True
      pnlPercentual.FloodPercent = Percentual

      ' Authorization is checked before the first delete, after the progress panel is already
      ' shown.
      If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

      While Not SnapShotFuncionarios.EOF

        ' The four deletes for one employee share a single transaction, committed after the last
        ' one, so each employee is processed all-or-nothing within the normal path.
        supBeginTrans()
        glbSQL = "DELETE FROM FichaFinanceira"

        glbSQL = glbSQL & " WHERE (cdMatricula = " & SnapShotFuncionarios("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & SnapShotFuncionarios("Sqcontrato").Value & ")"

        ' An empty month, the mask placeholder "__" or 0 means the whole year, written as
        ' #mm/dd/yyyy# literals. Year 2021 gives #01/01/2021# to #12/31/2021#. Month 2 of 2020
        ' runs to one day before March 1, which is #02/29/2020#.
        If mskMes.Text = "" Or mskMes.Text = "__" Or Val(mskMes.Text) = 0 Then
          glbSQL = glbSQL & " AND DtCompetencia between #" & Format6("01/01/" & Val(mskAno.Text), "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("yyyy", 1, "01/01/" & Val(mskAno.Text))), "mm/dd/yyyy", 0, 0) & "#"
        Else
          glbSQL = glbSQL & " AND DtCompetencia between #" & Format6("01/" & Val(mskMes.Text) & "/" & Val(mskAno.Text), "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Val(mskMes.Text) & "/" & Val(mskAno.Text))), "mm/dd/yyyy", 0, 0) & "#"
        End If

        ' A blank or 0 type applies no filter. Type 9 deletes only type 9 rows. Any other type
        ' also deletes type 9 rows, for example " AND (TpCalculo = 1 OR TpCalculo = 9)".
        If mskCdTipoCalculo.Text <> "" And Val(mskCdTipoCalculo.Text) <> 0 Then
          If mskCdTipoCalculo.Text <> "9" Then
             glbSQL = glbSQL & " AND (TpCalculo = " & Val(mskCdTipoCalculo.Text)
             glbSQL = glbSQL & " OR TpCalculo = 9)"
          Else
            glbSQL = glbSQL & " AND TpCalculo = " & Val(mskCdTipoCalculo.Text)
          End If
        End If
        ' The DELETE statement is executed through supCreateRecordset, and a failure jumps to the
        ' error routine.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo Trata_Erro

        glbSQL = "DELETE FROM FichaFinanceiraHeaderCalculo"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & SnapShotFuncionarios("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & SnapShotFuncionarios("Sqcontrato").Value & ")"

        If mskMes.Text = "" Or mskMes.Text = "__" Or Val(mskMes.Text) = 0 Then
          glbSQL = glbSQL & " AND DtCompetencia between #" & Format6("01/01/" & Val(mskAno.Text), "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("yyyy", 1, "01/01/" & Val(mskAno.Text))), "mm/dd/yyyy", 0, 0) & "#"
        Else
          glbSQL = glbSQL & " AND DtCompetencia between #" & Format6("01/" & Val(mskMes.Text) & "/" & Val(mskAno.Text), "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Val(mskMes.Text) & "/" & Val(mskAno.Text))), "mm/dd/yyyy", 0, 0) & "#"
        End If

        If mskCdTipoCalculo.Text <> "" And Val(mskCdTipoCalculo.Text) <> 0 Then
          If mskCdTipoCalculo.Text <> "9" Then
             glbSQL = glbSQL & " AND (TpCalculo = " & Val(mskCdTipoCalculo.Text)
             glbSQL = glbSQL & " OR TpCalculo = 9)"
          Else
            glbSQL = glbSQL & " AND TpCalculo = " & Val(mskCdTipoCalculo.Text)
          End If
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo Trata_Erro

        ' Unlike the two previous tables, Liquido and BaseEncargos are filtered on the exact type
        ' only, so type 9 rows survive when another type is chosen.
        glbSQL = "DELETE From Liquido"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & SnapShotFuncionarios("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & SnapShotFuncionarios("Sqcontrato").Value & ")"

        If mskMes.Text = "" Or mskMes.Text = "__" Or Val(mskMes.Text) = 0 Then
          glbSQL = glbSQL & " AND DtCompetencia between #" & Format6("01/01/" & Val(mskAno.Text), "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("yyyy", 1, "01/01/" & Val(mskAno.Text))), "mm/dd/yyyy", 0, 0) & "#"
        Else
          glbSQL = glbSQL & " AND DtCompetencia between #" & Format6("01/" & Val(mskMes.Text) & "/" & Val(mskAno.Text), "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Val(mskMes.Text) & "/" & Val(mskAno.Text))), "mm/dd/yyyy", 0, 0) & "#"
        End If

        If mskCdTipoCalculo.Text <> "" And Val(mskCdTipoCalculo.Text) <> 0 Then
          glbSQL = glbSQL & " and TpCalculo = " & Val(mskCdTipoCalculo.Text)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo Trata_Erro

        ' BaseEncargos is additionally restricted by the employee's cdPessoa.
        glbSQL = "DELETE FROM BaseEncargos"
        glbSQL = glbSQL & " WHERE cdPessoa = " & SnapShotFuncionarios("cdPessoa").Value

        glbSQL = glbSQL & " AND (cdMatricula = " & SnapShotFuncionarios("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & SnapShotFuncionarios("Sqcontrato").Value & ")"

        If mskMes.Text = "" Or mskMes.Text = "__" Or Val(mskMes.Text) = 0 Then
          glbSQL = glbSQL & " AND DtCompetencia between #" & Format6("01/01/" & Val(mskAno.Text), "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("yyyy", 1, "01/01/" & Val(mskAno.Text))), "mm/dd/yyyy", 0, 0) & "#"
        Else
          glbSQL = glbSQL & " AND DtCompetencia between #" & Format6("01/" & Val(mskMes.Text) & "/" & Val(mskAno.Text), "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Val(mskMes.Text) & "/" & Val(mskAno.Text))), "mm/dd/yyyy", 0, 0) & "#"
        End If

        If mskCdTipoCalculo.Text <> "" And Val(mskCdTipoCalculo.Text) <> 0 Then
          glbSQL = glbSQL & " and TpCalculo = " & Val(mskCdTipoCalculo.Text)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo Trata_Erro

        ' The progress bar advances only after all four deletes for the employee have run.
        Percentual = Percentual + Passo
        pnlPercentual.FloodPercent = Percentual
        supCommitTrans()
        SnapShotFuncionarios.MoveNext()
      End While

      ' The temporary work table is removed once every employee has been processed.
      If vgTabela <> "Funcionario" Then
        subTabWorkFuncionarioDelecao(vgTabela)
      End If

      SnapShotFuncionarios.Close()

      supLogAtualizacao(sbbButtonBar.Menu, "EXC FichaFinanceira-Mes/Ano:" & mskMes.Text & "/" & mskAno.Text & " ;Tipo Cálculo:" & mskCdTipoCalculo.Text)

      ' This optional pass ignores the year, month, type and employee selection. It targets every
      ' matricula/contract present in FichaFinanceira but absent from Funcionario, across all
      ' periods.
      If supFMsgBox("Exclui as matrículas na Ficha Financeira que não estão no cadastro de Funcionários." & Chr(13) & _
           "Este processo pode levar algum tempo. Confirma a exclusão?", vbQuestion + vbYesNo, 0) = vbYes Then

        glbSQL = "SELECT cdmatricula,sqcontrato FROM fichafinanceira "
        glbSQL = glbSQL & " WHERE Not exists(SELECT cdMatricula from Funcionario"
        glbSQL = glbSQL & " WHERE fichafinanceira.cdMatricula = funcionario.cdMatricula"
        glbSQL = glbSQL & " AND fichafinanceira.sqContrato = funcionario.sqContrato)"

        ' The loop below iterates glbSnapShot rather than a local recordset, so it depends on this
        ' call leaving its results there.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

        ' The SELECT has no DISTINCT, so a pair appears once per FichaFinanceira row. After its
        ' first iteration deletes everything, later repeats find nothing to delete. These deletes
        ' run outside any transaction.
        While Not glbSnapShot.EOF

          glbSQL = "DELETE FROM FichaFinanceira "
          glbSQL = glbSQL & " WHERE cdMatricula =" & glbSnapShot("cdMatricula").Value
          glbSQL = glbSQL & " AND  sqcontrato =" & glbSnapShot("Sqcontrato").Value

          glbSQL = glbSQL & " AND Not exists(SELECT cdMatricula from Funcionario"
          glbSQL = glbSQL & " WHERE fichafinanceira.cdMatricula = funcionario.cdMatricula"
          glbSQL = glbSQL & " AND fichafinanceira.sqContrato = funcionario.sqContrato)"


          If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo Trata_Erro

          glbSQL = "DELETE FROM FichaFinanceiraHeaderCalculo "
          glbSQL = glbSQL & " WHERE cdMatricula =" & glbSnapShot("cdMatricula").Value
          glbSQL = glbSQL & " AND  sqcontrato =" & glbSnapShot("Sqcontrato").Value

          glbSQL = glbSQL & " AND Not exists(SELECT cdMatricula from Funcionario"
          glbSQL = glbSQL & " WHERE FichaFinanceiraHeaderCalculo.cdMatricula = funcionario.cdMatricula"
          glbSQL = glbSQL & " AND FichaFinanceiraHeaderCalculo.sqContrato = funcionario.sqContrato)"


          If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo Trata_Erro

          glbSQL = "DELETE FROM Liquido "
          glbSQL = glbSQL & " WHERE cdMatricula =" & glbSnapShot("cdMatricula").Value
          glbSQL = glbSQL & " AND  sqcontrato =" & glbSnapShot("Sqcontrato").Value

          glbSQL = glbSQL & " AND Not exists(SELECT cdMatricula from Funcionario"
          glbSQL = glbSQL & " WHERE Funcionario.cdMatricula = Liquido.cdMatricula"
          glbSQL = glbSQL & " AND Funcionario.sqContrato = Liquido.sqContrato)"


          If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo Trata_Erro

          glbSQL = "DELETE FROM BaseEncargos "
          glbSQL = glbSQL & " WHERE cdMatricula =" & glbSnapShot("cdMatricula").Value
          glbSQL = glbSQL & " AND  sqcontrato =" & glbSnapShot("Sqcontrato").Value

          glbSQL = glbSQL & " AND Not exists(SELECT cdMatricula from Funcionario"
          glbSQL = glbSQL & " WHERE Funcionario.cdMatricula = BaseEncargos.cdMatricula"
          glbSQL = glbSQL & " AND Funcionario.sqContrato = BaseEncargos.sqContrato)"


          If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo Trata_Erro

          glbSnapShot.MoveNext()
        End While
        glbSnapShot.Close()
      End If

' The normal end point, also reached when there were no employees: it clears the form and restores
' the pointer.
Sair:

      supLimpaForm(Me)

      Screen6.MousePointer = MousePointerConstants.vbDefault

      Exit Sub

' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2 falls
' through to clear the form, and any other value exits leaving the form as it is.
Trata_Erro:

      Screen6.MousePointer = MousePointerConstants.vbDefault
      FileClose6(1)

      Select Case supVerificaErro(Err)
        Case 1
          Resume
        Case 2
        Case Else
          Exit Sub
      End Select

      supLimpaForm(Me)

End Sub
'------------------------------------
' Rotina......: sbbButtonBar_Limpa
'------------------------------------
Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

  Try

    ' Clearing also re-enables the month and type fields that the period checks may have disabled.
    Limpa_form()
    supVoltaCampo(mskAno)

  Catch ex As Exception

    supTrataErro(Err, Nothing)

  End Try

End Sub

Private Sub cmdSeleciona_Click()

  Try

    ' Unlike the defaults set in Form_Load, opening the selection dialog turns on the option to
    ' show dismissed employees.
    dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
    dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
    dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
    dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
    dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
    dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

    GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

  Catch ex As Exception
    supTrataErro(Err, Nothing)
  End Try
End Sub
'------------------------------------
' Rotina......: Form_Load
'------------------------------------
Private Sub Form_Load()

  Try

    ajustaPropriedadesPadrao(Me)
    Screen6.MousePointer = MousePointerConstants.vbHourglass
    Limpa_form()

    dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
    dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
    dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
    dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
    dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
    dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
    ' Setting dtAte to glbDtRef keeps the default selection in the reference month, so the
    ' Funcionario table is used directly unless the user changes the criteria.
    dadosSelecaoFuncionario.dtAte = glbDtRef

    Screen6.MousePointer = MousePointerConstants.vbDefault

  Catch ex As Exception

    supTrataErro(Err, Nothing)

  End Try

End Sub
Private Sub Form_Unload(ByRef Cancel As Short)

End Sub
''' <summary>
''' Returns one numeric column of the FichaFinanceira row matching the full key. It returns 0 when
''' no row matches or the type code is not listed, and the default value when the query fails.
''' </summary>
Private Function LerFicha(PTipoValor, PcdMatricula, PsqContrato, PData, PtpCalculo, PsqHabilitacao, PVerba) As Double
'Para o tipo do valor que será trazido digite:
'QI - Quantidade Integral
'QM - Quantidade Mensal
'VI - Valor Integral
'VM - Valor Mensal
'BC - Base de Cálculo

  Dim SnapShotFicha As DAORecordset
  Dim Valor As Double

    Valor = 0

      glbSQL = "SELECT * FROM FichaFinanceira"
      glbSQL = glbSQL & " WHERE cdMatricula = " & PcdMatricula
      glbSQL = glbSQL & " AND sqContrato = " & PsqContrato
      glbSQL = glbSQL & " AND dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
      glbSQL = glbSQL & " AND tpCalculo = " & PtpCalculo
      glbSQL = glbSQL & " AND sqHabilitacao = " & PsqHabilitacao
      glbSQL = glbSQL & " AND cdVerba = " & PVerba
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, SnapShotFicha) Then Exit Function

      If Not SnapShotFicha.EOF Then
        ' Each two-letter code selects exactly one column; any other code leaves Valor at 0.
        Select Case PTipoValor

            Case "QI"
              Valor = SnapShotFicha("QtIntegral").Value
            Case "QM"
              Valor = SnapShotFicha("QtMensal").Value
            Case "VI"
              Valor = SnapShotFicha("VlIntegral").Value
            Case "VM"
              Valor = SnapShotFicha("VlMensal").Value
            Case "BC"
              Valor = SnapShotFicha("vlBaseCalculo").Value
        End Select

      End If

      SnapShotFicha.Close()

    LerFicha = Valor

End Function

'------------------------------------
' Rotina......: Limpa_form
'------------------------------------
Private Sub Limpa_form()

  Try

    ' Restores the fields to an empty, editable state, undoing the locks applied for past periods.
    mskAno.Clear()
    mskMes.Clear()
    mskCdTipoCalculo.Clear()
    mskCdTipoCalculo.Enabled = True
    pnlPercentual.Visible = False
    mskMes.Enabled = True

  Catch ex As Exception

    supTrataErro(Err, Nothing)

  End Try

End Sub


'------------------------------------
' Rotina......: mskAno_Leave
'------------------------------------
Private Sub mskAno_Leave() Handles mskAno.Leave

  Try

    If Not supValidaCampo(mskAno) Then Exit Sub

    ' Any nonzero year passes the first test. 1753 is the lowest year accepted.
    If Val(mskAno.Text) Then
      If Val(mskAno.Text) < 1753 Then
        supSMsgBox("Ano não pode ser menor que 1753 (" & Format6(mskAno.Text, "0000", 0, 0) & ").", vbExclamation)
        supVoltaCampo(mskAno)
        Exit Sub
      End If
      ' The Exclui button is enabled only after a valid year, and only as far as
      ' supPermiteExclusao allows.
      sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
    Else
      ' If focus moved to the button bar with an empty year, the handler returns silently so that
      ' buttons such as Limpa still work without a warning first.
      If (Me.ActiveControl6 Is sbbButtonBar) Then
        Exit Sub
      End If
      sbbButtonBar.ButtonEnabled("Exclui") = False
      supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
      supVoltaCampo(mskAno)
    End If

  Catch ex As Exception

    supTrataErro(Err, Nothing)

  End Try

End Sub
'------------------------------------
' Rotina......: mskcdTipoCalculo_Leave
'------------------------------------
Private Sub mskcdTipoCalculo_Leave() Handles mskCdTipoCalculo.Leave

    Try

      If Not supValidaCampo(mskCdTipoCalculo) Then Exit Sub

      mskCdTipoCalculo.Description = BuscaDescricao("TipoCalculo", mskCdTipoCalculo.Text, "cdTipoCalculo", "dsTipoCalculo", "")

      If Val(mskCdTipoCalculo.Text) = 0 Then
        mskCdTipoCalculo.Text = "0"
        mskCdTipoCalculo.Description = "Todos"
      End If

      If mskCdTipoCalculo.Description = "" Then
        supSMsgBox("Tipo de Cálculo não cadastrado.", vbExclamation)
        supVoltaCampo(mskCdTipoCalculo)
      End If

    Catch ex As Exception

      supTrataErro(Err, Nothing)

    End Try

End Sub
'------------------------------------
' Rotina......: mskMes_Leave
'------------------------------------
Private Sub mskMes_Leave() Handles mskMes.Leave

  Try

    If Not supValidaCampo(mskMes) Then Exit Sub


    ' Blank and 0 skip the range check. Only values above 12 are rejected here.
    If mskMes.Text <> "" And Val(mskMes.Text) <> 0 Then
      If Val(mskMes.Text) > 12 Then
          supSMsgBox("Mês não pode ser maior que 12 (" & mskMes.Text & ").", vbExclamation)
          supVoltaCampo(mskMes)
          Exit Sub
      End If
    End If

    ' A blank month is stored as "0", so later checks treat it the same as all months.
    If Val(mskMes.Text) = 0 Then
      mskMes.Text = "0"
      mskMes.Description = "Todos"
    Else
      mskMes.Description = MesExtenso(mskMes.Text)
    End If


    If (Format6(mskAno.Text & "/" & Format6(mskMes.Text, "00", 0, 0), "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0)) Then
        mskCdTipoCalculo.Text = "0"
        mskCdTipoCalculo.Description = "Todos"
        mskCdTipoCalculo.Enabled = False
    Else
        mskCdTipoCalculo.Enabled = True
        mskCdTipoCalculo.Text = ""
        mskCdTipoCalculo.Description = ""

        supVoltaCampo(mskCdTipoCalculo)
    End If


  Catch ex As Exception

    supTrataErro(Err, Nothing)

  End Try

End Sub
End Class
