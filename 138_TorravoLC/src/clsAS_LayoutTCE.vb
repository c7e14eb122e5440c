' Keeps a per-version table that tells which export files a layout version contains and, for each
' file, which class and which named methods of that class initialise its structure, generate it
' and validate its records. The table lives in one SULibrary container whose columns are declared
' when the object is built, and subCarregaLayout fills it lazily: it wipes the container and loads
' a single version, chosen by the state of modXLIB.glbPrefeitura and the exact version string.
' Callers set VersaoLayout and the filter properties, then pass file objects to GeraArquivo, which
' copies the filters into each object and invokes its methods by name in the order validate
' parameters, initialise, generate, write. ArquivoEstaNoLayout and TotalArquivosLayout query the
' same table and reload it when the loaded rows belong to another version. Every method catches
' its own errors and reports them through supSMsgBox, so failures reach callers as False or 0
' rather than as exceptions.
Imports SULibrary
Imports [AS].Comum

Public Class clsAS_LayoutTCE
    Implements IDisposable

    ''' <summary>
    ''' The one table shared by all methods. It holds the rows of at most one layout version at a
    ''' time, because subCarregaLayout clears it before loading. It is created in
    ''' Class_Initialize_VB6 and set to Nothing on Dispose; after that, every method that touches it
    ''' throws inside its own Try and ends in the Catch with a message.
    ''' </summary>
    Private glfLayout As SULibrary.clsContainer

    'Filtros
    Private glfVersaoLayout As String = ""
    ''' <summary>
    ''' These filter values are not read by the layout logic itself. GeraArquivo copies each one
    ''' into the file object under a string key, just before the object validates its parameters.
    ''' </summary>
    Private glfIdUG As String = ""
    ''' <summary>
    ''' Both period bounds keep Date's default value until assigned and are forwarded unchanged; any
    ''' check that they form a sensible range is left to the file object.
    ''' </summary>
    Private glfDtInicialGeracao As Date
    Private glfDtFinalGeracao As Date
    Private glfNmDirArquivosGeracao As String = ""
    Private glfNmDirDocumentosGeracao As String = ""
    ''' <summary>
    ''' Defaults to False and is forwarded to the file object under the key
    ''' clsAS_ITCE_GerarProcessosDeDispensa.
    ''' </summary>
    Private glfGerarProcessosDeDispensa As Boolean
    Private glfSeparadorDeCampo As String = ""
    ''' <summary>
    ''' Forwarded under the key clsAS_ITCE_nrCNPJUG, which has no underscore before UG, unlike this
    ''' field and its property.
    ''' </summary>
    Private glfnrCNPJ_UG As String = ""
    ''' <summary>
    ''' List held only for callers through the property below; GeraArquivo does not pass it to file
    ''' objects with the other filters.
    ''' </summary>
    Private glfLicitaConRemessa As clsLicitaconRemessaDAO.clsAS_RS_LicitaConRemessaDAOLista

    Public Property LicitaConRemessa() As clsLicitaconRemessaDAO.clsAS_RS_LicitaConRemessaDAOLista
        Get
            LicitaConRemessa = glfLicitaConRemessa
        End Get
        Set(vlNewValue As clsLicitaconRemessaDAO.clsAS_RS_LicitaConRemessaDAOLista)
            glfLicitaConRemessa = vlNewValue
        End Set
    End Property

    ''' <summary>
    ''' Declares the seven string columns of the layout table. It must run before any row is
    ''' inserted, which is why New calls it first. The rest of the class reaches columns only by
    ''' name, through FieldByName, Locate and LocateWhere, so column order here does not matter.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        Try
            glfLayout = New SULibrary.clsContainer
            glfLayout.AddField("VersaoLayout", enuContainerDataType.giContainerDataType_String)
            glfLayout.AddField("NomeArquivo", enuContainerDataType.giContainerDataType_String)
            ' NomeClasse records the class that handles each file. Nothing else in this class
            ' reads it; GeraArquivo receives the file object already built.
            glfLayout.AddField("NomeClasse", enuContainerDataType.giContainerDataType_String)
            ' InicializaEstrutura, GeraArquivo and ValidaRegistro store method names, not data.
            ' GeraArquivo reads them from the located row and passes them to the file object's
            ' ChamaMetodo, so each name must exist on that file's class.
            glfLayout.AddField("InicializaEstrutura", enuContainerDataType.giContainerDataType_String)
            glfLayout.AddField("GeraArquivo", enuContainerDataType.giContainerDataType_String)
            glfLayout.AddField("ValidaRegistro", enuContainerDataType.giContainerDataType_String)
            ' Holds "N" or "S"; only subAdicionaArquivocomFiltro writes "S".
            glfLayout.AddField("TemClasseFiltro", enuContainerDataType.giContainerDataType_String)

        Catch exc As Exception
            ' The error is shown, not rethrown, so construction still completes, possibly with
            ' only some columns declared.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub Class_Terminate_VB6()
        Try
            ' After this, Layout returns Nothing and the lookup methods fail into their Catch
            ' blocks.
            glfLayout = Nothing
        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

