' Lets the user map each retirement type read from the TipoAposentadoria table to a SIPREV benefit
' code from 0 to 13, kept in SiprevTipoAposentadoriaTS. leitura fills locArray with one entry per
' type plus its stored code, and the grid pulls its cell text from that array through the Fetch
' event. Cell edits write back only to the array, in CellValidate. Grava then replaces every
' stored mapping in one transaction, deleting all rows and inserting one for each type whose code
' is not blank. Exclui deletes all mappings after confirmation and reloads the grid.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.modSURDV
Imports SULibrary.modSUSQL
Imports SULibrary.modSUFRM
Imports SULibrary.modSULIB
Imports SULibrary.modSUARR
Imports SULibrary.modSUGRID

Friend Class frmSiprevTipoAposentadoria
    Inherits frmBase

    Dim locCdMatricula As String
    Dim locLen As Short
    ''' <summary>
    ''' Grid backing store: campo1 holds the type code, campo2 its description and campo3 the chosen
    ''' SIPREV code as text. Slot 0 is kept empty, so loaded types start at index 1.
    ''' </summary>
    Dim locArray() As typQualquer

#Region " Windows Form Designer generated code "


    ''' <summary>
    ''' The DELETE has no WHERE clause, so every mapping for every type is removed, not just the
    ''' selected row. A failed delete rolls back, a successful one commits, and either way leitura
    ''' reloads the grid, now with blank codes after a commit.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo Err_sbbButtonBar
        If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbYes Then
            Screen6.MousePointer = 11
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If
            Call supBeginTrans()
            glbSQL = "DELETE from SiprevTipoAposentadoriaTS "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call supRollback()
            Else
                Call supCommitTrans()
            End If
            Call leitura()
        End If
        Screen6.MousePointer = 0

        Exit Sub

