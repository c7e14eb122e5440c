' Finds Pessoa records that look like duplicates of one another and merges them, re-pointing the
' rows of related tables from each person marked for transfer to the person kept. The chosen
' criterion fills a temporary table of candidate names: same name, same cdClone, dependent listed
' more than once, or all names. That table feeds trgPessoa through snpDataControl. Each row change
' there loads every Pessoa with that name into locDuplo for trgDuplo, and the row selected in
' trgDuplo fills the contract and dependent grids. The user marks rows M (keep) or T (transfer),
' and Grava runs GP_MovePessoa for each T inside one transaction, with locErro carrying failure
' back to the loop. Persons also present in a separate Corporativo database are coloured and
' cannot be marked T.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN

''' <summary>
''' Controller for the form passed to New. Its data arrays are 1-based by row in the second
''' dimension, with index 0 left empty, so UBound6 of that dimension equals the row count used by
''' the grids and the loops.
''' </summary>
Public Class clrPessoaDuplicada
    Inherits SULibrary.SUControlador
    Dim locPessoa() As Object
    ''' <summary>
    ''' One entry per trgDuplo row. 1 is the action (M, T, N or empty), 2 cdPessoa, 3 name, 4
    ''' mother's name, 5 birth date, 6 "Sim" when inDependente is -1 and a blank otherwise, 7 the
    ''' Corporativo flag as -1/0. Three matches leave UBound6(locDuplo, 2) at 3.
    ''' </summary>
    Dim locDuplo(,) As Object
    ''' <summary>
    ''' Contracts of the person selected in trgDuplo: 1 the formatted matricula/contract, 2 the
    ''' admission date, 3 the termination date. Null dates are stored as empty strings.
    ''' </summary>
    Dim locFuncionario(,) As Object

    ''' <summary>
    ''' Holders under whom the selected person is registered as a dependent: 1 the holder's
    ''' cdPessoa, 2 the holder's name.
    ''' </summary>
    Dim locDependenteDE(,) As Object
    ''' <summary>
    ''' The selected person's own dependents: 1 cdPessoa, 2 name, 3 the degree-of-dependency
    ''' description, 4 birth date.
    ''' </summary>
    Dim LocDependentes(,) As Object
    ''' <summary>
    ''' Result of CorporativoExisteDB, held in a Short, so True is stored as -1. Both the "= True"
    ''' test and the "Not" test work on this -1/0 encoding.
    ''' </summary>
    Dim locCorporativo As Short
    ''' <summary>
    ''' Name of the temporary table of candidate names. Form_Load builds it from Timer6, so it
    ''' changes with each second of the day in which the form is opened.
    ''' </summary>
    Dim LocNomeTabela As String = ""

    ''' <summary>
    ''' Holds -1 while CarregaDuplo fills locDuplo and 0 otherwise. trgPessoa_KeyDown reads it to
    ''' drop arrow keys during a load.
    ''' </summary>
    Dim locLendo As Short
    ''' <summary>
    ''' Recordset over the temporary table, ordered by name and bound to trgPessoa. Its current row
    ''' supplies the name that CarregaDuplo searches, and the search handlers walk it to position
    ''' the grid.
    ''' </summary>
    Dim snpDataControl As VBLibrary.DAORecordset
    ''' <summary>
    ''' GP_MovePessoa sets this to False on entry and to True when one of its steps fails, so Grava
    ''' can roll back.
    ''' </summary>
    Dim locErro As Boolean
    Public WithEvents trgDuplo As SUControls.ISUGrid
    Public WithEvents lblFuncionario As SUControls.ISULabel
    Public WithEvents lstDadosPessoa As SUControls.ISUListBox
    Public WithEvents trgFuncionario As SUControls.ISUGrid
    Public WithEvents trgDependenteDE As SUControls.ISUGrid
    Public WithEvents trgDependentes As SUControls.ISUGrid
    Public WithEvents lblTotal As SUControls.ISULabel
    Public WithEvents optNome As SUControls.ISUOptionButton
    Public WithEvents optCodigo As SUControls.ISUOptionButton
    Public WithEvents optDependente As SUControls.ISUOptionButton
    Public WithEvents trgPessoa As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents txtPesquisa As SUControls.ISUMask
    Public WithEvents optTodos As SUControls.ISUOptionButton
    Public WithEvents Frame3D1 As SUControls.ISUFrame
    Public WithEvents lblDependentes As SUControls.ISULabel
    ''' <summary>
    ''' Busy notice, used only in the desktop environment. Form_Load centres it, it is shown while
    ''' the slow queries run, and DuplosGeradosSistema writes the name being examined into its
    ''' caption.
    ''' </summary>
    Friend WithEvents pnlAviso As SUControls.SUSSPanel

    ''' <summary>
    ''' Loads every Pessoa row whose name equals the name at snpDataControl's current row into
    ''' locDuplo, ordered by cdPessoa. It then shows the first person's details and applies the
    ''' automatic M/T rule. Because of that ordering, row 1 holds the lowest code, which
    ''' ConsisteOcorrencia relies on.
    ''' </summary>
    Private Sub CarregaDuplo()
        Dim rsTest As VBLibrary.DAORecordset
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        ' Marks the load as running so trgPessoa_KeyDown ignores arrow keys until locLendo is
        ' reset at the end.
        locLendo = -1
        ' Keeps only the empty row 0; each fetched record then grows the second dimension by one
        ' through ReDim Preserve.
        ReDim locDuplo(7, 0)
        ' The name is written as a double-quoted literal, with its embedded quotes doubled by
        ' supDuplicaAspas.
        glbSQL = "Select * from Pessoa" &
            " Where nmPessoa = """ & supDuplicaAspas(snpDataControl("NmPessoa").Value) & """"
        glbSQL &= " Order By cdPessoa"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                       SULibrary.TipoRecordset.saSnapshot, glbPlataforma, rsTest) Then
            Do While Not rsTest.EOF
                ReDim Preserve locDuplo(7, UBound6(locDuplo, 2) + 1)
                locDuplo(1, UBound6(locDuplo, 2)) = ""
                locDuplo(2, UBound6(locDuplo, 2)) = rsTest("cdPessoa").Value
                locDuplo(3, UBound6(locDuplo, 2)) = rsTest("NmPessoa").Value
                locDuplo(4, UBound6(locDuplo, 2)) = rsTest("nmMae").Value
                locDuplo(5, UBound6(locDuplo, 2)) = rsTest("dtNascimento").Value
                ' inDependente uses -1 for true; any other value, including 0, shows as a blank.
                If rsTest("inDependente").Value = -1 Then
                    locDuplo(6, UBound6(locDuplo, 2)) = "Sim"
                Else
                    locDuplo(6, UBound6(locDuplo, 2)) = " "
                End If
                ' Looked up per row so that trgDuplo_FetchAttributes can colour rows also present
                ' in Corporativo. It yields False until Form_Load has set locCorporativo.
                locDuplo(7, UBound6(locDuplo, 2)) = CorporativoExistePessoa(rsTest("cdPessoa").Value)
                rsTest.MoveNext()
            Loop
            rsTest.Close()
        End If
        ' With no match the grid gets 0 rows, and CarregaInformacoes is not called, so the detail
        ' grids are not reloaded.
        trgDuplo.Rows = UBound6(locDuplo, 2)
        If trgDuplo.Rows > 0 Then
            ' Row 1 must be selected before CarregaInformacoes runs, because that routine reads
            ' trgDuplo.RowIndex and exits when it is 0.
            trgDuplo.RowIndex = 1
            trgDuplo.Refresh(0)
            CarregaInformacoes()
        End If
        ' This runs even for an empty grid, since ConsisteOcorrencia acts only on exactly two
        ' rows. The Refresh that follows redraws any marks it assigned.
        ConsisteOcorrencia()
        trgDuplo.Refresh(0)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        locLendo = 0
    End Sub

    ''' <summary>
    ''' Fills the three detail grids for the person at trgDuplo's current row: their contracts, the
    ''' holders they depend on, and their own dependents. It is called from CarregaDuplo and from
    ''' trgDuplo_RowChange. Every query here is built in glbSQL and read through glbSnapShot or
    ''' rsTest before the next one reuses them.
    ''' </summary>
    Private Sub CarregaInformacoes()
        Dim rsTest As VBLibrary.DAORecordset
        ' RowIndex 0 means no person is selected.
        If trgDuplo.RowIndex = 0 Then Exit Sub

        lblFuncionario.Caption = "Informações Adicionais: " & locDuplo(2, trgDuplo.RowIndex) & " - " & locDuplo(3, trgDuplo.RowIndex)
        ' The personal-data list is hidden on each reload and shown again only by clicking column
        ' 7 of trgDuplo.
        lstDadosPessoa.Visible = False
        lstDadosPessoa.Clear()
        DoEvents6()
        ReDim locFuncionario(3, 0)
        glbSQL = "Select cdMatricula, sqContrato, dtAdmissao, dtRescisao from Funcionario Where cdPessoa = " & locDuplo(2, trgDuplo.RowIndex)

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                       SULibrary.TipoRecordset.saSnapshot, glbPlataforma) Then
            Do While Not glbSnapShot.EOF
                ReDim Preserve locFuncionario(3, UBound6(locFuncionario, 2) + 1)
                ' Matricula is formatted with the mask ######-#, then "/" and the contract
                ' sequence. For example, matricula 1234567 with contract 2 shows as 123456-7/2.
                locFuncionario(1, UBound6(locFuncionario, 2)) = Format6(glbSnapShot("cdMatricula").Value, "######-#", 0, 0) & "/" & glbSnapShot("Sqcontrato").Value
                ' Null dates become empty strings so the Fetch handler can hand them to the grid
                ' as text.
                If IsNull(glbSnapShot("dtAdmissao").Value) Then
                    locFuncionario(2, UBound6(locFuncionario, 2)) = ""
                Else
                    locFuncionario(2, UBound6(locFuncionario, 2)) = glbSnapShot("dtAdmissao").Value
                End If
                If IsNull(glbSnapShot("dtRescisao").Value) Then
                    locFuncionario(3, UBound6(locFuncionario, 2)) = ""
                Else
                    locFuncionario(3, UBound6(locFuncionario, 2)) = glbSnapShot("dtRescisao").Value
                End If
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
        End If

        trgFuncionario.Rows = UBound6(locFuncionario, 2)
        trgFuncionario.Refresh(0)

        ReDim locDependenteDE(2, 0)
        ' cdPessoa > 0 leaves out Dependente rows with a zero or negative holder code. Each match
        ' needs a second query for the holder's name.
        glbSQL = "Select * from Dependente where cdPessoaDependente = " & locDuplo(2, trgDuplo.RowIndex) & " And cdPessoa > 0 "
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                       SULibrary.TipoRecordset.saSnapshot, glbPlataforma, rsTest) Then
            Do While Not rsTest.EOF
                glbSQL = "Select cdPessoa, nmPessoa from Pessoa where cdPessoa = " & rsTest("cdPessoa").Value
                ' The inner query runs on glbSnapShot while rsTest keeps the outer position, so
                ' the nested loop can go on with the next Dependente row.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      SULibrary.TipoRecordset.saSnapshot, glbPlataforma) Then
                    ReDim Preserve locDependenteDE(2, UBound6(locDependenteDE, 2) + 1)
                    locDependenteDE(1, UBound6(locDependenteDE, 2)) = glbSnapShot("cdPessoa").Value
                    locDependenteDE(2, UBound6(locDependenteDE, 2)) = glbSnapShot("NmPessoa").Value
                    glbSnapShot.Close()
                End If
                rsTest.MoveNext()
            Loop
            rsTest.Close()
        End If
        trgDependenteDE.Rows = UBound6(locDependenteDE, 2)
        trgDependenteDE.Refresh(0)

        ReDim LocDependentes(4, 0)
        ' The join with GrauDependencia gives each dependent row its degree description. The
        ' dependent's name and birth date are read from Pessoa below.
        glbSQL = "Select * from Dependente, GrauDependencia"
        glbSQL &= " Where cdPessoa = " & locDuplo(2, trgDuplo.RowIndex)
        glbSQL &= " and Dependente.cdGrauDependencia = GrauDependencia.cdGrauDependencia"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                       SULibrary.TipoRecordset.saSnapshot, glbPlataforma, rsTest) Then
            Do While Not rsTest.EOF
                glbSQL = "Select * from Pessoa where cdPessoa = " & rsTest("CdPessoaDependente").Value
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      SULibrary.TipoRecordset.saSnapshot, glbPlataforma) Then
                    ' Dependents with no Pessoa row are skipped, so the grid can show fewer rows
                    ' than Dependente holds.
                    If Not glbSnapShot.EOF Then
                        ReDim Preserve LocDependentes(4, UBound6(LocDependentes, 2) + 1)
                        LocDependentes(1, UBound6(LocDependentes, 2)) = glbSnapShot("cdPessoa").Value
                        LocDependentes(2, UBound6(LocDependentes, 2)) = glbSnapShot("NmPessoa").Value
                        LocDependentes(3, UBound6(LocDependentes, 2)) = rsTest("dsGrauDependencia").Value
                        LocDependentes(4, UBound6(LocDependentes, 2)) = glbSnapShot("dtNascimento").Value
                    End If
                    glbSnapShot.Close()
                End If
                rsTest.MoveNext()
            Loop
            rsTest.Close()
        End If
        trgDependentes.Rows = UBound6(LocDependentes, 2)
        trgDependentes.Refresh(0)
    End Sub

    ''' <summary>
    ''' Rebuilds the temporary table of candidate names for the selected option, shows its count in
    ''' lblTotal and binds it to trgPessoa through snpDataControl. It returns False and shows a
    ''' message when no name qualifies; Form_Load and the option handlers stop there. The old
    ''' recordset and table are discarded first under On Error Resume Next, so a Close or Drop that
    ''' fails does not stop the rebuild.
    ''' </summary>
    Private Function CarregaPessoa() As Boolean
        Dim Retorno As Boolean = True
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        ReDim locPessoa(0)
        lblTotal.Caption = ""
        ' Clearing every grid first keeps rows from the previous criterion off screen while the
        ' new table is built.
        trgDuplo.Clear()
        trgFuncionario.Clear()
        trgDependenteDE.Clear()
        trgDependentes.Clear()
        If supAmbienteDesktop() Then pnlAviso.Visible = True
        On Error Resume Next
        snpDataControl.Close()
        ' The table is dropped before each rebuild because SELECT INTO needs a target that does
        ' not yet exist.
        glbSQL = "Drop Table " & LocNomeTabela
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saDynaset, glbPlataforma) Then

        End If
        On Error GoTo 0
        DoEvents6()

        ' Same-name criterion: a name qualifies when at least two different cdPessoa carry it. For
        ' example, codes 10 and 25 with one name give a single entry.
        If optNome.Value = True Then
            glbSQL = "Select distinct(nmPessoa) into " & LocNomeTabela & " from pessoa z"
            glbSQL = glbSQL & " where exists"
            glbSQL = glbSQL & " (select cdPessoa from Pessoa x"
            glbSQL = glbSQL & " where z.cdPessoa <> x.cdPessoa and z.nmPessoa = x.nmPessoa)"
        ElseIf optCodigo.Value = True Then
            glbSQL = "Select distinct(nmPessoa) into " & LocNomeTabela & " from pessoa z"
            glbSQL = glbSQL & " where exists"
            glbSQL = glbSQL & " (select cdPessoa from Pessoa x"
            glbSQL = glbSQL & " where z.cdPessoa <> x.cdPessoa and z.cdClone = x.cdClone)"
        ElseIf optDependente.Value = True Then
            glbSQL = "SELECT NMPESSOA into " & LocNomeTabela
            glbSQL = glbSQL & " FROM PESSOA INNER JOIN DEPENDENTE"
            glbSQL = glbSQL & " ON PESSOA.CDPESSOA = DEPENDENTE.CDPESSOADEPENDENTE"
            glbSQL = glbSQL & " GROUP BY PESSOA.NMPESSOA"
            glbSQL = glbSQL & " HAVING COUNT(*) > 1"
        Else
            glbSQL = "Select distinct(nmPessoa) into " & LocNomeTabela & " from pessoa "
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saDynaset, glbPlataforma) Then

        End If
        If supAmbienteDesktop() Then pnlAviso.Visible = False
        glbSQL = "Select * from " & LocNomeTabela
        glbSQL &= " ORDER BY nmPessoa"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saSnapshot, glbPlataforma) Then

        End If
        ' Shows the count with thousands separators. The snapshot is closed at once because
        ' snpDataControl reopens the same query below.
        lblTotal.Caption = Format6(glbSnapShot.RecordCount, "###,###", 0, 0)
        glbSnapShot.Close()

        Screen6.MousePointer = MousePointerConstants.vbHourglass
        trgPessoa.Clear()


        ' glbSQL still holds the SELECT over the temporary table, so this opens the recordset that
        ' trgPessoa displays.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saSnapshot, glbPlataforma, snpDataControl) Then

        End If
        ' For an empty table the recordset is closed and Retorno becomes False, so callers skip
        ' CarregaDuplo.
        If snpDataControl.EOF Then
            supSMsgBox("Não há dados a serem consultados.", vbExclamation)
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Retorno = False
            snpDataControl.Close()
        Else
            trgPessoa.Recordset = snpDataControl
            trgPessoa.Refresh(0)
            DoEvents6()
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End If

        CarregaPessoa = Retorno
    End Function

    ''' <summary>
    ''' Rebinds trgPessoa to the existing temporary table without rebuilding it, reopening
    ''' snpDataControl in name order. For an empty table it warns, closes the recordset and leaves
    ''' the grid cleared.
    ''' </summary>
    Sub MontaGridDatacontrol()

        trgPessoa.Clear()

        glbSQL = "Select * from " & LocNomeTabela
        glbSQL &= " ORDER BY nmPessoa"

        Screen6.MousePointer = MousePointerConstants.vbHourglass
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saSnapshot, glbPlataforma, snpDataControl) Then
        End If
        Screen6.MousePointer = MousePointerConstants.vbDefault

        If snpDataControl.EOF Then
            supSMsgBox("Não há dados a serem consultados.", vbExclamation)
            snpDataControl.Close()
            Exit Sub
        End If

        trgPessoa.Recordset = snpDataControl
        trgPessoa.Refresh(0)
        DoEvents6()
    End Sub

    ''' <summary>
    ''' Runs the automatic merge over every candidate name with Limpa, Grava and Duplos Dep.
    ''' disabled, and afterwards enables only Limpa. Grava comes back with Limpa, a trgPessoa row
    ''' change or a cell edit, and Duplos Dep. with an option click other than optTodos.
    ''' </summary>
    Private Sub cmdDuplos_Click()
        Try
            sbbButtonBar.Buttons.Item("Limpa").Enabled = False
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Duplos Dep.").Enabled = False

            DuplosGeradosSistema()

            If supAmbienteDesktop() Then pnlAviso.Visible = False
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Handles button-bar buttons that have no handler of their own. Only "Duplos Dep." is handled,
    ''' and other captions are ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case Is = "Duplos Dep."
                    cmdDuplos_Click()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Merges the persons of the current name. It checks that exactly one row is marked M and at
    ''' least one T, and that the user may save. It then calls GP_MovePessoa for each T row, with
    ''' the M row's cdPessoa as destination, all inside one transaction. Rows marked N or left empty
    ''' are not touched.
    ''' </summary>
    Sub sbbButtonBar_Grava()
        Dim locPriMantem As Double
        Dim Contador As Short
        Dim locAcaoMantem As Short
        Dim locAcaoTransfere As Short

        locAcaoMantem = 0
        locAcaoTransfere = 0
        ' A single pass counts both marks. locPriMantem ends as the cdPessoa of the M row, which
        ' the checks below require to be unique.
        For Contador = 1 To UBound6(locDuplo, 2)
            If locDuplo(1, Contador) = "M" Then
                locAcaoMantem = locAcaoMantem + 1
                locPriMantem = locDuplo(2, Contador)
            End If
            If locDuplo(1, Contador) = "T" Then
                locAcaoTransfere = locAcaoTransfere + 1
            End If
        Next Contador

        If locAcaoMantem = 0 Then
            supSMsgBox("Falta informar a Ação da pessoa aglutinadora (Mantém).", vbExclamation)
            Exit Sub
        End If
        If locAcaoMantem > 1 Then
            supSMsgBox("Informe somente a Ação de uma pessoa aglutinadora (Mantém).", vbExclamation)
            Exit Sub
        End If
        If locAcaoTransfere = 0 Then
            supSMsgBox("Falta informar a Ação da pessoa a ser aglutinada (Transfere).", vbExclamation)
            Exit Sub
        End If

        ' From here on, every runtime error, and every merge that sets locErro, lands in
        ' TrataErro, which rolls back all merges of this run.
        On Error GoTo TrataErro
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' The permission check comes after the marks are checked, so an invalid selection is
        ' reported even to users without the Grava right.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        supBeginTrans()

        For Contador = 1 To UBound6(locDuplo, 2)
            If locDuplo(1, Contador) = "T" Then
                ' Contador * 100 is the offset for dependent codes that collide with the
                ' destination's. Row 2 uses 200 and row 3 uses 300, so dependents moved from
                ' different rows get distinct codes. The product is a Short, which holds up to row
                ' 327.
                Call GP_MovePessoa(Val(locDuplo(2, Contador)), locPriMantem, Contador * 100)
                If locErro Then 'RollBack
                    GoTo TrataErro
                End If
            End If
        Next Contador

        supCommitTrans()
        Screen6.MousePointer = MousePointerConstants.vbDefault
        sbbButtonBar.Buttons.Item("Grava").Enabled = False

        ' Reloads the current name from the database so merged persons drop out of trgDuplo and
        ' ConsisteOcorrencia runs on the new state.
        CarregaDuplo()
        Exit Sub

' Reached both by runtime errors and by the GoTo taken when locErro is set. supVerificaErro
' chooses the next step: 1 resumes after the failing line, 2 retries it, 3 calls supLimpaForm and
' leaves.
TrataErro:
        supRollback()
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume Next

            Case 2
                Resume

            Case 3
                supLimpaForm(Form)
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Discards the M/T marks entered so far by reloading the current name from the database. It
    ''' also enables Grava again, which cmdDuplos_Click and a successful save turn off.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            txtPesquisa.Clear()

            CarregaDuplo()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Pre-marks a likely duplicate pair, but only when the name has exactly two persons. Row 1
    ''' (the lower code) must have a mother's name and not be a dependent; row 2 must have none, be
    ''' a dependent, and share row 1's birth date. Row 1 then becomes M, and row 2 becomes T unless
    ''' it exists in Corporativo. For example, 101 with a mother's name and 205 without one,
    ''' dependent, same date, gives 101 M and 205 T.
    ''' </summary>
    Private Sub ConsisteOcorrencia()
        If UBound6(locDuplo, 2) = 2 Then
            ' The negated tests read as: row 1's code is not above row 2's, the dates are equal,
            ' row 1 is not "Sim", and row 2 is "Sim".
            If Not locDuplo(2, 1) > locDuplo(2, 2) Then
                If Not Trim(locDuplo(4, 1)) = "" Then
                    If Trim(locDuplo(4, 2)) = "" Then
                        If Not locDuplo(5, 1) <> locDuplo(5, 2) Then
                            If Not locDuplo(6, 1) = "Sim" Then
                                If Not locDuplo(6, 2) <> "Sim" Then
                                    locDuplo(1, 1) = "M"
                                    If Not CorporativoExistePessoa(locDuplo(2, 2)) Then
                                        locDuplo(1, 2) = "T"
                                    End If
                                    ' Grava is enabled even when row 2 stays unmarked. A save then
                                    ' stops with the message that no T row is set.
                                    sbbButtonBar.Buttons.Item("Grava").Enabled = True
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only on platform 2, whose query reads the SQL Server catalog
    ''' master.dbo.sysdatabases, and only when a database named Corporativo is listed there. On
    ''' other platforms, or when the query cannot be opened, it returns False. The Boolean is stored
    ''' in a Short, giving -1 or 0.
    ''' </summary>
    Private Function CorporativoExisteDB() As Short
        CorporativoExisteDB = False
        If glbPlataforma = 2 Then
            glbSQL = "Select * from master.dbo.sysdatabases"
            glbSQL = glbSQL & " where name = 'Corporativo'"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               SULibrary.TipoRecordset.saSnapshot, glbPlataforma) = True Then
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    Exit Function
                End If
                glbSnapShot.Close()
                CorporativoExisteDB = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Checks whether a cdPessoa also exists in Corporativo.dbo.Pessoa on the same server. Without
    ''' a query it returns False on other platforms or when locCorporativo is not True, so callers
    ''' can call it without checking those first.
    ''' </summary>
    Private Function CorporativoExistePessoa(ByVal parcdPessoa As Double) As Short
        CorporativoExistePessoa = False

        If glbPlataforma = 2 Then
            If locCorporativo = True Then
                glbSQL = "Select * from Corporativo.dbo.Pessoa"
                glbSQL = glbSQL & " where cdPessoa = " & parcdPessoa
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                   SULibrary.TipoRecordset.saSnapshot, glbPlataforma) = True Then
                    If glbSnapShot.EOF Then
                        glbSnapShot.Close()
                        Exit Function
                    End If
                    glbSnapShot.Close()
                    CorporativoExistePessoa = True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Applies the ConsisteOcorrencia pairing rule to every name in the temporary table and merges
    ''' each matching pair at once, moving the higher code into the lower. Unlike
    ''' ConsisteOcorrencia, it does not consult Corporativo, uses offset 100 for colliding
    ''' dependents, and does not trim row 1's mother's name. It does nothing for optTodos, and the
    ''' final message counts the pairs that matched the rule.
    ''' </summary>
    Private Sub DuplosGeradosSistema()
        Dim locContador As Double
        Dim rsTest As VBLibrary.DAORecordset

        ' This early return matches optTodos_Click, which disables the Duplos Dep. button.
        If optTodos.Value Then
            Exit Sub
        End If
        locContador = 0
        If supAmbienteDesktop() Then pnlAviso.Visible = True
        ' A separate recordset walks the temporary table, so snpDataControl and the row shown in
        ' trgPessoa are left where they were.
        glbSQL = "Select * from " & LocNomeTabela
        glbSQL &= " ORDER BY nmPessoa"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saSnapshot, glbPlataforma, rsTest) Then

        End If
        Do While Not rsTest.EOF
            ' Shows the name being examined in the busy panel; DoEvents6 lets it repaint during
            ' the long loop.
            If supAmbienteDesktop() Then pnlAviso.Caption = rsTest("NmPessoa").Value
            DoEvents6()
            ' locDuplo is reused as scratch space for each name, and column 7 is not filled here.
            ' After the loop it holds the last name examined, not the one selected in trgPessoa.
            ReDim locDuplo(7, 0)
            glbSQL = "Select * from Pessoa" &
                " Where nmPessoa = """ & supDuplicaAspas(rsTest("NmPessoa").Value) & """"
            glbSQL &= " Order by cdPessoa"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                   SULibrary.TipoRecordset.saSnapshot, glbPlataforma) Then
                Do While Not glbSnapShot.EOF
                    ReDim Preserve locDuplo(7, UBound6(locDuplo, 2) + 1)
                    locDuplo(1, UBound6(locDuplo, 2)) = ""
                    locDuplo(2, UBound6(locDuplo, 2)) = glbSnapShot("cdPessoa").Value
                    locDuplo(3, UBound6(locDuplo, 2)) = glbSnapShot("NmPessoa").Value
                    locDuplo(4, UBound6(locDuplo, 2)) = glbSnapShot("nmMae").Value
                    locDuplo(5, UBound6(locDuplo, 2)) = glbSnapShot("dtNascimento").Value
                    If glbSnapShot("inDependente").Value = -1 Then
                        locDuplo(6, UBound6(locDuplo, 2)) = "Sim"
                    Else
                        locDuplo(6, UBound6(locDuplo, 2)) = " "
                    End If
                    glbSnapShot.MoveNext()
                Loop
                glbSnapShot.Close()
            End If
            If UBound6(locDuplo, 2) = 2 Then
                If Not locDuplo(2, 1) > locDuplo(2, 2) Then
                    If Not locDuplo(4, 1) = "" Then
                        If Trim(locDuplo(4, 2)) = "" Then
                            If Not locDuplo(5, 1) <> locDuplo(5, 2) Then
                                If Not locDuplo(6, 1) = "Sim" Then
                                    If Not locDuplo(6, 2) <> "Sim" Then
                                        locDuplo(1, 1) = "M"
                                        locDuplo(1, 2) = "T"
                                        locContador += 1
                                        ' Row 2's code is the origin and row 1's the destination;
                                        ' Val turns the stored codes into numbers for the SQL
                                        ' text.
                                        GP_MovePessoa(Val(locDuplo(2, 2)), Val(locDuplo(2, 1)), 100)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            rsTest.MoveNext()
        Loop
        rsTest.Close()
        If supAmbienteDesktop() Then pnlAviso.Visible = False
        supSMsgBox("Gravados: " & CStr(locContador), vbInformation)
    End Sub

    ''' <summary>
    ''' On desktop, centres the busy panel, stretches the form to the MDI parent's width and widens
    ''' the wide controls by the same amount. It then names the temporary table and loads the
    ''' initial list. locCorporativo is set only after CarregaPessoa succeeds, so when no name
    ''' qualifies Form_Load returns early and the Corporativo checks stay off.
    ''' </summary>
    Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            Dim mWidthzin As Short
            Dim Contador As Short
            If supAmbienteDesktop() Then
                pnlAviso.Top = (CObj(Form).Height - pnlAviso.Height) / 2
                pnlAviso.Left = (CObj(Form).Width - pnlAviso.Width) / 2
                pnlAviso.BackColor = VB6Support.FromOleColor6(&H80FFFF)
                pnlAviso.ForeColor = Color.Blue

                ' Widening example: a form 9000 wide in a parent 12200 wide becomes 12000, and
                ' Frame3D1 and the three wide grids each grow by the difference of 3000.
                mWidthzin = CObj(Form).Width
                CObj(Form).Top = 0
                CObj(Form).Left = 0
                CObj(Form).Width = CObj(mdiPrincipal).Width - 200
                CObj(Frame3D1).Width = CObj(Frame3D1).Width + (CObj(Form).Width - mWidthzin)
                CObj(trgDuplo).Width = CObj(trgDuplo).Width + (CObj(Form).Width - mWidthzin)
                CObj(trgDependenteDE).Width = CObj(trgDependenteDE).Width + (CObj(Form).Width - mWidthzin)
                CObj(trgDependentes).Width = CObj(trgDependentes).Width + (CObj(Form).Width - mWidthzin)
                CObj(lblFuncionario).FontBold = True
                CObj(lblDependentes).FontBold = True
                CObj(lstDadosPessoa).BackColor = VB6Support.FromOleColor6(&HE0E0E0)
            End If

            ' FetchAttributes is turned on for every column so trgDuplo_FetchAttributes can colour
            ' whole rows.
            For Contador = 1 To trgDuplo.Columns
                trgDuplo.Column(Contador).FetchAttributes = True
            Next

            ' Column 8 carries the Corporativo flag from locDuplo column 7 and is hidden from the
            ' user.
            trgDuplo.ColumnVisible(8) = False

            ' Timer6 gives the seconds since midnight, formatted as six digits. For example, 3723
            ' seconds (01:02:03) yields TMP003723.
            LocNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)

            If Not CarregaPessoa() Then Exit Sub
            If supAmbienteDesktop() Then
                CObj(lstDadosPessoa).Top = 3660
                CObj(lstDadosPessoa).Left = 1
                CObj(lstDadosPessoa).Width = CObj(Form).Width - 300
                CObj(lstDadosPessoa).Height = CObj(Form).Height - 4025
            End If

            locCorporativo = CorporativoExisteDB()

            Screen6.MousePointer = MousePointerConstants.vbDefault
            supCentralizaForm(Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Drops the temporary table so it does not stay in the company database after the form closes.
    ''' </summary>
    Sub Form_Unload(ByRef Cancel As Short)
        Try
            Call TabelaTempDestroi()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Retries PData.Refresh until it succeeds and returns True. Between attempts it idles the
    ''' database engine and waits with supDelay(200). After more than 10 consecutive failures the
    ''' user is asked whether to retry: Yes restarts the count and No returns False. The loop has no
    ''' other exit.
    ''' </summary>
    Private Function fundtcRefresh(ByVal PData As VBLibrary.VB6Data) As Short
        On Error GoTo TrataErro
        Dim locTentativa As Short

        fundtcRefresh = False
        locTentativa = 0

        Do
            ' The local Resume Next lets Err.Number report each failed refresh instead of jumping
            ' to TrataErro.
            On Error Resume Next
            PData.Refresh()
            If Err.Number <> 0 Then
                locTentativa = locTentativa + 1
            Else
                fundtcRefresh = True
                Exit Function
            End If
            If locTentativa > 10 Then
                If MsgBox6("M0077 - A tabela está em uso - " & PData.RecordSource & "! Retentar?", vbQuestion +
                           vbYesNo, Nothing) = vbYes Then
                    locTentativa = 0
                Else
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    DBEngine6.Idle(Nothing)
                    Exit Function
                End If
            End If
            DBEngine6.Idle(Nothing)
            supDelay(200)
        Loop Until False
        Exit Function
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Merges the origin person into the destination. It re-points the origin's rows in the related
    ''' tables to the destination's cdPessoa and drops origin rows whose key the destination already
    ''' has. It then writes a log entry and finally deletes the origin Pessoa. A failing step jumps
    ''' to TrataErro, which only sets locErro; Grava reads it and rolls back the transaction it
    ''' opened. parContador is the offset added to colliding dependent codes.
    ''' </summary>
    Private Sub GP_MovePessoa(ByVal PcdPessoaORIGEM As Object, ByVal PcdPessoaDESTINO As Object, ByVal parContador As Short)
        Dim rsSelectDE As VBLibrary.DAORecordset
        Dim rsHist As VBLibrary.DAORecordset
        Dim rsEvto As VBLibrary.DAORecordset
        Dim locTabelaLog As String = ""

        Try
            ' Cleared first so a True left by an earlier call cannot abort the caller's loop.
            locErro = False
            glbSQL = "Select * from Pessoa"
            glbSQL &= " Where Pessoa.cdPessoa = " & PcdPessoaDESTINO
            ' A missing destination ends the call before anything changes and without setting
            ' locErro, so Grava goes on with the next row.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Exit Sub
            End If
            glbSnapShot.Close()

            ' Employment and charge-base rows are moved wholesale, with no conflict check.
            glbSQL = "UPDATE Funcionario set cdPessoa = " & PcdPessoaDESTINO
            glbSQL = glbSQL & " Where cdPessoa = " & PcdPessoaORIGEM

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saDynaset, glbPlataforma) Then
                GoTo TrataErro
            End If

            'Atualiza BaseEncargos
            glbSQL = "UPDATE BaseEncargos set cdPessoa = " & PcdPessoaDESTINO
            glbSQL = glbSQL & " WHERE cdPessoa = " & PcdPessoaORIGEM

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saDynaset, glbPlataforma) Then
                GoTo TrataErro
            End If

            'Monta select do EventoFuncional (Origem)
            glbSQL = "Select x.* from EventoFuncional x, EventoFuncional y"
            glbSQL = glbSQL & " where x.cdPessoa = " & PcdPessoaORIGEM
            glbSQL = glbSQL & " and y.cdPessoa = " & PcdPessoaDESTINO
            glbSQL = glbSQL & " and x.dtEventoOcorrencia = y.dtEventoOcorrencia"
            glbSQL = glbSQL & " and x.cdEvento = y.cdEvento"
            glbSQL = glbSQL & " and x.cdOcorrencia = y.cdOcorrencia"
            glbSQL = glbSQL & " and x.cdNivel = y.cdNivel"
            glbSQL = glbSQL & " and x.cdMatricula = y.cdMatricula"
            glbSQL = glbSQL & " and x.sqContrato = y.sqContrato"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If
            Do While Not glbSnapShot.EOF
                glbSQL = "Delete from EventoFuncional"
                glbSQL = glbSQL & " Where cdPessoa = " & glbSnapShot("cdPessoa").Value
                ' Dates are written as #mm/dd/yyyy# literals, month first, whatever the regional
                ' format.
                glbSQL = glbSQL & " and dtEventoOcorrencia = #" & Format6(glbSnapShot("dtEventoOcorrencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and cdEvento = " & glbSnapShot("cdEvento").Value
                glbSQL = glbSQL & " and cdOcorrencia = " & glbSnapShot("cdOcorrencia").Value
                glbSQL = glbSQL & " and cdNivel = " & glbSnapShot("cdNivel").Value
                glbSQL = glbSQL & " and cdMatricula = " & glbSnapShot("cdMatricula").Value
                glbSQL = glbSQL & " and sqContrato = " & glbSnapShot("Sqcontrato").Value

                ' A failed delete here is ignored, and the loop and the later UPDATE still run.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               SULibrary.TipoRecordset.saDynaset, glbPlataforma) Then
                End If

                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()

            'Atualiza EventoFuncional
            glbSQL = "UPDATE EventoFuncional set cdPessoa = " & PcdPessoaDESTINO
            glbSQL = glbSQL & " Where cdPessoa = " & PcdPessoaORIGEM

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saDynaset, glbPlataforma) Then
                GoTo TrataErro
            End If

            ' Service history is handled row by row. An origin row whose sequence, start date and
            ' movement type already exist on the destination is deleted; any other is moved.
            glbSQL = "Select nrSequencia, cdPessoa, dtDe, tpMovimento from HistoricoTempoServico "
            glbSQL = glbSQL & " WHERE cdPessoa = " & PcdPessoaORIGEM
            'Record Set que busca o Historico de tempo de serviço
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If
            Do While Not glbSnapShot.EOF
                'Monta select do Historico de tempo de serviço (Destino)
                glbSQL = "Select nrSequencia, cdPessoa, dtDe, tpMovimento from HistoricoTempoServico "
                glbSQL = glbSQL & " WHERE cdPessoa = " & PcdPessoaDESTINO
                glbSQL = glbSQL & " and nrSequencia = " & glbSnapShot("nrSequencia").Value
                glbSQL = glbSQL & " and dtDe = #" & Format6(glbSnapShot("dtDe").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and tpMovimento = " & glbSnapShot("tpMovimento").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                SULibrary.TipoRecordset.saSnapshot, glbPlataforma, rsEvto) Then
                    GoTo TrataErro
                End If

                'verifica se no destino ja tem o Historico de tempo de serviço
                If Not rsEvto.EOF Then
                    glbSQL = "DELETE FROM  HistoricoTempoServico "
                    glbSQL = glbSQL & " WHERE cdPessoa = " & PcdPessoaORIGEM
                    glbSQL = glbSQL & " and nrSequencia = " & glbSnapShot("nrSequencia").Value
                    glbSQL = glbSQL & " and dtDe = #" & Format6(glbSnapShot("dtDe").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and tpMovimento = " & glbSnapShot("tpMovimento").Value

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                    SULibrary.TipoRecordset.saDynaset, glbPlataforma) Then
                        GoTo TrataErro
                    End If
                Else
                    'Atualiza HistoricoTempoServico
                    glbSQL = "UPDATE HistoricoTempoServico set cdPessoa = " & PcdPessoaDESTINO
                    glbSQL = glbSQL & " WHERE cdPessoa = " & PcdPessoaORIGEM
                    glbSQL = glbSQL & " and nrSequencia = " & glbSnapShot("nrSequencia").Value
                    glbSQL = glbSQL & " and dtDe = #" & Format6(glbSnapShot("dtDe").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and tpMovimento = " & glbSnapShot("tpMovimento").Value

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                   SULibrary.TipoRecordset.saDynaset, glbPlataforma) Then
                        GoTo TrataErro
                    End If
                End If

                glbSnapShot.MoveNext()
            Loop

            'Atualiza HistoricoTempoServicoContrato
            glbSQL = "UPDATE HistoricoTempoServicoContr set cdPessoa = " & PcdPessoaDESTINO
            glbSQL = glbSQL & " WHERE cdPessoa = " & PcdPessoaORIGEM

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saDynaset, glbPlataforma) Then
                GoTo TrataErro
            End If

            ' Only one address survives. If the destination already has one, the origin's is
            ' deleted; otherwise the origin's is moved over.
            glbSQL = "Select * from EnderecoPessoa"
            glbSQL = glbSQL & " Where cdPessoa = " & PcdPessoaDESTINO
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            If Not glbSnapShot.EOF Then
                'Exclui Endereco (Origem)
                glbSQL = "DELETE From EnderecoPessoa"
                glbSQL = glbSQL & " Where cdPessoa = " & PcdPessoaORIGEM
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saDynaset, glbPlataforma) Then
                    GoTo TrataErro
                End If
            Else
                'Atualiza Endereco
                glbSQL = "UPDATE EnderecoPessoa set cdPessoa = " & PcdPessoaDESTINO
                glbSQL = glbSQL & " WHERE cdPessoa = " & PcdPessoaORIGEM
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                       SULibrary.TipoRecordset.saDynaset, glbPlataforma) Then
                    GoTo TrataErro
                End If
            End If
            glbSnapShot.Close()

            'Exclui da Foto
            glbSQL = "DELETE From Foto"
            glbSQL = glbSQL & " Where cdPessoa = " & PcdPessoaORIGEM
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saDynaset, glbPlataforma) Then
                GoTo TrataErro
            End If

            ' Finds dependent numbers used by both persons and shifts the origin's copy by
            ' parContador in Dependente. For example, with offset 200 and dependent 1 on both
            ' sides, the origin's becomes 201. Without this, moving cdPessoa below would give the
            ' destination two dependents numbered 1.
            glbSQL = "Select x.* from Dependente x, Dependente y"
            glbSQL = glbSQL & " Where x.cdPessoa = " & PcdPessoaORIGEM
            glbSQL = glbSQL & " and y.cdPessoa = " & PcdPessoaDESTINO
            glbSQL = glbSQL & " and x.cdDependente = y.cdDependente"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saSnapshot, glbPlataforma, rsSelectDE) Then
                GoTo TrataErro
            End If
            Do While Not rsSelectDE.EOF
                'Atualiza Dependente
                glbSQL = "UPDATE Dependente set cdDependente = " & rsSelectDE("CdDependente").Value + parContador
                glbSQL = glbSQL & " Where cdPessoa = " & rsSelectDE("cdPessoa").Value
                glbSQL = glbSQL & " and cdDependente = " & rsSelectDE("CdDependente").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               SULibrary.TipoRecordset.saDynaset, glbPlataforma) Then
                    rsSelectDE.Close()
                    GoTo TrataErro
                End If

                'Atualiza DependenteVerba
                glbSQL = "UPDATE DependenteVerba set cdDependente = " & rsSelectDE("CdDependente").Value + parContador
                glbSQL = glbSQL & " Where cdPessoa = " & rsSelectDE("cdPessoa").Value
                glbSQL = glbSQL & " and cdDependente = " & rsSelectDE("CdDependente").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               SULibrary.TipoRecordset.saDynaset, glbPlataforma) Then
                    rsSelectDE.Close()
                    GoTo TrataErro
                End If
                rsSelectDE.MoveNext()
            Loop
            rsSelectDE.Close()

            'Atualiza Dependente
            glbSQL = "UPDATE Dependente set cdPessoa = " & PcdPessoaDESTINO
            glbSQL = glbSQL & " Where cdPessoa = " & PcdPessoaORIGEM
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saDynaset, glbPlataforma) Then
                GoTo TrataErro
            End If

            ' Also moves the rows where the origin is itself listed as someone's dependent.
            glbSQL = "UPDATE Dependente set cdPessoaDependente = " & PcdPessoaDESTINO
            glbSQL = glbSQL & " Where cdPessoaDependente = " & PcdPessoaORIGEM
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saDynaset, glbPlataforma) Then
                GoTo TrataErro
            End If

            'Atualiza DependenteVerba
            glbSQL = "UPDATE DependenteVerba set cdPessoa = " & PcdPessoaDESTINO
            glbSQL = glbSQL & " Where cdPessoa = " & PcdPessoaORIGEM
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saDynaset, glbPlataforma) Then
                GoTo TrataErro
            End If

            ' Recomputes the destination's inDependente: -1 when any Dependente row now lists it
            ' as a dependent, 0 otherwise.
            glbSQL = "SELECT cdPessoaDependente FROM Dependente WHERE cdPessoaDependente = " & PcdPessoaDESTINO
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saSnapshot, glbPlataforma) Then
                If Not glbSnapShot.EOF Then
                    glbSQL = "UPDATE Pessoa "
                    glbSQL &= " set inDependente = -1"
                    glbSQL = glbSQL & " Where cdPessoa = " & PcdPessoaDESTINO
                Else
                    glbSQL = "UPDATE Pessoa "
                    glbSQL &= " set inDependente = 0"
                    glbSQL = glbSQL & " Where cdPessoa = " & PcdPessoaDESTINO
                End If
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               SULibrary.TipoRecordset.saDynaset, glbPlataforma) Then
                    glbSnapShot.Close()
                    GoTo TrataErro
                End If
                glbSnapShot.Close()
            End If

            'Pega o codigo da Tabela LogTabela
            glbSQL = "Select * from LogTabela where nmTabelaLog = 'PESSOA'"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            ' With no LogTabela row for PESSOA, locTabelaLog keeps the value it was declared with.
            If Not glbSnapShot.EOF Then
                locTabelaLog = glbSnapShot("cdTabelaLog").Value
            End If
            glbSnapShot.Close()

            glbSQL = "SELECT cdMatricula, sqContrato from  Funcionario Where cdPessoa = " & PcdPessoaDESTINO
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saSnapshot, glbPlataforma, rsHist) Then
                GoTo TrataErro
            End If
            ' A log entry is written only when the destination has a contract, and its key text
            ' uses the first contract returned. Its failure is ignored. It records the origin's
            ' code as the previous content and "cdPessoa = " plus the destination's code as the
            ' current one.
            If Not rsHist.EOF Then
                'Grava LogCadastro
                glbSQL = "Insert into LogCadastro"
                glbSQL = glbSQL & " (cdTabela,nrCampo,dtAlteracao,hrAlteracao,dsAlteracao,"
                glbSQL = glbSQL & " dsChaveTabela,nmCampo,cdUsuario,nmUsuario,"
                glbSQL = glbSQL & " dsConteudoAnterior,dsConteudoAtual,dtCompetencia) "
                glbSQL = glbSQL & " values ("
                glbSQL = glbSQL & locTabelaLog
                glbSQL = glbSQL & ", 1"
                glbSQL = glbSQL & ", #" & Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", #" & Format6(Now, "HH:MM:SS", 0, 0) & "#"
                glbSQL = glbSQL & ", 'E31'"
                glbSQL = glbSQL & ",'" & rsHist("cdMatricula").Value & " " & rsHist("Sqcontrato").Value & " " & PcdPessoaDESTINO & "'"
                glbSQL = glbSQL & ", 'cdPessoa'"
                glbSQL = glbSQL & ", """ & glbCdUsuario & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(glbParametro) & """"
                glbSQL = glbSQL & ", ""cdPessoa = " & supDuplicaAspas(PcdPessoaDESTINO) & """"
                glbSQL = glbSQL & ", """ & PcdPessoaORIGEM & """"
                glbSQL = glbSQL & ", #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                   SULibrary.TipoRecordset.saDynaset, glbPlataforma) Then

                End If
            End If
            rsHist.Close()

            'Exclui Pessoa
            glbSQL = "DELETE From Pessoa"
            glbSQL = glbSQL & " Where cdPessoa = " & PcdPessoaORIGEM
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saDynaset, glbPlataforma) Then
                GoTo TrataErro
            End If

            Exit Sub
' Reached only by GoTo from the steps above. Exceptions go to the Catch instead, which leaves
' locErro False.
TrataErro:
            locErro = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the description for a marital-status code, or an empty string when no row matches or
    ''' the query fails.
    ''' </summary>
    Private Function LeituraEstadoCivil(ByVal PEstadoCivil) As String
        Dim rsTest As VBLibrary.DAORecordset
        LeituraEstadoCivil = ""
        glbSQL = "SELECT DsEstadoCivil FROM EstadoCivil where cdEstadoCivil = " & PEstadoCivil
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saSnapshot, glbPlataforma, rsTest) = True Then
            If Not rsTest.EOF Then
                LeituraEstadoCivil = rsTest("DSEstadoCivil").Value
            End If
            rsTest.Close()
        End If
    End Function

    ''' <summary>
    ''' Works like LeituraEstadoCivil for nationality, but reads from glbDatabase and
    ''' glbDataBaseODBC instead of the company database.
    ''' </summary>
    Private Function LeituraNacionalidade(ByVal PNacionalidade) As String
        Dim rsTest As VBLibrary.DAORecordset
        LeituraNacionalidade = ""
        glbSQL = "SELECT * FROM Nacionalidade where cdNacionalidade = " & PNacionalidade
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC,
                           SULibrary.TipoRecordset.saSnapshot, glbPlataforma, rsTest) = True Then
            If Not rsTest.EOF Then
                LeituraNacionalidade = rsTest("dsNacionalidade").Value
            End If
            rsTest.Close()
        End If
    End Function

    ''' <summary>
    ''' Fills lstDadosPessoa with a text sheet for one person: identification, personal data,
    ''' documents, address, education and personal events. A foreigner block is added when an
    ''' arrival year is set. Code-to-text lookups go to the Procura and Leitura helpers, and
    ''' glbItemSelect is reused as scratch space for their results and for the race/colour label.
    ''' </summary>
    Private Sub MostraDadosPessoa(ByVal PcdPessoa)
        Dim rsPessoa As VBLibrary.DAORecordset 'Tabela pessoal
        Dim snpPosLogr As VBLibrary.DAORecordset
        Dim rsEvtoPessoal As VBLibrary.DAORecordset 'Eventos pessoais do funcionario

        Dim FatorRh As String = ""

        lstDadosPessoa.Clear()
        glbSQL = "SELECT * FROM Pessoa where cdPessoa = " & PcdPessoa

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                       SULibrary.TipoRecordset.saSnapshot, glbPlataforma, rsPessoa) = True Then
            lstDadosPessoa.AddItem("Código........: " & rsPessoa("cdPessoa").Value, -1)
            lstDadosPessoa.AddItem("Nome..........: " & rsPessoa("NmPessoa").Value, -1)
            lstDadosPessoa.AddItem("Nome Abreviado: " & rsPessoa("nmFuncionario").Value, -1)
            lstDadosPessoa.AddItem("Apelido.......: " & rsPessoa("dsApelido").Value, -1)

            'PESSOAIS
            lstDadosPessoa.AddItem(" ", -1)
            lstDadosPessoa.AddItem("Sexo..........: " & rsPessoa("tpSexo").Value, -1)
            ' ProcuraUF's result goes to glbItemSelect. supRetiraRetorno is then called three
            ' times, and only the third value, converted with Val, is passed as the state argument
            ' to LeituraMunicipio.
            glbItemSelect = ProcuraUF(rsPessoa("cdPaisNascimento").Value, rsPessoa("SgEstadoNascimento").Value)
            glbSQL = supRetiraRetorno()
            glbSQL = supRetiraRetorno()
            glbSQL = supRetiraRetorno()
            lstDadosPessoa.AddItem("Cidade nascimento: " & LeituraMunicipio(rsPessoa("cdPaisNascimento").Value, Val(glbSQL), rsPessoa("cdCidadeNascimento").Value), -1)
            lstDadosPessoa.AddItem("Estado Civil.....: " & LeituraEstadoCivil(rsPessoa("CdEstadoCivil").Value), -1)
            lstDadosPessoa.AddItem("Data Nascimento..: " & rsPessoa("dtNascimento").Value, -1)
            lstDadosPessoa.AddItem("Nacionalidade....: " & LeituraNacionalidade(rsPessoa("cdNacionalidade").Value), -1)
            lstDadosPessoa.AddItem("Nome pai.........: " & rsPessoa("nmPai").Value, -1)
            lstDadosPessoa.AddItem("Nome mãe.........: " & rsPessoa("nmMae").Value, -1)
            ' Only P and N map to a text; any other value leaves the Fator RH line blank after its
            ' label.
            If rsPessoa("FatorRh").Value = "P" Then
                FatorRh = "Positivo"
            ElseIf rsPessoa("FatorRh").Value = "N" Then
                FatorRh = "Negativo"
            End If

            ' Each of the six listed race/colour codes maps to a fixed label; any other code shows
            ' as a single space.
            If rsPessoa("CdRacaCor").Value = "2" Then
                glbItemSelect = "Branca"
            ElseIf rsPessoa("CdRacaCor").Value = "4" Then
                glbItemSelect = "Preta"
            ElseIf rsPessoa("CdRacaCor").Value = "6" Then
                glbItemSelect = "Amarela"
            ElseIf rsPessoa("CdRacaCor").Value = "8" Then
                glbItemSelect = "Parda"
            ElseIf rsPessoa("CdRacaCor").Value = "0" Then
                glbItemSelect = "Indígena"
            ElseIf rsPessoa("CdRacaCor").Value = "9" Then
                glbItemSelect = "Não Informado"
            Else
                glbItemSelect = " "
            End If

            lstDadosPessoa.AddItem("Tipo Sanguíneo: " & rsPessoa("TipoSanguineo").Value, -1)
            lstDadosPessoa.AddItem("Fator RH......:" & FatorRh, -1)
            lstDadosPessoa.AddItem("Raça/Cor......: " & glbItemSelect, -1)


            'DOCUMENTOS
            lstDadosPessoa.AddItem(" ", -1)
            lstDadosPessoa.AddItem("DOCUMENTOS", -1)
            lstDadosPessoa.AddItem(" ", -1)
            lstDadosPessoa.AddItem("CPF.................: " & Format6(rsPessoa("nrCPF").Value, "00000000000", 0, 0), -1)
            lstDadosPessoa.AddItem("PIS/PASEP...........: " & rsPessoa("nrPis").Value &
                               " Data PIS: " & rsPessoa("DtCadastroPisPasep").Value, -1)
            lstDadosPessoa.AddItem("Identidade nr.......: " & rsPessoa("NrIdentidade").Value, -1)
            lstDadosPessoa.AddItem("Orgão identidade....: " & rsPessoa("NmOrgaoIdentidade").Value, -1)
            lstDadosPessoa.AddItem("Sigla...............: " & rsPessoa("sgEstadoIdentidade").Value, -1)
            lstDadosPessoa.AddItem("Data expedição......: " & rsPessoa("DtExpedicaoIdentidade").Value, -1)
            lstDadosPessoa.AddItem("CTPS nr.............: " & rsPessoa("NrCarteiraProf").Value &
                               " Série: " & (rsPessoa("nrseriecarteiraprof").Value) &
                               " UF: " & (rsPessoa("sgEstadoCarteira").Value), -1)
            lstDadosPessoa.AddItem("Data expedição......: " & rsPessoa("DtExpedicaoCartProf").Value, -1)
            lstDadosPessoa.AddItem("Nr. Título eleitoral: " & rsPessoa("NrTituloEleitoral").Value &
                                " Zona: " & rsPessoa("NrZonaEleitoral").Value &
                                " Seção: " & rsPessoa("NrSecaoEleitoral").Value, -1)
            lstDadosPessoa.AddItem("Carteira Reservista.: " & rsPessoa("NrCarteiraReservista").Value _
                                   & " Categ.: " & rsPessoa("CategoriaReservista").Value, -1)
            lstDadosPessoa.AddItem("Carteira Habilitação: " & rsPessoa("NrCarteiraHabilitacao").Value _
                                & " Validade: " & rsPessoa("DtValidadeHabilitacao").Value, -1)

            'ENDEREÇO
            lstDadosPessoa.AddItem(" ", -1)
            lstDadosPessoa.AddItem("ENDEREÇO", -1)
            lstDadosPessoa.AddItem(" ", -1)
            ' cdLogradouro 0 means the simplified address kept in EnderecoPessoa. Otherwise the
            ' street is read from PosicaoLogradouro by country, state, municipality, street and
            ' segment.
            If rsPessoa("cdLogradouro").Value = 0 Then
                ' endereco simplificado
                glbSQL = "SELECT * FROM EnderecoPessoa where CdPessoa = " & PcdPessoa
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               SULibrary.TipoRecordset.saSnapshot, glbPlataforma, snpPosLogr) Then
                    ' A failed query ends the routine here, leaving only the lines added so far in
                    ' the list.
                    Exit Sub
                End If
                If Not snpPosLogr.EOF Then
                    lstDadosPessoa.AddItem("Endereço: " & snpPosLogr("DsEndereco").Value & " Nº " & rsPessoa("nrEndereco").Value, -1)
                    lstDadosPessoa.AddItem("Cidade..: " & LeituraMunicipio(rsPessoa("cdPais").Value,
                                                                           rsPessoa("cdUF").Value,
                                                                           rsPessoa("cdMunicipio").Value), -1)
                    lstDadosPessoa.AddItem("Bairro..: " & ProcuraBairro(rsPessoa("cdPais").Value,
                                                                           rsPessoa("cdUF").Value,
                                                                           rsPessoa("cdMunicipio").Value,
                                                                           snpPosLogr("cdBairro").Value), -1)
                    lstDadosPessoa.AddItem("Cep.....: " & snpPosLogr("cdCep").Value, -1)
                End If
                snpPosLogr.Close()
            Else
                glbSQL = "SELECT * FROM PosicaoLogradouro where cdPais = " & rsPessoa("cdPais").Value &
                    " and cdUF = " & rsPessoa("cdUF").Value &
                    " and cdMunicipio = " & rsPessoa("cdMunicipio").Value &
                    " and CdLogradouro = " & rsPessoa("cdLogradouro").Value &
                    " and NrSegmento = " & rsPessoa("nrSegmento").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               SULibrary.TipoRecordset.saSnapshot, glbPlataforma, snpPosLogr) Then
                    Exit Sub
                End If
                If Not snpPosLogr.EOF Then
                    lstDadosPessoa.AddItem("Endereço: " & RTrim(ProcuraTpLogradouro(snpPosLogr("cdTipoLogradouro").Value)) & " " &
                                       RTrim(ProcuraLogradouro(rsPessoa("cdPais").Value,
                                                                rsPessoa("cdUF").Value,
                                                                rsPessoa("cdMunicipio").Value,
                                                                rsPessoa("cdLogradouro").Value)) & " Nº " & rsPessoa("nrEndereco").Value, -1)
                    lstDadosPessoa.AddItem("Cidade..: " & LeituraMunicipio(rsPessoa("cdPais").Value,
                                                                           rsPessoa("cdUF").Value,
                                                                           rsPessoa("cdMunicipio").Value), -1)
                    lstDadosPessoa.AddItem("Bairro..: " & ProcuraBairro(rsPessoa("cdPais").Value,
                                                                           rsPessoa("cdUF").Value,
                                                                           rsPessoa("cdMunicipio").Value,
                                                                           snpPosLogr("cdBairro").Value), -1)
                    lstDadosPessoa.AddItem("Cep.....: " & snpPosLogr("cdCep").Value, -1)
                End If
                snpPosLogr.Close()
            End If
            lstDadosPessoa.AddItem("Complemento Lograd.: " & rsPessoa("DsComplLogradouro").Value, -1)
            lstDadosPessoa.AddItem("Telefone...........: " & rsPessoa("NrDDD").Value &
                               " " & rsPessoa("NrFone").Value, -1)
            lstDadosPessoa.AddItem("e-mail.............: " & rsPessoa("email").Value, -1)

            'FORMACAO
            lstDadosPessoa.AddItem(" ", -1)
            lstDadosPessoa.AddItem("FORMAÇÃO", -1)
            lstDadosPessoa.AddItem(" ", -1)
            ' The education level comes from the glbcdEventoInstrucao event, which the query below
            ' excludes so it is not shown twice.
            glbItemSelect = ProcuraEventoOcorrencia(glbcdEventoInstrucao, procuraInstrucaoPessoa(rsPessoa("cdPessoa").Value))
            lstDadosPessoa.AddItem("Grau Instrução: " & supRetiraRetorno(), -1)

            glbSQL = "SELECT  dsEvento, dsOcorrencia "
            glbSQL &= " FROM EventoFuncional, Evento , EventoOcorrencia "
            glbSQL &= " WHERE EventoFuncional.cdEvento = Evento.cdEvento"
            glbSQL &= " AND EventoFuncional.cdOcorrencia = EventoOcorrencia.cdOcorrencia"
            glbSQL &= " AND Evento.cdEvento = EventoOcorrencia.cdEvento"
            glbSQL &= " AND EventoFuncional.cdPessoa=" & rsPessoa("cdPessoa").Value
            glbSQL &= " AND EventoFuncional.cdEvento <>" & glbcdEventoInstrucao
            ' Only events of nature P are listed, ordered by event, occurrence and date.
            glbSQL &= " AND Evento.inNaturezaEvento=""P"""
            glbSQL &= " ORDER BY EventoFuncional.cdEvento, EventoFuncional.cdOcorrencia, dtEventoOcorrencia;"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saSnapshot, glbPlataforma, rsEvtoPessoal) = True Then
                If Not rsEvtoPessoal.EOF Then
                    rsEvtoPessoal.MoveFirst()
                    Do While Not rsEvtoPessoal.EOF
                        lstDadosPessoa.AddItem(" " & Trim(rsEvtoPessoal("dsEvento").Value) & ": " & rsEvtoPessoal("dsOcorrencia").Value, -1)
                        rsEvtoPessoal.MoveNext()
                    Loop
                End If
                rsEvtoPessoal.Close()

                ' The foreigner block and the final refresh sit inside the event query's success
                ' branch, so they are skipped when that query cannot be opened.
                If Not IsNullOrZero(rsPessoa("dtAnoChegada").Value) Then
                    lstDadosPessoa.AddItem(" ", -1)
                    lstDadosPessoa.AddItem("ESTRANGEIRO", -1)
                    lstDadosPessoa.AddItem(" ", -1)
                    lstDadosPessoa.AddItem("Ano Chegada...: " & rsPessoa("dtAnoChegada").Value, -1)
                    lstDadosPessoa.AddItem("Nr. Identidade: " & rsPessoa("NrIdentidadeEstrangeiro").Value, -1)
                    lstDadosPessoa.AddItem("Data Validade.: " & rsPessoa("DtValidadeIdentEstrang").Value, -1)
                    lstDadosPessoa.AddItem("Visto.........: " & rsPessoa("TpVistoEstrangeiro").Value, -1)
                    lstDadosPessoa.AddItem("CTPS..........: " & rsPessoa("NrCartProfEstrangeiro").Value &
                                       " Série: " & rsPessoa("NrSerieCartProfEstrang").Value, -1)
                    lstDadosPessoa.AddItem("Data Exped....: " & rsPessoa("DtExpedCartProfEstrang").Value &
                                       " Validade: " & rsPessoa("DtValidadeCartProfEstrang").Value, -1)
                End If

                If supAmbienteDesktop() Then CObj(lstDadosPessoa).Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the candidate list for the same-clone criterion and loads the persons for the first
    ''' name, where snpDataControl is positioned after opening.
    ''' </summary>
    Public Sub optCodigo_Click()
        Try
            If Not CarregaPessoa() Then Exit Sub
            sbbButtonBar.Buttons.Item("Duplos Dep.").Enabled = True
            Call CarregaDuplo()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same reload for the dependent criterion. Duplos Dep. is enabled because DuplosGeradosSistema
    ''' runs for any option except optTodos.
    ''' </summary>
    Public Sub optDependente_Click()
        Try
            If Not CarregaPessoa() Then Exit Sub
            sbbButtonBar.Buttons.Item("Duplos Dep.").Enabled = True
            Call CarregaDuplo()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same reload for the same-name criterion.
    ''' </summary>
    Public Sub optNome_Click()
        Try
            If Not CarregaPessoa() Then Exit Sub
            sbbButtonBar.Buttons.Item("Duplos Dep.").Enabled = True
            Call CarregaDuplo()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Duplos Dep. is disabled for the all-names list, matching the early exit in
    ''' DuplosGeradosSistema.
    ''' </summary>
    Public Sub optTodos_Click()
        Try
            If Not CarregaPessoa() Then Exit Sub
            sbbButtonBar.Buttons.Item("Duplos Dep.").Enabled = False
            Call CarregaDuplo()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a table of the temporary name with cdPessoa and nmPessoa columns in the work
    ''' database. It returns True when the CREATE succeeds and False otherwise.
    ''' </summary>
    Private Function TabelaTempCria() As Short
        TabelaTempCria = True

        On Error GoTo TrataErro

        glbSQL = "CREATE TABLE " & LocNomeTabela & " ("
        glbSQL = glbSQL & "cdPessoa DOUBLE, "
        glbSQL = glbSQL & "nmPessoa TEXT (50)) "
        If supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                       SULibrary.TipoRecordset.saDynaset, glbPlataforma) = True Then
            Exit Function
        End If

TrataErro:
        TabelaTempCria = False
        Resume Next
    End Function
    ''' <summary>
    ''' Drops the temporary table in the company database; a False result from the drop is ignored.
    ''' </summary>
    Private Sub TabelaTempDestroi()
        glbSQL = "Drop Table " & LocNomeTabela
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                       SULibrary.TipoRecordset.saDynaset, glbPlataforma) Then

        End If
    End Sub

    ''' <summary>
    ''' Moves trgPessoa to the holder double-clicked in trgDependenteDE, if that holder's name is in
    ''' the temporary table. The scan starts at the first record of snpDataControl and stops at the
    ''' first name that begins with the holder's name, ignoring case. AbsolutePosition is
    ''' zero-based, so the first record maps to grid row 1.
    ''' </summary>
    Sub trgDependenteDE_DblClick()
        Try
            glbSQL = "Select * from " & LocNomeTabela
            glbSQL = glbSQL & " Where nmPessoa = """ &
                supDuplicaAspas(locDependenteDE(2, trgDependenteDE.RowIndex)) & """"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saSnapshot, glbPlataforma) Then

            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Exit Sub
            End If
            glbSnapShot.Close()

            Screen6.MousePointer = MousePointerConstants.vbHourglass
            snpDataControl.MoveFirst()
            Do While Not snpDataControl.EOF
                If InStr(UCase(snpDataControl("NmPessoa").Value), UCase(locDependenteDE(2, trgDependenteDE.RowIndex))) = 1 Then
                    trgPessoa.RowIndex = snpDataControl.AbsolutePosition + 1
                    Exit Do
                End If
                snpDataControl.MoveNext()
            Loop
            Screen6.MousePointer = MousePointerConstants.vbDefault
            DoEvents6()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Virtual grid: the values come from locDependenteDE at the 1-based row the grid asks for.
    ''' </summary>
    Public Sub trgDependenteDE_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgDependenteDE.Fetch
        Try
            Select Case Col
                Case 1
                    Value = locDependenteDE(1, Row)
                Case 2
                    Value = locDependenteDE(2, Row)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same jump as trgDependenteDE_DblClick, for a dependent chosen in trgDependentes.
    ''' </summary>
    Public Sub trgDependentes_DblClick()
        Try
            glbSQL = "Select * from " & LocNomeTabela
            glbSQL = glbSQL & " Where nmPessoa = """ & supDuplicaAspas(LocDependentes(2, trgDependentes.RowIndex)) & """"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saSnapshot, glbPlataforma) Then

            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Exit Sub
            End If
            glbSnapShot.Close()

            Screen6.MousePointer = MousePointerConstants.vbHourglass
            snpDataControl.MoveFirst()
            Do While Not snpDataControl.EOF
                If InStr(UCase(snpDataControl("NmPessoa").Value), UCase(LocDependentes(2, trgDependentes.RowIndex))) = 1 Then
                    trgPessoa.RowIndex = snpDataControl.AbsolutePosition + 1
                    Exit Do
                End If
                snpDataControl.MoveNext()
            Loop
            Screen6.MousePointer = MousePointerConstants.vbDefault
            DoEvents6()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgDependentes_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgDependentes.Fetch
        Try
            Select Case Col
                Case 1
                    Value = LocDependentes(1, Row)
                Case 2
                    Value = LocDependentes(2, Row)
                Case 3
                    Value = LocDependentes(3, Row)
                Case 4
                    Value = LocDependentes(4, Row)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Column 7 acts as a button that shows the personal-data sheet of the selected person. Focus
    ''' then returns to the first editable column.
    ''' </summary>
    Public Sub trgDuplo_ClickExt(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short)
        Try
            Select Case Col
                Case 7 'Pessoal
                    MostraDadosPessoa(locDuplo(2, trgDuplo.RowIndex))
                    lstDadosPessoa.Visible = True
                    DoEvents6()
            End Select
            trgDuplo.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgDuplo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Columns 1 to 6 mirror locDuplo, and column 7 always returns "-1". Column 8 shows locDuplo
    ''' column 7, so from column 7 on, grid and array columns are offset by one.
    ''' </summary>
    Public Sub trgDuplo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgDuplo.Fetch
        Try
            Select Case Col
                Case 1
                    Value = locDuplo(1, Row)
                Case 2
                    Value = locDuplo(2, Row)
                Case 3
                    Value = locDuplo(3, Row)
                Case 4
                    Value = locDuplo(4, Row)
                Case 5
                    Value = locDuplo(5, Row)
                Case 6
                    Value = locDuplo(6, Row)
                Case 7
                    Value = CStr(-1)
                Case 8
                    Value = locDuplo(7, Row)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Colours rows whose person also exists in Corporativo, so the user sees which ones cannot be
    ''' transferred. It does nothing when the Corporativo database was not found.
    ''' </summary>
    Public Sub trgDuplo_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags,
                                         ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short,
                                         ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)
        Try
            If Not locCorporativo Then Exit Sub

            ' locDuplo column 7 holds the -1/0 Short from CorporativoExistePessoa.
            If locDuplo(7, Row) = -1 Then
                FgColor = &H0
                BgColor = &HE0FFFF
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgDuplo_Leave()
        Try
            supValidaCampo(trgDuplo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each move in trgDuplo reloads the contract and dependent grids for the new row.
    ''' </summary>
    Public Sub trgDuplo_RowChange() Handles trgDuplo.RowChange
        Try
            CarregaInformacoes()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the action column. Input is uppercased, blank or A becomes N, and only M, T or N
    ''' are accepted. A T for a person present in Corporativo is refused with a message and stored
    ''' as N. Every accepted value enables Grava.
    ''' </summary>
    Public Sub trgDuplo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDuplo.CellValidate
        Try
            Select Case Col
                Case 1
                    Value = UCase(Value)
                    If Trim(Value) = "" Or Trim(Value) = "A" Then
                        Value = "N"
                    End If
                    If Not (Trim(Value) = "M" Or Trim(Value) = "T" Or Trim(Value) = "N") Then
                        supSMsgBox("Opção Inválida, deve ser 'M', 'T', 'A'.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    Else
                        If CorporativoExistePessoa(locDuplo(2, Row)) Then
                            If Trim(Value) = "T" Then
                                supSMsgBox("Esta pessoa faz parte da base de dados Corporativo.", vbExclamation)
                                locDuplo(1, Row) = "N"
                            Else
                                locDuplo(1, Row) = Value
                            End If
                        Else 'Não existe a pessoa no Corporativo
                            locDuplo(1, Row) = Value
                        End If
                    End If
                    trgDuplo.Refresh(0)
                    sbbButtonBar.Buttons.Item("Grava").Enabled = True
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Virtual grid over locFuncionario, same pattern as the other Fetch handlers.
    ''' </summary>
    Public Sub trgFuncionario_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgFuncionario.Fetch
        Try
            Select Case Col
                Case 1
                    Value = locFuncionario(1, Row)
                Case 2
                    Value = locFuncionario(2, Row)
                Case 3
                    Value = locFuncionario(3, Row)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgPessoa_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgPessoa.Fetch
    End Sub

    ''' <summary>
    ''' Key codes 38 and 40 are Up and Down. They are cancelled while locLendo is -1, so the user
    ''' cannot move trgPessoa, and start another CarregaDuplo, while one is loading.
    ''' </summary>
    Public Sub trgPessoa_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = 38 Or KeyCode = 40 Then
                If locLendo = -1 Then
                    KeyCode = 0
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Ignored while an option button has focus, because the option handlers call CarregaDuplo
    ''' themselves after rebinding trgPessoa. Otherwise it enables Grava and loads the persons for
    ''' the new name.
    ''' </summary>
    Public Sub trgPessoa_RowChange() Handles trgPessoa.RowChange
        Try
            If Form.ActiveControl6 Is optNome Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is optCodigo Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is optDependente Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is optTodos Then
                Exit Sub
            End If
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            CarregaDuplo()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Jumps trgPessoa to the first name that starts with the typed text. A LIKE query with the *
    ''' wildcard first confirms that a match exists, so a miss leaves the grid where it was. Then
    ''' snpDataControl is scanned from its start, ignoring case, and the zero-based AbsolutePosition
    ''' plus one gives the grid row.
    ''' </summary>
    Public Sub txtPesquisa_Leave()
        Try
            If Trim(txtPesquisa.Text) = "" Then Exit Sub

            glbSQL = "Select * from " & LocNomeTabela
            glbSQL = glbSQL & " Where nmPessoa like """ & supDuplicaAspas(txtPesquisa.Text) & "*"""
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                           SULibrary.TipoRecordset.saSnapshot, glbPlataforma) Then

            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Exit Sub
            End If
            glbSnapShot.Close()

            Screen6.MousePointer = MousePointerConstants.vbHourglass
            snpDataControl.MoveFirst()
            Do While Not snpDataControl.EOF
                If InStr(UCase(snpDataControl("NmPessoa").Value), UCase(txtPesquisa.Text)) = 1 Then
                    trgPessoa.RowIndex = snpDataControl.AbsolutePosition + 1
                    Exit Do
                End If
                snpDataControl.MoveNext()
            Loop
            Screen6.MousePointer = MousePointerConstants.vbDefault
            DoEvents6()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