#Region "  Classes Filtro"
    ''' <summary>
    ''' Plain pass-through with no validation. GeraArquivo reads the current value on each call, so
    ''' a change takes effect on the next file generated.
    ''' </summary>
    Property IdUG() As String
        Get
            IdUG = glfIdUG
        End Get
        Set(vlNewValue As String)
            glfIdUG = vlNewValue
        End Set
    End Property

    Property DtInicialGeracao() As Date
        Get
            DtInicialGeracao = glfDtInicialGeracao
        End Get
        Set(vlNewValue As Date)
            glfDtInicialGeracao = vlNewValue
        End Set
    End Property

    Property DtFinalGeracao() As Date
        Get
            DtFinalGeracao = glfDtFinalGeracao
        End Get
        Set(vlNewValue As Date)
            glfDtFinalGeracao = vlNewValue
        End Set
    End Property

    Property NmDirArquivosGeracao() As String
        Get
            NmDirArquivosGeracao = glfNmDirArquivosGeracao
        End Get
        Set(vlNewValue As String)
            glfNmDirArquivosGeracao = vlNewValue
        End Set
    End Property

    Property NmDirDocumentosGeracao() As String
        Get
            NmDirDocumentosGeracao = glfNmDirDocumentosGeracao
        End Get
        Set(vlNewValue As String)
            glfNmDirDocumentosGeracao = vlNewValue
        End Set
    End Property
    ''' <summary>
    ''' Forwarded as clsAS_ITCE_SeparadorDeCampo; the file object decides how the separator is used.
    ''' </summary>
    Property SeparadorDeCampo() As String
        Get
            SeparadorDeCampo = glfSeparadorDeCampo
        End Get
        Set(vlNewValue As String)
            glfSeparadorDeCampo = vlNewValue
        End Set
    End Property

    Property GerarProcessosDeDispensa() As Boolean
        Get
            GerarProcessosDeDispensa = glfGerarProcessosDeDispensa
        End Get
        Set(vlNewValue As Boolean)
            glfGerarProcessosDeDispensa = vlNewValue
        End Set
    End Property

    Property nrCNPJ_UG() As String
        Get
            nrCNPJ_UG = glfnrCNPJ_UG
        End Get
        Set(vlNewValue As String)
            glfnrCNPJ_UG = vlNewValue
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Setting the version does not load anything. The next ArquivoEstaNoLayout or GeraArquivo sees
    ''' that no row carries the new version and reloads the table.
    ''' </summary>
    Property VersaoLayout() As String
        Get
            VersaoLayout = glfVersaoLayout
        End Get
        Set(vlNewValue As String)
            glfVersaoLayout = vlNewValue
        End Set
    End Property

    ''' <summary>
    ''' Returns the live container reference, so a caller that moves its cursor or deletes rows
    ''' changes what the other methods see. The rows present are those of whichever version was
    ''' loaded last, which can differ from VersaoLayout after TotalArquivosLayout was called for
    ''' another version.
    ''' </summary>
    ReadOnly Property Layout() As SULibrary.clsContainer
        Get
            Layout = glfLayout
        End Get
    End Property

    ''' <summary>
    ''' Appends one row and fills all seven columns. The FieldByName writes after Insert go to the
    ''' row Insert has just added, which lets subAdicionaArquivocomFiltro adjust that same row right
    ''' afterwards. TemClasseFiltro always starts as "N" here.
    ''' </summary>
    Private Sub subAdicionaArquivo(parVersaoLayout As String, parNomeArquivo As String, parNomeClasse As String, parInicializaEstrutura As String, parGeraArquivo As String, parValidaRegistro As String)
        Try
            glfLayout.Insert()
            glfLayout.FieldByName("VersaoLayout").AsString = parVersaoLayout
            glfLayout.FieldByName("NomeArquivo").AsString = parNomeArquivo
            glfLayout.FieldByName("NomeClasse").AsString = parNomeClasse
            glfLayout.FieldByName("InicializaEstrutura").AsString = parInicializaEstrutura
            glfLayout.FieldByName("GeraArquivo").AsString = parGeraArquivo
            glfLayout.FieldByName("ValidaRegistro").AsString = parValidaRegistro
            ' Written last so a caller can override it on the still-current row.
            glfLayout.FieldByName("TemClasseFiltro").AsString = "N"
        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the row exactly as subAdicionaArquivo does, then flips TemClasseFiltro on that row to
    ''' "S". As a result, every SP 2016.1.0.0 row carries "S" and every RS row keeps "N".
    ''' </summary>
    Private Sub subAdicionaArquivocomFiltro(parVersaoLayout As String, parNomeArquivo As String, parNomeClasse As String, parInicializaEstrutura As String, parGeraArquivo As String, parValidaRegistro As String)
        Try
            subAdicionaArquivo(parVersaoLayout, parNomeArquivo, parNomeClasse, parInicializaEstrutura, parGeraArquivo, parValidaRegistro)
            glfLayout.FieldByName("TemClasseFiltro").AsString = "S"
        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Tells whether the current VersaoLayout lists a file with the given name, loading that
    ''' version's rows first when the table holds another version or none. The result stays False
    ''' when the version is empty, when subCarregaLayout does not know the version for this state,
    ''' or when any error occurs.
    ''' </summary>
    Public Function ArquivoEstaNoLayout(parNomeArquivo As String) As Boolean
        Try
            ArquivoEstaNoLayout = False

            ' An empty version raises an error here. The Catch below shows the message, and the
            ' function returns the False already assigned.
            If (glfVersaoLayout = vbNullString) Then
                Err.Raise(0, VBLibrary.VB6Methods.TypeName6(Me), "Versão do Layout Não Informada.")
            End If

            ' A Locate on the version column alone shows whether the loaded rows belong to this
            ' version. A miss means another version, or nothing, is loaded, and the reload
            ' replaces it. If the version is unknown, the reload adds nothing, so this branch runs
            ' again on every call.
            If Not glfLayout.Locate("VersaoLayout", glfVersaoLayout) Then
                'Nunca deve passar aqui
                subCarregaLayout(glfVersaoLayout)
            End If

            ' The filter is built from both values. For example, with VersaoLayout "2018.1.4.7"
            ' and parNomeArquivo "LOTE_CON", it becomes VersaoLayout = '2018.1.4.7' AND
            ' NomeArquivo = 'LOTE_CON', which matches the row added by
            ' subCarregaLayout2018_1_4_7_RS.
            ArquivoEstaNoLayout = glfLayout.LocateWhere("VersaoLayout = '" & glfVersaoLayout & "' AND NomeArquivo = '" & parNomeArquivo & "'", True)

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Counts the table's rows after making sure the requested version is loaded. Because every
    ''' load starts with DeleteAll, Count equals that version's files: 22 for any RS version and 10
    ''' for SP 2016.1.0.0. An unknown version, or one belonging to the other state, leaves the table
    ''' empty and gives 0. VersaoLayout is not changed, so a later GeraArquivo for a different
    ''' version reloads the table again.
    ''' </summary>
    Public Function TotalArquivosLayout(parVersaoLayout As String) As Integer
        Try
            TotalArquivosLayout = 0

            If Not glfLayout.Locate("VersaoLayout", parVersaoLayout) Then
                'Nunca deve passar aqui
                subCarregaLayout(parVersaoLayout)
            End If

            ' Count covers the whole container, not a filtered view; this equals one version's
            ' files only because the table never holds two versions at once.
            TotalArquivosLayout = glfLayout.Count

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Drives one file object through generation. It confirms the file belongs to the current
    ''' layout version, hands the object the filters and this layout, and lets the object validate
    ''' them. It then calls the object's initialise method and, unless parSomenteInicializar is
    ''' True, its generate method followed by its own GeraArquivo write. Returns True once
    ''' ValidaParametros succeeds and the named calls finish, even when only initialising; returns
    ''' False when the file is not in the layout, validation fails or anything throws.
    ''' </summary>
    Public Function GeraArquivo(parArquivo As clsAS_ITCE, Optional parSomenteInicializar As Boolean = False) As Boolean
        Try
            ' Assigned first so that every early exit and every caught error returns False.
            GeraArquivo = False

            ' Same precondition as ArquivoEstaNoLayout: without a version, nothing is looked up
            ' and the result is False after the message.
            If (glfVersaoLayout = vbNullString) Then
                Err.Raise(0, VBLibrary.VB6Methods.TypeName6(Me), "Versão do Layout Não Informada.")
            End If

            ' Lazy load on first use or after VersaoLayout changed, using the same mismatch test
            ' as ArquivoEstaNoLayout.
            If Not glfLayout.Locate("VersaoLayout", glfVersaoLayout) Then
                subCarregaLayout(glfVersaoLayout)
            End If

            ' A file name absent from the loaded version skips everything and returns False with
            ' no message. For example, SP file names never match while an RS version is loaded.
            ' This LocateWhere also positions the table on the file's row, and the FieldByName
            ' reads further down take the method names from that row.
            If (glfLayout.LocateWhere("VersaoLayout = '" & glfVersaoLayout & "' AND NomeArquivo = '" & parArquivo.NomeArquivo & "'", True)) Then

                ' Filters are pushed by string key on every call, so the object sees the values as
                ' they are at this moment. Each key must be one the file object recognises.
                parArquivo.AtribuiValor("clsAS_ITCE_IdUG", Me.IdUG)
                parArquivo.AtribuiValor("clsAS_ITCE_DtInicialGeracao", Me.DtInicialGeracao)
                parArquivo.AtribuiValor("clsAS_ITCE_DtFinalGeracao", Me.DtFinalGeracao)
                parArquivo.AtribuiValor("clsAS_ITCE_NmDirArquivosGeracao", Me.NmDirArquivosGeracao)
                parArquivo.AtribuiValor("clsAS_ITCE_NmDirDocumentosGeracao", Me.NmDirDocumentosGeracao)
                parArquivo.AtribuiValor("clsAS_ITCE_SeparadorDeCampo", Me.SeparadorDeCampo)
                parArquivo.AtribuiValor("clsAS_ITCE_GerarProcessosDeDispensa", Me.GerarProcessosDeDispensa)
                parArquivo.AtribuiValor("clsAS_ITCE_nrCNPJUG", Me.nrCNPJ_UG)
                ' Passing Me gives the file object this layout, including its Layout table and
                ' filter properties. Next, ValidaParametros runs with all values in place. Only
                ' when it returns True are the named methods invoked, starting with the
                ' InicializaEstrutura method read from the located row.
                parArquivo.AtribuiValor("clsAS_ITCE_LayoutTCE", Me)

                ' Parametrizações do arquivo

                If (parArquivo.ValidaParametros()) Then

                    'Inicializa Dados
                    parArquivo.ChamaMetodo(glfLayout.FieldByName("InicializaEstrutura").AsString)

                    ' When parSomenteInicializar is True, the object is only initialised: there is
                    ' no generate call and no write, yet the function still returns True.
                    If Not parSomenteInicializar Then
                        ' Calls the row's generate method by name, with the row's validation
                        ' method name as its argument, so the pairing of generate and validate
                        ' variants comes from the same layout row. For example, ITEM under
                        ' 2018.1.4.14 calls GeraArquivo_4 with "ValidaRegistro_3". The object's
                        ' own GeraArquivo write is called only after this returns.
                        parArquivo.ChamaMetodo(glfLayout.FieldByName("GeraArquivo").AsString, VBLibrary.VB6SpecialMethods.ByVal6(Of String)(glfLayout.FieldByName("ValidaRegistro").AsString))

                        'Grava Registro dos dados
                        parArquivo.GeraArquivo()
                    End If

                    ' Reached only after every call above returned without throwing; an exception
                    ' from any of them goes to the Catch and leaves False.
                    GeraArquivo = True
                End If

            End If

        Catch exc As Exception
            ' Any failure, including one thrown inside the file object's methods, is shown here
            ' and not rethrown.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Replaces the whole table with the rows of one version. The state comes from
    ''' modXLIB.glbPrefeitura.UF, so the same version string can be valid for one state and unknown
    ''' for another. An unmatched state or version leaves the table empty, and every later lookup
    ''' then reloads and finds nothing.
    ''' </summary>
    Private Sub subCarregaLayout(parVersaoLayout As String)
        Try
            ' Clearing first keeps the rule that the table holds a single version, which
            ' TotalArquivosLayout relies on when it returns Count.
            glfLayout.DeleteAll()

            Select Case modXLIB.glbPrefeitura.UF
                Case enuUF.RS
                    ' Versions are compared as exact strings, so "2021.1.4.28" would not reach the
                    ' 2021.1.4.028 loader and would load nothing.
                    Select Case parVersaoLayout
                        Case "2016.1.2.0"
                            Call subCarregaLayout2016_1_2_0_RS(parVersaoLayout)
                        Case "2016.1.3.0"
                            Call subCarregaLayout2016_1_3_0_RS(parVersaoLayout)
                        Case "2017.1.4.0"
                            Call subCarregaLayout2017_1_4_0_RS(parVersaoLayout)
                        Case "2018.1.4.7"
                            Call subCarregaLayout2018_1_4_7_RS(parVersaoLayout)
                        Case "2018.1.4.14"
                            Call subCarregaLayout2018_1_4_14_RS(parVersaoLayout)
                        Case "2018.1.4.17"
                            Call subCarregaLayout2018_1_4_17_RS(parVersaoLayout)
                        Case "2021.1.4.028"
                            Call subCarregaLayout2021_1_4_028_RS(parVersaoLayout)
                    End Select
                ' SP has a single version, and its rows are added with the filter flag set.
                Case enuUF.SP
                    Select Case parVersaoLayout
                        Case "2016.1.0.0"
                            Call subCarregaLayout2016_1_0_0_SP(parVersaoLayout)
                    End Select
            End Select

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Baseline RS set: 22 files, each using the _1 variants of the initialise, generate and
    ''' validate methods. Every RS loader adds the same 22 file names with the same classes in the
    ''' same order; they differ only in which numbered method variant each file uses.
    ''' </summary>
    Private Sub subCarregaLayout2016_1_2_0_RS(parVersaoLayout As String)
        Try

            'PESSOAS
            Call subAdicionaArquivo(parVersaoLayout, "PESSOAS", "clsAS_RS_Pessoas", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'MEMBRO
            Call subAdicionaArquivo(parVersaoLayout, "MEMBROCONS", "clsAS_RS_MembroCons", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'COMISSAO
            Call subAdicionaArquivo(parVersaoLayout, "COMISSAO", "clsAS_RS_Comissao", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'MEM COMISSAO
            Call subAdicionaArquivo(parVersaoLayout, "MEMCOMISSAO", "clsAS_RS_MemComissao", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "LICITACAO", "clsAS_RS_Licitacao", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'LICITANTE
            Call subAdicionaArquivo(parVersaoLayout, "LICITANTE", "clsAS_RS_Licitantes", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'DOTACAO LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "DOTACAO_LIC", "clsAS_RS_DotacaoLic", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'EVENTO LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "EVENTO_LIC", "clsAS_RS_EventoLic", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'LOTE
            Call subAdicionaArquivo(parVersaoLayout, "LOTE", "clsAS_RS_Lote", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'ITEM
            Call subAdicionaArquivo(parVersaoLayout, "ITEM", "clsAS_RS_Item", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'PROPOSTA
            Call subAdicionaArquivo(parVersaoLayout, "PROPOSTA", "clsAS_RS_Proposta", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'LOTE PROPOSTA
            Call subAdicionaArquivo(parVersaoLayout, "LOTE_PROP", "clsAS_RS_LoteProp", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'ITEM PROPOSTA
            Call subAdicionaArquivo(parVersaoLayout, "ITEM_PROP", "clsAS_RS_ItemProp", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'DOCUMENTO LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "DOCUMENTO_LIC", "clsAS_RS_DocumentoLic", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "CONTRATO", "clsAS_RS_Contrato", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'DOTACAO CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "DOTACAO_CON", "clsAS_RS_DotacaoCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'EVENTO CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "EVENTO_CON", "clsAS_RS_EventoCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'RESPONSAVEL CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "RESPONSAVEL_CON", "clsAS_RS_ResponsavelCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'LOTE CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "LOTE_CON", "clsAS_RS_LoteCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'ITEM CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "ITEM_CON", "clsAS_RS_ItemCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'ALTERAÇÃO
            Call subAdicionaArquivo(parVersaoLayout, "ALTERACAO", "clsAS_RS_Alteracao", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'DOCUMENTO CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "DOCUMENTO_CON", "clsAS_RS_DocumentoCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Differences from 2016.1.2.0: LICITACAO and CONTRATO move to _2 for all three methods; LOTE
    ''' and ITEM move to InicializaEstrutura_2 and GeraArquivo_2 but keep ValidaRegistro_1;
    ''' ITEM_PROP and ITEM_CON change only to InicializaEstrutura_2; ALTERACAO moves to
    ''' GeraArquivo_2 with ValidaRegistro_2.
    ''' </summary>
    Private Sub subCarregaLayout2016_1_3_0_RS(parVersaoLayout As String)
        Try

            'PESSOAS
            Call subAdicionaArquivo(parVersaoLayout, "PESSOAS", "clsAS_RS_Pessoas", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'MEMBRO
            Call subAdicionaArquivo(parVersaoLayout, "MEMBROCONS", "clsAS_RS_MembroCons", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'COMISSAO
            Call subAdicionaArquivo(parVersaoLayout, "COMISSAO", "clsAS_RS_Comissao", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'MEM COMISSAO
            Call subAdicionaArquivo(parVersaoLayout, "MEMCOMISSAO", "clsAS_RS_MemComissao", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "LICITACAO", "clsAS_RS_Licitacao", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_2")

            'LICITANTE
            Call subAdicionaArquivo(parVersaoLayout, "LICITANTE", "clsAS_RS_Licitantes", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'DOTACAO LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "DOTACAO_LIC", "clsAS_RS_DotacaoLic", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'EVENTO LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "EVENTO_LIC", "clsAS_RS_EventoLic", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'LOTE
            Call subAdicionaArquivo(parVersaoLayout, "LOTE", "clsAS_RS_Lote", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_1")

            'ITEM
            Call subAdicionaArquivo(parVersaoLayout, "ITEM", "clsAS_RS_Item", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_1")

            'PROPOSTA
            Call subAdicionaArquivo(parVersaoLayout, "PROPOSTA", "clsAS_RS_Proposta", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'LOTE PROPOSTA
            Call subAdicionaArquivo(parVersaoLayout, "LOTE_PROP", "clsAS_RS_LoteProp", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'ITEM PROPOSTA
            Call subAdicionaArquivo(parVersaoLayout, "ITEM_PROP", "clsAS_RS_ItemProp", "InicializaEstrutura_2", "GeraArquivo_1", "ValidaRegistro_1")

            'DOCUMENTO LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "DOCUMENTO_LIC", "clsAS_RS_DocumentoLic", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "CONTRATO", "clsAS_RS_Contrato", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_2")

            'DOTACAO CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "DOTACAO_CON", "clsAS_RS_DotacaoCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'EVENTO CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "EVENTO_CON", "clsAS_RS_EventoCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'RESPONSAVEL CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "RESPONSAVEL_CON", "clsAS_RS_ResponsavelCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'LOTE CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "LOTE_CON", "clsAS_RS_LoteCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'ITEM CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "ITEM_CON", "clsAS_RS_ItemCon", "InicializaEstrutura_2", "GeraArquivo_1", "ValidaRegistro_1")

            'ALTERAÇÃO
            Call subAdicionaArquivo(parVersaoLayout, "ALTERACAO", "clsAS_RS_Alteracao", "InicializaEstrutura_1", "GeraArquivo_2", "ValidaRegistro_2")

            'DOCUMENTO CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "DOCUMENTO_CON", "clsAS_RS_DocumentoCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Differences from 2016.1.3.0: LICITACAO moves to _3 throughout; LOTE and ITEM move to _3/_3
    ''' with ValidaRegistro_2; LICITANTE, PROPOSTA and LOTE_PROP use GeraArquivo_2 and
    ''' ValidaRegistro_2; ITEM_PROP uses InicializaEstrutura_3 with GeraArquivo_2 and
    ''' ValidaRegistro_2; PESSOAS, EVENTO_LIC, RESPONSAVEL_CON and ALTERACAO switch to
    ''' InicializaEstrutura_2.
    ''' </summary>
    Private Sub subCarregaLayout2017_1_4_0_RS(parVersaoLayout As String)
        Try

            'PESSOAS
            Call subAdicionaArquivo(parVersaoLayout, "PESSOAS", "clsAS_RS_Pessoas", "InicializaEstrutura_2", "GeraArquivo_1", "ValidaRegistro_1")

            'MEMBRO
            Call subAdicionaArquivo(parVersaoLayout, "MEMBROCONS", "clsAS_RS_MembroCons", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'COMISSAO
            Call subAdicionaArquivo(parVersaoLayout, "COMISSAO", "clsAS_RS_Comissao", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'MEM COMISSAO
            Call subAdicionaArquivo(parVersaoLayout, "MEMCOMISSAO", "clsAS_RS_MemComissao", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "LICITACAO", "clsAS_RS_Licitacao", "InicializaEstrutura_3", "GeraArquivo_3", "ValidaRegistro_3")

            'LICITANTE
            Call subAdicionaArquivo(parVersaoLayout, "LICITANTE", "clsAS_RS_Licitantes", "InicializaEstrutura_1", "GeraArquivo_2", "ValidaRegistro_2")

            'DOTACAO LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "DOTACAO_LIC", "clsAS_RS_DotacaoLic", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'EVENTO LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "EVENTO_LIC", "clsAS_RS_EventoLic", "InicializaEstrutura_2", "GeraArquivo_1", "ValidaRegistro_1")

            'LOTE
            Call subAdicionaArquivo(parVersaoLayout, "LOTE", "clsAS_RS_Lote", "InicializaEstrutura_3", "GeraArquivo_3", "ValidaRegistro_2")

            'ITEM
            Call subAdicionaArquivo(parVersaoLayout, "ITEM", "clsAS_RS_Item", "InicializaEstrutura_3", "GeraArquivo_3", "ValidaRegistro_2")

            'PROPOSTA
            Call subAdicionaArquivo(parVersaoLayout, "PROPOSTA", "clsAS_RS_Proposta", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_2")

            'LOTE PROPOSTA
            Call subAdicionaArquivo(parVersaoLayout, "LOTE_PROP", "clsAS_RS_LoteProp", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_2")

            'ITEM PROPOSTA
            Call subAdicionaArquivo(parVersaoLayout, "ITEM_PROP", "clsAS_RS_ItemProp", "InicializaEstrutura_3", "GeraArquivo_2", "ValidaRegistro_2")

            'DOCUMENTO LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "DOCUMENTO_LIC", "clsAS_RS_DocumentoLic", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "CONTRATO", "clsAS_RS_Contrato", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_2")

            'DOTACAO CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "DOTACAO_CON", "clsAS_RS_DotacaoCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'EVENTO CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "EVENTO_CON", "clsAS_RS_EventoCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'RESPONSAVEL CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "RESPONSAVEL_CON", "clsAS_RS_ResponsavelCon", "InicializaEstrutura_2", "GeraArquivo_1", "ValidaRegistro_1")

            'LOTE CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "LOTE_CON", "clsAS_RS_LoteCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'ITEM CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "ITEM_CON", "clsAS_RS_ItemCon", "InicializaEstrutura_2", "GeraArquivo_1", "ValidaRegistro_1")

            'ALTERAÇÃO
            Call subAdicionaArquivo(parVersaoLayout, "ALTERACAO", "clsAS_RS_Alteracao", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_2")

            'DOCUMENTO CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "DOCUMENTO_CON", "clsAS_RS_DocumentoCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Identical to 2017.1.4.0 except PESSOAS, which now uses InicializaEstrutura_3 and
    ''' GeraArquivo_2 while keeping ValidaRegistro_1.
    ''' </summary>
    Private Sub subCarregaLayout2018_1_4_7_RS(parVersaoLayout As String)
        Try

            'PESSOAS
            Call subAdicionaArquivo(parVersaoLayout, "PESSOAS", "clsAS_RS_Pessoas", "InicializaEstrutura_3", "GeraArquivo_2", "ValidaRegistro_1")

            'MEMBRO
            Call subAdicionaArquivo(parVersaoLayout, "MEMBROCONS", "clsAS_RS_MembroCons", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'COMISSAO
            Call subAdicionaArquivo(parVersaoLayout, "COMISSAO", "clsAS_RS_Comissao", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'MEM COMISSAO
            Call subAdicionaArquivo(parVersaoLayout, "MEMCOMISSAO", "clsAS_RS_MemComissao", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "LICITACAO", "clsAS_RS_Licitacao", "InicializaEstrutura_3", "GeraArquivo_3", "ValidaRegistro_3")

            'LICITANTE
            Call subAdicionaArquivo(parVersaoLayout, "LICITANTE", "clsAS_RS_Licitantes", "InicializaEstrutura_1", "GeraArquivo_2", "ValidaRegistro_2")

            'DOTACAO LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "DOTACAO_LIC", "clsAS_RS_DotacaoLic", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'EVENTO LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "EVENTO_LIC", "clsAS_RS_EventoLic", "InicializaEstrutura_2", "GeraArquivo_1", "ValidaRegistro_1")

            'LOTE
            Call subAdicionaArquivo(parVersaoLayout, "LOTE", "clsAS_RS_Lote", "InicializaEstrutura_3", "GeraArquivo_3", "ValidaRegistro_2")

            'ITEM
            Call subAdicionaArquivo(parVersaoLayout, "ITEM", "clsAS_RS_Item", "InicializaEstrutura_3", "GeraArquivo_3", "ValidaRegistro_2")

            'PROPOSTA
            Call subAdicionaArquivo(parVersaoLayout, "PROPOSTA", "clsAS_RS_Proposta", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_2")

            'LOTE PROPOSTA
            Call subAdicionaArquivo(parVersaoLayout, "LOTE_PROP", "clsAS_RS_LoteProp", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_2")

            'ITEM PROPOSTA
            Call subAdicionaArquivo(parVersaoLayout, "ITEM_PROP", "clsAS_RS_ItemProp", "InicializaEstrutura_3", "GeraArquivo_2", "ValidaRegistro_2")

            'DOCUMENTO LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "DOCUMENTO_LIC", "clsAS_RS_DocumentoLic", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "CONTRATO", "clsAS_RS_Contrato", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_2")

            'DOTACAO CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "DOTACAO_CON", "clsAS_RS_DotacaoCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'EVENTO CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "EVENTO_CON", "clsAS_RS_EventoCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'RESPONSAVEL CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "RESPONSAVEL_CON", "clsAS_RS_ResponsavelCon", "InicializaEstrutura_2", "GeraArquivo_1", "ValidaRegistro_1")

            'LOTE CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "LOTE_CON", "clsAS_RS_LoteCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'ITEM CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "ITEM_CON", "clsAS_RS_ItemCon", "InicializaEstrutura_2", "GeraArquivo_1", "ValidaRegistro_1")

            'ALTERAÇÃO
            Call subAdicionaArquivo(parVersaoLayout, "ALTERACAO", "clsAS_RS_Alteracao", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_2")

            'DOCUMENTO CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "DOCUMENTO_CON", "clsAS_RS_DocumentoCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Identical to 2018.1.4.7 except two files: ITEM now generates with GeraArquivo_4 and
    ''' validates with ValidaRegistro_3, and ITEM_PROP moves to GeraArquivo_3 with ValidaRegistro_3.
    ''' </summary>
    Private Sub subCarregaLayout2018_1_4_14_RS(parVersaoLayout As String)
        Try

            'PESSOAS
            Call subAdicionaArquivo(parVersaoLayout, "PESSOAS", "clsAS_RS_Pessoas", "InicializaEstrutura_3", "GeraArquivo_2", "ValidaRegistro_1")

            'MEMBRO
            Call subAdicionaArquivo(parVersaoLayout, "MEMBROCONS", "clsAS_RS_MembroCons", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'COMISSAO
            Call subAdicionaArquivo(parVersaoLayout, "COMISSAO", "clsAS_RS_Comissao", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'MEM COMISSAO
            Call subAdicionaArquivo(parVersaoLayout, "MEMCOMISSAO", "clsAS_RS_MemComissao", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "LICITACAO", "clsAS_RS_Licitacao", "InicializaEstrutura_3", "GeraArquivo_3", "ValidaRegistro_3")

            'LICITANTE
            Call subAdicionaArquivo(parVersaoLayout, "LICITANTE", "clsAS_RS_Licitantes", "InicializaEstrutura_1", "GeraArquivo_2", "ValidaRegistro_2")

            'DOTACAO LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "DOTACAO_LIC", "clsAS_RS_DotacaoLic", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'EVENTO LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "EVENTO_LIC", "clsAS_RS_EventoLic", "InicializaEstrutura_2", "GeraArquivo_1", "ValidaRegistro_1")

            'LOTE
            Call subAdicionaArquivo(parVersaoLayout, "LOTE", "clsAS_RS_Lote", "InicializaEstrutura_3", "GeraArquivo_3", "ValidaRegistro_2")

            'ITEM
            Call subAdicionaArquivo(parVersaoLayout, "ITEM", "clsAS_RS_Item", "InicializaEstrutura_3", "GeraArquivo_4", "ValidaRegistro_3")

            'PROPOSTA
            Call subAdicionaArquivo(parVersaoLayout, "PROPOSTA", "clsAS_RS_Proposta", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_2")

            'LOTE PROPOSTA
            Call subAdicionaArquivo(parVersaoLayout, "LOTE_PROP", "clsAS_RS_LoteProp", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_2")

            'ITEM PROPOSTA
            Call subAdicionaArquivo(parVersaoLayout, "ITEM_PROP", "clsAS_RS_ItemProp", "InicializaEstrutura_3", "GeraArquivo_3", "ValidaRegistro_3")

            'DOCUMENTO LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "DOCUMENTO_LIC", "clsAS_RS_DocumentoLic", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "CONTRATO", "clsAS_RS_Contrato", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_2")

            'DOTACAO CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "DOTACAO_CON", "clsAS_RS_DotacaoCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'EVENTO CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "EVENTO_CON", "clsAS_RS_EventoCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'RESPONSAVEL CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "RESPONSAVEL_CON", "clsAS_RS_ResponsavelCon", "InicializaEstrutura_2", "GeraArquivo_1", "ValidaRegistro_1")

            'LOTE CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "LOTE_CON", "clsAS_RS_LoteCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'ITEM CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "ITEM_CON", "clsAS_RS_ItemCon", "InicializaEstrutura_2", "GeraArquivo_1", "ValidaRegistro_1")

            'ALTERAÇÃO
            Call subAdicionaArquivo(parVersaoLayout, "ALTERACAO", "clsAS_RS_Alteracao", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_2")

            'DOCUMENTO CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "DOCUMENTO_CON", "clsAS_RS_DocumentoCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Identical to 2018.1.4.14 except LICITACAO, which uses InicializaEstrutura_4 and
    ''' GeraArquivo_4 while keeping ValidaRegistro_3.
    ''' </summary>
    Private Sub subCarregaLayout2018_1_4_17_RS(parVersaoLayout As String)
        Try

            'PESSOAS
            Call subAdicionaArquivo(parVersaoLayout, "PESSOAS", "clsAS_RS_Pessoas", "InicializaEstrutura_3", "GeraArquivo_2", "ValidaRegistro_1")

            'MEMBRO
            Call subAdicionaArquivo(parVersaoLayout, "MEMBROCONS", "clsAS_RS_MembroCons", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'COMISSAO
            Call subAdicionaArquivo(parVersaoLayout, "COMISSAO", "clsAS_RS_Comissao", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'MEM COMISSAO
            Call subAdicionaArquivo(parVersaoLayout, "MEMCOMISSAO", "clsAS_RS_MemComissao", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "LICITACAO", "clsAS_RS_Licitacao", "InicializaEstrutura_4", "GeraArquivo_4", "ValidaRegistro_3")

            'LICITANTE
            Call subAdicionaArquivo(parVersaoLayout, "LICITANTE", "clsAS_RS_Licitantes", "InicializaEstrutura_1", "GeraArquivo_2", "ValidaRegistro_2")

            'DOTACAO LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "DOTACAO_LIC", "clsAS_RS_DotacaoLic", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'EVENTO LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "EVENTO_LIC", "clsAS_RS_EventoLic", "InicializaEstrutura_2", "GeraArquivo_1", "ValidaRegistro_1")

            'LOTE
            Call subAdicionaArquivo(parVersaoLayout, "LOTE", "clsAS_RS_Lote", "InicializaEstrutura_3", "GeraArquivo_3", "ValidaRegistro_2")

            'ITEM
            Call subAdicionaArquivo(parVersaoLayout, "ITEM", "clsAS_RS_Item", "InicializaEstrutura_3", "GeraArquivo_4", "ValidaRegistro_3")

            'PROPOSTA
            Call subAdicionaArquivo(parVersaoLayout, "PROPOSTA", "clsAS_RS_Proposta", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_2")

            'LOTE PROPOSTA
            Call subAdicionaArquivo(parVersaoLayout, "LOTE_PROP", "clsAS_RS_LoteProp", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_2")

            'ITEM PROPOSTA
            Call subAdicionaArquivo(parVersaoLayout, "ITEM_PROP", "clsAS_RS_ItemProp", "InicializaEstrutura_3", "GeraArquivo_3", "ValidaRegistro_3")

            'DOCUMENTO LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "DOCUMENTO_LIC", "clsAS_RS_DocumentoLic", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "CONTRATO", "clsAS_RS_Contrato", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_2")

            'DOTACAO CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "DOTACAO_CON", "clsAS_RS_DotacaoCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'EVENTO CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "EVENTO_CON", "clsAS_RS_EventoCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'RESPONSAVEL CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "RESPONSAVEL_CON", "clsAS_RS_ResponsavelCon", "InicializaEstrutura_2", "GeraArquivo_1", "ValidaRegistro_1")

            'LOTE CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "LOTE_CON", "clsAS_RS_LoteCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'ITEM CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "ITEM_CON", "clsAS_RS_ItemCon", "InicializaEstrutura_2", "GeraArquivo_1", "ValidaRegistro_1")

            'ALTERAÇÃO
            Call subAdicionaArquivo(parVersaoLayout, "ALTERACAO", "clsAS_RS_Alteracao", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_2")

            'DOCUMENTO CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "DOCUMENTO_CON", "clsAS_RS_DocumentoCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Differences from 2018.1.4.17: LICITACAO moves to InicializaEstrutura_5, GeraArquivo_5 and
    ''' ValidaRegistro_4; PESSOAS to InicializaEstrutura_4; ITEM_PROP to InicializaEstrutura_4;
    ''' EVENTO_LIC to InicializaEstrutura_3 with GeraArquivo_2; PROPOSTA to InicializaEstrutura_3;
    ''' EVENTO_CON to InicializaEstrutura_2 and GeraArquivo_2 while keeping ValidaRegistro_1.
    ''' </summary>
    Private Sub subCarregaLayout2021_1_4_028_RS(parVersaoLayout As String)
        Try

            'PESSOAS
            Call subAdicionaArquivo(parVersaoLayout, "PESSOAS", "clsAS_RS_Pessoas", "InicializaEstrutura_4", "GeraArquivo_2", "ValidaRegistro_1")

            'MEMBRO
            Call subAdicionaArquivo(parVersaoLayout, "MEMBROCONS", "clsAS_RS_MembroCons", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'COMISSAO
            Call subAdicionaArquivo(parVersaoLayout, "COMISSAO", "clsAS_RS_Comissao", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'MEM COMISSAO
            Call subAdicionaArquivo(parVersaoLayout, "MEMCOMISSAO", "clsAS_RS_MemComissao", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "LICITACAO", "clsAS_RS_Licitacao", "InicializaEstrutura_5", "GeraArquivo_5", "ValidaRegistro_4")

            'LICITANTE
            Call subAdicionaArquivo(parVersaoLayout, "LICITANTE", "clsAS_RS_Licitantes", "InicializaEstrutura_1", "GeraArquivo_2", "ValidaRegistro_2")

            'DOTACAO LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "DOTACAO_LIC", "clsAS_RS_DotacaoLic", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'EVENTO LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "EVENTO_LIC", "clsAS_RS_EventoLic", "InicializaEstrutura_3", "GeraArquivo_2", "ValidaRegistro_1")

            'LOTE
            Call subAdicionaArquivo(parVersaoLayout, "LOTE", "clsAS_RS_Lote", "InicializaEstrutura_3", "GeraArquivo_3", "ValidaRegistro_2")

            'ITEM
            Call subAdicionaArquivo(parVersaoLayout, "ITEM", "clsAS_RS_Item", "InicializaEstrutura_3", "GeraArquivo_4", "ValidaRegistro_3")

            'PROPOSTA
            Call subAdicionaArquivo(parVersaoLayout, "PROPOSTA", "clsAS_RS_Proposta", "InicializaEstrutura_3", "GeraArquivo_2", "ValidaRegistro_2")

            'LOTE PROPOSTA
            Call subAdicionaArquivo(parVersaoLayout, "LOTE_PROP", "clsAS_RS_LoteProp", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_2")

            'ITEM PROPOSTA
            Call subAdicionaArquivo(parVersaoLayout, "ITEM_PROP", "clsAS_RS_ItemProp", "InicializaEstrutura_4", "GeraArquivo_3", "ValidaRegistro_3")

            'DOCUMENTO LICITACAO
            Call subAdicionaArquivo(parVersaoLayout, "DOCUMENTO_LIC", "clsAS_RS_DocumentoLic", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "CONTRATO", "clsAS_RS_Contrato", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_2")

            'DOTACAO CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "DOTACAO_CON", "clsAS_RS_DotacaoCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'EVENTO CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "EVENTO_CON", "clsAS_RS_EventoCon", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_1")

            'RESPONSAVEL CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "RESPONSAVEL_CON", "clsAS_RS_ResponsavelCon", "InicializaEstrutura_2", "GeraArquivo_1", "ValidaRegistro_1")

            'LOTE CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "LOTE_CON", "clsAS_RS_LoteCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

            'ITEM CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "ITEM_CON", "clsAS_RS_ItemCon", "InicializaEstrutura_2", "GeraArquivo_1", "ValidaRegistro_1")

            'ALTERAÇÃO
            Call subAdicionaArquivo(parVersaoLayout, "ALTERACAO", "clsAS_RS_Alteracao", "InicializaEstrutura_2", "GeraArquivo_2", "ValidaRegistro_2")

            'DOCUMENTO CONTRATO
            Call subAdicionaArquivo(parVersaoLayout, "DOCUMENTO_CON", "clsAS_RS_DocumentoCon", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Ten files, each added through subAdicionaArquivocomFiltro so TemClasseFiltro is "S", and
    ''' each using the _1 method variants. GeraArquivo matches these long names against
    ''' parArquivo.NomeArquivo, so a file class must report exactly the string given here.
    ''' </summary>
    Private Sub subCarregaLayout2016_1_0_0_SP(parVersaoLayout As String)
        Try

            ' This entry, the next one and the last one share the LICITACAO-REGISTRO-PRECOS prefix
            ' but are distinct names. Lookups compare the whole name, so each maps to its own
            ' class.
            Call subAdicionaArquivocomFiltro(parVersaoLayout, "LICITACAO-REGISTRO-PRECOS-NAO-TODAS-MODALIDADES-MENOS-INTERNACIONAL", "clsAS_SP_Licitacao_i", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")
            Call subAdicionaArquivocomFiltro(parVersaoLayout, "LICITACAO-REGISTRO-PRECOS-SIM-TODAS-MODALIDADES", "clsAS_SP_LicitacaoRP_i", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")
            Call subAdicionaArquivocomFiltro(parVersaoLayout, "EXECUCAO", "clsAS_SP_EXECUCAO", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")
            Call subAdicionaArquivocomFiltro(parVersaoLayout, "DOCUMENTO-FISCAL", "clsAS_SP_DOCTOFISCAL", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")
            Call subAdicionaArquivocomFiltro(parVersaoLayout, "PAGAMENTO", "clsAS_SP_PAGTOS", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")
            Call subAdicionaArquivocomFiltro(parVersaoLayout, "AJUSTE", "clsAS_SP_AJUSTE_T", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")
            Call subAdicionaArquivocomFiltro(parVersaoLayout, "TERMOADITIVO", "clsAS_SP_TERMOADITIVO", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")
            Call subAdicionaArquivocomFiltro(parVersaoLayout, "EXIGENCIAS-OBRAS", "clsAS_SP_EXIGENCIAOBRAS", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")
            Call subAdicionaArquivocomFiltro(parVersaoLayout, "EMPENHO", "clsAS_SP_NovoEmpenho", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")
            Call subAdicionaArquivocomFiltro(parVersaoLayout, "LICITACAO-REGISTRO-PRECOS-NAO-CONTRATACAO-DIRETA", "clsAS_SP_LIC_REG_NAO3", "InicializaEstrutura_1", "GeraArquivo_1", "ValidaRegistro_1")

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

#Region "IDisposable Support"
    ''' <summary>
    ''' Declares the table's columns right away; no rows are loaded until a version is first
    ''' queried.
    ''' </summary>
    Public Sub New()
        Call Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Releases the layout table through Class_Terminate_VB6. Afterwards, Layout returns Nothing
    ''' and the lookup methods end in their Catch blocks.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing flag is not consulted, so both paths only drop the table reference; a second
    ''' Dispose just assigns Nothing again.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        Call Class_Terminate_VB6()
    End Sub
#End Region

End Class
