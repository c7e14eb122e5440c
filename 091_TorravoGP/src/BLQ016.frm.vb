' Maintains blocked-credit history for one employee contract, stored in the
' HistoricoCreditoBloqueado table. An employee is chosen through a shared selection helper.
' FuncionarioEspecifico then loads that contract's rows into the LocMovimento array, keeps a copy
' of each loaded row in ArrayAnterior, and appends a blank entry row. excluilinha removes the
' selected row from the array, and ExcluiSeleciona deletes records listed in the snpDataControl
' recordset inside one transaction. Form_Load sets up the grids, frames and a temporary table,
' Form_Paint clears the form once on the first paint, and Form_Unload releases recordsets and the
' temporary table unless the print panel is showing.
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrBloqueiaCredito
    Inherits SULibrary.SUControlador


#Region "Variáveis Locais"


    ''' <summary>
    ''' Set to -1 in Form_Load and to 0 on the first Form_Paint, so the form is cleared only once
    ''' and later repaints keep what the user entered.
    ''' </summary>
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' Recordset that FuncionarioEspecifico reads the contract's history rows from; it is closed
    ''' there after loading and again, with errors ignored, on unload.
    ''' </summary>
    Dim snpMovimento As VBLibrary.DAORecordset
    ''' <summary>
    ''' Grid rows: the first index is the column (1 to 19) and the second is the row, starting at 1,
    ''' because ReDim (19, 0) leaves row 0 empty and each record grows the upper bound by one.
    ''' </summary>
    Dim LocMovimento(,) As Object
    Dim locVerbas(,) As Object
    Dim LocCdMatricula As Integer
    ''' <summary>
    ''' Copy of columns 1 to 16 of each row as FuncionarioEspecifico read it, indexed the same way
    ''' as LocMovimento.
    ''' </summary>
    Dim ArrayAnterior(,) As Object
    ''' <summary>
    ''' Recordset that ExcluiSeleciona walks from first to last to decide which history records to
    ''' delete.
    ''' </summary>
    Dim snpDataControl As VBLibrary.DAORecordset
    Dim LocMovimentoDuplicado As Boolean
