' Keeps a parameter screen backed by two tables. TCSPSISInstalacao holds one header row: two
' responsible names and a contract situation code. TCSPSISVerbas holds verba codes split by
' cdTipo, with 1 for the aposentadoria grid and 2 for the pensao grid. Form_Load reads both tables
' into the mask fields and into two 1-based arrays that the virtual grids display through their
' Fetch events. Cell edits and row insert/delete events change those arrays. Grava rewrites both
' tables in one transaction by deleting and then re-inserting, and Exclui deletes every row of
' both. Code tab switches go through zzzTrocaTab, which tags the tab so picTabs_Changing lets them
' through.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls

Public Class clrParametrizacaoSiscaa
    Inherits SUControlador


    Private locResponsExiste As Short
    Private locPessoaIndicada As Short
    Private locLogradouroAnt As Short
    Private locCdProcesso As Short
    Private LocCdPaisLogradouro As Short
    Private LocCdUFLogradouro As Short
    Private LocNrSegmento As Short
    Private loccdLogradouro As Double
    Private loccdBairro As Double
    Private locNmLogradouro As String = ""
    Private locLen As Short
    Private loccdPais As Short
    Private loccdUF As Short
    Private loccdCidade As Double
    Private loccdPaisAnt As Short
    Private loccdUFAnt As Short
    Private loccdCidadeAnt As Double
    Private locsgUFAnt As String = ""
    Private locTabItens() As String

    ''' <summary>
    ''' Backing store for the aposentadoria grid, indexed from 1: element 0 is a placeholder, so
    ''' UBound always equals the grid's Rows. campo1 holds the verba code as text and campo2 its
    ''' description from Procuraverba.
    ''' </summary>
    Private locTabelaAposentadoria() As typQualquer
    ''' <summary>
    ''' Same layout as locTabelaAposentadoria, backing the pensao grid and saved with cdTipo 2.
    ''' </summary>
    Private locTabelaPensao() As typQualquer
    ''' <summary>
    ''' Shared loop counter used by Grava, both excluilinha routines and both CellValidate handlers,
    ''' so none of those loops may call another routine that also loops on X.
    ''' </summary>
    Private X As Short
    Private locUF As New VB6FixedString(2)
    Dim locTab As Short

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskcdSituacaoContrato As SUControls.ISUMask
    Public WithEvents mskResponsavelInformacao As SUControls.ISUMask
    Public WithEvents picTabs As SUControls.ISUSSTab
    Public WithEvents mskResponsavelGeracao As SUControls.ISUMask
    Public WithEvents TgrComplPensao As SUControls.ISUGrid
    Public WithEvents tgrComplAposentadoria As SUControls.ISUGrid

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Only disables the Grava button; Cancel is never set, so this handler never blocks the
    ''' unload.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        On Error GoTo ErrorHandler
        sbbButtonBar.Buttons.Item("Grava").Enabled = False

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Fills the global lookup parameters that supConsultaTabela reads (data source, title, table,
    ''' fields, column headers and widths, return field, SQL), runs the lookup, and copies
    ''' glbItemSelect into the field when something was chosen.
    ''' </summary>
    Public Sub mskcdSituacaoContrato_ButtonClick()
        On Error GoTo ErrorHandler

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Platform 1 identifies the source by the company database name with an empty connect
        ' string; any other platform uses the ODBC connect string and leaves the name empty.
        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = (glbDataBaseEmpresa.Name)
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If

        glbTituloConsulta = "Situação Contrato"

        glbNomeTabela = "SITUACAOCONTRATO"
        glbCampo = "[cdSituacaoContrato][dsSituacaoContrato]"
        glbNomeColunas = "[Código][Descrição}"
        glbTamanhoColunas = "5 30"
        glbRetorno = "cdSituacaoContrato"
        glbSQL = "Select * from SITUACAOCONTRATO"
        glbSQL = glbSQL + " order by cdSituacaoContrato"

        supConsultaTabela("", Nothing)

        ' An empty selection (lookup cancelled) leaves the current code untouched.
        If glbItemSelect <> "" Then
            mskcdSituacaoContrato.Text = glbItemSelect
        End If

        supVoltaCampo(mskcdSituacaoContrato)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Validates the situation code on leaving the field. A blank value becomes "0", and zero is
    ''' accepted without any lookup. Any other value must exist in SITUACAOCONTRATO, or the user is
    ''' warned and sent back to the field.
    ''' </summary>
    Public Sub mskcdSituacaoContrato_Leave()
        On Error GoTo ErrorHandler

        If Not supValidaCampo(mskcdSituacaoContrato) Then
            Exit Sub
        End If
        If mskcdSituacaoContrato.Text = "" Then
            mskcdSituacaoContrato.Text = "0"
        End If
        ' Val turns non-numeric text into 0 as well, so such input is accepted here like an
        ' explicit zero.
        If Val(mskcdSituacaoContrato.Text) = 0 Then
            Exit Sub
        End If

        glbSQL = "Select * from SITUACAOCONTRATO"
        ' Example: text "12" gives "... where cdSituacaoContrato =12"; Val also drops trailing
        ' non-digits, so "12a" queries 12 too.
        glbSQL = glbSQL + " where cdSituacaoContrato =" & Val(mskcdSituacaoContrato.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then
            Exit Sub
        End If

        glbParametro = ""

        ' Description is assigned only when a matching row exists; the emptiness test below relies
        ' on that.
        If Not glbSnapShot.EOF Then
            mskcdSituacaoContrato.Description = glbSnapShot.Item("dsSituacaoContrato").Value
        End If

        glbSnapShot.Close()

        If mskcdSituacaoContrato.Description = "" Then
            supSMsgBox("Situação Contrato Inválida!", vbExclamation)
            supVoltaCampo(mskcdSituacaoContrato)
            Exit Sub
        End If

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Asks for confirmation, checks the user's "Exclui" permission, then empties both parameter
    ''' tables in one transaction and closes the form.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim Resposta As Object
        Resposta = supFMsgBox("M0002 - Confirma a exclusão?", vbYesNo + vbQuestion, 0)
        If Resposta = vbYes Then
            ' The error trap is armed only after the user confirms, so declining just exits.
            On Error GoTo ErrorHandlerException
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Both deletes share one transaction: if either statement fails, the work is rolled
            ' back before control reaches the error routine.
            supBeginTrans()

            glbSQL = "DELETE FROM  TCSPSISInstalacao"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
                supRollback()
                GoTo ErrorHandlerException
            End If

            glbSQL = "DELETE FROM  TCSPSISVerbas"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
                supRollback()
                GoTo ErrorHandlerException
            End If

            supCommitTrans()

            supLimpaForm(Form)

            supFechaForm()
        End If

        Exit Sub

