' Keeps a service-time history in LocHistoricoTempoServico, with data rows from index 1 and slot 0
' left out of every loop, and shows it in the trgTempoServico grid. The grid event handlers read
' each row's campo29 and campo30 together with cboNatureza.ListIndex to decide locking, colors and
' tooltips. A click on the header of column 2 re-sorts the array, and a click in column 16 opens
' frmCodigoFaixaTempo with the contCodFaixaTempo entries tied to that row. sbbButtonBar_Grava
' checks every row before opening a transaction, then saves by the path that the selected natureza
' picks and rebuilds contCodFaixaTempo. With Option Strict Off, the string fields campo29 and
' campo30 turn into Short and Boolean by implicit conversion.
Option Strict Off
Option Explicit On

Imports GP.Dominio.Core
Imports GP.Dominio.Modelo
Imports SULibrary.SUEnumerados

Imports GP.DAO.Persistencia
Imports GP.DAO.Modelo

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Imports Torravo.GP.TempoSerForms

Partial Public Class clrTempoAnterior
	Inherits SULibrary.SUControlador
	'--- Propriedades -------------------------------------------------

	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents mskSqContrato As SUControls.ISUMask

''' <summary>
''' Sorts the data rows in place with compare-and-swap passes whose gap starts at half the row count
''' and drops by one until it reaches zero. Each call flips locClass between 1 (ascending) and 2
''' (descending), so repeated calls alternate the order. locColunaF picks the key: 1 compares
''' campo29 as a number and 2 compares campo1 as a date.
''' </summary>
Private Sub ClassificaArray()
Dim IndArrayMaior As Short
Dim IndArraySort As Short
Dim IndArray2 As Short
Dim IndArray1 As Short
Dim Swp As Short
Dim SwpAch As Boolean
Dim LinhaVaziaRemovida As Boolean

 ' An upper bound of 0 means there are no data rows to sort.
 If UBound6(LocHistoricoTempoServico, 1) = 0 Then Exit Sub
' 14/06/2004
If Trim(LocHistoricoTempoServico(UBound6(LocHistoricoTempoServico, 1)).campo1) = "" Then
   ' A trailing row with a blank campo1 is cut off before sorting so it does not take part in the
   ' order. The flag makes subIncluiNovaLinha run once the sort is done.
   ReDim Preserve LocHistoricoTempoServico(0 To (UBound6(LocHistoricoTempoServico, 1) - 1))
   LinhaVaziaRemovida = True
End If
' ArrayWork is the one-slot buffer that the three Move helpers use to swap two rows.
ReDim ArrayWork(1)
IndArrayMaior = UBound6(LocHistoricoTempoServico, 1)
' Starting gap. For 4 rows it is Int(5/2) = 2, which compares rows (1,3) and (2,4). The next pass
' uses gap 1 and compares (1,2), (2,3) and (3,4).
Swp = Int((IndArrayMaior + 1) / 2)
' Both branches of the column test flip locClass in the same way. A column of 0 always resets the
' order to ascending.
If locColuna = 0 Then
   locClass = 1
   GoTo L2
End If
If locColunaAnt = locColuna Then
   If locClass = 1 Then
      locClass = 2
      GoTo L2
   Else
      locClass = 1
      GoTo L2
   End If
Else
   locColunaAnt = locColuna
   If locClass = 1 Then
      locClass = 2
      GoTo L2
   Else
      locClass = 1
      GoTo L2
   End If
