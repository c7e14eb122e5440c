' Reads the siope.conf file in the application folder through a wrapped CsvReader and turns its
' records into typed objects, each announced through an event. Importar creates the reader and
' starts it. The reader then raises CamposLidos with each record's fields, and that handler
' dispatches on the first field to a loader. The loader checks the field count, builds the object
' and raises the matching event. Every event carries a fresh Erro that a handler may fill, and a
' nonzero Numero is raised as an error that cancels the reader and is copied into the reader's own
' Erro. Progress and end-of-read notifications are forwarded, and the position properties read
' straight through to the reader, so they need Importar to have run first.
Imports VisualBasic6_Support
Imports VBLibrary
Imports SULibrary

Public Class CsvReaderSiopeConf

    ''' <summary>
    ''' Assigned only inside Importar, so the properties and Cancela throw NullReferenceException
    ''' while it is still Nothing.
    ''' </summary>
    Private WithEvents glfLeitorCSV As CsvReader

    ''' <summary>
    ''' Handlers report failure by setting a nonzero Numero on the Erro they receive, which the
    ''' dispatcher turns into a raised error.
    ''' </summary>
    Public Event TipoEnsinoSiopeEncontrado(ByRef sender As CsvReaderSiopeConf, ByRef parTipoEnsinoSiope As TipoEnsinoSiope, ByRef parErro As Erro)
    Public Event SubFuncaoSiopeEncontrado(ByRef sender As CsvReaderSiopeConf, ByRef parSubFuncaoSiope As SubfuncaoSiope, ByRef parErro As Erro)
    Public Event RelacionamentoTipoEnsinoTorravoSiopeEncontrado(ByRef sender As CsvReaderSiopeConf, ByRef parRelacTipoEnsinoTorravoSiope As RelacEnsinoTorravoSiope, ByRef parErro As Erro)
    Public Event PlanilhaSiopeEncontrada(ByRef sender As CsvReaderSiopeConf, ByRef parPlanilhaSiope As PlanilhaSiope, ByRef parErro As Erro)
    Public Event LeituraTerminada(ByRef sender As CsvReaderSiopeConf, ByRef parErro As Erro)
    Public Event ProgressoAlterado(ByRef sender As CsvReaderSiopeConf, ByRef parMensagem As String, ByRef parPercentagemProgresso As Double, ByRef parErro As Erro)
    Public Event ParametroEncontrado(ByVal sender As CsvReaderSiopeConf, ByVal parParametro As ParametroSiope, ByRef parErro As Erro)

    ''' <summary>
    ''' All five properties read the current reader's state without caching it.
    ''' </summary>
    Public ReadOnly Property LinhaAtual() As String
        Get
            LinhaAtual = glfLeitorCSV.LinhaAtual
        End Get
    End Property

    Public ReadOnly Property posicaoFinal() As Integer
        Get
            posicaoFinal = glfLeitorCSV.posicaoFinal
        End Get
    End Property

    Public ReadOnly Property PosicaoAtualEstimada() As Integer
        Get
            PosicaoAtualEstimada = glfLeitorCSV.PosicaoAtualEstimada
        End Get
    End Property

    Public ReadOnly Property NumeroLinhaAtual() As Integer
        Get
            NumeroLinhaAtual = glfLeitorCSV.NumeroLinhaAtual
        End Get
    End Property

    Public ReadOnly Property ArquivoDeEntrada() As String
        Get
            ArquivoDeEntrada = glfLeitorCSV.ArquivoDeEntrada
        End Get
    End Property

    Public Sub Cancela()
        glfLeitorCSV.Cancela()
    End Sub

    ''' <summary>
    ''' Each call replaces the reader, so a reader left over from an earlier import stops raising
    ''' events into this instance.
    ''' </summary>
    Public Sub Importar()
        Dim NomeArquivoOrigem As String = ""

        Try
            ' The file name is fixed and resolved against the application folder, not the working
            ' directory.
            NomeArquivoOrigem = App6.Path + "\siope.conf"

            ' The reader exists before the existence check, so a missing file reaches the handler
            ' below with glfLeitorCSV set and takes the Cancela branch.
            glfLeitorCSV = New CsvReader

            ' Dir6 yields an empty string when nothing matches the path, which is treated as a
            ' missing file.
            If Trim(VB6Methods.Dir6(NomeArquivoOrigem, FileAttribute.Normal)) = "" Then
                Err.Raise(9991, "Leitor SIOPE", "Arquivo de configuração não encontrado [" + NomeArquivoOrigem + "]")
            End If

            glfLeitorCSV.Importar(NomeArquivoOrigem)

        Catch ex As Exception

            ' If the reader was never created, codes of 9000 and above (this class uses 9991 and
            ' 9998) are shown to the user before the rethrow.
            If Not glfLeitorCSV Is Nothing Then
                glfLeitorCSV.Cancela()
            Else

                If Err.Number >= 9000 Then
                    modSULIB.supSMsgBox(Err.Description, 16)
                End If

            End If

            ' Rethrows with the original number, source and description so the caller sees the
            ' same error.
            Err.Raise(Err.Number, Err.Source, Err.Description)

        End Try

    End Sub

    ''' <summary>
    ''' UBound6 &gt; 0 requires at least two fields, so single-field records and records with any
    ''' other tag are ignored. For example, fields "T", "3", " Fundamental " go to
    ''' subCarregaTipoEnsino.
    ''' </summary>
    Private Sub glfLeitorCSV_CamposLidos(ByRef sender As CsvReader, ByRef Valores() As String, ByRef parErro As Erro) Handles glfLeitorCSV.CamposLidos

        Try
            If VB6ArrayMethods.UBound6(Valores, 1) > 0 Then
                If Valores(0) = "T" Then
                    subCarregaTipoEnsino(sender, Valores)
                ElseIf Valores(0) = "S" Then
                    subCarregaSubFuncao(sender, Valores)
                ElseIf Valores(0) = "P" Then
                    subCarregaParametro(sender, Valores)
                End If
            End If
        Catch ex As Exception
            ' The failure is copied into the reader's Erro argument so the reader learns of it
            ' through its own event.
            sender.Cancela()
            parErro.Numero = Err.Number
            parErro.Origem = Err.Source
            parErro.Descricao = Err.Description
        End Try
    End Sub

    ''' <summary>
    ''' A parameter record must have exactly five fields: the tag, three integer ids and a default
    ''' field value.
    ''' </summary>
    Private Sub subCarregaParametro(ByVal sender As CsvReader, ByVal Valores() As String)
        Dim parametro = New ParametroSiope

        Try
            If VB6ArrayMethods.UBound6(Valores, 1) <> 4 Then
                Err.Raise(9998, "Arquivo de configuração SIOPE", "Arquivo de configuração com layout inválido [Parametros]")
                Exit Sub
            End If

            ' CType throws on non-numeric text, and the Catch turns that into a cancelled read.
            parametro.IdPlanilha = CType(Valores(1), Integer)
            parametro.IdTipoEnsinoSistema = CType(Valores(2), Integer)
            parametro.IdSubFuncao = CType(Valores(3), Integer)
            parametro.CampoPadrao = Valores(4)

            Call subDispararParametroEncontrado(parametro)

        Catch ex As Exception

            ' Cancels here and rethrows, so CamposLidos cancels again and fills the reader's Erro.
            glfLeitorCSV.Cancela()
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' A type record must have exactly three fields: the tag, an integer id and a description.
    ''' </summary>
    Private Sub subCarregaTipoEnsino(ByVal sender As CsvReader, ByVal Valores() As String)
        Dim tipoEnsino As TipoEnsinoSiope
        Dim Id As Integer
        Dim Descricao As String = ""

        Try
            If VB6ArrayMethods.UBound6(Valores, 1) <> 2 Then
                Err.Raise(9998, "Arquivo de configuração SIOPE", "Arquivo de configuração com layout inválido [TipoEnsinoSiope]")
                Exit Sub
            End If

            Id = CInt(Valores(1))
            Descricao = Valores(2)

            tipoEnsino = Nothing
            tipoEnsino = New TipoEnsinoSiope
            tipoEnsino.Id = Id
            ' Only the description is trimmed. For example, fields "T", "3", " Fundamental " give
            ' Id 3 and Descricao "Fundamental".
            tipoEnsino.Descricao = Trim(Descricao)

            Call subDispararTipoEnsinoSiopeEncontrado(tipoEnsino)

        Catch ex As Exception

            glfLeitorCSV.Cancela()
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same three-field layout as subCarregaTipoEnsino, for records tagged "S".
    ''' </summary>
    Private Sub subCarregaSubFuncao(ByVal sender As CsvReader, ByVal Valores() As String)
        Dim subfuncao As SubfuncaoSiope
        Dim Id As Integer
        Dim Descricao As String = ""

        Try
            If VB6ArrayMethods.UBound6(Valores, 1) <> 2 Then
                Err.Raise(9998, "Arquivo de configuração SIOPE", "Arquivo de configuração com layout inválido [SubFuncaoSiope]")
                Exit Sub
            End If

            Id = CInt(Valores(1))
            Descricao = Valores(2)

            subfuncao = Nothing
            subfuncao = New SubfuncaoSiope
            subfuncao.Id = Id
            subfuncao.Descricao = Trim(Descricao)

            Call subDispararSubFuncaoSiopeEncontrado(subfuncao)

        Catch ex As Exception
            glfLeitorCSV.Cancela()
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' An error set by this class's handler is raised out of this method into the reader's event
    ''' call.
    ''' </summary>
    Private Sub glfLeitorCSV_LeituraTerminada(ByRef sender As CsvReader, ByRef parErro As Erro) Handles glfLeitorCSV.LeituraTerminada
        Call subDispararLeituraTerminada()
    End Sub

    Private Sub glfLeitorCSV_ProgressoAlterado(ByRef sender As CsvReader, ByRef parMensagem As String, ByRef parPercentagemProgresso As Double, ByRef parErro As Erro) Handles glfLeitorCSV.ProgressoAlterado
        Call subDispararProgressoAlterado(parMensagem, parPercentagemProgresso)
    End Sub

    ''' <summary>
    ''' A new Erro per event keeps a failure from one record from leaking into the next. The other
    ''' dispatchers below follow the same pattern.
    ''' </summary>
    Private Sub subDispararTipoEnsinoSiopeEncontrado(ByRef parTipoEnsinoSiope As TipoEnsinoSiope)

        Try

            Dim lerr As Erro = New Erro

            RaiseEvent TipoEnsinoSiopeEncontrado(Me, parTipoEnsinoSiope, lerr)

            ' Zero means the handler accepted the record. Any other value becomes a raised error
            ' carrying the handler's number, origin and description.
            If lerr.Numero <> 0 Then
                Err.Raise(lerr.Numero, lerr.Origem, lerr.Descricao)
            End If

        Catch ex As Exception

            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Sub

    Private Sub subDispararSubFuncaoSiopeEncontrado(ByRef parSubFuncaoSiope As SubfuncaoSiope)

        Try

            Dim lerr As Erro = New Erro

            RaiseEvent SubFuncaoSiopeEncontrado(Me, parSubFuncaoSiope, lerr)

            If lerr.Numero <> 0 Then
                Err.Raise(lerr.Numero, lerr.Origem, lerr.Descricao)
            End If

        Catch ex As Exception

            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Sub

    Private Sub subDispararRelacionamentoTipoEnsinoTorravoSiopeEncontrado(ByRef parRelacTipoEnsinoTorravoSiope As RelacEnsinoTorravoSiope)

        Try

            Dim lerr As Erro = New Erro

            RaiseEvent RelacionamentoTipoEnsinoTorravoSiopeEncontrado(Me, parRelacTipoEnsinoTorravoSiope, lerr)

            If lerr.Numero <> 0 Then
                Err.Raise(lerr.Numero, lerr.Origem, lerr.Descricao)
            End If

        Catch ex As Exception

            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Sub

    Private Sub subDispararPlanilhaSiopeEncontrada(ByRef parPlanilhaSiope As PlanilhaSiope)

        Try

            Dim lerr As Erro = New Erro

            RaiseEvent PlanilhaSiopeEncontrada(Me, parPlanilhaSiope, lerr)

            If lerr.Numero <> 0 Then
                Err.Raise(lerr.Numero, lerr.Origem, lerr.Descricao)
            End If

        Catch ex As Exception

            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Sub

    Private Sub subDispararLeituraTerminada()

        Try

            Dim lerr As Erro = New Erro

            RaiseEvent LeituraTerminada(Me, lerr)

            If lerr.Numero <> 0 Then
                Err.Raise(lerr.Numero, lerr.Origem, lerr.Descricao)
            End If

        Catch ex As Exception

            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Sub

    ''' <summary>
    ''' Message and percentage stay ByRef from the reader's event through to this class's event, so
    ''' a handler that changes them changes the reader's variables.
    ''' </summary>
    Private Sub subDispararProgressoAlterado(ByRef parMensagem As String, ByRef parPercentagemProgresso As Double)

        Try

            Dim lerr As Erro = New Erro

            RaiseEvent ProgressoAlterado(Me, parMensagem, parPercentagemProgresso, lerr)

            If lerr.Numero <> 0 Then
                Err.Raise(lerr.Numero, lerr.Origem, lerr.Descricao)
            End If

        Catch ex As Exception

            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Sub

    ''' <summary>
    ''' Unlike the other dispatchers, the parameter is passed ByVal, so a handler cannot replace the
    ''' object reference it receives.
    ''' </summary>
    Private Sub subDispararParametroEncontrado(ByVal parParametro As ParametroSiope)
        Try
            Dim lerr = New Erro

            RaiseEvent ParametroEncontrado(Me, parParametro, lerr)

            If lerr.Numero <> 0 Then Err.Raise(lerr.Numero, lerr.Origem, lerr.Descricao)
        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Sub
End Class
