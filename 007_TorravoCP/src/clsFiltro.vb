' Holds filter state and a family of lookup functions that back the filter's code fields. Each
' lookup has the same shape, (parConsulta, ByRef parCodigo, ByRef parDescricao) As Boolean. When
' parConsulta is True it opens a selection dialog and writes the chosen code back into parCodigo.
' Otherwise it validates the typed code and fills parDescricao, usually with a message box when
' nothing matches. Several lookups narrow their search with values already entered in other filter
' rows through funRetornaValorInformado, wrapped in parentheses. The dialog-based ones share the
' module-wide glb* variables: they set them before supConsultaTabela2 and read glbItemSelect
' afterwards.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clsFiltro
    Implements IDisposable

#Region "Enumerações [Filtro]"

#End Region

#Region "Declarações Private [Filtro]"
    Public Event AlterouRegistro As AlterouRegistroEventHandler
    Private glfinCronogramaDesembolso As Boolean
    Private glfPPA As Boolean

    Private WithEvents glfGridSelecao As SUControls.SUGrid

    Private WithEvents glfGridAgrupamento As SUControls.SUGrid
    Private glfComEventos As Boolean
    Private glfObjetoConsulta As Object
    ''' <summary>
    ''' Rows of the filter grid. NumeroFiltrosInformados reads them late-bound, so each item must
    ''' expose campo.idCampo.
    ''' </summary>
    Private glfRegistrosFiltro As Collection
    Private glfRegistrosAgrupamento As Collection

    Public CamposUtilizadosNoFiltro As Collection
    Public CamposUtilizadosNoAgrupamento As Collection

    Private glfChavePrimariaPPA As Short
    Private glfdtAnoReferencia As Short
    Private glfNrVersaoPPA As Short
    Private glfdtInicioPPA As Short

    '3.0.23
    Private glfQtdeMaxCamposAgrupamento As Short

    Private glfEstaNoCellChange As Boolean

    '3.0.23 (P_84990)
    Private glfestaNoClickButtonExt As Boolean

    Private glfParaValidarFiltro As Integer

    'Chamado 83338
    Private glfEstaNoWill As Boolean

    Private glfEstaNoValidateCell As Boolean

    Private glfJaFezValidate As Boolean

    'Adicionado na versão 3.0.22.011
    Private glfvoltaColuna As Boolean

    'antiga glbeventoDelete
    Private glfExcluirLinha As Boolean

    Private glfUtilizaSubProjetoSubAtividade As Boolean

    'Máscara da fonte de recurso

#End Region

#Region "Propriedades [Filtro]"

    ''' <summary>
    ''' The lookups below replace an empty value with glbCdUgCriacao. That default stays on the
    ''' object for later calls.
    ''' </summary>
    Public Property UnidadeGestora As String
    Public Property UnidadeGestoraTela As String

    Private glfCarregouParametro As Boolean
    Private glfNaturezaDespesa As clsNaturezaDespesa
    Private glfNaturezaReceita As clsNaturezaReceita

    Private glfBDNaturezaDespesa As clsObjBancoDados
    Private glfBDNaturezaReceita As clsObjBancoDados

    Private glfMesReferencia As Short
    Private glfFormularioSistema As GARMETIX.Financeira.Dominio.enuFormulario

    Private glfnrMascaraUnidade As Short
    Private glfdsDepartamento As String
    Private glfdsDeptoReduzido As String
    Private glfnrMascaraDepartamento As Short

    Public Property MesReferencia() As Short
        Get
            MesReferencia = glfMesReferencia
        End Get
        Set(ByVal value As Short)
            glfMesReferencia = value
        End Set
    End Property
    Public Property FormularioSistema() As GARMETIX.Financeira.Dominio.enuFormulario
        Get
            FormularioSistema = glfFormularioSistema
        End Get
        Set(ByVal value As GARMETIX.Financeira.Dominio.enuFormulario)
            glfFormularioSistema = value
        End Set
    End Property

    Public Property ExibirTodosRegistros() As Boolean
        Get
            ExibirTodosRegistros = glfExibirTodosRegistros
        End Get
        Set(ByVal value As Boolean)
            glfExibirTodosRegistros = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the collection object itself, not a copy, so changes made by a caller show up inside
    ''' this class.
    ''' </summary>
    Public ReadOnly Property CamposDisponiveisAgrupamento As Collection
        Get
            Return glfCamposAgrupamento
        End Get
    End Property

    Public Property ClausulaWhereDespesa As String

