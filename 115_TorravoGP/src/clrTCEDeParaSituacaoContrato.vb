' Maintains a table that links each contract situation, shown with its code and description, to a
' TCE situation code, through an editable grid whose third column offers a value list. Leitura
' loads the value list and fills glfArray, and the grid pulls its cells from that array in
' trgVinculo_Fetch. Edits made in trgVinculo_CellValidate change only the array until Grava
' replaces the whole SigfisSituacaoContratoDePara table inside a transaction. Exclui empties that
' table and Limpa discards edits, and both then rebuild the screen by calling Limpa_Form and then
' Leitura.
Imports SULibrary
Imports VBLibrary

Public Class clrTCEDeParaSituacaoContrato
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Grid rows indexed from 1: slot 0 is created by ReDim glfArray(0) and is never filled by
    ''' Leitura, so UBound equals the row count. campo1 holds the situation code, campo2 its
    ''' description and campo3 the linked TCE code, or "" when there is no link.
    ''' </summary>
    Private glfArray() As typQualquer
    ''' <summary>
    ''' Pending-edit flag: CellValidate sets it to -1 when a cell value changes, and a save, delete
    ''' or clear resets it to 0.
    ''' </summary>
    Private glfControleAbandona As Short
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgVinculo As SUControls.ISUGrid

    ''' <summary>
    ''' Deletes every stored link after confirmation, then reloads so column 3 shows blank for every
    ''' row.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try
            If supFMsgBox("Confirma a exclusão ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' Exit Try still runs Finally, so the hourglass cursor is reset even when the user
                ' is not authorised.
                If Not modSULIB.supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then
                    Exit Try
                End If


                Call supBeginTrans()

                ' Without a WHERE clause, this removes every link, not just the one in the
                ' selected row.
                If Not supCreateRecordset("DELETE from SigfisSituacaoContratoDePara", False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    Call supRollback()
                    Exit Try
                End If

                Call supCommitTrans()

                ' Both buttons are disabled because nothing is stored and nothing has been edited;
                ' Leitura then re-enables Grava when contract situations exist.
                sbbButtonBar.Buttons("Exclui").Enabled = False
                sbbButtonBar.Buttons("Grava").Enabled = False
                Call Limpa_Form()
                Call Leitura()
                glfControleAbandona = 0

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Saves by rewriting the table: all links are deleted and then one row is inserted per array
    ''' entry with a non-blank campo3. For example, rows (1, "A"), (2, "") and (3, "B") produce two
    ''' inserts, and code 2 ends with no link.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim rs As DAORecordset

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not modSULIB.supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then
                Exit Try
            End If

            ' The inner Try rolls back and rethrows, so a failed insert leaves the previous links
            ' intact and the outer Catch reports the error.
            Try
                supBeginTrans()

                If Not supCreateRecordset("DELETE FROM SigfisSituacaoContratoDePara", False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    Exit Sub
                End If

                Dim i As Short
                ' Starts at slot 0, which Leitura never fills, so in practice only rows 1 to
                ' UBound can be inserted.
                For i = 0 To VB6ArrayMethods.UBound6(glfArray, 1)
                    If Trim(glfArray(i).campo3) <> "" Then
                        ' campo1 goes into the SQL unquoted as a number, while campo3 is passed
                        ' through supDuplicaAspas and then wrapped in double quotes.
                        If Not supCreateRecordset(String.Format("INSERT INTO SigfisSituacaoContratoDePara (cdSituacaoContratoGP,cdSituacaoContratoTCE)
                                Values ({0}, ""{1}"")", glfArray(i).campo1, supDuplicaAspas(glfArray(i).campo3)),
                                False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            Exit Sub
                        End If

                    End If
                Next i

                supCommitTrans()

            Catch ex As Exception
                supRollback()
                Throw
            End Try


            sbbButtonBar.Buttons("Grava").Enabled = False

            Dim ExcluiHabilitado As Boolean
            ' Exclui stays as it was unless this probe finds at least one stored link; when one
            ' exists, supPermiteExclusao decides whether the button is enabled.
            ExcluiHabilitado = Not supCreateRecordset("SELECT TOP 1 * FROM SigfisSituacaoContratoDePara ", _
                                                           False, glbDataBaseEmpresa, _
                                                           glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, _
                                                           glbPlataforma, rs)
            If Not rs.EOF Then
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False)
            End If

            Call VB6Methods.DoEvents6()

            ' After a save, moves the grid selection up one row unless it is already on the first
            ' row.
            If trgVinculo.RowIndex > 1 Then
                trgVinculo.RowIndex -= 1
            End If

            glfControleAbandona = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not rs Is Nothing Then rs.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Discards unsaved edits by rebuilding the array and the grid from the database. The cursor is
    ''' reset in Finally even though this method never sets it.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            VB6Methods.DoEvents6()

            If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                Call Limpa_Form()
                Call Leitura()
                sbbButtonBar.Buttons("Grava").Enabled = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Runs Leitura before the Exclui and Grava button states are set, because Leitura can enable
    ''' Grava.
    ''' </summary>
    Public Sub Form_Load()

        Try

            Call ajustaPropriedadesPadrao(Me.Form) 'ajusta o fonte de todos os controles de acordo com a propriedade Font.Name

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Makes column 3 a value-list column, which Leitura fills with TCE situations.
            trgVinculo.VListColumn = 3
            trgVinculo.VListStyle = 17

            Call Limpa_Form()
            Call Leitura()

            Call supCentralizaForm(Me.Form)

            Dim rs As DAORecordset, ExcluiHabilitado As Boolean

            ExcluiHabilitado = Not supCreateRecordset("SELECT TOP 1 * FROM SigfisSituacaoContratoDePara ", _
                                                           False, glbDataBaseEmpresa, _
                                                           glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, _
                                                           glbPlataforma, rs)

            If Not rs.EOF Then
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False)
            End If

            ' Overrides the Grava state that Leitura may have set, so the button stays off until a
            ' cell is actually changed.
            sbbButtonBar.Buttons("Grava").Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds both the value list and glfArray from the database. Contract situations with a
    ''' blank description are skipped, so they get no grid row and are never saved.
    ''' </summary>
    Private Sub Leitura()


        Dim rs As DAORecordset, RSDePara As DAORecordset

        Try

            ReDim glfArray(0)
            trgVinculo.Clear()
            trgVinculo.Refresh()

            If Not supCreateRecordset("SELECT * FROM SIGFISSituacaoContratoTCE ORDER BY cdSituacaoContratoTCE", False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rs) Then
                Exit Try
            End If


            ' Value-list entry 1 is an empty choice, so a user can remove a link. TCE situations
            ' fill entries 2 onward, using the code as the data and "code-description" as the
            ' text.
            trgVinculo.VListData(1) = ""
            trgVinculo.VListText(1) = ""

            Dim i As Short = 2
            Do While rs.EOF = False
                trgVinculo.VListData(i) = (rs("cdSituacaoContratoTCE").Value)
                trgVinculo.VListText(i) = (rs("cdSituacaoContratoTCE").Value & "-" & rs("dsSituacaoContratoTCE").Value)

                i = i + 1
                rs.MoveNext()
            Loop
            rs.Close()

            If Not supCreateRecordset("SELECT * FROM SituacaoContrato", False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rs) Then
                Exit Try
            End If
            ' An empty SituacaoContrato table leaves the grid with no rows; otherwise Grava is
            ' enabled according to supPermiteGravacao.
            If rs.EOF Then ' Se a tabela estiver vazia
                Call supSMsgBox("Falta Informação na tabela Tipo de Admissão para efetuar esse cadastramento!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Else

                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False)
            End If

            Do While Not rs.EOF
                If Trim(rs("dsSituacaoContrato").Value) <> "" Then

                    ReDim Preserve glfArray(VB6ArrayMethods.UBound6(glfArray, 1) + 1)

                    glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo1 = rs("cdSituacaoContrato").Value
                    glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo2 = rs("dsSituacaoContrato").Value

                    ' Only the first matching link is used, so if there were several rows for one
                    ' code, the others would not appear.
                    If Not supCreateRecordset(String.Format("SELECT * FROM SigfisSituacaoContratoDePara WHERE cdSituacaoContratoGP = {0}", rs("cdSituacaoContrato").Value),
                        False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, RSDePara) Then
                        glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo3 = ""
                    Else
                        If RSDePara.EOF Then
                            glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo3 = ""
                        Else
                            glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo3 = (RSDePara("cdSituacaoContratoTCE").Value)
                        End If
                    End If

                    RSDePara.Close()

                End If
                rs.MoveNext()
            Loop

            rs.Close()

            ' Because slot 0 is unused, three loaded situations give UBound 3 and a grid of three
            ' rows.
            trgVinculo.Rows = VB6ArrayMethods.UBound6(glfArray, 1)

            ' Keeps the previous row index as text in Tag before the selection is reset to the
            ' first row.
            trgVinculo.Tag = Trim(VB6Methods.Str6(trgVinculo.RowIndex))
            trgVinculo.RowIndex = 1
            trgVinculo.Refresh()

        Finally
            If Not rs Is Nothing Then Call rs.Close()
            If Not RSDePara Is Nothing Then Call RSDePara.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Resets the array to slot 0 only, clears the grid and marks nothing as pending; it does not
    ''' touch the database.
    ''' </summary>
    Private Sub Limpa_Form()

        Try

            ReDim glfArray(0)
            trgVinculo.Clear()

            glfControleAbandona = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    Public Sub trgVinculo_Click()
        Try
            ' Any click moves editing to column 3, the only column the user is meant to change.
            trgVinculo.ColumnIndex = 3

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text on demand from glfArray(Row), which relies on grid row numbers starting
    ''' at 1 to match the array slots.
    ''' </summary>
    Public Sub trgVinculo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVinculo.Fetch

        Try

            Select Case col

                Case 1 '' Codigo da Linha
                    Value = Trim(glfArray(Row).campo1)

                Case 2 '' Descrição da Linha
                    Value = glfArray(Row).campo2

                Case 3
                    Value = glfArray(Row).campo3

            End Select


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgVinculo_Leave()
        Try

            ' When focus moves to the button bar, validation is skipped, so a button such as Limpa
            ' can act without first validating the cell.
            If Me.Form.ActiveControl6 Is sbbButtonBar Then Exit Try

            Call supValidaCampo(trgVinculo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only column 3 edits are recorded. When the value is unchanged, the method exits early, so
    ''' the flag, the Grava button and the grid refresh are left as they were; the Exclui state is
    ''' re-checked against the database in both cases.
    ''' </summary>
    Public Sub trgVinculo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVinculo.CellValidate

        Try

            Select Case col

                Case 3
                    Dim rs As DAORecordset, ExcluiHabilitado As Boolean

                    ExcluiHabilitado = Not supCreateRecordset("SELECT TOP 1 * FROM SigfisSituacaoContratoDePara", _
                                                            False, glbDataBaseEmpresa, _
                                                            glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, _
                                                            glbPlataforma, rs)

                    If Not rs.EOF Then
                        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False)
                    End If

                    If glfArray(Row).campo3 = Value Then
                        Exit Sub
                    End If

                    ' The new value is kept only in memory and reaches the database only when
                    ' Grava rewrites the table.
                    glfArray(Row).campo3 = Value

                    glfControleAbandona = -1

                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False)
            End Select
            trgVinculo.Refresh()

        Catch ex As Exception

            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Passes the form to the base controller, which the Me.Form calls in this class rely on.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
