' Moves the postings of a chosen source verba in FichaFinanceira, within a selected competence
' period, to the destination verba set up for each employment bond (vínculo). Leaving the verba
' field checks it and fills LocVinculo, which the virtual grid reads through Fetch. The selection
' dialog fills dadosSelecaoFuncionario with the employee filter and the period. sbbButtonBar_Grava
' then works inside one transaction: it copies matching employees into a temporary work table,
' then reports conflicts and candidates per vínculo. It can also rewrite the postings and move the
' NBCASP and blocking dates forward. Grava stays disabled until mskCdVerba_Leave succeeds, and
' Limpa_form disables it again.
Imports SULibrary
Imports VBLibrary

Public Class clrAcerto13slr
Inherits SULibrary.SUControlador


''' <summary>
''' Employee filter and competence period shared with the selection dialog; dtDe and dtAte bound
''' every FichaFinanceira query in Grava.
''' </summary>
Private dadosSelecaoFuncionario As New Seleciona

''' <summary>
''' One row per vínculo, starting at index 1, with index 0 unused so array index equals grid row.
''' campo1 holds "NN-description" of the vínculo, campo2 holds "NNNN-description" of the destination
''' verba, and campo3 holds the destination verba's category; Grava slices the codes back out with
''' Mid.
''' </summary>
Private LocVinculo() As typQualquer
''' <summary>
''' Loop index of the vínculo pass in Grava, kept at class level.
''' </summary>
Private locContador As Int16
''' <summary>
''' True only while Form_Load runs Limpa_form, so that clearing the form does not try to move focus
''' before the form is ready.
''' </summary>
Dim glfPrimeiraVez As Boolean

Public WithEvents chkAtualiza As SUControls.ISUCheckBox
Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
Public WithEvents mskCdVerba As SUControls.ISUMask
Public WithEvents trgVinculo As SUControls.ISUGrid
Public WithEvents lblPeriodo As SUControls.ISULabel


''' <summary>
''' Hands the form to the SUControlador base, which the helper calls and the Form reference used
''' throughout rely on.
''' </summary>
Public Sub New(ByVal parForm As SUControls.ISUForm)
    MyBase.New(parForm)
End Sub

Public Sub chkAtualiza_Leave()
    Try
        ' Runs the shared field validation when the update checkbox loses focus.
        Call SULibrary.modSULIB.supValidaCampo(chkAtualiza)
    Catch ex As Exception
        Call supTrataErro(Err(), Nothing)
    End Try
End Sub

Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
    Try
        ' Toolbar buttons without their own handler arrive here by name; only "Seleciona" is acted
        ' on, and other names are ignored.
        Select Case parEvento
            Case "Seleciona"
                Call cmdSeleciona_Click()
        End Select
    Catch ex As Exception
        ' Unlike the other handlers, errors here are shown as a translated message box instead of
        ' going through supTrataErro.
        Call supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
    End Try
End Sub
Public Sub mskcdVerba_ButtonClick()
    Try
        VB6Methods.DoEvents6()
        ' Opens the Verba lookup, which leaves the chosen code in glbItemSelect, or an empty value
        ' if nothing was chosen.
        Call ConsultaTabela("Verba", "")
        If glbItemSelect <> "" Then
            mskCdVerba.Text = glbItemSelect
            ' Resets the shared selection so a later lookup check does not reuse this code.
            glbItemSelect = VB6VariantMethods.Null6
            ' Tabbing out fires mskCdVerba_Leave, which validates the code and loads the vínculo
            ' grid.
            Call modRotinas.SendKeys("{TAB}", False)
        End If
        Call supVoltaCampo(mskCdVerba)
    Catch ex As Exception
        Call supTrataErro(Err(), Nothing)
    End Try
End Sub
Public Sub sbbButtonBar_Grava()
    Dim WorkDetalhes As String                      'Banco de dados temporario contendo os dados a Imprimir
    Dim LinhaImpressao As String                    'Variavel Usada para montagem de Relatorios
    Dim WorkCompetencia As String
    Dim FimProcesso As String                       'Data para Fim de Processo
    Dim FoiImp2 As Boolean
    Dim locFoiRetroativo As Boolean
    Dim locHistorico As clsHistorico

    On Error GoTo Trata_Erro

    ' An upper bound of 0 means only the unused slot exists, so no verba has been validated and
    ' loaded yet.
    If VB6ArrayMethods.UBound6(LocVinculo, 1) = 0 Then
        Call supSMsgBox("Selecione a Verba.", vbExclamation)
        Call supVoltaCampo(trgVinculo)
        Exit Sub
    End If

    glbParametro = ""
    ' Turns the filter option into a readable label for the confirmation prompt; an unknown option
    ' leaves the label empty.
    Select Case dadosSelecaoFuncionario.inOpcaoFiltragem.Value
        Case "T"
            glbParametro = "Todos"
        Case "O"
            glbParametro = "Lotação"
        Case "I"
            glbParametro = "Indicador Funcional"
        Case "M"
            glbParametro = "Matrícula"
    End Select

    glbParametro1 = ""
    If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoVinculo, 1) > 0 Then
        glbParametro1 = glbParametro1 & " + Vínculo"
    End If
    If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 Then
        glbParametro1 = glbParametro1 & " + Cargo"
    End If
    If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargoGrupo, 1) > 0 Then
        glbParametro1 = glbParametro1 & " + Grupo Cargo"
    End If

    ' With no base label the suffix would start with " + ", so Mid from position 4 drops it.
    ' Example: " + Vínculo + Cargo" becomes "Vínculo + Cargo".
    If glbParametro = "" Then
        glbParametro1 = Mid(glbParametro1, 4)
    End If
    glbParametro = glbParametro & glbParametro1

    If supFMsgBox("Selecionado " & glbParametro & ". Confirma?", vbQuestion + vbYesNo, 0) <> vbYes Then
        Exit Sub
    End If

    VB6Methods.DoEvents6()

    LinhaImpressao = Space(132) 'Variável Utilizada para montagem de uma linha de relatorio

    ' The category lookup's result is not kept here.
    Call Procuraverba(mskCdVerba.Text, "C")

    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
    ' Exits before any transaction starts, so nothing needs undoing when permission is denied.
    If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
        Exit Sub
    End If

    Call supBeginTrans()

    ' The temporary table name comes from the seconds since midnight, padded to six digits. For
    ' example, 45296 gives "Work045296".
    WorkDetalhes = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

    ' Builds the work table of employee contracts that have the source verba in the period,
    ' narrowed further by the filter clause that funSQLSelecao appends. Dates use the month-first
    ' #...# literal form this SQL dialect expects.
    glbSQL = ""
    glbSQL = glbSQL & " Select Funcionario.cdMatricula,Funcionario.sqContrato,cdVinculoEmpregaticio "
    glbSQL = glbSQL & " Into " & WorkDetalhes
    glbSQL = glbSQL & " from Funcionario"
    glbSQL = glbSQL & " where exists(Select cdMatricula from FichaFinanceira "
    glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = Funcionario.cdMatricula "
    glbSQL = glbSQL & " and FichaFinanceira.sqContrato = Funcionario.sqContrato "
    glbSQL = glbSQL & " and dtCompetencia between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
    glbSQL = glbSQL & " and cdVerba =" & Val(mskCdVerba.Text) & ")"
    glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        Exit Sub
    End If

    WorkCompetencia = ""
    FimProcesso = ""

    locHistorico = New clsHistorico
    ' Reads the current NBCASP reference date, used both for the retroactive check and for the
    ' final date update.
    WorkCompetencia = locHistorico.NBCASPData_Leitura()
    locFoiRetroativo = False

    For locContador = 1 To VB6ArrayMethods.UBound6(LocVinculo, 1)
        ' The retroactive check runs only when updating, and stops once any vínculo pass has found
        ' a case, so the user is asked at most once.
        If Not locFoiRetroativo And chkAtualiza.Value Then
            glbSQL = "Select top 1 * from FichaFinanceira"
            glbSQL = glbSQL & " INNER JOIN " & WorkDetalhes
            glbSQL = glbSQL & " ON ( FichaFinanceira.cdMatricula = " & WorkDetalhes & ".cdMatricula  "
            glbSQL = glbSQL & " and   FichaFinanceira.sqContrato = " & WorkDetalhes & ".sqContrato )"
            glbSQL = glbSQL & " WHERE  FichaFinanceira.dtCompetencia between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "# "
            ' Any source-verba posting on or after the NBCASP date marks the run as retroactive.
            glbSQL = glbSQL & " AND FichaFinanceira.dtCompetencia >= #" & VB6Methods.Format6(WorkCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and   FichaFinanceira.cdVerba =" & Val(mskCdVerba.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Exit Sub
            End If
            If Not glbSnapShot.EOF Then
                locFoiRetroativo = True
                If supFMsgBox("Existe Ficha Financeira com Data maior ou igual à data NBCASP, e nesta situação ao final do processo a data de Bloqueio de Manutenção e Data de referência à NBCASP serão atualizadas com a data de referência da folha. Deseja continuar?", vbYesNo, vbNo) = vbNo Then
                    ' When the user declines, the run stops through FimRotina, which marks the
                    ' report as cancelled and clears the form.
                    locHistorico = Nothing
                    locFoiRetroativo = False
                    GoTo FimRotina
                End If
            End If
        End If

        ' The report is opened on the first vínculo pass only; if it cannot start, the transaction
        ' is rolled back before leaving.
        If Not FoiImp2 Then
            FoiImp2 = True
            If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@><@Atualização Verba Adto Décimo Terceiro@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then
                Call supRollBack()
                GoTo FimRotina
            End If
        End If
        '********************************************************************************************************************************************************
        '* SELECT 1
        '********************************************************************************************************************************************************
        glbSQL = "Select distinct FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato, dtCompetencia from FichaFinanceira," & WorkDetalhes
        glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = " & WorkDetalhes & ".cdMatricula  "
        glbSQL = glbSQL & " and   FichaFinanceira.sqContrato = " & WorkDetalhes & ".sqContrato "
        glbSQL = glbSQL & " and   dtCompetencia between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and   cdVerba =" & Val(mskCdVerba.Text)
        glbSQL = glbSQL & " and   cdVinculoEmpregaticio =" & Mid(LocVinculo(locContador).campo1, 1, 2)
        glbSQL = glbSQL & " and   exists(Select cdMatricula from FichaFinanceira as F1"
        glbSQL = glbSQL & " where F1.cdMatricula = " & WorkDetalhes & ".cdMatricula  "
        glbSQL = glbSQL & " and   F1.sqContrato = " & WorkDetalhes & ".sqContrato "
        glbSQL = glbSQL & " and   F1.dtCompetencia = FichaFinanceira.dtCompetencia"
        ' The first four characters of campo2 are the destination verba code, as written with the
        ' "0000" format in mskCdVerba_Leave.
        glbSQL = glbSQL & " and   F1.cdVerba = " & Mid(LocVinculo(locContador).campo2, 1, 4) & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Exit Sub
        End If

        Do While Not glbSnapShot.EOF
            Call supMontaLinha(LinhaImpressao, CStr(VB6Methods.Format6(glbSnapShot!cdMatricula.Value, "######-#", 0, 0) & "/" & glbSnapShot!Sqcontrato.Value & " Compet.:" & glbSnapShot!DtCompetencia.Value & " Verba já Existe na Ficha Fin. do Mês"), 80, "E", 1)
            Call supImprimeLinha(LinhaImpressao, "")

            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        '********************************************************************************************************************************************************
        '* SELECT 2
        '********************************************************************************************************************************************************
        glbSQL = "Select distinct FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato, dtCompetencia, tpCalculo from FichaFinanceira," & WorkDetalhes
        glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = " & WorkDetalhes & ".cdMatricula  "
        glbSQL = glbSQL & " and   FichaFinanceira.sqContrato = " & WorkDetalhes & ".sqContrato "
        glbSQL = glbSQL & " and   dtCompetencia between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and   cdVerba =" & Val(mskCdVerba.Text)
        glbSQL = glbSQL & " and   cdVinculoEmpregaticio =" & Mid(LocVinculo(locContador).campo1, 1, 2)
        glbSQL = glbSQL & " and   not exists(Select cdMatricula from FichaFinanceira as F1"
        glbSQL = glbSQL & " where F1.cdMatricula = " & WorkDetalhes & ".cdMatricula  "
        glbSQL = glbSQL & " and   F1.sqContrato = " & WorkDetalhes & ".sqContrato "
        glbSQL = glbSQL & " and   F1.dtCompetencia = FichaFinanceira.dtCompetencia"
        glbSQL = glbSQL & " and   F1.cdVerba = " & Mid(LocVinculo(locContador).campo2, 1, 4) & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Exit Sub
        End If

        Do Until glbSnapShot.EOF
            Call supMontaLinha(LinhaImpressao, CStr(VB6Methods.Format6(glbSnapShot!cdMatricula.Value, "######-#", 0, 0) & "/" & glbSnapShot!Sqcontrato.Value & " Compet.:" & glbSnapShot!DtCompetencia.Value & " Tp.Calc. =" & glbSnapShot!tpCalculo.Value), 80, "E", 1)
            Call supImprimeLinha(LinhaImpressao, "")

            ' Without the update checkbox the run is a report only, and FimProcesso stays empty.
            If chkAtualiza.Value Then
                glbSQL = "UPDATE FichaFinanceira "
                glbSQL = glbSQL & " set cdVerba = " & Mid(LocVinculo(locContador).campo2, 1, 4)
                ' A destination of category "V" marks the rows with inRetificacao 'C', and any
                ' other category marks them 'B'. mskCdVerba_Leave only admits "P" or "V" here.
                If LocVinculo(locContador).campo3 = "V" Then
                    glbSQL = glbSQL & ", inRetificacao = 'C'"
                Else
                    glbSQL = glbSQL & ", inRetificacao = 'B'"
                End If
                glbSQL = glbSQL & " FROM FichaFinanceira "
                ' The update covers every source-verba row of the contract in the whole period,
                ' not just the competence of the current row.
                glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = " & glbSnapShot!cdMatricula.Value
                glbSQL = glbSQL & " and   FichaFinanceira.sqContrato = " & glbSnapShot!Sqcontrato.Value
                glbSQL = glbSQL & " and dtCompetencia between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and cdVerba =" & Val(mskCdVerba.Text)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    GoTo Trata_Erro
                End If
                ' The YYYYMM strings sort chronologically, so FimProcesso ends as the latest
                ' competence that was updated.
                If VB6Methods.Format6(glbSnapShot!DtCompetencia.Value, "YYYYMM", 0, 0) > VB6Methods.Format6(FimProcesso, "YYYYMM", 0, 0) Then
                    FimProcesso = VB6Methods.Format6(glbSnapShot!DtCompetencia.Value, "dd/mm/yyyy", 0, 0)
                End If
            End If

            glbSnapShot.MoveNext()
        Loop
    Next
    ' Dates move only when rows were updated, the user accepted the retroactive warning, and the
    ' latest updated competence is not before the NBCASP date.
    If VB6Methods.Format6(WorkCompetencia, "YYYYMM", 0, 0) <= VB6Methods.Format6(FimProcesso, "YYYYMM", 0, 0) And chkAtualiza.Value And locFoiRetroativo Then
        ' The new NBCASP and blocking date is one month after the latest updated competence. For
        ' example, a competence on the first of a month gives the first of the next month.
        FimProcesso = VB6VariantMethods.DateAdd6("M", 1, VB6Methods.Format6(FimProcesso, "dd/mm/yyyy", 0, 0))
        If Not locHistorico.NBCASPData_Grava(FimProcesso) Then
            Exit Sub
        End If
        If Not locHistorico.DataBloqueio_Grava(FimProcesso) Then
            Exit Sub
        End If
    End If

    ' The work table is dropped inside the transaction, before the commit.
    glbSQL = "Drop Table " & WorkDetalhes
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        Exit Sub
    End If

    Call supCommitTrans()

    Call supLimpaForm(Form)

    Call supSMsgBox("Fim do Processo de Atualização.", vbExclamation)

    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    ' The report is closed after the commit and the completion message.
    Call supFinalizaRelatorio(Nothing)

    Call supLimpaForm(Form)

    Exit Sub

FimRotina:
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    glbRelatorioCancelado = True
    Call supLimpaForm(Form)
    Exit Sub

Trata_Erro:
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Select Case supVerificaErro(Err())
        Case 1
            ' supVerificaErro decides the outcome: 1 retries the failing statement and 2 clears
            ' the form. Any other result just leaves the routine.
            Resume
        Case 2
            Call supLimpaForm(Form)
    End Select
End Sub

Public Sub sbbButtonBar_Limpa()
    Try
        Call Limpa_form()
    Catch ex As Exception
        Call supTrataErro(Err(), Nothing)
    End Try
End Sub


Private Sub cmdSeleciona_Click()
    Try
        ' Sets up the selection dialog to exclude dismissed employees, show the cedência, function
        ' and from/to period options, and hide the other screens.
        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
        dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
        clrSeleciona.Show(dadosSelecaoFuncionario)

        ' The caption is refreshed from whatever period the dialog left in
        ' dadosSelecaoFuncionario.
        lblPeriodo.Caption = "Competência de: " & dadosSelecaoFuncionario.dtDe & " até " & dadosSelecaoFuncionario.dtAte
    Catch ex As Exception
        Call supTrataErro(Err(), Nothing)
    End Try
End Sub


Private Sub excluilinha()
    Dim LocLp As Int16

    ' Row 0 is the unused slot, so a row index of 0 or less means nothing to delete.
    If trgVinculo.RowIndex <= 0 Then
        Exit Sub
    End If
    ' Shifts campo1 and campo2 of the following rows up one place over the deleted row; campo3 is
    ' not moved.
    For LocLp = trgVinculo.RowIndex + 1 To trgVinculo.Rows
        LocVinculo(LocLp - 1).campo1 = LocVinculo(LocLp).campo1
        LocVinculo(LocLp - 1).campo2 = LocVinculo(LocLp).campo2
    Next

    ReDim Preserve LocVinculo(VB6ArrayMethods.UBound6(LocVinculo, 1) - 1)
    ' If the last row was removed, a blank row is added so the grid keeps one editable line.
    If VB6ArrayMethods.UBound6(LocVinculo, 1) = 0 Then
        Call IncluiNovaLinha()
    Else
        trgVinculo.Rows = VB6ArrayMethods.UBound6(LocVinculo, 1)
        trgVinculo.Refresh(0)
    End If
End Sub

Sub Form_Load()
    Try
        Call supAtribuiPermissaoBotoes(Form)
        Call supCentralizaForm(Form)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glfPrimeiraVez = True

        Call Limpa_form()

        glfPrimeiraVez = False

        ' The default period is the reference month. When glbDtRef is the first of a month, dtAte
        ' becomes the last day of that month, because one month is added and one day taken away.
        dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
        dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)

        ' Leaves only the unused slot, so Grava refuses to run until a verba is loaded.
        ReDim LocVinculo(0)

        dadosSelecaoFuncionario.inOrganogramaQuebra = -1

        lblPeriodo.Caption = "Competência de: " & dadosSelecaoFuncionario.dtDe & " até " & dadosSelecaoFuncionario.dtAte

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Catch ex As Exception
        Call supTrataErro(Err(), Nothing)
    End Try
End Sub

Private Sub IncluiNovaLinha()
    ' Grows the array by one empty entry and makes the grid row count match the new upper bound.
    ReDim Preserve LocVinculo(VB6ArrayMethods.UBound6(LocVinculo, 1) + 1)

    trgVinculo.Rows = VB6ArrayMethods.UBound6(LocVinculo, 1)
    trgVinculo.Refresh(0)
End Sub

Private Sub Limpa_form()
    Try
        mskCdVerba.Clear()

        ReDim LocVinculo(0)
        trgVinculo.Clear()
        ' The grid row count follows the array's upper bound, so the emptied array shows zero
        ' rows.
        trgVinculo.Rows = VB6ArrayMethods.UBound6(LocVinculo, 1)
        ' Grava stays disabled until mskCdVerba_Leave accepts a verba.
        sbbButtonBar.Buttons("Grava").Enabled = False
        chkAtualiza.Value = 0

        If Not glfPrimeiraVez Then
            Call supVoltaCampo(mskCdVerba)
            glfPrimeiraVez = False
        End If
    Catch ex As Exception
        Call supTrataErro(Err(), Nothing)
    End Try
End Sub

Public Sub mskCdVerba_Leave()
    Dim rsRotinaExecutada As DAORecordset = Nothing    'Objeto Tipo Recordset
    Dim rsTemp As DAORecordset = Nothing               'Objeto Tipo Recordset
    Try
        ' Empty or invalid input leaves quietly, without loading the grid.
        If Not supValidaCampo(mskCdVerba) Then
            Exit Sub
        End If
        If Not supCampoPreenchido(mskCdVerba) Then
            Exit Sub
        End If

        If Not supValidaCampo(mskCdVerba) Then
            Exit Sub
        End If
        If Not supCampoPreenchido(mskCdVerba) Then
            Exit Sub
        End If

        glbSQL = "Select * from Verba where "
        glbSQL = glbSQL & " CdVerba = " & Val(mskCdVerba.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsRotinaExecutada) Then
            Exit Sub
        End If

        If rsRotinaExecutada.EOF Then
            Call supSMsgBox("Verba inexistente.", vbExclamation)
            rsRotinaExecutada.Close()

            Call supVoltaCampo(mskCdVerba)
            Exit Sub
        End If

        '***********************
        If rsRotinaExecutada!TpCategoria.Value <> "P" Then
            Call supSMsgBox("Verba Origem deverá ser Provento.", vbExclamation)
            rsRotinaExecutada.Close()

            Call supVoltaCampo(mskCdVerba)
            Exit Sub
        End If


        glbSQL = "Select * from VinculoEmpregaticioVerba"
        ' The source verba has to appear as a destination in at least one vínculo mapping,
        ' otherwise the process is refused.
        glbSQL = glbSQL & " where cdVerbaDestino = " & Val(mskCdVerba.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsTemp) Then
            Exit Sub
        End If

        If rsTemp.EOF Then
            Call supSMsgBox("A verba selecionada não está parametrizada para nenhum Vínculo Empregatício. Processo cancelado.", vbInformation)
            rsTemp.Close()
            Call supVoltaCampo(mskCdVerba)
            Exit Sub
        End If
        rsTemp.Close()

        ' Grava is enabled at this point, before the vínculo list below is built, so it stays
        ' enabled if that build stops partway.
        sbbButtonBar.Buttons("Grava").Enabled = True

        mskCdVerba.Description = rsRotinaExecutada!DsAbreviada.Value
        rsRotinaExecutada.Close()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Rebuilds the vínculo list from scratch each time the field is left.
        ReDim LocVinculo(0)

        glbSQL = "Select * from VinculoEmpregaticio"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsRotinaExecutada) Then
            Exit Sub
        End If

        While Not rsRotinaExecutada.EOF
            ReDim Preserve LocVinculo(VB6ArrayMethods.UBound6(LocVinculo, 1) + 1)
            LocVinculo(VB6ArrayMethods.UBound6(LocVinculo, 1)).campo1 = VB6Methods.Format6(rsRotinaExecutada!cdVinculoEmpregaticio.Value, "00", 0, 0) & "-" & rsRotinaExecutada!DsVinculoEmpregaticio.Value

            ' Looks up the mapping for origin code 1136, either generic (vínculo 0) or for this
            ' vínculo. Sorting by vínculo in descending order puts the specific mapping first, so
            ' it wins over the generic one.
            glbSQL = "Select * from VinculoEmpregaticioVerba"
            glbSQL = glbSQL & " where (cdVinculoEmpregaticio = 0 "
            glbSQL = glbSQL & " or cdVinculoEmpregaticio = " & rsRotinaExecutada!cdVinculoEmpregaticio.Value & ")"
            glbSQL = glbSQL & " and cdVerbaOrigem = 1136 order by cdVinculoEmpregaticio Desc"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Exit Sub
            End If
            If Not glbSnapShot.EOF Then
                LocVinculo(VB6ArrayMethods.UBound6(LocVinculo, 1)).campo2 = VB6Methods.Format6(glbSnapShot!cdverbaDestino.Value, "0000", 0, 0)
            End If
            glbSnapShot.Close()
            ' campo2 becomes "NNNN-" plus the abbreviated description. If no mapping was found,
            ' campo2 holds only "-" and a lookup of it.
            LocVinculo(VB6ArrayMethods.UBound6(LocVinculo, 1)).campo2 = LocVinculo(VB6ArrayMethods.UBound6(LocVinculo, 1)).campo2 & "-" & Procuraverba(LocVinculo(VB6ArrayMethods.UBound6(LocVinculo, 1)).campo2, "A")
            LocVinculo(VB6ArrayMethods.UBound6(LocVinculo, 1)).campo3 = Procuraverba(Mid(LocVinculo(VB6ArrayMethods.UBound6(LocVinculo, 1)).campo2, 1, 4), "C")
            ' Each destination has to be a "P" or "V" verba; one bad vínculo stops the whole load
            ' with a message.
            If LocVinculo(VB6ArrayMethods.UBound6(LocVinculo, 1)).campo3 <> "P" And _
               LocVinculo(VB6ArrayMethods.UBound6(LocVinculo, 1)).campo3 <> "V" Then
                Call supSMsgBox("Verba Destino deverá ser Provento ou Vantagem.", vbExclamation)
                rsRotinaExecutada.Close()

                Call supVoltaCampo(mskCdVerba)
                Exit Sub
            End If

            rsRotinaExecutada.MoveNext()
        End While
        rsRotinaExecutada.Close()

        trgVinculo.Rows = VB6ArrayMethods.UBound6(LocVinculo, 1)
        ' Places the cursor on the first real row, since index 0 is never shown.
        trgVinculo.RowIndex = 1
        trgVinculo.Refresh(0)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Catch ex As Exception
        Call supTrataErro(Err(), Nothing)
    End Try
End Sub
Public Sub trgVinculo_CellChange()
    Try
        Call supTGCellChange(trgVinculo)
    Catch ex As Exception
        Call supTrataErro(Err(), Nothing)
    End Try
End Sub


Public Sub trgVinculo_ButtonClick()
    Try
        glbNomeTabela = "Verba"
        ' Fills the shared globals that supConsultaTabela reads to build a Verba lookup with code
        ' and description columns.
        glbCampo = "cdVerba dsVerba"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdVerba"
        glbSQL = "SELECT cdVerba,dsVerba FROM Verba "
        glbSQL = glbSQL & " ORDER BY dsVerba"
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        Call supConsultaTabela("", Nothing)
        If glbItemSelect <> "" Then
            ' Writes the chosen code into the current grid cell.
            Call supTGItemSelect(trgVinculo)
            Call modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If
    Catch ex As Exception
        Call supTrataErro(Err(), Nothing)
    End Try
End Sub


Public Sub trgVinculo_ColumnChange()
    Try
        If VB6ArrayMethods.UBound6(LocVinculo, 1) = 0 Then
            Exit Sub
        End If

        ' Column 3 shows the destination category and is kept out of reach by moving the cursor
        ' back to column 2.
        If trgVinculo.ColumnIndex = 3 Then

            trgVinculo.ColumnIndex = 2
        End If
    Catch ex As Exception
        Call supTrataErro(Err(), Nothing)
    End Try
End Sub
''' <summary>
''' The grid holds no data of its own; each cell is read from LocVinculo, with Row used directly as
''' the array index.
''' </summary>
Public Sub trgVinculo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVinculo.Fetch
    Try
        Select Case col
            Case 1
                Value = Trim(LocVinculo(Row).campo1)
            Case 2
                Value = LocVinculo(Row).campo2
            Case 3
                Value = LocVinculo(Row).campo3
        End Select
    Catch ex As Exception
        Call supTrataErro(Err(), Nothing)
    End Try
End Sub
Public Sub trgVinculo_Enter()
    Try
        Call supTGGotFocus(trgVinculo)
    Catch ex As Exception
        Call supTrataErro(Err(), Nothing)
    End Try
End Sub


Public Sub trgVinculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
    Try
        Select Case supTGKeyDown(trgVinculo, KeyCode, Shift)
            ' A return of 1200 from the key helper opens the same lookup as the grid button.
            Case 1200
                Call trgVinculo_ButtonClick()
        End Select
    Catch ex As Exception
        Call supTrataErro(Err(), Nothing)
    End Try
End Sub
Public Sub trgVinculo_KeyPress(ByRef KeyAscii As Short)
    Try
        Call supTGKeyPress(trgVinculo, KeyAscii)
    Catch ex As Exception
        Call supTrataErro(Err(), Nothing)
    End Try
End Sub


Public Sub trgVinculo_Leave()
    Try
        ' A result of 1 from the focus-loss helper sends focus back to the grid.
        Select Case supTGLostFocus(trgVinculo)
            Case 1
                Call supVoltaCampo(trgVinculo)
        End Select
    Catch ex As Exception
        Call supTrataErro(Err(), Nothing)
    End Try
End Sub

Public Sub trgVinculo_RowChange() Handles trgVinculo.RowChange
    Try
        Call supTGRowChange(trgVinculo)
    Catch ex As Exception
        Call supTrataErro(Err(), Nothing)
    End Try
End Sub

Public Sub trgVinculo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVinculo.CellValidate
    Try
        If Not supValidaCampo(trgVinculo) Then
            Exit Sub
        End If

        Select Case col
            Case 1
                ' Blank text skips the checks and stores the blank; zero clears the destination.
                ' Text that cannot convert to a short makes CShort throw, which the Catch hands to
                ' supTrataErro.
                If Trim(Value) <> "" Then
                    If CShort(Value) <> 0 Then
                        For locLinha As Short = 1 To VB6ArrayMethods.UBound6(LocVinculo, 1)
                            ' Rejects a code that another row already holds in campo1, sending the
                            ' cursor home and cancelling the edit.
                            If LocVinculo(locLinha).campo1 = VB6Methods.Format6(Value, "0", 0, 0) And locLinha <> Row Then
                                Call supSMsgBox("Verba já informada.", vbExclamation)
                                Call modRotinas.SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        ' An empty lookup result means the verba is not registered, so the edit is
                        ' cancelled and campo1 stays unchanged.
                        LocVinculo(Row).campo2 = Procuraverba(CStr(CShort(Value)), "")
                        If LocVinculo(Row).campo2 = "" Then
                            Call supSMsgBox("Verba não cadastrada.", vbExclamation)
                            Call modRotinas.SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        LocVinculo(Row).campo2 = ""
                    End If
                End If
                ' Reached only when the checks pass; campo1 keeps the text as typed.
                LocVinculo(Row).campo1 = Value
            Case 2

        End Select
        trgVinculo.Refresh(0)
    Catch ex As Exception
        Call supTrataErro(Err(), Nothing)
    End Try
End Sub

End Class
