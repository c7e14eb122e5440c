' Exposes remote command objects for a financial integration, each implementing IComando2.Executa.
' AtualizaInformacoesCM runs one fixed job: it repoints the shared ODBC setting, loads a file from
' the request's PastaDestino folder and applies the update. The four Integracao classes share a
' dispatch pattern. Executa stores the request and reply containers in fields, finds a public
' parameterless Boolean method of the class named by the request's comando field, and invokes it
' by reflection. That method reads _dados and writes its result into _retorno, and any failure
' becomes a one-row reply carrying ErroDescricao plus a False return.
Imports System.Reflection

''' <summary>
''' Registered under this ProgId so COM and VB6-style callers can create the command by that name;
''' unlike the Integracao classes, it ignores the reply container and any comando field.
''' </summary>
<System.Runtime.InteropServices.ProgId("MelroNex.AtualizaInformacoesCM"), VBLibrary.VB6ObjectAttribute("MelroNex.AtualizaInformacoesCM")> _
Public Class AtualizaInformacoesCM
    Inherits SULibrary.CetilInfra.ObjetoRemoto
    Implements SULibrary.CetilInfra.IComando
    Implements SULibrary.CetilInfra.IComando2

    Private ReadOnly Property Versao() As Short Implements SULibrary.CetilInfra.IComando.Versao
        Get
            ' Fixed version number reported through IComando; no branching on it appears in this
            ' class.
            Return 1
        End Get
    End Property

    Private Function Executa(ByVal parDados As Object, ByVal parRetorno As Object) As Boolean Implements SULibrary.CetilInfra.IComando2.Executa
        ' Must run before the updater is created and used. Because glbDataBaseODBC is library-wide
        ' state, it stays pointed at the CP database for everything else in the process
        ' afterwards.
        SULibrary.modSUSQL.glbDataBaseODBC = Torravo.CP.modConstantesGerais.glbDataBaseCPODBC
        Dim obj As New Torravo.CP.clsAtualizaInformacoes()

        ' parDados is read late-bound through its default indexer, so it must expose a
        ' PastaDestino field readable AsString. The first two arguments are passed as Nothing.
        obj.CarregaArquivo(Nothing, Nothing, parDados("PastaDestino").AsString)
        obj.Atualiza(True)

        ' True is returned whenever loading and updating don't throw; there is no Try here, so
        ' exceptions reach the caller instead of becoming an ErroDescricao reply.
        Return True

    End Function

End Class

