' Filters by chronological order code, limited to the management units given in the filter
' parameters. MontarCondicaoSQL reduces each value to a plain integer and grows one equality into
' an IN list as more values arrive, keeping it in the container row for this field. ObterDescricao
' and Consultar expect parameters of type ParametrosCampoFiltroOrdemCronologica and query the
' service against the PPA database. The configuration, databases and service are Shared, so each
' constructor call replaces them for every instance.
Imports System.Globalization
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Public Class CampoFiltroOrdemCronologicaServico
    Implements ICampoFiltroServico

    Private Shared configuracaoCampo As ConfiguracaoCampoFiltro
    Private Shared dataBasePPA As DAODatabase
    Private Shared dataBaseMovto As DAODatabase
    Private Shared ordemCronologicaServico As IOrdemCronologicaServico

    Public ReadOnly Property Campo As GARMETIX.Financeira.Dominio.ConfiguracaoCampoFiltro Implements GARMETIX.Financeira.Aplicacao.ICampoFiltroServico.Campo
        Get
            Return configuracaoCampo
        End Get
    End Property

    ''' <summary>
    ''' Disposes the Shared service, which affects every instance until a new instance is
    ''' constructed.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        ordemCronologicaServico.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub MontarCondicaoSQL(parTipoConsulta As TipoConsultaFiltro, parTabelaPrincipal As String, parValorFormatado As String, parSQLConsulta As clsContainer) Implements ICampoFiltroServico.MontarCondicaoSQL

        ' Parsing and printing the value again strips leading zeros, so "007" becomes "7".
        ' Non-numeric text throws FormatException and values beyond the range of Long throw
        ' OverflowException, so only an integer literal reaches the SQL.
        parValorFormatado = Long.Parse(parValorFormatado, NumberStyles.Integer, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)

        ' Example with table T and field F: the first value gives " AND T.F = 7". For a second
        ' value "9", the = is replaced by "In (" to give " AND T.F In ( 7", and ", 9)" is
        ' appended. A third value "11" finds no = left, so ")" is stripped and ", 11)" appended,
        ' giving " AND T.F In ( 7, 9, 11)".
        If Not parSQLConsulta.Locate("idCampo", configuracaoCampo.Id) Then

            parSQLConsulta.Insert()
            parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id

            parSQLConsulta.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & "." & configuracaoCampo.Nome & " = " & parValorFormatado
        Else
            If InStr(1, parSQLConsulta.FieldByName("dsSQL").AsString, "=") > 0 Then
                parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, "=", "In (")
            Else
                parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, ")", "")
            End If

            parSQLConsulta.FieldByName("dsSQL").AsString += ", " & parValorFormatado & ")"
        End If

    End Sub

    Public Function ObterDescricao(parParametros As GARMETIX.Financeira.Aplicacao.ParametrosCampoFiltroBase) As String Implements ICampoFiltroServico.ObterDescricao
        Dim lResultado As String

        ' The cast throws InvalidCastException for any other parameter type. Its list of unit
        ' codes restricts the lookup to published orders of those units.
        Dim lParamMPS As ParametrosCampoFiltroOrdemCronologica = CType(parParametros, ParametrosCampoFiltroOrdemCronologica)
        Dim lOrdemCronologica = ordemCronologicaServico.ObterPublicadaPorCodigo(lParamMPS.ListaCodigoUnidadeGestora, parParametros.Codigo, dataBasePPA)

        If lOrdemCronologica Is Nothing Then
            supSMsgBox("Ordem Cronológica não cadastrada.", vbExclamation)
            lResultado = ""
        Else

            lResultado = lOrdemCronologica.Descricao

        End If

        Return lResultado
    End Function

    Public Function Consultar(parParametros As GARMETIX.Financeira.Aplicacao.ParametrosCampoFiltroBase) As Boolean Implements ICampoFiltroServico.Consultar
        Dim lResultado As Boolean
        Dim lParamMPS As ParametrosCampoFiltroOrdemCronologica = CType(parParametros, ParametrosCampoFiltroOrdemCronologica)

        ' Copies the returned order into the parameters, converting its code to text. The result
        ' is True only for a non-empty description; both fields are cleared when nothing comes
        ' back.
        Dim lOrdemCronologica As OrdemCronologicaViewModel = ordemCronologicaServico.Consultar(lParamMPS.ListaCodigoUnidadeGestora, dataBasePPA)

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

        configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.OrdemCronologica,
                                                        "OrdemCronologica",
                                                        "CodigoOrdemCronologica",
                                                        "CodigoOrdemCronologica",
                                                        "Ordem Cronológica",
                                                        "=", "", "", "#####0", enuTipoDadoCampo.Numerico, False, False, "", 0, True)

    End Sub

    Public Sub New(parDataBasePPA As DAODatabase, parDataBaseMovto As DAODatabase, Optional dataProviderMock As Boolean = False)
        Call InicializarConfiguracaoCampo()
        dataBasePPA = parDataBasePPA
        dataBaseMovto = parDataBaseMovto
        ordemCronologicaServico = New OrdemCronologicaServico(dataProviderMock)
    End Sub

End Class
