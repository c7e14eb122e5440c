' Shows, in a read-only grid, the intervals stored for one employee leave record. Form_Load sizes
' the form to the grid, takes Top and Left from supRetiraRetorno, then calls leitura. leitura
' takes three more values the same way, plus the start date from glbItemSelect. It loads the
' matching HistoricoAfastamentoIntervalo rows into LocIntervalos, which trgIntervalo_Fetch then
' serves cell by cell. A click or Escape closes the form.
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Public Class frmMovimentoAfastamentoIntervalo

    ''' <summary>
    ''' One grid row. The dates are kept as the strings read from the recordset, and nrDias holds
    ''' the inclusive day count.
    ''' </summary>
    Friend Structure Intervalos
        Dim sqIntervalo As Short
        Dim dtInicio As String
        Dim nrDias As Double
        Dim dtFim As String
    End Structure
    ''' <summary>
    ''' Index 0 is never filled; rows are stored from index 1 so that grid row numbers index the
    ''' array directly.
    ''' </summary>
    Dim LocIntervalos() As Intervalos

    Public Sub leitura()
        Dim rs As DAORecordset

        Dim Matricula As Double
        Dim TipoContrato As Short
        Dim Afastamento As Short
        Dim DataInicio As Object

        Matricula = Val(supRetiraRetorno())
        TipoContrato = Val(supRetiraRetorno())
        Afastamento = Val(supRetiraRetorno())
        DataInicio = CDate6(glbItemSelect)

        ReDim LocIntervalos(0)


        glbSQL = "SELECT  * FROM HistoricoAfastamentoIntervalo"
        glbSQL = glbSQL & " WHERE cdMatricula = " & Matricula
        glbSQL = glbSQL & " AND sqContrato = " & TipoContrato
        glbSQL = glbSQL & " AND cdAfastamento = " & Afastamento
        ' The date is written as a #mm/dd/yyyy# literal, so the query reads it month first.
        glbSQL = glbSQL & " AND dtInicioAfastamento = #" & Format6(DataInicio, "mm/dd/yyyy", 0, 0) & "#"

        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.gtbOPENTYPE_STANDARD_RECORDSET, glbPlataforma, rs) Then
        End If
        MousePointer = VBRUN.MousePointerConstants.vbDefault

        While Not rs.EOF
            ReDim Preserve LocIntervalos(UBound6(LocIntervalos, 1) + 1)

            LocIntervalos(UBound6(LocIntervalos, 1)).sqIntervalo = rs("sqIntervalo").Value
            LocIntervalos(UBound6(LocIntervalos, 1)).dtInicio = rs("dtInicioIntervalo").Value
            ' Inclusive count: a 03/01 to 03/05 interval gives DateDiff 4 + 1 = 5. With no valid
            ' end date the string "9999" is stored, converted to 9999.
            LocIntervalos(UBound6(LocIntervalos, 1)).nrDias = If(IsDate6(rs("dtFimIntervalo").Value), DateDiff6("d", rs("dtInicioIntervalo").Value, rs("dtFimIntervalo").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, "9999")
            If IsDate6(rs("dtFimIntervalo").Value) Then
                ' With no end date, dtFim stays empty and the Data Fim cell is blank.
                LocIntervalos(UBound6(LocIntervalos, 1)).dtFim = rs("dtFimIntervalo").Value
            End If
            rs.MoveNext()
        End While
        rs.Close()

        ' Pads the array to index 4 so the grid always shows at least four rows. Padded rows show
        ' 0 and empty text.
        If UBound6(LocIntervalos, 1) < 4 Then
            ReDim Preserve LocIntervalos(4)
        End If

        ' Row count equals the upper bound, covering rows 1 to UBound and skipping the unused slot
        ' 0.
        trgIntervalo.Rows = UBound6(LocIntervalos, 1)
        trgIntervalo.Refresh(0)
        DoEvents6()

    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            'Finaliza o formulário

            If KeyCode = Keys.Escape Then
                Unload6(Me)
            End If

        Catch excSystem As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Load()
        Try
            Height = trgIntervalo.Height
            Width = trgIntervalo.Width

            ' Top and Left must be taken before leitura takes its three values, so the caller must
            ' supply them in this order.
            Top = supRetiraRetorno()
            Left = supRetiraRetorno()

            leitura()

        Catch excSystem As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A click anywhere in the grid closes the form, so it behaves as a popup.
    ''' </summary>
    Private Sub trgIntervalo_Click() Handles trgIntervalo.Click
        Try

            Unload6(Me)

        Catch excSystem As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgIntervalo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgIntervalo.Fetch
        Try

            Select Case col

                Case 1 'Intervalo
                    ' Row is used directly as the array index, which relies on data starting at
                    ' index 1.
                    Value = LocIntervalos(Row).sqIntervalo

                Case 2 'Data de Inicio
                    Value = LocIntervalos(Row).dtInicio

                Case 3 'No. de Dias
                    Value = LocIntervalos(Row).nrDias

                Case 4 'Data Fim
                    Value = LocIntervalos(Row).dtFim

            End Select


        Catch excSystem As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Escape must also be handled here because the grid, not the form, may hold the focus.
    ''' </summary>
    Private Sub trgIntervalo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgIntervalo.KeyDown
        Try
            'Finaliza o formulário

            If KeyCode = Keys.Escape Then
                Unload6(Me)
            End If

        Catch excSystem As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
