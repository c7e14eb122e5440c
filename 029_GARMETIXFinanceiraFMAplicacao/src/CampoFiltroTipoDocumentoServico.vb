' Filters by document type id. MontarCondicaoSQL accepts only integer text, normalizes it, and
' grows this field's condition from an equality into an IN list inside its container row.
' ObterDescricao and Consultar look up a type through the document type service against the
' database given at construction. The configuration, database and service are Shared, so each new
' instance replaces them for all instances, and disposing any instance disposes the shared
' service.
Imports System.Globalization
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Public Class CampoFiltroTipoDocumentoServico
    Implements ICampoFiltroServico

    Private Shared configuracaoCampo As ConfiguracaoCampoFiltro
    Private Shared glfDataBaseCadastro As DAODatabase
    Private Shared tipoDocumentoServico As ITipoDocumentoServico

    Public ReadOnly Property Campo As GARMETIX.Financeira.Dominio.ConfiguracaoCampoFiltro Implements GARMETIX.Financeira.Aplicacao.ICampoFiltroServico.Campo
        Get
            Return configuracaoCampo
        End Get
    End Property

    Protected Overridable Sub Dispose(disposing As Boolean)
        tipoDocumentoServico.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


    Public Sub MontarCondicaoSQL(parTipoConsulta As TipoConsultaFiltro, parTabelaPrincipal As String, parValorFormatado As String, parSQLConsulta As clsContainer) Implements ICampoFiltroServico.MontarCondicaoSQL

        ' Parsing and printing again strips leading zeros, so "0012" becomes "12". Non-numeric
        ' text throws FormatException and values beyond the range of Long throw OverflowException,
        ' so nothing but an integer literal is concatenated into the SQL.
        parValorFormatado = Long.Parse(parValorFormatado, NumberStyles.Integer, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)

        If Not parSQLConsulta.Locate("idCampo", configuracaoCampo.Id) Then

            parSQLConsulta.Insert()
            parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id

            ' The value is wrapped in the configuration's start and end argument delimiters,
            ' giving for example " AND T.F = 12" when those delimiters are empty.
            parSQLConsulta.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & "." & configuracaoCampo.Nome & " = " & configuracaoCampo.IdentificadorInicioArgumento & parValorFormatado & configuracaoCampo.IdentificadorFimArgumento
        Else
            ' For the second value, the = becomes "IN (", giving " AND T.F IN ( 12" plus ", 15)".
            ' From the third value on, no = remains, so the closing ")" is removed before ", 20)"
            ' is appended.
            If InStr(1, parSQLConsulta.FieldByName("dsSQL").AsString, "=") > 0 Then
                parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, "=", "IN (")
            Else
                parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, ")", "")
            End If

            parSQLConsulta.FieldByName("dsSQL").AsString += ", " & configuracaoCampo.IdentificadorInicioArgumento & parValorFormatado & configuracaoCampo.IdentificadorFimArgumento & ")"
        End If

    End Sub

    Public Function ObterDescricao(parParametros As GARMETIX.Financeira.Aplicacao.ParametrosCampoFiltroBase) As String Implements ICampoFiltroServico.ObterDescricao
        Dim lOrdemCronologica As TipoDocumentoViewModel

        Dim lResultado As String

        ' The typed code is left as entered; only the description is returned, or an empty one
        ' after a warning box when the type is not registered.
        lOrdemCronologica = tipoDocumentoServico.Obter(parParametros.Codigo, glfDataBaseCadastro)

        If lOrdemCronologica Is Nothing Then
            supSMsgBox("Tipo não cadastrado.", vbExclamation)
            lResultado = ""
        Else
            lResultado = lOrdemCronologica.Descricao
        End If

        Return lResultado
    End Function

    Public Function Consultar(parParametros As GARMETIX.Financeira.Aplicacao.ParametrosCampoFiltroBase) As Boolean Implements ICampoFiltroServico.Consultar
        Dim lOrdemCronologica As TipoDocumentoViewModel

        Dim lResultado As Boolean

        ' Fills code and description from the returned type, with the code converted to text. The
        ' result is True only for a non-empty description; both fields are cleared when nothing
        ' comes back.
        lOrdemCronologica = tipoDocumentoServico.Consultar(glfDataBaseCadastro)

        If lOrdemCronologica Is Nothing Then

            parParametros.Codigo = ""
            parParametros.Descricao = ""
            lResultado = False

        Else

            parParametros.Codigo = lOrdemCronologica.Codigo.ToString
            parParametros.Descricao = lOrdemCronologica.Descricao

            lResultado = parParametros.Descricao.Length > 0

        End If

        Return lResultado
    End Function

    Private Sub InicializarConfiguracaoCampo()

        configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.TipoDocumento,
                                                             "Tipo de Documento",
                                                             "idTipoDocumento",
                                                             "idTipoDocumento",
                                                             "Tipo de Documento",
                                                             "=", "", "", "#", enuTipoDadoCampo.Numerico, False, False, "", 10, True)

    End Sub

    Public Sub New(parDataBaseMovto As DAODatabase, Optional dataProviderMock As Boolean = False)
        Call InicializarConfiguracaoCampo()
        glfDataBaseCadastro = parDataBaseMovto
        tipoDocumentoServico = New TipoDocumentoServico(dataProviderMock)
    End Sub
End Class
