Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports SUControls
Imports SULibrary
Imports VBLibrary

Friend Class frmAtSaVerbas
	Inherits Torravo.GP.frmBase
	
	Dim locResponsExiste As Short
	Dim locPessoaIndicada As Short
	Dim locLogradouroAnt As Short
	
	Dim locCdProcesso As Short
	'Variáveis de Trabalho
	Dim snpWk As DAORecordset
	''' <summary>
	''' snpWk above is the recordset Leitura reuses for each cdTipo query and Form_Unload closes;
	''' this one receives the Empresa query opened by LeNomeEmpresa.
	''' </summary>
	Dim snpEmpresa As DAORecordset
	
	Dim locTabItens() As String
	Dim LocTabelaAtivo() As typQualquer
	Dim LocTabelaInativo() As typQualquer
	Dim LocTabelaPensionista() As typQualquer
	
	''' <summary>
	''' Module-level loop counter shared by the validation, save, delete and CellValidate loops, so
	''' a method looping on x must not call another method that also loops on x before its own loop
	''' is finished.
	''' </summary>
	Dim x As Short
	Dim LocControle As String
	
	''' <summary>
	''' 0 means no pending edits. CellValidate sets -1 after storing a value, while Limpa_form and a
	''' completed save set it back to 0. Limpa asks for confirmation only while it is -1 and Grava
	''' is enabled.
	''' </summary>
	Dim locControleAbandona As Short
	Dim locVolta As Short
	
    ''' <summary>
    ''' When the form unloads with no pending edits, the save button is only disabled. Cancel is
    ''' never set here, so this handler does not stop the unload.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        On Error GoTo L1

        If locControleAbandona = 0 Then     'Não abandona alterações
            With sbbButtonBar
                .ButtonEnabled("Grava") = False
            End With
        End If
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Saves all three grids. It checks the Ativo, Inativo and Pensionista grids in that order and
    ''' returns focus to the tab and cell of the first problem found. Only then does it check
    ''' authorization and rewrite AtSaseVerbas. A failing INSERT rolls back and exits with Grava
    ''' still enabled, so the user can correct the data and try again.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo L1

        ' A grid holding only its blank entry row, with an empty second column, means no verba was
        ' entered for this cdTipo, and saving is refused. Tab index 0 is the Ativo tab.
        If (tgrAtivo.Rows = 1) And (tgrAtivo.ColumnText(2) = "") Then
            supSMsgBox("Verbas devem ser Informadas.", vbExclamation + vbOKOnly)
            supVoltaCampoComSSTab(picTabs, tgrAtivo, 0)
            Exit Sub
        End If

        ' Scans rows up to the first empty code, which is the blank entry row. Every row before it
        ' must have M or I, compared without regard to case. A single space loaded from a null
        ' InValor fails this test.
        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)
            If LocTabelaAtivo(x).campo1 = "" Then Exit For
            If (UCase(LocTabelaAtivo(x).campo3) <> "M") And (UCase(LocTabelaAtivo(x).campo3) <> "I") Then
                supSMsgBox("Indique se valor Integral ou Mensal.", vbExclamation + vbOKOnly)
                ' Puts the grid cursor on the failing row and on column 4, the column CellValidate
                ' checks for M or I, before switching to the tab.
                tgrAtivo.RowIndex = x
                tgrAtivo.ColumnIndex = 4
                supVoltaCampoComSSTab(picTabs, tgrAtivo, 0)
                Exit Sub
            End If
        Next x

        ' Same emptiness check for the Inativo grid, which lives on tab 1.
        If (TgrInativo.Rows = 1) And (TgrInativo.ColumnText(2) = "") Then
            supSMsgBox("Verbas devem ser Informadas.", vbExclamation + vbOKOnly)
            supVoltaCampoComSSTab(picTabs, TgrInativo, 1)
            Exit Sub
        End If

        ' Same indicator check for every filled Inativo row.
        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaInativo, 1)
            If LocTabelaInativo(x).campo1 = "" Then Exit For
            If (UCase(LocTabelaInativo(x).campo3) <> "M") And (UCase(LocTabelaInativo(x).campo3) <> "I") Then
                supSMsgBox("Indique se valor Integral ou Mensal.", vbExclamation + vbOKOnly)
                TgrInativo.RowIndex = x
                TgrInativo.ColumnIndex = 4
                supVoltaCampoComSSTab(picTabs, TgrInativo, 1)
                Exit Sub
            End If
        Next x

        ' Same emptiness check for the Pensionista grid on tab 2.
        If (tgrPensionista.Rows = 1) And (tgrPensionista.ColumnText(2) = "") Then
            supSMsgBox("Verbas devem ser Informadas.", vbExclamation + vbOKOnly)
            supVoltaCampoComSSTab(picTabs, tgrPensionista, 2)
            Exit Sub
        End If

        ' Same indicator check for every filled Pensionista row.
        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaPensionista, 1)
            If LocTabelaPensionista(x).campo1 = "" Then Exit For
            If (UCase(LocTabelaPensionista(x).campo3) <> "M") And (UCase(LocTabelaPensionista(x).campo3) <> "I") Then
                supSMsgBox("Indique se valor Integral ou Mensal.", vbExclamation + vbOKOnly)
                tgrPensionista.RowIndex = x
                tgrPensionista.ColumnIndex = 4
                supVoltaCampoComSSTab(picTabs, tgrPensionista, 2)
                Exit Sub
            End If
        Next x

        ' Authorization is checked only after all input passes. On refusal nothing is written and
        ' the mouse pointer is reset.
        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' The delete and all inserts below run between supBeginTrans and either supRollback or
        ' supCommitTrans.
        supBeginTrans()

        ' The whole table is emptied and rebuilt from the three arrays, so rows removed in the
        ' grids disappear simply by not being reinserted. The inserts run only when this DELETE
        ' call returns True.
        glbSQL = "DELETE from AtSaseVerbas"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoSnapShot, glbPlataforma) Then

            'Verbas para Salário
            For x = 1 To VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)
                ' Stops at the blank entry row so it is never written.
                If LocTabelaAtivo(x).campo1 = "" Then Exit For
                glbSQL = "INSERT INTO AtSaseVerbas ("
                glbSQL = glbSQL & "cdTipo, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "InOperacao, "
                glbSQL = glbSQL & "InValor) VALUES ("
                ' Each inserted row carries cdTipo 1 for this grid, the code passed through Val, a
                ' fixed InOperacao of '+' and the upper-cased indicator. For example, campo1
                ' "0123" with campo3 "m" produces VALUES (1, 123, '+' , "M"), with the indicator
                ' delimited by Chr(34).
                glbSQL = glbSQL & CStr(1) & ", "
                glbSQL = glbSQL & CStr(Val(LocTabelaAtivo(x).campo1)) & ", "
                glbSQL = glbSQL & "'" & "+" & "' , "
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocTabelaAtivo(x).campo3)) & Chr(34) & ")"

                ' A failed insert calls supRollback and leaves the form as it is, without reaching
                ' the log or the commit.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoSnapShot, glbPlataforma) = False Then
                    supRollback()
                    Exit Sub
                End If
            Next x

            'Verbas Inativos
            For x = 1 To VB6ArrayMethods.UBound6(LocTabelaInativo, 1)
                If LocTabelaInativo(x).campo1 = "" Then Exit For
                glbSQL = "INSERT INTO AtSaseVerbas ("
                glbSQL = glbSQL & "cdTipo, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "InOperacao, "
                glbSQL = glbSQL & "InValor) VALUES ("
                ' Same statement as the Ativo loop but with cdTipo 2.
                glbSQL = glbSQL & CStr(2) & ", "
                glbSQL = glbSQL & CStr(Val(LocTabelaInativo(x).campo1)) & ", "
                glbSQL = glbSQL & "'" & "+" & "', "
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocTabelaInativo(x).campo3)) & Chr(34) & ")"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoSnapShot, glbPlataforma) = False Then
                    supRollback()
                    Exit Sub
                End If
            Next x

            'Verbas Pensionistas
            For x = 1 To VB6ArrayMethods.UBound6(LocTabelaPensionista, 1)
                If LocTabelaPensionista(x).campo1 = "" Then Exit For
                glbSQL = "INSERT INTO AtSaseVerbas ("
                glbSQL = glbSQL & "cdTipo, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "InOperacao, "
                glbSQL = glbSQL & "InValor) VALUES ("
                ' Pensionista rows are written with cdTipo 3.
                glbSQL = glbSQL & CStr(3) & ", "
                glbSQL = glbSQL & CStr(Val(LocTabelaPensionista(x).campo1)) & ", "
                glbSQL = glbSQL & "'" & "+" & "', "
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocTabelaPensionista(x).campo3)) & Chr(34) & ")"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoSnapShot, glbPlataforma) = False Then
                    supRollback()
                    Exit Sub
                End If
            Next x

            ' Records the change under the button bar's menu before the commit.
            supLogAtualizacao(sbbButtonBar.Menu, "ALT INSTALACAOVERBASATUSASE" & "")

            supCommitTrans()
        End If

        'Se não deu erro na gravação, mantem reconsulta do item.
        'Altera estado do botão de grava
        sbbButtonBar.ButtonEnabled("Grava") = False
        VB6Methods.DoEvents6()
        ' After the save, edits are no longer pending: Grava was disabled above and the flag is
        ' reset here, so Limpa reloads without asking.
        locControleAbandona = 0

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub
L1: 
		' supVerificaErro decides recovery. vbOK retries the failing statement with Resume.
		' vbCancel clears the form and then falls through to supTrataErro. Any other answer exits
		' at once.
		Select Case supVerificaErro(Err)
            Case vbOK : Resume
            Case vbCancel : Call supLimpaForm(Me)
            Case Else
				Exit Sub
		End Select
		Call supTrataErro(Err, Nothing)
		
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Reloads the grids from the database. With pending edits and Grava enabled the user must
    ''' confirm, and declining keeps the edits; otherwise the reload runs directly and Grava is
    ''' enabled again. In both cases the first tab is selected and the Ativo grid is placed on its
    ''' last row.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        On Error GoTo L1

        If sbbButtonBar.ButtonEnabled("Grava") = True And (locControleAbandona = -1) Then
            If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?", vbQuestion + vbYesNo, 0) = vbYes Then
                Limpa_form()
                Leitura()
            End If
        Else
            Limpa_form()
            Leitura()
            sbbButtonBar.ButtonEnabled("Grava") = True
        End If

        Call zzzTrocaTab(picTabs, 0) 'GUIA

        ' Rows follows the array size again, and placing RowIndex on the last row puts the cursor
        ' on the blank entry row.
        tgrAtivo.Rows = VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)
        tgrAtivo.RowIndex = tgrAtivo.Rows
        tgrAtivo.Refresh(0)
        supTGPosicionaUltimaLinha(tgrAtivo)

        VB6Methods.DoEvents6()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub
	
	''' <summary>
	''' Removes the Ativo row under the grid cursor by shifting later elements up one slot and
	''' shrinking the array. For example, with rows 1 to 4 and the cursor on row 2, elements 3 and 4
	''' move to slots 2 and 3 and the array then ends at 3. It uses RowIndex rather than a row
	''' argument, and does nothing when there is no current row.
	''' </summary>
	Private Sub excluilinha()
		
		If tgrAtivo.RowIndex > 0 Then
			
			With sbbButtonBar
				.ButtonEnabled("Grava") = True
			End With
			
			'Exclui Verba da linha indicada
			
			For x = tgrAtivo.RowIndex + 1 To tgrAtivo.Rows
				'Reorganiza linhas
				LocTabelaAtivo(x - 1).campo1 = LocTabelaAtivo(x).campo1
				LocTabelaAtivo(x - 1).campo2 = LocTabelaAtivo(x).campo2
				LocTabelaAtivo(x - 1).campo3 = LocTabelaAtivo(x).campo3
			Next x
			
			' Drops the now duplicated last element, while Preserve keeps the shifted values.
			ReDim Preserve LocTabelaAtivo(VB6ArrayMethods.UBound6(LocTabelaAtivo, 1) - 1)
			
			' Deleting the only row would leave zero rows, so a blank entry row is added back and
			' the grid is sized by IncluiNovaLinha instead.
			If VB6ArrayMethods.UBound6(LocTabelaAtivo, 1) = 0 Then
				Call IncluiNovaLinha()
				Exit Sub
			End If
			
			' Resizes the grid to the shorter array so it no longer shows the removed row.
			tgrAtivo.Rows = VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)
			tgrAtivo.Refresh(0)
			
		End If
	End Sub
	
	''' <summary>
	''' Same row removal for the Inativo array and grid, with IncluiNovaLinhaI refilling a grid that
	''' would otherwise be empty.
	''' </summary>
	Private Sub ExcluiLinhaI()
		
		If TgrInativo.RowIndex > 0 Then
			
			With sbbButtonBar
				.ButtonEnabled("Grava") = True
			End With
			
			'Exclui Verba da linha indicada
			
			For x = TgrInativo.RowIndex + 1 To TgrInativo.Rows
				'Reorganiza linhas
				LocTabelaInativo(x - 1).campo1 = LocTabelaInativo(x).campo1
				LocTabelaInativo(x - 1).campo2 = LocTabelaInativo(x).campo2
				LocTabelaInativo(x - 1).campo3 = LocTabelaInativo(x).campo3
			Next x
			
			ReDim Preserve LocTabelaInativo(VB6ArrayMethods.UBound6(LocTabelaInativo, 1) - 1)
			
			If VB6ArrayMethods.UBound6(LocTabelaInativo, 1) = 0 Then
				Call IncluiNovaLinhaI()
				Exit Sub
			End If
			
			TgrInativo.Rows = VB6ArrayMethods.UBound6(LocTabelaInativo, 1)
			TgrInativo.Refresh(0)
			
		End If
	End Sub
	
	''' <summary>
	''' Same row removal for the Pensionista array and grid, with IncluiNovaLinhaP refilling a grid
	''' that would otherwise be empty.
	''' </summary>
	Private Sub ExcluiLinhaP()
		
		If tgrPensionista.RowIndex > 0 Then
			
			With sbbButtonBar
				.ButtonEnabled("Grava") = True
			End With
			
			'Exclui Verba da linha indicada
			
			For x = tgrPensionista.RowIndex + 1 To tgrPensionista.Rows
				'Reorganiza linhas
				LocTabelaPensionista(x - 1).campo1 = LocTabelaPensionista(x).campo1
				LocTabelaPensionista(x - 1).campo2 = LocTabelaPensionista(x).campo2
				LocTabelaPensionista(x - 1).campo3 = LocTabelaPensionista(x).campo3
			Next x
			
			ReDim Preserve LocTabelaPensionista(VB6ArrayMethods.UBound6(LocTabelaPensionista, 1) - 1)
			
			If VB6ArrayMethods.UBound6(LocTabelaPensionista, 1) = 0 Then
				Call IncluiNovaLinhaP()
				Exit Sub
			End If
			
			tgrPensionista.Rows = VB6ArrayMethods.UBound6(LocTabelaPensionista, 1)
			tgrPensionista.Refresh(0)
			
		End If
	End Sub
	
    ''' <summary>
    ''' Startup runs in a set order. The tab is set first. Column 1 of each grid gets a button that
    ''' opens the verba lookup. Inicializacao_de_Campos then resets the arrays to empty, and only
    ''' after that does Leitura fill them from the database.
    ''' </summary>
    Private Sub Form_Load()

        On Error GoTo L1

        Call ajustaPropriedadesPadrao(Me)

        Call zzzTrocaTab(picTabs, 0) 'GUIA

        tgrAtivo.ColumnButton(1) = True
        TgrInativo.ColumnButton(1) = True
        tgrPensionista.ColumnButton(1) = True

        Call LimpaFormNovo(Me)

        Call Inicializacao_de_Campos()

        Call Leitura()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Errors are ignored so that closing a recordset that was never opened cannot stop the unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next
        snpWk.Close()

        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Appends one blank element to the Ativo array and grows the grid to match. The grid row count
    ''' is always taken from UBound6 of the array.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        'Inclui nova linha
        ReDim Preserve LocTabelaAtivo(VB6ArrayMethods.UBound6(LocTabelaAtivo, 1) + 1)
        tgrAtivo.Rows = VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)
        tgrAtivo.Refresh(0)

    End Sub

    ''' <summary>
    ''' Inativo version of the blank row append.
    ''' </summary>
    Private Sub IncluiNovaLinhaI()

        'Inclui nova linha
        ReDim Preserve LocTabelaInativo(VB6ArrayMethods.UBound6(LocTabelaInativo, 1) + 1)
        TgrInativo.Rows = VB6ArrayMethods.UBound6(LocTabelaInativo, 1)
        TgrInativo.Refresh(0)

    End Sub

    ''' <summary>
    ''' Pensionista version of the blank row append.
    ''' </summary>
    Private Sub IncluiNovaLinhaP()

        'Inclui nova linha
        ReDim Preserve LocTabelaPensionista(VB6ArrayMethods.UBound6(LocTabelaPensionista, 1) + 1)
        tgrPensionista.Rows = VB6ArrayMethods.UBound6(LocTabelaPensionista, 1)
        tgrPensionista.Refresh(0)

    End Sub

    ''' <summary>
    ''' Empties all three grids. ReDim to (0) leaves only the unused slot 0, so UBound6 is 0 and
    ''' each grid is set to zero rows.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        Call tgrAtivo.Clear()
        Call TgrInativo.Clear()
        Call tgrPensionista.Clear()

        ReDim LocTabelaAtivo(0)
        tgrAtivo.Rows = 0
        tgrAtivo.Refresh(0)

        ReDim LocTabelaInativo(0)
        TgrInativo.Rows = 0
        TgrInativo.Refresh(0)

        ReDim LocTabelaPensionista(0)
        tgrPensionista.Rows = 0
        tgrPensionista.Refresh(0)

    End Sub
	
	
    ''' <summary>
    ''' Discards in-memory edits: it disables Grava, marks no pending changes and empties the
    ''' arrays. Callers follow it with Leitura to reload.
    ''' </summary>
    Private Sub Limpa_form()


        On Error GoTo L1

        With sbbButtonBar
            .ButtonEnabled("Grava") = False
        End With
        VB6Methods.DoEvents6()

        locControleAbandona = 0

        Call Inicializacao_de_Campos()

        Exit Sub