Err_sbbButtonBar:
        ' A result of 1 from supVerificaErro retries the failing statement through Resume, and 2
        ' clears the form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
        End Select
        Exit Sub

    End Sub


    ''' <summary>
    ''' Saves by full replacement: all existing mappings are deleted and then rebuilt from locArray
    ''' inside one transaction, so a type whose code was cleared in the grid ends up with no row.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim i As Short
        Screen6.MousePointer = 11
        On Error GoTo Err_sbbButtonBar
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If
        Call supBeginTrans()
        glbSQL = "DELETE from SiprevTipoAposentadoriaTS "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            GoTo Err_sbbButtonBar
        End If

        ' Index 0 is visited too, but its campo3 is never filled and trims to an empty string, so
        ' it is skipped like any other blank code.
        For i = 0 To UBound6(locArray, 1)
            If (Trim(locArray(i).campo3) <> "") Then
                glbSQL = "INSERT into SiprevTipoAposentadoriaTS  (cdTipoAposentadoria,cdCodigoBeneficioSiprev) "
                ' Val then CLng turn the cell text into a number. For example "12" gives 12, "3 -
                ' Aposentadoria por Tempo de Contribuição" gives 3 from its leading digits, and
                ' text with no leading digits gives 0. campo1 goes into the SQL unquoted, so it is
                ' treated as a numeric code.
                glbSQL = glbSQL & "Values (" & (locArray(i).campo1) & "," & CLng(Val(locArray(i).campo3)) & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    GoTo Err_sbbButtonBar
                End If
            End If
        Next i
        Call supCommitTrans()
        Screen6.MousePointer = 0
        ' Grava stays disabled until a grid click enables it again.
        sbbButtonBar.ButtonEnabled("Grava") = False
        Exit Sub

Err_sbbButtonBar:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Screen6.MousePointer = 0
        End Select
        Exit Sub

    End Sub

    ''' <summary>
    ''' Clearing reloads the mappings from the database, which discards any unsaved grid edits.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Call Limpa_form()
            Screen6.MousePointer = 0
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Form_Load()
        Try

            Screen6.MousePointer = 11
            Call ajustaPropriedadesPadrao(Me)
            ' Attaches the value list to column 3, the SIPREV code column. Entries 3 to 16 carry
            ' the codes 0 to 13 with their captions, and these match the codes leitura can show.
            trgEstadoCivil.VListColumn = 3
            trgEstadoCivil.VListStyle = 17
            trgEstadoCivil.VListData(1) = "A"
            trgEstadoCivil.VListText(1) = ""

            trgEstadoCivil.VListData(2) = "O"
            trgEstadoCivil.VListText(2) = ""

            trgEstadoCivil.VListData(3) = "0"
            trgEstadoCivil.VListText(3) = "0 - Outros"
            trgEstadoCivil.VListData(4) = "1"
            trgEstadoCivil.VListText(4) = "1 - Aposentadoria por Invalidez"
            trgEstadoCivil.VListData(5) = "2"
            trgEstadoCivil.VListText(5) = "2 - Aposentadoria por Idade"
            trgEstadoCivil.VListData(6) = "3"
            trgEstadoCivil.VListText(6) = "3 - Aposentadoria por Tempo de Contribuição"
            trgEstadoCivil.VListData(7) = "4"
            trgEstadoCivil.VListText(7) = "4 - Aposentadoria Compulsória"
            trgEstadoCivil.VListData(8) = "5"
            trgEstadoCivil.VListText(8) = "5 - Auxílio Doença"
            trgEstadoCivil.VListData(9) = "6"
            trgEstadoCivil.VListText(9) = "6 - Auxílio Doença por Acidente de Trabalho"
            trgEstadoCivil.VListData(10) = "7"
            trgEstadoCivil.VListText(10) = "7 - Auxílio Acidente"
            trgEstadoCivil.VListData(11) = "8"
            trgEstadoCivil.VListText(11) = "8 - Auxílio Reclusão"
            trgEstadoCivil.VListData(12) = "9"
            trgEstadoCivil.VListText(12) = "9 - Salário Família"
            trgEstadoCivil.VListData(13) = "10"
            trgEstadoCivil.VListText(13) = "10 - Salário Maternidade"
            trgEstadoCivil.VListData(14) = "11"
            trgEstadoCivil.VListText(14) = "11 - Pensão por Morte de Segurado Ativo"
            trgEstadoCivil.VListData(15) = "12"
            trgEstadoCivil.VListText(15) = "12 - Pensão por Morte de Aposentado por Idade ou por tempo de Contribuição"
            trgEstadoCivil.VListData(16) = "13"
            trgEstadoCivil.VListText(16) = "13 - Pensão por Morte de Aposentado por Invlidez"

            ' Loads the grid only after the value list exists, so the stored codes display against
            ' it.
            Call leitura()

            Screen6.MousePointer = 0

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    ''' <summary>
    ''' Rebuilds locArray from scratch. For each type ordered by code, a second query fetches its
    ''' mapping from SiprevTipoAposentadoriaTS, and that result is read from glbSnapShot.
    ''' </summary>
    Private Sub leitura()
        Dim rst As DAORecordset
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        glbSQL = "Select * from TipoAposentadoria order by cdTipoAposentadoria"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rst) Then
            Exit Sub
        End If
        ' Resets the array to the empty slot 0 before appending, so a reload never keeps stale
        ' rows.
        ReDim locArray(0)
        If Not rst.EOF Then
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            Do While Not rst.EOF
                ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                locArray(UBound6(locArray, 1)).campo1 = rst("cdTipoAposentadoria").Value
                locArray(UBound6(locArray, 1)).campo2 = rst("dsTipoAposentadoria").Value
                glbSQL = "Select * from SiprevTipoAposentadoriaTS  Where cdTipoAposentadoria = " & rst("cdTipoAposentadoria").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                    ' A failed query or a missing mapping row both leave the code blank, and Grava
                    ' later skips blank codes.
                    locArray(UBound6(locArray, 1)).campo3 = ""
                Else
                    If glbSnapShot.EOF Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    Else
                        ' Stored values 0 to 13 are shown as their own text. Any other value is
                        ' shown as "0", so saving without changes would rewrite it as 0.
                        Select Case glbSnapShot("cdCodigoBeneficioSiprev").Value
                            Case 0
                                locArray(UBound6(locArray, 1)).campo3 = "0"
                            Case 1
                                locArray(UBound6(locArray, 1)).campo3 = "1"
                            Case 2
                                locArray(UBound6(locArray, 1)).campo3 = "2"
                            Case 3
                                locArray(UBound6(locArray, 1)).campo3 = "3"
                            Case 4
                                locArray(UBound6(locArray, 1)).campo3 = "4"
                            Case 5
                                locArray(UBound6(locArray, 1)).campo3 = "5"
                            Case 6
                                locArray(UBound6(locArray, 1)).campo3 = "6"
                            Case 7
                                locArray(UBound6(locArray, 1)).campo3 = "7"
                            Case 8
                                locArray(UBound6(locArray, 1)).campo3 = "8"
                            Case 9
                                locArray(UBound6(locArray, 1)).campo3 = "9"
                            Case 10
                                locArray(UBound6(locArray, 1)).campo3 = "10"
                            Case 11
                                locArray(UBound6(locArray, 1)).campo3 = "11"
                            Case 12
                                locArray(UBound6(locArray, 1)).campo3 = "12"
                            Case 13
                                locArray(UBound6(locArray, 1)).campo3 = "13"
                            Case Else
                                locArray(UBound6(locArray, 1)).campo3 = "0"
                        End Select

                    End If
                End If
                glbSnapShot.Close()
                rst.MoveNext()
            Loop
            trgEstadoCivil.Clear()
            ' The row count equals the upper bound because slot 0 holds no type. For example,
            ' three types give an upper bound of 3 and 3 rows. When the table has no types, the
            ' grid is neither cleared nor refreshed.
            trgEstadoCivil.Rows = UBound6(locArray, 1)
            trgEstadoCivil.Refresh(0)
        End If
    End Sub

    Private Sub Limpa_form()

        Try
            ' leitura immediately sets both buttons again from the permission checks, so after
            ' this call they reflect permissions rather than staying disabled.
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            Call leitura()

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgEstadoCivil_Click() Handles trgEstadoCivil.Click
        Try
            ' Moves the cursor to the code column, the only column whose edits are kept, and
            ' enables Grava so the edit can be saved.
            trgEstadoCivil.ColumnIndex = 3
            sbbButtonBar.ButtonEnabled("Grava") = True

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Unbound grid callback: the grid asks for each cell's text, and the text is read from
    ''' locArray with Row used directly as the array index.
    ''' </summary>
    Private Sub trgEstadoCivil_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgEstadoCivil.Fetch
        Try
            Select Case col
                Case 1
                    ' The type code is trimmed for display, while the description and SIPREV code
                    ' are shown as stored.
                    Value = Trim(locArray(Row).campo1)
                Case 2
                    Value = locArray(Row).campo2
                Case 3
                    Value = locArray(Row).campo3
            End Select

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub trgEstadoCivil_Leave() Handles trgEstadoCivil.Leave
        Try
            ' When supTGLostFocus returns 1, supVoltaCampo is called on the grid.
            If supTGLostFocus(trgEstadoCivil) = 1 Then Call supVoltaCampo(trgEstadoCivil)

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Only column 3 changes reach locArray, and nothing is stored when supValidaCampo rejects the
    ''' edit. Cancel is never set here, so the grid itself does not block leaving the cell.
    ''' </summary>
    Private Sub trgEstadoCivil_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEstadoCivil.CellValidate
        Try
            If Not supValidaCampo(trgEstadoCivil) Then Exit Sub
            Select Case col
                Case 3
                    locArray(Row).campo3 = Value
            End Select
            ' Redraws the grid so the Fetch callback shows the value just stored.
            trgEstadoCivil.Refresh(0)

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#End Region
End Class
