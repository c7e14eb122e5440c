' Moves payroll entries from one verba code (mskCdVerbaDe) to another (mskcdVerbaPara), either in
' FichaFinanceira or in DependenteVerba, as chosen in cboTabela. The Leave and ButtonClick
' handlers check each code against Verba or InstalacaoDependente, and they recompute whether Grava
' is enabled by comparing the NBCASP date with the end of the selected period. sbbButtonBar_Grava
' validates and confirms, opens a transaction, calls one of three Processa routines and then
' commits. Each Processa routine prints a report of the rows it finds and changes rows only when
' chkAtualiza is checked. All queries share the global glbSQL and glbSnapShot, so each recordset
' must be read to the end or closed before the next query replaces it.
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GP.Comum
Imports GPLibrary

Public Class clrAlteraVerba : Inherits SUControlador


#Region " Form "
    ''' <summary>
    ''' Holds the competence period as dd/mm/yyyy text (dtDe, dtAte) and the employee filters.
    ''' funSQLSelecao turns its filters into the clause appended to every Funcionario query, and
    ''' cmdSeleciona_Click lets the user edit it.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona

    Private locContador As Short
    ''' <summary>
    ''' Calculation type code set by cboTpCalculo_Leave and read by ProcessaFichaFinanceiraCompl.
    ''' ProcessaFichaFinanceira declares a local of the same name, so this field has no effect
    ''' there.
    ''' </summary>
    Private locTpCalculo As Short
    ''' <summary>
    ''' Last computed enabled state of the Grava button, which subHabilitaGrava applies to the
    ''' button bar.
    ''' </summary>
    Private glfHabilitaGrava As Boolean

    Private glfHistorico As clsHistorico
    ''' <summary>
    ''' NBCASP date text read from clsHistorico.NBCASPData_Leitura. The handlers compare it with
    ''' dtAte, and ProcessaFichaFinanceira uses it as the lower bound of its competence check.
    ''' </summary>
    Private locdtNBCASP As String = ""
    Private locTemFichaAposNBCASP As String = ""

#End Region

    ''' <summary>
    ''' Path for the complementary payroll. Instead of renaming the verba in place, it inserts
    ''' copies of the source-verba rows of type locTpCalculo as new rows with the target verba and
    ''' tpCalculo 9. Competences that already hold the target verba with tpCalculo 9 are only listed
    ''' in the report.
    ''' </summary>
    Private Sub ProcessaFichaFinanceiraCompl()
        Dim locWork As String
        Dim linhaCab1 As String

        ' Name of a scratch table, "Work" plus Timer (seconds since midnight) formatted to six
        ' digits. For example, Timer 45296 gives Work045296.
        locWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        ' A 132-character buffer that supMontaLinha fills before each supImprimeLinha call.
        linhaCab1 = Space(132)

        ' SELECT INTO builds the scratch table of contracts that have at least one source-verba
        ' row of this calculation type inside the period, narrowed by the selection filters. This
        ' path uses SELECT INTO syntax on every platform.
        glbSQL = ""
        glbSQL = glbSQL & " Select Funcionario.cdMatricula,Funcionario.sqContrato,cdVinculoEmpregaticio "
        glbSQL = glbSQL & " Into " & locWork
        glbSQL = glbSQL & " from Funcionario"
        glbSQL = glbSQL & " where exists(Select cdMatricula from FichaFinanceira "
        glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = Funcionario.cdMatricula "
        glbSQL = glbSQL & " and FichaFinanceira.sqContrato = Funcionario.sqContrato "
        glbSQL = glbSQL & " and FichaFinanceira.tpCalculo = " & locTpCalculo
        ' Dates are written as mm/dd/yyyy between # signs, which is the Jet/Access date literal
        ' form, whatever the dd/mm/yyyy text held in the selection.
        glbSQL = glbSQL & " and dtCompetencia between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
        ' Val reads the leading number of the mask text, so a non-numeric entry becomes 0.
        glbSQL = glbSQL & " and cdVerba =" & Val(mskCdVerbaDe.Text)
        glbSQL = glbSQL & ")"
        glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

        ' dbExecute runs the statement without opening a recordset. If it fails, the routine stops
        ' before any report is started.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecute, glbPlataforma) Then
            Exit Sub
        End If
        ' The report header is a sequence of <@...@> fields: company name, a title naming both
        ' verba codes, the reference month as mm/yyyy, and a blank field.
        If Not supInicializaRelatorio(179, "<@" + BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") + "@><@Atualização Verba " + mskCdVerbaDe.Text + " Para " + mskcdVerbaPara.Text + "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then
            Exit Sub
        End If

        ' First listing: competences where the target verba already exists with tpCalculo 9. They
        ' are printed as warnings only, and the NOT EXISTS in the next query keeps them out of the
        ' copy.
        glbSQL = "Select distinct FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato, dtCompetencia from FichaFinanceira," & locWork
        glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = " & locWork & ".cdMatricula  "
        glbSQL = glbSQL & " and   FichaFinanceira.sqContrato = " & locWork & ".sqContrato "
        glbSQL = glbSQL & " and   FichaFinanceira.dtCompetencia between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and   FichaFinanceira.cdVerba =" & Val(mskCdVerbaDe.Text)
        glbSQL = glbSQL & " and   exists(Select cdMatricula from FichaFinanceira as F1"
        glbSQL = glbSQL & " where F1.cdMatricula = " & locWork & ".cdMatricula  "
        glbSQL = glbSQL & " and   F1.sqContrato = " & locWork & ".sqContrato "
        glbSQL = glbSQL & " and   F1.dtCompetencia = FichaFinanceira.dtCompetencia"
        glbSQL = glbSQL & " and   F1.cdVerba = " & Val(mskcdVerbaPara.Text)
        glbSQL = glbSQL & " and   F1.tpCalculo = 9"
        glbSQL = glbSQL & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbForwardOnlyCursor, glbPlataforma) Then
            Exit Sub
        End If
        Do While Not glbSnapShot.EOF
            ' The "@@@@@@-@" mask puts a hyphen before the last character, so a seven-character
            ' registration 1234567 prints as 123456-7.
            supMontaLinha(linhaCab1, VB6Methods.Format6(glbSnapShot.Item("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & glbSnapShot.Item("Sqcontrato").Value & " Compet.:" & glbSnapShot.Item("DtCompetencia").Value & " Verba já Existe na Ficha Fin. do Mês", 80, "E", 1)
            supImprimeLinha(linhaCab1, "")
            glbSnapShot.MoveNext()
        Loop
        ' The recordset must be closed here because the next supCreateRecordset reuses
        ' glbSnapShot.
        glbSnapShot.Close()

        ' Second listing: source-verba rows of the chosen type, in competences where no tpCalculo
        ' 9 row of the target verba exists yet. Each row is copied below.
        glbSQL = "Select distinct FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato, dtCompetencia, tpCalculo, "
        glbSQL = glbSQL & "FichaFinanceira.SqHabilitacao,  FichaFinanceira.inRetificacao, FichaFinanceira.dtPagamento,"
        glbSQL = glbSQL & "FichaFinanceira.vlComplemento, FichaFinanceira.vlBaseCalculo, FichaFinanceira.vlIntegral, "
        glbSQL = glbSQL & "FichaFinanceira.vlMensal, FichaFinanceira.qtIntegral, FichaFinanceira.qtMensal, "
        glbSQL = glbSQL & "FichaFinanceira.inGerado, FichaFinanceira.vlAuxiliar, FichaFinanceira.qtHorasIntegral, FichaFinanceira.qtHorasMensal, "
        glbSQL = glbSQL & "InHabilitadoMovto"
        glbSQL = glbSQL & " from FichaFinanceira," & locWork
        glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = " & locWork & ".cdMatricula  "
        glbSQL = glbSQL & " and   FichaFinanceira.sqContrato = " & locWork & ".sqContrato "
        glbSQL = glbSQL & " and   dtCompetencia between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and   cdVerba =" & Val(mskCdVerbaDe.Text)
        glbSQL = glbSQL & " and   tpCalculo = " & locTpCalculo
        glbSQL = glbSQL & " and   not exists(Select cdMatricula from FichaFinanceira as F1"
        glbSQL = glbSQL & " where F1.cdMatricula = " & locWork & ".cdMatricula  "
        glbSQL = glbSQL & " and   F1.sqContrato = " & locWork & ".sqContrato "
        glbSQL = glbSQL & " and   F1.dtCompetencia = FichaFinanceira.dtCompetencia"
        glbSQL = glbSQL & " and   F1.cdVerba = " & Val(mskcdVerbaPara.Text)
        glbSQL = glbSQL & " and   F1.tpCalculo = 9"
        glbSQL = glbSQL & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbForwardOnlyCursor, glbPlataforma) Then
            Exit Sub
        End If
        Do While Not glbSnapShot.EOF
            supMontaLinha(linhaCab1, VB6Methods.Format6(glbSnapShot.Item("cdMatricula").Value, "######-#", 0, 0) & "/" & glbSnapShot.Item("Sqcontrato").Value & " Compet.:" & glbSnapShot.Item("DtCompetencia").Value & " Tp.Calc. =" & locTpCalculo, 80, "E", 1)
            supImprimeLinha(linhaCab1, "")
            ' With chkAtualiza unchecked the routine only prints what it would copy, so the run
            ' works as a preview.
            If chkAtualiza.Value Then
                ' The new row repeats every column of the source row except cdVerba, which becomes
                ' the target code, and tpCalculo, which becomes 9.
                glbSQL = "insert into FichaFinanceira"
                glbSQL = glbSQL & " (cdMatricula, sqContrato,dtCompetencia, tpCalculo, "
                glbSQL = glbSQL & " sqHabilitacao, cdVerba, inRetificacao, dtPagamento, "
                glbSQL = glbSQL & " vlComplemento, vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, "
                glbSQL = glbSQL & " qtMensal, inGerado, vlAuxiliar, qtHorasIntegral, qtHorasMensal, "
                glbSQL = glbSQL & " InHabilitadoMovto"
                glbSQL = glbSQL & " ) "
                glbSQL = glbSQL & " values ("
                glbSQL = glbSQL & glbSnapShot.Item("cdMatricula").Value
                glbSQL = glbSQL & ", " & glbSnapShot.Item("Sqcontrato").Value
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbSnapShot.Item("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", " & 9 ' tpCalculo
                glbSQL = glbSQL & ", " & glbSnapShot.Item("sqHabilitacao").Value
                glbSQL = glbSQL & ", " & Val(mskcdVerbaPara.Text)
                ' Text columns are wrapped in double quotes, and supDuplicaAspas doubles any quote
                ' inside them so the literal stays closed.
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glbSnapShot.Item("inRetificacao").Value) & Chr(34)
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbSnapShot.Item("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glbSnapShot.Item("vlComplemento").Value) & Chr(34)
                glbSQL = glbSQL & ", " & glbSnapShot.Item("vlBaseCalculo").Value
                ' These values go through supConverteNumeroFormatoAmericano before they are placed
                ' in the SQL text.
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot.Item("VlIntegral").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot.Item("VlMensal").Value)
                glbSQL = glbSQL & ", " & glbSnapShot.Item("QtIntegral").Value
                glbSQL = glbSQL & ", " & glbSnapShot.Item("QtMensal").Value
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glbSnapShot.Item("InGerado").Value) & Chr(34)
                glbSQL = glbSQL & ", " & glbSnapShot.Item("vlAuxiliar").Value
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot.Item("qtHorasIntegral").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot.Item("qtHorasMensal").Value)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glbSnapShot.Item("inHabilitadoMovto").Value) & Chr(34)
                glbSQL = glbSQL & ")"
                ' A failed insert only stores 3000 in Err.Number. Nothing is raised, so the loop
                ' goes on with the next row.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecute, glbPlataforma) Then
                    Err.Number = 3000
                End If
            End If

            glbSnapShot.MoveNext()
        Loop
        ' The report is closed before the scratch table is dropped. A failed drop is ignored.
        supFinalizaRelatorio(Nothing)
        glbSQL = "Drop Table " & locWork
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecute, glbPlataforma) Then
        End If
    End Sub

    ''' <summary>
    ''' Locks the table choice, which stays disabled until sbbButtonBar_Limpa. For FichaFinanceira
    ''' (index 0) it shows and fills the calculation-type combo; for DependenteVerba it hides the
    ''' combo, because that path has no calculation type.
    ''' </summary>
    Public Sub cboTabela_Leave()
        Try
            cboTabela.Enabled = False
            If cboTabela.ListIndex = 0 Then
                lblTpCalculo.Visible = True
                cboTpCalculo.Visible = True

                ' Types are listed by descending code. The program database (glbDataBase) is used
                ' here, not the company database.
                glbSQL = "SELECT * FROM TipoCalculo ORDER BY cdtipoCalculo DESC"
                If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.dbForwardOnlyCursor, glbPlataforma) Then
                    Exit Sub
                End If
                If glbSnapShot.EOF = False Then
                    glbSnapShot.MoveFirst()
                End If
                cboTpCalculo.Clear()
                cboTpCalculo.AddItem("Todos" & Space(49) & "@" & 0, -1)
                Do While glbSnapShot.EOF = False
                    cboTpCalculo.AddItem(glbSnapShot.Item("dsTipoCalculo").Value & Space(49) & "@" & glbSnapShot.Item("cdTipoCalculo").Value, -1)
                    glbSnapShot.MoveNext()
                Loop
                glbSnapShot.Close()
                cboTpCalculo.ListIndex = 0
            Else
                lblTpCalculo.Visible = False
                cboTpCalculo.Visible = False
            End If

            ' The NBCASP date is re-read each time. Grava is enabled only when that date falls
            ' after the period end dtAte.
            glfHistorico = New clsHistorico()
            locdtNBCASP = glfHistorico.NBCASPData_Leitura()

            ' Both dates are formatted as YYYYMMDD text, so string comparison follows calendar
            ' order: year first, then month, then day.
            If VB6Methods.Format6(locdtNBCASP, "YYYYMMDD", 0, 0) > VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "YYYYMMDD", 0, 0) Then
                glfHabilitaGrava = True
            Else
                glfHabilitaGrava = False
            End If
            subHabilitaGrava(glfHabilitaGrava)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' An empty combo blocks leaving the field. Otherwise it looks up the type code whose
    ''' description equals the combo text, with apostrophes doubled for the SQL literal.
    ''' </summary>
    Public Sub cboTpCalculo_Leave()

        Try
            If cboTpCalculo.Text = "" Then
                supSMsgBox("Informe o Tipo de Cálculo.", vbExclamation)
                supVoltaCampo(cboTpCalculo)
                Exit Sub
            Else
                glbSQL = "SELECT * FROM TipoCalculo"
                glbSQL = glbSQL & " WHERE DsTipoCalculo = '" & Replace(cboTpCalculo.Text, "'", "''") & "'"
                If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.dbForwardOnlyCursor, glbPlataforma) Then
                    Exit Sub
                End If
                If glbSnapShot.EOF = False Then
                    locTpCalculo = glbSnapShot.Item("cdTipoCalculo").Value
                End If
                glbSnapShot.Close()
            End If

            ' The Grava state is recomputed here as well, using the same NBCASP versus dtAte rule
            ' as cboTabela_Leave.
            glfHistorico = New clsHistorico()
            locdtNBCASP = glfHistorico.NBCASPData_Leitura()

            If VB6Methods.Format6(locdtNBCASP, "YYYYMMDD", 0, 0) > VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "YYYYMMDD", 0, 0) Then
                glfHabilitaGrava = True
            Else
                glfHabilitaGrava = False
            End If
            subHabilitaGrava(glfHabilitaGrava)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the shared field validation on the update checkbox and does nothing else.
    ''' </summary>
    Public Sub chkAtualiza_Leave()

        Try
            If Not supValidaCampo(chkAtualiza) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Both branches set False, so activating the form always leaves Grava disabled until another
    ''' handler recomputes it.
    ''' </summary>
    Public Sub Form_Activate()

        Try
            glfHistorico = New clsHistorico()
            locdtNBCASP = glfHistorico.NBCASPData_Leitura()

            If VB6Methods.Format6(locdtNBCASP, "YYYYMMDD", 0, 0) > VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "YYYYMMDD", 0, 0) Then
                glfHabilitaGrava = False
            Else
                glfHabilitaGrava = False
            End If
            subHabilitaGrava(glfHabilitaGrava)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Routes the button-bar event "Seleciona" to cmdSeleciona_Click and ignores any other name.
    ''' Errors here are shown as a translated critical message rather than passed to supTrataErro.
    ''' </summary>
    Public Overloads Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            Select Case parEvento

                Case "Seleciona"
                    cmdSeleciona_Click()

            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Opens a lookup for the source verba. For FichaFinanceira it lists Verba. Otherwise it sets
    ''' the global query parameters so the generic lookup lists only verbas present in
    ''' InstalacaoDependente, read from the company connection.
    ''' </summary>
    Public Sub mskCdVerbaDe_ButtonClick()
        Try

            ' DoEvents lets pending screen messages run before the lookup window opens.
            VB6Methods.DoEvents6()

            If cboTabela.ListIndex = 0 Then
                ConsultaTabela("Verba", "")
            Else

                glbTituloConsulta = "Verba"
                glbNomeTabela = "InstalacaoDependente"
                glbCampo = "[CdVerba][Dsverba][NrIdadeLimite]"
                glbNomeColunas = "[Código][Descrição][IdadeLimite]"
                glbTamanhoColunas = "12 40 12"
                glbRetorno = "CdVerba"
                glbSQL = "Select InstalacaoDependente.CdVerba,InstalacaoDependente.NrIdadeLimite, Verba.DsVerba "
                glbSQL = glbSQL & " from InstalacaoDependente, Verba Where Verba.CdVerba = InstalacaoDependente.CdVerba"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                supConsultaTabela("", Nothing)
            End If

            ' The lookup returns its choice in glbItemSelect. The value is copied, the global is
            ' reset to Null6 so a later lookup does not reuse it, and TAB moves focus on so that
            ' the Leave validation runs.
            If glbItemSelect <> "" Then
                mskCdVerbaDe.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If

            'Volta o foco ao componente
            supVoltaCampo(mskCdVerbaDe)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup as mskCdVerbaDe_ButtonClick, filling the target verba field.
    ''' </summary>
    Public Sub mskcdVerbaPara_ButtonClick()
        Try

            VB6Methods.DoEvents6()

            If cboTabela.ListIndex = 0 Then
                ConsultaTabela("Verba", "")
            Else

                glbTituloConsulta = "Verba"
                glbNomeTabela = "InstalacaoDependente"
                glbCampo = "[CdVerba][Dsverba][NrIdadeLimite]"
                glbNomeColunas = "[Código][Descrição][IdadeLimite]"
                glbTamanhoColunas = "12 40 12"
                glbRetorno = "CdVerba"
                glbSQL = "Select InstalacaoDependente.CdVerba,InstalacaoDependente.NrIdadeLimite, Verba.DsVerba "
                glbSQL = glbSQL & " from InstalacaoDependente, Verba Where Verba.CdVerba = InstalacaoDependente.CdVerba"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                supConsultaTabela("", Nothing)
            End If

            If glbItemSelect <> "" Then
                mskcdVerbaPara.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If

            'Volta o foco ao componente
            supVoltaCampo(mskcdVerbaPara)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the whole operation in this order: both codes filled, same category, confirmation of
    ''' the filters, authorization, transaction, the Processa routine, commit, then form reset.
    ''' Runtime errors jump to L_Erro.
    ''' </summary>
    Public Overloads Sub sbbButtonBar_Grava()
        On Error GoTo L_Erro

        If Not supCampoPreenchido(mskCdVerbaDe) Then
            Exit Sub
        End If
        If Not supCampoPreenchido(mskcdVerbaPara) Then
            Exit Sub
        End If

        ' Procuraverba with "C" is compared for both codes. A mismatch sends focus back to the
        ' source code.
        If Procuraverba(mskCdVerbaDe.Text, "C") <> Procuraverba(mskcdVerbaPara.Text, "C") Then
            supSMsgBox("Categoria das Verbas devem ser iguais.", vbExclamation)
            supVoltaCampo(mskCdVerbaDe)
            Exit Sub
        End If

        glbParametro = ""
        ' Builds the confirmation text from the filter mode. For example, mode "M" with vínculo
        ' and cargo filters gives "Matrícula + Vínculo + Cargo".
        Select Case dadosSelecaoFuncionario.inOpcaoFiltragem.Value
            Case "T" : glbParametro = "Todos"
            Case "O" : glbParametro = "Lotação"
            Case "I" : glbParametro = "Indicador Funcional"
            Case "M" : glbParametro = "Matrícula"
        End Select
        glbParametro1 = ""
        ' An upper bound above 0 counts as at least one entry in that selection array.
        If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoVinculo, 1) > 0 Then glbParametro1 = glbParametro1 & " + Vínculo"
        If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 Then glbParametro1 = glbParametro1 & " + Cargo"
        If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargoGrupo, 1) > 0 Then glbParametro1 = glbParametro1 & " + Grupo Cargo"
        ' With no mode text, Mid from position 4 drops the leading " + ", so " + Cargo" becomes
        ' "Cargo".
        If glbParametro = "" Then glbParametro1 = Mid(glbParametro1, 4)
        glbParametro = glbParametro & glbParametro1

        If supFMsgBox("Selecionado (" & glbParametro & ") Confirma ? ", vbQuestion + vbYesNo, 0) <> vbYes Then
            Exit Sub
        End If

        ' Rotina principal Grava

        VB6Methods.DoEvents6()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        ' The three Processa routines run inside one transaction, committed only after the chosen
        ' routine returns.
        Call supBeginTrans()

        ' Index 0 is FichaFinanceira. A calculation type named "FOLHA COMPLEMENTAR" (compared in
        ' upper case) takes the copy path, and any other type takes the in-place rename.
        If cboTabela.ListIndex = 0 Then
            If UCase(cboTpCalculo.Text) = "FOLHA COMPLEMENTAR" Then
                Call ProcessaFichaFinanceiraCompl()
            Else
                Call ProcessaFichaFinanceira()
            End If
        Else
            Call ProcessaDependenteVerba()
        End If
        Call supCommitTrans()

        Call supLimpaForm(Me.Form)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
