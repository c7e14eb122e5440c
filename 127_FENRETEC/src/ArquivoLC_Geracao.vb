' Picks, from the exact runtime type of one sample object, which of twelve record types to load
' and export, and keeps an opaque parameter object for the data-access query. RetornaListaDao asks
' the AdmDadosController DAO for that type to open records with the stored parameters.
' SerializaXML branches on the same twelve types and writes the records it is given as an XML list
' to a file in the configured XML folder. GeraArquivoCritica writes a list of criticism entries to
' a text file in that same folder. All three methods report errors with a message box instead of
' throwing to the caller.
Imports Torravo.AdmDados.Common

Public NotInheritable Class ArquivoLC_Geracao
    ''' <summary>
    ''' The runtime type of this object picks the branch, and its ArquivoXML and RootAttribute
    ''' properties supply the output file name and the XML root element name.
    ''' </summary>
    Private _objeto As Object
    ''' <summary>
    ''' Passed unchanged to the DAO Open call, so its expected shape depends on the DAO for the
    ''' chosen type.
    ''' </summary>
    Private _parametros As Object

    Sub New(pObjeto As Object, pParametros As Object)
        Me._objeto = pObjeto
        Me._parametros = pParametros
    End Sub

    ''' <summary>
    ''' Retorna todos os registros existentes na base de dados.
    ''' </summary>
    ''' <returns>Lista de itens a serem gerados.</returns>
    Function RetornaListaDao() As IEnumerable(Of Object)
        Dim retorno As IEnumerable(Of Object) = Nothing

        Try
            ' The comparisons below use Is on Type objects, so only an exact type match is found.
            ' A subclass of a listed type falls through to the Else branch.
            Dim tipo As Type = Me._objeto.GetType()

            If tipo Is GetType(ParticipanteLicitacao2017) Then
                retorno = AdmDadosController.GetDAO(Of ParticipanteLicitacao2017).Open(Me._parametros)
            ElseIf tipo Is GetType(Publicidade2017) Then
                retorno = AdmDadosController.GetDAO(Of Publicidade2017).Open(Me._parametros)
            ElseIf tipo Is GetType(ProcessoLicitatorio2017) Then
                retorno = AdmDadosController.GetDAO(Of ProcessoLicitatorio2017).Open(Me._parametros)
            ElseIf tipo Is GetType(Cotacao2017) Then
                retorno = AdmDadosController.GetDAO(Of Cotacao2017).Open(Me._parametros)
            ElseIf tipo Is GetType(ConvidadoLicitacao2017) Then
                retorno = AdmDadosController.GetDAO(Of ConvidadoLicitacao2017).Open(Me._parametros)
            ElseIf tipo Is GetType(ItemLicitacao2017) Then
                retorno = AdmDadosController.GetDAO(Of ItemLicitacao2017).Open(Me._parametros)
            ElseIf tipo Is GetType(ArquivoTextoLC2017) Then
                retorno = AdmDadosController.GetDAO(Of ArquivoTextoLC2017).Open(Me._parametros)
            ElseIf tipo Is GetType(TextoJuridico2017) Then
                retorno = AdmDadosController.GetDAO(Of TextoJuridico2017).Open(Me._parametros)
            ElseIf tipo Is GetType(ArquivoFisicoLC2017) Then
                retorno = AdmDadosController.GetDAO(Of ArquivoFisicoLC2017).Open(Me._parametros)
            ElseIf tipo Is GetType(SituacaoObraServicoEngenharia2017) Then
                retorno = AdmDadosController.GetDAO(Of SituacaoObraServicoEngenharia2017).Open(Me._parametros)
            ElseIf tipo Is GetType(MedicaoContrato2017) Then
                retorno = AdmDadosController.GetDAO(Of MedicaoContrato2017).Open(Me._parametros)
            ElseIf tipo Is GetType(Contrato2017) Then
                retorno = AdmDadosController.GetDAO(Of Contrato2017).Open(Me._parametros)
            Else
                retorno = Nothing
            End If
        Catch ex As Exception
            ' Any failure in the DAO lookup or query is shown to the user and turned into a
            ' Nothing result, never rethrown.
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            retorno = Nothing
        End Try

        Return retorno
    End Function

    ''' <summary>
    ''' Gera o arquivo de ocorrencias de críticas obtidas na base de dados.
    ''' </summary>
    ''' <param name="pListaCriticas">Lista de críticas obtidas.</param>
    ''' <param name="gerouOcorre">Informar se o arquivo de ocorrências foi gerado.</param>
    Sub GeraArquivoCritica(pListaCriticas As List(Of Critica_FENRETEC), ByRef gerouOcorre As Boolean)
        ' Stays Nothing when the list is empty, so no file is created or overwritten in that case.
        Dim arquivoTexto As System.IO.StreamWriter = Nothing
        Try
            ' A Nothing list throws here; the Catch below shows that error as a message.
            If pListaCriticas.Count <> 0 Then
                ' Passing False for append truncates any earlier Ocorre.txt, so the file holds
                ' only this run's entries.
                arquivoTexto =
                    My.Computer.FileSystem.OpenTextFileWriter(
                        String.Format("{0}/Ocorre.txt", clsBO_ParametrosSistema.enderecoArquivoXML),
                        False)
                ' This method only sets the flag to True and never resets it, so with an empty
                ' list the caller's variable keeps whatever value it had before the call.
                gerouOcorre = True
            End If
            ' Each entry becomes one line, written with its ToString output.
            For Each critica As Critica_FENRETEC In pListaCriticas
                arquivoTexto.WriteLine(critica.ToString())
            Next
            ' The writer is only non-Nothing when a file was opened above.
            If arquivoTexto IsNot Nothing Then arquivoTexto.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Gera arquivo XML com os registros que atendem os parametros informados.
    ''' </summary>
    ''' <param name="listaArquivosGeracao">Valores a serem gravados no arquivo XML.</param>
    Friend Sub SerializaXML(listaArquivosGeracao As IEnumerable(Of Object))

        Try

            Dim atributoRoot As Xml.Serialization.XmlSerializer = Nothing
            Dim nomeArquivo As String = String.Empty
            ' Each branch below casts the sample object to its own type. It reads the file name
            ' and builds a serializer for List(Of that type) whose root element is named by the
            ' object's RootAttribute, in place of the default root name.
            Dim tipo As Type = Me._objeto.GetType()
            If tipo Is GetType(ParticipanteLicitacao2017) Then
                nomeArquivo = DirectCast(Me._objeto, ParticipanteLicitacao2017).ArquivoXML
                ' The serializer's type must match the runtime type of the collection passed in.
                ' For example, with a Contrato2017 sample the collection is serialized as a
                ' List(Of Contrato2017).
                atributoRoot = New Xml.Serialization.XmlSerializer(GetType(List(Of ParticipanteLicitacao2017)),
                                                                   New Xml.Serialization.XmlRootAttribute(DirectCast(Me._objeto, ParticipanteLicitacao2017).RootAttribute))
            ElseIf tipo Is GetType(Publicidade2017) Then
                nomeArquivo = DirectCast(Me._objeto, Publicidade2017).ArquivoXML
                atributoRoot = New Xml.Serialization.XmlSerializer(GetType(List(Of Publicidade2017)),
                                                                   New Xml.Serialization.XmlRootAttribute(DirectCast(Me._objeto, Publicidade2017).RootAttribute))
            ElseIf tipo Is GetType(ProcessoLicitatorio2017) Then
                nomeArquivo = DirectCast(Me._objeto, ProcessoLicitatorio2017).ArquivoXML
                atributoRoot = New Xml.Serialization.XmlSerializer(GetType(List(Of ProcessoLicitatorio2017)),
                                                                   New Xml.Serialization.XmlRootAttribute(DirectCast(Me._objeto, ProcessoLicitatorio2017).RootAttribute))
            ElseIf tipo Is GetType(Cotacao2017) Then
                nomeArquivo = DirectCast(Me._objeto, Cotacao2017).ArquivoXML
                atributoRoot = New Xml.Serialization.XmlSerializer(GetType(List(Of Cotacao2017)),
                                                                   New Xml.Serialization.XmlRootAttribute(DirectCast(Me._objeto, Cotacao2017).RootAttribute))
            ElseIf tipo Is GetType(ConvidadoLicitacao2017) Then
                nomeArquivo = DirectCast(Me._objeto, ConvidadoLicitacao2017).ArquivoXML
                atributoRoot = New Xml.Serialization.XmlSerializer(GetType(List(Of ConvidadoLicitacao2017)),
                                                                   New Xml.Serialization.XmlRootAttribute(DirectCast(Me._objeto, ConvidadoLicitacao2017).RootAttribute))
            ElseIf tipo Is GetType(ItemLicitacao2017) Then
                nomeArquivo = DirectCast(Me._objeto, ItemLicitacao2017).ArquivoXML
                atributoRoot = New Xml.Serialization.XmlSerializer(GetType(List(Of ItemLicitacao2017)),
                                                                   New Xml.Serialization.XmlRootAttribute(DirectCast(Me._objeto, ItemLicitacao2017).RootAttribute))
            ElseIf tipo Is GetType(ArquivoTextoLC2017) Then
                nomeArquivo = DirectCast(Me._objeto, ArquivoTextoLC2017).ArquivoXML
                atributoRoot = New Xml.Serialization.XmlSerializer(GetType(List(Of ArquivoTextoLC2017)),
                                                                   New Xml.Serialization.XmlRootAttribute(DirectCast(Me._objeto, ArquivoTextoLC2017).RootAttribute))
            ElseIf tipo Is GetType(TextoJuridico2017) Then
                nomeArquivo = DirectCast(Me._objeto, TextoJuridico2017).ArquivoXML
                atributoRoot = New Xml.Serialization.XmlSerializer(GetType(List(Of TextoJuridico2017)),
                                                                   New Xml.Serialization.XmlRootAttribute(DirectCast(Me._objeto, TextoJuridico2017).RootAttribute))
            ElseIf tipo Is GetType(ArquivoFisicoLC2017) Then
                nomeArquivo = DirectCast(Me._objeto, ArquivoFisicoLC2017).ArquivoXML
                atributoRoot = New Xml.Serialization.XmlSerializer(GetType(List(Of ArquivoFisicoLC2017)),
                                                                   New Xml.Serialization.XmlRootAttribute(DirectCast(Me._objeto, ArquivoFisicoLC2017).RootAttribute))
            ElseIf tipo Is GetType(SituacaoObraServicoEngenharia2017) Then
                nomeArquivo = DirectCast(Me._objeto, SituacaoObraServicoEngenharia2017).ArquivoXML
                atributoRoot = New Xml.Serialization.XmlSerializer(GetType(List(Of SituacaoObraServicoEngenharia2017)),
                                                                   New Xml.Serialization.XmlRootAttribute(DirectCast(Me._objeto, SituacaoObraServicoEngenharia2017).RootAttribute))
            ElseIf tipo Is GetType(MedicaoContrato2017) Then
                nomeArquivo = DirectCast(Me._objeto, MedicaoContrato2017).ArquivoXML
                atributoRoot = New Xml.Serialization.XmlSerializer(GetType(List(Of MedicaoContrato2017)),
                                                                   New Xml.Serialization.XmlRootAttribute(DirectCast(Me._objeto, MedicaoContrato2017).RootAttribute))
            ElseIf tipo Is GetType(Contrato2017) Then
                nomeArquivo = DirectCast(Me._objeto, Contrato2017).ArquivoXML
                atributoRoot = New Xml.Serialization.XmlSerializer(GetType(List(Of Contrato2017)),
                                                                   New Xml.Serialization.XmlRootAttribute(DirectCast(Me._objeto, Contrato2017).RootAttribute))
            Else
                ' An unrecognised type shows a warning and returns before any file is opened, so
                ' no existing file is touched.
                MessageBox.Show("Arquivo não encontrado", "ADVERTÊNCIA", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If


            ' The path joins the configured folder and the type's file name with a forward slash.
            ' FileMode.Create replaces any existing file of that name, and the Using block closes
            ' the stream even when serialization fails.
            Using Fs As IO.FileStream = IO.File.Open(
                    String.Format("{0}/{1}", clsBO_ParametrosSistema.enderecoArquivoXML, nomeArquivo),
                    IO.FileMode.Create,
                        IO.FileAccess.Write)

                ' The whole collection is written in one call under the root element chosen above,
                ' so an empty collection still produces a file with only the root element.
                atributoRoot.Serialize(Fs, listaArquivosGeracao)

            End Using

        Catch ex As Exception
            ' Errors from opening the file or from serialization are only shown to the user, so
            ' the caller is not told whether the XML file was written.
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

End Class
