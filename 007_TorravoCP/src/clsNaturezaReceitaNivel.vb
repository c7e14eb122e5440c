' Keeps the levels of a revenue nature structure in table PPANaturezaReceitaNivel and shows them
' for editing in a grid (glfDataView). Inicializar binds the table and sets up the grid columns,
' registering this object as the cell validator and as the after-insert handler; the public
' subValidateCell methods are named after the columns they check. CarregaRegistro reads rows into
' the service container and copies them into the grid's own data, so cell edits act on
' glfDataView.Dados while ValidarDados scans glfDados. Rows with ehMascaraLegal = 'S' keep their
' description and size. For other rows, changing the size or type rebuilds mascaraNivel. After a
' save, DepoisGravar adjusts the revenue nature records of the level's vigência.
Imports SULibrary

Public Class clsNaturezaReceitaNivel
    Implements IContainerObjeto

    ''' <summary>
    ''' Aliases glfServicosDB.Data from construction; glfDataView.Dados is a separate copy filled by
    ''' CarregaRegistro.
    ''' </summary>
    Private glfDados As SULibrary.clsContainer
    Private glfServicosDB As New clsContainerDB
    Private glfDataView As New SULibrary.clsGridData
    Private glfObjetosVinculados As New clsObjetosVinculados
    Private glfNoLock As Boolean = False

    ''' <summary>
    ''' Orders the service container by nrNivel and returns the value in its last row. An empty
    ''' container gives 0, and any exception shows a translated error message and also returns 0.
    ''' The new order and cursor position stay on the shared container, which is also glfDados.
    ''' </summary>
    Public Function funNrMaiorNivel() As Int16
        Try

            If glfServicosDB.Data.Count = 0 Then Return 0

            With glfServicosDB.Data
                .OrderBy(PPANaturezaReceitaNivel.NrNivel)

                .MoveLast()

                Return .FieldByName(PPANaturezaReceitaNivel.NrNivel).AsInteger

            End With

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

            Return 0

    End Function

    Private Sub Class_Initialize_VB6()
        glfDados = glfServicosDB.Data
    End Sub

    Private Function ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
        Return True
    End Function

    Private ReadOnly Property IContainerObjeto_DataView() As SULibrary.clsGridData Implements IContainerObjeto.DataView
        Get
            Return glfDataView
        End Get
    End Property

    Private ReadOnly Property IContainerObjeto_Container() As SULibrary.clsContainer Implements IContainerObjeto.Container
        Get
            Return glfDados
        End Get
    End Property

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

    Public Property NoLock() As Boolean Implements IContainerObjeto.NoLock
        Get
            Return glfNoLock
        End Get
        Set(ByVal value As Boolean)
            glfNoLock = value
        End Set
    End Property

    Private Sub IContainerObjeto_Inicializar(ByRef parDataBase As GARMETIX.Financeira.Dominio.enuBancoFinanceira) Implements IContainerObjeto.Inicializar


        ' Same binding pattern as the other containers: table, key field, and ids generated by the
        ' service.
        glfServicosDB.Inicializar("PPANaturezaReceitaNivel", parDataBase, TipoParametro.CriadorDaCristou)
        glfServicosDB.CamposChave = "idNaturezaReceitaNivel"
        glfServicosDB.GeraId = True

        ' Columns must be created from the container fields before ColunaPorNome can look them up
        ' and set them.
        glfDataView.CarregaColunasContainer(glfServicosDB.Data)

        With glfDataView
            With .ColunaPorNome("nrNivel")
                .Titulo = "Nível"
                .Mascara = "##"
                ' The level number fills itself in and cannot be typed, so users never renumber
                ' levels in the grid.
                .AutoIncrement = True
                .Editavel = False
                .AlinhamentoTitulo = SUControls.SUGridAlignment.RightCenter
            End With

            With .ColunaPorNome("dsNivel")
                .Titulo = "Descrição"
                .Tamanho = 60
                .Mascara = ""
                .Editavel = True
                .ClearItensCombo()
                .Obrigatorio = True
                ' Routes this column's cell validation to this object, which here means
                ' subValidateCelldsNivel.
                .subValidateCell = Me
                .AlinhamentoTitulo = SUControls.SUGridAlignment.LeftCenter

            End With

            .ColunaPorNome("tamanhoMascara").SaiVazio = False
            .ColunaPorNome("tamanhoMascara").SaiZerado = False

            With .ColunaPorNome("tipoMascara")
                .ColumnType = SULibrary.enuGridColumnType.ENUM
                .Titulo = "Tipo da Máscara"
                .Tamanho = 15
                ' Offers only one choice, stored as "1".
                .AddItemCombo("1", "Numérico")
                .Editavel = True
                .subValidateCell = Me
                .AlinhamentoTitulo = SUControls.SUGridAlignment.LeftCenter
                .AlinhamentoConteudo = SUControls.SUGridAlignment.LeftCenter
            End With

            With .ColunaPorNome("tamanhoMascara")
                .Titulo = "Tamanho"
                .Mascara = "##"
                .Editavel = True
                .subValidateCell = Me
                .Obrigatorio = True
                .SaiVazio = False
                .SaiZerado = False
                .AlinhamentoTitulo = SUControls.SUGridAlignment.RightCenter
            End With

            With .ColunaPorNome("mascaraNivel")
                .Titulo = "Máscara do Nível"
                .Visivel = True
                .Editavel = False
                .AlinhamentoTitulo = SUControls.SUGridAlignment.RightCenter
                .AlinhamentoConteudo = SUControls.SUGridAlignment.RightCenter
            End With

            ' These columns stay hidden but remain in the row data; the validators and the
            ' after-insert handler read ehMascaraLegal.
            .ColunaPorNome("mascaraAteNivel").Visivel = False
            .ColunaPorNome("idNaturezaReceitaNivel").Visivel = False
            .ColunaPorNome("idNaturezaReceitaVigencia").Visivel = False
            .ColunaPorNome("ehMascaraLegal").Visivel = False

            ' Routes the grid's after-insert event to trgCfgNaturezaReceitaNivelsubDepoisInserir.
            .subDepoisInserir = Me

        End With

    End Sub

    ''' <summary>
    ''' Compares the new text with the value still stored in the grid's current row. For a legal row
    ''' any different text is refused: changing "Grupo" to "Grupos" returns False, while entering
    ''' "Grupo" again passes. Other rows accept any text, even blank, which ValidarDados rejects
    ''' later.
    ''' </summary>
    Public Function subValidateCelldsNivel(ByVal parValue As String) As Boolean
        subValidateCelldsNivel = False
        If glfDataView.Dados.FieldByName("ehMascaraLegal").AsString = "S" Then
            If glfDataView.Dados.FieldByName("dsNivel").AsString <> parValue Then
                supSMsgBox("Não é permitido alterar a descrição do nível para níveis legais!", 64)
                Exit Function
            End If
        End If

        subValidateCelldsNivel = True
    End Function

    ''' <summary>
    ''' Accepts 1 to 10, so "0" or "11" shows a message and returns False. A legal row passes only
    ''' if the value equals its stored size. Any other row has the value written in and its mask
    ''' rebuilt.
    ''' </summary>
    Public Function subValidateCelltamanhoMascara(ByVal parValue As String) As Boolean

        subValidateCelltamanhoMascara = False
        If CShort(parValue) <= 0 Or CShort(parValue) > 10 Then
            supSMsgBox("Informe um valor entre 1 e 10 para o tamanho!", 64)
            Exit Function
        Else
            If glfDataView.Dados.FieldByName("ehMascaraLegal").AsString = "S" Then
                If glfDataView.Dados.FieldByName("TamanhoMascara").AsInteger <> CShort(parValue) Then
                    supSMsgBox("Não é permitido alterar o tamanho do nível para níveis legais!", 64)
                    Exit Function
                End If
            Else
                ' The size is stored first because funMontaMascaraNivel reads it back from the
                ' row.
                glfDataView.Dados.FieldByName("TamanhoMascara").AsInteger = CShort(parValue)
                glfDataView.Dados.FieldByName("mascaraNivel").AsString = funMontaMascaraNivel()
            End If
        End If

        subValidateCelltamanhoMascara = True

    End Function

    ''' <summary>
    ''' Has no range or legal-row check: it stores the type, rebuilds the mask and always returns
    ''' True.
    ''' </summary>
    Public Function subValidateCelltipoMascara(ByVal parValue As String) As Boolean

        glfDataView.Dados.FieldByName("tipoMascara").AsInteger = CShort(parValue)
        glfDataView.Dados.FieldByName("mascaraNivel").AsString = funMontaMascaraNivel()

        subValidateCelltipoMascara = True

    End Function

    ''' <summary>
    ''' Looks up the grid registered as a linked object under the field name and moves focus back to
    ''' it only if one is found.
    ''' </summary>
    Private Sub subSetaFocoVinculado(ByVal parNomeCampo As String)
        Dim mGrid As SUControls.SUGrid = glfObjetosVinculados.Objeto(parNomeCampo)

        If mGrid IsNot Nothing Then subVoltaCampo(mGrid)

    End Sub

    Private Function ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao
        Return True
    End Function

    ''' <summary>
    ''' Scans glfDados from the first row. The first row whose description is blank after Trim, or
    ''' whose size is 0, fails, and the message names glfDados.Index. The description is checked
    ''' first, so a row missing both reports the description.
    ''' </summary>
    Private Function ValidarDados(ByVal parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados

        ValidarDados = False

        glfDados.MoveFirst()
        While Not glfDados.EOF
            If Trim(glfDados.FieldByName("dsNivel").AsString) = "" Then
                subSetaFocoVinculado("dsNivel")
                parMsgRetorno = "Informe uma descrição para o nível na linha " & glfDados.Index & "!"
                Exit Function
            ElseIf glfDados.FieldByName("tamanhomascara").AsInteger = 0 Then
                subSetaFocoVinculado("tamanhomascara")
                parMsgRetorno = "Informe um tamanho para a máscara na linha " & glfDados.Index & "!"
                Exit Function
            End If

            glfDados.MoveNext()
        End While

        ValidarDados = True

    End Function

    Private Function AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar
        AntesGravar = True
    End Function

    Private Function DepoisGravar(ByVal parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar

        ' Uses the vigência id of the service container's current row. The size adjustment runs
        ' only if the level adjustment succeeds; if either fails, the result is False and
        ' parMensagemErro is left unset.
        If fugAjustaNivelCadastroNaturezaReceita(glfServicosDB.Data.FieldByName("idNaturezaReceitaVigencia").AsInteger, True) Then
            If fugAjustaTamanhoNivelCadastroNaturezaReceita(glfServicosDB.Data.FieldByName("idNaturezaReceitaVigencia").AsInteger, True) Then
                Return True
            End If
        End If

    End Function

    ''' <summary>
    ''' NoLock picks the select service. The result of Selecionar is returned, but the grid copy is
    ''' rebuilt either way, and it is redrawn only when a grid is attached.
    ''' </summary>
    Private Function CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro
        If glfNoLock Then
            glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
        Else
            glfServicosDB.Servico = enumContainerDBServico.enuSelect
        End If

        CarregaRegistro = glfServicosDB.Selecionar(parWhere)

        glfDataView.Dados.DeleteAll()
        glfDataView.Dados.LoadFromContainer(glfDados)

        If glfDataView.Grid IsNot Nothing Then
            glfDataView.Atualiza()
        End If

    End Function

    ''' <summary>
    ''' Clears only the grid's copy; the service container keeps its rows.
    ''' </summary>
    Private Function Limpa() As Boolean Implements IContainerObjeto.Limpa
        glfDataView.Dados.DeleteAll()
        glfDataView.Atualiza()
    End Function

    ''' <summary>
    ''' Deletes level rows matching the caller's where clause.
    ''' </summary>
    Private Function Exclui(ByVal parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui
        Exclui = funExcluiRegistros(parWhere, "PPANATUREZARECEITANIVEL")
    End Function

    Private Function AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir
        AntesExcluir = True
    End Function

    ''' <summary>
    ''' Sets ehMascaraLegal to "N" on newly inserted rows that have none, so the legal-row checks
    ''' always see an explicit flag; an existing value is kept.
    ''' </summary>
    Public Sub trgCfgNaturezaReceitaNivelsubDepoisInserir()
        If glfDataView.Dados.FieldByName("ehMascaraLegal").AsString = "" Then
            glfDataView.Dados.FieldByName("ehMascaraLegal").AsString = "N"
        End If
    End Sub

    Private Function DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir
        Return True
    End Function

    Private Function Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta

    End Function

    ''' <summary>
    ''' After this, the interface properties for the service and data view return Nothing.
    ''' </summary>
    Private Sub Finalizar() Implements IContainerObjeto.Finalizar
        glfServicosDB = Nothing
        glfDataView = Nothing
        glfObjetosVinculados = Nothing
    End Sub

    Private Function LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus
        Return True
    End Function

    ''' <summary>
    ''' Reads the grid's current row and builds the mask from the "9" character and tamanhoMascara;
    ''' the returned text depends only on the size.
    ''' </summary>
    Private Function funMontaMascaraNivel() As String

        Dim mTipoMascara As Int16
        Dim mTamanhoMascara As Int16

        mTipoMascara = glfDataView.Dados.FieldByName("tipoMascara").AsInteger
        mTamanhoMascara = glfDataView.Dados.FieldByName("tamanhoMascara").AsInteger

        Return VBLibrary.VB6Methods.String6(mTamanhoMascara, "9")

    End Function

    Private Sub AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados

    End Sub

    Private Function ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton

    End Function

    Private Function Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As SULibrary.clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento

    End Function

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

End Class
