' Manages the rows of table PPANaturezaDespesaGruposDesp, which link expense natures to an expense
' nature group, through a shared container-object interface. Inicializar binds the database
' service to the table, and the constructor points glfDados at that service's data, so Container
' and ServicoDB expose the same rows. Before saving, the selected rows of the tree set through
' objetoArvore replace the container rows, and each one is stamped with the group id. ValidarDados
' can block the save when the group's subject code is 51 to 54 and a nature is used by an active
' VPD. objetoArvore must be set before AntesGravar runs, because the filtering step reads the
' tree's records.
Imports SULibrary

Public Class clsNaturezaDespGrupoDesp
    Implements IContainerObjeto


    ''' <summary>
    ''' Alias of glfServicosDB.Data, assigned in the constructor, so changes made through either
    ''' name affect the same rows.
    ''' </summary>
    Private glfDados As SULibrary.clsContainer
    Private glfServicosDB As New clsContainerDB
    Private glfObjetosVinculados As New clsObjetosVinculados
    ''' <summary>
    ''' Supplied only through objetoArvore; its Registros carry a Selecionado flag that decides
    ''' which rows get saved.
    ''' </summary>
    Private glfTrvPrincipal As objCarregaArvore

    Private Sub Class_Initialize_VB6()
        glfDados = glfServicosDB.Data
    End Sub

    Private Function IContainerObjeto_ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
        IContainerObjeto_ValidarDadosObrigatorio = True
    End Function

    Private ReadOnly Property IContainerObjeto_DataView() As SULibrary.clsGridData Implements IContainerObjeto.DataView
        Get

        End Get
    End Property

    Private ReadOnly Property IContainerObjeto_Container() As SULibrary.clsContainer Implements IContainerObjeto.Container
        Get
            IContainerObjeto_Container = glfDados
        End Get
    End Property

    Private glfNoLock As Boolean = False

    Public Property NoLock() As Boolean Implements IContainerObjeto.NoLock
        Get
            Return glfNoLock
        End Get
        Set(ByVal value As Boolean)
            glfNoLock = value
        End Set
    End Property

    Private Function IContainerObjeto_DepoisGravar(ByVal parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar
        IContainerObjeto_DepoisGravar = True
    End Function

    Private ReadOnly Property IContainerObjeto_ServicoDB() As clsContainerDB Implements IContainerObjeto.ServicoDB
        Get
            IContainerObjeto_ServicoDB = glfServicosDB
        End Get
    End Property

    Public ReadOnly Property ObjetosVinculados() As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
        Get
            ObjetosVinculados = glfObjetosVinculados
        End Get
    End Property

    Private Sub IContainerObjeto_Inicializar(ByRef parDataBase As GARMETIX.Financeira.Dominio.enuBancoFinanceira) Implements IContainerObjeto.Inicializar
        ' GeraId = True lets the service generate idNaturezaDespesaGruposDesp for new rows, so
        ' callers never fill the key themselves.
        glfServicosDB.Inicializar("PPANaturezaDespesaGruposDesp", parDataBase, SULibrary.TipoParametro.ComPermissao)
        glfServicosDB.CamposChave = "idNaturezaDespesaGruposDesp"
        glfServicosDB.GeraId = True

    End Sub

    Private Function IContainerObjeto_ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao
        IContainerObjeto_ValidarDadosExclusao = True

    End Function

    Private Function IContainerObjeto_ValidarDados(ByVal parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados

        Dim lfiCodigoTipoGrupoAssunto As Integer
        Dim lfdtDataVinculo As Date

        IContainerObjeto_ValidarDados = False

        ' Reads the subject code of the type-2 subject group tied to the current row's group; if
        ' nothing matches, the code stays 0 and the VPD check below is skipped.
        glbSQL = "SELECT cdGrupoAssunto FROM PPAGrupoassunto WHERE idTipoGrupoAssunto = 2"
        glbSQL = glbSQL & " AND idGrupoAssunto = (Select idGrupoAssunto from PPANaturezaDespesaGrupos where idNaturezaDespesaGrupos = " & Me.glfServicosDB("idNaturezaDespesaGrupos").AsInteger & ")"

        ' A failed query exits with the False already assigned, so the save is refused.
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.ctADOOpenDynamic, glbPlataforma) Then Exit Function

        If Not glbSnapShot.EOF Then
            lfiCodigoTipoGrupoAssunto = glbSnapShot!cdGrupoAssunto.Value
        End If

        glbSnapShot.Close()
        ' The group's dtAlteracao becomes the reference date for choosing which VPD validity is in
        ' force.
        glbSQL = "Select dtAlteracao from PPANaturezaDespesaGrupos where idNaturezaDespesaGrupos = " & Me.glfServicosDB("idNaturezaDespesaGrupos").AsInteger
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.ctADOOpenDynamic, glbPlataforma) Then Exit Function
        If Not glbSnapShot.EOF Then
            lfdtDataVinculo = glbSnapShot!dtAlteracao.Value
        End If


        glbSnapShot.Close()

        ' Only codes 51 to 54 trigger the per-row check; for example, code 52 checks every row,
        ' while code 50 or 0 goes straight to True.
        If lfiCodigoTipoGrupoAssunto = 51 Or lfiCodigoTipoGrupoAssunto = 52 Or lfiCodigoTipoGrupoAssunto = 53 Or lfiCodigoTipoGrupoAssunto = 54 Then
            Me.glfServicosDB.Data.MoveFirst()
            While Not Me.glfServicosDB.Data.EOF
                ' Looks for a VPD on any nature that appears as the parent in hierarchy rows where
                ' the row's nature is either the parent or the child.
                glbSQL = "SELECT PPADesp.cdNaturezaDespesa, C.idVPD FROM PPAVPD C, PPANaturezaDespesa PPADesp"
                glbSQL = glbSQL & " WHERE PPADesp.idNaturezaDespesa = C.idNaturezaDespesa"
                glbSQL = glbSQL & " and PPADesp.idNaturezaDespesa in(Select idNaturezaDespesaPai From PPAHierarquiaNaturezaDespesa As PPAHierarquiaNR"
                glbSQL = glbSQL & " WHERE (PPAHierarquiaNR.idNaturezaDespesaPai = " & Me.glfServicosDB("idNaturezaDespesa").AsInteger
                glbSQL = glbSQL & " OR PPAHierarquiaNR.idNaturezaDespesa = " & Me.glfServicosDB("idNaturezaDespesa").AsInteger & "))"

                ' For each VPD, the correlated subquery keeps only the version with the latest
                ' dtVigencia on or before the group's alteration date, and idSituacao 0 restricts
                ' the match to that status.
                glbSQL = glbSQL & " and C.dtVigencia = (select max(A.dtVigencia) from PPAVPD A where a.idvpd=c.idVPD and a.dtVigencia <=  " & funSQLAjustaData(lfdtDataVinculo) & ")"
                glbSQL = glbSQL & " and C.idSituacao = 0 "

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.ctADOOpenDynamic, glbPlataforma) Then Exit Function
                If Not glbSnapShot.EOF Then
                    ' The first conflict shows the message and returns False, so the remaining
                    ' rows are not examined.
                    supSMsgBox("Natureza da Despesa = " & Me.glfServicosDB("idNaturezaDespesa").AsInteger & " - " & glbSnapShot!cdNaturezaDespesa.Value & " está sendo utilizada na VPD = " & glbSnapShot!idVPD.Value & ", não será possível gravar a alteração.", vbOKOnly + vbExclamation)
                    Exit Function
                End If

                Me.glfServicosDB.Data.MoveNext()
            End While
        End If


        IContainerObjeto_ValidarDados = True


    End Function

    Private Function IContainerObjeto_AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar
        Dim lfiIdTipoNaturezaDespesaGrupos As Integer
        ' The group id is read from the current row before the container is reloaded, because the
        ' reload would lose it; it is then copied onto every selected row.
        lfiIdTipoNaturezaDespesaGrupos = Me.glfServicosDB.Data.FieldByName("idNaturezaDespesaGrupos").AsInteger


        ' The result is ignored: when no tree row is flagged, the container keeps its existing
        ' rows and they are stamped and saved as they are.
        funFiltraRegistrosGravacao()

        glfServicosDB.Data.MoveFirst()

        While Not Me.glfServicosDB.Data.EOF
            Me.glfServicosDB.Data.FieldByName("idNaturezaDespesaGrupos").AsInteger = lfiIdTipoNaturezaDespesaGrupos
            Me.glfServicosDB.Data.MoveNext()
        End While

        IContainerObjeto_AntesGravar = True
    End Function

    Private Function IContainerObjeto_CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro
        IContainerObjeto_CarregaRegistro = True

    End Function

    Private Function IContainerObjeto_Limpa() As Boolean Implements IContainerObjeto.Limpa

    End Function

    Private Function IContainerObjeto_Exclui(ByVal parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui
        ' Deletion goes through the shared helper with the table name and the caller's WHERE
        ' clause.
        IContainerObjeto_Exclui = funExcluiRegistros(parWhere, "PPANaturezaDespesaGruposDesp")
    End Function

    Private Function IContainerObjeto_AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir

        IContainerObjeto_AntesExcluir = True
    End Function

    Private Function IContainerObjeto_DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir
        IContainerObjeto_DepoisExcluir = True
    End Function

    Private Function IContainerObjeto_Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta

    End Function

    Private Function IContainerObjeto_LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus
        IContainerObjeto_LostFocus = True
    End Function

    Private Sub IContainerObjeto_Finalizar() Implements IContainerObjeto.Finalizar
        ' After this, the service and linked-object references are gone, so no other member that
        ' uses them may be called.
        glfServicosDB = Nothing

        glfObjetosVinculados = Nothing
    End Sub

    Private Sub IContainerObjeto_AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados

    End Sub

    Private Function IContainerObjeto_ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton

    End Function

    Private Function IContainerObjeto_Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As SULibrary.clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento

    End Function
    Public WriteOnly Property objetoArvore() As objCarregaArvore
        Set(ByVal value As objCarregaArvore)
            glfTrvPrincipal = value
        End Set
    End Property

    Private Function funFiltraRegistrosGravacao() As Boolean

        funFiltraRegistrosGravacao = False
        ' Locate succeeds only if at least one tree row has Selecionado = 'S'; only then are the
        ' container rows wiped and refilled with the flagged rows. Otherwise the method returns
        ' False and leaves the rows untouched.
        If glfTrvPrincipal.Registros.Locate("Selecionado", "S") = True Then
            glfServicosDB.Data.DeleteAll()
            glfServicosDB.Data.LoadFromContainer(glfTrvPrincipal.Registros, "Selecionado= 'S'", False)
            funFiltraRegistrosGravacao = True
        End If

    End Function


    ''' <summary>
    ''' Runs the initialization so glfDados aliases the service data before any interface member is
    ''' used.
    ''' </summary>
    Public Sub New()
        Class_Initialize_VB6()
    End Sub
End Class
