' Controller for a screen that edits the margin-real parameters: one category "F" verba typed in a
' mask field, a discount option picked from a combo, and a grid of category "D" verbas. Form_Load
' sets up the screen: TornaMonoUsuario may switch it to read-only "(Consulta)" mode,
' InicializaGrade builds the grid, and the business object is created before CarregaDados loads
' the values and snapshots them. Grava and Exclui copy the screen into clsParametroMargemRealBLL
' inside a transaction and then call DeletaCalculo with both current and snapshot values.
' AlterouAlgumaInformacaoNaTela compares the screen against that snapshot and the glfAlterou flag.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports System.Windows.Forms
Public Class clrParametroMargemReal
    Inherits SUControlador

    ''' <summary>
    ''' Passed to Verifica_Seguranca_Calculo in TornaMonoUsuario; nothing in this class fills it.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona

    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskcdVerbaMarReal As ISUMask
    Public WithEvents Label10 As ISULabel
    Public WithEvents cboOpcDesc As ISUComboBox
    Public WithEvents trgGrade As ISUGrid
    ''' <summary>
    ''' Wraps trgGrade; its Dados container holds the grid rows, and its AntesExcluirExt,
    ''' ClickButton and ValidateCell events are handled below.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' Created in Form_Load before CarregaDados. It holds the loaded parameters and receives the
    ''' screen values just before Grava or Exclui.
    ''' </summary>
    Private glfObjParMargemRealBLL As clsParametroMargemRealBLL

    ''' <summary>
    ''' Snapshot fields are set at the end of CarregaDados. They are compared in
    ''' AlterouAlgumaInformacaoNaTela and passed as the previous values to DeletaCalculo.
    ''' </summary>
    Private locVerbaMargemRealAnterior As Int16
    Private locOpcaoAnterior As Int16
    Private locContainerAnteriorValor As clsContainer
    ''' <summary>
    ''' Set by any grid key event or by deleting a saved row, and reset at the end of CarregaDados.
    ''' </summary>
    Private glfAlterou As Boolean

    ''' <summary>
    ''' Lazily created so MoveFirst and Count never hit Nothing, even if used before CarregaDados
    ''' assigns the snapshot.
    ''' </summary>
    Private Property locContainerAnterior As clsContainer
        Get
            If locContainerAnteriorValor Is Nothing Then
                locContainerAnteriorValor = New clsContainer
            End If
            Return locContainerAnteriorValor
        End Get
        Set(value As clsContainer)
            locContainerAnteriorValor = value
        End Set
    End Property


    ''' <summary>
    ''' Runs from CarregaDados, so it recomputes the buttons after every load and overrides what
    ''' TornaMonoUsuario set.
    ''' </summary>
    Private Sub HabilitaBotoes()
        'Valida permissão por grupo
        If InStr(Form.Text, "Consulta") > 0 Then
            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = False
        Else
            ' CarregaDados appends a row with Dados.Insert after loading, so a count of one leaves
            ' only that appended row to delete.
            If glfGrid.Dados.Count = 1 Then
                sbbButtonBar.Buttons("Exclui").Enabled = False
            Else
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Form, False)
            End If
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False)
        End If
        ' A nonzero result hides both buttons, whatever the Enabled logic above decided.
        If VerificaCalculoFechado(0, 9) <> 0 Then
            sbbButtonBar.Buttons("Grava").Visible = False
            sbbButtonBar.Buttons("Exclui").Visible = False
        End If
    End Sub

    ''' <summary>
    ''' A nonzero SegurancaVerbaCreate result goes straight to read-only mode. Otherwise read-only
    ''' mode applies only when Verifica_Seguranca_Calculo returns a non-empty string. Read-only mode
    ''' appends " (Consulta)" to the title, and later code tests the title with InStr to detect that
    ''' mode.
    ''' </summary>
    Private Sub TornaMonoUsuario()
        If SegurancaVerbaCreate() = 0 Then
            'verifica se o form deve ser apresentado como consulta
            If Verifica_Seguranca_Calculo(dadosSelecaoFuncionario) <> "" Then
                Form.Text = Form.Text & " (Consulta)"
                mskcdVerbaMarReal.Enabled = False
                Label10.Enabled = False
                cboOpcDesc.Enabled = False
                trgGrade.Enabled = False
                If supAmbienteDesktop() Then
                    ' CObj late binding reaches the colour properties, and they are touched only
                    ' when supAmbienteDesktop is true.
                    CObj(mskcdVerbaMarReal).ForeColor = Color.Blue
                    CObj(mskcdVerbaMarReal).BackColor = VB6Support.FromOleColor6(&H80FFFF)
                End If
                supSMsgBox("Existe um Processo de Cálculo em andamento ou interrompido.", 48)
            End If
        Else
            Form.Text = Form.Text & " (Consulta)"
            mskcdVerbaMarReal.Enabled = False
            Label10.Enabled = False
            cboOpcDesc.Enabled = False
            trgGrade.Enabled = False
            If supAmbienteDesktop() Then
                CObj(mskcdVerbaMarReal).ForeColor = Color.Blue
                CObj(mskcdVerbaMarReal).BackColor = VB6Support.FromOleColor6(&H80FFFF)
            End If
        End If
        ' The title text acts as the mode flag for both buttons here.
        If InStr(Form.Text, "Consulta") > 0 Then
            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = False
        Else
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False)
        End If
    End Sub

    ''' <summary>
    ''' Must run before CarregaDados, which loads rows into glfGrid.Dados. ID_VERBA is the only
    ''' editable column. DsVerba is filled by glfGrid_CellValidate, and the hidden ID column tells
    ''' saved rows (ID &gt; 0) from new ones when a row is deleted.
    ''' </summary>
    Private Sub InicializaGrade()
        trgGrade.Clear()
        glfGrid = New clsGridData
        glfGrid.Grid = trgGrade
        glfGrid.PermiteInserirRegistros = True
        glfGrid.PermiteExcluirRegistros = True
        glfGrid.ExcluirLinhaVaziaAoSair = False
        Me.glfGrid.Editavel = True
        If supAmbienteDesktop() Then
            CObj(trgGrade).ExitMode = SUGridSelectionExitMode.Simple
        End If
        glfGrid.Grid = trgGrade

        glfGrid.AdicionaColuna("ID_VERBA", enuGridColumnType.Number, "Verba")
        With glfGrid.ColunaPorNome("ID_VERBA")
            .ExibirBotaoConsulta = True
            .Editavel = True
            .Visivel = True
            .Largura = 14
            .Mascara = "####"
            .AlinhamentoConteudo = SUGridAlignment.Right
            .AlinhamentoTitulo = SUGridAlignment.Right
        End With

        glfGrid.AdicionaColuna("DsVerba", enuGridColumnType.Text, "Descrição")
        With glfGrid.ColunaPorNome("DsVerba")
            .Editavel = False
            .Visivel = True
            .Largura = 40
            .AlinhamentoConteudo = SUGridAlignment.Left
            .AlinhamentoTitulo = SUGridAlignment.Left
        End With

        glfGrid.AdicionaColuna("ID", enuGridColumnType.Number, "")
        With glfGrid.ColunaPorNome("ID")
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
        End With
        ' Builds the grid from the columns declared above, so column settings must come before
        ' this call.
        glfGrid.MontaGrid()
    End Sub

    ''' <summary>
    ''' Reloads everything from the business object and resets the change-tracking snapshot.
    ''' Exceptions propagate to the caller's Try block (Form_Load or sbbButtonBar_Limpa).
    ''' </summary>
    Private Sub CarregaDados()
        Dim locDescricao As String = ""
        Dim locCategoria As String = ""
        Dim locContainer As New clsContainer

        ' Fills IDVerbaMargemReal, OpcaoDesconto and VerbasDesconto, which are read below.
        glfObjParMargemRealBLL.ObtemParametroMargemReal()
        Me.mskcdVerbaMarReal.Text = glfObjParMargemRealBLL.IDVerbaMargemReal
        mskcdVerbaMarReal.Description = ""
        If ObtemDescricaoVerba(glfObjParMargemRealBLL.IDVerbaMargemReal,
                               locDescricao, locCategoria) Then
            mskcdVerbaMarReal.Description = locDescricao
        End If

        ' ItemData keeps each option's CODIGO. The entry whose CODIGO equals OpcaoDesconto is
        ' preselected; if none matches, the combo keeps its post-Clear index, and Grava rejects
        ' -1.
        locContainer = glfObjParMargemRealBLL.ObtemOpcaoDescontoMargemReal
        cboOpcDesc.Clear()
        locContainer.MoveFirst()
        Do While Not locContainer.EOF
            cboOpcDesc.AddItem(locContainer.FieldByName("DESCRICAO").AsString)
            cboOpcDesc.ItemData(cboOpcDesc.NewIndex) = locContainer.FieldByName("CODIGO").AsInteger
            If glfObjParMargemRealBLL.OpcaoDesconto = locContainer.FieldByName("CODIGO").AsInteger Then
                cboOpcDesc.ListIndex = cboOpcDesc.NewIndex
            End If
            locContainer.MoveNext()
        Loop
        locContainer = Nothing

        ' The snapshot keeps the list position, not the CODIGO, and AlterouAlgumaInformacaoNaTela
        ' compares positions.
        locOpcaoAnterior = cboOpcDesc.ListIndex

        trgGrade.Clear()
        glfGrid.Dados.DeleteAll()
        glfGrid.Dados.LoadFromContainer(glfObjParMargemRealBLL.VerbasDesconto)
        ' Adds an entry row below the loaded verbas.
        glfGrid.Dados.Insert()

        ' CType to Short throws if the mask text is empty or non-numeric; the caller's Catch
        ' handles it.
        locVerbaMargemRealAnterior = CType(mskcdVerbaMarReal.Text, Short)
        locContainerAnterior = glfGrid.Dados
        HabilitaBotoes()

        glfAlterou = False
    End Sub

    ''' <summary>
    ''' Order matters: the business object must exist before CarregaDados, and the grid must be
    ''' built before data is loaded into it.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)

            TornaMonoUsuario()
            InicializaGrade()

            glfObjParMargemRealBLL = New clsParametroMargemRealBLL

            CarregaDados()
            glfGrid.Atualiza()
            ' The return value is discarded here.
            VerificaCalculoFechado(-1, 9)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Cancel is never set, so closing is not blocked. When nothing changed, Grava is only
    ''' disabled.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            Dim locAlterou As Boolean = AlterouAlgumaInformacaoNaTela()
            If Not locAlterou Then
                sbbButtonBar.Buttons("Grava").Enabled = False
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks run in order and return on the first difference: the margin verba, the row count, the
    ''' combo position, then each row's ID_Verba paired with the snapshot row, and finally
    ''' glfAlterou. Example: snapshot rows 10, 20 against grid rows 10, 30 have equal counts, so the
    ''' loop finds 20 ≠ 30 and returns True.
    ''' </summary>
    Private Function AlterouAlgumaInformacaoNaTela() As Boolean
        Dim retorno As Boolean
        retorno = False
        ' CType to Double throws on empty text; the exception reaches Form_QueryUnload's Catch.
        If locVerbaMargemRealAnterior <> CType(mskcdVerbaMarReal.Text, Double) Then
            retorno = True
            Return retorno
        End If

        locContainerAnterior.MoveFirst()
        glfGrid.Dados.MoveFirst()

        If locContainerAnterior.Count <> glfGrid.Dados.Count Then
            retorno = True
            Return retorno
        End If

        If locOpcaoAnterior <> cboOpcDesc.ListIndex Then
            retorno = True
            Return retorno
        End If

        ' Both cursors advance together; this relies on the counts having matched above.
        Do While Not glfGrid.Dados.EOF
            If glfGrid.Dados.FieldByName("ID_Verba").AsInteger <> locContainerAnterior.FieldByName("ID_Verba").AsInteger Then
                retorno = True
                Return retorno
            End If
            glfGrid.Dados.MoveNext()
            locContainerAnterior.MoveNext()
        Loop

        If glfAlterou Then
            retorno = True
        End If

        Return retorno

    End Function

    ''' <summary>
    ''' SegurancaVerbaDrop runs only when the title lacks "(Consulta)".
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            'Monousuario
            If InStr(Form.Text, "(Consulta)") = 0 Then
                SegurancaVerbaDrop()
            End If

            glfObjParMargemRealBLL = Nothing

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' If the user declines, Cancel keeps the row. Rows with ID &gt; 0 are saved records, so their
    ''' ID is handed to IDExcluido and the change flag is set. New rows (ID 0) just leave the grid.
    ''' </summary>
    Public Sub glfGrid_AntesExcluirExt(ByVal Row As Integer, ByRef Cancel As Boolean) Handles glfGrid.AntesExcluirExt
        Try

            If supConfirmaExclusao() Then
                glfGrid.Dados.Index = Row
                If glfGrid.Dados.Fields("ID").AsInteger > 0 Then
                    glfObjParMargemRealBLL.IDExcluido(glfGrid.Dados.Fields("ID").AsInteger)
                    glfAlterou = True
                End If
            Else
                Cancel = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The glb* globals are the parameters read by supConsultaTabela, and the chosen code comes
    ''' back in glbItemSelect. The filter on tpCategoria 'F' matches the check in
    ''' mskcdVerbaMarReal_Leave.
    ''' </summary>
    Public Sub mskcdVerbaMarReal_ButtonClick()

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            glbTituloConsulta = "Consulta de Verba"
            glbNomeTabela = "Verba"
            glbTamanhoColunas = "7 47"
            glbCampo = "[cdVerba] [dsVerba]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVerba"
            glbSQL = "SELECT cdVerba, dsVerba"
            glbSQL = glbSQL & "  FROM Verba "
            glbSQL = glbSQL & " WHERE tpCategoria = 'F' "
            glbSQL = glbSQL & " ORDER BY dsVerba"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            If CBool(glbItemSelect <> "") Then
                Me.mskcdVerbaMarReal.Text = glbItemSelect
                ' Moves focus off the field, so mskcdVerbaMarReal_Leave validates the picked code.
                SendKeys("{TAB}")
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Checks run in order: supValidaCampo, then a non-empty and non-zero value, then an existing
    ''' verba, then category "F". The description is shown only when all pass, and each failure
    ''' returns focus through supVoltaCampo.
    ''' </summary>
    Public Sub mskcdVerbaMarReal_Leave()
        Dim locDescricao As String = ""
        Dim locCategoria As String = ""
        Try
            If Not supValidaCampo(mskcdVerbaMarReal) Then Exit Sub

            mskcdVerbaMarReal.Description = ""
            If mskcdVerbaMarReal.Text = "" Or mskcdVerbaMarReal.Text = "0" Then
                supSMsgBox("Verba de Margem Real deve ser informada!", 48)
                supVoltaCampo(mskcdVerbaMarReal)
                Exit Sub
            End If

            If Not ObtemDescricaoVerba(CType(mskcdVerbaMarReal.Text, Int16),
                                       locDescricao, locCategoria) Then
                supSMsgBox("Verba não cadastrada!", 48)
                supVoltaCampo(mskcdVerbaMarReal)
                Exit Sub
            End If

            If locCategoria <> "F" Then
                supSMsgBox("Verba deve ser da categoria Formadora!", 48)
                supVoltaCampo(mskcdVerbaMarReal)
                Exit Sub
            End If

            mskcdVerbaMarReal.Description = locDescricao
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the screen into the business object, deletes, logs, then calls DeletaCalculo with the
    ''' current and previous verba and the current and snapshot grid. Every failure rolls back the
    ''' transaction opened by supBeginTrans.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try
            If Not supConfirmaExclusao() Then Exit Sub

            supBeginTrans()

            glfObjParMargemRealBLL.IDVerbaMargemReal = Val(mskcdVerbaMarReal.Text)
            ' This throws if no option is selected (ListIndex -1), and the Catch below reports it.
            glfObjParMargemRealBLL.OpcaoDesconto = cboOpcDesc.ItemData(cboOpcDesc.ListIndex)
            glfObjParMargemRealBLL.VerbasDesconto = glfGrid.Dados
            If Not glfObjParMargemRealBLL.Exclui() Then
                supSMsgBox("Erro na gravação dos parâmetros", 48)
                supRollback()
                Exit Sub
            End If

            supLogAtualizacao(sbbButtonBar.Menu, "EXC Margem Real - cdVerba: " & mskcdVerbaMarReal.Text & ";Opção: " & cboOpcDesc.ItemData(cboOpcDesc.ListIndex))

            If Not glfObjParMargemRealBLL.DeletaCalculo(CType(mskcdVerbaMarReal.Text, Short), locVerbaMargemRealAnterior, glfGrid.Dados, locContainerAnterior) Then
                supSMsgBox("Ocorreu erro na exclusão do cálculo.", 48)
                supRollback()
                Exit Sub
            End If

            supCommitTrans()
            supSMsgBox("Exclusão efetuada com sucesso.", 64)

            supLimpaForm(Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reloading discards unsaved edits and also resets the snapshot and glfAlterou.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            CarregaDados()
            glfGrid.Atualiza()
            supVoltaCampo(mskcdVerbaMarReal)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An unselected option is rejected before the transaction opens, so that exit has nothing to
    ''' roll back.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim locStr As String = ""
        Try
            If cboOpcDesc.ListIndex = -1 Then
                supSMsgBox("Informe a Opção de Desconto.", 48)
                Exit Sub
            End If

            supBeginTrans()

            glfObjParMargemRealBLL.IDVerbaMargemReal = Val(mskcdVerbaMarReal.Text)
            glfObjParMargemRealBLL.OpcaoDesconto = cboOpcDesc.ItemData(cboOpcDesc.ListIndex)
            glfObjParMargemRealBLL.VerbasDesconto = glfGrid.Dados
            If Not glfObjParMargemRealBLL.Grava Then
                ' On failure the id is reset to 0 and the business object's own message is shown
                ' before rollback.
                glfObjParMargemRealBLL.id = 0
                supSMsgBox(glfObjParMargemRealBLL.ObtemErro(), 48)
                supRollback()
                Exit Sub
            End If

            ' Builds the log text from every grid row; rows 101 "INSS" and 102 "IR" give "101 -
            ' INSS, 102 - IR, ", trailing separator included.
            locStr = ""
            glfGrid.Dados.MoveFirst()
            Do While Not glfGrid.Dados.EOF
                locStr = locStr & glfGrid.Dados.FieldByName("ID_VERBA").AsInteger & " - " & glfGrid.Dados.FieldByName("DsVerba").AsString & ", "
                glfGrid.Dados.MoveNext()
            Loop
            supLogAtualizacao(sbbButtonBar.Menu, "ALT Margem Real - cdVerba: " & mskcdVerbaMarReal.Text &
                                            ";Opção: " & cboOpcDesc.ItemData(cboOpcDesc.ListIndex) &
                                            ";Verbas de Desconto:" & locStr)

            ' Receives both the saved and the previous values, so this runs after Grava but inside
            ' the same transaction.
            If Not glfObjParMargemRealBLL.DeletaCalculo(CType(mskcdVerbaMarReal.Text, Int16),
                                                        locVerbaMargemRealAnterior,
                                                        glfGrid.Dados,
                                                        locContainerAnterior) Then
                glfObjParMargemRealBLL.id = 0
                supSMsgBox("Ocorreu erro na exclusão do cálculo.", 48)
                supRollback()
                Exit Sub
            End If

            supCommitTrans()
            supSMsgBox("Gravação efetuada com sucesso.", 64)

            supLimpaForm(Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Positions Dados on the grid's current row before any cell is filled. The lookup is limited
    ''' to tpCategoria 'D', matching the check in glfGrid_CellValidate.
    ''' </summary>
    Public Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton
        Dim locStr As String

        Try
            glfGrid.Dados.Index = trgGrade.RowIndex
            If ColumnName = "ID_VERBA" Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                glbTituloConsulta = "Consulta de Verba"
                glbNomeTabela = "Verba"
                glbTamanhoColunas = "7 47"
                glbCampo = "[cdVerba][dsVerba]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdVerba"
                glbSQL = "SELECT cdVerba, dsVerba"
                glbSQL = glbSQL & "  FROM Verba "
                glbSQL = glbSQL & " WHERE tpCategoria = 'D' "
                glbSQL = glbSQL & " ORDER BY dsVerba"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                supConsultaTabela("", Nothing)
                If CBool(glbItemSelect <> "") Then
                    locStr = supRetiraRetorno()
                    ' Writes the value from supRetiraRetorno into the active cell; the TAB that
                    ' follows moves on to the next cell.
                    glfGrid.PreencheCelulaAtiva(locStr)
                    SendKeys("{TAB}")
                End If
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only ID_VERBA is checked. The description is cleared first, so a rejected code leaves it
    ''' blank. The rejections come in order: duplicate within the grid, then unknown verba, then
    ''' category other than "D". A rejection sets Cancel.
    ''' </summary>
    Public Sub glfGrid_CellValidate(ByVal Row As Integer, ByVal Col As Short,
                                    ByVal ColumnName As String, ByVal Value As String,
                                    ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        Dim locDescricao As String = ""
        Dim locCategoria As String = ""

        Try

            glfGrid.Dados.Index = Row

            If ColumnName = "ID_VERBA" Then
                glfGrid.Dados.Fields("dsVerba").AsString = ""
                If glfObjParMargemRealBLL.VerificaVerbaDuplicada(glfGrid.Dados,
                                                         Row, Value) Then

                    supSMsgBox("Verba já está informada!", 64)
                    Cancel = True
                    Exit Sub
                End If

                ' CType to Int16 throws for text that is not a number or lies outside
                ' -32768..32767; the Catch reports it.
                If Not ObtemDescricaoVerba(CType(Value, Int16),
                                           locDescricao, locCategoria) Then
                    supSMsgBox("Verba não cadastrada!", 48)
                    Cancel = True
                    Exit Sub
                End If

                If locCategoria <> "D" Then
                    supSMsgBox("Verba deve ser da categoria de Desconto!", 48)
                    Cancel = True
                    Exit Sub
                End If

                ' Repositions on Row so the description lands on the validated row, whatever the
                ' calls above did to the cursor.
                glfGrid.Dados.Index = Row

                glfGrid.Dados.Fields("dsVerba").AsString = locDescricao
            End If

            ' Redraws the row so the new description is shown.
            glfGrid.AtualizaLinha(Row)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The outputs are cleared first. The function returns True only when the query finds a row for
    ''' the given code. The code is an Int16, so only digits reach the concatenated SQL.
    ''' </summary>
    Private Function ObtemDescricaoVerba(ByVal parcdVerba As Int16,
                                         ByRef pardsVerba As String,
                                         ByRef partpCategoria As String) As Boolean
        Dim locSQL As String = "SELECT dsVerba, tpCategoria "
        Dim locContainer As New clsContainer
        pardsVerba = ""
        partpCategoria = ""
        locSQL = locSQL & "  FROM VERBA "
        locSQL = locSQL & " WHERE cdVerba = " & parcdVerba
        locContainer.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC)
        ObtemDescricaoVerba = Not locContainer.EOF
        pardsVerba = locContainer.FieldByName("dsVerba").AsString
        partpCategoria = locContainer.FieldByName("tpCategoria").AsString
        locContainer = Nothing
    End Function

    ''' <summary>
    ''' Every key event in the grid marks the screen as changed, navigation keys included.
    ''' AlterouAlgumaInformacaoNaTela then reports a change even if no value differs.
    ''' </summary>
    Public Sub trgGrade_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            glfAlterou = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgGrade_KeyPress(ByRef KeyAscii As Short)
        Try
            glfAlterou = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgGrade_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            glfAlterou = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Hands the form to SUControlador; the form is reached through Form in the methods above.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