L1:
    supTrataErro(Err, Nothing)

    End Sub
	
	''' <summary>
	''' Loads the three arrays from AtSaseVerbas one cdTipo at a time, in code order, reusing snpWk
	''' for each query. Each query runs only if the previous one could be created, so a failure
	''' stops loading at that point and no blank entry rows are appended. On success each grid gets
	''' a trailing blank row with the cursor on it. For example, 2 stored Ativo rows give an array
	''' ending at 3 and RowIndex 3.
	''' </summary>
	Private Sub Leitura()

        On Error GoTo L1

            'Verbas para Salário
            ReDim LocTabelaAtivo(0)
            tgrAtivo.Rows = 0

            glbSQL = "SELECT * FROM AtSaseVerbas"
            glbSQL = glbSQL & " where cdTipo = 1 "
            glbSQL = glbSQL & " ORDER BY cdVerba "

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoDynaset, glbPlataforma, snpWk) = False Then

                Exit Sub

            Else
                If snpWk.EOF = False Then

                    Do While snpWk.EOF = False

                        ReDim Preserve LocTabelaAtivo(VB6ArrayMethods.UBound6(LocTabelaAtivo, 1) + 1)
                        LocTabelaAtivo(VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)).campo1 = snpWk("cdVerba").Value
                        ' The description comes from Procuraverba for each code, while the code
                        ' itself is stored as read from the field.
                        LocTabelaAtivo(VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)).campo2 = Procuraverba(snpWk("cdVerba").Value, " ")
                        With LocTabelaAtivo(VB6ArrayMethods.UBound6(LocTabelaAtivo, 1))
                            .campo3 = IIf(IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
                        End With
                        snpWk.MoveNext()
                    Loop

                End If
                ' Closed before the next query reopens snpWk.
                snpWk.Close()

                'Verbas para Inativos
                ReDim LocTabelaInativo(0)
                TgrInativo.Rows = 0

                glbSQL = "SELECT * FROM AtSaseVerbas"
                glbSQL = glbSQL & " where cdTipo = 2 "
                glbSQL = glbSQL & " ORDER BY cdVerba "

                ' The Inativo query runs only inside the success branch of the Ativo query.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoDynaset, glbPlataforma, snpWk) = False Then

                    Exit Sub

                Else
                    If snpWk.EOF = False Then

                        Do While snpWk.EOF = False

                            ReDim Preserve LocTabelaInativo(VB6ArrayMethods.UBound6(LocTabelaInativo, 1) + 1)
                            LocTabelaInativo(VB6ArrayMethods.UBound6(LocTabelaInativo, 1)).campo1 = snpWk("cdVerba").Value
                            LocTabelaInativo(VB6ArrayMethods.UBound6(LocTabelaInativo, 1)).campo2 = Procuraverba(snpWk("cdVerba").Value, " ")
                            With LocTabelaInativo(VB6ArrayMethods.UBound6(LocTabelaInativo, 1))
                                .campo3 = IIf(IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
                            End With
                            snpWk.MoveNext()
                        Loop

                    End If
                    snpWk.Close()

                    'Verbas para Pensionistas
                    ReDim LocTabelaPensionista(0)
                    tgrPensionista.Rows = 0

                    glbSQL = "SELECT * FROM AtSaseVerbas"
                    glbSQL = glbSQL & " where cdTipo = 3 "
                    glbSQL = glbSQL & " ORDER BY cdVerba "

                    ' Pensionista query, reached only when both earlier queries were created.
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoDynaset, glbPlataforma, snpWk) = False Then

                        Exit Sub

                    Else
                        If snpWk.EOF = False Then

                            Do While snpWk.EOF = False

                                ReDim Preserve LocTabelaPensionista(VB6ArrayMethods.UBound6(LocTabelaPensionista, 1) + 1)
                                LocTabelaPensionista(VB6ArrayMethods.UBound6(LocTabelaPensionista, 1)).campo1 = snpWk("cdVerba").Value
                                LocTabelaPensionista(VB6ArrayMethods.UBound6(LocTabelaPensionista, 1)).campo2 = Procuraverba(snpWk("cdVerba").Value, " ")
                                With LocTabelaPensionista(VB6ArrayMethods.UBound6(LocTabelaPensionista, 1))
                                    .campo3 = IIf(IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
                                End With
                                snpWk.MoveNext()
                            Loop

                        End If
                        snpWk.Close()

                        ' Adds the blank entry row after the loaded rows, sets Rows again from the
                        ' array and moves RowIndex to that last row.
                        Call IncluiNovaLinha()
                        tgrAtivo.Rows = VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)
                        tgrAtivo.RowIndex = tgrAtivo.Rows
                        tgrAtivo.Refresh(0)
                        supTGPosicionaUltimaLinha(tgrAtivo)

                        Call IncluiNovaLinhaI()
                        TgrInativo.Rows = VB6ArrayMethods.UBound6(LocTabelaInativo, 1)
                        TgrInativo.RowIndex = TgrInativo.Rows
                        TgrInativo.Refresh(0)
                        supTGPosicionaUltimaLinha(TgrInativo)

                        Call IncluiNovaLinhaP()
                        tgrPensionista.Rows = VB6ArrayMethods.UBound6(LocTabelaPensionista, 1)
                        tgrPensionista.RowIndex = tgrPensionista.Rows
                        tgrPensionista.Refresh(0)
                        supTGPosicionaUltimaLinha(tgrPensionista)

                    End If


                End If
            End If


        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub
	''' <summary>
	''' Opens the Empresa table into snpEmpresa and returns early if the query cannot be created.
	''' Nothing further is read from it here.
	''' </summary>
	Private Sub LeNomeEmpresa()


        glbSQL = "Select * from Empresa "
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoDynaset, glbPlataforma, snpEmpresa) = False Then Exit Sub

    End Sub
	
	''' <summary>
	''' picTabs.Tab is zero-based, so adding 1 maps the three tabs to cases 1 to 3. Each case moves
	''' its grid to the last row and gives it focus, and only the Ativo grid is refreshed first.
	''' </summary>
	Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
		
		On Error GoTo L1
		
		Select Case picTabs.Tab + 1
			
			Case 1
				tgrAtivo.Refresh(0)
				supTGPosicionaUltimaLinha(tgrAtivo)
				Call supVoltaCampo(tgrAtivo)
			Case 2
				supTGPosicionaUltimaLinha(TgrInativo)
				Call supVoltaCampo(TgrInativo)
			Case 3
				supTGPosicionaUltimaLinha(tgrPensionista)
				Call supVoltaCampo(tgrPensionista)
		End Select
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
    ''' <summary>
    ''' Keeps the cursor off column 2, which holds the looked-up description. It also forces column
    ''' 1 on rows without a code, so the code is entered before the indicator. A code of "0" counts
    ''' as missing because Val gives 0.
    ''' </summary>
    Private Sub tgrAtivo_Click() Handles tgrAtivo.Click


        On Error GoTo L1

        If tgrAtivo.ColumnIndex = 2 Then
            tgrAtivo.ColumnIndex = 1
        Else
            If LocTabelaAtivo(tgrAtivo.RowIndex).campo1 = "" Or Val(LocTabelaAtivo(tgrAtivo.RowIndex).campo1) = 0 Then
                tgrAtivo.ColumnIndex = 1
            End If
        End If
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Opens the verba lookup. A non-empty glbItemSelect means an item was picked, which
    ''' supTGItemSelect places into the grid before TAB is sent to move on. glbItemSelect is then
    ''' reset to Null6 so a later lookup does not see the old choice.
    ''' </summary>
    Private Sub tgrAtivo_ButtonClick() Handles tgrAtivo.ButtonClick
        On Error GoTo L1

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Call ConsultaTabela("Verba", "")
        If glbItemSelect <> "" Then
            supTGItemSelect(tgrAtivo)
            SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
L1:
        supTrataErro(Err, Nothing)

    End Sub
	
    ''' <summary>
    ''' Sets a help context for each column. A column outside 1 to 4 keeps the previous one.
    ''' </summary>
    Private Sub tgrAtivo_ColumnChange() Handles tgrAtivo.ColumnChange

        On Error GoTo L1

        Select Case tgrAtivo.ColumnIndex
            Case 1
                tgrAtivo.HelpContextID = 225061
            Case 2
                tgrAtivo.HelpContextID = 225062
            Case 3
                tgrAtivo.HelpContextID = 225063
            Case 4
                tgrAtivo.HelpContextID = 225064

        End Select

        Exit Sub
