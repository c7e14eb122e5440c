' Handles the events of two editable grids of pay item codes, each backed by its own row array
' (locVerbasBaseIRRF and locVerbasBaseTerceiros), and controls when the picTabs tabs may change.
' Routine grid events go to shared supTG routines, while cell validation checks each typed code
' for duplicates in the array and then looks it up in the Verba table with glbSQL and the snpWk
' recordset. Only codes of category P, D, F or V are accepted. A looked-up description is written
' into the same row. The Terceiros grid draws its cells from its array in Fetch and can open a
' lookup screen configured through glb variables. Tab switches started in code pass a Tag marker
' from zzzTrocaTab to zzzValidaTab, while other switches pass only when picTabs itself has focus.
Imports VBLibrary
Imports SULibrary

Partial Class frmMANADVerbasBase
    Inherits frmBase

    'Array com dados da grid

    'Required by the Windows Form Designer

    Private Sub trgVerbasBaseIRRF_KeyPress(ByRef KeyAscii As Short) Handles trgVerbasBaseIRRF.KeyPress
        ' Every handler here wraps its work in Try and passes any exception to supTrataErro with
        ' the Err object, so errors are reported there instead of escaping the grid event.
        Try
            'trata teclas comuns
            Call supTGKeyPress(trgVerbasBaseIRRF, KeyAscii)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgVerbasBaseIRRF_Leave() Handles trgVerbasBaseIRRF.Leave
        ' A result of 1 from supTGLostFocus is the signal to pull focus back into the grid; any
        ' other result lets focus leave.
        Try
            'se não houver linhas, não fazer nada
            If supTGLostFocus(trgVerbasBaseIRRF) = 1 Then
                supVoltaCampo(trgVerbasBaseIRRF)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgVerbasBaseIRRF_RowChange() Handles trgVerbasBaseIRRF.RowChange
        Try
            'trata troca de linha
            supTGRowChange(trgVerbasBaseIRRF)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Checks an edited IRRF cell before it is kept: column 1 holds the pay item code, column 2 its
    ''' description and column 3 an operation sign. Setting Cancel to True keeps the user in the
    ''' cell.
    ''' </summary>
    Private Sub trgVerbasBaseIRRF_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbasBaseIRRF.CellValidate
        Try
            Dim i As Short

            ' When supValidaCampo returns False the handler exits without touching the array or
            ' Cancel.
            If supValidaCampo(trgVerbasBaseIRRF) = False Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    ' A blank code on any row below the array's upper bound is accepted and
                    ' nothing is stored. On the last row it falls through and the blank is stored
                    ' in campo1. Example: with an upper bound of 5, clearing row 3 exits here,
                    ' while clearing row 5 reaches the assignment below.
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(locVerbasBaseIRRF, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    Else
                        'verifica se a verba já foi inserida em outra linha
                        For i = 1 To VB6ArrayMethods.UBound6(locVerbasBaseIRRF, 1)
                            ' The comparison goes through Val, so "012" in one row and "12" in
                            ' another count as the same code. The row being edited is skipped, so
                            ' re-entering its own code passes.
                            If Val(locVerbasBaseIRRF(i).campo1) = Val(Value) And Not i = Row Then
                                Call supSMsgBox("Verba já informada!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Next i
                        ' The query returns the code only when its TpCategoria is P, D, F or V, so
                        ' codes of other categories are rejected the same way as unregistered
                        ' ones.
                        glbSQL = "SELECT CdVerba, DsAbreviada, DsVerba, TpCategoria FROM Verba"
                        glbSQL = glbSQL & " WHERE "
                        glbSQL = glbSQL & " cdVerba = " & Val(Value)
                        glbSQL = glbSQL & " And "
                        glbSQL = glbSQL & " ("
                        glbSQL = glbSQL & " TpCategoria =" & Chr(34) & supDuplicaAspas("P") & Chr(34)
                        glbSQL = glbSQL & " Or TpCategoria =" & Chr(34) & supDuplicaAspas("D") & Chr(34)
                        glbSQL = glbSQL & " Or TpCategoria =" & Chr(34) & supDuplicaAspas("F") & Chr(34)
                        glbSQL = glbSQL & " Or TpCategoria =" & Chr(34) & supDuplicaAspas("V") & Chr(34)
                        glbSQL = glbSQL & " )"
                        glbSQL = glbSQL & " Order By CdVerba"
                        ' If the recordset cannot be created the handler exits without setting
                        ' Cancel, and campo1 keeps its previous value.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.PermiteLeitura, glbPlataforma, snpWk) Then
                            Exit Sub
                        End If

                        ' The description comes from Procuraverba only when the query found a row.
                        ' An empty result from either branch leads to the rejection below.
                        If snpWk.EOF = False Then
                            locVerbasBaseIRRF(Row).campo2 = Procuraverba(Val(Value), " ")
                        Else
                            locVerbasBaseIRRF(Row).campo2 = ""
                        End If

                        If locVerbasBaseIRRF(Row).campo2 = "" Then
                            Call supSMsgBox("Verba não cadastrada ou não permitida!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                        'mostra na grid a verba
                        trgVerbasBaseIRRF.Refresh(0)
                    End If

                    ' Reached for accepted codes and for a blank on the last row. The code is
                    ' stored as typed, not as its Val.
                    locVerbasBaseIRRF(Row).campo1 = Value

                Case 2
                    locVerbasBaseIRRF(Row).campo2 = Value
                Case 3
                    ' The blank rule is the same as for column 1, except that a blank on the last
                    ' row falls into the sign check below and is rejected as an invalid operation.
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(locVerbasBaseIRRF, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If
                    ' Only the exact strings "-" and "+" are accepted as the operation.
                    If Value <> "-" And Value <> "+" Then
                        Call supSMsgBox("Operação inválida!", 48)
                        Cancel = True
                    Else
                        locVerbasBaseIRRF(Row).campo3 = Value
                        trgVerbasBaseIRRF.Refresh(0)
                    End If
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgVerbasBaseTerceiros_CellChange() Handles trgVerbasBaseTerceiros.CellChange
        Try
            'trata alteração de célula
            supTGCellChange(trgVerbasBaseTerceiros)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgVerbasBaseTerceiros_Click() Handles trgVerbasBaseTerceiros.Click
        Try
            ' A click that lands on column 2 moves the current column to column 1.
            If trgVerbasBaseTerceiros.ColumnIndex = 2 Then
                trgVerbasBaseTerceiros.ColumnIndex = 1
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgVerbasBaseTerceiros_ButtonClick() Handles trgVerbasBaseTerceiros.ButtonClick
        Try
            ' The hourglass pointer is shown during the lookup and set back to default at the end
            ' of the handler.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'monta a tela de consulta apropriada para a coluna selecionada
            glbTituloConsulta = "Verba"
            ' These glb values set up the lookup screen that supConsultaTabela opens: the table,
            ' the field list, the column widths and headers, and in glbRetorno the field whose
            ' value is returned.
            glbNomeTabela = "Verba" 'Nome da tabela para pesquisar
            glbCampo = "[CdVerba][DsAbreviada][DsVerba] [TpCategoria]" 'Campos da tabela
            glbTamanhoColunas = "7 30 50 5" 'Tamanho das colunas de consulta
            glbNomeColunas = "[Código] [Desc. abreviada] [Descrição] [Categoria]" 'Nome de cada coluna de consulta
            glbRetorno = "CdVerba"

            ' Uses the same category filter as cell validation but with no code condition, so the
            ' list shows every P, D, F and V pay item ordered by code.
            glbSQL = "SELECT CdVerba, DsAbreviada, DsVerba, TpCategoria FROM Verba"

            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & " ("
            glbSQL = glbSQL & " TpCategoria =" & Chr(34) & supDuplicaAspas("P") & Chr(34)
            glbSQL = glbSQL & " Or TpCategoria =" & Chr(34) & supDuplicaAspas("D") & Chr(34)
            glbSQL = glbSQL & " Or TpCategoria =" & Chr(34) & supDuplicaAspas("F") & Chr(34)
            glbSQL = glbSQL & " Or TpCategoria =" & Chr(34) & supDuplicaAspas("V") & Chr(34)
            glbSQL = glbSQL & " )"
            glbSQL = glbSQL & " Order By CdVerba"


            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            Call supConsultaTabela("", Nothing)

            ' A non-empty glbItemSelect after the lookup means an item was picked. It is written
            ' into the grid and a TAB is sent to move off the cell. glbItemSelect is then reset to
            ' Null so the next lookup starts empty.
            If glbItemSelect <> "" Then
                supTGItemSelect(trgVerbasBaseTerceiros)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgVerbasBaseTerceiros_RowDelete(ByVal Row As Integer) Handles trgVerbasBaseTerceiros.RowDelete
    End Sub
    ''' <summary>
    ''' Supplies cell text from locVerbasBaseTerceiros by row. Column 1 is trimmed, while columns 2
    ''' and 3 are returned as stored.
    ''' </summary>
    Private Sub trgVerbasBaseTerceiros_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVerbasBaseTerceiros.Fetch
        Try
            'recupera valor de célula
            Select Case col
                Case 1
                    Value = Trim(locVerbasBaseTerceiros(Row).campo1)
                Case 2
                    Value = locVerbasBaseTerceiros(Row).campo2
                Case 3
                    Value = locVerbasBaseTerceiros(Row).campo3
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgVerbasBaseTerceiros_Enter() Handles trgVerbasBaseTerceiros.Enter
        Try
            'trata entrada no controle
            supTGGotFocus(trgVerbasBaseTerceiros)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgVerbasBaseTerceiros_RowInsert(ByVal Row As Integer) Handles trgVerbasBaseTerceiros.RowInsert
    End Sub
    ''' <summary>
    ''' The number returned by supTGKeyDown picks the action: 800 moves focus to the Limpa button
    ''' and 900 to the button bar. 1200 opens the same lookup as the grid button, and 1000 and 1100
    ''' do nothing here.
    ''' </summary>
    Private Sub trgVerbasBaseTerceiros_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgVerbasBaseTerceiros.KeyDown
        Try
            'trata teclas especiais
            Select Case supTGKeyDown(trgVerbasBaseIRRF, KeyCode, Shift)
                Case 800
                    Call supVoltaCampo(Me.sbbButtonBar.Buttons.Item("Limpa"))
                Case 900
                    Call supVoltaCampo(Me.sbbButtonBar)
                Case 1200
                    Call trgVerbasBaseTerceiros_ButtonClick()
                Case 1000
                Case 1100
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgVerbasBaseTerceiros_keyPress(ByRef KeyAscii As Short) Handles trgVerbasBaseTerceiros.KeyPress
        Try
            'trata teclas comuns
            Call supTGKeyPress(trgVerbasBaseTerceiros, KeyAscii)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgVerbasBaseTerceiros_Leave() Handles trgVerbasBaseTerceiros.Leave
        Try
            'se não houver linhas, não fazer nada
            If supTGLostFocus(trgVerbasBaseTerceiros) = 1 Then
                supVoltaCampo(trgVerbasBaseTerceiros)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgVerbasBaseTerceiros_RowChange() Handles trgVerbasBaseTerceiros.RowChange
        Try
            'trata troca de linha
            supTGRowChange(trgVerbasBaseTerceiros)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the IRRF grid, column 2 holds the code here and campo3 receives the description.
    ''' Other columns pass with no check and nothing stored.
    ''' </summary>
    Private Sub trgVerbasBaseTerceiros_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbasBaseTerceiros.CellValidate
        Try
            Dim i As Short

            If supValidaCampo(trgVerbasBaseTerceiros) = False Then
                Exit Sub
            End If

            Select Case col
                Case 2
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(locVerbasBaseTerceiros, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    Else
                        'verifica se a verba já foi inserida em outra linha
                        For i = 1 To VB6ArrayMethods.UBound6(locVerbasBaseTerceiros, 1)
                            ' This is the same Val-based duplicate check as in the IRRF grid, run
                            ' over campo2 of locVerbasBaseTerceiros and skipping the edited row.
                            If Val(locVerbasBaseTerceiros(i).campo2) = Val(Value) And Not i = Row Then
                                Call supSMsgBox("Verba já informada!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Next i
                        ' The code is stored as its Val before the table lookup, so it is already
                        ' in campo2 even when the lookup then rejects it or the recordset cannot
                        ' be created.
                        locVerbasBaseTerceiros(Row).campo2 = Val(Value)
                        glbSQL = "SELECT CdVerba, DsAbreviada, DsVerba, TpCategoria FROM Verba"
                        glbSQL = glbSQL & " WHERE "
                        glbSQL = glbSQL & " cdVerba = " & Val(Value)
                        glbSQL = glbSQL & " And "
                        glbSQL = glbSQL & " ("
                        glbSQL = glbSQL & " TpCategoria =" & Chr(34) & supDuplicaAspas("P") & Chr(34)
                        glbSQL = glbSQL & " Or TpCategoria =" & Chr(34) & supDuplicaAspas("D") & Chr(34)
                        glbSQL = glbSQL & " Or TpCategoria =" & Chr(34) & supDuplicaAspas("F") & Chr(34)
                        glbSQL = glbSQL & " Or TpCategoria =" & Chr(34) & supDuplicaAspas("V") & Chr(34)
                        glbSQL = glbSQL & " )"
                        glbSQL = glbSQL & " Order By CdVerba"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.PermiteLeitura, glbPlataforma, snpWk) Then
                            Exit Sub
                        End If
                        If snpWk.EOF = False Then
                            locVerbasBaseTerceiros(Row).campo3 = Procuraverba(Val(Value), " ")
                        Else
                            locVerbasBaseTerceiros(Row).campo3 = ""
                        End If

                        ' An empty campo3 means the code is absent from Verba, belongs to a
                        ' category other than P, D, F or V, or got an empty result from
                        ' Procuraverba. In each case the user is kept in the cell.
                        If locVerbasBaseTerceiros(Row).campo3 = "" Then
                            Call supSMsgBox("Verba não cadastrada ou não permitida!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                        'mostra na grid a verba
                        trgVerbasBaseTerceiros.Refresh(0)
                    End If
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' picTabs raises Changing before switching tabs, and setting Cancel to True keeps the current
    ''' tab.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Try
            'se o registro não passar na validação, cancelar a troca de tab
            If zzzValidaTab(Me, Me.picTabs) = False Then
                Cancel = True
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Switches tabs from code. The "#TROCA#" Tag is set before Tab is assigned, so the Changing
    ''' event this raises finds a marker in zzzValidaTab and lets the switch through. Nothing
    ''' happens when parIndice is already the current tab.
    ''' </summary>
    Private Sub zzzTrocaTab(ByVal parTab As SUControls.SUTab, ByVal parIndice As Short)
        'Se o SSTab foi triggered interno, pondo um campo para validar
        If parTab.Tab <> parIndice Then
            'Retirando campo para validação
            parTab.Tag = "#TROCA#"

            'Fazer a troca de tab
            parTab.Tab = parIndice
        End If
    End Sub
    ''' <summary>
    ''' Allows a change when parTab has any non-empty Tag, which it clears so the marker serves only
    ''' one change, or when picTabs is the form's active control. In any other case it returns False
    ''' and the change is cancelled.
    ''' </summary>
    Private Function zzzValidaTab(ByVal parForm As VB6Form, ByVal parTab As SUControls.SUTab) As Boolean
        ' Pending events are processed before the Tag and the active control are read.
        VB6Methods.DoEvents6()
        If parTab.Tag <> "" Then
            'Colocando campo para validação
            parTab.Tag = ""
        Else
            '... e o botão clicado não for o picTabs
            If parForm.ActiveControl6 IsNot picTabs Then
                zzzValidaTab = False
                Exit Function
            End If
        End If

        zzzValidaTab = True
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is disposed only when disposing is True. The Finally block makes sure the
            ' base Dispose still runs if that call throws.
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
