' Keeps the list of data directories stored in CPCETIL.INI, one line per exercise year, prefeitura
' name and directory path, and shows it in trgDiretorios through the 1-based array locDiretorios.
' CarregaDiretorios reads the file into the array. The grid pulls cell text from the array through
' Fetch and writes edits back through CellValidate. The insert and delete routines resize the
' array and the grid row count together. Grava checks each filled row for its database, reopens
' the ODBC connection, then rewrites the file and logs each line before closing the form.
#Region "Option"

Option Explicit

#End Region

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.modSULIB
Imports SULibrary.modSUGRID
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmManutencaoDiretorio
    Inherits SUControls.SUForm
#Region "Declarações"

    ''' <summary>
    ''' One grid row; the year is kept as text so the reserved value "0000" can be compared
    ''' directly.
    ''' </summary>
    Friend Structure typDiretorios
        Dim dtAnoExercicio As String
        Dim nmPrefeitura As String
        Dim dsCaminhoDiretorio As String
    End Structure

    ''' <summary>
    ''' Slot 0 is never filled; grid row N maps to locDiretorios(N), so UBound equals the grid row
    ''' count.
    ''' </summary>
    Dim locDiretorios() As typDiretorios
    ''' <summary>
    ''' Shared loop counter: CarregaDiretorios, ExcluiLinha, Grava and CellValidate all reuse and
    ''' overwrite it.
    ''' </summary>
    Dim locContador As Short
    Dim locCampos As String = ""
    ''' <summary>
    ''' Fixed width of 4, matching the year prefix read from each file line.
    ''' </summary>
    Dim locExercicio As New VB6FixedString(4)
    Dim locnmPrefeitura As String = ""
    Dim locCaminhoDiretorio As String = ""
    Dim glfArquivo As Object

#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region "Métodos e Rotinas"

    ''' <summary>
    ''' Reads the file twice: the first pass only counts lines to size the array, and the second
    ''' pass parses each line into the next free slot.
    ''' </summary>
    Private Sub CarregaDiretorios()
        ' Sets the current drive to the application's drive letter, the first two characters of
        ' its path, e.g. "C:".
        ChDrive(Microsoft.VisualBasic.Left(VisualBasic6_Support.App6.Path, 2))
        ' Errors are not raised from here on, so each file open is checked through Err.Number.
        On Error Resume Next

        Dim locVersao As String = ""
        ReDim locDiretorios(0)
        trgDiretorios.Rows = 0
        trgDiretorios.Refresh(0)

        glfArquivo = FreeFile6(0)
        Err.Number = 0
        ' The development mode reads a fixed file path instead of the one beside the application.
        If modFuncoesGerais.fugModoDesenvolvimento() Then
            FileOpen6(CInt(glfArquivo), "C:\TORRAVO\CPCETIL\CPCETIL.INI", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Else
            FileOpen6(CInt(glfArquivo), VisualBasic6_Support.App6.Path & "\CPCETIL.INI", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        End If

        ' If the file cannot be opened, the form is unloaded and loading stops with the array
        ' still empty.
        If Err.Number <> 0 Then
            Unload6(Me)
            MsgBox6("Erro de Abertura do Arquivo 'CPCETIL.INI'", MsgBoxStyle.Critical, "Mensagem")
            Exit Sub
        End If

        locContador = 0

        Do While Not EOF6(CInt(glfArquivo))
            locCampos = FileLineInput6(CInt(glfArquivo))
            locContador += 1
        Loop

        FileClose6(CInt(glfArquivo))

        ' Sized by total line count, so lines skipped below leave blank slots at the end of the
        ' array.
        ReDim locDiretorios(locContador)

        glfArquivo = FreeFile6(0)
        Err.Number = 0
        If modFuncoesGerais.fugModoDesenvolvimento() Then
            FileOpen6(CInt(glfArquivo), "C:\TORRAVO\CPCETIL\CPCETIL.INI", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Else
            FileOpen6(CInt(glfArquivo), VisualBasic6_Support.App6.Path & "\CPCETIL.INI", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        End If

        If Err.Number <> 0 Then
            Unload6(Me)
            MsgBox6("Erro de Abertura do Arquivo 'CPCETIL.INI'", MsgBoxStyle.Critical, "Mensagem")
            Exit Sub
        End If

        locContador = 0

        Do While Not EOF6(CInt(glfArquivo))

            locCampos = FileLineInput6(CInt(glfArquivo))
            locVersao = ""
            locExercicio.Value = Microsoft.VisualBasic.Left(locCampos, 4)
            ' Takes the text after the year and its ';', minus the last character of the trimmed
            ' line; for "2020;PREF;C:\DADOS;" (19 chars) this is Mid(s, 6, 13) = "PREF;C:\DADOS".
            locnmPrefeitura = Mid(locCampos, 6, Len6(Microsoft.VisualBasic.Trim(locCampos)) - 6)
            ' Cuts at the first ';'. With no ';' left, the If yields 1 and Mid takes 0 characters,
            ' so the field becomes empty; the example gives "PREF".
            locnmPrefeitura = Mid(locnmPrefeitura, 1, If(InStr(locnmPrefeitura, ";") = 0, 1, InStr(locnmPrefeitura, ";")) - 1)
            ' The next field starts after the name and its ';' (6 + 4 + 1 = 11), giving "C:\DADOS"
            ' once cut; for a three-field line the path slice below starts at 20, past the end, so
            ' it stays empty.
            locVersao = Mid(locCampos, 6 + Len6(locnmPrefeitura) + 1, Len6(Microsoft.VisualBasic.Trim(locCampos)) - 6 + Len6(locnmPrefeitura) + 1)
            locVersao = Mid(locVersao, 1, If(InStr(locVersao, ";") = 0, 1, InStr(locVersao, ";")) - 1)
            locCaminhoDiretorio = Mid(locCampos, 6 + Len6(locnmPrefeitura) + 1 + Len6(locVersao) + 1, Len6(Microsoft.VisualBasic.Trim(locCampos)) - 6 + Len6(locnmPrefeitura) + 1 + Len6(locVersao) + 1)
            locCaminhoDiretorio = Mid(locCaminhoDiretorio, 1, If(InStr(locCaminhoDiretorio, ";") = 0, 1, InStr(locCaminhoDiretorio, ";")) - 1)

            ' A non-empty second field different from the path slice replaces the path, so in the
            ' three-field form that Grava writes, the field after the name becomes the path
            ' ("C:\DADOS").
            If locCaminhoDiretorio = locVersao Then
                locVersao = ""
            ElseIf locVersao <> "" Then
                locCaminhoDiretorio = locVersao
            End If

            ' Lines missing the year, name or path are not stored, so the filled count can be
            ' lower than the line count.
            If locExercicio.Value <> "" And _
               locnmPrefeitura <> "" And locCaminhoDiretorio <> "" Then
                locContador += 1
                locDiretorios(locContador).dtAnoExercicio = locExercicio.Value
                locDiretorios(locContador).nmPrefeitura = locnmPrefeitura
                locDiretorios(locContador).dsCaminhoDiretorio = locCaminhoDiretorio

            End If
        Loop

        ' The row count is the number of lines counted in the first pass, so trailing blank rows
        ' appear when lines were skipped.
        trgDiretorios.Rows = UBound6(locDiretorios, 1)
        trgDiretorios.Refresh(0)

        FileClose6(CInt(glfArquivo))

    End Sub

    ''' <summary>
    ''' Removes the current grid row by shifting later entries up one slot and shrinking the array
    ''' by one.
    ''' </summary>
    Private Sub ExcluiLinha()

        ' Rows with year "0000" can never be deleted. This check runs before the row test, so at
        ' row 0 it reads the unused slot 0.
        If locDiretorios(trgDiretorios.RowIndex).dtAnoExercicio = "0000" Then
            Call supSMsgBox("M1864 - Este caminho de diretório não poderá ser excluído, pois é utilizado para Importação de Dados!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If trgDiretorios.RowIndex > 0 Then

            ' The row matching the current global exercise, prefeitura and path is protected from
            ' deletion.
            If locDiretorios(trgDiretorios.RowIndex).dtAnoExercicio = modConstantesGerais.glbExercicio And _
               Microsoft.VisualBasic.Trim(locDiretorios(trgDiretorios.RowIndex).nmPrefeitura) = modConstantesGerais.glbnmPrefeitura And _
               locDiretorios(trgDiretorios.RowIndex).dsCaminhoDiretorio = modConstantesGerais.glbCaminhoDiretorio Then
                Call supSMsgBox("M1865 - Este caminho de diretório não poderá ser excluído, pois é o que está sendo usado!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' Copies each entry from RowIndex+1 through the last row one slot up, overwriting the
            ' deleted entry; the last slot is then dropped by the ReDim.
            For locContador = trgDiretorios.RowIndex + 1 To trgDiretorios.Rows
                locDiretorios(locContador - 1).dtAnoExercicio = locDiretorios(locContador).dtAnoExercicio
                locDiretorios(locContador - 1).nmPrefeitura = locDiretorios(locContador).nmPrefeitura
                locDiretorios(locContador - 1).dsCaminhoDiretorio = locDiretorios(locContador).dsCaminhoDiretorio
            Next

            ReDim Preserve locDiretorios(UBound6(locDiretorios, 1) - 1)

            ' Deleting the only row leaves a fresh blank row, so the grid never has zero rows
            ' after a delete.
            If UBound6(locDiretorios, 1) = 0 Then
                IncluiNovaLinha()
                Exit Sub
            End If

            trgDiretorios.Rows = UBound6(locDiretorios, 1)
            trgDiretorios.Refresh(0)

        Else

            ' With no row selected, focus returns to the button bar.
            Call supVoltaCampo(sbbButtonBar)

        End If

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Call subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)
        ' Marks the form so the first Paint clears it once.
        Me.Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint

        ' The tag is reset before clearing, so later repaints do not clear the form again.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call supLimpaForm(Me)
        End If

    End Sub

    ''' <summary>
    ''' Appends one blank entry and grows the grid to match, keeping row N mapped to slot N.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve locDiretorios(UBound6(locDiretorios, 1) + 1)
        trgDiretorios.Rows = UBound6(locDiretorios, 1)
        trgDiretorios.Refresh(0)

    End Sub

    ''' <summary>
    ''' Validates the directories, then rewrites CPCETIL.INI from the array, logs each written line,
    ''' and closes the form.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim locCaminho As String = ""
        Dim locdbCPC As DAODatabase
        Dim locRetorno = Nothing
        Dim locLinha = Nothing

        On Error Resume Next

        ' Checking stops at the first row with no year or a blank path; later rows are neither
        ' checked nor written.
        For locContador = 1 To UBound6(locDiretorios, 1)
            If locDiretorios(locContador).dtAnoExercicio = "" Or _
               Microsoft.VisualBasic.Trim(locDiretorios(locContador).dsCaminhoDiretorio) = "" Then
                Exit For
            Else
                Err.Number = 0
                ' The file tested for existence depends on the running system, but CPC.MDB is the
                ' file opened below in both cases.
                If SISTEMA_ENTRADA = "IAcetil" Then
                    locRetorno = Dir6(locDiretorios(locContador).dsCaminhoDiretorio & "\IACETIL.MDB", vbNormal)
                Else
                    locRetorno = Dir6(locDiretorios(locContador).dsCaminhoDiretorio & "\CPC.MDB", vbNormal)
                End If

                ' Error 3163 from Dir6 is tolerated; an empty result or any other error selects
                ' the row and stops without saving.
                If locRetorno = "" Or (Err.Number > 0 And Err.Number <> 3163) Then
                    MsgBox6("M0051 - Drive\Diretório " & locDiretorios(locContador).dsCaminhoDiretorio & " não encontrado!", MsgBoxStyle.Critical, "Mensagem")
                    trgDiretorios.RowIndex = locContador
                    Call supVoltaCampo(trgDiretorios)
                    Exit Sub
                End If

                ' Changes the current drive and directory into the row's path before opening the
                ' database.
                ChDrive(Microsoft.VisualBasic.Left(locDiretorios(locContador).dsCaminhoDiretorio, 2))
                ChDir(locDiretorios(locContador).dsCaminhoDiretorio)
                locCaminho = locDiretorios(locContador).dsCaminhoDiretorio & "\CPC.MDB"

                Err.Number = 0
                locdbCPC = DBEngine6.OpenDatabase(locCaminho, False, False, Nothing)

                ' These Exit For branches end the checks but still fall through to the file
                ' rewrite below.
                If Err.Number <> 0 Then
                    Select Case Err.Number
                        Case 3024  '-- "M0051 - Arquivo de controle do acesso ao banco de dados não encontrado!"
                            MsgBox6("M0051 - Arquivo de controle do acesso ao banco de dados não encontrado!", MsgBoxStyle.Critical, "Mensagem")
                            Call supVoltaCampo(trgDiretorios)
                            Exit For
                        Case 3029   '-- "M0050 - Senha de acesso ao banco de dados inválida!"
                            MsgBox6("M0050 - Senha de acesso ao banco de dados inválida!", MsgBoxStyle.Critical, "Mensagem")
                            Call supVoltaCampo(trgDiretorios)
                            Exit For
                        Case Else
                            MsgBox6("M0052 - Banco de dados não encontrado, Caminho de busca " & locCaminho & " inválido!", MsgBoxStyle.Critical, "Mensagem")
                            Call supVoltaCampo(trgDiretorios)
                            Exit For
                    End Select
                End If

                ' The DAO database is opened only as a test and closed right away.
                locdbCPC.Close()

                ' The ODBC connection is reopened for each checked row; a failure ends the
                ' application.
                If Not supAbreBancoDadosODBC("CPODBC.INI") Then
                    ApplicationExit6()
                    Exit Sub
                End If

                glbDataBaseCPODBC = glbDataBaseODBC

            End If
        Next

        ' From here on, file errors are raised instead of ignored.
        On Error GoTo 0
        ' Output mode truncates the file, so an empty array leaves it empty.
        glfArquivo = FreeFile6(0)

        If modFuncoesGerais.fugModoDesenvolvimento() Then
            FileOpen6(CInt(glfArquivo), "C:\TORRAVO\CPCETIL\CPCETIL.INI", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        Else
            FileOpen6(CInt(glfArquivo), VisualBasic6_Support.App6.Path & "\CPCETIL.INI", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        End If

        If UBound6(locDiretorios, 1) = 0 Then
            FileClose6(CInt(glfArquivo))
            Exit Sub
        End If

        For locContador = 1 To UBound6(locDiretorios, 1)

            ' Writing stops at the first entry with no year, which also skips the blank slots left
            ' at the end of the array.
            If locDiretorios(locContador).dtAnoExercicio = "" Then Exit For

            ' Writes the three-field form "year;name;path;", which CarregaDiretorios reads back
            ' with the path in the field after the name.
            locLinha = locDiretorios(locContador).dtAnoExercicio & ";" & locDiretorios(locContador).nmPrefeitura & ";" & locDiretorios(locContador).dsCaminhoDiretorio & ";"
            FilePrintLine6(CInt(glfArquivo), locLinha)

            glbFuncao = Me.Caption
            glbServico = "Inclusão: " & locLinha

            ' If logging a line fails, the remaining entries are not written to the file.
            If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
                Exit For
            End If

        Next

        FileClose6(CInt(glfArquivo))

        ' Disabled so the save cannot be triggered again before the form closes.
        Me.sbbButtonBar.ButtonEnabled("Grava") = False
        Call supFechaForm()

    End Sub

    ''' <summary>
    ''' Re-enables saving and reloads the list from disk, then moves to the last row.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Me.sbbButtonBar.ButtonEnabled("Grava") = True

        ReDim locDiretorios(0)
        trgDiretorios.Rows = 0
        trgDiretorios.Refresh(0)

        Call CarregaDiretorios()
        Call supTGPosicionaUltimaLinha(trgDiretorios)

        Call supVoltaCampo(trgDiretorios)

    End Sub

    ''' <summary>
    ''' Sets edit permission for the new cell: "0000" rows are read-only, and in the row holding the
    ''' current path columns 1 to 3 are locked. In that row, any other column keeps its previous
    ''' Editable state.
    ''' </summary>
    Private Sub trgDiretorios_CellChange() Handles trgDiretorios.CellChange

        Call supTGCellChange(trgDiretorios)

        If trgDiretorios.RowIndex > 0 Then
            If locDiretorios(trgDiretorios.RowIndex).dtAnoExercicio = "0000" Then
                trgDiretorios.Editable = False
            ElseIf Microsoft.VisualBasic.Trim(locDiretorios(trgDiretorios.RowIndex).dsCaminhoDiretorio) = modConstantesGerais.glbCaminhoDiretorio Then
                If trgDiretorios.ColumnIndex = 1 Or _
                   trgDiretorios.ColumnIndex = 2 Or _
                   trgDiretorios.ColumnIndex = 3 Then
                    trgDiretorios.Editable = False
                End If
            Else
                trgDiretorios.Editable = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Column 4 is redirected to column 3, so the cursor never rests past the path column.
    ''' </summary>
    Private Sub trgDiretorios_ColumnChange() Handles trgDiretorios.ColumnChange

        If trgDiretorios.ColumnIndex = 4 Then
            trgDiretorios.ColumnIndex = 3
        End If

        Select Case trgDiretorios.ColumnIndex
            Case 1
                ' This is string concatenation, not addition: a form help id of 500 gives "5001"
                ' for column 1.
                trgDiretorios.HelpContextID = Me.HelpContextID & 1
            Case 2
                trgDiretorios.HelpContextID = Me.HelpContextID & 2
            Case 3
                trgDiretorios.HelpContextID = Me.HelpContextID & 3
        End Select

        If trgDiretorios.RowIndex > 0 Then
            If locDiretorios(trgDiretorios.RowIndex).dtAnoExercicio = "0000" Then
                trgDiretorios.Editable = False
            ElseIf Microsoft.VisualBasic.Trim(locDiretorios(trgDiretorios.RowIndex).dsCaminhoDiretorio) = modConstantesGerais.glbCaminhoDiretorio Then
                If trgDiretorios.ColumnIndex = 3 Then
                    trgDiretorios.Editable = False
                End If
            Else
                trgDiretorios.Editable = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Both the grid delete event and key code 1100 route to the same removal routine.
    ''' </summary>
    Private Sub trgDiretorios_RowDelete(ByVal Row As Integer) Handles trgDiretorios.RowDelete

        Call ExcluiLinha()

    End Sub

    ''' <summary>
    ''' The grid reads its cell text on demand from the array by row and column; column 4 gets no
    ''' value.
    ''' </summary>
    Private Sub trgDiretorios_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgDiretorios.Fetch

        Select Case Col

            Case 1
                Value = Microsoft.VisualBasic.Trim(locDiretorios(Row).dtAnoExercicio)

            Case 2
                Value = Microsoft.VisualBasic.Trim(locDiretorios(Row).nmPrefeitura)

            Case 3
                Value = Microsoft.VisualBasic.Trim(locDiretorios(Row).dsCaminhoDiretorio)

        End Select

    End Sub

    Private Sub trgDiretorios_Enter() Handles trgDiretorios.Enter

        Call supTGGotFocus(trgDiretorios)

    End Sub

    Private Sub trgDiretorios_RowInsert(ByVal Row As Integer) Handles trgDiretorios.RowInsert

        Call IncluiNovaLinha()

    End Sub

    ''' <summary>
    ''' The helper maps keystrokes to action codes: 800 and 900 leave the grid for the button bar,
    ''' 1000 inserts a row, and 1100 deletes one.
    ''' </summary>
    Private Sub trgDiretorios_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgDiretorios.KeyDown

        Select Case supTGKeyDown(trgDiretorios, KeyCode, Shift)

            Case 800

                Call supVoltaCampo(sbbButtonBar)

            Case 900

                Call supVoltaCampo(sbbButtonBar)

            Case 1000

                Call IncluiNovaLinha()

            Case 1100

                Call ExcluiLinha()

        End Select

    End Sub

    Private Sub trgDiretorios_KeyPress(ByRef KeyAscii As Short) Handles trgDiretorios.KeyPress

        Call supTGKeyPress(trgDiretorios, KeyAscii)

    End Sub

    ''' <summary>
    ''' A result of 1 from the helper keeps focus on the grid.
    ''' </summary>
    Private Sub trgDiretorios_Leave() Handles trgDiretorios.Leave

        If supTGLostFocus(trgDiretorios) = 1 Then
            Call supVoltaCampo(trgDiretorios)
        End If

    End Sub

    Private Sub trgDiretorios_RowChange() Handles trgDiretorios.RowChange

        Call supTGRowChange(trgDiretorios)

    End Sub

    ''' <summary>
    ''' Edits reach the array only through this handler and only when supValidaCampo accepts the
    ''' field; setting Cancel keeps the old value.
    ''' </summary>
    Private Sub trgDiretorios_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDiretorios.CellValidate

        If supValidaCampo(trgDiretorios) Then

            Select Case Col
                Case 1
                    ' An empty year is accepted and stored, and Grava later stops at that row.
                    If Value <> "" And Not IsNumeric6(Value) Then
                        Call supSMsgBox("M1616 - Ano do Exercício não numérico!", MsgBoxStyle.Exclamation)
                        Call modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        locDiretorios(Row).dtAnoExercicio = Value
                    End If

                Case 2
                    locDiretorios(Row).nmPrefeitura = Value

                ' An empty path skips both checks and is stored as is.
                Case 3
                    If Value <> "" Then
                        ' The row currently holding the global path cannot be pointed elsewhere;
                        ' Value is reset to that path before the cancel.
                        If Microsoft.VisualBasic.Trim(locDiretorios(Row).dsCaminhoDiretorio) = modConstantesGerais.glbCaminhoDiretorio And _
                           Value <> modConstantesGerais.glbCaminhoDiretorio Then
                            Call supSMsgBox("M1862 - Este Diretório não poderá ser alterado por ser a Base de Dados que está sendo usada!", MsgBoxStyle.Exclamation)
                            Value = modConstantesGerais.glbCaminhoDiretorio
                            Call modRotinas.SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        Else
                            ' Rejects the value if another row has the same trimmed year and name
                            ' with this path; the row being edited is excluded by index.
                            For locContador = 1 To UBound6(locDiretorios, 1)
                                If Microsoft.VisualBasic.Trim(locDiretorios(Row).dtAnoExercicio) = Microsoft.VisualBasic.Trim(locDiretorios(locContador).dtAnoExercicio) And _
                                   Microsoft.VisualBasic.Trim(locDiretorios(Row).nmPrefeitura) = Microsoft.VisualBasic.Trim(locDiretorios(locContador).nmPrefeitura) And _
                                   Microsoft.VisualBasic.Trim(locDiretorios(locContador).dsCaminhoDiretorio) = Microsoft.VisualBasic.Trim(Value) And _
                                   locContador <> Row Then
                                    Call supSMsgBox("M1863 - Base de Dados/Caminho já existente!", MsgBoxStyle.Exclamation)
                                    Call modRotinas.SendKeys("{HOME}", False)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next
                        End If
                    End If

                    locDiretorios(Row).dsCaminhoDiretorio = Value

            End Select

        End If

    End Sub

#End Region

End Class
