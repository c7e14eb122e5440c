''' <summary>
''' Maintains the TipoDespesaPlanoSaude table through a form whose masked fields and button bar this
''' controller handles. Leaving the code field loads the matching row, and Grava then inserts or
''' updates it while Exclui deletes it. The shared flag glfInIncluir carries the insert-or-update
''' decision from SubLeitura to Grava and decides whether Exclui is offered. Limpa_Form resets the
''' form and proposes the next free code; it runs on load, after a save or delete, and from Limpa.
''' Both lookups fill global glb* variables before calling supConsultaTabela and read the chosen key
''' back from glbItemSelect.
''' </summary>
Public Class clrTipoDespesaPlanoSaude
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Set to -1 when the typed code has no row, so Grava inserts it; set to 0 when a row was
    ''' loaded, so Grava updates it and Exclui may be enabled. `If glfInIncluir` in Grava treats -1
    ''' as True.
    ''' </summary>
    Private glfInIncluir As Int16

    Public WithEvents mskcdTipoDespesa As SUControls.ISUMask
    Public WithEvents mskdsTipoDespesa As SUControls.ISUMask
    Public WithEvents mskVerbaDespesa As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Proposes the lowest unused code. The first SELECT yields 1 when code 1 is absent and the
    ''' table has rows. The second yields the smallest code whose successor is missing, plus one.
    ''' For codes 2,3,5 the candidates are 1 and 4, and 1 sorts first. For codes 1,2,4 only 3
    ''' remains. Only the first row is read.
    ''' </summary>
    Private Sub Sequencia()
        Dim rs As VBLibrary.DAORecordset

        Try
            If Not supCreateRecordset("SELECT 1 AS UltimoCod FROM TipoDespesaPlanoSaude WHERE NOT EXISTS (SELECT 1 FROM TipoDespesaPlanoSaude WHERE cdTipoDespesa = 1)
                    Union
                        SELECT MIN(cdTipoDespesa)+1 as UltimoCod
                        FROM TipoDespesaPlanoSaude TP1
                        WHERE Not Exists (SELECT 1 FROM TipoDespesaPlanoSaude TP2
                            WHERE (TP1.cdTipoDespesa+1) = TP2.cdTipoDespesa)
                        ORDER BY UltimoCod ASC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then
                Exit Sub
            End If

            ' MIN over no rows returns NULL, so an empty table lands here and gets code 1.
            If Not IsNull(rs!UltimoCod.Value) Then
                mskcdTipoDespesa.Text = rs!UltimoCod.Value
            Else
                mskcdTipoDespesa.Text = "1"
            End If
        Finally
            If (Not rs Is Nothing) Then
                rs.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Both action buttons stay off until a code is accepted again. The code field is re-enabled
    ''' because SubLeitura and the code Leave handler disable it while a record is being edited.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            mskcdTipoDespesa.Clear()
            mskdsTipoDespesa.Clear()
            mskVerbaDespesa.Clear()

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            mskcdTipoDespesa.Enabled = True
            Call Sequencia()
            supVoltaCampo(mskcdTipoDespesa)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the row for the typed code, which Val turns into a number (0 for non-numeric text),
    ''' and records the outcome in glfInIncluir. The key field is locked first so the code cannot
    ''' change while editing.
    ''' </summary>
    Private Sub SubLeitura()
        Dim rs As VBLibrary.DAORecordset
        Try
            mskcdTipoDespesa.Enabled = False

            If Not supCreateRecordset(String.Format("SELECT *
                    FROM TipoDespesaPlanoSaude
                    WHERE cdTipoDespesa = {0}", CLng(Val(mskcdTipoDespesa.Text))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then
                Exit Sub
            End If

            If rs.EOF Then
                glfInIncluir = -1
            Else
                mskdsTipoDespesa.Text = rs!dsTipoDespesa.Value
                mskVerbaDespesa.Text = rs!cdVerbaDespesa.Value

                ' Procuraverba with "" returns the verba description; mskVerbaDespesa_Leave calls
                ' it with "C" to get the category.
                mskVerbaDespesa.Description = Procuraverba(CShort(rs("cdVerbaDespesa").Value), "")
                glfInIncluir = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If (Not rs Is Nothing) Then
                rs.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Clearing the form at load also proposes the first free code through Sequencia.
    ''' </summary>
    Public Sub Form_Load()
        Try

            Call ajustaPropriedadesPadrao(MyBase.Form)
            Call supCentralizaForm(MyBase.Form)

            Call Limpa_Form()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any error while unloading the report form is ignored, so closing this form goes on.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            VBLibrary.VB6Methods.Unload6(PlanoSaudeForms.frmRelatorioPlanoSaude)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The lookup reads its connection from globals: on SQL Server it uses the database name with
    ''' an empty connect string; otherwise it uses the ODBC connect string.
    ''' </summary>
    Public Sub mskcdTipoDespesa_ButtonClick()
        Try
            VBLibrary.VB6Methods.DoEvents6()
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            If glbPlataforma = TipoPlataforma.SQLServer Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Tipo de Despesa"
            glbNomeTabela = "TipoDespesaPlanoSaude"
            glbCampo = "[cdTipoDespesa][dsTipoDespesa]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoDespesa"
            glbSQL = "SELECT cdTipoDespesa, dsTipoDespesa " & "FROM TipoDespesaPlanoSaude " & "ORDER BY dsTipoDespesa"

            supConsultaTabela("", Nothing)

            ' After a pick, TAB moves focus and so fires the code Leave handler, which loads the
            ' record. glbItemSelect is then reset so a later lookup does not reuse the old
            ' selection.
            If glbItemSelect <> "" Then
                mskcdTipoDespesa.Text = glbItemSelect
                SendKeys("{TAB}", False)
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            Else
                supVoltaCampo(mskcdTipoDespesa)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' glfInIncluir is reset to 0 before SubLeitura, which sets it to -1 only when no row matches.
    ''' Grava follows the save permission. Exclui is enabled only for an existing row.
    ''' </summary>
    Public Sub mskcdTipoDespesa_Leave()
        Try

            If Not supValidaCampo(mskcdTipoDespesa) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdTipoDespesa) Then
                Exit Sub
            End If

            glfInIncluir = 0
            mskcdTipoDespesa.Enabled = False

            Call SubLeitura()

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)

            If glfInIncluir = 0 Then
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only the shared validity and required-field checks, with no lookup or state change.
    ''' </summary>
    Public Sub mskdsTipoDespesa_Leave()
        Try
            If Not supValidaCampo(mskdsTipoDespesa) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskdsTipoDespesa) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The lookup lists only category 'D' verbas and always uses the ODBC connect string, whatever
    ''' the platform.
    ''' </summary>
    Public Sub mskVerbaDespesa_ButtonClick()
        Try
            glbTituloConsulta = "Verba"
            glbNomeTabela = "Verba"
            glbCampo = "cdVerba @dsVerba TpCategoria tpReferencia"
            glbNomeColunas = "[Código] [Descrição] [Cat.] [Ref.]"
            glbTamanhoColunas = "9 45 4 4"
            glbRetorno = "cdVerba"
            glbSQL = "SELECT cdVerba,dsVerba,TpCategoria,tpReferencia FROM Verba "
            glbSQL += " WHERE TpCategoria in ('D')"
            glbSQL += " ORDER BY dsVerba"

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskVerbaDespesa.Text = glbItemSelect
                SendKeys("{TAB}", False)
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    'Alterado para quando a tela de consulta de Verba do combobox, verifique a categoria da verba. Se for de desconto deve permitir gravar, caso contrário, não deve permitir.
    Public Sub mskVerbaDespesa_Leave()
        ' Holds the category that Procuraverba returns for the "C" argument.
        Dim strcategoriaverba As String = ""
        Try
            If Not supValidaCampo(mskVerbaDespesa) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskVerbaDespesa) Then
                Exit Sub
            End If

            ' An empty description means no verba matched the code.
            mskVerbaDespesa.Description = Procuraverba(CShort(mskVerbaDespesa.Text), "")
            strcategoriaverba = Procuraverba(CShort(Val(mskVerbaDespesa.Text)), "C")

            ' A typed code passes only if it exists and its category is "D". Otherwise a warning
            ' is shown and focus returns to the field.
            If (mskVerbaDespesa.Description = "") Or Not (strcategoriaverba = "D") Then
                supSMsgBox("A verba informada é inválida para o campo. Somente serão aceitas verbas de categoria Desconto.", 48)
                supVoltaCampo(mskVerbaDespesa)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation first. 36 is the standard question icon with Yes/No buttons, and only
    ''' 6 (Yes) continues. The user's authorization is then checked. Any row in LancamentoDespesa
    ''' that uses this code blocks the delete.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim rs As VBLibrary.DAORecordset
        Try

            If supFMsgBox("Confirma a exclusão?", 36, 0) <> 6 Then
                'Não, volta para o Nome
                supVoltaCampo(mskdsTipoDespesa)
                Exit Sub
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If
            If Not supCreateRecordset(String.Format("SELECT TOP 1 cdTipoDespesa FROM LancamentoDespesa WHERE cdTipoDespesa = {0}", CLng(Val(mskcdTipoDespesa.Text))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then
                supTrataErro(Err, Nothing)
                Exit Sub
            End If
            If Not rs.EOF Then
                supSMsgBox("Não é possível excluir o tipo de despesa selecionado, pois o mesmo já possui lançamentos de despesas cadastrados.", 48)
                supVoltaCampo(mskdsTipoDespesa)
                Exit Sub
            End If

            ' The DELETE runs in its own transaction. Any exception rolls it back and is rethrown
            ' to the outer handler, which reports it.
            Try
                supBeginTrans()
                If Not supCreateRecordset(String.Format("DELETE FROM TipoDespesaPlanoSaude WHERE cdTipoDespesa = {0}", CLng(Val(mskcdTipoDespesa.Text))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma, rs) Then
                    supRollback()
                    Exit Sub
                End If
                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try


            ' The log entry is written only after the commit, labelled EXC with the code.
            If Not supLogAtualizacao(sbbButtonBar.Menu, "EXC TipoDespesaPlanoSaude: cdTipoDespesa =" & mskcdTipoDespesa.Text) Then
                supRollback()
                supTrataErro(Err, Nothing)
                Exit Sub
            End If

            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)

            ' Clearing proposes a new code, and the freed code may come back as the next proposal.
            Call Limpa_Form()
            supVoltaCampo(mskcdTipoDespesa)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If (Not rs Is Nothing) Then
                rs.Close()
            End If
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Requires the user's authorization and both the description and the verba before touching the
    ''' database. A missing verba sends focus back to it.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim rs As VBLibrary.DAORecordset
        Try

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskdsTipoDespesa) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskVerbaDespesa) Then
                Call supVoltaCampo(mskVerbaDespesa)
                Exit Sub
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            Try
                supBeginTrans()
                ' Any nonzero flag (the -1 from SubLeitura) inserts; 0 updates the existing code.
                If glfInIncluir Then
                    ' supDuplicaAspas doubles quotes in the description before it is wrapped in
                    ' double quotes inside the SQL text.
                    If Not supCreateRecordset(String.Format("INSERT INTO TipoDespesaPlanoSaude (
                            cdTipoDespesa,
                            dsTipoDespesa,
                            cdVerbaDespesa)
                        VALUES (
                            {0}
                            ,""{1}""
                            ,{2})", CLng(Val(mskcdTipoDespesa.Text)), supDuplicaAspas(mskdsTipoDespesa.Text), CLng(Val(mskVerbaDespesa.Text))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma, rs) Then
                        supRollback()
                        supTrataErro(Err, Nothing)
                        Exit Sub
                    End If
                Else
                    If Not supCreateRecordset(String.Format("UPDATE TipoDespesaPlanoSaude SET
                            dsTipoDespesa = ""{0}""
                            , cdVerbaDespesa = {1}
                            WHERE cdTipoDespesa = {2}", supDuplicaAspas(mskdsTipoDespesa.Text), CLng(Val(mskVerbaDespesa.Text)), CLng(Val(mskcdTipoDespesa.Text))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma, rs) Then
                        supRollback()
                        supTrataErro(Err, Nothing)
                        Exit Sub
                    End If
                End If

                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try

            ' The flag picks the log label: INC for a new row, ALT for an update.
            If Not supLogAtualizacao(sbbButtonBar.Menu, If(glfInIncluir = -1, "INC", "ALT") & " TipoDespesaPlanoSaude: cdTipoDespesa =" & mskcdTipoDespesa.Text) Then
                supRollback()
                supTrataErro(Err, Nothing)
                Exit Sub
            End If

            ' The form is reset after a save, ready for the next code.
            Call Limpa_Form()

            supVoltaCampo(mskcdTipoDespesa)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If (Not rs Is Nothing) Then
                rs.Close()
            End If
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Shows the hourglass while the form is reset, and the Finally always restores the pointer.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            Call Limpa_Form()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' The form passed in becomes MyBase.Form, which the handlers use for layout, permissions and
    ''' centering.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
