' Keeps an in-memory list of grid column definitions for one system functionality. It merges that
' list with the authenticated user's saved layout in PPAConfiguracaoCamposGrid and builds the grid
' from the result. InicializaLista must run first because it creates the container that
' InsereCamposLista fills. AjustaCamposConfiguradosGrid then overrides visibility, printing and
' order from the saved rows and adds each column to the grid. MostraTelaConfiguracao hands the
' same list to a configuration form, GravaConfiguracao replaces the saved rows inside a
' transaction, and DesfazConfiguracao deletes them.
Imports VBLibrary.VBRUN
Imports SUControls
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Utils.TratamentoExcecoes
Public Class clsConfiguracaoCamposGrid
    ''' <summary>
    ''' One row per column, with idOrdem as its position; only InicializaLista creates it, so any
    ''' other method called first finds it Nothing.
    ''' </summary>
    Dim locListaCampos As clsContainer
    ''' <summary>
    ''' Key for the saved rows together with the user code; zero means it was never set, and
    ''' AjustaCamposConfiguradosGrid refuses to build the grid in that case.
    ''' </summary>
    Dim glfidFuncionalidade As enuFuncionalidadeSistema
    Dim glfDescricaoFuncionalidade As String = ""
    Sub InicializaLista(parFuncionalidadeSistema As enuFuncionalidadeSistema, parDescricaoFuncionalidade As String)
        ' Each call discards the previous column list, so columns must be inserted again after
        ' re-initialising.
        locListaCampos = Nothing
        locListaCampos = New clsContainer
        glfidFuncionalidade = parFuncionalidadeSistema
        glfDescricaoFuncionalidade = parDescricaoFuncionalidade
        locListaCampos.DeleteAll()
    End Sub
    Sub InsereCamposLista(parnmColuna As String, parTipoColuna As enuGridColumnType,
                          parnmTitulo As String,
                          Optional ByVal parCampoVisivelGrid As Boolean = True,
                          Optional ByVal parDesconsideraCampoConfiguracao As Boolean = False,
                          Optional ByVal parAlinhamentoConteudo As SUGridAlignment = Nothing,
                          Optional paridTamanho As Short = Nothing,
                          Optional pardsMascara As String = "",
                          Optional ByVal parImprimeCampo As Boolean = True)
        ' The field schema is added on the first insert only, so the container has no fields until
        ' at least one column is inserted.
        If Not locListaCampos.FieldExists("nmCampo") Then
            locListaCampos.AddField("nmCampo", enuContainerDataType.iString)
            locListaCampos.AddField("idTipoColuna", enuContainerDataType.iInteger)
            locListaCampos.AddField("nmTitulo", enuContainerDataType.iString)
            locListaCampos.AddField("idCampoVisivel", enuContainerDataType.iBoolean)
            locListaCampos.AddField("idImprimeCampo", enuContainerDataType.iBoolean)
            locListaCampos.AddField("idAlinhamentoConteudo", enuContainerDataType.iInteger)
            locListaCampos.AddField("idTamanho", enuContainerDataType.iInteger)
            locListaCampos.AddField("dsMascara", enuContainerDataType.iString)
            locListaCampos.AddField("idOrdem", enuContainerDataType.iInteger)
            locListaCampos.AddField("idDesconsideraCampo", enuContainerDataType.iBoolean)
        End If
        locListaCampos.Insert()
        locListaCampos.FieldByName("nmCampo").AsString = parnmColuna
        locListaCampos.FieldByName("idTipoColuna").AsInteger = parTipoColuna
        locListaCampos.FieldByName("nmTitulo").AsString = parnmTitulo
        locListaCampos.FieldByName("idCampoVisivel").Value = parCampoVisivelGrid
        '!!! Se campo está invisível, não poderá permitir sua impressão
        locListaCampos.FieldByName("idImprimeCampo").Value = parImprimeCampo And parCampoVisivelGrid
        locListaCampos.FieldByName("idDesconsideraCampo").Value = parDesconsideraCampoConfiguracao
        ' Omitted alignment and size arrive as 0 and an omitted mask as an empty string;
        ' AjustaCamposConfiguradosGrid treats these values as "leave the grid default".
        locListaCampos.FieldByName("idAlinhamentoConteudo").AsInteger = parAlinhamentoConteudo
        locListaCampos.FieldByName("idTamanho").AsInteger = paridTamanho
        locListaCampos.FieldByName("dsMascara").AsString = pardsMascara
        ' Starts as the insertion position, for example the third column inserted gets the
        ' container's third index; a saved order later overwrites it.
        locListaCampos.FieldByName("idOrdem").AsInteger = locListaCampos.Index
    End Sub

    ''' <summary>
    ''' parCamposImpressao is rebuilt as the names of printable columns in grid order, each followed
    ''' by ";"; for example, if A and C print but B does not, the result is "A;C;".
    ''' </summary>
    Sub AjustaCamposConfiguradosGrid(parGridData As clsGridData, ByRef parCamposImpressao As String)
        Dim locContainerGrids As clsContainer
        Dim locnmCampo As String

        locContainerGrids = New clsContainer

        locnmCampo = ""

        ' Returns before parCamposImpressao is cleared and before any column is added, so the grid
        ' is left unbuilt.
        If glfidFuncionalidade = 0 Then
            supSMsgBox("Não foi definido o código da funcionalidade que está sendo configurada.", vbInformation)
            Exit Sub
        End If

        parCamposImpressao = ""

        CarregaSQL_PA("SELECT nmCampo, idOrdem, idCampoVisivel, idImprimeCampo FROM PPAConfiguracaoCamposGrid" &
                      " WHERE idFuncionalidade = " & CInt(glfidFuncionalidade) &
                      "   AND cdUsuario = " & CInt(glbcdUsuarioAutentica), locContainerGrids, False)

        If Not locContainerGrids.EOF Then
            locContainerGrids.MoveFirst()
            Do While Not locContainerGrids.EOF
                ' Saved names absent from the list are ignored; listed columns without a saved row
                ' keep their defaults and insertion index.
                If locListaCampos.Locate("nmCampo", locContainerGrids.FieldByName("nmCampo").AsString) Then
                    ' Flags are stored as integers, and any value other than 1 becomes False.
                    locListaCampos.FieldByName("idCampoVisivel").Value = (locContainerGrids.FieldByName("idCampoVisivel").AsInteger = 1)
                    locListaCampos.FieldByName("idImprimeCampo").Value = (locContainerGrids.FieldByName("idImprimeCampo").AsInteger = 1)
                    locListaCampos.FieldByName("idOrdem").AsInteger = locContainerGrids.FieldByName("idOrdem").AsInteger
                End If
                locContainerGrids.MoveNext()
            Loop
            ' Sorting happens only when saved rows exist; otherwise columns stay in insertion
            ' order.
            locListaCampos.OrderBy("idOrdem")
        End If

        locListaCampos.MoveFirst()
        Do While Not locListaCampos.EOF
            locnmCampo = locListaCampos.FieldByName("nmCampo").AsString
            If CBool(locListaCampos.FieldByName("idImprimeCampo").Value) Then
                parCamposImpressao = parCamposImpressao & locnmCampo & ";"
            End If

            parGridData.AdicionaColuna(locnmCampo, locListaCampos.FieldByName("idTipoColuna").AsInteger, locListaCampos.FieldByName("nmTitulo").AsString)
            parGridData.ColunaPorNome(locnmCampo).Visivel = CBool(locListaCampos.FieldByName("idCampoVisivel").Value)
            ' Zero alignment, zero size and an empty mask are skipped so the grid's own defaults
            ' apply.
            If locListaCampos.FieldByName("idAlinhamentoConteudo").AsInteger <> 0 Then
                parGridData.ColunaPorNome(locnmCampo).AlinhamentoConteudo = locListaCampos.FieldByName("idAlinhamentoConteudo").AsInteger
            End If
            If locListaCampos.FieldByName("idTamanho").AsInteger <> 0 Then
                parGridData.ColunaPorNome(locnmCampo).Tamanho = CShort(locListaCampos.FieldByName("idTamanho").AsInteger)
            End If
            If locListaCampos.FieldByName("dsMascara").AsString <> "" Then
                parGridData.ColunaPorNome(locnmCampo).Mascara = locListaCampos.FieldByName("dsMascara").AsString
            End If

            locListaCampos.MoveNext()
        Loop
        ' Runs once, after every column and its properties have been added.
        parGridData.MontaGrid()
    End Sub

    ''' <summary>
    ''' Returns True only when the form reports that it saved; otherwise the default False is
    ''' returned.
    ''' </summary>
    Function MostraTelaConfiguracao(Optional ByVal parMostraColunaVisivel As Boolean = True) As Boolean
        Dim locGravado As Boolean

        frmConfiguraColunasGrid.subMostraTela(Me.glfidFuncionalidade, Me.glfDescricaoFuncionalidade, Me.locListaCampos, parMostraColunaVisivel, locGravado)

        If locGravado Then
            MostraTelaConfiguracao = True
        End If
    End Function
    ''' <summary>
    ''' Answering No returns False without touching the database; True is returned only when the
    ''' delete and the log both succeed and the transaction commits.
    ''' </summary>
    Function DesfazConfiguracao() As Boolean
        If supFMsgBox("Deseja desfazer todas as configurações realizadas?", vbYesNo + vbQuestion + vbDefaultButton2, 0) <> vbNo Then
            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass
            On Error GoTo LlocErro

            sugBeginTrans()

            ' A False result from the delete or from the log falls through to LlocErro, which
            ' rolls back the transaction.
            If supCreateRecordset("DELETE FROM PPAConfiguracaoCamposGrid" _
                                  & " WHERE idFuncionalidade = " & CInt(Me.glfidFuncionalidade) _
                                  & "   AND cdUsuario = " & CInt(glbcdUsuarioAutentica),
                                  0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Execucao, glbPlataforma) = True Then

                glbFuncao = "Configuração de Colunas do Grid"
                glbServico = "Exclusão: Configuração de Colunas para a Funcionalidade: " & Me.glfDescricaoFuncionalidade
                'Log de transações
                If funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then
                    sugCommitTrans()
                    DesfazConfiguracao = True
                    VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Function
                End If

            End If

