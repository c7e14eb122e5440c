' Code-behind for a screen that links each cargo type to a TC cargo type through an editable grid,
' backed by the SigfisTipoCargoTC table. Form_Load stores the caller's selector in locChama, which
' must be "1" for any SQL to be built, then calls Leitura. Leitura fills the column 3 value list
' and the locArray rows that the grid reads through Fetch and edits through CellValidate. Grava
' replaces the whole table from locArray inside one transaction and then closes the form, while
' Exclui empties the table and reloads the grid.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo.GP.modComum

Public Class clrSigTipoCargoTC
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Holds one entry per cargo type: campo1 is the code, campo2 the description, campo3 the
	''' linked TC code as text. Slot 0 is a blank placeholder, so the data starts at index 1.
	''' </summary>
	Dim locArray() As typQualquer
    ''' <summary>
    ''' Selector taken from glbItemSelect on load; each SQL branch checks it against "1".
    ''' </summary>
    Dim locChama As String = ""

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents trgVinculo As SUControls.ISUGrid


    Public Sub sbbButtonBar_Exclui()

        Dim locSql As String

        Try
            'Exclui da base
            If supFMsgBox("Confirma a exclusão ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, 0) = 7 Then
                Exit Sub
            End If

            'Verifica se o usuário pode deletar o cargo
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            supBeginTrans()
            Try
                If locChama = "1" Then
                    ' Removes every link, not just the selected row, so the table is left empty.
                    locSql = "DELETE FROM SigfisTipoCargoTC"
                End If
                If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supCommitTrans()

            Catch ex As Exception
                supRollback()
                Throw
            End Try

            ' Reloading rebuilds locArray from the database, so the grid shows every cargo type
            ' with a blank TC column.
            Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_Grava()

        Dim locx As Short
        Dim locSql As String

        Try
            'Verifica se o usuário pode incluir o cargo
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            supBeginTrans()

            ' Saving is a full replace: all existing links are deleted first, then re-inserted
            ' from locArray. Because both steps share one transaction, a failed insert rolls back
            ' the delete and the old links survive.
            If locChama = "1" Then
                locSql = "DELETE FROM SigfisTipoCargoTC"
            End If

            ' Any exception is rolled back here and rethrown, so the outer handler reports it
            ' without a transaction left open.
            Try
                If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If


                'Faz o Loop para gravar os vínculos dos tipos de cargo

                For locx = 0 To VB6ArrayMethods.UBound6(locArray, 1)
                    'Verifica se foi digitado algum tipo de cargo TC
                    If Trim(locArray(locx).campo3) <> "" Then

                        If locChama = "1" Then
                            ' Rows with a blank campo3 are skipped, including the placeholder slot
                            ' 0, so clearing a cell removes that link. Val turns the typed text
                            ' into a number: "12" becomes 12, and text with no leading digits,
                            ' such as "abc", becomes 0.
                            locSql = "INSERT INTO SigfisTipoCargoTC (CdTipoCargo,cdTipoCargoTC) VALUES (" + locArray(locx).campo1 + "," & Val(locArray(locx).campo3) & ")"
                        End If

                        If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If
                    End If
                Next locx

                supCommitTrans()

            Catch ex As Exception
                supRollback()
                Throw
            End Try

            'Necessário para impossibilitar a gravação varias vezes seguidas,
            'o que causaria erro na tela.
            sbbButtonBar.Buttons("Grava").Enabled = False

            ' The form closes only after a successful commit; the early exits above leave it open.
            supFechaForm()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            Limpa_Form()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Load()
        Try
            locChama = DirectCast(glbItemSelect, String)
            If locChama = "1" Then
                Me.Form.Text = "Tipo Cargo - Tipo Cargo"
            End If
            Call ajustaPropriedadesPadrao(Me.Form)
            ' Column 3 is the only column given a value list, which Leitura fills with the TC
            ' cargo types.
            trgVinculo.VListColumn = 3
            trgVinculo.VListStyle = 17

            Leitura()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Leitura()
        Dim locRs As VBLibrary.DAORecordset
        Dim locRs1 As VBLibrary.DAORecordset
        Dim locSql As String
        Dim locx As Short
        ' Button availability follows the form's permission checks and is set again after the
        ' value list is loaded.
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

        'Tratando do preenchimento do Visual GRid

        If locChama = "1" Then
            ' First pass: build the drop-down for column 3. Entry N gets the TC code formatted
            ' with "###" as its data, and "code-description" as its displayed text.
            locSql = "SELECT * FROM sigfisTipoCargo ORDER BY cdTipoCargoTC"
        End If

        If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, locRs) Then
            Exit Sub
        End If

        ' Value list entries are numbered from 1.
        locx = 1
        With locRs
            Try
                Do While Not .EOF

                    If locChama = "1" Then
                        trgVinculo.VListData(locx) = VB6Methods.Format6(locRs("cdTipoCargoTC").Value, "###", 0, 0)
                        trgVinculo.VListText(locx) = VB6Methods.Format6(locRs("cdTipoCargoTC").Value, "###", 0, 0) + "-" & locRs("dsTipoCargoTC").Value
                    End If
                    locx = locx + 1
                    .MoveNext()
                Loop
            Finally
                .Close()
            End Try
        End With

        'preenchimento do Array que recebe as informações da tabela TipoCargo
        ReDim locArray(0)

        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

        If locChama = "1" Then
            locSql = "SELECT * FROM TipoCArgo ORDER BY cdTipoCargo"

            If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, locRs) Then
                Exit Sub
            End If

            With locRs
                Try
                    Do While Not .EOF
                        ' The array grows by one for each cargo type read, so the last index
                        ' always matches the number of entries loaded.
                        ReDim Preserve locArray(0 To VB6ArrayMethods.UBound6(locArray, 1) + 1)

                        locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo1 = locRs("cdTipoCargo").Value
                        locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo2 = locRs("DsTipoCargo").Value

                        ' One lookup per cargo type fetches its current link. If the query fails
                        ' or finds nothing, campo3 is blank; if it finds several rows, only the
                        ' first is used.
                        locSql = "SELECT * FROM SigfisTipoCargoTC WHERE CdTipoCargo = " & locRs("cdTipoCargo").Value
                        If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, locRs1) Then
                            locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = ""
                        Else
                            With locRs1
                                Try
                                    If .EOF Then
                                        locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = ""
                                    Else
                                        locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = VB6Methods.Format6(locRs1("cdTipoCargoTC").Value, "###", 0, 0)
                                    End If
                                Finally
                                    .Close()
                                End Try
                            End With
                        End If

                        .MoveNext()
                    Loop
                Finally
                    .Close()
                End Try
            End With
        End If

        ' Rows is set to the upper bound, not the length, because slot 0 is not shown. With three
        ' cargo types the indices run 0..3, so Rows is 3.
        trgVinculo.Rows = VB6ArrayMethods.UBound6(locArray, 1)
        Call trgVinculo.Refresh(0)

    End Sub
    Private Sub Limpa_Form()

        Try
            ' Both buttons are switched off before Leitura runs; Leitura then sets them again from
            ' the form's permissions.
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgVinculo_Click()
        Try

            ' Any click on a row moves the cursor to column 3, the only column that CellValidate
            ' writes back.
            trgVinculo.ColumnIndex = 3

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies cell text on demand, using the grid row as a direct index into locArray. Column 1
    ''' is trimmed; any other column gets no value.
    ''' </summary>
    Public Sub trgVinculo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVinculo.Fetch
        Try
            Select Case col
                Case 1
                    Value = Trim(locArray(Row).campo1)
                Case 2
                    Value = locArray(Row).campo2
                Case 3
                    Value = locArray(Row).campo3
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgVinculo_Leave()
        Try
            supValidaCampo(trgVinculo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only edits in column 3 are stored, and they go into locArray, which Grava later reads.
    ''' Nothing reaches the database until Grava runs.
    ''' </summary>
    Public Sub trgVinculo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVinculo.CellValidate
        Try
            Select Case col
                Case 3
                    locArray(Row).campo3 = Value
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The form is passed straight to the base controller.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub
End Class
