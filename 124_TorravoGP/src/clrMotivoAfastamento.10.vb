' Keeps the glfIntervalosEdicao container and the trgPeriodoIntervalos grid in step while the user
' edits day-range intervals for the record whose code is in mskcdAfastamento. A start value typed
' into column 1 of the grid goes to CriaIntervalo, which puts a new record in start order and
' recomputes every end value. The cell handler then appends a blank row and refills the grid.
' ExcluiIntervalo removes a record and renumbers and re-chains the remaining ones in the same way.
' CriaIntervalo needs a blank row at the end of the container, which IncluiNovaLinhaGrid appends
' and subInicializarGridIntervalos adds at load time. Other helpers clear or enable the detail
' controls and check that the entered code exists in the database.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports System.ComponentModel
Partial Public Class clrMotivoAfastamento
    Inherits SUControlador
    '
    '
    '
    Public Sub trgPeriodoIntervalos_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        '
        Try
            ' If supValidaCampo rejects the grid, the handler leaves before the container's
            ' position is moved to the edited row.
            If Not supValidaCampo(trgPeriodoIntervalos) Then
                Exit Sub
            End If
            '
            glfIntervalosEdicao.Index = Row
            '
            Select Case Col
                ' Only column 1, the start-day column, has any effect. Edits to column 2 are
                ' accepted with nothing changed.
                Case 1
                    ' Val("abc") and Val("") both give 0, so empty or non-numeric text leaves the
                    ' grid untouched. Text such as "12abc" gives 12 here, but CDbl fails on it
                    ' below, and that error ends in the Catch.
                    If Val(Value) = 0 Then
                        Exit Sub
                    End If
                    ' Typing back the value the row already holds does not rebuild the intervals.
                    If glfIntervalosEdicao.Fields("NrDiasDe").AsInteger = CDbl(Value) Then
                        Exit Sub
                    End If
                    ' CriaIntervalo overwrites the trailing blank row while it shifts records, so
                    ' a fresh blank row is appended before the grid is rebuilt. When the start
                    ' already exists, nothing is added or redrawn.
                    If CriaIntervalo(Val(Value)) Then
                        Call IncluiNovaLinhaGrid()
                        Call PreencheGrid()
                    End If
                    '
                Case 2
            End Select
            '
        Catch excec As Exception
            ' Every exception in the handler, including a failed CDbl conversion, goes to the
            ' shared supTrataErro routine, and the edit is not cancelled.
            supTrataErro(Err, Nothing)
        End Try
        '
    End Sub
    ''' <summary>
    ''' Returns True only when the query opens and snpMotivoAfastamento has at least one row for the
    ''' entered code. A failed open and an empty result both return False. The recordset stays open
    ''' in snpMotivoAfastamento for the caller to read.
    ''' </summary>
    Private Function ValidaMotivoAfastamento() As Boolean
        '
        glbSQL = "Select * from MotivoAfastamento "
        ' Val turns the mask text into a number before it is concatenated, so blank text queries
        ' code 0.
        glbSQL = glbSQL & " where MotivoAfastamento.CdAfastamento = " & Val(mskcdAfastamento.Text)
        '
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpMotivoAfastamento) Then
            ValidaMotivoAfastamento = False
        Else
            ' EOF straight after the open means no row matched the code.
            If snpMotivoAfastamento.EOF Then
                ValidaMotivoAfastamento = False
            Else
                ValidaMotivoAfastamento = True
            End If
        End If
        '
    End Function
    ''' <summary>
    ''' A single flag turns the button bar and the four frames on or off together.
    ''' </summary>
    Private Sub HabilitaFrames(ByVal parHabilita As Boolean)
        '
        Me.sbbButtonBar.Enabled = parHabilita
        Me.fraVerba4.Enabled = parHabilita
        Me.Frame1.Enabled = parHabilita
        Me.Frame2.Enabled = parHabilita
        Me.Frame3.Enabled = parHabilita
        '
    End Sub
    ''' <summary>
    ''' Appends an empty record after the last one and saves it, then sizes the grid to the new
    ''' count. This gives the user a blank row at the bottom for typing the next start value.
    ''' </summary>
    Private Sub IncluiNovaLinhaGrid()
        '
        glfIntervalosEdicao.MoveLast()
        '
        glfIntervalosEdicao.Insert()
        '
        glfIntervalosEdicao.SaveIndex()
        '
        trgPeriodoIntervalos.Rows = glfIntervalosEdicao.Count
        '
        trgPeriodoIntervalos.Refresh(0)
        '
    End Sub
    ''' <summary>
    ''' Removes the selected grid row from the locMotAfasIntervalos array by moving each later
    ''' element down one slot and then shrinking the array. For example, with RowIndex 2 and Rows 4,
    ''' element 3 goes to 2 and 4 goes to 3, and then the upper bound drops by one. Row 0 or below
    ''' does nothing.
    ''' </summary>
    Private Sub ExcluiLinhaGrid()
        '
        If trgPeriodoIntervalos.RowIndex > 0 Then
            '
            For locContador = trgPeriodoIntervalos.RowIndex + 1 To trgPeriodoIntervalos.Rows
                ' Each element moves into the slot before it, which overwrites the deleted row's
                ' element.
                locMotAfasIntervalos(locContador - 1) = locMotAfasIntervalos(locContador)
            Next
            ' Preserve keeps the shifted data while the now-duplicated last slot is dropped.
            ReDim Preserve locMotAfasIntervalos(VB6ArrayMethods.UBound6(locMotAfasIntervalos, 1) - 1)
            '
            If VB6ArrayMethods.UBound6(locMotAfasIntervalos, 1) = 0 Then 'arrays em visual basic começa em zero; se for 0 é porque tem apenas um elemento
                ' An upper bound of 0 leaves a single element, so a new blank grid line is added
                ' and the grid is not resized here.
                Call IncluiNovaLinhaGrid()
                Exit Sub
            End If
            '
            trgPeriodoIntervalos.Rows = VB6ArrayMethods.UBound6(locMotAfasIntervalos, 1)
            '
            trgPeriodoIntervalos.Refresh(0)
            '
        End If
        '
    End Sub
    ''' <summary>
    ''' A blank row is appended only when the last record has both a start and an end. This keeps
    ''' exactly one empty row at the bottom before the grid is first filled.
    ''' </summary>
    Private Sub subInicializarGridIntervalos()
        '
        glfIntervalosEdicao.MoveLast()
        ' The condition uses And, so a last record missing either day count counts as the existing
        ' blank row.
        If glfIntervalosEdicao.Fields("NrDiasDe").AsInteger <> 0 And glfIntervalosEdicao.Fields("NrDiasAte").AsInteger <> 0 Then
            IncluiNovaLinhaGrid()
        End If
        '
        Call PreencheGrid()
        '
    End Sub
    ''' <summary>
    ''' Clears and resizes the grid to the container's count, then puts both the container and the
    ''' grid's RowIndex on the index held by glfIntervalosAtuais. The selection therefore follows
    ''' that container rather than staying on row 1.
    ''' </summary>
    Private Sub PreencheGrid()
        '
        trgPeriodoIntervalos.Clear()
        ' This first refresh draws the grid empty before it is resized. The last refresh loads the
        ' rows.
        trgPeriodoIntervalos.Refresh(0)
        '
        glfIntervalosEdicao.MoveFirst()
        '
        trgPeriodoIntervalos.Rows = glfIntervalosEdicao.Count
        '
        trgPeriodoIntervalos.RowIndex = 1
        '
        glfIntervalosEdicao.Index = glfIntervalosAtuais.Index
        '
        trgPeriodoIntervalos.RowIndex = glfIntervalosEdicao.Index
        '
        ' Recarga da classe trgGrade para trazer dados
        trgPeriodoIntervalos.Refresh(0)
        '
        ' Torna trgGrade habilitado
        trgPeriodoIntervalos.Enabled = True
        '
    End Sub
    ''' <summary>
    ''' Returns every detail control to its blank state: mask and text boxes are emptied, and every
    ''' checkbox is set to 0 and enabled again.
    ''' </summary>
    Private Sub LimpaFrameIntervalo()
        '
        mskcdRais.Clear()
        chkInDeduzHorasTrab.Value = 0
        chkInDeduzHorasTrab.Enabled = True
        chkPagaProporcional.Value = 0
        chkPagaProporcional.Enabled = True
        chkPagaProporcionalV.Value = 0
        chkPagaProporcionalV.Enabled = True
        chkinPerdeTempoServico.Value = 0
        chkinPerdeTempoServico.Enabled = True
        chkinPerdeFerias.Value = 0
        chkinPerdeFerias.Enabled = True
        chkInSuspendeFerias.Value = 0
        chkInSuspendeFerias.Enabled = True
        chkInterrompeFerias.Value = 0
        chkInterrompeFerias.Enabled = True
        chkAlteracaoDtPeriodoAquisitivo.Value = 0
        chkAlteracaoDtPeriodoAquisitivo.Enabled = True
        txtcdFGTS.Clear()
        txtcdRetornoSefip.Clear()
        chkinPerde13Sal.Value = 0
        chkinPerde13Sal.Enabled = True
        chkPerdeAdiantamento.Value = 0
        chkPerdeAdiantamento.Enabled = True
        chkAvaliacao.Value = 0
        chkAvaliacao.Enabled = True
        chkinPerdeValeTransporte.Value = 0
        chkinPerdeValeTransporte.Enabled = True
        chkinGeraVacancia.Value = 0
        chkinGeraVacancia.Enabled = True
        chkInPerdeContribSindical.Value = 0
        chkInPerdeContribSindical.Enabled = True
        ' The four verba codes are cleared here. CriaIntervalo reads them back into the
        ' cdVerbaHoras fields.
        mskcdVerba0.Clear()
        mskcdVerba1.Clear()
        mskcdVerba2.Clear()
        mskcdVerba3.Clear()
        chkinContaAte31.Value = 0
        chkinContaAte31.Enabled = True
        chkinContaFevAte30.Value = 0
        chkinContaFevAte30.Enabled = True

    End Sub
    ''' <summary>
    ''' Deletes the record at parRow and then rebuilds the chain of intervals from those that
    ''' remain. It always returns True.
    ''' </summary>
    Private Function ExcluiIntervalo(ByVal parRow As Short) As Boolean
        '
        Dim locContadorIntervalos As Short
        Dim locContadorRegistros As Short
        ' 9999 is the end value given to the interval with the highest start.
        Dim locIntervaloTemp As Short
        '
        locIntervaloTemp = 9999
        '
        glfIntervalosEdicao.Index = parRow
        '
        glfIntervalosEdicao.Delete()
        '
        glfIntervalosEdicao.OrderBy("NrDiasDe")
        ' Sorting by start lets the backward loop below give each interval an end of one less than
        ' the next start.
        glfIntervalosEdicao.MoveFirst()
        '
        For locContadorRegistros = glfIntervalosEdicao.Count To 1 Step -1
            glfIntervalosEdicao.Index = locContadorRegistros
            ' Rows with start 0 (the blank row) are skipped, so they do not break the chain. For
            ' example, starts 1, 31 and 91 get ends 30, 90 and 9999.
            If glfIntervalosEdicao.Fields("NrDiasDe").Value > 0 Then
                glfIntervalosEdicao.Fields("NrDiasAte").Value = locIntervaloTemp
                locIntervaloTemp = glfIntervalosEdicao.Fields("NrDiasDe").Value - 1
            End If
        Next
        '
        glfIntervalosEdicao.OrderBy("NrDiasDe")
        glfIntervalosEdicao.MoveFirst()
        locContadorIntervalos = 0
        ' Gives sqIntervalo the values 1, 2, 3, and so on in ascending start order, counting only
        ' rows that have a start.
        For locContadorRegistros = 1 To glfIntervalosEdicao.Count
            glfIntervalosEdicao.Index = locContadorRegistros
            If glfIntervalosEdicao.Fields("NrDiasDe").Value > 0 Then
                locContadorIntervalos = locContadorIntervalos + 1
                glfIntervalosEdicao.Fields("sqIntervalo").Value = locContadorIntervalos
            End If
        Next
        ' Blank rows are deleted last, after the container is sorted by sqIntervalo, and a single
        ' blank row is then added back.
        glfIntervalosEdicao.OrderBy("sqIntervalo")
        glfIntervalosEdicao.MoveFirst()
        '
        While Not glfIntervalosEdicao.EOF
            If glfIntervalosEdicao.Fields("NrDiasDe").Value = 0 Then
                glfIntervalosEdicao.Delete()
            End If
            glfIntervalosEdicao.MoveNext()
        End While
        '
        Call IncluiNovaLinhaGrid()
        '
        ExcluiIntervalo = True
        '
    End Function
    ''' <summary>
    ''' Adds an interval that starts at parMesesMinimo in start order. A snapshot of the container
    ''' is scanned to find where the new interval goes. Later records are shifted down one index,
    ''' the new one is written into the gap, and every end value is rebuilt. Returns False, with
    ''' nothing changed, when that start already exists.
    ''' </summary>
    Private Function CriaIntervalo(ByVal parMesesMinimo As Short) As Boolean
        '
        Dim locContadorRegistros As Short
        Dim locSqIntervalo As Short
        Dim glfIntervalosAnteriores As clsContainer
        Dim locIntervaloTemp As Short
        '
        glfIntervalosAnteriores = New clsContainer
        ' The snapshot lets records be copied by index while the same indices in
        ' glfIntervalosEdicao are being overwritten.
        CriaIntervalo = False
        glfIntervalosEdicao.MoveFirst()
        '
        'cria container com dados do banco
        glfIntervalosAnteriores.LoadFromContainer(glfIntervalosEdicao, "", False)
        glfIntervalosAnteriores.MoveFirst()

        ' locSqIntervalo ends as the sqIntervalo of the last scanned record whose start is above 0
        ' and below the new start. If there is none, it stays at the Short default of 0.
        While Not glfIntervalosAnteriores.EOF
            'se intervalo já existe não inclui
            If glfIntervalosAnteriores.Fields("NrDiasDe").AsInteger = parMesesMinimo Then
                CriaIntervalo = False
                Exit Function
            Else
                ' The "> 0" test skips the blank trailing row, so it never decides the position.
                If parMesesMinimo > glfIntervalosAnteriores.Fields("NrDiasDe").AsInteger And glfIntervalosAnteriores.Fields("NrDiasDe").AsInteger > 0 Then
                    locSqIntervalo = glfIntervalosAnteriores.Fields("sqIntervalo").AsInteger
                End If
            End If
            glfIntervalosAnteriores.MoveNext()
        End While
        '
        locSqIntervalo = locSqIntervalo + 1
        'insere novo registro e desloca registros posteriores
        For locContadorRegistros = glfIntervalosEdicao.Count To locSqIntervalo + 1 Step -1
            ' Each record from the end down to the insert position gets the content of the
            ' snapshot record before it, with sqIntervalo raised by one. For example, with starts
            ' 1, 31 and a blank row (Count 3) and a new start of 15, locSqIntervalo becomes 2.
            ' Record 3 receives start 31 with sqIntervalo 3, and the blank row is used up.
            glfIntervalosEdicao.Index = locContadorRegistros
            glfIntervalosAnteriores.Index = locContadorRegistros - 1

            ' CdTipoAfastamento and inNaoAlteraPeriodoFerias are not among the fields copied here,
            ' so each target record keeps its own values for them.
            glfIntervalosEdicao.Fields("cdAfastamento").Value = glfIntervalosAnteriores.Fields("cdAfastamento").AsString
            glfIntervalosEdicao.Fields("sqIntervalo").Value = glfIntervalosAnteriores.Fields("sqIntervalo").AsInteger + 1
            glfIntervalosEdicao.Fields("NrDiasDe").Value = glfIntervalosAnteriores.Fields("NrDiasDe").AsInteger
            glfIntervalosEdicao.Fields("NrDiasAte").Value = glfIntervalosAnteriores.Fields("NrDiasAte").AsInteger
            glfIntervalosEdicao.Fields("inPagaProporcionalV").Value = glfIntervalosAnteriores.Fields("inPagaProporcionalV").AsString
            glfIntervalosEdicao.Fields("inPerdeValeTransporte").Value = glfIntervalosAnteriores.Fields("inPerdeValeTransporte").AsString
            glfIntervalosEdicao.Fields("InPerdeTempoServico").Value = glfIntervalosAnteriores.Fields("InPerdeTempoServico").AsString
            glfIntervalosEdicao.Fields("inPerdeFerias").Value = glfIntervalosAnteriores.Fields("inPerdeFerias").AsString
            glfIntervalosEdicao.Fields("inInterrompeFerias").Value = glfIntervalosAnteriores.Fields("inInterrompeFerias").AsString
            glfIntervalosEdicao.Fields("inSuspendeFerias").Value = glfIntervalosAnteriores.Fields("inSuspendeFerias").AsString
            glfIntervalosEdicao.Fields("InPerde13Sal").Value = glfIntervalosAnteriores.Fields("InPerde13Sal").AsString
            glfIntervalosEdicao.Fields("inPagaProporcional").Value = glfIntervalosAnteriores.Fields("inPagaProporcional").AsString
            glfIntervalosEdicao.Fields("inPerdeAdiantamento").Value = glfIntervalosAnteriores.Fields("inPerdeAdiantamento").AsString
            glfIntervalosEdicao.Fields("inPerdeContribSindical").Value = glfIntervalosAnteriores.Fields("inPerdeContribSindical").AsString
            glfIntervalosEdicao.Fields("inGeraVacancia").Value = glfIntervalosAnteriores.Fields("inGeraVacancia").AsString
            glfIntervalosEdicao.Fields("inDeduzHorasTrab").Value = glfIntervalosAnteriores.Fields("inDeduzHorasTrab").AsString
            glfIntervalosEdicao.Fields("inAvaliacao").Value = glfIntervalosAnteriores.Fields("inAvaliacao").AsString
            glfIntervalosEdicao.Fields("cdRAIS").Value = glfIntervalosAnteriores.Fields("cdRAIS").AsInteger
            glfIntervalosEdicao.Fields("cdFGTS").Value = glfIntervalosAnteriores.Fields("cdFGTS").AsString
            glfIntervalosEdicao.Fields("cdFGTSRetorno").Value = glfIntervalosAnteriores.Fields("cdFGTSRetorno").AsString
            glfIntervalosEdicao.Fields("cdVerbaHorasDia").Value = glfIntervalosAnteriores.Fields("cdVerbaHorasDia").AsInteger
            glfIntervalosEdicao.Fields("cdVerbaHorasExced").Value = glfIntervalosAnteriores.Fields("cdVerbaHorasExced").AsInteger
            glfIntervalosEdicao.Fields("cdVerbaHorasNot").Value = glfIntervalosAnteriores.Fields("cdVerbaHorasNot").AsInteger
            glfIntervalosEdicao.Fields("cdVerbaHorasNotExced").Value = glfIntervalosAnteriores.Fields("cdVerbaHorasNotExced").AsInteger
            glfIntervalosEdicao.Fields("inContaAte31").Value = glfIntervalosAnteriores.Fields("inContaAte31").AsInteger
            glfIntervalosEdicao.Fields("inContaFevAte30").Value = glfIntervalosAnteriores.Fields("inContaFevAte30").AsInteger
            ' SaveIndex stores the copied fields for the current index before the loop moves to
            ' the next one.
            glfIntervalosEdicao.SaveIndex()
        Next
        '
        'incluir novo registro na posição apropriada
        If locSqIntervalo > 1 Then
            'copia dados do afastamento anterior
            glfIntervalosEdicao.Index = locSqIntervalo
            ' The new interval copies its flags and codes from the interval just before it in the
            ' snapshot. Its start is the new value, and its end is 0 until the end values are
            ' rebuilt.
            glfIntervalosAnteriores.Index = locSqIntervalo - 1
            '
            glfIntervalosEdicao.Fields("cdAfastamento").Value = Val(mskcdAfastamento.Text)
            glfIntervalosEdicao.Fields("sqIntervalo").Value = locSqIntervalo
            glfIntervalosEdicao.Fields("NrDiasDe").Value = parMesesMinimo
            glfIntervalosEdicao.Fields("NrDiasAte").Value = 0
            glfIntervalosEdicao.Fields("inPagaProporcionalV").Value = glfIntervalosAnteriores.Fields("inPagaProporcionalV").AsString
            glfIntervalosEdicao.Fields("inPerdeValeTransporte").Value = glfIntervalosAnteriores.Fields("inPerdeValeTransporte").AsString
            glfIntervalosEdicao.Fields("InPerdeTempoServico").Value = glfIntervalosAnteriores.Fields("InPerdeTempoServico").AsString
            glfIntervalosEdicao.Fields("inPerdeFerias").Value = glfIntervalosAnteriores.Fields("inPerdeFerias").AsString
            glfIntervalosEdicao.Fields("inInterrompeFerias").Value = glfIntervalosAnteriores.Fields("inInterrompeFerias").AsString
            glfIntervalosEdicao.Fields("inSuspendeFerias").Value = glfIntervalosAnteriores.Fields("inSuspendeFerias").AsString
            glfIntervalosEdicao.Fields("InPerde13Sal").Value = glfIntervalosAnteriores.Fields("InPerde13Sal").AsString
            glfIntervalosEdicao.Fields("inPagaProporcional").Value = glfIntervalosAnteriores.Fields("inPagaProporcional").AsString
            glfIntervalosEdicao.Fields("inPerdeAdiantamento").Value = glfIntervalosAnteriores.Fields("inPerdeAdiantamento").AsString
            glfIntervalosEdicao.Fields("inPerdeContribSindical").Value = glfIntervalosAnteriores.Fields("inPerdeContribSindical").AsString
            glfIntervalosEdicao.Fields("inGeraVacancia").Value = glfIntervalosAnteriores.Fields("inGeraVacancia").AsString
            glfIntervalosEdicao.Fields("inDeduzHorasTrab").Value = glfIntervalosAnteriores.Fields("inDeduzHorasTrab").AsString
            glfIntervalosEdicao.Fields("inAvaliacao").Value = glfIntervalosAnteriores.Fields("inAvaliacao").AsString
            glfIntervalosEdicao.Fields("cdRAIS").Value = glfIntervalosAnteriores.Fields("cdRAIS").AsInteger
            glfIntervalosEdicao.Fields("cdFGTS").Value = glfIntervalosAnteriores.Fields("cdFGTS").AsString
            glfIntervalosEdicao.Fields("cdFGTSRetorno").Value = glfIntervalosAnteriores.Fields("cdFGTSRetorno").AsString
            glfIntervalosEdicao.Fields("cdVerbaHorasDia").Value = glfIntervalosAnteriores.Fields("cdVerbaHorasDia").AsInteger
            glfIntervalosEdicao.Fields("cdVerbaHorasExced").Value = glfIntervalosAnteriores.Fields("cdVerbaHorasExced").AsInteger
            glfIntervalosEdicao.Fields("cdVerbaHorasNot").Value = glfIntervalosAnteriores.Fields("cdVerbaHorasNot").AsInteger
            glfIntervalosEdicao.Fields("cdVerbaHorasNotExced").Value = glfIntervalosAnteriores.Fields("cdVerbaHorasNotExced").AsInteger
            glfIntervalosEdicao.Fields("inContaAte31").Value = glfIntervalosAnteriores.Fields("inContaAte31").AsInteger
            glfIntervalosEdicao.Fields("inContaFevAte30").Value = glfIntervalosAnteriores.Fields("inContaFevAte30").AsInteger
            ' Unlike the shift loop, this copy also brings over CdTipoAfastamento.
            glfIntervalosEdicao.Fields("CdTipoAfastamento").Value = glfIntervalosAnteriores.Fields("CdTipoAfastamento").AsInteger
            glfIntervalosEdicao.SaveIndex()
        Else
            'copia dados da tela
            glfIntervalosEdicao.Index = locSqIntervalo
            '
            glfIntervalosEdicao.Fields("cdAfastamento").Value = Val(mskcdAfastamento.Text)
            ' When no earlier interval exists, the new record takes its settings from the detail
            ' controls on screen.
            glfIntervalosEdicao.Fields("sqIntervalo").Value = locSqIntervalo
            glfIntervalosEdicao.Fields("NrDiasDe").Value = parMesesMinimo
            glfIntervalosEdicao.Fields("NrDiasAte").Value = 0
            ' Checkboxes are stored as "S" or "N". Three fields further down are stored as -1 or 0
            ' instead.
            glfIntervalosEdicao.Fields("inPagaProporcionalV").Value = IIf(chkPagaProporcionalV.Value, "S", "N")
            glfIntervalosEdicao.Fields("inPerdeValeTransporte").Value = IIf(chkinPerdeValeTransporte.Value, "S", "N")
            glfIntervalosEdicao.Fields("InPerdeTempoServico").Value = IIf(chkinPerdeTempoServico.Value, "S", "N")
            glfIntervalosEdicao.Fields("inPerdeFerias").Value = IIf(chkinPerdeFerias.Value, "S", "N")
            glfIntervalosEdicao.Fields("inInterrompeFerias").Value = IIf(chkInterrompeFerias.Value, "S", "N")
            glfIntervalosEdicao.Fields("inSuspendeFerias").Value = IIf(chkInSuspendeFerias.Value, "S", "N")
            glfIntervalosEdicao.Fields("InPerde13Sal").Value = IIf(chkinPerde13Sal.Value, "S", "N")
            glfIntervalosEdicao.Fields("inPagaProporcional").Value = IIf(chkPagaProporcional.Value, "S", "N")
            glfIntervalosEdicao.Fields("inPerdeAdiantamento").Value = IIf(chkPerdeAdiantamento.Value, "S", "N")
            glfIntervalosEdicao.Fields("inPerdeContribSindical").Value = IIf(chkInPerdeContribSindical.Value, "S", "N")
            glfIntervalosEdicao.Fields("inGeraVacancia").Value = IIf(chkinGeraVacancia.Value, "S", "N")
            glfIntervalosEdicao.Fields("inDeduzHorasTrab").Value = IIf(chkInDeduzHorasTrab.Value, "S", "N")
            glfIntervalosEdicao.Fields("inAvaliacao").Value = IIf(chkAvaliacao.Value, "S", "N")
            glfIntervalosEdicao.Fields("inNaoAlteraPeriodoFerias").Value = IIf(chkAlteracaoDtPeriodoAquisitivo.Value, -1, 0)
            glfIntervalosEdicao.Fields("cdRAIS").Value = Val(mskcdRais.Text)
            glfIntervalosEdicao.Fields("cdFGTS").Value = txtcdFGTS.Text
            glfIntervalosEdicao.Fields("cdFGTSRetorno").Value = txtcdRetornoSefip.Text
            glfIntervalosEdicao.Fields("cdVerbaHorasDia").Value = mskcdVerba0.Text
            glfIntervalosEdicao.Fields("cdVerbaHorasExced").Value = mskcdVerba1.Text
            glfIntervalosEdicao.Fields("cdVerbaHorasNot").Value = mskcdVerba2.Text
            glfIntervalosEdicao.Fields("cdVerbaHorasNotExced").Value = mskcdVerba3.Text
            glfIntervalosEdicao.Fields("inContaAte31").Value = IIf(chkinContaAte31.Value, -1, 0)
            glfIntervalosEdicao.Fields("inContaFevAte30").Value = IIf(chkinContaFevAte30.Value, -1, 0)
            ' The type code comes from locFactoryTriggerTCE instead of from a control on this
            ' form.
            glfIntervalosEdicao.Fields("CdTipoAfastamento").Value = locFactoryTriggerTCE.BuscaTipoAfastamentoTela()
            glfIntervalosEdicao.SaveIndex()
        End If
        '
        glfIntervalosEdicao.OrderBy("NrDiasDe")
        ' After the sort, the backward pass gives the last record 9999 and each earlier one the
        ' next start minus 1. With starts 1, 15 and 31 the ends become 14, 30 and 9999.
        glfIntervalosEdicao.MoveFirst()
        '
        locIntervaloTemp = 9999
        '
        For locContadorRegistros = glfIntervalosEdicao.Count To 0 Step -1
            ' This loop counts down to index 0, one step past the 1-based range that
            ' ExcluiIntervalo uses.
            glfIntervalosEdicao.Index = locContadorRegistros
            ' The value written here was computed from the record visited just before it, which
            ' has the next higher start.
            glfIntervalosEdicao.Fields("NrDiasAte").Value = locIntervaloTemp
            locIntervaloTemp = glfIntervalosEdicao.Fields("NrDiasDe").Value - 1
        Next
        '
        glfIntervalosAnteriores = Nothing
        '
        CriaIntervalo = True
        '
    End Function
End Class
