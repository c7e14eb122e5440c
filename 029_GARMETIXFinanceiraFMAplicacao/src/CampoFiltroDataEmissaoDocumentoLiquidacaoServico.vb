Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary
Imports SUControls

''' <summary>
''' Classe para gerenciar o filtro de Data de Emissão do Documento de Liquidação.
''' </summary>
Public Class CampoFiltroDataEmissaoDocumentoLiquidacaoServico
    Implements IDisposable
    Implements GARMETIX.Financeira.Aplicacao.ICampoFiltroServico

    ''' <summary>
    ''' Shared, so every instance returns the configuration built by the most recent constructor.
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

        configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.DataEmissaoDocumentoLiquidacao, "Emissão do Documento de Liquidação", "dtEmissaoDocto", "dtEmissaoDocto", "Emissão do Documento de Liquidação", "=", "'", "'", "DD/MM/YYYY", enuTipoDadoCampo.String, False, False, "", 0, True)

    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)

        InicializarConfiguracaoCampo()

        glfDataProviderMock = dataProviderMock

    End Sub

    ''' <summary>
    ''' Montar da condição SQL para a pesquisa do Filtro de Data de Emissão do Documento de Liquidação
    ''' </summary>
    ''' <param name="parTabelaPrincipal">Nome da tabela principal</param>
    ''' <param name="parValorFormatado">Valor formatado do filtro a ser filtrado.</param>
    ''' <param name="parSQLConsulta">Container com o SQL contendo condições preenchidas.</param>
    Public Sub MontarCondicaoSQL(parTipoConsulta As TipoConsultaFiltro, parTabelaPrincipal As String, parValorFormatado As String, parSQLConsulta As SULibrary.clsContainer) Implements GARMETIX.Financeira.Aplicacao.ICampoFiltroServico.MontarCondicaoSQL

        parValorFormatado = FormatacaoStrings.fugAjustaConsultaSQLComData(parValorFormatado)

        ' The first date stores " AND T.dtEmissaoDocto = v1". A second turns "=" into "IN (" and
        ' appends ", v2)".
        If Not parSQLConsulta.Locate("idCampo", configuracaoCampo.Id)

            parSQLConsulta.Insert

            parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id

            parSQLConsulta.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & "." & configuracaoCampo.Nome & " = " & parValorFormatado

        Else

            ' From the third date on, no "=" remains, so the closing ")" is stripped before ",
            ' vN)" is appended. Replace hits every "=" and ")", so the values must contain
            ' neither.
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
    ''' <param name="parParametros">Parametros de seleção da data. Data da emissão do documento de liquidação, código e nome do campo.</param>
    ''' <returns>Um espaço caso a data seja válida; vazio caso contrário.</returns>
    Public Function ObterDescricao(parParametros As ParametrosCampoFiltroBase) As String Implements ICampoFiltroServico.ObterDescricao

        Dim vgAuxiliar As String = ""

        If IsDate(parParametros.Codigo) Then

            ' In mock mode the SUMask check is skipped, leaving IsDate as the only test.
            If Not glfDataProviderMock Then

                Using vgMascara As New SUControls.SUMask

                    vgMascara.Text = parParametros.Codigo

                    If Not supValidaData(vgMascara, vgAuxiliar) Then

                        Return ""

                    End If

                End Using

            End If

            ' A single space is non-empty, so callers read the date as valid while no description
            ' text is shown.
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

        ' Both are cleared first, so cancelling the calendar leaves them empty and returns False.
        parParametros.Codigo = ""

        parParametros.Descricao = ""

        Dim vgData As Date

        ' The calendar opens on glbDtMovimento, and the chosen date is stored as dd/MM/yyyy to
        ' match the field's mask.
        If FuncoesCalendario.FugMostrarCalendario(VariaveisGlobais.glbDtMovimento, vgData) Then

            parParametros.Codigo = vgData.ToString("dd/MM/yyyy")

            parParametros.Descricao = " "

        End If

        Return parParametros.Descricao.Length > 0

    End Function

End Class