ErrorHandlerException:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        'rotina de tratamento de erro do whenever
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                GoTo NroControle
            Case Else
                Exit Sub
        End Select

NroControle:
        supLimpaForm(Form)

    End Sub

    ''' <summary>
    ''' Saves the screen. It requires both responsible names and the "Grava" permission. Then,
    ''' inside one transaction, it replaces the header row and rewrites the verba rows for cdTipo 1
    ''' and cdTipo 2 from the two arrays. The form closes afterwards.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        On Error GoTo ErrorHandler

        ' A missing name switches to the first tab through zzzTrocaTab, so the tagged switch
        ' passes picTabs_Changing, and then focuses the empty field.
        If Trim(mskResponsavelInformacao.Text) = "" Then
            supSMsgBox("Informe o nome do Responsável pela Informação!", vbExclamation)
            zzzTrocaTab(picTabs, 0)
            supVoltaCampo(mskResponsavelInformacao)
            Exit Sub
        End If

        If Trim(mskResponsavelGeracao.Text) = "" Then
            supSMsgBox("Informe o nome do Responsável pela Geração!", vbExclamation)
            zzzTrocaTab(picTabs, 0)
            supVoltaCampo(mskResponsavelGeracao)
            Exit Sub
        End If

        'Verifica se pode incluir novo registro
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        supBeginTrans()

        ' The header table is emptied before the insert so that, after a successful save, it holds
        ' only the row written below, which LeituraTCESISCAA reads back.
        glbSQL = "DELETE from TCSPSISInstalacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
            GoTo ErrorHandlerException
        End If

        glbSQL = "INSERT INTO TCSPSISInstalacao ("
        glbSQL = glbSQL + "nmResponsavelInformacao, "
        glbSQL = glbSQL + "nmResponsavelGeracao, "
        glbSQL = glbSQL + "cdSituacaoContrato, "
        glbSQL = glbSQL + "dsCaminho) VALUES ("
        ' Each name is uppercased and passed through supDuplicaAspas before being wrapped in
        ' double-quote delimiters in the SQL text.
        glbSQL = glbSQL & """" & (supDuplicaAspas(UCase(mskResponsavelInformacao.Text))) & """, "
        glbSQL = glbSQL & """" & (supDuplicaAspas(UCase(mskResponsavelGeracao.Text))) & """, "
        ' Val makes a blank or non-numeric code 0, matching the zero accepted by
        ' mskcdSituacaoContrato_Leave.
        glbSQL = glbSQL & Val(mskcdSituacaoContrato.Text) & ", "
        ' dsCaminho is always written as an empty string.
        glbSQL = glbSQL & """" & (supDuplicaAspas(UCase(""))) & """"
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
            supRollback()
            GoTo ErroRotinas
        End If

        glbSQL = "DELETE from TCSPSISVerbas"
        glbSQL = glbSQL & " where cdTipo = 1"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
            GoTo ErrorHandlerException
        End If

        ' Starts at 1 to skip placeholder element 0 and stops at the first row with an empty code.
        ' Example: codes "10", "" and "30" save only 10, because the loop ends at the blank row.
        For X = 1 To VB6ArrayMethods.UBound6(locTabelaAposentadoria, 1)
            'aqui verifica se a linha está vazio
            If locTabelaAposentadoria(X).campo1 = "" Then Exit For

            glbSQL = "INSERT INTO TCSPSISVerbas ("
            glbSQL = glbSQL + "cdVerba, "
            glbSQL = glbSQL + "cdTipo "
            glbSQL = glbSQL + ") VALUES ("
            glbSQL = glbSQL & Val(locTabelaAposentadoria(X).campo1) & ", "
            ' cdTipo 1 tags the row as an aposentadoria verba, matching the cdTipo = 1 query in
            ' LeituraTCESISCAA.
            glbSQL = glbSQL & 1 & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
                supRollback()
                GoTo ErroRotinas
            End If

        Next X

        glbSQL = "DELETE from TCSPSISVerbas"
        glbSQL = glbSQL & " where cdTipo = 2"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
            GoTo ErrorHandlerException
        End If

        ' Same walk over the pensao rows, saved with cdTipo 2; the delete above removes only that
        ' type's old rows.
        For X = 1 To VB6ArrayMethods.UBound6(locTabelaPensao, 1)
            'aqui verifica se a linha está vazia
            If locTabelaPensao(X).campo1 = "" Then Exit For

            glbSQL = "INSERT INTO TCSPSISVerbas ("
            glbSQL = glbSQL + "cdVerba, "
            glbSQL = glbSQL + "cdTipo "
            glbSQL = glbSQL + ") VALUES ("
            glbSQL = glbSQL & Val(locTabelaPensao(X).campo1) & ", "
            glbSQL = glbSQL & 2 & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
                supRollback()
                GoTo ErroRotinas
            End If

        Next X

        ' After commit, control falls through into ErroRotinas, so success and rollback both
        ' disable Grava and close the form.
        supCommitTrans()

