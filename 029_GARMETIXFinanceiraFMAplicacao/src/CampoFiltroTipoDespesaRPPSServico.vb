' Filters by RPPS expense type code, treated as text. MontarCondicaoSQL wraps each uppercased
' value in the configuration's argument delimiters and keeps one condition per field in the SQL
' container, turning the equality into an IN list when a second value arrives. ObterDescricao
' resolves a typed code to its stored form and description, and Consultar fills code and
' description from the service; both use the database given at construction. The configuration and
' service are Shared, so a new instance replaces them for all instances, and disposing any
' instance disposes the service they share.
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Public Class CampoFiltroTipoDespesaRPPSServico
    Implements ICampoFiltroServico

    Private Shared configuracaoCampo As ConfiguracaoCampoFiltro
    Private Shared TipoDespesaRPPSServico As ITipoDespesaRPPSServico

    Private glfDataBaseCadastro As DAODatabase
    Private glfDataProviderMock As Boolean

    Public ReadOnly Property Campo As GARMETIX.Financeira.Dominio.ConfiguracaoCampoFiltro Implements GARMETIX.Financeira.Aplicacao.ICampoFiltroServico.Campo
        Get
            Return configuracaoCampo
        End Get
    End Property

    Protected Overridable Sub Dispose(disposing As Boolean)
        TipoDespesaRPPSServico.Dispose()
    End Sub


    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Private Sub InicializarConfiguracaoCampo()


        configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.TipoDespesaRPPS,
                                                        "Tipo de Despesa RPPS",
                                                        "CD_TIPO_DESPESA_RPPS",
                                                        "CD_TIPO_DESPESA_RPPS",
                                                        "Tipo de Despesa RPPS",
                                                        "=", "'", "'", "", enuTipoDadoCampo.Texto, False, False, "", 1, True)


    End Sub

    Public Sub New(parDataBaseMovto As DAODatabase, Optional dataProviderMock As Boolean = False)
        Call InicializarConfiguracaoCampo()
        TipoDespesaRPPSServico = New TipoDespesaRPPSServico(dataProviderMock)
        glfDataBaseCadastro = parDataBaseMovto
    End Sub

    Public Sub MontarCondicaoSQL(parTipoConsulta As TipoConsultaFiltro, parTabelaPrincipal As String, parValorFormatado As String, parSQLConsulta As clsContainer) Implements ICampoFiltroServico.MontarCondicaoSQL

        If Not parSQLConsulta.Locate("idCampo", configuracaoCampo.Id) Then

            parSQLConsulta.Insert()
            parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id

            ' Values are uppercased and their apostrophes doubled before being wrapped in
            ' IdentificadorInicioArgumento and IdentificadorFimArgumento. With quote delimiters, a
            ' typed o'x therefore becomes 'O''X'.
            parSQLConsulta.FieldByName("dsSQL").AsString = String.Format(" AND {0}.{1} = {2}{3}{4}",
                                                                         parTabelaPrincipal,
                                                                         configuracaoCampo.Nome,
                                                                         configuracaoCampo.IdentificadorInicioArgumento,
                                                                         parValorFormatado.ToUpper.Replace("'", "''"),
                                                                         configuracaoCampo.IdentificadorFimArgumento)
        Else
            ' For the second value, the = becomes "IN (", so " AND T.F = 'A'" turns into " AND T.F
            ' IN ( 'A'" and ", 'B')" is appended. From the third value on, the closing ")" is
            ' removed first and the new item is appended before a new ")".
            If InStr(1, parSQLConsulta.FieldByName("dsSQL").AsString, "=") > 0 Then
                parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, "=", "IN (")
            Else
                parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, ")", "")
            End If

            parSQLConsulta.FieldByName("dsSQL").AsString += String.Format(", {0}{1}{2})",
                                                                          configuracaoCampo.IdentificadorInicioArgumento,
                                                                          parValorFormatado.ToUpper.Replace("'", "''"),
                                                                          configuracaoCampo.IdentificadorFimArgumento)
        End If

    End Sub

    Public Function ObterDescricao(parParametros As ParametrosCampoFiltroBase) As String Implements ICampoFiltroServico.ObterDescricao

        Dim lTipoDespesaRPPS As TipoDespesaRPPSViewModel
        Dim lResultado As String

        ' When the type is found, the typed code is replaced by the stored code, so the caller
        ' shows that form. When it is not found, a warning box appears and the description is
        ' empty.
        lTipoDespesaRPPS = TipoDespesaRPPSServico.Obter(parParametros.Codigo, glfDataBaseCadastro)

        If lTipoDespesaRPPS Is Nothing Then
            supSMsgBox("Opção não cadastrada.", vbExclamation)

            lResultado = ""
        Else
            parParametros.Codigo = lTipoDespesaRPPS.Codigo
            lResultado = lTipoDespesaRPPS.Descricao
        End If

        Return lResultado

    End Function

    Public Function Consultar(parParametros As ParametrosCampoFiltroBase) As Boolean Implements ICampoFiltroServico.Consultar

        Dim lResultado As Boolean
        Dim lTipoDespesaRPPS As TipoDespesaRPPSViewModel

        ' Copies the type returned by the service into the parameters. The result is True only
        ' when its description is non-empty; when nothing comes back, both fields are cleared.
        lTipoDespesaRPPS = TipoDespesaRPPSServico.Consultar(glfDataBaseCadastro)

        If lTipoDespesaRPPS Is Nothing Then
            parParametros.Codigo = ""
            parParametros.Descricao = ""

            lResultado = False
        Else
            parParametros.Codigo = lTipoDespesaRPPS.Codigo
            parParametros.Descricao = lTipoDespesaRPPS.Descricao

            lResultado = parParametros.Descricao.Length > 0
        End If

        Return lResultado

    End Function

End Class