End If
L2:
Do While Swp > 0
   ' The rows are split into blocks of Swp length. CShort rounds half to even, so for 4 rows and
   ' gap 2 CShort(2.5) gives 2 and the loop runs once.
   For IndArraySort = 1 To CShort((IndArrayMaior + 1) / Swp) - 1
       IndArray1 = ((((IndArraySort - 1) * Swp) + 1) + Swp) - 1
       ' Caps the block end so that IndArray2 + Swp never goes past the last row.
       If IndArray1 > (IndArrayMaior - Swp) Then IndArray1 = (IndArrayMaior - Swp)
       For IndArray2 = (((IndArraySort - 1) * Swp) + 1) To IndArray1
           SwpAch = False

           ' The swap test runs only when the left row has a non-blank campo2. A row with a blank
           ' campo2 is never moved by its own comparison.
           If Trim(LocHistoricoTempoServico(IndArray2).campo2) <> "" Then
               If locClass = 1 Then
                   Select Case locColunaF
                         Case 1
                                ' An empty campo29 counts as 0 so that CDbl does not fail on a
                                ' blank string.
                                If CDbl(If(LocHistoricoTempoServico(IndArray2).campo29 = "", 0, LocHistoricoTempoServico(IndArray2).campo29)) > _
                                   CDbl(If(LocHistoricoTempoServico(IndArray2 + Swp).campo29 = "", 0, LocHistoricoTempoServico(IndArray2 + Swp).campo29)) Then _
                                    SwpAch = True
                         Case 2 : If CDate6(LocHistoricoTempoServico(IndArray2).campo1) > _
                                    CDate6(LocHistoricoTempoServico(IndArray2 + Swp).campo1) Then _
                                    SwpAch = True
                   End Select
               Else
                   Select Case locColunaF
                         Case 1 : If CDbl(If(LocHistoricoTempoServico(IndArray2).campo29 = "", 0, LocHistoricoTempoServico(IndArray2).campo29)) < _
                                   CDbl(If(LocHistoricoTempoServico(IndArray2 + Swp).campo29 = "", 0, LocHistoricoTempoServico(IndArray2 + Swp).campo29)) Then _
                                    SwpAch = True
                         Case 2 : If CDate6(LocHistoricoTempoServico(IndArray2).campo1) < _
                                    CDate6(LocHistoricoTempoServico(IndArray2 + Swp).campo1) Then _
                                    SwpAch = True
                   End Select
               End If

           End If

           ' Swaps through the buffer: row i goes to ArrayWork, row i+Swp goes to row i, and
           ' ArrayWork goes to row i+Swp.
           If SwpAch Then
               SwpAch = False
               MoveArrayWork(IndArray2)
               MoveArrayArray(IndArray2, (IndArray2 + Swp))
               MoveWorkArray((IndArray2 + Swp))
           End If
       Next
   Next
   Swp = Swp - 1
Loop

If LinhaVaziaRemovida Then
   subIncluiNovaLinha()
End If

' Repaints the grid from the reordered array.
trgTempoServico.Refresh(0)