' Reached both by a raised error and by the fall-through above; the message shown comes from Err.
LlocErro:
            sugRollback()
            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End If
    End Function
    ''' <summary>
    ''' Deletes all of the user's rows for this functionality and inserts one row per row of
    ''' parGridData.Dados, using its Index as idOrdem. Returns True after the commit and False after
    ''' the rollback in Catch.
    ''' </summary>
    Public Function GravaConfiguracao(parGridData As clsGridData) As Boolean
        Try
            sugBeginTrans()
            If Not supExecutaSQL("DELETE FROM PPAConfiguracaoCamposGrid" _
                                 & " WHERE idFuncionalidade = " & CInt(Me.glfidFuncionalidade) _
                                 & "   AND cdUsuario = " & CInt(glbcdUsuarioAutentica), 0, glbDataBasePAODBC) Then sugRepassaMensagemExcecao("Não foi possível apagar as configurações existentes.")


            Dim locUmCampoVisivel As Boolean = False
            Dim locUmCampoImpresso As Boolean = False

            ' Dados must expose nmCampo, idCampoVisivel and idImprimeCampo, and its row order
            ' becomes the saved order.
            parGridData.Dados.MoveFirst()
            Do While Not parGridData.Dados.EOF
                If CBool(parGridData.Dados.FieldByName("idCampoVisivel").Value) Then
                    locUmCampoVisivel = True
                End If
                If CBool(parGridData.Dados.FieldByName("idImprimeCampo").Value) Then
                    locUmCampoImpresso = True
                End If


                'e inclusão
                If Not supExecutaSQL("INSERT INTO PPAConfiguracaoCamposGrid (cdUsuario,idFuncionalidade,nmCampo,idCampoVisivel,idOrdem,idImprimeCampo)" _
                                     & " VALUES (" _
                                     & " " & CInt(glbcdUsuarioAutentica) _
                                     & "," & CInt(Me.glfidFuncionalidade) _
                                     & "," & funSQLAjustaString(parGridData.Dados.FieldByName("nmCampo").AsString) _
                                     & "," & If(CBool(parGridData.Dados.FieldByName("idCampoVisivel").Value), 1, 0) _
                                     & "," & parGridData.Dados.Index _
                                     & "," & If(CBool(parGridData.Dados.FieldByName("idImprimeCampo").Value), 1, 0) _
                            & ")", 0, glbDataBasePAODBC) Then sugRepassaMensagemExcecao("Não foi possível inserir a configuração.")


                parGridData.Dados.MoveNext()
            Loop
            glbFuncao = Me.glfDescricaoFuncionalidade
            glbServico = "Configuração de Colunas para a Funcionalidade: " & glfDescricaoFuncionalidade
            If Not funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then sugRepassaMensagemExcecao("Não foi possível inserir o log.")
            ' These checks run only after every insert and the log. The visible-column check comes
            ' first, so only one of the two messages is passed on.
            If Not locUmCampoVisivel Then
                sugRepassaMensagemExcecao("É necessário definir pelo menos uma das colunas como visível.")
            ElseIf Not locUmCampoImpresso Then
                sugRepassaMensagemExcecao("É necessário definir pelo menos uma das colunas para impressão.")
            End If
            sugCommitTrans()

            Return True
        Catch excecao As Exception
            ' Undoes the delete and any inserts made so far, so the previous saved layout remains.
            sugRollback()
            sugTrataMensagensSistema(excecao)
            Return False
        End Try
    End Function

End Class
