' Saves, loads and deletes search setups for the search screen held in glfPesquisa. Named setups
' live in Pesquisa_Configuracoes, and per-user window state lives in Pesquisa_Form, each with
' child tables for filter values and grid columns. Inicializa must run first, because every query
' reads the form sender, object sender and view name from glfPesquisa. The loaded setup's id,
' name, owner and grid order are kept in glfPesquisaCurrentConfig, which only subCurrentConfig
' writes, and each write also refreshes the button bar and caption. One set of write and read
' routines serves both kinds of setup, and the parConfigForm flag picks the tables and key column.
Option Explicit On
Option Strict Off

Imports VB = Microsoft.VisualBasic

''' <summary>
''' Classe de configuração da pesquisa genérica
''' </summary>
Public Class clsPesquisaConfiguracoes
    '-> Componente que utiliza este objeto de validação
    Private glfPesquisa As clsPesquisa
    ''' <summary>
    ''' Holds idHandle, nmConfig, cdUsuario and GridOrderBy of the loaded named setup. An idHandle
    ''' of 0 means no saved setup is loaded, and the delete button, caption and Pesquisa_Form writes
    ''' all branch on that.
    ''' </summary>
    Private glfPesquisaCurrentConfig As SULibrary.clsContainer
    ''' <summary>
    ''' Reloaded by subCarregaFiltros on every load and then handed as a whole to
    ''' Filtros.OrdenaFiltros, so it keeps the filter rows of the last load.
    ''' </summary>
    Private glfConfigFiltros As SULibrary.clsContainer
#Region "CurrentConfig"
    ''' <summary>
    ''' Propriedade que conterá as informações da configuração corrente do objeto
    ''' </summary>
    Public ReadOnly Property CurrentConfig() As SULibrary.clsContainer
        Get
            CurrentConfig = glfPesquisaCurrentConfig
        End Get
    End Property
#End Region
#Region "Inicializa"
    ''' <summary>
    ''' Must be called before any other member, since they all dereference glfPesquisa and the two
    ''' containers. Clearing through SetCurrentConfig(0, True) also runs the button refresh and the
    ''' SetTabIndex call for the empty state.
    ''' </summary>
    Public Sub Inicializa(parPesquisa As clsPesquisa)
        glfPesquisa = parPesquisa

        '-> Inicializa propriedade com a configuração corrente
        glfPesquisaCurrentConfig = New SULibrary.clsContainer

        '-> Container para filtros da configuração
        glfConfigFiltros = New SULibrary.clsContainer

        '-> Zerar a configuração corrente do objeto
        SetCurrentConfig(0, True)
    End Sub
#End Region
#Region "subCurrentConfig"
    ''' <summary>
    ''' The only place the current setup is written. Because it always ends by recomputing button
    ''' states and the caption, any change to the loaded setup must go through here to keep the
    ''' screen in step.
    ''' </summary>
    Private Sub subCurrentConfig(parIdHandle As Integer, parNmConfig As String, parcdUsuario As Integer, parOrderBy As String)
        '-> Preenchimento dos dados da configuração corrente
        glfPesquisaCurrentConfig("idHandle").AsInteger = parIdHandle
        glfPesquisaCurrentConfig("nmConfig").AsString = parNmConfig
        glfPesquisaCurrentConfig("cdUsuario").AsInteger = parcdUsuario
        glfPesquisaCurrentConfig("GridOrderBy").AsString = Trim(parOrderBy)

        '-> Controlar botões de configuração
        subControlaBotoesConfiguracoes()
    End Sub
#End Region
#Region "SetCurrentConfig"
    ''' <summary>
    ''' Função para carregar a configuração padrão
    ''' </summary>
    Public Sub SetCurrentConfig(parConfig As Integer, Optional parZerar As Boolean = False)
        ' With parZerar the existence check and the load are skipped, so parConfig is ignored.
        If parZerar Then
            '-> Limpar configuração
            subCurrentConfig(0, "", 0, "")
        Else
            ' The existence check uses funGetWhere without a user filter, so a setup saved by
            ' another user for the same form, object and view can be loaded. A missing setup
            ' returns before SetTabIndex runs.
            If Not ExisteConfiguracoes(parConfig) Then
                SULibrary.modSULIB.supSMsgBox("Configuração da pesquisa não foi localizada.", VB.MsgBoxStyle.Information)
                Exit Sub
            End If

            '-> Carregar configuração
            subCarregaConfigPesquisa(parConfig)
        End If

        ' Runs after both clearing and loading, so tab order matches the filter controls as they
        ' now stand.
        glfPesquisa.Filtros.SetTabIndex()
    End Sub
