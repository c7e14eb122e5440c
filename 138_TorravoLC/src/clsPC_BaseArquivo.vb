Imports System.IO
Imports System.Reflection
Imports [AS].Comum
imports [AS].Comum.modTrataErrosCompat
Imports Torravo.LC.clsTceMg

''' <summary>
''' Writes the records and the occurrences to files. The occurrence list and both flags are Shared,
''' so every instance sees the same ones. The flags are only ever set to True here.
''' </summary>
Public Class clsPC_BaseArquivo

    '' Lista onde está contido todos os registros que geraram um registro em cada linha do arquivo
    Public glfListaRegistros As New List(Of clsPC_ArqRegistro)
    '' Lista onde está contido todos as ocorrências geradas durante o processamento
    Public Shared glfListaOcorrencias As List(Of clsArquivoOcorre)

    Public Shared glfGerouOcorrenciasAviso As Boolean
    Public Shared glfGerouOcorrenciasErro As Boolean

    '' Método que escreve todos os detalhamentos no arquivo em questão
    Public Sub GerarArquivo(ByVal opcoesFiltros As clsObj_Sicom_Opcoes_Filtro, ByVal pNomeArquivo As String)

        Dim FullDirArquivo As String = System.IO.Path.Combine(opcoesFiltros.DiretorioArquivos, pNomeArquivo)

        If Directory.Exists(opcoesFiltros.DiretorioArquivos) = False Then
            'Cria o diretório
            Directory.CreateDirectory(opcoesFiltros.DiretorioArquivos)
        End If
        
        ' The old file is deleted even when there are no records. An empty list therefore leaves
        ' no file at all, rather than a stale or empty one.
        ExcluiArquivo(FullDirArquivo)

        If glfListaRegistros.Count <> 0 Then


            Using objSw As StreamWriter = IO.File.CreateText(FullDirArquivo)
                For Each objDetalhamento As clsPC_ArqRegistro In Me.glfListaRegistros

                    Dim sbArquivo As New System.Text.StringBuilder

                    '' Executa um função que se existir no objeto de detalhamento ela será colocada no arquivo
                    '' Essa funcao foi criada para forçar que dados que se repetem, como por exemplo o número da nota de empenho, venha a se repetir no arquivo caso necessário
                    Dim Detalhador As String = objDetalhamento.RetornaDetalhamentoArquivo()

                    If Detalhador <> String.Empty Then
                        ' The separator is added only when there is text, so records without it
                        ' start directly with their first field.
                        sbArquivo.Append(Detalhador & ";")
                    End If

                    For Each pProp As System.Reflection.PropertyInfo In objDetalhamento.GetType.GetProperties

                        ' A property with no PC_AttributeBase-derived tag adds no field to the
                        ' line.
                        Dim pTagsProps = pProp.GetCustomAttributes(Of Torravo.LC.PC_AttributeBase)()

                        ' A property may carry several tags, one for each validity period. The
                        ' first tag that covers the whole reference month writes the value, and
                        ' Exit For stops any later tag from adding a second field. If no tag
                        ' applies, the field is left out and no ";" is written for it.
                        For Each pTagProp As Torravo.LC.PC_AttributeBase In pTagsProps

                            Dim DataReferencia As New DateTime(opcoesFiltros.AnoReferencia, opcoesFiltros.MesReferencia, 1)
                            ' Last day of the reference month. Example: month 2 of a leap year
                            ' gives day 1 to day 29.
                            Dim DataFinalReferencia As DateTime = DataReferencia.AddMonths(1).AddDays(-1)

                            '' Valida o ano e mes de referência com os valores ja estabelecidos nas atribustos
                            If (IsNothing(pTagProp.dataInicial) OrElse CDate(pTagProp.dataInicial) <= DataReferencia) And (IsNothing(pTagProp.dataFinal) OrElse CDate(pTagProp.dataFinal) >= DataFinalReferencia) Then
                                sbArquivo.Append(Torravo.LC.clsPC_ArquivoService.ObtemValorDoCampo(pTagProp, objDetalhamento, pProp) & ";")
                                Exit For
                            End If

                        Next

                    Next

                    objSw.WriteLine(sbArquivo.ToString())

                Next
            End Using

        End If

    End Sub

    Private Function ObterAttributeOfType(Of T)(prop As System.Reflection.PropertyInfo) As T

        ' Inherited tags are included. A property without one throws, and only the first tag found
        ' is returned.
        Dim attrs = prop.GetCustomAttributes(GetType(T), True)

        If attrs.Length = 0 Then
            Throw New Exception(String.Format("Propriedade '{0}' precisa ter um atributo do tipo '{1}'", prop.Name, GetType(T).ToString))
        End If

        Return attrs(0)
    End Function

    '' Método que escreve todas as ocorrencias no arquivo em questão
    Public Sub GerarOcorrencia(ByVal pDiretorio As String, ByVal pNomeArquivo As String)

        If VBLibrary.VB6Methods.Dir6(pDiretorio, FileAttribute.Directory) = "" Then
            MkDir(pDiretorio)
        End If

        ' The path is joined by concatenation, so pDiretorio must end with a directory separator.
        ExcluiArquivo(pDiretorio & pNomeArquivo)

        If glfListaOcorrencias.Count <> 0 Then

            If glfListaOcorrencias.Where(Function(x) x.TipoOcorrencia = enuTipoOcorrencia.Erro).Count > 0 Then glfGerouOcorrenciasErro = True
            If glfListaOcorrencias.Where(Function(x) x.TipoOcorrencia = enuTipoOcorrencia.Aviso).Count > 0 Then glfGerouOcorrenciasAviso = True

            Dim sb As New System.Text.StringBuilder

            For Each sOcorrencia As String In Me.glfListaOcorrencias.Select(Function(x) x.DescricaoOcorrencia)
                sb.AppendLine(sOcorrencia)
            Next

            ' One line for each occurrence, in list order. The file is only created when the list
            ' has at least one occurrence.
            IO.File.WriteAllText(pDiretorio & pNomeArquivo, sb.ToString())
        End If

    End Sub

    Public Shared Sub ExcluiArquivo(ByVal parArquivo As String)
        Try
            If File.Exists(parArquivo) Then File.Delete(parArquivo)
        Catch ex As Exception
            LancaMsgInterrupcao("O aquivo " & parArquivo & " esta aberto. Não é possível prosseguir com a geração enquanto o arquivo não estiver fechado.")
        End Try
    End Sub

    ''' <summary>
    ''' Calls every public method of the record tagged PC_AttributeValidacao whose period covers the
    ''' reference month. Returns True when any of them returns False. A method returning True does
    ''' not stop the loop, so the remaining methods are still checked.
    ''' </summary>
    Public Shared Function GerouOcorrencias(ByVal detalhamento As clsPC_ArqRegistro, ByVal opcoesFiltro As clsObj_Sicom_Opcoes_Filtro) As Boolean

        Dim methodMetaData() As Reflection.MethodInfo = detalhamento.GetType.GetMethods
        Dim RetornoMetodosCheck As Boolean = False

        For Each pMethod As Reflection.MethodInfo In methodMetaData

            Dim pTagsProps() = pMethod.GetCustomAttributes(GetType(PC_AttributeValidacao), True)

            For Each pTagProp As PC_AttributeValidacao In pTagsProps

                Dim DataReferencia As New DateTime(opcoesFiltro.AnoReferencia, opcoesFiltro.MesReferencia, 1)
                Dim DataFinalReferencia As DateTime = DataReferencia.AddMonths(1).AddDays(-1)

                '' Valida o ano e mes de referência com os valores ja estabelecidos nas atribustos
                If (IsNothing(pTagProp.dataInicial) OrElse CDate(pTagProp.dataInicial) <= DataReferencia) And (IsNothing(pTagProp.dataFinal) OrElse CDate(pTagProp.dataFinal) >= DataFinalReferencia) Then

                    ' Called with no arguments. A tagged method must therefore take no parameters
                    ' and return a value convertible to Boolean.
                    Dim RetornoMetodoBoleano As Boolean = pMethod.Invoke(detalhamento, New Object() {})

                    If RetornoMetodoBoleano = True Then
                        ' Either way only one applicable tag per method is acted on, so a method
                        ' with several matching tags runs once.
                        Exit For
                    Else
                        RetornoMetodosCheck = True
                        Exit For
                    End If

                End If

            Next

        Next

        Return RetornoMetodosCheck

    End Function
End Class
