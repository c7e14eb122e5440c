' Keeps the set of holiday dates stored in table Feriado for one branch code, an optional sequence
' number and one year, and shows them as twelve seven-by-six month grids where each click toggles
' a day. Form_Load lays out the grids and draws the current year. Choosing a branch, sequence and
' year ends in Leitura, which loads that year's rows into glfDatas and locks the key fields.
' Clicks go through picFig_Click, which turns the last mouse position into a day, redraws its box
' with MarcaDia and toggles it in glfDatas through AtualizaArray. Grava and Exclui rewrite or
' delete the year's rows and clear matching HistoricoCalendarioDia rows in one transaction, then
' Limpa resets the screen. Leitura must run before Grava or Exclui, since it sets glfDataInicio,
' glfDataFim and glfInclui.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6VariantMethods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports GP.Comum.modComum
Imports SUControls.SUForm
Imports Torravo.GP.modGPLIB
Public Class clrFeriado
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Set to True in Form_Load and cleared by the first Form_Paint, so supLimpaForm runs on the
	''' first paint only.
	''' </summary>
	Dim glfPrimeiraVez As Short
	''' <summary>
	''' Year drawn by MontaCalendario; EncheCal, MarcaDia and picFig_Click compute day cells against
	''' this year, not against mskAno.
	''' </summary>
	Dim glfNumAno As Short
	''' <summary>
	''' Last pointer position over a month grid, in grid cell units; picFig_Click reads it because
	''' the click handlers receive no coordinates.
	''' </summary>
	Dim glfMouseX As Single
	Dim glfMouseY As Single
	''' <summary>
	''' Holiday dates of the shown year. Entries are Date values read by Leitura or "dd/mm/yyyy"
	''' strings added by clicks, and blank slots are normal: slot 0 is always left empty and
	''' unmarked days are blanked rather than removed.
	''' </summary>
	Dim glfDatas() As Object
	''' <summary>
	''' Cap on non-blank entries in glfDatas, set to 366 in Form_Load; picFig_Click refuses new
	''' marks once the count reaches it.
	''' </summary>
	Dim glfLimite As Integer
	''' <summary>
	''' True while MontaCalendario redraws, so picFig_Click ignores clicks that DoEvents6 delivers
	''' mid-redraw.
	''' </summary>
	Dim glfMontandoCalendario As Short
	''' <summary>
	''' True when Leitura found no rows for the key; Grava then skips its initial DELETE and logs
	''' "INC" instead of "ALT".
	''' </summary>
	Dim glfInclui As Short
    ''' <summary>
    ''' First and last day of the year in mskAno, set by Leitura as "01/01/yyyy" and "31/12/yyyy";
    ''' Grava and Exclui reuse them as the date bounds of their DELETE.
    ''' </summary>
    Dim glfDataInicio As String = ""
    Dim glfDataFim As String = ""
''' <summary>
''' Toggles one day in glfDatas. If the built "dd/mm/yyyy" string already equals an entry, that slot
''' is blanked. Otherwise the string goes into the first blank slot or, when none is blank, into a
''' new slot appended at the end. For example, the day 5, 3 and 2025 gives "05/03/2025"; a second
''' call with the same values blanks that slot again.
''' </summary>
Private Sub AtualizaArray(ByVal PDia As Object, ByVal PMes As Object, ByVal Pano As Object)
	Dim lcAuxData As String
	Dim lcReg As Short
	lcAuxData = Format6(PDia, "00", 0, 0) & "/" & Format6(PMes, "00", 0, 0) & "/" & Format6(Pano, "0000", 0, 0)
	For lcReg = 0 To UBound6(glfDatas, 1)
		If lcAuxData = glfDatas(lcReg) Then
			glfDatas(lcReg) = ""
			Exit Sub
		End If
	Next lcReg
	For lcReg = 0 To UBound6(glfDatas, 1)
		If Trim(glfDatas(lcReg)) = "" Then
			glfDatas(lcReg) = lcAuxData
			Exit Sub
		End If
	Next lcReg
	' No blank slot was found, so the array grows by one and the new date takes the last slot.
	ReDim Preserve glfDatas(UBound6(glfDatas, 1) + 1)
	glfDatas(UBound6(glfDatas, 1)) = lcAuxData
End Sub

''' <summary>
''' Rejects a year below 1753, shows the message and returns focus to the field when it can take
''' focus; Val of non-numeric text gives 0, which also fails.
''' </summary>
Function funValidaAno(ByVal parAno As Object) As Boolean
    If Val(parAno.Text) < 1753 Then
		Call supSMsgBox("O ano não pode ser menor que 1753.", vbExclamation)
		If parAno.Visible AndAlso parAno.Enabled Then
			Call supVoltaCampo(parAno)
		End If
		funValidaAno = False
	Else
		funValidaAno = True
	End If
End Function

''' <summary>
''' Steps the year back by one and reloads. Under Option Strict Off the mask text is converted to a
''' number for the subtraction, so "2025" becomes 2024.
''' </summary>
Public Sub cmdAnoAnterior_Click()
	Try

		If Not supCampoPreenchido(mskAno) Then
			Exit Sub
		End If
		mskAno.Text = mskAno.Text - 1
		' If the new year fails validation, the step is undone so the field keeps its last valid
		' year.
		If Not funValidaAno(mskAno) Then
			mskAno.Text = mskAno.Text + 1
			Exit Sub
		End If
		Call Leitura()

	Catch ex As Exception
		supTrataErro(Err, Nothing)
	End Try
End Sub

''' <summary>
''' Lookup of existing holiday dates for the current branch and, if given, the sequence. The chosen
''' date sets only the year, and Leitura runs whether or not something was picked.
''' </summary>
Public Sub mskAno_ButtonClick()
    
	Try

        ' Platform 1 passes the company database by name; any other platform passes the ODBC
        ' connect string instead.
        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If
        ' The lookup takes no arguments, so its title, table, columns, widths, return field and
        ' SQL are handed over through these shared glb variables, which must all be set before
        ' supConsultaTabela is called.
        glbTituloConsulta = "Feriados"
		glbNomeTabela = "Feriado"
		glbCampo = "[DtFeriado]"
		glbNomeColunas = "[Feriados]"
		glbTamanhoColunas = "2"
		glbRetorno = "DtFeriado"
		glbSql = "Select DtFeriado " & " from Feriado where"
        glbSql = glbSql & " cdFilial = " & Val(mskCdFilial.Text)
		If mskSequenciaIndicadorFuncional.Text <> "" Then
			glbSql = glbSql & " and nrSequenciaIndicador = " & Val(mskSequenciaIndicadorFuncional.Text)
		End If
		glbSql = glbSql & " order by DtFeriado"
        Call supConsultaTabela("", Nothing)
		If glbItemSelect <> "" Then
			' glbItemSelect holds the chosen DtFeriado value; Year extracts only its year for the
			' field.
			mskAno.Text = Year(glbItemSelect)
		Else
			Call supVoltaCampo(mskAno)
		End If
		Call Leitura()


	Catch ex As Exception
		supTrataErro(Err, Nothing)
	End Try
End Sub

''' <summary>
''' Opens the branch lookup; on a pick it fills the code and name through LeituraFilial1 and moves
''' focus on to the sequence field.
''' </summary>
Public Sub mskCdFilial_ButtonClick()
    
	Try

        Call ConsultaTabela("Filial", "")
        If glbItemSelect <> "" Then
            mskCdFilial.Text = glbItemSelect
            Call LeituraFilial1()
            Call supVoltaCampo(mskSequenciaIndicadorFuncional)
        Else
            Call supVoltaCampo(mskCdFilial)
        End If

	Catch ex As Exception
		supTrataErro(Err, Nothing)
	End Try
End Sub

''' <summary>
''' Lookup of sequences belonging to the indicator configured in InstalacaoGeral; it is refused when
''' that configuration reads "0".
''' </summary>
Public Sub mskSequenciaIndicadorFuncional_ButtonClick()
 
 
	Try

        If BuscaInformacaoTabela("GP", "InstalacaoGeral", "", "cdIndicadorFuncionalFeriado") = "0" Then
            Call supSMsgBox("Indicador Funcional não está instalado para a empresa!", vbExclamation)
            supVoltaCampo(mskSequenciaIndicadorFuncional)
            Exit Sub
        End If

        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If
        glbTituloConsulta = "Sequência do Indicador Funcional"
		glbNomeTabela = "IndicadorFuncionalSequencia"
		glbCampo = "[nrSequencia][dsSequencia]"
		glbNomeColunas = "[Sequência][Descrição]"
		glbTamanhoColunas = "6 40"
		glbRetorno = "nrSequencia"
		' The join with InstalacaoGeral limits the list to sequences of the configured
		' cdIndicadorFuncionalFeriado.
		glbSql = "Select IndicadorFuncionalSequencia.* from IndicadorFuncionalSequencia, InstalacaoGeral"
		glbSql = glbSql & " Where IndicadorFuncionalSequencia.cdIndicador = InstalacaoGeral.cdIndicadorFuncionalFeriado"
		glbSql = glbSql & " order by nrSequencia"
        Call supConsultaTabela("", Nothing)
		If glbItemSelect <> "" Then
			mskSequenciaIndicadorFuncional.Text = glbItemSelect
			' The description is fetched again using the configured indicator and the picked
			' sequence number.
			mskSequenciaIndicadorFuncional.Description = BuscaSequenciaIndicador(BuscaInformacaoTabela("GP", "InstalacaoGeral", "", "cdIndicadorFuncionalFeriado"), mskSequenciaIndicadorFuncional.Text)
			Call supVoltaCampo(mskAno)
		Else
			Call supVoltaCampo(mskSequenciaIndicadorFuncional)
		End If


	Catch ex As Exception
		supTrataErro(Err, Nothing)
	End Try
End Sub

''' <summary>
''' Normalises the sequence on leaving: empty becomes "0". A known sequence shows its description,
''' "0" with no match shows "Sem Indicador", and any other unknown value gives a message and returns
''' focus.
''' </summary>
Public Sub mskSequenciaIndicadorFuncional_Leave()

	Try

		If Not supValidaCampo(mskSequenciaIndicadorFuncional) Then
			Exit Sub
        End If
        If mskSequenciaIndicadorFuncional.Text = "" Then
            mskSequenciaIndicadorFuncional.Text = "0"
        End If
        mskSequenciaIndicadorFuncional.Description = BuscaSequenciaIndicador(BuscaInformacaoTabela("GP", "InstalacaoGeral", "", "cdIndicadorFuncionalFeriado"), mskSequenciaIndicadorFuncional.Text)
        If mskSequenciaIndicadorFuncional.Description = "" AndAlso mskSequenciaIndicadorFuncional.Text = "0" Then
            mskSequenciaIndicadorFuncional.Description = "Sem Indicador"
        Else
            If mskSequenciaIndicadorFuncional.Description = "" Then
                Call supSMsgBox("Sequência de Indicador Funcional Inválido", vbExclamation)
                supVoltaCampo(mskSequenciaIndicadorFuncional)
            End If
        End If


    Catch ex As Exception
		supTrataErro(Err, Nothing)
	End Try
