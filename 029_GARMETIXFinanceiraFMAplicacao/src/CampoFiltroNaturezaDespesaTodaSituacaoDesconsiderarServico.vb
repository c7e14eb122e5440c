' Provides the filter field for expense natures to exclude. The lookups cover natures in every
' situation, through the ObterTodaSituacao service calls. Its SQL fragment is a bare LIKE
' condition on the NaturezaDespesaPai alias, with no subquery, so it only makes sense inside a
' query that defines that alias. Repeated values are combined into one parenthesised OR group. The
' configuration, database handle, PPA prefix and service are Shared and are replaced by each
' constructor call.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

Public Class CampoFiltroNaturezaDespesaTodaSituacaoDesconsiderarServico
    Implements ICampoFiltroServico

#Region "Declarações"
    Private disposedValue As Boolean

    Private Shared configuracaoCampo As ConfiguracaoCampoFiltro
    Private Shared glfDataBaseCadastro As DAODatabase
    Private Shared naturezaDespesaServico As INaturezaDespesaServico
    ''' <summary>
    ''' Set by the constructor, but MontarCondicaoSQL does not use it.
    ''' </summary>
    Private Shared glfPrefixoPPA As String

    Public ReadOnly Property Campo As ConfiguracaoCampoFiltro Implements ICampoFiltroServico.Campo
        Get
            Return configuracaoCampo
        End Get
    End Property
#End Region

#Region "Métodos Privados"
    Private Sub InicializarConfiguracaoCampo()
        configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.NaturezaDespesaDesconsiderar,
                                                        "Nat.Despesa",
                                                        "nrCategoria",
                                                        "Natureza",
                                                        "Natureza da Despesa a Desconsiderar ",
                                                        "like",
                                                        "'",
                                                        "%'",
                                                        "",
                                                        0)

    End Sub

#End Region

#Region "Métodos Públicos"
    Public Sub New(ByVal parDataBaseMovto As DAODatabase,
                   ByVal parPrefixoPPA As String,
                   Optional dataProviderMock As Boolean = False)
        InicializarConfiguracaoCampo()
        glfDataBaseCadastro = parDataBaseMovto
        glfPrefixoPPA = parPrefixoPPA
        naturezaDespesaServico = New NaturezaDespesaServico(dataProviderMock)
    End Sub

    ''' <summary>
    ''' Removes the dots, pads on the right with zeros up to the digit count of
    ''' MascaraNaturezaDespesa, then applies that mask. With an eight-digit mask, "4.4" becomes
    ''' "44000000" before the mask is applied.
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
    ''' The value is used as given: it is neither masked nor has "X" mapped to "_". Only its single
    ''' quotes are doubled for the SQL literal.
    ''' </summary>
    Public Sub MontarCondicaoSQL(parTipoConsulta As TipoConsultaFiltro, parTabelaPrincipal As String, parValorFormatado As String, parSQLConsulta As SULibrary.ClsContainer) Implements ICampoFiltroServico.MontarCondicaoSQL
        parValorFormatado = parValorFormatado.Replace("'", "''")

        If Not parSQLConsulta.Locate("idCampo", configuracaoCampo.Id) Then
            parSQLConsulta.Insert()
            parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id
            ' The first value gives " AND NaturezaDespesaPai.cdNaturezaDespesa like 'v%'" with no
            ' parentheses.
            parSQLConsulta.FieldByName("dsSQL").AsString = " AND NaturezaDespesaPai.cdNaturezaDespesa like '" & parValorFormatado & "%'"
        Else
            ' The second value finds the unparenthesised marker and opens a group. From the third
            ' value on, the marker is gone, so every ")" is removed instead. With values 3, 4 and
            ' 5, the text becomes "AND (... like  '3%' or ... like '4%')", and after the third
            ' call ends "or ... like '5%')".
            If InStr(1, parSQLConsulta.FieldByName("dsSQL").AsString, "AND NaturezaDespesaPai.cdNaturezaDespesa like") > 0 Then
                parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, "AND NaturezaDespesaPai.cdNaturezaDespesa like", "AND (NaturezaDespesaPai.cdNaturezaDespesa like ")
            Else
                parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, ")", "")
            End If
            ' Each call ends by closing the group again, which is why the next call can remove the
            ' ")".
            parSQLConsulta.FieldByName("dsSQL").AsString += " or NaturezaDespesaPai.cdNaturezaDespesa like '" & parValorFormatado & "%')"
        End If

    End Sub

    Public Function ObterDescricao(parParametros As ParametrosCampoFiltroBase) As String Implements ICampoFiltroServico.ObterDescricao
        Dim lvNaturezaDespesaViewModel As NaturezaDespesaViewModel
        Dim lvDescricao As String

        ' The caller's code is rewritten in masked, uppercase form, so a typed "x" is treated as
        ' the "X" wildcard.
        parParametros.Codigo = FormatarValor(parParametros.Codigo).ToUpper()

        ' The lookup includes natures in every situation, with "X" sent as the "_" wildcard.
        lvNaturezaDespesaViewModel = naturezaDespesaServico.ObterTodaSituacao(parParametros.Codigo.Replace("X", "_"), glfDataBaseCadastro)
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

    ''' <summary>
    ''' Lists the hierarchy for the code from the every-situation service call: a header, then one
    ''' indented line per entry with the code and up to 45 characters of description. When the list
    ''' is empty or Nothing, an empty string is returned.
    ''' </summary>
    Private Function ObterDescricaoHierarquia(parValor As String) As String
        Dim lvListaNaturezaDespesaViewModel As List(Of NaturezaDespesaViewModel)
        Dim lvDescricaoHierarquia As AutoStringBuilder = ""

        lvListaNaturezaDespesaViewModel = naturezaDespesaServico.ObterTodosPorHierarquiaTodaSituacao(parValor, glfDataBaseCadastro)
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

    Public Function Consultar(parParametros As ParametrosCampoFiltroBase) As Boolean Implements ICampoFiltroServico.Consultar
        ' This field has no lookup dialog. Consultar returns False whatever the input.
        Return False
    End Function

#End Region

#Region "Suporte Finalização"
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The service is Shared, so disposing it affects all instances of this class. The
        ' disposedValue field is not checked here.
        naturezaDespesaServico.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
