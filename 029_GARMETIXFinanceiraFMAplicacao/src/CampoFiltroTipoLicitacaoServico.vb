' Filters by bidding type. Each entered value is resolved through the service's ObterPorOrdem, and
' the resulting type's Codigo, not the typed text, goes into the SQL. MontarCondicaoSQL builds
' this field's condition, or extends it into an IN list, in the container row for the field.
' ObterDescricao uses the same lookup to show a description, and Consultar fills code and
' description from the service. The configuration, database and service are Shared and set by the
' constructor, so every instance uses the ones supplied last.
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Public Class CampoFiltroTipoLicitacaoServico
    Implements ICampoFiltroServico

    Private Shared configuracaoCampo As ConfiguracaoCampoFiltro
    Private Shared glfDataBaseCadastro As DAODatabase
    Private Shared tipoLicitacaoServico As ITipoLicitacaoServico

    Public ReadOnly Property Campo As GARMETIX.Financeira.Dominio.ConfiguracaoCampoFiltro Implements GARMETIX.Financeira.Aplicacao.ICampoFiltroServico.Campo
        Get
            Return configuracaoCampo
        End Get
    End Property

    Protected Overridable Sub Dispose(disposing As Boolean)
        tipoLicitacaoServico.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub MontarCondicaoSQL(parTipoConsulta As TipoConsultaFiltro, parTabelaPrincipal As String, parValorFormatado As String, parSQLConsulta As clsContainer) Implements ICampoFiltroServico.MontarCondicaoSQL
        Dim lValeFormatado As Integer
        Dim lTipoLicitacao As TipoLicitacaoViewModel

        ' The lookup has to find a type: a Nothing result makes the next line throw
        ' NullReferenceException, and no SQL is written.
        lTipoLicitacao = tipoLicitacaoServico.ObterPorOrdem(parValorFormatado, glfDataBaseCadastro)
        lValeFormatado = lTipoLicitacao.Codigo

        If Not parSQLConsulta.Locate("idCampo", configuracaoCampo.Id) Then

            parSQLConsulta.Insert()
            parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id

            ' Example: typed value 2 resolving to Codigo 5 gives " AND T.F = 5".
            parSQLConsulta.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & "." & configuracaoCampo.Nome & " = " & lValeFormatado
        Else
            ' For the second value, the = becomes "In (", giving " AND T.F In ( 5" plus ", 8)".
            ' Later values find no = and have the ")" removed before the new item and a new ")"
            ' are appended.
            If InStr(1, parSQLConsulta.FieldByName("dsSQL").AsString, "=") > 0 Then
                parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, "=", "In (")
            Else
                parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, ")", "")
            End If

            parSQLConsulta.FieldByName("dsSQL").AsString += ", " & lValeFormatado & ")"
        End If

    End Sub

    Public Function ObterDescricao(parParametros As GARMETIX.Financeira.Aplicacao.ParametrosCampoFiltroBase) As String Implements ICampoFiltroServico.ObterDescricao
        Dim lResultado As String
        Dim lTipoLicitacao As TipoLicitacaoViewModel

        ' Uses the same ObterPorOrdem lookup as MontarCondicaoSQL, so the description matches the
        ' code the SQL will use. Unknown values show a warning box and return an empty
        ' description.
        lTipoLicitacao = tipoLicitacaoServico.ObterPorOrdem(parParametros.Codigo, glfDataBaseCadastro)

        If lTipoLicitacao Is Nothing Then
            supSMsgBox("Tipo de Licitação não cadastrada.", vbExclamation)
            lResultado = ""
        Else
            lResultado = lTipoLicitacao.Descricao
        End If

        Return lResultado
    End Function

    Public Function Consultar(parParametros As GARMETIX.Financeira.Aplicacao.ParametrosCampoFiltroBase) As Boolean Implements ICampoFiltroServico.Consultar
        Dim lResultado As Boolean
        Dim lTipoLicitacao As TipoLicitacaoViewModel

        ' Codigo receives the type's Codigo as text. The result is True only for a non-empty
        ' description; both fields are cleared when the service returns nothing.
        lTipoLicitacao = tipoLicitacaoServico.Consultar(glfDataBaseCadastro)

        If lTipoLicitacao Is Nothing Then
            parParametros.Codigo = ""
            parParametros.Descricao = ""

            lResultado = False
        Else
            parParametros.Codigo = lTipoLicitacao.Codigo.ToString
            parParametros.Descricao = lTipoLicitacao.Descricao

            lResultado = parParametros.Descricao.Length > 0
        End If

        Return lResultado
    End Function

    Private Sub InicializarConfiguracaoCampo()

        configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.TipoLicitacao,
                                                        "TipoLicitacao",
                                                        "cdTipoLicitacao",
                                                        "cdTipoLicitacao",
                                                        "Tipo de Licitação",
                                                        "=", "", "", "#0", enuTipoDadoCampo.Numerico, False, False, "", 0, True)


    End Sub

    Public Sub New(parDataBaseCPC As DAODatabase, Optional dataProviderMock As Boolean = False)
        Call InicializarConfiguracaoCampo()
        glfDataBaseCadastro = parDataBaseCPC
        tipoLicitacaoServico = New TipoLicitacaoServico(dataProviderMock)
    End Sub
End Class
