' Coordinates the edital module of SICOM remittances: it records a remittance header, saves or
' deletes a process's history entries, and drives file generation. Gerar keeps only the items
' flagged for generation in the list field, runs each generator named by _retornaListaArquivos
' over that list, and zips the output folders unless a generator raised the shared error flag.
' GravaHistoricos walks the same list, so a constructor, the property or Gerar must fill it first.
' The shared members open a remittance lookup dialog, fetch remittance data and log an alteration
' once a process has been transmitted.
Imports [AS].Comum
Imports System.Linq
Imports [AS].GridPaginada
Imports SULibrary.modSULIB
Imports SUControls
Imports VBLibrary.VB6Methods

Public Class clsSrv_Sicom_Modulo_Edital

    ''' <summary>
    ''' Holds the items this instance works on. The constructors or the property fill it, and Gerar
    ''' replaces it with only the items marked for generation.
    ''' </summary>
    Private glfListaModuloEdital As List(Of clsObj_Sicom_Modulo_Edital)
    Private glfNomeTabelaTemporaria As String

    Public Property ListaModuloEdital As List(Of clsObj_Sicom_Modulo_Edital)
        Get
            Return glfListaModuloEdital
        End Get
        Set(value As List(Of clsObj_Sicom_Modulo_Edital))
            glfListaModuloEdital = value
        End Set
    End Property

    Public Sub New()


    End Sub
    Public Sub New(ByVal pListaModuloEdital As List(Of clsObj_Sicom_Modulo_Edital))

        ListaModuloEdital = pListaModuloEdital

    End Sub

    ''' <summary>
    ''' Wraps a single item in a new list so the list-based methods can process it.
    ''' </summary>
    Public Sub New(pItemModuloEdital As clsObj_Sicom_Modulo_Edital)

        ListaModuloEdital = New List(Of clsObj_Sicom_Modulo_Edital)
        ListaModuloEdital.Add(pItemModuloEdital)

    End Sub

    ''' <summary>
    ''' Saves the remittance header with glbCdUsuario, today's date and the time of day, then
    ''' returns the ID the DAO holds after Grava.
    ''' </summary>
    Public Function GravaRemessa(ByVal pMenu As Object,
                                 ByVal pCodigoUnidadeGestora As Short,
                                 ByVal pExercicioReferencia As Short,
                                 ByVal pMesReferencia As Short,
                                 ByVal pSequenciaRemessa As Integer,
                                 ByVal pSequenciaRemessaExterna As String) As Integer

        Dim objDAOSicomModuloEdital As New clsDAO_SICOM_MODULO_EDITAL(pCodigoUnidadeGestora,
                                                                      pExercicioReferencia,
                                                                      pMesReferencia,
                                                                      pSequenciaRemessa,
                                                                      pSequenciaRemessaExterna,
                                                                      glbCdUsuario,
                                                                      Today,
                                                                      Format6(TimeOfDay.ToString, "hh:mm:ss"))
        objDAOSicomModuloEdital.Grava(pMenu, False)

        Return objDAOSicomModuloEdital.ID

    End Function

    ''' <summary>
    ''' Only history entries whose Id is 0 are inserted. Each saved entry gets its new ID written
    ''' back, so a second call on the same list inserts nothing again. The list field must be filled
    ''' first, because the loop cannot run over a list that is Nothing.
    ''' </summary>
    Public Sub GravaHistoricos(ByVal pMenu)

        For Each itemModuloEdital As clsObj_Sicom_Modulo_Edital In Me.glfListaModuloEdital
            For Each itemHistorico In itemModuloEdital.SicomHistoricoModuloEdital
                If itemHistorico.Id = 0 Then
                    Dim objSicomHistoricoModuloEdital As New clsDAO_Sicom_Historico_Modulo_Edital(itemHistorico.IdSicomModuloEdital,
                                                                                                     itemHistorico.IdProcessoLicitatorio,
                                                                                                     itemHistorico.IdTipoCadastroLicitacaoTce,
                                                                                                     itemHistorico.IdSicomAcaoModuloEdital,
                                                                                                     itemHistorico.EventoFuncionalidade.ID,
                                                                                                     itemHistorico.Funcionalidade.ID,
                                                                                                     itemHistorico.CodigoUsuario,
                                                                                                     itemHistorico.Data,
                                                                                                     itemHistorico.Hora)
                    objSicomHistoricoModuloEdital.Grava(pMenu, False)
                    itemHistorico.Id = objSicomHistoricoModuloEdital.ID
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Deletes every stored history entry of the process one by one, loading each DAO by its ID
    ''' first. The return value is always True and says nothing about the outcome.
    ''' </summary>
    Public Function Exclui(ByVal pMenu As Object, pIdProcessoLicitatorio As Integer) As Boolean

        Dim listaHistorico As New List(Of clsObj_Sicom_Historico_Modulo_Edital)
        listaHistorico = clsRep_Sicom_Historico_Modulo_Edital.RetornaHistorico(pIdProcessoLicitatorio)

        For Each itemHistorico In listaHistorico
            Dim objSicomHistoricoModuloEdital As New clsDAO_Sicom_Historico_Modulo_Edital(itemHistorico.Id)
            objSicomHistoricoModuloEdital.Exclui(pMenu)
        Next

        Return True

    End Function

    ''' <summary>
    ''' Deletes only the first entry of the list that RetornaHistorico returns when its second
    ''' argument is True. The process needs at least one history entry, because an empty list makes
    ''' listaHistorico(0) throw.
    ''' </summary>
    Public Function RemoverUltimoHistorico(ByVal pMenu As Object, pIdProcessoLicitatorio As Integer) As Boolean

        Dim listaHistorico As List(Of clsObj_Sicom_Historico_Modulo_Edital) = clsRep_Sicom_Historico_Modulo_Edital.RetornaHistorico(pIdProcessoLicitatorio, True)

        Dim objSicomHistoricoModuloEdital As New clsDAO_Sicom_Historico_Modulo_Edital(listaHistorico(0).Id)
        objSicomHistoricoModuloEdital.Exclui(pMenu)

        Return True

    End Function

    ''' <summary>
    ''' The order of steps matters. Old attachments are cleared and the shared warning and error
    ''' flags are reset before any generator runs. The outcome is read from those shared flags
    ''' afterwards, so a value left over from an earlier run would otherwise decide this one.
    ''' </summary>
    Public Sub Gerar(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro,
                     pListaModuloEdital As List(Of clsObj_Sicom_Modulo_Edital))

        Dim lstTipoDocumento As List(Of clsObj_Tipo_Documento_Anexo_Tce) = clsRep_Tipo_Documento_Anexo_Tce.RetornaListaTipoDocumentoAnexoTce(pOpcoesFiltro.CodigoPais,
                                                                                                                                              pOpcoesFiltro.CodigoUf)
        _excluirAnexos(pOpcoesFiltro)

        clsPC_BaseArquivo.glfGerouOcorrenciasAviso = False
        clsPC_BaseArquivo.glfGerouOcorrenciasErro = False

        Dim objService As clsSrv_Arquivo(Of clsObj_Sicom_Modulo_Edital)
        ' Items whose Gerar is False are dropped. The filtered list replaces the instance field,
        ' so later calls on this object see only the generated items.
        glfListaModuloEdital = (From ObjetoModuloEdital As clsObj_Sicom_Modulo_Edital In pListaModuloEdital
                                   Where ObjetoModuloEdital.Gerar).ToList

        ' Generators run in the order IDE_Edital, RALIC, REDISPI, and all of them receive the same
        ' options, item list and document types.
        For Each itemArquivo In _retornaListaArquivos()
            objService = InstanciaClasse(itemArquivo)
            objService.GerarArquivo(pOpcoesFiltro, glfListaModuloEdital, lstTipoDocumento)
        Next

        ' Any error flag stops the run here, before the folders are zipped, so nothing is
        ' packaged.
        If clsPC_BaseArquivo.glfGerouOcorrenciasErro Then
            supSMsgBox("Foram identificadas inconsistências durante a geração dos arquivos." & vbNewLine & vbNewLine &
                     "Antes de realizar a transmissão dos arquivos ao TCE, é necessário corrigir todas as ocorrências que foram geradas no diretório: " & vbNewLine & vbNewLine &
                     pOpcoesFiltro.DiretorioPastaPadrao, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' Runs CriaDiretorioVazio on the attachments folder before zipping. Both zip calls pass
        ' the same path as source and target.
        clsRep_Anexo_Processo.CriaDiretorioVazio(pOpcoesFiltro.DiretorioAnexos)
        compactarPastaFormatoZip(pOpcoesFiltro.DiretorioArquivos, pOpcoesFiltro.DiretorioArquivos)
        compactarPastaFormatoZip(pOpcoesFiltro.DiretorioAnexos, pOpcoesFiltro.DiretorioAnexos)

        ' Warnings do not block packaging. The files are already zipped when this message appears,
        ' and the flag only changes the text the user sees.
        If clsPC_BaseArquivo.glfGerouOcorrenciasAviso Then
            supSMsgBox("Foram geradas ocorrências de aviso durante a geração dos arquivos." & vbNewLine & vbNewLine &
                     "Antes de realizar a transmissão dos arquivos ao TCE, verifique as ocorrências que foram geradas no diretório: " & vbNewLine & vbNewLine &
                     pOpcoesFiltro.DiretorioPastaPadrao, MsgBoxStyle.Information)
            Exit Sub
        End If

        supSMsgBox("Geração finalizada com sucesso." & vbNewLine & vbNewLine &
                 "Os arquivos foram gerados no diretório:" & vbNewLine &
                 pOpcoesFiltro.DiretorioPastaPadrao, MsgBoxStyle.Information)

    End Sub

    ''' <summary>
    ''' Removes only the files directly inside the attachments folder. Subfolders are left alone,
    ''' and a missing folder is skipped without error.
    ''' </summary>
    Private Sub _excluirAnexos(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro)
        Dim ListaArquivo As String()
        If IO.Directory.Exists(pOpcoesFiltro.DiretorioAnexos) Then
            ListaArquivo = IO.Directory.GetFiles(pOpcoesFiltro.DiretorioAnexos)
            For Each Arquivo In ListaArquivo
                If IO.File.Exists(Arquivo) Then
                    clsPC_BaseArquivo.ExcluiArquivo(Arquivo)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Each name here needs a matching generator class for InstanciaClasse to build. Adding a name
    ''' adds a file to every run of Gerar.
    ''' </summary>
    Private Function _retornaListaArquivos() As IEnumerable(Of String)

        Return {"IDE_Edital",
                "RALIC",
                "REDISPI"}

    End Function

    Private Function InstanciaClasse(nomeArquivo As String) As clsSrv_Arquivo(Of clsObj_Sicom_Modulo_Edital)
        Try
            ' The type name is built from the file name, so every entry in _retornaListaArquivos
            ' needs a class named "Torravo.LC.clsSrv_Arquivo_" plus that name. Any failure
            ' surfaces as an exception naming the file.
            Return CType(Activator.CreateInstance(System.Type.GetType("Torravo.LC.clsSrv_Arquivo_" & nomeArquivo)), clsSrv_Arquivo(Of clsObj_Sicom_Modulo_Edital))
        Catch ex As Exception
            Throw New Exception(String.Format("Não foi possível criar a classe {0}", nomeArquivo))
        End Try
    End Function

    ''' <summary>
    ''' Opens the remittance lookup filtered by unit, year and month. The three ByRef outputs change
    ''' only when the user picks a row; otherwise the caller's values stay as they were.
    ''' </summary>
    Public Shared Sub ConsultaF2(ByVal pFormChamador As SUForm,
                                 ByVal pCodigoUnidadeGestora As Short,
                                 ByVal pExercicioReferencia As Short,
                                 ByVal pMesReferencia As Short,
                                 ByRef pAnoRemessa As Short,
                                 ByRef pMesRemessa As Short,
                                 ByRef pSequenciaRemessa As Integer)

        Dim SQL As String = clsRep_Sicom_Modulo_Edital.RetornaSqlConsultaF2(pCodigoUnidadeGestora,
                                                                            pExercicioReferencia,
                                                                            pMesReferencia)

        Dim objF2 As New clsConsultaF2
        With objF2
            .TituloConsulta = "Consulta das Remessas Geradas "
            .NomeTabela = String.Empty
            .Retorno = "EXERCICIO_REFERENCIA MES_REFERENCIA SEQUENCIA_REMESSA"
            .SQL = SQL.ToString
            .FormChamador = pFormChamador
            .Largura = 10000
        End With

        With objF2
            .AdicionaCampoLista("CODIGO_UNIDADE_GESTORA", "UG", 6)
            .AdicionaCampoLista("dsUnidadeGestora", "Descrição da UG", 25)
            .AdicionaCampoLista("EXERCICIO_REFERENCIA", "Exercício", 8)
            .AdicionaCampoLista("MES_REFERENCIA", "Mês", 6)
            .AdicionaCampoLista("SEQUENCIA_REMESSA", "Seq. Remessa", 12, True)
            .AdicionaCampoLista("SEQUENCIA_REMESSA_EXTERNA", "Seq. Remessa Externa", 20)
            .AdicionaCampoLista("DATA", "Data", 12)
            .AdicionaCampoLista("HORA", "Hora", 8)
            .AdicionaCampoLista("CODIGO_USUARIO", "Usuário", 8)
            .AdicionaCampoLista("nmCompletoUsuario", "Nome do Usuário", 20)
            .ExecutaConsulta()
        End With

        ' supRetiraRetorno is called three times in the column order of Retorno: exercise, month,
        ' then sequence. Reordering either side would swap the values.
        If objF2.ItemSelect <> String.Empty Then
            pAnoRemessa = supRetiraRetorno()
            pMesRemessa = supRetiraRetorno()
            pSequenciaRemessa = supRetiraRetorno()
        End If

    End Sub

    ''' <summary>
    ''' Delegates directly to clsRep_Sicom_Modulo_Edital with the same four keys.
    ''' </summary>
    Public Shared Function RetornaDadosRemessa(ByVal pCodigoUnidadeGestora As Short,
                                        ByVal pExercicioReferencia As Short,
                                        ByVal pMesReferencia As Short,
                                        ByVal pSequenciaRemessa As Integer) As clsObj_Sicom_Numeracao_Remessa_Edital

        Return clsRep_Sicom_Modulo_Edital.RetornaDadosRemessa(pCodigoUnidadeGestora,
                                                                  pExercicioReferencia,
                                                                  pMesReferencia,
                                                                  pSequenciaRemessa)

    End Function

    ''' <summary>
    ''' Acts only for MG entities, and only when the process's latest history entry counts as
    ''' transmitted. In that case it saves a PROCESSO_ALTERADO entry and tells the user a
    ''' rectification remittance is needed. Otherwise nothing is written.
    ''' </summary>
    Public Shared Sub VerificaRetificacao(pIdProcessoLicitatorio As Integer, eventoFuncionalidade As enuEventoFuncionalidade, funcionalidade As enuFuncionalidade)

        If Not glbPrefeitura.UF = enuUF.MG Then Exit Sub

        Dim objDAOSicomHistoricoModuloEdital As clsDAO_Sicom_Historico_Modulo_Edital
        If clsRep_Sicom_Historico_Modulo_Edital.IsUltimoHistoricoTransmitido(pIdProcessoLicitatorio) Then
            Dim objEventoFuncionalidade As New clsEventoFuncionalidade(eventoFuncionalidade)
            Dim objFuncionalidade As New clsFuncionalidade(funcionalidade)
            Dim Id As Integer = clsDAO_Sicom_Acao_Modulo_Edital.GetIDbyCodigo(clsTceMg.enuAcao.PROCESSO_ALTERADO)
            ' The entry carries no module edital or registration type ID. It records only the
            ' process, the action, event and functionality IDs, glbCdUsuario, today's date and the
            ' time in 24-hour format.
            objDAOSicomHistoricoModuloEdital = New clsDAO_Sicom_Historico_Modulo_Edital(Nothing, pIdProcessoLicitatorio, Nothing,
                                                                                        Id,
                                                                                        objEventoFuncionalidade.ID,
                                                                                        objFuncionalidade.ID,
                                                                                        glbCdUsuario,
                                                                                        Now.Date,
                                                                                        Now.ToString("HH:mm:ss"))
            objDAOSicomHistoricoModuloEdital.Grava(Nothing, False)
            Global.[AS].Comum.clsMsg.Informacao("Este processo já foi transmitido ao TCE/MG." & Environment.NewLine &
                "Com esta alteração, será necessário gerar e transmitir nova remessa do tipo Retificação.")
        End If

    End Sub

End Class
