Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary
Imports SUControls

''' <summary>
''' Classe para gerenciar o filtro de DataLiquidacao.
''' </summary>
Public Class CampoFiltroDataLiquidacaoServico
    Implements IDisposable
    Implements GARMETIX.Financeira.Aplicacao.ICampoFiltroServico

    ''' <summary>
    ''' Shared, so the configuration built by the last constructor is the one every instance
    ''' returns.
    ''' </summary>
    Private Shared configuracaoCampo As ConfiguracaoCampoFiltro

    Private glfDataProviderMock As Boolean

    Public ReadOnly Property Campo() As ConfiguracaoCampoFiltro Implements ICampoFiltroServico.Campo
        Get

            Return configuracaoCampo

        End Get
    End Property

    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Private Sub InicializarConfiguracaoCampo()

        configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.DataLiquidacao, "Data de Liquidação", "dtLiquidacao", "dtLiquidacao", "Data de Liquidação", "=", "'", "'", "DD/MM/YYYY", enuTipoDadoCampo.String, False, False, "", 0, True)

    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)

        InicializarConfiguracaoCampo()

        glfDataProviderMock = dataProviderMock

    End Sub

    ''' <summary>
    ''' Montar da condição SQL para a pesquisa do Filtro de Data de Liquidação
    ''' </summary>
    ''' <param name="parTabelaPrincipal">Nome da tabela principal</param>
    ''' <param name="parValorFormatado">Valor formatado do filtro a ser filtrado.</param>
    ''' <param name="parSQLConsulta">Container com o SQL contendo condições preenchidas.</param>
    Public Sub MontarCondicaoSQL(parTipoConsulta As TipoConsultaFiltro, parTabelaPrincipal As String, parValorFormatado As String, parSQLConsulta As SULibrary.clsContainer) Implements GARMETIX.Financeira.Aplicacao.ICampoFiltroServico.MontarCondicaoSQL

        parValorFormatado = FormatacaoStrings.fugAjustaConsultaSQLComData(parValorFormatado)

        ' One date gives " AND T.dtLiquidacao = v1". A second rewrites "=" to "IN (" and appends
        ' ", v2)".
        If Not parSQLConsulta.Locate("idCampo", configuracaoCampo.Id)

            parSQLConsulta.Insert

            parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id

            parSQLConsulta.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & "." & configuracaoCampo.Nome & " = " & parValorFormatado

        Else

            ' Once no "=" remains, the trailing ")" is removed before the next ", vN)" is added.
            ' Every "=" and ")" is replaced, so values must contain neither.
            If InStr(1, parSQLConsulta.FieldByName("dsSQL").AsString, "=") > 0 Then
                parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, "=", "IN (")
            Else
                parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, ")", "")
            End If

            parSQLConsulta.FieldByName("dsSQL").AsString &= ", " & parValorFormatado & ")"

        End If

    End Sub

    ''' <summary>
    ''' Valida a data informada no parâmetro Codigo do objeto ParametrosCampoFiltroBase.
    ''' </summary>
    ''' <param name="parParametros">Parametros de seleção da data. Data da liquidação, código e nome do campo.</param>
    ''' <returns>Um espaço caso a data seja válida; vazio caso contrário.</returns>
    Public Function ObterDescricao(parParametros As ParametrosCampoFiltroBase) As String Implements ICampoFiltroServico.ObterDescricao

        Dim vgAuxiliar As String = ""

        If IsDate(parParametros.Codigo) Then

            ' Mock mode skips the SUMask validation and relies on IsDate alone.
            If Not glfDataProviderMock Then

                Using vgMascara As New SUControls.SUMask

                    vgMascara.Text = parParametros.Codigo

                    If Not supValidaData(vgMascara, vgAuxiliar) Then

                        Return ""

                    End If

                End Using

            End If

            ' A one-space result marks the date as valid without showing a description.
            Return " "

        End If

        Return ""

    End Function

    ''' <summary>
    ''' Exibe o selecionador de Datas.
    ''' </summary>
    ''' <param name="parParametros">Parametros de seleção da data. Descrição, código e nome do campo.</param>
    ''' <returns>False caso o usuário tenha desistido da pesquisa. True caso tenha escolhido uma data.</returns>
    ''' <remarks>Retorno no arquivo de parâmetros</remarks>
    Public Function Consultar(parParametros As ParametrosCampoFiltroBase) As Boolean Implements ICampoFiltroServico.Consultar

        ' Clearing first means a cancelled calendar leaves Codigo and Descricao empty and the
        ' method returns False.
        parParametros.Codigo = ""

        parParametros.Descricao = ""

        Dim vgData As Date

        If FuncoesCalendario.FugMostrarCalendario(VariaveisGlobais.glbDtMovimento, vgData) Then

            ' The date is stored as dd/MM/yyyy to match the field's mask; the calendar starts at
            ' glbDtMovimento.
            parParametros.Codigo = vgData.ToString("dd/MM/yyyy")

            parParametros.Descricao = " "

        End If

        Return parParametros.Descricao.Length > 0

    End Function

End Class
