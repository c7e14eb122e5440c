' Supplies the resource-source filter field (cdFonteRecurso): codes are described and picked
' through fonteRecursoServico and written into a condition on the main table. MontarCondicaoSQL
' keeps one container row per field id and turns the first equality into an IN list as more codes
' arrive. Every value is wrapped in the configuration's start and end identifiers, which are empty
' strings in this configuration, so codes go in unquoted. Database, service and configuration are
' Shared and set by the most recent constructor.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao


Public Class CampoFiltroFonteRecursoServico
	Implements ICampoFiltroServico

    ''' <summary>
    ''' Shared, so all instances read the same configuration.
    ''' </summary>
    Private Shared configuracaoCampo As ConfiguracaoCampoFiltro
	Private Shared glfDataBaseCadastro As DAODatabase

	Private Shared fonteRecursoServico As IFonteRecursoServico

	Public ReadOnly Property Campo As ConfiguracaoCampoFiltro Implements ICampoFiltroServico.Campo
		Get
			Return configuracaoCampo
		End Get
	End Property

	Protected Overridable Sub Dispose(disposing As Boolean)
		fonteRecursoServico.Dispose()
	End Sub

	Public Sub Dispose() Implements ICampoFiltroServico.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	Public Sub MontarCondicaoSQL(parTipoConsulta As TipoConsultaFiltro, parTabelaPrincipal As String, parValorFormatado As String, parSQLConsulta As clsContainer) Implements ICampoFiltroServico.MontarCondicaoSQL
        ' Locate positions the container on this field's row if one exists. Otherwise a new row is
        ' inserted and the first equality is written.
        If parSQLConsulta.Locate("idCampo", configuracaoCampo.Id) = False Then
            parSQLConsulta.Insert()

            parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id
            parSQLConsulta.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & "." & configuracaoCampo.Nome & " = " & configuracaoCampo.IdentificadorInicioArgumento & parValorFormatado & configuracaoCampo.IdentificadorFimArgumento
        Else
            Dim vgrTexto As String

            ' An '=' still in the text means the fragment holds a single value and is rewritten
            ' into an IN list. Once it is an IN list, the ')' is stripped so the new value can be
            ' appended before a new closing parenthesis.
            If InStr(1, parSQLConsulta.FieldByName("dsSQL").AsString, "=") > 0 Then
                vgrTexto = "IN (" & configuracaoCampo.IdentificadorInicioArgumento & parValorFormatado & configuracaoCampo.IdentificadorFimArgumento & ", "

                parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, "=", vgrTexto)
            Else
                parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, ")", "")
            End If

            parSQLConsulta.FieldByName("dsSQL").AsString += ", " & configuracaoCampo.IdentificadorInicioArgumento & parValorFormatado & configuracaoCampo.IdentificadorFimArgumento & ")"
        End If
    End Sub

    Public Function ObterDescricao(parParametros As ParametrosCampoFiltroBase) As String Implements ICampoFiltroServico.ObterDescricao
        ' The code is looked up as typed. A miss shows a warning and returns an empty description.
        Dim vgrViewModel = fonteRecursoServico.Obter(parParametros.Codigo, glfDataBaseCadastro)

        If vgrViewModel Is Nothing Then
            supSMsgBox("Fonte de recurso não cadastrada.", 48)

            ObterDescricao = ""
        Else
            ObterDescricao = vgrViewModel.Descricao
        End If
    End Function

    Public Function Consultar(parParametros As ParametrosCampoFiltroBase) As Boolean Implements ICampoFiltroServico.Consultar
		' Returns True only when the service yields an item with a non-empty description; Nothing
		' clears both parameter fields.
		Dim vgrViewModel = fonteRecursoServico.Consultar(glfDataBaseCadastro)

		If vgrViewModel Is Nothing Then
			parParametros.Codigo = ""
			parParametros.Descricao = ""
			Return False
		End If

		parParametros.Codigo = vgrViewModel.Codigo.ToString
		parParametros.Descricao = vgrViewModel.Descricao

		Return parParametros.Descricao.Length > 0
    End Function

	Private Sub InicializarConfiguracaoCampo()
		configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.FonteRecurso, "F.R.", "cdFonteRecurso",
														"cdFonteRecurso", "Fonte de Recursos", "=",
														"", "", ParametrosSistema.MascaraFonteRecurso, enuTipoDadoCampo.Inteiro, False, False, "", 10, True)
    End Sub

	Public Sub New(parDataBaseCPC As DAODatabase, Optional dataProviderMock As Boolean = False)
		InicializarConfiguracaoCampo()

		' The database passed in replaces the Shared one that every instance's lookups use.
		glfDataBaseCadastro = parDataBaseCPC

		fonteRecursoServico = New FonteRecursoServico(dataProviderMock)
    End Sub
End Class
