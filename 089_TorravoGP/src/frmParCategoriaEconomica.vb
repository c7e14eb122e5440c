' Maintains the economic category code table ICCfgCategoriaEconomica through an unbound grid whose
' rows are held in locTabelaCampos, used from index 1 with index 0 left empty. Form_Load reads the
' newest ICTipo exercise row to get the category mask, the digit count of each mask level and two
' mode flags, then subLimpaForm and subMontaGrid fill the array, and the grid pulls cell text back
' through the Fetch event. The grid event handlers keep the array in step with edits, check codes
' against the mask levels and against prefix clashes, and use glfValidaMsg to decide whether a
' blank code raises a message. Saving replaces the whole table with the array contents in one
' transaction and marks that exercise's mask as applied.
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Public Class frmParCategoriaEconomica

	''' <summary>
	''' Grid row N is element N; campo1 holds the code as shown in the grid, usually already
	''' formatted with the mask, and campo2 the description.
	''' </summary>
	Private locTabelaCampos() As typQualquer	'TabelaCampos

    ''' <summary>
    ''' glfMascaraCE is the mask as returned by funTrocaMascaraporPonto and only appears in the
    ''' wrong-format message; glfMascara is the raw mask passed to supEditaMascara.
    ''' </summary>
    Private glfMascaraCE As String
    Private glfMascara As String
    ''' <summary>
    ''' Mask split at each ".", one entry per level, so "#.#.##" gives "#", "#", "##".
    ''' </summary>
    Private locTamanhoMasc() As String        'Array com o tamanho da máscara -

    Friend Structure typMascara
        Dim nrTamanho As Short
        Dim dsMascara As String
    End Structure

    ''' <summary>
    ''' One entry per mask level, filled in Form_Load with the level's digit count and the pattern
    ''' accumulated up to that level; CellValidate sums the digit counts to find the valid code
    ''' lengths.
    ''' </summary>
    Private LocMascaraNiveis() As typMascara

    Private glfIndex As Short
    ''' <summary>
    ''' Set to True (-1) when the latest ICTipo row has inMascaraOK false; codes are then loaded as
    ''' stored instead of being reformatted with the mask.
    ''' </summary>
    Private glfSemMascara As Short
    ''' <summary>
    ''' Nonzero only when the mask is exactly "#.#.##.##.##.##.##"; grid rows 1 and 2 then get a
    ''' locked code column, cannot be deleted and are coloured by FetchAttributes.
    ''' </summary>
    Private glfMascaraCEAntiga As Short
    Private glfMesExercicio As Short
    Private glfAnoExercicio As Short
    'Variáveis para validação do preenchimento da grid
    Private glfValidaMsg As Short

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim lMascara As Short
        Dim pos As Short
        Dim lnFormatado As Short

        On Error GoTo TrataErro

        'Valida se todas as linhas da grid estão com a formatação da máscara informada
        lnFormatado = -1

        ' Any non-empty code without a "." sets lnFormatado to 0, which blocks the whole save.
        For pos = 1 To UBound6(locTabelaCampos, 1)
            If Trim(locTabelaCampos(pos).campo1) <> "" Then
                lMascara = InStr(Trim(locTabelaCampos(pos).campo1), ".")
                If lMascara = 0 Then
                    lnFormatado = 0
                End If
            End If
        Next pos

        If lnFormatado <> -1 Then
            supSMsgBox("Todos as linhas devem ter a formatação da máscara da Categoria Econômica, informar à partir do segundo nível.", vbExclamation)
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Nova tela para definir a autorização de acesso
        If Not (supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name)) Then
            Exit Sub
        End If

        'Inicializa a transação
        supBeginTrans()

        'Exclui todas as categorias
        glbSQL = "DELETE FROM ICCfgCategoriaEconomica"
        ' Every row is deleted before the inserts, so the table ends up matching the grid exactly:
        ' rows removed from the grid disappear from the table once the transaction commits.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbsOpenDynaset, glbPlataforma, snpWork) Then
            GoTo skip
        End If

        'Grava novas categorias econômica
        For pos = 1 To UBound6(locTabelaCampos, 1)
            If Trim(locTabelaCampos(pos).campo1) <> "" Then

                glbSQL = "INSERT INTO ICCfgCategoriaEconomica "
                glbSQL = glbSQL & "(cdCategoriaEconomica, "
                glbSQL = glbSQL & " DsCategoriaEconomica) VALUES "
                ' The code is stored without mask characters and with single quotes doubled; the
                ' description is wrapped in double quotes after supDuplicaAspas.
                glbSQL = glbSQL & "('" & Replace(Trim(supTiraMascara(locTabelaCampos(pos).campo1, 0)), "'", "''") & "',"
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locTabelaCampos(pos).campo2) & Chr(34) & ")"

                'Insere novas Categorias
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbsOpenDynaset, glbPlataforma, snpWork) Then
                    GoTo skip
                End If
            End If
        Next pos

        ' Marks the mask of the exercise read in Form_Load as applied, so the next load finds
        ' inMascaraOK true and keeps glfSemMascara at 0.
        glbSQL = "Update ICTipo set inMascaraOK  = -1"
        glbSQL = glbSQL & " where nrAnoExercicio = " & glfAnoExercicio
        glbSQL = glbSQL & "   and nrMesExercicio = " & glfMesExercicio

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbsOpenDynaset, glbPlataforma, snpWork) Then
            GoTo skip
        End If

        'Log da atualizacao
        supLogAtualizacao(sbbButtonBar.Menu, "ALT ICCfgCategoriaEconomica")

        'Finaliza a transacao.
        supCommitTrans()
        subLimpaForm()
        glfSemMascara = 0

        ' subLimpaForm has already reloaded the rows and added one blank row; with 3 saved codes
        ' the array reaches index 4, this ReDim takes it to 5, and the grid is set to 4 rows with
        ' the cursor on the last one.
        If UBound6(locTabelaCampos, 1) > 0 Then
            ReDim Preserve locTabelaCampos(0 To UBound6(locTabelaCampos, 1) + 1)

            tgrnrCampo.Rows = UBound6(locTabelaCampos, 1) - 1
            tgrnrCampo.RowIndex = tgrnrCampo.Rows

            supVoltaCampo(tgrnrCampo)
            tgrnrCampo.Refresh(0)

        End If

        supLimpaForm(Me)
        Screen6.MousePointer = 0
        Exit Sub

