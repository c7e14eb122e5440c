' Looks up dates in the Movimento table for the current empenho number, year, sub-sequence and
' unit, and keeps the form's key fields and first activation in step with them. DataLiquidacao
' stores the earliest date of type 440 or 443 in locDtLiquidacao. DataPagamentoFolha and
' DataPagamento store a type 445 or 453 date in locdtPagamento. All of them build the query in the
' shared glbSQL and read from glbNrEmpenho and glbSequenciaSubEmpenho. Every path that opens a
' recordset closes it before returning.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Windows

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports System.Windows.Forms
Imports System
Imports Microsoft.Office.Interop
Imports SULibrary

Partial Public Class frmDocumentosEmpenhoTCERJ
    Inherits SUControls.SUForm

    Public WithEvents mskDataDoc As SUControls.SUMask
    Public WithEvents mskCdItemDoc As SUControls.SUMask
    Public WithEvents mskDtPagamentoDoc As SUControls.SUMask
    Public WithEvents lblTipoCredorDoc As SUControls.SULabel
    Public WithEvents mskAno As SUControls.SUMask
    Public WithEvents lblCategoria As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents lblVlAComprovar As SUControls.SUTextBox
    Public WithEvents lblVlComprovado As SUControls.SUTextBox
    Public WithEvents lblTlPagamentos As SUControls.SUTextBox
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents SuLabel1 As SUControls.SULabel

    ''' <summary>
    ''' This runs every time the combo gains focus, so the choice is reset from locCatEmpenho on
    ''' each re-entry and any earlier pick by the user is overwritten.
    ''' </summary>
    Private Sub cmbTipoRecibo_Enter() Handles cmbTipoRecibo.Enter

        If locCatEmpenho = 1 Or locCatEmpenho = 9 Then
            cmbTipoRecibo.ListIndex = 1
        Else
            cmbTipoRecibo.ListIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' If the recordset cannot be created, the sub exits early and leaves locDtLiquidacao at its
    ''' previous value. Otherwise the value becomes a date or an empty string.
    ''' </summary>
    Private Sub DataLiquidacao()

        ' An empty sub-empenho field is normalised to "0" and the sequence to 0, so the WHERE
        ' clause always gets a numeric sequence.
        If mskSubEmpenho.Text = "" Then
            mskSubEmpenho.Text = "0"
            glbSequenciaSubEmpenho = 0
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        '-> Verifica se há data de liquidação
        glbSQL = "SELECT Min(dtMovimento) as DAT FROM Movimento "

        ' Single quotes are doubled so a quote inside the number cannot end the SQL string
        ' literal. The numeric fields pass through Val, so empty or non-numeric text becomes 0.
        glbSQL = glbSQL & " WHERE nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
        glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(mskAno.Text)
        glbSQL = glbSQL & " AND idEmpenho = " & 1 '-> Empenho
        glbSQL = glbSQL & " AND nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
        glbSQL = glbSQL & " AND (cdTipoMovimento = 440 OR cdTipoMovimento = 443)"
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)


        ' This call is given its own recordset, snpDataLiquidacao, instead of the shared
        ' glbSnapShot, so it does not disturb the shared snapshot.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpEditavel, glbPlataforma, snpDataLiquidacao) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Min() without GROUP BY always returns one row, which holds Null when nothing matches.
        ' That is why only a Null check is made here and no EOF check.
        If Not IsNull(snpDataLiquidacao("DAT").Value) Then
            locDtLiquidacao = snpDataLiquidacao("DAT").Value
        Else
            locDtLiquidacao = ""
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        snpDataLiquidacao.Close()

    End Sub

    ''' <summary>
    ''' Checks whether a type 445 or 453 movement exists exactly on the date typed in
    ''' mskdtPagamentoFolha. locdtPagamento becomes that date, or empty when none exists. Unlike the
    ''' other lookups, it does not normalise an empty mskSubEmpenho and uses whatever
    ''' glbSequenciaSubEmpenho already holds.
    ''' </summary>
    Private Sub DataPagamentoFolha()

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        '-> Verifica se há data de Pagament
        glbSQL = "SELECT dtMovimento as DAT From Movimento"

        glbSQL = glbSQL & " WHERE nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
        glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(mskAno.Text)
        glbSQL = glbSQL & " AND idEmpenho = " & 1 '-> Empenho
        glbSQL = glbSQL & " AND nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
        glbSQL = glbSQL & " AND (cdTipoMovimento = 445 OR cdTipoMovimento = 453) "
        ' The date goes into the SQL as a #MM/DD/YYYY# literal, which is read month-first, so the
        ' text is reformatted into that order first.
        glbSQL = glbSQL & " AND dtMovimento = #" & VBLibrary.VB6Methods.Format6(mskdtPagamentoFolha.Text, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

        ' No recordset argument is passed here, and the result is then read from glbSnapShot. That
        ' snapshot must be closed, as below, before the next shared query.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpEditavel, glbPlataforma) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' This is a plain select, not an aggregate, so it can return no rows. The EOF check
        ' handles that case before the field is read.
        If glbSnapShot.EOF Then
            locdtPagamento = ""
        ElseIf Not IsNull(glbSnapShot("DAT").Value) Then
            locdtPagamento = glbSnapShot("DAT").Value
        Else
            locdtPagamento = ""
        End If

        glbSnapShot.Close()

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Queries only when locdtPagamento is empty, taking the earliest type 445 or 453 date in month
    ''' mskMes, or when locData has a non-zero numeric value, testing that exact date. If neither
    ''' holds, the previous locdtPagamento is kept.
    ''' </summary>
    Private Sub DataPagamento()

        If mskSubEmpenho.Text = "" Then
            mskSubEmpenho.Text = "0"
            glbSequenciaSubEmpenho = 0
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        If locdtPagamento = "" Then
            '-> Verifica se há data de Pagament
            glbSQL = "SELECT Min(dtMovimento) as DAT FROM Movimento"

            glbSQL = glbSQL & " WHERE nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(mskAno.Text)
            glbSQL = glbSQL & " AND idEmpenho = " & 1 '-> Empenho
            glbSQL = glbSQL & " AND nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
            glbSQL = glbSQL & " AND (cdTipoMovimento = 445 OR cdTipoMovimento = 453)"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            ' MONTH() yields 1 to 12, so an empty mskMes (Val gives 0) matches no rows and leaves
            ' locdtPagamento empty.
            glbSQL = glbSQL & " AND MONTH(dtMovimento) = " & Val(mskMes.Text)


            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpEditavel, glbPlataforma) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                locdtPagamento = ""
            ElseIf Not IsNull(glbSnapShot("DAT").Value) Then
                locdtPagamento = glbSnapShot("DAT").Value
            Else
                locdtPagamento = ""
            End If

            glbSnapShot.Close()

        ElseIf Val(locData) Then
            '-> Verifica se há data de Pagament
            glbSQL = "SELECT dtMovimento as DAT From Movimento"

            glbSQL = glbSQL & " WHERE nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(mskAno.Text)
            glbSQL = glbSQL & " AND idEmpenho = " & 1 '-> Empenho
            glbSQL = glbSQL & " AND nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
            glbSQL = glbSQL & " AND (cdTipoMovimento = 445 OR cdTipoMovimento = 453) "
            ' This branch replaces any existing locdtPagamento with locData when a movement exists
            ' on that day, and with an empty string when none does.
            glbSQL = glbSQL & " AND dtMovimento = #" & VBLibrary.VB6Methods.Format6(locData, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpEditavel, glbPlataforma) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                locdtPagamento = ""
            ElseIf Not IsNull(glbSnapShot("DAT").Value) Then
                locdtPagamento = glbSnapShot("DAT").Value
            Else
                locdtPagamento = ""
            End If

            glbSnapShot.Close()
        End If
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub


    ''' <summary>
    ''' Locks the month, empenho and sub-empenho fields only when mskEmpenho matches the stored
    ''' locnrEmpenhoAnt. On a first call with an empty store, the value is recorded and the fields
    ''' lock at once. After a change, the call only records the new number and returns, so a second
    ''' call with the same number is needed to lock.
    ''' </summary>
    Private Sub DesabilitaChave()
        If locnrEmpenhoAnt.Value = "" Then
            locnrEmpenhoAnt.Value = mskEmpenho.Text
        End If
        If locnrEmpenhoAnt.Value <> mskEmpenho.Text Then
            locnrEmpenhoAnt.Value = mskEmpenho.Text
            Exit Sub
        End If

        mskMes.Enabled = False
        mskEmpenho.Enabled = False
        mskSubEmpenho.Enabled = False

    End Sub

    Private Sub Form_Activate() Handles Me.Activate

        ' Runs once, on the first activation, and not when the form was opened with locPeloMenu
        ' set. A zero glbValorPago closes the form. The message is shown only for glbTipoEmpenho 1
        ' or 3, and other types close silently. Tag is cleared before closing.
        If locPrimeiraVez And Not locPeloMenu Then
            locPrimeiraVez = False
            If glbValorPago = 0 Then
                Tag = ""
                If glbTipoEmpenho = 1 Then
                    supSMsgBox("Não há valor Pago para este Empenho!", vbCritical)
                ElseIf glbTipoEmpenho = 3 Then
                    supSMsgBox("Não há valor Pago para este Subempenho!", vbCritical)
                End If
                supFechaForm(Me)
            End If
        End If

    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown

    End Sub

End Class
