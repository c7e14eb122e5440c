' Lets the user edit each job position's initial salary placement in a grid: salary structure,
' band group, band sequence and a typed value. Form_Load builds the columns, and Leitura fills the
' rows from the business object. Lookup buttons and cell validation cascade down the chain. A new
' structure clears the group, sequence, band and band value, and a new group clears from the
' sequence onward. A valid sequence fills the band code, formatted with the structure's mask, and
' the band value. Save and delete copy the grid rows into the business object and run inside a
' transaction that is rolled back on a false result or an exception.
Imports VBLibrary
Imports SUControls
Imports VB = VBLibrary.VB6
Imports SULibrary

'<range name="variaveis">
Public Class clrSiapcCargoSalarioInicial
    Inherits SUControlador

'</range>
'<range name="declaracoes">

#Region "Declarações"

    ''' <summary>
    ''' Row store shared by every handler; each handler points Dados.Index at the current row before
    ''' any FieldByName read or write.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData

    Public WithEvents trgGrade As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

#End Region

#Region "Variáveis, Objetos e Propriedades Lazy"
    Private lofSiapcCargoSalarioInicial_lazy As clsSiapcCargoSalarioInicialBLL
    ''' <summary>
    ''' Created on first read, so every handler shares one instance and ObtemErro reports the error
    ''' from the most recent call on it.
    ''' </summary>
    Private Property lofSiapcCargoSalarioInicial As clsSiapcCargoSalarioInicialBLL
        Get
            If lofSiapcCargoSalarioInicial_lazy Is Nothing Then
                lofSiapcCargoSalarioInicial_lazy = New clsSiapcCargoSalarioInicialBLL()
            End If
            Return lofSiapcCargoSalarioInicial_lazy
        End Get
        Set(value As clsSiapcCargoSalarioInicialBLL)
            lofSiapcCargoSalarioInicial_lazy = value
        End Set
    End Property
#End Region

''' <summary>
''' Creates a fresh clsGridData on each call, so Limpa also replaces the wrapper. Rows cannot be
''' inserted or deleted, and only structure, group, sequence and typed value are editable. Column
''' order matters because Leitura focuses column index 3.
''' </summary>
Private Sub InicializaGrade()

    glfGrid = New clsGridData
    glfGrid.Grid = trgGrade

    glfGrid.PermiteExcluirRegistros = False
    glfGrid.PermiteInserirRegistros = False
    glfGrid.ExcluirLinhaVaziaAoSair = False

    glfGrid.Editavel = True
    glfGrid.PermiteOrdenarEditavel = True

    'Compatibilidade Web
    If supAmbienteDesktop() Then
        trgGrade.ExitMode = False
    End If

    trgGrade.Editable = True

    ' Read-only key column; the user cannot change which position a row belongs to.
    glfGrid.AdicionaColuna("CD_CARGO", enuGridColumnType.gdtNumerico4, "Cargo")
    With glfGrid.ColunaPorNome("CD_CARGO")
        .Editavel = False
        .Obrigatorio = True
        .ExibirBotaoConsulta = False
        .Tamanho = 4
        .Largura = 8
        .Visivel = True
        .SaiZerado = True
        .SaiVazio = True
    End With

    glfGrid.AdicionaColuna("DS_CARGO", enuGridColumnType.gdtString, "Descrição")
    With glfGrid.ColunaPorNome("DS_CARGO")
        .Editavel = False
        .Visivel = True
        .Obrigatorio = False
        .Tamanho = 50
        .Largura = 50
        .AlinhamentoConteudo = SUGridAlignment.HorzLeft
        .AlinhamentoTitulo = SUGridAlignment.HorzLeft
    End With

    glfGrid.AdicionaColuna("CD_ESTRUTURA_SALARIAL", enuGridColumnType.gdtNumerico4, "Estrutura")
    With glfGrid.ColunaPorNome("CD_ESTRUTURA_SALARIAL")
        .Editavel = True
        .Obrigatorio = False
        .ExibirBotaoConsulta = True
        .Tamanho = 4
        .Largura = 8
        .Visivel = True
        .Mascara = "#####"
    End With

    glfGrid.AdicionaColuna("CD_GRUPO_FAIXA_SALARIAL", enuGridColumnType.gdtNumerico4, "Grupo")
    With glfGrid.ColunaPorNome("CD_GRUPO_FAIXA_SALARIAL")
        .Editavel = True
        .Obrigatorio = False
        .ExibirBotaoConsulta = True
        .Tamanho = 4
        .Largura = 8
        .Visivel = True
        .Mascara = "#####"
    End With

    glfGrid.AdicionaColuna("NR_SEQUENCIA_FAIXA", enuGridColumnType.gdtNumerico4, "Sequência")
    With glfGrid.ColunaPorNome("NR_SEQUENCIA_FAIXA")
        .Editavel = True
        .Visivel = True
        .Obrigatorio = False
        .ExibirBotaoConsulta = True
        .Tamanho = 20
        .Largura = 20
        .AlinhamentoConteudo = SUGridAlignment.HorzRight
        .AlinhamentoTitulo = SUGridAlignment.HorzRight
        .Mascara = "#####"
    End With

    glfGrid.AdicionaColuna("CD_FAIXA_SALARIAL", enuGridColumnType.gdtString, "Faixa")
    With glfGrid.ColunaPorNome("CD_FAIXA_SALARIAL")
        .Editavel = False
        .Visivel = True
        .Obrigatorio = False
        .ExibirBotaoConsulta = False
        .Tamanho = 30
        .Largura = 30
        .AlinhamentoConteudo = SUGridAlignment.HorzLeft
        .AlinhamentoTitulo = SUGridAlignment.HorzLeft
    End With

    glfGrid.AdicionaColuna("VL_FAIXA_SALARIAL", enuGridColumnType.gdtDecimal, "Valor da Faixa")
    With glfGrid.ColunaPorNome("VL_FAIXA_SALARIAL")
        .Editavel = False
        .Visivel = True
        .Obrigatorio = False
        .Tamanho = 11
        .Largura = 15
        ' The band value keeps 4 decimals, while the typed value beside it keeps 2.
        .Decimais = 4
        .AlinhamentoConteudo = SUGridAlignment.HorzRight
        .AlinhamentoTitulo = SUGridAlignment.HorzRight
    End With

    glfGrid.AdicionaColuna("VL_INFORMADO", enuGridColumnType.gdtDecimal, "Valor Informado")
    With glfGrid.ColunaPorNome("VL_INFORMADO")
        .Editavel = True
        .Visivel = True
        .Obrigatorio = False
        .Tamanho = 11
        .Largura = 15
        .Decimais = 2
        .AlinhamentoConteudo = SUGridAlignment.HorzRight
        .AlinhamentoTitulo = SUGridAlignment.HorzRight
    End With

    ' Hidden; filled during sequence validation with the structure's mask, which is then applied
    ' to CD_FAIXA_SALARIAL.
    glfGrid.AdicionaColuna("DS_MASCARA_ESTRUTURA", enuGridColumnType.gdtString, "DS_MASCARA_ESTRUTURA")
    With glfGrid.ColunaPorNome("DS_MASCARA_ESTRUTURA")
        .Editavel = False
        .Visivel = False
        .Obrigatorio = False
        .ExibirBotaoConsulta = False
    End With

    ' Hidden copy of the last accepted structure, compared in CellValidate to decide whether
    ' dependent fields must be cleared.
    glfGrid.AdicionaColuna("CD_ESTRUTURA_SALARIAL_ANTERIOR", enuGridColumnType.gdtNumerico4, "Estrutura")
    With glfGrid.ColunaPorNome("CD_ESTRUTURA_SALARIAL_ANTERIOR")
        .Editavel = False
        .Obrigatorio = False
        .ExibirBotaoConsulta = False
        .Tamanho = 4
        .Largura = 8
        .Visivel = False
        .Mascara = "#####"
    End With

    ' Hidden copy of the last accepted group, used the same way one level down.
    glfGrid.AdicionaColuna("CD_GRUPO_FAIXA_SALARIAL_ANTERIOR", enuGridColumnType.gdtNumerico4, "Grupo")
    With glfGrid.ColunaPorNome("CD_GRUPO_FAIXA_SALARIAL_ANTERIOR")
        .Editavel = False
        .Obrigatorio = False
        .ExibirBotaoConsulta = False
        .Tamanho = 4
        .Largura = 8
        .Visivel = False
        .Mascara = "#####"
    End With

    glfGrid.MontaGrid()
