' Controller behind a form that prints a schedule listing of employees, one or two lines each,
' grouped by branch and by a prefix of the lotação code. The selection dialog fills
' dadosSelecaoFuncionario and glfDtRef, and the form's check boxes add filters for age (against
' 18) and sex. sbbButtonBar_Imprime builds and runs the query, then walks the rows: TrataEscala
' fills the schedule text for each row, ImprimeCabecalho starts a page when the group changes or
' the page is nearly full, and ImprimeRodape pushes the footer to the bottom of the page. The glf
' fields carry this page and group state between the routines, and the recordset fields share the
' open company, branch and lotação data.
Imports Microsoft.VisualBasic
Imports VBLibrary.VBRUN
Imports VBLibrary
Imports System
Imports System.Math
Imports SUControls
Imports SULibrary
Imports GP.Comum
Imports GP.Dominio
Imports GP.DAO

Partial Public Class clrQuadroHorario
    Inherits SUControlador

    ''' <summary>
    ''' Only hands the form to the base controller; all state lives in the fields below.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Selection criteria filled by the Seleciona dialog in cmdSeleciona_Click; its date,
    ''' organograma, level and flag members shape the report query.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Opened in sbbButtonBar_Imprime and read by ImprimeCabecalho for the activity line; closed at
    ''' the end of printing and again, ignoring errors, in Form_Unload.
    ''' </summary>
    Private snpEmpresa As DAORecordset
    ''' <summary>
    ''' After the existence check, holds the lotação rows matching the first report row's local;
    ''' ImprimeCabecalho reads its cdOrganograma and nrNivel to title one column.
    ''' </summary>
    Private SnpPrimario As DAORecordset
    ''' <summary>
    ''' Reopened by each header and footer for the current glfFilial and closed by them before they
    ''' return normally.
    ''' </summary>
    Private snpFilial As DAORecordset
    Private snpEnderecoFilial As DAORecordset
    ''' <summary>
    ''' Set when the branch or the lotação group changes; cleared only after ImprimeCabecalho has
    ''' printed a full header.
    ''' </summary>
    Private glfImprimeCabecalho As Short
    ''' <summary>
    ''' Lines kept free at the page bottom for the footer: 8 plus the wrapped lines of the
    ''' observations.
    ''' </summary>
    Private glfTamanhoRodape As Short
    ''' <summary>
    ''' Schedule texts for the current employee, reset and refilled by TrataEscala before each
    ''' detail line.
    ''' </summary>
    Private glfHorarioDiario As String = ""
    Private glfHorarioSemanal As String = ""
    Private glfDescansoSemanal As String = ""
    Private glfTextoHorarioSemanal As String = ""
    ''' <summary>
    ''' True once a detail line has been printed and the page still needs its footer.
    ''' </summary>
    Private glfImprimeRodape As Short
    ''' <summary>
    ''' Current lotação prefix; a different prefix on the next row starts a new header.
    ''' </summary>
    Private glfLotacao As String = ""
    ''' <summary>
    ''' Current branch code; a different cdFilial on the next row restarts the numbering and the
    ''' header.
    ''' </summary>
    Private glfFilial As Short
    ''' <summary>
    ''' Keeps ImprimeCabecalho from sending a form feed before the very first page.
    ''' </summary>
    Private glfPrimeiraPagina As Short
    ''' <summary>
    ''' Reference date as dd/mm/yyyy; the age filter uses its year and month, and TrataEscala uses
    ''' it to place rest days on weekdays.
    ''' </summary>
    Private glfDtRef As String = ""
    Private Const IdadeMaioridade As Short = 18

    ''' <summary>
    ''' Runs the form's field validation on the adults check box; any error goes to supTrataErro.
    ''' </summary>
    Public Sub chkListarMaiores_Leave()


        On Error GoTo Trata_Erro

        If Not supValidaCampo(chkListarMaiores) Then Exit Sub

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Same validation as chkListarMaiores_Leave, for the minors check box.
    ''' </summary>
    Public Sub chkListarMenores_Leave()


        On Error GoTo Trata_Erro

        If Not supValidaCampo(chkListarMenores) Then Exit Sub

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Routes custom button bar events by name; only "Seleciona" has an action, any other name is
    ''' ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_Click()
            End Select

        Catch

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

            Exit Sub

        End Try

    End Sub

    ''' <summary>
    ''' Opens the branch lookup; ConsultaTabela leaves the chosen code in glbItemSelect, and an
    ''' empty value means nothing was picked.
    ''' </summary>
    Public Sub mskCdFilial_ButtonClick()

        Try

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            Call ConsultaTabela("Filial", "")

            If glbItemSelect <> "" Then
                mskCdFilial.Text = glbItemSelect
                ' Clears the global so a later lookup does not see this selection again.
                glbItemSelect = VB6VariantMethods.Null6
                supVoltaCampo(mskCdFilial)
                ' Returns focus to the field and then tabs out of it, so the code is left through
                ' the field's normal exit path that mskCdFilial_Leave handles.
                Call SendKeys("{TAB}", False)
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Builds the report query from the form and the selection, prints every row with headers and
    ''' footers, and cleans up through FimRelatorioImprime; the Finally block restores the mouse
    ''' pointer on every exit.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim snpRelatorio As DAORecordset
        Dim dsValor As String = ""
        Dim IdLinha As Short
        Dim inTamanho As Short
        Dim inNivelMaior As Short
        Dim LocTabelaWork As Object = Nothing

        Try

            ' Both age boxes unchecked would select nobody, so printing stops and focus goes back.
            If chkListarMenores.Value = CheckBoxConstants.vbUnchecked And chkListarMaiores.Value = CheckBoxConstants.vbUnchecked Then
                supSMsgBox("Selecione pelo menos uma opção (Maiores ou Menores de idade) ", vbExclamation)
                supVoltaCampo(chkListarMenores)
                Exit Sub
            End If

            If chkSexoFeminino.Value = CheckBoxConstants.vbUnchecked And chkSexoMasculino.Value = CheckBoxConstants.vbUnchecked Then
                supSMsgBox("Selecione pelo menos uma opção (Sexo Masculino ou Feminino) ", vbExclamation)
                supVoltaCampo(chkSexoFeminino)
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' With no organograma chosen, the main one is used so the Lotacao join always has a
            ' value.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If
            ' Grouping uses the deeper of the totalization and page-break levels; with levels 2
            ' and 3 it is 3, and inTamanho becomes the length of the lotação code at that level,
            ' used as a prefix length.
            inNivelMaior = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, _
                                dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            inTamanho = 0
            If inNivelMaior > 0 Then
                inTamanho = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, inNivelMaior))
            End If

            ' The real Funcionario table is used unless the chosen month differs from glbDtRef's
            ' month or cedência or função is selected; then a work table is built. Its name comes
            ' from the seconds since midnight, e.g. 45296.7 gives Work045297.
            LocTabelaWork = "Funcionario"
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or _
                dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                LocTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(LocTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            Dim dsSQL As String

            ' The column list; alias x, the lotação prefix, is added only when grouping is active.
            dsSQL = "SELECT Funcionario.CdMatricula, Funcionario.SqContrato, 
                                 Funcionario.CdPessoa, Pessoa.Nmfuncionario, Pessoa.dtNascimento, 
                                 Pessoa.NrCarteiraProf, Pessoa.NrSerieCarteiraProf, 
                                 Funcionario.cdFilial, Funcionario.CdLocal, Lotacao.cdOrganograma, 
                                 Funcionario.CdEscalaTrabalho, Funcionario.CdHorario, Cargo.dsCargo "

            If inNivelMaior > 0 Then
                dsSQL = dsSQL & ", left(Lotacao.cdLotacao, " & inTamanho & ") as x "
            End If

            ' funSQLSelecao supplies the selection clauses for {0}; the lotação rows are limited
            ' to the chosen organograma.
            dsSQL = dsSQL & _
                  String.Format(" FROM Funcionario, Pessoa, Lotacao, Cargo
                        WHERE pessoa.cdPessoa = Funcionario.cdPessoa
                          AND Lotacao.cdLocal = Funcionario.cdLocal
                          AND Cargo.cdCargo   = Funcionario.cdCargo
                          {0}
                          AND Lotacao.cdOrganograma = ", funSQLSelecao(LocTabelaWork, dadosSelecaoFuncionario)) & dadosSelecaoFuncionario.cdOrganograma

            ' A blank or zero branch means all branches, so no filter is added.
            If Val(mskCdFilial.Text) > 0 Then
                dsSQL = dsSQL & " AND (Funcionario.cdFilial = " & CLng(Val(mskCdFilial.Text)) & ")"
            End If

            ' Minors excluded: keep people whose year difference to the reference date is above
            ' 18, or exactly 18 with a birth month not after the reference month. Only months are
            ' compared, not days: birth month 3 against reference month 6 at difference 18 counts
            ' as an adult.
            If chkListarMenores.Value = CheckBoxConstants.vbUnchecked Then
                dsSQL = dsSQL & " AND " & _
                        "(((" & CStr(Year(CDate(glfDtRef))) & " - Year(Pessoa.dtNascimento)) > " & _
                            IdadeMaioridade & ")"
                dsSQL = dsSQL & "  OR " & _
                        " (((" & CStr(Year(CDate(glfDtRef))) & " - Year(Pessoa.dtNascimento)) = " & _
                            IdadeMaioridade & _
                            ") AND (" & _
                            CStr(Month(CDate(glfDtRef))) & " >= month(Pessoa.dtNascimento)))) "
            End If

            ' The mirror filter when adults are excluded: year difference below 18, or exactly 18
            ' with a birth month after the reference month. With both boxes checked neither filter
            ' is added.
            If chkListarMaiores.Value = CheckBoxConstants.vbUnchecked Then
                dsSQL = dsSQL & " AND " & _
                        "(((" & CStr(Year(CDate(glfDtRef))) & " - Year(Pessoa.dtNascimento)) < " & _
                            IdadeMaioridade & ")"
                dsSQL = dsSQL & "  OR " & _
                        " (((" & CStr(Year(CDate(glfDtRef))) & " - Year(Pessoa.dtNascimento)) = " & _
                            IdadeMaioridade & _
                            ") AND (" & _
                            CStr(Month(CDate(glfDtRef))) & " < month(Pessoa.dtNascimento)))) "
            End If

            ' Each unchecked sex box restricts to the other sex; both checked adds no filter.
            If chkSexoFeminino.Value = CheckBoxConstants.vbUnchecked Then
                dsSQL = dsSQL & " AND Pessoa.tpSexo = 'M'"
            End If

            If chkSexoMasculino.Value = CheckBoxConstants.vbUnchecked Then
                dsSQL = dsSQL & " AND Pessoa.tpSexo = 'F'"
            End If

            ' Unless dismissals in the month are wanted, keep those without a rescission date or
            ' with one after dtAte plus one month minus one day, written as an mm/dd/yyyy literal
            ' between # signs. For a dtAte on day 15, the cutoff is day 14 of the next month.
            If Not dadosSelecaoFuncionario.inDemitidosMes Then
                dsSQL = dsSQL & " AND (Funcionario.dtRescisao is null OR " & _
                                     "Funcionario.dtRescisao > " & "#" & VB6Methods.Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
            End If

            ' Rows must come sorted by branch and lotação, since the print loop detects a new
            ' group only by comparing with the previous row.
            dsSQL = dsSQL & " ORDER BY Funcionario.cdFilial, "

            If inNivelMaior > 0 Then
                dsSQL = dsSQL & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & inTamanho & "), "
            End If

            ' "N" sorts by registration number and contract; any other value sorts by name first.
            If dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then
                dsSQL = dsSQL & "Funcionario.cdMatricula, Funcionario.sqContrato "
            Else
                dsSQL = dsSQL & "Pessoa.nmFuncionario, Funcionario.cdMatricula, Funcionario.sqContrato"
            End If

            ' Redirects the table references in the finished SQL to the work table when one was
            ' built.
            If LocTabelaWork <> "Funcionario" Then
                dsSQL = subTabWorkFuncionarioSubstituicao(LocTabelaWork, dsSQL)
            End If

            If Not supCreateRecordset(dsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  DAORecordset.CursorTypeConstants.dbOpenSnapshot, _
                                  glbPlataforma, snpRelatorio) Then
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' No rows: warn and let FimRelatorioImprime drop the work table, close the recordset
            ' and clear the form.
            If snpRelatorio.EOF Then
                supSMsgBox("Não existem dados para impressão", vbExclamation)
                FimRelatorioImprime(snpRelatorio, LocTabelaWork)
                Exit Sub
            End If

            ' Only checks that the organograma has any lotação; the recordset is closed right
            ' away.
            dsSQL = String.Format("SELECT * 
                         FROM Lotacao 
                        WHERE cdOrganograma = {0}
                     ORDER BY CdLotacao", dadosSelecaoFuncionario.cdOrganograma)
            If Not supCreateRecordset(dsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  DAORecordset.CursorTypeConstants.dbOpenSnapshot, _
                                  glbPlataforma, SnpPrimario) Then
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            If SnpPrimario.EOF Then
                SnpPrimario.Close()
                supSMsgBox("Não existe Lotação para Classificação", vbExclamation)
                FimRelatorioImprime(snpRelatorio, LocTabelaWork)
                Exit Sub
            End If
            SnpPrimario.Close()

            ' Reopened with the first report row's local and organograma; the header uses it for
            ' all pages, not per row.
            dsSQL = String.Format("SELECT * 
                         FROM Lotacao 
                        WHERE cdOrganograma = {0}
                          AND CdLocal       = {1} 
                          AND cdOrganograma = {2}
                     ORDER BY CdLotacao", dadosSelecaoFuncionario.cdOrganograma, snpRelatorio("cdlocal").Value, snpRelatorio("cdOrganograma").Value)
            If Not supCreateRecordset(dsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  DAORecordset.CursorTypeConstants.dbOpenSnapshot, _
                                  glbPlataforma, SnpPrimario) Then
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The first company row; the header prints its economic activity.
            dsSQL = "SELECT TOP 1 * FROM Empresa"
            If Not supCreateRecordset(dsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  DAORecordset.CursorTypeConstants.dbOpenSnapshot, _
                                  glbPlataforma, snpEmpresa) Then
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The report title carries the reference month and year; on failure the opened
            ' recordsets are released before leaving.
            If Not supInicializaRelatorio(85, "<SR><@" & VB6Methods.Format6(glfDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                snpEmpresa.Close()
                FimRelatorioImprime(snpRelatorio, LocTabelaWork)
                Exit Sub
            End If

            ' supWordWrapString with False only returns the line count here; ImprimeRodape later
            ' calls it with True to print. Observations that wrap to 3 lines give a reserve of 11.
            glfTamanhoRodape = 8

            If Trim(txtObservacoes.Text) <> "" Then
                glfTamanhoRodape = glfTamanhoRodape + supWordWrapString(txtObservacoes.Text, 100, 13, False)
            End If

            ' Page state for a fresh run; a header is forced for the first row and numbering
            ' starts over.
            glfPrimeiraPagina = True
            glfImprimeRodape = False
            glfImprimeCabecalho = True
            glfFilial = 0
            glfLotacao = ""
            IdLinha = 0

            Do While Not snpRelatorio.EOF
                ' Stops at the next row when the user cancels; the footer is then skipped as well.
                If glbRelatorioCancelado Then Exit Do

                ' A new branch restarts the numbering at 1 and clears the lotação so the group
                ' check below starts fresh.
                If (glfFilial <> snpRelatorio("cdFilial").Value) Then
                    glfImprimeCabecalho = True
                    glfFilial = snpRelatorio("cdFilial").Value
                    glfLotacao = ""
                    IdLinha = 1
                End If

                ' A new lotação prefix forces a header but keeps the running number of the branch.
                If inNivelMaior > 0 Then
                    If glfLotacao <> Left(snpRelatorio("x").Value, inTamanho) Then
                        glfLotacao = Left(snpRelatorio("x").Value, inTamanho)
                        glfImprimeCabecalho = True
                    End If
                End If

                ' Must run before printing, because the line below reads the schedule texts it
                ' sets.
                TrataEscala(snpRelatorio("cdEscalaTrabalho").Value, snpRelatorio("cdHorario").Value)

                ' A header is also forced when one more line would reach the footer reserve;
                ' ImprimeCabecalho first prints any pending footer, then a form feed.
                If glfImprimeCabecalho _
                Or (glbLinhasRestantes - 1 <= glfTamanhoRodape) Then
                    Call ImprimeCabecalho()
                End If

                ' Each detail line is 132 columns; supMontaLinha places a value by width,
                ' alignment (D right, E left) and start column, matching the header columns.
                dsValor = Space(132)

                Call supMontaLinha(dsValor, IdLinha, 3, "D", 1)
                Call supMontaLinha(dsValor, snpRelatorio("nmFuncionario").Value, 30, "E", 5)
                Call supMontaLinha(dsValor, Left(snpRelatorio("dsCArgo").Value, 20), 20, "E", 36)
                Call supMontaLinha(dsValor, Left(ProcuraLocal(snpRelatorio("cdlocal").Value), 20), 20, "E", 57)
                Call supMontaLinha(dsValor, supEditaMascara(snpRelatorio("NrCarteiraProf").Value, "####.###"), 8, "D", 78)
                Call supMontaLinha(dsValor, snpRelatorio("nrseriecarteiraprof").Value, 5, "D", 87)
                Call supMontaLinha(dsValor, Left(glfHorarioDiario, 24), 24, "E", 92)
                Call supMontaLinha(dsValor, Left(glfDescansoSemanal, 15), 15, "E", 116)
                Call supImprimeLinha(dsValor, "")
                ' The second line is printed only when a weekly schedule text exists.
                If glfHorarioSemanal <> "" Then
                    dsValor = Space(132)
                    Call supMontaLinha(dsValor, Left(glfTextoHorarioSemanal, 20), 20, "E", 46)
                    Call supMontaLinha(dsValor, Left(glfHorarioSemanal, 24), 24, "E", 91)
                    Call supImprimeLinha(dsValor, "")
                End If

                glfImprimeRodape = True

                IdLinha = IdLinha + 1

                ' When the page is filled exactly to the reserve, the footer is printed now;
                ' otherwise the header check on the next row closes the page.
                If glbLinhasRestantes = glfTamanhoRodape Then
                    Call ImprimeRodape()
                End If

                snpRelatorio.MoveNext()

            Loop

            ' Closes the last page unless the run was cancelled.
            If glfImprimeRodape And (Not glbRelatorioCancelado) Then
                Call ImprimeRodape()
            End If

            supFinalizaRelatorio(Nothing)

            snpEmpresa.Close()

            FimRelatorioImprime(snpRelatorio, LocTabelaWork)

            Exit Sub

        Catch
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Shared cleanup for the empty, failed-start and normal paths: drops the work table if one was
    ''' built, closes the report recordset and clears the form.
    ''' </summary>
    Private Sub FimRelatorioImprime(ByVal snpRelatorio As DAORecordset, _
                                    ByVal LocTabelaWork As Object)

        If LocTabelaWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(LocTabelaWork)
        End If

        snpRelatorio.Close()
        Call supLimpaForm(Form)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Resets the age options, branch and observations, then puts focus on the branch field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()


        On Error GoTo Trata_Erro

        Call InicializaObjetos()

        supVoltaCampo(mskCdFilial)

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Hides the dismissal, date-range and other-screen options in the selection dialog before
    ''' showing it; afterwards the chosen end date becomes both the displayed report date and
    ''' glfDtRef.
    ''' </summary>
    Private Sub cmdSeleciona_Click()


        On Error GoTo Trata_Erro

        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"

        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"

        If supAmbienteDesktop() Then
            With GPForms.frmSeleciona
                .Caption = .Caption & " para " & Form.Caption
            End With
        End If

        GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        mskdtRelat.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)
        glfDtRef = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Advances from the given date, time removed, until the day serial mod the scale length plus
    ''' one equals the position, then returns that day's weekday with Sunday as 1. With serial 45000
    ''' and length 7, 45000 mod 7 + 1 = 5; position 3 is reached at 45005. The position must lie
    ''' from 1 to the length for the loop to end.
    ''' </summary>
    Private Function diasemanaescala(ByVal parData, ByVal parPosicao, ByVal parTamanhoEscala)
        parData = DateValue(parData)
        Do While CShort(CInt(VB6Support.DateToDouble6(parData)) Mod CInt(parTamanhoEscala) + 1) <> parPosicao
            parData = VB6VariantMethods.DateAdd6("d", 1, parData)
        Loop
        diasemanaescala = VB6Support.Weekday6(CDate(parData), vbSunday)
    End Function

    ''' <summary>
    ''' Sets the report date, glfDtRef and the selection end date to today, then resets the
    ''' controls.
    ''' </summary>
    Public Sub Form_Load()


        On Error GoTo Trata_Erro

        Call ajustaPropriedadesPadrao(Form)

        mskdtRelat.Text = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        glfDtRef = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        Call InicializaObjetos()

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Closes the company recordset; errors are ignored because it may never have been opened.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)


        On Error Resume Next

        snpEmpresa.Close()

    End Sub

    ''' <summary>
    ''' Prints any pending footer, a form feed except before the first page, then the branch header
    ''' and column titles. Any failed or empty lookup leaves early with glfImprimeCabecalho still
    ''' set, so the next row tries again.
    ''' </summary>
    Private Sub ImprimeCabecalho()

        Dim snpMunicipio As DAORecordset
        Dim IdLinha As String = ""

        If glfImprimeRodape Then Call ImprimeRodape()

        If Not glfPrimeiraPagina Then
            ' Character 12 is the form feed that starts a new page.
            IdLinha = VB6VariantMethods.Chr6(CShort(12))
            Call supImprimeLinha(IdLinha, "")
        End If

        glfPrimeiraPagina = False

        If Not supCreateRecordset("SELECT Filial.CdFilial, Filial.NmFilial, Filial.cdLogradouro," & vbNewLine & _
                              "                             Filial.DsComplemento, Filial.NrEndereco, " & vbNewLine & _
                              "                             Filial.CdMunicipio, filial.cdPais, filial.cduf" & vbNewLine & _
                              "                        FROM Filial" & vbNewLine & _
                              "                       WHERE CdFilial = " & glfFilial, _
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DAORecordset.CursorTypeConstants.dbOpenSnapshot, _
                              glbPlataforma, snpFilial) Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        If snpFilial.EOF Then
            snpFilial.Close()
            Exit Sub
        End If

        ' A positive street code uses the structured street, position and neighbourhood tables;
        ' otherwise the free-text address in EnderecoFilial is used.
        If snpFilial("cdLogradouro").Value > 0 Then

            If Not supCreateRecordset("SELECT Logradouro.nmLogradouro, nmTipoLogradouro, " & vbNewLine & _
                                  "                             PosicaoLogradouro.dsSegmento, " & vbNewLine & _
                                  "                             Bairro.nmBairro" & vbNewLine & _
                                  "                        FROM (((Filial INNER JOIN PosicaoLogradouro " & vbNewLine & _
                                  "                                               ON (Filial.cdPais         = PosicaoLogradouro.cdPais) " & vbNewLine & _
                                  "                                                AND (Filial.cdUF         = PosicaoLogradouro.cdUF)" & vbNewLine & _
                                  "                                                AND (Filial.CdMunicipio  = PosicaoLogradouro.cdMunicipio) " & vbNewLine & _
                                  "                                                AND (Filial.CdLogradouro = PosicaoLogradouro.cdLogradouro)) " & vbNewLine & _
                                  "                                       INNER JOIN Bairro " & vbNewLine & _
                                  "                                               ON (Filial.cdPais                = Bairro.cdPais) " & vbNewLine & _
                                  "                                                And (PosicaoLogradouro.cdBairro = Bairro.cdBairro)" & vbNewLine & _
                                  "                                                AND (Filial.cdUF                = Bairro.cdUF) " & vbNewLine & _
                                  "                                                And (Filial.CdMunicipio         = Bairro.cdMunicipio)" & vbNewLine & _
                                  "                                                AND (PosicaoLogradouro.cdBairro = Bairro.cdBairro)) " & vbNewLine & _
                                  "                                       INNER JOIN Logradouro " & vbNewLine & _
                                  "                                               ON (Filial.cdPais         = Logradouro.cdPais) " & vbNewLine & _
                                  "                                                AND (Filial.cdUF         = Logradouro.cdUF) " & vbNewLine & _
                                  "                                                And (Filial.CdMunicipio  = Logradouro.cdMunicipio)" & vbNewLine & _
                                  "                                                AND (Filial.CdLogradouro = Logradouro.cdLogradouro)) " & vbNewLine & _
                                  "                                       INNER JOIN TipoLogradouro " & vbNewLine & _
                                  "                                               ON PosicaoLogradouro.cdTipoLogradouro = TipoLogradouro.cdTipoLogradouro" & vbNewLine & _
                                  "                             WHERE Filial.CdFilial = " & glfFilial, _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DAORecordset.CursorTypeConstants.dbOpenSnapshot, _
                                  glbPlataforma, snpEnderecoFilial) Then
                Exit Sub
            End If

            If snpEnderecoFilial.EOF Then
                snpEnderecoFilial.Close()
                Exit Sub
            End If

        Else

            If Not supCreateRecordset(" SELECT EnderecoFilial.dsEndereco as nmLogradouro, " & vbNewLine & _
                                  "                              Bairro.nmBairro" & vbNewLine & _
                                  "                         FROM (Filial INNER JOIN EnderecoFilial " & vbNewLine & _
                                  "                                              ON Filial.CdFilial = EnderecoFilial.CdFilial) " & vbNewLine & _
                                  "                                      INNER JOIN Bairro " & vbNewLine & _
                                  "                                              ON (Filial.CdMunicipio      = Bairro.cdMunicipio) " & vbNewLine & _
                                  "                                             AND (Filial.cdUF             = Bairro.cdUF)" & vbNewLine & _
                                  "                                             AND (Filial.cdPais           = Bairro.cdPais) " & vbNewLine & _
                                  "                                             AND (Filial.cdPais           = Bairro.cdPais)" & vbNewLine & _
                                  "                                             AND (EnderecoFilial.cdBairro = Bairro.cdBairro) " & vbNewLine & _
                                  "                                             AND (Filial.cdPais           = Bairro.cdPais)" & vbNewLine & _
                                  "                         WHERE Filial.CdFilial = " & glfFilial, _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DAORecordset.CursorTypeConstants.dbOpenSnapshot, _
                                  glbPlataforma, snpEnderecoFilial) Then
                Exit Sub
            End If

            If snpEnderecoFilial.EOF Then
                snpEnderecoFilial.Close()
                Exit Sub
            End If

        End If

        ' The municipality comes from glbDatabase, not the company database used by the other
        ' queries.
        If Not supCreateRecordset(String.Format("SELECT * 
                     FROM Municipio 
                    WHERE cdPais      = {0} 
                      AND cdUF        = {1} 
                      AND cdMunicipio = {2}", snpFilial("cdPais").Value, snpFilial("cdUF").Value, snpFilial("cdMunicipio").Value), _
                              0, glbDatabase, glbDataBaseODBC, DAORecordset.CursorTypeConstants.dbOpenSnapshot, _
                              glbPlataforma, snpMunicipio) Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        IdLinha = Space(132)
        Call supMontaLinha(IdLinha, Left("EMPREGADOR: " & LeNomeEmpresa("Empresa"), 60), 60, "E", 1)
        Call supMontaLinha(IdLinha, Left("DENOMINAÇÃO DO ESTABELECIMENTO: " & snpFilial("NmFilial").Value, 70), 70, "E", 59)
        Call supImprimeLinha(IdLinha, "")

        IdLinha = Space(132)

        If snpFilial("cdLogradouro").Value > 0 Then
            ' Street type and name, number, and the complement unless it is a single space, all
            ' cut to 75 characters.
            Call supMontaLinha(IdLinha, Left("ENDEREÇO  : " & RTrim(snpEnderecoFilial("nmTipoLogradouro").Value) & " " & RTrim(Trim(snpEnderecoFilial("nmLogradouro").Value) & _
                                                                                                                 ", " & Trim(snpFilial("NrEndereco").Value) & _
                                                                                                                 If(snpFilial("DsComplemento").Value = " ", " ", ", " & Trim(snpFilial("DsComplemento").Value))), 75), 75, "E", 1)
        Else
            Call supMontaLinha(IdLinha, Left("ENDEREÇO  : " & RTrim(Trim(snpEnderecoFilial("nmLogradouro").Value) & ", " & Trim(snpFilial("DsComplemento").Value)), 75), 75, "E", 1)
        End If

        Call supMontaLinha(IdLinha, "BAIRRO: " & snpEnderecoFilial("NmBairro").Value, 40, "E", 83)
        Call supImprimeLinha(IdLinha, "")

        IdLinha = "ATIVIDADE : " & snpEmpresa("NmAtividadeEconomica").Value
        Call supImprimeLinha(IdLinha, "")

        IdLinha = VB6Methods.String6(132, "-")
        Call supImprimeLinha(IdLinha, "")

        IdLinha = Space(132)
        Call supMontaLinha(IdLinha, "No.", 3, "E", 1)
        Call supMontaLinha(IdLinha, "NOME DO EMPREGADO", 30, "E", 5)
        Call supMontaLinha(IdLinha, "FUNÇÃO", 20, "E", 36)
        ' The column title is the organograma level name taken from SnpPrimario.
        Call supMontaLinha(IdLinha, Left(ProcuraNivel(SnpPrimario("cdOrganograma").Value, SnpPrimario("nrNivel").Value), 20), 20, "E", 57)
        Call supMontaLinha(IdLinha, "CART.  PROF.", 12, "E", 78)
        Call supMontaLinha(IdLinha, "ENTRADA INTERVALO  SAÍDA DESCANSO VISTO DO", 42, "E", 91)
        Call supImprimeLinha(IdLinha, "")

        IdLinha = Space(132)
        Call supMontaLinha(IdLinha, "ORD", 3, "E", 1)
        Call supMontaLinha(IdLinha, "No.     SÉRIE", 13, "E", 78)
        Call supMontaLinha(IdLinha, "DAS   ATÉ        SEMANAL   FISCAL", 33, "E", 99)
        Call supImprimeLinha(IdLinha, "")

        IdLinha = VB6Methods.String6(132, "-")
        Call supImprimeLinha(IdLinha, "")

        glfImprimeCabecalho = False

        snpMunicipio.Close()
        snpFilial.Close()
        snpEnderecoFilial.Close()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Loads the branch and its municipality, pads with blank lines until only the reserve is left,
    ''' then prints a rule, the observations, the place and date, and the signature line with the
    ''' company name.
    ''' </summary>
    Private Sub ImprimeRodape()

        Dim snpMunicipio As DAORecordset
        Dim IdLinha As String = ""
        Dim DsData As String = ""

        If Not supCreateRecordset(String.Format("SELECT Filial.CdFilial, Filial.NmFilial, Filial.cdLogradouro,
                              Filial.DsComplemento, 
                              Filial.CdMunicipio, filial.cdPais, filial.cduf
                         FROM Filial
                        WHERE CdFilial = {0}", glfFilial), _
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DAORecordset.CursorTypeConstants.dbOpenSnapshot, _
                              glbPlataforma, snpFilial) Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        If snpFilial.EOF Then
            snpFilial.Close()
            Exit Sub
        End If

        If Not supCreateRecordset(String.Format("SELECT * 
                     FROM Municipio 
                    WHERE cdPais      = {0} 
                      And cdUF        = {1}
                      AND cdMunicipio = {2}", snpFilial("cdPais").Value, snpFilial("cdUF").Value, snpFilial("cdMunicipio").Value), _
                              0, glbDatabase, glbDataBaseODBC, DAORecordset.CursorTypeConstants.dbOpenSnapshot, _
                              glbPlataforma, snpMunicipio) Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Preenchimento de Brancos para Centralizar Rodape
        Do While glbLinhasRestantes > glfTamanhoRodape

            IdLinha = ""
            Call supImprimeLinha(IdLinha, "")

        Loop

        IdLinha = VB6Methods.String6(132, "-")
        Call supImprimeLinha(IdLinha, "")

        If Trim(txtObservacoes.Text) <> "" Then
            IdLinha = "OBSERVAÇÕES:"
            Call supImprimeLinha(IdLinha, "<CR>")
            Call supWordWrapString(txtObservacoes.Text, 100, 13, True)

        End If

        IdLinha = "" : Call supImprimeLinha(IdLinha, "")
        IdLinha = "" : Call supImprimeLinha(IdLinha, "")

        IdLinha = "" : Call supImprimeLinha(IdLinha, "")

        ' The month name comes from fixed nine-character slots starting at month*9-8; month 3
        ' starts at 19 and trims to Março.
        DsData = VB6Methods.Format6(Day(CDate(mskdtRelat.FormattedText)), "00", 0, 0) & " de "
        DsData = DsData & Trim(Mid("Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ", _
                 Month(CDate(mskdtRelat.FormattedText)) * 9 - 8, 9))
        DsData = DsData & " de " & VB6Methods.Format6(Year(CDate(mskdtRelat.FormattedText)), "0000", 0, 0)

        IdLinha = Space(132)
        ' Place and date are right-aligned in the first 60 columns; the signature rule starts at
        ' column 80.
        Call supMontaLinha(IdLinha, Trim(snpMunicipio("nmMunicipio").Value) & ", " & DsData & ".", 60, "D", 1)
        Call supMontaLinha(IdLinha, VB6Methods.String6(50, "-"), 50, "E", 80)
        Call supImprimeLinha(IdLinha, "")

        IdLinha = Space(132)
        Call supMontaLinha(IdLinha, LeNomeEmpresa("Empresa"), 50, "E", 80)
        Call supImprimeLinha(IdLinha, "")

        ' Clears the flag so the end of sbbButtonBar_Imprime and the next header do not print the
        ' footer twice.
        glfImprimeRodape = False

        snpFilial.Close()
        snpMunicipio.Close()

        Exit Sub

    End Sub

    ''' <summary>
    ''' Checks both age options and clears branch and observations; the sex options keep their
    ''' state.
    ''' </summary>
    Private Sub InicializaObjetos()

        chkListarMenores.Value = CheckBoxConstants.vbChecked
        chkListarMaiores.Value = CheckBoxConstants.vbChecked

        mskCdFilial.Clear()
        mskCdFilial.Description = ""

        txtObservacoes.Clear()

        Exit Sub

    End Sub

    ''' <summary>
    ''' Zero or blank means all branches and is shown as "Todas"; any other code must exist, and an
    ''' unknown code warns and returns focus without changing the text.
    ''' </summary>
    Public Sub mskCdFilial_Leave()
        Dim snpCodigo As DAORecordset

        Try

            If Not supValidaCampo(mskCdFilial) Then Exit Sub

            If Val(mskCdFilial.Text) = 0 Then
                mskCdFilial.Text = "0"
                mskCdFilial.Description = "Todas"

                Exit Sub

            End If

            If Not supCreateRecordset(String.Format("SELECT Filial.CdFilial, Filial.NmFilial, 
                                  Filial.DsComplemento,
                                  Filial.CdMunicipio, filial.cdPais, filial.cduf
                             FROM Filial
                            WHERE CdFilial = {0}", CLng(Val(mskCdFilial.Text))), _
                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DAORecordset.CursorTypeConstants.dbOpenSnapshot, _
                      glbPlataforma, snpCodigo) Then
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpCodigo.EOF Then

                supSMsgBox("Filial não cadastrada.", vbExclamation)

                supVoltaCampo(mskCdFilial)

            Else

                mskCdFilial.Description = snpCodigo("NmFilial").Value

            End If

            snpCodigo.Close()

        Catch

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Fills the schedule texts for one employee. Scales of other than 7 days get only a reference
    ''' to the scale; 7-day scales get the four daily times from Horario and a rest day derived from
    ''' the scale content.
    ''' </summary>
    Private Sub TrataEscala(ByVal ParEscala, ByVal ParHorario)
        Dim snpEscala As DAORecordset
        Dim snpHorario As DAORecordset
        Dim inContaDescanso As Short
        Dim inContaIndice As Short
        Dim inDiaSemana As Short

        glfHorarioDiario = ""
        glfHorarioSemanal = ""
        glfDescansoSemanal = ""
        glfTextoHorarioSemanal = ""

        If Not supCreateRecordset(String.Format("SELECT * 
                         FROM Escala 
                        WHERE cdEscala = {0}", ParEscala), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              DAORecordset.CursorTypeConstants.dbOpenSnapshot, _
                              glbPlataforma, snpEscala) Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        If snpEscala.EOF Then
            snpEscala.Close()
            Exit Sub
        End If

        ' Only weekly scales map each slot to a fixed weekday, so others are not expanded.
        If snpEscala("NrDias").Value <> 7 Then
            glfHorarioDiario = "Conforme escala " & (ParEscala)
            snpEscala.Close()
            Exit Sub
        End If

        If Not supCreateRecordset(String.Format("SELECT * 
                     FROM Horario 
                    WHERE cdHorario = {0}", ParHorario), _
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DAORecordset.CursorTypeConstants.dbOpenSnapshot, _
                              glbPlataforma, snpHorario) Then
            snpEscala.Close()
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        glfHorarioDiario = VB6Methods.Format6(snpHorario("HrEntrada").Value, "00:00", 0, 0) & " "
        glfHorarioDiario = glfHorarioDiario & VB6Methods.Format6(snpHorario("HrInicioIntervalo").Value, "00:00", 0, 0) & " "
        glfHorarioDiario = glfHorarioDiario & VB6Methods.Format6(snpHorario("HrFimIntervalo").Value, "00:00", 0, 0) & " "
        glfHorarioDiario = glfHorarioDiario & VB6Methods.Format6(snpHorario("HrSaida").Value, "00:00", 0, 0)

        ' DsConteudo holds 7 slots of 33 characters, the first character of slot i at i*33-32
        ' (slot 2 at 34); "R" marks rest. The first rest day is turned into a weekday name by
        ' 7-character slots at weekday*7-6 (weekday 2 at 8); a second one replaces the name with
        ' the scale reference.
        inContaDescanso = 0
        For inContaIndice = 1 To 7
            If Mid(snpEscala("DsConteudo").Value, inContaIndice * 33 - 32, 1) = "R" Then
                If inContaDescanso >= 1 Then
                    glfDescansoSemanal = "Escala " & (ParEscala)
                    Exit For
                Else
                    inContaDescanso = inContaDescanso + 1
                    inDiaSemana = diasemanaescala(glfDtRef, inContaIndice, 7)
                    glfDescansoSemanal = Trim(Mid("DOMINGOSEGUNDATERÇA  QUARTA QUINTA SEXTA  SÁBADO ", inDiaSemana * 7 - 6, 7))
                End If

            End If

        Next inContaIndice

        snpEscala.Close()
        snpHorario.Close()

    End Sub

    ''' <summary>
    ''' Validates the observations and trims them, which also affects the footer size computed when
    ''' printing.
    ''' </summary>
    Public Sub txtObservacoes_Leave()

        Try

            If Not supValidaCampo(txtObservacoes) Then Exit Sub

            txtObservacoes.Text = Trim(txtObservacoes.Text)

        Catch

            supTrataErro(Err, Nothing)

        End Try
    End Sub


End Class
