' Talks to the TextoLegal service through clsIntegrador. Each method registers TextoLegalServico,
' connects using the system INI file, executes one named contract and disconnects.
' ConsultaTipoFundamentoLegal runs a lookup and copies its pick into the global glbItemSelect.
' ObtemNomeTipoFundamentoLegal fetches the type list into a container and finds a name by code.
' AbreFormularioFundamentoLegal sends initial field values and hands the reply contract back to
' the caller.
Imports SULibrary
Imports Torravo.TL
Imports SULibrary.CetilInfra
Imports VBLibrary.VB6Methods

Friend Class clsFundamentoLegalIntegracao
 
    Public Sub ConsultaTipoFundamentoLegal()

        Const proides As String = "clsFundamentoLegalIntegracao.ConsultaTipoFundamentoLegal"

        Dim glfComunicador As Object
        Dim glfContrato As ContratoXml
        Dim glfIntegrador As clsIntegrador

        glfComunicador = CreateObject6("CetilComServer.Servidor", "")
        glfIntegrador = New SULibrary.clsIntegrador
        glfContrato = New ContratoXml
        glfIntegrador.Registra(Of TextoLegalServico)()

        ' Only after a successful connect does the reply replace the request XML and glbItemSelect
        ' change; otherwise the global keeps its old value. There is no Try here, so errors reach
        ' the caller.
        If glfIntegrador.Conecta("TextoLegal", glbSistema.ArquivoINI, False) Then

            glfContrato.Novo("TextoLegal", "ConsultaTipoFundamentoLegalCM", 1, glbSistema.ArquivoINI)
            glfContrato.Xml = glfIntegrador.Executa(glfContrato.Xml)
            glbItemSelect = glfContrato("glbItemSelect")
            glfIntegrador.Desconecta()
        End If

    End Sub

    ''' <summary>
    ''' Returns String.Empty when connecting or executing fails. When the code is not in the reply,
    ''' the function ends without Return and yields Nothing; an error also yields Nothing after
    ''' supTrataErro.
    ''' </summary>
    Public Function ObtemNomeTipoFundamentoLegal(codigo As String) As String

        Const proides As String = "clsFundamentoLegalIntegracao.ObtemNomeTipoFundamentoLegal"

        Try

            Dim glfComunicador As Object = CreateObject6("CetilComServer.Servidor", "")
            Dim glfIntegrador As New SULibrary.clsIntegrador
           
            glfIntegrador.Registra(Of TextoLegalServico)()
            If Not glfIntegrador.Conecta("TextoLegal", glbSistema.ArquivoINI, True) Then
                Return String.Empty
            End If

            Dim glfContratoPedido As New clsContainer
            Dim glfContratoResposta As New clsContainer

            ' The request container is sent empty, and the reply container is then searched for
            ' the code below.
            If Not glfIntegrador.Executa2("ConsultaTipoFundamentoLegalCM", glfContratoPedido, glfContratoResposta) Then
                Return String.Empty
            End If

            glfIntegrador.Desconecta()

            If glfContratoResposta.Locate("cdTipoFundamentoLegal", codigo) Then
                Return glfContratoResposta.FieldByName("nmTipoFundamentoLegal").Value
            End If

            glfContratoPedido = Nothing
            glfContratoResposta = Nothing
            glfIntegrador = Nothing

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Every argument is sent as text, so the defaults go out as "0", "" and "False". Returns
    ''' Nothing when the connection fails or an error occurs, so callers must check before reading
    ''' the contract.
    ''' </summary>
    Public Function AbreFormularioFundamentoLegal(Optional ByVal cdTipoFundamentoLegal As Short = 0, Optional ByVal dsTipoFundamentoLegal As String = "", Optional ByVal anTipoFundamentoLegal As Short = 0, Optional ByVal nrFundamentoLegal As String = "", Optional ByVal obrigatorio As Boolean = False, Optional ByVal obrigatorioMensagemAlternativa As String = "", Optional ByVal listaLimitadaTipoFundamentoLegal As String = "") As ContratoXml

        Const proides As String = "clsFundamentoLegalIntegracao.AbreFormularioFundamentoLegal"
        
        Try

            Dim glfContrato As ContratoXml
            Dim glfIntegrador As clsIntegrador

            glfContrato = New ContratoXml
            glfContrato.Novo("TextoLegal", "AbreFormFundamentoLegalCM", 1, glbSistema.ArquivoINI)

            glfContrato.Adiciona("cdTipoFundamentoLegal", CStr(cdTipoFundamentoLegal))
            glfContrato.Adiciona("dsTipoFundamentoLegal", dsTipoFundamentoLegal)
            glfContrato.Adiciona("anTipoFundamentoLegal", CStr(anTipoFundamentoLegal))
            glfContrato.Adiciona("nrFundamentoLegal", nrFundamentoLegal)
            glfContrato.Adiciona("obrigatorio", CStr(obrigatorio))
            glfContrato.Adiciona("obrigatorioMensagemAlternativa", obrigatorioMensagemAlternativa)
            glfContrato.Adiciona("listaLimitadaTipoFundamentoLegal", listaLimitadaTipoFundamentoLegal)

            glfIntegrador = New clsIntegrador
            glfIntegrador.Registra(Of TextoLegalServico)()
            If Not glfIntegrador.Conecta("TextoLegal", glbSistema.ArquivoINI, True) Then
                Return Nothing
            End If

            ' The reply XML overwrites the request in the same contract object, which is what gets
            ' returned.
            glfContrato.Xml = glfIntegrador.Executa(glfContrato.Xml)

            glfIntegrador.Desconecta()

            Return glfContrato

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

End Class