L1:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Fetch is how the grid reads cell text: it passes Row and Col, and Value is filled from the
    ''' matching array element, since grid row n is element n. Nothing is supplied while the grid
    ''' has no current row.
    ''' </summary>
    Private Sub tgrAtivo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrAtivo.Fetch

        On Error GoTo L1

        If tgrAtivo.RowIndex = 0 Then
            Exit Sub
        End If

        Select Case Col
            Case 1
                Value = LocTabelaAtivo(Row).campo1
            Case 2
                Value = LocTabelaAtivo(Row).campo2
            Case 3
                Value = LocTabelaAtivo(Row).campo3
        End Select
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub tgrAtivo_Enter() Handles tgrAtivo.Enter

        On Error GoTo L1

        supTGGotFocus(tgrAtivo)


        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' supTGKeyDown turns the key into an action code. 800 and 900 move focus to the Limpa button
    ''' or the button bar, 1000 and 1100 add or remove a row through the array helpers, and 1200
    ''' opens the lookup as if the cell button were pressed.
    ''' </summary>
    Private Sub tgrAtivo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrAtivo.KeyDown


        On Error GoTo L1

        Select Case supTGKeyDown(tgrAtivo, KeyCode, Shift)
            Case 800
                supVoltaCampo(sbbButtonBar.Buttons("Limpa"))
            Case 900
                supVoltaCampo(sbbButtonBar)
            Case 1000
                Call IncluiNovaLinha()
            Case 1100
                Call excluilinha()
            Case 1200
                Call tgrAtivo_ButtonClick()
        End Select
        Exit Sub
