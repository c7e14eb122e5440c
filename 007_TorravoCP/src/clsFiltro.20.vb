Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsFiltro
    Implements IDisposable

#Region "Campos"

    Private glfCampos As Collection = New Collection()
    Private glfCamposAgrupamento As Collection = New Collection()
    Private glfCamposDisponiveis As Collection = New Collection()
    Private glfGroupBy As String = ""
    Private glfSelect As String = ""
    Private glfSufixoView As String = ""
    Private glfExibirTodosRegistros As Boolean = False
    Private locTipoCategoriaLOA As enumTipoCategoriaEconomica = enumTipoCategoriaEconomica.catdespesa
    Private glfMascaraFonteRecurso As String = ""
    Private glfMascaraReceita As String = ""
    Private glfMascaraDespesa As String = ""
    Private glfMascaraAplicacao As String = ""
    Private glfMascaraAcao As String = ""

#End Region

    Public Delegate Sub AlterouRegistroEventHandler()

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Runs on every call, whatever the value of disposing, so calling Dispose twice runs
        ' Class_Terminate_VB6 twice.
        Class_Terminate_VB6()
    End Sub

    ''' <summary>
    ''' Returns the id of a code application for the current fiscal year, or 0 when none exists.
    ''' </summary>
    Public Function RetornaIdCdAplicacao(parCdAplicacao As String) As Integer
        'Obtem o identificador do código de aplicação
        Dim lRsValor = New clsContainer()
        Dim vlRetorno = 0
        Dim vlSql As String = "SELECT idCodigoAplicacao "
        vlSql += " FROM PPACodigoAplicacao "
        ' Val keeps the leading number of the code: "012" gives 12 and non-numeric text gives 0.
        ' The search is limited to the current fiscal year in glbExercicio.
        vlSql += " WHERE cdAplicacao = " & Val(parCdAplicacao) & " AND dtAnoExercicio = " & glbExercicio
        CarregaSQL(vlSql, lRsValor)

        ' Returns 0 when no code application matches in that year.
        If Not lRsValor.EOF Then vlRetorno = lRsValor.FieldByName("idCodigoAplicacao").AsInteger

        lRsValor = Nothing

        Return vlRetorno
    End Function

    ''' <summary>
    ''' Busca o Identificador da Natureza de Receita pelo código 
    ''' (Analiático e Sintético)
    ''' </summary>
    ''' <param name="parCdNaturezaReceita">Código da Natureza da Receita</param>
    ''' <returns>Identificador da Natureza da Receita</returns>
    ''' <remarks>Metódo desenvolvido para ser chamado no método 
    ''' CarregaConsultaTabelaReceita(parValor As Object) da classe clsFiltro</remarks>
    Public Function RetornaIdNaturezaReceita(parCdNaturezaReceita As String) As String
        'Obtem o identificadores da natureza da receita analítica e sintética
        Dim lRsValor = New clsContainer()
        Dim vlResultado = ""
        Dim vlSql As String

        ' Matches every nature whose code starts with the given text, so "1.1" also matches
        ' "1.1.2". Only natures that appear as a parent in the hierarchy table are returned, as a
        ' comma-separated list of ids. Single quotes are doubled so the code stays inside the SQL
        ' literal.
        vlSql = " SELECT DISTINCT NaturezaReceitaPai.idNaturezaReceita " &
                " FROM PPAHierarquiaNaturezaReceita PPAHierarquiaNaturezaReceita " &
                " INNER JOIN PPANaturezaReceita NaturezaReceitaPai " &
                "         ON NaturezaReceitaPai.idNaturezaReceita = PPAHierarquiaNaturezaReceita.idNaturezaReceitaPai " &
                " WHERE NaturezaReceitaPai.cdNaturezaReceita Like '" & Replace(parCdNaturezaReceita, "'", "''") & "%' "

        CarregaSQL(vlSql, lRsValor)

        lRsValor.MoveFirst()

        Do While Not lRsValor.EOF
            vlResultado += lRsValor.FieldByName("idNaturezaReceita").AsInteger & ", "
            lRsValor.MoveNext()
        Loop

        ' Drops the trailing ", " left by the loop. For example, "12, 15, 31, " becomes "12, 15,
        ' 31". When no row matches, the result stays "".
        If Not String.IsNullOrEmpty(vlResultado) Then vlResultado = Mid(vlResultado, 1, Len(vlResultado) - 2)

        lRsValor = Nothing
        Return vlResultado
    End Function

    ''' <summary>
    ''' Busca o Identificador da Natureza de Despesa pelo código 
    ''' (Analiático e Sintético)
    ''' </summary>
    ''' <param name="parCdNaturezaDespesa">Código da Natureza da Despesa </param>
    ''' <returns>Identificador da Natureza de Despesa </returns>
    ''' <remarks>Metódo desenvolvido para ser chamado no método 
    ''' CarregaConsultaTabelaDespesa(parValor As Object) da classe clsFiltro</remarks>
    Public Function RetornaIdNaturezaDespesa(parCdNaturezaDespesa As String) As String
        'Obtem o identificadores da natureza da despesa analítica e sintética
        Dim lRsValor = New clsContainer()
        Dim vlResultado = ""
        Dim vlSql As String

        ' Same rule as the revenue lookup: prefix match on the code. Only natures that appear as a
        ' parent in the hierarchy are returned, as a comma-separated id list, with quotes doubled
        ' for the SQL literal.
        vlSql = " SELECT DISTINCT NaturezaDespesaPai.idNaturezaDespesa " &
                " FROM PPAHierarquiaNaturezaDespesa PPAHierarquiaNaturezaDespesa " &
                " INNER JOIN PPANaturezaDespesa NaturezaDespesaPai " &
                "         ON NaturezaDespesaPai.idNaturezaDespesa = PPAHierarquiaNaturezaDespesa.idNaturezaDespesaPai " &
                " WHERE NaturezaDespesaPai.cdNaturezaDespesa Like '" & Replace(parCdNaturezaDespesa, "'", "''") & "%' "

        CarregaSQL(vlSql, lRsValor)

        lRsValor.MoveFirst()

        Do While Not lRsValor.EOF
            vlResultado += lRsValor.FieldByName("idNaturezaDespesa").AsInteger & ", "
            lRsValor.MoveNext()
        Loop

        ' Removes the final ", " separator. An empty result is returned as "".
        If Not String.IsNullOrEmpty(vlResultado) Then vlResultado = Mid(vlResultado, 1, Len(vlResultado) - 2)

        lRsValor = Nothing
        Return vlResultado
    End Function

    ''' <summary>
    ''' Função callBack executada pela procura quando o usuário
    ''' estiver digitando o código da caracteristica peculiar. 
    ''' Faz a pesquisa e se o usuário selecionou alguma caracteristica peculiar 
    ''' então por callBack é retornado o  código e a descrição da tipo de caracteristica peculiar 
    ''' </summary>
    ''' <param name="parConsulta">Indica se é uma consulta ou insert.</param>
    ''' <param name="parCodigo">Referência para o código do tipo de caracteristica peculiar selecionado.</param>
    ''' <param name="parDescricao">Referência para a descrição do tipo de caracteristica peculiar  selecionado.</param>
    ''' <returns>Retorna indicativo se o tipo de caracteristica peculiar  foi informado ou selecionado.</returns>
    ''' <remarks>Está função é utilizada na GUI</remarks>
    Public Function funConsultaCaracteristicaPeculiar(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        'Dados da caracteristica peculiar  
        Dim rsTipoCaracteristicaPeculiar As New clsContainer
        ' Código informado para o tipo  caracteristica peculiar 
        Dim vlCodigoCaracteristicaPeculiar As Short = Val(parCodigo)

        If parConsulta Then
            'Chama a tela de consulta para caracteristica peculiar 
            Call fugConsultaCaracteristicaPeculiar(vlCodigoCaracteristicaPeculiar)
        End If

        ' A negative code returns False without showing a message.
        If vlCodigoCaracteristicaPeculiar >= 0 Then

            rsTipoCaracteristicaPeculiar = fugRetornaCaracteristaPeculiar(vlCodigoCaracteristicaPeculiar)

            If rsTipoCaracteristicaPeculiar.EOF Then
                Call supSMsgBox("Código não encontrado.", vbExclamation)
                Return False
            End If

            ' The by-ref parameters are overwritten with the code and description as stored in the
            ' table, not as typed.
            parCodigo = rsTipoCaracteristicaPeculiar.FieldByName("CODIGO").AsString
            parDescricao = rsTipoCaracteristicaPeculiar.FieldByName("DESCRICAO").AsString

            Return True

        End If

        Return False

    End Function

    ''' <summary>
    ''' Função callBack executada pela procura quando o usuário
    ''' estiver digitando o código da despesa do MDE. 
    ''' Faz a pesquisa e se o usuário selecionou alguma despesa MDE 
    ''' então por callBack é retornado o código e a descrição da despesa
    ''' </summary>
    ''' <param name="parConsulta">Indica se é uma consulta ou insert.</param>
    ''' <param name="parCodigo">Referência para o código da despesa do MDE selecionada.</param>
    ''' <param name="parDescricao">Referência para a descrição da despesa do MDE selecionada.</param>
    ''' <returns>Retorna verdadeiro se a despesa MDE foi informada ou selecionada, caso contrário retorna falso.</returns>
    ''' <remarks>Está função é utilizada na GUI</remarks>
    Public Function funConsultaTipoDespesaMDE(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim rsTipoDespesaMDE As New clsContainer
        Dim vlCodigoTipoDespesaMDE As Integer = Val(parCodigo)

        ' In consulta mode only the code is written back; parDescricao is left unchanged. A
        ' cancelled dialog returns False.
        If parConsulta Then
            'Chama a tela de consulta para Despesa do MDE
            If Not fugConsultaDespesaMDE_ASPS(vlCodigoTipoDespesaMDE) Then
                Return False
            End If

            parCodigo = vlCodigoTipoDespesaMDE
            Return True

        End If 'If parConsulta Then

        ' Outside consulta mode, the typed code is checked against the table. Val turns
        ' non-numeric text into 0, which is then looked up like any other code.
        rsTipoDespesaMDE = fugRetornaDespesaMDE_ASPS(vlCodigoTipoDespesaMDE, False)

        If rsTipoDespesaMDE.EOF Then
            Call supSMsgBox("Código não encontrado.", vbExclamation)
            Return False
        Else
            ' The stored code replaces what was typed, for example leading zeros or spacing
            ' entered by the user.
            parCodigo = rsTipoDespesaMDE.FieldByName("VALOR").AsString
            parDescricao = rsTipoDespesaMDE.FieldByName("DESCRICAO").AsString
            Return True

        End If 'If rsTipoDespesaMDE.EOF Then

    End Function

    ''' <summary>
    ''' Função callBack executada pela procura quando o usuário
    ''' estiver digitando o código do tipo de convênio.
    ''' Faz a pesquisa e se o usuário selecionou algum tipo de convênio
    ''' então por callBack é retornado o código e a descrição do tipo de convênio.
    ''' </summary>
    ''' <param name="parConsulta">Indica se é uma consulta ou insert.</param>
    ''' <param name="parCodigo">Referência para o código do tipo de convênio selecionado.</param>
    ''' <param name="parDescricao">Referência para a descrição do tipo de convênio selecionado.</param>
    ''' <returns>Retorna verdadeiro se o tipo de convênio foi informado ou selecionado, caso contrário retorna falso.</returns>
    ''' <remarks>Está função é utilizada na GUI</remarks>
    Public Function funConsultaTipoConvenio(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        ' Dados do Tipo de convênio
        Dim rsTipoConvenio As New clsContainer
        ' Código informado para o tipo de convênio
        Dim vlCodigoTipoConvenio As Integer = Val(parCodigo)
        'Auxiliar para receber por referência o código do tipo de convênio selecionado
        Dim vlCdTipoConvenio As Integer
        ' In consulta mode this returns True whether or not a type was picked. When the dialog
        ' returns False, parCodigo and parDescricao keep the values they came in with. The dialog
        ' starts from 0, not from the typed code.
        If parConsulta Then

            'Chama a tela de consulta do tipo de convênio
            If fugConsultaTipoConvenio(vlCdTipoConvenio) Then
                ' Dados do convenio
                rsTipoConvenio = fugRetornaTipoConvenio(vlCdTipoConvenio, False)
                'Atribui ao parâmetro a descrição
                parDescricao = rsTipoConvenio.FieldByName("nmTipoConvenio").AsString
                'Atribui ao parâmetro o código
                parCodigo = vlCdTipoConvenio
            End If

            Return True

        End If 'If parConsulta Then

        rsTipoConvenio = fugRetornaTipoConvenio(vlCodigoTipoConvenio, False)

        If rsTipoConvenio.EOF Then
            Call supSMsgBox("Código não encontrado.", vbExclamation)
            Return False
        End If

        ' The code is written back as the parsed integer, so "007" returns as "7".
        parCodigo = vlCodigoTipoConvenio
        parDescricao = rsTipoConvenio.FieldByName("nmTipoConvenio").AsString

        Return True

    End Function

    ''' <summary>
    ''' Função callBack executada pela procura quando o usuário
    ''' estiver digitando o código do Tipo Instituição Credora
    ''' </summary>
    ''' <param name="parConsulta">Indica se é uma consulta ou insert.</param>
    ''' <param name="parCodigo">Referência para o código do tipo de Instituição Credora selecionado.</param>
    ''' <param name="parDescricao">Referência para a descrição do tipo de Instituição Credora selecionado.</param>
    ''' <returns>Retorna verdadeiro se o tipo de Instituição Credora foi informado ou selecionado, caso contrário retorna falso.</returns>
    ''' <remarks>Está função é utilizada na GUI</remarks>
    Public Function funConsultaTipoInstituicaoCredora(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        ' Dados do Tipo de Instituição Credora
        Dim rsTipoinstituicaoCredora As New clsContainer
        ' Código informado para o tipo de Instituição Credora
        Dim vlCodigoTipoInstituicaoCredora As Integer = VB6VariantMethods.Val6(parCodigo)
        'Auxiliar para receber por referência o código do tipo de Instituição Credora selecionado
        Dim vlCdTipoInstituicaoCredora As Integer

        Dim svcTipoInstituicaoCredora As New GARMETIX.Financeira.Aplicacao.TipoInstituicaoCredoraServico(False)

        If parConsulta Then

            'Chama a tela de consulta do tipo de Instituição Credoraes
            If fugConsultaTipoInstituicaoCredora("", vlCdTipoInstituicaoCredora) Then
                ' Dados da instituição
                parDescricao = svcTipoInstituicaoCredora.ObterDescricao(vlCdTipoInstituicaoCredora, glbDataBasePAODBC)
                'Atribui ao parâmetro o código
                parCodigo = vlCdTipoInstituicaoCredora

                Return True
            End If

            Return False

        End If 'If parConsulta Then

        ' An empty description is treated as "not found". There is no separate existence check.
        parDescricao = svcTipoInstituicaoCredora.ObterDescricao(vlCodigoTipoInstituicaoCredora, glbDataBasePAODBC)

        If parDescricao = "" Then
            Call supSMsgBox("Código não encontrado.", vbExclamation)
            Return False
        End If

        parCodigo = vlCodigoTipoInstituicaoCredora
        Return True

    End Function

    ''' <summary>
    ''' Função callBack executada pela procura quando o usuário
    ''' estiver digitando um sim/Não para o campo COVID-19. 
    ''' Faz a pesquisa e se o usuário selecionou S ou N 
    ''' então por callBack é retornado o código e a descrição
    ''' </summary>
    ''' <param name="parConsulta">Indica se é uma consulta ou insert.</param>
    ''' <param name="parCodigo">Referência para o código selecionado.</param>
    ''' <param name="parDescricao">Referência para a descrição selecionada.</param>
    ''' <returns>Retorna verdadeiro se foi informada ou selecionado um valor valido, caso contrário retorna falso.</returns>
    ''' <remarks>Está função é utilizada na GUI</remarks>
    Public Function funConsultaCOVID19(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        ' Upper-casing lets "s" and "n" be accepted. A null parCodigo throws here before any
        ' lookup.
        parCodigo = parCodigo.ToUpper()

        If (parConsulta) Then
            'Chama a tela de consulta do campo sim/nao
            If fugConsultaCampoSimNao(parCodigo) Then
                ' Any code other than "N" returned by the dialog is described as "Sim".
                parDescricao = If(parCodigo = "N", "Não", "Sim")
                Return True

            End If

        Else
            'Valida se o sim/nao informado existe
            If (parCodigo = "S" OrElse parCodigo = "N") Then
                parDescricao = If(parCodigo = "N", "Não", "Sim")
                Return True
            End If

            Call supSMsgBox("Código não encontrado.", vbExclamation)

        End If 'If parConsulta Then

        Return False

    End Function

    ''' <summary>
    ''' Callback for a yes/not-applicable field. It returns True with the code and description
    ''' filled when "S" or "N" is chosen or typed.
    ''' </summary>
    Public Function funConsultaSimNaoSeAplica(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        ' Same rule as funConsultaCOVID19, except that "N" is described as "Não se aplica".
        parCodigo = parCodigo.ToUpper()

        If (parConsulta) Then
            'Chama a tela de consulta do campo sim/nao
            If fugConsultaCampoSimNaoSeAplica(parCodigo) Then
                parDescricao = If(parCodigo = "N", "Não se aplica", "Sim")
                Return True

            End If

        Else
            'Valida se o sim/nao informado existe
            If (parCodigo = "S" OrElse parCodigo = "N") Then
                parDescricao = If(parCodigo = "N", "Não se aplica", "Sim")
                Return True
            End If

            Call supSMsgBox("Código não encontrado.", vbExclamation)

        End If 'If parConsulta Then

        Return False

    End Function

    ''' <summary>
    ''' Função callBack executada pela procura quando o usuário
    ''' estiver digitando o código da indicador.Faz a pesquisa e
    ''' se o usuário selecionou alguma indicador  então por callBack
    ''' é retornado o id e a descrição do indicador  para seu respectivo campo.
    ''' </summary>
    ''' <param name="parConsulta">Indica se é uma consulta ou insert.</param>
    ''' <param name="parCodigo">Referência para o código do indicador selecionado.</param>
    ''' <param name="parDescricao">Referência o para descrição do indicador selecionado.</param>
    ''' <returns>Retorna indicativo se o indicador foi informado ou selecionado.</returns>
    ''' <remarks>Esta função  pode ser utilizada na GUI</remarks>
    Public Function FunConsultaIndicadores(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Try
            ' Programas cadastrado informados no filtro
            Dim vlProgramasInformados As String = Me.funRetornaValorInformado(enuCamposDoFiltro.Programa, True)

            If parConsulta Then

                'Descobrindo a view que será utilizada
                glbItemSelect = glfSufixoView

                'Carrega o where de filtro programa 
                If Not String.IsNullOrEmpty(vlProgramasInformados) Then
                    ' Must be set before funConsultaTabela is called, which reads the global. With
                    ' no programs in the filter, no WHERE is added and every indicator is listed.
                    glbWhere = String.Format(" WHERE DEF.cdPrograma IN ({0}) ", vlProgramasInformados)
                End If

                'Chama a tela de consulta de indicador
                Call funConsultaTabela("QueryPPAIndicadores", True)
                ' After the lookup, glbItemSelect holds the chosen description. An empty value
                ' means nothing was picked, and the method falls through to return False.
                If glbItemSelect <> "" Then
                    parCodigo = supRetiraRetorno()
                    parDescricao = glbItemSelect
                    Return True
                End If

            Else
                ' Typed codes are checked by FugConsisteIndicador against the same program list.
                ' It fills parDescricao when the code is accepted.
                If FugConsisteIndicador(parCodigo, vlProgramasInformados, parDescricao) Then Return True
            End If

        Finally
            ' Runs on every exit, including the Return True path. It clears the view suffix and
            ' the program filter held in the globals, so the next lookup does not inherit them.
            glbItemSelect = VB6VariantMethods.Null6
            glbWhere = ""
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Opens the LDO adjustment forecast lookup with the current view suffix and returns the
    ''' selected rows container.
    ''' </summary>
    Public Function funConsultaPrevisaoAjusteLDO() As clsContainer
        ' O correto seria pegar da lei de diretrizes
        Dim QueryName As String = "qryPPAPrevisaoAjusteLDO"
        ' These globals are set for funConsultaTabela and are not cleared here, so they are still
        ' set when this returns.
        glbItemSelect = glfSufixoView
        glbItemSelected = 0

        Return funConsultaTabela(QueryName, False)
    End Function

End Class

''' <summary>
''' Definition of one filter field: its column names, lookup query, display format and zero-fill
''' rules.
''' </summary>
Public Class clsFiltroCampo
    Private locPrefixoCampo As String = ""

    '********************* Variaveis de instancia de classe ************************************

    ' Objeto referenciando a classe de serviço usada no filtro
    ' Esta propriedade foi definida aqui, porque podem existir na secao de campos do filtro
    ' campos que não fazem parte de outros filtro (motivo pelo qual no sistema não pode haver
    ' uma classe filha de outra e uma conter o objeto da outra por questoes de necessidade)
    Private _campoFiltroServico As GARMETIX.Financeira.Aplicacao.ICampoFiltroServico
    Public Property campoFiltroServico() As GARMETIX.Financeira.Aplicacao.ICampoFiltroServico
        Get
            Return _campoFiltroServico
        End Get
        Set(ByVal value As GARMETIX.Financeira.Aplicacao.ICampoFiltroServico)
            _campoFiltroServico = value
        End Set
    End Property


    '********************* Variaveis de instancia de classe ************************************

    ' Armazena o tipo de dado usado no campo. Pode ser Inteiro, data, boolean, Texto, Double, etc.
    Private _TipoDadoCampo As GARMETIX.Financeira.Dominio.enuTipoDadoCampo = GARMETIX.Financeira.Dominio.enuTipoDadoCampo.Texto
    Public Property TipoDadoCampo() As GARMETIX.Financeira.Dominio.enuTipoDadoCampo
        Get
            Return _TipoDadoCampo
        End Get
        Set(ByVal value As GARMETIX.Financeira.Dominio.enuTipoDadoCampo)
            _TipoDadoCampo = value
        End Set
    End Property

    ' Retira os digitos analiticos (ZERO nos últimos digitos)
    Private _RetiraNivelAnaliticoZerado As Boolean = True
    Public Property RetiraNivelAnaliticoZerado() As Boolean
        Get
            Return _RetiraNivelAnaliticoZerado
        End Get
        Set(ByVal value As Boolean)
            _RetiraNivelAnaliticoZerado = value
        End Set
    End Property

    ' Exibe o campo oculto para o usuário solicitado pelo procedimento
    Private _InsercaoExterna As Boolean = False
    Public Property InsercaoExterna() As Boolean
        Get
            Return _InsercaoExterna
        End Get
        Set(ByVal value As Boolean)
            _InsercaoExterna = value
        End Set
    End Property

    ' Identificador numerico do campo
    Private _idCampo As GARMETIX.Financeira.Dominio.enuCamposDoFiltro = GARMETIX.Financeira.Dominio.enuCamposDoFiltro.Vazio
    Public Property idCampo() As GARMETIX.Financeira.Dominio.enuCamposDoFiltro
        Get
            Return _idCampo
        End Get
        Set(ByVal value As GARMETIX.Financeira.Dominio.enuCamposDoFiltro)
            _idCampo = value
        End Set
    End Property

    ' Indica se na digitação devem ser completados os zeros a direita
    Private _FormataComZerosDireita As Boolean = False
    Public Property FormataComZerosDireita() As Boolean
        Get
            Return _FormataComZerosDireita
        End Get
        Set(ByVal value As Boolean)
            _FormataComZerosDireita = value
        End Set
    End Property
    'Identificador alfa do programa (cdPrograma) esta sendo usado em firac

    Private _SgCampo As String = ""
    Public Property SgCampo() As String
        Get
            Return _SgCampo
        End Get
        Set(ByVal value As String)
            _SgCampo = value
        End Set
    End Property

    ' Identificador alfabético do Campo
    Private _nmCampo As String = ""
    Public Property nmCampo() As String
        Get
            Return _nmCampo
        End Get
        Set(ByVal value As String)
            _nmCampo = value
        End Set
    End Property

    ' Armazena Formatá deste campo para exibição no campo de texto (como concatenar, formatar, etc)
    Private _NmCampoFormatado As String = ""
    Public Property NmCampoFormatado() As String
        Get
            Return _NmCampoFormatado
        End Get
        Set(ByVal value As String)
            _NmCampoFormatado = value
        End Set
    End Property

    ' Descricao textual do Campo. Ex.: "Programa"
    Private _dsCampo As String = ""
    Public Property dsCampo() As String
        Get
            Return _dsCampo
        End Get
        Set(ByVal value As String)
            _dsCampo = value
        End Set
    End Property

    ' Identificador alfanumérico da querie (tela de consulta tabelado)
    Private _NmConsulta As String = ""
    Public Property NmConsulta() As String
        Get
            Return _NmConsulta
        End Get
        Set(ByVal value As String)
            _NmConsulta = value
        End Set
    End Property

    'Identificador alfanumérico do campo a ser concatenado (tela de consulta tabelado)
    Private _IdArgumento As String = ""
    Public Property IdArgumento() As String
        Get
            Return _IdArgumento
        End Get
        Set(ByVal value As String)
            _IdArgumento = value
        End Set
    End Property

    'Identificador alfanumérico do Campo Fim
    Private _IdFimArgumento As String = ""
    Public Property IdFimArgumento() As String
        Get
            Return _IdFimArgumento
        End Get
        Set(ByVal value As String)
            _IdFimArgumento = value
        End Set
    End Property

    'Identificador alfanumérico do Campo Inicio
    Private _IdInicioArgumento As String = ""
    Public Property IdInicioArgumento() As String
        Get
            Return _IdInicioArgumento
        End Get
        Set(ByVal value As String)
            _IdInicioArgumento = value
        End Set
    End Property

    ' Indica o formato de exibição do campo. Ex.: ## para 00 ou #.##.00.00 para 9.99.99.99 ...
    Private _DsFormato As String = ""
    Public Property DsFormato() As String
        Get
            Return _DsFormato
        End Get
        Set(ByVal value As String)
            _DsFormato = value
        End Set
    End Property

    ' Prefixo do Campo no caso de ter de ser usado para consulta de condição dupla
    Public Property PrefixoCampo() As String
        Get
            Return locPrefixoCampo
        End Get
        Set(ByVal value As String)
            ' Normalises the prefix so it can be placed straight before a column name. For
            ' example, "DEF" and " DEF. " both become " DEF.". An empty or blank value is stored
            ' as a single space.
            value = Trim(value)

            ' A prefix that already ends in "." is not given a second dot.
            If Not String.IsNullOrWhiteSpace(value) AndAlso Right(value, 1) <> "." Then
                value = value & "."
            End If

            locPrefixoCampo = " " & value
        End Set
    End Property

    Private _Tamanho As Int16
    Public Property Tamanho() As Int16
        Get
            Return _Tamanho
        End Get
        Set(ByVal value As Int16)
            _Tamanho = value
        End Set
    End Property
    'Metodo que simula um construtor para preecher os dados do campo em tempo de execução
    Public Function criaCampo(paridCampo As Integer, _
                              parSgCampo As String, _
                              parnmCampo As String, _
                              parNmCampoFormatado As String, _
                              pardsCampo As String, _
                              parNmConsulta As String, _
                              parIdArgumento As String, _
                              parIdFimArgumento As String, _
                              parDsFormato As String, _
                              parComZerosDireita As Boolean, _
                              parAnaliticoZerado As Boolean, _
                              parPrefixoCampo As String, _
                              parIdInicioArgumento As String, _
                              parInsercaoExterna As Boolean, _
                              parTamanho As Int16) As clsFiltroCampo

        Me.idCampo = paridCampo
        Me.SgCampo = parSgCampo
        Me.nmCampo = parnmCampo
        Me.NmCampoFormatado = parNmCampoFormatado
        Me.dsCampo = pardsCampo
        Me.NmConsulta = parNmConsulta
        Me.IdArgumento = parIdArgumento
        Me.IdInicioArgumento = parIdInicioArgumento
        Me.IdFimArgumento = parIdFimArgumento
        Me.DsFormato = parDsFormato
        Me.FormataComZerosDireita = parComZerosDireita
        Me.RetiraNivelAnaliticoZerado = parAnaliticoZerado
        ' This writes the backing field directly and bypasses the PrefixoCampo setter. The prefix
        ' is stored as passed, without the trim, the trailing dot or the leading space the
        ' property adds.
        Me.locPrefixoCampo = parPrefixoCampo
        Me.InsercaoExterna = parInsercaoExterna
        Me.Tamanho = parTamanho
        ' Always returns Nothing. The values are set on this instance, so callers must keep the
        ' instance they called it on, not the return value.
        Return Nothing
    End Function
End Class

''' <summary>
''' One value entered for a filter field, kept in raw, zero-filled and formatted forms.
''' </summary>
Public Class clsFiltroRegistro

#Region " Constantes Privadas de classe "

    Private Const cnstSource As String = "registro"

#End Region

    '********************* Variaveis de instancia de classe ************************************

    'variáveis para controle de erro através de VBErrors
    ' estas constantes devem ser as mesmas que estão informadas na interface IErrorDescriptions
    Private Const MsgErrPropLet As String = "Erro na atribuição da propriedade : "
    Private Const nrErroPropLet As Integer = -2147220903

    Private Const MsgErrPropGet As String = "Erro na obtenção da propriedade : "
    Private Const nrErroPropGet As Integer = -2147220902

    Private locCampo As clsFiltroCampo = New clsFiltroCampo
    Public ReadOnly Property ConteudoFormatado() As String
        Get
            Try
                ConteudoFormatado = locConteudo

                If locCampo.DsFormato <> "" AndAlso locCampo.TipoDadoCampo <> GARMETIX.Financeira.Dominio.enuTipoDadoCampo.AnoNumerico Then
                    ConteudoFormatado = VB6Methods.Format6(locConteudo, Replace(locCampo.DsFormato, ".", "\."))
                End If
            Catch e As Exception
                ' Any exception in this getter is replaced by a VB error carrying nrErroPropGet
                ' and the property name.
                Err.Raise(nrErroPropGet, cnstSource, MsgErrPropGet & "ConteudoFormatado")
            End Try
        End Get
    End Property
    Property Campo() As clsFiltroCampo
        Get
            Try
                Campo = locCampo

            Catch e As Exception
                Err.Raise(nrErroPropGet, cnstSource, MsgErrPropGet & "Campo")
            End Try

        End Get
        Set(ByVal Value As clsFiltroCampo)
            Try
                locCampo = Value
            Catch e As Exception
                Err.Raise(nrErroPropLet, cnstSource, MsgErrPropLet & "Campo")
            End Try

        End Set
    End Property

    Private locConteudo As String = ""
    Private locConteudoOriginal As String = ""
    ReadOnly Property ConteudoOriginal() As String
        Get
            ConteudoOriginal = locConteudoOriginal
        End Get
    End Property
    Public Property Conteudo() As String
        Get
            Try
                Conteudo = locConteudo

            Catch e As Exception
                Err.Raise(nrErroPropGet, cnstSource, MsgErrPropGet & "Conteudo")
            End Try

        End Get
        Set(ByVal Value As String)
            Try
                ' The raw input is saved before any padding, so ConteudoOriginal keeps what was
                ' entered while Conteudo holds the zero-filled form.
                locConteudoOriginal = Value

                If locCampo.FormataComZerosDireita Then
                    ' The value is padded with twenty zeros and then cut to the number of digit
                    ' positions in DsFormato, with the dots not counted. For example, with
                    ' DsFormato "#.##.00.00" (7 positions), "312" becomes "3120000". A value
                    ' longer than the format is truncated to that length. When DsFormato is empty
                    ' the cut length is 0, so the stored content becomes "".
                    Value = Value & Replace(Space(20), " ", "0")
                    Value = Mid(Value, 1, Len(Replace(locCampo.DsFormato, ".", "")))
                End If
                locConteudo = Value

            Catch e As Exception
                ' Any exception while storing the value is replaced by a VB error carrying
                ' nrErroPropLet and the property name.
                Err.Raise(nrErroPropLet, cnstSource, MsgErrPropLet & "Conteudo")
            End Try
        End Set
    End Property

    Private locDescricao As String = ""
    Public Property Descricao() As String
        Get
            Try
                Descricao = locDescricao

            Catch e As Exception
                Err.Raise(nrErroPropGet, cnstSource, MsgErrPropGet & "Descricao")
            End Try

        End Get
        Set(ByVal Value As String)
            Try
                locDescricao = Value

            Catch e As Exception
                Err.Raise(nrErroPropLet, cnstSource, MsgErrPropLet & "Descricao")
            End Try

        End Set
    End Property

    '********************* Métodos de instancia de classe ************************************

    Private Sub Class_Initialize_VB6()
        'cria objetos da classe
        locCampo = New clsFiltroCampo
    End Sub

    Public Sub New()
        MyBase.New()
        ' Replaces the clsFiltroCampo created by the field initializer with a fresh instance.
        Class_Initialize_VB6()
    End Sub

End Class