End Sub


    ''' <summary>
    ''' Reports whether contCodFaixaTempo has any entry whose ROW field matches the given grid row.
    ''' </summary>
    Private Function ExistemRegitrosParaLinhaAtual(ByVal ProwAtual As Integer) As Boolean
        Dim filtro As String

        filtro = "ROW=" & ProwAtual

        ExistemRegitrosParaLinhaAtual = contCodFaixaTempo.LocateWhere(filtro, True)
    End Function

    ''' <summary>
    ''' Builds a new container from contCodFaixaTempo and filters it to the given ROW. The filter
    ''' goes on the new container, not on the shared one.
    ''' </summary>
    Private Function GetRegistrosLinhaAtual(ByVal ProwAtual As Integer) As SULibrary.clsContainer
        Dim contRegistroLinhaAtual As SULibrary.clsContainer
        Dim filtro As String

        contRegistroLinhaAtual = New SULibrary.clsContainer

        filtro = "ROW=" & ProwAtual

        contRegistroLinhaAtual.LoadFromContainer(contCodFaixaTempo, "", False)
        contRegistroLinhaAtual.FilterApplyWhere(filtro)

        GetRegistrosLinhaAtual = contRegistroLinhaAtual
    End Function

	''' <summary>
	''' Grid click handler. Row 0 with column 2 is a header click that sorts. Column 16 opens the
	''' frmCodigoFaixaTempo dialog for that row.
	''' </summary>
	Sub trgTempoServico_ClickOnPoint(Row As Integer, col As Short, Botao As Short, ByRef Cancel As Boolean)
    Dim locTempServVinc As Short
    Dim loccdTempAnteBase As String
    Dim locDtInicioAnte As Date
    Dim locDtTerminoAnte As Date

    Try
        ' The clicked row is stored in locLinhaAtual even when the array has no data rows and the
        ' handler exits on the next line.
        locLinhaAtual = Row
        If UBound6(LocHistoricoTempoServico, 1) = 0 Then Exit Sub

        ' Saves the column that had focus before forcing the focus back to column 0.
        If trgTempoServico.ColumnIndex > 0 Then
            locColunaFocu = trgTempoServico.ColumnIndex
        End If
        trgTempoServico.ColumnIndex = 0

        Select Case col
             Case 2
                  locColuna = col
             Case Else
                  locColuna = col
        End Select

        If Row = 0 And locColuna = 2 Then
            ' Sorting needs at least two data rows. locColunaF is set to 2 here, so
            ' ClassificaArray compares the campo1 dates.
            If UBound6(LocHistoricoTempoServico, 1) > 1 Then
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                ' On the first sort locColunaAnt is still 0. Setting it to the current column
                ' sends ClassificaArray into its same-column branch.
                If Val(locColunaAnt) = 0 Then locColunaAnt = locColuna

                locColunaF = col
                ClassificaArray()
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            End If
        End If

        ' -1 marks an empty campo29, so the Exit test below is skipped for such rows.
        locTempServVinc = -1
        If LocHistoricoTempoServico(Row).campo29 <> "" Then
           locTempServVinc = LocHistoricoTempoServico(Row).campo29
        End If

        Select Case col
             Case 16
                  loccdTempAnteBase = LocHistoricoTempoServico(Row).campo12

                  ' In natureza 0, rows whose campo29 is 1 are read-only, so the dialog is not
                  ' opened for them.
                  If cboNatureza.ListIndex = 0 And (locTempServVinc = 1) Then Exit Sub
                  ' testas se foi informoda a base
                  If Trim(UCase(loccdTempAnteBase)) = "-1" Then
                     locDtInicioAnte = CDate(LocHistoricoTempoServico(Row).campo1)
                     locDtTerminoAnte = CDate(LocHistoricoTempoServico(Row).campo2)
                     ' Passes the employee keys, the campo1 start date and campo15 to the dialog
                     ' before it is shown.
                     frmCodigoFaixaTempo.SetDadosFuncionario(glbCdPessoa, glbCdMatricula, glbSqContrato, locDtInicioAnte, LocHistoricoTempoServico(Row).campo15)

                     ' Any entries already kept for this row are loaded into the dialog grid
                     ' first.
                     If ExistemRegitrosParaLinhaAtual(Row) Then

                         Dim contRegistroLinhaAtual As SULibrary.clsContainer

                         contRegistroLinhaAtual = GetRegistrosLinhaAtual(Row)

                         frmCodigoFaixaTempo.CarregaDadosParaGrid(contRegistroLinhaAtual)

                     End If

                     ' Shows the dialog modally, so the handler waits until it closes.
                     frmCodigoFaixaTempo.Show(1, Nothing)
                  End If

        End Select
    Catch ex As Exception
        subTrataErro(Err)
    End Try
End Sub


''' <summary>
''' When the column changes, the current row is locked in natureza 0 if its campo29 is 1. In
''' natureza 1 it calls HabilitaColunas with campo12 when campo30 is False. Entering column 16 sends
''' a TAB to move past it, since that column is edited through the click dialog.
''' </summary>
Sub trgTempoServico_ColumnChange()
    ' 14/06/2004
    Dim locTempServVinc As Short
    Dim locTempAnteCert As Boolean

    Try
        ' campo29 and campo30 are converted with no emptiness check, unlike the other handlers. A
        ' failed conversion goes to subTrataErro.
        locTempServVinc = LocHistoricoTempoServico(trgTempoServico.RowIndex).campo29
        locTempAnteCert = LocHistoricoTempoServico(trgTempoServico.RowIndex).campo30
        ' 14/06/2004
        If cboNatureza.ListIndex = 0 And (locTempServVinc = 1) Then
           ' This handler only ever sets Editable to False. RowChange is where it is set back to
           ' True.
           trgTempoServico.Editable = False
        Else
           If cboNatureza.ListIndex = 1 And locTempAnteCert = False Then
              HabilitaColunas (LocHistoricoTempoServico(trgTempoServico.RowIndex).campo12)
           End If
           If trgTempoServico.ColumnIndex = 16 Then
              modRotinas.SendKeys("{TAB}", False)
           End If
        End If
    Catch ex As Exception
        subTrataErro(Err)
    End Try
