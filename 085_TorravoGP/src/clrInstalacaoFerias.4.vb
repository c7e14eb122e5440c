' Maintains the vacation setup records in InstalacaoFerias, each keyed by a numeric cdTipoFerias,
' together with three child grids: absence ranges, leave groups and absence groups. The first,
' next and last buttons each query the table, copy the code and description into the header
' fields, and then run the same chain: button permissions, MostraDadosInstalacao, and the three
' grid builders. The grid builders read the key from mskCdTipoFerias, so the code field must be
' filled before they run. Each grid is backed by an array whose slot 0 is unused. Rows run from 1
' to UBound, and the grid's Rows count is set to that UBound after every change.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrInstalacaoFerias
    Inherits SUControlador

    ''' <summary>
    ''' Controls declared WithEvents so this controller receives their events. Each grid shows rows
    ''' 1..UBound of its backing array.
    ''' </summary>
    Public WithEvents mskQtMesesAquisicao As ISUMask
    Public WithEvents trgAusencia As ISUGrid
    Public WithEvents TrgFaltas As ISUGrid
    Public WithEvents trgAfastamento As ISUGrid
    Public WithEvents cmdPrimeiroCdTipoFerias As ISUCommandButton
    Public WithEvents cmdProximoCdTipoFerias As ISUCommandButton
    Public WithEvents cmdUltimoCdTipoFerias As ISUCommandButton

    ''' <summary>
    ''' Clear-button handler. It resets the form through Limpa_Form, makes sure tab 0 is showing
    ''' when the months field is hidden, then calls sequencia and returns focus to the code field
    ''' for a new entry.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Call Limpa_Form()

            If mskQtMesesAquisicao.Visible = False Then
                If tabParametrizaFerias.Tab <> 0 Then
                    Call TrocaTab(tabParametrizaFerias, 0)
                End If
            End If

            Call sequencia()
            Call supVoltaCampo(mskCdTipoFerias)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the record with the lowest cdTipoFerias. The button stays disabled while the query
    ''' runs, to block repeated clicks. Every exit path enables it again and sets the pointer back
    ''' from hourglass (11) to default (0).
    ''' </summary>
    Public Sub cmdPrimeiroCdTipoFerias_Click()
        Try

            ' Acts only when this button holds focus; otherwise the event is ignored.
            If (Me.Form.ActiveControl6 Is cmdPrimeiroCdTipoFerias) = False Then Exit Sub

            cmdPrimeiroCdTipoFerias.Enabled = False
            VB6Methods.Screen6.MousePointer = 11

            glbSQL = "Select top 1 * from InstalacaoFerias order by cdTipoFerias"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpInstalacaoFerias) Then
                cmdPrimeiroCdTipoFerias.Enabled = True
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub

            End If


            ' An empty table leaves the form untouched.
            If snpInstalacaoFerias.RecordCount = 0 Then
                cmdPrimeiroCdTipoFerias.Enabled = True
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub

            End If

            Call snpInstalacaoFerias.MoveFirst()

            ' The code must be set before the grid builders below, because they filter their child
            ' tables by Val of this text.
            mskCdTipoFerias.Text = snpInstalacaoFerias("cdTipoFerias").Value
            txtDsTipoFerias.Text = snpInstalacaoFerias("dsTipoFerias").Value

            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

            Call Limpa_Campos(Me.Form)

            Call MostraDadosInstalacao()

            Call MontaGridAusencia()

            Call MontaGridAfastamento()

            Call MontaGridFaltas()

            ' The key is locked once a record is loaded so it cannot be edited, and focus moves to
            ' the description.
            mskCdTipoFerias.Enabled = False

            Call supVoltaCampo(txtDsTipoFerias)

            cmdPrimeiroCdTipoFerias.Enabled = True
            VB6Methods.Screen6.MousePointer = 0

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Steps to the next code after the one on screen. It asks for every row with a code greater
    ''' than or equal to the current one. If the current code is 0 or blank, the first row (the
    ''' lowest code) is taken. Otherwise the first row is the current record, so MoveNext lands on
    ''' the following one. Example: with codes 1, 3, 7 and 3 on screen, the set is 3, 7 and the
    ''' result is 7.
    ''' </summary>
    Public Sub cmdProximoCdTipoFerias_Click()
        Try

            If (Me.Form.ActiveControl6 Is cmdProximoCdTipoFerias) = False Then Exit Sub

            cmdProximoCdTipoFerias.Enabled = False
            VB6Methods.Screen6.MousePointer = 11

            glbSQL = "Select * from InstalacaoFerias " &
                     "where cdTipoFerias >=" & Val(mskCdTipoFerias.Text) & " " &
                     "order by cdTipoFerias"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpInstalacaoFerias) Then
                cmdProximoCdTipoFerias.Enabled = True
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub

            End If


            If snpInstalacaoFerias.EOF Then
                cmdProximoCdTipoFerias.Enabled = True
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub

            End If

            If Val(mskCdTipoFerias.Text) = 0 Then
                Call snpInstalacaoFerias.MoveFirst()
            Else
                Call snpInstalacaoFerias.MoveNext()
            End If

            ' At the end of the set the form stays on the last row. Example: with 7 on screen, the
            ' set is just 7, MoveNext hits EOF, and MoveLast returns to 7.
            If snpInstalacaoFerias.EOF Then
                Call snpInstalacaoFerias.MoveLast(0)
            End If

            mskCdTipoFerias.Text = snpInstalacaoFerias("cdTipoFerias").Value
            txtDsTipoFerias.Text = snpInstalacaoFerias("dsTipoFerias").Value

            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

            Call Limpa_Campos(Me.Form)

            Call MostraDadosInstalacao()

            Call MontaGridAusencia()

            Call MontaGridAfastamento()

            Call MontaGridFaltas()

            mskCdTipoFerias.Enabled = False

            Call supVoltaCampo(txtDsTipoFerias)

            cmdProximoCdTipoFerias.Enabled = True
            VB6Methods.Screen6.MousePointer = 0

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the record with the highest code. The descending TOP 1 query returns at most one row,
    ''' so MoveLast lands on it.
    ''' </summary>
    Public Sub cmdUltimoCdTipoFerias_Click()
        Try

            If (Me.Form.ActiveControl6 Is cmdUltimoCdTipoFerias) = False Then Exit Sub


            cmdUltimoCdTipoFerias.Enabled = False
            VB6Methods.Screen6.MousePointer = 11

            glbSQL = "Select top 1 * from InstalacaoFerias order by cdTipoFerias DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpInstalacaoFerias) Then
                cmdUltimoCdTipoFerias.Enabled = True
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub

            End If

            If snpInstalacaoFerias.EOF Then
                cmdUltimoCdTipoFerias.Enabled = True
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub

            End If

            Call snpInstalacaoFerias.MoveLast(0)

            mskCdTipoFerias.Text = snpInstalacaoFerias("cdTipoFerias").Value
            txtDsTipoFerias.Text = snpInstalacaoFerias("dsTipoFerias").Value

            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

            Call Limpa_Campos(Me.Form)

            Call MostraDadosInstalacao()

            Call MontaGridAusencia()

            Call MontaGridAfastamento()

            Call MontaGridFaltas()

            mskCdTipoFerias.Enabled = False

            Call supVoltaCampo(txtDsTipoFerias)

            cmdUltimoCdTipoFerias.Enabled = True
            VB6Methods.Screen6.MousePointer = 0

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the selected row from the leave-group grid. Nothing happens when no row is selected
    ''' (RowIndex 0). Later rows are shifted up one slot and the array shrinks by one. Example:
    ''' UBound 3 with row 2 selected copies row 3 into 2 and leaves UBound 2 with Rows 2.
    ''' </summary>
    Private Sub ExcluiLinhaAfastamento()

        Dim locPosicao As Short
        Dim locLinha As Short

        locPosicao = trgAfastamento.RowIndex()
        If trgAfastamento.RowIndex > 0 Then

            For locLinha = trgAfastamento.RowIndex + 1 To trgAfastamento.Rows
                locAfastamento(locLinha - 1).Codigo = locAfastamento(locLinha).Codigo
                locAfastamento(locLinha - 1).descricao = locAfastamento(locLinha).descricao
                locAfastamento(locLinha - 1).Perde = locAfastamento(locLinha).Perde
                locAfastamento(locLinha - 1).Suspende = locAfastamento(locLinha).Suspende
            Next

            ReDim Preserve locAfastamento(0 To VB6ArrayMethods.UBound6(locAfastamento, 1) - 1)

            ' If the last real row was removed, a blank row is added so the grid is never left
            ' with zero rows.
            If VB6ArrayMethods.UBound6(locAfastamento, 1) = 0 Then

                Call IncluiNovaLinhaAfastamento()

            Else

                trgAfastamento.Rows = VB6ArrayMethods.UBound6(locAfastamento, 1)
                trgAfastamento.Refresh(0)

            End If

        End If


    End Sub

    ''' <summary>
    ''' Same shift-and-shrink removal as for the leave-group grid, applied to the absence-range
    ''' array and its four day-count fields. Removing the only row adds a fresh blank row in its
    ''' place.
    ''' </summary>
    Private Sub ExcluiLinhaAusencia()


        Dim locPosicao As Short
        Dim locLinha As Short

        locPosicao = trgAusencia.RowIndex()
        If trgAusencia.RowIndex > 0 Then

            For locLinha = trgAusencia.RowIndex + 1 To trgAusencia.Rows
                glfAusencia(locLinha - 1).QtDiasFaltaDe = glfAusencia(locLinha).QtDiasFaltaDe
                glfAusencia(locLinha - 1).QtDiasFaltaAte = glfAusencia(locLinha).QtDiasFaltaAte
                glfAusencia(locLinha - 1).QtDiasFerias = glfAusencia(locLinha).QtDiasFerias
                glfAusencia(locLinha - 1).QtDiasAbono = glfAusencia(locLinha).QtDiasAbono
            Next

            ReDim Preserve glfAusencia(0 To VB6ArrayMethods.UBound6(glfAusencia, 1) - 1)


            If VB6ArrayMethods.UBound6(glfAusencia, 1) = 0 Then

                Call IncluiNovaLinhaAusencia()

            Else
                trgAusencia.Rows = VB6ArrayMethods.UBound6(glfAusencia, 1)
                trgAusencia.Refresh(0)
            End If

        End If


    End Sub

    ''' <summary>
    ''' Sets the row-check and first-time flags, then opens the absence, leave and vacation
    ''' recordsets by table name. Each open is checked, and the first failure ends the load.
    ''' </summary>
    Public Sub Form_Load()

        Try

            locVerificaLinha = False

            Call ajustaPropriedadesPadrao(Me.Form)

            VB6Methods.Screen6.MousePointer = 11

            locPrimeiraVez = True

            glbSQL = "InstalacaoAusenciaFerias"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpInstalacaoAusenciaFerias) Then Exit Sub

            glbSQL = "InstalacaoAfastamentoFerias"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpInstalacaoAfastamentoFerias) Then Exit Sub

            glbSQL = "InstalacaoFerias"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpInstalacaoFerias) Then Exit Sub


            Call sequencia()

            VB6Methods.Screen6.MousePointer = 0

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Errors are ignored here so that failing to close one recordset does not stop the others from
    ''' closing.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        snpInstalacaoFerias.Close()
        snpInstalacaoAusenciaFerias.Close()
        snpInstalacaoAfastamentoFerias.Close()

    End Sub

    ''' <summary>
    ''' Opens InstalacaoGeral to choose the statement text. With no row it builds an INSERT,
    ''' otherwise an UPDATE, both setting InInstalacaoFerias to S. This happens between
    ''' supBeginTrans and supCommitTrans.
    ''' </summary>
    Private Sub GravaInstalacaoGeral()

        On Error GoTo Erro_Renamed

        glbSQL = "InstalacaoGeral"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpInstalacaoGeral) Then Exit Sub

        Call supBeginTrans()

        If snpInstalacaoGeral.EOF Then
            glbSQL = "INSERT INTO InstalacaoGeral ("
            glbSQL = glbSQL & "InInstalacaoFerias) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas("S") & Chr(34)
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "UPDATE InstalacaoGeral SET "
            glbSQL = glbSQL & "InInstalacaoFerias = " & Chr(34) & supDuplicaAspas("S") & Chr(34)
            glbSQL = glbSQL & " WHERE "
        End If

        Call supCommitTrans()

        Call snpInstalacaoGeral.Close()

        Exit Sub

