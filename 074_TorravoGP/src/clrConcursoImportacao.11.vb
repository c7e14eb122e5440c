' Loads a saved import layout and wires two virtual grids to it so the user can map columns of an
' integration file onto database fields. Leaving the layout-code field runs LeituraFormatacao,
' which copies the layout header from the database into the screen controls. It then reads the
' file's first line into TabArquivoIntegracao, one entry per field, and the layout's field rows
' into TabTabelaDBArquivo. The two grids' Fetch handlers read straight from those arrays by row.
' Dragging a row from tgrArquivoIntegracao onto tgrTabelaDB copies its part number into the chosen
' database field.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports SUControls
Imports VBLibrary
Imports VB = Microsoft.VisualBasic

Partial Public Class clrConcursoImportacao
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Returns 0 when the query fails or finds no rows, and -1 (True stored in a Short) once the
	''' layout header is loaded. Under On Error Resume Next, a failing statement is skipped and the
	''' next one runs, so the Err checks below are the only points where failures change the path.
	''' </summary>
	Private Function LeituraFormatacao() As Short
		
		Dim sSQL As String
		Dim i As Short
		Dim o As Short
		On Error Resume Next
		
        LeituraFormatacao = 0
		
        ' The layout code comes from the masked field through Val and Fix, so text that is not a
        ' number becomes 0. Each joined row repeats the header columns, so the first row supplies
        ' the header and every row supplies one field, in cdCampo order.
        sSQL = String.Format("SELECT ImportacaoOrigem.*, 
                              ImportacaoOrigemCampo.nmCampo,ImportacaoOrigemCampo.dsCampo,
                              ImportacaoOrigemCampo.nrColuna, ImportacaoOrigemCampo.cdCampo,
                              ImportacaoOrigemCampo.nrLargura, ImportacaoOrigemCampo.nrCampoIntegracao,
                              ImportacaoOrigemCampo.tpCampo, ImportacaoOrigemCampo.dsConteudoInformado 
                         FROM ImportacaoOrigem, ImportacaoOrigemCampo
                        WHERE ImportacaoOrigem.cdFormatacao      = {0}
                          AND ImportacaoOrigem.cdTabela          IN (50,51,52)
                          AND ImportacaoOrigemCampo.cdFormatacao = ImportacaoOrigem.cdFormatacao 
                          AND ImportacaoOrigemCampo.cdTabela     = ImportacaoOrigem.cdTabela
                     ORDER BY ImportacaoOrigemCampo.cdCampo", CStr(Fix(Val(mskcdFormatacao.Text))))
		
		If SULibrary.modSUSQL.supCreateRecordset(sSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUSnapshot, SULibrary.modSUSQL.glbPlataforma, modComum.snpWork) Then
			
			If Not modComum.snpWork.EOF Then
				
				LeituraFormatacao = True
                txtdsFormatacao.Text = modComum.snpWork.Fields("dsFormatacao").Value

                ' The stored file name fills the field only when the user has not typed one, but
                ' glfNmArquivo always keeps the stored name.
                If VB.Trim(txtNMArquivoIntegracao.Text) = "" Then
                    txtNMArquivoIntegracao.Text = modComum.snpWork.Fields("nmArquivo").Value
                End If
				glfNmArquivo = modComum.snpWork.Fields("nmArquivo").Value
                
				' A tpFormatacao of 0 selects the first format; any other value selects index 1,
				' which the code below treats as an Excel file.
				If modComum.snpWork.Fields("tpFormatacao").Value = 0 Then
                    cboTipoFormatacao.ListIndex = 0
                Else
                    cboTipoFormatacao.ListIndex = 1
                End If
				
				txtSeparadorCampo.Text = modComum.snpWork.Fields("dsSeparadorCampo").Value
				' The date format combo is emptied and left with the single stored format,
				' selected.
				cboFormatoDataO.Clear()
				cboFormatoDataO.AddItem(modComum.snpWork.Fields("dsFormatoData").Value, -1)
				cboFormatoDataO.ListIndex = 0
				chkAno4Digitos.Value = modComum.snpWork.Fields("inAnoQuatroDigitos").Value
                txtinDelimitadorData.Text = modComum.snpWork.Fields("dsDelimitadorData").Value
                ' Both -1 and 1 count as "header in first line", so a flag stored either way ticks
                ' the box.
                If modComum.snpWork.Fields("inConsideraCabecalho").Value = -1 Or modComum.snpWork.Fields("inConsideraCabecalho").Value = 1 Then
                    chkNmCamposPrimeiraLinha.Value = 1
                Else
                    chkNmCamposPrimeiraLinha.Value = 0
                End If
				
                
				' The query admits only tables 50, 51 and 52, so each row matches one of these
				' cases and sets the combo to index 0, 1 or 2.
				Select Case modComum.snpWork.Fields("CdTabela").Value
					Case 50
						cboTabela.ListIndex = 0
					Case 51
						cboTabela.ListIndex = 1
					Case 52
						cboTabela.ListIndex = 2
                End Select
				
				' Clearing Err here means the open check below sees only errors raised by the file
				' lookup and the open.
				Err.Clear()
				If VB6Methods.Dir6(txtNMArquivoIntegracao.Text, FileAttribute.Normal) = "" Then
                    SULibrary.modSULIB.supSMsgBox("Arquivo não Encontrado: " & glfNomeArquivo & Chr(13) & "Ao Informar outro Arquivo Verifique a Posição dos Campos (Grade)", MsgBoxStyle.Critical)
                    SULibrary.modSULIB.supVoltaCampo(txtNMArquivoIntegracao)
				Else
					glfNomeArquivo = txtNMArquivoIntegracao.Text
					' FreeFile6 supplies an unused file number, and Err is checked right after the
					' open because errors do not stop execution here.
					glfNumeroArquivo = VB6FileMethods.FreeFile6(0)
                    VB6FileMethods.FileOpen6(glfNumeroArquivo, glfNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
					If Err().Number = 0 Then
				
						' LE PRIMEIRA LINHA DO ARQUIVO DE INTEGRAÇÃO E TRASFERE PARA A TELA (GRID)
						'seta o controle para identificar que o arquivo está aberto
						modComum.glbArqIntegracaoAberto = True
						
						'se está no formato EXCEL não considerar o cabeçalho no nome dos campos
						If cboTipoFormatacao.ListIndex = 1 Then
							' Excel layouts never take field names from the first line, whatever
							' the stored flag says.
							chkNmCamposPrimeiraLinha.Value = 0
						End If
						
						' The Excel branch reads nothing from the file, so neither array nor grid
						' is filled from it.
						If cboTipoFormatacao.ListIndex = 1 Then           'ARQUIVO EXCEL
						ElseIf chkNmCamposPrimeiraLinha.Value Then        'lê o arquivo de integração e separa os título dos campos e joga na Tabela1 da tela Campos.
							If Not VB6FileMethods.EOF6(glfNumeroArquivo) Then
								' Only the first line is read; with the header option on, its
								' pieces become the field names shown in the grid.
								glfRegistro = VB6FileMethods.FileLineInput6(glfNumeroArquivo)
                                i = 1
                                modESCALA.i = 1

                                ' The array is rebuilt from size 0 and then grown to upper bound
                                ' 1, so the first field found is stored at index 2 and the grid
                                ' row count equals the upper bound.
                                ReDim TabArquivoIntegracao(0)
                                'adciona um campo a mais para acertar o indice da tabela 
                                ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)

                                ' A field is added only when a separator follows it. For "A;B;C"
                                ' with ";", i=1 finds ";" at 2, o=1 and the field is "A". Next i=3
                                ' gives "B". From i=5 no ";" follows, so the loop ends without a
                                ' field for "C".
                                Do While InStr(i, glfRegistro, VB.Trim(txtSeparadorCampo.Text)) <> 0

                                    ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)
                                    o = InStr(i, glfRegistro, VB.Trim(txtSeparadorCampo.Text)) - 1
                                    TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = VB.Mid(glfRegistro, i, o - i + 1)
                                    TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                                    ' The running counter gives each field a part number as text:
                                    ' "1", "2" and so on, in the order the fields appear in the
                                    ' line.
                                    TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = CStr(modESCALA.i)
                                    tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                                    tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)

                                    ' Moves the start past the separator, so multi-character
                                    ' separators work. With "A||B" and "||", o=1 and the next
                                    ' search starts at 1+2+1=4.
                                    i = o + VB6Methods.Len6(VB.Trim(txtSeparadorCampo.Text)) + 1
                                    modESCALA.i = modESCALA.i + 1
                                    ' glbQtdCampos only grows here; it is not reset in this
                                    ' method, so it counts fields across every load.
                                    glbQtdCampos = glbQtdCampos + 1

                                Loop

                            End If

                            'IMPRIME OS TITULOS DOS CAMPOS DO ARQUIVO INTEGRACAO
                            If VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then
                                ' Points the grid at its first row and refreshes it, and DoEvents6
                                ' lets the screen repaint before the database rows are read.
                                tgrArquivoIntegracao.RowIndex = 1
                                tgrArquivoIntegracao.Refresh(0)
                                VB6Methods.DoEvents6()
                            End If
						Else
							If Not VB6FileMethods.EOF6(glfNumeroArquivo) Then
								' Without a header, the first line is still split only to count
								' its fields, which are then named by position.
								glfRegistro = VB6FileMethods.FileLineInput6(glfNumeroArquivo)
								i = 1
								modESCALA.i = 1
								ReDim TabArquivoIntegracao(0)
								'adciona um campo a mais para acertar o indice da tabela
								ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)
								
                                Do While InStr(i, glfRegistro, VB.Trim(txtSeparadorCampo.Text)) <> 0
                                    ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)
                                    o = InStr(i, glfRegistro, VB.Trim(txtSeparadorCampo.Text)) - 1
                                    ' Fields get generic names such as "Parte1" and "Parte2",
                                    ' matching their part numbers.
                                    TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & CStr(modESCALA.i)
                                    TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                                    TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = CStr(modESCALA.i)
                                    tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                                    tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                                    i = o + VB6Methods.Len6(VB.Trim(txtSeparadorCampo.Text)) + 1
                                    modESCALA.i = modESCALA.i + 1
                                    glbQtdCampos = glbQtdCampos + 1
                                Loop

                            End If
							
							'IMPRIME OS TITULOS DOS CAMPOS DO ARQUIVO INTEGRACAO
							If VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then
                                tgrArquivoIntegracao.RowIndex = 1
                                tgrArquivoIntegracao.Refresh(0)
                                VB6Methods.DoEvents6()
                            End If
						End If

                        'fecha e abre o arquivo , para posicionar o cursor no inico do arquivo
                        Err.Number = 0
                        ' Opens the file again under a fresh number so any later reading starts at
                        ' the first line. An open error shows a message, clears the form and
                        ' leaves the function.
                        glfNomeArquivo = txtNMArquivoIntegracao.Text
                        glfNumeroArquivo = VB6FileMethods.FreeFile6(0)
                        VB6FileMethods.FileOpen6(glfNumeroArquivo, glfNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
                        'Trata abertura do arquivo.
                        If Err().Number Then SULibrary.modSULIB.supSMsgBox("Erro na Abertura do Arquivo: " & glfNomeArquivo, MsgBoxStyle.Critical) : VB6FileMethods.FileClose6(glfNumeroArquivo) : Err().Number = 0 : Call SULibrary.modSULIB.supLimpaForm(Form) : Exit Function

                        'seta o controle para identificar que o arquivo está aberto
                        modComum.glbArqIntegracaoAberto = True

                    End If
                End If
				
				'FECHA O ARQUIVO NO FINAL, PARA NÃO BLOQUEÁ-LO
				VB6FileMethods.FileClose6(glfNumeroArquivo)

                'IMPRIME CAMPOS DA TABLE NA MATRIZ DE RETORNO
                modESCALA.i = 0

                ' The recordset is still on its first row, since reading the file did not move it,
                ' so every layout field is copied. The array starts at size 0 and grows one slot
                ' per row, so field n lands at index n.
                ReDim TabTabelaDBArquivo(0)

                Do While Not modComum.snpWork.EOF
                    modESCALA.i = modESCALA.i + 1
                    ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = modComum.snpWork.Fields("nmCampo").Value
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = modComum.snpWork.Fields("cdCampo").Value
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = modComum.snpWork.Fields("dsCampo").Value
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = modComum.snpWork.Fields("tpCampo").Value
                    ' nrCampoIntegracao holds the part number the field is mapped to; the DragDrop
                    ' handler rewrites it.
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = modComum.snpWork.Fields("nrCampoIntegracao").Value
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = modComum.snpWork.Fields("nrColuna").Value
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = modComum.snpWork.Fields("nrLargura").Value
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = modComum.snpWork.Fields("dsConteudoInformado").Value
                    modComum.snpWork.MoveNext()
                Loop

                ' The grid row count equals the number of layout fields because index 0 is never
                ' filled.
                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)

                'fecha o recordset aberto
                modComum.snpWork.Close()

                'ativar botão excluir
                sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteGravacao(Form, False, False)
                ' Runs only when a layout was found; the delete button is enabled according to the
                ' form's write permission.
                HabilitaCampos()
            End If
        End If

    End Function
	
	''' <summary>
	''' The code field is disabled once it passes the checks, so a layout can be loaded only once
	''' per form session.
	''' </summary>
	Public Sub mskcdFormatacao_Leave()

        Try

            If Not SULibrary.modSULIB.supValidaCampo(mskcdFormatacao) Then Exit Sub
            'Trata preenchimento do controle.
            If Not SULibrary.modSULIB.supCampoPreenchido(mskcdFormatacao) Then Exit Sub

            If mskcdFormatacao.Text = "" Then
                SULibrary.modSULIB.supSMsgBox("Informe Código da Formatação.", MsgBoxStyle.Exclamation)
                SULibrary.modSULIB.supVoltaCampo(mskcdFormatacao)
                Exit Sub
            End If

            mskcdFormatacao.Enabled = False

            ' LeituraFormatacao runs first so the stored file name can fill the file field; the
            ' next call builds a default name only if the field is still empty.
            Call LeituraFormatacao()

            'preenche o nome do arquivo , se desejado , pelo nome da tabela do banco

            Call PreenchetxtNMArquivoIntegracao()

        Catch ex As Exception
            'Tratamento de erros
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a default file name only when none is set. The name is the application folder plus
    ''' the first eight characters of the table combo text, trimmed, plus ".txt". For "Tabela 50 X"
    ''' this is "Tabela 5.txt".
    ''' </summary>
    Private Sub PreenchetxtNMArquivoIntegracao()

        Dim vNomeArquivo As String

        'não permite mudar o código da formatação após a carga dos dados
        cmdOrigemDestino.Enabled = False

        vNomeArquivo = ""

        If txtNMArquivoIntegracao.Text = "" Then

            vNomeArquivo = ""

            If InStr(1, VB.Mid(VB.Trim(cboTabela.Text), 1, 8), " ", CompareMethod.Text) > 0 Then

                For objarq As Short = 1 To VB6Methods.Len6(VB.Trim(cboTabela.Text))

                    If VB.Mid(cboTabela.Text, objarq, 1) <> " " Then

                        If vNomeArquivo = "" Then
                            vNomeArquivo = VB.Mid(cboTabela.Text, objarq, 1)
                        Else
                            vNomeArquivo = vNomeArquivo & VB.Mid(VB.Trim(cboTabela.Text), objarq, 1)
                        End If

                    End If

                Next

            End If

            ' A backslash is inserted only when the application path does not already end with
            ' one, so the folder and the name are never joined by two.
            If VB.Right(VB6Methods.App6.Path, 1) = "\" Then
                txtNMArquivoIntegracao.Text = VB6Methods.App6.Path & VB.Trim(VB.Mid(cboTabela.Text, 1, 8)) & ".txt"
            Else
                txtNMArquivoIntegracao.Text = VB6Methods.App6.Path & "\" & VB.Trim(VB.Mid(cboTabela.Text, 1, 8)) & ".txt"
            End If

        End If

    End Sub
	
	''' <summary>
	''' Shows the common dialog only in a desktop environment; elsewhere it returns 0 without
	''' showing anything. The dialog properties are set first and the Action property then opens it.
	''' </summary>
	Private Function Seleciona_Arquivo(ByVal pFlags As Integer, ByVal pDefaultExt As String, ByVal pFilename As String, ByVal pDialogTitle As String, ByVal pFilterIndex As Short, ByVal pFilter As String, ByVal pAction As Short) As Short
		
		If SULibrary.modSULIB.supAmbienteDesktop() Then
            
            Seleciona_Arquivo = True
			
			' The dialog reopens for as long as the chosen name does not contain pDefaultExt. The
			' match is a substring test anywhere in the name, without regard to case.
			Do While True
				On Error Resume Next
                CObj(cmd).CancelError = True
                CObj(cmd).Flags = pFlags
				CObj(cmd).DefaultExt = pDefaultExt
				CObj(cmd).FileName = pFilename
				CObj(cmd).DialogTitle = pDialogTitle
				CObj(cmd).FilterIndex = pFilterIndex
				CObj(cmd).Filter = pFilter
				CObj(cmd).Action = pAction
				
				' With CancelError set, pressing Cancel raises an error, so a cancel ends here
				' with False.
				If Err().Number Then
					Seleciona_Arquivo = False
					Exit Function
				End If
				
				If CObj(cmd).FileName = "" Then
					Seleciona_Arquivo = False
					Exit Function
				End If
				
				If InStr(1, CObj(cmd).FileName, pDefaultExt, CompareMethod.Text) <= 0 Then
                    SULibrary.modSULIB.supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt, MsgBoxStyle.Information)
                Else
					Exit Do
				End If
			Loop 
			
			On Error Resume Next
			' For an Action other than 2 the file must already exist, or the result becomes False.
			' With Action 2 a name for a new file is accepted.
			If pAction <> 2 Then
				If VB6Methods.Dir6(CObj(cmd).FileName, FileAttribute.Normal) = "" Then
					Seleciona_Arquivo = False
				End If
			End If
		End If
		
	End Function
	
	''' <summary>
	''' A drag starts only from column 1. The current row and column are set first because
	''' tgrTabelaDB_DragDrop takes the source row from tgrArquivoIntegracao.RowIndex.
	''' </summary>
	Public Sub tgrArquivoIntegracao_CellDrag(ByVal Row As Integer, ByVal Col As Short)
		
        Try

            If Col = 1 Then
                tgrArquivoIntegracao.RowIndex = Row
                tgrArquivoIntegracao.ColumnIndex = Col
                If SULibrary.modSULIB.supAmbienteDesktop() Then
                    CObj(tgrArquivoIntegracao).Drag(VBRUN.DragConstants.vbBeginDrag)
                End If
            End If

        Catch ex As Exception
            'Tratamento de erros
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

	''' <summary>
	''' The virtual grid asks for each cell, and this handler answers from TabArquivoIntegracao:
	''' column 1 gives the field name and column 2 the part number. Other columns get no value.
	''' </summary>
	Public Sub tgrArquivoIntegracao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrArquivoIntegracao.Fetch
		
        Try

            Select Case Col

                Case 1
                    Value = VB.Trim(TabArquivoIntegracao(Row).nmcampo2)

                Case 2
                    Value = VB.Trim(TabArquivoIntegracao(Row).nrcampoIntegracao2)

            End Select

        Catch ex As Exception
            'Tratamento de erros
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
	
	''' <summary>
	''' Cell edits are passed to the shared grid routine in SULibrary.
	''' </summary>
	Public Sub tgrTabelaDB_CellChange()
		
        Try

            SULibrary.modSUGRID.supTGCellChange(tgrTabelaDB)

        Catch ex As Exception
            'Tratamento de erros
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
	
	''' <summary>
	''' The user is asked to confirm only when the target cell already has text. A No answer leaves
	''' the mapping unchanged.
	''' </summary>
	Public Sub tgrTabelaDB_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single)
		
        Try

            If tgrTabelaDB.ColumnText(CShort(tgrTabelaDB.ColumnIndex)) <> "" Then
                If SULibrary.modSULIB.supFMsgBox("Confirma a alteração do número da parte?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If

            ' Copies the part number of the dragged file field into the database field on the
            ' target row.
            TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nrCampoIntegracao = TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).nrcampoIntegracao2
            tgrTabelaDB.Refresh(tgrTabelaDB.RowIndex)

            Dim tam As Short
            tam = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)

            ' No part number may be mapped twice. Any other row holding the new number is reset to
            ' "0". If rows 1 and 2 hold "2" and "5" and part 5 is dropped on row 1, row 1 becomes
            ' "5" and row 2 becomes "0".
            For modESCALA.i = 1 To tam

                If TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nrCampoIntegracao = TabTabelaDBArquivo(modESCALA.i).nrCampoIntegracao And modESCALA.i <> tgrTabelaDB.RowIndex Then
                    TabTabelaDBArquivo(modESCALA.i).nrCampoIntegracao = "0"
                End If

            Next

            ' Refreshing with 0 redraws every row, since the loop above may have changed rows
            ' other than the target.
            tgrTabelaDB.Refresh(0)

        Catch ex As Exception
            'Tratamento de erros
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
	
	''' <summary>
	''' Column order is description, part number, start column, width and fixed content, each
	''' trimmed of spaces. A column number outside 1 to 5 leaves the value unchanged.
	''' </summary>
	Public Sub TgrTabelaDB_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrTabelaDB.Fetch
		
        Try

            Select Case Col

                Case 1
                    Value = VB.Trim(TabTabelaDBArquivo(Row).nmCampoTraduzido)

                Case 2
                    Value = VB.Trim(TabTabelaDBArquivo(Row).nrCampoIntegracao)

                Case 3
                    Value = VB.Trim(TabTabelaDBArquivo(Row).inPosicaoInicial)

                Case 4
                    Value = VB.Trim(TabTabelaDBArquivo(Row).inQtdadeBytes)

                Case 5
                    Value = VB.Trim(TabTabelaDBArquivo(Row).dsConteudoInformado)

            End Select

        Catch ex As Exception
            'Tratamento de erros
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
	
	''' <summary>
	''' Focus entry is handled by the shared grid routine.
	''' </summary>
	Public Sub TgrTabelaDB_Enter()
		
        Try

            SULibrary.modSUGRID.supTGGotFocus(tgrTabelaDB)

        Catch ex As Exception
            'Tratamento de erros
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
	
	''' <summary>
	''' Keystrokes go to the shared grid routine; since KeyAscii is passed by reference, the key the
	''' routine sees can be altered before the grid gets it.
	''' </summary>
	Public Sub TgrTabelaDB_KeyPress(ByRef KeyAscii As Short)
		
        Try

            SULibrary.modSUGRID.supTGKeyPress(tgrTabelaDB, KeyAscii)

        Catch ex As Exception
            'Tratamento de erros
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
