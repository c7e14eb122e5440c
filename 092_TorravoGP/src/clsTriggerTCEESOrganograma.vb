' Adds a Sim/Não column to the level grid of the org-chart screen that marks which level carries
' the UG parametrization. It keeps DORVOLIX_PARAMETRIZACAO_UG_NIVEL, and the
' DORVOLIX_PARAMETRIZACAO_UG rows tied to it, in line with that choice. Ler fills the flag of one
' level at a time into the typNivel array held in the container. Critica either validates the grid
' or checks whether a stored choice that has dependent rows is being replaced. Gravar compares the
' checked level with the stored one and deletes or recreates the level row when they differ. The
' write helpers report failure by rolling back and returning False, while the read helpers throw.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

''' <summary>
''' Org-chart screen hooks. Adds the "Parametrizar por UG" column to the level grid and keeps
''' DORVOLIX_PARAMETRIZACAO_UG_NIVEL in step with the level checked there.
''' </summary>
Public Class clsTriggerTCEESOrganograma
    Implements ITriggerTCE
    ''' <summary>
    ''' Only the texts shown to the user; the stored values are the checkbox constants written as
    ''' strings.
    ''' </summary>
    Private Const TEXTO_OPCAO_SELECT_LIST_SIM As String = "Sim"
    Private Const TEXTO_OPCAO_SELECT_LIST_NAO As String = "Não"

    Public Sub Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
        ' Casts to frmOrganograma to reach Frame3D1; the level grid must be named trgNivel inside
        ' it.
        Dim lrGrid As SUGrid = CType(CType(parForm, frmOrganograma).Frame3D1.Controls("trgNivel"), SUGrid)
        ' Frame, grid and form are resized together to make room for the extra column: a 550-wide
        ' grid inside a 570-wide frame, on a form of 600 by 478.
        CType(parForm, frmOrganograma).Frame3D1.Size = New Drawing.Size(570, 187)
        lrGrid.Size = New Drawing.Size(550, 187)
        parForm.Size = New Drawing.Size(600, 478)

        Call CriaColunaUsarParametrizacaoUG(lrGrid)
    End Sub

    Private Sub CriaColunaUsarParametrizacaoUG(parGrid As SUGrid)
        Dim colParamUG As New SUGridColumn

        colParamUG.DataType = SUGridColumnDataType.suGridText
        colParamUG.Editable = True
        colParamUG.Alignment = SUGridAlignment.suGridAlignLeftCenter
        colParamUG.Header = "Parametrizar por UG"
        colParamUG.Length = 10
        colParamUG.Scrollbar = SUGridScrollBar.suGridScrollNone
        colParamUG.VListStyle = 17
        colParamUG.ZeroIsValid = False
        colParamUG.Width = 23
        colParamUG.Visible = True
        ' A user-defined value list turns the cell into a two-entry choice instead of free text.
        colParamUG.VListType = SUGridVListType.suGridVListUserDefined
        ' The stored values are the numbers of the checkbox constants as text, "1" for vbChecked
        ' and "0" for vbUnchecked. CBool later turns these into True and False in Gravar and in
        ' the checks.
        colParamUG.VListData(1) = CheckBoxConstants.vbChecked.GetHashCode().ToString()
        colParamUG.VListText(1) = TEXTO_OPCAO_SELECT_LIST_SIM
        colParamUG.VListData(2) = CheckBoxConstants.vbUnchecked.GetHashCode().ToString()
        colParamUG.VListText(2) = TEXTO_OPCAO_SELECT_LIST_NAO


        ' ColumnCount + 1 appends the column after the last existing one in the first layout.
        parGrid.Layouts(1).Columns.Insert(parGrid.Layouts(1).ColumnCount + 1, colParamUG)
    End Sub

    ''' <summary>
    ''' Called once per level, with locContador selecting the array slot to fill. The slot is marked
    ''' checked only when the org chart has a level row for this exact cdNivel.
    ''' </summary>
    Public Sub Ler(parParametros As clsContainer) Implements ITriggerTCE.Ler
        Dim locOrganograma As Integer = parParametros.FieldByName("CdOrganograma").AsInteger
        Dim locCdNivel As Integer = parParametros.FieldByName("cdNivel").AsInteger
        Dim locArrayNivel As typNivel() = parParametros.FieldByName("arrayNivel").Value
        Dim locContador As Integer = CInt(parParametros.FieldByName("locContador").Value)

        Try
            Dim locSQL As String = String.Format("SELECT ID FROM DORVOLIX_PARAMETRIZACAO_UG_NIVEL WITH(NOLOCK) WHERE CD_ORGANOGRAMA = {0} AND CD_NIVEL = {1}", locOrganograma, locCdNivel)

            If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma) = 0 Then
                Throw New Exception(String.Format("Erro ao carregar a parametrização de UG referente ao organograma {0}.", locOrganograma))
            End If

            If Not glbSnapShot.EOF AndAlso glbSnapShot("ID").Value IsNot Nothing Then
                locArrayNivel(locContador).usarParametrizacaoUG = CheckBoxConstants.vbChecked.GetHashCode().ToString()
            Else
                locArrayNivel(locContador).usarParametrizacaoUG = CheckBoxConstants.vbUnchecked.GetHashCode().ToString()
            End If
        Finally
            ' Puts the array back into the container even if the query throws, so the caller gets
            ' any slot that was set.
            parParametros.FieldByName("arrayNivel").Value = locArrayNivel
            glbSnapShot.Close()
        End Try

    End Sub

    Public Sub LimparForm() Implements ITriggerTCE.LimparForm
    End Sub

    Public Sub Evento(parParametros As clsContainer) Implements ITriggerTCE.Evento
    End Sub

    Public Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
    End Function

    Public Function Gravar(parIncluir As Boolean, parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar
        Dim locExecutado As Boolean = True
        Dim locOrganograma As Integer = parParametros.FieldByName("CdOrganograma").AsInteger
        Dim locArrayNivel As typNivel() = CType(parParametros.FieldByName("arrayNivel").Value, typNivel())
        ' Levels whose flag was never filled are left out; the rest carry "1" or "0".
        Dim locMarcados As typNivel() = (From nivel As typNivel In locArrayNivel
                                         Where Not IsNothing(nivel.usarParametrizacaoUG)).ToArray()

        ' Returns 0 when the org chart has no stored level.
        Dim locCdNivelParametrizacaoAtual As Integer = ObtercdNivelParametrizacaoAtual(locOrganograma)

        Dim locDescelecionouNivel As Boolean = locMarcados.Any(
            Function(nivel As typNivel)
                ' True when some level other than the stored one is checked. Example: stored level
                ' 2 and level 3 set to "1" give True. With no stored level (0), any checked level
                ' gives True.
                Return Not (nivel.cdNivel = locCdNivelParametrizacaoAtual) And CBool(nivel.usarParametrizacaoUG)
            End Function)

        Dim locAtualAlterado As Boolean = locMarcados.Any(
            Function(nivel As typNivel)
                ' True when the stored level appears in the grid but is set to "0".
                Return (nivel.cdNivel = locCdNivelParametrizacaoAtual) And (Not CBool(nivel.usarParametrizacaoUG))
            End Function)

        ' A new choice deletes every UG row and level row of the org chart before inserting the
        ' level, so department values tied to the old level do not survive. Unchecking the stored
        ' level only deletes. In any other case nothing is written and True is returned.
        If locDescelecionouNivel Then
            ' First reads the string flag as a Boolean and takes the first level whose value
            ' converts to True.
            Dim locNovoCdNivelParametrizacao As Integer = locMarcados.First(Function(nivel As typNivel) nivel.usarParametrizacaoUG).cdNivel
            ' And evaluates both calls, so the insert is attempted even if the delete reported
            ' failure.
            locExecutado = DeletarParametrizacao(locOrganograma) And
                CriarNovaParametrizacaoNivel(locOrganograma, locNovoCdNivelParametrizacao)
        ElseIf locAtualAlterado Then
            locExecutado = DeletarParametrizacao(locOrganograma)

        End If

        Return locExecutado
    End Function

    Public Function Excluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir
        Dim locOrganograma As Integer = parParametros.FieldByName("CdOrganograma").AsInteger
        ' Deleting an org chart removes its UG rows and its level row.
        Return DeletarParametrizacao(locOrganograma)
    End Function

    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
    End Function

    Public Function Critica(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
        If parParametros.FieldByName("validarCamposParametrizacao").AsBoolean Then
            'Está salvando o registro de parametrização de UG do organograma
            Return ValidarCamposParametrizacao(parParametros)
        Else
            'Está salvando/excluindo o registro de organograma
            Return ChecarOuveAlteracaoNaParametrizacaoExiste(parParametros)
        End If
    End Function

#Region "Rotinas de Persistência"

    ''' <summary>
    ''' Runs the INSERT through supCreateRecordset in execute mode; a 0 result calls supRollback and
    ''' returns False.
    ''' </summary>
    Private Function CriarNovaParametrizacaoNivel(cdOrganograma As Integer, nivel As Integer) As Boolean
        CriarNovaParametrizacaoNivel = True

        Dim locSql As String = String.Format("INSERT INTO DORVOLIX_PARAMETRIZACAO_UG_NIVEL(CD_ORGANOGRAMA, CD_NIVEL) VALUES({0},{1})", cdOrganograma, nivel)
        If supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) = 0 Then
            Call supRollback()
            CriarNovaParametrizacaoNivel = False
        End If

    End Function

    ''' <summary>
    ''' Reads the first stored level of the org chart, returning 0 when there is no row or the value
    ''' is null; throws if the query itself fails.
    ''' </summary>
    Private Function ObtercdNivelParametrizacaoAtual(cdOrganograma As Integer) As Integer
        Dim locSql As String = String.Format("SELECT CD_NIVEL FROM DORVOLIX_PARAMETRIZACAO_UG_NIVEL WITH(NOLOCK) WHERE CD_ORGANOGRAMA = {0}", cdOrganograma)
        Dim locCdNivel As Integer

        If supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma) = 0 Then
            Throw New Exception(String.Format("Erro ao carregar a parametrização de UG referente ao organograma {0}.", cdOrganograma))
        End If

        If Not glbSnapShot.EOF AndAlso glbSnapShot("CD_NIVEL").Value IsNot Nothing Then
            locCdNivel = CInt(glbSnapShot("CD_NIVEL").Value)
        End If

        Return locCdNivel
    End Function

    ''' <summary>
    ''' Returns the number of DORVOLIX_PARAMETRIZACAO_UG rows for the org chart, or 0 when the count
    ''' comes back null.
    ''' </summary>
    Private Function HaParametrizacaoUgParaOrganograma(cdOrganograma As Integer) As Integer
        Dim locSql As String = String.Format("SELECT COUNT(ID) as SOMA FROM DORVOLIX_PARAMETRIZACAO_UG WITH(NOLOCK) WHERE CD_ORGANOGRAMA = {0}", cdOrganograma)
        Dim locQuantidade As Integer

        If supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma) = 0 Then
            Throw New Exception(String.Format("Erro ao carregar a parametrização de UG referente ao organograma {0}.", cdOrganograma))
        End If

        If Not glbSnapShot.EOF AndAlso glbSnapShot("SOMA").Value IsNot Nothing Then
            locQuantidade = CInt(glbSnapShot("SOMA").Value)
        End If

        Return locQuantidade
    End Function

    Private Function DeletarParametrizacao(cdOrganograma As Integer) As Boolean
        ' Deletes the dependent UG rows before the level row. Or evaluates both calls, so the
        ' second delete runs even if the first fails, and the result is True if either one
        ' succeeded.
        Return ExcluirParametrizacaoUgPorOrganograma(cdOrganograma) Or ExcluirParametrizacaoUgNivelPorOrganograma(cdOrganograma)
    End Function

    ''' <summary>
    ''' A 0 result from supCreateRecordset calls supRollback and returns False; otherwise the
    ''' function returns True.
    ''' </summary>
    Private Function ExcluirParametrizacaoUgNivelPorOrganograma(cdOrganograma As Integer) As Boolean
        ExcluirParametrizacaoUgNivelPorOrganograma = True

        Dim locSql As String = String.Format("DELETE FROM DORVOLIX_PARAMETRIZACAO_UG_NIVEL WHERE CD_ORGANOGRAMA	= {0}", cdOrganograma)

        If supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) = 0 Then
            Call supRollback()
            ExcluirParametrizacaoUgNivelPorOrganograma = False
        End If
    End Function

    ''' <summary>
    ''' Follows the same failure handling as the level-row delete, but on the per-department table.
    ''' </summary>
    Private Function ExcluirParametrizacaoUgPorOrganograma(cdOrganograma As Integer) As Boolean
        ExcluirParametrizacaoUgPorOrganograma = True

        Dim locSql As String = String.Format("DELETE FROM DORVOLIX_PARAMETRIZACAO_UG WHERE CD_ORGANOGRAMA	= {0}", cdOrganograma)

        If supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) = 0 Then
            Call supRollback()
            ExcluirParametrizacaoUgPorOrganograma = False
        End If
    End Function

#End Region

#Region "Criticas da tela de organograma"

    ''' <summary>
    ''' Accepts the grid when no level is checked, or when the first checked level is the entry at
    ''' locContador - 1 of the filtered list. Every other path ends without a Return and yields
    ''' False. Example: filtered flags for levels 1, 2 and 3 are "0", "1", "0". locContador 2 points
    ''' at level 2, the first checked, giving True; locContador 3 points at level 3, giving False.
    ''' </summary>
    Private Function ValidarCamposParametrizacao(parParametros As clsContainer) As Boolean
        Dim locArrayNivel As typNivel() = CType(parParametros.FieldByName("arrayNivel").Value, typNivel())
        Dim locNivelSendoAlterado As typNivel
        Dim locMarcados As typNivel() = (From nivel As typNivel In locArrayNivel
                                         Where Not IsNothing(nivel.usarParametrizacaoUG)).ToArray()
        ' The counter in the container is turned into a zero-based index into locMarcados, not
        ' into the full array.
        Dim locContador As Integer = CInt(parParametros.FieldByName("locContador").Value) - 1
        Dim locPodeExcluirNivel As Boolean = locMarcados.Any(Function(nivel As typNivel) nivel.usarParametrizacaoUG)

        If locPodeExcluirNivel Then
            locNivelSendoAlterado = (From nivel As typNivel In locMarcados
                                     Where nivel.usarParametrizacaoUG).First()
        End If

        If Not locPodeExcluirNivel Then
            Return True
        ElseIf locPodeExcluirNivel And locNivelSendoAlterado.cdNivel = locMarcados(locContador).cdNivel Then
            Return True
        End If

    End Function

    ''' <summary>
    ''' Returns True only when a level is checked in the grid, a level is stored, the two differ and
    ''' UG rows already exist; otherwise the function ends without a Return and yields False.
    ''' Example: stored level 2, level 4 checked and 5 UG rows give True; the same change with 0 UG
    ''' rows gives False.
    ''' </summary>
    Private Function ChecarOuveAlteracaoNaParametrizacaoExiste(parParametros As clsContainer) As Boolean
        Dim locOrganograma As Integer = parParametros.FieldByName("CdOrganograma").AsInteger
        Dim locArrayNivel As typNivel() = parParametros.FieldByName("arrayNivel").Value
        Dim locNivelParametrizadoAtual As Integer = ObtercdNivelParametrizacaoAtual(locOrganograma)    'Obtém o nível que foi parametrizado anteriormente no banco
        Dim locQtdRegistros As Integer = HaParametrizacaoUgParaOrganograma(locOrganograma)             'Obtém a quantidade de registros na DORVOLIX_PARAMETRIZACAO_UG
        ' Null flags are filtered out before the flag text is converted to Boolean.
        Dim locNivelFirstOrDefault As typNivel = (From nivel As typNivel In locArrayNivel
                                                  Where Not IsNothing(nivel.usarParametrizacaoUG) AndAlso
                                                  nivel.usarParametrizacaoUG).FirstOrDefault()
        'Verifica se o nível que está oferecendo o privilégio de parametrizacao foi alterado para outro nível e se há registro associado na DORVOLIX_PARAMETRIZACAO_UG
        If locNivelFirstOrDefault.cdNivel <> 0 AndAlso
            locNivelParametrizadoAtual <> 0 AndAlso
            locNivelFirstOrDefault.cdNivel <> locNivelParametrizadoAtual AndAlso
            locQtdRegistros > 0 Then
            Return True
        End If

    End Function

#End Region

    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    Public Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function
End Class
