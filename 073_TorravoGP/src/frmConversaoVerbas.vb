' Maps pay-item codes read from an import file to this system's codes, and keeps the
' base-of-calculation codes, using plain text files in the company's folder. On load the form
' reads the lines starting with "11" from the file whose path the data-conversion form keeps in
' its Tag. It overlays any mappings already saved in verbas.txt, then fills seven fixed bases and
' overrides them from bases.txt. Two grids show the in-memory arrays through their Fetch events
' and write edits back through CellValidate, which checks each code with Procuraverba. Saving
' rewrites both text files in the fixed-width layout the load reads, so the two must change
' together.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Public Class frmConversaoVerbas
    Inherits Torravo.GP.frmBase
    ''' <summary>
    ''' Holds the path of the file being read: first the import file, then verbas.txt, then
    ''' bases.txt. The error handler of Form_Load shows it in its "not found" message.
    ''' </summary>
    Dim locArquivotxt
    ''' <summary>
    ''' One entry per imported pay item. Entries start at index 1, and slot 0 stays empty, so UBound
    ''' gives the row count. The fields are campo1 (original code), campo2 (description), campo3
    ''' (new code), campo4 (new code's description) and campo5 (category character).
    ''' </summary>
    Dim LocTabelaVerbas() As typQualquer
    ''' <summary>
    ''' Starts with seven named bases at indexes 1 to 7: campo1 is the name, campo2 the code and
    ''' campo3 the code's description. Slot 0 is unused, as in the pay-item table.
    ''' </summary>
    Dim locTabelaBases() As typQualquer
    ''' <summary>
    ''' Loop counter shared by Form_Load, the save routine and both CellValidate handlers. Each of
    ''' them resets it before use.
    ''' </summary>
    Dim locContador As Int16
    ''' <summary>
    ''' Company folder ending in a backslash, built in Form_Load; both verbas.txt and bases.txt are
    ''' read from and written to it.
    ''' </summary>
    Dim LocPathDataBase As String
    Private Sub cmdB_click()
        On Error GoTo Trata_Erro

        ' Moves to the second tab, index 1, of picTabs.
        ModRotinasForms.TrocaTab(Me.picTabs, 1)
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        On Error GoTo Trata_Erro

        ' Turns off the save button while the form is being unloaded.
        sbbButtonBar.ButtonEnabled("Grava") = False
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub


    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo Trata_Erro

        ' 11 is the hourglass cursor. Both exits reset it to 0.
        Screen6.MousePointer = 11

        'Abre Arquivos Bases e Verbas
        FileOpen6(1, LocPathDataBase & "verbas.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' Writes one fixed-width line per row: columns 1-4 are the original code, 5-29 the
        ' description padded to 25, 30-33 the new code and 34 the category. For example, code 12,
        ' "Salario", new code "105" and category "P" give "0012Salario" plus 18 spaces, then
        ' "0105P". Form_Load reads the new code back from column 30.
        For locContador = 1 To UBound6(LocTabelaVerbas, 1)
            ' Val turns a blank new code into 0, so an unmapped item is written as "0000".
            ' Converte_TextoC keeps the description to 25 characters, so the Space count does not
            ' go below zero.
            FilePrintLine6(1, Format6(LocTabelaVerbas(locContador).campo1, "0000", 0, 0) & LocTabelaVerbas(locContador).campo2 & Space(25 - Len6(LocTabelaVerbas(locContador).campo2)) & Format6(Val(LocTabelaVerbas(locContador).campo3), "0000", 0, 0) & LocTabelaVerbas(locContador).campo5)
        Next locContador

        FileClose6(1)

        ' The bases file uses a 20-character padded name followed by a 4-digit code in columns
        ' 21-24, matching the Mid offsets in Form_Load.
        FileOpen6(1, LocPathDataBase & "bases.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        For locContador = 1 To UBound6(locTabelaBases, 1)
            FilePrintLine6(1, locTabelaBases(locContador).campo1 & Space(20 - Len6(locTabelaBases(locContador).campo1)) & Format6(locTabelaBases(locContador).campo2, "0000", 0, 0))
        Next locContador

        'Fecha arquivos abertos
        FileClose6(1)

        Screen6.MousePointer = 0
        Exit Sub
Trata_Erro:
        ' The file is closed before the error is handled. When supVerificaErro returns 1 the
        ' failing statement is run again; any other result abandons the save.
        FileClose6(1)
        Screen6.MousePointer = 0

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case Else
                Exit Sub
        End Select
    End Sub
    ''' <summary>
    ''' Empties both tables and grids, then returns to the first tab.
    ''' </summary>
    Private Sub zzzLimpaForm()

        'Aqui limpar todos os campo do form
        LimpaCampos()
        ModRotinasForms.TrocaTab(Me.picTabs, 0)

    End Sub
    ''' <summary>
    ''' Cleans a raw description. It trims the text, turns "|" into a space, swaps the listed
    ''' character codes for accented Portuguese letters, and then title-cases the words.
    ''' </summary>
    Private Function Converte_TextoC(ByVal Ptexto As String) As String

        Dim PLinha As String
        Dim PIdx As Int16
        Dim vLetra, vResultado As String
        ' Works as a flag: -1 means the next letter starts a word and is uppercased, 0 means it is
        ' lowercased.
        Dim vbPrimeiraLetra As Short

        PLinha = VB.Trim(Ptexto)

        vResultado = ""
        vLetra = ""
        vbPrimeiraLetra = -1

        For PIdx = 1 To Len6(PLinha)

            vLetra = Mid(PLinha, PIdx, 1)

            If vLetra = "|" Then
                vLetra = " "
            End If

            ' The listed numeric codes are replaced by the accented letters shown; every other
            ' character passes through unchanged.
            Select Case Asc(vLetra)

                Case 128 : vLetra = "Ç"
                Case 135 : vLetra = "ç"

                Case 181 : vLetra = "Á"
                Case 144 : vLetra = "É"
                Case 214 : vLetra = "Í"
                Case 224 : vLetra = "Ó"
                Case 233 : vLetra = "Ú"

                Case 183 : vLetra = "À"
                Case 212 : vLetra = "È"
                Case 222 : vLetra = "Ì"
                Case 227 : vLetra = "Ò"
                Case 235 : vLetra = "Ù"

                Case 160 : vLetra = "á"
                Case 130 : vLetra = "é"
                Case 161 : vLetra = "í"
                Case 162 : vLetra = "ó"
                Case 163 : vLetra = "ú"

                Case 133 : vLetra = "à"
                Case 138 : vLetra = "è"
                Case 141 : vLetra = "ì"
                Case 149 : vLetra = "ò"
                Case 151 : vLetra = "ù"

                Case 131 : vLetra = "Â"
                Case 136 : vLetra = "Ê"
                Case 140 : vLetra = "Î"
                Case 147 : vLetra = "Ô"
                Case 150 : vLetra = "Û"

                Case 182 : vLetra = "â"
                Case 210 : vLetra = "ê"
                Case 215 : vLetra = "î"
                Case 226 : vLetra = "ô"
                Case 234 : vLetra = "û"

                Case 142 : vLetra = "Ä"
                Case 211 : vLetra = "Ë"
                Case 216 : vLetra = "Ï"
                Case 153 : vLetra = "Ö"
                Case 154 : vLetra = "Ü"

                Case 132 : vLetra = "ä"
                Case 137 : vLetra = "ë"
                Case 139 : vLetra = "ï"
                Case 148 : vLetra = "ö"
                Case 129 : vLetra = "ü"

                Case 198 : vLetra = "ã"
                Case 199 : vLetra = "Ã"
                Case 228 : vLetra = "õ"
                Case 229 : vLetra = "Õ"

                Case 39 : vLetra = "'"

            End Select


            ' A space, period or slash starts a new word. For example, "FOLHA DE PAGTO/ABONO"
            ' becomes "Folha De Pagto/Abono". The check runs after the "|" replacement, so "|"
            ' also splits words.
            If vLetra = " " Or vLetra = "." Or vLetra = "/" Then
                vbPrimeiraLetra = -1
            Else
                If vbPrimeiraLetra Then
                    vLetra = UCase(vLetra)
                Else
                    vLetra = LCase(vLetra)
                End If
                vbPrimeiraLetra = 0
            End If

            vResultado = vResultado & vLetra
        Next

        ' A blank or empty input returns a single space, never an empty string.
        If vResultado <> "" Then
            Converte_TextoC = vResultado
        Else
            Converte_TextoC = " "
        End If

    End Function
    Private Sub Form_Load()
        Dim locLinha

        ' Puts the form at a fixed position, then applies the shared default properties.
        Me.Top = 1000
        Me.Left = 25

        'Parâmetro para testes de carga
        modGPLIB.ajustaPropriedadesPadrao(Me)

        Me.picVerbas.BorderStyle = 0
        Me.picBases.BorderStyle = 0

        ' Adds a backslash only when the configured path lacks one, then adds the company code
        ' padded to four digits. For example, "C:\Dados" and company 7 give "C:\Dados\0007\".
        LocPathDataBase = glbPathDatabase & If(VB.Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000", 0, 0) & "\"

#If cCargaTeste = 0 Then
        ModRotinasForms.TrocaTab(Me.picTabs, 0)
#End If

        ' Puts a lookup button on the new-code column of each grid: column 4 for pay items and
        ' column 2 for bases.
        Me.trgConversaoVerbas.ColumnButton(4) = True
        Me.trgConversaoBases.ColumnButton(2) = True
        Screen6.MousePointer = 11

        ReDim LocTabelaVerbas(0)

        ' The source file path is passed in through the Tag of the data-conversion form.
        locArquivotxt = ConverteForms.frmConversaoDados.Tag

        'Carrega Verbas
        On Error GoTo Trata_Erro
        FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        Do While Not EOF6(1)
            locLinha = FileLineInput6(1)
            ' Only lines beginning with "11" become pay items. Columns 3-6 give the code, 16-40
            ' the description and 52 the category, and a blank category is stored as a single
            ' space.
            If Mid(locLinha, 1, 2) = "11" Then
                ' Grows the array by one and fills the new last slot, which keeps index 0 empty.
                ReDim Preserve LocTabelaVerbas(UBound6(LocTabelaVerbas, 1) + 1)
                LocTabelaVerbas(UBound6(LocTabelaVerbas, 1)).campo1 = Format6(Mid(locLinha, 3, 4), "0000", 0, 0)
                LocTabelaVerbas(UBound6(LocTabelaVerbas, 1)).campo2 = Converte_TextoC(Mid(locLinha, 16, 25))
                LocTabelaVerbas(UBound6(LocTabelaVerbas, 1)).campo5 = If(Trim(Mid(locLinha, 52, 1)) = "", " ", Mid(locLinha, 52, 1))
            End If
        Loop

        'Procura Verbas Existentes
        locArquivotxt = LocPathDataBase & "verbas.txt"
        FileClose6(1)

        ' The file of earlier mappings is optional. Error 53 (file not found) or an empty file
        ' skips the merge, and any other open error goes to the general handler.
        On Error Resume Next
        FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number = 53 Or FileLen(LocPathDataBase & "verbas.txt") = 0 Then
            FileClose6(1)
        Else
            If Err.Number = 0 Then
                Do While Not EOF6(1)
                    locLinha = FileLineInput6(1)
                    For locContador = 1 To UBound6(LocTabelaVerbas, 1)
                        ' Both sides are formatted with "000", which compares the codes as
                        ' numbers. For example, "12" in the table matches "0012" in the file.
                        If Format6(LocTabelaVerbas(locContador).campo1, "000", 0, 0) = Format6(Mid(locLinha, 1, 4), "000", 0, 0) Then
                            ' The "####" format drops leading zeros, so "0105" shows as "105" and
                            ' "0000" shows as blank. campo4 gets the description of that code.
                            LocTabelaVerbas(locContador).campo3 = Format6(Mid(locLinha, 30, 4), "####", 0, 0)
                            LocTabelaVerbas(locContador).campo4 = Procuraverba(Format6(Mid(locLinha, 30, 4), "0000", 0, 0), "")
                        End If
                    Next locContador
                Loop
            Else
                GoTo Trata_Erro
            End If
        End If

        ' The grid pulls its cells through the Fetch event. Its row count equals UBound because
        ' rows are numbered from 1.
        Me.trgConversaoVerbas.Rows = UBound6(LocTabelaVerbas, 1)
        Me.trgConversaoVerbas.Refresh(0)

        FileClose6(1)

        ' Default bases. bases.txt, if present, overwrites them in file order from row 1.
        ReDim locTabelaBases(7)

        locTabelaBases(1).campo1 = "IAPAS"
        locTabelaBases(2).campo1 = "IAPAS Férias"
        locTabelaBases(3).campo1 = "FGTS"
        locTabelaBases(4).campo1 = "IRRF"
        locTabelaBases(5).campo1 = "IR Férias"
        locTabelaBases(6).campo1 = "IR 13º Salário"
        locTabelaBases(7).campo1 = "FGTS 13º"

        locTabelaBases(1).campo2 = "1110"
        locTabelaBases(2).campo2 = "1160"
        locTabelaBases(3).campo2 = "1117"
        locTabelaBases(4).campo2 = "1114"
        locTabelaBases(5).campo2 = "1115"
        locTabelaBases(6).campo2 = "1116"
        locTabelaBases(7).campo2 = "1118"

        'Carrega Bases
        On Error GoTo Conclui_Bases

        locArquivotxt = LocPathDataBase & "bases.txt"

        FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        locContador = 1

        Do While Not EOF6(1)
            locLinha = FileLineInput6(1)
            locTabelaBases(locContador).campo1 = Mid(locLinha, 1, 20)
            locTabelaBases(locContador).campo2 = Format6(Mid(locLinha, 21, 4), "####", 0, 0)
            locTabelaBases(locContador).campo3 = Procuraverba(Format6(Mid(locLinha, 21, 4), "0000", 0, 0), "")
            locContador += 1
        Loop

        FileClose6(1)

Conclui_Bases:
        Me.trgConversaoBases.Rows = UBound6(locTabelaBases, 1)
        Me.trgConversaoBases.Refresh(0)

        Screen6.MousePointer = 0

        FileClose6(1)
        Exit Sub
Trata_Erro:
        Screen6.MousePointer = 0
        FileClose6(1)

        ' Error 53 here comes from the import file, which is the only open that reaches this
        ' handler with that code. The user is told which path failed and the form is cleared.
        If Err.Number = 53 Then
            supSMsgBox("Arquivo não encontrado " & locArquivotxt, 16)
            zzzLimpaForm()
        Else
            ' Result 1 retries the statement, result 2 falls through to clear the form, and
            ' anything else leaves the form as it is.
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                Case Else
                    Exit Sub
            End Select
            zzzLimpaForm()
        End If
    End Sub
    ''' <summary>
    ''' Sets each table back to only the unused slot 0, empties both grids and disables saving.
    ''' </summary>
    Private Sub LimpaCampos()

        ReDim LocTabelaVerbas(0)
        Me.trgConversaoVerbas.Rows = 0
        Me.trgConversaoVerbas.Refresh(0)

        ReDim locTabelaBases(0)
        Me.trgConversaoBases.Rows = 0
        Me.trgConversaoBases.Refresh(0)
        sbbButtonBar.ButtonEnabled("Grava") = False
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        On Error GoTo Trata_Erro

        zzzLimpaForm()

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
#Region "Grid Bases de Cálculo"
    ''' <summary>
    ''' Each grid event passes the grid to a shared routine with the same kind of name; these
    ''' handlers only add error handling.
    ''' </summary>
    Private Sub trgConversaoBases_CellChange() Handles trgConversaoBases.CellChange

        On Error GoTo Trata_Erro
        supTGCellChange(trgConversaoBases)

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Opens the pay-item lookup. When something is chosen, it is put into the current cell, and a
    ''' TAB is sent to move on, which starts the cell validation. The shared selection variable is
    ''' then reset.
    ''' </summary>
    Private Sub trgConversaoBases_ButtonClick() Handles trgConversaoBases.ButtonClick

        On Error GoTo Trata_Erro

        ConsultaTabela("Verba", "")

        If glbItemSelect <> "" Then
            supTGItemSelect(Me.trgConversaoBases)
            SendKeys("{TAB}", False)
            glbItemSelect = Null6
        End If

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    Private Sub trgConversaoBases_ColumnChange() Handles trgConversaoBases.ColumnChange

        On Error GoTo Trata_Erro

        With Me.trgConversaoBases
            ' Column 3 shows the looked-up description, so the cursor is sent back to the code
            ' column.
            If .ColumnIndex = 3 Then
                .ColumnIndex = 2
            End If
        End With

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Supplies cell text on demand from the bases table: column 1 is the name, 2 the code and 3
    ''' the description.
    ''' </summary>
    Private Sub trgConversaoBases_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgConversaoBases.Fetch

        On Error GoTo Trata_Erro

        Select Case Col
            Case 1
                Value = locTabelaBases(Row).campo1
            Case 2
                Value = locTabelaBases(Row).campo2
            Case 3
                Value = locTabelaBases(Row).campo3
        End Select


        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    Private Sub trgConversaoBases_Enter() Handles trgConversaoBases.Enter


    End Sub
    Private Sub trgConversaoBases_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgConversaoBases.KeyDown

        On Error GoTo Trata_Erro

        Select Case supTGKeyDown(Me.trgConversaoBases, KeyCode, Shift)
            ' supTGKeyDown returns a code for the key. 800 and 900 are described in their
            ' comments, and 1200 opens the same lookup as the cell button.
            Case 800 'Se é SHIFT+TAB, volta de uma SSTAB para cima
                supVoltaCampoComSSTab(Me.picTabs, Me.trgConversaoBases, 1)
            Case 900 'Se ESC, volta um grid
                supVoltaCampo(Me.sbbButtonBar)
            Case 1200
                trgConversaoBases_ButtonClick()
        End Select


        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    Private Sub trgConversaoBases_KeyPress(ByRef KeyAscii As Short) Handles trgConversaoBases.KeyPress

        On Error GoTo Trata_Erro

        supTGKeyPress(trgConversaoBases, KeyAscii)
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    Private Sub trgConversaoBases_Leave() Handles trgConversaoBases.Leave

        On Error GoTo Trata_Erro

        ' A result of 1 from the shared lost-focus routine moves the focus back up to tab 1.
        If supTGLostFocus(Me.trgConversaoBases) = 1 Then
            ' Se for TAB, volta uma SSTAB para cima
            supVoltaCampoComSSTab(Me.picTabs, Me.trgConversaoBases, 1)
        End If

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    Private Sub trgConversaoBases_RowChange() Handles trgConversaoBases.RowChange

        On Error GoTo Trata_Erro

        supTGRowChange(Me.trgConversaoBases)
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    Private Sub trgConversaoBases_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgConversaoBases.CellValidate

        On Error GoTo Trata_Erro

        ' Only column 2, the base's code, is checked and stored; other columns are ignored.
        If supValidaCampo(Me.trgConversaoBases) = False Then
            Exit Sub
        End If

        Select Case Col

            Case 2
                If Value <> "" Then

                    ' Procuraverba returns an empty string for an unknown code. In that case the
                    ' edit is rejected and the cursor stays on the row.
                    locTabelaBases(Row).campo3 = Procuraverba(Value, "")

                    If locTabelaBases(Row).campo3 = "" Then
                        supSMsgBox("M1002 - Verba não cadastrada!", 48)
                        Cancel = True
                        Me.trgConversaoBases.RowIndex = Row
                        Exit Sub
                    End If

                    'Verifica se a Verba já foi usada
                    For locContador = 1 To UBound6(locTabelaBases, 1)
                        If locTabelaBases(locContador).campo2 = Value And locContador <> Row Then
                            supSMsgBox("M1002 - Verba já cadastrada!", 48)
                            Cancel = True
                            Me.trgConversaoBases.RowIndex = Row
                            Exit Sub
                        End If
                    Next locContador
                Else
                    ' Clearing the code also clears its description.
                    locTabelaBases(Row).campo3 = ""
                End If

                'Seta o valor digitado no grid
                locTabelaBases(Row).campo2 = Value
                Me.trgConversaoBases.Refresh(0)

        End Select

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
#End Region
#Region "Grid Verbas"
    Private Sub trgConversaoVerbas_CellChange() Handles trgConversaoVerbas.CellChange

        On Error GoTo Trata_Erro

        supTGCellChange(Me.trgConversaoVerbas)
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Same lookup flow as the bases grid. The TAB it sends starts validation of the chosen code.
    ''' </summary>
    Private Sub trgConversaoVerbas_ButtonClick() Handles trgConversaoVerbas.ButtonClick

        On Error GoTo Trata_Erro

        ConsultaTabela("Verba", "")

        If glbItemSelect <> "" Then
            supTGItemSelect(Me.trgConversaoVerbas)
            SendKeys("{TAB}", False)
            glbItemSelect = Null6
        End If

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    Private Sub trgConversaoVerbas_ColumnChange() Handles trgConversaoVerbas.ColumnChange

        On Error GoTo Trata_Erro

        With Me.trgConversaoVerbas

            ' Column 5 is the looked-up description and cannot be edited, so the cursor goes back
            ' to column 4.
            If .ColumnIndex = 5 Then
                .ColumnIndex = 4
            End If

        End With

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Grid column 3 shows the category (campo5), and columns 4 and 5 show the new code (campo3)
    ''' and its description (campo4). The grid order differs from the field numbering.
    ''' </summary>
    Private Sub trgConversaoVerbas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgConversaoVerbas.Fetch

        On Error GoTo Trata_Erro

        Select Case Col
            Case 1
                Value = LocTabelaVerbas(Row).campo1
            Case 2
                Value = LocTabelaVerbas(Row).campo2
            Case 3
                Value = LocTabelaVerbas(Row).campo5
            Case 4
                Value = LocTabelaVerbas(Row).campo3
            Case 5
                Value = LocTabelaVerbas(Row).campo4
        End Select


        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    Private Sub trgConversaoVerbas_Enter() Handles trgConversaoVerbas.Enter

        On Error GoTo Trata_Erro

        supTGGotFocus(Me.trgConversaoVerbas)

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    Private Sub trgConversaoVerbas_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgConversaoVerbas.KeyDown
        On Error GoTo Trata_Erro

        Select Case supTGKeyDown(Me.trgConversaoVerbas, KeyCode, Shift)
            Case 800 'Se é SHIFT+TAB, volta de uma SSTAB para cima
                ' Unlike the bases grid, this grid returns focus to tab 0.
                supVoltaCampoComSSTab(Me.picTabs, Me.trgConversaoVerbas, 0)
            Case 900 'Se ESC, volta um grid
                supVoltaCampo(Me.sbbButtonBar)
            Case 1200
                trgConversaoVerbas_ButtonClick()
        End Select


        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    Private Sub trgConversaoVerbas_KeyPress(ByRef KeyAscii As Short) Handles trgConversaoVerbas.KeyPress

        On Error GoTo Trata_Erro

        supTGKeyPress(trgConversaoVerbas, KeyAscii)
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    Private Sub trgConversaoVerbas_Leave() Handles trgConversaoVerbas.Leave

        On Error GoTo Trata_Erro

        If supTGLostFocus(Me.trgConversaoVerbas) = 1 Then
            ' Se for TAB, volta uma SSTAB para cima
            supVoltaCampoComSSTab(Me.picTabs, Me.trgConversaoVerbas, 0)
        End If

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    Private Sub trgConversaoVerbas_RowChange() Handles trgConversaoVerbas.RowChange

        On Error GoTo Trata_Erro

        supTGRowChange(Me.trgConversaoVerbas)
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Only column 4, the new code, is checked. The value is stored even when the category check
    ''' below only warns.
    ''' </summary>
    Private Sub trgConversaoVerbas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgConversaoVerbas.CellValidate

        On Error GoTo Trata_Erro

        If supValidaCampo(Me.trgConversaoVerbas) = False Then
            Exit Sub
        End If

        Select Case Col

            Case 4 'Verba Nova
                If Value <> "" Then

                    LocTabelaVerbas(Row).campo4 = Procuraverba(Value, "")

                    If LocTabelaVerbas(Row).campo4 = "" Then
                        supSMsgBox("M1002 - Verba não cadastrada!", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Also overwrites glbItemSelect, the shared selection variable. A code found
                    ' in that permitted-conversion list skips the range rule that follows.
                    glbItemSelect = BuscaDescricao("VerbasFormadorasPermitidasConversao", CStr(Val(Value)), "cdVerba", "cdVerba", "")
                    If Val(Value) <> Val(glbItemSelect) Then
                        ' Outside the list, codes must be at most 999 or between 4000 and 5999.
                        ' For example, 250 and 4500 pass, while 1500 and 6000 are rejected.
                        If Val(Value) > 999 And Not (Val(Value) >= 4000 And Val(Value) <= 5999) Then
                            supSMsgBox("M1002 - Somente código de Verba menor que 1000 e entre 4000 e 5999!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    'Verifica se categoria da verba é diferent
                    If Trim(LocTabelaVerbas(Row).campo5) <> "" Then
                        If LocTabelaVerbas(Row).campo5 <> Procuraverba(Value, "C") Then
                            supSMsgBox("M1002 - Categoria da Verba nova => " & Procuraverba(Value, "C"), 48)
                        End If
                    End If

                Else
                    ' Clearing the new code clears its description. The item is then saved as
                    ' "0000".
                    LocTabelaVerbas(Row).campo4 = ""
                End If

                'Seta o valor digitado no grid
                LocTabelaVerbas(Row).campo3 = Value
                Me.trgConversaoVerbas.Refresh(0)

        End Select


        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
#End Region
    ''' <summary>
    ''' Returns 0 when PVerba is 3117 or equals any of the codes that funVerbaPersonalizada gives
    ''' for "P" with 123, 159, 120, 121, 122 or 3; otherwise it returns -1. The checks run in that
    ''' order and stop at the first match.
    ''' </summary>
    Private Function VerificaVerbasPersonalizadas(ByVal PVerba As Int16) As Int16

        Dim funcao As Int16 = -1

        If funVerbaPersonalizada("P", 123, "V") = PVerba Then
            funcao = 0
        Else
            If funVerbaPersonalizada("P", 159, "V") = PVerba Then
                funcao = 0
            Else
                If PVerba = 3117 Then
                    funcao = 0
                Else
                    If funVerbaPersonalizada("P", 120, "V") = PVerba Then
                        funcao = 0
                    Else
                        If funVerbaPersonalizada("P", 121, "V") = PVerba Then
                            funcao = 0
                        Else
                            If funVerbaPersonalizada("P", 122, "V") = PVerba Then
                                funcao = 0
                            Else
                                If funVerbaPersonalizada("P", 3, "V") = PVerba Then
                                    funcao = 0
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        Return funcao

    End Function

    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing

        On Error GoTo Trata_Erro

        ' Cancels the tab change when the shared validation of the current tab fails.
        If Not ModRotinasForms.ValidaTab(Me, Me.picTabs) Then

            Cancel = True

        End If
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

End Class