End Sub

''' <summary>
''' Reloads every row through Obtem(0), refreshes the button states and puts the cursor on the first
''' row.
''' </summary>
Private Sub Leitura()

    glfGrid.Dados.DeleteAll()

    'Leitura das tabelas necessárias
    If Not lofSiapcCargoSalarioInicial.Obtem(0) Then
        ' A failed read only warns; the container is still loaded, so the grid shows whatever the
        ' business object holds.
        supSMsgBox(lofSiapcCargoSalarioInicial.ObtemErro, vbExclamation)
    End If

    ' Imprimindo
    glfGrid.Dados.LoadFromContainer(lofSiapcCargoSalarioInicial.dados)
    glfGrid.Dados.MoveFirst()

    'Habilita o botão Grava
    sbbButtonBar.Buttons("Grava").Enabled = True

    ' Delete is offered only when there are rows, while Save stays enabled even on an empty grid.
    If glfGrid.Dados.Count > 0 Then
        sbbButtonBar.Buttons("Exclui").Enabled = True
    Else
        sbbButtonBar.Buttons("Exclui").Enabled = False
    End If
    glfGrid.Atualiza()

    If glfGrid.Dados.Count > 0 Then
        trgGrade.RowIndex = 1
        trgGrade.ColumnIndex = 3
        ' Uses the same index for grid and container, so FieldByName reads the row the cursor sits
        ' on.
        glfGrid.Dados.Index = trgGrade.RowIndex
    End If

    supVoltaCampo(trgGrade)

