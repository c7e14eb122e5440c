' Lets the user pick an exercise month and year, checks it against the ICTIPO table, then loads
' the list filled by VerbasSemIntegracao into an unbound grid. Loading starts either when the user
' leaves the month field or from the Executa button, and both paths run the same range and ICTIPO
' checks before CarregaGrid. CarregaGrid copies the shared GlbVerbasSemIntegracao array into
' LocVerbas. The grid's Fetch event reads cell text from LocVerbas, while FetchAttributes reads
' the highlight flag from the shared array. After a load the field and Executa stay disabled until
' Limpa, and the shared glbParametro string makes the first paint of each opening empty the grid.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Partial Public Class frmVerbasFolhasemIntegracao
    Inherits frmBase

    ''' <summary>
    ''' Private copy of the loaded rows; Fetch indexes it directly by the grid row number.
    ''' </summary>
    Private LocVerbas() As loctypVerbas

    Private Sub CarregaGrid()

        ' Fills the shared GlbVerbasSemIntegracao array. The field holds month/year text, so
        ' prefixing "01/" gives a first-of-month date; for example, "03/2024" becomes
        ' "01/03/2024".
        Call VerbasSemIntegracao(-1, "01/" & mskMesAnoExercicio.FormattedText)

        LocVerbas = CloneArray6(GlbVerbasSemIntegracao, False)

        ' Row count is the array's upper bound in its first dimension, and Fetch and
        ' FetchAttributes use grid row numbers directly as array indexes.
        trgVerbas.Rows = UBound6(GlbVerbasSemIntegracao, 1)

        trgVerbas.Refresh(0)

        ' Shown even when the list is empty, so the user knows the check finished.
        Call supSMsgBox("Fim da Verificação.", 64)

    End Sub

    Private Sub cmdCancela_Click()

        Try

            Unload6(Me)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the month is rejected, after showing the reason: either no ICTIPO row
    ''' exists or the month is not open. A False result lets the caller go on to load.
    ''' </summary>
    Private Function funValidaMesAnoExercio() As Boolean

        funValidaMesAnoExercio = False

        glbSQL = "SELECT inSituacao FROM ICTIPO " & _
                "WHERE cdTipoIntegracao = 1"

        ' Month and year are taken from the same formatted date, so the query matches the
        ' integration type 1 rows for exactly that month and year.
        glbSQL = glbSQL & " AND nrMesExercicio = " & CStr(Month(CDate(Format6(mskMesAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))))
        glbSQL = glbSQL & " AND nrAnoExercicio = " & CStr(Year(CDate(Format6(mskMesAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))))

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SnapShot, glbPlataforma) Then
            Exit Function
        End If

        If glbSnapShot.EOF Then
            Call glbSnapShot.Close()
            supSMsgBox("Mês e Ano do Exercício não cadastrado.", 48)
            funValidaMesAnoExercio = True
            Exit Function
        End If

        ' Only situation "A" counts as open; any other value, or null, produces the "encerrado"
        ' message.
        If glbSnapShot.Item("INSITUACAO").Value <> "A" Or IsNull(glbSnapShot.Item("INSITUACAO").Value) Then
            Call glbSnapShot.Close()
            supSMsgBox("Mês e Ano do Exercício encerrado.", 48)
            funValidaMesAnoExercio = True
            Exit Function
        End If

        Call glbSnapShot.Close()

    End Function

    Private Sub subExecuta()

        ' These constants bound the accepted month. mskMesAnoExercicio_Leave repeats the same
        ' checks, so change both together.
        Const cDataFinal As String = "01/01/2079"
        Const cDataInicial As String = "01/01/1980"

        If supCampoPreenchido(Me.mskMesAnoExercicio) = False Then Exit Sub
        If ValidaData_Suplementar(Me.mskMesAnoExercicio, "", False) <> NO_ERROR Then Exit Sub
        If CDate(Format6(Me.mskMesAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)) > CDate(cDataFinal) Then
            supSMsgBox("Data Final deve ser MENOR OU IGUAL a: " & CDate(cDataFinal), 16)
            supVoltaCampo(Me.mskMesAnoExercicio)
            Exit Sub
        End If
        If CDate(Format6(Me.mskMesAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)) < CDate(cDataInicial) Then
            supSMsgBox("Data Inicial deve ser MAIOR OU IGUAL a: " & CDate(cDataInicial), 16)
            supVoltaCampo(Me.mskMesAnoExercicio)
            Exit Sub
        End If

        ' True here means rejected, so focus returns to the field and nothing is loaded.
        If funValidaMesAnoExercio() Then
            supVoltaCampo(Me.mskMesAnoExercicio)
            Exit Sub
        End If

        Call CarregaGrid()

        ' Disabling the field stops its Leave handler from loading again; Limpa re-enables it.
        Me.mskMesAnoExercicio.Enabled = False

        sbbButtonBar.ButtonEnabled("Executa") = False

    End Sub

    Private Sub Form_Load()

        Dim lCont As Short

        Try

            ' Turns on cell attributes for each column so FetchAttributes can colour the cells.
            For lCont = 1 To trgVerbas.Columns
                trgVerbas.ColumnCellAttrs(lCont) = True
            Next

            Me.sbbButtonBar.ButtonEnabled("Executa") = True

            Call ajustaPropriedadesPadrao(Me)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Form_Paint()

        Try

            ' Clears the grid only on the first paint after the form opens. Form_Unload resets
            ' glbParametro, so the next opening clears it again.
            If Not (glbParametro = "VerbasFolhasemIntegracao") Then
                trgVerbas.Rows = 0
                trgVerbas.Refresh(0)
                DoEvents6()
                glbParametro = "VerbasFolhasemIntegracao"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

        Try

            glbParametro = ""

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mskMesAnoExercicio_Change() Handles mskMesAnoExercicio.Change

        Try

            ' Any edit of the month makes Executa available again.
            sbbButtonBar.ButtonEnabled("Executa") = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mskMesAnoExercicio_ButtonClick() Handles mskMesAnoExercicio.ButtonClick

        Try

            DoEvents6()

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' supConsultaTabela takes its settings from these shared globals, so all of them must
            ' be set before the call.
            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Mês e Ano do Exercício"
            glbNomeTabela = "ICTipo"
            glbCampo = "MesAno"
            glbTamanhoColunas = "15"
            glbNomeColunas = "[Data]"
            glbRetorno = "MesAno"
            ' Builds MM/YYYY text, where Right(...,7) keeps two month digits: month 3 of 2024
            ' gives '03/2024', and month 12 gives '12/2024'. Only open type 1 months are offered,
            ' newest first.
            glbSQL = "Select Right('0' + Convert(Varchar, nrMesExercicio) + '/' + Convert(Varchar, nrAnoExercicio),7) as MesAno FROM ICTipo"
            glbSQL = glbSQL & " WHERE cdTipoIntegracao = 1"
            glbSQL = glbSQL & " AND inSituacao = 'A'"
            glbSQL = glbSQL & " ORDER BY nrAnoExercicio Desc, nrMesExercicio Desc"

            Call supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means the lookup closed without a choice. The pointer is
            ' restored on both paths.
            If glbItemSelect <> "" Then
                mskMesAnoExercicio.Text = Format6(glbItemSelect, "MMYYYY", 0, 0)
            Else
                supVoltaCampo(Me.mskMesAnoExercicio)
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            ' Tabbing out fires the Leave handler, which validates and loads the chosen month.
            Call SendKeys("{TAB}", False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mskMesAnoExercicio_Leave() Handles mskMesAnoExercicio.Leave

        Const cDataFinal As String = "01/01/2079"
        Const cDataInicial As String = "01/01/1980"

        Try

            ' After a load the field is disabled, so leaving it does nothing until Limpa.
            If Me.mskMesAnoExercicio.Enabled = False Then Exit Sub
            If Not supValidaCampo(Me.mskMesAnoExercicio) Then Exit Sub
            If Not supCampoPreenchido(Me.mskMesAnoExercicio) Then Exit Sub
            If ValidaData_Suplementar(Me.mskMesAnoExercicio, "", True) <> NO_ERROR Then Exit Sub
            If CDate(Format6(Me.mskMesAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)) > CDate(cDataFinal) Then
                supSMsgBox("Data Final deve ser MENOR OU IGUAL a: " & CDate(cDataFinal), 16)
                supVoltaCampo(Me.mskMesAnoExercicio)
                Exit Sub
            End If
            If CDate(Format6(Me.mskMesAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)) < CDate(cDataInicial) Then
                supSMsgBox("Data Inicial deve ser MAIOR OU IGUAL a: " & CDate(cDataInicial), 16)
                supVoltaCampo(Me.mskMesAnoExercicio)
                Exit Sub
            End If

            If funValidaMesAnoExercio() Then
                supVoltaCampo(Me.mskMesAnoExercicio)
                Exit Sub
            End If

            Call CarregaGrid()

            Me.mskMesAnoExercicio.Enabled = False

            sbbButtonBar.ButtonEnabled("Executa") = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the form to entry state: field enabled, grid cleared, Executa enabled and focus back
    ''' on the month.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            Me.mskMesAnoExercicio.Enabled = True

            Me.trgVerbas.Clear()

            Me.sbbButtonBar.ButtonEnabled("Executa") = True
            supVoltaCampo(Me.mskMesAnoExercicio)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            Select Case parEvento
                Case "Executa"
                    Call subExecuta()
            End Select

        Catch ex As Exception
            ' Any error on the Executa path ends here as a translated message box.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies each cell's text on demand from LocVerbas, with columns 1 to 3 holding code,
    ''' description and category. For any other column, Value is left as passed in.
    ''' </summary>
    Private Sub trgVerbas_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVerbas.Fetch

        Try

            Select Case col
                Case 1
                    Value = LocVerbas(Row).cdverba
                Case 2
                    Value = LocVerbas(Row).dsVerba
                Case 3
                    Value = LocVerbas(Row).dsCategoria
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgVerbas_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgVerbas.FetchAttributes

        Try

            trgVerbas.ReferenceRow = Row

            ' The highlight flag comes from the shared array rather than LocVerbas. Rows with
            ' inNaFicha = 1 are drawn on a yellow background.
            If GlbVerbasSemIntegracao(Row).inNaFicha = 1 Then
                FgColor = &H80000007
                BgColor = vbYellow
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
