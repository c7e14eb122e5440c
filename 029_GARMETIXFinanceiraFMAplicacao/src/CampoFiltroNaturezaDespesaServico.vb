' Provides the expense-nature filter field. It normalises typed codes to the system's nature mask,
' treats "X" as a wildcard for a single position, and builds EXISTS clauses over the PPA nature
' hierarchy. Those clauses match any parent nature whose code starts with the value. The database,
' PPA prefix, configuration and service are Shared and are set by each constructor call.
' ObterDescricao rewrites the caller's code into masked, uppercase form and adds a listing of the
' hierarchy. Consultar offers no lookup.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

Public Class CampoFiltroNaturezaDespesaServico
    Implements ICampoFiltroServico

#Region "#Declarações"

    Private Shared configuracaoCampo As ConfiguracaoCampoFiltro
    Private Shared glfDataBaseCadastro As DAODatabase
    Private Shared naturezaDespesaServico As INaturezaDespesaServico
    ''' <summary>
    ''' This prefix comes before "PPA" to form the name of the database that holds the hierarchy
    ''' tables.
    ''' </summary>
    Private Shared glfPrefixoPPA As String

    Public ReadOnly Property Campo As ConfiguracaoCampoFiltro Implements ICampoFiltroServico.Campo
        Get
            Return configuracaoCampo
        End Get
    End Property
#End Region

#Region "#Métodos Privados"
    Private Sub InicializarConfiguracaoCampo()
        configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.NaturezaDespesa,
                                                "Nat.Despesa",
                                                "nrCategoria",
                                                "Natureza",
                                                "Natureza da Despesa ",
                                                "like",
                                                "'",
                                                "%'",
                                                "",
                                                0)

    End Sub

#End Region

