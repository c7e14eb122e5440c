' Filters by expense nature, matching any nature that has an ancestor in the PPA hierarchy whose
' code starts with the typed code. FormatarValor first normalizes typed codes: it removes dots,
' pads the digits with zeros to the mask length and reapplies the mask; an X then acts as a
' one-character wildcard. MontarCondicaoSQL builds an EXISTS subquery against the PPA database
' named by the prefix given at construction. ObterDescricao validates a code and appends its
' hierarchy, and Consultar offers no lookup. The configuration, database, prefix and service are
' all Shared, so each new instance replaces them for every instance.
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Public Class CampoFiltroNaturezaDespesaTodaSituacaoServico
    Implements ICampoFiltroServico, IDisposable

    Private disposedValue As Boolean
    Private Shared configuracaoCampo As ConfiguracaoCampoFiltro
    Private Shared glfDataBaseCadastro As DAODatabase
    Private Shared naturezaDespesaServico As INaturezaDespesaServico
    ''' <summary>
    ''' Prepended to the database name, so the subquery reads tables from &lt;prefix&gt;PPA.dbo.
    ''' </summary>
    Private Shared glfPrefixoPPA As String

    Public ReadOnly Property Campo As GARMETIX.Financeira.Dominio.ConfiguracaoCampoFiltro Implements GARMETIX.Financeira.Aplicacao.ICampoFiltroServico.Campo
        Get
            Return configuracaoCampo
        End Get
    End Property

    Protected Overridable Sub Dispose(disposing As Boolean)
        naturezaDespesaServico.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Private Sub InicializarConfiguracaoCampo()

        configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.NaturezaDespesaPPA,
                                                               "Nat.Despesa",
                                                               "nrCategoria",
                                                               "Natureza",
                                                               "Natureza da Despesa   ",
                                                               "like", "'", "%'", "", enuTipoDadoCampo.Numerico, False, False, "", 0, True)


    End Sub

    Public Sub New(parDataBaseMovto As DAODatabase, parPrefixoPPA As String, Optional dataProviderMock As Boolean = False)
        Call InicializarConfiguracaoCampo()
        glfDataBaseCadastro = parDataBaseMovto
        glfPrefixoPPA = parPrefixoPPA

        naturezaDespesaServico = New NaturezaDespesaServico(dataProviderMock)
    End Sub

    ''' <summary>
    ''' Example: if the mask held eight digits, "3.1" becomes "31", is padded on the right to
    ''' "31000000", and supEditaMascara then lays it out with the mask's dots. Input with at least
    ''' as many digits as the mask is not padded.
    ''' </summary>
    Private Function FormatarValor(parValor As String) As String

        Dim lResultado As String
        Dim lQtdDigitosMascara, lQtdDigitosOriginal As Integer


        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------
        'Primeiramente retira os pontos para ver se o número de dígitos preenchidos corresponde com os dígitos da máscara, para fazer preenchimento com zeros
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------
        lResultado = parValor.Replace(".", "")

        lQtdDigitosMascara = ParametrosSistema.MascaraNaturezaDespesa.Replace(".", "").Length
        lQtdDigitosOriginal = lResultado.Length

        If lQtdDigitosOriginal < lQtdDigitosMascara Then
            lResultado = lResultado & VB6Methods.String6(lQtdDigitosMascara - lQtdDigitosOriginal, "0")
        End If

        '--------------------------------------------
        'Com o preenchimento adequado, pode usar a máscara
        '--------------------------------------------
        lResultado = supEditaMascara(lResultado, ParametrosSistema.MascaraNaturezaDespesa)

        Return lResultado

    End Function


    Public Sub MontarCondicaoSQL(parTipoConsulta As TipoConsultaFiltro, parTabelaPrincipal As String, parValorFormatado As String, parSQLConsulta As clsContainer) Implements ICampoFiltroServico.MontarCondicaoSQL

        Dim lCondicaoSQL, lSQLDespesa As String

        ' Normalization runs before X is replaced, so the padding zeros follow any X. Each X then
        ' becomes _, the SQL LIKE single-character wildcard.
        parValorFormatado = FormatarValor(parValorFormatado)
        parValorFormatado = parValorFormatado.Replace("X", "_")

        ' For the first value of this field, a new container row opens the EXISTS subquery. The
        ' subquery joins each hierarchy link to its parent nature, so a match on any ancestor's
        ' code qualifies.
        If Not parSQLConsulta.Locate("idCampo", configuracaoCampo.Id) Then

            parSQLConsulta.Insert()
            parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id

            lCondicaoSQL = String.Format(" AND EXISTS (SELECT 1 FROM {0}PPA.dbo.PPAHierarquiaNaturezaDespesa PPAHierarquiaNaturezaDespesa ", glfPrefixoPPA)
            lCondicaoSQL = lCondicaoSQL + String.Format("               INNER JOIN {0}PPA.dbo.PPANaturezaDespesa NaturezaDespesaPai ON (NaturezaDespesaPai.idNaturezaDespesa = PPAHierarquiaNaturezaDespesa.idNaturezaDespesaPai)", glfPrefixoPPA)

            ' For follow-up queries, the main table reaches the hierarchy through DESPESA, matched
            ' on expense code and management unit code. For other query types, the main table's
            ' own idNaturezaDespesa is matched directly.
            If parTipoConsulta = TipoConsultaFiltro.ConsultaAcompanhamento Then

                lCondicaoSQL = lCondicaoSQL + "            INNER JOIN DESPESA ON (DESPESA.idNaturezaDespesa = PPAHierarquiaNaturezaDespesa.idNaturezaDespesa)"

                lCondicaoSQL = lCondicaoSQL + String.Format("           WHERE {0}.cdDespesa = Despesa.cdDespesa", parTabelaPrincipal)
                lCondicaoSQL = lCondicaoSQL + String.Format("             AND {0}.cdUnidadeGestora = Despesa.cdUnidadeGestora", parTabelaPrincipal)
            Else
                lCondicaoSQL = lCondicaoSQL + String.Format("           WHERE {0}.idNaturezaDespesa = PPAHierarquiaNaturezaDespesa.idNaturezaDespesa", parTabelaPrincipal)
            End If

            lCondicaoSQL = lCondicaoSQL + "                 AND ("
        Else
            ' Later values for the same field are joined with OR inside the parenthesis that the
            ' first value opened.
            lCondicaoSQL = " OR "
        End If

        ' Apostrophes are doubled so the value stays one SQL literal, and the trailing % turns the
        ' typed code into a prefix match.
        lCondicaoSQL = lCondicaoSQL + String.Format("NaturezaDespesaPai.cdNaturezaDespesa like '{0}%'", parValorFormatado.Replace("'", "''"))

        ' The stored text ends with "))", which closes the OR group and the EXISTS; removing it
        ' and adding it back after the new condition keeps every condition inside both. Example:
        ' after "a" the text ends "like 'a%'))"; adding "b" gives "like 'a%' OR
        ' NaturezaDespesaPai.cdNaturezaDespesa like 'b%'))".
        lSQLDespesa = parSQLConsulta.FieldByName("dsSQL").AsString.Replace("))", "")

        lSQLDespesa = lSQLDespesa & lCondicaoSQL & "))"
        parSQLConsulta.FieldByName("dsSQL").AsString = lSQLDespesa

    End Sub

    Public Function ObterDescricao(parParametros As ParametrosCampoFiltroBase) As String Implements ICampoFiltroServico.ObterDescricao

        Dim lResultado As String
        Dim lNaturezaDespesa As NaturezaDespesaViewModel

        ' The normalized, uppercased code is written back into the parameters, so the caller
        ' displays the masked form. Uppercasing also makes a lowercase x count as a wildcard
        ' below.
        parParametros.Codigo = FormatarValor(parParametros.Codigo).ToUpper

        lNaturezaDespesa = naturezaDespesaServico.ObterTodaSituacao(parParametros.Codigo.Replace("X", "_"), glfDataBaseCadastro)

        If lNaturezaDespesa Is Nothing Then
            supSMsgBox("Natureza da Despesa não cadastrada.", vbExclamation)
            lResultado = ""
        Else

            ' A code containing X stands for several natures, so a fixed label replaces the
            ' description and no hierarchy is listed.
            If InStr(parParametros.Codigo, "X") > 0 Then
                lResultado = "Múltiplos Níveis"
            Else
                lResultado = lNaturezaDespesa.Descricao + ObterDescricaoHierarquia(parParametros.Codigo)
            End If
        End If
        Return lResultado

    End Function

    ''' <summary>
    ''' Builds a text block listing each level returned for the code, one per line. Each line is
    ''' indented according to NumeroNivel and shows the code and the first 45 characters of the
    ''' description. It is appended after the main description.
    ''' </summary>
    Private Function ObterDescricaoHierarquia(parValor As String) As String

        Dim lHierarquia As List(Of NaturezaDespesaViewModel)
        Dim lResultado As AutoStringBuilder = ""

        lHierarquia = naturezaDespesaServico.ObterTodosPorHierarquiaTodaSituacao(parValor, glfDataBaseCadastro)

        ' When the list is Nothing, ?. yields Nothing and the If treats it as false; an empty or
        ' missing list therefore returns an empty string, and the description is shown alone.
        If lHierarquia?.Count > 0 Then

            lResultado &= vbNewLine & vbNewLine
            lResultado &= "Estrutura Completa:"
            lResultado &= vbNewLine

            For Each lNaturezaDespesa In lHierarquia
                lResultado &= VB6Methods.String6(lNaturezaDespesa.NumeroNivel, "  ")
                lResultado &= lNaturezaDespesa.Codigo
                lResultado &= " - " & Left(lNaturezaDespesa.Descricao, 45)
                lResultado &= vbNewLine
            Next

        End If

        Return lResultado

    End Function

    ''' <summary>
    ''' Always returns False, because this field offers no lookup and the code must be typed.
    ''' </summary>
    Public Function Consultar(parParametros As ParametrosCampoFiltroBase) As Boolean Implements ICampoFiltroServico.Consultar

        Return False

    End Function

End Class