' supVerificaErro decides the recovery: 1 retries the failing statement with Resume, and 2 leaves
' the routine.
Erro_Renamed:

        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Grows the leave-group array by one blank row and matches the grid's row count to the new
    ''' UBound.
    ''' </summary>
    Private Sub IncluiNovaLinhaAfastamento()
        ReDim Preserve locAfastamento(0 To VB6ArrayMethods.UBound6(locAfastamento, 1) + 1)
        trgAfastamento.Rows = VB6ArrayMethods.UBound6(locAfastamento, 1)
        trgAfastamento.Refresh(0)

    End Sub

    ''' <summary>
    ''' Grows the absence array by one row. Row 1's starting day is reset to "0" each time, so the
    ''' first range always begins at zero absences.
    ''' </summary>
    Private Sub IncluiNovaLinhaAusencia()
        ReDim Preserve glfAusencia(0 To VB6ArrayMethods.UBound6(glfAusencia, 1) + 1)
        trgAusencia.Rows = VB6ArrayMethods.UBound6(glfAusencia, 1)
        glfAusencia(1).QtDiasFaltaDe = "0"
        trgAusencia.Refresh(0)
    End Sub

    ''' <summary>
    ''' Reads the record whose code matches the code field exactly. A found record enables delete
    ''' and is displayed. When none is found, both day fields default to "15" for a new entry. The
    ''' grids are rebuilt in either case; for a new code their queries find nothing, so each grid
    ''' starts with one blank row.
    ''' </summary>
    Private Sub Leitura()

        glbSQL = "Select * from InstalacaoFerias " &
                 "where cdTipoFerias = " & Val(mskCdTipoFerias.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpInstalacaoFerias) Then Exit Sub

        If Not snpInstalacaoFerias.EOF Then
            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Call MostraDadosInstalacao()
        Else
            mskCeletista.Text = "15"
            mskEstatutario.Text = "15"
        End If

        Call MontaGridAusencia()

        Call MontaGridAfastamento()

        Call MontaGridFaltas()

    End Sub

    ''' <summary>
    ''' Returns the form to its empty state. It clears fields, selects tab 0, sets the default
    ''' option buttons and disables save and delete. It also unlocks the code field and empties all
    ''' three arrays to slot 0 only, so each grid shows zero rows.
    ''' </summary>
    Private Sub Limpa_Form()

        Try

            Call Limpa_Campos(Me.Form)

            Call TrocaTab(tabParametrizaFerias, 0)

            optIntegral.Value = True

            optIntegralAberto.Value = True

            optTransitaVerbasPgto.Value = True

            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = False

            mskCdTipoFerias.Enabled = True

            mskCdTextoCabecalho.Description = ""
            mskCdTextoDetalhe.Description = ""
            mskCdTextoObs.Description = ""
            mskcdAfastamento.Description = ""

            ReDim glfFaltas(0)
            TrgFaltas.Rows = 0
            TrgFaltas.Refresh(0)

            ReDim glfAusencia(0)
            trgAusencia.Rows = 0
            trgAusencia.Refresh(0)

            ReDim locAfastamento(0)
            trgAfastamento.Rows = 0
            trgAfastamento.Refresh(0)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the absence-group grid for the current code. Each row takes its group code and the
    ''' lose/suspend flags from the child table, with the group name looked up in GrupoFaltaAfast.
    ''' The array is sized to RecordCount, and rows 1..RecordCount are filled in query order.
    ''' </summary>
    Private Sub MontaGridFaltas()

        ReDim glfFaltas(0)

        glbSQL = "Select * from InstalacaoFeriasGrupoFaltas " &
                 "where cdTipoFerias =" & Val(mskCdTipoFerias.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpInstalacaoFaltaFerias) Then Exit Sub

        If snpInstalacaoFaltaFerias.EOF = False Then

            ReDim glfFaltas(snpInstalacaoFaltaFerias.RecordCount)

            For locContador = 1 To snpInstalacaoFaltaFerias.RecordCount

                glfFaltas(locContador).Codigo = snpInstalacaoFaltaFerias("cdGrupo").Value
                glfFaltas(locContador).descricao = BuscaDescricao("GrupoFaltaAfast", glfFaltas(locContador).Codigo, "cdGrupo", "Nmgrupo", "")
                glfFaltas(locContador).Perde = snpInstalacaoFaltaFerias("inPerde").Value
                glfFaltas(locContador).Suspende = snpInstalacaoFaltaFerias("inSuspende").Value
                snpInstalacaoFaltaFerias.MoveNext()

            Next

            TrgFaltas.Rows = VB6ArrayMethods.UBound6(glfFaltas, 1)
            TrgFaltas.Refresh(0)
        Else
            Call IncluiNovaLinhaFalta()
            TrgFaltas.ColumnIndex = 1
            TrgFaltas.ColumnText(TrgFaltas.ColumnIndex) = "0"

            TrgFaltas.Refresh(0)
        End If

    End Sub

    ''' <summary>
    ''' Same build as the absence-group grid, reading InstalacaoFeriasGrupoAfast into the
    ''' leave-group array and grid.
    ''' </summary>
    Private Sub MontaGridAfastamento()

        ReDim locAfastamento(0)

        glbSQL = "Select * from InstalacaoFeriasGrupoAfast " &
                 "where CdTipoFerias =" & Val(mskCdTipoFerias.Text)


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpInstalacaoAfastamentoFerias) Then Exit Sub

        If snpInstalacaoAfastamentoFerias.EOF = False Then

            ReDim locAfastamento(snpInstalacaoAfastamentoFerias.RecordCount)

            For locContador = 1 To snpInstalacaoAfastamentoFerias.RecordCount

                locAfastamento(locContador).Codigo = snpInstalacaoAfastamentoFerias("cdGrupo").Value
                locAfastamento(locContador).descricao = BuscaDescricao("GrupoFaltaAfast", locAfastamento(locContador).Codigo, "cdGrupo", "Nmgrupo", "")
                locAfastamento(locContador).Perde = snpInstalacaoAfastamentoFerias("inPerde").Value
                locAfastamento(locContador).Suspende = snpInstalacaoAfastamentoFerias("inSuspende").Value
                snpInstalacaoAfastamentoFerias.MoveNext()

            Next

            trgAfastamento.Rows = VB6ArrayMethods.UBound6(locAfastamento, 1)
            trgAfastamento.Refresh(0)
        Else
            Call IncluiNovaLinhaAfastamento()
            trgAfastamento.ColumnIndex = 1
            trgAfastamento.ColumnText(trgAfastamento.ColumnIndex) = "0"

            trgAfastamento.Refresh(0)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the absence-range grid. Each stored row gives the upper bound of a range of absence
    ''' days, along with the vacation and bonus days for that range. The lower bound is not stored;
    ''' it is derived from the previous row. Example: stored QtDiasAusencia values 5 and 14 give the
    ''' ranges 0–5 and 6–14.
    ''' </summary>
    Private Sub MontaGridAusencia()

        ' Starts at 0 as a Short default, so the first range begins at zero absences.
        Dim locNrDiaDe As Short

        ReDim glfAusencia(0)

        glbSQL = "Select * from InstalacaoAusenciaFerias " &
                 "where CdTipoFerias =" & Val(mskCdTipoFerias.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpInstalacaoAusenciaFerias) Then Exit Sub

        If snpInstalacaoAusenciaFerias.EOF = False Then

            ' The recordset moves to the last row and back so that RecordCount covers every row
            ' before the array is sized.
            Call snpInstalacaoAusenciaFerias.MoveLast(0)
            Call snpInstalacaoAusenciaFerias.MoveFirst()

            ReDim glfAusencia(snpInstalacaoAusenciaFerias.RecordCount)

            For locContador = 1 To snpInstalacaoAusenciaFerias.RecordCount

                glfAusencia(locContador).QtDiasFaltaDe = VB6Methods.Str6(locNrDiaDe)
                glfAusencia(locContador).QtDiasFaltaAte = snpInstalacaoAusenciaFerias("QtDiasAusencia").Value
                glfAusencia(locContador).QtDiasFerias = snpInstalacaoAusenciaFerias("QtDiasFerias").Value
                glfAusencia(locContador).QtDiasAbono = snpInstalacaoAusenciaFerias("QtDiasAbono").Value

                ' The next range begins one day after this range's upper bound.
                locNrDiaDe = snpInstalacaoAusenciaFerias("QtDiasAusencia").Value + 1

                snpInstalacaoAusenciaFerias.MoveNext()

            Next

            trgAusencia.Rows = VB6ArrayMethods.UBound6(glfAusencia, 1)
            trgAusencia.Refresh(0)

        Else
            ' With no stored ranges, one row is added with its starting day and its grid column 1
            ' both set to "0".
            Call IncluiNovaLinhaAusencia()
            glfAusencia(trgAusencia.Rows).QtDiasFaltaDe = "0"
            trgAusencia.ColumnIndex = 1
            trgAusencia.ColumnText(trgAusencia.ColumnIndex) = "0"

            trgAusencia.Refresh(0)

        End If

    End Sub

End Class