L1:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Grid insert and delete events go through the same helpers as the keyboard, so the array and
    ''' the grid always change together.
    ''' </summary>
    Private Sub tgrAtivo_RowInsert(ByVal Row As Integer) Handles tgrAtivo.RowInsert

        On Error GoTo L1

        Call IncluiNovaLinha()

        Exit Sub
L1:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub tgrAtivo_RowDelete(ByVal Row As Integer) Handles tgrAtivo.RowDelete

        On Error GoTo L1

        Call excluilinha()

        Exit Sub
L1:
        supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' Validates and stores an edited Ativo cell. In column 1, an unchanged value is ignored and an
    ''' empty value on any row but the last deletes that row. A new code must not repeat another
    ''' row's code and must get a description from Procuraverba; otherwise Cancel keeps the user in
    ''' the cell. Columns 3 and 4 store the indicator, and column 4 accepts only M or I. Each
    ''' accepted change recomputes Grava through supPermiteGravacao and sets locControleAbandona to
    ''' -1.
    ''' </summary>
    Private Sub tgrAtivo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrAtivo.CellValidate

        On Error GoTo L1

        Dim valida As Object


        ' When supValidaCampo returns False, the edit is neither stored nor cancelled.
        If supValidaCampo(tgrAtivo) = False Then Exit Sub

        Select Case Col

            Case 1 'Verba

                If LocTabelaAtivo(Row).campo1 = Value Then Exit Sub

                If Value = "" Then
                    ' Only rows above the blank entry row are deleted. On the last row an empty
                    ' code falls through and is stored as empty, so that row stays the entry row.
                    If Row < VB6ArrayMethods.UBound6(LocTabelaAtivo, 1) Then
                        Call excluilinha()
                        Cancel = False
                        Exit Sub
                    End If
                Else
                    ' Codes are compared numerically, so "010" and "10" count as the same verba.
                    ' The row being edited is skipped, so re-entering its own code is allowed.
                    For x = 1 To VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)
                        If Val(LocTabelaAtivo(x).campo1) = Val(Value) And x <> Row Then
                            supSMsgBox("Verba já informada.", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    Next x
                    LocTabelaAtivo(Row).campo2 = Procuraverba(CStr(Val(Value)), " ")
                    ' An empty description means the code was not found, and the edit is cancelled
                    ' before the code is stored in campo1.
                    If LocTabelaAtivo(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                End If
                sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                glbSQL = "Select top 1 * from AtSaseVerbas"
                ' If this query cannot be created, the method exits before the code is stored in
                ' campo1.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoDynaset, glbPlataforma) = False Then Exit Sub
                valida = glbSnapShot.EOF

                LocTabelaAtivo(Row).campo1 = Value
                locControleAbandona = -1     'Abandona alterações


                ' A row with no indicator yet, including one loaded as a space, defaults to M.
                If Trim(LocTabelaAtivo(Row).campo3) = "" Then
                    If Trim(LocTabelaAtivo(Row).campo3) = "" Then
                        LocTabelaAtivo(Row).campo3 = "M"
                    End If
                    tgrAtivo.Refresh(0)
                Else
                    If Trim(LocTabelaAtivo(Row).campo3) = "" Then
                        LocTabelaAtivo(Row).campo3 = "M"
                    End If
                End If
                Exit Select


            Case 3
                ' An empty value on a row above the last one is accepted without being stored,
                ' while a non-empty value is stored as typed.
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaAtivo, 1) Then
                        Cancel = False
                        Exit Sub
                    End If
                Else
                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                    LocTabelaAtivo(Row).campo3 = Value
                    locControleAbandona = -1     'Abandona alterações
                End If

            Case 4
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaAtivo, 1) Then
                        Cancel = False
                        Exit Sub
                    End If
                Else
                    ' Lower-case m or i passes the check; it is stored as typed and upper-cased
                    ' only when Grava writes it.
                    If UCase(Value) <> "M" And UCase(Value) <> "I" Then
                        supSMsgBox("Indicador de Valor inválido (M ou I).", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    Else
                        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                        LocTabelaAtivo(Row).campo3 = Value
                        locControleAbandona = -1     'Abandona alterações
                    End If
                End If

        End Select

        ' Refreshes so the grid fetches the changed row again, including a new description or the
        ' default M.
        tgrAtivo.Refresh(0)
        VB6Methods.DoEvents6()

        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub
	
    ''' <summary>
    ''' Same column rules as the Ativo grid: column 2 and rows without a code send the cursor to
    ''' column 1.
    ''' </summary>
    Private Sub TgrInativo_Click() Handles TgrInativo.Click

        On Error GoTo L1

        If TgrInativo.ColumnIndex = 2 Then
            TgrInativo.ColumnIndex = 1
        Else
            If LocTabelaInativo(TgrInativo.RowIndex).campo1 = "" Or Val(LocTabelaInativo(TgrInativo.RowIndex).campo1) = 0 Then
                TgrInativo.ColumnIndex = 1
            End If
        End If

        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub
	
    ''' <summary>
    ''' Same lookup flow as the Ativo grid, filling the Inativo grid.
    ''' </summary>
    Private Sub TgrInativo_ButtonClick() Handles TgrInativo.ButtonClick

        On Error GoTo L1

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Call ConsultaTabela("Verba", "")
        If glbItemSelect <> "" Then
            supTGItemSelect(TgrInativo)
            SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
L1:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Help context per column for the Inativo grid.
    ''' </summary>
    Private Sub TgrInativo_ColumnChange() Handles TgrInativo.ColumnChange


        On Error GoTo L1

        Select Case TgrInativo.ColumnIndex
            Case 1
                TgrInativo.HelpContextID = 225051
            Case 2
                TgrInativo.HelpContextID = 225052
            Case 3
                TgrInativo.HelpContextID = 225053
            Case 4
                TgrInativo.HelpContextID = 225054

        End Select

        Exit Sub
L1:
        supTrataErro(Err, Nothing)

    End Sub
	
    ''' <summary>
    ''' Reads cells from LocTabelaInativo in the same way as the Ativo Fetch.
    ''' </summary>
    Private Sub TgrInativo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles TgrInativo.Fetch

        On Error GoTo L1

        If TgrInativo.RowIndex = 0 Then
            Exit Sub
        End If

        Select Case Col
            Case 1
                Value = LocTabelaInativo(Row).campo1
            Case 2
                Value = LocTabelaInativo(Row).campo2
            Case 3
                Value = LocTabelaInativo(Row).campo3
        End Select

        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub TgrInativo_Enter() Handles TgrInativo.Enter

        On Error GoTo L1

        supTGGotFocus(TgrInativo)

        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Same action codes as the Ativo grid, routed to the Inativo helpers.
    ''' </summary>
    Private Sub TgrInativo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles TgrInativo.KeyDown

        On Error GoTo L1

        Select Case supTGKeyDown(TgrInativo, KeyCode, Shift)
            Case 800
                supVoltaCampo(sbbButtonBar.Buttons("Limpa"))
            Case 900
                supVoltaCampo(sbbButtonBar)
            Case 1000
                Call IncluiNovaLinhaI()
            Case 1100
                Call ExcluiLinhaI()
            Case 1200
                Call TgrInativo_ButtonClick()
        End Select

        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub TgrInativo_RowInsert(ByVal Row As Integer) Handles TgrInativo.RowInsert

        On Error GoTo L1

        Call IncluiNovaLinhaI()

        Exit Sub
L1:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub TgrInativo_RowDelete(ByVal Row As Integer) Handles TgrInativo.RowDelete


        On Error GoTo L1

        Call ExcluiLinhaI()

        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Key presses are passed to the library helper for this grid.
    ''' </summary>
    Private Sub TgrInativo_KeyPress(ByRef KeyAscii As Short) Handles TgrInativo.KeyPress


        On Error GoTo L1

        Call supTGKeyPress(TgrInativo, KeyAscii)

        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Row changes are passed to the library helper for this grid.
    ''' </summary>
    Private Sub TgrInativo_RowChange() Handles TgrInativo.RowChange


        On Error GoTo L1

        Call supTGRowChange(TgrInativo)

        Exit Sub
L1:
        supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' Same validation as the Ativo grid, except that a column 1 value equal to the stored one is
    ''' not short-cut. It runs through the duplicate check and lookup again, and it passes because
    ''' its own row is skipped.
    ''' </summary>
    Private Sub TgrInativo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TgrInativo.CellValidate

        On Error GoTo L1

        Dim valida As Object


        If supValidaCampo(TgrInativo) = False Then Exit Sub

        Select Case Col

            Case 1 'Verba


                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaInativo, 1) Then
                        Call ExcluiLinhaI()
                        Cancel = False
                        Exit Sub
                    End If
                Else

                    For x = 1 To VB6ArrayMethods.UBound6(LocTabelaInativo, 1)
                        If Val(LocTabelaInativo(x).campo1) = Val(Value) And x <> Row Then
                            supSMsgBox("Verba já informada.", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    Next x
                    LocTabelaInativo(Row).campo2 = Procuraverba(CStr(Val(Value)), " ")
                    If LocTabelaInativo(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                End If
                sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                glbSQL = "Select top 1 * from AtSaseVerbas"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoDynaset, glbPlataforma) = False Then Exit Sub
                valida = glbSnapShot.EOF

                LocTabelaInativo(Row).campo1 = Value
                locControleAbandona = -1     'Abandona alterações

                ' Defaults a missing indicator to M once a code is accepted.
                If Trim(LocTabelaInativo(Row).campo3) = "" Then
                    LocTabelaInativo(Row).campo3 = "M"

                End If

            Case 3
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaInativo, 1) Then
                        Cancel = False
                        Exit Sub
                    End If
                Else
                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                    LocTabelaInativo(Row).campo3 = Value
                    locControleAbandona = -1     'Abandona alterações
                End If

            Case 4
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaInativo, 1) Then
                        Cancel = False
                        Exit Sub
                    End If
                Else
                    If UCase(Value) <> "M" And UCase(Value) <> "I" Then
                        supSMsgBox("Indicador Valor inválido (M ou I).", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    Else
                        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                        LocTabelaInativo(Row).campo3 = Value
                        locControleAbandona = -1     'Abandona alterações
                    End If
                End If


        End Select

        TgrInativo.Refresh(0)


        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub
	
    ''' <summary>
    ''' Same column rules for the Pensionista grid.
    ''' </summary>
    Private Sub TgrPensionista_Click() Handles tgrPensionista.Click

        On Error GoTo L1

        If tgrPensionista.ColumnIndex = 2 Then
            tgrPensionista.ColumnIndex = 1
        Else
            If LocTabelaPensionista(tgrPensionista.RowIndex).campo1 = "" Or Val(LocTabelaPensionista(tgrPensionista.RowIndex).campo1) = 0 Then
                tgrPensionista.ColumnIndex = 1
            End If
        End If
        Exit Sub

L1:
        supTrataErro(Err, Nothing)
    End Sub
	
    ''' <summary>
    ''' Same lookup flow, filling the Pensionista grid.
    ''' </summary>
    Private Sub TgrPensionista_ButtonClick() Handles tgrPensionista.ButtonClick

        On Error GoTo L1

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Call ConsultaTabela("Verba", "")
        If glbItemSelect <> "" Then
            supTGItemSelect(tgrPensionista)
            SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
L1:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub TgrPensionista_ColumnChange() Handles tgrPensionista.ColumnChange


        On Error GoTo L1

        Select Case tgrPensionista.ColumnIndex
            Case 1
                tgrPensionista.HelpContextID = 225461
            Case 2
                tgrPensionista.HelpContextID = 225462
            Case 3
                tgrPensionista.HelpContextID = 225461
            Case 4
                tgrPensionista.HelpContextID = 225462

        End Select

        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub
	
    ''' <summary>
    ''' Reads cells from LocTabelaPensionista in the same way as the other Fetch handlers.
    ''' </summary>
    Private Sub TgrPensionista_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrPensionista.Fetch


        On Error GoTo L1

        If tgrPensionista.RowIndex = 0 Then
            Exit Sub
        End If

        Select Case Col
            Case 1
                Value = LocTabelaPensionista(Row).campo1
            Case 2
                Value = LocTabelaPensionista(Row).campo2
            Case 3
                Value = LocTabelaPensionista(Row).campo3
        End Select

        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub TgrPensionista_Enter() Handles tgrPensionista.Enter

        On Error GoTo L1

        supTGGotFocus(tgrPensionista)


        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Same action codes, routed to the Pensionista helpers.
    ''' </summary>
    Private Sub TgrPensionista_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrPensionista.KeyDown

        On Error GoTo L1

        Select Case supTGKeyDown(tgrPensionista, KeyCode, Shift)
            Case 800
                supVoltaCampo(sbbButtonBar.Buttons("Limpa"))
            Case 900
                supVoltaCampo(sbbButtonBar)
            Case 1000
                Call IncluiNovaLinhaP()
            Case 1100
                Call ExcluiLinhaP()
            Case 1200
                Call TgrPensionista_ButtonClick()
        End Select

        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub TgrPensionista_RowInsert(ByVal Row As Integer) Handles tgrPensionista.RowInsert


        On Error GoTo L1

        Call IncluiNovaLinhaP()

        Exit Sub
L1:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub TgrPensionista_RowDelete(ByVal Row As Integer) Handles tgrPensionista.RowDelete


        On Error GoTo L1

        Call ExcluiLinhaP()

        Exit Sub
L1:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub TgrPensionista_KeyPress(ByRef KeyAscii As Short) Handles tgrPensionista.KeyPress

        On Error GoTo L1

        Call supTGKeyPress(tgrPensionista, KeyAscii)

        Exit Sub
L1:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub TgrPensionista_RowChange() Handles tgrPensionista.RowChange

        On Error GoTo L1

        Call supTGRowChange(tgrPensionista)

        Exit Sub
L1:
        supTrataErro(Err, Nothing)

    End Sub
	
    ''' <summary>
    ''' Pensionista version of the same validation, also without the unchanged-value short-cut for
    ''' column 1.
    ''' </summary>
    Private Sub TgrPensionista_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrPensionista.CellValidate


        On Error GoTo L1

        Dim valida As Object


        If supValidaCampo(tgrPensionista) = False Then Exit Sub

        Select Case Col

            Case 1 'Verba

                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaPensionista, 1) Then
                        Call ExcluiLinhaP()
                        Cancel = False
                        Exit Sub
                    End If
                Else
                    For x = 1 To VB6ArrayMethods.UBound6(LocTabelaPensionista, 1)
                        If Val(LocTabelaPensionista(x).campo1) = Val(Value) And x <> Row Then
                            supSMsgBox("Verba já informada.", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    Next x
                    LocTabelaPensionista(Row).campo2 = Procuraverba(CStr(Val(Value)), " ")

                    If LocTabelaPensionista(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                End If
                sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                glbSQL = "Select top 1 * from AtSaseVerbas"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoDynaset, glbPlataforma) = False Then Exit Sub
                valida = glbSnapShot.EOF

                LocTabelaPensionista(Row).campo1 = Value
                locControleAbandona = -1     'Abandona alterações


                ' Defaults a missing indicator to M once a code is accepted.
                If Trim(LocTabelaPensionista(Row).campo3) = "" Then
                    LocTabelaPensionista(Row).campo3 = "M"
                End If


            Case 3
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaPensionista, 1) Then
                        Cancel = False
                        Exit Sub
                    End If
                Else
                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                    LocTabelaPensionista(Row).campo3 = Value
                    locControleAbandona = -1     'Abandona alterações
                End If

            Case 4
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaPensionista, 1) Then
                        Cancel = False
                        Exit Sub
                    End If
                Else
                    If UCase(Value) <> "M" And UCase(Value) <> "I" Then
                        supSMsgBox("Indicador Valor inválido.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    Else
                        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                        LocTabelaPensionista(Row).campo3 = Value
                        locControleAbandona = -1     'Abandona alterações
                    End If
                End If

        End Select


        tgrPensionista.Refresh(0)


        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub
	
    ''' <summary>
    ''' Cancels a tab change unless zzzValidaTab allows it.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
		
		On Error GoTo L1
		
		If zzzValidaTab(Me, picTabs) = False Then
            Cancel = True
        End If
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Changes tabs from code. The #TROCA# tag is set before Tab, so the Changing event that
    ''' follows finds it and lets this switch through. The tag is set only when the tab actually
    ''' changes.
    ''' </summary>
    Private Sub zzzTrocaTab(ByVal parTab As SUTab, ByVal parIndice As Short)

        If parTab.Tab <> parIndice Then
            parTab.Tag = "#TROCA#"
            parTab.Tab = parIndice
        End If

    End Sub
	
    ''' <summary>
    ''' Decides whether a tab switch may go ahead. A non-empty Tag marks a switch started by
    ''' zzzTrocaTab and is cleared, so it serves only once. Otherwise the switch is allowed only
    ''' when picTabs itself is the active control, as when the tab strip is clicked. DoEvents runs
    ''' first, before ActiveControl6 is read.
    ''' </summary>
    Private Function zzzValidaTab(ByVal parForm As VB6Form, ByVal parTab As SUTab) As Boolean

        VB6Methods.DoEvents6()
        If parTab.Tag <> "" Then
            parTab.Tag = ""
        Else
            If parForm.ActiveControl6 IsNot picTabs Then
                zzzValidaTab = False
                Exit Function
            End If
        End If
        zzzValidaTab = True
    End Function

End Class