End Sub

'</range>
'<range name="eventosForm">
Public Sub Form_Load()

    Try
        ' Acerta as propriedades do Form
        ajustaPropriedadesPadrao(Form)
        'Monta a Grade
        InicializaGrade()

        glfGrid.MontaGrid()

        ' Buscando Informações
        Leitura()

    Catch Exc As Exception
        supTrataErro(Err)
    End Try

End Sub

''' <summary>
''' Only disables Save; Cancel is left untouched, so the form still unloads.
''' </summary>
Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

    Try

        sbbButtonBar.Buttons("Grava").Enabled = False


    Catch Exc As Exception
        supTrataErro(Err)
    End Try

End Sub

'</range>
'<range name="eventosGrid">
Public Sub glfGrid_ButtonClick(ColumnName As String) Handles glfGrid.ClickButton
    Dim wll As Short

    Try

        glfGrid.Dados.Index = trgGrade.RowIndex
        Select Case ColumnName

            Case "CD_ESTRUTURA_SALARIAL"

                ' The structure lookup runs through the global query settings below, against the
                ' company ODBC connection.
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect

                glbTituloConsulta = "Estrutura Salarial"
                glbNomeTabela = "SalarioEstrutura"
                glbCampo = "SalarioEstrutura.cdEstruturaSalarial dsEstruturaSalarial"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdEstruturaSalarial"
                glbSQL = "Select SalarioEstrutura.cdEstruturaSalarial,SalarioEstrutura.dsEstruturaSalarial from SalarioEstrutura"
                glbSQL += " group by SalarioEstrutura.cdEstruturaSalarial,SalarioEstrutura.dsEstruturaSalarial "
                glbSQL += " ORDER by SalarioEstrutura.dsEstruturaSalarial"

                supConsultaTabela()

            Case "CD_GRUPO_FAIXA_SALARIAL"

                ' Key is structure, a literal 0, then a zero group: structure 12 gives "0012" &
                ' "0" & "0000" = "001200000".
                glbParametro = Format6(glfGrid.Dados.FieldByName("CD_ESTRUTURA_SALARIAL").AsInteger, "0000") & _
                           CStr(0) & _
                           Format6(0, "0000")

                ConsultaTabela("GrupoSalarioFaixa")

            Case "NR_SEQUENCIA_FAIXA"

                ' wll is never assigned, so its segment is always "0000". Structure 12, group 3
                ' and position 45 give "0012"+"00003"+"0000"+"0045" = "00120000300000045".
                glbParametro = Format6(glfGrid.Dados.FieldByName("CD_ESTRUTURA_SALARIAL").AsInteger, "0000") & _
                           Format6(glfGrid.Dados.FieldByName("CD_GRUPO_FAIXA_SALARIAL").AsInteger, "00000") & _
                           Format6(Val(wll), "0000") & _
                           Format6(glfGrid.Dados.FieldByName("CD_CARGO").AsInteger, "0000")

                ConsultaTabela("CargoSalarioFaixa")

            ' Columns without a lookup leave at once, skipping the row refresh.
            Case Else
                Exit Sub

        End Select

        ' An empty selection leaves the field unchanged.
        If glbItemSelect <> "" Then
            glfGrid.Dados.FieldByName(ColumnName).AsInteger = glbItemSelect
            glfGrid.PreencheCelulaAtiva(glbItemSelect)
            SendKeys("{TAB}")
            ' Reset so a later lookup that returns nothing cannot reuse this selection.
            glbItemSelect = VB6VariantMethods.Null6
        End If

        supVoltaCampo(trgGrade)

        Select Case ColumnName

            ' Only the band value is refreshed here; the band code is filled during cell
            ' validation.
            Case "NR_SEQUENCIA_FAIXA"
                glfGrid.Dados.FieldByName("VL_FAIXA_SALARIAL").AsCurrency = lofSiapcCargoSalarioInicial.SalarioFaixa_ValorFaixa(glfGrid.Dados.FieldByName("CD_ESTRUTURA_SALARIAL").AsInteger,
                                                                                    glfGrid.Dados.FieldByName("CD_GRUPO_FAIXA_SALARIAL").AsInteger,
                                                                                    glfGrid.Dados.FieldByName("NR_SEQUENCIA_FAIXA").AsInteger)
        End Select

        glfGrid.AtualizaLinha(trgGrade.RowIndex)

    Catch Exc As Exception
        supTrataErro(Err)
    End Try

End Sub
''' <summary>
''' Applies the business rule for the edited column. On failure it shows the rule's message and sets
''' Cancel, and Exit Sub skips the row refresh.
''' </summary>
Public Sub glfGrid_CellValidate(Row As Integer, col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell

    Try

        glfGrid.Dados.Index = Row

        Select Case ColumnName

            Case "CD_ESTRUTURA_SALARIAL"

                If Not lofSiapcCargoSalarioInicial.REGRA_CD_ESTRUTURA(Value) Then
                    supSMsgBox(lofSiapcCargoSalarioInicial.ObtemErro, vbExclamation)
                    Cancel = True
                    Exit Sub
                End If
                ' The comparison works across string and integer by implicit conversion. With
                ' previous 12 and new 15, group, sequence, band and value are cleared;
                ' re-validating 12 keeps them.
                If glfGrid.Dados.FieldByName("CD_ESTRUTURA_SALARIAL_ANTERIOR").AsInteger <> Value Then
                    glfGrid.Dados.FieldByName("CD_GRUPO_FAIXA_SALARIAL").AsInteger = Nothing
                    glfGrid.Dados.FieldByName("NR_SEQUENCIA_FAIXA").AsInteger = Nothing
                    glfGrid.Dados.FieldByName("CD_FAIXA_SALARIAL").AsString = ""
                    glfGrid.Dados.FieldByName("VL_FAIXA_SALARIAL").AsCurrency = Nothing
                End If
                ' Stored even when unchanged, so the next validation compares against the value
                ' just accepted.
                glfGrid.Dados.FieldByName("CD_ESTRUTURA_SALARIAL_ANTERIOR").AsInteger = Value

            Case "CD_GRUPO_FAIXA_SALARIAL"

                If Not lofSiapcCargoSalarioInicial.REGRA_CD_GRUPO_FAIXA_SALARIAL(
                    glfGrid.Dados.FieldByName("CD_ESTRUTURA_SALARIAL").AsInteger,
                     Value) Then
                    supSMsgBox(lofSiapcCargoSalarioInicial.ObtemErro, vbExclamation)
                    Cancel = True
                    Exit Sub
                End If

                ' Same cascade one level lower; the structure is left as it is.
                If glfGrid.Dados.FieldByName("CD_GRUPO_FAIXA_SALARIAL_ANTERIOR").AsInteger <> Value Then
                    glfGrid.Dados.FieldByName("NR_SEQUENCIA_FAIXA").AsInteger = Nothing
                    glfGrid.Dados.FieldByName("CD_FAIXA_SALARIAL").AsString = ""
                    glfGrid.Dados.FieldByName("VL_FAIXA_SALARIAL").AsCurrency = Nothing
                End If
                glfGrid.Dados.FieldByName("CD_GRUPO_FAIXA_SALARIAL_ANTERIOR").AsInteger = Value

            Case "NR_SEQUENCIA_FAIXA"
                ' Val turns non-numeric text into 0. A number above 32767 makes CShort throw, and
                ' the outer handler reports it.
                If Not lofSiapcCargoSalarioInicial.REGRA_NR_SEQUENCIA_FAIXA(
                         glfGrid.Dados.FieldByName("CD_ESTRUTURA_SALARIAL").AsInteger,
                         glfGrid.Dados.FieldByName("CD_GRUPO_FAIXA_SALARIAL").AsInteger,
                         CShort(Val(Value))) Then
                    supSMsgBox(lofSiapcCargoSalarioInicial.ObtemErro, vbExclamation)
                    Cancel = True
                    Exit Sub
                End If
                ' A sequence of 0 passes without filling the band, so the band code and value keep
                ' whatever they held.
                If Value > 0 Then
                    glfGrid.Dados.FieldByName("CD_FAIXA_SALARIAL").AsString = lofSiapcCargoSalarioInicial.SalarioFaixa_Faixa(
                                                                                glfGrid.Dados.FieldByName("CD_ESTRUTURA_SALARIAL").AsInteger,
                                                                                        glfGrid.Dados.FieldByName("CD_GRUPO_FAIXA_SALARIAL").AsInteger,
                                                                                        CShort(Val(Value)))
                    glfGrid.Dados.FieldByName("VL_FAIXA_SALARIAL").AsCurrency = lofSiapcCargoSalarioInicial.SalarioFaixa_ValorFaixa(
                                                                                glfGrid.Dados.FieldByName("CD_ESTRUTURA_SALARIAL").AsInteger,
                                                                            glfGrid.Dados.FieldByName("CD_GRUPO_FAIXA_SALARIAL").AsInteger,
                                                                            CShort(Val(Value)))
                    ' The mask must be fetched before the next step, which formats the raw band
                    ' code with it.
                    glfGrid.Dados.FieldByName("DS_MASCARA_ESTRUTURA").AsString = lofSiapcCargoSalarioInicial.EstruturaSalarial_Mascara(
                                                                            glfGrid.Dados.FieldByName("CD_ESTRUTURA_SALARIAL").AsInteger)

                    glfGrid.Dados.FieldByName("CD_FAIXA_SALARIAL").AsString = supEditaMascara(
                                    glfGrid.Dados.FieldByName("CD_FAIXA_SALARIAL").AsString, glfGrid.Dados.FieldByName("DS_MASCARA_ESTRUTURA").AsString)
                End If

        End Select

        ' Redraws the row so values set in the container become visible.
        glfGrid.AtualizaLinha(Row)

    Catch Exc As Exception
        supTrataErro(Err)
    End Try

End Sub

'</range>
'<range name="eventosButtonBar">
Public Sub sbbButtonBar_Exclui()

    Try

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Exit Sub
        End If

        If Not supConfirmaExclusao() Then
            Exit Sub
        End If

        ' The business object works on its own container, so the current grid rows are copied in
        ' first.
        lofSiapcCargoSalarioInicial.dados.LoadFromContainer(glfGrid.Dados)

        supBeginTrans()

        Try
            If Not lofSiapcCargoSalarioInicial.ExcluiTodas(mdiPrincipal.mnuTCESalarioInicial.Tag) Then
                supRollback()
                supSMsgBox(lofSiapcCargoSalarioInicial.ObtemErro, vbExclamation)
            Else
                supCommitTrans()
                supSMsgBox("Exclusão efetuada com sucesso.", vbInformation)
            End If
        Catch
            supRollback()
            Throw
        End Try

        supLimpaForm(Form)

    Catch Exc As Exception
        supTrataErro(Err)
    End Try

End Sub

''' <summary>
''' Saves the grid rows inside a transaction; the form is cleared only after a commit.
''' </summary>
Public Sub sbbButtonBar_Grava()

    Try

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        lofSiapcCargoSalarioInicial.dados.LoadFromContainer(glfGrid.Dados)

        supBeginTrans()

        Try
            If Not lofSiapcCargoSalarioInicial.Grava(mdiPrincipal.mnuTCESalarioInicial.Tag) Then
                supRollback()
                supSMsgBox(lofSiapcCargoSalarioInicial.ObtemErro, vbExclamation)
                ' Leaving here skips supLimpaForm, so the rejected edits stay on screen for
                ' correction.
                Exit Sub
            End If
            supCommitTrans()
            supSMsgBox("Gravação efetuada com sucesso.", vbInformation)
        Catch
            supRollback()
            Throw
        End Try

        supLimpaForm(Form)

    Catch Exc As Exception
        supTrataErro(Err)
    End Try

