' Defines the exercise-regularisation filter field. It is an integer column,
' EXERCICIO_REGULARIZACAO, whose value is checked as a year and turned into a SQL condition. The
' constructor builds the Shared field configuration, and MontarCondicaoSQL reads the id, column
' name and argument delimiters from it. In mock mode the constructor also fills ParametrosSistema
' with fixed test values. ObterDescricao checks a typed year against ParametrosSistema.Exercicio,
' and Consultar offers no lookup.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

Public Class CampoFiltroExercicioRegularizacao
    Implements ICampoFiltroServico

    ''' <summary>
    ''' This field is Shared, so each constructor call replaces the configuration that all instances
    ''' see.
    ''' </summary>
    Private Shared configuracaoCampo As ConfiguracaoCampoFiltro

    Public ReadOnly Property Campo As ConfiguracaoCampoFiltro Implements ICampoFiltroServico.Campo
        Get
            Return configuracaoCampo
        End Get
    End Property

    ' Dispose
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Private Sub InicializarConfiguracaoCampo()
        configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.ExercicioRegularizacao,
                                                         "Exercicio Regularização Repasse",
                                                         "EXERCICIO_REGULARIZACAO",
                                                         "EXERCICIO_REGULARIZACAO",
                                                         "Exercicio Regularização Repasse",
                                                         "=", "", "", "0000", enuTipoDadoCampo.Inteiro, False, False,
                                                         "", 1, False)
    End Sub

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        InicializarConfiguracaoCampo()
        If dataProviderMock Then
            ParametrosSistema.PreenchePropriedades("XX", True, "E_PPA", "E20_", 2020, 0,
                                 52000000, "5200000", "UsuarioTeste", enuTipoBaseDados.SQLServer, True, False, 0,
                                 enuidAplicacao.Nenhuma, "", "", "", "", ControleOCP.Sim, TipoInstituicaoEnum.Prefeitura)
        End If
    End Sub

    Public Sub MontarCondicaoSQL(ByVal parTipoConsulta As TipoConsultaFiltro, ByVal parTabelaPrincipal As String,
                                 ByVal parValorFormatado As String, ByVal parSQLConsulta As clsContainer) _
        Implements ICampoFiltroServico.MontarCondicaoSQL

        ' No condition is produced when the main table is RECEITA, in any letter case.
        If Not parTabelaPrincipal.ToUpper.Equals("RECEITA") Then
            ' Each field id has one row, which builds up this field's condition. The first value
            ' gives ' AND T.EXERCICIO_REGULARIZACAO = 2019' plus any delimiters. Val keeps only
            ' the leading number, so 'abc' becomes 0. The invariant culture keeps the number free
            ' of locale separators.
            If parSQLConsulta.Locate("idCampo", configuracaoCampo.Id) = False Then
                parSQLConsulta.Insert()
                parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id
                parSQLConsulta.FieldByName("dsSQL").AsString _
                    = String.Format(" AND {0}.{1} = {2}{3}{4}", parTabelaPrincipal, configuracaoCampo.Nome,
                                configuracaoCampo.IdentificadorInicioArgumento, Val(parValorFormatado).ToString(System.Globalization.CultureInfo.InvariantCulture),
                                configuracaoCampo.IdentificadorFimArgumento)
            Else
                ' A second value turns the equality into a list by rewriting '= 2019' as 'IN (
                ' 2019'. From the third value on, no '=' is left, so the closing parenthesis is
                ' stripped before the next value is added.
                If InStr(1, parSQLConsulta.FieldByName("dsSQL").AsString, "=") > 0 Then
                    parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, "=", "IN (")
                Else
                    parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, ")", "")
                End If

                ' Appending ', 2020)' gives ' AND T.EXERCICIO_REGULARIZACAO IN ( 2019, 2020)'.
                parSQLConsulta.FieldByName("dsSQL").AsString &=
                String.Format(", {0}{1}{2})", configuracaoCampo.IdentificadorInicioArgumento, Val(parValorFormatado).ToString(System.Globalization.CultureInfo.InvariantCulture), configuracaoCampo.IdentificadorFimArgumento)

            End If
        End If
    End Sub

    Public Function ObterDescricao(ByVal parParametros As ParametrosCampoFiltroBase) As String _
        Implements ICampoFiltroServico.ObterDescricao

        ' Only years from 1990 up to the current exercise, inclusive, are accepted. With Exercicio
        ' 2020, '2021' and '1989' are both rejected. Non-numeric input reads as 0 and fails the
        ' lower bound.
        If Val(parParametros.Codigo) > ParametrosSistema.Exercicio Then
            supSMsgBox("O valor informado não pode ser maior que o exercício contábil.", MB_EXCLAMATION + MB_OK)
            Return ""
        End If

        If Val(parParametros.Codigo) < 1990 Then
            supSMsgBox("O valor informado não pode ser inferior a 1990.", MB_EXCLAMATION + MB_OK)
            Return ""
        End If

        ' A valid year returns a single space, which is non-empty, while a rejected one returns an
        ' empty string.
        Return " "
    End Function

    Public Function Consultar(ByVal parParametros As ParametrosCampoFiltroBase) As Boolean Implements ICampoFiltroServico.Consultar
        Return False
    End Function
End Class
