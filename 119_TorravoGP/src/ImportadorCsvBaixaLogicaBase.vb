' Base class for CSV importers that build a logical write-off batch. Files are read with the
' system default encoding and split on semicolons. The normalized header names are matched
' case-insensitively to properties of the target type, and each data line is set onto a new
' instance by reflection. Subclasses fill BaixaLogicaDados and _criticas. GravarBaixaLogica then
' inserts one header through clsBaixaLogicaSP and one detail row per entry under the returned id.
' Other helpers drive a shared progress window and split combined company/code values by
' configurable rules.
Imports System.IO
Imports System.Linq.Expressions
Imports System.Runtime.Serialization
Imports System.Text
Imports GP.Dominio

Public MustInherit Class ImportadorCsvBaixaLogicaBase

    Private ReadOnly _arquivo As String
    Protected ReadOnly _competencia As Date
    Protected ReadOnly _enviado As Boolean
    Protected ReadOnly _gravaEmBaixaLogica As Boolean
    Protected ReadOnly _janelaProgresso As clsJanelaProgresso
    Protected ReadOnly _empresasAgrupadas As List(Of TceSpEmpresaAgrupadaDTO)
    ''' <summary>
    ''' Messages collected during an import and exposed through Criticas; nothing here clears them,
    ''' so reusing an instance accumulates messages.
    ''' </summary>
    Protected _criticas As New List(Of String)
    Private _BaixaLogica As TceBaixaLogica
    ''' <summary>
    ''' Every entry is written under the single header id created by GravarBaixaLogica.
    ''' </summary>
    Protected BaixaLogicaDados As New List(Of TceBaixaLogicaDados)

    Public MustOverride Sub Gravar()

    Protected ReadOnly Property BaixaLogica As TceBaixaLogica
        Get
            Return _BaixaLogica
        End Get
    End Property

    ''' <summary>
    ''' Only stores the path; the file is not read until a check or load method runs.
    ''' </summary>
    Public Sub New(arquivo As String)
        _arquivo = arquivo
    End Sub

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reads only the header. It returns True when every normalized column names a property of T,
    ''' and extra properties on T are allowed. Data lines are not parsed here.
    ''' </summary>
    Public Function VerificarArquivoCompativel(Of T)() As Boolean
        Try
            Dim linhas = File.ReadAllLines(_arquivo, Encoding.Default).ToList()
            If linhas.Count = 0 Then
                Throw New ArquivoVazioException(_arquivo)
            End If

            Dim colunas = CarregarColunas(linhas)
            Dim propriedades = GetType(T).GetProperties().ToList()

            For Each coluna In colunas
                If propriedades.Where(Function(x) x.Name.ToLower() = coluna.ToLower()).FirstOrDefault() Is Nothing Then
                    Return False
                End If
            Next

            Return True
        Catch ex As ArquivoVazioException
            Throw
        Catch ex As IOException
            Throw New IOException("Não foi possível abrir o arquivo. " & vbCrLf & vbCrLf & "O arquivo está sendo utilizado por outro processo.")
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Parses the whole file, so a conversion error surfaces here; a file holding only the header
    ''' yields zero records and returns False.
    ''' </summary>
    Public Function VerificarArquivoPreenchido(Of T)() As Boolean
        Try
            Return CarregarArquivo(Of T)(_arquivo).Count > 0
        Catch ex As IOException
            Throw New IOException("Não foi possível abrir o arquivo. " & vbCrLf & vbCrLf & "O arquivo está sendo utilizado por outro processo.")
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public ReadOnly Property Criticas As List(Of String)
        Get
            Return _criticas
        End Get
    End Property

    Protected Function CarregarArquivo(Of T)(arquivo As String) As List(Of T)
        Try
            Dim linhas = File.ReadAllLines(arquivo, Encoding.Default).ToList()
            If linhas.Count = 0 Then
                Throw New ArquivoVazioException(arquivo)
            End If

            Dim colunas = CarregarColunas(linhas)
            ' Every line after the header becomes one T. A line with fewer fields than the header
            ' fails on index and aborts the whole load through the generic catch.
            Dim registros = linhas.Skip(1)

            Return registros.Select(Function(l) l.Split(";"c)).Select(Function(registro) AdicionarDados(Of T)(registro, colunas)).ToList()
        Catch ex As ArquivoVazioException
            Throw
        Catch ex As IOException
            Throw New IOException(String.Format("Não foi possível abrir o arquivo '{0}'." & vbCrLf & vbCrLf & "O arquivo está sendo utilizado por outro processo.", arquivo))
        Catch ex As Exception
            Throw New Exception(String.Format("Erro ao carregar o arquivo '{0}', certifique-se que o arquivo está informado no local correto." & vbCrLf & vbCrLf & "Erro: {1}", arquivo, ex.Message))
        End Try
    End Function

    Private Function CarregarColunas(linhas As List(Of String)) As List(Of String)
        ' Only the first line is used; Select is lazy, so First splits just that line.
        Dim colunasArquivo = linhas.Select(Function(l) l.Split(";"c)).First().ToList()
        Dim colunas As New List(Of String)

        For Each coluna In colunasArquivo
            Dim colunaAjustada = AjustarNomeColuna(coluna)
            colunas.Add(colunaAjustada)
        Next

        Return colunas
    End Function

    Private Function AjustarNomeColuna(coluna As String) As String
        ' For example "Data de Admissão" becomes "DatadeAdmissão" before being passed to
        ' modGPLIB.RetiraAcentuacao.
        Return modGPLIB.RetiraAcentuacao(coluna.Replace(" ", String.Empty).Replace("/", String.Empty).Replace("(", String.Empty).Replace(")", String.Empty))
    End Function

    Private Function AdicionarDados(Of T)(registro As String(), colunas As List(Of String)) As T
        ' T needs a public parameterless constructor for Activator.CreateInstance.
        Dim objeto As T = Activator.CreateInstance(Of T)()
        Dim propriedades = GetType(T).GetProperties().ToList()

        For Each coluna In colunas
            Dim propriedade = propriedades.Where(Function(x) x.Name.ToLower() = coluna.ToLower()).FirstOrDefault()

            If propriedade Is Nothing Then
                Throw New Exception(String.Format("Propriedade {0} não encontrada na classe {1}.", coluna, GetType(T).Name))
            End If

            ' Values are located by the column's index in the header and converted by TypeCode
            ' with the current culture. Single goes through CInt, so fractions are rounded to
            ' whole numbers. Nullable and other non-primitive types reach Case Else and throw.
            Select Case Type.GetTypeCode(propriedade.PropertyType)
                Case TypeCode.Char, TypeCode.String
                    propriedade.SetValue(objeto, registro(colunas.FindIndex(Function(i) i = coluna)))
                Case TypeCode.DateTime
                    propriedade.SetValue(objeto, CDate(registro(colunas.FindIndex(Function(i) i = coluna))))
                Case TypeCode.SByte, TypeCode.Int16, TypeCode.Int32, TypeCode.Int64, TypeCode.Single
                    propriedade.SetValue(objeto, CInt(registro(colunas.FindIndex(Function(i) i = coluna))))
                Case TypeCode.Double, TypeCode.Decimal
                    propriedade.SetValue(objeto, CDec(registro(colunas.FindIndex(Function(i) i = coluna))))
                Case Else
                    Throw New Exception(String.Format("Tipo não identificado ({0}) para obter valor do campo.", propriedade.PropertyType.Name))
            End Select
        Next

        Return objeto
    End Function

    ''' <summary>
    ''' Refuses to run unless _gravaEmBaixaLogica is set. A detail insert returning False throws
    ''' with the ODBC error message. No transaction is opened here, so rows already inserted are not
    ''' undone by this method.
    ''' </summary>
    Protected Sub GravarBaixaLogica()
        If Not _gravaEmBaixaLogica Then
            Throw New Exception("Esta importação não está configurada para gravar em baixa lógica.")
        End If

        Dim baixaLogicaSP As New clsBaixaLogicaSP()
        Dim idBaixaLogica As Short

        Try
            ' FK_TIPO_LAYOUT is narrowed to Short, and the returned header id is a Short that
            ' links every detail row.
            idBaixaLogica = baixaLogicaSP.InsertBaixaLogica(BaixaLogica.DT_COMPETENCIA, BaixaLogica.IN_ENVIADO, CShort(BaixaLogica.FK_TIPO_LAYOUT), BaixaLogica.IN_IMPLANTACAO)

            For Each dados In BaixaLogicaDados
                If Not baixaLogicaSP.InsertBaixaLogicaDados(idBaixaLogica, CStr(dados.TP_DADO), dados.DS_CHAVE, dados.DS_CONTEUDO) Then
                    Throw New Exception(SULibrary.modSUSQL.glbMensagemErroODBC)
                End If
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Protected Sub AtualizarTextoSubProcessoJanelaProgresso(texto As String)
        _janelaProgresso.SetSubProcessMessage(texto)
    End Sub

    ''' <summary>
    ''' Sets the maximum to the list's count; call it before the per-item increments.
    ''' </summary>
    Protected Sub AtualizarValorMaximoSubProcessoJanelaProgresso(Of T)(lista As List(Of T))
        _janelaProgresso.SetSubProcessMax(lista.Count)
    End Sub

    Protected Sub IncrementarSubProcessoJanelaProgresso()
        _janelaProgresso.IncrementSubProcess()
    End Sub

    ''' <summary>
    ''' The three lambdas name properties of Tce: the text code read from each item, plus the
    ''' integer code and the company it writes back. Without per-company codes, the whole text is
    ''' parsed as the code and the company is glbCdEmpresa. Otherwise the text is split by
    ''' ObterCodigoEEmpresaTce.
    ''' </summary>
    Protected Sub DefinirCodigoPorEmpresa(Of Tce As TceCsvBase)(parametrosPorEmpresa As ImportadorCsvParametrosPorEmpresa, lista As List(Of Tce), codigoTce As Expression(Of Func(Of Tce, Object)), codigoTceInt As Expression(Of Func(Of Tce, Object)), empresaTce As Expression(Of Func(Of Tce, Object)))
        Dim propriedadeCodigo = GetType(Tce).GetProperty(ObterNomePropriedadeExpressao(Of Tce)(codigoTce))
        Dim propriedadeCodigoInt = GetType(Tce).GetProperty(ObterNomePropriedadeExpressao(Of Tce)(codigoTceInt))
        Dim propriedadeEmpresa = GetType(Tce).GetProperty(ObterNomePropriedadeExpressao(Of Tce)(empresaTce))

        Dim valor As String
        Dim empresa As Integer
        Dim codigo As Integer

        For Each item As Tce In lista
            valor = propriedadeCodigo.GetValue(item).ToString()

            If Not parametrosPorEmpresa.UtilizaCodigoPorEmpresa Then
                propriedadeCodigoInt.SetValue(item, Integer.Parse(valor))
                propriedadeEmpresa.SetValue(item, modComum.glbCdEmpresa)
            Else
                ObterCodigoEEmpresaTce(valor, parametrosPorEmpresa, empresa, codigo)
                propriedadeCodigoInt.SetValue(item, codigo)
                propriedadeEmpresa.SetValue(item, empresa)
            End If
        Next
    End Sub

    Private Function ObterNomePropriedadeExpressao(Of T)(expressao As Expression(Of Func(Of T, Object))) As String
        ' Expects the lambda body to be a UnaryExpression wrapping a MemberExpression; any other
        ' shape makes DirectCast throw InvalidCastException.
        Return DirectCast(DirectCast(expressao.Body, UnaryExpression).Operand, MemberExpression).Member.Name
    End Function

    Private Sub ObterCodigoEEmpresaTce(codigoTce As String, parametrosPorEmpresa As ImportadorCsvParametrosPorEmpresa, ByRef empresa As Integer, ByRef codigo As Integer)
        Try
            Select Case parametrosPorEmpresa.TipoSeparador
                ' With 3 characters and "0010123", the Inicio branch takes "001"→1 as company and
                ' "0123"→123 as code. The Fim branch takes the first four characters "0010"→10 as
                ' company and the last three "123"→123 as code.
                Case Enums.TipoSeparadorEmpresaCodigoCsvTce.QuantidadeCaracteresInicio, Enums.TipoSeparadorEmpresaCodigoCsvTce.QuantidadeCaracteresFim
                    Dim quantidadeCaracteres = parametrosPorEmpresa.QuantidadeCaracteres
                    Dim empresaItem, codigoItem As Integer

                    If parametrosPorEmpresa.TipoSeparador = Enums.TipoSeparadorEmpresaCodigoCsvTce.QuantidadeCaracteresInicio Then
                        empresaItem = Integer.Parse(codigoTce.Substring(0, quantidadeCaracteres))
                        codigoItem = Integer.Parse(codigoTce.Substring(quantidadeCaracteres, codigoTce.Length - quantidadeCaracteres))
                    Else
                        Dim empresaTexto = codigoTce.Substring(0, codigoTce.Length - quantidadeCaracteres)
                        empresaItem = Integer.Parse(empresaTexto)
                        codigoItem = Integer.Parse(codigoTce.Substring(empresaTexto.Length, quantidadeCaracteres))
                    End If

                    empresa = empresaItem
                    codigo = codigoItem
                Case Else
                    Dim separador As Char = " "c

                    ' Space is the default separator; enum values above Espaco use the first
                    ' character of their description. For example "12-345" split on '-' gives
                    ' company 12 and code 345, and any parts after the second are ignored.
                    If parametrosPorEmpresa.TipoSeparador > Enums.TipoSeparadorEmpresaCodigoCsvTce.Espaco Then
                        separador = CChar(EnumExtensions.GetDescription(parametrosPorEmpresa.TipoSeparador))
                    End If

                    Dim partes = codigoTce.Split(separador)
                    empresa = Integer.Parse(partes(0))
                    codigo = Integer.Parse(partes(1))
            End Select
        Catch ex As Exception
            Throw New Exception(String.Format("Ocorreu um erro ao separar a empresa e o código do item de código do TCE: {0}", codigoTce))
        End Try
    End Sub

    ''' <summary>
    ''' When the company is not the only one in its group, company and cargo are each formatted with
    ''' "0000" and joined: company 2, cargo 15 gives "00020015". Otherwise the result is just "15".
    ''' </summary>
    Protected Function ConcatenarEmpresaCargoFuncaoEmpresasAgrupadas(empresaAgrupada As clsEmpresaAgrupada, empresa As Integer, cargo As Integer) As String
        If Not empresaAgrupada.EhEmpresaUnica(CShort(empresa)) Then
            Return VBLibrary.VB6Methods.Format6(empresa, "0000", 0, 0) & VBLibrary.VB6Methods.Format6(cargo, "0000", 0, 0)
        Else
            Return cargo.ToString()
        End If
    End Function

    ''' <summary>
    ''' Lets callers tell an empty file apart, since the load and check methods rethrow it unchanged
    ''' instead of wrapping it.
    ''' </summary>
    <Serializable>
    Public Class ArquivoVazioException
        Inherits Exception

        Public Sub New()
        End Sub

        Public Sub New(arquivo As String)
            MyBase.New(String.Format("O arquivo '{0}' está vazio e não pode ser importado.", arquivo))
        End Sub

        Public Sub New(message As String, innerException As Exception)
            MyBase.New(message, innerException)
        End Sub

        ''' <summary>
        ''' Deserialization constructor used with the Serializable attribute to rebuild the
        ''' exception from serialized data.
        ''' </summary>
        Protected Sub New(serializationInfo As SerializationInfo, streamingContext As StreamingContext)
            MyBase.New(serializationInfo, streamingContext)
        End Sub
    End Class

End Class
