' Maintains a mapping from each local admission type to an admission type code from the TCE list,
' kept in the SigfisTipoAdmissaoDePara table. Leitura fills the grid's drop-down list and the
' in-memory array `glfArray`. A virtual grid reads that array through Fetch and writes edits back
' through CellValidate. Grava replaces the whole table with the non-blank mappings, and Exclui
' empties it. Both run inside a transaction and then refresh the button state.
Imports SULibrary
Imports SUControls
Imports GP.Comum
Imports VBLibrary
Imports VBLibrary.VB6File
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Strings
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Global

Public Class clrTCEDeParaTipoAdmissao

    Inherits SUControlador

    ''' <summary>
    ''' Rows from index 1 map one-to-one to grid rows. campo1 holds the admission code, campo2 its
    ''' description and campo3 the chosen TCE code, or "" for none. Index 0 is never filled by
    ''' Leitura.
    ''' </summary>
    Private glfArray() As typQualquer
    ''' <summary>
    ''' Set to -1 when a cell edit changes a mapping. Reset to 0 after loading, clearing, saving or
    ''' deleting.
    ''' </summary>
    Private glfControleAbandona As Int16

    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents trgVinculo As ISUGrid

    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    Public Sub sbbButtonBar_Exclui()
        Try
            ' Style 36 is the standard Yes/No question box. The permission check below runs only
            ' after the user confirms.
            If supFMsgBox("Confirma a exclusão ?", 36, 0) = vbYes Then
                Screen6.MousePointer = vbHourglass

                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

                Try
                    'GRAVA AS INFORMAÇÕES NO BD
                    supBeginTrans()
                    ' The DELETE has no WHERE clause, so every stored mapping is removed, not just
                    ' the rows shown.
                    If Not supCreateRecordset("DELETE FROM SigfisTipoAdmissaoDePara", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                    supCommitTrans()
                Catch ex As System.Exception
                    supRollback()
                    Throw
                End Try

                ' Both buttons are disabled before the reload, since the table is now empty and
                ' nothing has been edited yet.
                sbbButtonBar.Buttons("Exclui").Enabled = False
                sbbButtonBar.Buttons("Grava").Enabled = False

                Call Limpa_form()
                Call Leitura()
                glfControleAbandona = 0
            End If
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = vbDefault
        End Try
    End Sub

    Public Sub sbbButtonBar_Grava()
        Dim rst As DAORecordset

        Try
            Screen6.MousePointer = vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Try
                'GRAVA AS INFORMAÇÕES NO BD
                supBeginTrans()
                ' Saving is a full replace: all rows are deleted, then one row is inserted per
                ' mapped admission type, all in one transaction.
                If Not supCreateRecordset("DELETE FROM SigfisTipoAdmissaoDePara", 0, glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then Exit Sub
                For rs As Int16 = 0 To UBound6(glfArray, 1)
                    ' Rows with no TCE code chosen, the blank list entry, are not written. Such an
                    ' admission type simply has no mapping row.
                    If Trim(glfArray(rs).campo3) = "" Then Continue For
                    ' The TCE code is inserted as a quoted string with embedded quotes doubled.
                    ' The admission code is inserted as-is.
                    If Not supCreateRecordset(String.Format("INSERT INTO SigfisTipoAdmissaoDePara (cdTipoAdmissaoGP,cdTipoAdmissaoTCE)
                                VALUES ({0}, ""{1}"")", glfArray(rs).campo1, supDuplicaAspas(glfArray(rs).campo3)), 0,
                                     glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then Exit Sub
                Next
                supCommitTrans()
            Catch ex As System.Exception
                supRollback()
                Throw
            End Try

            sbbButtonBar.Buttons("Grava").Enabled = False

            Call supCreateRecordset("SELECT TOP 1 * FROM SigfisSituacaoContratoDePara", 0, glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rst)
            ' Exclui is enabled only if the queried table returns at least one row and the form's
            ' permission check allows deletion.
            If Not rst.EOF Then sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(form, False, False)
            Call DoEvents6()

            ' Moves the grid selection up one row after the save when it is not already on the
            ' first row.
            If trgVinculo.RowIndex > 1 Then trgVinculo.RowIndex -= 1
            glfControleAbandona = 0
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        Finally
            If rst IsNot Nothing Then rst.Close()
            Screen6.MousePointer = vbDefault
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try
            Call DoEvents6()
            ' Answering Yes discards the edits by reloading from the database. Grava is then
            ' disabled because nothing differs from storage.
            If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?", 36, 0) = vbYes Then
                Limpa_form()
                Call Leitura()
                sbbButtonBar.Buttons("Grava").Enabled = False
            End If
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = vbDefault
        End Try
    End Sub

    Public Sub Form_Load()
        Dim rst As DAORecordset
        Try
            Call ajustaPropriedadesPadrao(form)
            Screen6.MousePointer = vbHourglass

            ' Column 3 uses a value list, so the TCE code is picked from the entries Leitura
            ' loads.
            trgVinculo.VListColumn = 3
            trgVinculo.VListStyle = 17

            'INICIALIZAÇÕES DO FORMULÁRIO
            Call Limpa_form()

            Call Leitura()

            Call supCentralizaForm(form)

            Call supCreateRecordset("SELECT TOP 1 * FROM SigfisTipoAdmissaoDePara", 0, glbDataBaseEmpresa,
                                   glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rst)
            ' Exclui is enabled only if at least one mapping is already stored.
            If Not rst.EOF Then sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(form, False, False)

            ' Leitura may have enabled Grava, so it is disabled again here. Saving stays off until
            ' a cell edit re-enables it.
            sbbButtonBar.Buttons("Grava").Enabled = False
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        Finally
            If rst IsNot Nothing Then rst.Close()
            Screen6.MousePointer = vbDefault
        End Try
    End Sub

    Private Sub Leitura()
        Dim rst As DAORecordset
        Dim rs2 As DAORecordset

        Try
            ' Resets the array to the single unused slot 0, so the appended rows start at index 1.
            ReDim glfArray(0)
            Call trgVinculo.Clear()
            Call trgVinculo.Refresh(0)

            If Not supCreateRecordset("SELECT * FROM SIGFISTipoAdmissaoTCE ORDER BY cdTipoAdmissaoTCE", 0,
                                       glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rst) Then Exit Sub

            ' List entry 1 is blank so a row can be left unmapped. TCE codes fill entries from 2,
            ' shown as code-description.
            trgVinculo.VListData(1) = ""
            trgVinculo.VListText(1) = ""

            'COLOCA AS INFORMAÇÕES DO RST NAS GRADES RECEPTORAS
            Dim x As Int16 = 2

            Do While Not rst.EOF
                trgVinculo.VListData(x) = rst("cdTipoAdmissaoTCE").Value
                trgVinculo.VListText(x) = rst("cdTipoAdmissaoTCE").Value & "-" & rst("dsTipoAdmissaoTCE").Value
                x += 1
                Call rst.MoveNext()
            Loop
            rst.Close()

            If Not supCreateRecordset("SELECT * FROM TipoAdmissao", 0,
                                       glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rst) Then Exit Sub

            ' With no admission types there is nothing to map, so only a warning is shown and
            ' Grava is left unchanged.
            If rst.EOF Then
                supSMsgBox("Falta Informação na tabela Tipo de Admissão para efetuar esse cadastramento!", 48)
            Else
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(form, False, False)
            End If

            Do While Not rst.EOF
                ' Admission types with a blank description are skipped and get no grid row.
                If Trim(rst("DsAdmissao").Value) <> "" Then
                    ReDim Preserve glfArray(UBound6(glfArray, 1) + 1)
                    glfArray(UBound6(glfArray, 1)).campo1 = rst("cdAdmissao").Value
                    glfArray(UBound6(glfArray, 1)).campo2 = rst("DsAdmissao").Value

                    ' Looks up the existing mapping for this admission type. A failed query or no
                    ' row both leave campo3 as "", the unmapped state.
                    If Not supCreateRecordset(String.Format("SELECT * FROM SigfisTipoAdmissaoDePara WHERE cdTipoAdmissaoGP = {0}",
                                  rst("cdAdmissao").Value), 0,
                                     glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs2) Then
                        glfArray(UBound6(glfArray, 1)).campo3 = ""
                    ElseIf rs2.EOF Then
                        glfArray(UBound6(glfArray, 1)).campo3 = ""
                    Else
                        glfArray(UBound6(glfArray, 1)).campo3 = rs2("cdTipoAdmissaoTCE").Value
                    End If
                    rs2.Close()
                End If
                Call rst.MoveNext()
            Loop
            rst.Close()

            ' The row count equals the last array index. For example, 3 described admission types
            ' give glfArray(0..3), so Rows = 3 and rows 1..3 are fetched.
            trgVinculo.Rows = UBound6(glfArray, 1)
            ' Keeps the previous row position as text in Tag before the selection is reset to row
            ' 1.
            trgVinculo.Tag = Trim(Str6(trgVinculo.RowIndex))
            trgVinculo.RowIndex = 1
            trgVinculo.Refresh(0)
        Finally
            If rst IsNot Nothing Then rst.Close()
            If rs2 IsNot Nothing Then rs2.Close()
        End Try

    End Sub

    Private Sub Limpa_form()

        Try
            ' Clearing does not reload. Callers that need data call Leitura afterwards.
            ReDim glfArray(0)
            Call trgVinculo.Clear()

            glfControleAbandona = 0

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgVinculo_Click()
        Try
            ' Any click moves the cursor to column 3, the only column whose edits are stored back.
            trgVinculo.ColumnIndex = 3
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid's Row is used directly as the array index, which works because slot 0 is unused.
    ''' Column 1 is trimmed; columns 2 and 3 are returned as stored.
    ''' </summary>
    Public Sub trgVinculo_Fetch(ByRef Row As Int32, ByRef col As Int16, ByRef Value As String) Handles trgVinculo.Fetch
        Try
            Select Case col
                Case 1
                    Value = Trim(glfArray(Row).campo1)
                Case 2
                    Value = glfArray(Row).campo2
                Case 3
                    Value = glfArray(Row).campo3
            End Select
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgVinculo_Leave()

        Try
            ' Validation is skipped when focus moves to the button bar.
            If form.ActiveControl6 Is sbbButtonBar Then Exit Sub
            Call supValidaCampo(trgVinculo)
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgVinculo_CellValidate(ByRef Row As Int32, ByRef col As Int16, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVinculo.CellValidate
        Dim rst As DAORecordset

        Try
            Select Case col
                Case 3
                    Call supCreateRecordset("SELECT TOP 1 * FROM SigfisTipoAdmissaoDePara", 0, glbDataBaseEmpresa,
                                           glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rst)
                    ' Exclui is re-enabled on any column 3 validation when the mapping table
                    ' already has rows, even if the value is unchanged.
                    If Not rst.EOF Then sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(form, False, False)
                    ' An unchanged value exits early. No dirty flag is set, Grava is not enabled
                    ' and the grid is not refreshed.
                    If glfArray(Row).campo3 = Value Then Exit Sub
                    glfArray(Row).campo3 = Value
                    glfControleAbandona = -1

                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(form, False, False)

            End Select

            trgVinculo.Refresh(0)
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        Finally
            If rst IsNot Nothing Then rst.Close()
        End Try
    End Sub

End Class
