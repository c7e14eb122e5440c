' Lets the user assign a government-function code to each lotação of one organograma level, and
' stores those choices in TCSPLotacaoFuncaoGovernoAUDESP. On load the grid is built, and the
' company's organograma, if found, is filled in and locked. Leaving the organograma field
' validates it and loads its lotação mask into glfMascara. Leaving the level field validates the
' level and fills the grid through GridCarrega. Grava and Exclui work on the whole
' organograma/level pair at once: Grava deletes every stored row for the pair and reinserts the
' grid lines that have a function, while Exclui only deletes. Limpa disables both buttons;
' GridCarrega re-enables Grava, and re-enables Exclui only when rows came back.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6.Support
Imports VBLibrary.VB6.Constants
Imports VBLibrary.VB6.FixedStringLengthAttribute
Imports VBLibrary.VB6.PrinterObjectConstants
Imports VBLibrary.VB6.Information
Imports VBLibrary.VB6.ErrObject
Imports VBLibrary.VB6.Interaction
Imports SULibrary
Imports SUControls
Imports SUControls.Support
Imports SUControls.Support.Constantes
Imports GPLibrary
Imports GPLibrary.Support

Public Class clrTCSPLotacaoPorFuncaodeGovernoAudesp
	Inherits SUControlador

    ''' <summary>
    ''' Wraps trgGrade; the grid's rows live in glfGrid.Dados, which GridCarrega fills and Grava
    ''' reads back line by line.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    '--------------------------------------------------------------------------------
    Private glfOrganogramaPrincipal As Short
    ''' <summary>
    ''' Display mask for the current organograma's lotação codes. GridCarrega formats codes with it
    ''' and Grava strips it before inserting, so CarregaOrganogramaPrincipal or
    ''' mskcdOrganograma_Leave must set it before the grid loads. It is empty after a rejected
    ''' organograma.
    ''' </summary>
    Private glfMascara As String
    Public WithEvents mskcdOrganograma As SUControls.ISUMask
    Public WithEvents trgGrade As SUControls.ISUGrid
    Public WithEvents mskcdnivel As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    '--------------------------------------------------------------------------------
    Private Sub CarregaOrganogramaPrincipal()
        Dim rc As DAORecordset
        Try
            ' The organograma is the one referenced by the Empresa row. If the query cannot be
            ' opened, the field is just cleared and its enabled state is left unchanged.
            If Not supCreateRecordset("SELECT * FROM Organograma WHERE CdOrganograma = (Select cdOrganograma From Empresa)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clSnapshot, glbPlataforma, rc) Then mskcdOrganograma.Clear() : Exit Sub
            If Not rc.EOF Then
                mskcdOrganograma.Text = rc("cdOrganograma").Value
                mskcdOrganograma.Description = rc("dsOrganograma").Value
                glfMascara = rc("dsMascara").Value
                ' Locking the field means the user only has to pick a level; Limpa keeps it locked
                ' while it still holds glbcdOrganogramaPrincipal.
                mskcdOrganograma.Enabled = False
            Else
                ' With no matching organograma the user must type one, which
                ' mskcdOrganograma_Leave then validates.
                mskcdOrganograma.Clear()
                mskcdOrganograma.Enabled = True
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not rc Is Nothing Then rc.Close()
        End Try
    End Sub
    '--------------------------------------------------------------------------------
    Public Sub Form_Load()
        Try
            ' The grid is built before the organograma is loaded, and CarregaOrganogramaPrincipal
            ' sets glfMascara, which GridCarrega needs later when rows are formatted.
            ajustaPropriedadesPadrao(Form)
            'Monta Grid
            GridInicializa()
            'Carrega dados da empresa
            glfOrganogramaPrincipal = BuscaOrganogramaPrincipal()
            CarregaOrganogramaPrincipal()
            Screen6.MousePointer = 0
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Builds an empty grid. The user cannot insert or delete rows, so the lines are always exactly
    ''' the lotações that GridCarrega read for the chosen pair.
    ''' </summary>
    Private Sub GridInicializa()
        '---------------------------------
        trgGrade.Clear()
        '---------------------------------
        glfGrid = New clsGridData
        '---------------------------------
        glfGrid.Grid = trgGrade
        glfGrid.ExcluirLinhaVaziaAoSair = True
        glfGrid.Editavel = True
        glfGrid.PermiteInserirRegistros = False
        glfGrid.PermiteExcluirRegistros = False
        '---------------------------------
        glfGrid.AdicionaColuna("cdLotacao", enuGridColumnType.clText, "Lotação")
        With glfGrid.ColunaPorNome("cdLotacao")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 30
            .AlinhamentoTitulo = SUGridAlignment.suGridLeft
            .AlinhamentoConteudo = SUGridAlignment.suGridRight
        End With
        glfGrid.AdicionaColuna("nmLotacao", enuGridColumnType.clText, "Nome")
        With glfGrid.ColunaPorNome("nmLotacao")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 50
            .AlinhamentoTitulo = SUGridAlignment.suGridCenter
            .AlinhamentoConteudo = SUGridAlignment.suGridLeft
        End With

        ' Combo keys are the stored codes: key 0 is the blank entry, and 1 to 28 and 99 are the
        ' functions. Grava skips any line whose value is not above 0, so choosing blank removes
        ' that lotação's mapping on the next save.
        glfGrid.AdicionaColuna("cdFuncaoGoverno", enuGridColumnType.clComboBox, "Função de Governo")
        With glfGrid.ColunaPorNome("cdFuncaoGoverno")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .AlinhamentoTitulo = SUGridAlignment.suGridCenter
            .AlinhamentoConteudo = SUGridAlignment.suGridLeft
            .Tamanho = 30
            .AdicionaItemCombo(0, " ")
            .AdicionaItemCombo(1, "01 - LEGISLATIVA")
            .AdicionaItemCombo(2, "02 - JUDICIÁRIA")
            .AdicionaItemCombo(3, "03 - ESSENCIAL À JUSTIÇA")
            .AdicionaItemCombo(4, "04 - ADMINISTRAÇÃO")
            .AdicionaItemCombo(5, "05 - DEFESA NACIONAL")
            .AdicionaItemCombo(6, "06 - SEGURANÇA PÚBLICA")
            .AdicionaItemCombo(7, "07 - RELAÇÕES EXTERIORES")
            .AdicionaItemCombo(8, "08 - ASSISTÊNCIA SOCIAL")
            .AdicionaItemCombo(9, "09 - PREVIDÊNCIA SOCIAL")
            .AdicionaItemCombo(10, "10 - SAÚDE")
            .AdicionaItemCombo(11, "11 - TRABALHO")
            .AdicionaItemCombo(12, "12 - EDUCAÇÃO")
            .AdicionaItemCombo(13, "13 - CULTURA")
            .AdicionaItemCombo(14, "14 - DIREITOS DA CIDADANIA")
            .AdicionaItemCombo(15, "15 - URBANISMO")
            .AdicionaItemCombo(16, "16 - HABITAÇÃO")
            .AdicionaItemCombo(17, "17 - SANEAMENTO")
            .AdicionaItemCombo(18, "18 - GESTÃO AMBIENTAL")
            .AdicionaItemCombo(19, "19 - CIÊNCIA E TECNOLOGIA")
            .AdicionaItemCombo(20, "20 - AGRICULTURA")
            .AdicionaItemCombo(21, "21 - ORGANIZAÇÃO AGRÁRIA")
            .AdicionaItemCombo(22, "22 - INDÚSTRIA")
            .AdicionaItemCombo(23, "23 - COMÉRCIO E SERVIÇOS")
            .AdicionaItemCombo(24, "24 - COMUNICAÇÕES")
            .AdicionaItemCombo(25, "25 - ENERGIA")
            .AdicionaItemCombo(26, "26 - TRANSPORTE")
            .AdicionaItemCombo(27, "27 - DESPORTO E LAZER")
            .AdicionaItemCombo(28, "28 - ENCARGOS ESPECIAIS")
            .AdicionaItemCombo(99, "99 - RESERVA DE CONTIGÊNCIA")
            .Editavel = True

        End With

        'Adiciona Colunas Invisíveis ao grid
        glfGrid.AdicionaColuna("cdOrganograma", enuGridColumnType.clNumber, "Organograma")
        ' The hidden columns keep each line's organograma and level; Grava takes these values from
        ' the mask fields instead.
        With glfGrid.ColunaPorNome("cdOrganograma")
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 6
            .AlinhamentoTitulo = SUGridAlignment.suGridLeft
            .AlinhamentoConteudo = SUGridAlignment.suGridRight
        End With

        glfGrid.AdicionaColuna("nrNivel", enuGridColumnType.clNumber, "Nivel")
        With glfGrid.ColunaPorNome("nrNivel")
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 6
            .AlinhamentoTitulo = SUGridAlignment.suGridLeft
            .AlinhamentoConteudo = SUGridAlignment.suGridRight
        End With

        glfGrid.MontaGrid()
        glfGrid.Atualiza()
    End Sub
    ''' <summary>
    ''' Loads every lotação of the chosen organograma and level as one grid line each, fetching its
    ''' stored function with a correlated subquery; a lotação with no stored row gets NULL. Val
    ''' turns empty or non-numeric text into 0, so the query then matches organograma or level 0.
    ''' Example: organograma "3" and level "2" select Lotacao rows with cdOrganograma = 3 and
    ''' nrNivel = 2, ordered by cdLotacao.
    ''' </summary>
    Private Sub GridCarrega()
        Dim rc As DAORecordset

        Try
            If Not supCreateRecordset("Select " &
                               "cdOrganograma, " &
                               "cdLotacao, " &
                               "nmLotacao, " &
                               "nrNivel," &
                               " (Select cdFuncaoGoverno FROM TCSPLotacaoFuncaoGovernoAUDESP where cdOrganograma = L.cdOrganograma and nrNivel = L.nrNivel and cdLotacao = L.cdLotacao) as cdFuncaoGoverno" &
                               " FROM Lotacao L where cdOrganograma = " & Val(mskcdOrganograma.Text) & " and nrNivel = " & Val(mskcdnivel.Text) &
                               " Order By L.cdOrganograma , L.nrNivel , L.cdLotacao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clSnapshot, glbPlataforma, rc) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If
            Do While Not rc.EOF
                glfGrid.Dados.Insert()
                glfGrid.Dados.FieldByName("cdOrganograma").AsInteger = rc("cdOrganograma").Value
                glfGrid.Dados.FieldByName("nrNivel").AsInteger = rc("nrNivel").Value
                ' Codes are shown through glfMascara and Grava passes them back through
                ' supTiraMascara, so both steps rely on the same mask being current.
                glfGrid.Dados.FieldByName("cdLotacao").AsString = supEditaMascara(rc("cdLotacao").Value, glfMascara)
                glfGrid.Dados.FieldByName("nmLotacao").AsString = rc("nmLotacao").Value
                ' NULL means no function has been assigned yet; the empty string leaves the combo
                ' on its blank entry.
                If IsNull(rc("cdFuncaoGoverno").Value) Then
                    glfGrid.Dados.FieldByName("cdFuncaoGoverno").AsString = ""
                Else
                    glfGrid.Dados.FieldByName("cdFuncaoGoverno").AsString = rc("cdFuncaoGoverno").Value
                End If


                rc.MoveNext()
            Loop

            ' Saving is enabled as soon as a pair is loaded, even with zero rows, whereas Exclui
            ' needs at least one line.
            glfGrid.Editavel = True
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            If glfGrid.Dados.Count > 0 Then
                glfGrid.Dados.Index = 1
                sbbButtonBar.Buttons.Item("Exclui").Enabled = True
            Else
                sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            End If
            ' The visible grid is resized to the loaded row count and redrawn before the cursor is
            ' placed on the first row.
            trgGrade.Rows = glfGrid.Dados.Count
            trgGrade.RowIndex = 1
            trgGrade.Refresh(0)
            trgGrade.Enabled = True
            glfGrid.Atualiza()
            trgGrade.RowIndex = 1
            trgGrade.ColumnIndex = 3

        Catch e As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not rc Is Nothing Then rc.Close()
        End Try
    End Sub
    '--------------------------------------------------------------------------------
    Public Sub mskcdnivel_ButtonClick()
        Try
            Screen6.MousePointer = 11

            ' The level lookup gets the organograma only through the global glbParametro, so it
            ' must be set before ConsultaTabela runs.
            glbParametro = Val(mskcdOrganograma.Text)
            Call ConsultaTabela("Nivel", "")
            If glbItemSelect <> "" Then
                mskcdnivel.Text = glbItemSelect
                supVoltaCampo(mskcdnivel)
                ' Sending Tab moves focus out of the field, so mskcdnivel_Leave validates the
                ' chosen level and loads the grid. With nothing selected, focus simply returns to
                ' the field.
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdnivel)
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = 0
        End Try
    End Sub
    '--------------------------------------------------------------------------------
    Public Sub mskcdnivel_Leave()
        Dim rc As DAORecordset

        Try
            ' The checks run in order: the organograma must be filled, then the level, and then
            ' the level must exist in Nivel for that organograma. Only after all three is the
            ' level locked and the grid loaded. Description is reset first, so the &= below leaves
            ' just dsNivel.
            If Not supValidaCampo(mskcdnivel) Then Exit Sub
            mskcdnivel.Description = ""

            If mskcdOrganograma.Text = "" Then
                supSMsgBox("Informe o código do organograma.", MsgBoxStyle.Exclamation)
                mskcdOrganograma.Enabled = True
                supVoltaCampo(mskcdOrganograma)
                Exit Sub
            End If
            If mskcdnivel.Text = "" Then
                supSMsgBox("Informe o nível do organograma.", MsgBoxStyle.Exclamation)
                mskcdnivel.Enabled = True
                supVoltaCampo(mskcdnivel)
                Exit Sub
            End If

            If Not supCreateRecordset("SELECT DsNivel FROM Nivel WHERE CdOrganograma = " & Val(mskcdOrganograma.Text) & " AND CdNivel = " & Val(mskcdnivel.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clSnapshot, glbPlataforma, rc) Then Screen6.MousePointer = 0 : Exit Sub
            If Not rc.EOF Then
                mskcdnivel.Description &= rc("dsNivel").Value
            Else
                supSMsgBox("Nível inválido.", MsgBoxStyle.Exclamation)
                mskcdnivel.Enabled = True
                supVoltaCampo(mskcdnivel)
                rc.Close()
                Exit Sub
            End If

            'Desabilita o objeto
            mskcdnivel.Enabled = False
            ' The level is locked before loading, which keeps the grid tied to one pair until
            ' Limpa re-enables the field.
            GridCarrega()
        Catch e As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not rc Is Nothing Then rc.Close()
        End Try

    End Sub
    '--------------------------------------------------------------------------------

    '--------------------------------------------------------------------------------
    Public Sub mskcdOrganograma_ButtonClick()
        Try
            Screen6.MousePointer = 11
            ' Same flow as the level lookup; a selected code is validated when Tab triggers
            ' mskcdOrganograma_Leave.
            Call ConsultaTabela("Organograma", "")
            If glbItemSelect <> "" Then
                mskcdOrganograma.Text = glbItemSelect
                supVoltaCampo(mskcdOrganograma)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdOrganograma)
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = 0
        End Try
    End Sub
    '--------------------------------------------------------------------------------
    Public Sub mskcdOrganograma_Leave()
        Dim rc As DAORecordset

        Try
            ' Runs on every exit from the field. The level field is re-enabled and glfMascara
            ' cleared first, so an empty or rejected organograma leaves no stale mask for
            ' GridCarrega.
            mskcdnivel.Enabled = True
            glfMascara = ""
            If Not supValidaCampo(mskcdOrganograma) Then Exit Sub
            If mskcdOrganograma.Text = "" Then
                supSMsgBox("Informe o código do organograma.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskcdOrganograma)
                Exit Sub
            End If
            glbSQL = "SELECT * FROM Organograma WHERE CdOrganograma = " & Val(mskcdOrganograma.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clSnapshot, glbPlataforma, rc) Then Screen6.MousePointer = 0 : Exit Sub
            If Not rc.EOF Then
                mskcdOrganograma.Description = rc("dsOrganograma").Value
                ' The mask read here is the one GridCarrega and Grava use for this organograma's
                ' lotação codes.
                glfMascara = rc("dsMascara").Value
            Else
                supSMsgBox("Organograma inválido.", MsgBoxStyle.Exclamation)
                mskcdOrganograma.Enabled = True
                supVoltaCampo(mskcdOrganograma)
                Exit Sub
            End If
            'Desabilita o objeto
            mskcdOrganograma.Enabled = False
        Catch e As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not rc Is Nothing Then rc.Close()
        End Try
    End Sub
    '--------------------------------------------------------------------------------
    Public Sub sbbButtonBar_Exclui()
        Try
            ' Removes every stored function for the organograma/level pair, not just the selected
            ' line. The delete and its log entry run inside one transaction, which the Catch rolls
            ' back if an exception is raised.
            If supConfirmaExclusao() Then
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Screen6.MousePointer = 0 : Exit Sub
                supBeginTrans()
                If Not supCreateRecordset("DELETE FROM TCSPLotacaoFuncaoGovernoAUDESP WHERE cdOrganograma = " & Val(mskcdOrganograma.Text) & " and nrNivel = " & Val(mskcdnivel.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clExecute, glbPlataforma) Then Exit Sub
                If Not supLogAtualizacao("Exclui", "EXC Lotacao Funcao Governo AUDESP cdOrganograma = " & mskcdOrganograma.Text & " and nrNivel = " & mskcdnivel.Text) Then Exit Sub
                supCommitTrans()
                supLimpaForm(Form)
            End If
        Catch e As Exception
            supRollback()
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '--------------------------------------------------------------------------------
    Public Sub sbbButtonBar_Grava()
        Dim lciSequencia As Short

        Try
            ' Saving replaces the pair's data wholesale: all existing rows are deleted, and each
            ' grid line with a function above 0 is reinserted, inside one transaction. Example:
            ' three lines set to blank, 04 and 99 produce two INSERTs, and the blank lotação ends
            ' up with no row.
            If Not supPermiteGravacao(Form, False, True) Then Exit Sub
            If Not supCampoPreenchido(mskcdOrganograma) Then Exit Sub
            If Not supCampoPreenchido(mskcdnivel) Then Exit Sub

            Screen6.MousePointer = 11

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Screen6.MousePointer = 0 : Exit Sub
            'Inicia transação 
            supBeginTrans()
            ' Deleting first is what lets a line that was reset to blank lose its old function,
            ' since such lines are not reinserted.
            If Not supCreateRecordset("DELETE FROM TCSPLotacaoFuncaoGovernoAUDESP WHERE cdOrganograma = " & Val(mskcdOrganograma.Text) & " and nrNivel = " & Val(mskcdnivel.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clExecute, glbPlataforma) Then Exit Sub

            glfGrid.Dados.MoveFirst()
            Do While Not glfGrid.Dados.EOF
                If glfGrid.Dados.FieldByName("cdFuncaoGoverno").AsInteger > 0 Then
                    Dim lcsSQL As String = "Insert Into TCSPLotacaoFuncaoGovernoAUDESP ("
                    lcsSQL &= " cdOrganograma,"
                    lcsSQL &= " nrNivel,"
                    lcsSQL &= " cdLotacao,"
                    lcsSQL &= " cdFuncaoGoverno"
                    lcsSQL &= " ) VALUES ("
                    lcsSQL &= Val(mskcdOrganograma.Text) & ","
                    lcsSQL &= Val(mskcdnivel.Text) & ","
                    ' The code is stripped of its glfMascara formatting, has any quotes doubled,
                    ' and is wrapped in double quotes as a string literal. Organograma and level
                    ' come from the mask fields, not from the hidden columns.
                    lcsSQL &= """" & supDuplicaAspas(supTiraMascara(glfGrid.Dados.FieldByName("cdLotacao").AsString, lciSequencia)) & """" & ","
                    lcsSQL &= glfGrid.Dados.FieldByName("cdFuncaoGoverno").AsInteger
                    lcsSQL &= " ) "
                    If Not supCreateRecordset(lcsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clExecute, glbPlataforma) Then Exit Sub
                End If
                glfGrid.Dados.MoveNext()
            Loop


            supLogAtualizacao("Grava", "INC TCSP Lotacao por Função de Governo cdOrganograma: " & mskcdOrganograma.Text & " Nivel: " & mskcdnivel.Text)
            supCommitTrans()
            supLimpaForm(Form)
        Catch e As Exception
            supRollback()
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '--------------------------------------------------------------------------------
    Public Sub sbbButtonBar_Limpa()
        Try
            ' Resets the screen for a new pair. Both buttons stay off until GridCarrega runs
            ' again, the grid data is emptied, and the level field is cleared and unlocked.
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            glfGrid.PermiteExcluirRegistros = False
            glfGrid.Dados.DeleteAll()
            glfGrid.Atualiza()
            mskcdnivel.Enabled = True
            mskcdnivel.Clear()
            mskcdnivel.Description = ""
            ' If the organograma is still the main one, it stays locked and focus goes to the
            ' level. Any other organograma is cleared so the user picks again.
            If mskcdOrganograma.Text = glbcdOrganogramaPrincipal Then
                mskcdOrganograma.Enabled = False
                supVoltaCampo(mskcdnivel)
            Else
                mskcdOrganograma.Enabled = True
                mskcdOrganograma.Clear()
                mskcdOrganograma.Description = ""
                supVoltaCampo(mskcdOrganograma)
            End If
         Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The form passed in goes to SUControlador, and the handlers reach it through Form.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