End Sub

    ''' <summary>
    ''' Gives the locked rows a fixed foreground and background color. The lock rule is the same one
    ''' RowChange uses: natureza 0 with campo29 = 1, or natureza 1 with campo29 = 1 and campo30
    ''' True.
    ''' </summary>
    Sub trgTempoServico_FetchAttributes(Status As SUControls.SUGridCellStatusFlags, Split As Short, Row As Integer, col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)
    Dim locTempServVinc As Short
    Dim locTempAnteCert As Boolean

    Try
        ' Points the grid at the row being drawn before its attributes are set.
        trgTempoServico.ReferenceRow = Row
        ' Rows with an empty campo30 keep their default colors and skip the Boolean conversion.
        If LocHistoricoTempoServico(Row).campo30 <> "" Then
           locTempServVinc = LocHistoricoTempoServico(Row).campo29
           locTempAnteCert = LocHistoricoTempoServico(Row).campo30
           ' 14/06/2004
           If (cboNatureza.ListIndex = 0 And (locTempServVinc = 1)) Or (cboNatureza.ListIndex = 1 And locTempServVinc = 1 And locTempAnteCert = True) Then
              FgColor = 0
              BgColor = &H80FFFF
           End If
        End If
    Catch ex As Exception
        subTrataErro(Err)
    End Try
End Sub


''' <summary>
''' Sets the tooltip only for column 1, based on campo29. Values other than 1 or 2 leave Value
''' unchanged.
''' </summary>
Sub trgTempoServico_FetchToolTip (Row As Integer, col As Short, ColumnText As String, ByRef Value As String)
    Try
        If col = 1 Then
           Dim locTemSerViculo As Short
           If LocHistoricoTempoServico(Row).campo29 = "" Then Exit Sub
           locTemSerViculo = LocHistoricoTempoServico(Row).campo29
           ' 14/06/2004
           If locTemSerViculo = 1 Then
              Value = "Tempo de serviço em outros contratos rescindidos da mesma Empresa/Órgão"
           Else
              If locTemSerViculo = 2 Then
                 Value = "Tempo de Serviço em outra Empresa/Órgão"
              End If
           End If
        End If
    Catch ex As Exception
        subTrataErro(Err)
    End Try

End Sub


''' <summary>
''' Moves the grid's Editable flag to match the lock rule for the new current row. A row with an
''' empty campo30 leaves the flag as the previous row set it.
''' </summary>
Sub trgTempoServico_RowChange() Handles trgTempoServico.RowChange
    ' 14/06/2004
    Dim locTempServVinc As Short
    Dim locTempAnteCert As Boolean

    Try
        If LocHistoricoTempoServico(trgTempoServico.RowIndex).campo30 <> "" Then
           locTempServVinc = LocHistoricoTempoServico(trgTempoServico.RowIndex).campo29
           locTempAnteCert = LocHistoricoTempoServico(trgTempoServico.RowIndex).campo30
           ' 14/06/2004
           If (cboNatureza.ListIndex = 0 And (locTempServVinc = 1)) Or (cboNatureza.ListIndex = 1 And locTempServVinc = 1 And locTempAnteCert = True) Then
              trgTempoServico.Editable = False
           Else
              trgTempoServico.Editable = True
           End If
        End If
    Catch ex As Exception
        subTrataErro(Err)
    End Try
End Sub

''' <summary>
''' Save handler. It checks every row in array order and stops at the first failure, before any
''' transaction starts. It then checks authorization, writes by the natureza path, rebuilds
''' contCodFaixaTempo and commits.
''' </summary>
Public Sub sbbButtonBar_Grava()

 ' This handler covers validation as well as the writes, so errors in either part reach L0.
 On Error GoTo L0

 Dim locDtTermino, locDtTerminoRemanescente As String
 Dim locDtTerminoCertidaoRemoc As String
 Dim locSequencia As Short
 Dim locTempServVinc As Short
 Dim locTempAnteCert As Boolean

 ' glbSQL is cleared here because it is later reused to hold the admission date text.
 glbSQL = ""

 If Not supCampoPreenchido(txtNmFuncionario) Then Exit Sub
 If cboNatureza.ListIndex = 1 And txtCdMatricula.Text = "" Then
    supSMsgBox("Falta informar o número da matrícula.", vbExclamation)
    Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    Exit Sub
 End If
 If cboNatureza.ListIndex = 1 Then
    If InStr(txtCdMatricula.Text, "-") <> 0 Then
       ' With a hyphen, the next-to-last character is dropped and the last digit kept. "12345-6"
       ' (length 7) becomes "12345" & "6", which is 123456.
       glbCdMatricula = CDbl(Trim(Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1)))
    Else
       glbCdMatricula = CDbl(Trim(txtCdMatricula.Text))
    End If
    glbSqContrato = mskSqContrato.Text
 End If
 ' These three hold the campo2 end date of the most recent earlier row of each kind, meaning rows
 ' where campo12, campo13 or campo26 is "-1". Each row's start is checked against them.
 locDtTermino = ""
 locDtTerminoRemanescente = ""
 locDtTerminoCertidaoRemoc = ""
 ' Any natural-0 or natural-1 row with campo29 = 1 and campo30 True blocks the save in natureza 1.
 For locContador = 1 To UBound6(LocHistoricoTempoServico, 1)
     locTempServVinc = LocHistoricoTempoServico(locContador).campo29
     locTempAnteCert = LocHistoricoTempoServico(locContador).campo30
     If cboNatureza.ListIndex = 1 And locTempServVinc = 1 And locTempAnteCert = True Then
        supSMsgBox("O período de Tempo Anterior não pode ser alterado, pois foi utilizado para a contagem de Tempo de Serviço.", vbExclamation)
        Exit Sub
     End If
    '--------------------------------------------------------------------------------------------------------------------------------------------------
    ' VERIFICA DATA MAIOR NO HISTORICO DO TEMPO ANTERIOR
    '--------------------------------------------------------------------------------------------------------------------------------------------------
    ' vincular  - 23/07/2004
    ' tempo anterior averbado
    If IsDate6(locDtTermino) And LocHistoricoTempoServico(locContador).campo12 = "-1" And IsDate6(LocHistoricoTempoServico(locContador).campo1) Then
       ' verifica se data de (DE) está dentro de uma data já existente
       If Format6(LocHistoricoTempoServico(locContador).campo1, "yyyy/mm/dd", 0, 0) <= Format6(locDtTermino, "yyyy/mm/dd", 0, 0) Then
          supSMsgBox("Data (De) " & LocHistoricoTempoServico(locContador).campo1 & " está dentro de outro Período já informado.", vbExclamation)
          Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
          Exit Sub
       End If
    End If
    ' tempo anterior vinculado
    If IsDate6(locDtTerminoRemanescente) And LocHistoricoTempoServico(locContador).campo13 = "-1" And IsDate6(LocHistoricoTempoServico(locContador).campo1) Then
       ' verifica se data de (DE) está dentro de uma data já existente
       If Format6(LocHistoricoTempoServico(locContador).campo1, "yyyy/mm/dd", 0, 0) <= Format6(locDtTerminoRemanescente, "yyyy/mm/dd", 0, 0) Then
          supSMsgBox("Data (De) " & LocHistoricoTempoServico(locContador).campo1 & "- está entre outro Período Informado para Tempo de Serviço.", vbExclamation)
          Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
          Exit Sub
       End If
    End If
    ' certidao de Remocao
    If IsDate6(locDtTerminoCertidaoRemoc) And LocHistoricoTempoServico(locContador).campo26 = "-1" And IsDate6(LocHistoricoTempoServico(locContador).campo1) Then
       ' verifica se data de (DE) está dentro de uma data já existente
       If Format6(LocHistoricoTempoServico(locContador).campo1, "yyyy/mm/dd", 0, 0) <= Format6(locDtTerminoCertidaoRemoc, "yyyy/mm/dd", 0, 0) Then
          supSMsgBox("Data (De) " & LocHistoricoTempoServico(locContador).campo1 & " está entre outro Período Informado para Certidão de remoção.", vbExclamation)
          Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
          Exit Sub
       End If
    End If
    ' 14/06/2004
    If IsDate6(LocHistoricoTempoServico(locContador).campo1) Then
       If LocHistoricoTempoServico(locContador).campo12 = "-1" Or LocHistoricoTempoServico(locContador).campo13 = "-1" Or LocHistoricoTempoServico(locContador).campo26 = "-1" Then
          ' Rows of any of the three kinds must start before the admission date from
          ' funBuscaDtAdmissao. Only the end-date failure below moves the grid focus to the row.
          If CDate6(LocHistoricoTempoServico(locContador).campo1) >= CDate6(funBuscaDtAdmissao(glbCdMatricula, glbSqContrato)) Then
             supSMsgBox("Data De " & LocHistoricoTempoServico(locContador).campo1 & " não pode ser maior ou igual a Data de Admissão.", vbExclamation)
             Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
             Exit Sub
          Else
             glbSQL = funBuscaDtAdmissao(glbCdMatricula, glbSqContrato)
             If CDate6(LocHistoricoTempoServico(locContador).campo2) >= CDate6(glbSQL) Then
                supSMsgBox("Data (até) " & LocHistoricoTempoServico(locContador).campo2 & " não pode ser maior ou igual a Data de Admissão " & "(" & glbSQL & ").", vbExclamation)
                trgTempoServico.RowIndex = locContador
                supVoltaCampo (trgTempoServico)
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
             End If
          End If
       End If
    End If

    ' The end-date trackers are updated only after the row passes its own checks, so each row is
    ' compared with the rows before it.
    If IsDate6(LocHistoricoTempoServico(locContador).campo1) Then
       If LocHistoricoTempoServico(locContador).campo12 = "-1" Then
          locDtTermino = LocHistoricoTempoServico(locContador).campo2
       End If
       If LocHistoricoTempoServico(locContador).campo13 = "-1" Then
          locDtTerminoRemanescente = LocHistoricoTempoServico(locContador).campo2
       End If
       If LocHistoricoTempoServico(locContador).campo26 = "-1" Then
          locDtTerminoCertidaoRemoc = LocHistoricoTempoServico(locContador).campo2
       End If
    End If
    ' verifica se o tempo Anteiror informado foi vinculado
    If IsDate6(LocHistoricoTempoServico(locContador).campo1) Or LocHistoricoTempoServico(locContador).campo3 <> "" Then
       If LocHistoricoTempoServico(locContador).campo6 = "" Or LocHistoricoTempoServico(locContador).campo6 = "0" Then
          supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
          trgTempoServico.ColumnIndex = 6
          trgTempoServico.RowIndex = locContador
          Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
          supVoltaCampo (trgTempoServico)
          Exit Sub
       End If
       If LocHistoricoTempoServico(locContador).campo29 = "2" Then ' 12/06/2003
          If LocHistoricoTempoServico(locContador).campo10 = "" Or LocHistoricoTempoServico(locContador).campo10 = "0" Then
             supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
             trgTempoServico.ColumnIndex = 13
             trgTempoServico.RowIndex = locContador
             Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
             supVoltaCampo (trgTempoServico)
             Exit Sub
          End If
       End If
       ' 22/06/2004
       If LocHistoricoTempoServico(locContador).campo17 = "CNPJ" Then
          ' campo18 goes through LimpaDados before the CNPJ or CPF check runs. Either failure
          ' moves the focus to column 15.
          If Not ValidaCGC(LimpaDados(LocHistoricoTempoServico(locContador).campo18, 2)) Then
             supSMsgBox("Número do CNPJ inválido.", vbExclamation)
             trgTempoServico.ColumnIndex = 15
             trgTempoServico.RowIndex = locContador
             Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
             supVoltaCampo (trgTempoServico)
             Exit Sub
          End If
       End If

       If LocHistoricoTempoServico(locContador).campo17 = "CPF" Then
          If Not ValidaCPF(LimpaDados(LocHistoricoTempoServico(locContador).campo18, 2)) Then
             supSMsgBox("Número do CPF inválido.", vbExclamation)
             trgTempoServico.ColumnIndex = 15
             trgTempoServico.RowIndex = locContador
             Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
             supVoltaCampo (trgTempoServico)
             Exit Sub
          End If
       End If
    End If
