' Generates every file in the configured list for one filter. The process list is loaded once and
' shared by all files. For each file it builds a generator, gathers that file's critiques, writes
' XML only when data was returned, and advances the progress bar and label. After the loop, the
' last generator writes a single critique file covering all files. Errors are shown in a dialog
' and return False, and memory release runs in every case.
Imports System.Windows.Forms

Public Class GeracaoArquivosLC
    Private _arquivos As List(Of ArquivoTCE_Versao)
    Private _caminhoGeracao As String
    Private _filtrosConsultaProcesso As FiltroConsultaProcesso

    Public Property FiltroConsultaProcesso() As FiltroConsultaProcesso
        Get
            Return _filtrosConsultaProcesso
        End Get
        Set(ByVal value As FiltroConsultaProcesso)
            _filtrosConsultaProcesso = value
        End Set
    End Property

    Public Property CaminhoGeracao() As String
        Get
            Return _caminhoGeracao
        End Get
        Set(ByVal value As String)
            _caminhoGeracao = value
        End Set
    End Property

    Public Property Arquivos() As List(Of ArquivoTCE_Versao)
        Get
            Return _arquivos
        End Get
        Set(ByVal value As List(Of ArquivoTCE_Versao))
            _arquivos = value
        End Set
    End Property

    Public Sub New(ByVal pArquivos As List(Of ArquivoTCE_Versao), ByVal pFiltrosConsultaProcesso As FiltroConsultaProcesso, ByVal pCaminho As String)
        _arquivos = pArquivos
        _caminhoGeracao = pCaminho
        _filtrosConsultaProcesso = pFiltrosConsultaProcesso
    End Sub


    Public Function Gera(ByRef gerouOcorre As Boolean, ByRef barraGeracao As ProgressBar, ByRef gerandoArquivo As Label) As Boolean
        Dim arquivoGeracao As ArquivoLC_Geracao = Nothing
        Dim listaCriticas As New List(Of Critica_FENRETEC)

        Dim listaDao As IEnumerable(Of Object)

        Try
            ' Loaded once before the loop, and every file version receives this same list
            ' instance.
            Dim listaProcessoLicitatorio As List(Of ProcessoLicitatorioFiltro) = Torravo.AdmDados.Common.AdmDadosController.GetDAO(Of ProcessoLicitatorioFiltro)().Open(_filtrosConsultaProcesso)
            barraGeracao.Value = 0
            ' The "/" operator yields a Double, which is rounded into the Integer. Six files give
            ' 16.67, which rounds to 17. A count of zero gives Infinity, which throws on
            ' conversion and ends in the catch block.
            Dim gerarArquivo As Integer = 100 / _arquivos.Count

            For Each arquivoVersao As ArquivoTCE_Versao In Me._arquivos

                gerandoArquivo.Text = String.Format("Gerando arquivo {0}", arquivoVersao.ToString())
                gerandoArquivo.Refresh()

                arquivoVersao.ListaProcessos = listaProcessoLicitatorio
                arquivoVersao.FiltrosConsulta = _filtrosConsultaProcesso

                arquivoGeracao = New ArquivoLC_Geracao(arquivoVersao.Objeto, arquivoVersao)
                listaDao = arquivoGeracao.RetornaListaDao()

                ' Critiques are moved into the shared list and then cleared, so a critic object
                ' used again does not report them twice.
                listaCriticas.AddRange(arquivoVersao.Critica.ListaCriticas)
                arquivoVersao.Critica.ListaCriticas.Clear()

                ' Count enumerates the sequence, and an empty result skips XML writing for this
                ' file.
                If listaDao.Count <> 0 Then
                    arquivoGeracao.SerializaXML(listaDao)
                End If
                ' Guards against going past 100 when the step was rounded up. With six steps of
                ' 17, the sixth step would reach 102 and is skipped.
                If (barraGeracao.Value + gerarArquivo <= 100) Then
                    barraGeracao.Value += gerarArquivo
                End If

            Next
            ' Uses the last generator built to write the combined critique file, passing
            ' gerouOcorre through ByRef.
            If arquivoGeracao IsNot Nothing Then arquivoGeracao.GeraArquivoCritica(listaCriticas, gerouOcorre)

            ' Forces a full bar, since rounded steps rarely add up to exactly 100.
            barraGeracao.Value = 100
            Return True


        Catch exc As Exception
            MessageBox.Show(exc.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
            LCLIB.LiberarMemoria()
        End Try

    End Function

End Class