#End Region

#Region "Métodos [Filtro]"

    ''' <summary>
    ''' Counts only rows whose field id is non-zero, so blank rows are not counted. It is 0 when the
    ''' collection has not been created.
    ''' </summary>
    Public ReadOnly Property NumeroFiltrosInformados() As Integer
        Get
            Dim lreRegistro As Object
            Dim NumeroFiltros As Integer = 0

            If (Not (glfRegistrosFiltro) Is Nothing) Then
                For Each lreRegistro In glfRegistrosFiltro
                    ' Late-bound access: this throws at run time if an item lacks campo or
                    ' idCampo.
                    If (lreRegistro.campo.idCampo <> 0) Then
                        NumeroFiltros += 1
                    End If
                Next
            End If

            Return NumeroFiltros
        End Get
    End Property

    ''' <summary>
    ''' In consultation mode the result is True only when the dialog returned a selection. In
    ''' validation mode it is True only when a non-blank description was found.
    ''' </summary>
    Public Function funTipoAcaoGoverno(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        Dim lcl_Sql As String
        lcl_Sql = ""

        ' The dialog reads its title, columns, widths and return field from these globals, so they
        ' must all be set before supConsultaTabela2 runs.
        If (parConsulta = True) Then

            glbNomeDatabase = ""
            glbConnect = glbDataBasePAODBC.Connect
            glbTituloConsulta = "Tipo de Ação de Governo"
            glbNomeTabela = "TIPO_ACAO_GOVERNO"
            glbCampo = "@CODIGO DESCRICAO"
            glbRetorno = "CODIGO"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "8 30"

            lcl_Sql = ""
            lcl_Sql = lcl_Sql & " SELECT CODIGO"
            lcl_Sql = lcl_Sql & "       ,DESCRICAO"
            lcl_Sql = lcl_Sql & " FROM TIPO_ACAO_GOVERNO "
            lcl_Sql = lcl_Sql & " ORDER BY CODIGO"

            Call supConsultaTabela2("SOMENTEPADRAO", lcl_Sql, 0, Nothing)

            ' glbItemSelect is reset to Null6 after use, so a later dialog that is cancelled is
            ' not mistaken for this selection.
            If (IsNull(glbItemSelect) = False) Then
                parCodigo = glbItemSelect
                funTipoAcaoGoverno = True
                glbItemSelect = Null6
            End If

        Else

            lcl_Sql = "SELECT DESCRICAO FROM TIPO_ACAO_GOVERNO"
            ' Val plus InvariantCulture puts only a number into the SQL text. For example "12abc"
            ' becomes 12, and non-numeric input becomes 0, which then normally finds no
            ' description.
            lcl_Sql = lcl_Sql & " WHERE CODIGO = " & Val(parCodigo).ToString(System.Globalization.CultureInfo.InvariantCulture)

            parDescricao = supValorSQL(lcl_Sql, 512, glbDataBasePAODBC, "DESCRICAO", "")

            ' A description that is blank or only spaces counts as not registered.
            funTipoAcaoGoverno = Trim$(parDescricao) <> ""

            If funTipoAcaoGoverno = False Then
                Call supSMsgBox("Tipo de Ação de Governo não cadastrado.", 64)
            End If

        End If


    End Function

    ''' <summary>
    ''' The dialog lists three fixed rows built by a UNION SELECT and needs no table. Validation
    ''' maps the same three codes in memory without a database query.
    ''' </summary>
    Public Function funTipoEmpenho(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        If (parConsulta = True) Then

            glbSQL = "SELECT 1 Valor, 'Ordinário' Descricao"
            glbSQL += " UNION "
            glbSQL += "SELECT 2 Valor, 'Global' Descricao"
            glbSQL += " UNION "
            glbSQL += "SELECT 3 Valor, 'Estimativa' Descricao"

            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeTabela = "SOMENTEPADRAO"
            glbCampo = "@Valor Descricao"
            glbRetorno = "Valor Descricao"
            glbTituloConsulta = "Modalidade do Empenho"
            glbNomeColunas = "[Valor] [Descrição]"
            glbTamanhoColunas = "7 40"
            Call supConsultaTabela2(glbNomeTabela, glbSQL, 0, Nothing)

            If glbItemSelect <> "" Then
                ' The two supRetiraRetorno calls are made in the order Valor then Descricao, the
                ' same order as in glbRetorno.
                parCodigo = Val(supRetiraRetorno())
                parDescricao = supRetiraRetorno()
                funTipoEmpenho = True
                glbItemSelect = Null6
            End If

        Else

            ' Codes 1 to 3 map to the same labels the dialog shows.
            Select Case parCodigo
                Case 1 : parDescricao = "Ordinário"
                Case 2 : parDescricao = "Global"
                Case 3 : parDescricao = "Estimativa"
                ' Any other code leaves the function with its default False and no message.
                Case Else : Exit Function
            End Select

            Return True

        End If

    End Function

    ''' <summary>
    ''' The code is normalised with Val before either path. For example "07" becomes 7, and on
    ''' success parCodigo is written back as "7".
    ''' </summary>
    Public Function funCategoriaEmpenho(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        Dim lcCodigoCategoriaEmpenho As Integer = Val(parCodigo)

        If (parConsulta = True) Then

            funCategoriaEmpenho = fugConsultaCategoriaEmpenho(lcCodigoCategoriaEmpenho, parDescricao)

        Else

            Dim lcContainer As clsContainer = fugRetornaCategoriaEmpenho(lcCodigoCategoriaEmpenho, False)

            If lcContainer.EOF = False Then
                parDescricao = lcContainer.FieldByName("Descricao").AsString
                funCategoriaEmpenho = True
            End If

        End If

        ' Only a successful lookup rewrites parCodigo. A failed one leaves the caller's text
        ' untouched.
        If funCategoriaEmpenho = True Then
            parCodigo = lcCodigoCategoriaEmpenho
        End If
    End Function

    ''' <summary>
    ''' Searches contracts for the current UnidadeGestora, restricted to the contract codes already
    ''' entered in the Contrato filter row.
    ''' </summary>
    Public Function funContratoInicial(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        Dim lcl_Where As String
        Dim lcContainer As clsContainer

        lcl_Where = ""

        If (UnidadeGestora = "") Then
            UnidadeGestora = glbCdUgCriacao
        End If

        ' When glbUsaAudesp is off, the field is accepted as valid without any lookup, and
        ' parDescricao is left unchanged.
        If glbUsaAudesp = False Then
            Return True
        End If

        lcl_Where = funRetornaValorInformado(enuCamposDoFiltro.Contrato, True)

        ' Parentheses let the list be used directly in an IN-style clause by the fug* functions.
        If (lcl_Where <> "") Then
            lcl_Where = "(" & lcl_Where & ")"
        End If

        lcContainer = New clsContainer

        If (parConsulta = True) Then
            If fugConsultaContrato(#12/30/1899#, UnidadeGestora, 0, parCodigo, lcl_Where, 0, 0, "") Then
                Return True
            End If
        Else
            lcContainer = fugRetornaContrato(#12/30/1899#, UnidadeGestora, 0, parCodigo, lcl_Where)

            ' A code can match several contracts. In that case a fixed label replaces the
            ' description but the code is still accepted.
            If lcContainer.Count > 1 Then
                parDescricao = "Múltiplos Contratos"
                Return True
            ElseIf lcContainer.Count = 1 Then
                parDescricao = lcContainer.FieldByName("dsObjeto").AsString
                Return True
            Else
                Call supSMsgBox("Contrato não cadastrado.", 64)
            End If
        End If

    End Function

    ''' <summary>
    ''' Same as funContratoInicial, except that codes take the form "yyyy/number" and the year is
    ''' passed separately.
    ''' </summary>
    Public Function funContratoInicialPorAnoENumero(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        Dim lcl_Where As String
        Dim lcContainer As clsContainer

        lcl_Where = ""

        If (UnidadeGestora = "") Then
            UnidadeGestora = glbCdUgCriacao
        End If

        If glbUsaAudesp = False Then
            Return True
        End If

        lcl_Where = funRetornaValorInformado(enuCamposDoFiltro.Contrato, True)

        If (lcl_Where <> "") Then
            lcl_Where = "(" & lcl_Where & ")"
        End If

        Dim liAno As Integer
        Dim lcl_Codigo = ""

        lcContainer = New clsContainer

        If (parConsulta = True) Then
            If (fugConsultaContrato(#12/30/1899#, UnidadeGestora, liAno, parCodigo, lcl_Where, 0, 0, "")) Then
                lcl_Codigo = liAno & "/" & parCodigo
                parCodigo = lcl_Codigo
                Return True
            End If
        Else
            ' The slash must be the 5th character, so the year must be exactly four characters.
            ' For example "2024/00001" passes, while "24/1" is rejected with a warning.
            If Mid$(parCodigo, 5, 1) <> "/" Then
                Call supSMsgBox("O formato do conteúdo é inválido. " & vbCrLf & "Formato requerido: 'Ano/Número Contrato' " & "(Ex.: '" & glbExercicio & "/00001'). ", 48)
                Exit Function
            End If

            ' For "2024/00001", liAno becomes 2024 and parCodigo is rewritten to "00001". The
            ' caller therefore gets back only the number part, even on failure.
            liAno = Mid$(parCodigo, 1, 4)
            parCodigo = Mid$(parCodigo, InStr(1, parCodigo, "/") + 1)

            lcContainer = fugRetornaContrato(#12/30/1899#, UnidadeGestora, liAno, parCodigo, lcl_Where)

            If (lcContainer.EOF = False) Then
                parDescricao = lcContainer.FieldByName("dsObjeto").AsString
                Return True
            Else
                Call supSMsgBox("Contrato não cadastrado.", 64)
            End If

        End If

    End Function

    ''' <summary>
    ''' Unlike the contract variants, this has no glbUsaAudesp gate. It always queries agreements
    ''' filtered by the ConvenioInicial row.
    ''' </summary>
    Public Function funConvenioInicialPorAnoENumero(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        Dim lcl_Where As String
        Dim lcContainer As clsContainer

        lcl_Where = ""

        If (UnidadeGestora = "") Then
            UnidadeGestora = glbCdUgCriacao
        End If

        lcl_Where = funRetornaValorInformado(enuCamposDoFiltro.ConvenioInicial, True)

        If (lcl_Where <> "") Then
            lcl_Where = "(" & lcl_Where & ")"
        End If

        Dim liAno As Integer
        Dim lcl_Codigo = ""

        lcContainer = New clsContainer

        If (parConsulta = True) Then

            If (fugConsultaConvenio(0, #12/30/1899#, UnidadeGestora, liAno, parCodigo, lcl_Where, False)) Then
                lcl_Codigo = liAno & "/" & parCodigo
                parCodigo = lcl_Codigo
                Return True
            End If
        Else
            If Mid$(parCodigo, 5, 1) <> "/" Then
                Call supSMsgBox("O formato do conteúdo é inválido. " & vbCrLf & "Formato requerido: 'Ano/Número Contrato' " & "(Ex.: '" & glbExercicio & "/00001'). ", 48)
                Exit Function
            End If

            liAno = Mid$(parCodigo, 1, 4)
            parCodigo = Mid$(parCodigo, InStr(1, parCodigo, "/") + 1)

            lcContainer = fugRetornaConvenio(#12/30/1899#, UnidadeGestora, liAno, parCodigo, lcl_Where)

            ' Several matching agreements are accepted with a fixed label, as for contracts.
            If lcContainer.Count > 1 Then
                parDescricao = "Múltiplos Convênios"
                Return True
            ElseIf lcContainer.Count = 1 Then
                parDescricao = lcContainer.FieldByName("dsObjeto").AsString
                Return True
            Else
                Call supSMsgBox("Convênio não cadastrado.", 64)
            End If

        End If

    End Function

    ''' <summary>
    ''' Amendments are narrowed by two lists, initial-contract codes and contract numbers. Both are
    ''' taken from their filter rows and extended from any amendment codes already entered.
    ''' </summary>
    Public Function funTermoAditivoContrato(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        Dim lcl_Where As String
        Dim lcl_Sql As String

        lcl_Where = ""
        lcl_Sql = ""

        If (UnidadeGestora = "") Then
            UnidadeGestora = glbCdUgCriacao
        End If

        If glbUsaAudesp = False Then
            Return True
        End If

        Dim lcl_WhereContratoInicial As String
        Dim lcl_WhereNumeroContrato As String
        Dim lcl_WhereTermoAditivo As String
        Dim llContainer As clsContainer

        lcl_WhereContratoInicial = funRetornaValorInformado(enuCamposDoFiltro.Contrato, True)
        lcl_WhereNumeroContrato = funRetornaValorInformado(enuCamposDoFiltro.NumeroContrato, True)
        ' The False argument here, unlike the True used for the two lists above, gives the raw
        ' text that is split on commas below.
        lcl_WhereTermoAditivo = funRetornaValorInformado(enuCamposDoFiltro.TermoAditivoContrato, False)

        ' Each entry of the form "yyyy/number" contributes its year part to the initial-contract
        ' list and its number part to the number list.
        If lcl_WhereTermoAditivo <> "" Then

            Dim lcContainer As New clsContainer
            lcContainer.AddField("Codigo", enuContainerDataType.ctnString)
            lcContainer.SplitS("Codigo", ",", lcl_WhereTermoAditivo)
            lcContainer.MoveFirst()

            Do Until lcContainer.EOF = True

                ' For the entry "2020/015", Mid(1,4) is "2020", and Val turns it into 2020, which
                ' is appended as "2020", preceded by a comma if the list is not empty.
                lcl_WhereTermoAditivo = Val(Mid$(lcContainer.FieldByName("Codigo").AsString, 1, 4)).ToString(System.Globalization.CultureInfo.InvariantCulture)
                lcl_WhereContratoInicial = lcl_WhereContratoInicial & _
                    If(Trim$(lcl_WhereContratoInicial) = "", "", ",") & _
                    lcl_WhereTermoAditivo

                ' From the 6th character onward, so "2020/015" yields "015". This assumes a
                ' four-character year followed by a slash.
                lcl_WhereTermoAditivo = Mid$(lcContainer.FieldByName("Codigo").AsString, 6, Len6(lcContainer.FieldByName("Codigo").AsString))

                ' Numbers are quoted with embedded quotes doubled, so "015" is appended as '015'.
                lcl_WhereNumeroContrato = lcl_WhereNumeroContrato & _
                    If(Trim$(lcl_WhereNumeroContrato) = "", "", ",") & _
                    "'" & Replace(lcl_WhereTermoAditivo, "'", "''") & "'"

                lcContainer.MoveNext()
            Loop

        End If

        ' The final lists are wrapped, for example "(2020,2021)" and "('015','007')".
        If (lcl_WhereContratoInicial <> "") Then
            lcl_WhereContratoInicial = "(" & lcl_WhereContratoInicial & ")"
        End If

        If (lcl_WhereNumeroContrato <> "") Then
            lcl_WhereNumeroContrato = "(" & lcl_WhereNumeroContrato & ")"
        End If


        llContainer = New clsContainer

        If parConsulta Then

            ' The dialog receives both restrictions and returns the chosen amendment in parCodigo.
            If fugConsultaTermoAditivoContrato(UnidadeGestora, lcl_WhereContratoInicial, lcl_WhereNumeroContrato, parCodigo) Then
                Return True
            End If
        Else

            '*** ISSO nao é uma consulta... é chamada quando deveria retornar a descrição do Contrato
            llContainer = fugRetornaTermoAditivoContrato(UnidadeGestora, lcl_WhereContratoInicial, lcl_WhereNumeroContrato, parCodigo)

            ' Several matches are accepted with a fixed label. Exactly one match uses its
            ' dsAlteracao text.
            If llContainer.Count > 1 Then
                parDescricao = "Múltiplos Termos Aditivos"
                Return True
            ElseIf llContainer.Count = 1 Then
                parDescricao = llContainer.FieldByName("dsAlteracao").AsString
                Return True
            Else
                Call supSMsgBox("Número do Termo Aditivo não cadastrado.", 64)
            End If
        End If
    End Function

    ''' <summary>
    ''' Mirrors funTermoAditivoContrato for agreements. Here the gate is fugHabilitaConvenio instead
    ''' of glbUsaAudesp, and the lists come from the ConvenioInicial and Convenio rows.
    ''' </summary>
    Public Function funTermoAditivoConvenio(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        Dim lcl_Where As String
        Dim lcl_Sql As String

        lcl_Where = ""
        lcl_Sql = ""

        If (UnidadeGestora = "") Then
            UnidadeGestora = glbCdUgCriacao
        End If

        If Not fugHabilitaConvenio() Then
            Return True
        End If

        Dim lcl_WhereConvenioInicial As String
        Dim lcl_WhereNumeroConvenio As String
        Dim lcl_WhereTermoAditivo As String
        Dim llContainer As clsContainer

        lcl_WhereConvenioInicial = funRetornaValorInformado(enuCamposDoFiltro.ConvenioInicial, True)
        lcl_WhereNumeroConvenio = funRetornaValorInformado(enuCamposDoFiltro.Convenio, True)

        ' Raw text, split the same way as the contract amendments: the year part goes into the
        ' initial-agreement list and the quoted number part into the number list.
        lcl_WhereTermoAditivo = funRetornaValorInformado(enuCamposDoFiltro.TermoAditivoConvenio, False)

        If lcl_WhereTermoAditivo <> "" Then

            Dim lcContainer As New clsContainer
            lcContainer.AddField("Codigo", enuContainerDataType.ctnString)
            lcContainer.SplitS("Codigo", ",", lcl_WhereTermoAditivo)
            lcContainer.MoveFirst()

            Do Until lcContainer.EOF = True

                lcl_WhereTermoAditivo = Val(Mid$(lcContainer.FieldByName("Codigo").AsString, 1, 4)).ToString(System.Globalization.CultureInfo.InvariantCulture)
                lcl_WhereConvenioInicial = lcl_WhereConvenioInicial & _
                    If(Trim$(lcl_WhereConvenioInicial) = "", "", ",") & _
                    lcl_WhereTermoAditivo

                lcl_WhereTermoAditivo = Mid$(lcContainer.FieldByName("Codigo").AsString, 6, Len6(lcContainer.FieldByName("Codigo").AsString))

                lcl_WhereNumeroConvenio = lcl_WhereNumeroConvenio & _
                    If(Trim$(lcl_WhereNumeroConvenio) = "", "", ",") & _
                    "'" & Replace(lcl_WhereTermoAditivo, "'", "''") & "'"

                lcContainer.MoveNext()
            Loop

        End If

        If lcl_WhereConvenioInicial <> "" Then
            lcl_WhereConvenioInicial = "(" & lcl_WhereConvenioInicial & ")"
        End If

        If lcl_WhereNumeroConvenio <> "" Then
            lcl_WhereNumeroConvenio = "(" & lcl_WhereNumeroConvenio & ")"
        End If

        llContainer = New clsContainer

        If parConsulta = True Then
            If fugConsultaTermoAditivoConvenio(UnidadeGestora, lcl_WhereConvenioInicial, lcl_WhereNumeroConvenio, parCodigo) Then
                Return True
            End If
        Else
            llContainer = fugRetornaTermoAditivoConvenio(UnidadeGestora, lcl_WhereConvenioInicial, lcl_WhereNumeroConvenio, parCodigo)

            If llContainer.Count > 1 Then
                parDescricao = "Múltiplos Termos Aditivos"
                Return True
            ElseIf llContainer.Count = 1 Then
                parDescricao = llContainer.FieldByName("dsAlteracao").AsString
                Return True
            Else
                Call supSMsgBox("Número do Termo Aditivo não cadastrado.", 64)
            End If
        End If

    End Function

    ''' <summary>
    ''' Validation accepts any non-empty result and shows the first row's dsObjeto. Unlike
    ''' funConvenioInicialPorAnoENumero, it does not single out multiple matches.
    ''' </summary>
    Public Function funConvenioInicial(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        Dim lcl_Where As String

        lcl_Where = ""

        If (UnidadeGestora = "") Then
            UnidadeGestora = glbCdUgCriacao
        End If

        ' Only agreement codes already entered in the ConvenioInicial row narrow the search,
        ' wrapped as "(...)".
        lcl_Where = funRetornaValorInformado(enuCamposDoFiltro.ConvenioInicial, True)

        If (lcl_Where <> "") Then
            lcl_Where = "(" & lcl_Where & ")"
        End If

        Dim lcContainer As clsContainer

        lcContainer = New clsContainer

        If parConsulta Then
            If fugConsultaConvenio(0, #12/30/1899#, UnidadeGestora, 0, parCodigo, lcl_Where, False) Then
                Return True
            End If
        Else


            '*** Veio pra cá porque nao é uma consulta 
            lcContainer = fugRetornaConvenio(#12/30/1899#, UnidadeGestora, 0, parCodigo, lcl_Where)

            If lcContainer.EOF = False Then
                parDescricao = lcContainer.FieldByName("dsObjeto").AsString
                Return True
            Else
                Call supSMsgBox("Convênio não cadastrado.", 64)
            End If

        End If

    End Function

    ''' <summary>
    ''' Uses the bank service instead of the global dialog variables. Consultation returns
    ''' CodigoBacen, and validation returns NomeReduzido.
    ''' </summary>
    Public Function funConsultaBanco(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim objBancoServico As GARMETIX.Financeira.Aplicacao.IBancoServico = New GARMETIX.Financeira.Aplicacao.BancoServico(False)

        Dim Banco As GARMETIX.Financeira.Aplicacao.BancoViewModel

        If parConsulta Then

            ' A Nothing result means no bank was chosen, and the function stays False.
            Banco = objBancoServico.Consultar(False, glbDataBasePAODBC)

            If Not Banco Is Nothing Then
                funConsultaBanco = True
                parCodigo = Banco.CodigoBacen
            End If

        Else
            ' An unknown code gives Nothing, which becomes an empty description.
            Banco = objBancoServico.ObterPorCodigo(parCodigo, glbDataBasePAODBC)

            parDescricao = If(Banco IsNot Nothing, Banco.NomeReduzido, "")

            ' A blank short name counts as not found. No message is shown, so the caller decides
            ' how to report it.
            If (parDescricao <> "") Then
                funConsultaBanco = True
            End If

        End If
    End Function

#End Region

End Class
