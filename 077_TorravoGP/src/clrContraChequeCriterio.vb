' Maintains the list of criteria used to build paycheck passwords. Each grid row pairs a field
' code from CampoBaseDadosGerador with a sequence, a start position and a byte count. Rows are
' held in locTabelaCampo: the grid pulls cell text through tgrnrCampo_Fetch and CellValidate
' writes edits back. Leitura reloads the rows from SenhaContraChequeCriterio and sets the button
' states. Grava replaces every stored criterion inside one transaction, and Exclui deletes them
' all. Both are refused while SenhaContraCheque holds rows, and Grava is also refused when the
' criteria add up to more than 50 bytes.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN

Public Class clrContraChequeCriterio
    Inherits SUControlador
    ' controle automático

    Private dadosSelecaoFuncionario As New Seleciona

    ' controle de sistema
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' Field size from the last BuscaQtdeBytes call made by CellValidate for column 1; the local of
    ''' the same name inside BuscaQtdeBytes shadows it.
    ''' </summary>
    Dim locQtdeBytes As Short

    ''' <summary>
    ''' Criteria rows read by Leitura in cdSequencia order.
    ''' </summary>
    Dim snpInstalacaoCriterioCC As DAORecordset
    Dim snpWk As DAORecordset

    Dim locTabItens() As String
    ''' <summary>
    ''' Backing store for the grid. Index 0 is an unused placeholder, so element n is grid row n.
    ''' campo1 holds the field code, campo2 its description, campo3 the sequence, campo4 the start,
    ''' campo5 the byte count and campo6 the field name.
    ''' </summary>
    Dim locTabelaCampo() As typQualquer


    ''' <summary>
    ''' Set from glbItemSelect on the first paint.
    ''' </summary>
    Dim locModulo As String = ""

    ''' <summary>
    ''' Total bytes summed by possuiTamanhoSuperior50; Limpa_form resets it to 0.
    ''' </summary>
    Dim locTamanhoCriterio As Short

   ''' <summary>
   ''' Class-level loop index shared by possuiTamanhoSuperior50, sbbButtonBar_Grava and
   ''' CellValidate. Grava writes it out as cdSequencia.
   ''' </summary>
   Dim x As Short

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Returns the nrTamanho of a field. Code "13" always yields 11 whatever the table says. The
    ''' result is 0 when the field has no row or the query does not succeed, because the local
    ''' starts at 0. Val keeps the SQL numeric: "abc" becomes 0.
    ''' </summary>
    Public Function BuscaQtdeBytes(ByVal cdCampo As String) As Short
        Dim locQtdeBytes As Short

        glbSQL = "SELECT nrTamanho FROM CampoBaseDadosGerador"
        glbSQL = glbSQL & " Where cdCampo = " & Val(cdCampo)
        ' The block runs only when the query call succeeds; otherwise the function falls through
        ' and returns 0.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpWork)) = 0 Then
            If Not snpWork.EOF Then

                If cdCampo = "13" Then
                    locQtdeBytes = 11
                Else
                    locQtdeBytes = snpWork("nrTamanho").Value
                End If

            Else
                locQtdeBytes = 0
            End If
        End If

        Return locQtdeBytes
    End Function
    ''' <summary>
    ''' Turns HTML numeric entities back into characters using two pairs of tables. Accent codes are
    ''' three digits stored four characters apart ("193;"). Special codes are two digits stored
    ''' three characters apart ("64;"). The accent table is searched first. Each Replace swaps every
    ''' copy of the same entity, so one pass can remove several.
    ''' </summary>
    Private Function ConverteUnicode(parString) As Object

        Dim locContador

        Dim locTamanhoString
        Dim locPosicaoCaractere

        Dim locHTML

        Dim locVariavelA
        Dim locVariavelC

        Dim locXString
        Dim locTodosAcentosChar
        Dim locTodosEspeciaisChar

        Dim locTodosAcentosCod
        Dim locTodosEspeciaisCod

        locTamanhoString = Len6(parString)
        ' Counts "&#" occurrences, because each one swapped for a single space shortens the string
        ' by 1. For example, "a&#193;b&#64;" has length 13, becomes 11, so the loop runs at most 2
        ' times.
        locTamanhoString = locTamanhoString - Len6(Replace(parString, "&#", " "))

        locXString = parString
        locTodosAcentosChar = "ÀÁÂÃÄÅàáâãäåÇçÈÉÊËèéêëìíîïÌÍÎÏÑñòóôõöÒÓÔÕÖ×÷ØøÙÚÛÜùúûü{|}~´"
        locTodosEspeciaisChar = ":;=><?_^]\[`@!#$%'()*+,-./"

        locTodosAcentosCod = "192;193;194;195;196;197;224;225;226;227;228;229;199;231;200;201;202;203;232;233;234;235;236;237;238;239;204;205;206;207;209;241;242;243;244;245;246;210;211;212;213;214;215;247;216;248;217;218;219;220;249;250;251;252;123;124;125;126;180;"
        locTodosEspeciaisCod = "58;59;61;62;60;63;95;94;93;92;91;96;64;33;35;36;37;39;40;41;42;43;44;45;46;47;"

        ' &quot; has no numeric code in the tables, so it is replaced on its own before the loop.
        locXString = Replace(parString, "&quot;", """")

        'repeti K vezes
        For locContador = 1 To locTamanhoString

            locPosicaoCaractere = InStr(1, locXString, "&#", vbTextCompare)

            'se nao achou mais nada
            If locPosicaoCaractere = 0 Then
                Exit For
            End If

            ' Takes the three characters after "&#". For a two-digit entity this includes the ";",
            ' which is why the special code table keeps the semicolon in each entry.
            locHTML = Mid(locXString, locPosicaoCaractere + 2, 3)

            locVariavelA = InStr(1, locTodosAcentosCod, locHTML, vbBinaryCompare)

            'nao tem acento faz
            If locVariavelA = 0 Then

                locVariavelA = InStr(1, locTodosEspeciaisCod, locHTML, vbBinaryCompare)

                'se > 4
                If locVariavelA <= 4 Then
                    locVariavelC = 1
                Else
                    ' Rounding the match position up to a whole entry gives the character index.
                    ' For "&#64;", "64;" is found at 37, and 37 / 3 = 12.33 rounds to 13, giving
                    ' "@".
                    locVariavelC = locVariavelA / 3
                    locVariavelC = locVariavelC

                    'trunca valor
                    If locVariavelC > Int(locVariavelC) Then
                        locVariavelC = Int(locVariavelC) + 1
                    End If
                End If

                locHTML = Mid(locTodosEspeciaisChar, locVariavelC, 1)

                ' Five characters, such as "&#64;", make up a two-digit entity.
                locXString = Replace(locXString, Mid(locXString, locPosicaoCaractere, 5), locHTML, 1, -1, 0)

            Else

                'se > 4
                If locVariavelA <= 4 Then
                    locVariavelC = 1
                Else
                    ' For "&#193;", "193" is found at 5, and 5 / 4 = 1.25 rounds to 2, giving "Á".
                    locVariavelC = locVariavelA / 4
                    locVariavelC = locVariavelC

                    'trunca valor
                    If locVariavelC > Int(locVariavelC) Then
                        locVariavelC = Int(locVariavelC) + 1
                    End If
                End If

                locHTML = Mid(locTodosAcentosChar, locVariavelC, 1)

                ' Six characters, such as "&#193;", make up a three-digit entity.
                locXString = Replace(locXString, Mid(locXString, locPosicaoCaractere, 6), locHTML, 1, -1, 0)

            End If

        Next

        ConverteUnicode = locXString

    End Function

    ''' <summary>
    ''' Drops every row down to the placeholder, empties the grid and zeroes the byte total. Leitura
    ''' then reloads from the database, so the buttons disabled here end up in the state that
    ''' Leitura sets.
    ''' </summary>
    Public Sub Limpa_form()
        Try

            ReDim locTabelaCampo(0)
            tgrnrCampo.Rows = 0
            locTamanhoCriterio = 0
            sbbButtonBar.Buttons("Grava").enabled = False
            sbbButtonBar.Buttons("Exclui").enabled = False

            Leitura()
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True and warns the user when SenhaContraCheque has any row. Grava, Exclui and
    ''' Leitura use it to block changes to the criteria. When the query fails, it returns False
    ''' without a message.
    ''' </summary>
    Public Function possuiRegistroSenhaContracheque() As Boolean


        glbSQL = "SELECT * FROM SenhaContraCheque"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpWork) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault

            Return False

        End If

        If Not snpWork.EOF Then
            supSMsgBox("Existe senha de contracheque cadastrada. Não será possível efetuar alterações na parametrização.", 48)
            snpWork.Close()
            Return True

        End If
        snpWork.Close()
        Return False

    End Function

    ''' <summary>
    ''' Passes only when a ContraChequeIntranetParametro row with inLogonIntranet = 0 exists and at
    ''' least one criterion is stored. On a query failure, Exit Function returns the default False.
    ''' </summary>
    Public Function validaParametros() As Boolean
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        glbSQL = "SELECT * FROM ContraChequeIntranetParametro where inLogonIntranet = 0"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpWork) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault

            Exit Function
        End If

        If snpWork.EOF Then
            supSMsgBox("Sistema não parametrizado para gerar senha à partir de critérios.", 48)
            snpWork.Close()
            Return False
        End If

        snpWork.Close()

        glbSQL = "SELECT * FROM SenhaContraChequeCriterio"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpWork) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault

            Exit Function
        End If


        If snpWork.EOF Then

            supSMsgBox("Critérios para geração da senha não cadastrados.", 48)
            snpWork.Close()
            Return False

        End If
        snpWork.Close()
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Return True
    End Function

    ''' <summary>
    ''' Sums (campo5 - campo4 + 1) over the rows where both values are filled, so campo5 is treated
    ''' as the last byte position. For example, start 3 and bytes 10 count 8; rows counting 8 and 45
    ''' make 53, which is over 50. In that case the user is warned, focus goes back to the grid and
    ''' the function returns True.
    ''' </summary>
    Public Function possuiTamanhoSuperior50() As Boolean

        possuiTamanhoSuperior50 = False

        locTamanhoCriterio = 0


        For x = 1 To UBound6(locTabelaCampo)

            If locTabelaCampo(x).campo5 <> "" And locTabelaCampo(x).campo4 <> "" Then

                locTamanhoCriterio += (Val(locTabelaCampo(x).campo5) - Val(locTabelaCampo(x).campo4)) + 1

            End If

        Next

        If locTamanhoCriterio > 50 Then
            possuiTamanhoSuperior50 = True
            supSMsgBox("Critério possui " & locTamanhoCriterio & " Bytes, não pode ser superior a 50 Bytes.", 48)
            supVoltaCampo(tgrnrCampo)
        End If


    End Function

    Sub sbbButtonBar_Exclui()

        ' The checks run in this order: permission, existing passwords, then a Yes/No confirmation
        ' where 36 asks a question with Yes and No and 6 means Yes.
        If Not supPermiteExclusao(Form, False, True) Then Exit Sub

        If possuiRegistroSenhaContracheque() Then Exit Sub

        If supFMsgBox("Confirma a exclusão dos Critérios?" & Chr(13) & "Atenção! Todas as senhas deverão ser geradas novamente.", 36, 0) <> 6 Then Exit Sub


        On Error GoTo ERROREXCLUI
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' If authorization is refused, control still goes through FinalizaExclui, which reloads
        ' the form.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            GoTo FinalizaExclui
        End If

        ' Deletes every criterion at once. On failure the transaction is rolled back and the grid
        ' is reloaded as stored.
        supBeginTrans()

        glbSQL = "DELETE * FROM SenhaContraChequeCriterio "
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
            supRollback()
            GoTo FinalizaExclui
        End If
        supCommitTrans()

FinalizaExclui:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Call Limpa_form()
        Exit Sub

' When supVerificaErro returns 1, Resume retries the failing statement; when it returns 2, the
' form is cleared. Any other result leaves the sub.
ERROREXCLUI:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Screen6.MousePointer = MousePointerConstants.vbDefault
        End Select
    End Sub
    Sub sbbButtonBar_Grava()

        If Not supPermiteGravacao(Form, False, True) Then Exit Sub

        If possuiRegistroSenhaContracheque() Then Exit Sub

        ' Also recomputes locTamanhoCriterio from the current rows before anything is written.
        If possuiTamanhoSuperior50() Then Exit Sub

        Screen6.MousePointer = MousePointerConstants.vbHourglass
        On Error GoTo ERROGRAVA

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If


        supBeginTrans()

        ' With only the placeholder present, nothing is deleted and an empty transaction is
        ' committed.
        If UBound6(locTabelaCampo) > 0 Then


            glbSQL = "DELETE FROM  SenhaContraChequeCriterio"


            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                supRollback()
                GoTo FinalizaGrava
            End If

            ' Rows without a field code are skipped. cdSequencia is written as the array index
            ' rather than campo3, so grid order sets the stored sequence. For example, if rows 1
            ' and 3 are filled and row 2 is blank, the stored sequences are 1 and 3.
            For x = 1 To UBound6(locTabelaCampo)
                If Trim(locTabelaCampo(x).campo1) <> "" Then
                    glbSQL = "INSERT INTO SenhaContraChequeCriterio ("
                    glbSQL = glbSQL & "cdSequencia,"
                    glbSQL = glbSQL & "cdCampo,"
                    glbSQL = glbSQL & "nrInicio,"
                    glbSQL = glbSQL & "nrBytes"
                    glbSQL = glbSQL & ") "
                    glbSQL = glbSQL & " VALUES ("

                    glbSQL = glbSQL & x & ", "
                    glbSQL = glbSQL & Val(locTabelaCampo(x).campo1) & ", "
                    glbSQL = glbSQL & Val(locTabelaCampo(x).campo4) & ", "
                    glbSQL = glbSQL & Val(locTabelaCampo(x).campo5)
                    glbSQL = glbSQL & ")"

                    ' A failed insert rolls back the earlier delete as well, so the table keeps
                    ' its previous criteria.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                        supRollback()
                        GoTo FinalizaGrava
                    End If
                End If

            Next
        End If

        supCommitTrans()

' Reached after a commit or a rollback. The grid is not reloaded here; only the buttons are
' disabled.
FinalizaGrava:
        Screen6.MousePointer = MousePointerConstants.vbDefault

        sbbButtonBar.Buttons("Grava").enabled = False
        sbbButtonBar.Buttons("Exclui").enabled = False
        Exit Sub

' Same outcome codes as in Exclui: 1 retries the failing statement and 2 clears the form.
ERROGRAVA:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select
    End Sub
    Sub sbbButtonBar_Limpa()
        Try

            sbbButtonBar.Buttons("Grava").enabled = False
            sbbButtonBar.Buttons("Exclui").enabled = False
            sbbButtonBar.Buttons("Limpa").enabled = True

            Limpa_form()

            ' After the reload, the cursor goes to the code column of the last row, which Leitura
            ' always leaves blank for entry.
            tgrnrCampo.ColumnIndex = 1

            supTGPosicionaUltimaLinha(tgrnrCampo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Removes the current grid row by shifting later elements up one place and shrinking the
    ''' array. For example, with rows 1 to 3 and row 2 selected, z is 3: element 3 is copied to 2
    ''' and the array is cut to 2. The loop bound uses the grid's Rows, which is kept equal to
    ''' UBound.
    ''' </summary>
    Private Sub excluilinha()
        Dim cont As Short
        Dim z As Short

        If tgrnrCampo.RowIndex <= 0 Then
            Exit Sub
        End If
        z = tgrnrCampo.RowIndex + 1
        'Exclui da matriz
        For cont = z To tgrnrCampo.Rows
            locTabelaCampo(cont - 1) = locTabelaCampo(cont)
        Next
        ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo) - 1)
        ' When only the placeholder is left, a blank row is added so the grid is never left
        ' without a row to type in.
        If UBound6(locTabelaCampo) = 0 Then
            Call IncluiNovaLinha()
            Exit Sub
        Else
            tgrnrCampo.Rows = UBound6(locTabelaCampo)
        End If
        tgrnrCampo.Refresh(0)
    End Sub

    ''' <summary>
    ''' When intranet logon is in use, the form warns the user, disables all buttons, empties the
    ''' grid and skips loading. Otherwise Leitura fills the grid.
    ''' </summary>
    Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Form)
            Screen6.MousePointer = MousePointerConstants.vbHourglass


            ' The help button on the code column raises tgrnrCampo_ButtonClick, which opens the
            ' field lookup.
            tgrnrCampo.Column(1).HelpButton = True

            If UtilizaLogonIntranet() Then

                supSMsgBox("O Contracheque Web está vinculado ao logon na intranet.", 48)

                sbbButtonBar.Buttons("Grava").enabled = False
                sbbButtonBar.Buttons("Exclui").enabled = False
                sbbButtonBar.Buttons("Limpa").enabled = False

                tgrnrCampo.Rows = 0
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            Leitura()

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the employee selection form without dismissed employees, showing cession, function and
    ''' a date range.
    ''' </summary>
    Private Sub cmdSeleciona_click()
        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"

            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Sub Form_Paint()
        Try

            If locPrimeiraVez = -1 Then
                locPrimeiraVez = 0
                locModulo = Trim(glbItemSelect)
                supLimpaForm(Form)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Appends an empty element and makes the grid row count match, so the new row shows blank
    ''' through Fetch.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo) + 1)
        tgrnrCampo.Rows = UBound6(locTabelaCampo)
    End Sub

    ''' <summary>
    ''' Rebuilds locTabelaCampo from the stored criteria in cdSequencia order, skipping rows whose
    ''' cdCampo is 0. A blank row is always appended at the end. When the query fails, the grid
    ''' stays empty and the buttons are left unchanged.
    ''' </summary>
    Private Sub Leitura()

        Dim incluiu As Boolean

        incluiu = False
        ReDim locTabelaCampo(0)
        tgrnrCampo.Rows = 0


        glbSQL = "SELECT * FROM SenhaContraChequeCriterio"
        glbSQL &= " ORDER BY cdSequencia "
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpInstalacaoCriterioCC) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not snpInstalacaoCriterioCC.EOF Then

            Do While Not snpInstalacaoCriterioCC.EOF

                If snpInstalacaoCriterioCC("cdCampo").Value <> 0 Then
                    ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo) + 1)

                    locTabelaCampo(UBound6(locTabelaCampo)).campo1 = snpInstalacaoCriterioCC("cdCampo").Value
                    locTabelaCampo(UBound6(locTabelaCampo)).campo2 = BuscaDescricao("CampoBaseDadosGerador", snpInstalacaoCriterioCC("cdCampo").Value, "cdCampo", "dsCampo", "")
                    locTabelaCampo(UBound6(locTabelaCampo)).campo3 = snpInstalacaoCriterioCC("cdSequencia").Value
                    locTabelaCampo(UBound6(locTabelaCampo)).campo4 = snpInstalacaoCriterioCC("nrInicio").Value
                    locTabelaCampo(UBound6(locTabelaCampo)).campo5 = snpInstalacaoCriterioCC("nrBytes").Value

                    tgrnrCampo.Rows = UBound6(locTabelaCampo)
                    tgrnrCampo.RowIndex = UBound6(locTabelaCampo)
                End If
                snpInstalacaoCriterioCC.MoveNext()

            Loop
            tgrnrCampo.Refresh(0)

            Call IncluiNovaLinha()
            supTGPosicionaUltimaLinha(tgrnrCampo)
            ' Marks that stored criteria exist; only then can Exclui be enabled below.
            incluiu = True
        Else

            tgrnrCampo.Refresh(0)

            Call IncluiNovaLinha()
            supTGPosicionaUltimaLinha(tgrnrCampo)
        End If

        snpInstalacaoCriterioCC.Close()


        ' When passwords exist, only Limpa stays enabled. Otherwise Grava follows the save
        ' permission and Exclui follows the delete permission.
        If possuiRegistroSenhaContracheque() Then
            sbbButtonBar.Buttons("Limpa").enabled = True
            sbbButtonBar.Buttons("Grava").enabled = False
            sbbButtonBar.Buttons("Exclui").enabled = False
        Else
            sbbButtonBar.Buttons("Limpa").enabled = True
            sbbButtonBar.Buttons("Grava").enabled = supPermiteGravacao(Form, False, False)

            If incluiu Then
                sbbButtonBar.Buttons("Exclui").enabled = supPermiteExclusao(Form, False, False)
            End If
        End If


        ' The grid is made read-only when intranet logon is in use.
        If UtilizaLogonIntranet() Then
            tgrnrCampo.Enabled = False
        End If

    End Sub

    Sub tgrnrCampo_CellChange()
        Try
            supTGCellChange(tgrnrCampo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub tgrnrCampo_Click()
        Try
            'ESSA ROTINA TEM O OBJETIVO DE SELECIONAR DETERMINADO CAMPO DA GRADE,
            'QUANDO ESTE CAMPO ESTIVER VAZIO
            If tgrnrCampo.ColumnIndex = 5 And locTabelaCampo(tgrnrCampo.RowIndex).campo5 = "" Then
                tgrnrCampo.ColumnIndex = 1
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the global parameters that supConsultaTabela reads, limited to fields of the table
    ''' 'Pessoa'. Those parameters are the title, column widths, table, display fields, headers and
    ''' the returned column.
    ''' </summary>
    Sub tgrnrCampo_ButtonClick()
        Try
            If tgrnrCampo.ColumnIndex = 1 Then
                Screen6.MousePointer = MousePointerConstants.vbHourglass
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Campo"
                glbTamanhoColunas = "7 30 20 10 10"
                glbNomeTabela = "CampoBaseDadosGerador"
                glbCampo = "[cdCampo] @[dsCampo][nmCampo] [tpCampo] [nrTamanho]"
                glbNomeColunas = "[Campo] [Descrição] [Nome do Campo] [Tipo] [Tamanho] "
                glbRetorno = "cdCampo"
                glbSQL = "Select * from CampoBaseDadosGerador"
                glbSQL = glbSQL & " Where CampoBaseDadosGerador.nmTabela = 'Pessoa'"
                glbSQL = glbSQL & " order by cdCampo"
                supConsultaTabela("", Nothing)
                ' A selection is put into the current cell, TAB moves on and glbItemSelect is
                ' cleared so the next lookup starts empty.
                If glbItemSelect <> "" Then
                    supTGItemSelect(tgrnrCampo)
                    SendKeys("{TAB}", False)
                    glbItemSelect = Null6
                End If
                Screen6.MousePointer = MousePointerConstants.vbDefault
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid pulls each cell's text from locTabelaCampo by row and column number. campo6 has no
    ''' column, and nothing is returned while RowIndex is 0.
    ''' </summary>
    Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        Try

            If tgrnrCampo.RowIndex = 0 Then Exit Sub

            Select Case col
                Case 1
                    Value = locTabelaCampo(Row).campo1

                Case 2
                    Value = locTabelaCampo(Row).campo2

                Case 3
                    Value = locTabelaCampo(Row).campo3

                Case 4
                    Value = locTabelaCampo(Row).campo4

                Case 5
                    Value = locTabelaCampo(Row).campo5

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Sub tgrnrCampo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            ' supTGKeyDown maps a key to an action code. 900 leaves the grid for the button bar,
            ' 1000 adds a row, 1100 deletes the current row, 1200 opens the field lookup and 800
            ' does nothing.
            Select Case supTGKeyDown(tgrnrCampo, KeyCode, Shift)
                Case 900
                    supVoltaCampo(sbbButtonBar)
                Case 1000
                    Call IncluiNovaLinha()
                Case 1100
                    excluilinha()
                Case 1200
                    Call tgrnrCampo_ButtonClick()
                Case 800
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Sub tgrnrCampo_RowInsert(ByVal Row As Integer)
        Try

            Call IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub tgrnrCampo_RowDelete(ByVal Row As Integer)
        Try

            ' A row can be deleted only while Exclui is enabled, which Leitura allows only when
            ' criteria were loaded, no passwords exist and the user has delete permission.
            If Not sbbButtonBar.Buttons("Exclui").enabled Then
                Exit Sub
            End If

            Call excluilinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Sub tgrnrCampo_KeyPress(ByRef KeyAscii As Short)
        Try
            Call supTGKeyPress(tgrnrCampo, KeyAscii)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Sub tgrnrCampo_RowChange() Handles tgrnrCampo.RowChange

        Try

            Call supTGRowChange(tgrnrCampo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks an edited cell and stores it in locTabelaCampo. Setting Cancel keeps the user in the
    ''' cell.
    ''' </summary>
    Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate

        Try

            If Not supValidaCampo(tgrnrCampo) Then
                Exit Sub
            End If


            Select Case col

                Case 1


                    ' A value that is blank or not numeric is left without cancelling.
                    If Val(Value) = 0 Then
                        Exit Sub
                    End If

                    glbSQL = "Select * from CampoBaseDadosGerador"
                    glbSQL &= " Where CampoBaseDadosGerador.nmTabela = 'Pessoa'"
                    glbSQL &= " and cdCampo = " & Val(Value)

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
                        Exit Sub
                    End If

                    ' The code must belong to a 'Pessoa' field in CampoBaseDadosGerador.
                    If glbSnapShot.EOF Then
                        supSMsgBox("Campo não cadastrado.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    glbSnapShot.Close()

                    If Trim(Value) = "0" Then
                        Cancel = True
                        Exit Sub
                    End If

                    If Value = "" Or Value = "0" Then
                        supSMsgBox("Código inválido.", 48)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If


                    ' The same field code may not appear in any other row.
                    For x = 1 To UBound6(locTabelaCampo)
                        If locTabelaCampo(x).campo1 <> "" Then
                            If Trim(locTabelaCampo(x).campo1) = Value And (x <> tgrnrCampo.RowIndex) Then
                                supSMsgBox("Campo já informado.", 48)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    Next

                    'se alterou inicio e fim do criterio para outro campo, limpa
                    If locTabelaCampo(Row).campo1 <> Value Then
                        locTabelaCampo(Row).campo4 = ""
                    End If
                    locTabelaCampo(Row).campo1 = Value
                    locTabelaCampo(Row).campo2 = BuscaDescricao("CampoBaseDadosGerador", Value, "cdCampo", "dsCampo", "")
                    locTabelaCampo(Row).campo6 = BuscaDescricao("CampoBaseDadosGerador", Value, "cdCampo", "nmCampo", "")

                    locQtdeBytes = BuscaQtdeBytes(Value)

                    ' The byte count defaults to the field size only when it is empty. For a field
                    ' of size 8 on a new row, campo5 becomes "8".
                    If locTabelaCampo(Row).campo5 = "" Then
                        locTabelaCampo(Row).campo5 = locQtdeBytes
                    End If

                Case 3
                    If Value = "" Or Value = "0" Then
                        supSMsgBox("Valor inválido.", 48)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The sequence must be non-empty, nonzero and not already present in the rows.
                    For x = 1 To UBound6(locTabelaCampo)
                        If locTabelaCampo(x).campo3 <> "" Then
                            If Trim(locTabelaCampo(x).campo3) = Value Then
                                supSMsgBox("Sequência já informada.", 48)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    Next

                    locTabelaCampo(Row).campo3 = Value

                Case 4


                    If Value = "" Or Value = "0" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The start is checked against the row's byte count.
                    If Value > Val(locTabelaCampo(Row).campo5) Then
                        supSMsgBox("Início não pode ser maior que a quantidade de Bytes.", 48)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    locTabelaCampo(Row).campo4 = Value

                Case 5
                    If Value = "" Or Value = "0" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The byte count is limited to the field size from BuscaQtdeBytes, so code 13
                    ' allows at most 11.
                    If Value > BuscaQtdeBytes(locTabelaCampo(Row).campo1) Then
                        supSMsgBox("Valor máximo permitido " & Val(locTabelaCampo(Row).campo5) & ".", 48)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    locTabelaCampo(Row).campo5 = Value

            End Select

            ' The row count is resynchronized so the grid redraws from the updated array.
            tgrnrCampo.Rows = UBound6(locTabelaCampo)



        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#Region " Controles de Interface "

    ''' <summary>
    ''' Grid whose Fetch, RowChange and CellValidate events are handled here.
    ''' </summary>
    Public WithEvents tgrnrCampo As ISUGrid
    Public WithEvents sbbButtonBar As ISUButtonBar

#End Region

End Class
