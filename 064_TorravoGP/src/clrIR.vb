' Maintains income tax tables stored in IR, each keyed by a reference month and a table code,
' together with their bracket rows in IntervaloIR. The user picks a month in mskDtIR and a code in
' mskcdTabelaIR, or jumps there with the first, previous, next and last buttons. Leaving the code
' field calls Le_RegIR, which fills the value fields and the array locIntervaloIR. The grid reads
' its cells from that array through trgIntervaloIR_Fetch, and the grid events keep each row's
' starting value one cent above the previous row's final value. Grava inserts or updates the
' header, chosen by LocInclui, and rewrites all brackets in one transaction; Exclui deletes both
' in one transaction, and Imprime prints every table of the month.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUGRID
Imports SUControls
Imports VBLibrary
Imports VBLibrary.DAO
Imports VBLibrary.VB6
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.EXCEL
Imports Torravo.GP.modGPLIB
Imports Torravo.GP.modRotinas
Imports Torravo.GP.modeSocial
Imports Torravo.GP.modComum
Imports System.Text
Imports SULibrary.modSUPRINT

Public Class clrIR
Inherits SUControlador

    ''' <summary>
    ''' These two fields are only closed in Form_Unload; queries in this class run through
    ''' glbSnapShot or through the locals of the same names declared in sbbButtonBar_Imprime.
    ''' </summary>
    Dim snpIR, snpIntervaloIR As DAORecordset
    ''' <summary>
    ''' Passed as the second argument to supTiraMascara in each Enter handler; nothing else in this
    ''' class reads it.
    ''' </summary>
    Dim locRetorno As Short
    ''' <summary>
    ''' Bracket rows behind the grid, used from index 1: slot 0 stays empty, so UBound equals the
    ''' grid row count. campo1 is the final value, campo2 the percentage, campo3 the amount to
    ''' deduct and campo4 the computed starting value, each kept as two-decimal formatted text.
    ''' </summary>
    Dim locIntervaloIR() As typQualquer
    ''' <summary>
    ''' Set by Le_RegIR: True when the key typed has no IR record yet (new or copied from an earlier
    ''' one), which makes sbbButtonBar_Grava insert instead of update.
    ''' </summary>
    Dim LocInclui As Short

    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskcdTabelaIR As ISUMask
    Public WithEvents mskDtIR As ISUMask
    Public WithEvents txtVlPiso As ISUMask
    Public WithEvents txtVlDependente As ISUMask
    Public WithEvents txtNroDependente As ISUMask
    Public WithEvents txtVlEstatutario65 As ISUMask
    Public WithEvents trgIntervaloIR As ISUGrid
    Public WithEvents cmdIRAnterior As ISUCommandButton
    Public WithEvents cmdPrimeiroIR As ISUCommandButton
    Public WithEvents cmdProximoIR As ISUCommandButton
    Public WithEvents cmdUltimoIR As ISUCommandButton

    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        On Error GoTo TrataErro
        Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Loads the key of the nearest IR record dated before the month in mskDtIR, using the global
    ''' reference month when the field is blank. Only the month and code are filled here; the values
    ''' and brackets are loaded by Le_RegIR once the code field is left.
    ''' </summary>
    Public Sub cmdIRAnterior_Click()
        On Error GoTo TrataErro
        Dim sSQL As StringBuilder = New StringBuilder("select top 1 dtreferencia from IR")
        Dim DtAux As Object = Nothing

        ' Disabled to block a second click while the queries run; the normal and failure exits
        ' call SaidaIRAnterior to enable it again.
        cmdIRAnterior.Enabled = False

        Screen6.MousePointer = vbHourglass

        If Me.mskDtIR.Text = "" Then
            Me.mskDtIR.Text = Format6(glbDtRef, "MM/YYYY", 0, 0)
        End If
        ' Limpa_Form blanks mskDtIR and refills it from glbDtRef, so the typed month is saved and
        ' put back.
        DtAux = Me.mskDtIR.Text
        Limpa_Form()
        Me.mskDtIR.Text = DtAux


        ' This first query only tells whether IR has any row at all, so an empty table gets its
        ' own message instead of just finding nothing earlier.
        If Not supCreateRecordset(sSQL.ToString, 0, glbDatabase, glbDataBaseODBC, TSSnapshot, glbPlataforma) Then
            SaidaIRAnterior()
            Exit Sub
        End If

        If glbSnapShot.RecordCount = 0 Then
            glbSnapShot.Close()
            supSMsgBox("Tabela vazia!", vbExclamation)
            SaidaIRAnterior()
            Exit Sub
        Else
            glbSnapShot.Close()
            sSQL.Clear()
            sSQL.Append("select * from IR where ")
            ' The month text gets a "01/" prefix to make the first day of that month, written in
            ' mm/dd/yyyy between # signs as an Access SQL date literal. The strict less-than skips
            ' every table of the current month, even other codes; descending date then code makes
            ' the first row the latest earlier month with its highest code.
            sSQL.Append("dtreferencia < #" & Format6("01/" & Me.mskDtIR.FormattedText, "mm/dd/yyyy", 0, 0) & "# ")
            sSQL.Append("order by dtreferencia Desc, cdTabelaIR desc")
            If Not supCreateRecordset(sSQL.ToString, 0, glbDatabase, glbDataBaseODBC, TSSnapshot, glbPlataforma) Then
                SaidaIRAnterior()
                Exit Sub
            End If
            ' No earlier month exists: the form stays cleared apart from the restored month.
            If Not glbSnapShot.EOF Then
                glbSnapShot.MoveFirst()
                Me.mskDtIR.Text = Format6(glbSnapShot("DtReferencia").Value, "mmyyyy", 0, 0)
                Me.mskcdTabelaIR.Text = glbSnapShot("cdTabelaIR").Value
                glbSnapShot.Close()
            Else
                glbSnapShot.Close()
                SaidaIRAnterior()
                Exit Sub
            End If
        End If

        ' Buttons follow the permission checks; eSocial_Desabilita_Botoes_CalculoFechado is called
        ' after they are set so its changes are not overwritten.
        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons.Item("Limpa").Enabled = True
        SaidaIRAnterior()

        eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub sbbButtonBar_Limpa()
        On Error GoTo TrataErro
        ' ReDim to 0 leaves only the unused slot 0, which matches a grid of zero rows.
        ReDim locIntervaloIR(0)
        trgIntervaloIR.Rows = 0
        trgIntervaloIR.Refresh(0)
        Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
        Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        Call Limpa_Form()
        supVoltaCampo(Me.mskDtIR)
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Loads the key of the earliest IR record by date then code; unlike the previous and next
    ''' buttons it ignores the month already typed.
    ''' </summary>
    Public Sub cmdPrimeiroIR_Click()
        On Error GoTo TrataErro
        cmdPrimeiroIR.Enabled = False

        Limpa_Form()

        Screen6.MousePointer = vbHourglass

        If Not supCreateRecordset("select Top 1 * from IR order by DtReferencia, cdTabelaIR", 0, glbDatabase, glbDataBaseODBC, TSSnapshot, glbPlataforma) Then
            SaidaPrimeiroIR()
            Exit Sub
        End If
        If glbSnapShot.RecordCount = 0 Then
            glbSnapShot.Close()
            supSMsgBox("Tabela vazia!", vbExclamation)
            SaidaPrimeiroIR()
            Exit Sub
        Else
            Me.mskDtIR.Text = Format6(glbSnapShot("DtReferencia").Value, "mmyyyy", 0, 0)
            Me.mskcdTabelaIR.Text = glbSnapShot("cdTabelaIR").Value
            glbSnapShot.Close()
        End If

        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons.Item("Limpa").Enabled = True

        eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

        SaidaPrimeiroIR()
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Counterpart of cmdIRAnterior_Click: keeps the typed month, checks the table is not empty,
    ''' then finds the earliest record dated after that month.
    ''' </summary>
    Public Sub cmdProximoIR_Click()
        On Error GoTo TrataErro
        Dim sSQL As StringBuilder = New StringBuilder("select top 1 dtreferencia from IR")
        Dim DtAux As Object = Nothing

        cmdProximoIR.Enabled = False
        Screen6.MousePointer = vbHourglass

        If Me.mskDtIR.Text = "" Then
            Me.mskDtIR.Text = Format6(glbDtRef, "MM/YYYY", 0, 0)
        End If
        DtAux = Me.mskDtIR.Text
        Limpa_Form()
        Me.mskDtIR.Text = DtAux

        If Not supCreateRecordset(sSQL.ToString, 0, glbDatabase, glbDataBaseODBC, TSSnapshot, glbPlataforma) Then
            SaidaProximoIR()
            Exit Sub
        End If

        If glbSnapShot.RecordCount = 0 Then
            glbSnapShot.Close()
            supSMsgBox("Tabela vazia!", vbExclamation)
            SaidaProximoIR()
            Exit Sub
        Else
            glbSnapShot.Close()
            sSQL.Clear()
            sSQL.Append("select top 1 dtreferencia, cdTabelaIR from IR where ")
            ' Strict greater-than on the first day of the month skips every table of the current
            ' month; ascending date then code makes the first row the next month's lowest code.
            sSQL.Append("dtreferencia > #" & Format6("01/" & Me.mskDtIR.FormattedText, "mm/dd/yyyy", 0, 0) & "# ")
            sSQL.Append(" order by dtreferencia,cdTabelaIR")
            If Not supCreateRecordset(sSQL.ToString, 0, glbDatabase, glbDataBaseODBC, TSSnapshot, glbPlataforma) Then
                SaidaProximoIR()
                Exit Sub
            End If
            If Not glbSnapShot.EOF Then
                Me.mskDtIR.Text = Format6(glbSnapShot("DtReferencia").Value, "mmyyyy", 0, 0)
                Me.mskcdTabelaIR.Text = glbSnapShot("cdTabelaIR").Value
                glbSnapShot.Close()
            Else
                glbSnapShot.Close()
                SaidaProximoIR()
                Exit Sub
            End If
        End If

        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons.Item("Limpa").Enabled = True

        eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

        SaidaProximoIR()
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Loads the key of the latest IR record, with the highest code breaking ties within that
    ''' month.
    ''' </summary>
    Public Sub cmdUltimoIR_Click()
        On Error GoTo TrataErro
        cmdUltimoIR.Enabled = False

        Limpa_Form()

        Screen6.MousePointer = vbHourglass
        If Not supCreateRecordset("select Top 1 * from IR order by DtReferencia DESC, cdTabelaIR DESC", 0, glbDatabase, glbDataBaseODBC, TSSnapshot, glbPlataforma) Then
            SaidaUltimoIR()
            Exit Sub
        End If
        If glbSnapShot.RecordCount = 0 Then
            glbSnapShot.Close()
            supSMsgBox("Tabela vazia!", vbExclamation)
            SaidaUltimoIR()
            Exit Sub
        Else
            Me.mskDtIR.Text = Format6(glbSnapShot("DtReferencia").Value, "mmyyyy", 0, 0)
            Me.mskcdTabelaIR.Text = glbSnapShot("cdTabelaIR").Value
            glbSnapShot.Close()
        End If

        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons.Item("Limpa").Enabled = True

        eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

        SaidaUltimoIR()
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Shared exit of cmdIRAnterior_Click: re-enables its button, returns focus to the month field
    ''' and restores the pointer; the other three Saida helpers do the same for their own buttons.
    ''' </summary>
    Private Sub SaidaIRAnterior()
        Me.cmdIRAnterior.Enabled = True
        supVoltaCampo(Me.mskDtIR)
        Screen6.MousePointer = vbDefault
    End Sub

    Private Sub SaidaPrimeiroIR()
        Me.cmdPrimeiroIR.Enabled = True
        Screen6.MousePointer = vbDefault
        supVoltaCampo(Me.mskDtIR)
    End Sub

    Private Sub SaidaProximoIR()
        Me.cmdProximoIR.Enabled = True
        Screen6.MousePointer = vbDefault
        supVoltaCampo(Me.mskDtIR)
    End Sub

    Private Sub SaidaUltimoIR()
        Me.cmdUltimoIR.Enabled = True
        Screen6.MousePointer = vbDefault
        supVoltaCampo(Me.mskDtIR)
    End Sub

    ''' <summary>
    ''' Removes the selected grid row by shifting later array entries down one slot and dropping the
    ''' last slot. Only campo1 to campo3 are shifted; campo4 of the moved rows keeps its previous
    ''' value until trgIntervaloIR_RowChange or CellValidate recomputes it. RowIndex 0 means no row
    ''' is selected, so focus just moves to txtVlPiso.
    ''' </summary>
    Private Sub excluilinha()
        Dim locIndice As Short
        If trgIntervaloIR.RowIndex > 0 Then
            ' Example: with rows 1 to 4 and row 2 selected, slots 3 and 4 move to 2 and 3, then
            ' the ReDim below shrinks UBound from 4 to 3.
            For locIndice = trgIntervaloIR.RowIndex + 1 To trgIntervaloIR.Rows Step 1
                locIntervaloIR(locIndice - 1).campo1 = locIntervaloIR(locIndice).campo1
                locIntervaloIR(locIndice - 1).campo2 = locIntervaloIR(locIndice).campo2
                locIntervaloIR(locIndice - 1).campo3 = locIntervaloIR(locIndice).campo3
            Next
            ReDim Preserve locIntervaloIR(UBound6(locIntervaloIR, 1) - 1)
            ' If the last row was removed, a fresh blank row is added so the grid still has a row
            ' to type into.
            If UBound6(locIntervaloIR, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                trgIntervaloIR.Rows = UBound6(locIntervaloIR, 1)
                trgIntervaloIR.Refresh(0)
            End If
        Else
            supVoltaCampo(txtVlPiso)
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Starts with the array holding only slot 0 and the grid at zero rows, then Limpa_Form sets
    ''' the default month and the button states.
    ''' </summary>
    Public Sub Form_Load()
        On Error GoTo TrataErro
        ajustaPropriedadesPadrao(Me.Form)
        Screen6.MousePointer = vbHourglass
        ReDim locIntervaloIR(0)

        trgIntervaloIR.Rows = 0
        trgIntervaloIR.Refresh(0)

        Call Limpa_Form()

        Screen6.MousePointer = vbDefault


        eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        ' Lets the unload continue if either Close raises an error.
        On Error Resume Next
        snpIntervaloIR.Close()
        snpIR.Close()

    End Sub

    ''' <summary>
    ''' Appends one blank bracket at the end and sets its starting value: 0,01 for the first row,
    ''' otherwise the previous row's final value plus 0.01. Example: a previous final of 1000.00
    ''' gives a start of 1000.01. CDbl needs the previous campo1 to hold a number.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ReDim Preserve locIntervaloIR(UBound6(locIntervaloIR, 1) + 1)

        If UBound6(locIntervaloIR, 1) = 1 Then
            ' Written as a comma-decimal literal, like the 0,00 defaults of the value fields.
            locIntervaloIR(1).campo4 = "0,01"
        Else
            locIntervaloIR(UBound6(locIntervaloIR, 1)).campo4 = Format6(CDbl(locIntervaloIR(UBound6(locIntervaloIR, 1) - 1).campo1) + 0.01, "0.00", 0, 0)
        End If

        trgIntervaloIR.Rows = UBound6(locIntervaloIR, 1)
        trgIntervaloIR.Refresh(0)
    End Sub


    ''' <summary>
    ''' Loads the IR record for the month in mskDtIR and the code in mskcdTabelaIR, defaulting the
    ''' code to 1. When found, LabelIR0 fills the value fields and loads the brackets into
    ''' locIntervaloIR. When missing, LabelIR1 offers to copy the latest earlier record and then
    ''' re-enters LabelIR0 with LocInclui True, so Grava later inserts those values under the typed
    ''' month and code.
    ''' </summary>
    Private Sub Le_RegIR()
        On Error GoTo TrataErro
        Dim intI As Short
        Dim vlrdDecimal As Double
        Dim sSQL As StringBuilder = New StringBuilder()
        Dim DtAtual As Object = Nothing
        Dim vDt As Object = Nothing

        ' Saving is allowed as soon as a key is loaded, whether the record exists or will be
        ' inserted.
        Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

        ' DtAtual keeps the typed month for the comparison at LabelIR0 and for restoring the field
        ' at the end.
        DtAtual = Me.mskDtIR.FormattedText

        vDt = DtAtual

        If Val(Me.mskcdTabelaIR.Text) = 0 Then
            Me.mskcdTabelaIR.Text = "1"
        End If
        sSQL.Append("select * from IR where DtReferencia = #")
        sSQL.Append(Format6("01/" & Me.mskDtIR.FormattedText, "mm/dd/yyyy", 0, 0) + "#")
        sSQL.Append(" and cdTabelaIR =" & Val(Me.mskcdTabelaIR.Text))

        If Not supCreateRecordset(sSQL.ToString, 0, glbDatabase, glbDataBaseODBC, TSSnapshot, glbPlataforma) Then Exit Sub
        ' Assumes an existing record; the copy and new-record paths below set it to True.
        LocInclui = False
        If glbSnapShot.EOF Then GoTo LabelIR1
        Me.mskcdTabelaIR.Text = glbSnapShot("cdTabelaIR").Value

LabelIR0:
        ' vDt becomes the loaded record's month; on the copy path this is the source record's
        ' month, so the bracket query below reads the source's rows.
        vDt = Format6(glbSnapShot("DtReferencia").Value, "mm/yyyy", 0, 0)

        ' Delete is offered only when the record shown belongs to the typed month, not when its
        ' values were copied from an earlier month.
        If DtAtual = vDt Then
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        End If

        ' Null columns are shown as 0.
        Me.txtVlPiso.Text = If(IsNull(glbSnapShot("vlPiso").Value), 0, glbSnapShot("vlPiso").Value)
        Me.txtVlDependente.Text = If(IsNull(glbSnapShot("vlDependente").Value), 0, glbSnapShot("vlDependente").Value)
        Me.txtNroDependente.Text = If(IsNull(glbSnapShot("NrLimiteDependente").Value), 0, glbSnapShot("NrLimiteDependente").Value)
        Me.txtVlEstatutario65.Text = If(IsNull(glbSnapShot("VDeducaoEstatutario65").Value), 0, glbSnapShot("VDeducaoEstatutario65").Value)


        sSQL.Clear()
        sSQL.Append("SELECT * FROM IntervaloIR WHERE IntervaloIR.DtReferencia = #")
        sSQL.Append(Format6("01/" & vDt, "mm/dd/yyyy", 0, 0) + "# ")
        ' The code is read from the still-open record before glbSnapShot is closed and reused for
        ' the bracket query.
        sSQL.Append(" and cdTabelaIR =" & glbSnapShot("cdTabelaIR").Value)
        sSQL.Append(" ORDER BY sqIntervalo")
        glbSnapShot.Close()

        If Not supCreateRecordset(sSQL.ToString, 0, glbDatabase, glbDataBaseODBC, TSSnapshot, glbPlataforma) Then Exit Sub
        If Not glbSnapShot.EOF Then
            ' MoveLast then MoveFirst makes RecordCount hold the full row count, which sizes the
            ' array; a DAO snapshot's count is only complete once its last row has been reached.
            glbSnapShot.MoveLast(0)
            glbSnapShot.MoveFirst()
            ReDim locIntervaloIR(glbSnapShot.RecordCount)
            For intI = 1 To glbSnapShot.RecordCount
                locIntervaloIR(intI).campo1 = Format6(glbSnapShot("vlFinalIntervalo").Value, "0.00", 0, 0)
                locIntervaloIR(intI).campo2 = Format6(glbSnapShot("PcIntervalo").Value, "0.00", 0, 0)
                locIntervaloIR(intI).campo3 = Format6(glbSnapShot("VlDeduzir").Value, "0.00", 0, 0)
                ' Example: finals of 1000.00 and 2000.00 give starts of 0.01 and 1000.01.
                If intI = 1 Then
                    vlrdDecimal = 0.01
                Else
                    vlrdDecimal = CDbl(locIntervaloIR(intI - 1).campo1) + 0.01
                End If
                locIntervaloIR(intI).campo4 = Format6(vlrdDecimal, "0.00", 0, 0)
                glbSnapShot.MoveNext()
            Next intI
            trgIntervaloIR.Rows = UBound6(locIntervaloIR, 1)
            trgIntervaloIR.Refresh(0)
        Else
            ' A record with no brackets still gets one blank row to edit.
            Call IncluiNovaLinha()
        End If
        glbSnapShot.Close()
        GoTo LabelIR2

LabelIR1:
        glbSnapShot.Close()
        ' Record not found. Answering yes searches for the latest record at or before this month
        ' with the same code; answering no marks a new record and starts with one blank bracket.
        If supFMsgBox("Deseja copiar os valores do mês anterior?", vbYesNo + vbQuestion, 0) = vbYes Then
            sSQL.Clear()
            sSQL.Append("select * from IR where ")
            sSQL.Append("DtReferencia <= #" & Format6("01/" & vDt, "mm/dd/yyyy", 0, 0) + "#")

            ' The code was defaulted to 1 above when it was blank or zero.
            If Val(Me.mskcdTabelaIR.Text) > 0 Then
                sSQL.Append(" and cdTabelaIR = " & Val(Me.mskcdTabelaIR.Text))
            End If
            sSQL.Append(" ORDER by DtReferencia DESC, cdTabelaIR DESC")

            If Not supCreateRecordset(sSQL.ToString, 0, glbDatabase, glbDataBaseODBC, TSSnapshot, glbPlataforma) Then Exit Sub
            If glbSnapShot.EOF Then
                ' Nothing with this code: a second question allows copying the latest earlier
                ' record of any code; declining jumps straight to restoring the month with
                ' LocInclui still False.
                If supFMsgBox("Tabela não encontrada nesta data. Deseja copiar os valores da tabela anterior?", vbYesNo + vbQuestion, 0) <> vbYes Then
                    GoTo LabelNaoExiste
                End If
                sSQL.Clear()
                sSQL.Append("select * from IR where ")
                sSQL.Append("DtReferencia <= #" & Format6("01/" & vDt, "mm/dd/yyyy", 0, 0) + "#")
                sSQL.Append(" ORDER by DtReferencia DESC, cdTabelaIR DESC")
                If Not supCreateRecordset(sSQL.ToString, 0, glbDatabase, glbDataBaseODBC, TSSnapshot, glbPlataforma) Then Exit Sub
            End If
            ' A source record was found: jump back into LabelIR0 with LocInclui True, so its
            ' values and brackets are shown but Grava inserts them under the typed key.
            If Not glbSnapShot.EOF Then
                LocInclui = True
                GoTo LabelIR0
            End If
            ' Even the wider search found nothing, so one blank bracket is shown.
            Call IncluiNovaLinha()
        Else
            LocInclui = True
            Call IncluiNovaLinha()
        End If

LabelIR2:
        eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
LabelNaoExiste:
        ' Restores the month as typed.
        Me.mskDtIR.Text = DtAtual
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Resets the array and grid, all value fields and both key fields, disables save and delete,
    ''' and unlocks the two key fields that the Leave handlers lock.
    ''' </summary>
    Private Sub Limpa_Form()
        On Error GoTo TrataErro
        'REDIM o GRID
        ReDim locIntervaloIR(0)
        trgIntervaloIR.Rows = 0
        trgIntervaloIR.Refresh(0)


        Me.mskDtIR.Text = ""
        ' The cleared mask no longer holds a valid date, so the month falls back to the global
        ' reference month glbDtRef.
        If Not IsDate6("01/" & Me.mskDtIR.FormattedText) Then
            Me.mskDtIR.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
        End If

        Me.mskcdTabelaIR.Text = ""
        Me.txtVlPiso.Text = ""
        Me.txtVlDependente.Text = ""
        Me.txtNroDependente.Text = ""
        Me.txtVlEstatutario65.Text = ""
        Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
        Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        Me.mskDtIR.Enabled = True
        Me.mskcdTabelaIR.Enabled = True
        Screen6.MousePointer = vbDefault
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub


    Public Sub mskcdTabelaIR_Enter()
        On Error GoTo TrataErro
        'Definir padrao
        If Val(Me.mskcdTabelaIR.Text) = 0 Then
            Me.mskcdTabelaIR.Text = "1"
        End If
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Entry point for loading a record. Leaving toward the button bar does nothing, so pressing a
    ''' button does not first trigger a load. The month is checked again because this field can be
    ''' reached while the month is invalid.
    ''' </summary>
    Public Sub mskcdTabelaIR_Leave()
        On Error GoTo TrataErro
        If Me.Form.ActiveControl6 Is Me.sbbButtonBar Then Exit Sub
        If supValidaCampo(Me.mskcdTabelaIR) = False Then Exit Sub

        If Not ValidaMesAno("01/" & Me.mskDtIR.FormattedText) Then
            supSMsgBox("Data de referência inválida.", vbExclamation)
            Exit Sub
        End If

        If Trim(Me.mskcdTabelaIR.Text) = "" Then
            supSMsgBox("Falta informar o código da tabela de IR.", vbExclamation)
            supVoltaCampo(Me.mskcdTabelaIR)
            Exit Sub
        End If

        ' Locking the code, together with the month locked by mskDtIR_Leave, fixes the key that
        ' Grava and Exclui use until Limpa_Form unlocks both.
        Me.mskcdTabelaIR.Enabled = False

        Call Le_RegIR()
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Moving to a navigation button or the button bar skips validation, so those actions can run
    ''' with the month as typed or blank. A valid month locks the field; the record itself loads
    ''' only when the code field is left.
    ''' </summary>
    Public Sub mskDtIR_Leave()
        On Error GoTo TrataErro
        If Me.Form.ActiveControl6 Is Me.cmdProximoIR Then Exit Sub
        If Me.Form.ActiveControl6 Is Me.cmdIRAnterior Then Exit Sub
        If Me.Form.ActiveControl6 Is Me.cmdPrimeiroIR Then Exit Sub
        If Me.Form.ActiveControl6 Is Me.cmdUltimoIR Then Exit Sub
        If Me.Form.ActiveControl6 Is Me.sbbButtonBar Then Exit Sub
        If supValidaCampo(Me.mskDtIR) = False Then Exit Sub

        If Me.mskDtIR.Text = "" Then
            supSMsgBox("Falta informar a data de referência do IR.", vbExclamation)
            supVoltaCampo(Me.mskDtIR)
            Exit Sub
        End If

        If Not ValidaMesAno("01/" & Me.mskDtIR.FormattedText) Then
            supSMsgBox("Data de referência inválida!", vbExclamation)
            supVoltaCampo(Me.mskDtIR)
            Exit Sub
        End If

        Me.mskDtIR.Enabled = False
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub ReabreArquivo()
        If Not supCreateRecordset("Select * from IR order by dtReferencia", 0, glbDatabase, glbDataBaseODBC, TSSnapshot, glbPlataforma) Then Exit Sub
    End Sub

    Public Sub trgIntervaloIR_CellChange()
        On Error GoTo TrataErro
        ' Column 1 shows the computed starting value, so focus is moved to column 2 before the
        ' shared handler runs.
        If trgIntervaloIR.ColumnIndex = 1 Then trgIntervaloIR.ColumnIndex = 2
        supTGCellChange(trgIntervaloIR)
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub trgIntervaloIR_Click()
        On Error GoTo TrataErro
        Select Case trgIntervaloIR.ColumnIndex
            Case 1
                trgIntervaloIR.ColumnIndex = 2
        End Select
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' When the current column is 3, the next row's start is set to this row's final plus 0.01;
    ''' e.g. a final of 1500.00 makes the next start 1500.01. The last row and rows whose final is
    ''' not numeric are skipped.
    ''' </summary>
    Public Sub trgIntervaloIR_ColumnChange()
        On Error GoTo TrataErro
        Dim vlrdDecimal As Double
        Dim linha As Object = Nothing

        linha = trgIntervaloIR.RowIndex
        'CÁLCULO DO INTERVALO E PERCENTUAL
        If trgIntervaloIR.ColumnIndex = 3 Then
            If linha < UBound6(locIntervaloIR, 1) Then
                If linha > 0 And IsNumeric6(locIntervaloIR(linha).campo1) Then
                    vlrdDecimal = CDbl(locIntervaloIR(linha).campo1) + 0.01
                    locIntervaloIR(linha + 1).campo4 = Format6(vlrdDecimal, "0.00", 0, 0)
                    trgIntervaloIR.Refresh(0)
                End If
            End If
        End If
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Supplies each grid cell from locIntervaloIR: column 1 shows campo4, column 2 campo1, column
    ''' 3 campo2 and column 4 campo3. Row is used directly as the array index, so grid row 1 reads
    ''' slot 1.
    ''' </summary>
    Public Sub trgIntervaloIR_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgIntervaloIR.Fetch
        On Error GoTo TrataErro
        Select Case col
            Case 1
                Value = locIntervaloIR(Row).campo4
            Case 2
                Value = locIntervaloIR(Row).campo1
            Case 3
                Value = locIntervaloIR(Row).campo2
            Case 4
                Value = locIntervaloIR(Row).campo3
        End Select
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub trgIntervaloIR_Enter()
        On Error GoTo TrataErro
        Call supTGGotFocus(trgIntervaloIR)

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Ignores the given position and appends at the end through IncluiNovaLinha.
    ''' </summary>
    Public Sub trgIntervaloIR_RowInsert(ByVal Row As Integer)
        On Error GoTo TrataErro
        Call IncluiNovaLinha()
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Row deletion is only carried out while the Exclui button is enabled.
    ''' </summary>
    Public Sub trgIntervaloIR_RowDelete(ByVal Row As Integer)
        On Error GoTo TrataErro
        If sbbButtonBar.Buttons.Item("Exclui").Enabled Then
            Call excluilinha()
        End If
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Recomputes the start of the row just entered from the previous row's final, which also
    ''' refreshes starts left stale after rows were shifted or earlier finals edited.
    ''' </summary>
    Public Sub trgIntervaloIR_RowChange()
        On Error GoTo TrataErro
        Dim vlrdDecimal As Double
        Dim linha As Object = Nothing

        linha = trgIntervaloIR.RowIndex

        If linha > 0 Then
            If linha = 1 Then
                vlrdDecimal = 0.01
            Else
                vlrdDecimal = CDbl(locIntervaloIR(linha - 1).campo1) + 0.01
            End If
            locIntervaloIR(linha).campo4 = Format6(vlrdDecimal, "0.00", 0, 0)
            trgIntervaloIR.Refresh(0)
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Stores each edited cell into locIntervaloIR and keeps finals in column 2 ascending. A final
    ''' must exceed its row's start, must not be below the previous final, and must be at least 0.02
    ''' below the next row's final. Setting Cancel keeps the cell in edit.
    ''' </summary>
    Public Sub trgIntervaloIR_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgIntervaloIR.CellValidate
        On Error GoTo TrataErro
        Dim vlrdDecimal As Double

        If Not supValidaCampo(Me.trgIntervaloIR) Then Exit Sub

        Select Case col
            Case 2
                locIntervaloIR(Row).campo1 = Format6(Value, "0.00", 0, 0)
                If Value <> "" Then
                    If CDbl(Value) <= CDbl(locIntervaloIR(Row).campo4) Then
                        supSMsgBox("O valor final deve ser maior do que o valor inicial.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    If Row <> 1 Then
                        If CDbl(Value) < CDbl(locIntervaloIR(Row - 1).campo1) Then
                            supSMsgBox("O valor final deve ser maior que o valor anterior.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    If Row < UBound6(locIntervaloIR, 1) Then
                        If locIntervaloIR(Row + 1).campo1 <> "" Then
                            ' The 0.02 margin keeps the next start (this final plus 0.01) below
                            ' the next final: a next final of 2000.00 allows at most 1999.98 here.
                            If CDbl(Value) > (CDbl(locIntervaloIR(Row + 1).campo1) - 0.02) Then
                                supSMsgBox("O valor final deve ser menor que o próximo valor.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If

                    ' This row's start is refreshed from the previous final now that the final
                    ' value has passed.
                    If Row = 1 Then
                        vlrdDecimal = 0.01
                    Else
                        vlrdDecimal = CDbl(locIntervaloIR(Row - 1).campo1) + 0.01
                    End If
                    locIntervaloIR(Row).campo4 = Format6(vlrdDecimal, "0.00", 0, 0)
                    trgIntervaloIR.Refresh(0)
                End If
            Case 3
                ' Percentage and deduction are only reformatted to two decimals, with no range
                ' check.
                locIntervaloIR(Row).campo2 = Format6(Value, "0.00", 0, 0)
            Case 4
                locIntervaloIR(Row).campo3 = Format6(Value, "0.00", 0, 0)
        End Select
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub txtNroDependente_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo TrataErro
        Call supVerificaTeclasEspeciais(Me.txtNroDependente, KeyCode)

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' A blank count becomes 0 and the value is formatted with no decimals.
    ''' </summary>
    Public Sub txtNroDependente_Leave()
        On Error GoTo TrataErro
        If Not supValidaCampo(Me.txtNroDependente) Then Exit Sub
        If Me.txtNroDependente.Text = "" Then
            Me.txtNroDependente.Text = "0"
        End If
        Me.txtNroDependente.Text = Format6(Me.txtNroDependente.Text, "0", 0, 0)
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub txtNroDependente_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        On Error GoTo TrataErro
        ' When supAmbienteDesktop is true, the click clears any selection in the inner text box.
        If supAmbienteDesktop() Then CObj(Me.txtNroDependente).TextBox.SelLength = 0
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub txtVlDependente_Enter()
        On Error GoTo TrataErro
        ' Shows the number without the mask's formatting while the field is being edited.
        Me.txtVlDependente.Text = supTiraMascara(Me.txtVlDependente.Text, locRetorno)
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub txtVlDependente_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo TrataErro
        Call supVerificaTeclasEspeciais(Me.txtVlDependente, KeyCode)
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub txtVlDependente_Leave()
        On Error GoTo TrataErro
        If Not supValidaCampo(Me.txtVlDependente) Then Exit Sub
        If Me.txtVlDependente.Text = "" Then
            ' A blank value becomes 0,00 with a comma decimal; Grava turns it into SQL text
            ' through supConverteNumeroFormatoAmericano.
            Me.txtVlDependente.Text = "0,00"
        End If
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub txtVlDependente_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        On Error GoTo TrataErro
        If supAmbienteDesktop() Then CObj(Me.txtVlDependente).TextBox.SelLength = 0
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub txtVlEstatutario65_Enter()
        On Error GoTo TrataErro
        Me.txtVlEstatutario65.Text = supTiraMascara(Me.txtVlEstatutario65.Text, locRetorno)
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub txtVlEstatutario65_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo TrataErro
        Call supVerificaTeclasEspeciais(Me.txtVlEstatutario65, KeyCode)
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub txtVlEstatutario65_Leave()
        On Error GoTo TrataErro
        If Not supValidaCampo(Me.txtVlEstatutario65) Then Exit Sub
        If Me.txtVlEstatutario65.Text = "" Then
            Me.txtVlEstatutario65.Text = "0,00"
        End If
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub txtVlEstatutario65_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        On Error GoTo TrataErro
        If supAmbienteDesktop() Then CObj(Me.txtVlEstatutario65).TextBox.SelLength = 0
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub txtVlPiso_Enter()
        On Error GoTo TrataErro
        Me.txtVlPiso.Text = supTiraMascara(Me.txtVlPiso.Text, locRetorno)
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub txtVlPiso_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo TrataErro
        Call supVerificaTeclasEspeciais(Me.txtVlPiso, KeyCode)
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub txtVlPiso_Leave()
        On Error GoTo TrataErro
        If Not supValidaCampo(Me.txtVlPiso) Then Exit Sub
        If Me.txtVlPiso.Text = "" Then
            Me.txtVlPiso.Text = "0,00"
        End If
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub txtVlPiso_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        On Error GoTo TrataErro
        If supAmbienteDesktop() Then CObj(Me.txtVlPiso).TextBox.SelLength = 0
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the shared lookup through global settings, listing the codes of the current month
    ''' only. A chosen code is written to the field and Tab is sent so mskcdTabelaIR_Leave loads the
    ''' record.
    ''' </summary>
    Public Sub mskcdTabelaIR_ButtonClick()
        On Error GoTo TrataErro
        glbTituloConsulta = "Códigos da Tabela"
        glbNomeTabela = "IR"
        glbCampo = "[DtReferencia] [cdTabelaIR] [VlPiso]"
        glbNomeColunas = "[Data de Referência] [Cód.] [Valor do Piso]"
        glbRetorno = "cdTabelaIR"
        glbSQL = "Select * from IR where dtReferencia =#" & Format6("01/" & Me.mskDtIR.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbTamanhoColunas = ""
        ' Platform 1 passes the local database name; any other value passes the ODBC connection
        ' string instead.
        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDatabase.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
        End If
        supConsultaTabela("", Nothing)
        If glbItemSelect <> "" Then
            Me.mskcdTabelaIR.Text = glbItemSelect
            SendKeys("{TAB}", False)
        End If
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Lookup over all IR rows, since glbSQL is empty; cancelling without a choice clears the form.
    ''' </summary>
    Public Sub mskDtIR_ButtonClick()
        On Error GoTo TrataErro
        glbTituloConsulta = "Data de Referência"
        glbNomeTabela = "IR"
        glbCampo = "@[DtReferencia] [cdTabelaIR] [VlPiso]"
        glbNomeColunas = "[Referência] [Cód.] [Valor do Piso]"
        glbRetorno = "DtReferencia"
        glbSQL = ""
        glbTamanhoColunas = ""
        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDatabase.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
        End If
        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            ' The month may be locked by mskDtIR_Leave, so it is unlocked and focused before the
            ' chosen date is written and Tab moves on.
            Me.mskDtIR.Enabled = True
            supVoltaCampo(Me.mskDtIR)
            Me.mskDtIR.Text = Format6(glbItemSelect, "mmyyyy", 0, 0)
            SendKeys("{TAB}", False)
        Else
            Call Limpa_Form()
        End If
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub


    ''' <summary>
    ''' Deletes the loaded IR record and its brackets after confirmation, authorization and the
    ''' eSocial payroll check. Both deletes run in one transaction; a failed delete rolls back and
    ''' clears the form, and success commits and clears it.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim sSQL As String

        On Error GoTo TrataErro
        If supFMsgBox("Será excluído o IR e seus intervalos, confirma?", vbYesNo + vbQuestion, 0) <> vbYes Then Exit Sub
        On Error GoTo TrataErro
        If supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") = False Then
            Exit Sub
        End If
        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If
        'Início da transação
        supBeginTrans()

        Screen6.MousePointer = vbHourglass

        ' The key is built the same way as in Le_RegIR: first day of the typed month plus the
        ' numeric code.
        sSQL = "delete from IR where DtReferencia = #" & Format6("01/" & Me.mskDtIR.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " and cdTabelaIR =" & Val(Me.mskcdTabelaIR.Text)
        If Not supCreateRecordset(sSQL, 0, glbDatabase, glbDataBaseODBC, TSQuery, glbPlataforma) Then
            supRollback()
            supLimpaForm(Form)
            Exit Sub
        End If

        ' Each delete is logged through eSocial_LogParametrosCalculo_GPG_Grava right after it
        ' succeeds.
        eSocial_LogParametrosCalculo_GPG_Grava("Imposto de Renda", "EXC IR - DtReferencia:" & Format6("01/" & Me.mskDtIR.FormattedText, "mm/dd/yyyy", 0, 0) & " cdTabelaIR : " & Me.mskcdTabelaIR.Text)

        sSQL = "delete from IntervaloIR Where DtReferencia = #" & Format6("01/" & Me.mskDtIR.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " and cdTabelaIR =" & Val(Me.mskcdTabelaIR.Text)
        If Not supCreateRecordset(sSQL, 0, glbDatabase, glbDataBaseODBC, TSQuery, glbPlataforma) Then
            supRollback()
            supLimpaForm(Form)
            Exit Sub
        End If
        eSocial_LogParametrosCalculo_GPG_Grava("Imposto de Renda", "EXC INTERVALOIR - DtReferencia:" & Format6("01/" & Me.mskDtIR.FormattedText, "mm/dd/yyyy", 0, 0) & " cdTabelaIR : " & Me.mskcdTabelaIR.Text)

        Call supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC IR-dtReferencia:" & Format6(Me.mskDtIR.Text, "##/####", 0, 0))
        supCommitTrans()
        supLimpaForm(Form)
        Exit Sub

TrataErro:
        ' A result of 1 from supVerificaErro retries the failing statement with Resume; a result
        ' of 2 clears the form and restores the pointer.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2
                supLimpaForm(Form)
                Screen6.MousePointer = vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Writes the form back. Blank value fields get zero and at least one bracket is required.
    ''' Inside one transaction the IR row is inserted or updated, chosen by LocInclui; then all
    ''' IntervaloIR rows of the key are deleted and each array row is inserted again. Any failure
    ''' rolls back and clears the form, and success commits and clears it.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim sSQL As StringBuilder = New StringBuilder()
        Dim intI As Short


        'completar com zeros
        If Me.txtVlPiso.Text = "" Then
            Me.txtVlPiso.Text = "0,00"
        End If

        If Me.txtVlDependente.Text = "" Then
            Me.txtVlDependente.Text = "0,00"
        End If

        If Me.txtNroDependente.Text = "" Then
            Me.txtNroDependente.Text = "0"
        End If

        If Me.txtVlEstatutario65.Text = "" Then
            Me.txtVlEstatutario65.Text = "0,00"
        End If
        ' A grid of one row whose column 2 text is blank counts as having no brackets.
        If trgIntervaloIR.Rows = 1 And trgIntervaloIR.ColumnText(2) = "" Then
            supSMsgBox("Os intervalos do IR devem ser informados!", vbExclamation)
            supVoltaCampo(trgIntervaloIR)
            Exit Sub
        End If

        ' Checked before the transaction starts and before the error handler is set; when it
        ' returns True nothing is written.
        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        On Error GoTo TrataErro
        If supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") = False Then
            Exit Sub
        End If
        supBeginTrans()

        If LocInclui = True Then
            sSQL.Append("insert into IR (DtReferencia,cdTabelaIR,VlPiso,VlDependente,")
            sSQL.Append("NrLimiteDependente,VDeducaoEstatutario65) Values (")
            sSQL.Append("#" & Format6("01/" & Me.mskDtIR.FormattedText, "mm/dd/yyyy", 0, 0) + "#,")
            sSQL.Append(Val(Me.mskcdTabelaIR.Text) & ",")
            ' Values typed with a comma decimal are converted for the SQL text.
            sSQL.Append(supConverteNumeroFormatoAmericano(Me.txtVlPiso.Text) & "," &
                        supConverteNumeroFormatoAmericano(Me.txtVlDependente.Text) & ",")
            sSQL.Append(Val(Me.txtNroDependente.Text) & ",")
            sSQL.Append(supConverteNumeroFormatoAmericano(Me.txtVlEstatutario65.Text) & ")")
            eSocial_LogParametrosCalculo_GPG_Grava("Imposto de Renda", "INC IR - DtReferencia:" & Format6("01/" & Me.mskDtIR.FormattedText, "mm/dd/yyyy", 0, 0) & " cdTabelaIR : " & Me.mskcdTabelaIR.Text)
        Else
            sSQL.Append("update IR Set VlPiso = " & supConverteNumeroFormatoAmericano(Me.txtVlPiso.Text) & ",")
            sSQL.Append("VlDependente = " & supConverteNumeroFormatoAmericano(Me.txtVlDependente.Text) & ",")
            sSQL.Append("NrLimiteDependente = " & Val(Me.txtNroDependente.Text) & ",")
            sSQL.Append("VDeducaoEstatutario65 = " & supConverteNumeroFormatoAmericano(Me.txtVlEstatutario65.Text) & " ")
            sSQL.Append("where DtReferencia = #" & Format6("01/" & Me.mskDtIR.FormattedText, "mm/dd/yyyy", 0, 0) + "#")
            sSQL.Append(" and cdTabelaIR =" & Val(Me.mskcdTabelaIR.Text))
            eSocial_LogParametrosCalculo_GPG_Grava("Imposto de Renda", "ALT IR - DtReferencia:" & Format6("01/" & Me.mskDtIR.FormattedText, "mm/dd/yyyy", 0, 0) & " cdTabelaIR : " & Me.mskcdTabelaIR.Text)
        End If

        If Not supCreateRecordset(sSQL.ToString, 0, glbDatabase, glbDataBaseODBC, TSQuery, glbPlataforma) Then
            supRollback()
            supLimpaForm(Form)
            Exit Sub
        End If

        ' Brackets are replaced as a whole rather than matched row by row, so removed rows
        ' disappear from the table.
        sSQL.Clear()
        'Gravar Tabela dos intervalos do IR
        sSQL.Append("delete from IntervaloIR where dtReferencia = #")
        sSQL.Append(Format6("01/" & Me.mskDtIR.FormattedText, "mm/dd/yyyy", 0, 0) & "#")
        sSQL.Append(" and cdTabelaIR =" & Val(Me.mskcdTabelaIR.Text))
        If Not supCreateRecordset(sSQL.ToString, 0, glbDatabase, glbDataBaseODBC, TSQuery, glbPlataforma) Then
            supRollback()
            supLimpaForm(Form)
            Exit Sub
        End If

        ' Stops at the first row with a blank final value: with rows 1 to 3 and row 3 blank, two
        ' rows are inserted. SqIntervalo is the array index, the order Le_RegIR reads them back
        ' in.
        For intI = 1 To UBound6(locIntervaloIR, 1)
            If locIntervaloIR(intI).campo1 = "" Then
                Exit For
            End If
            sSQL.Clear()
            sSQL.Append("insert into IntervaloIR (DtReferencia,SqIntervalo,cdTabelaIR,")
            sSQL.Append("VlFinalIntervalo,PcIntervalo,VlDeduzir) Values (#")
            sSQL.Append(Format6("01/" & Me.mskDtIR.FormattedText, "mm/dd/yyyy", 0, 0) + "#,")
            sSQL.Append(intI & ",")
            sSQL.Append(Val(Me.mskcdTabelaIR.Text) & ",")
            ' The formatted text is parsed with CDbl before conversion for the SQL text.
            sSQL.Append(supConverteNumeroFormatoAmericano(CDbl(locIntervaloIR(intI).campo1)) & ",")
            sSQL.Append(supConverteNumeroFormatoAmericano(CDbl(locIntervaloIR(intI).campo2)) & ",")
            sSQL.Append(supConverteNumeroFormatoAmericano(CDbl(locIntervaloIR(intI).campo3)) & ")")
            eSocial_LogParametrosCalculo_GPG_Grava("Imposto de Renda", "INC INTERVALOIR - DtReferencia:" & Format6("01/" & Me.mskDtIR.FormattedText, "mm/dd/yyyy", 0, 0) & " cdTabelaIR : " & Me.mskcdTabelaIR.Text)
            If Not supCreateRecordset(sSQL.ToString, 0, glbDatabase, glbDataBaseODBC, TSQuery, glbPlataforma) Then
                supRollback()
                supLimpaForm(Form)
                Exit Sub
            End If
        Next intI

        ' The log entry is tagged INC for a new record and ALT for an update.
        Call supLogAtualizacao(Me.sbbButtonBar.Menu, If(LocInclui = True, "INC", "ALT") & " IR-DtReferencia:" & Format6(Me.mskDtIR.Text, "##/####", 0, 0))
        supCommitTrans()
        supLimpaForm(Form)
        Exit Sub

TrataErro:
        ' A result of 1 from supVerificaErro retries the failing statement; any result other than
        ' 1 or 2 ends the sub here.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 'Registro ja existe
            Case Else
                Exit Sub
        End Select
        supLimpaForm(Form)
        Screen6.MousePointer = vbDefault

    End Sub

    ''' <summary>
    ''' Prints every IR table of the month in mskDtIR: a heading with month and code, the four
    ''' values, a column header, then one line per bracket with start, final, percentage and
    ''' deduction. The local recordsets hide the class fields of the same names. Checking
    ''' glbRelatorioCancelado before each table allows cancelling between tables.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim snpIR As DAORecordset = Nothing
        Dim snpIntervaloIR As DAORecordset = Nothing
        Dim Linha As String
        Dim Interv As Decimal


        Linha = ""

        On Error GoTo Erro_Processo

        If Me.mskDtIR.Text = "" Then
            supSMsgBox("Falta informar a data de referência do IR.", vbExclamation)
            supVoltaCampo(Me.mskDtIR)
            Exit Sub
        End If

        If Not supCreateRecordset("Select * from IR where dtReferencia = #" & Format6("01/" & Me.mskDtIR.FormattedText, "mm/dd/yyyy", 0, 0) + "#", 0, glbDatabase, glbDataBaseODBC, TSSnapshot, glbPlataforma, snpIR) Then Exit Sub

        If snpIR.EOF Then
            supSMsgBox("Tabela vazia!", vbExclamation)
        Else
            Screen6.MousePointer = vbHourglass
            If supInicializaRelatorio(100, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                While Not snpIR.EOF
                    If glbRelatorioCancelado Then
                        Exit While
                    End If

                    ' Brackets are queried by date only; the inner loop below decides which of
                    ' them belong to the current table.
                    If Not supCreateRecordset("Select * from IntervaloIR where dtReferencia = #" & Format6(snpIR("DtReferencia").Value, "mm/dd/yyyy", 0, 0) + "#", 0, glbDatabase, glbDataBaseODBC, TSSnapshot, glbPlataforma, snpIntervaloIR) Then
                        snpIR.Close()
                        Exit Sub
                    End If

                    Linha = "Data de Referência: " & Format6(snpIR("DtReferencia").Value, "mm/yyyy", 0, 0) & "     Código da Tabela: " & snpIR("cdTabelaIR").Value

                    supImprimeLinha(Linha, "")

                    Linha = ""

                    supImprimeLinha(Linha, "")

                    ' Each supMontaLinha call places one text at a given width and starting column
                    ' within this 96-character line.
                    Linha = Space(96)

                    supMontaLinha(Linha, "Valor Mínimo de Retenção...:", 28, "E", 1)
                    supMontaLinha(Linha, Format6(snpIR("vlPiso").Value, "###,###,##0.00", 0, 0), 17, "D", 30)

                    supMontaLinha(Linha, "Valor Dependente...........:", 28, "E", 49)
                    supMontaLinha(Linha, Format6(snpIR("vlDependente").Value, "###,###,##0.00", 0, 0), 14, "D", 78)
                    supImprimeLinha(Linha, "")

                    Linha = Space(96)

                    supMontaLinha(Linha, "Nro Limite de Dependentes..:", 28, "E", 1)
                    supMontaLinha(Linha, Format6(snpIR("NrLimiteDependente").Value, "###", 0, 0), 3, "D", 30)
                    supMontaLinha(Linha, "Valor Estatutário 65 anos..:", 28, "E", 49)
                    supMontaLinha(Linha, Format6(snpIR("VDeducaoEstatutario65").Value, "###,###,##0.00", 0, 0), 14, "D", 78)

                    supImprimeLinha(Linha, "")

                    Linha = ""

                    supImprimeLinha(Linha, "")

                    Linha = Space(96)
                    supMontaLinha(Linha, "Valor Base Inicial", 18, "E", 16)
                    supMontaLinha(Linha, "Valor Base Final", 16, "E", 37)
                    supMontaLinha(Linha, "Percentual", 10, "E", 56)
                    supMontaLinha(Linha, "Valor a Deduzir", 15, "E", 69)
                    supImprimeLinha(Linha, "")

                    ' Running start: 0.01 for the first bracket, then the previous final plus
                    ' 0.01, the same rule the grid uses.
                    Interv = 0.01

                    ' Prints brackets while they carry the current table's date and code, stopping
                    ' at the end of the recordset as well.
                    While snpIntervaloIR("DtReferencia").Value = snpIR("DtReferencia").Value And snpIntervaloIR("cdTabelaIR").Value = snpIR("cdTabelaIR").Value
                        Linha = Space(96)
                        supMontaLinha(Linha, Format6(Interv, "###,###,##0.00", 0, 0), 18, "D", 16)
                        supMontaLinha(Linha, Format6(snpIntervaloIR("vlFinalIntervalo").Value, "###,###,##0.00", 0, 0), 16, "D", 37)
                        supMontaLinha(Linha, Format6(snpIntervaloIR("PcIntervalo").Value, "##0.00\%", 0, 0), 10, "D", 56)
                        supMontaLinha(Linha, Format6(snpIntervaloIR("VlDeduzir").Value, "###,###,##0.00", 0, 0), 15, "D", 69)
                        supImprimeLinha(Linha, "")

                        Interv = snpIntervaloIR("vlFinalIntervalo").Value + 0.01

                        snpIntervaloIR.MoveNext()
                        If snpIntervaloIR.EOF Then
                            Exit While
                        End If
                    End While

                    Linha = ""
                    supImprimeLinha(Linha, "")
                    Linha = ""
                    supImprimeLinha(Linha, "")
                    snpIR.MoveNext()
                    snpIntervaloIR.Close()
                End While
                supFinalizaRelatorio(Nothing)
            End If
        End If
        snpIR.Close()
        Screen6.MousePointer = vbDefault
        ' Focus returns to the month if it is still unlocked, otherwise to the first value field.
        If Me.mskDtIR.Enabled = True Then
            supVoltaCampo(Me.mskDtIR)
        Else
            supVoltaCampo(Me.txtVlPiso)
        End If

        Exit Sub
Erro_Processo:
        Call supTrataErro(Err, Nothing)
    End Sub

End Class
