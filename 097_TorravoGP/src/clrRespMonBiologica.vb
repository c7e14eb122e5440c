' Maintains the biological-monitoring responsible records for a controller form. Each record is
' keyed by a numeric NIT and has a name, a council registration number and a list of start/end
' date periods. Loading a NIT (by lookup, typing or the navigation buttons) always goes through
' ReabreArquivo, which locks the key field and fills LocMovimento, the in-memory array that the
' grid reads through its Fetch event. Cell validation keeps the periods from overlapping. Saving
' deletes and rewrites the header row and every period row inside one transaction, and clearing
' the form empties the array and grid again.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Public Class clrRespMonBiologica
    Inherits SUControlador

    ''' <summary>
    ''' Set on load and cleared on the first paint, so the form is reset exactly once after it is
    ''' shown.
    ''' </summary>
    Private LocPrimeiraVez As Short
    ''' <summary>
    ''' Period rows and header row for the current NIT, opened by ReabreArquivo and closed again in
    ''' Form_Unload.
    ''' </summary>
    Private snpPeriodos As DAORecordset
    Private snpMovimentoFuncao As DAORecordset
    ''' <summary>
    ''' Grid rows, used from index 1 upward with element 0 left empty, so UBound equals the number
    ''' of grid rows; campo1 holds the start date and campo2 the end date as dd/mm/yyyy text.
    ''' </summary>
    Private LocMovimento() As typQualquer
    Private LocCdCargo As Short
    Private LocCdFuncaoCargo As String = ""
    Private locmsg As String = ""
    Private locRetorno As Short
    Private LocNivel As Short
    Private locContador As Short
    Private locDescricaoLog As String = ""
    Private locLen As Short

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    Public WithEvents mskNrNIT As ISUMask
    Public WithEvents txtNmFuncionario As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents cmdFuncionarioAnterior As ISUCommandButton
    Public WithEvents cmdFuncionarioPrimeiro As ISUCommandButton
    Public WithEvents cmdFuncionarioProximo As ISUCommandButton
    Public WithEvents cmdFuncionarioUltimo As ISUCommandButton
    Public WithEvents trgMovimento As ISUGrid
    Public WithEvents txtnrConselho As ISUMask


    ''' <summary>
    ''' Opens the shared lookup dialog, which is configured through the glb* globals set below, and
    ''' loads the NIT the user picks.
    ''' </summary>
    Public Sub mskNrNIT_ButtonClick()
        Dim sCriterio As String

        Try

            VB6Methods.Screen6.MousePointer = vbHourglass

            ' Platform 1 identifies the database by name and any other platform by its ODBC
            ' connect string, so only one of the two is filled before the lookup runs.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            sCriterio = ""

            glbTituloConsulta = "Responsável Registro Ambiental"
            glbNomeTabela = "PppResponsavelMonBiologica"
            glbCampo = "[NrNIT] [NmResponsavel]"
            glbNomeColunas = "[NIT] [Nome]"
            glbRetorno = "NrNIT"
            glbSQL = "SELECT DISTINCT NrNIT, NmResponsavel " & vbCrLf & _
                        "FROM PppResponsavelMonBiologica " & vbCrLf & _
                       "ORDER BY NmResponsavel"

            supConsultaTabela(sCriterio, Nothing)

            ' The lookup hands its choice back in glbItemSelect; an empty value means the user
            ' cancelled, so focus returns to the NIT field without loading anything.
            If glbItemSelect <> "" Then
                mskNrNIT.Text = glbItemSelect
            Else
                supVoltaCampo(mskNrNIT)
                VB6Methods.Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            If (mskNrNIT.Text = "") Then
                supVoltaCampo(mskNrNIT)
            Else
                ReabreArquivo()
                ' After a successful load the NIT field is locked, so focus moves on to the name.
                supVoltaCampo(txtNmFuncionario)
            End If

            VB6Methods.Screen6.MousePointer = vbDefault
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the header row and all period rows of the current NIT in one transaction after the
    ''' user confirms and the menu permission check passes, then clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        If supConfirmaExclusao() Then
            Try
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Exit Sub
                End If

                ' Any exception inside rolls back and is rethrown, so the outer handler reports it
                ' and the form is cleared only after a commit.
                Try
                    supBeginTrans()

                    If Not supCreateRecordset("DELETE " & vbCrLf & _
                                               "FROM PppResponsavelMonBiologica " & vbCrLf & _
                                              "WHERE nrNIT = " & Val(mskNrNIT.Text), _
                                               0, _
                                               glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                               plaConsulta, _
                                               glbPlataforma) Then

                        Exit Sub
                    End If

                    If Not supCreateRecordset("DELETE " & vbCrLf & _
                                           "FROM PppPeriodoMonBiologica " & vbCrLf & _
                                          "WHERE nrNIT = " & Val(mskNrNIT.Text), _
                                           0, _
                                           glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                           plaConsulta, _
                                           glbPlataforma) Then

                        Exit Sub
                    End If

                    supLogAtualizacao(sbbButtonBar.Menu, "EXCPppResponsavelMonBiologica - NIT: " & mskNrNIT.Text)

                    supCommitTrans()

                Catch
                    supRollback()
                    Throw
                End Try

                supLimpaForm(Form)

            Catch
                supTrataErro(Err, Nothing)
            Finally
                VB6Methods.Screen6.MousePointer = vbDefault
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Moves to the greatest NIT below the current one; for example, with NITs 10, 20 and 30 stored
    ''' and 20 shown, it loads 10. The button stays disabled while it runs so repeated clicks cannot
    ''' start overlapping loads.
    ''' </summary>
    Public Sub cmdFuncionarioAnterior_Click()
        Dim snpAnterior As DAORecordset
        Try
            cmdFuncionarioAnterior.Enabled = False

            ' This first query only tells an empty table apart from a non-empty one, so an empty
            ' table gets the warning message.
            If Not supCreateRecordset("SELECT DISTINCT TOP 1 NrNIT " & vbCrLf & _
                                   "FROM PppResponsavelMonBiologica", _
                                   0, _
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                   plaLista, _
                                   glbPlataforma, _
                                   snpAnterior) Then

                cmdFuncionarioAnterior.Enabled = True
                Exit Sub
            End If

            If snpAnterior.EOF Then
                cmdFuncionarioAnterior.Enabled = True
                supSMsgBox("Tabela vazia.", vbExclamation)
                Exit Sub
            End If

            ' Val turns an empty key into 0, so with nothing loaded the subquery finds no smaller
            ' NIT and the method exits without a message, as it also does when the first NIT is
            ' already shown.
            If Not supCreateRecordset("SELECT DISTINCT NrNIT " & vbCrLf & _
                                    "FROM PppResponsavelMonBiologica " & vbCrLf & _
                                   "WHERE NrNIT IN (" & vbCrLf & _
                                                   "SELECT DISTINCT MAX(NrNIT) " & vbCrLf & _
                                                     "FROM PppResponsavelMonBiologica " & vbCrLf & _
                                                    "WHERE NrNIT < " & Val(mskNrNIT.Text) & vbCrLf & _
                                                  ")", _
                                   0, _
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                   plaLista, _
                                   glbPlataforma, _
                                   snpAnterior) Then

                cmdFuncionarioAnterior.Enabled = True
                Exit Sub
            End If

            If snpAnterior.EOF Then
                cmdFuncionarioAnterior.Enabled = True
                Exit Sub
            End If

            mskNrNIT.Text = snpAnterior("NrNIT").Value

            ReabreArquivo()

            cmdFuncionarioAnterior.Enabled = True
            snpAnterior.Close()

        Catch
            supTrataErro(Err, Nothing)
            If Not snpAnterior Is Nothing Then
                snpAnterior.Close()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Loads the smallest NIT in the table; on an empty table nothing changes.
    ''' </summary>
    Public Sub cmdFuncionarioPrimeiro_Click()

        Dim snpPrimeiro As DAORecordset
        Try
            cmdFuncionarioPrimeiro.Enabled = False
            If Not supCreateRecordset("SELECT TOP 1 NrNIT " & vbCrLf & _
                                   "FROM PppResponsavelMonBiologica " & vbCrLf & _
                                  "ORDER BY NrNIT", 0, _
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                   plaLista, _
                                   glbPlataforma, _
                                   snpPrimeiro) Then

                cmdFuncionarioPrimeiro.Enabled = True
                Exit Sub

            End If

            If snpPrimeiro.RecordCount > 0 Then

                mskNrNIT.Text = snpPrimeiro("NrNIT").Value
                ReabreArquivo()
            End If

            cmdFuncionarioPrimeiro.Enabled = True
        Catch
            supTrataErro(Err, Nothing)
        Finally
            If Not snpPrimeiro Is Nothing Then
                snpPrimeiro.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Moves to the smallest NIT greater than the current one; with an empty key Val gives 0, so
    ''' this loads the first NIT.
    ''' </summary>
    Public Sub cmdFuncionarioProximo_Click()
        Dim snpSeguinte As DAORecordset
        Try
            cmdFuncionarioProximo.Enabled = False

            If Not supCreateRecordset("SELECT DISTINCT TOP 1 NrNIT " & vbCrLf & _
                                    "FROM PppResponsavelMonBiologica", _
                                   0, _
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                   plaLista, _
                                   glbPlataforma, _
                                   snpSeguinte) Then

                cmdFuncionarioProximo.Enabled = True
                Exit Sub

            End If

            ' Same emptiness check as the previous-record button, using RecordCount instead of
            ' EOF.
            If snpSeguinte.RecordCount = 0 Then

                cmdFuncionarioProximo.Enabled = True
                supSMsgBox("Tabela vazia.", vbExclamation)
                Exit Sub

            End If

            If Not supCreateRecordset("SELECT DISTINCT TOP 1 * " & vbCrLf & _
                                    "FROM PppResponsavelMonBiologica " & vbCrLf & _
                                   "WHERE NrNIT > " & Val(mskNrNIT.Text) & " " & vbCrLf & _
                                   "ORDER BY NrNIT", _
                                   0, _
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                   plaLista, _
                                   glbPlataforma, _
                                   snpSeguinte) Then

                cmdFuncionarioProximo.Enabled = True
                Exit Sub
            End If

            ' No greater NIT means the last record is already shown, so the method leaves the form
            ' as it is.
            If snpSeguinte.RecordCount = 0 Then
                cmdFuncionarioProximo.Enabled = True
                Exit Sub
            End If

            mskNrNIT.Text = snpSeguinte("NrNIT").Value

            ReabreArquivo()
            cmdFuncionarioProximo.Enabled = True

        Catch
            supTrataErro(Err, Nothing)
        Finally
            If Not snpSeguinte Is Nothing Then
                snpSeguinte.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Loads the greatest NIT by sorting in descending order and taking the first row.
    ''' </summary>
    Public Sub cmdFuncionarioUltimo_Click()
        Dim snpUltimo As DAORecordset
        Try
            cmdFuncionarioUltimo.Enabled = False

            If Not supCreateRecordset("SELECT DISTINCT TOP 1 * " & vbCrLf & _
                                    "FROM PppResponsavelMonBiologica " & vbCrLf & _
                                   "ORDER BY NrNIT DESC", _
                                   0, _
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                   plaLista, _
                                   glbPlataforma, _
                                   snpUltimo) Then

                cmdFuncionarioUltimo.Enabled = True
                Exit Sub

            End If

            If snpUltimo.RecordCount > 0 Then

                mskNrNIT.Text = snpUltimo("NrNIT").Value
                ReabreArquivo()

            End If

            cmdFuncionarioUltimo.Enabled = True

        Catch
            supTrataErro(Err, Nothing)
        Finally
            If Not snpUltimo Is Nothing Then
                snpUltimo.Close()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Saves the current NIT: it checks the periods first, then replaces the header row and all
    ''' period rows in one transaction and clears the form after the commit.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim i As Short

        ' The pre-check stops at the first row without a start date, so only the rows above it are
        ' tested here, although the insert loop below writes every non-blank row.
        For i = 1 To UBound(LocMovimento, 1)
            If LocMovimento(i).campo1 = "" Then Exit For
            glbItemSelect = Verifica_Intervalos_Grid((i))
            If glbItemSelect <> "OK" Then
                supSMsgBox("Existe conflito entre os Intervalos dos períodos", vbExclamation)
                supVoltaCampo(trgMovimento)
                Exit Sub
            End If
        Next i

        Try

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If
            Try

                supBeginTrans()

                ' The header row is deleted and inserted again instead of updated, so the same
                ' code path serves both new and existing NITs.
                If Not supCreateRecordset("DELETE " & vbCrLf & _
                                       "FROM PppResponsavelMonBiologica " & vbCrLf & _
                                      "WHERE nrNIT = " & Val(mskNrNIT.Text), _
                                       0, _
                                       glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                       plaConsulta, _
                                       glbPlataforma) Then

                    Exit Sub

                End If

                If Not supCreateRecordset("INSERT INTO PppResponsavelMonBiologica " & vbCrLf & _
                                            "(" & vbCrLf & _
                                             " nrNIT" & vbCrLf & _
                                             ",nrRegConselho" & vbCrLf & _
                                             ",nmResponsavel" & vbCrLf & _
                                            ") " & vbCrLf & _
                                     "VALUES " & vbCrLf & _
                                           "( " & vbCrLf & _
                                             "" & Val(mskNrNIT.Text) & vbCrLf & _
                                             ",""" & supDuplicaAspas(Trim(txtnrConselho.Text)) & """" & vbCrLf & _
                                             ",""" & supDuplicaAspas(Trim(txtNmFuncionario.Text)) & """" & vbCrLf & _
                                           ")", _
                                       0, _
                                       glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                       plaConsulta, _
                                       glbPlataforma) Then

                    Exit Sub

                End If
                ' All stored periods are removed so that the grid contents become the complete new
                ' set; rows deleted in the grid therefore disappear from the table.
                If Not supCreateRecordset("DELETE   " & vbCrLf & _
                                       "FROM PppPeriodoMonBiologica " & vbCrLf & _
                                      "WHERE nrNIT = " & Val(mskNrNIT.Text), _
                                       0, _
                                       glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                       plaConsulta, _
                                       glbPlataforma) Then

                    Exit Sub

                End If

                ' Blank rows, such as the empty row added for a new record, are skipped. Dates are
                ' turned from the grid's dd/mm/yyyy text into month-first text between # signs,
                ' the date literal form of Access SQL.
                For i = 1 To UBound(LocMovimento, 1)
                    If Trim(LocMovimento(i).campo1) <> "" Then
                        If Not supCreateRecordset("INSERT INTO PppPeriodoMonBiologica " & vbCrLf & _
                                            "(" & vbCrLf & _
                                              "nrNIT" & vbCrLf & _
                                              ",DtInicio" & vbCrLf & _
                                              ",DtFim" & vbCrLf & _
                                            ")" & vbCrLf & _
                                      "VALUES " & vbCrLf & _
                                            "(" & vbCrLf & _
                                             "" & Val(mskNrNIT.Text) & vbCrLf & _
                                             ",#" & VB6Methods.Format6(LocMovimento(i).campo1, "mm/dd/yyyy", 0, 0) & "# " & vbCrLf & _
                                             ",#" & VB6Methods.Format6(LocMovimento(i).campo2, "mm/dd/yyyy", 0, 0) & "#" & vbCrLf & _
                                            ")", _
                                           0, _
                                           glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                           plaConsulta, _
                                           glbPlataforma) Then
                            Exit Sub
                        End If
                    End If
                Next i

                supLogAtualizacao(sbbButtonBar.Menu, "INCPppResponsavelMonBiologica - NIT: " & mskNrNIT.Text)

                supCommitTrans()

            Catch
                supRollback()
                Throw
            End Try

            supLimpaForm(Form)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try

            Limpa_form()

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the selected grid row by shifting each later row one place down and shrinking the
    ''' array by one. For example, with three rows and row 1 selected, rows 2 and 3 move to 1 and 2
    ''' and the array shrinks to two rows.
    ''' </summary>
    Private Sub ExcluiLinha()
        If trgMovimento.RowIndex > 0 Then
            ' The upper bound uses the grid row count, which ReabreArquivo, IncluiNovaLinha and
            ' this method keep equal to UBound(LocMovimento).
            For locContador = trgMovimento.RowIndex + 1 To trgMovimento.Rows
                LocMovimento(locContador - 1) = LocMovimento(locContador)
            Next locContador
            ReDim Preserve LocMovimento(UBound(LocMovimento) - 1)
            ' When the last row is removed a blank row is added back, so the grid always offers a
            ' row to type into.
            If UBound(LocMovimento) = 0 Then
                IncluiNovaLinha()
            Else
                trgMovimento.Rows = UBound(LocMovimento)
                trgMovimento.Refresh(0)
            End If
        End If
    End Sub

    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)
            VB6Methods.Screen6.MousePointer = vbHourglass
            LocPrimeiraVez = True
            VB6Methods.Screen6.MousePointer = vbDefault

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Clearing on the first paint rather than in Form_Load runs Limpa_form once the controls are
    ''' shown, and the flag stops later repaints from wiping data the user entered.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If LocPrimeiraVez = True Then
                LocPrimeiraVez = False
                Limpa_form()
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        ' Errors are ignored because either recordset may never have been opened or, as with the
        ' header recordset, may already be closed.
        On Error Resume Next
        snpPeriodos.Close()
        snpMovimentoFuncao.Close()

    End Sub

    ''' <summary>
    ''' Appends an empty element and resizes the grid to match, keeping the grid row count equal to
    ''' UBound(LocMovimento).
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ReDim Preserve LocMovimento(UBound(LocMovimento) + 1)
        trgMovimento.Rows = UBound(LocMovimento)
        trgMovimento.Refresh(0)

    End Sub

    ''' <summary>
    ''' Resets the form to its starting state: the key field is unlocked and focused, save and
    ''' delete are disabled until a NIT is loaded, and the period array and grid are emptied.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            VB6Methods.DoEvents6()

            txtnrConselho.Text = ""
            txtNmFuncionario.Text = ""
            mskNrNIT.Text = ""
            mskNrNIT.Enabled = True

            supVoltaCampo(mskNrNIT)

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            ' ReDim to 0 leaves only the unused element 0, which means zero grid rows.
            ReDim LocMovimento(0)
            trgMovimento.Rows = 0
            trgMovimento.Refresh(0)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An empty or zero NIT is normalised to "0" and nothing is loaded; any other value must pass
    ''' the PIS/NIT check before the record is loaded.
    ''' </summary>
    Public Sub mskNrNIT_Leave()
        Try
            If Not supValidaCampo(mskNrNIT) Then Exit Sub
            If mskNrNIT.Text = "" Or Val(mskNrNIT.Text) = 0 Then
                mskNrNIT.Text = "0"
                Exit Sub
            Else
                If Not supValidaPis(mskNrNIT.Text) Then
                    supSMsgBox("Número NIT Inválido", vbExclamation)
                    supVoltaCampo(mskNrNIT)
                    Exit Sub
                End If
                ReabreArquivo()
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the NIT typed in mskNrNIT: it enables save and delete as the form's permissions allow,
    ''' locks the key so it cannot change while the record is open, and rebuilds LocMovimento from
    ''' the period table.
    ''' </summary>
    Private Sub ReabreArquivo()
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

        mskNrNIT.Enabled = False
        ' The array is emptied before the queries, so a failed query leaves no periods from the
        ' previously shown NIT behind.
        ReDim LocMovimento(0)
        If Not supCreateRecordset("SELECT DISTINCT * " & vbCrLf & _
                                "FROM PppResponsavelMonBiologica " & vbCrLf & _
                               "WHERE nrNIT = " & Val(mskNrNIT.Text), 0, _
                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                   plaLista, _
                   glbPlataforma, _
                   snpMovimentoFuncao) Then
            Exit Sub
        End If

        If Not supCreateRecordset("SELECT DISTINCT * " & vbCrLf & _
                                "FROM PppPeriodoMonBiologica " & vbCrLf & _
                               "WHERE nrNIT = " & Val(mskNrNIT.Text) & vbCrLf & _
                               "ORDER BY DtInicio", 0, _
                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                   plaLista, _
                   glbPlataforma, _
                   snpPeriodos) Then
            Exit Sub
        End If

        ' An existing header fills the text fields and its periods, sorted by start date, become
        ' the grid rows; a NIT with no header is treated as new and gets one blank row to edit.
        If Not snpMovimentoFuncao.EOF Then
            txtNmFuncionario.Text = snpMovimentoFuncao("nmResponsavel").Value
            txtnrConselho.Text = snpMovimentoFuncao("NrRegConselho").Value

            If Not snpPeriodos.EOF Then
                ' Moving to the last record and back to the first makes RecordCount cover every
                ' row before it sizes the array.
                snpPeriodos.MoveLast(0)
                snpPeriodos.MoveFirst()

                ReDim LocMovimento(snpPeriodos.RecordCount)

                For locContador = 1 To snpPeriodos.RecordCount
                    LocMovimento(locContador).campo1 = VB6Methods.Format6(snpPeriodos("dtInicio").Value, "dd/mm/yyyy", 0, 0)
                    LocMovimento(locContador).campo2 = VB6Methods.Format6(snpPeriodos("dtFim").Value, "dd/mm/yyyy", 0, 0)
                    snpPeriodos.MoveNext()
                Next locContador

                trgMovimento.Rows = UBound(LocMovimento)
                trgMovimento.Refresh(0)
            End If
        Else
            IncluiNovaLinha()
            trgMovimento.Refresh(0)
        End If

        snpMovimentoFuncao.Close()
    End Sub

    ''' <summary>
    ''' Grid events are forwarded to shared grid helpers, with errors sent to the common handler.
    ''' </summary>
    Public Sub trgMovimento_CellChange()
        Try
            supTGCellChange(trgMovimento)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the user out of the end-date column while the row has no start date by sending the
    ''' cursor back to column 1.
    ''' </summary>
    Public Sub trgMovimento_Click()
        Try
            Select Case trgMovimento.ColumnIndex
                Case 2 ' Data Fim
                    If LocMovimento(trgMovimento.RowIndex).campo1 = "" Then
                        trgMovimento.ColumnIndex = 1
                        Exit Sub
                    End If
            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies the grid with cell text from LocMovimento; the grid row number is used directly as
    ''' the array index, which matches the 1-based array.
    ''' </summary>
    Public Sub trgMovimento_fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgMovimento.Fetch
        Try
            Select Case col
                Case 1 ' Dt Inicio
                    Value = LocMovimento(Row).campo1
                Case 2 ' Dt Fim
                    Value = LocMovimento(Row).campo2
            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMovimento_Enter()
        Try
            supTGGotFocus(trgMovimento)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMovimento_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinha()
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row deletion is allowed only while the delete button is enabled, which happens only after a
    ''' NIT has been loaded and the form permits deletion.
    ''' </summary>
    Public Sub trgMovimento_RowDelete(ByVal Row As Integer)
        Try

            If Not sbbButtonBar.Buttons("Exclui").Enabled Then
                Exit Sub
            End If

            ExcluiLinha()

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMovimento_KeyPress(ByRef KeyAscii As Short)
        Try
            supTGKeyPress(trgMovimento, KeyAscii)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMovimento_Leave()
        Try
            supValidaCampo(trgMovimento)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMovimento_RowChange() Handles trgMovimento.RowChange
        Try
            supTGRowChange(trgMovimento)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Validates a start or end date as the user leaves the cell and stores it in LocMovimento;
    ''' setting Cancel keeps the cursor in the cell with the message shown.
    ''' </summary>
    Public Sub trgMovimento_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMovimento.CellValidate
        Try

            Select Case col
                Case 1 ' Data Inicio
                    ' Val returns 0 for text that does not begin with a digit, so such input is
                    ' treated like a blank and clears the start date.
                    If Trim(Value) <> "" And Val(Value) > 0 Then
                        ' The value is stored before the date check, so the array already holds
                        ' the typed text while the cell stays open for correction.
                        LocMovimento(Row).campo1 = Value
                        If Not VB6Methods.IsDate6(Value) Then
                            supSMsgBox("Data inválida", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            ' The overlap check runs against the other rows once the start date is
                            ' stored; the end date of the row may still be empty at this point.
                            glbItemSelect = Verifica_Intervalos_Grid((Row))
                            If glbItemSelect <> "OK" Then
                                supSMsgBox(glbItemSelect, vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    Else
                        LocMovimento(Row).campo1 = ""
                    End If
                    trgMovimento.Refresh(trgMovimento.RowIndex)
                    trgMovimento.Refresh(0)
                Case 2 ' Data Fim
                    If Trim(Value) <> "" And Val(Value) > 0 Then
                        LocMovimento(Row).campo2 = Value
                        If Not VB6Methods.IsDate6(Value) Then
                            supSMsgBox("Data inválida", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        ' An end date before the start date is rejected; an equal date is accepted
                        ' and gives a one-day period.
                        If VB6Methods.CDate6(Value) < VB6Methods.CDate6(LocMovimento(Row).campo1) Then
                            supSMsgBox("Data de Fim do Período deve ser Maior ou Igual a Data de Início do Período", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            glbItemSelect = Verifica_Intervalos_Grid((Row))
                            If glbItemSelect <> "OK" Then
                                supSMsgBox(glbItemSelect, vbExclamation)
                                Cancel = True
                            End If
                        End If
                    Else
                        ' Leaving the end date blank copies the start date into it, so the row
                        ' becomes a one-day period and is still checked for overlap.
                        LocMovimento(Row).campo2 = LocMovimento(Row).campo1
                        glbItemSelect = Verifica_Intervalos_Grid((Row))
                        If glbItemSelect <> "OK" Then
                            supSMsgBox(glbItemSelect, vbExclamation)
                            Cancel = True
                        End If
                    End If

            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Validation is skipped when focus has moved to one of the navigation buttons, so moving to
    ''' another record does not stop on an empty or invalid name.
    ''' </summary>
    Public Sub txtNmFuncionario_Leave()
        Try
            If Form.ActiveControl6 Is cmdFuncionarioProximo Then Exit Sub
            If Form.ActiveControl6 Is cmdFuncionarioAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdFuncionarioPrimeiro Then Exit Sub
            If Form.ActiveControl6 Is cmdFuncionarioUltimo Then Exit Sub

            If Not supValidaCampo(txtNmFuncionario) Then Exit Sub
            If txtNmFuncionario.Text = "" Then
                Exit Sub
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtnrConselho_Leave()
        Try
            supValidaCampo(txtnrConselho)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Accepts only backspace and the digits 0 to 9; setting KeyAscii to 0 discards any other key.
    ''' </summary>
    Private Sub txtnrNIT_KeyPress(ByRef KeyAscii As Short)

        Try
            If KeyAscii = vbKeyBack Then Exit Sub

            If KeyAscii < Asc("0") Or KeyAscii > Asc("9") Then
                KeyAscii = 0
                Exit Sub
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns "OK" or a conflict message for the period in row pLinha, comparing it with every
    ''' other row that has both dates. The dates are turned into yyyy/mm/dd text, so comparing the
    ''' text follows calendar order.
    ''' </summary>
    Private Function Verifica_Intervalos_Grid(ByVal pLinha As Object) As String
        Dim locLinha As Short
        Dim locdata1 As Object
        Dim locdata3 As Object
        Dim locdata4 As Object
        Dim locTeste As Object

        locdata1 = VB6Methods.Format6(LocMovimento(pLinha).campo1, "yyyy/mm/dd", 0, 0)
        locdata3 = Nothing
        locdata4 = Nothing
        Verifica_Intervalos_Grid = "OK"

        'Verifica Intervalos Data Inicio Entre no Maximo os 3 Campos
        If VB6Methods.IsDate6(LocMovimento(pLinha).campo2) Then
            ' When the row has no valid end date its start date is used as the end, so a
            ' half-filled row is tested as a single day.
            locTeste = VB6Methods.Format6(LocMovimento(pLinha).campo2, "yyyy/mm/dd", 0, 0)
        Else
            locTeste = VB6Methods.Format6(LocMovimento(pLinha).campo1, "yyyy/mm/dd", 0, 0)
        End If

        ' Rows with either date missing are ignored, and the loop stops at the first conflict
        ' found.
        For locLinha = 1 To UBound(LocMovimento, 1)
            If locLinha <> pLinha Then
                If LocMovimento(locLinha).campo1 <> "" And LocMovimento(locLinha).campo2 <> "" Then
                    locdata3 = VB6Methods.Format6(LocMovimento(locLinha).campo1, "yyyy/mm/dd", 0, 0)
                    locdata4 = VB6Methods.Format6(LocMovimento(locLinha).campo2, "yyyy/mm/dd", 0, 0)

                    'Teste se o intervalo 1 é maior do que o intervalo 2
                    If locdata1 = locdata3 Or locdata1 = locdata4 Or locTeste = locdata3 Or locTeste = locdata4 Then
                        Verifica_Intervalos_Grid = "Período já consta em outro intervalo"
                        Exit For
                    End If

                    If locTeste > locdata3 And locTeste <= locdata4 Then
                        Verifica_Intervalos_Grid = "Período já consta em outro intervalo"
                        Exit For
                    End If

                    ' Catches a period that starts inside the other one and ends after it. For
                    ' example, if another row covers the 1st to the 31st of a month and this row
                    ' runs from the 15th into the next month, its end is at or past both bounds
                    ' and its start is before the 31st, so this test reports the conflict.
                    If locTeste >= locdata3 And locTeste >= locdata4 And locdata1 < locdata4 Then
                        Verifica_Intervalos_Grid = "Período já consta em outro intervalo"
                        Exit For
                    End If

                    ' Catches a period that starts on or before the other one and ends after the
                    ' other one's start, which covers a period that encloses it.
                    If locdata1 <= locdata4 And locdata1 <= locdata3 And locdata3 < locTeste Then
                        Verifica_Intervalos_Grid = "Período já consta em outro intervalo"
                        Exit For
                    End If
                End If
            End If
        Next locLinha


    End Function

End Class
