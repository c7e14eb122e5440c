' Drives a SIOPE parameter screen where a check box switches between a folder field, which must
' hold cpODBC.INI, and a grid of verbas with a FUNDEB percentage. Form_Load builds the business
' object and the grid before calling Leitura. Leitura reloads the stored parameter, records
' baseline values, refills the grid from table SIOPE_VERBA_GP and toggles which panel is visible.
' Grid validation sets lofAlterou and rejects duplicate or unregistered verbas. Grava and Exclui
' run their steps inside one transaction, roll back and exit on the first failure, and commit only
' after every step succeeds.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrSIOPEParametro
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Drive letter and full current directory, written only by Seleciona_Arquivo after a
    ''' successful dialog, e.g. "C:" taken from the first two characters of the current directory.
    ''' </summary>
    Dim locDrive As String = ""
    Dim locnmDiretorio As String = ""
    ''' <summary>
    ''' Wrapper around the trgCargo grid; its Dados cursor is what the save loop and the validation
    ''' code read, so its Index must be moved to the row being handled before fields are touched.
    ''' </summary>
    Dim WithEvents glfGrid As SULibrary.clsGridData

    Dim locObjSiopeParametroBLL As clsSIOPEParametroBLL
    ''' <summary>
    ''' Baseline path and check-box state captured by Leitura; Form_QueryUnload compares them with
    ''' the current controls to tell whether anything changed.
    ''' </summary>
    Dim locIniAnt As String = ""
    Dim locINCPAnt As Short
    ''' <summary>
    ''' Set by grid validation whenever a verba id or a FUNDEB percentage is edited, and reset by
    ''' Leitura.
    ''' </summary>
    Dim lofAlterou As Boolean


    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' When the check box is ticked only the folder field is shown; otherwise only the verbas frame
    ''' is shown.
    ''' </summary>
    Private Sub AjustaTamanhoDaTela()
        If chkIN_UTILIZA_CP.Checked Then
            Me.txtNMArquivo.Visible = True
            Me.fraVerbasFundeb.Visible = False
        Else
            Me.txtNMArquivo.Visible = False
            Me.fraVerbasFundeb.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Resets the change baselines first, so a failed read or an empty table leaves them at an
    ''' empty path, 0 and False.
    ''' </summary>
    Private Sub Leitura()
        Me.txtNMArquivo.Clear()

        locIniAnt = ""
        locINCPAnt = 0
        lofAlterou = False

        If Not locObjSiopeParametroBLL.Leitura Then
            SULibrary.modSULIB.supSMsgBox(locObjSiopeParametroBLL.ObtemErro(), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' Buttons depend on write permission only when a parameter record exists. However,
        ' PopularGrid runs afterwards and sets both buttons to enabled, so its setting is the one
        ' that remains.
        If Not locObjSiopeParametroBLL.EOF Then
            Me.chkIN_UTILIZA_CP.Checked = CBool(locObjSiopeParametroBLL.IN_UTILIZA_CP)
            Me.txtNMArquivo.Text = locObjSiopeParametroBLL.DS_CAMINHO_INI_CP

            locIniAnt = Me.txtNMArquivo.Text
            ' CShort of a Boolean gives -1 for True and 0 for False, so the baseline is -1 or 0.
            locINCPAnt = CShort(chkIN_UTILIZA_CP.Checked)

            Me.sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteGravacao(Me.Form, False, False)

        Else
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False
        End If

        PopularGrid()

        AjustaTamanhoDaTela()

    End Sub

    Sub chkIN_UTILIZA_CP_Click()
        AjustaTamanhoDaTela()
    End Sub

    Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            ' Disables saving and deleting only when no grid edit was flagged and both the path
            ' and the check-box value still equal the baselines from Leitura.
            If lofAlterou = False _
               And locIniAnt = Me.txtNMArquivo.Text _
               And locINCPAnt = chkIN_UTILIZA_CP.Value Then
                Me.sbbButtonBar.Buttons("Grava").Enabled = False
                Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            End If
            Exit Sub

        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton

        Try

            ' Aligns the data cursor with the grid row that was clicked, so the selected value is
            ' written to that row.
            glfGrid.Dados.Index = trgCargo.RowIndex

            Select Case ColumnName
                Case "id"
                    ' Opens the verba lookup; a chosen code comes back through the global
                    ' glbItemSelect.
                    modGPLIB.ConsultaTabela("Verba", "")
            End Select

            ' An empty selection means the lookup was closed without a choice, so the cell is left
            ' untouched.
            If SULibrary.modSULIB.glbItemSelect <> "" Then
                glfGrid.PreencheCelulaAtiva(SULibrary.modSULIB.glbItemSelect)

                modRotinas.SendKeys("{TAB}", True)
                ' Clears the global selection so a later lookup does not reuse this value.
                SULibrary.modSULIB.glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            End If
            SULibrary.modSULIB.supVoltaCampo(trgCargo)

            Exit Sub
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub glfGrid_CellValidate(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell

        Dim loStrDsVerba As String = ""

        Try

            Select Case ColumnName
                Case "id"
                    ' A value of "0" skips the duplicate and description checks, and the row is
                    ' only redrawn.
                    If Value <> "0" Then
                        lofAlterou = True
                        glfGrid.Dados.MoveFirst()
                        ' Scans every row for the same id on a different row. For example, with
                        ' rows holding 10 and 20, typing 10 on the second row matches the first
                        ' row and the edit is cancelled.
                        Do While Not glfGrid.Dados.EOF
                            If glfGrid.Dados.FieldByName("id").AsInteger = Value _
                            And glfGrid.Dados.Index <> Row Then
                                glfGrid.Dados.Index = Row
                                SULibrary.modSULIB.supSMsgBox("Verba já informada.", MsgBoxStyle.Exclamation)
                                Cancel = True
                                Exit Sub
                            Else
                                glfGrid.Dados.MoveNext()
                            End If
                        Loop
                        ' The scan moved the cursor, so it is put back on the edited row before
                        ' the fields are written.
                        glfGrid.Dados.Index = Row

                        ' Looks up dsverba in table verba by cdverba; an empty result is treated
                        ' as an unregistered verba.
                        loStrDsVerba = modComum.BuscaDescricao("verba", Value, "cdverba", "dsverba", "")
                        If loStrDsVerba = "" Then
                            SULibrary.modSULIB.supSMsgBox("Verba não cadastrada", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        glfGrid.Dados.FieldByName("id").AsInteger = CInt(Value)
                        glfGrid.Dados.FieldByName("dsverba").AsString = loStrDsVerba

                        glfGrid.AtualizaLinha(Row)
                    End If

                    glfGrid.AtualizaLinha(Row)

                ' Any change to the percentage counts as an edit for the unload check.
                Case "PC_FUNDEB"
                    lofAlterou = True
            End Select

            Exit Sub
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Sub sbbButtonBar_Exclui()

        Try

            If Not SULibrary.modSULIB.supConfirmaExclusao() Then
                Exit Sub
            End If

            ' Deleting the parameter record and clearing SIOPE_VERBA_GP are committed together or
            ' rolled back together.
            SULibrary.modSUSQL.supBeginTrans()

            If Not locObjSiopeParametroBLL.Exclui() Then
                SULibrary.modSULIB.supSMsgBox("Erro na gravação dos parâmetros", MsgBoxStyle.Exclamation)
                SULibrary.modSUSQL.supRollback()
                Exit Sub
            End If

            SULibrary.modSULIB.supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC Caminho do cpODBC.INI = " & locObjSiopeParametroBLL.DS_CAMINHO_INI_CP)

            ' Removes every verba row, not just the visible ones, with a forward-only statement
            ' against the company database.
            If Not SULibrary.modSUSQL.supCreateRecordset("DELETE FROM SIOPE_VERBA_GP", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.RS_FORWARD, SULibrary.modSUSQL.glbPlataforma) Then
                SULibrary.modSULIB.supSMsgBox("Erro na gravação dos parâmetros", MsgBoxStyle.Exclamation)
                SULibrary.modSUSQL.supRollback()
                Exit Sub
            End If

            SULibrary.modSULIB.supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC SIOPE-Verba")

            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False

            SULibrary.modSUSQL.supCommitTrans()

            SULibrary.modSULIB.supSMsgBox("Exclusão efetuada com sucesso.", MsgBoxStyle.Information)
            ' The form is cleared only after the commit and the success message.
            SULibrary.modSULIB.supLimpaForm(Me.Form)

            Exit Sub
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Sub sbbButtonBar_Limpa()
        Try
            Me.txtNMArquivo.Clear()
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            ' Leitura reloads the stored values and the grid after the path has been cleared.
            Leitura()
            Exit Sub
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Sub sbbButtonBar_Grava()

        ' Errors jump to Trata_Erro, where supVerificaErro chooses between retrying the failing
        ' statement and clearing the form.
        On Error GoTo Trata_Erro

        Dim locStrSql As String = ""

        ' The folder is required only when the check box is on. It must hold a file named
        ' cpODBC.INI, looked up as the folder text plus "\cpODBC.INI".
        If Me.chkIN_UTILIZA_CP.Value > 0 Then
            If Not SULibrary.modSULIB.supCampoPreenchido(txtNMArquivo) Then Exit Sub
            If VBLibrary.VB6Methods.Dir6(txtNMArquivo.Text & "\cpODBC.INI", FileAttribute.Normal) = "" Then
                SULibrary.modSULIB.supSMsgBox("Arquivo cpODBC.INI não foi encontrado na pasta " & Me.txtNMArquivo.Text, MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        If Not SULibrary.modSULIB.supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        SULibrary.modSUSQL.supBeginTrans()

        ' With the check box off, the parameter record is deleted instead of saved, but the grid
        ' rows below are still rewritten.
        If Me.chkIN_UTILIZA_CP.Checked = False Then
            If Not locObjSiopeParametroBLL.Exclui() Then
                SULibrary.modSULIB.supSMsgBox("Erro na gravação dos parâmetros", MsgBoxStyle.Exclamation)
                SULibrary.modSUSQL.supRollback()
                Exit Sub
            End If
            If Not SULibrary.modSULIB.supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC Caminho do cpODBC.INI = " & locObjSiopeParametroBLL.DS_CAMINHO_INI_CP) Then
            End If
        Else
            locObjSiopeParametroBLL.DS_CAMINHO_INI_CP = Me.txtNMArquivo.Text
            ' Stores -1 when the box is ticked, as CShort(True) is -1.
            locObjSiopeParametroBLL.IN_UTILIZA_CP = CShort(chkIN_UTILIZA_CP.Checked)
            If Not locObjSiopeParametroBLL.Grava() Then
                SULibrary.modSULIB.supSMsgBox(locObjSiopeParametroBLL.ObtemErro(), MsgBoxStyle.Exclamation)
                SULibrary.modSUSQL.supRollback()
                Exit Sub
            End If
            SULibrary.modSULIB.supLogAtualizacao(Me.sbbButtonBar.Menu, "ALT Caminho do cpODBC.INI = " & txtNMArquivo.Text)
        End If


        ' Puts the cursor on the first grid row before the delete-and-insert pass.
        glfGrid.Dados.MoveFirst()

        ' The table is fully replaced: every row is deleted, then each grid row is inserted again
        ' inside the same transaction.
        locStrSql = "DELETE FROM SIOPE_VERBA_GP"
        If Not SULibrary.modSUSQL.supCreateRecordset((locStrSql), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.RS_FORWARD, SULibrary.modSUSQL.glbPlataforma) Then
            SULibrary.modSULIB.supSMsgBox("Ocorreu erro ao gravar os parâmetros", MsgBoxStyle.Exclamation)
            SULibrary.modSUSQL.supRollback()
            Exit Sub
        End If

        Do While Not glfGrid.Dados.EOF

            ' Rows with an id of 0 or less are skipped, which includes the blank entry row that
            ' PopularGrid appends.
            If Me.glfGrid.Dados.Fields("ID").AsInteger > 0 Then
                ' Builds a literal insert from the two integer fields. For example, id 15 with
                ' percentage 70 gives INSERT INTO SIOPE_VERBA_GP (ID,PC_FUNDEB) VALUES (15,70).
                locStrSql = "INSERT INTO SIOPE_VERBA_GP (ID,PC_FUNDEB) VALUES ("
                locStrSql = locStrSql & Me.glfGrid.Dados.Fields("ID").AsInteger & ","
                locStrSql = locStrSql & Me.glfGrid.Dados.Fields("PC_FUNDEB").AsInteger
                locStrSql = locStrSql & ")"
                If Not SULibrary.modSUSQL.supCreateRecordset((locStrSql), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.RS_FORWARD, SULibrary.modSUSQL.glbPlataforma) Then
                    SULibrary.modSULIB.supSMsgBox("Ocorreu erro ao gravar os parâmetros", MsgBoxStyle.Exclamation)
                    SULibrary.modSUSQL.supRollback()
                    Exit Sub
                End If
            End If

            glfGrid.Dados.MoveNext()
        Loop


        SULibrary.modSUSQL.supCommitTrans()

        SULibrary.modSULIB.supSMsgBox("Gravação efetuada com sucesso.", MsgBoxStyle.Information)
        SULibrary.modSULIB.supLimpaForm(Me.Form)

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:
        Select Case SULibrary.modSULIB.supVerificaErro(Err())
            Case 1
                ' Resume runs the statement that raised the error again.
                Resume
            Case 2
                SULibrary.modSULIB.supLimpaForm(Me.Form)
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub


    Public Sub Form_Load()
        Try
            ' The business object must exist before Leitura, and InicializaGrid must run before
            ' PopularGrid because PopularGrid fills glfGrid.Dados.
            locObjSiopeParametroBLL = New clsSIOPEParametroBLL
            SULibrary.modSULIB.supTornaLabelTransparente(Me.Form)
            modGPLIB.ajustaPropriedadesPadrao(Me.Form)
            InicializaGrid()
            PopularGrid()
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Leitura()
            Exit Sub
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub


    Private Sub InicializaGrid()
        Me.trgCargo.Clear()
        glfGrid = New clsGridData
        ' Editable grid that allows inserting and deleting rows, and drops an empty row when the
        ' user leaves it.
        glfGrid.ExcluirLinhaVaziaAoSair = True
        glfGrid.Editavel = True
        glfGrid.PermiteInserirRegistros = True
        glfGrid.PermiteExcluirRegistros = True
        glfGrid.Grid = trgCargo

        glfGrid.AdicionaColuna("id", enuGridColumnType.gdtCdESC, "Verba")
        With glfGrid.ColunaPorNome("id")
            .ExibirBotaoConsulta = True
            .Obrigatorio = True
            .Tamanho = 8
            .AlinhamentoTitulo = SUControls.SUGridAlignment.suGridAlignCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.suGridAlignCenter
            .Editavel = True
            ' The id accepts up to five digits.
            .Mascara = "#####"
        End With

        glfGrid.AdicionaColuna("dsVerba", enuGridColumnType.gdtTexto, "Descrição")
        With glfGrid.ColunaPorNome("dsVerba")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 50
            .AlinhamentoTitulo = SUControls.SUGridAlignment.suGridAlignLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.suGridAlignLeft
        End With

        glfGrid.AdicionaColuna("PC_FUNDEB", enuGridColumnType.gdtLista, "% FUNDEB")
        With glfGrid.ColunaPorNome("PC_FUNDEB")
            .Editavel = True
            .Visivel = True
            .Tamanho = 15
            .ExibirBotaoConsulta = False
            .Obrigatorio = True
            .AlinhamentoTitulo = SUControls.SUGridAlignment.suGridAlignLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.suGridAlignLeft
        End With

        ' Percentage choices stored as integers: -1 shows as a blank, 30 and 70 as themselves, and
        ' 99 as "Recursos Próprios".
        With glfGrid.ColunaPorNome("PC_FUNDEB")
            .AdicionaItemCombo("-1", " ")
            .AdicionaItemCombo(30, "30")
            .AdicionaItemCombo(70, "70")
            .AdicionaItemCombo(99, "Recursos Próprios")
        End With

        ' Builds the grid from the column definitions, then refreshes it.
        glfGrid.MontaGrid()
        glfGrid.Atualiza()
    End Sub

    Private Sub PopularGrid()
        Dim loStrSql As String = "SELECT * "
        Dim objSiopeVerbaGp As New SULibrary.clsContainer

        ' Clears existing rows so that repeated calls, from Form_Load and from Leitura, do not
        ' duplicate data.
        glfGrid.Dados.DeleteAll()
        glfGrid.Atualiza()

        loStrSql = loStrSql & " FROM SIOPE_VERBA_GP"

        ' Reads every row of SIOPE_VERBA_GP. The result of the load is not checked, so the loop
        ' below simply finds no rows if nothing was loaded.
        If Not objSiopeVerbaGp.LoadFromSQL(loStrSql, modComum.glbDatabaseEmpresaODBC, 0, False) Then
        End If
        Do While Not objSiopeVerbaGp.EOF
            glfGrid.Dados.Insert()
            glfGrid.Dados.Fields("id").AsInteger = objSiopeVerbaGp.Fields("id").AsInteger
            ' The description is not stored in the table; it is looked up again in table verba for
            ' each id.
            glfGrid.Dados.Fields("dsverba").AsString = modComum.BuscaDescricao("verba", CStr(objSiopeVerbaGp.Fields("id").AsInteger), "cdverba", "dsverba", "")
            glfGrid.Dados.Fields("PC_FUNDEB").AsInteger = objSiopeVerbaGp.Fields("PC_FUNDEB").AsInteger
            objSiopeVerbaGp.MoveNext()
        Loop
        objSiopeVerbaGp = Nothing

        ' Appends one blank row for new entries after the loaded rows.
        glfGrid.Dados.Insert()
        glfGrid.Atualiza()
        ' Selects the first row and aligns the data cursor with it when the grid has rows.
        If Me.trgCargo.Rows > 0 Then
            Me.trgCargo.RowIndex = 1
            glfGrid.Dados.Index = trgCargo.RowIndex
        End If

        Me.sbbButtonBar.Buttons("Grava").Enabled = True
        Me.sbbButtonBar.Buttons("Exclui").Enabled = True
    End Sub

    Sub Form_Unload(ByRef Cancel As Short)
        Try

            ' Releases the business object; errors during unload are ignored.
            Me.locObjSiopeParametroBLL = Nothing

            Exit Sub
        Catch
        End Try
    End Sub

    Sub trgCargo_FetchToolTip(ByVal Row As Integer,
                              ByVal Col As Short,
                              ByVal ColumnText As String,
                              ByRef Value As String)

        Try

            ' Only column index 4 gets a tooltip, and the tooltip is the cell's own text.
            If Col = 4 Then
                Value = ColumnText
            End If

        Catch
            modRotinas.supTrataErro(Err(), Nothing)
        End Try

    End Sub


    Sub trgCargo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Try

            ' Keeps the data cursor on the row being validated, so field reads and writes affect
            ' that row.
            glfGrid.Dados.Index = Row

        Catch
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Sub txtNMArquivo_ButtonClick()

        Try
            VBLibrary.VB6Methods.DoEvents6()
            ' Restricts the file list to cpODBC.INI and shows the chooser modally (1 is the modal
            ' style).
            frmCaminhoArquivo.filArquivo.Pattern = "cpODBC.INI"
            frmCaminhoArquivo.Show(1, Nothing)
            ' Takes the chosen directory, not the file name, which matches how Grava appends
            ' "\cpODBC.INI" to this text.
            txtNMArquivo.Text = frmCaminhoArquivo.dirDiretorio.Path
            frmCaminhoArquivo.filArquivo.Visible = True
            frmCaminhoArquivo.lblArquivo.Visible = True
            VBLibrary.VB6Methods.Unload6(frmCaminhoArquivo)
            Exit Sub

        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns -1 on success and 0 when the dialog fails, is cancelled, returns no file name or,
    ''' for an action above 1, names a file that does not exist.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags, ByVal pDefaultExt, ByVal pFilename, ByVal pDialogTitle, ByVal pFilterIndex, ByVal pFilter, ByVal pAction) As Short


        Seleciona_Arquivo = -1

        On Error Resume Next
        ' With CancelError on, cancelling raises an error; On Error Resume Next turns that error
        ' into a non-zero Err.Number, checked below.
        Me.cmd.CancelError = True
        Me.cmd.Flags = pFlags
        Me.cmd.DefaultExt = pDefaultExt
        Me.cmd.FileName = pFilename
        Me.cmd.DialogTitle = pDialogTitle
        Me.cmd.FilterIndex = pFilterIndex
        Me.cmd.Filter = pFilter
        ' Opens in the database folder under a subfolder named after the company code padded to
        ' four digits, e.g. code 7 gives "0007".
        Me.cmd.InitDir = SULibrary.modSULIB.glbPathDatabase & "\" & VBLibrary.VB6Methods.Format6(modComum.glbCdEmpresa, "0000", 0, 0)
        Me.cmd.Action = pAction
        If Err.Number <> 0 Then
            Return 0
        End If
        If Me.cmd.FileName = "" Then
            Return 0
        End If
        On Error Resume Next
        If pAction > 1 Then
            If VBLibrary.VB6Methods.Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                Return 0
            End If
        End If

        ' Records the current drive and directory as they stand after the dialog closes.
        locDrive = Left(VBLibrary.VB6VariantMethods.CurDir6(""), 2)
        locnmDiretorio = VBLibrary.VB6VariantMethods.CurDir6("")

    End Function

    Sub txtNMArquivo_Leave()
        Try
            ' Runs the library's standard validation when the folder field loses focus.
            SULibrary.modSULIB.supValidaCampo(Me.txtNMArquivo)
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Screen controls whose events are handled by the routines above; they are reached through Me
    ''' in every routine.
    ''' </summary>
    Public WithEvents chkIN_UTILIZA_CP As SUControls.ISUCheckBox
    Public WithEvents txtNMArquivo As SUControls.ISUMask
    Public WithEvents fraVerbasFundeb As SUControls.ISUFrame
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgCargo As SUControls.ISUGrid
    Public WithEvents cmd As SUControls.SUCommonDialog
End Class
