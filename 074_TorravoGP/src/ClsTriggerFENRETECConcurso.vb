' The class adds extra per-position columns to a contest form's position grid. It keeps their
' values on the current ConcursoCargo through the grid's Fetch and CellValidate events and
' persists them to TCSCCONC_Cargo. Init must run first, since it binds the grid, the tab control
' and the shared helper that every later member uses. The columns appear when the host raises
' "CriarColunaGrid" for the racial quota column, and "InformarObjetosParaTrigger" supplies the
' position and list that the grid handlers and ValidarCampos read. The helper's EnviadoAoTCE state
' decides which tab controls stay enabled and whether grid rows may be inserted or removed.
Imports System.Windows.Forms
Imports Torravo.TCE
Imports SULibrary
Imports SUControls.SUGrid
Imports SUControls
Imports System.ComponentModel
Imports clrConcurso
Imports GrTorravoDAO

''' <summary>
''' This class adds the TCE-SC fields of each contest position to the cargo grid. It loads and saves
''' them in TCSCCONC_Cargo, keyed by the cargo Id, and delegates contest-level data to
''' clsTriggerFENRETECComum.
''' </summary>
Friend Class clsTriggerFENRETECConcurso : Implements ITriggerTCE

    ''' <summary>
    ''' Returned unchanged by HeightCamposTCE.
    ''' </summary>
    Private Const HEIGHT_CAMPOS_TCE As Short = 400

    ''' <summary>
    ''' Current position, replaced by Evento, Ler, Gravar and Excluir; Fetch and CellValidate read
    ''' and write it, so it must be set before the grid raises those events.
    ''' </summary>
    Private cargo As clrConcurso.ConcursoCargo
    ''' <summary>
    ''' Assigned only by the "InformarObjetosParaTrigger" event; ValidarCampos iterates it, so that
    ''' event must arrive before validation.
    ''' </summary>
    Private cargos As List(Of clrConcurso.ConcursoCargo)
    ''' <summary>
    ''' Column references are kept so combo items can be filled in right after the columns are
    ''' created.
    ''' </summary>
    Private ColunaTipoDistribuicaoVaga As SUGridColumn
    Private ColunaCadReserva As SUGridColumn
    Private ColunaEscolaridade As SUGridColumn
    Private tabControl As SUTab

    ''' <summary>
    ''' Declared WithEvents so gridCargo_CellValidate and gridCargo_Fetch start receiving events
    ''' once Init assigns the form's grid.
    ''' </summary>
    Private WithEvents gridCargo As ISUGrid
    Private WithEvents FORM_ME As VB6Form

    ''' <summary>
    ''' Created in Init and consulted for EnviadoAoTCE, contest loading, saving, deleting and
    ''' clearing.
    ''' </summary>
    Private dorvoLixComum As clsTriggerFENRETECComum

    Public Sub Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
        FORM_ME = parForm
        gridCargo = parForm.Controls6("trgCargo")
        tabControl = parForm.Controls6("picTabs")
        Dim mskConcurso As SUMask = parForm.Controls6("mskConcurso")
        dorvoLixComum = New clsTriggerFENRETECComum(parForm, mskConcurso, False)
    End Sub

    ''' <summary>
    ''' Returns every GrauInstrucao row ordered by code; the caller reads CdGrauInstrucao and
    ''' DsGrauInstrucao from it to fill the Escolaridade combo.
    ''' </summary>
    Private Function ObterListaDORVOLIX_EscolaridadeDePara() As clsContainer
        '  Método destinado a devolver um container com o de/para da escolaridade

        Dim objContainer As New clsContainer

        Dim sql As String = "
