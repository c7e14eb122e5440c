''' <summary>
''' Configures a lookup grid and hands it to the shared lookup routines through globals in
''' SULibrary.modSULIB and modXLIB. A caller sets the write-only properties and adds columns with
''' AdicionaCampoLista in display order, then calls ExecutaConsulta. RepassaParametros then turns
''' the columns into the space-separated strings the shared lookup reads. The chosen value comes
''' back through the global glbItemSelect, which ItemSelect exposes. Because the settings live in
''' globals, each lookup overwrites the previous one's settings.
''' </summary>
Public Class clsConsultaF2

    Private glfTituloConsulta As String
    Private glfNomeTabela As String
    Private glfRetorno As String
    Private glfSql As String
    Private glfLargura As Integer
    ''' <summary>
    ''' Stored as Object, although only an ISUForm can be assigned through FormChamador.
    ''' </summary>
    Private glfForm As Object
    ''' <summary>
    ''' Read only by the Arquitetura branch of ExecutaConsulta.
    ''' </summary>
    Private glfTipoConsultaArquitetura As String = String.Empty

    ''' <summary>
    ''' Created by the first AdicionaCampoLista call. MontaCampos, MontaColunas and
    ''' MontaTamanhoColunas iterate it, so ExecutaConsulta relies on at least one field having been
    ''' added.
    ''' </summary>
    Private glfListaCampos As List(Of clsConsultaF2Campos)

    ''' <summary>
    ''' Used by the ArquiteturaContainer branch and also copied to modXLIB.glbContainerASConsulta on
    ''' every run, even when it is Nothing.
    ''' </summary>
    Private glfContainerConsulta As SULibrary.clsContainer
    ''' <summary>
    ''' When set, ExecutaConsulta writes the selected value into this control after the lookup
    ''' closes.
    ''' </summary>
    Private glfCampoRetorno As SUControls.ISUMask

    Public WriteOnly Property TituloConsulta As String
        Set(value As String)
            glfTituloConsulta = value
        End Set
    End Property

    Public WriteOnly Property NomeTabela As String
        Set(value As String)
            glfNomeTabela = value
        End Set
    End Property

    Public WriteOnly Property Retorno As String
        Set(value As String)
            glfRetorno = value
        End Set
    End Property

    Public WriteOnly Property SQL As String
        Set(value As String)
            glfSql = value
        End Set
    End Property

    Public WriteOnly Property Largura As Integer
        Set(value As Integer)
            glfLargura = value
        End Set
    End Property

    Public WriteOnly Property FormChamador As SUControls.ISUForm
        Set(value As SUControls.ISUForm)
            glfForm = value
        End Set
    End Property

    Public WriteOnly Property ContainerConsulta As SULibrary.clsContainer
        Set(value As SULibrary.clsContainer)
            glfContainerConsulta = value
        End Set
    End Property

    Public WriteOnly Property TipoConsultaArquitetura As String
        Set(value As String)
            glfTipoConsultaArquitetura = value
        End Set
    End Property

    Public WriteOnly Property CampoRetorno As SUControls.ISUMask
        Set(value As SUControls.ISUMask)
            glfCampoRetorno = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the shared global rather than instance state, so it reflects the most recent lookup by
    ''' any caller. A null global gives an empty string.
    ''' </summary>
    Public ReadOnly Property ItemSelect As String
        Get
            If IsNull(SULibrary.modSULIB.glbItemSelect) Then
                Return String.Empty
            Else
                Return SULibrary.modSULIB.glbItemSelect.ToString()
            End If

        End Get
    End Property

    Private Function MontaCampos(pTipoConsulta As enuTipoConsultaF2) As String

        Dim strLista As String = Nothing
        For Each objCampo As clsConsultaF2Campos In Me.glfListaCampos
            If pTipoConsulta = enuTipoConsultaF2.GridPaginada Then
                strLista &= objCampo.NmCampo & " "
            Else
                strLista &= If(objCampo.CampoPadraoPesquisa = True, "@", "") & objCampo.NmCampo & " "
            End If
        Next

        ' Left drops the trailing space added after the last name.
        Return Left(strLista, Len(strLista) - 1)
    End Function

    ''' <summary>
    ''' Wraps each header in brackets, separated by spaces; "Código" and "Descrição" give "[Código]
    ''' [Descrição]".
    ''' </summary>
    Private Function MontaColunas() As String

        Dim strLista As String = Nothing
        For Each objCampo As clsConsultaF2Campos In Me.glfListaCampos
            strLista &= "[" & objCampo.DsColuna & "] "
        Next

        Return Left(strLista, Len(strLista) - 1)
    End Function

    ''' <summary>
    ''' Fields with width 0 or less are left out entirely. Outside GridPaginada, a field with
    ''' ExibeToolTip gets an "@" prefix. Widths 9 and 35 give "9 35".
    ''' </summary>
    Private Function MontaTamanhoColunas(pTipoConsulta As enuTipoConsultaF2) As String
        Dim strTamanhoColuna As New List(Of String)
        Dim strTamanho As String

        For Each objCampo As clsConsultaF2Campos In Me.glfListaCampos
            If objCampo.TamanhoColuna > 0 Then
                strTamanho = String.Empty
                If Not pTipoConsulta = enuTipoConsultaF2.GridPaginada AndAlso
                    objCampo.ExibeToolTip Then
                    strTamanho = "@"
                End If
                strTamanho &= objCampo.TamanhoColuna
                strTamanhoColuna.Add(strTamanho)
            End If
        Next

        Return String.Join(" ", strTamanhoColuna)
    End Function

    ''' <summary>
    ''' Only three distinct values exist. Every name after GridPaginada is an alias equal to 3, so
    ''' passing any of them takes the GridPaginada path in ExecutaConsulta, MontaCampos and
    ''' MontaTamanhoColunas.
    ''' </summary>
    Public Enum enuTipoConsultaF2
        Arquitetura = 1
        ArquiteturaContainer = 2
        GridPaginada = 3
        ' Names LC's lookups give the paged grid (each sets SQL and its columns).
        Normal = GridPaginada : Sql = GridPaginada : ConsultaIntegral = GridPaginada
        EditaGrid = GridPaginada : F2CargaInicial = GridPaginada
        Qualquer = GridPaginada : somenteConsulta = GridPaginada : enuSimples = GridPaginada
        SomenteLeitura = GridPaginada : enuTipoConsultaF2_Lista = GridPaginada : enuTipoConsultaF2_F2 = GridPaginada
        Form = GridPaginada : Organicas = GridPaginada : clsConsultaF2 = GridPaginada
        EX_F2 = GridPaginada : Tipo2Camp = GridPaginada : GRID = GridPaginada : Container = GridPaginada
    End Enum

    ''' <summary>
    ''' The globals are filled first, because each branch's lookup routine reads them. After the
    ''' lookup, an optional return control receives the chosen value.
    ''' </summary>
    Public Sub ExecutaConsulta(pTipoConsulta As enuTipoConsultaF2)


        Me.RepassaParametros(pTipoConsulta)

        Select Case pTipoConsulta
            Case enuTipoConsultaF2.Arquitetura
                Call SULibrary.modSULIB.supConsultaTabela(Me.glfTipoConsultaArquitetura, Nothing)
            Case enuTipoConsultaF2.ArquiteturaContainer
                Call SULibrary.modSULIB.supConsultaTabelaContainer(Me.glfContainerConsulta, 0F)
            ' On desktop the grid opens directly with the width and default search field.
            ' Otherwise the call only leaves the SQL in the globals for later pickup.
            Case enuTipoConsultaF2.GridPaginada

                'desenvolvimento-prod
                If SULibrary.modSULIB.supAmbienteDesktop() Then
                    modXLIB.sugConsultaTabelaAS(Me.glfForm, Nothing, Me.glfLargura, Nothing, "", "", Me.RetornaCampoPadraoString, True, "", False)
                Else
                    'Envio dados SQL para variáveis publicas para ser encontrado no OnActionExecuting
                    modXLIB.funConsultaTabela(-1, "", False)
                End If

        End Select

        ' Skipped when CampoRetorno was never set. In that case glbItemSelect is left for the
        ' caller to read, as clsCategoria does.
        If Not Me.glfCampoRetorno Is Nothing Then
            SULibrary.modSULIB.supVoltaCampo(Me.glfCampoRetorno)
            If Not String.IsNullOrEmpty(ItemSelect) Then
                Me.glfCampoRetorno.Text = CStr(SULibrary.modSULIB.glbItemSelect)
                ' Clearing the global keeps a later lookup from seeing this selection as its own.
                SULibrary.modSULIB.glbItemSelect = String.Empty
                ' Sends TAB so focus moves past the filled field, as if the user had typed the
                ' value.
                modRotinas.SendKeys("{TAB}", False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Always uses the paged-grid settings and the desktop grid, adding a form factory, tooltip
    ''' text and menu for that grid. Unlike the other overload, it does not check the environment or
    ''' fill CampoRetorno.
    ''' </summary>
    Public Sub ExecutaConsulta(pForm As Func(Of VBLibrary.VB6Form), pToolTipCadastro As String, pMenu As String)


        Me.RepassaParametros(enuTipoConsultaF2.GridPaginada)

        modXLIB.sugConsultaTabelaAS(Me.glfForm, Nothing, Me.glfLargura, pForm, pToolTipCadastro, pMenu, Me.RetornaCampoPadraoString, True, "", False)

    End Sub

    ''' <summary>
    ''' Returns the name of the first field flagged as default search, or an empty string when none
    ''' is flagged. Errors are passed to supTrataErro and also yield an empty string.
    ''' </summary>
    Private Function RetornaCampoPadraoString() As String
        Dim objCampo As clsConsultaF2Campos
        Try
            objCampo = Me.glfListaCampos.Where(Function(x) x.CampoPadraoPesquisa = True).FirstOrDefault()
            If objCampo Is Nothing Then Return String.Empty
            Return objCampo.NmCampo
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Copies title, table, return field and SQL into the globals, along with the three strings
    ''' from MontaCampos, MontaColunas and MontaTamanhoColunas. The connection string also comes
    ''' from the shared ODBC database.
    ''' </summary>
    Private Sub RepassaParametros(pTipoConsulta As enuTipoConsultaF2)
        'passando os dados via public para o quadro consultar tabela
        SULibrary.modSULIB.glbTituloConsulta = Me.glfTituloConsulta
        SULibrary.modSULIB.glbNomeTabela = Me.glfNomeTabela
        SULibrary.modSULIB.glbCampo = Me.MontaCampos(pTipoConsulta)
        SULibrary.modSULIB.glbNomeColunas = Me.MontaColunas()
        SULibrary.modSULIB.glbTamanhoColunas = Me.MontaTamanhoColunas(pTipoConsulta)
        SULibrary.modSULIB.glbRetorno = Me.glfRetorno
        SULibrary.modSULIB.glbSQL = Me.glfSql
        SULibrary.modSUSQL.glbConnect = SULibrary.modSUSQL.glbDataBaseODBC.Connect

        modXLIB.glbContainerASConsulta = Me.glfContainerConsulta

        'Para configurar como default o tamanho do grid
        If Me.glfLargura = 0 Then
            ' The 8000 default is stored on the instance, so it persists. It is set before any
            ' branch reads glfLargura.
            Me.glfLargura = 8000
        End If

    End Sub

    Private Sub Class_Initialize()
    End Sub
    ''' <summary>
    ''' Each call appends one column; call order sets column order and decides which flagged field
    ''' RetornaCampoPadraoString finds first.
    ''' </summary>
    Public Sub AdicionaCampoLista(pNmCampo As String, pDsColuna As String, Optional ByVal pTamanhoColuna As Integer = 0, Optional ByVal pCampoPadraoPesquisa As Boolean = False, Optional ByVal pExibeToolTip As Boolean = False)
        If Me.glfListaCampos Is Nothing Then
            Me.glfListaCampos = New List(Of clsConsultaF2Campos)
        End If

        Me.glfListaCampos.Add(New clsConsultaF2Campos(pNmCampo, pDsColuna, pTamanhoColuna, pCampoPadraoPesquisa, pExibeToolTip))

    End Sub

End Class
