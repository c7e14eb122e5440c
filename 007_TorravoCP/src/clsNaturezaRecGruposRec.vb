' Saves the links between a revenue nature group and its revenue natures in table
' PPANaturezaReceitaGruposRec, through the IContainerObjeto lifecycle hooks, most of which just
' return success. The rows to save come from a tree object passed in through objetoArvore. Before
' saving, AntesGravar replaces the container's rows with the tree rows marked Selecionado = 'S'
' and writes the group id from the container's current row into every row. ValidarDados first
' queries the database and returns False with a message when the group's subject code is 47 to 50
' and any of the natures is used by a current VPA record. objetoArvore must be set before
' AntesGravar runs, because funFiltraRegistrosGravacao reads it.
Imports SULibrary

Public Class clsNaturezaRecGruposRec
    Implements IContainerObjeto

    ''' <summary>
    ''' Points to the same container as glfServicosDB.Data from construction on, so rows exposed
    ''' through Container are the rows the database service saves.
    ''' </summary>
    Private glfDados As SULibrary.clsContainer
    Private glfServicosDB As New clsContainerDB
    Private glfObjetosVinculados As New clsObjetosVinculados
    Private glfTrvPrincipal As objCarregaArvore
    Private glfNoLock As Boolean = False

    ''' <summary>
    ''' Called from New, so the alias exists before any interface member is used.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        glfDados = glfServicosDB.Data
    End Sub

    Private Function ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
        Return True
    End Function

    Private ReadOnly Property IContainerObjeto_DataView() As SULibrary.clsGridData Implements IContainerObjeto.DataView
        Get

            ' No grid is built for this object, so callers always get Nothing here.
            Return Nothing

        End Get
    End Property

    Private ReadOnly Property IContainerObjeto_Container() As SULibrary.clsContainer Implements IContainerObjeto.Container
        Get
            Return glfDados
        End Get
    End Property

    Public Property NoLock() As Boolean Implements IContainerObjeto.NoLock
        Get
            Return glfNoLock

        End Get
        Set(ByVal value As Boolean)
            glfNoLock = value

        End Set
    End Property

    Private Function DepoisGravar(ByVal parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar
        Return True
    End Function

    Private ReadOnly Property IContainerObjeto_ServicoDB() As clsContainerDB Implements IContainerObjeto.ServicoDB
        Get
            Return glfServicosDB
        End Get
    End Property

    Public ReadOnly Property ObjetosVinculados() As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
        Get
            Return glfObjetosVinculados
        End Get
    End Property

    Private Sub IContainerObjeto_Inicializar(ByRef parDataBase As GARMETIX.Financeira.Dominio.enuBancoFinanceira) Implements IContainerObjeto.Inicializar
        ' Binds the service to the link table with idNaturezaReceitaGruposRec as key; GeraId is
        ' set so the service supplies ids for new rows.
        glfServicosDB.Inicializar("PPANaturezaReceitaGruposRec", parDataBase, TipoParametro.CriadorDaCristou)
        glfServicosDB.CamposChave = "idNaturezaReceitaGruposRec"
        glfServicosDB.GeraId = True

    End Sub

    Private Function ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao
        Return True
    End Function

    ''' <summary>
    ''' Returns False with no message when a query cannot be opened, False with a message when a
    ''' nature is in use, and True otherwise. The shared glbSQL and glbSnapShot globals are reused
    ''' for every query, so each recordset is closed before the next one is opened.
    ''' </summary>
    Private Function ValidarDados(ByVal parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados

        Dim mCdGrupoAssunto As Integer
        Dim mDtAlteracao As Date

        ValidarDados = False

        ' Looks up the subject code of the group named by the current row. If nothing matches,
        ' mCdGrupoAssunto stays 0 and the usage check below is skipped.
        glbSQL = "SELECT cdGrupoAssunto FROM PPAGrupoassunto WHERE idTipoGrupoAssunto = 1"
        glbSQL = glbSQL & " AND idGrupoAssunto = (Select idGrupoAssunto from PPANaturezaReceitaGrupos where idNaturezaReceitaGrupos = " & glfServicosDB("idNaturezaReceitaGrupos").AsInteger & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Function

        If Not glbSnapShot.EOF Then mCdGrupoAssunto = glbSnapShot("cdGrupoAssunto").Value
        glbSnapShot.Close()

        ' The group's dtAlteracao is the reference date for choosing which VPA vigência applies.
        ' With no row it keeps the Date default.
        glbSQL = "Select dtAlteracao from PPANaturezaReceitaGrupos where idNaturezaReceitaGrupos = " & glfServicosDB("idNaturezaReceitaGrupos").AsInteger

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Function

        If Not glbSnapShot.EOF Then mDtAlteracao = glbSnapShot("dtAlteracao").Value
        glbSnapShot.Close()

        ' Only these four codes trigger the per-row check. For example, code 48 scans every row,
        ' while code 51 goes straight to Return True.
        If mCdGrupoAssunto = 47 Or mCdGrupoAssunto = 48 Or mCdGrupoAssunto = 49 Or mCdGrupoAssunto = 50 Then
            ' The first nature found in use ends validation, which leaves the container cursor on
            ' that row.
            glfServicosDB.Data.MoveFirst()
            Do While Not glfServicosDB.Data.EOF
                ' Matches VPA records with idSituacao 0 in their latest vigência on or before
                ' dtAlteracao. The nature must be the current nature or one of its parents, taken
                ' from PPAHierarquiaNaturezaReceita where the current nature is the parent or the
                ' child.
                glbSQL = "SELECT PPAREC.cdNaturezaReceita, C.idVPA FROM PPAVPA C, PPANATUREZARECEITA PPAREC"
                glbSQL = glbSQL & " WHERE PPAREC.idNaturezaReceita = C.idNaturezaReceita and PPAREC.idNaturezaReceita in(Select idNaturezaReceitaPai From PPAHierarquiaNaturezaReceita As PPAHierarquiaNR"
                glbSQL = glbSQL & " WHERE (PPAHierarquiaNR.idNaturezaReceitaPai = " & glfServicosDB("idNaturezaReceita").AsInteger & ")"
                glbSQL = glbSQL & " OR (PPAHierarquiaNR.idNaturezaReceita = " & glfServicosDB("idNaturezaReceita").AsInteger & "))"
                glbSQL = glbSQL & " and C.dtVigencia = (select max(A.dtVigencia) from PPAVPA A where a.idvpa=c.idVPA and a.dtVigencia <=  " & funSQLAjustaData(mDtAlteracao) & ")"
                glbSQL = glbSQL & " and C.idSituacao = 0 "
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Function
                If Not glbSnapShot.EOF Then
                    ' Only the first matching VPA row is named in the message.
                    parMsgRetorno = "Natureza da Receita = " & glfServicosDB("idNaturezaReceita").AsInteger & " - " & glbSnapShot("cdNaturezaReceita").Value & " está sendo utilizada na VPA = " & glbSnapShot("idVPA").Value & ", não será possível gravar a alteração."
                    Exit Function
                End If
                glfServicosDB.Data.MoveNext()
            Loop
        End If
        Return True

    End Function

    Private Function AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar

        Dim mIdNaturezaReceitaGruposRec As Integer
        ' The id is read before filtering because funFiltraRegistrosGravacao may empty and reload
        ' the container. Every reloaded row then gets the group of the row that was current on
        ' entry.
        mIdNaturezaReceitaGruposRec = glfServicosDB.Data.FieldByName("idNaturezaReceitaGrupos").AsInteger

        ' If no tree row is selected, the container keeps its rows and they still receive the
        ' saved id.
        funFiltraRegistrosGravacao()
        glfServicosDB.Data.MoveFirst()
        Do While Not glfServicosDB.Data.EOF
            glfServicosDB.Data.FieldByName("idNaturezaReceitaGrupos").AsInteger = mIdNaturezaReceitaGruposRec
            glfServicosDB.Data.MoveNext()
        Loop
        Return True

    End Function

    Private Function CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro
        Return True
    End Function

    Private Function Limpa() As Boolean Implements IContainerObjeto.Limpa

    End Function

    Private Function Exclui(ByVal parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui

        ' Deletes with the caller's where clause on the link table; parMensagemRetorno is left
        ' unchanged.
        Exclui = funExcluiRegistros(parWhere, "PPANaturezaReceitaGruposRec")

    End Function

    Private Function AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir
        Return True
    End Function

    Private Function DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir
        Return True
    End Function

    Private Function Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta

    End Function

    Private Function LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus
        Return True
    End Function

    ''' <summary>
    ''' After this, ServicoDB and ObjetosVinculados return Nothing, but glfDados still holds the
    ''' container.
    ''' </summary>
    Private Sub Finalizar() Implements IContainerObjeto.Finalizar
        glfServicosDB = Nothing
        glfObjetosVinculados = Nothing
    End Sub

    Private Sub AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados


    End Sub

    Private Function ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton

    End Function

    Private Function Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As SULibrary.clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento

    End Function

    ''' <summary>
    ''' When at least one tree row has Selecionado = 'S', clears the container, loads only the
    ''' selected tree rows and returns True. Otherwise it leaves the container alone and returns
    ''' False. AntesGravar ignores the result.
    ''' </summary>
    Private Function funFiltraRegistrosGravacao() As Boolean

        funFiltraRegistrosGravacao = False

        If glfTrvPrincipal.Registros.Locate("Selecionado", "S") Then

            glfServicosDB.Data.DeleteAll()

            glfServicosDB.Data.LoadFromContainer(glfTrvPrincipal.Registros, "Selecionado= 'S'")

            funFiltraRegistrosGravacao = True

        End If

    End Function

    ''' <summary>
    ''' Supplies the tree whose Registros become the rows to save in AntesGravar.
    ''' </summary>
    Public WriteOnly Property objetoArvore() As objCarregaArvore
        Set(ByVal value As objCarregaArvore)
            glfTrvPrincipal = value
        End Set
    End Property

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

End Class