Next locContador

Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
' The authorization check runs only after every row is valid, so a refused user sees validation
' messages first.
If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
   Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
   Exit Sub
End If

' Everything from here to supCommitTrans runs in one transaction.
supBeginTrans()

' Natureza = R
If cboNatureza.ListIndex = 0 Then
   ' importante voltar para a matricula inicial, após confirmar que não existe nenhum erro
   For locContador = 1 To UBound6(LocHistoricoTempoServico, 1)
       ' The current campo15 is copied into campo16 before it is renumbered.
       LocHistoricoTempoServico(locContador).campo16 = LocHistoricoTempoServico(locContador).campo15
   Next locContador
   'Ordena por contador, para gerar os novos códigos de faixa de tempo.
   For LocContador1 = 1 To UBound6(LocHistoricoTempoServico, 1)
       ' Renumbers campo15 so that rows sharing the same campo1 get 1, 2, ... in array order. If
       ' rows 1 and 3 share a campo1, row 1 gets 1 and row 3 gets 2. The outer loop repeats this
       ' for each row, giving the same result each time.
       locSequencia = 0
       For locContador = 1 To UBound6(LocHistoricoTempoServico, 1)
           If LocHistoricoTempoServico(LocContador1).campo1 = LocHistoricoTempoServico(locContador).campo1 Then
               locSequencia = locSequencia + 1
               LocHistoricoTempoServico(locContador).campo15 = locSequencia
           End If
       Next locContador
   Next LocContador1

   Call subGravaHistoricoTempoServico()
   Call subAtualizaHistoricoTempoServicoContr()
Else
   ' Natureza 1 saves only through subGravaHistoricoTempoServicoContr, with no renumbering.
   Call subGravaHistoricoTempoServicoContr()
End If


' The container is replaced with an empty one and then rebuilt, so it matches what was just saved.
contCodFaixaTempo = Nothing
contCodFaixaTempo = New SULibrary.clsContainer


Call MontaContainerCodigoFaixaTempo()


supCommitTrans()

' Deletes the filter results stored for this person under codes 33 and 34 once the commit is done.
DeletaFiltroResultadoPessoa(glbCdPessoa, 33)
DeletaFiltroResultadoPessoa(glbCdPessoa, 34)


Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
' After a successful save the form is cleared.
Call supLimpaForm(Me.Form)

Exit Sub
L0:
' supVerificaErro chooses the outcome. A transaction error just exits, an unexpected error clears
' the form, and any other result runs Resume, which retries the statement that failed.
Select Case supVerificaErro(Err)
    Case retorno_errotransacao
         Exit Sub
    Case retorno_erroinesperado
         Call supLimpaForm(Me.Form)
    Case Else
         Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
         Resume
End Select

End Sub
End Class