End Sub

''' <summary>
''' Rebuilds the grid and reloads from storage, which discards unsaved edits.
''' </summary>
Public Sub sbbButtonBar_Limpa()
    'Atualização do grid

    Try

        InicializaGrade()

        Leitura()

        Screen6.MousePointer = vbDefault

    Catch Exc As Exception
        supTrataErro(Err)
    End Try

End Sub

Public Sub trgGrade_ClickOnPoint(Row As Integer, col As Short, Button As Short, ByRef Cancel As Boolean)

    Try

        ' Row 0 is the header; the rebuild replaces the grid's default header handling, which
        ' Cancel suppresses.
        If Row = 0 Then
            ClassificaGridEmEdicao()
            Cancel = True
        End If

    Catch Exc As Exception
        supTrataErro(Err)
    End Try


End Sub

''' <summary>
''' Copies the rows into a temporary container, so that clearing the data and calling MontaGrid does
''' not lose them, then reloads them and puts the cursor on the first row.
''' </summary>
Private Sub ClassificaGridEmEdicao()
    Dim lobDados As New clsContainer

    lobDados.DeleteAll()

    lobDados.LoadFromContainer(glfGrid.Dados)

    glfGrid.Dados.DeleteAll()

    glfGrid.MontaGrid()

    glfGrid.Dados.LoadFromContainer(lobDados)
    glfGrid.Dados.MoveFirst()
    glfGrid.Atualiza()

    If glfGrid.Dados.Count > 0 Then
        trgGrade.RowIndex = 1
        glfGrid.Dados.Index = trgGrade.RowIndex
    End If

End Sub

'</range>
#Region " Construtores e destrutores "
    ''' <summary>
    ''' The form is handed to the base controller, which the Form references above rely on.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
#End Region

End Class
'</range>
