' Reports, and optionally deletes, the financial-ledger (FichaFinanceira) entries for item code
' 1377 and the chosen calculation type over a competence period. Form_Load fills the
' calculation-type combo, sets the selection defaults and creates a temporary table. The Executa
' button event then runs Processa. Processa empties that table and copies each matching ledger row
' of each selected non-retired employee into it. If the delete option is on, it removes the row
' from the ledger just after copying it, and it then prints a report from the temporary table.
' Form_Unload drops the temporary table, so the table lives exactly as long as the form.
Imports SULibrary
Imports VBLibrary

Public Class clrBac0031f
    Inherits SUControlador

    Public WithEvents mskdtCompetenciaAte As SUControls.ISUMask
    Public WithEvents mskdtCompetenciaDe As SUControls.ISUMask
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
    Public WithEvents optExcluir As SUControls.ISUOptionButton
    Public WithEvents cboTpCalculo As SUControls.ISUComboBox
    Public WithEvents optSimular As SUControls.ISUOptionButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Employee selection criteria (filters, date range dtDe/dtAte) filled by the selection form.
    ''' Form_Load sets its defaults; Processa reads it for both the employee query and the ledger
    ''' date range.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Numeric calculation-type code taken from the first two characters of the combo text, such as
    ''' "06-..." giving 6. It is embedded directly in the ledger SELECT and DELETE statements.
    ''' </summary>
    Private locTpCalculo As Short

    Dim x As Short
    Dim LocTabelaVerbas() As typQualquer
    Dim locPeriodo() As typQualquer
    Dim LocDtInicio As String = ""
    Dim LocDtFim As String = ""
    Dim locLinha As String = ""
    ''' <summary>
    ''' Name of the temporary table, "TMP" plus a six-digit time-based suffix, built in Form_Load.
    ''' Every statement in this class that touches the working data uses it, so it must be set
    ''' before CriaTabelaTemp, Processa or DestroiTabelaTemp run.
    ''' </summary>
    Dim LocNomeTabela As String = ""

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Private Sub Processa()

        Dim locFuncionario As DAORecordset
        Dim locFichaFinanceira As DAORecordset
        Dim locTabeladeTrabalho As DAORecordset
        Dim locContador As System.Object = 0

        Call subBuscaDtNbcasp()

        ' The date fields are validated before any data is touched. A start or end year after the
        ' NBCASP year is rejected, and so is an end month that is not strictly earlier than the
        ' NBCASP month, because the comparison is ">=" on "yyyymm" strings. For example, with
        ' NBCASP 03/2015 an end of 03/2015 gives "201503" >= "201503" and is refused, while
        ' 02/2015 passes.
        If Year(CDate(mskdtCompetenciaDe.FormattedText)) > Year(GlbDtNBCASP) Or Year(CDate(mskdtCompetenciaAte.FormattedText)) > Year(GlbDtNBCASP) Then
            Call supSMsgBox("Período deve ser menor ou igual a data da NBCASP (" & VB6Methods.Format6(GlbDtNBCASP, "mm/yyyy") & ").", vbExclamation)
            Call supLimpaForm(Me.Form)
            Exit Sub
        ElseIf VB6Methods.Format6(mskdtCompetenciaAte.FormattedText, "yyyymm") >= VB6Methods.Format6(GlbDtNBCASP, "yyyymm") Then
            Call supSMsgBox("Período deve ser menor ou igual a data da NBCASP (" & VB6Methods.Format6(GlbDtNBCASP, "mm/yyyy") & ").", vbExclamation)
            Call supLimpaForm(Me.Form)
            Exit Sub
        End If

        pnlAviso.Visible = True
        cmdCancelaProcesso.Visible = True
        ' The temporary table is cleared at the start of each run, so the report shows only this
        ' run's rows even though the table persists for the whole life of the form.
        glbSQL = "Delete * From " & LocNomeTabela
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then : Exit Sub : End If

        Dim locTabelaRaiz As Object = "Funcionario"
        ' A separate work table of employees is built only when the selection's end month differs
        ' from the reference month or a cedência/função filter is active, and the filter option is
        ' not "T". Otherwise the query reads Funcionario directly.
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> VB6Methods.Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" Then
                locTabelaRaiz = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")
                Call subTabWorkFuncionarioCriacao(locTabelaRaiz, dadosSelecaoFuncionario, False, False, False)
            End If
        End If

        glbSQL = "Select cdMatricula,sqContrato,nmFuncionario,cdFilial"
        glbSQL = glbSQL & " from Funcionario, Pessoa"
        glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
        glbSQL = glbSQL & " and dtAposentadoria is null"
        glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        glbSQL = glbSQL & " order by cdmatricula,sqcontrato"

        ' When a work table was built, its name replaces the Funcionario reference in the
        ' assembled SQL.
        If locTabelaRaiz <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaRaiz, glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locFuncionario) Then : Exit Sub : End If

        Do While locFuncionario.EOF = False
            locContador = locContador + 1
            ' Progress text such as "Aguarde Processando(3 de 120)". DoEvents6 lets the cancel
            ' button and repaint be handled while the loop runs.
            pnlAviso.Caption = "Aguarde Processando(" & locContador & " de " & locFuncionario.RecordCount & ")"
            pnlAviso.Refresh()
            VB6Methods.DoEvents6()

            'Carrega as verbas da Tabela de trabalho
            glbSQL = "SELECT * FROM FichaFinanceira"
            glbSQL = glbSQL & " WHERE (FichaFinanceira.cdMatricula = " & locFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " AND FichaFinanceira.sqContrato = " & locFuncionario("sqContrato").Value & ")"
            ' The ledger range comes from the selection object's dtDe/dtAte and not from the
            ' masked fields. The fields were validated above and are overwritten with these dates
            ' after the loop.
            glbSQL = glbSQL & " AND FichaFinanceira.dtCompetencia between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " AND FichaFinanceira.cdVerba = 1377"
            glbSQL = glbSQL & " and FichaFinanceira.tpCalculo = " & locTpCalculo
            glbSQL = glbSQL & " order by dtCompetencia,cdVerba"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locFichaFinanceira) Then : Exit Sub : End If

            Do While locFichaFinanceira.EOF = False

                ' Each matching ledger row is copied into the temporary table before any deletion.
                ' As a result, a run in delete mode still reports every entry it removed.
                glbSQL = "INSERT INTO " & LocNomeTabela & " ("
                glbSQL = glbSQL & "cdMatricula, "
                glbSQL = glbSQL & "sqContrato, "
                glbSQL = glbSQL & "dtCompetencia, "
                glbSQL = glbSQL & "vlMensal "
                glbSQL = glbSQL & ")"
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & locFichaFinanceira("cdMatricula").Value
                glbSQL = glbSQL & ", " & locFichaFinanceira("sqContrato").Value
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(locFichaFinanceira("DtCompetencia").Value, "mm/dd/yyyy") & "# "
                ' The value is converted to a US-style number string so that the decimal separator
                ' is valid in the SQL literal.
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locFichaFinanceira("VlMensal").Value)
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then : Exit Sub : End If

                ' Delete mode only: the same ledger row is removed by matching registration,
                ' contract, exact competence date, item code 1377 and calculation type. Simulation
                ' mode leaves the ledger unchanged and only fills the temporary table.
                If optExcluir.Value = True Then
                    glbSQL = "DELETE FROM FichaFinanceira"
                    glbSQL = glbSQL & " WHERE (FichaFinanceira.cdMatricula = " & locFichaFinanceira("cdMatricula").Value
                    glbSQL = glbSQL & " AND FichaFinanceira.sqContrato = " & locFichaFinanceira("sqContrato").Value & ")"
                    glbSQL = glbSQL & " AND FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(locFichaFinanceira("DtCompetencia").Value, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " AND FichaFinanceira.cdVerba = 1377"
                    glbSQL = glbSQL & " and FichaFinanceira.tpCalculo = " & locTpCalculo

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then : Exit Sub : End If
                End If

                locFichaFinanceira.MoveNext()

            Loop

            locFichaFinanceira.Close()

            locFuncionario.MoveNext()

        Loop

        locFuncionario.Close()

        ' Shows the period actually processed, as mm/yyyy, in the two date fields.
        Me.mskdtCompetenciaDe.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy")
        Me.mskdtCompetenciaAte.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy")

        glbSQL = "SELECT * FROM " & LocNomeTabela
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locTabeladeTrabalho) Then : Exit Sub : End If

        ' An empty temporary table means no employee had a matching entry. The user is warned and
        ' no report is started.
        If locTabeladeTrabalho.EOF Then
            Call supSMsgBox("Não existe dados para geração!", vbExclamation)
            Exit Sub
        End If

        ' The report is opened with width code 179 and header segments delimited by <@ ... @>:
        ' company name, title, reference month and column captions. If it cannot be opened, the
        ' cursor is restored and the run stops.
        If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & _
                                         "<@Verba 1377 - Lançamento indevido.@>" & _
                                         "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy") & "@>" & _
                                         "<@Matrícula  Contr.   Competência      Valor  @>") = False Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Dim locSep As String = VB6Methods.String6(132, "-")
        Call supImprimeLinha(locSep, "")
        'Cabecalho
        Call supImprimeLinha(locLinha, "")

        'Trata o parametro do tipo periodo do primeiro cabeçalho, o segundo deverá ser tratado nas linhas de impressão
        Call supTrataParametrosRelatorio("<SR>")
        locLinha = Space(132)


        Do While locTabeladeTrabalho.EOF = False

            ' Fixed-column layout on a 132-character line. The arguments after each value are
            ' field width, alignment (E for left, D for right) and start column: registration at
            ' column 1, contract at 13, competence at 22 and value at 34.
            Call supMontaLinha(locLinha, VB6Methods.Format6(locTabeladeTrabalho("cdMatricula").Value, "######-#"), 8, "E", 1)
            Call supMontaLinha(locLinha, VB6Methods.Format6(locTabeladeTrabalho("sqContrato").Value, "##"), 2, "E", 13)
            Call supMontaLinha(locLinha, VB6Methods.Format6(locTabeladeTrabalho("DtCompetencia").Value, "dd/mm/yyyy"), 10, "E", 22)
            Call supMontaLinha(locLinha, locTabeladeTrabalho("VlMensal").Value, 10, "D", 34)

            Call supImprimeLinha(locLinha, "")

            locTabeladeTrabalho.MoveNext()

        Loop

        Call supFinalizaRelatorio()

    End Sub

    Public Sub DestroiTabelaTemp()
        ' Drop failures are ignored because the result of supCreateRecordset is not acted on.
        glbSQL = "Drop Table " & LocNomeTabela
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

    End Sub

    ''' <summary>
    ''' Returns -1 (Visual Basic True) when no exception occurs and 0 when one is thrown. A False
    ''' return from supCreateRecordset itself still yields -1. Form_Load tests the result with Not,
    ''' so 0 aborts the rest of the load.
    ''' </summary>
    Public Function CriaTabelaTemp() As Short

        Dim ExecutouComSucesso As Short
        ExecutouComSucesso = -1

        Try
            'Cria tabela temporária para conter os registros selecionados
            Dim locSQL As String
            locSQL = "CREATE TABLE " & LocNomeTabela & " ("
            locSQL = locSQL & "cdMatricula INT  NULL,"
            locSQL = locSQL & "sqContrato INT  NULL,"
            locSQL = locSQL & "dtCompetencia DATETIME NULL,"
            locSQL = locSQL & "vlMensal DOUBLE NULL"
            locSQL = locSQL & ")"

            If supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
                ' On platform 1 the work database's table definitions are refreshed so that the
                ' new table is visible through TableDefs.
                If glbPlataforma = 1 Then
                    glbDatabaseWork.TableDefs.Refresh()
                End If
            End If
        Catch exceptionObject As System.Exception
            ExecutouComSucesso = 0
        End Try

        Return ExecutouComSucesso
    End Function


    Private Sub Executa()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' glbBotaoCancela is set before processing starts, and glbRelatorioCancelado is left as it
        ' is.
        glbBotaoCancela = -1

        ' The calculation type is read again here so a run uses the current combo text even if the
        ' Leave event did not fire.
        Me.locTpCalculo = Mid(cboTpCalculo.Text, 1, 2)

        Call Processa()

        ' Runs after Processa returns, including its early exits, so the progress panel and cancel
        ' button are always hidden again.
        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        pnlAviso.Visible = False

        Select Case supVerificaErro(Err)

            Case 1

                Resume

            Case 2

                Call supLimpaForm(Me.Form)

                VB6FileMethods.FileClose6(1)

        End Select

    End Sub


    Public Sub cboTpCalculo_Leave()

        Try

            If Not supValidaCampo(cboTpCalculo) Then Exit Sub

            ' Same two-character parse as in Executa, applied only after the field passes
            ' validation.
            locTpCalculo = Mid(cboTpCalculo.Text, 1, 2)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cmdCancelaProcesso_Click()

        Try

            ' Records the user's answer in the shared glbRelatorioCancelado flag: Yes sets it, No
            ' resets it. This class itself does not read the flag.
            If supFMsgBox("M0001 - Confirma o cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then

                glbRelatorioCancelado = True

            Else

                glbRelatorioCancelado = False

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    Public Sub optExcluir_Leave()

        Try

            If Not supValidaCampo(optExcluir) Then Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub optSimular_Leave()

        Try

            If Not supValidaCampo(Me.optSimular) Then Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            ' Routes the button bar's named events. "Seleciona" opens the employee selection,
            ' "Executa" starts the run, and any other name is ignored.
            Select Case parEvento

                Case Is = "Seleciona"

                    Call cmdSeleciona_Click()

                Case Is = "Executa"

                    Call Executa()

            End Select

        Catch ex As Exception
            ' Unlike the other handlers, errors here are shown as a translated critical message
            ' box.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub


    Public Sub sbbButtonBar_Limpa()

        Try

            ' Clearing the form resets the cancel flag and returns to simulation mode, so a later
            ' run does not delete ledger rows unless the user chooses that option again.
            glbRelatorioCancelado = False
            Me.optSimular.Value = True

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cmdSeleciona_Click()

        Try

            ' After the selection form closes, the date fields are refreshed from the chosen
            ' dtDe/dtAte as mm/yyyy.
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0

            Me.mskdtCompetenciaDe.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy")
            Me.mskdtCompetenciaAte.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy")

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Command1_Click()

        Try

            glbRelatorioCancelado = True

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    Public Sub Form_Load()

        Try

            Call ajustaPropriedadesPadrao(Me.Form)

            'insere os Tipo de Rescisão
            glbSQL = "SELECT * FROM TipoCalculo where cdTipocalculo in (5,6) ORDER BY cdtipoCalculo DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

            If Not glbSnapShot.EOF Then
                glbSnapShot.MoveFirst()
            End If

            Do While Not glbSnapShot.EOF

                cboTpCalculo.AddItem(VB6Methods.Format6(glbSnapShot("cdTipoCalculo").Value, "00") & "-" & glbSnapShot("dsTipoCalculo").Value, -1)
                glbSnapShot.MoveNext()

            Loop

            glbSnapShot.Close()
            ' Selection defaults: dismissed employees are shown and included, cedência and função
            ' filters are hidden, and the from/to date is shown.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inopcaoQuebra = 0

            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0
            ' The default period is the reference month. The start is glbDtRef as dd/mm/yyyy, and
            ' the end is the result of AchaDataValida for day 31 of that month. Both are displayed
            ' as mm/yyyy.
            LocDtInicio = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy")
            LocDtFim = AchaDataValida("31/" & VB6Methods.Format6(LocDtInicio, "mm/yyyy"))

            cboTpCalculo.ListIndex = 0
            optSimular.Value = True
            Me.mskdtCompetenciaDe.Text = VB6Methods.Format6(VB6Methods.CDate6(LocDtInicio), "mm/yyyy")
            Me.mskdtCompetenciaAte.Text = VB6Methods.Format6(VB6Methods.CDate6(LocDtFim), "mm/yyyy")

            ' The suffix is the time value formatted to six digits, so forms opened at different
            ' times get different table names.
            LocNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")

            'Cria a Tabela Temporária para imprimir o Relatorio posteriormente
            If Not CriaTabelaTemp() Then Exit Sub

            Call supTornaLabelTransparente(Me.Form)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        ' Progress resources are released and the temporary table is dropped when the form closes.
        ' Errors are skipped so that unloading always completes.
        Call InstanciaProgressoDestroi()

        Call DestroiTabelaTemp()

    End Sub

End Class