SELECT * 
FROM GrauInstrucao 
ORDER BY CdGrauInstrucao"

        objContainer.LoadFromSQL(sql, glbDatabaseEmpresaODBC, 0, False)

        Return objContainer
    End Function

    ''' <summary>
    ''' Adds seven columns in a fixed order. Their header texts are the keys that CellValidate and
    ''' Fetch switch on, so a header renamed here must also be renamed in both handlers.
    ''' </summary>
    Private Sub AdcionaCampoNaGrid(parForm As VB6Form)
        gridCargo.AdicionarColuna(CType(1, SUGridAlignment), SUGridColumnDataType.NUMBER, True, "Nro. Vagas Índios", SUGridAlignment.LEFT,
                                  False, 0, False, False, 0, "####", False,
                                  SUGridScrollBar.NOSCROLL, 0, False, CType(0, SUGridVListType),
                                  16, False, True, False, Nothing)


        ColunaTipoDistribuicaoVaga =
            gridCargo.AdicionarColuna(SUGridAlignment.LEFT, CType(0, SUGridColumnDataType), True, "Tipo de Distribuição das Vagas", SUGridAlignment.LEFT,
                                      False, 0, False, False, 0, String.Empty, False,
                                      SUGridScrollBar.NOSCROLL, 17, True, SUGridVListType.D_VLIST,
                                      25, False, True, False, Nothing)

        ' Preenchendo com a tabela 50 do eSocial
        Dim intIndice As Integer = 1
        ' Item 1 is a blank entry with stored value "0", so a position with no distribution type
        ' shows empty; enum items therefore start at index 2.
        ColunaTipoDistribuicaoVaga.AddComboBoxItem(intIndice, CStr(0), "")
        intIndice += 1

        ' Each enum member becomes an item whose stored value is its number as a string and whose
        ' text is that number formatted with pattern "0", then " - ", then the member's
        ' description.
        For Each item In [Enum].GetValues(GetType(Enums.FenreTecTipoDistribuicaoVaga))
            Dim descricao As String = CType(item, Enums.FenreTecTipoDistribuicaoVaga).GetDescription()

            ColunaTipoDistribuicaoVaga.AddComboBoxItem(intIndice, CStr(item), Format6(item, "0", 0, 0) & " - " & descricao)
            intIndice += 1
        Next


        gridCargo.AdicionarColuna(SUGridAlignment.LEFT, CType(0, SUGridColumnDataType), True, "Local de Distribuição das Vagas", SUGridAlignment.LEFT,
                                  False, 0, False, False, 255, String.Empty, False,
                                  CType(2, SUGridScrollBar), 0, False, CType(0, SUGridVListType),
                                  55, False, True, False, Nothing)

        ColunaCadReserva =
            gridCargo.AdicionarColuna(SUGridAlignment.LEFT, CType(0, SUGridColumnDataType), True, "Formação de Cadastro de Reserva", SUGridAlignment.LEFT,
                                      False, 0, False, False, 0, String.Empty, False,
                                      SUGridScrollBar.NOSCROLL, 17, True, SUGridVListType.D_VLIST,
                                      30, False, True, False, Nothing)

        ' Stored values are the strings "False" and "True", matching what Ler and CellValidate put
        ' into CadReserva.
        ColunaCadReserva.AddComboBoxItem(1, CStr(False), "Não")
        ColunaCadReserva.AddComboBoxItem(2, CStr(True), "Sim")

        gridCargo.AdicionarColuna(CType(1, SUGridAlignment), SUGridColumnDataType.NUMBER, True, "Idade Máxima", SUGridAlignment.LEFT,
                                  False, 0, False, False, 0, "###", False,
                                  SUGridScrollBar.NOSCROLL, 0, False, CType(0, SUGridVListType),
                                  12, False, True, False, Nothing)


        gridCargo.AdicionarColuna(CType(1, SUGridAlignment), SUGridColumnDataType.NUMBER, True, "Nota de Corte Aprovação", SUGridAlignment.LEFT,
                                  False, 0, False, False, 0, "###0.0000", False,
                                  SUGridScrollBar.NOSCROLL, 0, False, CType(0, SUGridVListType),
                                  21, False, True, False, Nothing)


        ColunaEscolaridade =
            gridCargo.AdicionarColuna(SUGridAlignment.LEFT, CType(0, SUGridColumnDataType), True, "Escolaridade", SUGridAlignment.LEFT,
                                      False, 0, False, False, 0, String.Empty, False,
                                      SUGridScrollBar.NOSCROLL, 17, True, SUGridVListType.D_VLIST,
                                      30, False, True, False, Nothing)

        Dim objContainer As clsContainer = ObterListaDORVOLIX_EscolaridadeDePara()
        ' Blank escolaridade entry with stored value "0"; each database row follows, indexed by
        ' the container position plus one and storing CdGrauInstrucao as text.
        ColunaEscolaridade.AddComboBoxItem(1, CStr(0), "")

        While Not objContainer.EOF
            ColunaEscolaridade.AddComboBoxItem(objContainer.Index + 1, CStr(objContainer.Fields("CdGrauInstrucao").AsInteger), objContainer.Fields("DsGrauInstrucao").AsString)
            objContainer.MoveNext()
        End While

    End Sub

    ''' <summary>
    ''' Copies an edited cell into the current position, chosen by column header; setting Cancel
    ''' rejects the edit. Any exception, such as CInt on a non-numeric value, is passed to
    ''' supTrataErro and Cancel is left unchanged.
    ''' </summary>
    Public Sub gridCargo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles gridCargo.CellValidate
        Try

            Select Case gridCargo.Column(col).Header
                Case "Nro. Vagas Índios"
                    Me.cargo.NrVagasIndios = CInt(Value)
                Case "Tipo de Distribuição das Vagas"
                    Me.cargo.TipoDistribuicaoVaga = Val(Value)
                Case "Local de Distribuição das Vagas"

                    ' Uses the distribution type already stored, so the type must be set before
                    ' the location. Example: type 2 with a blank location shows the message and
                    ' cancels; type 0 or 1 accepts a blank location.
                    If (((Me.cargo.TipoDistribuicaoVaga > 0) AndAlso (Me.cargo.TipoDistribuicaoVaga <> 1)) And String.IsNullOrWhiteSpace(Value)) Then
                        SULibrary.supSMsgBox("Obrigatório Caso Tipo de Distribuição de Vagas for diferente de 01 - Geral", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    Me.cargo.LocalDistribuicaoVaga = Value
                Case "Formação de Cadastro de Reserva"

                    ' A blank value, or one that converts to False, shows "Não" and stores
                    ' "False"; any other value shows "Sim" and stores "True".
                    If String.IsNullOrWhiteSpace(Value) OrElse CBool(Value) = False Then
                        Value = "Não"
                        Me.cargo.CadReserva = CStr(False)
                    Else
                        Value = "Sim"
                        Me.cargo.CadReserva = CStr(True)
                    End If

                Case "Idade Máxima"
                    Me.cargo.IdadeMaxima = CShort(Value)
                Case "Nota de Corte Aprovação"
                    ' A blank cut-off score is rejected; any other text is stored as typed.
                    If String.IsNullOrWhiteSpace(Value) Then
                        SULibrary.supSMsgBox("Obrigatório Valor da Nota de Corte Aprovação ", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    Me.cargo.NotaCorteAprovacao = Value
                Case "Escolaridade"
                    Me.cargo.Escolaridade = Value
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text from the current position, using the same header keys as CellValidate;
    ''' when CdCargo is 0, Value is left as the grid passed it.
    ''' </summary>
    Public Sub gridCargo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles gridCargo.Fetch
        Try
            If Me.cargo.CdCargo = 0 Then Exit Sub

            Select Case gridCargo.Column(col).Header
                Case "Nro. Vagas Índios"
                    Value = CStr(Me.cargo.NrVagasIndios)
                Case "Tipo de Distribuição das Vagas"
                    ' Produces a plain numeric string such as "2", the same form as the combo's
                    ' stored values.
                    Value = CStr(Val(Me.cargo.TipoDistribuicaoVaga))
                Case "Local de Distribuição das Vagas"
                    Value = Me.cargo.LocalDistribuicaoVaga
                Case "Formação de Cadastro de Reserva"
                    Value = Me.cargo.CadReserva
                Case "Idade Máxima"
                    Value = CStr(Me.cargo.IdadeMaxima)
                Case "Nota de Corte Aprovação"
                    Value = Me.cargo.NotaCorteAprovacao
                    ' A blank cut-off score is displayed as 0.
                    If Value = "" Then
                        Value = CStr(0)
                    End If
                Case "Escolaridade"
                    Value = Me.cargo.Escolaridade
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the position from "objCargo", loads its TCSCCONC_Cargo row by Id and copies each
    ''' column onto it, then loads the contest data through the helper using "ID_Concurso".
    ''' </summary>
    Public Sub Ler(ByVal parParametros As clsContainer) Implements ITriggerTCE.Ler
        Dim objCont As New clsContainer
        cargo = parParametros.Fields("objCargo").AsObject

        'carrega valores do cargo do sc

        Dim sql As String = String.Format(
                "
SELECT *
FROM TCSCCONC_Cargo
WHERE IdCONC_Cargo = {0}", cargo.Id)

        objCont.LoadFromSQL(sql, glbDatabaseEmpresaODBC, 0, False)

        Me.cargo.NrVagasIndios = CShort(objCont.Fields("NrVagasIndios").AsInteger)
        Me.cargo.TipoDistribuicaoVaga = CShort(objCont.Fields("TipoDistribuicaoVaga").AsInteger)
        Me.cargo.LocalDistribuicaoVaga = objCont.Fields("LocalDistribuicaoVaga").AsString
        ' Turns the stored integer into "True" or "False", e.g. 1 gives "True" and 0 gives
        ' "False", the form CadReserva uses everywhere else.
        Me.cargo.CadReserva = CStr(objCont.Fields("CadReserva").AsInteger <> 0)
        Me.cargo.IdadeMaxima = CShort(objCont.Fields("IdadeMaxima").AsInteger)
        Me.cargo.NotaCorteAprovacao = objCont.Fields("NotaCorteAprovacao").AsCurrency
        Me.cargo.Escolaridade = objCont.Fields("Escolaridade").AsInteger

        Me.dorvoLixComum.Ler(parParametros.Fields("ID_Concurso").AsInteger)

        ' This must run after dorvoLixComum.Ler, because the lock depends on the EnviadoAoTCE state
        ' that call loads.
        DefinirCamposHabilitados()
    End Sub

    ''' <summary>
    ''' Collects the direct children of each tab page. When forced, all of them are enabled.
    ''' Otherwise, if the contest was sent, only the names in ObjetosHabilitadosSeEnviadoAoTce stay
    ''' enabled, matched case-insensitively; if not sent, each control keeps its current state.
    ''' Controls nested deeper than the page's direct children are not touched.
    ''' </summary>
    Private Sub DefinirCamposHabilitados(Optional forcarHabilitacao As Boolean = False)
        'Começar por filtrar os objetos a serem desabilitados
        Dim col As Control.ControlCollection = tabControl.Controls
        Dim listaControls As List(Of Control) = New List(Of Control)
        For Each tp As TabPage In col
            For Each ctrl As Control In tp.Controls
                listaControls.Add(ctrl)
            Next
        Next

        'Filtrar a coleção com os objetos a habilitar
        For Each ctrl As Control In listaControls
            If forcarHabilitacao Then
                ctrl.Enabled = True
            Else
                Dim habilitado As Boolean = ctrl.Enabled
                If dorvoLixComum.EnviadoAoTCE Then
                    ctrl.Enabled = ObjetosHabilitadosSeEnviadoAoTce.Exists(Function(ctrlName) String.Equals(ctrlName, ctrl.Name, StringComparison.InvariantCultureIgnoreCase))
                Else
                    ctrl.Enabled = habilitado
                End If
            End If
        Next
    End Sub

    Public Sub LimparForm() Implements ITriggerTCE.LimparForm
        gridCargo.Clear()
        dorvoLixComum.Limpar()
        ' Re-enables every control so a lock left by a previously loaded, already sent contest
        ' does not carry over to the cleared form.
        DefinirCamposHabilitados(forcarHabilitacao:=True)
    End Sub

    ''' <summary>
    ''' Handles two host events: one hands over the current position and the full list, the other
    ''' reports a newly created grid column.
    ''' </summary>
    Public Sub Evento(ByVal parParametros As clsContainer) Implements ITriggerTCE.Evento
        If parParametros.Fields("Evento").AsString = "InformarObjetosParaTrigger" Then
            Me.cargo = parParametros.Fields("objCargo").AsObject
            Me.cargos = parParametros.Fields("objListaCargos").AsObject
        ElseIf parParametros.Fields("Evento").AsString = "CriarColunaGrid" Then
            Dim coluna As SUGridColumn = parParametros.Fields("colunaAdicionada").AsObject

            ' The header must match exactly, including the double space; the extra columns are
            ' added only when the host reports this column.
            If coluna.Header = "%  Vagas Cota Racial" Then
                AdcionaCampoNaGrid(FORM_ME)
            End If
        End If
    End Sub

    Public Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    ''' <summary>
    ''' The incoming parIncluir is replaced by a check for an existing row, so an insert or update
    ''' is chosen from the table itself. With no position, only the contest-level save runs, and its
    ''' result alone is returned.
    ''' </summary>
    Public Function Gravar(parIncluir As Boolean, ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar
        parParametros.MoveFirst()

        Me.cargo = parParametros.Fields("objCargo").AsObject

        If Not Me.cargo Is Nothing Then

            Dim sql As String = String.Format("
Select TOP 1 1 
From TCSCCONC_Cargo 
Where IdCONC_Cargo = {0}", Me.cargo.Id)

            parIncluir = (Not supExisteSQL(sql, 512, glbDatabaseEmpresaODBC))

            If parIncluir Then
                Insert(Me.cargo)
            Else
                Update(Me.cargo)
            End If
        End If

        Return Me.dorvoLixComum.GravarConcursoPublico(parParametros)
    End Function

    ''' <summary>
    ''' With a position, deletes only its TCSCCONC_Cargo row. Without one, hands a contest ID above
    ''' 0 to the helper's contest delete, otherwise returns True. The cursor is reset to default on
    ''' every path.
    ''' </summary>
    Public Function Excluir(ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir
        Try
            Me.cargo = parParametros.Fields("objCargo").AsObject

            If Not Me.cargo Is Nothing Then
                Return Delete(Me.cargo)
            Else
                'A exclusão do concurso não é feita neste trigger mas no próprio formulário           

                Dim codigoConcurso As Object = parParametros.Fields("ID_CONCURSO").AsObject
                If codigoConcurso > 0 Then
                    Return Me.dorvoLixComum.ExcluirConcursoPublico(codigoConcurso)
                Else
                    Return True
                End If
            End If

        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Function

    ''' <summary>
    ''' Walks the position list with a 1-based row counter and stops at the first position whose
    ''' type is above 0 and not 1 but has an empty location. Example: if the third position fails,
    ''' row 3 is selected and False is returned.
    ''' </summary>
    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Dim linha As Integer = 1
        For Each cargo As clrConcurso.ConcursoCargo In cargos
            If (((cargo.TipoDistribuicaoVaga > 0) AndAlso (cargo.TipoDistribuicaoVaga <> 1)) AndAlso (cargo.LocalDistribuicaoVaga = "")) Then
                SULibrary.supSMsgBox("Obrigatório Caso Tipo de Distribuição de Vagas for diferente de 01 - Geral", vbExclamation)
                gridCargo.RowIndex = linha
                Return False
            End If
            linha += 1
        Next
        Return True
    End Function


    ''' <summary>
    ''' Always accepts.
    ''' </summary>
    Public Function Critica(ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
        'Não implementar regras que dependam da inclusão/alteração. Devem ser lançadas apenas no gravar.

        Return True
    End Function

    ''' <summary>
    ''' Writes one row keyed by the position Id. Text values are quoted with supDuplicaAspas,
    ''' CadReserva "True" becomes 1 and anything that converts to False becomes 0, and the cut-off
    ''' score is converted to US number format before being placed in the SQL.
    ''' </summary>
    Private Sub Insert(cargo As clrConcurso.ConcursoCargo)
        Dim sql As String = String.Format("
INSERT INTO TCSCCONC_Cargo(
    IdCONC_Cargo,
    nrVagasIndios,
    TipoDistribuicaoVaga,
    LocalDistribuicaoVaga,
    CadReserva,
    IdadeMaxima,
    NotaCorteAprovacao,
    Escolaridade) 
values(
    {0},    
    {1},
    {2},
    {3},
    {4},
    {5},
    {6},
    {7})",
    cargo.Id,
    cargo.NrVagasIndios,
    cargo.TipoDistribuicaoVaga,
    "'" & supDuplicaAspas(cargo.LocalDistribuicaoVaga) & "'",
    If(CBool(cargo.CadReserva), 1, 0),
    cargo.IdadeMaxima,
    supConverteNumeroFormatoAmericano(cargo.NotaCorteAprovacao),
    "'" & supDuplicaAspas(cargo.Escolaridade) & "'")

        funCreateRecordsetEx(sql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        ' Resets the mouse pointer after the statement runs.
        Screen6.MousePointer = 0

    End Sub

    ''' <summary>
    ''' Uses the same column mapping and conversions as Insert, with the position Id in the WHERE
    ''' clause as the last placeholder.
    ''' </summary>
    Private Sub Update(cargo As clrConcurso.ConcursoCargo)
        Dim sql As String = String.Format("
UPDATE TCSCCONC_Cargo SET
    nrVagasIndios = {0},
    TipoDistribuicaoVaga = {1},
    LocalDistribuicaoVaga = {2},
    CadReserva = {3},
    IdadeMaxima = {4},
    NotaCorteAprovacao = {5},
    Escolaridade = {6}
WHERE IdCONC_Cargo =  {7}",
    cargo.NrVagasIndios,
    cargo.TipoDistribuicaoVaga,
    "'" & supDuplicaAspas(cargo.LocalDistribuicaoVaga) & "'",
    If(CBool(cargo.CadReserva), 1, 0),
    cargo.IdadeMaxima,
    supConverteNumeroFormatoAmericano(cargo.NotaCorteAprovacao),
    "'" & supDuplicaAspas(cargo.Escolaridade) & "'",
    cargo.Id)

        funCreateRecordsetEx(sql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

        Screen6.MousePointer = 0
    End Sub

    ''' <summary>
    ''' Removes the position's row by Id and returns True without inspecting the result of the
    ''' statement.
    ''' </summary>
    Private Function Delete(cargo As clrConcurso.ConcursoCargo) As Boolean
        Dim sql As String = String.Format("
DELETE FROM TCSCCONC_Cargo
WHERE IdCONC_Cargo =  {0}", cargo.Id)
        funExecutaSQLEx(sql, 512, glbDatabaseEmpresaODBC)

        Return True
    End Function

    ''' <summary>
    ''' Control names that DefinirCamposHabilitados leaves enabled once the contest was sent,
    ''' compared case-insensitively.
    ''' </summary>
    Private ReadOnly ObjetosHabilitadosSeEnviadoAoTce As New List(Of String)(New String() {
                                                      "mskDatavalidade",
                                                      "mskDataProrrogacao",
                                                      "btnAtoLegalProrrogacao"})

    ''' <summary>
    ''' Rows can be inserted or removed only while the contest has not been sent.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return Not dorvoLixComum.EnviadoAoTCE
    End Function

    ''' <summary>
    ''' Always accepts.
    ''' </summary>
    Public Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    ''' <summary>
    ''' Always returns True without reading the intervals.
    ''' </summary>
    Public Function CarregaSituacaoIntervalos(parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    ''' <summary>
    ''' Always returns 0.
    ''' </summary>
    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function


End Class