ErroRotinas:
        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        supFechaForm()

        Exit Sub

' Reached only through explicit GoTo after a failed statement; supVerificaErro picks retry (1),
' form clear (2) or exit.
ErrorHandlerException:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        'rotina de tratamento de erro do whenever
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                GoTo NroControle
            Case Else
                Exit Sub
        End Select
' Any runtime error raised in this method lands here, because the On Error GoTo ErrorHandler trap
' stays armed for the whole routine.
ErrorHandler:
        supTrataErro(Err, Nothing)

        Exit Sub

NroControle:
        supLimpaForm(Form)

    End Sub

    ''' <summary>
    ''' Resets every field and array, then gives each grid one blank row so the user can type a code
    ''' at once.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        On Error GoTo ErrorHandler

        ' -> metodo para inicializar os campos
        Inicializacao_de_Campos()

        ' Inclui duas Linhas iniciais
        IncluiNovaLinha()
        IncluiNovaLinha1()

        ' posiciona na primeira Ocorrencia do Grid
        supTGPosicionaUltimaLinha(TgrComplPensao)
        supTGPosicionaUltimaLinha(tgrComplAposentadoria)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    ' Exclui do GRID as linhas....

    Private Sub excluilinha()

        ' Removes the grid's current row by shifting every later element down one slot and then
        ' dropping the last slot. Example: codes A, B, C with RowIndex 2; X = 3 copies C into slot
        ' 2, and the array shrinks to UBound 2, holding A, C. RowIndex 0 means there is no current
        ' row, and nothing happens.
        If tgrComplAposentadoria.RowIndex > 0 Then
            For X = tgrComplAposentadoria.RowIndex + 1 To tgrComplAposentadoria.Rows
                locTabelaAposentadoria(X - 1).campo1 = locTabelaAposentadoria(X).campo1
                locTabelaAposentadoria(X - 1).campo2 = locTabelaAposentadoria(X).campo2
            Next X

            ReDim Preserve locTabelaAposentadoria(VB6ArrayMethods.UBound6(locTabelaAposentadoria, 1) - 1)

            ' When the only row was removed, a fresh blank row is added so the grid never shows
            ' zero rows.
            If VB6ArrayMethods.UBound6(locTabelaAposentadoria, 1) = 0 Then
                ' Inclui uma Linha inicial
                IncluiNovaLinha()
            Else
                ' Rows is kept equal to UBound, so Fetch never asks for an index beyond the array.
                tgrComplAposentadoria.Rows = VB6ArrayMethods.UBound6(locTabelaAposentadoria, 1)
                tgrComplAposentadoria.Refresh(0)
            End If
        End If

    End Sub


    Private Sub excluilinha1()

        ' Same shift-and-truncate removal as excluilinha, applied to the pensao grid and its
        ' array.
        If TgrComplPensao.RowIndex > 0 Then
            For X = TgrComplPensao.RowIndex + 1 To TgrComplPensao.Rows
                locTabelaPensao(X - 1).campo1 = locTabelaPensao(X).campo1
                locTabelaPensao(X - 1).campo2 = locTabelaPensao(X).campo2
            Next X

            ReDim Preserve locTabelaPensao(VB6ArrayMethods.UBound6(locTabelaPensao, 1) - 1)

            If VB6ArrayMethods.UBound6(locTabelaPensao, 1) = 0 Then
                ' Inclui uma Linha inicial
                IncluiNovaLinha1()
            Else
                TgrComplPensao.Rows = VB6ArrayMethods.UBound6(locTabelaPensao, 1)
                TgrComplPensao.Refresh(0)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Prepares the screen. Default properties are applied, the first tab is selected, and the
    ''' lookup button is turned on for column 1 of both grids. The fields and arrays are then
    ''' cleared, and only after that are the saved values loaded. Loading appends to the arrays, so
    ''' Inicializacao_de_Campos must run first.
    ''' </summary>
    Public Sub Form_Load()
        On Error GoTo ErrorHandler

        ajustaPropriedadesPadrao(Form)

        ' -> abrir a primeira pasta
        zzzTrocaTab(picTabs, 0)

        tgrComplAposentadoria.Column(1).HelpButton = True
        TgrComplPensao.Column(1).HelpButton = True

        ' -> metodo para inicializar os campos
        Inicializacao_de_Campos()
        LeituraTCESISCAA()

        supVoltaCampo(mskResponsavelInformacao)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub


    ''' <summary>
    ''' Appends one empty element and grows the grid to match. Example: UBound 0 becomes 1, so the
    ''' grid shows a single blank row.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve locTabelaAposentadoria(VB6ArrayMethods.UBound6(locTabelaAposentadoria, 1) + 1)

        tgrComplAposentadoria.Rows = VB6ArrayMethods.UBound6(locTabelaAposentadoria, 1)
        tgrComplAposentadoria.Refresh(0)

    End Sub

    Private Sub IncluiNovaLinha1()

        ' Pensao counterpart of IncluiNovaLinha.
        ReDim Preserve locTabelaPensao(VB6ArrayMethods.UBound6(locTabelaPensao, 1) + 1)

        TgrComplPensao.Rows = VB6ArrayMethods.UBound6(locTabelaPensao, 1)
        TgrComplPensao.Refresh(0)

    End Sub

    ''' <summary>
    ''' Clears the names, sets the situation code to "0" and resets both arrays to the lone
    ''' placeholder element, so both grids show zero rows. Exclui stays disabled until
    ''' LeituraTCESISCAA finds saved data.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        mskResponsavelInformacao.Clear()
        mskResponsavelGeracao.Clear()

        mskcdSituacaoContrato.Text = "0"
        mskcdSituacaoContrato.Description = ""

        ReDim locTabelaPensao(0)

        TgrComplPensao.Rows = 0
        TgrComplPensao.Refresh(0)

        ReDim locTabelaAposentadoria(0)

        tgrComplAposentadoria.Rows = 0
        tgrComplAposentadoria.Refresh(0)

        sbbButtonBar.Buttons.Item("Exclui").Enabled = False

    End Sub

    ''' <summary>
    ''' Loads the saved parameters. Only the first header row is shown. Then the verba rows for
    ''' cdTipo 1 and 2 are appended to their arrays in cdVerba order. Exclui is enabled when a
    ''' header row or any verba row exists.
    ''' </summary>
    Private Sub LeituraTCESISCAA()

        Dim rsTemp As DAORecordset

        sbbButtonBar.Buttons.Item("Exclui").Enabled = False

        glbSQL = "SELECT  * "
        glbSQL = glbSQL & " FROM TCSPSISInstalacao "
        ' When the recordset cannot be created, the method stops with the arrays still empty, and
        ' neither grid gets its starting blank row.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, rsTemp) Then Exit Sub

        If rsTemp.EOF = False Then
            mskResponsavelInformacao.Text = rsTemp.Item("nmResponsavelInformacao").Value
            mskResponsavelGeracao.Text = rsTemp.Item("nmResponsavelGeracao").Value
            mskcdSituacaoContrato.Text = rsTemp.Item("cdSituacaoContrato").Value
            ' The description comes from a separate lookup on SituacaoContrato, the same table
            ' that mskcdSituacaoContrato_Leave validates against.
            mskcdSituacaoContrato.Description = BuscaDescricao("SituacaoContrato", rsTemp.Item("cdSituacaoContrato").Value, "cdSituacaoContrato", "dsSituacaoContrato", "")

            sbbButtonBar.Buttons.Item("Exclui").Enabled = True
        End If
        rsTemp.Close()

        '------------------------------------------- Le Aba Verbas

        glbSQL = "SELECT * FROM TCSPSISVerbas"
        glbSQL = glbSQL & " where cdTipo = 1 "
        glbSQL = glbSQL & " ORDER BY cdVerba "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, rsTemp) Then Exit Sub

        If rsTemp.EOF = False Then
            sbbButtonBar.Buttons.Item("Exclui").Enabled = True
            ' Each record grows the array by one and fills the new last slot with the code and its
            ' Procuraverba description. Rows and RowIndex track the growing size as the loop runs.
            While Not rsTemp.EOF
                ReDim Preserve locTabelaAposentadoria(VB6ArrayMethods.UBound6(locTabelaAposentadoria, 1) + 1)
                locTabelaAposentadoria(VB6ArrayMethods.UBound6(locTabelaAposentadoria, 1)).campo1 = rsTemp.Item("cdverba").Value
                locTabelaAposentadoria(VB6ArrayMethods.UBound6(locTabelaAposentadoria, 1)).campo2 = Procuraverba(rsTemp.Item("cdverba").Value, " ")
                tgrComplAposentadoria.Rows = VB6ArrayMethods.UBound6(locTabelaAposentadoria, 1)
                tgrComplAposentadoria.RowIndex = VB6ArrayMethods.UBound6(locTabelaAposentadoria, 1)
                rsTemp.MoveNext()
            End While

            tgrComplAposentadoria.Rows = VB6ArrayMethods.UBound6(locTabelaAposentadoria, 1)
            supTGPosicionaUltimaLinha(tgrComplAposentadoria)
            tgrComplAposentadoria.Refresh(0)
        Else
            ' Inclui uma Linha inicial
            IncluiNovaLinha()
            supTGPosicionaUltimaLinha(tgrComplAposentadoria)
        End If
        rsTemp.Close()

        '------------------------------------------- Le Aba Verbas

        glbSQL = "SELECT * FROM TCSPSISVerbas"
        glbSQL = glbSQL & " where cdTipo = 2 "
        glbSQL = glbSQL & " ORDER BY cdVerba "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, rsTemp) Then Exit Sub

        If rsTemp.EOF = False Then
            sbbButtonBar.Buttons.Item("Exclui").Enabled = True
            While Not rsTemp.EOF
                ' Same append loop as the aposentadoria block, filling locTabelaPensao from the
                ' cdTipo 2 rows.
                ReDim Preserve locTabelaPensao(VB6ArrayMethods.UBound6(locTabelaPensao, 1) + 1)
                locTabelaPensao(VB6ArrayMethods.UBound6(locTabelaPensao, 1)).campo1 = rsTemp.Item("cdverba").Value
                locTabelaPensao(VB6ArrayMethods.UBound6(locTabelaPensao, 1)).campo2 = Procuraverba(rsTemp.Item("cdverba").Value, " ")
                TgrComplPensao.Rows = VB6ArrayMethods.UBound6(locTabelaPensao, 1)
                TgrComplPensao.RowIndex = VB6ArrayMethods.UBound6(locTabelaPensao, 1)
                rsTemp.MoveNext()
            End While

            TgrComplPensao.Rows = VB6ArrayMethods.UBound6(locTabelaPensao, 1)
            supTGPosicionaUltimaLinha(TgrComplPensao)
            TgrComplPensao.Refresh(0)
        Else
            ' Inclui uma Linha inicial
            IncluiNovaLinha1()
            supTGPosicionaUltimaLinha(TgrComplPensao)
        End If
        rsTemp.Close()

    End Sub

    ''' <summary>
    ''' Opens a snapshot over Empresa and closes it in the Finally block, which also runs when Exit
    ''' Sub leaves the Try. No field of the recordset is read here.
    ''' </summary>
    Private Sub LeNomeEmpresa()
        Dim rsTemp As DAORecordset

        Try
            '-- logotipo e nome da empresa selecionada

            glbSQL = "Select * from Empresa "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, rsTemp) Then Exit Sub

        Finally
            If rsTemp IsNot Nothing Then
                rsTemp.Close()
            End If
        End Try
    End Sub

    Public Sub picTabs_Click(ByRef PreviousTab As Short)
        On Error GoTo ErrorHandler

        ' Tab is 0-based, so adding 1 maps the tabs to 1..3: tab 2 focuses the pensao grid and tab
        ' 3 the aposentadoria grid.
        Select Case picTabs.Tab + 1
            Case 1
                supVoltaCampo(mskResponsavelInformacao)
            Case 2
                supVoltaCampo(TgrComplPensao)
            Case 3
                supVoltaCampo(tgrComplAposentadoria)
        End Select

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub TgrComplAposentadoria_CellChange()
        On Error GoTo ErrorHandler

        supTGCellChange(tgrComplAposentadoria)
        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub TgrComplAposentadoria_Click()
        On Error GoTo ErrorHandler

        ' Column 2 shows the looked-up description, so a click there moves the cursor back to the
        ' editable code column.
        If tgrComplAposentadoria.ColumnIndex = 2 Then
            tgrComplAposentadoria.ColumnIndex = 1
        End If

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the Verba lookup. A chosen code is written into the current cell, and a TAB keystroke
    ''' moves the cursor out of it. glbItemSelect is then reset so a later lookup cannot reuse the
    ''' old choice.
    ''' </summary>
    Public Sub TgrComplAposentadoria_ButtonClick()
        On Error GoTo ErrorHandler

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ConsultaTabela("Verba", "")

        If glbItemSelect <> "" Then
            supTGItemSelect(tgrComplAposentadoria)
            SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The grid is virtual: it asks for each cell here, and Row indexes the array directly, which
    ''' works because the arrays are 1-based. Column 1 returns the code and column 2 the
    ''' description, while RowIndex 0 means the grid has no rows to serve.
    ''' </summary>
    Public Sub TgrComplAposentadoria_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrComplAposentadoria.Fetch
        On Error GoTo ErrorHandler

        If tgrComplAposentadoria.RowIndex = 0 Then Exit Sub
        Select Case (col)
            Case 1 '--- cdVerba
                Value = locTabelaAposentadoria(Row).campo1
            Case 2
                Value = locTabelaAposentadoria(Row).campo2

        End Select

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub TgrComplAposentadoria_Enter()
        On Error GoTo ErrorHandler

        supTGGotFocus(tgrComplAposentadoria)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The Row argument is ignored: a new row is always appended at the end of the array.
    ''' </summary>
    Public Sub TgrComplAposentadoria_RowInsert(ByVal Row As Integer)
        On Error GoTo ErrorHandler

        IncluiNovaLinha()

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The Row argument is ignored; excluilinha removes the grid's current RowIndex instead.
    ''' </summary>
    Public Sub TgrComplAposentadoria_RowDelete(ByVal Row As Integer)
        On Error GoTo ErrorHandler

        excluilinha()

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Only column 1 is handled. Clearing the code on any row but the last deletes that row;
    ''' clearing it on the last row keeps the blank row. A non-empty code must not repeat in another
    ''' row and must have a description from Procuraverba, otherwise Cancel rejects the edit.
    ''' </summary>
    Public Sub TgrComplAposentadoria_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrComplAposentadoria.CellValidate
        On Error GoTo ErrorHandler

        If Not supValidaCampo(tgrComplAposentadoria) Then
            Exit Sub
        End If

        Select Case col
            Case 1 'Aba Complemento Verba
                If Value = "" Then
                    ' Example with UBound 3: clearing row 2 removes it, while clearing row 3 falls
                    ' through and stores "" so the trailing blank row remains.
                    If Row < VB6ArrayMethods.UBound6(locTabelaAposentadoria, 1) Then
                        Cancel = False
                        excluilinha()
                        Exit Sub
                    End If
                Else
                    For X = 1 To VB6ArrayMethods.UBound6(locTabelaAposentadoria, 1)
                        ' Codes are compared by numeric value, skipping the row being edited, so
                        ' "010" and "10" count as the same verba.
                        If Val(locTabelaAposentadoria(X).campo1) = Val(Value) And X <> Row Then
                            supSMsgBox("Verba já informada!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If

                    Next X
                    ' An empty description from Procuraverba is treated as an unknown verba; on
                    ' success the description is stored before the code itself.
                    locTabelaAposentadoria(Row).campo2 = Procuraverba(Val(Value), " ")
                    'Testa se o resultado é vazio
                    If locTabelaAposentadoria(Row).campo2 = vbNullString Then
                        supSMsgBox("Verba não cadastrada!", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        tgrComplAposentadoria.Refresh(0)
                    End If
                End If

                '--- cdVerba
                locTabelaAposentadoria(Row).campo1 = Value
                tgrComplAposentadoria.Refresh(0)

        End Select
        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub TgrComplPensao_CellChange()
        On Error GoTo ErrorHandler

        ' Pensao counterpart of the aposentadoria CellChange handler.
        supTGCellChange(TgrComplPensao)
        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub TgrComplPensao_Click()
        On Error GoTo ErrorHandler

        ' Keeps the cursor off the description column, as in TgrComplAposentadoria_Click.
        If TgrComplPensao.ColumnIndex = 2 Then
            TgrComplPensao.ColumnIndex = 1
        End If

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub TgrComplPensao_ButtonClick()
        On Error GoTo ErrorHandler

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Same Verba lookup flow as TgrComplAposentadoria_ButtonClick, writing into the pensao
        ' grid.
        ConsultaTabela("Verba", "")

        If glbItemSelect <> "" Then
            supTGItemSelect(TgrComplPensao)
            SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Serves the pensao grid's cells from locTabelaPensao, with the same 1-based indexing as the
    ''' aposentadoria Fetch.
    ''' </summary>
    Public Sub TgrComplPensao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles TgrComplPensao.Fetch
        On Error GoTo ErrorHandler

        If TgrComplPensao.RowIndex = 0 Then Exit Sub
        Select Case (col)
            Case 1 '--- cdVerba
                Value = locTabelaPensao(Row).campo1
            Case 2
                Value = locTabelaPensao(Row).campo2

        End Select

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub TgrComplPensao_Enter()
        On Error GoTo ErrorHandler

        supTGGotFocus(TgrComplPensao)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub TgrComplPensao_RowInsert(ByVal Row As Integer)
        On Error GoTo ErrorHandler

        ' Ignores Row and appends at the end, like the aposentadoria handler.
        IncluiNovaLinha1()

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub TgrComplPensao_RowDelete(ByVal Row As Integer)
        On Error GoTo ErrorHandler

        ' Ignores Row; excluilinha1 removes the current RowIndex.
        excluilinha1()

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Same validation rules as TgrComplAposentadoria_CellValidate, applied to locTabelaPensao:
    ''' blank deletes a non-last row, duplicates by numeric value are rejected, and unknown verbas
    ''' are rejected.
    ''' </summary>
    Public Sub TgrComplPensao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TgrComplPensao.CellValidate
        On Error GoTo ErrorHandler

        If Not supValidaCampo(TgrComplPensao) Then
            Exit Sub
        End If

        Select Case col
            Case 1 'Aba Complemento Verba
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(locTabelaPensao, 1) Then
                        Cancel = False
                        excluilinha1()
                        Exit Sub
                    End If
                Else
                    For X = 1 To VB6ArrayMethods.UBound6(locTabelaPensao, 1)
                        ' Duplicates are checked only within the pensao list, so the same verba
                        ' may appear in both grids.
                        If Val(locTabelaPensao(X).campo1) = Val(Value) And X <> Row Then
                            supSMsgBox("Verba já informada!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If

                    Next X
                    locTabelaPensao(Row).campo2 = Procuraverba(Val(Value), " ")
                    'Testa se o resultado é vazio
                    If locTabelaPensao(Row).campo2 = vbNullString Then
                        supSMsgBox("Verba não cadastrada!", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        TgrComplPensao.Refresh(0)
                    End If
                End If

                '--- cdVerba
                locTabelaPensao(Row).campo1 = Value
                TgrComplPensao.Refresh(0)

        End Select
        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Vetoes a tab change that zzzValidaTab does not approve.
    ''' </summary>
    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        On Error GoTo ErrorHandler

        If Not zzzValidaTab(Form, picTabs) Then
            Cancel = True
        End If

        Exit Sub
ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Sets the "#TROCA#" tag before assigning Tab, so the Changing event raised by the assignment
    ''' sees a code-driven switch and allows it. Nothing happens when the tab is already selected.
    ''' </summary>
    Private Sub zzzTrocaTab(ByVal parTab As SUTab, ByVal parIndice As Short)

        With parTab
            If .Tab <> parIndice Then
                .Tag = "#TROCA#"
                .Tab = parIndice
            End If
        End With

    End Sub

    ''' <summary>
    ''' DoEvents first lets pending focus changes settle. A non-empty Tag approves exactly one
    ''' change and is then cleared. Otherwise the change is allowed only when the active control is
    ''' picTabs itself, which happens when the user clicks the tabs, so switching tabs while focus
    ''' stays in a field is blocked.
    ''' </summary>
    Private Function zzzValidaTab(ByVal parForm As VB6Form, ByVal parTab As SUTab) As Boolean

        VB6Methods.DoEvents6()

        With parTab
            If .Tag <> "" Then
                .Tag = ""
            ElseIf Not parForm.ActiveControl6 Is picTabs Then
                Return False
            End If
        End With

        Return True

    End Function
End Class