' Restores the pointer, then acts on supVerificaErro: 1 resumes the failing statement, 2 clears
' the form, and any other result simply leaves.
L_Erro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : Call supLimpaForm(Me.Form)
        End Select
    End Sub

    ''' <summary>
    ''' Returns the screen to its start: the table choice can be changed again, Grava is off, both
    ''' codes are empty, and focus is on cboTabela.
    ''' </summary>
    Public Overloads Sub sbbButtonBar_Limpa()
        Try
            cboTabela.Enabled = True
            glfHabilitaGrava = False
            subHabilitaGrava(glfHabilitaGrava)
            mskCdVerbaDe.Clear()
            mskcdVerbaPara.Clear()
            cboTabela.Enabled = True
            supVoltaCampo(cboTabela)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub


    ''' <summary>
    ''' Sets the selection to leave out dismissed employees and to show cedência, função and the
    ''' date range. frmSeleciona then edits the shared selection object.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' The period may have changed, so the label and the NBCASP-based Grava state are
            ' refreshed.
            lblPeriodo.Caption = "Competência de: " & dadosSelecaoFuncionario.dtDe & " até " & dadosSelecaoFuncionario.dtAte

            glfHistorico = New clsHistorico()
            locdtNBCASP = glfHistorico.NBCASPData_Leitura()

            If VB6Methods.Format6(locdtNBCASP, "YYYYMMDD", 0, 0) > VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "YYYYMMDD", 0, 0) Then
                glfHabilitaGrava = True
            Else
                glfHabilitaGrava = False
            End If
            subHabilitaGrava(glfHabilitaGrava)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the table list (0 FichaFinanceira, 1 DependenteVerba) and sets the default period. The
    ''' calculation-type controls stay hidden until cboTabela_Leave.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(CType(Me.Form, VB6Form))

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            ' Period end is glbDtRef plus one month minus one day. For example, the 1st of a
            ' 30-day month gives the 30th.
            dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.inOrganogramaQuebra = -1
            lblPeriodo.Caption = "Competência de: " & dadosSelecaoFuncionario.dtDe & " até " & dadosSelecaoFuncionario.dtAte

            lblTpCalculo.Visible = False
            cboTpCalculo.Visible = False

            cboTabela.AddItem("FichaFinanceira", -1)
            cboTabela.AddItem("DependenteVerba", -1)
            cboTabela.ListIndex = 0

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
    ''' <summary>
    ''' The Select Case has no branches, so key presses pass through unchanged.
    ''' </summary>
    Public Sub mskCdVerbaDe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            Select Case KeyCode

            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the source code and shows its short description. The check and the field test each
    ''' run twice in a row.
    ''' </summary>
    Public Sub mskcdVerbaDe_Leave()

        Try


            If Not supValidaCampo(mskCdVerbaDe) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskCdVerbaDe) Then
                Exit Sub
            End If

            If Not supValidaCampo(mskCdVerbaDe) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskCdVerbaDe) Then
                Exit Sub
            End If

            Dim locRs As DAORecordset

            ' For FichaFinanceira any Verba code is accepted. For DependenteVerba the code must
            ' also appear in InstalacaoDependente.
            If cboTabela.ListIndex = 0 Then
                glbSQL = "Select * from Verba where "
                glbSQL = glbSQL & " CdVerba = " & Val(mskCdVerbaDe.Text)
            Else
                glbSQL = "Select InstalacaoDependente.CdVerba,InstalacaoDependente.NrIdadeLimite, Verba.dsAbreviada "
                glbSQL = glbSQL & " from InstalacaoDependente, Verba Where Verba.CdVerba = InstalacaoDependente.CdVerba"
                glbSQL = glbSQL & " and InstalacaoDependente.CdVerba = " & Val(mskCdVerbaDe.Text)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbForwardOnlyCursor, glbPlataforma, locRs) Then
                Exit Sub
            End If

            ' An unknown code closes the recordset, warns, and returns focus so the user cannot
            ' move on with it.
            If locRs.EOF Then
                supSMsgBox("Verba não cadastrada.", vbExclamation)
                locRs.Close()
                supVoltaCampo(mskCdVerbaDe)
                Exit Sub
            End If

            ' Both queries return DsAbreviada, which is shown as the field description.
            mskCdVerbaDe.Description = locRs.Item("DsAbreviada").Value

            locRs.Close()

            glfHistorico = New clsHistorico()
            locdtNBCASP = glfHistorico.NBCASPData_Leitura()

            If VB6Methods.Format6(locdtNBCASP, "YYYYMMDD", 0, 0) > VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "YYYYMMDD", 0, 0) Then
                glfHabilitaGrava = True
            Else
                glfHabilitaGrava = False
            End If
            subHabilitaGrava(glfHabilitaGrava)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
    ''' <summary>
    ''' The Select Case has no branches, so key presses pass through unchanged.
    ''' </summary>
    Public Sub mskcdVerbaPara_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            Select Case KeyCode
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
    ''' <summary>
    ''' Target-code counterpart of mskcdVerbaDe_Leave, with the same lookup rules.
    ''' </summary>
    Public Sub mskcdVerbaPara_Leave()

        Try
            If Not supValidaCampo(mskcdVerbaPara) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdVerbaPara) Then
                Exit Sub
            End If

            If Not supValidaCampo(mskcdVerbaPara) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdVerbaPara) Then
                Exit Sub
            End If

            Dim locRs As DAORecordset

            If cboTabela.ListIndex = 0 Then
                glbSQL = "Select * from Verba where "
                glbSQL = glbSQL & " CdVerba = " & Val(mskcdVerbaPara.Text)
            Else
                glbSQL = "Select InstalacaoDependente.CdVerba,InstalacaoDependente.NrIdadeLimite, Verba.dsAbreviada "
                glbSQL = glbSQL & " from InstalacaoDependente, Verba Where Verba.CdVerba = InstalacaoDependente.CdVerba"
                glbSQL = glbSQL & " and InstalacaoDependente.CdVerba = " & Val(mskcdVerbaPara.Text)
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbForwardOnlyCursor, glbPlataforma, locRs) Then
                Exit Sub
            End If

            If locRs.EOF Then
                supSMsgBox("Verba não cadastrada.", vbExclamation)
                locRs.Close()
                supVoltaCampo(mskcdVerbaPara)
                Exit Sub
            End If
            ' Applies the previous Grava state before the NBCASP check below recomputes it.
            subHabilitaGrava(glfHabilitaGrava)

            mskcdVerbaPara.Description = locRs.Item("DsAbreviada").Value

            locRs.Close()

            glfHistorico = New clsHistorico()
            locdtNBCASP = glfHistorico.NBCASPData_Leitura()

            If VB6Methods.Format6(locdtNBCASP, "YYYYMMDD", 0, 0) > VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "YYYYMMDD", 0, 0) Then
                glfHabilitaGrava = True
            Else
                glfHabilitaGrava = False
            End If
            subHabilitaGrava(glfHabilitaGrava)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Lists every DependenteVerba row with the source verba among the selected employees. When
    ''' chkAtualiza is checked, it renames each row to the target verba. Nothing happens if the
    ''' report cannot be started.
    ''' </summary>
    Private Sub ProcessaDependenteVerba()
        Dim locWork As String
        Dim linhaCab1 As String

        linhaCab1 = Space(132)

        If supInicializaRelatorio(179, "<@" + BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") + "@><@Atualização Verba " + mskCdVerbaDe.Text + " Para " + mskcdVerbaPara.Text + "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then
            locWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            ' Unlike the FichaFinanceira paths, this query reads the employees directly and uses
            ' no scratch table.
            glbSQL = "Select Funcionario.cdMatricula,Funcionario.sqContrato,cdVinculoEmpregaticio,CdDependente,Funcionario.cdPessoa "
            glbSQL = glbSQL & " from Funcionario,DependenteVerba "
            glbSQL = glbSQL & " where DependenteVerba.cdMatricula = Funcionario.cdMatricula "
            glbSQL = glbSQL & " and DependenteVerba.sqContrato = Funcionario.sqContrato "
            glbSQL = glbSQL & " and cdVerba =" & Val(mskCdVerbaDe.Text)
            glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbForwardOnlyCursor, glbPlataforma) Then
                Exit Sub
            End If


            Do While Not glbSnapShot.EOF
                supMontaLinha(linhaCab1, VB6Methods.Format6(glbSnapShot.Item("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & glbSnapShot.Item("Sqcontrato").Value & " Dep.:" & glbSnapShot.Item("CdDependente").Value, 80, "E", 1)
                supImprimeLinha(linhaCab1, "")
                If chkAtualiza.Value Then

                    ' The update is keyed by registration, contract, dependent and the source
                    ' code, so it changes only the row just printed.
                    glbSQL = "UPDATE DependenteVerba "
                    glbSQL = glbSQL & " set cdVerba = " & Val(mskcdVerbaPara.Text)
                    glbSQL = glbSQL & " where DependenteVerba.cdMatricula = " & glbSnapShot.Item("cdMatricula").Value
                    glbSQL = glbSQL & " and   DependenteVerba.sqContrato = " & glbSnapShot.Item("Sqcontrato").Value
                    glbSQL = glbSQL & " and CdDependente =" & glbSnapShot.Item("CdDependente").Value
                    glbSQL = glbSQL & " and cdVerba =" & Val(mskCdVerbaDe.Text)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecute, glbPlataforma) Then
                        Err.Number = 3000
                    End If
                End If

                glbSnapShot.MoveNext()
            Loop
            supFinalizaRelatorio(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Renames the source verba to the target verba in place, in FichaFinanceira rows inside the
    ''' period. Competences that already hold the target verba are reported and left unchanged.
    ''' </summary>
    Private Sub ProcessaFichaFinanceira()
        Dim locWork As String
        Dim linhaCab1 As String
        Dim locTpCalculo As Short

        locWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        linhaCab1 = Space(132)

        glbItemSelect = cboTpCalculo.Text
        supRetiraRetorno()
        locTpCalculo = glbItemSelect


        glbSQL = ""
        ' Platform 3 needs CREATE TABLE ... AS; the other platforms use SELECT ... INTO. The two
        ' branches together produce one of the two forms.
        If glbPlataforma = 3 Then
            glbSQL = "Create Table " & locWork & " as "
        End If
        glbSQL = glbSQL & " Select Funcionario.cdMatricula,Funcionario.sqContrato,cdVinculoEmpregaticio "
        If glbPlataforma <> 3 Then
            glbSQL = glbSQL & " Into " & locWork
        End If
        glbSQL = glbSQL & " from Funcionario"
        glbSQL = glbSQL & " where exists(Select cdMatricula from FichaFinanceira "
        glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = Funcionario.cdMatricula "
        glbSQL = glbSQL & " and FichaFinanceira.sqContrato = Funcionario.sqContrato "
        glbSQL = glbSQL & " and dtCompetencia between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
        If locTpCalculo <> 0 Then
            glbSQL = glbSQL & " and tpCalculo =" & locTpCalculo
        End If
        glbSQL = glbSQL & " and cdVerba =" & Val(mskCdVerbaDe.Text) & ")"
        glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecute, glbPlataforma) Then
            GoTo L_Fim
        End If

        ' Before updating, it looks for any selected row with a competence on or after the NBCASP
        ' date. If one exists, the user must confirm, and refusing jumps to L_Erro.
        If chkAtualiza.Value Then
            glbSQL = "Select top 1 * from FichaFinanceira"
            glbSQL = glbSQL & " INNER JOIN " & locWork
            glbSQL = glbSQL & " ON ( FichaFinanceira.cdMatricula = " & locWork & ".cdMatricula  "
            glbSQL = glbSQL & " and   FichaFinanceira.sqContrato = " & locWork & ".sqContrato )"
            glbSQL = glbSQL & " WHERE FichaFinanceira.dtCompetencia between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and   FichaFinanceira.dtCompetencia >= #" & VB6Methods.Format6(locdtNBCASP, "mm/dd/yyyy", 0, 0) & "#"
            If locTpCalculo <> 0 Then
                glbSQL = glbSQL & " and tpCalculo =" & locTpCalculo
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbForwardOnlyCursor, glbPlataforma) Then
                GoTo L_Fim
            End If

            If Not glbSnapShot.EOF Then
                locTemFichaAposNBCASP = True
                If supFMsgBox("Existe Ficha Financeira com Data maior ou igual à data NBCASP, e nesta situação ao final do processo a data de Bloqueio de Manutenção e Data de referência à NBCASP serão atualizadas com a data de referência da folha. Deseja continuar?", vbYesNo, vbNo) = vbNo Then
                    glfHistorico = Nothing
                    GoTo L_Erro
                End If
            End If
        End If

        If Not supInicializaRelatorio(179, "<@" + BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") + "@><@Atualização Verba " + mskCdVerbaDe.Text + " Para " + mskcdVerbaPara.Text + "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then
            GoTo L_Fim
        End If

        ' Lists competences where the target verba already exists with any tpCalculo. The NOT
        ' EXISTS in the next query keeps those rows out of the rename.
        glbSQL = "Select distinct FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato, dtCompetencia from FichaFinanceira," & locWork
        glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = " & locWork & ".cdMatricula  "
        glbSQL = glbSQL & " and   FichaFinanceira.sqContrato = " & locWork & ".sqContrato "
        glbSQL = glbSQL & " and   FichaFinanceira.dtCompetencia between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and   FichaFinanceira.cdVerba =" & Val(mskCdVerbaDe.Text)
        If locTpCalculo <> 0 Then
            glbSQL = glbSQL & " and   FichaFinanceira.tpCalculo =" & locTpCalculo
        End If
        glbSQL = glbSQL & " and   exists(Select cdMatricula from FichaFinanceira as F1"
        glbSQL = glbSQL & " where F1.cdMatricula = " & locWork & ".cdMatricula  "
        glbSQL = glbSQL & " and   F1.sqContrato = " & locWork & ".sqContrato "
        glbSQL = glbSQL & " and   F1.dtCompetencia = FichaFinanceira.dtCompetencia"
        glbSQL = glbSQL & " and   F1.cdVerba = " & Val(mskcdVerbaPara.Text) & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbForwardOnlyCursor, glbPlataforma) Then
            Exit Sub
        End If

        Do While Not glbSnapShot.EOF
            supMontaLinha(linhaCab1, VB6Methods.Format6(glbSnapShot.Item("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & glbSnapShot.Item("Sqcontrato").Value & " Compet.:" & glbSnapShot.Item("DtCompetencia").Value & " Verba já Existe na Ficha Fin. do Mês", 80, "E", 1)
            supImprimeLinha(linhaCab1, "")

            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        glbSQL = "Select distinct FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato, dtCompetencia, tpCalculo from FichaFinanceira," & locWork
        glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = " & locWork & ".cdMatricula  "
        glbSQL = glbSQL & " and   FichaFinanceira.sqContrato = " & locWork & ".sqContrato "
        glbSQL = glbSQL & " and   dtCompetencia between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and   cdVerba =" & Val(mskCdVerbaDe.Text)
        If locTpCalculo <> 0 Then
            glbSQL = glbSQL & " and   FichaFinanceira.tpCalculo =" & locTpCalculo
        End If
        glbSQL = glbSQL & " and   not exists(Select cdMatricula from FichaFinanceira as F1"
        glbSQL = glbSQL & " where F1.cdMatricula = " & locWork & ".cdMatricula  "
        glbSQL = glbSQL & " and   F1.sqContrato = " & locWork & ".sqContrato "
        glbSQL = glbSQL & " and   F1.dtCompetencia = FichaFinanceira.dtCompetencia"
        glbSQL = glbSQL & " and   F1.cdVerba = " & Val(mskcdVerbaPara.Text) & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbForwardOnlyCursor, glbPlataforma) Then
            Exit Sub
        End If

        Do While Not glbSnapShot.EOF
            supMontaLinha(linhaCab1, VB6Methods.Format6(glbSnapShot.Item("cdMatricula").Value, "######-#", 0, 0) & "/" & glbSnapShot.Item("Sqcontrato").Value & " Compet.:" & glbSnapShot.Item("DtCompetencia").Value & " Tp.Calc. =" & glbSnapShot.Item("tpCalculo").Value, 80, "E", 1)
            supImprimeLinha(linhaCab1, "")
            If chkAtualiza.Value Then

                ' UPDATE ... FROM form. The where clause pins registration, contract, competence,
                ' type and source code.
                glbSQL = "UPDATE FichaFinanceira "
                glbSQL = glbSQL & " set cdVerba = " & Val(mskcdVerbaPara.Text)
                glbSQL = glbSQL & " FROM FichaFinanceira "
                glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = " & glbSnapShot.Item("cdMatricula").Value
                glbSQL = glbSQL & " and   FichaFinanceira.sqContrato = " & glbSnapShot.Item("Sqcontrato").Value
                glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(glbSnapShot.Item("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and tpCalculo =" & glbSnapShot.Item("tpCalculo").Value
                glbSQL = glbSQL & " and cdVerba =" & Val(mskCdVerbaDe.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecute, glbPlataforma) Then
                    Err.Number = 3000
                End If
            End If

            glbSnapShot.MoveNext()
        Loop

        ' The scratch table is dropped before the report is finished. A failed drop jumps to
        ' L_Fim, which skips supFinalizaRelatorio.
        glbSQL = "Drop Table " & locWork
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecute, glbPlataforma) Then
            GoTo L_Fim
        End If

        supFinalizaRelatorio(Nothing)
        Exit Sub

' Reached when the user refuses to continue after the NBCASP warning. It clears the cancel flag,
' closes the report and releases glfHistorico.
L_Erro:
        glbRelatorioCancelado = False
        supFinalizaRelatorio(Nothing)
        glfHistorico = Nothing
' Common exit for failed steps. No report cleanup happens here.
L_Fim:

    End Sub

    ''' <summary>
    ''' Enables or disables the "Grava" button on the button bar.
    ''' </summary>
    Private Sub subHabilitaGrava(ByVal parBoolean As Boolean)
        sbbButtonBar.Buttons("Grava").Enabled = parBoolean
    End Sub

    ''' <summary>
    ''' Hands the form interface to the SUControlador base.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)

        MyBase.New(parForm)

    End Sub

#Region " Controladora - Auto gerada "

#Region " Declarações de Componentes "

    ''' <summary>
    ''' Control fields: mskCdVerbaDe is the source code, mskcdVerbaPara the target code, chkAtualiza
    ''' switches between preview and update, and cboTabela chooses the table.
    ''' </summary>
    Public WithEvents mskCdVerbaDe As ISUMask
    Public WithEvents mskcdVerbaPara As ISUMask
    Public WithEvents chkAtualiza As ISUCheckBox
    Public WithEvents cboTabela As ISUComboBox
    Public WithEvents lblTpCalculo As ISULabel
    Public WithEvents cboTpCalculo As ISUComboBox
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents lblPeriodo As ISULabel


#End Region


#End Region

End Class