#End Region
#Region "GravaConfiguracoes"
    ''' <summary>
    ''' Either inserts a new named setup or overwrites the loaded one, and then rewrites its filter
    ''' and grid rows inside one transaction. With an empty name the existence flag stays True, so
    ''' it always takes the overwrite path. With a name, an insert happens only when the user has no
    ''' setup of that name for this form, object and view. It returns False only on the branch where
    ''' no setup is loaded to overwrite.
    ''' </summary>
    Public Function GravaConfiguracoes(Optional parNmConfig As String = "") As Boolean
        Dim loc_IdHandle As Integer
        Dim loc_NmConfig As String
        Dim loc_OrderBy As String
        Dim loc_existeConfiguracao As Boolean

        '-> Inicializar variáveis locais
        loc_NmConfig = ""
        loc_OrderBy = ""

        '-> Retorno da função: Padrão True
        GravaConfiguracoes = True

        ' The begin, the writes and the commit sit in one Try, so a failing statement rolls back
        ' the inserted header together with the filter and grid rows.
        Try
            '-> Inicio da transação 
            sugBeginTrans()

            loc_existeConfiguracao = True

            '-> Verificar se já existe uma pesquisa com o mesmo nome
            '-> a ser gravada
            If parNmConfig <> "" Then
                ' This checks by name, user, form sender, object sender and view, so the same name
                ' may exist for other users or other screens.
                loc_existeConfiguracao = funExisteConfiguracoesParaUsuario(parNmConfig)
            End If

            If Not loc_existeConfiguracao Then
                '-> Gravar configuração
                loc_IdHandle = NovaConfiguracao(parNmConfig)
                loc_NmConfig = parNmConfig
            Else
                '-> Atualizar configuração corrente
                loc_IdHandle = glfPesquisaCurrentConfig("idHandle").AsInteger

                ' An idHandle of 0 means nothing saved is loaded, so there is no row to update and
                ' the name clash is reported instead.
                If loc_IdHandle = 0 Then
                    '-> Não é possível atualizar uma configuração default
                    '-> do Sistema
                    SULibrary.modSULIB.supSMsgBox("Já existe uma configuração de pesquisa com o nome informado." & vbNewLine & vbNewLine & _
                                    "A configuração não será gravada.", VB.MsgBoxStyle.Information)
                    GravaConfiguracoes = False
                    Exit Function
                Else
                    ' Only the GridOrderBy column is updated. The name and owner of the stored row
                    ' stay as they were.
                    AtualizaConfiguracao(loc_IdHandle)

                    loc_NmConfig = glfPesquisaCurrentConfig("nmConfig").AsString
                    loc_OrderBy = glfPesquisa.GridData.OrderBy
                End If

            End If

            '-> Gravar filtros e colunas da grid
            GravaFiltrosPesquisa(loc_IdHandle, False)
            ' Both calls delete the existing child rows for this id before inserting, so the
            ' stored filters and columns mirror the screen exactly.
            GravaCamposGrid(loc_IdHandle, False)

            '-> Confirma transação
            sugCommitTrans()

            '-> Carrega configuração da pesquisa
            subCurrentConfig(loc_IdHandle, loc_NmConfig, SULibrary.modSULIB.glbCdUsuario, loc_OrderBy)

        Catch ex As Exception
            ' Rolls back only when the library flag says a transaction is open, so an exception
            ' raised before sugBeginTrans took effect does not attempt a rollback.
            If SULibrary.modSUSQL.glbInTransacao Then sugRollback()

            '-> Informar erro ao usuário
            If Err.Description <> "" Then
                ' The message is built from the legacy Err object filled in by the Catch and is
                ' shown only when it carries a description.
                SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), VB.MsgBoxStyle.Exclamation)
            End If
        End Try

    End Function
#End Region
#Region "NovaConfiguracao"
    ''' <summary>
    ''' Inserts a header row through clsContainerDB and then reads its id back by querying the same
    ''' name, user, form, object and view. Descending idHandle order makes the newest matching row
    ''' win when earlier duplicates exist.
    ''' </summary>
    Private Function NovaConfiguracao(parNmConfig As String) As Integer
        Dim loc_data As clsContainerDB
        Dim loc_container As SULibrary.clsContainer
        Dim loc_comando As String
        Dim loc_IdHandle As Integer
        '------------------------------------------------------------

        loc_comando = ""

        loc_data = New clsContainerDB
        loc_data.Inicializar("Pesquisa_Configuracoes", GARMETIX.Financeira.Dominio.enuBancoFinanceira.CP, SULibrary.TipoParametro.STRING_TYPE)

        '-> Dados base da configuração
        loc_data.Servico = enumContainerDBServico.enuInsert
        loc_data.Data("nmConfig").AsString = parNmConfig
        loc_data.Data("cdUsuario").AsInteger = SULibrary.modSULIB.glbCdUsuario
        loc_data.Data("nmFormSender").AsString = glfPesquisa.FormSender.Name
        ' Nulls are allowed so that nmObjectSender can be stored as NULL when the search was
        ' opened without an object sender.
        loc_data.PermiteCamposNulos = True
        If Not glfPesquisa.ObjectSender Is Nothing Then
            loc_data.Data("nmObjectSender").AsString = glfPesquisa.ObjectSender.Name
        Else
            loc_data.Data("nmObjectSender").Value = VBLibrary.VB6VariantMethods.Null6
        End If
        loc_data.Data("nmViewPesquisa").AsString = glfPesquisa.Config.GetViewName
        '-> Ordenamento da grid
        loc_data.Data("GridOrderBy").AsString = glfPesquisa.GridData.OrderBy
        loc_data.Executar()
        loc_data = Nothing

        '-> Buscar ID gravado
        loc_comando = "SELECT TOP 1 idHandle FROM Pesquisa_Configuracoes "
        ' The name goes through supDuplicaAspas and is wrapped the same way funGetWhere wraps it,
        ' so lookups by name compare the same text.
        loc_comando = loc_comando & "WHERE nmConfig = """ & SULibrary.modSULIB.supDuplicaAspas(parNmConfig) & """"
        loc_comando = loc_comando & "  AND cdUsuario = " & CStr(SULibrary.modSULIB.glbCdUsuario)
        loc_comando = loc_comando & "  AND nmFormSender = '" & glfPesquisa.FormSender.Name & "'"
        '--
        If Not glfPesquisa.ObjectSender Is Nothing Then
            loc_comando = loc_comando & "  AND nmObjectSender = '" & glfPesquisa.ObjectSender.Name & "'"
        Else
            ' IS NULL is needed because an equality test against NULL matches no row in SQL.
            loc_comando = loc_comando & "  AND nmObjectSender IS NULL "
        End If
        '--
        loc_comando = loc_comando & "  AND nmViewPesquisa = '" & glfPesquisa.Config.GetViewName & "'"
        loc_comando = loc_comando & " ORDER BY idHandle DESC"

        loc_container = New SULibrary.clsContainer
        loc_container.LoadFromSQL(loc_comando, glbDataBasePAODBC, 0, False)
        loc_IdHandle = loc_container("idHandle").AsInteger

        '-> Retornar o ID criado
        NovaConfiguracao = loc_IdHandle
    End Function
#End Region
#Region "AtualizaConfiguracao"
    ''' <summary>
    ''' Rewrites only the grid order of an existing setup. supCreateRecordset is used here to run a
    ''' statement, and its outcome does not reach the caller.
    ''' </summary>
    Private Sub AtualizaConfiguracao(parConfig As Integer)
        Dim loc_comando As String
        loc_comando = "UPDATE Pesquisa_Configuracoes set " & _
                      "  GridOrderBy = '" & glfPesquisa.GridData.OrderBy & "'" & _
                      "WHERE idHandle = " & parConfig

        '-> Atualizar configuração
        If Not SULibrary.modSUSQL.supCreateRecordset(loc_comando, 512, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.dbOpenSnapshot, 2) Then Exit Sub
    End Sub
#End Region
#Region "getTableFiltros / getTableCamposGrid"
    ''' <summary>
    ''' True selects the tables tied to Pesquisa_Form, keyed by idHandlePesquisa_Form. False selects
    ''' those tied to Pesquisa_Configuracoes, keyed by idHandleConfiguracoes. Each caller builds the
    ''' key column with its own matching If, so table and column names must change together.
    ''' </summary>
    Private Function getTableFiltros(parConfigForm As Boolean) As String
        If parConfigForm Then
            getTableFiltros = "Pesquisa_FormFiltros"
        Else
            getTableFiltros = "Pesquisa_ConfiguracoesFiltros"
        End If
    End Function

    Private Function getTableCamposGrid(parConfigForm As Boolean) As String
        If parConfigForm Then
            getTableCamposGrid = "Pesquisa_FormGrid"
        Else
            getTableCamposGrid = "Pesquisa_ConfiguracoesGrid"
        End If
    End Function
#End Region
#Region "GravaFiltrosPesquisa"
    ''' <summary>
    ''' Deletes and then re-inserts one row per supported control on the search form. Each row holds
    ''' the owner id, the control name, and a field name that is the control name with every "ps_"
    ''' and "_Ate" removed, so "ps_Valor_Ate" gives "Valor". It also stores the order, the
    ''' control-array index or null, and the control's default member as text, passed through
    ''' supDuplicaAspas. The first failing insert ends the loop, leaving the remaining controls
    ''' unsaved.
    ''' </summary>
    Private Sub GravaFiltrosPesquisa(parID As Integer, parConfigForm As Boolean)
        Dim loc_comando As String
        Dim loc_sqlAux As String
        Dim loc_objeto As Object
        Dim loc_nmObjeto As String
        Dim loc_idxInput As Integer
        Dim loc_input As clsPesquisaInput
        '------------------------------------------------------------------------------------------

        '-> Apagar critérios gravados da configuração corrente
        loc_comando = ""
        loc_sqlAux = ""
        loc_objeto = Nothing
        loc_nmObjeto = ""

        '-> Apagar critérios gravados
        ExcluiFiltrosPesquisa(parID, parConfigForm)

        loc_comando = "INSERT INTO " & getTableFiltros(parConfigForm) & " (" & _
                      If(parConfigForm, "idHandlePesquisa_Form", "idHandleConfiguracoes") & _
                      ", nmObjeto, nmField, idOrdem, idxObjeto, vlObjeto) VALUES("

        ' Controls6 includes every control, so funIsValidControl filters it down to the input
        ' types whose default member carries a filter value.
        For Each loc_objeto In glfPesquisa.FormPesquisa.Controls6
            '-> Para cada controle que estiver sendo utilizado para filtrar a pesquisa
            '-> será reservada uma linha para posterior gravação da ordem dos campos
            '-> a serem exibidos na grid
            If funIsValidControl(loc_objeto) Then
                '-> Controle do tipo de filtro
                loc_sqlAux = loc_comando
                '--
                loc_sqlAux = loc_sqlAux & parID
                loc_sqlAux = loc_sqlAux & ",'" & loc_objeto.Name & "'"

                loc_nmObjeto = Replace(loc_objeto.Name, "ps_", "")
                loc_nmObjeto = Replace(loc_nmObjeto, "_Ate", "")

                loc_sqlAux = loc_sqlAux & ",'" & loc_nmObjeto & "'"

                'Identificar a ordem da configuração do campo
                If Mid(loc_objeto.Name, 1, 3) = "ps_" Or _
                    loc_objeto.Name = "btnPesquisaAvancada" Then

                    ' Standard "ps_" controls and the advanced-search toggle get order 0. Other
                    ' controls take the Order of their matching entry in Filtros.Inputs, which
                    ' subCarregaFiltros later uses through ORDER BY idOrdem.
                    loc_sqlAux = loc_sqlAux & ", 0"
                Else
                    ' GetInputIndex maps the control to its input entry, and the returned index is
                    ' used directly to read Inputs.
                    loc_idxInput = glfPesquisa.Filtros.GetInputIndex(loc_objeto)
                    loc_input = glfPesquisa.Filtros.Inputs(loc_idxInput)
                    loc_sqlAux = loc_sqlAux & "," & loc_input.Order
                End If

                '-> Identificar o indice para controle do tipo array
                loc_sqlAux = loc_sqlAux & ","
                ' Array members store their Index. Other controls store null, which
                ' subCarregaFiltros reads back as -1 meaning no element to pick.
                If funIsControlArray(loc_objeto) Then
                    loc_sqlAux = loc_sqlAux & loc_objeto.Index
                Else
                    loc_sqlAux = loc_sqlAux & "null"
                End If

                '-> Gravar o valor do critério a ser considerado
                loc_sqlAux = loc_sqlAux & ",'" & SULibrary.modSULIB.supDuplicaAspas(CStr(VBLibrary.VB6SpecialMethods.GetDefaultMember6(loc_objeto))) & "')"

                '-> Executar inserção
                If Not SULibrary.modSUSQL.supCreateRecordset(loc_sqlAux, 512, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.dbOpenSnapshot, 2) Then Exit Sub
            End If
        Next
    End Sub
#End Region
#Region "GravaCamposGrid"
    ''' <summary>
    ''' Deletes and re-inserts one row per field that is in the view and allowed in the grid. Each
    ''' row stores the field name, its current Ordem and the visible and printable flags as "S" or
    ''' "N". The first failed insert ends the method, skipping the rest.
    ''' </summary>
    Private Sub GravaCamposGrid(parID As Integer, parConfigForm As Boolean)
        Dim loc_comando As String
        Dim loc_container As SULibrary.clsContainer
        '---------------------------------------------------------------

        loc_comando = ""

        loc_container = glfPesquisa.Config.ViewConfig.Fields

        '-> Apagar configuração grid para a configuração corrente
        ExcluiCamposGrid(parID, parConfigForm)

        '-> Configuração das colunas do grid
        loc_comando = "INSERT INTO " & getTableCamposGrid(parConfigForm) & " (" & _
                      If(parConfigForm, "idHandlePesquisa_Form", "idHandleConfiguracoes") & _
                      ", nmField, idOrdem, idVisivel, idImprimivel) VALUES("

        'colunas
        loc_container.MoveFirst()
        While Not loc_container.EOF
            ' FieldInfo defaults to True when the field has no VisivelGrid setting, so only fields
            ' marked as not allowed in the grid are skipped, along with fields not in the view.
            If loc_container("inView").Value And glfPesquisa.Config.ViewConfig.FieldInfo(loc_container("Nome").AsString, "VisivelGrid", True) Then
                If Not SULibrary.modSUSQL.supCreateRecordset(loc_comando & parID & ",'" & loc_container("Nome").AsString & "'" & _
                                                      "," & loc_container("Ordem").AsInteger & _
                                                      ",'" & If(loc_container("VisivelGrid").Value, "S", "N") & "'" & _
                                                      ",'" & If(loc_container("Imprimivel").Value, "S", "N") & "')", 512, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.dbOpenSnapshot, 2) Then
                    ' Leaving here stops the loop, so later fields are not written for this id.
                    Exit Sub
                End If
            End If

            'proximo
            loc_container.MoveNext()
        End While

    End Sub
#End Region
#Region "ExcluiConfiguracoes"
    ''' <summary>
    ''' Deletes the loaded setup's header row by idHandle. The current setup is cleared only when
    ''' the statement succeeds, so a failed delete leaves the screen showing the setup.
    ''' </summary>
    Public Sub ExcluiConfiguracoes()
        Dim loc_comando As String

        '-> Query de delete
        loc_comando = "DELETE FROM Pesquisa_Configuracoes WHERE idHandle = " & glfPesquisaCurrentConfig("idHandle").AsInteger

        '-> Executar delete
        If Not SULibrary.modSUSQL.supCreateRecordset(loc_comando, 512, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.dbOpenSnapshot, 2) Then Exit Sub

        subCurrentConfig(0, "", 0, "")
    End Sub
#End Region
#Region "ExcluiFiltrosPesquisa"
    ''' <summary>
    ''' Removes every filter row of the given owner id from the table chosen by parConfigForm.
    ''' GravaFiltrosPesquisa calls it before re-inserting.
    ''' </summary>
    Public Sub ExcluiFiltrosPesquisa(parIdConfiguracoes As Integer, parConfigForm As Boolean)
        Dim loc_comando As String

        '-> Query de delete
        loc_comando = "DELETE FROM " & getTableFiltros(parConfigForm) & _
                      " WHERE " & _
                      If(parConfigForm, "idHandlePesquisa_Form", "idHandleConfiguracoes") & _
                      " = " & parIdConfiguracoes

        '-> Executar delete
        If Not SULibrary.modSUSQL.supCreateRecordset(loc_comando, 512, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.dbOpenSnapshot, 2) Then Exit Sub
    End Sub
#End Region
#Region "ExcluiCamposGrid"
    ''' <summary>
    ''' Removes every grid-column row of the given owner id, so GravaCamposGrid can rewrite the full
    ''' column list.
    ''' </summary>
    Public Sub ExcluiCamposGrid(parIdConfiguracoes As Integer, parConfigForm As Boolean)
        Dim loc_comando As String

        '-> Query de delete
        loc_comando = "DELETE FROM " & getTableCamposGrid(parConfigForm) & _
                      " WHERE " & _
                      If(parConfigForm, "idHandlePesquisa_Form", "idHandleConfiguracoes") & _
                      " = " & parIdConfiguracoes

        '-> Executar delete
        If Not SULibrary.modSUSQL.supCreateRecordset(loc_comando, 512, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.dbOpenSnapshot, 2) Then Exit Sub

    End Sub
#End Region
#Region "ExisteConfiguracoes"
    ''' <summary>
    ''' With the default parConfig of 0 the id condition is dropped. The check then asks whether any
    ''' user has any setup for this form, object and view, which is how the load button is enabled.
    ''' TOP 1 1 only tests for presence.
    ''' </summary>
    Private Function ExisteConfiguracoes(Optional parConfig As Integer = 0) As Boolean
        Dim loc_comando As String
        Dim loc_container As SULibrary.clsContainer
        '--------------------------------------------------------------------------

        loc_comando = "SELECT TOP 1 1 FROM Pesquisa_Configuracoes"
        loc_container = New SULibrary.clsContainer

        '-> Considerar dados da query
        loc_comando = loc_comando & funGetWhere(, parConfig, "") '-> Sem considerar filtro por usuário

        '-> Executar select
        loc_container.LoadFromSQL(loc_comando, glbDataBasePAODBC, 0, False)

        '-> Retorno da função
        ExisteConfiguracoes = loc_container.Count > 0
    End Function
#End Region
#Region "funExisteConfiguracoesParaUsuario"
    ''' <summary>
    ''' Scoped to the logged-in user and the given name, so GravaConfiguracoes can decide between
    ''' insert and overwrite.
    ''' </summary>
    Private Function funExisteConfiguracoesParaUsuario(parNmConfig As String) As Boolean
        Dim loc_comando As String
        Dim loc_container As SULibrary.clsContainer
        '--------------------------------------------------------------------------

        loc_comando = "SELECT TOP 1 1 FROM Pesquisa_Configuracoes"
        loc_container = New SULibrary.clsContainer

        '-> Considerar dados da query
        loc_comando = loc_comando & funGetWhere(SULibrary.modSULIB.glbCdUsuario, , parNmConfig) '-> Com filtro pelo usuário

        '-> Executar select
        loc_container.LoadFromSQL(loc_comando, glbDataBasePAODBC, 0, False)

        '-> Retorno da função
        funExisteConfiguracoesParaUsuario = loc_container.Count > 0
    End Function
#End Region
#Region "funGetWhere"
    ''' <summary>
    ''' Builds a WHERE clause from the optional id, name and user, each added only when it is
    ''' positive or non-empty, and always adds form sender and view. The object sender is added only
    ''' when present. Unlike NovaConfiguracao and listaConfiguracoes, no IS NULL test is added, so
    ''' rows with any nmObjectSender match. For example, id 5 with no object sender gives " WHERE
    ''' idHandle = 5 AND nmFormSender = '…' AND nmViewPesquisa = '…'".
    ''' </summary>
    Private Function funGetWhere(Optional parConfigUser As Integer = 0, _
                                Optional parConfig As Integer = 0, _
                                Optional parNmConfig As String = "") As String
        Dim loc_comando As String
        ' Starts False, which is the Boolean default, and records whether a condition has been
        ' written, so " AND " is placed only between conditions. After the form-sender clause it
        ' is always True.
        Dim loc_where As Boolean
        '--------------------------------------------------------------------------

        loc_comando = " WHERE "

        'início do where
        If parConfig > 0 Then
            If loc_where Then loc_comando = loc_comando & " AND "
            loc_comando = loc_comando & "idHandle = " & parConfig
            loc_where = True
        End If

        If parNmConfig <> "" Then
            If loc_where Then loc_comando = loc_comando & " AND "
            loc_comando = loc_comando & "nmConfig = """ & SULibrary.modSULIB.supDuplicaAspas(parNmConfig) & """"
            loc_where = True
        End If

        '-> Filtro usuário
        If parConfigUser > 0 Then
            If loc_where Then loc_comando = loc_comando & " AND "
            loc_comando = loc_comando & "cdUsuario = " & parConfigUser
            loc_where = True
        End If

        '-> Formulário sender, objeto sender e tela de pesquisa
        If loc_where Then loc_comando = loc_comando & " AND "
        loc_comando = loc_comando & "nmFormSender = '" & glfPesquisa.FormSender.Name & "'"
        loc_where = True
        '--
        If Not glfPesquisa.ObjectSender Is Nothing Then
            If loc_where Then loc_comando = loc_comando & " AND "
            loc_comando = loc_comando & "nmObjectSender = '" & glfPesquisa.ObjectSender.Name & "'"
            loc_where = True
        End If
        '--
        If loc_where Then loc_comando = loc_comando & " AND "
        loc_comando = loc_comando & "nmViewPesquisa = '" & glfPesquisa.Config.GetViewName & "'"
        loc_where = True

        '-> Retornar query
        funGetWhere = loc_comando
    End Function
#End Region
#Region "funIsValidControl"
    ''' <summary>
    ''' The control types accepted as filter inputs. Only these are saved, and only these receive
    ''' restored values.
    ''' </summary>
    Private Function funIsValidControl(parObjeto As Object) As Boolean
        funIsValidControl = TypeOf parObjeto Is SUControls.SUMask Or _
                            TypeOf parObjeto Is VBLibrary.VB6SSCheck Or _
                            TypeOf parObjeto Is VBLibrary.VB6CheckBox Or _
                            TypeOf parObjeto Is VBLibrary.VB6SSOption Or _
                            TypeOf parObjeto Is VBLibrary.VB6OptionButton Or _
                            TypeOf parObjeto Is VBLibrary.VB6ComboBox Or _
                            TypeOf parObjeto Is VBLibrary.VB6TextBox
    End Function
#End Region
#Region "funIsControlArray"
    ''' <summary>
    ''' Treats an object whose TypeName is "Object" as a control array. Otherwise it checks whether
    ''' looking up the control's own name on its parent returns a different object, which happens
    ''' for array members. With VerificarIndice, an element that has an Index of 0 or more is not
    ''' counted. On Error Resume Next means a failing property access skips that assignment, leaving
    ''' the previous result.
    ''' </summary>
    Private Function funIsControlArray(parObjeto As Object, Optional VerificarIndice As Boolean = False) As Boolean
        On Error Resume Next

        funIsControlArray = VBLibrary.VB6Methods.TypeName6(parObjeto) = "Object"

        If Not funIsControlArray Then
            funIsControlArray = Not parObjeto.Parent.Controls(parObjeto.Name) Is parObjeto

            If VerificarIndice And funIsControlArray Then
                If parObjeto.Index >= 0 Then
                    funIsControlArray = False
                End If
            End If
        End If

    End Function
#End Region
#Region "listaConfiguracoes"
    ''' <summary>
    ''' Lists every user's setups for this form, object and view, with the user's name, sorted by
    ''' user name and then setup name. The user table is joined from a database whose name is
    ''' glbPrefixoSql plus a suffix chosen by SISTEMA_ENTRADA. Only users with CdUsuario above 0 are
    ''' included.
    ''' </summary>
    Public Function listaConfiguracoes() As SULibrary.clsContainer
        Dim loc_comando As String
        Dim loc_view As String
        '--------------------------------------------------------------------------

        loc_comando = ""

        '-> Prefixo em View com o nome e login do usuário
        loc_view = glbPrefixoSql
        ' Compared in upper case, so the system name matches regardless of letter case.
        If UCase(SISTEMA_ENTRADA) = "CPCETIL" Then
            loc_view = loc_view & "CPC"
        ElseIf UCase(SISTEMA_ENTRADA) = "STCETIL" Then
            loc_view = loc_view & "CPT"

        ElseIf UCase(SISTEMA_ENTRADA) = "ORCETIL" Then
            loc_view = loc_view & "CPO"

        ElseIf UCase(SISTEMA_ENTRADA) = "IACETIL" Then
            loc_view = loc_view & "IACETIL"

        Else
            ' An unrecognised system leaves before the container is created, so the function
            ' returns Nothing, and callers must allow for that.
            Exit Function
        End If

        loc_view = loc_view & ".dbo.Usuario Usuario"

        listaConfiguracoes = New SULibrary.clsContainer

        '-> Compor comando
        loc_comando = "SELECT CONFIG.idHandle, CONFIG.cdUsuario, USUARIO.NmUsuario, CONFIG.nmConfig "
        loc_comando = loc_comando & "FROM Pesquisa_Configuracoes CONFIG"
        loc_comando = loc_comando & "  INNER JOIN " & loc_view & " ON (CONFIG.cdUsuario = USUARIO.CdUsuario AND USUARIO.CdUsuario > 0)"

        '-> Filtro por form sender, object sender e view
        loc_comando = loc_comando & "WHERE nmFormSender = '" & glfPesquisa.FormSender.Name & "'"
        If Not glfPesquisa.ObjectSender Is Nothing Then
            loc_comando = loc_comando & "  AND nmObjectSender = '" & glfPesquisa.ObjectSender.Name & "'"
        Else
            loc_comando = loc_comando & "  AND nmObjectSender IS NULL "
        End If
        loc_comando = loc_comando & "  AND nmViewPesquisa = '" & glfPesquisa.Config.GetViewName & "'"
        loc_comando = loc_comando & " ORDER BY USUARIO.NmUsuario, nmConfig"

        '-> Carrega container
        listaConfiguracoes.LoadFromSQL(loc_comando, glbDataBasePAODBC, 0, False)
    End Function
#End Region
#Region "subCarregaConfigPesquisa"
    ''' <summary>
    ''' Loads a named setup in a fixed order. It reads the header without a user filter, pushes the
    ''' saved filter values into the controls, and rebuilds the column order. It then records the
    ''' setup as current, which refreshes buttons and caption, and rebuilds the grid columns.
    ''' CarregaOrdemGrid must come before CarregaColunasGrid so the columns are built from the new
    ''' Ordem values.
    ''' </summary>
    Private Sub subCarregaConfigPesquisa(parConfig As Integer)
        Dim loc_comando As String
        Dim loc_container As SULibrary.clsContainer
        '-------------------------------------------------------------------------

        '-> Comando SQL
        loc_comando = "SELECT * FROM Pesquisa_Configuracoes"
        loc_container = New SULibrary.clsContainer

        '-> Considerar dados da query
        loc_comando = loc_comando & funGetWhere(, parConfig, "") '-> Sem considerar filtro por usuário

        '-> Executar select
        loc_container.LoadFromSQL(loc_comando, glbDataBasePAODBC, 0, False)

        subCarregaFiltros(parConfig, False)

        '-> Carrega ordenação selecionada
        CarregaOrdemGrid(False, parConfig)

        '-> Carregar dados principais da configuração carregada
        subCurrentConfig(parConfig, loc_container("nmConfig").AsString, loc_container("cdUsuario").AsInteger, loc_container("GridOrderBy").AsString)

        '-> Carrega colunas e ordenação da grid
        glfPesquisa.CarregaColunasGrid(False)
    End Sub
#End Region
#Region "subCarregaFiltros"
    ''' <summary>
    ''' Reads the filter rows of one owner id in idOrdem order and restores each saved value into
    ''' the control of the same name, picking the saved element when the control is an array. Saved
    ''' "ps_" controls that no longer exist on the form are handed to Filtros as standard-search
    ''' fields instead. Afterwards the filters are reordered, the scroll is reset, the tab order is
    ''' rebuilt and focus goes to the first filter.
    ''' </summary>
    Private Sub subCarregaFiltros(parID As Integer, parConfigForm As Boolean)
        Dim loc_comando As String
        Dim loc_objeto As Object
        Dim loc_nmObjeto As String
        Dim loc_idxObjeto As Short
        Dim loc_vlObjeto As String
        '-----------------------------------------------------------------------------------------------------

        '-> Selecionar filtros do usuário
        loc_comando = "SELECT * FROM " & getTableFiltros(parConfigForm) & " WHERE " & _
                      If(parConfigForm, "idHandlePesquisa_Form", "idHandleConfiguracoes") & _
                      " = " & parID & " ORDER BY idOrdem "
        loc_objeto = Nothing
        loc_nmObjeto = ""
        loc_vlObjeto = ""

        '-> Execução da query
        glfConfigFiltros.LoadFromSQL(loc_comando, glbDataBasePAODBC, 0, False)

        While Not glfConfigFiltros.EOF
            loc_nmObjeto = glfConfigFiltros("nmObjeto").AsString
            ' A stored null index becomes -1, which later means the array itself is kept and no
            ' element is selected.
            loc_idxObjeto = If(modRotinas.IsNull(glfConfigFiltros("idxObjeto").AsInteger), -1, glfConfigFiltros("idxObjeto").AsInteger)
            loc_vlObjeto = glfConfigFiltros("vlObjeto").AsString

            ' Applies only to standard "ps_" controls missing from the form. The saved nmField is
            ' registered with Filtros, and the standard-search visibility follows the
            ' advanced-search checkbox being unchecked.
            If Not funControlExistInForm(loc_nmObjeto) And Mid(loc_nmObjeto, 1, 3) = "ps_" Then
                '-> Identifica controles da pesquisa padrão que não existem mais na 
                '-> tela
                glfPesquisa.Filtros.SetFieldPesquisaPadrao(glfConfigFiltros("nmField").AsString)
                '-> Atualizar checkbox de pesquisa avançada
                glfPesquisa.Filtros.SetVisiblePesquisaPadrao(Not (glfPesquisa.FormPesquisa.btnPesquisaAvancada.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked))
            End If

            ' Reset before each lookup, so that when the name is not found the failed lookup
            ' leaves Nothing here and not the previous row's control.
            loc_objeto = Nothing

            '-> Identificar controle
            On Error Resume Next
            ' On Error Resume Next stays active for the rest of this method, so an unknown name
            ' and any later failing call, including the reorder and focus calls after the loop,
            ' continue silently.
            loc_objeto = glfPesquisa.FormPesquisa.Controls6(loc_nmObjeto)

            ' Array holders pass through funIsControlArray even though they are not input types
            ' themselves. The element chosen below is then checked again with funIsValidControl.
            If Not loc_objeto Is Nothing And (funIsValidControl(loc_objeto) Or funIsControlArray(loc_objeto)) Then
                If funIsControlArray(loc_objeto) Then
                    '-> Controle possui índice
                    If loc_idxObjeto >= 0 Then loc_objeto = loc_objeto(loc_idxObjeto)
                End If

                '-> Carregar valor do filtro
                If Not loc_objeto Is Nothing And funIsValidControl(loc_objeto) Then
                    subCarregaValorObjeto(loc_objeto, loc_vlObjeto)
                End If
            End If

            '-> Atualizar valor do critério
            glfConfigFiltros.MoveNext()
        End While

        '-> Ordena os filtros
        glfPesquisa.Filtros.OrdenaFiltros(glfConfigFiltros)

        ' Scrolls the filter panel back to the top so that the reordered filters start from the
        ' first one.
        glfPesquisa.FormPesquisa.VScroll.Value = 0

        '-> Ativar tabindex
        glfPesquisa.Filtros.SetTabIndex()

        '-> Enviar foco para o primeiro controle
        glfPesquisa.Filtros.SetFocus()

    End Sub
#End Region
#Region "funControlExistInForm"
    ''' <summary>
    ''' A linear scan over every control comparing names, used because looking up a missing name
    ''' through Controls6 would raise an error.
    ''' </summary>
    Private Function funControlExistInForm(parNmControl As String) As Boolean
        Dim loc_control As Object
        funControlExistInForm = False

        For Each loc_control In glfPesquisa.FormPesquisa.Controls6
            If loc_control.Name = parNmControl Then
                funControlExistInForm = True
                Exit For
            End If
        Next
    End Function
#End Region
#Region "subCarregaValorObjeto"
    ''' <summary>
    ''' For combo boxes, selects the first item whose text equals the saved value. No match, or an
    ''' empty list, leaves the current selection unchanged.
    ''' </summary>
    Private Sub subCarregaValorObjeto(parObj As Object, parVlObjeto As String)
        Dim loc_combobox As VBLibrary.VB6ComboBox
        Dim loc_indice As Short
        '-------------------------------------------------------------------------

        If TypeOf parObj Is VBLibrary.VB6ComboBox Then
            '-> Caso seja combo box
            loc_combobox = parObj

            For loc_indice = 0 To loc_combobox.ListCount - 1
                If loc_combobox.List(loc_indice) = parVlObjeto Then
                    loc_combobox.ListIndex = loc_indice
                    Exit For
                End If
            Next
        Else
            '-> Os demais objetos suportados podem ser carregados
            '-> a partir de suas propriedades padrões
            parObj = parVlObjeto
        End If
    End Sub
#End Region
#Region "AtualizaBotoesConfiguracoes"
    ''' <summary>
    ''' Public entry point so other classes can recompute button states and caption without changing
    ''' the current setup.
    ''' </summary>
    Public Sub AtualizaBotoesConfiguracoes()
        subControlaBotoesConfiguracoes()
    End Sub
#End Region
#Region "subControlaBotoesConfiguracoes"
    ''' <summary>
    ''' Skipped while the form is still loading. Load is enabled when any setup exists for this
    ''' screen, whoever owns it. Delete is enabled only when a saved setup is loaded and owned by
    ''' the current user. The Save button gets a separator only when both others are disabled, and
    ''' otherwise the last enabled button of the group gets it. For example, with a loaded setup of
    ''' user 3 and user 3 logged in, both are enabled and only Delete has a separator.
    ''' </summary>
    Private Sub subControlaBotoesConfiguracoes()
        Dim loc_btnExcluiConfig As Boolean
        Dim loc_btnCarregaFiltros As Boolean

        ' Avoids enabling buttons and querying setups before the form has finished loading.
        If glfPesquisa.FormPesquisa.CarregandoForm Then Exit Sub

        '-> Verificar se estão visíveis os botões para a pesquisa
        loc_btnCarregaFiltros = ExisteConfiguracoes()
        '--
        loc_btnExcluiConfig = CurrentConfig("idHandle").AsInteger > 0 And _
                              CurrentConfig("cdUsuario").AsInteger = SULibrary.modSULIB.glbCdUsuario

        '-> Controlar disponibilidade dos botões sobre a pesquisa
        glfPesquisa.FormPesquisa.sbbButtonBar.ButtonEnabled("Exclui configurações da pesquisa") = loc_btnExcluiConfig
        glfPesquisa.FormPesquisa.sbbButtonBar.ButtonEnabled("Carrega configurações da pesquisa") = loc_btnCarregaFiltros

        '-> Verificar posição dos botões
        If loc_btnCarregaFiltros Or loc_btnExcluiConfig Then
            glfPesquisa.FormPesquisa.sbbButtonBar.Buttons("Grava configurações da pesquisa").SeparatorAfter = False
        Else
            glfPesquisa.FormPesquisa.sbbButtonBar.Buttons("Grava configurações da pesquisa").SeparatorAfter = True
        End If

        If loc_btnExcluiConfig Then
            glfPesquisa.FormPesquisa.sbbButtonBar.Buttons("Carrega configurações da pesquisa").SeparatorAfter = False
            glfPesquisa.FormPesquisa.sbbButtonBar.Buttons("Exclui configurações da pesquisa").SeparatorAfter = True
        ElseIf loc_btnCarregaFiltros Then
            glfPesquisa.FormPesquisa.sbbButtonBar.Buttons("Carrega configurações da pesquisa").SeparatorAfter = True
            glfPesquisa.FormPesquisa.sbbButtonBar.Buttons("Exclui configurações da pesquisa").SeparatorAfter = False
        End If

        '-> Exibir nome da pesquisa carregada
        If glfPesquisa.ConfiguracaoPesquisa.CurrentConfig("idHandle").AsInteger > 0 Then
            ' The test reads the setup through glfPesquisa.ConfiguracaoPesquisa while the name
            ' comes from this instance's CurrentConfig. The caption is the title followed by the
            ' setup name in brackets.
            glfPesquisa.FormPesquisa.Caption = glfPesquisa.Config.Title & " - [" & CurrentConfig("nmConfig").AsString & "]"
        Else
            glfPesquisa.FormPesquisa.Caption = glfPesquisa.Config.Title
        End If
    End Sub
#End Region
#Region "GravaConfiguracoesForm"
    ''' <summary>
    ''' Gravar as configurações do form para o usuário logado
    ''' </summary>
    Public Sub GravaConfiguracoesForm()
        ' Inserts or updates the user's Pesquisa_Form row for this form, object and view, storing
        ' size, position, the loaded setup id and the selected grid row. It then reads the row id
        ' back and rewrites its filter and grid-column rows in the Pesquisa_Form child tables. The
        ' existence test goes through funGetWhere, while the update and the read-back add
        ' nmObjectSender IS NULL when there is no object sender.
        Dim loc_comando As String
        Dim loc_cont As New SULibrary.clsContainer
        Dim loc_idHandle As Integer
        '-------------------------------------------------------------

        '-> Montar query de select do form para o usuário
        '-> para atualizar
        If Not ExisteConfiguracoesForm(loc_idHandle) Then
            '-> Inserir novo registro
            loc_comando = "INSERT INTO Pesquisa_Form(" & _
                          "cdUsuario, " & _
                          "nmFormSender, " & _
                          "nmObjectSender, " & _
                          "nmViewPesquisa, " & _
                          "Height, " & _
                          "Width, " & _
                          "FormLeft, " & _
                          "FormTop, " & _
                          "idHandleConfiguracoes, " & _
                          "GridOrderBy, " & _
                          "GridIndexPosition" & _
                          ") VALUES ("

            ' The user code is written as a bare number, matching how the WHERE clauses below
            ' compare cdUsuario.
            loc_comando = loc_comando & CInt(SULibrary.modSULIB.glbCdUsuario) & ","
            loc_comando = loc_comando & "'" & glfPesquisa.FormSender.Name & "',"
            '--
            If Not glfPesquisa.ObjectSender Is Nothing Then
                loc_comando = loc_comando & "'" & glfPesquisa.ObjectSender.Name & "',"
            Else
                loc_comando = loc_comando & "null,"
            End If

            loc_comando = loc_comando & "'" & glfPesquisa.Config.GetViewName & "',"
            loc_comando = loc_comando & glfPesquisa.FormPesquisa.Height & ","
            loc_comando = loc_comando & glfPesquisa.FormPesquisa.Width & ","
            loc_comando = loc_comando & glfPesquisa.FormPesquisa.Left & ","
            loc_comando = loc_comando & glfPesquisa.FormPesquisa.Top & ","
            '--
            If glfPesquisa.ConfiguracaoPesquisa.CurrentConfig("idHandle").AsInteger > 0 Then
                ' The loaded setup is linked by id, and NULL is written when none is loaded, so
                ' reopening the form can tell whether a named setup was active.
                loc_comando = loc_comando & glfPesquisa.ConfiguracaoPesquisa.CurrentConfig("idHandle").AsInteger & ","
            Else
                loc_comando = loc_comando & "null,"
            End If
            '--
            If CurrentConfig("idHandle").AsInteger = 0 Then
                ' The grid order is stored on the form row only when no named setup is loaded.
                ' Otherwise NULL is written, because the setup keeps its own GridOrderBy.
                loc_comando = loc_comando & "'" & glfPesquisa.GridData.OrderBy & "',"
            Else
                loc_comando = loc_comando & "null,"
            End If
            loc_comando = loc_comando & glfPesquisa.FormPesquisa.trgPesquisa.RowIndex & ")"

        Else
            '-> Atualizar form para usuário
            loc_comando = "UPDATE Pesquisa_Form SET "
            loc_comando = loc_comando & "Height = " & glfPesquisa.FormPesquisa.Height & ","
            loc_comando = loc_comando & "Width = " & glfPesquisa.FormPesquisa.Width & ","
            loc_comando = loc_comando & "FormLeft = " & glfPesquisa.FormPesquisa.Left & ","
            loc_comando = loc_comando & "FormTop = " & glfPesquisa.FormPesquisa.Top & ","

            If glfPesquisa.ConfiguracaoPesquisa.CurrentConfig("idHandle").AsInteger > 0 Then
                loc_comando = loc_comando & "idHandleConfiguracoes = " & glfPesquisa.ConfiguracaoPesquisa.CurrentConfig("idHandle").AsInteger & ","
            Else
                loc_comando = loc_comando & "idHandleConfiguracoes = null,"
            End If


            ' Unlike the insert, the update leaves GridOrderBy untouched while a named setup is
            ' loaded, so the last order saved without a setup is kept.
            If CurrentConfig("idHandle").AsInteger = 0 Then
                loc_comando = loc_comando & "GridOrderBy = '" & glfPesquisa.GridData.OrderBy & "',"
            End If

            ' Stores the grid's current row so that CarregaConfiguracoesForm can restore the
            ' selection when parOnlySelections is set.
            loc_comando = loc_comando & "GridIndexPosition = " & glfPesquisa.FormPesquisa.trgPesquisa.RowIndex

            '-> Critério de pesquisa
            loc_comando = loc_comando & " WHERE cdUsuario = " & CInt(SULibrary.modSULIB.glbCdUsuario)
            loc_comando = loc_comando & "  AND nmFormSender = '" & glfPesquisa.FormSender.Name & "'"
            If Not glfPesquisa.ObjectSender Is Nothing Then
                loc_comando = loc_comando & "  AND nmObjectSender = '" & glfPesquisa.ObjectSender.Name & "'"
            Else
                loc_comando = loc_comando & "  AND nmObjectSender IS NULL "
            End If
            loc_comando = loc_comando & "  AND nmViewPesquisa = '" & glfPesquisa.Config.GetViewName & "'"

        End If

        '-> Executar query
        If Not SULibrary.modSUSQL.supCreateRecordset(loc_comando, 512, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.dbOpenSnapshot, 2) Then Exit Sub

        '-> Buscar ID gravado
        loc_comando = "SELECT TOP 1 idHandle FROM Pesquisa_Form "
        ' The id is re-read after the write because the insert path does not return it, and
        ' descending order picks the newest matching row.
        loc_comando = loc_comando & "WHERE cdUsuario = " & CInt(SULibrary.modSULIB.glbCdUsuario)
        loc_comando = loc_comando & "  AND nmFormSender = '" & glfPesquisa.FormSender.Name & "'"
        If Not glfPesquisa.ObjectSender Is Nothing Then
            loc_comando = loc_comando & "  AND nmObjectSender = '" & glfPesquisa.ObjectSender.Name & "'"
        Else
            loc_comando = loc_comando & "  AND nmObjectSender IS NULL "
        End If
        loc_comando = loc_comando & "  AND nmViewPesquisa = '" & glfPesquisa.Config.GetViewName & "'"
        loc_comando = loc_comando & " ORDER BY idHandle DESC"

        loc_cont.LoadFromSQL(loc_comando, glbDataBasePAODBC, 0, False)
        loc_idHandle = loc_cont("idHandle").AsInteger

        '-> Verificar se deverão ser armazenados os filtros da tela de pesquisa
        If glfPesquisa.CarregarUltimaPesquisa Or (Not glfPesquisa.CarregarUltimaPesquisa And Not glfPesquisa.IsModal) Then
            ' The condition reduces to CarregarUltimaPesquisa Or Not IsModal. Filters are kept
            ' when last-search reloading is on or when the search is not modal, and grid columns
            ' are saved in every case.
            GravaFiltrosPesquisa(loc_idHandle, True)
        End If
        GravaCamposGrid(loc_idHandle, True)

        loc_cont = Nothing

    End Sub
#End Region
#Region "ExisteConfiguracoesForm"
    ''' <summary>
    ''' Identifica se o form esta gravado para o usuário logado
    ''' </summary>
    Public Function ExisteConfiguracoesForm(ByRef parIdHandle As Integer) As Boolean
        ' Looks up the current user's Pesquisa_Form row for this form and view, and for the object
        ' sender when one is set. It returns presence and passes the row id out through the ByRef
        ' parameter.
        Dim loc_comando As String
        Dim loc_cont As SULibrary.clsContainer
        '-----------------------------------------------------------------------------

        '-> Montar query de select do form para o usuário
        '-> para atualizar
        loc_comando = "SELECT TOP 1 idHandle FROM Pesquisa_Form"
        loc_cont = New SULibrary.clsContainer

        ExisteConfiguracoesForm = False

        loc_comando = loc_comando & funGetWhere(SULibrary.modSULIB.glbCdUsuario, 0, "")

        '-> Executar select
        loc_cont.LoadFromSQL(loc_comando, glbDataBasePAODBC, 0, False)

        ExisteConfiguracoesForm = loc_cont.Count > 0

        parIdHandle = loc_cont("idHandle").AsInteger

    End Function
#End Region
#Region "CarregaConfiguracoesForm"
    ''' <summary>
    ''' Função para carregar as configurações de tela do form, responsável por
    ''' gravar as informações sobre os tamanhos, posições e diversos controles
    ''' como preferências do usuário
    ''' </summary>
    ''' <param name="parOnlyOrderBy">Informar se carrega apenas o ordenamento da grid</param>
    ''' <param name="parOnlyFormPosition">Informar se carrega apenas as posições do form</param>
    Public Function CarregaConfiguracoesForm(parOnlyOrderBy As Boolean, _
                                             parOnlyFormPosition As Boolean, _
                                             parOnlySearchConfig As Boolean, _
                                             parOnlySelections As Boolean) As String
        ' The four flags are independent switches rather than exclusive modes. Position and size,
        ' saved filters, grid order and row selection are each restored only when their flag is
        ' set. The return value is the saved GridOrderBy when parOnlyOrderBy is set, and an empty
        ' string otherwise or when no row exists.
        Dim loc_comando As String
        Dim loc_cont As SULibrary.clsContainer
        '-------------------------------------------------------------------------

        '-> Montar query de select do form para o usuário
        '-> para atualizar
        loc_comando = "SELECT " & If(parOnlyOrderBy, "GridOrderBy", "*") & " FROM Pesquisa_Form"
        loc_cont = New SULibrary.clsContainer

        loc_comando = loc_comando & funGetWhere(SULibrary.modSULIB.glbCdUsuario, 0, "")

        '-> Executar select
        loc_cont.LoadFromSQL(loc_comando, glbDataBasePAODBC, 0, False)

        CarregaConfiguracoesForm = ""

        '-> Armazenar valores iniciais
        glfPesquisa.FormPesquisa.Height = glfPesquisa.FormPesquisa.Height
        ' Records the starting Top only once, while formYInitialPos is still 0, and before any
        ' saved Top is applied below.
        If glfPesquisa.FormPesquisa.formYInitialPos = 0 Then glfPesquisa.FormPesquisa.formYInitialPos = glfPesquisa.FormPesquisa.Top

        ' With no saved form row nothing is restored, and the caller gets an empty string.
        If loc_cont.Count > 0 Then
            If parOnlyFormPosition Then
                '-> Carregar POSIÇÕES E DIMENSÕES do formulário
                glfPesquisa.FormPesquisa.Height = loc_cont("Height").AsInteger
                glfPesquisa.FormPesquisa.Width = loc_cont("Width").AsInteger
                glfPesquisa.FormPesquisa.Left = loc_cont("FormLeft").AsInteger
                glfPesquisa.FormPesquisa.Top = loc_cont("FormTop").AsInteger
            End If

            '-> Campos de critério da pesquisa
            If parOnlySearchConfig Then
                ' The form row's own id keys the Pesquisa_FormFiltros rows written by
                ' GravaConfiguracoesForm.
                subCarregaFiltros(loc_cont("idHandle").AsInteger, True)
            End If

            ' With parOnlyOrderBy the order is returned for the caller to apply. Otherwise it is
            ' applied directly, but not when only the position was requested and not when the
            ' saved order is empty.
            If parOnlyOrderBy Then
                '-> Ordenamento da grid
                CarregaConfiguracoesForm = loc_cont("GridOrderBy").AsString
            ElseIf Not parOnlyFormPosition Then
                If loc_cont("GridOrderBy").AsString <> "" Then
                    '-> Aplica ordenamento das telas..
                    glfPesquisa.Dados.OrderBy(loc_cont("GridOrderBy").AsString)
                End If
            End If

            '-> Carregar posição do grid, identificada atualmente como a geral
            If parOnlySelections Then
                ' Only a saved index above 0 is restored. Dados.Index is set first and the grid
                ' row is taken from it, so data cursor and grid stay aligned.
                If loc_cont("GridIndexPosition").AsInteger > 0 Then
                    glfPesquisa.Dados.Index = loc_cont("GridIndexPosition").AsInteger
                    glfPesquisa.FormPesquisa.trgPesquisa.RowIndex = glfPesquisa.Dados.Index
                End If
            End If
        End If
        loc_cont = Nothing
    End Function
#End Region
#Region "CarregaOrdemGrid"
    ''' <summary>
    ''' Rebuilds the Ordem, VisivelGrid and Imprimivel values of the view's fields from a saved
    ''' column list, then numbers any visible field still at 0 after the saved ones. For example,
    ''' with saved rows A, X and B, where X is no longer a field, and fields A, B and C all visible:
    ''' A gets 1, B gets 2, and C gets 3. When no saved list applies, visible fields at 0 are
    ''' numbered from 0, so the first keeps 0 and the next gets 1.
    ''' </summary>
    Public Sub CarregaOrdemGrid(parConfigForm As Boolean, _
                                Optional parID As Integer = 0)
        Dim loc_idHandle As Integer
        Dim loc_cont As SULibrary.clsContainer
        Dim loc_container As SULibrary.clsContainer
        Dim loc_comando As String
        Dim loc_ordem As Integer
        Dim loc_config As Boolean
        '-----------------------------------------------------------------------------

        loc_cont = New SULibrary.clsContainer
        loc_comando = ""
        loc_ordem = 0

        '-> Verificar se existe configuração salva
        loc_config = ExisteConfiguracoesForm(loc_idHandle)

        ' And binds tighter than Or, so this reads (parConfigForm And loc_config) Or (Not
        ' parConfigForm And parID > 0). All orders are zeroed only when a saved list is about to
        ' be applied.
        If parConfigForm And loc_config Or (Not parConfigForm And parID > 0) Then
            '-> Limpar ordenação
            glfPesquisa.Config.ViewConfig.Fields.MoveFirst()
            While Not glfPesquisa.Config.ViewConfig.Fields.EOF
                glfPesquisa.Config.ViewConfig.Fields("Ordem").AsInteger = 0
                glfPesquisa.Config.ViewConfig.Fields.MoveNext()
            End While
        End If

        loc_container = glfPesquisa.Config.ViewConfig.Fields

        If (parConfigForm And loc_config) Or parID > 0 Then

            If parID > 0 Then
                ' An explicit id replaces the form row id found above, so a named setup's column
                ' list is read instead.
                loc_idHandle = parID
            End If

            '-> Configuração das colunas do grid
            loc_comando = "SELECT nmField, idOrdem, idVisivel, idImprimivel FROM " & getTableCamposGrid(parConfigForm)
            loc_comando = loc_comando & " WHERE " & _
                          If(parConfigForm, "idHandlePesquisa_Form", "idHandleConfiguracoes") & _
                          " = " & loc_idHandle
            loc_comando = loc_comando & " ORDER BY idOrdem "

            '-> Executar select
            loc_cont.LoadFromSQL(loc_comando, glbDataBasePAODBC, 0, False)
            ' Numbering restarts at 1 and advances only for saved fields still present, so missing
            ' fields leave no gaps.
            loc_ordem = 1

            While Not loc_cont.EOF
                ' Locate moves the field container to the matching field, so the assignments below
                ' change that field's row.
                If loc_container.Locate("Nome", loc_cont("nmField").AsString) Then
                    loc_container("Ordem").AsInteger = loc_ordem
                    loc_container("VisivelGrid").Value = (loc_cont("idVisivel").AsString = "S")
                    loc_container("Imprimivel").Value = (loc_cont("idImprimivel").AsString = "S")
                    loc_ordem = loc_ordem + 1
                End If
                loc_cont.MoveNext()
            End While
        End If

        ' Sorting by Ordem before the fill-in pass makes the fields numbered later follow the
        ' saved ones in their existing relative order.
        loc_container.OrderBy("Ordem")
        loc_container.MoveFirst()
        While Not loc_container.EOF
            ' Only visible fields without a position are appended. Hidden fields keep Ordem 0.
            If loc_container("VisivelGrid").Value And loc_container("Ordem").AsInteger = 0 Then
                loc_container("Ordem").AsInteger = loc_ordem
                loc_ordem = loc_ordem + 1
            End If

            loc_container.MoveNext()
        End While

        loc_cont = Nothing
    End Sub
#End Region
End Class