#Region "#Métodos Públicos"
    Public Sub New(ByVal parDataBaseMovto As DAODatabase,
                   ByVal parPrefixoPPA As String,
                   Optional dataProviderMock As Boolean = False)
        InicializarConfiguracaoCampo()
        glfDataBaseCadastro = parDataBaseMovto
        glfPrefixoPPA = parPrefixoPPA
        naturezaDespesaServico = New NaturezaDespesaServico(dataProviderMock)
    End Sub

    ''' <summary>
    ''' Removes the dots, pads on the right with zeros to the digit count of MascaraNaturezaDespesa,
    ''' then applies that mask with supEditaMascara. With a mask of eight digits, "3.1" becomes "31"
    ''' and then "31000000" before the mask is applied. Input already at or above the digit count is
    ''' not padded.
    ''' </summary>
    Private Function FormatarValor(parValor As String) As String
        Dim lvValor As String
        Dim lvLenMaskNat As Integer
        Dim lvLenValor As Integer

        lvValor = parValor.Replace(".", "")
        lvLenMaskNat = ParametrosSistema.MascaraNaturezaDespesa.Replace(".", "").Length

        lvLenValor = lvValor.Length
        If lvLenValor < lvLenMaskNat Then
            lvValor += VB6Methods.String6(lvLenMaskNat - lvLenValor, "0")
        End If
        lvValor = SULibrary.supEditaMascara(lvValor, ParametrosSistema.MascaraNaturezaDespesa)
        FormatarValor = lvValor
    End Function

    ''' <summary>
    ''' Builds the text shown under the description: a header, then one line per hierarchy entry,
    ''' indented by level, as code, " - " and the first 45 characters of the description. When the
    ''' list is empty or Nothing, nothing is added.
    ''' </summary>
    Private Function ObterDescricaoHierarquia(parValor As String) As String

        Dim lvListaNaturezaDespesaViewModel As List(Of NaturezaDespesaViewModel)
        Dim lvDescricaoHierarquia As AutoStringBuilder = ""

        lvListaNaturezaDespesaViewModel = naturezaDespesaServico.ObterTodosPorHierarquia(parValor, glfDataBaseCadastro)
        ' A null list makes ?.Count Nothing, which If treats as False, so the header is skipped.
        If lvListaNaturezaDespesaViewModel?.Count > 0 Then
            lvDescricaoHierarquia &= vbCrLf + vbCrLf
            lvDescricaoHierarquia &= "Estrutura Completa:"
            lvDescricaoHierarquia &= vbCrLf
            For Each liItem As NaturezaDespesaViewModel In lvListaNaturezaDespesaViewModel
                lvDescricaoHierarquia &= VB6Methods.String6(liItem.NumeroNivel, "  ")
                lvDescricaoHierarquia &= liItem.Codigo
                lvDescricaoHierarquia &= " - " + Left(liItem.Descricao, 45)
                lvDescricaoHierarquia &= vbCrLf
            Next
        End If
        Return lvDescricaoHierarquia
    End Function

    Public Sub MontarCondicaoSQL(parTipoConsulta As TipoConsultaFiltro, parTabelaPrincipal As String, parValorFormatado As String, parSQLConsulta As SULibrary.ClsContainer) Implements ICampoFiltroServico.MontarCondicaoSQL
        Dim lvSQLCampo As String
        Dim lvSQL As String

        ' "X" is mapped to "_", the single-character LIKE wildcard, after masking. For example,
        ' "3.1.X" matches any digit in that position.
        parValorFormatado = FormatarValor(parValorFormatado)
        parValorFormatado = parValorFormatado.Replace("X", "_")

        If Not parSQLConsulta.Locate("idCampo", configuracaoCampo.Id) Then
            parSQLConsulta.Insert()
            parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id
            ' Opens the EXISTS subquery only for the first value of this field. It links the
            ' hierarchy row to its parent nature, which is the row the LIKE test runs on.
            lvSQLCampo = String.Format(" AND EXISTS (SELECT 1 FROM {0}PPA.dbo.PPAHierarquiaNaturezaDespesa PPAHierarquiaNaturezaDespesa ", glfPrefixoPPA)
            lvSQLCampo += String.Format("               INNER JOIN {0}PPA.dbo.PPANaturezaDespesa NaturezaDespesaPai ON (NaturezaDespesaPai.idNaturezaDespesa = PPAHierarquiaNaturezaDespesa.idNaturezaDespesaPai)", glfPrefixoPPA)
            ' For detalhamento-fonte queries the main table links through DESPESA by cdDespesa and
            ' cdUnidadeGestora. Otherwise it links directly by idNaturezaDespesa.
            If parTipoConsulta = TipoConsultaFiltro.DetalhamentoFonte Then
                lvSQLCampo += "            INNER JOIN DESPESA ON (DESPESA.idNaturezaDespesa = PPAHierarquiaNaturezaDespesa.idNaturezaDespesa)"
                lvSQLCampo += String.Format("           WHERE {0}.cdDespesa = Despesa.cdDespesa", parTabelaPrincipal)
                lvSQLCampo += String.Format("             AND {0}.cdUnidadeGestora = Despesa.cdUnidadeGestora", parTabelaPrincipal)
            Else
                lvSQLCampo += String.Format("           WHERE {0}.idNaturezaDespesa = PPAHierarquiaNaturezaDespesa.idNaturezaDespesa", parTabelaPrincipal)
            End If
            lvSQLCampo += "                 AND ("
        Else
            lvSQLCampo = " OR "
        End If
        ' Single quotes are doubled so the value stays inside the SQL string literal. The trailing
        ' "%" makes the test a prefix match.
        lvSQLCampo += String.Format("NaturezaDespesaPai.cdNaturezaDespesa like '{0}%'", parValorFormatado.Replace("'", "''"))
        ' Removing "))" reopens the "AND (" group, so each new value is joined by OR, and the pair
        ' is added back at the end.
        lvSQL = parSQLConsulta.FieldByName("dsSQL").AsString.Replace("))", "")

        lvSQL += lvSQLCampo + "))"

        parSQLConsulta.FieldByName("dsSQL").AsString = lvSQL
    End Sub

    Public Function ObterDescricao(parParametros As ParametrosCampoFiltroBase) As String Implements ICampoFiltroServico.ObterDescricao
        Dim lvNaturezaDespesaViewModel As NaturezaDespesaViewModel
        Dim lvDescricao As String

        ' The caller's Codigo is overwritten with the masked, uppercase form, so a lowercase "x"
        ' also counts as a wildcard below.
        parParametros.Codigo = FormatarValor(parParametros.Codigo).ToUpper()

        ' The lookup uses "_" in place of "X", so a wildcard code finds a nature whenever any
        ' matching one exists.
        lvNaturezaDespesaViewModel = naturezaDespesaServico.Obter(parParametros.Codigo.Replace("X", "_"), glfDataBaseCadastro)
        If lvNaturezaDespesaViewModel Is Nothing Then
            SULibrary.supSMsgBox("Natureza da Despesa não cadastrada.", 48)
            lvDescricao = ""
        ElseIf InStr(parParametros.Codigo, "X") > 0 Then
            lvDescricao = "Múltiplos Níveis"
        Else
            lvDescricao = lvNaturezaDespesaViewModel.Descricao + ObterDescricaoHierarquia(parParametros.Codigo)
        End If

        Return lvDescricao
    End Function

    Public Function Consultar(parParametros As ParametrosCampoFiltroBase) As Boolean Implements ICampoFiltroServico.Consultar
        ' There is no lookup dialog for this field. Consultar returns False whatever the input.
        Return False
    End Function

#End Region

#Region "Suporte Finalização"
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Disposes the Shared nature service used by every instance.
        naturezaDespesaServico.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