End Sub

''' <summary>
''' Deletes every holiday of the loaded year for the branch, and for the sequence when one is given,
''' plus the matching HistoricoCalendarioDia rows, all in one transaction.
''' </summary>
Public Sub sbbButtonBar_Exclui()
 
	Try

        If Not supConfirmaExclusao() Then
            Exit Sub
        End If
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Exit Sub
        End If
        ' The inner Try rolls back and rethrows, so any exception leaves no partial delete and is
        ' reported by the outer Catch.
        Try
            Call supBeginTrans()

            Dim lsSql As String
            lsSql = "DELETE FROM Feriado WHERE "
            lsSql = lsSql & "CdFilial = " & Val(mskCdFilial.Text)

            If mskSequenciaIndicadorFuncional.Text <> "" Then
                lsSql = lsSql & " and nrSequenciaIndicador = " & Val(mskSequenciaIndicadorFuncional.Text)
            End If
            ' The bounds come from glfDataInicio and glfDataFim, which only Leitura sets; the
            ' Exclui button is only enabled there.
            lsSql = lsSql & " and DtFeriado >= #" & Format6(glfDataInicio, "mm/dd/yyyy", 0, 0) & "# and DtFeriado <= #" & Format6(glfDataFim, "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordset(lsSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsSnapshot, glbPlataforma) Then
                Call supRollback()
                Exit Sub
            End If

            ' Clears HistoricoCalendarioDia rows of the same year whose cdMatricula is 0 and
            ' sqContrato is above 0, with tpCalendario matched against the branch code.
            lsSql = "Delete From HistoricoCalendarioDia"
            lsSql = lsSql & " Where (cdMatricula = 0 and sqContrato > 0 )"
            lsSql = lsSql & " and year(dtAfastAusen) = " & Val(mskAno.Text)

            lsSql = lsSql & " and (tpCalendario = " & Val(mskCdFilial.Text) & ")"
            If mskSequenciaIndicadorFuncional.Text <> "" Then
                lsSql = lsSql & " and (nrSequenciaIndicador = " & Val(mskSequenciaIndicadorFuncional.Text) & ")"
            End If

            If Not supCreateRecordset(lsSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsSnapshot, glbPlataforma) Then
                Call supRollback()
                Exit Sub
            End If
            Call supLogAtualizacao(sbbButtonBar.Menu, "EXC" & " FERIADO-cdFilial:" & mskCdFilial.Text & " nrSequenciaIndicador: " & mskSequenciaIndicadorFuncional.Text)
            Call supCommitTrans()
        Catch ex As Exception
            Call supRollback()
            Throw
        End Try


    Catch ex As Exception
		supTrataErro(Err, Nothing)
    Finally
        ' The Finally clears the form on every path, including a declined confirmation, a denied
        ' authorization and a failed statement.
        Call sbbButtonBar_Limpa()
	End Try
End Sub

''' <summary>
''' Writes the marked days of the shown year. For an existing key the year's rows are deleted first,
''' then one INSERT runs per non-blank entry of glfDatas, then the matching HistoricoCalendarioDia
''' rows are cleared, all in one transaction. The form is cleared only after a commit.
''' </summary>
Public Sub sbbButtonBar_Grava()
 
	Try


        If Not supCampoPreenchido(mskAno) Then
            Exit Sub
        End If
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If
        Try
            Call supBeginTrans()

            Dim lsSql As String
            ' When Leitura found no rows there is nothing to replace, so the DELETE is skipped.
            If Not glfInclui Then
                lsSql = "DELETE FROM Feriado WHERE "
                lsSql = lsSql & "CdFilial = " & Val(mskCdFilial.Text)

                If mskSequenciaIndicadorFuncional.Text <> "" Then
                    lsSql = lsSql & " and nrSequenciaIndicador = " & Val(mskSequenciaIndicadorFuncional.Text)
                End If
                lsSql = lsSql & " and DtFeriado >= #" & Format6(glfDataInicio, "mm/dd/yyyy", 0, 0) & "# and DtFeriado <= #" & Format6(glfDataFim, "mm/dd/yyyy", 0, 0) & "#"

                If Not supCreateRecordset(lsSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsSnapshot, glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If
            End If

            ' The LINQ filter skips Nothing and empty entries, including slot 0 and days that were
            ' unmarked by AtualizaArray.
            Dim mydates As Object() = glfDatas
            For Each dDate As Object In From x In mydates Where Not (x Is Nothing OrElse x.ToString = "")
                lsSql = "INSERT INTO Feriado ("
                lsSql = lsSql & "CdFilial, "
                lsSql = lsSql & "nrSequenciaIndicador, "
                lsSql = lsSql & "DtFeriado) "
                lsSql = lsSql & " VALUES ("
                lsSql = lsSql & Val(mskCdFilial.Text)
                ' Val of an empty sequence field gives 0, so rows are inserted with sequence 0
                ' when none was entered.
                lsSql = lsSql & ", " & Val(mskSequenciaIndicadorFuncional.Text)
                lsSql = lsSql & ", #" & Format6(dDate, "mm/dd/yyyy", 0, 0) & "#"
                lsSql = lsSql & ")"

                If Not supCreateRecordset(lsSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsSnapshot, glbPlataforma) Then
                    ' A failed statement rolls back and leaves by Exit Sub, skipping
                    ' sbbButtonBar_Limpa so the user's marks stay on screen.
                    Call supRollback()
                    Exit Sub
                End If
            Next
            lsSql = "Delete From HistoricoCalendarioDia"
            lsSql = lsSql & " Where (cdMatricula = 0 and sqContrato > 0 )"
            lsSql = lsSql & " and year(dtAfastAusen) = " & Val(mskAno.Text)

            lsSql = lsSql & " and (tpCalendario = " & Val(mskCdFilial.Text) & ")"
            If mskSequenciaIndicadorFuncional.Text <> "" Then
                lsSql = lsSql & " and (nrSequenciaIndicador = " & Val(mskSequenciaIndicadorFuncional.Text) & ")"
            End If

            If Not supCreateRecordset(lsSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsSnapshot, glbPlataforma) Then
                Call supRollback()
                Exit Sub
            End If

            ' The log tag is "INC" for a key that had no rows when it was read and "ALT" for one
            ' that did.
            Call supLogAtualizacao(sbbButtonBar.Menu, If(glfInclui, "INC", "ALT") & " FERIADO-cdFilial:" & mskCdFilial.Text & " nrSequenciaIndicador: " & mskSequenciaIndicadorFuncional.Text)
            Call supCommitTrans()

        Catch ex As Exception
            Call supRollback()
            Throw
        End Try

        Call sbbButtonBar_Limpa()

	Catch ex As Exception
		supTrataErro(Err, Nothing)
	End Try
End Sub

''' <summary>
''' Prints the year as a page of twelve month pictures in three rows of four, with month names,
''' weekday initials, a logo, a heading with the year and a frame with grid lines. The drawing is
''' done only on the desktop, but EndDoc and the confirmation message run on every platform.
''' </summary>
Public Sub sbbButtonBar_Imprime()
	Dim ljX As Single
	Dim ljY As Single

	' Pictures are placed at multiples of ljX across, so the four columns start at 1630, 3260,
	' 4890 and 6520.
	ljX = 1630
	ljY = 1550

	Try


		' Val of empty or non-numeric text is 0, so printing needs a year in the field.
		If Val(mskAno.Text) = 0 Then
			Call supSMsgBox("Ano Inválido", vbExclamation)
			Call supVoltaCampo(mskAno)
			Exit Sub
		End If

		If supAmbienteDesktop Then
			Me.Form.BackColor = System.Drawing.Color.White

			Impressora.PaintPicture(picFig_000.Image, 1 * ljX, ljY, picFig_000.Width, picFig_000.Height)
			Impressora.PaintPicture(picFig_001.Image, 2 * ljX, ljY, picFig_001.Width, picFig_001.Height)
			Impressora.PaintPicture(picFig_002.Image, 3 * ljX, ljY, picFig_002.Width, picFig_002.Height)
			Impressora.PaintPicture(picFig_003.Image, 4 * ljX, ljY, picFig_003.Width, picFig_003.Height)

			Impressora.CurrentX = 1800
			Impressora.CurrentY = 1200
			Impressora.Imprime("       Janeiro                        Fevereiro                    Março                          Abril", True)

			Impressora.CurrentX = 1700
			Impressora.CurrentY = 1400
			Impressora.FontSize = 6
			Impressora.Imprime("D    S    T    Q    Q    S    S       D    S    T    Q    Q    S    S       D    S    T    Q    Q    S    S       D    S    T    Q    Q    S    S", True)
			Impressora.FontSize = 8.28

			ljX = 1630
			' Each following row starts below the pictures of the rows above it plus a 300-unit
			' gap per row.
			ljY = 1550 + picFig_000.Height + 300
			Impressora.PaintPicture(picFig_004.Image, 1 * ljX, ljY, picFig_004.Width, picFig_004.Height)
			Impressora.PaintPicture(picFig_005.Image, 2 * ljX, ljY, picFig_005.Width, picFig_005.Height)
			Impressora.PaintPicture(picFig_006.Image, 3 * ljX, ljY, picFig_006.Width, picFig_006.Height)
			Impressora.PaintPicture(picFig_007.Image, 4 * ljX, ljY, picFig_007.Width, picFig_007.Height)

			Impressora.CurrentX = 1800
			Impressora.CurrentY = 1200 + picFig_000.Height + 300
			Impressora.Imprime("       Maio                            Junho                          Julho                           Agosto", True)

			Impressora.CurrentX = 1700
			Impressora.CurrentY = 1400 + picFig_000.Height + 300
			Impressora.FontSize = 6
			Impressora.Imprime("D    S    T    Q    Q    S    S       D    S    T    Q    Q    S    S       D    S    T    Q    Q    S    S       D    S    T    Q    Q    S    S", True)
			Impressora.FontSize = 8.28

			ljX = 1630
			ljY = 1550 + picFig_000.Height + picFig_004.Height + 600
			Impressora.PaintPicture(picFig_008.Image, 1 * ljX, ljY, picFig_008.Width, picFig_008.Height)
			Impressora.PaintPicture(picFig_009.Image, 2 * ljX, ljY, picFig_009.Width, picFig_009.Height)
			Impressora.PaintPicture(picFig_010.Image, 3 * ljX, ljY, picFig_010.Width, picFig_010.Height)
			Impressora.PaintPicture(picFig_011.Image, 4 * ljX, ljY, picFig_011.Width, picFig_011.Height)

			Impressora.CurrentX = 1800
			Impressora.CurrentY = 1200 + picFig_000.Height + picFig_004.Height + 600
			Impressora.Imprime("       Setembro                    Outrubro                     Novembro                   Dezembro", True)

			Impressora.CurrentX = 1700
			Impressora.CurrentY = 1400 + picFig_000.Height + picFig_004.Height + 600
			Impressora.FontSize = 6
			Impressora.Imprime("D    S    T    Q    Q    S    S       D    S    T    Q    Q    S    S       D    S    T    Q    Q    S    S       D    S    T    Q    Q    S    S", True)
			Impressora.FontSize = 8.28

			Impressora.PaintPicture(imagem1.Picture, 1630, 850, imagem1.Width, imagem1.Height)

			Impressora.CurrentX = 7250
			Impressora.CurrentY = 900
			Impressora.FontSize = 12
			Impressora.Imprime("GP", True)
			Impressora.FontSize = 8.28
			Impressora.CurrentX = 4500
			Impressora.CurrentY = 900
			Impressora.FontSize = 12
			Impressora.Imprime(mskAno.Text, True)
			Impressora.FontSize = 8.28
			' An outer frame from (1570, 800) to (8100, 6200); the lines that follow split it into
			' the month rows and four columns.
			Impressora.Linha(False, 1570, 800, False, 8100, 6200, Integer.MinValue, True, False)

			Impressora.Linha(False, 1570, 1200, False, 8100, 1200, Integer.MinValue, False, False)
			Impressora.Linha(False, 1570, 2850, False, 8100, 2850, Integer.MinValue, False, False)
			Impressora.Linha(False, 1570, 4490, False, 8100, 4490, Integer.MinValue, False, False)


			Impressora.Linha(False, 3200, 1200, False, 3200, 6200, Integer.MinValue, False, False)
			Impressora.Linha(False, 4850, 1200, False, 4850, 6200, Integer.MinValue, False, False)
			Impressora.Linha(False, 6470, 1200, False, 6470, 6200, Integer.MinValue, False, False)

		End If
		Impressora.EndDoc()
        Call supSMsgBox(String.Format("Calendário impresso em {0}.", Impressora.DeviceName), vbInformation)

	Catch ex As Exception
		supTrataErro(Err, Nothing)
	Finally
		' The Finally puts the normal back colour back even when printing failed.
		If supAmbienteDesktop Then
			Me.Form.BackColor = System.Drawing.SystemColors.Control
		End If
	End Try
End Sub

''' <summary>
''' Resets the screen for a new key: clears and re-enables the three fields, disables Grava and
''' Exclui, empties glfDatas to a single blank slot and redraws the grids.
''' </summary>
Public Sub sbbButtonBar_Limpa()

    Try

        mskCdFilial.Text = ""
        mskCdFilial.Enabled = True
        mskCdFilial.Description = ""
        mskAno.Text = ""
        mskAno.Enabled = True
        mskSequenciaIndicadorFuncional.Text = ""
        mskSequenciaIndicadorFuncional.Enabled = True
        mskSequenciaIndicadorFuncional.Description = ""
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        ' A single empty slot keeps glfDatas usable by the loops in MontaCalendario, picFig_Click
        ' and AtualizaArray.
        glfDatas = New Object(0) {}
        Call MontaCalendario()

        Call supVoltaCampo(mskCdFilial)
    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Steps the year forward by one and reloads; the same validation as cmdAnoAnterior_Click undoes
''' the step on failure.
''' </summary>
Public Sub cmdProximoAno_Click()
	Try

		If Not supCampoPreenchido(mskAno) Then
			Exit Sub
		End If
		mskAno.Text = mskAno.Text + 1
		If Not funValidaAno(mskAno) Then
			mskAno.Text = mskAno.Text - 1
			Exit Sub
		End If
		Call Leitura()


	Catch ex As Exception
		supTrataErro(Err, Nothing)
	End Try
End Sub
''' <summary>
''' Scales the month picture to 7 by 6 units so each day cell is one unit square, then draws the six
''' inner vertical and five inner horizontal lines. picFig_Click and PoeNum depend on this scale.
''' </summary>
Private Sub DesenhaLinhas(ByVal pIndice As Object)
	Dim lcAux As Object
	Dim LcAux1 As Object

	If supAmbienteDesktop Then
		GetPictureBox(pIndice).Scale(0, 0, 7, 6)
		GetPictureBox(pIndice).DrawMode = 7
		For lcAux = 1 To 6
			GetPictureBox(pIndice).Line(VBLibrary.VBRUN.GraphicsOptions.None, lcAux, 0, lcAux, 6)
		Next lcAux
		For LcAux1 = 1 To 5
			GetPictureBox(pIndice).Line(VBLibrary.VBRUN.GraphicsOptions.None, 0, LcAux1, 7, LcAux1)
		Next LcAux1
	End If
End Sub

''' <summary>
''' Writes the day numbers of one month. lcQtd is the gap between the first of this month and the
''' first of the next; DateSerial rolls month 13 over to January, so index 11 also gets 31 days.
''' lcPri is the number of blank cells before day 1, so day n goes to cell n + lcPri. For example,
''' in January 2025 the first is a Wednesday, so Weekday is 4, lcPri is 3 and day 1 lands in cell 4.
''' </summary>
Private Sub EncheCal(ByVal pIndice As Object)
	Dim lcDataIni As Integer
	Dim lcQtd As Integer
	Dim lcPri As Integer
	Dim lcAux As Short

	lcDataIni = DateToDouble6(DateSerial(glfNumAno, pIndice + 1, 1))
	lcQtd = CInt(DateToDouble6(DateSerial(glfNumAno, pIndice + 2, 1))) - lcDataIni
	lcPri = Weekday6(DoubleToDate6(lcDataIni), 1) - 1
	For lcAux = 1 To lcQtd
		' Weekday with Sunday as the first day returns 1 for Sunday, so Sundays are written in red
		' and the colour goes back to black after each number.
		If Weekday6(DateSerial(glfNumAno, pIndice + 1, lcAux), 1) = 1 Then
			If supAmbienteDesktop Then
				GetPictureBox(pIndice).ForeColor = System.Drawing.Color.Red
			End If
		End If
		Call PoeNum(lcAux + lcPri, lcAux, pIndice)
		If supAmbienteDesktop Then
			GetPictureBox(pIndice).ForeColor = FromOleColor6(vbBlack)
		End If
	Next lcAux
End Sub

''' <summary>
''' Sets up the form once: the cap of 366 marks, the first-paint flag, two rows of six labels and
''' two rows of six month pictures placed through ColocaObjetos, an empty glfDatas and the current
''' year, then draws the calendar.
''' </summary>
Public Sub Form_Load()
    Dim lcControles() As Object
	Dim lcAux As Short
	Try

		Call ajustaPropriedadesPadrao(Me.Form)

		glfLimite = 366

		glfPrimeiraVez = CInt(True)
		For lcAux = 0 To 5
			If lcAux = 0 Then
				' Only the first control of each row gets a fixed position; the rest of the row is
				' gathered into lcControles for ColocaObjetos.
				ReDim lcControles(0)
				If supAmbienteDesktop Then
					GetLabel(lcAux).Top = 2220
					GetLabel(lcAux).Left = 60
				End If
			Else
				ReDim Preserve lcControles(UBound6(lcControles, 1) + 1)
			End If
			lcControles(lcAux) = GetLabel(lcAux)
		Next 
        Call ColocaObjetos(lcControles)

		For lcAux = 6 To 11
			If lcAux = 6 Then
				ReDim lcControles(0)
				If supAmbienteDesktop Then
					GetLabel(lcAux).Top = 4125
					GetLabel(lcAux).Left = 60
				End If
			Else
				ReDim Preserve lcControles(UBound6(lcControles, 1) + 1)
			End If
			' The second group is reindexed from 0, so controls 6 to 11 fill slots 0 to 5.
			lcControles(lcAux - 6) = GetLabel(lcAux)
		Next 
        Call ColocaObjetos(lcControles)


		For lcAux = 0 To 5
			If lcAux = 0 Then
				ReDim lcControles(0)
				If supAmbienteDesktop Then
					GetPictureBox(lcAux).Top = 2670
					GetPictureBox(lcAux).Left = 60
				End If
			Else
				ReDim Preserve lcControles(UBound6(lcControles, 1) + 1)
			End If
			lcControles(lcAux) = GetPictureBox(lcAux)
		Next 
        Call ColocaObjetos(lcControles)

		For lcAux = 6 To 11
			If lcAux = 6 Then
				ReDim lcControles(0)
				If supAmbienteDesktop Then
					GetPictureBox(lcAux).Top = 4530
					GetPictureBox(lcAux).Left = 60
				End If
			Else
				ReDim Preserve lcControles(UBound6(lcControles, 1) + 1)
			End If
			lcControles(lcAux - 6) = GetPictureBox(lcAux)
		Next 
        Call ColocaObjetos(lcControles)

		ReDim glfDatas(0)
		mskAno.Text = Year(Now)

		Call MontaCalendario()

	Catch ex As Exception
		supTrataErro(Err, Nothing)
	End Try
End Sub

''' <summary>
''' Maps a month index from 0 to 11 to its picture control; any other index matches no case and
''' returns Nothing.
''' </summary>
Private Function GetPictureBox(ByVal parIndice As Short) As SUControls.ISUPictureBox
	Select Case (parIndice)
		Case 0 : Return picFig_000
		Case 1 : Return picFig_001
		Case 2 : Return picFig_002
		Case 3 : Return picFig_003
		Case 4 : Return picFig_004
		Case 5 : Return picFig_005
		Case 6 : Return picFig_006
		Case 7 : Return picFig_007
		Case 8 : Return picFig_008
		Case 9 : Return picFig_009
		Case 10 : Return picFig_010
		Case 11 : Return picFig_011
	End Select
End Function

''' <summary>
''' Maps an index from 0 to 11 to its label control; any other index returns Nothing.
''' </summary>
Private Function GetLabel(ByVal parIndice As Short) As SUControls.ISULabel
	Select Case (parIndice)
		Case 0 : Return lblnmMesDia_000
		Case 1 : Return lblnmMesDia_001
		Case 2 : Return lblnmMesDia_002
		Case 3 : Return lblnmMesDia_003
		Case 4 : Return lblnmMesDia_004
		Case 5 : Return lblnmMesDia_005
		Case 6 : Return lblnmMesDia_006
		Case 7 : Return lblnmMesDia_007
		Case 8 : Return lblnmMesDia_008
		Case 9 : Return lblnmMesDia_009
		Case 10 : Return lblnmMesDia_010
		Case 11 : Return lblnmMesDia_011
	End Select
End Function

''' <summary>
''' The first paint calls supLimpaForm once, and the flag stops later repaints from calling it
''' again.
''' </summary>
Public Sub Form_Paint()

	Try

		' glfPrimeiraVez is a Short holding CInt(True), that is -1, and it is compared with True
		' under Option Strict Off.
		If glfPrimeiraVez = True Then
			glfPrimeiraVez = CInt(False)
            Call supLimpaForm(Me.Form)
		End If

	Catch ex As Exception
		supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Loads the holidays of the branch, the optional sequence and the year in mskAno. It sets the year
''' bounds, enables Grava as permitted, rebuilds glfDatas and sets glfInclui, locks the three key
''' fields and redraws. If the query cannot be created it returns early and leaves glfDatas and the
''' fields unchanged.
''' </summary>
Private Sub Leitura()
	Dim rsDADO As DAORecordset
	Dim lcSql As String

    Try

        ' These bounds are kept for Grava and Exclui so that they act on exactly the year that was
        ' read.
        glfDataInicio = "01/01/" & Val(mskAno.Text)
        glfDataFim = "31/12/" & Val(mskAno.Text)

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

		lcSql = "Select * from Feriado where"
        lcSql = lcSql & " cdFilial = " & Val(mskCdFilial.Text)
		If mskSequenciaIndicadorFuncional.Text <> "" Then
            lcSql = lcSql & " and nrSequenciaIndicador = " & Val(mskSequenciaIndicadorFuncional.Text)
		End If

        lcSql = lcSql & " and DtFeriado >= #" & Format6(glfDataInicio, "mm/dd/yyyy", 0, 0) & "# and DtFeriado <= #" & Format6(glfDataFim, "mm/dd/yyyy", 0, 0) & "#"

		If Not supCreateRecordset(lcSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsDynaset, glbPlataforma, rsDADO) Then
			Exit Sub
		End If

		' Slot 0 stays empty and each row is appended after it, so the upper bound equals the
		' number of rows read.
		ReDim glfDatas(0)

		If rsDADO.RecordCount > 0 Then
			glfInclui = False
			Do Until rsDADO.EOF
				ReDim Preserve glfDatas(UBound6(glfDatas, 1) + 1)
				glfDatas(UBound6(glfDatas, 1)) = rsDADO("DtFeriado").Value
				rsDADO.MoveNext()
			Loop 
			' Exclui is offered only when at least one date was loaded, and only as far as
			' supPermiteExclusao allows.
			If UBound6(glfDatas, 1) > 0 Then
				sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
			End If
		Else
			glfInclui = True
		End If

		' The key fields stay locked until sbbButtonBar_Limpa, so the marks on screen always match
		' the key they were read for.
		mskCdFilial.Enabled = False
		mskSequenciaIndicadorFuncional.Enabled = False
		mskAno.Enabled = False
		Call MontaCalendario()

	Finally
		If rsDADO IsNot Nothing Then
			rsDADO.Close()
		End If
	End Try
End Sub

''' <summary>
''' Looks up the typed branch code; when found, it rewrites the code as stored and shows the branch
''' name, otherwise it shows a message and leaves the fields as they are.
''' </summary>
Private Sub LeituraFilial1()
    Dim rsFilial As DAORecordset

    Try

        If Not supCreateRecordset("SELECT * FROM Filial where CdFilial = " & Val(mskCdFilial.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsDynaset, glbPlataforma, rsFilial) Then
            Exit Sub
        End If
        If rsFilial.RecordCount > 0 Then
            mskCdFilial.Text = rsFilial("cdFilial").Value
            mskCdFilial.Description = rsFilial("NmFilial").Value
        Else
            Call supSMsgBox("Filial Não Cadastrada", vbExclamation)
        End If


    Finally
        If rsFilial IsNot Nothing Then rsFilial.Close()
    End Try
End Sub

''' <summary>
''' Draws a box around one day cell. lcSeq is the cell number, counting the leading blank cells; lcY
''' holds the column and lcX the row, despite the names. For example, 15 January 2025: Weekday of
''' the 1st is 4, lcSeq is 4 + 15 - 1 = 18, so the column is 4 and the row is 3. picFig_Click calls
''' this again on a marked day, and the drawing mode set here decides how the second box combines
''' with the first.
''' </summary>
Private Sub MarcaDia(ByVal pIndice As Object, ByVal PDia As Short)
	Dim lcX As Object
	Dim lcY As Object
	Dim lcXIni As Object
	Dim lcYIni As Object
	Dim lcXFinal As Object
	Dim lcYFinal As Object
	Dim lcSeq As Object

	lcSeq = Weekday6(DateSerial(glfNumAno, pIndice + 1, 1), 1) + PDia - 1
	lcY = ((lcSeq - 1) Mod 7) + 1
	lcX = ((lcSeq - 1) \ 7) + 1

	If supAmbienteDesktop Then
		lcXIni = ((lcY - 1) * GetPictureBox(pIndice).ScaleWidth) / 7
		lcYIni = ((lcX - 1) * GetPictureBox(pIndice).ScaleHeight) / 6
		lcXFinal = lcXIni + GetPictureBox(pIndice).ScaleWidth / 7
		lcYFinal = lcYIni + GetPictureBox(pIndice).ScaleHeight / 6
		GetPictureBox(pIndice).DrawMode = 6
		GetPictureBox(pIndice).Line(VBLibrary.VBRUN.GraphicsOptions.Box, lcXIni, lcYIni, lcXFinal, lcYFinal, QBColor(15))
	End If
End Sub

''' <summary>
''' Redraws all twelve months for glfNumAno: it clears each picture, draws the grid, writes the day
''' numbers, then boxes every stored date of that year. The flag is set for the whole redraw, but an
''' exception leaves it True, which would keep picFig_Click ignoring clicks.
''' </summary>
Private Sub MontaCalendario()

	Dim lcAux As Short
	Dim lcQuantas As Object

	glfMontandoCalendario = CInt(True)
	' With no year in the field, the year of glbDtRef is drawn instead.
	If Val(mskAno.Text) = 0 Then
		lcQuantas = "01/01/" & CStr(Year(glbDtRef))
	Else
		lcQuantas = "01/01/" & mskAno.Text
	End If
	glfNumAno = Year(lcQuantas)

	For lcAux = 0 To 11
		If supAmbienteDesktop Then
			GetPictureBox(lcAux).Cls()
		End If
		Call DesenhaLinhas(lcAux)
	Next 
	For lcAux = 0 To 11
		Call EncheCal(lcAux)
	Next 
	For lcAux = 0 To UBound6(glfDatas, 1)
		' Blank slots are skipped, and so are dates of other years, so a stale entry does not box
		' a day in the wrong year.
		If Trim(glfDatas(lcAux)) <> "" Then
			If Year(glfDatas(lcAux)) = glfNumAno Then
				Call MarcaDia(Month(glfDatas(lcAux)) - 1, Format6(glfDatas(lcAux), "dd", 0, 0))
			End If
		End If
	Next 

	glfMontandoCalendario = CInt(False)

End Sub

''' <summary>
''' An empty field or one showing only the mask placeholder is filled with the current year when it
''' gets focus.
''' </summary>
Public Sub mskAno_Enter()
	Try

		If mskAno.Text = "____" Then
			mskAno.Text = Year(Now)
		ElseIf mskAno.Text = "" Then 
			mskAno.Text = Year(Now)
		End If

	Catch ex As Exception
		supTrataErro(Err, Nothing)
	End Try
End Sub

''' <summary>
''' Validates the year and reloads on leaving the field, but not when focus moves to the branch
''' field, the sequence field or either year button, so those controls can be used without
''' triggering a read.
''' </summary>
Public Sub mskAno_Leave()
	Try

        If Form.ActiveControl6 Is mskCdFilial Then
            Exit Sub
        End If
        If Form.ActiveControl6 Is mskSequenciaIndicadorFuncional Then
            Exit Sub
        End If
        If Form.ActiveControl6 Is cmdProximoAno Then
            Exit Sub
        End If
        If Form.ActiveControl6 Is cmdAnoAnterior Then
            Exit Sub
        End If


        If Not supValidaCampo(mskAno) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskAno) Then
            Exit Sub
        End If

        If Not funValidaAno(mskAno) Then
            Exit Sub
        End If

        Call Leitura()


    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' The Delete key is suppressed by zeroing KeyCode, and character 255 is sent through SendKeys in
''' its place.
''' </summary>
Public Sub mskCdFilial_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

	Try

		If KeyCode = System.Windows.Forms.Keys.Delete Then
			KeyCode = 0
			Call SendKeys(Chr6(255), False)
		End If

	Catch ex As Exception
		supTrataErro(Err, Nothing)
	End Try
End Sub

''' <summary>
''' Normalises the branch on leaving: empty or non-positive values become "0", shown as "Todas", and
''' a positive code is looked up through LeituraFilial1.
''' </summary>
Public Sub mskCdFilial_Leave()
	Try

		If Not supValidaCampo(mskCdFilial) Then
			Exit Sub
		End If

		If mskCdFilial.Text = "" Then
			mskCdFilial.Text = "0"
		End If

		If mskCdFilial.Text <> "" Then
			If Val(mskCdFilial.Text) > 0 Then
				Call LeituraFilial1()
			Else
				mskCdFilial.Text = "0"
			End If
		Else
			mskCdFilial.Text = "0"
		End If
		If mskCdFilial.Text = "0" Then
			mskCdFilial.Description = "Todas"
		End If

	Catch ex As Exception
		supTrataErro(Err, Nothing)
	End Try
End Sub

''' <summary>
''' Turns the last mouse position into a day and toggles it. The row is Int(Y)+1 and the column
''' Int(X)+1, and lcData is the cell number. Cells before day 1 or after the last day are ignored.
''' For example, a point at (3.4, 2.7) in January 2025 gives column 4, row 3, cell 18, and with day
''' 1 in cell 4 that is day 15.
''' </summary>
Private Sub picFig_Click(ByRef Index As Short)
	Dim lcY As Integer
	Dim lcQuant As Integer
	Dim lcData As Integer
	Dim lcCercado As Short
	Dim lcAux As Short
	Dim lcAuxSemana As Double
	Dim lcAuxData As Integer
	Dim lcDataVerifica As Date
	Dim lcAuxChar As String
	Dim lcCont As Short

	Try

		' DoEvents6 lets pending events run first; if a redraw is in progress the click is
		' dropped.
		DoEvents6()
		If glfMontandoCalendario Then
			Exit Sub
		End If

		If glfLimite = 0 Then
			Exit Sub
		End If

		lcY = Int(glfMouseY) + 1

		lcQuant = Int(glfMouseX) + 1
		lcData = lcQuant + (lcY - 1) * 7
		lcDataVerifica = DateSerial(glfNumAno, Index + 1, 1)
		lcAuxSemana = DateToDouble6(DateSerial(glfNumAno, Index + 2, 1)) - DateToDouble6(lcDataVerifica)
		lcAuxData = Weekday6(lcDataVerifica, 1)

		If lcData < lcAuxData Then
			Exit Sub
		End If
		If lcData - lcAuxData + 1 > lcAuxSemana Then
			Exit Sub
		End If
		lcAux = lcData - lcAuxData + 1

		lcAuxChar = Format6(lcAux, "00", 0, 0) & "/" & Format6(Index + 1, "00", 0, 0) & "/" & Format6(glfNumAno, "0000", 0, 0)
		' lcCercado ends as 9999 when glfDatas holds nothing non-blank or when the clicked date
		' string equals an entry, which means an unmark. Only a new mark on a non-empty list is
		' counted against glfLimite.
		lcCercado = 9999
		For lcCont = 0 To UBound6(glfDatas, 1)
			If Trim(glfDatas(lcCont)) <> "" Then
				lcCercado = 0
				Exit For
			End If
		Next lcCont
		For lcCont = 0 To UBound6(glfDatas, 1)
			If lcAuxChar = glfDatas(lcCont) Then
				lcCercado = 9999
				Exit For
			End If
		Next lcCont

		If lcCercado <> 9999 Then
			lcCercado = 0
			For lcCont = 0 To UBound6(glfDatas, 1)
				If Trim(glfDatas(lcCont)) <> "" Then
					lcCercado = lcCercado + 1
				End If
			Next lcCont
			If lcCercado >= glfLimite Then
				Exit Sub
			End If
		End If

		' The box is drawn before the array is updated; both are skipped when the limit is
		' reached, so screen and array stay in step.
		Call MarcaDia(Index, lcAux)
		Call AtualizaArray(lcAux, Index + 1, mskAno.Text)

	Catch ex As Exception
		supTrataErro(Err, Nothing)
	End Try
End Sub

''' <summary>
''' Each month picture's click handler passes its fixed index, from 0 to 11, to picFig_Click.
''' </summary>
Public Sub picFig_000_Click()
	Dim Index As Short = 0
	picFig_Click(Index)
End Sub

Public Sub picFig_001_Click()
	Dim Index As Short = 1
	picFig_Click(Index)
End Sub

Public Sub picFig_002_Click()
	Dim Index As Short = 2
	picFig_Click(Index)
End Sub

Public Sub picFig_003_Click()
	Dim Index As Short = 3
	picFig_Click(Index)
End Sub

Public Sub picFig_004_Click()
	Dim Index As Short = 4
	picFig_Click(Index)
End Sub

Public Sub picFig_005_Click()
	Dim Index As Short = 5
	picFig_Click(Index)
End Sub

Public Sub picFig_006_Click()
	Dim Index As Short = 6
	picFig_Click(Index)
End Sub

Public Sub picFig_007_Click()
	Dim Index As Short = 7
	picFig_Click(Index)
End Sub

Public Sub picFig_008_Click()
	Dim Index As Short = 8
	picFig_Click(Index)
End Sub

Public Sub picFig_009_Click()
	Dim Index As Short = 9
	picFig_Click(Index)
End Sub

Public Sub picFig_010_Click()
	Dim Index As Short = 10
	picFig_Click(Index)
End Sub

Public Sub picFig_011_Click()
	Dim Index As Short = 11
	picFig_Click(Index)
End Sub


''' <summary>
''' Stores the pointer position for picFig_Click; the coordinates arrive in the 7 by 6 scale set by
''' DesenhaLinhas, so one unit is one day cell.
''' </summary>
Private Sub picFig_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

	Try

		glfMouseX = x
		glfMouseY = Y

	Catch ex As Exception
		supTrataErro(Err, Nothing)
	End Try
End Sub

''' <summary>
''' Each month picture's mouse-move handler passes its fixed index to picFig_MouseMove; only the
''' position is used.
''' </summary>
Public Sub picFig_000_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
	Dim Index As Short = 0
	picFig_MouseMove(Index, Button, Shift, x, y)
End Sub

Public Sub picFig_001_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
	Dim Index As Short = 1
	picFig_MouseMove(Index, Button, Shift, x, y)
End Sub

Public Sub picFig_002_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
	Dim Index As Short = 2
	picFig_MouseMove(Index, Button, Shift, x, y)
End Sub

Public Sub picFig_003_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
	Dim Index As Short = 3
	picFig_MouseMove(Index, Button, Shift, x, y)
End Sub

Public Sub picFig_004_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
	Dim Index As Short = 4
	picFig_MouseMove(Index, Button, Shift, x, y)
End Sub

Public Sub picFig_005_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
	Dim Index As Short = 5
	picFig_MouseMove(Index, Button, Shift, x, y)
End Sub

Public Sub picFig_006_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
	Dim Index As Short = 6
	picFig_MouseMove(Index, Button, Shift, x, y)
End Sub

Public Sub picFig_007_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
	Dim Index As Short = 7
	picFig_MouseMove(Index, Button, Shift, x, y)
End Sub

Public Sub picFig_008_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
	Dim Index As Short = 8
	picFig_MouseMove(Index, Button, Shift, x, y)
End Sub

Public Sub picFig_009_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
	Dim Index As Short = 9
	picFig_MouseMove(Index, Button, Shift, x, y)
End Sub

Public Sub picFig_010_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
	Dim Index As Short = 10
	picFig_MouseMove(Index, Button, Shift, x, y)
End Sub

Public Sub picFig_011_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
	Dim Index As Short = 11
	picFig_MouseMove(Index, Button, Shift, x, y)
End Sub

''' <summary>
''' Writes one day number centred in cell pQuadrado of the 7 by 6 grid. The column is ((pQuadrado -
''' 1) Mod 7) + 1 and the row is ((pQuadrado - 1) \ 7) + 1, held in lcY and lcX respectively. For
''' cell 4 the text is centred on (3.5, 0.5), less half its width and height.
''' </summary>
Private Sub PoeNum(ByVal pQuadrado As Short, ByVal pNum As Short, ByVal pIndice As Object)
	Dim lcNum As String
	Dim lcX As Short
	Dim lcY As Short
	lcNum = LTrim(Str6(pNum))
	lcY = ((pQuadrado - 1) Mod 7) + 1
	lcX = ((pQuadrado - 1) \ 7) + 1
	If supAmbienteDesktop Then
        GetPictureBox(pIndice).CurrentX = (lcY - 0.5) - (GetPictureBox(pIndice).TextWidth(lcNum) / 2)
        GetPictureBox(pIndice).CurrentY = (lcX - 0.5) - (GetPictureBox(pIndice).TextHeight(lcNum) / 2)
        GetPictureBox(pIndice).PrintLine(lcNum)
	End If
End Sub

#Region "SulControlador generated code"

    ''' <summary>
    ''' Passes the form to SULibrary.SUControlador, which this class extends.
    ''' </summary>
    Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public WithEvents cmdAnoAnterior As SUControls.ISUCommandButton
    Public WithEvents mskAno As SUControls.ISUMask
    Public WithEvents mskCdFilial As SUControls.ISUMask
    Public WithEvents mskSequenciaIndicadorFuncional As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents picFig_000 As SUControls.ISUPictureBox
    Public WithEvents picFig_001 As SUControls.ISUPictureBox
    Public WithEvents picFig_002 As SUControls.ISUPictureBox
    Public WithEvents picFig_003 As SUControls.ISUPictureBox
    Public WithEvents picFig_004 As SUControls.ISUPictureBox
    Public WithEvents picFig_005 As SUControls.ISUPictureBox
    Public WithEvents picFig_006 As SUControls.ISUPictureBox
    Public WithEvents picFig_007 As SUControls.ISUPictureBox
    Public WithEvents picFig_008 As SUControls.ISUPictureBox
    Public WithEvents picFig_009 As SUControls.ISUPictureBox
    Public WithEvents picFig_010 As SUControls.ISUPictureBox
    Public WithEvents picFig_011 As SUControls.ISUPictureBox
    Public WithEvents lblnmMesDia_011 As SUControls.ISULabel
    Public WithEvents lblnmMesDia_010 As SUControls.ISULabel
    Public WithEvents lblnmMesDia_009 As SUControls.ISULabel
    Public WithEvents lblnmMesDia_008 As SUControls.ISULabel
    Public WithEvents lblnmMesDia_007 As SUControls.ISULabel
    Public WithEvents lblnmMesDia_006 As SUControls.ISULabel
    Public WithEvents lblnmMesDia_005 As SUControls.ISULabel
    Public WithEvents lblnmMesDia_004 As SUControls.ISULabel
    Public WithEvents lblnmMesDia_003 As SUControls.ISULabel
    Public WithEvents lblnmMesDia_002 As SUControls.ISULabel
    Public WithEvents lblnmMesDia_001 As SUControls.ISULabel
    Public WithEvents lblnmMesDia_000 As SUControls.ISULabel
    Public WithEvents imagem1 As SUControls.ISUImage
    Public WithEvents cmdProximoAno As SUControls.ISUCommandButton

#End Region

End Class
