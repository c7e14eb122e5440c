' Supplies the due-date filter field: it builds the SQL condition for the chosen dates, checks
' that a typed value is a date, and fills in a date picked through the calendar helper. Each value
' goes through MontarCondicaoSQL. That method keeps one row per field in the shared clsContainer,
' keyed by idCampo, so repeated calls grow a single condition instead of adding new rows.
' ObterDescricao and Consultar signal success with a one-space description rather than real text,
' and the Consultar result only tests that the description is non-empty.
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao


Public Class CampoFiltroDataVencimentoServico
	Implements ICampoFiltroServico

	''' <summary>
	''' Shared, so every instance reads the configuration built by the most recent constructor.
	''' </summary>
	Private Shared configuracaoCampo As ConfiguracaoCampoFiltro
    ''' <summary>
    ''' When True, ObterDescricao accepts any value that IsDate accepts and skips the SUMask check.
    ''' </summary>
    Private glfDataProviderMock As Boolean

    Public ReadOnly Property Campo As ConfiguracaoCampoFiltro Implements ICampoFiltroServico.Campo
        Get
            Return configuracaoCampo
        End Get
    End Property

	''' <summary>
	''' The class holds no disposable member, so the body is empty.
	''' </summary>
	Protected Overridable Sub Dispose(disposing As Boolean)

	End Sub

	Public Sub Dispose() Implements ICampoFiltroServico.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	Private Sub InicializarConfiguracaoCampo()
        configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.DataVencimento, "Data de Vencimento", "dtVencimento",
                                                        "dtVencimento", "Data de Vencimento", "=",
                                                        "'", "'", "DD/MM/YYYY", enuTipoDadoCampo.Inteiro, False, False, "", 0, True)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)
        InicializarConfiguracaoCampo()

        glfDataProviderMock = dataProviderMock
    End Sub

    Public Sub MontarCondicaoSQL(parTipoConsulta As TipoConsultaFiltro, parTabelaPrincipal As String, parValorFormatado As String, parSQLConsulta As clsContainer) Implements ICampoFiltroServico.MontarCondicaoSQL
        ' The value first passes through FugAjustaConsultaSQLComData, so the SQL receives whatever
        ' that helper returns, not the raw input.
        parValorFormatado = FuncoesDatasData.FugAjustaConsultaSQLComData(parValorFormatado)

        If parSQLConsulta.Locate("idCampo", configuracaoCampo.Id) = False Then
            parSQLConsulta.Insert()

            parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id
            parSQLConsulta.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & "." & configuracaoCampo.Nome & " = " & parValorFormatado
        Else
            ' On the second value the '=' is swapped for 'IN (' and the new value is appended with
            ' a closing parenthesis, so ' AND T.c = v1' becomes ' AND T.c IN ( v1, v2)'. On later
            ' values no '=' is left, so the ')' is removed and added back after the new value,
            ' giving ' AND T.c IN ( v1, v2, v3)'.
            If InStr(1, parSQLConsulta.FieldByName("dsSQL").AsString, "=") > 0 Then
                parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, "=", "IN (")
            Else
                parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, ")", "")
            End If

            parSQLConsulta.FieldByName("dsSQL").AsString += ", " & parValorFormatado & ")"
        End If
    End Sub

    Public Function ObterDescricao(parParametros As ParametrosCampoFiltroBase) As String Implements ICampoFiltroServico.ObterDescricao
        Dim vgrData As String = ""

        ' Returns a single space for a valid date and an empty string otherwise. In mock mode the
        ' SUMask/supValidaData check is skipped, and IsDate alone decides.
        If IsDate(parParametros.Codigo) Then
            If glfDataProviderMock = False Then
                Using vlcMaskDt As New SUMask
                    vlcMaskDt.Text = parParametros.Codigo

                    If supValidaData(vlcMaskDt, vgrData) Then
                        Return " "
                    End If
                End Using
            Else
                Return " "
            End If
        End If

        Return ""
    End Function

    Public Function Consultar(parParametros As ParametrosCampoFiltroBase) As Boolean Implements ICampoFiltroServico.Consultar
        Dim vgrData As Date

        ' Both fields are cleared first, so when no date is returned they stay empty and the
        ' result is False.
        parParametros.Codigo = ""
        parParametros.Descricao = ""

        If FuncoesCalendario.FugMostrarCalendario(VariaveisGlobais.glbDtMovimento, vgrData) Then
            ' The code is the date written as dd/MM/yyyy and the description is a single space,
            ' which makes the Length check below return True.
            parParametros.Codigo = vgrData.ToString("dd/MM/yyyy")
            parParametros.Descricao = " "
        End If

        Consultar = parParametros.Descricao.Length > 0
    End Function

End Class
