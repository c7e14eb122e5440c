' Loads the planning parameters in force on a given date from the ParametrosPPA table and caches
' them by date in clsCacheSistema. It then derives formatting masks and usage flags from that
' data. CarregaVigencia must run before the mask, flag and per-funcionalidade properties, because
' they all read glfServicoData. The per-funcionalidade properties run a separate query on
' ParametrosPLFuncDF or ParametrosPLFuncFR, keyed by the loaded parameter Id. NoLock switches
' every select in the class, including those sub-queries, to the no-lock service. The
' IContainerObjeto members mostly return fixed values; CarregaRegistro and Limpa work on the same
' glfServicosDB.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary

Public Class clsParametrosPL
    Implements IContainerObjeto

    ''' <summary>
    ''' Database service for ParametrosPPA. An empty CamposChave is used by CarregaVigencia as the
    ''' sign that it has not been set up yet.
    ''' </summary>
    Private glfServicosDB As New clsContainerDB

    ''' <summary>
    ''' Current parameter rows. They come either from the cache or from the last select filtered to
    ''' a single vigência date.
    ''' </summary>
    Private glfServicoData As SULibrary.clsContainer
    Private glfNoLock As Boolean = False

    Private glfObjetosVinculados As New clsObjetosVinculados


    ''' <summary>
    ''' Returns True on success, and also when no rows exist, after a warning message. On an
    ''' exception it shows the translated error and returns the Boolean default, False.
    ''' </summary>
    Public Function CarregaVigencia(Optional ByVal parDtVigencia As String = "") As Boolean
        Try
            If glfServicosDB.CamposChave = "" Then
                InicializarTabelas()
                subInicializarBD(enuBancoFinanceira.enuFinanceiro)
            End If

            If parDtVigencia = "" Then
                ' With no date given, the first of January of glbExercicio is used. An empty
                ' argument and that explicit date therefore share the same cache key.
                parDtVigencia = "01/01/" & glbExercicio
            End If

            ' A cache hit assigns glfServicoData directly and skips the database entirely.
            If Not clsCacheSistema.TryGetValor("clsParametrosPL", "Data" & parDtVigencia, glfServicoData) Then
                If glfNoLock Then
                    glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
                Else
                    glfServicosDB.Servico = enumContainerDBServico.enuSelect
                End If
                ' Selects every row whose vigência is on or before the date. The next steps sort
                ' ascending, move to the last row and filter to that row's vigência. Only the rows
                ' sharing the latest vigência not after the date remain.
                glfServicosDB.Selecionar(ParametrosPL.dtVigencia & "<=" & funSQLAjustaData(parDtVigencia))
                If glfServicosDB.Data.Count > 0 Then
                    glfServicosDB.Data.OrderBy(ParametrosPL.dtVigencia)
                    glfServicosDB.Data.MoveLast()
                    glfServicosDB.Data.FilterFields = ParametrosPL.dtVigencia
                    glfServicosDB.Data.Filter.FieldByName(ParametrosPL.dtVigencia).AsString = glfServicosDB.Data.FieldByName(ParametrosPL.dtVigencia).AsString
                    glfServicosDB.Data.FilterApply()
                    glfServicoData = glfServicosDB.Data
                    ' Guarda na cache
                    clsCacheSistema.GuardaValor("clsParametrosPL", "Data" & parDtVigencia, glfServicoData)
                Else
                    ' An empty result is not cached, so the next call with the same date queries
                    ' again. The empty container makes the mask properties return "".
                    glfServicoData = glfServicosDB.Data
                    supSMsgBox("Não foi possível selecionar os Parâmetros do Planejamento para " & parDtVigencia, vbExclamation)
                End If
            End If
            Return True
        Catch ex As Exception

            ' Retorna a mensagem do erro ocorrido
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try
    End Function

    Public ReadOnly Property Data As SULibrary.clsContainer
        Get
            Return glfServicoData
        End Get
    End Property

    Public ReadOnly Property UtilizaCodigoAplicacao As Boolean
        Get
            ' True only when MascaraCodigoAplicacao is non-blank, which in turn requires
            ' glbUsaAudesp.
            UtilizaCodigoAplicacao = False

            If Trim(MascaraCodigoAplicacao) <> "" Then
                UtilizaCodigoAplicacao = True
            End If
        End Get
    End Property

    Public Property NoLock As Boolean Implements IContainerObjeto.NoLock
        Get
            Return glfNoLock

        End Get
        Set(value As Boolean)
            glfNoLock = value

        End Set
    End Property

    Public ReadOnly Property IdAplicacao As enuidAplicacao
        Get
            ' Returns 0 when neither mode applies. Application code is checked first. The two
            ' flags depend on opposite values of glbUsaAudesp, so at most one of them can be true.
            IdAplicacao = 0

            ' De acordo com o parâmetro deve trazer APL, DETFR OU NULLO
            If UtilizaCodigoAplicacao Then
                IdAplicacao = enuidAplicacao.enuCodigoAplicacao
            ElseIf UtilizaDetalhamentoFR Then
                IdAplicacao = enuidAplicacao.enuDetalhamentoFontesRecursos
            End If

        End Get
    End Property

    Public ReadOnly Property MascaraFonteRecursos As String
        Get
            MascaraFonteRecursos = ""

            If glfServicoData.Count > 0 Then
                ' Each '9' becomes '#' and the last character is forced to '0'. Example: "99.999"
                ' becomes "##.##0".
                MascaraFonteRecursos = Replace(glfServicoData.FieldByName(ParametrosPL.dsMascaraFR).AsString, "9", "#")
                If MascaraFonteRecursos <> "" Then
                    MascaraFonteRecursos = Left(MascaraFonteRecursos, Len(MascaraFonteRecursos) - 1) & "0"
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retorna a mascara com código de aplicação
    ''' </summary>
    ''' <remarks>O código de aplicação existe apenas no Audesp</remarks>
    Public ReadOnly Property MascaraCodigoAplicacao As String
        Get
            MascaraCodigoAplicacao = ""

            If glbUsaAudesp Then
                If glfServicoData.Count > 0 Then
                    ' Joins the fixed and variable masks with "." before the same 9-to-# and
                    ' last-character-to-0 rule. Example: "999" and "99" give "###.##" and then
                    ' "###.#0". Because the "." is always added, the string is never empty here.
                    ' With both masks empty the result is "0", so UtilizaCodigoAplicacao is True
                    ' whenever Audesp is on and data is loaded.
                    MascaraCodigoAplicacao = Replace(glfServicoData.FieldByName(ParametrosPL.dsMascaraDFFixo).AsString, "9", "#") & "." & Replace(glfServicoData.FieldByName(ParametrosPL.dsMascaraDFVariavel).AsString, "9", "#")

                    If MascaraCodigoAplicacao <> "" Then
                        MascaraCodigoAplicacao = Left(MascaraCodigoAplicacao, Len(MascaraCodigoAplicacao) - 1) & "0"
                    End If
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retorna a mascara com o detalhamento da fonte de recursos
    ''' depois de retirado o código de apicação dos rodapés da fonte de recurso
    ''' </summary>
    Public ReadOnly Property MascaraDetalhamentoFR As String
        Get
            MascaraDetalhamentoFR = ""

            If glfServicoData.Count > 0 Then

                ' Uses only the fixed part of the mask. The Trim check means a whitespace-only
                ' mask is returned unchanged instead of having its last character replaced.
                MascaraDetalhamentoFR = Replace(glfServicoData.FieldByName(ParametrosPL.dsMascaraDFFixo).AsString, "9", "#")
                If Trim(MascaraDetalhamentoFR) <> "" Then

                    MascaraDetalhamentoFR = Left(MascaraDetalhamentoFR, Len(MascaraDetalhamentoFR) - 1) & "0"
                End If
            End If
        End Get
    End Property

    Private Sub subInicializarBD(ByVal parDataBase As enuBancoFinanceira)

        ' Points the service at ParametrosPPA with key "id" and generated ids. CarregaVigencia
        ' calls this only on first use; the interface Inicializar calls it with a caller-chosen
        ' database.
        glfServicosDB.Inicializar("ParametrosPPA", parDataBase, enumTipoParametroSelect)
        glfServicosDB.CamposChave = "id"
        glfServicosDB.GeraId = True
    End Sub

    ''' <summary>
    ''' Default indexed property. It returns True only when the ParametrosPLFuncDF row for the
    ''' loaded parameter Id and the given funcionalidade has IdUtiliza equal to enuSim. A missing
    ''' row gives False, and errors show a message and also give False.
    ''' </summary>
    Default Public ReadOnly Property DetalhamentoUtilizacaoFuncionalidade(parcdFuncionalidade As Short) As Boolean
        Get

            Dim lfSubServicoDB As clsContainerDB
            Dim lfWhere As String = ""

            Try
                DetalhamentoUtilizacaoFuncionalidade = False

                ' para a funcionalidade e o parâmetro do planejamento atual verifica se utiliza detalhamento
                lfWhere = "idParametrosPL=" & glfServicoData.FieldByName(ParametrosPL.Id).AsString

                ' The TOP 1 subquery maps the funcionalidade code to a single FuncionalidadeDR id,
                ' even if several rows share that code.
                lfWhere = lfWhere & " AND idFuncionalidadeDR = (SELECT TOP 1 id FROM FuncionalidadeDR WHERE cdfuncionalidade=" & parcdFuncionalidade & ") "

                lfSubServicoDB = New clsContainerDB
                lfSubServicoDB.Inicializar("ParametrosPLFuncDF", enuBancoFinanceira.enuFinanceiro, enumTipoParametroSelect)

                If glfNoLock Then
                    lfSubServicoDB.Servico = enumContainerDBServico.enuSelectNoLock
                Else
                    lfSubServicoDB.Servico = enumContainerDBServico.enuSelect
                End If
                lfSubServicoDB.Selecionar(lfWhere)

                If lfSubServicoDB.Data.Count > 0 Then
                    If lfSubServicoDB("IdUtiliza").AsInteger = enuSimNao.enuSim Then
                        DetalhamentoUtilizacaoFuncionalidade = True
                    End If
                End If

                lfSubServicoDB = Nothing

            Catch ex As Exception
                ' Retorna a mensagem do erro ocorrido
                supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Same lookup as the default property on ParametrosPLFuncDF, but tests IdObrigatorio instead
    ''' of IdUtiliza.
    ''' </summary>
    Public ReadOnly Property DetalhamentoObrigatoriaFuncionalidade(parcdFuncionalidade As Short) As Boolean
        Get

            Dim lfSubServicoDB As clsContainerDB
            Dim lfWhere As String = ""

            Try
                DetalhamentoObrigatoriaFuncionalidade = False

                ' para a funcionalidade e o parâmetro do planejamento atual verifica se o detalhamento é obrigatório
                lfWhere = "idParametrosPL=" & glfServicoData.FieldByName(ParametrosPL.Id).AsString

                lfWhere = lfWhere & " AND idFuncionalidadeDR = (SELECT TOP 1 id FROM FuncionalidadeDR WHERE cdfuncionalidade=" & parcdFuncionalidade & ") "

                lfSubServicoDB = New clsContainerDB
                lfSubServicoDB.Inicializar("ParametrosPLFuncDF", enuBancoFinanceira.enuFinanceiro, enumTipoParametroSelect)

                If glfNoLock Then
                    lfSubServicoDB.Servico = enumContainerDBServico.enuSelectNoLock
                Else
                    lfSubServicoDB.Servico = enumContainerDBServico.enuSelect
                End If
                lfSubServicoDB.Selecionar(lfWhere)

                If lfSubServicoDB.Data.Count > 0 Then
                    If lfSubServicoDB("IdObrigatorio").AsInteger = enuSimNao.enuSim Then
                        DetalhamentoObrigatoriaFuncionalidade = True
                    End If
                End If

                lfSubServicoDB = Nothing

            Catch ex As Exception
                ' Retorna a mensagem do erro ocorrido
                supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Same pattern, but it reads the ParametrosPLFuncFR table and tests its IdObrigatorio flag.
    ''' </summary>
    Public ReadOnly Property FonteObrigatoriaFuncionalidade(parcdFuncionalidade As Short) As Boolean
        Get

            Dim lfSubServicoDB As clsContainerDB
            Dim lfWhere As String = ""

            Try
                FonteObrigatoriaFuncionalidade = False

                ' para a funcionalidade e o parâmetro do planejamento atual verifica se a fonte é obrigatória
                lfWhere = "idParametrosPL=" & glfServicoData.FieldByName(ParametrosPL.Id).AsString

                lfWhere = lfWhere & " AND idFuncionalidadeDR = (SELECT TOP 1 id FROM FuncionalidadeDR WHERE cdfuncionalidade=" & parcdFuncionalidade & ") "

                lfSubServicoDB = New clsContainerDB
                lfSubServicoDB.Inicializar("ParametrosPLFuncFR", enuBancoFinanceira.enuFinanceiro, enumTipoParametroSelect)

                If glfNoLock Then
                    lfSubServicoDB.Servico = enumContainerDBServico.enuSelectNoLock
                Else
                    lfSubServicoDB.Servico = enumContainerDBServico.enuSelect
                End If
                lfSubServicoDB.Selecionar(lfWhere)

                If lfSubServicoDB.Data.Count > 0 Then
                    If lfSubServicoDB("IdObrigatorio").AsInteger = enuSimNao.enuSim Then
                        FonteObrigatoriaFuncionalidade = True
                    End If
                End If

                lfSubServicoDB = Nothing

            Catch ex As Exception
                ' Retorna a mensagem do erro ocorrido
                supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
            End Try

        End Get
    End Property

    Public ReadOnly Property UtilizaDetalhamentoFR As Boolean
        Get
            ' True only outside Audesp and only when the fixed detail mask is non-blank, which
            ' needs parameter rows to be loaded.
            UtilizaDetalhamentoFR = False

            If Not glbUsaAudesp Then
                If Trim(MascaraDetalhamentoFR) <> "" Then
                    UtilizaDetalhamentoFR = True
                End If
            End If
        End Get
    End Property

    Private Function AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir
        ' The save and delete hooks of IContainerObjeto here accept every operation
        ' unconditionally.
        AntesExcluir = True
    End Function
    Private Function AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar
        AntesGravar = True
    End Function
    Private Function ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
        ValidarDadosObrigatorio = True

    End Function
    Private Sub AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados

        subAssociaObjetos()

    End Sub
    Private Sub subAssociaObjetos()

    End Sub

    ''' <summary>
    ''' Fills glfServicosDB.Data, not glfServicoData, with the rows matching the caller's WHERE
    ''' clause. It returns True only when Selecionar reports success, and honors NoLock.
    ''' </summary>
    Private Function CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro
        CarregaRegistro = False

        If glfNoLock Then
            glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
        Else
            glfServicosDB.Servico = enumContainerDBServico.enuSelect
        End If

        If glfServicosDB.Selecionar(parWhere) Then
            CarregaRegistro = True
        End If

    End Function

    Private Function ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton

        ClickButton = True

    End Function
    Private Function Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta

    End Function

    Private ReadOnly Property Container() As SULibrary.clsContainer Implements IContainerObjeto.Container
        Get
            Container = glfServicoData
        End Get
    End Property

    Private ReadOnly Property DataView() As SULibrary.clsGridData Implements IContainerObjeto.DataView
        Get

        End Get
    End Property

    Private Function DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir

        DepoisExcluir = True

    End Function
    Private Function DepoisGravar(ByVal parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar

        DepoisGravar = True

    End Function
    Private Function Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As SULibrary.clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento
        Evento = True
    End Function
    Private Function Exclui(ByVal parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui

    End Function
    Private Sub Finalizar() Implements IContainerObjeto.Finalizar

        ' Drops the service and linked-object references. Later calls that touch glfServicosDB
        ' would fail inside their Try blocks.
        glfServicosDB = Nothing
        glfObjetosVinculados = Nothing

    End Sub
    Private Sub Inicializar(ByRef parDataBase As enuBancoFinanceira) Implements IContainerObjeto.Inicializar
        subInicializarBD(parDataBase)
    End Sub
    Private Function Limpa() As Boolean Implements IContainerObjeto.Limpa
        ' Clears both the service container and the current parameter container. The mask and flag
        ' properties then see zero rows.
        subLimpaCamposVinculados()

        ' Apaga o Database
        glfServicosDB.Data.DeleteAll()

        ' Apaga as informações do Edita
        glfServicoData.DeleteAll()
    End Function
    Private Sub subLimpaCamposVinculados()


    End Sub
    Private Function LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus
        ' Unlike the other hooks, this one reports False.
        LostFocus = False
    End Function

    Private ReadOnly Property ObjetosVinculados As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
        Get
            Return glfObjetosVinculados

        End Get
    End Property
    Private ReadOnly Property ServicoDB As clsContainerDB Implements IContainerObjeto.ServicoDB
        Get
            ServicoDB = glfServicosDB
        End Get
    End Property
    Private Function ValidarDados(ByVal parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados
        ValidarDados = True
    End Function
    Private Function ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao
        ValidarDadosExclusao = True
    End Function

End Class
