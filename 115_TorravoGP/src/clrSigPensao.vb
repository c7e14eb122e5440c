' Lists every AtoPessoal record in a grid with a Sim/Não pension flag and saves those flags to the
' SigfisPensao table. Leitura loads the records into glfTabelaCampo and looks up each one's stored
' flag. The grid reads its cells from that array through the Fetch event. CellValidate and
' RowDelete write edits back into the array. Grava replaces the whole SigfisPensao table with the
' array's non-blank flags in one transaction. Exclui empties the table and reloads.
Imports VB = Microsoft.VisualBasic
Imports System
Imports Microsoft
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports System.Windows.Forms
Imports SUControls
Imports GP.Comum.modComum
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN

Public Class clrSigPensao : Inherits SULibrary.SUControlador
    Private glfPrimeiraVez As Short
    Private glfAnoBase As Short

    ''' <summary>
    ''' campo1 holds the cdAtoPessoal code as text, campo2 its description, and campo3 the flag "S",
    ''' "N" or "" (blank after a row delete).
    ''' </summary>
    Structure typQualquer
        Dim campo1 As String
        Dim campo2 As String
        Dim campo3 As String
    End Structure
    ''' <summary>
    ''' Element 0 is a placeholder, so element N backs grid row N and the grid's row count equals
    ''' UBound.
    ''' </summary>
    Dim glfTabelaCampo() As typQualquer

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' After confirmation and authorization, clears every SigfisPensao row and reloads, so each
    ''' record then shows "N".
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try
            If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbYes Then

                Screen6.MousePointer = MousePointerConstants.vbHourglass
                ' The hourglass is set before this check, but Exit Sub still runs the outer
                ' Finally, which restores the default pointer.
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    'não possui autorização, tem que sair fora
                    Exit Sub
                End If

                Try
                    supBeginTrans()

                    ' There is no WHERE clause. On failure the transaction is rolled back and the
                    ' grid is reloaded from what is still stored.
                    If Not supCreateRecordset("DELETE from SigfisPensao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        supRollback()
                        Call Leitura
                        Exit Sub
                    End If

                    supCommitTrans()
                    
                Catch e As Exception
                    ' Rolls back, then rethrows so the outer Catch reports the error through
                    ' supTrataErro.
                    supRollback()
                    Throw
                End Try

                Call Leitura

            End If


        Catch e As Exception
            supTrataErro(Err, Nothing)

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Saves only if the form allows it and the user is authorized; on success it disables Grava
    ''' and closes the form.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            If Not supPermiteGravacao(Form, False, True) Then
                Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                'não possui autorização, tem que sair fora
                Exit Sub
            End If

            Try
                supBeginTrans()


                ' With no records loaded, nothing is deleted or inserted and the empty transaction
                ' is just committed.
                If UBound6(glfTabelaCampo, 1) > 0 Then
                    ' Rebuilds the table in full: it deletes everything, then inserts one row per
                    ' record whose flag is not blank.
                    If Not supCreateRecordset("DELETE * FROM  SigfisPensao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                    For slgContador As Integer = 1 To UBound6(glfTabelaCampo, 1)
                        If Trim(glfTabelaCampo(slgContador).campo3) <> "" Then
                            ' "S" is written as -1 and anything else as 0, matching the True test
                            ' in Leitura. For example, campo1 "12" with campo3 "S" gives VALUES
                            ' (12, -1).
                            If Not supCreateRecordset($"INSERT INTO SigfisPensao (cdAtoPessoal, inPensao)
                                    VALUES ({Val(glfTabelaCampo(slgContador).campo1)}, {If(glfTabelaCampo(slgContador).campo3 = "S", "-1", "0")})", _
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If
                        End If
                    Next slgContador
                End If

                supCommitTrans()


            Catch e As Exception
                supRollback()
                Throw
            End Try


            ' This runs only after a commit; a failure or rollback exits or jumps to the Catch
            ' first, leaving the form open.
            sbbButtonBar.Buttons("Grava").Enabled = False

            supFechaForm()

        Catch e As Exception
            supTrataErro(Err, Nothing)

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            Limpa_Form()

        Catch e As Exception
            supTrataErro(Err, Nothing)

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)

            glfPrimeiraVez = True

            ' SendKeys with wait False only queues Ctrl+F4, so the rest of Form_Load still runs
            ' after the message.
            If Not IsDate6(glbDtRef) Then
                supSMsgBox("Falta Data da Folha!", vbCritical + vbOKOnly)
                SendKeys("^{F4}", False)
            End If
            glfAnoBase = Year(glbDtRef)

            DoEvents6()

            ' Column 3 is shown through a value list, whose S/Sim and N/Não entries Leitura fills
            ' in.
            tgrnrCampo.VListColumn = 3
            tgrnrCampo.VListStyle = 17


            Call Leitura

        Catch e As Exception
            supTrataErro(Err, Nothing)

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds glfTabelaCampo from AtoPessoal in cdAtoPessoal order and sets button states and
    ''' grid size. Unsaved edits are discarded.
    ''' </summary>
    Private Sub Leitura()
        Dim dbAtoPessoal As DAORecordset
        Dim dbSigFisPensao As DAORecordset
        Try
            ' Resets the array to just the placeholder element before appending rows from index 1.
            ReDim glfTabelaCampo(0)

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

            tgrnrCampo.VListData(1) = "S"
            tgrnrCampo.VListText(1) = "Sim"

            tgrnrCampo.VListData(2) = "N"
            tgrnrCampo.VListText(2) = "Não"

            If Not supCreateRecordset("SELECT * FROM AtoPessoal " & _
                "ORDER BY cdAtoPessoal", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, dbAtoPessoal) Then
                Exit Sub
            End If


            While Not dbAtoPessoal.EOF

                ReDim Preserve glfTabelaCampo(0 To UBound(glfTabelaCampo) + 1)
                glfTabelaCampo(UBound(glfTabelaCampo)).campo1 = dbAtoPessoal.Fields("cdAtoPessoal").Value
                glfTabelaCampo(UBound(glfTabelaCampo)).campo2 = dbAtoPessoal.Fields("DsAtoPessoal").Value

                ' Runs a separate lookup for each record, with the code placed directly into the
                ' SQL as a number.
                If Not supCreateRecordset("SELECT *
                        FROM SigfisPensao
                        WHERE cdAtoPessoal = " & dbAtoPessoal.Fields("cdAtoPessoal").Value, _
                        0, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, dbSigFisPensao) Then
                    ' If the lookup fails, the record is treated as not a pension.
                    glfTabelaCampo(UBound(glfTabelaCampo)).campo3 = "N"
                Else

                    If dbSigFisPensao.EOF Then
                        glfTabelaCampo(UBound(glfTabelaCampo)).campo3 = "N"
                    Else
                        ' Only a stored value equal to True gives "S"; a missing row or any other
                        ' value gives "N".
                        If dbSigFisPensao.Fields("inPensao").Value = True Then
                            glfTabelaCampo(UBound(glfTabelaCampo)).campo3 = "S"
                        Else
                            glfTabelaCampo(UBound(glfTabelaCampo)).campo3 = "N"
                        End If
                    End If

                End If
                dbSigFisPensao.Close()

                dbAtoPessoal.MoveNext()
            End While

            ' With no AtoPessoal rows, the grid is left empty and no cell is selected.
            tgrnrCampo.Rows = UBound(glfTabelaCampo)
            If tgrnrCampo.Rows > 0 Then
                tgrnrCampo.RowIndex = 1
                tgrnrCampo.ColumnIndex = 3
            End If

            tgrnrCampo.Refresh(0)

        Finally
            If dbAtoPessoal Is Nothing = False Then dbAtoPessoal.Close()
            If dbSigFisPensao Is Nothing = False Then dbSigFisPensao.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Disables both buttons, then calls Leitura, which re-enables them according to the form's
    ''' permissions.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            'Limpa as variaveis

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            Leitura()

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the click to column 3, the only column whose edits are stored.
    ''' </summary>
    Public Sub tgrnrCampo_Click()
        Try
            tgrnrCampo.ColumnIndex = 3

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid asks for each cell's text here. Row N reads element N, column 1 shows the trimmed
    ''' code, and columns 2 and 3 show the description and flag.
    ''' </summary>
    Public Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        Try

            Select Case col
                Case 1
                    Value = Trim(glfTabelaCampo(Row).campo1)
                Case 2
                    Value = glfTabelaCampo(Row).campo2
                Case 3
                    Value = glfTabelaCampo(Row).campo3
            End Select

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The array element stays in place; only its flag is blanked, at the grid's current RowIndex
    ''' rather than at Row, so Grava inserts nothing for it.
    ''' </summary>
    Public Sub tgrnrCampo_RowDelete(ByVal Row As Integer)
        Try

            glfTabelaCampo(tgrnrCampo.RowIndex).campo3 = ""

            tgrnrCampo.Refresh(0)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrnrCampo_Leave()
        Try
            supValidaCampo(tgrnrCampo)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Only column 3 is stored. Values other than "S", "N" or empty cancel the edit and keep the
    ''' old flag.
    ''' </summary>
    Public Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        Try

            ' If general validation fails, the method leaves without storing the value and without
            ' setting Cancel.
            If Not supValidaCampo(tgrnrCampo) Then
                Exit Sub
            End If


            Select Case col
                Case 3
                    If Value <> "S" And Value <> "N" And Value <> "" Then
                        supSMsgBox("Informar Sim ou Não", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If
                    glfTabelaCampo(Row).campo3 = Value
            End Select

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public WithEvents tgrnrCampo As ISUGrid

End Class