''' <summary>
''' Dispatches the comando request to ObterLancamentosComSaldo, the only public parameterless
''' Boolean method declared here.
''' </summary>
Class IntegracaoEmLiquidacao
    Inherits SULibrary.CetilInfra.ObjetoRemoto
    Implements SULibrary.CetilInfra.IComando
    Implements SULibrary.CetilInfra.IComando2

    ''' <summary>
    ''' Request and reply for the current call, set by Executa and read by the invoked method. One
    ''' instance serves one call at a time, because a second Executa replaces both fields.
    ''' </summary>
    Private _dados As SULibrary.clsContainer
    Private _retorno As SULibrary.clsContainer


    ''' <summary>
    ''' Turns the reply into a single row holding only the message: existing rows are cleared, the
    ''' ErroDescricao field is added, and one row is inserted and filled.
    ''' </summary>
    Private Sub CriarMensagemRetorno(ByVal parMensagem As String)
        _retorno.DeleteAll()
        _retorno.AddField("ErroDescricao", SULibrary.enuContainerDataType.enuCDT_String)
        _retorno.Insert()
        _retorno.FieldByName("ErroDescricao").AsString = parMensagem
    End Sub

    Public Function Executa(parDados As Object, parRetorno As Object) As Boolean Implements SULibrary.CetilInfra.IComando2.Executa
        _dados = TryCast(parDados, SULibrary.clsContainer)
        _retorno = TryCast(parRetorno, SULibrary.clsContainer)
        _retorno.DeleteAll()

        ' TryCast yields Nothing when an argument is not a clsContainer, so this check catches the
        ' wrong-type case as well as a missing argument.
        If _dados Is Nothing OrElse _retorno Is Nothing Then
            CriarMensagemRetorno(String.Format("Parâmetros com formato inválido. Ambos devem ser do tipo {0}", GetType(SULibrary.clsContainer).Name))
            Return False
        End If

        ' The lookup is case-sensitive, so comando must match the method name exactly.
        ' DeclaredOnly skips members inherited from ObjetoRemoto, and the Public flag hides
        ' private helpers such as ObterParametros.
        Dim metodo As System.Reflection.MethodInfo = Me.GetType().GetMethod(_dados.FieldByName("comando").AsString, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
        ' Executa passes the filter for being public and declared here, but its two parameters
        ' exclude it, so a request cannot dispatch back into itself. Any Function with a
        ' non-Boolean return is excluded as well.
        If metodo IsNot Nothing AndAlso (metodo.GetParameters().Length > 0 OrElse metodo.ReturnType IsNot GetType(Boolean)) Then
            metodo = Nothing
        End If
        If metodo Is Nothing Then
            CriarMensagemRetorno(String.Format("Método '{0}' não encontrado.", _dados.FieldByName("comando").AsString))
            Return False
        End If

        Try
            ' Invoke runs with no arguments. The method reports through _retorno, and its Boolean
            ' becomes the result of Executa.
            Return CType(metodo.Invoke(Me, Nothing), Boolean)
        Catch ex As Exception
            ' Exceptions thrown inside the target reach this point wrapped in
            ' TargetInvocationException, so ex.Message holds the wrapper's text. The methods here
            ' usually catch their own exceptions first.
            CriarMensagemRetorno(String.Format("Exceção na chamada do método '{0}': {1} {2}", metodo.Name, Environment.NewLine, ex.Message))
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Declares the three expected fields with their types, inserts one row and then fills it from
    ''' _dados. Callers therefore read typed values, such as AsShort, no matter how the request
    ''' stored them.
    ''' </summary>
    Private Function ObterParametros() As SULibrary.clsContainer
        Dim param As New SULibrary.clsContainer
        param.AddField("CodigoUnidadeGestora", SULibrary.enuContainerDataType.enuCDT_Short)
        param.AddField("AnoEmissao", SULibrary.enuContainerDataType.enuCDT_Short)
        param.AddField("NumeroEmpenho", SULibrary.enuContainerDataType.enuCDT_String)
        param.Insert()
        param.LoadRecordFromContainer(_dados)
        Return param
    End Function

    Public Function ObterLancamentosComSaldo() As Boolean
        Dim obj As New Torravo.CP.clsEmpenhoEmLiquidacao

        Try
            Dim param As SULibrary.clsContainer = ObterParametros()
            Dim lancamentos As SULibrary.clsContainer = obj.ObterLancamentosComSaldo(param.FieldByName("CodigoUnidadeGestora").AsShort, param.FieldByName("AnoEmissao").AsShort, param.FieldByName("NumeroEmpenho").AsString)

            ' Both rows and fields are dropped so the reply takes the layout of the lancamentos
            ' container rather than keeping any earlier one.
            _retorno.DeleteAll()
            _retorno.DeleteFields()
            _retorno.LoadFromContainer(lancamentos, "", False)

            Return True
        Catch ex As Exception
            CriarMensagemRetorno(ex.Message)
            Return False
        End Try
    End Function

End Class

''' <summary>
''' Same reflection dispatch as IntegracaoEmLiquidacao; ObterInformeRendimentos is the only command
''' it can reach.
''' </summary>
Public Class IntegracaoInformeRendimentos
    Inherits SULibrary.CetilInfra.ObjetoRemoto
    Implements SULibrary.CetilInfra.IComando
    Implements SULibrary.CetilInfra.IComando2

    Private _dados As SULibrary.clsContainer
    Private _retorno As SULibrary.clsContainer


    Private Sub CriarMensagemRetorno(ByVal parMensagem As String)
        _retorno.DeleteAll()
        _retorno.AddField("ErroDescricao", SULibrary.enuContainerDataType.enuCDT_String)
        _retorno.Insert()
        _retorno.FieldByName("ErroDescricao").AsString = parMensagem
    End Sub

    Public Function Executa(parDados As Object, parRetorno As Object) As Boolean Implements SULibrary.CetilInfra.IComando2.Executa
        _dados = TryCast(parDados, SULibrary.clsContainer)
        _retorno = TryCast(parRetorno, SULibrary.clsContainer)
        _retorno.DeleteAll()

        If _dados Is Nothing OrElse _retorno Is Nothing Then
            CriarMensagemRetorno(String.Format("Parâmetros com formato inválido. Ambos devem ser do tipo {0}", GetType(SULibrary.clsContainer).Name))
            Return False
        End If

        Dim metodo As System.Reflection.MethodInfo = Me.GetType().GetMethod(_dados.FieldByName("comando").AsString, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
        If metodo IsNot Nothing AndAlso (metodo.GetParameters().Length > 0 OrElse metodo.ReturnType IsNot GetType(Boolean)) Then
            metodo = Nothing
        End If
        If metodo Is Nothing Then
            CriarMensagemRetorno(String.Format("Método '{0}' não encontrado.", _dados.FieldByName("comando").AsString))
            Return False
        End If

        Try
            Return CType(metodo.Invoke(Me, Nothing), Boolean)
        Catch ex As Exception
            CriarMensagemRetorno(String.Format("Exceção na chamada do método '{0}': {1} {2}", metodo.Name, Environment.NewLine, ex.Message))
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The four fields are declared Short but read back AsInteger by ObterInformeRendimentos.
    ''' </summary>
    Private Function ObterParametros() As SULibrary.clsContainer
        Dim param As New SULibrary.clsContainer
        param.AddField("TipoCredor", SULibrary.enuContainerDataType.enuCDT_Short)
        param.AddField("CodigoCredor", SULibrary.enuContainerDataType.enuCDT_Short)
        param.AddField("GrupoUnidadeGestora", SULibrary.enuContainerDataType.enuCDT_Short)
        param.AddField("OpcaoTotalRendimentos", SULibrary.enuContainerDataType.enuCDT_Short)
        param.Insert()
        param.LoadRecordFromContainer(_dados)
        Return param
    End Function

    Public Function ObterInformeRendimentos() As Boolean
        Dim obj As New Torravo.CP.InformeRendimentosServico

        Try
            Dim param As SULibrary.clsContainer = ObterParametros()
            ' TipoCredor is cast to enumTipoFornecedor, so the number sent must be one of that
            ' enum's values. The report is always built for the sistCP origin.
            If Not obj.MontarDadosRelatorio(CType(param.FieldByName("TipoCredor").AsInteger, GARMETIX.Financeira.Dominio.enumTipoFornecedor), param.FieldByName("CodigoCredor").AsInteger, param.FieldByName("GrupoUnidadeGestora").AsInteger, param.FieldByName("OpcaoTotalRendimentos").AsInteger, GARMETIX.Financeira.Dominio.enumSistemaOrigem.sistCP) Then

                CriarMensagemRetorno("Não foi possível montar os dados do relatório.")
                Return False
            End If

            Dim dados As SULibrary.clsContainer = obj.ObterValores()
            ' An empty result is still a success. With no values, _retorno stays as Executa
            ' cleared it, with no rows, and True is returned.
            If dados.Count > 0 Then
                _retorno.DeleteAll()
                _retorno.DeleteFields()
                ' Both payloads go into one row as nested containers: Dados holds the values, and
                ' Credores holds the creditors from the same report build.
                _retorno.AddField("Dados", SULibrary.enuContainerDataType.enuCDT_Container)
                _retorno.AddField("Credores", SULibrary.enuContainerDataType.enuCDT_Container)
                _retorno.Insert()
                _retorno.FieldByName("Dados").AsObject = dados
                _retorno.FieldByName("Credores").AsObject = obj.ObterCredores()
            End If

            Return True
        Catch ex As Exception
            CriarMensagemRetorno(ex.Message)
            Return False
        End Try
    End Function

End Class

''' <summary>
''' Same reflection dispatch; its one command returns the globally loaded institution parameters and
''' reads nothing from the request.
''' </summary>
Public Class IntegracaoDadosInstituicao
    Inherits SULibrary.CetilInfra.ObjetoRemoto
    Implements SULibrary.CetilInfra.IComando
    Implements SULibrary.CetilInfra.IComando2

    Private _dados As SULibrary.clsContainer
    Private _retorno As SULibrary.clsContainer


    Private Sub CriarMensagemRetorno(ByVal parMensagem As String)
        _retorno.DeleteAll()
        _retorno.AddField("ErroDescricao", SULibrary.enuContainerDataType.enuCDT_String)
        _retorno.Insert()
        _retorno.FieldByName("ErroDescricao").AsString = parMensagem
    End Sub

    Public Function Executa(parDados As Object, parRetorno As Object) As Boolean Implements SULibrary.CetilInfra.IComando2.Executa
        _dados = TryCast(parDados, SULibrary.clsContainer)
        _retorno = TryCast(parRetorno, SULibrary.clsContainer)
        _retorno.DeleteAll()

        If _dados Is Nothing OrElse _retorno Is Nothing Then
            CriarMensagemRetorno(String.Format("Parâmetros com formato inválido. Ambos devem ser do tipo {0}", GetType(SULibrary.clsContainer).Name))
            Return False
        End If

        Dim metodo As System.Reflection.MethodInfo = Me.GetType().GetMethod(_dados.FieldByName("comando").AsString, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
        If metodo IsNot Nothing AndAlso (metodo.GetParameters().Length > 0 OrElse metodo.ReturnType IsNot GetType(Boolean)) Then
            metodo = Nothing
        End If
        If metodo Is Nothing Then
            CriarMensagemRetorno(String.Format("Método '{0}' não encontrado.", _dados.FieldByName("comando").AsString))
            Return False
        End If

        Try
            Return CType(metodo.Invoke(Me, Nothing), Boolean)
        Catch ex As Exception
            CriarMensagemRetorno(String.Format("Exceção na chamada do método '{0}': {1} {2}", metodo.Name, Environment.NewLine, ex.Message))
            Return False
        End Try
    End Function

    Public Function ObterDadosInstituicao() As Boolean
        Try

            ' The reply is built from modConstantesGerais.glbParametroDTO as it stands when the
            ' call runs; Executa has already cleared the reply rows.
            _retorno.LoadFromContainer(Torravo.CP.ParametrosServicoMapper.MapToParametrosContainerRetorno(Torravo.CP.modConstantesGerais.glbParametroDTO), "", False)


            Return True
        Catch ex As Exception
            CriarMensagemRetorno(ex.Message)
            Return False
        End Try
    End Function

End Class

''' <summary>
''' Same reflection dispatch, with two commands: one unit by code, or all active units.
''' </summary>
Public Class IntegracaoUnidadeGestora
    Inherits SULibrary.CetilInfra.ObjetoRemoto
    Implements SULibrary.CetilInfra.IComando
    Implements SULibrary.CetilInfra.IComando2

    Private _dados As SULibrary.clsContainer
    Private _retorno As SULibrary.clsContainer


    Private Sub CriarMensagemRetorno(ByVal parMensagem As String)
        _retorno.DeleteAll()
        _retorno.AddField("ErroDescricao", SULibrary.enuContainerDataType.enuCDT_String)
        _retorno.Insert()
        _retorno.FieldByName("ErroDescricao").AsString = parMensagem
    End Sub

    Public Function Executa(parDados As Object, parRetorno As Object) As Boolean Implements SULibrary.CetilInfra.IComando2.Executa
        _dados = TryCast(parDados, SULibrary.clsContainer)
        _retorno = TryCast(parRetorno, SULibrary.clsContainer)
        _retorno.DeleteAll()

        If _dados Is Nothing OrElse _retorno Is Nothing Then
            CriarMensagemRetorno(String.Format("Parâmetros com formato inválido. Ambos devem ser do tipo {0}", GetType(SULibrary.clsContainer).Name))
            Return False
        End If

        Dim metodo As System.Reflection.MethodInfo = Me.GetType().GetMethod(_dados.FieldByName("comando").AsString, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
        If metodo IsNot Nothing AndAlso (metodo.GetParameters().Length > 0 OrElse metodo.ReturnType IsNot GetType(Boolean)) Then
            metodo = Nothing
        End If
        If metodo Is Nothing Then
            CriarMensagemRetorno(String.Format("Método '{0}' não encontrado.", _dados.FieldByName("comando").AsString))
            Return False
        End If

        Try
            Return CType(metodo.Invoke(Me, Nothing), Boolean)
        Catch ex As Exception
            CriarMensagemRetorno(String.Format("Exceção na chamada do método '{0}': {1} {2}", metodo.Name, Environment.NewLine, ex.Message))
            Return False
        End Try
    End Function

    Public Function ObterUnidadeGestora() As Boolean
        Dim ugestora As GARMETIX.Financeira.Aplicacao.UnidadeGestoraViewModel
        Dim servico As GARMETIX.Financeira.Aplicacao.IUnidadeGestoraServico =
            New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico(False)

        Try
            ' The request is mapped to a view model only to pull out CdUnidadeGestora. The
            ' variable is then replaced by the record the service returns.
            ugestora = GARMETIX.Financeira.Aplicacao.UnidadeGestoraServicoMapper.MapToUnidadeGestoraViewModel(_dados)
            Dim codigoUnidadeGestora As Integer = ugestora.CdUnidadeGestora

            ' Queried against the movement database held in glbDatabaseMvtoODBC, not the CP one.
            ugestora = servico.Obter(codigoUnidadeGestora, Torravo.CP.modConstantesGerais.glbDatabaseMvtoODBC, False, False)

            If ugestora Is Nothing Then
                ' For example, a request for code 12 that finds nothing replies "Não foi
                ' localizado o cadastro da UG: 12." and returns False.
                CriarMensagemRetorno(String.Format("Não foi localizado o cadastro da UG: {0}.", codigoUnidadeGestora))
                Return False
            End If

            _retorno.LoadFromContainer(GARMETIX.Financeira.Aplicacao.UnidadeGestoraServicoMapper.MapToUnidadeGestoraContainerRetorno(ugestora), "", False)

            Return True
        Catch ex As Exception
            CriarMensagemRetorno(ex.Message)
            Return False
        End Try
    End Function

    Public Function ObterTodasUnidadesGestoras() As Boolean
        Dim servico As GARMETIX.Financeira.Aplicacao.IUnidadeGestoraServico =
            New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico(False)

        Try
            Dim ugestoras As System.Collections.Generic.ICollection(Of GARMETIX.Financeira.Aplicacao.UnidadeGestoraViewModel) = servico.ObterTodasAtivas(Torravo.CP.modConstantesGerais.glbDatabaseMvtoODBC)

            ' Nothing and an empty collection are both treated as a failure, unlike the
            ' empty-success case in ObterInformeRendimentos.
            If ugestoras Is Nothing OrElse ugestoras.Count = 0 Then
                CriarMensagemRetorno("Não foi localizado o cadastro das UGs.")
                Return False
            End If

            _retorno.DeleteAll()

            For Each obj As GARMETIX.Financeira.Aplicacao.UnidadeGestoraViewModel In ugestoras
                ' Each active unit is mapped and loaded in turn into the same reply. The last
                ' argument is True here, while the single-result loads pass False.
                _retorno.LoadFromContainer(GARMETIX.Financeira.Aplicacao.UnidadeGestoraServicoMapper.MapToUnidadeGestoraContainerRetorno(obj), "", True)
            Next

            Return True
        Catch ex As Exception
            CriarMensagemRetorno(ex.Message)
            Return False
        End Try
    End Function

End Class