#End Region

    Public WithEvents chkSubstitui As SUControls.ISUCheckBox
    Public WithEvents chkgera As SUControls.ISUCheckBox
    Public WithEvents optSeleciona As SUControls.ISUOptionButton
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents fraDados As SUControls.ISUFrame
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgDataControl As SUControls.ISUGrid
    Public WithEvents trgMovimento As SUControls.ISUGrid
    Public WithEvents pnlImprime As SUControls.ISUPictureBox
    Public WithEvents fraGera As SUControls.ISUFrame
    Public WithEvents FraMatricula As SUControls.ISUFrame
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents txtNmFuncionario As SUControls.ISUMask

    ''' <summary>
    ''' Sets the show/include flags ("S" shows an option, "N" hides it) that the shared selection
    ''' form reads, then opens it for the user to pick an employee.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"

            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' Restyles grid columns 1 and 2 after the selection form has been shown.
            With trgMovimento
                .ColumnStyle(1) = &H2022
                .ColumnStyle(2) = &H2022
            End With

        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub

    Private Sub excluilinha()
        Dim LocLinha As Short
        Dim ContRef As Short

        ' In selection mode, a single remaining row is kept rather than removed.
        If optSeleciona.Value And UBound6(LocMovimento, 2) = 1 Then
            Exit Sub
        Else
            If trgMovimento.RowIndex <= 0 Then Exit Sub

            LocLinha = trgMovimento.RowIndex

            ' Shifts every row below the selected one up by one place, overwriting it. For
            ' example, with rows 1 to 3 and row 2 selected, row 3 is copied into row 2; the shrink
            ' below then drops the old row 3.
            For ContRef = LocLinha + 1 To trgMovimento.Rows
                LocMovimento(1, ContRef - 1) = LocMovimento(1, ContRef)
                LocMovimento(2, ContRef - 1) = LocMovimento(2, ContRef)
                LocMovimento(3, ContRef - 1) = LocMovimento(3, ContRef)
                LocMovimento(4, ContRef - 1) = LocMovimento(4, ContRef)
                LocMovimento(5, ContRef - 1) = LocMovimento(5, ContRef)
                LocMovimento(6, ContRef - 1) = LocMovimento(6, ContRef)
                LocMovimento(7, ContRef - 1) = LocMovimento(7, ContRef)
                LocMovimento(8, ContRef - 1) = LocMovimento(8, ContRef)
                LocMovimento(9, ContRef - 1) = LocMovimento(9, ContRef)
                LocMovimento(10, ContRef - 1) = LocMovimento(10, ContRef)
                LocMovimento(11, ContRef - 1) = LocMovimento(11, ContRef)
                LocMovimento(12, ContRef - 1) = LocMovimento(12, ContRef)
                LocMovimento(13, ContRef - 1) = LocMovimento(13, ContRef)
                LocMovimento(14, ContRef - 1) = LocMovimento(14, ContRef)
                LocMovimento(15, ContRef - 1) = LocMovimento(15, ContRef)
                LocMovimento(16, ContRef - 1) = LocMovimento(16, ContRef)
                LocMovimento(17, ContRef - 1) = LocMovimento(17, ContRef)
                LocMovimento(18, ContRef - 1) = LocMovimento(18, ContRef)
                LocMovimento(19, ContRef - 1) = LocMovimento(19, ContRef)
            Next ContRef

            ' ReDim Preserve may only change the last dimension, which is why rows are the second
            ' index. This drops the now duplicated final row.
            ReDim Preserve LocMovimento(19, UBound6(LocMovimento, 2) - 1)
            ' When no rows are left, a blank entry row is added so the grid is never empty;
            ' otherwise the grid row count is made to follow the array.
            If UBound6(LocMovimento, 2) = 0 Then
                Call IncluiNovaLinha()
            Else
                trgMovimento.Rows = UBound6(LocMovimento, 2)
                trgMovimento.Refresh()
            End If
        End If
    End Sub

    Private Sub ExcluiSeleciona(ByVal parButtonName As String)
        ' Nothing is deleted when the grid or recordset has no rows.
        If trgDataControl.Rows = 0 Then Exit Sub
        If snpDataControl.EOF Then Exit Sub

        On Error GoTo L1
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If supVerificaAutorizacao(sbbButtonBar.Menu, parButtonName) = False Then Exit Sub

        supBeginTrans()

        ' Walks the whole recordset from the start, whatever row is current in the grid.
        snpDataControl.MoveFirst()
        While Not (snpDataControl.EOF)

            ' Rows whose dsCor is "Sim" or "Mov" are left untouched; every other row is deleted
            ' and logged.
            If snpDataControl("dsCor").Value = "Sim" Or snpDataControl("dsCor").Value = "Mov" Then

            Else
                glbSQL = "DELETE FROM HistoricoCreditoBloqueado"
                glbSQL = glbSQL & " WHERE (cdMatricula = " & snpDataControl("cdMatricula").Value
                glbSQL = glbSQL & " AND sqContrato = " & snpDataControl("sqContrato").Value & ")"

                ' The SQL date literals use #month/day/year#, while the log text below uses
                ' day/month/year. The start and end dates narrow the match only when they hold
                ' real dates.
                glbSQL = glbSQL & " AND DtCompetencia = #" & Format6(snpDataControl("DtCompetencia").Value, "mm/dd/yyyy") & "#"
                If IsDate6(snpDataControl("dtInicioBloqueio").Value) Then
                    glbSQL = glbSQL & " AND dtInicioBloqueio = #" & Format6(snpDataControl("dtInicioBloqueio").Value, "mm/dd/yyyy") & "#"
                End If
                If IsDate6(snpDataControl("dtFimBloqueio").Value) Then
                    glbSQL = glbSQL & " AND dtFimBloqueio = #" & Format6(snpDataControl("dtFimBloqueio").Value, "mm/dd/yyyy") & "#"
                End If
                ' A failed delete jumps to the error handler without reaching the commit below.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SOMENTELEITURA, glbPlataforma) Then
                    GoTo L1
                End If

                locDescricaoLog = "EXC MOVTO CREDITO BLOQUEADO- Matrícula:" & snpDataControl("cdMatricula").Value
                locDescricaoLog &= " ;Contrato:" & snpDataControl("sqContrato").Value
                locDescricaoLog &= " ;DtCompetencia:" & Format6(snpDataControl("DtCompetencia").Value, "dd/mm/yyyy")
                locDescricaoLog &= " ;dtInicioBloqueio:" & Format6(snpDataControl("dtInicioBloqueio").Value, "dd/mm/yyyy")
                locDescricaoLog &= " ;dtFimBloqueio:" & Format6(snpDataControl("dtFimBloqueio").Value, "dd/mm/yyyy")

                supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)

            End If

            snpDataControl.MoveNext()
        End While

        ' The commit runs only after every row has been handled, so the deletes for all rows are
        ' applied together.
        supCommitTrans()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supLimpaForm(Form)
        Exit Sub

L1:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' supVerificaErro decides recovery: 1 retries the failing statement through Resume, and 2
        ' clears the form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select
    End Sub
    ''' <summary>
    ''' Carga inicial dos dados do form.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Form_Load()
        Try

            ' The selection helper is tied to the name, registration-number and contract fields,
            ' which it fills when an employee is picked.
            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Flags Form_Paint to clear the form on its first run.
            locPrimeiraVez = -1

            Call MaximizaForm(Form)
            ajustaPropriedadesPadrao(Form)

            'Desktop
            If supAmbienteDesktop() Then
                ' In the desktop environment, the employee-lookup frame is moved onto the data
                ' frame's position so the two frames share one place on screen.
                CObj(FraMatricula).Top = CObj(fraDados).Top
                CObj(FraMatricula).Left = CObj(fraDados).Left
            End If
            FraMatricula.Visible = True
            fraDados.Visible = False

            trgMovimento.ColumnVisible(1) = False
            trgMovimento.ColumnVisible(2) = False
            trgMovimento.ColumnVisible(3) = False
            trgMovimento.ColumnVisible(4) = True
            trgMovimento.ColumnVisible(5) = True
            trgMovimento.ColumnVisible(6) = True
            trgMovimento.ColumnVisible(7) = True
            trgMovimento.ColumnVisible(8) = True
            trgMovimento.ColumnVisible(9) = True
            trgMovimento.ColumnVisible(10) = False
            trgMovimento.ColumnVisible(11) = True

            trgMovimento.Column(1).HelpButton = True
            trgMovimento.Column(2).HelpButton = True

            'Insere as colunas do grid no hint
            Dim i As Short
            ' Turns on attribute fetching for every column of both grids, which the original
            ' comment ties to showing the columns in the hint.
            For i = 1 To trgMovimento.Columns
                trgMovimento.Column(i).FetchAttributes = True
            Next i

            For i = 1 To trgDataControl.Columns
                trgDataControl.Column(i).FetchAttributes = True
            Next i

            trgDataControl.ColumnVisible(1) = True
            trgDataControl.ColumnVisible(2) = True
            trgDataControl.ColumnVisible(3) = True
            trgDataControl.ColumnVisible(4) = True
            trgDataControl.ColumnVisible(5) = True
            trgDataControl.ColumnVisible(6) = True
            trgDataControl.ColumnVisible(7) = True
            trgDataControl.ColumnVisible(8) = True
            trgDataControl.ColumnVisible(9) = True
            trgDataControl.ColumnVisible(10) = False
            trgDataControl.ColumnVisible(11) = True

            ' Both generation check boxes and their frame start unchecked and disabled.
            chkgera.Value = vbUnchecked
            chkSubstitui.Value = vbUnchecked
            chkgera.Enabled = False
            chkSubstitui.Enabled = False
            fraGera.Enabled = False

            ReDim locVerbas(2, 0)

            dadosSelecaoFuncionario.dtAte = glbDtRef

            ' The temporary table name is "TMP" plus the Timer value in six digits; for example, a
            ' Timer of 3600 gives TMP003600. If the table cannot be created, loading stops here.
            locNomeTabela = "TMP" & Format6(Timer6(), "000000")
            If Not TabelaTempCria() Then
                Exit Sub
            End If

            LocNomeTabela2 = ""

            LocMovimentoDuplicado = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            glbCdAtivo = 0

        Catch ex As Exception
            Call supTrataErro(Err)
        End Try

    End Sub

    Public Sub Form_Paint()
        Try

            If locPrimeiraVez = -1 Then
                locPrimeiraVez = 0

                'Inicia as variáveis.
                supLimpaForm(Form)
            End If

        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)


        ' While the print panel is open, closing the form is cancelled and cancelling the print is
        ' run instead; the form stays open.
        If pnlImprime.Visible = True Then
            Cancel = True
            cmdCancela_Click()
        Else
            ' Errors are ignored so that a recordset which was never opened does not stop the
            ' cleanup and the removal of the temporary table.
            On Error Resume Next
            snpDataControl.Close()
            snpMovimento.Close()

            SelecaoFuncionario.Finalize()
            Call TabelaTempDestroi()
        End If

    End Sub

    Private Sub FuncionarioEspecifico()

        ' An employee whose termination date (dtRescisao) is filled in is not loaded, and the grid
        ' keeps its current contents.
        If BuscaInformacaoFuncionario(LocCdMatricula, mskSqContrato.Text, "dtRescisao") <> "" Then
            Exit Sub
        End If

        trgMovimento.Clear()
        ' Both arrays are reset to just the unused row 0 before the reload.
        ReDim LocMovimento(19, 0)
        ReDim ArrayAnterior(19, 0)


        glbSQL = "Select * from HistoricoCreditoBloqueado where cdMatricula = " & LocCdMatricula & " and sqContrato = " & Val(mskSqContrato.Text)
        glbSQL = glbSQL & " order by DtCompetencia"
        ' If the query fails, the grid still gets a blank entry row and the cursor is moved to the
        ' last row.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.LEITURA, glbPlataforma, snpMovimento) Then
            Call IncluiNovaLinha()
            If UBound6(LocMovimento, 2) > 0 Then
                supTGPosicionaUltimaLinha(trgMovimento)
            End If
            Exit Sub
        End If

        If Not snpMovimento.EOF Then
            While Not snpMovimento.EOF

                ' Each record adds one row to both arrays, so the arrays keep the same row
                ' numbering.
                ReDim Preserve LocMovimento(19, UBound6(LocMovimento, 2) + 1)

                ReDim Preserve ArrayAnterior(19, UBound6(ArrayAnterior, 2) + 1)

                ''Atualizando informações no Array
                LocMovimento(1, UBound6(LocMovimento, 2)) = snpMovimento("cdMatricula").Value
                LocMovimento(2, UBound6(LocMovimento, 2)) = snpMovimento("sqContrato").Value
                ' The registration number and contract field are refreshed from each record; the
                ' values are the same ones the query filtered on.
                LocCdMatricula = snpMovimento("cdMatricula").Value
                mskSqContrato.Text = snpMovimento("sqContrato").Value

                locNomePessoa = ProcuraPessoa(LocCdMatricula)

                LocMovimento(3, UBound6(LocMovimento, 2)) = locNomePessoa
                ' Dates are stored as day/month/year text. Columns 5 to 7 and 17 to 19 are not
                ' filled here.
                LocMovimento(4, UBound6(LocMovimento, 2)) = Format6(snpMovimento("DtCompetencia").Value, "dd/mm/yyyy")
                LocMovimento(11, UBound6(LocMovimento, 2)) = Format6(snpMovimento("dtInicioBloqueio").Value, "dd/mm/yyyy")
                LocMovimento(12, UBound6(LocMovimento, 2)) = Format6(snpMovimento("dtFimBloqueio").Value, "dd/mm/yyyy")
                LocMovimento(13, UBound6(LocMovimento, 2)) = snpMovimento("nrDias").Value
                LocMovimento(8, UBound6(LocMovimento, 2)) = snpMovimento("dsMotivo").Value
                LocMovimento(9, UBound6(LocMovimento, 2)) = Format6(snpMovimento("dtEnvio").Value, "dd/mm/yyyy")
                LocMovimento(10, UBound6(LocMovimento, 2)) = snpMovimento("inBloqueado").Value

                LocMovimento(16, UBound6(LocMovimento, 2)) = snpMovimento("inCancelado").Value

                LocMovimento(14, UBound6(LocMovimento, 2)) = Format6(snpMovimento("dtGravacao").Value, "dd/mm/yyyy")

                ' A row with a valid send date (dtEnvio) is marked "Mov" in column 15.
                If IsDate6(LocMovimento(9, UBound6(LocMovimento, 2))) Then
                    LocMovimento(15, UBound6(LocMovimento, 2)) = "Mov"
                End If


                ArrayAnterior(1, UBound6(ArrayAnterior, 2)) = LocMovimento(1, UBound6(LocMovimento, 2))
                ArrayAnterior(2, UBound6(ArrayAnterior, 2)) = LocMovimento(2, UBound6(LocMovimento, 2))
                ArrayAnterior(3, UBound6(ArrayAnterior, 2)) = LocMovimento(3, UBound6(LocMovimento, 2))
                ArrayAnterior(4, UBound6(ArrayAnterior, 2)) = LocMovimento(4, UBound6(LocMovimento, 2))
                ArrayAnterior(5, UBound6(ArrayAnterior, 2)) = LocMovimento(5, UBound6(LocMovimento, 2))
                ArrayAnterior(6, UBound6(ArrayAnterior, 2)) = LocMovimento(6, UBound6(LocMovimento, 2))
                ArrayAnterior(7, UBound6(ArrayAnterior, 2)) = LocMovimento(7, UBound6(LocMovimento, 2))
                ArrayAnterior(8, UBound6(ArrayAnterior, 2)) = LocMovimento(8, UBound6(LocMovimento, 2))
                ArrayAnterior(9, UBound6(ArrayAnterior, 2)) = LocMovimento(9, UBound6(LocMovimento, 2))
                ArrayAnterior(10, UBound6(ArrayAnterior, 2)) = LocMovimento(10, UBound6(LocMovimento, 2))
                ArrayAnterior(11, UBound6(ArrayAnterior, 2)) = LocMovimento(11, UBound6(LocMovimento, 2))
                ArrayAnterior(12, UBound6(ArrayAnterior, 2)) = LocMovimento(12, UBound6(LocMovimento, 2))
                ArrayAnterior(13, UBound6(ArrayAnterior, 2)) = LocMovimento(13, UBound6(LocMovimento, 2))
                ArrayAnterior(14, UBound6(ArrayAnterior, 2)) = LocMovimento(14, UBound6(LocMovimento, 2))
                ArrayAnterior(15, UBound6(ArrayAnterior, 2)) = LocMovimento(15, UBound6(LocMovimento, 2))
                ArrayAnterior(16, UBound6(ArrayAnterior, 2)) = LocMovimento(16, UBound6(LocMovimento, 2))

                snpMovimento.MoveNext()
            End While
        End If

        ' A blank row is always appended after the loaded records for new entries, and the cursor
        ' is placed on the last row.
        Call IncluiNovaLinha()
        If UBound6(LocMovimento, 2) > 0 Then
            supTGPosicionaUltimaLinha(trgMovimento)
        End If

        DoEvents6()
        snpMovimento.Close()

        ' Saving is enabled only when supPermiteGravacao allows it for this form.
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form)

        ' Focus returns to column 4 of the grid, which holds the competence date in the loaded
        ' rows.
        trgMovimento.ColumnIndex = 4
        supVoltaCampo(trgMovimento)

    End Sub
End Class