skip:
        'Cancela a transferência
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' A result of 1 from supVerificaErro retries the failing statement with Resume, 2 clears
        ' the form, and anything else just leaves.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                Exit Sub
            Case Else
                Exit Sub
        End Select

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try
            subLimpaForm()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Load()
        Dim I As Short
        Dim lnataMasc As String

        Try
		Screen6.MousePointer = 11
		lnataMasc = ""

		'Ajusta propriedades do form
		ajustaPropriedadesPadrao(Me)

		'Maximiza Form
		MaximizaForm(Me)

		'Ajusta os Frames
		tgrnrCampo.Width = Me.Width - 320

		'Define o tamanho do array da grid
		ReDim LocMascaraNiveis(0)
		Screen6.MousePointer = 0
		ReDim locTamanhoMasc(0)

		'Inicializa variável de controle de preenchimento manual da máscara do Cat. Econômica
		glfSemMascara = 0
		glfMascaraCEAntiga = 0

		'Inicializa variável de controle do número de chamadas da message
		'msgbox "validação do preenchimento ...".
		'10 = nenhuma mensagem para o usuário

		glfValidaMsg = 10

		' Newest exercise first; only the first row is read.
		glbSQL = "Select * from ICTipo"
		glbSQL = glbSQL & " order by nrAnoExercicio desc, nrMesExercicio desc"

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbsOpenDynasetReadOnly, glbPlataforma) Then
		End If
		If Not glbSnapShot.EOF Then

			' inMascaraOK false takes precedence, so the old-mask check only runs when the mask is
			' already marked as applied.
			If Not (glbSnapShot!inMascaraOK.Value) Then
				'Se for usuário executar form manualmente
				glfSemMascara = True
			ElseIf glbSnapShot!dsMascaraCatEconomica.Value = "#.#.##.##.##.##.##" Then
				glfMascaraCEAntiga = True
			End If

			glfAnoExercicio = glbSnapShot!nrAnoExercicio.Value
			glfMesExercicio = glbSnapShot!nrMesExercicio.Value

			' The split, the converted mask and the raw mask all come from the same
			' dsMascaraCatEconomica value, so level sizes and formatting stay consistent.
			locTamanhoMasc = Split6(glbSnapShot!dsMascaraCatEconomica.Value, ".", -1, CompareMethod.Binary)
			glfMascaraCE = funTrocaMascaraporPonto(glbSnapShot!dsMascaraCatEconomica.Value)
			glfMascara = glbSnapShot!dsMascaraCatEconomica.Value


			' The code column is sized to the mask length plus one, but never narrower than 17.
			tgrnrCampo.ColumnWidth(1) = Len6(glbSnapShot!dsMascaraCatEconomica.Value) + 1
			tgrnrCampo.ColumnLength(1) = Len6(glbSnapShot!dsMascaraCatEconomica.Value)

			If tgrnrCampo.ColumnWidth(1) < 17 Then
				tgrnrCampo.ColumnWidth(1) = 17 'Campo
			End If


		End If
		glbSnapShot.Close()

		'Pega o tamanho da máscara e separa por posição
		ReDim LocMascaraNiveis(UBound6(locTamanhoMasc, 1))

		' With mask "#.#.##", the levels get sizes 1, 1, 2 and patterns "#\.", "#\.#\." and
		' "#\.#\.##"; the last level gets no trailing escaped dot.
		For I = 0 To UBound6(locTamanhoMasc, 1)
			If I = UBound6(locTamanhoMasc, 1) Then
				lnataMasc = lnataMasc & locTamanhoMasc(I)
			Else
				lnataMasc = lnataMasc & locTamanhoMasc(I) & "\" & "."
			End If
			LocMascaraNiveis(I).nrTamanho = Len6(locTamanhoMasc(I))
			LocMascaraNiveis(I).dsMascara = LocMascaraNiveis(I).dsMascara & lnataMasc
		Next I

		'Carrega Grid
		subLimpaForm()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Adds an empty slot and marks the row before it with campo6 "I" once there are at least two
    ''' rows, then resizes the grid to the array.
    ''' </summary>
    Private Sub subIncluiNovaLinha()
        ReDim Preserve locTabelaCampos(0 To UBound6(locTabelaCampos, 1) + 1)

        If UBound6(locTabelaCampos, 1) > 1 Then
            locTabelaCampos(UBound6(locTabelaCampos, 1) - 1).campo6 = "I"
        End If

        tgrnrCampo.Rows = UBound6(locTabelaCampos, 1)

        tgrnrCampo.Refresh(0)

    End Sub

    ''' <summary>
    ''' The array and the grid are emptied before subMontaGrid reloads them, so no edit in progress
    ''' survives.
    ''' </summary>
    Private Sub subLimpaForm()
        ReDim locTabelaCampos(0)
        tgrnrCampo.Rows = 0
        tgrnrCampo.Clear()
        tgrnrCampo.Refresh(0)

        'Monta grid
        subMontaGrid()

        ' When rows were loaded, one extra empty element is appended and the grid moves to it, so
        ' there is always a blank last row ready for a new code.
        If UBound6(locTabelaCampos, 1) > 0 Then
            ReDim Preserve locTabelaCampos(0 To UBound6(locTabelaCampos, 1) + 1)

            tgrnrCampo.Rows = UBound6(locTabelaCampos, 1)
            tgrnrCampo.RowIndex = tgrnrCampo.Rows

            tgrnrCampo.Refresh(0)
        End If

    End Sub

    Private Sub subMontaGrid()
        ' The UNION with the Ordem column puts codes 3190 and 3191 first, ahead of all other codes
        ' sorted by code; when both exist, they are the grid rows 1 and 2 that the old-mask mode
        ' protects.
        glbSQL = "SELECT *, 1 As Ordem FROM ICCfgCategoriaEconomica where cdcategoriaeconomica = '3190' or cdcategoriaeconomica = '3191' "
        glbSQL = glbSQL & " UNION SELECT *, 2 As Ordem FROM ICCfgCategoriaEconomica where cdcategoriaeconomica <> '3190' and cdcategoriaeconomica <> '3191' ORDER BY Ordem, cdcategoriaeconomica"

        ' On a failed query the array keeps the single empty element set by subLimpaForm, so the
        ' grid stays empty.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbsOpenDynasetReadOnly, glbPlataforma, snpWork) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        ReDim locTabelaCampos(0)

        While Not snpWork.EOF
            ReDim Preserve locTabelaCampos(0 To UBound6(locTabelaCampos, 1) + 1)

            'Verifica se a máscarada da categoria econômica está cadastrada sem os caracteres "." da mascara
            'Caso seja o usuário podera editar a tabela, sem o efeito da máscara, sendo que deveram ser criados
            'manualmente. Ao gravar o sistema gera a tabela com o almaxoxafo de caracteres "." da mascara

            locTabelaCampos(UBound6(locTabelaCampos, 1)).campo1 = snpWork!cdCategoriaEconomica.Value

            If Not IsNullOrEmpty(snpWork!dsCategoriaEconomica.Value) Then
                locTabelaCampos(UBound6(locTabelaCampos, 1)).campo2 = snpWork!dsCategoriaEconomica.Value
            End If

            'Verifica se as variáveis estão com a mascara
            If glfSemMascara Then
                ' Without an applied mask the stored code is kept as is (trimmed); otherwise it is
                ' reformatted with glfMascara for display.
                locTabelaCampos(UBound6(locTabelaCampos, 1)).campo1 = Trim(locTabelaCampos(UBound6(locTabelaCampos, 1)).campo1)

            Else
                locTabelaCampos(UBound6(locTabelaCampos, 1)).campo1 = supEditaMascara(snpWork!cdCategoriaEconomica.Value, glfMascara)
            End If

            snpWork.MoveNext()
        End While
        snpWork.Close()

        tgrnrCampo.Rows = UBound6(locTabelaCampos, 1)
        tgrnrCampo.Refresh(0)
        tgrnrCampo.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(tgrnrCampo)
        ' The save button state depends on supPermiteGravacao for this form.
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
    End Sub

    Private Sub tgrnrCampo_Click() Handles tgrnrCampo.Click
        Try
            ' In old-mask mode a click on the code of row 1 or 2 is moved to the description
            ' column.
            If glfMascaraCEAntiga <> 0 Then
                If tgrnrCampo.RowIndex <= 2 And tgrnrCampo.ColumnIndex = 1 Then
                    tgrnrCampo.ColumnIndex = 2
                End If
            End If

            ' A row without a code always sends the cursor back to the code column, which runs
            ' after the old-mask redirect and can override it.
            If Trim(locTabelaCampos(tgrnrCampo.RowIndex).campo1) = "" Then
                tgrnrCampo.ColumnIndex = 1
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub tgrnrCampo_ColumnChange() Handles tgrnrCampo.ColumnChange

        Try
            ' Entering the code column loads the editor with the stored campo1, while Fetch shows
            ' the trimmed value.
            If tgrnrCampo.ColumnIndex = 1 Then
                tgrnrCampo.Text = locTabelaCampos(tgrnrCampo.RowIndex).campo1
            End If

            ' The description cannot be edited until the row has a code.
            If tgrnrCampo.ColumnIndex = 2 Then
                If locTabelaCampos(tgrnrCampo.RowIndex).campo1 = "" Then
                    tgrnrCampo.ColumnIndex = 1
                End If
            End If

            If glfMascaraCEAntiga Then
                If tgrnrCampo.RowIndex <= 2 Then
                    If tgrnrCampo.ColumnIndex = 1 Then
                        tgrnrCampo.ColumnIndex = 2
                    End If
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete
        Try
            ' In old-mask mode rows 1 and 2 cannot be deleted; other rows can.
            If Not glfMascaraCEAntiga Then
                ExcluiLinha()
            Else
                If tgrnrCampo.RowIndex >= 3 Then
                    ExcluiLinha()
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shifts every later element one place up over the current row, shrinks the array by one and
    ''' redraws each remaining row.
    ''' </summary>
    Private Sub ExcluiLinha()
        Dim I As Short

        For I = tgrnrCampo.RowIndex To UBound6(locTabelaCampos, 1) - 1
            locTabelaCampos(I) = locTabelaCampos(I + 1)
        Next I

        ReDim Preserve locTabelaCampos(0 To UBound6(locTabelaCampos, 1) - 1)
        tgrnrCampo.Rows = UBound6(locTabelaCampos, 1)

        For I = 1 To tgrnrCampo.Rows
            tgrnrCampo.RefreshRow = I
        Next I

        ' Deleting the only row re-adds an empty one through InserirLinha, so the grid is never
        ' left without a row.
        If UBound6(locTabelaCampos, 1) = 0 Then
            Call InserirLinha()
        Else
            tgrnrCampo.Rows = UBound6(locTabelaCampos, 1)
            tgrnrCampo.Refresh(0)
        End If


        ' The cursor ends on the last row and the column rules in tgrnrCampo_ColumnChange are
        ' applied again there.
        tgrnrCampo.RowIndex = tgrnrCampo.Rows

        tgrnrCampo_ColumnChange()
        tgrnrCampo.Refresh(0)
    End Sub

    ''' <summary>
    ''' Same shift and shrink as ExcluiLinha but for a given row, without re-adding a blank row or
    ''' moving the cursor; CellValidate uses it to drop blank rows.
    ''' </summary>
    Private Sub ExcluiLinha2(ByVal parRow As Short)
        Dim I As Short

        For I = parRow To UBound6(locTabelaCampos, 1) - 1
            locTabelaCampos(I) = locTabelaCampos(I + 1)
        Next I

        ReDim Preserve locTabelaCampos(0 To UBound6(locTabelaCampos, 1) - 1)
        tgrnrCampo.Rows = UBound6(locTabelaCampos, 1)

        For I = 1 To tgrnrCampo.Rows
            tgrnrCampo.RefreshRow = I
        Next I

    End Sub

    ''' <summary>
    ''' The grid is unbound: it asks for each cell's text here and reads it straight from
    ''' locTabelaCampos.
    ''' </summary>
    Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        Try
            Select Case col
                Case 1
                    Value = Trim(locTabelaCampos(Row).campo1)
                Case 2
                    Value = locTabelaCampos(Row).campo2

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrnrCampo_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer,
                                           ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles tgrnrCampo.FetchAttributes
        Try
            ' In old-mask mode rows whose unmasked code is 3190 or 3191 get a yellow background.
            If glfMascaraCEAntiga Then
                If supTiraMascara(locTabelaCampos(Row).campo1, 0) = "3190" Or supTiraMascara(locTabelaCampos(Row).campo1, 0) = "3191" Then
                    FgColor = -2147483641
                    BgColor = 65535 'amarelo
                End If

                ' From row 3 on the foreground is reset to 0, so only rows 1 and 2 keep both
                ' colours.
                If Row > 2 Then
                    FgColor = 0
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrnrCampo_RowInsert(ByVal Row As Integer) Handles tgrnrCampo.RowInsert
        Try
            Call InserirLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only grows the array and the grid row count; the new element is left empty.
    ''' </summary>
    Private Sub InserirLinha()
        ReDim Preserve locTabelaCampos(0 To UBound6(locTabelaCampos, 1) + 1)

        tgrnrCampo.Rows = UBound6(locTabelaCampos, 1)
    End Sub

    Private Sub tgrnrCampo_keyPress(ByRef KeyAscii As Short) Handles tgrnrCampo.KeyPress
        Try
            ' Rows 1 and 2 in old-mask mode discard every key typed in the code column.
            If glfMascaraCEAntiga Then
                If tgrnrCampo.RowIndex <= 2 And tgrnrCampo.ColumnIndex = 1 Then
                    KeyAscii = 0
                End If
            End If

            ' The description column accepts any key.
            If tgrnrCampo.ColumnIndex = 2 Then
                Exit Sub
            End If
            ' The code column accepts only digits, backspace and tab, so the mask dots are added
            ' by supEditaMascara and never typed.
            Select Case KeyAscii
                Case vbKeyBack, vbKeyTab

                Case vbKey0 To vbKey9

                Case Else
                    KeyAscii = 0
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrnrCampo_RowChange() Handles tgrnrCampo.RowChange

        Try

            ' Reaching the last row turns off the blank-code message.
            If tgrnrCampo.RowIndex = tgrnrCampo.Rows Then
                glfValidaMsg = 10
            End If

            If tgrnrCampo.ColumnIndex = 2 Then

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Column 1 checks, in order: blank handling, leading zero, prefix clash with other codes and
    ''' length against the mask levels; column 2 stores the text as is.
    ''' </summary>
    Private Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        Dim pos As Short
        Dim py As Short
        Dim lTam As String = ""
        Dim lnaMascara As Short
        Try

            'Teste de obrigatoriedade - Retorna se o valor é obrigatório
            If Not supValidaCampo(tgrnrCampo) Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    ' A blank code deletes each later row whose code is also blank, and chooses
                    ' glfValidaMsg 10 when the current row is the last one and 2 otherwise.
                    If Value = "" Then
                        'Cancela exibição da msgbox quando o valor do campo é vazio
                        'excluir a linha atual e todas as linhas posteriores ao valor nulo

                        For py = Row + 1 To UBound6(locTabelaCampos, 1)
                            If locTabelaCampos(py).campo1 = "" Then

                                'exclui a linha atual
                                ExcluiLinha2(py)

                            End If
                            If Row = UBound6(locTabelaCampos, 1) Then
                                glfValidaMsg = 10
                            Else
                                glfValidaMsg = 2
                            End If

                        Next py
                    End If

                    ' A fully blank last row is accepted and focus moves to the button bar, but
                    ' only while no message is pending.
                    If Value = "" And locTabelaCampos(Row).campo2 = "" And Row = tgrnrCampo.Rows Then
                        locTabelaCampos(Row).campo1 = ""

                        If glfValidaMsg = 10 Then
                            supVoltaCampo(sbbButtonBar)
                            Exit Sub
                        End If
                    End If

                    ' Codes cannot start with "0"; the value and the stored code are cleared.
                    If Strings.Left(Value, 1) = "0" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Value = ""
                        locTabelaCampos(Row).campo1 = ""
                        Exit Sub
                    ElseIf Value = "" And glfValidaMsg = 2 Then
                        locTabelaCampos(Row).campo1 = ""
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Value = ""
                        Cancel = True
                        Exit Sub
                    End If

                    'Verifica se a categoria econômica está duplicada
                    If Value <> "" Then
                        ' Codes clash when either one is a prefix of the other after the mask is
                        ' removed: with 3190 stored, typing 31 or 319012 is rejected, while 3200
                        ' is accepted.
                        For pos = 1 To UBound6(locTabelaCampos, 1)
                            If pos <> Row And locTabelaCampos(pos).campo1 <> "" Then
                                If Value = Mid(supTiraMascara(locTabelaCampos(pos).campo1, 0), 1, Len6(Value)) _
                                        Or supTiraMascara(locTabelaCampos(pos).campo1, 0) = Mid(Value, 1, Len6(supTiraMascara(locTabelaCampos(pos).campo1, 0))) Then
                                    supSMsgBox("Categoria Econômica já informada.", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next pos
                    End If

                    'Verifica se a máscada esta informada correta
                    lTam = "0"
                    ' lTam is a string but is summed numerically with each level size, so it holds
                    ' the running total of digits per level.
                    lnaMascara = 0

                    If InStr(Value, ".") > 0 Then
                        Value = supTiraMascara(Value, 0)
                    End If

                    If Value <> "" Then
                        For pos = 0 To UBound6(LocMascaraNiveis, 1)
                            ' With mask "#.#.##.##.##.##.##" the totals are 1, 2, 4, 6, 8, 10 and
                            ' 12, so a code is valid only when its digit count equals one of them:
                            ' 3190 (4 digits) matches, 31901 (5) does not.
                            lTam = lTam + LocMascaraNiveis(pos).nrTamanho

                            If Len6(Trim(Value)) = lTam Then
                                lnaMascara = -1
                            End If
                        Next pos

                        If lnaMascara <> -1 Then
                            supSMsgBox("Categoria Econômica informada incorretamente, novos códigos deverão possuir a máscara (" & glfMascaraCE & ").", vbExclamation)
                            Value = ""
                            Cancel = True
                        End If

                        ' The code is stored formatted with the mask even when the length check
                        ' failed, in which case Value was cleared and the edit cancelled.
                        locTabelaCampos(Row).campo1 = supEditaMascara(Value, glfMascara)
                    End If

                Case 2
                    locTabelaCampos(Row).campo2 = Value
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs before the cursor leaves a cell and sets glfValidaMsg from the row being left: 1 if it
    ''' has a code, 10 if it is the blank last row with no description, and 2 for a blank code on an
    ''' earlier row.
    ''' </summary>
    Private Sub tgrnrCampo_CellWillChange(ByRef lin As Integer, ByRef col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles tgrnrCampo.CellWillChange
        Try
            'LIBERAR A PRIMEIRA MENSAGEM
            If locTabelaCampos(lin).campo1 <> "" Then
                'APAGA regras de exibição e grava mensagem de validação
                glfValidaMsg = 1
            Else
                'APAGA a última linha, a próxima linha não poderá ser digitada e não deve gerar 2a. mensagem
                'Bloqueia variável 'glfValidaMsg' para não ser usada
                If lin = tgrnrCampo.Rows And locTabelaCampos(lin).campo1 = "" And locTabelaCampos(lin).campo2 = "" Then
                    glfValidaMsg = 10

                ElseIf lin < tgrnrCampo.Rows Then
                    glfValidaMsg = 2
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
